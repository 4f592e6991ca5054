Option Compare Text
Imports zenteNix.taoeventhandler

''' <summary>
''' 部位別木材材料と基礎のタブ（J-WOOD 以降）
''' </summary>
Partial Public Class frmgene

#Region "部位別木材材料"
    ''' <summary>
    ''' リストの行は部位別木材の保存形式「部位番号,部位名称,断面,樹種番号,間隔」
    ''' </summary>
    Private Sub TabWood()
        ' The species combo is filled from m_gene.g_clsjyusyu, and its 0-based index is used as
        ' the species index in cmbWoodName_SelectedIndexChanged and, plus one, as the species
        ' number in list rows.
        m_gene.g_clsjyusyu.CombDataSet(cmbWoodName)
        Dim header() As String = {"No.", "部位", "部位名称", "部材断面", "樹種", "間隔(mm)"}
        Dim align() As String = {"l", "l", "l", "l", "l", "l"}
        Dim width() As Integer = {4, 6, 16, 20, 6, 10}
        TaoListView1.TaoListViewUndoNew(True)
        TaoListView1.TaoDataSet(header, align, width, m_gene.g_clsjyusyu.WoodBuiDataes)
        txtWoodFile.Text = m_gene.g_woodallowvaluefile
    End Sub

    Private Sub ProjectWood()
        ' The part-by-part wood list is written back only when the list view reports a change; the
        ' allowable-load file path is always copied back.
        If TaoListView1.GettaoModify = True Then
            m_gene.g_clsjyusyu.WoodBuiAdd(TaoListView1.GetItemDataes)
        End If
        m_gene.g_woodallowvaluefile = txtWoodFile.Text
    End Sub

    ''' <summary>
    ''' 入力欄から行を作る。部位・樹種が未選択なら ""
    ''' </summary>
    Private Function WoodEditData() As String
        ' Part and species numbers are stored 1-based; for example, part index 2, name "大引",
        ' section "105x105", species index 0 and spacing "910" give "3,大引,105x105,1,910".
        If cmbWoodM.SelectedIndex < 0 OrElse cmbWoodName.SelectedIndex < 0 Then Return ""
        If txtBuiName.Text = "" OrElse txtWoodBD.Text = "" Then Return ""
        Dim s As String() = {(cmbWoodM.SelectedIndex + 1).ToString, txtBuiName.Text, txtWoodBD.Text,
                             (cmbWoodName.SelectedIndex + 1).ToString, taoCInt(txtWoodPit.Text).ToString}
        Return Join(s, ",")
    End Function

    Private Sub WoodEditDataSet(s As String)
        Dim d As String() = Split(s, ",")
        ' Rows with fewer than five fields are ignored, and a part or species number outside the
        ' combo range leaves that combo as it is, while the text fields are still filled.
        If d.Length < 5 Then Exit Sub
        Dim bui As Integer = taoCInt(d(0)) - 1
        ' Setting SelectedIndex raises cmbWoodM_SelectedIndexChanged, which may refill the fields
        ' from the list row for that part; the assignments below then overwrite them with the
        ' values from s.
        If bui >= 0 AndAlso bui < cmbWoodM.Items.Count Then cmbWoodM.SelectedIndex = bui
        txtBuiName.Text = d(1)
        txtWoodBD.Text = d(2)
        Dim wood As Integer = taoCInt(d(3)) - 1
        If wood >= 0 AndAlso wood < cmbWoodName.Items.Count Then cmbWoodName.SelectedIndex = wood
        txtWoodPit.Text = d(4)
    End Sub

    ''' <summary>
    ''' 部位を選ぶと、リストにあるその部位の行を入力欄に出す
    ''' </summary>
    Private Sub cmbWoodM_SelectedIndexChanged(sender As Object, e As EventArgs) Handles cmbWoodM.SelectedIndexChanged
        ' The selected part is turned into its 1-based number and compared with the first field of
        ' each row; only the first matching row is loaded.
        Dim bui As String = (cmbWoodM.SelectedIndex + 1).ToString
        Dim rows As String() = TaoListView1.GetItemDataes
        For Each r As String In rows
            If Split(r, ",")(0) = bui Then
                ' The fields are refilled only when they do not already form that row, so edits
                ' that already match are left alone.
                If r <> WoodEditData() Then WoodEditDataSet(r)
                Exit Sub
            End If
        Next
        ' When the list has no row for the part, an empty part name defaults to the combo text.
        If txtBuiName.Text = "" Then txtBuiName.Text = cmbWoodM.Text
    End Sub

    ''' <summary>
    ''' 選んだ樹種の基準強度を表示
    ''' </summary>
    Private Sub cmbWoodName_SelectedIndexChanged(sender As Object, e As EventArgs) Handles cmbWoodName.SelectedIndexChanged
        Dim i As Integer = cmbWoodName.SelectedIndex
        If i < 0 Then Exit Sub
        Dim w As clswooddb = m_gene.g_clsjyusyu
        ' The combo index is used directly as the index into the strength arrays of
        ' m_gene.g_clsjyusyu, so the combo order must match the data order.
        txtWoodFc.Text = w.WoodFc(i).ToString("0.00")
        txtWoodFt.Text = w.WoodFt(i).ToString("0.00")
        txtWoodFb.Text = w.WoodFb(i).ToString("0.00")
        txtWoodFs.Text = w.WoodFs(i).ToString("0.00")
        txtWoodFm.Text = w.WoodFm(i).ToString("0.00")
        ' WoodYoung は N/cm2（N/mm2 の100倍）
        txtWoodYoung.Text = (w.WoodYoung(i) / 100 / 1000).ToString("0.00")
    End Sub

    Private Sub TaoListView1_TaoAddClick(sender As Object, e As EventArgs) Handles TaoListView1.TaoAddClick
        Dim s As String = WoodEditData()
        ' A row is added only when both combos are chosen and the name and section are filled.
        If s <> "" Then TaoListView1.DataAdd(s)
    End Sub

    Private Sub TaoListView1_TaoEditClick(sender As Object, e As EventArgs) Handles TaoListView1.TaoEditClick
        Dim s As String = WoodEditData()
        If s = "" Then Exit Sub
        Dim list As ArrayList = TaoListView1.SelectedIndexes2Array
        ' Only the first selected row is replaced; nothing happens when no row is selected.
        If list Is Nothing OrElse list.Count = 0 Then Exit Sub
        TaoListView1.DataEdit(s, CInt(list(0)))
    End Sub

    Private Sub TaoListView1_TaoUndoBackData(sender As Object, s As String, index As Integer) Handles TaoListView1.TaoUndoBackData
        ' Undo and redo put the row they restored back into the input fields.
        WoodEditDataSet(s)
    End Sub

    Private Sub TaoListView1_TaoRedoBackData(sender As Object, s As String, index As Integer) Handles TaoListView1.TaoRedoBackData
        WoodEditDataSet(s)
    End Sub

    ''' <summary>
    ''' 梁の許容荷重表ファイルを選ぶ
    ''' </summary>
    Private Sub cmdAllowFileOpen_Click(sender As Object, e As EventArgs) Handles cmdAllowFileOpen.Click
        Dim fsp As taofile.Appfiletype = Nothing
        fsp.ext = taofile.SiyouFileExt(TaoSiyou.GERDTABLE)
        fsp.filter = taoSiyouTitle(TaoSiyou.GERDTABLE) & "ファイル(*" & fsp.ext & ")|*" & fsp.ext
        fsp.filterindex = 1
        fsp.initdir = taofile.OptionFolder(TaoFileType.taoSiyou)
        fsp.title = taoSiyouTitle(TaoSiyou.GERDTABLE) & "のファイルを選択ください"
        fsp.name = taoSiyouTitle(TaoSiyou.GERDTABLE)
        ' An empty result means no file was chosen, and the current path is kept.
        Dim f As String = taofile.GetFileTypeFileName(Me, fsp, taofile.GetFileMode._OPEN, False, False)
        If f <> "" Then txtWoodFile.Text = f
    End Sub

    ''' <summary>
    ''' 梁の許容荷重表を作る・登録する（ツールの梁許容荷重表と同じ画面）
    ''' </summary>
    Private Sub cmdAllowNew_Click(sender As Object, e As EventArgs) Handles cmdAllowNew.Click
        ' The path goes into m_gene.g_woodallowvaluefile before frmbeam opens and is read back
        ' after it closes, so the text box shows whatever that field holds afterwards.
        m_gene.g_woodallowvaluefile = txtWoodFile.Text
        Using frm As New frmbeam
            frm.ShowDialog(Me)
        End Using
        txtWoodFile.Text = m_gene.g_woodallowvaluefile
    End Sub

    ''' <summary>
    ''' 参考フォルダーの樹種ファイルを選んで、プロジェクトの樹種にする（「追加」なら今の樹種に加える）
    ''' </summary>
    Private Sub cmdwoodsankou_Click(sender As Object, e As EventArgs) Handles cmdwoodsankou.Click
        ' sankoufrm is a WithEvents field: assigning it connects sankoufrm_SankouFileSelect while
        ' the dialog is open, and setting it to Nothing disconnects it.
        sankoufrm = New frmsankou
        sankoufrm.m_ext = taofile.SiyouFileExt(TaoSiyou.WOOD)
        sankoufrm.Text = taoSiyouTitle(TaoSiyou.WOOD) & "参考ファイル"
        sankoufrm.ShowDialog(Me)
        sankoufrm.Dispose()
        sankoufrm = Nothing
    End Sub

    Private Sub sankoufrm_SankouFileSelect(sender As Object, filename As String) Handles sankoufrm.SankouFileSelect
        Dim data As String = taowooddata.TaoSiyouFileDataRead(filename)
        If data = "" Then Exit Sub
        Dim rows As New List(Of String)
        ' With chkfileadd checked, the current species rows come first and the file's rows are
        ' appended; otherwise the file's rows replace the list.
        If chkfileadd.Checked Then rows.AddRange(m_gene.g_clsjyusyu.WoodDataes)
        rows.AddRange(Split(data, vbCrLf))
        m_gene.g_clsjyusyu.Add(rows.ToArray)
        ' The project is marked modified as soon as a file is chosen, independently of the OK
        ' button.
        m_gene.g_modify = True
        m_gene.g_clsjyusyu.CombDataSet(cmbWoodName)
    End Sub
