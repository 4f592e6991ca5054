Option Compare Text
Imports zenteNix

''' <summary>
''' 耐力壁仕様の編集。m_edittype 1 はプロジェクトの仕様、0 は仕様ファイル（プロジェクト無し）
''' 仕上げ・準耐力壁・水平構面・柱接合金物・樹種の仕様も、m_siyou を替えたこの画面で編集する
''' </summary>
Public Class frmewall
    ''' <summary>
    ''' Set by the caller before the form loads. It is passed unchanged to SiyouEditTitle,
    ''' SiyouEditListSet and SiyouEditSave, which decide between the project and the spec file.
    ''' </summary>
    Friend m_edittype As Integer = 0
    ''' <summary>
    ''' Becomes True only after RowsSave succeeds in cmdOK_Click, so the caller can check after
    ''' closing whether anything was stored.
    ''' </summary>
    Friend m_modify As Boolean = False
    ''' <summary>
    ''' Derived forms replace this in their constructors, before Load uses it for the title and the
    ''' rows.
    ''' </summary>
    Protected m_siyou As TaoSiyou = TaoSiyou.EWALL

    Private Sub frmewall_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        Call FormFontSet(Me, 0, 0)
        Me.Text = taoSiyouTitle(m_siyou) & "仕様"
        lbltitle.Text = SiyouEditTitle(m_siyou, m_edittype)
        lblmsg.Text = ""
        TaoListView1.TaoListViewUndoNew(True)
        RowsLoad()
    End Sub

    ''' <summary>
    ''' 見出しと行をリストに入れる（仕上げ仕様は仕上げクラスで入れる）
    ''' </summary>
    Protected Overridable Sub RowsLoad()
        SiyouEditListSet(m_siyou, m_edittype, TaoListView1)
    End Sub

    ''' <summary>
    ''' リストの行を保存する。保存できなければFalse
    ''' </summary>
    Protected Overridable Function RowsSave(rows() As String) As Boolean
        Return SiyouEditSave(m_siyou, m_edittype, rows, Me)
    End Function

    Private Sub TaoListView1_TaoAddClick(sender As Object, e As EventArgs) Handles TaoListView1.TaoAddClick
        ' An empty input box adds nothing.
        If txtdata.Text = "" Then Exit Sub
        TaoListView1.DataAdd(txtdata.Text)
    End Sub

    Private Sub TaoListView1_TaoEditClick(sender As Object, e As EventArgs) Handles TaoListView1.TaoEditClick
        If txtdata.Text = "" Then Exit Sub
        Dim list As ArrayList = TaoListView1.SelectedIndexes2Array
        If list Is Nothing OrElse list.Count = 0 Then Exit Sub
        ' Only the first selected row is replaced, even when several are selected.
        TaoListView1.DataEdit(txtdata.Text, CInt(list(0)))
    End Sub

    Private Sub TaoListView1_taoItemsSelectedIndexCollection(sender As Object, indexs As ListView.SelectedIndexCollection) Handles TaoListView1.taoItemsSelectedIndexCollection
        If indexs.Count = 0 Then Exit Sub
        ' Copies the selected row into the input box, so Add and Edit start from existing data.
        txtdata.Text = TaoListView1.GetOneLineData(indexs.Item(0))
    End Sub

    Private Sub cmdOK_Click(sender As Object, e As EventArgs) Handles cmdOK.Click
        ' 変更がある時だけ保存する
        If TaoListView1.GettaoModify Then
            ' On failure the form stays open with a message, and m_modify keeps its old value.
            If RowsSave(TaoListView1.GetItemDataes) = False Then
                lblmsg.Text = "保存できませんでした"
                Exit Sub
            End If
            m_modify = True
        End If
        ' With no edits the form closes without saving, and m_modify stays False.
        Close()
    End Sub

    Private Sub cmdCancel_Click(sender As Object, e As EventArgs) Handles cmdCancel.Click
        Close()
    End Sub
End Class
