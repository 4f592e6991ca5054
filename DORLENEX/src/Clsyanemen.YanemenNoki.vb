Imports zenteNix
Partial Public Class Clsyanemen
    Implements IDisposable

    ''' <summary>
    ''' トリガーの座標を決める
    ''' </summary>
    ''' <param name="index">目的ライン</param>
    ''' <param name="pare">候補ラインコレクション</param>
    ''' <remarks></remarks>
    Private Sub TorigerPos1Min(ByVal index As Integer, pare As ArrayList)
        ' Finds, among the kari lines in pare, the one whose crossing with kari line index lies
        ' nearest to l1p2. kyori holds the shortest distance so far and mintri holds that
        ' crossing.
        Dim kyori As Single = 1000
        Dim mintri As PointF
        Dim myline As Yoseline = m_kariline(index)
        Dim l1p1 As PointF = myline.p1    '左線分座標１
        Dim l1p2 As PointF = myline.p2    '左線分座標２
        ' l1houkou is the direction code of the target line. Each candidate's code is paired with
        ' it through YoselineHoukouSwap to decide whether the candidate is kept.
        Dim l1houkou As Integer = dorlenex.Houkou(l1p1, l1p2)
        ' Outer outline edges are indices 0 to m_outpointn(0), as the edge loop in
        ' PareTorigerIndex shows. center is the first index after them.
        Dim center As Integer = m_outpointn(0) + 1
        Dim ret As taogrfx.TaoLINEPOINT
        '---> 20160115
        '中心線方向でフィルター（同じ方向の線は排除
        For i1 As Integer = 0 To pare.Count - 1
            Dim pindex As Integer = pare(i1)
            If pindex = index Then Continue For
            Dim pyoseline As Yoseline = m_kariline(pindex)

            Dim firsthokou As Boolean = YoselineHoukouSwap(l1houkou, dorlenex.Houkou(pyoseline.p1, pyoseline.p2))
            '---------
            If (pindex >= center AndAlso firsthokou) OrElse (pindex < center AndAlso Not firsthokou) Then
            Else
                ' A candidate from center onward is kept only when firsthokou is True, and one
                ' before center only when it is False. Every other pairing is skipped.
                Continue For
            End If
            '------------<20160115
            Dim l2p1 As PointF = pyoseline.p1    '左線分座標１
            Dim l2p2 As PointF = pyoseline.p2    '左線分座標２
            Dim cp As PointF
            ret = taogrfx.LineCrossPoint(l1p1, l1p2, l2p1, l2p2, cp, 4)
            ' Only LineCrossPoint codes from Crossing to Cross_Postures, both included, go on to
            ' the segment test.
            If ret < taogrfx.TaoLINEPOINT.Crossing Then Continue For
            If ret > taogrfx.TaoLINEPOINT.Cross_Postures Then Continue For
            ret = taogrfx.LineAndPoint(l2p1, l2p2, cp)
            Dim fkyori As Integer
            ' The crossing must also fall within the candidate segment, not just on its extension.
            If ret > taogrfx.TaoLINEPOINT.Crossing AndAlso ret <= taogrfx.TaoLINEPOINT.Cross_Postures Then
                fkyori = 1
            Else
                fkyori = 0
            End If
            If fkyori = 1 Then
                ' The distance is measured from l1p2, the target line's second point, to the
                ' crossing. A SingleCompare result of 1 replaces the kept crossing and distance.
                Dim tkyori As Single = taovalue.PointPointLength(l1p2, cp)
                Dim comp As Integer = taovalue.SingleCompare(kyori, tkyori)
                If comp = 1 Then
                    mintri = cp
                    kyori = tkyori
                End If
            End If
        Next
        ' 1000 is the not-found marker, so a crossing 1000 or more from l1p2 is never chosen.
        If kyori < 1000 Then
            ' minpos is set before the search below, so it is kept even when the crossing is not
            ' shared.
            myline.minpos = mintri
            Dim lst As New ArrayList
            ' Scans kari lines from center up to m_koubai.Length - 1, so m_kariline needs at least
            ' as many entries as there are eaves.
            For i1 As Integer = center To m_koubai.Length - 1
                Dim pyoseline As Yoseline = m_kariline(i1)
                ret = taogrfx.LineAndPoint(pyoseline.p1, pyoseline.p2, mintri)
                ' A line passes through mintri only when the LineAndPoint code is strictly between
                ' Crossing and Cross_Postures. This bound is stricter than the one used for the
                ' candidate test above.
                If ret > taogrfx.TaoLINEPOINT.Crossing _
                    AndAlso ret < taogrfx.TaoLINEPOINT.Cross_Postures Then lst.Add(i1)
            Next
            ' The crossing is shared and p1 moved only when exactly one line from center onward
            ' passes through it. Otherwise only minpos is set.
            If lst.Count = 1 Then
                For i1 As Integer = 0 To lst.Count - 1
                    Dim pindex As Integer = lst(i1)
                    Dim pyoseline As Yoseline = m_kariline(pindex)
                    ' The single line through the crossing gets the same minpos. The element is
                    ' then assigned back into m_kariline at pindex.
                    pyoseline.minpos = mintri
                    m_kariline(pindex) = pyoseline
                Next
                ' The target line now starts at the shared crossing.
                myline.p1 = mintri
            End If
        Else
            If myline.leftno = 1 AndAlso myline.rightno = 4 Then
                Dim jj As Integer
                jj = index
            End If
            ' When there is no crossing, any earlier minpos is cleared.
            myline.minpos = Nothing
        End If
        ' myline is assigned back on every path, so a new minpos, a cleared minpos or a moved p1
        ' all reach m_kariline.
        m_kariline(index) = myline
    End Sub
    ''' <summary>
    ''' 対勾配のフィルター
    ''' </summary>
    ''' <param name="index"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Friend Function OppoList(index As Integer) As ArrayList
        ' lst collects accepted opposite eaves. lst2 is cleared and refilled for each OppoNoki
        ' match, so at the end it holds only the last match.
        Dim lst As New ArrayList             '対候補lst
        Dim lst2 As New ArrayList             '対候補lst
        Dim l1p1 As PointF, l1p2 As PointF
        ' NokiPos gives the end points of eave index. KariLineIndex then finds the kari line that
        ' starts at each end, or failing that ends there, and returns -1 if there is none.
        NokiPos(index, l1p1, l1p2)
        Dim nside1 As Integer = KariLineIndex(l1p1)
        Dim lside1 As Yoseline
        Dim lnoki1 As PointF
        Dim lnoki2 As PointF
        If nside1 >= 0 Then lside1 = m_kariline(nside1)
        Dim nside2 As Integer = KariLineIndex(l1p2)
        Dim lside2 As Yoseline
        If nside2 >= 0 Then lside2 = m_kariline(nside2)
        Dim ret As taogrfx.TaoLINEPOINT
        Dim retl As taogrfx.TaoLINEPOINT
        Dim retn1 As taogrfx.TaoLINEPOINT
        Dim retn2 As taogrfx.TaoLINEPOINT
        Dim l2p1 As PointF
        Dim l2p2 As PointF
        Dim cp As PointF
        Dim cpl As PointF
        ' Every eave index is tried, including index itself. OppoNoki rejects index against itself
        ' only when its direction test fails.
        For i1 As Integer = 0 To m_koubai.Length - 1
            ' Only sloped eaves that OppoNoki accepts against eave index are candidates.
            If m_koubai(i1) > 0 Then
                If OppoNoki(index, i1) = True Then
                    lst2.Clear()
                    lst2.Add(i1)
                    NokiPos(i1, l2p1, l2p2)
                    ' A candidate that crosses either kari line at the ends of eave index is taken
                    ' at once.
                    ret = taogrfx.LineCrossPoint(l2p1, l2p2, lside1.p1, lside1.p2, cp, 4)
                    If ret < taogrfx.TaoLINEPOINT.Crossing OrElse ret > taogrfx.TaoLINEPOINT.Cross_Postures Then
                    Else
                        lst.Add(i1)
                        ' The jump skips the end-point test below, so a candidate is added to lst
                        ' once at most.
                        GoTo SKIP
                    End If
                    ret = taogrfx.LineCrossPoint(l2p1, l2p2, lside2.p1, lside2.p2, cp, 4)
                    If ret < taogrfx.TaoLINEPOINT.Crossing OrElse ret > taogrfx.TaoLINEPOINT.Cross_Postures Then
                    Else
                        lst.Add(i1)
                        GoTo SKIP
                    End If
                    ' Reached only when the candidate crosses neither kari line. Each end point of
                    ' the candidate is then placed relative to the line of eave index.
                    retl = taogrfx.LineAndPoint(l1p1, l1p2, l2p1)
                    ' Mod 10 keeps only the last decimal digit of the position code before the
                    ' range test.
                    retl = retl Mod 10
                    retn1 = taogrfx.LineAndPoint(l1p1, l1p2, l2p2)
                    retn1 = retn1 Mod 10
                    ' Otherwise both candidate end points must give codes strictly between
                    ' Crossing and Cross_Postures against eave index.
                    If retl > taogrfx.TaoLINEPOINT.Crossing _
                        AndAlso retl < taogrfx.TaoLINEPOINT.Cross_Postures Then
                        If retn1 > taogrfx.TaoLINEPOINT.Crossing _
                        AndAlso retn1 < taogrfx.TaoLINEPOINT.Cross_Postures Then lst.Add(i1)
                        ' Whether or not the second end point passes, a candidate whose first end
                        ' point is in range ends its iteration here.
                        Continue For
                    End If
                End If