#End Region

#Region "基礎"
    ''' <summary>
    ''' 積載荷重と基礎の材料の一覧を編集する（基礎の設計と同じ編集画面）
    ''' </summary>
    Private Sub cmdlledit_Click(sender As Object, e As EventArgs) Handles cmdlledit.Click, cmdkisofedit.Click,
        cmdconcreteedit.Click, cmdsteelbaredit.Click, cmdfgbaredit.Click, cmdbasebaredit.Click
        ' One handler serves all six buttons, and sender chooses the list; the final Else branch
        ' covers cmdbasebaredit.
        Dim btn As Button = CType(sender, Button)
        Dim k As clskiso = m_gene.g_clskiso
        Dim lines() As String
        If btn Is cmdlledit Then
            lines = m_gene.g_liveload.DataList
        ElseIf btn Is cmdkisofedit Then
            lines = k.KisoFDataList
        ElseIf btn Is cmdconcreteedit Then
            lines = k.ConcreteDatalist
        ElseIf btn Is cmdsteelbaredit Then
            lines = k.SteelBarDataList
        ElseIf btn Is cmdfgbaredit Then
            lines = k.FGbarDataList
        Else
            lines = k.BaseBarDataList
        End If
        lines = frmkiso.KisoMaterialEdit(btn.Text, lines, Me)
        ' An empty or Nothing result from the editor leaves the data and the combos unchanged.
        If lines Is Nothing OrElse lines.Length = 0 Then Return
        If btn Is cmdlledit Then
            m_gene.g_liveload.Add(lines)
        ElseIf btn Is cmdkisofedit Then
            ' After the new list is stored, its combo is rebuilt and the stored 1-based index is
            ' selected again.
            k.KisoFValueSet(lines) : KisoComboSet(cmbKisoF, k.KisoFAllData, k.g_kisofindex)
        ElseIf btn Is cmdconcreteedit Then
            k.ConcreteSet(lines) : KisoComboSet(cmbConcrete, k.ConcreteAllData, k.g_concretindex)
        ElseIf btn Is cmdsteelbaredit Then
            k.SteelBarSet(lines) : KisoComboSet(cmbBar, k.BarAllData, k.g_barindex)
        ElseIf btn Is cmdfgbaredit Then
            k.FgBarSet(lines) : KisoComboSet(cmbMainBar, k.FGbarAllData, k.g_fgbarindex)
        Else
            k.BaseBarSet(lines) : KisoComboSet(cmbBaseBar, k.BaseBarAllData, k.g_basebarindex)
        End If
        m_gene.g_modify = True
    End Sub

    ''' <summary>
    ''' 基礎の設計（frmkiso）と同じプロジェクトの値を出す。材料の番号は 1 から
    ''' </summary>
    Private Sub TabKiso()
        Dim k As clskiso = m_gene.g_clskiso
        ' The stored material indexes are 1-based, and KisoComboSet turns them into combo
        ' positions.
        KisoComboSet(cmbKisoF, k.KisoFAllData, k.g_kisofindex)
        KisoComboSet(cmbConcrete, k.ConcreteAllData, k.g_concretindex)
        KisoComboSet(cmbBar, k.BarAllData, k.g_barindex)
        KisoComboSet(cmbMainBar, k.FGbarAllData, k.g_fgbarindex)
        KisoComboSet(cmbBaseBar, k.BaseBarAllData, k.g_basebarindex)
        KisoComboSet(cmbshearbar, k.ShearBarAllData, k.g_shearbarindex)
        txtKisoB.Text = k.g_nunob.ToString : txtKisoBd.Text = k.g_nunod.ToString : txtKisoTb.Text = k.g_nunot.ToString
        txtKisoNh.Text = k.g_nunof.ToString : txtKisoTh.Text = k.g_nunoh.ToString : txtKisoGmh.Text = k.g_nunogmh.ToString
        txtBetaMh.Text = k.g_betagl.ToString : txtBetaD.Text = k.g_betad.ToString : txtBetaTb.Text = k.g_betagb.ToString
        txtBetaTh.Text = k.g_betagh.ToString : txtBetaFh.Text = k.g_betafh.ToString : txtBeta3W.Text = k.g_betab.ToString
        txtBetaGmh.Text = k.g_betagmh.ToString
        txtKisoFactor.Text = k.g_kisofalph.ToString
        chkKisoWeight.Checked = k.g_kisoweicheck = 1
        chkKisoBousitu.Checked = k.g_kisowccheck = 1
        txtBousitu.Text = k.g_kisowcwei.ToString
        chkVtFGCalcType.Checked = k.g_kisovtcheck = 1
        ' 転倒モーメントによる短期接地圧の検討（g_kisoshortfe 0=省略 1,2=検討 -1=未設定）
        chkKisoTM.Checked = k.g_kisoshortfe > 0
        chk1FLoad.Checked = k.g_kiso1fcheck = 1
        txt1FLoad.Text = k.g_kiso1fwei.ToString("0.00")
        ' 1=布基礎 2=ベタ基礎
        cmbKiso.SelectedIndex = If(k.g_kisotypeindex = 2, 1, 0)
    End Sub

    Private Sub KisoComboSet(cmb As ComboBox, items As Array, index As Integer)
        cmb.Items.Clear()
        For Each item As Object In items
            cmb.Items.Add(item)
        Next
        ' For example, index 3 with five items selects the third item, and index 0 gives -1, which
        ' means no selection; an index past the end leaves the cleared combo unselected.
        If index - 1 < cmb.Items.Count Then cmb.SelectedIndex = index - 1
    End Sub

    Private Sub ProjectKiso()
        Dim k As clskiso = m_gene.g_clskiso
        k.g_nunob = taoCSng(txtKisoB.Text) : k.g_nunod = taoCSng(txtKisoBd.Text) : k.g_nunot = taoCSng(txtKisoTb.Text)
        k.g_nunof = taoCSng(txtKisoNh.Text) : k.g_nunoh = taoCSng(txtKisoTh.Text) : k.g_nunogmh = taoCSng(txtKisoGmh.Text)
        k.g_betagl = taoCSng(txtBetaMh.Text) : k.g_betad = taoCSng(txtBetaD.Text) : k.g_betagb = taoCSng(txtBetaTb.Text)
        k.g_betagh = taoCSng(txtBetaTh.Text) : k.g_betafh = taoCSng(txtBetaFh.Text) : k.g_betab = taoCSng(txtBeta3W.Text)
        k.g_betagmh = taoCSng(txtBetaGmh.Text)
        ' 地中梁の断面は上の寸法から
        k.KisoTypeGerdSet(cmbKiso.SelectedIndex + 1)
        k.g_kisotype = cmbKiso.Text
        ' A combo with no selection keeps the stored index.
        If cmbKisoF.SelectedIndex >= 0 Then k.g_kisofindex = cmbKisoF.SelectedIndex + 1
        If cmbConcrete.SelectedIndex >= 0 Then k.g_concretindex = cmbConcrete.SelectedIndex + 1
        If cmbBar.SelectedIndex >= 0 Then k.g_barindex = cmbBar.SelectedIndex + 1
        If cmbMainBar.SelectedIndex >= 0 Then k.g_fgbarindex = cmbMainBar.SelectedIndex + 1
        If cmbBaseBar.SelectedIndex >= 0 Then k.g_basebarindex = cmbBaseBar.SelectedIndex + 1
        If cmbshearbar.SelectedIndex >= 0 Then k.g_shearbarindex = cmbshearbar.SelectedIndex + 1
        k.g_kisofalph = taoCSng(txtKisoFactor.Text)
        k.g_kisoweicheck = If(chkKisoWeight.Checked, 1, 0)
        k.g_kisowccheck = If(chkKisoBousitu.Checked, 1, 0)
        k.g_kisowcwei = taoCSng(txtBousitu.Text)
        k.g_kisovtcheck = If(chkVtFGCalcType.Checked, 1, 0)
        ' The field is rewritten only when the checkbox no longer matches it; for example, a
        ' stored 2 that is still checked stays 2, and a stored -1 that is still unchecked stays
        ' -1.
        If chkKisoTM.Checked <> (k.g_kisoshortfe > 0) Then k.g_kisoshortfe = If(chkKisoTM.Checked, 1, 0)
        k.g_kiso1fcheck = If(chk1FLoad.Checked, 1, 0)
        k.g_kiso1fwei = taoCSng(txt1FLoad.Text)
    End Sub

    ''' <summary>
    ''' 布基礎・ベタ基礎の断面の欄を切り替える。ベタ基礎は１階床荷重を必ず考慮する
    ''' </summary>
    Private Sub cmbKiso_SelectedIndexChanged(sender As Object, e As EventArgs) Handles cmbKiso.SelectedIndexChanged
        Dim index As Integer = cmbKiso.SelectedIndex
        ' A selection of -1 (no item) leaves the group boxes as they are.
        If index = -1 Then Return
        grpBoxBeta.Visible = (index = 1)
        grpboxNuno.Visible = (index <> 1)
        ' Choosing ベタ基礎 always checks chk1FLoad, and switching back to 布基礎 does not uncheck it.
        If index = 1 Then chk1FLoad.Checked = True
    End Sub

    ''' <summary>
    ''' 基礎・地盤説明追加コメント（基礎の設計のコメントと同じ）。1 行で保存する
    ''' </summary>
    Private Sub cmdKisoComment_Click(sender As Object, e As EventArgs) Handles cmdKisoComment.Click
        ' The comment is edited as a one-line list; a Nothing result changes nothing, and multiple
        ' lines are joined with spaces, for example {"a","b"} becomes "a b".
        Dim lines() As String = frmkiso.KisoMaterialEdit(cmdKisoComment.Text, {m_gene.g_clskiso.g_kisocomment}, Me)
        If lines Is Nothing Then Return
        m_gene.g_clskiso.g_kisocomment = Join(lines, " ")
        m_gene.g_modify = True
    End Sub
#End Region

End Class
