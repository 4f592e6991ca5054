Option Compare Text

Imports zenteNix

Module StructuralFormulas
    '添え梁高さの計算
    Public Function BildingTt(ByRef Hh As Single, ByRef Hs As Single) As Single

        ' A zero Hh returns 0 before the division by Hh below. So does an Hs above Hh, but only
        ' once their difference is rounded to three decimals, so 6.0004 against 6.0 still passes.
        If Hh = 0 Then
            Return 0
        ElseIf Math.Round(Hs - Hh, 3) > 0 Then
            Return 0
        End If
        Dim ans As Single

        ' The Single literals keep the whole sum in Single. Hh = 6 with Hs = 0 gives 0.02 * 6 =
        ' 0.12. Hs = Hh = 6 gives 0.03 * 6 = 0.18, the largest value any Hs up to Hh can reach.
        ans = (0.02F + 0.01F * Hs / Hh) * Hh

        Return ans

    End Function
    '添え梁高さの計算書出力
    Public Function BildingTtString(ByRef Hh As Single, ByRef Hs As Single) As String

        ' These are the same guards as BildingTt, but they return an empty string instead of 0, so
        ' callers print nothing for rejected heights.
        If Hh = 0 Then
            Return ""
        ElseIf Math.Round(Hs - Hh, 3) > 0 Then
            Return ""
        End If
        Dim ans As Single

        ' The value is recomputed here rather than taken from BildingTt. The literals are Double,
        ' so the arithmetic runs in Double and is narrowed to Single on assignment.
        ans = (0.02 + 0.01 * Hs / Hh) * Hh

        Dim stt As String
        ' When Hs equals Hh to three decimals, the bracket collapses to 0.03 and the shorter form
        ' is printed, for example "0.03 * 6.000 = 0.180 sec".
        If Math.Round(Hs - Hh, 3) = 0 Then
            stt = "0.03 * " & Hh.ToString("0.000") & " = "
        Else
            stt = "( 0.02 + 0.01 * " & Hs.ToString("0.000") & " / " & Hh.ToString("0.000") & " ) * "
            stt &= Hh.ToString("0.000") & " = "
        End If
        stt &= ans.ToString("0.000") & " sec"

        Return stt

    End Function
    '地盤面補正（施方令88条Rt)
    Public Function EarthRt(ByRef JibanKind As Integer, ByRef Tt As Single) As Single
        ' Tc is picked from the ground kind: 1, 2 and 3 give 0.4, 0.6 and 0.8. EarthACQi returns
        ' code 3 for any other kind before it gets here.
        Dim Tc As Single
        Select Case JibanKind
            Case 1
                Tc = 0.4
            Case 2
                Tc = 0.6
            Case 3
                Tc = 0.8
            Case Else

        End Select
        Dim Rt As Single

        ' The three tests split Tt into Tt < Tc, Tc <= Tt < 2Tc and Tt >= 2Tc, so for a positive
        ' Tc exactly one of them sets Rt. With Tc = 0.6: Tt = 0.18 gives 1.0, Tt = 0.9 gives 1 -
        ' 0.2 * 0.5^2 = 0.95, and Tt = 1.5 gives 1.6 * 0.6 / 1.5 = 0.64.
        If Tt < Tc Then
            Rt = 1.0
        End If
        If Tt >= Tc And Tt < 2 * Tc Then
            ' At Tt = Tc this curve gives 1.0, and at Tt = 2Tc it gives 0.8, which is also what
            ' 1.6 * Tc / Tt gives there. Rt therefore has no jump at either boundary.
            Rt = 1 - 0.2 * (Tt / Tc - 1) ^ 2
        End If
        If Tt >= 2 * Tc Then
            Rt = 1.6 * Tc / Tt
        End If
        Return Rt
    End Function
    '地震時の各質点に働く力（施方令88条　Qの数値　×地震荷重にする）
    Public Function EarthACQi(ByVal Wei() As Integer, ByVal Hh As Single, ByVal Hs As Single, ByVal Zone As Single, ByVal Jiban As Integer, ByVal Co As Single,
                              ByRef Alph() As Single, ByRef Ai() As Single, ByRef Ci() As Single, ByRef Qi() As Single) As Integer
        Dim Tt As Single
        Dim Rt As Single
        Dim i As Integer
        Dim Kaisuu As Integer
        Dim Ret As Integer = 1
        ' The function returns 0 on success and 1 to 4 on rejected input. Kaisuu is the last index
        ' of Wei, one entry per storey. An empty Wei returns 1 at once and leaves the four output
        ' arrays exactly as the caller passed them.
        Kaisuu = Wei.Length - 1
        If Kaisuu < 0 Then Return Ret
        '重量は1階以上で常に正数としてある＝重量が０の数がある場合はエラー（そうではないから）
        For i = 0 To Kaisuu
            ' A zero weight in any storey returns 1 before the outputs are resized. This check
            ' also keeps the division by Wei(0) further down away from zero.
            If Wei(i) = 0 Then Return Ret
        Next
        ' ReDim without Preserve clears the outputs. On return codes 2 to 4 the caller therefore
        ' gets arrays of the right length filled with zeros.
        ReDim Alph(Kaisuu)
        ReDim Ai(Kaisuu)
        ReDim Ci(Kaisuu)
        ReDim Qi(Kaisuu)
        ' Zone must lie within 0.7 to 1.0 inclusive; any value outside returns 2.
        If Zone < 0.7 Or Zone > 1.0 Then
            Ret = 2
            Return Ret
        End If
        If (Jiban < 1 Or Jiban > 3) Then
            Ret = 3
            Return Ret

        End If
        ' An Hs above Hh, an Hh above 60 or an Hh of 0 returns 4. This raw comparison is stricter
        ' than BildingTt's rounded one, so the call below never meets its own Hs > Hh rejection.
        If Hs > Hh Or Hh > 60.0 Or Hh = 0 Then
            Ret = 4
            Return Ret
        End If
        ' Tt is computed once and feeds both Rt and the Ai distribution for every storey.
        Tt = BildingTt(Hh, Hs)
        Rt = EarthRt(Jiban, Tt)

        For i = 0 To Kaisuu
            ' Wei is Integer, but / on Integers yields a Double, so the ratio keeps its fraction.
            ' Alph(0) is Wei(0) / Wei(0) = 1, which makes Ai(0) come out as exactly 1.
            Alph(i) = Wei(i) / Wei(0)
            ' Worked example with Tt = 0.18 and Alph = 0.5: 1 / sqrt(0.5) - 0.5 = 0.9142, and 2 *
            ' 0.18 / (1 + 0.54) = 0.2338. So Ai = 1 + 0.9142 * 0.2338 = 1.214.
            Ai(i) = 1 + (1 / Math.Sqrt(Alph(i)) - Alph(i)) * 2 * Tt / (1 + 3 * Tt)
            ' Continuing the example with Zone 1.0, Rt 1.0 and Co 0.2, Ci = 1.214 * 0.2 = 0.243.
            ' Qi is that storey's Wei times its Ci.
            Ci(i) = Zone * Rt * Ai(i) * Co
            Qi(i) = Wei(i) * Ci(i)

        Next
        Return 0
    End Function
    Public Function Gousin(ByVal Kx() As Single, ByVal Ky() As Single, ByVal Sx() As Single, ByVal Sy() As Single, ByRef Lx As Single, ByRef Ly As Single, ByRef Nx As Single, ByRef Ny As Single) As Integer
        Dim Kaisuu As Integer

        ' Kx pairs with Sy and Ky pairs with Sx. The length checks therefore compare Kx with Sy
        ' (codes 1 and 2) and Ky with Sx (codes 3 and 4). Lx, Ly, Nx and Ny are only written after
        ' every check passes.
        Kaisuu = Kx.Length - 1
        If Kaisuu < 0 Then
            Return 1
        End If
        If Kaisuu <> Sy.Length - 1 Then
            Return 2
        End If
        Dim Kaisuu_y As Integer
        Kaisuu_y = Ky.Length - 1
        If Kaisuu_y < 0 Then
            Return 3
        End If
        If Kaisuu_y <> Sx.Length - 1 Then
            Return 4
        End If
        Dim I As Integer
        ' The six running totals start at 0 because Single locals are zero-initialised on each
        ' call.
        Dim Hkxk As Single
        Dim Hksxsy As Single
        Dim Hksy2 As Single
        Dim Hkyk As Single
        Dim Hksysx As Single
        Dim Hksx2 As Single
        'X方向の計算
        For I = 1 To Kaisuu
            ' The loop starts at index 1, so element 0 of Kx and Sy does not enter the sums.
            Hkxk = Hkxk + Kx(I)
            Hksxsy = Hksxsy + Kx(I) * Sy(I)
            Hksy2 = Hksy2 + Kx(I) * Sy(I) ^ 2
        Next
        ' A zero total Kx returns 5 before Ly would divide by it. The Y side returns 6 the same
        ' way.
        If Hkxk = 0 Then
            Return 5
        End If
        ' Ly is the Kx-weighted mean of Sy. Nx is the weighted sum of squared distances from Ly,
        ' found as Σ Kx Sy^2 - ΣKx * Ly^2. Example: Kx = 2 and 2 at Sy = 0 and 4 gives ΣKx = 4 and
        ' Ly = 8 / 4 = 2, so Nx = 32 - 4 * 4 = 16, the same as 2 * 2^2 + 2 * 2^2.
        Ly = Hksxsy / Hkxk
        Nx = Hksy2 - Hkxk * Ly ^ 2
        'Y方向の計算
        For I = 1 To Kaisuu_y
            Hkyk = Hkyk + Ky(I)
            Hksysx = Hksysx + Ky(I) * Sx(I)
            Hksx2 = Hksx2 + Ky(I) * Sx(I) ^ 2
        Next
        If Hkyk = 0 Then
            Return 6
        End If
        ' Lx and Ny mirror Ly and Nx using Ky and Sx, and their loop also starts at index 1.
        Lx = Hksysx / Hkyk
        Ny = Hksx2 - Hkyk * Lx ^ 2

        Return 0
    End Function
    Public Function HensinRitu(ByVal Gx As Single, ByVal Gy As Single, Lx As Single, Ly As Single, Kx As Single, Ky As Single, Kr As Single,
                              ByRef dx As Single, ByRef dy As Single, ByRef Rex As Single, ByRef Rey As Single) As Integer
        Dim temp As Single
        ' The checks run in a fixed order: zero Kx returns 1, zero Kr returns 3, then zero Ky
        ' returns 2. On code 2, dx has already been written back to the caller.
        If Kx = 0 Then
            Return 1
        End If
        If Kr = 0 Then
            Return 3
        End If
        ' dx and dy are the square roots of Kr over each direction's stiffness; Kr = 100 and Kx =
        ' 4 give dx = 5.
        dx = Math.Sqrt(Kr / Kx)
        If Ky = 0 Then
            Return 2
        End If
        dy = Math.Sqrt(Kr / Ky)

        temp = Math.Abs(Gx - Lx)
        temp = Math.Abs(Gy - Ly)
        ' Rex divides the Y-direction offset |Gy - Ly| by dx, and Rey divides the X-direction
        ' offset |Gx - Lx| by dy. With |Gy - Ly| = 1 and dx = 5, Rex = 0.2.
        Rex = temp / dx
        temp = Math.Abs(Gx - Lx)
        Rey = temp / dy
        Return 0
    End Function
    Public Function NejireHosei(Gx As Single, Gy As Single, Lx As Single, Ly As Single, Rx As Single, Ry As Single, Sx() As Single, Sy() As Single,
                                ByRef Ax() As Single, ByRef Ay() As Single) As Integer
        Dim Kaisuu As Integer, Kaisuuy As Integer
        Dim I As Integer
        Dim dx As Single

        ' Empty Sx or Sy returns 1 or 2, and zero Rx or Ry returns 3 or 4, all before any output
        ' is resized. Ax gets one slot per Sx entry but its loop reads Sy, and Ay does the
        ' reverse. Sx and Sy therefore need the same length.
        Kaisuu = Sx.Length - 1
        If Kaisuu < 0 Then
            Return 1
        End If
        Kaisuuy = Sy.Length - 1
        If Kaisuuy < 0 Then
            Return 2
        End If
        If Rx = 0 Then
            Return 3
        End If
        If Ry = 0 Then
            Return 4
        End If
        ' ReDim clears both outputs. Index 0 is never written and stays 0, because both loops
        ' start at 1.
        ReDim Ax(Kaisuu)
        ReDim Ay(Kaisuuy)
        ' The variable dx holds the Y-direction slope here and is reused for the X direction
        ' below. Example: Gy - Ly = 0.5 with Rx = 5 gives 0.02. A wall at Sy - Ly = 3 then gets Ax
        ' = 1.06, and one at -3 gets 0.94.
        dx = (Gy - Ly) / Rx ^ 2
        For I = 1 To Kaisuu
            Ax(I) = 1 + dx * (Sy(I) - Ly)
        Next
        dx = (Gx - Lx) / Ry ^ 2
        For I = 1 To Kaisuuy
            Ay(I) = 1 + dx * (Sx(I) - Lx)
        Next
        Return 0
    End Function
