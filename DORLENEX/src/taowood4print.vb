' Sets up the shared print document (header, footer, logo, margins, font, and a license-dependent
' header suffix) and builds the ordered list of Printitemlist entries that make up the report
' sections. PrintItemTWSet calls the section builders in a fixed order. Each builder appends to
' one array passed ByRef and numbers its own subsections. StartDoc should run before drawing,
' because it captures the printable size and the font and pen values that the push/pop helpers
' later restore. EndDoc closes the document. All routines share g_print and the module-level m_
' fields. Option Compare Text makes every string "=" and "<>" here case-insensitive.
Option Compare Text
Imports TAO_PRINT.TAOPrint
Imports zenteNix
Imports zenteNix.taogrfx
Imports zenteNix.taogrfx.TaoPaint

Partial Module taowood4print

    Private m_fuseze As Printtype

    Private m_projmaxjikux As Integer = 0
    Private m_projmaxjikuy As Integer = 0

    'mm-> 線図の単位
    Private m_originx As Single 'mm-> 原点
    Private m_originy As Single 'mm-> 原点

    ''' <summary>
    ''' Evaluated once when the module is first initialised, so a later change to g_module does not
    ''' update it.
    ''' </summary>
    Private m_modulex As Single = 3 * g_module
    Private m_moduley As Single = 3 * g_module

    Private m_cliparea As TaoLine 'mm->クリッピング領域
    Private m_axisposx As Single 'mm->基準軸座標
    Private m_axisposy As Single 'mm->基準軸座標

    ''' <summary>
    ''' Printable area captured from g_print at the start of each document.
    ''' </summary>
    Private m_prnwidth As Single
    Private m_prnheight As Single

    '図・ｗmf作成用プリンタ
    Public WithEvents g_print As New TAO_PRINT.TAOPrint
    'mm-> 使用するプリンタ名
    Friend m_printername As String = "" '(デフォルト)
    'mm-> 印刷マージン
    Public g_leftmargin As Single = 20 'mm->
    ''' <summary>
    ''' All four margins are in mm and are applied only through PrinterMarginSet, which passes them
    ''' in the order left, top, right, bottom.
    ''' </summary>
    Public g_rightmargin As Single = 10 'mm->
    Public g_topmargin As Single = 17 'mm->
    Public g_bottommargin As Single = 10 'mm->

    'mm-> 現在格納中の図面ファイルID
    Friend FileID As String
    'mm-> 計算プログラムエラー業務内容の解析結果
    Friend m_calcerr As String

    ''' <summary>
    ''' Saved font size that FontSizePop restores. It holds one level only, not a stack, so nested
    ''' pushes overwrite each other's saved value.
    ''' </summary>
    Private m_fontsize As Single = 9
    ''' <summary>
    ''' Saved pen width for PenWidthPop, with the same single-level behaviour as m_fontsize.
    ''' </summary>
    Private m_penwidth As Single

    Private m_clsjiku As Clsjikugumi
    ''' <summary>
    ''' Starts as an empty array rather than Nothing, so Length and loops over it are valid before
    ''' any data is loaded.
    ''' </summary>
    Private m_jikudata() As Clsjikugumi.Taojiku = New Clsjikugumi.Taojiku() {}

    Private m_jikugumizupit As Single
    Private m_jikuorgX As Single
    Private m_jikuorgY As Single
    Private m_nokihei As Single

    Public Function StartDoc(document As String) As Integer
        ' Printable size is read before the margins are set and before TAO_StartDoc is called.
        m_prnwidth = g_print.tao_PrintableWidth
        m_prnheight = g_print.tao_PrintableHeight

        g_print.FormFontSize = taoinifile.GetFontSize()
        ' The size the form font actually ended up with becomes the baseline that FontSizePop
        ' returns to.
        m_fontsize = g_print.tao_FontSize
        m_penwidth = g_print.tao_PenWidth
        Dim docx As String = HeaderFooterSet(document)
        ' MaxJikuXY is called only when project data is loaded.
        If g_appdata IsNot Nothing Then MaxJikuXY()


        Dim applicense As Integer = RegApp()

        Dim licenseok As Boolean
        ' With no g_appdata, licenseok stays False, so the suffix below is added.
        If g_appdata IsNot Nothing Then
            If applicense >= g_apptype Then licenseok = True '永久ライセンス取得OK
        End If
        If Not licenseok Then
            ' Documents whose FileID equals this one fixed ID never get the application-type
            ' suffix. The comparison ignores case because of Option Compare Text.
            If FileID <> "2CD4E2A6" Then
                Dim ss As String = taoAppTypeName(g_apptype)
                ' Appends the "&O" marker and the application type name to the document title
                ' passed to TAO_StartDoc.
                docx = docx + "&O" + ss
            End If
        End If


        ' Margins must be set before TAO_StartDoc so that they apply to this document.
        PrinterMarginSet()

        Dim rtn As Integer = g_print.TAO_StartDoc(docx, m_printername)
        Dim gfont = GetAppFont()
        ' The application font is set only after the document has started.
        g_print.FormFontSet(gfont)
        Return rtn
    End Function
    ''' <summary>
    ''' Requires g_appdata to be non-Nothing, because it reads g_skipflor without a check. A
    ''' skipflor below 2 passes when RegApp() &gt;= g_apptype. A skipflor of exactly 2 passes when
    ''' RegApp() &lt;= SkipLicenceIndex(). Any other value returns False.
    ''' </summary>
    Private Function AppPrintLicenceTrue() As Boolean

        Dim applicense As Integer = RegApp()
        Dim skipflor As Integer = g_appdata.g_skipflor
        Select Case skipflor
            Case Is < 2
                If applicense >= g_apptype Then Return True
            Case 2
                Dim index As Integer = SkipLicenceIndex()
                If applicense <= index Then
                    Return True
                End If
        End Select
        Return False

    End Function
    ''' <summary>
    ''' Configures the header, footer and logo on g_print and returns document unchanged. StartDoc
    ''' then uses that return value as the base document title.
    ''' </summary>
    Private Function HeaderFooterSet(document As String) As String
        '下付き文字利用可にする
        g_print.tao_HeaderStyle = 1
        g_print.tao_HeaderAlignX = StringAlignment.Far
        ''ヘッダーテキストを軸組図にするモード
        Dim jikugumihead As Boolean = False
        If g_appdata IsNot Nothing Then
            g_print.tao_HeaderText = g_appdata.g_housename

            '        '軸組図にする
            jikugumihead = document = g_appdata.g_housename

        End If

        g_print.tao_FontStyle = FontStyle.Regular
        ' Example result: "TAOWOOD4 < name >  version/Page &P", with "-&T" added at the end only
        ' in the house-name mode.
        Dim footer1 As String = "TAOWOOD4" + " < " + taoAppTypeName(g_apptype) + " >"
        Dim footer2 As String = footer1 + "  " + g_appversion + "/"
        footer2 = footer2 + "Page &P"
        If jikugumihead Then
            footer2 = footer2 + "-&T"
        End If
        g_print.tao_FooterText = footer2

        ' The logo is used only when g_rogoheader is 1 and the file exists. A custom size is
        ' applied only when both the stored width and height are positive; otherwise g_print keeps
        ' whatever logo size it already had.
        If g_appdata IsNot Nothing AndAlso g_appdata.g_rogoheader = 1 Then
            Dim rogofile As String = g_appdata.g_rogofile
            If taofilesys.FileExists(rogofile) Then
                If g_appdata.g_rogoheigh > 0 AndAlso g_appdata.g_rogowidth > 0 Then
                    Dim rogosize As New Size(g_appdata.g_rogowidth, g_appdata.g_rogoheigh)
                    g_print.tao_RogoSize = rogosize
                End If
                g_print.tao_RogoFile = rogofile
            End If
        End If

        HeaderFooterSet = document
    End Function
    Public Sub EndDoc(frm As System.Windows.Forms.Form)
        g_print.TAO_EndDoc(frm)
        ' Runs after the document has been closed on the given form.
        Taomainin.PictureBoxEvent(True)

    End Sub

    ''' <summary>
    ''' Measures a run of 100 "W" characters at the requested size and scales it to the given width.
    ''' For example, width 150 with a measured width of 300 gives Floor(150*100/300) = 50
    ''' characters. Using the widest Latin letter keeps the count on the low side.
    ''' </summary>
    Public Function PrintableCharN(width As Single, fontsize As Single) As Integer
        '半角長さ100文字
        Dim xstr = zenteNix.taostring.RepeatString("W", 100)
        ' Recreates the printer object if it is Nothing, so the method can be called before any
        ' document exists.
        If g_print Is Nothing Then
            g_print = New TAO_PRINT.TAOPrint
        End If

        FontSizePush(fontsize)
        Dim sw = g_print.taoTextSize(xstr)
        ' A zero width from the first measurement is retried once.
        If sw.Width = 0 Then
            sw = g_print.taoTextSize(xstr)

        End If
        Dim strn As Integer
        strn = Math.Floor(width * 100 / sw.Width)
        ' Restores the font only if FontSizePush actually changed it.
        FontSizePop()
        Return strn
    End Function
    Public Sub PrinterMarginSet()
        g_print.TAO_MarginSet(g_leftmargin, g_topmargin, g_rightmargin, g_bottommargin)
    End Sub
    Public Function WidthStringCut(s As String, width As Single, topspace As Integer) As String

        'widthは0.01mm，2フォントに対して幅
        'すべてワイドフォントで計算
        Dim fontsize = g_print.tao_FontSize
        ' The character count is calculated once at the current font size and then used for every
        ' line.
        Dim bufcharn As Integer = PrintableCharN(width, fontsize)

        Dim sbuf() As String
        ' Each CRLF-separated line is fitted on its own, and the lines are rejoined with CRLF, so
        ' the original line breaks are kept.
        sbuf = Split(s, vbCrLf)
        Dim m As Integer = sbuf.Length - 1
        For i = 0 To m
            sbuf(i) = zenteNix.taostring.TextChrNAddTopSp(sbuf(i), bufcharn, topspace)

        Next
        WidthStringCut = Join(sbuf, vbCrLf)

    End Function
    Public Sub FontSizePush(fontsize As Single)
        ' Sizes of 5 or less are ignored, and so is a size equal to the current one. In both cases
        ' m_fontsize is not updated, so a following Pop restores whatever size was saved earlier.
        If fontsize <= 5 Then Exit Sub
        If g_print.tao_FontSize = fontsize Then Exit Sub
        m_fontsize = g_print.tao_FontSize
        g_print.tao_FontSize = fontsize
    End Sub
    Public Sub FontSizePop()
        ' Does nothing when the saved size is 5 or less, which covers an m_fontsize left at 0 by
        ' the printer.
        If m_fontsize <= 5 Then Exit Sub
        If g_print.tao_FontSize = m_fontsize Then Exit Sub
        g_print.tao_FontSize = m_fontsize
    End Sub
    Public Sub PenWidthPush(penwidth As Single)
        ' Same one-level save as FontSizePush, but with no lower limit on the width.
        If g_print.tao_PenWidth = penwidth Then Exit Sub
        m_penwidth = g_print.tao_PenWidth
        g_print.tao_PenWidth = penwidth
    End Sub
    Public Sub PenWidthPop()
        If g_print.tao_PenWidth = m_penwidth Then Exit Sub
        g_print.tao_PenWidth = m_penwidth
    End Sub

    ''' <summary>
    ''' Sections 1 to 8 each append their entries to the same items array, and secno numbers the
    ''' section headings. Only the counts returned by sections 7 and 8 are kept. The count from
    ''' section 8 equals the current array length, so the final calculation-result entry is appended
    ''' at index n, after everything else.
    ''' </summary>
    Friend Function PrintItemTWSet() As Printitemlist()

        Dim items() As Printitemlist = {}
        Dim secno As Integer

        secno = 1
        TWsec1Set(secno, items)
        secno = secno + 1
        TWSec2Set(secno, items)
        secno = secno + 1
        TWsec3Set(secno, items)

        secno = secno + 1
        TWsec4Set(secno, items)

        secno = secno + 1
        TWsec5Set(secno, items)

        secno = secno + 1
        TWsec6Set(secno, items)

        secno = secno + 1
        Dim n = TWsec7Set(secno, items)

        secno = secno + 1
        n = TWsec8Set(secno, items)
        Dim tt As Printtype = Printtype.CalcEffect
        Dim ss As String = "計算処理結果"
        Dim its As Printitemlist = MakePrintTextItem(tt, ss)
        ' This entry uses order 0, the same value that section heading entries use.
        its.order = 0
        ReDim Preserve items(n)
        items(n) = its
        Return items

    End Function

    Friend Function WindValueItem(title As String) As Printitemlist
        Dim tt As Printtype
        tt = Printtype.WindValue
        ' An empty title is replaced with the default heading.
        If title = "" Then
            title = "風圧力"
        End If


        WindValueItem = MakePrintElevateItem(tt, title)

        WindValueItem.order = 1
        WindValueItem.errcmd = "風圧力"

    End Function
    ''' <summary>
    ''' Builds a standalone list of six entries covering floor area, seismic weight, wind pressure,
    ''' wall length, required wall length and the article 46 table. Each entry is appended at index
    ''' n, and n then grows by one. No count is kept after the last entry, so the returned array has
    ''' exactly six elements.
    ''' </summary>
    Friend Function Rei46CalcItems() As Printitemlist()
        Dim n As Integer = 0
        Dim items() As Printitemlist = {}
        Dim tt As Printtype
        Dim its As Printitemlist

        tt = Printtype.YukaMemseki
        its = MakePrintFusezuItem(tt, "　床面積の算定")
        its.order = 1
        its.errcmd = "床面積"
        ReDim Preserve items(n)
        items(n) = its
        n = n + 1

        tt = Printtype.EarthWeight
        its = MakePrintFusezuItem(tt, "　地震重量の算定")
        its.order = 0
        its.errcmd = "令46条"
        ReDim Preserve items(n)
        items(n) = its
        n = n + 1


        ' This entry does not set order, so it keeps whatever value MakePrintElevateItem gives it.
        tt = Printtype.WindValue
        its = MakePrintElevateItem(tt, "　風圧力の算定")
        its.errcmd = "風圧力"
        ReDim Preserve items(n)
        items(n) = its
        n = n + 1

        tt = Printtype.EwallValue
        its = MakePrintFusezuItem(tt, "耐力壁長さ計算")
        its.order = 1
        its.errcmd = "耐力壁長さ"
        ReDim Preserve items(n)
        items(n) = its
        n = n + 1

        tt = Printtype.ReiZehLen
        its = MakePrintTableItem(tt, "地震重量による必要壁量の算定")
        its.order = 0
        its.errcmd = "必要壁量"
        ReDim Preserve items(n)
        items(n) = its
        n = n + 1

        tt = Printtype.ReiTable
        its = MakePrintTableItem(tt, "　令46条の検討")
        its.errcmd = "令46条の検討"
        ReDim Preserve items(n)
        items(n) = its

        Rei46CalcItems = items

    End Function

    ''' <summary>
    ''' Every TWsec builder appends after the current end of items and returns the new length.
    ''' Callers can therefore chain them and use the last return value as the next free index.
    ''' </summary>
    Private Function TWsec1Set(secno As Integer, ByRef items() As Printitemlist) As Integer
        Dim s As Integer = items.Length

        '表紙作成
        Dim tt As Printtype = Printtype.Cover
        Dim ss As String = "表紙"
        Dim its As Printitemlist = MakePrintTextItem(tt, ss)
        ReDim Preserve items(s)
        items(s) = its
        s = s + 1

        ''例題 グループ
        Dim tws() As Printitemlist = GeneTWPrintItem(secno)

        For i = 0 To tws.Length - 1
            ReDim Preserve items(s)
            items(s) = tws(i)
            s = s + 1
        Next

        Return s

    End Function

    ''' <summary>
    ''' Within each section, the heading entry gets order 0 and its subsections get order 1.
    ''' Subsection numbers are assigned as entries are added, so optional entries shift the numbers
    ''' after them.
    ''' </summary>
    Friend Function TWSec2Set(secno As Integer, ByRef items() As Printitemlist) As Integer

        Dim s As Integer = items.Length

        Dim tt As Printtype = Printtype.Non
        Dim ss As String = $"{secno} 各種仕様"
        Dim its As Printitemlist = MakePrintTextItem(tt, ss)
        its.order = 0
        ReDim Preserve items(s)
        items(s) = its
        s = s + 1


        Dim subno As Integer = 1
        tt = Printtype.EwallSiyou
        ss = $"({subno}) 耐力壁の仕様"
        its = MakePrintSiyouItem(tt, ss)
        its.order = 1
        ReDim Preserve items(s)
        items(s) = its
        s = s + 1


        '0052Ewall2 忠実親準耐力壁
        If g_appdata.g_calcpewall = 1 Then


            subno = subno + 1
            tt = Printtype.HinWallSiyou
            ss = $"({subno}) 準耐力壁の仕様"
            its = MakePrintSiyouItem(tt, ss)
            its.order = 1
            ReDim Preserve items(s)
            items(s) = its
            s = s + 1


        End If
        subno = subno + 1
        tt = Printtype.ColmJointSiyou
        ss = $"({subno}) 柱頭・柱脚接合金物の仕様"
        its = MakePrintSiyouItem(tt, ss)
        its.order = 1
        ReDim Preserve items(s)
        items(s) = its
        s = s + 1


        subno = subno + 1
        tt = Printtype.HorizonSiyou
        ss = $"({subno}) 水平構面の仕様"
        its = MakePrintSiyouItem(tt, ss)
        its.order = 1
        ReDim Preserve items(s)
        items(s) = its
        s = s + 1


        Return s

    End Function

    Friend Function TWsec3Set(secno As Integer, ByRef items() As Printitemlist) As Integer

        Dim s As Integer = items.Length

        '3章 略伏図と柱番号図

        Dim tt As Printtype = Printtype.Fusezu
        Dim ss As String = $"{secno} 略伏図・部材 荷重番号図・軸組図"
        Dim its As Printitemlist = MakePrintTextItem(tt, ss)
        its.order = 0
        ReDim Preserve items(s)
        items(s) = its
        s = s + 1

        Dim subno As Integer = 1
        tt = Printtype.Fusezu
        ss = $"({subno}) 略伏図"
        its = MakePrintFusezuItem(tt, ss)
        its.order = 1
        its.errcmd = "略伏図"
        ReDim Preserve items(s)
        items(s) = its
        s = s + 1


        subno = subno + 1
        tt = Printtype.ColmPlan
        ss = $"({subno}) 柱番号図"
        its = MakePrintFusezuItem(tt, ss)
        its.order = 1
        its.errcmd = "柱番号"
        ReDim Preserve items(s)
        items(s) = its
        s = s + 1

        ' Three flags each add optional subsections. With all of them set to 1, the numbering runs
        ' (1) through (7), and the framing diagram is (7). With none of them set, the framing
        ' diagram is (3).
        If g_appdata.g_prngerdno = 1 Then
            subno = subno + 1
            ss = $"({subno}) 梁番号図"
            tt = Printtype.GerdNoFusezu
            its = MakePrintFusezuItem(tt, ss)
            its.order = 1
            its.errcmd = "梁番号図"
            ReDim Preserve items(s)
            items(s) = its
            s = s + 1
        End If
        ' Both load-number plans are added together under this one flag.
        If g_appdata.g_prnloadno = 1 Then
            subno = subno + 1
            ss = $"({subno}) 床・バルコニー荷重番号図"
            tt = Printtype.YukaNoFusezu
            its = MakePrintFusezuItem(tt, ss)
            its.order = 1
            its.errcmd = "床・バルコニー荷重番号図"
            ReDim Preserve items(s)
            items(s) = its
            s = s + 1
            subno = subno + 1
            ss = $"({subno}) 屋根荷重番号図"
            tt = Printtype.YaneNoFusezu
            its = MakePrintFusezuItem(tt, ss)
            its.order = 1
            its.errcmd = "屋根荷重番号図"
            ReDim Preserve items(s)
            items(s) = its
            s = s + 1
        End If

        If g_appdata.g_prntukano = 1 Then
            subno = subno + 1
            ss = $"({subno}) 束番号図"
            tt = Printtype.TukaNoFusezu
            its = MakePrintFusezuItem(tt, ss)
            its.order = 1
            its.errcmd = "束番号図"
            ReDim Preserve items(s)
            items(s) = its
            s = s + 1
        End If

        subno = subno + 1
        tt = Printtype.JIkugumi
        ss = $"({subno}) 軸組図"
        its = MakePrintJikuItem(tt, ss)
        ' The framing diagram is the only entry in this section whose output type is set to
        ' jikugumi.
        its.out = Outtype.jikugumi
        its.order = 1

        its.errcmd = "軸組図"
        ReDim Preserve items(s)
        items(s) = its
        s = s + 1


        Return s

    End Function

    Friend Function TWsec4Set(secno As Integer, ByRef items() As Printitemlist) As Integer

        Dim s As Integer = items.Length

        Dim tt As Printtype = Printtype.Non
        Dim ss As String = $"{secno} 令46の算定"
        Dim its As Printitemlist = MakePrintTextItem(tt, ss)
        its.order = 0
        ReDim Preserve items(s)
        items(s) = its
        s = s + 1

        Dim subno As Integer = 1
        tt = Printtype.YukaMemseki
        ss = $"({subno}) 床面積の算定"
        its = MakePrintFusezuItem(tt, ss)
        its.order = 1
        its.errcmd = "床面積"
        ReDim Preserve items(s)
        items(s) = its
        s = s + 1

        subno = subno + 1
        tt = Printtype.EarthWeight
        ss = $"({subno}) 地震重量の算定"
        its = MakePrintFusezuItem(tt, ss)
        its.order = 1
        ' The seismic weight entry here is set to multi output. The matching entry in
        ' Rei46CalcItems keeps the default output type.
        its.out = Outtype.multi
        its.errcmd = "地震力用重量"
        ReDim Preserve items(s)
        items(s) = its
        s = s + 1

        subno = subno + 1
        tt = Printtype.WindValue
        ss = $"({subno}) 風圧力の算定"
        its = MakePrintElevateItem(tt, ss)
        its.order = 1
        its.errcmd = "風圧力"
        ReDim Preserve items(s)
        items(s) = its
        s = s + 1

        subno = subno + 1
        tt = Printtype.EwallValue
        ss = $"({subno}) 耐力壁長さ計算"
        its = MakePrintFusezuItem(tt, ss)
        its.order = 1
        its.errcmd = "耐力壁長さ"
        ReDim Preserve items(s)
        items(s) = its
        s = s + 1


        subno = subno + 1
        tt = Printtype.ReiTable
        ss = $"({subno}) 令46条に定める所要壁長の算定"
        its = MakePrintTableItem(tt, ss)
        ' This table entry is the only one in this file that sets feedpos, to 60.
        its.feedpos = 60
        its.order = 1
        its.errcmd = "令46条"
        ReDim Preserve items(s)
        items(s) = its
        s = s + 1

        Return s

    End Function

    Private Function TWsec5Set(secno As Integer, ByRef items() As Printitemlist) As Integer

        Dim s As Integer = items.Length

        Dim tt As Printtype = Printtype.Ewall
        ' This heading is built by MakePrintContentItem and its number is followed by a period,
        ' unlike the headings in sections 2 to 4.
        Dim ss As String = $"{secno}. 水平力に対する鉛直構面の検討"
        Dim its As Printitemlist = MakePrintContentItem(tt, ss)
        ReDim Preserve items(s)
        items(s) = its
        s = s + 1

        ' subno starts at the Integer default of 0, so the first subsection here is numbered (1).
        Dim subno As Integer
        subno = subno + 1
        tt = Printtype.BendValue
        ss = $"({subno}) 梁上に載る耐力壁の剛性低減率の検討"
        its = MakePrintCalcItem(tt, ss)
        its.order = 1
        its.errcmd = "剛性低減率"
        ReDim Preserve items(s)
        items(s) = its
        s = s + 1


        ' The wall-placement check is included only when g_nejireindex is strictly between 2 and
        ' 5. When it is left out, every later subsection number drops by one.
        If g_appdata.g_nejireindex > 2 AndAlso g_appdata.g_nejireindex < 5 Then

            subno = subno + 1
            tt = Printtype.QuaterValue
            ss = $"({subno}) 壁配置の検討"
            its = MakePrintItem(tt, ss)
            its.order = 1
            its.errcmd = "壁配置"
            ReDim Preserve items(s)
            items(s) = its
            s = s + 1

        End If

        subno = subno + 1
        tt = Printtype.EwallValue
        ss = $"({subno}) 鉛直構面の許容せん断耐力の算定"
        its = MakePrintFusezuItem(tt, ss)
        its.order = 1
        its.errcmd = "耐力壁耐力"
        ReDim Preserve items(s)
        items(s) = its
        s = s + 1

        subno = subno + 1
        tt = Printtype.JisinRatio
        ss = $"({subno}) 地震層せん断力の算定と検定比の算定"
        its = MakePrintTableItem(tt, ss)
        its.order = 1
        its.errcmd = "地震層せん断力"
        ReDim Preserve items(s)
        items(s) = its
        s = s + 1

        subno = subno + 1
        tt = Printtype.WindRatio
        ss = $"({subno}) 風圧力に対する検定比の算定"
        its = MakePrintTableItem(tt, ss)
        its.order = 1
        its.errcmd = "風圧力検定比"
        ReDim Preserve items(s)
        items(s) = its
        s = s + 1

        subno = subno + 1
        tt = Printtype.EwallRatio
        ss = $"({subno}) 鉛直構面応力図および検定比図"
        its = MakePrintFusezuItem(tt, ss)
        its.order = 1
        its.errcmd = "鉛直構面応力図"
        ReDim Preserve items(s)
        items(s) = its
        s = s + 1

        Return s

    End Function

    Private Function TWsec6Set(secno As Integer, ByRef items() As Printitemlist) As Integer

        Dim s As Integer = items.Length

        Dim subno As Integer = 0
        Dim tt As Printtype = Printtype.Horizon
        Dim ss As String = $"{secno}. 水平構面と横架材接合部の引張耐力の検討"
        ' Unlike section 5, this heading explicitly sets the fusezu output type, order 0, an error
        ' key, and Calcitem.Non.
        Dim its As Printitemlist = MakePrintContentItem(tt, ss)

        its.out = Outtype.fusezu
        its.order = 0
        its.errcmd = "水平構面"
        its.calc = Calcitem.Non
        ReDim Preserve items(s)
        items(s) = its
        s = s + 1


        subno = subno + 1
        tt = Printtype.HorizonPlan
        ss = $"({subno}) 水平構面配置図"
        its = MakePrintFusezuItem(tt, ss)
        its.order = 1
        its.errcmd = "水平構面配置"
        ReDim Preserve items(s)
        items(s) = its
        s = s + 1

        subno = subno + 1
        tt = Printtype.HorizonJisin
        ss = $"({subno}) 地震力・風圧力に対する検定"
        its = MakePrintFusezuItem(tt, ss)
        its.order = 1
        ' This entry shares the error key "水平構面" with the section heading above it.
        its.errcmd = "水平構面"
        ReDim Preserve items(s)
        items(s) = its
        s = s + 1

        subno = subno + 1
        tt = Printtype.HorizonRatio
        ss = $"({subno}) 水平構面応力図・検定比図"
        its = MakePrintFusezuItem(tt, ss)
        its.order = 1
        its.errcmd = "水平構面応力図"
        ReDim Preserve items(s)
        items(s) = its
        s = s + 1

        Return s

    End Function

End Module
