''' <summary>
''' Computes bending moments for rectangular floor slabs under several edge-restraint cases, and the
''' bar areas those moments call for. Each public *Calc function puts the shorter span in Lt and
''' forms λ = Lp / Lt. It collects four coefficients through a gathering Sub whose private helpers
''' interpolate linearly between tabulated points 0.1 apart in λ. It rounds each coefficient to
''' three decimals, multiplies by load and Lt², writes the moments into its ByRef arguments and
''' returns a text report of the working. SlabAt turns four such moments, with depths and an
''' allowable stress, into areas the same way. No module-level state is kept.
''' </summary>
Module slab
#Region "告示 四辺支持床版の長辺方向及び短辺方向に生ずる曲げモーメントを算定する方法（告示第１８５６号）"
    ''' <summary>
    ''' Edge conditions as bit flags. The single-edge members are b = 1, r = 2, t = 4 and l = 8, and
    ''' every other member is a sum of them: Pin2bl = 9 = 1 + 8, Pin2br = 3 = 1 + 2, Pin3b = 14 = 2
    ''' + 4 + 8 (every bit but b), Pin4 = 15 (all four bits) and Fix4 = 0 (no bits). A value can
    ''' therefore be tested edge by edge with And, e.g. (Pin3t And Fix3t) = 0 because Pin3t = 11
    ''' lacks the 4 bit.
    ''' </summary>
    Public Enum SLABFix
        Fix4 = 0
        Fix3b = 1
        Fix3r = 2
        Fix3t = 4
        Fix3l = 8
        Pin2bl = 9
        Pin2br = 3
        Pin2tr = 6
        Pin2tl = 12
        Pin3b = 14
        Pin3t = 11
        Pin3r = 13
        Pin3l = 7
        Pin4 = 15
    End Enum
    ''' <summary>
    ''' Splits the two loads into a common part w1 = min(Wx, Wy) and an excess wp = |Wx − Wy|. The
    ''' common part uses the all-fixed coefficients from Slab4FixW and the excess uses the
    ''' one-free-edge coefficients, so each moment is (w1·cW + wp·cC)·Lt². Example: Lx = 3, Ly =
    ''' 4.5, Wx = Wy = 5 gives Lt = 3, λ = 1.5, wp = 0 and an Mx1 coefficient of 0.835 / 12 ≈
    ''' 0.0696, rounded to 0.070, so Mx1 = 5 × 0.070 × 9 = 3.15.
    ''' </summary>
    Public Function Slab4FixCalc(ByVal Lx As Single, ByVal Ly As Single, ByVal Wx As Single, ByVal Wy As Single _
                                 , ByRef Mx1 As Single, ByRef Mx2 As Single, ByRef My1 As Single, ByRef My2 As Single) As String
        '0.4.1　四辺を固定された長方形板
        Dim Lt As Single '等分布長さ
        Dim Lp As Single '三角分布長さ
        ' Equal spans take the Else branch, so Lt = Ly. Either way Lt ≤ Lp, so λ is at least 1 for
        ' positive spans, which suits the helpers' first table step starting at 1.
        If Lx < Ly Then
            Lt = Lx '短辺の長さ
            Lp = Ly
        Else
            Lt = Ly '短辺の長さ
            Lp = Lx
        End If
        ' With Lt = 0 this Single division gives infinity, or NaN when Lp is also 0, rather than
        ' raising an exception.
        Dim Lyperlx As Single = Lp / Lt '長辺Lyと短辺Lxの比
        ' wp is never assigned when the loads are equal, so it keeps its default 0. The *C
        ' coefficients are then also left at 0, because they are only fetched in the Else branch
        ' below.
        Dim w1 As Single, wp As Single
        Dim My1C As Single '表3のMy1(固定辺の中央の曲げモーメント)
        Dim Mx2C As Single '表3のMx2(固定辺の中央の曲げモーメント)
        Dim Mx1C As Single '表3のMx1(自由辺の中央の曲げモーメント)
        Dim My2C As Single '表3のMy2(自由辺の中央の曲げモーメント)
        ' The *W values receive the all-edges-fixed coefficients from Slab4FixW and are filled on
        ' every path. The *C values receive the one-free-edge coefficients and matter only when wp
        ' is not 0.
        Dim Mx1W As Single, Mx2W As Single, My1W As Single, My2W As Single
        'すべての辺が固定で2方向の荷重内容が同じ時
        If Wx = Wy Then
            ' Identical loads in both directions: the whole load is treated as the common part and
            ' no excess term arises.
            w1 = Wx
        Else
            ' Example: Wx = 5, Wy = 8 gives w1 = 5 and wp = 3, and swapping the loads gives the
            ' same split. Only the size of the difference reaches the excess term, not which
            ' direction carries it.
            If Wx < Wy Then
                w1 = Wx
                wp = Wy - Wx
            Else
                w1 = Wy
                wp = Wx - Wy
            End If
            ' The coefficient set for the excess is chosen by which span is shorter, not by which
            ' load is larger. Lx < Ly uses the Wx tables, and Lx ≥ Ly, equal spans included, uses
            ' the Wy tables.
            If Lx < Ly Then
                Slab4Fix3Wx(Lyperlx, Mx1C, Mx2C, My1C, My2C)
                'すべての辺が固定 LX辺が自由辺で2方向の荷重内容が異なる時(3辺固定1辺自由版)
            Else
                Slab4Fix3Wy(Lyperlx, Mx1C, Mx2C, My1C, My2C)
                'すべての辺が固定 Ly辺が自由辺で2方向の荷重内容が異なる時(3辺固定1辺自由版)
            End If
        End If
        'すべての辺が固定で2方向の荷重内容が異なり、一方が3角分布荷重の時、3角分布荷重による曲げモーメント（三辺固定1のみ自由版より）
        Slab4FixW(Lyperlx, Mx1W, Mx2W, My1W, My2W) '(a)四辺固定 電卓
        ' Each coefficient is rounded to three decimals before it is multiplied, so the result
        ' agrees with the three-decimal figures printed in the report. Math.Round's default sends
        ' exact ties to the even digit. With wp = 0 the second product is zero and only the common
        ' part counts.
        Mx1 = w1 * Math.Round(Mx1W, 3) + wp * Math.Round(Mx1C, 3)
        Mx2 = w1 * Math.Round(Mx2W, 3) + wp * Math.Round(Mx2C, 3)
        My1 = w1 * Math.Round(My1W, 3) + wp * Math.Round(My1C, 3)
        My2 = w1 * Math.Round(My2W, 3) + wp * Math.Round(My2C, 3)

        ' Scaling by the short span squared turns the per-load coefficients into moments.
        ' Continuing the example, 5 × 0.070 = 0.35 and 0.35 × 3² = 3.15. The ^ operator yields a
        ' Double that is stored back into the Single.
        Mx1 = Mx1 * Lt ^ 2
        Mx2 = Mx2 * Lt ^ 2
        My1 = My1 * Lt ^ 2
        My2 = My2 * Lt ^ 2
        ' The report begins with a header and the λ = Lp / Lt line, then one line per moment in
        ' the order Mx1, Mx2, My1, My2.
        Dim strResult As String = "四辺固定版　　　"
        strResult = strResult & "λ = " & Format(Lp, "0.000") & " / " & Format(Lt, "0.000")
        strResult = strResult & " = " & Format(Lyperlx, "0.000") & vbCrLf
        ' Two layouts are used. Equal loads print a single coefficient × load × Lt² product.
        ' Unequal loads print the bracketed sum of the common and excess terms. Both show
        ' coefficients formatted to three places, matching the rounded values used above.
        If wp = 0 Then
            strResult = strResult & "Mx1 = " & Format(Mx1W, "0.000") & " * " & Format(w1, "0.00") & " * "
            strResult = strResult & Format(Lt, "0.000") & "^2 = " & Format(Mx1, "0.000") & vbCrLf
            strResult = strResult & "Mx2 = " & Format(Mx2W, "0.000") & " * " & Format(w1, "0.00") & " * "
            strResult = strResult & Format(Lt, "0.000") & "^2 = " & Format(Mx2, "0.000") & vbCrLf
            strResult = strResult & "My1 = " & Format(My1W, "0.000") & " * " & Format(w1, "0.00") & " * "
            strResult = strResult & Format(Lt, "0.000") & "^2 = " & Format(My1, "0.000") & vbCrLf
            strResult = strResult & "My2 = " & Format(My2W, "0.000") & " * " & Format(w1, "0.00") & " * "
            strResult = strResult & Format(Lt, "0.000") & "^2 = " & Format(My2, "0.000") & vbCrLf
        Else
            strResult = strResult & "Mx1 = ( " & Format(Mx1W, "0.000") & " * " & Format(w1, "0.00")
            strResult = strResult & " + " & Format(Mx1C, "0.000") & " * " & Format(wp, "0.00") & " ) * "
            strResult = strResult & Format(Lt, "0.000") & "^2 = " & Format(Mx1, "0.000") & vbCrLf
            strResult = strResult & "Mx2 = ( " & Format(Mx2W, "0.000") & " * " & Format(w1, "0.00")
            strResult = strResult & " + " & Format(Mx2C, "0.000") & " * " & Format(wp, "0.00") & " ) * "
            strResult = strResult & Format(Lt, "0.000") & "^2 = " & Format(Mx2, "0.000") & vbCrLf
            strResult = strResult & "My1 = ( " & Format(My1W, "0.000") & " * " & Format(w1, "0.00")
            strResult = strResult & " + " & Format(My1C, "0.000") & " * " & Format(wp, "0.00") & " ) * "
            strResult = strResult & Format(Lt, "0.000") & "^2 = " & Format(My1, "0.000") & vbCrLf
            strResult = strResult & "My2 = ( " & Format(My2W, "0.000") & " * " & Format(w1, "0.00")
            strResult = strResult & " + " & Format(My2C, "0.000") & " * " & Format(wp, "0.00") & " ) * "
            strResult = strResult & Format(Lt, "0.000") & "^2 = " & Format(My2, "0.000") & vbCrLf
        End If
        Return strResult
    End Function
    ''' <summary>
    ''' The all-edges-fixed coefficients come from m1 = λ⁴ / (λ⁴ + 1), which is 0.5 at λ = 1 and
    ''' tends toward 1 as λ grows. At λ = 1, Mx1 = 0.5/12 ≈ 0.0417 and Mx2 ≈ 0.0278. At λ = 2, m1 =
    ''' 16/17 ≈ 0.941, Mx1 ≈ 0.0784 and Mx2 ≈ 0.0523.
    ''' </summary>
    Public Sub Slab4FixW(ByVal LYperLx As Single, ByRef Mx1 As Single, ByRef Mx2 As Single, ByRef My1 As Single, ByRef My2 As Single)
        Dim m1 As Single = Math.Pow(LYperLx, 4) / (Math.Pow(LYperLx, 4) + 1)
        Mx1 = m1 / 12
        Mx2 = m1 / 18
        ' The My pair is independent of λ: 1/24 ≈ 0.0417 and 1/36 ≈ 0.0278 for every ratio. At λ =
        ' 1 this equals the Mx pair.
        My1 = 1 / 24
        My2 = 1 / 36
    End Sub
    ''' <summary>
    ''' Fills all four ByRef outputs from the Wx-table helpers for one λ. The helpers share no
    ''' state, so their call order has no effect.
    ''' </summary>
    Public Sub Slab4Fix3Wx(ByVal LYperLx As Single, ByRef Mx1 As Single, ByRef Mx2 As Single, ByRef My1 As Single, ByRef My2 As Single)
        Mx1 = Slab4Fix3WxMx1(LYperLx) '0.4.2　周辺の1辺が自由辺である四辺固定版(LX辺が自由辺)のMx1
        Mx2 = Slab4Fix3WxMx2(LYperLx) '0.4.2　周辺の1辺が自由辺である四辺固定版(LX辺が自由辺)のMx2
        My1 = Slab4Fix3WxMy1(LYperLx) '0.4.2　周辺の1辺が自由辺である四辺固定版(LX辺が自由辺)のMy1
        My2 = Slab4Fix3WxMy2(LYperLx) '0.4.2　周辺の1辺が自由辺である四辺固定版(LX辺が自由辺)のMy2
    End Sub
    ''' <summary>
    ''' Same gathering for the Wy tables. Its My2 helper returns a constant, so only three of the
    ''' four outputs vary with λ.
    ''' </summary>
    Public Sub Slab4Fix3Wy(ByVal LYperLx As Single, ByRef Mx1 As Single, ByRef Mx2 As Single, ByRef My1 As Single, ByRef My2 As Single)
        Mx1 = Slab4Fix3WyMx1(LYperLx) '0.4.2　周辺の1辺が自由辺である四辺固定版(LY辺が自由辺)のMx1
        Mx2 = Slab4Fix3WyMx2(LYperLx) '0.4.2　周辺の1辺が自由辺である四辺固定版(LY辺が自由辺)のMx2
        My1 = Slab4Fix3WyMy1(LYperLx) '0.4.2　周辺の1辺が自由辺である四辺固定版(LY辺が自由辺)のMy1
        My2 = Slab4Fix3WyMy2(LYperLx) '0.4.2　周辺の1辺が自由辺である四辺固定版(LY辺が自由辺)のMy2
    End Sub
    ''' <summary>
    ''' Piecewise-linear interpolation. Each Case covers one 0.1 step of λ, the local Lx holds the
    ''' offset from that step's start, and the result is the tabulated start value plus slope ×
    ''' offset. Each slope × 0.1 lands on the next start, e.g. 0.0335 + 0.041 × 0.1 = 0.0376. Select
    ''' Case True takes the first true Case, so λ = 1 uses the first line. Example: λ = 1.25 gives
    ''' 0.0406 + 0.024 × 0.05 = 0.0418. A λ above 2 matches no Case and returns the Single default
    ''' 0.
    ''' </summary>
    Private Function Slab4Fix3WxMx1(ByVal LYperLx As Single) As Single 'X短辺が自由辺
        '表表2から LX/0.02(Ly≧1.1Lxの時は0.03)β㎡当たりのM1を求める  LY/LXの比がβの時
        Dim Lx As Single '距離
        Dim Mx1 As Single
        ' Each Case's lower bound repeats the previous upper bound, so a boundary value such as
        ' 1.3 belongs to the higher step. Continuity makes both steps agree there.
        Select Case True
            Case LYperLx < 1.1
                Lx = LYperLx - 1
                Mx1 = 0.041 * Lx + 0.0335
            Case 1.1 <= LYperLx And LYperLx < 1.2
                Lx = LYperLx - 1.1
                Mx1 = 0.03 * Lx + 0.0376
            Case 1.2 <= LYperLx And LYperLx < 1.3
                Lx = LYperLx - 1.2
                Mx1 = 0.024 * Lx + 0.0406
            Case 1.3 <= LYperLx And LYperLx < 1.4
                Lx = LYperLx - 1.3
                Mx1 = 0.02 * Lx + 0.043
            Case 1.4 <= LYperLx And LYperLx < 1.5
                Lx = LYperLx - 1.4
                Mx1 = 0.012 * Lx + 0.045
            Case 1.5 <= LYperLx And LYperLx < 1.6
                Lx = LYperLx - 1.5
                Mx1 = 0.01 * Lx + 0.0462
            Case 1.6 <= LYperLx And LYperLx < 1.7
                Lx = LYperLx - 1.6
                Mx1 = 0.008 * Lx + 0.0472
            Case 1.7 <= LYperLx And LYperLx < 1.8
                Lx = LYperLx - 1.7
                Mx1 = 0.005 * Lx + 0.048
            Case 1.8 <= LYperLx And LYperLx < 1.9
                Lx = LYperLx - 1.8
                Mx1 = 0.005 * Lx + 0.0485
            Case 1.9 <= LYperLx And LYperLx <= 2
                Lx = LYperLx - 1.9
                Mx1 = 0.005 * Lx + 0.049
        End Select
        Return Mx1
    End Function
    ''' <summary>
    ''' Same interpolation scheme, with steps again joining end to start (0.01 + 0.02 × 0.1 =
    ''' 0.012). Example: λ = 1.55 gives 0.0175 + 0.01 × 0.05 = 0.0180. A λ beyond 2 again falls
    ''' through every Case and leaves 0.
    ''' </summary>
    Private Function Slab4Fix3WxMx2(ByVal LYperLx As Single) As Single 'X短辺が自由辺
        '表表2から LX/0.01(Ly≧1.1Lxの時は0.02)β㎡当たりのM2を求める  LY/LXの比がβの時
        Dim Lx As Single '距離
        Dim Mx2 As Single
        Select Case True
            Case LYperLx < 1.1
                Lx = LYperLx - 1
                Mx2 = 0.02 * Lx + 0.01
            Case 1.1 <= LYperLx And LYperLx < 1.2
                Lx = LYperLx - 1.1
                Mx2 = 0.016 * Lx + 0.012
            Case 1.2 <= LYperLx And LYperLx < 1.3
                Lx = LYperLx - 1.2
                Mx2 = 0.017 * Lx + 0.0136
            Case 1.3 <= LYperLx And LYperLx < 1.4
                Lx = LYperLx - 1.3
                Mx2 = 0.011 * Lx + 0.0153
            Case 1.4 <= LYperLx And LYperLx < 1.5
                Lx = LYperLx - 1.4
                Mx2 = 0.011 * Lx + 0.0164
            Case 1.5 <= LYperLx And LYperLx < 1.6
                Lx = LYperLx - 1.5
                Mx2 = 0.01 * Lx + 0.0175
            Case 1.6 <= LYperLx And LYperLx < 1.7
                Lx = LYperLx - 1.6
                Mx2 = 0.008 * Lx + 0.0185
            Case 1.7 <= LYperLx And LYperLx < 1.8
                Lx = LYperLx - 1.7
                Mx2 = 0.008 * Lx + 0.0193
            Case 1.8 <= LYperLx And LYperLx < 1.9
                Lx = LYperLx - 1.8
                Mx2 = 0.004 * Lx + 0.0201
            Case 1.9 <= LYperLx And LYperLx <= 2
                Lx = LYperLx - 1.9
                Mx2 = 0.003 * Lx + 0.0205
        End Select
        Return Mx2
    End Function
    ''' <summary>
    ''' Same scheme for the My1 coefficient. Example: λ = 1.05 gives 0.0269 + 0.008 × 0.05 = 0.0273.
    ''' </summary>
    Private Function Slab4Fix3WxMy1(ByVal LYperLx As Single) As Single 'X短辺が自由辺 Y長辺は固定
        '表表2から LX/0.02β㎡当たりのMY1(長辺固定端に生じる負の曲げモーメント）を求める  LY/LXの比がβの時
        Dim Lx As Single '距離
        Dim My1 As Single
        Select Case True
            Case LYperLx < 1.1
                Lx = LYperLx - 1
                My1 = 0.008 * Lx + 0.0269
            Case 1.1 <= LYperLx And LYperLx < 1.2
                Lx = LYperLx - 1.1
                My1 = 0.008 * Lx + 0.0277
            Case 1.2 <= LYperLx And LYperLx < 1.3
                Lx = LYperLx - 1.2
                My1 = 0.004 * Lx + 0.0285
            Case 1.3 <= LYperLx And LYperLx < 1.4
                Lx = LYperLx - 1.3
                My1 = 0.004 * Lx + 0.0289
            Case 1.4 <= LYperLx And LYperLx < 1.5
                Lx = LYperLx - 1.4
                My1 = 0.001 * Lx + 0.0293
            Case 1.5 <= LYperLx And LYperLx < 1.6
                Lx = LYperLx - 1.5
                My1 = 0.002 * Lx + 0.0294
            ' From λ = 1.6 upward the value is held at 0.0296, the end of the previous step
            ' (0.0294 + 0.002 × 0.1). The curve stays continuous, and this helper has no upper
            ' cutoff.
            Case 1.6 <= LYperLx
                My1 = 0.0296
        End Select
        Return My1
    End Function
    ''' <summary>
    ''' Negative slopes make this coefficient fall as λ grows. Example: λ = 1.35 gives 0.0069 − 0.01
    ''' × 0.05 = 0.0064.
    ''' </summary>
    Private Function Slab4Fix3WxMy2(ByVal LYperLx As Single) As Single 'X短辺が自由辺 Y長辺は固定
        '表表2から LX/0.01β㎡当たりのMY2(長辺固定端に生じる負の曲げモーメント）を求める  LY/LXの比がβの時
        Dim Lx As Single '距離
        Dim My2 As Single
        Select Case True
            Case LYperLx < 1.1
                Lx = LYperLx - 1
                My2 = -0.005 * Lx + 0.009
            Case 1.1 <= LYperLx And LYperLx < 1.2
                Lx = LYperLx - 1.1
                My2 = -0.008 * Lx + 0.0085
            Case 1.2 <= LYperLx And LYperLx < 1.3
                Lx = LYperLx - 1.2
                My2 = -0.008 * Lx + 0.0077
            Case 1.3 <= LYperLx And LYperLx < 1.4
                Lx = LYperLx - 1.3
                My2 = -0.01 * Lx + 0.0069
            Case 1.4 <= LYperLx And LYperLx < 1.5
                Lx = LYperLx - 1.4
                My2 = -0.009 * Lx + 0.0059
            ' The flat value 0.005 continues the previous step's end, 0.0059 − 0.009 × 0.1. The
            ' following step starts from the same 0.005, so λ from 1.5 up to 2 stays continuous.
            Case 1.5 <= LYperLx And LYperLx < 1.8
                My2 = 0.005
            Case 1.8 <= LYperLx And LYperLx <= 2
                Lx = LYperLx - 1.8
                My2 = -0.001 * Lx + 0.005
        End Select
        Return My2
    End Function
    ''' <summary>
    ''' Wy-table counterpart of the Mx1 interpolation, with the same 0.1 steps and the same
    ''' fall-through to 0 above 2. Example: λ = 1.45 gives 0.0395 + 0.024 × 0.05 = 0.0407.
    ''' </summary>
    Private Function Slab4Fix3WyMx1(ByVal LYperLx As Single) As Single 'LY辺が自由辺
        '表表2から LX/0.02(Lyの時は0.03)β㎡当たりのM1を求める  LY/LXの比がβの時
        Dim Lx As Single '距離
        Dim Mx1 As Single
        Select Case True
            Case LYperLx < 1.1
                Lx = LYperLx - 1
                Mx1 = 0.037 * Lx + 0.0269
            Case 1.1 <= LYperLx And LYperLx < 1.2
                Lx = LYperLx - 1.1
                Mx1 = 0.032 * Lx + 0.0306
            Case 1.2 <= LYperLx And LYperLx < 1.3
                Lx = LYperLx - 1.2
                Mx1 = 0.028 * Lx + 0.0338
            Case 1.3 <= LYperLx And LYperLx < 1.4
                Lx = LYperLx - 1.3
                Mx1 = 0.029 * Lx + 0.0366
            Case 1.4 <= LYperLx And LYperLx < 1.5
                Lx = LYperLx - 1.4
                Mx1 = 0.024 * Lx + 0.0395
            Case 1.5 <= LYperLx And LYperLx < 1.6
                Lx = LYperLx - 1.5
                Mx1 = 0.02 * Lx + 0.0419
            Case 1.6 <= LYperLx And LYperLx < 1.7
                Lx = LYperLx - 1.6
                Mx1 = 0.018 * Lx + 0.0439
            Case 1.7 <= LYperLx And LYperLx < 1.8
                Lx = LYperLx - 1.7
                Mx1 = 0.014 * Lx + 0.0457
            Case 1.8 <= LYperLx And LYperLx < 1.9
                Lx = LYperLx - 1.8
                Mx1 = 0.014 * Lx + 0.0471
            Case 1.9 <= LYperLx And LYperLx <= 2
                Lx = LYperLx - 1.9
                Mx1 = 0.008 * Lx + 0.0485
        End Select
        Return Mx1
    End Function
    ''' <summary>
    ''' Same interpolation, rising from 0.009 at λ = 1. Example: λ = 1.15 gives 0.0108 + 0.018 ×
    ''' 0.05 = 0.0117.
    ''' </summary>
    Private Function Slab4Fix3WyMx2(ByVal LYperLx As Single) As Single 'LY辺が自由辺
        '表表2から LX/0.01(Lyの時は0.02)β㎡当たりのM1を求める  LY/LXの比がβの時
        Dim Lx As Single '距離
        Dim Mx2 As Single
        Select Case True
            Case LYperLx < 1.1
                Lx = LYperLx - 1
                Mx2 = 0.018 * Lx + 0.009
            Case 1.1 <= LYperLx And LYperLx < 1.2
                Lx = LYperLx - 1.1
                Mx2 = 0.018 * Lx + 0.0108
            Case 1.2 <= LYperLx And LYperLx < 1.3
                Lx = LYperLx - 1.2
                Mx2 = 0.017 * Lx + 0.0126
            Case 1.3 <= LYperLx And LYperLx < 1.4
                Lx = LYperLx - 1.3
                Mx2 = 0.014 * Lx + 0.0143
            Case 1.4 <= LYperLx And LYperLx < 1.5
                Lx = LYperLx - 1.4
                Mx2 = 0.012 * Lx + 0.0157
            Case 1.5 <= LYperLx And LYperLx < 1.6
                Lx = LYperLx - 1.5
                Mx2 = 0.011 * Lx + 0.0169
            Case 1.6 <= LYperLx And LYperLx < 1.7
                Lx = LYperLx - 1.6
                Mx2 = 0.008 * Lx + 0.018
            Case 1.7 <= LYperLx And LYperLx < 1.8
                Lx = LYperLx - 1.7
                Mx2 = 0.008 * Lx + 0.0188
            Case 1.8 <= LYperLx And LYperLx < 1.9
                Lx = LYperLx - 1.8
                Mx2 = 0.004 * Lx + 0.0196
            ' The last step is flat at 0.02, which is where the previous step ends (0.0196 + 0.004
            ' × 0.1). No offset is computed here.
            Case 1.9 <= LYperLx And LYperLx <= 2
                Mx2 = 0.02
        End Select
        Return Mx2
    End Function
    ''' <summary>
    ''' Same interpolation, starting at 0.0335 for λ = 1 and reaching 0.0456 at λ = 2 (0.0452 +
    ''' 0.004 × 0.1). Values above 2 fall through to 0.
    ''' </summary>
    Private Function Slab4Fix3WyMy1(ByVal LYperLx As Single) As Single 'LY辺が自由辺
        '表表2から LX/0.02β㎡当たりのMY1を求める  LY/LXの比がβの時
        Dim Lx As Single '距離
        Dim My1 As Single
        Select Case True
            Case LYperLx < 1.1
                Lx = LYperLx - 1
                My1 = 0.028 * Lx + 0.0335
            Case 1.1 <= LYperLx And LYperLx < 1.2
                Lx = LYperLx - 1.1
                My1 = 0.022 * Lx + 0.0363
            Case 1.2 <= LYperLx And LYperLx < 1.3
                Lx = LYperLx - 1.2
                My1 = 0.016 * Lx + 0.0385
            Case 1.3 <= LYperLx And LYperLx < 1.4
                Lx = LYperLx - 1.3
                My1 = 0.013 * Lx + 0.0401
            Case 1.4 <= LYperLx And LYperLx < 1.5
                Lx = LYperLx - 1.4
                My1 = 0.012 * Lx + 0.0414
            Case 1.5 <= LYperLx And LYperLx < 1.6
                Lx = LYperLx - 1.5
                My1 = 0.008 * Lx + 0.0426
            Case 1.6 <= LYperLx And LYperLx < 1.7
                Lx = LYperLx - 1.6
                My1 = 0.008 * Lx + 0.0434
            Case 1.7 <= LYperLx And LYperLx < 1.8
                Lx = LYperLx - 1.7
                My1 = 0.006 * Lx + 0.0442
            Case 1.8 <= LYperLx And LYperLx < 1.9
                Lx = LYperLx - 1.8
                My1 = 0.004 * Lx + 0.0448
            Case 1.9 <= LYperLx And LYperLx <= 2
                Lx = LYperLx - 1.9
                My1 = 0.004 * Lx + 0.0452
        End Select
        Return My1
    End Function
    ''' <summary>
    ''' Ignores the ratio entirely and returns 0.01 for every λ, including values outside 1 to 2.
    ''' </summary>
    Private Function Slab4Fix3WyMy2(ByVal LYperLx As Single) As Single 'LY辺が自由辺
        Return 0.01
    End Function
#End Region
#Region "告示 三辺固定１辺自由または三辺支持１辺自由を四辺固定版とみなして算定する床版の長辺方向及び短辺方向に生ずる曲げモーメントを算定する方法(告示第1857号)"
    ''' <summary>
    ''' Interpolated Mx1 coefficient gathered by Slab3FixY. It uses the same 0.1-step scheme, with
    ''' steps that join end to start (0.0547 + 0.095 × 0.1 = 0.0642). Example: λ = 1.12 gives about
    ''' 0.0642 + 0.095 × 0.02 = 0.0661, which the caller rounds to 0.066.
    ''' </summary>
    Private Function Slab3YFixMx1(ByVal LYperLx As Single) As Single 'X短辺支持 Y長辺固定
        '表表1から LX/0.095β㎡当たりのM1を求める  LY/LXの比がβの時
        Dim Lx As Single '距離
        Dim Mx1 As Single
        Select Case True
            Case LYperLx < 1.1
                Lx = LYperLx - 1
                Mx1 = 0.095 * Lx + 0.0547
            Case 1.1 <= LYperLx And LYperLx < 1.2
                Lx = LYperLx - 1.1
                Mx1 = 0.095 * Lx + 0.0642
            Case 1.2 <= LYperLx And LYperLx < 1.3
                Lx = LYperLx - 1.2
                Mx1 = 0.083 * Lx + 0.0737
            Case 1.3 <= LYperLx And LYperLx < 1.4
                Lx = LYperLx - 1.3
                Mx1 = 0.063 * Lx + 0.082
            Case 1.4 <= LYperLx And LYperLx < 1.5
                Lx = LYperLx - 1.4
                Mx1 = 0.065 * Lx + 0.0883
            Case 1.5 <= LYperLx And LYperLx < 1.6
                Lx = LYperLx - 1.5
                Mx1 = 0.047 * Lx + 0.0948
            Case 1.6 <= LYperLx And LYperLx < 1.7
                Lx = LYperLx - 1.6
                Mx1 = 0.042 * Lx + 0.0995
            Case 1.7 <= LYperLx And LYperLx < 1.8
                Lx = LYperLx - 1.7
                Mx1 = 0.035 * Lx + 0.1037
            Case 1.8 <= LYperLx And LYperLx < 1.9
                Lx = LYperLx - 1.8
                Mx1 = 0.034 * Lx + 0.1072
            Case 1.9 <= LYperLx And LYperLx <= 2
                Lx = LYperLx - 1.9
                Mx1 = 0.028 * Lx + 0.1106
        End Select
        Return Mx1
    End Function
    ''' <summary>
    ''' Rises from 0.0167 at λ = 1 to 0.0527 at λ = 2 (0.0515 + 0.012 × 0.1). A λ above 2 matches no
    ''' Case and returns 0.
    ''' </summary>
    Private Function Slab3YFixMx2(ByVal LYperLx As Single) As Single 'X短辺支持 Y長辺固定
        '表表1から LX/0.012β㎡当たりのM2を求める  LY/LXの比がβの時
        Dim Lx As Single '距離
        Dim Mx2 As Single
        Select Case True
            Case LYperLx < 1.1
                Lx = LYperLx - 1
                Mx2 = 0.043 * Lx + 0.0167
            Case 1.1 <= LYperLx And LYperLx < 1.2
                Lx = LYperLx - 1.1
                Mx2 = 0.048 * Lx + 0.021
            Case 1.2 <= LYperLx And LYperLx < 1.3
                Lx = LYperLx - 1.2
                Mx2 = 0.052 * Lx + 0.0258
            Case 1.3 <= LYperLx And LYperLx < 1.4
                Lx = LYperLx - 1.3
                Mx2 = 0.039 * Lx + 0.031
            Case 1.4 <= LYperLx And LYperLx < 1.5
                Lx = LYperLx - 1.4
                Mx2 = 0.045 * Lx + 0.0349
            Case 1.5 <= LYperLx And LYperLx < 1.6
                Lx = LYperLx - 1.5
                Mx2 = 0.034 * Lx + 0.0394
            Case 1.6 <= LYperLx And LYperLx < 1.7
                Lx = LYperLx - 1.6
                Mx2 = 0.03 * Lx + 0.0428
            Case 1.7 <= LYperLx And LYperLx < 1.8
                Lx = LYperLx - 1.7
                Mx2 = 0.029 * Lx + 0.0458
            Case 1.8 <= LYperLx And LYperLx < 1.9
                Lx = LYperLx - 1.8
                Mx2 = 0.028 * Lx + 0.0487
            Case 1.9 <= LYperLx And LYperLx <= 2
                Lx = LYperLx - 1.9
                Mx2 = 0.012 * Lx + 0.0515
        End Select
        Return Mx2
    End Function
    ''' <summary>
    ''' Mx-style interpolation for the My1 coefficient, continuous across steps (0.0614 + 0.054 ×
    ''' 0.1 = 0.0668). It reaches 0.0815 at λ = 2. Values above 2 return 0.
    ''' </summary>
    Private Function Slab3YFixMy1(ByVal LYperLx As Single) As Single 'X短辺支持 Y長辺固定
        '表表1から LX/0.095β㎡当たりのM1を求める  LY/LXの比がβの時
        Dim Lx As Single '距離
        Dim My1 As Single
        Select Case True
            Case LYperLx < 1.1
                Lx = LYperLx - 1
                My1 = 0.054 * Lx + 0.0614
            Case 1.1 <= LYperLx And LYperLx < 1.2
                Lx = LYperLx - 1.1
                My1 = 0.045 * Lx + 0.0668
            Case 1.2 <= LYperLx And LYperLx < 1.3
                Lx = LYperLx - 1.2
                My1 = 0.035 * Lx + 0.0713
            Case 1.3 <= LYperLx And LYperLx < 1.4
                Lx = LYperLx - 1.3
                My1 = 0.022 * Lx + 0.0748
            Case 1.4 <= LYperLx And LYperLx < 1.5
                Lx = LYperLx - 1.4
                My1 = 0.018 * Lx + 0.077
            Case 1.5 <= LYperLx And LYperLx < 1.6
                Lx = LYperLx - 1.5
                My1 = 0.012 * Lx + 0.0788
            Case 1.6 <= LYperLx And LYperLx < 1.7
                Lx = LYperLx - 1.6
                My1 = 0.004 * Lx + 0.08
            Case 1.7 <= LYperLx And LYperLx < 1.8
                Lx = LYperLx - 1.7
                My1 = 0.006 * Lx + 0.0804
            Case 1.8 <= LYperLx And LYperLx < 1.9
                Lx = LYperLx - 1.8
                My1 = 0.004 * Lx + 0.081
            Case 1.9 <= LYperLx And LYperLx <= 2
                Lx = LYperLx - 1.9
                My1 = 0.001 * Lx + 0.0814
        End Select
        Return My1
    End Function
    ''' <summary>
    ''' Falls as λ grows, from 0.0228 at λ = 1 to 0.0100 at λ = 2 (0.0115 − 0.015 × 0.1). Example: λ
    ''' = 1.45 gives 0.02 − 0.018 × 0.05 = 0.0191.
    ''' </summary>
    Private Function Slab3YFixMy2(ByVal LYperLx As Single) As Single 'X短辺支持 Y長辺固定
        '表表1から LX/0.012β㎡当たりのM2を求める  LY/LXの比がβの時
        Dim Lx As Single '距離
        Dim My2 As Single
        Select Case True
            Case LYperLx < 1.1
                Lx = LYperLx - 1
                My2 = -0.003 * Lx + 0.0228
            Case 1.1 <= LYperLx And LYperLx < 1.2
                Lx = LYperLx - 1.1
                My2 = -0.008 * Lx + 0.0225
            Case 1.2 <= LYperLx And LYperLx < 1.3
                Lx = LYperLx - 1.2
                My2 = -0.005 * Lx + 0.0217
            Case 1.3 <= LYperLx And LYperLx < 1.4
                Lx = LYperLx - 1.3
                My2 = -0.012 * Lx + 0.0212
            Case 1.4 <= LYperLx And LYperLx < 1.5
                Lx = LYperLx - 1.4
                My2 = -0.018 * Lx + 0.02
            Case 1.5 <= LYperLx And LYperLx < 1.6
                Lx = LYperLx - 1.5
                My2 = -0.02 * Lx + 0.0182
            Case 1.6 <= LYperLx And LYperLx < 1.7
                Lx = LYperLx - 1.6
                My2 = -0.015 * Lx + 0.0162
            Case 1.7 <= LYperLx And LYperLx < 1.8
                Lx = LYperLx - 1.7
                My2 = -0.017 * Lx + 0.0147
            Case 1.8 <= LYperLx And LYperLx < 1.9
                Lx = LYperLx - 1.8
                My2 = -0.015 * Lx + 0.013
            Case 1.9 <= LYperLx And LYperLx <= 2
                Lx = LYperLx - 1.9
                My2 = -0.015 * Lx + 0.0115
        End Select
        Return My2
    End Function
    ''' <summary>
    ''' Interpolated Mx1 coefficient gathered by Slab3FixX. Steps join end to start (0.0614 + 0.063
    ''' × 0.1 = 0.0677). Example: λ = 1.35 gives 0.0754 + 0.027 × 0.05 = 0.07675, about 0.077 once
    ''' the caller rounds it.
    ''' </summary>
    Private Function Slab3XFixMx1(ByVal LYperLx As Single) As Single 'X短辺固定 Y長辺支持
        '表表2から LX/0.095β㎡当たりのM1を求める  LY/LXの比がβの時
        Dim Lx As Single '距離
        Dim Mx1 As Single
        Select Case True
            Case LYperLx < 1.1
                Lx = LYperLx - 1
                Mx1 = 0.063 * Lx + 0.0614
            Case 1.1 <= LYperLx And LYperLx < 1.2
                Lx = LYperLx - 1.1
                Mx1 = 0.046 * Lx + 0.0677
            Case 1.2 <= LYperLx And LYperLx < 1.3
                Lx = LYperLx - 1.2
                Mx1 = 0.031 * Lx + 0.0723
            Case 1.3 <= LYperLx And LYperLx < 1.4
                Lx = LYperLx - 1.3
                Mx1 = 0.027 * Lx + 0.0754
            Case 1.4 <= LYperLx And LYperLx < 1.5
                Lx = LYperLx - 1.4
                Mx1 = 0.019 * Lx + 0.0781
            Case 1.5 <= LYperLx And LYperLx < 1.6
                Lx = LYperLx - 1.5
                Mx1 = 0.014 * Lx + 0.08
            Case 1.6 <= LYperLx And LYperLx < 1.7
                Lx = LYperLx - 1.6
                Mx1 = 0.009 * Lx + 0.0814
            Case 1.7 <= LYperLx And LYperLx < 1.8
                Lx = LYperLx - 1.7
                Mx1 = 0.004 * Lx + 0.0823
            Case 1.8 <= LYperLx And LYperLx < 1.9
                Lx = LYperLx - 1.8
                Mx1 = 0.005 * Lx + 0.0827
            Case 1.9 <= LYperLx And LYperLx <= 2
                Lx = LYperLx - 1.9
                Mx1 = 0.001 * Lx + 0.0832
        End Select
        Return Mx1
    End Function
    ''' <summary>
    ''' Rises from 0.0228 at λ = 1 to 0.0406 at λ = 2 (0.0402 + 0.004 × 0.1), with 0 returned above
    ''' 2.
    ''' </summary>
    Private Function Slab3XFixMx2(ByVal LYperLx As Single) As Single 'X短辺支持 Y長辺固定
        '表表1から LX/0.012β㎡当たりのM2を求める  LY/LXの比がβの時
        Dim Lx As Single '距離
        Dim Mx2 As Single
        Select Case True
            Case LYperLx < 1.1
                Lx = LYperLx - 1
                Mx2 = 0.039 * Lx + 0.0228
            Case 1.1 <= LYperLx And LYperLx < 1.2
                Lx = LYperLx - 1.1
                Mx2 = 0.029 * Lx + 0.0267
            Case 1.2 <= LYperLx And LYperLx < 1.3
                Lx = LYperLx - 1.2
                Mx2 = 0.028 * Lx + 0.0296
            Case 1.3 <= LYperLx And LYperLx < 1.4
                Lx = LYperLx - 1.3
                Mx2 = 0.023 * Lx + 0.0324
            Case 1.4 <= LYperLx And LYperLx < 1.5
                Lx = LYperLx - 1.4
                Mx2 = 0.018 * Lx + 0.0347
            Case 1.5 <= LYperLx And LYperLx < 1.6
                Lx = LYperLx - 1.5
                Mx2 = 0.015 * Lx + 0.0365
            Case 1.6 <= LYperLx And LYperLx < 1.7
                Lx = LYperLx - 1.6
                Mx2 = 0.01 * Lx + 0.038
            Case 1.7 <= LYperLx And LYperLx < 1.8
                Lx = LYperLx - 1.7
                Mx2 = 0.007 * Lx + 0.039
            Case 1.8 <= LYperLx And LYperLx < 1.9
                Lx = LYperLx - 1.8
                Mx2 = 0.005 * Lx + 0.0397
            Case 1.9 <= LYperLx And LYperLx <= 2
                Lx = LYperLx - 1.9
                Mx2 = 0.004 * Lx + 0.0402
        End Select
        Return Mx2
    End Function
    ''' <summary>
    ''' The first two steps interpolate as elsewhere: λ = 1.05 gives 0.0614 + 0.054 × 0.05 = 0.0641.
    ''' </summary>
    Private Function Slab3XFixMy1(ByVal LYperLx As Single) As Single 'X短辺支持 Y長辺固定
        '表表2から LX/0.095β㎡当たりのM1を求める  LY/LXの比がβの時
        Dim Lx As Single '距離
        Dim My1 As Single
        Select Case True
            Case LYperLx < 1.1
                Lx = LYperLx - 1
                My1 = 0.054 * Lx + 0.0614
            Case 1.1 <= LYperLx And LYperLx < 1.2
                Lx = LYperLx - 1.1
                My1 = 0.045 * Lx + 0.0668
            ' For λ of 1.2 or more the fixed value 0.0572 is returned without interpolation, and
            ' there is no upper cutoff.
            Case 1.2 <= LYperLx
                My1 = 0.0572
        End Select
        Return My1
    End Function
    ''' <summary>
    ''' Slopes are negative up to 1.8 and positive after it, so the coefficient falls to about
    ''' 0.0119 near λ = 1.8 and climbs back to 0.0122 at λ = 2 (0.012 + 0.002 × 0.1).
    ''' </summary>
    Private Function Slab3XFixMy2(ByVal LYperLx As Single) As Single 'X短辺支持 Y長辺固定
        '表表2から LX/0.01β㎡当たりのM2を求める  LY/LXの比がβの時
        Dim Lx As Single '距離
        Dim My2 As Single
        Select Case True
            Case LYperLx < 1.1
                Lx = LYperLx - 1
                My2 = -0.009 * Lx + 0.0167
            Case 1.1 <= LYperLx And LYperLx < 1.2
                Lx = LYperLx - 1.1
                My2 = -0.01 * Lx + 0.0158
            Case 1.2 <= LYperLx And LYperLx < 1.3
                Lx = LYperLx - 1.2
                My2 = -0.01 * Lx + 0.0148
            Case 1.3 <= LYperLx And LYperLx < 1.4
                Lx = LYperLx - 1.3
                My2 = -0.006 * Lx + 0.0138
            Case 1.4 <= LYperLx And LYperLx < 1.5
                Lx = LYperLx - 1.4
                My2 = -0.004 * Lx + 0.0132
            Case 1.5 <= LYperLx And LYperLx < 1.6
                Lx = LYperLx - 1.5
                My2 = -0.004 * Lx + 0.0128
            Case 1.6 <= LYperLx And LYperLx < 1.7
                Lx = LYperLx - 1.6
                My2 = -0.002 * Lx + 0.0124
            Case 1.7 <= LYperLx And LYperLx < 1.8
                Lx = LYperLx - 1.7
                My2 = -0.003 * Lx + 0.0122
            Case 1.8 <= LYperLx And LYperLx < 1.9
                Lx = LYperLx - 1.8
                My2 = 0.001 * Lx + 0.0119
            Case 1.9 <= LYperLx And LYperLx <= 2
                Lx = LYperLx - 1.9
                My2 = 0.002 * Lx + 0.012
        End Select
        Return My2
    End Function
    ''' <summary>
    ''' Fills the four ByRef outputs from the Slab3XFix* helpers for one λ. Slab3FixCalc calls it
    ''' when SprtXY is 1.
    ''' </summary>
    Public Sub Slab3FixX(ByVal LYperLx As Single, ByRef mX1 As Single, ByRef mX2 As Single, ByRef mY1 As Single, ByRef mY2 As Single)
        'X短辺支持Y長辺固定 等分布荷重による曲げモーメントN=mx N/m
        mX1 = Slab3XFixMx1(LYperLx)
        mX2 = Slab3XFixMx2(LYperLx)
        mY1 = Slab3XFixMy1(LYperLx)
        mY2 = Slab3XFixMy2(LYperLx)
    End Sub
    ''' <summary>
    ''' Fills the four ByRef outputs from the Slab3YFix* helpers. Slab3FixCalc calls it when SprtXY
    ''' is 2.
    ''' </summary>
    Public Sub Slab3FixY(ByVal LYperLx As Single, ByRef mX1 As Single, ByRef mX2 As Single, ByRef mY1 As Single, ByRef mY2 As Single)
        'X短辺固定Y長辺支持 等分布荷重による曲げモーメントN=mx N/m
        mX1 = Slab3YFixMx1(LYperLx)
        mX2 = Slab3YFixMx2(LYperLx)
        mY1 = Slab3YFixMy1(LYperLx)
        mY2 = Slab3YFixMy2(LYperLx)
    End Sub
    ''' <summary>
    ''' Single-load counterpart of Slab4FixCalc: no split into common and excess load, just M = w ×
    ''' round(c, 3) × Lt². SprtXY picks the coefficient set, 1 for the Slab3XFix* tables and 2 for
    ''' the Slab3YFix* tables. Any other value shows a message and returns an empty report, leaving
    ''' the four ByRef moments as the caller passed them.
    ''' </summary>
    Public Function Slab3FixCalc(ByVal Lx As Single, ByVal Ly As Single, ByVal SprtXY As Integer, ByVal w As Single, ByRef mX1 As Single, ByRef mX2 As Single, ByRef mY1 As Single, ByRef mY2 As Single) As String
        Dim Lt As Single
        Dim Lp As Single
        Dim strResult As String = ""
        If Lx < Ly Then
            Lt = Lx
            Lp = Ly
        Else
            Lt = Ly
            Lp = Lx
        End If
        ' Same span ordering as Slab4FixCalc: Lt ≤ Lp, so λ ≥ 1 for positive spans. Equal spans
        ' give λ = 1.
        Dim Lyperlx As Single = Lp / Lt '長辺Lyと短辺Lxの比
        Dim m1xx As Single, m2xx As Single
        Dim m1yx As Single, m2yx As Single
        ' The header text is set per case so the report names the chosen support layout before the
        ' λ line is appended.
        Select Case SprtXY
            Case 1 '固定 固定 支持 支持
                strResult = "三辺固定 X辺支持版　　　"
                Slab3FixX(Lyperlx, m1xx, m2xx, m1yx, m2yx)
            Case 2 '支持 支持 固定 固定
                strResult = "三辺固定 Y辺支持版　　　"
                Slab3FixY(Lyperlx, m1xx, m2xx, m1yx, m2yx)
            ' MsgBox shows a modal dialog, so this path waits for the user before returning the
            ' empty string.
            Case Else
                MsgBox("支持辺の指定が不適当です。")
                Return strResult
        End Select
        '短辺方向に生ずる曲げモーメント表t1(m=1/4)から各種の短辺方向に生ずる曲げモーメントを求める
        mX1 = w * Math.Round(m1xx, 3)
        mX2 = w * Math.Round(m2xx, 3)
        mY1 = w * Math.Round(m1yx, 3)
        mY2 = w * Math.Round(m2yx, 3)
        ' The same Lt² factor applies to all four moments, both the X-direction and the
        ' Y-direction ones.
        mX1 = mX1 * Lt ^ 2
        mX2 = mX2 * Lt ^ 2
        mY1 = mY1 * Lt ^ 2
        mY2 = mY2 * Lt ^ 2
        ' The report prints the unrounded coefficients formatted to three places, which show the
        ' same digits as the rounded values multiplied above.
        strResult = strResult & "λ = " & Format(Lp, "0.000") & " / " & Format(Lt, "0.000")
        strResult = strResult & " = " & Format(Lyperlx, "0.000") & vbCrLf
        strResult = strResult & "Mx1 = " & Format(m1xx, "0.000") & " * " & Format(w, "0.00") & " * "
        strResult = strResult & Format(Lt, "0.000") & "^2 = " & Format(mX1, "0.000") & vbCrLf
        strResult = strResult & "Mx2 = " & Format(m2xx, "0.000") & " * " & Format(w, "0.00") & " * "
        strResult = strResult & Format(Lt, "0.000") & "^2 = " & Format(mX2, "0.000") & vbCrLf

        strResult = strResult & "My1 = " & Format(m1yx, "0.000") & " * " & Format(w, "0.00") & " * "
        strResult = strResult & Format(Lt, "0.000") & "^2 = " & Format(mY1, "0.000") & vbCrLf
        strResult = strResult & "My2 = " & Format(m2yx, "0.000") & " * " & Format(w, "0.00") & " * "
        strResult = strResult & Format(Lt, "0.000") & "^2 = " & Format(mY2, "0.000") & vbCrLf
        Return strResult
    End Function
#End Region
#Region "告示 二辺固定二辺支持版の短辺方向及び長辺方向に生ずる曲げモーメントを算定する方法（告示第１８５８号）"
    ''' <summary>
    ''' Same 0.1-step interpolation, but the last Case has no upper bound. A λ above 2 is therefore
    ''' extrapolated along the final slope instead of returning 0: λ = 2.5 gives 0.1178 + 0.012 ×
    ''' 0.6 = 0.1250.
    ''' </summary>
    Private Function Slab2FixMx1(ByVal LYperLx As Single) As Single 'すべて短辺支持
        '表1から Lx/0.09β㎡当たりのMx1を求める  LY/LXの比がβの時
        Dim Lx As Single '距離
        Dim Mx1 As Single
        Select Case True
            Case LYperLx < 1.1
                Lx = LYperLx - 1
                Mx1 = 0.09 * Lx + 0.07
            Case 1.1 <= LYperLx And LYperLx < 1.2
                Lx = LYperLx - 1.1
                Mx1 = 0.08 * Lx + 0.079
            Case 1.2 <= LYperLx And LYperLx < 1.3
                Lx = LYperLx - 1.2
                Mx1 = 0.066 * Lx + 0.087
            Case 1.3 <= LYperLx And LYperLx < 1.4
                Lx = LYperLx - 1.3
                Mx1 = 0.055 * Lx + 0.0936
            Case 1.4 <= LYperLx And LYperLx < 1.5
                Lx = LYperLx - 1.4
                Mx1 = 0.049 * Lx + 0.0991
            Case 1.5 <= LYperLx And LYperLx < 1.6
                Lx = LYperLx - 1.5
                Mx1 = 0.036 * Lx + 0.104
            Case 1.6 <= LYperLx And LYperLx < 1.7
                Lx = LYperLx - 1.6
                Mx1 = 0.036 * Lx + 0.1076
            Case 1.7 <= LYperLx And LYperLx < 1.8
                Lx = LYperLx - 1.7
                Mx1 = 0.028 * Lx + 0.1112
            Case 1.8 <= LYperLx And LYperLx < 1.9
                Lx = LYperLx - 1.8
                Mx1 = 0.038 * Lx + 0.114
            ' The open-ended final step also covers λ = 2 itself, giving 0.1178 + 0.012 × 0.1 =
            ' 0.119.
            Case 1.9 <= LYperLx
                Lx = LYperLx - 1.9
                Mx1 = 0.012 * Lx + 0.1178
        End Select
        Return Mx1
    End Function
    ''' <summary>
    ''' Rises from 0.023 at λ = 1 (0.023 + 0.053 × 0.1 = 0.0283 at the next step) and extrapolates
    ''' past 2 along the slope 0.018. Example: λ = 1.65 gives 0.0474 + 0.028 × 0.05 = 0.0488.
    ''' </summary>
    Private Function Slab2FixMx2(ByVal LYperLx As Single) As Single 'すべて短辺支持
        '表2から Lx/0.05β㎡当たりのMx2を求める  LY/LXの比がβの時
        Dim Lx As Single '距離
        Dim Mx2 As Single
        Select Case True
            Case LYperLx < 1.1
                Lx = LYperLx - 1
                Mx2 = 0.053 * Lx + 0.023
            Case 1.1 <= LYperLx And LYperLx < 1.2
                Lx = LYperLx - 1.1
                Mx2 = 0.049 * Lx + 0.0283
            Case 1.2 <= LYperLx And LYperLx < 1.3
                Lx = LYperLx - 1.2
                Mx2 = 0.037 * Lx + 0.0332
            Case 1.3 <= LYperLx And LYperLx < 1.4
                Lx = LYperLx - 1.3
                Mx2 = 0.044 * Lx + 0.0369
            Case 1.4 <= LYperLx And LYperLx < 1.5
                Lx = LYperLx - 1.4
                Mx2 = 0.034 * Lx + 0.0413
            Case 1.5 <= LYperLx And LYperLx < 1.6
                Lx = LYperLx - 1.5
                Mx2 = 0.027 * Lx + 0.0447
            Case 1.6 <= LYperLx And LYperLx < 1.7
                Lx = LYperLx - 1.6
                Mx2 = 0.028 * Lx + 0.0474
            Case 1.7 <= LYperLx And LYperLx < 1.8
                Lx = LYperLx - 1.7
                Mx2 = 0.018 * Lx + 0.0502
            Case 1.8 <= LYperLx And LYperLx < 1.9
                Lx = LYperLx - 1.8
                Mx2 = 0.018 * Lx + 0.052
            Case 1.9 <= LYperLx
                Lx = LYperLx - 1.9
                Mx2 = 0.018 * Lx + 0.0538
        End Select
        Return Mx2
    End Function
    ''' <summary>
    ''' Interpolated My1 coefficient for the two-fixed, two-supported case. Example: λ = 1.25 gives
    ''' 0.0761 + 0.018 × 0.05 = 0.077.
    ''' </summary>
    Private Function Slab2FixMy1(ByVal LYperLx As Single) As Single 'すべて短辺支持
        '表3から Lx/0.09β㎡当たりのMy1を求める  LY/LXの比がβの時
        Dim Lx As Single '距離
        Dim My1 As Single
        Select Case True
            Case LYperLx < 1.1
                Lx = LYperLx - 1
                My1 = 0.032 * Lx + 0.07
            Case 1.1 <= LYperLx And LYperLx < 1.2
                Lx = LYperLx - 1.1
                My1 = 0.029 * Lx + 0.0732
            Case 1.2 <= LYperLx And LYperLx < 1.3
                Lx = LYperLx - 1.2
                My1 = 0.018 * Lx + 0.0761
            Case 1.3 <= LYperLx And LYperLx < 1.4
                Lx = LYperLx - 1.3
                My1 = 0.019 * Lx + 0.0779
            Case 1.4 <= LYperLx And LYperLx < 1.5
                Lx = LYperLx - 1.4
                My1 = 0.006 * Lx + 0.0798
            Case 1.5 <= LYperLx And LYperLx < 1.6
                Lx = LYperLx - 1.5
                My1 = 0.008 * Lx + 0.0804
            Case 1.6 <= LYperLx And LYperLx < 1.7
                Lx = LYperLx - 1.6
                My1 = 0.006 * Lx + 0.0812
            ' From λ = 1.7 upward the value stays at 0.0818, the end of the previous step (0.0812
            ' + 0.006 × 0.1), so large ratios still get a value.
            Case 1.7 <= LYperLx
                My1 = 0.0818
        End Select
        Return My1
    End Function
    ''' <summary>
    ''' Falls as λ grows, from 0.025 at λ = 1. From λ = 1.9 upward it is held at 0.0165, the end of
    ''' the previous step (0.0169 − 0.004 × 0.1).
    ''' </summary>
    Private Function Slab2FixMy2(ByVal LYperLx As Single) As Single 'すべて短辺支持
        '表4から Lx/0.05β㎡当たりのMy2を求める  LY/LXの比がβの時
        Dim Lx As Single '距離
        Dim My2 As Single
        Select Case True
            Case LYperLx < 1.1
                Lx = LYperLx - 1
                My2 = -0.01 * Lx + 0.025
            Case 1.1 <= LYperLx And LYperLx < 1.2
                Lx = LYperLx - 1.1
                My2 = -0.012 * Lx + 0.024
            Case 1.2 <= LYperLx And LYperLx < 1.3
                Lx = LYperLx - 1.2
                My2 = -0.011 * Lx + 0.0228
            Case 1.3 <= LYperLx And LYperLx < 1.4
                Lx = LYperLx - 1.3
                My2 = -0.021 * Lx + 0.0217
            Case 1.4 <= LYperLx And LYperLx < 1.5
                Lx = LYperLx - 1.4
                My2 = -0.014 * Lx + 0.0196
            Case 1.5 <= LYperLx And LYperLx < 1.6
                Lx = LYperLx - 1.5
                My2 = -0.007 * Lx + 0.0182
            Case 1.6 <= LYperLx And LYperLx < 1.7
                Lx = LYperLx - 1.6
                My2 = -0.003 * Lx + 0.0175
            Case 1.7 <= LYperLx And LYperLx < 1.8
                Lx = LYperLx - 1.7
                My2 = -0.003 * Lx + 0.0172
            Case 1.8 <= LYperLx And LYperLx < 1.9
                Lx = LYperLx - 1.8
                My2 = -0.004 * Lx + 0.0169
            Case 1.9 <= LYperLx
                My2 = 0.0165
        End Select
        Return My2
    End Function
    ''' <summary>
    ''' Fills all four ByRef outputs from the Slab2Fix* helpers. None of those helpers returns 0 for
    ''' large λ, since each has an open-ended last Case.
    ''' </summary>
    Public Sub Slab2Fix(ByVal LYperLx As Single, ByRef mX1 As Single, ByRef mX2 As Single, ByRef mY1 As Single, ByRef mY2 As Single)
        '二辺固定二辺支持版のMx1を求める
        mX1 = Slab2FixMx1(LYperLx)
        mX2 = Slab2FixMx2(LYperLx)
        mY1 = Slab2FixMy1(LYperLx)
        mY2 = Slab2FixMy2(LYperLx)
    End Sub
    ''' <summary>
    ''' Two-fixed, two-supported slab with one uniform load w. There is no support selector and only
    ''' one coefficient set. Example: Lx = 4, Ly = 4 gives λ = 1 and an Mx1 coefficient of 0.070, so
    ''' with w = 6, mX1 = 6 × 0.070 × 16 = 6.72.
    ''' </summary>
    Public Function Slab2FixCalc(ByVal Lx As Single, ByVal Ly As Single, ByVal w As Single, ByRef mX1 As Single, ByRef mX2 As Single, ByRef mY1 As Single, ByRef mY2 As Single) As String
        Dim Lt As Single
        Dim Lp As Single
        If Lx < Ly Then
            Lt = Lx
            Lp = Ly
        Else
            Lt = Ly
            Lp = Lx
        End If
        ' Division by a zero short span gives infinity or NaN in Single. Such a λ then meets the
        ' open-ended Cases of the Slab2Fix helpers rather than raising an error.
        Dim Lyperlx As Single = Lp / Lt '長辺Lyと短辺Lxの比
        Dim m1xx As Single, m2xx As Single
        Dim m1yx As Single, m2yx As Single
        Slab2Fix(Lyperlx, m1xx, m2xx, m1yx, m2yx)
        '短辺方向に生ずる曲げモーメント表t1(m=1/4)から各種の短辺方向に生ずる曲げモーメントを求める
        mX1 = w * Math.Round(m1xx, 3)
        mX2 = w * Math.Round(m2xx, 3)
        mY1 = w * Math.Round(m1yx, 3)
        mY2 = w * Math.Round(m2yx, 3)
        mX1 = mX1 * Lt ^ 2
        mX2 = mX2 * Lt ^ 2
        mY1 = mY1 * Lt ^ 2
        mY2 = mY2 * Lt ^ 2
        ' The report follows the same line layout as the other Calc functions, so callers can
        ' display any of them the same way.
        Dim strResult As String = "二辺固定二辺支持版　　　"
        strResult = strResult & "λ = " & Format(Lp, "0.000") & " / " & Format(Lt, "0.000")
        strResult = strResult & " = " & Format(Lyperlx, "0.000") & vbCrLf
        strResult = strResult & "Mx1 = " & Format(m1xx, "0.000") & " * " & Format(w, "0.00") & " * "
        strResult = strResult & Format(Lt, "0.000") & "^2 = " & Format(mX1, "0.000") & vbCrLf
        strResult = strResult & "Mx2 = " & Format(m2xx, "0.000") & " * " & Format(w, "0.00") & " * "
        strResult = strResult & Format(Lt, "0.000") & "^2 = " & Format(mX2, "0.000") & vbCrLf

        strResult = strResult & "My1 = " & Format(m1yx, "0.000") & " * " & Format(w, "0.00") & " * "
        strResult = strResult & Format(Lt, "0.000") & "^2 = " & Format(mY1, "0.000") & vbCrLf
        strResult = strResult & "My2 = " & Format(m2yx, "0.000") & " * " & Format(w, "0.00") & " * "
        strResult = strResult & Format(Lt, "0.000") & "^2 = " & Format(mY2, "0.000") & vbCrLf

        Return strResult
    End Function
#End Region
#Region "告示 床版の断面算定方法(告示第1859号）"
    ''' <summary>
    ''' Returns a report and writes the areas A = M × 100 / (Ft × 7/8 × depth), where 7/8 of the
    ''' effective depth is the lever arm. The index-1 moments mX1 and mY1 use d = D1 − Dt1, and the
    ''' index-2 moments use dt = D2 − Dt2. Example: mX1 = 3.15, D1 = 12, Dt1 = 4, Ft = 200 gives d =
    ''' 8 and Ax1 = 315 / (200 × 8 × 7/8) = 315 / 1400 = 0.225.
    ''' </summary>
    Public Function SlabAt(ByVal mX1 As Single, ByVal mX2 As Single _
                           , ByVal mY1 As Single, ByVal mY2 As Single _
                         , ByVal D1 As Single, ByVal D2 As Single _
                     , ByVal Dt1 As Single, ByVal Dt2 As Single _
                    , ByVal Ft As Single _
                    , ByRef Ax1 As Single, ByRef Ax2 As Single _
                    , ByRef Ay1 As Single, ByRef Ay2 As Single _
                     ) As String
        '短辺方向に生ずる曲げモーメント
        Dim d As Single = D1 - Dt1
        ' Second effective depth, shared by Ax2 and Ay2. Dt2 larger than D2 makes it negative, and
        ' the areas then change sign.
        Dim dt As Single = D2 - Dt2
        ' Evaluated left to right as ((Ft × d) × 7) / 8 in floating point. A zero Ft or depth
        ' gives an infinite or NaN Single rather than an exception.
        Ax1 = mX1 * 100 / (Ft * d * 7 / 8)
        Ax2 = mX2 * 100 / (Ft * dt * 7 / 8)
        Ay1 = mY1 * 100 / (Ft * d * 7 / 8)
        Ay2 = mY2 * 100 / (Ft * dt * 7 / 8)
        ' Each report line shows the moment already multiplied by 100, Ft without decimals and the
        ' depth to one decimal. The lines follow the order Ax1, Ax2, Ay1, Ay2.
        Dim strResult As String = Format(mX1 * 100, "0.0") & " / " & "( " & Format(Ft, "0") & " * " & Format(d, "0.0") & " * 7/8 ) = "
        strResult = strResult & Format(Ax1, "0.000") & vbCrLf
        strResult = strResult & Format(mX2 * 100, "0.0") & " / " & "( " & Format(Ft, "0") & " * " & Format(dt, "0.0") & " * 7/8 ) = "
        strResult = strResult & Format(Ax2, "0.000") & vbCrLf

        strResult = strResult & Format(mY1 * 100, "0.0") & " / " & "( " & Format(Ft, "0") & " * " & Format(d, "0.0") & " * 7/8 ) = "
        strResult = strResult & Format(Ay1, "0.000") & vbCrLf
        strResult = strResult & Format(mY2 * 100, "0.0") & " / " & "( " & Format(Ft, "0") & " * " & Format(dt, "0.0") & " * 7/8 ) = "
        strResult = strResult & Format(Ay2, "0.000") & vbCrLf
        Return strResult
    End Function
#End Region
End Module