#Region "屈曲計算√"
    Public Function EarthFe(HensinRitu As Single) As Single
        Dim Fe As Single
        ' Fe is 1.0 up to 0.15, 1.5 from 0.3 upward, and linear between. The middle formula gives
        ' 1.0 at 0.15 and 22.5 / 15 = 1.5 at 0.3, so there is no jump. Example: 0.21 gives (50 *
        ' 0.06 + 15) / 15 = 1.2.
        If HensinRitu <= 0.15 Then
            Fe = 1.0
        ElseIf HensinRitu >= 0.3 Then
            Fe = 1.5
        Else
            Fe = (50 * (HensinRitu - 0.15) + 15) / 15
            '小数点第三位を四捨五入する関数
            Fe = To45Adust(Fe, 3)
        End If

        Return Fe
    End Function
#End Region
#Region "雪おろし"
    Public Function Snow46Ln(Kaisuu As Integer, Kai As Integer, SnowH As Single) As Single
        Dim Ln As Single
        ' Each storey count and floor has its own line between snow depths of 1 and 2, with flat
        ' values outside that range. A storey count other than 1 to 3, or a floor above the storey
        ' count, matches no case and leaves Ln at 0.
        Select Case Kaisuu
            Case 3
                Select Case Kai
                    Case 1
                        If SnowH <= 1 Then
                            Ln = 0.6
                        ElseIf SnowH >= 2 Then
                            Ln = 0.74
                        Else
                            ' Example for three storeys, floor 1, SnowH = 1.5: 0.5 * 0.14 + 0.6 =
                            ' 0.67. At SnowH = 2 the line reaches 0.74, the same as the flat
                            ' value.
                            Ln = (SnowH - 1) * 0.14 + 0.6
                        End If
                    Case 2
                        If SnowH <= 1 Then
                            Ln = 0.51
                        ElseIf SnowH >= 2 Then
                            Ln = 0.68
                        Else
                            ' For floor 2 of three storeys, SnowH = 1.5 gives 0.5 * 0.17 + 0.51 =
                            ' 0.595 before the final To45Adust call.
                            Ln = (SnowH - 1) * 0.17 + 0.51
                        End If
                    Case 3
                        If SnowH <= 1 Then
                            Ln = 0.35
                        ElseIf SnowH >= 2 Then
                            Ln = 0.55
                        Else
                            Ln = (SnowH - 1) * 0.2 + 0.35
                        End If
                End Select
            Case 2
                Select Case Kai
                    Case 1
                        If SnowH <= 1 Then
                            Ln = 0.43
                        ElseIf SnowH >= 2 Then
                            Ln = 0.57
                        Else
                            Ln = (SnowH - 1) * 0.14 + 0.43
                        End If
                    Case 2
                        If SnowH <= 1 Then
                            Ln = 0.33
                        ElseIf SnowH >= 2 Then
                            Ln = 0.51
                        Else
                            Ln = (SnowH - 1) * 0.18 + 0.33
                        End If
                End Select
            ' A single storey has no floor test, so Kai is not read in this branch.
            Case 1
                If SnowH <= 1 Then
                    Ln = 0.25
                ElseIf SnowH >= 2 Then
                    Ln = 0.39
                Else
                    Ln = (SnowH - 1) * 0.24 + 0.25
                End If
        End Select
        '小数点第３位を切り捨てにする
        Ln = To45Adust(Ln, 2)
        Return Ln

    End Function
#Region "ネジレ補正のデフォルト"
    Public Function NejireHoseiMax(Gx As Single, Gy As Single, Lx As Single, Ly As Single, Rx As Single, Ry As Single, SX1 As Single, Sx2 As Single,
                                ByVal SY1 As Single, Sy2 As Single, ByRef Ax As Single, ByRef Ay As Single) As Integer
        ' This works like NejireHosei but for only two positions per direction, and it returns the
        ' larger factor of each pair. A zero Rx returns 1 and a zero Ry returns 2; in both cases
        ' Ax and Ay are left unchanged.
        Dim dx As Single, sy As Single, sxy As Single
        If Rx = 0 Then
            Return 1
        End If
        If Ry = 0 Then
            Return 2
        End If
        dx = (Gy - Ly) / Rx ^ 2
        sy = 1 + dx * (SY1 - Ly)
        sxy = 1 + dx * (Sy2 - Ly)
        ' When both factors are equal the second is taken, which gives the same value. Example:
        ' slope 0.02 with SY1 - Ly = 3 and Sy2 - Ly = -3 gives 1.06 and 0.94, so Ax = 1.06.
        If sy > sxy Then
            Ax = sy
        Else
            Ax = sxy
        End If
        dx = (Gx - Lx) / Ry ^ 2
        sy = 1 + dx * (SX1 - Lx)
        sxy = 1 + dx * (Sx2 - Lx)
        If sy > sxy Then
            Ay = sy
        Else
            Ay = sxy
        End If


        Return 0
    End Function
#End Region
#End Region

#Region "建築基準法・告示"
    Public Function ConFc(ByVal ConF As Single) As Single
        Dim Fc As Single

        ' Example: ConF = 21 gives Fc = 7.
        Fc = ConF / 3

        Return Fc
    End Function
    Public Function ConFt(ByVal ConF As Single) As Single
        Dim Ft As Single

        ' Example: ConF = 21 gives Ft = 0.7.
        Ft = ConF / 30

        Return Ft
    End Function
    Public Function ConFs(ByVal ConF As Single, Optional ByRef Light As Integer = 0) As Single
        Dim Fs As Single
        ' With Light at 0, the two branches meet at ConF = 21, where ConF / 30 and 0.49 + 0.21
        ' both give 0.70; ConF = 24 gives 0.73. Any non-zero Light uses 0.9 * ConF / 30 at every
        ' strength, for example 0.63 for 21.
        If Light = 0 Then
            If ConF > 21 Then
                Fs = 0.49 + ConF / 100
            Else
                Fs = ConF / 30
            End If
        Else
            Fs = ConF * 0.9 / 30
        End If
        Return Fs
    End Function

    Public Function BarFc(ByVal BarF As Single, Optional ByRef barSize As Single = 28.0, Optional ByRef barType As Integer = 0) As Single
        '圧縮(NEW?)
        Dim barF1 As Single = 215.0  '36
        Dim barF2 As Single = 195.0  '46
        Dim barF3 As Single = 155.0  '46

        ' The strength is divided by 1.5, then capped at 215 for barType 0 and at 155 for any
        ' other type. Example: BarF = 345 gives 230, which is capped to 215. BarF = 295 gives
        ' 196.7, which is under the 215 cap.
        Dim ft As Single = BarF / 1.5
        If barType = 0 Then
            If ft > barF1 Then
                ft = barF1
            End If
        Else
            If ft > barF3 Then
                ft = barF3
            End If
        End If
        Return ft
    End Function
    ''' <summary>
    ''' Tension returns exactly the compression value, because all three arguments are passed
    ''' straight to BarFc.
    ''' </summary>
    Public Function BarFt(ByVal BarF As Single, Optional ByRef barSize As Single = 28.0, Optional ByRef barType As Integer = 0) As Single
        '引張
        Return BarFc(BarF, barSize, barType)

    End Function

    Public Function BarFs(ByVal BarF As Single, ByVal stime As StressTime, Optional ByRef barType As Integer = 0) As Single
        'せん断
        Dim barF1 As Single = 195.0  '36
        Dim barF2 As Single = 295.0  '46
        Dim barf4 As Single

        ' Long-term and long-term snow divide by 1.5 and cap at 195. Short-term and short-term
        ' snow take BarF as is and cap at 390 for barType 0, or 295 otherwise. Any other
        ' StressTime matches no case and returns 0. Example: BarF = 345 gives 195 long-term and
        ' 345 short-term for type 0.
        Select Case stime
            Case StressTime.longtime, StressTime.longsnow
                barf4 = BarF / 1.5
                If barf4 > barF1 Then
                    barf4 = barF1
                End If
            Case StressTime.shorttime, StressTime.shortsnow
                barf4 = BarF
                If barType <> 0 Then
                    If barf4 > barF2 Then
                        barf4 = barF2
                    End If
                Else
                    If barf4 > 390 Then '36とss400の比較だから30.4.18
                        barf4 = 390
                    End If
                End If
        End Select
        Return barf4
    End Function

    Public Function BarFm(ByVal ConF As Single, ByVal barPos As Integer, Optional ByVal barType As Integer = 0) As Single
        Dim Fm As Single
        Dim tempi As Integer
        Dim tempFc As Single = 0.9 '短期に対するFc30.04.19
        '主筋用Fm
        Select Case barPos
            ' For barType 0, barPos 1 gives ConF / 15 up to 22.5 and 0.9 + 2 * ConF / 75 above,
            ' both 1.5 at 22.5. barPos 2 uses ConF / 10 and 1.35 + ConF / 25, both 2.25 at 22.5;
            ' 1.35 is 1.5 times tempFc. Any barPos other than 1 or 2 returns 0.
            Case 1
                If barType = 0 Then
                    tempi = tempFc + 2 * ConF / 75
                    If ConF <= 22.5 Then
                        Fm = ConF / 15
                    Else
                        Fm = tempFc + 2 * ConF / 75
                    End If
                Else
                    ' For other bar types the value is 4 * ConF / 100, held in the Integer tempi
                    ' and limited to 9. barPos 2 uses 6 * ConF / 100, limited to 13.5.
                    tempi = 4 * ConF / 100
                    If tempi < 9 Then
                        Fm = tempi
                    Else
                        Fm = 9
                    End If
                End If
            Case 2
                If barType = 0 Then
                    tempi = tempFc * 1.5 + ConF / 25
                    If ConF <= 22.5 Then
                        Fm = ConF / 10
                    Else
                        Fm = 1.35 + ConF / 25
                    End If
                Else
                    tempi = 6 * ConF / 100
                    If tempi < 13.5 Then
                        Fm = tempi
                    Else
                        Fm = 13.5
                    End If
                End If
        End Select
        Return Fm
    End Function
#End Region

