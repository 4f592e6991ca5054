''' <summary>
''' Shows fixed contact guidance in the body text box when the form loads, and on button click
''' passes a mailto link to the system's default handler to open a new message.
''' </summary>
Public Class frmsendmail
    Dim s As String = "「メーラーを開く」で 当方のメールアドレスは設定されますがメーラーによっては、動作が替わるかも知れません" & vbCrLf & vbCrLf
    ''' <summary>
    ''' Field initializers run in declaration order, so s is already set when msg prepends it.
    ''' </summary>
    Dim msg As String = s & "プログラムの動作に関するお問い合わせ、不具合に関するお問い合わせのとき、プログラム名とバージョン番号をお示しください" & vbCrLf & "また、具体的に「いつ」「なにを」「どうしたら」「どうなった」をお示し願わないとお答えのしようがない場合があります" & vbCrLf & vbCrLf & "検証のためプロジェクトデータファイルの未圧縮でのご添付をお願いします" & vbCrLf & vbCrLf
    Private Sub cmdsendmail_Click(sender As Object, e As EventArgs) Handles cmdsendmail.Click
        System.Diagnostics.Process.Start("mailto:support@mail.example")
    End Sub

    Private Sub frmsendmail_Load(sender As Object, e As EventArgs) Handles Me.Load
        txtbody.Text = msg

        FormFontSet(Me, 0, 0)
        FormSizeSet(Me)
        FormPosSet(Me, 5)
    End Sub

End Class
