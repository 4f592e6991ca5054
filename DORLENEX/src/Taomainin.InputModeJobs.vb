' Handles the main drawing window's menu, toolbar and keyboard commands: switching between select
' and input modes and between standard and polygon input, choosing the member to draw, panning and
' rescaling the PicDraw view, the axis ruler strips along its left and bottom edges, the search
' form and its follow-up jobs, and start-up and shutdown. The handlers share state through form
' fields such as m_jobmode, m_searchmode, m_inmember and m_clickcount and through the g_ globals.
' Many handlers click a toolbar button with PerformClick, so that one handler keeps the icons,
' menu checks and status text in step. LoadJob must run before any member button is handled,
' because it fills the parallel arrays m_btn and m_btnmem. Option Compare Text makes string
' comparisons here case-insensitive, including the Select Case tests on control names and the
' empty-filename test.
Option Compare Text
Imports System.Drawing.Printing
Imports Microsoft.Win32
Imports zenteNix.ZenteNix
Imports zenteNix.taovalue
Imports zenteNix.taoini
Imports zenteNix.taoVb6
Imports ZenteNix.taomsg
Imports TAOWOOD4.taodrawdata
Imports zenteNix.taomouse
Imports zenteNix.taoLicence
Partial Public Class Taomainin
    Inherits System.Windows.Forms.Form

    Private Sub MnuDrawOffSet_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles mnuDrawOffSet.Click
        ' The offset form opens only when the current member has at least one entry on the current
        ' kai. A count of zero or less shows a warning naming the kai and the member instead.
        Dim cnt As Integer = TaoPareMemberKaiCount(g_curmember, g_curkai)
        If cnt > 0 Then
            ' The form is kept in m_posform and shown modeless with this form as owner, so this
            ' handler returns at once.
            m_posform = New Frmpos
            m_posform.Show(Me)
        Else
            Dim msg As String = g_curkai.ToString & " 階には" & g_MemberProp(g_curmember).Name & "のデータが設定されていません"
            WarningMsgShow(msg, "", "", Me)
        End If
    End Sub

    Private Sub mnuDrawPos_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles mnuDrawPos.Click
        ' Each click creates a new modeless frmXYcheck. Earlier instances stay open.
        Dim frm As New frmXYcheck
        frm.Show(Me)
    End Sub

    Private Sub MnuDrawLap_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles mnuDrawLap.Click
        ' The menu item's Checked state is read after the click, so g_memberlap takes whatever
        ' state the item holds at that moment.
        g_memberlap = mnuDrawLap.Checked
    End Sub

    Private Sub MenuSelectInMode(ByVal job As Integer)
        ' Only the two job constants below are handled. Any other value changes nothing, but
        ' LeftUpCountMsg still runs afterwards.
        Select Case job
            Case INPUT_SELECT_POINT
                ' Select mode pairs job mode 1 with member searching. The toolbar icons and menu
                ' items are set as mutually exclusive pairs.
                m_jobmode = 1
                m_searchmode = SearchAreaType.SearchMem
                Statusselectmode.Text = "選択モード"
                iconPoint.Checked = True
                iconinmode.Checked = False
                mnudrawselect.Checked = True
                mnudrawinmode.Checked = False
            Case INPUT_IN_MODE
                m_jobmode = NON_JOB
                m_searchmode = SearchAreaType.SearchNon
                Statusselectmode.Text = "入力モード"
                ' Input mode clears the job and the search mode and turns picture-box events back
                ' on.
                Call PictureBoxEvent(True)
                iconPoint.Checked = False
                iconinmode.Checked = True
                mnudrawinmode.Checked = True
                mnudrawselect.Checked = False
        End Select
        LeftUpCountMsg()
    End Sub

    Private Sub InputModeChange(ByVal sender As Object, ByVal e As System.EventArgs) Handles iconrect.Click, iconpoly.Click
        Dim name As String = CType(sender, ToolStripButton).Name
        ' Any click sequence in progress is dropped, so a shape half entered in one input mode is
        ' not carried on in the other.
        If m_leftup_count > 0 Then
            m_leftup_count = 0
            m_clickcount = 0
        End If
        Select Case name
            Case iconrect.Name
                iconrect.Checked = True
                iconpoly.Checked = False
                mnustanderin.Checked = True
                mnupolyin.Checked = False
                m_inputpoly = False
                Statusinmode.Text = "標準入力"
            Case iconpoly.Name
                iconrect.Checked = False
                iconpoly.Checked = True
                mnupolyin.Checked = True
                mnustanderin.Checked = False
                m_inputpoly = True
                Statusinmode.Text = "多角形入力"
                ' When the current member is a rectangle member, m_inmember is moved 9 values up
                ' the TaoMember list. The tool is redrawn at once, and TaoMemberDrawTool then runs
                ' a second time at the end of the method.
                If RectMember(m_inmember) Then
                    m_inmember += 9
                    TaoMemberDrawTool()
                End If
            Case Else
                ' A sender other than the two icons leaves the method before the tool redraw.
                Exit Sub
        End Select
        TaoMemberDrawTool()
    End Sub

    Private Sub mnudrawlinemode(ByVal sender As Object, ByVal e As System.EventArgs) Handles _
             mnudrawlinestanderd.Click, mnudrawlinehorizon.Click, mnudrawlinevertical.Click, mnudrawlineangle.Click
        ' All four line-mode items go through MenuLineInputMode with their sender, and each one
        ' clears the cross icon.
        Call MenuLineInputMode(sender)
        iconcross.Checked = False
    End Sub
    Private Function MnuDrawPolyChecked() As Boolean
        Dim member As TaoMember = g_curmember
        Dim pare As TaoMember = PareMember(member)
        ' Returns True when the current member differs from its pare member, or when it is YANEMEN
        ' itself.
        Return (member <> pare) OrElse (member = TaoMember.YANEMEN)
    End Function
    '' 多角形選択時の設定
    Private Sub InputModeEnabled()
        ' If the input member cannot be drawn as a polygon, clicking iconrect sends control
        ' through InputModeChange, which falls back to standard input.
        Dim b As Boolean = PolyMemberTrue(m_inmember)
        If Not b Then
            iconrect.PerformClick()
        End If
        ' The copy aid is offered only while the current member is EWALL or PEWALL.
        mnuaidcopy.Enabled = (g_curmember = TaoMember.EWALL OrElse _
                              g_curmember = TaoMember.PEWALL)
    End Sub
    Private Sub InputPolyChecked(ByVal checked As Boolean)
        ' With no input member selected (NONMEM), nothing is changed, not even g_curtype.
        If m_inmember = TaoMember.NONMEM Then Exit Sub
        If checked Then
            ' The icon click lets InputModeChange update the flags, the menus and the status text.
            ' g_curtype is copied from m_drawtype only after that.
            iconpoly.PerformClick()
        Else
            iconrect.PerformClick()
        End If
        g_curtype = m_drawtype
    End Sub
    Private Sub mnunormal_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles mnunormal.Click, _
        mnuleftmove.Click, mnurightmove.Click, mnuUpmove.Click, mnuDnmove.Click
        ' The step is 0.04 * g_scale rounded to an Integer. A g_scale of 100 gives 4, and any
        ' scale below 12.5 gives 0, so these commands then do not move the view. The step is then
        ' multiplied by g_module.
        Dim smove As Integer = 0.04 * g_scale
        Dim name As String = CType(sender, ToolStripMenuItem).Name

        Select Case name
            Case mnunormal.Name
                NormalReDraw()
            Case mnuleftmove.Name
                ' The signs match KeyUpJob: moving left passes a positive x, moving right a
                ' negative x, moving up a negative y and moving down a positive y.
                MoveReDraw(smove * g_module, 0, PicDraw)
            Case mnurightmove.Name
                MoveReDraw(-smove * g_module, 0, PicDraw)
            Case mnuUpmove.Name
                MoveReDraw(0, -smove * g_module, PicDraw)
            Case mnuDnmove.Name
                MoveReDraw(0, smove * g_module, PicDraw)
        End Select
    End Sub
    Private Sub mnudrawinmode_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles mnudrawinmode.Click, mnudrawselect.Click
        ' Both menu items act as one toggle that clicks whichever mode icon is not checked. If
        ' neither icon is checked, nothing happens.
        If iconPoint.Checked Then
            iconinmode.PerformClick()
        ElseIf iconinmode.Checked Then
            iconPoint.PerformClick()
        End If
    End Sub
    Private Sub mnustanderin_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles mnustanderin.Click, mnupolyin.Click
        Dim name As String = CType(sender, ToolStripMenuItem).Name
        Select Case name
            Case mnustanderin.Name
                ' The icon click does the actual work. The menu checks are set again afterwards so
                ' that they end in the chosen state.
                iconrect.PerformClick()
                mnustanderin.Checked = True
                mnupolyin.Checked = False
            Case mnupolyin.Name
                iconpoly.PerformClick()
                mnupolyin.Checked = True
                mnustanderin.Checked = False
        End Select
    End Sub

    Private Sub LoadJob()
        hinnew.Visible = False
        zaieasy.Visible = False
        hineasy.Visible = False
        zainew.Visible = False
        ' The form can never grow past the screen work area that GetWorkArea returns.
        Dim r As Size = GetWorkArea(Me)
        Me.MaximumSize = r
        Call FormFontSet(Me, 0, 0)
        Call FormSizeSet(Me)
        Me.Location = New Point(0, 0)

        memkatamoti.Visible = False
        memmune.Visible = False

        '' ツールバーボタン配列設定
        m_btn = New ToolStripButton() {memeyuka, memeyane, memebalc, memewall, _
                        mempewall, memhasira, memhari, memfg, memkabe, meminwall, _
                        memtesuri, memhojyokabe, memyuka, membalc, memyane, memmoya, _
                        memtuka, memyanemen, memwload, mempload, memtmpline, _
                        memtmppoint, memev, memrchari, memrchasira, memgousei, memkaidan, memzone}
        m_btnmem = New TaoMember() {TaoMember.EYUKA, TaoMember.EYANE, TaoMember.EBALC, TaoMember.EWALL, _
                        TaoMember.PEWALL, TaoMember.HASIRA, TaoMember.HARI, TaoMember.FG, TaoMember.KABE, TaoMember.INWALL, _
                        TaoMember.TESURI, TaoMember.TUMAKABE, TaoMember.YUKA, TaoMember.BALC, TaoMember.YANE, TaoMember.MOYA, _
                        TaoMember.TUKA, TaoMember.YANEMEN, TaoMember.WLOAD, TaoMember.PLOAD, TaoMember.TEMPLINE, _
                        TaoMember.TEMPPOINT, TaoMember.EV, TaoMember.RCHARI, TaoMember.RCHASIRA, TaoMember.GOUSEI, TaoMember.KAIDAN, TaoMember.ZONING}
        ' The order matters: MeCaptionSet builds the title from g_appversion and m_regapp, so
        ' AppVersion and GetRegApp must run before it. g_appdata may still be Nothing at this
        ' point, and MeCaptionSet allows for that when no filename is given.
        ErrclsInit()
        m_taolicence = New taolicence
        AppWorkFolder()
        g_appversion = AppVersion()
        Call GetRegApp()
        MeCaptionSet()

        Dim pat() As Single = {2, 2}
        Using p As New Pen(Color.Blue, 2)
            p.DashPattern = pat
        End Using
        ' lblmsg is the floating label that PicScale_MouseMove fills with axis data. It is put on
        ' top of the other controls and stays hidden until the pointer is over a ruler strip.
        lblmsg.BringToFront()
        lblmsg.Visible = False

        mnuFileSave.Enabled = False
        mnuFileSaveAs.Enabled = False
        mnuFileReRead.Visible = False
        mnurootprint.Visible = False

        Statusdate.Text = Now.ToShortDateString
        ErrormsgSet()  'エラーメッセージの読み込み
        MnuStartSet(False)
        GridNset()
        ' The backup-open menu is enabled only when BackUpuFolderFileExist returns at least one
        ' file.
        Dim files() As String = BackUpuFolderFileExist()
        mnuFilebackupOpen.Enabled = files.Length > 0
        MenuStrip1.CanOverflow = True
        ToolStrip1.CanOverflow = True
        Call GetToolStripButtons()
        ToolTipLabelSet()
        SetFormSize(Me)

        Dim sp As New ToolStripSeparator
        ToolStrip1.Items.Add(sp)
        ' The user value is read from the ETCDATA section of the ini file, with an empty string as
        ' the default.
        taowooddata.user = g_appini.GetIniString("ETCDATA", "user", "", "")

    End Sub

    Private Sub PicResizeRedraw()
        ' Nothing is done before data exists or while the window is minimized.
        If g_appdata Is Nothing Then Exit Sub
        If Me.WindowState <> FormWindowState.Minimized Then
            g_picwidth = PicDraw.Width
            g_picheight = PicDraw.Height
            GraphicsStart(PicDraw)
            ' The Graphics from the previous CreateGraphics call is disposed before a new one is
            ' taken from the resized PicDraw. The scale is then applied again, keeping the current
            ' left and bottom origin.
            If ingrfx IsNot Nothing Then ingrfx.Dispose()
            ingrfx = PicDraw.CreateGraphics
            drawcanvas = PicDraw
            SetScale(g_scaleleft, g_scalebottom, PicDraw, g_scale)
        End If
    End Sub
    Private Sub KeyUpJob(ByVal e As KeyEventArgs)
        ' Uses the same rounded step as the pan menu items, so the Ctrl+arrow keys and the menu
        ' move the view by the same amount.
        Dim smove As Integer = 0.04 * g_scale
        Select Case e.KeyData
            Case Keys.F1 ' 入力-選択モードチェンジ
                If iconPoint.Checked Then
                    iconinmode.PerformClick()
                ElseIf iconinmode.Checked Then
                    iconPoint.PerformClick()
                End If
            Case Keys.F2 ' 入力-標準入力/多角形入力変更
                If iconrect.Checked Then
                    iconpoly.PerformClick()
                ElseIf iconpoly.Checked Then
                    iconrect.PerformClick()
                End If
            Case Keys.F3

                ' Closes the polygon being entered. PolyClose does nothing unless polygon input
                ' has at least three points.
                Call PolyClose()

            Case Keys.Escape  ' input job cancel
                Call CancelJob()
                ' After the cancel, picture-box events are turned back on, as they are when input
                ' mode is entered.
                PictureBoxEvent(True)
            ' KeyData includes the modifier keys, so these cases match only when Ctrl is held. A
            ' plain arrow key matches no case.
            Case Keys.Left Or Keys.Control
                Call MoveReDraw(smove * g_module, 0, PicDraw)
            Case Keys.Right Or Keys.Control
                Call MoveReDraw(-smove * g_module, 0, PicDraw)
            Case Keys.Up Or Keys.Control
                Call MoveReDraw(0, -smove * g_module, PicDraw)
            Case Keys.Down Or Keys.Control
                Call MoveReDraw(0, smove * g_module, PicDraw)
            Case Keys.Home
                Call NormalReDraw()

            Case Keys.PageUp
                Call iconenlarge.PerformClick()
            Case Keys.PageDown
                Call iconsmall.PerformClick()
            Case Keys.Delete
                ' Delete acts only while a deform target is held. It records an undo delete for
                ' that member and index, then CancelJob clears the target.
                If m_deformmember > 0 AndAlso m_deformindex >= 0 Then
                    UndoDelSet(m_deformmember, m_deformindex)
                    CancelJob()
                End If
            Case Keys.F12 Or Keys.Shift
                ' Shift+F12 flips the visibility of four menu items, so pressing it a second time
                ' restores them.
                mnutest.Visible = Not mnutest.Visible
                mnuDrawPos.Visible = Not mnuDrawPos.Visible
                mnucheckplan.Visible = Not mnucheckplan.Visible
                mnuaidOffset.Visible = Not mnuaidOffset.Visible
        End Select
    End Sub
    Private Sub MeCaptionSet( _
                Optional ByVal filename As String = "")
        Dim caption As String = g_apptitle
        caption &= "  " & g_appversion & "  "
        ' The registration text takes one of two forms, depending on whether m_regapptype is zero.
        If m_regapptype = 0 Then
            caption &= "< " & m_regapp & " > "
        Else
            caption &= "<  登録：" & m_regapp & "  > "
        End If
        If filename <> "" Then
            ' When the registered type is lower than the active g_apptype, the type name is shown
            ' with the trial label.
            If m_regapptype < CInt(g_apptype) Then
                caption &= "  <  試用版：" & taoAppTypeName(g_apptype) & " >"
            Else
                caption &= "  <  " & taoAppTypeName(g_apptype) & " >"
            End If
            ' This branch reads g_appdata without a Nothing check, so a filename may only be
            ' passed once data exists.
            If g_appdata.g_housename = "" Then
                caption &= "  [ 無名 ]"
            Else
                caption &= "  [ " & g_appdata.g_housename & " ]"
            End If
            caption &= "  ( " & filename & " )"
        Else
            ' Without a filename, the unnamed marker appears when there is no data or the house
            ' name is empty, and the unsaved marker is always added.
            If g_appdata Is Nothing OrElse g_appdata.g_housename = "" Then
                caption &= "  [ 無名 ]"
            End If
            caption &= "  ( 未保存 )"
        End If
        Me.Text = caption
    End Sub
    Private Sub Taomainin_FormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing
        ' The property list's own change flag is copied into g_modify, so edits made only in that
        ' list still lead to the save prompt.
        frmprop.Close()
        If m_propfrm IsNot Nothing Then
            If m_propfrm.TaoListView1.GettaoModify Then
                g_appdata.g_modify = True
            End If
        End If
        ' The window size is saved even when no data is loaded. Closing then goes ahead without a
        ' prompt.
        SaveFormSize(Me)
        If g_appdata Is Nothing Then Exit Sub
        If g_appdata.g_modify Then
            ' Unsaved data goes to AppEndJob, whose True result cancels the close. Otherwise only
            ' the recent-project list is updated.
            e.Cancel = AppEndJob()
        Else
            SetRecentProject()
        End If
        Me.Cursor = Cursors.Default
    End Sub

    Private Function AppEndJob() As Boolean
        ' The autosave timer is stopped first, so it cannot fire while the save prompt is open. On
        ' cancel it is not turned back on here.
        savetimer.Enabled = False
        ' An enabled undo command counts as an unsaved change.
        If undo.Enabled OrElse g_appdata.g_modify Then
            g_appdata.g_modify = True
        End If
        Dim rtn As TaoMsgSaveResult = SaveCheck(m_datafile, Me)
        ' True means the user cancelled. In that case nothing has been reset or disposed, and the
        ' form stays usable.
        If rtn = TaoMsgSaveResult.TaoMsgCancel Then
            Return True
        Else
            SetFontSizeReset()
            SetFontBoldReset()
            ' The recent-project list is updated unless the user chose not to save.
            If rtn <> TaoMsgSaveResult.TaoMsgNotSave Then
                SetRecentProject()
            End If

            SaveFormSize(Me)
            ' Returning False lets the close go ahead, so the drawing Graphics objects, the mouse
            ' helper and the application data are disposed first.
            If grfx IsNot Nothing Then
                grfx.Dispose()
            End If
            If ingrfx IsNot Nothing Then
                ingrfx.Dispose()
            End If
            If _clsmouse IsNot Nothing Then
                _clsmouse.Dispose()
            End If
            If g_appdata Is Nothing Then
            Else
                g_appdata.Dispose()
            End If
            Return False
        End If
    End Function

    Private Sub PropFormDocking()
        Dim h As Integer = SplitContainer1.Panel2.Height
        m_propfrm = New frmprop
        ' A Form can be added to a control's Controls collection only when TopLevel is False. The
        ' border is removed, and the form fills Panel2 at that panel's height.
        m_propfrm.TopLevel = False
        m_propfrm.FormBorderStyle = Windows.Forms.FormBorderStyle.None
        FormFontSet(m_propfrm, 0, h)
        m_propfrm.Dock = DockStyle.Fill
        m_propfrm.Height = h
        m_propfrm.Refresh()

        ' The splitter is placed so that Panel2 is 5 pixels wider than the property form. For
        ' example, a 1200-pixel container and a 300-pixel form give a SplitterDistance of 895.
        ' Panel2 is then fixed, so resizing the window only changes the drawing side, and the
        ' splitter is locked.
        Dim w As Integer = m_propfrm.Width + 5
        SplitContainer1.IsSplitterFixed = False
        Dim x As Integer = SplitContainer1.Width
        SplitContainer1.SplitterDistance = x - w
        SplitContainer1.Panel2.Controls.Add(m_propfrm)
        SplitContainer1.FixedPanel = FixedPanel.Panel2
        SplitContainer1.IsSplitterFixed = True
        m_propfrm.Show()
        m_propfrm.BringToFront()

        ' CancelJob and SearchJobNext call _clsmouse.Cancel, so this must run before either of
        ' them.
        _clsmouse = New clsmouse
    End Sub

    Friend Sub OriginSet()
        ' Only m_jobmode changes here. Click counts and selections are left as they are.
        m_jobmode = SEARCH_POINT_SET
    End Sub
    Private Sub mnuSearchJob_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuSearchJob.Click
        ' The search form is modeless, so the job mode is set to INPUT_SELECT_POINT right after it
        ' opens.
        SearchJob()
        m_jobmode = INPUT_SELECT_POINT
    End Sub
    Private Sub SearchJob()
        ' Each search starts with empty selection lists, area searching, a new clssearch with
        ' SearchType 1, and a new search form. The form's close handler disposes both the search
        ' form and the clssearch.
        SelectInit()
        m_searchmode = Taomainin.SearchAreaType.SearchArea
        undo_searchcls = New clssearch
        undo_searchcls.SearchType = 1
        m_searchform = New frmsearch
        AddHandler m_searchform.FormClosed, AddressOf frmsearch_FormClosed
        m_searchform.Show(Me)
    End Sub

    Private Sub frmsearch_FormClosed(ByVal sender As System.Object, ByVal e As System.Windows.Forms.FormClosedEventArgs)
        ' undo_searchcls still refers to the disposed object until the next SearchJob replaces it.
        undo_searchcls.Dispose()
        m_searchform.Dispose()
    End Sub
    Friend Sub SearchFormInit()
        ' The search form's rectangle option decides both the search mode and the rubber-band
        ' shape. Click counting starts again at zero.
        If m_searchform.optrect.Checked Then
            m_searchmode = Taomainin.SearchAreaType.SearchArea
            m_raber_type = TaoMemberType.RECT
        Else
            m_searchmode = Taomainin.SearchAreaType.SearchPoly
            m_raber_type = TaoMemberType.POLY
        End If
        m_clickcount = 0
        m_jobmode = INPUT_SELECT_POINT
    End Sub
    Private Sub SelectInit()
        ' Replaces both lists, dropping any earlier selection.
        m_selectmember = New ArrayList    'search frame
        m_selectno = New ArrayList   ' search list index

    End Sub
    Friend Sub CopyStart()
        ' Each of these Start methods pairs a job mode with the matching job on undo_searchcls, so
        ' SearchJob must already have created that object.
        m_jobmode = INPUT_COPY
        undo_searchcls.Job = SEARCH_JOB_COPY
    End Sub
    Friend Sub MoveStart()
        m_jobmode = 7
        undo_searchcls.Job = SEARCH_JOB_MOVE
    End Sub
    Friend Sub DataDelStart()
        m_jobmode = JOB_SEARCHDEL
        undo_searchcls.Job = SEARCH_JOB_DELETE
    End Sub
    Friend Sub ParametricStart()
        m_jobmode = INPUT_HENKEI
        undo_searchcls.Job = SEARCH_JOB_HENKEI

    End Sub
    Private Sub MovePointSet(ByVal p As Point)
        Dim pf As PointF
        ' When either grid count is zero, the point is scaled directly. Otherwise it goes through
        ' PosRound, with the same argument 4.
        If g_gridnx = 0 OrElse g_gridny = 0 Then
            pf = ScaleValue(p, 4)
        Else
            PosRound(p, pf, 4)
        End If
        undo_searchcls.MovePointF = pf

    End Sub

    Private Sub RaberMove(ByVal pos As Point)
        undo_searchcls.RaberMove(pos)
    End Sub

    Private Sub PicScale_MouseMove( _
                      ByVal e As System.Windows.Forms.MouseEventArgs)

        ' The ruler label needs both module arrays. If either one is empty, the label keeps its
        ' current visibility.
        If g_xmodule.Length = 0 OrElse g_ymodule.Length = 0 Then Exit Sub
        Dim pntPos As Point = e.Location
        Dim mpos As Point = System.Windows.Forms.Cursor.Position
        Dim nowpos As Point = PicDraw.PointToClient(mpos)
        Dim lblPos As Point
        ' The left strip is the 30 pixels along the left edge, above the bottom strip. The bottom
        ' strip lies 2 to 30 pixels above the bottom edge, right of the left strip. Anywhere else
        ' hides the label.
        If e.X > 0 AndAlso e.X < 30 AndAlso e.Y < PicDraw.Height - 30 Then
            Dim srcPosf As PointF = ScaleValue(pntPos, 4)
            Dim jikuNo As Integer = JikuNoY(srcPosf.Y)
            ' The last axis has no span after it, so it shows no label.
            If jikuNo = UBound(g_ymodule) Then jikuNo = -1
            ' Axis numbers below JikuModuleNoStep, including -1, hide the label. The label keeps
            ' its last text while hidden.
            If jikuNo >= JikuModuleNoStep Then
                Dim jikuSpan As Single = JikuSpanY(jikuNo)
                Dim mes As String = JikuNameY(jikuNo)
                mes &= " ( " & Format(g_ymodule(jikuNo), "0.000")
                mes &= " )  L = " & Format(jikuSpan, "0.000")
                lblmsg.Text = mes
                lblPos.X = 40
                ' The label sits at x = 40, just above the pointer.
                lblPos.Y = pntPos.Y - lblmsg.Height
                lblmsg.Location = lblPos
            End If
            lblmsg.Visible = jikuNo >= JikuModuleNoStep
        ElseIf e.X > 30 AndAlso e.Y > PicDraw.Height - 30 AndAlso e.Y < PicDraw.Height - 2 Then
            Dim srcPosf As PointF = ScaleValue(pntPos, 4)
            Dim jikuNo As Integer = JikuNoX(srcPosf.X)
            If jikuNo = UBound(g_xmodule) Then jikuNo = -1
            If jikuNo >= JikuModuleNoStep Then
                Dim jikuSpan As Single = JikuSpanX(jikuNo)
                Dim mes As String = JikuNameX(jikuNo)
                mes &= " ( " & Format(g_xmodule(jikuNo), "0.000")
                mes &= " )  L = " & Format(jikuSpan, "0.000")
                lblmsg.Text = mes
                lblPos.X = e.X + 5
                lblPos.Y = PicDraw.Height - 50
                ' The label starts 5 pixels right of the pointer and is pulled back so that its
                ' right edge stays 5 pixels inside PicDraw. With a width of 800, a label 200 wide
                ' and the pointer at 700, x = 705 overflows (910 > 800) and becomes 595.
                If lblPos.X + lblmsg.Width + 5 > PicDraw.Width Then
                    lblPos.X = PicDraw.Width - (lblmsg.Width + 5)
                End If
                lblmsg.Location = lblPos
            End If
            lblmsg.Visible = jikuNo >= JikuModuleNoStep
        Else
            lblmsg.Visible = False
        End If
    End Sub

    Private Sub JikuPitSet(ByVal Pos As Point)
        Dim frm As New frmjiku
        Dim jikuNo As Integer
        Dim jikuSpan As Single
        Dim srcPosf As PointF
        Dim frmpos As Point = Pos
        srcPosf = ScaleValue(Pos, 4)
        ' A click in the left strip edits a Y span, and any other click edits an X span. For
        ' example, with g_xmodule = {0, 910, 1820}, an axis number of 1 gives a span of 910, and 2
        ' exits.
        If Pos.X < 30 Then
            frm.optY.Checked = True
            ' The clicked span is the one after the axis found, as the tooltip shows. Its length is
            ' g_ymodule(n + 1) - g_ymodule(n), so n + 1 must lie within the array: a click before
            ' the first axis (n = -1) or from the last axis on has no span and does nothing.
            jikuNo = JikuNoY(srcPosf.Y)         ' clickpos of jiku
            ' Returning early disposes the dialog, which was created before the checks.
            If jikuNo < 0 OrElse jikuNo + 1 > UBound(g_ymodule) Then frm.Dispose() : Exit Sub
            jikuSpan = g_ymodule(jikuNo + 1) - g_ymodule(jikuNo)
            frmpos.X = PicDraw.Location.X + 5
            frmpos.Y += PicDraw.Location.Y
        Else
            frm.optX.Checked = True
            jikuNo = JikuNoX(srcPosf.X)
            If jikuNo < 0 OrElse jikuNo + 1 > UBound(g_xmodule) Then frm.Dispose() : Exit Sub
            jikuSpan = g_xmodule(jikuNo + 1) - g_xmodule(jikuNo)
            frmpos.X += PicDraw.Location.X
            ' The X dialog is placed 30 pixels above the bottom of PicDraw. The Y dialog is placed
            ' 5 pixels in from PicDraw's left edge, at the height of the click.
            frmpos.Y = PicDraw.Height + PicDraw.Location.Y - frm.Height - 30
        End If
        ' The dialog shows the axis number less JikuModuleNoStep, with the span to three decimals.
        frm.txtJikuNo.Text = (jikuNo - JikuModuleNoStep).ToString
        frm.txtJikuSpan.Text = jikuSpan.ToString("0.000")
        ' The offsets are added to PicDraw.Location, and the result is converted with this form's
        ' PointToScreen before the dialog is positioned manually.
        frmpos = Me.PointToScreen(frmpos)
        frm.Location = frmpos
        frm.StartPosition = FormStartPosition.Manual
        frm.ShowDialog(Me)
        Dim str As String = frm.Result
        frm.Dispose()
        ' An empty result from the dialog adds no undo step.
        If str <> "" Then
            UndoRedoAdd(str)
        End If
    End Sub

    Private Sub PicScale_MouseUp(ByVal e As MouseEventArgs)
        Dim smovex As Single = 0
        Dim smovey As Single = 0
        If e.X < 30 Then
            ' In the left strip, a click at the bottom-left corner resets the view. The upper 30%
            ' of the height pans y by +MoverStep * g_module and the lower 30% by the negative.
            ' With a height of 500, these are y < 150 and y > 350.
            If e.Y > PicDraw.Height - 30 Then
                Call NormalReDraw()
                Exit Sub
            ElseIf e.Y < PicDraw.Height * 0.3 Then
                smovey = MoverStep * g_module
            ElseIf e.Y > PicDraw.Height * 0.7 Then
                smovey = -MoverStep * g_module
            End If
        Else
            ' Elsewhere, the left 30% of the width pans x negative and the right 30% pans x
            ' positive. The middle band passes zero moves to MoveReDraw.
            If e.X < PicDraw.Width * 0.3 Then
                smovex = -MoverStep * g_module
            ElseIf e.X > PicDraw.Width * 0.7 Then
                smovex = MoverStep * g_module
            End If
        End If
        MoveReDraw(smovex, smovey, PicDraw)
    End Sub

    Private Sub PolyClose()
        If m_raber_type <> TaoMemberType.POLY Then Exit Sub
        If m_clickcount < 3 Then Exit Sub

        If m_clickcount < 3 Then Exit Sub
        ' If the last point differs from the first, both point arrays grow by one and the first
        ' point is repeated at the end. Three clicks on a triangle thus become four entries that
        ' close the outline.
        If PointPointLength(m_inposf(m_clickcount - 1), _
                                        m_inposf(0)) <> 0 Then
            ReDim Preserve m_inpos(m_clickcount)
            ReDim Preserve m_inposf(m_clickcount)
            m_inpos(m_clickcount) = m_inpos(0)
            m_inposf(m_clickcount) = m_inposf(0)
            m_clickcount += 1
        End If
        ' InputModePosSet is called with the closed point list, or with the list unchanged when it
        ' was already closed.
        InputModePosSet()
    End Sub
    Friend Sub CancelJob()
        m_crossview = False
        MouseGestureInit()
        ReDrawJob()
        _clsmouse.Cancel()
        ' Clears the deform target so that the Delete key no longer acts on it, and resets the
        ' rubber-band start.
        m_deformmember = TaoMember.NONMEM
        m_deformindex = -1
        m_raberpos1.X = 0
        ' With no deform target held, the deform steps go back to picking a member.
        If m_jobmode = 5 OrElse m_jobmode = T4JOB.DEFORM Then m_jobmode = T4JOB.SELECTMEMBER
        ' A cut job ends completely, returning to NON_JOB.
        If m_jobmode = JOB_CUT Then m_jobmode = NON_JOB
    End Sub
    Private Sub SearchJobNext()
        ' A lighter cancel than CancelJob: it does not redraw, and it keeps the job mode and the
        ' deform target, so a search job can continue.
        m_crossview = False
        MouseGestureInit()
        _clsmouse.Cancel()

    End Sub
    Private Sub Enlarge( _
                ByVal Pos1 As Point, _
                ByVal Pos2 As Point)
        ' Both corners are converted to drawing coordinates. SetScale receives Pos1's x, Pos2's x,
        ' Pos2's y and then Pos1's y.
        Dim s1 As PointF = ScaleValue(Pos1, 4)
        Dim s2 As PointF = ScaleValue(Pos2, 4)

        SetScale(s1.X, s2.X, s2.Y, s1.Y, PicDraw)
    End Sub
    Private Sub XYMoveDraw(ByVal move As Integer)
        Dim hmove As Single = g_scaleleft
        Dim vmove As Single = g_scalebottom
        ' Moves 1 to 4 shift one origin by 4 * g_module. Any other value leaves both origins as
        ' they are and only applies the scale again.
        Select Case move
            Case 1
                hmove = g_scaleleft - 4 * g_module
            Case 2
                vmove = g_scalebottom + 4 * g_module
            Case 3
                hmove = g_scaleleft + 4 * g_module
            Case 4
                vmove = g_scalebottom - 4 * g_module
        End Select
        ' The moved offset is floored at g_module. The axis not named by move keeps its current
        ' origin.
        If hmove < g_module AndAlso (move = 1 OrElse move = 3) Then
            hmove = g_module
        End If
        If vmove < g_module AndAlso (move = 2 OrElse move = 4) Then
            vmove = g_module
        End If
        SetScale(hmove, vmove, PicDraw, g_scale)
    End Sub

    Private Sub MaxReDraw()
        Dim rf As RectangleF
        Dim rtn As Integer = DataClipBounds(rf)
        ' A zero return from DataClipBounds means there are no bounds to fit, so the view is left
        ' as it is.
        If rtn = 0 Then
            Return
        End If

        ' The view fits the data with a margin of CARDINAL_POINT on the left and bottom and 2 *
        ' CARDINAL_POINT on the right and top. Bounds at x = 0 with a width of 10000 and C = 1000
        ' give an x range from -1000 to 12000.
        Dim x1 As Single = rf.X - CARDINAL_POINT
        Dim x2 As Single = rf.X + rf.Width + 2 * CARDINAL_POINT
        Dim y1 As Single = rf.Y + rf.Height + 2 * CARDINAL_POINT
        Dim y2 As Single = rf.Y - CARDINAL_POINT
        SetScale(x1, x2, y1, y2, PicDraw)
        CancelJob()

    End Sub

    Private Sub NormalReDraw()
        ' Puts the origin back at 0, 0 at scale 100 and redraws.
        SetScale(0, 0, PicDraw, 100)
        ReDrawJob()
    End Sub
    Private Sub Memeyuka_Click(ByVal sender As Object, ByVal e As System.EventArgs) _
                            Handles memeyuka.Click, memebalc.Click, memeyane.Click, _
                                    memewall.Click, mempewall.Click, memhasira.Click, _
                                    memhari.Click, memkabe.Click, meminwall.Click, _
                                    memhojyokabe.Click, memtesuri.Click, _
                                    memyuka.Click, membalc.Click, memyane.Click, memyanemen.Click, memmoya.Click, memtuka.Click, _
                                    memwload.Click, mempload.Click, memev.Click, memrchasira.Click, memrchari.Click, memtmpline.Click, _
                                    memtmppoint.Click, memgousei.Click, memkaidan.Click, memzone.Click, memfg.Click
        ' The support check runs before the member changes, so it still sees the previous
        ' g_curmember.
        GerdSupprtReCheck()
        For i As Integer = 0 To m_btn.Length - 1
            ' The sender is matched by reference against m_btn, and the member is taken from
            ' m_btnmem at the same index.
            If Object.ReferenceEquals(m_btn(i), sender) Then
                ' m_inmember keeps the previous member when this check fails, matching the
                ' buttons and menus, which have not been updated.
                If MemberSiyouCheck(m_btnmem(i)) = False Then
                    Exit Sub
                End If
                m_inmember = m_btnmem(i)
                ' Polygon input is offered only for members that PolyMemberTrue accepts, and the
                ' menu item follows the icon.
                iconpoly.Enabled = PolyMemberTrue(m_inmember)
                mnupolyin.Enabled = iconpoly.Enabled
                MemberButtonChecked(m_inmember)
                Exit For
            End If
        Next
        If m_yosemune IsNot Nothing AndAlso FormLoaded(m_yosemune.Name) Then
            ' The m_yosemune form stays open only when the new member is YANEMEN.
            If m_inmember <> TaoMember.YANEMEN Then
                m_yosemune.Close()
            End If
        End If
        Call m_propfrm.MemberPropChangeData2()
        ' After the member switch, the handler forces input mode, a new undo group, standard input
        ' and standard line mode. Clicking iconrect also clears any pending click counts through
        ' InputModeChange.
        iconinmode.PerformClick()

        UndoRedoNew()
        iconrect.PerformClick()                ' input mode set 
        iconpoly.Enabled = PolyMemberTrue(m_inmember)         ' input poly enabled check
        If m_inmember = TaoMember.YANE Then ' yosemune menu button enabled set
            ' For YANE, the divide aid is enabled only when the current kai has YANEMEN data.
            Dim cnt As Integer = MemberKaiMaxIndex(TaoMember.YANEMEN, g_curkai)
            mnuaidyanedivied.Enabled = cnt <> 0
        End If
        Dim b As Boolean = LineMemberTrue(m_inmember)
        mnudrawline.Enabled = b           ' line mode draw enabled check
        mnudrawlinestanderd.PerformClick()         'drawline 

        mnuaidcopy.Enabled = (m_inmember = TaoMember.EWALL Or _
                        m_inmember = TaoMember.PEWALL)
    End Sub
    Private Sub GerdSupprtReCheck()
        ' The support check runs only when the app type is not APPZAI, the current member is
        ' HASIRA and the property list reports a change. It is given g_curkai + 1.
        If g_apptype = APPTYPE.APPZAI Then Exit Sub
        If g_curmember <> TaoMember.HASIRA Then Exit Sub
        If m_propfrm.TaoListView1.GettaoModify = False Then Exit Sub
        GerdSupportCheck(g_curkai + 1)
    End Sub
    Private Sub MemberButtonChecked(ByVal member As TaoMember)

        For i As Integer = 0 To m_btn.Length - 1
            ' Only the matching button is checked and every other button is unchecked. A member
            ' that matches no button leaves all buttons unchecked and m_inmember unchanged.
            If member = m_btnmem(i) Then
                m_btn(i).CheckState = CheckState.Checked
                m_inmember = member
            Else
                m_btn(i).CheckState = CheckState.Unchecked
            End If
        Next
        MemberButtonClick()
        MemberChangeSet()
    End Sub
End Class
