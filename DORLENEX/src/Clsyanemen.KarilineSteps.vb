' Turns pending kariline entries into finished m_yaneline segments, one group per call. StepRun
' asks SameMinposList for entries whose minpos coincide. MakeYaneLine and NextPare use the group's
' leftno/rightno numbers to decide whether a new kariline must be built from two outline edges
' (MakeKariline, CrossKariline). The grouped entries are then cut at their minpos and moved from
' m_kariline to m_yaneline. GroupDataSet must run first, since it loads the outline loops, the
' last-vertex indices in m_outpointn and the slopes via SlopeInit that the other methods read. A
' point whose X is not above zero counts as unset, so an empty PointF marks a missing minpos or a
' line that was not built.
Option Compare Text
Option Strict Off
Option Explicit On

Imports zenteNix
Imports System.Windows
Imports System.Math

Partial Public Class Clsyanemen : Implements IDisposable

    ''' <summary>
    ''' Runs one merge step over m_kariline. It returns 0 at once on an empty list. Otherwise it
    ''' returns the kariline count after this step's removals and additions, read before
    ''' KarilineMinposCalc recomputes the minpos values.
    ''' </summary>
    Friend Function StepRun() As Integer
        Dim kmax As Integer
        kmax = m_kariline.Count
        If kmax = 0 Then Return 0
        ' Either empty or two or more indices into m_kariline whose minpos values lie within 0.001
        ' of each other.
        Dim samelist As ArrayList = SameMinposList()
        Dim pp1 As Yoseline
        Dim index As Integer
        Dim cnt As Integer = 0
        Dim n As Integer
        Dim k As Integer
        Dim h As Integer
        Dim hmax As Integer
        Dim linehoukou As Integer
        Dim tmpline() As Yoseline = {}
        Dim minpos As PointF

        '削除判定
        If samelist.Count > 0 Then
            ' A result of 1 means the group can be consumed, possibly after a new kariline or
            ' yaneline was added from an edge pair. A result of -1 means NextPare gave a count
            ' other than 0 or 2. minpos receives the first grouped entry's minpos.
            n = MakeYaneLine(samelist, minpos)
            If n = 1 Then
                hmax = samelist.Count - 1
                ' This first pass works by index and only rewrites entries in place, so the
                ' indices in samelist stay valid; removals wait for the second pass.
                For h = 0 To hmax
                    ' Option Strict Off lets the boxed ArrayList item convert implicitly to
                    ' Integer.
                    index = samelist.Item(h)
                    pp1 = m_kariline(index)
                    If pp1.toriger = True Then
                        ' A toriger entry that starts exactly at its minpos is collected only when
                        ' YaneLineP2 returns a non-negative result; otherwise its flag is cleared
                        ' and it stays pending.
                        If PointPointLength(pp1.p1, pp1.minpos) = 0 Then
                            k = YaneLineP2(pp1)
                            If k >= 0 Then
                                ReDim Preserve tmpline(cnt)
                                tmpline(cnt) = pp1
                                cnt = cnt + 1
                            Else
                                pp1.toriger = False
                                m_kariline(index) = pp1
                            End If
                        ElseIf PointPointLength(pp1.p2, pp1.minpos) = 0 Then        'P2とのmincheck
                            ' When p2 sits on minpos, the entry is reversed (both endpoints and
                            ' the leftno/rightno pair) so that p1 is at minpos, and it is not
                            ' collected in this step.
                            pp1.toriger = False
                            Swap(pp1.p1, pp1.p2)
                            Swap(pp1.leftno, pp1.rightno)
                            m_kariline(index) = pp1
                        Else
                            ' A toriger entry that touches minpos at neither end just loses the
                            ' flag and stays in m_kariline.
                            pp1.toriger = False
                            m_kariline(index) = pp1
                        End If
                    Else
                        ' Entries without the toriger flag are always collected.
                        ReDim Preserve tmpline(cnt)
                        tmpline(cnt) = pp1
                        cnt = cnt + 1
                    End If
                Next
                ' Second pass: each collected entry with a set minpos is removed from m_kariline
                ' by value, cut at minpos and added to m_yaneline. Collected entries whose
                ' minpos.X is 0 or less stay in m_kariline unchanged.
                hmax = cnt - 1
                For h = 0 To hmax
                    minpos = tmpline(h).minpos
                    If minpos.X > 0 Then
                        Call m_kariline.Remove(tmpline(h))
                        linehoukou = Houkou(tmpline(h).p1, tmpline(h).p2)
                        k = Houkou(tmpline(h).p1, minpos)
                        ' When minpos lies in the line's own Houkou code from p1, the part beyond
                        ' minpos is dropped by moving p2; otherwise p1 moves. Example: p1 (0,0),
                        ' p2 (10,0) and minpos (4,0) give equal codes, so the segment kept is
                        ' (0,0)-(4,0).
                        If linehoukou = k Then
                            tmpline(h).p2 = minpos
                        Else
                            tmpline(h).p1 = minpos
                        End If
                        m_yaneline.Add(tmpline(h))
                    End If
                Next
            Else
                ' On -1 the group's minpos values are reset to an empty PointF. The X > 0 checks
                ' then leave these entries out of grouping until their minpos is computed again.
                hmax = samelist.Count - 1
                For h = 0 To hmax
                    index = samelist.Item(h)
                    pp1 = m_kariline(index)
                    pp1.minpos = New PointF
                    m_kariline(index) = pp1
                Next
                Return m_kariline.Count
            End If
        End If

        kmax = m_kariline.Count
        If kmax = 0 Then
        Else
            ' Minpos values are recomputed only while entries remain.
            KarilineMinposCalc()
        End If

        Return kmax
    End Function

    ''' <summary>
    ''' Returns 1 when NextPare finds no unmatched edge numbers, or finds exactly two; MakeKariline
    ''' is then tried only if some kariline lies outside the group. Any other count from NextPare
    ''' gives -1.
    ''' </summary>
    Private Function MakeYaneLine(ByVal samelist As ArrayList, ByRef minpos As PointF) As Integer
        Dim index As Integer
        Dim kline As Yoseline
        index = samelist.Item(0)
        kline = m_kariline(index)
        minpos = kline.minpos

        Dim samepare As ArrayList
        samepare = NextPare(samelist)

        If samepare.Count = 0 Then
            Return 1
        End If

        Dim res As Integer
        If samepare.Count = 2 Then      '仮線を作る場合(min1の妻側の全仮線を最初の仮線とする)
            If samelist.Count < m_kariline.Count Then
                res = MakeKariline(minpos, samelist, samepare)
            Else
                res = 1
            End If
        Else
            res = -1
        End If
        Return res
    End Function

    ''' <summary>
    ''' Builds one kariline from the two edges named in pare, each running from its vertex to the
    ''' vertex given by NextPointIndex, and files it in m_yaneline or m_kariline. It always returns
    ''' 1, so the outcome shows only as an added line or none.
    ''' </summary>
    Private Function MakeKariline(ByVal minpos As PointF, ByVal indexlist As ArrayList, ByVal pare As ArrayList) As Integer
        Dim p11, p12 As PointF
        Dim p21, p22 As PointF
        Dim kariline As Yoseline
        Dim n1, n2 As Integer
        Dim res As TaoLINEPOINT
        Dim crosspos As PointF

        n1 = pare(0)
        p11 = NokiIndexPos(n1)
        n2 = NextPointIndex(n1)
        p12 = NokiIndexPos(n2)

        n1 = pare(1)
        p21 = NokiIndexPos(n1)
        n2 = NextPointIndex(n1)
        p22 = NokiIndexPos(n2)

        kariline = New Yoseline()
        '交点計算
        res = LineCrossPoint(p11, p12, p21, p22, crosspos, 4)
        ' A result of -3 is handled with ParallelKariline, unless LineAndPoint puts p21 on the
        ' start or end side of the first edge; in that case no line is made.
        If res = -3 Then
            res = LineAndPoint(p11, p12, p21)
            If res = TaoLINEPOINT.側線の始点側 OrElse res = TaoLINEPOINT.側線の終点側 Then   '交点がない場合。
                kariline.p1 = New PointF
                Return 1
            End If
            kariline = ParallelKariline(p11, p12, p21, p22, pare(0), pare(1))
            OutLineExtent(kariline)
            kariline.p1 = minpos
        ElseIf res > 0 Then '交点あり
            n2 = Houkou(p21, p22)
            If n1 > m_outpointn(0) Then n2 = Houkou(p22, p21)
            ' A positive result joins the crossing point and minpos, oriented by the group's
            ' summed directions and extended by LineEndPosExtent. Then p1 is pinned at minpos and
            ' the edge pair is recorded as leftno/rightno.
            kariline = CrossKariline(crosspos, minpos, indexlist)
            LineEndPosExtent(kariline)
            kariline.p1 = minpos
            kariline.leftno = pare(0)
            kariline.rightno = pare(1)
        End If

        ' A zero or any other negative result from LineCrossPoint leaves the new Yoseline with an
        ' empty p1, so nothing is added.
        If kariline.p1.X > 0 Then
            Dim index As Integer = -1
            ' If KariLineLap returns a non-negative value, the line goes to m_yaneline when
            ' YaneLineP2 also succeeds, else to m_kariline if it has length. A result of -100
            ' discards it. Any other negative result adds it to m_kariline.
            Dim pno As Integer = KariLineLap(kariline, index)   '軒線に同じ線があるか
            If pno >= 0 Then
                pno = YaneLineP2(kariline)
                If pno >= 0 Then
                    m_yaneline.Add(kariline)
                Else
                    If PointPointLength(kariline.p1, kariline.p2) > 0 Then
                        m_kariline.Add(kariline)
                    End If
                End If
            ElseIf pno <> -100 Then
                m_kariline.Add(kariline)
            End If

        End If

        Return 1
    End Function

    '副線の凹点または前の仮線の針過ぎで必要なしと判定。
    Private Function NokiLapKariLine(ByVal kline As Yoseline, ByVal minpos As PointF) As Boolean
        ' Returns True only when inner loops exist and the first edge after the outer loop has a
        ' slope of zero or less. Some edge from that index on must also hold minpos, with a
        ' LineAndPoint result between 側線の交点 and 側線の起点終, and overlap kline.
        Dim lastkperi As Integer
        Dim p11, p12 As PointF
        Dim res As TaoLINEPOINT
        If m_nakanuke = 0 Then Return False
        ' m_outpointn(0) is the outer loop's last vertex index, so lastkperi is the first edge
        ' number past the outer loop.
        lastkperi = m_outpointn(0) + 1
        If m_koubai(lastkperi) > 0 Then Return False
        For n As Integer = lastkperi To m_koubai.Length - 1
            Call NokiPos(n, p11, p12)
            res = LineAndPoint(p11, p12, minpos)
            If res >= TaoLINEPOINT.側線の交点 AndAlso res <= TaoLINEPOINT.側線の起点終 Then
                If LineOverLapTrue(p11, p12, kline.p1, kline.p2) Then Return True
            End If
        Next
        Return False
    End Function

    '仮線と前の仮線の交差点と前の仮線の最深点を結ぶ仮線
    Private Function CrossKariline(ByVal crosspos As PointF, ByVal minpos As PointF, ByVal indexlist As ArrayList) As Yoseline
        ' Sums the vectors of the grouped karilines, taken p2 to p1 when p1 is exactly at minpos
        ' and p1 to p2 otherwise. It then builds crosspos to minpos and reverses it when
        ' AddLineHoukouCheck reports the two directions as opposed.
        Dim vx As Integer = 0
        Dim vy As Integer = 0
        Dim index As Integer
        Dim kline As Yoseline
        Dim x As Integer
        Dim y As Integer
        For n As Integer = 0 To indexlist.Count - 1
            index = indexlist.Item(n)
            kline = m_kariline(index)
            If PointPointLength(minpos, kline.p1) > 0 Then
                vx = vx + XVector(kline.p1, kline.p2)
                vy = vy + YVector(kline.p1, kline.p2)
            Else
                vx = vx + XVector(kline.p2, kline.p1)
                vy = vy + YVector(kline.p2, kline.p1)
            End If
        Next
        kline = New Yoseline()
        kline.p1 = crosspos
        kline.p2 = minpos
        x = XVector(crosspos, minpos)
        y = YVector(crosspos, minpos)
        Dim res As Boolean
        res = AddLineHoukouCheck(vx, vy, x, y)
        If res = True Then Call Swap(kline.p1, kline.p2)
        Return kline
    End Function

    '左図時計方向、右図反時計方向に延長線が接している
    Private Function AddLineHoukouCheck(ByVal vx As Integer, ByVal vy As Integer, ByVal kx As Integer, ByVal ky As Integer) As Boolean
        ' Select Case True takes the first branch whose condition holds, so the order of the cases
        ' matters. Equal vectors always give False. Examples: vx=0, vy=2, ky=-1 gives True; vx=3,
        ' vy=-2, ky=1 gives True.
        If vx = kx AndAlso vy = ky Then Return False
        Const tr As Boolean = True
        Select Case tr
            Case vx = 0
                Select Case tr
                    Case vy > 0
                        If ky < 0 Then Return True
                    Case vy < 0
                        If ky > 0 Then Return True
                End Select
            Case vx > 1, vx < -1
                Select Case tr
                    Case vy > 1
                        If ky < 0 Then Return True
                    Case vy < -1
                        If ky > 0 Then Return True
                    Case vy = 1
                        If ky = -1 Then
                        End If
                    Case vy = -1
                        If ky = 1 Then
                        End If
                    Case vy = 0
                        If kx = 1 Then
                        End If
                End Select
            Case vx = 1, vx = -1
                Select Case tr
                    Case vy > 1
                        If ky < 0 Then Return True
                    Case vy < -1
                        If ky > 0 Then Return True
                    Case Else
                        ' For vx of 1 or -1 with vy from -1 to 1, the vectors count as opposed
                        ' when all four parts cancel, or, with vy=0, when vx and kx cancel.
                        ' Example: vx=1, vy=0, kx=-1, ky=1 sums to 1 but meets the second test, so
                        ' it gives True.
                        If vx + vy + kx + ky = 0 Then
                            Return True
                        Else
                            If vy = 0 Then
                                If vx + kx = 0 Then Return True
                            End If
                        End If
                End Select

            Case Else
        End Select
        Return False
    End Function

    '右図の水色の線部分の接続では軒線へのセット順序が変わる
    Private Function YoselineHoukouSwap(ByVal righthoukou As Integer, ByVal ohoukou As Integer) As Boolean
        ' A lookup over two codes from 1 to 8 that returns True for the listed (righthoukou,
        ' ohoukou) pairs and False for every other pair, including codes outside 1 to 8. Example:
        ' (4, 6) gives True and (5, 6) gives False.
        YoselineHoukouSwap = False
        Select Case righthoukou
            Case 1
                Select Case ohoukou
                    Case 4, 5, 7
                        Return True
                    Case Else
                End Select
            Case 2
                Select Case ohoukou
                    Case 6, 7, 8
                        Return True
                    Case Else
                End Select
            Case 3
                Select Case ohoukou
                    Case 4, 5, 7
                        Return True
                    Case 6
                        Return True
                    Case Else
                End Select
            Case 4
                Select Case ohoukou
                    Case 1, 3, 8
                        Return True
                    Case 6, 7
                        Return True
                    Case Else
                End Select
            Case 5
                Select Case ohoukou
                    Case 1, 8
                        Return True
                    Case Else
                End Select
            Case 6
                Select Case ohoukou
                    Case 2, 3, 4
                        Return True
                    Case Else
                End Select
            Case 7
                Select Case ohoukou
                    Case 1, 3, 8
                        Return True
                    Case 2
                        Return True
                    Case Else
                End Select
            Case 8
                Select Case ohoukou
                    Case 4, 5, 7
                        Return True
                    Case 2, 3
                        Return True
                    Case Else
                End Select
        End Select
    End Function

    '左pare、右pareからペアリングはみ出しをカットする。
    Private Function NextPare(ByVal samelist As ArrayList) As ArrayList
        ' Works out which outline edges the group still leaves unmatched and returns them as a
        ' pair, an empty list, or the odd-count numbers.
        Dim kline As Yoseline
        Dim index As Integer
        Dim parallel As New ArrayList
        Dim lista As New ArrayList
        Dim listb As New ArrayList
        Dim tmp As ArrayList
        Dim sameno() As Integer = ArrayList2IntegerArray(samelist)
        Dim imax As Integer = sameno.Length - 1
        For n As Integer = 0 To imax
            index = sameno(n)
            kline = m_kariline(index)
            ' parallel toggles each number, added on an odd occurrence and removed on an even one,
            ' so it ends with the leftno/rightno values that appear an odd number of times.
            If parallel.Contains(kline.leftno) = False Then parallel.Add(kline.leftno) Else parallel.Remove(kline.leftno)
            If parallel.Contains(kline.rightno) = False Then parallel.Add(kline.rightno) Else parallel.Remove(kline.rightno)
            If lista.Contains(kline.leftno) = False Then lista.Add(kline.leftno)
            If listb.Contains(kline.rightno) = False Then listb.Add(kline.rightno)
        Next
        ' If every number paired off, an empty list is returned. When exactly one toriger entry
        ' exists in total, the group's toriger flags are cleared first.
        If parallel.Count = 0 Then
            Dim totirgercnt As Integer = TorigerCount()
            If totirgercnt = 1 Then
                '凹点の針過ぎのTorigerを元に戻す。
                For n As Integer = 0 To sameno.Length - 1
                    index = sameno(n)
                    kline = m_kariline(index)
                    If kline.toriger = True Then
                        kline.toriger = False
                        m_kariline(index) = kline
                    End If
                Next
            End If
            Return parallel
        End If
        Dim cnt As Integer
        ' Numbers found on both sides cancel; the loop runs backward because lista shrinks.
        ' Example: entries (3,5) and (5,7) leave lista {3} and listb {7}, so {3, 7} is returned.
        For n As Integer = lista.Count - 1 To 0 Step -1
            cnt = lista.Item(n)      '側線順 
            If listb.Contains(cnt) = True Then
                listb.Remove(cnt)
                lista.Remove(cnt)
            End If
        Next
        ' With several numbers left on either side, AddKarilinePare removes matched left/right
        ' pairs from both lists in place.
        If lista.Count > 1 OrElse listb.Count > 1 Then      'lista,listbは削除されている
            AddKarilinePare(lista, listb)
        End If
        If lista.Count = 1 AndAlso listb.Count = 1 Then
            tmp = New ArrayList From {
                lista.Item(0),
                listb.Item(0)
            }
            Return tmp
        End If
        ' Otherwise the odd-count numbers are returned in the order they were first added, and
        ' their count decides MakeYaneLine's result.
        Return parallel
    End Function

    '2組の凹点での仮線のダブり部分の仮線は最初の方で延長されるのでそこまでの仮線は作成されている
    Private Function ExtentPareRemove(ByVal arr As ArrayList) As ArrayList
        ' Keeps each number of arr but drops from the numbers already kept the ones given by
        ' BackExtentPointIndex and NextPointIndex. A number kept later is not touched by an
        ' earlier one, so the result depends on the order of arr. Negative indices are ignored,
        ' and removing an absent value does nothing.
        Dim lst As New ArrayList
        Dim cnt, index As Integer
        For n As Integer = 0 To arr.Count - 1
            cnt = arr.Item(n)
            lst.Add(cnt)
            index = BackExtentPointIndex(cnt)
            If index >= 0 Then      '外周が凹の時などは無い
                lst.Remove(index)
            End If
            index = NextPointIndex(cnt)      '外周が凹の時などは無い
            If index >= 0 Then      '外周が凹の時などは無い
                lst.Remove(index)
            End If
        Next
        Return lst
    End Function

    'どこかの未使用引線のあるペアと数字的に関係があればカットする
    Private Sub AddKarilinePare(ByRef arleft As ArrayList, ByRef arright As ArrayList)
        ' Both lists change in place, and left numbers are taken from the end so removals keep
        ' lower positions valid. A left number goes with its right partner when the partner is
        ' NextExtentNoki's edge. It also goes when the edges give -3 from LineCrossPoint and
        ' LineAndPoint returns 1 to 9. At most one right number goes per left number.
        Dim n2 As Integer
        Dim p11, p12 As PointF
        Dim p21, p22 As PointF
        Dim crosspos As PointF
        Dim res As TaoLINEPOINT
        Dim n1 As Integer
        For n As Integer = arleft.Count - 1 To 0 Step -1
            n1 = arleft.Item(n)   '2--1
            n2 = NextExtentNoki(n1) '-2 '軒
            If arright.Contains(n2) = True Then
                arright.Remove(n2)
                arleft.Remove(n1)
            Else
                Call NokiPos(n1, p11, p12)  'p11,p12は軒線にない仮線
                For n3 As Integer = 0 To arright.Count - 1
                    n2 = arright.Item(n3)
                    Call NokiPos(n2, p21, p22)  '軒線に内分点がある場合pos1,pos2は軒になる
                    res = LineCrossPoint(p11, p12, p21, p22, crosspos, 4)
                    If res = -3 Then
                        res = LineAndPoint(p11, p12, p21)
                        If res > 0 AndAlso res < 10 Then
                            arright.Remove(n2)
                            arleft.Remove(n1)
                            Exit For
                        End If
                    End If
                Next
            End If

        Next
    End Sub

    '////以下で仮線の結合を行う。
    Private Function SameMinposList() As ArrayList
        ' Scanning from index 0, finds the first group of two or more entries whose set minpos
        ' values lie within 0.001, adds TorigerMin's entry for that point, and sorts the group. It
        ' is empty if no two minpos values meet. When MinLenMinPos finds a group whose lead is
        ' strictly closer to its minpos, that group is returned unsorted instead.
        Dim cline As Yoseline
        Dim samelist As New ArrayList
        Dim len As Single
        Dim minpos1 As PointF
        Dim index As Integer

        For n As Integer = 0 To m_kariline.Count - 1
            cline = m_kariline.Item(n)
            ' samelist restarts for every n, so a full scan without a match ends with it empty.
            samelist = New ArrayList
            If cline.minpos.X > 0 Then
                For k As Integer = 0 To m_kariline.Count - 1
                    If n <> k Then
                        Dim kline As Yoseline
                        kline = m_kariline.Item(k)
                        If kline.minpos.X > 0 Then
                            len = PointPointLength(cline.minpos, kline.minpos)
                            If len < 0.001 Then
                                minpos1 = cline.minpos
                                If samelist.Contains(n) = False Then samelist.Add(n)
                                If samelist.Contains(k) = False Then samelist.Add(k)
                            End If
                        End If
                    End If
                Next
            End If
            If samelist.Count > 1 Then
                index = TorigerMin(minpos1)
                If index >= 0 Then
                    If samelist.Contains(index) = False Then
                        samelist.Add(index)
                    End If
                End If
                Exit For
            End If
        Next
        samelist.Sort()

        If samelist.Count > 1 Then
            index = samelist.Item(0)
            cline = m_kariline.Item(index)
            ' The reference distance runs from p1 to minpos of the lowest index in the group.
            len = PointPointLength(cline.p1, cline.minpos)
            Dim slist As ArrayList = MinLenMinPos(samelist, len)
            If slist.Count > 1 Then
                Return slist
            End If
        End If

        Return samelist
    End Function

    ''' <summary>
    ''' Scans entries outside a that have a set minpos and a p1 that is an outline point. The first
    ''' one strictly closer to its minpos than minlen, by SingleCompare, seeds a group with every
    ''' entry sharing that minpos within 0.001 (these may include members of a) plus TorigerMin's
    ''' entry. Example: minlen 5 and entry 4 at distance 3 sharing minpos with entry 6 give {4, 6}.
    ''' </summary>
    Private Function MinLenMinPos(ByVal a As ArrayList, ByVal minlen As Single) As ArrayList
        Dim minpos As PointF
        Dim index As Integer
        Dim len As Single
        Dim samelist As New ArrayList
        Dim cline As Yoseline
        For n As Integer = 0 To m_kariline.Count - 1
            If a.Contains(n) = False Then
                cline = m_kariline.Item(n)
                If cline.minpos.X > 0 AndAlso NokiPointIndex(cline.p1) >= 0 Then
                    len = PointPointLength(cline.p1, cline.minpos)
                    If SingleCompare(len, minlen) = -1 Then
                        samelist.Add(n)
                        minpos = cline.minpos
                        For k As Integer = 0 To m_kariline.Count - 1
                            If n <> k Then
                                Dim kline As Yoseline = m_kariline.Item(k)
                                If kline.minpos.X > 0 Then
                                    len = PointPointLength(minpos, kline.minpos)
                                    If len < 0.001 Then
                                        samelist.Add(k)
                                    End If
                                End If
                            End If
                        Next
                        If samelist.Count > 1 Then
                            index = TorigerMin(minpos)
                            If index >= 0 Then
                                If samelist.Contains(index) = False Then
                                    samelist.Add(index)
                                End If
                            End If
                            Exit For
                        Else
                            ' A seed without partners is dropped and the scan continues.
                            samelist = New ArrayList
                        End If
                    End If
                End If
            End If
        Next
        Return samelist
    End Function

    '仮線の捕らえ点(外周の凹点)。
    Private Function TorigerMin(ByVal minpos As PointF) As Integer
        ' Returns -1 while m_toriger is 0. Otherwise it returns the first entry that meets three
        ' tests, or -1. Its leftno or rightno must exceed the outer loop's last vertex index, its
        ' toriger flag must be clear, and its p1 must sit exactly on minpos with no tolerance.
        If m_toriger = 0 Then
        Else
            Dim kline As Yoseline
            Dim index As Integer = m_outpointn(0)
            For n As Integer = 0 To m_kariline.Count - 1
                kline = m_kariline.Item(n)
                If kline.leftno > index OrElse kline.rightno > index Then
                    If kline.toriger = False Then
                        If PointPointLength(kline.p1, minpos) = 0 Then
                            Return n
                        End If
                    End If
                End If
            Next
        End If
        Return -1
    End Function

    '外周出力によるインスタンス処理
    Friend Function GroupDataSet(ByVal data As ArrayList, ByVal koubai As Single, ByVal level As Single, ByVal thick As Single) As Integer
        ' Loads one outline group and returns the slope count from SlopeInit. data is either a
        ' list of PointF for a single loop, or a list of loops where item 0 is the outer loop and
        ' the rest go to m_naka. The stepping methods read m_outpointn, m_outpoly and m_koubai set
        ' here.
        ModuleValueInit()
        m_kaiyaneoutline = data
        Dim ar As ArrayList
        Dim x As ArrayList
        Dim typ As String
        Dim obj As Object
        obj = data.Item(0)
        typ = TypeName(obj)
        ' Option Compare Text makes these type-name comparisons case-insensitive.
        Select Case typ
            Case "PointF"
                m_nakanuke = 0
                m_outline = data
            Case "ArrayList"
                m_nakanuke = (data.Count - 1)
                m_outline = data.Item(0)
        End Select

        ReDim m_outpointn(m_nakanuke)
        m_naka = New ArrayList
        If m_nakanuke > 0 Then
            Dim kmax As Integer = m_nakanuke - 1
            For k As Integer = 0 To kmax
                ar = data.Item(k + 1)
                m_naka.Add(ar)
                ' A loop closed by repeating its first point stores Count - 2, otherwise Count -
                ' 1. A closed 5-point square and an open 4-point one both give 3, the last
                ' distinct vertex index.
                If ar.Item(0).Equals(ar.Item(ar.Count - 1)) Then
                    m_outpointn(k + 1) = ar.Count - 2
                Else
                    m_outpointn(k + 1) = ar.Count - 1
                End If
            Next
        End If
        If m_outline.Item(0).Equals(m_outline.Item(m_outline.Count - 1)) Then
            m_outpointn(0) = m_outline.Count - 2
        Else
            m_outpointn(0) = m_outline.Count - 1
        End If
        m_outpoly = ArrayList2PointF(m_outline, 0)
        ' The bounding box covers the outer loop only.
        PolyMinMax(m_outpoly, m_outmin.X, m_outmin.Y, m_outmax.X, m_outmax.Y)
        m_level1 = level
        m_level2 = level
        m_thick = thick
        Call SlopeInit(koubai)
        GroupDataSet = m_koubai.Length
    End Function

    Friend Function GroupDataSet(ByVal data As ArrayList, ByVal koubai As Single) As Integer
        ' Same loading as the other overload, but m_level1, m_level2 and m_thick keep whatever
        ' ModuleValueInit or earlier calls left.
        ModuleValueInit()
        m_kaiyaneoutline = data
        Dim ar As ArrayList
        Dim x As ArrayList
        Dim typ As String
        Dim obj As Object
        obj = data.Item(0)
        typ = TypeName(obj)
        Select Case typ
            Case "PointF"
                m_nakanuke = 0
                m_outline = data
            Case "ArrayList"
                m_nakanuke = (data.Count - 1)
                m_outline = data.Item(0)
        End Select

        ReDim m_outpointn(m_nakanuke)
        m_naka = New ArrayList
        If m_nakanuke > 0 Then
            Dim kmax As Integer = m_nakanuke - 1
            For k As Integer = 0 To kmax
                ar = data.Item(k + 1)
                m_naka.Add(ar)
                If ar.Item(0).Equals(ar.Item(ar.Count - 1)) Then
                    m_outpointn(k + 1) = ar.Count - 2
                Else
                    m_outpointn(k + 1) = ar.Count - 1
                End If
            Next
        End If
        If m_outline.Item(0).Equals(m_outline.Item(m_outline.Count - 1)) Then
            m_outpointn(0) = m_outline.Count - 2
        Else
            m_outpointn(0) = m_outline.Count - 1
        End If
        m_outpoly = ArrayList2PointF(m_outline, 0)
        PolyMinMax(m_outpoly, m_outmin.X, m_outmin.Y, m_outmax.X, m_outmax.Y)
        Call SlopeInit(koubai)
        GroupDataSet = m_koubai.Length
    End Function

    Private Sub CombTypeCutAdd(ByVal kline As Yoseline)
        ' Adds kline to m_yaneline, cut at the points OutLineCrossPos returns. Two points spanning
        ' the full length add the line unchanged. Otherwise points pair up as segments 0-1, 2-3
        ' and so on, a trailing odd point is ignored, and no points adds nothing.
        Dim p() As PointF = OutLineCrossPos(kline.p1, kline.p2)
        Dim len1 As Single
        Dim len2 As Single
        If p.Length = 2 Then
            len1 = PointPointLength(p(0), p(1))
            len2 = PointPointLength(kline.p1, kline.p2)
            If SingleCompare(len1, len2) = 0 Then
                Me.m_yaneline.Add(kline)
                Exit Sub
            End If
        End If
        For n As Integer = 0 To p.Length - 2 Step 2
            kline.p1 = p(n)
            kline.p2 = p(n + 1)
            Me.m_yaneline.Add(kline)
        Next
    End Sub

    '2地点のひさしのあたり計算をして交点をもとめる
    Private Function CrossKariline(ByVal noki1 As Integer, ByVal noki2 As Integer, _
                                   ByVal lp1 As PointF, ByVal lp2 As PointF, ByVal rp1 As PointF, ByVal rp2 As PointF, ByVal cp As PointF) As Yoseline
        ' Takes both edge slopes from m_koubai and passes them through KoubaiRatio, then offsets
        ' each edge with ParaLine. It returns a line from cp to the point LineCrossPoint writes
        ' for the two offset lines.
        Dim k1 As Single
        Dim k2 As Single
        Dim p1, p2 As PointF
        k1 = m_koubai(noki1)
        k2 = m_koubai(noki2)
        KoubaiRatio(k1, k2)
        Call ParaLine(lp1, lp2, k1, p1, p2)
        Dim p11, p12 As PointF
        Call ParaLine(rp1, rp2, k2, p11, p12)
        Dim crosspos As PointF
        Dim res As TaoLINEPOINT
        res = LineCrossPoint(p1, p2, p11, p12, crosspos, 4)

        CrossKariline.p1 = cp
        CrossKariline.p2 = crosspos
    End Function

    '両側の軒にたいしての交点が自地点より後ろにあるか。
    Private Function NokiCrossTrue(ByVal noki1 As Integer, ByVal noki2 As Integer, ByRef crosspos As PointF) As Integer
        ' Builds both edges with NokiIndexPoint, from each vertex to its NextPointIndex vertex. It
        ' returns 1 on a positive LineCrossPoint result and otherwise the Integer default 0;
        ' crosspos gets whatever LineCrossPoint writes.
        Dim n1, n2, n3 As Integer
        Dim p11, p12 As PointF
        Dim p21, p22 As PointF
        Dim res As TaoLINEPOINT
        n1 = noki1
        n2 = noki2
        p11 = NokiIndexPoint(n1)
        n3 = NextPointIndex(n1)
        p12 = NokiIndexPoint(n3)
        p21 = NokiIndexPoint(n2)
        n3 = NextPointIndex(n2)
        p22 = NokiIndexPoint(n3)
        res = LineCrossPoint(p11, p12, p21, p22, crosspos, 4)
        If res > 0 Then
            NokiCrossTrue = 1
        End If
    End Function

    '内分点を計算する
    Private Function DividingPoint(ByVal p1 As PointF, ByVal p2 As PointF, ByVal k1 As Single, ByVal k2 As Single) As PointF
        ' Divides p1-p2 internally in the ratio k1:k2 from p1. Example: (0,0), (10,0), k1=1 and
        ' k2=3 give X = 10 * 1 / 4 = 2.5. When k1 + k2 is 0, the Single division yields infinity
        ' or NaN instead of an exception.
        Dim k0 As Single
        k0 = k1 + k2
        DividingPoint.X = (p1.X * k2 + p2.X * k1) / k0
        DividingPoint.Y = (p1.Y * k2 + p2.Y * k1) / k0
    End Function

    Private Function DividingPoint(ByVal p1 As PointF, ByVal p2 As PointF, ByVal per As Single) As PointF
        ' per weights p1, so 1 returns p1 and 0 returns p2. Example: p1 (0,0), p2 (8,4) and per
        ' 0.25 give (6, 3).
        Dim per1 As Single
        per1 = 1 - per
        DividingPoint.X = p1.X * per + p2.X * per1
        DividingPoint.Y = p1.Y * per + p2.Y * per1
    End Function
End Class
