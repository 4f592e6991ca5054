Option Compare Text
Imports cyvaRia
Imports zenteNix.taocommon
Imports zenteNix.taoeventhandler

Public Class frmbeam

    '**************************************************************************
    '   梁許容荷重表　（g_woodallowvaluefile に登録する表ファイルの選択・表示・印刷）
    '   ファイルは ChrW(12) で頁を区切ったテキストで、WoodAllowFilePrint が印刷する
    '**************************************************************************
    Private m_header() As String = {"No", "ファイル名", "フォルダ"}
    ''' <summary>
    ''' Column alignment codes for TaoListView1, one per header entry, in the same order as m_header
    ''' and m_width.
    ''' </summary>
    Private m_align() As String = {"l", "l", "l"}
    Private m_width() As Integer = {4, 30, -100}
    ''' <summary>
    ''' Set by adding or removing a file and read in frmbeam_FormClosing, so the project setting is
    ''' written back only when the list changed.
    ''' </summary>
    Private m_modify As Boolean = False

    Private Sub frmbeam_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        FormLabelTitleBackColor(lbltitle)
        FormFontSet(Me, 0, 0)
        FormSizeSet(Me)
        TaoListView1.TaoHeaderInitSet(m_header, m_align, m_width, True)

        Dim files As New List(Of String)
        If g_appdata IsNot Nothing Then
            ' The same ";" list that WoodAllowFilePrint reads.
            For Each f As String In Split(g_appdata.g_woodallowvaluefile, ";")
                If f <> "" Then files.Add(f)
            Next
        End If
        FileListSet(files)
    End Sub

    ''' <summary>
    ''' Each row is "file name,folder". The list view is the only store of the file list, and
    ''' FileList reads the paths back out of it.
    ''' </summary>
    Private Sub FileListSet(ByVal files As List(Of String))
        ' With no files this declares rows(-1), a zero-length array, so the list is simply
        ' emptied.
        Dim rows(files.Count - 1) As String
        For i As Integer = 0 To files.Count - 1
            rows(i) = IO.Path.GetFileName(files(i)) & "," & IO.Path.GetDirectoryName(files(i))
        Next
        TaoListView1.TaoDataSet(rows)
        ' The preview is cleared because the rows were just rebuilt.
        txtview.Text = ""
    End Sub

    ''' <summary>
    ''' Rebuilds each full path from the two row fields with Path.Combine(folder, name), in
    ''' list-view order, so its indexes match the row indexes.
    ''' </summary>
    Private Function FileList() As List(Of String)
        Dim files As New List(Of String)
        For Each row As String In TaoListView1.GetItemDataes()
            Dim d() As String = Split(row, ",")
            files.Add(IO.Path.Combine(d(1), d(0)))
        Next
        Return files
    End Function

    ''' <summary>
    ''' Returns the path of the first selected row, or "" when nothing is selected. The selected
    ''' index is used directly as an index into FileList.
    ''' </summary>
    Private Function SelectedFile() As String
        Dim indexs As ArrayList = TaoListView1.SelectedIndexes2Array
        If indexs.Count = 0 Then Return ""
        Return FileList()(CInt(indexs(0)))
    End Function

    Private Sub TaoListView1_taoItemsSelectedIndexCollection(sender As Object, indexs As ListView.SelectedIndexCollection) Handles TaoListView1.taoItemsSelectedIndexCollection
        Dim f As String = SelectedFile()
        If f = "" Then Exit Sub
        ' Form feeds separate the pages of the table.
        txtview.Text = Replace(taowooddata.TextFileRead(f), ChrW(12), vbCrLf & "----------" & vbCrLf)
    End Sub

    Private Sub cmdadd_Click(sender As Object, e As EventArgs) Handles cmdadd.Click
        Dim dlg As New OpenFileDialog
        dlg.Filter = "テキストファイル (*.txt)|*.txt|すべてのファイル (*.*)|*.*"
        dlg.Title = "梁許容荷重表の追加"
        If dlg.ShowDialog(Me) = DialogResult.OK Then
            Dim files As List(Of String) = FileList()
            ' List.Contains compares the strings exactly, so only the very same path string counts
            ' as a duplicate.
            If Not files.Contains(dlg.FileName) Then
                files.Add(dlg.FileName)
                m_modify = True
                FileListSet(files)
            End If
        End If
        dlg.Dispose()
    End Sub

    Private Sub cmddel_Click(sender As Object, e As EventArgs) Handles cmddel.Click
        Dim f As String = SelectedFile()
        If f = "" Then Exit Sub
        Dim files As List(Of String) = FileList()
        ' Remove deletes the first entry equal to the selected path.
        files.Remove(f)
        m_modify = True
        FileListSet(files)
    End Sub

    ''' <summary>
    ''' Prints the selected table, or every listed table when none is selected.
    ''' </summary>
    Private Sub cmdpreview_Click(sender As Object, e As EventArgs) Handles cmdpreview.Click
        Dim files As List(Of String) = FileList()
        Dim f As String = SelectedFile()
        ' A selected row replaces the whole list, so only that one table is printed.
        If f <> "" Then files = New List(Of String)({f})
        If files.Count = 0 Then Exit Sub
        ' A negative result from StartDoc aborts before anything is printed.
        If taowood4print.StartDoc("梁の許容荷重表") < 0 Then Exit Sub
        For Each fname As String In files
            ' Files that no longer exist are skipped without a message, and EndDoc still runs.
            If zenteNix.taofilesys.FileExists(fname) Then taowood4print.WoodAllowFilePrint(fname)
        Next
        taowood4print.EndDoc(Me)
    End Sub

    Private Sub cmdexit_Click(sender As Object, e As EventArgs) Handles cmdexit.Click
        Me.Close()
    End Sub

    ''' <summary>
    ''' A changed list is stored in the project, which then lists the tables in the batch print.
    ''' </summary>
    Private Sub frmbeam_FormClosing(sender As Object, e As FormClosingEventArgs) Handles MyBase.FormClosing
        If Not m_modify OrElse g_appdata Is Nothing Then Exit Sub
        ' Joined with ";" to match the Split in frmbeam_Load. Removing every file stores "".
        g_appdata.g_woodallowvaluefile = String.Join(";", FileList().ToArray)
        g_appdata.g_modify = True
    End Sub

End Class
