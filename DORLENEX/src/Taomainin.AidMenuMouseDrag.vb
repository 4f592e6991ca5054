' Handles the aid-menu commands and the mouse events of the main drawing form, working on building
' members stored per floor (kai). Some menu handlers edit data at once: the roof level change, the
' overlap removal and the offset dialog. Others only set mode fields (m_jobmode, m_searchmode,
' m_markjob, m_pastemode, m_deformmember/m_deformindex), and _clsmouse_LeftUp later dispatches on
' those fields. Every edit follows one order. It reads the old member, serializes it with
' SaveData, deletes and adds members, re-sorts them, and passes an undo string ("yanelevel:",
' "deladd:", "add:") to UndoRedoAdd. Left-drag gestures are classified by direction and length to
' pan or zoom the view, and m_dragrun is shared with LblMsgShow.
Option Compare Text
Option Explicit On
Imports zenteNix

Partial Public Class Taomainin
    Inherits Form

    '-------------------------------------
    '-------------------------------------
    '-------------------------------------
    '-------------------------------------
    '-------------------------------------
    '-------------------------------------
    '-------------------------------------
    '-------------------------------------
    '-------------------------------------

#Region "階面レベル調整"

    '** 階の屋根面レベルを調整
    ' allkai: 1(指定階のみ),0:全階
    Private Sub YaneLevelSet(allkai As Integer)
        ' Asks for a signed roof-level offset, applies it to one floor or to all floors, and
        ' records an undo entry holding the floor and the offset.
        Dim msg As String
        msg = " アップは正値で、ダウンは負値で入力ください"
        Dim level As Single
        level = taomsg.SingleInputBox(msg, "屋根面レベル変更", Me)
        ' A zero entry ends the command with no change and no undo record.
        If level = 0 Then Return
        Dim kai As Integer
        ' The single-floor path is taken only when allkai is 1 and the current floor is above 1.
        ' On floor 1 even the per-floor menu falls through to the all-floors call with floor 0.
        If allkai = 1 AndAlso g_curkai > 1 Then
            YanemenLevelChange(g_curkai, level)
            ' The property form is refreshed only after a single-floor change.
            m_propfrm.DataReSet()
            kai = g_curkai
        Else
            YanemenLevelChange(0, level)
            kai = 0
        End If
        Dim undomsg As String
        ' The offset is formatted to three decimals. For example, floor 2 and +0.15 give
        ' "yanelevel:2/0.150", and an all-floor change of -0.2 gives "yanelevel:0/-0.200".
        undomsg = "yanelevel:" & kai.ToString & "/" & level.ToString("0.000")
        UndoRedoAdd(undomsg)
    End Sub

    Private Sub mnuLevelReCalc_Click(sender As Object, e As EventArgs) Handles mnuLevelReCalc.Click
        ' Recalculates roof-face levels for the current floor only.
        Call YanemenLevelReCalc(g_curkai)
    End Sub

#End Region