#Region "4.6告示"
    Public Function Rei46SnowZoneLn(Kaisuu As Integer, Kai As Integer, SnowH As Single) As Single
        Dim Ln As Single
        Dim A1 As Single
        Dim A2 As Single
        ' Depths below 1 are raised to 1, so Ln starts at A1, and no upper limit is applied.
        ' Example: three storeys, floor 1, SnowH = 2.5 gives 0.6 + 0.14 * 1.5 = 0.81.
        If SnowH < 1 Then SnowH = 1

        ' Unlisted storey and floor pairs leave A1 and A2 at 0, so Ln comes out 0.
        Select Case Kaisuu
            Case 3
                Select Case Kai
                    Case 1
                        A1 = 0.6
                        A2 = 0.14
                    Case 2
                        A1 = 0.51
                        A2 = 0.17
                    Case 3
                        A1 = 0.35
                        A2 = 0.2
                End Select
            Case 2
                Select Case Kai
                    Case 1
                        A1 = 0.43
                        A2 = 0.14
                    Case 2
                        A1 = 0.33
                        A2 = 0.18
                End Select
            Case 1
                A1 = 0.25
                A2 = 0.14
        End Select
        Ln = A1 + A2 * (SnowH - 1)

        Return Ln
    End Function
    Public Function Rei46NormalZoneLn(Kaisuu As Integer, RoofKind As Integer, Kai As Integer) As Single
        Dim Ln As Single
        ' This is a plain table lookup by storey count, floor and roof kind 1 or 2. Rei46Value
        ' labels kind 1 as without 葺き土 and kind 2 as with it. Any other roof kind, or an unlisted
        ' storey and floor pair, returns 0.
        Select Case Kaisuu
            Case 3
                Select Case Kai
                    Case 1
                        Select Case RoofKind
                            Case 1
                                Ln = 0.46
                            Case 2
                                Ln = 0.5
                        End Select
                    Case 2
                        Select Case RoofKind
                            Case 1
                                Ln = 0.34
                            Case 2
                                Ln = 0.39
                        End Select
                    Case 3
                        Select Case RoofKind
                            Case 1
                                Ln = 0.18
                            Case 2
                                Ln = 0.24
                        End Select
                End Select
            Case 2
                Select Case Kai
                    Case 1
                        Select Case RoofKind
                            Case 1
                                Ln = 0.29
                            Case 2
                                Ln = 0.33
                        End Select
                    Case 2
                        Select Case RoofKind
                            Case 1
                                Ln = 0.15
                            Case 2
                                Ln = 0.21
                        End Select
                End Select
            Case 1
                Select Case RoofKind
                    Case 1
                        Ln = 0.11
                    Case 2
                        Ln = 0.15
                End Select
        End Select

        Return Ln

    End Function
    ''' <summary>
    ''' 葺き土有無 i階　雪おろし有無 積雪深さ　による単位積雪重量ln N/cm^2 置いた時の荷重
    ''' </summary>
    ''' <param name="Kaisuu"></param>
    ''' <param name="RoofKind"></param>
    ''' <param name="Kai"></param>
    ''' <param name="SnowH"></param>
    ''' <param name="SnowZone"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Function Rei46Ln(Kaisuu As Integer, RoofKind As Integer, Kai As Integer,
                       SnowH As Single, SnowZone As Integer) As Single
        Dim ln As Single

        ' The snow-zone table is used only when SnowH is at least 1 and SnowZone is non-zero.
        ' Otherwise the fixed table applies and SnowH is ignored.
        If SnowH < 1 Or SnowZone = 0 Then
            ln = Rei46NormalZoneLn(Kaisuu, RoofKind, Kai)
        Else
            ln = Rei46SnowZoneLn(Kaisuu, Kai, SnowH)
        End If
        ' The 0.004 is added before the two-digit To45Adust call, so it is part of the adjusted
        ' value. Example: three storeys, floor 1, roof kind 2, outside a snow zone gives 0.5 +
        ' 0.004 = 0.504 before adjustment.
        ln += 0.004   '置いた時の荷重０．４ｃｍ
        '小数点第３位を切り上げにする 乗算を行う前の処理
        ln = To45Adust(ln, 2)

        Return ln

    End Function
    Public Function Rei46Value(Kaisuu As Integer, SnowH As Single, SnowZone As Integer) As Single(,)
        ' Row i - 1 holds floor i, and the two columns hold roof kinds 1 and 2. Kaisuu = 0 gives
        ' an array with no rows, and the loop does not run.
        Dim ln(Kaisuu - 1, 1) As Single
        Dim i As Integer
        For i = 1 To Kaisuu
            ln(i - 1, 0) = Rei46Ln(Kaisuu, 1, i, SnowH, SnowZone)    '葺き土なし
            ln(i - 1, 1) = Rei46Ln(Kaisuu, 2, i, SnowH, SnowZone)    '葺き土あり
        Next
        Return ln
    End Function

    '風圧力に対する告示・国交省　　　昭和46年
    Public Function TopWindEr(Zone As Integer, Height As Single, ByRef siki As String) As Single

        Dim tZone As Integer
        ' Zone 4 is passed to WindEr as zone 3, so this path never uses zone 4's own Zb, Zg and
        ' alpha. Other zones pass through unchanged.
        If Zone = 4 Then tZone = 3 Else tZone = Zone     '平成12年は風速の指定で 46年は３と４が同じ
        Return WindEr(tZone, Height, siki)
    End Function
    Public Function WindEr(Zone As Integer, Height As Single, ByRef Ans As String) As Single
        Dim er As Single
        Dim Zb As Single, Zg As Single, Alph As Single
        Dim Er35 As Single
        '風圧係数　Er = 1.7 * (Zb / Zg)^α 　　Z <=Zb
        '          = 1.7 * (Z / Zg) ^α     Z > Zb

        Select Case Zone
            ' Each roughness zone fixes Zb, Zg and alpha. A zone outside 1 to 4 shows a warning
            ' and leaves through Exit Function, so the result is 0 and Ans keeps whatever the
            ' caller passed.
            Case 1
                Zb = 5 : Zg = 250 : Alph = 0.1
            Case 2
                Zb = 5 : Zg = 350 : Alph = 0.15
            Case 3
                Zb = 5 : Zg = 450 : Alph = 0.2
            Case 4
                Zb = 10 : Zg = 550 : Alph = 0.27
            Case Else
                zenteNix.taomsg.WarningMsgShow("風圧力に対する粗度区分が不適当です", "粗度区分設定", "", My.Forms.Taomainin)
                Exit Function
        End Select
        Ans = "Zb = " & Zb.ToString("0") & " m"
        Ans &= "   Zg = " & Zg & " m"
        Ans &= "   α = " & Alph.ToString("0.00")
        Ans &= "    H = " & Height.ToString("0.000")
        ' Heights at or below Zb use Zb, so Er stays flat up to Zb and grows as (H / Zg)^alpha
        ' above it.
        If Height <= Zb Then
            Er35 = Zb / Zg
            Ans &= " <= Zb"
            Ans &= "　∴Er =1.7 * (Zb / Zg)^α = "
        Else
            Er35 = (Height / Zg)
            Ans &= " > Zb"
            Ans &= "　∴Er =1.7 * (H / Zg)^α = "
        End If

        ' Example for zone 3 and H = 8: 8 / 450 = 0.01778, raised to 0.2 gives 0.4467, and times
        ' 1.7 gives 0.759.
        er = Er35 ^ Alph
        er *= 1.7
        er = To45Adust(er, 3)
        Ans &= er.ToString("0.000")

        ' Ans ends with a line break, so WindQ can append the gust line directly below it.
        Ans &= vbCrLf

        Return er
    End Function
    Public Function WindGasuto(Zone As Integer, Height As Single, ByRef Ans As String) As Single
        Dim GF As Single
        Dim hi As Single
        '風圧力に対するガストファクター

        Ans = "ガスト影響係数   "
        ' For each zone, Gf is constant up to 10 m and from 40 m, and falls linearly over the 30 m
        ' between. Example for zone 2, H = 16: hi = 6 / 30 = 0.200, so Gf = 2.2 - 0.2 * 0.2 =
        ' 2.16. A zone outside 1 to 4 leaves Gf at 0 and Ans as the bare label.
        Select Case Zone
            Case 1
                If Height <= 10 Then
                    GF = 2.0
                    Ans &= "H <= 10  ∴ Gf = 2.0"
                ElseIf Height >= 40 Then
                    GF = 1.8
                    Ans &= "H >= 40  ∴ Gf = 1.8"
                Else
                    GF = 2.0 - 0.2 * (Height - 10) / 30
                    Ans &= "  ∴ Gf = 2.0 - 0.2 * "
                    hi = (Height - 10) / 30
                    Ans &= hi.ToString("0.000") & " = " & GF.ToString("0.000")
                End If
            Case 2
                If Height <= 10 Then
                    GF = 2.2
                    Ans &= "H <= 10  ∴ Gf = 2.2"
                ElseIf Height >= 40 Then
                    GF = 2.0
                    Ans &= "H >= 40  ∴ Gf = 2.0"
                Else
                    GF = 2.2 - 0.2 * (Height - 10) / 30
                    Ans &= "  ∴ Gf = 2.2 - 0.2 * "
                    hi = (Height - 10) / 30
                    Ans &= hi.ToString("0.000") & " = " & GF.ToString("0.000")
                End If
            Case 3
                If Height <= 10 Then
                    GF = 2.5
                    Ans &= "H <= 10  ∴ Gf = 2.5"
                ElseIf Height >= 40 Then
                    GF = 2.1
                    Ans &= "H >= 40  ∴ Gf = 2.1"
                Else
                    GF = 2.5 - 0.4 * (Height - 10) / 30
                    Ans &= "  ∴ Gf = 2.5 - 0.4 * "
                    hi = (Height - 10) / 30
                    Ans &= hi.ToString("0.000") & " = " & GF.ToString("0.000")
                End If
            Case 4
                If Height <= 10 Then
                    GF = 3.1
                    Ans &= "H <= 10  ∴ Gf = 3.1"
                ElseIf Height >= 40 Then
                    GF = 2.3
                    Ans &= "H >= 40  ∴ Gf = 2.3"
                Else
                    GF = 3.1 - 0.8 * (Height - 10) / 30
                    Ans &= "  ∴ Gf = 3.1 - 0.8 * "
                    hi = (Height - 10) / 30
                    Ans &= hi.ToString("0.000") & " = " & GF.ToString("0.000")
                End If

        End Select
        GF = To45Adust(GF, 3)

        Return GF
    End Function
    Public Function WindQ(ByVal Zone As Integer, ByVal Height As Single, ByVal Vo As Single, ByRef Ans As String) As Integer
        Dim Er2 As Single
        Dim GF As Single
        Dim BasicQ As Integer
        Dim wquery As String = ""
        ' Zones 1 to 4 become the characters Ⅰ to Ⅳ, because those Roman numeral characters follow
        ' one another in Unicode.
        Ans = "地表面粗度区分 " & ChrW(AscW("Ⅰ") - 1 + Zone)
        Ans &= "  Vo = " & Vo & " m/sec" & vbCrLf

        ' WindEr receives Zone directly here, so zone 4 uses its own parameters, unlike the
        ' TopWindEr path. The same wquery string is reused, and WindGasuto overwrites it from the
        ' start with its own label.
        Er2 = WindEr(Zone, Height, wquery)
        Ans &= wquery
        GF = WindGasuto(Zone, Height, wquery)
        Ans &= wquery & vbCrLf
        Ans &= "E = Er^2 * Gf = " & Er2.ToString("0.000") & "^2 * "
        Ans &= GF.ToString("0.00")

        ' E = Er^2 * Gf. Example for zone 3 at H = 8: Er = 0.759 and Gf = 2.5 give 0.576 * 2.5 =
        ' 1.440.
        Er2 = Er2 ^ 2
        Er2 *= GF
        Er2 = To45Adust(Er2, 3)
        Ans &= " = " & Er2.ToString("0.000") & vbCrLf
        ' BasicQ is an Integer, so the product is rounded to a whole number when assigned. E =
        ' 1.440 with Vo = 34 gives 0.6 * 1.440 * 1156 = 998.8, stored as 999.
        BasicQ = 0.6 * Er2 * Vo * Vo
        Ans &= "速度圧 q = 0.6 * E * Vo^2 = " & BasicQ.ToString("0") & " N/m^2"
        Return BasicQ
    End Function
    Public Function WindKz(Zone As Integer, BuildHei As Single, Height As Single) As Single
        Dim kz As Single
        Dim eZb As Single, eAlph As Single

        ' Zb and alpha match WindEr's values. An unknown zone leaves through Exit Function and
        ' returns 0.
        Select Case Zone
            Case 1
                eZb = 5 : eAlph = 0.1
            Case 2
                eZb = 5 : eAlph = 0.15
            Case 3
                eZb = 5 : eAlph = 0.2
            Case 4
                eZb = 10 : eAlph = 0.27
            Case Else
                Exit Function
        End Select

        ' A building no taller than Zb gets kz = 1 at every height. Otherwise a part height below
        ' Zb is raised to Zb, and kz = (height / BuildHei)^(2 * alpha). Example for zone 3,
        ' BuildHei = 9, Height = 6: (6 / 9)^0.4 = 0.850.
        If BuildHei <= eZb Then

            kz = 1.0
        Else
            If Height <= eZb Then
                '部分の高さが地表面より上であるかを判定する
                kz = (eZb / BuildHei) ^ (2 * eAlph)
            Else
                kz = (Height / BuildHei) ^ (2 * eAlph)
            End If
        End If
        '小数点第３位を四捨五入する関数
        kz = To45Adust(kz, 3)

        Return kz

    End Function
    Public Function WindZoneZbAlph(zone As Integer, ByRef zb As Single, ByRef alph As Single) As String

        Dim ans As String = ""
        Dim fmtt As String = "Zb = {0}　　Alph = {1}"
        Select Case zone
            Case 1
                zb = 5.0
                alph = 0.1
            Case 2
                zb = 5.0
                alph = 0.15
            Case 3
                zb = 5.0
                alph = 0.2
            Case 4
                zb = 10.0
                alph = 0.27
            Case Else
                Return ans
        End Select
        ans = String.Format(fmtt, zb.ToString("0.0"), alph.ToString("0.00"))
        Return ans
    End Function
