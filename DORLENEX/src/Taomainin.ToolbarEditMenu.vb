' Drives the main form's toolbars and edit menu: whenever the input member
' (m_inmember/g_curmember) or the floor (g_curkai) changes, it enables or disables menu items,
' shows or hides member and floor buttons, then notifies the property and position forms and
' redraws. A floor click runs Iconf1_Click, FlorButtonClick and FlorButtonChecked, and ends in
' TaoKaiToolBar, which calls MixMemberEnabled, MemberVisibleTrue and MenuTitleChange in that
' order. A member change runs MemberButtonClick, which uses CheckMenuEnabled before
' TaoMemberDrawTool. The remaining handlers open dialogs, show error counts from g_clserr and
' build wall or handrail lines with undo records, most wrapped in
' PictureBoxEvent(False)/PictureBoxEvent(True). Option Compare Text makes every = and Select Case
' string comparison here text-based rather than binary.
Option Compare Text
Imports zenteNix.taogrfx
Imports zenteNix.taomsg

Partial Public Class Taomainin
    Inherits System.Windows.Forms.Form

#Region "メンバー切り替え時の処理"

    ''' <summary>
    ''' Turns all seven member aid menu items off, then turns back on only those that fit
    ''' m_inmember. Members that have an empty Case, and members with no Case at all, leave every
    ''' item disabled.
    ''' </summary>
    Private Sub MemberChangeSet()
        mnuaidOffset.Enabled = False
        mnuaidyanelevel.Enabled = False
        mnuaidyane.Enabled = False
        mnuaidxor.Enabled = False
        mnumakeyanemen.Enabled = False
        mnucheckwallyanemen.Enabled = False
        mnuaidyanedivied.Enabled = False

        Select Case m_inmember
            Case TaoMember.KABE
                mnucheckwallyanemen.Enabled = True
            Case TaoMember.YANE
                ' The roof divide item is usable only when the current floor already has roof
                ' faces, that is, when MemberKaiMaxIndex returns nonzero.
                Dim ct = MemberKaiMaxIndex(TaoMember.YANEMEN, g_curkai)
                mnuaidyanedivied.Enabled = (ct <> 0)
            Case TaoMember.EYUKA, TaoMember.EBALC, TaoMember.EYANE,
                 TaoMember.EYUKA3, TaoMember.EBALC3, TaoMember.EYANE3
                mnuaidOffset.Enabled = True
                mnuaidxor.Enabled = True
            Case TaoMember.YANEMEN
                mnuaidyanelevel.Enabled = True
                mnuaidyane.Enabled = True
                mnumakeyanemen.Enabled = True
            Case TaoMember.GOUSEI
            Case TaoMember.MEMLOAD
            Case TaoMember.YUKA
            Case TaoMember.BALC
            Case TaoMember.KAIDAN
        End Select

    End Sub

    ''' <summary>
    ''' Called after m_inmember is set. CheckMenuEnabled must run before TaoMemberDrawTool, because
    ''' TaoMemberDrawTool may replace m_inmember with its parent member, and the property form is
    ''' then told about the replaced member.
    ''' </summary>
    Private Sub MemberButtonClick()

        CheckMenuEnabled()

        g_curmember = m_inmember 'g_curmemberを更新する
        ' TaoMemberDrawTool, called two lines later, sets this icon to True when the parent member
        ' is not below m_inmember, so this value can be overridden.
        iconpoly.Enabled = PolyMemberTrue(m_inmember)
        InputModeEnabled()
        TaoMemberDrawTool()
        m_propfrm.KaiMemberChange(g_curkai, m_inmember)
        ReDrawJob()
        If undo.Enabled Then g_appdata.g_modify = True
        If m_posform IsNot Nothing Then m_posform.MemberChange()

        If g_curmember = TaoMember.YANEMEN Then
            mnumakeyanemen.Enabled = True
        Else
            mnumakeyanemen.Enabled = False
        End If

        ' For example, with g_totalkaisuu = 2, KABE enables wall generation on floors 1 and 2,
        ' while TESURI enables it only on floor 2, because floor 1 fails g_curkai > 1.
        If g_curmember = TaoMember.KABE AndAlso g_curkai <= g_totalkaisuu Then
            mnumakewall.Text = "外壁データ作成(&W)"
            mnumakewall.Enabled = True
            mnucheckwallyanemen.Enabled = True
        ElseIf g_curmember = TaoMember.TESURI AndAlso g_curkai > 1 AndAlso
             g_curkai <= g_totalkaisuu Then
            mnumakewall.Text = "手摺壁データ作成(&W)"
            mnumakewall.Enabled = True
        Else
            mnumakewall.Enabled = False
            mnucheckwallyanemen.Enabled = False
        End If

        ' ct stays 0 for any member other than YANE, so the roof divide item is disabled for them.
        Dim ct = 0
        If g_curmember = TaoMember.YANE Then
            ct = MemberKaiMaxIndex(TaoMember.YANEMEN, g_curkai)
        End If
        mnuaidyanedivied.Enabled = (ct <> 0)


        LeftUpCountMsg()
    End Sub


    ''' <summary>
    ''' Builds the check menu caption from the member's display name plus an area-check or
    ''' support-check suffix. GOUSEI and any member not listed leave the item disabled and keep the
    ''' previous caption.
    ''' </summary>
    Private Sub CheckMenuEnabled()
        Dim mname = g_MemberProp(m_inmember).Name
        mnucheckmem.Enabled = False
        Select Case m_inmember
            Case TaoMember.YANEMEN, TaoMember.YANE
                mnucheckmem.Text = mname & "面積チェック(&M)"
                mnucheckmem.Enabled = True
            Case TaoMember.EYUKA, TaoMember.EBALC, TaoMember.EYANE,
                 TaoMember.YUKA, TaoMember.BALC
                ' Removes the substring 地震 from the name of each member in this group before the
                ' suffix is added.
                mname = mname.Replace("地震", "")
                mnucheckmem.Text = mname & "面積チェック(&M)"
                mnucheckmem.Enabled = True
            Case TaoMember.EWALL, TaoMember.KABE, TaoMember.TESURI, TaoMember.INWALL,
                 TaoMember.TUMAKABE, TaoMember.HARI, TaoMember.PEWALL,
                 TaoMember.PLOAD, TaoMember.WLOAD
                mnucheckmem.Text = mname & "支持材チェック(&M)"
                mnucheckmem.Enabled = True
            Case TaoMember.HASIRA, TaoMember.MOYA, TaoMember.TUKA
                mnucheckmem.Text = mname & "支持材チェック(&M)"
                mnucheckmem.Enabled = True
            Case TaoMember.GOUSEI
        End Select
    End Sub

    ''' <summary>
    ''' Resolves which member and draw tool input really uses. When PareMember(m) is not below m,
    ''' the member stays as it is unless polygon input is on, in which case input moves to the
    ''' parent. When the parent is lower in the enum, input always moves to the parent. NONMEM
    ''' leaves every field untouched.
    ''' </summary>
    Private Sub TaoMemberDrawTool()
        Dim parem As TaoMember

        If m_inmember = TaoMember.NONMEM Then
            Exit Sub
        End If

        g_curtype = g_MemberProp(m_inmember).DrawTool

        parem = PareMember(m_inmember)
        If parem >= m_inmember Then
            If m_inputpoly Then
                m_drawtype = g_MemberProp(parem).DrawTool
                g_curtype = m_drawtype
                '入力部材を変える
                m_inmember = parem
                g_curmember = m_inmember
            Else
                m_drawtype = g_MemberProp(m_inmember).DrawTool
                g_curmember = m_inmember
            End If
            iconrect.Enabled = True
            iconpoly.Enabled = True
        Else
            m_inmember = parem
            g_curmember = m_inmember
            m_drawtype = g_MemberProp(m_inmember).DrawTool
            g_curtype = m_drawtype
        End If

        ' Each non-NONMEM path ends with the rubber-band type matching the chosen draw tool and
        ' the job mode reset to 0.
        m_raber_type = m_drawtype
        m_jobmode = 0

    End Sub

#End Region

#Region "階切り替え時の処理"
    ''' <summary>
    ''' Finds the clicked floor button by reference identity in a five-element array, so index i
    ''' gives floor i + 1. A sender not in the array leaves g_curkai unchanged and only runs the
    ''' refresh steps below.
    ''' </summary>
    Private Sub FlorButtonClick(ByVal sender As System.Object, ByVal e As System.EventArgs)

        Dim butarray As ToolStripButton() = {iconf1, iconf2, iconf3, iconf4, iconf5}

        For i As Integer = 0 To butarray.Length - 1
            If Object.ReferenceEquals(butarray(i), sender) Then
                g_curkai = i + 1
                FlorButtonChecked(i + 1)
                Exit For
            End If
        Next

        If m_posform IsNot Nothing Then
            m_posform.KaiChange()
        End If

        If m_yosemune IsNot Nothing Then
            m_yosemune.Init()
        End If

        ' When the current member has no visible button on the new floor, it falls back to a
        ' member that exists there. For example, with g_totalkaisuu = 3, moving to floor 2 gives 2
        ' + 1 = 3 and selects EYANE, while floor 1 selects EYUKA.
        If Not MemberButtonVisible() Then
            If g_curkai + 1 = g_totalkaisuu Then
                g_curmember = TaoMember.EYANE
            Else
                g_curmember = TaoMember.EYUKA
            End If
            MemberButtonChecked(g_curmember) 'g_curmemberの変化によりボタン点滅
        End If

        g_curtype = g_MemberProp(g_curmember).DrawTool
        MouseGestureInit()

        LeftUpCountMsg()

        'てこいれ呼び出し部分
        TaoKaiToolBar()
        ' PerformClick raises the Click events of these items, so their handlers run here as if
        ' the user had clicked them.
        mnudrawlinestanderd.PerformClick()
        iconinmode.PerformClick() '線、てこいれ

        m_propfrm.KaiMemberChange(g_curkai, g_curmember)
        ReDrawJob()
    End Sub

    Private Sub FlorButtonChecked(kaino As Integer)

        Dim butarray As ToolStripButton() = {iconf1, iconf2, iconf3, iconf4, iconf5}

        For i As Integer = 0 To butarray.Length - 1
            ' Exactly one floor button ends up checked. A kaino outside 1 to 5 unchecks them all
            ' and leaves g_curkai as it was.
            If i = kaino - 1 Then
                g_curkai = kaino
                butarray(i).CheckState = CheckState.Checked
            Else
                butarray(i).CheckState = CheckState.Unchecked
            End If
        Next
        ' Rebuilds member button visibility for the floor just set, then refreshes property data
        ' and undo state. The position form is notified only when FormLoaded reports it open.
        TaoKaiToolBar()

        If undo.Enabled Then g_appdata.g_modify = True

        m_propfrm.MemberPropChangeData2()
        UndoRedoNew()
        If FormLoaded("frmpos") Then
            m_posform.KaiChange()
        End If

    End Sub