#Region "REGION_DEFORM"
    ''' <summary>
    ''' Replaces the selected face member with a polygon member built from the region
    ''' PolygonExclude_A leaves in non_molt after comparing the member with the outline from
    ''' KaiOutLine. It records the delete and the add as one "deladd:" undo entry.
    ''' </summary>
    Private Sub Mnuaidxor_Click(sender As Object, e As EventArgs) Handles mnuaidxor.Click

        ' The target must already be stored in m_deformindex and m_deformmember. Here -1 and
        ' NONMEM mean no target.
        If m_deformindex = -1 OrElse m_deformmember = TaoMember.NONMEM Then
            Const msg As String = "選択部材が不明です"
            taomsg.InformationMsgShow(msg, "重複部分分離", "", Me)
            Return
        End If

        ' Only members accepted by Plus3Member are processed. For any other member the user gets a
        ' message and the view is redrawn.
        If Not Plus3Member(m_deformmember) Then
            Dim member1 As String
            member1 = g_MemberProp(m_deformmember).Name
            Dim msg As String
            msg = member1 & " は、処理出来ません"
            taomsg.InformationMsgShow(msg, "重複部分分離", "", Me)
            ReDrawJob()
            Return
        End If

        Dim pare_member As TaoMember
        Dim colm_member As TaoMember
        colm_member = m_deformmember
        ' Polygon data is read from and written to the paired member returned by
        ' Member2PareMember, and rectangle data is read from the member itself.
        pare_member = Member2PareMember(colm_member)

        Dim drawtype As TaoMemberType
        drawtype = g_MemberProp(m_deformmember).DrawTool

        Dim colm_kai As Integer
        ' colm_kai is the current floor counted from the member's first floor. For example,
        ' current floor 3 with FirstKai 2 gives list index 1.
        colm_kai = g_curkai - g_MemberProp(colm_member).FirstKai

        Dim polyindex As Integer
        Dim rectindex As Integer
        Dim undomsg As String
        Dim propary() As Single
        Dim originalpos() As PointF
        ' Both branches produce the same three things: the property array, the undo line
        ' "member/SaveData" and the outline points. A rectangle is turned into a polygon from its
        ' two corners with Point2Poly.
        If drawtype = TaoMemberType.POLY Then
            polyindex = m_deformindex
            rectindex = -1
            Dim data As TaoPolyLoad
            data = PolyMemberData(pare_member, colm_kai, m_deformindex)
            propary = data.MemberProp
            undomsg = CType(m_deformmember, Integer).ToString & "/" & data.SaveData
            originalpos = data.pos

        Else
            rectindex = m_deformindex
            polyindex = -1
            Dim data As TaoRectMember
            data = RectMemberData(colm_member, colm_kai, m_deformindex)
            propary = data.MemberProp
            undomsg = CType(m_deformmember, Integer).ToString & "/" & data.SaveData
            originalpos = Point2Poly(data.Pos1, data.Pos2)
        End If
        Dim kaioutline() As PointF
        ' Passing -1 for the index of the other shape kind tells KaiOutLine which single member is
        ' being edited.
        kaioutline = taowind.KaiOutLine(m_deformmember, g_curkai, rectindex, polyindex)
        Dim non_molt As New ArrayList
        ' A result of zero or less leaves the member untouched, and nothing is recorded for undo.
        If PolygonExclude_A(originalpos, kaioutline, non_molt) <= 0 Then
            Return
        End If

        Dim undo_msg As String
        undo_msg = ""

        Dim others As ArrayList
        others = non_molt

        Dim data2 As TaoPolyLoad
        ' The result is always stored as a polygon member with the original properties, even when
        ' the source was a rectangle.
        data2 = MakeTaoPolymember(others, propary)

        ' The original is deleted from the list it was read from, using the same relative floor
        ' index, before the new polygon is added.
        Select Case drawtype
            Case TaoMemberType.POLY
                MemberDel(pare_member, colm_kai, m_deformindex)

            Case TaoMemberType.RECT
                MemberDel(colm_member, colm_kai, m_deformindex)

        End Select

        ' Adding takes the absolute floor g_curkai, while deletion above used the relative index
        ' colm_kai.
        TaoPolyMemberAdd(pare_member, g_curkai, data2)
        undo_msg = undo_msg & CType(pare_member, Integer).ToString & "/" & data2.SaveData

        If m_deformmember = colm_member Then
            MemberSort(colm_member, g_curkai)
        End If

        Dim msg3 As String
        ' The undo record is "deladd:", then the deleted member line, a CRLF, and then the added
        ' member line.
        msg3 = "deladd:" & undomsg & vbCrLf & undo_msg
        UndoRedoAdd(msg3)
        MemberSort(pare_member, g_curkai)

        ReDrawJob()

        ' Clearing the target forces a new selection before the next overlap removal.
        m_deformindex = -1
        m_deformmember = dorlenex.TaoMember.NONMEM

    End Sub

#End Region

#Region "# ´耐力壁のコピー"
    Private Sub mnuaidangcopy_Click(sender As Object, e As EventArgs) Handles mnuaidangcopy.Click
        ' Mode 1 makes the next paste take its angle from a line clicked in the drawing, in the
        ' m_jobmode 6 branch of _clsmouse_LeftUp.
        m_pastemode = 1
        Call EwallCopy()
    End Sub

    Private Sub mnuaidselccopy_Click(sender As Object, e As EventArgs) Handles mnuaidselccopy.Click
        ' m_pastemode is left unchanged here, so it keeps whatever value it last had.
        Call EwallCopy()
    End Sub

    ''' <summary>
    ''' Arms the copy of one selected shear wall. It stores the member and index as the deform
    ''' target, keeps its endpoints for the copy preview, and sets m_jobmode 6 so the next
    ''' left-button release pastes it.
    ''' </summary>
    Private Sub EwallCopy()

        ' Null selection lists return silently, while empty lists show a message.
        If m_selectmember Is Nothing OrElse m_selectno Is Nothing Then Return
        If m_selectmember.Count = 0 OrElse m_selectno.Count = 0 Then
            taomsg.InformationMsgShow("部材が選択されていません", "耐力壁のコピー", "閉じる", Me)
            Return
        End If

        ' Only EWALL and PEWALL members can be copied.
        If g_curmember = TaoMember.EWALL OrElse g_curmember = TaoMember.PEWALL Then
        Else
            taomsg.InformationMsgShow("対象外の部材です", "耐力壁のコピー", "閉じる", Me)
            Return
        End If
        ' A selection of more than one member returns without a message.
        If m_selectmember.Count <> 1 OrElse m_selectno.Count <> 1 Then Return

        m_deformmember = CType(m_selectmember(0), TaoMember)
        m_deformindex = CInt(m_selectno(0))
        Dim data As TaoLoadMember
        ' The floor index here is g_curkai - 1, not the offset from FirstKai used elsewhere.
        data = LoadMemberData(m_deformmember, g_curkai - 1, m_deformindex)
        ' The endpoints are converted with ClientValue(…, 3) and kept together with m_raber = 3
        ' for the preview shown while the copy target is picked.
        m_degormorg1 = ClientValue(data.Pos1, 3)
        m_degormorg2 = ClientValue(data.Pos2, 3)
        m_deformtype = TaoMemberType.LINE
        m_raber = 3
        m_jobmode = 6
        m_deformtype = TaoMemberType.LINE
        Statusmousejob.Text = "コピー先を指示ください"

    End Sub

    ''' <summary>
    ''' Opens the offset dialog only if the current floor holds data for the current member. It
    ''' applies the result only when the dialog's ReturnFlag is 1, and otherwise just redraws.
    ''' </summary>
    Private Sub mnuaidOffset_Click(sender As Object, e As EventArgs) Handles mnuaidOffset.Click

        Dim totalcount As Integer
        totalcount = TaoPareMemberKaiCount(g_curmember, g_curkai)
        If totalcount <= 0 Then
            Dim msg As String
            msg = g_curkai.ToString & " 階には" & g_MemberProp(g_curmember).Name & "のデータが設定されていません"
            taomsg.WarningMsgShow(msg, "", "", Me)
            Return
        End If

        Dim frm As New frmoffset
        frm.ShowDialog(Me)

        Dim change_flag As Integer
        change_flag = frm.ReturnFlag
        If 1 <> change_flag Then
            ReDrawJob()
        Else
            Dim newpoly() As PointF
            newpoly = frm.OffsetPoly
            Dim index1() As Integer
            Dim polyindex() As Integer
            ' OrgIndex1 and OrgIndex3 list the rectangle and polygon members that the new shape
            ' replaces.
            index1 = frm.OrgIndex1
            polyindex = frm.OrgIndex3
            OffsetDataSet(index1, polyindex, newpoly)
        End If

        ' The dialog is disposed only after its results have been read.
        frm.Dispose()

    End Sub

    ''' <summary>
    ''' Replaces the rectangle members listed in index1 and the polygon members listed in index3
    ''' with one new member built from poly. The result is a polygon with area and centroid for an
    ''' orthogonal outline, or a rectangle for a rectangular one.
    ''' </summary>
    Private Sub OffsetDataSet(index1() As Integer, index3() As Integer, poly() As PointF)

        Dim colm_kai As Integer
        colm_kai = g_curkai - g_MemberProp(g_curmember).FirstKai

        Dim propary() As Single
        propary = m_propfrm.MemberProp
        Dim poly_type As TaoPolyType
        ' Only the ORTHO and RECT results of PolyType produce new member data below.
        poly_type = PolyType(poly)

        Dim rectdata As TaoRectMember
        Dim rdata As TaoRectMember
        Dim pdata As TaoPolyLoad
        Dim newdata As TaoPolyLoad
        Dim undo_msg1 As String
        Dim index_max1 As Integer
        Dim undo_array1() As String
        Dim index_max2 As Integer
        Dim undo_array2() As String
        undo_msg1 = ""
        Dim dir As TaoMember
        Dim pare_member As TaoMember
        dir = g_curmember
        pare_member = PareMember(dir)
        ' After the swap dir holds the lower of the member and its pair. Rectangles are read from
        ' dir and polygons from pare_member.
        If dir > pare_member Then
            SwapTaoMember(dir, pare_member)
        End If
        Select Case poly_type
            Case TaoPolyType.ORTHO
                Dim area As Single
                Dim gx As Single
                Dim gy As Single
                ' PolyArea returns the area and sets the centroid gx and gy through its arguments.
                area = PolyArea(poly, gx, gy)
                newdata = New TaoPolyLoad
                newdata.pos = poly
                newdata.PropSet(propary)
                newdata.Area = area
                newdata.Gx = gx
                newdata.Gy = gy
                undo_msg1 = newdata.SaveData

            Case TaoPolyType.RECT
                ' Points 0 and 2 are used as opposite corners of the rectangle.
                rdata = MakeRectMember(poly(0), poly(2), propary)
                undo_msg1 = rdata.SaveData

        End Select

        ' An empty index array gives -1 here, so the loop does not run and no undo text is made
        ' for it.
        index_max1 = index1.Length - 1
        ReDim undo_array1(index_max1)
        For i As Integer = 0 To index_max1
            rectdata = RectMemberData(dir, colm_kai, index1(i))
            undo_array1(i) = CType(dir, Integer).ToString & "/" & rectdata.SaveData

            ' Each member is serialized into the undo array before it is deleted.
            MemberDel(dir, colm_kai, index1(i))

        Next
        index_max2 = index3.Length - 1
        ReDim undo_array2(index_max2)
        For i As Integer = 0 To index_max2
            pdata = PolyMemberData(pare_member, colm_kai, index3(i))
            undo_array2(i) = CType(pare_member, Integer).ToString & "/" & pdata.SaveData

            MemberDel(pare_member, colm_kai, index3(i))

        Next
        Dim undo_msg As String
        undo_msg = ""
        If 0 <= index_max1 Then
            ' Deleted members are joined with spaces. For example, two rectangles and one polygon
            ' give "r1 r2 p1".
            undo_msg = Join(undo_array1, " ")
        End If

        If 0 <= index_max2 Then
            undo_msg = undo_msg & " " & Join(undo_array2, " ")
        End If

        Dim undo_msg2 As String
        ' The new member goes to the list that matches its kind: polygons to pare_member and
        ' rectangles to dir.
        If poly_type = TaoPolyType.ORTHO Then
            MemberAdd(pare_member, g_curkai, undo_msg1)
            undo_msg2 = CType(pare_member, Integer).ToString & "/" & undo_msg1
        Else
            MemberAdd(dir, g_curkai, undo_msg1)
            undo_msg2 = CType(dir, Integer).ToString & "/" & undo_msg1
        End If
        Dim undomsg As String
        undomsg = "deladd:" & undo_msg & vbCrLf & undo_msg2
        ' Members are re-sorted before the undo entry is recorded and the view is redrawn.
        MemberSort()
        UndoRedoAdd(undomsg)
        ReDrawJob()

    End Sub

    ''' <summary>
    ''' Starts parallel-line creation. It requires a line-type member and the point icon checked,
    ''' asks for a signed spacing, and switches to single-member search with JOB_PARAREL as the
    ''' follow-up job.
    ''' </summary>
    Private Sub mnuaidparaline_Click(sender As Object, e As EventArgs) Handles mnuaidparaline.Click
        Dim msg As String
        If g_curtype <> TaoMemberType.LINE Then
            msg = "線タイプの部材に変更してください"
            taomsg.InformationMsgShow(msg, "平行線作成", "", Me)
            Return
        End If
        ' If the point icon is not checked, it is clicked on the user's behalf and the command
        ' ends, so the user must pick the menu again.
        If Not Me.iconPoint.Checked Then
            Me.iconPoint.PerformClick()
            Return
        End If
        msg = "間隔を終点に向かって左の平行線の時、負値で設定してください"
        Dim size As Single
        size = taomsg.SingleInputBox(msg, "平行線間隔", Me)
        ' A zero spacing cancels.
        If size = 0 Then
            Return
        End If
        m_paralen = size                                                            '平行線
        m_jobmode = 1                                                               '部材選択
        m_searchmode = SearchAreaType.SearchMem                                     '単一部材検索
        m_markjob = JOB_PARAREL                                                     '単一部材検索後の作業（平行線作成）
    End Sub

    ''' <summary>
    ''' Offsets the target line member by m_paralen and feeds the two new points into the normal
    ''' input path as if they had been clicked.
    ''' </summary>
    Private Sub MakeParaLine()

        Dim kai As Integer
        kai = g_curkai - g_MemberProp(m_deformmember).FirstKai
        Dim data As TaoLoadMember
        Dim memberindex As Integer
        memberindex = LoadMemberData(m_deformmember, kai, m_deformindex, data)

        Dim result As Integer
        ' ParaLine writes the offset points back into data.Pos1 and data.Pos2. Any result other
        ' than 1 ends the job with no input.
        result = ParaLine(data.Pos1, data.Pos2, m_paralen, data.Pos1, data.Pos2)
        If result <> 1 Then Return
        '----------------平行線データ------------------
        m_clickcount = 2
        ' Sizing m_inposf to two points and setting m_clickcount to 2 imitates two completed
        ' clicks before InputModePosSet runs.
        ReDim m_inposf(1)
        m_inposf(0) = data.Pos1
        m_inposf(1) = data.Pos2
        Call InputModePosSet()

    End Sub
    '------------------------------------------------------
    Private Sub mnuAidHover(sender As Object, e As EventArgs) _
        Handles mnumakewall.MouseHover, _
        mnumakeyanemen.MouseHover, _
        mnubuildmove.MouseHover, _
        mnuaidyanelevel.MouseHover, _
        mnuaidyanedivied.MouseHover, _
        mnuaidxor.MouseHover, _
        mnuaidyanehakama.MouseHover

        '------------------------------------------------------
        Dim str As String
        ' The sender's Name is matched against each handled item's Name to choose the status-bar
        ' hint, and an unmatched name leaves the hint empty.
        str = CType(sender, ToolStripMenuItem).Name
        Dim msg As String
        msg = ""
        Select Case str
            '-----------------------------------
            Case mnumakewall.Name
                '-----------------------------------
                If g_curmember = TaoMember.KABE Then
                    ' For the wall menu the hint depends on the current member, and members other
                    ' than KABE and TESURI get an empty hint.
                    msg = "地震床回りに外壁データを作成します"
                ElseIf g_curmember = TaoMember.TESURI Then
                    msg = "地震バルコニー回りに手摺データを作成します"
                End If
                '-----------------------------------
            Case mnumakeyanemen.Name
                '-----------------------------------
                msg = "軒先に勾配設定することで屋根面データを作成します"
                '-----------------------------------
            Case mnubuildmove.Name
                '-----------------------------------
                msg = "建物全体の位置を移動します"
                '-----------------------------------
            Case mnuaidyanelevel.Name
                '-----------------------------------
                msg = "サブメニューにより階別または全階屋根面のレベルを変更します"
                '-----------------------------------
            Case mnuaidyanedivied.Name
                '-----------------------------------
                msg = "屋根面データによりその範囲の屋根荷重を自動分割します"
                '-----------------------------------
            Case mnuaidxor.Name
                '-----------------------------------
                msg = "面データの重複部分を削除します"
                '-----------------------------------

            Case mnuaidyanehakama.Name
                msg = "切妻面の一部をはかま腰屋根に変形します"
                msg = msg & "　　切妻屋根を選択ください"

        End Select
        '-----------------------------------
        Me.Statusmousejob.Text = msg
        ' DoEvents lets the status bar repaint at once while the menu is hovered.
        Application.DoEvents()
        '-----------------------------------
    End Sub

    ''' <summary>
    ''' Clears the hint on leave. This handler also covers mnuaidyane, which has no hover text.
    ''' </summary>
    Private Sub mnuAidLeave(sender As Object, e As EventArgs) _
        Handles mnumakewall.MouseLeave, _
        mnumakeyanemen.MouseLeave, _
        mnubuildmove.MouseLeave, _
        mnuaidyanelevel.MouseLeave, _
        mnuaidyanedivied.MouseLeave, _
        mnuaidxor.MouseLeave, _
        mnuaidyane.MouseLeave, _
        mnuaidyanehakama.MouseLeave

        Me.Statusmousejob.Text = ""

    End Sub
#End Region

#Region "REGION_TOOL"
    ''' <summary>
    ''' The PictureBoxEvent(False) and PictureBoxEvent(True) calls bracket the modal beam-table
    ''' dialog.
    ''' </summary>
    Private Sub mnubeamtable_Click(sender As Object, e As EventArgs) Handles mnubeamtable.Click
        '-------------------------------------------
        Call PictureBoxEvent(False)
        Dim frm As frmbeam
        frm = New frmbeam
        frm.StartPosition = FormStartPosition.CenterParent

        frm.ShowDialog(Me)
        frm.Dispose()
        Call PictureBoxEvent(True)

    End Sub

#End Region
#Region "# 梁応力図表"
    Private Sub mnutoolbeamstress_Click(sender As Object, e As EventArgs) Handles mnutoolbeamstress.Click
        Dim rtn As Integer
        ' A negative StartDoc result cancels the output. Otherwise BeamStressSiki writes the
        ' content and EndDoc closes the document.
        rtn = StartDoc("梁応力算定式")
        If rtn < 0 Then
            Return
        End If
        BeamStressSiki("")
        EndDoc(Me)
    End Sub

    '### 軸組応力図表
    Private Sub mnutoolsakuzu_Click(sender As Object, e As EventArgs) Handles mnutoolsakuzu.Click
        '---------------------------------------------------------
        If m_drawlicence = False Then
            ' Without m_drawlicence the command only beeps.
            Beep()
            Return
        End If
        Call PictureBoxEvent(False)
        Dim frm As frmsakuzu
        frm = New frmsakuzu

        frm.ShowDialog(Me)
        frm.Dispose()
        Call PictureBoxEvent(True)


    End Sub

#End Region

#Region "作図関連ルーチン"
    ''' <summary>
    ''' Shows a short message label above a point of the drawing. The point is shifted by the
    ''' picture box origin (g_picleft, g_pictop) and raised by the label height so the label sits
    ''' over the point.
    ''' </summary>
    Private Sub LblMsgShow(text As String, Pos As Point)
        '-------------------------------------------------------------
        lblmsg.Text = text
        Dim height As Integer
        height = lblmsg.Height
        Dim pos1 As Point
        pos1 = New Point(Pos.X + g_picleft, Pos.Y + g_pictop - height)
        lblmsg.Location = pos1
        lblmsg.Visible = True
        ' Refresh paints the label before the sleep below. Without it, the label could be hidden
        ' again before it ever appears.
        lblmsg.Refresh()
        ' When no drag is running, the label stays for 100 ms on the UI thread and is then hidden.
        ' During a drag it stays visible.
        If m_dragrun = False Then
            Threading.Thread.Sleep(100)
            lblmsg.Visible = False
        End If
        '-------------------------------------------------------------
    End Sub
