' Designs ground beams (布基礎) and prints their working. FgVtCalc turns end, mid-span and short-term
' moments and shears into required bar areas and bar picks, using GerdMomentCalc and GerdShearCalc
' for the printable steps. For each record in m_nunodata, FgHorizonCalc stores the run direction,
' column positions, pull-out forces Td, end reactions, shears and moments for both load
' directions. ShortStressData then combines these with long-term soil-reaction stresses built from
' the fe that ColmNListdata derives. The table routines draw rules and text through g_print at
' fixed x edges and return or advance the current Y. KisoCalcInit fills global weights and totals
' and then builds the nuno and beta data.
Option Compare Text
Option Strict Off
Option Explicit On

Imports zenteNix
Imports taowood4
Imports TAO_PRINT

Imports taowood4def
Imports taowood4subs

Partial Public Class clskiso
    Implements System.IDisposable

    '入力データ--------------------------------------------------------

#Region "基礎計算"

    '布基礎計算---------------------------------------------------
    Friend Function FgVtCalc(ByVal val() As Single, ByRef barname() As String) As String

        Dim ans As String = ""
        ' Every length input is divided by 10 to match the cm values shown in the working. m_dt1
        ' serves the mid-span and non-positive short-term cases, and m_dt2 serves the end and
        ' positive cases.
        Dim dt1 As Single = m_dt1 / 10
        Dim dt2 As Single = m_dt2 / 10

        ' val(0) is used only as the breadth gb in the shear checks. val(1) is the depth for the
        ' end moment, both short-term moments and the shears. val(2) is the depth only for the
        ' long-term mid-span moment.
        Dim girder As Single = val(0) / 10
        Dim width As Single = val(1) / 10
        Dim span As Single = val(2) / 10

        Dim xlist As New Collections.ArrayList      ' 長期
        Dim ylist As New Collections.ArrayList      ' 短期

        Dim barindex As Integer
        Dim mointot As Integer
        Dim momint As Integer

        ' val(3)*100 is the M printed in kN・cm. ft is the long-term allowable for entry g_barindex
        ' - 1, used as a zero-based index.
        Dim m0 As Single = val(3) * 100
        Dim ft As Single = BarAllowFt(g_barindex - 1, StressTime.longtime) / 10
        ans += GerdMomentCalc(m0, width, dt2, ft, "長期端部曲げモーメント", barindex) + vbCrLf

        ' mointot keeps the largest bar index found on the end side and momint on the mid-span
        ' side. A -1 (no m_fgbar entry large enough) loses to any found index in the comparisons
        ' below.
        xlist.Add(barindex)
        mointot = barindex

        m0 = val(4) * 100
        ans += GerdMomentCalc(m0, span, dt1, ft, "長期中央曲げモーメント", barindex) + vbCrLf
        ylist.Add(barindex)
        momint = barindex

        ' Short-term moment checks use the snow allowable when g_appdata.g_snowzone is 1,
        ' otherwise the plain short-term one. The shear checks further down do not look at the
        ' snow zone.
        If g_appdata.g_snowzone = 1 Then
            ft = BarAllowFt(g_barindex - 1, StressTime.shortsnow) / 10
        Else
            ft = BarAllowFt(g_barindex - 1, StressTime.shorttime) / 10
        End If
        m0 = val(5) * 100
        ' The sign picks the side. A positive moment uses cover dt2 and joins the end-side
        ' maximum; a zero or negative one is negated, uses dt1 and joins the mid-span maximum. The
        ' depth stays width in both branches. E.g. val(5) = -12 gives m0 = -1200, checked as 1200
        ' kN・cm.
        If m0 > 0 Then
            ans += GerdMomentCalc(m0, width, dt2, ft, "短期正方向曲げモーメント", barindex) + vbCrLf
            xlist.Add(barindex)
            If barindex > mointot Then mointot = barindex
        Else
            ans += GerdMomentCalc(-m0, width, dt1, ft, "短期正方向曲げモーメント", barindex) + vbCrLf
            ylist.Add(barindex)
            If barindex > momint Then momint = barindex
        End If

        ' The reverse-direction short-term moment follows the same sign rule as the forward one.
        m0 = val(6) * 100
        If m0 > 0 Then
            ans += GerdMomentCalc(m0, width, dt2, ft, "短期逆方向曲げモーメント", barindex) + vbCrLf
            xlist.Add(barindex)
            If barindex > mointot Then mointot = barindex
        Else
            ans += GerdMomentCalc(-m0, width, dt1, ft, "短期逆方向曲げモーメント", barindex) + vbCrLf
            ylist.Add(barindex)
            If barindex > momint Then momint = barindex
        End If

        xlist.Reverse()
        xlist.Sort()
        ylist.Reverse()
        ylist.Sort()

        ' GerdBarString returns an empty string for -1, so a side where no bar was large enough
        ' reports a blank bar name.
        Dim amo As String = GerdBarString(momint)
        Dim amt As String = GerdBarString(mointot)

        ' ここからせん断
        Dim flist As New Collections.ArrayList

        ' Shear is scaled by 1000 and the concrete allowable by 100, giving the Q in N and fs in
        ' N/cm^2 that are printed. g_concretindex - 1 is used as a zero-based index.
        m0 = val(7) * 1000
        Dim fs As Single
        Dim barshear As String
        Dim concreind As Integer = g_concretindex - 1
        fs = ConAllowFs(concreind, StressTime.longtime) * 100
        ' width is passed as the depth gd and girder as the breadth gb. The m_shearbar(0) name is
        ' printed only when barindex comes back 0.
        ans += GerdShearCalc(m0, width, girder, dt2, fs, "長期せん断力", barindex)
        barshear = If(barindex >= 0, m_shearbar(barindex).Name, "")
        ans += "　" & barshear & vbCrLf & vbCrLf
        flist.Add(barindex)

        m0 = val(8) * 1000
        ' The short-term shear uses the same depth, breadth and cover as the long-term one; only
        ' fs changes.
        fs = ConAllowFs(concreind, StressTime.shorttime) * 100
        ans += GerdShearCalc(m0, width, girder, dt2, fs, "短期せん断力", barindex)
        barshear = If(barindex >= 0, m_shearbar(barindex).Name, "")
        ans += "　" & barshear & vbCrLf
        flist.Add(barindex)
        ' After sorting, Item(0) is the smaller of the two results. The shear bar m_shearbar(0) is
        ' therefore reported only when both checks pass, and one failure leaves barname(2) empty.
        flist.Reverse()
        flist.Sort()

        barindex = CInt(flist.Item(0))
        If barindex >= 0 Then
            barshear = m_shearbar(barindex).Name
        Else
            barshear = ""
        End If

        ' The caller's array is replaced with three entries: mid-span side bar, end side bar,
        ' shear bar.
        ReDim barname(2)
        barname(0) = amo
        barname(1) = amt
        barname(2) = barshear

        Return ans

    End Function

    Private Function GerdMomentCalc(ByVal mo As Single, ByVal md As Single, ByVal dt As Single, ByVal ft As Single, ByVal stressname As String, ByRef barindex As Integer) As String
        ' Required tension bar area is at = M / (j * ft), with d = md - dt and j = 7d/8. E.g. md =
        ' 60, dt = 7 gives d = 53 and j = 46.375; with M = 2000 and ft = 20, at = 2000 / 927.5 =
        ' 2.16 cm^2. barindex gets the first m_fgbar entry GerdBarIndex accepts for that area.
        Dim ans As String

        ans = stressname & " M = " & mo.ToString("0.00") & " kN・cm" & vbCrLf
        Dim da As Single = md - dt
        Dim daa As Single = da * 7 / 8
        ans += "　　d = " & md.ToString & " - " & dt.ToString & " = " & da.ToString & " cm"
        ans += "　　j = (" & da.ToString & " * 7 / 8 = " & daa.ToString("0.00") & " cm" & vbCrLf
        ' A zero j or ft makes this Single division yield Infinity or NaN rather than throw.
        Dim atreq As Single = mo / (daa * ft)
        ans += "　　at = " & mo.ToString("0.00") & " / ("
        ans += daa.ToString("0.00") & " * " & ft.ToString("0.00") & " ) = " & atreq.ToString("0.00") & " cm^2   "
        barindex = GerdBarIndex(atreq)
        ans += GerdBarString(barindex) & vbCrLf

        Return ans

    End Function

    Private Function GerdShearCalc(ByVal shear As Single, ByVal gd As Single, ByVal gb As Single, ByVal dt As Single, ByVal fs As Single, ByVal stressname As String, ByRef barindex As Integer) As String

        ' Mean shear stress is τ = Q / (gb * j), with j = 7(gd - dt)/8, and it is compared with
        ' fs. E.g. Q = 5000 N, gb = 15, gd = 60, dt = 7 gives j = 46.375 and τ = 5000 / 695.625 =
        ' 7.19 N/cm^2.
        Dim q As Single = shear
        Dim ans As String
        ans = stressname & " Q = " & q.ToString & " N" & vbCrLf
        Dim da As Single = gd - dt
        Dim daa As Single = da * 7 / 8
        ans += "　　d = " & gd.ToString & " - " & dt.ToString & " = " & da.ToString & " cm"
        ans += "　　j = " & da.ToString & " * 7 / 8 = " & daa.ToString("0.00") & " cm" & vbCrLf
        Dim tau As Single
        tau = q / (gb * daa)
        ans += "　 τ = " & q.ToString & " / ( " & gb.ToString
        ans += " * " & daa.ToString("0.00") & " ) = " & tau.ToString("0.00")
        ' A strict pass sets barindex to 0, and a failure to -1 (no shear bar).
        If tau < fs Then
            ans += " < " & fs.ToString("0.00") & " N/cm^2　OK　"
            barindex = 0
        Else
            ans += " > " & fs.ToString("0.00") & " N/cm^2"
            barindex = -1
        End If

        Return ans

    End Function

    Private Function GerdBarIndex(ByVal at As Single) As Integer

        ' Scans m_fgbar in order and returns the first index for which
        ' taovalue.SingleCompare(ValueA, at) gives 1. It returns -1 when none does or when
        ' m_fgbarcount is 0.
        Dim atcal As Single

        For i As Integer = 0 To m_fgbarcount - 1
            atcal = m_fgbar(i).ValueA
            If taovalue.SingleCompare(atcal, at) = 1 Then Return i
        Next

        Return -1
    End Function

    Private Function GerdBarString(ByVal index As Integer) As String
        ' The range check turns a -1 from a failed search into an empty string. Otherwise the
        ' result is the bar name plus its area to two decimals.
        If index < 0 OrElse index >= m_fgbarcount Then
            Return ""
        End If
        Dim ans As String = m_fgbar(index).Name
        ans += "　" & m_fgbar(index).ValueA.ToString("0.00") & " cm^2"
        Return ans
    End Function

