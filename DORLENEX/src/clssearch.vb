' Selects drawing members that lie inside a search polygon, then moves, stretches, copies or
' deletes them, and draws rubber-band previews while the pointer moves. Set SearchType first, then
' SearchPoly: that builds the member list and kai range and fills m_searchdata with one
' TaoSeachedMember per hit. Each hit carries a flag list recording which endpoints, vertices or
' corners fell inside. Job, OriginPointF and then MovePointF, or a direct MakeJobDataRun call, run
' MakeJobData, which edits the member stores and narrows m_searchdata to the items it processed. A
' nonzero count from that step lets JobRun record an undo string. RaberMove and RaberParametric
' read the same m_searchdata to draw previews on ingrfx.
Imports zenteNix
Imports taowood4
Imports System.Drawing

''' <summary>
''' Implements IDisposable, but Dispose only sets a flag because the class holds nothing to release.
''' </summary>
Public Class clssearch
    Implements IDisposable
    ''' <summary>
    ''' Search mode: 1 and 3 restrict the search to the current member and its pair on g_curkai; 2
    ''' and 4 cover every member across the kai range; any other value leaves the member list, sk
    ''' and ek as they were.
    ''' </summary>
    Private m_searchmen As Integer = 0
    ''' <summary>
    ''' Inclusive range of kai numbers scanned by the Search*Member functions, written by KaiLoopSet
    ''' and converted to per-member indices by subtracting FirstKai.
    ''' </summary>
    Private sk As Integer, ek As Integer
    Private m_memberlist() As TaoMember = {}
    Private m_typelist() As TaoMemberType = {}
    ''' <summary>
    ''' Stored only when the assigned polygon has more than three points; every PolyInside test
    ''' pairs it with minpos and maxpos.
    ''' </summary>
    Private m_searchpoly() As PointF
    ''' <summary>
    ''' Bounding box of m_searchpoly, filled by PolyMinMax in the SearchPoly setter and passed to
    ''' each PolyInside call alongside the polygon.
    ''' </summary>
    Private minpos As PointF, maxpos As PointF
    ''' <summary>
    ''' Search hits. JobEnabledData and MakeParametricData replace this with a filtered list, so
    ''' after a job it holds only the items that job processed, which is what the undo string
    ''' records.
    ''' </summary>
    Private m_searchdata() As TaoSeachedMember = {}
    ''' <summary>
    ''' Pixel origin used by the preview methods to turn a pointer position into a screen offset;
    ''' m_originpos below is the model-space counterpart used for the real edit offset.
    ''' </summary>
    Private m_origin As Point
    Private m_originpos As PointF
    Private m_movepos As PointF
    ''' <summary>
    ''' Job selector dispatched by MakeJobData and JobRun: 1 move, 2 parametric, 3 copy, 4 delete;
    ''' starts at 0, which MakeJobData rejects with a warning.
    ''' </summary>
    Private m_job As Integer
    ''' <summary>
    ''' m_copydata is built by MakeCopyData and appended to the undo string by CopySet; m_copykai (0
    ''' to 2) picks how many kai the copies go to.
    ''' </summary>
    Private m_copydata As String = "", m_copykai As Integer = 0
    ''' <summary>
    ''' Must be assigned before SearchPoly, because the SearchPoly setter reads m_searchmen to build
    ''' the member list and kai range.
    ''' </summary>
    Friend Property SearchType() As Integer
        Get
            Return m_searchmen
        End Get
        Set(value As Integer)
            m_searchmen = value
        End Set
    End Property
    Public Class SearchModeArg
        Inherits EventArgs
        Friend SearchMode As Integer
    End Class
    Public Event SearchModeChange(ByVal sender As Object, ByVal e As SearchModeArg)
    Friend Property SearchPoly() As PointF()
        Get
            Return m_searchpoly
        End Get
        Set(value As PointF())
            ' Polygons with three or fewer points are ignored without error, leaving the previous
            ' search results in place.
            If value.Length > 3 Then
                ' Member list, type list and kai range are rebuilt before the polygon is stored,
                ' so each new polygon searches with the current mode, g_curmember and g_curkai.
                Call MemberListSet()
                Call MemberListSet()
                Call TypeListSet()
                Call KaiLoopSet()
                m_searchpoly = value
                ' Bounds must be in place before SearchMemberData, because every PolyInside call
                ' inside it uses minpos and maxpos.
                PolyMinMax(value, minpos.X, minpos.Y, maxpos.X, maxpos.Y)
                Call SearchMemberData()
            End If
        End Set
    End Property
    Friend Property OriginPoint() As Point
        Get
            Return m_origin
        End Get
        Set(value As Point)
            m_origin = value
        End Set
    End Property
    Friend Property OriginPointF() As PointF
        Get
            Return m_originpos
        End Get
        Set(value As PointF)
            m_originpos = value
        End Set
    End Property
    Friend Property Job() As Integer
        Get
            Return m_job
        End Get
        Set(value As Integer)
            ' Values outside 1 to 4 are silently dropped, so the previous job stays selected.
            If value > 0 And value < 5 Then m_job = value
        End Set
    End Property
    Friend Property MovePointF() As PointF
        Get
            Return m_movepos
        End Get
        Set(value As PointF)
            ' Assigning a position immediately runs the selected job on the current search
            ' results; set Job and OriginPointF beforehand.
            m_movepos = value
            Call MakeJobDataRun()
        End Set
    End Property
    ''' <summary>
    ''' JobRun, which writes the undo record, runs only when MakeJobData reports at least one
    ''' processed item; a zero count means nothing was edited.
    ''' </summary>
    Friend Sub MakeJobDataRun()
        Dim end1 As Integer = MakeJobData()
        If end1 > 0 Then
            Call JobRun()
        End If
    End Sub
    ''' <summary>
    ''' Modes 1 and 3 yield just {g_curkai}; modes 2 and 4 yield the pair {1, g_totalkaisuu}; any
    ''' other mode yields an empty array.
    ''' </summary>
    Private ReadOnly Property KainoList() As Integer()
        Get
            Dim rt() As Integer = {}
            Select Case m_searchmen
                Case 1, 3
                    rt = {g_curkai}
                Case 2, 4
                    rt = {1, g_totalkaisuu}
            End Select
            Return rt
        End Get
    End Property
    Friend Property CopyKaino() As Integer
        Get
            Return m_copykai
        End Get
        Set(value As Integer)
            ' Only 0, 1 and 2 are accepted; other values keep the previous setting.
            If value >= 0 AndAlso value <= 2 Then m_copykai = value
        End Set
    End Property
    ''' <summary>
    ''' PareMember returns the partner of the current member; when it equals the member itself only
    ''' one entry is kept, so the member is not searched twice.
    ''' </summary>
    Private Sub MemberListSet()
        Select Case m_searchmen
            Case 1, 3
                Dim mem1, mem2 As TaoMember
                mem1 = g_curmember
                mem2 = PareMember(mem1)
                If mem1 = mem2 Then
                    m_memberlist = {mem1}
                Else
                    m_memberlist = {mem1, mem2}
                End If
            Case 2, 4
                m_memberlist = AllMemberList()
        End Select
    End Sub
    ''' <summary>
    ''' Collects the distinct DrawTool values of m_memberlist in first-seen order. Contains on the
    ''' boxed enum compares by value, so each type appears once; an empty member list gives an empty
    ''' array through ReDim to -1.
    ''' </summary>
    Private Sub TypeListSet()
        Dim tyall As Collections.ArrayList = New Collections.ArrayList
        Dim typ As TaoMemberType
        Dim mem As TaoMember, vmax As Integer
        For Each mem In m_memberlist
            typ = g_MemberProp(mem).DrawTool
            If Not tyall.Contains(typ) Then tyall.Add(typ)
        Next
        vmax = tyall.Count - 1
        ReDim m_typelist(vmax)
        For i = 0 To vmax
            m_typelist(i) = CType(tyall(i), TaoMemberType)
        Next
    End Sub
    ''' <summary>
    ''' LINE and POINT members come from MemberTypeList; the other three types use fixed lists, and
    ''' some members such as YUKA3 appear under several types. Any other type returns an empty
    ''' array.
    ''' </summary>
    Private Function MemberList(mt As TaoMemberType) As TaoMember()
        Dim mems() As TaoMember = {}
        Select Case mt
            Case TaoMemberType.LINE
                mems = MemberTypeList(TaoMemberType.LINE)
            Case TaoMemberType.LINERECT
                mems = {TaoMember.YUKA, TaoMember.BALC, TaoMember.YANE,
                    TaoMember.YUKA3, TaoMember.BALC3, TaoMember.YANE3}
            Case TaoMemberType.POINT
                mems = MemberTypeList(TaoMemberType.POINT)
            Case TaoMemberType.POLY
                mems = {TaoMember.EYUKA3, TaoMember.EBALC3, TaoMember.EYANE3,
                TaoMember.YUKA3, TaoMember.BALC3, TaoMember.YANE3,
                TaoMember.GOUSEI3, TaoMember.KAIDAN3,
                TaoMember.YANEMEN,
                TaoMember.EYUKA, TaoMember.EBALC, TaoMember.EYANE,
                                TaoMember.GOUSEI, TaoMember.KAIDAN}
            Case TaoMemberType.RECT
                mems = {TaoMember.EYUKA, TaoMember.EBALC, TaoMember.EYANE,
                TaoMember.GOUSEI, TaoMember.KAIDAN,
                TaoMember.EYUKA3, TaoMember.EBALC3, TaoMember.EYANE3,
                TaoMember.GOUSEI3, TaoMember.KAIDAN3, TaoMember.EV, TaoMember.ZONING}
        End Select
        Return mems
    End Function
    ''' <summary>
    ''' Builds the union of the five per-type lists in the order LINE, LINERECT, POINT, POLY, RECT.
    ''' The first occurrence wins, so a member listed under several types appears once, at its
    ''' earliest position.
    ''' </summary>
    Private Function AllMemberList() As TaoMember()
        Dim lines As TaoMember() = MemberList(TaoMemberType.LINE)
        Dim linerects As TaoMember() = MemberList(TaoMemberType.LINERECT)
        Dim points As TaoMember() = MemberList(TaoMemberType.POINT)
        Dim polys As TaoMember() = MemberList(TaoMemberType.POLY)
        Dim rects As TaoMember() = MemberList(TaoMemberType.RECT)
        Dim mttal As Collections.ArrayList = New Collections.ArrayList
        For i = 0 To lines.Length - 1
            If Not mttal.Contains(lines(i)) Then
                mttal.Add(lines(i))
            End If
        Next
        For i = 0 To linerects.Length - 1
            If Not mttal.Contains(linerects(i)) Then
                mttal.Add(linerects(i))
            End If
        Next
        For i = 0 To points.Length - 1
            If Not mttal.Contains(points(i)) Then
                mttal.Add(points(i))
            End If
        Next
        For i = 0 To polys.Length - 1
            If Not mttal.Contains(polys(i)) Then
                mttal.Add(polys(i))
            End If
        Next
        For i = 0 To rects.Length - 1
            If Not mttal.Contains(rects(i)) Then
                mttal.Add(rects(i))
            End If
        Next
        Dim vmax As Integer = mttal.Count - 1
        ' When no members are found, vmax is -1 and this declares a zero-length array rather than
        ' failing.
        Dim mtta(vmax) As TaoMember
        For i = 0 To vmax
            mtta(i) = CType(mttal(i), TaoMember)
        Next
        Return mtta
    End Function
    ''' <summary>
    ''' Modes 1 and 3 scan only g_curkai; modes 2 and 4 start at 1. Other modes exit and keep the
    ''' previous range.
    ''' </summary>
    Private Sub KaiLoopSet()
        Select Case m_searchmen
            Case 1, 3
                sk = g_curkai : ek = g_curkai
            Case 2, 4
                sk = 1 : ek = g_totalkaisuu + 1
            Case Else
                Exit Sub
        End Select
    End Sub
    ''' <summary>
    ''' Passes the searched members and the kai list from KainoList to MemberSort; with an empty
    ''' member list, MemberSort still receives an empty array.
    ''' </summary>
    Friend Sub SearchSort()
        Dim midata As TaoMember() = m_memberlist
        Dim sortkai() As Integer = KainoList
        Call MemberSort(midata, sortkai)
    End Sub
    ''' <summary>
    ''' Dispatches each member to the search routine for its DrawTool and concatenates the hits in
    ''' member order. LINE and LINERECT share the endpoint test; members with no data contribute
    ''' nothing.
    ''' </summary>
    Private Sub SearchMemberData()
        Dim tdata() As TaoSeachedMember = {}
        Dim tax As Integer = m_memberlist.Length
        Dim tem As TaoMember
        Dim tt As TaoMemberType, rt() As TaoSeachedMember
        For i = 0 To tax - 1
            tem = m_memberlist(i)
            tt = g_MemberProp(tem).DrawTool
            rt = {}
            Select Case tt
                Case TaoMemberType.LINE
                    rt = SearchLineMember(tem)
                Case TaoMemberType.LINERECT
                    rt = SearchLineMember(tem)
                Case TaoMemberType.POINT
                    rt = SearchPointMember(tem)
                Case TaoMemberType.POLY
                    rt = SearchPolyMember(tem)
                Case TaoMemberType.RECT
                    rt = SearchRectMember(tem)
            End Select
            If rt.Length > 0 Then
                ' The first non-empty result is adopted as is; later ones are appended through a
                ' List sized to the combined length.
                If tdata.Length = 0 Then
                    tdata = rt
                Else
                    Dim nl As New Generic.List(Of TaoSeachedMember)(tdata.Length + rt.Length)
                    nl.AddRange(tdata)
                    nl.AddRange(rt)
                    tdata = nl.ToArray
                End If
            End If
        Next
        m_searchdata = tdata
        ' Hands the same array to the search form so it can display the hits.
        m_searchform.SearchDataSet(tdata)
    End Sub
    ''' <summary>
    ''' Each stored line whose endpoint falls inside the polygon becomes one hit. Flag 1 means only
    ''' Pos1 is inside, 2 only Pos2, and 3 both; lines with neither endpoint inside are skipped.
    ''' </summary>
    Private Function SearchLineMember(mem As TaoMember) As TaoSeachedMember()
        Dim ml As TaoLoadMember(,) = LoadMemberData(mem)
        Dim sme() As TaoSeachedMember = {}
        If ml Is Nothing Then Return sme
        Dim skaino As Integer = g_MemberProp(mem).FirstKai
        Dim ck As Integer = 0
        Dim mbuf As TaoSeachedMember,
            h As Integer, re1 As Integer, re2 As Integer, fe As Integer
        mbuf.flag = New Collections.ArrayList
        mbuf.membertype = g_MemberProp(mem).DrawTool : mbuf.member = mem
        ' Converts kai numbers into row indices of this member's data. For example, sk=1, ek=3 and
        ' FirstKai=2 give rows -1 to 1; row -1 is skipped and rows 0 and 1 are reported as kaino 2
        ' and 3.
        Dim bsk As Integer = sk - skaino, bek As Integer = ek - skaino
        For i = bsk To bek
            If i >= 0 Then
                mbuf.kaiindex = i : mbuf.kaino = i + skaino
                For j = 0 To ml.GetLength(1) - 1
                    ' Rows are scanned until the first entry whose Pos1.X is 0, so a real line
                    ' starting at X=0 also ends the scan.
                    If ml(i, j).Pos1.X = 0 Then Exit For
                    mbuf.pos = ml(i, j).Pos1
                    re1 = PolyInside(m_searchpoly, ml(i, j).Pos1, minpos, maxpos)
                    re2 = PolyInside(m_searchpoly, ml(i, j).Pos2, minpos, maxpos)
                    fe = 0
                    Select Case True
                    Case re1 > 0 AndAlso re2 = 0
                        fe = 1
                    Case re2 > 0 AndAlso re1 = 0
                        fe = 2
                    Case re1 > 0 AndAlso re2 > 0
                        fe = 3
                    End Select
                    If fe > 0 Then
                        ' Copying mbuf into sme copies the reference to its flag list, so each hit
                        ' gets a new list rather than sharing one.
                        mbuf.flag = New Collections.ArrayList
                        mbuf.flag.Add(fe) : mbuf.index = j
                        ' The result array grows by one element per hit, keeping hits in row, then
                        ' column order.
                        ReDim Preserve sme(ck)
                        sme(ck) = mbuf
                        ck += 1
                    End If
                Next
            End If
        Next
        Return sme
    End Function
    ''' <summary>
    ''' Points have no partial case, so every hit gets flag 3, which JobEnabledData and RaberMove
    ''' treat as fully inside.
    ''' </summary>
    Private Function SearchPointMember(mem As TaoMember) As TaoSeachedMember()
        Dim cl As TaoColm(,) = ColmMemberData(mem)
        Dim sme() As TaoSeachedMember = {}
        If cl Is Nothing Then Return sme
        Dim skaino As Integer = g_MemberProp(mem).FirstKai
        Dim mbuf As TaoSeachedMember, ck As Integer = 0,
            re1 As Integer
        mbuf.membertype = TaoMemberType.POINT
        Dim bsk As Integer = sk - skaino, bek As Integer = ek - skaino
        For i = bsk To bek
            If i >= 0 Then
                mbuf.kaiindex = i : mbuf.kaino = i + skaino : mbuf.member = mem
                For j = 0 To cl.GetLength(1) - 1
                    ' As with lines, a Pos.X of 0 marks the end of a row's entries.
                    If cl(i, j).Pos.X = 0 Then Exit For
                    re1 = PolyInside(m_searchpoly, cl(i, j).Pos, minpos, maxpos)
                    ' Any nonzero PolyInside result counts here, unlike the line, polygon and
                    ' rectangle tests, which require a positive result.
                    If re1 <> 0 Then
                        mbuf.pos = cl(i, j).Pos : mbuf.flag = New Collections.ArrayList
                        mbuf.index = j : mbuf.flag.Add(3)
                        ReDim Preserve sme(ck)
                        sme(ck) = mbuf
                        ck += 1
                    End If
                Next
            End If
        Next
        Return sme
    End Function
    ''' <summary>
    ''' A row ends at the first polygon with Area 0. A hit's position is the polygon's Gx, Gy rather
    ''' than a vertex, and its flag lists the vertex indices inside the search area.
    ''' </summary>
    Private Function SearchPolyMember(mem As TaoMember) As TaoSeachedMember()
        Dim pl As TaoPolyLoad(,) = PolyMemberData(mem)
        Dim sme() As TaoSeachedMember = {}
        If pl Is Nothing Then Return sme
        Dim skaino As Integer = g_MemberProp(mem).FirstKai
        Dim ck As Integer = 0, pbuf As TaoSeachedMember
        pbuf.member = mem : pbuf.membertype = TaoMemberType.POLY
        Dim tpos() As PointF
        Dim bsk As Integer = sk - skaino, bek As Integer = ek - skaino
        For i = bsk To bek
            If i >= 0 Then
                pbuf.kaiindex = i : pbuf.kaino = i + skaino
                For j = 0 To pl.GetLength(1) - 1
                    If pl(i, j).Area = 0 Then Exit For
                    tpos = pl(i, j).pos
                    ' The flag list comes back empty when no vertex is inside, which is how
                    ' non-hits are skipped just below.
                    pbuf.flag = SearchPolyPointFlag(m_searchpoly, minpos, maxpos, tpos)
                    If pbuf.flag.Count > 0 Then
                        pbuf.pos.X = pl(i, j).Gx : pbuf.pos.Y = pl(i, j).Gy
                        pbuf.index = j
                        ReDim Preserve sme(ck)
                        sme(ck) = pbuf
                        ck += 1
                    End If
                Next
            End If
        Next
        Return sme
    End Function
    ''' <summary>
    ''' Returns the indices of vertices of poly strictly inside areapoly, or the single value -1
    ''' when all are inside. A four-vertex shape with vertices 0 and 3 inside gives {0, 3}; all four
    ''' inside gives {-1}; an empty poly also gives {-1}, because 0 matches 0.
    ''' </summary>
    Private Function SearchPolyPointFlag(areapoly() As PointF, minpos As PointF, maxpos As PointF,
                                         poly() As PointF) As Collections.ArrayList
        Dim ckta As New Collections.ArrayList, areain As Integer
        For n = 0 To poly.Length - 1
            areain = PolyInside(areapoly, poly(n), minpos, maxpos)
            If areain > 0 Then ckta.Add(n)
        Next
        If ckta.Count = poly.Length Then
            ckta = New Collections.ArrayList : ckta.Add(-1)
        End If
        Return ckta
    End Function
    ''' <summary>
    ''' Rectangles are tested as the corner polygon from Point2Poly, so their flags are corner
    ''' indices or -1, the same scheme as polygons; the hit position is Pos1.
    ''' </summary>
    Private Function SearchRectMember(mem As TaoMember) As TaoSeachedMember()
        Dim rl As TaoRectMember(,) = RectMemberData(mem)
        Dim sme() As TaoSeachedMember = {}
        If rl Is Nothing Then Return sme
        Dim skaino As Integer = g_MemberProp(mem).FirstKai
        Dim ck As Integer = 0, tpos() As PointF, pbuf As TaoSeachedMember
        pbuf.membertype = TaoMemberType.RECT : pbuf.member = mem
        Dim tcka As Collections.ArrayList
        Dim bsk As Integer = sk - skaino, bek As Integer = ek - skaino
        For i = bsk To bek
            If i >= 0 Then
                pbuf.kaiindex = i : pbuf.kaino = i + skaino
                For j = 0 To rl.GetLength(1) - 1
                    If rl(i, j).Pos1.X = 0 Then Exit For
                    tpos = Point2Poly(rl(i, j).Pos1, rl(i, j).Pos2)
                    tcka = SearchPolyPointFlag(m_searchpoly, minpos, maxpos, tpos)
                    If tcka.Count > 0 Then
                        pbuf.pos = rl(i, j).Pos1
                        pbuf.flag = tcka : pbuf.index = j
                        ReDim Preserve sme(ck)
                        sme(ck) = pbuf : ck += 1
                    End If
                Next
            End If
        Next
        Return sme
    End Function
    ''' <summary>
    ''' Keeps only wholly selected hits: flag 3 for lines, line-rectangles and points, and -1 for
    ''' polygons and rectangles. The kept entries replace m_searchdata, and their count is returned;
    ''' an empty list returns 0 and leaves m_searchdata unchanged.
    ''' </summary>
    Private Function JobEnabledData() As Integer
        Dim tax As Integer = m_searchdata.Length
        If tax = 0 Then Return 0
        Dim endc1 As Integer = 0
        Dim oldmd() As TaoSeachedMember = {}
        Dim ckar As Collections.ArrayList
        Dim kai As Integer
        Dim mem1 As TaoMember
        Dim index As Integer, jc As Integer, sm1 As TaoLoadMember, sm2 As TaoColm,
            sm3 As TaoRectMember, sm4 As TaoPolyLoad
        For i = 0 To tax - 1
            ckar = m_searchdata(i).flag
            If ckar.Count > 0 Then
                kai = m_searchdata(i).kaiindex : mem1 = m_searchdata(i).member
                index = m_searchdata(i).index
                Select Case m_searchdata(i).membertype
                    Case TaoMemberType.LINE
                        jc = CInt(ckar(0))
                        If jc = 3 Then
                            sm1 = LoadMemberData(mem1, kai, index)
                            ReDim Preserve oldmd(endc1)
                            oldmd(endc1) = m_searchdata(i) : endc1 += 1
                        End If
                    Case TaoMemberType.LINERECT
                        jc = CInt(ckar(0))
                        If jc = 3 Then
                            sm1 = LoadMemberData(mem1, kai, index)
                            ReDim Preserve oldmd(endc1)
                            oldmd(endc1) = m_searchdata(i) : endc1 += 1
                        End If
                    Case TaoMemberType.POINT
                        jc = CInt(ckar(0))
                        If jc = 3 Then
                            sm2 = ColmMemberData(mem1, kai, index)
                            ReDim Preserve oldmd(endc1)
                            oldmd(endc1) = m_searchdata(i) : endc1 += 1
                        End If
                    Case TaoMemberType.POLY
                        jc = CInt(ckar(0))
                        If jc = -1 Then
                            sm4 = PolyMemberData(mem1, kai, index)
                            ReDim Preserve oldmd(endc1)
                            oldmd(endc1) = m_searchdata(i) : endc1 += 1
                        End If
                    Case TaoMemberType.RECT
                        jc = CInt(ckar(0))
                        If jc = -1 Then
                            sm3 = RectMemberData(mem1, kai, index)
                            ReDim Preserve oldmd(endc1)
                            oldmd(endc1) = m_searchdata(i) : endc1 += 1
                        End If
                End Select
            End If
        Next
        ' Callers loop over the returned count, which indexes this filtered array, not the
        ' original hits.
        m_searchdata = oldmd
        Return endc1
    End Function
    Private Function MakeJobData() As Integer
        Dim endc1 As Integer
        ' Each branch edits member data and returns how many items it processed; the return value
        ' decides whether JobRun runs.
        Select Case m_job
            Case 1
                endc1 = MakeMoveData()
            Case 2
                endc1 = MakeParametricData()
            Case 3
                endc1 = MakeCopyData()
            Case 4
                endc1 = MakeDelData()
            Case Else
                ' Reached when Job was never set, so nothing is edited and 0 is returned.
                Call WarningMsgShow("検索データ処理方法が不明です", "検索処理", "閉じる", TAOMAININ)
                endc1 = 0
        End Select
        Return endc1
    End Function
    ''' <summary>
    ''' Four values, origin X, Y and move X, Y, each with three decimals and separated by CRLF.
    ''' Origin (1.5, 2) and move (3, 2) give "1.500", "2.000", "3.000", "2.000". The decimal mark
    ''' follows the current culture.
    ''' </summary>
    Private Function PosData() As String
        Dim sa As String = m_originpos.X.ToString("0.000") + vbCrLf + m_originpos.Y.ToString("0.000")
        sa += vbCrLf + m_movepos.X.ToString("0.000") + vbCrLf + m_movepos.Y.ToString("0.000")
        Return sa
    End Function
    ''' <summary>
    ''' Runs after MakeJobData has edited the data; each branch records an undo entry describing the
    ''' edit already made.
    ''' </summary>
    Private Sub JobRun()
        Select Case m_job
            Case 1
                Call MoveSet()
            Case 2
                Call Parametric()
            Case 3
                Call CopySet()
            Case 4
                Call DataDel()
        End Select
    End Sub
    ''' <summary>
    ''' Serialises the current, already filtered m_searchdata with each element's ToString, joined
    ''' by "|"; returns an empty string when there are no hits.
    ''' </summary>
    Private Function SearchStructData() As String
        Dim smax As Integer = m_searchdata.Length - 1
        If smax < 0 Then Return ""
        Dim sca() As String = New String(smax) {}, tas As String
        For i = 0 To smax
            sca(i) = m_searchdata(i).ToString
        Next
        tas = Join(sca, "|")
        Return tas
    End Function
    '---------------- RaberParametric
    Friend Sub RaberParametric(pos As Point)
        ' Preview for a parametric stretch. Only hits on the displayed kai (kaino = g_curkai) are
        ' drawn, and each shape shifts just its flagged endpoints or vertices, so the outline
        ' shows the stretched result.
        Dim smax As Integer = m_searchdata.Length - 1
        If smax < 0 Then Exit Sub
        ' Screen offset of the pointer from the stored pixel origin; origin (100, 50) and pointer
        ' (130, 40) give (30, -10).
        Dim mp As Point = New Point(pos.X - m_origin.X, pos.Y - m_origin.Y)
        Using pn As Pen = New Pen(Color.Blue, 2)
            Dim flag As Collections.ArrayList
            Dim mem As TaoMember
            Dim kai As Integer, index As Integer
            For i = 0 To smax
                If m_searchdata(i).kaino = g_curkai Then
                    flag = m_searchdata(i).flag
                    If flag.Count > 0 Then
                        kai = m_searchdata(i).kaiindex : mem = m_searchdata(i).member
                        index = m_searchdata(i).index
                        Select Case m_searchdata(i).membertype
                            Case TaoMemberType.LINE
                                Dim lmem As TaoLoadMember = LoadMemberData(mem, kai, index)
                                Call RaberParametricMove(lmem, mp, flag, pn)
                            Case TaoMemberType.LINERECT
                                Dim lmem As TaoLoadMember = LoadMemberData(mem, kai, index)
                                Call RaberParametricMove(lmem, mp, flag, pn)
                            Case TaoMemberType.POINT
                                Dim cmem As TaoColm = ColmMemberData(mem, kai, index)
                                Call RaberParametricMove(cmem, mp, pn)
                            Case TaoMemberType.POLY
                                Dim pmem As TaoPolyLoad = PolyMemberData(mem, kai, index)
                                Call RaberParametricMove(pmem, mp, flag, pn)
                            Case TaoMemberType.RECT
                                Dim rmem As TaoRectMember = RectMemberData(mem, kai, index)
                                Call RaberParametricMove(rmem, mp, flag, pn)
                        End Select
                    End If
                End If
            Next
        End Using
    End Sub
    Private Sub RaberParametricMove(mem As TaoPolyLoad, offpos As Point, flag As Collections.ArrayList,
                                    pn As Pen)
        Dim pos() As PointF = mem.pos
        Dim tps() As Point = ClientValue(pos, 3)
        Call RaberParametricMove(tps, flag, offpos, pn)
    End Sub
    ''' <summary>
    ''' With flag -1 every vertex is offset; otherwise the flag entries are vertex indices and only
    ''' those are offset. The incoming array is shifted in place before drawing.
    ''' </summary>
    Private Sub RaberParametricMove(p() As Point, flag As Collections.ArrayList, offpos As Point, pn As Pen)
        If p.Length = 0 Then Exit Sub
        Dim tps() As Point = p
        If CInt(flag(0)) = -1 Then
            For i = 0 To p.Length - 1
                tps(i).X += offpos.X : tps(i).Y += offpos.Y
            Next
        Else
            Dim va() As Integer = ArrayList2IntegerArray(flag), n As Integer
            For i = 0 To va.Length - 1
                n = va(i)
                tps(n).X += offpos.X : tps(n).Y += offpos.Y
            Next
        End If
        ingrfx.DrawPolygon(pn, tps)
    End Sub
    Private Sub RaberParametricMove(mem As TaoRectMember, offpos As Point, flag As Collections.ArrayList,
                                    pn As Pen)
        Dim pos() As PointF = Point2Poly(mem.Pos1, mem.Pos2)
        Dim tps() As Point = ClientValue(pos, 3)
        Call RaberParametricMove(tps, flag, offpos, pn)
    End Sub
    ''' <summary>
    ''' Points are drawn as a 4-by-4 square at the offset position; the flag is not consulted.
    ''' </summary>
    Private Sub RaberParametricMove(mem As TaoColm, offpos As Point, pn As Pen)
        Dim tps As Point = ClientValue(mem.Pos, 3)
        tps.X += offpos.X : tps.Y += offpos.Y
        ingrfx.DrawRectangle(pn, tps.X, tps.Y, 4, 4)
    End Sub
    ''' <summary>
    ''' Flag 1 moves only the first end, 2 only the second, and 3 both, matching the codes set by
    ''' SearchLineMember.
    ''' </summary>
    Private Sub RaberParametricMove(lmem As TaoLoadMember, offpos As Point,
                                    flag As Collections.ArrayList, pn As Pen)
        Dim sp1 As Point = ClientValue(lmem.Pos1, 3)
        Dim sp2 As Point = ClientValue(lmem.Pos2, 3)
        Dim ck As Integer = CInt(flag(0))
        If ck = 1 OrElse ck = 3 Then
            sp1.X += offpos.X : sp1.Y += offpos.Y
        End If
        If ck = 2 OrElse ck = 3 Then
            sp2.X += offpos.X : sp2.Y += offpos.Y
        End If
        ingrfx.DrawLine(pn, sp1, sp2)
    End Sub
    '----------------- RaberMove
    Friend Sub RaberMove(pos As Point)
        ' Preview for a plain move. Only hits on g_curkai that are wholly selected, flag 3 for
        ' lines and -1 for polygons and rectangles, are drawn shifted, mirroring the filter
        ' JobEnabledData applies to the real move.
        Dim smax As Integer = m_searchdata.Length - 1
        If smax < 0 Then Exit Sub
        Dim mp As Point = New Point(pos.X - m_origin.X, pos.Y - m_origin.Y)
        Dim flag As Collections.ArrayList
        Dim mem As TaoMember
        Dim kai As Integer, index As Integer
        Using pn As Pen = New Pen(Color.Blue, 2)
            For i = 0 To smax
                If m_searchdata(i).kaino = g_curkai Then
                    flag = m_searchdata(i).flag
                    If flag.Count > 0 Then
                        kai = m_searchdata(i).kaiindex : mem = m_searchdata(i).member
                        index = m_searchdata(i).index
                        Select Case m_searchdata(i).membertype
                            Case TaoMemberType.LINE
                                Dim ck As Integer = CInt(flag(0))
                                If ck = 3 Then
                                    Dim lm As TaoLoadMember = LoadMemberData(mem, kai, index)
                                    Call RaberMove(lm, mp, pn)
                                End If
                            Case TaoMemberType.LINERECT
                                Dim ck As Integer = CInt(flag(0))
                                If ck = 3 Then
                                    Dim lm As TaoLoadMember = LoadMemberData(mem, kai, index)
                                    Call RaberMove(lm, mp, pn)
                                End If
                            Case TaoMemberType.POINT
                                Dim cm As TaoColm = ColmMemberData(mem, kai, index)
                                ' Points are drawn without a flag check, since their search always
                                ' assigns flag 3.
                                Call RaberMove(cm, mp, pn)
                            Case TaoMemberType.POLY
                                Dim ck As Integer = CInt(flag(0))
                                If ck = -1 Then
                                    Dim pl As TaoPolyLoad = PolyMemberData(mem, kai, index)
                                    Call RaberMove(pl, mp, pn)
                                End If
                            Case TaoMemberType.RECT
                                Dim ck As Integer = CInt(flag(0))
                                If ck = -1 Then
                                    Dim rl As TaoRectMember = RectMemberData(mem, kai, index)
                                    Call RaberMove(rl, mp, pn)
                                End If
                        End Select
                    End If
                End If
            Next
        End Using
    End Sub
    ''' <summary>
    ''' Both ends are shifted by the same screen offset, so the previewed line keeps its length and
    ''' direction.
    ''' </summary>
    Private Sub RaberMove(mem As TaoLoadMember, mp As Point, pn As Pen)
        Dim p1 As Point = ClientValue(mem.Pos1, 3) : p1 = AddPoint(p1, mp)
        Dim p2 As Point = ClientValue(mem.Pos2, 3) : p2 = AddPoint(p2, mp)
        ingrfx.DrawLine(pn, p1, p2)
    End Sub
    Private Sub RaberMove(mem As TaoColm, mp As Point, pn As Pen)
        Dim p1 As Point = ClientValue(mem.Pos, 3) : p1 = AddPoint(p1, mp)
        ingrfx.DrawRectangle(pn, p1.X, p1.Y, 4, 4)
    End Sub
    Private Sub RaberMove(mem As TaoRectMember, mp As Point, pn As Pen)
        Dim pos() As PointF = Point2Poly(mem.Pos1, mem.Pos2)
        Dim tps() As Point = ClientValue(pos, 3)
        tps = AddPoint(tps, mp)
        ingrfx.DrawPolygon(pn, tps)
    End Sub
    Private Sub RaberMove(mem As TaoPolyLoad, mp As Point, pn As Pen)
        Dim p() As PointF = mem.pos
        Dim tps() As Point = ClientValue(p, 3)
        tps = AddPoint(tps, mp)
        ingrfx.DrawPolygon(pn, tps)
    End Sub
    '--------------- MoveSet
    Private Sub MoveSet()
        ' Here m_searchdata already holds only the moved items, because MakeMoveData narrowed it
        ' before JobRun.
        Dim smax As Integer = m_searchdata.Length
        If smax > 0 Then
            ' The undo text is "searchmove:", then the four PosData lines, then a CRLF and the
            ' moved hits joined by "|".
            Dim undostr As String = "searchmove:" + PosData()
            undostr += vbCrLf + SearchStructData()
            ' The members are re-sorted after the edit and before the undo record is stored, and
            ' then the current job is cancelled.
            Call MemberSort()
            Call UndoRedoAdd(undostr)
            TAOMAININ.CancelJob()
        Else
            Call MsgShow("移動出来るデータはありません", "移動", TAOMAININ)
        End If
    End Sub
    ''' <summary>
    ''' Translates every wholly selected hit by the same model-space offset. It returns 0 without
    ''' editing when there are no hits, when MovePointF.X is 0 (even if Y is not), or when nothing
    ''' is wholly inside.
    ''' </summary>
    Private Function MakeMoveData() As Integer
        Dim tax As Integer = m_searchdata.Length
        If tax = 0 Then Return 0
        Dim w45 As PointF = MovePointF
        If w45.X = 0 Then Return 0
        ' This must run before the loop: it replaces m_searchdata, and tax1 is the length of the
        ' filtered array the loop indexes.
        Dim tax1 As Integer = JobEnabledData()
        If tax1 = 0 Then Return 0

        ' Raw offsets are move minus origin: origin (10, 5) and move (30, 5) give 20 and 0 before
        ' each is passed through To45Adust with 4.
        Dim w1 As Single = To45Adust(w45.X - m_originpos.X, 4), w2 As Single = To45Adust(w45.Y - m_originpos.Y, 4)
        Dim w45of As PointF = New PointF(w1, w2)

        Dim kai As Integer
        Dim mem As TaoMember
        Dim index As Integer, sm1 As TaoLoadMember, sm2 As TaoColm, sm3 As TaoRectMember,
            sm4 As TaoPolyLoad
        ' Each item is read, offset and written back through its own store's accessor, keyed by
        ' member, kai index and column index from the hit.
        For i = 0 To tax1 - 1
            kai = m_searchdata(i).kaiindex : mem = m_searchdata(i).member
            index = m_searchdata(i).index
            Select Case m_searchdata(i).membertype
                Case TaoMemberType.LINE
                    sm1 = LoadMemberData(mem, kai, index)
                    sm1 = MemberMoveSet(sm1, w45of)
                    LoadMemberDataSet(mem, kai, index, sm1)
                Case TaoMemberType.LINERECT
                    sm1 = LoadMemberData(mem, kai, index)
                    sm1 = MemberMoveSet(sm1, w45of)
                    LoadMemberDataSet(mem, kai, index, sm1)
                Case TaoMemberType.POINT
                    sm2 = ColmMemberData(mem, kai, index)
                    sm2 = MemberMoveSet(sm2, w45of)
                    ColmMemberDataSet(mem, kai, index, sm2)
                Case TaoMemberType.POLY
                    sm4 = PolyMemberData(mem, kai, index)
                    sm4 = MemberMoveSet(sm4, w45of)
                    PolyMemberDataSet(mem, kai, index, sm4)
                Case TaoMemberType.RECT
                    sm3 = RectMemberData(mem, kai, index)
                    sm3 = MemberMoveSet(sm3, w45of)
                    RectMemberDataSet(mem, kai, index, sm3)
            End Select
        Next
        Return tax1
    End Function
    ''' <summary>
    ''' Both ends receive the same offset, so the line is translated without stretching.
    ''' </summary>
    Private Function MemberMoveSet(mem As TaoLoadMember, offpos As PointF) As TaoLoadMember
        Dim p1 As PointF = mem.Pos1, p2 As PointF = mem.Pos2
        p1.X += offpos.X : p1.Y += offpos.Y
        p2.X += offpos.X : p2.Y += offpos.Y
        mem.Pos1 = p1 : mem.Pos2 = p2
        Return mem
    End Function
    Private Function MemberMoveSet(mem As TaoColm, offpos As PointF) As TaoColm
        Dim pos As PointF = mem.Pos
        pos.X += offpos.X : pos.Y += offpos.Y
        mem.Pos = pos
        Return mem
    End Function
    ''' <summary>
    ''' Offsets every vertex of the object returned by Clone and shifts Gx and Gy by the same
    ''' amount, so the stored centre stays consistent without recomputing the area.
    ''' </summary>
    Private Function MemberMoveSet(mem As TaoPolyLoad, offpos As PointF) As TaoPolyLoad
        Dim nm As TaoPolyLoad = mem.Clone
        For i = 0 To mem.pos.Length - 1
            nm.pos(i).X += offpos.X : nm.pos(i).Y += offpos.Y
        Next
        nm.Gx += offpos.X : nm.Gy += offpos.Y
        Return nm
    End Function
    Private Function MemberMoveSet(mem As TaoRectMember, offpos As PointF) As TaoRectMember
        Dim p1 As PointF = mem.Pos1, p2 As PointF = mem.Pos2
        p1.X += offpos.X : p1.Y += offpos.Y
        p2.X += offpos.X : p2.Y += offpos.Y
        mem.Pos1 = p1 : mem.Pos2 = p2
        Return mem
    End Function
    '---------------- Parametric
    Private Sub Parametric()
        ' Like MoveSet, but with the "parametric:" prefix; m_searchdata holds only the items
        ' MakeParametricData actually stretched.
        Dim tax As Integer = m_searchdata.Length
        If tax > 0 Then
            Dim undostr As String = "parametric:" + PosData()
            undostr += vbCrLf + SearchStructData()
            Call MemberSort()
            Call UndoRedoAdd(undostr)
            TAOMAININ.CancelJob()
        Else
            Call MsgShow("パラメトリック出来るデータはありません", "パラメトリック", TAOMAININ)
        End If
    End Sub
    ''' <summary>
    ''' Unlike move and copy, this skips JobEnabledData, so partially selected items are stretched.
    ''' An item is kept in m_searchdata only when its edit was applied, and that count is returned.
    ''' An empty search or a MovePointF.X of 0 returns 0.
    ''' </summary>
    Private Function MakeParametricData() As Integer
        Dim tax As Integer = m_searchdata.Length
        If tax = 0 Then Return 0
        Dim w45 As PointF = MovePointF
        If w45.X = 0 Then Return 0
        Dim w1 As Single = To45Adust(w45.X - m_originpos.X, 4), w2 As Single = To45Adust(w45.Y - m_originpos.Y, 4)
        Dim w45of As PointF = New PointF(w1, w2)

        Dim kai As Integer
        Dim mem As TaoMember

        Dim index As Integer, sm1 As TaoLoadMember, sm2 As TaoColm,
            sm3 As TaoRectMember, sm4 As TaoPolyLoad, sm4_old As TaoPolyLoad, smtyp As TaoMemberType
        Dim strflag As Collections.ArrayList, ck As Integer, midx As Integer = 0
        Dim sm3p1, sm3p2 As PointF, rectHoukou As Integer, eba As Boolean
        Dim rsearchdata() As TaoSeachedMember = {}
        For i = 0 To tax - 1
            strflag = m_searchdata(i).flag
            If strflag.Count > 0 Then
                kai = m_searchdata(i).kaiindex : mem = m_searchdata(i).member
                index = m_searchdata(i).index
                smtyp = m_searchdata(i).membertype : ck = CInt(strflag(0))
                Select Case smtyp
                    Case TaoMemberType.LINE
                        ' Line hits always carry flag 1, 2 or 3, so every line hit is stretched
                        ' according to which ends were inside.
                        If ck >= 1 Then
                            sm1 = LoadMemberData(mem, kai, index)
                            ReDim Preserve rsearchdata(midx)
                            rsearchdata(midx) = m_searchdata(i)
                            sm1 = ParametricSet(sm1, w45of, strflag)
                            LoadMemberDataSet(mem, kai, index, sm1)
                            midx += 1
                        End If
                    Case TaoMemberType.LINERECT
                        sm1 = LoadMemberData(mem, kai, index)
                        ' The stretch is applied only if it keeps the Houkou of the two ends
                        ' unchanged; otherwise the item is left alone and dropped from the
                        ' results.
                        If LineRectMoveCheck(sm1, ck, w45of) Then
                            ReDim Preserve rsearchdata(midx)
                            rsearchdata(midx) = m_searchdata(i)
                            sm1 = ParametricSet(sm1, w45of, strflag)
                            LoadMemberDataSet(mem, kai, index, sm1) : midx += 1
                        End If
                    ' Points are moved whole and always recorded.
                    Case TaoMemberType.POINT
                        sm2 = ColmMemberData(mem, kai, index)
                        sm2 = ParametricSet(sm2, w45of)
                        ColmMemberDataSet(mem, kai, index, sm2)
                        ReDim Preserve rsearchdata(midx)
                        rsearchdata(midx) = m_searchdata(i) : midx += 1
                    Case TaoMemberType.POLY
                        sm4 = PolyMemberData(mem, kai, index)
                        ' The stretch is applied to the clone and that clone is written back;
                        ' polygon hits are recorded whatever the outcome.
                        sm4_old = sm4.Clone
                        ReDim Preserve rsearchdata(midx)
                        rsearchdata(midx) = m_searchdata(i)
                        sm4_old = ParametricSet(sm4_old, w45of, strflag)
                        PolyMemberDataSet(mem, kai, index, sm4_old) : midx += 1
                    Case TaoMemberType.RECT
                        sm3 = RectMemberData(mem, kai, index)
                        sm3p1 = sm3.Pos1 : sm3p2 = sm3.Pos2
                        rectHoukou = Houkou(sm3p1, sm3p2)
                        ' Rectangles are stretched only for the flag and direction combinations
                        ' accepted by ParametricEnabled; rejected ones are dropped from the
                        ' results.
                        eba = ParametricEnabled(w45of, strflag)
                        If eba Then
                            ReDim Preserve rsearchdata(midx)
                            rsearchdata(midx) = m_searchdata(i)
                            sm3 = ParametricSet(sm3, w45of, strflag)
                            RectMemberDataSet(mem, kai, index, sm3) : midx += 1
                        End If
                End Select
            End If
        Next
        ' The kept hits replace m_searchdata, so the undo record written by Parametric lists only
        ' what changed.
        m_searchdata = rsearchdata
        Return midx
    End Function
    Private Function ParametricSet(mem As TaoColm, offset As PointF) As TaoColm
        mem.Pos.X += offset.X : mem.Pos.Y += offset.Y
        Return mem
    End Function
    ''' <summary>
    ''' Flag -1 moves every vertex; otherwise a vertex moves only if its index appears in the flag
    ''' list. Afterwards PolyArea is called with the moved points and the old Gx and Gy; its result
    ''' is stored as Area and gx, gy are written back as the new centre.
    ''' </summary>
    Private Function ParametricSet(mem As TaoPolyLoad, offset As PointF,
                                   flag As Collections.ArrayList) As TaoPolyLoad
        Dim p() As PointF = mem.pos
        Dim i As Integer
        If CInt(flag(0)) = -1 Then
            For i = 0 To p.Length - 1
                p(i).X += offset.X : p(i).Y += offset.Y
            Next
        Else
            For i = 0 To p.Length - 1
                If flag.Contains(i) Then
                    p(i).X += offset.X : p(i).Y += offset.Y
                End If
            Next
        End If
        Dim a, gx, gy As Single
        gx = mem.Gx : gy = mem.Gy
        a = PolyArea(p, gx, gy) : mem.Area = a : mem.Gx = gx : mem.Gy = gy
        Return mem
    End Function
    ''' <summary>
    ''' Flag -1 translates both corners. Otherwise the first two flagged corner indices decide the
    ''' edit. For example, flags {2, 3} with offset (5, 0) hit both the "second is 3 or 4" rule,
    ''' adding 5 to Pos1.X, and the (2, 3) rule, adding 0 to Pos2.Y.
    ''' </summary>
    Private Function ParametricSet(mem As TaoRectMember, offset As PointF,
                                   flag As Collections.ArrayList) As TaoRectMember
        Dim cp() As PointF = RectMemberParametric(mem, offset, flag)
        Dim nm As TaoRectMember = mem
        Dim f1 As Integer = CInt(flag(0))
        If f1 = -1 Then
            nm.Pos1.X += offset.X : nm.Pos2.X += offset.X
            nm.Pos1.Y += offset.Y : nm.Pos2.Y += offset.Y
            Return nm
        End If
        ' This reads a second flag entry, so it assumes at least two corners were flagged whenever
        ' the first entry is not -1.
        Dim f2 As Integer = CInt(flag(1))
        If f1 = 1 AndAlso f2 = 2 Then
            nm.Pos2.X += offset.X
        ElseIf f2 = 3 OrElse f2 = 4 Then
            nm.Pos1.X += offset.X
        End If
        If f1 = 0 AndAlso f2 = 1 Then
            nm.Pos1.Y += offset.Y
        End If
        If f1 = 2 AndAlso f2 = 3 Then
            nm.Pos2.Y += offset.Y
        End If
        Return nm
    End Function
    Private Function ParametricSet(mem As TaoLoadMember, offpos As PointF,
                                   flag As Collections.ArrayList) As TaoLoadMember
        Dim p1 As PointF = mem.Pos1, p2 As PointF = mem.Pos2
        Dim ck As Integer = CInt(flag(0))
        If ck = 1 OrElse ck = 3 Then
            p1.X += offpos.X : p1.Y += offpos.Y
        End If
        If ck = 2 OrElse ck = 3 Then
            p2.X += offpos.X : p2.Y += offpos.Y
        End If
        mem.Pos1 = p1 : mem.Pos2 = p2
        Return mem
    End Function
    ''' <summary>
    ''' Flag -1 always passes. A purely horizontal offset (Y = 0) passes when the second flagged
    ''' corner is 3 or 4, or the first two are 1 and 2. A purely vertical offset (X = 0) passes for
    ''' pairs (0, 1) or (2, 3). A diagonal offset, or any other combination, returns False.
    ''' </summary>
    Private Function ParametricEnabled(mv As PointF, flag As Collections.ArrayList) As Boolean
        Dim tmp, ck1 As Integer
        tmp = flag.Count : ck1 = CInt(flag(0))
        Select Case ck1
            Case -1
                Return True
        End Select
        If mv.Y = 0 Then
            Dim c1 As Integer = CInt(flag(1))
            If c1 = 3 OrElse c1 = 4 Then Return True
            If ck1 = 1 AndAlso c1 = 2 Then Return True
            If ck1 = 3 Then
                If c1 = 4 OrElse c1 = 3 Then Return True
            End If
        ElseIf mv.X = 0 Then
            Dim c1 As Integer = CInt(flag(1))
            If ck1 = 0 AndAlso c1 = 1 Then Return True
            If ck1 = 2 AndAlso c1 = 3 Then Return True
        End If
        Return False
    End Function
    ''' <summary>
    ''' Applies the same endpoint rule as the line stretch (flag 1, 2 or 3) to copies of the ends.
    ''' It returns True only when Houkou of the moved ends equals Houkou of the originals.
    ''' </summary>
    Private Function LineRectMoveCheck(lmem As TaoLoadMember, flag As Integer, ap As PointF) As Boolean
        Dim p1 As PointF = lmem.Pos1
        Dim p2 As PointF = lmem.Pos2
        Dim hou1 As Integer = Houkou(p1, p2)
        Dim ck1 As Integer
        If flag = 1 OrElse flag = 3 Then
            p1 = AddPointF(p1, ap)
        End If
        If flag = 2 OrElse flag = 3 Then
            p2 = AddPointF(p2, ap)
        End If
        ck1 = Houkou(p1, p2)
        If hou1 = ck1 Then Return True
        Return False
    End Function
    '---------------- CopySet
    Private Sub CopySet()
        ' The undo text is "searchcopy:" followed directly by m_copydata, the space-separated
        ' entries that MakeCopyData built while adding the copies.
        Dim tax As Integer = m_searchdata.Length
        If tax > 0 Then
            Dim undostr As String = "searchcopy:"
            undostr += m_copydata
            Call UndoRedoAdd(undostr)
            TAOMAININ.CancelJob()
        Else
            Call MsgShow("コピー出来るデータはありません", "移動", TAOMAININ)
        End If
    End Sub
    ''' <summary>
    ''' Adds an offset copy of each wholly selected hit to every kai in the range chosen by
    ''' m_copykai, then keeps the joined undo entries in m_copydata. It returns 0 under the same
    ''' conditions as MakeMoveData.
    ''' </summary>
    Private Function MakeCopyData() As Integer
        Dim tax As Integer = m_searchdata.Length
        If tax = 0 Then Return 0
        Dim w45 As PointF = MovePointF
        If w45.X = 0 Then Return 0
        Dim tax1 As Integer = JobEnabledData()
        If tax1 = 0 Then Return 0
        Dim w1 As Single = To45Adust(w45.X - m_originpos.X, 4), w2 As Single = To45Adust(w45.Y - m_originpos.Y, 4)
        Dim w45of As PointF = New PointF(w1, w2)
        Dim kai As Integer, kai2 As Integer
        Dim mem As TaoMember
        Dim index As Integer, sm1 As TaoLoadMember, sm2 As TaoColm, sm3 As TaoRectMember,
            sm4 As TaoPolyLoad
        ' These local sk and ek hide the class fields of the same names, so the search range is
        ' not disturbed by the copy range.
        Dim undor() As String = {}, sk As Integer, ek As Integer
        ' With g_curkai = 3: mode 0 copies to kai 3 only, mode 1 to kai 3 and 4, and mode 2 to kai
        ' 3 through g_totalkaisuu.
        Select Case m_copykai
            Case 0
                sk = g_curkai : ek = g_curkai
            Case 1
                sk = g_curkai : ek = g_curkai + 1
            Case 2
                sk = g_curkai : ek = g_totalkaisuu
        End Select
        ' The offset is applied to a copy read from the store and never written back, so the
        ' originals stay where they are and only the added copies move.
        For i = 0 To tax1 - 1
            kai = m_searchdata(i).kaiindex : kai2 = m_searchdata(i).kaino
            mem = m_searchdata(i).member : index = m_searchdata(i).index
            Select Case m_searchdata(i).membertype
                Case TaoMemberType.LINE
                    sm1 = LoadMemberData(mem, kai, index)
                    sm1 = MemberMoveSet(sm1, w45of)
                    CopyAddData(sk, ek, mem, sm1, undor)
                Case TaoMemberType.LINERECT
                    sm1 = LoadMemberData(mem, kai, index)
                    sm1 = MemberMoveSet(sm1, w45of)
                    CopyAddData(sk, ek, mem, sm1, undor)
                Case TaoMemberType.POINT
                    sm2 = ColmMemberData(mem, kai, index)
                    sm2 = MemberMoveSet(sm2, w45of)
                    CopyAddData(sk, ek, mem, sm2, undor)
                Case TaoMemberType.POLY
                    sm4 = PolyMemberData(mem, kai, index)
                    Dim sm4ofset As TaoPolyLoad = MemberMoveSet(sm4, w45of)
                    CopyAddData(sk, ek, mem, sm4ofset, undor)
                Case TaoMemberType.RECT
                    sm3 = RectMemberData(mem, kai, index)
                    sm3 = MemberMoveSet(sm3, w45of)
                    CopyAddData(sk, ek, mem, sm3, undor)
            End Select
        Next
        '---------
        m_copydata = Join(undor, " ")
        Return tax1
    End Function
    ''' <summary>
    ''' Adds one entry per target kai to undo, as "member number/kai/SaveData", and adds the member
    ''' there, so one source item copied to three kai gives three entries.
    ''' </summary>
    Private Sub CopyAddData(sk As Integer, ek As Integer, mem As TaoMember, lmem As TaoLoadMember,
                            ByRef undo() As String)
        Dim [cstr] As String = lmem.SaveData, ck As Integer = undo.Length
        For i = sk To ek
            ReDim Preserve undo(ck)
            undo(ck) = CInt(mem).ToString + "/" + i.ToString +
            "/" + [cstr]
            Call TaoLoadMemberAdd(mem, i, lmem)
            ck += 1
        Next
    End Sub
    Private Sub CopyAddData(sk As Integer, ek As Integer, mem As TaoMember, cmem As TaoColm,
                            ByRef undo() As String)
        Dim [cstr] As String = cmem.SaveData, ck As Integer = undo.Length
        For i = sk To ek
            ReDim Preserve undo(ck)
            undo(ck) = CInt(mem).ToString + "/" + i.ToString +
            "/" + [cstr]
            Call TaoColmMemberAdd(mem, i, cmem)
            ck += 1
        Next
    End Sub
    Private Sub CopyAddData(sk As Integer, ek As Integer, mem As TaoMember, pmem As TaoPolyLoad,
                            ByRef undo() As String)
        Dim [cstr] As String = pmem.SaveData, ck As Integer = undo.Length
        For i = sk To ek
            ReDim Preserve undo(ck)
            undo(ck) = CInt(mem).ToString + "/" + i.ToString +
            "/" + [cstr]
            Call TaoPolyMemberAdd(mem, i, pmem)
            ck += 1
        Next
    End Sub
    Private Sub CopyAddData(sk As Integer, ek As Integer, mem As TaoMember, rmem As TaoRectMember,
                            ByRef undo() As String)
        Dim [cstr] As String = rmem.SaveData, ck As Integer = undo.Length
        For i = sk To ek
            ReDim Preserve undo(ck)
            undo(ck) = CInt(mem).ToString + "/" + i.ToString +
            "/" + [cstr]
            Call TaoRectMemberAdd(mem, i, rmem)
            ck += 1
        Next
    End Sub
    '---------------- DataDel
    Private Sub DelDataSet()
        ' An empty search shows a message and records nothing. Otherwise each hit is removed
        ' through MemberDel, and its returned strings are collected for the undo record.
        Dim tax As Integer = m_searchdata.Length
        If tax = 0 Then
            Call MsgShow("削除出来るデータはありません", "削除", TAOMAININ) : Exit Sub
        End If
        Dim mem As TaoMember, dellis() As String = New String(tax - 1) {}
        Dim kai As Integer, index As Integer
        For i = 0 To tax - 1
            mem = m_searchdata(i).member : kai = m_searchdata(i).kaiindex
            index = m_searchdata(i).index
            Select Case g_MemberProp(mem).DrawTool
                Case TaoMemberType.POLY
                    dellis(i) = MemberDel(mem, kai, index)
                ' Members whose DrawTool is NON are skipped, so their slot in dellis stays Nothing
                ' when the list is joined.
                Case TaoMemberType.NON
                    Continue For
                Case Else
                    dellis(i) = MemberDel(mem, kai, index)
            End Select
        Next
        ' The undo text is "del:" followed by the MemberDel results joined by spaces, in
        ' m_searchdata order.
        Dim undostr As String = "del:" + Join(dellis, " ")
        Call UndoRedoAdd(undostr)
    End Sub
    Friend Sub DataDel()
        Call DelDataSet()
    End Sub
    ''' <summary>
    ''' Deletion uses the same wholly-inside filter as move and copy; the returned count decides
    ''' whether JobRun calls DataDel.
    ''' </summary>
    Friend Function MakeDelData() As Integer
        Dim tax As Integer = m_searchdata.Length
        If tax = 0 Then Return 0
        Dim tax1 As Integer = JobEnabledData()
        Return tax1
    End Function

#Region "IDisposable Support"
    ''' <summary>
    ''' Set on the first Dispose call, so later calls do nothing.
    ''' </summary>
    Private disposedValue As Boolean ' 重複する呼び出しを検出するには

    ' IDisposable
    Protected Overridable Sub Dispose(disposing As Boolean)
        If Not Me.disposedValue Then
            If disposing Then
            End If
            Me.disposedValue = True
        End If
    End Sub

    ' このコードは、破棄可能なパターンを正しく実装できるように Visual Basic によって追加されました。
    Public Sub Dispose() Implements IDisposable.Dispose
        ' このコードを変更しないでください。クリーンアップ コードを上の Dispose(disposing As Boolean) に記述します。
        Dispose(True)
        ' No finalizer is declared, so this call only follows the standard dispose pattern.
        GC.SuppressFinalize(Me)
    End Sub
#End Region

End Class