#Region "外圧係数"
    '風圧に対する外圧係数
    Public Function RoofMaxCpe(Roofslope As Single, Optional ByRef Plus As Integer = 0) As Single
        Dim Wg As Single, Wg1 As Single, Wg2 As Single, tanW As Single, Zeta As Single
        Dim KoubaiAngle As Single
        With g_appdata
            ' Wg comes from the global wind zone index and earth height, not from the arguments.
            ' It is constant up to 5 and from 40, and linear between; zone 2 at height 22.5 gives
            ' 2.6 - 0.25 = 2.35. Zones 3 and 4 share one line, and any other zone leaves Wg at 0.
            Select Case .g_wzoneindex
                Case 1
                    If .g_earthhei <= 5 Then
                        Wg = 2.2
                    ElseIf .g_earthhei >= 40 Then
                        Wg = 1.9
                    Else
                        Wg = -0.3 / 35 * (.g_earthhei - 5) + 2.2
                    End If
                Case 2
                    If .g_earthhei <= 5 Then
                        Wg = 2.6
                    ElseIf .g_earthhei >= 40 Then
                        Wg = 2.1
                    Else
                        Wg = -0.5 / 35 * (.g_earthhei - 5) + 2.6
                    End If
                Case 3, 4
                    If .g_earthhei <= 5 Then
                        Wg = 3.1
                    ElseIf .g_earthhei >= 40 Then
                        Wg = 2.3
                    Else
                        Wg = -0.8 / 35 * (.g_earthhei - 5) + 3.1
                    End If
            End Select
        End With
        ' The slope, as rise per 10 of run, becomes an angle through Math.Atan and a conversion to
        ' degrees. Slope 5 gives atan(0.5) = 26.57°.
        tanW = Roofslope / 10
        Zeta = Math.Atan(tanW)
        Zeta = zenteNix.taogrfx.RadianToDegree(Zeta)
        KoubaiAngle = To45Adust(Zeta, 2)
        ' The positive coefficient is piecewise linear in the angle: 0 up to 10°, 0.2 at 30°, 0.4
        ' at 45°, and rising beyond. It is then scaled by Wg, and 0.5 is added when it is not
        ' negative. Example: 26.57° gives 0.1657; times 2.6 for zone 2 at low height is 0.431, and
        ' adding 0.5 gives 0.931.
        If KoubaiAngle <= 10 Then
            Wg1 = 0
        ElseIf KoubaiAngle <= 30 Then
            Wg1 = (KoubaiAngle - 10) / 100
        ElseIf KoubaiAngle <= 45 Then
            Wg1 = (KoubaiAngle - 30) * 2 / 150 + 0.2
        Else
            Wg1 = 0.4 + (KoubaiAngle - 45) * 2 / 225
        End If
        Wg1 *= Wg
        If Wg1 >= 0 Then
            Wg1 += 0.5
        End If
        ' Any non-zero Plus returns the positive coefficient. The default 0 goes on to the
        ' negative one.
        If Plus <> 0 Then
            Return Wg1
        End If
        '負の外圧係数
        If KoubaiAngle <= 10 Then
            Wg2 = -4.3
        ElseIf KoubaiAngle >= 30 Then
            Wg2 = -3.2
        Else
            Dim WG2a As Single
            Dim wg2b As Single
            ' Between 10° and 30°, both lines are evaluated and the lower, more negative one is
            ' kept. At 26.57°: WG2a = 1.988 - 4.3 = -2.312 and wg2b = 3.645 - 5.4 = -1.755, so Wg2
            ' = -2.312, and adding 0.5 below gives -1.812.
            WG2a = (KoubaiAngle - 10) * 6 / 50 - 4.3
            wg2b = (KoubaiAngle - 10) * 11 / 50 - 5.4


            If WG2a > wg2b Then
                Wg2 = wg2b
            Else
                Wg2 = WG2a
            End If
        End If

        ' The 0.5 is added on every negative path, including the fixed -4.3 and -3.2 ends.
        Wg2 += 0.5

        Return Wg2
    End Function
    Public Function TarukiCpe(Roofslope As Single, Canty As Integer, kz As Single, ByRef siki As String) As Single
        Dim wk As Single
        Dim roofCpe As Single
        siki = ""
        '１０寸以下で片流れ（Kz)が入っている屋根の風圧係数
        wk = YaneKoubaiAngle(Roofslope)
        ' The angle comes from YaneKoubaiAngle and is passed through To45Adust with 2 before the
        ' case tests. Slope 4 gives about 21.80°.
        wk = To45Adust(wk, 2)
        ' The cases are tested in order, so a boundary angle takes the first branch that matches.
        ' 10° gives -1.0, and at 30° the two neighbouring branches both give -0.3. Example: 21.80°
        ' gives (152.6 - 270) / 200 = -0.587.
        Select Case True
            Case wk <= 10
                siki &= "θ <= 10°　∴Cpe = -1.0"
                roofCpe = (-1)
            Case 10 < wk And wk <= 30
                siki &= "10°< θ <= 30°　∴" & "Cpe = ( " & wk.ToString("0.00") & " * 7 -270 ) / 200"
                roofCpe = (wk * 7 - 270) / 200
            Case 30 < wk And wk < 45
                siki &= "30°< θ < 45°　∴" & "Cpe = ( " & wk.ToString("0.00") & " - 45 ) / 50"
                roofCpe = (wk - 45) / 50

            Case Else
                siki &= "θ >= 45°°　∴Cpe = 0"
                roofCpe = 0

        End Select
        ' Any non-zero Canty subtracts 0.8 * kz, so with kz = 1.0 the 21.80° value becomes -1.387.
        ' The text shows kz with one decimal.
        If Not Canty = 0 Then
            roofCpe -= 0.8 * kz
            If Not Canty = 0 Then
                siki &= " -0.8 * " & kz.ToString("0.0")
            End If
        End If
        ' The text is completed with roofCpe before the two-digit adjustment is applied to the
        ' returned value.
        siki &= " = " & roofCpe.ToString("0.00") & vbCrLf
        roofCpe = To45Adust(roofCpe, 2)
        Return roofCpe
    End Function
    Public Function TarukiPlusCpe(Roofslope As Single, ByRef siki As String) As Single
        Dim wk As Single
        Dim roofCpe As Single
        siki = ""
        wk = YaneKoubaiAngle(Roofslope)
        ' Unlike TarukiCpe, the angle is adjusted here with 3 digits. The branches meet at their
        ' ends: 0.2 at 30°, 0.4 at 45° and 0.8 at 90°. Example: slope 5 gives 26.57°, so Cpe =
        ' 16.57 / 100 = 0.166.
        wk = To45Adust(wk, 3)
        Select Case True
            Case wk <= 10
                siki &= "θ <= 10°　∴Cpe = 0"
                roofCpe = 0
            Case 10 < wk And wk <= 30
                siki &= "10°< θ <= 30°　∴" & "Cpe = ( " & wk.ToString("0.00") & " - 10 ) / 100"
                wk -= 10
                roofCpe = wk / 100
            Case 30 < wk And wk <= 45
                siki &= "30°< θ <= 45°　∴" & "Cpe = ( " & wk.ToString("0.00") & " - 15 ) / 75"
                wk -= 15
                roofCpe = wk / 75
            Case 45 < wk And wk < 90
                siki &= "45°< θ < 90°　∴" & "Cpe = ( " & wk.ToString("0.00") & " * 2 ) / 225"
                roofCpe = wk * 2 / 225
            ' An angle of 90° or more, or any value that fails every earlier test, lands here with
            ' 0.8.
            Case Else
                siki &= "θ = 90°　∴Cpe = 0.8"
                roofCpe = 0.8
        End Select
        siki &= " = " & roofCpe.ToString("0.00") & vbCrLf
        ' No final adjustment is applied here, and the text ends with a line break.
        Return roofCpe

    End Function
#End Region
    Public Function RoofCpe(Roofslope As Single, ByRef Siki As String) As Single
        Dim KoubaiAngle As Single, wg1siki As String, wg2siki As String
        wg1siki = ""
        wg2siki = ""
        Dim RoofCpe1 As Single, RoofCpe2 As Single
        '何註２と何註３の合計をRoofCpe２へ/
        KoubaiAngle = YaneKoubaiAngle(Roofslope)
        ' Below 10°, RoofCpe2 stays 0. After adding 0.5 the pair is 1.5 and 0.5, so the positive
        ' value is returned.
        KoubaiAngle = To45Adust(KoubaiAngle, 2)
        If KoubaiAngle < 10 Then
            RoofCpe1 = 1.0
            wg1siki = "1.0 "
        ElseIf KoubaiAngle <= 30 Then
            ' Example at 26.57°: RoofCpe1 = 0.2657 - 0.1 = 0.166 and RoofCpe2 = 0.930 - 1.35 =
            ' -0.420. After adding 0.5 they are 0.666 and 0.080, so 0.666 is returned.
            RoofCpe1 = KoubaiAngle / 100 - 0.1
            wg1siki = "0.2 / 20 * ( " & KoubaiAngle.ToString("0.00") & " - 10 ) "
            RoofCpe2 = (7 * KoubaiAngle) / 200 - 1.35
            wg2siki = "-0.7 / 20 * ( " & KoubaiAngle.ToString("0.00") & " - 10 ) - 1.0 "
        ElseIf KoubaiAngle <= 45 Then
            RoofCpe1 = 2 * KoubaiAngle / 150 - 0.2
            RoofCpe2 = KoubaiAngle / 50 - 0.9
            wg1siki = "0.2 / 15 * ( " & KoubaiAngle.ToString("0.00") & " - 30 ) "
            wg2siki = "-0.3 / 15 * ( " & KoubaiAngle.ToString("0.00") & " - 30 ) "
        Else
            RoofCpe1 = 0.4 * KoubaiAngle / 45
            RoofCpe2 = 0
            wg1siki = "0.4 / 45 * ( " & KoubaiAngle.ToString("0.00") & " - 45 ) + 0.4 "
        End If
        RoofCpe1 += 0.5
        RoofCpe2 += 0.5
        Dim rtCpe As Single
        ' The positive coefficient wins only when it is strictly larger than the other's
        ' magnitude, so a tie returns RoofCpe2. Siki is built from the unadjusted Single with
        ' default formatting.
        If RoofCpe1 > Math.Abs(RoofCpe2) Then
            rtCpe = RoofCpe1
            Siki = wg1siki & "+ 0.5 = " & RoofCpe1
        Else
            rtCpe = RoofCpe2
            Siki = wg2siki & "+ 0.5 = " & RoofCpe2
        End If
        rtCpe = To45Adust(rtCpe, 3)

        Return rtCpe
    End Function
#End Region
    'VoのID 30m=>0   2m上がる毎に１上がる
    Public Function WindVoIndex(Vo As Single) As Integer
        Dim wvo As Single

        ' Index 0 is Vo = 30, and each further 2 adds 1: Vo = 34 gives 4 \ 2 = 2, and Vo = 46
        ' gives 8. The \ operator converts the Single to a whole number, divides and drops the
        ' remainder, so Vo = 31 gives 0.
        wvo = Vo - 30
        WindVoIndex = wvo \ 2
    End Function
