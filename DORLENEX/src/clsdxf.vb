' Builds complete DXF text for structural floor plans, a foundation plan and per-axis framing
' elevations by filling fixed group-code templates with coordinates that the taocaddata helpers
' return as text lines. FusezuData and JikugumiData each reset the layer lists and generate the
' ENTITIES body first, then build the header and TABLES section, because the LAYER table is
' written from the layers that entity generation registered in m_outlayer and m_laymember.
' Per-object settings in m_dxfmemprop, indexed by taocaddata.DrawObj values, supply the layer,
' linetype, color and text height to every entity writer. m_scale sizes the paper extents, text
' heights and label offsets, and Option Compare Text makes the string comparisons and Replace
' calls case-insensitive.
Option Compare Text
Imports zenteNix

Public Class clsdxf
    Implements IDisposable

    ''' <summary>
    ''' Export settings for one drawing object kind; lstviewdata and the MemberProperty setter
    ''' exchange it as a five-field comma string in the order name, linestyle, colorno, fontsize,
    ''' layername.
    ''' </summary>
    Structure DrawProp
        Dim member As TaoMember
        Dim layername As String
        Dim linestyle As String
        Dim colorno As Integer
        Dim name As String
        Dim fontsize As Single
        Dim entdata As String
        ''' <summary>
        ''' Returning name lets a list or combo that holds DrawProp values show the label directly.
        ''' </summary>
        Public Overrides Function ToString() As String
            Return name
        End Function
        ''' <summary>
        ''' With the HARI defaults this yields " 梁,CONTINUOUS,7,3.0,HARI"; fontsize is always
        ''' written with one decimal, and a comma inside any field would change the field count that
        ''' the MemberProperty setter checks for.
        ''' </summary>
        Public Function lstviewdata() As String
            Dim s(4) As String
            s(0) = name
            s(1) = linestyle
            s(2) = colorno.ToString
            s(3) = fontsize.ToString("0.0")
            s(4) = layername
            Return Join(s, ",")
        End Function
    End Structure
    ''' <summary>
    ''' value is the linetype name written to LTYPE, LAYER and entity records, typename is the label
    ''' shown in the combo, and pattern holds the group 72/73/40/49 lines already joined with CRLF.
    ''' </summary>
    Structure DXFLineDefine
        Dim value As String
        Dim typename As String
        Dim pattern As String
    End Structure
    ''' <summary>
    ''' Members match DXF color numbers 1 to 7; 0 is deliberately not a member, and the DXFLine
    ''' overloads read a color of 0 as "take the color from the member settings".
    ''' </summary>
    Enum DXFcolor
        Red = 1
        Yellow
        Green
        Cyan
        Blue
        Magenta
        White
    End Enum

    ''' <summary>
    ''' Fourteen entries, one per taocaddata.DrawObj value, filled by StanderdDrawProp and changed
    ''' through MemberProperty.
    ''' </summary>
    Private m_dxfmemprop() As DrawProp
    ''' <summary>
    ''' When True, beam, joist, post and purlin output for floor N is taken from floor N+1 and the
    ''' paper title names both floors.
    ''' </summary>
    Private m_fuseupper As Boolean = True
    ''' <summary>
    ''' Multiplies the paper size for the header extents and the paper frame, and every font size
    ''' for text height; for example a size of 3.0 becomes text 150 units high at the default of 50.
    ''' </summary>
    Private m_scale As Single = 50
    Private m_dxflinetype() As DXFLineDefine
    Private m_dxfcolor() As String
    Private m_dxffontsize() As Single
    ''' <summary>
    ''' Chooses circles instead of line outlines for columns in ColmOut.
    ''' </summary>
    Private m_colmcircle As Boolean = False

    ''' <summary>
    ''' Parallel lists: entry i of m_outlayer is a layer name and entry i of m_laymember the
    ''' m_dxfmemprop index whose color and linetype that layer gets; both are recreated at the start
    ''' of each export.
    ''' </summary>
    Private m_outlayer As ArrayList
    Private m_laymember As ArrayList
    ''' <summary>
    ''' Extents and limits are the paper size times m_scale, so a paper width of 420 at scale 50
    ''' gives 21000; the TABLES section is appended here, so m_outlayer must already hold every
    ''' layer when this runs.
    ''' </summary>
    Friend Function DxfHeader() As String
        Dim w As Single = taocaddata.PaperWidth * m_scale
        Dim h As Single = taocaddata.PaperHeight * m_scale
        Dim s As String = m_scale.ToString("0")
        Dim ar As New ArrayList
        ar.Add("  0")
        ar.Add("SECTION")
        ar.Add("  2")
        ar.Add("HEADER")
        ar.Add("  9")
        ar.Add("$ACADVER")
        ar.Add("  1")
        ar.Add("AC1009")
        ar.Add("  9")
        ar.Add("$INSBASE")
        ar.Add(" 10")
        ar.Add("0")
        ar.Add(" 20")
        ar.Add("0")
        ar.Add(" 30")
        ar.Add("0")
        ar.Add("  9")
        ar.Add("$EXTMIN")
        ar.Add(" 10")
        ar.Add("0")
        ar.Add(" 20")
        ar.Add("0")
        ar.Add("  9")
        ar.Add("$EXTMAX")
        ar.Add(" 10")
        ar.Add(w.ToString("0"))
        ar.Add(" 20")
        ar.Add(h.ToString("0"))
        ar.Add("  9")
        ar.Add("$LIMMIN")
        ar.Add(" 10")
        ar.Add("0")
        ar.Add(" 20")
        ar.Add("0")
        ar.Add("  9")
        ar.Add("$LIMMAX")
        ar.Add(" 10")
        ar.Add(w.ToString("0"))
        ar.Add(" 20")
        ar.Add(h.ToString("0"))
        ar.Add("  9")
        ' Linetype dash lengths are multiplied by this factor in a viewer, so the 2.5 total of
        ' DASHED1 spans 125 drawing units at scale 50.
        ar.Add("$LTSCALE")
        ar.Add(" 40")
        ar.Add(m_scale.ToString)
        ar.Add("  0")
        ar.Add("ENDSEC")

        ' ToArray with the String type yields a String() that Join can take.
        Dim sd() As String = ar.ToArray(System.Type.GetType("System.String"))
        DxfHeader = Join(sd, vbCrLf)
        DxfHeader = DxfHeader & vbCrLf
        DxfHeader = DxfHeader & DxfTablesSec()
    End Function
    ''' <summary>
    ''' The LTYPE table is written before the LAYER table so the linetype names that the layer
    ''' records reference are already defined.
    ''' </summary>
    Private Function DxfTablesSec() As String
        Dim s() As String = {"  0", _
                             "SECTION", _
                             "  2", _
                             "TABLES"}
        DxfTablesSec = Join(s, vbCrLf)
        DxfTablesSec = DxfTablesSec & vbCrLf
        DxfTablesSec = DxfTablesSec & DxfTableLtype()
        DxfTablesSec = DxfTablesSec & DxfTableStyle()
        DxfTablesSec = DxfTablesSec & DxfTableLayer()
        s = New String() {"  0", _
                             "ENDSEC"}
        Dim ss As String = Join(s, vbCrLf)
        DxfTablesSec = DxfTablesSec & ss & vbCrLf
    End Function
    Private Function DxfTableLtype() As String
        Dim s() As String = {"  0", _
                             "TABLE", _
                             "  2", _
                             "LTYPE"}
        DxfTableLtype = Join(s, vbCrLf)
        DxfTableLtype = DxfTableLtype & vbCrLf
        ' Entry 0 has no DXF name, so only entries 1 to 8 are written and the count in group 70 is
        ' 8; count and loop share n and stay in step if entries are added to DxfLineSet.
        Dim n As Integer = m_dxflinetype.Length - 1
        s = {" 70", _
             "    #n"}
        Dim y As String
        y = Join(s, vbCrLf)
        y = Replace(y, "#n", n.ToString, 1, -1, CompareMethod.Text)
        DxfTableLtype = DxfTableLtype & y
        DxfTableLtype = DxfTableLtype & vbCrLf

        Dim j As Integer
        ' Each record carries the linetype name, flag 64, the combo label as description under
        ' group 3, then the prepared pattern lines.
        For j = 1 To n
            s = {"  0", _
                "LTYPE", _
                "  2", _
                m_dxflinetype(j).value, _
                " 70", _
                "    64", _
                "  3", _
                m_dxflinetype(j).typename, _
                m_dxflinetype(j).pattern}
            Dim sc As String
            sc = Join(s, vbCrLf)
            DxfTableLtype = DxfTableLtype & sc & vbCrLf
        Next
        s = {"  0", _
             "ENDTAB"}
        Dim se As String = Join(s, vbCrLf)
        DxfTableLtype = DxfTableLtype & se & vbCrLf
    End Function
    ''' <summary>
    ''' Writes one LAYER record per registered layer, so it reflects only layers that produced
    ''' entities in the current export run.
    ''' </summary>
    Private Function DxfTableLayer() As String
        Dim s() As String = {"  0", _
                             "TABLE", _
                             "  2", _
                             "LAYER", _
                             " 70", _
                             " #n"}
        DxfTableLayer = Join(s, vbCrLf)
        Dim n As Integer = m_outlayer.Count
        DxfTableLayer = Replace(DxfTableLayer, "#n", n.ToString, 1, -1, CompareMethod.Text)
        DxfTableLayer = DxfTableLayer & vbCrLf
        Dim membercount As Integer = m_dxfmemprop.Length
        Dim i As Integer
        Dim s0 As String
        Dim s1 As Integer
        ' Color and linetype come from the member entry stored with the layer, so per-floor layers
        ' such as HASIRA1F and HASIRA2F share the HASIRA settings.
        For i = 0 To n - 1
            s0 = m_outlayer(i)
            s1 = m_laymember(i)
            s = {"  0", _
                  "LAYER", _
                  "  2", _
                  s0, _
                  " 70", _
                  " 64", _
                  " 62", _
                 m_dxfmemprop(s1).colorno.ToString, _
                 "  6", _
                 m_dxfmemprop(s1).linestyle}
            Dim sc As String
            sc = Join(s, vbCrLf)
            DxfTableLayer = DxfTableLayer & sc & vbCrLf
        Next
        s = {"  0", _
             "ENDTAB"}
        Dim se As String = Join(s, vbCrLf)
        DxfTableLayer = DxfTableLayer & se & vbCrLf
    End Function
    ''' <summary>
    ''' Fixed text style table with handles and subclass markers; it does not depend on member
    ''' settings or m_scale.
    ''' </summary>
    Private Function DxfTableStyle() As String
        Dim s() As String = {"  0", _
                             "TABLE", _
                             "  2", _
                             "STYLE", _
                             "  5", _
                             "3", _
                             "100", _
                             "AcDbSymbolTable", _
                             " 70", _
                             "    1", _
                             "  0", _
                             "STYLE", _
                             "  5", _
                             "10", _
                             "100", _
                             "AcDbSymbolTableRecord", _
                             "100", _
                             "AcDbTextStyleTableRecord", _
                             "  2", _
                             "STANDARD", _
                             " 70", _
                             "    0", _
                             " 40", _
                             "0.0", _
                             " 41", _
                             "0.5", _
                             " 50", _
                             "0.0", _
                             " 71", _
                             "    0", _
                             " 42", _
                             "0.2", _
                             "  3", _
                             "TXT", _
                             "  4", _
                             "bigfont.shx", _
                             "  0", _
                             "STYLE", _
                             "  5", _
                             "26", _
                             "100", _
                             "AcDbSymbolTableRecord", _
                             "100", _
                             "AcDbTextStyleTableRecord", _
                             "  2", _
                             "TATEGAKI", _
                             " 70", _
                             "   68", _
                             " 40", _
                             "0.0", _
                             " 41", _
                             "1.0", _
                             " 50", _
                             "0.0", _
                             " 71", _
                             "    0", _
                             " 42", _
                             "1.0", _
                             "  3", _
                             "TXT", _
                             "  4", _
                             "bigfont.shx"}
        DxfTableStyle = Join(s, vbCrLf)
        DxfTableStyle = DxfTableStyle & vbCrLf
        s = New String() {"  0", "ENDTAB"}
        Dim ss As String = Join(s, vbCrLf)
        DxfTableStyle = DxfTableStyle & ss & vbCrLf
    End Function
    ''' <summary>
    ''' Fills nine linetypes; in each pattern group 73 gives the number of 49 elements, group 40
    ''' their total absolute length, and a positive 49 is a dash while a negative one is a gap.
    ''' </summary>
    Private Sub DxfLineSet()
        ReDim m_dxflinetype(8)
        m_dxflinetype(0).typename = "線 なし"
        '
        m_dxflinetype(1).value = "CONTINUOUS"
        m_dxflinetype(1).typename = "実線"
        Dim s() As String = {" 72", _
        "    65", _
        " 73", _
        "     0", _
        " 40", _
        "0.0"}
        m_dxflinetype(1).pattern = Join(s, vbCrLf)
        '
        m_dxflinetype(2).value = "DASHED1"
        m_dxflinetype(2).typename = "点線-1"
        ' DASHED1: dash 1.25 plus gap 1.25 gives the total 2.5 in group 40.
        s = {" 72", _
        "    65", _
        " 73", _
        "    2", _
        " 40", _
        "2.5", _
        " 49", _
        "1.25", _
        " 49", _
        "-1.25"}
        m_dxflinetype(2).pattern = Join(s, vbCrLf)
        '
        m_dxflinetype(3).value = "DASHED2"
        m_dxflinetype(3).typename = "点線-2"
        s = {" 72", _
        "    65", _
        " 73", _
        "     2", _
        " 40", _
        "5.0", _
        " 49", _
        "2.5", _
        " 49", _
        "-2.5"}
        m_dxflinetype(3).pattern = Join(s, vbCrLf)
        '
        m_dxflinetype(4).value = "DASHED3"
        m_dxflinetype(4).typename = "点線-3"
        s = {" 72", _
        "    65", _
        " 73", _
        "     2", _
        " 40", _
        "5.0", _
        " 49", _
        "3.75", _
        " 49", _
        "-1.25"}
        m_dxflinetype(4).pattern = Join(s, vbCrLf)
        '
        m_dxflinetype(5).value = "CENTER1"
        m_dxflinetype(5).typename = "一点鎖線-1"
        ' CENTER1: 6.25 + 1.25 + 1.25 + 1.25 = 10.0, a long dash, gap, short dash, gap.
        s = {" 72", _
        "    65", _
        " 73", _
        "     4", _
        " 40", _
        "10.0", _
        " 49", _
        "6.25", _
        " 49", _
        "-1.25", _
        " 49", _
        "1.25", _
        " 49", _
        "-1.25"}
        m_dxflinetype(5).pattern = Join(s, vbCrLf)
        '
        m_dxflinetype(6).value = "CENTER2"
        m_dxflinetype(6).typename = "一点鎖線-2"
        s = {" 72", _
        "    65", _
        " 73", _
        "     4", _
        " 40", _
        "20.0", _
        " 49", _
        "12.5", _
        " 49", _
        "-2.5", _
        " 49", _
        "2.5", _
        " 49", _
        "-2.5"}
        m_dxflinetype(6).pattern = Join(s, vbCrLf)
        '
        m_dxflinetype(7).value = "PHANTOM1"
        m_dxflinetype(7).typename = "二点鎖線-1"
        ' PHANTOM1: 3.75 followed by five elements of 1.25 sums to the 10.0 in group 40.
        s = {" 72", _
        "    65", _
        " 73", _
        "     6", _
        " 40", _
        "10.0", _
        " 49", _
        "3.75", _
        " 49", _
        "-1.25", _
        " 49", _
        "1.25", _
        " 49", _
        "-1.25", _
        " 49", _
        "1.25", _
        " 49", _
        "-1.25"}
        m_dxflinetype(7).pattern = Join(s, vbCrLf)
        '
        m_dxflinetype(8).value = "PHANTOM2"
        m_dxflinetype(8).typename = "二点鎖線-2"
        ' PHANTOM2: 10.0 + 2.5 + 1.25 + 2.5 + 1.25 + 2.5 = 20.0.
        s = {" 72", _
        "    65", _
        " 73", _
        "     6", _
        " 40", _
        "20.0", _
        " 49", _
        "10.0", _
        " 49", _
        "-2.5", _
        " 49", _
        "1.25", _
        " 49", _
        "-2.5", _
        " 49", _
        "1.25", _
        " 49", _
        "-2.5"}
        m_dxflinetype(8).pattern = Join(s, vbCrLf)
    End Sub
    ''' <summary>
    ''' Items are added in array order including entry 0, so a SelectedIndex equals the index
    ''' LineTypeIndex returns for the same name; each item reads as "label (NAME)".
    ''' </summary>
    Friend Sub CombDxfLineSet(comb As ComboBox)
        Dim strfmt As String = "{0} ({1})"
        comb.Items.Clear()
        Dim i As Integer
        Dim s As String
        For i = 0 To m_dxflinetype.Length - 1
            s = String.Format(strfmt, m_dxflinetype(i).typename, m_dxflinetype(i).value)
            comb.Items.Add(s)
        Next
    End Sub
    ''' <summary>
    ''' The array index equals the DXF color number, with index 0 as the "none" choice, so a combo
    ''' SelectedIndex can be stored as colorno directly.
    ''' </summary>
    Private Sub DXFColorSet()
        ReDim m_dxfcolor(7)
        m_dxfcolor(0) = "なし"
        m_dxfcolor(1) = "赤色(red)"
        m_dxfcolor(2) = "黄色(yellow)"
        m_dxfcolor(3) = "緑色(green)"
        m_dxfcolor(4) = "水色(cyan)"
        m_dxfcolor(5) = "青色(blue)"
        m_dxfcolor(6) = "紫色(magenta)"
        m_dxfcolor(7) = "白(黒)色(white)"
    End Sub
    Friend Sub CombDxfColorSet(comb As ComboBox)
        comb.Items.Clear()
        Dim i As Integer
        For i = 0 To m_dxfcolor.Length - 1
            comb.Items.Add(m_dxfcolor(i))
        Next
    End Sub
    ''' <summary>
    ''' Index 0 holds 0 for "no text"; indices 1 to 10 hold the sizes that the font combo shows in
    ''' millimetres.
    ''' </summary>
    Private Sub DXFfontsizeSet()
        ReDim m_dxffontsize(10)
        m_dxffontsize(0) = 0
        m_dxffontsize(1) = 2.0
        m_dxffontsize(2) = 2.5
        m_dxffontsize(3) = 3.0
        m_dxffontsize(4) = 4.0
        m_dxffontsize(5) = 5.0
        m_dxffontsize(6) = 6.0
        m_dxffontsize(7) = 7.0
        m_dxffontsize(8) = 8.0
        m_dxffontsize(9) = 9.0
        m_dxffontsize(10) = 10.0
    End Sub
    ''' <summary>
    ''' Item 0 is the fixed "none" entry and item i shows index i with its size, for example item 2
    ''' reads "文字種 2 (2.5mm)", so combo index and array index match.
    ''' </summary>
    Friend Sub CombDxfFontSet(comb As ComboBox)
        comb.Items.Clear()
        Dim s As String = "なし"
        Dim strfmt As String = "文字種 {0} ({1}mm)"
        comb.Items.Add(s)
        Dim i As Integer
        For i = 1 To m_dxffontsize.Length - 1
            s = String.Format(strfmt, i.ToString, m_dxffontsize(i))
            comb.Items.Add(s)
        Next
    End Sub
    ''' <summary>
    ''' Resets all fourteen entries to defaults, discarding changes made through MemberProperty; the
    ''' array is sized 14, so each DrawObj value used here must fall between 0 and 13.
    ''' </summary>
    Friend Sub StanderdDrawProp()
        Dim index As taocaddata.DrawObj
        Dim max As Integer = 14
        ReDim m_dxfmemprop(max - 1)
        index = taocaddata.DrawObj.HASIRA
        m_dxfmemprop(index).name = " 柱"
        m_dxfmemprop(index).member = TaoMember.HASIRA
        m_dxfmemprop(index).layername = "HASIRA"
        m_dxfmemprop(index).linestyle = "CONTINUOUS"
        m_dxfmemprop(index).colorno = 7
        m_dxfmemprop(index).fontsize = 0

        '
        index = taocaddata.DrawObj.HARI
        m_dxfmemprop(index).name = " 梁"
        m_dxfmemprop(index).member = TaoMember.HARI
        m_dxfmemprop(index).layername = "HARI"
        m_dxfmemprop(index).linestyle = "CONTINUOUS"
        m_dxfmemprop(index).colorno = 7
        m_dxfmemprop(index).fontsize = 3.0
        '
        index = taocaddata.DrawObj.EWALL
        m_dxfmemprop(index).name = " 耐力壁"
        m_dxfmemprop(index).member = TaoMember.EWALL
        m_dxfmemprop(index).layername = "EWALL"
        m_dxfmemprop(index).colorno = 3
        m_dxfmemprop(index).linestyle = "CONTINUOUS"
        m_dxfmemprop(index).fontsize = 3.0
        '
        index = taocaddata.DrawObj.NEDA
        m_dxfmemprop(index).name = " 根太"
        m_dxfmemprop(index).member = TaoMember.YUKA
        m_dxfmemprop(index).layername = "NEDA"
        m_dxfmemprop(index).colorno = 4
        ' Each linestyle must equal a value from DxfLineSet so the LAYER and entity records name a
        ' linetype that the LTYPE table defines.
        m_dxfmemprop(index).linestyle = "CENTER1"
        m_dxfmemprop(index).fontsize = 0
        '
        index = taocaddata.DrawObj.TUKA
        m_dxfmemprop(index).name = " 束"
        m_dxfmemprop(index).member = TaoMember.TUKA
        m_dxfmemprop(index).layername = "TUKA"
        m_dxfmemprop(index).colorno = 5
        m_dxfmemprop(index).linestyle = "CONTINUOUS"
        m_dxfmemprop(index).fontsize = 0
        '
        index = taocaddata.DrawObj.MOYA
        m_dxfmemprop(index).name = " 母屋"
        m_dxfmemprop(index).member = TaoMember.MOYA
        m_dxfmemprop(index).layername = "MOYA"
        m_dxfmemprop(index).colorno = 6
        m_dxfmemprop(index).linestyle = "DASHED2"
        m_dxfmemprop(index).fontsize = 0
        '
        index = taocaddata.DrawObj.YANEMEN
        m_dxfmemprop(index).name = " 屋根面"
        m_dxfmemprop(index).member = TaoMember.YANEMEN
        m_dxfmemprop(index).layername = "YANE"
        m_dxfmemprop(index).colorno = 5
        m_dxfmemprop(index).linestyle = "PHANTOM2"
        m_dxfmemprop(index).fontsize = 0
        '
        index = taocaddata.DrawObj.SHD
        m_dxfmemprop(index).name = " 柱金物"
        m_dxfmemprop(index).member = TaoMember.NONMEM
        m_dxfmemprop(index).layername = "SHD"
        m_dxfmemprop(index).colorno = 3
        m_dxfmemprop(index).linestyle = "CONTINUOUS"
        m_dxfmemprop(index).fontsize = 3.0
        '
        index = taocaddata.DrawObj.ANCHOR
        m_dxfmemprop(index).name = " アンカー"
        m_dxfmemprop(index).member = TaoMember.NONMEM
        m_dxfmemprop(index).layername = "ANCHOR"
        m_dxfmemprop(index).colorno = 3
        m_dxfmemprop(index).linestyle = "CONTINUOUS"
        m_dxfmemprop(index).fontsize = 3.0
        '
        index = taocaddata.DrawObj.HANREI
        m_dxfmemprop(index).name = " 凡例"
        m_dxfmemprop(index).member = TaoMember.NONMEM
        m_dxfmemprop(index).layername = "HANREI"
        m_dxfmemprop(index).colorno = 7
        m_dxfmemprop(index).linestyle = "CONTINUOUS"
        m_dxfmemprop(index).fontsize = 3.0
        '
        index = taocaddata.DrawObj.AXIS
        m_dxfmemprop(index).name = " 通り・階高"
        m_dxfmemprop(index).member = TaoMember.NONMEM
        m_dxfmemprop(index).layername = "AXIS"
        m_dxfmemprop(index).colorno = 4
        m_dxfmemprop(index).linestyle = "CONTINUOUS"
        m_dxfmemprop(index).fontsize = 3.0
        '
        index = taocaddata.DrawObj.KISO
        m_dxfmemprop(index).name = " 基礎"
        m_dxfmemprop(index).member = TaoMember.FG
        m_dxfmemprop(index).layername = "KISO"
        m_dxfmemprop(index).colorno = 4
        m_dxfmemprop(index).linestyle = "CONTINUOUS"
        m_dxfmemprop(index).fontsize = 3.0
        '
        index = taocaddata.DrawObj.JIKU
        m_dxfmemprop(index).name = " 軸組図"
        m_dxfmemprop(index).layername = "JIKU"
        m_dxfmemprop(index).linestyle = "CONTINUOUS"
        m_dxfmemprop(index).colorno = 7
        m_dxfmemprop(index).fontsize = 3.0
        '
        index = taocaddata.DrawObj.PAPER
        m_dxfmemprop(index).name = " 用紙サイズ"
        m_dxfmemprop(index).member = TaoMember.NONMEM
        m_dxfmemprop(index).layername = "PAPER"
        m_dxfmemprop(index).colorno = 1
        m_dxfmemprop(index).linestyle = "CONTINUOUS"
        m_dxfmemprop(index).fontsize = 4.0
    End Sub
    ''' <summary>
    ''' One comma string per entry in DrawObj order, in the lstviewdata format that the
    ''' MemberProperty setter accepts back.
    ''' </summary>
    Public Function dxfDrawProp() As String()
        Dim lastValue As Integer = m_dxfmemprop.Length - 1
        Dim s(lastValue) As String
        Dim i As Integer
        For i = 0 To lastValue
            s(i) = m_dxfmemprop(i).lstviewdata
        Next
        Return s
    End Function
    ''' <summary>
    ''' Read at export time, so a change affects the next FusezuData or JikugumiData call; there is
    ''' no range check, and 0 collapses the extents and text heights to 0.
    ''' </summary>
    Public Property DrawScale() As Single
        Get
            Return m_scale
        End Get
        Set(ByVal value As Single)
            m_scale = value
        End Set
    End Property
    ''' <summary>
    ''' Default property keyed by a DrawObj index; the getter returns the lstviewdata string for
    ''' that entry.
    ''' </summary>
    Default Public Property MemberProperty(member As Integer) As String
        Get
            Return m_dxfmemprop(member).lstviewdata
        End Get
        Set(ByVal value As String)
            Dim s As String = value
            Dim d() As String
            d = Split(s, ",", -1, CompareMethod.Text)
            ' The name field d(0) is ignored and a string without exactly five fields changes
            ' nothing; for example ",DASHED1,2,2.5,BEAM" sets DASHED1, color 2, size 2.5 and layer
            ' BEAM, while a non-numeric color or size throws in CInt or CSng.
            If d.Length = 5 Then
                m_dxfmemprop(member).linestyle = d(1)
                m_dxfmemprop(member).colorno = CInt(d(2))
                m_dxfmemprop(member).fontsize = CSng(d(3))
                m_dxfmemprop(member).layername = d(4)
            End If
        End Set
    End Property
    Private Const _LAYER As String = "#LAYER"
    Private Const _LINE As String = "#LINE"
    Private Const _COLOR As String = "#COL"
    ''' <summary>
    ''' Commas separate group code and value pairs; after the placeholders are filled every comma
    ''' becomes CRLF, giving one code or value per line as DXF needs.
    ''' </summary>
    Private Const _DXFLINE As String = "  0,LINE,  8,#LAYER,  6,#LINE, 62,#COL, 10,#X1, 20,#Y1, 11,#X2, 21,#Y2"
    ''' <summary>
    ''' Takes the color as an explicit number instead of reading it from the member entry; DimData
    ''' uses this for its segment lines.
    ''' </summary>
    Private Function DXFLine(x1 As Single, y1 As Single, x2 As Single, y2 As Single, colorno As Integer, propindex As taocaddata.DrawObj, layername As String) As String
        Dim s As String = _DXFLINE
        s = Replace(s, _LAYER, layername, 1, -1, CompareMethod.Text)
        s = Replace(s, _LINE, m_dxfmemprop(propindex).linestyle, 1, -1, CompareMethod.Text)
        s = Replace(s, _COLOR, colorno.ToString, 1, -1, CompareMethod.Text)
        s = Replace(s, "#X1", x1.ToString, 1, -1, CompareMethod.Text)
        s = Replace(s, "#Y1", y1.ToString, 1, -1, CompareMethod.Text)
        s = Replace(s, "#X2", x2.ToString, 1, -1, CompareMethod.Text)
        s = Replace(s, "#Y2", y2.ToString, 1, -1, CompareMethod.Text)
        s = Replace(s, ",", vbCrLf, 1, -1, CompareMethod.Text)
        DXFLine = s
    End Function
    ''' <summary>
    ''' d holds x1, y1, x2, y2 as text, so the values are written exactly as the source data spelled
    ''' them.
    ''' </summary>
    Private Function DXFLine(d() As String, propindex As taocaddata.DrawObj, layername As String, Optional color As DXFcolor = 0) As String
        Dim s As String = _DXFLINE
        s = Replace(s, _LAYER, layername, 1, -1, CompareMethod.Text)
        s = Replace(s, _LINE, m_dxfmemprop(propindex).linestyle, 1, -1, CompareMethod.Text)
        If color = 0 Then
            s = Replace(s, _COLOR, m_dxfmemprop(propindex).colorno.ToString, 1, -1, CompareMethod.Text)
        Else
            s = Replace(s, _COLOR, CInt(color).ToString, 1, -1, CompareMethod.Text)
        End If
        s = Replace(s, "#X1", d(0), 1, -1, CompareMethod.Text)
        s = Replace(s, "#Y1", d(1), 1, -1, CompareMethod.Text)
        s = Replace(s, "#X2", d(2), 1, -1, CompareMethod.Text)
        s = Replace(s, "#Y2", d(3), 1, -1, CompareMethod.Text)
        s = Replace(s, ",", vbCrLf, 1, -1, CompareMethod.Text)
        DXFLine = s
    End Function
    ''' <summary>
    ''' Input is CRLF-separated lines of "x1 y1 x2 y2"; empty lines stay empty in the output and the
    ''' result ends with CRLF, and the blank lines this leaves are collapsed later by DoubleCrLfDel.
    ''' </summary>
    Private Function DXFLine(s As String, propindex As taocaddata.DrawObj, layername As String, Optional color As DXFcolor = 0) As String
        Dim sd() As String
        sd = Split(s, vbCrLf, -1, CompareMethod.Text)
        Dim d() As String
        Dim i As Integer
        For i = 0 To sd.Length - 1
            If sd(i) <> "" Then
                d = Split(sd(i), " ", -1, CompareMethod.Text)
                sd(i) = DXFLine(d, propindex, layername, color)
            End If
        Next
        Dim ss As String
        ss = Join(sd, vbCrLf)
        DXFLine = ss & vbCrLf
    End Function
    ''' <summary>
    ''' Same template as the string-array overload but with Single coordinates, formatted by
    ''' ToString in the current culture.
    ''' </summary>
    Private Function DXFLine(x1 As Single, y1 As Single, x2 As Single, y2 As Single, propindex As taocaddata.DrawObj, layername As String, Optional color As DXFcolor = 0) As String
        Dim s As String = _DXFLINE
        s = Replace(s, _LAYER, layername, 1, -1, CompareMethod.Text)
        s = Replace(s, _LINE, m_dxfmemprop(propindex).linestyle, 1, -1, CompareMethod.Text)
        If color = 0 Then
            s = Replace(s, _COLOR, m_dxfmemprop(propindex).colorno.ToString, 1, -1, CompareMethod.Text)
        Else
            s = Replace(s, _COLOR, CInt(color).ToString, 1, -1, CompareMethod.Text)
        End If
        s = Replace(s, "#X1", x1.ToString, 1, -1, CompareMethod.Text)
        s = Replace(s, "#Y1", y1.ToString, 1, -1, CompareMethod.Text)
        s = Replace(s, "#X2", x2.ToString, 1, -1, CompareMethod.Text)
        s = Replace(s, "#Y2", y2.ToString, 1, -1, CompareMethod.Text)
        s = Replace(s, ",", vbCrLf, 1, -1, CompareMethod.Text)
        DXFLine = s
    End Function

    ''' <summary>
    ''' Each CRLF-separated line of "x y r" becomes one CIRCLE entity through the array overload
    ''' below.
    ''' </summary>
    Private Function DXFCircle(ByVal s As String, member As taocaddata.DrawObj, layername As String) As String
        Dim sd() As String
        sd = Split(s, vbCrLf, -1, CompareMethod.Text)
        Dim d() As String
        Dim i As Integer
        For i = 0 To sd.Length - 1
            d = Split(sd(i), " ", -1, CompareMethod.Text)
            sd(i) = DXFCircle(d, member, layername)
        Next
        Dim ss As String
        ss = Join(sd, vbCrLf)
        DXFCircle = ss & vbCrLf
    End Function
    ''' <summary>
    ''' The #X2 placeholder carries the third value into group 40, the circle radius.
    ''' </summary>
    Private Function DXFCircle(d() As String, propindex As Integer, layername As String) As String
        Dim s As String = _DXFCICLE
        s = Replace(s, _LAYER, layername, 1, -1, CompareMethod.Text)
        s = Replace(s, _LINE, m_dxfmemprop(propindex).linestyle, 1, -1, CompareMethod.Text)
        s = Replace(s, _COLOR, m_dxfmemprop(propindex).colorno.ToString, 1, -1, CompareMethod.Text)
        s = Replace(s, "#X1", d(0), 1, -1, CompareMethod.Text)
        s = Replace(s, "#Y1", d(1), 1, -1, CompareMethod.Text)
        s = Replace(s, "#X2", d(2), 1, -1, CompareMethod.Text)
        s = Replace(s, ",", vbCrLf, 1, -1, CompareMethod.Text)
        DXFCircle = s
    End Function
    Const _DXFCICLE As String = "  0,CIRCLE,  8,#LAYER,  6,#LINE, 62,#COL, 10,#X1, 20,#Y1, 40,#X2"

    ''' <summary>
    ''' Entities are generated before DxfHeader because generating them fills m_outlayer, which the
    ''' LAYER table inside the header output is built from.
    ''' </summary>
    Friend Function FusezuData(ByVal drawindex As Integer) As String
        m_outlayer = New ArrayList
        m_laymember = New ArrayList
        Dim ents As String = FusezuEnt(drawindex)
        Dim s As String = DxfHeader()
        Dim t As String = "  0" & vbCrLf
        t = t & "SECTION" & vbCrLf
        t = t & "  2" & vbCrLf
        t = t & "ENTITIES" & vbCrLf
        Dim u As String = s & t & ents
        u = u & "  0" & vbCrLf
        u = u & "ENDSEC" & vbCrLf
        u = u & "  0" & vbCrLf
        u = u & "EOF"
        ' The section pieces and entity helpers add their own CRLFs, so empty lines appear where
        ' pieces meet; they are removed before returning.
        u = DoubleCrLfDel(u)
        Return u
    End Function
    ''' <summary>
    ''' Repeats until no empty line remains because one Replace pass only halves a run: three CRLFs
    ''' in a row become two, then one on the next pass.
    ''' </summary>
    Private Function DoubleCrLfDel(ByVal s As String) As String
        Dim d As String = vbCrLf & vbCrLf
        Dim ss As String = s
        Dim i As Integer
        Do
            i = ss.IndexOf(d)
            If i = -1 Then Exit Do
            ss = Replace(ss, d, vbCrLf, 1, -1, CompareMethod.Text)
        Loop
        Return ss
    End Function

    ''' <summary>
    ''' drawindex 0 returns the foundation plan; an index above g_totalkaisuu exports floors 1 to
    ''' g_totalkaisuu together, and any other index exports that floor alone.
    ''' </summary>
    Private Function FusezuEnt(ByVal drawindex As Integer) As String
        Dim s As String = ""
        If drawindex = 0 Then
            s = KisoFusezu()
            Return s
        End If
        Dim fromkai As Integer
        Dim tokai As Integer
        Select Case drawindex
            Case 0
                fromkai = drawindex
                tokai = drawindex
            Case Else
                If drawindex > g_totalkaisuu Then
                    fromkai = 1
                    tokai = g_totalkaisuu
                Else
                    fromkai = drawindex
                    tokai = drawindex
                End If
        End Select
        Dim i As Integer
        Dim ss As String
        For i = fromkai To tokai
            ss = FusezuKai(i)
            If ss <> "" Then
                s = s & ss
                ' The legend is added once, after floor 1, and only when floor 1 produced
                ' entities.
                If i = 1 Then s = s & FusezuHanrei()
            End If
        Next
        Return s
    End Function
    ''' <summary>
    ''' Visits every member index, relying on MemberEntity to skip kinds that produce nothing and to
    ''' register the layers that did.
    ''' </summary>
    Private Function FusezuKai(kaino As Integer) As String
        Dim s As String = ""
        Dim i As Integer
        Dim ss As String
        For i = 0 To m_dxfmemprop.Length - 1
            ss = MemberEntity(kaino, i)
            If ss <> "" Then
                s = s & ss
            End If
        Next
        Return s
    End Function
    ''' <summary>
    ''' Foundation type index 1 and 2 choose the two outline builders; any other value returns an
    ''' empty string at once, so no anchors or axes are drawn either.
    ''' </summary>
    Private Function KisoFusezu() As String
        Dim s As String = ""
        Dim layer As String = m_dxfmemprop(cdKISO).layername
        Dim k As Integer
        k = g_appdata.g_clskiso.g_kisotypeindex
        Select Case k
            Case 1
                s = NunoKisoFusezu(layer)
            Case 2
                s = BetaKisoFusezu(layer)
        End Select
        If s = "" Then Return s
        Dim ss As String
        ' Floor 0 makes SHDout use the ANCHOR settings and layer.
        ss = SHDout(0)
        If ss <> "" Then s = s & ss
        ss = FuseAxis(layer)
        s = s & vbCrLf & ss
        Return s
    End Function
    ''' <summary>
    ''' Outer and inner outlines take the KISO entry color, while the two FG line sets are forced to
    ''' white.
    ''' </summary>
    Private Function NunoKisoFusezu(layer As String) As String
        Dim s As String = ""
        Dim d As String
        d = taocaddata.NunoOutLine
        d = DXFLine(d, taocaddata.DrawObj.KISO, layer)
        s = s & d & vbCrLf
        d = taocaddata.NunoInsideLine
        d = DXFLine(d, taocaddata.DrawObj.KISO, layer)
        s = s & d & vbCrLf
        d = taocaddata.KisoFGline
        d = DXFLine(d, taocaddata.DrawObj.KISO, layer, DXFcolor.White)
        s = s & d & vbCrLf
        d = taocaddata.FGInsideLine
        d = DXFLine(d, taocaddata.DrawObj.KISO, layer, DXFcolor.White)
        s = s & d & vbCrLf
        Return s
    End Function
    ''' <summary>
    ''' The floor 1 outline and g_nunot are passed to BetaOutLine, and jwwLineData converts its
    ''' result into the lines that DXFLine reads before output.
    ''' </summary>
    Private Function BetaKisoFusezu(layer As String) As String
        Dim s As String = ""
        Dim ar As ArrayList
        ar = taowind.KaiYukaOutline(1)
        Dim density As Single = g_appdata.g_clskiso.g_nunot
        Dim sd As String
        sd = taocaddata.BetaOutLine(ar, density)
        sd = taocaddata.jwwLineData(sd)
        sd = DXFLine(sd, taocaddata.DrawObj.KISO, layer, DXFcolor.White)
        s = s & sd & vbCrLf
        Return s
    End Function
    ''' <summary>
    ''' Used as m_dxfmemprop indices in place of DrawObj names, so each must stay equal to the
    ''' DrawObj value StanderdDrawProp assigns that entry.
    ''' </summary>
    Private Const cdSHD As Integer = 7
    Private Const cdANCHOR As Integer = 8
    Private Const cdHANREI As Integer = 9
    Private Const cdKISO As Integer = 11
    Private Const cdJIKU As Integer = 12
    ''' <summary>
    ''' Each data line "x,y,label" draws a leader 400 units right and 400 down from the scaled
    ''' point, followed by the label text at the leader end.
    ''' </summary>
    Private Function SHDout(kaino As Integer) As String
        Dim outdata As String
        outdata = taocaddata.SHDdata(kaino)
        If outdata = "" Then Return outdata
        Dim propname0 As Integer
        If kaino = 0 Then
            propname0 = cdANCHOR
        Else
            propname0 = cdSHD
        End If
        Dim layername As String
        layername = m_dxfmemprop(propname0).layername

        Dim data() As String
        data = Split(outdata, vbCrLf, -1, CompareMethod.Text)
        Dim x1 As Single
        Dim y1 As Single
        Dim x2 As Single
        Dim y2 As Single
        Dim s As String = ""
        Dim d() As String
        Dim i As Integer
        Dim dx(3) As String
        Dim p As PointF
        For i = 0 To data.Length - 1
            If data(i) <> "" Then
                d = Split(data(i), ",", -1, CompareMethod.Text)
                If d.Length = 3 Then
                    ' For example "1.82,3.64,A" gives a leader from (1820, 3640) to (2220, 3240);
                    ' the line style and color come from the ANCHOR entry for every floor, and
                    ' only the layer changes.
                    x1 = CSng(d(0)) * 1000
                    y1 = CSng(d(1)) * 1000
                    x2 = x1 + 400
                    y2 = y1 - 400
                    s = s & DXFLine(x1, y1, x2, y2, taocaddata.DrawObj.ANCHOR, layername)
                    p = New PointF(x2, y2)
                    p = NotePos(p, 0, 3.0, d(2), 0)
                    s = s & StringOut(p.X, p.Y, d(2), 0, 0, taocaddata.DrawObj.ANCHOR, layername, 0)
                End If
            End If
        Next
        Return s
    End Function

    ''' <summary>
    ''' The layer name joins the member layer, the floor number and "F", for example HARI2F for
    ''' beams on floor 2.
    ''' </summary>
    Private Function MemberEntity(ByVal kaino As Integer, ByVal member As taocaddata.DrawObj) As String
        Dim s As String = ""
        Dim layername As String = m_dxfmemprop(member).layername & kaino.ToString & "F"

        Select Case member
            Case taocaddata.DrawObj.HASIRA
                s = ColmOut(kaino, layername)
            Case taocaddata.DrawObj.HARI
                s = GerdOut(kaino, layername)
            Case taocaddata.DrawObj.EWALL
                s = EwallOut(kaino, layername)
            Case taocaddata.DrawObj.NEDA
                s = NedaOut(kaino, layername)
            Case taocaddata.DrawObj.TUKA
                s = TukaOut(kaino, layername)
            Case taocaddata.DrawObj.MOYA
                s = MoyaOut(kaino, layername)
            Case taocaddata.DrawObj.YANEMEN
                s = YaneOut(kaino, layername)
            Case taocaddata.DrawObj.SHD
                s = SHDout(kaino)
            Case taocaddata.DrawObj.ANCHOR
            ' ANCHOR and HANREI produce nothing here; KisoFusezu draws anchors and FusezuEnt adds
            ' the legend.
            Case taocaddata.DrawObj.HANREI

            Case taocaddata.DrawObj.AXIS
                s = FuseAxis(layername)

            Case taocaddata.DrawObj.PAPER
                Dim zu As String
                ' With m_fuseupper set, the title combines floor N columns and walls with floor
                ' N+1 beams, matching the floor shift used by GerdOut.
                If m_fuseupper Then
                    zu = kaino.ToString & "階 柱・耐力壁 " & (kaino + 1).ToString & "階 梁 伏図"
                Else
                    zu = kaino.ToString & "階 柱・梁・耐力壁 伏図"
                End If
                s = PaperOut(zu, layername)
        End Select
        ' A layer is registered only once, so when two members share a name the first member's
        ' color and linetype are used for it.
        If s <> "" Then
            If Not m_outlayer.Contains(layername) Then
                m_outlayer.Add(layername)
                m_laymember.Add(member)
            End If
        End If
        Return s
    End Function

    ''' <summary>
    ''' Axis lines in both directions come first, then dimension strings, then axis names; the
    ''' dimension text is taken from the second argument of AxisData after the call.
    ''' </summary>
    Friend Function FuseAxis(layername As String) As String
        Dim sdim As String = ""
        Dim sjiku As String = ""
        Dim sxy As String
        Dim syx As String

        sxy = taocaddata.AxisData(1, sdim)
        syx = taocaddata.AxisData(2, sjiku)
        sxy = taocaddata.jwwLineData(sxy)
        syx = taocaddata.jwwLineData(syx)

        Dim s As String
        s = DXFLine(sxy, taocaddata.DrawObj.AXIS, layername)
        Dim xy_Line_Dat As String = ""
        If s <> "" Then xy_Line_Dat = xy_Line_Dat & s & vbCrLf
        s = DXFLine(syx, taocaddata.DrawObj.AXIS, layername)
        If s <> "" Then xy_Line_Dat = xy_Line_Dat & s & vbCrLf

        If sdim <> "" Then
            s = DimData(sdim, taocaddata.DrawObj.AXIS, layername)
            If s <> "" Then xy_Line_Dat = xy_Line_Dat & s & vbCrLf
        End If
        If sjiku <> "" Then
            s = DimData(sjiku, taocaddata.DrawObj.AXIS, layername)
            If s <> "" Then xy_Line_Dat = xy_Line_Dat & s & vbCrLf
        End If
        s = JikuName(sdim, 1, layername)
        If s <> "" Then
            xy_Line_Dat = xy_Line_Dat & vbCrLf
            xy_Line_Dat = xy_Line_Dat & s
        End If
        s = JikuName(sjiku, 2, layername)
        If s <> "" Then
            xy_Line_Dat = xy_Line_Dat & vbCrLf
            xy_Line_Dat = xy_Line_Dat & s
        End If
        xy_Line_Dat = xy_Line_Dat & vbCrLf
        Return xy_Line_Dat
    End Function
    ''' <summary>
    ''' Each line "x,y" is a dimension point scaled by 1000; consecutive points get a length label,
    ''' a line between them, and a POINT entity at every vertex.
    ''' </summary>
    Private Function DimData(sd As String, propindex As taocaddata.DrawObj, layername As String) As String
        If sd = "" Then Return sd

        Dim data() As String
        data = Split(sd, vbCrLf, -1, CompareMethod.Text)
        Dim ms() As String
        Dim sp(data.Length - 1) As PointF
        Dim d As Integer
        d = data.Length - 1
        Dim i As Integer
        For i = 0 To d
            ms = Split(data(i), ",", -1, CompareMethod.Text)
            sp(i) = New PointF(CSng(ms(0)) * 1000, CSng(ms(1)) * 1000)
        Next
        Dim hk As Integer
        hk = Houkou(sp(0), sp(d))
        Dim scale As Single = m_scale
        Dim dxfcolorno As Integer
        dxfcolorno = m_dxfmemprop(propindex).colorno
        Dim textdes As Single = 3.0
        Dim angle As Single
        Dim lines(data.Length - 2) As String
        Dim dotlines(data.Length - 2) As String
        Dim sbox As String
        For i = 0 To d - 1
            Dim s0 As Single
            Dim head As String
            Dim hk0 As TaoHoukou
            hk0 = Houkou(sp(i), sp(i + 1))
            s0 = taovalue.PointPointLength(sp(i), sp(i + 1))
            ' The length is labelled with thousands separators, so a span of 1820 becomes "1,820".
            head = s0.ToString("#,0")
            Dim p0 As PointF = NotePos(sp(i), sp(i + 1), 1, textdes, head, scale, angle)
            ' Only rightward and upward spans get a label; for other directions the entry stays
            ' Nothing, which Join writes as an empty string.
            Select Case hk0
                Case TaoHoukou.HoukouRight
                    lines(i) = StringOut(p0.X, p0.Y, head, 1, 1, taocaddata.DrawObj.AXIS, layername, angle)
                Case TaoHoukou.HoukouUP
                    lines(i) = StringOut(p0.X, p0.Y, head, 0, 2, taocaddata.DrawObj.AXIS, layername, angle)
            End Select
            ' The span lines pass the member color explicitly to the Single overload that takes a
            ' color number.
            dotlines(i) = DXFLine(sp(i).X, sp(i).Y, sp(i + 1).X, sp(i + 1).Y, dxfcolorno, propindex, layername)
        Next
        sbox = DotOut(sp, propindex, layername)

        Dim ss As String
        ss = Join(lines, vbCrLf) & vbCrLf & Join(dotlines, vbCrLf)
        ss = ss & vbCrLf & sbox
        Return ss
    End Function
    ''' <summary>
    ''' Writes one POINT per vertex with the member color, each followed by CRLF.
    ''' </summary>
    Private Function DotOut(pos() As PointF, propindex As taocaddata.DrawObj, layername As String) As String
        Dim colNo As String
        colNo = m_dxfmemprop(propindex).colorno.ToString
        Dim s As String = ""
        Dim ss As String
        Dim i As Integer
        For i = 0 To pos.Length - 1
            ss = DotOut(layername, colNo, pos(i))
            s = s & ss & vbCrLf
        Next
        Return s
    End Function
    ''' <summary>
    ''' The #X and #Y placeholders differ from the LINE template's, so this template is filled here
    ''' and not through DXFLine.
    ''' </summary>
    Private Function DotOut(layer As String, clrno As String, pos As PointF) As String
        Const cs As String = _DXFPOINT
        Dim s As String = cs
        s = Replace(s, _LAYER, layer, 1, -1, CompareMethod.Text)
        s = Replace(s, _COLOR, clrno, 1, -1, CompareMethod.Text)
        s = Replace(s, "#X", pos.X.ToString, 1, -1, CompareMethod.Text)
        s = Replace(s, "#Y", pos.Y.ToString, 1, -1, CompareMethod.Text)
        s = Replace(s, ",", vbCrLf, 1, -1, CompareMethod.Text)
        Return s
    End Function
    ''' <summary>
    ''' Each line "x,y,name" becomes a TEXT entity placed by the point overload of NotePos, where xy
    ''' selects the offset mode (1 below the point, 2 to its left).
    ''' </summary>
    Private Function JikuName(jiku As String, xy As Integer, layername As String) As String
        If jiku = "" Then Return jiku
        Dim lines() As String
        lines = Split(jiku, vbCrLf, -1, CompareMethod.Text)
        Dim ms() As String
        Dim names(lines.Length - 1) As String
        Dim pos(lines.Length - 1) As PointF
        Dim i As Integer
        Dim box As PointF
        Dim halign As Integer
        Dim valign As Integer
        For i = 0 To lines.Length - 1
            ms = Split(lines(i), ",", -1, CompareMethod.Text)
            pos(i) = New PointF(CSng(ms(0)) * 1000, CSng(ms(1)) * 1000)
            names(i) = ms(2)
            box = NotePos(pos(i), xy, 3.0, ms(2), 1)
            lines(i) = StringOut(box.X, box.Y, names(i), halign, valign, taocaddata.DrawObj.AXIS, layername, 0)
        Next
        Return Join(lines, vbCrLf)
    End Function
    ''' <summary>
    ''' Column floors count from the FirstKai of g_MemberProp(2), so floor 1 becomes index 0 when
    ''' FirstKai is 1.
    ''' </summary>
    Private Function ColmOut(ByVal kaino As Integer, layername As String) As String
        Dim colmkai As Integer
        colmkai = kaino - g_MemberProp(2).FirstKai
        Dim sd As String
        sd = taocaddata.cadColmMember(colmkai, m_colmcircle)
        If sd = "" Then Return sd
        If m_colmcircle = False Then
            sd = DXFLine(sd, taocaddata.DrawObj.HASIRA, layername)
        Else
            sd = DXFCircle(sd, taocaddata.DrawObj.HASIRA, layername)
        End If
        Return sd
    End Function
    ''' <summary>
    ''' With m_fuseupper the beam floor is one higher than the plan floor; the label margin is 60
    ''' plus m_scale, 110 at scale 50.
    ''' </summary>
    Private Function GerdOut(ByVal kaino As Integer, layername As String) As String
        Dim gerdkai As Integer
        gerdkai = kaino - g_MemberProp(7).FirstKai
        If m_fuseupper Then gerdkai = gerdkai + 1
        Dim namedat As String = ""
        Dim sd As String
        sd = taocaddata.cadGerdMember(gerdkai, namedat)
        Dim margin As Single = 60 + m_scale
        If sd <> "" Then
            sd = DXFLine(sd, taocaddata.DrawObj.HARI, layername)
            If namedat <> "" Then
                Dim gn As String = MemberNameOut(namedat, margin, taocaddata.DrawObj.HARI, layername)
                If gn <> "" Then sd = sd & vbCrLf & gn
            End If
        End If
        Return sd & vbCrLf
    End Function
    ''' <summary>
    ''' Each line "x1,y1,x2,y2,text" is scaled by 1000 and its text centred along the segment,
    ''' offset perpendicular by des and rotated to the segment angle.
    ''' </summary>
    Private Function MemberNameOut(sd As String, des As Single, propindex As taocaddata.DrawObj, layername As String) As String
        Dim lines() As String
        Dim angle As Single
        Dim pos1 As PointF
        Dim pos2 As PointF
        If sd = "" Then Return sd

        lines = Split(sd, vbCrLf, -1, CompareMethod.Text)
        Dim d() As String
        Dim fontsize As Single
        fontsize = m_dxfmemprop(propindex).fontsize
        Dim p As PointF
        Dim moji As String
        Dim i As Integer
        For i = 0 To lines.Length - 1
            d = Split(lines(i), ",", -1, CompareMethod.Text)
            pos1.X = CSng(d(0)) * 1000
            pos1.Y = CSng(d(1)) * 1000
            pos2.X = CSng(d(2)) * 1000
            pos2.Y = CSng(d(3)) * 1000
            moji = d(4)
            p = NotePos(pos1, pos2, 1, fontsize, moji, des, angle)
            lines(i) = StringOut(p.X, p.Y, moji, 0, 0, propindex, layername, angle)
        Next
        MemberNameOut = Join(lines, vbCrLf)
    End Function
    ''' <summary>
    ''' us is half the estimated text width: with a LenB of 7, size 3 and scale 50 it is 262.5, so
    ''' for align 1 the start moves 262.5 back from the midpoint along the segment to centre the
    ''' text.
    ''' </summary>
    Private Function NotePos(pos1 As PointF, pos2 As PointF, align As Integer, fontsize As Single, text As String, des As Single, ByRef angle As Single) As PointF
        Dim len As Integer = taostring.LenB(text)
        Dim us As Single = len * fontsize * m_scale / 4
        Dim th As Single = taogrfx.Point2Angle(pos1, pos2, False)
        Dim ano As Single = taogrfx.RadianToDegree(th)
        Dim costh As Single = Math.Cos(th)
        Dim sinth As Single = Math.Sin(th)
        Dim p2 As PointF
        Dim dx As Single
        Dim dy As Single
        Select Case align
            Case 0
                p2 = pos1
            Case 1
                p2 = taocaddata.CenterPos(pos1, pos2)
                p2.X = p2.X - us * costh
                p2.Y = p2.Y - us * sinth
            Case 2
                p2 = pos2
                p2.X = p2.X - us * costh
                p2.Y = p2.Y - us * sinth
        End Select
        ' The offset is perpendicular to the segment: at angle 0 the point rises by des, and at 90
        ' degrees it moves des to the left; a negative des moves to the other side.
        dy = des * costh
        dx = des * sinth
        p2.X = p2.X - dx
        p2.Y = p2.Y + dy
        angle = ano
        Return p2
    End Function
    ''' <summary>
    ''' w and h estimate the text box; for text with a LenB of 2 at size 3 and scale 50, w is 150
    ''' and h is 200, so mode 1 places the text 37.5 left and 200 below the point, plus des upward.
    ''' </summary>
    Private Function NotePos(pos As PointF, xy As Integer, fontsize As Single, text As String, des As Single) As PointF
        Dim len As Integer = taostring.LenB(text)
        Dim w As Single = len * fontsize * m_scale / 2
        Dim h As Single = (fontsize + 1) * m_scale
        Dim p As PointF
        Select Case xy
            Case 1
                p.X = pos.X - w / 4
                p.Y = pos.Y - h + des
            Case 2
                p.X = pos.X - (w + m_scale) + des
                p.Y = pos.Y - h / 2
            Case 0
                p.X = pos.X + 2
                p.Y = pos.Y - h / 2
            Case 3
                p.X = pos.X - w
                p.Y = pos.Y + 10
        End Select
        Return p
    End Function
    ''' <summary>
    ''' Text height is the member font size times m_scale, so 3.0 at scale 50 writes 150 into group
    ''' 40.
    ''' </summary>
    Private Function StringOut(ByVal x As Single, y As Single, text As String, halign As Integer, valign As Integer, propindex As taocaddata.DrawObj, layername As String, angle As Single) As String
        Dim s As String = _DXFTEXT
        s = Replace(s, _LAYER, layername, 1, -1, CompareMethod.Text)
        s = Replace(s, _COLOR, m_dxfmemprop(propindex).colorno.ToString, 1, -1, CompareMethod.Text)
        Dim fontsize As Single
        fontsize = m_dxfmemprop(propindex).fontsize
        fontsize = fontsize * m_scale
        s = Replace(s, "#X1", x.ToString, 1, -1, CompareMethod.Text)
        s = Replace(s, "#Y1", y.ToString, 1, -1, CompareMethod.Text)
        s = Replace(s, "#hs", fontsize.ToString, 1, -1, CompareMethod.Text)
        s = Replace(s, "#Ang", angle.ToString, 1, -1, CompareMethod.Text)
        s = Replace(s, "#Xa", halign.ToString, 1, -1, CompareMethod.Text)
        s = Replace(s, "#Ya", valign.ToString, 1, -1, CompareMethod.Text)
        s = Replace(s, ",", vbCrLf, 1, -1, CompareMethod.Text)
        ' The text is inserted after commas become line breaks, so a comma inside the label stays
        ' in the TEXT value instead of splitting it.
        s = Replace(s, "#text", text, 1, -1, CompareMethod.Text)
        Return s
    End Function
    Const _DXFTEXT As String = "  0,TEXT,  8,#LAYER, 62,#COL, 10,#X1, 20,#Y1, 40,#hs, 50,#Ang, 72,#Xa, 73,#Ya, 1,#text"
    Const _DXFPOINT As String = "  0,POINT,  8,#LAYER, 62,#COL, 10,#X, 20,#Y"
    ''' <summary>
    ''' Uses the same upper-floor shift as beams; a negative floor index skips the lookup and
    ''' returns an empty string.
    ''' </summary>
    Private Function TukaOut(ByVal kaino As Integer, layername As String) As String
        Dim tukakai As Integer
        tukakai = kaino - g_MemberProp(19).FirstKai
        If m_fuseupper Then tukakai = tukakai + 1
        Dim sd As String = ""
        If tukakai >= 0 Then sd = taocaddata.TukaMember(tukakai)
        If sd = "" Then Return sd
        sd = DXFCircle(sd, taocaddata.DrawObj.TUKA, layername)
        Return sd
    End Function
    ''' <summary>
    ''' This shift uses kaino + 1 directly, without subtracting a FirstKai value as the other member
    ''' writers do.
    ''' </summary>
    Private Function NedaOut(ByVal kaino As Integer, layername As String) As String
        Dim sd As String
        If m_fuseupper Then
            sd = taocaddata.NedaMember(kaino + 1)
        Else
            sd = taocaddata.NedaMember(kaino)
        End If
        If sd = "" Then Return sd
        sd = DXFLine(sd, taocaddata.DrawObj.NEDA, layername)
        Return sd
    End Function
    ''' <summary>
    ''' The margin is negated, 60 + 4 × 50 = 260 at scale 50 becoming -260, so wall labels sit on
    ''' the opposite side of the line from beam labels.
    ''' </summary>
    Private Function EwallOut(ByVal kaino As Integer, layername As String) As String
        Dim ewallkai As Integer
        ewallkai = kaino - g_MemberProp(1).FirstKai
        Dim namedat As String = ""
        Dim margin As Single = 60 + m_scale * 4
        margin = -margin
        Dim sd As String
        sd = taocaddata.EwallMember(ewallkai, namedat)
        If sd <> "" Then
            sd = DXFLine(sd, taocaddata.DrawObj.EWALL, layername)
            If namedat <> "" Then
                Dim gn As String = MemberNameOut(namedat, margin, taocaddata.DrawObj.EWALL, layername)
                If gn <> "" Then sd = sd & vbCrLf & gn
            End If
        End If
        Return sd & vbCrLf
    End Function
    ''' <summary>
    ''' Same floor arithmetic as TukaOut, based on the FirstKai of g_MemberProp(18).
    ''' </summary>
    Private Function MoyaOut(ByVal kaino As Integer, layername As String) As String
        Dim moyakai As Integer
        moyakai = kaino - g_MemberProp(18).FirstKai
        If m_fuseupper Then moyakai = moyakai + 1
        Dim sd As String = ""
        If moyakai >= 0 Then sd = taocaddata.MoyaMember(moyakai)
        If sd = "" Then Return sd
        sd = DXFLine(sd, taocaddata.DrawObj.MOYA, layername)
        Return sd
    End Function
    ''' <summary>
    ''' Roof lines exist only for floor 1 and above; floor 0 returns an empty string.
    ''' </summary>
    Private Function YaneOut(ByVal kaino As Integer, layername As String) As String
        Dim sd As String = ""
        If kaino >= 1 Then sd = taocaddata.YaneMember(kaino)
        If sd = "" Then Return sd
        sd = DXFLine(sd, taocaddata.DrawObj.YANEMEN, layername)
        Return sd
    End Function
    ''' <summary>
    ''' Draws the paper outline as four lines from Point2Poly's corners and places the title at
    ''' (500, 500) with vertical alignment 1.
    ''' </summary>
    Private Function PaperOut(zutitle As String, layername As String) As String
        Dim w As Single = taocaddata.PaperWidth * m_scale
        Dim h As Single = taocaddata.PaperHeight * m_scale
        Dim p() As PointF = taogrfx.Point2Poly(New PointF(0, 0), New PointF(w, h))
        Dim s1 As String = "{0} {1} {2} {3}"
        Dim s2 As ArrayList = New ArrayList
        Dim i As Integer
        Dim s As String
        For i = 0 To 3
            ' Reads p(i + 1) up to p(4), so Point2Poly must return the first corner again as a
            ' fifth point.
            s = String.Format(s1, p(i).X, p(i).Y, p(i + 1).X, p(i + 1).Y)
            s2.Add(s)
        Next
        Dim sp As String = taovalue.Array2String(s2)
        sp = DXFLine(sp, taocaddata.DrawObj.PAPER, layername)
        If zutitle <> "" Then
            sp = sp & StringOut(500, 500, zutitle, 0, 1, taocaddata.DrawObj.PAPER, layername, 0)
        End If
        Return sp & vbCrLf
    End Function

    '軸組図作成
    Friend Function JikugumiData(jikudata() As Clsjikugumi.Taojiku) As String
        ' Same assembly order as FusezuData: the entities fill m_outlayer before DxfHeader writes
        ' the LAYER table.
        m_outlayer = New ArrayList
        m_laymember = New ArrayList
        Dim s As String = Jikugumizu(jikudata)
        Dim ss As String = DxfHeader()
        Dim t As String = "  0" & vbCrLf
        t = t & "SECTION" & vbCrLf
        t = t & "  2" & vbCrLf
        t = t & "ENTITIES" & vbCrLf
        Dim u As String = ss & t & s
        u = u & "  0" & vbCrLf
        u = u & "ENDSEC" & vbCrLf
        u = u & "  0" & vbCrLf
        u = u & "EOF"
        u = DoubleCrLfDel(u)
        Return u
    End Function
    ''' <summary>
    ''' Each axis gets its own layer named from the JIKU layer and the axis name, holding members,
    ''' pitch lines, section labels, axis and floor lines and a paper frame.
    ''' </summary>
    Private Function Jikugumizu(jikudata() As Clsjikugumi.Taojiku) As String
        '通り軸組み図は　カラレイヤーＪＩＫＵ-通り名
        Dim s As String = ""
        Dim data As String
        Dim hashirasc As String = ""    '柱断面寸法
        Dim hirasc As String = ""       '梁断面寸法
        Dim pitch As String = ""       '胴差断面寸法
        Dim gerdd As String = ""        '胴差寸法
        Dim layername As String
        Dim jiku As String = m_dxfmemprop(cdJIKU).layername
        Dim index As Integer
        For index = 0 To jikudata.Length - 1
            data = taocaddata.JikuMember(jikudata(index), hashirasc, hirasc, pitch, gerdd)
            data = taocaddata.jwwLineData(data)
            layername = jiku & "-" & jikudata(index).name
            If data <> "" Then
                data = DXFLine(data, taocaddata.DrawObj.JIKU, layername)
                If data <> "" Then
                    s = s & vbCrLf & data
                    ' The layer is registered only when member lines were produced, together with
                    ' the JIKU entry for its color and linetype.
                    m_outlayer.Add(layername)           'レイヤーの登録
                    m_laymember.Add(taocaddata.DrawObj.JIKU)
                End If
            End If
            If pitch <> "" Then
                pitch = taocaddata.jwwLineData(pitch)
                data = DXFLine(pitch, taocaddata.DrawObj.JIKU, layername)
                If data <> "" Then
                    s = s & vbCrLf & data
                End If
            End If
            If hashirasc <> "" Then
                '柱寸法　JWW対応型
                Dim marg As Single = 60 + m_scale
                ' Column section labels sit 60 + m_scale off their segment, while beam labels
                ' below use no offset.
                data = MemberNameOut(hashirasc, marg, taocaddata.DrawObj.JIKU, layername)
                If data <> "" Then
                    s = s & vbCrLf & data
                End If
            End If
            If hirasc <> "" Then
                Dim marg As Single = 0
                data = MemberNameOut(hirasc, marg, taocaddata.DrawObj.JIKU, layername)
                If data <> "" Then
                    s = s & vbCrLf & data
                End If
            End If
            s = s & vbCrLf
            data = JikuAxisFlor(jikudata(index), layername)      '軸組図の作成
            s = s & data & vbCrLf
            data = jikudata(index).name & " 通り軸組図"
            data = PaperOut(data, layername)
            s = s & data & vbCrLf
        Next
        Return s & vbCrLf
    End Function
    ''' <summary>
    ''' X axes take their dimension points from AxisData(-2) and length from the project area's Y
    ''' extent, Y axes from AxisData(1) and the X extent, both scaled by 1000.
    ''' </summary>
    Private Function JikuAxisFlor(jiku As Clsjikugumi.Taojiku, layername As String) As String
        '通り軸組図エンティティ作成
        Dim axisdim As String = ""
        Dim floordim As String = ""
        Dim florname As String = ""
        Dim maxlen As Single

        '通り心線は寸法を含む
        Dim axis As String = ""
        Dim floorh As Single
        ' Floor height is twice g_module; with g_module 0.91 that is 1.82, and floorgh becomes
        ' (1.82 + 1.5) × 1000 = 3320.
        floorh = g_module * 2
        Dim axish As Single = 1.5
        Dim LineOffSet As Single = taocaddata.JikuOffSet * 1000
        Dim gh As String = ""
        Select Case jiku.xy
            Case XYTooRi.Xtoori
                axis = taocaddata.AxisData(-2, axisdim)
                maxlen = g_projmaxarea.pos2.Y * 1000
            Case XYTooRi.Ytoori
                axis = taocaddata.AxisData(1, axisdim)
                maxlen = g_projmaxarea.pos2.X * 1000
        End Select
        axis = taocaddata.jwwLineData(axis) & vbCrLf
        Dim ss As String
        ss = DXFLine(axis, taocaddata.DrawObj.JIKU, layername)
        ss = ss & vbCrLf
        ss = ss & DimData(axisdim, taocaddata.DrawObj.JIKU, layername) & vbCrLf
        ss = ss & JikuName(axisdim, 1, layername) & vbCrLf
        Dim flor As String = taocaddata.FlorData(floorh, axish, maxlen / 1000, axisdim, florname, gh)
        flor = taocaddata.jwwLineData(flor)
        ss = ss & DXFLine(flor, taocaddata.DrawObj.JIKU, layername) & vbCrLf
        Dim floorgh As Single
        floorgh = (floorh + axish) * 1000
        maxlen = maxlen + floorgh
        ' The white ground line runs at height LineOffSet from x = floorgh to the axis length plus
        ' floorgh.
        ss = ss & DXFLine(floorgh, LineOffSet, maxlen, LineOffSet, DXFcolor.White, taocaddata.DrawObj.JIKU, layername) & vbCrLf
        ss = ss & DimData(axisdim, taocaddata.DrawObj.JIKU, layername) & vbCrLf
        ss = ss & Me.FlorName(florname, layername)
        JikuAxisFlor = ss & vbCrLf
    End Function
    ''' <summary>
    ''' Each line "x,y,name" becomes a floor label raised by m_scale and placed left of the point by
    ''' NotePos mode 3.
    ''' </summary>
    Private Function FlorName(fname As String, layername As String) As String
        Dim items As String()
        items = Split(fname, vbCrLf, -1, CompareMethod.Text)
        Dim ms() As String
        Dim d(items.Length - 1) As PointF
        Dim names(items.Length - 1) As String
        Dim i As Integer
        Dim box As PointF
        For i = 0 To items.Length - 1
            ms = Split(items(i), ",", -1, CompareMethod.Text)
            d(i) = New PointF(CSng(ms(0)) * 1000, CSng(ms(1)) * 1000 + m_scale)
            names(i) = ms(2)
            box = NotePos(d(i), 3, 3.0, ms(2), 1)
            items(i) = StringOut(box.X, box.Y, names(i), 0, 0, taocaddata.DrawObj.JIKU, layername, 0)
        Next
        Dim flortext As String
        flortext = Join(items, vbCrLf)
        FlorName = flortext & vbCrLf
    End Function
    ''' <summary>
    ''' Matches against the DXF name, not the label, and Option Compare Text makes the match
    ''' case-insensitive; -1 means no entry has that name.
    ''' </summary>
    Friend Function LineTypeIndex(linename As String) As Integer
        Dim i As Integer
        For i = 0 To m_dxflinetype.Length - 1
            If m_dxflinetype(i).value = linename Then Return i
        Next
        Return -1
    End Function

    ''' <summary>
    ''' Sizes follow the paper and scale: a width of 420 rounds 4.2 to 4, then 4 × 50 / 2 × 100
    ''' gives x = 10000; a font size of 3 gives 150-unit text with rows 250 apart at scale 50.
    ''' </summary>
    Private Function FusezuHanrei() As String
        Dim LEFTX As Single = CSng(Math.Round(taocaddata.PaperWidth / 100, 0)) * m_scale / 2
        Dim LEFTY As Single = CSng(Math.Round(taocaddata.PaperHeight / 100, 0)) * m_scale
        LEFTX = LEFTX * 100
        LEFTY = LEFTY * 100
        Dim font As Single = m_dxfmemprop(cdHANREI).fontsize * m_scale
        Dim pit As Single = 5 * m_scale
        Dim sp As String
        ' Each legend block moves LEFTY down through its ByRef y, so the blocks stack without
        ' overlap; an extra 1500 gap is added after a block that moved y.
        sp = FusezuHanrei(LEFTX, LEFTY, font, pit)
        Dim leftwall As Single = LEFTY
        sp = sp & EwallHanrei(LEFTX, LEFTY, font, pit)
        If LEFTY < leftwall Then
            LEFTY = LEFTY - 1500
            leftwall = LEFTY
        End If
        sp = sp & KanamonoHanrei(LEFTX, LEFTY, font, pit)
        If LEFTY < leftwall Then
            LEFTY = LEFTY - 1500
        End If

        sp = sp & HinWallHanrei(LEFTX, LEFTY, font, pit)
        Return sp
    End Function

    ''' <summary>
    ''' Each sample symbol is drawn at x + 2000 on the current row before TextOutData writes its
    ''' label and lowers y by pit, so the symbol and the label that follows share a row.
    ''' </summary>
    Private Function FusezuHanrei(x As Single, ByRef y As Single, font As Single, pit As Single) As String
        Const LAYERNAME As String = "伏図凡例"
        Dim s As String = "伏図凡例"
        Dim sd As String = TextOutData(s, x, y, LAYERNAME, font, pit) & vbCrLf
        y = y - pit
        Dim cp As PointF
        cp.X = x + 2000
        cp.Y = y
        Dim bd As String = taocaddata.BoxData(cp.X, cp.Y, 120, 120, " ")
        sd = sd & DXFLine(bd, taocaddata.DrawObj.HASIRA, LAYERNAME)
        sd = sd & TextOutData("柱", x, y, LAYERNAME, font, pit) & vbCrLf
        cp.X = x + 2000
        cp.Y = y
        bd = taocaddata.BoxData(cp.X, cp.Y, 120, 120, " ")
        sd = sd & DXFLine(bd, taocaddata.DrawObj.HASIRA, LAYERNAME)
        cp.X = cp.X + 60
        cp.Y = cp.Y + 60
        Dim cd As String = taocaddata.CircleData(cp, 85)
        sd = sd & DXFCircle(cd, taocaddata.DrawObj.HASIRA, LAYERNAME) & vbCrLf
        cd = taocaddata.CircleData(cp, 90)
        sd = sd & DXFCircle(cd, taocaddata.DrawObj.HASIRA, LAYERNAME) & vbCrLf
        sd = sd & TextOutData("通し柱 1-2F", x, y, LAYERNAME, font, pit) & vbCrLf
        ' A second through-column sample is added only for buildings above two floors.
        If g_kaisuu > 2 Then
            cp.X = x + 2000
            cp.Y = y
            bd = taocaddata.BoxData(cp.X, cp.Y, 120, 120, " ")
            sd = sd & DXFLine(bd, taocaddata.DrawObj.HASIRA, LAYERNAME)
            cp.X = cp.X + 60
            cp.Y = cp.Y + 60
            cd = taocaddata.CircleData(cp, 85)
            sd = sd & DXFCircle(cd, taocaddata.DrawObj.HASIRA, LAYERNAME) & vbCrLf
            sd = sd & TextOutData("通し柱 2-3F", x, y, LAYERNAME, font, pit) & vbCrLf
        End If
        Dim kz As Single
        kz = 1.0
        ' At scale 100 the brace sample spacing doubles so the sample keeps its proportion to the
        ' larger text.
        If m_scale = 100 Then kz = 2.0
        Dim cp1 As PointF, cp2 As PointF
        cp1.X = x + 900 * kz
        cp1.Y = y
        cp2.X = cp1.X + 400 * kz
        cp2.Y = cp1.Y
        bd = taocaddata.AngleLines(cp1, cp2, 60, 1, " ") & vbCrLf
        sd = sd & DXFLine(bd, taocaddata.DrawObj.EWALL, LAYERNAME)
        sd = sd & TextOutData("筋かい 柱脚　　　　柱頭", x, y, LAYERNAME, font, pit) & vbCrLf
        cp.X = x + 2000
        cp.Y = y
        bd = taocaddata.CircleData(cp, 50)
        sd = sd & DXFCircle(bd, taocaddata.DrawObj.TUKA, LAYERNAME) & vbCrLf
        sd = sd & TextOutData("束　　", x, y, LAYERNAME, font, pit) & vbCrLf
        cp.X = x + 2000
        cp.Y = y
        cp2 = cp
        cp2.X = cp2.X + 1200
        bd = taocaddata.LineData(cp, cp2, " ")
        sd = sd & DXFLine(bd, taocaddata.DrawObj.NEDA, LAYERNAME)
        sd = sd & TextOutData("根太　", x, y, LAYERNAME, font, pit) & vbCrLf
        cp.X = x + 2000
        cp.Y = y
        cp2 = cp
        cp2.X = cp2.X + 1200
        bd = taocaddata.LineData(cp, cp2, " ")
        sd = sd & DXFLine(bd, taocaddata.DrawObj.MOYA, LAYERNAME)
        sd = sd & TextOutData("母屋　", x, y, LAYERNAME, font, pit) & vbCrLf
        cp.X = x + 2000
        cp.Y = y
        cp2 = cp
        cp2.X = cp2.X + 1200
        bd = taocaddata.LineData(cp, cp2, " ")
        sd = sd & DXFLine(bd, taocaddata.DrawObj.YANEMEN, LAYERNAME)
        sd = sd & TextOutData("屋根面　", x, y, LAYERNAME, font, pit) & vbCrLf
        y = y - 1500
        FusezuHanrei = sd
    End Function

    ''' <summary>
    ''' Writes a heading and one line per wall specification name, each on its own row.
    ''' </summary>
    Private Function EwallHanrei(x As Single, ByRef y As Single, font As Single, pit As Single) As String
        Dim cs() As String
        cs = g_appdata.g_clsewall.UseNameSiyou()
        Const LAYERNAME As String = "Ewall"
        Dim sd As String = ""
        sd = sd & TextOutData("耐力壁凡例", x, y, LAYERNAME, font, pit) & vbCrLf
        Dim i As Integer
        For i = 0 To cs.Length - 1
            sd = sd & TextOutData(cs(i), x, y, LAYERNAME, font, pit) & vbCrLf
        Next
        EwallHanrei = sd
    End Function
    ''' <summary>
    ''' Splits the joint specification text into rows, skipping empty lines; an empty specification
    ''' produces no heading.
    ''' </summary>
    Private Function KanamonoHanrei(x As Single, ByRef y As Single, font As Single, pit As Single) As String
        Dim ss As String
        ss = g_appdata.g_clscolmjoint.SiyouPrintData(False)
        If ss = "" Then Return ""
        Dim cs() As String
        cs = Split(ss, vbCrLf, -1, CompareMethod.Text)
        Const LAYERNAME As String = "Kanamono"
        Dim sd As String = ""
        sd = sd & TextOutData("柱頭柱脚接合部金物の仕様", x, y, LAYERNAME, font, pit) & vbCrLf
        Dim i As Integer
        For i = 0 To cs.Length - 1
            If cs(i) <> "" Then sd = sd & TextOutData(cs(i), x, y, LAYERNAME, font, pit) & vbCrLf
        Next
        KanamonoHanrei = sd
    End Function
    ''' <summary>
    ''' y is passed by value, so this last block does not move the caller's position.
    ''' </summary>
    Private Function HinWallHanrei(x As Single, y As Single, font As Single, pit As Single) As String
        Dim cs() As String
        cs = g_appdata.g_clshinwall.UseNameSiyou()
        If cs.Length = 0 Then Return ""
        Const LAYERNAME As String = "HinWall"
        Dim sd As String = ""
        sd = sd & TextOutData("準耐力壁仕様凡例", x, y, LAYERNAME, font, pit) & vbCrLf
        Dim i As Integer
        For i = 0 To cs.Length - 1
            sd = sd & TextOutData(cs(i), x, y, LAYERNAME, font, pit) & vbCrLf
        Next
        HinWallHanrei = sd
    End Function

    ''' <summary>
    ''' Legend text is always white, unrotated and left-aligned, and y is lowered by pit after each
    ''' call so consecutive calls write consecutive rows.
    ''' </summary>
    Private Function TextOutData(text As String, x As Single, ByRef y As Single, layer As String, font As Single, pit As Single) As String
        Dim sd As String = _DXFTEXT
        sd = Replace(sd, _LAYER, layer, 1, -1, CompareMethod.Text)
        sd = Replace(sd, _COLOR, CInt(DXFcolor.White).ToString, 1, -1, CompareMethod.Text)
        sd = Replace(sd, "#X1", x.ToString, 1, -1, CompareMethod.Text)
        sd = Replace(sd, "#Y1", y.ToString, 1, -1, CompareMethod.Text)
        sd = Replace(sd, "#hs", font.ToString, 1, -1, CompareMethod.Text)
        sd = Replace(sd, "#Ang", "0", 1, -1, CompareMethod.Text)
        sd = Replace(sd, "#Xa", "0", 1, -1, CompareMethod.Text)
        sd = Replace(sd, "#Ya", "0", 1, -1, CompareMethod.Text)
        sd = Replace(sd, ",", vbCrLf, 1, -1, CompareMethod.Text)
        sd = Replace(sd, "#text", text, 1, -1, CompareMethod.Text)
        y = y - pit
        Return sd
    End Function
    ''' <summary>
    ''' Fills the member settings and the linetype, font and color tables that the export and combo
    ''' methods read.
    ''' </summary>
    Public Sub New()
        Me.StanderdDrawProp()
        Me.DxfLineSet()
        Me.DXFfontsizeSet()
        Me.DXFColorSet()

    End Sub

#Region "IDisposable Support"
    Private disposedValue As Boolean ' 重複する呼び出しを検出するには

    ' IDisposable
    Protected Overridable Sub Dispose(disposing As Boolean)
        ' No resources are held, so Dispose only records that it ran.
        If Not Me.disposedValue Then
            If disposing Then
            End If
        End If
        Me.disposedValue = True
    End Sub

    ' このコードは、破棄可能なパターンを正しく実装できるように Visual Basic によって追加されました。
    Public Sub Dispose() Implements IDisposable.Dispose
        ' このコードを変更しないでください。クリーンアップ コードを上の Dispose(disposing As Boolean) に記述します。
        Dispose(True)
    End Sub
#End Region

End Class
