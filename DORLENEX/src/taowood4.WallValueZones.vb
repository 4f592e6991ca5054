' Supplies support points, wall strength values and zone levels to the rest of the taowood4 module
' by searching the level-indexed global member tables (g_colm, g_tuka, g_gerd, g_ewall, g_pewall,
' g_zoning). Most searches subtract g_MemberProp(member).FirstKai from a level number to get a
' table row, walk that row until the first slot whose X is 0, and return the first matching index
' or -1. MemberSupport combines column lookups with CantyGerd, which in turn uses SearchColms, to
' build a sorted Support array for one member. BearingWallValue chains its per-direction overload,
' PEwallValue, EHinWallValidValue and BearingWallVertical into a two-entry result. ZoneHeightCalc
' must run before ZoneLevel, because ZoneLevel reads the g_zoninghei table it fills.
Option Strict Off
Option Explicit On

Imports zenteNix
Imports cyvaRia
Imports System.Linq

Partial Public Module taowood4

    ''' <summary>
    ''' Collects supports in three passes. First it takes columns lying on the member line, for HARI
    ''' from g_colm one level lower and for MOYA from g_tuka. Next it takes the segments returned by
    ''' CantyGerd that reach either end of the member. Last, only for HARI and only while an end is
    ''' still open, it takes g_gerd members whose span contains that end. arr records which ends
    ''' (Cross_Pos1_Star, Cross_Pos2_End) already have a support, so each later pass adds at most
    ''' one support per end.
    ''' </summary>
    Public Function MemberSupport(ByVal kaino As Integer, ByVal member As TaoLoadMember, ByVal smem As TaoMember) As Support()
        Dim sarray(-1) As Support
        Dim scnt As Integer
        Dim pos As Single
        Dim pt1 As TaoLINEPOINT
        Dim arr As ArrayList
        Dim pnt As PointF
        Dim colms(,) As TaoColm
        Dim searchmem As TaoMember
        Dim sk As Integer
        Dim cekl() As TaoLoadMember
        Dim arr2 As ArrayList

        scnt = 0
        arr = New ArrayList
        ' colms is left empty so that, for any other smem, sk = -1 skips the first pass entirely.
        ReDim colms(-1, -1)
        searchmem = Nothing
        If smem = TaoMember.HARI Then
            searchmem = TaoMember.HASIRA
            ' HARI reads columns from the row one below kaino (extra -1), while MOYA reads g_tuka
            ' on kaino's own row.
            sk = kaino - 1 - g_MemberProp(searchmem).FirstKai
            colms = g_colm
        ElseIf smem = TaoMember.MOYA Then
            searchmem = TaoMember.TUKA
            sk = kaino - g_MemberProp(searchmem).FirstKai
            colms = g_tuka
        Else
            sk = -1
        End If
        If sk >= 0 Then
            For i As Integer = 0 To colms.GetLength(1) - 1
                pnt = colms(sk, i).Pos
                If pnt.X = 0 Then Exit For
                pt1 = LineAndPoint(member.Pos1, member.Pos2, pnt)
                ' The test relies on the TaoLINEPOINT ordering: any result from Cross_Pos1_Star
                ' through Cross_Pos2_End counts as lying on the member.
                If pt1 >= TaoLINEPOINT.Cross_Pos1_Star AndAlso pt1 <= TaoLINEPOINT.Cross_Pos2_End Then
                    ' sarray starts with length 0 and grows by one per hit, so a member with no
                    ' supports returns an empty array.
                    ReDim Preserve sarray(scnt)
                    sarray(scnt).member = searchmem
                    sarray(scnt).index = i
                    sarray(scnt).pos = pnt
                    scnt += 1
                    ' Only exact end hits are recorded in arr; a column in the middle adds a
                    ' support but leaves both ends open for the later passes.
                    If pt1 = TaoLINEPOINT.Cross_Pos1_Star Then
                        If Not arr.Contains(TaoLINEPOINT.Cross_Pos1_Star) Then arr.Add(TaoLINEPOINT.Cross_Pos1_Star)
                    End If
                    If pt1 = TaoLINEPOINT.Cross_Pos2_End Then
                        If Not arr.Contains(TaoLINEPOINT.Cross_Pos2_End) Then arr.Add(TaoLINEPOINT.Cross_Pos2_End)
                    End If
                End If
            Next
        End If

        ' sk is reused here as the GERD row, and the HARI fallback loop below also reads g_gerd
        ' with this value.
        sk = kaino - g_MemberProp(TaoMember.GERD).FirstKai
        arr2 = New ArrayList
        ' arr2 comes back parallel to cekl, so arr2(ii) is the g_gerd index of segment cekl(ii).
        cekl = CantyGerd(sk, arr2)
        If cekl.Length > 0 Then
            For ii As Integer = 0 To cekl.Count - 1
                pt1 = LineAndPoint(cekl(ii).Pos1, cekl(ii).Pos2, member.Pos1)
                If Not arr.Contains(TaoLINEPOINT.Cross_Pos1_Star) Then
                    If pt1 <= TaoLINEPOINT.Cross_Pos1_Star AndAlso pt1 < TaoLINEPOINT.Cross_Pos2_End Then
                        ReDim Preserve sarray(scnt)
                        sarray(scnt).member = TaoMember.HARI
                        sarray(scnt).index = arr2(ii)
                        sarray(scnt).pos = member.Pos1
                        ' Only supports made from CantyGerd segments carry an arr list, holding
                        ' TaoMember.FREE.
                        sarray(scnt).arr = New ArrayList
                        sarray(scnt).arr.Add(TaoMember.FREE)
                        scnt += 1
                        arr.Add(TaoLINEPOINT.Cross_Pos1_Star)
                    End If
                End If
                If Not arr.Contains(TaoLINEPOINT.Cross_Pos2_End) Then
                    pt1 = LineAndPoint(cekl(ii).Pos1, cekl(ii).Pos2, member.Pos2)
                    If pt1 <= TaoLINEPOINT.Cross_Pos1_Star AndAlso pt1 < TaoLINEPOINT.Cross_Pos2_End Then
                        ReDim Preserve sarray(scnt)
                        sarray(scnt).member = TaoMember.HARI
                        sarray(scnt).index = arr2(ii)
                        sarray(scnt).pos = member.Pos2
                        sarray(scnt).arr = New ArrayList
                        sarray(scnt).arr.Add(TaoMember.FREE)
                        scnt += 1
                        arr.Add(TaoLINEPOINT.Cross_Pos2_End)
                    End If
                End If
            Next
        End If
        ' The fallback runs only while at least one end is still unsupported. It exits as soon as
        ' both ends are recorded, so a single g_gerd entry can supply both.
        If arr.Count < 2 Then
            If smem = TaoMember.HARI Then
                For i As Integer = 0 To g_gerd.GetLength(1) - 1
                    If g_gerd(sk, i).Pos1.X = 0 Then Exit For
                    If Not arr.Contains(TaoLINEPOINT.Cross_Pos1_Star) Then
                        pt1 = LineAndPoint(g_gerd(sk, i).Pos1, g_gerd(sk, i).Pos2, member.Pos1)
                        ' Here both bounds are strict, so the end must fall strictly inside the
                        ' g_gerd span and not on its endpoints.
                        If pt1 > TaoLINEPOINT.Cross_Pos1_Star AndAlso pt1 < TaoLINEPOINT.Cross_Pos2_End Then
                            ReDim Preserve sarray(scnt)
                            sarray(scnt).member = TaoMember.HARI
                            sarray(scnt).index = i
                            sarray(scnt).pos = member.Pos1
                            scnt += 1
                            arr.Add(TaoLINEPOINT.Cross_Pos1_Star)
                            If arr.Count = 2 Then Exit For
                        End If
                    End If
                    If Not arr.Contains(TaoLINEPOINT.Cross_Pos2_End) Then
                        pt1 = LineAndPoint(g_gerd(sk, i).Pos1, g_gerd(sk, i).Pos2, member.Pos2)
                        If pt1 > TaoLINEPOINT.Cross_Pos1_Star AndAlso pt1 < TaoLINEPOINT.Cross_Pos2_End Then
                            ReDim Preserve sarray(scnt)
                            sarray(scnt).member = TaoMember.HARI
                            sarray(scnt).index = i
                            sarray(scnt).pos = member.Pos2
                            scnt += 1
                            arr.Add(TaoLINEPOINT.Cross_Pos2_End)
                            If arr.Count = 2 Then Exit For
                        End If
                    End If
                Next
            End If
        End If

        ' Supports are reordered relative to member.Pos1 before returning, so callers get them in
        ' SupportSort order rather than discovery order.
        sarray = sortswap.SupportSort(sarray, member.Pos1)
        Return sarray

    End Function

    ''' <summary>
    ''' For each g_gerd member on row kaiindex with F of 1 or 2, builds a segment from one of its
    ''' ends to a column found on its line one row lower in g_colm. Other positive F values are
    ''' skipped. indexlist receives the g_gerd index of each segment in the same order, and is
    ''' replaced with a fresh list on every call.
    ''' </summary>
    Public Function CantyGerd(ByVal kaiindex As Integer, ByRef indexlist As ArrayList) As TaoLoadMember()
        Dim ctr As Integer
        Dim arr As ArrayList
        Dim cnt2 As Integer
        Dim pos As PointF
        Dim poslist As New ArrayList
        Dim eleTAOLoad() As TaoLoadMember
        Dim cekpt As TaoLINEPOINT

        ReDim eleTAOLoad(-1)
        indexlist = New ArrayList
        ctr = 0
        For iii As Integer = 0 To g_gerd.GetLength(1) - 1
            If g_gerd(kaiindex, iii).Pos1.X = 0 Then Exit For
            If g_gerd(kaiindex, iii).F > 0 Then
                ' SearchColms lists column indices in table order, so arr(0) is the lowest-indexed
                ' column on the line and arr(arr.Count - 1) the highest, not necessarily the
                ' nearest to either end. A g_gerd with F of 1 or 2 needs at least one column on
                ' its line, because both cases read arr.
                arr = SearchColms(kaiindex - 1, g_gerd(kaiindex, iii).Pos1, g_gerd(kaiindex, iii).Pos2, poslist)
                Select Case g_gerd(kaiindex, iii).F
                    Case 1
                        '梁の始点に接続する柱を検索
                        cnt2 = arr(0)
                        ReDim Preserve eleTAOLoad(ctr)
                        eleTAOLoad(ctr).Pos1 = g_gerd(kaiindex, iii).Pos1
                        eleTAOLoad(ctr).Pos2 = g_colm(kaiindex - 1, cnt2).Pos
                        ctr += 1
                        indexlist.Add(iii)
                    Case 2
                        '梁の終点に接続する柱を検索
                        cnt2 = arr(arr.Count - 1)
                        ReDim Preserve eleTAOLoad(ctr)
                        eleTAOLoad(ctr).Pos1 = g_gerd(kaiindex, iii).Pos2
                        eleTAOLoad(ctr).Pos2 = g_colm(kaiindex - 1, cnt2).Pos
                        ctr += 1
                        indexlist.Add(iii)
                End Select

            End If
        Next

        Return eleTAOLoad

    End Function

    ''' <summary>
    ''' Returns the indices of g_colm entries on row kaiindex whose test point lies on the pos1–pos2
    ''' segment, inclusive of both ends. posarray is rebuilt and receives the matching test points
    ''' in the same order as the indices.
    ''' </summary>
    Public Function SearchColms(ByVal kaiindex As Integer, ByVal pos1 As PointF, ByVal pos2 As PointF, ByRef posarray As ArrayList) As ArrayList
        Dim arr As New ArrayList
        Dim cekpos As PointF
        Dim gstart As Boolean
        Dim cekpnt As TaoLINEPOINT
        Dim lineHoukou As Integer

        lineHoukou = Houkou(pos1, pos2)
        posarray = New ArrayList
        For iti As Integer = 0 To g_colm.GetLength(1) - 1
            cekpos = g_colm(kaiindex, iti).Pos
            If cekpos.X = 0 Then Exit For
            ' For an upward line the test point is shifted by C in X, for a rightward line by D in
            ' Y, and any other direction uses Pos unshifted. For example, a column at (3, 0) with
            ' C = 0.5 is tested at (3.5, 0) against an upward line.
            If lineHoukou = TaoHoukou.HoukouUP Then
                cekpos.X += g_colm(kaiindex, iti).C
            ElseIf lineHoukou = TaoHoukou.HoukouRight Then
                cekpos.Y += g_colm(kaiindex, iti).D
            End If
            cekpnt = LineAndPoint(pos1, pos2, cekpos)
            If cekpnt >= TaoLINEPOINT.Cross_Pos1_Star AndAlso cekpnt <= TaoLINEPOINT.Cross_Pos2_End Then
                arr.Add(iti)
                posarray.Add(cekpos)
            Else
            End If
        Next
        Return arr
    End Function

    ''' <summary>
    ''' Finds the column on row kaiindex whose Pos offset by (C, D) equals pos exactly, since the
    ''' distance must be 0. A negative row returns -1 before the table is touched.
    ''' </summary>
    Public Function SearchColm(ByVal kaiindex As Integer, ByVal pos As PointF) As Integer
        Dim arr As New ArrayList
        Dim cekpos As PointF

        If kaiindex < 0 Then Return -1
        For iti As Integer = 0 To g_colm.GetLength(1) - 1
            cekpos = g_colm(kaiindex, iti).Pos
            If cekpos.X = 0 Then Exit For
            cekpos.X += g_colm(kaiindex, iti).C
            cekpos.Y += g_colm(kaiindex, iti).D
            If PointPointLength(pos, cekpos) = 0 Then
                Return iti
            End If
        Next
        Return -1
    End Function

    ''' <summary>
    ''' A wall is listed only when both of its endpoints lie on the pos1–pos2 segment (inclusive),
    ''' so walls that merely cross or extend beyond the segment are excluded.
    ''' </summary>
    Public Function SearchEwalls(ByVal kaiindex As Integer, ByVal pos1 As PointF, ByVal pos2 As PointF) As ArrayList
        Dim arr As New ArrayList
        Dim cekpnt As TaoLINEPOINT

        For iti As Integer = 0 To g_ewall.GetLength(1) - 1
            If g_ewall(kaiindex, iti).Pos1.X = 0 Then Exit For
            cekpnt = LineAndPoint(pos1, pos2, g_ewall(kaiindex, iti).Pos1)
            If cekpnt >= TaoLINEPOINT.Cross_Pos1_Star AndAlso cekpnt <= TaoLINEPOINT.Cross_Pos2_End Then
                cekpnt = LineAndPoint(pos1, pos2, g_ewall(kaiindex, iti).Pos2)
                If cekpnt >= TaoLINEPOINT.Cross_Pos1_Star AndAlso cekpnt <= TaoLINEPOINT.Cross_Pos2_End Then
                    arr.Add(iti)
                End If
            End If
        Next
        Return arr
    End Function

    ''' <summary>
    ''' Same containment rule as SearchEwalls, applied to the g_pewall table.
    ''' </summary>
    Public Function SearchPEwalls(ByVal kaiindex As Integer, ByVal pos1 As PointF, ByVal pos2 As PointF) As ArrayList
        Dim arr As New ArrayList
        Dim cekpnt As TaoLINEPOINT

        For iti As Integer = 0 To g_pewall.GetLength(1) - 1
            If g_pewall(kaiindex, iti).Pos1.X = 0 Then Exit For
            cekpnt = LineAndPoint(pos1, pos2, g_pewall(kaiindex, iti).Pos1)
            If cekpnt >= TaoLINEPOINT.Cross_Pos1_Star AndAlso cekpnt <= TaoLINEPOINT.Cross_Pos2_End Then
                cekpnt = LineAndPoint(pos1, pos2, g_pewall(kaiindex, iti).Pos2)
                If cekpnt >= TaoLINEPOINT.Cross_Pos1_Star AndAlso cekpnt <= TaoLINEPOINT.Cross_Pos2_End Then
                    arr.Add(iti)
                End If
            End If
        Next
        Return arr
    End Function

    ''' <summary>
    ''' Computes the wall value for power directions 1 and 2 from e's fields: A is the spec number,
    ''' B the brace direction, and C is added to g_height(kaino) to give the wall height. Both
    ''' values get the same g_pewall contribution, are capped, and are then scaled by the factor
    ''' from BearingWallVertical. The list is empty when that factor is 0, otherwise it holds the
    ''' direction-1 value followed by the direction-2 value.
    ''' </summary>
    Friend Function BearingWallValue(ByVal kaino As Integer, ByVal e As TaoLoadMember, ByVal hinno As Integer) As ArrayList
        Dim siyouno As Integer
        Dim bracehoukou As Integer
        Dim ds As Single
        Dim miki As Single
        Dim pevalue As Single
        Dim value As Single
        Dim value2 As Single
        Dim kaihei As Single
        Dim v As Single
        Dim arr As ArrayList

        siyouno = e.A
        bracehoukou = e.B
        ds = PointPointLength(e.Pos1, e.Pos2)
        kaihei = g_height(kaino) + e.C
        value = BearingWallValue(siyouno, bracehoukou, 1, kaihei, ds)
        value2 = BearingWallValue(siyouno, bracehoukou, 2, kaihei, ds)

        pevalue = 0
        ' A negative hinno means there is no g_pewall entry, so nothing is added.
        If hinno >= 0 Then pevalue = PEwallValue(kaino, hinno)
        value += pevalue
        value2 += pevalue

        ' The cap is applied before scaling, so a capped 7 with v = 0.8 returns 5.6.
        value = EHinWallValidValue(value)
        value2 = EHinWallValidValue(value2)

        miki = e.E
        v = 1
        ' With E = 0 the factor stays 1 and both values pass through unchanged.
        If miki <> 0 Then v = BearingWallVertical(siyouno, miki, kaihei)
        arr = New ArrayList
        If v > 0 Then
            value *= v
            value2 *= v
            arr.Add(value)
            arr.Add(value2)
        End If

        Return arr
    End Function

    ''' <summary>
    ''' Sums the brace values of the two braces in fields A and B of g_pewall entry index; that
    ''' table's row is kaino - 1.
    ''' </summary>
    Friend Function PEwallValue(ByVal kaino As Integer, ByVal index As Integer) As Single
        Dim em As TaoLoadMember
        Dim value As Single

        em = g_pewall(kaino - 1, index)
        value = g_appdata.g_clshinwall.BraceValue(kaino, em.A, index, "")
        value += g_appdata.g_clshinwall.BraceValue(kaino, em.B, index, "")
        Return value

    End Function

    ''' <summary>
    ''' Result is EwallValue(siyouno) + corrected brace - 0.2 * Value120(siyouno). The brace is
    ''' reduced only for brace kinds 1 to 5.
    ''' </summary>
    Friend Function BearingWallValue(ByVal siyouno As Integer, ByVal bracehoukou As Integer, ByVal powerhoukou As Integer, ByVal wallhei As Single, ByVal walllen As Single) As Single
        Dim value As Single
        Dim brace As Single
        Dim bkubun As Integer
        Dim bhei As Single
        Dim v2, v120 As Single
        Dim k As Single

        value = g_appdata.g_clsewall.EwallValue(siyouno)
        bkubun = g_appdata.g_clsewall.EwallBraceKubun(siyouno)
        '筋交い耐力を求める
        brace = g_appdata.g_clsewall.BraceCorrectionValue(bkubun, bracehoukou, powerhoukou)
        If bkubun > 0 AndAlso bkubun <= 5 Then
            '壁の高さを長さで割った値が3.5を超えるなら筋交い耐力を低減する
            bhei = wallhei / walllen
            If bhei > 3.5F Then
                '低減係数をかけて筋交い耐力を低減する
                k = 3.5F / bhei
                brace *= k
                brace = To45Adust(brace, 2)
            End If
        End If

        v2 = g_appdata.g_clsewall.Value120(siyouno)
        value = value + brace - v2 * 0.2F
        Return value

    End Function

    ''' <summary>
    ''' ds is the horizontal run passed in (e.E from the caller). The angle atan2(ds, wallhei) is
    ''' taken in degrees rounded to 2 places, and below 60 degrees the result is 0, which makes the
    ''' caller drop the wall. Otherwise the factor is sin(angle), squared for brace kinds 1 to 5.
    ''' Example: ds = 2, wallhei = 1 gives 63.43 degrees, sin 0.894, squared 0.8.
    ''' </summary>
    Friend Function BearingWallVertical(ByVal siyouno As Integer, ByVal ds As Single, ByVal wallhei As Single) As Single
        Dim v1 As Single
        Dim d As Single
        Dim v2 As Single
        Dim bkubun As Integer

        v1 = System.Math.Atan2(ds, wallhei)
        d = Math.Round(RadianToDegree(v1), 2)
        If d < 60 Then
            Return 0
        Else
            v2 = System.Math.Sin(v1)
            bkubun = g_appdata.g_clsewall.EwallBraceKubun(siyouno)
            If bkubun > 0 AndAlso bkubun < 6 Then v2 *= v2
            Return v2
        End If
    End Function


    ''' <summary>
    ''' g_calcewallvalue7 selects the ceiling: 0 limits the value to 5 and 1 to 7, where
    ''' SingleCompare returning 1 is the over-limit test. Any other setting returns the value
    ''' unchanged.
    ''' </summary>
    Friend Function EHinWallValidValue(ByVal value As Single) As Single
        If g_appdata.g_calcewallvalue7 = 0 Then
            If SingleCompare(value, 5) = 1 Then
                Return 5
            End If
        ElseIf g_appdata.g_calcewallvalue7 = 1 Then
            If SingleCompare(value, 7) = 1 Then
                Return 7
            End If
        End If

        Return value

    End Function

    ''' <summary>
    ''' This check and the other Ewall*Exist checks visit every slot of g_ewall, including unused
    ''' ones, because they have no X = 0 stop, and return True on the first hit.
    ''' </summary>
    Friend Function EwallHeightExist() As Boolean
        For iti As Integer = 0 To g_ewall.GetLength(1) - 1
            For iki As Integer = 0 To g_ewall.GetLength(0) - 1
                If g_ewall(iki, iti).C <> 0 Then Return True
            Next
        Next
        Return False
    End Function

    Friend Function Ewall120Exist() As Boolean
        For iti As Integer = 0 To g_ewall.GetLength(1) - 1
            For iki As Integer = 0 To g_ewall.GetLength(0) - 1
                ' The A field of each slot is passed to Value120 as a spec number.
                If g_appdata.g_clsewall.Value120(g_ewall(iki, iti).A) > 0 Then Return True
            Next
        Next
        Return False
    End Function

    Friend Function EwallOneBraceExist() As Boolean
        For iti As Integer = 0 To g_ewall.GetLength(1) - 1
            For iki As Integer = 0 To g_ewall.GetLength(0) - 1
                ' B values 1 and 2 are the brace directions this check looks for.
                If g_ewall(iki, iti).B = 1 OrElse g_ewall(iki, iti).B = 2 Then Return True
            Next
        Next
        Return False
    End Function

    Friend Function EwallSlantExist() As Boolean
        For iti As Integer = 0 To g_ewall.GetLength(1) - 1
            For iki As Integer = 0 To g_ewall.GetLength(0) - 1
                ' A slot counts only when D is 1 and E is non-zero.
                If g_ewall(iki, iti).D = 1 AndAlso g_ewall(iki, iti).E <> 0 Then Return True
            Next
        Next
        Return False
    End Function

    Friend Function EwallDiagonalExist() As Boolean
        Dim k As Integer

        For iti As Integer = 0 To g_ewall.GetLength(1) - 1
            For iki As Integer = 0 To g_ewall.GetLength(0) - 1
                ' LoadMemberHoukou results above 2 are the ones counted here.
                k = LoadMemberHoukou(g_ewall(iki, iti))
                If k > 2 Then Return True
            Next
        Next
        Return False
    End Function

    ''' <summary>
    ''' Fills row zno of g_zoninghei with fields A to E of g_zoning(0, zno) for columns 0 to
    ''' g_totalkaisuu. The ReDim runs first, so when g_skipflor is below 2 the table is left all
    ''' zeros.
    ''' </summary>
    Public Sub ZoneHeightCalc()
        Dim f As Integer
        Dim i As Integer
        Dim h As Single

        ReDim g_zoninghei(5, 4)
        If g_skipflor < 2 Then Exit Sub
        For zno As Integer = 1 To g_zoning.GetLength(1) - 1
            h = 0
            With g_zoning(0, zno)
                For f = 0 To g_totalkaisuu
                    Select Case f
                        Case 0
                            h = .A
                        Case 1
                            h = .B
                        Case 2
                            h = .C
                        Case 3
                            h = .D
                        Case 4
                            h = .E
                    End Select
                    g_zoninghei(zno, f) = h
                Next
            End With
        Next
    End Sub

    ''' <summary>
    ''' Finds the first g_zoning entry whose Zone equals ZoneNo - 1 and returns that entry's
    ''' g_zoninghei value at column Kai. It returns 0 when none matches, when ZoneNo is 1 or less,
    ''' or when g_skipflor is below 2.
    ''' </summary>
    Public Function ZoneLevel(ByVal ZoneNo As Integer, ByVal Kai As Integer) As Single
        Dim z As Single
        Dim i As Integer
        Dim a As Single

        If g_skipflor < 2 Or ZoneNo <= 1 Then Return 0
        For ten As Integer = 0 To g_zoning.GetLength(1) - 1
            If g_zoning(0, ten).Zone = ZoneNo - 1 Then
                a = g_zoninghei(ten, Kai)
                Exit For
            End If
        Next
        Return a

    End Function

    ''' <summary>
    ''' Zone is a bit mask in which bit value 2^n selects g_zoning index n. A single bit reads that
    ''' index directly, and several bits give the lowest level among them, using 100 as the start
    ''' value and turning it back to 0 if nothing was read. Example: Zone = 6 returns the smaller of
    ''' ZoneIndexKaiLevel(1, L) and ZoneIndexKaiLevel(2, L).
    ''' </summary>
    Public Function ZoneLowLevel(ByVal Zone As Integer, ByVal LevelIndex As Integer) As Single
        Dim lv As Single
        Dim i As Integer
        Dim a As Integer
        Dim v As Single
        Dim m As Single

        If g_skipflor < 2 Or Zone <= 1 Then Return 0
        Select Case Zone
            Case 2 '0001
                m = ZoneIndexKaiLevel(1, LevelIndex)
            Case 4 '0010
                m = ZoneIndexKaiLevel(2, LevelIndex)
            Case 8 '0100
                m = ZoneIndexKaiLevel(3, LevelIndex)
            Case 16 '1000
                m = ZoneIndexKaiLevel(4, LevelIndex)
            Case Else
                m = 100
                For ind As Integer = 0 To g_zoning.GetLength(1) - 1
                    If g_zoning(0, ind).Pos1.X = 0 Then Exit For
                    ' Bit 1 maps to index 0, which ZoneIndexKaiLevel always returns as 0, so a
                    ' mask that includes it gives a minimum of at most 0.
                    a = Zone And CInt(Math.Pow(2, ind))
                    If a <> 0 Then
                        v = ZoneIndexKaiLevel(ind, LevelIndex)
                        If m > v Then m = v
                    End If
                Next
                If m = 100 Then m = 0
        End Select
        Return m

    End Function

    ''' <summary>
    ''' LevelIndex 0 to 3 selects field A to D of g_zoning(0, ZoneIndex). Any other LevelIndex, or a
    ''' ZoneIndex of 0 or less, gives 0.
    ''' </summary>
    Public Function ZoneIndexKaiLevel(ByVal ZoneIndex As Integer, ByVal LevelIndex As Integer) As Single
        Dim r As TaoRectMember
        Dim lv As Single

        If ZoneIndex <= 0 Then Return 0
        r = g_zoning(0, ZoneIndex)
        Select Case LevelIndex
            Case 0
                lv = r.A
            Case 1
                lv = r.B
            Case 2
                lv = r.C
            Case 3
                lv = r.D
        End Select
        Return lv
    End Function

    ''' <summary>
    ''' Mirror of ZoneLowLevel that returns the highest level among the masked zones, using -10 as
    ''' the start value; -10 becomes 0 when no bit matched.
    ''' </summary>
    Public Function ZoneHiLevel(ByVal Zone As Integer, ByVal LevelIndex As Integer) As Single
        Dim lv As Single
        Dim i As Integer
        Dim a As Integer
        Dim v As Single
        Dim m As Single

        If g_skipflor < 2 Or Zone <= 1 Then Return 0
        Select Case Zone
            Case 2
                m = ZoneIndexKaiLevel(1, LevelIndex)
            Case 4
                m = ZoneIndexKaiLevel(2, LevelIndex)
            Case 8
                m = ZoneIndexKaiLevel(3, LevelIndex)
            Case 16
                m = ZoneIndexKaiLevel(4, LevelIndex)
            Case Else
                m = -10
                For ind As Integer = 0 To g_zoning.GetLength(1) - 1
                    If g_zoning(0, ind).Pos1.X = 0 Then Exit For
                    a = Zone And CInt(Math.Pow(2, ind))
                    If a <> 0 Then
                        v = ZoneIndexKaiLevel(ind, LevelIndex)
                        If m < v Then m = v
                    End If
                Next
                If m = -10 Then m = 0
        End Select

        Return m

    End Function
    ''' <summary>
    ''' Returns 0 for no zone or a single-bit mask (0, 1, 2, 4, 8, 16) and 1 for any other value. 3,
    ''' 5, 6 and 7 fall through their empty case to the final Return 1.
    ''' </summary>
    Public Function MulutiZone(ByVal Zone As Integer) As Integer
        Select Case Zone
            Case 0, 1, 2, 4, 8, 16
                Return 0
            Case 3, 5, 6, 7
        End Select
        Return 1
    End Function

    ''' <summary>
    ''' Returns the index of the first stored member on kaino's row whose line LineOverLap reports
    ''' as overlapping data. lap is written only on a hit, so its value is unchanged when -1 is
    ''' returned.
    ''' </summary>
    Public Function LineMemberLap(ByVal kaino As Integer, ByVal member As TaoMember, ByVal data As TaoLoadMember, ByRef lap As Integer) As Integer
        Dim gm(,) As TaoLoadMember
        Dim kaim As Integer
        Dim overlap As Integer
        gm = LoadMemberData(member)
        kaim = kaino - g_MemberProp(member).FirstKai
        For kamegawa As Integer = 0 To gm.GetLength(1) - 1
            If gm(kaim, kamegawa).Pos1.X = 0 Then Exit For
            overlap = LineOverLap(data.Pos1, data.Pos2, gm(kaim, kamegawa).Pos1, gm(kaim, kamegawa).Pos2)
            If LineOverLapTrue(overlap) Then
                lap = overlap
                Return kamegawa
            End If
        Next
        Return -1
    End Function

    ''' <summary>
    ''' A stored polygon with Area 0 ends the row. The first polygon with a positive PolyOverlap
    ''' result is returned, and that result is passed back through lap.
    ''' </summary>
    Public Function PolyMemberlap(ByVal kaino As Integer, ByVal member As TaoMember, ByVal data As TaoPolyLoad, ByRef lap As Integer) As Integer
        Dim kaim As Integer
        Dim overlap As Integer
        Dim gm(,) As TaoPolyLoad
        Dim psp() As PointF

        gm = PolyMemberData(member)
        kaim = kaino - g_MemberProp(member).FirstKai
        psp = data.pos
        For kamegawa As Integer = 0 To gm.GetLength(1) - 1
            If gm(kaim, kamegawa).Area = 0 Then Exit For
            overlap = PolyOverlap(psp, gm(kaim, kamegawa).pos)
            If overlap > 0 Then
                lap = overlap
                Return kamegawa
            End If
        Next
        Return -1
    End Function

    ''' <summary>
    ''' Looks for a stored polygon matching data exactly. It needs the same point count, a reference
    ''' point equal to (Gx, Gy), and matches among the first ccn - 1 points. On success it returns
    ''' ccn (matchcount + 1) rather than the polygon's index, and -1 when nothing matches.
    ''' </summary>
    Public Function PolyMemberlap(ByVal kaino As Integer, ByVal member As TaoMember, ByVal data As TaoPolyLoad) As Integer
        Dim kaim As Integer
        Dim matchcount As Integer
        Dim gm(,) As TaoPolyLoad
        Dim psp() As PointF
        Dim aki As PointF
        Dim area As Single
        Dim ar As Single
        Dim gp As PointF
        Dim ccn As Integer
        Dim hk() As PointF
        Dim mm As PointF
        Dim ggl As PointF

        gm = PolyMemberData(member)
        kaim = kaino - g_MemberProp(member).FirstKai
        psp = data.pos
        ' aki's coordinates go to PolyArea, and aki is then the point compared with each stored
        ' polygon's (Gx, Gy).
        area = PolyArea(psp, aki.X, aki.Y)
        ccn = psp.Length
        For kamegawa As Integer = 0 To gm.GetLength(1) - 1
            If gm(kaim, kamegawa).Area = 0 Then Exit For
            hk = gm(kaim, kamegawa).pos
            ar = gm(kaim, kamegawa).Area
            gp = New PointF(gm(kaim, kamegawa).Gx, gm(kaim, kamegawa).Gy)
            If ccn = hk.Length Then
                If PointPointLength(aki, gp) = 0 Then
                    matchcount = 0
                    ' Every pairing of the first ccn - 1 points on each side is counted, so a
                    ' point equal to two stored points adds 2. Example: ccn = 5 with each of the
                    ' first 4 points matched once returns 5.
                    For kami As Integer = 0 To ccn - 2
                        mm = psp(kami)
                        For yama As Integer = 0 To ccn - 2
                            If PointPointLength(mm, hk(yama)) = 0 Then matchcount += 1
                        Next
                    Next
                    If matchcount = ccn - 1 Then
                        Return matchcount + 1
                    End If
                End If
            End If
        Next
        Return -1
    End Function

    ''' <summary>
    ''' Returns the first stored member whose box, taken from its two endpoints with direction
    ''' normalised by HoukouChange when Houkou is HoukouDNRight or later, contains both endpoints of
    ''' data according to AreaPoint = 0.
    ''' </summary>
    Public Function LineRectMemberlap(ByVal kaino As Integer, ByVal member As TaoMember, ByVal data As TaoLoadMember) As Integer
        Dim kaim As Integer
        Dim pos1 As PointF
        Dim pos2 As PointF
        Dim j As Integer
        Dim epos1 As PointF
        Dim epos2 As PointF
        Dim gml(,) As TaoLoadMember

        pos1 = data.Pos1
        pos2 = data.Pos2
        gml = LoadMemberData(member)
        kaim = kaino - g_MemberProp(member).FirstKai
        For k As Integer = 0 To gml.GetLength(1) - 1
            If gml(kaim, k).Pos1.X = 0 Then Exit For
            epos1 = gml(kaim, k).Pos1
            epos2 = gml(kaim, k).Pos2
            j = Houkou(epos1, epos2)
            If j < TaoHoukou.HoukouDNRight Then
            Else
                HoukouChange(epos1, epos2, True)
            End If
            j = AreaPoint(epos1, epos2, pos1, True)
            If j = 0 Then
                j = AreaPoint(epos1, epos2, pos2, True)
                If j = 0 Then Return k
            Else
                j = AreaPoint(epos1, epos2, pos1, True)
                If j = 0 Then
                    j = AreaPoint(epos1, epos2, pos2, True)
                    If j = 0 Then Return k
                End If
            End If
        Next k
        Return -1
    End Function

    ''' <summary>
    ''' Exact-position lookup: the first column-type entry on kaino's row whose Pos equals pos, or
    ''' -1.
    ''' </summary>
    Public Function ColmMemberLap(ByVal kaino As Integer, ByVal member As TaoMember, ByVal pos As PointF) As Integer
        '柱と天井スラブのlap: 天井スラブの座標が四隅ではなく柱と同sくらにある場合検出できないので追加
        Dim kaim As Integer
        Dim gm(,) As TaoColm

        gm = ColmMemberData(member)
        kaim = kaino - g_MemberProp(member).FirstKai
        For k As Integer = 0 To gm.GetLength(1) - 1
            If gm(kaim, k).Pos.X = 0 Then Exit For
            If PointPointLength(pos, gm(kaim, k).Pos) = 0 Then
                Return k
            End If
        Next k
        Return -1
    End Function

    ''' <summary>
    ''' Tries two containment tests per stored member. If its first end lies in the pos1–pos2 box,
    ''' both of its ends must lie there. Otherwise both pos1 and pos2 must lie in the member's own
    ''' box. When the first end is inside but the second is not, the reverse test is not tried for
    ''' that member.
    ''' </summary>
    Public Function LineRectMemberlap(ByVal kaino As Integer, ByVal member As TaoMember, ByVal pos1 As PointF, ByVal pos2 As PointF) As Integer
        Dim kaim As Integer
        Dim epos1 As PointF
        Dim epos2 As PointF
        Dim j As Integer
        Dim gml(,) As TaoLoadMember

        gml = LoadMemberData(member)
        kaim = kaino - g_MemberProp(member).FirstKai
        '壁の配列に部材があるか検索し，存在する場合はその部材の座標をgmに代入しループ抜け出す
        For k As Integer = 0 To gml.GetLength(1) - 1
            If gml(kaim, k).Pos1.X = 0 Then Exit For
            epos1 = gml(kaim, k).Pos1
            epos2 = gml(kaim, k).Pos2
            '検索対象の部材の始終点のうち少なくとも一つが引数のpos1,pos2が存在する四角い範囲内部または辺上にあればTrue
            j = AreaPoint(pos1, pos2, epos1, True)
            If j = 0 Then
                j = AreaPoint(pos1, pos2, epos2, True)
                If j = 0 Then Return k
            Else
                j = AreaPoint(epos1, epos2, pos1, True)
                If j = 0 Then
                    j = AreaPoint(epos1, epos2, pos2, True)
                    If j = 0 Then Return k
                End If
            End If
        Next k
        Return -1
    End Function

    '指定の位置にある部材(pos1からpos2で表される四角の範囲内)があるかを探し，あればそのindexを返す
    Public Function RectMemberlap(ByVal kaino As Integer, ByVal member As TaoMember, ByVal pos1 As PointF, ByVal pos2 As PointF) As Integer
        Dim kaim As Integer
        Dim gm(,) As TaoRectMember
        Dim e1, e2 As PointF

        ' HoukouChange normalises the search corners first, so the caller may pass them in either
        ' order.
        gm = RectMemberData(member)
        kaim = kaino - g_MemberProp(member).FirstKai
        HoukouChange(pos1, pos2, True)
        '部材の配列を順次検索し，pos1からpos2で表される四角の範囲内に部材があればそのindexをループを抜け，返す
        '壁の検索，装飾の検索，斜め壁部分の検索に使われる
        For k As Integer = 0 To gm.GetLength(1) - 1
            If gm(kaim, k).Pos1.X = 0 Then Exit For
            e1 = gm(kaim, k).Pos1
            e2 = gm(kaim, k).Pos2
            If RectLap(e1, e2, pos1, pos2) Then Return k
        Next k
        Return -1
    End Function

    ''' <summary>
    ''' kaim outside the table rows returns -1. With exitfor False, slots whose X is 0 are still
    ''' compared, so the whole row is scanned.
    ''' </summary>
    Public Function SearchColmTypeMember(ByVal kaino As Integer, ByVal member As TaoMember, ByVal pos As PointF, Optional ByVal exitfor As Boolean = True) As Integer
        Dim gm(,) As TaoColm
        Dim kaim As Integer
        Dim e1 As PointF

        gm = ColmMemberData(member)
        kaim = kaino - g_MemberProp(member).FirstKai
        If kaim >= gm.GetLength(0) OrElse kaim < 0 Then Return -1
        For k As Integer = 0 To gm.GetLength(1) - 1
            If gm(kaim, k).Pos.X = 0 Then
                If exitfor Then
                    Exit For
                End If
            End If
            e1 = gm(kaim, k).Pos
            If PointPointLength(pos, e1) = 0 Then Return k
        Next
        Return -1

    End Function

    ''' <summary>
    ''' Matches pos against each HASIRA column's Pos offset by (C, D) on kaino's row, as SearchColm
    ''' does, and returns the first exact match or -1.
    ''' </summary>
    Public Function SearchColmUpperPos(ByVal kaino As Integer, ByVal pos As PointF) As Integer
        Dim pos2 As PointF
        Dim kaim As Integer
        Dim c As Single
        Dim d As Single

        kaim = kaino - g_MemberProp(TaoMember.HASIRA).FirstKai
        For iti As Integer = 0 To g_colm.GetLength(1) - 1
            pos2 = g_colm(kaim, iti).Pos
            If pos2.X = 0 Then Exit For
            c = g_colm(kaim, iti).C
            d = g_colm(kaim, iti).D
            If c <> 0 OrElse d <> 0 Then
                c = c
            End If
            pos2.X += c
            pos2.Y += d
            If PointPointLength(pos, pos2) = 0 Then
                Return iti
            End If
        Next
        Return -1
    End Function

    ''' <summary>
    ''' Both ends must match in the same order, so a stored member drawn from pos2 to pos1 is not
    ''' found. A row below FirstKai returns -1, and exitfor False scans past slots whose X is 0.
    ''' </summary>
    Public Function SearchLineMember(ByVal kaino As Integer, ByVal member As TaoMember, ByVal pos1 As PointF, ByVal pos2 As PointF, Optional ByVal exitfor As Boolean = True) As Integer
        Dim kaim As Integer
        Dim gm(,) As TaoLoadMember

        kaim = kaino - g_MemberProp(member).FirstKai
        If kaim < 0 Then Return -1
        gm = LoadMemberData(member)
        For k As Integer = 0 To gm.GetLength(1) - 1
            If gm(kaim, k).Pos1.X = 0 Then
                If exitfor Then Exit For
            End If
            If PointPointLength(pos1, gm(kaim, k).Pos1) = 0 Then
                If PointPointLength(pos2, gm(kaim, k).Pos2) = 0 Then
                    Return k
                End If
            End If
        Next

        Return -1

    End Function

End Module