#Region "単純梁の応力度とたわみを求め、各々の比率を返す"
    ''' <summary>
    ''' 単純梁の応力度とたわみを求め、各々の比率を返す
    ''' </summary>
    ''' <param name="Span">スパン</param>
    ''' <param name="Weight">単位長さ応当たりの重量</param>
    ''' <param name="Simple">0 = 両端ピン 1 = 片持ち</param>
    ''' <param name="Fb">許容応力度</param>
    ''' <param name="Fs">許容応力度</param>
    ''' <param name="E">ヤング係数</param>
    ''' <param name="A">断面積</param>
    ''' <param name="Z">断面係数</param>
    ''' <param name="i">断面二次モーメント</param>
    ''' <param name="Mo">曲げモーメント </param>
    ''' <param name="Qo">せん断力</param>
    ''' <param name="Sm"> Mo*100 / Z / fb</param>
    ''' <param name="Ss">１。５Qo / A /Fs</param>
    ''' <param name="dW">最大たわみ</param>
    ''' <param name="DeltaLimit">許容撓み</param>
    ''' <returns>0.エラー無し　１．（Span=0.0)　2.(Weight = 0.0) 3.(Simple&lt;0 Or 1&lt;Simple) 4.(Fbがおかしい）5.(Fsがおかしい） 6.(Eがおかしい）7.(Aがおかしい 8.(Zがおかしい）9.(iがおかしい）</returns>
    ''' <remarks></remarks>
    Public Function BeamWStress(Span As Single, Weight As Single, Simple As Integer, Fb As Single, Fs As Single, E As Single, A As Single, Z As Single, i As Single,
                   ByRef Mo As Single, ByRef Qo As Single, ByRef Sm As Single, ByRef Ss As Single, ByRef dW As Single, ByRef Ans As String, DeltaLimit As Single) As Integer

        '0.エラー無し　１．（Span=0.0)　2.(Weight = 0.0) 3.(Simple<0 Or 1<Simple) 4.(Fbがおかしい）5.(Fsがおかしい）
        '6.(Eがおかしい）7.(Aがおかしい 8.(Zがおかしい）9.(iがおかしい）
        If Span = 0.0 Then
            ' The inputs are checked in this order, and the first failure returns its code from 1
            ' to 9 with all outputs untouched. Span and Weight only need to be non-zero, while the
            ' strength, modulus and section values must be positive.
            Return 1
        End If
        If Weight = 0.0 Then
            Return 2
        End If
        If 0 > Simple Or Simple > 1 Then
            Return 3
        End If
        If Fb <= 0 Then
            Return 4
        End If
        If Fs <= 0 Then
            Return 5
        End If
        If E <= 0 Then
            Return 6
        End If
        If A <= 0 Then
            Return 7
        End If
        If Z <= 0 Then
            Return 8
        End If
        If i <= 0 Then
            Return 9
        End If
        Select Case Simple
            Case 0
                ' Simple 0 is a beam on two supports: M = wL^2 / 8 and Q = wL / 2. Example: Weight
                ' = 1000 N/m over Span = 3 m gives M = 1125 N·m and Q = 1500 N.
                Mo = (Weight * Span * Span / 8)
                '切り上げ
                Mo = To45Adust(Mo, 2)
                Qo = Weight * Span / 2
                Qo = To45Adust(Qo, 2)
                ' Weight / 100 and Span * 100 turn N/m and m into N/cm and cm, so dW comes out in
                ' cm when E and i are in cm units. Example: 1000 N/m over 3 m with E = 700000 and
                ' i = 1500 gives 5 * 10 * 300^4 / 384 / 700000 / 1500 = 1.004 cm.
                dW = 5 * Weight / 100 * (Span * 100) ^ 4 / 384 / E / i
            Case 1
                '最大曲げモーメント
                Mo = (Weight * Span * Span / 2)
                '切り上げ
                Mo = To45Adust(Mo, 2)
                ' Simple 1 is a cantilever: M = wL^2 / 2 and Q = wL at the support, with
                ' deflection wL^4 / 8EI in the same cm units.
                Qo = Weight * Span
                Qo = To45Adust(Qo, 2)
                dW = Weight / 100 * (Span * 100) ^ 4 / 8 / E / i
        End Select
        '応力比に小数点第２位を四捨五入する関数
        Dim wSm As Single = Mo * 100 / Z / Fb
        ' Mo * 100 turns N·m into N·cm for the bending ratio. With Mo = 1125, Z = 300 and Fb =
        ' 1000 the ratio is 0.375. The shear ratio 1.5 * 1500 / 120 / 100 gives 0.1875.
        wSm = To45Adust(wSm, 2)
        Dim wSs As Single = 1.5 * Qo / A / Fs
        wSs = To45Adust(wSs, 2)
        Sm = To45Adust(wSm, 2)
        Ss = To45Adust(wSs, 2)
        'Ansが "No" の時：応力度とたわみのみを返す
        If Ans = "No" Then
            Return 0
        End If

        ' When the caller passes "No" in Ans, the function returns just above with Ans unchanged.
        ' Any other value is discarded and replaced by the formula text.
        Ans = ""
        Dim DeltaN As Integer
        Select Case Simple
            Case 0
                Ans &= "M = " & Weight.ToString("0.0") & " * " & Span.ToString("0.000")
                Ans &= "^2 / 8 = " & Mo.ToString("0.00") & " N･m" & vbCrLf
                Ans &= "Q = " & Weight.ToString("0.0") & " * " & Span.ToString("0.000")
                Ans &= " / 2 = " & Qo.ToString("0.00") & " N" & vbCrLf
                Ans &= "σb/fb = " & (Mo * 100).ToString("0") & " / ( " & Z.ToString("0.0")
                Ans &= " * " & Fb.ToString("0.0") & " ) = " & wSm.ToString("0.00")
                ' A ratio of exactly 1 prints " > 1.0", because only values below 1 get " < 1.0".
                If wSm < 1 Then
                    Ans &= " < 1.0" & vbCrLf
                Else
                    Ans &= " > 1.0" & vbCrLf
                End If
                Ans &= "τ/fs = 1.5 * " & Qo.ToString("0.0") & " / ( " & A.ToString("0.0")
                Ans &= " * " & Fs.ToString("0.0") & " ) = " & wSs.ToString("0.00")
                If wSs < 1 Then
                    Ans &= " < 1.0" & vbCrLf
                Else
                    Ans &= " > 1.0" & vbCrLf
                End If
                ' A positive DeltaLimit only switches the deflection line on; its value is never
                ' compared with dW. DeltaN is Span * 100 / dW stored as an Integer, so 300 / 1.004
                ' prints as 1 /299L.
                If DeltaLimit > 0 Then
                    DeltaN = (Span * 100 / dW)
                    Ans &= "δ = 5 * " & (Weight / 100).ToString("0.000") & " * " & (Span * 100).ToString("0.0")
                    Ans &= "^4 / ( 384 * " & E.ToString("0") & " * " & i.ToString("0.0")
                    Ans &= " ) = " & dW.ToString("0.000") & " cm = 1 /" & DeltaN.ToString("0") & "L"
                End If
            Case 1
                Ans &= "M = " & Weight.ToString("0.0") & " * " & Span.ToString("0.000")
                Ans &= "^2 / 2 = " & Mo.ToString("0.00") & " N･m" & vbCrLf
                Ans &= "Q = " & Weight.ToString("0.0") & " * " & Span.ToString("0.000")
                Ans &= " = " & Qo.ToString("0.00") & " N" & vbCrLf
                Ans &= "σb/fb = " & (Mo * 100).ToString("0") & " / ( " & Z.ToString("0.0")
                Ans &= " * " & Fb.ToString("0.0") & " ) = " & wSm.ToString("0.00")
                If wSm < 1 Then
                    Ans &= " < 1.0" & vbCrLf
                Else
                    Ans &= " > 1.0" & vbCrLf
                End If
                Ans &= "τ/fs = 1.5 * " & Qo.ToString("0.0") & " / ( " & A.ToString("0.0")
                Ans &= " * " & Fs.ToString("0.0") & " ) = " & wSs.ToString("0.00")
                If wSs < 1 Then
                    Ans &= " < 1.0" & vbCrLf
                Else
                    Ans &= " > 1.0" & vbCrLf
                End If
                If DeltaLimit > 0 Then
                    DeltaN = (Span * 100 / dW)
                    Ans &= "δ = " & (Weight / 100).ToString("0.000") & " * " & (Span * 100).ToString("0.0")
                    Ans &= "^4 / ( 8 * " & E.ToString("0") & " * " & i.ToString("0.0")
                    Ans &= " ) = " & dW.ToString("0.000") & " cm = 1 /" & DeltaN.ToString("0") & "L"
                End If
        End Select
        Return 0

    End Function
#End Region
    Friend Function SimpleStressOut(span As Single, w As Single, fb As Single, fs As Single, young As Single, a As Single, z As Single, i As Single,
                                    dlimit As Single, ByRef rb As Single, ByRef rs As Single) As String
        Dim mo As Single
        Dim qo As Single
        Dim delta As Single
        Dim dn As Single
        Dim ans As String = ""
        ' Unlike BeamWStress there are no input checks and no error code. The load is adjusted to
        ' one decimal first, so the printed w, M and Q all come from that value.
        w = To45Adust(w, 1)
        mo = To45Adust(w * span * span / 8, 2)
        qo = To45Adust((w * span / 2), 2)
        delta = 5 * w / 100 * (span * 100) ^ 4 / 384 / young / i
        ' rb and rs are returned without adjustment, where BeamWStress adjusts its ratios with two
        ' digits.
        rb = mo * 100 / z / fb
        rs = 1.5 * qo / a / fs

        ans &= "M = " & w.ToString("0.0") & " * " & span.ToString("0.000")
        ans &= "^2 / 8 = " & mo.ToString("0.00") & " N･m" & vbCrLf
        ans &= "Q = " & w.ToString("0.0") & " * " & span.ToString("0.000")
        ans &= " / 2 = " & qo.ToString("0.00") & " N" & vbCrLf
        ans &= "σb/fb = " & (mo * 100).ToString("0") & " / ( " & z.ToString("0.0")
        ans &= " * " & fb.ToString("0.0") & " ) = " & rb.ToString("0.00")
        If rb < 1 Then
            ans &= " < 1.0" & vbCrLf
        Else
            ans &= " > 1.0" & vbCrLf
        End If
        ans &= "τ/fs = 1.5 * " & qo.ToString("0.00") & " / ( " & a.ToString("0.0")
        ans &= " * " & fs.ToString("0.0") & " ) = " & rs.ToString("0.00")
        If rs < 1 Then
            ans &= " < 1.0" & vbCrLf
        Else
            ans &= " > 1.0" & vbCrLf
        End If
        If dlimit > 0 Then
            dn = (span * 100 / delta)
            ans &= "δ = 5 * " & (w / 100).ToString("0.000") & " * " & (span * 100).ToString("0.0")
            ans &= "^4 / ( 384 * " & young.ToString("0") & " * " & i.ToString("0.0")
            ans &= " ) = " & delta.ToString("0.000") & " cm = 1 /" & dn.ToString("0") & "L" & vbCrLf
        End If
        Return ans
    End Function
    Friend Function CantyStressOut(span As Single, w As Single, fb As Single, fs As Single, young As Single, a As Single, z As Single, i As Single,
                                    dlimit As Single, ByRef rb As Single, ByRef rs As Single) As String
        Dim mo As Single
        Dim qo As Single
        Dim delta As Single
        Dim dn As Single
        Dim ans As String = ""
        ' This is the cantilever form of SimpleStressOut: M = wL^2 / 2, Q = wL and deflection wL^4
        ' / 8EI. Here w is used as passed, without the one-decimal adjustment.
        mo = To45Adust(w * span * span / 2, 2)
        qo = To45Adust(w * span, 2)
        delta = w / 100 * (span * 100) ^ 4 / 8 / young / i
        rb = mo * 100 / z / fb
        rs = 1.5 * qo / a / fs

        ans &= "M = " & w.ToString("0.0") & " * " & span.ToString("0.000")
        ans &= "^2 / 2 = " & mo.ToString("0.00") & " N･m" & vbCrLf
        ans &= "Q = " & w.ToString("0.0") & " * " & span.ToString("0.000")
        ans &= " = " & qo.ToString("0.00") & " N" & vbCrLf
        ans &= "σb/fb = " & (mo * 100).ToString("0") & " / ( " & z.ToString("0.0")
        ans &= " * " & fb.ToString("0.0") & " ) = " & rb.ToString("0.00")
        If rb < 1 Then
            ans &= " < 1.0" & vbCrLf
        Else
            ans &= " > 1.0" & vbCrLf
        End If
        ans &= "τ/fs = 1.5 * " & qo.ToString("0.00") & " / ( " & a.ToString("0.0")
        ans &= " * " & fs.ToString("0.0") & " ) = " & rs.ToString("0.00")
        If rs < 1 Then
            ans &= " < 1.0" & vbCrLf
        Else
            ans &= " > 1.0" & vbCrLf
        End If
        If dlimit > 0 Then
            dn = (span * 100 / delta)
            ans &= "δ = " & (w / 100).ToString("0.000") & " * " & (span * 100).ToString("0.0")
            ans &= "^4 / ( 8 * " & young.ToString("0") & " * " & i.ToString("0.0")
            ans &= " ) = " & delta.ToString("0.000") & " cm = 1 /" & dn.ToString("0") & "L" & vbCrLf
        End If
        Return ans
    End Function
    Sub WoodAllowableValue(ByVal fb As Single, ByVal fs As Single, ByRef afb As Single, ByRef afs As Single)
        ' Long-term allowable values are 1.1 / 3 of the base strengths; fb = 28.2 gives 10.34.
        afb = fb * 1.1 / 3
        afs = fs * 1.1 / 3

    End Sub
    Sub WoodAllowableValue(ByVal fb As Single, ByVal fs As Single, ByRef afb As Single, ByRef afs As Single, ByRef afbshort As Single, ByRef afsshort As Single)
        afb = fb * 1.1 / 3
        afs = fs * 1.1 / 3
        ' Short-term values are 2 / 3 of the base strengths; fb = 28.2 gives 18.8.
        afbshort = fb * 2 / 3
        afsshort = fs * 2 / 3
    End Sub
    Sub WoodAllowableValue(ByVal fb As Single, ByVal fs As Single, ByRef afb As Single, ByRef afs As Single, ByRef afbshort As Single, ByRef afsshort As Single,
                           ByRef afbsnow As Single, ByRef afssnow As Single, ByRef afbsnowshort As Single, ByRef afssnowshort As Single)

        afb = fb * 1.1 / 3
        afs = fs * 1.1 / 3
        afbshort = fb * 2 / 3
        afsshort = fs * 2 / 3
        ' The snow values scale the long-term result by 1.3 and the short-term result by 0.8, so
        ' fb = 28.2 gives 13.44 and 15.04.
        afbsnow = afb * 1.3
        afssnow = afs * 1.3
        afbsnowshort = afbshort * 0.8
        afssnowshort = afsshort * 0.8
    End Sub

    ''' <summary>
    ''' 材料の基準応力度（Fb)短期応力度(短期Fb)
    ''' </summary>
    ''' <param name="Jyusyu">樹種</param>
    ''' <param name="StressType">何を求めるかの抑止482</param>
    ''' <param name="FbL">long</param>
    ''' <param name="FsL"></param>
    ''' <param name="FbS"></param>
    ''' <param name="FsS"></param>
    ''' <param name="Eyung"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Function WoodFbS(Jyusyu As Integer, StressType As Integer, ByRef FbL As Single, ByRef FsL As Single,
                                  ByRef FbS As Single, ByRef FsS As Single, ByRef Eyung As Single) As String
        Dim wFb As Single, wFs As Single, ans As String, Juname As String
        Dim wEyoung As Single
        With g_appdata.g_clsjyusyu
            ' A species number above the collection count returns an empty string and leaves every
            ' ByRef output unchanged.
            If .Count < Jyusyu Then
                Return ""
            End If
            wFb = .WoodFb(Jyusyu)
            wFs = .WoodFs(Jyusyu)
            wEyoung = .WoodYoung(Jyusyu)
            Juname = .WoodName(Jyusyu)
        End With
        Dim si As Integer
        Dim sii As Integer

        ' StressType is read as decimal digits: ones for long-term, tens for long-term snow,
        ' hundreds for short-term and thousands for short-term snow, and a digit of 1 prints that
        ' block. Example: 1011 prints long-term, long-term snow and short-term snow. The four
        ' ByRef values are set whatever the digits are.
        si = StressType
        ans = "使用材料   " & Juname & vbCrLf & vbCrLf
        FbL = wFb * 1.1 / 3
        FsL = wFs * 1.1 / 3
        FbS = wFb * 2 / 3
        FsS = wFs * 2 / 3

        sii = si Mod 10     '長期
        If sii Mod 10 = 1 Then
            ans &= "長期 fb = 1.1 * " & wFb.ToString("0") & " / 3 = " & FbL.ToString("0") & " N/cm^2" & vbCrLf
            ans &= "長期 fs = 1.1 * " & wFs.ToString("0") & " / 3 = " & FsL.ToString("0") & " N/cm^2" & vbCrLf
        End If
        si = si \ 10
        sii = si Mod 10
        If sii Mod 10 = 1 Then
            ans &= "長期積雪 fb = 1.3 * 1.1 * " & wFb.ToString("0") & " / 3 = " & (FbL * 1.3).ToString("0") & " N/cm^2" & vbCrLf
            ans &= "長期積雪 fs = 1.3 * 1.1 * " & wFs.ToString("0") & " / 3 = " & (FsL * 1.3).ToString("0") & " N/cm^2" & vbCrLf
        End If
        si = si \ 10
        sii = si Mod 10
        If sii Mod 10 = 1 Then
            ans &= "短期 fb = 2 * " & wFb.ToString("0") & " / 3 = " & FbS.ToString("0") & " N/cm^2" & vbCrLf
            ans &= "短期 fs = 2 * " & wFs.ToString("0") & " / 3 = " & FsS.ToString("0") & " N/cm^2" & vbCrLf
        End If
        si = si \ 10
        sii = si Mod 10
        If sii Mod 10 = 1 Then
            ans &= "短期積雪 fb = 0.8 * 2 * " & wFb.ToString("0") & " / 3 = " & (FbS * 0.8).ToString("0") & " N/cm^2" & vbCrLf
            ans &= "短期積雪 fs = 0.8 * 2 * " & wFs.ToString("0") & " / 3 = " & (FsS * 0.8).ToString("0") & " N/cm^2" & vbCrLf
        End If
        ' The modulus is printed multiplied by 1000, while Eyung returns the table value unscaled.
        ans &= "E = " & (wEyoung * 1000).ToString("#,###") & " N/cm^2"
        Eyung = wEyoung
        Return ans
    End Function
    Friend Function MaterialAllow(jyusyu As Integer, loadno As Integer, d As Integer, sysvalue As Integer) As String
        Dim ans As String
        Dim young As Single
        young = g_appdata.g_clsjyusyu.WoodYoung(jyusyu)
        ans = ""
        ' loadno values 0 to 3 select the long-term, long-term snow, short-term snow and
        ' short-term wind lines. Any other value returns an empty string.
        Select Case loadno
            Case 0
                ans &= "長期 " & g_appdata.g_clsjyusyu.AllowFbSiki(jyusyu, StressTime.longtime, d, sysvalue, True) & vbCrLf
                ans &= "長期 " & g_appdata.g_clsjyusyu.AllowFsSiki(jyusyu, StressTime.longtime, True) & vbCrLf
            Case 1
                ans &= "長期積雪 " & g_appdata.g_clsjyusyu.AllowFbSiki(jyusyu, StressTime.longsnow, d, sysvalue, True) & vbCrLf
                ans &= "長期積雪 " & g_appdata.g_clsjyusyu.AllowFsSiki(jyusyu, StressTime.longsnow, True) & vbCrLf
            Case 2
                ans &= "短期積雪 " & g_appdata.g_clsjyusyu.AllowFbSiki(jyusyu, StressTime.shortsnow, d, sysvalue, True) & vbCrLf
                ans &= "短期積雪 " & g_appdata.g_clsjyusyu.AllowFsSiki(jyusyu, StressTime.shortsnow, True) & vbCrLf
            Case 3
                ans &= "短期風圧力 " & g_appdata.g_clsjyusyu.AllowFbSiki(jyusyu, StressTime.shorttime, d, sysvalue, True) & vbCrLf
                ans &= "短期風圧力 " & g_appdata.g_clsjyusyu.AllowFsSiki(jyusyu, StressTime.shorttime, True) & vbCrLf
        End Select
        Return ans
    End Function