#End Region


#Region "commonButton"
    ''' <summary>
    ''' The menu and toolbar versions of save, save-as and print share one flag, so they are always
    ''' enabled together.
    ''' </summary>
    Private Sub FileSaveEnabled(View As Boolean)
        mnuFileSave.Enabled = View
        mnuFileSaveAs.Enabled = View
        mnufileprint.Enabled = View

        iconsave.Enabled = View
        iconsaveas.Enabled = View
        iconprint.Enabled = View

    End Sub


    ''' <summary>
    ''' Shows or hides the new-project buttons together with their separators and the template/open
    ''' buttons as one group.
    ''' </summary>
    Private Sub NewFileToolButton(View As Boolean)

        zainew.Visible = View
        hinnew.Visible = View
        jwnew.Visible = View
        twnew.Visible = View
        zaieasy.Visible = View
        hineasy.Visible = View

        iconsp1.Visible = View
        icontemplate.Visible = View
        icondataopen.Visible = View
        iconsp2.Visible = View

        If View Then
        Else
        End If
    End Sub

#End Region

#Region "メインボタンビジブル処理"
    ''' <summary>
    ''' Floor buttons 1 and 2 are always shown, and buttons 3 to 5 appear as g_totalkaisuu grows.
    ''' Only APPTW can show button 5. For example, g_totalkaisuu = 4 shows iconf5 under APPTW but
    ''' not under other types.
    ''' </summary>
    Private Sub TaoAppToolBar()
        iconf1.Visible = True
        spf0.Visible = True
        spf.Visible = True

        Select Case g_apptype
            Case APPTYPE.APPTW
                iconf2.Visible = True
                iconf3.Visible = (g_totalkaisuu > 1)
                iconf4.Visible = (g_totalkaisuu > 2)
                iconf5.Visible = (g_totalkaisuu > 3)
            Case Else
                iconf2.Visible = True
                iconf3.Visible = (g_totalkaisuu > 1)
                iconf4.Visible = (g_totalkaisuu > 2)
                iconf5.Visible = False
        End Select
        ' memev takes iconf5's visibility here, but MemberVisibleTrue, reached through
        ' TaoKaiToolBar, then sets memev.Visible to True.
        memev.Visible = (iconf5.Visible)

        TaoKaiToolBar()
        ToolStrip2.Refresh()
    End Sub


    '１階、２階、３階、２Ｆ、３Ｆ
    Private Sub TaoKaiToolBar()
        ' Reads g_appdata fields below, so it returns early before a project exists.
        If g_appdata Is Nothing Then Exit Sub
        ' hinshu is true for app types ordered above APPJW in the enum, and bla is true on any
        ' floor above the first.
        Dim hinshu = (g_apptype > APPTYPE.APPJW)
        Dim bla = (g_curkai > 1)
        memebalc.Visible = bla
        memeyane.Visible = bla
        memyanemen.Visible = bla
        memtesuri.Visible = bla
        memgousei.Visible = (bla And g_apptype >= APPTYPE.APPJW)
        memkaidan.Visible = (bla And g_apptype >= APPTYPE.APPJW)

        Dim hinkai = (hinshu And bla)
        memmoya.Visible = hinkai
        memtuka.Visible = hinkai
        ' For hinshu types, beams show on upper floors and FG only on floor 1. Otherwise beams
        ' depend on g_zaifggerd = 1 and FG is always hidden.
        If hinshu Then
            memhari.Visible = hinkai
            memfg.Visible = (g_curkai = 1)
        Else
            memhari.Visible = (bla And g_appdata.g_zaifggerd = 1)
            memfg.Visible = False
        End If

        bla = (g_curkai <= g_totalkaisuu)
        ' mempewall is hidden only for APPZAI when g_zaipewall is not 1.
        mempewall.Visible = (g_apptype <> APPTYPE.APPZAI OrElse g_appdata.g_zaipewall = 1)
        memyuka.Visible = (hinshu And g_curkai > 1)
        membalc.Visible = (hinshu And g_curkai > 1)
        memyane.Visible = (hinshu And g_curkai > 1)
        memmoya.Visible = (hinshu And g_curkai > 1)
        memtuka.Visible = (hinshu And g_curkai > 1)
        MixMemberEnabled()

        MemberVisibleTrue()
        ToolStrip2.Refresh()
        MenuTitleChange()
    End Sub

    ''' <summary>
    ''' Forces visible the member buttons that appear on every floor, overriding anything set
    ''' earlier in TaoKaiToolBar.
    ''' </summary>
    Private Sub MemberVisibleTrue()

        Dim bla As Boolean = True
        memeyuka.Visible = bla
        memewall.Visible = bla
        memkabe.Visible = bla
        meminwall.Visible = bla
        memhasira.Visible = bla
        memev.Visible = bla
        memwload.Visible = True
        mempload.Visible = True
        memtmpline.Visible = True
        memtmppoint.Visible = True
        memhojyokabe.Visible = True
    End Sub

    Private Sub MenuTitleChange()
        ' With g_totalkaisuu = 3, KABE enables this item on floors 1 and 2, and TESURI only on
        ' floor 2.
        If g_curmember = TaoMember.KABE AndAlso g_curkai < g_totalkaisuu Then
            mnumakewall.Text = "外壁データ作成(&W)"
            mnumakewall.Enabled = True
        ElseIf g_curmember = TaoMember.TESURI AndAlso g_curkai > 1 AndAlso g_curkai < g_totalkaisuu Then
            mnumakewall.Text = "手摺壁データ作成(&W)"
            mnumakewall.Enabled = True
        Else
            mnumakewall.Enabled = False
        End If
        mnuaidyanealllevel.Enabled = (g_curkai >= 1)
        ' g_yanemen row g_curkai - 2 is read, so floor 2 checks row 0 and floor 3 checks row 1.
        ' The item is enabled only when the first entry of that row has positive Area. The Length
        ' check avoids indexing an empty array.
        If g_curkai > 1 AndAlso g_yanemen.Length > 0 Then
            mnuyanecurlevel.Enabled = (g_curkai > 1 And g_yanemen(g_curkai - 2, 0).Area > 0)
        Else
            mnuyanecurlevel.Enabled = False
        End If

    End Sub
#End Region

#Region "混構造の有効性"
    ''' <summary>
    ''' Hides both RC buttons, then shows them only for APPTW according to the floor and
    ''' g_mixstruct. For example, g_mixstruct = 3 gives the column on floor 1 and the beam on floor
    ''' 2, while 4 adds the column on floor 2 and the beam on floor 3. Floors 4 and 5 keep both
    ''' hidden.
    ''' </summary>
    Private Sub MixMemberEnabled()

        memrchasira.Visible = False
        memrchari.Visible = False

        Select Case g_curkai
            Case 1
                Select Case g_apptype
                    Case APPTYPE.APPTW
                        If g_appdata IsNot Nothing Then
                            memrchasira.Visible = (g_appdata.g_mixstruct >= 3)
                        End If
                End Select
            Case 2
                Select Case g_apptype
                    Case APPTYPE.APPHIN, APPTYPE.APPJW
                    Case APPTYPE.APPTW
                        If g_appdata IsNot Nothing Then
                            memrchari.Visible = (g_appdata.g_mixstruct >= 3)
                            memrchasira.Visible = (g_appdata.g_mixstruct > 3)
                        End If
                End Select
            Case 3
                Select Case g_apptype
                    Case APPTYPE.APPHIN,
                                 APPTYPE.APPJW
                    Case APPTYPE.APPTW
                        If g_appdata IsNot Nothing Then
                            memrchari.Visible = (g_appdata.g_mixstruct > 3)
                        End If
                End Select
            Case 4
                If g_phkaisuu = 0 Then
                Else
                End If
            Case 5
                If g_phkaisuu = 0 Then
                Else
                End If
        End Select


    End Sub

#End Region

    ''' <summary>
    ''' Members ordered after HINWALL are mapped to their parent first. m_btnmem and m_btn are
    ''' parallel arrays, so the first matching index gives the button. A member with no button
    ''' returns False, which makes FlorButtonClick choose a fallback member.
    ''' </summary>
    Private Function MemberButtonVisible() As Boolean

        Dim mem As TaoMember = g_curmember
        If mem > TaoMember.HINWALL Then
            mem = PareMember(mem)
        End If

        For i As Integer = 0 To m_btnmem.Length - 1
            If m_btnmem(i) = mem Then
                Return m_btn(i).Visible
            End If
        Next

        Return False
    End Function
    ''' <summary>
    ''' MnuFileOpen(0) opens a template, and the data-open button passes 1 instead.
    ''' </summary>
    Private Sub Icontemplate_Click(sender As Object, e As EventArgs) _
        Handles icontemplate.Click
        PictureBoxEvent(False)
        MnuFileOpen(0)
        PictureBoxEvent(True)
    End Sub

    Private Sub Icondataopen_Click(sender As Object, e As EventArgs) _
        Handles icondataopen.Click
        PictureBoxEvent(False)
        MnuFileOpen(1)
        PictureBoxEvent(True)
    End Sub

    ''' <summary>
    ''' One handler serves six buttons. The button's Name string is what NewProjectHandler receives,
    ''' so renaming a button changes the value it gets.
    ''' </summary>
    Private Sub Zainew_Click(sender As Object, e As EventArgs) _
        Handles zainew.Click, hinnew.Click, jwnew.Click, twnew.Click, zaieasy.Click, hineasy.Click

        Dim nam As String = DirectCast(sender, ToolStripButton).Name
        NewProjectHandler(nam)
    End Sub

    Private Sub Iconf1_Click(sender As Object, e As EventArgs) _
        Handles iconf1.Click, iconf2.Click, iconf3.Click, iconf4.Click, iconf5.Click

        ' Runs before FlorButtonClick, so g_curkai still holds the floor being left.
        GerdSupprtReCheck()
        FlorButtonClick(sender, e)
    End Sub
    ''' <summary>
    ''' Acts as a two-button radio pair. Both are cleared first, and the clicked one is re-checked
    ''' only for KABE, EWALL and PEWALL, so for other members both end unchecked.
    ''' </summary>
    Private Sub Iconnonauto_Click(sender As Object, e As EventArgs) Handles iconnonauto.Click, iconauto.Click
        iconnonauto.Checked = False
        iconauto.Checked = False
        Select Case g_curmember
            Case TaoMember.KABE, TaoMember.EWALL, TaoMember.PEWALL
            Case Else
                Exit Sub
        End Select
        If Object.ReferenceEquals(iconnonauto, sender) Then
            iconnonauto.Checked = True
        Else
            iconauto.Checked = True
        End If
    End Sub

    ''' <summary>
    ''' Returns an empty string unless the member has a comblist, has zero registered specs and is
    ''' not exempt. Under VB string comparison, a Nothing comblist also equals "". The message says
    ''' the member's spec is not registered.
    ''' </summary>
    Private Function MemberSiyouExist(mem As TaoMember) As String
        Dim errmsg = ""
        If g_MemberProp(mem).comblist = "" Then
            Return errmsg
        End If

        Dim ct = taodatacheck.MemberSiyouCount(mem)
        Dim memname = g_MemberProp(mem).Name
        ' Exemptions blank memname: PEWALL when g_calcpewall = 0, INWALL for app types below
        ' APPHIN, HARI and FG on floor 1, and any member not listed. Listed members with empty
        ' Cases always report.
        If ct = 0 Then
            Select Case mem
                Case TaoMember.EWALL, TaoMember.EYUKA, TaoMember.EBALC, TaoMember.EYANE
                Case TaoMember.KABE, TaoMember.TESURI, TaoMember.TUMAKABE
                Case TaoMember.PEWALL
                    If g_appdata.g_calcpewall = 0 Then memname = ""
                Case TaoMember.YUKA, TaoMember.BALC, TaoMember.YANE
                Case TaoMember.INWALL
                    If g_apptype < APPTYPE.APPHIN Then memname = ""
                Case TaoMember.PLOAD, TaoMember.WLOAD, TaoMember.MEMLOAD
                Case TaoMember.HARI, TaoMember.FG
                    If g_curkai = 1 Then memname = ""
                Case Else
                    memname = ""
            End Select
            If memname <> "" Then
                errmsg = memname & "の仕様が登録されていません"
            End If
        End If
        Return errmsg

    End Function

    ''' <summary>
    ''' Copies the three counts from g_clserr into the status labels. The counts are read again on
    ''' every call.
    ''' </summary>
    Friend Sub ErrormsgSet()
        Dim bla As Integer
        Dim wct As Integer
        Dim mct As Integer

        bla = g_clserr.FatalErrCount
        wct = g_clserr.WarningCount
        mct = g_clserr.MessageCount
        fatalerr.Text = bla.ToString & " 致命的エラー"
        warning.Text = wct.ToString & " 警告メッセージ"
        errmsg.Text = mct.ToString & " メッセージ"
    End Sub

    ''' <summary>
    ''' With no text, a plain message box says there is nothing to show. Otherwise the full list
    ''' opens in the message form. The two handlers below follow the same pattern.
    ''' </summary>
    Private Sub Fatalerr_Click(sender As Object, e As EventArgs) Handles fatalerr.Click
        Dim msg = g_clserr.FatalErrorMsg
        If msg = "" Then
            msg = "エラーはありません"
            MsgShow(msg, "致命的エラー", Me)
        Else
            MessageFormShow("致命的エラー", msg, Me, False)
        End If

    End Sub

    Private Sub Warning_Click(sender As Object, e As EventArgs) Handles warning.Click
        Dim msg = g_clserr.WarningMsg
        If msg = "" Then
            msg = "エラーはありません"
            MsgShow(msg, "警告メッセージ", Me)
        Else
            MessageFormShow("警告メッセージ", msg, Me, False)
        End If

    End Sub

    Private Sub Errmsg_Click(sender As Object, e As EventArgs) Handles errmsg.Click
        Dim msg = g_clserr.MessageMsg
        If msg = "" Then
            msg = "メッセージはありません"
            MsgShow(msg, "メッセージ", Me)
        Else
            MessageFormShow("メッセージ", msg, Me, False)
        End If

    End Sub

