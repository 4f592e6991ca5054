' Checks each bearing-wall line against an allowable capacity of wall length times 1960 N/m under
' seismic and wind floor shear, in the X and Y directions, and prints the results. EwallRatioCalc
' fills each slot of m_ewalllen (side, zero-based floor, direction, wall slot) with force, ratio
' and formula text, sharing floor shear by length over the total in m_ewalllenvalue, then
' EwallMaxRatioCalc derives floor maxima. EwallRatioOut makes sure wall layout and shears exist,
' calculates, and prints via EwallRatioTabel through g_print. The text and array accessors read
' those slots, so calculation must come first; when g_apptype is below 3, ZaiEwallRatioCalc runs
' instead.
Option Compare Text
Option Explicit On

Imports System.Math

Imports zenteNix.taovalue
Imports zenteNix.taoarray
Imports zenteNix.taostring

Imports System.Windows.MessageBox
Imports System.Enum

Partial Public Class Clscalc
    Implements IDisposable
    ''<summary>建物・階数 </summary>
    ''<summary>地階は地上階配列に含む</summary>
    ''<summary>耐震要素強度表で検討 </summary>
    ''<summary>
    ''耐力壁検定計算
    ''</summary>
    ''<summary>
    ''耐力壁構面の位置長さを保存しておく
    ''添字：表ー裏,構面の数　戻り：耐力壁の位置と長さ
    ''開口の有無,表ー裏,構面の数　戻り：開口の位置と長さ
    ''</summary>
    ''<summary>
    ''耐力壁長さの集計値を保存しておく　X:表ー裏,Y:構面の数,HV:XHoukou,YHoukou 
    ''</summary>
    ''<summary>ねじれの検討方法に偏心率を含んでいた場合はTrue </summary>
    ''<summary>地震時の検定比</summary>
    ''<summary>風圧時の検定比</summary>

    ''' <summary>
    ''' ねじれ低減係数の計算はしてあるか
    ''' </summary>
    ''' <value></value>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Friend Property EwallRatioFlag() As Boolean
        Get
            ' When g_nejireindex is 0 or 1 the result is the stored m_nejireflag; for higher
            ' indexes it is True only when both m_jisinewratio and m_windewratio hold data. The
            ' setter is empty, so assigning this property has no effect.
            If g_appdata.g_nejireindex <= 1 Then Return m_nejireflag
            If m_jisinewratio.Length = 0 Then Return False
            If m_windewratio.Length = 0 Then Return False
            Return True
        End Get
        Set(ByVal value As Boolean)

        End Set
    End Property

    ''' <summary>
    ''' 耐力壁の検定比を印刷する
    ''' </summary>
    ''' <param name="jisinwind">0:地震力,1:風圧力</param>
    ''' <value></value>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Friend Function EwallRatioOut(ByVal jisinwind As Integer) As Single
        '検定比は計算してある?
        If m_ewalllen.GetLength(0) = 0 Then EWallLenCalc()
        '地震時
        If jisinwind = 0 Then
            ' Before calculating, the wall layout is built if m_ewalllen is still empty. Floor
            ' shear for the chosen load is produced if it is missing: seismic forces when
            ' JisinCalcFlag is False, wind forces when no Clswind exists yet.
            If Not g_appdata.g_clsjisin.JisinCalcFlag Then
                g_appdata.g_clsjisin.JisinPCalc()
            End If
        Else
            If g_appdata.g_clswind Is Nothing Then
                g_appdata.g_clswind = New Clswind()
                g_appdata.g_clswind.WindPowerCalc()
            Else
                ' A zero X-direction shear on the top floor (index m_kaisuu - 1, first column) is
                ' taken to mean wind forces were never computed, so WindPowerCalc runs again.
                If g_appdata.g_clswind.WindKaiShearX(m_kaisuu - 1, 0) = 0 Then
                    g_appdata.g_clswind.WindPowerCalc()
                End If
            End If
        End If
        '計算実行
        EwallRatioCalc(jisinwind)
        '印刷
        EwallRatioOut = g_print.tao_CurrentY
        ' Reserves 10 units per floor plus two header rows; 3 floors need 50 units. If the current
        ' Y plus that passes the printable height, a new page starts and printing begins at 0.
        Dim tablelen As Single = (m_kaisuu + 2) * 10
        If EwallRatioOut + tablelen > g_print.tao_PrintableHeight Then
            g_print.TAO_EndPage()
            EwallRatioOut = 0
        End If

        '耐力壁検定比表を印刷
        EwallRatioOut = EwallRatioTabel(EwallRatioOut, jisinwind)
        If jisinwind = 0 Then
            If g_appdata.g_calcsoukan = 1 OrElse _
                g_appdata.g_calcgouseiritu = 1 Then
            End If
        End If
    End Function

    ''' <summary>
    ''' 低減率計算式の凡例を返す
    ''' </summary>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Friend Function JisinRatioHanrei() As String
        Dim Msg As String
        ' The legend starts with the Ce text chosen by g_nejireindex. The note that the torsion
        ' correction is the per-floor, per-direction maximum is added only for indexes 0 and 1,
        ' the two EwallCeMsg cases that use the torsion correction factor.
        Msg = "　　" & EwallCeMsg()
        If g_appdata.g_nejireindex < 2 Then
            Msg &= "    ねじり補正率は階の方向別最大値" & vbCrLf
        End If
        ' The base strength 1960 N/m in this legend is the same constant EwallRatioCalc divides
        ' by.
        Msg &= "Qi = 層せん断力 (N)　許容耐力(N) Pi = Ld * Po　"
        Msg &= "基準耐力(N/m) Po = 1960　Ld：壁長さ(m)　" & vbCrLf
        Msg &= "偏心によるねじれを考慮した補正係数　Ce" & vbCrLf
        Return Msg
    End Function
    ''' <summary>
    ''' 層間変形角(剛性率計算)の計算式を印刷する
    ''' </summary>
    ''' <param name="y">開始位置</param>
    ''' <returns>終了位置</returns>
    ''' <remarks></remarks>
    Private Function SoukanHanrei(ByVal y As Single) As Single
        ' Each formula block is added only when its flag, g_calcsoukan or g_calcgouseiritu, equals
        ' 1. With neither flag set nothing prints and y comes back unchanged; otherwise the
        ' position after the text plus a 5-unit gap is returned.
        Dim msg As String = ""
        If g_appdata.g_calcsoukan = 1 Then
            msg = "単位剛性 1/150rad　層間変位δ = Qi * Ce * h / (Pi * 150)" & vbCrLf
            msg &= "層間変形角(分母) rs = 階高 h / 層間変位δ = Pi * 150 / (Qi * Ce)"
        End If
        If g_appdata.g_calcgouseiritu = 1 Then
            msg &= vbCrLf
            msg &= "剛性率 Rs = rs / rs の相加平均"
        End If
        If msg <> "" Then
            y = g_print.TAO_String(msg, 10, y)
            y += 5
        End If
        Return y
    End Function

    ''' <summary>
    ''' 耐力壁検定比表を印刷する
    ''' </summary>
    ''' <param name="pos">印刷開始位置</param>
    ''' <param name="jisinwind">0:地震時,1:風圧時</param>
    ''' <returns>終了座標</returns>
    ''' <remarks>偏心率または低減率がすでに計算されていること
    ''' すべての方向の計算が終わっているとする</remarks>
    Friend Function EwallRatioTabel(ByVal pos As Single, ByVal jisinwind As Integer) As Single
        ' Prints the heading and legend, prepares the per-floor maximum ratio strings, then prints
        ' either one table or four load-direction case tables depending on m_powercalc. It returns
        ' the Y where the last table ended.
        g_print.tao_PenWidth = 0.1
        If jisinwind = 0 Then
            pos = g_print.TAO_String("地震力に対する鉛直構面検定比" & vbCrLf, 10, pos)
            pos = g_print.TAO_String(JisinRatioHanrei(), 10, pos)
            ' The legend ends in a line break, so stepping back 2 pulls the table closer to it.
            pos -= 2
        Else
            g_print.TAO_String("風圧力に対する鉛直構面検定比", 10, pos)
        End If
        pos = pos + 5

        '割合を計算しておく
        Dim ratio(,,,) As String = EwallMaxRatioCalc(jisinwind)
        '層間変形角
        If jisinwind = 0 Then
            ' Drift and stiffness ratio values are computed here, before the tables read soukan
            ' and gousei, and only for seismic load.
            If g_appdata.g_calcsoukan = 1 OrElse _
                g_appdata.g_calcgouseiritu = 1 Then
                SoukanHenkeiGouseiCalc()
                pos = SoukanHanrei(pos)
            End If
        End If

        Dim em As Single = pos
        ' Without m_powercalc a single table is printed with case 0, where neither direction is
        ' reversed. Otherwise the four CASE headings pair each table with one combination of X and
        ' Y load direction, numbered 1 to 4.
        If m_powercalc = False Then
            em = EwallRatioTabel(pos, jisinwind, 0, ratio)
        Else
            '行数の計算
            Dim len As Single = (m_kaisuu - m_kaimin + 4) * 10
            Dim msg() As String = {"CASE 1   [ X方向→　Y方向↑ ]", _
                "CASE 2   [ X方向→　Y方向↓ ]", _
                "CASE 3   [ X方向←　Y方向↑ ]", _
                "CASE 4   [ X方向←　Y方向↓ ]"}
            For i As Integer = 0 To 3
                ' Each case is allowed 10 units per floor in range plus four extra rows; floors 1
                ' to 2 need 60 units. When that would overflow the page, a new page starts at 3.
                If pos + len > g_print.tao_PrintableHeight Then
                    g_print.TAO_EndPage()
                    pos = 3
                End If
                g_print.TAO_String(msg(i), 10, pos)
                pos += 5
                em = EwallRatioTabel(pos, jisinwind, i + 1, ratio)
                ' The next case begins 5 units below where the previous table ended, and em keeps
                ' the end of the last table for the caller.
                pos = em + 5
            Next
        End If
        Return em
    End Function
    ''' <summary>
    ''' 計算に使った　Ce式を返す
    ''' </summary>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Private Function EwallCeMsg() As String
        ' u always starts with the Ce prefix, so the final check never sees an empty string and a
        ' line break is always appended. An index outside 0 to 7 leaves only the prefix.
        Dim u As String = "偏心によるねじれを考慮した割増係数 Ce = "
        Select Case g_appdata.g_nejireindex
            Case 0
                u &= "偏心率 0.15 以下でもねじり補正率で検討する(１未満は１)"
            Case 1
                u &= "偏心率が 0.15 を超えるとき、ねじり補正率で検討する" & vbCrLf
                u &= "ねじり補正率１未満または偏心率 0.15 以下は1.0"
            Case 2
                u &= "Ce = 0.5 + 10 / 3 * 偏心率"
            Case 3
                u &= "Ce = 2 - 壁率比(壁量充足率が１超は 1.0)"
            Case 4
                u &= "0.5 + 10 / 3 * 偏心率"
            Case 5
                u &= "壁量充足率が１超は Ce = 1.0　1以下 Ce= 2 - 壁率比"
            Case 6
                u &= "壁量充足率が１超でも　2 - 壁率比"
            Case 7
                u &= "標準せん断力係数を0.3以上とし 1.0"
        End Select
        If u <> "" Then u &= vbCrLf
        Return u
    End Function

    ''' <summary>
    ''' 対象とする行の終了座標を返す
    ''' </summary>
    ''' <param name="pos">開始行</param>
    ''' <param name="jisinwind">0:地震力/1:風圧検定比</param>
    ''' <param name="caseno">0/1,2,3,4</param>
    ''' <param name="ratio">検定比</param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Private Function EwallRatioTabel(ByVal pos As Single, ByVal jisinwind As Integer, ByVal caseno As Integer, _
                                     ByVal ratio(,,,) As String) As Single

        ' Column edges: floor number from 0 to 15, X direction from 15 to 97.5, Y direction from
        ' 97.5 to 180.
        Dim xpos() As Single = {0, 15, 97.5, 180}
        ' n counts the printed floors, from m_kaimin through m_kaisuu inclusive.
        Dim n As Integer = m_kaisuu - m_kaimin + 1
        '
        Dim vv As Single = 8
        ' Rows are vv = 8 units high. vv2, vv15 and vv25 are the vertical centres of the first,
        ' second and third rows, used to centre the two header rows and the first data row.
        Dim vv2 As Single = vv / 2
        Dim vv15 As Single = vv * 1.5
        Dim vv25 As Single = vv * 2.5

        ' The table has two header rows plus one row per floor; for floors 1 to 2, n = 2 and the
        ' table ends 32 units below pos. If that end plus 20 units passes the printable height,
        ' the table moves to a new page starting at 2.
        Dim epos As Single = pos + (n + 2) * vv
        If epos + 20 > g_print.tao_PrintableHeight Then
            g_print.TAO_EndPage()
            pos = 2
            epos = pos + (n + 2) * vv
        End If
        '横線
        For i As Integer = 0 To n + 2
            ' Draws n + 3 horizontal rules: the top edge plus the bottom of each of the n + 2
            ' rows.
            g_print.TAO_Line(xpos(0), pos + i * vv, xpos(xpos.Length - 1), pos + i * vv)
        Next
        '縦線
        For i As Integer = 0 To xpos.Length - 1
            ' Vertical rules run the full table height at every column edge, including through
            ' both header rows.
            g_print.TAO_Line(xpos(i), pos, xpos(i), epos)
        Next

        ' kensozoku counts how many of the two options are set, for seismic load only. Any nonzero
        ' count prints the drift value, and only a count of 2 also adds the stiffness ratio in
        ' parentheses.
        Dim kensozoku As Integer = 0
        Dim tani As String = ""
        If jisinwind = 0 Then
            If g_appdata.g_calcsoukan = 1 Then
                tani = "層間変形角"
                kensozoku = 1
            End If
            If g_appdata.g_calcgouseiritu = 1 Then
                tani &= "(剛性率)"
                kensozoku += 1
            End If
        End If
        g_print.TAO_String("X　方　向", (xpos(1) + xpos(2)) / 2, pos + vv2, StringAlignment.Center, StringAlignment.Center)
        g_print.TAO_String("Y　方　向", (xpos(2) + xpos(3)) / 2, pos + vv2, StringAlignment.Center, StringAlignment.Center)
        g_print.TAO_String("階", (xpos(0) + xpos(1)) / 2, pos + vv15, StringAlignment.Center, StringAlignment.Center)
        Dim str3 As String
        If jisinwind = 0 Then
            ' Seismic ratios are labelled with the Ce factor and wind ratios without it, matching
            ' how EwallRatioCalc forms each force.
            str3 = "Qi*Ce/Pi"
        Else
            str3 = "Qi/Pi"
        End If

        g_print.TAO_String(str3, xpos(1) + 5, pos + vv15, StringAlignment.Near, StringAlignment.Center)
        If tani <> "" Then
            ' The extra heading is right-aligned 5 units inside the column's right edge, sharing
            ' the cell with the left-aligned ratio heading.
            g_print.TAO_String(tani, xpos(2) - 5, pos + vv15, StringAlignment.Far, StringAlignment.Center)
        End If
        g_print.TAO_String(str3, xpos(2) + 5, pos + vv15, StringAlignment.Near, StringAlignment.Center)
        If tani <> "" Then
            g_print.TAO_String(tani, xpos(3) - 5, pos + vv15, StringAlignment.Far, StringAlignment.Center)
        End If

        Dim kpos As Single = pos + vv25
        Dim roop1, roop2 As ForceDirection
        ' roop1 picks the load direction index for the X column and roop2 for the Y column. Case 2
        ' reverses only Y, case 3 only X, case 4 both, and cases 0 and 1 reverse neither.
        Select Case caseno
            Case 0, 1
                roop1 = ForceDirection.Non
                roop2 = ForceDirection.Non
            Case 2
                roop1 = ForceDirection.Non
                roop2 = ForceDirection.Reverse
            Case 3
                roop1 = ForceDirection.Reverse
                roop2 = ForceDirection.Non
            Case 4
                roop1 = ForceDirection.Reverse
                roop2 = ForceDirection.Reverse
        End Select
        ' Floors print from the top down. ratio, soukan and gousei are indexed by direction, 0 for
        ' X or 1 for Y, and the zero-based floor kai - 1.
        For kai As Integer = m_kaisuu To m_kaimin Step -1
            g_print.TAO_String(kai.ToString, (xpos(0) + xpos(1)) / 2, kpos, StringAlignment.Center, StringAlignment.Center)
            str3 = ratio(jisinwind, roop1, 0, kai - 1)
            g_print.TAO_String(str3, xpos(1) + 5, kpos, StringAlignment.Near, StringAlignment.Center)
            If kensozoku > 0 Then
                ' soukan holds the denominator of the drift angle, so the cell reads like 1/200.
                str3 = "1/" & soukan(roop1, 0, kai - 1).ToString
                If kensozoku = 2 Then
                    str3 &= "(" & gousei(roop1, 0, kai - 1).ToString("0.00") & ")"
                End If
                g_print.TAO_String(str3, xpos(2) - 5, kpos, StringAlignment.Far, StringAlignment.Center)
            End If
            str3 = ratio(jisinwind, roop2, 1, kai - 1)
            g_print.TAO_String(str3, xpos(2) + 5, kpos, StringAlignment.Near, StringAlignment.Center)
            If kensozoku > 0 Then
                str3 = "1/" & soukan(roop2, 1, kai - 1).ToString
                If kensozoku = 2 Then
                    str3 &= "(" & gousei(roop2, 1, kai - 1).ToString("0.00") & ")"
                End If
                g_print.TAO_String(str3, xpos(3) - 5, kpos, StringAlignment.Far, StringAlignment.Center)
            End If
            kpos += vv
        Next
        ' Leaves a 5-unit gap after the table and moves the printer's current Y there, so later
        ' output continues below it.
        epos = epos + 5
        g_print.tao_CurrentY = epos

        Return epos
    End Function

    ''' <summary>
    ''' 耐力壁の検定比計算記号を印刷する
    ''' </summary>
    ''' <remarks></remarks>
    Private Function EwallRatioHanrei() As String
        ' Builds text for the ratio between each floor's check ratio and the one above it. The top
        ' floor is the reference and is shown as 1.0 when there is more than one floor.
        Dim u As String = ""

        If m_kaisuu > 1 Then
            u = "上階の層せん断力に対する検定比と当該階の層せん断力に対する検定比の割合" & vbCrLf
            u &= m_kaisuu.ToString & " F : 1.0" & vbCrLf
        End If

        Dim str3 As String = ""
        Dim er As String
        Dim ratio1, ratio2 As Single
        ' For floor kai, EwallRatioRatio divides the value stored at index kai by the one at index
        ' kai - 1, for seismic and then wind load.
        For kai As Integer = m_kaisuu - 1 To m_kaimin Step -1
            u = u & kai.ToString & " F : " & vbCrLf

            er = "　X方向　"
            er &= "地震力検定比割合 = "
            ratio1 = EwallRatioRatio(0, 0, kai, str3)
            er &= str3
            er &= "　風圧力検定比割合 = "
            ratio2 = EwallRatioRatio(1, 0, kai, str3)
            er &= str3

            er &= "　低減率 = "
            ' The reduction rate takes the larger of the seismic and wind ratios and caps it at
            ' 1.0. For example, seismic 0.80 against wind 0.56 gives 0.80, and 1.20 prints as 1.0.
            If SingleCompare(ratio1, ratio2) < 0 Then
                If ratio2 > 1 Then
                    er &= "1.0"
                Else
                    er &= ratio2.ToString("0.00")
                End If
            Else
                If ratio1 > 1 Then
                    er &= "1.0"
                Else
                    er &= ratio1.ToString("0.00")
                End If
            End If

            u = u & er & vbCrLf

            ' The Y direction repeats the X steps with xy = 1.
            er = "　Y方向　"
            er &= "地震力検定比割合 = "
            ratio1 = EwallRatioRatio(0, 1, kai, str3)
            er &= str3
            er &= "　風圧力検定比割合 = "
            ratio2 = EwallRatioRatio(1, 1, kai, str3)
            er &= str3

            er &= "　低減率 = "
            If SingleCompare(ratio1, ratio2) < 0 Then
                If ratio2 > 1 Then
                    er &= "1.0"
                Else
                    er &= ratio2.ToString("0.00")
                End If
            Else
                If ratio1 > 1 Then
                    er &= "1.0"
                Else
                    er &= ratio1.ToString("0.00")
                End If
            End If

            u = u & er & vbCrLf
        Next
        Return u
    End Function
    ''' <summary>
    ''' 検定比の計算式を返す
    ''' </summary>
    ''' <param name="jisinwind">0:地震力,1:風圧力</param>
    ''' <param name="xy">XHoukou,YHoukou</param>
    ''' <param name="kaiindex">階番号</param>
    ''' <param name="siki">検定比の計算式</param>
    ''' <returns>当該階と下階の検定比の割合</returns>
    ''' <remarks></remarks>
    Private Function EwallRatioRatio(ByVal jisinwind As Integer, ByVal xy As Integer, ByVal kaiindex As Integer, _
                                     ByRef siki As String) As Single
        ' For each of the two floors, this takes the larger of the two side entries of the stored
        ' ratio and formats it as 0.00 into siki. It divides the To45Adust values and returns the
        ' quotient after one more To45Adust.
        Dim out As String
        Dim u1, u2 As Single
        Dim u3, u4 As Single
        If jisinwind = 0 Then
            u1 = m_jisinewratio(0, xy, kaiindex)
            u2 = m_jisinewratio(1, xy, kaiindex)
            If SingleCompare(u1, u2) < 0 Then
                out = u2.ToString("0.00")
                u3 = To45Adust(u2, 2)
            Else
                out = u1.ToString("0.00")
                u3 = To45Adust(u1, 2)
            End If
            u1 = m_jisinewratio(0, xy, kaiindex - 1)
            u2 = m_jisinewratio(1, xy, kaiindex - 1)
            If SingleCompare(u1, u2) < 0 Then
                out &= " / " & u2.ToString("0.00")
                u4 = To45Adust(u2, 2)
            Else
                out &= " / " & u1.ToString("0.00")
                u4 = To45Adust(u1, 2)
            End If
            ' With upper 0.80 and lower 1.00, siki becomes "0.80 / 1.00 = 0.80". A zero lower
            ' value makes Single division give infinity or NaN instead of throwing.
            u1 = u3 / u4
            out &= " = " & u1.ToString("0.00")
            u3 = To45Adust(u1, 2)
        Else
            ' The wind branch repeats the seismic steps on m_windewratio.
            u1 = m_windewratio(0, xy, kaiindex)
            u2 = m_windewratio(1, xy, kaiindex)
            If SingleCompare(u1, u2) < 0 Then
                out = u2.ToString("0.00")
                u3 = To45Adust(u2, 2)
            Else
                out = u1.ToString("0.00")
                u3 = To45Adust(u1, 2)
            End If
            u1 = m_windewratio(0, xy, kaiindex - 1)
            u2 = m_windewratio(1, xy, kaiindex - 1)
            If SingleCompare(u1, u2) < 0 Then
                out &= " / " & u2.ToString("0.00")
                u4 = To45Adust(u2, 2)
            Else
                out &= " / " & u1.ToString("0.00")
                u4 = To45Adust(u1, 2)
            End If
            u1 = u3 / u4
            out &= " = " & u1.ToString("0.00")
            u3 = To45Adust(u1, 2)
        End If
        siki = out
        Return u3
    End Function
    ''' <summary>
    ''' 耐力壁の検定比を計算する
    ''' </summary>
    ''' <remarks></remarks>
    Friend Sub EwallRatioCalc()
        ' Seismic runs first, then wind; each needs its own floor shears to exist.
        EwallRatioCalc(0)
        EwallRatioCalc(1)
    End Sub

    ''' <summary>
    ''' 耐力壁の検定比を計算する
    ''' </summary>
    ''' <param name="jisinwind">0:地震力,1:風圧力</param>
    ''' <remarks></remarks>
    Friend Sub EwallRatioCalc(ByVal jisinwind As Integer)
        ' Only seismic load makes sure its forces exist here. Wind shears are read from g_clswind
        ' as they stand, so for wind the caller must already have run WindPowerCalc, as
        ' EwallRatioOut does.
        If jisinwind = 0 Then
            If Not g_appdata.g_clsjisin.JisinCalcFlag Then
                g_appdata.g_clsjisin.JisinPCalc()
            End If
        End If

        Dim shearqx As Integer
        Dim shearqy As Integer
        Dim shearq As Integer

        '****************************
        '耐力壁の検定比を計算をする
        '****************************
        If g_apptype < 3 Then
            '在来工法の場合の耐力壁検定比を求める
            ZaiEwallRatioCalc(jisinwind)
            ' This path stops after ZaiEwallRatioCalc, so neither the per-wall slots below nor
            ' EwallMaxRatioCalc are updated.
            Exit Sub
        End If

        If jisinwind = 1 Then
            If Not WindCalcFlag Then WindCalcFlag = False
        End If

        '耐力壁の位置と長さを求める
        If Not m_ewallcalc Then EWallLenCalc()
        Dim jisinp As Integer
        Dim kasiratio As Single
        Dim toripos As Single
        Dim em As String
        Dim emit As String
        Dim jikuname As String
        Dim cval As Single

        Dim loop1 As Integer
        Dim wtotal As Single
        Dim len As Single
        Dim windp As Integer

        ' With m_powercalc the side index i runs over 0 and 1; otherwise only side 0 is processed
        ' and side 1 keeps whatever it held.
        If m_powercalc Then
            loop1 = 0
        Else
            loop1 = 1
        End If
        Dim xyloop As XYHoukou
        Dim mloop2 As Integer
        ' j is the zero-based floor index, from m_kaimin - 1 to m_kaisuu - 1.
        For j As Integer = m_kaimin - 1 To m_kaisuu - 1
            '地震時
            If jisinwind = 0 Then
                ' Seismic load uses one floor shear for both directions; wind load uses a separate
                ' shear for each direction.
                shearq = g_appdata.g_clsjisin.KaiJisinQe(j)
            Else '風圧時
                shearqx = g_appdata.g_clswind.WindKaiShearX(j, 0)
                shearqy = g_appdata.g_clswind.WindKaiShearY(j, 0)
            End If
            ' mloop2 is the last index of the final dimension of m_ewalllen, the wall slots of one
            ' side, floor and direction.
            Dim mloop1 As Integer = m_ewalllen.Rank - 1
            mloop2 = m_ewalllen.GetLength(mloop1) - 1
            ' com1 records axis, floor shear, wall length, Ce, direction total and resulting
            ' force; com2 records force, length and check ratio.
            Dim com1 As String = "{0} {1} * {2} * {3} / {4} = {5}"
            Dim com2 As String = "検定比 {0} / ({1} * 1960) = {2}"

            For i As Integer = 0 To 1 - loop1
                xyloop = XYHoukou.XHoukou
                Do
                    ' wtotal is this side's and floor's total wall length in the current
                    ' direction, the denominator of each wall's share.
                    wtotal = m_ewalllenvalue(i, j, xyloop)
                    '各壁の検定比を計算
                    For k As Integer = 0 To mloop2
                        len = m_ewalllen(i, j, xyloop, k).len
                        toripos = m_ewalllen(i, j, xyloop, k).pos
                        ' Slots with zero length are skipped and keep their stored force, ratio
                        ' and text.
                        If len > 0 Then
                            If xyloop = XYHoukou.XHoukou Then
                                ' A wall acting in X stands on a line at a Y position, so its axis
                                ' name comes from JikuNameY, and the reverse for Y walls. The full
                                ' name is stored, and a padded copy is used in the text.
                                jikuname = JikuNameY(toripos)
                            Else
                                jikuname = JikuNameX(toripos)
                            End If
                            m_ewalllen(i, j, xyloop, k).jikuname = jikuname
                            jikuname = LeftAdjust(jikuname, 5)
                            ' kasiratio first holds the wall's share of the direction total and is
                            ' later overwritten with the check ratio.
                            kasiratio = len / wtotal
                            If jisinwind = 0 Then
                                cval = EwallCe(j, i, xyloop, k, False)
                                m_ewalllen(i, j, xyloop, k).ce = cval
                                ' Example: shear 20000 N, length 2.000 m, total 8.000 m and Ce
                                ' 1.20 give share 0.25 and force CInt(6000) = 6000 N. The ratio is
                                ' then 6000 / (2.000 * 1960), rounded to 1.53.
                                jisinp = CInt(shearq * kasiratio * cval)
                                m_ewalllen(i, j, xyloop, k).jisinp = jisinp
                                kasiratio = CSng(Math.Round(jisinp / (len * 1960), 2))
                                m_ewalllen(i, j, xyloop, k).jisinratio = kasiratio
                                em = String.Format(com1, jikuname, shearq, len.ToString("0.000"), cval.ToString("0.00"), wtotal.ToString("0.000"), jisinp.ToString())
                                emit = String.Format(com2, jisinp.ToString, len.ToString("0.000"), kasiratio.ToString("0.00"))
                                ' The formula text is padded to 50 characters, so the ratio part
                                ' lines up across walls in EwallRatioAns.
                                m_ewalllen(i, j, xyloop, k).jisinratioans = LeftAdjust(em, 50) & emit
                            Else
                                If xyloop = XYHoukou.XHoukou Then
                                    windp = CInt(shearqx * kasiratio)
                                Else
                                    windp = CInt(shearqy * kasiratio)
                                End If
                                ' Wind force gets no torsion increase, so Ce is 1 and appears only
                                ' in the formula text, as 1.00.
                                cval = 1
                                m_ewalllen(i, j, xyloop, k).windp = windp
                                kasiratio = CSng(Math.Round(windp / (len * 1960), 2))
                                m_ewalllen(i, j, xyloop, k).windratio = kasiratio
                                If xyloop = XYHoukou.XHoukou Then
                                    em = String.Format(com1, jikuname, shearqx, len.ToString("0.000"), cval.ToString("0.00"), wtotal.ToString("0.000"), windp.ToString())
                                    emit = String.Format(com2, windp.ToString, len.ToString("0.000"), kasiratio.ToString("0.00"))
                                Else
                                    em = String.Format(com1, jikuname, shearqy, len.ToString("0.000"), cval.ToString("0.00"), wtotal.ToString("0.000"), windp.ToString())
                                    emit = String.Format(com2, windp.ToString, len.ToString("0.000"), kasiratio.ToString("0.00"))
                                End If
                                m_ewalllen(i, j, xyloop, k).windratioans = LeftAdjust(em, 50) & emit
                            End If

                        End If
                    Next

                    ' Incrementing the enum steps from XHoukou to YHoukou, and the loop ends after
                    ' the Y direction.
                    xyloop += 1
                Loop Until xyloop > XYHoukou.YHoukou
            Next

        Next
        '各階毎の最大検定比と位置を計算する
        EwallMaxRatioCalc(jisinwind)
    End Sub

    Friend Function EwallRatioAns() As String
        ' Runs from m_kaisuu down to floor 1 regardless of m_kaimin, putting each floor number and
        ' a blank line before that floor's text.
        Dim buf As String = ""
        For k As Integer = m_kaisuu To 1 Step -1
            buf &= k.ToString & vbCrLf & vbCrLf
            buf &= EwallRatioAns(k)
        Next
        Return buf
    End Function
    ''' <summary>
    ''' 耐力壁検定比の基準説明を返す
    ''' </summary>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Friend Function EwallRatioAnsHanrei() As String
        ' States the rule EwallRatioCalc applies: force = floor shear × wall length × factor /
        ' direction total, and ratio = force / (length × 1960).
        Dim buf As String = "通り負担せん断力=層せん断力 * 通りの壁量 * 割増係数/階の方向別合計壁量" & vbCrLf
        buf &= "検定比=通り負担せん断力/(通りの壁量 * 1960)" & vbCrLf
        buf &= "地震力に対する割増係数はねじり補正率または偏心率による割増係数とし、風圧力に対する割増係数は１とする" & vbCrLf & vbCrLf
        Return buf
    End Function
    Friend Function EwallRatioAns(ByVal kaino As Integer) As String
        Dim buf As String
        ' The legend appears once, ahead of the top floor, which EwallRatioAns() visits first.
        If kaino = m_kaisuu Then
            buf = EwallRatioAnsHanrei()
        Else
            buf = ""
        End If
        '開始インデックス
        Dim kaiStart As Integer = kaino - 1

        buf &= "X方向" & vbCrLf
        ' Only side 0 is listed, and slots with zero length are skipped. A text field not yet
        ' filled by EwallRatioCalc adds just a line break, because concatenating Nothing yields an
        ' empty string.
        Dim mloop2 As Integer = m_ewalllen.GetLength(3) - 1

        Dim xy1 As XYHoukou = XYHoukou.XHoukou
        buf &= "地震力" & vbCrLf
        Dim evenmsg As String
        Dim j As Integer
        For j = 0 To mloop2
            If m_ewalllen(0, kaiStart, xy1, j).len > 0 Then
                evenmsg = m_ewalllen(0, kaiStart, xy1, j).jisinratioans & vbCrLf
                buf &= evenmsg
            End If
        Next

        buf &= vbCrLf
        buf &= "風圧力" & vbCrLf
        For j = 0 To mloop2
            If m_ewalllen(0, kaiStart, xy1, j).len > 0 Then buf &= m_ewalllen(0, kaiStart, xy1, j).windratioans & vbCrLf
        Next

        buf &= vbCrLf & vbCrLf

        buf &= "Y方向" & vbCrLf
        xy1 = XYHoukou.YHoukou
        buf &= "地震力" & vbCrLf
        For j = 0 To mloop2
            If m_ewalllen(0, kaiStart, xy1, j).len > 0 Then buf &= m_ewalllen(0, kaiStart, xy1, j).jisinratioans & vbCrLf
        Next

        buf &= vbCrLf
        buf &= "風圧力" & vbCrLf
        For j = 0 To mloop2
            If m_ewalllen(0, kaiStart, xy1, j).len > 0 Then buf &= m_ewalllen(0, kaiStart, xy1, j).windratioans & vbCrLf
        Next

        Return buf
    End Function

    ''' <summary>
    ''' 在来工法耐力壁の有効長さを計算する
    ''' </summary>
    ''' <param name="jisinwind">0:地震時 1:風圧時</param>
    ''' <remarks></remarks>
    Private Sub ZaiEwallRatioCalc(ByVal jisinwind As Integer)
        '風圧時計算
        If jisinwind = 1 Then
            ' Each load type returns early when its option, g_zaiwind or g_zaijisin, is 0.
            If g_appdata.g_zaiwind = 0 Then Exit Sub
        End If
        '地震時計算
        If jisinwind = 0 Then
            If g_appdata.g_zaijisin = 0 Then Exit Sub
        End If
        If Not WindCalcFlag Then WindCalcFlag = False
        Dim shearq As Integer
        Dim shearqx As Integer
        Dim shearqy As Integer
        '筋違の量
        Dim powercalc As Integer
        ' Side 1 is processed only when g_zaibrace is 1 and PowerCalcCheck returns True; powercalc
        ' = 1 limits the hen loop to side 0.
        If g_appdata.g_zaibrace = 1 Then
            If Not PowerCalcCheck() Then
                powercalc = 1
            Else
                powercalc = 0
            End If
        Else
            powercalc = 1
        End If
        Dim yuukou As Single
        '各階の計算
        For i As Integer = m_kaimin - 1 To m_kaisuu - 1
            '地震時
            If jisinwind = 0 Then
                shearq = g_appdata.g_clsjisin.KaiJisinQe(i)
            Else '風圧時
                shearqx = g_appdata.g_clswind.WindKaiShearX(i, 0)
                shearqy = g_appdata.g_clswind.WindKaiShearY(i, 0)
            End If

            For hen As Integer = 0 To 1 - powercalc
                Dim xy As XYHoukou = XYHoukou.XHoukou
                Do
                    ' ReiEwallLen receives the one-based floor number i + 1, for each side and
                    ' direction.
                    yuukou = ReiEwallLen(i + 1, xy, hen)
                    xy += 1
                Loop Until xy > XYHoukou.YHoukou
            Next
        Next
    End Sub

    ''' <summary>
    ''' 地震時の層せん断力の内、各構面で負担している部分を印刷する
    ''' </summary>
    ''' <param name="kaino">階の数</param>
    ''' <param name="xy"></param>
    ''' <param name="jisinp">'戻し:当該階負担の層せん断力</param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Friend Function JisinKaiCePower(ByVal kaino As Integer, ByVal xy As XYHoukou, ByRef jisinp As Single) As String
        ' Adds up the stored seismic force of each side-0 wall line on the floor in kN and returns
        ' the total through jisinp. For example, 6000 N and 4000 N give "6.000 + 4.000 = 10.000
        ' kN".
        Dim kaiindex As Integer = kaino - 1
        Dim av As Single = m_ewalllenvalue(0, kaiindex, xy)
        Dim psum As Single
        Dim p1 As Single = 0
        Dim out As String = ""

        For k As Integer = 0 To m_ewalllen.GetLength(m_ewalllen.Rank - 1) - 1
            psum = CSng(m_ewalllen(0, kaiindex, xy, k).jisinp / 1000.0F)
            ' Only positive forces enter the sum and the text; with none, the text reads " =
            ' 0.000".
            If psum > 0 Then
                If out <> "" Then out &= " + "
                out &= psum.ToString("0.000")
                p1 += psum
            End If
        Next
        out &= " = " & p1.ToString("0.000")
        out = "　偏心による割り増しを考慮した通り地震時層せん断力の合計" & vbCrLf & "　" & out & " kN"
        jisinp = p1
        Return out
    End Function
    ''' <summary>
    ''' 偏心率によるねじれを計算するための
    ''' 通り芯の座標を返す
    ''' </summary>
    ''' <param name="kaino">対象とする階</param>
    ''' <param name="xy">対象とする方向</param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Friend ReadOnly Property EwallToriPos(ByVal kaino As Integer, ByVal xy As XYHoukou) As Single()
        Get
            ' Collects the positions of side-0 wall lines with nonzero length in slot order,
            ' growing the array by one per match. A floor with no such lines gives an empty array.
            Dim kaiindex As Integer = kaino - 1
            Dim index As Integer = 0
            Dim av() As Single = {}
            For j As Integer = 0 To m_ewalllen.GetLength(m_ewalllen.Rank - 1) - 1
                If m_ewalllen(0, kaiindex, xy, j).len > 0 Then
                    ReDim Preserve av(index)
                    av(index) = m_ewalllen(0, kaiindex, xy, j).pos
                    index += 1
                End If
            Next
            Return av
        End Get
    End Property
    ''' <summary>
    ''' 偏心ねじれを計算するため
    ''' その通りのXまたはY方向の検定比を返す
    ''' </summary>
    ''' <param name="kaino">対象とする階</param>
    ''' <param name="xy">対象とする方向</param>
    ''' <param name="jisinwind">0:地震時 1:風圧時</param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Friend ReadOnly Property EwallToriRatio(ByVal kaino As Integer, ByVal xy As XYHoukou, ByVal jisinwind As Integer) As Single()
        Get
            ' Uses the same filter and order as EwallToriPos, so element i in both describes the
            ' same wall line; the ratios are the ones EwallRatioCalc stored.
            Dim kaiindex As Integer = kaino - 1
            Dim index As Integer = 0
            Dim av() As Single = {}
            For j As Integer = 0 To m_ewalllen.GetLength(m_ewalllen.Rank - 1) - 1
                If m_ewalllen(0, kaiindex, xy, j).len > 0 Then
                    ReDim Preserve av(index)
                    If jisinwind = 0 Then
                        av(index) = m_ewalllen(0, kaiindex, xy, j).jisinratio
                    Else
                        av(index) = m_ewalllen(0, kaiindex, xy, j).windratio
                    End If

                    index += 1
                End If
            Next
            Return av
        End Get
    End Property

    ''' <summary>
    ''' 通り負担率を返す
    ''' </summary>
    ''' <param name="kaino"></param>
    ''' <param name="xy"></param>
    ''' <param name="jisinwind"></param>
    ''' <value></value>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Friend ReadOnly Property EwallToriStress(ByVal kaino As Integer, ByVal xy As XYHoukou, ByVal jisinwind As Integer) As Integer()
        Get
            ' Uses the same filter and order as EwallToriPos and EwallToriRatio and returns the
            ' integer force in N assigned to each wall line.
            Dim kaiindex As Integer = kaino - 1
            Dim index As Integer = 0
            Dim av() As Integer = {}
            For j As Integer = 0 To m_ewalllen.GetLength(m_ewalllen.Rank - 1) - 1
                If m_ewalllen(0, kaiindex, xy, j).len > 0 Then
                    ReDim Preserve av(index)
                    If jisinwind = 0 Then
                        av(index) = m_ewalllen(0, kaiindex, xy, j).jisinp
                    Else
                        av(index) = m_ewalllen(0, kaiindex, xy, j).windp
                    End If

                    index += 1
                End If
            Next
            Return av
        End Get
    End Property

End Class
