' Builds the text command stream for storey floor plans and the foundation plan. FusezuData picks
' one storey or all storeys, and FusezuKai assembles each one: a group header, then style, layer
' and geometry for every category that yields geometry, then a paper frame with a title, plus the
' legend on storey 1. Every style read goes through m_memprop, a 14-entry table indexed by
' taocaddata.DrawObj. The constructor fills this table with defaults, and the default property
' edits it as comma-separated text, so nothing can be emitted before construction. m_scale scales
' the paper size, text offsets and legend spacing, while input coordinates are multiplied by 1000.
Option Compare Text

Partial Public Class clscaddata
    Implements IDisposable
    ''' <summary>
    ''' Style table indexed by taocaddata.DrawObj; StanderdDrawProp sizes it to 14 entries, and
    ''' FusezuKai hard-codes index 13 for the paper/title entry, so the two must stay in step.
    ''' </summary>
    Private m_memprop() As DrawProp
    ''' <summary>
    ''' When True, storey n's plan takes beams, floor joists, tuka and moya from the storey above,
    ''' and the title names both storeys; when False, everything comes from storey n and the columns
    ''' of the storey below are added.
    ''' </summary>
    Private m_fuseupper As Boolean = True
    Private m_colmcircle As Boolean = False
    ''' <summary>
    ''' Drawing scale factor; at the default 50 the legend rows are 5 * 50 = 250 apart and member
    ''' labels sit 70 + 50 = 120 off their line.
    ''' </summary>
    Private m_scale As Single = 50.0F
    ''' <summary>
    ''' Text height used by jwstringwidth to estimate dimension label widths.
    ''' </summary>
    Private m_fontsize As Single = 3.0F

    Public Property DrawScale As Single
        Get
            Return m_scale
        End Get
        Set(value As Single)
            ' No range check; a scale of 0 collapses the paper frame to a point and zeroes every
            ' scaled offset.
            m_scale = value
        End Set
    End Property

    Public Property FontSize As Single
        Get
            Return m_fontsize
        End Get
        Set(value As Single)
            m_fontsize = value
        End Set
    End Property

    ''' <summary>
    ''' One drawing category's style: layer name, line style, colour number and font, all held as
    ''' text and emitted verbatim after the command prefixes.
    ''' </summary>
    Public Structure DrawProp
        Public member As Taowood4.TaoMember
        Public layername As String
        Public drawtype As String
        Public linestyle As String
        Public colorno As String
        Public name As String
        Public font As String
        Public Overrides Function ToString() As String
            ' Returns the display name, so a list holding these records shows the category name.
            Return name
        End Function

        Public Function lstviewdata() As String
            ' Field order is name, linestyle, colorno, font, layername, which is the order the
            ' MemberProperty setter reads back; member is not included.
            Dim prop(4) As String
            prop(0) = name
            prop(1) = linestyle
            prop(2) = colorno
            prop(3) = font
            prop(4) = layername
            Return Join(prop, ",")
        End Function
    End Structure

    Public Structure DXFLineDefine
        Dim value As String
        Dim typename As String
        Dim pattern As String
    End Structure
    Public Structure DXFColorDefine
        Dim colorno As String
        Dim colorname As String
    End Structure

    Default Public Property MemberProperty(ByVal member As Integer) As String
        Get
            ' Returns the five-field text of entry member; an index outside 0..13 throws.
            Return m_memprop(member).lstviewdata
        End Get
        Set(value As String)
            ' The new value must split into exactly five fields or it is ignored without error;
            ' field 0 (the name) is never written. For example, "x,5,3,0,NEDA" sets line style 5,
            ' colour 3, font 0 and layer NEDA. A comma inside any value shifts the fields and
            ' makes the count wrong.
            Dim p() As String = Split(value, ",")
            If p.Length = 5 Then
                m_memprop(member).linestyle = p(1)
                m_memprop(member).colorno = p(2)
                m_memprop(member).font = p(3)
                m_memprop(member).layername = p(4)
            End If
        End Set
    End Property

    Public Structure DXFFontDefine
        Dim h As String
    End Structure


    Friend Function FusezuData(drawindex As Integer) As String
        Dim fusezu As String = ""
        Dim drawrange1, drawrange2 As Integer
        ' 0 draws only the foundation plan, any value above g_totalkaisuu draws storeys
        ' 1..g_totalkaisuu (the foundation is not included), and anything else draws that single
        ' storey. For example, with g_totalkaisuu = 2, drawindex 3 gives storeys 1 and 2.
        Select Case drawindex
            Case 0
                drawrange1 = drawindex
                drawrange2 = drawindex
            Case Is > g_totalkaisuu
                drawrange1 = 1
                drawrange2 = g_totalkaisuu
            Case Else
                drawrange1 = drawindex
                drawrange2 = drawindex
        End Select
        Dim fd As String
        For k As Integer = drawrange1 To drawrange2
            fd = FusezuKai(k)
            If fd <> "" Then
                ' Storey blocks are appended in ascending storey order.
                fusezu &= fd
            End If
        Next
        Return fusezu
    End Function
    Private Function BetaKisoFusezu() As String
        ' Path used when the foundation type index is 2: group header, fixed line type 1 and
        ' colour 2, then the foundation beam lines and the inner lines.
        Dim basedata As String = GroupName(0) & vbCrLf
        Dim fd As String
        fd = lineprop(1, 2)
        basedata &= fd
        fd = KisoFGline()
        basedata &= fd
        fd = FGInsideLine()
        basedata &= fd
        Return basedata
    End Function
    Friend Function NunoKisoFusezu() As String
        Dim basedata As String = ""
        Dim fd, rr As String
        ' Path used when the foundation type index is 1: outer and inner lines in line type 1 and
        ' colour 1, then the beam lines in colour 2.
        fd = lineprop(1, 1)
        rr = NunoOutLine()
        basedata &= fd & rr
        rr = NunoInsideLine()
        basedata &= rr
        basedata &= lineprop(1, 2)
        rr = KisoFGline()
        ' Forces a line break so the next command starts on its own line.
        If Not rr.EndsWith(vbCrLf) Then rr &= vbCrLf
        basedata &= rr
        rr = FGInsideLine()
        If Not rr.EndsWith(vbCrLf) Then rr &= vbCrLf
        basedata &= rr
        Return basedata
    End Function

    Friend Function FusezuKai(kaino As Integer) As String
        ' Group header first, so every layer command below falls inside this storey's group.
        Dim fusezu As String = GroupName(kaino)
        Dim lp As String
        Dim kd As String
        Dim mbr As Taowood4.TaoMember
        ' Stops one entry short of the end; with 14 entries this visits 0..12, and entry 13 is
        ' drawn below with the title and frame.
        For xj As Integer = 0 To m_memprop.Length - 2
            mbr = m_memprop(xj).member
            kd = KaiMember(kaino, xj)
            If kd <> "" Then
                ' Each non-empty category gets its layer command, then its line style and colour,
                ' then its geometry.
                lp = DrawLayerProp(kaino, xj)
                fusezu &= lp
                lp = MemberProp(xj)
                fusezu &= lp
                fusezu &= kd & vbCrLf
            End If
        Next
        kd = FusezuTitle(kaino)
        If kd <> "" Then
            ' The title and paper frame always use entry 13's layer and style.
            lp = DrawLayerProp(kaino, 13)
            fusezu &= lp
            lp = MemberProp(13)
            fusezu &= lp
            fusezu &= kd & vbCrLf
        End If
        If kaino = 1 Then
            ' Only storey 1 carries the legend, so a multi-storey output holds it exactly once.
            fusezu &= FusezuHanrei()
        End If
        Return Trim(fusezu)
    End Function

    Private Function FusezuTitle(kaino As Integer) As String
        Dim title As String
        ' For example, kaino 2 gives "2階 柱・耐力壁 3階 梁 伏図" when m_fuseupper is set and "2階 柱・梁・耐力壁
        ' 伏図" otherwise; 0 or below gives the foundation title.
        If kaino > 0 Then
            If m_fuseupper Then
                title = kaino.ToString & "階 柱・耐力壁 " & (kaino + 1).ToString & "階 梁 伏図"
            Else
                title = kaino.ToString & "階 柱・梁・耐力壁 伏図"
            End If
        Else
            title = "基礎伏図"
        End If
        Dim titledata As String = PaperOut(title)
        Return titledata
    End Function


    Private Function KaiMember(kaino As Integer, memprop As Integer) As String
        ' Returns the geometry text for one storey and one category index, or "" when nothing is
        ' drawn.
        Dim md As String = ""
        Dim index As Integer
        Dim namearray As String = ""
        Dim namedata As String
        Dim fontdata As String
        Select Case memprop
            Case 0 'Member.HASIRA
                If kaino = 0 Then Return md
                ' Storey-to-array offset: the storey number minus the first storey held in that
                ' member data. For example, a FirstKai of 1 at storey 1 gives index 0.
                index = kaino - g_MemberProp(2).FirstKai
                md = cadColmMember(index, m_colmcircle)
            Case 1 'Member.HARI
                If kaino = 0 Then Return md
                index = kaino - g_MemberProp(7).FirstKai
                ' Shifts to the next storey's beams, matching the title. For example, storey 1
                ' with FirstKai 1 reads index 1.
                If m_fuseupper Then
                    index = index + 1
                End If
                md = cadGerdMember(index, namearray)
                ' Labels are added only when namearray is non-empty after the call; they are
                ' placed with alignment 1 and preceded by the beam font command.
                If namearray <> "" Then
                    namearray = MemberNameOut(namearray, 1)
                    If namearray <> "" Then
                        fontdata = DrawTextProp(taocaddata.DrawObj.HARI)
                        md &= vbCrLf & fontdata & namearray
                    End If
                End If
            Case 2 'Member.EWALL
                If kaino = 0 Then Return md
                index = kaino - g_MemberProp(1).FirstKai
                md = EwallMember(index, namearray)
                If namearray <> "" Then
                    namearray = MemberNameOut(namearray, 7)
                    If namearray <> "" Then
                        fontdata = DrawTextProp(taocaddata.DrawObj.EWALL)
                        md &= vbCrLf & fontdata & namearray
                    End If
                End If
            Case 3 'Member.NEDA
                If kaino < 1 Then Return md
                ' Without m_fuseupper, storey 1 gets no joists, because the joists are taken from
                ' the same storey only from storey 2 up.
                If m_fuseupper Then
                    md = NedaMember(kaino + 1)
                Else
                    If kaino > 1 Then
                        md = NedaMember(kaino)
                    End If
                End If
            Case 4 'Member.TUKA
                If kaino < 1 Then Return md
                index = kaino - g_MemberProp(19).FirstKai
                If m_fuseupper Then
                    index = index + 1
                End If
                ' Storeys below the first stored storey yield nothing rather than a negative
                ' index.
                If index < 0 Then Return md
                md = TukaMember(index)
                If md = "" Then Return md
                Dim tukap() As String = Split(md, vbCrLf)
                For ji As Integer = 0 To tukap.Length - 1
                    ' Each returned line is prefixed with "ci ", which turns the coordinate
                    ' records into circle commands.
                    tukap(ji) = "ci " & tukap(ji)
                Next
                md = Join(tukap, vbCrLf)
            Case 5 'Member.MOYA
                If kaino < 1 Then Return md
                index = kaino - g_MemberProp(18).FirstKai
                If m_fuseupper Then
                    index = index + 1
                End If
                If index < 0 Then Return md
                md = MoyaMember(index)
            Case 6 'Member.YANEMEN
                If kaino < 1 Then Return md
                If m_fuseupper Then
                    index = index + 1
                End If
                If kaino < 1 Then Return md
                md = YaneMember(kaino)
            Case 7
                namedata = SHDdata(kaino)
                If namedata <> "" Then
                    ' "cc0" resets the text alignment before the hardware labels.
                    md = "cc0" & vbCrLf
                    md &= SHDout(namedata)
                End If
            Case 9 'Member.NONMEM ANCHOR
            Case 10 '通り芯及び階高表示 Member.NONMEM
                ' The axis block is emitted on every storey and the foundation, and it resets its
                ' layer to the storey-0 form, so the layer name carries no storey suffix.
                md = jwdrawdata(10)
                md &= DrawLayerProp(0, 10)
                md &= FuseAxis()
            Case 11 'Member.NONMEM ユカ
                If m_fuseupper = False Then
                    ' Columns of the storey below; index goes negative on the lowest storey, which
                    ' returns "".
                    index = kaino - 1 - g_MemberProp(2).FirstKai
                    If index < 0 Then Return md
                    md = UnderColm(index)
                    md = jwwLineData(md)
                End If
            Case 12 'kiso
                ' Foundation geometry appears only in the storey-0 plan.
                If kaino = 0 Then
                    md = NunoBetaFusezu()
                End If
            Case 13 'Member.NONMEM
        End Select
        Return md
    End Function

    Private Function NunoBetaFusezu() As String
        Dim fd As String = ""
        ' Only foundation types 1 and 2 produce output; any other type leaves fd empty and returns
        ' "".
        Select Case g_appdata.g_clskiso.g_kisotypeindex
            Case 1
                fd = NunoKisoFusezu()
            Case 2
                fd = BetaKisoFusezu()
        End Select
        If fd = "" Then Return fd
        If Not fd.EndsWith(vbCrLf) Then fd &= vbCrLf
        ' Prepends the storey-0 group header and entry 10's style ahead of the foundation
        ' commands.
        Dim gp As String = GroupName(0) & vbCrLf
        gp &= jwdrawdata(10)
        gp &= fd
        Return gp
    End Function

    Private Function MemberNameOut(sd As String, align As Integer) As String
        ' Each input line must hold at least five comma fields (x1, y1, x2, y2, name), with
        ' coordinates multiplied by 1000; a shorter line throws, and CSng parses with the current
        ' culture.
        If sd = "" Then Return sd
        Dim dt() As String = Split(sd, vbCrLf)
        Dim sp() As String
        Dim x1, y1, x2, y2 As Single
        Dim ang As Single
        Dim msg As String
        Dim fd As String
        Dim fname As String = "ch {0} {1} {2} {3} " & Chr(34) & "{4}"
        Dim yo As Single
        Dim xp, yp As Single
        Dim xm, ym As Single
        Dim cosa, sina As Single
        Dim addopn As Single
        ' One alignment command heads the whole block, so every label shares it.
        fd = "cc" & align.ToString & vbCrLf
        For i As Integer = 0 To dt.Length - 1
            sp = Split(dt(i), ",")
            x1 = CSng(sp(0)) * 1000
            y1 = CSng(sp(1)) * 1000
            x2 = CSng(sp(2)) * 1000
            y2 = CSng(sp(3)) * 1000
            ang = zenteNix.taogrfx.Point2Angle(x1, y1, x2, y2, False)
            ' The angle goes to Math.Cos/Sin, so it is in radians; (xp, yp) is a length-1000
            ' direction vector along the member, and the label text runs parallel to it.
            cosa = Math.Cos(ang)
            sina = Math.Sin(ang)
            xp = 1000 * cosa
            yp = 1000 * sina
            ' Alignment 1 pushes the label to one side of the member and 7 to the other by turning
            ' the offset ±90°, while 4 removes the offset. For example, the segment (0,0)-(1000,0)
            ' with align 1 at scale 50 gives an offset of 120 at 90°, applied around the midpoint
            ' (500,0).
            addopn = 70.0F + m_scale
            yo = 0.0F
            If align = 1 Then
                ang = ang + CSng(Math.PI / 2)
            ElseIf align = 7 Then
                ang = ang - CSng(Math.PI / 2)
            ElseIf align = 4 Then
                addopn = 0.0F
            End If
            zenteNix.taogrfx.RotateMove(addopn, yo, ang)
            xm = (x1 + x2) / 2 + addopn
            ym = (y1 + y2) / 2 + yo

            dt(i) = String.Format(fname, xm, ym, xp, yp, sp(4))
        Next
        msg = Join(dt, vbCrLf)
        fd &= msg
        Return fd
    End Function


    ''' <summary>
    ''' 通り芯 階高表示
    ''' </summary>
    Private Function FuseAxis() As String
        ' Draws the grid lines in x and then y, then the dimension strings between grid lines,
        ' then the grid names; each non-empty piece is joined with a line break.
        Dim ja, jb As String
        ja = ""
        jb = ""
        ' ja and jb are handed to AxisData and later read as "x,y,name" lists by DimData and
        ' JikuName.
        Dim datax As String = AxisData(1, ja)
        Dim datay As String = AxisData(2, jb)
        Dim dt As String = jwwLineData(datax)
        Dim fd As String = ""
        If dt <> "" Then
            fd = dt
        End If
        dt = jwwLineData(datay)
        If dt <> "" Then
            fd &= vbCrLf & dt
        End If

        '寸法のデータxyを順によむ
        dt = DimData(ja)
        If dt <> "" Then
            fd &= vbCrLf & dt
        End If
        dt = DimData(jb)
        If dt <> "" Then
            fd &= vbCrLf & dt
        End If
        '通り名をxyをよむ
        dt = JikuName(ja, 1)
        If dt <> "" Then fd &= vbCrLf & dt
        dt = JikuName(jb, 2)
        If dt <> "" Then fd &= vbCrLf & dt
        Return fd
    End Function

    Private Function DimData(jiku As String) As String
        ' Each line is "x,y,name", multiplied by 1000; an empty list returns "".
        If jiku = "" Then Return jiku
        Dim posa() As String = Split(jiku, vbCrLf)
        Dim docm() As String
        Dim pos(posa.Length - 1) As PointF
        Dim namea(posa.Length - 1) As String
        For c As Integer = 0 To posa.Length - 1
            docm = Split(posa(c), ",")
            pos(c).X = CSng(docm(0)) * 1000
            pos(c).Y = CSng(docm(1)) * 1000
            namea(c) = docm(2)
        Next
        Dim xy As Integer
        xy = Houkou(pos(0), pos(posa.Length - 1))
        ' Swaps 1 and 2, so the dimension text runs across the direction the points advance. For
        ' example, a Houkou result of 1 becomes 2.
        xy = 3 - xy
        Dim cmm As String = DrawTextProp(taocaddata.DrawObj.AXIS) & vbCrLf & "cc1" & vbCrLf
        Dim cmm2 As String
        ' One dimension per consecutive pair of points; a single point produces no dimension, only
        ' its "pt" marker.
        For k As Integer = 0 To posa.Length - 2
            cmm2 = DimData(pos(k), pos(k + 1), xy)
            cmm &= cmm2 & vbCrLf
        Next
        ' The markers use entry 10's colour whatever DrawObj.AXIS maps to.
        cmm &= "lc" & m_memprop(10).colorno & vbCrLf
        cmm2 = "pt {0} {1}" & vbCrLf
        For j As Integer = 0 To pos.Length - 1
            cmm &= String.Format(cmm2, pos(j).X, pos(j).Y)
        Next
        Return cmm
    End Function

    Private Function DimData(p1 As PointF, p2 As PointF, xy As Integer) As String
        Dim dl As Single = zenteNix.taovalue.PointPointLength(p1, p2)
        ' Length is shown with group separators. For example, a length of 1820 prints as "1,820"
        ' under a culture that groups with commas.
        Dim sd As String = dl.ToString("#,0")
        Dim sw As Single = jwstringwidth(sd)
        Dim pq, pz As Single
        Dim xm, ym As Single
        ' xy 1 writes horizontal text centred on the midpoint and lifted by m_scale; otherwise the
        ' text is vertical, centred along y and moved m_scale to the left.
        If xy = 1 Then
            pq = 1000
            pz = 0
            xm = -sw / 2
            ym = m_scale
        Else
            pq = 0
            pz = 1000
            xm = -m_scale
            ym = -sw / 2
        End If
        xm = (p1.X + p2.X) / 2.0F + xm
        ym = (p1.Y + p2.Y) / 2.0F + ym
        Dim fm As String
        ' Block layout: "msg", then the measured segment's endpoints, then a "cs" text line with
        ' position, direction vector and label.
        fm = "msg" & vbCrLf
        fm &= "{0} {1} {2} {3}" & vbCrLf
        fm &= "cs {4} {5} {6} {7} " & Chr(34) & "{8}" & vbCrLf
        Dim sdata As String
        sdata = String.Format(fm, p1.X, p1.Y, p2.X, p2.Y, xm, ym, pq, pz, sd)
        Return sdata
    End Function

    Private Function SHDout(data As String) As String
        Dim lines() As String = Split(data, vbCrLf)
        Dim x1, y1, x2, y2 As Single
        Dim fd As String = ""
        Dim sp() As String
        Dim dt(3) As String
        For k As Integer = 0 To lines.Length - 1
            If lines(k) <> "" Then
                sp = Split(lines(k), ",")
                ' Only lines with exactly three fields are drawn; others are skipped. For example,
                ' "1,2,A" gives the leader 1000 2000 1400 1600 and the text "A" at (1400,1600).
                If sp.Length = 3 Then
                    x1 = CSng(sp(0)) * 1000
                    y1 = CSng(sp(1)) * 1000
                    x2 = x1 + 400
                    y2 = y1 - 400
                    fd &= JwLineString(x1, y1, x2, y2)
                    fd &= StringOut(x2, y2, 1000, 0, sp(2))
                End If
            End If
        Next
        Return fd
    End Function

    Private Function JwLineString(x1 As Single, y1 As Single, x2 As Single, y2 As Single) As String
        Dim dt(3) As String
        dt(0) = x1.ToString
        dt(1) = y1.ToString
        dt(2) = x2.ToString
        dt(3) = y2.ToString
        ' A bare four-number line record; Single.ToString follows the current culture's decimal
        ' separator.
        Return Join(dt, " ") & vbCrLf
    End Function

    Private Function StringOut(x1 As Single, y1 As Single, x2 As Single, y2 As Single, name As String) As String
        Dim fm As String = "ch {0} {1} {2} {3} " & Chr(34) & "{4}"
        Dim dt As String = String.Format(fm, x1, y1, x2, y2, name) & vbCrLf
        ' Adds a second line break, so each label is followed by a blank line.
        Return dt & vbCrLf
    End Function

    ''' <summary>
    ''' 部材のレイヤーと線種色を返す
    ''' </summary>
    Private Function MemberProp(mempropindex As Integer) As String
        ' Returns only the line style and colour commands; layer selection is done separately by
        ' DrawLayerProp.
        Dim fd As String = jwdrawdata(mempropindex)
        Return fd
    End Function

    Friend Sub StanderdDrawProp()
        ' Rebuilds all 14 entries, discarding any edits made through MemberProperty.
        Dim cnt As Integer = 14
        ReDim m_memprop(cnt - 1)
        Dim index As taocaddata.DrawObj
        index = taocaddata.DrawObj.HASIRA
        m_memprop(index).name = " 柱"
        m_memprop(index).member = Taowood4.TaoMember.HASIRA
        m_memprop(index).layername = "HASIRA"
        m_memprop(index).linestyle = "1"
        m_memprop(index).colorno = "2"
        m_memprop(index).font = "0"
        index = taocaddata.DrawObj.HARI
        m_memprop(index).name = " 梁"
        m_memprop(index).member = Taowood4.TaoMember.HARI
        m_memprop(index).layername = "HARI"
        m_memprop(index).linestyle = "1"
        m_memprop(index).colorno = "2"
        m_memprop(index).font = "3"

        index = taocaddata.DrawObj.EWALL
        m_memprop(index).name = " 耐力壁"
        m_memprop(index).member = Taowood4.TaoMember.EWALL
        m_memprop(index).layername = "EWALL"
        m_memprop(index).linestyle = "1"
        m_memprop(index).colorno = "3"
        m_memprop(index).font = "3"

        index = taocaddata.DrawObj.NEDA
        m_memprop(index).name = " 根太"
        m_memprop(index).member = Taowood4.TaoMember.YUKA
        m_memprop(index).layername = "NEDA"
        m_memprop(index).linestyle = "5"
        m_memprop(index).colorno = "3"
        m_memprop(index).font = "0"

        index = taocaddata.DrawObj.TUKA
        m_memprop(index).name = " 束"
        m_memprop(index).member = Taowood4.TaoMember.TUKA
        m_memprop(index).layername = "TUKA"
        m_memprop(index).linestyle = "1"
        m_memprop(index).colorno = "3"
        m_memprop(index).font = "0"

        index = taocaddata.DrawObj.MOYA
        m_memprop(index).name = " 母屋"
        m_memprop(index).member = Taowood4.TaoMember.MOYA
        m_memprop(index).layername = "MOYA"
        m_memprop(index).linestyle = "3"
        m_memprop(index).colorno = "3"
        m_memprop(index).font = "0"

        index = taocaddata.DrawObj.YANEMEN
        m_memprop(index).name = " 屋根面"
        m_memprop(index).member = Taowood4.TaoMember.YANEMEN
        m_memprop(index).layername = "YANE"
        m_memprop(index).linestyle = "7"
        m_memprop(index).colorno = "3"
        m_memprop(index).font = "0"

        index = taocaddata.DrawObj.SHD
        m_memprop(index).name = " 柱金物"
        m_memprop(index).member = Taowood4.TaoMember.NONMEM
        m_memprop(index).layername = "SHD"
        m_memprop(index).linestyle = "1"
        m_memprop(index).colorno = "1"
        m_memprop(index).font = "3"

        index = taocaddata.DrawObj.ANCHOR
        m_memprop(index).name = " アンカー"
        m_memprop(index).member = Taowood4.TaoMember.NONMEM
        m_memprop(index).layername = "ANCHOR"
        m_memprop(index).linestyle = "1"
        m_memprop(index).colorno = "3"
        m_memprop(index).font = "3"

        index = taocaddata.DrawObj.HANREI
        m_memprop(index).name = " 凡例"
        m_memprop(index).member = Taowood4.TaoMember.NONMEM
        m_memprop(index).layername = "HANREI"
        m_memprop(index).linestyle = "0"
        m_memprop(index).colorno = "0"
        m_memprop(index).font = "3"

        index = taocaddata.DrawObj.AXIS
        m_memprop(index).name = " 通り・階高"
        m_memprop(index).member = Taowood4.TaoMember.NONMEM
        m_memprop(index).layername = "AXIS"
        m_memprop(index).linestyle = "1"
        m_memprop(index).colorno = "1"
        m_memprop(index).font = "3"

        index = taocaddata.DrawObj.KISO
        m_memprop(index).name = " 基礎"
        m_memprop(index).member = Taowood4.TaoMember.FG
        m_memprop(index).layername = "KISO"
        m_memprop(index).linestyle = "1"
        m_memprop(index).colorno = "1"
        m_memprop(index).font = "3"

        index = taocaddata.DrawObj.JIKU
        ' The member field of this entry is not assigned, so it keeps the enum's default value.
        m_memprop(index).name = " 軸組図"
        m_memprop(index).layername = "JIKU"
        m_memprop(index).linestyle = "1"
        m_memprop(index).colorno = "2"
        m_memprop(index).font = "3"

        index = taocaddata.DrawObj.PAPER
        m_memprop(index).name = " 用紙サイズ"
        m_memprop(index).member = Taowood4.TaoMember.NONMEM
        m_memprop(index).layername = "PAPER"
        m_memprop(index).linestyle = "1"
        m_memprop(index).colorno = "1"
        m_memprop(index).font = "4"
    End Sub


    Public Function jwDrawProp() As String()
        ' One five-field string per entry in table order; writing each back through MemberProperty
        ' at the same index restores everything except the name.
        Dim drplstn(m_memprop.Length - 1) As String
        For j As Integer = 0 To m_memprop.Length - 1
            drplstn(j) = m_memprop(j).lstviewdata
        Next
        Return drplstn
    End Function

    Private Function jwdrawdata(member As Integer) As String
        Dim dd As String = ""
        ' "0" means "emit nothing" for that attribute; HANREI has both set to "0", so its style is
        ' empty. NEDA gives "lt5" and "lc3".
        If m_memprop(member).linestyle <> "0" Then
            dd &= "lt" & m_memprop(member).linestyle & vbCrLf
        End If
        If m_memprop(member).colorno <> "0" Then
            dd &= "lc" & m_memprop(member).colorno & vbCrLf
        End If
        Return dd
    End Function

    ''' <summary>
    ''' 線の種類
    ''' </summary>
    ''' <param name="linestyle">線の外観</param>
    ''' <param name="linecolor">線の色</param>
    Private Function lineprop(linestyle As Integer, linecolor As Integer) As String
        ' Unlike jwdrawdata, both commands are always written, even for 0.
        Dim dt As String = ""
        dt &= "lt" & linestyle.ToString & vbCrLf
        dt &= "lc" & linecolor.ToString & vbCrLf
        Return dt
    End Function

    ''' <summary>
    ''' レイヤーグループを解除してから展開
    ''' </summary>
    Private Function GroupName(kaino As Integer) As String
        ' Group number is in hex and the name in decimal. For example, kaino 10 gives "lgA" and
        ' "lgn10階".
        Dim gn As String = "lg" & kaino.ToString("X") & vbCrLf
        gn &= "lgn" & kaino.ToString & "階" & vbCrLf
        Return gn
    End Function

    ''' <summary>
    ''' レイヤーの設定
    ''' </summary>
    Private Function DrawLayerProp(kaino As Integer, memindex As Integer) As String
        Dim dx As String = ""
        ' An index past the table returns "" instead of throwing.
        If memindex >= m_memprop.Length Then Return dx
        If kaino > 0 Then
            'レイヤーと名称
            dx = "ly" & memindex.ToString("X") & vbCrLf
            ' Storey layers carry a storey suffix. For example, entry 1 on storey 2 gives "ly1"
            ' and "lynHARI-2".
            dx &= "lyn" & m_memprop(memindex).layername & "-" & kaino.ToString & vbCrLf
        Else
            ' On the foundation plan, entry 12 is moved onto layer 0; other entries keep their hex
            ' index, e.g. 11 becomes "lyB".
            If memindex = 12 Then
                dx = "ly0" & vbCrLf
            Else
                dx = "ly" & memindex.ToString("X") & vbCrLf
            End If
            'レイヤーと名称
            dx &= "lyn" & m_memprop(memindex).layername & vbCrLf
        End If
        Return dx
    End Function

    Private Function DrawTextProp(memindex As taocaddata.DrawObj) As String
        Dim md As String = ""

        ' Sets the text font to the entry's font value.
        md &= "cn" & m_memprop(memindex).font & vbCrLf
        Return md
    End Function

    Private Function ZuTitle(name As String) As String
        Dim dt As String = "cn4" & vbCrLf
        dt &= "cc0" & vbCrLf
        ' Fixed title font 4 at (500,500) with horizontal direction; no trailing line break is
        ' added.
        dt &= "ch 500 500 1000 0 " & Chr(34) & name
        Return dt
    End Function

    Private Function PaperOut(title As String) As String
        Dim ponx As Single, pony As Single, ppts() As PointF, fmt As String, lc As ArrayList
        ' Paper size times m_scale divided by 1000. For example, a PaperWidth of 420 at scale 50
        ' would give 21.
        ponx = taocaddata.PaperWidth * m_scale / 1000
        pony = taocaddata.PaperHeight * m_scale / 1000
        ppts = zenteNix.taogrfx.Point2Poly(New PointF(0, 0), New PointF(ponx, pony))
        fmt = "{0},{1},{2},{3}"
        lc = New ArrayList
        Dim pline As String
        ' Reads ppts(0) through ppts(4), so Point2Poly must return at least five points; the four
        ' edges are written as "x1,y1,x2,y2" and converted by jwwLineData.
        For c As Integer = 0 To 3
            pline = String.Format(fmt, ppts(c).X, ppts(c).Y, ppts(c + 1).X, ppts(c + 1).Y)
            lc.Add(pline)
        Next
        pline = zenteNix.taovalue.Array2String(lc) & vbCrLf
        pline = jwwLineData(pline) & vbCrLf
        pline &= ZuTitle(title)
        Return pline
    End Function


    Public Sub New()
        ' Filling the table here guarantees m_memprop exists before any output method reads it.
        StanderdDrawProp()
    End Sub

    Private Function jwstringwidth(text As String) As Single
        Dim jan, kan As Integer
        Dim len As Integer
        ' len, jan and kan come from LenB2 and enter the width formula unchanged.
        len = zenteNix.taostring.LenB2(text, jan, kan)
        Dim kankaku As Single = 0.5F
        Dim kanka As Single = (jan + kan) / 2.0R
        ' Width is font size times (jan + kan) / 2, plus 0.5 per gap between characters, all times
        ' m_scale. For example, jan + kan = 5 and len = 5 at font 3 and scale 50 gives (7.5 + 2) *
        ' 50 = 475.
        Dim mai As Single = m_fontsize * kanka + (len - 1) * kankaku
        Return mai * m_scale
    End Function

    Public Shared Function CountChar(ByVal s As String, ByVal c As String) As Integer
        ' Counts removed characters, not occurrences. For example, "a" & vbCrLf & "b" & vbCrLf
        ' with c = vbCrLf gives 6 - 2 = 4. An empty c makes String.Replace throw.
        Return s.Length - s.Replace(c, "").Length
    End Function

    ''' <summary>
    ''' 凡例作成
    ''' </summary>
    Private Function FusezuHanrei() As String
        '初期位置設定
        Dim pposx, pposy As Single
        ' The legend origin comes from the paper size rounded to hundreds, then scaled; Math.Round
        ' rounds halves to even. For example, a width of 420 gives 4 * 50 / 2 * 100 = 10000.
        pposx = CSng(Math.Round(taocaddata.PaperWidth / 100, 0)) * m_scale / 2
        pposy = CSng(Math.Round(taocaddata.PaperHeight / 100, 0)) * m_scale
        pposx = pposx * 100
        pposy = pposy * 100
        ' Legend group 5 holds all the legend layers that follow.
        Dim fd As String = "lg" & Hex(5) & vbCrLf
        fd &= "lgn" & "伏図凡例" & vbCrLf
        fd &= "ch " & pposx & " " & pposy & " 1000 0 " & Chr(34) & "伏図凡例" & vbCrLf
        Dim hd As String = FusezuHanrei(pposx, pposy)
        fd &= hd
        pposy = pposy - 1500
        hd = EwallHanrei(pposx, pposy)
        fd &= hd
        pposy = pposy - 1500
        ' KanamonoHanrei and HinWallHanrei take y by value, so y is stepped past the hardware rows
        ' here before the fixed 1500 step.
        hd = KanamonoHanrei(pposx, pposy)
        fd &= hd
        ' For example, two hardware rows give hd five line breaks; 10 \ 2 - 2 = 3, so y drops by 3
        ' * 5 * 50 = 750 at scale 50.
        If hd <> "" Then pposy -= (CountChar(hd, vbCrLf) \ vbCrLf.Length - 2) * 5 * m_scale
        pposy = pposy - 1500
        hd = HinWallHanrei(pposx, pposy)
        fd &= hd
        Return fd
    End Function

    ''' <summary>
    ''' 柱・梁の凡例
    ''' </summary>
    ''' <param name="x">基点座標x</param>
    ''' <param name="y">基点座標y</param>
    Private Function FusezuHanrei(x As Single, ByRef y As Single) As String
        ' Rows are 350 apart whatever the scale; y is passed ByRef, so the caller continues below
        ' the last row.
        Dim dx As Single = 350
        Dim cp, ep, ap As PointF
        Dim fontsize As Single = m_fontsize / 2.0F * m_scale
        Dim lyrp As String = "ly1" & vbCrLf
        lyrp &= "lyn" & "伏図凡例" & vbCrLf
        y = y - dx
        lyrp &= "ch " & x & " " & y & " 1000 0 " & Chr(34) & "柱　　" & vbCrLf
        cp.X = x + 2000
        cp.Y = y
        Dim pline As String = BoxData(cp.X, cp.Y, 120, 120, " ")
        lyrp &= "lt1" & vbCrLf
        lyrp &= "lc2" & vbCrLf
        lyrp &= pline & vbCrLf
        '通し柱の表示
        y = y - dx
        lyrp &= "ch " & x & " " & y & " 1000 0 " & Chr(34) & "通し柱 1-2F　" & vbCrLf
        cp.X = x + 2000
        cp.Y = y
        pline = BoxData(cp.X, cp.Y, 120, 120, " ")
        lyrp &= pline & vbCrLf
        cp.X += 60
        cp.Y += 60
        pline = "ci " & CircleData(cp, 85.0F)
        lyrp &= pline & vbCrLf
        pline = CircleData(cp, 90.0F)
        lyrp &= "ci " & pline & vbCrLf

        ' The 2-3F through-column row appears only for buildings of more than two storeys.
        If Taowood4.g_kaisuu > 2 Then
            y = y - dx
            lyrp &= "ch " & x & " " & y & " 1000 0 " & Chr(34) & "通し柱 2-3F　" & vbCrLf
            cp.X = x + 2000
            cp.Y = y
            pline = BoxData(cp.X, cp.Y, 120, 120, " ")
            lyrp &= pline & vbCrLf
            cp.X += 60
            cp.Y += 60
            pline = "ci " & CircleData(cp, 85.0F)
            lyrp &= pline & vbCrLf
        End If
        y = y - dx
        lyrp &= "ch " & x & " " & y & " 1000 0 " & Chr(34) & "筋かい 柱脚　　　　柱頭" & vbCrLf

        Dim kanno As Single = 1.0F
        ' At scale 100 the brace sample starts at x + 1800 and is 800 long; at any other scale it
        ' starts at x + 900 and is 400 long.
        If m_scale = 100 Then kanno = 2.0F
        cp.X = x + 900 * kanno
        cp.Y = y
        ep.X = cp.X + 400 * kanno
        ep.Y = cp.Y
        pline = AngleLines(cp, ep, 60.0F, 1, " ") & vbCrLf
        lyrp &= "lc3" & vbCrLf
        lyrp &= pline & vbCrLf
        y = y - dx
        lyrp &= "ch " & x & " " & y & " 1000 0 " & Chr(34) & "束　　" & vbCrLf
        cp.X = x + 2000
        cp.Y = y
        pline = "ci " & CircleData(cp, 50.0F)
        lyrp &= pline & vbCrLf
        y = y - dx
        ' Line types 5, 3 and 7 are hard-coded to match the NEDA, MOYA and YANEMEN defaults, so
        ' editing m_memprop does not change the legend.
        lyrp &= "lt5" & vbCrLf
        lyrp &= "ch " & x & " " & y & " 1000 0 " & Chr(34) & "根太" & vbCrLf
        cp.X = x + 2000
        cp.Y = y
        ap = cp
        ap.X = ap.X + 1200
        pline = LineData(cp, ap, " ")
        lyrp &= pline & vbCrLf
        y = y - dx
        lyrp &= "lt3" & vbCrLf
        lyrp &= "ch " & x & " " & y & " 1000 0 " & Chr(34) & "母屋" & vbCrLf
        cp.X = x + 2000
        cp.Y = y
        ap = cp
        ap.X = ap.X + 1200
        pline = LineData(cp, ap, " ")
        lyrp &= pline & vbCrLf
        y = y - dx
        lyrp &= "lt7" & vbCrLf
        lyrp &= "ch " & x & " " & y & " 1000 0 " & Chr(34) & "屋根面" & vbCrLf
        cp.X = x + 2000
        cp.Y = y
        ap = cp
        ap.X = ap.X + 1200
        pline = LineData(cp, ap, " ")
        lyrp &= pline & vbCrLf
        Return lyrp
    End Function

    Private Function EwallHanrei(x As Single, ByRef y As Single) As String
        ' Rows are 5 * m_scale apart; y is left at the last name row for the caller.
        Dim dx As Single = 5 * m_scale
        Dim lyr As String = "ly2" & vbCrLf
        lyr &= "lyn" & "耐力壁凡例" & vbCrLf
        lyr &= "ch " & x & " " & y & " 1000 0 " & Chr(34) & "耐力壁仕様凡例" & vbCrLf
        y = y - dx
        lyr &= "ch " & x & " " & y & " 1000 0 " & Chr(34) & "略称　　仕様" & vbCrLf
        Dim ewallname() As String = g_appdata.g_clsewall.UseNameSiyou()
        For yj As Integer = 0 To ewallname.Length - 1
            y = y - dx
            lyr &= "ch " & x & " " & y & " 1000 0 " & Chr(34) & ewallname(yj)
            lyr &= vbCrLf
        Next
        Return lyr
    End Function

    ''' <summary>
    ''' 準耐力壁凡例作成
    ''' </summary>
    ''' <param name="x">基準位置</param>
    ''' <param name="y">基準位置</param>
    Private Function HinWallHanrei(x As Single, y As Single) As String
        Dim hwall() As String = g_appdata.g_clshinwall.UseNameSiyou()
        ' With no names, no layer or header is written.
        If hwall.Length = 0 Then Return ""
        Dim dy As Single = 5 * m_scale
        Dim layer As String = "ly4" & vbCrLf
        layer &= "lyn準耐力壁凡例" & vbCrLf
        layer &= "ch " & x & " " & y & " 1000 0 " & Chr(34) & "準耐力壁仕様凡例" & vbCrLf
        y -= dy
        layer &= "ch " & x & " " & y & " 1000 0 " & Chr(34) & "略称　　仕様" & vbCrLf
        For c As Integer = 0 To hwall.Length - 1
            y -= dy
            layer &= "ch " & x & " " & y & " 1000 0 " & Chr(34) & hwall(c)
            layer &= vbCrLf
        Next
        Return layer
    End Function

    Private Function KanamonoHanrei(x As Single, y As Single) As String
        Dim shn As String = g_appdata.g_clscolmjoint.SiyouPrintData(False)
        ' An empty specification text produces no legend block.
        If shn = "" Then Return ""
        Dim dy As Single = 5 * m_scale
        Dim layer As String = "ly3" & vbCrLf
        layer &= "lyn柱接合金物凡例" & vbCrLf
        layer &= "ch " & x & " " & y & " 1000 0 " & Chr(34) & "柱頭柱脚接合部金物の仕様" & vbCrLf
        y -= dy
        Dim shna() As String = Split(shn, vbCrLf)
        For i As Integer = 0 To shna.Length - 1
            layer &= "ch " & x & " " & y & " 1000 0 " & Chr(34) & shna(i) & vbCrLf
            ' y steps after every row, including the last; the caller's y is unaffected because it
            ' is passed by value.
            y -= dy
        Next
        Return layer
    End Function

#Region "IDisposable Support"
    ''' <summary>
    ''' Set once Dispose has run; no further state depends on it.
    ''' </summary>
    Private disposedValue As Boolean ' 重複する呼び出しを検出するには

    ' IDisposable
    Protected Overridable Sub Dispose(disposing As Boolean)
        ' The cleanup branch is empty, so Dispose only sets the flag, and repeated calls change
        ' nothing.
        If Not Me.disposedValue Then
            If disposing Then
            End If
        End If
        Me.disposedValue = True
    End Sub


    ' Visual Basic がこのクラスの正しい Dispose 実行を追加するために追加したコード。
    Public Sub Dispose() Implements IDisposable.Dispose
        ' このコードを変更しないでください。クリーンアップ コードを上の Dispose(disposing As Boolean) に記述します。
        Dispose(True)
    End Sub
#End Region

End Class