#End Region

#Region "布基礎タイプA"

    Private Function FgShortStressOut(ByVal index As Integer, ByVal data As String) As Single
        ' Prints the long/short-term stress table for one beam. The page is ended first when
        ' (column count + 3) rows of 6 units would pass the printable height. data is the
        ' vbCrLf-joined, '*'-separated row text from NunoStressData.
        Dim y As Single = g_print.tao_CurrentY

        Dim num As Integer = m_nunodata(index).columlist.Count + 3
        If y + num * 6 > g_print.tao_PrintableHeight Then
            ' 次のページへ送る
            g_print.TAO_EndPage(TAOPrint.taoStylePropInit.NoInit)
        End If

        Dim printtitle As String = "長期および短期応力表"
        g_print.TAO_String(printtitle, 0)
        y = g_print.tao_CurrentY
        '縦表組線印刷
        FgVericalTable(y)
        Dim swid As Single = g_print.tao_PrintableWidth
        ' These are the right edges of up to 12 fields: field j is right-aligned at xkan(j + 1) -
        ' 0.5. That matches the 4 leading fields plus the 8 from ShortStressData.
        Dim xkan() As Single = {0, 8, 17.5, 30, 42.5, 57.5, 72.5, 87.5, 102.5, 117.5, 132.5, 147.5, 162.5}
        Dim tmp() As String = Split(data, vbCrLf)
        Dim td() As String
        ' The header from FgVericalTable is 10 units tall, so the first row is centred at y + 12.5
        ' and each later row 5 lower. Blank lines from Split are skipped and take no space.
        Dim yy As Single = y + 12.5

        For i As Integer = 0 To tmp.Length - 1
            If tmp(i) <> "" Then
                td = Split(tmp(i), "*")
                '文字を印刷する
                For j As Integer = 0 To td.Length - 1
                    g_print.TAO_String(td(j), xkan(j + 1) - 0.5, yy, StringAlignment.Far, StringAlignment.Center, 0, False)
                Next
                yy += 5
            End If
        Next

        ' yy is the centre of the next unused row; stepping back 2.5 gives the bottom edge of the
        ' last printed row, where the closing rule and vertical lines end.
        yy -= 2.5
        FgVericalTableEnd(y, yy)

        ' Leaves a 5-unit gap below the table for the next output.
        g_print.tao_CurrentY = yy + 5

        Return yy + 5

    End Function

    Private Function FgAtAns(ByVal atans As String) As Single

        ' Prints the text indented by 10, adds a 3-unit gap and returns the updated current Y.
        Dim y As Single = g_print.tao_CurrentY
        g_print.TAO_String(atans, 10)

        g_print.taoCurrentYadd(3)

        Return g_print.tao_CurrentY

    End Function