#Region "断面積A,Z,Iの再設定"
    '端数切捨
    Sub WoodBD(ByVal B As Integer, ByVal D As Integer, ByRef BDA As Single, ByRef BDZ As Single, ByRef BDI As Single)
        ' B and D are in millimetres, and the results are in cm units: A = 0.01 * B * D in cm^2, Z
        ' = B * D^2 / 6000 in cm^3, and I = B * D^3 / 120000 in cm^4. Example: 105 x 240 gives A =
        ' 252, Z = 1008 and I = 12096.
        BDA = 0.01 * B * D
        ' Z is derived from A before A itself goes through ToRoundDown, so Z uses the unadjusted
        ' area.
        BDZ = BDA * D / 60
        '23.1.10変更 切捨の具現化
        BDZ = ToRoundDown(BDZ, 2)
        BDI = D / 10
        BDI = (BDI ^ 3) * B / 120
        '23.1.10変更 切捨の具現化
        BDI = ToRoundDown(BDI, 2)
        '23.1.10変更 切捨の具現化
        BDA = ToRoundDown(BDA, 2)
    End Sub
    Function BDSecondMoment(ByVal B As Integer, ByVal D As Integer) As Single
        Dim wIx As Single

        wIx = D ^ 3 * B / (10 ^ 3 * 120)
        '23.1.10変更 切捨の具現化
        wIx = ToRoundDown(wIx, 2)
        Return wIx

    End Function
    Function WoodBD(ByVal B As Integer, ByVal D As Integer, ByVal ZLoss As Single, ByVal ILoss As Single, ByRef BDA As Single, ByRef BDZ As Single, ByRef BDI As Single) As String
        Dim ans As String = ""
        ' The Sub overload fills the ByRef values and leaves them unreduced. ZLoss and ILoss are
        ' applied only in the text, and only when below 1.
        WoodBD(B, D, BDA, BDZ, BDI)
        ans &= B.ToString("0") & " * " & D.ToString("0")
        If ZLoss < 1 Then
            ans &= "     Z低減 = " & ZLoss.ToString("0.00")
        End If
        If ILoss < 1 Then
            ans &= "     I低減 = " & ILoss.ToString("0.00")
        End If
        ' A is printed as the product of the two sides in cm, 0.1 * B by 0.1 * D.
        ans &= vbCrLf & " A = " & (0.1 * B).ToString("0.0") & " * " & (0.1 * D).ToString("0.0")
        ans &= " = " & BDA.ToString("0.0") & " cm^2" & vbCrLf
        ans &= " Z = " & BDZ.ToString("0.0")
        If ZLoss < 1 Then
            ans &= " * " & ZLoss.ToString("0.00") & " = " & (BDZ * ZLoss).ToString("0.0")
        End If
        ans &= " cm^3" & vbCrLf
        ans &= " I = " & BDI.ToString("0.0")
        If ILoss < 1 Then
            ans &= " * " & ILoss.ToString("0.00") & " = " & (BDI * ILoss).ToString("0.0")
        End If
        ans &= " cm^4"

        Return ans

    End Function
    Function WoodBDSiki(ByVal B As Integer, ByVal D As Integer, ByRef BDA As Single, ByRef BDZ As Single, ByRef BDI As Single) As String
        Dim ans As String
        WoodBD(B, D, BDA, BDZ, BDI)
        ans = "B * D = " & B.ToString("0") & " * " & D.ToString("0")
        ans &= "  A = " & BDA.ToString("0.0") & " cm^2"
        ans &= "  Z = " & BDZ.ToString("0.0") & " cm^3"
        ans &= "  I = " & BDI.ToString("0.0") & " cm^4"

        Return ans
    End Function

#End Region