#Region "仕様・その他入力"

    Private Sub Mnueditgene_Click(sender As Object, e As EventArgs) Handles mnueditgene.Click

        ' The backup is taken before the dialog opens, so it reflects the state before any edit.
        BackUpModifySet()

        Dim ret = GeneEditShow()

        PictureBoxEvent(False)
        ' ret is 1 only when the dialog was accepted and changed data, or when MnuFileOpen(0)
        ' returned 1. The floor count may have changed, so the toolbar is rebuilt.
        If ret = 1 Then
            TaoAppToolBar()
            MeCaptionSet(m_datafile)
            Mnucalcenabled()
        End If
        PictureBoxEvent(True)
    End Sub

    ''' <summary>
    ''' Without a loaded project there is nothing to edit, so it falls back to opening a template,
    ''' the same call the template button makes.
    ''' </summary>
    Friend Function GeneEditShow() As Integer
        Dim outdbl As Integer
        If g_appdata IsNot Nothing Then
            outdbl = GeneProjectEditShow()
        Else
            outdbl = MnuFileOpen(0)
        End If
        Return outdbl
    End Function

    Friend Function GeneProjectEditShow() As Integer
        Dim Gfrm As frmgene
        Dim outdbl As Integer = 0

        Gfrm = New frmgene
        Gfrm.GeneEditType = 1
        Gfrm.ShowDialog(Me)
        ' Result is read before Dispose. Accepting without g_modify set returns 0 and leaves the
        ' calculation menu as it was.
        If Gfrm.Result = DialogResult.OK Then
            If g_appdata.g_modify Then
                mnucalcmember.Enabled = False
                outdbl = 1
            End If
        End If
        Gfrm.Dispose()
        Return outdbl
    End Function

    Private Sub Editsiyou_Click(sender As Object, e As EventArgs) _
        Handles mnueditsiyouewall.Click, mnueditsiyoufinish.Click,
            mnueditsiyouhin.Click, mnueditsiyoujoint.Click, mnueditsiyouhorizon.Click, mnueditsiyoujyusyu.Click
        Dim bla = DirectCast(sender, ToolStripMenuItem).Name
        Dim sid As TaoSiyou = TaoSiyou.NON
        PictureBoxEvent(False)
        ' Maps the clicked item's Name to a spec kind. An unmatched sender keeps TaoSiyou.NON, and
        ' the editor opens only when sid is positive. The second argument is 0 with no project and
        ' 1 otherwise, and the returned data is not used here.
        Select Case bla
            Case mnueditsiyoufinish.Name
                sid = TaoSiyou.FINISH
            Case mnueditsiyouewall.Name
                sid = TaoSiyou.EWALL
            Case mnueditsiyouhin.Name
                sid = TaoSiyou.HINWALL
            Case mnueditsiyouhorizon.Name
                sid = TaoSiyou.HORIZON
            Case mnueditsiyoujoint.Name
                sid = TaoSiyou.JOINT
            Case mnueditsiyoujyusyu.Name
                sid = TaoSiyou.WOOD
        End Select
        If sid > 0 Then
            If g_appdata Is Nothing Then
                taowooddata.SiyouEditFormShow(sid, 0, Me)
            Else
                Dim retdata = taowooddata.SiyouEditFormShow(sid, 1, Me)
            End If
        End If
        PictureBoxEvent(True)
    End Sub
