' Rescales and moves the stored positions of building members, and reports how much member data
' exists. Each member is dispatched on its DrawTool to one of four 2D array layouts: point, line
' or line-rect, rect, and polygon. In each array, row i belongs to floor i + FirstKai, and a row
' is read from its start up to the first slot whose X (or Area, for polygons) is zero.
' ModuleChange asks the user to confirm a new module value; ModuleChangeData stores it in g_module
' and rewrites filled coordinates through ModuleChangePos. HouseMove validates a move with
' MoveCheck, then either translates member data or shifts positions past an axis line, registering
' moved positions through PosDataSet after PosDataDim.
Option Compare Text
Option Strict Off
Option Explicit On
Imports zenteNix
Imports zenteNix.taovalue
Imports zenteNix.taogrfx
Imports cyvaRia.MyListViewClass
Imports taoPrint.clsPageMgr


Partial Public Module taowood4


    ''' 母屋・けらばの制限より、親部材 
    Friend Function Member2PareMember(ByRef mem1 As TaoMember) As TaoMember
        Dim mem2 As TaoMember

        ' PareMember returns the member itself for kinds outside its two mapped ranges, so mem2
        ' can equal mem1, and the comparison below then does nothing.
        mem2 = PareMember(mem1)

        ' Compares enum values; only when mem1 is the greater are both passed to SwapTaoMember,
        ' and because mem1 is ByRef any change made to it reaches the caller's variable.
        If mem1 > mem2 Then
            SwapTaoMember(mem1, mem2)
        End If
        ' mem2 is read after the possible swap, so the result is whatever SwapTaoMember leaves in
        ' it.
        Member2PareMember = mem2
    End Function
    ''' <summary>
    ''' Paired members lie nine enum values apart. Members for which Plus3Member is true map up by
    ''' 9, values from EYUKA3 up to but not including _MEMMAX map down by 9, and anything else maps to
    ''' itself. member is ByRef but is never assigned here.
    ''' </summary>
    Friend Function PareMember(ByRef member As TaoMember) As TaoMember

        ' Plus3Member is tested first, so a member it accepts maps upward even if it also lies in
        ' the EYUKA3 range tested next.
        If Plus3Member(member) Then
            PareMember = member + _PLUS3
        ElseIf member >= TaoMember.EYUKA3 _
            And member < _MEMMAX Then
            PareMember = member - _PLUS3

        Else
            PareMember = member
        End If

    End Function
    ''' <summary>
    ''' Returns True only when the DrawTool looked up for mem is POLY; every other draw type falls
    ''' through the Select and leaves the Boolean default False.
    ''' </summary>
    Friend Function PolyMemberTrue(ByVal member As TaoMember) As Boolean
        Dim mem As TaoMember

        mem = PareMember(member)
        ' When member is the greater, both go through SwapTaoMember; member is ByVal, so this
        ' touches only local copies, and the DrawTool of mem then decides the result.
        If member > mem Then
            SwapTaoMember(member, mem)
        End If

        Select Case g_MemberProp(mem).DrawTool
            Case TaoMemberType.POLY
                PolyMemberTrue = True
        End Select
    End Function
    ''' <summary>
    ''' Unlike PolyMemberTrue, this looks at member itself rather than its pair; any DrawTool other
    ''' than RECT leaves the default False.
    ''' </summary>
    Friend Function RectMember(ByVal member As TaoMember) As Boolean

        Select Case g_MemberProp(member).DrawTool
            Case TaoMemberType.RECT
                RectMember = True
        End Select
    End Function
    ''' <summary>
    ''' Returns the module the caller should use: span when there is no member data or when the user
    ''' answers Yes, otherwise the current g_module. oldmodule only feeds the message, so a No
    ''' returns g_module even if it differs from oldmodule.
    ''' </summary>
    Friend Function ModuleChange(ByVal oldmodule As Single, ByVal span As Single, ByVal frmobj As Form) As Single
        Dim str As String

        ' With no allocated member data there is nothing to rescale or reset, so the new value is
        ' accepted without a prompt.
        If MemberDataTrue() = False Then
            ModuleChange = span
            Exit Function
        End If

        ' Both values are shown to three decimals, so a module of 0.91 appears as 0.910.
        str = "現在のモジュール：" & oldmodule.ToString("0.000") & vbCrLf
        str = str & "新しいモジュール：" & span.ToString("0.000") & vbCrLf
        str = str & "変更しますか？" & vbCrLf & vbCrLf

        ' The warning says module-deviation data will be initialized and roof-plane levels cannot
        ' be changed and must be set again.
        str = str & "モジュールくずれデータは、初期化します(再設定ください)" & vbCrLf
        str = str & "屋根面データのレベルは変更出来ません(再設定ください)"

        ' Only DialogResult.Yes accepts span; any other answer keeps the current g_module.
        If InformationMsgShow(str, "", New String() {}, frmobj) = DialogResult.Yes Then
            ModuleChange = span
        Else
            ModuleChange = g_module
        End If
    End Function
    ''' <summary>
    ''' Returns True as soon as any listed member has a MemberCount above zero, otherwise the
    ''' default False. MemberCount counts allocated slots, not filled ones, so an array holding only
    ''' empty slots still counts as data.
    ''' </summary>
    Friend Function MemberDataTrue() As Boolean
        Dim member As TaoMember
        Dim members() As TaoMember
        Dim draw_type As TaoMemberType
        Dim memcount As Integer


        members = MemberKeyIndex()
        ' member is declared as TaoMember but serves only as an index into members.
        For member = 0 To members.Length - 1
            draw_type = g_MemberProp(members(member)).DrawTool
            memcount = MemberCount(members(member))
            If memcount > 0 Then
                MemberDataTrue = True
                Exit For
            End If
        Next
    End Function

    ''' <summary>
    ''' Stores newmodule in g_module and clears the axis module settings before the data check, so
    ''' the module changes even when no member data exists. PosDataDim and the per-member rescale
    ''' run only when data exists.
    ''' </summary>
    Friend Sub ModuleChangeData(ByVal oldmodule As Single, ByVal newmodule As Single)
        Dim member As TaoMember
        Dim members() As TaoMember

        g_module = newmodule
        ' The empty strings given to XmoduleSet and YmoduleSet go with the prompt's notice that
        ' module-deviation data is initialized.
        XmoduleSet("")
        YmoduleSet("")

        If MemberDataTrue() Then
            PosDataDim()
            members = MemberKeyIndex()
            For member = 0 To members.Length - 1
                ModuleChangeData(oldmodule, newmodule, members(member))
            Next
        End If

    End Sub
    ''' <summary>
    ''' Dispatches on DrawTool to the routine for that array layout. LINE and LINERECT share the
    ''' line routine, and a draw type outside these four cases is left unchanged.
    ''' </summary>
    Private Sub ModuleChangeData(ByVal oldmodule As Single, ByVal newmodule As Single, ByVal member As TaoMember)
        Dim draw_type As TaoMemberType

        draw_type = g_MemberProp(member).DrawTool    'd1201
        Select Case draw_type
            Case TaoMemberType.POINT
                CmemberModuleChange(member, oldmodule, newmodule)
            Case TaoMemberType.LINE, _
                TaoMemberType.LINERECT
                LmemberModuleChange(member, oldmodule, newmodule)
            Case TaoMemberType.RECT
                RmemberModuleChange(member, oldmodule, newmodule)
            Case TaoMemberType.POLY
                PmemberModuleChange(member, oldmodule, newmodule)
        End Select

    End Sub
    ''' <summary>
    ''' Rescales one point from the old module grid to the new one, each axis separately. d is
    ''' To45Adust of the module count with argument 0. d1 is the remainder, pos minus oldmodule*d,
    ''' passed through To45Adust with argument 4 and divided by oldmodule. So (d + d1)*newmodule
    ''' keeps whole module counts and scales only the remainder. Example: with oldmodule 0.91 and
    ''' newmodule 1.0, an X of 1.82 that splits into d = 2 and remainder 0 becomes 2.0.
    ''' </summary>
    Private Function ModuleChangePos(ByVal oldmodule As Single, ByVal newmodule As Single, ByVal pos As PointF) As PointF
        Dim d, d1 As Single
        Dim pos1 As New PointF

        ' oldmodule must be non-zero; dividing a Single by zero yields infinity or NaN rather than
        ' raising an error.
        d = To45Adust(pos.X / oldmodule, 0)
        d1 = To45Adust((pos.X - (oldmodule * d)), 4)
        d1 = d1 / oldmodule
        pos1.X = (d + d1) * newmodule

        d = To45Adust(pos.Y / oldmodule, 0)
        d1 = To45Adust((pos.Y - (oldmodule * d)), 4)
        d1 = d1 / oldmodule
        pos1.Y = (d + d1) * newmodule
        Return pos1
    End Function
    ''' <summary>
    ''' Returns the total Length of the member's 2D array, rows times columns, so empty slots are
    ''' counted too; a DrawTool outside the four cases returns 0.
    ''' </summary>
    Friend Function MemberCount(ByVal member As TaoMember) As Integer

        Dim draw_type As TaoMemberType
        Dim c(,) As TaoColm
        Dim pline(,) As TaoLoadMember
        Dim rm(,) As TaoRectMember
        Dim pm(,) As TaoPolyLoad

        draw_type = g_MemberProp(member).DrawTool
        Select Case draw_type
            Case TaoMemberType.POINT
                c = ColmMemberData(member)
                MemberCount = c.Length
            Case TaoMemberType.LINE, _
                TaoMemberType.LINERECT
                pline = LoadMemberData(member)
                MemberCount = pline.Length
            Case TaoMemberType.RECT
                rm = RectMemberData(member)
                MemberCount = rm.Length
            Case TaoMemberType.POLY
                pm = PolyMemberData(member)
                MemberCount = pm.Length
        End Select
    End Function
    ''' <summary>
    ''' Counts the filled slots at the start of the row for floor kaino. The row is kaino minus
    ''' FirstKai, and counting stops at the first empty slot, so a full row returns its column
    ''' count. Example: with FirstKai 1 and kaino 2 the row is 1; if slots 0 to 2 are filled and
    ''' slot 3 is empty, the result is 3.
    ''' </summary>
    Friend Function MemberKaiCount(ByVal member As TaoMember, ByVal kaino As Integer) As Integer

        ' kaino must map to an existing row; a floor below FirstKai or past the last row gives an
        ' index outside the array when the row is read.
        Dim indexy As Integer = kaino - g_MemberProp(member).FirstKai    'd1128bb
        Dim i, kaicount As Integer
        Dim draw_type As TaoMemberType
        Dim c(,) As TaoColm
        Dim pline(,) As TaoLoadMember
        Dim rm(,) As TaoRectMember
        Dim pm(,) As TaoPolyLoad

        draw_type = g_MemberProp(member).DrawTool
        Select Case draw_type
            Case TaoMemberType.POINT

                c = ColmMemberData(member)
                kaicount = c.GetLength(1)
                For i = 0 To kaicount - 1
                    ' Zero X marks the end of the used part of a row, so a position placed exactly
                    ' at X = 0 is read as empty.
                    If c(indexy, i).Pos.X = 0 Then
                        kaicount = i
                        Exit For
                    End If
                Next
                MemberKaiCount = kaicount

            Case TaoMemberType.LINE, _
                    TaoMemberType.LINERECT
                pline = LoadMemberData(member)
                kaicount = pline.GetLength(1)
                For i = 0 To kaicount - 1
                    If pline(indexy, i).Pos1.X = 0 Then
                        kaicount = i
                        Exit For
                    End If
                Next
                MemberKaiCount = kaicount
            Case TaoMemberType.RECT
                rm = RectMemberData(member)
                kaicount = rm.GetLength(1)
                For i = 0 To kaicount - 1
                    If rm(indexy, i).Pos1.X = 0 Then
                        kaicount = i
                        Exit For
                    End If
                Next
                MemberKaiCount = kaicount
            Case TaoMemberType.POLY
                pm = PolyMemberData(member)
                kaicount = pm.GetLength(1)
                For i = 0 To kaicount - 1
                    ' Polygon slots are judged by Area instead of a coordinate.
                    If pm(indexy, i).Area = 0 Then
                        kaicount = i
                        Exit For
                    End If
                Next
                MemberKaiCount = kaicount
        End Select
    End Function
    ''' <summary>
    ''' Walks every row and rewrites each filled position through ModuleChangePos. Each row stops at
    ''' its first empty slot, which keeps the rule that a row is filled from its start.
    ''' </summary>
    Private Sub CmemberModuleChange(ByVal mem As TaoMember, ByVal oldmodule As Single, ByVal newmodule As Single)
        Dim c(,) As TaoColm
        Dim i, kaicount, rowcount As Integer

        c = ColmMemberData(mem)
        rowcount = c.GetLength(0)
        For i = 0 To rowcount - 1
            kaicount = c.GetLength(1)
            For j = 0 To kaicount - 1
                If c(i, j).Pos.X = 0 Then
                    Exit For
                End If
                c(i, j).Pos = ModuleChangePos(oldmodule, newmodule, c(i, j).Pos)

            Next
        Next

    End Sub
    ''' <summary>
    ''' Both endpoints are rescaled, but whether a slot is filled is judged on Pos1.X alone.
    ''' </summary>
    Private Sub LmemberModuleChange(ByVal mem As TaoMember, ByVal oldmodule As Single, ByVal newmodule As Single)
        Dim pline(,) As TaoLoadMember
        Dim i, kaicount, rowcount As Integer

        pline = LoadMemberData(mem)
        rowcount = pline.GetLength(0)
        For i = 0 To rowcount - 1
            kaicount = pline.GetLength(1)
            For j = 0 To kaicount - 1
                If pline(i, j).Pos1.X = 0 Then
                    Exit For
                End If
                pline(i, j).Pos1 = ModuleChangePos(oldmodule, newmodule, pline(i, j).Pos1) 'P1モジュール変更
                pline(i, j).Pos2 = ModuleChangePos(oldmodule, newmodule, pline(i, j).Pos2) 'P2モジュール変更
            Next
        Next
    End Sub
    ''' <summary>
    ''' Same walk as the line routine, over rect slots; Pos1 and Pos2 each go through the grid split
    ''' in ModuleChangePos on their own.
    ''' </summary>
    Private Sub RmemberModuleChange(ByVal mem As TaoMember, ByVal oldmodule As Single, ByVal newmodule As Single)
        Dim rm(,) As TaoRectMember
        Dim i, kaicount, rowcount As Integer

        rm = RectMemberData(mem)
        rowcount = rm.GetLength(0)
        For i = 0 To rowcount - 1
            kaicount = rm.GetLength(1)
            For j = 0 To kaicount - 1
                If rm(i, j).Pos1.X = 0 Then
                    Exit For
                End If
                rm(i, j).Pos1 = ModuleChangePos(oldmodule, newmodule, rm(i, j).Pos1) 'P1モジュール変更
                rm(i, j).Pos2 = ModuleChangePos(oldmodule, newmodule, rm(i, j).Pos2) 'P2モジュール変更
            Next
        Next
    End Sub
    ''' <summary>
    ''' Rescales every vertex of each filled polygon and then its centroid through the same grid
    ''' mapping, so vertices and centroid land on the same new grid.
    ''' </summary>
    Private Sub PmemberModuleChange(ByVal mem As TaoMember, ByVal oldmodule As Single, ByVal newmodule As Single)
        Dim pm(,) As TaoPolyLoad
        Dim i, kaicount, rowcount As Integer
        Dim pos() As PointF
        Dim newpos As PointF
        Dim alx, aly As New ArrayList()

        pm = PolyMemberData(mem)
        rowcount = pm.GetLength(0)
        For i = 0 To rowcount - 1
            kaicount = pm.GetLength(1)
            For j = 0 To kaicount - 1
                If pm(i, j).Area = 0 Then
                    Exit For
                End If
                ' The vertex array is taken out, rescaled element by element in PosModuleChange
                ' and assigned back to the slot.
                pos = pm(i, j).pos
                PosModuleChange(pos, oldmodule, newmodule) '頂点モジュール変更

                ArrayPointF2XYarray(pos, alx, aly)
                pm(i, j).pos = pos

                ' The centroid is packed into a PointF so it can use the same per-axis mapping as
                ' the vertices.
                newpos = New PointF(pm(i, j).Gx, pm(i, j).Gy)
                newpos = ModuleChangePos(oldmodule, newmodule, newpos) '重心モジュール変更
                pm(i, j).Gx = newpos.X
                pm(i, j).Gy = newpos.Y

            Next
        Next
    End Sub
    ''' <summary>
    ''' Rescales each point of the array in place; an empty array leaves the loop with nothing to
    ''' do.
    ''' </summary>
    Private Sub PosModuleChange(ByRef pos() As PointF, ByVal oldmodule As Single, ByVal newmodule As Single)
        Dim i As Integer

        For i = 0 To pos.Length - 1
            pos(i) = ModuleChangePos(oldmodule, newmodule, pos(i)) '頂点モジュール変更
        Next

    End Sub


    ''' <summary>
    ''' Flag 0 translates member data by (Xmove, Ymove); any other Flag moves along one axis only,
    ''' past the axis line found from checkPos. MoveCheck fills fromtoXY (0 for a whole move, 1
    ''' along Y, 2 along X), fromXY (the axis position) and toXY (the span to the next axis).
    ''' </summary>
    Friend Sub HouseMove(ByVal Xmove As Single, ByVal Ymove As Single, ByVal checkPos As Single, ByVal Flag As Integer)
        Dim msg As String
        Dim fromtoXY As Integer
        Dim fromXY, toXY As Single
        Dim i As Integer
        Dim mem() As TaoMember

        ' A zero move in both directions changes nothing, so it returns before any check or
        ' message.
        If Xmove = 0 And Ymove = 0 Then
            Exit Sub
        End If

        msg = MoveCheck(Xmove, Ymove, Flag, checkPos, fromtoXY, fromXY, toXY)
        ' Any non-empty message from MoveCheck aborts before data is touched, after a warning
        ' captioned as a building move.
        If msg <> "" Then
            WarningMsgShow(msg, "建物移動", "閉じる", Taomainin)
            Exit Sub
        End If


        ' PosDataDim runs once before the loop; each move routine then registers its positions
        ' through PosDataSet, floor by floor.
        PosDataDim()
        mem = MemberKeyIndex()
        For i = 0 To mem.Length - 1
            Select Case g_MemberProp(mem(i)).DrawTool
                Case TaoMemberType.POINT
                    ' Point, line and rect routines get fromXY as both their X and Y threshold,
                    ' since only the one matching fromtoXY is read; the polygon routine instead
                    ' gets the axis position and the span.
                    CMemberMove(mem(i), Xmove, Ymove, fromtoXY, fromXY, fromXY)
                Case TaoMemberType.POLY
                    PMemberMove(mem(i), Xmove, Ymove, fromtoXY, fromXY, toXY)
                Case TaoMemberType.LINE, _
                   TaoMemberType.LINERECT
                    LMemberMove(mem(i), Xmove, Ymove, fromtoXY, fromXY, fromXY)
                Case TaoMemberType.RECT
                    RectMemberMove(mem(i), Xmove, Ymove, fromtoXY, fromXY, fromXY)
            End Select
        Next
        ' The application data is marked modified only after all members are moved.
        g_appdata.g_modify = True

    End Sub
    ''' <summary>
    ''' Validates a move and fills the ByRef outputs HouseMove passes on: xy is the mode, move the
    ''' axis position, and span the distance to the next axis. Returns an empty string when the move
    ''' may go ahead, otherwise the message to show.
    ''' </summary>
    Private Function MoveCheck(ByVal Xmove As Single, ByVal Ymove As Single, ByVal Flag As Integer, ByVal checkPos As Single, ByRef xy As Integer, ByRef move As Single, ByRef span As Single) As String
        Dim i As Integer
        Dim moveX As Single
        Dim moveY As Single
        Dim msg As String
        ProjMaxArea()

        moveX = g_projmaxarea.pos1.X
        moveY = g_projmaxarea.pos1.Y

        ' Outputs start at zero, so a whole move or a refused move reports xy 0.
        xy = 0
        move = 0
        span = 0

        msg = ""
        If Flag = 0 Then
            Dim mx As Single
            Dim my As Single

            mx = moveX + Xmove
            my = moveY + Ymove

            ' A whole move is refused when the moved pos1 would land at or below one module on
            ' either axis. Example: with g_module 0.91, pos1.X 1.82 and Xmove -1.0, mx is 0.82 and
            ' the move is refused.
            If mx <= g_module _
                Or my <= g_module Then
                msg = "XまたはYがモジュール以下になる移動は出来ません"
            End If
        Else    'Flag = 1

            ' An axis move must be along one direction only; moving X and Y together is refused
            ' and xy stays 0.
            If (Xmove <> 0) And (Ymove <> 0) Then
                msg = "XY同時移動は出来ません"
            ElseIf Ymove = 0 Then
                'x方向へ移動
                xy = 2
                ' SearchJikuNo gives the X axis index for checkPos; move is that line's position
                ' and span the gap to the following line. i must not be the last axis, or
                ' g_xmodule(i + 1) falls outside the array.
                i = SearchJikuNo(JikuXY.XJiku, checkPos)
                move = g_xmodule(i)
                span = g_xmodule(i + 1) - move
            Else
                'y方向へ移動
                xy = 1
                i = SearchJikuNo(JikuXY.YJiku, checkPos)
                move = g_ymodule(i)
                span = g_ymodule(i + 1) - move
            End If

        End If
        ' span goes through To45Adust with argument 5 on every path, including the whole-move path
        ' where it is still 0.
        span = To45Adust(span, 5)
        MoveCheck = msg
    End Function
    ''' <summary>
    ''' Moves filled line slots by xy. Mode 0 shifts both endpoints; modes 1 and 2 shift only
    ''' endpoints for which SingleCompare against the axis position returns 1. A line with only one
    ''' endpoint shifted therefore changes length instead of moving. LineRectMemberSort runs only
    ''' when at least one slot was filled.
    ''' </summary>
    Private Sub LMemberMove(ByVal mem As TaoMember, ByVal Xmove As Single, ByVal Ymove As Single, ByVal xy As Integer, ByVal xj As Single, ByVal yj As Single)
        Dim i, j As Integer
        Dim member(,) As TaoLoadMember
        Dim count As Integer = 0
        Dim firstKaiNo As Integer = g_MemberProp(mem).FirstKai

        member = LoadMemberData(mem)
        For i = 0 To member.GetLength(0) - 1
            For j = 0 To member.GetLength(1) - 1
                If member(i, j).Pos1.X = 0 Then
                    Exit For
                End If
                count += 1
                With member(i, j)
                    Select Case xy
                        Case 0

                            .Pos1.X += Xmove
                            .Pos1.Y += Ymove

                            .Pos2.X += Xmove
                            .Pos2.Y += Ymove

                        Case 1
                            If SingleCompare(member(i, j).Pos1.Y, yj) = 1 Then
                                .Pos1.Y += Ymove
                            End If
                            If SingleCompare(member(i, j).Pos2.Y, yj) = 1 Then
                                .Pos2.Y += Ymove
                            End If

                        Case 2
                            If SingleCompare(member(i, j).Pos1.X, xj) = 1 Then
                                .Pos1.X += Xmove
                            End If
                            If SingleCompare(member(i, j).Pos2.X, xj) = 1 Then
                                .Pos2.X += Xmove
                            End If
                    End Select

                    ' Both endpoints are registered for floor i + FirstKai even when neither
                    ' moved.
                    PosDataSet(i + firstKaiNo, .Pos1)
                    PosDataSet(i + firstKaiNo, .Pos2)

                End With
            Next
        Next

        If count > 0 Then
            LineRectMemberSort(mem)
        End If

    End Sub
    ''' <summary>
    ''' Applies the line-move rules to rect slots and ends with RectMemberSort when any slot was
    ''' filled.
    ''' </summary>
    Friend Sub RectMemberMove(ByVal mem As TaoMember, ByVal Xmove As Single, ByVal Ymove As Single, ByVal xy As Integer, ByVal xj As Single, ByVal yj As Single)
        Dim i, j As Integer
        Dim member(,) As TaoRectMember
        Dim count As Integer = 0
        Dim firstKaiNo As Integer = g_MemberProp(mem).FirstKai

        member = RectMemberData(mem)
        For i = 0 To member.GetLength(0) - 1
            For j = 0 To member.GetLength(1) - 1
                If member(i, j).Pos1.X = 0 Then
                    Exit For
                End If
                count += 1
                With member(i, j)
                    Select Case xy
                        Case 0

                            .Pos1.X += Xmove
                            .Pos1.Y += Ymove

                            .Pos2.X += Xmove
                            .Pos2.Y += Ymove

                        Case 1
                            If SingleCompare(member(i, j).Pos1.Y, yj) = 1 Then
                                .Pos1.Y += Ymove
                            End If
                            If SingleCompare(member(i, j).Pos2.Y, yj) = 1 Then
                                .Pos2.Y += Ymove
                            End If

                        Case 2
                            If SingleCompare(member(i, j).Pos1.X, xj) = 1 Then
                                .Pos1.X += Xmove
                            End If
                            If SingleCompare(member(i, j).Pos2.X, xj) = 1 Then
                                .Pos2.X += Xmove
                            End If
                    End Select

                    PosDataSet(i + firstKaiNo, .Pos1)
                    PosDataSet(i + firstKaiNo, .Pos2)

                End With
            Next
        Next
        If count > 0 Then
            RectMemberSort(mem)
        End If
    End Sub
    ''' <summary>
    ''' Moves each filled point slot. Mode 0 shifts both coordinates; modes 1 and 2 shift one
    ''' coordinate only when SingleCompare against the axis position returns 1. Every visited point
    ''' is registered for floor i + FirstKai.
    ''' </summary>
    Friend Sub CMemberMove(ByVal mem As TaoMember, ByVal Xmove As Single, ByVal Ymove As Single, ByVal xy As Integer, ByVal xj As Single, ByVal yj As Single)
        Dim i, j As Integer
        Dim member(,) As TaoColm
        Dim count As Integer = 0
        Dim firstKaiNo As Integer = g_MemberProp(mem).FirstKai

        member = ColmMemberData(mem)
        For i = 0 To member.GetLength(0) - 1
            For j = 0 To member.GetLength(1) - 1
                If member(i, j).Pos.X = 0 Then
                    Exit For
                End If
                With member(i, j)
                    Select Case xy
                        Case 0
                            .Pos.X += Xmove
                            .Pos.Y += Ymove
                        Case 1
                            If SingleCompare(member(i, j).Pos.Y, yj) = 1 Then
                                .Pos.Y += Ymove
                            End If
                        Case 2
                            If SingleCompare(member(i, j).Pos.X, xj) = 1 Then
                                .Pos.X += Xmove
                            End If
                    End Select
                    PosDataSet(i + firstKaiNo, .Pos)

                End With
            Next
        Next

        If count > 0 Then
            CMemberSort(mem)
        End If
    End Sub
    ''' <summary>
    ''' Moves polygon slots. Mode 0 shifts the centroid and all vertices by the same vector. For an
    ''' axis move, pos is the axis position and span the distance to the next axis. Vertices
    ''' comparing at or past pos + span minus the move shift by the full move. Vertices past pos but
    ''' short of that are remapped so the band of width span minus the move starting at pos fills
    ''' width span. Vertices at or before pos stay.
    ''' </summary>
    Friend Sub PMemberMove(ByVal mem As TaoMember, ByVal Xmove As Single, ByVal Ymove As Single, ByVal xy As Integer, ByVal pos As Single, ByVal span As Single)
        Dim i, j, k As Integer
        Dim member(,) As TaoPolyLoad
        Dim PosArray() As Single = {}
        Dim count As Integer = 0
        Dim firstKaiNo As Integer = g_MemberProp(mem).FirstKai
        Dim compare As Integer
        Dim movepos As Single
        Dim onepos As Single
        Dim moverate As Single
        Dim tmpPointf As PointF = New PointF(Xmove, Ymove)


        member = PolyMemberData(mem)
        For i = 0 To member.GetLength(0) - 1
            For j = 0 To member.GetLength(1) - 1
                If member(i, j).Area = 0 Then
                    Exit For
                End If
                count += 1
                With member(i, j)
                    Select Case xy
                        Case 0

                            .Gx += Xmove
                            .Gy += Ymove

                            .pos = PointFMove(.pos, tmpPointf)


                        Case 1
                            ' movepos is the far end of the stretched band; movepos - Ymove is
                            ' where a vertex starts to take the full shift.
                            movepos = pos + span
                            For k = 0 To .pos.Length - 1
                                compare = SingleCompare(.pos(k).Y, movepos - Ymove)
                                If compare >= 0 Then
                                    .pos(k).Y += Ymove
                                Else

                                    compare = SingleCompare(.pos(k).Y, pos)
                                    If compare > 0 Then
                                        ' Example: with pos 0, span 3 and Ymove 1, a vertex at Y 1
                                        ' gives moverate 1 / (3 - 1) = 0.5 and lands at 0 + 3 *
                                        ' 0.5 = 1.5. One at 2 would land at 3, meeting the fully
                                        ' shifted vertices. A span equal to Ymove would divide by
                                        ' zero.
                                        onepos = .pos(k).Y - pos
                                        moverate = onepos / (span - Ymove)

                                        onepos = span * moverate
                                        .pos(k).Y = movepos - span + onepos
                                    End If
                                End If
                            Next

                        Case 2

                            movepos = pos + span
                            For k = 0 To .pos.Length - 1
                                ' The same remap along X, using Xmove and the X coordinates.
                                compare = SingleCompare(.pos(k).X, movepos - Xmove)
                                If compare >= 0 Then
                                    .pos(k).X += Xmove
                                Else

                                    compare = SingleCompare(.pos(k).X, pos)
                                    If compare > 0 Then


                                        onepos = .pos(k).X - pos
                                        moverate = onepos / (span - Xmove)
                                        onepos = span * moverate
                                        .pos(k).X = movepos - span + onepos
                                    End If
                                End If
                            Next
                    End Select
                    ' The whole vertex array is registered for floor i + FirstKai.
                    PosDataSet(i + firstKaiNo, .pos)

                End With
            Next
        Next

        If count > 0 Then
            PMemberSort(mem)
        End If
    End Sub

    ''' <summary>
    ''' Returns the highest row index holding at least one filled slot, or -1 when no row does or
    ''' the member is not listed below.
    ''' </summary>
    Friend Function TaoMemberMaxIndex(ByVal mem As TaoMember) As Integer
        Dim i, j As Integer
        Dim index As Integer = -1
        Dim maxindex As Integer = -1
        ' Arrays for the kinds not loaded below stay zero-length, so the scan over the unused one
        ' of l and r in the line/rect case runs no rows.
        Dim c(,) As TaoColm = New TaoColm(-1, -1) {}
        Dim l(,) As TaoLoadMember = New TaoLoadMember(-1, -1) {}
        Dim r(,) As TaoRectMember = New TaoRectMember(-1, -1) {}
        Dim p(,) As TaoPolyLoad = New TaoPolyLoad(-1, -1) {}
        Dim datatype As Integer = 0


        ' Maps each member to its storage kind: 1 for column points, 2 for lines or rects, 3 for
        ' polygons. Here the data function is chosen by member, not by DrawTool.
        Select Case mem
            Case TaoMember.BALC
                l = LoadMemberData(mem) : datatype = 2
            Case TaoMember.BALC3
                p = PolyMemberData(mem) : datatype = 3
            Case TaoMember.EBALC
                r = RectMemberData(mem) : datatype = 2
            Case TaoMember.EBALC3
                p = PolyMemberData(mem) : datatype = 3
            Case TaoMember.EV
                r = RectMemberData(mem) : datatype = 2
            Case TaoMember.EWALL
                l = LoadMemberData(mem) : datatype = 2
            Case TaoMember.EYANE
                r = RectMemberData(mem) : datatype = 2
            Case TaoMember.EYANE3
                p = PolyMemberData(mem) : datatype = 3
            Case TaoMember.EYUKA
                r = RectMemberData(mem) : datatype = 2
            Case TaoMember.EYUKA3
                p = PolyMemberData(mem) : datatype = 3
            Case TaoMember.GOUSEI
                r = RectMemberData(mem) : datatype = 2
            Case TaoMember.GOUSEI3
                p = PolyMemberData(mem) : datatype = 3
            Case TaoMember.HARI
                l = LoadMemberData(mem) : datatype = 2
            Case TaoMember.HASIRA
                c = ColmMemberData(mem) : datatype = 1
            Case TaoMember.INWALL
                l = LoadMemberData(mem) : datatype = 2
            Case TaoMember.KABE
                l = LoadMemberData(mem) : datatype = 2
            Case TaoMember.KAIDAN
                r = RectMemberData(mem) : datatype = 2
            Case TaoMember.KAIDAN3
                p = PolyMemberData(mem) : datatype = 3
            Case TaoMember.MOYA
                l = LoadMemberData(mem) : datatype = 2
            Case TaoMember.MUNE
                l = LoadMemberData(mem) : datatype = 2
            Case TaoMember.PEWALL
                l = LoadMemberData(mem) : datatype = 2
            Case TaoMember.PLOAD
                c = ColmMemberData(mem) : datatype = 1
            Case TaoMember.RCHARI
                l = LoadMemberData(mem) : datatype = 2
            Case TaoMember.RCHASIRA
                c = ColmMemberData(mem) : datatype = 1
            Case TaoMember.TEMPLINE
                l = LoadMemberData(mem) : datatype = 2
            Case TaoMember.TEMPPOINT
                c = ColmMemberData(mem) : datatype = 1
            Case TaoMember.TESURI
                l = LoadMemberData(mem) : datatype = 2
            Case TaoMember.TUKA
                c = ColmMemberData(mem) : datatype = 1
            Case TaoMember.TUMAKABE
                l = LoadMemberData(mem) : datatype = 2
            Case TaoMember.WLOAD
                l = LoadMemberData(mem) : datatype = 2
            Case TaoMember.YANE
                l = LoadMemberData(mem) : datatype = 2
            Case TaoMember.YANE3
                p = PolyMemberData(mem) : datatype = 3
            Case TaoMember.YANEMEN
                p = PolyMemberData(mem) : datatype = 3
            Case TaoMember.YUKA
                l = LoadMemberData(mem) : datatype = 2
            Case TaoMember.YUKA3
                p = PolyMemberData(mem) : datatype = 3
            Case TaoMember.ZONING
                r = RectMemberData(mem) : datatype = 2
        End Select

        Select Case datatype
            Case 1  '柱
                If c Is Nothing Then
                    Return -1
                End If
                For i = 0 To c.GetLength(0) - 1
                    ' Scans each row from its last column back and stops at the first filled slot
                    ' found. index is not reset between rows, but rows rise, so keeping the
                    ' maximum gives the same result. Example: rows 0 and 2 filled and row 1 empty
                    ' returns 2.
                    For j = c.GetLength(1) - 1 To 0 Step -1
                        If c(i, j).Pos.X > 0 Then
                            index = i
                            Exit For
                        End If
                    Next

                    If index >= 0 Then   'd1125
                        maxindex = Math.Max(maxindex, index)
                    End If

                Next
            Case 2  'ﾗｲﾝ、長方形
                If l Is Nothing Then
                    Return -1
                End If
                For i = 0 To l.GetLength(0) - 1
                    For j = l.GetLength(1) - 1 To 0 Step -1
                        If l(i, j).Pos1.X > 0 Then
                            index = i
                            Exit For
                        End If
                    Next

                    If index >= 0 Then   'd1125
                        maxindex = Math.Max(maxindex, index)
                    End If
                Next

                ' Both arrays are scanned in this case; whichever was not loaded is zero-length.
                If r Is Nothing Then
                    Return -1
                End If
                For i = 0 To r.GetLength(0) - 1
                    For j = r.GetLength(1) - 1 To 0 Step -1
                        If r(i, j).Pos1.X > 0 Then
                            index = i
                            Exit For
                        End If
                    Next

                    If index >= 0 Then   'd1125
                        maxindex = Math.Max(maxindex, index)
                    End If
                Next

            Case 3  'ﾎﾟﾘｺﾞﾝ
                If p Is Nothing Then
                    Return -1
                End If
                For i = 0 To p.GetLength(0) - 1
                    For j = p.GetLength(1) - 1 To 0 Step -1
                        ' Polygon rows are judged by Area above zero.
                        If p(i, j).Area > 0 Then
                            index = i
                            Exit For
                        End If
                    Next

                    If index >= 0 Then   'd1125
                        maxindex = Math.Max(maxindex, index)
                    End If
                Next
        End Select


        Return maxindex
    End Function
    ''' <summary>
    ''' Returns True at the first listed member with a filled slot in any row; all-empty data or an
    ''' empty member list gives False.
    ''' </summary>
    Friend Function TaoMemberExist() As Boolean
        Dim i As Integer
        Dim members() As TaoMember

        members = MemberKeyIndex()
        For i = 0 To members.Length - 1
            ' TaoMemberMaxIndex gives -1 when no row holds the member, so a member held only in
            ' row 0 (its first floor) counts as present.
            If TaoMemberMaxIndex(members(i)) >= 0 Then
                Return True
            End If
        Next

        TaoMemberExist = False
    End Function


End Module
