' Computes per-floor wall values, files them under line positions, and builds text listings and
' correction factors from them. EwallPosList gathers the distinct line coordinates of each floor
' from g_ewall and g_pewall, and MakeEwallLen copies them into m_ewalllen, so the two must run in
' that order before any per-wall call. EwallKaiOne and HinwallKaiOne each compute one wall's value
' and formula text, and EwallLenSet adds them to the matching slot, growing the line dimension
' when needed. m_ewalllen is indexed as (power slice, floor index, direction, line). The listing
' functions, properties and factor routines (EwallCe, SoukanHeniAngle, SujikaiRatioSiki) only read
' the accumulated slots.
Option Compare Text

Imports zenteNix

Partial Public Class Clscalc
    Implements IDisposable

#Region "耐力壁長さ"

    '************************************************
    'SUB　　　：HinwallKaiOne
    '機能　　　：1つの壁に対する長さのセット
    '返り値　　：なし
    '備考　　　:
    '************************************************
    Private Sub HinwallKaiOne(ByVal pewall As TaoLoadMember, ByVal kaiindex As Integer, ByVal index As Integer, ByVal powerhoukou As ForceDirection)
        ' Adds one wall's contribution to the line slot for its floor: the sum of the two
        ' BraceValue results for members A and B, times the wall length and BendWallRatio,
        ' together with the formula text. jyury stays 0, so EwallLenSet never updates the
        ' sujikailen fields from here, and reason only travels along as their unused text.
        Dim houkouno As Integer
        Dim ber As Single
        Dim leng As Single
        Dim wlen As Single
        Dim pos As PointF
        Dim road As Single
        Dim alph As Single
        Dim bvalstr As String
        Dim vallenstr As String
        Dim reason As String = ""
        Dim jyury As Single = 0
        Dim wi1ber As Single
        Dim wi1ber1 As Single
        Dim wi1ber2 As Single

        ' BraceValue receives index unchanged, whereas BendWallRatio below receives index + 1 for
        ' the same wall.
        wi1ber1 = g_appdata.g_clshinwall.BraceValue(kaiindex + 1, pewall.A, index, reason)
        wi1ber2 = g_appdata.g_clshinwall.BraceValue(kaiindex + 1, pewall.B, index, reason)
        wi1ber = wi1ber1 + wi1ber2
        ' A wall whose two values sum to exactly zero returns before EwallLenSet, so no "0.00 *
        ' ..." row appears in the listings.
        If wi1ber = 0 Then
            Exit Sub
        End If
        wi1ber = To45Adust(wi1ber, 2)

        ber = g_appdata.g_clsbend.BendWallRatio(kaiindex + 1, index + 1, powerhoukou)
        ber = To45Adust(ber, 2)

        pos = pewall.Pos1
        houkouno = Houkou(pos, pewall.Pos2)

        leng = taovalue.PointPointLength(pos, pewall.Pos2)

        ' Example: wi1ber 1.50, leng 0.910 and ber 1.00 give 1.365 before To45Adust. ber shows in
        ' the text only when it is below 1, so vallenstr here is "1.50 * 0.910".
        wlen = To45Adust(wi1ber * leng * ber, 3)

        vallenstr = wi1ber.ToString("0.00")
        If ber < 1 Then vallenstr &= " * " & ber.ToString("0.00")
        vallenstr &= " * " & leng.ToString("0.000")

        Dim index2 As Integer

        ' Houkou classifies the wall by its endpoints. Case 1 is filed by its X coordinate under
        ' YHoukou, case 2 by its Y coordinate under XHoukou, and any other result is split over
        ' both directions.
        Select Case houkouno
            Case 1
                pos = pewall.Pos1

                index2 = EwalllineIndex(kaiindex, houkouno, XYHoukou.YHoukou, pos, pewall.Pos2)

                EwallLenSet(index2, kaiindex, XYHoukou.YHoukou, pos.X, wlen, vallenstr, _
                powerhoukou, jyury, reason)

            Case 2
                pos = pewall.Pos1

                index2 = EwalllineIndex(kaiindex, houkouno, XYHoukou.XHoukou, pos, pewall.Pos2)

                EwallLenSet(index2, kaiindex, XYHoukou.XHoukou, pos.Y, wlen, vallenstr, _
                powerhoukou, jyury, reason)
            Case Else
                ' A slanted wall is placed at its midpoint. The YHoukou slot receives wlen times
                ' sin squared of the Point2Angle angle and the XHoukou slot wlen times cos
                ' squared, so the two shares add back to wlen. When sin and cos are equal, 1.365
                ' becomes 0.6825 in each slot.
                pos = CenterPos(pewall.Pos1, pewall.Pos2)
                road = taogrfx.Point2Angle(pewall.Pos1, pewall.Pos2, False)
                alph = Math.Sin(road) 'まちがってない
                ' The squared factor is written into the text so that the listing shows how the
                ' share was derived, e.g. "1.50 * 0.910*0.707^2".
                bvalstr = vallenstr & "*" & alph.ToString("0.000") + "^2"

                index2 = EwalllineIndex(kaiindex, houkouno, XYHoukou.YHoukou, pewall.Pos1, pewall.Pos2)

                EwallLenSet(index2, kaiindex, XYHoukou.YHoukou, pos.X, wlen * alph * alph, bvalstr, _
                powerhoukou, jyury, reason)
                alph = Math.Cos(road) 'まちがってない
                bvalstr = vallenstr & "*" & alph.ToString("0.000") + "^2"

                index2 = EwalllineIndex(kaiindex, houkouno, XYHoukou.XHoukou, pewall.Pos1, pewall.Pos2)

                EwallLenSet(index2, kaiindex, XYHoukou.XHoukou, pos.Y, wlen * alph * alph, bvalstr, _
               powerhoukou, jyury, reason)
        End Select

    End Sub

    '************************************************
    'SUB　　　：EwallPosList
    '機能　　　：各階のxoutlineとyoutlineを設定する
    '返り値　　：なし
    '備考　　　:
    '************************************************
    Friend Sub EwallPosList()
        ' Builds, for every floor from m_kaimin, the distinct coordinates at which walls lie, and
        ' reports floors with too few lines. MakeEwallLen reads these lists, so this must run
        ' first. Entries below index m_kaimin - 1 stay Nothing.
        Dim wi1 As Integer
        Dim wi2 As Integer
        Dim wi3 As Integer
        Dim point1 As PointF
        Dim point2 As PointF
        Dim cpos As PointF
        Dim mes As String
        Dim mesatai As String = "{0}F {1}方向 耐力壁線数が{2}です"

        ' Both lists are reallocated on every call, discarding earlier results.
        ReDim m_xlineindex(m_kaisuu - 1)
        ReDim m_ylineindex(m_kaisuu - 1)

        For wi1 = m_kaimin - 1 To m_kaisuu - 1
            m_xlineindex(wi1) = New ArrayList
            m_ylineindex(wi1) = New ArrayList

            ' Rows are read until the first entry whose Pos1.X is 0, so such an entry ends the
            ' scan for that floor and later entries are not read.
            For wi2 = 0 To g_ewall.GetLength(1) - 1 '耐震間柱
                point1 = g_ewall(wi1, wi2).Pos1
                If point1.X = 0 Then
                    Exit For
                End If
                point2 = g_ewall(wi1, wi2).Pos2
                ' Case 1 adds the X coordinate, case 2 the Y coordinate, and cases 3 and 4 add
                ' both coordinates of the midpoint, so a slanted wall yields a line in each
                ' direction. Contains compares boxed Single values exactly, so 1.82 and 1.8200001
                ' become two lines.
                wi3 = Houkou(point1, point2)
                Select Case wi3
                    Case 1
                        If m_xlineindex(wi1).Contains(point1.X) = False Then
                            m_xlineindex(wi1).Add(point1.X)
                        End If
                    Case 2
                        If m_ylineindex(wi1).Contains(point1.Y) = False Then
                            m_ylineindex(wi1).Add(point1.Y)
                        End If
                    Case 3, 4
                        cpos = CenterPos(point1, point2)
                        If m_xlineindex(wi1).Contains(cpos.X) = False Then
                            m_xlineindex(wi1).Add(cpos.X)
                        End If
                        If m_ylineindex(wi1).Contains(cpos.Y) = False Then
                            m_ylineindex(wi1).Add(cpos.Y)
                        End If
                End Select
            Next

            ' Same collection for g_pewall, so both wall sets share one set of line positions per
            ' floor.
            For wi2 = 0 To g_pewall.GetLength(1) - 1
                point1 = g_pewall(wi1, wi2).Pos1
                If point1.X = 0 Then
                    Exit For
                End If
                point2 = g_pewall(wi1, wi2).Pos2
                wi3 = Houkou(point1, point2)
                Select Case wi3
                    Case 1
                        If m_xlineindex(wi1).Contains(point1.X) = False Then
                            m_xlineindex(wi1).Add(point1.X)
                        End If
                    Case 2
                        If m_ylineindex(wi1).Contains(point1.Y) = False Then
                            m_ylineindex(wi1).Add(point1.Y)
                        End If
                    Case 3, 4
                        cpos = CenterPos(point1, point2)
                        If m_xlineindex(wi1).Contains(cpos.X) = False Then
                            m_xlineindex(wi1).Add(cpos.X)
                        End If
                        If m_ylineindex(wi1).Contains(cpos.Y) = False Then
                            m_ylineindex(wi1).Add(cpos.Y)
                        End If
                End Select
            Next
            ' X positions end up ascending and Y positions descending after Reverse; e.g. Y values
            ' 0, 3.64 and 1.82 become 3.64, 1.82, 0. Slot order in m_ewalllen follows these lists.
            m_xlineindex(wi1).Sort()
            m_ylineindex(wi1).Sort()

            m_ylineindex(wi1).Reverse()

            ' A direction with zero or one line is reported through FatalErrorSet with the
            ' one-based floor number and the count. The loop still continues with the remaining
            ' floors.
            If m_xlineindex(wi1).Count <= 1 Then
                wi3 = wi1 + 1
                mes = String.Format(mesatai, wi3.ToString, "X", m_xlineindex(wi1).Count.ToString)
                g_clserr.FatalErrorSet(mes)
            End If

            If m_ylineindex(wi1).Count <= 1 Then
                wi3 = wi1 + 1
                mes = String.Format(mesatai, wi3.ToString, "Y", m_ylineindex(wi1).Count.ToString)
                g_clserr.FatalErrorSet(mes)
            End If
        Next
    End Sub

    '************************************************
    'Function　：個別の階、方向の耐力壁線の配列を作る
    '機能　　　：MakeEwallLen
    '返り値　　：耐力壁線の最大数 - 1
    '備考　　　:
    '************************************************
    Private Function MakeEwallLen() As Integer
        ' Sizes m_ewalllen as two power slices by floors by two directions by lines, where the
        ' line dimension fits the longest list over all floors and directions. For example, counts
        ' of 4, 6 and 5 give an upper bound of 5, which is also the return value. EwallPosList
        ' must already have filled every floor from m_kaimin.
        Dim maxkuiti As Integer
        Dim wf1 As Single
        Dim wi1 As Integer
        Dim wi2 As Integer

        maxkuiti = 0
        For wi1 = m_kaimin - 1 To m_kaisuu - 1
            maxkuiti = Math.Max(maxkuiti, m_xlineindex(wi1).Count)
            maxkuiti = Math.Max(maxkuiti, m_ylineindex(wi1).Count)
        Next
        ' With no lines anywhere, maxkuiti is 0 and the last dimension gets upper bound -1. That
        ' is an empty dimension, which EwallLenSet grows on first use.
        ReDim m_ewalllen(1, m_kaisuu - 1, 1, maxkuiti - 1)

        For wi1 = m_kaimin - 1 To m_kaisuu - 1
            ' X positions seed direction index 1 and Y positions index 0, identically in both
            ' power slices, so slot wi2 holds the wi2-th entry of the sorted list. Floors with
            ' fewer lines keep trailing slots at pos 0.
            For wi2 = 0 To m_xlineindex(wi1).Count - 1
                wf1 = CSng(m_xlineindex(wi1)(wi2))
                m_ewalllen(0, wi1, 1, wi2).pos = wf1
                m_ewalllen(1, wi1, 1, wi2).pos = wf1
            Next

            For wi2 = 0 To m_ylineindex(wi1).Count - 1
                wf1 = CSng(m_ylineindex(wi1)(wi2))
                m_ewalllen(0, wi1, 0, wi2).pos = wf1
                m_ewalllen(1, wi1, 0, wi2).pos = wf1
            Next
        Next

        Return maxkuiti - 1
    End Function

    '************************************************
    'SUB　　　：EwallKaiOne
    '機能　　　：1つの壁に対する長さのセット
    '返り値　　：なし
    '備考　　　:
    '************************************************
    Private Sub EwallKaiOne(ByVal ewall As TaoLoadMember, ByVal kaiindex As Integer, ByVal power As ForceDirection, ByVal wallno As Integer)
        ' Computes one wall's value as EwallValue(A) times length times EwallHeiFactor, also times
        ' BendWallRatio only when g_apptype is 3 or more. Separately it computes BraceValue(A,
        ' power) times length. Both go to EwallLenSet with their formula strings under the given
        ' power slice.
        Dim houkouno As Integer
        Dim leng As Single
        Dim wlen As Single
        Dim pos As PointF
        Dim road As Single
        Dim alph As Single
        Dim beta As Single
        Dim bvalstr As String = ""
        Dim vallenstr As String
        Dim lenstr2 As String
        Dim bvalstr2 As String
        Dim index As Integer
        Dim enryoku As Single
        Dim jyury As Single
        Dim jyury2 As Single
        Dim heikasuu As Single
        Dim SrcPos1 As PointF
        Dim SrcPos2 As PointF

        Dim ewalief As Integer = ewall.A
        Dim ewalchi As Integer = ewall.B

        SrcPos1 = ewall.Pos1
        SrcPos2 = ewall.Pos2

        leng = taovalue.PointPointLength(SrcPos1, SrcPos2)

        Dim heikasuu2 As Single
        Dim hikasuu As Single

        '87.5%ルール
        hikasuu = g_height(kaiindex + 1) + ewall.C
        heikasuu2 = EwallHeiFactor(leng, hikasuu)

        houkouno = Houkou(SrcPos1, SrcPos2)
        enryoku = g_appdata.g_clsewall.EwallValue(ewalief) '単位長さあたりの応力

        beta = g_appdata.g_clsewall.BraceValue(ewalief, power)

        If g_apptype >= 3 Then
            heikasuu = g_appdata.g_clsbend.BendWallRatio(kaiindex + 1, wallno, power)
            heikasuu = To45Adust(heikasuu, 2)
        Else
            heikasuu = 1
        End If

        ' Example: enryoku 2.50, leng 1.820 and both factors 1 give wlen 4.550 and vallenstr "2.50
        ' * 1.820". Only a factor below 1 is inserted into the text, e.g. a heikasuu2 of 0.90
        ' gives "2.50 * 0.90 * 1.820".
        wlen = To45Adust(enryoku * leng * heikasuu * heikasuu2, 3)

        vallenstr = enryoku.ToString("0.00")
        If heikasuu < 1 Then vallenstr &= " * " & heikasuu.ToString("0.00")
        If heikasuu2 < 1 Then vallenstr &= " * " & heikasuu2.ToString("0.00")
        vallenstr &= " * " & leng.ToString("0.000")

        ' When BraceValue returns zero or less, jyury is 0 and bvalstr stays empty, so EwallLenSet
        ' leaves the line's sujikailen fields unchanged. Example: beta 1.00 with leng 1.820 gives
        ' jyury 1.820.
        If beta > 0 Then
            bvalstr = beta.ToString("0.00") & " * " & leng.ToString("0.000")
            jyury = To45Adust(beta * leng, 3)
        Else
            jyury = 0
        End If

        Select Case houkouno
            Case 1
                pos = SrcPos1

                index = EwalllineIndex(kaiindex, houkouno, XYHoukou.YHoukou, SrcPos1, SrcPos2)
                EwallLenSet(index, kaiindex, XYHoukou.YHoukou, pos.X, wlen, vallenstr, _
                power, jyury, bvalstr)

            Case 2
                pos = SrcPos1

                index = EwalllineIndex(kaiindex, houkouno, XYHoukou.XHoukou, SrcPos1, SrcPos2)
                EwallLenSet(index, kaiindex, XYHoukou.XHoukou, pos.Y, wlen, vallenstr, _
                power, jyury, bvalstr)
            ' Slanted walls split both wlen and jyury by sin squared into the YHoukou slot and cos
            ' squared into the XHoukou slot at the midpoint. The squared factor is appended to
            ' bvalstr even when it is empty, but that text is stored only when jyury2 is positive.
            Case Else
                road = taogrfx.Point2Angle(ewall.Pos1, ewall.Pos2, False)

                alph = Math.Sin(road)
                pos = CenterPos(ewall.Pos1, ewall.Pos2)
                index = EwalllineIndex(kaiindex, houkouno, XYHoukou.YHoukou, SrcPos1, SrcPos2)
                lenstr2 = vallenstr & "*" & alph.ToString("0.000") + "^2"
                bvalstr2 = bvalstr & "*" & alph.ToString("0.000") + "^2"
                jyury2 = jyury * alph * alph
                EwallLenSet(index, kaiindex, XYHoukou.YHoukou, pos.X, wlen * alph * alph, lenstr2, _
                power, jyury2, bvalstr2)

                alph = Math.Cos(road)
                index = EwalllineIndex(kaiindex, houkouno, XYHoukou.XHoukou, SrcPos1, SrcPos2)
                lenstr2 = vallenstr & "*" & alph.ToString("0.000") + "^2"
                bvalstr2 = bvalstr & "*" & alph.ToString("0.000") + "^2"
                jyury2 = jyury * alph * alph
                EwallLenSet(index, kaiindex, XYHoukou.XHoukou, pos.Y, wlen * alph * alph, lenstr2, _
                power, jyury2, bvalstr2)
        End Select

    End Sub

    '************************************************
    'Function　：87.5%ルール
    '機能　　　：EwallHeiFactor'
    '返り値　　：低減係数
    '備考　　　:
    '************************************************
    Friend Function EwallHeiFactor(ByVal ld As Single, ByVal ho As Single) As Single
        ' Returns 1 unless SingleCompare ranks ho / ld above 3.5; in that case it returns 3.5
        ' divided by that ratio, passed through To45Adust. Example: ho 2.80 and ld 0.70 give 4.0,
        ' which becomes 0.875 before adjustment. An ld of 0 gives an infinite Single ratio rather
        ' than an exception.
        Dim hikasuu2 As Single
        Dim higou As Single

        hikasuu2 = 1.0
        higou = ho / ld
        If SingleCompare(higou, 3.5) = 1 Then
            hikasuu2 = 3.5 / higou
            hikasuu2 = To45Adust(hikasuu2, 2)
        End If

        Return hikasuu2
    End Function

    '************************************************
    'Function　：耐力壁線に長さをセット
    '機能　　　：EwallLenSet
    '返り値　　：なし
    '備考　　　:
    '************************************************
    Private Function EwallLenSet(ByVal index As Integer, ByVal kaiindex As Integer, _
            ByVal xy As XYHoukou, ByVal pos As Single, ByVal vlen As Single, _
            ByVal vlenstr As String, ByVal power As ForceDirection, ByVal bvlen As Single, _
            ByVal bvlenstr As String) As Integer
        ' Adds one contribution to slot (power, kaiindex, xy, index). len and lenstr are always
        ' updated; sujikailen and sujikailenstr only for a positive bvlen. Texts are joined with "
        ' + ", so walls of 2.275 and 4.550 on one line give len 6.825 and a two-term lenstr.
        Dim dm As Integer
        Dim kuiti As Integer
        Dim locks As String

        dm = m_ewalllen.Rank - 1
        kuiti = m_ewalllen.GetLength(dm)
        ' An index at or past the end, an index of -1, or an empty line dimension all append one
        ' slot. ReDim Preserve may change only the last dimension, which here is the line
        ' dimension, and the new slot appears for every floor, direction and power slice.
        If index >= kuiti Then
            index = -1
        End If

        If index = -1 OrElse kuiti = 0 OrElse index = kuiti Then
            ReDim Preserve m_ewalllen(1, m_kaisuu - 1, 1, kuiti)
            index = kuiti
        End If
        ' A pos of 0 counts as unset, so a newly appended slot takes the caller's position in both
        ' power slices. A slot whose stored coordinate is 0 is overwritten with the caller's pos.
        If m_ewalllen(0, kaiindex, xy, index).pos = 0 Then
            m_ewalllen(0, kaiindex, xy, index).pos = pos
            m_ewalllen(1, kaiindex, xy, index).pos = pos
        End If

        ' Only the given power slice accumulates, so the two slices share positions but can differ
        ' in len and text.
        m_ewalllen(power, kaiindex, xy, index).len += vlen
        locks = m_ewalllen(power, kaiindex, xy, index).lenstr
        If locks <> "" Then locks &= " + "
        locks &= vlenstr
        m_ewalllen(power, kaiindex, xy, index).lenstr = locks

        'sujikai
        If bvlen > 0 Then
            m_ewalllen(power, kaiindex, xy, index).sujikailen += bvlen
            locks = m_ewalllen(power, kaiindex, xy, index).sujikailenstr
            If locks <> "" Then locks &= " + "
            locks &= bvlenstr
            m_ewalllen(power, kaiindex, xy, index).sujikailenstr = locks
        End If
    End Function

    '************************************************
    'Function　：耐力壁の長さを計算する
    '機能　　　：KaiEwallLengthAns
    '返り値　　：1個の階, 1つの方向(X、又はY方向)二おける耐力壁の長さの詳細データ
    '備考　　　:
    '************************************************
    Private Function KaiEwallLengthAns(ByVal kaiindex As Integer, ByVal xy As XYHoukou, ByVal power As Integer, ByRef totallen As Single) As String
        ' Produces the listing for one floor, direction and power slice. Each line with text gets
        ' a row: the JikuName label padded to 8, then the formula with " = " and the total
        ' right-aligned in 7, laid out by TextFormatting at width 82. A 100-dash rule and the
        ' right-aligned sum follow, and the sum is also returned through totallen.
        Dim detdata As String = ""
        Dim locansdata As String
        Dim pos As Single
        Dim lens As String
        Dim len As Single
        Dim totallen2 As Single = 0
        Dim jiku As JikuXY
        Dim ytasu As Integer

        jiku = XYHoukou2JikuXY(xy)

        Dim dm As Integer
        Dim kuiti As Integer
        dm = m_ewalllen.Rank - 1
        kuiti = m_ewalllen.GetLength(dm)
        For wi1 As Integer = 0 To kuiti - 1
            locansdata = m_ewalllen(power, kaiindex, xy, wi1).lenstr
            If locansdata <> "" Then
                pos = m_ewalllen(power, kaiindex, xy, wi1).pos
                len = m_ewalllen(power, kaiindex, xy, wi1).len
                ' Only lines with non-empty lenstr are summed, so the total matches the printed
                ' rows.
                totallen2 += len

                lens = JikuName(jiku, pos)
                lens = LeftAdjust(lens, 8)
                locansdata = m_ewalllen(power, kaiindex, xy, wi1).lenstr
                locansdata &= " = " & RightAdjust(len.ToString("0.000"), 7)
                locansdata = TextFormatting(locansdata, " = ", 82, " + ", 8, True)

                detdata &= lens & locansdata & vbCrLf
            End If
        Next

        ytasu = 100
        locansdata = RepeatString("-", ytasu)
        detdata &= locansdata & vbCrLf
        locansdata = RightAdjust(totallen2.ToString("0.000"), ytasu)
        detdata &= locansdata & vbCrLf
        totallen = totallen2
        Return detdata
    End Function

    '************************************************
    'PROPARY　　　：EwallLenAns
    '機能　　　：壁量の計算結果のプロパティー
    '返り値　　：index
    '備考　　　:
    '************************************************
    Friend ReadOnly Property EwallLenAns(ByVal kaino As Integer, ByVal xy As XYHoukou, Optional ByVal powerhoukou As Integer = 0) As String
        Get
            ' Returns empty text for kaino above g_totalkaisuu or below m_kaimin; otherwise it
            ' reads m_ewalllenans at kaino - 1. A non-zero powerhoukou reads its own slice only
            ' when m_powercalc is set; otherwise it gets slice 0, so powerhoukou 1 then yields the
            ' same text as 0.
            Dim mesarr As String = ""

            If kaino > g_totalkaisuu Then
                Return mesarr
            End If
            If kaino < m_kaimin Then
                Return mesarr
            End If

            If powerhoukou = 0 Then
                mesarr = m_ewalllenans(powerhoukou, kaino - 1, xy)
            Else
                If m_powercalc Then
                    mesarr = m_ewalllenans(powerhoukou, kaino - 1, xy)
                Else
                    mesarr = m_ewalllenans(0, kaino - 1, xy)
                End If
            End If

            Return mesarr
        End Get
    End Property

    '************************************************
    'Function　　　：HensinrituAns
    '機能　　　：偏心率を求める
    '返り値　　：なし
    '備考　　　:
    '************************************************
    Friend Function HensinrituAns(ByVal kaino As Integer, ByVal powercase As Integer) As String
        ' Maps powercase 1 to 4 onto the four Non/Reverse pairs in case order; any other value
        ' leaves both at the enum's zero value. kaino is one-based and is converted before
        ' HensinRitu.
        Dim resna As String
        Dim power As ForceDirection
        Dim reverse As ForceDirection

        Select Case powercase
            Case 1
                power = ForceDirection.Non
                reverse = ForceDirection.Non
            Case 2
                power = ForceDirection.Non
                reverse = ForceDirection.Reverse
            Case 3
                power = ForceDirection.Reverse
                reverse = ForceDirection.Non
            Case 4
                power = ForceDirection.Reverse
                reverse = ForceDirection.Reverse
        End Select

        resna = HensinRitu(kaino - 1, power, reverse)
        Return resna
    End Function

