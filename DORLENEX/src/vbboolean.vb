' Computes the intersection, union, difference and exclusive-or of two polygons given as PointF
' arrays, by cutting them into horizontal bands. Every public operation fills the module-level
' fields in a fixed order. First the inputs are oriented. PolyYCount collects the sorted distinct
' Y values of all vertices and of all A/B edge crossings. CutVector splits every non-horizontal
' edge at those Ys, and SetLevelData groups the pieces per band, sorts them left to right and
' gives each a running winding count. MakeAndB or MakeAorB then pick spans of each band by that
' count, close them with horizontal segments and join them through TaoLine2Polygon, so each call
' overwrites the previous call's state.
Imports zenteNix
Imports zenteNix.taogrfx
Imports zenteNix.taovalue

Module taopolygon

    ''' <summary>
    ''' One piece of a polygon edge confined to a single band between neighbouring values of
    ''' m_polyY. pos1 to pos2 follows the edge's own direction; houkou is 1 when that direction
    ''' rises in Y and -1 when it falls. polygon is 1 for A and 2 for B, level is the m_polyY index
    ''' of the piece's upper Y, and counter is the running sum of houkou across its band up to and
    ''' including this piece.
    ''' </summary>
    Public Structure booleanline
        Dim pos1 As PointF
        Dim pos2 As PointF
        Dim houkou As Integer
        Dim polygon As Integer
        Dim level As Integer
        Dim counter As Integer
    End Structure

    ''' <summary>
    ''' Input polygons as oriented by the current operation; only consecutive entries form edges, so
    ''' a closing edge exists only where the array repeats its first point at the end.
    ''' </summary>
    Private m_apoly() As PointF = {}
    Private m_bpoly() As PointF = {}
    ''' <summary>
    ''' Sorted distinct Y values; band i lies between m_polyY(i) and m_polyY(i + 1).
    ''' </summary>
    Private m_polyY() As Single
    Private m_acutline As New List(Of booleanline)
    Private m_bcutline As New List(Of booleanline)
    ''' <summary>
    ''' One list per band, holding the pieces that span exactly that band, sorted left to right and
    ''' counted.
    ''' </summary>
    Private m_level() As List(Of booleanline)

    Private Sub BooleanCalc(ByVal apoly As PointF(), ByVal bpoly As PointF())
        ' Clone gives the module its own arrays, so reorienting them does not touch the caller's
        ' arrays.
        m_apoly = apoly.Clone
        m_bpoly = bpoly.Clone
        m_acutline = New List(Of booleanline)
        m_bcutline = New List(Of booleanline)
        'ポリゴンの方向をそろえる（反時計方向）
        Call PolyRotateCheck()

        Call PolyCalc()
    End Sub

    Private Sub PolyRotateCheck()
        Dim sng As Single
        ' Any polygon with positive signed area from PolyArea is reoriented, so A and B turn the
        ' same way and the winding count in a band reaches 2 only where both polygons overlap.
        sng = PolyArea(m_apoly, False)
        If sng > 0 Then
            PolyAntiRotate(m_apoly)
        End If
        sng = PolyArea(m_bpoly, False)
        If sng > 0 Then
            PolyAntiRotate(m_bpoly)
        End If
    End Sub

    Private Sub PolyCalc()
        ' Order matters: CutVector and YPosIndex need m_polyY from PolyYCount, and SetLevelData
        ' needs the cut pieces.
        Call PolyYCount()
        Call CutVector()
        Call SetLevelData()
    End Sub

    Private Function PolyYCount() As Integer
        ' Distinctness is exact Single equality through ArrayList.Contains, so Ys differing only
        ' slightly stay separate.
        Dim yArr As New ArrayList
        Dim cnt As Integer

        For cnt = 0 To m_apoly.Length - 1
            If Not yArr.Contains(m_apoly(cnt).Y) Then
                yArr.Add(m_apoly(cnt).Y)
            End If
        Next
        For cnt = 0 To m_bpoly.Length - 1
            If Not yArr.Contains(m_bpoly(cnt).Y) Then
                yArr.Add(m_bpoly(cnt).Y)
            End If
        Next
        ' Crossing Ys are added before sorting so that no two pieces inside a band cross, which
        ' CutLineSort depends on.
        Call ABpolyCross(yArr)
        yArr.Sort()
        m_polyY = ArrayList2SingleArray(yArr)
        PolyYCount = m_polyY.Length
    End Function

    Private Sub ABpolyCross(ByRef arr As ArrayList)
        Dim Apos2 As PointF
        Dim Bpos1 As PointF
        Dim Bpos2 As PointF
        Dim cPoint As PointF
        Dim lpos As Integer
        Dim Apos1 As PointF = m_apoly(0)
        Dim cukan As Integer

        ' Every A edge is tested against every B edge, both taken as consecutive vertex pairs; arr
        ' grows in place and is sorted afterwards by the caller.
        For lpos = 1 To m_apoly.Length - 1
            Apos2 = m_apoly(lpos)
            Bpos1 = m_bpoly(0)
            For cukan = 1 To m_bpoly.Length - 1
                Bpos2 = m_bpoly(cukan)
                Select Case LineCrossPoint(Apos1, Apos2, Bpos1, Bpos2, cPoint, 4)
                    Case TaoLINEPOINT.PointOnStart To TaoLINEPOINT.PointOnEnd
                        Select Case LineAndPoint(Bpos1, Bpos2, cPoint)
                            Case TaoLINEPOINT.PointOnStart To TaoLINEPOINT.PointOnEnd
                                ' A crossing's Y is kept only when both the LineCrossPoint result
                                ' and LineAndPoint on the B edge fall in the PointOnStart to
                                ' PointOnEnd range, and only once.
                                If Not arr.Contains(cPoint.Y) Then
                                    arr.Add(cPoint.Y)
                                End If
                        End Select
                End Select
                Bpos1 = Bpos2
            Next
            Apos1 = Apos2
        Next

    End Sub

    Private Sub CutVector()
        Dim Apos1 As PointF
        Dim Apos2 As PointF
        Dim bline As booleanline
        Dim lHeikouX As Single
        Dim lHeikouY As Single
        Dim ltmp() As Integer
        Dim lcount As Integer
        Dim leaddy As Single
        Dim leaddx As Single

        ' bline is reused for every piece; only counter is cleared here, and the loops below set
        ' the other fields per piece.
        bline.counter = 0

        '==============================
        ' A ポリゴン
        '==============================
        bline.polygon = 1
        Apos1 = m_apoly(0)
        For lcount = 1 To m_apoly.Length - 1
            Apos2 = m_apoly(lcount)
            lHeikouY = Apos2.Y - Apos1.Y
            lHeikouX = Apos2.X - Apos1.X
            ' Horizontal edges give no piece; band tops and bottoms come back later as segments
            ' built by MakeHorizons.
            If lHeikouY <> 0 Then
                If lHeikouY > 0 Then
                    bline.pos1 = Apos1
                    '線の中でY座標が変わる場所のIndexを取得
                    ltmp = YPosIndex(Apos1.Y, Apos2.Y)
                    ' Each m_polyY index after the lower one ends a piece. For an edge (0,0) to
                    ' (10,20) with m_polyY = {0, 5, 20}, YPosIndex gives 0 and 2, producing
                    ' (0,0)-(2.5,5) with level 1 and (2.5,5)-(10,20) with level 2.
                    For calcpos = ltmp(0) + 1 To ltmp(1)
                        leaddy = m_polyY(calcpos) - Apos1.Y
                        ' X is interpolated along the whole edge from Apos1, not from the previous
                        ' cut, so every piece lies on the original line.
                        leaddx = Apos1.X + lHeikouX * leaddy / lHeikouY
                        bline.pos2.X = leaddx
                        bline.pos2.Y = m_polyY(calcpos)
                        bline.houkou = 1
                        bline.level = calcpos
                        m_acutline.Add(bline)
                        bline.pos1 = bline.pos2
                    Next
                Else
                    '線の中でY座標が変わる場所のIndexを取得
                    ltmp = YPosIndex(Apos2.Y, Apos1.Y)
                    ' Downward edges are also cut bottom to top, with pos2 as the lower end and
                    ' pos1 as the upper one, so pos1 to pos2 still follows the edge's direction.
                    bline.pos2 = Apos2
                    For calcpos = ltmp(0) + 1 To ltmp(1)
                        ' leaddy and lHeikouY are both negative here, so their ratio is still the
                        ' fraction of the edge covered from Apos1.
                        leaddy = m_polyY(calcpos) - Apos1.Y
                        leaddx = Apos1.X + lHeikouX * leaddy / lHeikouY
                        bline.pos1.X = leaddx
                        bline.pos1.Y = m_polyY(calcpos)
                        bline.houkou = -1
                        bline.level = calcpos
                        ' The piece is added only when its two ends differ in Y.
                        If bline.pos1.Y <> bline.pos2.Y Then m_acutline.Add(bline)
                        bline.pos2 = bline.pos1
                    Next
                End If
            End If
            Apos1 = Apos2
        Next

        '==============================
        ' B ポリゴン
        '==============================
        bline.polygon = 2
        ' Same cutting for B, tagged polygon = 2; here downward pieces are added without the Y
        ' check.
        Apos1 = m_bpoly(0)
        For lcount = 1 To m_bpoly.Length - 1
            Apos2 = m_bpoly(lcount)
            lHeikouY = Apos2.Y - Apos1.Y
            lHeikouX = Apos2.X - Apos1.X
            If lHeikouY <> 0 Then
                If lHeikouY > 0 Then
                    bline.pos1 = Apos1
                    '線の中でY座標が変わる場所のIndexを取得
                    ltmp = YPosIndex(Apos1.Y, Apos2.Y)
                    For calcpos = ltmp(0) + 1 To ltmp(1)
                        leaddy = m_polyY(calcpos) - Apos1.Y
                        leaddx = Apos1.X + lHeikouX * leaddy / lHeikouY
                        bline.pos2.X = leaddx
                        bline.pos2.Y = m_polyY(calcpos)
                        bline.houkou = 1
                        bline.level = calcpos
                        m_bcutline.Add(bline)
                        bline.pos1 = bline.pos2
                    Next
                Else
                    '線の中でY座標が変わる場所のIndexを取得
                    ltmp = YPosIndex(Apos2.Y, Apos1.Y)
                    bline.pos2 = Apos2
                    For calcpos = ltmp(0) + 1 To ltmp(1)
                        leaddy = m_polyY(calcpos) - Apos1.Y
                        leaddx = Apos1.X + lHeikouX * leaddy / lHeikouY
                        bline.pos1.X = leaddx
                        bline.pos1.Y = m_polyY(calcpos)
                        bline.houkou = -1
                        bline.level = calcpos
                        m_bcutline.Add(bline)
                        bline.pos2 = bline.pos1
                    Next
                End If
            End If
            Apos1 = Apos2
        Next

    End Sub

    Private Sub SetLevelData()
        Dim lmaxlevel As Integer
        Dim nowlevel As Single
        Dim nextlevel As Single
        Dim bline As booleanline
        Dim lcomp1 As Integer
        Dim lcomp2 As Integer

        ' N distinct Ys give N - 1 bands; with a single Y, ReDim to -1 leaves m_level empty.
        lmaxlevel = m_polyY.Length - 1
        ReDim m_level(lmaxlevel - 1)
        For nowlevellinecount = 0 To lmaxlevel - 1
            m_level(nowlevellinecount) = New List(Of booleanline)
            nowlevel = m_polyY(nowlevellinecount)
            nextlevel = m_polyY(nowlevellinecount + 1)
            For cntline = 0 To m_acutline.Count - 1
                bline = m_acutline(cntline)
                ' The lower end is pos1 for upward pieces and pos2 for downward ones; a piece
                ' joins the band only when both its lower and upper Y match the band bounds under
                ' SingleCompare.
                If bline.houkou = 1 Then
                    lcomp1 = SingleCompare(nowlevel, bline.pos1.Y)
                    lcomp2 = SingleCompare(nextlevel, bline.pos2.Y)
                Else
                    lcomp1 = SingleCompare(nowlevel, bline.pos2.Y)
                    lcomp2 = SingleCompare(nextlevel, bline.pos1.Y)
                End If
                If lcomp1 = 0 AndAlso lcomp2 = 0 Then
                    m_level(nowlevellinecount).Add(bline)
                End If
            Next
            For cntline = 0 To m_bcutline.Count - 1
                bline = m_bcutline(cntline)
                If bline.houkou = 1 Then
                    lcomp1 = SingleCompare(nowlevel, bline.pos1.Y)
                    lcomp2 = SingleCompare(nextlevel, bline.pos2.Y)
                Else
                    lcomp1 = SingleCompare(nowlevel, bline.pos2.Y)
                    lcomp2 = SingleCompare(nextlevel, bline.pos1.Y)
                End If
                If lcomp1 = 0 AndAlso lcomp2 = 0 Then
                    m_level(nowlevellinecount).Add(bline)
                End If
            Next
            ' Sorting must come before LineCountUp, since counter is a running sum in
            ' left-to-right order.
            CutLineSort(nowlevellinecount)
            LineCountUp(nowlevellinecount)
        Next
    End Sub

    Private Sub LineCountUp(ByVal ylevel As Integer)
        Dim bline As booleanline
        Dim csum As Integer

        csum = 0
        ' Example: pieces sorted as A up, B up, A down, B down get counters 1, 2, 1, 0.
        For lcount = 0 To m_level(ylevel).Count - 1
            bline = m_level(ylevel)(lcount)
            If bline.houkou = 1 Then
                csum += 1
            Else
                csum -= 1
            End If
            bline.counter = csum
            ' bline is a copy of the structure in the list, so the updated counter must be written
            ' back.
            m_level(ylevel)(lcount) = bline
        Next
    End Sub

    ''' <summary>
    ''' Selection sort on the middle X of each piece. Each piece spans its whole band and pieces do
    ''' not cross inside it, so this matches their left-to-right order, also where two pieces share
    ''' an end. On equal X the earlier piece stays first.
    ''' </summary>
    Private Sub CutLineSort(ByVal ylevel As Integer)
        Dim startx As Single
        Dim endx As Single
        Dim mpos As Integer
        Dim bline As booleanline
        Dim lcomp As Integer

        For cntnow = 0 To m_level(ylevel).Count - 2
            ' mpos tracks the piece with the smallest middle X found so far; a SingleCompare
            ' result of 1 moves it to the candidate.
            mpos = cntnow
            bline = m_level(ylevel)(cntnow)
            startx = (bline.pos1.X + bline.pos2.X) / 2
            For cntsub = cntnow + 1 To m_level(ylevel).Count - 1
                bline = m_level(ylevel)(cntsub)
                endx = (bline.pos1.X + bline.pos2.X) / 2
                lcomp = SingleCompare(startx, endx)
                If lcomp = 1 Then
                    mpos = cntsub
                    startx = endx
                End If
            Next
            If mpos > cntnow Then
                ' The list items are passed ByRef through the indexer, which VB handles by copying
                ' in and writing both values back, so the swap reaches the list.
                SwapBooleanLine(m_level(ylevel)(cntnow), m_level(ylevel)(mpos))
            End If
        Next
    End Sub

    Private Sub SwapBooleanLine(ByRef Aline As booleanline, ByRef Bline As booleanline)
        Dim btmp As booleanline

        btmp = Aline
        Aline = Bline
        Bline = btmp
    End Sub

    Private Function YPosIndex(ByVal y1 As Single, ByVal y2 As Single) As Integer()
        Dim spos As Integer
        Dim cukan As Integer
        Dim lcomp As Integer
        Dim tmp(1) As Integer

        ' Returns the first index equal to y1 and the first index at or after it equal to y2;
        ' callers pass the lower Y first, and both are vertex Ys already in m_polyY.
        spos = -1
        For cukan = 0 To m_polyY.Length - 1
            lcomp = SingleCompare(m_polyY(cukan), y1)
            If lcomp = 0 AndAlso spos = -1 Then
                spos = cukan
            End If
            lcomp = SingleCompare(m_polyY(cukan), y2)
            If spos >= 0 AndAlso lcomp = 0 Then
                tmp(1) = cukan
                Exit For
            End If
        Next
        tmp(0) = spos
        YPosIndex = tmp
    End Function

    Public Function PolygonExclude_A(ByVal apoly As PointF(), ByVal bpoly As PointF()) As ArrayList
        Dim rtn As ArrayList
        rtn = PolyExcludeA_B(apoly, bpoly)
        PolygonExclude_A = rtn
    End Function

    ''' <summary>
    ''' Same result, stored in exclude, with the number of its entries returned.
    ''' </summary>
    Public Function PolygonExclude_A(ByVal apoly As PointF(), ByVal bpoly As PointF(), ByRef exclude As ArrayList) As Integer
        exclude = PolyExcludeA_B(apoly, bpoly)
        PolygonExclude_A = exclude.Count
    End Function

    Public Function PolyExcludeA_B(ByVal apoly As PointF(), ByVal bpoly As PointF()) As ArrayList
        Dim rtn As ArrayList
        m_apoly = apoly
        m_bpoly = bpoly
        m_acutline = New List(Of booleanline)
        m_bcutline = New List(Of booleanline)
        ' Unlike BooleanCalc, A and B get opposite orientations, so B's pieces subtract. Example:
        ' A over X 0..10 and B over 5..15 give A up, B down, A down, B up with counters 1, 0, -1,
        ' 0, and MakeAorB keeps only 0..5, A minus B.
        If taogrfx.PolyArea(apoly, False) > 0 Then PolyAntiRotate(m_apoly)
        If taogrfx.PolyArea(bpoly, False) < 0 Then PolyAntiRotate(m_bpoly)
        ' PolyCalc is used rather than BooleanCalc, since PolyRotateCheck would turn B back to A's
        ' orientation.
        PolyCalc()
        rtn = MakeAorB()
        PolyExcludeA_B = rtn
    End Function

    Public Function PolygonIntersect(ByVal apoly As PointF(), ByVal bpoly As PointF()) As ArrayList
        Dim rtn As ArrayList

        BooleanCalc(apoly, bpoly)
        rtn = MakeAndB()
        PolygonIntersect = rtn
    End Function

    Public Function PolygonIntersect(ByVal apoly As PointF(), ByVal bpoly As PointF(), ByRef intersect As ArrayList) As Integer
        ' Same result, stored in intersect, with the number of its entries returned.
        intersect = PolygonIntersect(apoly, bpoly)
        PolygonIntersect = intersect.Count
    End Function

    Public Function PolyUnion(ByVal apoly As PointF(), ByVal bpoly As PointF()) As ArrayList
        Dim rtn As ArrayList
        BooleanCalc(apoly, bpoly)
        ' With both polygons turned the same way, spans from count 1 back to 0 cover every point
        ' inside A or B.
        rtn = MakeAorB()
        PolyUnion = rtn
    End Function

    Public Function PolyXor(ByVal apoly As PointF(), ByVal bpoly As PointF()) As ArrayList
        Dim rtn As ArrayList
        Dim tmp As ArrayList
        Dim lcount As Integer

        ' Each difference rebuilds all module state, so the first result is complete before the
        ' second call; the B minus A entries are appended, each cast to ArrayList.
        rtn = PolyExcludeA_B(apoly, bpoly)
        tmp = PolyExcludeA_B(bpoly, apoly)
        For lcount = 0 To tmp.Count - 1
            rtn.Add(CType(tmp(lcount), ArrayList))
        Next
        PolyXor = rtn
    End Function

    Private Function MakeAndB() As ArrayList
        Dim bline As booleanline
        Dim x2line As booleanline
        Dim tline As New List(Of booleanline)
        Dim levellinecount As Integer
        Dim tmp As Integer
        Dim rtn As ArrayList

        For lc = 0 To m_level.Length - 1
            levellinecount = m_level(lc).Count - 1
            For cntline = 0 To levellinecount
                bline = m_level(lc)(cntline)
                ' An upward piece reaching count 2 opens a span inside both polygons, closed only
                ' if the very next piece falls to 1. Example: A over X 0..10 and B over 5..15
                ' count 1, 2, 1, 0, so B up and A down give the span 5..10.
                If bline.houkou = 1 AndAlso bline.counter = 2 Then
                    x2line = m_level(lc)(cntline + 1)
                    If x2line.houkou = -1 AndAlso x2line.counter = 1 Then
                        tmp = BooleanLineAdd(bline, x2line, tline)
                    End If
                End If
            Next
        Next
        ' The sides and horizontal closers of all bands are joined into output polygons.
        rtn = BooleanLines2Polygon(tline)
        MakeAndB = rtn
    End Function

    Private Function BooleanLineAdd(ByVal bline1 As booleanline, ByVal bline2 As booleanline,
                                    ByRef tline As List(Of booleanline)) As Integer
        ' upper and lower start with both ends at the default point, so one that MakeHorizons
        ' leaves unset has zero length and is not added.
        Dim upper As New booleanline
        Dim lower As New booleanline

        tline.Add(bline1)
        tline.Add(bline2)
        MakeHorizons(bline1, bline2, upper, lower)
        If PointPointLength(upper.pos1, upper.pos2) > 0 Then tline.Add(upper)
        If PointPointLength(lower.pos1, lower.pos2) > 0 Then tline.Add(lower)
        ' The returned value is the list's total count, not the number just added.
        BooleanLineAdd = tline.Count
    End Function

    Private Sub MakeHorizons(ByVal bline1 As booleanline, ByVal bline2 As booleanline,
                             ByRef upper As booleanline, ByRef lower As booleanline)
        ' Pieces going the same way have their lower ends both at pos1; opposite pieces have them
        ' at pos1 and pos2. Example: (0,0)-(2,5) up and (10,5)-(8,0) down give lower (0,0)-(8,0)
        ' and upper (2,5)-(10,5); a side meeting at one point gets no segment.
        If bline1.houkou = bline2.houkou Then
            If PointPointLength(bline1.pos1, bline2.pos1) > 0 Then
                lower.pos1 = bline1.pos1
                lower.pos2 = bline2.pos1
            End If
            If PointPointLength(bline1.pos2, bline2.pos2) > 0 Then
                upper.pos1 = bline1.pos2
                upper.pos2 = bline2.pos2
            End If
        Else
            If PointPointLength(bline1.pos1, bline2.pos2) > 0 Then
                lower.pos1 = bline1.pos1
                lower.pos2 = bline2.pos2
            End If
            If PointPointLength(bline1.pos2, bline2.pos1) > 0 Then
                upper.pos1 = bline1.pos2
                upper.pos2 = bline2.pos1
            End If
        End If
    End Sub

    Private Function BooleanLines2Polygon(ByVal bline As List(Of booleanline)) As ArrayList
        ' Only the end points carry over; direction, polygon and counts are dropped.
        Dim tline(bline.Count - 1) As TaoLine
        Dim cnt As Integer
        Dim rtn As ArrayList

        For cnt = 0 To bline.Count - 1
            tline(cnt).pos1 = bline(cnt).pos1
            tline(cnt).pos2 = bline(cnt).pos2
        Next
        rtn = TaoLine2Polygon(tline)
        BooleanLines2Polygon = rtn
    End Function

    Private Function MakeAorB() As ArrayList
        Dim bline As booleanline
        Dim x2line As booleanline
        Dim tline As New List(Of booleanline)
        Dim levellinecount As Integer
        Dim i1 As Integer
        Dim tmp As Integer
        Dim rtn As ArrayList

        For lc = 0 To m_level.Length - 1
            levellinecount = m_level(lc).Count - 1
            ' i1 marks the piece that closed the last span; pieces before it are skipped, so
            ' upward pieces nested inside a span open no new one.
            i1 = 0
            For cntline = 0 To levellinecount
                If cntline >= i1 Then
                    bline = m_level(lc)(cntline)
                    If bline.houkou = 1 AndAlso bline.counter = 1 Then
                        i1 = cntline
                        ' Scans forward for the first downward piece bringing the count back to 0.
                        ' With counters 1, 2, 1, 0 for A up, B up, A down, B down over X 0..10 and
                        ' 5..15, one span 0..15 results.
                        Do While i1 < levellinecount
                            i1 += 1
                            x2line = m_level(lc)(i1)
                            If x2line.houkou = -1 AndAlso x2line.counter = 0 Then
                                tmp = BooleanLineAdd(bline, x2line, tline)
                                Exit Do
                            End If
                        Loop
                    End If
                End If
            Next
        Next
        rtn = BooleanLines2Polygon(tline)
        MakeAorB = rtn
    End Function

    Private Function TaoLine2Polygon(ByVal tline As TaoLine()) As ArrayList
        Dim rtn As ArrayList

        ' Segments go first to OverLapLineDel and then to Lines2Poly, which fills rtn.
        OverLapLineDel(tline, 0)
        rtn = New ArrayList
        Lines2Poly(tline, rtn, True, True)
        TaoLine2Polygon = rtn
    End Function

End Module
