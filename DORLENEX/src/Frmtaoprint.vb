Option Compare Text

''' <summary>
''' 計算書の一括印刷。PrintItemSet の章・項目を一覧にし、チェックした項目を ItemsPrint で印刷する。
''' </summary>
Public Class Frmtaoprint
    '印刷項目（一覧の並びと同じ）
    Private m_items() As Printitemlist = {}

    Private Sub Frmtaoprint_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        m_items = PrintItemSet()
        lstprintitem.Items.Clear()
        For i As Integer = 0 To m_items.Length - 1
            lstprintitem.Items.Add(m_items(i), True)
        Next
    End Sub

    Private Sub cmdok_Click(sender As Object, e As EventArgs) Handles cmdok.Click
        '印刷
        Dim items(-1) As Printitemlist
        Dim n As Integer = 0
        For Each i As Integer In lstprintitem.CheckedIndices
            ReDim Preserve items(n)
            items(n) = m_items(i)
            n += 1
        Next
        Me.Cursor = Cursors.WaitCursor
        ' The document name is the house name, which HeaderFooterSet takes as the whole
        ' calculation document.
        ItemsPrint(g_appdata.g_housename, items, Me.Owner)
        Me.Cursor = Cursors.Default
        Me.DialogResult = DialogResult.OK
    End Sub
End Class