#End Region

#Region "矩形布基礎計算"

    '   コラム表を出力
    '   nuno = 地中梁データ
    Private Function ColmNListdata(ByVal nuno As NunoKiso, ByRef fe As Single) As Single

        ' This is the character width of one line, used to wrap the long column-force sum at its '
        ' + ' separators.
        Dim amax As Single = g_print.tao_PrintableWidth - 5
        Dim amaxstring As Integer = g_print.taoStringWidthLength(amax)
        Dim cnr As String = ""
        '  柱軸力
        Dim ncol As Single = g_appdata.g_clscalc.ColmListTotalN(1, VloadType.GP1LOAD, nuno.columlist, cnr)

        ' ColmListTotalN gives the long-term (GP1LOAD) axial total for nuno.columlist and fills
        ' cnr with its sum expression, which is wrapped and printed here.
        cnr = "長期柱軸力：" & cnr & " = " & ncol.ToString("0.000") & " kN"
        cnr = taostring.StringCut(cnr, amaxstring, " + ") & vbCrLf
        g_print.TAO_String(cnr, 0)
        ' 地反力を求める
        fe = ncol / nuno.length
        ' fe spreads the long-term column load evenly over nuno.length and is returned ByRef for
        ' the soil-reaction stresses. E.g. 60 kN over 12 m gives W = 5 kN/m.
        cnr = "長期柱軸力による地反力　W = "
        cnr += ncol.ToString("0.000") & " / " & nuno.length.ToString("0.000")
        cnr += " = " & fe.ToString("0.000") & " kN/m" & vbCrLf
        g_print.TAO_String(cnr, 0)

        Return g_print.tao_CurrentY

    End Function

    ' 地反力による地中梁応力を求める
    Friend Function FgVerticalStress(ByVal index As Integer, ByVal fe As Single, ByRef shear() As Single) As Single
        ' Reads the record into a local and lets FgFeStressCalc rebuild its mo array and fill the
        ' caller's shear array. It then assigns the record back to the same index so the result
        ' stays in m_nunodata.
        Dim nuno As NunoKiso = m_nunodata(index)
        FgFeStressCalc(nuno, fe, shear)
        m_nunodata(index) = nuno
    End Function

    '   地反力による地中梁応力解説
    Private Function NunoStressData(ByVal index As Integer, ByVal fe As Single, ByRef maxdata() As Collections.ArrayList) As String

        With m_nunodata(index)

            ' Builds one row per column on the beam: 1-based column number, grid-axis name,
            ' position pos(i), span to the next column, then the eight ShortStressData values.
            ' kukan is the last column index, and pos and xy are what FgHorizonCalc stored.
            Dim l As Collections.ArrayList = .columlist
            Dim l1() As Single = .pos
            Dim kukan As Integer = l.Count - 1
            Dim a1 As Integer
            Dim pos As PointF
            Dim pos1 As PointF
            Dim atmp As String
            Dim h1 As XYHoukou = .xy
            Dim nam As String
            Dim c As Single
            Dim str(kukan) As String
            For i As Integer = 0 To kukan
                a1 = l(i)
                pos = g_colm(0, a1).Pos
                atmp = (a1 + 1).ToString & "*"

                ' The axis name comes from the X coordinate for an X-running beam and from Y
                ' otherwise.
                If h1 = XYHoukou.XHoukou Then
                    nam = JikuNameX(pos.X)
                Else
                    nam = JikuNameY(pos.Y)
                End If
                atmp += nam & "*"

                atmp += l1(i).ToString("0.000") & "*"

                ' The span is the straight distance between consecutive column points. The last
                ' row leaves its span cell blank, but c keeps the previous value, so the last-span
                ' case works with the final span length.
                If i < kukan Then
                    a1 = l(i + 1)
                    pos1 = g_colm(0, a1).Pos

                    c = taovalue.PointPointLength(pos, pos1)
                    atmp += c.ToString("0.000") & "*"
                Else
                    atmp += "*"
                End If
                ' maxdata must hold at least eight created ArrayLists; each row appends one value
                ' to each of them.
                atmp += ShortStressData(m_nunodata(index), i, c, fe, kukan, maxdata)

                str(i) = atmp
            Next

            Return Join(str, vbCrLf)

        End With

    End Function

    Private Function ShortStressData(ByVal nuno As NunoKiso, ByVal kukan As Integer, ByVal span As Single, ByVal fe As Single, ByVal n As Integer, ByRef maxdata() As Collections.ArrayList) As String

        Dim ql As Single
        Dim qr As Single
        Dim [me] As Single
        Dim mo As Single
        Dim qs1 As Single
        Dim ms1 As Single
        Dim qs2 As Single
        Dim ms2 As Single
        Dim nam As String = "0.000"

        ' kukan is the row index and n the last index. Row 0 uses end-span coefficients, rows 1 to
        ' n-1 interior ones, and row n the mirrored end-span ones; with n = 0 the single row takes
        ' Case 0. E.g. fe = 5, span = 4 gives row 0 QL = 7.5, QR = 12.5, Me = Mo = 10, and an
        ' interior row QL = QR = 10, Me = 6.667, Mo = 10.
        Select Case kukan
            Case 0
                ql = fe * span * 3 / 8
                qr = fe * span * 5 / 8
                [me] = fe * span * span / 8

                mo = [me]

                ' Qs and Ms add the horizontal shear at this index and the horizontal moment at
                ' the next index. q1/m1 hold one load direction and q2/m2 the other, both as
                ' stored by FgHorizonCalc.
                qs1 = qr + nuno.q1(kukan)
                ms1 = [me] + nuno.m1(kukan + 1)

                qs2 = qr + nuno.q2(kukan)
                ms2 = [me] + nuno.m2(kukan + 1)

            Case 1 To n - 1
                ql = fe * span / 2
                qr = ql

                [me] = fe * span * span / 12
                mo = fe * span * span / 8

                qs1 = ql + nuno.q1(kukan)
                ms1 = [me] + nuno.m1(kukan + 1)
                qs2 = ql + nuno.q2(kukan)
                ms2 = [me] + nuno.m2(kukan + 1)

            Case n
                ql = fe * span * 5 / 8
                qr = fe * span * 3 / 8
                [me] = fe * span * span / 8

                mo = [me]

                qs1 = ql + nuno.q1(kukan)
                ' The last row takes the horizontal moment from the previous index instead of the
                ' next.
                ms1 = [me] + nuno.m1(kukan - 1)
                qs2 = ql + nuno.q2(kukan)
                ms2 = [me] + nuno.m2(kukan - 1)

        End Select

        Dim t() As String
        ReDim t(7)
        t(0) = ql.ToString(nam)
        t(1) = qr.ToString(nam)
        t(2) = [me].ToString(nam)
        t(3) = mo.ToString(nam)
        t(4) = qs1.ToString(nam)
        t(5) = ms1.ToString(nam)
        t(6) = qs2.ToString(nam)
        t(7) = ms2.ToString(nam)

        ' maxdata slots hold: 0 Me, 1 Mo, 2 and 3 the two Ms values kept signed, 4 |QL|, 5 |QR|, 6
        ' and 7 the two |Qs| values.
        maxdata(0).Add([me])
        maxdata(1).Add(mo)

        maxdata(2).Add(ms1)
        maxdata(3).Add(ms2)

        Dim mo1, mo2 As Single
        mo1 = Math.Abs(ql)
        mo2 = Math.Abs(qr)
        maxdata(4).Add(mo1)
        maxdata(5).Add(mo2)

        mo1 = Math.Abs(qs1)
        mo2 = Math.Abs(qs2)
        maxdata(6).Add(mo1)
        maxdata(7).Add(mo2)

        ' The eight values are joined with '*' to match the split in FgShortStressOut.
        Return Join(t, "*")

    End Function

    Private Function FgVericalTable(ByVal y As Single) As Single
        ' Draws the 10-unit header: rules at y and y + 10 across the full width, and a rule at y +
        ' 5 only over the 102.5–162.5 block. That block carries the direction labels above its
        ' rule and the Qs, Ms titles below. The edges must match those in FgShortStressOut and
        ' FgVericalTableEnd.
        Dim xkan5 As Single = 162.5
        Dim xkan() As Single = {0, 8, 17.5, 30, 42.5, 57.5, 72.5, 87.5, 102.5}
        Dim xkan1() As Single = {102.5, 117.5, 132.5, 147.5, 162.5, xkan5}

        Dim ttitle() As String = {"柱No", "軸", "位置 P", "スパンL", "QL", "QR", "Me", "Mo"}
        Dim ttitle1() As String = {"Qs", "Ms", "Qs", "Ms"}

        g_print.TAO_Line(0, y, xkan5, y, TAOPrint.taoPenMode.Normal, TAOPrint.taoLineStyle.Solid)
        g_print.TAO_Line(xkan1(0), y + 5, xkan5, y + 5, TAOPrint.taoPenMode.Normal, TAOPrint.taoLineStyle.Solid)
        g_print.TAO_Line(0, y + 10, xkan5, y + 10, TAOPrint.taoPenMode.Normal, TAOPrint.taoLineStyle.Solid)

        Dim i As Integer
        For i = 0 To ttitle.Length - 1
            g_print.TAO_String(ttitle(i), (xkan(i) + xkan(i + 1)) / 2, y + 5, StringAlignment.Center, StringAlignment.Center, 0, False)
        Next

        g_print.TAO_String("正加力方向", xkan1(1), y + 2.5, StringAlignment.Center, StringAlignment.Center, 0, False)
        g_print.TAO_String("逆加力方向", xkan1(3), y + 2.5, StringAlignment.Center, StringAlignment.Center, 0, False)

        For i = 0 To ttitle1.Length - 1
            g_print.TAO_String(ttitle1(i), (xkan1(i) + xkan1(i + 1)) / 2, y + 7.5, StringAlignment.Center, StringAlignment.Center, 0, False)
        Next
    End Function

    Private Sub FgVericalTableEnd(ByVal y As Single, ByVal yy As Single)
        ' Closes the table once the row count is known. The bottom rule goes at yy, with
        ' full-height dividers at 8 through 102.5 and at 132.5 between the directions. The Qs/Ms
        ' dividers at 117.5 and 147.5 start at y + 5, below the direction labels.
        Dim xkan() As Single = {0, 8, 17.5, 30, 42.5, 57.5, 72.5, 87.5, 102.5}
        Dim xkan1() As Single = {102.5, 117.5, 132.5, 147.5, 162.5}
        Dim xk As Single = xkan1(xkan1.Length - 1)

        g_print.TAO_Line(0, yy, xk, yy, TAOPrint.taoPenMode.Normal, TAOPrint.taoLineStyle.Solid)

        Dim i As Integer
        For i = 1 To xkan.Length - 1
            g_print.TAO_Line(xkan(i), y, xkan(i), yy, TAOPrint.taoPenMode.Normal, TAOPrint.taoLineStyle.Solid)
        Next

        For i = 1 To 3 Step 2
            g_print.TAO_Line(xkan1(i), y + 5, xkan1(i), yy, TAOPrint.taoPenMode.Normal, TAOPrint.taoLineStyle.Solid)
        Next

        g_print.TAO_Line(xkan1(2), y, xkan1(2), yy, TAOPrint.taoPenMode.Normal, TAOPrint.taoLineStyle.Solid)

    End Sub

