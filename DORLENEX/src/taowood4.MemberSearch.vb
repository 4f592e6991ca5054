' Finds stored members and reports where they sit, either by exact coordinates on one level or by
' which of their points fall inside a selection polygon, and also resolves sample and option
' files, loads specification data and computes project extents. For polygon searches,
' SearchTypeData builds the polygon and its bounding box and then dispatches on searchtype, either
' to one kind-specific search or to SearchAllMemberData, which joins all five. Each search reads
' g_curkai, g_curmember, g_totalkaisuu and g_MemberProp to choose levels and members, and returns
' TaoSeachedMember records that carry hit flags. Member arrays are indexed by level offset from
' FirstKai, and each is scanned until its first zero-valued slot. ProjMaxArea stores its result in
' g_projmaxarea, and KaiMemberArea merges two per-level extents.
Option Compare Text
Imports System.Drawing
Imports System.Windows
Imports zenteNix
Imports zenteNix.taomylib
Imports zenteNix.taoprint
Imports zenteNix.DXF
Imports System.Management
Imports System.IO
Imports zenteNix.taovalue
Imports zenteNix.taogrfx
Imports zenteNix.taogosub
Imports zenteNix.Windows.Controls
Imports System.Runtime.InteropServices
Partial Public Module taowood4

    ''' <summary>
    ''' Returns the slot index n of the rectangle member on level kaino whose Pos1 and Pos2 both
    ''' coincide exactly with pos1 and pos2, or -1. The row is kaino minus the member's FirstKai, so
    ''' with FirstKai 1, level 3 reads row 2.
    ''' </summary>
    Public Function SearchRectMember(kaino As Integer, member As TaoMember, pos1 As PointF, pos2 As PointF, Optional exitfor As Boolean = True) As Integer
        Dim rectmemberarray(,) As TaoRectMember = RectMemberData(member)
        Dim kaiindex As Integer = kaino - g_MemberProp(member).FirstKai
        ' A level below the member's first level has no row, so the search fails at once.
        If kaiindex < 0 Then
            Return -1
        End If
        For n = 0 To rectmemberarray.GetLength(1) - 1
            ' Slots are treated as filled from 0 upward, so a Pos1.X of 0 marks the end of used
            ' slots. With exitfor False the loop passes such slots and checks every column.
            If rectmemberarray(kaiindex, n).Pos1.X = 0 AndAlso exitfor Then
                Exit For
            End If
            ' A match needs a distance of exactly 0 at both corners. A rectangle given with its
            ' corners swapped therefore does not match.
            If PointPointLength(pos1, rectmemberarray(kaiindex, n).Pos1) = 0 Then
                If PointPointLength(pos2, rectmemberarray(kaiindex, n).Pos2) = 0 Then
                    Return n
                End If
            End If
        Next
        Return -1
    End Function
    Public Function SearchLineRectMember(kaino As Integer, member As TaoMember, pos1 As PointF, pos2 As PointF, Optional exitfor As Boolean = True) As Integer
        ' Applies the same exact-match lookup to line-rect members by passing all arguments on to
        ' the SearchLineMember overload.
        Return SearchLineMember(kaino, member, pos1, pos2, exitfor)
    End Function
    ''' <summary>
    ''' Returns the slot index of the polygon member on level kaino whose centroid (Gx, Gy) equals
    ''' pos exactly, or -1. The row offset works as in the rectangle lookup above.
    ''' </summary>
    Public Function SearchPolyMember(kaino As Integer, member As TaoMember, pos As PointF, Optional exitfor As Boolean = True) As Integer
        Dim polymemberarray(,) As TaoPolyLoad = PolyMemberData(member)
        Dim kaiindex As Integer = kaino - g_MemberProp(member).FirstKai
        If kaiindex < 0 Then
            Return -1
        End If
        For n = 0 To polymemberarray.GetLength(1) - 1
            ' An Area of 0 marks the first unused polygon slot. With exitfor False the scan
            ' continues past it.
            If polymemberarray(kaiindex, n).Area = 0 AndAlso exitfor Then
                Exit For
            End If
            If PointPointLength(pos.X, pos.Y, polymemberarray(kaiindex, n).Gx, polymemberarray(kaiindex, n).Gy) = 0 Then
                Return n
            End If
        Next
        Return -1
    End Function
    Friend Function SearchTypeData(pos1 As PointF, pos2 As PointF, searchtype As Integer) As TaoSeachedMember()
        ' Turns the two corner points into a polygon, so a rectangular drag and a free polygon run
        ' through the same search.
        Dim poly() As PointF = Point2Poly(pos1, pos2)
        Return SearchTypeData(poly, searchtype)
    End Function
    Friend Function SearchTypeData(poly() As PointF, searchtype As Integer) As TaoSeachedMember()
        Dim minpos As PointF
        Dim maxpos As PointF
        ' The bounding box of the selection is computed once here. It is then handed to every
        ' PolyInside call made by the kind-specific searches.
        PolyMinMax(poly, minpos.X, minpos.Y, maxpos.X, maxpos.Y)
        Dim result(-1) As TaoSeachedMember

        ' Any searchtype outside 1 to 4 falls through and returns the empty array made above.
        Select Case searchtype
            Case 1  '指定断面
                Dim member As TaoMember = g_curmember
                ' The same searchtype is passed down, and each kind-specific search uses it again
                ' to choose which levels and which members it scans.
                result = SearchMemberTypeData(poly, minpos, maxpos, member, searchtype)
            Case 2  '指定断面全要素
                result = SearchAllMemberData(poly, minpos, maxpos, searchtype)
            Case 3  '複数断面の指定要素
                Dim member As TaoMember = g_curmember
                result = SearchMemberTypeData(poly, minpos, maxpos, member, searchtype)

            Case 4  '複数断面の全要素
                result = SearchAllMemberData(poly, minpos, maxpos, searchtype)
        End Select

        Return result
    End Function
    Friend Function SearchMemberTypeData(poly() As PointF, minpos As PointF, maxpos As PointF, member As TaoMember, searchtype As Integer) As TaoSeachedMember()
        ' Only the current member's DrawTool picks which search runs. The chosen search then takes
        ' its member list from searchtype and the globals, not from this member argument. A
        ' DrawTool not listed here returns an empty array.
        Dim drawtool As TaoMemberType = g_MemberProp(member).DrawTool
        Dim result() As TaoSeachedMember = New TaoSeachedMember(-1) {}
        Select Case drawtool
            Case TaoMemberType.LINE
                result = SearchLineMember(poly, minpos, maxpos, searchtype)
            Case TaoMemberType.LINERECT
                result = SearchLineRectMember(poly, minpos, maxpos, searchtype)
            Case TaoMemberType.POINT
                result = SearchColmMember(poly, minpos, maxpos, searchtype)
            Case TaoMemberType.POLY
                result = SearchPolyMember(poly, minpos, maxpos, searchtype)
            Case TaoMemberType.RECT
                result = SearchRectMember(poly, minpos, maxpos, searchtype)
        End Select
        Return result
    End Function
    Friend Function SearchAllMemberData(poly() As PointF, minpos As PointF, maxpos As PointF, searchtype As Integer) As TaoSeachedMember()
        Dim result() As TaoSeachedMember
        ' Each kind is searched independently with the same polygon and bounding box. Every search
        ' returns an empty array rather than Nothing when it finds no hit, so the Length sum below
        ' needs no null check.
        Dim line() As TaoSeachedMember = SearchLineMember(poly, minpos, maxpos, searchtype)
        Dim linerect() As TaoSeachedMember = SearchLineRectMember(poly, minpos, maxpos, searchtype)
        Dim colm() As TaoSeachedMember = SearchColmMember(poly, minpos, maxpos, searchtype)
        Dim rect() As TaoSeachedMember = SearchRectMember(poly, minpos, maxpos, searchtype)
        Dim polymember() As TaoSeachedMember = SearchPolyMember(poly, minpos, maxpos, searchtype)
        ' Sizes the list to the total hit count, so the AddRange calls do not reallocate. The
        ' result order is lines, line-rects, points, rectangles, then polygons.
        Dim counter1 As Integer = line.Length + linerect.Length + colm.Length + rect.Length + polymember.Length
        Dim lst As New List(Of TaoSeachedMember)(counter1)
        lst.AddRange(line)
        lst.AddRange(linerect)
        lst.AddRange(colm)
        lst.AddRange(rect)
        lst.AddRange(polymember)
        result = lst.ToArray
        Return result
    End Function
    ''' <summary>
    ''' 指定された範囲内にある接点を探すサブルーチン
    ''' </summary>
    ''' <param name="poly">外形ライン</param>
    ''' <param name="minpos">検索範囲の最小値</param>
    ''' <param name="maxpos">検索範囲の最大値</param>
    ''' <param name="searchtype">検索タイプ</param>
    Public Function SearchColmMember(poly() As PointF, minpos As PointF, maxpos As PointF, searchtype As Integer) As TaoSeachedMember()
        Dim startkai As Integer
        Dim endkai As Integer
        ' Starts empty, so a searchtype outside 1 to 4 leaves no members to scan and returns an
        ' empty result.
        Dim member() As TaoMember = {}
        Dim colmarray(,) As TaoColm
        Dim flag As Integer
        Dim seached As TaoSeachedMember
        ' seached is filled one field at a time and copied into result on each hit, so fields set
        ' for an earlier level or member carry over until they are overwritten.
        seached.flag = New ArrayList
        seached.membertype = TaoMemberType.POINT
        Dim result(-1) As TaoSeachedMember
        Dim cnt As Integer = 0
        Select Case searchtype
            Case 1  '指定断面
                startkai = g_curkai
                endkai = g_curkai
                member = {g_curmember}
            Case 2  '指定断面全要素
                startkai = g_curkai
                endkai = g_curkai
                ' For the all-element cases, point members are exactly these three TaoMember
                ' values. The other kinds instead take their lists from MemberTypeList.
                member = {TaoMember.HASIRA, TaoMember.TUKA, TaoMember.RCHASIRA}
            Case 3  '複数断面の指定要素
                startkai = 1
                endkai = g_totalkaisuu
                member = {g_curmember}
            Case 4  '複数断面の全要素
                startkai = 1
                endkai = g_totalkaisuu
                member = {TaoMember.HASIRA, TaoMember.TUKA, TaoMember.RCHASIRA}
        End Select
        Dim firstkai As Integer
        For m = 0 To member.Length - 1
            colmarray = ColmMemberData(member(m))
            If colmarray Is Nothing = False Then
                firstkai = g_MemberProp(member(m)).FirstKai
                ' Level numbers are converted to row indices by subtracting FirstKai. For example,
                ' with searchtype 4, g_totalkaisuu 3 and FirstKai 2, n runs from -1 to 1: row -1
                ' is skipped, row 0 is level 2 and row 1 is level 3.
                For n = startkai - firstkai To endkai - firstkai
                    ' Skips levels that fall before the member's first level or past the rows its
                    ' array holds.
                    If n >= 0 AndAlso n < colmarray.GetLength(0) Then
                        seached.kaiindex = n
                        seached.kaino = n + firstkai
                        seached.member = member(m)
                        For k = 0 To colmarray.GetLength(1) - 1
                            ' A point at X 0 ends the row, because slots are treated as filled
                            ' contiguously from 0.
                            If colmarray(n, k).Pos.X = 0 Then
                                Exit For
                            Else
                                '最大座標の中にあるセルのみ検討する
                                seached.pos = colmarray(n, k).Pos
                                flag = taogrfx.PolyInside(poly, colmarray(n, k).Pos, minpos, maxpos)
                                ' A point member has only one position, so any inside result is
                                ' stored as flag 3, the same code a line gets when both of its
                                ' ends are inside.
                                If flag <> 0 Then
                                    ' A new ArrayList is made for each hit so that stored results
                                    ' do not share one flag list.
                                    seached.flag = New ArrayList
                                    seached.index = k
                                    seached.flag.Add(3)
                                    ' result grows by one element per hit, so its length always
                                    ' equals cnt.
                                    ReDim Preserve result(cnt)
                                    result(cnt) = seached
                                    cnt += 1
                                End If
                            End If
                        Next
                    End If
                Next
            End If
        Next
        Return result
    End Function
    Public Function SearchLineMember(poly() As PointF, minpos As PointF, maxpos As PointF, searchtype As Integer) As TaoSeachedMember()
        Dim startkai As Integer
        Dim endkai As Integer
        Dim member() As TaoMember = {}
        Dim firstkai As Integer
        Dim loadarray(,) As TaoLoadMember
        Dim flag1 As Integer
        Dim flag2 As Integer
        Dim seached As TaoSeachedMember
        Dim result(-1) As TaoSeachedMember
        Dim cnt As Integer = 0
        Select Case searchtype
            Case 1  '指定断面
                startkai = g_curkai
                endkai = g_curkai
                member = {g_curmember}
            Case 2  '指定断面全要素
                startkai = g_curkai
                endkai = g_curkai
                member = MemberTypeList(TaoMemberType.LINE)
            Case 3  '複数断面の指定要素
                startkai = 1
                endkai = g_totalkaisuu
                member = {g_curmember}
            Case 4  '複数断面の全要素
                startkai = 1
                endkai = g_totalkaisuu
                member = MemberTypeList(TaoMemberType.LINE)
        End Select
        ' As in the point search, seached is reused, and each stored copy gets its own flag list
        ' below.
        seached.flag = New ArrayList
        seached.membertype = TaoMemberType.LINE
        Dim lastflag As Integer
        For m = 0 To member.Length - 1
            loadarray = LoadMemberData(member(m))
            If loadarray Is Nothing = False Then
                firstkai = g_MemberProp(member(m)).FirstKai
                For n = startkai - firstkai To endkai - firstkai
                    If n >= 0 AndAlso n < loadarray.GetLength(0) Then
                        seached.kaiindex = n
                        seached.kaino = n + firstkai
                        seached.member = member(m)
                        For k = 0 To loadarray.GetLength(1) - 1
                            If loadarray(n, k).Pos1.X = 0 Then
                                Exit For
                            Else
                                ' The reported position is always Pos1, whichever end was found
                                ' inside.
                                seached.pos = loadarray(n, k).Pos1
                                ' Both endpoints are tested separately so the flag can tell which
                                ' end is selected.
                                flag1 = taogrfx.PolyInside(poly, loadarray(n, k).Pos1, minpos, maxpos)
                                flag2 = taogrfx.PolyInside(poly, loadarray(n, k).Pos2, minpos, maxpos)
                                ' lastflag is a two-bit code: 1 means only Pos1 is inside, 2 means
                                ' only Pos2 is inside, and 3 means both are inside. For example, a
                                ' line with only its second end in the selection gets 0 + 2 = 2. A
                                ' line with neither end inside is not reported, even if it crosses
                                ' the polygon.
                                lastflag = 0
                                If flag1 <> 0 Then
                                    lastflag = 1
                                End If
                                If flag2 <> 0 Then
                                    lastflag += 2
                                End If
                                If lastflag > 0 Then
                                    seached.flag = New ArrayList
                                    seached.flag.Add(lastflag)
                                    seached.index = k
                                    ReDim Preserve result(cnt)
                                    result(cnt) = seached
                                    cnt += 1
                                End If
                            End If
                        Next
                    End If
                Next
            End If
        Next
        Return result
    End Function
    Public Function SearchRectMember(poly() As PointF, minpos As PointF, maxpos As PointF, searchtype As Integer) As TaoSeachedMember()
        Dim startkai As Integer
        Dim endkai As Integer
        Dim member() As TaoMember = {}
        Dim firstkai As Integer
        Dim rectarray(,) As TaoRectMember
        Dim polyrect() As PointF
        Dim flag As ArrayList
        Dim seached As TaoSeachedMember
        Dim result(-1) As TaoSeachedMember
        Dim cnt As Integer = 0
        Select Case searchtype
            Case 1  '指定断面
                startkai = g_curkai
                endkai = g_curkai
                member = {g_curmember}
            Case 2  '指定断面全要素
                startkai = g_curkai
                endkai = g_curkai
                member = MemberTypeList(TaoMemberType.RECT)
            Case 3  '複数断面の指定要素
                startkai = 1
                endkai = g_totalkaisuu
                member = {g_curmember}
            Case 4  '複数断面の全要素
                startkai = 1
                endkai = g_totalkaisuu
                member = MemberTypeList(TaoMemberType.RECT)
        End Select
        seached.membertype = TaoMemberType.RECT
        For m = 0 To member.Length - 1
            rectarray = RectMemberData(member(m))
            If rectarray Is Nothing = False Then
                firstkai = g_MemberProp(member(m)).FirstKai
                For n = startkai - firstkai To endkai - firstkai
                    If n >= 0 AndAlso n < rectarray.GetLength(0) Then
                        seached.kaiindex = n
                        seached.kaino = n + firstkai
                        seached.member = member(m)
                        For k = 0 To rectarray.GetLength(1) - 1
                            If rectarray(n, k).Pos1.X = 0 Then
                                Exit For
                            Else
                                '最大座標の中にあるセルのみ検討する
                                polyrect = Point2Poly(rectarray(n, k).Pos1, rectarray(n, k).Pos2)
                                ' The returned list holds the indices of vertices inside the
                                ' selection, or just -1 when all are inside. An empty list means
                                ' no vertex is inside, and that rectangle is skipped.
                                flag = SearchPolyPointFlag(poly, minpos, maxpos, polyrect)
                                If flag.Count > 0 Then
                                    ' A hit reports Pos1 as its position, together with the flag
                                    ' list from SearchPolyPointFlag.
                                    seached.pos = rectarray(n, k).Pos1
                                    seached.flag = flag
                                    seached.index = k
                                    ReDim Preserve result(cnt)
                                    result(cnt) = seached
                                    cnt += 1
                                End If
                            End If
                        Next
                    End If
                Next
            End If
        Next
        Return result
    End Function
    Public Function SearchPolyMember(poly() As PointF, minpos As PointF, maxpos As PointF, searchtype As Integer) As TaoSeachedMember()
        Dim startkai As Integer
        Dim endkai As Integer
        Dim member() As TaoMember = {}
        Dim firstkai As Integer
        Dim polyarray(,) As TaoPolyLoad
        Dim polypoly() As PointF
        Dim seached As TaoSeachedMember
        Dim result(-1) As TaoSeachedMember
        Dim cnt As Integer = 0
        Select Case searchtype
            Case 1  '指定断面
                startkai = g_curkai
                endkai = g_curkai
                ' Cases 1 and 3 take their member list from MemberTypeList with the current
                ' member, while cases 2 and 4 take every polygon member.
                member = MemberTypeList(g_curmember)
            Case 2  '指定断面全要素
                startkai = g_curkai
                endkai = g_curkai
                member = MemberTypeList(TaoMemberType.POLY)
            Case 3  '複数断面の指定要素
                startkai = 1
                endkai = g_totalkaisuu
                member = MemberTypeList(g_curmember)
            Case 4  '複数断面の全要素
                startkai = 1
                endkai = g_totalkaisuu
                member = MemberTypeList(TaoMemberType.POLY)
        End Select
        seached.membertype = TaoMemberType.POLY
        For m = 0 To member.Length - 1
            polyarray = PolyMemberData(member(m))
            If polyarray Is Nothing = False Then
                firstkai = g_MemberProp(member(m)).FirstKai
                For n = startkai - firstkai To endkai - firstkai
                    If n >= 0 AndAlso n < polyarray.GetLength(0) Then
                        seached.kaiindex = n
                        seached.kaino = n + firstkai
                        seached.member = member(m)
                        For k = 0 To polyarray.GetLength(1) - 1
                            ' Area 0 marks the first unused polygon slot in a row.
                            If polyarray(n, k).Area = 0 Then
                                Exit For
                            Else
                                '最大座標の中にあるセルのみ検討する
                                polypoly = polyarray(n, k).pos
                                ' The flag list comes straight from SearchPolyPointFlag, which
                                ' builds a new list on every call, so no stored result shares it
                                ' with another.
                                seached.flag = SearchPolyPointFlag(poly, minpos, maxpos, polypoly)
                                If seached.flag.Count > 0 Then
                                    ' Polygon hits report their centroid rather than a vertex as
                                    ' the position.
                                    seached.pos.X = polyarray(n, k).Gx
                                    seached.pos.Y = polyarray(n, k).Gy
                                    seached.index = k
                                    ReDim Preserve result(cnt)
                                    result(cnt) = seached
                                    cnt += 1
                                End If
                            End If
                        Next
                    End If
                Next
            End If
        Next
        Return result
    End Function
    ''' <summary>
    ''' Tests each vertex of poly against the selection areapoly and collects the index of every
    ''' vertex for which PolyInside returns a positive value.
    ''' </summary>
    Private Function SearchPolyPointFlag(areapoly() As PointF, minpos As PointF, maxpos As PointF, poly() As PointF) As ArrayList
        Dim flag As Integer
        Dim result As New ArrayList
        For n = 0 To poly.Length - 1
            flag = taogrfx.PolyInside(areapoly, poly(n), minpos, maxpos)
            If flag > 0 Then
                result.Add(n)
            End If
        Next
        ' When every vertex is inside, the list is replaced by the single value -1, meaning the
        ' whole shape is selected. For example, a rectangle with vertices 1 and 2 inside yields
        ' {1, 2}, with all four inside yields {-1}, and with none inside yields an empty list.
        If result.Count = poly.Length Then
            result = New ArrayList
            result.Add(-1)
        End If
        Return result
    End Function
    Public Function SearchLineRectMember(poly() As PointF, minpos As PointF, maxpos As PointF, searchtype As Integer) As TaoSeachedMember()
        Dim startkai As Integer
        Dim endkai As Integer
        Dim member() As TaoMember = {}
        Dim firstkai As Integer
        Dim loadarray(,) As TaoLoadMember
        Dim polyarray(,) As TaoPolyLoad
        Dim flag1 As Integer
        Dim flag2 As Integer
        Dim seached As TaoSeachedMember
        Dim result(-1) As TaoSeachedMember
        Dim cnt As Integer = 0
        Select Case searchtype
            Case 1  '指定断面
                startkai = g_curkai
                endkai = g_curkai
                ' The member list mixes member kinds, so each member's draw type is looked up
                ' below to decide how it is tested.
                member = MemberTypeList(g_curmember)
            Case 2  '指定断面全要素
                startkai = g_curkai
                endkai = g_curkai
                member = MemberTypeList(TaoMemberType.LINERECT)
            Case 3  '複数断面の指定要素
                startkai = 1
                endkai = g_totalkaisuu
                member = MemberTypeList(g_curmember)
            Case 4  '複数断面の全要素
                startkai = 1
                endkai = g_totalkaisuu
                member = MemberTypeList(TaoMemberType.LINERECT)
        End Select
        seached.flag = New ArrayList
        Dim drawtool As TaoMemberType
        For m = 0 To member.Length - 1
            ' membertype is set for each member, so results from one call can carry both LINERECT
            ' and POLY. Members whose draw type is neither of these add nothing.
            drawtool = taodrawdata.taoMemberToMembertype(member(m))
            seached.membertype = drawtool
            Select Case drawtool
                Case TaoMemberType.LINERECT
                    loadarray = LoadMemberData(member(m))
                    If loadarray Is Nothing = False Then
                        firstkai = g_MemberProp(member(m)).FirstKai
                        For n = startkai - firstkai To endkai - firstkai
                            If n >= 0 AndAlso n < loadarray.GetLength(0) Then
                                seached.kaiindex = n
                                seached.kaino = n + firstkai
                                seached.member = member(m)
                                For k = 0 To loadarray.GetLength(1) - 1
                                    ' Line-rect members use the same endpoint scheme as lines:
                                    ' slots end at Pos1.X 0, and the flag is 1, 2 or 3 depending
                                    ' on which ends are inside.
                                    If loadarray(n, k).Pos1.X = 0 Then
                                        Exit For
                                    Else
                                        seached.pos = loadarray(n, k).Pos1
                                        flag1 = taogrfx.PolyInside(poly, loadarray(n, k).Pos1, minpos, maxpos)
                                        flag2 = taogrfx.PolyInside(poly, loadarray(n, k).Pos2, minpos, maxpos)
                                        Dim lastflag As Integer = 0
                                        If flag1 <> 0 Then
                                            lastflag = 1
                                        End If
                                        If flag2 <> 0 Then
                                            lastflag += 2
                                        End If
                                        If lastflag > 0 Then
                                            seached.flag = New ArrayList
                                            seached.flag.Add(lastflag)
                                            seached.index = k
                                            ReDim Preserve result(cnt)
                                            result(cnt) = seached
                                            cnt += 1
                                        End If
                                    End If
                                Next
                            End If
                        Next
                    End If
                Case TaoMemberType.POLY
                    polyarray = PolyMemberData(member(m))
                    If polyarray Is Nothing = False Then
                        firstkai = g_MemberProp(member(m)).FirstKai
                        For n = startkai - firstkai To endkai - firstkai
                            If n >= 0 AndAlso n < polyarray.GetLength(0) Then
                                seached.kaiindex = n
                                seached.kaino = n + firstkai
                                seached.member = member(m)
                                For k = 0 To polyarray.GetLength(1) - 1
                                    ' Members of polygon draw type are handled like
                                    ' SearchPolyMember: the scan stops at Area 0, vertex flags
                                    ' come from SearchPolyPointFlag, and the centroid is reported.
                                    If polyarray(n, k).Area = 0 Then
                                        Exit For
                                    Else
                                        Dim polypoly() As PointF = polyarray(n, k).pos
                                        seached.flag = SearchPolyPointFlag(poly, minpos, maxpos, polypoly)
                                        If seached.flag.Count > 0 Then
                                            seached.pos.X = polyarray(n, k).Gx
                                            seached.pos.Y = polyarray(n, k).Gy
                                            seached.index = k
                                            ReDim Preserve result(cnt)
                                            result(cnt) = seached
                                            cnt += 1
                                        End If
                                    End If
                                Next
                            End If
                        Next
                    End If
            End Select
        Next
        Return result
    End Function
    Friend Function OptionIniFile(apptype As APPTYPE) As String
        ' The sample path is worked out first and returned whenever the user's file does not pass
        ' IniFileTrue. That sample path can itself be an empty string.
        Dim sampleinifile As String = taowood4.SampleIniFile(apptype)
        Dim twiinifile As String = taoIniFile.GetTwiFile(apptype)
        If IniFileTrue(twiinifile) = False Then
            Return sampleinifile
        Else
            Return twiinifile
        End If
    End Function
    ''' <summary>
    ''' Maps the application type to its bundled sample file under the database folder of g_apppath.
    ''' </summary>
    Friend Function SampleIniFile(apptype As APPTYPE) As String
        Dim selinifile As String = ""
        Dim dir As String = g_apppath
        Select Case apptype
            Case APPTYPE.APPZAI
                selinifile = dir & "\database\zaisample.twi"
            Case APPTYPE.APPJW
                selinifile = dir & "\database\sample_2.twi"
            Case APPTYPE.APPTW
                selinifile = dir & "\database\sample_3.twi"
        End Select
        ' A missing file or an unmatched apptype both give an empty string, so callers test for ""
        ' rather than catching a file error.
        If System.IO.File.Exists(selinifile) = False Then
            selinifile = ""
        End If
        Return selinifile
    End Function
    ''' <summary>
    ''' Returns one comma-joined "project name,path,memo" string for each of up to three fixed
    ''' sample project files that exist, in a fixed order. Files that are missing are skipped, so
    ''' the array can be empty.
    ''' </summary>
    Friend Function SampleProjectFileName() As String()
        Dim result(-1) As String
        Dim counter As Integer = 0
        Dim sampleinifile As String = "\sample\sample_2.twh"
        Dim twoinifile As String = g_apppath & sampleinifile
        Dim kid As String
        Dim memo As String
        If System.IO.File.Exists(twoinifile) Then
            kid = taowooddata.FileProjectName(twoinifile)
            memo = taowooddata.FileMemo(twoinifile)
            ' The array grows only when a file exists, so the counter always equals the number of
            ' entries found so far.
            ReDim Preserve result(counter)
            result(counter) = kid & "," & twoinifile & "," & memo
            counter += 1
        End If
        sampleinifile = "\sample\sample_3.twh"
        twoinifile = g_apppath & sampleinifile
        If System.IO.File.Exists(twoinifile) Then
            kid = taowooddata.FileProjectName(twoinifile)
            memo = taowooddata.FileMemo(twoinifile)
            ReDim Preserve result(counter)
            result(counter) = kid & "," & twoinifile & "," & memo
            counter += 1
        End If
        sampleinifile = "\sample\modelplan1.twh"
        twoinifile = g_apppath & sampleinifile
        If System.IO.File.Exists(twoinifile) Then
            kid = taowooddata.FileProjectName(twoinifile)
            memo = taowooddata.FileMemo(twoinifile)
            ReDim Preserve result(counter)
            result(counter) = kid & "," & twoinifile & "," & memo
        End If

        Return result
    End Function
    ''' <summary>
    ''' Does the same as SampleProjectFileName, but returns ProjectData records whose filename,
    ''' projname and projmemo fields are filled separately instead of joined into one string.
    ''' </summary>
    Friend Function SampleProjectFile() As ProjectData()
        Dim result(-1) As ProjectData
        Dim data As ProjectData
        Dim counter As Integer = 0
        Dim sampleinifile As String = "\sample\sample_2.twh"
        Dim twoinifile As String = g_apppath & sampleinifile
        Dim kid As String
        Dim memo As String
        If System.IO.File.Exists(twoinifile) Then
            kid = taowooddata.FileProjectName(twoinifile)
            memo = taowooddata.FileMemo(twoinifile)
            ' data is reused, and all three fields are overwritten before each store.
            data.filename = twoinifile
            data.projname = kid
            data.projmemo = memo
            ReDim Preserve result(counter)
            result(counter) = data
            counter += 1
        End If
        sampleinifile = "\sample\sample_3.twh"
        twoinifile = g_apppath & sampleinifile
        If System.IO.File.Exists(twoinifile) Then
            kid = taowooddata.FileProjectName(twoinifile)
            memo = taowooddata.FileMemo(twoinifile)
            data.filename = twoinifile
            data.projname = kid
            data.projmemo = memo
            ReDim Preserve result(counter)
            result(counter) = data
            counter += 1
        End If
        sampleinifile = "\sample\modelplan1.twh"
        twoinifile = g_apppath & sampleinifile
        If System.IO.File.Exists(twoinifile) Then
            kid = taowooddata.FileProjectName(twoinifile)
            memo = taowooddata.FileMemo(twoinifile)
            data.filename = twoinifile
            data.projname = kid
            data.projmemo = memo
            ReDim Preserve result(counter)
            result(counter) = data
        End If

        Return result
    End Function


    ''' <summary>
    ''' Lists up to two sample template files that exist. Their display name and memo are fixed text
    ''' here, not read from the file.
    ''' </summary>
    Friend Function SampleTemplete() As ArrayList
        Dim result As New ArrayList
        Dim data As ProjectData
        Dim sampleinifile As String = "\database\sample_2.twi"
        Dim twoinifile As String = g_apppath & sampleinifile
        If System.IO.File.Exists(twoinifile) Then
            data.filename = twoinifile
            data.projname = "J-WOODサンプル"
            data.projmemo = "軽い屋根2階建て"
            result.Add(data)
        End If
        sampleinifile = "\database\sample_3.twi"
        twoinifile = g_apppath & sampleinifile
        If System.IO.File.Exists(twoinifile) Then
            data.filename = twoinifile
            data.projname = "TWWOODサンプル"
            data.projmemo = "軽い屋根3階建て"
            result.Add(data)
        End If
        Return result
    End Function
    ''' <summary>
    ''' Loads the specification file for siyoutype into the matching container on g_appdata. It
    ''' returns 0 on success, 1 when g_appdata is Nothing, 2 when no file name is configured, 3 when
    ''' the file does not exist, and 4 when its content reads as empty.
    ''' </summary>
    Friend Function TaoSiyouSet(siyoutype As TaoSiyou) As Integer
        If g_appdata Is Nothing Then
            Return 1
        End If
        Dim siyoufilename As String = taofile.OptionSiyouFile(siyoutype)
        If siyoufilename = "" Then
            Return 2
        End If
        If IO.File.Exists(siyoufilename) = False Then
            Return 3
        End If
        Dim filedata As String = taowooddata.TaoSiyouFileDataRead(siyoufilename)
        If filedata = "" Then
            Return 4
        End If
        ' The file content is split on CRLF, so each element handed to the Add calls below is one
        ' line.
        Dim memberary() As String = Split(filedata, vbCrLf)
        Select Case siyoutype
            Case TaoSiyou.EWALL 'ツーバイフォー壁制単位長さ
                ' Each container is created the first time it is needed, and the lines are then
                ' passed to its Add.
                If g_appdata.g_clsewall Is Nothing Then
                    g_appdata.g_clsewall = New clsewall
                End If
                g_appdata.g_clsewall.Add(memberary)
            Case TaoSiyou.HORIZON   '水平構面制単位長さ
                If g_appdata.g_clshorizon Is Nothing Then
                    g_appdata.g_clshorizon = New clshorizon
                End If
                g_appdata.g_clshorizon.Add(memberary)
            Case TaoSiyou.JOINT   '軸組仕様制単位長さ
                If g_appdata.g_clscolmjoint Is Nothing Then
                    g_appdata.g_clscolmjoint = New clscolmjoint
                End If
                g_appdata.g_clscolmjoint.Add(memberary)
            Case TaoSiyou.HINWALL   'J-WOODの貼壁制単位面積
                If g_appdata.g_clshinwall Is Nothing Then
                    g_appdata.g_clshinwall = New clshinwall
                End If
                g_appdata.g_clshinwall.Add(memberary)
            Case TaoSiyou.WOOD   '木材価格
                If g_appdata.g_clsjyusyu Is Nothing Then
                    g_appdata.g_clsjyusyu = New clswooddb
                End If
                g_appdata.g_clsjyusyu.Add(memberary)
            Case TaoSiyou.FINISH   '内外装単位量単価
                If g_appdata.g_finishcls Is Nothing Then
                    g_appdata.g_finishcls = New clsfinish
                End If
                ' The finish data is loaded by the container from the file path, not from the
                ' split lines.
                g_appdata.g_finishcls.DataFile2ClsAdd(siyoufilename)
        End Select
        Return 0
    End Function
    ''' <summary>
    ''' プロジェクトの最大面積矩形を求める
    ''' </summary>
    Public Sub ProjMaxArea()
        ' maxpos stays Nothing unless both coordinate lists turn out non-empty, so g_projmaxarea
        ' is cleared when no level has positions.
        Dim maxpos As TaoLine = Nothing
        Dim posxarray As New ArrayList
        Dim posyarray As New ArrayList
        Dim counter As Integer
        Dim xpos As Single
        Dim ypos As Single
        ' The loop runs from 0 through g_totalkaisuu inclusive, so it covers g_totalkaisuu + 1
        ' levels.
        For n = 0 To g_totalkaisuu
            counter = g_posxarray(n).Count - 1
            If counter >= 0 Then
                ' Only the first and last entries of each level's list are taken. Contains keeps
                ' duplicates across levels out of the collected list.
                xpos = g_posxarray(n)(0)
                If posxarray.Contains(xpos) = False Then posxarray.Add(xpos)
                xpos = g_posxarray(n)(counter)
                If posxarray.Contains(xpos) = False Then posxarray.Add(xpos)
            End If
            counter = g_posyarray(n).Count - 1
            If counter >= 0 Then
                ypos = g_posyarray(n)(0)
                If posyarray.Contains(ypos) = False Then posyarray.Add(ypos)
                ypos = g_posyarray(n)(counter)
                If posyarray.Contains(ypos) = False Then posyarray.Add(ypos)
            End If
        Next
        ' After sorting, the first and last values give the overall minimum and maximum. For
        ' example, levels with x lists {0, 910, 1820} and {455, 2730} collect {0, 1820, 455,
        ' 2730}, which sorts to a range of 0 to 2730.
        posxarray.Sort()
        posyarray.Sort()
        counter = posxarray.Count
        If counter > 0 AndAlso posyarray.Count > 0 Then
            xpos = posxarray(0)
            ypos = posyarray(0)
            ' pos1 holds the lower-left corner and pos2 the upper-right corner of the rectangle.
            maxpos.pos1 = New PointF(xpos, ypos)
            xpos = posxarray(counter - 1)
            maxpos.pos2.X = xpos
            counter = posyarray.Count
            If counter > 0 Then
                ypos = posyarray(counter - 1)
                maxpos.pos2.Y = ypos
            Else
                maxpos = Nothing
            End If
        End If
        g_projmaxarea = maxpos
    End Sub
    ''' <summary>
    ''' 指定された断面の線分要素の最大矩形範囲 - 基準高さ
    ''' </summary>
    Public Function KaiMemberArea(kaino As Integer) As TaoLine
        ' The result starts from the rectangle-member extent of the level and is widened by the
        ' polygon-member extent.
        Dim linemember As TaoLine = KaiRectMemberArea(kaino)
        Dim polymember As TaoLine = KaiPolyMemberArea(kaino)
        ' A lower-corner coordinate from the polygon extent is used only when it is positive, so a
        ' zero value is read as no polygon data. For example, a polygon extent with pos1.X 0
        ' leaves the line extent's pos1.X as it is, while a polygon pos1.X of 300 against a line
        ' pos1.X of 500 sets it to 300.
        If polymember.pos1.X > 0 AndAlso polymember.pos1.X < linemember.pos1.X Then
            linemember.pos1.X = polymember.pos1.X
        End If
        If polymember.pos1.Y > 0 AndAlso polymember.pos1.Y < linemember.pos1.Y Then
            linemember.pos1.Y = polymember.pos1.Y
        End If
        ' Each upper-corner coordinate takes the larger of the two extents, with no check for
        ' zero.
        If polymember.pos2.X > linemember.pos2.X Then
            linemember.pos2.X = polymember.pos2.X
        End If
        If polymember.pos2.Y > linemember.pos2.Y Then
            linemember.pos2.Y = polymember.pos2.Y
        End If
        Return linemember
    End Function
End Module
