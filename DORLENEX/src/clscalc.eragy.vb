' Computes shear-wall check ratios per floor for seismic and wind shear and stores them in
' m_jisinewratio and m_windewratio, which EwallMaxRatio, JisinMaxRatio and WindMaxRatio later
' read. Wall lines are found in m_ewalllen by position, and one-sided brace imbalance is measured
' per floor into m_sujikailen and m_katasujikai. Floor outline polygons are cached by
' MakeOutlineArray for the polygon accessors, per-floor column maxima are found, and nql record
' files are dumped as fixed-width text. Floor loops depend on m_kaisuu and m_kaimin, set by
' KaisuuSet, and the wall and column lists in g_ewall and g_colm end at the first entry whose X is
' 0. EwallMaxRatioCalc must run for both loads before EwallMaxRatio, and MakeOutlineArray before
' the polygon accessors.
Option Compare Text
Option Strict Off
Option Explicit On
Imports zenteNix
Partial Public Class Clscalc
    Implements IDisposable

    ''' <summary>
    ''' 検定比計算を行う(検定比図作成用)
    ''' </summary>
    ''' <param name="jisinwind">0:地震 1:風圧</param>
    ''' <returns></returns>
    Private Function EwallMaxRatioCalc(jisinwind As Integer) As String(,,,)
        ' Registers the error context under this load's command name, so the FATALERR raised at
        ' the end when any ratio exceeds 1 is filed under it.
        Dim functionname = VerticalRatioCmd(jisinwind)
        ErrorTypeInit(functionname)

        Dim fmt = "{0}F {1}方向 {2}検定比 = {3}"
        Dim xystr As String

        Dim saikiname As String = ""
        ' saikinum is the last floor index. The chosen load's ratio array is reallocated on every
        ' call with shape (force direction 0..1, direction 0..1, floor), which discards that
        ' load's earlier values while keeping the other load's array.
        Dim saikinum = m_kaisuu - 1
        If jisinwind = 0 Then
            m_jisinewratio = New Single(1, 1, saikinum) {}
        Else
            m_windewratio = New Single(1, 1, saikinum) {}
        End If


        ' Formula strings are indexed (load: 0 seismic, 1 wind; force direction; direction;
        ' floor). Only the requested load's slot is filled, and the other stays Nothing.
        Dim bunsiArray(1, 1, 1, saikinum) As String
        Dim buf As String
        Dim bunsi As String
        Dim ce As Single
        Dim ratio As Single
        Dim Qi As Integer
        Dim Qx As Integer
        Dim Qy As Integer
        Dim cevalue As Single
        Dim bunbo As Integer
        Dim powern As Integer
        ' With m_powercalc set, powern is 0 and the jp loop covers force directions 0 and 1,
        ' labelled 正方向 and 逆方向. Otherwise only direction 0 is computed and saikiname stays empty
        ' in the messages.
        If m_powercalc Then
            powern = 0
        Else
            powern = 1
        End If

        Dim ansbuf As String = ""
        Dim nejimin = 0
        ' The number of wall lines per floor and direction comes from the last dimension of
        ' m_ewalllen and bounds the Ce search below.
        Dim nejimaxcount = m_ewalllen.GetLength(m_ewalllen.Rank - 1) - 1
        ' Floors below m_kaimin are skipped, so their ratio entries stay 0 and their strings stay
        ' Nothing. Seismic uses one floor shear, while wind takes separate X and Y shears with
        ' second argument nejimin, which is 0.
        For kai = m_kaimin - 1 To m_kaisuu - 1
            If jisinwind = 0 Then
                Qi = g_appdata.g_clsjisin.KaiJisinQe(kai)
            Else
                Qx = g_appdata.g_clswind.WindKaiShearX(kai, nejimin)
                Qy = g_appdata.g_clswind.WindKaiShearY(kai, nejimin)
            End If
            For jp = 0 To 1 - powern
                If powern = 0 Then
                    If jp = 0 Then
                        saikiname = "正方向"
                    Else
                        saikiname = "逆方向"
                    End If
                End If
                For xy = XYHoukou.XHoukou To XYHoukou.YHoukou
                    If xy = XYHoukou.XHoukou Then
                        xystr = "X"
                    Else
                        xystr = "Y"
                    End If

                    ' The denominator is the wall length value scaled by 1960 and rounded to an
                    ' Integer by CInt; for example, 0.5 gives 980.
                    bunbo = CInt(m_ewalllenvalue(jp, kai, xy) * 1960)

                    If jisinwind = 0 Then

                        '地震の時は各筋違いに対して最大Ce
                        ce = 0
                        ' For seismic load the largest Ce is taken over every wall line of this
                        ' floor, direction and force direction. ce starts at 0, so a floor with no
                        ' positive Ce gives a ratio of 0.
                        For nejiindex = 0 To nejimaxcount
                            cevalue = EwallCe(kai, jp, xy, nejiindex, True)
                            If SingleCompare(cevalue, ce) = 1 Then
                                ce = cevalue
                            End If
                        Next
                        ' Worked example: Qi 980, ce 1.20 and bunbo 980 give 1176 / 980 = 1.20.
                        ' That exceeds 1 and adds a line such as "2F X方向 正方向検定比 = 1.20" for floor
                        ' index 1.
                        ratio = Qi * ce
                        ratio /= bunbo

                        m_jisinewratio(jp, xy, kai) = ratio
                        bunsi = Qi.ToString("0") & " * " & ce.ToString("0.00")
                        bunsi = bunsi & " / " & bunbo.ToString("0") & " = " & m_jisinewratio(jp, xy, kai).ToString("0.00")
                        bunsiArray(0, jp, xy, kai) = bunsi
                        If ratio > 1 Then
                            buf = String.Format(fmt, kai + 1, xystr, saikiname, ratio.ToString("0.00"))
                            ansbuf &= buf & ChrW(13) & ChrW(10)
                        End If
                    Else
                        ' Wind load uses no Ce: the shear for the matching direction is divided
                        ' directly by bunbo, so Qx 490 over 980 gives 0.50, and the formula string
                        ' has no multiplication.
                        If xy = XYHoukou.XHoukou Then
                            ratio = Qx / bunbo
                            m_windewratio(jp, xy, kai) = ratio
                            bunsi = Qx.ToString("0") & " / " & bunbo.ToString("0") & " = "
                            bunsi += ratio.ToString("0.00")
                            bunsiArray(1, jp, xy, kai) = bunsi
                        Else
                            ratio = Qy / bunbo
                            m_windewratio(jp, xy, kai) = ratio
                            bunsi = Qy.ToString("0") & " / " & bunbo.ToString("0") & " = "
                            bunsi += ratio.ToString("0.00")
                            bunsiArray(1, jp, xy, kai) = bunsi
                        End If

                        If ratio > 1 Then
                            buf = String.Format(fmt, kai + 1, xystr, saikiname, ratio.ToString("0.00"))
                            ansbuf &= buf & ChrW(13) & ChrW(10)
                        End If
                    End If

                Next xy
            Next jp
        Next kai
        ' All over-limit lines are gathered first and reported as one fatal message. The strings
        ' are returned whether or not any ratio exceeded 1.
        If ansbuf <> "" Then
            ErrorMsgSet(functionname, clstaoError.ERRTYPE.FATALERR, ansbuf)
        End If
        Return bunsiArray
    End Function

    ''' <summary>
    ''' Ewallの筋交い位置の許容力を返す(検定比図用 地震、風圧のうちペアパワーの大きい方を返す)
    ''' </summary>
    ''' <param name="kaiindex">インデックス番号</param>
    ''' <param name="xy"></param>
    ''' <param name="power"></param>
    ''' <returns></returns>
    Friend Function EwallLineRatio(kaiindex As Integer, _
                                   xy As XYHoukou, power As Integer) As Single
        Dim ewratio As Single


        Dim qei As Integer = g_appdata.g_clsjisin.KaiJisinQe(kaiindex)
        Dim windQx As Integer = g_appdata.g_clswind.WindKaiShearX(kaiindex, power)
        Dim windQy As Integer = g_appdata.g_clswind.WindKaiShearY(kaiindex, power)

        Dim ewn As Integer = CInt(m_ewalllenvalue(0, kaiindex, xy) * 1960)


        Return ewratio
    End Function


    ''' <summary>
    ''' ew壁の検定比最大を返す(引数は範囲)
    ''' KaiSyoriRangeを呼んでから使用すること
    ''' </summary>
    ''' <param name="kaiindex"></param>
    ''' <param name="xy"></param>
    ''' <returns></returns>
    Private Function EwallMaxRatio(kaiindex As Integer, _
                                   xy As XYHoukou) As Single

        ' Compares the upper floor (kaiindex + 1) against this floor. Each floor's maximum ratio
        ' goes through To45Adust with 2 before the division, so the result is a quotient of
        ' adjusted ratios. Both floors need entries in m_jisinewratio and m_windewratio, filled by
        ' EwallMaxRatioCalc for both loads.
        Dim jisinr1 = JisinMaxRatio(kaiindex + 1, xy)
        Dim jisinr2 = JisinMaxRatio(kaiindex, xy)
        jisinr1 = To45Adust(jisinr1, 2)
        jisinr2 = To45Adust(jisinr2, 2)

        Dim jisinr = jisinr1 / jisinr2
        '風圧力も求める
        jisinr1 = WindMaxRatio(kaiindex + 1, xy)
        jisinr2 = WindMaxRatio(kaiindex, xy)
        jisinr1 = To45Adust(jisinr1, 2)
        jisinr2 = To45Adust(jisinr2, 2)
        Dim windratio = jisinr1 / jisinr2
        'JisinratioとWindratioの大きい方を採用

        Dim maxratio1 As Single
        ' The larger of the seismic and wind quotients wins, is adjusted again and is capped at 1.
        ' For example, seismic 0.60/0.80 = 0.75 and wind 0.30/0.50 = 0.60 give 0.75, and a
        ' quotient of 1.25 would return 1.
        If SingleCompare(jisinr, windratio) < 0 Then
            maxratio1 = windratio
        Else
            maxratio1 = jisinr
        End If
        maxratio1 = To45Adust(maxratio1, 2)

        If maxratio1 > 1 Then
            maxratio1 = 1
        End If
        Return maxratio1

    End Function

    ''' <summary>
    ''' 指定位置のEwall通りのindexを返す(ない場合-1)
    ''' </summary>
    ''' <param name="kaiindex"></param>
    ''' <param name="xy"></param>
    ''' <returns></returns>
    Private Function EwalllineIndex(kaiindex As Integer, _
                                    xy As XYHoukou, pos As Single) As Integer
        ' Searches force-direction slot 0 only and returns the first line whose pos equals pos
        ' under SingleCompare, or -1 if none does. EwallLinePa uses this index for slot 1 as well,
        ' so both slots must list their lines in the same order.
        Dim n = m_ewalllen.GetLength(3)

        For i = 0 To n - 1
            Dim m = m_ewalllen(0, kaiindex, xy, i).pos
            If SingleCompare(m, pos) = 0 Then
                Return i
            End If
        Next
        Return -1
    End Function

    Private Function EwalllineIndex(kaiindex As Integer, _
                                    h As Integer, xy As XYHoukou, _
                                    pos1 As PointF, _
                                    pos2 As PointF) As Integer
        ' h selects the key. When h is 1, pos1.X is matched against lines at direction index 1;
        ' when h is 2, pos1.Y is matched against index 0. Any other h uses the midpoint of pos1
        ' and pos2, comparing its Y for XHoukou and its X for YHoukou. Lines at index 0 are
        ' therefore keyed by a Y coordinate and index 1 by an X coordinate. The result is -1 when
        ' nothing matches.
        Dim findex = -1
        Dim n = m_ewalllen.GetLength(3) - 1
        Select Case h
            Case 1
                For pw = 0 To n
                    If SingleCompare(pos1.X, m_ewalllen(0, kaiindex, 1, pw).pos) = 0 Then
                        findex = pw
                        Exit For
                    End If
                Next
            Case 2
                For pw = 0 To n
                    If SingleCompare(pos1.Y, m_ewalllen(0, kaiindex, 0, pw).pos) = 0 Then
                        findex = pw
                        Exit For
                    End If
                Next
            Case Else
                Dim cp = CenterPos(pos1, pos2)
                Select Case xy
                    Case XYHoukou.XHoukou
                        For pw = 0 To n
                            If SingleCompare(cp.Y, m_ewalllen(0, kaiindex, 0, pw).pos) = 0 Then
                                findex = pw
                                Exit For
                            End If
                        Next
                    Case XYHoukou.YHoukou
                        For pw = 0 To n
                            If SingleCompare(cp.X, m_ewalllen(0, kaiindex, 1, pw).pos) = 0 Then
                                findex = pw
                                Exit For
                            End If
                        Next
                End Select
        End Select
        Return findex
    End Function


    ''' <summary>
    ''' Ewallの指定された位置の許容せん断力を返す
    ''' </summary>
    ''' <param name="kaiindex"></param>
    ''' <param name="xy"></param>
    ''' <param name="pos">検定ない位置</param>
    ''' <returns></returns>
    Friend Function EwallLinePa(kaiindex As Integer, _
                                 xy As XYHoukou, _
                                 pos As Single) As Single
        ' The allowable force is the shorter of the two force-direction lengths times 1.96, so
        ' lengths 300 and 250 give 250 * 1.96 = 490. A position with no matching line gives 0.
        Dim pw = EwalllineIndex(kaiindex, xy, pos)
        Dim ewpa As Single = 0
        If pw >= 0 Then
            Dim len1 = m_ewalllen(0, kaiindex, xy, pw).len
            Dim len2 = m_ewalllen(1, kaiindex, xy, pw).len
            ewpa = Math.Min(len1, len2)
            ewpa = ewpa * 1.96F
        End If
        Return ewpa
    End Function

    Private Function EwallLineMaxRatio(kaiindex As Integer, _
                                       xy As XYHoukou, wallline As Integer, _
                                       power As ForceDirection) As Single
        Dim maxratio1 As Single
        Dim maxratio2 As Single


        ' Returns the larger of the stored seismic and wind ratios for one line and force
        ' direction, passed through To45Adust with 2.
        maxratio1 = m_ewalllen(power, kaiindex, xy, wallline).jisinratio
        maxratio2 = m_ewalllen(power, kaiindex, xy, wallline).windratio
        maxratio1 = Math.Max(maxratio1, maxratio2)
        Return To45Adust(maxratio1, 2)
    End Function
    Private Function JisinMaxRatio(ByVal kaiindex As Integer, _
                                   ByVal xy As XYHoukou) As Single
        ' Without m_powercalc, EwallMaxRatioCalc fills only force direction 0, so slot 1 is
        ' ignored. With it, the worse of the two directions is returned.
        If m_powercalc = False Then
            Return m_jisinewratio(0, xy, kaiindex)
        End If
        Dim maxratio1 = Math.Max(m_jisinewratio(0, xy, kaiindex), m_jisinewratio(1, xy, kaiindex))
        Return maxratio1
    End Function

    Private Function WindMaxRatio(ByVal kaiindex As Integer, _
                                   ByVal xy As XYHoukou) As Single
        ' Works like JisinMaxRatio, but on the wind ratios in m_windewratio.
        If m_powercalc = False Then
            Return m_windewratio(0, xy, kaiindex)
        End If
        Dim maxratio1 = Math.Max(m_windewratio(0, xy, kaiindex), m_windewratio(1, xy, kaiindex))
        Return maxratio1
    End Function


    ''' <summary>
    ''' 筋違のところに筋かいの幅の縦横づかが入っているか入っていないか
    ''' </summary>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Friend Function SujikaiExist() As Boolean

        ' The floor count is loaded lazily on first use. Each floor's wall list ends at the first
        ' entry with Pos1.X = 0, and any wall with B above 1 gives True. When none is found the
        ' function ends without a Return, which yields the Boolean default False.
        If m_kaisuu = 0 Then
            KaisuuSet()
        End If
        For kai = 0 To m_kaisuu - 1
            For i = 0 To g_ewall.GetLength(1) - 1
                If g_ewall(kai, i).Pos1.X = 0 Then
                    Exit For
                End If
                If g_ewall(kai, i).B > 1 Then
                    Return True
                End If
            Next i
        Next kai
    End Function


    ''' <summary>
    ''' 筋違に斜め筋かいが入っているかどうか
    ''' 斜め筋違があったら片側筋違があるので横方向を変更する
    ''' </summary>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Friend Function KataSujikaiCheck() As String

        Dim sdif As Single(,)
        If m_kaisuu = 0 Then
            KaisuuSet()
        End If

        ' Both arrays are rebuilt on every call, which clears the m_katasujikai flags before
        ' KatasujikaiLen sets them again. Floors are walked from the top down to m_kaimin, so the
        ' report lists upper floors first, and lower floors keep 0 and False.
        ReDim m_sujikailen(1, (m_kaisuu - 1))
        ReDim m_katasujikai(m_kaisuu - 1)

        Dim buf As String = ""
        For kai = m_kaisuu - 1 To m_kaimin - 1 Step -1

            sdif = KatasujikaiLen(kai)
            ' The stored imbalance per direction is the absolute difference between the
            ' start-column and end-column sums; for example, sums 0.910 and 0.364 give 0.546. Row
            ' 0 is printed as X方向 and row 1 as Y方向.
            m_sujikailen(0, kai) = Math.Abs(sdif(0, 0) - sdif(0, 1))
            m_sujikailen(1, kai) = Math.Abs(sdif(1, 0) - sdif(1, 1))
            buf &= (kai + 1).ToString & " F" & ChrW(13) & ChrW(10)
            buf &= "X方向"
            buf &= "   始点柱付き = " & sdif(0, 0).ToString("0.000") & "　終点柱付き = " & sdif(0, 1).ToString("0.000")
            buf &= "　差 = " & m_sujikailen(0, kai).ToString("0.000") & ChrW(13) & ChrW(10)
            buf &= "Y方向"
            buf &= "   始点柱付き = " & sdif(1, 0).ToString("0.000") & "　終点柱付き = " & sdif(1, 1).ToString("0.000")
            buf &= "　差 = " & m_sujikailen(1, kai).ToString("0.000") & ChrW(13) & ChrW(10)
        Next kai
        Return buf
    End Function
    Private Function KatasujikaiLen(kaiindex As Integer) As Single(,)
        Dim sujikailen(1, 1) As Single
        Dim ewallno As Integer
        Dim lw As Integer
        Dim ewsn As Integer
        Dim avalue As Single
        Dim bvalue As Single
        Dim len As Single

        ' For each direction row, sums every one-sided brace's start and end values weighted by
        ' wall length, stopping at the Pos1.X = 0 sentinel.
        For n = 0 To g_ewall.GetLength(1) - 1
            If g_ewall(kaiindex, n).Pos1.X = 0 Then
                Exit For
            End If
            Dim lh As Integer = CInt(LoadMemberHoukou(g_ewall(kaiindex, n)))
            ewallno = CInt(g_ewall(kaiindex, n).A)
            lw = CInt(g_ewall(kaiindex, n).B)
            ewsn = g_appdata.g_clsewall.EwallBraceKubun(ewallno)
            ' Only brace categories 1 through 5 with B equal to 1 or 2 contribute. Any other wall
            ' is skipped without flagging the floor.
            If ewsn < 1 OrElse ewsn > 5 Then
                Continue For
            End If
            If lw <> 1 AndAlso lw <> 2 Then
                Continue For
            End If
            ' Example: avalue 0.5 and bvalue 0.2 on a wall of length 1.82 add 0.91 and 0.364. A
            ' LoadMemberHoukou result of 2 feeds row 0 and 1 feeds row 1; any other result adds
            ' nothing but still marks the floor in m_katasujikai.
            avalue = g_appdata.g_clsewall.KataSujikaiValue(ewsn, lw, 1)
            bvalue = g_appdata.g_clsewall.KataSujikaiValue(ewsn, lw, 2)
            len = PointPointLength(g_ewall(kaiindex, n).Pos1, g_ewall(kaiindex, n).Pos2)
            Select Case lh
                Case 2
                    sujikailen(0, 0) += avalue * len
                    sujikailen(0, 1) += bvalue * len
                Case 1
                    sujikailen(1, 0) += avalue * len
                    sujikailen(1, 1) += bvalue * len
            End Select
            m_katasujikai(kaiindex) = True
        Next n
        Return sujikailen
    End Function
    Friend Function KataSujikaiExist() As Boolean
        ' Passes 1-based floor numbers from 1 up to the first dimension of g_ewall, and
        ' KaiKataSujikaiExist subtracts 1 itself.
        Dim maxkai As Integer = g_ewall.GetLength(0)
        For kai = 1 To maxkai
            If KaiKataSujikaiExist(kai) Then
                Return True
            End If
        Next
        Return False
    End Function

    ''' <summary>
    ''' 階片筋違があるかどうか
    ''' </summary>
    ''' <param name="kaino"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Private Function KaiKataSujikaiExist(kaino As Integer) As Boolean

        ' Gives True at the first wall with B equal to 1 or 2 before the Pos1.X = 0 sentinel, and
        ' ending without a Return yields False. Unlike SujikaiExist, B = 1 counts here and B above
        ' 2 does not.
        Dim kai = kaino - 1
        Dim maxewall As Integer = g_ewall.GetLength(1)
        For i = 0 To maxewall - 1
            If g_ewall(kai, i).Pos1.X = 0 Then
                Exit For
            End If
            If g_ewall(kai, i).B = 1 OrElse g_ewall(kai, i).B = 2 Then
                Return True
            End If
        Next i

    End Function
    ''' <summary>
    ''' 床梁の外周の配列を作る
    ''' </summary>
    ''' <remarks></remarks>
    Friend Sub MakeOutlineArray()
        Dim m As System.Collections.ArrayList
        Dim outline As System.Collections.ArrayList
        ' Rebuilds all three caches. The loop variable kai is a 1-based floor number running from
        ' the top down to m_kaimin and is stored at kai - 1. Floors below m_kaimin stay Nothing,
        ' so the polygon accessors must not be called for them. Item 0 of each floor's list is
        ' read as the outline by KaiOutline2Poly.
        If m_kaisuu = 0 Then
            KaisuuSet()
        End If
        ReDim m_kaioutline(m_kaisuu - 1)
        ReDim m_outlinen(m_kaisuu - 1)
        ReDim m_kaiweightoutline(m_kaisuu - 1)
        For kai = m_kaisuu To m_kaimin Step -1
            m = MakeKaiDesumiOutLine(kai)
            m_kaioutline(kai - 1) = m
            ' m_outlinen records how many items each floor's desumi list holds, which is the
            ' outline plus any further items.
            m_outlinen(kai - 1) = m.Count
            outline = MakeKaiOutLine(kai)
            m_kaiweightoutline(kai - 1) = outline
        Next kai
    End Sub
    ''' <summary>
    ''' 階の外周(デスミ)arrayListからPointF配列を作る
    ''' </summary>
    ''' <param name="kaiindex">階のインデックス</param>
    ''' <returns></returns>
    ''' <remarks>階の外周から押し出し分がひかれている場合に使う</remarks>
    Private Function KaiOutline2Poly(ByVal kaiindex As Integer) As PointF()
        Dim buf As ArrayList

        ' Takes a 0-based floor index, unlike KaiNakanukePoly, which takes a floor number. Item 0
        ' of the cached list is converted to points.
        buf = CType(m_kaioutline(kaiindex), ArrayList)
        Return ArrayList2PointF(CType(buf.Item(0), ArrayList), 0)

    End Function
    ''' <summary>
    ''' 重量計算用(押し出し分を引かない)PointF配列を作る
    ''' </summary>
    ''' <param name="kaiindex"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Private Function KaiWeightOutlinePoly(kaiindex As Integer) As PointF()
        Dim buf As ArrayList
        Dim pw As PointF()

        ' Performs the same conversion as KaiOutline2Poly, but reads the weight outline cache
        ' filled from MakeKaiOutLine.
        buf = CType(m_kaiweightoutline(kaiindex), ArrayList)
        pw = ArrayList2PointF(CType(buf.Item(0), ArrayList), 0)
        Return pw
    End Function
    ''' <summary>
    ''' 中抜きpolygon配列を作る(0から)
    ''' </summary>
    ''' <param name="kaino">階no</param>
    ''' <param name="index">中抜き部分のインデックス(0から)</param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Private Function KaiNakanukePoly(kaino As Integer, index As Integer) As PointF()

        ' A list with one item or fewer holds only the outline, so an empty array is returned.
        ' Otherwise the item at position index of the same list is converted.
        Dim kaiindex = kaino - 1

        Dim nukelist As ArrayList
        Dim nonukePoly As PointF() = New PointF() {}

        nukelist = CType(m_kaioutline(kaiindex), ArrayList)

        If nukelist.Count <= 1 Then
            Return nonukePoly
        End If
        Return ArrayList2PointF(CType(nukelist(index), ArrayList), 0)
    End Function


    ''' <summary>
    ''' 階数をセットする
    ''' </summary>
    ''' <remarks>
    ''' 使用するもの
    ''' m_kaisuu : ユーザの選択した階数 プログラム中使用数
    ''' m_kaimin : 木造部分の最下階
    ''' </remarks>
    Private Sub KaisuuSet()
        ' Refreshes only when the count differs from g_totalkaisuu, so m_kaimin is recomputed
        ' through WoodStartKai whenever the total floor count changes. Callers in this class
        ' invoke it when m_kaisuu is 0.
        If m_kaisuu <> g_totalkaisuu Then
            m_kaisuu = g_totalkaisuu
            m_kaimin = WoodStartKai()
        End If
    End Sub
    ''' <summary>
    ''' 通り検定比出力中のgp07Sを求める
    ''' 最大のものを返し柱の位置を第2パラメータに入れる
    ''' </summary>
    Friend Function MerikomiGP07Smax(ByVal kaiindex As Integer, ByRef colmno As Integer) As Integer

        ' Scans the floor's columns up to the Pos.X = 0 sentinel and keeps the strictly largest
        ' value, so ties keep the earlier column. colmno receives the 1-based column number; if no
        ' value exceeds 0, colmno keeps the caller's value and 0 is returned.
        Dim maxgp7cs As Integer = 0
        Dim s As Integer
        Dim maxcolm As Integer = g_colm.GetLength(1)
        For cn = 0 To maxcolm - 1
            If g_colm(kaiindex, cn).Pos.X = 0 Then
                Exit For
            End If
            s = ColmGP07S(kaiindex, cn)
            If s > maxgp7cs Then
                maxgp7cs = s
                colmno = cn + 1
            End If
        Next cn
        Return maxgp7cs
    End Function


    ''' <summary>
    ''' 通り検定比出力中のgpSを求める
    ''' 最大のものを返し柱の位置を第2パラメータに入れる
    ''' </summary>
    Friend Function MerikomiGPSmax(ByVal kaiindex As Integer, ByRef colmno As Integer) As Integer

        ' Uses the same scan as MerikomiGP07Smax, with MerikomiGPS as the per-column value.
        Dim maxgps As Integer = 0
        Dim s As Integer
        Dim maxcolm As Integer = g_colm.GetLength(1)
        For cn = 0 To maxcolm - 1
            If g_colm(kaiindex, cn).Pos.X = 0 Then
                Exit For
            End If
            s = MerikomiGPS(kaiindex, cn)
            If s > maxgps Then
                maxgps = s
                colmno = cn + 1
            End If
        Next cn
        Return maxgps
    End Function
    Friend Function MerikomiKaiGPKxmax(ByVal kaiindex As Integer, ByRef colmno As Integer) As Integer

        ' Uses the same scan as MerikomiGP07Smax, with MerikomiGPKX as the per-column value.
        Dim maxgps As Integer = 0
        Dim s As Integer
        Dim maxcolm As Integer = g_colm.GetLength(1)
        For cn = 0 To maxcolm - 1
            If g_colm(kaiindex, cn).Pos.X = 0 Then
                Exit For
            End If
            s = MerikomiGPKX(kaiindex, cn)
            If s > maxgps Then
                maxgps = s
                colmno = cn + 1
            End If
        Next cn
        Return maxgps
    End Function
    Friend Function MerikomiKaiGPKymax(ByVal kaiindex As Integer, ByRef colmno As Integer) As Integer

        ' Uses the same scan as MerikomiGP07Smax, with MerikomiGPKY as the per-column value.
        Dim maxgps As Integer = 0
        Dim s As Integer
        Dim maxcolm As Integer = g_colm.GetLength(1)
        For cn = 0 To maxcolm - 1
            If g_colm(kaiindex, cn).Pos.X = 0 Then
                Exit For
            End If
            s = MerikomiGPKY(kaiindex, cn)
            If s > maxgps Then
                maxgps = s
                colmno = cn + 1
            End If
        Next cn
        Return maxgps
    End Function
    Friend Function MerikomiGP2SKxmax(ByVal kaiindex As Integer, ByRef colmno As Integer) As Integer

        ' Uses the same scan as MerikomiGP07Smax, with MerikomiGP2SKX as the per-column value.
        Dim maxgps As Integer = 0
        Dim s As Integer
        Dim maxcolm As Integer = g_colm.GetLength(1)
        For cn = 0 To maxcolm - 1
            If g_colm(kaiindex, cn).Pos.X = 0 Then
                Exit For
            End If
            s = MerikomiGP2SKX(kaiindex, cn)
            If s > maxgps Then
                maxgps = s
                colmno = cn + 1
            End If
        Next cn
        Return maxgps
    End Function
    Friend Function MerikomiGP2SKymax(ByVal kaiindex As Integer, ByRef colmno As Integer) As Integer

        ' Uses the same scan as MerikomiGP07Smax, with MerikomiGP2SKY as the per-column value.
        Dim maxgps As Integer = 0
        Dim s As Integer
        Dim maxcolm As Integer = g_colm.GetLength(1)
        For cn = 0 To maxcolm - 1
            If g_colm(kaiindex, cn).Pos.X = 0 Then
                Exit For
            End If
            s = MerikomiGP2SKY(kaiindex, cn)
            If s > maxgps Then
                maxgps = s
                colmno = cn + 1
            End If
        Next cn
        Return maxgps
    End Function

    ''' <summary>
    ''' 通り検定比出力中のGP1S_GP3Sを求める
    ''' 最大のものを返し柱の位置を第2パラメータに入れる
    ''' </summary>
    Friend Function MerikomiColmGP35SMax(ByVal kaiindex As Integer, ByRef colmno As Integer) As Integer

        ' Uses the same scan as MerikomiGP07Smax, with ColmGP135S as the per-column value.
        Dim maxgps As Integer = 0
        Dim s As Integer
        Dim maxcolm As Integer = g_colm.GetLength(1)
        For cn = 0 To maxcolm - 1
            If g_colm(kaiindex, cn).Pos.X = 0 Then
                Exit For
            End If
            s = ColmGP135S(kaiindex, cn)
            If s > maxgps Then
                maxgps = s
                colmno = cn + 1
            End If
        Next cn
        Return maxgps
    End Function
    Private Function MerikomiRatioHanrei() As String
        Dim buf As String
        ' Builds the legend line for the line-ratio output, ending with vbCrLf so text can follow
        ' directly.
        buf = "通りの地震力に対する検定比と風圧力の検定比の大きい方を" & _
              "低減係数とし( )内に示す　検定比図参照" & vbCrLf

        Return buf
    End Function
    ''' <summary>
    ''' nqlファイル出力
    ''' </summary>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Friend Function NQLfileOut() As String
        Dim filename As String
        Dim fileno As Integer
        Dim filecount As Integer
        Dim mxyq As Xyq
        ' The column widths in HEADER line up with the padding applied in xyqOutdata.
        Dim HEADER As String = " No. 階  Ltype    i.X     i.Y    i.m    j.X    j.Y    j.m   unit     h1     h2      a      b      c   span     Qa     Qb    cno   ReNo   LR"
        ' FileGet's structure overload takes a ValueType by reference, so each record is read into
        ' the boxed fIn and then unboxed back to Xyq.
        Dim fIn As ValueType = mxyq
        Dim kaifilename As String = ""
        Dim forwrite As String

        For i = 0 To longtimeload.Length - 1
            ' Opens one random-access file per longtimeload entry, named by appending the index to
            ' nql.10, so index 0 opens nql.100 and index 12 opens nql.1012. The record length is
            ' Len(mxyq), so Xyq's layout must match the records in the files.
            filename = g_workdir & "\nql.10" & i.ToString

            fileno = FreeFile()
            filecount = 0
            FileOpen(fileno, filename, OpenMode.Random, OpenAccess.Default, OpenShare.Default, Len(mxyq))
            kaifilename &= longtimeload(i) & ChrW(13) & ChrW(10)
            kaifilename &= HEADER & ChrW(13) & ChrW(10)

            ' Records are 1-based, and filecount serves as both the record number and the printed
            ' No. Each file's block is its title, the header, the rows and then a blank line.
            Do While EOF(fileno) = False
                filecount += 1
                FileGet(fileno, fIn, filecount)
                mxyq = CType(fIn, Xyq)
                forwrite = xyqOutdata(filecount, mxyq)
                kaifilename &= ChrW(13) & ChrW(10) & forwrite
            Loop
            kaifilename &= ChrW(13) & ChrW(10) & ChrW(13) & ChrW(10)
            FileClose(fileno)
        Next
        Return kaifilename
    End Function

    ''' <summary>
    ''' xyqのデータをフォーマットして返す
    ''' </summary>
    ''' <param name="mxyq"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Private Function xyqOutdata(no As Integer, mxyq As Xyq) As String
        Dim forwrite As String
        ' Builds one fixed-width row: No. at width 4, floor at 3 and member name at 7. Each
        ' support then gives X, Y and name at 7 each, or 21 blanks when its X is not positive,
        ' followed by the numeric columns at 7 and LR at 5.
        forwrite = taostring.RightAdjust(no.ToString, 4)

        forwrite &= taostring.RightAdjust(mxyq.kaino.ToString, 3)

        Dim membername As String
        ' FREE members print a fixed label. Other members print their type's loadname followed by
        ' the 1-based memberindex.
        If mxyq.member = TaoMember.FREE Then
            membername = "ｶﾀﾓﾁ"
        Else
            membername = g_MemberProp(mxyq.member).loadname & (mxyq.memberindex + 1).ToString
        End If
        forwrite &= taostring.RightAdjust(membername, 7)

        If mxyq.isupx > 0 Then
            forwrite &= taostring.RightAdjust(mxyq.isupx.ToString("0.000"), 7)
            forwrite &= taostring.RightAdjust(mxyq.isupy.ToString("0.000"), 7)
            membername = g_MemberProp(mxyq.isupmember).loadname
            forwrite &= taostring.RightAdjust(membername, 7)
        Else
            forwrite &= taostring.RightAdjust(" ", 21)
        End If

        If mxyq.jsupx > 0 Then
            forwrite &= taostring.RightAdjust(mxyq.jsupx.ToString("0.000"), 7)
            forwrite &= taostring.RightAdjust(mxyq.jsupy.ToString("0.000"), 7)
            membername = g_MemberProp(mxyq.jsupmember).loadname
            forwrite &= taostring.RightAdjust(membername, 7)
        Else
            forwrite &= taostring.RightAdjust(" ", 21)
        End If

        forwrite &= taostring.RightAdjust(mxyq.unit.ToString, 7)
        forwrite &= taostring.RightAdjust(mxyq.h1.ToString("0.000"), 7)
        forwrite &= taostring.RightAdjust(mxyq.h2.ToString("0.000"), 7)
        forwrite &= taostring.RightAdjust(mxyq.a.ToString("0.000"), 7)
        forwrite &= taostring.RightAdjust(mxyq.b.ToString("0.000"), 7)
        forwrite &= taostring.RightAdjust(mxyq.c.ToString("0.000"), 7)
        forwrite &= taostring.RightAdjust(mxyq.span.ToString("0.000"), 7)
        forwrite &= taostring.RightAdjust(mxyq.Qa.ToString, 7)
        forwrite &= taostring.RightAdjust(mxyq.Qb.ToString, 7)
        forwrite &= taostring.RightAdjust(mxyq.colmno.ToString, 7)
        forwrite &= taostring.RightAdjust(mxyq.saikiNo.ToString, 7)
        forwrite &= taostring.RightAdjust(mxyq.saikilr.ToString, 5)


        Return forwrite
    End Function

    ' IDisposable
    Protected Overridable Sub Dispose(disposing As Boolean)
        ' The disposing branch is empty, so disposal only sets disposedValue.
        If Not Me.disposedValue Then
            If disposing Then
            End If

        End If
        Me.disposedValue = True
    End Sub


#Region " IDisposable Support "
    ' Visual Basic によるこのコードは、破棄可能なパターンを正しく実装できるようにするために追加されました。
    Public Sub Dispose() Implements IDisposable.Dispose
        ' このコードを変更しないでください。クリーンアップ コードを上の Dispose(disposing As Boolean) に記述します。
        Dispose(True)
    End Sub
#End Region

    ''' <summary>
    ''' 荷重入力部のjisinqdata計算データ数値
    ''' </summary>
    ''' <remarks>一貫計算から呼ばれる</remarks>
    Public Structure JisinQe
        Dim alfa As Single         '勾配を求めるための値
        Dim ai As Single           '地震層せん断力係数
        Dim ci As Single           '地震標準せん断力係数
        Dim wei As Integer         '各階重量
        Dim kaiwei As Integer      '各階より上階の重量
        Dim qei As Integer         '地震層せん断力
    End Structure

    ''' <summary>耐力壁検定用構造体(許容力、検定比、柱の仕様No等)断面検定で使用</summary>
    ''' <remarks></remarks>
    Public Structure Xyew
        Dim kaino As Integer             '階no
        Dim xy As XYHoukou               '方向X,Y
        Dim ph As ForceDirection                '表裏正負 0表 1裏
        Dim member As TaoMember          '部材の種類
        Dim memberno As Integer          '部材no
        Dim hinno As Integer             '品no
        Dim ewvalue As Single            '耐力壁負担せん断力
        Dim alph As Single               'α値  αi値
        Dim wallheight As Single         '柱の高さ
        Dim cno1 As Integer              '柱断面category(柱4種)
        Dim cno2 As Integer              '柱断面category(間柱)
        Dim beta1 As Single              'β1
        Dim beta2 As Single              'β2
        Dim pn1 As Integer               '引き抜きp値1
        Dim pn2 As Integer               '引き抜きp値2
        Dim a As Single                  '計算上の水平せん断力(片側)

        Dim span As Single               '負担スパン
        Dim isupmember As Integer        'i側の柱(間柱)梁杭の補助仕様
        Dim isupindex As Integer
        Dim isupx As Single
        Dim isupy As Single
        Dim jsupmember As Integer        'j側の柱(間柱)梁杭の補助仕様
        Dim jsupindex As Integer
        Dim jsupx As Single
        Dim jsupy As Single
        Dim Qa As Integer                '誂せん断力
        Dim Qb As Integer                '誂せん断力

        Dim saikiNo As Integer           '適用した採貨ナンバー mainのpgなら0
        Dim saikilr As Integer           '適用した採貨ナンバーが左採貨か右採貨か mainのpgなら0
    End Structure

    ''' <summary>
    ''' m_ewalllen holds these values as (force direction, floor, direction, line). Lookups match
    ''' pos with SingleCompare, EwallLinePa reads len, and EwallLineMaxRatio reads jisinratio and
    ''' windratio.
    ''' </summary>
    Public Structure Ewalllen
        Dim pos As Single        '位置
        Dim len As Single        '壁長さ cm 柱幅考慮
        Dim lenstr As String
        Dim nejire As Single     '捩れ壁長さ　cm
        Dim ce As Single          'ねじれ倍率
        Dim jisinp As Integer    '地震力のつよさのindex
        Dim windp As Integer     '風圧力のつよさのindex
        Dim jisinratio As Single  '地震による検定比
        Dim jisinratioans As String
        Dim windratio As Single   '風圧による検定比
        Dim windratioans As String
        Dim sujikailen As Single
        Dim sujikailenstr As String
        Dim jikuname As String    '書き出し用軸名
    End Structure

    Public Structure Ewq
        Dim kaino As Integer
        Dim xy As Integer
        Dim ph As Integer
        Dim member As TaoMember
        Dim memberno As Integer
        Dim ewvalue As Single
        Dim a As Single
        Dim span As Single
        Dim isupmember As Integer
        Dim isupindex As Integer
        Dim isupx As Single
        Dim isupy As Single
        Dim jsupmember As Integer
        Dim jsupindex As Integer
        Dim jsupx As Single
        Dim jsupy As Single
        Dim Qa As Integer
        Dim Qb As Integer

        Dim saikiNo As Integer           '適用した採貨ナンバー mainのpgなら0
        Dim saikilr As Integer           '適用した採貨ナンバーが左採貨か右採貨か mainのpgなら0

        ''' <summary>
        ''' Joins 19 slots with commas, but slot 1 already holds xy and ph joined by a comma, so
        ''' each line has 20 comma-separated values. ewvalue is shown with two decimals, and a, span
        ''' and the coordinates with three.
        ''' </summary>
        Public Overrides Function ToString() As String
            Dim cworks(18) As String

            cworks(0) = Me.kaino.ToString
            cworks(1) = Me.xy.ToString & "," & Me.ph.ToString
            cworks(2) = Me.member.ToString
            cworks(3) = Me.memberno.ToString
            cworks(4) = Me.ewvalue.ToString("0.00")
            cworks(5) = Me.a.ToString("0.000")

            cworks(6) = Me.span.ToString("0.000")
            cworks(7) = Me.isupmember.ToString
            cworks(8) = Me.isupindex.ToString
            cworks(9) = Me.isupx.ToString("0.000")
            cworks(10) = Me.isupy.ToString("0.000")
            cworks(11) = Me.jsupmember.ToString
            cworks(12) = Me.jsupindex.ToString
            cworks(13) = Me.jsupx.ToString("0.000")
            cworks(14) = Me.jsupy.ToString("0.000")
            cworks(15) = Me.Qa.ToString
            cworks(16) = Me.Qb.ToString
            cworks(17) = Me.saikiNo.ToString
            cworks(18) = Me.saikilr.ToString

            Return Join(cworks, ",")
        End Function
    End Structure
    ''' <summary>
    ''' 梁柱の位置と座標を入れる構造体
    ''' </summary>
    ''' <remarks></remarks>
    Public Structure Xyq
        ''' <summary>
        ''' NQLfileOut reads these as fixed-size records with Len of this structure, so adding,
        ''' removing or reordering fields changes the record size. addno, isupindex, jsupindex and
        ''' canty are not printed by xyqOutdata.
        ''' </summary>
        Dim kaino As Integer             '階no
        Dim member As TaoMember          '部材の種類
        Dim addno As Integer             'add寸法のない場合0
        Dim memberindex As Integer        '-1は着き床勝手梁  部材のgindex
        Dim isupmember As TaoMember      '始点側の柱(間柱)の補助仕様
        Dim isupindex As Integer
        Dim isupx As Single
        Dim isupy As Single
        Dim jsupmember As TaoMember      '終点側の柱(間柱)の補助仕様
        Dim jsupindex As Integer
        Dim jsupx As Single
        Dim jsupy As Single
        Dim unit As Integer
        Dim h1 As Single                 '始点の高さ
        Dim h2 As Single                 '終点の高さ
        Dim a As Single
        Dim b As Single
        Dim c As Single
        Dim span As Single
        Dim Qa As Integer               '誂せん断力
        Dim Qb As Integer               '誂せん断力

        Dim colmno As Integer              '補助仕様柱のindex add寸法がない場合0
        Dim saikiNo As Integer           '適用した採貨ナンバー mainのpgなら0
        Dim saikilr As Integer           '適用した採貨ナンバーが左採貨か右採貨か mainのpgなら0
        Dim canty As Integer      'キャンバセパレート
    End Structure

End Class
