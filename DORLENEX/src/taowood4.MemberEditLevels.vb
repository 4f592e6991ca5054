' Edits the per-floor member tables: it adds members parsed from text after an overlap check,
' deletes them by zeroing their position while returning a text record of what was removed, moves
' their points, and reads or writes their numeric properties A to F. The member methods pick a
' handler from the DrawTool kind in g_MemberProp, then follow a read-modify-write pattern. In that
' pattern a *MemberData call fills a local copy and returns the requested index on success, and
' the matching *MemberDataSet writes the copy back only after that read succeeded. Some methods
' take an absolute floor number and others one relative to g_MemberProp(mem).FirstKai, converting
' by adding or subtracting FirstKai. The roof-plane routines derive vertex heights for g_yanemen
' polygons from a slope and an eave level along the first edge, and shift whole floors of planes
' up or down.
Option Explicit On
Imports zenteNix

Partial Public Module taowood4

    ''' <summary>
    ''' Parses memdata into the object for the member's drawing kind, asks the matching *lap
    ''' function whether it overlaps an existing member on floor kaino, and adds it only when that
    ''' function returns -1.
    ''' </summary>
    Friend Sub MemberAdd(mem As TaoMember, kaino As Integer, memdata As String)
        Dim index As Integer
        ' Each branch sets index. An index of 0 or more means an overlap was found: nothing is
        ' added and the Beep below sounds. Any other negative value neither adds nor beeps.
        Select Case g_MemberProp(mem).DrawTool
            Case TaoMemberType.POINT
                Dim colm As TaoColm = MaketaoColmMember(memdata)
                index = ColmMemberLap(kaino, mem, colm.Pos)
                If index = -1 Then
                    TaoColmMemberAdd(mem, kaino, colm)
                End If
            Case TaoMemberType.LINE
                Dim ld As TaoLoadMember = MaketaoLoadMember(memdata)
                Dim type As Integer
                index = LineMemberLap(kaino, mem, ld, type)
                If index = -1 Then
                    TaoLoadMemberAdd(mem, kaino, ld)
                End If
            Case TaoMemberType.RECT
                Dim rt As TaoRectMember = MakeRectMember(memdata)
                index = RectMemberlap(kaino, mem, rt.Pos1, rt.Pos2)
                If index = -1 Then
                    TaoRectMemberAdd(mem, kaino, rt)
                End If
            Case TaoMemberType.LINERECT
                Dim ld As TaoLoadMember = MaketaoLoadMember(memdata)
                index = LineRectMemberlap(kaino, mem, ld)
                If index = -1 Then
                    TaoLoadMemberAdd(mem, kaino, ld)
                End If
            Case TaoMemberType.POLY
                Dim poly As TaoPolyLoad = MakeTaoPolymember(memdata)
                index = PolyMemberlap(kaino, mem, poly)
                If index = -1 Then
                    TaoPolyMemberAdd(mem, kaino, poly)
                End If
            Case Else
                ' A kind with no branch returns here, before the Beep check, so nothing is parsed,
                ' added or sounded.
                Exit Sub
        End Select
        If index >= 0 Then Beep()
    End Sub
    ''' <summary>
    ''' Removes one member by zeroing its position (or, for polygons, its area and centroid) and
    ''' returns a record of what was removed. The record is "mem/floor/index/" followed by the
    ''' member's SaveData text, or "" when the read fails or the kind has no branch.
    ''' </summary>
    Friend Function MemberDel(mem As TaoMember, kaiindex As Integer, index As Integer) As String
        Dim kind As TaoMemberType = g_MemberProp(mem).DrawTool
        Dim kaiindex1 As Integer
        Dim memstr As String
        memstr = ""
        ' kaiindex is relative to the member's first floor, while the record stores the absolute
        ' floor. For example, FirstKai 2 and kaiindex 0 give kaiindex1 = 2.
        kaiindex1 = kaiindex + g_MemberProp(mem).FirstKai
        ' The enum value of mem is written as an integer. For example, member value 5, floor 2 and
        ' slot 7 give the prefix "5/2/7/".
        Dim f1str As String = CInt(mem).ToString & "/" & kaiindex1.ToString & "/" & index.ToString & "/"
        Select Case kind
            Case TaoMemberType.LINE
                Dim load As New TaoLoadMember

                ' The record is built only when the read returns the requested index, so a failed
                ' read leaves memstr empty and nothing is changed.
                If LoadMemberData(mem, kaiindex, index, load) = index Then
                    ' The record is taken before Pos1 is zeroed, so it keeps the member's original
                    ' coordinates.
                    memstr = f1str & load.SaveData()
                    load.Pos1 = New PointF(0, 0)

                    If LoadMemberDataSet(mem, kaiindex, index, load) = index Then
                        ' The floor's coordinate lists are rebuilt from the members left on it.
                        taowooddata.PosDataArraySet(kaiindex1)
                        ' The rebuilt X and Y lists are sorted in ascending order after every line
                        ' deletion, before anything else reads them.
                        g_posxarray(kaiindex1).Sort()
                        g_posyarray(kaiindex1).Sort()
                    End If
                End If
            Case TaoMemberType.LINERECT
                Dim ld As New TaoLoadMember

                If LoadMemberData(mem, kaiindex, index, ld) = index Then
                    memstr = f1str & ld.SaveData()
                    ld.Pos1 = New PointF(0, 0)

                    If LoadMemberDataSet(mem, kaiindex, index, ld) = index Then
                    End If
                End If
            Case TaoMemberType.POINT
                Dim cm As New TaoColm

                If ColmMemberData(mem, kaiindex, index, cm) = index Then
                    memstr = f1str & cm.SaveData()
                    cm.Pos = New PointF(0, 0)

                    If ColmMemberDataSet(mem, kaiindex, index, cm) = index Then
                    End If
                End If
            Case TaoMemberType.POLY
                Dim pl As New TaoPolyLoad
                Dim wid As Integer = PolyMemberData(mem, kaiindex, index, pl)

                If wid = index Then
                    memstr = f1str & pl.SaveData()
                    ' Polygons are cleared through Area and centroid rather than a point. The
                    ' roof-plane loops in this module treat Area = 0 as the end of the used slots.
                    pl.Area = 0
                    pl.Gx = 0
                    pl.Gy = 0

                    If PolyMemberDataSet(mem, kaiindex, index, pl) = index Then
                    End If
                End If
            Case TaoMemberType.RECT
                Dim rt As New TaoRectMember

                If RectMemberData(mem, kaiindex, index, rt) = index Then
                    memstr = f1str & rt.SaveData()
                    rt.Pos1 = New PointF(0, 0)

                    If RectMemberDataSet(mem, kaiindex, index, rt) = index Then
                    End If
                End If
        End Select
        Return memstr
    End Function
    ''' <summary>
    ''' Returns the SaveData text of one member, or "" if the read fails or the kind has no branch.
    ''' Unlike MemberDel, kaino here is absolute and is turned into a relative index by subtracting
    ''' FirstKai. For example, kaino 3 with FirstKai 2 gives kaiindex 1.
    ''' </summary>
    Friend Function TaoMemberSaveData(mem As TaoMember, kaino As Integer, index As Integer) As String
        Dim kind As TaoMemberType = g_MemberProp(mem).DrawTool
        Dim kaiindex As Integer = kaino - g_MemberProp(mem).FirstKai
        Dim memberdata As String = ""

        Select Case kind
            ' LINE and LINERECT share TaoLoadMember storage, so one branch serves both.
            Case TaoMemberType.LINE, TaoMemberType.LINERECT
                Dim load As New TaoLoadMember
                Dim j As Integer = LoadMemberData(mem, kaiindex, index, load)
                If j = index Then
                    memberdata = load.SaveData()
                End If
            Case TaoMemberType.RECT
                Dim rt As New TaoRectMember
                Dim j As Integer = RectMemberData(mem, kaiindex, index, rt)
                If j = index Then
                    memberdata = rt.SaveData()
                End If
            Case TaoMemberType.POINT
                Dim cl As New TaoColm
                Dim j As Integer = ColmMemberData(mem, kaiindex, index, cl)
                If j = index Then
                    memberdata = cl.SaveData()
                End If
            Case TaoMemberType.POLY
                Dim pl As New TaoPolyLoad
                Dim j As Integer = PolyMemberData(mem, kaiindex, index, pl)
                If j = index Then
                    memberdata = pl.SaveData()
                End If
        End Select
        Return memberdata
    End Function
    ''' <summary>
    ''' Only RECT and POLY members are moved here. RECT takes its two corners from pos(0) and
    ''' pos(1), so pos needs at least two entries. Any other kind is left untouched.
    ''' </summary>
    Friend Sub TaoMemberPosSet(mem As TaoMember, kaiindex As Integer, index As Integer, pos() As PointF)
        Dim kind As TaoMemberType = g_MemberProp(mem).DrawTool
        If mem = TaoMember.KABE Then
            mem = mem
        End If

        Select Case kind
            Case TaoMemberType.RECT
                TaoRectMemberPosSet(mem, kaiindex, index, pos(0), pos(1))
            Case TaoMemberType.POLY
                PolyMemberPosSet(mem, kaiindex, index, pos)
        End Select
    End Sub
    ''' <summary>
    ''' Replaces a polygon's outline and recomputes its area and centroid from the new points. The
    ''' vertex heights Z are kept from the stored polygon.
    ''' </summary>
    Friend Sub PolyMemberPosSet(mem As TaoMember, kaiindex As Integer, index As Integer, pos() As PointF)
        Dim area As Single
        Dim gx As Single
        Dim gy As Single
        ' PolyArea returns the area and fills gx and gy with the centroid. The area is stored as
        ' returned, without taking its absolute value.
        area = taogrfx.PolyArea(pos, gx, gy)
        Dim xa As New ArrayList
        Dim ya As New ArrayList
        taovalue.PointF2ArrayList(pos, xa, ya)
        ' The current record is read only to reuse its Z array with the new outline.
        Dim poly As TaoPolyLoad = PolyMemberData(mem, kaiindex, index)

        Dim z() As Single = poly.Z
        TaoPolyMemberPosSet(mem, kaiindex, index, pos, z, area, gx, gy)
    End Sub

    ''' <summary>
    ''' Moves a column to pos using the shared read-modify-write pattern. When the read fails,
    ''' nothing is written.
    ''' </summary>
    Friend Sub TaoColmMemberPosSet(mem As TaoMember, kaiindex As Integer, index As Integer, pos As PointF)
        Dim cl As New TaoColm
        Dim j As Integer = ColmMemberData(mem, kaiindex, index, cl)
        If j = index Then
            cl.Pos = pos
            j = ColmMemberDataSet(mem, kaiindex, index, cl)
            If j = index Then
            End If
        End If
    End Sub
    ''' <summary>
    ''' Sets both end points of a line member. The write happens only after LoadMemberData confirms
    ''' the slot.
    ''' </summary>
    Friend Sub TaoLoadMemberPosSet(mem As TaoMember, kaiindex As Integer, index As Integer, pos1 As PointF, pos2 As PointF)
        Dim ld As New TaoLoadMember
        If mem = TaoMember.KABE Then
            mem = mem
        End If
        Dim j As Integer = LoadMemberData(mem, kaiindex, index, ld)
        If j = index Then
            ld.Pos1 = pos1
            ld.Pos2 = pos2
            j = LoadMemberDataSet(mem, kaiindex, index, ld)
            If j = index Then
            End If
        End If
    End Sub
    ''' <summary>
    ''' Sets the two corners of a rectangle member, writing only after a successful read.
    ''' </summary>
    Friend Sub TaoRectMemberPosSet(mem As TaoMember, kaiindex As Integer, index As Integer, pos1 As PointF, pos2 As PointF)
        Dim rt As New TaoRectMember
        Dim j As Integer = RectMemberData(mem, kaiindex, index, rt)
        If j = index Then
            rt.Pos1 = pos1
            rt.Pos2 = pos2
            j = RectMemberDataSet(mem, kaiindex, index, rt)
            If j = index Then
            End If
        End If
    End Sub
    ''' <summary>
    ''' Stores the outline, heights, area and centroid exactly as given. Nothing is recomputed here,
    ''' so callers such as PolyMemberPosSet must pass values that match pos. Attributes A to F are
    ''' kept from the stored record.
    ''' </summary>
    Friend Sub TaoPolyMemberPosSet(mem As TaoMember, kaiindex As Integer, index As Integer, pos() As PointF, z() As Single, _
                                   area As Single, gx As Single, gy As Single)
        Dim pl As New TaoPolyLoad
        Dim j As Integer = PolyMemberData(mem, kaiindex, index, pl)
        If j = index Then
            pl.Area = area
            pl.Gx = gx
            pl.Gy = gy
            pl.pos = pos
            pl.Z = z
            j = PolyMemberDataSet(mem, kaiindex, index, pl)
            If j = index Then
            End If
        End If
    End Sub
    ''' <summary>
    ''' Finds the slot in g_nokipoly whose first vertex lies exactly on (x, y), scanning every slot
    ''' of the floor's row. It returns the slot index, or -max when no slot matches.
    ''' </summary>
    Friend Function YaneGroupDataIndex(kaino As Integer, x As Single, y As Single) As Integer
        ' The row is kaino minus 2, so kaino must be at least 2 for the array access to be valid.
        Dim ki As Integer = kaino - 2
        Dim max As Integer = g_nokipoly.GetLength(1)
        Dim pos As New PointF
        For i As Integer = 0 To max - 1
            pos = g_nokipoly(ki, i).pos(0)
            ' The match needs a distance of exactly 0, so a point off by any fraction is not
            ' found.
            If taovalue.PointPointLength(x, y, pos.X, pos.Y) = 0 Then Return i
        Next
        ' The miss value is the negated slot count. For example, with 8 slots a miss returns -8.
        ' With zero slots the loop is skipped and the result is 0.
        Return -max
    End Function
    ''' <summary>
    ''' Returns the first slot on the floor's row whose Area is 0, treating that as the first free
    ''' slot. It returns -max when every slot has a nonzero area.
    ''' </summary>
    Friend Function YaneGroupKaiMaxIndex(kaino As Integer) As Integer
        Dim ki As Integer = kaino - 2
        Dim max As Integer = g_nokipoly.GetLength(1)
        For i As Integer = 0 To max - 1
            If g_nokipoly(ki, i).Area = 0 Then Return i
        Next
        Return -max
    End Function
    ''' <summary>
    ''' Sets one attribute, chosen by propindex, on a member of any kind by handing off to the
    ''' handler for its drawing kind.
    ''' </summary>
    Friend Sub TaoMemberPropSet(mem As TaoMember, kaiindex As Integer, index As Integer, propindex As Integer, prop As Single)
        Dim kind As TaoMemberType = g_MemberProp(mem).DrawTool
        Select Case kind
            Case TaoMemberType.LINE, TaoMemberType.LINERECT
                TaoLoadMemberPropSet(mem, kaiindex, index, propindex, prop)
            Case TaoMemberType.POINT
                TaoColmMemberPropSet(mem, kaiindex, index, propindex, prop)
            Case TaoMemberType.POLY
                TaoPolyMemberPropSet(mem, kaiindex, index, propindex, prop)
            Case TaoMemberType.RECT
                TaoRectMemberPropSet(mem, kaiindex, index, propindex, prop)
        End Select
    End Sub
    ''' <summary>
    ''' propindex 0 to 5 selects A to F. Any other value changes no field, but the unchanged record
    ''' is still written back.
    ''' </summary>
    Friend Sub TaoLoadMemberPropSet(mem As TaoMember, kaiindex As Integer, index As Integer, propindex As Integer, prop As Single)
        Dim ld As New TaoLoadMember
        Dim j As Integer = LoadMemberData(mem, kaiindex, index, ld)
        If j = index Then
            Select Case propindex
                Case 0
                    ld.A = prop
                Case 1
                    ld.B = prop
                Case 2
                    ld.C = prop
                Case 3
                    ld.D = prop
                Case 4
                    ld.E = prop
                Case 5
                    ld.F = prop
            End Select
            LoadMemberDataSet(mem, kaiindex, index, ld)
        End If
    End Sub
    ''' <summary>
    ''' Array form: prop(0) goes to A, prop(1) to B, and so on, through the per-kind handler.
    ''' </summary>
    Friend Sub TaoMemberPropSet(mem As TaoMember, kaiindex As Integer, index As Integer, prop() As Single)
        Dim kind As TaoMemberType = g_MemberProp(mem).DrawTool
        Select Case kind
            Case TaoMemberType.LINE
                TaoLoadMemberPropSet(mem, kaiindex, index, prop)
            Case TaoMemberType.LINERECT
                TaoLoadMemberPropSet(mem, kaiindex, index, prop)
            Case TaoMemberType.POINT
                TaoColmMemberPropSet(mem, kaiindex, index, prop)
            Case TaoMemberType.POLY
                TaoPolyMemberPropSet(mem, kaiindex, index, prop)
            Case TaoMemberType.RECT
                TaoRectMemberPropSet(mem, kaiindex, index, prop)
        End Select
    End Sub
    ''' <summary>
    ''' Returns all attributes of a member. POINT members give 4 values (A to D) and the other kinds
    ''' give 6 (A to F). A kind with no branch gives a zero-length array.
    ''' </summary>
    Friend Function TaoMemberPropGet(mem As TaoMember, kaiindex As Integer, index As Integer) As Single()
        Dim kind As TaoMemberType = g_MemberProp(mem).DrawTool
        Dim prop(-1) As Single

        Select Case kind
            Case TaoMemberType.LINE
                prop = TaoLoadMemberPropGet(mem, kaiindex, index)
            Case TaoMemberType.LINERECT
                prop = TaoLoadMemberPropGet(mem, kaiindex, index)
            Case TaoMemberType.POINT
                prop = TaoColmMemberPropGet(mem, kaiindex, index)
            Case TaoMemberType.POLY
                prop = TaoPolyMemberPropGet(mem, kaiindex, index)
            Case TaoMemberType.RECT
                prop = TaoRectMemberPropGet(mem, kaiindex, index)
        End Select
        Return prop
    End Function
    ''' <summary>
    ''' Returns one attribute. The value on a failed read or an out-of-range propindex depends on
    ''' the kind: -1 for POINT and 0 for the others.
    ''' </summary>
    Friend Function TaoMemberPropGet(mem As TaoMember, kaiindex As Integer, index As Integer, propindex As Integer) As Single
        Dim kind As TaoMemberType = g_MemberProp(mem).DrawTool
        Dim prop As Single

        Select Case kind
            Case TaoMemberType.LINE
                prop = TaoLoadMemberPropGet(mem, kaiindex, index, propindex)
            Case TaoMemberType.LINERECT
                prop = TaoLoadMemberPropGet(mem, kaiindex, index, propindex)
            Case TaoMemberType.POINT
                prop = TaoColmMemberPropGet(mem, kaiindex, index, propindex)
            Case TaoMemberType.POLY
                prop = TaoPolyMemberPropGet(mem, kaiindex, index, propindex)
            Case TaoMemberType.RECT
                prop = TaoRectMemberPropGet(mem, kaiindex, index, propindex)
        End Select
        Return prop
    End Function
    ''' <summary>
    ''' Columns carry only A to D, so only propindex 0 to 3 changes a field. The record is written
    ''' back either way.
    ''' </summary>
    Friend Sub TaoColmMemberPropSet(mem As TaoMember, kaiindex As Integer, index As Integer, propindex As Integer, prop As Single)
        Dim ld As New TaoColm
        Dim j As Integer = ColmMemberData(mem, kaiindex, index, ld)
        If j = index Then
            Select Case propindex
                Case 0
                    ld.A = prop
                Case 1
                    ld.B = prop
                Case 2
                    ld.C = prop
                Case 3
                    ld.D = prop
            End Select
            ColmMemberDataSet(mem, kaiindex, index, ld)
        End If
    End Sub
    ''' <summary>
    ''' Copies prop into A to D in order. Entries past index 3 are ignored, and a shorter array
    ''' leaves the later fields as stored. For example, {5, 6} sets only A and B.
    ''' </summary>
    Friend Sub TaoColmMemberPropSet(mem As TaoMember, kaiindex As Integer, index As Integer, prop() As Single)
        Dim ld As New TaoColm
        Dim j As Integer = ColmMemberData(mem, kaiindex, index, ld)
        If j = index Then
            For i As Integer = 0 To prop.Length - 1
                Select Case i
                    Case 0
                        ld.A = prop(i)
                    Case 1
                        ld.B = prop(i)
                    Case 2
                        ld.C = prop(i)
                    Case 3
                        ld.D = prop(i)
                End Select
            Next
            j = ColmMemberDataSet(mem, kaiindex, index, ld)
            If j = index Then
            End If
        End If
    End Sub
    ''' <summary>
    ''' On a failed read the four-element array is returned as all zeros.
    ''' </summary>
    Friend Function TaoColmMemberPropGet(mem As TaoMember, kaiindex As Integer, index As Integer) As Single()
        Dim ld As New TaoColm
        Dim prop(3) As Single
        Dim j As Integer = ColmMemberData(mem, kaiindex, index, ld)
        If j = index Then
            prop(0) = ld.A
            prop(1) = ld.B
            prop(2) = ld.C
            prop(3) = ld.D
        End If
        Return prop
    End Function
    Friend Function TaoColmMemberPropGet(mem As TaoMember, kaiindex As Integer, index As Integer, propindex As Integer) As Single
        Dim ld As New TaoColm
        ' -1 is what the caller gets when the read fails or propindex is outside 0 to 3.
        Dim prop As Single = -1

        Dim j As Integer = ColmMemberData(mem, kaiindex, index, ld)
        If j = index Then

            Select Case propindex
                Case 0
                    prop = ld.A
                Case 1
                    prop = ld.B
                Case 2
                    prop = ld.C
                Case 3
                    prop = ld.D
            End Select
        End If
        Return prop
    End Function
    ''' <summary>
    ''' Copies prop into A to F in order. Extra entries are ignored, and missing ones leave the
    ''' stored values in place.
    ''' </summary>
    Friend Sub TaoLoadMemberPropSet(mem As TaoMember, kaiindex As Integer, index As Integer, prop() As Single)
        Dim ld As New TaoLoadMember

        Dim j As Integer = LoadMemberData(mem, kaiindex, index, ld)
        If j = index Then
            For i As Integer = 0 To prop.Length - 1
                Select Case i
                    Case 0
                        ld.A = prop(i)
                    Case 1
                        ld.B = prop(i)
                    Case 2
                        ld.C = prop(i)
                    Case 3
                        ld.D = prop(i)
                    Case 4
                        ld.E = prop(i)
                    Case 5
                        ld.F = prop(i)
                End Select
            Next
            j = LoadMemberDataSet(mem, kaiindex, index, ld)
            If j = index Then
            End If
        End If
    End Sub
    ''' <summary>
    ''' A failed read returns six zeros.
    ''' </summary>
    Friend Function TaoLoadMemberPropGet(mem As TaoMember, kaiindex As Integer, index As Integer) As Single()
        Dim ld As New TaoLoadMember
        Dim prop(5) As Single
        Dim j As Integer = LoadMemberData(mem, kaiindex, index, ld)
        If j = index Then
            prop(0) = ld.A
            prop(1) = ld.B
            prop(2) = ld.C
            prop(3) = ld.D
            prop(4) = ld.E
            prop(5) = ld.F
        End If
        Return prop
    End Function
    ''' <summary>
    ''' A failed read or a propindex outside 0 to 5 returns 0.
    ''' </summary>
    Friend Function TaoLoadMemberPropGet(mem As TaoMember, kaiindex As Integer, index As Integer, propindex As Integer) As Single
        Dim ld As New TaoLoadMember
        Dim prop As Single
        Dim j As Integer = LoadMemberData(mem, kaiindex, index, ld)
        If j = index Then
            Select Case propindex
                Case 0
                    prop = ld.A
                Case 1
                    prop = ld.B
                Case 2
                    prop = ld.C
                Case 3
                    prop = ld.D
                Case 4
                    prop = ld.E
                Case 5
                    prop = ld.F
            End Select
        End If
        Return prop
    End Function

    ''' <summary>
    ''' propindex 0 to 5 selects A to F of a rectangle. Other values write the record back
    ''' unchanged.
    ''' </summary>
    Friend Sub TaoRectMemberPropSet(mem As TaoMember, kaiindex As Integer, index As Integer, propindex As Integer, prop As Single)
        Dim ld As New TaoRectMember
        Dim j As Integer = RectMemberData(mem, kaiindex, index, ld)
        If j = index Then
            Select Case propindex
                Case 0
                    ld.A = prop
                Case 1
                    ld.B = prop
                Case 2
                    ld.C = prop
                Case 3
                    ld.D = prop
                Case 4
                    ld.E = prop
                Case 5
                    ld.F = prop
            End Select
            RectMemberDataSet(mem, kaiindex, index, ld)
        End If
    End Sub
    ''' <summary>
    ''' Copies prop into the rectangle's A to F in order, ignoring entries beyond the sixth.
    ''' </summary>
    Friend Function TaoRectMemberPropSet(mem As TaoMember, kaiindex As Integer, index As Integer, prop() As Single) As Integer
        Dim ld As New TaoRectMember

        Dim j As Integer = RectMemberData(mem, kaiindex, index, ld)
        If j = index Then
            For i As Integer = 0 To prop.Length - 1
                Select Case i
                    Case 0
                        ld.A = prop(i)
                    Case 1
                        ld.B = prop(i)
                    Case 2
                        ld.C = prop(i)
                    Case 3
                        ld.D = prop(i)
                    Case 4
                        ld.E = prop(i)
                    Case 5
                        ld.F = prop(i)
                End Select
            Next
            j = RectMemberDataSet(mem, kaiindex, index, ld)
            If j = index Then
            End If
        End If
    End Function
    ''' <summary>
    ''' Returns A to F of a rectangle, or six zeros when the read fails.
    ''' </summary>
    Friend Function TaoRectMemberPropGet(mem As TaoMember, kaiindex As Integer, index As Integer) As Single()
        Dim ld As New TaoRectMember
        Dim prop(5) As Single
        Dim j As Integer = RectMemberData(mem, kaiindex, index, ld)
        If j = index Then
            prop(0) = ld.A
            prop(1) = ld.B
            prop(2) = ld.C
            prop(3) = ld.D
            prop(4) = ld.E
            prop(5) = ld.F
        End If
        Return prop
    End Function
    ''' <summary>
    ''' Returns one rectangle attribute, or 0 on a failed read or an unknown propindex.
    ''' </summary>
    Friend Function TaoRectMemberPropGet(mem As TaoMember, kaiindex As Integer, index As Integer, propindex As Integer) As Single
        Dim ld As New TaoRectMember
        Dim prop As Single

        Dim j As Integer = RectMemberData(mem, kaiindex, index, ld)
        If j = index Then
            Select Case propindex
                Case 0
                    prop = ld.A
                Case 1
                    prop = ld.B
                Case 2
                    prop = ld.C
                Case 3
                    prop = ld.D
                Case 4
                    prop = ld.E
                Case 5
                    prop = ld.F
            End Select
        End If
        Return prop
    End Function
    ''' <summary>
    ''' propindex 0 to 5 selects A to F of a polygon. Outline, heights, area and centroid are left
    ''' as read.
    ''' </summary>
    Friend Sub TaoPolyMemberPropSet(mem As TaoMember, kaiindex As Integer, index As Integer, propindex As Integer, prop As Single)
        Dim ld As New TaoPolyLoad
        Dim j As Integer = PolyMemberData(mem, kaiindex, index, ld)
        If j = index Then
            Select Case propindex
                Case 0
                    ld.A = prop
                Case 1
                    ld.B = prop
                Case 2
                    ld.C = prop
                Case 3
                    ld.D = prop
                Case 4
                    ld.E = prop
                Case 5
                    ld.F = prop
            End Select
            PolyMemberDataSet(mem, kaiindex, index, ld)
        End If
    End Sub
    ''' <summary>
    ''' Copies prop into the polygon's A to F in order. Entries past the sixth are ignored.
    ''' </summary>
    Friend Sub TaoPolyMemberPropSet(mem As TaoMember, kaiindex As Integer, index As Integer, prop() As Single)
        Dim ld As New TaoPolyLoad
        Dim j As Integer = PolyMemberData(mem, kaiindex, index, ld)
        If j = index Then
            For i As Integer = 0 To prop.Length - 1
                Select Case i
                    Case 0
                        ld.A = prop(i)
                    Case 1
                        ld.B = prop(i)
                    Case 2
                        ld.C = prop(i)
                    Case 3
                        ld.D = prop(i)
                    Case 4
                        ld.E = prop(i)
                    Case 5
                        ld.F = prop(i)
                End Select
            Next
            j = PolyMemberDataSet(mem, kaiindex, index, ld)
            If j = index Then
            End If
        End If
    End Sub
    ''' <summary>
    ''' Returns the polygon's A to F, or six zeros when the read fails.
    ''' </summary>
    Friend Function TaoPolyMemberPropGet(mem As TaoMember, kaiindex As Integer, index As Integer) As Single()
        Dim ld As New TaoPolyLoad
        Dim prop(5) As Single
        Dim j As Integer = PolyMemberData(mem, kaiindex, index, ld)
        If j = index Then
            prop(0) = ld.A
            prop(1) = ld.B
            prop(2) = ld.C
            prop(3) = ld.D
            prop(4) = ld.E
            prop(5) = ld.F
        End If
        Return prop
    End Function
    ''' <summary>
    ''' Returns one polygon attribute, or 0 on a failed read or an unknown propindex.
    ''' </summary>
    Friend Function TaoPolyMemberPropGet(mem As TaoMember, kaiindex As Integer, index As Integer, propindex As Integer) As Single
        Dim pl As New TaoPolyLoad
        Dim prop As Single

        Dim j As Integer = PolyMemberData(mem, kaiindex, index, pl)
        If j = index Then
            Select Case propindex
                Case 0
                    prop = pl.A
                Case 1
                    prop = pl.B
                Case 2
                    prop = pl.C
                Case 3
                    prop = pl.D
                Case 4
                    prop = pl.E
                Case 5
                    prop = pl.F
            End Select
        End If
        Return prop
    End Function
    ''' <summary>
    ''' Shifts every used roof plane on one floor, or on all floors, by updn.
    ''' </summary>
    Friend Sub YanemenLevelChange(kaino As Integer, updn As Single)
        Dim yanemenkaiindex As Integer = g_MemberProp(TaoMember.YANEMEN).FirstKai
        Dim minki As Integer
        Dim maxki As Integer
        ' kaino 0 means every row from 0 to g_totalkaisuu inclusive, so g_yanemen needs at least
        ' g_totalkaisuu + 1 rows. Otherwise the single row is kaino minus the roof's FirstKai. For
        ' example, kaino 3 with FirstKai 2 gives row 1.
        If kaino = 0 Then
            minki = 0
            maxki = g_totalkaisuu
        Else
            minki = kaino - yanemenkaiindex
            maxki = minki
        End If
        ' A floor below the roof's first floor gives a negative row, and nothing is changed.
        If minki < 0 Then Exit Sub
        Dim pos As New ArrayList
        For k As Integer = minki To maxki
            For i As Integer = 0 To g_yanemen.GetLength(1) - 1
                ' Slots are scanned in order, and the first one with Area 0 ends that floor. A
                ' used plane stored after an empty slot is therefore not shifted.
                If g_yanemen(k, i).Area = 0 Then
                    Exit For
                End If
                YanemenLevelChange(k, i, updn)
            Next
        Next
    End Sub
    ''' <summary>
    ''' Moves one roof plane up or down by updn. Every vertex height and the eave level C change by
    ''' the same amount.
    ''' </summary>
    Friend Sub YanemenLevelChange(kaiindex As Integer, index As Integer, updn As Single)
        Dim z() As Single = g_yanemen(kaiindex, index).Z
        Dim go As Single
        ' For example, Z {3000, 3000, 3300} with updn 100 becomes {3100, 3100, 3400}, and C goes
        ' from 3000 to 3100.
        For i As Integer = 0 To z.Count - 1
            go = z(i) + updn
            z(i) = go
        Next
        g_yanemen(kaiindex, index).Z = z
        g_yanemen(kaiindex, index).C += updn
    End Sub
    ''' <summary>
    ''' Recomputes a roof plane in place from its outline, using B as the slope and C as the eave
    ''' level. It fills A, Area, Z, Gx and Gy, and returns the area.
    ''' </summary>
    Public Function YanemenLevelCalc(ByRef member As TaoPolyLoad) As Single
        Dim pos() As PointF = member.pos
        Dim o As PointF
        Dim z() As Single = {}
        ' A records Houkou of the first edge, the edge the slope is measured from.
        Dim ka As Integer = Houkou(pos(0), pos(1))
        Dim koubai As Single = member.B
        Dim KANKAKU As Single = member.C
        member.A = ka
        member.Area = YanemenLevelCalc(pos, koubai, KANKAKU, o, z)
        ' The heights are passed through taovalue.To45Adust with 4 before being stored.
        z = taovalue.To45Adust(z, 4)
        member.Z = z
        member.Gx = o.X
        member.Gy = o.Y
        Return member.Area
    End Function

    ''' <summary>
    ''' Computes a height for each vertex of a roof plane. Vertices 0 and 1 define the eave line at
    ''' nokilevel. Every later vertex rises by its perpendicular distance from that line times
    ''' koubai/10. The function returns the absolute area, and the centroid comes back through gp.
    ''' pos needs at least two points.
    ''' </summary>
    Public Function YanemenLevelCalc(pos() As PointF, koubai As Single, nokilevel As Single, ByRef gp As PointF, ByRef level() As Single) As Single
        Dim po() As PointF = pos
        Dim poly As Single
        Dim max As Integer
        Dim p0 As PointF
        Dim p1 As PointF
        Dim po1 As PointF
        Dim wk As Single
        Dim relop As taogrfx.TaoLINEPOINT
        Dim bai As Single
        Dim jx As Single = gp.X
        Dim jy As Single = gp.Y
        ' gp's incoming values are passed into PolyArea, and the centroid it returns is copied
        ' back into gp.
        poly = taogrfx.PolyArea(po, jx, jy)
        gp.Y = jy
        gp.X = jx
        Dim len As Single = 10
        ' A negative area means the opposite vertex order. Flipping len reverses the slope sign to
        ' match, and the area is returned positive.
        If poly < 0 Then
            len = -10
            poly = -poly
        End If
        max = pos.Length - 1
        ReDim level(max)
        ' The first edge is the eave, so both of its ends sit exactly at nokilevel.
        level(0) = nokilevel
        level(1) = nokilevel
        p0 = pos(0)
        p1 = pos(1)
        ' For example, koubai 4 with a positive area gives bai 0.4, so a vertex 2000 from the eave
        ' line is placed 800 above nokilevel (before the side check below). A koubai of 0 leaves
        ' every vertex at nokilevel.
        bai = koubai / len
        For i As Integer = 2 To max
            level(i) = nokilevel
            If bai <> 0 Then
                wk = taogrfx.PerpendicularPoint(p0, p1, pos(i), po1)
                relop = taogrfx.LineAndPoint(p0, p1, pos(i))
                ' When LineAndPoint returns 20 or more, the distance is negated before the slope
                ' is applied.
                If relop >= 20 Then
                    wk = -wk
                End If
                wk *= bai
                level(i) += taovalue.To45Adust(wk, 4)
            End If
        Next
        Return poly
    End Function
    ''' <summary>
    ''' Rebuilds one stored roof plane from a new slope, eave level and thickness. It writes area,
    ''' centroid, heights, B, C and D. The whole Z array is not passed through To45Adust here,
    ''' unlike the member overload, though heights after the first edge are rounded inside
    ''' YanemenLevelCalc.
    ''' </summary>
    Public Sub YanemenLevelReSet(kaiindex As Integer, index As Integer, koubai As Single, level As Single, thick As Single)
        Dim pos() As PointF = g_yanemen(kaiindex, index).pos
        Dim o As PointF
        Dim z() As Single = {}

        Dim area As Single = YanemenLevelCalc(pos, koubai, level, o, z)
        g_yanemen(kaiindex, index).Area = area
        g_yanemen(kaiindex, index).Gx = o.X
        g_yanemen(kaiindex, index).Gy = o.Y
        g_yanemen(kaiindex, index).Z = z
        g_yanemen(kaiindex, index).B = koubai
        g_yanemen(kaiindex, index).C = level
        g_yanemen(kaiindex, index).D = thick
    End Sub
    ''' <summary>
    ''' Computes heights for a roof piece that takes its level from an original plane with slope
    ''' orgkoubai and level orglevel along the line pos1-pos2. It then sets C to the first height, A
    ''' to the first-edge direction, and Area to the absolute polygon area. The non-cut path reads
    ''' pos(2), so it needs at least three vertices.
    ''' </summary>
    Public Function YanemenPararellLevelCalc(ByRef member As TaoPolyLoad, pos1 As PointF, pos2 As PointF, orgkoubai As Single, orglevel As Single, cut As Boolean) As Single
        Dim pos() As PointF = member.pos
        Dim max As Integer = pos.Length - 1
        Dim z(max) As Single
        Dim len As Single
        Dim p As PointF
        ' B is divided by 10 here to give a rise per unit of distance, matching the /10 used with
        ' orgkoubai.
        Dim koubai As Single = member.B / 10
        Dim relpos As taogrfx.TaoLINEPOINT
        ' In cut mode the heights come from YanemenPararellCutLevel, which also stores Area and C
        ' before they are recomputed below.
        If cut Then
            YanemenPararellCutLevel(member, pos, pos1, pos2, orgkoubai, orglevel)
            z = member.Z
        Else
            len = taogrfx.PerpendicularPoint(pos1, pos2, pos(2), p)

            ' Vertex 2 takes the height of the original plane at its position: orglevel plus its
            ' distance from pos1-pos2 times orgkoubai/10.
            z(2) = orglevel + (len * orgkoubai / 10)
            len = taovalue.PointPointLength(pos(1), pos(2))
            ' Vertex 1 is placed below vertex 2 by the length of edge 1-2 times this piece's own
            ' slope.
            z(1) = z(2) - (len * koubai)
            If relpos = -3 Then
                z(0) = z(1)
            Else
                ' Vertex 0 is set from vertex 1, adjusted by the difference between the two
                ' vertices' distances from the reference line, times this piece's slope.
                len = taogrfx.PerpendicularPoint(pos1, pos2, pos(1), p)
                len -= taogrfx.PerpendicularPoint(pos1, pos2, pos(0), p)
                z(0) = z(1) + (len * koubai)
            End If
            ' Middle vertices rise from z(0) by their signed distance from edge 0-1 times the
            ' slope. They take the same negation on LineAndPoint results of 20 or more as in
            ' YanemenLevelCalc.
            For i As Integer = 3 To max - 1
                len = taogrfx.PerpendicularPoint(pos(0), pos(1), pos(i), p)
                relpos = taogrfx.LineAndPoint(pos(0), pos(1), pos(i))
                If relpos >= 20 Then
                    len = -len
                End If
                z(i) = z(0) + (len * koubai)
            Next
            ' The last vertex is given the height of vertex 0.
            z(max) = z(0)
        End If
        z = taovalue.To45Adust(z, 4)
        member.C = z(0)
        member.Z = z
        Dim ka As Integer = Houkou(pos(0), pos(1))
        member.A = ka
        ' The centroid outputs of PolyArea are passed member.Gx and member.Gy. The stored area is
        ' made positive whatever the vertex order.
        Dim ar As Single = taogrfx.PolyArea(pos, member.Gx, member.Gy)

        member.Area = Math.Abs(ar)
        Return member.Area
    End Function
    ''' <summary>
    ''' Lays a cut roof piece on the original plane. It finds the original plane's height at the
    ''' piece's first vertex and uses that as the eave level for a normal YanemenLevelCalc with the
    ''' original slope. It stores Area, Z and C, and returns the area.
    ''' </summary>
    Private Function YanemenPararellCutLevel(ByRef member As TaoPolyLoad, ByVal po() As PointF, pos1 As PointF, pos2 As PointF, orgkoubai As Single, orglevel As Single) As Single
        Dim max As Integer = po.Length - 1
        Dim z(max) As Single
        Dim p As PointF
        ' For example, orglevel 3000, orgkoubai 4 and a distance of 1500 from pos1-pos2 give an
        ' eave level of 3000 + 1500 × 4 / 10 = 3600.
        Dim len As Single = taogrfx.PerpendicularPoint(pos1, pos2, po(0), p)
        If len = 0 Then
            member.Area = YanemenLevelCalc(po, orgkoubai, orglevel, p, z)
        Else
            Dim wk As Single = orglevel + len * orgkoubai / 10
            member.Area = YanemenLevelCalc(po, orgkoubai, wk, p, z)
        End If
        ' Like the member overload of YanemenLevelCalc, the heights are passed through To45Adust
        ' with 4 before C is taken from the first one.
        z = taovalue.To45Adust(z, 4)
        member.C = z(0)
        member.Z = z

        Return member.Area
    End Function

End Module