SKIP:
            End If
        Next
        ' lst2 holds only the last candidate that passed OppoNoki. With no match, the result is
        ' that one eave or empty.
        If lst.Count = 0 Then lst = lst2
        Return lst
    End Function
    ''' <summary>
    ''' Returns True when eaves noki1 and noki2 have opposite direction codes, with eaves past
    ''' m_outpointn(0) reversed first, and when both ends of noki2 lie in the allowed code range
    ''' against the line of noki1.
    ''' </summary>
    Private Function OppoNoki(noki1 As Integer, noki2 As Integer) As Boolean
        Dim l1p1 As PointF, l1p2 As PointF   '左線分始点座標１　左線分終点座標２
        NokiPos(noki1, l1p1, l1p2)
        Dim l2p1 As PointF, l2p2 As PointF   'ライン２始点、終点座標
        NokiPos(noki2, l2p1, l2p2)
        ' Eaves after m_outpointn(0) are reversed before the direction test, matching the boundary
        ' used with center in TorigerPos1Min.
        Dim center As Integer = m_outpointn(0)
        Dim guaichk As Boolean = noki1 > center
        Dim l1houkou As Integer = dorlenex.Houkou(l1p1, l1p2)
        Dim guaichk2 As Boolean = noki2 > center
        Dim l2houkou As Integer = dorlenex.Houkou(l2p1, l2p2)
        If guaichk Then l1houkou = dorlenex.Houkou(l1p2, l1p1)
        If guaichk2 Then l2houkou = dorlenex.Houkou(l2p2, l2p1)
        ' OppsiteTrue needs both codes in 1 to 8 that differ by exactly 4. For example 2 and 6
        ' pass, while 1 and 8 fail.
        Dim oppotrue As Boolean = OppsiteTrue(l1houkou, l2houkou)
        If oppotrue Then
            Dim crossret As taogrfx.TaoLINEPOINT, crossret2 As taogrfx.TaoLINEPOINT
            ' Each end of the second eave is placed relative to the first eave's line. Both codes
            ' must pass the test for the pair to count as opposite.
            crossret = taogrfx.LineAndPoint(l1p1, l1p2, l2p1)
            crossret2 = taogrfx.LineAndPoint(l1p1, l1p2, l2p2)
            ' For an outer first eave, both ends of the second eave need codes above PointAndOn
            ' and up to Cross_Rengo_End. For an inner one, both need at least Cross_Rengo_End.
            If guaichk = False Then
                If crossret > taogrfx.TaoLINEPOINT.Cross_Rengo_End _
                    OrElse crossret <= taogrfx.TaoLINEPOINT.PointAndOn Then oppotrue = False
                If oppotrue = True Then
                    If crossret2 > taogrfx.TaoLINEPOINT.Cross_Rengo_End _
                        OrElse crossret2 <= taogrfx.TaoLINEPOINT.PointAndOn Then oppotrue = False
                End If
            Else
                If crossret < taogrfx.TaoLINEPOINT.Cross_Rengo_End OrElse _
                    crossret2 < taogrfx.TaoLINEPOINT.Cross_Rengo_End Then
                    oppotrue = False
                End If
            End If
        End If
        Return oppotrue
    End Function
    Private Function PareTorigerIndex(ByVal index As Integer) As ArrayList
        ' The kari line is found by the eave's start point. It must exist, because liney1 is used
        ' as an index without a check.
        Dim yanenokilinepos As PointF = NokiIndexPos(index)      '棟（滴下線）の座標
        Dim nextnoki As Integer = NextPointIndex(index)     '次の軒先のインデックス
        Dim nokilinenextpos As PointF = NokiIndexPos(nextnoki)   '次の軒先の座標
        Dim liney1 As Integer = KariLineIndex(yanenokilinepos)
        Dim yline As Yoseline = m_kariline(liney1)
        Dim paretoriger As New ArrayList
        Dim cpos As PointF
        Dim cret As taogrfx.TaoLINEPOINT
        ' Edge i1 reads point i1 + 1, so m_outpoly needs at least m_outpointn(0) + 2 points.
        ' Returns the outer edges crossed by the kari line at the eave point.
        For i1 As Integer = 0 To m_outpointn(0)
            cret = taogrfx.LineCrossPoint(m_outpoly(i1), m_outpoly(1 + i1), yline.p1, yline.p2, cpos, 4)
            ' Only codes strictly between Crossing and Cross_Postures add the edge. The edge index
            ' is stored, not the crossing point.
            If cret > taogrfx.TaoLINEPOINT.Crossing AndAlso cret < taogrfx.TaoLINEPOINT.Cross_Postures Then
                paretoriger.Add(i1)
            End If
        Next
        Return paretoriger
    End Function
    ''' <summary>
    ''' Builds every roof face from the sloped eaves. It then cuts or subtracts openings and fills
    ''' in levels, so the call order below matters.
    ''' </summary>
    Friend Sub MakeYanemen()
        Dim kstart As Integer = m_koubai.Length - 1
        ' Faces are rebuilt from empty on every call.
        ReDim m_yanemen(-1)
        Dim lst As New ArrayList
        Dim retn As Integer
        Dim retok As Integer = 0
        Dim retsum As Integer
        For i1 As Integer = 0 To kstart
            ' Zero-slope eaves produce no face.
            If m_koubai(i1) = 0 Then Continue For
            ' OneYanemen appends a face to m_yanemen and returns 1 when its walk closes. Otherwise
            ' it returns 0 and m_yanemen is unchanged.
            retn = OneYanemen(i1)
            If retn = 1 Then lst.Add(i1)
            ' retok counts every sloped eave tried, whether or not a face was made.
            retok += 1
        Next
        If m_yanetype = YaneType.切り妻 Then
        End If
        ' Faces must exist before openings cut them, and levels are computed on the final
        ' polygons.
        NakaNukeInOutLine()
        ' LevelCalc returns the number of faces after openings were applied.
        retsum = LevelCalc()
    End Sub
    Private Sub NakaNukeInOutLine()
        ' With no openings, faces are left as OneYanemen built them.
        If m_nakanuke = 0 Then Exit Sub
        Dim kutin As Integer = 0
        Dim noyaneline As Integer
        Dim lst As New ArrayList
        ' Collects every opening whose slope entry at kutin is 0.
        For i1 As Integer = 0 To m_nakanuke - 1
            ' kutin adds up eave counts, so after opening i1 it is the first eave index of ring i1
            ' + 1. For example, with m_outpointn(0) = 3 the outer eaves are 0 to 3, and the first
            ' opening starts at eave 4.
            kutin += m_outpointn(i1) + 1
            ' i1 is the opening number used with m_naka, which holds ring i1 + 1.
            If m_koubai(kutin) = 0 Then lst.Add(i1)
        Next
        ' The running index is reset so that the second pass reads the same eave indices.
        kutin = 0
        For i1 As Integer = 0 To m_nakanuke - 1
            kutin += m_outpointn(i1) + 1
            If m_koubai(kutin) = 0 Then
                ' NakanukeYanemenCut returns i1 when it cut a face and -1 otherwise.
                noyaneline = NakanukeYanemenCut(i1)
                ' A failed cut returns -1, and removing -1 changes nothing, so that opening stays
                ' in lst.
                lst.Remove(noyaneline)
            End If
        Next
        ' Remaining openings are subtracted only when there is more than one opening.
        If m_nakanuke > 1 AndAlso lst.Count > 0 Then NakanukeYaneExclude(lst)
    End Sub
    ''' <summary>
    ''' Applies the single-opening overload to each opening number in naka, in list order.
    ''' </summary>
    Private Sub NakanukeYaneExclude(naka As ArrayList)
        Dim nakaindex As Integer
        For i1 As Integer = 0 To naka.Count - 1
            nakaindex = naka(i1)
            Call NakanukeYaneExclude(nakaindex)
        Next
    End Sub
    ''' <summary>
    ''' Subtracts opening nakaindex from every face that overlaps it. Faces are rewritten in place,
    ''' and no face is added or removed.
    ''' </summary>
    Private Sub NakanukeYaneExclude(nakaindex As Integer)
        Dim plst As ArrayList = m_naka(nakaindex)
        Dim naka_ As PointF() = ArrayList2PointF(plst, 0)
        Dim poly As PointF()
        Dim ret As Integer
        Dim polylst As New ArrayList
        Dim polys As PointF()
        For i1 As Integer = 0 To m_yanemen.Length - 1
            poly = m_yanemen(i1).pos
            ret = taogrfx.PolyOverlap(poly, naka_)
            ' Only faces that PolyOverlap reports as -1 are subtracted here. Faces reported as 1
            ' are handled by cutting.
            If ret = -1 Then
                polylst = New ArrayList
                ' PolygonExclude_A fills polylst. When its result is not positive, the face keeps
                ' its old outline.
                ret = PolygonExclude_A(poly, naka_, polylst)
                If ret > 0 Then
                    polys = ArrayList2PointF(polylst, 0)
                    For i2 As Integer = 0 To polys.Length - 1
                        ' The result is rotated to start at the old face's first vertex, keeping
                        ' pos(0) to pos(1) as the first edge that cutting reads. The match must be
                        ' exact, or the result stays unrotated.
                        If PointPointLength(poly(0), polys(i2)) = 0 Then
                            taogrfx.PolyRotate(polys, i2)
                            Exit For
                        End If
                    Next
                    ' Only the outline changes. Slope, direction, eave number and type stay with
                    ' the face.
                    m_yanemen(i1).pos = polys
                End If
            End If
        Next
    End Sub
    ''' <summary>
    ''' Tries faces in index order and cuts the first one that PolyOverlap reports as 1 and that the
    ''' three-argument overload actually splits.
    ''' </summary>
    Private Function NakanukeYanemenCut(nakaindex As Integer) As Integer
        Dim plst As ArrayList = m_naka(nakaindex)
        Dim naka_ As PointF() = ArrayList2PointF(plst, 0)
        Dim poly As PointF()
        Dim ret As Integer
        Dim outyaneindex As Integer

        For i1 As Integer = 0 To m_yanemen.Length - 1
            poly = m_yanemen(i1).pos
            ret = taogrfx.PolyOverlap(poly, naka_)
            If ret = 1 Then
                ' A result of 0 or -1 from the split moves on to the next face.
                ret = NakanukeYanemenCut(i1, poly, naka_)
                ' Stops at the first face that is cut, so one opening splits at most one face.
                If ret > 0 Then Return nakaindex
            End If
        Next
        Return -1
    End Function
    ''' <summary>
    ''' Splits face yanemenindex where the opening crosses it. The face keeps the part holding
    ''' pos(0), and the cut-off part is appended as a new face.
    ''' </summary>
    Private Function NakanukeYanemenCut(yanemenindex As Integer, yanepoly As PointF(), nakapoly As PointF()) As Integer
        ' The cut is keyed to the face's first edge, pos(0) to pos(1). Both cutting and
        ' subtraction rotate results so that this edge stays first.
        Dim yanelinep1 As PointF = yanepoly(0)
        Dim yanelinep2 As PointF = yanepoly(1)
        Dim ret As taogrfx.TaoLINEPOINT
        Dim crosspos As PointF
        Dim crossend As PointF
        Dim crossp1 As PointF = Nothing
        Dim crossp2 As PointF = Nothing
        Dim findend1 As Integer = -1
        Dim findend2 As Integer = -1
        ' Only the first opening edge that the face's first edge (pos 0 to 1) crosses is used, and
        ' the crossing must lie on that opening edge. findend2 marks it and crossp2 holds the
        ' crossing.
        For i1 As Integer = 0 To nakapoly.Length - 2
            crosspos = nakapoly(i1 + 0)
            crossend = nakapoly(i1 + 1)
            ret = taogrfx.LineCrossPoint(yanelinep1, yanelinep2, crosspos, crossend, crossp1, 4)
            If ret > taogrfx.TaoLINEPOINT.Crossing AndAlso ret < taogrfx.TaoLINEPOINT.Cross_Postures Then
                ret = taogrfx.LineAndPoint(crosspos, crossend, crossp1)
                If ret = taogrfx.TaoLINEPOINT.PointAndOn Then
                    crossp2 = crossp1
                    findend2 = i1
                    Exit For
                End If
            End If
        Next
        If findend2 = -1 Then Return -1
        ' Starts at 1 to skip the first face edge. It stops at Length - 2, so the edge from the
        ' last point back to pos(0) is not tested either.
        For i1 As Integer = 1 To yanepoly.Length - 2
            yanelinep1 = yanepoly(i1 + 0)
            yanelinep2 = yanepoly(i1 + 1)
            ' crosspos and crossend still hold the opening edge where the first search stopped.
            ' This search therefore looks for a face edge that meets that same opening edge at its
            ' start point.
            ret = taogrfx.LineCrossPoint(yanelinep1, yanelinep2, crosspos, crossend, crossp1, 4)
            If ret > taogrfx.TaoLINEPOINT.Crossing AndAlso ret < taogrfx.TaoLINEPOINT.Cross_Postures Then
                ret = taogrfx.LineAndPoint(crosspos, crossend, crossp1)
                If ret = taogrfx.TaoLINEPOINT.PointAndOnLine_P1 Then
                    findend1 = i1
                    crossp1 = crossp1
                    Exit For
                End If
            End If
        Next
        If findend1 = -1 Then Return -1
        Dim kline() As taogrfx.TaoLine = {}
        Dim nline() As taogrfx.TaoLine = {}
        Dim listy As New ArrayList
        ' The face is cut from crossp1 to crossp2. kline and nline receive the segments on either
        ' side of the cut.
        Dim retsu As Integer = taogrfx.PolyLineCutLR(yanepoly, crossp1, crossp2, kline, nline, False)
        If retsu > 0 Then
            Dim polyk() As PointF
            ' ycs is the next free slot in kline. It grows with each appended segment.
            Dim ycs As Integer = kline.Length
            Dim ll As taogrfx.TaoLine
            ' The cut-off piece is its face segments plus the opening outline without the crossed
            ' edge. Two connectors join the cut points to that edge's endpoints.
            For i1 As Integer = 0 To nakapoly.Length - 2
                ' The crossed opening edge is left out, because the cut replaces it with the two
                ' connectors.
                If i1 = findend2 Then Continue For
                yanelinep1 = nakapoly(i1 + 0)
                yanelinep2 = nakapoly(i1 + 1)
                ll.pos1 = yanelinep1
                ll.pos2 = yanelinep2
                ReDim Preserve kline(ycs)
                kline(ycs) = ll
                ycs += 1
            Next
            ' The first connector runs from the start-edge crossing to the crossed edge's start
            ' point. The second runs from that edge's end point to crossp2.
            ll.pos1 = crossp1
            ll.pos2 = nakapoly(findend2)
            ReDim Preserve kline(ycs)
            kline(ycs) = ll
            ycs += 1
            ll.pos1 = nakapoly(findend2 + 1)
            ll.pos2 = crossp2
            ReDim Preserve kline(ycs)
            kline(ycs) = ll
            ' Lines2Poly joins the segments into a point list in listy, which is converted to an
            ' array next.
            taogrfx.Lines2Poly(kline, listy, True, True)
            polyk = ArrayList2PointF(listy, 0)

            ' cp first holds a vertex position for rotation. Further down it is reused for the new
            ' face index.
            Dim cp As Integer = -1
            For i1 As Integer = 0 To polyk.Length - 1
                If PointPointLength(crossp2, polyk(i1)) = 0 Then
                    cp = i1
                    Exit For
                End If
            Next
            ' Rotating puts crossp2 first. The match must be exact; if no vertex matches, the
            ' order is left as built.
            If cp >= 0 Then taogrfx.PolyRotate(polyk, cp)
            ' The remaining part is closed with a segment from crossp2 back to crossp1.
            Dim pcs As Integer = nline.Length
            ll.pos1 = crossp2
            ll.pos2 = crossp1
            ReDim Preserve nline(pcs)
            nline(pcs) = ll
            Dim polyn() As PointF
            taogrfx.Lines2Poly(nline, listy, True, True)
            polyn = ArrayList2PointF(listy, 0)
            cp = -1
            yanelinep1 = yanepoly(0)
            For i1 As Integer = 0 To polyn.Length - 1
                If PointPointLength(yanelinep1, polyn(i1)) = 0 Then
                    cp = i1
                    Exit For
                End If
            Next
            If cp >= 0 Then taogrfx.PolyRotate(polyn, cp)
            ' The original face keeps the part that holds its first vertex, so pos(0) to pos(1)
            ' stays its first edge. The other part is appended as a new face with the same slope,
            ' direction and eave number.
            Dim w_yanemen As Yanemen
            w_yanemen = m_yanemen(yanemenindex)
            w_yanemen.pos = polyn
            m_yanemen(yanemenindex) = w_yanemen
            ' The new face goes at the old array length, so its index is at least 1 whenever a
            ' face already existed.
            cp = m_yanemen.Length
            w_yanemen.pos = polyk
            ReDim Preserve m_yanemen(cp)
            m_yanemen(cp) = w_yanemen
            ' The new index is at least 1, so callers read any positive value as success. 0 or -1
            ' means nothing was cut.
            Return cp
        Else
            ' 0 means PolyLineCutLR produced no cut, and the face is left as it was.
            Return 0
        End If
    End Function
    ''' <summary>
    ''' Builds the face for eave nokino and appends it to m_yanemen. Returns 1 on success and 0 when
    ''' the walk does not close, exceeds 20 points or has zero area.
    ''' </summary>
    Private Function OneYanemenNew(ByVal nokino As Integer) As Integer
        Dim l1p1 As PointF, l1p2 As PointF
        NokiPos(nokino, l1p1, l1p2)
        ' Eaves past the outer outline are walked in reverse, as in OneYanemen.
        If nokino > m_outpointn(0) Then Swap(l1p1, l1p2)
        Dim nhoukou As Integer = dorlenex.Houkou(l1p1, l1p2)
        ' maxcs is the number of points in ret. ret starts with the two eave end points, so it
        ' begins at 2.
        Dim maxcs As Integer = 2
        Dim ret(1) As PointF
        ret(0) = l1p1
        ret(1) = l1p2
        Dim np As PointF
        Dim ns As Integer
        Dim corner As Integer = 0
        Dim okret As Boolean = False
        Dim sp As PointF = l1p1
        Dim ep As PointF = l1p2
        Dim spno As Integer = nokino
        Dim noChrefnoki As Integer = -1
        Dim noChrefyose As Yoseline
        Dim cp As PointF, cp1 As PointF
        Dim crossret As taogrfx.TaoLINEPOINT

        ' Same walk as OneYanemen, but dead ends are resolved through NextNonSearch.
        Do Until False
            ns = NextPosSearch(spno, sp, ep, np, -1)
            If ns > 0 Then
                ReDim Preserve ret(maxcs)
                ret(maxcs) = np
                maxcs += 1
                If maxcs > 20 Then
                    okret = False
                    Exit Do
                End If
                ' The face is closed only when a point matches ret(0) exactly, not within a
                ' tolerance.
                If PointPointLength(ret(0), np) = 0 Then
                    okret = True
                    Exit Do
                End If
                sp = ep
                ep = np
                corner = 0
            Else
                ' NextNonSearch gives 1 when ep is the start point of eave noChrefnoki, 2 when
                ' noChrefnoki is the eave reached by extending spno, and 0 otherwise.
                ns = NextNonSearch(ep, spno, noChrefnoki)
                Select Case ns
                    Case 1
                        ' cp1 is the far end of the eave that starts at ep.
                        NokiPos(noChrefnoki, cp, cp1)
                        crossret = taogrfx.LineAndPoint(l1p1, l1p2, cp1)
                        ' A point lying on the start eave line is appended. Otherwise the point
                        ' before that eave is appended.
                        If crossret >= taogrfx.TaoLINEPOINT.PointAndOnLine_P1 _
                            AndAlso crossret <= taogrfx.TaoLINEPOINT.PointAndOn Then
                            ReDim Preserve ret(maxcs)
                            ret(maxcs) = cp1
                            maxcs += 1
                            sp = ep
                            ep = cp1
                            corner = 0
                            '------------>20190505
                            If maxcs > 20 Then
                                okret = False
                                Exit Do
                            End If
                            '---------<20190505
                        Else
                            ns = BackPointIndex(noChrefnoki)
                            If ns >= 0 Then
                                cp1 = NokiIndexPoint(ns)
                                ReDim Preserve ret(maxcs)
                                ret(maxcs) = cp1
                                maxcs += 1
                                sp = ep
                                ep = cp1
                                corner = 0
                                '------------>20190505
                                If maxcs > 20 Then
                                    okret = False
                                    Exit Do
                                End If
                                '---------<20190505
                            Else
                                spno = ns
                                corner += 1
                            End If
                        End If
                    Case 2
                        ' An extent eave that is spno itself counts as a dead end. Any other
                        ' extent eave becomes the new current eave.
                        If noChrefnoki = spno Then      'ループ（次の線分と同じ
                            corner += 1
                        Else
                            spno = noChrefnoki
                        End If
                    Case 3
                        corner += 1
                    Case Else
                        ' With nothing found, the walk goes back to the start eave and counts a
                        ' dead end.
                        spno = nokino
                        corner += 1
                End Select
                ' corner is reset whenever a point is added, so the walk ends after three dead
                ' ends in a row.
                If corner > 2 Then Exit Do
            End If
        Loop
        If okret Then
            taogrfx.PolyMidPointDel(ret)
            If taogrfx.PolyArea(ret, True) = 0 Then Return 0
            Dim moto As Integer = m_yanemen.Length
            ReDim Preserve m_yanemen(moto)
            m_yanemen(moto).pos = ret
            ' news is the direction code of the start eave after any reversal. koubai is copied
            ' from that eave's slope.
            m_yanemen(moto).news = nhoukou
            m_yanemen(moto).koubai = m_koubai(nokino)
            m_yanemen(moto).nokino = nokino
            m_yanemen(moto).yanetype = m_yanetype
            Return 1
        Else
            Return 0
        End If

    End Function
    ''' <summary>
    ''' Returns 1 when a ridge line starts at p2 and 2 when one ends at p2, with its far end in the
    ''' PointAndOn to Cross_Rengo_End range against p1 to p2. Returns 0 otherwise. Matches must be
    ''' exact.
    ''' </summary>
    Private Function YaneLinePosSearch(p1 As PointF, p2 As PointF, ByRef yaneline As Yoseline) As Integer
        Dim yline As Yoseline
        Dim ret As taogrfx.TaoLINEPOINT
        ' Lines are tried in list order, and within each line the p1 match is tried before the p2
        ' match, so the first qualifying line decides the result.
        For i1 As Integer = 0 To m_yaneline.Count - 1
            yline = m_yaneline(i1)
            If PointPointLength(p2, yline.p1) = 0 Then
                ret = taogrfx.LineAndPoint(p1, p2, yline.p2)
                If ret > taogrfx.TaoLINEPOINT.PointAndOn _
                    AndAlso ret < taogrfx.TaoLINEPOINT.Cross_Rengo_End Then
                    yaneline = yline
                    Return 1
                End If
            End If
            If PointPointLength(p2, yline.p2) = 0 Then
                ret = taogrfx.LineAndPoint(p1, p2, yline.p1)
                If ret > taogrfx.TaoLINEPOINT.PointAndOn _
                    AndAlso ret < taogrfx.TaoLINEPOINT.Cross_Rengo_End Then
                    yaneline = yline
                    Return 2
                End If
            End If
        Next
        Return 0
    End Function
    ''' <summary>
    ''' Walks from eave nokino through following points until it returns to the start. Returns 1
    ''' when a face is added, and 0 when the walk is not closed, grows too long or has zero area.
    ''' </summary>
    Private Function OneYanemen(nokino As Integer) As Integer
        Dim p1 As PointF = NokiIndexPoint(nokino)
        Dim nextnoki As Integer = NextPointIndex(nokino)
        Dim p2 As PointF = NokiIndexPoint(nextnoki)
        ' Eaves after the outer outline are walked in reverse.
        If nokino > m_outpointn(0) Then Swap(p1, p2)
        ' houkou is taken after the swap and becomes the new face's news.
        Dim houkou As Integer = dorlenex.Houkou(p1, p2)
        Dim et1 As PointF = p1
        Dim et2 As PointF = p2
        Dim maxcs As Integer = 2
        Dim ret(1) As PointF
        ret(0) = p1
        ret(1) = p2

        Dim np As PointF
        Dim ns As Integer
        Dim corner As Integer = 0
        Dim okret As Boolean = False
        Dim sp As PointF = p1
        Dim ep As PointF = p2
        Dim spno As Integer = nokino
        Dim fuunin As Integer = -1
        Dim fuuninnokix As PointF
        Dim yaneline As Yoseline
        Dim yanenext As Integer

        Do Until False
            ' NextPosSearch picks the next outline point from the current segment sp to ep. Its
            ' return is 1 when a point is found.
            ns = NextPosSearch(spno, sp, ep, np, -1)
            If ns > 0 Then
                ReDim Preserve ret(maxcs)
                ret(maxcs) = np
                maxcs += 1
                ' More than 20 points abandons the face.
                If maxcs > 20 Then
                    okret = False
                    Exit Do
                End If
                If PointPointLength(ret(0), np) = 0 Then
                    okret = True
                    Exit Do
                End If
                sp = ep
                ep = np
                corner = 0
            Else
                ' With no next point, the walk continues past an extended eave, either along its
                ' ridge line or to its next point.
                fuunin = NextExtentNoki(spno)
                ' fuunin is the eave met by extending eave spno past its end inside the roof, or
                ' -1.
                If fuunin >= 0 Then
                    fuuninnokix = NokiIndexPoint(fuunin)
                    ' GetYaneLine finds a ridge line that has fuunin as its left or right eave and
                    ' that starts exactly at fuunin's start point.
                    ns = GetYaneLine(fuunin, fuuninnokix, yaneline)
                    If ns >= 0 Then
                        ' The walk jumps along the ridge only when the current end equals the
                        ' ridge's p2. corner is not reset on this path.
                        If PointPointLength(ep, yaneline.p2) = 0 Then
                            ReDim Preserve ret(maxcs)
                            ' Two points are added here, the ridge's p1 and the point after
                            ' fuunin. The point limit is checked only on the other paths.
                            sp = yaneline.p1
                            ret(maxcs) = sp
                            maxcs += 1
                            ReDim Preserve ret(maxcs)
                            yanenext = NextPointIndex(fuunin)
                            ep = NokiIndexPoint(yanenext)
                            ret(maxcs) = ep
                            maxcs += 1
                            p1 = sp
                            p2 = ep
                            spno = fuunin
                            ' Continuing here skips the dead-end check at the bottom of the loop.
                            Continue Do
                        End If
                    End If
                    ' yanenext is the eave before fuunin in its ring, wrapping from the first eave
                    ' to the last.
                    yanenext = BackPointIndex(fuunin)
                    ' The next point is taken directly when the eave before fuunin has zero slope.
                    If m_koubai(yanenext) = 0 Then
                        yanenext = NextPointIndex(fuunin)
                        np = NokiIndexPoint(yanenext)
                        ReDim Preserve ret(maxcs)
                        ret(maxcs) = np
                        maxcs += 1
                        ' This path allows up to 100 points, not 20.
                        If maxcs > 100 Then
                            okret = False
                            Exit Do
                        End If
                        sp = ep
                        ep = np
                        spno = fuunin
                        corner = 0
                    Else
                        corner += 1
                    End If
                Else
                    ' No extent eave was found, so the walk restarts from the start eave and
                    ' counts a dead end.
                    spno = nokino
                    corner += 1
                End If
                ' corner counts consecutive dead ends. The third one ends the walk without a face.
                If corner > 2 Then Exit Do
            End If
        Loop
        If okret Then
            ' Midpoints are removed before the area test, and a zero-area polygon adds no face.
            taogrfx.PolyMidPointDel(ret)
            If taogrfx.PolyArea(ret, True) = 0 Then Return 0
            Dim moto As Integer = m_yanemen.Length
            ReDim Preserve m_yanemen(moto)
            m_yanemen(moto).pos = ret
            m_yanemen(moto).news = houkou
            m_yanemen(moto).koubai = m_koubai(nokino)
            m_yanemen(moto).nokino = nokino
            m_yanemen(moto).yanetype = m_yanetype
            Return 1
        Else
            Return 0
        End If
    End Function
    ''' <summary>
    ''' Checks curnoki, then curnoki - 1 and curnoki + 1, for an eave that gives the no-crossing
    ''' code against orgnoki and ends at nextpos. nextpos moves to its other end and 1 is returned,
    ''' so both neighbours must be valid eave indices.
    ''' </summary>
    Private Function NextNokiPos2(orgnoki As Integer, curnoki As Integer, ByRef nextpos As PointF) As Integer
        Dim l1p1 As PointF, l1p2 As PointF   '左線分始点座標１　左線分終点座標２
        NokiPos(orgnoki, l1p1, l1p2)
        Dim l2p1 As PointF, l2p2 As PointF   'ライン２始点、終点座標
        NokiPos(curnoki, l2p1, l2p2)
        Dim cp As PointF
        Dim crossret As taogrfx.TaoLINEPOINT
        ' Only the code Cross_CrossPoint_Not_Exist_MaxModeCode lets an eave be used. The end-point
        ' match that follows must be exact.
        crossret = taogrfx.LineCrossPoint(l1p1, l1p2, l2p1, l2p2, cp, 4)
        If crossret = taogrfx.TaoLINEPOINT.Cross_CrossPoint_Not_Exist_MaxModeCode Then
            If PointPointLength(nextpos, l2p1) = 0 Then
                nextpos = l2p2
                Return 1
            End If
            If PointPointLength(nextpos, l2p2) = 0 Then
                nextpos = l2p1
                Return 1
            End If
        End If
        ' The neighbours are read by plain index arithmetic with no wrapping within the ring.
        NokiPos(curnoki - 1, l2p1, l2p2)
        crossret = taogrfx.LineCrossPoint(l1p1, l1p2, l2p1, l2p2, cp, 4)
        If crossret = taogrfx.TaoLINEPOINT.Cross_CrossPoint_Not_Exist_MaxModeCode Then
            If PointPointLength(nextpos, l2p1) = 0 Then
                nextpos = l2p2
                Return 1
            End If
            If PointPointLength(nextpos, l2p2) = 0 Then
                nextpos = l2p1
                Return 1
            End If
        End If
        NokiPos(curnoki + 1, l2p1, l2p2)
        crossret = taogrfx.LineCrossPoint(l1p1, l1p2, l2p1, l2p2, cp, 4)
        If crossret = taogrfx.TaoLINEPOINT.Cross_CrossPoint_Not_Exist_MaxModeCode Then
            If PointPointLength(nextpos, l2p1) = 0 Then
                nextpos = l2p2
                Return 1
            End If
            If PointPointLength(nextpos, l2p2) = 0 Then
                nextpos = l2p1
                Return 1
            End If
        End If
        Return 0

    End Function
    ''' <summary>
    ''' Returns 1 for an eave point at nonpos, 2 for an extent eave of nokiindex, and 0 for none.
    ''' value is set only on 1 or 2.
    ''' </summary>
    Private Function NextNonSearch(nonpos As PointF, nokiindex As Integer, ByRef value As Integer) As Integer
        Dim ret As Integer = NokiPointIndex(nonpos)
        ' Only a positive index counts, so index 0 goes to ExtentNoki like a miss.
        If ret > 0 Then
            value = ret
            Return 1
        Else
            ' The fallback extends eave nokiindex past its end point and takes the first eave it
            ' meets inside the roof.
            ret = NextExtentNoki(nokiindex)
            If ret >= 0 Then
                value = ret
                Return 2
            Else
                Return 0
            End If
        End If
    End Function

    ''' <summary>
    ''' 指定位置が同じ棟番号の端点か？
    ''' </summary>
    ''' <param name="nokino"></param>
    ''' <param name="pos"></param>
    ''' <param name="yline"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Private Function GetYaneLine(ByVal nokino As Integer, ByVal pos As PointF, ByRef yline As Yoseline) As Integer
        ' Returns the first match only. On -1, yline holds the last line examined, and it is
        ' unchanged for an empty list.
        For i1 As Integer = 0 To m_yaneline.Count - 1
            yline = m_yaneline(i1)
            ' An eave number on either side counts, but pos has to equal the line's p1 exactly. A
            ' match at p2 is ignored.
            If yline.leftno = nokino OrElse yline.rightno = nokino Then
                If PointPointLength(yline.p1, pos) = 0 Then Return i1
            End If
        Next
        Return -1
    End Function
