' Checks how the beams stored in g_gerd are supported and flags problems with them, for each
' floor. Rows of g_gerd, g_cgrd and the load-member tables are packed from index 0, and the first
' entry whose Pos1.X is 0 ends the row. GerdColmSupport must run before EndCrossGerd: it clears
' and rebuilds each beam's F flag and fills the Gerdsup records, and GerdSupmsg turns those
' records into messages. GerdMaleFemale returns a support code from 1 to 16 whose wording comes
' from MaleFemaleHanrei. The remaining functions use GerdIndexSearch and LineOverLap to report
' load members with a missing, sloped or straddling beam above or below them.
Option Compare Text
Imports zenteNix
Imports zenteNix.taogrfx

Partial Module taodatacheck
    ''' <summary>
    ''' Returns the indexes of at most two other beams on row kaiindex that meet either end of beam
    ''' index. Each beam i is split at the columns that SearchColms finds on the floor below. The
    ''' pieces are then tested against index's Pos1 and Pos2. The result is an empty array if
    ''' nothing matches.
    ''' </summary>
    Public Function EndCrossGerd(kaiindex As Integer, index As Integer) As Integer()
        Dim end1 As PointF
        Dim end2 As PointF
        Dim pos1 As PointF
        Dim pos2 As PointF
        Dim cnt As Integer = 0
        ' Grows by one slot per match through ReDim Preserve; cnt counts matches, not distinct
        ' beams, so a single beam i can fill both slots.
        Dim retindex() As Integer = {}
        Dim coarray As New ArrayList
        Dim colmsindex As ArrayList
        Dim colmindex As Integer
        Dim cnt1 As Integer
        For i = 0 To g_gerd.GetLength(1) - 1
            end1 = g_gerd(kaiindex, i).Pos1
            ' An X of 0 marks the end of the packed row, so no later entry is looked at.
            If end1.X = 0 Then
                Exit For
            End If
            If i <> index Then
                end2 = g_gerd(kaiindex, i).Pos2
                ' Fills coarray with the column points lying on beam i, ordered so that item 0 is
                ' nearest the start and the last item is nearest the end (the code relies on this
                ' order); cnt1 keeps their count.
                colmsindex = SearchColms(kaiindex - 1, end1, end2, coarray)
                cnt1 = coarray.Count
                ' F is set by GerdColmSupport: it gets 1 added when the left end rests on a beam
                ' and 2 when the right end does, so 3 means both ends. Only those overhanging ends
                ' get their end pieces tested here.
                If g_gerd(kaiindex, i).F > 0 Then
                    'コラム接続条件
                    '始点の始点側に柱がある(両端)
                    '始点の終点側に柱がある(両端)
                    If g_gerd(kaiindex, i).F = 1 OrElse g_gerd(kaiindex, i).F = 3 Then
                        pos1 = end1
                        pos2 = coarray(0)
                        ' FirstMidCross also accepts the piece's start point, so an end of beam
                        ' index that lands exactly on end1 counts as a hit.
                        If taodatacheck.FirstMidCross(pos1, pos2, g_gerd(kaiindex, index).Pos1) Then
                            ReDim Preserve retindex(cnt)
                            retindex(cnt) = i
                            cnt += 1
                        ElseIf taodatacheck.FirstMidCross(pos1, pos2, g_gerd(kaiindex, index).Pos2) Then
                            ReDim Preserve retindex(cnt)
                            retindex(cnt) = i
                            cnt += 1
                        Else
                            ' If nothing meets the piece from end1 to the first column, the piece
                            ' from the first column to end2 is tried, and there the end point is
                            ' allowed.
                            pos1 = coarray(0)
                            pos2 = end2
                            If taodatacheck.EndMidCross(pos1, pos2, g_gerd(kaiindex, index).Pos1) Then
                                ReDim Preserve retindex(cnt)
                                retindex(cnt) = i
                                cnt += 1
                            ElseIf taodatacheck.EndMidCross(pos1, pos2, g_gerd(kaiindex, index).Pos2) Then
                                'コラム接続条件
                                ReDim Preserve retindex(cnt)
                                retindex(cnt) = i
                                cnt += 1
                            End If
                        End If
                        ' Two hits are the most that are kept, so the search stops as soon as both
                        ' are found.
                        If cnt = 2 Then
                            Exit For
                        End If
                    End If
                    If g_gerd(kaiindex, i).F = 2 OrElse g_gerd(kaiindex, i).F = 3 Then
                        ' The right overhang runs from the last column to end2, for example
                        ' columns at 3 and 7 on a beam from 0 to 10 give the piece 7 to 10.
                        pos1 = coarray(cnt1 - 1)
                        pos2 = end2
                        If taodatacheck.EndMidCross(pos1, pos2, g_gerd(kaiindex, index).Pos1) Then
                            ReDim Preserve retindex(cnt)
                            retindex(cnt) = i
                            cnt += 1
                        ElseIf taodatacheck.EndMidCross(pos1, pos2, g_gerd(kaiindex, index).Pos2) Then
                            'コラム接続条件
                            ReDim Preserve retindex(cnt)
                            retindex(cnt) = i
                            cnt += 1
                        End If
                        If cnt = 2 Then
                            Exit For
                        End If
                    End If
                End If
                ' Each span between two neighbouring columns must be hit strictly inside it; with
                ' fewer than two columns the loop does not run.
                For j = 0 To cnt1 - 2
                    pos1 = coarray(j)
                    pos2 = coarray(j + 1)
                    If taodatacheck.MidCross(pos1, pos2, g_gerd(kaiindex, index).Pos1) Then
                        ReDim Preserve retindex(cnt)
                        retindex(cnt) = i
                        cnt += 1
                    ElseIf taodatacheck.MidCross(pos1, pos2, g_gerd(kaiindex, index).Pos2) Then
                        ReDim Preserve retindex(cnt)
                        retindex(cnt) = i
                        cnt += 1
                    End If
                    If cnt = 2 Then
                        Exit For
                    End If
                Next
                ' Leaves the outer loop too, because Exit For inside the inner loop ends only that
                ' loop.
                If cnt = 2 Then
                    Exit For
                End If
            End If
        Next
        Return retindex
    End Function
    ''' <summary>
    ''' Classifies the support of the span pos1-pos2 of beam gindex and returns a code from 1 to 16
    ''' that matches the legend in MaleFemaleHanrei. Column points come back in ar and column
    ''' indexes in ar2. A column's A value of 0 picks the 管柱 code, and any other value picks the 通し柱
    ''' code. If no rule matches, the function ends without a Return and gives Integer's default, 0.
    ''' </summary>
    Public Function GerdMaleFemale(kaiindex As Integer, gindex As Integer, pos1 As PointF, pos2 As PointF) As Integer
        Dim ar As New ArrayList
        Dim ar2 As ArrayList
        ar2 = SearchColms(kaiindex, pos1, pos2, ar)
        Dim n = ar.Count
        ' No column on the span: code 1, both ends carried by crossing beams.
        If ar2.Count = 0 Then
            Return 1
        End If
        Dim pos11 As PointF
        Dim pos22 As PointF
        Dim getyokobari As PointF
        Dim bpos1 As Boolean
        Dim bpos2 As Boolean
        pos11 = g_gerd(kaiindex, gindex).Pos1
        pos22 = g_gerd(kaiindex, gindex).Pos2
        ' ArrayList.Contains compares the boxed PointF values exactly, so an end point matches a
        ' column only when both X and Y are equal.
        bpos1 = ar.Contains(pos11)
        bpos2 = ar.Contains(pos22)
        Dim kata As Integer = g_gerd(kaiindex, gindex).F
        ' With exactly two columns, codes 2 to 10 depend on which beam ends sit on a column and on
        ' each column's A. For example, if both ends sit on columns and the A values are 0 and 5,
        ' the result is 4.
        If ar2.Count = 2 Then
            If (bpos1 = False AndAlso bpos2 = False) Then
                Return 2
            End If
            If bpos1 = True AndAlso bpos2 = True Then
                If g_colm(kaiindex, ar2(0)).A = 0 Then
                    If g_colm(kaiindex, ar2(1)).A = 0 Then 'gerd=.pos1 gerd2=pos2
                        Return 3
                    Else
                        Return 4
                    End If
                Else
                    If g_colm(kaiindex, ar2(1)).A = 0 Then
                        Return 5
                    Else
                        Return 6
                    End If
                End If
            End If
            ' Only the end-point column is present here, and it is ar2(1); in the Else branch only
            ' the start column is present, and it is ar2(0).
            If bpos1 = False AndAlso bpos2 = True Then
                If g_colm(kaiindex, ar2(1)).A = 0 Then
                    Return 7
                Else
                    Return 8
                End If
            Else
                If g_colm(kaiindex, ar2(0)).A = 0 Then
                    Return 9
                Else
                    Return 10 'master
                End If
            End If
        End If
        '両端通し
        getyokobari = ar(0)
        ' One column, or three or more: ar(0) is the first column point. F decides whether the
        ' span can be a cantilever, with code 11 for F = 1 and code 12 for F = 2 or 3. The span
        ' must start (or end) exactly at the beam end and stop (or begin) at that column.
        Select Case kata
            Case 1
                If taovalue.PointPointLength(pos11, pos1) = 0 AndAlso taovalue.PointPointLength(pos2, getyokobari) = 0 Then
                    Return 11
                End If
            Case 2, 3
                If taovalue.PointPointLength(pos1, getyokobari) = 0 AndAlso taovalue.PointPointLength(pos22, pos2) = 0 Then
                    Return 12
                End If
        End Select
        ' PointPointLength of 0 means the two points coincide. Codes 13 to 16 say which end of the
        ' span sits on the first column, and the A of ar2(0) picks 管柱 or 通し柱.
        If taovalue.PointPointLength(pos1, getyokobari) = 0 Then
            If g_colm(kaiindex, ar2(0)).A = 0 Then
                Return 13
            Else
                Return 14
            End If
        Else
            If taovalue.PointPointLength(pos2, getyokobari) = 0 Then
                If g_colm(kaiindex, ar2(0)).A = 0 Then
                    Return 15
                Else
                    Return 16
                End If
            Else
            End If
        End If

    End Function
    ''' <summary>
    ''' Builds the legend text for the support codes. Entry k is stored at array(k), so slot 0 stays
    ''' unused. Each entry is padded to 30 characters by LeftAdjust and the entries are laid out in
    ''' columns.
    ''' </summary>
    Public Function MaleFemaleHanrei(Optional frm As Boolean = False) As String
        Dim aki As String = "　　　　　"
        Dim i As Integer
        Dim account As Integer
        Dim len As Integer = 30
        Dim msg As String = "支持条件　"
        Dim array(16) As String
        array(1) = zenteNix.taostring.LeftAdjust("1：両端梁中間交差", len)
        array(2) = zenteNix.taostring.LeftAdjust("2：両端連続端", len)
        array(3) = zenteNix.taostring.LeftAdjust("3：両端柱支持", len)
        array(4) = zenteNix.taostring.LeftAdjust("4：始点管柱・終点柱通し柱", len)
        array(5) = zenteNix.taostring.LeftAdjust("5：始点通し柱・終点管柱", len)
        array(6) = zenteNix.taostring.LeftAdjust("6：両端通し柱", len)
        array(7) = zenteNix.taostring.LeftAdjust("7：左端連続端・終点管柱", len)
        array(8) = zenteNix.taostring.LeftAdjust("8：左端連続端・終点通し柱", len)

        array(9) = zenteNix.taostring.LeftAdjust("9：左端管柱・終点連続端", len)
        array(10) = zenteNix.taostring.LeftAdjust("10：左端通し柱・終点連続端", len)
        array(11) = zenteNix.taostring.LeftAdjust("11：左端片持・右端連続端", len)
        array(12) = zenteNix.taostring.LeftAdjust("12：右端片持・左端連続端", len)

        array(13) = zenteNix.taostring.LeftAdjust("13：左端管柱・右端梁支持", len)
        array(14) = zenteNix.taostring.LeftAdjust("14：左端通し柱・右端梁支持", len)
        array(15) = zenteNix.taostring.LeftAdjust("15：左端梁支持・右端管柱", len)
        array(16) = zenteNix.taostring.LeftAdjust("16：左端梁支持・右端通し柱", len)

        account = 0
        Dim nextline As Integer
        ' Three entries per line by default, four when frm is True. With 3 per line, breaks follow
        ' entries 3, 6, 9, 12 and 15, giving six lines with entry 16 alone on the last. With 4 per
        ' line, a break and an indent also follow entry 16.
        If frm = False Then
            nextline = 3
        Else
            nextline = 4
        End If
        For i = 1 To 16
            msg += array(i)
            account += 1
            If account Mod nextline = 0 Then
                msg += vbCrLf + aki
            End If
        Next
        Return msg
    End Function
    '位置関係 始点終点と通し柱
    Private Function MidCross(pos1 As PointF, pos2 As PointF, p As PointF) As Boolean
        ' The LineAndPoint code is compared as a number. As used in this module, 2 is the
        ' segment's start point, 6 is its end point, and 3 to 5 lie between them; MidCross accepts
        ' only the codes in between.
        Dim ptnum As TaoLINEPOINT
        ptnum = LineAndPoint(pos1, pos2, p)
        If ptnum > 2 AndAlso ptnum < 6 Then
            Return True
        Else
            Return False
        End If
    End Function
    ''' <summary>
    ''' Same test as MidCross, except that it also accepts code 2, the start point of the segment.
    ''' </summary>
    Private Function FirstMidCross(pos1 As PointF, pos2 As PointF, p As PointF) As Boolean
        Dim ptnum As TaoLINEPOINT
        ptnum = LineAndPoint(pos1, pos2, p)
        '始点側に接続
        If ptnum >= 2 AndAlso ptnum < 6 Then
            Return True
        Else
            Return False
        End If
    End Function
    ''' <summary>
    ''' Same test as MidCross, except that it also accepts code 6, the end point of the segment.
    ''' </summary>
    Private Function EndMidCross(pos1 As PointF, pos2 As PointF, p As PointF) As Boolean
        Dim ptnum As TaoLINEPOINT
        ptnum = LineAndPoint(pos1, pos2, p)
        If ptnum > 2 AndAlso ptnum <= 6 Then
            Return True
        Else
            Return False
        End If
    End Function
    ''' <summary>
    ''' For every beam on row kaiindex, records which ends rest on a column from the floor below
    ''' (HASIRA) and which rest only on beam material (HARI), and rebuilds F from that. supn gets 1
    ''' added for the left end and 2 for the right end, so 3 means both ends are supported.
    ''' </summary>
    Private Function GerdColmSupport(kaiindex As Integer, ByRef gsup() As Gerdsup) As Integer
        Dim err As Integer = 0
        Dim cnt As Integer = g_gerd.GetLength(1) - 1
        Dim end1 As PointF
        Dim end2 As PointF
        Dim pos1 As PointF
        Dim position As TaoLINEPOINT
        Dim colmsindex As ArrayList
        Dim coarray As New ArrayList

        Dim colmindex As Integer
        Dim cnt1 As Integer
        For i = 0 To cnt
            end1 = g_gerd(kaiindex, i).Pos1
            If end1.X = 0 Then
                Exit For
            End If
            ' F is cleared before it is rebuilt, so earlier flags do not leak into EndCrossGerd.
            g_gerd(kaiindex, i).F = 0
            end2 = g_gerd(kaiindex, i).Pos2
            ' SearchColms fills coarray with the column points found along the beam. Their
            ' positions relative to end1-end2 decide which end counts as supported.
            colmsindex = SearchColms(kaiindex - 1, end1, end2, coarray)
            cnt1 = coarray.Count
            If cnt1 > 0 Then
                ' A single column at code 2 or 6 is a column at that end; at code 3 or 5 it marks
                ' that end as HARI; at code 4 neither end is recorded.
                If cnt1 = 1 Then
                    pos1 = coarray(0)
                    position = LineAndPoint(end1, end2, pos1)
                    If 2 < position AndAlso position < 4 Then
                        ' supn and the member fields are added onto whatever gsup(i) already
                        ' holds, so the caller has to supply cleared records.
                        gsup(i).supn += 1
                        gsup(i).leftmem = TaoMember.HARI
                    ElseIf 4 < position AndAlso position < 6 Then
                        gsup(i).supn += 2
                        gsup(i).rightmem = TaoMember.HARI
                    ElseIf 2 = position Then
                        gsup(i).supn += 1
                        gsup(i).leftmem = TaoMember.HASIRA
                    ElseIf 6 = position Then
                        gsup(i).supn += 2
                        gsup(i).rightmem = TaoMember.HASIRA
                    End If
                ElseIf cnt1 > 1 Then
                    '左端
                    pos1 = coarray(0)
                    ' With several columns, only the first one can support the left end and only
                    ' the last one can support the right end. For example, first at code 2 and
                    ' last at code 6 gives supn 3 and F 0, while first at 3 and last at 5 gives
                    ' supn 3 and F 3.
                    position = LineAndPoint(end1, end2, pos1)
                    If 2 < position AndAlso position < 4 Then
                        gsup(i).supn += 1
                        gsup(i).leftmem = TaoMember.HARI
                    ElseIf 2 = position Then
                        gsup(i).supn += 1
                        gsup(i).leftmem = TaoMember.HASIRA
                    End If
                    '右端
                    pos1 = coarray(cnt1 - 1)
                    position = LineAndPoint(end1, end2, pos1)
                    ' Unlike the single-column case, code 4 on the last column counts as right-end
                    ' HARI.
                    If 4 <= position AndAlso position < 6 Then
                        gsup(i).supn += 2
                        gsup(i).rightmem = TaoMember.HARI
                    ElseIf 6 = position Then
                        gsup(i).supn += 2
                        gsup(i).rightmem = TaoMember.HASIRA
                    End If
                End If
                ' F is 1 for a left HARI end, 2 for a right one, and 3 for both.
                If gsup(i).leftmem = TaoMember.HARI Then
                    g_gerd(kaiindex, i).F += 1
                End If
                If gsup(i).rightmem = TaoMember.HARI Then
                    g_gerd(kaiindex, i).F += 2
                End If
            End If
        Next

        Return err
    End Function
    ''' <summary>
    ''' Builds the missing-support and cross messages for entries 0 to n. n is first limited to the
    ''' last index of gsup. Beam numbers are printed from 1.
    ''' </summary>
    Private Function GerdSupmsg(kaino As Integer, n As Integer, gsup() As Gerdsup) As String
        Dim gsupmsg As String = ""
        Const mmsg As String = "{0}F  梁:No.{1} の{2}端支持材がない"
        Const mmsg2 As String = "{0}F  梁:No.{1} とNo.{2}が十字クロスしている"
        If n > gsup.Length - 1 Then
            n = gsup.Length - 1
        End If
        For i = 0 To n
            ' supn 1 means only the left end is supported, so the right end is reported; 2 means
            ' the right end is supported, so the left is reported; 0 means both ends are reported;
            ' 3 produces no message.
            Select Case gsup(i).supn
                Case 1
                    gsupmsg += String.Format(mmsg, kaino, i + 1, "右") + vbCrLf
                Case 2
                    gsupmsg += String.Format(mmsg, kaino, i + 1, "左") + vbCrLf
                Case 0
                    gsupmsg += String.Format(mmsg, kaino, i + 1, "両") + vbCrLf
            End Select
            ' The value in centercreoss1 is printed as the other beam's number, next to this
            ' beam's number i + 1.
            If gsup(i).centercreoss1 > 0 Then
                '梁　ー　柱十字(梁優先）：No.　の梁No.と十字
                gsupmsg += String.Format(mmsg2, kaino, gsup(i).centercreoss1, i + 1) + vbCrLf
            End If
        Next
        Return gsupmsg
    End Function
    ''' <summary>
    ''' For each load member of this kind, looks for a beam on the floor above it. It reports a
    ''' member with no beam above, and for wall members it also reports an upper beam whose D and E
    ''' differ (a sloped beam).
    ''' </summary>
    Private Function UpperGerdCheck(member As TaoMember) As String
        Dim msg As String = ""
        Const timename As String = "{0}の{1}F No.{2} 上梁がない"
        Const timename2 As String = "{0}の{1}F No.{2} 上梁{3}が勾配付"
        Dim loaddata As TaoLoadMember(,) = LoadMemberData(member)
        Dim levelcount As Integer
        Dim member_name As String = g_MemberProp(member).Name
        Dim maxi, maxk As Integer
        maxi = loaddata.GetLength(0) - 1
        maxk = g_totalkaisuu
        ' Only the wall kinds get the parallel offset and the slope check.
        Dim position As Boolean = (member = TaoMember.EWALL OrElse member = TaoMember.PEWALL OrElse member = TaoMember.KABE)
        Dim gindex As ArrayList
        Dim D1, E1 As Single
        Dim No, No2 As Integer
        Dim hk As Integer
        Dim ewalle As Single
        Dim pos1, pos2 As PointF
        For i = 1 To maxk
            ' Load data row 0 belongs to the member's first floor; floors before it or past the
            ' last row are skipped.
            levelcount = i - g_MemberProp(member).FirstKai
            If levelcount < 0 Then
                Continue For
            ElseIf levelcount > maxi Then
                Continue For
            End If
            For j = 0 To loaddata.GetLength(1) - 1
                pos1 = loaddata(levelcount, j).Pos1
                If pos1.X = 0 Then
                    Exit For
                End If
                pos2 = loaddata(levelcount, j).Pos2
                ' The offset is E for EWALL and PEWALL. For KABE it is D when Houkou gives 1 and E
                ' when it gives 2, and otherwise 0. A nonzero offset shifts the search line
                ' sideways through ParaLine before the beam search.
                If position Then
                    hk = Houkou(pos1, pos2)
                    ewalle = 0
                    Select Case member
                        Case TaoMember.EWALL, TaoMember.PEWALL
                            ewalle = loaddata(levelcount, j).E
                        Case TaoMember.KABE
                            If hk = 1 Then
                                ewalle = loaddata(levelcount, j).D
                            ElseIf hk = 2 Then
                                ewalle = loaddata(levelcount, j).E
                            End If
                    End Select
                    If ewalle <> 0 Then
                        zenteNix.taogrfx.ParaLine(pos1, pos2, ewalle, pos1, pos2)
                    End If

                End If
                ' i + 1 asks for beams of the floor above member floor i.
                gindex = GerdIndexSearch(i + 1, pos1, pos2)
                If gindex.Count = 0 Then
                    msg += String.Format(timename, member_name, i.ToString, (j + 1).ToString) + vbCrLf
                Else
                    If position Then
                        No2 = gindex(0)
                        ' Converts floor i to the first index of g_gerd for the floor above; only
                        ' the first beam found, gindex(0), is checked for slope.
                        No = i - g_MemberProp(7).FirstKai + 1
                        D1 = g_gerd(No, No2).D
                        E1 = g_gerd(No, No2).E
                        If D1 <> E1 Then
                            msg += String.Format(timename2, member_name, i.ToString, (j + 1).ToString, (No2 + 1).ToString) + vbCrLf
                        End If

                    End If
                End If
            Next
        Next
        Return msg
    End Function
    ''' <summary>
    ''' Runs the per-wall check below for every wall stored in row i - 1 of the load data, floor by
    ''' floor, and joins the messages together.
    ''' </summary>
    Private Function EwallGerdLevelCheck(member As TaoMember) As String
        Dim loaddata As TaoLoadMember(,) = LoadMemberData(member)
        Dim msg As String = ""
        Dim msg1 As String
        Dim i, k As Integer
        For i = 1 To g_totalkaisuu
            For k = 0 To loaddata.GetLength(1) - 1
                If loaddata(i - 1, k).Pos1.X = 0 Then
                    Exit For
                End If
                ' Only non-empty results are appended.
                msg1 = EwallGerdLevelCheck(i, k, member)
                If msg1 <> "" Then
                    msg += msg1
                End If
            Next
        Next
        Return msg
    End Function
    ''' <summary>
    ''' Checks one EWALL or PEWALL wall, kaino being its floor and index its position in the row: it
    ''' needs a beam above it and a beam below it, and reports any of them that is sloped. Any
    ''' member other than EWALL reads its wall from g_pewall.
    ''' </summary>
    Private Function EwallGerdLevelCheck(kaino As Integer, index As Integer, member As TaoMember) As String
        '各層手すり壁上下梁
        Dim member_name As String = g_MemberProp(member).Name
        Dim ewallpos1, ewallpos2 As PointF
        Dim KAINO_ As Integer = kaino - 1
        If member = TaoMember.EWALL Then
            ewallpos1 = g_ewall(KAINO_, index).Pos1
            ewallpos2 = g_ewall(KAINO_, index).Pos2
        Else
            ewallpos1 = g_pewall(KAINO_, index).Pos1
            ewallpos2 = g_pewall(KAINO_, index).Pos2
        End If
        Const timename As String = "{0}の{1}F No.{2} {3}が見つかりません"
        Dim msg As String = ""
        ' The upper beam is searched on floor kaino + 1 and the lower beam on floor kaino. A
        ' missing upper beam returns at once, so a wall missing both beams reports only the upper
        ' one.
        Dim gindex1 As ArrayList = GerdIndexSearch(kaino + 1, ewallpos1, ewallpos2)
        Dim kai1 As String
        Dim no1 As String
        kai1 = kaino.ToString
        no1 = (index + 1).ToString

        If gindex1.Count = 0 Then
            msg = String.Format(timename, member_name, kai1, no1, "上梁") + vbCrLf
            Return msg
        End If

        Dim gindex2 As ArrayList = GerdIndexSearch(kaino, ewallpos1, ewallpos2)
        If gindex2.Count = 0 Then
            msg = String.Format(timename, member_name, kaino, no1, "下梁") + vbCrLf
            Return msg
        End If
        Const timename2 As String = "{0}の{1}F No.{2} 上梁{3}が勾配付"
        Const timename3 As String = "{0}の{1}F No.{2} 下梁{3}が勾配付"
        Dim No2 As Integer

        No2 = gindex2(0)
        ' g_gerd's first index is the floor number minus 1, so the lower beam is read from row
        ' kaino - 1 and the upper beam from row kaino.
        Dim D1 As Single = g_gerd(kaino - 1, No2).D
        Dim E1 As Single = g_gerd(kaino - 1, No2).E
        If D1 <> E1 Then
            msg += String.Format(timename3, member_name, kaino, no1, (No2 + 1).ToString) + vbCrLf
        End If
        Dim upperNo As Integer
        upperNo = gindex1(0)
        D1 = g_gerd(kaino, upperNo).D
        E1 = g_gerd(kaino, upperNo).E
        ' When the first upper beam is sloped and there is a second one, only the second is
        ' checked and reported; with a single upper beam, the first is reported.
        If D1 <> E1 Then
            If gindex1.Count = 1 Then
                msg += String.Format(timename2, member_name, kaino, no1, (upperNo + 1).ToString) + vbCrLf
            Else
                upperNo = gindex1(1)
                D1 = g_gerd(kaino, upperNo).D
                E1 = g_gerd(kaino, upperNo).E
                If D1 <> E1 Then
                    msg += String.Format(timename2, member_name, kaino, no1, (upperNo + 1).ToString) + vbCrLf
                End If
            End If
        End If
        Return msg
    End Function

    '上梁が複数になるとき
    Friend Function GerdMatagiCheck(member As TaoMember) As String
        ' Reports load members that have exactly two beams above them (floor i + 1) or exactly two
        ' beams below them (floor i), meaning the member straddles two beams. Counts of one, or of
        ' three or more, give no message.
        Dim msg As String = ""
        Const timename As String = "{0}の{1}F No.{2} 上梁がまたぎとなっている"
        Const timename2 As String = "{0}の{1}F No.{2} 下梁がまたぎとなっている"
        Dim loaddata As TaoLoadMember(,) = LoadMemberData(member)
        Dim levelcount As Integer
        Dim member_name As String = g_MemberProp(member).Name
        Dim maxi, maxk As Integer
        maxi = loaddata.GetLength(0) - 1
        maxk = g_totalkaisuu
        Dim gindex As ArrayList
        Dim gindex2 As ArrayList
        For i = 1 To maxk
            levelcount = i - g_MemberProp(member).FirstKai
            If levelcount < 0 Then
                Continue For
            ElseIf levelcount > maxi Then
                Continue For
            End If
            For j = 0 To loaddata.GetLength(1) - 1
                If loaddata(levelcount, j).Pos1.X = 0 Then
                    Exit For
                End If
                gindex = GerdIndexSearch(i + 1, loaddata(levelcount, j).Pos1, loaddata(levelcount, j).Pos2)
                If gindex.Count = 2 Then
                    msg += String.Format(timename, member_name, i.ToString, (j + 1).ToString) + vbCrLf
                End If
                gindex2 = GerdIndexSearch(i, loaddata(levelcount, j).Pos1, loaddata(levelcount, j).Pos2)
                If gindex2.Count = 2 Then
                    msg += String.Format(timename2, member_name, i.ToString, (j + 1).ToString) + vbCrLf
                End If
            Next
        Next
        Return msg
    End Function

    Private Function LowerGerdCheck(member As TaoMember) As String
        Dim loaddata As TaoLoadMember(,) = LoadMemberData(member)
        Dim msg As String = ""
        ' A kind with no load data gives an empty message.
        If loaddata Is Nothing Then
            Return msg
        End If
        Const timename As String = "{0}の{1}F No.{2} 下梁がない"
        Const timename2 As String = "{0}の{1}F No.{2} 下梁{3}が勾配付"
        Dim levelcount As Integer
        Dim member_name As String = g_MemberProp(member).Name
        Dim maxi, maxk, i, k As Integer
        Dim gindex As ArrayList
        Dim position As Boolean = (member = TaoMember.EWALL OrElse member = TaoMember.PEWALL)
        Dim D1, E1 As Single
        Dim GIndex1 As Integer
        Dim No As Integer
        maxi = loaddata.GetLength(0) - 1
        maxk = g_totalkaisuu
        For k = 1 To maxk
            levelcount = k - g_MemberProp(member).FirstKai
            If levelcount < 0 Then
                Continue For
            ElseIf levelcount > maxi Then
                Continue For
            End If
            For i = 0 To loaddata.GetLength(1) - 1
                If loaddata(levelcount, i).Pos1.X = 0 Then
                    Exit For
                End If
                ' Beams below member floor k are searched on floor k itself. Unlike
                ' UpperGerdCheck, only EWALL and PEWALL get the slope check, and KABE does not.
                gindex = GerdIndexSearch(k, loaddata(levelcount, i).Pos1, loaddata(levelcount, i).Pos2)
                If gindex.Count = 0 Then
                    msg += String.Format(timename, member_name, k.ToString, (i + 1).ToString) + vbCrLf
                ElseIf position Then
                    GIndex1 = gindex(0)
                    ' No + 1 is left out here because the lower beam row is one floor below the
                    ' one used in UpperGerdCheck.
                    No = k - g_MemberProp(7).FirstKai
                    D1 = g_gerd(No, GIndex1).D
                    E1 = g_gerd(No, GIndex1).E
                    If D1 <> E1 Then
                        msg += String.Format(timename2, member_name, k.ToString, (i + 1).ToString, (GIndex1 + 1).ToString) + vbCrLf
                    End If
                End If
            Next
        Next
        Return msg
    End Function
    ''' <summary>
    ''' Returns 1 when both ends of pos1-pos2 are found covered by beams on the beam row of floor
    ''' kaino, or by girders on the row below it, and 0 otherwise. Floor 0 returns 0 at once.
    ''' </summary>
    Friend Function GirdSearch(kaino As Integer, pos1 As PointF, pos2 As PointF) As Integer
        Dim pGrd1, pCrl1 As TaoLINEPOINT
        Dim pGrd2, pCrl2 As TaoLINEPOINT
        Dim rcnt As Integer

        If kaino = 0 Then
            Return 0
        End If
        Dim array As New ArrayList

        Dim i, max1, j, cnt As Integer
        Dim index As Integer

        ' The row index is derived from FirstKai of member kind 7. The girder search further down
        ' uses the row one lower.
        max1 = kaino - g_MemberProp(7).FirstKai
        '梁　Search
        For i = 0 To g_gerd.GetLength(1) - 1
            If g_gerd(max1, i).Pos1.X = 0 Then
                Exit For
            End If
            'lineとLINE
            rcnt = LineOverLap(g_gerd(max1, i).Pos1, g_gerd(max1, i).Pos2, pos1, pos2)
            ' LineOverLap packs two position codes into one number: the ones digit and the tens
            ' digit. For example, 63 gives 3 and 6, and both lie in 2 to 6, so both flags are set
            ' and 1 is returned.
            If LineOverLapTrue(rcnt) Then
                pGrd1 = rcnt Mod 10
                pGrd2 = rcnt \ 10
                If pGrd1 >= 2 AndAlso pGrd1 <= 6 Then
                    ' The flags 1 and 2 build up across all beams and girders, so two different
                    ' members can each cover one end.
                    If array.Contains(1) = False Then
                        array.Add(1)
                    End If
                    If pGrd2 >= 2 AndAlso pGrd2 <= 6 Then
                        If array.Contains(2) = False Then
                            array.Add(2)
                        End If
                    End If
                End If
                If pGrd2 >= 2 AndAlso pGrd2 <= 6 Then
                    If array.Contains(2) = False Then
                        array.Add(2)
                    End If
                End If
                If array.Count = 2 Then
                    Return 1
                End If
                ' Once flag 1 is set, a ones digit of at least 1 and a tens digit of at most 6
                ' also set flag 2.
                If array.Contains(1) = True Then
                    If pGrd1 >= 1 AndAlso pGrd2 <= 6 Then
                        If array.Contains(2) = False Then
                            array.Add(2)
                        End If

                    End If
                End If

                If array.Count = 2 Then
                    Return 1
                End If
            End If
        Next
        Dim index2 As Integer
        max1 = max1 - 1
        '桁Search
        For i = 0 To g_cgrd.GetLength(1) - 1
            If g_cgrd(max1, i).Pos1.X = 0 Then
                Exit For
            End If

            rcnt = LineOverLap(g_cgrd(max1, i).Pos1, g_cgrd(max1, i).Pos2, pos1, pos2)
            If LineOverLapTrue(rcnt) = False Then
                rcnt = 0
            End If
            ' A negative overlap code is turned positive before its digits are split; a code that
            ' does not count as an overlap is set to 0 and skipped.
            If rcnt < 0 Then
                rcnt = rcnt * -1
            End If
            '同一線上にあり(不等号を=付にして)
            If rcnt > 0 Then
                pCrl1 = rcnt Mod 10
                pCrl2 = rcnt \ 10
                If pCrl1 >= 2 AndAlso pCrl1 <= 6 Then
                    If array.Contains(1) = False Then
                        array.Add(1)
                    End If
                End If
                If pCrl2 >= 2 AndAlso pCrl2 <= 6 Then
                    If array.Contains(2) = False Then
                        array.Add(2)
                    End If
                End If
                If array.Count = 2 Then
                    Return 1
                End If

            End If
        Next

        ' Reached when the two flags are never both set.
        Return 0
    End Function
    ''' <summary>
    ''' Counts beams on row kaino - 1 that have one end strictly inside pos1-pos2, sorting them by
    ''' the LineAndPoint code of the other end. Codes of 20 and up go to count1, and codes from 10
    ''' to 19 go to count2. The result is 2 as soon as both kinds are found, 1 if only one kind is
    ''' found, and 0 if neither is.
    ''' </summary>
    Friend Function GerdCrossEndBeamCount(kaino As Integer, pos1 As PointF, pos2 As PointF) As Integer
        'Pos1,Pos2の線上にある梁を求め状態をSearchする
        Dim kai As Integer
        Dim end1, end2 As TaoLINEPOINT
        Dim count1, count2 As Integer
        Dim i As Integer
        kai = kaino - 1
        count1 = 0
        count2 = 0
        For i = 0 To g_gerd.GetLength(1) - 1
            If g_gerd(kai, i).Pos1.X = 0 Then
                Exit For
            End If
            end1 = LineAndPoint(pos1, pos2, g_gerd(kai, i).Pos1)
            end2 = LineAndPoint(pos1, pos2, g_gerd(kai, i).Pos2)
            ' Both ends are tested, so a beam whose two ends are both inside the line adds
            ' nothing: codes 3 to 5 never reach 10.
            If end1 > 2 AndAlso end1 < 6 Then
                If end2 >= 20 Then
                    count1 += 1
                ElseIf end2 >= 10 Then
                    count2 += 1
                End If
            End If
            If end2 > 2 AndAlso end2 < 6 Then
                If end1 >= 20 Then
                    count1 += 1
                ElseIf end1 >= 10 Then
                    count2 += 1
                End If

            End If
            If count1 > 0 AndAlso count2 > 0 Then
                Return 2
            End If
        Next
        If count1 > 0 OrElse count2 > 0 Then
            Return 1
        End If
        Return 0
    End Function


End Module
