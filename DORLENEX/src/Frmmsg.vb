''' <summary>
''' 結果表示ウィンドウ（MessageFormShow）: チェック結果などの文字列を表示する
''' </summary>
Public Class Frmmsg

    Public Sub New(ByVal title As String, ByVal s As String)

        ' この呼び出しは、Windows フォーム デザイナで必要です。
        InitializeComponent()

        ' InitializeComponent() 呼び出しの後で初期化を追加します。
        Me.Text = title
        ' The checks build their text with vbCrLf; a bare LF is shown as a line break as well.
        txtmsg.Text = Replace(Replace(s, vbCrLf, vbLf), vbLf, vbCrLf)
        txtmsg.SelectionStart = 0
    End Sub

    Private Sub Frmmsg_Load(sender As Object, e As EventArgs) Handles Me.Load
        FormFontSet(Me, 0, 0)
        SetFormSize(Me)
        FormSizeSet(Me)
    End Sub

    Private Sub Frmmsg_FormClosing(sender As Object, e As FormClosingEventArgs) Handles Me.FormClosing
        SaveFormSize(Me)
    End Sub

    Private Sub cmdcopy_Click(sender As Object, e As EventArgs) Handles cmdcopy.Click
        If txtmsg.Text <> "" Then Clipboard.SetText(txtmsg.Text)
    End Sub

    Private Sub cmdclose_Click(sender As Object, e As EventArgs) Handles cmdclose.Click
        Me.Close()
    End Sub
End Class
