' Prints the earthquake section on required wall quantity and draws per-floor zone plans. The text
' builders format direction-wise wall-length and eccentricity results. ZEHLenOut prints a heading
' and legend, then the required-wall table; the table computes each floor's value, prints it and
' writes it back into g_appdata.g_clsrei46. QuaterHatchDraw runs in order: zone hatching, then
' floor and balcony members, then columns, then zone dimensions. QuaterZoneHatch passes the plain
' zone polygons on to QuaterZoneEwallOut and QuaterZoneEwallOut1 to draw the walls inside them.
' All output goes through g_print, whose tao_CurrentY carries the vertical position between calls;
' pen, font and dash settings are saved and restored around each drawing step.
Imports TAO_PRINT
Imports TAO_PRINT.TAOPrint
Imports zenteNix.taogrfx
Imports zenteNix.taovalue

Partial Module taowood4print

    ''' <summary>
    ''' Builds the result text for floor kaino from EwallLenAns and HensinrituAns. When m_powercalc
    ''' is set, it produces four cases. Each case combines an X and a Y block, and the sign pattern
    ''' in the case header matches which call gets the extra argument 1. Otherwise it produces a
    ''' single X/Y block followed by the case-1 HensinrituAns text.
    ''' </summary>
    Private Function EwallValueAns(ByVal kaino As Integer) As String
        'return string
        Dim str1, str2 As String
        Dim ret As String = ""
        ' Case n passes n to HensinrituAns. The third argument 1 goes to EwallLenAns exactly where
        ' the header shows ← for X or ↓ for Y, so the four cases cover every combination of the
        ' two reversals.
        If g_appdata.g_clscalc.m_powercalc Then
            ret = "CASE 1   [ X方向→　Y方向↑ ]" & vbCrLf & vbCrLf
            str1 = "X 方向" & vbCrLf
            str1 = str1 & g_appdata.g_clscalc.EwallLenAns(kaino, XYHoukou.XHoukou)
            ' In the four-case branch each block ends with Chr(1), where the single-case branch
            ' uses a blank line.
            str1 = str1 & vbCrLf & Chr(1)
            str2 = "Y 方向" & vbCrLf
            str2 = str2 & g_appdata.g_clscalc.EwallLenAns(kaino, XYHoukou.YHoukou)
            str2 = str2 & vbCrLf & Chr(1)
            ret = ret & str1 & str2
            str1 = g_appdata.g_clscalc.HensinrituAns(kaino, 1)
            ret = ret & str1 & Chr(1)
            ret = ret & "CASE 2   [ X方向→　Y方向↓ ]" & vbCrLf & vbCrLf
            str1 = "X 方向" & vbCrLf
            str1 = str1 & g_appdata.g_clscalc.EwallLenAns(kaino, XYHoukou.XHoukou)
            str1 = str1 & vbCrLf & Chr(1)
            str2 = "Y 方向" & vbCrLf
            ' The extra argument 1 sets this Y block apart from case 1; the X block of this case
            ' is the same call as in case 1.
            str2 = str2 & g_appdata.g_clscalc.EwallLenAns(kaino, XYHoukou.YHoukou, 1)
            str2 = str2 & vbCrLf & Chr(1)
            ret = ret & str1 & str2
            str1 = g_appdata.g_clscalc.HensinrituAns(kaino, 2)
            ret = ret & str1 & Chr(1)
            ret = ret & "CASE 3   [ X方向←　Y方向↑ ]" & vbCrLf & vbCrLf
            str1 = "X 方向" & vbCrLf
            str1 = str1 & g_appdata.g_clscalc.EwallLenAns(kaino, XYHoukou.XHoukou, 1)
            str1 = str1 & vbCrLf & Chr(1)
            str2 = "Y 方向" & vbCrLf
            str2 = str2 & g_appdata.g_clscalc.EwallLenAns(kaino, XYHoukou.YHoukou)
            str2 = str2 & vbCrLf & Chr(1)
            ret = ret & str1 & str2
            str1 = g_appdata.g_clscalc.HensinrituAns(kaino, 3)
            ret = ret & str1 & Chr(1)
            ret = ret & "CASE 4   [ X方向←　Y方向↓ ]" & vbCrLf & vbCrLf
            str1 = "X 方向" & vbCrLf
            str1 = str1 & g_appdata.g_clscalc.EwallLenAns(kaino, XYHoukou.XHoukou, 1)
            str1 = str1 & vbCrLf & Chr(1)
            str2 = "Y 方向" & vbCrLf
            str2 = str2 & g_appdata.g_clscalc.EwallLenAns(kaino, XYHoukou.YHoukou, 1)
            str2 = str2 & vbCrLf & Chr(1)
            ret = ret & str1 & str2
            str1 = g_appdata.g_clscalc.HensinrituAns(kaino, 4)
            ret = ret & str1 & Chr(1)
        Else
            ' Single-case layout: blocks are separated by plain blank lines and no case header is
            ' written.
            str1 = "X 方向" & vbCrLf
            str1 = str1 & g_appdata.g_clscalc.EwallLenAns(kaino, XYHoukou.XHoukou)
            str1 = str1 & vbCrLf & vbCrLf
            str2 = "Y 方向" & vbCrLf
            str2 = str2 & g_appdata.g_clscalc.EwallLenAns(kaino, XYHoukou.YHoukou)
            str2 = str2 & vbCrLf & vbCrLf
            ret = ret & str1 & str2
            str1 = g_appdata.g_clscalc.HensinrituAns(kaino, 1)
            ret = ret & str1 & vbCrLf
        End If
        Return ret
    End Function

    ''' <summary>
    ''' Starts a new page when fewer than 120 units remain below the current position, then lets the
    ''' seismic class print its own block and returns whatever that call returns.
    ''' </summary>
    Friend Function JisinPowerOut(title As String) As Single

        ' The same 120-unit reserve is used by ZEHLenOut, so a section heading is not left
        ' stranded at the bottom of a page.
        If g_print.tao_CurrentY + 120 > m_prnheight Then
            g_print.TAO_EndPage()
        End If
        Return g_appdata.g_clsjisin.JisinPowerPrint(title)

    End Function

    ''' <summary>
    ''' Prints the required-wall section: heading, formula legend, then the table. It returns the y
    ''' position 5 units below the table, which ZEHLenTable has also stored in tao_CurrentY.
    ''' </summary>
    Friend Function ZEHLenOut() As Single

        If g_print.tao_CurrentY + 120 > m_prnheight Then
            g_print.TAO_EndPage()
        End If
        Dim ypos As Single
        Dim str1 As String
        str1 = "必要壁量の算定"
        ypos = g_print.tao_CurrentY
        ' TAO_String returns the y just below the printed text, so each following block starts
        ' from it with a small gap (2, then 5).
        ypos = g_print.TAO_String(str1, 10, ypos)
        str1 = ZEHLenHanrei()
        ypos = g_print.TAO_String(str1, 10, ypos + 2)
        ypos = ZEHLenTable(ypos + 5)
        ypos += 5

        Return ypos

    End Function

    ''' <summary>
    ''' Draws the required-wall table starting at pos. It has one header row plus one row per floor,
    ''' and one extra PH row when g_phkaisuu is 1. Floors are listed from the top down. For each
    ''' floor it computes the required wall amount and stores it in g_clsrei46 by floor index. It
    ''' sets tao_CurrentY and returns the table bottom plus 5.
    ''' </summary>
    Private Function ZEHLenTable(ByVal pos As Single) As Single

        Dim jk As Integer = g_kaisuu

        ' jk counts table data rows; with a penthouse it is one larger than g_kaisuu, and the PH
        ' row uses the highest weight index.
        If g_phkaisuu = 1 Then
            jk += 1
        End If

        Dim pitch As Single = 8
        Dim ypos As Single

        ' If pos plus jk rows of 8 units would run past the printable height, the table moves to a
        ' new page at y = 2; otherwise it starts at pos unchanged.
        ypos = pos + jk * pitch

        If ypos > g_print.tao_PrintableHeight Then
            g_print.TAO_EndPage()
            ypos = 2
        Else
            ypos = pos
        End If

        ypos = g_print.TAO_String("必要壁量算定表", 10, ypos)
        ypos += 1

        ' Eight vertical boundaries give seven columns: floor, wi, Σwi, αi, Ai, floor area,
        ' required wall. Values are right-aligned 5 units left of a column's right boundary.
        Dim xcol() As Single = {10, 20, 40, 60, 90, 110, 140, 170}
        Dim xs As Single
        Dim ystart As Single = ypos
        Dim line1 As Single

        g_print.tao_PenWidth = 0.1!
        line1 = xcol(xcol.Length - 1)

        Dim i, k As Integer

        ' The loop draws jk+1 horizontal lines and the line after it draws one more, giving jk+2
        ' lines. That encloses the header plus jk data rows; ystart ends at the table bottom,
        ' which the vertical lines use.
        For i = 0 To jk
            g_print.TAO_Line(xcol(0), ystart, line1, ystart, -1, taoLineStyle.tao_solid)
            ystart += pitch
        Next

        g_print.TAO_Line(xcol(0), ystart, line1, ystart, -1, taoLineStyle.tao_solid)

        For i = 0 To xcol.Length - 1
            xs = xcol(i)
            g_print.TAO_Line(xs, ypos, xs, ystart, -1, taoLineStyle.tao_solid)
        Next

        ' Header labels are placed at column midpoints, half a row below the top line.
        xs = (xcol(0) + xcol(1)) / 2
        ypos += pitch / 2
        g_print.TAO_String("階", xs, ypos)

        xs = (xcol(1) + xcol(2)) / 2
        g_print.TAO_String("各階 wi(N)", xs, ypos)

        xs = (xcol(2) + xcol(3)) / 2
        g_print.TAO_String("階 Σwi(N)", xs, ypos)

        xs = (xcol(3) + xcol(4)) / 2
        g_print.TAO_String("αi(Σwi/1FΣWi)", xs, ypos)

        xs = (xcol(4) + xcol(5)) / 2
        g_print.TAO_String("Ai", xs, ypos)

        xs = (xcol(5) + xcol(6)) / 2
        g_print.TAO_String("床面積(㎡)", xs, ypos)

        xs = (xcol(6) + xcol(7)) / 2
        g_print.TAO_String("必要壁量(cm/㎡)", xs, ypos)

        ypos += pitch
        Dim ypos1 As Single = ypos


        Dim kai As Integer

        If g_phkaisuu = 1 Then
            xs = (xcol(0) + xcol(1)) / 2
            g_print.TAO_String("PH", xs, ypos1)
            ' Here jk still includes the PH row, so KaiWei(jk - 1) reads the weight at index
            ' g_kaisuu, one past the regular floors. The same value is printed as both wi and Σwi.
            kai = g_appdata.g_clsjisin.KaiWei(jk - 1)
            xs = xcol(2) - 5
            g_print.TAO_String(kai.ToString, xs, ypos1, StringAlignment.Far)
            xs = xcol(3) - 5
            g_print.TAO_String(kai.ToString, xs, ypos1, StringAlignment.Far)
            xs = xcol(6) - 5
            g_print.TAO_String("1.000", xs, ypos1, StringAlignment.Far)
            xs = xcol(6) + 15
            g_print.TAO_String(kai.ToString, xs, ypos1, StringAlignment.Far)
            ypos1 += pitch
            ' Drops the PH row from jk so the following loop runs over the regular floors only.
            jk -= 1
        End If

        ' The table needs the rei46 object for floor areas and as the store for results, so it is
        ' created here if no earlier step has done so.
        If g_appdata.g_clsrei46 Is Nothing Then
            g_appdata.g_clsrei46 = New clsrei46
        End If

        ' Floor areas are recalculated before KaiJisinArea is read in the loop below.
        g_appdata.g_clsrei46.YukaAreaCalc()
        Dim alfa, wi, a1, a2 As Single

        ' Rows run from the top floor (k = jk) down to floor 1, matching the top-down table
        ' layout; ypos1 advances one row per floor.
        For k = jk To 1 Step -1
            xs = (xcol(0) + xcol(1)) / 2
            g_print.TAO_String(k.ToString, xs, ypos1)
            xs = xcol(2) - 5
            kai = g_appdata.g_clsjisin.KaiWei(k - 1)
            g_print.TAO_String(kai.ToString, xs, ypos1, StringAlignment.Far)
            xs = xcol(3) - 5
            ' kai is overwritten with the cumulative weight Σwi, and that value, not the floor's
            ' own wi, feeds the formula below.
            kai = g_appdata.g_clsjisin.KaiTotalWei(k - 1)
            g_print.TAO_String(kai.ToString, xs, ypos1, StringAlignment.Far)
            xs = xcol(4) - 5
            alfa = g_appdata.g_clsjisin.KaiJisinAlfa(k - 1)
            g_print.TAO_String(alfa.ToString("0.000"), xs, ypos1, StringAlignment.Far)
            xs = xcol(5) - 5
            a1 = g_appdata.g_clsjisin.KaiJisinAi(k - 1)
            g_print.TAO_String(a1.ToString("0.000"), xs, ypos1, StringAlignment.Far)
            xs = xcol(6) - 5
            ' Floor area is read with the 1-based floor number k, while the seismic-class arrays
            ' and the result store use index k - 1.
            a2 = g_appdata.g_clsrei46.KaiJisinArea(k)
            g_print.TAO_String(a2.ToString("0.000"), xs, ypos1, StringAlignment.Far)
            xs = (xcol(6) + xcol(7)) / 2
            ' 19.6 is Qo = 1960 divided by 100, so the result is 100 times Ai·0.2·Σwi/(1960·Afi).
            ' Example: Ai = 1.0, Σwi = 98000, Afi = 50 gives 0.2·98000/980 = 20.0, printed as
            ' "20.0". A zero floor area would yield an infinite or NaN value rather than an
            ' exception, because Single arithmetic is used.
            wi = a1 * 0.2! * kai / (19.6! * a2)
            ' Stores the computed value through rei46's default indexer at the 0-based floor
            ' index, so later steps can read it back.
            g_appdata.g_clsrei46(k - 1) = wi
            g_print.TAO_String(wi.ToString("0.0"), xs, ypos1, StringAlignment.Far)
            ypos1 += pitch
        Next

        ' tao_CurrentY is set to 5 below the grid bottom, and that value is returned to ZEHLenOut.
        ystart += 5
        g_print.tao_CurrentY = ystart

        Return ystart

    End Function

    ''' <summary>
    ''' Returns the three-line legend of the formula and its symbols, each line ending in a line
    ''' break, for printing above the table.
    ''' </summary>
    Private Function ZEHLenHanrei() As String

        Dim qt As Single = g_appdata.g_earthhei
        Dim Qt20 As Single = 0.03! * qt
        Dim ret As String

        ret = "告示447号第3のLw式により算定する" & vbCrLf
        ret = ret & "床面積当たりの必要壁量(cm / ㎡) = (Ai * Co * Z * Rt * Σwi)/(Qo * Afi)" & vbCrLf
        ret = ret & "Qo : 1960 N/㎡　　Afi : 階の床面積　㎡" & vbCrLf
        Return ret

    End Function

    ''' <summary>
    ''' Prints the detailed horizontal-diaphragm results at 8 pt for k from g_totalkaisuu down to 1,
    ''' X direction then Y direction. Each block is followed by a 5-unit gap, and the previous font
    ''' size is restored afterwards.
    ''' </summary>
    Private Sub YukaGouseiDetailAnsOut()

        FontSizePush(8.0!)
        Dim str1, str2 As String
        Dim ypos As Single = g_print.tao_CurrentY
        Dim k As Integer

        For k = g_totalkaisuu To 1 Step -1
            ' Loop index k is labelled as floor k + 1, while DetailKaiAns receives k itself.
            str1 = (k + 1).ToString & "階　X方向" & vbCrLf & vbCrLf
            str2 = g_appdata.g_clshorizoncalc.DetailKaiAns(k, XYHoukou.XHoukou)
            ypos = g_print.TAO_String(str1 & str2, 5)
            g_print.taoCurrentYadd(5)
            str1 = (k + 1).ToString & "階　Y方向" & vbCrLf & vbCrLf
            str2 = g_appdata.g_clshorizoncalc.DetailKaiAns(k, XYHoukou.YHoukou)
            ypos = g_print.TAO_String(str1 & str2, 5)
            g_print.taoCurrentYadd(5)

        Next k

        FontSizePop()

    End Sub

    ''' <summary>
    ''' Draws one floor's zone plan. Printjob.jobtype selects X zones (top/bottom) or Y zones
    ''' (left/right). The plan is layered in order: hatched zones and walls first, then floor and
    ''' balcony members, then columns, and finally dimension lines. The y below the dimensions is
    ''' returned and also stored in tao_CurrentY.
    ''' </summary>
    Private Function QuaterHatchDraw(job As Printitemlist, ByVal kaino As Integer,
                                     ByVal disx As Single, ByVal disy As Single) As Single
        Dim tj As Printjob = PrinttypeJob(job.printitem)

        QuaterZoneHatch(kaino, tj.jobtype, disx, disy)

        JisinHorizonOut(kaino, TaoMember.EYUKA, disx, disy)

        JisinHorizonOut(kaino, TaoMember.EBALC, disx, disy)

        ' On floor 1 the balconies of floor 2 are drawn over this plan as well.
        If kaino = 1 Then
            JisinHorizonOut(kaino + 1, TaoMember.EBALC, disx, disy)
        End If

        ColumnDraw(kaino, False, disx, disy)

        Dim ypos As Single = KaiZoneDimension(kaino, tj.jobtype, disx, disy)

        g_print.tao_CurrentY = ypos

        Return ypos

    End Function

    ''' <summary>
    ''' Fills the zone polygons of floor kaino with hatch patterns, each clipped to m_cliparea.
    ''' Plain zones use backward diagonals, overhang zones a 25% dot pattern with dashed outlines,
    ''' and balcony zones (when g_balcquater = 1) forward diagonals. Then it draws the qualifying
    ''' walls for the plain zones.
    ''' </summary>
    Private Sub QuaterZoneHatch(ByVal kaino As Integer, job As Printtype, ByVal disx As Single,
                                ByVal disy As Single)
        Dim ar1 As ArrayList
        Dim ar2 As ArrayList

        Dim cliparr() As PointF = Point2Poly(m_cliparea.pos1, m_cliparea.pos2)

        Dim boverhangarr As New ArrayList
        ' Only QuaterValueX selects the top/bottom zones; every other job type falls to the
        ' left/right zones.
        If job = Printtype.QuaterValueX Then
            ar1 = g_appdata.g_clsrei46.QuaterXYZonePoly(kaino, clsrei46.quaterzone.xtop)
            ar2 = g_appdata.g_clsrei46.QuaterXYZonePoly(kaino, clsrei46.quaterzone.xbottom)
        Else
            ar1 = g_appdata.g_clsrei46.QuaterXYZonePoly(kaino, clsrei46.quaterzone.yleft)
            ar2 = g_appdata.g_clsrei46.QuaterXYZonePoly(kaino, clsrei46.quaterzone.yright)
        End If

        ' ArrayPosHatch fills with the current hatch brush, so the brush must be set before each
        ' group of fills.
        g_print.taoHatchBrush(Drawing2D.HatchStyle.BackwardDiagonal, Color.Black, Color.Transparent)
        ArrayPosHatch(cliparr, ar1, disx, disy)
        ArrayPosHatch(cliparr, ar2, disx, disy)

        ' Overhang outlines are drawn only when the overhang list is non-empty.
        If g_appdata.g_clsrei46.KaiOverHangTrue(kaino) Then
            Dim ar3, ar4 As ArrayList
            g_print.taoHatchBrush(Drawing2D.HatchStyle.Percent25, Color.Black, Color.Transparent)
            If job = Printtype.QuaterValueX Then
                ar3 = g_appdata.g_clsrei46.QuaterXYZoneOverHangPoly(kaino, clsrei46.quaterzone.xtop)
                ar4 = g_appdata.g_clsrei46.QuaterXYZoneOverHangPoly(kaino, clsrei46.quaterzone.xbottom)
            Else
                ar3 = g_appdata.g_clsrei46.QuaterXYZoneOverHangPoly(kaino, clsrei46.quaterzone.yleft)
                ar4 = g_appdata.g_clsrei46.QuaterXYZoneOverHangPoly(kaino, clsrei46.quaterzone.yright)
            End If
            ArrayPosHatch(cliparr, ar3, disx, disy)
            ArrayPosHatch(cliparr, ar4, disx, disy)
            Dim arover As ArrayList = g_appdata.g_clsrei46.KaiOverHangArr(kaino)
            If arover.Count > 0 Then
                OverHangPolyDraw(arover, disx, disy)
            End If

        End If

        If g_appdata.g_balcquater = 1 Then
            Dim ar5, ar6 As ArrayList

            If job = Printtype.QuaterValueX Then
                ar5 = g_appdata.g_clsrei46.QuaterXYZoneBalcPoly(kaino, clsrei46.quaterzone.xtop)
                ar6 = g_appdata.g_clsrei46.QuaterXYZoneBalcPoly(kaino, clsrei46.quaterzone.xbottom)
            Else
                ar5 = g_appdata.g_clsrei46.QuaterXYZoneBalcPoly(kaino, clsrei46.quaterzone.yleft)
                ar6 = g_appdata.g_clsrei46.QuaterXYZoneBalcPoly(kaino, clsrei46.quaterzone.yright)
            End If

            g_print.taoHatchBrush(Drawing2D.HatchStyle.ForwardDiagonal, Color.Black, Color.Transparent)
            ArrayPosHatch(cliparr, ar5, disx, disy)
            ArrayPosHatch(cliparr, ar6, disx, disy)

        End If

        ' Walls are tested only against the plain zone polygons ar1 and ar2; overhang and balcony
        ' zones get no walls.
        QuaterZoneEwallOut(kaino, job, ar1, ar2, disx, disy)

    End Sub

    ''' <summary>
    ''' Draws the walls lying in each zone rectangle of ar1 and ar2 for floor kaino, with 0.3 pen,
    ''' solid line and 7 pt font. The previous settings are restored afterwards.
    ''' </summary>
    Private Sub QuaterZoneEwallOut(ByVal kaino As Integer, job As Printtype, ByVal ar1 As ArrayList,
                                   ByVal ar2 As ArrayList, ByVal disx As Single, ByVal disy As Single)

        Dim mab As TaoLine = g_appdata.g_clsrei46.QuaterZoneKaiMaxSize(kaino)
        Dim mapos As PointF = mab.pos1
        Dim mbpos As PointF = mab.pos2
        Dim clippos1, clippos2 As PointF

        Dim arkaioutline As ArrayList = MakeKaiOutLine(kaino)
        Dim kaioutline() As PointF = ArrayList2PointF(arkaioutline(0))

        Dim cliparea As Boolean = LineCliping(m_cliparea.pos1, m_cliparea.pos2, mapos, mbpos,
                                              clippos1, clippos2)
        Dim ewall(,) As TaoLoadMember
        ewall = LoadMemberData(TaoMember.EWALL)
        ' g_ewall rows are 0-based floor indexes, so floor kaino is read at kaino - 1.
        Dim jk As Integer = kaino - 1

        ' Pen width and font are pushed on stacks and popped at the end; the dash style is saved
        ' in a local and restored explicitly.
        PenWidthPush(0.3!)
        Dim ocurrentdashstyle As Drawing2D.DashStyle = g_print.tao_LineStyle

        g_print.tao_LineStyle = Drawing2D.DashStyle.Solid

        FontSizePush(7.0!)

        Dim pos1, pos2 As PointF
        Dim ehoukou As Integer

        ' ehoukou is the wall direction code kept by QuaterZoneEwallOut1: 2 for X zones, 1 for Y
        ' zones.
        If job = Printtype.QuaterValueX Then
            ehoukou = 2
        Else
            ehoukou = 1
        End If

        Dim pos() As PointF
        Dim i As Integer

        For i = 0 To ar1.Count - 1
            pos = ArrayList2PointF(ar1(i))
            ' Points 0 and 2 of each zone polygon are used as its low and high corners; the test
            ' rectangle is built from them alone.
            pos1 = pos(0)
            pos2 = pos(2)
            ' The rectangle is widened by 0.5 on three sides and by only 0.1 on one side: low Y
            ' for ar1 in X, high X for ar1 in Y. This keeps walls on the boundary inside the test
            ' area.
            If ehoukou = 2 Then
                pos1.X = pos1.X - 0.5!
                pos1.Y = pos1.Y - 0.1!
                pos2.X = pos2.X + 0.5!
                pos2.Y = pos2.Y + 0.5!
            Else
                pos1.X = pos1.X - 0.5!
                pos1.Y = pos1.Y - 0.5!
                pos2.X = pos2.X + 0.1!
                pos2.Y = pos2.Y + 0.5!
            End If

            QuaterZoneEwallOut1(jk, pos1, pos2, ehoukou, kaioutline, disx, disy)

        Next

        For i = 0 To ar2.Count - 1
            pos = ArrayList2PointF(ar2(i))
            pos1 = pos(0)
            pos2 = pos(2)
            ' For ar2 the narrow 0.1 margin is on the opposite side from ar1: high Y in X, low X
            ' in Y.
            If ehoukou = 2 Then
                pos1.X = pos1.X - 0.5!
                pos1.Y = pos1.Y - 0.5!
                pos2.X = pos2.X + 0.5!
                pos2.Y = pos2.Y + 0.1!
            Else
                pos1.X = pos1.X - 0.1!
                pos1.Y = pos1.Y - 0.5!
                pos2.X = pos2.X + 0.5!
                pos2.Y = pos2.Y + 0.5!
            End If

            QuaterZoneEwallOut1(jk, pos1, pos2, ehoukou, kaioutline, disx, disy)

        Next
        PenWidthPop()

        g_print.tao_LineStyle = ocurrentdashstyle

        FontSizePop()

    End Sub

    ''' <summary>
    ''' Draws each wall of floor kaiindex whose direction code equals eh or exceeds 2 and for which
    ''' AreaPoint returns 0 at both endpoints against cp1/cp2. Every other wall is skipped.
    ''' </summary>
    Private Sub QuaterZoneEwallOut1(ByVal kaiindex As Integer, ByVal cp1 As PointF,
                                    cp2 As PointF, eh As Integer, ByVal poly() As PointF,
                                    ByVal disx As Single, ByVal disy As Single)
        '必要壁量
        'cp1,cp2:削除対象となる矩形
        Dim pos1, pos2 As PointF
        Dim eup, edown As Integer
        Dim ename As String
        Dim shonaname(-1) As PointF
        Dim shonawidth As Single = 1.5!
        Dim eweihh As Integer
        Dim hantei As Integer
        Dim fkaku As Boolean

        ' fkaku is passed to EwallOneDraw and is true only when g_calcpewall is exactly 1.
        fkaku = g_appdata.g_calcpewall = 1

        For i As Integer = 0 To g_ewall.GetLength(1) - 1

            ' An entry whose Pos1.X is 0 ends the floor's wall list; every later entry is ignored.
            If g_ewall(kaiindex, i).Pos1.X = 0! Then
                Exit Sub
            End If

            pos1 = g_ewall(kaiindex, i).Pos1
            pos2 = g_ewall(kaiindex, i).Pos2
            hantei = Houkou(pos1, pos2)
            ' Setting eup to 1 for other directions makes the check below fail, so those walls are
            ' skipped without calling AreaPoint.
            If hantei = eh OrElse hantei > 2 Then
                eup = AreaPoint(cp1, cp2, pos1, True)  'eh方向しか選択されていない
            Else
                eup = 1
            End If
            If eup = 0 Then
                'eh方向が選択されている
                eup = AreaPoint(cp1, cp2, pos2, True)
                ' The second endpoint is tested only after the first returned 0, so both must
                ' pass.
                If eup = 0 Then
                    '削除区間に入っていない
                    ename = g_appdata.g_clsewall.Name(CInt(g_ewall(kaiindex, i).A)) '壁種類
                    eweihh = CInt(g_ewall(kaiindex, i).B)
                    ' LineNews compares the wall with the floor outline polygon, and its result
                    ' goes to EwallOneDraw as edown.
                    edown = LineNews(pos1, pos2, poly)
                    EwallOneDraw(pos1, pos2, ename, eweihh, shonawidth, edown, fkaku, disx, disy)
                End If
            End If

        Next

    End Sub

    ''' <summary>
    ''' Clips each polygon in ar1 against the clip polygon. Each piece that PolygonIntersect returns
    ''' in ar is converted to drawing coordinates and filled with the current hatch brush. A polygon
    ''' with no pieces draws nothing.
    ''' </summary>
    Private Sub ArrayPosHatch(clip() As PointF, ByVal ar1 As ArrayList, ByVal disx As Single,
                                  ByVal disy As Single)

        Dim jar() As PointF     '図形座標
        Dim ar As New ArrayList

        For i As Integer = 0 To ar1.Count - 1

            Dim arr As ArrayList = ar1(i)
            jar = ArrayList2PointF(arr)
            ' Pieces are collected in ar, which is created once and reused for every polygon in
            ' ar1.
            Dim k As Integer = PolygonIntersect(clip, jar, ar)

            For j As Integer = 0 To ar.Count - 1
                arr = ar(j)
                jar = ArrayList2PointF(arr)
                ' Model coordinates are moved and scaled to drawing coordinates only after
                ' clipping, because the clip polygon is in model space.
                DrawOrignScaleChange(jar, disx, disy)
                g_print.TAO_PolygonFill(jar, taoBrushMode.HatchBrush,
                                        Drawing2D.FillMode.Winding, Drawing2D.LineJoin.Miter)
            Next
        Next

    End Sub

    ''' <summary>
    ''' Outlines each overhang polygon with a 0.3 dashed pen, then restores the previous dash style
    ''' and pen width.
    ''' </summary>
    Private Sub OverHangPolyDraw(ByVal ar1 As ArrayList, ByVal disx As Single, ByVal disy As Single)
        Dim kaku() As PointF
        Dim i As Integer
        PenWidthPush(0.3!)
        Dim ocurrentdashstyle As Drawing2D.DashStyle = g_print.tao_LineStyle

        g_print.tao_LineStyle = Drawing2D.DashStyle.Dash

        For i = 0 To ar1.Count - 1

            kaku = ArrayList2PointF(ar1, i)
            DrawOrignScaleChange(kaku, disx, disy)
            g_print.TAO_Polygon(kaku)

        Next

        g_print.tao_LineStyle = ocurrentdashstyle
        PenWidthPop()

    End Sub

    ''' <summary>
    ''' Draws the zone dimension line beside an X plan (right edge) or below a Y plan (under the
    ''' axis line). It shows the total extent and, at each end lying inside the clip area, a
    ''' quarter-extent mark. Values are multiplied by 1000 for the labels. It sets tao_CurrentY just
    ''' below the drawing and returns it.
    ''' </summary>
    Private Function KaiZoneDimension(ByVal kaino As Integer, ByVal job As Printtype,
                                      ByVal disx As Single, ByVal disy As Single) As Single
        'X,Y方向ゾーン寸法描画

        PenWidthPush(0.1!)
        Dim ocurrentdashstyle As Drawing2D.DashStyle
        ocurrentdashstyle = g_print.tao_LineStyle

        g_print.tao_LineStyle = Drawing2D.DashStyle.Solid

        Dim qkmax As TaoLine = g_appdata.g_clsrei46.QuaterZoneKaiMaxSize(kaino)
        Dim qmpos1 As PointF = qkmax.pos1
        Dim qmpos2 As PointF = qkmax.pos2

        FontSizePush(7.0!)

        Dim pos1, pos2 As PointF
        Dim seikaku As Integer = 0

        ' seikaku is a bit set: 1 when the low end lies outside m_cliparea, 2 when the high end
        ' does, 3 when both do. Y coordinates are checked for X jobs and X coordinates for Y jobs.
        Select Case job
            Case Printtype.QuaterValueX
                If qmpos1.Y < m_cliparea.pos1.Y Then
                    'qmpos1 is Outside Clippingarea
                    seikaku += 1
                End If
                If m_cliparea.pos2.Y < qmpos2.Y Then
                    'qmpos2 is Outside Clippingarea
                    seikaku += 2
                End If
            Case Printtype.QuaterValueY
                If qmpos1.X < m_cliparea.pos1.X Then
                    'qmpos1 is Outside Clippingarea
                    seikaku += 1
                End If
                If m_cliparea.pos2.X < qmpos2.X Then
                    'qmpos2 is Outside Clippingarea
                    seikaku += 2
                End If
        End Select

        pos1 = qmpos1
        pos2 = qmpos2

        ' When either end is outside, the line is clipped to the clip area; otherwise the full
        ' extent is used.
        If seikaku <> 0 Then
            LineCliping(m_cliparea.pos1, m_cliparea.pos2, qmpos1, qmpos2, pos1, pos2)
        End If

        ' Clipping is done in model space; after this pos1/pos2 are drawing coordinates, while
        ' kaiyuka below still uses the unclipped model extent.
        DrawOrignScaleChange(pos1, pos2, disx, disy)

        Dim kaiyuka, kaiorg As Single
        Dim sagiy, sagix As Single

        Select Case job
            Case Printtype.QuaterValueX
                Dim toppos1, toppos2 As PointF
                kaiyuka = qmpos2.Y - qmpos1.Y
                ' The quarter length is the full unclipped extent divided by 4. Example: an extent
                ' of 9.1 gives 2.275, labelled "9,100" and "2,275".
                kaiorg = kaiyuka / 4
                qmpos1.Y = pos1.Y
                ' A clipped end is extended by 10 drawing units, -10 at the low end and +10 at the
                ' high end, so the line runs past the cut.
                If seikaku = 1 OrElse seikaku = 3 Then
                    sagiy = -10
                End If
                qmpos2.Y = pos2.Y
                If seikaku = 2 OrElse seikaku = 3 Then
                    sagix = 10
                End If
                ' The vertical X-zone dimension line is placed 5 units inside the printable width.
                qmpos1.X = g_print.tao_PrintableWidth - 5
                qmpos2.X = qmpos1.X
                g_print.TAO_Line(qmpos1.X, qmpos1.Y + sagiy, qmpos2.X, qmpos2.Y + sagix, -1, taoLineStyle.tao_solid)
                'zones dimension out
                g_print.TAO_String((kaiyuka * 1000).ToString("#,##0"), qmpos1, qmpos2, False, StringAlignment.Far)
                ' Quarter marks appear only at an end that was not clipped. With seikaku = 1 only
                ' the high end gets them; with seikaku = 3 neither end does.
                If seikaku = 0 OrElse seikaku = 2 Then
                    g_print.TAO_Line(qmpos1.X - 20, qmpos1.Y, qmpos1.X, qmpos1.Y, -1, taoLineStyle.tao_solid)
                    ' The quarter length is in model units and is multiplied by taoload.m_scale to
                    ' place the mark on the drawing.
                    g_print.TAO_Line(qmpos1.X - 20, qmpos1.Y - kaiorg * taoload.m_scale, qmpos1.X - 7, qmpos1.Y - kaiorg * taoload.m_scale, -1, taoLineStyle.tao_solid)
                    g_print.TAO_Line(qmpos1.X - 7, qmpos1.Y, qmpos1.X - 7, qmpos1.Y - kaiorg * taoload.m_scale, -1, taoLineStyle.tao_solid)
                    toppos1 = qmpos1
                    toppos1.X = toppos1.X - 7
                    toppos2 = qmpos1
                    toppos2.X = toppos2.X - 7
                    toppos2.Y = toppos2.Y - kaiorg * taoload.m_scale
                    g_print.TAO_String((kaiorg * 1000).ToString("#,##0"), toppos1, toppos2, False, StringAlignment.Far)
                End If
                If seikaku = 0 OrElse seikaku = 1 Then
                    g_print.TAO_Line(qmpos2.X - 20, qmpos2.Y, qmpos2.X, qmpos2.Y, -1, taoLineStyle.tao_solid)
                    g_print.TAO_Line(qmpos2.X - 20, qmpos2.Y + kaiorg * taoload.m_scale, qmpos2.X - 7, qmpos2.Y + kaiorg * taoload.m_scale, -1, taoLineStyle.tao_solid)
                    g_print.TAO_Line(qmpos1.X - 7, qmpos2.Y + kaiorg * taoload.m_scale, qmpos1.X - 7, qmpos2.Y, -1, taoLineStyle.tao_solid)
                    toppos1 = qmpos2
                    toppos1.X = toppos1.X - 7
                    toppos1.Y = toppos1.Y + kaiorg * taoload.m_scale
                    toppos2 = qmpos2
                    toppos2.X = toppos2.X - 7
                    g_print.TAO_String((kaiorg * 1000).ToString("#,##0"), toppos1, toppos2, False, StringAlignment.Far)
                End If
                ' Even though the X-zone line sits at the page side, the next output starts 5
                ' below m_axisposy.
                g_print.tao_CurrentY = m_axisposy + 5
            Case Printtype.QuaterValueY
                Dim toppos1, toppos2 As PointF
                kaiyuka = qmpos2.X - qmpos1.X
                kaiorg = kaiyuka / 4
                qmpos1.X = pos1.X
                If seikaku = 1 OrElse seikaku = 3 Then
                    sagiy = -10
                End If
                qmpos2.X = pos2.X
                If seikaku = 2 OrElse seikaku = 3 Then
                    sagix = 10
                End If
                ' The Y-zone dimension line is drawn 20 below m_axisposy, with extension lines
                ' reaching up 20 units to the axis level.
                qmpos1.Y = m_axisposy + 20
                qmpos2.Y = qmpos1.Y
                g_print.TAO_Line(qmpos1.X + sagiy, qmpos1.Y, qmpos2.X + sagix, qmpos2.Y, -1, taoLineStyle.tao_solid)
                'zones dimension out
                g_print.TAO_String((kaiyuka * 1000).ToString("#,##0"), qmpos1, qmpos2, False, StringAlignment.Far)
                If seikaku = 0 OrElse seikaku = 2 Then
                    g_print.TAO_Line(qmpos1.X, qmpos1.Y, qmpos1.X, qmpos1.Y - 20, -1, taoLineStyle.tao_solid)
                    g_print.TAO_Line(qmpos1.X + kaiorg * taoload.m_scale, qmpos1.Y - 7, qmpos1.X + kaiorg * taoload.m_scale, qmpos1.Y - 20, -1, taoLineStyle.tao_solid)
                    g_print.TAO_Line(qmpos1.X, qmpos1.Y - 7, qmpos1.X + kaiorg * taoload.m_scale, qmpos1.Y - 7, -1, taoLineStyle.tao_solid)
                    toppos1 = qmpos1
                    toppos1.Y = toppos1.Y - 7
                    toppos2 = qmpos1
                    toppos2.Y = toppos2.Y - 7
                    toppos2.X = toppos2.X + kaiorg * taoload.m_scale
                    g_print.TAO_String((kaiorg * 1000).ToString("#,##0"), toppos1, toppos2, False, StringAlignment.Far)
                End If
                If seikaku = 0 OrElse seikaku = 1 Then
                    g_print.TAO_Line(qmpos2.X, qmpos2.Y, qmpos2.X, qmpos2.Y - 20, -1, taoLineStyle.tao_solid)
                    g_print.TAO_Line(qmpos2.X - kaiorg * taoload.m_scale, qmpos2.Y - 7, qmpos2.X - kaiorg * taoload.m_scale, qmpos2.Y - 20, -1, taoLineStyle.tao_solid)
                    g_print.TAO_Line(qmpos2.X - kaiorg * taoload.m_scale, qmpos2.Y - 7, qmpos2.X, qmpos2.Y - 7, -1, taoLineStyle.tao_solid)
                    toppos1 = qmpos2
                    toppos1.X = toppos1.X - kaiorg * taoload.m_scale
                    toppos1.Y = toppos1.Y - 7
                    toppos2 = qmpos2
                    toppos2.Y = toppos2.Y - 7
                    g_print.TAO_String((kaiorg * 1000).ToString("#,##0"), toppos1, toppos2, False, StringAlignment.Far)
                End If
                ' The next output starts just below the Y-zone dimension line, at m_axisposy + 25.
                g_print.tao_CurrentY = m_axisposy + 25
        End Select

        FontSizePop()
        g_print.tao_LineStyle = ocurrentdashstyle
        PenWidthPop()

        ' The font, dash style and pen are restored before returning the y position set in the
        ' chosen branch.
        Return g_print.tao_CurrentY

    End Function

End Module