#Region "形状に対する数値を求める"
    ''' <summary>
    ''' pos1 の書く点は左下
    ''' </summary>
    ''' <param name="pos1"></param>
    ''' <param name="pos2"></param>
    ''' <param name="origin"></param>
    ''' <param name="area"></param>
    ''' <param name="gx"></param>
    ''' <param name="gy"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Function SquaresCore(pos1() As PointF, pos2() As PointF, origin As PointF,
                            ByRef area As Single, ByRef gx As Single, ByRef gy As Single) As String
        ' There is one text row per rectangle plus a final totals row, so ans has pos1.Length + 1
        ' entries. pos2 needs at least as many entries as pos1.
        Dim ans(pos1.Length) As String
        Dim label(6) As String
        Dim totalarea As Single = 0
        Dim momentx As Single = 0
        Dim momenty As Single = 0
        Dim wx1 As Single, wy1 As Single, warea As Single
        Dim sq As Single, sqx As Single, sqy As Single, sqmy As Single
        For i As Integer = 0 To pos1.Length - 1
            ' Each rectangle spans pos1 to pos2, and its area times its centre's offset from
            ' origin is its first moment. Example: (0,0)-(2,1) and (0,1)-(1,3) have areas 2 and 2
            ' and centres (1, 0.5) and (0.5, 2). The totals are 4, 3 and 5, so the centroid is
            ' (0.75, 1.25).
            wx1 = pos2(i).X - pos1(i).X
            wy1 = pos2(i).Y - pos1(i).Y
            warea = wx1 * wy1
            sqx = (pos2(i).X + pos1(i).X) / 2 - origin.X
            sqy = (pos2(i).Y + pos1(i).Y) / 2 - origin.Y
            sq = warea * sqx
            sqmy = warea * sqy
            totalarea += warea
            momentx += sq
            momenty += sqmy
            label(0) = wx1.ToString("0.000")
            label(1) = wy1.ToString("0.000")
            label(2) = warea.ToString("0.000")
            label(3) = sqx.ToString("0.000")
            label(4) = sqy.ToString("0.000")
            label(5) = sq.ToString("0.000")
            label(6) = sqmy.ToString("0.000")
            ' Join without a delimiter separates the seven values with single spaces.
            ans(i) = Join(label)
        Next
        label(0) = ""
        label(1) = ""
        label(2) = totalarea.ToString("0.000")
        label(3) = ""
        label(4) = ""
        label(5) = momentx.ToString("0.000")
        label(6) = momenty.ToString("0.000")
        ans(pos1.Length) = Join(label)
        area = totalarea
        ' The centroid is measured from origin, and SecondaryMoment needs gx and gy in that same
        ' frame.
        gx = momentx / totalarea
        gy = momenty / totalarea
        Return Join(ans, vbCrLf)
    End Function

    Public Function SecondaryMoment(pos1() As PointF, pos2() As PointF, origin As PointF, gx As Single, gy As Single,
                            ByRef ix As Single, ByRef iy As Single) As String
        Dim ans(pos1.Length) As String
        Dim label(6) As String
        Dim wix As Single, wiy As Single
        Dim wx1 As Single, wy1 As Single, warea As Single
        Dim sqx As Single, sqy As Single, sqxx As Single, sqyy As Single

        ix = 0
        iy = 0
        For i As Integer = 0 To pos1.Length - 1
            wx1 = pos2(i).X - pos1(i).X
            wy1 = pos2(i).Y - pos1(i).Y
            warea = wx1 * wy1
            sqx = (pos2(i).X + pos1(i).X) / 2 - origin.X
            sqy = (pos2(i).Y + pos1(i).Y) / 2 - origin.Y

            ' Each rectangle's own second moment, width * height^3 / 12, is added to its area
            ' times the squared distance to the centroid. Continuing the SquaresCore example, the
            ' first rectangle gives 2 / 12 + 2 * 0.75^2 = 1.292 and the second 8 / 12 + 2 * 0.75^2
            ' = 1.792, so ix = 3.083.
            sqyy = sqy - gy
            wix = wx1 * wy1 * wy1 * wy1 / 12 + sqyy * sqyy * warea
            sqxx = sqx - gx
            wiy = wy1 * wx1 * wx1 * wx1 / 12 + sqxx * sqxx * warea
            ix += wix
            iy += wiy
            label(0) = wx1.ToString("0.000")
            label(1) = wy1.ToString("0.000")
            label(2) = warea.ToString("0.000")
            label(3) = sqx.ToString("0.000")
            label(4) = sqy.ToString("0.000")
            label(5) = wix.ToString("0.000")
            label(6) = wiy.ToString("0.000")
            ans(i) = Join(label)
        Next
        ' A fresh array clears the per-rectangle columns, so the totals row shows only ix and iy.
        label = New String(6) {}
        label(5) = ix.ToString("0.000")
        label(6) = iy.ToString("0.000")
        ans(pos1.Length) = Join(label)
        Return Join(ans, vbCrLf)
    End Function

#End Region

#Region "綾・タワミ"
    Function SimpleWloadTawami(span As Single, w As Single) As Single
        ' The result is 5wL^4 / 384 without the EI divisor, which callers apply themselves.
        Return 5.0 * w * span ^ 4 / 384
    End Function
    Function SimplePLoadTawami(span As Single, p As Single, a As Single) As Single
        Return (p * a * a * (span - a) * (span - a) / 3 / span)
    End Function
    Function SimplePLoadTawamiFormat() As String
        ' The format uses placeholders 0, 1, 2, 4 and 5, so String.Format needs at least six
        ' arguments.
        Return "{0} * {1}^2 * {2}^2 / ( 3 * {4} * {5} ) = "
    End Function


    Function SimpleP3Tawami(span As Single, p As Single) As Single
        ' This gives P * L^3 * 4 / 243 without EI. SimpleBeam3P uses the inverse, 243 / 4, to find
        ' the load that gives 1 cm.
        Return p * span ^ 3 * 4.0 / 243
    End Function
    Function SimpleP4Tawami(span As Single, p As Single) As Single
        ' This gives P * L^3 * 9 / 768 without EI. SimpleBeam4P uses the inverse, 256 / 3 = 768 /
        ' 9.
        Return p * span ^ 3 * 9.0 / 768
    End Function
    Function SinplePtawami(span As Single, p As Single, a As Single) As Single
        '単純梁の点集中荷重に対するたわみ
        Dim b As Single
        Dim delta As Single
        b = span - a
        ' This is the deflection under a load at distance a, with b = span - a: P a^2 b^2 / (3L).
        ' It is the same value as SimplePLoadTawami.
        delta = (p * a * a * b * b / 3 / span)
        Return delta
    End Function
    Function SimplePXtawami(span As Single, p As Single, a As Single, x As Single, ByRef siki As String) As Single
        '単純梁の点集中荷重に対する任意の点x（左端から距離x ) のたわみ
        Dim b As Single
        Dim delta As Single
        Dim lqa1 As String
        b = span - a
        siki = ""
        ' There are three cases: x at the load point, 0 < x < a, and a < x < span. Any other x,
        ' including 0, negative values and x at or beyond span, leaves delta at 0 and siki empty.
        ' Example with span 4, a = 1, P = 1: x = 1 gives 9 / 12 = 0.75, and x = 2 gives ((16 - 1)
        ' * 2 - 8) / 24 = 0.917.
        If zenteNix.taovalue.SingleCompare(a, x) = 0 Then
            delta = p * a * a * b * b / 3 / span
            If delta <> 0 Then
                lqa1 = "{0}*{1}^2*{2}^2/(3*{4})"
                siki = String.Format(lqa1, p.ToString("0.000"), a.ToString("0.000"), b.ToString("0.000"), x.ToString("0.000"), span.ToString("0.000"))
            End If
        ElseIf 0 < x AndAlso zenteNix.taovalue.SingleCompare(x, a) = -1 Then
            delta = p * b * x * (span * span - b * b - x * x) / 6 / span
            ' The formula text is dropped when b * x rounds to 0 at four decimals, so only the
            ' value is returned.
            If Math.Round(b * x, 4) = 0 Then
                siki = ""
            Else
                lqa1 = "{0}*{2}*{3}*({4}^2-{2}^2-{3}^2)/(6*{4})"
                siki = String.Format(lqa1, p.ToString("0.000"), a.ToString("0.000"), b.ToString("0.000"), x.ToString("0.000"), span.ToString("0.000"))
            End If
        ElseIf zenteNix.taovalue.SingleCompare(a, x) = -1 _
                    AndAlso zenteNix.taovalue.SingleCompare(x, span) = -1 Then

            Dim xb As Single = (span - x)
            delta = (p * a * ((span * span - a * a) * xb - xb * xb * xb) / 6 / span)
            ' No text is produced when delta is 0 or when x equals span.
            If delta = 0 OrElse zenteNix.taovalue.SingleCompare(span, x) = 0 Then
                siki = ""
            Else
                lqa1 = "{0}*{1}*(({4}^2-{1}^2)*({4}-{3})-({4}-{3})^2)/(6*{4})"
                siki = String.Format(lqa1, p.ToString("0.000"), a.ToString("0.000"), b.ToString("0.000"), x.ToString("0.000"), span.ToString("0.000"))
            End If
        End If

        Return delta
    End Function
    ''' <summary>
    ''' 単純梁の複数点集中荷重に対する任意点(x)のたわみ
    ''' </summary>
    ''' <param name="span"></param>
    ''' <param name="p"></param>
    ''' <param name="a"></param>
    ''' <param name="x"></param>
    ''' <param name="siki"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Function SimplePXtawami(span As Single, p() As Single, a() As Single, x As Single, ByRef siki As String) As Single
        '単純梁の点集中荷重に対する任意の点x（左端から距離x ) のたわみ
        Dim local As Single = 0.0
        Dim delta As Single
        siki = ""
        ' Points at either support return 0 with empty text before any load is summed. p and a are
        ' walked together, so a needs at least as many entries as p.
        If x = 0 OrElse zenteNix.taovalue.SingleCompare(span, x) = 0 Then Return 0.0
        Dim sikio As String = ""
        For i As Integer = 0 To p.Length - 1
            delta = SimplePXtawami(span, p(i), a(i), x, sikio)
            local += delta
            If Not sikio = "" Then
                ' A negative term gets a leading minus if its text lacks one. Each later term
                ' starts on a new line indented by six spaces.
                If delta < 0 Then
                    If Not sikio.Substring(0, 1) = "-" Then sikio = "-" & sikio
                End If
                If Not siki = "" Then
                    siki &= vbCrLf & "      "
                End If
                siki &= sikio & " "
            End If
        Next
        ' Trailing spaces are removed first, then any trailing dashes.
        siki = RTrim(siki)
        siki = siki.TrimEnd("-"c)
        Return local
    End Function
    Function CantySimpleTawami(a As Single, span As Single, p As Single) As Single
        '片持ち梁の先端に集中荷重がある場合のたわみ
        Dim delta As Single
        ' The result is P a^2 (span + a) / 3 without the EI divisor.
        delta = (p * a * a * (span + a) / 3)
        Return delta
    End Function
#End Region

#Region "梁の許容荷重表"
    Public Function SimpleBeamAllowTable(span As Single, b As Single, fb As Single, fs As Single, young As Single, jyusyuname As String) As String
        Dim azi() As bdAZI
        azi = WoodBDAZI(b)
        Dim afb As Single
        Dim afs As Single

        Dim ans As String, wans As String
        ' The legend call also fills afb and afs, which are then multiplied by 100 before the
        ' table rows use them.
        ans = BeamAllowTableHanrei(span, b, jyusyuname, fb, fs, young, afb, afs)
        ans &= vbFormFeed & vbCrLf
        afb *= 100
        afs *= 100
        ans &= vbCrLf
        ans &= "等分布荷重" & vbCrLf & vbCrLf
        ans &= bdAZITitle(azi)
        ans &= vbCrLf

        ' A step of 0.5 is exact in Single, so each table has 11 rows, from 1 to 6 times span.
        For i As Single = 1 To 6 Step 0.5

            wans = SimpleBeamWload(span * i, azi, afb, afs, young)
            ans &= wans
        Next
        ans &= vbCrLf
        ans &= "中央集中荷重" & vbCrLf & vbCrLf
        ans &= bdAZITitle(azi)
        ans &= vbCrLf

        For i As Single = 1 To 6 Step 0.5

            wans = SimpleBeamCenterP(span * i, azi, afb, afs, young)
            ans &= wans
        Next
        ' vbFormFeed starts a new page here, as it does after the legend.
        ans &= vbFormFeed
        ans &= "3分割点集中荷重" & vbCrLf & vbCrLf
        ans &= bdAZITitle(azi)
        ans &= vbCrLf
        For i As Single = 1 To 6 Step 0.5

            wans = SimpleBeam3P(span * i, azi, afb, afs, young)
            ans &= wans
        Next

        ans &= vbCrLf
        ans &= "4分割点集中荷重" & vbCrLf & vbCrLf
        ans &= bdAZITitle(azi)
        ans &= vbCrLf
        For i As Single = 1 To 6 Step 0.5
            wans = SimpleBeam4P(span * i, azi, afb, afs, young)
            ans &= wans
        Next
        Return ans
    End Function
    Private Function BeamAllowTableHanrei(span As Single, beamb As Integer, jyusyuname As String,
                                          fb As Integer, fs As Integer, young As Single, ByRef afb As Single, ByRef afs As Single) As String
        ' fb and fs arrive as Integer parameters, so fractional strengths become whole numbers on
        ' the call. The eight placeholders, 0 to 7, are filled at the end.
        WoodAllowableValue(fb, fs, afb, afs)
        Dim ans As String
        ans = "梁の許容荷重表(モジュール  {0}   梁巾 = {1} )"
        ans &= vbCrLf & vbCrLf
        ans &= "　　使用材料  {2}" & vbCrLf
        ans &= "　　　　　　  基準強度　Fb = {3} N/mm^2   Fs = {4} N/mm^2   E = {5}  N/mm^2" & vbCrLf
        ans &= "　　　　　　  長期許容応力度 fb = {6}  N/mm^2   fs = {7} N/mm^2" & vbCrLf
        ans &= "　　梁せい スパン毎に 上段より(断面積A・断面係数Z・断面2次モーメントI とも低減をしない値で示す)" & vbCrLf
        ans &= "　　　　　　　最大曲げモーメントに対する許容荷重 (  N/m   N )" & vbCrLf
        ans &= "　　　　　　　最大せん断力 に対する許容荷重 [1/1.5]  (  N/m   N )" & vbCrLf
        ans &= "　　　　　　　最大たわみ 1cm を生じさせる荷重[等分布荷重は中央、集中荷重は荷重点のたわみ] (  N/m   N )" & vbCrLf

        Return String.Format(ans, span.ToString("0.000"), beamb.ToString, jyusyuname, fb.ToString("0.0"), fs.ToString("0.0"), young.ToString("0,0"),
                             afb.ToString("0.0"), afs.ToString("0.0"))

    End Function
    Private Function SimpleBeamWload(span As Single, azi() As bdAZI, fb As Single, fs As Single, young As Single) As String
        Dim bdl As Integer
        Dim bdp As Integer
        Dim bdc As Integer
        Dim supple As String
        Dim wI As Single
        Dim ans(2) As String
        ans(0) = zenteNix.taostring.LeftAdjust(span.ToString("0.000"), 8)
        ans(1) = "        "
        ans(2) = "        "

        ' bspan is the span in cm, rounded to a whole number. Each depth column gets three
        ' figures: the bending limit from wL^2 / 8 = fb Z, the shear limit from 1.5 Q / A = fs,
        ' and the load giving 1 cm from 5wL^4 / 384EI = 1. The factors of 100 turn N/cm into N/m.
        Dim bspan As Integer = span * 100.0
        For mH As Integer = 0 To azi.Length - 1
            wI = azi(mH).I * young * 10000
            bdl = (8 * fb * azi(mH).Z * 100.0 / bspan ^ 2)
            bdp = (2 * fs * azi(mH).A * 100 / (bspan * 1.5))
            bdc = 384 * wI / (5 * bspan ^ 4)
            ans(0) += zenteNix.taostring.RightAdjust(bdl.ToString("0,0"), 10)
            ans(1) += zenteNix.taostring.RightAdjust(bdp.ToString("0,0"), 10)
            ans(2) += zenteNix.taostring.RightAdjust(bdc.ToString("0,0"), 10)
        Next
        supple = ans(0) & vbCrLf & ans(1) & vbCrLf & ans(2) & vbCrLf
        Return supple
    End Function
    Private Function SimpleBeamCenterP(span As Single, azi() As bdAZI, fb As Single, fs As Single, young As Single) As String
        Dim bdl As Integer
        Dim bdp As Integer
        Dim bdc As Integer
        Dim supple As String
        Dim wI As Single
        Dim ans(2) As String
        ans(0) = zenteNix.taostring.LeftAdjust(span.ToString("0.000"), 8)
        ans(1) = "        "
        ans(2) = "        "
        supple = ""
        Dim bspan As Integer = span * 100.0
        For mH As Integer = 0 To azi.Length - 1
            ' For a centre point load, P = 4 fb Z / L from M = PL / 4, P = 2 fs A / 1.5 from Q = P
            ' / 2, and P = 48EI / L^3 for 1 cm. Multiplying E by 100 turns N/mm^2 into N/cm^2.
            wI = azi(mH).I * young * 100
            bdl = (4 * fb * azi(mH).Z / bspan)
            bdp = (2 * fs * azi(mH).A / 1.5)
            bdc = 48 * wI / (bspan ^ 3)
            ans(0) += zenteNix.taostring.RightAdjust(bdl.ToString("0,0"), 10)
            ans(1) += zenteNix.taostring.RightAdjust(bdp.ToString("0,0"), 10)
            ans(2) += zenteNix.taostring.RightAdjust(bdc.ToString("0,0"), 10)
        Next
        supple = ans(0) & vbCrLf & ans(1) & vbCrLf & ans(2) & vbCrLf
        Return supple
    End Function
    Private Function SimpleBeam3P(span As Single, azi() As bdAZI, fb As Single, fs As Single, young As Single) As String
        Dim bdl As Integer
        Dim bdp As Integer
        Dim bdc As Integer
        Dim supple As String
        Dim wI As Single
        Dim ans(2) As String
        ans(0) = zenteNix.taostring.LeftAdjust(span.ToString("0.000"), 8)
        ans(1) = "        "
        ans(2) = "        "
        supple = ""
        Dim bspan As Integer = span * 100.0
        Dim wyoung As Single
        wyoung = young * 100
        For mH As Integer = 0 To azi.Length - 1
            wI = azi(mH).I * wyoung
            ' Third-point loading uses 4.5 fb Z / L for bending, fs A for shear, and 243EI / 4L^3
            ' for 1 cm, the inverse of SimpleP3Tawami.
            bdl = (4.5 * fb * azi(mH).Z / bspan)
            bdp = (fs * azi(mH).A)
            bdc = 243 * wI / (4 * bspan ^ 3)
            ans(0) += zenteNix.taostring.RightAdjust(bdl.ToString("0,0"), 10)
            ans(1) += zenteNix.taostring.RightAdjust(bdp.ToString("0,0"), 10)
            ans(2) += zenteNix.taostring.RightAdjust(bdc.ToString("0,0"), 10)
        Next
        supple = ans(0) & vbCrLf & ans(1) & vbCrLf & ans(2) & vbCrLf
        Return supple
    End Function
    Private Function SimpleBeam4P(span As Single, azi() As bdAZI, fb As Single, fs As Single, young As Single) As String
        Dim bdl As Integer
        Dim bdp As Integer
        Dim bdc As Integer
        Dim supple As String
        Dim wI As Single
        Dim ans(2) As String
        ans(0) = zenteNix.taostring.LeftAdjust(span.ToString("0.000"), 8)
        ans(1) = "        "
        ans(2) = "        "
        supple = ""
        Dim bspan As Integer = span * 100.0
        Dim wyoung As Single
        wyoung = young * 100
        For mH As Integer = 0 To azi.Length - 1
            wI = azi(mH).I * wyoung
            ' Quarter-point loading uses 16 fb Z / 3L for bending, fs A * 4 / 4.5 for shear, and
            ' 256EI / 3L^3 for 1 cm, the inverse of SimpleP4Tawami's 9 / 768.
            bdl = (16 * fb * azi(mH).Z / (bspan * 3))
            bdp = (fs * azi(mH).A * 4 / 4.5)
            bdc = 256 * wI / (3 * bspan ^ 3)
            ans(0) += zenteNix.taostring.RightAdjust(bdl.ToString("0,0"), 10)
            ans(1) += zenteNix.taostring.RightAdjust(bdp.ToString("0,0"), 10)
            ans(2) += zenteNix.taostring.RightAdjust(bdc.ToString("0,0"), 10)
        Next
        supple = ans(0) & vbCrLf & ans(1) & vbCrLf & ans(2) & vbCrLf
        Return supple

    End Function
    ''' <summary>
    ''' This builds four header rows, for depth, A, Z and I, each with an 8-character label and one
    ''' 10-character column per section. The columns line up with the rows built by the SimpleBeam
    ''' functions.
    ''' </summary>
    Private Function bdAZITitle(azi() As bdAZI) As String
        Dim ans As String = ""
        Dim pitch As Integer = 10
        Dim azilast As Integer = azi.Length - 1
        ans &= zenteNix.taostring.LeftAdjust("梁せい", 8)
        For i As Integer = 0 To azilast
            ans &= zenteNix.taostring.RightAdjust(azi(i).d.ToString("0"), pitch)
        Next
        ans &= vbCrLf
        ans &= zenteNix.taostring.LeftAdjust("A(cm^2)", 8)
        For i As Integer = 0 To azilast
            ans &= zenteNix.taostring.RightAdjust(azi(i).A.ToString("0,0"), pitch)
        Next
        ans &= vbCrLf
        ans &= zenteNix.taostring.LeftAdjust("Z(cm^3)", 8)
        For i As Integer = 0 To azilast
            ans &= zenteNix.taostring.RightAdjust(azi(i).Z.ToString("0,0"), pitch)
        Next
        ans &= vbCrLf
        ans &= zenteNix.taostring.LeftAdjust("I(cm^4)", 8)
        For i As Integer = 0 To azilast
            ans &= zenteNix.taostring.RightAdjust(azi(i).I.ToString("0,0"), pitch)
        Next
        ans &= vbCrLf
        Return ans
    End Function
    Public Structure bdAZI
        Dim A As Single
        Dim Z As Single
        Dim I As Single
        Dim b As Single
        Dim d As Single
    End Structure
    Public Function WoodBDAZI(b As Single) As bdAZI()
        Dim dlist() As Single = {105.0, 120.0, 135.0, 150.0, 180.0, 210.0, 240.0, 270.0, 300.0, 330.0, 360.0, 390.0, 420.0, 450.0}
        Dim index As Integer = 0
        For i As Integer = 0 To dlist.Length - 1
            ' The width is looked up in the depth list, so the table starts at a depth equal to
            ' the width. b = 120 gives index 1 and 13 sections from 120 to 450. A width not in the
            ' list leaves index 0 and all 14 depths.
            If dlist(i) = b Then
                index = i
                Exit For
            End If
        Next
        Dim lastindex As Integer = dlist.Length - index
        Dim azi(lastindex - 1) As bdAZI
        Dim w As Integer
        Dim wA As Single, wZ As Single, wI As Single
        For mH As Integer = index To dlist.Length - 1
            w = mH - index
            WoodBD(b, dlist(mH), wA, wZ, wI)
            azi(w).A = wA
            azi(w).Z = wZ
            azi(w).I = wI
            azi(w).b = b
            azi(w).d = dlist(mH)
        Next
        Return azi
    End Function

    Public Function WoodWidthList() As Single()
        ' Each call returns a new array, so a caller may change it without affecting later calls.
        Dim width As Single() = {105.0, 120.0, 135.0, 150.0}
        Return width
    End Function

    Public Function WoodHeightList() As Single()
        Dim height As Single() = {105.0, 120.0, 135.0, 150.0, 180.0, 210.0, 240.0, 270.0, 300.0, 330.0, 360.0, 390.0, 420.0, 450.0}
        Return height
    End Function
