' Checks per-floor member, load and beam data and builds warning text in Japanese, one line per
' problem ended with vbCrLf; an empty string means nothing was found. The data are 2-D arrays
' whose first index is a floor row and second an entry slot. A floor's list ends at the first
' entry whose Pos1.X (or Pos.X) is 0, or whose Area is 0 for polygon data. Spec checks compare
' each entry's spec number with the size of the registered spec list in g_appdata. The
' beam-support check runs GerdColmSupport, repeated GerdEndCross passes, CrossCheck and GerdSupmsg
' in that order, sharing one Gerdsup array and writing F back into g_gerd.
Option Compare Text
Option Strict On
Imports System.Drawing
Imports System.Collections
Imports zenteNix.taovalue
Imports zenteNix.taogrfx
Imports zenteNix
Partial Module taodatacheck

    ''' <summary>
    ''' Runs the dummy-ratio check for each member group against its own registered load count: wall
    ''' loads for KABE, TESURI and TUMAKABE, floor loads for the EYUKA and YUKA groups, roof loads
    ''' for the EYANE and YANE groups. Each member goes to the overload that matches its data shape.
    ''' These counts are the plain Count, while MemberSiyouCount adds 1 for KABE, EYUKA/YUKA and
    ''' EYANE/YANE. With g_yukaload.Count = 4, spec 5 counts as dummy here but passes
    ''' MemberSiyouCheck, whose limit is 5.
    ''' </summary>
    Private Function DamyMemberCheck() As String

        Dim cnt As Integer = g_appdata.g_wallload.Count
        Dim mem() As TaoMember = {TaoMember.KABE, TaoMember.TESURI, TaoMember.TUMAKABE}
        Dim loads(,) As TaoLoadMember
        Dim msg As String = ""
        Dim recmems(,) As TaoRectMember
        Dim pmems(,) As TaoPolyLoad

        For i As Integer = 0 To mem.Length - 1
            loads = LoadMemberData(mem(i))
            msg += DamyMemberCheck(loads, mem(i), cnt)
        Next

        ' This floor-load count stays in use for EYUKA, EYUKA3, YUKA and YUKA3 until the roof
        ' count replaces it below.
        cnt = g_appdata.g_yukaload.Count
        mem = {TaoMember.EYUKA}
        For i As Integer = 0 To mem.Length - 1
            recmems = RectMemberData(mem(i))
            msg += DamyMemberCheck(recmems, mem(i), cnt)
        Next

        mem = {TaoMember.EYUKA3}
        For i As Integer = 0 To mem.Length - 1
            pmems = PolyMemberData(mem(i))
            msg += DamyMemberCheck(pmems, mem(i), cnt)
        Next

        mem = {TaoMember.YUKA}
        For i As Integer = 0 To mem.Length - 1
            loads = LoadMemberData(mem(i))
            msg += DamyMemberCheck(loads, mem(i), cnt)
        Next

        mem = {TaoMember.YUKA3}
        For i As Integer = 0 To mem.Length - 1
            pmems = PolyMemberData(mem(i))
            msg += DamyMemberCheck(pmems, mem(i), cnt)
        Next

        cnt = g_appdata.g_yaneload.Count

        mem = {TaoMember.EYANE}
        For i As Integer = 0 To mem.Length - 1
            recmems = RectMemberData(mem(i))
            msg += DamyMemberCheck(recmems, mem(i), cnt)
        Next

        mem = {TaoMember.EYANE3}
        For i As Integer = 0 To mem.Length - 1
            pmems = PolyMemberData(mem(i))
            msg += DamyMemberCheck(pmems, mem(i), cnt)
        Next

        mem = {TaoMember.YANE}
        For i As Integer = 0 To mem.Length - 1
            loads = LoadMemberData(mem(i))
            msg += DamyMemberCheck(loads, mem(i), cnt)
        Next

        mem = {TaoMember.YANE3}
        For i As Integer = 0 To mem.Length - 1
            pmems = PolyMemberData(mem(i))
            msg += DamyMemberCheck(pmems, mem(i), cnt)
        Next

        Return msg
    End Function

    ''' <summary>
    ''' For each floor row, counts the entries (tcount) and those whose spec number A is above count
    ''' (dcount), then reports the floor if the dummy share is over 80%. Floors with no entries are
    ''' skipped, so the division never sees zero. The floor label is the row index plus the member's
    ''' FirstKai.
    ''' </summary>
    Private Function DamyMemberCheck(ByVal mem(,) As TaoLoadMember, ByVal member As TaoMember, ByVal count As Integer) As String
        Dim name As String = g_MemberProp(member).Name
        Dim firstk As Integer = g_MemberProp(member).FirstKai
        Dim msg1 As String = "{0}F の " & name & " のダミー仕様割合が大きい" & vbCrLf
        Dim msg As String = ""
        Dim dcount, tcount As Integer
        For kai As Integer = 0 To mem.GetLength(0) - 1
            dcount = 0
            tcount = 0
            For i As Integer = 0 To mem.GetLength(1) - 1
                If mem(kai, i).Pos1.X = 0 Then Exit For
                tcount += 1
                If mem(kai, i).A > count Then dcount += 1
            Next

            ' "/" on two Integers gives a Double, so the share is exact. With 10 entries, 9
            ' dummies give 0.9 and a warning, but 8 give exactly 0.8, which does not pass the
            ' strict ">".
            If tcount > 0 AndAlso (dcount / tcount) > 0.8 Then
                ' When every entry is a dummy, the stronger "all dummy" message replaces the ratio
                ' message, so a floor yields at most one line.
                If tcount = dcount Then
                    msg &= (kai + firstk).ToString & "F の " & name & " はすべてダミーとなっている" & vbCrLf
                Else
                    msg &= String.Format(msg1, (kai + firstk).ToString)
                End If
            End If
        Next

        Return msg

    End Function
    ''' <summary>
    ''' Applies the same 80% dummy rule as the load overload, to rectangle member data.
    ''' </summary>
    Private Function DamyMemberCheck(ByVal mem(,) As TaoRectMember, ByVal member As TaoMember, ByVal count As Integer) As String
        Dim name As String = g_MemberProp(member).Name
        Dim firstk As Integer = g_MemberProp(member).FirstKai
        Dim msg1 As String = "{0}F の" & name & "ダミー仕様割合が大きい" & vbCrLf
        Dim msg As String = ""
        Dim dcount, tcount As Integer
        For kai As Integer = 0 To mem.GetLength(0) - 1
            dcount = 0
            tcount = 0
            For i As Integer = 0 To mem.GetLength(1) - 1
                If mem(kai, i).Pos1.X = 0 Then Exit For
                tcount += 1
                If mem(kai, i).A > count Then dcount += 1
            Next

            If tcount > 0 AndAlso (dcount / tcount) > 0.8 Then
                If dcount = tcount Then
                    msg &= (kai + firstk).ToString & "F の " & name & " はすべてダミーとなっている" & vbCrLf
                Else
                    msg &= String.Format(msg1, (kai + firstk).ToString)
                End If
            End If
        Next

        Return msg
    End Function

    ''' <summary>
    ''' Applies the same rule to polygon data, where a list ends at the first entry with Area = 0
    ''' instead of Pos1.X = 0.
    ''' </summary>
    Private Function DamyMemberCheck(ByVal mem(,) As TaoPolyLoad, ByVal member As TaoMember, ByVal count As Integer) As String
        Dim name As String = g_MemberProp(member).Name
        Dim firstk As Integer = g_MemberProp(member).FirstKai
        Dim msg1 As String = "{0}F の" & name & "ダミー仕様割合が大きい" & vbCrLf
        Dim msg As String = ""
        Dim dcount, tcount As Integer
        For kai As Integer = 0 To mem.GetLength(0) - 1
            dcount = 0
            tcount = 0
            For i As Integer = 0 To mem.GetLength(1) - 1
                If mem(kai, i).Area = 0 Then Exit For
                tcount += 1
                If mem(kai, i).A > count Then dcount += 1
            Next

            If tcount > 0 AndAlso (dcount / tcount) > 0.8 Then
                If dcount = tcount Then
                    msg &= (kai + firstk).ToString & "F の " & name & " はすべてダミーとなっている" & vbCrLf
                Else
                    msg &= String.Format(msg1, (kai + firstk).ToString)
                End If
            End If
        Next

        Return msg
    End Function
    ''' <summary>
    ''' Runs the rectangle spec check for each listed member and joins the non-empty results in list
    ''' order.
    ''' </summary>
    Friend Function RMemberSiyouCheck(ByVal member() As TaoMember) As String
        Dim msg As String = ""
        Dim msg1 As String
        For i As Integer = 0 To member.Length - 1
            msg1 = RMemberSiyouCheck(member(i))
            If msg1 <> "" Then msg &= msg1
        Next
        Return msg
    End Function

    ''' <summary>
    ''' Checks a rectangle member and its paired member from PareMember with one shared limit taken
    ''' from MemberSiyouCount.
    ''' </summary>
    Friend Function RMemberSiyouCheck(ByVal member As TaoMember) As String
        Dim mem3 As TaoMember = PareMember(member)
        Dim count As Integer
        ' SwapTaoMember is called when member compares greater than its pair, so the rectangle
        ' data, limit and Select below use whatever member holds after that call.
        If member > mem3 Then SwapTaoMember(member, mem3)
        Dim rmems(,) As TaoRectMember = RectMemberData(member)
        count = MemberSiyouCount(member)

        Dim msg As String = MemberSiyouCheck(rmems, member, count)
        ' Only for these members is the paired member's polygon data checked as well, using the
        ' same count.
        Select Case member
            Case TaoMember.EYUKA, TaoMember.EYUKA3, TaoMember.EYANE
                msg &= Member3SiyouCheck(mem3, count)
        End Select
        Return msg
    End Function
    ''' <summary>
    ''' Lists every rectangle entry whose spec number A is larger than count, one line per entry.
    ''' The floor label is row + FirstKai, and the entry number is 1-based.
    ''' </summary>
    Friend Function MemberSiyouCheck(ByVal mem(,) As TaoRectMember, ByVal member As TaoMember, ByVal count As Integer) As String

        Dim msg As String = "{0}F No.{1}のnameの仕様番号 {2} が登録されていません" & vbCrLf
        Dim name As String = g_MemberProp(member).Name
        Dim firstk As Integer = g_MemberProp(member).FirstKai
        ' The "name" placeholder is replaced before the loop, leaving only {0}..{2} for
        ' String.Format.
        msg = Replace(msg, "name", name, , , CompareMethod.Text)
        Dim m As String = ""
        Dim n1 As Integer = 0
        For i As Integer = 0 To mem.GetLength(0) - 1
            For j As Integer = 0 To mem.GetLength(1) - 1
                If mem(i, j).Pos1.X = 0 Then Exit For
                n1 += 1
                If mem(i, j).A > count Then
                    ' With FirstKai = 1 and count = 5, an entry at row 0, slot 2 with A = 7 is
                    ' reported as floor 1, No.3, spec 7. The extra "0" argument matches no
                    ' placeholder.
                    m &= String.Format(msg, (i + firstk).ToString, (j + 1).ToString, mem(i, j).A.ToString, "0")
                End If

            Next
        Next
        Return m
    End Function
    ''' <summary>
    ''' Checks composite (gousei) data for two spec numbers per entry. B must not exceed
    ''' YaneSiyouMax of g_clshorizon, and C must not exceed the count of g_clshorizon.
    ''' </summary>
    Friend Function GouseiPropCheck() As String
        Dim m As String = ""
        ' In the APPZAI application type this check always returns an empty string.
        If g_apptype = APPTYPE.APPZAI Then Return m

        Dim msg As String = "{0}F No.{1}の水平構面仕様番号 {2} が登録されていません" & vbCrLf
        Dim msg1 As String = "{0}F No.{1}の火打ち仕様番号 {2} が登録されていません" & vbCrLf
        Dim defy As Integer = g_appdata.g_clshorizon.YaneSiyouMax()
        Dim defh As Integer = g_appdata.g_clshorizon.Count

        For i As Integer = 0 To g_gousei.GetLength(0) - 1
            For j As Integer = 0 To g_gousei.GetLength(1) - 1
                If g_gousei(i, j).Pos1.X = 0 Then Exit For
                ' The floor label here is always row + 2, not taken from g_MemberProp.
                If g_gousei(i, j).B > defy Then m &= String.Format(msg, (i + 2).ToString, (j + 1).ToString, g_gousei(i, j).B.ToString, "0")
                If g_gousei(i, j).C > defh Then m &= String.Format(msg1, (i + 2).ToString, (j + 1).ToString, g_gousei(i, j).C.ToString, "0")
            Next
        Next
        ' The same templates are reused for the polygon array, relabelled so its entries read as
        ' polygon numbers.
        msg = Replace(msg, "No", "多角形No")
        msg1 = Replace(msg1, "No", "多角形No")
        For i As Integer = 0 To g_gousei3.GetLength(0) - 1
            For j As Integer = 0 To g_gousei3.GetLength(1) - 1
                If g_gousei3(i, j).Area = 0 Then Exit For
                If g_gousei3(i, j).B > defy Then m &= String.Format(msg, (i + 2).ToString, (j + 1).ToString, g_gousei3(i, j).B.ToString, "0")
                If g_gousei3(i, j).C > defh Then m &= String.Format(msg1, (i + 2).ToString, (j + 1).ToString, g_gousei3(i, j).C.ToString, "0")
            Next
        Next

        Return m
    End Function
    ''' <summary>
    ''' Runs the load-member spec check for each listed member and joins the non-empty results.
    ''' </summary>
    Friend Function LMemberSiyouCheck(ByVal member() As TaoMember) As String
        Dim msg As String = ""
        Dim msg1 As String
        For i As Integer = 0 To member.Length - 1
            msg1 = LMemberSiyouCheck(member(i))
            If msg1 <> "" Then msg &= msg1
        Next
        Return msg
    End Function

    ''' <summary>
    ''' Only the balcony members are checked, and only when g_apptype is APPTW or at least APPTWL;
    ''' any other member or type returns an empty string.
    ''' </summary>
    Friend Function LMemberSiyouCheck(ByVal member As TaoMember) As String
        Dim mem3 As TaoMember
        Dim lmem(,) As TaoLoadMember
        Dim count As Integer
        Dim msg As String = ""

        Select Case member
            Case TaoMember.EBALC, TaoMember.EBALC3, TaoMember.BALC
                If g_apptype >= APPTYPE.APPTWL Or g_apptype = APPTYPE.APPTW Then
                    ' As in RMemberSiyouCheck, the member and its pair may be swapped before the
                    ' load data and the shared limit are read.
                    mem3 = PareMember(member)
                    If member > mem3 Then SwapTaoMember(member, mem3)
                    lmem = LoadMemberData(member)
                    count = MemberSiyouCount(member)
                    msg = MemberSiyouCheck(lmem, member, count)
                    msg &= Member3SiyouCheck(mem3, count)
                End If
        End Select

        Return msg
    End Function
    ''' <summary>
    ''' Reads the polygon data of the given member and lists each entry whose spec number A exceeds
    ''' count. Each polygon list ends at its first zero-Area entry.
    ''' </summary>
    Friend Function Member3SiyouCheck(ByVal member As TaoMember, ByVal count As Integer) As String
        Dim pmem(,) As TaoPolyLoad = PolyMemberData(member)

        Dim msg As String = "{0}F No.{1}のnameの仕様番号 {2} が登録されていません" & vbCrLf
        Dim name As String = g_MemberProp(member).Name
        Dim firstk As Integer = g_MemberProp(member).FirstKai
        msg = Replace(msg, "name", name, , , CompareMethod.Text)
        Dim m As String = ""
        Dim n1 As Integer = 0
        For i As Integer = 0 To pmem.GetLength(0) - 1
            For j As Integer = 0 To pmem.GetLength(1) - 1
                If pmem(i, j).Area = 0 Then Exit For
                n1 += 1
                If pmem(i, j).A > count Then
                    m &= String.Format(msg, (i + firstk).ToString, (j + 1).ToString, pmem(i, j).A.ToString, "0")
                End If

            Next
        Next
        Return m
    End Function

    ''' <summary>
    ''' Returns the highest spec number a member's entries may use, as the size of the matching
    ''' registered list. KABE, EYUKA/YUKA and EYANE/YANE allow one more than their list size.
    ''' </summary>
    Friend Function MemberSiyouCount(ByVal member As TaoMember) As Integer
        Dim count As Integer = 0
        Select Case member
            Case TaoMember.EWALL
                count = g_appdata.g_clsewall.Count
            Case TaoMember.PEWALL
                count = g_appdata.g_clshinwall.Count
            Case TaoMember.KABE
                count = g_appdata.g_wallload.Count + 1
            Case TaoMember.TESURI, TaoMember.TUMAKABE
                count = g_appdata.g_wallload.Count
            Case TaoMember.INWALL
                count = g_appdata.g_inwallload.Count
            Case TaoMember.WLOAD
                count = g_appdata.g_bunpuload.Count
            Case TaoMember.EYUKA, TaoMember.YUKA
                count = g_appdata.g_yukaload.Count + 1
            Case TaoMember.EBALC, TaoMember.BALC
                count = g_appdata.g_balcload.Count
            Case TaoMember.EYANE, TaoMember.YANE
                count = g_appdata.g_yaneload.Count + 1
            Case TaoMember.HARI
                count = g_appdata.g_clsjyusyu.Count
            Case TaoMember.PLOAD
                count = g_appdata.g_syuutyuload.Count
            ' These members, and any member not listed, keep count = 0, so every entry with a spec
            ' number above 0 would be reported by the checks that use this value.
            Case TaoMember.HASIRA
            Case TaoMember.FG
            Case TaoMember.GOUSEI
            Case TaoMember.MEMLOAD
        End Select

        Return count
    End Function

    ''' <summary>
    ''' Does the same job as the rectangle overload, for load-member data.
    ''' </summary>
    Friend Function MemberSiyouCheck(ByVal mem(,) As TaoLoadMember, ByVal member As TaoMember, ByVal count As Integer) As String

        Dim msg As String = "{0}F No.{1}のnameの仕様番号 {2} が登録されていません" & vbCrLf
        Dim name As String = g_MemberProp(member).Name
        Dim firstk As Integer = g_MemberProp(member).FirstKai
        msg = Replace(msg, "name", name, , , CompareMethod.Text)
        Dim m As String = ""
        Dim n1 As Integer = 0
        For i As Integer = 0 To mem.GetLength(0) - 1
            For j As Integer = 0 To mem.GetLength(1) - 1
                If mem(i, j).Pos1.X = 0 Then Exit For
                n1 += 1
                If mem(i, j).A > count Then
                    m &= String.Format(msg, (i + firstk).ToString, (j + 1).ToString, mem(i, j).A.ToString, "0")
                End If

            Next
        Next
        Return m
    End Function
    ''' <summary>
    ''' Reports each concentrated-load entry whose spec A is above the number of registered
    ''' concentrated-load specs. Entries end at Pos.X = 0, and floors are labelled row + PLOAD's
    ''' FirstKai.
    ''' </summary>
    Friend Function PloadPropCheck() As String
        Dim msg As String = "{0}F No.{1}の集中荷重仕様番号 {2} が登録されていません" & vbCrLf
        Dim defp As Integer = g_appdata.g_syuutyuload.Count
        Dim f As Integer = g_MemberProp(TaoMember.PLOAD).FirstKai
        Dim m As String = ""
        For i As Integer = 0 To g_pload.GetLength(0) - 1

            For j As Integer = 0 To g_pload.GetLength(1) - 1
                If g_pload(i, j).Pos.X = 0 Then Exit For
                If g_pload(i, j).A > defp Then m &= String.Format(msg, (i + f).ToString, (j + 1).ToString, g_pload(i, j).A.ToString, "0")
            Next

        Next
        Return m
    End Function

    ''' <summary>
    ''' Does the same job as PloadPropCheck for distributed loads, against the count of g_bunpuload.
    ''' </summary>
    Friend Function WloadPropCheck() As String
        Dim msg As String = "{0}F No.{1}の分布荷重仕様番号 {2} が登録されていません" & vbCrLf
        Dim defp As Integer = g_appdata.g_bunpuload.Count
        Dim f As Integer = g_MemberProp(TaoMember.WLOAD).FirstKai
        Dim m As String = ""
        For i As Integer = 0 To g_wload.GetLength(0) - 1

            For j As Integer = 0 To g_wload.GetLength(1) - 1
                If g_wload(i, j).Pos1.X = 0 Then Exit For
                If g_wload(i, j).A > defp Then m &= String.Format(msg, (i + f).ToString, (j + 1).ToString, g_wload(i, j).A.ToString, "0")
            Next

        Next
        Return m
    End Function

    ''' <summary>
    ''' Reports a floor once if any beam has A, B or C equal to 0. The message calls these the
    ''' species number, beam width and beam depth. Row 0 is skipped, and the floor label is row + 1.
    ''' </summary>
    Friend Function GerdSecCheck() As String
        Dim msg As String = "{0}F に樹種番号・梁巾・梁せい が登録されていないものがあります" & vbCrLf
        Dim m As String = ""
        Dim kns As Integer = g_gerd.GetLength(0)
        Dim nms As Integer = g_gerd.GetLength(1)
        For i As Integer = 1 To kns - 1
            For j As Integer = 0 To nms - 1
                If g_gerd(i, j).Pos1.X = 0 Then Exit For
                If g_gerd(i, j).A = 0 OrElse
                    g_gerd(i, j).B = 0 OrElse
                    g_gerd(i, j).C = 0 Then
                    ' Exit For stops at the first bad beam, so a floor gives at most one line
                    ' however many beams are incomplete.
                    m &= String.Format(msg, (i + 1))
                    Exit For
                End If
            Next
        Next
        Return m
    End Function
    ''' <summary>
    ''' Reports each floor row from WoodStartKai to g_totalkaisuu whose first beam slot is empty.
    ''' Because lists fill from slot 0, an empty slot 0 means no beams on that floor.
    ''' </summary>
    Friend Function GerdCountCheck() As String
        Dim msg As String = ""
        ' A missing or zero-length beam array returns a single message at once, without the
        ' per-floor scan.
        If g_gerd Is Nothing OrElse g_gerd.Length = 0 Then
            msg = "梁データがありません"
            Return msg
        End If

        Dim start As Integer = WoodStartKai()
        For i As Integer = start To g_totalkaisuu
            If g_gerd(i, 0).Pos1.X = 0 Then msg &= (i + 1).ToString & " 階の梁がない" & vbCrLf
        Next
        Return msg
    End Function

    ''' <summary>
    ''' Uses the same slot-0 test on columns for rows WoodStartKai..g_totalkaisuu. Here the floor
    ''' label is the row index itself, not row + 1.
    ''' </summary>
    Friend Function ColmCountCheck() As String
        Dim msg As String = ""
        Dim start As Integer = WoodStartKai()
        For i As Integer = start To g_totalkaisuu
            If g_colm(i, 0).Pos.X = 0 Then msg &= i.ToString & " 階の柱がない" & vbCrLf
        Next
        Return msg
    End Function
    ''' <summary>
    ''' Counts bearing walls per floor by direction and reports a direction with fewer than 2. Rows
    ''' run from WoodStartKai - 1 to g_totalkaisuu - 1, and the label is row + 1.
    ''' </summary>
    Friend Function EwallCountCheck() As String
        Dim msg As String = ""
        Dim cx, cy As Integer

        Dim start As Integer = WoodStartKai() - 1
        For i As Integer = start To g_totalkaisuu - 1
            cx = 0
            cy = 0
            For j As Integer = 0 To g_ewall.GetLength(1) - 1
                If g_ewall(i, j).Pos1.X = 0 Then Exit For
                ' A wall classified X adds to cy, one classified Y adds to cx, and MIX or ZERO
                ' adds to both; other results add nothing.
                Select Case CInt(LoadMemberHoukou(g_ewall(i, j)))
                    Case LoadMemberDirection.X
                        cy += 1
                    Case LoadMemberDirection.Y
                        cx += 1
                    Case LoadMemberDirection.MIX, LoadMemberDirection.ZERO
                        cx += 1
                        cy += 1
                    Case Else
                End Select
            Next
            ' With one X wall and one MIX wall, cx = 1 and cy = 2, so only the X-direction line is
            ' written, showing 1.
            If cx < 2 Then msg += (i + 1).ToString & "F のX方向耐力壁数 = " & cx.ToString & vbCrLf
            If cy < 2 Then msg += (i + 1).ToString & "F のY方向耐力壁数 = " & cy.ToString & vbCrLf
        Next
        Return msg
    End Function

    ''' <summary>
    ''' Applies the same direction count and threshold of 2 to the quasi-bearing walls in g_pewall.
    ''' </summary>
    Friend Function HinwallCountCheck() As String
        Dim msg As String = ""
        Dim cx, cy As Integer

        Dim start As Integer = WoodStartKai() - 1
        For i As Integer = start To g_totalkaisuu - 1
            cx = 0
            cy = 0
            For j As Integer = 0 To g_pewall.GetLength(1) - 1
                If g_pewall(i, j).Pos1.X = 0 Then Exit For
                Select Case CInt(LoadMemberHoukou(g_pewall(i, j)))
                    Case LoadMemberDirection.X
                        cy += 1
                    Case LoadMemberDirection.Y
                        cx += 1
                    Case LoadMemberDirection.MIX, LoadMemberDirection.ZERO
                        cx += 1
                        cy += 1
                    Case Else
                End Select
            Next
            If cx < 2 Then msg += (i + 1).ToString & "F のX方向準耐力壁数 = " & cx.ToString & vbCrLf
            If cy < 2 Then msg += (i + 1).ToString & "F のY方向準耐力壁数 = " & cy.ToString & vbCrLf
        Next
        Return msg
    End Function
    ''' <summary>
    ''' Runs the wall-length comparison for floors 1..g_totalkaisuu and adds vbCrLf after each
    ''' non-empty result, because the per-floor message has none.
    ''' </summary>
    Private Function WallLengthCheck() As String

        Dim msg As String = ""
        Dim m As String

        For i As Integer = 1 To g_totalkaisuu
            m = WallLengthCheck(i)
            If m <> "" Then
                msg &= m & vbCrLf
            End If
        Next
        Return msg
    End Function
    ''' <summary>
    ''' Compares the total length of the wall lines built by MakeKabeLines for the floor with the
    ''' total length of that floor's g_wall entries (row kaino - 1).
    ''' </summary>
    Private Function WallLengthCheck(ByVal kaino As Integer) As String

        ' Starts as an empty array so the sum loop does nothing if MakeKabeLines adds no lines.
        Dim walls(-1) As TaoLine
        Dim msg As String
        MakeKabeLines(kaino, walls)
        Dim l, sl, sw As Single
        l = 0
        sw = 0
        For i As Integer = 0 To walls.Length - 1
            sl = PointPointLength(walls(i).pos1, walls(i).pos2)
            l += sl
        Next
        Dim k As Integer = kaino - 1
        For i As Integer = 0 To g_wall.GetLength(1) - 1
            If g_wall(k, i).Pos1.X = 0 Then Exit For
            sl = PointPointLength(g_wall(k, i).Pos1, g_wall(k, i).Pos2)
            sw += sl
        Next
        ' A SingleCompare result of 1 yields the "walls missing?" message, any other non-zero
        ' result yields "walls duplicated?", and 0 yields an empty string.
        Dim b As Integer = SingleCompare(l, sw)
        If b <> 0 Then
            msg = kaino.ToString & "F"
            If b = 1 Then
                msg &= "　壁が不足していませんか？"
            Else
                msg &= "　壁が重複していませんか？"
            End If
            Return msg
        End If
        Return ""
    End Function

    ''' <summary>
    ''' Runs the beam-support check for floors 2..g_totalkaisuu + 1 and joins the results.
    ''' </summary>
    Friend Function GerdSupportCheck() As String
        Dim msg As String = ""
        For kai As Integer = 2 To g_totalkaisuu + 1
            msg &= GerdSupportCheck(kai)
        Next

        Return msg
    End Function

    ''' <summary>
    ''' Builds the Gerdsup table for one floor, completes it, resolves crossings and formats the
    ''' messages. A floor with no HARI returns only the "no beams" line.
    ''' </summary>
    Friend Function GerdSupportCheck(ByVal kaino As Integer) As String
        Dim msg As String = ""
        If TaoMemberKaiCount(TaoMember.HARI, kaino) = 0 Then
            msg = kaino.ToString & "Fに梁が設定されていません" & vbCrLf
            Return msg
        End If
        ' A negative MemberKaiMaxIndex maps to -value - 1 and a positive one to value - 1. For
        ' example, both -5 and 5 give 4, so gersups gets 5 slots (0..4).
        Dim count As Integer = MemberKaiMaxIndex(TaoMember.HARI, kaino)
        If count < 0 Then
            count = -count - 1
        Else
            count -= 1
        End If

        ' Converts the floor number to the g_gerd row by subtracting HARI's FirstKai.
        Dim kaiindex As Integer = kaino - g_MemberProp(TaoMember.HARI).FirstKai

        Dim gersups(count) As Gerdsup
        GerdColmSupport(kaiindex, gersups)
        Dim cond As Integer = GerdSupportCheck(kaiindex, gersups)
        ' When fewer beams than slots are supported at both ends, up to six more passes run,
        ' stopping as soon as the count reaches count + 1.
        If cond < count + 1 Then
            For i As Integer = 0 To 5
                cond = GerdSupportCheck(kaiindex, gersups)
                If cond = count + 1 Then Exit For
            Next
        End If
        ' Crossing resolution runs after the passes, so it sees the final supn values and can
        ' still raise beams to 3 before the messages are built.
        CrossCheck(kaiindex, gersups)

        msg &= GerdSupmsg(kaino, count, gersups)
        Return msg

    End Function
    ''' <summary>
    ''' Links pairs of crossing beams. When one beam of a pair is supported at both ends, the other
    ''' is marked fully supported and gets an F value in g_gerd.
    ''' </summary>
    Private Sub CrossCheck(ByVal kaiindex As Integer, ByRef gsup() As Gerdsup)
        Dim clis1 As New ArrayList
        Dim clis2 As New ArrayList

        ' centercreoss1 holds the 1-based index of the crossing beam, with 0 meaning none. clis1
        ' gets that index and clis2 the beam holding it.
        For i As Integer = 0 To gsup.Length - 1
            If gsup(i).centercreoss1 > 0 Then
                clis1.Add(gsup(i).centercreoss1)
                clis2.Add(i)
            End If
        Next
        Dim i1, i2 As Integer
        For i As Integer = 0 To clis1.Count - 1
            ' The stored crossing index is converted back to 0-based here.
            i1 = CType(clis1(i), Integer) - 1
            i2 = CType(clis2(i), Integer)
            ' The gsup values change inside this loop, so a beam raised to 3 by an earlier pair
            ' can raise its partner in a later pair; the order of the pairs matters.
            If gsup(i2).supn = 3 Then
                If gsup(i1).supn = 1 Then
                    ' Since left adds 1 and right adds 2 to supn, F for supn 0, 1 or 2 equals 3 -
                    ' supn, the end bits still unsupported: supn 1 gives F = 2, supn 2 gives F =
                    ' 1, and supn 0 or 3 gives F = 3.
                    g_gerd(kaiindex, i1).F = 2.0
                ElseIf gsup(i1).supn = 2 Then
                    g_gerd(kaiindex, i1).F = 1.0
                Else
                    g_gerd(kaiindex, i1).F = 3.0
                End If
                gsup(i1).centercreoss1 = 0
                gsup(i1).supn = 3
            ElseIf gsup(i1).supn = 3 Then
                If gsup(i2).supn = 1 Then
                    g_gerd(kaiindex, i2).F = 2.0
                ElseIf gsup(i2).supn = 2 Then
                    g_gerd(kaiindex, i2).F = 1.0
                Else
                    g_gerd(kaiindex, i2).F = 3.0
                End If
                gsup(i2).centercreoss1 = 0
                gsup(i2).supn = 3
            End If
        Next
    End Sub
    ''' <summary>
    ''' Runs GerdEndCross for every beam on the floor row and returns how many now have supn = 3.
    ''' CrossCheck and GerdSupportCheck(kaino) compare that count against the slot count.
    ''' </summary>
    Private Function GerdSupportCheck(ByVal kaiindex As Integer, ByRef gsup() As Gerdsup) As Integer
        Dim mx As Integer = g_gerd.GetLength(1) - 1
        Dim count As Integer = 0
        For i As Integer = 0 To mx
            If g_gerd(kaiindex, i).Pos1.X = 0 Then Exit For
            If kaiindex = 1 Then
                If i = 32 OrElse i = 5 Then
                    kaiindex = kaiindex
                End If
            End If
            GerdEndCross(kaiindex, i, gsup)
            If gsup(i).supn = 3 Then count += 1
        Next

        Return count
    End Function
    ''' <summary>
    ''' Looks for beams that hold the start (Pos1) or end (Pos2) of beam index, and for the first
    ''' beam that crosses it. The results go into that beam's Gerdsup slot.
    ''' </summary>
    Private Sub GerdEndCross(ByVal kaiindex As Integer, ByVal index As Integer, ByRef gsup() As Gerdsup)

        ' The slot is read into gsp, updated, and written back into gsup(index) after the loop.
        Dim gsp As Gerdsup = gsup(index)
        Dim judg As Integer
        judg = gsp.supn
        ' A beam already supported at both ends is left unchanged, so later passes only work on
        ' incomplete beams.
        If judg = 3 Then Exit Sub
        Dim mx As Integer = g_gerd.GetLength(1) - 1

        Dim gpos As PointF = g_gerd(kaiindex, index).Pos1
        Dim gpos2 As PointF = g_gerd(kaiindex, index).Pos2
        Dim gpos1, gpos3 As PointF
        Dim judg1 As Integer
        Dim cross As PointF
        For i As Integer = 0 To g_gerd.GetLength(1) - 1
            gpos1 = g_gerd(kaiindex, i).Pos1
            If gpos1.X = 0 Then Exit For
            gpos3 = g_gerd(kaiindex, i).Pos2

            If gsp.leftmem = TaoMember.NONMEM Then
                ' An end is recorded only while its member is still NONMEM, so each end adds to
                ' supn at most once in this method. Only a LineAndPoint result from 2 to 6 counts
                ' as support.
                judg1 = LineAndPoint(gpos1, gpos3, gpos)
                If judg1 >= 2 AndAlso judg1 <= 6 Then
                    gsp.leftmem = TaoMember.HARI
                    ' leftindex and rightindex store the supporting beam as a 1-based index.
                    gsp.leftindex = i + 1
                    gsp.supn += 1
                End If
            End If
            If gsp.rightmem = TaoMember.NONMEM Then
                judg1 = LineAndPoint(gpos1, gpos3, gpos2)
                If judg1 >= 2 AndAlso judg1 <= 6 Then
                    gsp.rightmem = TaoMember.HARI
                    gsp.rightindex = i + 1
                    ' The right end adds 2 and the left end adds 1, so supn 3 means both ends are
                    ' held.
                    gsp.supn += 2
                End If
            End If
            ' もう一端との交点チェック
            Dim h1, h2, h3 As Integer

            h1 = LineCrossCheck(gpos, gpos2, gpos1, gpos3, cross)
            ' The two decimal digits of the LineCrossCheck result are split apart. For 43, h2 = 3
            ' and h3 = 4, so the pair is accepted; 23 fails because h3 = 2.
            h2 = h1 Mod 10
            h3 = h1 \ 10
            If h2 > 2 AndAlso h2 < 6 Then
                If h3 > 2 AndAlso h3 < 6 AndAlso gsp.centercreoss1 = 0 Then
                    gsp.centercreoss1 = i + 1
                End If
            End If
            ' The scan stops at the first beam that completes both ends, and only the first
            ' crossing beam is stored.
            If gsp.supn = 3 Then Exit For
        Next

        ' Without this write-back the ends and crossing found above would not reach the caller's
        ' array.
        gsup(index) = gsp


    End Sub


End Module