#End Region

    '************************************************
    'Function　：EwallCe
    '機能　　　：ねじれ補正係数
    '返り値　　：補正係数
    '備考　　　:
    '************************************************
    Private Function EwallCe(ByVal kaiindex As Integer, ByVal power As Integer, ByVal xy As XYHoukou, ByVal tooriindex As Integer, Optional ByVal up As Boolean = True) As Single
        ' Chooses the factor for one line by g_nejireindex. It starts at 1, so unlisted modes and
        ' mode 7 give 1. The result is rounded to two decimals and, with up set, never falls below
        ' 1.
        Dim ce As Single = 1
        Dim ratio As Single
        Dim hi As Single

        Select Case g_appdata.g_nejireindex
            Case 0
                ce = m_ewalllen(power, kaiindex, xy, tooriindex).nejire
            ' Modes 1 and 3 use the stored nejire only when m_hensinritu is strictly above 0.15,
            ' so exactly 0.15 gives 1.
            Case 1, 3
                ratio = m_hensinritu(kaiindex, xy, power)
                If ratio > 0.15 Then
                    ce = m_ewalllen(power, kaiindex, xy, tooriindex).nejire
                Else
                    ce = 1
                End If
            Case 2
                ratio = m_hensinritu(kaiindex, xy, power)
                ' Example for modes 2 and 4: a ratio of 0.30 gives 0.5 + 1.0 = 1.5. A ratio of
                ' 0.09 gives 0.80, which becomes 1 when up is True.
                ce = 0.5F + 10 * ratio / 3
            Case 4
                ratio = m_hensinritu(kaiindex, xy, power)
                ce = 0.5F + 10 * ratio / 3
            Case 5
                ' Mode 5 gives 1 when JyuusokuRatio exceeds 1 and otherwise 2 - KaberituHi, e.g.
                ' 0.80 gives 1.20. Mode 6 always uses 2 - KaberituHi.
                Dim jyuusoku As Single = g_appdata.g_clsrei46.JyuusokuRatio(kaiindex, xy)
                If jyuusoku > 1 Then
                    ce = 1
                Else
                    hi = g_appdata.g_clsrei46.KaberituHi(kaiindex, xy)
                    ce = 2 - hi
                End If
            Case 6
                hi = g_appdata.g_clsrei46.KaberituHi(kaiindex, xy)
                ce = 2 - hi
            Case 7
                ce = 1
        End Select

        ' Math.Round on the Single goes through Double with midpoint-to-even, so 1.125 becomes
        ' 1.12.
        ce = Math.Round(ce, 2)
        If up AndAlso ce < 1 Then ce = 1
        Return ce
    End Function

    Friend Sub SoukanHenkeiGouseiCalc()
        ' For each power slice and both directions, soukan receives SoukanHeniAngle for every
        ' floor position, and gousei receives each value divided by the integer mean of those
        ' values. Values under 150 are gathered into one FatalErrorSet report after all loops
        ' finish.
        Dim powercas As Integer
        Dim wi1 As Integer
        Dim dankai As XYHoukou
        Dim kaisuuto As Integer
        Dim soukanwrk As Integer
        Dim goneg As Single
        Dim mesatai As String = "{0}方向 {1}階 層間変形角 1/{2}"
        Dim resmsg As String = ""

        ' With m_powercalc set, slices 0 and 1 are computed; otherwise only slice 0. The floor
        ' dimension maps m_kaimin..m_kaisuu onto 0..m_kaisuu - m_kaimin.
        If m_powercalc Then
            powercas = 0
        Else
            powercas = 1
        End If
        ReDim soukan(1 - powercas, 1, m_kaisuu - m_kaimin)
        ReDim gousei(1 - powercas, 1, m_kaisuu - m_kaimin)

        For wi1 = 0 To 1 - powercas 'powerの場合が有る。
            dankai = XYHoukou.XHoukou
            Do
                kaisuuto = 0
                For wi3 As Integer = 0 To m_kaisuu - m_kaimin
                    soukanwrk = SoukanHeniAngle(wi3, dankai, wi1)
                    kaisuuto += soukanwrk
                    soukan(wi1, dankai, wi3) = soukanwrk

                    ' Every value under 150 is reported, including the 0 that SoukanHeniAngle
                    ' returns when calculation is off or no positive ratio exists.
                    If soukanwrk < 150 Then
                        If dankai = XYHoukou.XHoukou Then
                            resmsg &= String.Format(mesatai, "X", wi3 + 1, soukanwrk) & vbCrLf
                        Else
                            resmsg &= String.Format(mesatai, "Y", wi3 + 1, soukanwrk) & vbCrLf
                        End If
                    End If
                Next

                ' The mean uses integer division: 200 and 301 over two floors give 250, so gousei
                ' becomes 0.8 and 1.204.
                kaisuuto = kaisuuto \ (m_kaisuu - m_kaimin + 1)
                For wi3 As Integer = 0 To m_kaisuu - m_kaimin
                    goneg = soukan(wi1, dankai, wi3) / kaisuuto
                    gousei(wi1, dankai, wi3) = goneg
                Next
                ' dankai starts at XHoukou and steps by 1 until it exceeds 1, visiting XHoukou and
                ' the following direction value.
                dankai += 1
            Loop Until dankai > 1
        Next

        If resmsg <> "" Then
            g_clserr.FatalErrorSet("層間変形角", resmsg)
        End If
    End Sub

    Private Function SoukanHeniAngle(ByVal kaiindex As Integer, ByVal xy As XYHoukou, ByVal power As Integer) As Integer
        ' Returns 0 when g_calcsoukan and g_calcgouseiritu sum to 0. Otherwise it takes the
        ' largest positive jisinratio over all line slots of the floor and returns CInt(150 /
        ' max); e.g. 0.75 gives 200. If no slot has a positive ratio, the result is also 0.
        If g_appdata.g_calcsoukan + g_appdata.g_calcgouseiritu = 0 Then
            Return 0
        End If

        Dim wf1 As Single
        Dim wf2 As Single = 0

        Dim dm As Integer
        Dim kuiti As Integer
        dm = m_ewalllen.Rank - 1
        kuiti = m_ewalllen.GetLength(dm)

        For wi1 As Integer = 0 To kuiti - 1
            wf1 = m_ewalllen(power, kaiindex, xy, wi1).jisinratio
            If wf1 > 0 AndAlso SingleCompare(wf1, wf2) = 1 Then
                wf2 = wf1
            End If
        Next

        If wf2 = 0 Then
            Return 0
        End If

        Dim soukanwrk As Integer
        soukanwrk = CInt(150 / wf2)
        Return soukanwrk
    End Function

