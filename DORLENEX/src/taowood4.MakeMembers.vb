' Builds line, rectangle, column and polygon member records, either from property arrays or from
' comma-separated saved records, and stores them in per-floor two-dimensional global arrays. Each
' Add routine works out the floor row as kaino minus the kind's FirstKai and gets a slot index
' from its own KaiMaxIndex helper. It stops on an out-of-range floor, or beeps and stops on an
' overlap, and grows the arrays when the slot index is negative before picking the target array by
' member kind. Record parsing depends on the global g_tao4data flag, which selects between two
' field layouts. The module also formats coordinates, offsets a closed chain of lines, derives
' vertex levels for a roof-face polygon and supplies per-finish column alignment and width tables.
Option Compare Text
Option Explicit On
Imports zenteNix.taofile
Imports zenteNix.taovalue
Imports zenteNix.taogrfx
Imports cyvaRia

Partial Public Module taowood4
    ''' <summary>
    ''' Fills member.C and member.Z with one level per vertex of po and returns member.Area
    ''' unchanged; member is ByRef, so the caller sees the new levels. po needs at least three
    ''' points. Worked example: orglevel 0, orgkoubai 4 and a value of 500 for po(2) against
    ''' pos1–pos2 give levels(2) = 200. With B = 4 (0.4 per unit) and a 300-long edge po(1)–po(2),
    ''' levels(1) = 200 - 120 = 80.
    ''' </summary>
    Private Function YanemenPararellAddLevel(ByRef member As TaoPolyLoad, ByVal po() As PointF, ByVal pos1 As PointF, ByVal pos2 As PointF, ByVal orgkoubai As Single, ByVal orglevel As Single) As Single
        Dim folength, pararentlevel As Single
        Dim dummy As PointF
        Dim n As Integer = po.Length - 1
        Dim levels(n) As Single
        ' Slope factor per unit length taken from B; B = 4 gives 0.4.
        Dim paramX10 As Single = member.B / 10
        '２－３
        folength = PerpendicularPoint(pos1, pos2, po(2), dummy)
        levels(2) = orglevel + (folength * orgkoubai / 10)
        '１－２
        folength = PointPointLength(po(1), po(2))
        ' Vertex 1 is lower than vertex 2 by the edge length times the slope factor, so the level
        ' falls going from po(2) back to po(1).
        levels(1) = levels(2) - (folength * paramX10)
        '０－１
        Select Case LineCrossPoint(pos1, pos2, po(0), po(1), dummy, 4)
            Case TaoLINEPOINT.TaoParall
                levels(0) = levels(1)
            Case Else
                folength = PerpendicularPoint(pos1, pos2, po(1), dummy)
                folength -= PerpendicularPoint(pos1, pos2, po(0), dummy)
                levels(0) = levels(1) + folength * paramX10
        End Select
        '３～
        For i As Integer = 3 To n - 1
            pararentlevel = PerpendicularPoint(po(0), po(1), po(i), dummy)
            ' LineAndPoint results under 20 keep the value positive and any other result negates
            ' it, so the side of the edge decides whether the level rises or falls.
            Select Case LineAndPoint(po(0), po(1), po(i))
                Case Is < 20
                Case Else
                    pararentlevel = -pararentlevel
            End Select
            levels(i) = levels(0) + pararentlevel * paramX10
        Next
        '最後の一つ直前上部調整
        levels(n) = levels(0)
        ' The last vertex is first given levels(0), then the whole array goes through To45Adust
        ' with 4. The adjusted array becomes member.Z and its first entry becomes member.C.
        levels = To45Adust(levels, 4)
        member.C = levels(0)
        member.Z = levels
        Return member.Area
    End Function

    '絶対位置のＸ座標
    Friend Function AbsPosXArrange(ByVal X As Single, ByVal arrange As Integer) As String
        Select Case arrange
            Case 0 '大きい数値
                Return X.ToString("0.0000")
            Case 1 '通芯または補助芯
                Return JikuNameX(X)
            Case 2 '小さい数値
                Return (X - 3 * g_module).ToString("0.0000")
        End Select
        Return X.ToString("0.0000")
    End Function
    '絶対位置のY座標
    Friend Function AbsPosYArrange(ByVal Y As Single, ByVal arrange As Integer) As String
        Select Case arrange
            Case 0
                Return Y.ToString("0.0000")
            Case 1
                Return JikuNameY(Y)
            Case 2
                Return (Y - 3 * g_module).ToString("0.0000")
        End Select
        Return Y.ToString("0.0000")
    End Function
    '相対位置のＸ座標
    Friend Function RelativePosXArrange(ByVal X As Single, ByVal arrange As Integer) As String
        Select Case arrange
            Case 0
                Return (X + 3 * g_module).ToString("0.0000")
            Case 1
                Return JikuNameX(X + 3 * g_module)
        End Select
        Return X.ToString("0.0000")
    End Function
    '相対位置のY座標
    Friend Function RelativePosYArrange(ByVal Y As Single, ByVal arrange As Integer) As String
        Select Case arrange
            Case 0
                Return (Y + 3 * g_module).ToString("0.0000")
            Case 1
                Return JikuNameY(Y + 3 * g_module)
        End Select
        Return Y.ToString("0.0000")
    End Function
    '与えられた直線をオフSET量で平行移動させそれぞれの交点を求める。その全直線群を返す
    Private Function OffsetCalc(ByVal orglines() As TaoLine, ByVal offsetvalue() As Single) As TaoLine()
        Dim cp As TaoLINEPOINT
        Dim crospo As PointF
        Dim n As Integer = orglines.Length
        Dim lines(n - 1) As TaoLine
        For i = 0 To n - 1
            ' ParaLine writes the moved endpoints straight into lines(i), so each line keeps its
            ' own direction and only its position changes.
            ParaLine(orglines(i).pos1, orglines(i).pos2, offsetvalue(i), lines(i).pos1, lines(i).pos2)
        Next
        ' 1 - 2
        For i = 0 To n - 2
            ' Each line is joined to the next: the end of line i and the start of line i+1 are
            ' both moved to their crossing point.
            cp = LineCrossPoint(lines(i).pos1, lines(i).pos2, lines(i + 1).pos1, lines(i + 1).pos2, crospo, 4)
            ' Only a positive LineCrossPoint result counts as a crossing. For any other result the
            ' two endpoints stay where ParaLine put them, leaving a gap or overlap at that corner.
            If cp > 0 Then
                lines(i).pos2 = crospo
                lines(i + 1).pos1 = crospo
            End If
        Next
        ' n - 1
        cp = LineCrossPoint(lines(n - 1).pos1, lines(n - 1).pos2, lines(0).pos1, lines(0).pos2, crospo, 4)

        If cp > 0 Then
            lines(n - 1).pos2 = crospo
            lines(0).pos1 = crospo
        End If

        Return lines
    End Function
    ''' <summary>
    ''' prop fills A to F in order. Entries past the sixth are ignored, and missing ones leave the
    ''' default value.
    ''' </summary>
    Friend Function MaketaoLoadMember(ByVal pos1 As PointF, ByVal pos2 As PointF, ByVal prop() As Single) As TaoLoadMember
        Dim lm As New TaoLoadMember
        Dim hane As Integer = Houkou(pos1, pos2)
        ' Endpoints are swapped whenever Houkou returns more than 4, so a stored member always has
        ' a Houkou result of 4 or less for pos1 to pos2.
        If hane > 4 Then Swap(pos1, pos2)

        For i = 0 To prop.Length - 1
            Select Case i
                Case 0
                    lm.A = prop(i)
                Case 1
                    lm.B = prop(i)
                Case 2
                    lm.C = prop(i)
                Case 3
                    lm.D = prop(i)
                Case 4
                    lm.E = prop(i)
                Case 5
                    lm.F = prop(i)
            End Select
        Next
        lm.Pos1 = pos1
        lm.Pos2 = pos2

        Return lm
    End Function

    ''' <summary>
    ''' A SaveData string is always parsed in the save layout, whatever g_tao4data says.
    ''' </summary>
    Friend Function MaketaoLoadMember(ByVal savedata As String) As TaoLoadMember
        Dim t() As String = Split(savedata, ",")
        Dim lm As TaoLoadMember = MaketaoLoadMember(t, True)
        Return lm
    End Function

    ''' <summary>
    ''' The record holds x1, y1, x2, y2 and A to E at indexes 0 to 8. With g_tao4data, or savelayout
    ''' for a SaveData record (undo/redo) whatever the file's layout, F is at 9 and Zone at 10.
    ''' Otherwise F is 0 and Zone is at 9. A short record or a field that is not a
    ''' number throws.
    ''' </summary>
    Friend Function MaketaoLoadMember(ByVal d() As String, Optional ByVal savelayout As Boolean = False) As TaoLoadMember
        Dim lm As New TaoLoadMember
        With lm
            .Pos1.X = CSng(d(0)) : .Pos1.Y = CSng(d(1))
            .Pos2.X = CSng(d(2)) : .Pos2.Y = CSng(d(3))
            .A = CSng(d(4)) : .B = CSng(d(5))
            .C = CSng(d(6)) : .D = CSng(d(7))
            .E = CSng(d(8))
            If g_tao4data OrElse savelayout Then
                .F = CSng(d(9))
                .Zone = CInt(d(10))
            Else
                .F = 0
                .Zone = taoCInt(d(9))
            End If
        End With
        Return lm
    End Function
    ''' <summary>
    ''' The slot index comes from TaoLMemberKaiMaxIndex before the floor checks. A floor below
    ''' FirstKai, an empty array set or a floor past TaoMemberUBound makes the call do nothing.
    ''' </summary>
    Friend Sub TaoLoadMemberAdd(ByVal mem As TaoMember, ByVal kaino As Integer, ByVal member As TaoLoadMember)
        Dim dim2 As Integer = TaoLMemberKaiMaxIndex(mem, kaino)
        Dim dim1 As Integer = kaino - g_MemberProp(mem).FirstKai
        Dim n1 As Integer
        If dim1 < 0 Then Exit Sub
        n1 = TaoMemberUBound(mem)
        If n1 < 0 Then Exit Sub
        If dim1 > n1 Then Exit Sub
        ' A non-negative result from LineRectMemberlap means the new line clashes with an existing
        ' member on that floor. The user hears a beep and nothing is stored.
        If LineRectMemberlap(kaino, mem, member.Pos1, member.Pos2) >= 0 Then
            Beep()
            Exit Sub
        End If
        ' A negative slot index means the arrays must grow first. The absolute value goes to
        ' TaoMemberPreserveDim and is then used as the slot, e.g. -5 grows the arrays and stores
        ' at index 5.
        If dim2 < 0 Then
            dim2 = Math.Abs(dim2)
            TaoMemberPreserveDim(mem, dim2)
        End If
        Select Case mem
            ' FG and HARI both go into g_gerd.
            Case TaoMember.FG, TaoMember.HARI '今回　壁、袖壁,の場合hane にかかわらず追加
                g_gerd(dim1, dim2) = member
            Case TaoMember.EWALL
                g_ewall(dim1, dim2) = member
            Case TaoMember.PEWALL
                g_pewall(dim1, dim2) = member
            Case TaoMember.KABE
                g_wall(dim1, dim2) = member
            Case TaoMember.INWALL
                g_inwall(dim1, dim2) = member
            Case TaoMember.TESURI
                g_tesuri(dim1, dim2) = member
            Case TaoMember.MOYA
                g_moya(dim1, dim2) = member
            Case TaoMember.TUMAKABE
                g_hojyokabe(dim1, dim2) = member
            Case TaoMember.WLOAD
                g_wload(dim1, dim2) = member
            Case TaoMember.TEMPLINE
                g_templine(dim1, dim2) = member
            Case TaoMember.BALC
                g_balc(dim1, dim2) = member
            Case TaoMember.YANE
                g_yane(dim1, dim2) = member
            Case TaoMember.YUKA
                g_yuka(dim1, dim2) = member
            Case TaoMember.RCHARI
                g_rchari(dim1, dim2) = member
            ' These kinds are not stored here. HASIRA and PLOAD go through TaoColmMemberAdd,
            ' YANEMEN through TaoPolyMemberAdd, and EV and ZONING through TaoRectMemberAdd. Any
            ' kind not listed also ends without storing.
            Case TaoMember.HASIRA, TaoMember.PLOAD, TaoMember.EV, TaoMember.MUNE, TaoMember.YANEMEN, TaoMember.TEMPPOINT, TaoMember.ZONING
                Exit Sub
        End Select
    End Sub

    ''' <summary>
    ''' Copies up to six properties into A to F like MaketaoLoadMember. Unlike that function, it
    ''' keeps pos1 and pos2 in the given order.
    ''' </summary>
    Friend Function MakeRectMember(ByVal pos1 As PointF, ByVal pos2 As PointF, ByVal prop() As Single) As TaoRectMember
        Dim rm As New TaoRectMember
        With rm
            For i = 0 To prop.Length - 1
                Select Case i
                    Case 0
                        .A = prop(i)
                    Case 1
                        .B = prop(i)
                    Case 2
                        .C = prop(i)
                    Case 3
                        .D = prop(i)
                    Case 4
                        .E = prop(i)
                    Case 5
                        .F = prop(i)
                End Select
            Next
            .Pos1 = pos1
            .Pos2 = pos2
        End With
        Return rm
    End Function
    ''' <summary>
    ''' SaveData strings always use the save layout.
    ''' </summary>
    Friend Function MakeRectMember(ByVal savedata As String) As TaoRectMember
        Dim t() As String = Split(savedata, ",")
        Dim rm As TaoRectMember = MakeRectMember(t, True)
        Return rm
    End Function
    ''' <summary>
    ''' Uses the same field positions as MaketaoLoadMember. Here Zone is read with taoCInt in both
    ''' layouts.
    ''' </summary>
    Friend Function MakeRectMember(ByVal d() As String, Optional ByVal savelayout As Boolean = False) As TaoRectMember
        Dim rm As New TaoRectMember
        With rm
            .Pos1.X = CSng(d(0)) : .Pos1.Y = CSng(d(1))
            .Pos2.X = CSng(d(2)) : .Pos2.Y = CSng(d(3))
            .A = CSng(d(4)) : .B = CSng(d(5))
            .C = CSng(d(6)) : .D = CSng(d(7))
            .E = CSng(d(8))
            If g_tao4data OrElse savelayout Then
                .F = CSng(d(9))
                .Zone = taoCInt(d(10))
            Else
                .F = 0
                .Zone = taoCInt(d(9))
            End If
        End With
        Return rm
    End Function

    ''' <summary>
    ''' Same order of checks as TaoLoadMemberAdd, but the clash test uses RectMemberlap against the
    ''' two corner points.
    ''' </summary>
    Friend Sub TaoRectMemberAdd(ByVal mem As TaoMember, ByVal kaino As Integer, ByVal member As TaoRectMember)

        Dim dim2 As Integer = TaoRectMemberKaiMaxIndex(mem, kaino)
        Dim dim1 As Integer = kaino - g_MemberProp(mem).FirstKai
        Dim n1 As Integer
        If dim1 < 0 Then Exit Sub
        n1 = TaoMemberUBound(mem)
        If n1 < 0 Then Exit Sub
        If dim1 > n1 Then Exit Sub
        If RectMemberlap(kaino, mem, member.Pos1, member.Pos2) >= 0 Then
            Beep()
            Exit Sub
        End If
        ' Grows the arrays when the slot index is negative, then stores at its absolute value.
        If dim2 < 0 Then
            dim2 = Math.Abs(dim2)
            TaoMemberPreserveDim(mem, dim2)
        End If
        Select Case mem
            Case TaoMember.EYUKA
                g_eyuka(dim1, dim2) = member

            Case TaoMember.EBALC
                g_ebalc(dim1, dim2) = member

            Case TaoMember.EYANE
                g_eyane(dim1, dim2) = member

            Case TaoMember.GOUSEI
                g_gousei(dim1, dim2) = member

            Case TaoMember.KAIDAN
                g_kaidan(dim1, dim2) = member

            Case TaoMember.ZONING
                g_zoning(dim1, dim2) = member
            Case TaoMember.EV
                g_ev(dim1, dim2) = member
            ' YUKA, BALC and YANE are stored as line members by TaoLoadMemberAdd, so rectangle
            ' calls for them, like any other unlisted kind, store nothing.
            Case TaoMember.MEMLOAD, TaoMember.YUKA, TaoMember.BALC, TaoMember.YANE
                Exit Sub
            Case Else
                Exit Sub
        End Select
    End Sub

    ''' <summary>
    ''' Columns carry only A to D, so prop entries past the fourth are ignored.
    ''' </summary>
    Friend Function MaketaoColmMember(ByVal pos As PointF, ByVal prop() As Single) As TaoColm
        Dim cm As New TaoColm
        With cm
            For i = 0 To prop.Length - 1
                Select Case i
                    Case 0
                        .A = prop(i)
                    Case 1
                        .B = prop(i)
                    Case 2
                        .C = prop(i)
                    Case 3
                        .D = prop(i)
                End Select
            Next
            .Pos = pos
        End With
        Return cm
    End Function
    ''' <summary>
    ''' SaveData strings always use the current column layout.
    ''' </summary>
    Friend Function MaketaoColmMember(ByVal savedata As String) As TaoColm
        Dim t() As String = Split(savedata, ",")
        Dim cm As TaoColm = MaketaoColmMember(t, True)
        Return cm
    End Function
    ''' <summary>
    ''' Older records share the line-member layout. Indexes 2, 3 and 8 are skipped, A to D come from
    ''' 4 to 7, and Zone comes from 9. A SaveData record (savelayout) is always in the current layout.
    ''' </summary>
    Friend Function MaketaoColmMember(ByVal d() As String, Optional ByVal savelayout As Boolean = False) As TaoColm
        Dim cm As New TaoColm
        With cm
            ' In the current layout a record has seven fields: x, y, A to D at 2 to 5 and Zone at
            ' 6.
            If g_tao4data OrElse savelayout Then
                .Pos.X = CSng(d(0)) : .Pos.Y = CSng(d(1))
                .A = CSng(d(2)) : .B = CSng(d(3))
                .C = CSng(d(4)) : .D = CSng(d(5))
                .Zone = CInt(d(6))
            Else
                .Pos.X = CSng(d(0)) : .Pos.Y = CSng(d(1))
                .A = CSng(d(4)) : .B = CSng(d(5))
                .C = CSng(d(6)) : .D = CSng(d(7))
                .Zone = CInt(d(9))
            End If
        End With
        Return cm
    End Function

    ''' <summary>
    ''' Same floor and slot checks as the other Add routines. The clash test uses only the single
    ''' position, through ColmMemberLap.
    ''' </summary>
    Friend Sub TaoColmMemberAdd(ByVal mem As TaoMember, ByVal kaino As Integer, ByVal member As TaoColm)
        Dim dim2 As Integer = TaoCMemberKaiMaxIndex(mem, kaino)
        Dim dim1 As Integer = kaino - g_MemberProp(mem).FirstKai
        Dim n1 As Integer

        If dim1 < 0 Then Exit Sub
        n1 = TaoMemberUBound(mem)
        If n1 < 0 Then Exit Sub
        If dim1 > n1 Then Exit Sub

        If ColmMemberLap(kaino, mem, member.Pos) >= 0 Then
            Beep()
            Exit Sub
        End If
        If dim2 < 0 Then
            dim2 = Math.Abs(dim2)
            TaoMemberPreserveDim(mem, dim2)
        End If

        Select Case mem
            Case TaoMember.HASIRA
                g_colm(dim1, dim2) = member
            Case TaoMember.TUKA
                g_tuka(dim1, dim2) = member
            Case TaoMember.TEMPPOINT
                g_temppoint(dim1, dim2) = member
            Case TaoMember.RCHASIRA
                g_rchasira(dim1, dim2) = member
            Case TaoMember.PLOAD
                g_pload(dim1, dim2) = member
            ' Line, rectangle and polygon kinds end here without being stored.
            Case Else
                Exit Sub
        End Select
    End Sub

    ''' <summary>
    ''' Stores area, centroid, points and levels exactly as given, with no recomputation. pos and z
    ''' should have the same length, since levels are kept per vertex.
    ''' </summary>
    Friend Function MakeTaoPolymember(ByVal prop() As Single, ByVal area As Single, ByVal gx As Single, ByVal gy As Single, ByVal pos() As PointF, ByVal z() As Single) As TaoPolyLoad
        Dim pmember As New TaoPolyLoad
        With pmember
            For i = 0 To prop.Length - 1
                Select Case i
                    Case 0
                        .A = prop(i)
                    Case 1
                        .B = prop(i)
                    Case 2
                        .C = prop(i)
                    Case 3
                        .D = prop(i)
                    Case 4
                        .E = prop(i)
                    Case 5
                        .F = prop(i)
                End Select
            Next
            .pos = pos
            .Z = z
            .Area = area
            .Gx = gx
            .Gy = gy
        End With
        Return pmember
    End Function
    ''' <summary>
    ''' Converts the list to points with ArrayList2PointF, gets Area from PolyArea, which also
    ''' receives .Gx and .Gy, and gives every vertex a level of zero.
    ''' </summary>
    Friend Function MakeTaoPolymember(ByVal posarray As ArrayList, ByVal prop() As Single) As TaoPolyLoad
        Dim pos() As PointF = ArrayList2PointF(posarray, 0)
        Dim pmember As New TaoPolyLoad
        With pmember
            For i = 0 To prop.Length - 1
                Select Case i
                    Case 0
                        .A = prop(i)
                    Case 1
                        .B = prop(i)
                    Case 2
                        .C = prop(i)
                    Case 3
                        .D = prop(i)
                    Case 4
                        .E = prop(i)
                    Case 5
                        .F = prop(i)
                End Select
            Next
            .Area = PolyArea(pos, .Gx, .Gy)
            .pos = pos
            ' A new Single array is zero-filled, so the polygon starts flat with one level per
            ' vertex.
            Dim z(pos.Length - 1) As Single
            .Z = z
        End With
        Return pmember
    End Function
    ''' <summary>
    ''' Same as the ArrayList overload, but takes the point array directly and stores it as pos.
    ''' </summary>
    Friend Function MakeTaoPolymember(ByVal poly() As PointF, ByVal prop() As Single) As TaoPolyLoad
        Dim z(poly.Length - 1) As Single
        Dim pmember As New TaoPolyLoad
        With pmember
            For i = 0 To prop.Length - 1
                Select Case i
                    Case 0
                        .A = prop(i)
                    Case 1
                        .B = prop(i)
                    Case 2
                        .C = prop(i)
                    Case 3
                        .D = prop(i)
                    Case 4
                        .E = prop(i)
                    Case 5
                        .F = prop(i)
                End Select
            Next
            .Area = PolyArea(poly, .Gx, .Gy)
            .pos = poly
            .Z = z
        End With
        Return pmember
    End Function
    ''' <summary>
    ''' The saved record holds area, Gx and Gy, then A to F, then Zone at 9. Indexes 10 to 12 hold
    ''' semicolon lists of x, y and level values. An empty string returns a default member.
    ''' </summary>
    Friend Function MakeTaoPolymember(ByVal savedata As String) As TaoPolyLoad
        Dim pmember As New TaoPolyLoad
        If savedata = "" Then Return pmember
        Dim t() As String = Split(savedata, ",")
        With pmember
            .Area = CSng(t(0))
            .Gx = CSng(t(1))
            .Gy = CSng(t(2))
            .A = CSng(t(3))
            .B = CSng(t(4))
            .C = CSng(t(5))
            .D = CSng(t(6))
            .E = CSng(t(7))
            .F = CSng(t(8))
            .Zone = CInt(t(9))
            Dim t2() As String = Split(t(10), ";")
            Dim posx() As Single = StringArr2Single(t2)
            t2 = Split(t(11), ";")
            Dim posy() As Single = StringArr2Single(t2)
            .pos = SingleArrays2PointF(posx, posy)
            t2 = Split(t(12), ";")
            .Z = StringArr2Single(t2)

        End With
        Return pmember
    End Function

    ''' <summary>
    ''' A record with fewer than twelve fields yields a default member. A record parsed while
    ''' g_tao4data is False also comes back default, because the old layout is not read here.
    ''' </summary>
    Friend Function MakeTaoPolymember(ByVal d() As String) As TaoPolyLoad
        Dim pmember As New TaoPolyLoad
        Dim t2() As String
        Dim posx(-1), posy(-1), z(-1) As Single
        Dim n As Integer = d.Length - 1
        If n < 11 Then Return pmember
        With pmember
            If g_tao4data Then
                .Area = CSng(d(0))
                .Gx = CSng(d(1))
                .Gy = CSng(d(2))
                .A = CSng(d(3))
                .B = CSng(d(4))
                .C = CSng(d(5))
                .D = CSng(d(6))
                .E = CSng(d(7))
                .F = CSng(d(8))
                .Zone = CInt(d(9))
                t2 = Split(d(10), ";")
                posx = StringArr2Single(t2)
                t2 = Split(d(11), ";")
                posy = StringArr2Single(t2)
                .pos = SingleArrays2PointF(posx, posy)
                t2 = Split(d(12), ";")
                ' Z is sized from the x list, not the level list. Extra level values are ignored,
                ' and the level list must have at least as many entries as there are x values.
                ReDim .Z(posx.Length - 1)
                For i = 0 To posx.Length - 1
                    .Z(i) = taoCSng(t2(i))
                Next
            End If
        End With
        Return pmember
    End Function
    ''' <summary>
    ''' Same checks as the other Add routines. The clash test receives the whole polygon through
    ''' PolyMemberlap.
    ''' </summary>
    Friend Sub TaoPolyMemberAdd(ByVal mem As TaoMember, ByVal kaino As Integer, ByVal member As TaoPolyLoad)
        Dim dim2 As Integer = TaoPMemberKaiMaxIndex(mem, kaino)
        Dim dim1 As Integer = kaino - g_MemberProp(mem).FirstKai
        Dim n1 As Integer

        If dim1 < 0 Then Exit Sub
        n1 = TaoMemberUBound(mem)
        If n1 < 0 Then Exit Sub
        If dim1 > n1 Then Exit Sub

        If PolyMemberlap(kaino, mem, member) >= 0 Then
            Beep()
            Exit Sub
        End If
        If dim2 < 0 Then
            dim2 = Math.Abs(dim2)
            TaoMemberPreserveDim(mem, dim2)
        End If

        Select Case mem
            Case TaoMember.EYUKA3
                g_e3yuka(dim1, dim2) = member
            Case TaoMember.EBALC3
                g_e3balc(dim1, dim2) = member
            Case TaoMember.EYANE3
                g_e3yane(dim1, dim2) = member
            Case TaoMember.YANEMEN
                g_yanemen(dim1, dim2) = member
            Case TaoMember.BALC3
                g_3balc(dim1, dim2) = member
            Case TaoMember.GOUSEI3
                g_gousei3(dim1, dim2) = member
            Case TaoMember.KAIDAN3
                g_kaidan3(dim1, dim2) = member
            Case TaoMember.YANE3
                g_3yane(dim1, dim2) = member
            Case TaoMember.YUKA3
                g_3yuka(dim1, dim2) = member
            ' Kinds that are not polygon members end here without being stored.
            Case Else
                Exit Sub
        End Select

    End Sub
    ''' <summary>
    ''' Returns one alignment per column for the given finish. The counts are roof, floor and
    ''' balcony 8; wall and inwall 6; ceiling 4; wload 6; pload 4; mixed girder 5; and mixed column
    ''' 4. These counts match FinishWidth for the same finish, and any other finish gives an empty
    ''' array in both functions.
    ''' </summary>
    Friend Function FinishAlign(ByVal finish As TaoFinish) As HorizontalAlignment()
        Select Case finish
            Case TaoFinish.FinishRoof, TaoFinish.FinishFlor, TaoFinish.FinishBalc
                Return New HorizontalAlignment() _
                    {HorizontalAlignment.Left, HorizontalAlignment.Left, HorizontalAlignment.Right,
                    HorizontalAlignment.Right, HorizontalAlignment.Right, HorizontalAlignment.Right,
                    HorizontalAlignment.Left, HorizontalAlignment.Right}
            Case TaoFinish.FinishWall, TaoFinish.FinishInwall
                Return New HorizontalAlignment() _
                    {HorizontalAlignment.Left, HorizontalAlignment.Left, HorizontalAlignment.Right,
                    HorizontalAlignment.Right, HorizontalAlignment.Left, HorizontalAlignment.Right}
            Case TaoFinish.FinishCeiling
                Return New HorizontalAlignment() _
                    {HorizontalAlignment.Left, HorizontalAlignment.Left, HorizontalAlignment.Left, HorizontalAlignment.Right}
            Case TaoFinish.FinishWload
                Return New HorizontalAlignment() _
                    {HorizontalAlignment.Left, HorizontalAlignment.Left, HorizontalAlignment.Right,
                    HorizontalAlignment.Right, HorizontalAlignment.Right, HorizontalAlignment.Left}
            Case TaoFinish.FinishPLoad
                Return New HorizontalAlignment() _
                    {HorizontalAlignment.Left, HorizontalAlignment.Left, HorizontalAlignment.Right, HorizontalAlignment.Left}
            Case TaoFinish.FinishMixGird
                Return New HorizontalAlignment() _
                    {HorizontalAlignment.Left, HorizontalAlignment.Left, HorizontalAlignment.Right,
                    HorizontalAlignment.Right, HorizontalAlignment.Left}
            Case TaoFinish.FinishMixColm
                Return New HorizontalAlignment() _
                    {HorizontalAlignment.Left, HorizontalAlignment.Left, HorizontalAlignment.Right, HorizontalAlignment.Left}
        End Select
        Return New HorizontalAlignment() {}
    End Function

    ''' <summary>
    ''' Widths by column, in the same order as FinishAlign's entries for the finish. Besides
    ''' positive widths, some positions carry 0, -1 or -2, which are returned as given.
    ''' </summary>
    Friend Function FinishWidth(ByVal finish As TaoFinish) As Integer()
        Select Case finish
            Case TaoFinish.FinishRoof, TaoFinish.FinishFlor, TaoFinish.FinishBalc
                Return New Integer() {40, -1, 55, 55, 55, 45, 0, 45}
            Case TaoFinish.FinishWall, TaoFinish.FinishInwall
                Return New Integer() {40, -1, 55, 55, 0, 45}
            Case TaoFinish.FinishCeiling
                Return New Integer() {40, -1, -1, 45}
            Case TaoFinish.FinishWload
                Return New Integer() {40, -1, 80, 55, 55, -2}
            Case TaoFinish.FinishPLoad
                Return New Integer() {40, -1, 80, -2}
            Case TaoFinish.FinishMixGird
                Return New Integer() {40, -1, 80, 80, -2}
            Case TaoFinish.FinishMixColm
                Return New Integer() {40, -1, 80, -2}
        End Select
        Return New Integer() {}
    End Function

End Module
