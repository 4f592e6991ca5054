Option Compare Text
Imports zenteNix

''' <summary>
''' ファイル選択（開く・保存）。clsopensave から使う。
''' 初期フォルダーと参考フォルダーのファイルを一覧し、選んだファイル名（保存時は入力したファイル名）を m_filename に返す。
''' キャンセル時は m_filename = ""
''' </summary>
Public Class frmfileselect
    ''' <summary>開く・保存の別</summary>
    Friend Shared OpenSave As taofile.GetFileMode = taofile.GetFileMode._OPEN
    Friend Apptype As APPTYPE = APPTYPE.APPNON
    ''' <summary>
    ''' Used by FileTypeSet only when m_filter is empty and m_siyou is NON.
    ''' </summary>
    Friend m_filetype As TaoFileType = CType(0, TaoFileType)
    Friend m_siyou As TaoSiyou = TaoSiyou.NON
    ''' <summary>
    ''' When not empty, this takes precedence over m_siyou and m_filetype. Every entry adds an
    ''' extension, but only the first entry sets the folder, the dialog filter and the filter index.
    ''' </summary>
    Friend m_filter As taofile.Appfiletype() = {}
    Friend m_filename As String = ""
    Friend m_filememo As String = ""

    Private m_initdir As String = ""
    Private m_ext() As String = {}
    Private m_dlgfilter As String = ""
    ''' <summary>
    ''' FileDialog.FilterIndex is 1-based, so 1 selects the first filter pair.
    ''' </summary>
    Private m_filterindex As Integer = 1

    Private ReadOnly m_header() As String = {"No", "ファイル名", "メモ", "フォルダー"}
    Private ReadOnly m_align() As String = {"l", "l", "l", "t"}
    Private ReadOnly m_width() As Integer = {4, 24, 30, -1000}

    ''' <summary>
    ''' 複数選択
    ''' </summary>
    Friend Property MulutiSelect As Boolean
        Get
            Return TaoListView1.TaoMulutiSelectChecked
        End Get
        Set(value As Boolean)
            TaoListView1.TaoMulutiSelectChecked = value
        End Set
    End Property

    ''' <summary>
    ''' 初期設定（一覧の見出し）
    ''' </summary>
    Friend Sub LoadJob()
        ' Clears results left from an earlier use of the same instance, and sets the list columns
        ' that FileListSet fills.
        m_filename = ""
        m_filememo = ""
        TaoListView1.TaoHeaderInitSet(m_header, m_align, m_width, True)
    End Sub

    Private Sub frmfileselect_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        Call FormFontSet(Me, 0, 0)
        lbltitle.Text = Me.Text
        ' FileTypeSet must run first, because FileListSet reads m_initdir and m_ext.
        FileTypeSet()
        FileListSet()
        txtfilename.Text = ""
        txtmemo.Text = ""
    End Sub

    ''' <summary>
    ''' 拡張子・初期フォルダー・フィルターを決める（フィルター指定、仕様、ファイル種別の順）
    ''' </summary>
    Private Sub FileTypeSet()
        Dim exts As New List(Of String)
        If m_filter.Length > 0 Then
            For Each f As taofile.Appfiletype In m_filter
                ' Wildcards are stripped, so "*.txt" becomes ".txt". Entries with an empty ext add
                ' nothing.
                If f.ext <> "" Then exts.Add(f.ext.Replace("*", ""))
            Next
            m_initdir = m_filter(0).initdir
            m_dlgfilter = m_filter(0).filter
            ' A filter index of zero or less keeps the default 1.
            If m_filter(0).filterindex > 0 Then m_filterindex = m_filter(0).filterindex
        ElseIf m_siyou <> TaoSiyou.NON Then
            exts.Add(taofile.SiyouFileExt(m_siyou))
            m_initdir = taofile.OptionFolder(TaoFileType.taoSiyou)
        ElseIf m_filetype = TaoFileType.taoProject Then
            exts.Add(".twh")
            m_initdir = taofile.OptionFolder(TaoFileType.taoProject)
        ElseIf m_filetype = TaoFileType.taoPropfile Then
            exts.Add(".twi")
            m_initdir = taofile.OptionFolder(TaoFileType.taoPropfile)
        End If
        ' Normalizes Nothing to "", so the later <> "" checks and Directory.Exists calls behave
        ' the same way for both.
        If m_initdir Is Nothing Then m_initdir = ""
        m_ext = exts.ToArray
        If m_dlgfilter Is Nothing OrElse m_dlgfilter = "" Then
            If m_ext.Length > 0 Then
                ' With m_ext(0) = ".twh", this gives "(*.twh)|*.twh".
                m_dlgfilter = "(*" & m_ext(0) & ")|*" & m_ext(0)
            Else
                m_dlgfilter = "(*.*)|*.*"
            End If
        End If
    End Sub

    ''' <summary>
    ''' 初期フォルダーと参考フォルダーのファイル一覧
    ''' </summary>
    Private Sub FileListSet()
        Dim folders As New List(Of String)
        ' The initial folder comes first. Reference folders follow, skipping blanks and exact
        ' repeats of a folder already listed.
        If m_initdir <> "" Then folders.Add(m_initdir)
        For Each f As String In taoinifile.SankouFolderList()
            If f <> "" AndAlso Not folders.Contains(f) Then folders.Add(f)
        Next
        Dim rows As New List(Of String)
        For Each folder As String In folders
            ' Folders that no longer exist are skipped, so a stale reference folder does not stop
            ' the listing.
            If IO.Directory.Exists(folder) = False Then Continue For
            For Each ext As String In m_ext
                If ext = "" Then Continue For
                For Each f As String In taofilesys.GetFiles(folder, "*" & ext)
                    Dim memo As String = ""
                    ' A file whose memo cannot be read is still listed, with a blank memo.
                    Try
                        memo = taowooddata.FileMemo(f)
                    Catch ex As Exception
                        memo = ""
                    End Try
                    ' Commas in the memo become spaces, because the row is comma-separated and the
                    ' selection handler expects the fields name, memo, folder in that order.
                    rows.Add(IO.Path.GetFileName(f) & "," & Replace(memo, ",", " ") & "," & folder)
                Next
            Next
        Next
        TaoListView1.TaoDataSet(rows.ToArray)
    End Sub

    Private Sub TaoListView1_taoItemsSelectedIndexCollection(sender As Object, indexs As ListView.SelectedIndexCollection) Handles TaoListView1.taoItemsSelectedIndexCollection
        If indexs.Count = 0 Then Exit Sub
        Dim st() As String = Split(TaoListView1.GetOneLineData(indexs.Item(0)), ",")
        ' Rows with fewer than three fields are ignored.
        If st.Length < 3 Then Exit Sub
        ' Rebuilds the full path from the folder field and the name field.
        txtfilename.Text = st(2) & "\" & st(0)
        txtmemo.Text = st(1)
    End Sub

    ''' <summary>
    ''' 標準のファイルダイアログで選ぶ
    ''' </summary>
    Private Sub cmdbrowse_Click(sender As Object, e As EventArgs) Handles cmdbrowse.Click
        Dim dlg As FileDialog
        If OpenSave = taofile.GetFileMode._SAVE Then
            dlg = New SaveFileDialog
        Else
            dlg = New OpenFileDialog
        End If
        dlg.Filter = m_dlgfilter
        dlg.FilterIndex = m_filterindex
        If m_initdir <> "" AndAlso IO.Directory.Exists(m_initdir) Then dlg.InitialDirectory = m_initdir
        ' The dot is trimmed off, so ".twh" becomes "twh", the form DefaultExt takes.
        If m_ext.Length > 0 Then dlg.DefaultExt = m_ext(0).TrimStart("."c)
        dlg.Title = Me.Text
        If dlg.ShowDialog(Me) = DialogResult.OK Then
            ' Only the file name box is filled. The memo box keeps whatever it held.
            txtfilename.Text = dlg.FileName
        End If
        dlg.Dispose()
    End Sub

    Private Sub cmdOK_Click(sender As Object, e As EventArgs) Handles cmdOK.Click
        Dim fname As String = txtfilename.Text.Trim
        If fname = "" Then Exit Sub
        If OpenSave = taofile.GetFileMode._SAVE Then
            ' フォルダーの無い名前は初期フォルダーに、拡張子の無い名前には拡張子を付ける
            If IO.Path.GetFileName(fname) = fname AndAlso m_initdir <> "" Then fname = m_initdir & "\" & fname
            If IO.Path.GetExtension(fname) = "" AndAlso m_ext.Length > 0 Then fname &= m_ext(0)
        Else
            ' In open mode the file must exist. Otherwise a warning is shown and the form stays
            ' open.
            If IO.File.Exists(fname) = False Then
                TaoListView1.TaoWarnigMsg(fname & " が見つかりません")
                Exit Sub
            End If
            ' 初期フォルダー以外から選んだ時は参考フォルダーに登録する（登録済みなら登録しない）。
            ' 区切りが / でも \ でも、相対で登録されていても同じフォルダーとして比べる
            Dim folder As String = IO.Path.GetFullPath(IO.Path.GetDirectoryName(fname))
            Dim known As New List(Of String)
            For Each f As String In taoinifile.SankouFolderList().Concat({m_initdir})
                ' The initial folder is included, so picking a file from it never registers that
                ' folder as a reference folder.
                If f <> "" Then known.Add(IO.Path.GetFullPath(f).TrimEnd(IO.Path.DirectorySeparatorChar))
            Next
            ' After normalization the folders are compared as exact strings.
            If Not known.Contains(folder.TrimEnd(IO.Path.DirectorySeparatorChar)) Then taoinifile.SankouFolderAdd(folder)
        End If
        ' In save mode this is the name after the folder and extension were added.
        m_filename = fname
        m_filememo = txtmemo.Text
        Close()
    End Sub

    Private Sub cmdCancel_Click(sender As Object, e As EventArgs) Handles cmdCancel.Click
        ' Cancel clears both results, which the caller treats as no selection.
        m_filename = ""
        m_filememo = ""
        Close()
    End Sub
End Class