#End Region

#Region "マウスイベント"
    ''' <summary>
    ''' Records the drag start and sets m_dragrun, which keeps LblMsgShow labels on screen.
    ''' </summary>
    Private Sub _clsmouse_LeftDrag(e As clsmouse.DragEventArgs) Handles _clsmouse.LeftDrag
        '-------------------------------------------------------------
        Dim pos1 As Point
        pos1 = e.pos1
        m_raberpos1 = pos1
        m_dragrun = True
        '------------------------------------------
    End Sub

    Private Sub _clsmouse_LeftDragCancel() Handles _clsmouse.LeftDragCancel
        '-------------------------------------------------------------
        m_dragrun = False
        '-------------------------------------------------------------
    End Sub

    ''' <summary>
    ''' Turns a finished left drag into a view command. HoukouTime gives a direction code and the
    ''' drag length can override it.
    ''' </summary>
    Private Sub _clsmouse_LeftDragUp(e As clsmouse.DragEventArgs) Handles _clsmouse.LeftDragUp
        '-------------------------------------------------------------
        m_dragrun = False
        Dim pos1, pos2 As Point
        pos1 = e.pos1
        pos2 = e.pos2
        Dim drag_mode As Integer
        drag_mode = HoukouTime(pos1, pos2)
        Dim length As Integer
        length = PointPointLength(pos1, pos2)
        ' Lengths strictly between DRAG_CANCEL and DRAG_MOVE become a move (0). Lengths below
        ' DRAG_CANCEL become -1, which matches no case. A length exactly equal to DRAG_CANCEL
        ' keeps the direction code.
        If DRAG_CANCEL < length AndAlso length < DRAG_MOVE Then
            drag_mode = 0
        ElseIf length < DRAG_CANCEL Then
            drag_mode = -1
        End If
        '-----1-----2-----3---------4-----5----------6-----7-----8-----9-----10----11---12---
        Select Case drag_mode

            Case 0
                Call MoveReDraw(pos1, PicDraw)             '移動再作図
            Case 1, 2
                Enlarge(pos1, pos2)                    '拡大表示(orgの中心に拡大)
            Case 4, 5
                NormalReDraw() '標準作図（拡大縮小を解除）
            Case 10, 11
                Dim size As Single
                ' The 0.12 factor gives a larger scale value than the 0.08 case. For example,
                ' g_scale 100 gives ToRoundUp(12,0)*10 here and ToRoundUp(8,0)*10 below.
                size = ToRoundUp(g_scale * 0.12F, 0) * 10
                Call SetScale(pos1, size, PicDraw)            '拡率変更
            Case 7, 8
                Dim size As Single
                size = ToRoundUp(g_scale * 0.08F, 0) * 10
                Call SetScale(pos1, size, PicDraw)            '拡率変更
            Case 3, 6, 9, 12
                ' Integer division maps 3, 6, 9 and 12 to 1, 2, 3 and 4. For example, 9 \ 3 = 3.
                drag_mode = drag_mode \ 3                                               'XY比率の設定に変更
                XYMoveDraw(drag_mode)                         'XY移動作図
        End Select

        ' Every drag ends by calling CancelJob, whatever the gesture was.
        Call CancelJob()
        '-------------------------------------------------------------
    End Sub

    ''' <summary>
    ''' Dispatches a left-button release on m_jobmode, the mode set by the earlier menu commands.
    ''' </summary>
    Private Sub _clsmouse_LeftUp(e As clsmouse.UPEventArgs) Handles _clsmouse.LeftUp
        '-------------------------------------------------------------
        Select Case m_jobmode
            Case 0
                DataInPutJob(e)
            Case 2
                Dim pos1 As Point
                pos1 = e.UpPos
                Dim pos2 As PointF
                ' The origin is snapped with PosRound only when both grid counts are nonzero, and
                ' otherwise it is converted with ScaleValue.
                If g_gridnx = 0 OrElse g_gridny = 0 Then
                    pos2 = ScaleValue(pos1, 4)
                Else
                    PosRound(pos1, pos2, 4)
                End If
                m_searchform.OriginSet = pos2
                undo_searchcls.OriginPoint = pos1
                undo_searchcls.OriginPointF = pos2
            Case 6                                                                     'ラスタコピー
                Dim ang As Single
                ang = 0
                ' In angle-copy mode the wall takes the angle of the line found under the click.
                ' When no line is found, shown by tline.pos1.X = 0, the job is cancelled without a
                ' paste.
                If m_pastemode = 1 Then
                    Dim pos As PointF
                    pos = ScaleValue(e.UpPos, 4)
                    Dim tline As TaoLine
                    tline = LineMemberSearch(pos)
                    If tline.pos1.X = 0 Then
                        LblMsgShow("線分がありません", e.UpPos)
                        CancelJob()
                        Exit Select
                    End If
                    Dim data As TaoLoadMember
                    data = LoadMemberData(m_deformmember, g_curkai - 1, m_deformindex)
                    Dim lpos1 As PointF
                    lpos1 = tline.pos1
                    Dim lpos2 As PointF
                    lpos2 = tline.pos2
                    ang = Point2Angle(tline.pos1, tline.pos2, False)
                    Dim deg As Single
                    deg = RadianToDegree(ang)
                Else
                End If
                ' After the paste, CancelJob and then EwallCopy re-arm copy mode, so further
                ' clicks keep pasting while the selection remains.
                EwallPaste(e.UpPos, ang)
                CancelJob()
                EwallCopy()

            Case 1
                Select Case m_searchmode
                    Case SearchAreaType.SearchMem
                        Call MemberSearckMark(e)
                    Case SearchAreaType.SearchArea
                        Call MemberSearchArea(e)
                    Case SearchAreaType.SearchPoly
                        Call MemberSearchPoly(e)
                    ' SearchNon is handled the same way as SearchArea.
                    Case SearchAreaType.SearchNon
                        Call MemberSearchArea(e)
                End Select

            Case 5
                Call DeformSet(e.UpPos)

            Case 9
                Call DeformEnd(e.UpPos)

            Case 7, 8, 16
                Call MovePointSet(e.UpPos)

            Case 18
                Call InputPosSet(e)

            Case JOB_CUT
                Call MemberCut(e)
        End Select

        '--------------------------------------------------
    End Sub


    ''' <summary>
    ''' MarkSearch returns a member index of zero or more on a hit. A miss shows a warning label at
    ''' the cursor.
    ''' </summary>
    Private Sub MemberSearckMark(e As clsmouse.UPEventArgs)

        Dim memtype As TaoMember
        memtype = g_curmember
        Dim rtn As Integer
        rtn = MarkSearch(e.UpPos, memtype)

        '-----------------------------------------------------------------------------
        If rtn >= 0 Then
            Call MarkSelected(memtype, rtn)
        Else
            taomsg.WarnigLabel("部材検索失敗", Cursor.Position, Me)
        End If
        '-----------------------------------------------------------------------------
    End Sub

    Private Sub Send2SearchClsArea(poly() As PointF)
        undo_searchcls.SearchPoly = poly
    End Sub

    ''' <summary>
    ''' Collects clicks for an area search. The first click either runs the first-input job or sets
    ''' the search origin. A second click in rectangle mode closes a box, and a closed polygon is
    ''' accepted once more than three clicks end on the first point.
    ''' </summary>
    Private Sub MemberSearchArea(e As clsmouse.UPEventArgs)

        Dim result As Integer
        result = InputPosSet(e)
        If result = 1 Then                                                      '１クリック
            ' m_searchjob 3 means the first click sets the search form's origin instead of
            ' starting a shape.
            If m_searchjob <= 2 Then
                Call InputModeFirstJob(e)
            ElseIf m_searchjob = 3 Then
                Dim pos2 As PointF
                pos2 = m_inposf(0)
                m_searchform.OriginSet = pos2
                undo_searchcls.OriginPoint = m_inpos(0)
            End If
        ElseIf result = 2 AndAlso m_searchmode = SearchAreaType.SearchArea Then '2クリック矩形
            Dim poly() As PointF
            ' The two clicks are treated as opposite corners of the search rectangle.
            poly = Point2Poly(m_inposf(0), m_inposf(1))
            '------------------------------------------
            undo_searchcls.SearchPoly = poly
            '------------------------------------------
            SearchJobNext()
        ElseIf m_clickcount > 3 Then
            ' The polygon is accepted only when the last point has exactly zero distance to the
            ' first. For example, four clicks with the fourth on the first point close the shape.
            If PointPointLength(m_inposf(m_clickcount - 1), m_inposf(0)) = 0 Then  'START==END
                Dim poly() As PointF
                poly = m_inposf
                '------------------------------------------
                undo_searchcls.SearchPoly = poly
                '------------------------------------------
                SearchJobNext()
            End If
        End If

    End Sub

    ''' <summary>
    ''' Handles the polygon search. It uses the click count returned by InputPosSet, where
    ''' MemberSearchArea uses m_clickcount, and it accepts the polygon once more than three points
    ''' close on the start.
    ''' </summary>
    Private Sub MemberSearchPoly(e As clsmouse.UPEventArgs)
        Dim result As Integer
        result = InputPosSet(e)
        If result > 3 Then
            Dim length As Single
            length = PointPointLength(m_inposf(0), m_inposf(result - 1))
            If length = 0 Then                                                  'ポリゴン始点終点一致
                Call Send2SearchClsArea(m_inposf)
                SearchJobNext()
                Return
            End If
        ElseIf result = 1 Then                                                      '１クリック
            If m_searchjob <= 2 Then
                Call InputModeFirstJob(e)
            ElseIf m_searchjob = 3 Then
                Dim pos2 As PointF
                pos2 = m_inposf(0)

                m_searchform.OriginSet = pos2
                undo_searchcls.OriginPoint = m_inpos(0)
            End If
        End If
    End Sub

    ''' <summary>
    ''' The search type is read from the search form and set before the polygon, and only then does
    ''' SearchJobNext run.
    ''' </summary>
    Private Sub SearchClsSearch(poly() As PointF)
        '-------------------------------------------------------------
        Dim searchtype As Integer                                               '0:非選択 1:重複 2:包括
        searchtype = GetSearchMode()                                            '検索フォームより重複非重複判定
        undo_searchcls.SearchType = searchtype
        undo_searchcls.SearchPoly = poly
        SearchJobNext()
        '-------------------------------------------------------------
    End Sub
