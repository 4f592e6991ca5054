''' <summary>
''' Shows this form as a modal prompt for one line of text, returning the typed text only when the
''' dialog result is OK.
''' </summary>
Public Class frminputbox
    ''' <summary>
    ''' msgを表示して1行の文字を入力させる。OKで入力した文字、キャンセルで "" を返す。
    ''' </summary>
    Public Function InputBoxShow(ByVal msg As String, ByVal title As String, ByVal owner As Form) As String
        lblmsg.Text = msg
        Me.Text = title
        txtinput.Text = ""
        If Me.ShowDialog(owner) = DialogResult.OK Then
            Return txtinput.Text
        End If
        ' Any other result, and OK with an empty box, both return "".
        Return ""
    End Function
End Class
