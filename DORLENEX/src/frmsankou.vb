Option Compare Text

''' <summary>
''' 参考ファイルの選択。オプションで登録した参考資料フォルダー（[SankouFolder]）にある m_ext のファイルを並べ、
''' 選んだファイルを SankouFileSelect で呼び出し元へ渡す。
''' </summary>
Public Class frmsankou
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' ファイルが選ばれた（OK・ダブルクリック）
    ''' </summary>
    Public Event SankouFileSelect(sender As Object, filename As String)

    ''' <summary>
    ''' The caller sets the extension before the form loads; it becomes the search pattern, e.g.
    ''' ".xls" gives "*.xls".
    ''' </summary>
    Friend m_ext As String = ""

    Friend WithEvents lstfile As ListBox
    Friend WithEvents cmdOK As Button
    Friend WithEvents cmdCancel As Button

    Public Sub New()
        lstfile = New ListBox With {.Dock = DockStyle.Fill, .HorizontalScrollbar = True}
        Dim pnl As New FlowLayoutPanel With {.Dock = DockStyle.Bottom, .FlowDirection = FlowDirection.RightToLeft, .Height = 34}
        ' Cancel closes through its DialogResult; OK has none, so cmdOK_Click sets the result
        ' after raising the event.
        cmdCancel = New Button With {.Text = "キャンセル", .DialogResult = DialogResult.Cancel}
        cmdOK = New Button With {.Text = "OK"}
        pnl.Controls.Add(cmdCancel)
        pnl.Controls.Add(cmdOK)
        Me.Controls.Add(lstfile)
        Me.Controls.Add(pnl)
        Me.CancelButton = cmdCancel
        Me.ClientSize = New Size(560, 300)
        Me.StartPosition = FormStartPosition.CenterParent
        Me.MinimizeBox = False
        Me.MaximizeBox = False
        Me.ShowInTaskbar = False
    End Sub

    Private Sub frmsankou_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        FormFontSet(Me, 0, 0)
        lstfile.Items.Clear()
        For Each folder As String In taoinifile.SankouFolderList
            ' Blank or missing folders are skipped, and each file is listed by its full path.
            If folder = "" OrElse IO.Directory.Exists(folder) = False Then Continue For
            For Each f As String In IO.Directory.GetFiles(folder, "*" & m_ext)
                lstfile.Items.Add(f)
            Next
        Next
        If lstfile.Items.Count = 0 Then
            ' The warning leaves the form open with an empty list, and OK then does nothing.
            WarningMsgShow("参考資料フォルダーに *" & m_ext & " のファイルがありません" & vbCrLf &
                           "オプションの参考資料フォルダーを確認ください", Me.Text, "", Me)
        Else
            lstfile.SelectedIndex = 0
        End If
    End Sub

    Private Sub cmdOK_Click(sender As Object, e As EventArgs) Handles cmdOK.Click, lstfile.DoubleClick
        If lstfile.SelectedIndex < 0 Then Exit Sub
        ' lstfile.Text is the selected full path; the event is raised before the form closes, so
        ' the listener gets the path while the form is still open.
        RaiseEvent SankouFileSelect(Me, lstfile.Text)
        Me.DialogResult = DialogResult.OK
        Me.Close()
    End Sub

End Class
