' Runs consistency checks over the per-level member tables and computes a few derived values:
' floor areas, dead loads and a reduction factor for members named gerd. Every table is a
' two-dimensional array indexed by level row and slot. Its used slots are packed from slot 0, and
' the first slot whose Pos1.X, Pos.X or Area is 0 ends the scan. A level number becomes a row
' index by subtracting the member's FirstKai from g_MemberProp. The checks return Japanese message
' text, one line per problem ending in vbCrLf, and an empty string means nothing was found.
' Geometric tests rely on LineAndPoint ordering and on PointPointLength being exactly 0 for
' coincident points.
Option Compare Text
Imports zenteNix.taogrfx
Imports zenteNix.taovalue
Imports zenteNix

Partial Module taodatacheck

    ''' <summary>
    ''' Scans gerd row kaiindex and tests both ends of each segment against the line pos1 to pos2.
    ''' An end counts only when no colm sits exactly on it and LineAndPoint ranks it strictly
    ''' between ENDPOINT1 and ENDPOINT2. Slot indices of matching start points are returned, and
    ''' matching end points go out through rightcross, which is always replaced by a new list.
    ''' </summary>
    Friend Function CrossEndGerd(kaiindex As Integer, pos1 As PointF, pos2 As PointF, ByRef rightcross As ArrayList) As ArrayList
        Dim leftcross As New ArrayList
        rightcross = New ArrayList
        For i = 0 To g_gerd.GetLength(1) - 1
            Dim point As PointF = g_gerd(kaiindex, i).Pos1
            ' A zero X on the start point marks the first unused slot, so the scan stops here.
            If point.X = 0 Then Exit For
            Dim endP As PointF = g_gerd(kaiindex, i).Pos2
            Dim colmindex As Integer = GerdEndColmIndex(point, kaiindex)
            Dim leftcrosstype As TaoLINEPOINT

            If colmindex = -1 Then
                leftcrosstype = LineAndPoint(pos1, pos2, point)
            Else
                leftcrosstype = TaoLINEPOINT.NONE
            End If

            If leftcrosstype > TaoLINEPOINT.ENDPOINT1 AndAlso leftcrosstype < TaoLINEPOINT.ENDPOINT2 Then
                ' Contains keeps each slot index at most once in the list.
                If leftcross.Contains(i) = False Then leftcross.Add(i)
            End If

            colmindex = GerdEndColmIndex(endP, kaiindex)
            Dim rightcrosstype As TaoLINEPOINT
            If colmindex = -1 Then
                rightcrosstype = LineAndPoint(pos1, pos2, endP)
            Else
                rightcrosstype = TaoLINEPOINT.NONE
            End If
            If rightcrosstype > TaoLINEPOINT.ENDPOINT1 AndAlso rightcrosstype < TaoLINEPOINT.ENDPOINT2 Then
                If rightcross.Contains(i) = False Then rightcross.Add(i)
            End If
        Next
        Return leftcross
    End Function

    ''' <summary>
    ''' Returns the slot of the colm whose position coincides exactly with pos, or -1 when none
    ''' does. The row is colmkaino - 1, not a FirstKai offset.
    ''' </summary>
    Friend Function GerdEndColmIndex(pos As PointF, colmkaino As Integer) As Integer
        Dim kaiindex As Integer = colmkaino - 1
        For i = 0 To g_colm.GetLength(1) - 1
            If g_colm(kaiindex, i).Pos.X = 0 Then Exit For
            If PointPointLength(pos, g_colm(kaiindex, i).Pos) = 0 Then Return i
        Next
        Return -1
    End Function

    ''' <summary>
    ''' Returns the first colm slot lying strictly inside pos1 to pos2, so a colm exactly at either
    ''' end does not count. Returns -1 when there is none.
    ''' </summary>
    Friend Function GerdOnColm(kaino As Integer, pos1 As PointF, pos2 As PointF) As Integer
        Dim kaiindex As Integer = kaino - 1
        Dim pointtype As TaoLINEPOINT
        For i = 0 To g_colm.GetLength(1) - 1
            If g_colm(kaiindex, i).Pos.X = 0 Then Exit For
            pointtype = LineAndPoint(pos1, pos2, g_colm(kaiindex, i).Pos)
            If pointtype > TaoLINEPOINT.ENDPOINT1 AndAlso pointtype < TaoLINEPOINT.ENDPOINT2 Then Return i
        Next
        Return -1
    End Function

    ''' <summary>
    ''' Picks a factor from the crossing count and whether a colm lies on the span, and writes the
    ''' reasoning into comment. Count 0 with no colm gives 1. Count 2 with a colm gives 0.7 when bh
    ''' is under 240 and 0.8 otherwise, so bh 240 gives 0.8. Every other combination falls through
    ''' to 0.9.
    ''' </summary>
    Friend Function GerdImomentFactor(kaino As Integer, pos1 As PointF, pos2 As PointF, bh As Integer, ByRef comment As String) As Single
        comment = "I 低減率 "
        Dim CrossBeamCount As Integer = GerdCrossEndBeamCount(kaino, pos1, pos2)
        Dim oncolm As Integer = GerdOnColm(kaino, pos1, pos2)
        ' Count 0 with a colm present skips this branch's return and reaches the 0.9 case below.
        If CrossBeamCount = 0 Then
            If oncolm = -1 Then
                comment += "直交梁なし 上柱なし = 1.0"
                Return 1
            End If
        ElseIf CrossBeamCount = 2 AndAlso oncolm >= 0 Then
            comment += "直交梁(両側)+上柱　(梁せい"
            If bh < 240 Then
                comment += "240未満) = 0.7"
                Return 0.7
            Else
                comment += "240以上) = 0.8"
                Return 0.8
            End If
        End If
        comment += "直交梁(片側)"
        If oncolm = -1 Then
            comment += " 上柱なし = 0.9"
        Else
            comment += "+上柱 = 0.9"
        End If
        Return 0.9
    End Function

    Friend Function GerdWellHole(kaino As Integer) As Integer
        Dim GouseiOutLine As ArrayList = GouseiOutLines(kaino)
        Dim YukaOutLine As ArrayList = MakeYukaOutLine(kaino)
    End Function

    ''' <summary>
    ''' Builds closed outlines from the rows of g_gousei and g_gousei3 that have a nonzero A+B+C
    ''' sum. Each member's edges are added into purelineary, overlapping edges are removed, and the
    ''' remaining lines are joined into polygons in PolyL.
    ''' </summary>
    Friend Function GouseiOutLines(kaino As Integer) As ArrayList

        Dim kaiindex As Integer = kaino - g_MemberProp(TaoMember.GOUSEI).FirstKai
        Dim lineary(-1) As TaoLine
        Dim num As Integer
        Dim addlinenum As Integer
        Dim purelineary(-1) As TaoLine

        For i = 0 To g_gousei.GetLength(1) - 1
            ' Rect entries end at a zero Pos1.X, while the polygon entries below end at a zero
            ' Area.
            If g_gousei(kaiindex, i).Pos1.X = 0 Then Exit For
            If g_gousei(kaiindex, i).A + g_gousei(kaiindex, i).B + g_gousei(kaiindex, i).C > 0 Then
                num = MakeRectMemberLines(g_gousei(kaiindex, i), lineary)
                If num > 0 Then addlinenum = AddLines(purelineary, lineary, 0)
            End If
        Next
        For i = 0 To g_gousei3.GetLength(1) - 1
            If g_gousei3(kaiindex, i).Area = 0 Then Exit For
            If g_gousei3(kaiindex, i).A + g_gousei3(kaiindex, i).B + g_gousei3(kaiindex, i).C > 0 Then
                num = MakePolyLines(g_gousei3(kaiindex, i), lineary)
                If num > 0 Then addlinenum = AddLines(purelineary, lineary, 0)
            End If
        Next
        Dim PolyL As New ArrayList
        ' addlinenum holds the count from the most recent AddLines call. Overlap removal and
        ' polygon building run only when that count is positive, otherwise an empty list is
        ' returned.
        If addlinenum > 0 Then
            addlinenum = OverLapLineDel(purelineary, 0)
            If addlinenum > 0 Then Lines2Poly(purelineary, PolyL, True, True)
        End If
        Return PolyL
    End Function

    ''' <summary>
    ''' Checks every level from g_totalkaisuu down to g_startkai and concatenates the messages, so
    ''' the top level is reported first.
    ''' </summary>
    Friend Function ColmCheck() As String
        Dim retstr As String = ""
        Dim comment As String
        For i = g_totalkaisuu To g_startkai Step -1
            comment = ColmCheck(i)
            If comment <> "" Then retstr += comment
        Next
        Return retstr
    End Function

    ''' <summary>
    ''' For each colm on the level, the base position needs support from below and the offset top
    ''' position needs support from above. Each missing support adds a line built from msg2 or msg1
    ''' with the one-based slot number.
    ''' </summary>
    Friend Function ColmCheck(kaino As Integer) As String
        Dim retstr As String = ""
        Dim kaiindex As Integer = kaino - g_MemberProp(TaoMember.COLM).FirstKai

        Const msg1 As String = "{0}の{1}F No.{2} 上梁がない"
        Const msg2 As String = "{0}の{1}F No.{2} 下梁または下柱がない"
        Dim supno As Integer
        For i = 0 To g_colm.GetLength(1) - 1
            Dim ue As PointF = g_colm(kaiindex, i).Pos
            ' An empty first slot means the level has no colm at all, which is reported once
            ' before stopping.
            If ue.X = 0 Then
                If i = 0 Then retstr += kaino.ToString + "Fに柱が設定されていません" + vbCrLf
                Exit For
            End If
            '下支持材調査
            If kaiindex > 0 Then
                supno = SearchColm(kaiindex - 1, ue)
                If supno = -1 Then
                    supno = ColmSupportMember(ue, kaino, 0)
                    If supno = 0 Then
                        retstr += String.Format(msg2, "柱", kaino, i + 1) + vbCrLf
                    End If
                End If
            End If
            '上支持材調査
            ue.X += g_colm(kaiindex, i).C
            ue.Y += g_colm(kaiindex, i).D
            supno = ColmSupportMember(ue, kaino, 1)
            If supno = 0 Then
                retstr += String.Format(msg1, "柱", kaino, i + 1) + vbCrLf
            End If
        Next

        Return retstr
    End Function

    ''' <summary>
    ''' Checks levels 2 through g_totalkaisuu + 1. MemberSupport must return supports at both ends
    ''' of each moya. When there are no supports, errmsg2 is reported once.
    ''' </summary>
    Friend Function MoyaCheck() As String
        Dim fkai As Integer = g_MemberProp(TaoMember.MOYA).FirstKai
        Const errmsg1 As String = "{0}F 母屋 No.{1} の{2}の支持材(束)がありません"
        Const errmsg2 As String = "{0}F 母屋 No.{1} の支持材(束)がありません"
        Dim errstr As String = ""
        Dim sp() As Support
        Dim supnum As Integer
        For kai = 2 To g_totalkaisuu + 1
            For i = 0 To g_moya.GetLength(1) - 1
                If g_moya(kai - fkai, i).Pos1.X = 0 Then Exit For
                sp = MemberSupport(kai, g_moya(kai - fkai, i), TaoMember.MOYA)
                supnum = sp.Length - 1
                If supnum < 0 Then
                    errstr += String.Format(errmsg2, kai.ToString, (i + 1).ToString) + vbCrLf
                ElseIf supnum = 0 Then
                    If PointPointLength(g_moya(kai - fkai, i).Pos1, sp(0).pos) <> 0 Then
                        errstr += String.Format(errmsg1, kai.ToString, (i + 1).ToString, "始点") + vbCrLf
                    ElseIf PointPointLength(g_moya(kai - fkai, i).Pos2, sp(0).pos) <> 0 Then
                        errstr += String.Format(errmsg1, kai.ToString, (i + 1).ToString, "終点") + vbCrLf
                    End If
                ElseIf supnum >= 1 Then
                    If PointPointLength(g_moya(kai - fkai, i).Pos1, sp(0).pos) <> 0 Then
                        errstr += String.Format(errmsg1, kai.ToString, (i + 1).ToString, "始点") + vbCrLf
                    End If
                    If PointPointLength(g_moya(kai - fkai, i).Pos2, sp(supnum).pos) <> 0 Then
                        errstr += String.Format(errmsg1, kai.ToString, (i + 1).ToString, "終点") + vbCrLf
                    End If
                End If
            Next
        Next
        Return errstr
    End Function

    ''' <summary>
    ''' For each tuka on levels 2 through g_totalkaisuu + 1, looks for support above and below and
    ''' reports each side that has none.
    ''' </summary>
    Friend Function TukaCheck() As String
        Dim fkai As Integer = g_MemberProp(TaoMember.TUKA).FirstKai
        Const errmsg1 As String = "{0}F 束 No.{1} の上支持材(母屋梁)がありません"
        Const errmsg2 As String = "{0}F 束 No.{1} の下支持材(柱梁)がありません"
        Dim errstr As String = ""
        Dim supno As Integer
        For kai As Integer = 2 To g_totalkaisuu + 1
            For i = 0 To g_tuka.GetLength(1) - 1
                If g_tuka(kai - fkai, i).Pos.X = 0 Then Exit For
                ' MoyaSearch also accepts a matching g_yanemen vertex, so -1 means neither a moya
                ' nor a vertex was found.
                supno = MoyaSearch(kai, g_tuka(kai - fkai, i).Pos)
                If supno = -1 Then
                    ' Here a return of 0 means no upper support, as in the lower check below.
                    supno = ColmSupportMember(g_tuka(kai - fkai, i).Pos, kai, 1)
                    If supno = 0 Then
                        errstr += String.Format(errmsg1, kai.ToString, (i + 1).ToString) + vbCrLf
                    End If
                End If
                supno = ColmSupportMember(g_tuka(kai - fkai, i).Pos, kai, 0)
                If supno = 0 Then
                    ' Falls back to a colm in row kai - 2 at the same position, so level 2
                    ' searches row 0.
                    supno = SearchColm(kai - 2, g_tuka(kai - fkai, i).Pos)
                    If supno = -1 Then
                        errstr += String.Format(errmsg2, kai.ToString, (i + 1).ToString) + vbCrLf
                    End If
                End If
            Next
        Next
        Return errstr
    End Function

    ''' <summary>
    ''' Returns the slot of a moya whose line contains pos, endpoints included because the test is
    ''' inclusive here. Otherwise it returns the g_yanemen slot from TukaYanemenPos. The result can
    ''' therefore be either kind of index, and -1 only when both searches fail.
    ''' </summary>
    Friend Function MoyaSearch(kaino As Integer, pos As PointF) As Integer
        Dim kaiindex As Integer = kaino - g_MemberProp(TaoMember.MOYA).FirstKai
        Dim pos1, pos2 As PointF
        Dim postype As TaoLINEPOINT
        Dim yanemenpos As Integer
        For i = 0 To g_moya.GetLength(1) - 1
            pos1 = g_moya(kaiindex, i).Pos1
            If pos1.X = 0 Then Exit For
            pos2 = g_moya(kaiindex, i).Pos2
            postype = LineAndPoint(pos1, pos2, pos)
            If postype >= TaoLINEPOINT.ENDPOINT1 AndAlso postype <= TaoLINEPOINT.ENDPOINT2 Then Return i
        Next
        yanemenpos = TukaYanemenPos(kaino, pos)
        Return yanemenpos
    End Function

    ''' <summary>
    ''' Matches pos exactly against vertices of each g_yanemen polygon in the row. Only vertices
    ''' from index 2 to Length - 2 are compared, so the first two and the last are skipped.
    ''' </summary>
    Private Function TukaYanemenPos(kaino As Integer, pos As PointF) As Integer
        Dim kaiindex As Integer = kaino - g_MemberProp(TaoMember.TUKA).FirstKai
        Dim ptary() As PointF
        For i = 0 To g_yanemen.GetLength(1) - 1
            If g_yanemen(kaiindex, i).Area = 0 Then Exit For
            ptary = g_yanemen(kaiindex, i).pos
            For j = 2 To ptary.Length - 2
                If PointPointLength(ptary(j), pos) = 0 Then Return i
            Next
        Next
        Return -1
    End Function

    ''' <summary>
    ''' Walls on every row are checked for a width of at least 0.6. The message uses kai + 1 as the
    ''' level and i + 1 as the slot.
    ''' </summary>
    Private Function PEwallLengthCheck() As String
        Dim retstr As String = ""
        ' With g_calcpewall set to 0 the check is switched off and returns an empty string.
        If g_appdata.g_calcpewall = 0 Then Return retstr
        Dim AlHi As Integer = g_pewall.GetLength(1) - 1
        Dim pewallwidth As Single
        Const msg As String = "{0}F No.{1}の準耐力壁巾が60cm未満"
        For kai As Integer = 0 To g_pewall.GetLength(0) - 1
            For i As Integer = 0 To AlHi
                If g_pewall(kai, i).Pos1.X = 0 Then Exit For
                pewallwidth = PointPointLength(g_pewall(kai, i).Pos1, g_pewall(kai, i).Pos2)
                ' A wall under 0.6 is rechecked joined to one neighbour with the same spec A whose
                ' end meets it exactly, measured between the outer ends. For example, pieces of
                ' 0.4 and 0.3 give 0.7 and pass. The next slot is tried first, and if the wall is
                ' still short, the previous slot is tried.
                If SingleCompare(pewallwidth, 0.6) < 0 Then
                    If i < AlHi Then
                        If g_pewall(kai, i).A = g_pewall(kai, i + 1).A Then
                            If PointPointLength(g_pewall(kai, i).Pos2, g_pewall(kai, i + 1).Pos1) = 0 Then
                                pewallwidth = PointPointLength(g_pewall(kai, i).Pos1, g_pewall(kai, i + 1).Pos2)
                            End If
                        End If
                    End If
                    If SingleCompare(pewallwidth, 0.6) < 0 AndAlso i > 0 Then
                        If g_pewall(kai, i).A = g_pewall(kai, i - 1).A Then
                            If PointPointLength(g_pewall(kai, i - 1).Pos2, g_pewall(kai, i).Pos1) = 0 Then
                                pewallwidth = PointPointLength(g_pewall(kai, i - 1).Pos1, g_pewall(kai, i).Pos2)
                            End If
                        End If

                    End If
                    If SingleCompare(pewallwidth, 0.6) < 0 Then
                        retstr += String.Format(msg, kai + 1, i + 1) + vbCrLf
                    End If
                End If
            Next
        Next


        Return retstr
    End Function

    ''' <summary>
    ''' Runs the area comparison for YUKA, YANE and BALC, then TwinTowerCheck. Each non-empty result
    ''' gets an extra vbCrLf as a separator.
    ''' </summary>
    Friend Function AreaCheck(Optional check As Boolean = True) As String
        Dim retstr As String = ""
        Dim membary() As TaoMember = {TaoMember.YUKA, TaoMember.YANE, TaoMember.BALC}
        Dim errstr As String
        For i = 0 To membary.Length - 1
            errstr = AreaCheck(membary(i), check)
            If errstr <> "" Then retstr += errstr + vbCrLf
        Next
        errstr = TwinTowerCheck()
        If errstr <> "" Then
            retstr += errstr + vbCrLf
        End If
        Return retstr
    End Function

    ''' <summary>
    ''' For each level and spec number, compares two area totals. The first comes from the rect and
    ''' polygon members (rmem, ppmem), reported as the seismic area. The second comes from the load
    ''' members (lmem, pmem). With check True, every spec number is listed with its difference. With
    ''' check False, only mismatches are listed.
    ''' </summary>
    Friend Function AreaCheck(member As TaoMember, Optional check As Boolean = True) As String
        Dim retstr As String = ""
        Dim lmem(-1, -1) As TaoLoadMember
        Dim pmem(-1, -1) As TaoPolyLoad
        Dim rmem(-1, -1) As TaoRectMember
        Dim ppmem(-1, -1) As TaoPolyLoad
        Dim loadnum As Integer
        Dim membername As String
        Const errmsg As String = "{0}F {1} 仕様番号No.{2} の地震用面積={3}と荷重用面積={4}が異なります"
        Const msg As String = "{0}F {1} 仕様番号No.{2} の地震用面積={3}　荷重用面積={4}　面積差={5}"
        Dim losa As String = ""
        ' Variant member codes are folded onto their base code so the Select below only needs the
        ' three base cases.
        Select Case member
            Case TaoMember.BALC, TaoMember.EBALC, TaoMember.EBALC3, TaoMember.BALC3
                member = TaoMember.BALC
            Case TaoMember.YANE, TaoMember.EYANE, TaoMember.EYANE3, TaoMember.YANE3
                member = TaoMember.YANE
            Case TaoMember.YUKA, TaoMember.EYUKA, TaoMember.EYUKA3, TaoMember.YUKA3
                member = TaoMember.YUKA
        End Select
        Dim memfkai As Integer
        Dim rmemfkai As Integer
        Select Case member
            Case TaoMember.BALC
                membername = g_MemberProp(member).Name
                loadnum = g_appdata.g_balcload.Count
                lmem = LoadMemberData(member)
                pmem = PolyMemberData(member + _PLUS3)
                rmem = RectMemberData(TaoMember.EBALC)
                ppmem = PolyMemberData(TaoMember.EBALC3)
                memfkai = g_MemberProp(member).FirstKai
                rmemfkai = g_MemberProp(TaoMember.EBALC).FirstKai
            Case TaoMember.YANE
                membername = g_MemberProp(member).Name
                loadnum = g_appdata.g_yaneload.Count
                lmem = LoadMemberData(member)
                pmem = PolyMemberData(TaoMember.YANE3)
                rmem = RectMemberData(TaoMember.EYANE)
                ppmem = PolyMemberData(TaoMember.EYANE3)
                memfkai = g_MemberProp(member).FirstKai
                ' For YANE the row offset for rmem and ppmem is taken from YANEMEN's FirstKai,
                ' while the other cases use the rect member's own FirstKai.
                rmemfkai = g_MemberProp(TaoMember.YANEMEN).FirstKai
            Case TaoMember.YUKA
                membername = g_MemberProp(member).Name
                loadnum = g_appdata.g_yukaload.Count
                lmem = LoadMemberData(member)
                pmem = PolyMemberData(member + _PLUS3)
                rmem = RectMemberData(TaoMember.EYUKA)
                ppmem = PolyMemberData(TaoMember.EYUKA3)
                memfkai = g_MemberProp(member).FirstKai
                rmemfkai = g_MemberProp(TaoMember.EYUKA).FirstKai
        End Select
        ' Starting at the larger FirstKai keeps both row offsets, kai - memfkai and kai -
        ' rmemfkai, from going negative on the first pass.
        Dim fkai As Integer = Math.Max(memfkai, rmemfkai)
        Dim diff As Single
        Dim rmemarea() As Single
        Dim lmemarea() As Single
        Dim lfkai As Integer
        For kai = fkai To g_totalkaisuu + 1
            ' The totals are reset for each level and sized to loadnum. An entry's A is used as a
            ' one-based spec number, so A must lie between 1 and loadnum.
            ReDim rmemarea(loadnum - 1)
            ReDim lmemarea(loadnum - 1)
            For i = 0 To rmem.GetLength(1) - 1
                If rmem(kai - rmemfkai, i).Pos1.X = 0 Then Exit For
                lfkai = rmem(kai - rmemfkai, i).A
                ' Entries whose spec number fails DamyData are left out of both totals.
                If DamyData(member, lfkai) > 0 Then
                    rmemarea(lfkai - 1) += rmem(kai - rmemfkai, i).Area
                End If
            Next

            For i = 0 To ppmem.GetLength(1) - 1
                If ppmem(kai - rmemfkai, i).Area = 0 Then Exit For
                lfkai = ppmem(kai - rmemfkai, i).A
                If DamyData(member, lfkai) > 0 Then
                    rmemarea(lfkai - 1) += ppmem(kai - rmemfkai, i).Area
                End If
            Next

            'lmem
            For i = 0 To lmem.GetLength(1) - 1
                If lmem(kai - memfkai, i).Pos1.X = 0 Then Exit For
                lfkai = lmem(kai - memfkai, i).A
                If DamyData(member, lfkai) > 0 Then
                    lmemarea(lfkai - 1) += lmem(kai - memfkai, i).Area
                End If
            Next
            For i = 0 To pmem.GetLength(1) - 1
                If pmem(kai - memfkai, i).Area = 0 Then Exit For
                lfkai = pmem(kai - memfkai, i).A
                If DamyData(member, lfkai) > 0 Then
                    lmemarea(lfkai - 1) += pmem(kai - memfkai, i).Area
                End If
            Next
            For z = 0 To loadnum - 1
                ' Both totals pass through To45Adust with argument 2 before the difference is
                ' taken. This means the comparison works on adjusted values, not raw sums.
                lmemarea(z) = To45Adust(lmemarea(z), 2)
                rmemarea(z) = To45Adust(rmemarea(z), 2)
                diff = rmemarea(z) - lmemarea(z)
                If check = True Then
                    losa += String.Format(msg, kai, membername, z + 1, rmemarea(z), lmemarea(z), diff.ToString("0.00")) + vbCrLf
                Else
                    diff = Math.Abs(diff)
                    ' The absolute difference is reported only when SingleCompare ranks it above
                    ' 0.01. For example, 10.50 against 10.48 gives 0.02 and is listed, while equal
                    ' totals stay silent.
                    If SingleCompare(diff, 0.01) = 1 Then
                        losa += String.Format(errmsg, kai, membername, z + 1, rmemarea(z), lmemarea(z)) + vbCrLf
                    End If
                End If
            Next
        Next
        If losa <> "" Then
            retstr += losa
        End If
        Return retstr
    End Function

    ''' <summary>
    ''' Sums segment lengths Pos1 to Pos2 for the row. Members whose DrawTool is not LINE return 0
    ''' without reading any data.
    ''' </summary>
    Friend Function MemberLength(member As TaoMember, kaiindex As Integer) As Single
        Dim drawtool As TaoMemberType = g_MemberProp(member).DrawTool
        Dim area As Single = 0
        Select Case drawtool
            Case TaoMemberType.LINE
            Case Else
                Return area
        End Select
        Dim mem(,) As TaoLoadMember = LoadMemberData(member)
        If mem Is Nothing Then Return area
        For i = 0 To mem.GetLength(1) - 1
            If mem(kaiindex, i).Pos1.X = 0 Then Exit For
            area += PointPointLength(mem(kaiindex, i).Pos1, mem(kaiindex, i).Pos2)
        Next
        Return area
    End Function

    ''' <summary>
    ''' Orders the member and its PareMember so smember is the smaller code. It then adds the rect
    ''' area of smember to the polygon area of the larger code. LINERECT and POLY leave rmem as an
    ''' empty array, so only the polygon part contributes, and any other draw tool returns 0.
    ''' </summary>
    Friend Function MemberArea(member As TaoMember, kaiindex As Integer) As Single
        Dim smember As TaoMember = member
        Dim parent As TaoMember = PareMember(smember)
        If smember > parent Then SwapTaoMember(smember, parent)

        Dim lmem(-1, -1) As TaoLoadMember
        Dim pmem(-1, -1) As TaoPolyLoad
        Dim rmem(-1, -1) As TaoRectMember
        Dim spmem(,) As TaoPolyLoad
        Dim retfu As Single = 0
        Select Case g_MemberProp(smember).DrawTool
            Case TaoMemberType.LINERECT
            Case TaoMemberType.RECT
                rmem = RectMemberData(smember)
            Case TaoMemberType.POLY
            Case Else
                Return retfu
        End Select
        retfu = MemberArea(rmem, kaiindex)
        spmem = PolyMemberData(parent)
        retfu += MemberArea(spmem, kaiindex)
        Return retfu
    End Function

    ''' <summary>
    ''' Area is the signed product (Pos2.X - Pos1.X) * (Pos2.Y - Pos1.Y). It is positive only when
    ''' Pos2 is above and to the right of Pos1. For example, (1,1) to (3,2) gives 2 * 1 = 2.
    ''' </summary>
    Friend Function MemberArea(mem As TaoRectMember(,), kaiindex As Integer) As Single
        Dim area, retfu As Single
        retfu = 0
        For i = 0 To mem.GetLength(1) - 1
            If mem(kaiindex, i).Pos1.X = 0 Then Exit For
            area = (mem(kaiindex, i).Pos2.X - mem(kaiindex, i).Pos1.X) _
                * (mem(kaiindex, i).Pos2.Y - mem(kaiindex, i).Pos1.Y)
            retfu += area
        Next
        Return retfu
    End Function

    ''' <summary>
    ''' Adds the stored Area of each polygon up to the first zero-area slot.
    ''' </summary>
    Friend Function MemberArea(mem As TaoPolyLoad(,), kaiindex As Integer) As Single
        Dim retfu As Single = 0
        For i = 0 To mem.GetLength(1) - 1
            If mem(kaiindex, i).Area = 0 Then Exit For
            retfu += mem(kaiindex, i).Area
        Next
        Return retfu
    End Function

    ''' <summary>
    ''' For each row, compares the summed g_yanemen area, adjusted with To45Adust, against
    ''' YaneKaiArea for the same row index. The row is reported as level kai + 2 when they differ.
    ''' </summary>
    Friend Function YaneAreaCheck() As String
        Dim area, villarea As Single
        Dim errorvbCrLf As String = ""
        Const msg = "{0}F 屋根面N面積{1}　屋根荷重面積{2}" & vbCrLf
        Dim errMsg As String
        For kai = 0 To g_yanemen.GetLength(0) - 1
            area = 0
            For i = 0 To g_yanemen.GetLength(1) - 1
                villarea = g_yanemen(kai, i).Area
                If villarea = 0 Then Exit For
                area += villarea
            Next
            area = To45Adust(area, 2)
            villarea = YaneKaiArea(kai)
            If SingleCompare(area, villarea) <> 0 Then
                errMsg = String.Format(msg, (kai + 2).ToString, area.ToString("0.00"), villarea.ToString("0.00"))
                errorvbCrLf += errMsg
            End If
        Next
        Return errorvbCrLf
    End Function

    ''' <summary>
    ''' Totals the areas of g_yane and g_3yane in the row, then adjusts the sum with To45Adust to 2
    ''' so it matches the form used by YaneAreaCheck.
    ''' </summary>
    Private Function YaneKaiArea(kaiindex As Integer) As Single
        Dim retsingle As Single = 0
        Dim i As Integer
        For i = 0 To g_yane.GetLength(1) - 1
            If g_yane(kaiindex, i).Pos1.X = 0 Then Exit For
            retsingle += g_yane(kaiindex, i).Area
        Next
        For i = 0 To g_3yane.GetLength(1) - 1
            If g_3yane(kaiindex, i).Area = 0 Then Exit For
            retsingle += g_3yane(kaiindex, i).Area
        Next
        retsingle = To45Adust(retsingle, 2)
        Return retsingle
    End Function

    ''' <summary>
    ''' Area-type members add their rect or load part to the polygon counterpart found at member +
    ''' _PLUS3. Line-type members go to LineMemberDeadLoad. Any other code returns 0.
    ''' </summary>
    Friend Function MemberDeadLoad(kaino As Integer, member As TaoMember) As Integer
        Dim memtype As TaoMemberType = g_MemberProp(member).DrawTool
        Dim weight As Integer = 0
        Dim polymember As TaoMember
        Select Case member
            Case TaoMember.EYUKA, TaoMember.EBALC, TaoMember.EYANE
                weight = RectMemberDeadLoad(kaino, member)
                polymember = member + _PLUS3
                weight += PolyMemberDeadLoad(kaino, polymember)
            Case TaoMember.YUKA, TaoMember.BALC, TaoMember.YANE
                weight = LoadMemberDeadLoad(kaino, member)
                polymember = member + _PLUS3
                weight += PolyMemberDeadLoad(kaino, polymember)
            Case TaoMember.KABE, TaoMember.TESURI, TaoMember.INWALL, TaoMember.TUMAKABE, TaoMember.WLOAD
                weight = LineMemberDeadLoad(kaino, member)
        End Select

        Return weight
    End Function


    ''' <summary>
    ''' Weight per entry is UnitWeight times Length times a height taken from the entry's fields.
    ''' KABE, INWALL and WLOAD use the average of B and C. For example, unit 20, length 3.64, B 2.7
    ''' and C 2.9 give 20 * 3.64 * 5.6 / 2 = 203.84, stored as 204 in the Integer memweight.
    ''' </summary>
    Friend Function LineMemberDeadLoad(kaino As Integer, member As TaoMember) As Integer
        Dim kaiindex As Integer = kaino - g_MemberProp(member).FirstKai
        Dim area As Single
        Dim area2 As Single
        Dim weight As Integer = 0
        Dim singleweight As Integer
        Dim memweight As Integer
        Dim mem(,) As TaoLoadMember
        ' A level below the member's FirstKai has no row, so it yields 0.
        If kaiindex < 0 Then Return 0
        mem = LoadMemberData(member)
        For i = 0 To mem.GetLength(1) - 1
            If mem(kaiindex, i).Pos1.X = 0 Then Exit For
            singleweight = UnitWeight(member, mem(kaiindex, i).A, 0)
            area = mem(kaiindex, i).Length
            Select Case member
                Case TaoMember.HARI, TaoMember.FG, TaoMember.PEWALL, TaoMember.PLOAD
                Case TaoMember.KABE, TaoMember.INWALL
                    area2 = mem(kaiindex, i).B + mem(kaiindex, i).C
                    memweight = singleweight * area * area2 / 2
                Case TaoMember.TESURI
                    area2 = mem(kaiindex, i).B
                    memweight = singleweight * area * area2
                Case TaoMember.TUMAKABE
                    area2 = mem(kaiindex, i).B + mem(kaiindex, i).C
                    ' TUMAKABE takes D+E off the B+C sum before halving it.
                    area2 -= mem(kaiindex, i).D + mem(kaiindex, i).E
                    memweight = singleweight * area * area2 / 2
                Case TaoMember.RCHARI
                    area2 = mem(kaiindex, i).A
                    memweight = singleweight * area * area2
                Case TaoMember.WLOAD
                    area2 = mem(kaiindex, i).B + mem(kaiindex, i).C
                    memweight = singleweight * area * area2 / 2
                Case Else
            End Select
            weight += memweight
        Next
        Return weight
    End Function

    ''' <summary>
    ''' Each entry contributes UnitWeight times its Area. When g_memload has entries and B is
    ''' positive, a second weight for MEMLOAD spec B is added over the same area. Each product is
    ''' rounded to Integer before being summed.
    ''' </summary>
    Private Function LoadMemberDeadLoad(kaino As Integer, member As TaoMember) As Integer
        Dim kaiindex As Integer = kaino - g_MemberProp(member).FirstKai
        Dim singleweight As Integer
        Dim weight As Integer = 0
        If kaiindex < 0 Then Return 0
        Dim mem(,) As TaoLoadMember = LoadMemberData(member)
        Dim dx, dy As Single
        Dim area2 As Integer
        Dim memnum As Integer = g_appdata.g_memload.Count
        For i = 0 To mem.GetLength(1) - 1
            If mem(kaiindex, i).Pos1.X = 0 Then Exit For
            singleweight = UnitWeight(member, mem(kaiindex, i).A, 0)
            dx = mem(kaiindex, i).Pos2.X - mem(kaiindex, i).Pos1.X
            dy = mem(kaiindex, i).Pos2.Y - mem(kaiindex, i).Pos1.Y
            area2 = singleweight * mem(kaiindex, i).Area
            weight += area2
            If memnum > 0 AndAlso mem(kaiindex, i).B > 0 Then
                singleweight = UnitWeight(TaoMember.MEMLOAD, mem(kaiindex, i).B, 0)
                area2 = singleweight * mem(kaiindex, i).Area
                weight += area2
            End If
        Next
        Return weight
    End Function
End Module
