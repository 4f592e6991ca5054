' Builds report entries and draws horizontal-diaphragm figures and their text for a structural
' calculation printout, all through the shared g_print object. Printitemlist records describe each
' report entry, and the MakePrint*Item factories fill them according to Printtype. The drawing
' routines read and advance g_print's current Y, so each call continues below what the previous
' one printed. Pen width, font size, line style and m_scale are saved or pushed before drawing and
' restored afterward. HorizonDetailOut drives one floor: an X then a Y partition diagram, facade
' partitions and the detail calculation text.
Option Compare Text
Option Strict Off
Option Explicit On
Imports zenteNix
Imports zenteNix.taogrfx
Imports TAO_PRINT.TAOPrint
Imports System.Drawing
Imports System.Drawing.Drawing2D
Imports zenteNix.taovalue
Imports System.Collections


Partial Module taowood4print

    Partial Public Structure Printitemlist
        Public calc As Calcitem '計算用データ　補助キー
        Public printitem As Printtype
        Public title As String
        ''' <summary>
        ''' Indent depth used by ToString; zero or negative means no indent, and Cover entries use
        ''' -1.
        ''' </summary>
        Public order As Integer
        Public [out] As Outtype
        Public pageno As Integer
        Public feedpos As Single
        Public startx As Single
        Public starty As Single
        Public errcmd As String
        ''' <summary>
        ''' Puts one full-width space before the title for each order level. For example, order 2
        ''' and title "A" give two full-width spaces then "A"; order 0 or below returns the title
        ''' unchanged.
        ''' </summary>
        Public Overrides Function ToString() As String
            Dim str As String
            If order > 0 Then
                ' With Option Strict Off, "*" converts to a Char, so this builds order asterisks,
                ' and the next line replaces each with a full-width space.
                str = New String("*", order)
                str = str.Replace("*", "　") & title
            Else
                str = title
            End If
            ToString = str
        End Function

    End Structure


    ''' <summary>
    ''' Prints a legend, then the text of each file listed by EwallColmValueFile at x=5 in 8pt, and
    ''' returns the Y after the last block. With no files it returns the current Y and prints
    ''' nothing.
    ''' </summary>
    Friend Function HorizonUtiwake() As Single
        Dim over As Single
        Dim instr() As String = g_appdata.g_clscalc.EwallColmValueFile

        over = g_print.tao_CurrentY
        ' The early exit comes before FontSizePush, so no FontSizePop is owed on this path.
        If instr.Length = 0 Then
            HorizonUtiwake = over
            Exit Function
        End If

        Dim posx As Single = 5.0F
        Dim st As String


        st = HorizonUtiwakeHanrei()
        over = g_print.TAO_String(st, posx, over)
        over += 5

        FontSizePush(8.0!)

        Dim i As Integer
        Dim dat As String
        For i = 0 To instr.Length - 1
            dat = TextFileRead(instr(i))
            over = g_print.TAO_String(dat, posx, over)
            ' Starts a new page when fewer than 50 units would remain below the text just printed;
            ' Y then restarts at 0 for the next file.
            If over + 50.0! > g_print.tao_PrintableHeight Then
                g_print.TAO_EndPage()
                over = 0
            End If
            over += 5
        Next i

        FontSizePop()
        HorizonUtiwake = over

    End Function


    ''' <summary>
    ''' Passes True to the calc object's table routine and returns g_print's current Y afterward, so
    ''' the caller can continue below whatever that call printed.
    ''' </summary>
    Friend Function ColmVnList() As Single

        g_appdata.g_clscalc.ColmValueListTable(True)
        ColmVnList = g_print.tao_CurrentY

    End Function

    Friend Function ColmHnList() As Single

        g_appdata.g_clscalc.EWallColmNTable(True)
        ColmHnList = g_print.tao_CurrentY

    End Function

    ''' <summary>
    ''' Prints the RatioData text at x=5 and returns the current Y advanced by 5 as spacing for the
    ''' next item.
    ''' </summary>
    Friend Function GerdMemberTable() As Single
        Dim tablestr As String
        tablestr = g_appdata.g_clsgerdcalc.RatioData()
        g_print.TAO_String(tablestr, 5)
        GerdMemberTable = g_print.taoCurrentYadd(5)
        Exit Function
    End Function

    ''' <summary>
    ''' Draws one floor's horizontal-member figure with offsets disx/disy: composite line and area
    ''' entries with ΔQa labels, the JisinHorizonOut output, then the stair line and area entries
    ''' with their labels.
    ''' </summary>
    Private Sub HorizonOut(ByVal kaino As Integer, ByVal disx As Single, ByVal disy As Single)
        Dim str As String
        ' Row index into the g_gousei, g_gousei3, g_kaidan and g_kaidan3 tables, counted from the
        ' first floor of EBALC; for example kaino 2 with FirstKai 1 gives row 1.
        Dim replaceid As Integer = kaino - g_MemberProp(TaoMember.EBALC).FirstKai
        EwallLineOut(kaino - 1, disx, disy) 'フェード出力

        PenWidthPush(0.1F)
        Dim qa As Single
        Dim kei As String
        Dim pos1, pos2, cross1, cross2, cent As PointF
        Dim i1, i2 As Integer

        Dim pos() As PointF
        ' The current line style is saved here and put back near the end, so later drawings are
        ' not left with DashDotDot.
        Dim ldash As DashStyle = g_print.tao_LineStyle
        g_print.tao_LineStyle = DashStyle.DashDotDot

        g_print.taoHatchBrush(HatchStyle.Percent10)
        Dim ret As Boolean
        Dim i, k As Integer

        ' A pos1.X of 0 marks the end of the used entries in this row, so the loop stops there.
        For i = 0 To g_gousei.GetLength(1) - 1 '構面を順番に処理
            pos1 = g_gousei(replaceid, i).pos1
            If pos1.X = 0.0 Then Exit For
            qa = g_gousei(replaceid, i).A '水平　⊿Qa
            i1 = g_gousei(replaceid, i).B
            i2 = g_gousei(replaceid, i).C

            kei = g_appdata.g_clshorizon.Name(i1) & "+" & g_appdata.g_clshorizon.Name(i2)

            pos2 = g_gousei(replaceid, i).pos2

            ' Only the part of the segment inside m_cliparea is drawn. The fill polygon and label
            ' use the clipped ends cross1/cross2, so a segment fully outside produces nothing.
            ret = LineCliping(m_cliparea.pos1, m_cliparea.pos2,
                                           pos1, pos2, cross1, cross2)
            If ret = True Then
                ClipLineDraw(cross1, cross2, disx, disy)

                pos = Point2Poly(cross1, cross2)
                g_print.TAO_PolygonFill(pos)
                cent = CenterPos(cross1, cross2)
                ' The label reads "name(B)+name(C)" over "⊿Qa=" with two decimals; for example qa
                ' 1.234 prints as 1.23.
                kei = kei & vbCrLf & "⊿Qa=" & qa.ToString("0.00")
                g_print.TAO_String(kei, cent.X, cent.Y, 1, 1)
            End If

        Next

        ' Area entries end at the first zero Area. Every polygon is filled, but its label is
        ' printed only when AreaPoint returns 0 for the centroid Gx, Gy.
        For i = 0 To g_gousei3.GetLength(1) - 1 '構面を順番に処理
            If g_gousei3(replaceid, i).Area = 0.0 Then Exit For
            pos = g_gousei3(replaceid, i).pos

            DrawOrignScaleChange(pos, disx, disy)

            g_print.TAO_PolygonFill(pos)
            cent = New PointF(g_gousei3(replaceid, i).Gx, g_gousei3(replaceid, i).Gy)

            ret = AreaPoint(m_cliparea.pos1, m_cliparea.pos2, cent)

            ' ret is Boolean, so under Option Strict Off this is true only when AreaPoint returned
            ' zero.
            If ret = 0 Then

                qa = g_gousei3(replaceid, i).A '水平　⊿Qa
                i1 = g_gousei3(replaceid, i).B
                i2 = g_gousei3(replaceid, i).C

                kei = g_appdata.g_clshorizon.Name(i1) & "+" & g_appdata.g_clshorizon.Name(i2)


                cent = DrawOrignScaleChange(cent, disx, disy)
                kei = kei & vbCrLf & "⊿Qa=" & qa.ToString("0.00")

                g_print.TAO_String(kei, cent.X, cent.Y, 1, 1)
            End If
        Next

        JisinHorizonOut(kaino, TaoMember.EBALC, disx, disy, 1)

        ' On floor 1 the next floor's data is also drawn onto the same figure.
        If kaino = 1 Then
            JisinHorizonOut(kaino + 1, TaoMember.EBALC, disx, disy, 1)
        End If


        ' kei now holds the EASTR load name, and each stair label appends its 1-based index, for
        ' example the name followed by 1.
        kei = g_MemberProp(TaoMember.EASTR).loadname

        For k = 0 To g_kaidan.GetLength(1) - 1
            pos1 = g_kaidan(replaceid, k).Pos1
            If pos1.X = 0.0 Then Exit For
            pos2 = g_kaidan(replaceid, k).Pos2

            ret = LineCliping(m_cliparea.pos1, m_cliparea.pos2,
                               pos1, pos2, cross1, cross2)
            If ret = True Then
                ClipLineDraw(cross1, cross2, disx, disy)
                cent = CenterPos(cross1, cross2)
                str = kei & (k + 1).ToString()
                g_print.TAO_String(str, cent.X, cent.Y, 1, 1)
            End If

        Next

        For k = 0 To g_kaidan3.GetLength(1) - 1
            If g_kaidan3(replaceid, k).Area = 0.0 Then Exit For

            cent = New PointF(g_kaidan3(replaceid, k).Gx, g_kaidan3(replaceid, k).Gy)

            ret = AreaPoint(m_cliparea.pos1, m_cliparea.pos2, cent)
            If ret = 0 Then
                cent = DrawOrignScaleChange(cent, disx, disy)
                ' Area stair entries get a leading "*", so their labels are distinct from the line
                ' entries labeled above.
                str = "*" & kei & (k + 1).ToString()
                g_print.TAO_String(str, cent.X, cent.Y, 1, 1)
            End If

        Next


        ' Restores the line style, then pops the pen width pushed at the start.
        g_print.tao_LineStyle = ldash
        PenWidthPop()


    End Sub

    ''' <summary>
    ''' Cuts the outline of floor kaino+1 into bands between successive KubunPosList positions. In X
    ''' the bands span x 0–200 with y from posmin to posmax; in Y they span y 0–200. Each band is
    ''' intersected with the outline, filled and numbered, and the returned text lists "No.n expr =
    ''' area" under a heading.
    ''' </summary>
    Friend Function HorizonJisinKubunZu(ByVal kaino As Integer, ByRef disx As Single, ByRef disy As Single, ByVal xy As XYHoukou) As String

        Dim ary() As Single
        ary = g_appdata.g_clshorizoncalc.KubunPosList(kaino, xy)

        Dim lst As ArrayList
        lst = MakeGouseiOutLine(kaino + 1)
        Dim orign As PointF() = ArrayList2PointF(lst)
        Dim pos(4) As PointF
        ' Only the fixed coordinates (0 and 200) are set here; the band limits are filled in per
        ' pass of the loop, and pos(4) repeats pos(0) to close the rectangle.
        Select Case xy
            Case XYHoukou.XHoukou
                pos(0).X = 0
                pos(1).X = 200
                pos(2).X = 200
                pos(3).X = 0
                pos(4) = pos(0)
            Case XYHoukou.YHoukou
                pos(0).Y = 0
                pos(1).Y = 0
                pos(2).Y = 200
                pos(3).Y = 200
                pos(4) = pos(0)
        End Select

        Dim posmin As Single
        Dim posmax As Single

        Dim intr As ArrayList
        Dim polyintr As PointF()
        Dim center As PointF
        Dim area As Single
        Dim str As String = ""
        Dim katamen As String = ""
        Dim idx As Integer
        Dim ansstr As String
        Const fmt As String = "No.{0}  {1} = {2}"

        ' n positions give n-1 bands; for example {0, 3.64, 7.28} gives No.1 for 0–3.64 and No.2
        ' for 3.64–7.28. Fewer than two positions give no bands.
        For idx = 0 To ary.Length - 2
            posmin = ary(idx)
            posmax = ary(idx + 1)
            Select Case xy
                Case XYHoukou.XHoukou
                    pos(0).Y = posmin
                    pos(1).Y = posmin
                    pos(2).Y = posmax
                    pos(3).Y = posmax
                    pos(4) = pos(0)
                Case XYHoukou.YHoukou
                    pos(0).X = posmin
                    pos(1).X = posmax
                    pos(2).X = posmax
                    pos(3).X = posmin
                    pos(4) = pos(0)
            End Select
            intr = PolygonIntersect(orign, pos)
            polyintr = ArrayList2PointF(intr)
            ' This overload returns the area and also sets str to the area expression and center
            ' to the label point.
            area = PolyArea(polyintr, str, center)

            ' With more than five vertices or a zero area, the area is recomputed with the other
            ' overload, and its value in parentheses replaces the expression text.
            If polyintr.Length > 5 OrElse area = 0.0! Then '領域が複雑
                area = PolyArea(polyintr, True)
                str = "( " & area.ToString("0.000") & ")"
            End If

            ' Produces a line such as "No.1  ( 12.345) = 12.345" when the parenthesized fallback
            ' was used.
            ansstr = String.Format(fmt, (idx + 1).ToString(), str, area.ToString("0.000"))
            katamen &= ansstr & vbCrLf
            ' Even and odd bands alternate between 20% and 10% hatching, so neighboring bands stay
            ' distinguishable.
            If idx Mod 2 = 0 Then
                g_print.taoHatchBrush(HatchStyle.Percent20)
            Else
                g_print.taoHatchBrush(HatchStyle.Percent10)
            End If
            DrawOrignScaleChange(polyintr, disx, disy)
            g_print.TAO_PolygonFill(polyintr)
            If AreaPoint(m_cliparea.pos1, m_cliparea.pos2, center) = 0 Then
                center = DrawOrignScaleChange(center, disx, disy)
                g_print.TAO_String("No." & (idx + 1).ToString(), center.X, center.Y, 1, 1)
            End If

        Next

        ' Void outlines of floor kaino+1 are drawn unfilled and labeled "吹抜No." with their 1-based
        ' index; entries whose center X is 0 are skipped but still use up a number.
        lst = MakeFukinukeOutLine(kaino + 1)

        Dim i As Integer

        For i = 0 To lst.Count - 1
            polyintr = ArrayList2PointF(lst, i)
            center = PolyCenter(polyintr)
            If center.X = 0 Then Continue For
            DrawOrignScaleChange(polyintr, disx, disy)
            g_print.TAO_Polygon(polyintr)
            center = DrawOrignScaleChange(center, disx, disy)
            g_print.TAO_String("吹抜No." & (i + 1).ToString(), center.X, center.Y, 1, 1)
        Next


        ansstr = "耐力線間水平構面区画面積" & vbCrLf
        HorizonJisinKubunZu = ansstr & katamen

    End Function

    ''' <summary>
    ''' Draws the facade diagram (east face for X, south face for Y) through MitukeZu, then splits
    ''' that floor's facade areas into bands and prints the list 5 units below the diagram. It
    ''' returns the Y after that text plus 5.
    ''' </summary>
    Private Function HorizonWindKubun(ByVal kaino As Integer, ByVal xy As XYHoukou) As Single
        Dim over As Single
        Dim ary() As Single
        ary = g_appdata.g_clshorizoncalc.KubunPosList(kaino, xy)

        Dim mituke As ArrayList
        Dim dis As Single = 0
        Dim news As taowind.WindNews
        Dim str As String
        If xy = XYHoukou.XHoukou Then
            news = taowind.WindNews.東面
            str = "　　X方向見付面積区分図"
        Else
            news = taowind.WindNews.南面
            str = "　　Y方向見付面積区分図"
        End If

        Dim disx, disy As Single
        over = MitukeZu(news, disx, disy, str)
        mituke = g_appdata.g_clswind.KaiMikukeAreaData(kaino, news, dis)
        ' The first and last positions are forced to 0 and 200, so the outer bands reach the
        ' drawing's edges.
        ary(0) = 0
        ary(ary.Length - 1) = 200

        Dim katamen As String
        katamen = MitukezuKubun(disx, disy, mituke, ary)
        g_print.tao_CurrentY = over + 5
        g_print.TAO_String(katamen, 10)

        HorizonWindKubun = g_print.taoCurrentYadd(5)
    End Function

    ''' <summary>
    ''' For each band between pos(idx) and pos(idx+1) over y 0–200, every facade polygon is
    ''' intersected with the band. The piece areas are summed, their expressions joined with " + ",
    ''' and each piece filled; the band number is printed at one piece's center.
    ''' </summary>
    Private Function MitukezuKubun(ByVal disx As Single, ByVal disy As Single, ByVal mituke As ArrayList, ByVal pos() As Single) As String
        '耐力線間見付区画面積
        Dim poly(4) As PointF
        Dim polymituke As ArrayList
        poly(0).Y = 0
        poly(1).Y = 0
        poly(2).Y = 200
        poly(3).Y = 200
        poly(4).Y = 0
        poly(2).X = 200
        poly(3).X = 0
        poly(4) = poly(0)
        Dim TaoMi As Clswind.Tao_mituke
        Dim polyareapts As PointF()
        polymituke = New ArrayList

        Dim area As Single, katamen As String
        Dim type As Integer
        Dim name As String

        katamen = ""

        Dim i, idx, no As Integer
        Dim center As PointF
        Dim mitukuno As PointF, areax As Single, sumarea As Single
        Dim sum As String = ""
        For idx = 0 To pos.Length - 2
            poly(0).X = pos(idx)
            poly(1).X = pos(idx + 1)
            poly(2).X = pos(idx + 1)
            poly(3).X = pos(idx)
            poly(4).X = pos(idx)

            areax = 0.0
            name = ""
            sumarea = 0.0 '全面積

            For i = 0 To mituke.Count - 1
                TaoMi = CType(mituke(i), Clswind.Tao_mituke)
                polyareapts = TaoMi.poly
                type = PolygonIntersect(polyareapts, poly, polymituke)
                If type > 1 Then type = type
                If type > 0 Then
                    polyareapts = ArrayList2PointF(polymituke)
                    ' katamen is reused as the per-piece expression output; it is overwritten for
                    ' each piece and is not the returned text.
                    area = PolyArea(polyareapts, katamen, center)
                    If name <> "" Then name = name & " + "
                    sumarea += area
                    name = name & katamen

                    If idx Mod 2 = 0 Then
                        g_print.taoHatchBrush(HatchStyle.Percent20)
                    Else
                        g_print.taoHatchBrush(HatchStyle.Percent10)
                    End If
                    DrawOrignScaleChange(polyareapts, disx, disy)
                    g_print.TAO_PolygonFill(polyareapts)
                    ' When SingleCompare(areax, area) returns -1, this piece's area and center
                    ' become the band's label anchor.
                    If SingleCompare(areax, area) = -1 Then
                        areax = area
                        mitukuno = center
                    End If
                End If
            Next

            ' Bands with no intersecting piece are left out of both the drawing labels and the
            ' list, yet keep their idx+1 number. For example, pieces 1.2 and 3.4 in band 2 give
            ' "No.2 e1 + e2 = 4.600".
            If areax > 0.0 Then
                no = idx + 1
                If AreaPoint(m_cliparea.pos1, m_cliparea.pos2, mitukuno) = 0 Then
                    center = DrawOrignScaleChange(mitukuno, disx, disy)
                    g_print.TAO_String(no.ToString(), center.X, center.Y, 1, 1)
                End If
                name = name & " = " & sumarea.ToString("0.000")
                sum = sum & "No." & no.ToString() & " " & name & vbCrLf
            End If
        Next

        name = "耐力線間見付区画面積" & vbCrLf
        MitukezuKubun = name & sum
    End Function

    ''' <summary>
    ''' Builds a plan-figure entry whose calc tells what must be computed first. Types not listed
    ''' keep calc's default value; Horizon and HorizonJisin are also switched to multi output.
    ''' </summary>
    Friend Function MakePrintFusezuItem(ByVal ty As Printtype, ByVal title As String) As Printitemlist
        Dim ans As Printitemlist
        ans = New Printitemlist
        ans.printitem = ty
        ans.out = Outtype.fusezu
        ans.title = title
        Select Case ty
            Case Printtype.YukaMemseki : ans.calc = Calcitem.Rei46
            Case Printtype.EarthWeight, Printtype.ZEHRei : ans.calc = Calcitem.Jisin
            Case Printtype.EwallHensin : ans.calc = Calcitem.EwallLen
            Case Printtype.EwallValue, Printtype.EwallRatio,
                Printtype.QuaterValue, Printtype.QuaterValueX,
                Printtype.QuaterValueY, Printtype.Colm_NValue
                ans.calc = Calcitem.Calc
            Case Printtype.GenePlan, Printtype.Fusezu, Printtype.EwallPlan,
                Printtype.HorizonPlan, Printtype.ColmPlan, Printtype.GerdNoFusezu,
                 Printtype.TukaNoFusezu, Printtype.YukaNoFusezu, Printtype.YaneNoFusezu
                ans.calc = Calcitem.Non
            Case Printtype.Horizon,
                Printtype.HorizonJisin : ans.calc = Calcitem.Calc : ans.out = Outtype.multi
            Case Printtype.KisoReAction : ans.calc = Calcitem.Kiso

        End Select
        MakePrintFusezuItem = ans
    End Function

    ''' <summary>
    ''' Builds a text entry with no prerequisite calculation. Cover gets order -1 and page 0; Gene
    ''' and GenePlan set page 1 and start at (10, 2). Gene1, Design, Material and Load set only the
    ''' start position.
    ''' </summary>
    Friend Function MakePrintTextItem(ByVal ty As Printtype, ByVal title As String) As Printitemlist
        Dim ans As Printitemlist
        ans = New Printitemlist
        ans.out = Outtype.text
        ans.printitem = ty
        ans.calc = Calcitem.Non
        ans.title = title
        Select Case ty
            Case Printtype.Cover
                ans.errcmd = "表紙"
                ans.order = -1
                ans.pageno = 0
            Case Printtype.Gene
                ans.pageno = 1
                ans.startx = 10
                ans.starty = 2
                ans.feedpos = 0
                ans.order = 0
                ans.errcmd = "一般事項"
            Case Printtype.Gene1, Printtype.Design, Printtype.Material, Printtype.Load
                ans.startx = 10
                ans.starty = 2
            Case Printtype.GenePlan
                ans.pageno = 1
                ans.startx = 10
                ans.starty = 2
                ans.feedpos = 0
                ans.order = 0
        End Select
        MakePrintTextItem = ans
    End Function
    ''' <summary>
    ''' Table entry; only ReiTable sets a prerequisite calc, and other types keep the default.
    ''' </summary>
    Friend Function MakePrintTableItem(ByVal ty As Printtype, ByVal title As String) As Printitemlist
        Dim ans As Printitemlist
        ans = New Printitemlist
        ans.out = Outtype.table
        ans.printitem = ty
        ans.title = title
        ans.order = 0
        Select Case ty
            Case Printtype.ReiTable : ans.calc = Calcitem.Rei46


        End Select
        MakePrintTableItem = ans
    End Function

    Friend Function MakePrintSiyouItem(ByVal ty As Printtype, ByVal title As String) As Printitemlist
        Dim ans As Printitemlist
        ans = New Printitemlist
        ans.out = Outtype.text
        ans.printitem = ty
        ans.title = title
        ans.order = 0
        ans.calc = Calcitem.Non
        MakePrintSiyouItem = ans
    End Function

    ''' <summary>
    ''' Elevation entry; WindMituke and WindValue need the wind calculation first.
    ''' </summary>
    Friend Function MakePrintElevateItem(ByVal ty As Printtype, ByVal title As String) As Printitemlist
        Dim ans As Printitemlist
        ans = New Printitemlist
        ans.out = Outtype.elevation
        ans.printitem = ty
        ans.title = title
        ans.order = 0
        Select Case ty
            Case Printtype.WindMituke, Printtype.WindValue
                ans.calc = Calcitem.Wind
        End Select

        MakePrintElevateItem = ans
    End Function

    Friend Function MakePrintJikuItem(ByVal ty As Printtype, ByVal title As String) As Printitemlist
        Dim ans As Printitemlist
        ans = New Printitemlist
        ans.out = Outtype.jikugumi
        ans.calc = Calcitem.Non
        ans.printitem = ty
        ans.title = title
        MakePrintJikuItem = ans
    End Function

    ''' <summary>
    ''' Text entry whose calc is picked per calculation type; unlisted types and order keep their
    ''' default values.
    ''' </summary>
    Friend Function MakePrintCalcItem(ByVal ty As Printtype, ByVal title As String) As Printitemlist
        Dim ans As Printitemlist
        ans = New Printitemlist
        ans.out = Outtype.text
        ans.printitem = ty
        ans.title = title
        Select Case ty
            Case Printtype.BendValue : ans.calc = Calcitem.Bend
            Case Printtype.JisinRatio : ans.calc = Calcitem.Calc
            Case Printtype.WindRatio : ans.calc = Calcitem.Calc
            Case Printtype.ColmDesign : ans.calc = Calcitem.Colm
            Case Printtype.GirdDesign : ans.calc = Calcitem.Gerd
            Case Printtype.NedaCalc : ans.calc = Calcitem.Neda
            Case Printtype.TarukiCalc : ans.calc = Calcitem.Taruki
            Case Printtype.MoyaCalc : ans.calc = Calcitem.Moya
            Case Printtype.ColmTension : ans.calc = Calcitem.Calc
            Case Printtype.Dodai : ans.calc = Calcitem.Calc
            Case Printtype.Kiso : ans.calc = Calcitem.Kiso
            Case Printtype.KisoTentou : ans.calc = Calcitem.Kiso
        End Select

        MakePrintCalcItem = ans
    End Function

    Friend Function MakePrintContentItem(ByVal ty As Printtype, ByVal title As String) As Printitemlist
        Dim pi As Printitemlist = New Printitemlist
        pi.printitem = ty
        pi.out = Outtype.content
        pi.title = title
        MakePrintContentItem = pi
    End Function


    ''' <summary>
    ''' When the print preview closes, Taomainin.PictureBoxEvent is called with True.
    ''' </summary>
    Private Sub g_print_PreviewClosed(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosedEventArgs) Handles g_print.PreviewClosed
        Taomainin.PictureBoxEvent(True)
    End Sub


    ''' <summary>
    ''' Prints the X then the Y partition results through FusezuKaiAnsOut by switching printitem.
    ''' job is ByRef, so the caller always receives HorizonJisin afterward, whatever it passed in.
    ''' </summary>
    Private Sub HorizonKubunAreaOut(ByRef job As Printitemlist, ByVal kaino As Integer)
        Dim over As Single
        job.printitem = Printtype.HorizonJisinX
        FusezuKaiAnsOut(kaino, job)

        job.printitem = Printtype.HorizonJisinY
        over = FusezuKaiAnsOut(kaino, job)

        job.printitem = Printtype.HorizonJisin
    End Sub

    ''' <summary>
    ''' Prints the design-load heading and the finish specs, then the load, snow and seismic tables.
    ''' Each is placed 5 units below the Y returned by the previous one, and the wind table is added
    ''' only when g_zaiwind is 1.
    ''' </summary>
    Friend Sub GeneZaiLoad(ByVal job As Printitemlist)
        Dim over As Single
        Dim instr As String
        instr = "6) 設計荷重"
        g_print.TAO_String(instr, job.startx, g_print.tao_CurrentY)
        g_print.taoCurrentYadd(5)
        over = g_appdata.g_finishcls.SiyouPrint(True)

        Dim ld() As String
        ld = g_appdata.g_finishcls.HorizonLoadData()

        over += 5
        over = GeneLoadTable(over, ld)

        over += 5
        over = GeneSnowLoad(over)
        over += 5
        over = GeneJisinLoad(over)
        If g_appdata.g_zaiwind = 1 Then
            over += 5
            GeneWindLoad(over)
        End If

        g_print.taoCurrentYadd(5)
    End Sub

    ''' <summary>
    ''' Temporarily forces m_scale to 10 for both directions and restores the caller's value at the
    ''' end. Each direction prints its partition diagram text at m_axisposy+5, the facade
    ''' partitions, then the detail results in 8pt.
    ''' </summary>
    Private Sub HorizonDetailOut(ByVal kaino As Integer, ByVal disx As Single, ByVal disy As Single)
        Dim scale As Single = m_scale
        m_scale = 10.0F

        Dim str As String
        str = HorizonJisinKubunZu(kaino, disx, disy, XYHoukou.XHoukou)
        g_print.TAO_String(str, 10, m_axisposy + 5)

        g_print.taoCurrentYadd(5)
        HorizonWindKubun(kaino, XYHoukou.XHoukou)

        g_print.taoCurrentYadd(5)

        str = g_appdata.g_clshorizoncalc.DetailKaiAns(kaino, XYHoukou.XHoukou)
        FontSizePush(8)
        g_print.TAO_String(str, 5)
        FontSizePop()
        m_scale = 10.0!
        str = HorizonJisinKubunZu(kaino, disx, disy, XYHoukou.YHoukou)
        g_print.TAO_String(str, 10, m_axisposy + 5)

        g_print.taoCurrentYadd(5)
        HorizonWindKubun(kaino, XYHoukou.YHoukou)

        g_print.taoCurrentYadd(5)

        str = g_appdata.g_clshorizoncalc.DetailKaiAns(kaino, XYHoukou.YHoukou)
        FontSizePush(8)
        g_print.TAO_String(str, 5)
        FontSizePop()
        m_scale = scale

    End Sub

    ''' <summary>
    ''' Returns -1 for types not handled here. For floor plans it tries YUKA, YUKA3, BALC, then
    ''' BALC3 until one gives a nonzero result, and for roofs YANE then YANE3, always for floor
    ''' kaino+1.
    ''' </summary>
    Private Function KaiMemberExist(ByVal pt As Printtype, ByVal kaino As Integer) As Integer
        Dim exist As Integer = -1
        Select Case pt
            Case Printtype.TukaNoFusezu
                exist = MemberKaiMaxIndex(TaoMember.TUKA, kaino + 1)
            Case Printtype.YukaNoFusezu
                exist = MemberKaiMaxIndex(TaoMember.YUKA, kaino + 1)
                If exist = 0 Then
                    exist += MemberKaiMaxIndex(TaoMember.YUKA3, kaino + 1)
                    If exist = 0 Then
                        exist += MemberKaiMaxIndex(TaoMember.BALC, kaino + 1)
                        If exist = 0 Then
                            exist += MemberKaiMaxIndex(TaoMember.BALC3, kaino + 1)
                        End If
                    End If
                End If
            Case Printtype.YaneNoFusezu
                exist = MemberKaiMaxIndex(TaoMember.YANE, kaino + 1)
                If exist = 0 Then
                    exist = MemberKaiMaxIndex(TaoMember.YANE3, kaino + 1)
                End If

        End Select
        Return exist
    End Function

    ''' <summary>
    ''' For Horizon only, prints the legend at x=5 with 5 units of spacing; printitem ends as
    ''' Horizon.
    ''' </summary>
    Friend Sub FusezuBefore(ByRef job As Printitemlist)
        Dim str As String
        Select Case job.printitem
            Case Printtype.Horizon
                str = g_appdata.g_clshorizoncalc.HorizonCalcHanrei()
                g_print.TAO_String(str, 5)
                g_print.taoCurrentYadd(5)
                job.printitem = Printtype.HorizonJisin
                job.printitem = Printtype.Horizon
        End Select
    End Sub

    Friend Sub FusezuAfter(ByVal job As Printitemlist)
        Select Case job.printitem
            Case Printtype.EarthWeight

        End Select
    End Sub

    ''' <summary>
    ''' Builds its own QuaterValueX entry, then reuses it as QuaterValueY, so both directions are
    ''' printed for the floor.
    ''' </summary>
    Private Sub FusezuOutQuaterValue(ByVal kaino As Integer)
        Dim job As Printitemlist
        Dim over As Single
        job = MakePrintFusezuItem(Printtype.QuaterValueX, "")
        FusezuKaiAnsOut(kaino, job)
        job.printitem = Printtype.QuaterValueY
        over = FusezuKaiAnsOut(kaino, job)
    End Sub

    ''' <summary>
    ''' Same output, but on the caller's entry: calc is forced to Calc, and printitem is left as
    ''' QuaterValue afterward.
    ''' </summary>
    Private Sub FusezuOutQuaterValue(ByRef job As Printitemlist, ByVal kaino As Integer)
        Dim over As Single
        job.printitem = Printtype.QuaterValueX
        job.calc = Calcitem.Calc
        FusezuKaiAnsOut(kaino, job)
        job.printitem = Printtype.QuaterValueY
        over = FusezuKaiAnsOut(kaino, job)
        job.printitem = Printtype.QuaterValue
    End Sub

    ''' <summary>
    ''' The returned height comes from KaiFusezuHei for the total floor count.
    ''' </summary>
    Private Function FusezuTopPageHei(ByVal job As Printitemlist) As Single
        Dim hei As Single
        hei = FusezuHanreiHei(job)
        hei = KaiFusezuHei(g_totalkaisuu)
        FusezuTopPageHei = hei
    End Function

    ''' <summary>
    ''' QuaterValue goes straight to MulutiFusezu; Horizon prints the legend first. Any other type
    ''' prints nothing.
    ''' </summary>
    Friend Sub MultiJobPrint(ByRef calcitem As Printitemlist, ByVal prnitem() As Printitemlist)
        Select Case calcitem.printitem
            Case Printtype.QuaterValue
                MulutiFusezu(calcitem, prnitem)

            Case Printtype.Horizon
                Dim str As String
                str = g_appdata.g_clshorizoncalc.HorizonCalcHanrei()
                g_print.TAO_String(str, 5)
                g_print.taoCurrentYadd(5)
                MulutiFusezu(calcitem, prnitem)

        End Select

    End Sub

    ''' <summary>
    ''' Converts the pos2 corner of the floor's KaiMaxArea result into X and Y axis numbers through
    ''' JikuNoX and JikuNoY.
    ''' </summary>
    Private Sub KaiMaxJikuN(ByVal kaino As Integer, ByRef maxjikux As Integer, ByRef maxjikuy As Integer)
        Dim maxpos As TaoLine
        maxpos = KaiMaxArea(kaino)
        maxjikux = JikuNoX(maxpos.pos2.X)
        maxjikuy = JikuNoY(maxpos.pos2.Y)
    End Sub

    ''' <summary>
    ''' Plain heading entry: text output with no calculation and no indent.
    ''' </summary>
    Friend Function MakePrintTitle(ByVal title As String) As Printitemlist
        Dim job As Printitemlist
        job = New Printitemlist
        job.out = Outtype.text
        job.calc = Calcitem.Non
        job.title = title
        job.order = 0
        MakePrintTitle = job
    End Function

    ''' <summary>
    ''' Cuts s to the number of characters PrintableCharN allows across the full printable width at
    ''' the current font size.
    ''' </summary>
    Function WidthStringCut(ByVal s As String) As String

        Dim width As Single = g_print.tao_PrintableWidth
        Dim fsize As Single = g_print.tao_FontSize
        Dim printablechar As Integer = PrintableCharN(width, fsize)
        WidthStringCut = StringLenBCut(s, printablechar)
    End Function

    ''' <summary>
    ''' Same cut, but for a caller-given width instead of the printable width.
    ''' </summary>
    Function WidthStringCut(ByVal s As String, ByVal width As Single) As String

        Dim fsize As Single = g_print.tao_FontSize
        Dim printablechar As Integer = PrintableCharN(width, fsize)
        WidthStringCut = StringLenBCut(s, printablechar)
    End Function


End Module
