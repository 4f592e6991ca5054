' Finds the purlins (MOYA) and beams (HARI) that carry a line or polygon load, and computes the
' building heights and wind heights stored in g_appdata. Member rows come from LoadMemberData,
' PolyMemberData, g_gerd, g_ewall, g_pewall and g_yanemen. Each is indexed by a storey row (storey
' number minus the type's FirstKai) and an entry, and the first entry with Pos1.X = 0 ends a row.
' Searches return either an ArrayList of triples (member type, entry index, clipped member) or a
' SuportMember array. Polygon searches run clip tests first, then MoyaBetweenDel and BetweenDel
' prune the list. The height routines call NokiHeightCalc before YaneMaxHeight and then combine
' the two values.
Imports TAOWOOD4.StructuralFormulas
Imports System.Drawing
Imports zenteNix.Geometory
Imports zenteNix.taogrfx
Imports zenteNix.taovalue
Partial Public Module taowood4

    Public Function Houkou(ByVal x As Integer, ByVal y As Integer) As TaoHoukou
        ' Select Case on True runs the first Case whose Boolean expression is True, so each Case
        ' is a sign-pair test; for example (0, -1) gives HoukouUP and (1, 1) gives HoukouDNLeft.
        Dim m As Boolean = True
        Select Case m
            Case x = 0 And y = -1
                Return TaoHoukou.HoukouUP
            Case x = -1 And y = 0
                Return TaoHoukou.HoukouRight
            Case x = -1 And y = -1
                Return TaoHoukou.HoukouUPRIGHT
            Case x = -1 And y = 1
                Return TaoHoukou.HoukouDNRight
            Case x = 0 And y = 1
                Return TaoHoukou.HoukouDN
            Case x = 1 And y = 0
                Return TaoHoukou.HoukouLeft
            Case x = 1 And y = 1
                Return TaoHoukou.HoukouDNLeft
            Case x = 1 And y = -1
                Return TaoHoukou.HoukouUPLeft
            Case x = 0 And y = 0
                Return TaoHoukou.HoukouPoint
        End Select
    End Function
    Public Function Houkou(ByVal pos1 As PointF, ByVal pos2 As PointF) As TaoHoukou
        ' The two SingleCompare results become the sign pair for the integer overload, so a point
        ' compared with itself gives 0 on both axes and so HoukouPoint.
        Dim sx As Integer = SingleCompare(pos1.X, pos2.X)
        Dim sy As Integer = SingleCompare(pos1.Y, pos2.Y)
        Return Houkou(sx, sy)
    End Function
    ''' <summary>
    ''' pos1 から pos2 への向きを時計の分（0～60）で返す。0=上 15=右 30=下 45=左。同じ点は 0。
    ''' </summary>
    Public Function HoukouMinite(ByVal pos1 As PointF, ByVal pos2 As PointF) As Integer
        Dim dx As Double = pos2.X - pos1.X
        Dim dy As Double = pos2.Y - pos1.Y
        Dim deg As Double = Math.Atan2(dx, dy) * 180.0 / Math.PI
        If deg < 0 Then deg += 360.0
        ' Worked numbers: straight along +X gives dx = 1, dy = 0, Atan2 = 90 degrees, so 15. An
        ' angle of 357 degrees gives 59.5, which Math.Round takes to the even value 60, so the top
        ' of the range is reachable.
        Return CInt(Math.Round(deg / 6.0))
    End Function

    ''' <summary>
    ''' For each searched member type, tests every entry on storey kaino with MemLoadMember. The
    ''' YANE load type also searches purlins, before beams.
    ''' </summary>
    Public Function MemLoadMemberSearch(ByVal loadmember As TaoLoadMember, ByVal loadtype As TaoMember, ByVal kaino As Integer, ByRef supmemindex As ArrayList) As Integer
        Dim searchmem As ArrayList = New ArrayList

        If loadtype = TaoMember.YANE Then
            searchmem.Add(TaoMember.MOYA)
        End If
        searchmem.Add(TaoMember.HARI)

        ' supmemindex gets three items per hit, so the returned count is three times the number of
        ' supporting members.
        supmemindex = New ArrayList

        Dim kaiindex As Integer
        Dim mem As TaoMember
        Dim clip As Boolean
        Dim memprop(,) As TaoLoadMember
        Dim supmem As TaoLoadMember
        For i As Integer = 0 To searchmem.Count - 1
            mem = searchmem(i)
            kaiindex = kaino - g_MemberProp(mem).FirstKai
            memprop = LoadMemberData(mem)

            For im = 0 To memprop.GetLength(1) - 1
                ' An entry with Pos1.X = 0 marks the end of the filled part of this row.
                If memprop(kaiindex, im).Pos1.X = 0 Then
                    Exit For
                End If
                clip = MemLoadMember(memprop(kaiindex, im), loadmember, supmem)
                If clip = True Then
                    supmemindex.Add(mem)
                    supmemindex.Add(im)
                    supmemindex.Add(supmem)
                End If
            Next
        Next
        If loadtype = TaoMember.YANE Then

        End If
        Return supmemindex.Count
    End Function
    Friend Function MoyaBetweenDel(p1 As PointF, p2 As PointF, spm() As SuportMember) As SuportMember()
        ' Direction code 4 puts p1 and p2 through HoukouChange on these local copies before any
        ' distance is measured.
        Dim houk As Integer = CInt(Houkou(p1, p2))
        If houk = 4 Then
            HoukouChange(p1, p2, True)
        End If
        Dim lm As SuportMember
        Dim lm1 As SuportMember
        Dim crp As PointF
        Dim len As Single = Single.MaxValue
        Dim tlen As Single
        Dim lessonu As Integer
        Dim uppersup As ArrayList = New ArrayList
        Dim undersup As ArrayList = New ArrayList
        Dim cdeletesup As ArrayList = New ArrayList
        Dim alldeletesup As ArrayList = New ArrayList
        Dim lp As TaoLINEPOINT
        Dim upperlm As TaoLoadMember
        ' One pass does two jobs. It finds lm1, the entry with the smallest PerpendicularPoint
        ' result to its Pos1 (starting from Single.MaxValue), and it moves every purlin entry into
        ' uppersup. alldeletesup starts with every index and loses each entry that is kept.
        For i As Integer = 0 To spm.Length - 1
            alldeletesup.Add(i)
            lm = spm(i)
            tlen = PerpendicularPoint(p1, p2, lm.linemember.Pos1, crp)
            lessonu = SingleCompare(len, tlen)
            If lessonu = 1 Then
                lm1 = lm
                len = tlen
            End If
            If lm.member = TaoMember.MOYA Then
                uppersup.Add(i)
                alldeletesup.Remove(i)
            End If
        Next
        ' crp is reused here as lm1's far end, so that members continuing from it are kept with
        ' lm1.
        crp = lm1.linemember.Pos2
        For i1 = 0 To spm.Length - 1
            lm = spm(i1)
            If uppersup.Contains(i1) Then Continue For
            ' A non-purlin entry is kept in undersup when it is lm1 itself (same member type and
            ' index) or starts exactly where lm1 ends.
            If lm1.member = lm.member AndAlso lm1.index = lm.index Then
                undersup.Add(i1)
                alldeletesup.Remove(i1)
            Else
                If PointPointLength(crp, lm.linemember.Pos1) = 0 Then
                    undersup.Add(i1)
                    alldeletesup.Remove(i1)
                End If
            End If
        Next
        Dim deletecount As Integer = uppersup.Count + undersup.Count
        ' With no purlins, or with every entry already kept, the list is returned unchanged.
        If deletecount = spm.Length OrElse uppersup.Count = 0 Then
            Return spm
        End If
        For ui = 0 To spm.Length - 1
            If uppersup.Contains(ui) Then Continue For
            If undersup.Contains(ui) Then
                Continue For
            End If
            lm = spm(ui)
            For up = 0 To uppersup.Count - 1
                lessonu = CInt(uppersup(up))
                upperlm = spm(lessonu).linemember
                ' Any remaining entry whose line has a purlin's start point at a LineAndPoint code
                ' from 1 to 7 is marked for removal. An entry can be added once per matching
                ' purlin, but the later filter only uses Contains.
                lp = LineAndPoint(lm.linemember.Pos1, lm.linemember.Pos2, upperlm.Pos1)
                If lp >= 1 AndAlso lp <= 7 Then
                    cdeletesup.Add(ui)
                    alldeletesup.Remove(ui)
                End If
            Next
        Next
        deletecount = uppersup.Count + undersup.Count + cdeletesup.Count
        If deletecount <> spm.Length Then
            For i2 = 0 To undersup.Count - 1
                uppersup.Add(undersup(i2))
            Next
        End If
        uppersup.Sort()
        ' The entries still in alldeletesup are the ones neither kept nor marked. BetweenDel
        ' checks each one and may add it to cdeletesup.
        For da = 0 To alldeletesup.Count - 1
            lessonu = CInt(alldeletesup(da))
            BetweenDel(spm, CInt(lessonu), cdeletesup)
        Next
        Dim resm() As SuportMember
        resm = New SuportMember() {}
        Dim c As Integer = 0
        If cdeletesup.Count = 0 Then
            Return spm
        End If
        ' Builds the result in the original order, skipping every marked index. For example, with
        ' five entries and indices 1 and 3 marked, the result holds entries 0, 2 and 4.
        For rs = 0 To spm.Length - 1
            If cdeletesup.Contains(rs) Then Continue For
            ReDim Preserve resm(c)
            resm(c) = spm(rs)
            c += 1
        Next
        Return resm

    End Function
    ''' <summary>
    ''' Marks spm(index) in del only when two other entries are found. The first must have a Pos1
    ''' code above 10 and below 20 and a Pos2 code above 10. The second must have both codes above
    ''' 20. All codes are LineAndPoint results against this entry's line.
    ''' </summary>
    Private Sub BetweenDel(ByVal spm() As SuportMember, ByVal index As Integer, ByRef del As ArrayList)
        Dim lm As SuportMember = spm(index)
        Dim lm2 As SuportMember
        Dim p1 As PointF = lm.linemember.Pos1
        Dim p2 As PointF = lm.linemember.Pos2
        Dim la1 As TaoLINEPOINT
        Dim la2 As TaoLINEPOINT
        Dim in1 As Integer = -1
        Dim in2 As Integer = -1
        Dim len1 As Single = Single.MaxValue
        Dim len2 As Single = Single.MaxValue
        Dim len As Single
        Dim cp1 As PointF
        For i = 0 To spm.Length - 1
            If i = index Then Continue For
            lm2 = spm(i)
            la1 = LineAndPoint(p1, p2, lm2.linemember.Pos1)
            la2 = LineAndPoint(p1, p2, lm2.linemember.Pos2)
            If la1 < 20 AndAlso la1 > 10 AndAlso la2 > 10 Then
                len = PerpendicularPoint(p1, p2, lm2.linemember.Pos1, cp1)
                If SingleCompare(len1, len) = 1 Then
                    len1 = len
                    in1 = i
                End If
            End If
        Next

        ' Without a first-side entry the second search is skipped and nothing is marked.
        If in1 = -1 Then Exit Sub
        For i = 0 To spm.Length - 1
            If i = index OrElse i = in1 Then Continue For
            lm2 = spm(i)
            la1 = LineAndPoint(p1, p2, lm2.linemember.Pos1)
            la2 = LineAndPoint(p1, p2, lm2.linemember.Pos2)
            If la1 > 20 AndAlso la2 > 20 Then
                len = PerpendicularPoint(p1, p2, lm2.linemember.Pos1, cp1)
                If SingleCompare(len2, len) = 1 Then
                    len2 = len
                    in2 = i
                End If
            End If
        Next
        If in1 >= 0 AndAlso in2 >= 0 Then
            del.Add(index)
        End If
    End Sub
    Public Function PolyLoadSuportMember(ByVal kaino As Integer, ByVal loadtype As TaoMember, ByVal index As Integer) As SuportMember()
        Dim res() As SuportMember = New SuportMember() {}
        Dim kaii As Integer = kaino - g_MemberProp(loadtype).FirstKai
        ' A storey below the load type's first storey has no polygon row, so an empty array is
        ' returned.
        If kaii < 0 Then
            Return res
        End If
        Dim poly As TaoPolyLoad = PolyMemberData(loadtype, kaii, index)
        res = PolyLoadSuportMember(poly, loadtype, kaino)
        Return res
    End Function
    ''' <summary>
    ''' YANEMEN and YANE3 search purlins and then beams. YANE, YUKA3 and BALC3 search beams only. Any other
    ''' load type returns an empty array.
    ''' </summary>
    Public Function PolyLoadSuportMember(ByVal polymember As TaoPolyLoad, ByVal loadtype As TaoMember, ByVal kaino As Integer) As SuportMember()
        Dim res() As SuportMember = New SuportMember() {}
        Dim searchmem As ArrayList = New ArrayList
        Select Case loadtype
            Case TaoMember.YANEMEN, TaoMember.YANE3
                searchmem.Add(TaoMember.MOYA)
            Case TaoMember.YANE, TaoMember.YUKA3, TaoMember.BALC3
            Case Else
                Return res
        End Select
        searchmem.Add(TaoMember.HARI)
        Dim kaiindex As Integer
        Dim mem As TaoMember
        Dim c As Integer = 0
        Dim supmem As SuportMember
        Dim houk As Integer
        Dim poly() As PointF = polymember.pos
        Dim pmin, pmax As PointF
        ' The polygon's first edge, poly(0) to poly(1), sets the direction group used for member
        ' matching. Its endpoints also become the reference line for MoyaBetweenDel.
        PolyMinMax(poly, pmin, pmax)
        Dim opoly1 As Integer = CInt(Houkou(poly(0), poly(1)))
        Dim op1 As PointF = poly(0)
        Dim op2 As PointF = poly(1)
        If opoly1 = 4 Then
            HoukouChange(op1, op2, True)
        End If
        Dim supline() As TaoLine = New TaoLine() {}
        Dim clip As Boolean
        Dim memprop(,) As TaoLoadMember
        Dim sp1 As PointF
        Dim sp2 As PointF
        For i As Integer = 0 To searchmem.Count - 1
            mem = searchmem(i)
            kaiindex = kaino - g_MemberProp(mem).FirstKai
            memprop = LoadMemberData(mem)

            For im = 0 To memprop.GetLength(1) - 1
                sp1 = memprop(kaiindex, im).Pos1
                If sp1.X = 0 Then Exit For
                clip = False
                sp2 = memprop(kaiindex, im).Pos2
                houk = CInt(Houkou(sp1, sp2))
                If houk = 2 Then
                    If SingleCompare(sp1.Y, 8.19) = 0 Then
                        clip = clip
                    End If
                End If
                If mem = TaoMember.HARI Then
                    If im >= 22 Then
                        clip = clip
                    End If
                End If
                ' Only members in the matching direction group are clip-tested. A first edge with
                ' code 2, 3, 4 or 6 tests members with code 2 or 6. Code 1 or 5 tests members with
                ' code 1 or 5. Any other code leaves clip False for every member.
                Select Case opoly1
                    Case 2, 3, 4, 6
                        If houk = 2 OrElse houk = 6 Then
                            clip = PolyLineClipTrue(poly, sp1, sp2, pmin, pmax)
                        End If
                    Case 1, 5
                        If houk = 1 OrElse houk = 5 Then
                            clip = PolyLineClipTrue(poly, sp1, sp2, pmin, pmax)
                        End If
                End Select

                ' supmem is filled field by field and then copied into res, so the same variable
                ' can be reused for each hit.
                If clip = True Then
                    supmem.index = im
                    supmem.member = mem
                    supmem.kaiindex = kaiindex
                    supmem.linemember = memprop(kaiindex, im)
                    ' Only for YANEMEN is the member shortened to the first segment that
                    ' PolyLineCliping returns. Other load types keep the whole member line.
                    If loadtype = TaoMember.YANEMEN AndAlso PolyLineCliping(poly, sp1, sp2, supline) > 0 Then
                        supmem.linemember.Pos1 = supline(0).pos1
                        supmem.linemember.Pos2 = supline(0).pos2
                        If supline.Length > 1 Then
                            im = im
                        End If
                    End If
                    ReDim Preserve res(c)
                    res(c) = supmem
                    c += 1
                End If
            Next
        Next
        ' Pruning needs at least two supports and a search that included purlins.
        If c > 1 AndAlso searchmem.Contains(TaoMember.MOYA) Then
            res = MoyaBetweenDel(op1, op2, res)
        End If
        Return res
    End Function

    ''' <summary>
    ''' Decides whether a member line is carried by the polygon. It returns True when both ends get
    ''' a PolyInside result of 100 or more, or when the line overlaps an edge. It also returns True
    ''' for two or more proper crossings, or for one crossing when an end has PolyInside result 1 or
    ''' the crossing code is 3, 4 or 5.
    ''' </summary>
    Private Function PolyLineClipTrue(ByVal poly() As PointF, ByVal pos1 As PointF, ByVal pos2 As PointF, ByVal polymin As PointF, ByVal polymax As PointF) As Boolean
        Dim l1 As TaoLINEPOINT
        Dim sr1 As Integer = PolyInside(poly, pos1, polymin, polymax)
        Dim sr2 As Integer = PolyInside(poly, pos2, polymin, polymax)
        Dim crp As PointF
        If sr1 >= 100 AndAlso sr2 >= 100 Then
            Return True
        End If
        Dim c As Integer = 0
        Dim sup() As TaoLINEPOINT = New TaoLINEPOINT() {}
        Dim l2 As TaoLINEPOINT
        ' Edges are taken between consecutive vertices only, from poly(0)-poly(1) to the last
        ' pair. The number 4 is passed on to LineCrossPoint as given.
        For i = 0 To poly.Length - 2
            l1 = LineCrossPoint(pos1, pos2, poly(i), poly(i + 1), crp, 4)
            Select Case True
                ' A crossing is counted only when its code is 2 to 6 on the member line and the
                ' crossing point also lies on the edge with a code from 2 to 6.
                Case l1 >= 2 AndAlso l1 <= 6
                    l2 = LineAndPoint(poly(i), poly(i + 1), crp)
                    If l2 >= 2 AndAlso l2 <= 6 Then
                        ReDim Preserve sup(c)
                        sup(c) = l1
                        c += 1
                    End If
                Case l1 = -3
                    If LineOverLapTrue(pos1, pos2, poly(i), poly(i + 1)) Then
                        Return True
                    End If
            End Select
        Next
        ' For example, a member that crosses two edges gives c = 2 and returns True. One crossing
        ' with code 2, and neither end with PolyInside result 1, returns False.
        If c > 1 Then
            Return True
        ElseIf c = 1 Then
            If sr1 = 1 OrElse sr2 = 1 Then
                Return True
            End If
            l1 = sup(0)
            If l1 > 2 AndAlso l1 < 6 Then
                Return True
            End If
        End If
        Return False
    End Function

    ''' <summary>
    ''' Wraps two points in a TaoLoadMember so the search below can run on them.
    ''' </summary>
    Public Function LineLoadmemberSearch(ByVal pos1 As PointF, ByVal pos2 As PointF, ByVal kaino As Integer, ByRef supmemindex As ArrayList) As Integer
        Dim lm As TaoLoadMember
        lm.Pos1 = pos1
        lm.Pos2 = pos2
        supmemindex = New ArrayList
        LineLoadmemberSearch(lm, kaino, supmemindex)
        Return supmemindex.Count
    End Function
    ''' <summary>
    ''' Only beams are searched. A storey below the beams' first storey is skipped.
    ''' </summary>
    Public Function LineLoadmemberSearch(ByVal linemember As TaoLoadMember, ByVal kaino As Integer, ByRef supmemindex As ArrayList) As Integer
        Dim searchmem As ArrayList = New ArrayList From {TaoMember.HARI}

        Dim kaiindex As Integer
        Dim mem As TaoMember
        Dim clip As Boolean
        Dim memprop(,) As TaoLoadMember
        Dim supmem As TaoLoadMember
        Dim supmemid As ArrayList
        supmemid = New ArrayList
        supmemindex = New ArrayList

        For i As Integer = 0 To searchmem.Count - 1
            mem = searchmem(i)
            kaiindex = kaino - g_MemberProp(mem).FirstKai
            If kaiindex < 0 Then
                Continue For
            End If
            memprop = LoadMemberData(mem)

            For im = 0 To memprop.GetLength(1) - 1
                If memprop(kaiindex, im).Pos1.X = 0 Then
                    Exit For
                End If
                clip = LineOverLapClip(memprop(kaiindex, im), linemember, supmem)
                If clip = True Then
                    supmem.A = mem
                    supmem.B = im
                    ' A and B are set to the member type and index before Contains. Because
                    ' Contains uses value equality, the same clipped beam found twice is stored
                    ' once.
                    If Not supmemid.Contains(supmem) Then
                        supmemid.Add(supmem)
                    End If
                End If
            Next
        Next
        ' Each distinct hit is flattened into three items (type, index, member), so the count is
        ' three times the number of hits.
        For ip = 0 To supmemid.Count - 1
            supmem = CType(supmemid(ip), TaoLoadMember)
            supmemindex.Add(supmem.A)
            supmemindex.Add(supmem.B)
            supmemindex.Add(supmem)
        Next
        Return supmemindex.Count
    End Function
    ''' <summary>
    ''' LineOverLap packs two TaoLINEPOINT codes into one number: the ones digit goes to s1, the
    ''' tens digit to s2, and the sign chooses how member2's ends pair with member1's. Only clip's
    ''' endpoints are written; its other fields keep the caller's values.
    ''' </summary>
    Public Function LineOverLapClip(member1 As TaoLoadMember, member2 As TaoLoadMember, ByRef clip As TaoLoadMember) As Boolean
        Dim lol As Integer = LineOverLap(member1.Pos1, member1.Pos2, member2.Pos1, member2.Pos2)
        If lol = 0 Then
            Return False
        End If
        If LineOverLapTrue(lol) = False Then
            Return False
        End If
        Dim ll As Integer = Math.Abs(lol)
        Dim s1 As TaoLINEPOINT = ll Mod 10
        Dim s2 As TaoLINEPOINT = ll \ 10
        ' Example: lol = 43 gives s1 = 3 and s2 = 4, so Pos1 comes from member2.Pos1 and Pos2 from
        ' member2.Pos2. lol = -17 gives s1 = 7 and s2 = 1, so both ends come from member1.
        If lol > 0 Then
            If s1 <= 2 Then
                clip.Pos1 = member1.Pos1
            Else
                clip.Pos1 = member2.Pos1
            End If

            If s2 >= 6 Then
                clip.Pos2 = member1.Pos2
            Else
                clip.Pos2 = member2.Pos2
            End If
        Else
            If s2 <= 2 Then
                clip.Pos1 = member1.Pos1
            Else
                clip.Pos1 = member2.Pos2
            End If

            If s1 >= 6 Then
                clip.Pos2 = member1.Pos2
            Else
                clip.Pos2 = member2.Pos1
            End If
        End If

        Return True
    End Function
    ''' <summary>
    ''' Returns the 1-based index of the first g_gerd segment on storey kaino + upper that contains
    ''' pos, with LineAndPoint codes 2 to 6. Returns 0 when none does. The row offset uses HARI's
    ''' first storey.
    ''' </summary>
    Public Function ColmSupportMember(ByVal pos As PointF, ByVal kaino As Integer, ByVal upper As Integer) As Integer
        Dim kaiexist As Integer = kaino - g_MemberProp(TaoMember.HASIRA).FirstKai
        Dim kaiupperexist As Integer = kaino + upper - g_MemberProp(TaoMember.HARI).FirstKai
        Dim lol As TaoLINEPOINT
        Dim pos1 As PointF
        Dim pos2 As PointF
        ' Scans storey row kaiupperexist until the Pos1.X = 0 end marker. Index i1 is returned
        ' plus 1, which leaves 0 free for no match.
        For i1 = 0 To g_gerd.GetLength(1) - 1
            pos1 = g_gerd(kaiupperexist, i1).Pos1
            If pos1.X = 0 Then
                Exit For
            End If
            pos2 = g_gerd(kaiupperexist, i1).Pos2
            lol = LineAndPoint(pos1, pos2, pos)
            If lol >= 2 AndAlso lol <= 6 Then
                Return i1 + 1
            End If
        Next
        Return 0
    End Function

    ''' <summary>
    ''' Only two load directions can succeed: HoukouUPRIGHT with a horizontal support, and
    ''' HoukouDNRight with a vertical support. Every other direction returns False and leaves clip
    ''' untouched.
    ''' </summary>
    Public Function MemLoadMember(ByVal supmem As TaoLoadMember, ByVal loadmem As TaoLoadMember, ByRef clip As TaoLoadMember) As Boolean
        Dim bo As Boolean = False
        Dim hou As Integer = CInt(Houkou(loadmem.Pos1, loadmem.Pos2))
        Dim houb As Integer
        Dim p1 As PointF = loadmem.Pos1
        Dim p2 As PointF = loadmem.Pos2
        ' HoukouChange acts on the local copies p1 and p2, while the Select below still uses the
        ' original code in hou.
        If hou = TaoHoukou.HoukouDNRight Then
            HoukouChange(p1, p2, True)
        End If
        houb = CInt(Houkou(supmem.Pos1, supmem.Pos2))
        Dim posb As PointF
        Dim pose As PointF
        Select Case hou
            Case TaoHoukou.HoukouUPRIGHT
                If houb = TaoHoukou.HoukouRight OrElse houb = TaoHoukou.HoukouLeft Then
                    If LineCliping(p1, p2, supmem.Pos1, supmem.Pos2, posb, pose) = True Then
                        bo = True
                    End If
                End If

            Case TaoHoukou.HoukouDNRight
                If houb = TaoHoukou.HoukouUP OrElse houb = TaoHoukou.HoukouDN Then
                    If LineCliping(p1, p2, supmem.Pos1, supmem.Pos2, posb, pose) = True Then
                        bo = True
                    End If
                End If
        End Select
        ' clip keeps every field of the support member; only the ends are replaced with the
        ' LineCliping result.
        If bo = True Then
            clip = supmem
            clip.Pos1 = posb
            clip.Pos2 = pose
        End If

        Return bo
    End Function
    ''' <summary>
    ''' Produces one clipped copy of supmem for each segment inside the polygon. When no segment is
    ''' found but PolyLineLap reports a lap, the whole member becomes a single clip.
    ''' </summary>
    Public Function PolyLoadmember(ByVal supmem As TaoLoadMember, ByVal loadmem As TaoPolyLoad, ByRef clip() As TaoLoadMember) As Boolean
        Dim pos() As PointF = loadmem.pos
        Dim cliping() As TaoLine = New TaoLine() {}
        Dim clipc As Integer = PolyLineCliping(pos, supmem.Pos1, supmem.Pos2, cliping)
        If clipc = 0 Then
            clipc = PolyLineLap(pos, supmem.Pos1, supmem.Pos2)
            If clipc > 0 Then
                ReDim cliping(0)
                cliping(0).pos1 = supmem.Pos1
                cliping(0).pos2 = supmem.Pos2
                clipc = 1
            End If
        End If
        ' When clipc is 0, ReDim clip(-1) leaves a zero-length array, so callers never receive
        ' Nothing.
        ReDim clip(clipc - 1)
        If clipc > 0 Then
            For i = 0 To clipc - 1
                clip(i) = supmem
                clip(i).Pos1 = cliping(i).pos1
                clip(i).Pos2 = cliping(i).pos2
            Next
        End If
        Return clipc > 0
    End Function
    Public Sub BuildHeightCalc()
        NokiHeightCalc()
        YaneMaxHeight()
        ' Order matters: both sums read the g_nokihei and g_yanemaxhei values just set. For
        ' example, eave height 6.0 and roof height 3.0 give a maximum height of 9.0 and an earth
        ' height of 7.5.
        g_appdata.g_maxhei = g_appdata.g_nokihei + g_appdata.g_yanemaxhei
        g_appdata.g_earthhei = g_appdata.g_nokihei + g_appdata.g_yanemaxhei / 2
        ' WoodHeight reads g_yanemaxhei, so it must run after YaneMaxHeight.
        If g_appdata.g_mixstruct > 0 Then
            WoodHeight()
        End If
    End Sub
    Public Sub NokiHeightCalc()
        Dim hei As Single = g_gllevel
        ' Includes entry 0 and every storey up to g_kaisuu. For example, g_gllevel 0.5 with
        ' heights 0.4, 2.9 and 2.8 (g_kaisuu = 2) gives 6.6.
        For i As Integer = 0 To g_kaisuu
            hei = hei + g_height(i)
        Next
        g_appdata.g_nokihei = hei
    End Sub
    Public Function YaneMaxHeight() As Single
        ' Row g_kaisuu + 1 holds the roof faces above the top storey. The result is the largest Z
        ' over all face vertices (Z already holds the eave level C), and never below 0. A face with
        ' Area = 0 ends the row.
        Dim lessonu As Integer = g_kaisuu + 1 - g_MemberProp(TaoMember.YANEMEN).FirstKai
        Dim z As Single
        Dim maxhei As Single = 0
        For i As Integer = 0 To g_yanemen.GetLength(1) - 1
            If g_yanemen(lessonu, i).Area = 0 Then
                Exit For
            End If
            For iz = 0 To g_yanemen(lessonu, i).Z.Length - 1
                z = g_yanemen(lessonu, i).Z(iz)
                If SingleCompare(maxhei, z) = -1 Then
                    maxhei = z
                End If
            Next
        Next
        g_appdata.g_yanemaxhei = maxhei
        Return maxhei
    End Function
    Friend Function TopYanemenExist() As Boolean
        Dim lessonu As Integer = g_kaisuu + 1 - g_MemberProp(TaoMember.YANEMEN).FirstKai
        ' Checking GetLength(1) first avoids indexing a row with no entries; a first face with
        ' positive Area counts as a top roof.
        If g_yanemen.GetLength(1) > 0 AndAlso g_yanemen(lessonu, 0).Area > 0 Then
            Return True
        End If
        Return False
    End Function

    ''' <summary>
    ''' Recomputes both parts on every call and stores the result in g_appdata.g_maxhei.
    ''' </summary>
    Public Function MaxHeight() As Single
        NokiHeightCalc()
        YaneMaxHeight()
        g_appdata.g_maxhei = g_appdata.g_nokihei + g_appdata.g_yanemaxhei
        Return g_appdata.g_maxhei
    End Function
    ''' <summary>
    ''' Recomputes both parts and stores half the roof height above the eave in
    ''' g_appdata.g_earthhei.
    ''' </summary>
    Public Function EarthHeight() As Single
        NokiHeightCalc()
        YaneMaxHeight()
        g_appdata.g_earthhei = g_appdata.g_nokihei + g_appdata.g_yanemaxhei / 2
        Return g_appdata.g_earthhei
    End Function
    Public Sub WoodHeight()
        Dim sedan As Integer
        ' RC and RCSTEEL start the sum at entry 2 and RCRC at entry 3; any other value leaves
        ' sedan at 0, so the sum starts at entry 0.
        Select Case g_appdata.g_mixstruct
            Case MIXSTRUCT.RC
                sedan = 2
            Case MIXSTRUCT.RCSTEEL
                sedan = 2
            Case MIXSTRUCT.RCRC
                sedan = 3
        End Select
        Dim wh As Single = 0
        ' Example: RC with g_kaisuu = 3 gives g_height(2) + g_height(3) + g_yanemaxhei / 2.
        For i As Integer = sedan To g_kaisuu
            wh = wh + g_height(i)
        Next
        wh = wh + g_appdata.g_yanemaxhei / 2
        g_appdata.g_woodhei = wh
    End Sub
    ''' <summary>
    ''' Each storey's entry is the previous one plus half of its own height and half of the next
    ''' one. For heights 0.5, 3.0 and 2.8 with g_kaisuu = 2, entry 0 is 2.0 and entry 1 is 4.9;
    ''' entry 2 holds the earth height. Entries above g_kaisuu stay 0.
    ''' </summary>
    Public Function WindKzHeight() As Single()
        Dim kzhei(g_totalkaisuu) As Single
        kzhei(g_kaisuu) = EarthHeight()
        kzhei(0) = g_height(0) + g_height(1) / 2
        For i = 1 To g_kaisuu - 1
            kzhei(i) = kzhei(i - 1) + g_height(i) / 2 + g_height(i + 1) / 2
        Next
        Return kzhei
    End Function
    Public Function WindKzCalc() As Single()
        Dim kzhei() As Single = WindKzHeight()
        Dim kc As Integer = kzhei.Length - 1
        ' The entry at g_kaisuu holds the earth height, the reference height for every storey's factor.
        Dim hei As Single = kzhei(g_kaisuu)
        Dim zone As Integer = g_appdata.g_wzoneindex
        Dim kz(kc) As Single
        ' Every entry, including those above g_kaisuu, goes to WindKz with the current wind zone.
        ' Each result depends only on its own entry, so the loop order does not change the output.
        For i = kc To 0 Step -1
            kz(i) = WindKz(zone, hei, kzhei(i))
        Next
        Return kz
    End Function
    Friend Function EwallSameHinwall(ByVal kaino As Integer, ByVal p1 As PointF, ByVal p2 As PointF) As Integer
        ' When the g_calcpewall setting is 0, no match is searched for and -1 is returned.
        If g_appdata.g_calcpewall = 0 Then
            Return -1
        End If
        Dim sk As Integer = kaino - 1
        For i = 0 To g_pewall.GetLength(1) - 1
            With g_pewall(sk, i)
                If .Pos1.X = 0 Then
                    Exit For
                End If
                ' A match needs both ends equal in the same order; a wall stored with its ends
                ' swapped is not found.
                If PointPointLength(.Pos1, p1) = 0 AndAlso PointPointLength(.Pos2, p2) = 0 Then
                    Return i
                End If
            End With
        Next
        Return -1
    End Function
    ''' <summary>
    ''' Same exact end-to-end match as EwallSameHinwall, but against g_ewall row kaino - 1 and with
    ''' no settings check.
    ''' </summary>
    Friend Function HinwallSameEwall(ByVal kaino As Integer, ByVal p1 As PointF, ByVal p2 As PointF) As Integer
        Dim sk As Integer = kaino - 1
        For i = 0 To g_ewall.GetLength(1) - 1
            With g_ewall(sk, i)
                If .Pos1.X = 0 Then
                    Exit For
                End If
                If PointPointLength(.Pos1, p1) = 0 AndAlso PointPointLength(.Pos2, p2) = 0 Then
                    Return i
                End If
            End With
        Next
        Return -1
    End Function
    ''' <summary>
    ''' kaiindex is used as the row directly, unlike the two functions above, which subtract 1 from
    ''' kaino.
    ''' </summary>
    Friend Function CrossEndEwall(ByVal kaiindex As Integer, ByVal pos1 As PointF, ByVal pos2 As PointF) As Integer
        Dim hou As Integer = CInt(Houkou(pos1, pos2))
        Dim hou1 As Integer
        Dim p1, p2 As PointF
        For i = 0 To g_ewall.GetLength(1) - 1
            p1 = g_ewall(kaiindex, i).Pos1
            If p1.X = 0 Then Exit For
            p2 = g_ewall(kaiindex, i).Pos2
            hou1 = CInt(Houkou(p1, p2))
            ' Walls with the same direction code are skipped. A match is the first other wall that
            ' shares any end point with pos1-pos2.
            If hou = hou1 Then Continue For
            If PointPointLength(pos1, p1) = 0 Then Return i
            If PointPointLength(pos2, p1) = 0 Then Return i
            If PointPointLength(pos1, p2) = 0 Then Return i
            If PointPointLength(pos2, p2) = 0 Then Return i
        Next
        Return -1
    End Function

End Module
