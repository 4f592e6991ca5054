Partial Public Class frmkiso
    Inherits System.Windows.Forms.Form

    ' 読込中は値の保存だけを行い再計算しない
    Private m_kisoload As Boolean

#Region "フォームの開始・終了"
    Private Sub frmkiso_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        ' While m_kisoload is True, the change handlers in this file store their value but skip
        ' KisoCalc. The single KisoCalc at the end then computes once with every setting in place.
        m_kisoload = True
        taoeventhandler.FormLabelTitleBackColor(lbltitle)
        taocommon.FormFontSet(Me, 0, 0)
        FormSizeSet(Me)
        taowooddata.FormPosSet(Me, 5)
        TabControl1.DrawMode = TabDrawMode.OwnerDrawFixed
        _tabPageManager = New tabPageManager(TabControl1)
        ' clskiso is created only once and kept in g_appdata, so reopening the form keeps earlier
        ' settings and user-changed rows.
        If g_appdata.g_clskiso Is Nothing Then g_appdata.g_clskiso = New clskiso

        ListHeaderSet()
        ' Undo is turned on for both lists. Their Undo/Redo handlers below copy the restored row
        ' values back into the calculation data.
        TaoListViewNuno.TaoListViewUndoNew(True)
        TaoListViewBeta.TaoListViewUndoNew(True)
        lblbetafix.Text = g_appdata.g_clskiso.BetaTypeName

        Tab0Set()
        TabKisoSet()
        ' The flag must be cleared before KisoCalc, or later control changes would never
        ' recalculate.
        m_kisoload = False
        KisoCalc()
    End Sub

    Private Sub frmkiso_FormClosing(sender As Object, e As FormClosingEventArgs) Handles MyBase.FormClosing
        ' When TabKisoDataCheck returns True, the whole project is flagged as modified.
        If TabKisoDataCheck() Then g_appdata.g_modify = True
    End Sub

    ''' <summary>
    ''' 各TaoListViewの列見出し (0列目は行番号)
    ''' </summary>
    Private Sub ListHeaderSet()
        ' NunoListBack finds columns by this header text, so renaming 布巾(mm), 底版厚(mm) or 偏心量(mm)
        ' here breaks that lookup.
        m_nunoheader = {"□No", "FG", "X1", "Y1", "X2", "Y2", "長さ(m)", "布巾(mm)", "底版厚(mm)", "偏心量(mm)",
                        "長期(kN)", "積雪長期(kN)", "積雪短期(kN)", "接地圧(kN/㎡)", "検定比", "底版配筋"}
        m_nunoalign = {"l", "r", "c", "c", "c", "c", "r", "r", "r", "r", "r", "r", "r", "r", "r", "l"}
        m_nunowidth = {5, 4, 4, 4, 4, 4, 8, 8, 10, 10, 9, 12, 12, 13, 6, 10}
        TaoListViewNuno.TaoHeaderInitSet(m_nunoheader, m_nunoalign, m_nunowidth, True)

        m_betaheader = {"□No", "X1", "Y1", "X2", "Y2", "Lx(m)", "Ly(m)", "面積(㎡)", "底版厚(mm)",
                        "長期(kN)", "積雪長期(kN)", "積雪短期(kN)", "接地圧(kN/㎡)", "検定比", "固定"}
        m_betaalign = {"l", "c", "c", "c", "c", "r", "r", "r", "r", "r", "r", "r", "r", "r", "c"}
        m_betawidth = {5, 4, 4, 4, 4, 7, 7, 8, 10, 9, 12, 12, 13, 6, 4}
        TaoListViewBeta.TaoHeaderInitSet(m_betaheader, m_betaalign, m_betawidth, True)

        ' Both ground-beam lists share this layout. VtNunoIndex reads column 1 (FG), and the
        ' section edits write columns 6–8 (梁巾, 梁せい, 曲げせい).
        Dim vtheader() As String = {"□No", "FG", "X1", "Y1", "X2", "Y2", "梁巾(mm)", "梁せい(mm)", "曲げせい(mm)",
                         "長期端部M", "長期中央M", "短期端部M", "短期中央M", "長期Q", "短期Q", "上端筋", "下端筋", "あばら筋"}
        Dim vtalign() As String = {"l", "r", "c", "c", "c", "c", "r", "r", "r", "r", "r", "r", "r", "r", "r", "l", "l", "l"}
        Dim vtwidth() As Integer = {5, 4, 4, 4, 4, 4, 8, 10, 12, 9, 9, 9, 9, 8, 8, 8, 8, 9}
        m_vtheader = vtheader
        m_vtwidth = vtwidth
        TaoListNunoVt.TaoHeaderInitSet(vtheader, vtalign, vtwidth, True)
        TaoListBetaVt.TaoHeaderInitSet(vtheader, vtalign, vtwidth, True)
    End Sub

    Private Sub TabControl1_DrawItem(sender As Object, e As DrawItemEventArgs) Handles TabControl1.DrawItem
        _tabPageManager.TabPageDrawItem(sender, e)
    End Sub
#End Region

#Region "計算"
    ''' <summary>
    ''' 画面の値を保存して基礎を計算し、布基礎・ベタ基礎の一覧を作り直す
    ''' </summary>
    Friend Sub KisoCalc()
        ' Screen values are stored first so that KisoCalcInit works from them. The minimum nuno
        ' width is taken from the result afterwards.
        TabKisoDataCheck()
        KisoSection(cmbKiso.SelectedIndex)
        With g_appdata.g_clskiso
            .KisoCalcInit()
            m_fe = .KisoFe
            ' 布巾は立上がり巾より狭くできない
            m_nunominwidth = .g_nunot
        End With
        NunoListSet()
        ' Saved user rows are applied to the calculation data before GetBetaData fills the list,
        ' so the list shows the restored thicknesses. The check marks are set after TaoDataSet has
        ' loaded the rows they refer to.
        Dim betamark As List(Of Integer) = CustomBetaVtSet()
        TaoListViewBeta.TaoDataSet(g_appdata.g_clskiso.GetBetaData())
        For Each i As Integer In betamark
            TaoListViewBeta.TaoCheckedMark(i, True)
        Next
        ' The previous single-region answer no longer matches any selected row, so it is cleared.
        txtbetaans.Text = ""
    End Sub

    ''' <summary>
    ''' 保存されたユーザー変更行(ベタ基礎の底版厚・地中梁の断面)を計算データに戻す。
    ''' 行は布基礎と同じく位置(軸名)で照合する。地中梁の一覧に行があれば断面を表示して印を付ける。
    ''' 戻り値は印を付けるベタ基礎の行
    ''' </summary>
    Private Function CustomBetaVtSet() As List(Of Integer)
        Dim betamark As New List(Of Integer)
        With g_appdata.g_clskiso
            ' Each saved line is matched against every beta row by its first four fields. A line
            ' that matches nothing is ignored. A line that matches several rows updates each of
            ' them, so a row index can appear more than once in betamark.
            For Each s As String In .CustomBeta
                Dim c() As String = Split(s, ",")
                For i As Integer = 0 To .BetaDataCount - 1
                    If String.Join(",", c, 0, 4) = String.Join(",", Split(.BetaPropData(i).ListViewData, ","), 0, 4) Then
                        ' c(7) is used as the slab thickness, the same value
                        ' TaoListViewBeta_TaoEditClick passes to BetaPropSet.
                        .BetaPropSet(i, taovalue.taoCSng(c(7)))
                        betamark.Add(i)
                    End If
                Next
            Next
            ' g_kisotypeindex 1 shows the ground beams in the nuno-side list; any other value uses
            ' the beta-side list.
            Dim lv As cyvaRia.TaoListView = If(.g_kisotypeindex = 1, TaoListNunoVt, TaoListBetaVt)
            For Each s As String In .CustomVt
                Dim c() As String = Split(s, ",")
                ' The FG field is 1-based. A saved line starting "3" refers to NunoData(2).
                Dim n As Integer = CInt(c(0)) - 1
                ' The section is restored only when FG and the four position fields still equal
                ' the current row. A beam that moved keeps its calculated section.
                If String.Join(",", c, 0, 5) = String.Join(",", Split(.NunoData(n).ListViewData, ","), 0, 5) Then
                    .GerdPropSet(n, taovalue.taoCSng(c(5)), taovalue.taoCSng(c(6)), taovalue.taoCSng(c(7)))
                    ' The list row is found by its FG text in column 1. If no row shows that FG,
                    ' only the calculation data is updated and nothing is marked.
                    Dim index As Integer = Array.IndexOf(lv.GetSubItemDataes(1), c(0))
                    If index >= 0 Then
                        lv.SubIndexDataesEdit(index, {6, 7, 8}, {c(5), c(6), c(7)})
                        lv.TaoCheckedMark(index, True)
                    End If
                End If
            Next
        End With
        Return betamark
    End Function

    ''' <summary>
    ''' 布基礎一覧のチェック行(ユーザー変更行)を保存する
    ''' </summary>
    Private Sub CustomNuno()
        g_appdata.g_clskiso.CustomNuno = TaoListViewNuno.TaoCheckedDataes
    End Sub
    Private Sub CustomBeta()
        g_appdata.g_clskiso.CustomBeta = TaoListViewBeta.TaoCheckedDataes
    End Sub

    ''' <summary>
    ''' The flag is stored as 1 or 0, Base1FLoadSet runs, and then the form recalculates unless it
    ''' is still loading.
    ''' </summary>
    Private Sub chk1FLoad_CheckedChanged(sender As Object, e As EventArgs) Handles chk1FLoad.CheckedChanged
        g_appdata.g_clskiso.g_kiso1fcheck = If(chk1FLoad.Checked, 1, 0)
        Base1FLoadSet()
        If Not m_kisoload Then KisoCalc()
    End Sub

    Private Sub chkKisoBousitu_CheckedChanged(sender As Object, e As EventArgs) Handles chkKisoBousitu.CheckedChanged
        With g_appdata.g_clskiso
            .g_kisowccheck = If(chkKisoBousitu.Checked, 1, 0)
            ' Turning the option on while the amount reads as 0 puts 1 in the box, so the option
            ' never starts with a zero amount.
            If chkKisoBousitu.Checked AndAlso taovalue.taoCSng(txtBousitu.Text) = 0 Then txtBousitu.Text = "1"
        End With
        If Not m_kisoload Then KisoCalc()
    End Sub

    Private Sub chkKisoWeight_CheckedChanged(sender As Object, e As EventArgs) Handles chkKisoWeight.CheckedChanged
        g_appdata.g_clskiso.g_kisoweicheck = If(chkKisoWeight.Checked, 1, 0)
        If Not m_kisoload Then KisoCalc()
    End Sub

    Private Sub cmbKisoF_SelectedIndexChanged(sender As Object, e As EventArgs) Handles cmbKisoF.SelectedIndexChanged,
        cmbConcrete.SelectedIndexChanged, cmbBar.SelectedIndexChanged, cmbMainBar.SelectedIndexChanged, cmbBaseBar.SelectedIndexChanged
        ' A combo with no selection (-1) changes nothing. Stored indexes are 1-based: item 0 is
        ' saved as 1, and ComboIndexSet subtracts the 1 again.
        Dim index As Integer = CType(sender, ComboBox).SelectedIndex
        If index = -1 Then Return
        With g_appdata.g_clskiso
            If sender Is cmbKisoF Then
                .g_kisofindex = index + 1
            ElseIf sender Is cmbConcrete Then
                .g_concretindex = index + 1
            ElseIf sender Is cmbBar Then
                .g_barindex = index + 1
            ElseIf sender Is cmbMainBar Then
                .g_fgbarindex = index + 1
            ElseIf sender Is cmbBaseBar Then
                .g_basebarindex = index + 1
            End If
        End With
        If Not m_kisoload Then KisoCalc()
    End Sub