#Region "筋違"

    Friend Sub SujikaiRatioCalc()
        ' KaisuuSet is called only while m_kaisuu is still 0, after which all ratios are rebuilt
        ' from m_ewalllen.
        If m_kaisuu = 0 Then KaisuuSet()
        SujikaiRatioSiki()
    End Sub
    Private Sub SujikaiRatioSiki()
        ' For every floor, computed power slice and direction, the sujikailen sum is divided by
        ' m_ewalllenvalue to give β. α is 1 + 0.7β up to 5/7 and 1.5 above it, and the two forms
        ' meet at 1.5 when β is exactly 5/7. Example: 0.350 over 1.000 gives β 0.35 and α 1.245.
        ReDim m_sujikairatio(1, m_kaisuu - 1, 1)
        ReDim m_sujikairatioans(1, m_kaisuu - 1, 1)
        ReDim m_sujikairatioalph(1, m_kaisuu - 1, 1)

        Dim jyuryless As Single
        Dim jyuritu As Single
        Dim ansda As String
        Dim ansda2 As String
        Dim dieindex As Integer
        Dim alphaans As Single
        Dim power As Integer

        If m_powercalc Then
            power = 0
        Else
            power = 1
        End If

        For kaiindex As Integer = 0 To m_kaisuu - 1
            For powerhoukou As Integer = 0 To 1 - power 'powerの場合が有る。
                For xy As XYHoukou = 0 To 1
                    ansda = SujikaiRatioSiki(kaiindex, xy, powerhoukou, jyuryless)

                    If jyuryless > 0 Then
                        ' m_ewalllenvalue must already hold the same floor, slice and direction
                        ' totals; these three arrays are reallocated here, but that one is not.
                        jyuritu = jyuryless / m_ewalllenvalue(powerhoukou, kaiindex, xy)
                        jyuritu = To45Adust(jyuritu, 2)
                        m_sujikairatio(powerhoukou, kaiindex, xy) = jyuritu
                        ansda2 = "筋かいが負担する水平力の比 β" & vbCrLf
                        ansda2 &= "β = " & jyuryless.ToString("0.000") & " / "
                        ansda2 &= m_ewalllenvalue(powerhoukou, kaiindex, xy).ToString("0.000") & " = "
                        ansda2 &= jyuritu.ToString("0.00")

                        dieindex = SingleCompare(jyuritu, 5 / 7)
                        If dieindex <= 0 Then
                            alphaans = 1 + 0.7F * jyuritu
                            ansda2 &= " <= 5/7　∴割増係数 α = 1+0.7β= " & alphaans.ToString("0.00")
                            m_sujikairatioalph(powerhoukou, kaiindex, xy) = alphaans
                        Else
                            ansda2 &= " > 5/7　∴割増係数 α = 1.5"
                            m_sujikairatioalph(powerhoukou, kaiindex, xy) = 1.5
                        End If
                        ansda &= ansda2 & vbCrLf
                    Else
                        ansda = "筋かいなし　∴割増係数 α = 1.0" & vbCrLf
                    End If
                    m_sujikairatioans(powerhoukou, kaiindex, xy) = ansda
                Next
            Next
        Next
    End Sub

    Private Function SujikaiRatioSiki(ByVal kaiindex As Integer, ByVal xy As XYHoukou, ByVal power As Integer, ByRef totallen As Single) As String
        ' Lists the lines with positive sujikailen in the same layout as KaiEwallLengthAns and
        ' returns their sum through totallen, which is 0 when no line qualifies.
        Dim jyury2 As Single
        Dim pos As Single
        Dim totallen2 As Single = 0
        Dim lens As String
        Dim detdata As String
        Dim jiku As JikuXY
        Dim ytasu As Integer
        jiku = XYHoukou2JikuXY(xy)

        Dim locansdata As String = ""

        Dim dm As Integer
        Dim kuiti As Integer
        dm = m_ewalllen.Rank - 1
        kuiti = m_ewalllen.GetLength(dm)
        For wi1 As Integer = 0 To kuiti - 1
            jyury2 = m_ewalllen(power, kaiindex, xy, wi1).sujikailen
            If jyury2 > 0 Then
                pos = m_ewalllen(power, kaiindex, xy, wi1).pos
                totallen2 += jyury2

                lens = JikuName(jiku, pos)
                lens = LeftAdjust(lens, 8)
                detdata = m_ewalllen(power, kaiindex, xy, wi1).sujikailenstr
                detdata &= " = " & RightAdjust(jyury2.ToString("0.000"), 7)
                detdata = TextFormatting(detdata, " = ", 82, " + ", 8, True)

                locansdata &= lens & detdata & vbCrLf
            End If
        Next

        ytasu = 100
        detdata = RepeatString("-", ytasu)
        locansdata &= detdata & vbCrLf
        detdata = RightAdjust(totallen2.ToString("0.000"), ytasu)
        locansdata &= detdata & vbCrLf
        totallen = totallen2
        Return locansdata
    End Function

    Friend ReadOnly Property SujikaiRatio(ByVal kaino As Integer, ByVal xy As XYHoukou, ByVal powerhoukou As Integer) As Single
        Get
            ' Same range checks and slice fallback as EwallLenAns, reading m_sujikairatioalph;
            ' floors outside the range give 0.
            Dim mesarr As Single = 0

            If kaino > g_totalkaisuu Then
                Return mesarr
            End If
            If kaino < m_kaimin Then
                Return mesarr
            End If

            If powerhoukou = 0 Then
                mesarr = m_sujikairatioalph(powerhoukou, kaino - 1, xy)
            Else
                If m_powercalc Then
                    mesarr = m_sujikairatioalph(powerhoukou, kaino - 1, xy)
                Else
                    mesarr = m_sujikairatioalph(0, kaino - 1, xy)
                End If
            End If

            Return mesarr
        End Get
    End Property

    Friend ReadOnly Property SujikaiRatioAns(ByVal kaino As Integer, ByVal xy As XYHoukou, ByVal powerhoukou As Integer) As String
        Get
            ' Same range checks and slice fallback, reading the text in m_sujikairatioans; floors
            ' outside the range give empty text.
            Dim mesarr As String = ""

            If kaino > g_totalkaisuu Then
                Return mesarr
            End If
            If kaino < m_kaimin Then
                Return mesarr
            End If

            If powerhoukou = 0 Then
                mesarr = m_sujikairatioans(powerhoukou, kaino - 1, xy)
            Else
                If m_powercalc Then
                    mesarr = m_sujikairatioans(powerhoukou, kaino - 1, xy)
                Else
                    mesarr = m_sujikairatioans(0, kaino - 1, xy)
                End If
            End If

            Return mesarr
        End Get
    End Property

    Friend Function SujikaiRatioKaiAns(ByVal kaino As Integer) As String
        ' Builds the text for one floor: a header with kaino, then one block per direction. When
        ' m_powercalc is set there are two blocks per direction, marked with arrows, and each
        ' block comes from SujikaiRatioAns.
        Dim sjar As String
        Dim mesar As String
        Dim wi1 As Integer
        Dim ykuiti As Integer

        sjar = kaino.ToString & " 階" & vbCrLf
        If m_powercalc Then
            ykuiti = 1
        Else
            ykuiti = 0
        End If

        For xy As XYHoukou = 0 To 1
            If xy = 0 Then
                sjar &= "X方向"
            Else
                sjar &= "Y方向"
            End If
            For wi1 = 0 To ykuiti
                If ykuiti = 1 Then
                    If xy = 0 Then
                        If wi1 = 0 Then
                            sjar &= " →"
                        Else
                            sjar &= " ←"
                        End If
                    Else
                        If wi1 = 0 Then
                            sjar &= " ↑"
                        Else
                            sjar &= " ↓"
                        End If
                    End If
                End If
                sjar &= vbCrLf
                mesar = SujikaiRatioAns(kaino, xy, wi1)
                sjar &= mesar & vbCrLf
            Next
        Next
        Return sjar
    End Function

    Friend Function EwallLineValueList(ByVal kaino As Integer, ByVal xy As XYHoukou, ByVal power As Integer) As Single()
        ' Returns the len of each line slot of floor kaino - 1 in slot order, skipping zeros, so
        ' array positions need not match slot numbers.
        Dim wi1 As Integer = kaino - 1
        Dim len As Single
        Dim array As New ArrayList

        Dim dm As Integer
        Dim kuiti As Integer
        dm = m_ewalllen.Rank - 1
        kuiti = m_ewalllen.GetLength(dm)

        For pos As Integer = 0 To kuiti - 1
            len = m_ewalllen(power, wi1, xy, pos).len
            If len > 0 Then
                array.Add(len)
            End If
        Next

        Return ArrayList2SingleArray(array)
    End Function

    Friend Function EwallLinePosList(ByVal xy As XYHoukou) As Single()
        ' Merges the per-floor positions for kaino from m_kaimin to m_kaisuu, dropping exact
        ' duplicates, and sorts them ascending.
        Dim arr As New ArrayList
        Dim posarr() As Single

        For kaino As Integer = m_kaimin To m_kaisuu
            posarr = EwallLinePosList(xy, kaino)
            For ind As Integer = 0 To posarr.Length - 1
                If arr.Contains(posarr(ind)) = False Then
                    arr.Add(posarr(ind))
                End If
            Next
        Next
        arr.Sort()
        Return ArrayList2SingleArray(arr)
    End Function

    Friend Function EwallLinePosList(ByVal xy As XYHoukou, ByVal kaino As Integer) As Single()
        ' Uses kaino - m_kaimin as the floor index and collects the positions of slots with
        ' positive len in power slice 0. Below m_kaisuu it also adds the slots of the next index
        ' and the vertex coordinates of KaiOutline2Poly(kaino), taking X for YHoukou and Y for
        ' XHoukou. The result is sorted ascending.
        Dim pos As Single
        Dim jyury As Single
        Dim arr As New ArrayList
        Dim kaiindex As Integer

        kaiindex = kaino - m_kaimin

        Dim dm As Integer
        Dim kuiti As Integer
        dm = m_ewalllen.Rank - 1
        kuiti = m_ewalllen.GetLength(dm)
        For wi2 As Integer = 0 To kuiti - 1
            jyury = m_ewalllen(0, kaiindex, xy, wi2).len
            If jyury > 0 Then
                pos = m_ewalllen(0, kaiindex, xy, wi2).pos
                If arr.Contains(pos) = False Then
                    arr.Add(pos)
                End If
            End If
        Next

        If kaino < m_kaisuu Then
            kaiindex += 1
            For wi2 As Integer = 0 To kuiti - 1
                jyury = m_ewalllen(0, kaiindex, xy, wi2).len
                If jyury > 0 Then
                    pos = m_ewalllen(0, kaiindex, xy, wi2).pos
                    If arr.Contains(pos) = False Then
                        arr.Add(pos)
                    End If
                End If
            Next

            Dim polypos() As PointF

            ' MakeOutlineArray runs only when m_kaioutline is empty, before KaiOutline2Poly reads
            ' it.
            If m_kaioutline.Length = 0 Then
                MakeOutlineArray()
            End If

            polypos = KaiOutline2Poly(kaino)

            For ind As Integer = 0 To polypos.Length - 1
                Select Case xy
                    Case XYHoukou.YHoukou
                        pos = polypos(ind).X
                        If arr.Contains(pos) = False Then
                            arr.Add(pos)
                        End If
                    Case XYHoukou.XHoukou
                        pos = polypos(ind).Y
                        If arr.Contains(pos) = False Then
                            arr.Add(pos)
                        End If
                End Select
            Next
        End If

        arr.Sort()

        Return ArrayList2SingleArray(arr)
    End Function

    Friend Function HorizonEwallLinePosList(ByVal xy As XYHoukou, ByVal kaino As Integer) As ArrayList
        ' Collects the same slot positions as the two-argument EwallLinePosList but adds no
        ' outline vertices and does not sort. Order therefore follows this floor's slots, then the
        ' next floor's.
        Dim pos As Single
        Dim jyury As Single
        Dim arr As New ArrayList
        Dim kaiindex As Integer

        kaiindex = kaino - m_kaimin
        Dim dm As Integer
        Dim kuiti As Integer
        dm = m_ewalllen.Rank - 1
        kuiti = m_ewalllen.GetLength(dm)

        For wi2 As Integer = 0 To kuiti - 1
            jyury = m_ewalllen(0, kaiindex, xy, wi2).len
            If jyury > 0 Then
                pos = m_ewalllen(0, kaiindex, xy, wi2).pos
                If arr.Contains(pos) = False Then
                    arr.Add(pos)
                End If
            End If
        Next

        If kaino < m_kaisuu Then
            kaiindex += 1
            For wi2 As Integer = 0 To kuiti - 1
                jyury = m_ewalllen(0, kaiindex, xy, wi2).len
                If jyury > 0 Then
                    pos = m_ewalllen(0, kaiindex, xy, wi2).pos
                    If arr.Contains(pos) = False Then
                        arr.Add(pos)
                    End If
                End If
            Next
        End If

        Return arr
    End Function

    '************************************************
    'Function　：EwallLineEq
    '機能　　　：指定の耐力壁線ごとの地震力を求める
    '返り値　　：地震力の合計
    '備考　　　:
    '************************************************
    Friend Function EwallLineEq(ByVal xy As XYHoukou, ByVal kaino As Integer, ByVal posarr As ArrayList, ByRef qe() As Single) As Single
        ' For each position in posarr, finds the slot in power slice 0 of floor kaino - 1 and
        ' takes jisinp / 1000; a negative index contributes 0. qe gets exactly one entry per
        ' posarr item in the same order. The return value is their sum, e.g. 12500 and 8000 give
        ' 12.5 and 8.0 with a total of 20.5.
        Dim resqe As Single
        Dim index As Integer
        Dim pos As Single
        Dim jyury As Single
        Dim arr As New ArrayList
        Dim kaiindex As Integer

        kaiindex = kaino - 1

        resqe = 0
        For wi2 As Integer = 0 To posarr.Count - 1
            pos = CSng(posarr(wi2))
            index = EwalllineIndex(kaiindex, xy, pos)
            If index >= 0 Then
                jyury = m_ewalllen(0, kaiindex, xy, index).jisinp / 1000
                arr.Add(jyury)
                resqe += jyury
            Else
                arr.Add(0.0F)
            End If
        Next

        If posarr.Count = arr.Count Then
            qe = ArrayList2SingleArray(arr)
        Else
            qe = ArrayList2SingleArray(arr)
        End If

        Return resqe
    End Function