#End Region
#Region "レイティングの見付面積"
    Private Sub Mnueditrei46_Click(sender As Object, e As EventArgs) Handles mnueditrei46.Click
        Dim Rfrm As frmreiwind
        Dim msg As String

        If g_curmember = TaoMember.KABE Then '見付面積計算（外壁のある階で実行）
            memeyuka.PerformClick()
        End If

        ' Switching away from KABE above happens even when these checks then abort.
        If Not ElevationDataCheck() Then
            Exit Sub
        End If

        ' A non-empty message from MitukeCalcCheck lists the problems, and the dialog is not
        ' opened.
        msg = MitukeCalcCheck()
        If msg <> "" Then
            msg += vbCrLf + "データをチェックください"
            WarningMsgShow(msg, "見付面積計算", "閉じる", Me)
            Exit Sub
        End If

        PictureBoxEvent(False)
        Rfrm = New frmreiwind
        Rfrm.ShowDialog(Me)
        Rfrm.Dispose()
        PictureBoxEvent(True)
    End Sub
#End Region
#Region "設計条件"
    Private Sub Mnueditdesign_Click(sender As Object, e As EventArgs) Handles mnueditdesign.Click
        Dim Dfrm As Frmdesign
        Dim pne As Boolean
        Dim pen As Boolean

        PictureBoxEvent(False)
        Dfrm = New Frmdesign
        Dfrm.m_gene = g_appdata
        Dfrm.ShowDialog(Me)
        ' Pn/Pe enabling is adjusted only when the dialog was accepted and member calculation is
        ' already enabled. Each flag becomes True when the form reports that calculation as
        ' disabled. Mnucalcenabled runs whatever the result.
        If Dfrm.Result = DialogResult.OK Then
            If mnucalcmember.Enabled Then
                If Dfrm.m_CalcPeEnabled = False Then
                    pen = True
                End If
                If Dfrm.m_CalcPnEnabled = False Then
                    pne = True
                End If
                CalcPnPeEnabled(pne, pen)
                BackUpModifySet()
            End If

        End If
        Dfrm.Dispose()
        Mnucalcenabled()
        PictureBoxEvent(True)
    End Sub
