' Holds a building's members in shared two-dimensional arrays, with the first index the floor row
' and the second the slot, plus geometry helpers that work on them. Getter and setter pairs map a
' TaoMember kind to its array and return the slot index on success or -1 for a kind they do not
' handle. Whole-array overloads hand back the arrays themselves. The scanning routines treat a
' slot whose Pos1.X is 0 as the end of that floor's list, and most turn a floor number into a row
' by subtracting the kind's FirstKai in g_MemberProp. The search routines combine these arrays
' with line-crossing and clipping helpers to find walls and beams that meet a load line or a
' polygon.
Imports zenteNix.taogrfx

Partial Public Module taowood4

#Region "member type"

    ''' <summary>
    ''' Indexed like the other member arrays, by floor row and slot; the PolyMemberData accessors do
    ''' not reach it, because they map KAIDAN3 to g_kaidan3.
    ''' </summary>
    Public g_e3kaidan(,) As TaoPolyLoad   '片持壁床伏図用

#End Region

#Region "import"

#Region " kaisuufileinfor "

    Public g_check As String  '検討者
    Public g_del As String     '校閲者

    Public g_gatugengo As Integer

#End Region
#Region " kaisuufileinfor2 "


#End Region

#End Region

#Region "Private structure"

#End Region

    ''' <summary>
    ''' Stores a column-like member into the array for its kind; all five handled kinds share the
    ''' TaoColm type. It returns index on success, and -1 for any other kind or when the store
    ''' throws, for example when an index is out of range.
    ''' </summary>
    Friend Function ColmMemberDataSet(mem As TaoMember, kaiindex As Integer, index As Integer, _
                                                    member As TaoColm) As Integer
        Try
            ' kaiindex is a row offset, not a floor number; callers subtract the kind's FirstKai
            ' before calling.
            Select Case mem
                Case TaoMember.HASIRA
                    g_colm(kaiindex, index) = member
                Case TaoMember.TUKA
                    g_tuka(kaiindex, index) = member
                Case TaoMember.RCHASIRA
                    g_rchasira(kaiindex, index) = member
                Case TaoMember.TEMPPOINT
                    g_temppoint(kaiindex, index) = member
                Case TaoMember.PLOAD
                    g_pload(kaiindex, index) = member
                Case Else
                    Return -1
            End Select

        Catch ex As Exception
            Return -1
        End Try

        Return index

    End Function
    ''' <summary>
    ''' Reads one line or area member into the ByRef argument. It returns index on success and -1
    ''' for an unhandled kind or a failed read; on -1 the argument keeps whatever it held before.
    ''' </summary>
    Friend Function LoadMemberData(mem As TaoMember, kaiindex As Integer, index As Integer, _
                                                    ByRef member As TaoLoadMember) As Integer
        Try
            Select Case mem
                Case TaoMember.EWALL
                    member = g_ewall(kaiindex, index)
                ' HARI and FG share g_gerd, so both kinds read and write the same slots.
                Case TaoMember.HARI, TaoMember.FG
                    member = g_gerd(kaiindex, index)
                Case TaoMember.INWALL
                    member = g_inwall(kaiindex, index)
                Case TaoMember.KABE
                    member = g_wall(kaiindex, index)
                Case TaoMember.BALC
                    member = g_balc(kaiindex, index)
                Case TaoMember.YANE
                    member = g_yane(kaiindex, index)
                Case TaoMember.YUKA
                    member = g_yuka(kaiindex, index)
                Case TaoMember.TEMPLINE
                    member = g_templine(kaiindex, index)
                Case TaoMember.TESURI
                    member = g_tesuri(kaiindex, index)
                Case TaoMember.TUMAKABE
                    member = g_hojyokabe(kaiindex, index)
                Case TaoMember.WLOAD
                    member = g_wload(kaiindex, index)
                Case TaoMember.PEWALL
                    member = g_pewall(kaiindex, index)
                Case TaoMember.MOYA
                    member = g_moya(kaiindex, index)
                Case TaoMember.RCHARI
                    member = g_rchari(kaiindex, index)

                Case Else
                    Return -1
            End Select

        Catch ex As Exception
            Return -1
        End Try

        Return index


    End Function

    ''' <summary>
    ''' Convenience form of the ByRef overload: success is detected by the returned value matching
    ''' index, and any mismatch yields Nothing.
    ''' </summary>
    Friend Function LoadMemberData(mem As TaoMember, kaiindex As Integer, index As Integer) As TaoLoadMember
        Dim mem1 As New TaoLoadMember
        If index = LoadMemberData(mem, kaiindex, index, mem1) Then
            Return mem1
        Else
            Return Nothing
        End If
    End Function


    ''' <summary>
    ''' Write counterpart of LoadMemberData with the same kind-to-array mapping, so a value stored
    ''' here under a kind is read back by that kind there. It returns index, or -1 for an unhandled
    ''' kind or a failed store.
    ''' </summary>
    Friend Function LoadMemberDataSet(mem As TaoMember, kaiindex As Integer, index As Integer, _
                                                    member As TaoLoadMember) As Integer
        Try
            Select Case mem
                Case TaoMember.EWALL
                    g_ewall(kaiindex, index) = member
                Case TaoMember.HARI
                    ' HARI and FG both write into g_gerd, matching the shared read in
                    ' LoadMemberData.
                    g_gerd(kaiindex, index) = member
                Case TaoMember.FG
                    g_gerd(kaiindex, index) = member
                Case TaoMember.INWALL
                    g_inwall(kaiindex, index) = member
                Case TaoMember.KABE
                    g_wall(kaiindex, index) = member
                Case TaoMember.BALC
                    g_balc(kaiindex, index) = member
                Case TaoMember.YANE
                    g_yane(kaiindex, index) = member
                Case TaoMember.YUKA
                    g_yuka(kaiindex, index) = member
                Case TaoMember.TEMPLINE
                    g_templine(kaiindex, index) = member
                Case TaoMember.TESURI
                    g_tesuri(kaiindex, index) = member
                Case TaoMember.TUMAKABE
                    g_hojyokabe(kaiindex, index) = member
                Case TaoMember.WLOAD
                    g_wload(kaiindex, index) = member
                Case TaoMember.PEWALL
                    g_pewall(kaiindex, index) = member
                Case TaoMember.MOYA
                    g_moya(kaiindex, index) = member
                Case TaoMember.RCHARI
                    g_rchari(kaiindex, index) = member

                Case Else
                    Return -1
            End Select

        Catch ex As Exception
            Return -1
        End Try

        Return index

    End Function

    ''' <summary>
    ''' Reads a rectangle member into the ByRef argument. Unlike the load and poly accessors there
    ''' is no Try here, so an out-of-range index raises an exception to the caller instead of
    ''' returning -1.
    ''' </summary>
    Friend Function RectMemberData(mem As TaoMember, kaiindex As Integer, index As Integer, _
                                                    ByRef member As TaoRectMember) As Integer
        Select Case mem
            Case TaoMember.EYUKA
                member = g_eyuka(kaiindex, index)
            Case TaoMember.EBALC
                member = g_ebalc(kaiindex, index)
            Case TaoMember.EV
                member = g_ev(kaiindex, index)
            Case TaoMember.EYANE
                member = g_eyane(kaiindex, index)

            Case TaoMember.ZONING
                member = g_zoning(kaiindex, index)
            Case TaoMember.GOUSEI
                member = g_gousei(kaiindex, index)
            Case TaoMember.KAIDAN
                member = g_kaidan(kaiindex, index)

            Case Else
                Return -1
        End Select

        Return index

    End Function

    ''' <summary>
    ''' Returns a fresh TaoRectMember instead of Nothing when the kind is not one of the seven
    ''' rectangle kinds, so callers cannot use Nothing to detect a miss. An out-of-range index
    ''' raises an exception, because nothing catches it here.
    ''' </summary>
    Friend Function RectMemberData(mem As TaoMember, kaiindex As Integer, index As Integer) As TaoRectMember
        Dim mem1 As New TaoRectMember
        Select Case mem
            Case TaoMember.EYUKA
                mem1 = g_eyuka(kaiindex, index)
            Case TaoMember.EBALC
                mem1 = g_ebalc(kaiindex, index)
            Case TaoMember.EV
                mem1 = g_ev(kaiindex, index)
            Case TaoMember.EYANE
                mem1 = g_eyane(kaiindex, index)

            Case TaoMember.ZONING
                mem1 = g_zoning(kaiindex, index)
            Case TaoMember.GOUSEI
                mem1 = g_gousei(kaiindex, index)
            Case TaoMember.KAIDAN
                mem1 = g_kaidan(kaiindex, index)
            ' MEMLOAD, YUKA, BALC and YANE have empty bodies, so they behave exactly like Case
            ' Else and return the fresh value.
            Case TaoMember.MEMLOAD
            Case TaoMember.YUKA
            Case TaoMember.BALC
            Case TaoMember.YANE
            Case Else

        End Select

        Return mem1

    End Function
    ''' <summary>
    ''' Stores a rectangle member under one of the seven rectangle kinds and returns index, or -1
    ''' for any other kind. With no Try, a bad index raises an exception.
    ''' </summary>
    Friend Function RectMemberDataSet(mem As TaoMember, kaiindex As Integer, index As Integer, _
                                                    member As TaoRectMember) As Integer
        Select Case mem
            Case TaoMember.EYUKA
                g_eyuka(kaiindex, index) = member
            Case TaoMember.EBALC
                g_ebalc(kaiindex, index) = member
            Case TaoMember.EV
                g_ev(kaiindex, index) = member
            Case TaoMember.EYANE
                g_eyane(kaiindex, index) = member

            Case TaoMember.ZONING
                g_zoning(kaiindex, index) = member
            Case TaoMember.GOUSEI
                g_gousei(kaiindex, index) = member
            Case TaoMember.KAIDAN
                g_kaidan(kaiindex, index) = member

            Case Else
                Return -1
        End Select

        Return index

    End Function
    ''' <summary>
    ''' Returns the whole shared array for a line or area kind. Since arrays are reference types,
    ''' writes through the result change the module's data. Kinds stored elsewhere or not at all,
    ''' such as HASIRA or EV, reach the final Return and give Nothing.
    ''' </summary>
    Friend Function LoadMemberData(member As TaoMember) As TaoLoadMember(,)
        Select Case member
            Case TaoMember.EWALL
                Return g_ewall
            Case TaoMember.HARI, TaoMember.FG
                Return g_gerd
            Case TaoMember.INWALL
                Return g_inwall
            Case TaoMember.KABE
                Return g_wall
            Case TaoMember.BALC
                Return g_balc
            Case TaoMember.YANE
                Return g_yane
            Case TaoMember.YUKA
                Return g_yuka
            Case TaoMember.TEMPLINE
                Return g_templine
            Case TaoMember.TESURI
                Return g_tesuri
            Case TaoMember.TUMAKABE
                Return g_hojyokabe
            Case TaoMember.WLOAD
                Return g_wload
            Case TaoMember.PEWALL
                Return g_pewall
            Case TaoMember.MOYA
                Return g_moya
            Case TaoMember.RCHARI
                Return g_rchari

            Case TaoMember.HASIRA

            Case TaoMember.PLOAD

            Case TaoMember.EV

            Case TaoMember.MUNE

            Case TaoMember.YANEMEN

            Case TaoMember.TEMPPOINT

            Case TaoMember.ZONING
            Case TaoMember.TUKA
            Case TaoMember.TARUKI

        End Select
        Return Nothing

    End Function

    ''' <summary>
    ''' Returns the kind on its own when PareMember maps it to itself, otherwise the kind followed
    ''' by its pair, so callers can loop over every kind that belongs together.
    ''' </summary>
    Public Function MemberTypeList(member As TaoMember) As TaoMember()
        Dim pare = PareMember(member)
        If pare = member Then
            Return {member}
        Else
            Return {member, pare}
        End If

    End Function

    ''' <summary>
    ''' Maps a drawing tool category to the fixed list of member kinds drawn with it. A category not
    ''' listed here leaves the initial empty array, so callers get zero items and not Nothing.
    ''' </summary>
    Public Function MemberTypeList(mtype As TaoMemberType) As TaoMember()
        Dim list As TaoMember() = {}
        Select Case mtype
            Case TaoMemberType.POINT
                list = {TaoMember.HASIRA, TaoMember.TUKA, TaoMember.RCHASIRA}
            Case TaoMemberType.LINE
                list = {TaoMember.HARI, TaoMember.EWALL, TaoMember.PEWALL, TaoMember.KABE, TaoMember.INWALL,
                        TaoMember.TESURI, TaoMember.TUMAKABE, TaoMember.MOYA, TaoMember.PLOAD, TaoMember.WLOAD,
                        TaoMember.TEMPLINE, TaoMember.RCHARI, TaoMember.MUNE}
            Case TaoMemberType.RECT
                list = {TaoMember.EYUKA, TaoMember.EBALC, TaoMember.EYANE, TaoMember.GOUSEI,
                        TaoMember.KAIDAN, TaoMember.EV, TaoMember.ZONING}

            Case TaoMemberType.LINERECT
                list = {TaoMember.YUKA, TaoMember.BALC, TaoMember.YANE}
            Case TaoMemberType.POLY
                list = {TaoMember.EYUKA3, TaoMember.EBALC3, TaoMember.EYANE3, TaoMember.YUKA3, TaoMember.BALC3,
                        TaoMember.YANE3, TaoMember.GOUSEI3, TaoMember.KAIDAN3, TaoMember.YANEMEN}

        End Select
        Return list
    End Function

    ''' <summary>
    ''' Whole-array form for the rectangle kinds; it returns the shared array itself, and Nothing
    ''' for the listed line-rect kinds and any other kind.
    ''' </summary>
    Friend Function RectMemberData(member As TaoMember) As TaoRectMember(,)
        Select Case member
            Case TaoMember.EYUKA
                Return g_eyuka
            Case TaoMember.EBALC
                Return g_ebalc
            Case TaoMember.EV
                Return g_ev
            Case TaoMember.EYANE
                Return g_eyane
            Case TaoMember.ZONING
                Return g_zoning
            Case TaoMember.GOUSEI
                Return g_gousei
            Case TaoMember.KAIDAN
                Return g_kaidan
            Case TaoMember.MEMLOAD

            Case TaoMember.YUKA

            Case TaoMember.BALC

            Case TaoMember.YANE

            Case Else

        End Select
        Return Nothing


    End Function

    ''' <summary>
    ''' Reads one polygon load into the ByRef argument. It returns index, or -1 when the kind is not
    ''' one of the ten polygon kinds or the read throws; on -1 the argument is left unchanged.
    ''' </summary>
    Friend Function PolyMemberData(mem As TaoMember, kaiindex As Integer, index As Integer, _
                                                    ByRef member As TaoPolyLoad) As Integer
        Try
            Select Case mem
                Case TaoMember.BALC3
                    member = g_3balc(kaiindex, index)
                Case TaoMember.EBALC3
                    member = g_e3balc(kaiindex, index)
                Case TaoMember.EYANE3
                    member = g_e3yane(kaiindex, index)
                Case TaoMember.EYUKA3
                    member = g_e3yuka(kaiindex, index)
                Case TaoMember.GOUSEI3
                    member = g_gousei3(kaiindex, index)
                Case TaoMember.KAIDAN3
                    member = g_kaidan3(kaiindex, index)
                Case TaoMember.YANE3
                    member = g_3yane(kaiindex, index)
                Case TaoMember.YUKA3
                    member = g_3yuka(kaiindex, index)
                Case TaoMember.YANEMEN
                    member = g_yanemen(kaiindex, index)
                Case TaoMember.NOKIKOUBAI
                    member = g_nokipoly(kaiindex, index)
                Case Else
                    Return -1
            End Select

        Catch ex As Exception
            Return -1
        End Try

        Return index

    End Function

    ''' <summary>
    ''' Unlike the ByRef overload, an unknown kind returns a freshly created TaoPolyLoad and not a
    ''' failure code, and an out-of-range index raises an exception because there is no Try.
    ''' </summary>
    Friend Function PolyMemberData(mem As TaoMember, kaiindex As Integer, index As Integer) As TaoPolyLoad
        Dim rpoly As New TaoPolyLoad
        Select Case mem
            Case TaoMember.BALC3
                rpoly = g_3balc(kaiindex, index)
            Case TaoMember.EBALC3
                rpoly = g_e3balc(kaiindex, index)
            Case TaoMember.EYANE3
                rpoly = g_e3yane(kaiindex, index)
            Case TaoMember.EYUKA3
                rpoly = g_e3yuka(kaiindex, index)
            Case TaoMember.GOUSEI3
                rpoly = g_gousei3(kaiindex, index)
            Case TaoMember.KAIDAN3
                rpoly = g_kaidan3(kaiindex, index)
            Case TaoMember.YANE3
                rpoly = g_3yane(kaiindex, index)
            Case TaoMember.YUKA3
                rpoly = g_3yuka(kaiindex, index)
            Case TaoMember.YANEMEN
                rpoly = g_yanemen(kaiindex, index)
            Case TaoMember.NOKIKOUBAI
                rpoly = g_nokipoly(kaiindex, index)
            Case Else
        End Select

        Return rpoly

    End Function
    ''' <summary>
    ''' Write counterpart of PolyMemberData, using the same ten kinds and returning index or -1.
    ''' </summary>
    Friend Function PolyMemberDataSet(mem As TaoMember, kaiindex As Integer, index As Integer, _
                                                    member As TaoPolyLoad) As Integer
        Try
            Select Case mem
                Case TaoMember.BALC3
                    g_3balc(kaiindex, index) = member
                Case TaoMember.EBALC3
                    g_e3balc(kaiindex, index) = member
                Case TaoMember.EYANE3
                    g_e3yane(kaiindex, index) = member
                Case TaoMember.EYUKA3
                    g_e3yuka(kaiindex, index) = member
                Case TaoMember.GOUSEI3
                    g_gousei3(kaiindex, index) = member
                Case TaoMember.KAIDAN3
                    g_kaidan3(kaiindex, index) = member
                Case TaoMember.YANE3
                    g_3yane(kaiindex, index) = member
                Case TaoMember.YUKA3
                    g_3yuka(kaiindex, index) = member
                Case TaoMember.YANEMEN
                    g_yanemen(kaiindex, index) = member
                Case TaoMember.NOKIKOUBAI
                    g_nokipoly(kaiindex, index) = member
                Case Else
                    Return -1
            End Select

        Catch ex As Exception
            Return -1
        End Try

        Return index

    End Function

    ''' <summary>
    ''' Returns the shared polygon array for a kind, or Nothing for a kind without one.
    ''' </summary>
    Friend Function PolyMemberData(member As TaoMember) As TaoPolyLoad(,)
        Select Case member
            Case TaoMember.EBALC3
                Return g_e3balc
            Case TaoMember.EYANE3
                Return g_e3yane
            Case TaoMember.EYUKA3
                Return g_e3yuka
            Case TaoMember.GOUSEI3
                Return g_gousei3
            Case TaoMember.KAIDAN3
                Return g_kaidan3
            Case TaoMember.YANE3
                Return g_3yane
            Case TaoMember.YUKA3
                Return g_3yuka
            Case TaoMember.BALC3
                Return g_3balc
            Case TaoMember.YANEMEN
                Return g_yanemen
            Case TaoMember.NOKIKOUBAI
                Return g_nokipoly

        End Select
        Return Nothing

    End Function

    ''' <summary>
    ''' Counts the stored line members on floor kaino that overlap any of the checkdata lines.
    ''' memlist receives every slot index scanned before the end sentinel, lapdata receives the
    ''' overlapping ones, and the return value is their count. It returns -1 when the kind is not
    ''' drawn as a line.
    ''' </summary>
    Friend Function LineMemberLap(kaino As Integer, member As TaoMember, ByVal checkdata() As TaoLine, _
                                  ByRef lapdata As ArrayList, ByRef memlist As ArrayList) As Integer
        Dim mtype = g_MemberProp(member).DrawTool
        If mtype <> TaoMemberType.LINE Then Return -1
        Dim mem(,) As TaoLoadMember = LoadMemberData(member)
        ' Row offset: for a kind whose FirstKai is 1, floor 2 reads row 1.
        Dim kaiindex As Integer = kaino - g_MemberProp(member).FirstKai
        Dim lap As Integer
        Dim lapcount As Integer = 0
        Dim listlap As New ArrayList
        memlist = New ArrayList
        For i = 0 To mem.GetLength(1) - 1
            ' A slot with Pos1.X equal to 0 marks the end of this floor's members, so nothing
            ' after it is read.
            If mem(kaiindex, i).Pos1.X = 0 Then Exit For
            memlist.Add(i)
            For j = 0 To checkdata.Length - 1
                lap = LineOverLap(checkdata(j).pos1, checkdata(j).pos2, mem(kaiindex, i).Pos1, mem(kaiindex, i).Pos2)
                If LineOverLapTrue(lap) Then
                    listlap.Add(i)
                    lapcount += 1
                    ' Stop at the first overlapping check line, so each member is counted and
                    ' listed once even when several check lines touch it.
                    Exit For
                End If
            Next
        Next
        lapdata = listlap
        Return lapcount

    End Function
    ''' <summary>
    ''' Turns a line-rect member, stored as two opposite corners, into a closed five-point polygon
    ''' that carries the member's area and its A to F values.
    ''' </summary>
    Friend Function LineRect2PolyLoad(mem As TaoLoadMember) As TaoPolyLoad
        Dim pts(4) As PointF
        Dim Area As Single
        Dim houkouNo As Integer = Houkou(mem.Pos1, mem.Pos2)
        ' The two branches visit the corners in opposite orders. For Pos1 (0,0) and Pos2 (4,3) the
        ' up-right branch gives (0,0),(4,0),(4,3),(0,3),(0,0), and the other branch gives
        ' (0,0),(0,3),(4,3),(4,0),(0,0).
        If houkouNo = TaoHoukou.HoukouUPRIGHT Then
            pts(0) = mem.Pos1
            pts(1) = New PointF(mem.Pos2.X, mem.Pos1.Y)
            pts(2) = mem.Pos2
            pts(3) = New PointF(mem.Pos1.X, mem.Pos2.Y)
            ' The last point repeats the first so that the ring is closed for PolyArea and for
            ' later edge walks.
            pts(4) = pts(0)
            Area = PolyArea(pts)
        Else
            pts(0) = mem.Pos1
            pts(1) = New PointF(mem.Pos1.X, mem.Pos2.Y)
            pts(2) = mem.Pos2
            pts(3) = New PointF(mem.Pos2.X, mem.Pos1.Y)
            pts(4) = pts(0)
            Area = PolyArea(pts)
        End If
        Return New TaoPolyLoad With {.Area = Area, .pos = pts, .A = mem.A, .B = mem.B, .C = mem.C, .D = mem.D, .E = mem.E, .F = mem.F}
    End Function

    ''' <summary>
    ''' Finds the beam coordinates that bound a load line on floor kaino. rP1 comes from the beam
    ''' found at the line's wall-aligned position, and rP2 from the beam found one line length
    ''' further along. Both outputs start at 0 and stay 0 when the first search fails or finds no
    ''' HARI.
    ''' </summary>
    Public Sub SearchFloorBeam(loadmember As TaoLoadMember, loadtype As TaoMember, kaino As Integer, _
                               ByRef rP1 As Single, ByRef rP2 As Single)

        Dim houkouNo As Integer
        Dim member As TaoLoadMember
        Dim BeamLevel As Single
        Dim forcekai As Integer
        Dim listmem As New ArrayList
        rP1 = 0
        rP2 = 0
        member = loadmember
        ' Snaps the working copy onto the first wall it crosses, so that the first beam search
        ' starts from the wall line.
        KabeLineCross(kaino, member.Pos1, member.Pos2)
        houkouNo = Houkou(loadmember.Pos1, loadmember.Pos2)
        Dim p1r As Integer
        Dim mtypet As TaoMember
        ' The search result holds the member kind in item 0 and the slot index in item 1, so at
        ' least two items are needed before either is read.
        Dim listcount As Integer = MemLoadMemberSearch(member, loadtype, kaino, listmem)
        If listcount > 1 Then
            mtypet = listmem(0)
            p1r = listmem(1)
            forcekai = g_MemberProp(mtypet).FirstKai
            Select Case mtypet
                Case TaoMember.HARI
                    If houkouNo = TaoHoukou.HoukouUPRIGHT Then
                        rP1 = g_gerd(kaino - forcekai, p1r).Pos1.Y
                        ' The shift equals the line's own span along its direction. For example,
                        ' with Pos1.Y at 1 and Pos2.Y at 5 the span is 4, so the working line
                        ' moves from 1..5 to 5..9 and the second search looks one span further on.
                        BeamLevel = loadmember.Pos2.Y - loadmember.Pos1.Y
                        member.Pos1.Y += BeamLevel
                        member.Pos2.Y += BeamLevel
                    Else
                        rP1 = g_gerd(kaino - forcekai, p1r).Pos1.X
                        BeamLevel = loadmember.Pos2.X - loadmember.Pos1.X
                        member.Pos1.X += BeamLevel
                        member.Pos2.X += BeamLevel
                    End If
                Case Else

            End Select
        Else
            Exit Sub
        End If
        ' A separate list, so that the second search's items cannot mix with those of the first.
        Dim listmem2 As New ArrayList

        MemLoadMemberSearch(member, loadtype, kaino, listmem2)
        ' If the shifted line meets no beam, rP2 stays 0 while rP1 keeps the first beam's
        ' coordinate.
        If listmem2.Count > 1 Then
            mtypet = listmem2(0)
            p1r = listmem2(1)
            forcekai = g_MemberProp(mtypet).FirstKai
            Select Case mtypet
                Case TaoMember.HARI
                    If houkouNo = TaoHoukou.HoukouUPRIGHT Then
                        rP2 = g_gerd(kaino - forcekai, p1r).Pos1.Y
                    Else
                        rP2 = g_gerd(kaino - forcekai, p1r).Pos1.X
                    End If
                Case Else

            End Select
        Else
            rP2 = 0
        End If

    End Sub
    ''' <summary>
    ''' Looks for the first wall on floor kaino that the line from pos1 to pos2 crosses, and returns
    ''' True if there is one. When offset is True it also slides both points along the line's
    ''' direction so that pos1 sits at the crossing coordinate; the ByRef points are changed in
    ''' place.
    ''' </summary>
    Public Function KabeLineCross(kaino As Integer, ByRef pos1 As PointF, ByRef pos2 As PointF, _
                                  Optional offset As Boolean = True) As Boolean
        ' Walls are indexed by kaino - 1 directly, not through the kind's FirstKai like the other
        ' scans.
        Dim kai As Integer = kaino - 1
        Dim rpos As PointF
        Dim lap As TaoLINEPOINT
        Dim houkouNo As Integer = Houkou(pos1, pos2)
        Dim levelsa As Single
        For i = 0 To g_wall.GetLength(1) - 1
            If g_wall(kai, i).Pos1.X = 0 Then Exit For
            lap = LineCrossPoint(pos1, pos2, g_wall(kai, i).Pos1, g_wall(kai, i).Pos2, rpos)
            ' The crossing is checked twice: first the code for the two lines, then whether the
            ' crossing point lies on the wall segment. Only codes 3 to 5 pass each test.
            If 2 < lap AndAlso lap < 6 Then
                lap = LineAndPoint(g_wall(kai, i).Pos1, g_wall(kai, i).Pos2, rpos)
                If 2 < lap AndAlso lap < 6 Then
                    If offset Then
                        If houkouNo = TaoHoukou.HoukouUPRIGHT Then
                            ' Example: pos1 (3,2), pos2 (3,8) with the crossing at (3,5) gives
                            ' levelsa 3, moving the points to (3,5) and (3,11); the line keeps its
                            ' length.
                            levelsa = rpos.Y - pos1.Y
                            pos1.Y += levelsa
                            pos2.Y += levelsa
                        Else
                            levelsa = rpos.X - pos1.X
                            pos1.X += levelsa
                            pos2.X += levelsa
                        End If
                    End If
                    ' Only the first matching wall in slot order is used; later walls are not
                    ' examined.
                    Return True
                End If
            End If
        Next
        Return False
    End Function

    ''' <summary>
    ''' Returns the zone's height level from ZoneHiLevel on the row for Kai - 1 when g_skipflor is 2
    ''' or more. In the other case the function ends without a Return, so Visual Basic gives the
    ''' default Single, 0.
    ''' </summary>
    Public Function LoadLevel(Kai As Integer, Zone As Integer) As Single
        If Not g_skipflor < 2 Then
            Return ZoneHiLevel(Zone, Kai - 1)
        End If

    End Function

    ''' <summary>
    ''' Collects the beam pieces, and purlin pieces for roof loads, that lie inside a load polygon
    ''' on floor kaino. Each piece becomes a SuportClipMember recording the floor row, the member
    ''' kind, the slot and the clipped line. It returns an empty array when nothing is found.
    ''' </summary>
    Public Function PolyAreaMemberSearch(polyarea() As PointF, loadtype As TaoMember, kaino As Integer _
                                         ) As SuportClipMember()
        Dim clupmemberlist As New ArrayList
        ' Roof kinds check MOYA first, and HARI is always checked, so for roofs the MOYA results
        ' come before the HARI results in the returned array.
        If loadtype = TaoMember.YANE3 OrElse loadtype = TaoMember.YANE Then clupmemberlist.Add(TaoMember.MOYA)

        clupmemberlist.Add(TaoMember.HARI)

        Dim kaiindex As Integer
        Dim mtype As TaoMember
        Dim mem2(,) As TaoLoadMember
        Dim clupline() As TaoLine = {}
        Dim lapret As Integer
        Dim kankeipos1 As PointF
        Dim kankeipos2 As PointF
        ' The polygon's bounding box becomes kankeipos1 (minimum) and kankeipos2 (maximum) and is
        ' passed to every clipping call.
        PolyMinMax(polyarea, kankeipos1.X, kankeipos1.Y, kankeipos2.X, kankeipos2.Y)
        ' The direction of the polygon's first edge decides which member orientations are
        ' relevant; a direction other than the four listed makes every member be skipped.
        Dim houkouNo As Integer = Houkou(polyarea(0), polyarea(1))

        Dim retmem(-1) As SuportClipMember
        Dim retcount As Integer = 0
        For j As Integer = 0 To clupmemberlist.Count - 1
            mtype = clupmemberlist(j)
            kaiindex = kaino - g_MemberProp(mtype).FirstKai

            mem2 = LoadMemberData(mtype)
            For i As Integer = 0 To mem2.GetLength(1) - 1
                Dim pos1 = mem2(kaiindex, i).Pos1
                If pos1.X = 0 Then Exit For

                Dim pos2 = mem2(kaiindex, i).Pos2
                Dim memhoukou As Integer = LoadMemberHoukou(mem2(kaiindex, i))
                Select Case houkouNo
                    Case TaoHoukou.HoukouRight, TaoHoukou.HoukouLeft
                        ' A vertical member, with equal X at both ends, is skipped unless its
                        ' direction value equals LoadMemberDirection.Y.
                        If memhoukou <> LoadMemberDirection.Y AndAlso pos1.X = pos2.X Then Continue For
                        ' clupline is refilled by each call, and only a positive return means it
                        ' holds pieces for this member.
                        lapret = PolyLineCliping(polyarea, pos1, pos2, kankeipos1, kankeipos2, clupline)
                        If lapret > 0 Then
                            For k As Integer = 0 To clupline.Length - 1
                                ' The array grows by one for each piece, so one member that
                                ' crosses the polygon in several places gives several records with
                                ' the same index.
                                ReDim Preserve retmem(retcount)
                                retmem(retcount).kaiindex = kaiindex
                                retmem(retcount).member = mtype
                                retmem(retcount).index = i
                                retmem(retcount).clipline = clupline(k)
                                retcount += 1
                            Next
                        End If
                    Case TaoHoukou.HoukouUP, TaoHoukou.HoukouDN
                        ' A horizontal member, with equal Y at both ends, is skipped unless its
                        ' direction value equals LoadMemberDirection.X.
                        If memhoukou <> LoadMemberDirection.X AndAlso pos1.Y = pos2.Y Then Continue For
                        lapret = PolyLineCliping(polyarea, pos1, pos2, kankeipos1, kankeipos2, clupline)
                        If lapret > 0 Then
                            For k As Integer = 0 To clupline.Length - 1
                                ReDim Preserve retmem(retcount)
                                retmem(retcount).kaiindex = kaiindex
                                retmem(retcount).member = mtype
                                retmem(retcount).index = i
                                retmem(retcount).clipline = clupline(k)
                                retcount += 1
                            Next
                        End If
                    Case Else
                        Continue For

                End Select

            Next
        Next
        Return retmem
    End Function
    ''' <summary>
    ''' Walks consecutive point pairs of a closed polygon and keeps the crossing points with the
    ''' segment from pos1 to pos2. Codes 1 or 2 set the start and codes 6 or 7 set the end. A later
    ''' hit of the same group overwrites the earlier one, and an end with no hit keeps its default.
    ''' </summary>
    Private Function LinePolyCross(poly() As PointF, pos1 As PointF, pos2 As PointF) As TaoLine
        Dim electline As New TaoLine
        Dim kosalap As TaoLINEPOINT
        Dim kosapos As PointF
        Dim kosalapcount As Integer = 0
        For i = 0 To poly.Length - 2
            kosalap = LineCrossPoint(pos1, pos2, poly(i), poly(i + 1), kosapos)
            Select Case kosalap
                Case 1, 2  '交差(一部重なってる)
                    electline.pos1 = kosapos
                    kosalapcount += 1
                Case 6, 7 '交差(一部重なってる)
                    electline.pos2 = kosapos
                    kosalapcount += 1
            End Select
            ' Stop once two hits have been recorded, whichever ends they filled.
            If kosalapcount = 2 Then
                Exit For
            End If
        Next
        Return electline

    End Function

    ''' <summary>
    ''' Direction of a line member, judged from Pos1 towards Pos2, so swapping the ends can change
    ''' the result.
    ''' </summary>
    Public Function LoadMemberHoukou(value As TaoLoadMember) As TaoHoukou
        Return Houkou(value.Pos1, value.Pos2)
    End Function


End Module
