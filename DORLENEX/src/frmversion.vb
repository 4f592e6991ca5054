''' <summary>
''' バージョン情報: the program's name and version, the registration the INI holds and the ids the
''' licence class reports. It only shows them; it registers nothing.
''' </summary>
Public Class frmversion

    Private Sub frmversion_Load(sender As Object, e As EventArgs) Handles Me.Load
        lbltitle.Text = g_apptitle
        lblversion.Text = AppVersion()
        ' An empty [AppReg] AppName means no registration: the trial version.
        Dim appname As String = g_appini.GetIniString("AppReg", "AppName", "", g_appinifile)
        If appname = "" Then
            lblreg.Text = "試用版"
        Else
            lblreg.Text = appname
        End If
        If Taomainin.m_taolicence IsNot Nothing Then
            txtuser.Text = Taomainin.m_taolicence.UserID()
            txtserial.Text = Taomainin.m_taolicence.GetSerialNumber("C:")
        End If
        FormFontSet(Me, 0, 0)
    End Sub

    Private Sub cmdok_Click(sender As Object, e As EventArgs) Handles cmdok.Click
        Me.Close()
    End Sub
End Class
