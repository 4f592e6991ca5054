' Builds load-division data for the current level and member type from a user polygon and the
' support members found under it, and also gathers merged line sets and overlap lookups over the
' module's global two-dimensional arrays. AutoDevideData drives the main path: non-convex polygons
' are cut into pieces and recursed on; otherwise supports are searched, merged and pruned, sorted
' by distance from the polygon's first edge, turned into midline load lines and handed to
' AutoDivideLoad. AutoDivideLapCheck then marks results that repeat stored data and asks the user
' through dialogs owned by the given form. Global array rows are indexed by level number minus
' FirstKai and end at the first entry whose Area or Pos1.X is 0; removed supports are marked
' NONMEM and dropped by SuportClipMemberClean.
Imports zenteNix.taogrfx
Imports zenteNix

Partial Public Module taowood4



    ''' <summary>
    ''' Returns, as boxed Integers in an ArrayList, the column indices of g_kaidan3 entries on the
    ''' given level whose polygon overlaps any g_eyuka or g_e3yuka entry on the same row.
    ''' </summary>
    Private Function EyukaLapKaidan3(kaino As Integer) As ArrayList
        '実階層指定での組に関する床データ番号
        Dim lst As New ArrayList

        ' The row index comes from _MAXMEM's FirstKai and is used for g_kaidan3, g_eyuka and
        ' g_e3yuka alike, so all three must share that base; for example, kaino 3 with FirstKai 1
        ' reads row 2. kaino below FirstKai gives a negative index and the array access throws.
        Dim kai As Integer = kaino - g_MemberProp(_MAXMEM).FirstKai

        ' GetLength(1) is the column count of the row, so linecnt is the last column index; the
        ' scan normally stops earlier at the zero-Area end marker.
        Dim linecnt As Integer = g_kaidan3.GetLength(1) - 1
        Dim poly() As PointF
        For k = 0 To linecnt
            '最後のデータとして該当データない場合
            If g_kaidan3(kai, k).Area = 0 Then Exit For
            '最後のデータとして該当データの場合
            poly = g_kaidan3(kai, k).pos
            ' EyukaLapKaidan returns -1 when nothing overlaps, otherwise a column index of the
            ' first hit, so only non-negative results add k.
            If EyukaLapKaidan(kai, poly) < 0 Then Continue For

            lst.Add(k)
        Next k
        Return lst
    End Function
    ''' <summary>
    ''' Tests a polygon against the level's stored floor data: first the two-corner g_eyuka entries,
    ''' each turned into a polygon by Point2Poly, then the polygon entries of g_e3yuka. It returns
    ''' the column of the first overlap, or -1. Both arrays share one index range, so the result
    ''' does not say which array matched; the callers here only test its sign.
    ''' </summary>
    Private Function EyukaLapKaidan(kaiindex As Integer, po() As PointF) As Integer
        Dim pos1 As PointF
        Dim pos2 As PointF
        Dim lineary() As PointF
        Dim linecnt As Integer
        '床データとの重複チェックlist


        linecnt = g_eyuka.GetLength(1) - 1
        ' Entries must be packed at the front of the row, because the first one whose Pos1.X is 0
        ' ends the scan.
        For k = 0 To linecnt
            '最後のデータとして該当データない場合
            If g_eyuka(kaiindex, k).Pos1.X = 0 Then Exit For
            '最後のデータとして該当データのデータの場合
            pos1 = g_eyuka(kaiindex, k).Pos1
            pos2 = g_eyuka(kaiindex, k).Pos2
            lineary = Point2Poly(pos1, pos2)
            ' The first overlapping entry wins; later entries are not checked.
            If PolyPolyLap(lineary, po) Then Return k

        Next
        '3Pデータで比較
        linecnt = g_e3yuka.GetLength(1) - 1
        ' The second scan runs only when no g_eyuka entry matched, and stops at the first
        ' zero-Area entry.
        For k = 0 To linecnt
            If g_e3yuka(kaiindex, k).Area = 0 Then Exit For

            lineary = g_e3yuka(kaiindex, k).pos
            If PolyPolyLap(lineary, po) Then Return k
        Next

        Return -1

    End Function
    ''' <summary>
    ''' Two-corner variant of the overlap test: g_eyuka entries are compared corner pair against
    ''' corner pair with RectLap, without building polygons, and only the g_e3yuka entries need the
    ''' input as a polygon.
    ''' </summary>
    Private Function EyukaLapKaidan(kaiindex As Integer,
                                    pos1 As PointF, pos2 As PointF) As Integer

        Dim spos1 As PointF
        Dim spos2 As PointF
        Dim lineary() As PointF
        Dim linecnt As Integer

        '床データとの重複チェックlist

        linecnt = g_eyuka.GetLength(1) - 1
        For k = 0 To linecnt
            '最後のデータとして該当データない場合
            spos1 = g_eyuka(kaiindex, k).Pos1
            If spos1.X = 0 Then Exit For

            '最後のデータとして該当データのデータの場合
            spos2 = g_eyuka(kaiindex, k).Pos2
            ' Returns the g_eyuka column directly, so a hit here hides any later g_e3yuka match.
            If RectLap(spos1, spos2, pos1, pos2) Then Return k
        Next
        ' Built once, after the first loop, since only the g_e3yuka comparison needs the polygon
        ' form.
        lineary = Point2Poly(pos1, pos2)
        '3Pデータで比較
        linecnt = g_e3yuka.GetLength(1) - 1
        For k = 0 To linecnt
            If g_e3yuka(kaiindex, k).Area = 0 Then Exit For

            If PolyPolyLap(g_e3yuka(kaiindex, k).pos, lineary) Then Return k
        Next

        Return -1

    End Function
    ''' <summary>
    ''' Collects the level's MOYA and GOUSEI lines, and with kaidan also KAIDAN and KAIDAN3 lines,
    ''' into one array, removes overlapping lines with OverLapLineDel, and returns the resulting
    ''' count.
    ''' </summary>
    Public Function MakeGouseiLines(kaino As Integer,
                                    ByRef lines() As TaoLine,
                                    Optional kaidan As Boolean = False) As Integer
        Dim lst1() As TaoLine = {}
        Dim lst2() As TaoLine = {}

        Dim c1 As Integer
        Dim c2 As Integer

        c1 = GetLines(kaino, TaoMember.MOYA, lst1)
        c2 = GetLines(kaino, TaoMember.GOUSEI, lst2)

        ' Returns before lines is assigned, so the caller's array is left as it was. Because this
        ' comes first, KAIDAN lines are only gathered when MOYA or GOUSEI lines exist.
        If c1 + c2 = 0 Then Return 0

        ' The rigidity lines are added to the purlin lines (either kind may be absent); c1 takes the
        ' count AddLines returns.
        If c2 > 0 Then
            c1 = AddLines(lst1, lst2)
        End If

        ' lst2 is reused as the buffer for each extra kind. c1 changes only when that kind has
        ' lines, so c1 keeps the last AddLines count.
        If kaidan Then
            c2 = GetLines(kaino, TaoMember.KAIDAN, lst2)
            If c2 > 0 Then c1 = AddLines(lst1, lst2)
            c2 = GetLines(kaino, TaoMember.KAIDAN3, lst2)
            If c2 > 0 Then c1 = AddLines(lst1, lst2)
        End If

        ' A zero count clears lst1 to an empty array, so the caller never receives leftover
        ' entries. Otherwise OverLapLineDel's return becomes the count passed back.
        If c1 = 0 Then
            ReDim lst1(-1)
        Else
            c1 = OverLapLineDel(lst1)
        End If

        lines = lst1

        Return c1
    End Function
    ''' <summary>
    ''' Merges the level's KAIDAN and KAIDAN3 lines. Unlike MakeGouseiLines, overlaps are not
    ''' removed here.
    ''' </summary>
    Public Function MakeKaidanLines(kaino As Integer, ByRef lines() As TaoLine) As Integer
        Dim lst1() As TaoLine = {}
        Dim lst2() As TaoLine = {}

        Dim c1 As Integer
        Dim c2 As Integer

        c1 = GetLines(kaino, TaoMember.KAIDAN, lst1)
        c2 = GetLines(kaino, TaoMember.KAIDAN3, lst2)

        If c1 + c2 = 0 Then Return 0

        ' The product is positive only when both kinds exist. With c1 = 3 and c2 = 0 the product
        ' is 0 and c1 is not 0, so lst1 is returned unchanged with count 3. With c1 = 0 the
        ' KAIDAN3 array is taken as the whole result.
        If c1 * c2 > 0 Then
            c1 = AddLines(lst1, lst2)
        ElseIf c1 = 0 Then
            lst1 = lst2
            c1 = c2
        End If

        lines = lst1

        Return c1
    End Function
    ''' <summary>
    ''' Builds divided load members for poly on g_curkai and g_curmember and returns how many were
    ''' accepted, or 0 when the user declines or nothing can be built. lmember and pmember are
    ''' filled through ByRef.
    ''' </summary>
    Public Function AutoDevideData(poly() As PointF,
                                    ByRef lmember() As TaoLoadMember,
                                    ByRef pmember() As TaoPolyLoad,
                                    owner As Form) As Integer
        Dim msg As String
        Dim rtn As Integer
        Dim direction As Single
        Dim sup() As SuportClipMember
        Dim AddDel As Boolean

        Dim minpos As PointF
        Dim maxpos As PointF

        Dim lines() As TaoLine
        Dim ptype As TaoPolyType
        Dim polyary() As PointF
        Dim polyary2() As PointF
        Dim allAry As ArrayList
        Dim area As Single

        Dim hitachiAry() As Single

        rtn = 0
        ' A non-negative PolyOutotu result sends the polygon through PolyInCornerCut. Each piece
        ' is then processed by a recursive call, with its own support search, checks and dialogs.
        If PolyOutotu(poly) >= 0 Then
            allAry = PolyInCornerCut(poly)
            If allAry.Count = 0 Then
                msg = "凹多角形を凸多角形に分割できませんでした"
                InformationMsgShow(msg, "自動分割データ作成", "閉じる", owner)
                Return 0
            End If

            direction = PolyDirection(poly)
            For k = 0 To allAry.Count - 1
                polyary2 = ArrayList2PointF(allAry(k))
                rtn += AutoDevideData(polyary2, lmember, pmember, owner)
            Next k
            ' The summed piece counts are replaced by one more check over lmember and pmember as
            ' they stand after the last piece. The whole polygon's PolyDirection value is passed
            ' as the value compared with the summed area.
            rtn = AutoDivideLapCheck(lmember, pmember, direction, owner)
            Return rtn
        End If

        direction = PolyDirection(poly)


        sup = PolyAreaMemberSearch(poly, g_curmember, g_curkai)

        ' The MOYA merge and prune runs whenever g_moya has any columns. For YANE and YANE3 it
        ' runs again here and once more after sorting, because its third pass depends on array
        ' order.
        AddDel = g_moya.GetLength(1) > 0
        If AddDel Then sup = AutoDevideMoyaLapDel(sup)

        If g_curmember = TaoMember.YANE OrElse
            g_curmember = TaoMember.YANE3 Then
            sup = AutoDevideMoyaLapDel(sup)
        End If
        ' With no supports left, the function returns 0 without any message.
        If sup.Length = 0 Then Return 0


        ' A four-point polygon is handled as the triangle that TriangleMemberDel expects, with
        ' poly(2) as the apex.
        If poly.Length = 4 Then
            TriangleMemberDel(poly(2), sup)
        End If
        ' The sort must come before DivideLoadLine, which pairs neighbouring supports in array
        ' order.
        sup = AutoSupportSort(poly, sup)

        If g_curmember = TaoMember.YANE OrElse
            g_curmember = TaoMember.YANE3 Then
            sup = AutoDevideMoyaLapDel(sup)
        End If
        If sup.Length = 0 Then Return 0

        ' The bounding box is computed once and passed to AutoDivideLoad for its inside tests.
        Call PolyMinMax(poly, minpos.X, minpos.Y, maxpos.X, maxpos.Y)

        ' Stays empty when no load line is built, for example a polygon of type 1 with a single
        ' support.
        lines = {}

        msg = "支持材が不明です" & vbCrLf & "非割付入力をお試しください"
        ptype = PolyType(poly)
        If ptype = 1 AndAlso sup.Length <= 1 Then
            If sup.Length = 0 Then
                WarningMsgShow(msg, "自動分割データ作成", "閉じる", owner)
                Return 0
            End If
        Else
            ' One support yields no center lines, so lines is empty then; two or more give one
            ' line per neighbouring pair.
            lines = DivideLoadLine(poly, sup)
            If lines.Length = 0 Then
                If sup.Length = 0 Then
                    WarningMsgShow(msg, "自動分割データ作成", "閉じる", owner)
                    Return 0
                End If
            End If
        End If


        allAry = AutoDivideLoad(poly, sup, lines, minpos, maxpos)


        ' AutoDivideArray2Member gets the property values from m_propfrm.MemberProp; an empty
        ' array aborts with a warning.
        hitachiAry = m_propfrm.MemberProp
        If hitachiAry.Length > 0 Then
            AutoDivideArray2Member(allAry, hitachiAry, lmember, pmember)

            rtn = AutoDivideLapCheck(lmember, pmember, direction, owner)
        Else
            WarningMsgShow("プロパティの取得に失敗しました", "自動分割データ作成", "閉じる", owner)
            rtn = 0
        End If

        Return rtn
    End Function
    ''' <summary>
    ''' Orders the supports by the perpendicular distance of each clipline.pos1 from the line
    ''' through poly(0) and poly(1), with the nearest first. sup is an array, so the caller's array
    ''' is reordered and its len fields are overwritten as well.
    ''' </summary>
    Private Function AutoSupportSort(poly() As PointF,
                                        sup() As SuportClipMember) As SuportClipMember()
        Dim centerpos As PointF


        Dim stpos As PointF = poly(0)
        Dim edpos As PointF = poly(1)
        Dim k As Integer
        Dim n As Integer
        Dim minlen As Single
        Dim selindex As Integer
        Dim sel As Integer
        Dim sups As SuportClipMember


        n = sup.Length
        For k = 0 To n - 1
            ' PerpendicularPoint's return value is stored as the sort key; the foot point written
            ' to centerpos is not used.
            sup(k).len = PerpendicularPoint(stpos, edpos, sup(k).clipline.pos1, centerpos)
        Next

        ' Selection sort: pass j moves into slot j the entry SingleCompare reports as smaller than
        ' the current pick. For lengths 5, 2, 8, pass 0 swaps slots 0 and 1, giving 2, 5, 8.
        For j = 0 To n - 2
            minlen = sup(j).len
            selindex = j
            For k = j + 1 To n - 1
                sel = SingleCompare(minlen, sup(k).len)
                If sel = 1 Then
                    minlen = sup(k).len
                    selindex = k
                End If
            Next

            If selindex > j Then
                sups = sup(j)
                sup(j) = sup(selindex)
                sup(selindex) = sups
            End If
        Next

        Return sup
    End Function
    ''' <summary>
    ''' For n sorted supports, returns n - 1 lines that run midway between neighbours, pairing pos1
    ''' with pos1 and pos2 with pos2. Supports at x = 0 and x = 4, both from y = 0 to 10, give
    ''' (2,0)-(2,10). n must be at least 1; a single support gives an empty array.
    ''' </summary>
    Private Function AutoSupCenterLine(sup() As SuportClipMember) As TaoLine()
        Dim n = sup.Length
        Dim lines(n - 2) As TaoLine
        Dim spos1 As PointF
        Dim spos2 As PointF

        For k = 0 To n - 2
            spos1 = sup(k).clipline.pos1
            spos2 = sup(k + 1).clipline.pos1
            lines(k).pos1 = CenterPos(spos1, spos2)

            spos1 = sup(k).clipline.pos2
            spos2 = sup(k + 1).clipline.pos2
            lines(k).pos2 = CenterPos(spos1, spos2)

        Next k

        Return lines

    End Function

    ''' <summary>
    ''' Marks as NONMEM each support with either end inside the polygon or on its edge, judged by a
    ''' PolyInside code below 100. With onlinedel it also marks supports whose ends share the same
    ''' code of 1000 or more, then compacts the array in place through ByRef.
    ''' </summary>
    Private Sub PolyInMemberDel(poly() As PointF, minpos As PointF, maxpos As PointF,
                                ByRef sup() As SuportClipMember, Optional onlinedel As Boolean = False)
        '多角形内部にある部材ならばDEL
        ' onlindel=trueならば線上にあって多角形と重複する部材はDEL

        Dim pin As Integer
        Dim pin2 As Integer

        Dim v2 As PointF

        For k = 0 To sup.Length - 1
            v2 = sup(k).clipline.pos1
            pin = PolyInside(poly, v2, minpos, maxpos)
            pin2 = PolyInside(poly, sup(k).clipline.pos2, minpos, maxpos)

            If pin < 100 OrElse pin2 < 100 Then
                '内部もしくは交差ある場合】
                sup(k).member = TaoMember.NONMEM
            Else
                ' Without onlinedel, supports with both end codes at 100 or more are always kept.
                If Not onlinedel Then Continue For

                '端部が内部に入っているor交差点上にあり、もう一方の端部が
                '重複するか外部にある場合】
                If pin < 1000 Then Continue For     '交差点ならば

                If pin2 = pin Then
                    sup(k).member = TaoMember.NONMEM
                End If
            End If
        Next

        sup = SuportClipMemberClean(sup)


    End Sub
    ''' <summary>
    ''' Finds the MOYA support whose line lies nearest the apex, then removes non-MOYA supports that
    ''' cross the segment from that support's pos2 to the apex.
    ''' </summary>
    Private Sub TriangleMemberDel(toppos As PointF, ByRef sup() As SuportClipMember)
        '３角形の破風が与えられた場合、側面の最も下側の座標のみを使用する
        '屋根材データは不要
        Dim perlen As Single
        ' This starting value means a MOYA support only qualifies when its perpendicular distance
        ' is below 1000; if none does, nothing is removed.
        Dim kuraspos As Single = 1000
        Dim perpos As PointF

        Dim vpos(3) As PointF
        Dim cross As TaoLINEPOINT

        For k = 0 To sup.Length - 1
            If sup(k).member <> TaoMember.MOYA Then Continue For

            perlen = PerpendicularPoint(sup(k).clipline.pos1, sup(k).clipline.pos2, toppos, perpos)
            If SingleCompare(kuraspos, perlen) = 1 Then
                kuraspos = perlen
                vpos(0) = sup(k).clipline.pos1
                vpos(1) = sup(k).clipline.pos2
            End If
        Next k


        If kuraspos < 1000 Then

            vpos(2) = toppos
            vpos(3) = vpos(0)
            For k = 0 To sup.Length - 1
                If sup(k).member = TaoMember.MOYA Then Continue For

                ' Only the segment from vpos(1) to vpos(2) is tested; perpos is reused as the
                ' output slot for the crossing point.
                cross = LineCrossPoint(vpos(1), vpos(2), sup(k).clipline.pos1, sup(k).clipline.pos2, perpos, 4)

                ' LineCrossPoint codes 3, 4 and 5 count as a crossing that removes the support.
                If cross > 2 AndAlso cross < 6 Then
                    sup(k).member = TaoMember.NONMEM
                End If

            Next k
            '削除部材の消去
            sup = SuportClipMemberClean(sup)
        End If
    End Sub
    ''' <summary>
    ''' Marks generated members that repeat stored data, confirms with the user, and returns the
    ''' number of members kept, or 0. The marks are written into the arrays the caller passed, so
    ''' zeroed entries remain visible there.
    ''' </summary>
    Private Function AutoDivideLapCheck(lmember() As TaoLoadMember,
                                    pmember() As TaoPolyLoad,
                                    polya As Single,
                                    owner As Form) As Integer
        Dim member1 As TaoMember
        Dim member2 As TaoMember
        Dim repcnt As Integer
        Dim rtn As Integer
        Dim msg As String
        Dim dret As DialogResult


        repcnt = 0
        TempSelectDraw(lmember)
        TempSelectDraw(pmember)

        member1 = g_curmember
        ' After the swap, member1 is the lower of the current member and its pair. Line members
        ' are checked against member1 and polygon members against member2.
        member2 = PareMember(member1)
        If member1 > member2 Then
            SwapTaoMember(member1, member2)
        End If

        For k = 0 To lmember.Length - 1
            rtn = LineRectMemberlap(g_curkai, member1, lmember(k))
            If rtn >= 0 Then
                ' Pos1.X = 0 and Area = 0 are the same end markers used in the global arrays, and
                ' the counting loops below skip them.
                lmember(k).Pos1.X = 0
                repcnt += 1
            End If
        Next

        For k = 0 To pmember.Length - 1
            rtn = DividePolyLap(g_curkai, member2, pmember(k))
            If rtn >= 0 Then
                repcnt += 1
                pmember(k).Area = 0
            End If
        Next

        If repcnt > 0 Then


            ' For example, 5 line and 3 polygon members with 8 repeats shows the all-duplicate
            ' message and returns 0. With 2 repeats the user is asked whether to add the other 6.
            If lmember.Length + pmember.Length = repcnt Then
                msg = repcnt.ToString & _
                    "ケ作成しましたが、すべて既存データと重複します"
                InformationMsgShow(msg,
                                   "自動割付データ", "閉じる", owner)

                Return 0
            End If

            msg = (lmember.Length + pmember.Length).ToString & "ケ作成しましたが、"
            msg &= repcnt.ToString & "ケは既存データと重複します" & vbCrLf
            msg &= "重複しないデータは追加しますか？"

            dret = InformationMsgShow(msg, "自動割付データ", _
                                          {"はい", "いいえ"}, owner)
            If dret = Windows.Forms.DialogResult.No Then Return 0

        End If

        Dim lcnt As Integer = 0
        Dim pcnt As Integer = 0
        Dim arsum As Single = 0

        For k = 0 To lmember.Length - 1
            If lmember(k).Pos1.X > 0 Then
                lcnt += 1
                arsum += LoadMemberArea(lmember(k))
            End If
        Next
        For k = 0 To pmember.Length - 1
            If pmember(k).Area > 0 Then
                pcnt += 1
                arsum += pmember(k).Area
            End If
        Next

        ' The summed area is adjusted by To45Adust before it is compared with polya. A larger
        ' polya means part of the polygon got no members, and the user is asked again.
        arsum = To45Adust(arsum, 4)

        '作成されなかった部分があるようならば
        If SingleCompare(polya, arsum) = 1 Then

            msg = "分割データが作成されなかった部分があります" & vbCrLf
            msg &= "作成データは追加しますか？"

            dret = InformationMsgShow(msg, "自動割付データ",
                                      {"はい", "いいえ"}, owner)

            If dret = Windows.Forms.DialogResult.No Then Return 0
        End If

        Return lcnt + pcnt

    End Function
    ''' <summary>
    ''' Returns datacnt - 1 when a stored polygon on the level has the same point count and
    ''' identical points at every index but the last, otherwise -1. The result is a match count, not
    ''' a column index. Points are compared in order, so the same corners starting at another vertex
    ''' do not match.
    ''' </summary>
    Private Function DividePolyLap(kaino As Integer,
                                    member As TaoMember,
                                    data As TaoPolyLoad) As Integer
        Dim kai As Integer = kaino - g_MemberProp(member).FirstKai
        Dim poly() As PointF = data.pos
        Dim datacnt As Integer = poly.Length
        Dim dcmoya As TaoPolyLoad(,) = PolyMemberData(member)

        Dim rpoly() As PointF
        Dim repcnt As Integer

        For k = 0 To dcmoya.GetLength(1) - 1
            '最後のデータとして該当データない場合
            If dcmoya(kai, k).Area = 0 Then Exit For
            '最後のデータとして該当データのデータの場合
            repcnt = 0
            rpoly = dcmoya(kai, k).pos

            If datacnt <> rpoly.Length Then Continue For
            For m = 0 To datacnt - 2
                If PointPointLength(poly(m), rpoly(m)) = 0 Then
                    repcnt += 1
                End If
            Next

            ' For 5-point polygons, 4 equal leading points return 4. A 1-point polygon matches any
            ' stored 1-point entry, since repcnt 0 equals datacnt - 1.
            If repcnt = datacnt - 1 Then Return repcnt
        Next k

        Return -1
    End Function
    ''' <summary>
    ''' Treats Pos1 and Pos2 as opposite rectangle corners; (1,1)-(4,3) gives 6 whichever corner
    ''' comes first.
    ''' </summary>
    Public Function LoadMemberArea(lmember As TaoLoadMember) As Single
        Dim w As Single
        Dim h As Single
        Dim ar As Single

        w = lmember.Pos2.X - lmember.Pos1.X
        h = lmember.Pos2.Y - lmember.Pos1.Y

        ar = Math.Abs(w * h)
        Return ar
    End Function
    ''' <summary>
    ''' Unlike LoadMemberArea, the product is not made absolute, so corners given as (4,1)-(1,3)
    ''' give -6.
    ''' </summary>
    Public Function RectMemberArea(rmember As TaoRectMember) As Single
        Dim w As Single
        Dim h As Single
        Dim ar As Single

        w = rmember.Pos2.X - rmember.Pos1.X
        h = rmember.Pos2.Y - rmember.Pos1.Y

        ar = w * h
        Return ar
    End Function

    ''' <summary>
    ''' Runs three passes over the supports and compacts the result at the end. The first pass joins
    ''' chained supports of the same member, the second drops HARI supports overlapping a MOYA, and
    ''' the third drops HARI supports lying between consecutive MOYA pairs. n is fixed at the start,
    ''' so NONMEM entries stay in place until the final clean.
    ''' </summary>
    Private Function AutoDevideMoyaLapDel(sup() As SuportClipMember) As SuportClipMember()
        '破風もしくは下屋で側面も連続している場合
        '両端に継ぎ手或いは押し縁材がある場合】
        '破風下屋の重なる下地部材は削除する

        Dim n As Integer = sup.Length - 1
        Dim args As TaoLine
        Dim line2 As TaoLine
        Dim repos As Integer
        Dim member As TaoMember

        '長さゼロは削除
        For k = 0 To n
            member = sup(k).member
            args = sup(k).clipline
            For j = 0 To n
                If k <> j Then
                    If member = sup(j).member Then
                        ' When k's end meets j's start, k is extended to j's end and j is marked
                        ' NONMEM. For example, (0,0)-(0,5) and (0,5)-(0,9) become one support
                        ' (0,0)-(0,9). Since args is updated, later j in the same pass can
                        ' continue the chain.
                        If PointPointLength(args.pos2, sup(j).clipline.pos1) = 0 Then
                            args.pos2 = sup(j).clipline.pos2
                            sup(j).member = TaoMember.NONMEM
                            sup(k).clipline.pos2 = args.pos2
                        End If
                    End If
                End If
            Next
        Next

        '破風下屋と重なる下地部材を削除
        For k = 0 To n
            If sup(k).member <> TaoMember.MOYA Then Continue For
            args = sup(k).clipline
            For j = 0 To n
                If k = j Then Continue For
                If sup(j).member <> TaoMember.HARI Then Continue For
                line2 = sup(j).clipline

                repos = LineOverLap(args.pos1, args.pos2, _
                                    line2.pos1, line2.pos2)
                ' Any nonzero LineOverLap result removes the HARI support.
                If repos <> 0 Then sup(j).member = TaoMember.NONMEM
            Next
        Next k

        Dim i1 As Integer = -1
        Dim i2 As Integer = -1
        Dim hoko As Integer
        Dim fpos As TaoLINEPOINT

        '両端に継ぎ手或いは押し縁材がある場合】
        For k = 0 To n
            If sup(k).member = TaoMember.MOYA Then
                If i1 = -1 Then
                    i1 = k
                Else
                    i2 = k
                End If
            End If
            If i1 >= 0 AndAlso i2 > i1 Then
                args = sup(i1).clipline
                line2 = sup(i2).clipline
                ' Houkou of the second MOYA decides which LineAndPoint test applies. For code 1, a
                ' HARI start coded 20 or more against the first MOYA and strictly between 10 and
                ' 20 against the second is removed; code 2 reverses the two tests.
                hoko = Houkou(line2.pos1, line2.pos2)
                ' The scan starts at k, which is the MOYA just recorded, so only entries from this
                ' pair onward are examined.
                For j = k To n
                    If sup(j).member = TaoMember.HARI Then
                        fpos = LineAndPoint(args.pos1, args.pos2, sup(j).clipline.pos1)
                        If hoko = 1 Then
                            If fpos >= 20 Then
                                fpos = LineAndPoint(line2.pos1, line2.pos2, sup(j).clipline.pos1)
                                If fpos > 10 AndAlso fpos < 20 Then
                                    sup(j).member = TaoMember.NONMEM
                                End If
                            Else
                                '片流れの隣の屋根が低い場合】


                            End If
                        ElseIf hoko = 2 Then
                            If fpos > 10 AndAlso fpos < 20 Then
                                fpos = LineAndPoint(line2.pos1, line2.pos2, sup(j).clipline.pos1)
                                If fpos >= 20 Then
                                    sup(j).member = TaoMember.NONMEM
                                End If
                            Else
                                '片流れの隣の屋根が低い場合】
                            End If

                        End If
                    End If
                Next
                i1 = i2
            End If
        Next

        '削除部材の消去
        AutoDevideMoyaLapDel = SuportClipMemberClean(sup)

    End Function
    ''' <summary>
    ''' Returns a new array holding, in order, the supports whose member value as an Integer is
    ''' above 0. An empty or fully marked input returns an empty array, not Nothing.
    ''' </summary>
    Friend Function SuportClipMemberClean(sup() As SuportClipMember) As SuportClipMember()

        Dim kcnt As Integer = 0
        Dim nary() As SuportClipMember = {}

        For k = 0 To sup.Length - 1
            If CType(sup(k).member, Integer) <= 0 Then Continue For
            ' The array grows by one for each kept entry, so its length always equals kcnt.
            ReDim Preserve nary(kcnt)
            nary(kcnt) = sup(k)
            kcnt += 1
        Next

        Return nary

    End Function
    ''' <summary>
    ''' Same filter for SuportMember arrays; the Extension attribute also lets it be called as
    ''' sup.SuportClipMemberClean().
    ''' </summary>
    <System.Runtime.CompilerServices.Extension()>
    Friend Function SuportClipMemberClean(sup() As SuportMember) As SuportMember()

        Dim kcnt As Integer = 0
        Dim nary() As SuportMember = {}

        For k = 0 To sup.Length - 1
            If CType(sup(k).member, Integer) <= 0 Then Continue For
            ReDim Preserve nary(kcnt)
            nary(kcnt) = sup(k)
            kcnt += 1
        Next

        Return nary

    End Function

    ''' <summary>
    ''' Sorts the supports as AutoSupportSort does, then builds one load line per neighbouring pair,
    ''' after first moving endpoints that lie outside the polygon onto the polygon boundary.
    ''' </summary>
    Private Function AutoDivideLoadLine(poly() As PointF,
                                        sup() As SuportClipMember,
                                        minp As PointF,
                                        maxp As PointF) As TaoLine()
        '重なっている荷重線を生成し、多角形から外れた場合は切る

        Dim dpos As PointF
        Dim stpos As PointF = poly(0)
        Dim edpos As PointF = poly(1)
        Dim n = sup.Length
        Dim k As Integer
        Dim dif As Integer
        Dim minlen As Single
        Dim selindex As Integer
        Dim sel As Integer
        Dim sups As SuportClipMember
        Dim centerary() As TaoLine

        Dim v1 As PointF    'ライン１の始点
        Dim v2 As PointF    'ライン１の終点
        Dim v3 As PointF    'ライン２の始点
        Dim v4 As PointF    'ライン２の終点

        Dim cross1 As PointF    'クロス点
        Dim cross2 As PointF    'クロス点

        Dim i1 As Integer   'ライン１の始点の多角形内外区分
        Dim i2 As Integer   'ライン１の終点の多角形内外区分
        Dim i3 As Integer   'ライン２の始点の多角形内外区分
        Dim i4 As Integer   'ライン２の終点の多角形内外区分

        Dim len As Single

        For k = 0 To n - 1
            sup(k).len = PerpendicularPoint(stpos, edpos, sup(k).clipline.pos1, dpos)
        Next

        For j = 0 To n - 2
            '最も多角形の始点に近い部材を右にする
            minlen = sup(j).len
            selindex = j
            For k = j + 1 To n - 1
                sel = SingleCompare(minlen, sup(k).len)
                If sel = 1 Then
                    minlen = sup(k).len
                    selindex = k
                End If
            Next

            If selindex > j Then
                sups = sup(j)
                sup(j) = sup(selindex)
                sup(selindex) = sups
            End If
        Next

        '重なっている荷重線を生成
        ReDim centerary(-1)
        dif = 0
        For k = 0 To n - 2
            v1 = sup(k).clipline.pos1
            v2 = sup(k).clipline.pos2

            v3 = sup(k + 1).clipline.pos1
            v4 = sup(k + 1).clipline.pos2

            '多角形内外判定
            i1 = PolyInside(poly, v1, minp, maxp)
            i2 = PolyInside(poly, v2, minp, maxp)
            i3 = PolyInside(poly, v3, minp, maxp)
            i4 = PolyInside(poly, v4, minp, maxp)

            ' An end coded 0 by PolyInside is replaced by PolyLineCross, with mode 1 for a start
            ' and 2 for an end, and re-coded. A crossing with X = 0 is treated as none, and the
            ' end is kept.
            If i1 = 0 Then
                cross1 = PolyLineCross(poly, v1, v2, 1)
                If cross1.X > 0 Then
                    v1 = cross1
                    i1 = PolyInside(poly, v1, minp, maxp)
                End If
            End If

            If i2 = 0 Then
                cross1 = PolyLineCross(poly, v1, v2, 2)
                If cross1.X > 0 Then
                    v2 = cross1
                    i2 = PolyInside(poly, v2, minp, maxp)
                End If
            End If

            If i3 = 0 Then
                cross1 = PolyLineCross(poly, v3, v4, 1)
                If cross1.X > 0 Then
                    v3 = cross1
                    i3 = PolyInside(poly, v3, minp, maxp)
                End If
            End If

            If i4 = 0 Then
                cross1 = PolyLineCross(poly, v3, v4, 2)
                If cross1.X > 0 Then
                    v4 = cross1
                    i4 = PolyInside(poly, v4, minp, maxp)
                End If
            End If

            '交差点すべてが内側なら中点
            If i1 >= 100 AndAlso i3 >= 100 Then
                If i3 >= 100 AndAlso i4 >= 100 Then

                    v1 = CenterPos(v1, v3)
                    v2 = CenterPos(v2, v4)

                    ReDim Preserve centerary(dif)
                    centerary(dif).pos1 = v1
                    centerary(dif).pos2 = v2
                    dif += 1
                    Continue For
                End If

                If i3 = 1 Then
                    len = PerpendicularPoint(v1, v2, v3, cross1)
                    v1 = cross1
                    v1 = CenterPos(v1, v3)
                End If

                If i4 = 1 Then
                    len = PerpendicularPoint(v1, v2, v4, cross1)
                    v2 = cross1
                    v2 = CenterPos(v2, v4)
                End If
            Else
                ' Here ends coded 1 on either line are projected onto the other line before taking
                ' midpoints, so both lines are first brought to matching extents.
                If i1 = 1 Then
                    len = PerpendicularPoint(v3, v4, v1, cross1)
                    v3 = cross1
                End If

                If i2 = 1 Then
                    len = PerpendicularPoint(v3, v4, v2, cross1)
                    v4 = cross1
                End If

                If i3 = 1 Then
                    len = PerpendicularPoint(v1, v2, v3, cross1)
                    v1 = cross1
                End If

                If i4 = 1 Then
                    len = PerpendicularPoint(v1, v2, v4, cross1)
                    v2 = cross1
                End If

                v1 = CenterPos(v1, v3)
                v2 = CenterPos(v2, v4)
            End If

            ReDim Preserve centerary(dif)
            centerary(dif).pos1 = v1
            centerary(dif).pos2 = v2
            dif += 1
        Next

        Return centerary

    End Function

    ''' <summary>
    ''' Turns the sorted supports into midlines with AutoSupCenterLine and refits each to the
    ''' polygon with LinePolyCross. The result has one line fewer than sup, and sup must hold at
    ''' least one entry.
    ''' </summary>
    Private Function DivideLoadLine(poly() As PointF,
                                     sup() As SuportClipMember) As TaoLine()
        Dim lines() As TaoLine
        Dim cnt As Integer
        Dim spos1 As PointF
        Dim spos2 As PointF

        lines = AutoSupCenterLine(sup)
        cnt = lines.Length - 1
        For k = 0 To cnt
            spos1 = lines(k).pos1
            spos2 = lines(k).pos2
            lines(k) = LinePolyCross(poly, spos1, spos2)
        Next

        Return lines
    End Function
End Module