#End Region
#Region "リロード"
    Private Sub mnuFileReRead_Click(sender As Object, e As EventArgs) Handles mnuFileReRead.Click
        ' Reloads only when m_backfile exists. Afterwards the data file name is cleared and the
        ' data is marked modified.
        If zenteNix.taofilesys.FileExists(m_backfile) Then
            NewProjectJob(m_backfile)
            g_appdata.g_datafile = ""
            g_appdata.g_modify = True
        End If
    End Sub
#End Region
#Region "壁データ作成"
    Private Sub Mnumakewall_Click(sender As Object, e As EventArgs) Handles mnumakewall.Click
        PictureBoxEvent(False)
        MakekabeTesuri()
        PictureBoxEvent(True)
    End Sub

    ''' <summary>
    ''' Builds KABE or TESURI lines for the current floor, and any other member yields ct = 0 and
    ''' returns. The lines are previewed in blue before confirmation. With msgtrue False the prompt
    ''' is skipped and retn keeps Yes, so the change is applied directly.
    ''' </summary>
    Private Sub MakekabeTesuri(Optional msgtrue As Boolean = True)
        Dim lines() As TaoLine = {}
        Dim ct As Integer = 0
        Select Case g_curmember
            Case TaoMember.KABE
                ct = MakeKabeLines(g_curkai, lines)
            Case TaoMember.TESURI
                ct = MakeTesuriLines(g_curkai, lines)
        End Select
        If ct <= 0 Then
            Exit Sub
        End If

        Dim ename = g_MemberProp(g_curmember).Name
        TempDraw(lines, Color.Blue)
        PicDraw.Refresh()
        Dim retn As DialogResult = DialogResult.Yes
        Dim Slist = New ArrayList
        Dim selectlist = New ArrayList
        ' lastadd counts generated lines overlapping existing members, and selectlist receives the
        ' existing members that will be replaced.
        Dim lastadd = LineMemberLap(g_curkai, g_curmember, lines, Slist, selectlist)

        If msgtrue Then
            Dim msg = ct.ToString & " 本　作成されました" + vbCrLf + vbCrLf
            msg += vbCrLf
            Dim ttl As String
            Dim Btn() As String
            ' For example, ct = 5 and lastadd = 5 produce the all-duplicate text, while lastadd =
            ' 2 produces "2 本 が既存と重複します".
            If lastadd > 0 Then
                If ct = lastadd Then
                    msg += "すべてが既存と重複します"
                Else
                    msg += lastadd.ToString & " 本　が既存と重複します"
                End If
                msg += vbCrLf + vbCrLf
                msg += "変更しますか？"
                ttl = ename & " 変更"
                Btn = {"変更", "キャンセル"}
            Else
                msg += "追加しますか？"
                ttl = ename & " 追加"
                Btn = {"追加", "キャンセル"}
            End If
            retn = InformationMsgShow(msg, ttl, Btn, Me)
        End If

        If retn = Windows.Forms.DialogResult.Yes Then
            If lastadd = 0 Then
                LineMemberAdd(lines)
            Else
                ' skai is the floor offset from the member's FirstKai. For example, floor 2 with
                ' FirstKai 1 gives 1.
                Dim skai As Integer = g_curkai - g_MemberProp(g_curmember).FirstKai
                Dim memb As TaoLoadMember
                Dim olddata(selectlist.Count - 1) As String
                For i As Integer = 0 To selectlist.Count - 1
                    ' Each existing member's SaveData is captured before MemberDel, so the undo
                    ' record can restore it.
                    memb = LoadMemberData(g_curmember, skai, CInt(selectlist(i)))
                    olddata(i) = memb.SaveData
                    MemberDel(g_curmember, skai, CInt(selectlist(i)))
                Next

                Dim newdata = LineMemberEdit(lines)
                Dim newundo As String
                ' The undo record has the form memberedit:<member>/<floor>/<old1|old2|...>/<new
                ' data>.
                newundo = "memberedit:" & CInt(g_curmember) & "/" & g_curkai & "/" &
                    Join(olddata, "|")
                newundo += "/" & newdata
                UndoRedoAdd(newundo)

                Call MemberSort(g_curmember, g_curkai)
            End If
        End If


        ReDrawJob()


    End Sub

    ''' <summary>
    ''' Takes the property form's values and overrides them per member. KABE gets flag 0 set to 1
    ''' when the combo text contains ダミー, entries 1 and 2 forced to the floor height
    ''' g_height(g_curkai), and entries 3 and 4 zeroed. TESURI gets fixed values 1.5 and 0.5.
    ''' </summary>
    Private Function KabeTesuriProp() As Single()
        Dim bProp = m_propfrm.MemberProp

        Select Case g_curmember
            Case TaoMember.KABE
                Dim bla = m_propfrm.cmbmember.Text
                If bla.IndexOf("ダミー") >= 0 Then
                    bProp(0) = 1
                End If
                If bProp(1) <> g_height(g_curkai) Then
                    bProp(1) = g_height(g_curkai)
                End If
                If bProp(2) <> g_height(g_curkai) Then
                    bProp(2) = g_height(g_curkai)
                End If
                bProp(3) = 0
                bProp(4) = 0
            Case TaoMember.TESURI
                bProp(1) = 1.5
                bProp(2) = 0.5
        End Select

        Return bProp
    End Function
