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
        Dim kyori As Single = 1000
        Dim mintri As PointF
        Dim myline As Yoseline = m_kariline(index)
        Dim l1p1 As PointF = myline.p1    '左線分座標１
        Dim l1p2 As PointF = myline.p2    '左線分座標２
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

            Dim firsthokou As Boolean = YoselineHoukouSwap(l1houkou, pyoseline)
            '---------
            If (pindex >= center AndAlso firsthokou) OrElse (pindex < center AndAlso Not firsthokou) Then
            Else
                Continue For
            End If
            '------------<20160115
            Dim l2p1 As PointF = pyoseline.p1    '左線分座標１
            Dim l2p2 As PointF = pyoseline.p2    '左線分座標２
            Dim cp As PointF
            ret = taogrfx.LineCrossPoint(l1p1, l1p2, l2p1, l2p2, cp, 4)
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
            myline.minpos = mintri
            Dim lst As New ArrayList
            For i1 As Integer = center To m_koubai.Length - 1
                Dim pyoseline As Yoseline = m_kariline(i1)
                ret = taogrfx.LineAndPoint(pyoseline.p1, pyoseline.p2, mintri)
                If ret > taogrfx.TaoLINEPOINT.Crossing _
                    AndAlso ret < taogrfx.TaoLINEPOINT.Cross_Postures Then lst.Add(i1)
            Next
            ' The crossing is shared and p1 moved only when exactly one line from center onward
            ' passes through it. Otherwise only minpos is set.
            If lst.Count = 1 Then
                For i1 As Integer = 0 To lst.Count - 1
                    Dim pindex As Integer = lst(i1)
                    Dim pyoseline As Yoseline = m_kariline(pindex)
                    pyoseline.minpos = mintri
                    m_kariline(pindex) = pyoseline
                Next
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
        m_kariline(index) = myline
    End Sub
    ''' <summary>
    ''' 対勾配のフィルター
    ''' </summary>
    ''' <param name="index"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Friend Function OppoList(index As Integer) As ArrayList
        Dim lst As New ArrayList             '対候補lst
        Dim lst2 As New ArrayList             '対候補lst
        Dim l1p1 As PointF, l1p2 As PointF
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
                        GoTo SKIP
                    End If
                    ret = taogrfx.LineCrossPoint(l2p1, l2p2, lside2.p1, lside2.p2, cp, 4)
                    If ret < taogrfx.TaoLINEPOINT.Crossing OrElse ret > taogrfx.TaoLINEPOINT.Cross_Postures Then
                    Else
                        lst.Add(i1)
                        GoTo SKIP
                    End If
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
        Dim oppotrue As Boolean = OppsiteTrue(l1houkou, l2houkou)
        If oppotrue Then
            Dim crossret As taogrfx.TaoLINEPOINT, crossret2 As taogrfx.TaoLINEPOINT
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
            If cret > taogrfx.TaoLINEPOINT.Crossing AndAlso cret < taogrfx.TaoLINEPOINT.Cross_Postures Then
                paretoriger.Add(i1)
            End If
        Next
        Return paretoriger
    End Function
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
            retn = OneYanemen(i1)
            If retn = 1 Then lst.Add(i1)
            retok += 1
        Next
        If m_yanetype = YaneType.切り妻 Then
        End If
        ' Faces must exist before openings cut them, and levels are computed on the final
        ' polygons.
        NakaNukeInOutLine()
        retsum = LevelCalc()
    End Sub
    Private Sub NakaNukeInOutLine()
        If m_nakanuke = 0 Then Exit Sub
        Dim kutin As Integer = 0
        Dim noyaneline As Integer
        Dim lst As New ArrayList
        ' Collects every opening whose slope entry at kutin is 0.
        For i1 As Integer = 0 To m_nakanuke - 1
            kutin += m_outpointn(0) + 1
            If m_koubai(kutin) = 0 Then lst.Add(i1)
        Next
        kutin = 0
        For i1 As Integer = 0 To m_nakanuke - 1
            kutin += m_outpointn(0) + 1
            If m_koubai(kutin) = 0 Then
                noyaneline = NakanukeYanemenCut(i1)
                ' A failed cut returns -1, and removing -1 changes nothing, so that opening stays
                ' in lst.
                lst.Remove(noyaneline)
            End If
        Next
        ' Remaining openings are subtracted only when there is more than one opening.
        If m_nakanuke > 1 AndAlso lst.Count > 0 Then NakanukeYaneExclude(lst)
    End Sub
    Private Sub NakanukeYaneExclude(naka As ArrayList)
        Dim nakaindex As Integer
        For i1 As Integer = 0 To naka.Count - 1
            nakaindex = naka(i1)
            Call NakanukeYaneExclude(nakaindex)
        Next
    End Sub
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
                    m_yanemen(i1).pos = polys
                End If
            End If
        Next
    End Sub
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
                ret = NakanukeYanemenCut(i1, poly, naka_)
                ' Stops at the first face that is cut, so one opening splits at most one face.
                If ret > 0 Then Return nakaindex
            End If
        Next
        Return -1
    End Function
    Private Function NakanukeYanemenCut(yanemenindex As Integer, yanepoly As PointF(), nakapoly As PointF()) As Integer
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
            Dim ycs As Integer = kline.Length
            Dim ll As taogrfx.TaoLine
            ' The cut-off piece is its face segments plus the opening outline without the crossed
            ' edge. Two connectors join the cut points to that edge's endpoints.
            For i1 As Integer = 0 To nakapoly.Length - 2
                If i1 = findend2 Then Continue For
                yanelinep1 = nakapoly(i1 + 0)
                yanelinep2 = nakapoly(i1 + 1)
                ll.pos1 = yanelinep1
                ll.pos2 = yanelinep2
                ReDim Preserve kline(ycs)
                kline(ycs) = ll
                ycs += 1
            Next
            ll.pos1 = crossp1
            ll.pos2 = nakapoly(findend2)
            ReDim Preserve kline(ycs)
            kline(ycs) = ll
            ycs += 1
            ll.pos1 = nakapoly(findend2 + 1)
            ll.pos2 = crossp2
            ReDim Preserve kline(ycs)
            kline(ycs) = ll
            taogrfx.Lines2Poly(kline, listy, True, True)
            polyk = ArrayList2PointF(listy, 0)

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
            cp = m_yanemen.Length
            w_yanemen.pos = polyk
            ReDim Preserve m_yanemen(cp)
            m_yanemen(cp) = w_yanemen
            ' The new index is at least 1, so callers read any positive value as success. 0 or -1
            ' means nothing was cut.
            Return cp
        Else
            Return 0
        End If
    End Function
    Private Function OneYanemenNew(ByVal nokino As Integer) As Integer
        Dim l1p1 As PointF, l1p2 As PointF
        NokiPos(nokino, l1p1, l1p2)
        If nokino > m_outpointn(0) Then Swap(l1p1, l1p2)
        Dim nhoukou As Integer = dorlenex.Houkou(l1p1, l1p2)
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
                If PointPointLength(ret(0), np) = 0 Then
                    okret = True
                    Exit Do
                End If
                sp = ep
                ep = np
                corner = 0
            Else
                ns = NextNonSearch(ep, spno, noChrefnoki)
                Select Case ns
                    Case 1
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
                                cp1 = IndexPoint(ns)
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
                        If noChrefnoki = spno Then      'ループ（次の線分と同じ
                        Else
                            spno = noChrefnoki
                        End If
                    Case 3
                        corner += 1
                    Case Else
                        spno = nokino
                        corner += 1
                End Select
                If corner > 2 Then Exit Do
            End If
        Loop
        If okret Then
            taogrfx.PolyMidPointDel(ret)
            If taogrfx.PolyArea(ret, True) = 0 Then Return 0
            Dim moto As Integer = m_yanemen.Length
            ReDim Preserve m_yanemen(moto)
            m_yanemen(moto).pos = ret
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
                If fuunin >= 0 Then
                    fuuninnokix = NokiIndexPoint(fuunin)
                    ns = GetYaneLine(fuunin, fuuninnokix, yaneline)
                    If ns >= 0 Then
                        ' The walk jumps along the ridge only when the current end equals the
                        ' ridge's p2. corner is not reset on this path.
                        If PointPointLength(ep, yaneline.p2) = 0 Then
                            ReDim Preserve ret(maxcs)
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
                            Continue Do
                        End If
                    End If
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
            ret = ExtentNoki(nokiindex)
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
            If yline.leftno = nokino OrElse yline.rightno = nokino Then
                If PointPointLength(yline.p1, pos) = 0 Then Return i1
            End If
        Next
        Return -1
    End Function
End Class
