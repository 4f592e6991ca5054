Option Compare Text
Imports System.ComponentModel
Imports zenteNix.taoeventhandler

''' <summary>
''' 一般事項設定。Load で m_gene（未指定なら g_appdata）の値をコントロールに入れ、OK で書き戻す。
''' Cancel・閉じるボタンでは書き戻さない。
''' </summary>
Partial Public Class frmgene

#Region "呼び出し側とのやりとり"
    ''' <summary>
    ''' OK で閉じた時 DialogResult.OK、それ以外は Cancel
    ''' </summary>
    Friend ReadOnly Property Result As DialogResult
        Get
            Return m_Return
        End Get
    End Property

    ''' <summary>
    ''' 編集の種類（1 : 計算条件の初期データ変更・一般事項の編集）
    ''' </summary>
    Friend Property GeneEditType As Integer
        Get
            Return m_edittype
        End Get
        Set(value As Integer)
            m_edittype = value
        End Set
    End Property
#End Region

#Region "Load・OK・Cancel"
    ''' <summary>
    ''' Load fills the form in a fixed order: m_gene is resolved first, because CombBoxList and
    ''' every Tab* method read from it, and TextBoxList builds the control arrays before the undo
    ''' handlers are attached to them.
    ''' </summary>
    Private Sub frmgene_Load(sender As Object, e As EventArgs) Handles Me.Load
        FormFontSet(Me, 0, 0)
        FormSizeSet(Me)
        taowooddata.FormPosSet(Me, 5)

        ' When the caller has not supplied m_gene before showing the form, the form reads from and
        ' writes back to g_appdata.
        If m_gene Is Nothing Then m_gene = g_appdata
        m_apptype = g_apptype

        'タブページのタイトル表示のために描画設定
        TabControl1.DrawMode = TabDrawMode.OwnerDrawFixed
        _tabPageManager = New tabPageManager(TabControl1)
        ' 部位別木材・基礎・構造材料は J-WOOD 以降のデータ
        If m_apptype < APPTYPE.APPJW Then
            ' The same APPTYPE.APPJW test decides whether TabWood/TabKiso run here and whether
            ' ProjectWood/ProjectKiso run in ProjectDataSet, so load and write-back cover the same
            ' tabs.
            _tabPageManager.ChangeTabPageVisible("wood", False)
            _tabPageManager.ChangeTabPageVisible("kiso", False)
            _tabPageManager.ChangeTabPageVisible("material", False)
        End If

        lblmsg.Text = ""
        ' CombBoxList runs before the tab methods so that the structure and seismic-zone combos
        ' already hold their items when the controls are filled.
        CombBoxList()
        TabGene()
        TabStruct()
        TabAddress()
        TabSiyou()
        TabDesign()
        If m_apptype >= APPTYPE.APPJW Then
            TabWood()
            TabKiso()
        End If
        TabCalc()

        TextBoxList()
        ' By this point m_combbox has been cut down to the seven-item list in CombBoxList, so only
        ' those combos are tracked by undo, while all seventeen received the ComboBoxEventHandler
        ' handlers.
        edit_undo = New ClsEditUndo(Me, cmdundo.Enabled, cmdredo.Enabled)
        edit_undo.ControlEditUndoHandlerSet(m_textbox)
        edit_undo.ControlEditUndoHandlerSet(m_singletextbox)
        edit_undo.ControlEditUndoHandlerSet(m_inttextbox)
        edit_undo.ControlEditUndoHandlerSet(m_combbox)
        edit_undo.ControlEditUndoHandlerSet(m_checkbox)

        ' The tab that is open at start is recorded so that the first Deselecting event knows
        ' which page to validate.
        m_currenttabname = TabControl1.SelectedTab.Name
        ' m_modify is cleared after all controls are filled, so the dialog starts in the
        ' unmodified state.
        m_modify = False
    End Sub

    Private Sub mnuFileOK_Click(sender As Object, e As EventArgs) Handles mnuFileOK.Click
        ' 入力に誤りのあるタブがあれば閉じない
        Dim msg As String = TabPagesCheck()
        If msg <> "" Then
            WarningMsgShow(msg, "一般事項設定", "", Me)
            Exit Sub
        End If
        ' The save text, the project memo and the foundation text are captured before and after
        ' ProjectDataSet; any difference between the two strings marks the dialog as modified.
        Dim before As String = m_gene.GeneSaveData() & m_gene.g_projectmemo & KisoSaveText()
        ProjectDataSet()
        If before <> m_gene.GeneSaveData() & m_gene.g_projectmemo & KisoSaveText() Then m_modify = True
        ' g_modify is only ever raised here, never cleared, so a project that was already marked
        ' modified stays marked.
        If m_modify = True Then m_gene.g_modify = True
        m_Return = DialogResult.OK
        ' m_close tells FormClosing that a button closed the form, so the m_Return value set just
        ' above is kept.
        m_close = True
        Me.Close()
    End Sub

    ''' <summary>
    ''' 基礎タブの値（保存する形）。変更の有無を見るため
    ''' </summary>
    Private Function KisoSaveText() As String
        ' This joins the foundation dimension data and the calculation data into one string, which
        ' is used only for the before/after comparison in mnuFileOK_Click.
        Return m_gene.g_clskiso.KisoDimentionData() & m_gene.g_clskiso.KisoCalcData()
    End Function

    Private Sub mnuFileCancel_Click(sender As Object, e As EventArgs) Handles mnuFileCancel.Click
        m_Return = DialogResult.Cancel
        m_close = True
        Me.Close()
    End Sub

    ''' <summary>
    ''' OK 以外で閉じた時は Cancel とする
    ''' </summary>
    Private Sub frmgene_FormClosing(sender As Object, e As FormClosingEventArgs) Handles Me.FormClosing
        ' Closing with the title-bar button leaves m_close False, so the result is Cancel;
        ' ProjectDataSet runs only from OK, so nothing is written back.
        If m_close = False Then m_Return = DialogResult.Cancel
    End Sub

    Private Sub CombBoxList()
        cmbstructure.Items.Clear()
        ' The structure combo is rebuilt from taoStructureName on every load, and the zone combo
        ' copies m_gene.g_ezone in index order.
        cmbstructure.Items.AddRange(taoStructureName)
        cmbEzone.Items.Clear()
        For i As Integer = 0 To m_gene.g_ezone.Count - 1
            cmbEzone.Items.Add(m_gene.g_ezone(i))
        Next
        ' The full list receives the shared combo handlers; m_combbox is then reassigned to the
        ' smaller set that Load registers for undo.
        m_combbox = {cmbdesigner, cmbLicence, cmbstructure, cmbKaisuu, cmbEzone, cmbWzone, cmbVo, cmbNote, cmbWoodM, cmbWoodName, cmbKiso,
                      cmbKisoF, cmbConcrete, cmbBar, cmbMainBar, cmbBaseBar, cmbshearbar}
        taoeventhandler.ComboBoxEventHandler(m_combbox)
        m_combbox = {cmbLicence, cmbstructure, cmbKaisuu, cmbEzone, cmbWzone, cmbVo, cmbKiso}
    End Sub

    Private Sub TextBoxList()
        ' m_singletextbox is also the list that TabPageCheck tests with IsNumeric, so a box added
        ' here must hold a number before its tab can be left or OK can be accepted.
        m_singletextbox = {txtModule, txtYaneKoubai, txtDodaiH, txtGLhei, txt1Fhei, txt2Fhei, txt3Fhei, txt4Fhei,
                           txtYaneHei, txtNokiHei, txtMaxHei, txtStanderdCo, txtNanjyakuValue, txtWindLn, txtSnowHei, txtSnowWei}
        taoeventhandler.SingleTextBoxHandlerSet(m_singletextbox)
        m_inttextbox = {txtWoodPit}
        taoeventhandler.IntegerTextBoxHandlerSet(m_inttextbox)
        m_textbox = {txtHouseName, txtdesigner, txtDesignerReg, txtDesignerNo, txtOffice, txtCover, txtMemo, txtHouseUse,
                     txtHouseAddress, txtNanjyakuName, txtNoteComment}
        m_checkbox = {chkJyunTaika, chkPenthouse, chkpowerwall, chkNanjyaku, chkSnowZone, chkSnowJisin, chkSnowBD}
    End Sub

    ''' <summary>
    ''' コントロールの値をプロジェクトに書き戻す
    ''' </summary>
    Private Sub ProjectDataSet()
        ProjectGene()
        ProjectStruct()
        ProjectAddress()
        ProjectDesign()
        If m_apptype >= APPTYPE.APPJW Then
            ProjectWood()
            ProjectKiso()
        End If
        ProjectCalc()
    End Sub