#End Region


    Private Sub Mnumakeyanemen_Click(sender As Object, e As EventArgs) Handles mnumakeyanemen.Click


        MakeYaneMenShow()
    End Sub

    ''' <summary>
    ''' Clearing m_yosemune lets FlorButtonClick skip Init and lets the form be opened again. Any
    ''' exception is reported in a message box titled with this method's name.
    ''' </summary>
    Private Sub FormYosemuneClosed(sender As Object, e As EventArgs)
        Try
            m_yosemune = Nothing
            PictureBoxEvent(True)
            ReDrawJob()
        Catch ex As Exception
            InformationMsgShow(ex.Message, "taomainin-FormYosemuneClosed", "", Me)
        End Try
    End Sub

    Private Sub MakeYaneMenShow()
        Dim membs = New ArrayList

        ' The roof face form opens only when YanemenGroupCheck succeeds.
        Dim Sucssesfull = YanemenGroupCheck(membs)
        If Not Sucssesfull Then
            Exit Sub
        End If
        ' Shown modeless with this form as owner. FormYosemuneClosed is the only place here that
        ' clears the reference.
        m_yosemune = New frmyosemune
        AddHandler m_yosemune.FormClosed, AddressOf FormYosemuneClosed
        m_yosemune.Show(Me)


    End Sub

    Private Sub Mnubuildmove_Click(sender As Object, e As EventArgs) Handles mnubuildmove.Click
        PictureBoxEvent(False)
        BuildMove()
        PictureBoxEvent(True)
    End Sub

    Private Sub BuildMove()

        Dim xmove As Single
        Dim ymove As Single
        ' Both offsets are in metres. When both are 0 the move is skipped and no undo entry is
        ' added.
        xmove = SingleInputBox("X方向移動量をm 単位で入力ください", "X方向移動量", Me)
        ymove = SingleInputBox("Y方向移動量をm 単位で入力ください", "Y方向移動量", Me)

        If xmove = 0 AndAlso ymove = 0 Then
            Exit Sub
        End If

        HouseMove(xmove, ymove, 0, 0)


        ' For example, x = 1.5 and y = 0 record "housemove:1.5/0/0/0", matching the four arguments
        ' passed to HouseMove.
        Dim newundo = "housemove:" & xmove.ToString & "/" & ymove.ToString & "/0/0"
        UndoRedoAdd(newundo)

        ' The position form is refreshed only when it exists and can take focus.
        If m_posform IsNot Nothing AndAlso m_posform.CanFocus Then
            m_posform.DataSet()
        End If
    End Sub

#Region "屋根面梁レベル設定"

    Private Sub Mnuyanecurlevel_Click(sender As Object, e As EventArgs) _
        Handles mnuyanecurlevel.Click, mnuaidyanealllevel.Click
        PictureBoxEvent(False)
        Dim curmode As Integer
        ' Mode 1 sets the current level and mode 2 sets all levels. Any other sender jumps to
        ' Endproc, which skips YaneLevelSet but still runs PictureBoxEvent(True).
        Select Case DirectCast(sender, ToolStripMenuItem).Name
            Case Me.mnuyanecurlevel.Name
                curmode = 1
            Case Me.mnuaidyanealllevel.Name
                curmode = 2
            Case Else
                GoTo Endproc
        End Select
        YaneLevelSet(curmode)

Endproc:
        PictureBoxEvent(True)
    End Sub

#End Region

End Class
