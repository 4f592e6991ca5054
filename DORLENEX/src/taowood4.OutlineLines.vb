' Builds TaoLine sets and polygon lists for one kaino from the global per-kaino member tables
' (g_eyuka, g_eyane, g_ebalc, g_gousei, g_kaidan, g_yanemen and their polygon variants). Each
' table row is the offset kaino minus the kind's FirstKai. A rectangle table row ends at the first
' slot whose Pos1.X is 0, and a polygon table row ends at the first slot whose Area is 0.
' MakeLines turns one slot into lines, filtered by zone bit, DamyData and, for EYUKA kinds,
' MonoOki. Callers gather these with AddLines, drop duplicates with OverLapLineDel and pass the
' result to Lines2Poly, which fills an ArrayList of polygons. A separate group matches lines
' against g_gerd slots and stores the matching slot in each line's prop.
Imports System.Drawing.Drawing2D

Imports zenteNix.taowin
Imports zenteNix.taogrfx
Imports zenteNix.taotext
Imports zenteNix.taoObjects
Imports zenteNix.taovalue
Imports TAOWOOD4.taowood4
Imports cyvaRia.taoListView

Partial Public Module taowood4


    '0：計算する　１：対象ゾーン以外は計算外


    Private Function EyukaOutlineGerd(poly() As PointF, kaiindex As Integer) As Integer
        ' Returns the edge count of poly only when every edge overlaps some g_gerd slot on row
        ' kaiindex + 1, and returns 0 otherwise. For example, a 5-point closed square has 4 edges:
        ' if all 4 match, it returns 4; if only 3 match, it returns 0.
        Dim kai As Integer = kaiindex + 1
        Dim rvpos() As PointF = {}
        Dim lapcount As Integer = 0
        Dim pos As PointF
        Dim rc As Integer
        For i As Integer = 0 To poly.Length - 2
            rc = GerdExist(kai, poly(i), poly(i + 1))
            If rc >= 0 Then
                ReDim Preserve rvpos(lapcount)
                rvpos(lapcount) = pos
                lapcount = lapcount + 1
            End If
        Next
        If lapcount = poly.Length - 1 Then
            Return lapcount
        End If
        Return 0
    End Function

    ''' <summary>
    ''' Scans row kaiindex of g_gerd in slot order. Returns the slot of the first member whose
    ''' Pos1–Pos2 segment LineOverLapTrue reports as overlapping pos1–pos2, or -1 when none does.
    ''' Slots after the first one with Pos1.X = 0 are never tested.
    ''' </summary>
    Private Function GerdExist(kaiindex As Integer, pos1 As PointF, pos2 As PointF) As Integer
        Dim mpos1 As PointF   'メンバーの始点
        Dim mpos2 As PointF
        For i As Integer = 0 To g_gerd.GetLength(1) - 1
            mpos1 = g_gerd(kaiindex, i).Pos1
            If mpos1.X = 0 Then Exit For
            mpos2 = g_gerd(kaiindex, i).Pos2
            If LineOverLapTrue(mpos1, mpos2, pos1, pos2) Then
                Return i
            End If
        Next
        Return -1
    End Function

#Region "開座標"


    ''' <summary>
    ''' Gathers the lines of slots 0 to |MemberKaiMaxIndex| - 1 of one member kind into Lines and
    ''' returns the count left by OverLapLineDel. YANEMEN uses addmode -1 for both AddLines and
    ''' OverLapLineDel, and every other kind uses 0. Lines is written only once some slot yields
    ''' lines; otherwise it keeps its value on entry and 0 is returned.
    ''' </summary>
    Public Function GetLines(kaino As Integer, Member As TaoMember, ByRef Lines() As TaoLine, Optional ByRef MonoOki As Integer = 0) As Integer
        Dim rvLines() As TaoLine = {}
        Dim lcnt As Integer
        Dim index As Integer
        Dim rvs As Integer = 0
        Dim cover As Integer = 0
        Dim oka As Integer = kaino - g_MemberProp(Member).FirstKai
        Dim addmode As Integer = 0
        If Member = TaoMember.YANEMEN Then addmode = -1
        Dim maxindex As Integer = Math.Abs(MemberKaiMaxIndex(Member, kaino))
        For index = 0 To maxindex - 1
            ' An EYANE slot is skipped when EYaneOverLap reports it as covered. cover is
            ' recomputed for each EYANE index and stays 0 for other kinds.
            If Member = TaoMember.EYANE Then
                cover = EYaneOverLap(kaino, index)
            End If
            If cover = 0 Then

                lcnt = MakeLines(Member, kaino, index, rvLines, MonoOki)

                If lcnt > 0 Then
                    '装飾物のだめ線には適用しない
                    If rvs > 0 Then
                        ' After the first batch, each further batch is merged into Lines, and rvs
                        ' takes the new total that AddLines returns.
                        rvs = AddLines(Lines, rvLines, addmode)
                    Else
                        ' The first batch replaces whatever Lines held on entry by copying exactly
                        ' lcnt lines from rvLines.
                        ReDim Lines(lcnt - 1)
                        For i As Integer = 0 To lcnt - 1
                            Lines(i) = rvLines(i)
                        Next
                        rvs = lcnt
                    End If

                End If
            End If
        Next

        If rvs > 0 Then
            ' OverLapLineDel runs once on the merged set of all slots, not per slot.
            rvs = OverLapLineDel(Lines, addmode)
        End If

        Return rvs
    End Function

    ''' <summary>
    ''' Same gathering as the overload above, but only for the slots listed in index, always with
    ''' addmode 0 and MonoOki 0. The merged lines are returned directly, or an empty array when no
    ''' listed slot yields lines or OverLapLineDel leaves none.
    ''' </summary>
    Public Function GetLines(kaino As Integer, member As TaoMember, index() As Integer) As TaoLine()
        Dim lines() As TaoLine = {}
        Dim rvLines() As TaoLine = {}
        Dim lcnt As Integer, rvs As Integer = 0
        For i As Integer = 0 To index.Length - 1
            lcnt = MakeLines(member, kaino, index(i), lines)
            If lcnt > 0 Then
                If rvs > 0 Then
                    rvs = AddLines(rvLines, lines, 0)
                Else
                    rvLines = lines
                    rvs = rvLines.Length
                End If
            End If
        Next
        If rvs > 0 Then rvs = OverLapLineDel(rvLines, 0)
        If rvs = 0 Then rvLines = {}
        Return rvLines
    End Function
    ''' <summary>
    ''' Returns 1 when another EYANE slot for the same kaino has the same B and DataCheck_AreaOne
    ''' gives a nonzero result against slot Index, and 0 otherwise. A kaino below the EYANE FirstKai
    ''' makes oka negative, and Exit Function then returns the default 0.
    ''' </summary>
    Public Function EYaneOverLap(kaino As Integer, Index As Integer) As Integer
        Dim oka As Integer = kaino - g_MemberProp(TaoMember.EYANE).FirstKai
        If oka < 0 Then
            Exit Function
        End If

        Dim cover As Integer = 0
        Dim ret As Integer
        Dim eYane As TaoRectMember = g_eyane(oka, Index)
        Dim ebuff As Single = eYane.B
        For i As Integer = 0 To g_eyane.GetLength(1) - 1
            If g_eyane(oka, i).Pos1.X = 0 Then Exit For
            If i = Index Then Continue For
            ' Slots with a different B are passed over without any area test.
            If ebuff <> g_eyane(oka, i).B Then Continue For
            ret = DataCheck_AreaOne(eYane, g_eyane(oka, i))
            If ret = 0 Then Continue For
            cover = 1
            Exit For
        Next
        Return cover
    End Function

    ''' <summary>
    ''' Both overloads pass the two Pos1/Pos2 pairs to AreaPoint with False and return its result
    ''' unchanged; EYaneOverLap counts any nonzero result as overlap.
    ''' </summary>
    Public Function DataCheck_AreaOne(Member1 As TaoLoadMember, Member2 As TaoLoadMember) As TaoRectOvelap
        Dim rv As TaoRectOvelap = AreaPoint(Member1.Pos1, Member1.Pos2, Member2.Pos1, Member2.Pos2, False)
        Return rv
    End Function
    Public Function DataCheck_AreaOne(Member1 As TaoRectMember, Member2 As TaoRectMember) As TaoRectOvelap
        Dim rv As TaoRectOvelap = AreaPoint(Member1.Pos1, Member1.Pos2, Member2.Pos1, Member2.Pos2, False)
        Return rv
    End Function
#End Region


    ''' <summary>
    ''' Turns the MakeKabeLines lines for kaino into polygons, or returns an empty ArrayList when
    ''' there are none.
    ''' </summary>
    Public Function MakeKaiOutLine(kaino As Integer) As ArrayList  '2019/10/3
        Dim Lines() As TaoLine = {}
        Dim rv As Integer = MakeKabeLines(kaino, Lines)
        Dim rvPoly As New ArrayList
        If rv > 0 Then
            Call Lines2Poly(Lines, rvPoly, True, True)
        End If

        Return rvPoly
    End Function



    Public Function MakeKaiDesumiOutLine(kaino As Integer) As ArrayList  '2019/10/3
        'デッキ手摺外周
        Dim Lines() As TaoLine = GetEyukaLines(kaino, 2)
        Dim lc As Integer
        ' Lines from GetEyukaLines mode 2 are merged with the EBALC members flagged C = 1 of kaino
        ' + 1. lc is the merged count, or the original count when no such member produced lines.
        lc = MakeKaiEbalcLine(kaino + 1, Lines)

        Dim rvPoly As New ArrayList
        If lc > 0 Then
            Call Lines2Poly(Lines, rvPoly, True, True)
        End If

        Return rvPoly
    End Function
    ''' <summary>
    ''' Adds the lines of rectangle and polygon EBALC members with C = 1 to Lines, removes overlaps
    ''' and returns the count. rvs holds only the result of the last qualifying MakeRectMemberLines
    ''' or MakePolyLines call. When rvs is 0, including when no member has C = 1, Lines is left as
    ''' passed and its length is returned.
    ''' </summary>
    Private Function MakeKaiEbalcLine(kaino As Integer, ByRef Lines() As TaoLine) As Integer
        'デッキスラブの模様の有りなしを指定
        Dim oka As Integer = kaino - g_MemberProp(TaoMember.EBALC).FirstKai
        Dim rvs As Integer
        Dim rvLines() As TaoLine = {}
        For i As Integer = 0 To g_ebalc.GetLength(1) - 1
            If g_ebalc(oka, i).Pos1.X = 0 Then Exit For

            If g_ebalc(oka, i).C = 1 Then
                rvs = MakeRectMemberLines(g_ebalc(oka, i), rvLines)
            End If
        Next
        For i As Integer = 0 To g_e3balc.GetLength(1) - 1
            If g_e3balc(oka, i).Area = 0 Then Exit For
            If g_e3balc(oka, i).C = 1 Then
                rvs = MakePolyLines(g_e3balc(oka, i), rvLines)
            End If
        Next
        If rvs > 0 Then
            ' The incoming Lines are merged into rvLines, which replaces Lines after
            ' OverLapLineDel.
            AddLines(rvLines, Lines, 0)
            rvs = OverLapLineDel(rvLines, 0)
            Lines = rvLines
        Else
            rvs = Lines.Length
        End If

        Return rvs
    End Function

    ''' <summary>
    ''' Collects lines from EYUKA (g_eyuka) and EYUKA3 (g_e3yuka) slots with B = 0 whose A passes
    ''' DamyData, then runs OverLapLineDel on them and builds polygons. The result is an empty
    ''' ArrayList when nothing survives.
    ''' </summary>
    Public Function MakeEYukaOutLine(kaino As Integer) As ArrayList  '2019/10/3
        Dim oka As Integer = kaino - g_MemberProp(TaoMember.EYUKA).FirstKai
        Dim Lines() As TaoLine = {}
        Dim lcnt As Integer, DmyOn As Integer
        Dim OkaLines() As TaoLine = {}, rvs As Integer = 0

        Dim rvPoly As ArrayList

        For i As Integer = 0 To g_eyuka.GetLength(1) - 1
            If g_eyuka(oka, i).Pos1.X = 0 Then Exit For
            ' The B = 0 test matches the MonoOki = 0 case inside MakeLines, so these slots pass
            ' that check again there. MakeLines still applies the zone test and may return 0.
            If g_eyuka(oka, i).B = 0 Then
                DmyOn = DamyData(TaoMember.EYUKA, g_eyuka(oka, i).A)
                If DmyOn > 0 Then
                    lcnt = MakeLines(TaoMember.EYUKA, kaino, i, Lines)
                    For j As Integer = 0 To lcnt - 1
                        ReDim Preserve OkaLines(rvs)
                        OkaLines(rvs) = Lines(j)
                        '開座標なので均し区分登録
                        rvs = rvs + 1
                    Next
                End If
            End If
        Next
        For i As Integer = 0 To g_e3yuka.GetLength(1) - 1
            If g_e3yuka(oka, i).Area = 0 Then Exit For
            If g_e3yuka(oka, i).B = 0 Then
                ' DamyData is asked with EYUKA for g_e3yuka slots; it routes EYUKA and EYUKA3 to
                ' the same g_yukaload table, so the answer does not change.
                DmyOn = DamyData(TaoMember.EYUKA, g_e3yuka(oka, i).A)
                If DmyOn > 0 Then
                    lcnt = MakeLines(TaoMember.EYUKA3, kaino, i, Lines)
                    For j As Integer = 0 To lcnt - 1
                        ReDim Preserve OkaLines(rvs)
                        OkaLines(rvs) = Lines(j)
                        '開座標なので均し区分登録
                        rvs = rvs + 1
                    Next
                End If
            End If
        Next
        rvPoly = New ArrayList
        If rvs > 0 Then
            lcnt = OverLapLineDel(OkaLines, 0)
            If lcnt > 0 Then
                Call Lines2Poly(OkaLines, rvPoly, True, True)
            End If
        End If
        Return rvPoly
    End Function
    ''' <summary>
    ''' Takes the MakeEYaneLines result, runs OverLapLineDel on it and builds polygons only when
    ''' lines remain.
    ''' </summary>
    Public Function MakeEYaneOutLine(kaino As Integer) As ArrayList  '2019/10/3
        Dim Lines() As TaoLine = {}
        Dim lcnt As Integer

        lcnt = MakeEYaneLines(kaino, Lines)
        'デッキ座標の手摺外周

        Dim rvPoly As New ArrayList
        If lcnt > 0 Then
            lcnt = OverLapLineDel(Lines, 0)
            If lcnt > 0 Then Call Lines2Poly(Lines, rvPoly, True, True)
        End If
        Return rvPoly
    End Function
    ''' <summary>
    ''' Writes the lines of every g_eyane and g_e3yane slot whose A passes DamyData into lines,
    ''' starting at index 0, and returns how many were written; unlike the EYUKA path, B is not
    ''' filtered. With nothing written the caller's array is untouched; otherwise ReDim Preserve
    ''' leaves it at exactly rvs entries.
    ''' </summary>
    Public Function MakeEYaneLines(kaino As Integer, ByRef lines() As TaoLine) As Integer
        Dim oka As Integer = kaino - g_MemberProp(TaoMember.EYANE).FirstKai
        Dim Templines() As TaoLine = {}
        Dim lcnt As Integer, DmyOn As Integer
        Dim rvs As Integer = 0

        For i As Integer = 0 To g_eyane.GetLength(1) - 1
            If g_eyane(oka, i).Pos1.X = 0 Then
                Exit For
            End If
            DmyOn = DamyData(TaoMember.EYANE, g_eyane(oka, i).A)
            If DmyOn > 0 Then
                lcnt = MakeLines(TaoMember.EYANE, kaino, i, Templines)
                For j As Integer = 0 To lcnt - 1
                    ReDim Preserve lines(rvs)
                    lines(rvs) = Templines(j)
                    '開座標なので均し区分登録
                    rvs = rvs + 1
                Next
            End If
        Next
        For i As Integer = 0 To g_e3yane.GetLength(1) - 1
            If g_e3yane(oka, i).Area = 0 Then Exit For
            DmyOn = DamyData(TaoMember.EYANE, g_e3yane(oka, i).A)
            If DmyOn > 0 Then
                lcnt = MakeLines(TaoMember.EYANE3, kaino, i, Templines)
                For j As Integer = 0 To lcnt - 1
                    ReDim Preserve lines(rvs)
                    lines(rvs) = Templines(j)
                    '開座標なので均し区分登録
                    rvs = rvs + 1
                Next
            End If
        Next

        Return rvs
    End Function


    ''' <summary>
    ''' Turns slot Index of one member kind into lines, using MakeRectMemberLines for rectangle
    ''' tables or MakePolyLines for polygon tables. Returns their count, or 0 when the slot is
    ''' filtered out or the kind has no building branch.
    ''' </summary>
    Public Function MakeLines(Member As TaoMember, kaino As Integer, Index As Integer,
                          ByRef Lines() As TaoLine, Optional ByRef MonoOki As Integer = 0) As Integer
        Dim eyuk As TaoRectMember
        Dim e3yuk As TaoPolyLoad
        Dim DmyOn As Integer, rvs As Integer = 0
        Dim pkaino As Integer = kaino - g_MemberProp(Member).FirstKai

        ' With g_SkipCalc = 0 every slot is used; otherwise a slot needs bit g_zoneindex set in
        ' Zone. For example, g_zoneindex = 3 gives zonebit 8, so Zone 9 (binary 1001) passes and
        ' Zone 5 (binary 0101) does not.
        Dim zonebit As Integer = 2 ^ g_zoneindex  '計算するゾーン
        Select Case Member
            Case TaoMember.EYUKA
                If g_SkipCalc = 0 OrElse (g_eyuka(pkaino, Index).Zone And zonebit) = zonebit Then
                    eyuk = g_eyuka(pkaino, Index)
                    DmyOn = DamyData(Member, CShort(eyuk.A))
                    If DmyOn > 0 Then
                        ' MonoOki picks which EYUKA slots count: 0 takes only B = 0, a positive
                        ' value takes only B > 0, and a negative value takes none.
                        If (MonoOki = 0 AndAlso eyuk.B = 0) OrElse
                    (0 < MonoOki AndAlso 0 < eyuk.B) Then
                            rvs = MakeRectMemberLines(eyuk, Lines)
                        End If
                    End If
                End If
            Case TaoMember.EBALC
                ' EBALC, GOUSEI, KAIDAN and YANEMEN kinds skip DamyData; only the EYUKA and EYANE
                ' kinds apply it.
                If g_SkipCalc = 0 OrElse (g_ebalc(pkaino, Index).Zone And zonebit) = zonebit Then
                    eyuk = g_ebalc(pkaino, Index)
                    rvs = MakeRectMemberLines(eyuk, Lines)
                End If
            Case TaoMember.EYANE
                If g_SkipCalc = 0 OrElse (g_eyane(pkaino, Index).Zone And zonebit) = zonebit Then
                    eyuk = g_eyane(pkaino, Index)
                    DmyOn = DamyData(Member, CShort(eyuk.A))
                    If DmyOn > 0 Then
                        rvs = MakeRectMemberLines(eyuk, Lines)
                    End If
                End If
                ';天端線を登録必要
            Case TaoMember.GOUSEI
                If g_SkipCalc = 0 OrElse (g_gousei(pkaino, Index).Zone And zonebit) = zonebit Then
                    eyuk = g_gousei(pkaino, Index)
                    rvs = MakeRectMemberLines(eyuk, Lines)
                End If
            Case TaoMember.EYUKA3
                If g_SkipCalc = 0 OrElse (g_e3yuka(pkaino, Index).Zone And zonebit) = zonebit Then
                    e3yuk = g_e3yuka(pkaino, Index)
                    DmyOn = DamyData(Member, CShort(e3yuk.A))
                    If DmyOn > 0 Then
                        If (MonoOki = 0 AndAlso e3yuk.B = 0) OrElse
                    (0 < MonoOki AndAlso 0 < e3yuk.B) Then
                            rvs = MakePolyLines(e3yuk, Lines)
                        End If
                    End If
                End If
            Case TaoMember.EBALC3
                If g_SkipCalc = 0 OrElse (g_e3balc(pkaino, Index).Zone And zonebit) = zonebit Then
                    e3yuk = g_e3balc(pkaino, Index)
                    rvs = MakePolyLines(e3yuk, Lines)
                End If
            Case TaoMember.EYANE3
                If g_SkipCalc = 0 OrElse (g_e3yane(pkaino, Index).Zone And zonebit) = zonebit Then
                    e3yuk = g_e3yane(pkaino, Index)
                    DmyOn = DamyData(Member, CShort(e3yuk.A))
                    If DmyOn > 0 Then
                        rvs = MakePolyLines(e3yuk, Lines)
                    End If
                End If
                ';天端線を登録必要
            Case TaoMember.GOUSEI3
                If g_SkipCalc = 0 OrElse (g_gousei3(pkaino, Index).Zone And zonebit) = zonebit Then
                    e3yuk = g_gousei3(pkaino, Index)
                    rvs = MakePolyLines(e3yuk, Lines)
                End If
            Case TaoMember.KAIDAN
                If g_SkipCalc = 0 OrElse (g_kaidan(pkaino, Index).Zone And zonebit) = zonebit Then
                    eyuk = g_kaidan(pkaino, Index)
                    rvs = MakeRectMemberLines(eyuk, Lines)
                End If
            Case TaoMember.KAIDAN3
                If g_SkipCalc = 0 OrElse (g_kaidan3(pkaino, Index).Zone And zonebit) = zonebit Then
                    e3yuk = g_kaidan3(pkaino, Index)
                    rvs = MakePolyLines(e3yuk, Lines)
                End If
            Case TaoMember.YANEMEN
                If g_SkipCalc = 0 OrElse (g_yanemen(pkaino, Index).Zone And zonebit) = zonebit Then
                    e3yuk = g_yanemen(pkaino, Index)
                    rvs = MakePolyLines(e3yuk, Lines)
                End If
            ' These kinds build no lines here, so rvs stays 0.
            Case TaoMember.MEMLOAD
            Case TaoMember.YUKA, TaoMember.BALC, TaoMember.YANE
            Case TaoMember.YUKA3, TaoMember.BALC3, TaoMember.YANE3
        End Select

        Return rvs
    End Function


    ''' <summary>
    ''' Looks up FinishNo in the DamyIndex of g_yukaload, g_balcload, g_wallload or g_yaneload,
    ''' depending on the member group. Any other kind, including YANE3, returns FinishNo itself.
    ''' Callers use lines only when the result is greater than 0.
    ''' </summary>
    Public Function DamyData(MemberIndex As TaoMember, FinishNo As Integer) As Integer

        Select Case MemberIndex
            Case TaoMember.EYUKA, TaoMember.YUKA, TaoMember.EYUKA3, TaoMember.YUKA3
                Return g_appdata.g_yukaload.DamyIndex(FinishNo)
            Case TaoMember.EBALC, TaoMember.BALC, TaoMember.EBALC3, TaoMember.BALC3
                Return g_appdata.g_balcload.DamyIndex(FinishNo)
            Case TaoMember.KABE
                Return g_appdata.g_wallload.DamyIndex(FinishNo)
            Case TaoMember.EYANE, TaoMember.YANE, TaoMember.EYANE3
                Return g_appdata.g_yaneload.DamyIndex(FinishNo)
            Case Else
                Return FinishNo
        End Select
    End Function

    ''' <summary>
    ''' Takes GetEyukaLines mode 1 for kaino and runs OverLapLineDel on it. Lines is replaced only
    ''' when at least one line exists, and the return is the remaining count or 0.
    ''' </summary>
    Public Function MakeKabeLines(kaino As Integer, ByRef Lines() As TaoLine) As Integer
        Dim rvs As Integer

        Dim rvTaoLines() As TaoLine = GetEyukaLines(kaino, 1)
        rvs = rvTaoLines.Length

        If rvs > 0 Then
            rvs = OverLapLineDel(rvTaoLines, 0)
            Lines = rvTaoLines
        End If

        Return rvs


    End Function
    ''' <summary>
    ''' Builds lines from the EBALC and EBALC3 kinds through GetLines, merges them and runs
    ''' OverLapLineDel. When both kinds yield nothing, 0 is returned at once and lines is left
    ''' untouched.
    ''' </summary>
    Public Function MakeBalcLines(kaino As Integer, ByRef lines() As TaoLine) As Integer
        Dim rvTaoLines() As TaoLine = {}
        Dim rvTaoLines24() As TaoLine = {}

        Dim lc1 As Integer = GetLines(kaino, TaoMember.EBALC, rvTaoLines)
        Dim lc2 As Integer = GetLines(kaino, TaoMember.EBALC3, rvTaoLines24)
        If lc1 + lc2 = 0 Then Return 0
        ' The polygon-member lines are merged in when both kinds produced lines, and used alone
        ' when only they did.
        If lc1 * lc2 > 0 Then
            lc1 = AddLines(rvTaoLines, rvTaoLines24, 0)
        ElseIf lc1 = 0 Then
            rvTaoLines = rvTaoLines24
            lc1 = lc2
        End If
        If lc1 = 0 Then
            rvTaoLines = {}
        Else
            lc1 = OverLapLineDel(rvTaoLines, 0)
        End If
        lines = rvTaoLines
        Return lc1
    End Function
    ''' <summary>
    ''' Takes the MakeBalcLines lines and resets to (0, 0) the start point of each one that
    ''' LineOverLap finds over any MakeKabeLines line for the same kaino, then passes the set
    ''' through OverLapLineDel. With no lines, 0 is returned and Lines is left as passed.
    ''' </summary>
    Public Function MakeTesuriLines(kaino As Integer, ByRef Lines() As TaoLine) As Integer
        Dim rvTaoLines() As TaoLine = {}
        Dim rvTaoKeta As Integer = MakeBalcLines(kaino, rvTaoLines)

        If rvTaoKeta = 0 Then
            Return 0
        End If
        If 0 < rvTaoKeta Then
            Dim WallTaoLines() As TaoLine = {}
            Dim walllinecnt As Integer = MakeKabeLines(kaino, WallTaoLines)
            Dim res As Integer
            For key As Integer = 0 To rvTaoKeta - 1
                For ip As Integer = 0 To walllinecnt - 1
                    res = LineOverLap(rvTaoLines(key), WallTaoLines(ip))
                    If LineOverLapTrue(res) Then
                        ' Only the first matching MakeKabeLines line matters; once it is found,
                        ' the inner loop stops.
                        rvTaoLines(key).pos1 = New PointF
                        Exit For
                    End If
                Next
            Next

            rvTaoKeta = OverLapLineDel(rvTaoLines, 0)
            Lines = rvTaoLines
        End If

        Return rvTaoKeta

    End Function
    ''' <summary>
    ''' 均しベースの後復でのアルゴリズムが異なるv2007以降は中幅塗布がなくなった
    ''' </summary>
    ''' <param name="kaino"></param>
    ''' <returns></returns>
    Public Function MakeGouseiOutLine(kaino As Integer, Optional kaidan As Boolean = False) As ArrayList  '2019/10/3
        ' Builds polygons from the MakeGouseiLines lines. When kaidan is True and polygons were
        ' built, it adds the KAIDAN and KAIDAN3 slots listed by EyukaLapKaidan and EyukaLapKaidan3
        ' to Lines and runs Lines2Poly again on the combined set into the same rvPoly.
        Dim Lines() As TaoLine = {}

        Dim rv As Integer = MakeGouseiLines(kaino, Lines, False)
        Dim rvPoly As New ArrayList
        If rv > 0 Then
            rv = Lines2Poly(Lines, rvPoly, True, True)
        End If
        If rv > 0 AndAlso kaidan Then
            Dim kaidanaread As ArrayList = EyukaLapKaidan(kaino)

            Dim kaidanlines() As TaoLine = {}
            For i As Integer = 0 To kaidanaread.Count - 1
                ' The entries of kaidanaread are boxed slot numbers, and they are converted
                ' implicitly to Integer for MakeLines.
                rv = MakeLines(TaoMember.KAIDAN, kaino, kaidanaread(i), kaidanlines)
                If rv > 0 Then
                    AddLines(Lines, kaidanlines, 0)
                End If
            Next
            kaidanaread = EyukaLapKaidan3(kaino)
            For i As Integer = 0 To kaidanaread.Count - 1
                rv = MakeLines(TaoMember.KAIDAN3, kaino, kaidanaread(i), kaidanlines)
                If rv > 0 Then
                    AddLines(Lines, kaidanlines, 0)
                End If
            Next
            Call Lines2Poly(Lines, rvPoly, True, True)
        End If

        Return rvPoly
    End Function
    ''' <summary>
    ''' KAIDAN lines are first extended with the KAIDAN lines that overlap GOUSEI lines.
    ''' LineOverlapLine against the MakeKabeLines lines then gives the result, which
    ''' TaoLineGerdIndex tags with g_gerd slots. When that yields nothing, PolyNonLapLine compares
    ''' the polygon of the MakeKabeLines lines with the polygon of the GOUSEI lines instead. Without
    ''' GOUSEI lines, rvline is returned as it stands.
    ''' </summary>
    Public Function SearchWindGerd(kaino As Integer) As TaoLine()
        Dim avec() As TaoLine = {}
        Dim rv As Integer = MakeKabeLines(kaino, avec)
        Dim gouselines() As TaoLine = {}
        Dim gousecnt As Integer = MakeGouseiLines(kaino, gouselines, False)
        Dim kaidanlines() As TaoLine = {}
        rv = MakeKaidanLines(kaino, kaidanlines)
        Dim rvline() As TaoLine = {}
        If rv > 0 Then
            If gousecnt > 0 Then
                Dim goukaidanlines() As TaoLine = {}
                rv = LineOverlapLine(kaidanlines, gouselines, goukaidanlines)
                AddLines(kaidanlines, goukaidanlines, 0)
            End If
            rv = LineOverlapLine(avec, kaidanlines, rvline)
            If 0 < rv Then
                TaoLineGerdIndex(kaino, rvline)
                Return rvline
            End If

        End If
        Dim wallpoly() As PointF = Lines2Poly(avec, True)
        Dim avc2() As TaoLine = {}
        Dim rv2 As Integer = MakeGouseiLines(kaino, avc2, False)
        If rv2 = 0 Then Return rvline

        Dim avecgouse() As PointF = Lines2Poly(avc2, True)

        rvline = PolyNonLapLine(wallpoly, avecgouse)
        Return rvline


    End Function
    ''' <summary>
    ''' For each line, stores in prop the 1-based slot of the first g_gerd member for kaino that
    ''' LineOverLap reports as nonzero, so slot 0 becomes prop 1. Lines with no match keep their
    ''' previous prop.
    ''' </summary>
    Friend Sub TaoLineGerdIndex(kaino As Integer, ByRef tline() As TaoLine)
        Dim mkaiind As Integer = kaino - g_MemberProp(TaoMember.GERD).FirstKai
        Dim mpos1, mpos2, gpos1, gpos2 As PointF
        Dim rv As Integer
        For i As Integer = 0 To tline.Length - 1
            mpos1 = tline(i).pos1
            mpos2 = tline(i).pos2
            For mkey As Integer = 0 To g_gerd.GetLength(1) - 1
                gpos1 = g_gerd(mkaiind, mkey).Pos1
                If gpos1.X = 0 Then Exit For
                gpos2 = g_gerd(mkaiind, mkey).Pos2
                rv = LineOverLap(mpos1, mpos2, gpos1, gpos2)
                If rv <> 0 Then
                    tline(i).prop = mkey + 1
                    Exit For
                End If
            Next
        Next
    End Sub
    ''' <summary>
    ''' Pairs consecutive vertices into segments, so n points give n - 1 lines. A closing edge
    ''' exists only when the last point repeats the first, and fewer than two points give an empty
    ''' array.
    ''' </summary>
    Public Function Poly2Taolines(poly() As PointF) As TaoLine()
        Dim tline() As TaoLine = {}
        Dim lc As Integer = 0

        For i As Integer = 0 To poly.Length - 2
            ReDim Preserve tline(lc)
            tline(lc).pos1 = poly(i)
            tline(lc).pos2 = poly(i + 1)
            lc = lc + 1
        Next
        Return tline
    End Function
    ''' <summary>
    ''' Builds polygons from the GOUSEI lines. With more than one polygon, NakanukeOnly keeps those
    ''' inside the first. With exactly one, PolygonExclude_A removes it from
    ''' taowind.KaiYukaOutline(kaino - 1). When none is built, rvPoly is returned as Lines2Poly left
    ''' it.
    ''' </summary>
    Public Function MakeFukinukeOutLine(kaino As Integer) As ArrayList  '2019/10/3
        Dim Lines() As TaoLine = {}
        Dim Keta As Integer = MakeGouseiLines(kaino, Lines, False)
        Dim rvPoly As New ArrayList

        If Keta > 0 Then
            Keta = Lines2Poly(Lines, rvPoly, True, True)
            If Keta > 1 Then
                rvPoly = NakanukeOnly(rvPoly)

                Return rvPoly
            Else
                Dim uchiwaku As ArrayList = taowind.KaiYukaOutline(kaino - 1)
                Dim pos1() As PointF = ArrayList2PointF(uchiwaku, 0)
                Dim polys2() As PointF = ArrayList2PointF(rvPoly, 0)
                rvPoly = taopolygon.PolygonExclude_A(pos1, polys2)
            End If
        End If
        Return rvPoly
    End Function
    ''' <summary>
    ''' Keeps, in order, the polygons after the first that PolyInclusion reports as Include in the
    ''' first. The first polygon is never returned, so a one-polygon list gives an empty result.
    ''' </summary>
    Private Function NakanukeOnly(poly As ArrayList) As ArrayList
        Dim postmp() As PointF = ArrayList2PointF(poly, 0)
        Dim rvpoly As New ArrayList

        For i As Integer = 1 To poly.Count - 1
            Dim polys2() As PointF = ArrayList2PointF(poly, i)
            Dim inc As TaoInclusion = PolyInclusion(postmp, polys2)

            If inc = TaoInclusion.Include Then rvpoly.Add(poly(i))
        Next
        Return rvpoly
    End Function

    ''' <summary>
    ''' Above g_kaisuu, the result is the GOUSEI polygons after the first; it needs more than two
    ''' lines and more than one polygon, or else it is empty. For kaino = 1 the list is always
    ''' empty. Any other kaino uses polygons from all its KAIDAN and KAIDAN3 slots.
    ''' </summary>
    Public Function FukinukeAreaPoly(kaino As Integer) As ArrayList
        Dim rvPoly As New ArrayList
        Dim Lines() As TaoLine = {}
        If kaino > g_kaisuu Then
            Dim keta As Integer = MakeGouseiLines(kaino, Lines, False)  '0703に修正

            ' Three lines are the fewest that can close a polygon.
            If keta > 2 Then
                keta = Lines2Poly(Lines, rvPoly, True, True)
                If keta > 1 Then
                    ' Index 0 is dropped, so three polygons become two.
                    rvPoly.RemoveAt(0)
                Else
                    rvPoly = New ArrayList
                End If
            End If
            Return rvPoly
        ElseIf kaino = 1 Then
            Return rvPoly
        End If
        Dim oka As Integer = kaino - g_MemberProp(TaoMember.KAIDAN).FirstKai
        Dim tmpLines() As TaoLine = {}
        Dim lc As Integer
        For i As Integer = 0 To g_kaidan.GetLength(1) - 1
            If g_kaidan(oka, i).Pos1.X = 0 Then Exit For
            lc = MakeLines(TaoMember.KAIDAN, kaino, i, tmpLines)
            If lc > 0 Then AddLines(Lines, tmpLines, 0)
        Next
        For i As Integer = 0 To g_kaidan3.GetLength(1) - 1
            If g_kaidan3(oka, i).Area = 0 Then Exit For
            lc = MakeLines(TaoMember.KAIDAN3, kaino, i, tmpLines)
            If lc > 0 Then AddLines(Lines, tmpLines, 0)
        Next
        Call Lines2Poly(Lines, rvPoly, True, True)
        Return rvPoly
    End Function
    ''' <summary>
    ''' Returns the KAIDAN slots for kaino whose Pos1–Pos2 segment gives 0 or more from the
    ''' EyukaLapKaidan overload that takes an offset and two points. MakeGouseiOutLine adds these
    ''' slots' lines to its polygons.
    ''' </summary>
    Private Function EyukaLapKaidan(kaino As Integer) As ArrayList
        Dim rvAL As New ArrayList
        Dim oka As Integer = kaino - g_MemberProp(TaoMember.KAIDAN).FirstKai
        Dim gpos1, gpos2 As PointF
        For mkey As Integer = 0 To g_kaidan.GetLength(1) - 1
            gpos1 = g_kaidan(oka, mkey).Pos1
            If gpos1.X = 0 Then Exit For
            gpos2 = g_kaidan(oka, mkey).Pos2
            If 0 <= EyukaLapKaidan(oka, gpos1, gpos2) Then rvAL.Add(mkey)
        Next
        Return rvAL
    End Function
End Module