#End Region

#Region "矩形地中梁軸力分担応力"

    Friend Sub FgFeStressCalc(ByRef nuno As NunoKiso, ByVal fe As Single, ByRef shear() As Single)
        ' For each span, L is rounded by To45Adust to 3 places, and mo = fe L^2 / 8. Shear is fe L
        ' 5/8 for the first and last spans and fe L / 2 for interior ones; a single span counts as
        ' an end span. Both arrays have one slot more than the span count, and that last slot
        ' stays 0. E.g. fe = 5, L = 4 gives mo = 10 and an end shear of 12.5.
        Dim pos() As Single = nuno.pos
        Dim n As Integer = pos.Length - 1
        ReDim nuno.mo(n)
        ReDim shear(n)
        Dim lkisogaku As Single
        For i As Integer = 0 To n - 1
            Dim l As Single = taovalue.To45Adust(pos(i + 1) - pos(i), 3)
            lkisogaku = fe * l * l / 8
            nuno.mo(i) = lkisogaku
            If i = 0 OrElse i = n - 1 Then
                shear(i) = fe * l * 5 / 8
            Else
                shear(i) = fe * l / 2
            End If
        Next
    End Sub

#End Region

#Region "矩形梁水平時応力計算"

    '水平時説明
    Friend Function FgHorizonHanrei() As String
        Dim hanrei As String

        ' This legend states the formulas ShortStressData and the d, j, at and τ steps use, so it
        ' must change with them.
        hanrei = "水平力時応力算定表" & vbCrLf
        hanrei += "Td = 耐力壁による引抜力 kN　　　「耐力壁による柱軸力一覧表　基礎引抜力用」参照" & vbCrLf
        hanrei += " R = 耐力壁線端部の反力 kN" & vbCrLf
        hanrei += " Q = 耐力壁区間せん断力 kN" & vbCrLf
        hanrei += " M = 耐力壁柱位置曲げモーメント kN・m" & vbCrLf & vbCrLf
        hanrei += "長期柱軸力による単位長さ当たり地反力 W(kN/m)によるせん断力・曲げモーメントは下記による" & vbCrLf
        hanrei += "柱間スパン　L (m)"
        hanrei += "外端スパンの外端せん断力 QL = W*L*3/8  内端せん断力 QR = W*L*5/8" & vbCrLf
        hanrei += "中間部スパンのせん断力 QL = W*L/2  QR = W*L/2" & vbCrLf
        hanrei += "外端スパン内端の曲げモーメント Me = W*L^2/8  中間部スパン端部 Me = W*L^2/12" & vbCrLf
        hanrei += "スパン中央部の曲げモーメント Mo = W*L^2/8" & vbCrLf
        hanrei += "Qs = 加力方向別耐力壁区間せん断力 Q + 長期せん断力 QR" & vbCrLf
        hanrei += "Ms = 加力方向別曲げモーメント M + 長期曲げモーメント Me" & vbCrLf
        hanrei += "応力中心距離　d = 梁せい - かぶり厚さ　　j = d * 7 / 8" & vbCrLf
        hanrei += "必要断面積　at　　せん断応力度　τ" & vbCrLf

        Return hanrei

    End Function

    '   水平時応力計算　するとき追加データ
    Friend Function FgHorizonOut(ByVal index As Integer) As Single
        ' FgHorizonCalc runs first and stores the record's positions, direction and horizontal
        ' stresses. When every Td is 0, nothing is printed and the current Y comes back unchanged.
        Dim y As Single = g_print.tao_CurrentY

        If FgHorizonCalc(index) = 0 Then
            Return y
        End If

        Dim name As String = m_nunodata(index).FgName()
        Dim num As Integer = m_nunodata(index).columlist.Count + 3
        ' Uses the same page-fit estimate as FgShortStressOut; after a page break, printing
        ' restarts at y = 0.
        If y + num * 6 > g_print.tao_PrintableHeight Then
            ' 次のページへ送る
            g_print.TAO_EndPage(TAOPrint.taoStylePropInit.NoInit)
            y = 0
        End If
        name += "　地中梁の柱引抜力による水平時応力算定表"
        y = g_print.TAO_String(name, 0, y, 0)

        FgHorizonTable(y, index)

        ' Adds a 5-unit gap after the table and returns the new current Y.
        y = g_print.taoCurrentYadd(5)

        Return y

    End Function

    '   水平時応力計算の表組
    '    y = 縦開始値
    ' dtstr = データリスト
    Private Function FgHorizonTable(ByVal y As Single, ByVal index As Integer) As Single

        ' xkan holds the edges for column number, axis and position, and 30.2–102.7 spans the
        ' first direction block. xkan1 holds the edges of the ten Td, Td・P, R, Q, M cells, five
        ' per direction.
        Dim xkan() As Single = {0, 8, 17.5, 30.2, 102.7}

        Dim xkan1() As Single = {30.2, 44.7, 59.2, 73.7, 88.2, 102.7, 117.2, 131.7, 146.2, 160.7, 175.2}
        Dim ttitle() As String = {"柱No", "軸", "位置P"}
        Dim ttitle1() As String = {"Td", "Td・P", "R", "Q", "M", "Td", "Td・P", "R", "Q", "M"}

        ' Each row needs at least three '*' fields. Fields 0–2 go into the xkan columns, and field
        ' m from 3 on is right-aligned at xkan1(m - 2) - 0.5, so field 3 ends at 44.7.
        Dim dtstr As String = m_nunodata(index).FgHorizonData()

        Dim data() As String = Split(dtstr, vbCrLf)

        ' 横線5本
        g_print.TAO_Line(0, y, 175, y, TAOPrint.taoPenMode.Normal, TAOPrint.taoLineStyle.Solid)
        g_print.TAO_Line(xkan(3), y + 5, 175, y + 5, TAOPrint.taoPenMode.Normal, TAOPrint.taoLineStyle.Solid)
        g_print.TAO_Line(0, y + 10, 175, y + 10, TAOPrint.taoPenMode.Normal, TAOPrint.taoLineStyle.Solid)

        Dim i As Integer
        Dim j As Integer
        For i = 0 To ttitle.Length - 1
            g_print.TAO_String(ttitle(i), (xkan(i) + xkan(i + 1)) / 2, y + 5, StringAlignment.Center, StringAlignment.Center, 0, False)
        Next

        g_print.TAO_String("正加力方向", (xkan(3) + xkan(4)) / 2, y + 2.5, StringAlignment.Center, StringAlignment.Center, 0, False)
        g_print.TAO_String("逆加力方向", (xkan(4) + 175) / 2, y + 2.5, StringAlignment.Center, StringAlignment.Center, 0, False)

        ' Each 14.5-wide cell title is placed 7.1 from its left edge, close to its centre.
        For i = 0 To ttitle1.Length - 1
            g_print.TAO_String(ttitle1(i), xkan1(i) + 7.1F, y + 7.5, StringAlignment.Center, StringAlignment.Center, 0, False)
        Next

        Dim yy As Single = y + 12.5

        Dim tmp() As String
        Dim m As Integer

        For i = 0 To data.Length - 1
            tmp = Split(data(i), "*")
            For j = 0 To 2
                g_print.TAO_String(tmp(j), xkan(j + 1) - 0.5, yy, StringAlignment.Far, StringAlignment.Center, 0, False)
            Next
            For m = 3 To tmp.Length - 1
                g_print.TAO_String(tmp(m), xkan1(m - 2) - 0.5, yy, StringAlignment.Far, StringAlignment.Center, 0, False)
            Next

            yy += 5
        Next

        ' yy is the centre of the next unused row, so subtracting 7.5 gives the top edge of the
        ' last row. Rules are drawn there and 5 lower, setting the final row apart.
        yy -= 7.5

        '横線上から2本
        g_print.TAO_Line(0, yy, 175, yy, TAOPrint.taoPenMode.Normal, TAOPrint.taoLineStyle.Solid)
        yy += 5
        g_print.TAO_Line(0, yy, 175, yy, TAOPrint.taoPenMode.Normal, TAOPrint.taoLineStyle.Solid)

        '縦線
        For i = 1 To xkan.Length - 1
            ' Full-height dividers go at every xkan edge after the first, including 102.7 between
            ' the two directions. The cell dividers inside each direction (xkan1 1–4 and 6–9)
            ' start at y + 5.
            g_print.TAO_Line(xkan(i), y, xkan(i), yy, TAOPrint.taoPenMode.Normal, TAOPrint.taoLineStyle.Solid)
        Next

        For i = 1 To 4
            g_print.TAO_Line(xkan1(i), y + 5, xkan1(i), yy, TAOPrint.taoPenMode.Normal, TAOPrint.taoLineStyle.Solid)
        Next

        For i = 6 To xkan1.Length - 2
            g_print.TAO_Line(xkan1(i), y + 5, xkan1(i), yy, TAOPrint.taoPenMode.Normal, TAOPrint.taoLineStyle.Solid)
        Next

        Return yy
    End Function

    '   水平時応力計算
    '       index = 計算結果に挿入するインデックス
    '   return = 0:対象配置なし　1:計算終了
    Private Function FgHorizonCalc(ByVal index As Integer) As Integer

        ' Runs these steps in order: direction, column positions, Td for directions 0 and 1. For
        ' each direction it then computes reactions (TdPos), shear (FgHorizonShear) and moment
        ' (FgHorizonMoment). Each step consumes the array from the step before.
        Dim list As Collections.ArrayList = m_nunodata(index).columlist
        Dim ncolm As Integer = list.Count

        Dim pos1 As PointF = m_nunodata(index).pos1
        Dim pos2 As PointF = m_nunodata(index).pos2

        Dim h As Integer = Houkou(pos1, pos2)
        ' Yの時１Ｘの時２を返す
        Dim xy As XYHoukou
        ' Houkou values other than 1 and 2 leave xy at the default XYHoukou value.
        If h = 1 Then
            xy = XYHoukou.YHoukou
        ElseIf h = 2 Then
            xy = XYHoukou.XHoukou
        End If

        ' xy and pos are stored before the Td check, so they are set even when 0 is returned.
        m_nunodata(index).xy = xy

        Dim posc() As Single = FgColmPos(list, m_nunodata(index))
        m_nunodata(index).pos = posc

        Dim td1() As Single = g_appdata.g_clscalc.ColmJointTd(list, xy, 0)
        Dim td2() As Single = g_appdata.g_clscalc.ColmJointTd(list, xy, 1)

        ' The beam is skipped only when every value in td1 and td2 is 0, including when both
        ' arrays are empty.
        Dim ansdi As Single = 0

        For i As Integer = 0 To td1.Length - 1
            ansdi = td1(i)
            If ansdi <> 0 Then Exit For
        Next

        If ansdi = 0 Then
            For i As Integer = 0 To td2.Length - 1
                ansdi = td2(i)
                If ansdi <> 0 Then Exit For
            Next
            If ansdi = 0 Then Return 0
        End If
        ' Td#1
        m_nunodata(index).td1 = td1

        ' TdPos also writes the per-column Td·P products and totals to the ...1 fields for power
        ' 0.
        Dim r1() As Single = TdPos(td1, posc, index, 0)
        m_nunodata(index).r1 = r1

        Dim q1() As Single = FgHorizonShear(td1, r1)
        m_nunodata(index).q1 = q1

        Dim m1() As Single = FgHorizonMoment(q1, posc)
        m_nunodata(index).m1 = m1

        td2 = g_appdata.g_clscalc.ColmJointTd(list, xy, 1)

        m_nunodata(index).td2 = td2

        r1 = TdPos(td2, posc, index, 1)
        m_nunodata(index).r2 = r1

        '  反力
        q1 = FgHorizonShear(td2, r1)
        m_nunodata(index).q2 = q1

        ' 反力から曲げモーメント
        m1 = FgHorizonMoment(q1, posc)
        m_nunodata(index).m2 = m1

        Return 1

    End Function

    '水平時曲げモーメント算定
    Private Function FgHorizonMoment(ByVal shear() As Single, ByVal pos() As Single) As Single()

        ' Integrates the shear diagram: the moment at column i is the moment at i - 1 plus the
        ' previous segment's shear times its length, starting from 0. The last slot is never
        ' written and stays 0. E.g. shear {-3, 2, 0} with pos {0, 2, 5} gives {0, -6, 0}.
        Dim n As Integer = shear.Length - 1
        Dim l() As Single
        ReDim l(n)
        l(0) = 0
        Dim m As Single
        For i As Integer = 1 To n - 1
            m = pos(i) - pos(i - 1)
            l(i) = l(i - 1) + shear(i - 1) * m
        Next

        Return l
    End Function

    '水平時せん断応力計算
    '   td()
    '   r1
    '   r2
    ' 戻り値=せん断
    Private Function FgHorizonShear(ByVal td() As Single, ByVal r() As Single) As Single()

        ' Shear right of each column is the running sum of Td starting from the left reaction
        ' r(0). Since TdPos makes r(0) = -sum(td) - r(1), the last value equals -r(1). td needs at
        ' least two values because l(n - 1) is read.
        Dim n As Integer = td.Length - 1
        Dim l() As Single
        ReDim l(n)
        l(0) = td(0) + r(0)
        For i As Integer = 1 To n - 1
            l(i) = td(i) + l(i - 1)
        Next
        l(n) = td(n) + l(n - 1)

        Return l

    End Function

    ' 梁に作用するTdの反力
    '   td() = 柱杭引抜力
    ' 戻り値=左右の反力
    Private Function TdPos(ByVal td() As Single, ByVal pos() As Single, ByVal index As Integer, ByVal power As Integer) As Single()

        ' Computes the end reactions under the column pull-out forces by taking moments about the
        ' first column: r(1) = -sum(td·P) / L, with L the last position. Then r(0) = -sum(td) -
        ' r(1) so the forces balance. E.g. td {10, 0, 20}, pos {0, 3, 6} gives r(1) = -20 and r(0)
        ' = -10, and FgHorizonShear then gives {0, 0, 20}.
        Dim ttd As Single = 0
        Dim tdposins As Single = 0
        Dim tdposval As Single
        Dim knum As Integer = td.Length - 1
        Dim tdl(knum) As Single

        For i As Integer = 0 To knum
            ttd += td(i)
            tdposval = td(i) * pos(i)
            tdposins += tdposval
            tdl(i) = tdposval
        Next

        Dim allendlength As Single = pos(pos.Length - 1)
        Dim nretsu As Single = -tdposins / allendlength

        Dim rr(1) As Single
        rr(1) = nretsu
        rr(0) = -ttd - nretsu
        ' power 0 writes the Td·P list and totals to the ...1 fields; any other value writes the
        ' ...2 fields.
        If power = 0 Then
            m_nunodata(index).tdl1 = tdl
            m_nunodata(index).totaltd1 = ttd
            m_nunodata(index).totaltdpos1 = tdposins
        Else
            m_nunodata(index).tdl2 = tdl
            m_nunodata(index).totaltd2 = ttd
            m_nunodata(index).totaltdpos2 = tdposins
        End If

        Return rr

    End Function

    '地中梁コラムリストから位置を作成
    Private Function FgColmPos(ByVal list As Collections.ArrayList, ByRef nuno As NunoKiso) As Single()

        ' Positions are straight-line distances from the first column, rounded to 3 places, not
        ' sums of spans, so columlist must be in order along the beam. The points are copied to
        ' nuno.pointlist. An empty list returns an empty array and leaves pointlist untouched.
        Dim pos() As Single = {}

        Dim npos As Integer = list.Count
        If npos = 0 Then Return pos

        Dim n As Integer = list(0)
        Dim sont As PointF = g_colm(0, n).Pos
        ReDim pos(npos - 1)
        ReDim nuno.pointlist(npos - 1)
        nuno.pointlist(0) = sont
        pos(0) = 0
        Dim pt As PointF
        For i As Integer = 1 To npos - 1
            n = list(i)
            pt = g_colm(0, n).Pos
            pos(i) = taovalue.To45Adust(taovalue.PointPointLength(sont, pt), 3)
            nuno.pointlist(i) = pt
        Next

        Return pos

    End Function

