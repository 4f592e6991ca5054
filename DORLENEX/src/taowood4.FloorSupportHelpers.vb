' Holds helpers for per-floor member data: resizing a form to the work area, storing and reading
' rectangular and polygon load members, and finding which MOYA or HARI members a line or polygon
' load crosses on a given kai. A kai number becomes a row of the two-dimensional global arrays by
' subtracting that member type's FirstKai. Row scans stop at the first entry whose Pos1.X is 0.
' Smaller lookups cover the wind kz value per kai, the kai extent and a position offset.
Imports zenteNix
Partial Public Module taowood4

    '
    '--Form上の現在の種類、階数
    '
    '

    Friend Sub FormSizeSet(ByVal frm As Form)
        ' Height and width are clamped independently. A form already smaller than the work area
        ' keeps its size.
        Dim workarea As Size = Global.zenteNix.ZenteNix.GetWorkArea(frm)
        If workarea.Height < frm.Height Then frm.Height = workarea.Height
        If workarea.Width < frm.Width Then frm.Width = workarea.Width
    End Sub

    ''' <summary>
    ''' kaiindex must already be zero-based. Member types other than BALC, YANE and YUKA are
    ''' ignored, and nothing is stored for them.
    ''' </summary>
    Friend Sub LineRectMemberDataSet(ByVal mem As TaoMember, ByVal kaiindex As Integer, ByVal index As Integer, ByVal member As TaoLoadMember)
        Select Case mem
            Case TaoMember.BALC
                g_balc(kaiindex, index) = member
            Case TaoMember.YANE
                g_yane(kaiindex, index) = member
            Case TaoMember.YUKA
                g_yuka(kaiindex, index) = member
        End Select
    End Sub

    ''' <summary>
    ''' Returns seven values: A to F in slots 0 to 5 and Zone in slot 6, because Dim prop(6)
    ''' declares an upper bound, not a count.
    ''' </summary>
    Friend Function RectMemberProp(ByVal mem As TaoMember, ByVal kaiindex As Integer, ByVal index As Integer) As Single()
        Dim rmem As TaoRectMember = RectMemberData(mem, kaiindex, index)
        Dim prop(6) As Single
        prop(0) = rmem.A
        prop(1) = rmem.B
        prop(2) = rmem.C
        prop(3) = rmem.D
        prop(4) = rmem.E
        prop(5) = rmem.F
        prop(6) = rmem.Zone
        Return prop
    End Function

    ''' <summary>
    ''' Uses the same seven-slot layout as RectMemberProp, so callers can read both kinds of result
    ''' alike.
    ''' </summary>
    Friend Function PolyMemberProp(ByVal mem As TaoMember, ByVal kaiindex As Integer, ByVal index As Integer) As Single()
        Dim pmem As TaoPolyLoad = PolyMemberData(mem, kaiindex, index)
        Dim prop(6) As Single
        prop(0) = pmem.A
        prop(1) = pmem.B
        prop(2) = pmem.C
        prop(3) = pmem.D
        prop(4) = pmem.E
        prop(5) = pmem.F
        prop(6) = pmem.Zone
        Return prop
    End Function

    Public Function FlorExist(ByVal kaino As Integer, ByVal LoadType As TaoMember, ByVal LoadXY2 As TaoLoadMember) As Boolean
        Dim exist As Boolean
        Dim ii As Integer
        Dim cp1 As PointF
        Dim cp2 As PointF
        Dim clip As Boolean
        ' Example: kaino 2 with FirstKai 1 reads row 1.
        Dim kaiindex As Integer = kaino - g_MemberProp(LoadType).FirstKai
        ' Only YUKA and BALC are checked. Every other type returns False. The clipped points cp1
        ' and cp2 are discarded, so only whether the segments clip matters.
        Select Case LoadType
            Case TaoMember.YUKA
                For ii = 0 To g_eyuka.GetLength(1) - 1
                    With g_eyuka(kaiindex, ii)
                        clip = LineCliping(.Pos1, .Pos2, LoadXY2.Pos1, LoadXY2.Pos2, cp1, cp2)
                        If clip Then
                            exist = True
                            Exit For
                        End If
                    End With
                Next
            Case TaoMember.BALC
                For ii = 0 To g_ebalc.GetLength(1) - 1
                    With g_ebalc(kaiindex, ii)
                        clip = LineCliping(.Pos1, .Pos2, LoadXY2.Pos1, LoadXY2.Pos2, cp1, cp2)
                        If clip Then
                            exist = True
                            Exit For
                        End If
                    End With
                Next
        End Select
        Return exist
    End Function

    ''' <summary>
    ''' The candidate support types are MOYA first, and only for YANE loads, then HARI. The result
    ''' grows by one element per clipping member. It stays an empty array when nothing clips.
    ''' </summary>
    Public Function MemLoadSuportMember(ByVal loadmember As TaoLoadMember, ByVal loadtype As TaoMember, ByVal kaino As Integer) As SuportMember()
        Dim memarr As New ArrayList
        If loadtype = TaoMember.YANE Then memarr.Add(TaoMember.MOYA)
        memarr.Add(TaoMember.HARI)
        Dim kaiindex As Integer
        Dim mem As TaoMember
        Dim ret As Boolean
        Dim lmem(,) As TaoLoadMember
        Dim clipmem As TaoLoadMember
        Dim supm(-1) As SuportMember
        Dim supc As Integer = 0
        Dim sup As SuportMember
        For ii As Integer = 0 To memarr.Count - 1
            mem = CType(memarr(ii), TaoMember)
            kaiindex = kaino - g_MemberProp(mem).FirstKai
            lmem = LoadMemberData(mem)
            For jj As Integer = 0 To lmem.GetLength(1) - 1
                ' Entries are packed from the front, so a zero X marks the end of the used part of
                ' this row.
                If lmem(kaiindex, jj).Pos1.X = 0 Then
                    Exit For
                End If
                ' The clipped part returned in clipmem is not kept here. Only the index, type, row
                ' and source member are recorded.
                ret = MemLoadMember(lmem(kaiindex, jj), loadmember, clipmem)
                If ret Then
                    sup.index = jj
                    sup.member = mem
                    sup.kaiindex = kaiindex
                    sup.linemember = lmem(kaiindex, jj)
                    ReDim Preserve supm(supc)
                    supm(supc) = sup
                    supc += 1
                End If
            Next
        Next
        ' For roof loads, the list is passed to MoyaBetweenDel with the load's endpoints, and its
        ' result replaces supm.
        If loadtype = TaoMember.YANE Then
            Dim p1 As PointF = loadmember.Pos1
            Dim p2 As PointF = loadmember.Pos2
            supm = MoyaBetweenDel(p1, p2, supm)
        End If
        Return supm
    End Function

    ''' <summary>
    ''' Results go into supmemindex as flat triples of member type, index and clipped piece, one
    ''' triple per piece. The return value is the item count, not the number of pieces. Example: one
    ''' HARI at index 4 clipped into two pieces returns 6. Here MOYA is added only for YANE3.
    ''' </summary>
    Public Function PolyInClipSearch(ByVal polymember As TaoPolyLoad, ByVal loadtype As TaoMember, ByVal kaino As Integer, ByRef supmemindex As ArrayList) As Integer
        Dim memarr As New ArrayList
        If loadtype = TaoMember.YANE3 Then memarr.Add(TaoMember.MOYA)
        memarr.Add(TaoMember.HARI)
        Dim kaiindex As Integer
        Dim mem As TaoMember
        Dim ret As Boolean
        Dim lmem(,) As TaoLoadMember
        Dim clipmem(-1) As TaoLoadMember
        ' The caller's list is always replaced, so anything it held before is lost.
        supmemindex = New ArrayList
        For ii As Integer = 0 To memarr.Count - 1
            mem = CType(memarr(ii), TaoMember)
            kaiindex = kaino - g_MemberProp(mem).FirstKai
            lmem = LoadMemberData(mem)
            For jj As Integer = 0 To lmem.GetLength(1) - 1
                If lmem(kaiindex, jj).Pos1.X = 0 Then
                    Exit For
                End If
                ret = PolyLoadmember(lmem(kaiindex, jj), polymember, clipmem)
                If ret Then
                    For kk As Integer = 0 To clipmem.Length - 1
                        supmemindex.Add(mem)
                        supmemindex.Add(jj)
                        supmemindex.Add(clipmem(kk))
                    Next
                End If
            Next
        Next
        Return supmemindex.Count
    End Function

    ''' <summary>
    ''' WindKzCalc runs again on every call. kaino is one-based, so kai 1 reads kz(0).
    ''' </summary>
    Friend Function WindKaikz(ByVal kaino As Integer) As Single
        Dim kz As Single() = WindKzCalc()
        Return kz(kaino - 1)
    End Function

    ''' <summary>
    ''' p1 pairs the first x and y entries and p2 pairs the last ones. The two last indexes are
    ''' found separately because the x and y lists can differ in length. kaino indexes the arrays
    ''' directly, with no FirstKai adjustment.
    ''' </summary>
    Public Function KaiMaxArea(ByVal kaino As Integer) As TaoLine
        Dim x As Single = g_posxarray(kaino)(0)
        Dim y As Single = g_posyarray(kaino)(0)
        Dim p1 As New PointF(x, y)
        Dim last As Integer = g_posxarray(kaino).Count - 1
        x = g_posxarray(kaino)(last)
        last = g_posyarray(kaino).Count - 1
        y = g_posyarray(kaino)(last)
        Dim p2 As New PointF(x, y)
        Dim ln As TaoLine
        ln.pos1 = p1
        ln.pos2 = p2
        Return ln
    End Function

    ''' <summary>
    ''' Converts the list to a Single array and delegates to the array overload.
    ''' </summary>
    Friend Function NearBinarySearch(ByVal arrsingle As ArrayList, ByVal s As Single) As Integer
        Dim arr As Single() = ArrayList2SingleArray(arrsingle)
        Return NearBinarySearch(arr, s)
    End Function

    ''' <summary>
    ''' Shifts a position by three times g_module. Example: with g_module 910, position 0 becomes
    ''' 2730.
    ''' </summary>
    Friend Function Relative2Abs(ByVal pos As Single) As Single
        Dim offset As Single = 3 * g_module
        Return pos + offset
    End Function

End Module
