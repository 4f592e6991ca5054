' Computes boolean combinations of two polygons A and B (intersection, A minus B, B minus A,
' union, exclusive-or and an outer outline) by cutting every edge into pieces and tagging each
' piece. Calc resets the per-run lists and turns both point arrays into edge arrays. It then fills
' m_aline and m_bline with pieces tagged 1 or 2, depending on where their end points fall relative
' to the other polygon. Edges lying along an edge of the other polygon are skipped there and are
' later split by PolyABLapCut into m_lapline pieces tagged 3 or 5. Each Polygon* function must run
' after a Calc: it picks pieces by tag, closes open ends, drops dangling pieces and lets
' Lines2Poly rebuild rings. The ArrayList overload of Calc runs the first ring of each list and
' then uses ReCalc to cut further rings out of each result.
Option Compare Text

Public Class clspolygon
    Implements IDisposable
    '----------------------------------------
    Private Const _EXCLUDE = 1
    Private Const _INTERSECT = 2
    ''' <summary>
    ''' Tags for m_lapline pieces where an A edge and a B edge coincide: _SAMELAP when the Houkou
    ''' values match, _ANTILAP when they differ (see MidCut, MidCutAdd, ABlinelapCut).
    ''' </summary>
    Private Const _SAMELAP = 3
    Private Const _ANTILAP = 5
    '----------------------------------------
    'A island polygon
    Private m_apoly(-1) As PointF
    ''' <summary>
    ''' Edge array of A built by Calc. MidCut and MidCutAdd look edges up here by index, so it must
    ''' belong to the same Calc as m_apoly.
    ''' </summary>
    Private m_atline() As zenteNix.taogrfx.TaoLine
    ''' <summary>
    ''' Ring list for the ArrayList overload of Calc. Ring 0 is the one actually combined; ReCalc
    ''' and ABlinelapCut read rings from index 1 upward.
    ''' </summary>
    Private m_apolyarr As New ArrayList
    'B island polygon
    Private m_bpoly(-1) As PointF
    Private m_btline(-1) As zenteNix.taogrfx.TaoLine
    Private m_bpolyarr As New ArrayList
    '----------------------------------------
    'A line Eyewood , Waywood or SameLap
    Private m_aline(-1) As zenteNix.taogrfx.TaoLine
    'B line Eyewood , Waywood or SameLap
    Private m_bline(-1) As zenteNix.taogrfx.TaoLine
    'Two polygon OverLap Line
    Private m_lap As Integer = 0
    ''' <summary>
    ''' Filled only by OverlapLineAdd, with prop 3 or 5. ModuleInit empties it at the start of every
    ''' Calc.
    ''' </summary>
    Private m_lapline(-1) As zenteNix.taogrfx.TaoLine
    'A B Min Max point
    Private m_amin, m_amax As PointF
    ''' <summary>
    ''' Bounding boxes from PolyMinMax, passed to every PolyInside call against the matching
    ''' polygon. They are valid only after Calc has set them.
    ''' </summary>
    Private m_bmin, m_bmax As PointF
    'calc line option data
    Private m_calclinedata As String
    '----------------------------------------
    Private m_ablap As New ArrayList
    '----------------------------------------
    Private fmt As String = "  No.{0} ({1}-{2})--({3}-{4}) [{5}]" & vbCrLf
    Private disposedValue As Boolean

    ''' <summary>Find A line belong Index [pos1-pos2] SameDirection line</summary>
    Private Function AlineIndex(ByVal pos1 As PointF, _
                                ByVal pos2 As PointF) As Integer
        ' Walks consecutive point pairs of A. Pair (i-1, i) is edge i-1, so the first pair
        ' overlapping pos1-pos2 gives i-1. Returns -1 when no pair overlaps, including when A has
        ' only one point.
        Dim n As Integer = m_apoly.Length - 1
        '        1st left point
        Dim l As PointF = m_apoly(0)
        Dim r As PointF
        'loop for all polygons points
        For i As Integer = 1 To n
            r = m_apoly(i)
            '== 2 line Over Lap True
            If zenteNix.taogrfx.LineOverLapTrue(pos1, pos2, l, r) = True Then
                Return i - 1
            End If
            '    no.2 on left point
            l = r
        Next i
        Return -1
    End Function

    ''' <summary>Find B line belong Index [pos1-pos2] SameDirection line</summary>
    Private Function BlineIndex(ByVal pos1 As PointF, _
                                ByVal pos2 As PointF) As Integer
        ' Same search as AlineIndex, over the points of B.
        Dim n As Integer = m_bpoly.Length - 1
        '        1st left point
        Dim l As PointF = m_bpoly(0)
        Dim r As PointF
        'loop for all polygons points
        For i As Integer = 1 To n
            r = m_bpoly(i)
            '== 2 line Over Lap True
            If zenteNix.taogrfx.LineOverLapTrue(pos1, pos2, l, r) = True Then
                Return i - 1
            End If
            '    no.2 on left point
            l = r
        Next i
        Return -1
    End Function


    Private Function PolyLineIndex(ByVal pos1 As PointF, _
                                   ByVal pos2 As PointF, _
                                   ByVal tline() As zenteNix.taogrfx.TaoLine) As Integer
        ' Same search over an edge array instead of a point array. It returns the index of the
        ' first overlapping edge, and -1 for an empty array or no match.
        Dim n As Integer = tline.Length - 1
        Dim p1, p2 As PointF
        For i As Integer = 0 To n
            p1 = tline(i).pos1
            p2 = tline(i).pos2
            If zenteNix.taogrfx.LineOverLapTrue(pos1, pos2, p1, p2) = True Then
                Return i
            End If
        Next
        Return -1
    End Function

    ''' <summary>
    ''' Get and Set hand over the array reference itself. Setting it does not recompute anything,
    ''' and the next Calc replaces it.
    ''' </summary>
    Public Property Apolygon() As PointF()
        Get
            Return (m_apoly)
        End Get
        Set(ByVal value As PointF())
            m_apoly = value
        End Set
    End Property

    Public Property Bpolygon() As PointF()
        Get
            Return (m_bpoly)
        End Get
        Set(ByVal value As PointF())
            m_bpoly = value
        End Set
    End Property

    ''' <summary>
    ''' Assigned by the ArrayList overload of Calc. Changing it afterwards affects later ReCalc and
    ''' ABlinelapCut reads.
    ''' </summary>
    Public Property ApolygonArray() As ArrayList
        Get
            Return (m_apolyarr)
        End Get
        Set(ByVal value As ArrayList)
            m_apolyarr = value
        End Set
    End Property
    Public Property BpolygonArray() As ArrayList
        Get
            Return (m_bpolyarr)
        End Get
        Set(ByVal value As ArrayList)
            m_bpolyarr = value
        End Set
    End Property

    ''' <summary>
    ''' Text written by the last PolygonIntersect, PolygonExclude_A/B, PolygonUnion, PolygonXor or
    ''' PolygonOutline call. It is Nothing until one of them runs.
    ''' </summary>
    Public ReadOnly Property CalcLineData As String
        Get
            Return (m_calclinedata)
        End Get
    End Property


    ''' <summary>
    ''' Splits p1-p2 at the crossing points in arr and appends the pieces to tline. The piece at p1
    ''' is tagged from r1 and the piece at p2 from r2 (0 gives exclude, any other value gives
    ''' intersect). Middle pieces alternate. Example with one crossing o and r1 = 0, r2 = 1: p1-o is
    ''' exclude and o-p2 is intersect.
    ''' </summary>
    Private Sub CrossPosMakeLine(ByVal p1 As PointF, _
                                 ByVal p2 As PointF, _
                                 ByVal r1 As Integer, _
                                 ByVal r2 As Integer, _
                                 ByVal arr As ArrayList, _
                                 ByRef tline() As zenteNix.taogrfx.TaoLine)
        If arr.Count = 1 Then
            Dim o As PointF = arr(0)
            If r1 = 0 Then
                ExcludeLineAdd(p1, o, tline)
            Else
                IntersectLineAdd(p1, o, tline)
            End If
            If r2 = 0 Then
                ExcludeLineAdd(o, p2, tline)
            Else
                IntersectLineAdd(o, p2, tline)
            End If
        Else
            ' slist is the same ArrayList object as arr, so p1 and p2 are also appended to the
            ' caller's list.
            Dim slist As ArrayList = arr
            slist.Add(p1)
            slist.Add(p2)
            Dim pxy() As PointF = zenteNix.taovalue.ArrayList2PointF(slist, 0)
            Dim n As Integer = pxy.Length
            ' After sorting with p1 as reference, pxy(0)-pxy(1) is treated as the piece touching
            ' p1 and pxy(n-2)-pxy(n-1) as the piece touching p2. That is why those two pieces take
            ' r1 and r2.
            zenteNix.taogrfx.PointFSort(pxy, p1)
            ' A zero-length piece appears when a crossing point coincides with p1 or p2; it is
            ' skipped so no degenerate line is stored.
            If zenteNix.taovalue.PointPointLength(pxy(0), pxy(1)) > 0 Then
                If r1 = 0 Then
                    ExcludeLineAdd(pxy(0), pxy(1), tline)
                Else
                    IntersectLineAdd(pxy(0), pxy(1), tline)
                End If
            End If
            If zenteNix.taovalue.PointPointLength(pxy(n - 2), pxy(n - 1)) > 0 Then
                If r2 = 0 Then
                    ExcludeLineAdd(pxy(n - 2), pxy(n - 1), tline)
                Else
                    IntersectLineAdd(pxy(n - 2), pxy(n - 1), tline)
                End If
            End If
            Dim j As Integer
            ' The first middle piece takes the tag opposite the p1 piece. Example: two crossings
            ' give n = 4 and pieces 0-1, 1-2, 2-3; with r1 = 0, piece 0-1 is exclude and the
            ' middle piece 1-2 is intersect.
            If r1 = 0 Then
                j = 1
            Else
                j = 0
            End If
            ' Runs only when n >= 4. With a single extra point, n = 3 and the first and last
            ' pieces already cover the whole segment.
            For i As Integer = 1 To n - 3
                If zenteNix.taovalue.PointPointLength(pxy(i), pxy(i + 1)) > 0 Then
                    If j = 0 Then
                        ExcludeLineAdd(pxy(i), pxy(i + 1), tline)
                    Else
                        IntersectLineAdd(pxy(i), pxy(i + 1), tline)
                    End If
                End If
                j = 1 - j
            Next
        End If
    End Sub

    ''' <summary>
    ''' Cuts orgline at the points in arr. orgline is changed through ByRef to keep only its first
    ''' piece, and the remaining pieces are appended to tline. With prop = 0 the tags alternate,
    ''' starting opposite orgline.prop; with a nonzero prop every piece gets that tag.
    ''' </summary>
    Private Sub MakeAddTaoLine(ByRef orgline As zenteNix.taogrfx.TaoLine, _
                                ByRef tline() As zenteNix.taogrfx.TaoLine, _
                                ByVal arr As ArrayList, _
                                ByVal prop As Integer)
        Dim p0 As Integer = orgline.prop
        Dim pp As PointF
        Dim po1 As PointF = orgline.pos1
        Dim po2 As PointF = orgline.pos2
        If arr.Count = 1 Then
            Dim o As PointF = arr(0)
            pp = o
            ' With one cut point o, orgline becomes pos1-o and o-pos2 is the single piece
            ' appended.
            orgline.pos2 = pp
            If prop = 0 Then
                If p0 = _EXCLUDE Then
                    ExcludeLineAdd(pp, po2, tline)
                Else
                    IntersectLineAdd(pp, po2, tline)
                End If
            Else
                If prop = _EXCLUDE Then
                    ExcludeLineAdd(pp, po2, tline)
                Else
                    IntersectLineAdd(pp, po2, tline)
                End If
            End If
        Else
            ' arr2 is the caller's list, so pos1 and pos2 are added to it in place; the Contains
            ' checks keep them from being listed twice.
            Dim arr2 As ArrayList = arr
            If arr2.Contains(po1) = False Then
                arr2.Add(po1)
            End If
            If arr2.Contains(po2) = False Then
                arr2.Add(po2)
            End If
            Dim pxy() As PointF = zenteNix.taovalue.ArrayList2PointF(arr2, 0)
            Dim n As Integer = pxy.Length
            zenteNix.taogrfx.PointFSort(pxy, po1)
            ' pxy(0) is taken as pos1 after sorting from it, so pxy(0)-pxy(1) stays in orgline and
            ' the loop starts at piece 1.
            orgline.pos2 = pxy(1)
            If prop = 0 Then
                ' 3 - p0 swaps 1 and 2. Example: orgline.prop = 1 gives the first appended piece
                ' tag 2, then 1, then 2.
                p0 = 3 - p0
            End If
            For i As Integer = 1 To n - 2
                If prop = 0 Then
                    If p0 = _EXCLUDE Then
                        ExcludeLineAdd(pxy(i), pxy(i + 1), tline)
                    Else
                        IntersectLineAdd(pxy(i), pxy(i + 1), tline)
                    End If
                    p0 = 3 - p0
                Else
                    If prop = _EXCLUDE Then
                        ExcludeLineAdd(pxy(i), pxy(i + 1), tline)
                    Else
                        IntersectLineAdd(pxy(i), pxy(i + 1), tline)
                    End If
                End If
            Next
        End If
    End Sub


    ''' <summary>
    ''' Adds addarr to arr when the first stored list it is checked against differs from it in count
    ''' or content. It is skipped only when every stored list has the same count and holds all of
    ''' its elements. An empty arr takes it directly.
    ''' </summary>
    Private Sub LapPosAdd(ByRef arr As ArrayList, _
                        ByVal addarr As ArrayList)
        Dim sarr As ArrayList
        If arr.Count = 0 Then
            arr.Add(addarr)
        Else
            For i As Integer = 0 To arr.Count - 1
                sarr = arr(i)
                If sarr.Count <> addarr.Count Then
                    arr.Add(addarr)
                    Exit For
                End If
                For j As Integer = 0 To addarr.Count - 1
                    If sarr.Contains(addarr(j)) = False Then
                        arr.Add(addarr)
                        Return
                    End If
                Next
            Next
        End If
    End Sub


    '-----------------------------------------封入
    Public Sub Calc(ByVal apoly() As PointF, _
                ByVal bpoly() As PointF)
        'Clear tmp variant
        ModuleInit()
        ' The check comes after ModuleInit, so an empty input still clears the previous result
        ' lists and every Polygon* call then sees no pieces.
        If (apoly.Length = 0) OrElse (bpoly.Length = 0) Then
            Return
        End If
        '
        m_apoly = apoly
        m_bpoly = bpoly
        ' Bounding boxes must exist before PolyTaoLineCross and FirstEndAdd call PolyInside with
        ' them.
        zenteNix.taogrfx.PolyMinMax(m_apoly, m_amin, m_amax)
        zenteNix.taogrfx.PolyMinMax(m_bpoly, m_bmin, m_bmax)
        '
        Dim atline() As zenteNix.taogrfx.TaoLine = dorlenex.Poly2Taolines(apoly)
        Dim btline() As zenteNix.taogrfx.TaoLine = dorlenex.Poly2Taolines(bpoly)
        ' Stored for MidCut and MidCutAdd, which index these arrays with edge numbers taken from
        ' PolyABLap.
        m_atline = atline
        m_btline = btline

        ' Classifies A's edges against B into m_aline, then B's edges against A into m_bline. ii
        ' counts edges of one polygon lying along an edge of the other; PolyTaoLineCross leaves
        ' those edges out.
        Dim ii As Integer = PolyTaoLineCross(atline, btline, bpoly, m_bmin, m_bmax, m_aline)
        ii += PolyTaoLineCross(btline, atline, apoly, m_amin, m_amax, m_bline)
        ' Only when some edges lie along each other are the pairs collected and split into
        ' m_lapline pieces. Without this step those edge stretches would appear in no list.
        If ii > 0 Then
            Dim ablap As New ArrayList
            Dim lc As Integer = PolyABLap(atline, btline, ablap)
            If lc > 0 Then
                PolyABLapCut(atline, btline, ablap)
            End If
        End If


    End Sub

    ''' <summary>
    ''' Runs the full cut, then builds the requested result from the tagged pieces. A calcjob
    ''' outside the enum returns an empty list.
    ''' </summary>
    Public Function Calc(ByVal apoly() As PointF, _
                     ByVal bpoly() As PointF, _
                     ByVal calcjob As PolygonBoolean) As ArrayList
        Calc(apoly, bpoly)
        Dim retpoly As New ArrayList
        Select Case calcjob
            Case PolygonBoolean._PolygonAND
                retpoly = PolygonIntersect()
            Case PolygonBoolean._PolygonANOTB
                retpoly = PolygonExclude_A()
            Case PolygonBoolean._PolygonBNOTA
                retpoly = PolygonExclude_B()
            Case PolygonBoolean._PolygonOR
                retpoly = PolygonUnion()
            Case PolygonBoolean._PolygonXOR
                retpoly = PolygonXor()
        End Select
        Return (retpoly)
    End Function


    ''' <summary>
    ''' Each entry of lap is {A edge index, B edge index, ...} as built by PolyABLap, and is handled
    ''' independently.
    ''' </summary>
    Private Sub PolyABLapCut(ByVal aline() As zenteNix.taogrfx.TaoLine, _
                             ByVal bline() As zenteNix.taogrfx.TaoLine, _
                             ByRef lap As ArrayList)
        Dim arr As ArrayList
        For i As Integer = 0 To lap.Count - 1
            arr = lap(i)
            PolyLineLapCut(arr, aline, bline)
        Next
    End Sub
    ''' <summary>
    ''' Collects every cut point along one A edge: its end points, its crossings with B, and, for
    ''' each B edge lying on it, that edge's end points and its crossings with A. MidCut then runs
    ''' once per B edge. along keeps growing across B edges, so later calls also see points gathered
    ''' for earlier ones.
    ''' </summary>
    Private Sub PolyLineLapCut(ByVal arr As ArrayList, _
                               ByVal aline() As zenteNix.taogrfx.TaoLine, _
                               ByVal bline() As zenteNix.taogrfx.TaoLine)
        Dim aindex As Integer
        Dim bindex As Integer
        Dim along As New ArrayList
        Dim cross As New ArrayList
        Dim key As Integer
        aindex = arr(0)
        Dim penA1 As PointF = aline(aindex).pos1
        Dim penA2 As PointF = aline(aindex).pos2
        '--------------------------------------
        along.Add(penA1)
        along.Add(penA2)
        key = dorleNex.Houkou(penA1, penA2)
        '--------------------------------------
        cross = TaolineCrossPos(penA1, penA2, bline)
        Dim penB1, penB2 As PointF
        '--------------------------------------
        Dim penk As PointF = penA1
        Dim penc As PointF
        For i As Integer = 0 To cross.Count - 1
            penc = cross(i)
            If along.Contains(penc) = False Then
                along.Add(penc)
            End If
        Next
        ' Removes the A index from the shared entry in place, leaving only B indices for the loop.
        ' The list held in the caller's lap entry is changed as well.
        arr.RemoveAt(0)
        For j As Integer = 0 To arr.Count - 1
            bindex = arr(j)
            penB1 = bline(bindex).pos1
            If along.Contains(penB1) = False Then
                along.Add(penB1)
            End If
            penB2 = bline(bindex).pos2
            If along.Contains(penB2) = False Then
                along.Add(penB2)
            End If
            cross = TaolineCrossPos(penB1, penB2, aline)
            For i As Integer = 0 To cross.Count - 1
                penc = cross(i)
                If along.Contains(penc) = False Then
                    along.Add(penc)
                End If
            Next
            'sort local arr
            MidCut(along, aindex, bindex)
        Next
    End Sub

    ''' <summary>
    ''' For each edge pa-pb of atline, gets PolyInside codes for both end points against poly and
    ''' gathers crossing points with btline. Edges that lie along no btline edge are added to aline,
    ''' whole or split. The return value is the total number of overlapping edge pairs found.
    ''' </summary>
    Private Function PolyTaoLineCross(ByVal atline() As zenteNix.taogrfx.TaoLine, _
                                      ByVal btline() As zenteNix.taogrfx.TaoLine, _
                                      ByVal poly() As PointF, _
                                      ByVal minp As PointF, _
                                      ByVal maxp As PointF, _
                                      ByRef aline() As zenteNix.taogrfx.TaoLine) As Integer
        'poly all pa-pa+1 line cross check
        Dim cArr As New ArrayList
        Dim c As Integer
        Dim pin, pout As Integer
        Dim pa, pb As PointF
        'cross
        Dim posn As Integer = 0

        Dim along As New ArrayList
        For i As Integer = 0 To atline.Length - 1
            pa = atline(i).pos1
            pb = atline(i).pos2
            pin = zenteNix.taogrfx.PolyInside(poly, pa, minp, maxp)
            pout = zenteNix.taogrfx.PolyInside(poly, pb, minp, maxp)
            '    'if 2 eye inside or outside
            '    ' then TaoLine cross check
            cArr = New ArrayList
            ' c counts btline edges that pa-pb lies along. When c is nonzero, the edge is left to
            ' the overlap cut in Calc.
            c = TaoLinePolyCross(pa, pb, btline, cArr)
            If c = 0 Then
                'cross 0 eye check false
                If cArr.Count = 0 Then
                    ' Tagging without crossings: a 0 at either end gives exclude; otherwise a 1 at
                    ' either end gives intersect; both >= 100 gives intersect. Other combinations
                    ' add nothing. Example: pin = 0 and pout = 100 gives exclude.
                    If (pin = 0) OrElse (pout = 0) Then
                        ExcludeLineAdd(pa, pb, aline)
                    ElseIf (pin = 1) OrElse (pout = 1) Then
                        IntersectLineAdd(pa, pb, aline)
                    ElseIf (pin >= 100) AndAlso (pout >= 100) Then
                        IntersectLineAdd(pa, pb, aline)
                    End If
                Else
                    'cross make line & add
                    CrossPosMakeLine(pa, pb, pin, pout, cArr, aline)
                End If
            End If
            posn += c

        Next
        Return posn
    End Function

    ''' <summary>
    ''' Gathers into arr the points where pos1-pos2 meets the edges of polyline, and returns how
    ''' many edges it lies along. Points are added only when both the LineCrossPoint result and the
    ''' LineAndPoint check against the edge fall in the accepted ranges. ArrayList.Contains uses
    ''' PointF value equality, so an exactly repeated point is stored once.
    ''' </summary>
    Private Function TaoLinePolyCross(ByVal pos1 As PointF, _
                                  ByVal pos2 As PointF, _
                                  ByVal polyline() As zenteNix.taogrfx.TaoLine, _
                                  ByRef arr As ArrayList) As Integer
        Dim retlap As Integer = 0
        Dim li As Integer = polyline.Length - 1
        Dim lp1, lp2, pc As PointF
        Dim lap As zenteNix.taogrfx.TaoLINEPOINT
        For lpcnt As Integer = 0 To li
            lp1 = polyline(lpcnt).pos1
            lp2 = polyline(lpcnt).pos2
            lap = zenteNix.taogrfx.LineCrossPoint(pos1, pos2, lp1, lp2, pc, 4)
            If (lap > 2) AndAlso (lap < 6) Then
                lap = zenteNix.taogrfx.LineAndPoint(lp1, lp2, pc)
                If (lap > 2) AndAlso (lap < 6) Then
                    If arr.Contains(pc) = False Then
                        arr.Add(pc)
                    End If
                ElseIf (lap = 2) OrElse (lap = 6) Then
                    'only cross point
                    If Laptrue(pos1, pos2, polyline) = False Then
                        ' Added with the same duplicate check as the branch above.
                        If arr.Contains(pc) = False Then
                            arr.Add(pc)
                        End If
                    End If
                End If
            Else
                'line2 isnertside
                If zenteNix.taogrfx.LineOverLapTrue(pos1, pos2, lp1, lp2) = True Then
                    retlap += 1
                End If
            End If
        Next
        Return retlap
    End Function

    ''' <summary>
    ''' Same point gathering and overlap count as TaoLinePolyCross. In addition, at an accepted
    ''' crossing whose polyline edge starts outside the other polygon (PolyInside 0), that polyline
    ''' edge is split at pc: lp1-pc becomes exclude and pc-lp2 becomes intersect. The pieces go to
    ''' m_aline when ab = 1, otherwise to m_bline.
    ''' </summary>
    Private Function PolyLineCrossCut(ByVal pos1 As PointF, _
                               ByVal pos2 As PointF, _
                               ByVal polyline() As zenteNix.taogrfx.TaoLine, _
                               ByVal ab As Integer, _
                               ByRef arr As ArrayList) As Integer
        Dim retlap As Integer = 0
        Dim li As Integer = polyline.Length - 1
        Dim lp1, lp2, pc As PointF
        Dim lap As zenteNix.taogrfx.TaoLINEPOINT
        Dim posin As Integer
        For lpcnt As Integer = 0 To li
            lp1 = polyline(lpcnt).pos1
            lp2 = polyline(lpcnt).pos2
            lap = zenteNix.taogrfx.LineCrossPoint(pos1, pos2, lp1, lp2, pc, 4)
            If (lap > 2) AndAlso (lap < 6) Then
                lap = zenteNix.taogrfx.LineAndPoint(lp1, lp2, pc)
                If (lap > 2) AndAlso (lap < 6) Then
                    If arr.Contains(pc) = False Then
                        arr.Add(pc)
                    End If
                    If ab = 1 Then
                        'a line intersect b
                        posin = zenteNix.taogrfx.PolyInside(m_bpoly, lp1, m_bmin, m_bmax)
                        If posin = 0 Then
                            'a line
                            ExcludeLineAdd(lp1, pc, m_aline)
                            IntersectLineAdd(pc, lp2, m_aline)
                        End If
                    Else
                        'b line intersect a
                        posin = zenteNix.taogrfx.PolyInside(m_apoly, lp1, m_amin, m_amax)
                        If posin = 0 Then
                            ExcludeLineAdd(lp1, pc, m_bline)
                            IntersectLineAdd(pc, lp2, m_bline)
                        End If
                    End If
                ElseIf (lap = 2) OrElse (lap = 6) Then
                    'only cross point
                    If Laptrue(pos1, pos2, polyline) = False Then
                        If arr.Contains(pc) = False Then
                            arr.Add(pc)
                        End If
                    End If
                End If
            Else
                'line2 isnertside
                If zenteNix.taogrfx.LineOverLapTrue(pos1, pos2, lp1, lp2) = True Then
                    retlap += 1
                End If
            End If
        Next
        Return retlap
    End Function

    ''' <summary>
    ''' True as soon as any polyline edge overlaps pos1-pos2. An empty polyline gives False.
    ''' </summary>
    Private Function Laptrue(ByVal pos1 As PointF, _
                              ByVal pos2 As PointF, _
                              ByVal polyline() As zenteNix.taogrfx.TaoLine) As Boolean
        Dim li As Integer = polyline.Length - 1
        For i As Integer = 0 To li
            If zenteNix.taogrfx.LineOverLapTrue(polyline(i).pos1, polyline(i).pos2, pos1, pos2) = True Then
                Return (True)
            End If
        Next
        Return (False)

    End Function

    ''' <summary>
    ''' For every A edge, lists the B edges lying along it. Each entry is the A index followed by
    ''' those B indices; example: A edge 2 along B edges 0 and 5 gives {2, 0, 5}. A edges with no
    ''' partner get no entry. Returns the number of entries.
    ''' </summary>
    Private Function PolyABLap(ByVal aline() As zenteNix.taogrfx.TaoLine, _
                                    ByVal bline() As zenteNix.taogrfx.TaoLine, _
                                    ByRef lap As ArrayList) As Integer
        Dim ablap As New ArrayList
        Dim aj As New ArrayList
        Dim an As Integer = aline.Length - 1
        Dim bn As Integer = bline.Length - 1
        Dim a1, a2, b1, b2 As PointF

        For an_count As Integer = 0 To an
            a1 = aline(an_count).pos1
            a2 = aline(an_count).pos2
            aj = New ArrayList
            For bn_count As Integer = 0 To bn
                b1 = bline(bn_count).pos1
                b2 = bline(bn_count).pos2
                '== 2 line Over Lap True
                If zenteNix.taogrfx.LineOverLapTrue(a1, a2, b1, b2) = True Then
                    aj.Add(bn_count)
                End If
            Next
            If aj.Count > 0 Then
                aj.Insert(0, an_count)
                ablap.Add(aj)
            End If
        Next

        ' Replaces the caller's list through ByRef, so whatever list was passed in is discarded.
        lap = ablap
        Return (ablap.Count)
    End Function

    ''' <summary>
    ''' Returns 1 and sets cp to the crossing with the first consecutive point pair whose
    ''' LineCrossPoint result is 3 to 5. Otherwise returns 0 and leaves cp unchanged. Only pairs
    ''' poly(i)-poly(i+1) are tried, so a closing edge is tested only if the array repeats its first
    ''' point.
    ''' </summary>
    Private Function TaoLinePolyCross(ByVal pos1 As PointF, _
                                          ByVal pos2 As PointF, _
                                          ByVal poly() As PointF, _
                                          ByRef cp As PointF) As Integer
        Dim cp1 As PointF
        Dim ret As zenteNix.taogrfx.TaoLINEPOINT
        'polygons        like aline
        For i As Integer = 0 To poly.Length - 2
            ret = zenteNix.taogrfx.LineCrossPoint(pos1, pos2, poly(i), poly(i + 1), cp1, 4)
            If (ret > 2) AndAlso (ret < 6) Then
                cp = cp1
                Return 1
            End If
        Next
        Return 0
    End Function

    ''' <summary>
    ''' Expects ablap laid out as {line index, segment start, segment end, ring indices...}. It
    ''' removes the indexed line from m_bline (ab = 1) or m_aline, then collects points along
    ''' org1-org2 from coinciding edges and crossing points of each listed ring. The sorted pieces
    ''' are tagged: ends through FirstEndAdd, middle pieces that lie on a collected coinciding edge
    ''' as _SAMELAP or _ANTILAP.
    ''' </summary>
    Private Sub ABlinelapCut(ByVal ab As Integer, _
                             ByVal ablap As ArrayList)
        Dim apoly() As PointF
        Dim aline() As zenteNix.taogrfx.TaoLine
        Dim ap As Integer
        Dim arr As New ArrayList
        Dim org1 As PointF = ablap(1)
        Dim org2 As PointF = ablap(2)
        Dim pyz As Integer = ablap(0)

        Dim polyarr As New ArrayList
        Dim arrcw As Integer
        Dim l1 As PointF
        Dim l2 As PointF
        Dim pline As zenteNix.taogrfx.TaoLine

        Dim c1 As PointF
        Dim ret As zenteNix.taogrfx.TaoLINEPOINT
        '
        If ab = 1 Then
            TaoLineRemove(m_bline, pyz)
        Else
            TaoLineRemove(m_aline, pyz)
        End If
        '
        arr.Add(org1)
        arr.Add(org2)
        For k As Integer = 3 To ablap.Count - 1
            ap = ablap(k)
            If ab = 1 Then
                apoly = zenteNix.taovalue.ArrayList2PointF(m_apolyarr, ap)
            Else
                apoly = zenteNix.taovalue.ArrayList2PointF(m_bpolyarr, ap)
            End If
            ' arrcw is overwritten for each ring, so the tagging loop below uses the direction of
            ' the last ring in the list.
            arrcw = zenteNix.taogrfx.PolyDirection(apoly)
            'aline
            aline = dorlenex.Poly2Taolines(apoly)
            For i As Integer = 0 To aline.Length - 1
                l1 = aline(i).pos1
                l2 = aline(i).pos2
                If zenteNix.taogrfx.LineOverLapTrue(l1, l2, org1, org2) Then
                    polyarr.Add(aline(i))

                    If arr.Contains(l1) = False Then
                        arr.Add(l1)
                    End If
                    If arr.Contains(l2) = False Then
                        arr.Add(l2)
                    End If

                Else

                    ret = zenteNix.taogrfx.LineCrossPoint(org1, org2, l1, l2, c1, 4)
                    If (ret > 2) AndAlso (ret < 6) Then
                        ret = zenteNix.taogrfx.LineAndPoint(l1, l2, c1)
                        ' Accepts LineAndPoint results 2 through 6, wider than the 3 to 5 used in
                        ' TaoLinePolyCross, so meeting points at the ends of l1-l2 also become
                        ' cuts.
                        If ret >= 2 AndAlso (ret <= 6) Then
                            If arr.Contains(c1) = False Then
                                arr.Add(c1)
                            End If
                        End If
                    End If

                End If
            Next
        Next

        Dim arra() As PointF = zenteNix.taovalue.ArrayList2PointF(arr, 0)
        ' Sorting from org1 makes consecutive entries of arra the pieces of the segment in order,
        ' which the piece loop below depends on.
        zenteNix.taogrfx.PointFSort(arra, org1)
        Dim count As Integer = 0
        Dim arrncw As Integer = dorlenex.Houkou(org1, org2)
        Dim si As Integer = 0
        Dim ei As Integer = arra.Length - 2
        ' FirstEndAdd may already have tagged the first and last pieces; it moves si and ei inward
        ' so the loop does not tag them again.
        FirstEndAdd(arra, si, ei)
        For i As Integer = si To ei
            org1 = arra(i)
            org2 = arra(i + 1)
            '
            count = 0
            For j As Integer = 0 To polyarr.Count - 1
                pline = polyarr(j)
                If zenteNix.taogrfx.LineOverLapTrue(pline.pos1, pline.pos2, org1, org2) Then
                    count = dorlenex.Houkou(pline.pos1, pline.pos2)
                    Exit For
                End If
            Next
            ' count stays 0 when no collected coinciding edge covers the piece, and such a piece
            ' is skipped. Only a positive Houkou value from the matching edge leads to a lap line.
            If count > 0 Then
                arrncw = dorlenex.Houkou(org1, org2)
                ' A negative ring direction flips the rule. Example: with arrcw < 0, equal Houkou
                ' values give _SAMELAP; with arrcw >= 0, equal values give _ANTILAP.
                If arrcw < 0 Then
                    If arrncw = count Then
                        OverlapLineAdd(org1, org2, _SAMELAP)
                    Else
                        OverlapLineAdd(org1, org2, _ANTILAP)
                    End If
                Else
                    If arrncw <> count Then
                        OverlapLineAdd(org1, org2, _SAMELAP)
                    Else
                        OverlapLineAdd(org1, org2, _ANTILAP)
                    End If
                End If
            End If
        Next
    End Sub

    ''' <summary>
    ''' po holds the sorted points of a segment. The first piece po(0)-po(1) is tagged against A
    ''' into m_bline and against B into m_aline, using PolyInside at po(0). The last piece is tagged
    ''' the same way using the last point. A tagged end moves si to 1 or ei to Length - 3 so the
    ''' caller's middle loop skips it. Any PolyInside result other than 0 or 1 leaves the bound
    ''' unchanged.
    ''' </summary>
    Private Sub FirstEndAdd(ByVal po() As PointF, _
                            ByRef si As Integer, _
                            ByRef ei As Integer)
        Dim posin As Integer
        '        for first line add
        '       insert top aline to bline
        posin = zenteNix.taogrfx.PolyInside(m_apoly, po(0), m_amin, m_amax)
        '        on or out
        If posin = 0 Then
            '            not on line
            ExcludeLineAdd(po(0), po(1), m_bline)
            si = 1
        ElseIf posin = 1 Then
            IntersectLineAdd(po(0), po(1), m_bline)
            si = 1
        End If
        '        top bline to aline
        posin = zenteNix.taogrfx.PolyInside(m_bpoly, po(0), m_bmin, m_bmax)
        If posin = 0 Then
            ExcludeLineAdd(po(0), po(1), m_aline)
            si = 1
        ElseIf posin = 1 Then
            IntersectLineAdd(po(0), po(1), m_aline)
            si = 1
        End If
        '    for end line
        '        insert top aline to bline
        posin = zenteNix.taogrfx.PolyInside(m_apoly, po(ei + 1), m_amin, m_amax)
        '        on or out
        If posin = 0 Then
            '            not on line
            ExcludeLineAdd(po(ei), po(ei + 1), m_bline)
            ' Example: 4 points give ei = 2 at entry. Tagging the last piece makes ei = 1, so the
            ' caller's loop covers only the piece po(1)-po(2).
            ei = po.Length - 3
        ElseIf posin = 1 Then
            IntersectLineAdd(po(ei), po(ei + 1), m_bline)
            ei = po.Length - 3
        End If
        '        top bline to aline
        posin = zenteNix.taogrfx.PolyInside(m_bpoly, po(po.Length - 1), m_bmin, m_bmax)
        If posin = 0 Then
            ExcludeLineAdd(po(po.Length - 2), po(po.Length - 1), m_aline)
            ei = po.Length - 3
        ElseIf posin = 1 Then
            IntersectLineAdd(po(po.Length - 2), po(po.Length - 1), m_aline)
            ei = po.Length - 3
        End If

    End Sub

    ''' <summary>
    ''' Tags the pieces of A edge aindex where B edge bindex lies along it. When parr holds only two
    ''' points, the B edge adds no cut of its own, and the whole A edge becomes one lap line:
    ''' _SAMELAP when the Houkou values match, _ANTILAP when they differ.
    ''' </summary>
    Private Sub MidCut(ByVal parr As ArrayList, _
                       ByVal aindex As Integer, _
                       ByVal bindex As Integer)
        Dim a1 As PointF = m_atline(aindex).pos1
        Dim a2 As PointF = m_atline(aindex).pos2
        Dim b1 As PointF = m_btline(bindex).pos1
        Dim b2 As PointF = m_btline(bindex).pos2

        Dim ahoukou As Integer = dorleNex.Houkou(a1, a2)
        Dim bhoukou As Integer = dorleNex.Houkou(b1, b2)

        If parr.Count = 2 Then
            If ahoukou = bhoukou Then
                'samelap
                OverlapLineAdd(a1, a2, _SAMELAP)
            Else
                OverlapLineAdd(a1, a2, _ANTILAP)
                'antilap
            End If
            Return
        End If
        '        cut line pos
        Dim po() As PointF = zenteNix.taovalue.ArrayList2PointF(parr, 0)
        ' This sort takes no reference point, unlike the sorts from org1 or p1 elsewhere; the ends
        ' chosen by FirstEndAdd follow whatever order it gives.
        zenteNix.taogrfx.PointFSort(po)
        Dim si As Integer = 0
        Dim ei As Integer = po.Length - 2
        FirstEndAdd(po, si, ei)

        MidCutAdd(po, si, ei, m_aline, m_bline, ahoukou, b1, b2)
    End Sub


    ''' <summary>
    ''' For each middle piece po(i)-po(i+1), finds the A edge and B edge it lies along. Each edge's
    ''' Houkou value comes from its polygon points, and equal values give _SAMELAP, different ones
    ''' _ANTILAP. When only one polygon has such an edge, the piece's own Houkou stands in for the
    ''' other side. When neither does, nothing is added.
    ''' </summary>
    Private Sub MidCutAdd(ByVal po() As PointF, _
                          ByVal si As Integer, _
                          ByVal ei As Integer, _
                          ByVal aline() As zenteNix.taogrfx.TaoLine, _
                          ByVal bline() As zenteNix.taogrfx.TaoLine, _
                          ByVal ahoukou As Integer, _
                          ByVal pos1 As PointF, _
                          ByVal pos2 As PointF)
        Dim aindex As Integer
        Dim bindex As Integer
        Dim aho, bho As Integer
        Dim p1, p2 As PointF
        For i As Integer = si To ei
            p1 = po(i)
            p2 = po(i + 1)
            aindex = PolyLineIndex(p1, p2, m_atline)
            bindex = PolyLineIndex(p1, p2, m_btline)
            If (aindex >= 0) AndAlso (bindex >= 0) Then
                'ac,bc -> aindex
                aho = dorleNex.Houkou(m_apoly(aindex), m_apoly(aindex + 1))
                bho = dorleNex.Houkou(m_bpoly(bindex), m_bpoly(bindex + 1))
                If aho = bho Then
                    'samelap
                    OverlapLineAdd(p1, p2, _SAMELAP)
                Else
                    OverlapLineAdd(p1, p2, _ANTILAP)
                    'antilap
                End If
            ElseIf (aindex = -1) AndAlso (bindex >= 0) Then
                'true cutted pos1-pos2
                aho = dorleNex.Houkou(p1, p2)
                bho = dorleNex.Houkou(m_bpoly(bindex), m_bpoly(bindex + 1))
                If aho = bho Then
                    'samelap
                    OverlapLineAdd(p1, p2, _SAMELAP)
                Else
                    OverlapLineAdd(p1, p2, _ANTILAP)
                    'antilap
                End If
            ElseIf (aindex >= 0) AndAlso (bindex = -1) Then
                aho = dorleNex.Houkou(m_apoly(aindex), m_apoly(aindex + 1))
                bho = dorleNex.Houkou(p1, p2)
                If aho = bho Then
                    'samelap
                    OverlapLineAdd(p1, p2, _SAMELAP)
                Else
                    OverlapLineAdd(p1, p2, _ANTILAP)
                    'antilap
                End If
            End If
        Next
    End Sub

    ''' <summary>
    ''' Returns every point where pos1-pos2 meets an edge of tline, accepting LineCrossPoint results
    ''' 3 to 5 and then LineAndPoint results 2 to 6. pos1 and pos2 are appended last if not already
    ''' present, so the result is never empty.
    ''' </summary>
    Private Function TaolineCrossPos(ByVal pos1 As PointF, _
                                     ByVal pos2 As PointF, _
                                     ByVal tline() As zenteNix.taogrfx.TaoLine) As ArrayList
        Dim n As Integer = tline.Length - 1
        Dim cros(n) As PointF
        Dim p1, p2, pc As PointF
        Dim lap As zenteNix.taogrfx.TaoLINEPOINT
        Dim ci As Integer = 0
        Dim retarr As New ArrayList
        For i As Integer = 0 To n
            p1 = tline(i).pos1
            p2 = tline(i).pos2
            lap = zenteNix.taogrfx.LineCrossPoint(pos1, pos2, p1, p2, pc, 4)
            If (lap > 2) AndAlso (lap < 6) Then
                lap = zenteNix.taogrfx.LineAndPoint(p1, p2, pc)
                If (lap >= 2) AndAlso (lap <= 6) Then
                    If retarr.Contains(pc) = False Then
                        retarr.Add(pc)
                    End If
                End If
            End If
        Next
        If retarr.Contains(pos1) = False Then
            retarr.Add(pos1)
        End If
        If retarr.Contains(pos2) = False Then
            retarr.Add(pos2)
        End If
        Return (retarr)
    End Function

    ''' <summary>
    ''' Appends p1-p2 with tag 2 unless AddLineTrue rejects it. The return value is the length
    ''' before the call, whether or not the line was added.
    ''' </summary>
    Private Function IntersectLineAdd(ByVal p1 As PointF, _
                                    ByVal p2 As PointF, _
                                    ByRef tline() As zenteNix.taogrfx.TaoLine) As Integer
        Dim ln As Integer = tline.Length

        Dim addline As zenteNix.taogrfx.TaoLine
        addline.pos1 = p1
        addline.pos2 = p2
        If AddLineTrue(addline, tline) Then
            addline.prop = 2
            ' ReDim Preserve grows the array by one. Because tline is ByRef, the caller's variable
            ' (for example m_aline) receives the new array.
            ReDim Preserve tline(ln)
            tline(ln) = addline
        End If
        Return ln
    End Function

    ''' <summary>
    ''' Same as IntersectLineAdd with tag 1, except that it returns the length after the call.
    ''' </summary>
    Private Function ExcludeLineAdd(ByVal p1 As PointF, _
                                    ByVal p2 As PointF, _
                                    ByRef tline() As zenteNix.taogrfx.TaoLine) As Integer
        Dim ln As Integer = tline.Length
        Dim addline As zenteNix.taogrfx.TaoLine
        addline.pos1 = p1
        addline.pos2 = p2
        If AddLineTrue(addline, tline) Then
            addline.prop = 1
            ReDim Preserve tline(ln)
            tline(ln) = addline
        End If
        Return tline.Length
    End Function

    ''' <summary>
    ''' Rejects t as soon as LineOverLap against any stored line gives one of the two codes tested.
    ''' An empty tline accepts every line.
    ''' </summary>
    Private Function AddLineTrue(ByVal t As zenteNix.taogrfx.TaoLine, _
                                 ByVal tline() As zenteNix.taogrfx.TaoLine) As Boolean
        Dim ret As Boolean = True
        Dim overlaptrue As Integer
        For i As Integer = 0 To tline.Length - 1
            overlaptrue = zenteNix.taogrfx.LineOverLap(t.pos1, t.pos2, tline(i).pos1, tline(i).pos2)
            If (overlaptrue = &H3E) OrElse (overlaptrue = -&H1A) Then
                ret = False
                Exit For
            End If
        Next
        Return (ret)
    End Function
    ''' <summary>
    ''' Appends p1-p2 to m_lapline with the given tag, applying the same AddLineTrue check as the
    ''' other add functions, and returns the new length.
    ''' </summary>
    Private Function OverlapLineAdd(ByVal p1 As PointF, _
                                    ByVal p2 As PointF, _
                                    ByVal lap As Integer) As Integer
        Dim ln As Integer = m_lapline.Length

        Dim addline As zenteNix.taogrfx.TaoLine
        addline.pos1 = p1
        addline.pos2 = p2
        If AddLineTrue(addline, m_lapline) Then
            addline.prop = lap
            ReDim Preserve m_lapline(ln)
            m_lapline(ln) = addline
        End If
        Return m_lapline.Length
    End Function

    ''' <summary>
    ''' Uses the intersect-tagged pieces plus same-direction lap pieces, records their dump in
    ''' m_calclinedata, rebuilds rings and drops rings that are too short.
    ''' </summary>
    Public Function PolygonIntersect() As Collections.ArrayList
        '           'polydata make new arrayList
        Dim tline() As zenteNix.taogrfx.TaoLine = IntersectLine()
        m_calclinedata = "Intersect" & vbCrLf & RegionLineData(tline)
        Dim arr As New ArrayList
        zenteNix.taogrfx.Lines2Poly(tline, arr, True, True)
        arr = PolygonArrayCheck(arr)
        Return (arr)
    End Function

    Public Function PolygonExclude_A() As ArrayList
        Dim tline() As zenteNix.taogrfx.TaoLine = ExcludeLine_A()
        m_calclinedata = "A_Exclude" & vbCrLf & RegionLineData(tline)
        Dim arr As New ArrayList
        zenteNix.taogrfx.Lines2Poly(tline, arr, True, True)
        arr = PolygonArrayCheck(arr)
        Return (arr)
    End Function

    ''' <summary>
    ''' Removes every ring with fewer than 4 points; for example, a ring stored as 3 points is
    ''' removed. It walks backward so that RemoveAt does not shift rings not yet checked. The list
    ''' passed in is changed in place.
    ''' </summary>
    Private Function PolygonArrayCheck(ByVal arr As ArrayList) As ArrayList
        Dim parr() As PointF
        Dim c As Integer = arr.Count - 1
        For i As Integer = c To 0 Step -1
            parr = zenteNix.taovalue.ArrayList2PointF(arr, i)
            If parr.Length < 4 Then
                arr.RemoveAt(i)
            End If
        Next
        Return (arr)
    End Function

    Public Function PolygonExclude_B() As ArrayList
        Dim tline() As zenteNix.taogrfx.TaoLine = ExcludeLine_B()
        m_calclinedata = "B_Exclude" & vbCrLf & RegionLineData(tline)
        Dim arr As New ArrayList
        zenteNix.taogrfx.Lines2Poly(tline, arr, True, True)
        arr = PolygonArrayCheck(arr)
        Return (arr)
    End Function

    Public Function PolygonUnion() As ArrayList
        Dim tline() As zenteNix.taogrfx.TaoLine = UnionLine()
        Dim arr As New ArrayList
        m_calclinedata = "Union" & vbCrLf & RegionLineData(tline)
        zenteNix.taogrfx.Lines2Poly(tline, arr, True, True)
        arr = PolygonArrayCheck(arr)
        Return (arr)
    End Function

    ''' <summary>
    ''' Concatenates the A-minus-B rings and the B-minus-A rings. s1 is saved because
    ''' PolygonExclude_B overwrites m_calclinedata; both dumps are joined afterwards.
    ''' </summary>
    Public Function PolygonXor() As ArrayList
        Dim retarr As New ArrayList
        Dim arr As New ArrayList
        Dim brr As New ArrayList
        retarr = PolygonExclude_A()
        '
        Dim s1 As String = m_calclinedata
        brr = PolygonExclude_B()
        Dim s2 As String = m_calclinedata

        For i As Integer = 0 To brr.Count - 1
            arr = brr(i)
            retarr.Add(arr)
        Next

        m_calclinedata = s1 & s2

        Return (retarr)
    End Function
    '----------------------------------------------------------------

    '----------------------------------------------------------------
    Public Function PolygonOutline() As ArrayList
        ' Receives the union pieces from OutLine through ByRef, alongside the rings OutLine kept.
        Dim tline(-1) As zenteNix.taogrfx.TaoLine
        Dim arr As ArrayList = OutLine(tline)
        ' Only the first kept ring is used as the outline for the test below.
        Dim parr() As PointF = zenteNix.taovalue.ArrayList2PointF(arr, 0)
        Dim overptarr As New ArrayList
        Dim p1, p2, pmin, pmax As PointF
        zenteNix.taogrfx.PolyMinMax(parr, pmin, pmax)
        ' Any union piece with an end point where PolyInside gives 1 against that ring is marked
        ' for removal, and the remaining pieces are rebuilt into rings.
        For i As Integer = 0 To tline.Length - 1
            p1 = tline(i).pos1
            p2 = tline(i).pos2
            If zenteNix.taogrfx.PolyInside(parr, p1, pmin, pmax) = 1 Then
                If overptarr.Contains(i) = False Then
                    overptarr.Add(i)
                End If
            ElseIf zenteNix.taogrfx.PolyInside(parr, p2, pmin, pmax) = 1 Then
                If overptarr.Contains(i) = False Then
                    overptarr.Add(i)
                End If
            End If
        Next
        If overptarr.Count > 0 Then
            Dim ii As Integer
            ' overptarr was filled in ascending index order, so removing from the end keeps the
            ' lower indices valid.
            For i As Integer = overptarr.Count - 1 To 0 Step -1
                ii = overptarr(i)
                TaoLineRemove(tline, ii)
            Next
            arr = New ArrayList
            zenteNix.taogrfx.Lines2Poly(tline, arr, True, True)
        End If
        m_calclinedata = "OutLine" & vbCrLf & RegionLineData(tline)
        Return (arr)
    End Function

    ''' <summary>
    ''' Builds the union pieces into rings, then repeatedly compares only rings 0 and 1 with
    ''' PolyInclusion. A result &gt;= 2 drops ring 1, a result of 1 drops ring 0, and either resets
    ''' vn. Any other result removes nothing, so the loop ends once vn exceeds the ring count, or
    ''' when one ring is left.
    ''' </summary>
    Private Function OutLine(ByRef tline() As zenteNix.taogrfx.TaoLine) As ArrayList
        tline = UnionLine()
        '        return line to polygon
        Dim arr As New ArrayList
        zenteNix.taogrfx.Lines2Poly(tline, arr, True, True)
        Dim vn As Integer = 0
        Dim p1(), p2() As PointF
        Dim j As zenteNix.taogrfx.TaoInclusion
        While True
            If arr.Count > 1 Then
                p1 = zenteNix.taovalue.ArrayList2PointF(arr, 0)
                p2 = zenteNix.taovalue.ArrayList2PointF(arr, 1)
                j = zenteNix.taogrfx.PolyInclusion(p1, p2)
                If j >= 2 Then
                    arr.RemoveAt(1)
                    vn = 0
                ElseIf j = 1 Then
                    'p2 in p1
                    arr.RemoveAt(0)
                    vn = 0
                Else
                    vn += 1
                End If
            Else
                Exit While
            End If
            If vn > arr.Count Then
                Exit While
            End If
        End While
        Return arr

    End Function

    '-----------------------------------------eye way line info save and open
    Public Function CalcCutLineData() As String
        Dim str As String = ""
        str &= "A-Line" & vbCrLf
        For i As Integer = 0 To m_aline.Length - 1
            str &= LineData(m_aline(i))
        Next
        str &= "B-Line" & vbCrLf
        For i As Integer = 0 To m_bline.Length - 1
            str &= LineData(m_bline(i))
        Next
        If m_lapline.Length > 0 Then
            str &= "LapLine" & vbCrLf
            For i As Integer = 0 To m_lapline.Length - 1
                str &= LineData(m_lapline(i))
            Next
        End If
        Return (str)
    End Function


    ''' <summary>
    ''' Hands out the internal arrays themselves through ByRef; the next Calc replaces the fields
    ''' with new arrays.
    ''' </summary>
    Public Sub CalcCutLine(ByRef aline() As zenteNix.taogrfx.TaoLine, _
                           ByRef bline() As zenteNix.taogrfx.TaoLine, _
                           ByRef lapline() As zenteNix.taogrfx.TaoLine)
        aline = m_aline
        bline = m_bline
        lapline = m_lapline
    End Sub

    ''' <summary>
    ''' Numbers the pieces from 1 in array order.
    ''' </summary>
    Private Function RegionLineData(ByVal tline() As zenteNix.taogrfx.TaoLine) As String
        Dim str As String = ""
        Dim c As Integer = 0
        Dim s As String
        For i As Integer = 0 To tline.Length - 1
            c += 1
            s = c.ToString
            str &= LineData(tline(i), s)
        Next
        Return (str)
    End Function

    ''' <summary>
    ''' Coordinates use three decimals in the current culture. With no empty, "No." is removed and
    ''' Strings.Trim strips the spaces around it. Example: "  No. (1.000-2.000)--(3.000-4.000) [1]"
    ''' becomes "(1.000-2.000)--(3.000-4.000) [1]" followed by CRLF.
    ''' </summary>
    Private Function LineData(ByVal tline As zenteNix.taogrfx.TaoLine, _
                              Optional ByVal no As String = "") As String
        Dim x1 As String = tline.pos1.X.ToString("0.000")
        Dim y1 As String = tline.pos1.Y.ToString("0.000")
        Dim x2 As String = tline.pos2.X.ToString("0.000")
        Dim y2 As String = tline.pos2.Y.ToString("0.000")
        Dim prop As String = tline.prop.ToString("0")
        Dim str As String = String.Format(fmt, _
                            no, _
                            x1, y1, x2, y2, prop)
        If no = "" Then
            str = Replace(str, "No.", "", , , vbTextCompare)
            str = Trim(str)
        End If
        Return str
    End Function

    ''' <summary>
    ''' Takes intersect-tagged pieces of A and B; the TaoLineAdd offsets make their props 12 and 22.
    ''' OpenLineCheck then adds same-direction lap pieces and reports open ends, which are joined.
    ''' Dangling pieces are pruned before returning.
    ''' </summary>
    Private Function IntersectLine() As zenteNix.taogrfx.TaoLine()
        Dim tline(-1) As zenteNix.taogrfx.TaoLine
        Dim addcount As Integer = 0
        For i As Integer = 0 To m_aline.Length - 1
            If m_aline(i).prop = _INTERSECT Then
                addcount = TaoLineAdd(tline, m_aline(i), 10)
            End If
        Next
        For i As Integer = 0 To m_bline.Length - 1
            If m_bline(i).prop = _INTERSECT Then
                addcount = TaoLineAdd(tline, m_bline(i), 20)
            End If
        Next
        Dim poss() As PointF = OpenLineCheck(tline, True)
        If poss.Length >= 2 Then
            OpenLineAdd(poss, tline)
        End If

        TaoLineRemove(tline)
        Return (tline)
    End Function
    ''' <summary>
    ''' With lapadd, appends every _SAMELAP piece from m_lapline directly, without duplicate check
    ''' or offset. It then returns the end points left unmatched: a point shared by an even number
    ''' of line ends is removed, and one shared by an odd number survives once. Example: (0,0)-(1,0)
    ''' and (1,0)-(1,1) leave (0,0) and (1,1).
    ''' </summary>
    Private Function OpenLineCheck(ByRef tline() As zenteNix.taogrfx.TaoLine, _
                                   ByVal lapadd As Boolean) As PointF()
        Dim cnt As Integer = tline.Length
        Dim parr As ArrayList
        If lapadd Then
            For i As Integer = 0 To m_lapline.Length - 1
                If m_lapline(i).prop = _SAMELAP Then
                    ReDim Preserve tline(cnt)
                    tline(cnt) = m_lapline(i)
                    cnt += 1
                End If
            Next
        End If
        parr = New ArrayList
        For i As Integer = 0 To cnt - 1
            parr.Add(tline(i).pos1)
            parr.Add(tline(i).pos2)
        Next
        Dim pos() As PointF = zenteNix.taovalue.ArrayList2PointF(parr, 0)
        Dim p1, p2 As Integer
        For i As Integer = 0 To pos.Length - 1
            p1 = parr.IndexOf(pos(i))
            If p1 >= 0 Then
                ' Each removal takes out the first two occurrences, so a point met k times is
                ' visited k times and ends with k mod 2 copies.
                p2 = parr.IndexOf(pos(i), p1 + 1)
                If p2 >= 0 Then
                    parr.Remove(pos(i))
                    parr.Remove(pos(i))
                End If
            End If
        Next
        pos = zenteNix.taovalue.ArrayList2PointF(parr, 0)
        Return (pos)

    End Function

    ''' <summary>
    ''' Two open ends are joined by one closing line. Its prop becomes 30 because tline1 starts with
    ''' prop 0 and TaoLineAdd adds 30. Three or more ends are grouped by OpenSameSideSeparate.
    ''' </summary>
    Private Sub OpenLineAdd(ByVal pos() As PointF, _
                            ByRef tline() As zenteNix.taogrfx.TaoLine)
        zenteNix.taogrfx.PointFSort(pos)
        Dim cnt As Integer = pos.Length
        Dim tline1 As zenteNix.taogrfx.TaoLine
        If cnt = 2 Then
            tline1.pos1 = pos(0)
            tline1.pos2 = pos(1)
            TaoLineAdd(tline, tline1, 30)
        Else
            OpenSameSideSeparate(pos, tline)
        End If
    End Sub

    ''' <summary>
    ''' Joins points in consecutive pairs, 0-1, 2-3 and so on. With an odd count, the last point is
    ''' left unjoined.
    ''' </summary>
    Private Sub OpenSameSideAdd(ByVal pos() As PointF, _
                                ByRef tline() As zenteNix.taogrfx.TaoLine)
        '        sameside add
        Dim tline1 As zenteNix.taogrfx.TaoLine
        For i As Integer = 0 To pos.Length - 2 Step 2
            tline1.pos1 = pos(i)
            tline1.pos2 = pos(i + 1)
            TaoLineAdd(tline, tline1, 30)
        Next
    End Sub

    ''' <summary>
    ''' Splits the points into two groups by the LineAndPoint result (below 20 or not) against the
    ''' line through the midpoints of the first pair and the last pair. A group of more than 4
    ''' points is split again only while the other group is non-empty; otherwise its points are
    ''' paired directly. A group of one point adds nothing.
    ''' </summary>
    Private Sub OpenSameSideSeparate(ByVal pos() As PointF, _
                                ByRef tline() As zenteNix.taogrfx.TaoLine)
        Dim pa, pb As ArrayList
        pa = New ArrayList
        pb = New ArrayList
        Dim pn0 As Integer = pos.Length - 1
        ' Needs at least two points, since it reads pos(0), pos(1) and pos(pn0 - 1).
        Dim p1 As PointF = taocaddata.CenterPos(pos(0), pos(1))
        Dim p2 As PointF = taocaddata.CenterPos(pos(pn0 - 1), pos(pn0))
        Dim lp As zenteNix.taogrfx.TaoLINEPOINT
        For i As Integer = 0 To pn0
            lp = zenteNix.taogrfx.LineAndPoint(p1, p2, pos(i))
            If lp < 20 Then
                pa.Add(pos(i))
            Else
                pb.Add(pos(i))
            End If
        Next
        Dim p() As PointF
        If pa.Count > 1 Then
            p = zenteNix.taovalue.ArrayList2PointF(pa, 0)
            If p.Length > 4 Then
                If pb.Count = 0 Then
                    OpenSameSideAdd(p, tline)
                Else
                    OpenSameSideSeparate(p, tline)
                End If
            Else
                OpenSameSideAdd(p, tline)
            End If
        End If
        If pb.Count > 1 Then
            p = zenteNix.taovalue.ArrayList2PointF(pb, 0)
            If p.Length > 4 Then
                If pa.Count = 0 Then
                    OpenSameSideAdd(p, tline)
                Else
                    OpenSameSideSeparate(p, tline)
                End If
            Else
                OpenSameSideAdd(p, tline)
            End If
        End If
    End Sub

    ''' <summary>
    ''' Splits the points into two local lists with the same midpoint line and LineAndPoint test
    ''' used by OpenSameSideSeparate.
    ''' </summary>
    Private Function OpenSideN(ByVal pos() As PointF) As Integer
        Dim pn0 As Integer = pos.Length - 1
        Dim pn, pn1 As ArrayList
        pn = New ArrayList
        pn1 = New ArrayList
        Dim p1 As PointF = taocaddata.CenterPos(pos(0), pos(1))
        Dim p2 As PointF = taocaddata.CenterPos(pos(pn0 - 1), pos(pn0))
        Dim lp As zenteNix.taogrfx.TaoLINEPOINT
        For i As Integer = 0 To pn0
            lp = zenteNix.taogrfx.LineAndPoint(p1, p2, pos(i))
            If lp < 20 Then
                pn.Add(pos(i))
            Else
                pn1.Add(pos(i))
            End If
        Next
    End Function

    ''' <summary>
    ''' A minus B: exclude-tagged A pieces (prop 11), intersect-tagged B pieces (22) and
    ''' opposite-direction lap pieces (35). Open ends are joined without adding same-direction lap
    ''' pieces, and dangling pieces are pruned.
    ''' </summary>
    Private Function ExcludeLine_A() As zenteNix.taogrfx.TaoLine()
        Dim tline(-1) As zenteNix.taogrfx.TaoLine
        Dim addcount As Integer = 0
        For i As Integer = 0 To m_aline.Length - 1
            If m_aline(i).prop = _EXCLUDE Then
                addcount = TaoLineAdd(tline, m_aline(i), 10)
            End If
        Next
        For i As Integer = 0 To m_bline.Length - 1
            If m_bline(i).prop = _INTERSECT Then
                addcount = TaoLineAdd(tline, m_bline(i), 20)
            End If
        Next
        For i As Integer = 0 To m_lapline.Length - 1
            If m_lapline(i).prop = _ANTILAP Then
                addcount = TaoLineAdd(tline, m_lapline(i), 30)
            End If
        Next

        Dim poss() As PointF = OpenLineCheck(tline, False)
        'count >= 2 
        If poss.Length >= 2 Then
            OpenLineAdd(poss, tline)
        End If

        TaoLineRemove(tline)
        Return (tline)
    End Function

    ''' <summary>
    ''' B minus A: intersect-tagged A pieces (12), exclude-tagged B pieces (21) and
    ''' opposite-direction lap pieces (35), finished the same way as ExcludeLine_A.
    ''' </summary>
    Private Function ExcludeLine_B() As zenteNix.taogrfx.TaoLine()
        Dim tline(-1) As zenteNix.taogrfx.TaoLine
        Dim addcount As Integer = 0
        For i As Integer = 0 To m_aline.Length - 1
            If m_aline(i).prop = _INTERSECT Then
                addcount = TaoLineAdd(tline, m_aline(i), 10)
            End If
        Next
        For i As Integer = 0 To m_bline.Length - 1
            If m_bline(i).prop = _EXCLUDE Then
                addcount = TaoLineAdd(tline, m_bline(i), 20)
            End If
        Next
        For i As Integer = 0 To m_lapline.Length - 1
            If m_lapline(i).prop = _ANTILAP Then
                'antilap 面積一致
                addcount = TaoLineAdd(tline, m_lapline(i), 30)
            End If
        Next

        '        open line check 
        Dim poss() As PointF = OpenLineCheck(tline, False)
        'count >= 2 
        If poss.Length >= 2 Then
            OpenLineAdd(poss, tline)
        End If

        TaoLineRemove(tline)
        Return (tline)
    End Function

    ''' <summary>
    ''' Union: exclude-tagged pieces of both polygons (11 and 21) plus same-direction lap pieces
    ''' added through OpenLineCheck. Opposite-direction lap pieces are left out.
    ''' </summary>
    Private Function UnionLine() As zenteNix.taogrfx.TaoLine()
        Dim tline(-1) As zenteNix.taogrfx.TaoLine
        Dim addcount As Integer = 0
        For i As Integer = 0 To m_aline.Length - 1
            If m_aline(i).prop = _EXCLUDE Then
                addcount = TaoLineAdd(tline, m_aline(i), 10)
            End If
        Next
        For i As Integer = 0 To m_bline.Length - 1
            If m_bline(i).prop = _EXCLUDE Then
                addcount = TaoLineAdd(tline, m_bline(i), 20)
            End If
        Next
        '        open line check 
        Dim poss() As PointF = OpenLineCheck(tline, True)
        'count >= 2 
        If poss.Length >= 2 Then
            OpenLineAdd(poss, tline)
        End If

        TaoLineRemove(tline)
        Return (tline)
    End Function

    ''' <summary>
    ''' Counts how many stored line ends coincide with each end of checkline. Returns True when
    ''' either end is met fewer than twice. Example: an end shared by two stored lines counts 2, so
    ''' the result depends on the other end.
    ''' </summary>
    Private Function LapLineAddTrue(ByVal tline() As zenteNix.taogrfx.TaoLine, _
                                    ByVal checkline As zenteNix.taogrfx.TaoLine) As Boolean
        Dim pcnt1 As Integer = 0
        Dim pcnt2 As Integer = 0
        For i As Integer = 0 To tline.Length - 1
            If zenteNix.taovalue.PointPointLength(tline(i).pos1, checkline.pos1) = 0 Then
                pcnt1 += 1
            End If
            If zenteNix.taovalue.PointPointLength(tline(i).pos2, checkline.pos1) = 0 Then
                pcnt1 += 1
            End If
            If zenteNix.taovalue.PointPointLength(tline(i).pos1, checkline.pos2) = 0 Then
                pcnt2 += 1
            End If
            If zenteNix.taovalue.PointPointLength(tline(i).pos2, checkline.pos2) = 0 Then
                pcnt2 += 1
            End If
        Next
        If (pcnt1 < 2) OrElse (pcnt2 < 2) Then
            Return (True)
        Else
            Return (False)
        End If
    End Function

    ''' <summary>
    ''' Skips zero-length lines and lines already present in either direction. The stored copy gets
    ''' ab added to its prop, so a tag-2 piece added with ab = 10 is stored as 12. Returns the
    ''' resulting length.
    ''' </summary>
    Private Function TaoLineAdd(ByRef tline() As zenteNix.taogrfx.TaoLine, _
                                ByVal addline As zenteNix.taogrfx.TaoLine, _
                                ByVal ab As Integer) As Integer
        Dim posn As Integer = tline.Length
        '        'add leng = 0 return not add
        If zenteNix.taovalue.PointPointLength(addline.pos1, addline.pos2) > 0 Then
            If TaoLineContain(tline, addline) = False Then
                ReDim Preserve tline(posn)
                tline(posn) = addline
                ' Only the array element is changed; addline is ByVal, so the caller's variable
                ' keeps its original prop.
                tline(posn).prop += ab
            End If
        End If
        Return tline.Length
    End Function

    ''' <summary>
    ''' A match needs both end points at distance 0, in the same or the reversed order.
    ''' </summary>
    Private Function TaoLineContain(ByVal tline() As zenteNix.taogrfx.TaoLine, _
                                     ByVal cline As zenteNix.taogrfx.TaoLine) As Boolean
        For i As Integer = 0 To tline.Length - 1
            If zenteNix.taovalue.PointPointLength(tline(i).pos1, cline.pos1) = 0 Then
                If zenteNix.taovalue.PointPointLength(tline(i).pos2, cline.pos2) = 0 Then
                    Return True
                End If
            End If
            If zenteNix.taovalue.PointPointLength(tline(i).pos1, cline.pos2) = 0 Then
                If zenteNix.taovalue.PointPointLength(tline(i).pos2, cline.pos1) = 0 Then
                    Return True
                End If
            End If
        Next
        Return False
    End Function

    ''' <summary>
    ''' For each line, counts how many line ends sit on each of its end points, itself included as
    ''' 1. A line with an end touched by no other line is removed. This is a single pass, so a line
    ''' left dangling only by these removals stays in the array.
    ''' </summary>
    Private Sub TaoLineRemove(ByRef tline() As zenteNix.taogrfx.TaoLine)
        Dim ln As Integer = tline.Length - 1
        Dim p1, p2 As PointF
        Dim p1c, p2c As Integer
        Dim ar2 As New ArrayList
        For i As Integer = 0 To ln
            p1 = tline(i).pos1
            p2 = tline(i).pos2
            p1c = 1
            p2c = 1
            For j As Integer = 0 To ln
                If i <> j Then
                    If zenteNix.taovalue.PointPointLength(p1, tline(j).pos1) = 0 Then
                        p1c += 1
                    End If
                    If zenteNix.taovalue.PointPointLength(p1, tline(j).pos2) = 0 Then
                        p1c += 1
                    End If
                    If zenteNix.taovalue.PointPointLength(p2, tline(j).pos1) = 0 Then
                        p2c += 1
                    End If
                    If zenteNix.taovalue.PointPointLength(p2, tline(j).pos2) = 0 Then
                        p2c += 1
                    End If
                End If
            Next
            If (p1c < 2) OrElse (p2c < 2) Then
                ar2.Add(i)
            End If
        Next
        '        remove 
        If ar2.Count > 0 Then
            Dim ari As Integer
            ' Indices were collected in ascending order; removing from the last keeps the earlier
            ' indices valid.
            For i As Integer = ar2.Count - 1 To 0 Step -1
                ari = ar2(i)
                TaoLineRemove(tline, ari)
            Next
        End If
    End Sub

    ''' <summary>
    ''' Shifts every element after index down by one with Array.Copy, then shrinks the array by one.
    ''' index must be within the array.
    ''' </summary>
    Private Function TaoLineRemove(ByRef tline() As zenteNix.taogrfx.TaoLine, _
                                    ByVal index As Integer) As Integer

        Array.Copy(tline, index + 1, tline, index, tline.Length - index - 1)
        ReDim Preserve tline(0 To tline.Length - 2)
    End Function

    'ArrayList polygon array calc
    Public Function Calc(ByVal apolyarr As Collections.ArrayList,
                         ByVal bpolyarr As Collections.ArrayList,
                         calcjob As PolygonBoolean) As ArrayList
        ' Only ring 0 of each list takes part in the main Calc; the full lists are kept for ReCalc
        ' and ABlinelapCut.
        Dim apoly() As PointF = zenteNix.taovalue.ArrayList2PointF(apolyarr, 0)
        Dim bpoly() As PointF = zenteNix.taovalue.ArrayList2PointF(bpolyarr, 0)
        m_apolyarr = apolyarr
        m_bpolyarr = bpolyarr
        Dim retarr As ArrayList = Calc(apoly, bpoly, calcjob)
        If (apolyarr.Count = 1) AndAlso (bpolyarr.Count = 1) Then
            Return (retarr)
        Else
            retarr = ReCalc(retarr, calcjob)
            Return (retarr)
        End If
    End Function

    ''' <summary>
    ''' For each result ring, cuts out each further A ring for which PolyInclusion gives
    ''' ExcludeABHit or ExcludeBAHit, then each further B ring for which it gives ExcludeABHit. Each
    ''' cut uses A-minus-B from one helper instance. Only the first ring of each cut result replaces
    ''' the entry in arr, and the next comparison uses that ring.
    ''' </summary>
    Private Function ReCalc(ByVal arr As ArrayList, calcjob As PolygonBoolean) As ArrayList
        Dim acount As Integer = m_apolyarr.Count
        Dim bcount As Integer = m_bpolyarr.Count
        If (acount > 1) OrElse (bcount > 1) Then
            Dim apoly() As PointF
            Dim bpoly() As PointF
            Dim calcarr As New ArrayList
            Dim clspoly As New clspolygon
            Dim calcinc As zenteNix.taogrfx.TaoInclusion = 0
            For ai As Integer = 0 To arr.Count - 1
                apoly = zenteNix.taovalue.ArrayList2PointF(arr, ai)
                For an As Integer = 1 To acount - 1
                    bpoly = zenteNix.taovalue.ArrayList2PointF(m_apolyarr, an)
                    calcinc = zenteNix.taogrfx.PolyInclusion(apoly, bpoly)
                    Select Case calcinc
                        Case zenteNix.taogrfx.TaoInclusion.ExcludeABHit, zenteNix.taogrfx.TaoInclusion.ExcludeBAHit
                            ' The helper's Calc calls ModuleInit first, so reusing one instance
                            ' for every cut does not carry pieces over from the previous cut.
                            clspoly.Calc(apoly, bpoly)
                            calcarr = clspoly.PolygonExclude_A
                            arr.Item(ai) = calcarr(0)
                            apoly = zenteNix.taovalue.ArrayList2PointF(calcarr, 0)
                        Case Else
                            Continue For
                    End Select
                Next
                For bn As Integer = 1 To bcount - 1
                    bpoly = zenteNix.taovalue.ArrayList2PointF(m_bpolyarr, bn)
                    calcinc = zenteNix.taogrfx.PolyInclusion(apoly, bpoly)
                    Select Case calcinc
                        Case zenteNix.taogrfx.TaoInclusion.ExcludeABHit
                            clspoly.Calc(apoly, bpoly)
                            calcarr = clspoly.PolygonExclude_A
                            arr.Item(ai) = calcarr(0)
                            apoly = zenteNix.taovalue.ArrayList2PointF(calcarr, 0)
                    End Select
                Next
            Next
            Return arr
        Else
            Return (arr)
        End If
    End Function

    ''' <summary>
    ''' Runs Calc immediately, so Polygon* results can be read straight after construction.
    ''' </summary>
    Public Sub New(ByVal apoly() As PointF, _
                   ByVal bpoly() As PointF)
        Calc(apoly, bpoly)
    End Sub

    Public Sub New()
        ModuleInit()
    End Sub

    ''' <summary>
    ''' Clears only the per-run outputs. The add functions append to these arrays, so without this
    ''' reset a second Calc would mix in the previous run's pieces. m_apoly, m_bpoly, the edge
    ''' arrays and the ring lists are left as they are.
    ''' </summary>
    Private Sub ModuleInit()
        ReDim m_aline(-1)
        ReDim m_bline(-1)
        m_lap = 0
        ReDim m_lapline(-1)
        m_ablap = New ArrayList
    End Sub

    ''' <summary>
    ''' The class holds no resources to release; only the disposed flag is set.
    ''' </summary>
    Protected Overridable Sub Dispose(ByVal disposing As Boolean)
        If Not disposedValue Then
            If disposing Then
            End If
        End If
        disposedValue = True
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        Dispose(True)
    End Sub

    ''' <summary>
    ''' Selects the result built by the three-argument Calc overloads.
    ''' </summary>
    Public Enum PolygonBoolean As Integer
        _PolygonAND = 0
        _PolygonANOTB = 1
        _PolygonBNOTA = 2
        _PolygonOR = 3
        _PolygonXOR = 4
    End Enum

End Class