#End Region

#Region "材料の編集"
    Private Sub cmdEditKf_Click(sender As Object, e As EventArgs) Handles cmdEditKf.Click,
        cmdEditCon.Click, cmdEditBar.Click, cmdEditFg.Click, cmdEditBase.Click
        ' One handler serves all five material buttons: it picks the title and current lines, runs
        ' the editor dialog, then stores the result, refills the combo and reselects the stored
        ' index.
        Dim btn As Button = CType(sender, Button)
        Dim title As String
        Dim lines() As String
        With g_appdata.g_clskiso
            If btn Is cmdEditKf Then
                title = Label81.Text : lines = .KisoFDataList
                ' Only KisoF and the bar list fall back to the combo's default items when nothing
                ' has been saved yet.
                If lines.Length = 0 Then lines = ComboLines(cmbKisoF)
            ElseIf btn Is cmdEditCon Then
                title = Label83.Text : lines = .ConcreteDatalist
            ElseIf btn Is cmdEditBar Then
                title = Label84.Text : lines = .SteelBarDataList
                If lines.Length = 0 Then lines = ComboLines(cmbBar)
            ElseIf btn Is cmdEditFg Then
                title = Label85.Text : lines = .FGbarDataList
            Else
                title = Label86.Text : lines = .BaseBarDataList
            End If
            lines = KisoMaterialEdit(title, lines, Me)
            ' Cancel, or a text with only blank lines, leaves the materials and the modified flag
            ' unchanged.
            If lines Is Nothing OrElse lines.Length = 0 Then Return
            If btn Is cmdEditKf Then
                .KisoFValueSet(lines) : KisoFListSet() : ComboIndexSet(cmbKisoF, .g_kisofindex)
            ElseIf btn Is cmdEditCon Then
                .ConcreteSet(lines) : ConcreteListSet() : ComboIndexSet(cmbConcrete, .g_concretindex)
            ElseIf btn Is cmdEditBar Then
                .SteelBarSet(lines) : BarListSet() : ComboIndexSet(cmbBar, .g_barindex)
            ElseIf btn Is cmdEditFg Then
                .FgBarSet(lines) : FGBarListSet() : ComboIndexSet(cmbMainBar, .g_fgbarindex)
            Else
                .BaseBarSet(lines) : BaseBarListSet() : ComboIndexSet(cmbBaseBar, .g_basebarindex)
            End If
        End With
        g_appdata.g_modify = True
    End Sub

    ''' <summary>
    ''' 既定値だけが表示されている一覧を保存形式の行にする
    ''' </summary>
    Private Function ComboLines(cmb As ComboBox) As String()
        Dim s(cmb.Items.Count - 1) As String
        For i As Integer = 0 To s.Length - 1
            ' Every combo item must be a TwNameAndValue; CType throws for any other item.
            s(i) = CType(cmb.Items(i), TwNameAndValue).SaveData
        Next
        Return s
    End Function

    Private Sub ComboIndexSet(cmb As ComboBox, index As Integer)
        ' The stored index is clamped to the list length. With 5 items, a stored 7 selects the
        ' last item (index 4), and a stored 0 gives -1, meaning no selection.
        If index > cmb.Items.Count Then index = cmb.Items.Count
        cmb.SelectedIndex = index - 1
    End Sub

    ''' <summary>
    ''' 材料一覧(保存ファイルと同じ1行1項目の形式)を編集する。取消はNothing
    ''' </summary>
    Friend Shared Function KisoMaterialEdit(title As String, lines() As String, owner As Form) As String()
        ' The dialog is built in code, and Using disposes the form and its three controls on every
        ' exit path.
        Using frm As New Form, txt As New TextBox, ok As New Button, cancel As New Button
            frm.Text = title
            frm.ClientSize = New Size(420, 260)
            frm.FormBorderStyle = FormBorderStyle.FixedDialog
            frm.StartPosition = FormStartPosition.CenterParent
            frm.MinimizeBox = False : frm.MaximizeBox = False
            txt.Multiline = True : txt.ScrollBars = ScrollBars.Vertical
            txt.SetBounds(8, 8, 404, 210)
            txt.Text = Join(lines, vbCrLf)
            ok.Text = "OK" : ok.DialogResult = DialogResult.OK : ok.SetBounds(236, 226, 84, 26)
            cancel.Text = "取消" : cancel.DialogResult = DialogResult.Cancel : cancel.SetBounds(328, 226, 84, 26)
            frm.Controls.AddRange(New Control() {txt, ok, cancel})
            ' There is no accept button, so Enter doesn't close the dialog. Escape works through
            ' CancelButton.
            frm.AcceptButton = Nothing
            frm.CancelButton = cancel
            If frm.ShowDialog(owner) <> DialogResult.OK Then Return Nothing
            Dim rtn As New List(Of String)
            ' Each line is trimmed and blank lines are dropped. An all-blank text therefore
            ' returns an empty array, not Nothing.
            For Each s As String In txt.Lines
                If s.Trim <> "" Then rtn.Add(s.Trim)
            Next
            Return rtn.ToArray
        End Using
    End Function