#End Region


#Region "-耐力壁の貼り付け-"

    ''' <summary>
    ''' Pastes a copy of the selected wall at the clicked point. It rotates the wall to the target
    ''' angle, moves its start onto the snapped point, adds columns at new ends that have none, and
    ''' records everything as one undo entry.
    ''' </summary>
    Friend Sub EwallPaste(p As Point, ang As Single)

        If m_selectmember Is Nothing OrElse m_selectmember.Count = 0 Then Return
        If m_selectno Is Nothing OrElse m_selectno.Count = 0 Then Return
        Dim posf As PointF
        ' The click is snapped through PosRound before the paste position is checked.
        PosRound(p, posf, 4)

        Dim rtn As String
        ' A non-empty message from EwallMidCheck blocks the paste and cancels the job.
        rtn = EwallMidCheck(posf)
        If rtn <> "" Then
            taomsg.WarningMsgShow(rtn, "耐力壁貼り付け", "閉じる", Me)
            CancelJob()
            Return
        End If

        Dim memdir As TaoMember
        Dim index As Integer
        memdir = CType(m_selectmember(0), TaoMember)
        index = CInt(m_selectno(0))

        Dim memtype As TaoMemberType
        memtype = g_MemberProp(memdir).DrawTool

        Dim colm_kai As Integer
        colm_kai = g_curkai - g_MemberProp(memdir).FirstKai

        Dim data As TaoLoadMember
        LoadMemberData(memdir, colm_kai, index, data)

        Dim pos1_o As PointF
        Dim pos2_o As PointF
        pos1_o = data.Pos1
        pos2_o = data.Pos2
        Dim pos2_src As PointF
        ' The original second endpoint is kept because the rotation below changes pos2_o, and the
        ' column lookup needs the unrotated point.
        pos2_src = pos2_o

        Dim ang1 As Single

        ang1 = Point2Angle(pos1_o, pos2_o, False)                   'pos1_oから角度
        Dim ang2 As Single
        ' ang2 is the turn needed from the wall's own angle to the target angle. In plain copy
        ' mode ang is 0, so ang2 is minus the wall's own angle.
        ang2 = ang - ang1
        If ang2 <> 0 Then
            RotateMove(pos1_o, pos2_o, ang2)
            data.Pos2 = pos2_o
        End If

        Dim vector As PointF
        vector = SubtractionPointF(pos2_o, pos1_o)                  'ベクトル
        ' The rotated direction vector keeps the wall's length. For example, an unrotated wall
        ' (1,1)-(4,1) pasted at (10,5) gives the vector (3,0) and the new wall (10,5)-(13,5).
        data.Pos2 = AddPointF(posf, vector)
        data.Pos1 = posf

        '部材追加
        TaoLoadMemberAdd(memdir, g_curkai, data)

        Dim undomsg1 As String
        undomsg1 = ""
        Dim undomsg2 As String
        undomsg2 = ""
        '===========================================================================
        undomsg2 = undomsg2 & "add:" & CType(memdir, Integer).ToString _
                    & "/" & (g_curkai).ToString _
                    & "/" & data.SaveData & vbCrLf
        '------追加部材によりパラペット交点が壊れた場合の再計算-------
        MemberSort(memdir, g_curkai)
        '===========================================================================
        '### 始点部分の柱データ
        Dim colm1 As TaoColm
        Dim colm2 As TaoColm

        colm1 = New TaoColm
        colm2 = New TaoColm

        Dim colmintex1 As Integer
        ' Columns at the source wall's ends are looked up and their data is copied as templates
        ' for any new columns.
        colmintex1 = SearchColmTypeMember(g_curkai, TaoMember.HASIRA, pos1_o, True)
        Dim colmintex2 As Integer
        colmintex2 = SearchColmTypeMember(g_curkai, TaoMember.HASIRA, pos2_src, True)
        ColmMemberData(TaoMember.HASIRA, colm_kai, colmintex1, colm1)
        ColmMemberData(TaoMember.HASIRA, colm_kai, colmintex2, colm2)
        '------柱の捜索-----------------
        Dim colmexit As Integer
        colmexit = SearchColmTypeMember(g_curkai, TaoMember.HASIRA, data.Pos1, True)
        ' A column is added at a new wall end only when none exists there. Each such column takes
        ' its data from the column at the matching source end.
        If colmexit = -1 Then
            colm1.Pos = data.Pos1
            TaoColmMemberAdd(TaoMember.HASIRA, g_curkai, colm1)
            undomsg1 = "add:" & CType(TaoMember.HASIRA, Integer).ToString _
                    & "/" & (g_curkai).ToString _
                    & "/" & colm1.SaveData
        End If
        colmexit = SearchColmTypeMember(g_curkai, TaoMember.HASIRA, data.Pos2, True)
        If colmexit = -1 Then
            colm2.Pos = data.Pos2
            TaoColmMemberAdd(TaoMember.HASIRA, g_curkai, colm2)
            If undomsg1 <> "" Then
                undomsg1 = undomsg1 & vbCrLf
            End If
            undomsg1 = undomsg1 & "add:" & CType(TaoMember.HASIRA, Integer).ToString _
                    & "/" & (g_curkai).ToString _
                    & "/" & colm2.SaveData
        End If

        If undomsg2 <> "" Then
            undomsg2 = undomsg2 & vbCrLf
        End If
        ' Column adds are appended to the wall's undo text, and columns are re-sorted only when at
        ' least one was added.
        If undomsg1 <> "" Then
            undomsg2 = undomsg2 & vbCrLf & undomsg1
            MemberSort(TaoMember.HASIRA, g_curkai)
        End If

        If undomsg2 <> "" Then
            UndoRedoAdd(undomsg2)
        End If

    End Sub
#End Region

End Class