#End Region

    '************************************************
    'Function　：EwallLineWq
    '機能　　　：指定の耐力壁線ごとの風圧力を求める
    '返り値　　：風圧力の合計
    '備考　　　:
    '************************************************
    Friend Function EwallLineWq(ByVal xy As XYHoukou, ByVal kaino As Integer, ByVal posarr As ArrayList, ByRef qw() As Single) As Single
        ' Works like EwallLineEq but reads windp; qw has one entry per posarr item, and unmatched
        ' positions contribute 0.
        Dim resqw As Single = 0
        Dim index As Integer
        Dim wind As Single
        Dim arr As New ArrayList
        Dim kaiindex As Integer = kaino - 1

        For wi2 As Integer = 0 To posarr.Count - 1
            index = EwalllineIndex(kaiindex, xy, CSng(posarr(wi2)))
            If index >= 0 Then
                wind = m_ewalllen(0, kaiindex, xy, index).windp / 1000
                arr.Add(wind)
                resqw += wind
            Else
                arr.Add(0.0F)
            End If
        Next
        qw = ArrayList2SingleArray(arr)
        Return resqw
    End Function

    '************************************************
    'Function　：HensinRitu
    '機能　　　：偏心率の計算式(X方向は power、Y方向は reverse の加力方向の壁)
    '返り値　　：計算式
    '************************************************
    Private Function HensinRitu(ByVal kaiindex As Integer, ByVal power As ForceDirection, ByVal reverse As ForceDirection) As String
        ' JisinPCalc runs first whenever JisinCalcFlag is false. A non-zero result from
        ' HensinRituKai returns the fixed message instead of the formula text that HensinRituKai
        ' places in ans.
        Dim rex, rey As Single
        Dim ax() As Single = {}, ay() As Single = {}
        Dim ans As String = ""
        If Not g_appdata.g_clsjisin.JisinCalcFlag Then g_appdata.g_clsjisin.JisinPCalc()
        If HensinRituKai(kaiindex, power, reverse, rex, rey, ax, ay, ans) <> 0 Then
            Return "耐力壁のない方向があるため偏心率は計算できません" & vbCrLf
        End If
        Return ans
    End Function

End Class
