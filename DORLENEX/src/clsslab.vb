' Computes bending moments per unit width for rectangular slabs under uniform load and returns
' them either as numbers or as formula text for a calculation sheet. Each Slab*Stress pair splits
' the load with the Ly^4/(Lx^4+Ly^4) rule in SlabWx and then divides by fixed constants chosen by
' the edge-support case. Each text overload builds the formula lines and takes its numbers from
' its SlabStress overload. The *Calc functions instead form λ = long span / short span and look up
' coefficients from piecewise-linear tables covering λ from 1.0 to 2.0. They multiply those
' coefficients by the load and the short span squared, write the four moments through ByRef
' arguments and return an explanation text.
Imports zenteNix

''' <summary>
''' Holds no state besides the two formatting strings below, so one instance can serve any number of
''' calls in any order.
''' </summary>
Public Class clsslab
    ''' <summary>
    ''' Suffix appended after every moment in the Slab*Stress texts; with loads in kN/㎡ and spans in
    ''' metres, as the SlabWx header prints them, the moments come out per metre width.
    ''' </summary>
    Private unit As String = " kN・m/m"
    ''' <summary>
    ''' Two-decimal pattern for moments in the Slab*Stress texts only; the SlabWx header uses three
    ''' decimals and the *Calc texts pass their own patterns to Format.
    ''' </summary>
    Private fmt As String = "0.00"

    ''' <summary>
    ''' Result of a Slab*Stress call; going by the labels in the text overloads, suffix 1 is the end
    ''' (端部) moment and suffix 2 the centre (中央) moment, x the short-span direction and y the long
    ''' one.
    ''' </summary>
    Public Structure SlabStress
        Dim mx1 As Single
        Dim mx2 As Single
        Dim my1 As Single
        Dim my2 As Single
        Dim atx1 As Single
        Dim atx2 As Single
        Dim aty1 As Single
        Dim aty2 As Single
    End Structure

    ''' <summary>
    ''' Four-edge fixed case: the short direction uses the load share from SlabWx, already
    ''' multiplied by Lx², divided by 12 at the ends and 18 at mid-span; the long direction uses the
    ''' full load w times Lx², divided by 24 and 36. Example lx=4, ly=6, w=10: wx ≈ 1296/1552·10·16
    ''' ≈ 133.61, so mx1 ≈ 11.13 and mx2 ≈ 7.42, while w·lx² = 160 gives my1 ≈ 6.67 and my2 ≈ 4.44.
    ''' </summary>
    Public Function Slab4FixStress(lx As Single, ly As Single, w As Single) As SlabStress
        Dim whork As Single = w
        Dim wx As Single
        Dim my2 As Single
        Dim stress As SlabStress
        Dim siki4fix As String

        siki4fix = ""
        ' lx and ly are ByVal here, but SlabWx takes them ByRef, so any reordering it does lands
        ' in these local copies; the next line squares lx after that step, and the caller's
        ' variables stay as they were.
        wx = SlabWx(lx, ly, whork, siki4fix)
        ' Despite its name, this local is the long-direction base moment w·Lx² built from the
        ' whole load, not from the wx share.
        my2 = w * lx * lx

        stress.mx1 = wx / 12
        stress.mx2 = wx / 18
        stress.my1 = my2 / 24
        stress.my2 = my2 / 36
        Return stress
    End Function


    ''' <summary>
    ''' Builds the calculation text for the four-edge fixed case. lx and ly are ByRef and are passed
    ''' on ByRef to SlabWx, so the caller's own variables end up in whatever order SlabWx leaves
    ''' them. SlabWx is called here to fill the formula header siki4fix. The printed numbers come
    ''' from the SlabStress overload, which repeats the SlabWx computation on the lengths as already
    ''' reordered.
    ''' </summary>
    Public Function Slab4FixStress(name As String, ByRef lx As Single, ByRef ly As Single, w As Single) As String
        Dim wx As Single
        Dim siki4fix As String
        Dim ss As SlabStress
        Dim ans As String

        siki4fix = ""
        wx = SlabWx(lx, ly, w, siki4fix)
        ss = Slab4FixStress(lx, ly, w)

        ' Layout: a title line with the given name and the case, the two-line load and span header
        ' from SlabWx, then one line per moment formatted with fmt and followed by unit. Each line
        ' ends in CRLF.
        ans = name & " (４辺固定版等分布荷重)" & vbCrLf
        ans &= siki4fix & vbCrLf
        ans &= "短辺方向：端部 Mx1 = wx * Lx^2 / 12 = " & ss.mx1.ToString(fmt) & unit & vbCrLf
        ans &= "短辺方向：中央 Mx2 = wx * Lx^2 / 18 = " & ss.mx2.ToString(fmt) & unit & vbCrLf
        ans &= "長辺方向：端部 My1 = w * Lx^2 / 24 = " & ss.my1.ToString(fmt) & unit & vbCrLf
        ans &= "長辺方向：中央 My2 = w * Lx^2 / 36 = " & ss.my2.ToString(fmt) & unit & vbCrLf

        Return ans
    End Function

    ''' <summary>
    ''' Wx 計算
    ''' </summary>
    ''' <param name="lx">短辺長(ref)</param>
    ''' <param name="ly">長辺長(ref)</param>
    ''' <param name="w">荷重</param>
    ''' <param name="siki">計算式</param>
    Private Function SlabWx(ByRef lx As Single, ByRef ly As Single, w As Single, ByRef siki As String) As Single
        '戻り値の単位 Wx * lx * lx = kN/m・m
        Dim wx As Single
        ' When taovalue.SingleCompare(lx, ly) returns 1, the two lengths are handed to
        ' taovalue.Swap. Both are ByRef here, so the result reaches the caller, and every
        ' Slab*Stress function squares lx only after this step.
        If taovalue.SingleCompare(lx, ly) = 1 Then taovalue.Swap(lx, ly)
        ' Share of the area load w carried in the short direction, Ly⁴/(Lx⁴+Ly⁴). Equal spans give
        ' w/2; lx=4, ly=6, w=10 gives 1296/1552·10 ≈ 8.351. With both lengths zero the division is
        ' 0/0, which gives NaN rather than an exception because the arithmetic is floating point.
        wx = ly ^ 4 / (lx ^ 4 + ly ^ 4) * w
        ' The header is built before wx is multiplied by lx² below, so the printed wx is the
        ' per-area value in kN/㎡ and not the value this function returns.
        siki = "W = " & w.ToString("0.000") & " kN/㎡" & "　　" & "Lx = " & lx.ToString("0.000") & " m" & "　　" & "Ly = " & ly.ToString("0.000") & " m" & vbCrLf
        siki &= "wx = Ly ^ 4 / (Lx ^ 4 + Ly ^ 4) * W = " & wx.ToString("0.000") & " kN/㎡"
        ' The returned value already includes Lx², so callers only divide it by a coefficient; in
        ' the example above, 8.351·16 ≈ 133.61.
        wx = wx * lx * lx
        Return wx
    End Function

    ''' <summary>
    ''' Case with one pinned edge: built like Slab4FixStress but with divisors 9 and 18 for the
    ''' short direction and 14 and 36 for the long one. lx and ly are ByRef here, so a reordering by
    ''' SlabWx also changes the caller's variables. For lx=4, ly=6, w=10: mx1 ≈ 133.61/9 ≈ 14.85 and
    ''' my1 = 160/14 ≈ 11.43.
    ''' </summary>
    Public Function Slab1PinStress(ByRef lx As Single, ByRef ly As Single, w As Single) As SlabStress
        Dim wx As Single
        Dim my2 As Single
        Dim stress As SlabStress
        Dim siki4fix As String

        siki4fix = ""
        wx = SlabWx(lx, ly, w, siki4fix)
        my2 = w * lx * lx

        stress.mx1 = wx / 9
        stress.mx2 = wx / 18
        stress.my1 = my2 / 14
        stress.my2 = my2 / 36
        Return stress
    End Function

    ''' <summary>
    ''' Text for the one-pinned-edge case. lx and ly are ByVal, so SlabWx reorders only these
    ''' copies, and the SlabStress overload receives them in that order.
    ''' </summary>
    Public Function Slab1PinStress(name As String, lx As Single, ly As Single, w As Single) As String
        Dim wx As Single
        Dim siki4fix As String
        Dim ss As SlabStress
        Dim ans As String

        siki4fix = ""
        wx = SlabWx(lx, ly, w, siki4fix)
        ss = Slab1PinStress(lx, ly, w)

        ans = name & " (1辺ピン端版等分布荷重)" & vbCrLf
        ans &= siki4fix & vbCrLf
        ' The divisors in these labels are typed into the text, while the numbers come from
        ' Slab1PinStress, so the two must be changed together.
        ans &= "短辺方向：端部 Mx1 = wx * Lx^2 / 9 = " & ss.mx1.ToString(fmt) & unit & vbCrLf
        ans &= "短辺方向：中央 Mx2 = wx * Lx^2 / 18 = " & ss.mx2.ToString(fmt) & unit & vbCrLf
        ans &= "長辺方向：端部 My1 = w * Lx^2 / 14 = " & ss.my1.ToString(fmt) & unit & vbCrLf
        ans &= "長辺方向：中央 My2 = w * Lx^2 / 36 = " & ss.my2.ToString(fmt) & unit & vbCrLf

        Return ans
    End Function

    ''' <summary>
    ''' Two adjacent pinned edges: divisors 8 and 18 apply to wx·Lx², and 12 and 36 to w·Lx². For
    ''' lx=4, ly=6, w=10: mx1 ≈ 16.70, mx2 ≈ 7.42, my1 ≈ 13.33 and my2 ≈ 4.44.
    ''' </summary>
    Public Function Slab2PinStress(lx As Single, ly As Single, w As Single) As SlabStress
        Dim wx As Single
        Dim my2 As Single
        Dim stress As SlabStress
        Dim siki4fix As String

        siki4fix = ""
        wx = SlabWx(lx, ly, w, siki4fix)
        my2 = w * lx * lx

        stress.mx1 = wx / 8
        stress.mx2 = wx / 18
        stress.my1 = my2 / 12
        stress.my2 = my2 / 36
        Return stress
    End Function


    ''' <summary>
    ''' Text form of the two-adjacent-pinned case; it gets the header from SlabWx and the values
    ''' from Slab2PinStress, with the divisors typed into the labels.
    ''' </summary>
    Public Function Slab2PinStress(name As String, lx As Single, ly As Single, w As Single) As String
        Dim wx As Single
        Dim siki4fix As String
        Dim ss As SlabStress
        Dim ans As String

        siki4fix = ""
        wx = SlabWx(lx, ly, w, siki4fix)
        ss = Slab2PinStress(lx, ly, w)

        ans = name & " (2隣辺ピン端版等分布荷重)" & vbCrLf
        ans &= siki4fix & vbCrLf
        ans &= "短辺方向：端部 Mx1 = wx * Lx^2 / 8 = " & ss.mx1.ToString(fmt) & unit & vbCrLf
        ans &= "短辺方向：中央 Mx2 = wx * Lx^2 / 18 = " & ss.mx2.ToString(fmt) & unit & vbCrLf
        ans &= "長辺方向：端部 My1 = w * Lx^2 / 12 = " & ss.my1.ToString(fmt) & unit & vbCrLf
        ans &= "長辺方向：中央 My2 = w * Lx^2 / 36 = " & ss.my2.ToString(fmt) & unit & vbCrLf

        Return ans
    End Function

    ''' <summary>
    ''' Three pinned edges: divisors 8 and 18 for the short direction, 8 and 27 for the long one.
    ''' For lx=4, ly=6, w=10 the long-direction moments are my1 = 160/8 = 20 and my2 = 160/27 ≈
    ''' 5.93.
    ''' </summary>
    Public Function Slab3PinStress(lx As Single, ly As Single, w As Single) As SlabStress
        Dim wx As Single
        Dim my2 As Single
        Dim stress As SlabStress
        Dim siki4fix As String

        siki4fix = ""
        wx = SlabWx(lx, ly, w, siki4fix)
        my2 = w * lx * lx

        stress.mx1 = wx / 8
        stress.mx2 = wx / 18
        stress.my1 = my2 / 8
        stress.my2 = my2 / 27
        Return stress
    End Function

    ''' <summary>
    ''' Text form of the three-pinned case, following the same call order as the other text
    ''' overloads: SlabWx for the header, then the SlabStress overload for the values.
    ''' </summary>
    Public Function Slab3PinStress(name As String, lx As Single, ly As Single, w As Single) As String
        Dim wx As Single
        Dim siki4fix As String
        Dim ss As SlabStress
        Dim ans As String

        siki4fix = ""
        wx = SlabWx(lx, ly, w, siki4fix)
        ss = Slab3PinStress(lx, ly, w)

        ans = name & " (3辺ピン端版等分布荷重)" & vbCrLf
        ans &= siki4fix & vbCrLf
        ans &= "短辺方向：端部 Mx1 = wx * Lx^2 / 8 = " & ss.mx1.ToString(fmt) & unit & vbCrLf
        ans &= "短辺方向：中央 Mx2 = wx * Lx^2 / 18 = " & ss.mx2.ToString(fmt) & unit & vbCrLf
        ans &= "長辺方向：端部 My1 = w * Lx^2 / 8 = " & ss.my1.ToString(fmt) & unit & vbCrLf
        ans &= "長辺方向：中央 My2 = w * Lx^2 / 27 = " & ss.my2.ToString(fmt) & unit & vbCrLf

        Return ans
    End Function

    ''' <summary>
    ''' All four edges pinned: both end moments are set to zero, the short mid-span moment is
    ''' wx·Lx²/8 and the long one w·Lx²/27. For lx=4, ly=6, w=10 these are ≈ 16.70 and ≈ 5.93.
    ''' </summary>
    Public Function Slab4PinStress(lx As Single, ly As Single, w As Single) As SlabStress
        Dim wx As Single
        Dim my2 As Single
        Dim stress As SlabStress
        Dim siki4fix As String

        siki4fix = ""
        wx = SlabWx(lx, ly, w, siki4fix)
        my2 = w * lx * lx

        stress.mx1 = 0
        stress.mx2 = wx / 8
        stress.my1 = 0
        stress.my2 = my2 / 27
        Return stress
    End Function

    Public Function Slab4PinStress(name As String, lx As Single, ly As Single, w As Single) As String
        Dim wx As Single
        Dim siki4fix As String
        Dim ss As SlabStress
        Dim ans As String

        siki4fix = ""
        wx = SlabWx(lx, ly, w, siki4fix)
        ss = Slab4PinStress(lx, ly, w)

        ans = name & " (4辺ピン端版等分布荷重)" & vbCrLf
        ans &= siki4fix & vbCrLf
        ' End moments are written as a literal 0 rather than by formatting ss.mx1 or ss.my1, which
        ' agrees with the zeros set in Slab4PinStress.
        ans &= "短辺方向：端部 Mx1 = 0 " & unit & vbCrLf
        ans &= "短辺方向：中央 Mx2 = wx * Lx^2 / 8 = " & ss.mx2.ToString(fmt) & unit & vbCrLf
        ans &= "長辺方向：端部 My1 = 0 " & unit & vbCrLf
        ans &= "長辺方向：中央 My2 = w * Lx^2 / 27 = " & ss.my2.ToString(fmt) & unit & vbCrLf

        Return ans
    End Function

    ''' <summary>
    ''' Four-edge fixed slab with loads Wx and Wy that may differ. The smaller load Wa acts with the
    ''' uniform coefficients from Slab4FixW. The surplus Wb = |Wx − Wy| acts with the Slab4Fix3Wx or
    ''' Slab4Fix3Wy table, chosen by which span is shorter. Each moment is (Wa·coef +
    ''' Wb·coef3)·sLx², written to the ByRef outputs, and the returned text shows the same terms.
    ''' </summary>
    Public Function Slab4FixCalc(Lx As Single, Ly As Single, Wx As Single, Wy As Single, ByRef Mx1 As Single, ByRef Mx2 As Single, ByRef My1 As Single, ByRef My2 As Single) As String
        'Wx < Wx 載荷時には Wyとして合成荷重(Wx+Wy)が載荷される
        '               合成荷重(Wx+Wy)が最大となる点は大きいλの値で発生する。
        '               その最大値は計算値の通り
        '               Lx          Ly
        'Wx  -----------------------------------
        'Wy  ********************************** ---- 次の梁での荷重はWx
        '                                  Lx      この梁 Wx + (Wy-Wx) = Wy
        Dim sLx As Single
        Dim lLx As Single
        Dim Lambda As Single
        Dim Lambda2 As Single
        Dim Wa As Single
        Dim Wb As Single
        Dim cx1 As Single
        Dim cx2 As Single
        Dim cy1 As Single
        Dim cy2 As Single
        Dim left As Single
        Dim right As Single
        Dim top As Single
        Dim bottom As Single
        Dim ans As String

        ' Puts the shorter span in sLx and the longer in lLx; equal spans take the Else branch,
        ' which still gives λ = 1.
        If (Lx < Ly) Then
            sLx = (Lx)
            lLx = (Ly)
        Else
            sLx = (Ly)
            lLx = (Lx)
        End If

        ' λ is at least 1 by construction. A zero short span makes it infinite, or NaN if both
        ' spans are zero, without raising an error, since the division is floating point.
        Lambda = lLx / sLx
        ' With equal loads only Wa is set. Wb and the cx/cy coefficients keep their default 0, so
        ' the second term of every moment vanishes and the table lookup is skipped.
        If (Wx = Wy) Then
            Wa = Wx
        Else
            ' Wa is the smaller load, which acts over the whole slab, and Wb is the surplus of the
            ' larger one; e.g. Wx=5, Wy=8 gives Wa=5 and Wb=3.
            If (Wx < Wy) Then
                Wa = (Wx)
                Wb = (Wy - Wx)
            Else
                Wa = (Wy)
                Wb = (Wx - Wy)
            End If
            ' The table set depends only on which span is shorter, not on which load is larger.
            If (Lx < Ly) Then
                Slab4Fix3Wx(Lambda, cx1, cx2, cy1, cy2)
            Else
                Slab4Fix3Wy(Lambda, cx1, cx2, cy1, cy2)
            End If
        End If
        ' The uniform coefficients are computed on both paths, equal or unequal loads.
        Slab4FixW(Lambda, left, right, top, bottom)

        ' Lambda2 holds the short span squared, not λ².
        Lambda2 = (sLx) * (sLx)
        ' Worked example Lx=4, Ly=6, Wx=5, Wy=8: λ = 1.5, left ≈ 0.0696 and cx1 = 0.0462 from
        ' Slab4Fix3Wx, so Mx1 = (5·0.0696 + 3·0.0462)·16 ≈ 7.78.
        Mx1 = Wa * left + Wb * cx1
        Mx2 = Wa * right + Wb * cx2
        My1 = Wa * top + Wb * cy1
        My2 = Wa * bottom + Wb * cy2
        Mx1 = Mx1 * Lambda2
        Mx2 = Mx2 * Lambda2
        My1 = My1 * Lambda2
        My2 = My2 * Lambda2

        '解説
        ans = "四辺固定版　　　"
        ans &= "λ = " & Format(lLx, "0.000") & " / " & Format(sLx, "0.000")
        ans &= " = " & Format(Lambda, "0.000") & vbCrLf
        ' The one-term layout is used when there is no surplus load, which happens exactly when Wx
        ' = Wy; otherwise each line shows both terms in brackets.
        If (Wb = 0) Then
            ans &= "Mx1 = " & Format(left, "0.000") & " * " & Format(Wa, "0.00") & " * "
            ans &= Format(sLx, "0.000") & "^2 = " & Format(Mx1, "0.000") & vbCrLf
            ans &= "Mx2 = " & Format(right, "0.000") & " * " & Format(Wa, "0.00") & " * "
            ans &= Format(sLx, "0.000") & "^2 = " & Format(Mx2, "0.000") & vbCrLf
            ans &= "My1 = " & Format(top, "0.000") & " * " & Format(Wa, "0.00") & " * "
            ans &= Format(sLx, "0.000") & "^2 = " & Format(My1, "0.000") & vbCrLf
            ans &= "My2 = " & Format(bottom, "0.000") & " * " & Format(Wa, "0.00") & " * "
            ans &= Format(sLx, "0.000") & "^2 = " & Format(My2, "0.000") & vbCrLf
        Else
            ans &= "Mx1 = ( " & Format(left, "0.000") & " * " & Format(Wa, "0.00")
            ans &= " + " & Format(cx1, "0.000") & " * " & Format(Wb, "0.00") & " ) * "
            ans &= Format(sLx, "0.000") & "^2 = " & Format(Mx1, "0.000") & vbCrLf
            ans &= "Mx2 = ( " & Format(right, "0.000") & " * " & Format(Wa, "0.00")
            ans &= " + " & Format(cx2, "0.000") & " * " & Format(Wb, "0.00") & " ) * "
            ans &= Format(sLx, "0.000") & "^2 = " & Format(Mx2, "0.000") & vbCrLf
            ans &= "My1 = ( " & Format(top, "0.000") & " * " & Format(Wa, "0.00")
            ans &= " + " & Format(cy1, "0.000") & " * " & Format(Wb, "0.00") & " ) * "
            ans &= Format(sLx, "0.000") & "^2 = " & Format(My1, "0.000") & vbCrLf
            ans &= "My2 = ( " & Format(bottom, "0.000") & " * " & Format(Wa, "0.00")
            ans &= " + " & Format(cy2, "0.000") & " * " & Format(Wb, "0.00") & " ) * "
            ans &= Format(sLx, "0.000") & "^2 = " & Format(My2, "0.000") & vbCrLf
        End If
        Return ans
    End Function

    ''' <summary>
    ''' Uniform-load coefficients for a four-edge fixed slab, with λ = long/short span. The short
    ''' direction takes λ⁴/(λ⁴+1) of the load, the same split as SlabWx, divided by 12 and 18; the
    ''' long direction takes fixed 1/24 and 1/36. For λ = 1.5, λ⁴ = 5.0625, so Mx1 ≈ 0.835/12 ≈
    ''' 0.0696 and Mx2 ≈ 0.0464.
    ''' </summary>
    Public Sub Slab4FixW(LYperLx As Single, ByRef Mx1 As Single, ByRef Mx2 As Single, ByRef My1 As Single, ByRef My2 As Single)
        Dim SumW As Single
        '全荷重
        SumW = LYperLx ^ 4 / (LYperLx ^ 4 + 1)
        Mx1 = SumW / 12
        Mx2 = SumW / 18
        My1 = 1 / 24
        My2 = 1 / 36
    End Sub

    ''' <summary>
    ''' Collects the four Slab4Fix3Wx* coefficients for the surplus load when Lx is the shorter
    ''' span. The values are dimensionless; the caller multiplies them by the load and the short
    ''' span squared.
    ''' </summary>
    Public Sub Slab4Fix3Wx(LYperLx As Single, ByRef Mx1 As Single, ByRef Mx2 As Single, ByRef My1 As Single, ByRef My2 As Single)
        Mx1 = Slab4Fix3WxMx1(LYperLx)
        Mx2 = Slab4Fix3WxMx2(LYperLx)
        My1 = Slab4Fix3WxMy1(LYperLx)
        My2 = Slab4Fix3WxMy2(LYperLx)
    End Sub

    ''' <summary>
    ''' Same for the other span orientation; the My2 coefficient is a constant and takes no ratio.
    ''' </summary>
    Public Sub Slab4Fix3Wy(LYperLx As Single, ByRef Mx1 As Single, ByRef Mx2 As Single, ByRef My1 As Single, ByRef My2 As Single)
        Mx1 = Slab4Fix3WyMx1(LYperLx)
        Mx2 = Slab4Fix3WyMx2(LYperLx)
        My1 = Slab4Fix3WyMy1(LYperLx)
        My2 = Slab4Fix3WyMy2()
    End Sub

    ''' <summary>
    ''' Piecewise-linear table over λ in steps of 0.1. Each case sets L = λ − lower bound and
    ''' returns slope·L + base, where slope·0.1 equals the step to the next base (0.0335 + 0.041·0.1
    ''' = 0.0376), so the curve is continuous. λ below 1.0 extends the first segment with a negative
    ''' L. λ above 2.0 matches no case and returns 0. Example λ = 1.25: 0.024·0.05 + 0.0406 =
    ''' 0.0418.
    ''' </summary>
    Private Function Slab4Fix3WxMx1(LYperLx As Single) As Single
        Dim L As Single
        Dim R As Single
        ' Select Case True runs the first branch whose condition holds. Lower bounds are inclusive
        ' and upper bounds exclusive, except for the last branch, which includes 2.0.
        Select Case True
            Case LYperLx < 1.1
                L = (LYperLx - 1.0F)
                R = 0.041F * L + 0.0335F
            Case 1.1 <= LYperLx And LYperLx < 1.2
                L = (LYperLx - 1.1F)
                R = 0.030F * L + 0.0376F
            Case 1.2 <= LYperLx And LYperLx < 1.3
                L = (LYperLx - 1.2F)
                R = 0.024F * L + 0.0406F
            Case 1.3 <= LYperLx And LYperLx < 1.4
                L = (LYperLx - 1.3F)
                R = 0.020F * L + 0.0430F
            Case 1.4 <= LYperLx And LYperLx < 1.5
                L = (LYperLx - 1.4F)
                R = 0.012F * L + 0.0450F
            Case 1.5 <= LYperLx And LYperLx < 1.6
                L = (LYperLx - 1.5F)
                R = 0.010F * L + 0.0462F
            Case 1.6 <= LYperLx And LYperLx < 1.7
                L = (LYperLx - 1.6F)
                R = 0.008F * L + 0.0472F
            Case 1.7 <= LYperLx And LYperLx < 1.8
                L = (LYperLx - 1.7F)
                R = 0.005F * L + 0.0480F
            Case 1.8 <= LYperLx And LYperLx < 1.9
                L = (LYperLx - 1.8F)
                R = 0.005F * L + 0.0485F
            Case 1.9 <= LYperLx And LYperLx <= 2.0
                L = (LYperLx - 1.9F)
                R = 0.005F * L + 0.0490F
        End Select

        Slab4Fix3WxMx1 = R
    End Function

    ''' <summary>
    ''' Same interpolation scheme for the mid-span short-direction coefficient: λ = 1.0 gives 0.0100
    ''' and λ = 2.0 gives 0.0205 + 0.003·0.1 = 0.0208; above 2.0 the result is 0.
    ''' </summary>
    Private Function Slab4Fix3WxMx2(LYperLx As Single) As Single
        Dim L As Single
        Dim R As Single
        Select Case True
            Case LYperLx < 1.1
                L = (LYperLx - 1.0F)
                R = 0.020F * L + 0.0100F
            Case 1.1 <= LYperLx And LYperLx < 1.2
                L = (LYperLx - 1.1F)
                R = 0.016F * L + 0.0120F
            Case 1.2 <= LYperLx And LYperLx < 1.3
                L = (LYperLx - 1.2F)
                R = 0.017F * L + 0.0136F
            Case 1.3 <= LYperLx And LYperLx < 1.4
                L = (LYperLx - 1.3F)
                R = 0.011F * L + 0.0153F
            Case 1.4 <= LYperLx And LYperLx < 1.5
                L = (LYperLx - 1.4F)
                R = 0.011F * L + 0.0164F
            Case 1.5 <= LYperLx And LYperLx < 1.6
                L = (LYperLx - 1.5F)
                R = 0.010F * L + 0.0175F
            Case 1.6 <= LYperLx And LYperLx < 1.7
                L = (LYperLx - 1.6F)
                R = 0.008F * L + 0.0185F
            Case 1.7 <= LYperLx And LYperLx < 1.8
                L = (LYperLx - 1.7F)
                R = 0.008F * L + 0.0193F
            Case 1.8 <= LYperLx And LYperLx < 1.9
                L = (LYperLx - 1.8F)
                R = 0.004F * L + 0.0201F
            Case 1.9 <= LYperLx And LYperLx <= 2.0
                L = (LYperLx - 1.9F)
                R = 0.003F * L + 0.0205F
        End Select

        Slab4Fix3WxMx2 = R
    End Function

    ''' <summary>
    ''' From λ = 1.6 up the coefficient is held at 0.0296 with no upper limit, so large ratios still
    ''' return a value; below that it interpolates like the other tables.
    ''' </summary>
    Private Function Slab4Fix3WxMy1(LYperLx As Single) As Single
        Dim L As Single
        Dim R As Single
        Select Case True
            Case LYperLx < 1.1
                L = (LYperLx - 1.0F)
                R = 0.008F * L + 0.0269F
            Case 1.1 <= LYperLx And LYperLx < 1.2
                L = (LYperLx - 1.1F)
                R = 0.008F * L + 0.0277F
            Case 1.2 <= LYperLx And LYperLx < 1.3
                L = (LYperLx - 1.2F)
                R = 0.004F * L + 0.0285F
            Case 1.3 <= LYperLx And LYperLx < 1.4
                L = (LYperLx - 1.3F)
                R = 0.004F * L + 0.0289F
            Case 1.4 <= LYperLx And LYperLx < 1.5
                L = (LYperLx - 1.4F)
                R = 0.001F * L + 0.0293F
            Case 1.5 <= LYperLx And LYperLx < 1.6
                L = (LYperLx - 1.5F)
                R = 0.002F * L + 0.0294F
            Case 1.6 <= LYperLx
                R = 0.0296
        End Select

        Slab4Fix3WxMy1 = R
    End Function

    ''' <summary>
    ''' The coefficient falls as λ grows, hence the negative slopes. Between 1.5 and 1.8 it is flat
    ''' at 0.005, then falls by 0.001 per unit λ up to 2.0; above 2.0 it returns 0.
    ''' </summary>
    Private Function Slab4Fix3WxMy2(LYperLx As Single) As Single
        Dim L As Single
        Dim R As Single
        Select Case True
            Case LYperLx < 1.1
                L = (LYperLx - 1.0F)
                R = -0.005F * L + 0.009F
            Case 1.1 <= LYperLx And LYperLx < 1.2
                L = (LYperLx - 1.1F)
                R = -0.008F * L + 0.0085F
            Case 1.2 <= LYperLx And LYperLx < 1.3
                L = (LYperLx - 1.2F)
                R = -0.008F * L + 0.0077F
            Case 1.3 <= LYperLx And LYperLx < 1.4
                L = (LYperLx - 1.3F)
                R = -0.01F * L + 0.0069F
            Case 1.4 <= LYperLx And LYperLx < 1.5
                L = (LYperLx - 1.4F)
                R = -0.009F * L + 0.0059F
            Case 1.5 <= LYperLx And LYperLx < 1.8
                R = 0.005
            Case 1.8 <= LYperLx And LYperLx <= 2.0
                L = (LYperLx - 1.8F)
                R = -0.001F * L + 0.005F
        End Select

        Slab4Fix3WxMy2 = R
    End Function

    ''' <summary>
    ''' End short-direction coefficient for the other orientation; e.g. λ = 1.5 returns 0.0419 and λ
    ''' = 1.55 returns 0.0419 + 0.020·0.05 = 0.0429.
    ''' </summary>
    Private Function Slab4Fix3WyMx1(LYperLx As Single) As Single
        Dim L As Single
        Dim R As Single
        Select Case True
            Case LYperLx < 1.1
                L = (LYperLx - 1.0F)
                R = 0.037F * L + 0.0269F
            Case 1.1 <= LYperLx And LYperLx < 1.2
                L = (LYperLx - 1.1F)
                R = 0.032F * L + 0.0306F
            Case 1.2 <= LYperLx And LYperLx < 1.3
                L = (LYperLx - 1.2F)
                R = 0.028F * L + 0.0338F
            Case 1.3 <= LYperLx And LYperLx < 1.4
                L = (LYperLx - 1.3F)
                R = 0.029F * L + 0.0366F
            Case 1.4 <= LYperLx And LYperLx < 1.5
                L = (LYperLx - 1.4F)
                R = 0.024F * L + 0.0395F
            Case 1.5 <= LYperLx And LYperLx < 1.6
                L = (LYperLx - 1.5F)
                R = 0.020F * L + 0.0419F
            Case 1.6 <= LYperLx And LYperLx < 1.7
                L = (LYperLx - 1.6F)
                R = 0.018F * L + 0.0439F
            Case 1.7 <= LYperLx And LYperLx < 1.8
                L = (LYperLx - 1.7F)
                R = 0.014F * L + 0.0457F
            Case 1.8 <= LYperLx And LYperLx < 1.9
                L = (LYperLx - 1.8F)
                R = 0.014F * L + 0.0471F
            Case 1.9 <= LYperLx And LYperLx <= 2.0
                L = (LYperLx - 1.9F)
                R = 0.008F * L + 0.0485F
        End Select

        Slab4Fix3WyMx1 = R
    End Function

    ''' <summary>
    ''' The last segment is a flat 0.0200 from 1.9 to 2.0, the value the previous segment reaches at
    ''' its top end (0.0196 + 0.004·0.1).
    ''' </summary>
    Private Function Slab4Fix3WyMx2(LYperLx As Single) As Single
        Dim L As Single
        Dim R As Single
        Select Case True
            Case LYperLx < 1.1
                L = (LYperLx - 1.0F)
                R = 0.018F * L + 0.0090F
            Case 1.1 <= LYperLx And LYperLx < 1.2
                L = (LYperLx - 1.1F)
                R = 0.018F * L + 0.0108F
            Case 1.2 <= LYperLx And LYperLx < 1.3
                L = (LYperLx - 1.2F)
                R = 0.017F * L + 0.0126F
            Case 1.3 <= LYperLx And LYperLx < 1.4
                L = (LYperLx - 1.3F)
                R = 0.014F * L + 0.0143F
            Case 1.4 <= LYperLx And LYperLx < 1.5
                L = (LYperLx - 1.4F)
                R = 0.012F * L + 0.0157F
            Case 1.5 <= LYperLx And LYperLx < 1.6
                L = (LYperLx - 1.5F)
                R = 0.011F * L + 0.0169F
            Case 1.6 <= LYperLx And LYperLx < 1.7
                L = (LYperLx - 1.6F)
                R = 0.008F * L + 0.0180F
            Case 1.7 <= LYperLx And LYperLx < 1.8
                L = (LYperLx - 1.7F)
                R = 0.008F * L + 0.0188F
            Case 1.8 <= LYperLx And LYperLx < 1.9
                L = (LYperLx - 1.8F)
                R = 0.004F * L + 0.0196F
            Case 1.9 <= LYperLx And LYperLx <= 2.0
                R = 0.0200
        End Select

        Slab4Fix3WyMx2 = R
    End Function

    ''' <summary>
    ''' Long-direction end coefficient for the other orientation, rising from 0.0335 at λ = 1.0 to
    ''' 0.0456 at λ = 2.0; above 2.0 it returns 0.
    ''' </summary>
    Private Function Slab4Fix3WyMy1(LYperLx As Single) As Single
        Dim L As Single
        Dim R As Single
        Select Case True
            Case LYperLx < 1.1
                L = (LYperLx - 1.0F)
                R = 0.028F * L + 0.0335F
            Case 1.1 <= LYperLx And LYperLx < 1.2
                L = (LYperLx - 1.1F)
                R = 0.022F * L + 0.0363F
            Case 1.2 <= LYperLx And LYperLx < 1.3
                L = (LYperLx - 1.2F)
                R = 0.016F * L + 0.0385F
            Case 1.3 <= LYperLx And LYperLx < 1.4
                L = (LYperLx - 1.3F)
                R = 0.013F * L + 0.0401F
            Case 1.4 <= LYperLx And LYperLx < 1.5
                L = (LYperLx - 1.4F)
                R = 0.012F * L + 0.0414F
            Case 1.5 <= LYperLx And LYperLx < 1.6
                L = (LYperLx - 1.5F)
                R = 0.008F * L + 0.0426F
            Case 1.6 <= LYperLx And LYperLx < 1.7
                L = (LYperLx - 1.6F)
                R = 0.008F * L + 0.0434F
            Case 1.7 <= LYperLx And LYperLx < 1.8
                L = (LYperLx - 1.7F)
                R = 0.006F * L + 0.0442F
            Case 1.8 <= LYperLx And LYperLx < 1.9
                L = (LYperLx - 1.8F)
                R = 0.004F * L + 0.0448F
            Case 1.9 <= LYperLx And LYperLx <= 2.0
                L = (LYperLx - 1.9F)
                R = 0.004F * L + 0.0452F
        End Select

        Slab4Fix3WyMy1 = R
    End Function

    ''' <summary>
    ''' Returns 0.01 for any span ratio, which is why Slab4Fix3Wy passes it no argument.
    ''' </summary>
    Private Function Slab4Fix3WyMy2() As Single
        Slab4Fix3WyMy2 = 0.01
    End Function

    ''' <summary>
    ''' Coefficient used by Slab3FixY, and so by Slab3FixCalc when SprtXY = 2. It rises from 0.0547
    ''' at λ = 1.0 to 0.1134 at λ = 2.0 and returns 0 above 2.0.
    ''' </summary>
    Private Function Slab3YFixMx1(LYperLx As Single) As Single
        Dim L As Single
        Dim R As Single
        Select Case True
            Case LYperLx < 1.1
                L = (LYperLx - 1.0F)
                R = 0.095F * L + 0.0547F
            Case 1.1 <= LYperLx And LYperLx < 1.2
                L = (LYperLx - 1.1F)
                R = 0.095F * L + 0.0642F
            Case 1.2 <= LYperLx And LYperLx < 1.3
                L = (LYperLx - 1.2F)
                R = 0.083F * L + 0.0737F
            Case 1.3 <= LYperLx And LYperLx < 1.4
                L = (LYperLx - 1.3F)
                R = 0.063F * L + 0.0820F
            Case 1.4 <= LYperLx And LYperLx < 1.5
                L = (LYperLx - 1.4F)
                R = 0.065F * L + 0.0883F
            Case 1.5 <= LYperLx And LYperLx < 1.6
                L = (LYperLx - 1.5F)
                R = 0.047F * L + 0.0948F
            Case 1.6 <= LYperLx And LYperLx < 1.7
                L = (LYperLx - 1.6F)
                R = 0.042F * L + 0.0995F
            Case 1.7 <= LYperLx And LYperLx < 1.8
                L = (LYperLx - 1.7F)
                R = 0.035F * L + 0.1037F
            Case 1.8 <= LYperLx And LYperLx < 1.9
                L = (LYperLx - 1.8F)
                R = 0.034F * L + 0.1072F
            Case 1.9 <= LYperLx And LYperLx <= 2.0
                L = (LYperLx - 1.9F)
                R = 0.028F * L + 0.1106F
        End Select

        Slab3YFixMx1 = R
    End Function

    ''' <summary>
    ''' Mid-span short-direction coefficient for Slab3FixY. It ranges from 0.0167 at λ = 1.0 to
    ''' 0.0527 at λ = 2.0.
    ''' </summary>
    Private Function Slab3YFixMx2(LYperLx As Single) As Single
        Dim L As Single
        Dim R As Single
        Select Case True
            Case LYperLx < 1.1
                L = (LYperLx - 1.0F)
                R = 0.043F * L + 0.0167F
            Case 1.1 <= LYperLx And LYperLx < 1.2
                L = (LYperLx - 1.1F)
                R = 0.048F * L + 0.0210F
            Case 1.2 <= LYperLx And LYperLx < 1.3
                L = (LYperLx - 1.2F)
                R = 0.052F * L + 0.0258F
            Case 1.3 <= LYperLx And LYperLx < 1.4
                L = (LYperLx - 1.3F)
                R = 0.039F * L + 0.0310F
            Case 1.4 <= LYperLx And LYperLx < 1.5
                L = (LYperLx - 1.4F)
                R = 0.045F * L + 0.0349F
            Case 1.5 <= LYperLx And LYperLx < 1.6
                L = (LYperLx - 1.5F)
                R = 0.034F * L + 0.0394F
            Case 1.6 <= LYperLx And LYperLx < 1.7
                L = (LYperLx - 1.6F)
                R = 0.030F * L + 0.0428F
            Case 1.7 <= LYperLx And LYperLx < 1.8
                L = (LYperLx - 1.7F)
                R = 0.029F * L + 0.0458F
            Case 1.8 <= LYperLx And LYperLx < 1.9
                L = (LYperLx - 1.8F)
                R = 0.028F * L + 0.0487F
            Case 1.9 <= LYperLx And LYperLx <= 2.0
                L = (LYperLx - 1.9F)
                R = 0.012F * L + 0.0515F
        End Select

        Slab3YFixMx2 = R
    End Function

    ''' <summary>
    ''' Long-direction end coefficient for Slab3FixY, rising from 0.0614 at λ = 1.0 to 0.0815 at λ =
    ''' 2.0; above 2.0 it returns 0.
    ''' </summary>
    Private Function Slab3YFixMy1(LYperLx As Single) As Single
        Dim L As Single
        Dim R As Single
        Select Case True
            Case LYperLx < 1.1
                L = (LYperLx - 1.0F)
                R = 0.054F * L + 0.0614F
            Case 1.1 <= LYperLx And LYperLx < 1.2
                L = (LYperLx - 1.1F)
                R = 0.045F * L + 0.0668F
            Case 1.2 <= LYperLx And LYperLx < 1.3
                L = (LYperLx - 1.2F)
                R = 0.035F * L + 0.0713F
            Case 1.3 <= LYperLx And LYperLx < 1.4
                L = (LYperLx - 1.3F)
                R = 0.022F * L + 0.0748F
            Case 1.4 <= LYperLx And LYperLx < 1.5
                L = (LYperLx - 1.4F)
                R = 0.018F * L + 0.0770F
            Case 1.5 <= LYperLx And LYperLx < 1.6
                L = (LYperLx - 1.5F)
                R = 0.012F * L + 0.0788F
            Case 1.6 <= LYperLx And LYperLx < 1.7
                L = (LYperLx - 1.6F)
                R = 0.004F * L + 0.0800F
            Case 1.7 <= LYperLx And LYperLx < 1.8
                L = (LYperLx - 1.7F)
                R = 0.006F * L + 0.0804F
            Case 1.8 <= LYperLx And LYperLx < 1.9
                L = (LYperLx - 1.8F)
                R = 0.004F * L + 0.0810F
            Case 1.9 <= LYperLx And LYperLx <= 2.0
                L = (LYperLx - 1.9F)
                R = 0.001F * L + 0.0814F
        End Select

        Slab3YFixMy1 = R
    End Function

    ''' <summary>
    ''' Negative slopes throughout: the coefficient falls from 0.0228 at λ = 1.0 to 0.0100 at λ =
    ''' 2.0.
    ''' </summary>
    Private Function Slab3YFixMy2(LYperLx As Single) As Single
        Dim L As Single
        Dim R As Single
        Select Case True
            Case LYperLx < 1.1
                L = (LYperLx - 1.0F)
                R = -0.003F * L + 0.0228F
            Case 1.1 <= LYperLx And LYperLx < 1.2
                L = (LYperLx - 1.1F)
                R = -0.008F * L + 0.0225F
            Case 1.2 <= LYperLx And LYperLx < 1.3
                L = (LYperLx - 1.2F)
                R = -0.005F * L + 0.0217F
            Case 1.3 <= LYperLx And LYperLx < 1.4
                L = (LYperLx - 1.3F)
                R = -0.012F * L + 0.0212F
            Case 1.4 <= LYperLx And LYperLx < 1.5
                L = (LYperLx - 1.4F)
                R = -0.018F * L + 0.0200F
            Case 1.5 <= LYperLx And LYperLx < 1.6
                L = (LYperLx - 1.5F)
                R = -0.020F * L + 0.0182F
            Case 1.6 <= LYperLx And LYperLx < 1.7
                L = (LYperLx - 1.6F)
                R = -0.015F * L + 0.0162F
            Case 1.7 <= LYperLx And LYperLx < 1.8
                L = (LYperLx - 1.7F)
                R = -0.017F * L + 0.0147F
            Case 1.8 <= LYperLx And LYperLx < 1.9
                L = (LYperLx - 1.8F)
                R = -0.015F * L + 0.0130F
            Case 1.9 <= LYperLx And LYperLx <= 2.0
                L = (LYperLx - 1.9F)
                R = -0.015F * L + 0.0115F
        End Select

        Slab3YFixMy2 = R
    End Function

    ''' <summary>
    ''' Coefficient used by Slab3FixX, and so by Slab3FixCalc when SprtXY = 1. λ = 1.0 returns
    ''' 0.0614, λ = 2.0 returns 0.0833, and above 2.0 it returns 0.
    ''' </summary>
    Private Function Slab3XFixMx1(LYperLx As Single) As Single
        Dim L As Single
        Dim R As Single
        Select Case True
            Case LYperLx < 1.1
                L = (LYperLx - 1.0F)
                R = 0.063F * L + 0.0614F
            Case 1.1 <= LYperLx And LYperLx < 1.2
                L = (LYperLx - 1.1F)
                R = 0.046F * L + 0.0677F
            Case 1.2 <= LYperLx And LYperLx < 1.3
                L = (LYperLx - 1.2F)
                R = 0.031F * L + 0.0723F
            Case 1.3 <= LYperLx And LYperLx < 1.4
                L = (LYperLx - 1.3F)
                R = 0.027F * L + 0.0754F
            Case 1.4 <= LYperLx And LYperLx < 1.5
                L = (LYperLx - 1.4F)
                R = 0.019F * L + 0.0781F
            Case 1.5 <= LYperLx And LYperLx < 1.6
                L = (LYperLx - 1.5F)
                R = 0.014F * L + 0.0800F
            Case 1.6 <= LYperLx And LYperLx < 1.7
                L = (LYperLx - 1.6F)
                R = 0.009F * L + 0.0814F
            Case 1.7 <= LYperLx And LYperLx < 1.8
                L = (LYperLx - 1.7F)
                R = 0.004F * L + 0.0823F
            Case 1.8 <= LYperLx And LYperLx < 1.9
                L = (LYperLx - 1.8F)
                R = 0.005F * L + 0.0827F
            Case 1.9 <= LYperLx And LYperLx <= 2.0
                L = (LYperLx - 1.9F)
                R = 0.001F * L + 0.0832F
        End Select

        Slab3XFixMx1 = R
    End Function

    ''' <summary>
    ''' Mid-span short-direction coefficient for Slab3FixX, from 0.0228 at λ = 1.0 to 0.0406 at λ =
    ''' 2.0.
    ''' </summary>
    Private Function Slab3XFixMx2(LYperLx As Single) As Single
        Dim L As Single
        Dim R As Single
        Select Case True
            Case LYperLx < 1.1
                L = (LYperLx - 1.0F)
                R = 0.039F * L + 0.0228F
            Case 1.1 <= LYperLx And LYperLx < 1.2
                L = (LYperLx - 1.1F)
                R = 0.029F * L + 0.0267F
            Case 1.2 <= LYperLx And LYperLx < 1.3
                L = (LYperLx - 1.2F)
                R = 0.028F * L + 0.0296F
            Case 1.3 <= LYperLx And LYperLx < 1.4
                L = (LYperLx - 1.3F)
                R = 0.023F * L + 0.0324F
            Case 1.4 <= LYperLx And LYperLx < 1.5
                L = (LYperLx - 1.4F)
                R = 0.018F * L + 0.0347F
            Case 1.5 <= LYperLx And LYperLx < 1.6
                L = (LYperLx - 1.5F)
                R = 0.015F * L + 0.0365F
            Case 1.6 <= LYperLx And LYperLx < 1.7
                L = (LYperLx - 1.6F)
                R = 0.010F * L + 0.0380F
            Case 1.7 <= LYperLx And LYperLx < 1.8
                L = (LYperLx - 1.7F)
                R = 0.007F * L + 0.0390F
            Case 1.8 <= LYperLx And LYperLx < 1.9
                L = (LYperLx - 1.8F)
                R = 0.005F * L + 0.0397F
            Case 1.9 <= LYperLx And LYperLx <= 2
                L = (LYperLx - 1.9F)
                R = 0.004F * L + 0.0402F
        End Select

        Slab3XFixMx2 = R
    End Function

    ''' <summary>
    ''' Interpolates only below 1.2; for λ of 1.2 and above it returns 0.0572 whatever the ratio,
    ''' with no upper limit.
    ''' </summary>
    Private Function Slab3XFixMy1(LYperLx As Single) As Single
        Dim L As Single
        Dim R As Single
        Select Case True
            Case LYperLx < 1.1
                L = (LYperLx - 1.0F)
                R = 0.054F * L + 0.0614F
            Case 1.1 <= LYperLx And LYperLx < 1.2
                L = (LYperLx - 1.1F)
                R = 0.045F * L + 0.0668F
            Case 1.2 <= LYperLx
                R = 0.0572
        End Select

        Slab3XFixMy1 = R
    End Function

    ''' <summary>
    ''' Falls with λ up to 1.8, then rises slightly: 0.0119 at 1.8 and 0.0122 at 2.0.
    ''' </summary>
    Private Function Slab3XFixMy2(LYperLx As Single) As Single
        Dim L As Single
        Dim R As Single
        Select Case True
            Case LYperLx < 1.1
                L = (LYperLx - 1.0F)
                R = -0.009F * L + 0.0167F
            Case 1.1 <= LYperLx And LYperLx < 1.2
                L = (LYperLx - 1.1F)
                R = -0.01F * L + 0.0158F
            Case 1.2 <= LYperLx And LYperLx < 1.3
                L = (LYperLx - 1.2F)
                R = -0.01F * L + 0.0148F
            Case 1.3 <= LYperLx And LYperLx < 1.4
                L = (LYperLx - 1.3F)
                R = -0.006F * L + 0.0138F
            Case 1.4 <= LYperLx And LYperLx < 1.5
                L = (LYperLx - 1.4F)
                R = -0.004F * L + 0.0132F
            Case 1.5 <= LYperLx And LYperLx < 1.6
                L = (LYperLx - 1.5F)
                R = -0.004F * L + 0.0128F
            Case 1.6 <= LYperLx And LYperLx < 1.7
                L = (LYperLx - 1.6F)
                R = -0.002F * L + 0.0124F
            Case 1.7 <= LYperLx And LYperLx < 1.8
                L = (LYperLx - 1.7F)
                R = -0.003F * L + 0.0122F
            Case 1.8 <= LYperLx And LYperLx < 1.9
                L = (LYperLx - 1.8F)
                R = 0.001F * L + 0.0119F
            Case 1.9 <= LYperLx And LYperLx <= 2
                L = (LYperLx - 1.9F)
                R = 0.002F * L + 0.0120F
        End Select

        Slab3XFixMy2 = R
    End Function

    ''' <summary>
    ''' Fills the ByRef outputs with the four Slab3XFix* coefficients for one λ; Slab3FixCalc calls
    ''' it when SprtXY = 1.
    ''' </summary>
    Public Sub Slab3FixX(LYperLx As Single, ByRef mX1 As Single, ByRef mX2 As Single, ByRef mY1 As Single, ByRef mY2 As Single)
        mX1 = Slab3XFixMx1(LYperLx)
        mX2 = Slab3XFixMx2(LYperLx)
        mY1 = Slab3XFixMy1(LYperLx)
        mY2 = Slab3XFixMy2(LYperLx)
    End Sub

    ''' <summary>
    ''' Fills the ByRef outputs with the four Slab3YFix* coefficients; Slab3FixCalc calls it when
    ''' SprtXY = 2.
    ''' </summary>
    Public Sub Slab3FixY(LYperLx As Single, ByRef mX1 As Single, ByRef mX2 As Single, ByRef mY1 As Single, ByRef mY2 As Single)
        mX1 = Slab3YFixMx1(LYperLx)
        mX2 = Slab3YFixMx2(LYperLx)
        mY1 = Slab3YFixMy1(LYperLx)
        mY2 = Slab3YFixMy2(LYperLx)
    End Sub

    ''' <summary>
    ''' Three-fixed-edge slab under uniform w. SprtXY picks the coefficient set: 1 uses Slab3FixX
    ''' and 2 uses Slab3FixY. Each moment is w·coef·(short span)², written to the ByRef outputs, and
    ''' the returned text repeats each product together with λ.
    ''' </summary>
    Public Function Slab3FixCalc(Lx As Single, Ly As Single, SprtXY As Integer, w As Single, ByRef mX1 As Single, ByRef mX2 As Single, ByRef mY1 As Single, ByRef mY2 As Single) As String
        Dim sLx As Single
        Dim lLx As Single
        Dim Lambda As Single
        Dim Lambda2 As Single
        Dim smX1 As Single
        Dim smX2 As Single
        Dim smY1 As Single
        Dim smY2 As Single
        Dim sansw As String

        ' Set beforehand so that the exit for an invalid SprtXY returns an empty string.
        sansw = ""
        If (Lx < Ly) Then
            sLx = (Lx)
            lLx = (Ly)
        Else
            sLx = (Ly)
            lLx = (Lx)
        End If

        Lambda = lLx / sLx
        Select Case SprtXY
            Case 1
                sansw = "三辺固定 X辺支持版　　　"
                Slab3FixX(Lambda, smX1, smX2, smY1, smY2)
            Case 2
                sansw = "三辺固定 Y辺支持版　　　"
                Slab3FixY(Lambda, smX1, smX2, smY1, smY2)
            ' Any other SprtXY shows a message box and returns empty text at once. The ByRef
            ' moment arguments then keep whatever the caller passed in.
            Case Else
                MsgBox("支持辺の指定が不適当です。")
                Return sansw
        End Select

        ' Lambda2 is the short span squared. E.g. Lx = 3, Ly = 4.5, w = 10, SprtXY = 2 gives λ =
        ' 1.5, smX1 = 0.0948 and mX1 = 10·0.0948·9 ≈ 8.53.
        Lambda2 = (sLx) * (sLx)
        mX1 = w * smX1 * Lambda2
        mX2 = w * smX2 * Lambda2
        mY1 = w * smY1 * Lambda2
        mY2 = w * smY2 * Lambda2

        ' The text shows the coefficients to three decimals and the load to two, so the printed
        ' product may differ slightly from the stored moment.
        sansw &= "λ = " & Format(lLx, "0.000") & " / " & Format(sLx, "0.000")
        sansw &= " = " & Format(Lambda, "0.000") & vbCrLf
        sansw &= "Mx1 = " & Format(smX1, "0.000") & " * " & Format(w, "0.00") & " * "
        sansw &= Format(sLx, "0.000") & "^2 = " & Format(mX1, "0.000") & vbCrLf
        sansw &= "Mx2 = " & Format(smX2, "0.000") & " * " & Format(w, "0.00") & " * "
        sansw &= Format(sLx, "0.000") & "^2 = " & Format(mX2, "0.000") & vbCrLf
        sansw &= "My1 = " & Format(smY1, "0.000") & " * " & Format(w, "0.00") & " * "
        sansw &= Format(sLx, "0.000") & "^2 = " & Format(mY1, "0.000") & vbCrLf
        sansw &= "My2 = " & Format(smY2, "0.000") & " * " & Format(w, "0.00") & " * "
        sansw &= Format(sLx, "0.000") & "^2 = " & Format(mY2, "0.000") & vbCrLf

        Return sansw
    End Function

    ''' <summary>
    ''' Table for the slab with two fixed and two supported edges. Unlike the four- and three-fixed
    ''' tables, its last segment has no upper bound, so λ above 2.0 extrapolates linearly instead of
    ''' returning 0. E.g. λ = 2.2 gives 0.012·0.3 + 0.1178 = 0.1214.
    ''' </summary>
    Private Function Slab2FixMx1(LYperLx As Single) As Single
        Dim L As Single
        Dim R As Single
        Select Case True
            Case LYperLx < 1.1
                L = (LYperLx - 1.0F)
                R = 0.090F * L + 0.0700F
            Case 1.1 <= LYperLx And LYperLx < 1.2
                L = (LYperLx - 1.1F)
                R = 0.080F * L + 0.0790F
            Case 1.2 <= LYperLx And LYperLx < 1.3
                L = (LYperLx - 1.2F)
                R = 0.066F * L + 0.0870F
            Case 1.3 <= LYperLx And LYperLx < 1.4
                L = (LYperLx - 1.3F)
                R = 0.055F * L + 0.0936F
            Case 1.4 <= LYperLx And LYperLx < 1.5
                L = (LYperLx - 1.4F)
                R = 0.049F * L + 0.0991F
            Case 1.5 <= LYperLx And LYperLx < 1.6
                L = (LYperLx - 1.5F)
                R = 0.036F * L + 0.104F
            Case 1.6 <= LYperLx And LYperLx < 1.7
                L = (LYperLx - 1.6F)
                R = 0.036F * L + 0.1076F
            Case 1.7 <= LYperLx And LYperLx < 1.8
                L = (LYperLx - 1.7F)
                R = 0.028F * L + 0.1112F
            Case 1.8 <= LYperLx And LYperLx < 1.9
                L = (LYperLx - 1.8F)
                R = 0.038F * L + 0.1140F
            Case 1.9 <= LYperLx
                L = (LYperLx - 1.9F)
                R = 0.012F * L + 0.1178F
        End Select

        Slab2FixMx1 = R
    End Function

    ''' <summary>
    ''' Same open-ended last segment: λ above 1.9 keeps the 0.018 slope from the base 0.0538.
    ''' </summary>
    Private Function Slab2FixMx2(LYperLx As Single) As Single
        Dim L As Single
        Dim R As Single
        Select Case True
            Case LYperLx < 1.1
                L = (LYperLx - 1.0F)
                R = 0.053F * L + 0.0230F
            Case 1.1 <= LYperLx And LYperLx < 1.2
                L = (LYperLx - 1.1F)
                R = 0.049F * L + 0.0283F
            Case 1.2 <= LYperLx And LYperLx < 1.3
                L = (LYperLx - 1.2F)
                R = 0.037F * L + 0.0332F
            Case 1.3 <= LYperLx And LYperLx < 1.4
                L = (LYperLx - 1.3F)
                R = 0.044F * L + 0.0369F
            Case 1.4 <= LYperLx And LYperLx < 1.5
                L = (LYperLx - 1.4F)
                R = 0.034F * L + 0.0413F
            Case 1.5 <= LYperLx And LYperLx < 1.6
                L = (LYperLx - 1.5F)
                R = 0.027F * L + 0.0447F
            Case 1.6 <= LYperLx And LYperLx < 1.7
                L = (LYperLx - 1.6F)
                R = 0.028F * L + 0.0474F
            Case 1.7 <= LYperLx And LYperLx < 1.8
                L = (LYperLx - 1.7F)
                R = 0.018F * L + 0.0502F
            Case 1.8 <= LYperLx And LYperLx < 1.9
                L = (LYperLx - 1.8F)
                R = 0.018F * L + 0.0520F
            Case 1.9 <= LYperLx
                L = (LYperLx - 1.9F)
                R = 0.018F * L + 0.0538F
        End Select

        Slab2FixMx2 = R
    End Function

    ''' <summary>
    ''' Held at 0.0818 from λ = 1.7 upward, for any larger ratio.
    ''' </summary>
    Private Function Slab2FixMy1(LYperLx As Single) As Single
        Dim L As Single
        Dim R As Single
        Select Case True
            Case LYperLx < 1.1
                L = (LYperLx - 1.0F)
                R = 0.032F * L + 0.0700F
            Case 1.1 <= LYperLx And LYperLx < 1.2
                L = (LYperLx - 1.1F)
                R = 0.029F * L + 0.0732F
            Case 1.2 <= LYperLx And LYperLx < 1.3
                L = (LYperLx - 1.2F)
                R = 0.018F * L + 0.0761F
            Case 1.3 <= LYperLx And LYperLx < 1.4
                L = (LYperLx - 1.3F)
                R = 0.019F * L + 0.0779F
            Case 1.4 <= LYperLx And LYperLx < 1.5
                L = (LYperLx - 1.4F)
                R = 0.006F * L + 0.0798F
            Case 1.5 <= LYperLx And LYperLx < 1.6
                L = (LYperLx - 1.5F)
                R = 0.008F * L + 0.0804F
            Case 1.6 <= LYperLx And LYperLx < 1.7
                L = (LYperLx - 1.6F)
                R = 0.006F * L + 0.0812F
            Case 1.7 <= LYperLx
                R = 0.0818
        End Select

        Slab2FixMy1 = R
    End Function

    ''' <summary>
    ''' Decreasing coefficient, flat at 0.0165 from λ = 1.9 upward.
    ''' </summary>
    Private Function Slab2FixMy2(LYperLx As Single) As Single
        Dim L As Single
        Dim R As Single
        Select Case True
            Case LYperLx < 1.1
                L = (LYperLx - 1.0F)
                R = -0.01F * L + 0.025F
            Case 1.1 <= LYperLx And LYperLx < 1.2
                L = (LYperLx - 1.1F)
                R = -0.012F * L + 0.024F
            Case 1.2 <= LYperLx And LYperLx < 1.3
                L = (LYperLx - 1.2F)
                R = -0.011F * L + 0.0228F
            Case 1.3 <= LYperLx And LYperLx < 1.4
                L = (LYperLx - 1.3F)
                R = -0.021F * L + 0.0217F
            Case 1.4 <= LYperLx And LYperLx < 1.5
                L = (LYperLx - 1.4F)
                R = -0.014F * L + 0.0196F
            Case 1.5 <= LYperLx And LYperLx < 1.6
                L = (LYperLx - 1.5F)
                R = -0.007F * L + 0.0182F
            Case 1.6 <= LYperLx And LYperLx < 1.7
                L = (LYperLx - 1.6F)
                R = -0.003F * L + 0.0175F
            Case 1.7 <= LYperLx And LYperLx < 1.8
                L = (LYperLx - 1.7F)
                R = -0.003F * L + 0.0172F
            Case 1.8 <= LYperLx And LYperLx < 1.9
                L = (LYperLx - 1.8F)
                R = -0.004F * L + 0.0169F
            Case 1.9 <= LYperLx
                R = 0.0165
        End Select

        Slab2FixMy2 = R
    End Function

    ''' <summary>
    ''' Fills the ByRef outputs with the four Slab2Fix* coefficients for one λ; Slab2FixCalc calls
    ''' it.
    ''' </summary>
    Public Sub Slab2Fix(LYperLx As Single, ByRef mX1 As Single, ByRef mX2 As Single, ByRef mY1 As Single, ByRef mY2 As Single)
        mX1 = Slab2FixMx1(LYperLx)
        mX2 = Slab2FixMx2(LYperLx)
        mY1 = Slab2FixMy1(LYperLx)
        mY2 = Slab2FixMy2(LYperLx)
    End Sub

    ''' <summary>
    ''' Two fixed and two supported edges: orders the spans, takes λ = long/short, gets coefficients
    ''' through Slab2Fix, and returns each moment as w·coef·(short span)² through the ByRef outputs
    ''' along with an explanation text. Example Lx = 5, Ly = 4, w = 6: sLx = 4, λ = 1.25, smX1 =
    ''' 0.066·0.05 + 0.0870 = 0.0903, so mX1 = 6·0.0903·16 ≈ 8.67.
    ''' </summary>
    Public Function Slab2FixCalc(Lx As Single, Ly As Single, w As Single, ByRef mX1 As Single, ByRef mX2 As Single, ByRef mY1 As Single, ByRef mY2 As Single) As String
        Dim sLx As Single
        Dim lLx As Single
        Dim Lambda As Single
        Dim Lambda2 As Single
        Dim smX1 As Single
        Dim smX2 As Single
        Dim smY1 As Single
        Dim smY2 As Single
        Dim sansw As String

        ' Equal spans take the Else branch; either way λ is at least 1, the lowest bound the
        ' tables start from.
        If (Lx < Ly) Then
            sLx = (Lx)
            lLx = (Ly)
        Else
            sLx = (Ly)
            lLx = (Lx)
        End If

        Lambda = lLx / sLx
        Slab2Fix(Lambda, smX1, smX2, smY1, smY2)

        ' Lambda2 is the short span squared, the same factor used by the other *Calc functions.
        Lambda2 = (sLx) * (sLx)
        mX1 = w * smX1 * Lambda2
        mX2 = w * smX2 * Lambda2
        mY1 = w * smY1 * Lambda2
        mY2 = w * smY2 * Lambda2

        ' Header line with the case name, then the λ line and four moment lines, each showing
        ' coefficient, load and short span beside the result.
        sansw = "二辺固定二辺支持版　　　"
        sansw &= "λ = " & Format(lLx, "0.000") & " / " & Format(sLx, "0.000")
        sansw &= " = " & Format(Lambda, "0.000") & vbCrLf
        sansw &= "Mx1 = " & Format(smX1, "0.000") & " * " & Format(w, "0.00") & " * "
        sansw &= Format(sLx, "0.000") & "^2 = " & Format(mX1, "0.000") & vbCrLf
        sansw &= "Mx2 = " & Format(smX2, "0.000") & " * " & Format(w, "0.00") & " * "
        sansw &= Format(sLx, "0.000") & "^2 = " & Format(mX2, "0.000") & vbCrLf
        sansw &= "My1 = " & Format(smY1, "0.000") & " * " & Format(w, "0.00") & " * "
        sansw &= Format(sLx, "0.000") & "^2 = " & Format(mY1, "0.000") & vbCrLf
        sansw &= "My2 = " & Format(smY2, "0.000") & " * " & Format(w, "0.00") & " * "
        sansw &= Format(sLx, "0.000") & "^2 = " & Format(mY2, "0.000") & vbCrLf

        Return sansw
    End Function
End Class