#End Region

#Region "基礎全般"

    Friend Sub KisoCalcInit()

        ' Fills the global nuno weight and lengths, then the whole-building GP1LOAD, GP135S and
        ' GP17S column totals. After that it builds the nuno data, beta weight and beta data in
        ' that order.
        g_nunowei = NunoKisoWeight(g_nunoweisiki)

        NunoKisoLengthCalc(g_nunosiki)

        g_totalwei = g_appdata.g_clscalc.KaiTotalColmN(1, VloadType.GP1LOAD)
        g_snow35wei = g_appdata.g_clscalc.KaiTotalColmN(1, VloadType.GP135S)
        g_snow70wei = g_appdata.g_clscalc.KaiTotalColmN(1, VloadType.GP17S)

        MakeNunoData()
        BetaKisoWeight()

        MakeBetaData()
    End Sub

    Private Function LineColumData(ByVal arr As Collections.ArrayList, ByVal ntype As VloadType, ByRef ans As String, Optional ByVal half As Boolean = False, Optional ByVal total As Boolean = True) As Single
        ' Sums the column forces for arr under ntype, and ans receives the expression. half halves
        ' the sum and wraps the text as {…}/2, and total appends the result. E.g. a sum of 12.5
        ' with half returns 6.25 and the text ends "}/2 = 6.250".
        Dim n As Single = g_appdata.g_clscalc.ToriTotalColmN(1, ntype, arr, ans)
        If half Then
            n /= 2
            ans = "{" & ans & "}/2"
        End If
        If total Then
            ans = ans & " = " & n.ToString("0.000")
        End If
        Return n
    End Function

    Friend Function KisoFeAns() As String
        ' g_kisotypeindex 1 gives the FeNuno text and 2 the FeBeta text; any other value returns
        ' an empty string.
        Dim feans As String = ""
        Select Case g_kisotypeindex
            Case 1
                feans = FeNuno()
            Case 2
                feans = FeBeta()
        End Select

        Return feans
    End Function

    Friend ReadOnly Property NunoDataCount() As Integer
        Get
            ' Reads m_nunodata.Length, so m_nunodata must already be allocated.
            Return m_nunodata.Length
        End Get
    End Property

    Friend Function GetNunoData() As String()

        ' Returns one string per record, in m_nunodata order, built by the per-index overload.
        Dim n As Integer = m_nunodata.Length - 1
        Dim dt(n) As String
        For i As Integer = 0 To n
            dt(i) = GetNunoData(i)
        Next
        Return dt
    End Function

    Friend Function NunoDataExist(ByVal index As Integer, ByRef width As Single, ByRef hensin As Single) As Integer
        ' With no records it returns -1 and leaves width and hensin untouched. Otherwise it copies
        ' both from the record and returns index itself, without checking its range.
        If m_nunodata.Length = 0 Then Return -1
        width = m_nunodata(index).width
        hensin = m_nunodata(index).hensin
        Return index
    End Function

    Friend Function GetNunoData(ByVal index As Integer) As String
        ' Returns the ListViewData row text with the NunoAtBar result appended after a comma.
        Dim dt As String = m_nunodata(index).ListViewData()
        dt += "," & NunoAtBar(index)
        Return dt
    End Function

#End Region

End Class
