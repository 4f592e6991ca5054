' Reorders the drawing data of members in place so that each slot's entries come out in a fixed
' spatial order, with unused entries pushed to the end. The MemberSort overloads pick the members
' and slot numbers. They then dispatch on each member's DrawTool to one sorter per data kind:
' point, polygon, line, line-rect and rect. Each sorter marks empty entries with a large sentinel
' (9999) so they lose every comparison, runs selection-sort passes keyed on positions or on a
' direction code, and then turns the sentinels back into zeros. The Swap helpers exchange elements
' through ByRef, so every pass reorders the arrays returned by the data accessors; SupportSort,
' SupportArrayRemove and TaoLineSort apply the same style to Support and TaoLine arrays.
Imports TAOWOOD4.taowood4
Imports zenteNix.taovalue
Module sortswap
    ''' <summary>
    ''' Walks every member listed in MemberKeyIndex and sorts all slot rows of each one.
    ''' </summary>
    Friend Sub MemberSort()
        Dim key As TaoMember() = taowooddata.MemberKeyIndex
        Dim i As Integer

        For i = 0 To key.Length - 1
            MemberSort(key(i))
        Next
    End Sub

    Friend Sub MemberSort(member As TaoMember)
        ' A DrawTool outside these five values leaves the member untouched.
        Select Case g_MemberProp(member).DrawTool
            Case TaoMemberType.POINT
                CMemberSort(member)
            Case TaoMemberType.POLY
                PMemberSort(member)
            Case TaoMemberType.LINE
                LineMemberSort(member)
            Case TaoMemberType.LINERECT
                LineRectMemberSort(member)
            Case TaoMemberType.RECT
                RectMemberSort(member)
        End Select
    End Sub

    Friend Sub MemberSort(member As TaoMember, kaino As Integer)
        ' kaino is an absolute number, while the data rows are indexed from the member's FirstKai,
        ' so FirstKai 2 and kaino 5 give row 3; a kaino below FirstKai is ignored.
        Dim kk As Integer = kaino - g_MemberProp(member).FirstKai
        If kk < 0 Then Return
        Select Case g_MemberProp(member).DrawTool
            Case TaoMemberType.POINT
                CMemberSort(member, kk)
            Case TaoMemberType.POLY
                PMemberSort(member, kk)
            Case TaoMemberType.LINE
                LineMemberSort(member, kk)
            Case TaoMemberType.LINERECT
                LineRectMemberSort(member, kk)
            Case TaoMemberType.RECT
                RectMemberSort(member, kk)
        End Select
    End Sub

    ''' <summary>
    ''' Sorts every pairing of member and number, so 3 members and 2 numbers make 6 calls; numbers
    ''' below a member's FirstKai are dropped by the overload above.
    ''' </summary>
    Friend Sub MemberSort(member As TaoMember(), kaino As Integer())
        Dim i As Integer
        Dim j As Integer

        For i = 0 To member.Length - 1
            For j = 0 To kaino.Length - 1
                MemberSort(member(i), kaino(j))
            Next
        Next
    End Sub

    Friend Function CMemberSort(mem As TaoMember) As Integer
        Dim cmem As TaoColm(,) = ColmMemberData(mem)
        Dim i As Integer

        ' The first dimension of the point data holds one row per slot, and each row is sorted on
        ' its own.
        For i = 0 To cmem.GetLength(0) - 1
            CMemberSort(mem, i)
        Next
    End Function

    ''' <summary>
    ''' Orders one row of point entries by X, then by Y among equal X, leaving empty entries (X
    ''' exactly 0) at the end as (0,0). The code treats a SingleCompare result of 1 as the second
    ''' value being smaller and 0 as a tie.
    ''' </summary>
    Friend Sub CMemberSort(mem As TaoMember, kaiindex As Integer)
        Dim cmem As TaoColm(,) = ColmMemberData(mem)
        Dim maxsys As New PointF(9999.0F, 9999.0F)
        Dim minsys As New PointF(0.0F, 0.0F)
        Dim maxnum As Integer = cmem.GetLength(1) - 1
        Dim ans As Integer, minAns As Integer, mini As Integer, maxi As Integer
        Dim weakval As Single, maxweakval As Single

        For i = 0 To maxnum
            ' An X of exactly 0 marks an unused entry; its whole position, Y included, becomes the
            ' sentinel so it sorts after any real X, and it comes back as (0,0) rather than with
            ' its former Y.
            If cmem(kaiindex, i).Pos.X = 0.0F Then
                cmem(kaiindex, i).Pos = maxsys
            Else
                ' Live positions are snapped by To45Adust with argument 4 before comparing, so
                ' stored values change even when nothing moves.
                cmem(kaiindex, i).Pos = To45Adust(cmem(kaiindex, i).Pos, 4)
            End If
        Next

        '求水平方向排序
        For i = 0 To maxnum - 1
            ' Selection sort: the smallest X among the remaining entries is swapped into slot i;
            ' ties keep the earlier entry because only a strict result of 1 replaces the
            ' candidate.
            weakval = cmem(kaiindex, i).Pos.X : mini = i
            For maxi = i + 1 To maxnum
                minAns = SingleCompare(weakval, cmem(kaiindex, maxi).Pos.X)
                If minAns = 1 Then weakval = cmem(kaiindex, maxi).Pos.X : mini = maxi
            Next
            If mini > i Then
                SwapCMember(cmem(kaiindex, i), cmem(kaiindex, mini))
            End If
        Next

        '求垂直方向排序
        For i = 0 To maxnum - 1
            ' weakval stays at entry i's X for the whole scan, so only later entries whose X ties
            ' with it compete, and the one with the smallest Y moves up; equal X values are
            ' already adjacent, so the X order survives. Example: (3,7),(3,2),(5,1) becomes
            ' (3,2),(3,7),(5,1).
            weakval = cmem(kaiindex, i).Pos.X : maxweakval = cmem(kaiindex, i).Pos.Y : mini = i
            For maxi = i + 1 To maxnum
                minAns = SingleCompare(weakval, cmem(kaiindex, maxi).Pos.X)
                If minAns = 0 Then
                    minAns = SingleCompare(maxweakval, cmem(kaiindex, maxi).Pos.Y)
                    If minAns = 1 Then maxweakval = cmem(kaiindex, maxi).Pos.Y : mini = maxi
                End If
            Next
            If mini > i Then
                SwapCMember(cmem(kaiindex, i), cmem(kaiindex, mini))
            End If
        Next
        ' Any X above 9000 is taken as the sentinel and reset to the origin, restoring the empty
        ' markers.
        For i = 0 To maxnum
            If cmem(kaiindex, i).Pos.X > 9000.0F Then cmem(kaiindex, i).Pos = minsys
        Next
    End Sub

    ''' <summary>
    ''' Exchanges two entries through ByRef, so passing array elements swaps them inside the array.
    ''' </summary>
    Friend Sub SwapCMember(ByRef A As TaoColm, ByRef B As TaoColm)
        Dim c As TaoColm = A
        Dim d As TaoColm = B

        A = d
        B = c
    End Sub

    Friend Sub LineRectMemberSort(mem As TaoMember)
        Dim lmem As TaoLoadMember(,) = LoadMemberData(mem)
        Dim geni As Integer = lmem.GetLength(0)
        Dim i As Integer

        ' One call per slot row of the load data.
        For i = 0 To geni - 1
            LineRectMemberSort(mem, i)
        Next
    End Sub

    ''' <summary>
    ''' Orders one row of line-rect entries: first by direction code, with empty entries coded 9,
    ''' then within each code by Pos1.Y, then within equal Y by Pos1.X. generic runs parallel to the
    ''' row, and every swap is applied to both arrays so each code stays with its entry.
    ''' </summary>
    Friend Sub LineRectMemberSort(mem As TaoMember, kaiindex As Integer)
        Dim lmem As TaoLoadMember(,) = LoadMemberData(mem)
        Dim maxsys As New PointF(9999.0F, 9999.0F)
        Dim minsys As New PointF(0.0F, 0.0F)
        Dim maxnum As Integer = lmem.GetLength(1) - 1
        Dim ans As Integer, minAns As Integer, mini As Integer, maxi As Integer
        Dim weakval As Single, maxweakval As Single
        Dim generic As Integer() = New Integer(maxnum) {}

        For i = 0 To maxnum
            ' An entry with Pos1.X exactly 0 is empty; only Pos1 gets the sentinel, and Pos2 is
            ' left as it is.
            If lmem(kaiindex, i).Pos1.X = 0.0F Then
                lmem(kaiindex, i).Pos1 = maxsys
                generic(i) = 9
            Else
                ' All four coordinates are snapped before Houkou computes the direction code from
                ' the snapped endpoints.
                lmem(kaiindex, i).Pos1.X = To45Adust(lmem(kaiindex, i).Pos1.X, 4)
                lmem(kaiindex, i).Pos1.Y = To45Adust(lmem(kaiindex, i).Pos1.Y, 4)
                lmem(kaiindex, i).Pos2.X = To45Adust(lmem(kaiindex, i).Pos2.X, 4)
                lmem(kaiindex, i).Pos2.Y = To45Adust(lmem(kaiindex, i).Pos2.Y, 4)
                generic(i) = CInt(Houkou(lmem(kaiindex, i).Pos1, lmem(kaiindex, i).Pos2))
            End If
        Next

        '将空节点放到尾部
        For i = 0 To maxnum - 1
            ' Selection sort on the codes alone, which groups equal codes together; code 9 lands
            ' after any smaller code that Houkou returns.
            weakval = generic(i) : mini = i
            For maxi = i + 1 To maxnum
                If weakval > generic(maxi) Then
                    weakval = generic(maxi) : mini = maxi
                End If
            Next
            If mini > i Then
                Swap(generic(i), generic(mini))
                SwapLmember(lmem(kaiindex, i), lmem(kaiindex, mini))
            End If
        Next

        '求水平方向排序两个方向
        '第一水平方向
        For i = 0 To maxnum - 1
            ans = generic(i)
            ' Empty entries (code 9) are skipped; for the others, only later entries with the same
            ' code are scanned, and the one with the smallest Pos1.Y is moved to slot i.
            If ans < 9 Then
                mini = i : maxweakval = lmem(kaiindex, i).Pos1.Y
                For maxi = i + 1 To maxnum
                    If ans = generic(maxi) Then
                        minAns = SingleCompare(maxweakval, lmem(kaiindex, maxi).Pos1.Y)
                        If minAns = 1 Then maxweakval = lmem(kaiindex, maxi).Pos1.Y : mini = maxi
                    End If
                Next
                If mini > i Then
                    Swap(generic(i), generic(mini))
                    SwapLmember(lmem(kaiindex, i), lmem(kaiindex, mini))
                End If
            End If
        Next
        '第二水平方向
        For i = 0 To maxnum - 1
            ans = generic(i)
            If ans < 9 Then
                ' maxweakval stays at entry i's Y, so this picks the smallest Pos1.X only among
                ' same-code entries whose Y ties with entry i. Example within one code:
                ' (4,1),(2,1),(3,5) becomes (2,1),(4,1),(3,5).
                mini = i : weakval = lmem(kaiindex, i).Pos1.X : maxweakval = lmem(kaiindex, i).Pos1.Y
                For maxi = i + 1 To maxnum
                    If ans = generic(maxi) Then
                        minAns = SingleCompare(maxweakval, lmem(kaiindex, maxi).Pos1.Y)
                        If minAns = 0 Then
                            minAns = SingleCompare(weakval, lmem(kaiindex, maxi).Pos1.X)
                            If minAns = 1 Then weakval = lmem(kaiindex, maxi).Pos1.X : mini = maxi
                        End If
                    End If
                Next
                If mini > i Then
                    Swap(generic(i), generic(mini))
                    SwapLmember(lmem(kaiindex, i), lmem(kaiindex, mini))
                End If
            End If
        Next
        ' Only Pos1 is restored to (0,0); the code array is local and is discarded.
        For i = 0 To maxnum
            If lmem(kaiindex, i).Pos1.X > 9000.0F Then
                lmem(kaiindex, i).Pos1 = minsys
            End If
        Next
    End Sub

    Friend Sub LineMemberSort(mem As TaoMember)
        Dim lmem As TaoLoadMember(,) = LoadMemberData(mem)
        Dim geni As Integer = lmem.GetLength(0)
        Dim i As Integer

        For i = 0 To geni - 1
            LineMemberSort(mem, i)
        Next
    End Sub

    ''' <summary>
    ''' Same snapping and code grouping as LineRectMemberSort, but the order inside each code group
    ''' depends on the code itself and is set in a single pass.
    ''' </summary>
    Friend Sub LineMemberSort(mem As TaoMember, kaiindex As Integer)
        Dim lmem As TaoLoadMember(,) = LoadMemberData(mem)
        Dim maxsys As New PointF(9999.0F, 9999.0F)
        Dim minsys As New PointF(0.0F, 0.0F)
        Dim maxnum As Integer = lmem.GetLength(1) - 1
        Dim ans As Integer, minAns As Integer, mini As Integer, maxi As Integer
        Dim weakval As Single, maxweakval As Single
        Dim generic As Integer() = New Integer(maxnum) {}

        For i = 0 To maxnum
            If lmem(kaiindex, i).Pos1.X = 0.0F Then
                lmem(kaiindex, i).Pos1 = maxsys
                generic(i) = 9
            Else
                lmem(kaiindex, i).Pos1.X = To45Adust(lmem(kaiindex, i).Pos1.X, 4)
                lmem(kaiindex, i).Pos1.Y = To45Adust(lmem(kaiindex, i).Pos1.Y, 4)
                lmem(kaiindex, i).Pos2.X = To45Adust(lmem(kaiindex, i).Pos2.X, 4)
                lmem(kaiindex, i).Pos2.Y = To45Adust(lmem(kaiindex, i).Pos2.Y, 4)
                generic(i) = CInt(Houkou(lmem(kaiindex, i).Pos1, lmem(kaiindex, i).Pos2))
            End If
        Next

        '将空节点放到尾部
        For i = 0 To maxnum - 1
            weakval = generic(i) : mini = i
            For maxi = i + 1 To maxnum
                If weakval > generic(maxi) Then
                    weakval = generic(maxi) : mini = maxi
                End If
            Next
            If mini > i Then
                Swap(generic(i), generic(mini))
                SwapLmember(lmem(kaiindex, i), lmem(kaiindex, mini))
            End If
        Next

        '求水平方向排序两个方向
        '第一水平方向
        For i = 0 To maxnum - 1
            ' For slot i, the scan finds among later entries with the same code the one that comes
            ' first under that code's key, updating the running best as it goes.
            ans = generic(i) : mini = i : weakval = lmem(kaiindex, i).Pos1.X
            maxweakval = lmem(kaiindex, i).Pos1.Y
            For maxi = i + 1 To maxnum
                If ans = generic(maxi) Then
                    Select Case ans
                        ' Code 1: smallest X first, with ties broken by smallest Y. Example
                        ' starting from (2,5): (2,3) wins the Y tie, then (1,9) wins on X, so
                        ' (1,9) goes first.
                        Case 1
                            minAns = SingleCompare(weakval, lmem(kaiindex, maxi).Pos1.X)
                            If minAns = 0 Then
                                minAns = SingleCompare(maxweakval, lmem(kaiindex, maxi).Pos1.Y)
                                If minAns = 1 Then maxweakval = lmem(kaiindex, maxi).Pos1.Y : mini = maxi
                            ElseIf minAns = 1 Then
                                weakval = lmem(kaiindex, maxi).Pos1.X : maxweakval = lmem(kaiindex, maxi).Pos1.Y : mini = maxi
                            End If
                        ' Code 2: the same with Y as the primary key and X as the tie-breaker.
                        Case 2
                            minAns = SingleCompare(maxweakval, lmem(kaiindex, maxi).Pos1.Y)
                            If minAns = 0 Then
                                minAns = SingleCompare(weakval, lmem(kaiindex, maxi).Pos1.X)
                                If minAns = 1 Then weakval = lmem(kaiindex, maxi).Pos1.X : mini = maxi
                            ElseIf minAns = 1 Then
                                maxweakval = lmem(kaiindex, maxi).Pos1.Y : weakval = lmem(kaiindex, maxi).Pos1.X : mini = maxi
                            End If
                        ' Codes 3, 4 and 8 order by X alone; any other code, including the empty
                        ' code 9, matches no case, so its group keeps the order from the code
                        ' sort.
                        Case 3, 4
                            minAns = SingleCompare(weakval, lmem(kaiindex, maxi).Pos1.X)
                            If minAns = 1 Then weakval = lmem(kaiindex, maxi).Pos1.X : mini = maxi
                        Case 8
                            minAns = SingleCompare(weakval, lmem(kaiindex, maxi).Pos1.X)
                            If minAns = 1 Then weakval = lmem(kaiindex, maxi).Pos1.X : mini = maxi
                    End Select
                End If
            Next
            If mini > i Then
                Swap(generic(i), generic(mini))
                SwapLmember(lmem(kaiindex, i), lmem(kaiindex, mini))
            End If
        Next
        ' Restores the empty markers as the other sorters do.
        For i = 0 To maxnum
            If lmem(kaiindex, i).Pos1.X > 9000.0F Then
                lmem(kaiindex, i).Pos1 = minsys
            End If
        Next
    End Sub

    ''' <summary>
    ''' Sorts every slot row of the rect data.
    ''' </summary>
    Friend Function RectMemberSort(mem As TaoMember) As Integer
        Dim rmem As TaoRectMember(,) = RectMemberData(mem)
        Dim geni As Integer = rmem.GetLength(0)
        Dim i As Integer

        For i = 0 To geni - 1
            RectMemberSort(mem, i)
        Next
    End Function

    ''' <summary>
    ''' Orders one row of rect entries by Pos1.X, then by Pos1.Y among equal X, with empty entries
    ''' last; unlike the line sorters, it compares coordinates as stored, without To45Adust.
    ''' </summary>
    Friend Function RectMemberSort(mem As TaoMember, kaiindex As Integer) As Integer
        Dim rmem As TaoRectMember(,) = RectMemberData(mem)
        Dim maxsys As New PointF(9999.0F, 9999.0F)
        Dim minsys As New PointF(0.0F, 0.0F)
        Dim maxnum As Integer = rmem.GetLength(1) - 1
        Dim ans As Integer, minAns As Integer, mini As Integer, maxi As Integer
        Dim weakval As Single, maxweakval As Single

        '将空节点放到尾部
        For i = 0 To maxnum
            ' Empty means Pos1.X is exactly 0; the sentinel moves the entry past every real X.
            If rmem(kaiindex, i).Pos1.X = 0.0F Then
                rmem(kaiindex, i).Pos1 = maxsys
            End If
        Next

        '求水平方向排序两个方向
        '第一水平方向
        For i = 0 To maxnum - 1
            weakval = rmem(kaiindex, i).Pos1.X : mini = i
            For maxi = i + 1 To maxnum
                minAns = SingleCompare(weakval, rmem(kaiindex, maxi).Pos1.X)
                If minAns = 1 Then weakval = rmem(kaiindex, maxi).Pos1.X : mini = maxi
            Next
            If mini > i Then
                SwapRectMember(rmem(kaiindex, i), rmem(kaiindex, mini))
            End If
        Next
        '第二水平方向
        For i = 0 To maxnum - 1
            ' Tie pass: entry i's X stays fixed while the smallest Y among later equal-X entries
            ' is brought forward.
            weakval = rmem(kaiindex, i).Pos1.X : maxweakval = rmem(kaiindex, i).Pos1.Y : mini = i
            For maxi = i + 1 To maxnum
                minAns = SingleCompare(weakval, rmem(kaiindex, maxi).Pos1.X)
                If minAns = 0 Then
                    minAns = SingleCompare(maxweakval, rmem(kaiindex, maxi).Pos1.Y)
                    If minAns = 1 Then maxweakval = rmem(kaiindex, maxi).Pos1.Y : mini = maxi
                End If
            Next
            If mini > i Then
                SwapRectMember(rmem(kaiindex, i), rmem(kaiindex, mini))
            End If
        Next
        For i = 0 To maxnum
            ' Turns sentinels back into (0,0); Pos2 of empty entries is never touched.
            If rmem(kaiindex, i).Pos1.X > 9000.0F Then rmem(kaiindex, i).Pos1 = minsys
        Next
    End Function

    Friend Sub SwapLmember(ByRef A As TaoLoadMember, ByRef B As TaoLoadMember)
        Dim c As TaoLoadMember = A
        Dim d As TaoLoadMember = B

        A = d
        B = c
    End Sub

    Friend Sub SwapRectMember(ByRef A As TaoRectMember, ByRef B As TaoRectMember)
        Dim c As TaoRectMember = A
        Dim d As TaoRectMember = B

        A = d
        B = c
    End Sub

    ''' <summary>
    ''' Sorts every slot row of the polygon data.
    ''' </summary>
    Friend Function PMemberSort(mem As TaoMember) As Integer
        Dim pmem As TaoPolyLoad(,) = PolyMemberData(mem)
        Dim geni As Integer = pmem.GetLength(0)
        Dim i As Integer

        For i = 0 To geni - 1
            PMemberSort(mem, i)
        Next
    End Function

    ''' <summary>
    ''' Polygon entries count as empty when Area is 0. For YANEMEN the live entries keep their
    ''' existing order and only the empties move back; for every other member the entries are
    ''' ordered by Gx, then by Gy among equal Gx.
    ''' </summary>
    Friend Function PMemberSort(mem As TaoMember, kaiindex As Integer) As Integer
        Dim pmem As TaoPolyLoad(,) = PolyMemberData(mem)
        Dim maxnum As Integer = pmem.GetLength(1) - 1
        Dim ans As Integer, mini As Integer, maxweakval As Single, weakval As Single
        Dim i As Integer

        If mem = TaoMember.YANEMEN Then
            For i = 0 To maxnum
                If pmem(kaiindex, i).Area = 0.0F Then
                    pmem(kaiindex, i).Area = 9999.0F
                End If
            Next

            ' When slot i is empty, it swaps with the first later live entry, which keeps the
            ' relative order of the live entries. Example: A,0,B,0,C becomes A,B,0,0,C at i=1 and
            ' A,B,C,0,0 at i=2.
            For i = 0 To maxnum - 1
                weakval = pmem(kaiindex, i).Area : mini = i
                If weakval > 9000.0F Then
                    For ii = i + 1 To maxnum
                        If pmem(kaiindex, ii).Area < 9000.0F Then mini = ii : Exit For
                    Next
                End If
                If mini > i Then SwapPmember(pmem(kaiindex, i), pmem(kaiindex, mini))
            Next
            For i = 0 To maxnum
                ' The 9999 markers go back to Area 0.
                If pmem(kaiindex, i).Area > 9000.0F Then pmem(kaiindex, i).Area = 0.0F
            Next
        Else
            '将空节点放到尾部
            For i = 0 To maxnum
                ' Here the sentinel goes into Gx rather than Area, because Gx is the sort key.
                If pmem(kaiindex, i).Area = 0.0F Then pmem(kaiindex, i).Gx = 9999.0F
            Next

            '求最小值排序
            For i = 0 To maxnum - 1
                ' Selection sort by Gx ascending; only a strict 1 from SingleCompare replaces the
                ' candidate.
                weakval = pmem(kaiindex, i).Gx : mini = i
                For maxi = i + 1 To maxnum
                    ans = SingleCompare(weakval, pmem(kaiindex, maxi).Gx)
                    If ans = 1 Then weakval = pmem(kaiindex, maxi).Gx : mini = maxi
                Next
                If mini > i Then
                    SwapPmember(pmem(kaiindex, i), pmem(kaiindex, mini))
                End If
            Next

            '求水平方向排序
            For i = 0 To maxnum - 1
                ' Among later entries whose Gx ties with entry i's Gx, the one with the smallest
                ' Gy moves up; equal Gx values are already adjacent from the previous pass.
                weakval = pmem(kaiindex, i).Gx : maxweakval = pmem(kaiindex, i).Gy : mini = i
                For maxi = i + 1 To maxnum
                    ans = SingleCompare(weakval, pmem(kaiindex, maxi).Gx)
                    If ans = 0 Then
                        ans = SingleCompare(maxweakval, pmem(kaiindex, maxi).Gy)
                        If ans = 1 Then maxweakval = pmem(kaiindex, maxi).Gy : mini = maxi
                    End If
                Next
                If mini > i Then
                    SwapPmember(pmem(kaiindex, i), pmem(kaiindex, mini))
                End If
            Next
            ' Entries carrying the Gx sentinel are given Area 0 again.
            For i = 0 To maxnum
                If pmem(kaiindex, i).Gx > 9000.0F Then pmem(kaiindex, i).Area = 0.0F
            Next
        End If
    End Function

    Friend Sub SwapPmember(ByRef A As TaoPolyLoad, ByRef B As TaoPolyLoad)
        Dim c As TaoPolyLoad = A
        Dim d As TaoPolyLoad = B

        A = d
        B = c
    End Sub

    ''' <summary>
    ''' Selection sort by PointPointLength from orgpos, smallest first, recomputed for each
    ''' candidate. The caller's array is reordered in place, because an array passed ByVal still
    ''' refers to the same array, and that array is returned. An empty or one-element array comes
    ''' back unchanged.
    ''' </summary>
    Public Function SupportSort(sprt() As Support, orgpos As PointF) As Support()
        Dim maxnum As Integer = sprt.Length - 1
        Dim weakval As Single, maxweakval As Single, mini As Integer, maxi As Integer, ans As Integer

        For i = 0 To maxnum - 1
            weakval = PointPointLength(orgpos, sprt(i).pos) : mini = i
            For maxi = i + 1 To maxnum
                maxweakval = PointPointLength(orgpos, sprt(maxi).pos)
                ans = SingleCompare(weakval, maxweakval)
                If ans = 1 Then
                    weakval = maxweakval : mini = maxi
                End If
            Next
            If mini > i Then
                SwapSupport(sprt(i), sprt(mini))
            End If
        Next

        Return sprt
    End Function

    ''' <summary>
    ''' deleteIndex must lie between 0 and Length-1; otherwise Array.Copy gets an out-of-range index
    ''' or a negative count and throws. Example: with 5 elements and deleteIndex 1, the 3 elements
    ''' from index 2 shift to index 1 and the last slot is cut, leaving 4. Removing the only element
    ''' leaves an empty array.
    ''' </summary>
    Public Sub SupportArrayRemove(ByRef TargetArray() As Support, deleteIndex As Integer)
        '指定された要素を削除し、削除後の要素で配列を詰める
        '詰めるときは破壊的コピーを行う
        Array.Copy(TargetArray, deleteIndex + 1, TargetArray,
                   deleteIndex, TargetArray.Length - deleteIndex - 1)
        '配列の要素数を減らす
        ReDim Preserve TargetArray(TargetArray.Length - 1 - 1)
    End Sub

    ''' <summary>
    ''' Exchanges two Support values by reference, so SupportSort swaps array elements in place.
    ''' </summary>
    Friend Sub SwapSupport(ByRef a As Support, ByRef b As Support)
        Dim c As Support = a
        Dim d As Support = b

        a = d : b = c
    End Sub

    ''' <summary>
    ''' Exchanges two TaoMember variables passed by reference.
    ''' </summary>
    Friend Sub SwapTaoMember(ByRef A As TaoMember, ByRef B As TaoMember)
        Dim c As TaoMember = A
        Dim d As TaoMember = B

        A = d
        B = c
    End Sub

    ''' <summary>
    ''' Applies the LineMemberSort ordering to a plain TaoLine array instead of a member's row:
    ''' snapping, direction-code grouping with empties coded 9, and the per-code keys (1: X then Y,
    ''' 2: Y then X, 3, 4 and 8: X only). It ends by resetting empty pos1 to (0,0).
    ''' </summary>
    Friend Sub TaoLineSort(ByRef tline() As zenteNix.taogrfx.TaoLine)
        Dim maxsys As New PointF(9999.0F, 9999.0F)
        Dim minsys As New PointF(0.0F, 0.0F)
        Dim maxnum As Integer = tline.Length - 1
        Dim ans As Integer, minAns As Integer, mini As Integer, maxi As Integer
        Dim weakval As Single, maxweakval As Single
        Dim generic As Integer() = New Integer(maxnum) {}

        For i = 0 To maxnum
            If tline(i).pos1.X = 0.0F Then
                tline(i).pos1 = maxsys
                generic(i) = 9
            Else
                tline(i).pos1.X = To45Adust(tline(i).pos1.X, 4)
                tline(i).pos1.Y = To45Adust(tline(i).pos1.Y, 4)
                tline(i).pos2.X = To45Adust(tline(i).pos2.X, 4)
                tline(i).pos2.Y = To45Adust(tline(i).pos2.Y, 4)
                generic(i) = CInt(Houkou(tline(i).pos1, tline(i).pos2))
            End If
        Next

        '将空节点放到尾部
        For i = 0 To maxnum - 1
            weakval = generic(i) : mini = i
            For maxi = i + 1 To maxnum
                If weakval > generic(maxi) Then
                    weakval = generic(maxi) : mini = maxi
                End If
            Next
            If mini > i Then
                Swap(generic(i), generic(mini))
                TaoLineSwap(tline(i), tline(mini))
            End If
        Next

        '求水平方向排序两个方向
        For i = 0 To maxnum - 1
            ans = generic(i) : mini = i : weakval = tline(i).pos1.X
            maxweakval = tline(i).pos1.Y
            For maxi = i + 1 To maxnum
                If ans = generic(maxi) Then
                    Select Case ans
                        Case 1
                            minAns = SingleCompare(weakval, tline(maxi).pos1.X)
                            If minAns = 0 Then
                                minAns = SingleCompare(maxweakval, tline(maxi).pos1.Y)
                                If minAns = 1 Then maxweakval = tline(maxi).pos1.Y : mini = maxi
                            ElseIf minAns = 1 Then
                                weakval = tline(maxi).pos1.X : maxweakval = tline(maxi).pos1.Y : mini = maxi
                            End If
                        Case 2
                            minAns = SingleCompare(maxweakval, tline(maxi).pos1.Y)
                            If minAns = 0 Then
                                minAns = SingleCompare(weakval, tline(maxi).pos1.X)
                                If minAns = 1 Then weakval = tline(maxi).pos1.X : mini = maxi
                            ElseIf minAns = 1 Then
                                maxweakval = tline(maxi).pos1.Y : weakval = tline(maxi).pos1.X : mini = maxi
                            End If
                        Case 3, 4
                            minAns = SingleCompare(weakval, tline(maxi).pos1.X)
                            If minAns = 1 Then weakval = tline(maxi).pos1.X : mini = maxi
                        Case 8
                            minAns = SingleCompare(weakval, tline(maxi).pos1.X)
                            If minAns = 1 Then weakval = tline(maxi).pos1.X : mini = maxi
                    End Select
                End If
            Next
            If mini > i Then
                Swap(generic(i), generic(mini))
                TaoLineSwap(tline(i), tline(mini))
            End If
        Next
        For i = 0 To maxnum
            If tline(i).pos1.X > 9000.0F Then
                tline(i).pos1 = minsys
            End If
        Next
    End Sub

    ''' <summary>
    ''' Reference swap that lets TaoLineSort reorder the caller's array elements.
    ''' </summary>
    Friend Sub TaoLineSwap(ByRef A As zenteNix.taogrfx.TaoLine, ByRef B As zenteNix.taogrfx.TaoLine)
        Dim c As zenteNix.taogrfx.TaoLine = A
        Dim d As zenteNix.taogrfx.TaoLine = B

        A = d
        B = c
    End Sub

End Module