#End Region

#Region "印刷"
    ''' <summary>
    ''' 基礎の設計の印刷項目を作りプレビューする
    ''' </summary>
    Private Sub KisoItemsPrint(title As String, items() As Printitemlist)
        ' Screen values are stored before checking. Any message from PrintItemCheck is shown and
        ' stops the print.
        TabKisoDataCheck()
        Dim errmsg As String = taodatacheck.PrintItemCheck(items)
        If errmsg <> "" Then
            zenteNix.taomsg.WarningMsgShow(errmsg, title & "データチェック", "閉じる", Me)
            Return
        End If
        dorlenexprint.ItemsPrint(title, items, Me)
    End Sub

    Private Function KisoItem(ptype As Printtype, title As String) As Printitemlist
        Dim item As Printitemlist
        ' The plan and reaction items are plan drawings and the weight item is a table. Every
        ' other type is printed as text. All items are tagged Calcitem.Kiso.
        Select Case ptype
            Case Printtype.KisoFuse, Printtype.KisoReAction
                item = dorlenexprint.MakePrintFusezuItem(ptype, title)
            Case Printtype.KisoWeight
                item = dorlenexprint.MakePrintTableItem(ptype, title)
            Case Else
                item = dorlenexprint.MakePrintTextItem(ptype, title)
                item.out = Outtype.text
        End Select
        item.calc = Calcitem.Kiso
        Return item
    End Function

    Private Sub cmdPrintOut_Click(sender As Object, e As EventArgs) Handles cmdPrintOut.Click
        ' items starts as an empty array (upper bound -1) and is passed to TWsec8Set with 8 before
        ' the check and print.
        Dim items(-1) As Printitemlist
        dorlenexprint.TWsec8Set(8, items)
        KisoItemsPrint(cmdPrintOut.Text, items)
    End Sub

    Private Sub cmdKisoWeight_Click(sender As Object, e As EventArgs) Handles cmdKisoWeight.Click
        KisoItemsPrint(cmdKisoWeight.Text, {KisoItem(Printtype.KisoWeight, cmdKisoWeight.Text)})
    End Sub

    ''' <summary>
    ''' 地盤と基礎 (許容地耐力度・基礎形式・断面・基礎重量)
    ''' </summary>
    Private Sub cmdkiso_Click(sender As Object, e As EventArgs) Handles cmdkiso.Click
        ' The form recalculates first so that the output matches the current screen values.
        ' StartDoc and EndDoc enclose the output.
        KisoCalc()
        StartDoc(cmdkiso.Text)
        g_appdata.g_clskiso.KisoFeTypeOut(cmdkiso.Text)
        EndDoc(Me)
    End Sub

    Private Sub TaoListViewNuno_TaoButtonAClick(sender As Object, e As EventArgs) Handles TaoListViewNuno.TaoButtonAClick, TaoListViewBeta.TaoButtonAClick
        Dim lv As cyvaRia.TaoListView = CType(sender, cyvaRia.TaoListView)
        ' Button A on either list prints the foundation plan and the weight/centroid item, in that
        ' order.
        KisoItemsPrint(lv.ButtonAText, {KisoItem(Printtype.KisoFuse, "基礎伏図"), KisoItem(Printtype.KisoWeight, "基礎重量と重心")})
    End Sub

    Private Sub TaoListViewNuno_TaoButtonBClick(sender As Object, e As EventArgs) Handles TaoListViewNuno.TaoButtonBClick, TaoListViewBeta.TaoButtonBClick
        Dim lv As cyvaRia.TaoListView = CType(sender, cyvaRia.TaoListView)
        KisoItemsPrint(lv.ButtonBText, {KisoItem(Printtype.KisoReAction, "長期接地圧")})
    End Sub

    Private Sub TaoListViewNuno_TaoButtonCClick(sender As Object, e As EventArgs) Handles TaoListViewNuno.TaoButtonCClick
        KisoItemsPrint(TaoListViewNuno.ButtonCText, {KisoItem(Printtype.KisoBase, "底版断面算定")})
    End Sub

    ''' <summary>
    ''' 選択したベタ基礎区画の底版断面算定
    ''' </summary>
    Private Sub TaoListViewBeta_TaoButtonCClick(sender As Object, e As EventArgs) Handles TaoListViewBeta.TaoButtonCClick
        ' Output is for one region only, so a selected row is required.
        Dim index As Integer = TaoListViewBeta.GetSelectedIndex()
        If index = -1 Then
            TaoListViewBeta.TaoWarnigMsg("算定する区画を選択ください")
            Return
        End If
        StartDoc(TaoListViewBeta.ButtonCText)
        g_print.TAO_String(g_appdata.g_clskiso.BetaOneAns(index), 10)
        EndDoc(Me)
    End Sub

    ''' <summary>
    ''' 地中梁断面算定のプレビュー。算定結果を一覧に表示する
    ''' </summary>
    Private Sub TaoListNunoVt_TaoButtonAClick(sender As Object, e As EventArgs) Handles TaoListNunoVt.TaoButtonAClick, TaoListBetaVt.TaoButtonAClick
        Dim lv As cyvaRia.TaoListView = CType(sender, cyvaRia.TaoListView)
        KisoItemsPrint(lv.ButtonAText, {KisoItem(Printtype.KisoFg, "基礎ばりの長期及び短期の曲げとせん断に対する検討")})
        ' After printing, the list is reloaded from the calculation data. CustomBetaVtSet then
        ' puts the saved user sections and marks back; its returned beta row list is not used
        ' here.
        With g_appdata.g_clskiso
            lv.TaoDataSet(If(lv Is TaoListNunoVt, .NunoViewVtData, .BetaViewVtData))
        End With
        CustomBetaVtSet()
    End Sub
