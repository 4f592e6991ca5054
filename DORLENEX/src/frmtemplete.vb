Option Compare Text
Imports zenteNix

''' <summary>
''' プロジェクト・テンプレート（設定ファイル）・バックアップを開くダイアログ。
''' OpenJob: 0=テンプレート 1=プロジェクト 2=バックアップ。ファイルを選んだ時 m_return=2、m_filename にファイル名
''' </summary>
Public Class frmtemplete
    Friend OpenJob As Integer = 1
    ''' <summary>
    ''' m_return is 2 only after a file is chosen, and Load and Cancel reset it to 0, so the caller
    ''' must read m_return and m_filename after the dialog closes.
    ''' </summary>
    Friend m_return As Integer = 0
    Friend m_filename As String = ""

    ''' <summary>
    ''' Each row from ListData has three fields, "name,memo,path", under these four headers, and
    ''' cmdOK_Click reads the path back as field 2.
    ''' </summary>
    Private ReadOnly m_header() As String = {"No", "名前", "メモ", "ファイル名"}
    Private ReadOnly m_align() As String = {"l", "l", "l", "t"}
    Private ReadOnly m_width() As Integer = {4, 24, 30, -1000}

    Private Sub frmtemplete_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        Call FormFontSet(Me, 0, 0)
        m_return = 0
        m_filename = ""
        ' OpenJob 0 and 2 have their own titles, and any other value gets the project title; the
        ' same three-way split is repeated in ListData and cmdbrowse_Click.
        Select Case OpenJob
            Case 0
                Me.Text = "テンプレートを開く"
            Case 2
                Me.Text = "バックアップを開く"
            Case Else
                Me.Text = "プロジェクトを開く"
        End Select
        lbltitle.Text = Me.Text
        TaoListView1.TaoDataSet(m_header, m_align, m_width, ListData())
    End Sub

    ''' <summary>
    ''' 一覧の行「名前,メモ,ファイル名」
    ''' </summary>
    Private Function ListData() As String()
        Dim rows As New List(Of String)
        Select Case OpenJob
            Case 0
                ' The template list puts the built-in samples first and then the saved entries.
                For Each pd As ProjectData In SampleTemplete()
                    rows.Add(RowData(pd.projname, pd.projmemo, pd.filename))
                Next
                For Each s As String In GetTempleteData()
                    ' Saved template entries are "name,path,memo", unlike the row order: st(1) is
                    ' a relative path that is turned into a full path, and st(2) is the memo.
                    Dim st() As String = Split(s, ",")
                    If st.Length < 3 Then Continue For
                    Dim f As String = taofile.taoRelative2FullPath(st(1))
                    ' An entry whose resolved file no longer exists on disk is left out of the
                    ' list.
                    If IO.File.Exists(f) Then rows.Add(RowData(st(0), st(2), f))
                Next
            Case 2
                ' Backup rows use the file's own name as their name, read the memo from the file
                ' itself, and keep each path as BackUpDiffDelete returns it.
                For Each f As String In BackUpDiffDelete(taoinifile.GetBackUpDayes)
                    rows.Add(RowData(IO.Path.GetFileName(f), taowooddata.FileMemo(f), f))
                Next
            Case Else
                For Each pd As ProjectData In ProjectFileList()
                    rows.Add(RowData(pd.projname, pd.projmemo, taofile.taoRelative2FullPath(pd.filename)))
                Next
        End Select
        Return rows.ToArray
    End Function
    Private Function RowData(name As String, memo As String, filename As String) As String
        ' Commas in the name and memo become spaces, so that splitting the row on commas in
        ' cmdOK_Click still puts the path at index 2.
        Return Replace(name, ",", " ") & "," & Replace(memo, ",", " ") & "," & filename
    End Function

    Private Sub cmdOK_Click(sender As Object, e As EventArgs) Handles cmdOK.Click
        Dim index As Integer = TaoListView1.GetSelectedIndex
        ' With no row selected, the dialog stays open.
        If index < 0 Then Exit Sub
        Dim st() As String = Split(TaoListView1.GetOneLineData(index), ",")
        If st.Length < 3 Then Exit Sub
        FileSelected(st(2))
    End Sub

    ''' <summary>
    ''' 一覧に無いファイルを選ぶ
    ''' </summary>
    Private Sub cmdbrowse_Click(sender As Object, e As EventArgs) Handles cmdbrowse.Click
        ' The fields are filled per OpenJob: the extension, filter and start folder follow the
        ' same three cases as ListData.
        Dim fsp As taofile.Appfiletype = Nothing
        Select Case OpenJob
            Case 0
                fsp.ext = ".twi"
                fsp.filter = "TAOWOOD設定ファイル(*.twi)|*.twi"
                fsp.initdir = taofile.OptionFolder(TaoFileType.taoPropfile)
            Case 2
                fsp.ext = ".twh"
                fsp.filter = "バックアップファイル(*.twh)|*.twh"
                fsp.initdir = taofile.OptionFolder(TaoFileType.taoBackupfile)
            Case Else
                fsp.ext = ".twh"
                fsp.filter = "プロジェクトファイル(*.twh)|*.twh"
                fsp.initdir = taofile.OptionFolder(TaoFileType.taoProject)
        End Select
        fsp.filterindex = 1
        fsp.title = Me.Text
        fsp.name = Me.Text
        Dim fname As String = taofile.GetFileTypeFileName(Me, fsp, taofile.GetFileMode._OPEN, False, False)
        ' An empty result leaves the dialog open, so the user can still pick from the list.
        If fname <> "" Then FileSelected(fname)
    End Sub

    ''' <summary>
    ''' FileSelected is the only place that sets m_return to 2; both the list and the browse path
    ''' end here.
    ''' </summary>
    Private Sub FileSelected(fname As String)
        m_filename = fname
        m_return = 2
        Close()
    End Sub

    Private Sub cmdCancel_Click(sender As Object, e As EventArgs) Handles cmdCancel.Click
        m_return = 0
        m_filename = ""
        Close()
    End Sub
End Class