#Region "軒・仮線の補助"
    ''' <summary>
    ''' 作業データの初期化
    ''' </summary>
    Private Sub ModuleValueInit()
        ' Working data is reset. m_koubai becomes empty, so NokiCount is 0 until SlopeInit runs.
        m_kariline = New Generic.List(Of Yoseline)
        m_yaneline = New Generic.List(Of Yoseline)
        ReDim m_yanemen(-1)
        ReDim m_devideline(-1)
        ReDim m_koubai(-1)
        ' m_outpointn keeps one entry, for the outer ring, with value 0.
        ReDim m_outpointn(0)
        m_naka = New ArrayList
        m_nakanuke = 0
        m_toriger = 0
        ' The roof type goes back to YaneType.不明 along with the data.
        m_yanetype = YaneType.不明
    End Sub
    ''' <summary>
    ''' 外周と中抜けの全軒に同じ勾配をセットする(軒番号は外周0～m_outpointn(0)、続けて中抜け順)
    ''' </summary>
    Private Sub SlopeInit(ByVal koubai As Single)
        ' The eave total is the sum of m_outpointn(k) + 1 over all rings. For example, {3, 3}
        ' gives 4 + 4 = 8 eaves, numbered 0 to 7.
        Dim n As Integer = 0
        For k As Integer = 0 To m_outpointn.Length - 1
            n += m_outpointn(k) + 1
        Next
        ReDim m_koubai(n - 1)
        For i As Integer = 0 To n - 1
            m_koubai(i) = koubai
        Next
    End Sub
    ''' <summary>
    ''' 軒の勾配(軒番号順)
    ''' </summary>
    Friend Property NokiKoubai(ByVal index As Integer) As Single
        Get
            Return m_koubai(index)
        End Get
        Set(ByVal value As Single)
            ' Changing any slope resets m_yanetype to YaneType.不明.
            m_koubai(index) = value
            m_yanetype = YaneType.不明
        End Set
    End Property
    Friend ReadOnly Property NokiCount As Integer
        Get
            ' The eave count is the length of m_koubai, which SlopeInit sizes.
            Return m_koubai.Length
        End Get
    End Property
    ''' <summary>
    ''' 軒番号から外周(0)・中抜け(1～)の番号と、その中の番号
    ''' </summary>
    Private Function NokiRing(ByVal index As Integer, ByRef local As Integer) As Integer
        ' Each ring k holds m_outpointn(k) + 1 eaves. With {3, 2}, indices 0 to 3 are ring 0 and 4
        ' to 6 are ring 1, so index 5 gives ring 1 with local 1.
        Dim start As Integer = 0
        For k As Integer = 0 To m_outpointn.Length - 1
            If index < start + m_outpointn(k) + 1 Then
                local = index - start
                Return k
            End If
            start += m_outpointn(k) + 1
        Next
        ' Indices past the last ring give -1, with local also set to -1.
        local = -1
        Return -1
    End Function
    Private Function RingStart(ByVal ring As Integer) As Integer
        Dim start As Integer = 0
        ' Adds up the eave counts of earlier rings. With {3, 2}, ring 1 starts at 4.
        For k As Integer = 0 To ring - 1
            start += m_outpointn(k) + 1
        Next
        Return start
    End Function
    Private Function RingPoint(ByVal ring As Integer, ByVal local As Integer) As PointF
        Dim n As Integer = m_outpointn(ring) + 1
        ' local is wrapped into 0 to n - 1, including negative values. With n = 4, local -1 gives
        ' ((-1 Mod 4) + 4) Mod 4 = 3, and local 4 gives 0, which closes the ring.
        local = ((local Mod n) + n) Mod n
        If ring = 0 Then Return m_outpoly(local)
        ' Openings read their points from m_naka(ring - 1), so opening ring 1 uses m_naka(0).
        Dim ar As ArrayList = m_naka(ring - 1)
        Return ar(local)
    End Function
    ''' <summary>
    ''' 軒線の始点・終点
    ''' </summary>
    Private Sub NokiPos(ByVal index As Integer, ByRef p1 As PointF, ByRef p2 As PointF)
        Dim local As Integer
        Dim ring As Integer = NokiRing(index, local)
        ' An out-of-range index leaves p1 and p2 as the caller passed them.
        If ring < 0 Then Exit Sub
        p1 = RingPoint(ring, local)
        p2 = RingPoint(ring, local + 1)
    End Sub
    ''' <summary>
    ''' 軒番号の始点座標
    ''' </summary>
    Private Function NokiIndexPos(ByVal index As Integer) As PointF
        Dim local As Integer
        Dim ring As Integer = NokiRing(index, local)
        ' An out-of-range index gives a default PointF, which is (0, 0).
        If ring < 0 Then Return New PointF
        Return RingPoint(ring, local)
    End Function
    Private Function NokiIndexPoint(ByVal index As Integer) As PointF
        Return NokiIndexPos(index)
    End Function
    ''' <summary>
    ''' 同じ外周(中抜け)の次の軒番号
    ''' </summary>
    Private Function NextPointIndex(ByVal index As Integer) As Integer
        Dim local As Integer
        Dim ring As Integer = NokiRing(index, local)
        If ring < 0 Then Return -1
        ' Wraps within the eave's own ring. With {3, 2}, index 6 is ring 1 local 2, and gives 4 +
        ' 3 Mod 3 = 4.
        Return RingStart(ring) + (local + 1) Mod (m_outpointn(ring) + 1)
    End Function
    ''' <summary>
    ''' 同じ外周(中抜け)の前の軒番号
    ''' </summary>
    Private Function BackPointIndex(ByVal index As Integer) As Integer
        Dim local As Integer
        Dim ring As Integer = NokiRing(index, local)
        If ring < 0 Then Return -1
        Dim n As Integer = m_outpointn(ring) + 1
        ' With {3, 2}, index 4 is ring 1 local 0, and gives 4 + (0 - 1 + 3) Mod 3 = 6.
        Return RingStart(ring) + (local - 1 + n) Mod n
    End Function
    ''' <summary>
    ''' 座標が始点となる軒番号 無ければ-1
    ''' </summary>
    Private Function NokiPointIndex(ByVal pos As PointF) As Integer
        For i As Integer = 0 To m_koubai.Length - 1
            ' The first eave in index order whose start point is within 0.0005 wins.
            If taovalue.PointPointLength(NokiIndexPos(i), pos) < 0.0005 Then Return i
        Next
        Return -1
    End Function
    ''' <summary>
    ''' 座標から始まる(無ければそこで終わる)仮線の番号 無ければ-1
    ''' </summary>
    Private Function KariLineIndex(ByVal pos As PointF) As Integer
        ' Every p1 is checked before any p2, so a line that starts at pos beats an earlier line
        ' that only ends there.
        For i As Integer = 0 To m_kariline.Count - 1
            If taovalue.PointPointLength(m_kariline(i).p1, pos) < 0.0005 Then Return i
        Next
        For i As Integer = 0 To m_kariline.Count - 1
            If taovalue.PointPointLength(m_kariline(i).p2, pos) < 0.0005 Then Return i
        Next
        Return -1
    End Function
    ''' <summary>
    ''' 軒線を終点側へ延長して屋根の内側で最初に当たる軒番号 無ければ-1
    ''' </summary>
    Private Function NextExtentNoki(ByVal index As Integer) As Integer
        Dim p1, p2 As PointF
        NokiPos(index, p1, p2)
        ' The ray leaves p2 in the direction p1 to p2. Its step is not normalised, so t counts
        ' multiples of the eave's length.
        Return ExtentRayNoki(index, p2, p2.X - p1.X, p2.Y - p1.Y)
    End Function
    ''' <summary>
    ''' 軒線を始点側へ延長して屋根の内側で最初に当たる軒番号 無ければ-1
    ''' </summary>
    Private Function BackExtentPointIndex(ByVal index As Integer) As Integer
        Dim p1, p2 As PointF
        NokiPos(index, p1, p2)
        ' The ray leaves p1 pointing away from p2, which mirrors NextExtentNoki.
        Return ExtentRayNoki(index, p1, p1.X - p2.X, p1.Y - p2.Y)
    End Function
    ''' <summary>
    ''' Returns the nearest eave, other than index, that the ray hits with t above 0.0001. The
    ''' halfway point of the ray up to the hit must lie inside the roof.
    ''' </summary>
    Private Function ExtentRayNoki(ByVal index As Integer, ByVal org As PointF, ByVal dx As Single, ByVal dy As Single) As Integer
        Dim best As Integer = -1
        Dim bestt As Double = Double.MaxValue
        Dim a, b As PointF
        Dim t, u As Double
        For i As Integer = 0 To m_koubai.Length - 1
            If i = index Then Continue For
            NokiPos(i, a, b)
            If RaySegment(org, dx, dy, a, b, t, u) = False Then Continue For
            ' The lower bound on t drops hits at the origin itself, such as the neighbouring eave
            ' that shares that point.
            If t <= 0.0001 Then Continue For
            If t < bestt Then
                ' 延長部分が屋根の内側を通る場合だけ
                Dim mid As New PointF(CSng(org.X + dx * t / 2), CSng(org.Y + dy * t / 2))
                If InRoof(mid) Then
                    bestt = t
                    best = i
                End If
            End If
        Next
        Return best
    End Function
    ''' <summary>
    ''' 半直線 org+(dx,dy)t と線分abの交点 t(>=0), u(0～1)
    ''' </summary>
    Private Function RaySegment(ByVal org As PointF, ByVal dx As Double, ByVal dy As Double, ByVal a As PointF, ByVal b As PointF, ByRef t As Double, ByRef u As Double) As Boolean
        ' Solves org + t(dx, dy) = a + u(b - a) by cross products. For org (0,0), d (1,0), a
        ' (2,-1) and b (2,1): den = 2, t = 4/2 = 2 and u = 1/2 = 0.5, so the hit is (2,0).
        Dim ex As Double = b.X - a.X, ey As Double = b.Y - a.Y
        Dim den As Double = dx * ey - dy * ex
        ' Parallel or collinear lines give den near 0 and count as no hit, even when they overlap.
        If Math.Abs(den) < 0.0000001 Then Return False
        Dim wx As Double = a.X - org.X, wy As Double = a.Y - org.Y
        t = (wx * ey - wy * ex) / den
        u = (wx * dy - wy * dx) / den
        ' The small tolerances keep hits at the origin or at a segment end.
        If t < -0.000001 Then Return False
        If u < -0.000001 OrElse u > 1.000001 Then Return False
        Return True
    End Function
    ''' <summary>
    ''' Even-odd test: each edge that straddles p.Y with its crossing to the right of p flips
    ''' inside. Horizontal edges never straddle, which also keeps the division safe from zero.
    ''' </summary>
    Private Function RingInside(ByVal ring As Integer, ByVal p As PointF) As Boolean
        Dim n As Integer = m_outpointn(ring) + 1
        Dim inside As Boolean = False
        Dim a, b As PointF
        For i As Integer = 0 To n - 1
            a = RingPoint(ring, i)
            b = RingPoint(ring, i + 1)
            If (a.Y > p.Y) <> (b.Y > p.Y) Then
                Dim x As Double = a.X + (p.Y - a.Y) * (b.X - a.X) / (b.Y - a.Y)
                If p.X < x Then inside = Not inside
            End If
        Next
        Return inside
    End Function
    ''' <summary>
    ''' 外周の内側で中抜けの外側か
    ''' </summary>
    Private Function InRoof(ByVal p As PointF) As Boolean
        ' A point must be inside the outer ring and inside none of the opening rings.
        If Not RingInside(0, p) Then Return False
        For k As Integer = 1 To m_outpointn.Length - 1
            If RingInside(k, p) Then Return False
        Next
        Return True
    End Function
    ''' <summary>
    ''' 外周が左回り(屋根が軒の左側)なら1、右回りなら-1
    ''' </summary>
    Private Function OutLineSign() As Integer
        ' A shoelace sum that is twice the signed area. For the square (0,0), (1,0), (1,1), (0,1)
        ' the terms are 0, 1, 1 and 0, so s = 2 and 1 is returned. A zero sum also returns 1.
        Dim s As Double = 0
        Dim a, b As PointF
        For i As Integer = 0 To m_outpointn(0)
            a = RingPoint(0, i)
            b = RingPoint(0, i + 1)
            s += CDbl(a.X) * b.Y - CDbl(b.X) * a.Y
        Next
        If s < 0 Then Return -1
        Return 1
    End Function
    ''' <summary>
    ''' 方向コードが反対向きか(1-5,2-6,3-7,4-8)
    ''' </summary>
    Private Function OppsiteTrue(ByVal houkou1 As Integer, ByVal houkou2 As Integer) As Boolean
        If houkou1 < 1 OrElse houkou1 > 8 Then Return False
        If houkou2 < 1 OrElse houkou2 > 8 Then Return False
        ' For example, 3 and 7 or 8 and 4 are opposite. Codes outside 1 to 8 are never opposite.
        Return Math.Abs(houkou1 - houkou2) = 4
    End Function
    ''' <summary>
    ''' 平行な２軒の間の棟線。勾配で按分した高さの等しい位置に引き、軒n1を左側にする。
    ''' 長さは両軒を投影した範囲。
    ''' </summary>
    Private Function ParallelKariline(ByVal p11 As PointF, ByVal p12 As PointF, ByVal p21 As PointF, ByVal p22 As PointF,
                                      ByVal n1 As Integer, ByVal n2 As Integer) As Yoseline
        Dim kline As New Yoseline
        Dim len As Double = taovalue.PointPointLength(p11, p12)
        ' A zero-length first eave gives a blank line.
        If len = 0 Then Return kline
        ' u is the unit direction of eave 1 and n is its left normal. s is the signed distance of
        ' eave 2 from eave 1 along n.
        Dim ux As Double = (p12.X - p11.X) / len, uy As Double = (p12.Y - p11.Y) / len
        Dim nx As Double = -uy, ny As Double = ux
        Dim s As Double = (p21.X - p11.X) * nx + (p21.Y - p11.Y) * ny
        Dim k1 As Double = Math.Abs(m_koubai(n1)), k2 As Double = Math.Abs(m_koubai(n2))
        Dim x As Double
        ' Equal height means k1·x = k2·(s - x), so x = s·k2/(k1 + k2). With s = 6, k1 = 1 and k2 =
        ' 2, x = 4, and both heights are 4. When both slopes are 0 the ridge is midway.
        If k1 + k2 > 0 Then x = s * k2 / (k1 + k2) Else x = s / 2
        ' t holds the projections of all four end points onto eave 1's direction. The ridge spans
        ' from the smallest to the largest. If eave 1 is 10 long and eave 2 projects to -2 and 8,
        ' the span is -2 to 10.
        Dim t() As Double = {0, len,
                             (p21.X - p11.X) * ux + (p21.Y - p11.Y) * uy,
                             (p22.X - p11.X) * ux + (p22.Y - p11.Y) * uy}
        Dim tmin As Double = t.Min, tmax As Double = t.Max
        Dim ox As Double = p11.X + nx * x, oy As Double = p11.Y + ny * x
        Dim a As New PointF(CSng(ox + ux * tmin), CSng(oy + uy * tmin))
        Dim b As New PointF(CSng(ox + ux * tmax), CSng(oy + uy * tmax))
        a = taovalue.To45Adust(a, 4)
        b = taovalue.To45Adust(b, 4)
        ' 軒n1が線の左側になる向き
        If x < 0 Then
            kline.p1 = a : kline.p2 = b
        Else
            kline.p1 = b : kline.p2 = a
        End If
        ' leftno and rightno always carry n1 and n2 in that order, whichever way the points were
        ' stored.
        kline.leftno = n1
        kline.rightno = n2
        Return kline
    End Function
    ''' <summary>
    ''' 軒線abの屋根側の単位法線
    ''' </summary>
    Private Sub InnerNormal(ByVal a As PointF, ByVal b As PointF, ByRef nx As Double, ByRef ny As Double)
        Dim len As Double = taovalue.PointPointLength(a, b)
        nx = 0 : ny = 0
        If len = 0 Then Exit Sub
        ' Starts with the left normal of a to b. It is flipped when a point 0.01 from the midpoint
        ' on that side lies outside the roof.
        nx = -(b.Y - a.Y) / len
        ny = (b.X - a.X) / len
        Dim mid As New PointF(CSng((a.X + b.X) / 2 + nx * 0.01), CSng((a.Y + b.Y) / 2 + ny * 0.01))
        If Not InRoof(mid) Then
            nx = -nx : ny = -ny
        End If
    End Sub
    ''' <summary>
    ''' 隅p0で軒p0-p1(勾配ang)と軒p2-p0(勾配agu)の屋根面が交わる線(隅木・谷)。
    ''' 両軒を勾配に反比例して屋根側へ平行移動した線の交点へ向かう。
    ''' </summary>
    Private Function MakeDevideLine(ByVal p0 As PointF, ByVal p1 As PointF, ByVal p2 As PointF,
                                    ByVal ang As Single, ByVal agu As Single, ByRef yose As Yoseline, ByVal ko As Boolean) As Integer
        Dim k1 As Double = Math.Abs(ang), k2 As Double = Math.Abs(agu)
        ' When both slopes are 0 there is no dividing line.
        If k1 + k2 = 0 Then Return 0
        Dim n1x, n1y, n2x, n2y As Double
        InnerNormal(p0, p1, n1x, n1y)
        InnerNormal(p2, p0, n2x, n2y)
        ' Each offset is inverse to its own eave's slope. With ang = 1 and agu = 3, o1 = 0.75 and
        ' o2 = 0.25, and both heights come out at 0.75.
        Dim o1 As Double = k2 / (k1 + k2), o2 As Double = k1 / (k1 + k2)
        Dim a1 As New PointF(CSng(p0.X + n1x * o1), CSng(p0.Y + n1y * o1))
        Dim a2 As New PointF(CSng(p0.X + n2x * o2), CSng(p0.Y + n2y * o2))
        ' a1から軒1方向、a2から軒2方向の交点
        Dim d1x As Double = p1.X - p0.X, d1y As Double = p1.Y - p0.Y
        Dim d2x As Double = p0.X - p2.X, d2y As Double = p0.Y - p2.Y
        ' den is the cross product of the two eave directions. Parallel eaves have no crossing and
        ' return 0.
        Dim den As Double = d1x * d2y - d1y * d2x
        If Math.Abs(den) < 0.0000001 Then Return 0
        ' t solves a1 + t·d1 = a2 + s·d2, so q lies on both offset lines.
        Dim t As Double = ((a2.X - a1.X) * d2y - (a2.Y - a1.Y) * d2x) / den
        Dim q As New PointF(CSng(a1.X + d1x * t), CSng(a1.Y + d1y * t))
        ' A line of zero length is not stored.
        If taovalue.PointPointLength(p0, q) = 0 Then Return 0
        yose.p1 = p0
        yose.p2 = q
        yose.minpos = New PointF
        yose.toriger = False
        ' Each line made here is appended to m_devideline as well as returned in yose.
        Dim cnt As Integer = m_devideline.Length
        ReDim Preserve m_devideline(cnt)
        m_devideline(cnt) = yose
        Return 1
    End Function
    ''' <summary>
    ''' p1からp2方向へ延長し、屋根の内側から外周に出る点をp2にする
    ''' </summary>
    Private Sub LineEndPosExtent(ByRef yose As Yoseline)
        Dim org As PointF = yose.p1
        Dim dx As Double = yose.p2.X - org.X, dy As Double = yose.p2.Y - org.Y
        If dx = 0 AndAlso dy = 0 Then Exit Sub
        ' Collects the t of every eave hit ahead of p1, in units of the current p1 to p2 length,
        ' and sorts them. The far end of the first interval whose midpoint is inside the roof
        ' becomes p2. If there is none, p2 is unchanged.
        Dim ts As New Generic.List(Of Double)
        Dim a, b As PointF
        Dim t, u As Double
        For i As Integer = 0 To m_koubai.Length - 1
            NokiPos(i, a, b)
            If RaySegment(org, dx, dy, a, b, t, u) AndAlso t > 0.000001 Then ts.Add(t)
        Next
        ts.Sort()
        Dim prev As Double = 0
        For Each t In ts
            ' Near-equal hits are skipped without moving prev, so a vertex met by two eaves counts
            ' once.
            If t - prev < 0.000001 Then Continue For
            Dim mid As New PointF(CSng(org.X + dx * (prev + t) / 2), CSng(org.Y + dy * (prev + t) / 2))
            If InRoof(mid) Then
                yose.p2 = taovalue.To45Adust(New PointF(CSng(org.X + dx * t), CSng(org.Y + dy * t)), 4)
                Exit Sub
            End If
            prev = t
        Next
    End Sub
    ''' <summary>
    ''' 向かい合う平行な２軒の間の仮線(棟)。平行でなければ0。
    ''' </summary>
    Private Function NokiNo2Kariline(ByVal index1 As Integer, ByVal index2 As Integer, ByRef yose As Yoseline) As Integer
        Dim a1, a2, b1, b2 As PointF
        NokiPos(index1, a1, a2)
        NokiPos(index2, b1, b2)
        ' A non-zero cross product of the two directions means the eaves are not parallel.
        Dim cr As Double = (CDbl(a2.X) - a1.X) * (CDbl(b2.Y) - b1.Y) - (CDbl(a2.Y) - a1.Y) * (CDbl(b2.X) - b1.X)
        If Math.Abs(cr) > 0.000001 Then Return 0
        yose = ParallelKariline(a1, a2, b1, b2, index1, index2)
        If taovalue.PointPointLength(yose.p1, yose.p2) = 0 Then Return 0
        ' 同じ線上の軒同士は棟にならない
        Dim cr2 As Double = (CDbl(a2.X) - a1.X) * (CDbl(b1.Y) - a1.Y) - (CDbl(a2.Y) - a1.Y) * (CDbl(b1.X) - a1.X)
        If Math.Abs(cr2) < 0.000001 Then Return 0
        ' Only after both checks is the ridge passed to OutLineExtent and 1 returned.
        OutLineExtent(yose)
        Return 1
    End Function
    ''' <summary>
    ''' 両隣が水平な軒(腰屋根)の棟。向かい合う勾配の軒との間に引く。
    ''' </summary>
    Private Function KosiyaneMune(ByVal index As Integer, ByVal backindex As Integer, ByVal nextindex As Integer,
                                  ByVal ang As Single, ByVal agu As Single, ByRef yose As Yoseline) As Integer
        Dim kline As Yoseline
        ' Returns the first eave in index order that is sloped, passes OppoNoki, gives a parallel
        ' ridge, and for which TorigerSameLR returns a negative value.
        For i As Integer = 0 To m_koubai.Length - 1
            If i = index OrElse m_koubai(i) = 0 Then Continue For
            If OppoNoki(index, i) = False Then Continue For
            If NokiNo2Kariline(index, i, kline) = 0 Then Continue For
            If TorigerSameLR(kline) >= 0 Then Continue For
            yose = kline
            Return 1
        Next
        Return 0
    End Function
    Private Sub KarilineMinposInit()
        Dim kline As Yoseline
        For i As Integer = 0 To m_kariline.Count - 1
            kline = m_kariline(i)
            ' Every kari line's minpos goes back to a default point. This clears the marks that
            ' TorigerPos1Min leaves.
            kline.minpos = New PointF
            m_kariline(i) = kline
        Next
    End Sub
    Private Function TorigerCount() As Integer
        Dim n As Integer = 0
        For i As Integer = 0 To m_kariline.Count - 1
            ' Counts kari lines whose toriger flag is set.
            If m_kariline(i).toriger Then n += 1
        Next
        Return n
    End Function
    ''' <summary>
    ''' 仮線のp2を端点に持つ屋根線の番号 無ければ-1
    ''' </summary>
    Private Function YaneLineP2(ByVal kline As Yoseline) As Integer
        For i As Integer = 0 To m_yaneline.Count - 1
            ' The first ridge with either end within 0.0005 of the kari line's p2 is returned.
            If taovalue.PointPointLength(m_yaneline(i).p1, kline.p2) < 0.0005 Then Return i
            If taovalue.PointPointLength(m_yaneline(i).p2, kline.p2) < 0.0005 Then Return i
        Next
        Return -1
    End Function
    ''' <summary>
    ''' 軒線上にある線は-100、重なる仮線があればその番号(indexにも)、無ければ-1
    ''' </summary>
    Private Function KariLineLap(ByVal kline As Yoseline, ByRef index As Integer) As Integer
        Dim a, b As PointF
        For i As Integer = 0 To m_koubai.Length - 1
            NokiPos(i, a, b)
            ' A line lying on any eave returns -100 before any kari line is checked, and index is
            ' not touched on that path.
            If OnSegment(a, b, kline.p1) AndAlso OnSegment(a, b, kline.p2) Then Return -100
        Next
        For i As Integer = 0 To m_kariline.Count - 1
            ' Both ends of kline must lie on the same kari line. The first such line in list order
            ' is returned.
            If OnSegment(m_kariline(i).p1, m_kariline(i).p2, kline.p1) AndAlso
               OnSegment(m_kariline(i).p1, m_kariline(i).p2, kline.p2) Then
                index = i
                Return i
            End If
        Next
        index = -1
        Return -1
    End Function
    Private Function OnSegment(ByVal a As PointF, ByVal b As PointF, ByVal p As PointF) As Boolean
        Dim len As Double = taovalue.PointPointLength(a, b)
        If len = 0 Then Return taovalue.PointPointLength(a, p) < 0.0005
        ' The cross product divided by len is the perpendicular distance of p from the line. t is
        ' p's projection as a fraction of a to b.
        Dim cr As Double = ((CDbl(b.X) - a.X) * (CDbl(p.Y) - a.Y) - (CDbl(b.Y) - a.Y) * (CDbl(p.X) - a.X)) / len
        If Math.Abs(cr) > 0.0005 Then Return False
        Dim t As Double = ((CDbl(p.X) - a.X) * (CDbl(b.X) - a.X) + (CDbl(p.Y) - a.Y) * (CDbl(b.Y) - a.Y)) / (len * len)
        ' A small margin past either end still counts as on the segment.
        Return t >= -0.0001 AndAlso t <= 1.0001
    End Function
    ''' <summary>
    ''' 線分p1-p2と軒線(外周・中抜け)の交点をp1に近い順に返す
    ''' </summary>
    Private Function OutLineCrossPos(ByVal p1 As PointF, ByVal p2 As PointF) As PointF()
        Dim lst As New Generic.List(Of PointF)
        Dim a, b As PointF
        Dim t, u As Double
        Dim dx As Double = p2.X - p1.X, dy As Double = p2.Y - p1.Y
        For i As Integer = 0 To m_koubai.Length - 1
            NokiPos(i, a, b)
            ' With t at most 1 the ray stops at p2, so only crossings on the segment p1 to p2
            ' count. Parallel eaves give none.
            If RaySegment(p1, dx, dy, a, b, t, u) AndAlso t <= 1.000001 Then
                Dim c As PointF = taovalue.To45Adust(New PointF(CSng(p1.X + dx * t), CSng(p1.Y + dy * t)), 4)
                Dim same As Boolean = False
                For Each q As PointF In lst
                    ' A point within 0.0005 of one already listed is not added again.
                    If taovalue.PointPointLength(q, c) < 0.0005 Then same = True
                Next
                If Not same Then lst.Add(c)
            End If
        Next
        Dim arr() As PointF = lst.ToArray
        ' PointFSort orders the points relative to p1.
        If arr.Length > 1 Then taogrfx.PointFSort(arr, p1)
        Return arr
    End Function
    ''' <summary>
    ''' 中抜けの内側にあれば1
    ''' </summary>
    Private Function NakaIn(ByVal p As PointF) As Integer
        ' Returns 1 as soon as any opening ring contains p. The outer ring is not checked.
        For k As Integer = 1 To m_outpointn.Length - 1
            If RingInside(k, p) Then Return 1
        Next
        Return 0
    End Function
    ''' <summary>
    ''' 同じ高さになる平行移動量(勾配に反比例)に置き換える
    ''' </summary>
    Private Sub KoubaiRatio(ByRef k1 As Single, ByRef k2 As Single)
        Dim a As Single = Math.Abs(k1), b As Single = Math.Abs(k2)
        If a + b = 0 Then
            k1 = 0.5 : k2 = 0.5
        Else
            ' For example, k1 = 2 and k2 = 1 become 1/3 and 2/3, and 2·1/3 = 1·2/3. When both are
            ' 0, each becomes 0.5.
            k1 = b / (a + b)
            k2 = a / (a + b)
        End If
    End Sub
    ''' <summary>
    ''' 全屋根面の各点の高さ・面積・重心(軒は外周m_level1、中抜けm_level2)。面数を返す。
    ''' </summary>
    Private Function LevelCalc() As Integer
        Dim gp As PointF
        Dim lvl() As Single = {}
        For i As Integer = 0 To m_yanemen.Length - 1
            With m_yanemen(i)
                ' Faces of eaves past m_outpointn(0) start from m_level2, and outer faces start
                ' from m_level1.
                If .nokino > m_outpointn(0) Then .nokilevel = m_level2 Else .nokilevel = m_level1
                ' YanemenLevelCalc returns the area and fills gp and lvl, which become the face's
                ' centre and point levels.
                .area = YanemenLevelCalc(.pos, .koubai, .nokilevel, gp, lvl)
                .level = lvl
                .gx = gp.X
                .gy = gp.Y
            End With
        Next
        Return m_yanemen.Length
    End Function
    ''' <summary>
    ''' 切妻の屋根面の高さ。最初の勾配軒はm_level1、もう一方はm_level2から。
    ''' </summary>
    Private Sub LevelCalc(ByVal mune As Yoseline)
        Dim noki() As Integer = {}
        SlopeCount(noki)
        Dim nline As TaoLine
        Dim gx, gy As Single
        For i As Integer = 0 To m_yanemen.Length - 1
            With m_yanemen(i)
                NokiPos(.nokino, nline.pos1, nline.pos2)
                ' Only faces of the first sloped eave in noki get m_level1. Every other face, and
                ' every face when noki is empty, gets m_level2.
                If noki.Length > 0 AndAlso .nokino = noki(0) Then .nokilevel = m_level1 Else .nokilevel = m_level2
                .level = KiritumaLevel(nline, .koubai, .pos, .nokilevel)
                ' The area is stored as an absolute value, so the outline's winding does not
                ' matter.
                .area = Math.Abs(PolyArea(.pos, gx, gy))
                .gx = gx
                .gy = gy
            End With
        Next
    End Sub
    ''' <summary>
    ''' ２つの勾配軒が平行に向かい合い、隅を共有していないか
    ''' </summary>
    Private Function Slope2SameEnd() As Boolean
        Dim noki() As Integer = {}
        ' Any count of sloped eaves other than two returns True.
        If SlopeCount(noki) <> 2 Then Return True
        Dim a1, a2, b1, b2 As PointF
        NokiPos(noki(0), a1, a2)
        NokiPos(noki(1), b1, b2)
        Dim cr As Double = (CDbl(a2.X) - a1.X) * (CDbl(b2.Y) - b1.Y) - (CDbl(a2.Y) - a1.Y) * (CDbl(b2.X) - b1.X)
        ' Non-parallel eaves return False.
        If Math.Abs(cr) > 0.000001 Then Return False
        ' A shared corner, where a1 = b2 or a2 = b1 exactly, returns False. For (0,0)-(10,0)
        ' against (10,5)-(0,5) the eaves are parallel and share no corner, so the result is True.
        If taovalue.PointPointLength(a1, b2) = 0 OrElse taovalue.PointPointLength(a2, b1) = 0 Then Return False
        Return True
    End Function
    ''' <summary>
    ''' 仮線が無くなるか進まなくなるまでStepRunを繰り返し、残りを屋根線にする
    ''' </summary>
    Private Sub YaneLineMake()
        Dim n, before, stay As Integer
        stay = 0
        For i As Integer = 0 To 200
            ' Progress is tracked as kari count × 1000 + ridge count. Three rounds in a row
            ' without change, StepRun returning 0, or 201 rounds end the loop.
            before = m_kariline.Count * 1000 + m_yaneline.Count
            n = StepRun()
            If n = 0 Then Exit For
            If m_kariline.Count * 1000 + m_yaneline.Count = before Then
                stay += 1
                If stay > 2 Then Exit For
            Else
                stay = 0
            End If
        Next
        ' Kari lines still left after the loop go to RemainCalc.
        If m_kariline.Count > 0 Then RemainCalc()
    End Sub
    ''' <summary>
    ''' 屋根面の外形をたどる。sp→epに続く線(屋根線・軒線)のうち、屋根面側へ一番きつく曲がる線の
    ''' 先の点をnpに返す(面は外周が左回りなら進行方向の左側)。見つかれば1、無ければ0。
    ''' </summary>
    Private Function NextPosSearch(ByVal spno As Integer, ByVal sp As PointF, ByVal ep As PointF, ByRef np As PointF, ByVal exceptno As Integer) As Integer
        ' Every ridge line and every eave becomes a segment to follow.
        Dim segs As New Generic.List(Of PointF())
        Dim a, b As PointF
        For i As Integer = 0 To m_yaneline.Count - 1
            segs.Add(New PointF() {m_yaneline(i).p1, m_yaneline(i).p2})
        Next
        For i As Integer = 0 To m_koubai.Length - 1
            NokiPos(i, a, b)
            segs.Add(New PointF() {a, b})
        Next
        ' 端点の一覧(線の途中にある点で切るため)
        Dim ends As New Generic.List(Of PointF)
        For Each s As PointF() In segs
            ends.Add(s(0)) : ends.Add(s(1))
        Next
        Dim cands As New Generic.List(Of PointF)
        For Each s As PointF() In segs
            If taovalue.PointPointLength(s(0), s(1)) < 0.0005 Then Continue For
            ' Candidates are the far ends of segments that touch ep. When ep lies inside a
            ' segment, both of its ends are candidates.
            If taovalue.PointPointLength(s(0), ep) < 0.0005 Then
                cands.Add(s(1))
            ElseIf taovalue.PointPointLength(s(1), ep) < 0.0005 Then
                cands.Add(s(0))
            ElseIf OnSegment(s(0), s(1), ep) Then
                cands.Add(s(0)) : cands.Add(s(1))
            End If
        Next
        ' backang points from ep back toward sp. Turns are measured from it.
        Dim backang As Double = Math.Atan2(sp.Y - ep.Y, sp.X - ep.X)
        Dim faceleft As Boolean = OutLineSign() > 0
        Dim best As Double = Double.MaxValue
        Dim bestp As PointF
        Dim found As Boolean = False
        For Each q As PointF In cands
            ' 途中に端点があればそこまで
            Dim qq As PointF = q
            Dim ql As Double = taovalue.PointPointLength(ep, q)
            For Each e As PointF In ends
                Dim el As Double = taovalue.PointPointLength(ep, e)
                If el < 0.0005 OrElse el >= ql - 0.0005 Then Continue For
                If OnSegment(ep, qq, e) Then
                    qq = e : ql = el
                End If
            Next
            Dim ang As Double = Math.Atan2(qq.Y - ep.Y, qq.X - ep.X)
            Dim turn As Double
            ' The turn is wrapped into (0, 2π], and the smallest one wins. With face on the left,
            ' arriving from (0,0) at (1,0): up gives π/2, straight gives π, down gives 3π/2, and
            ' going straight back wraps to 2π.
            If faceleft Then turn = backang - ang Else turn = ang - backang
            While turn <= 0.000001
                turn += 2 * Math.PI
            End While
            While turn > 2 * Math.PI + 0.000001
                turn -= 2 * Math.PI
            End While
            If turn < best Then
                best = turn
                bestp = qq
                found = True
            End If
        Next
        ' 0 is returned only when no candidate point was found.
        If Not found Then Return 0
        np = bestp
        Return 1
    End Function
#End Region
End Class