#End Region

#Region "布基礎・ベタ基礎の一覧"
    ''' <summary>
    ''' 一覧が履歴で戻った後、行の布巾・底版厚・偏心量を計算データに戻す
    ''' </summary>
    Private Sub NunoListBack()
        ' The columns are looked up by header text, so this stays correct if the column order in
        ' ListHeaderSet changes.
        Dim bindex As Integer = TaoListViewNuno.SubTextIndex("布巾(mm)")
        Dim dindex As Integer = TaoListViewNuno.SubTextIndex("底版厚(mm)")
        Dim hindex As Integer = TaoListViewNuno.SubTextIndex("偏心量(mm)")
        With g_appdata.g_clskiso
            For i As Integer = 0 To TaoListViewNuno.TaoItemsCount - 1
                Dim b As Single = taovalue.taoCSng(TaoListViewNuno.GetSubItemData(i, bindex))
                Dim d As Single = taovalue.taoCSng(TaoListViewNuno.GetSubItemData(i, dindex))
                Dim h As Single = taovalue.taoCSng(TaoListViewNuno.GetSubItemData(i, hindex))
                ' Each row's width, thickness and offset go back into the data, and only that row
                ' is recalculated. NunoPropCheck decides whether the row is marked as
                ' user-changed.
                .NunoPropSet(i, b, d, h)
                .NunoReCalc(i)
                TaoListViewNuno.TaoCheckedMark(i, .NunoPropCheck(b, d, h))
            Next
        End With
        ' The checked rows are saved after all rows are processed, so the stored set matches the
        ' list.
        CustomNuno()
        txtnunoans.Text = ""
    End Sub
    Private Sub TaoListViewNuno_TaoUndoClick(sender As Object, e As EventArgs) Handles TaoListViewNuno.TaoUndoClick
        ' Undo and Redo are handled alike, because the list already shows the restored values and
        ' only the data needs to follow.
        NunoListBack()
    End Sub
    Private Sub TaoListViewNuno_TaoRedoClick(sender As Object, e As EventArgs) Handles TaoListViewNuno.TaoRedoClick
        NunoListBack()
    End Sub

    Private Sub TaoListViewBeta_TaoEditClick(sender As Object, e As EventArgs) Handles TaoListViewBeta.TaoEditClick
        Dim index As Integer = TaoListViewBeta.GetSelectedIndex()
        If index = -1 Then
            TaoListViewBeta.TaoWarnigMsg("底版厚さを変更する行を選択ください")
            Return
        End If
        ' The thickness box is parsed with taoCSng, the row is redrawn from BetaFsData, the row is
        ' marked if BetaPropCheck says so, and the checked rows are saved.
        Dim d As Single = taovalue.taoCSng(txtviewbetad.Text)
        With g_appdata.g_clskiso
            .BetaPropSet(index, d)
            TaoListViewBeta.DataEdit(.BetaFsData(index), index)
            TaoListViewBeta.TaoCheckedMark(index, .BetaPropCheck(d))
            txtbetaans.Text = .BetaOneAns(index)
        End With
        CustomBeta()
    End Sub

    Private Sub BetaListBack()
        Dim dindex As Integer = TaoListViewBeta.SubTextIndex("底版厚(mm)")
        ' Works like NunoListBack but only stores thicknesses; there is no per-row recalculation
        ' here.
        For i As Integer = 0 To TaoListViewBeta.TaoItemsCount - 1
            Dim d As Single = taovalue.taoCSng(TaoListViewBeta.GetSubItemData(i, dindex))
            g_appdata.g_clskiso.BetaPropSet(i, d)
            TaoListViewBeta.TaoCheckedMark(i, g_appdata.g_clskiso.BetaPropCheck(d))
        Next
        CustomBeta()
        txtbetaans.Text = ""
    End Sub
    Private Sub TaoListViewBeta_TaoUndoClick(sender As Object, e As EventArgs) Handles TaoListViewBeta.TaoUndoClick
        BetaListBack()
    End Sub
    Private Sub TaoListViewBeta_TaoRedoClick(sender As Object, e As EventArgs) Handles TaoListViewBeta.TaoRedoClick
        BetaListBack()
    End Sub

    Private Sub TaoListViewBeta_taoItemsSelectedIndexCollection(sender As Object, indexs As ListView.SelectedIndexCollection) Handles TaoListViewBeta.taoItemsSelectedIndexCollection
        If indexs.Count = 0 Then Return
        Dim index As Integer = indexs(0)
        Dim poly() As PointF = g_appdata.g_clskiso.BetaAreaPoly(index)
        taodrawdata.TempRefresh()
        ' Consecutive points are joined, so n points give n−1 segments: a closed outline of 5
        ' points (first repeated) draws 4 lines. A polygon with fewer than 2 points draws nothing.
        For i As Integer = 0 To poly.Length - 2
            taodrawdata.TempLine(poly(i), poly(i + 1), Color.Blue, 2, True)
        Next
        Dim dindex As Integer = TaoListViewBeta.SubTextIndex("底版厚(mm)")
        txtviewbetad.Text = TaoListViewBeta.GetSubItemData(index, dindex)
        txtbetaans.Text = g_appdata.g_clskiso.BetaOneAns(index)
    End Sub
#End Region

#Region "地中梁断面算定"
    ''' <summary>
    ''' 地中梁一覧の行の布基礎番号(FG列、1から)から布基礎データの番号を返す
    ''' </summary>
    Private Function VtNunoIndex(lv As cyvaRia.TaoListView, index As Integer) As Integer
        ' Column 1 holds the 1-based FG number: "3" gives index 2. CInt throws if the cell is not
        ' numeric.
        Return CInt(lv.GetSubItemData(index, 1)) - 1
    End Function

    Private Sub TaoListNunoVt_taoItemsSelectedIndexCollection(sender As Object, indexs As ListView.SelectedIndexCollection) Handles TaoListNunoVt.taoItemsSelectedIndexCollection
        If indexs.Count = 0 Then Return
        Dim index As Integer = indexs(0)
        Dim nindex As Integer = VtNunoIndex(TaoListNunoVt, index)
        Dim sline As taogrfx.TaoLine = g_appdata.g_clskiso.NunoLine(nindex)
        taodrawdata.TempRefresh()
        ' Highlights the selected beam's foundation line and copies its width, depth and bending
        ' depth (columns 6–8) into the edit boxes.
        taodrawdata.TempLine(sline.pos1, sline.pos2, Color.Blue, 2, True)
        txtNunoVtB.Text = TaoListNunoVt.GetSubItemData(index, 6)
        txtNunoVtH.Text = TaoListNunoVt.GetSubItemData(index, 7)
        txtNunobendH.Text = TaoListNunoVt.GetSubItemData(index, 8)
        lblnunoVtmsg.Text = g_appdata.g_clskiso.NunoData(nindex).FgName
    End Sub

    ''' <summary>
    ''' 選択した地中梁の断面(梁巾・梁せい・曲げせい)を変更する
    ''' </summary>
    Private Sub TaoListNunoVt_TaoEditClick(sender As Object, e As EventArgs) Handles TaoListNunoVt.TaoEditClick, TaoListBetaVt.TaoEditClick
        ' One handler serves both ground-beam lists; the text boxes are chosen by which list
        ' raised the event.
        Dim lv As cyvaRia.TaoListView = CType(sender, cyvaRia.TaoListView)
        Dim index As Integer = lv.GetSelectedIndex()
        If index = -1 Then
            lv.TaoWarnigMsg("断面を変更する行を選択ください")
            Return
        End If
        Dim txt() As TextBox
        If lv Is TaoListNunoVt Then
            txt = {txtNunoVtB, txtNunoVtH, txtNunobendH}
        Else
            txt = {txtBetaVtB, txtBetaVtH, txtBetaBendH}
        End If
        ' The boxes are parsed and turned back into text, so the list and data get the same
        ' normalized numbers.
        Dim v() As String = {taovalue.taoCSng(txt(0).Text).ToString, taovalue.taoCSng(txt(1).Text).ToString, taovalue.taoCSng(txt(2).Text).ToString}
        Dim nindex As Integer = VtNunoIndex(lv, index)
        With g_appdata.g_clskiso
            .GerdPropSet(nindex, CSng(v(0)), CSng(v(1)), CSng(v(2)))
            lv.SubIndexDataesEdit(index, {6, 7, 8}, v)
            ' gerdtype(0) is the nuno standard and gerdtype(1) the beta one. A row is marked only
            ' if one of the three values differs, and the marked rows become CustomVt, which
            ' CustomBetaVtSet restores later.
            Dim std As clskiso.KisoGerd = .gerdtype(If(lv Is TaoListNunoVt, 0, 1))
            lv.TaoCheckedMark(index, Not (std.gerdb = CSng(v(0)) AndAlso std.gerdh = CSng(v(1)) AndAlso std.bendh = CSng(v(2))))
            .CustomVt = lv.TaoCheckedDataes
        End With
    End Sub
#End Region
End Class