#End Region

#Region "タブの切り替えと入力チェック"
    Private Sub TabControl1_DrawItem(sender As Object, e As DrawItemEventArgs) Handles TabControl1.DrawItem
        ' DrawMode is set to OwnerDrawFixed in Load, so the tab headers are drawn only through
        ' _tabPageManager.
        Call _tabPageManager.TabPageDrawItem(sender, e)
    End Sub

    Private Sub TabControl1_SelectedIndexChanged(sender As Object, e As EventArgs) Handles TabControl1.SelectedIndexChanged
        If TabControl1.SelectedTab IsNot Nothing Then
            m_currenttabname = TabControl1.SelectedTab.Name
        End If
    End Sub

    Private Sub TabControl1_Deselecting(sender As Object, e As TabControlCancelEventArgs) Handles TabControl1.Deselecting
        Dim msg As String = ""
        ' The page being left is checked, and setting e.Cancel keeps the user on it until its
        ' numeric fields are valid; during Deselecting, SelectedTab is still that page, which is
        ' why its text labels the warning.
        If m_currenttabname <> "" Then msg = TabPageCheck(m_currenttabname)
        If msg <> "" Then
            WarningMsgShow(msg, TabControl1.SelectedTab.Text + "タブ", "", Me)
        End If
        ' 誤りがあればタブを移らない
        e.Cancel = (msg <> "")
    End Sub

    ''' <summary>
    ''' 表示中のタブを順にチェックし、最初の誤りを返す。誤りなしは ""
    ''' </summary>
    Private Function TabPagesCheck() As String
        ' Only the pages currently in TabControl1 are checked; the first error comes back as "<tab
        ' text> : <message>", and validation stops at that page.
        For i As Integer = 0 To TabControl1.TabCount - 1
            Dim msg As String = TabPageCheck(TabControl1.TabPages(i).Name)
            If msg <> "" Then Return TabControl1.TabPages(i).Text & " : " & msg
        Next
        Return ""
    End Function

    ''' <summary>
    ''' タブ上の数値テキストボックスが数値でなければ、その項目名を返す
    ''' </summary>
    Private Function TabPageCheck(tabname As String) As String
        ' Until TextBoxList has built the array, no page reports an error.
        If m_singletextbox Is Nothing Then Return ""
        For Each t As TextBox In m_singletextbox
            Dim p As Control = t.Parent
            ' Walking up the parents finds the TabPage even when a box sits inside a group box or
            ' panel; a box that is on no page ends with p = Nothing and is skipped.
            While p IsNot Nothing AndAlso TypeOf p IsNot TabPage
                p = p.Parent
            End While
            If p Is Nothing OrElse p.Name <> tabname Then Continue For
            ' IsNumeric("") is False, so an empty field also counts as an error; focus moves to
            ' the first bad box found.
            If Not IsNumeric(t.Text) Then
                t.Focus()
                Return "数値を入力ください"
            End If
        Next
        ' On the struct page the module must also be positive: "0" passes the IsNumeric loop but
        ' is rejected here.
        If tabname = struct.Name AndAlso ModuleCheck(txtModule.Text) <> "" Then Return ModuleCheck(txtModule.Text)
        Return ""
    End Function

    ''' <summary>
    ''' モジュールは正の数値（m 単位）
    ''' </summary>
    Private Function ModuleCheck(s As String) As String
        ' IsNumeric short-circuits first, so taoCSng only sees numeric text; for example, "-1" and
        ' "0" are rejected and "0.91" is accepted.
        If Not IsNumeric(s) OrElse taoCSng(s) <= 0 Then Return "モジュールは正の数値(m)としてください"
        Return ""
    End Function

    Private Sub txtModule_Validating(sender As Object, e As CancelEventArgs) Handles txtModule.Validating
        Dim s As String = ModuleCheck(txtModule.Text)
        If s <> "" Then
            taoeventhandler.LabelErrorSet(txtModule, s)
            ' Cancelling Validating keeps focus in txtModule, and m_module is updated only when
            ' the value is valid.
            e.Cancel = True
            Exit Sub
        End If
        m_module = taoCSng(txtModule.Text)
    End Sub
#End Region

#Region "Undo・Redo"
    Private Sub cmdundo_Click(sender As Object, e As EventArgs) Handles cmdundo.Click
        edit_undo.UndoJob()
    End Sub

    Private Sub cmdredo_Click(sender As Object, e As EventArgs) Handles cmdredo.Click
        edit_undo.RedoJob()
    End Sub

    Private Sub edit_undo_UndoEnabled(e As Boolean) Handles edit_undo.UndoEnabled
        ' ClsEditUndo raises these events, and they drive the button states; the constructor call
        ' in Load passes the initial states.
        cmdundo.Enabled = e
    End Sub

    Private Sub edit_undo_RedoEnabled(e As Boolean) Handles edit_undo.RedoEnabled
        cmdredo.Enabled = e
    End Sub

    Private Sub edit_undo_PushPop(s As String) Handles edit_undo.PushPop
        txtundo.Text = s
    End Sub

    ''' <summary>
    ''' Undo ボタンの有効・無効が変わったら、Undo できる内容をツールチップに出す
    ''' </summary>
    Private Sub cmdundo_EnabledChanged(sender As Object, e As EventArgs) Handles cmdundo.EnabledChanged
        ' EnabledChanged can fire before Load has created edit_undo, hence the guard; both
        ' tooltips are refreshed only when the undo button's state changes.
        If edit_undo Is Nothing Then Exit Sub
        ToolTip1.SetToolTip(cmdundo, edit_undo.UndoPrintValue)
        ToolTip1.SetToolTip(cmdredo, edit_undo.RedoPrintValue)
    End Sub
#End Region

End Class