#End Region
#Region "基本的な数値計算"
    '座標軸の箱型の一部のZx
    '          Width
    '      hw|=======|
    ' h1     ├-------┤     
    '          w1___|
    '  Height  | |
    '         h|=|
    '          | |
    '          +-+
    Public Function TtypeZ(Width As Single, Height As Single, Height1 As Single) As Single
        'T型の重心と断面係数が必要な際に使用する
        Dim ha As Single, ha1 As Single,
            wzx As Single, ix As Single, ia As Single

        Dim w As Single, h As Single

        Dim w1, h1 As Single


        ' w is Width less 3.25 and h1 is Height1 times 0.93. ia is a ratio of first-moment terms
        ' to area terms, used as the neutral axis distance, and h = Height - ia is the other side.
        ' wzx is the second moment about that axis, and dividing it by the larger of h and ia
        ' gives the section modulus.
        w = Width - 3.25

        h1 = Height1 * 0.93
        ix = Width * Height * Height / 6
        ha = Height - h1
        w1 = Width - w
        ia = w * Height * Height + w1 * ha * ha
        ia = ia / (2 * w * Height + w1 * ha)


        h = Height - ia


        ha1 = ia - ha
        wzx = (Width * ia ^ 3 - w1 * ha1 ^ 3 + w * h ^ 3) / 3

        If h > ia Then
            wzx = wzx / h
        Else
            wzx = wzx / ia
        End If

        ' The result is a ratio: the T-section modulus over the full rectangle's Width * Height^2
        ' / 6.
        wzx = wzx / ix
        wzx = To45Adust(wzx, 2)

        Return wzx


    End Function

#End Region

#Region "勾配の角度"
    '角度を求める Koubai/10 の角度を度で求める
    Public Function YaneKoubaiAngle(yanekoubai As Single) As Single
        Dim ans As Single
        ans = zenteNix.taogrfx.taoAtan(10.0, yanekoubai, 1)
        Return ans

    End Function
    ''' <summary>
    ''' 積雪荷重に対する　屋根形状係数 cosβ=KuCosθ^0.5
    ''' </summary>
    ''' <param name="koubai">勾配の数値</param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Function SnowYaneValue(koubai As Single) As Single
        Dim ans As Single
        ans = YaneKoubaiAngle(koubai)
        ' Angles at or above 60° return 0 at once. Below that the factor is sqrt(cos(1.5θ)). Slope
        ' 5 gives 26.57°, cos(39.85°) = 0.768, and a result of 0.876.
        If ans.SingleCompare(60) >= 0 Then Return 0
        ans = zenteNix.taogrfx.DegreeToRadian(ans)
        ans = (Math.Cos(1.5 * ans)) ^ 0.5
        ans = To45Adust(ans, 3)
        Return ans
    End Function
    Public Function SnowYaneValueSiki(koubai As Single) As String
        Dim ans As String
        ans = "屋根勾配 " & koubai.ToString("0.0") & " 寸"
        Dim wa As Single
        wa = YaneKoubaiAngle(koubai)
        ans &= "　θ = " & wa.ToString("0.0") & "°"
        ' This applies the same rule as SnowYaneValue, written out as text, with the angle printed
        ' to one decimal.
        If wa.SingleCompare(60) >= 0 Then
            ans &= ">= 60° ∴屋根形状係数 = 0"
        Else
            ans &= vbCrLf
            ans &= "屋根形状係数 = sqr(Cos(1.5 * θ)) = "
            wa = zenteNix.taogrfx.DegreeToRadian(wa)
            wa = (Math.Cos(1.5 * wa)) ^ 0.5
            wa = To45Adust(wa, 3)
            ans &= wa.ToString("0.000")
        End If
        ans &= vbCrLf
        Return ans
    End Function
#End Region


    ''' <summary>
    ''' 最上階高さを計算して返す
    ''' </summary>
    ''' <param name="mFLheight">各階階高単位cm</param>
    ''' <param name="mGLh">GL.からの高さ単位cm</param>
    ''' <returns></returns>
    Public Function CalcNokiH(ByVal mFLheight() As Single, mGLh As Single) As Single
        Dim wnokh As Single
        wnokh = mGLh
        ' Floors 0 to g_kaisuu are summed, so mFLheight needs g_kaisuu + 1 entries, and any zero
        ' height among them returns 0. Example: GL 50 with heights 290 and 280 and g_kaisuu = 1
        ' gives 620.
        For ik As Integer = 0 To g_kaisuu
            If mFLheight(ik) = 0 Then Return 0
            wnokh += mFLheight(ik)
        Next
        Return wnokh
    End Function
    Public Structure tSection
        Public width As Single
        Public height As Single
        Public stype As tSectionType
        Public area As Single
        Public gx As Single
        Public gy As Single
    End Structure
    ''' <summary>
    ''' The members start at 1, so a zero stype in a new tSection matches none of them.
    ''' </summary>
    Public Enum tSectionType As Integer
        Square = 1
        LTriangle = 2
        RTriangle = 3
        UTriangle = 4
        DTriangle = 5
    End Enum
End Module
