<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmversion
    Inherits System.Windows.Forms.Form

    'フォームがコンポーネントの一覧をクリーンアップするために dispose をオーバーライドします。
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        Try
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            MyBase.Dispose(disposing)
        End Try
    End Sub

    'Windows フォーム デザイナで必要です。
    Private components As System.ComponentModel.IContainer

    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.lbltitle = New System.Windows.Forms.Label()
        Me.lblversion = New System.Windows.Forms.Label()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.lblreg = New System.Windows.Forms.Label()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.txtuser = New System.Windows.Forms.TextBox()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.txtserial = New System.Windows.Forms.TextBox()
        Me.cmdok = New System.Windows.Forms.Button()
        Me.SuspendLayout()
        '
        'lbltitle
        '
        Me.lbltitle.Font = New System.Drawing.Font("MS UI Gothic", 14.0!, System.Drawing.FontStyle.Bold)
        Me.lbltitle.Location = New System.Drawing.Point(20, 15)
        Me.lbltitle.Name = "lbltitle"
        Me.lbltitle.Size = New System.Drawing.Size(340, 28)
        Me.lbltitle.TabIndex = 0
        '
        'lblversion
        '
        Me.lblversion.Location = New System.Drawing.Point(20, 50)
        Me.lblversion.Name = "lblversion"
        Me.lblversion.Size = New System.Drawing.Size(340, 20)
        Me.lblversion.TabIndex = 1
        '
        'Label1
        '
        Me.Label1.Location = New System.Drawing.Point(20, 82)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(100, 20)
        Me.Label1.TabIndex = 2
        Me.Label1.Text = "登録"
        '
        'lblreg
        '
        Me.lblreg.Location = New System.Drawing.Point(125, 82)
        Me.lblreg.Name = "lblreg"
        Me.lblreg.Size = New System.Drawing.Size(235, 20)
        Me.lblreg.TabIndex = 3
        '
        'Label2
        '
        Me.Label2.Location = New System.Drawing.Point(20, 112)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(100, 20)
        Me.Label2.TabIndex = 4
        Me.Label2.Text = "ユーザーID"
        '
        'txtuser
        '
        Me.txtuser.Location = New System.Drawing.Point(125, 109)
        Me.txtuser.Name = "txtuser"
        Me.txtuser.ReadOnly = True
        Me.txtuser.Size = New System.Drawing.Size(235, 20)
        Me.txtuser.TabIndex = 5
        '
        'Label3
        '
        Me.Label3.Location = New System.Drawing.Point(20, 142)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(100, 20)
        Me.Label3.TabIndex = 6
        Me.Label3.Text = "マシンID"
        '
        'txtserial
        '
        Me.txtserial.Location = New System.Drawing.Point(125, 139)
        Me.txtserial.Name = "txtserial"
        Me.txtserial.ReadOnly = True
        Me.txtserial.Size = New System.Drawing.Size(235, 20)
        Me.txtserial.TabIndex = 7
        '
        'cmdok
        '
        Me.cmdok.DialogResult = System.Windows.Forms.DialogResult.OK
        Me.cmdok.Location = New System.Drawing.Point(260, 178)
        Me.cmdok.Name = "cmdok"
        Me.cmdok.Size = New System.Drawing.Size(100, 25)
        Me.cmdok.TabIndex = 8
        Me.cmdok.Text = "OK"
        '
        'frmversion
        '
        Me.AcceptButton = Me.cmdok
        Me.CancelButton = Me.cmdok
        Me.ClientSize = New System.Drawing.Size(380, 218)
        Me.Controls.Add(Me.lbltitle)
        Me.Controls.Add(Me.lblversion)
        Me.Controls.Add(Me.Label1)
        Me.Controls.Add(Me.lblreg)
        Me.Controls.Add(Me.Label2)
        Me.Controls.Add(Me.txtuser)
        Me.Controls.Add(Me.Label3)
        Me.Controls.Add(Me.txtserial)
        Me.Controls.Add(Me.cmdok)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "frmversion"
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = "バージョン情報"
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents lbltitle As System.Windows.Forms.Label
    Friend WithEvents lblversion As System.Windows.Forms.Label
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents lblreg As System.Windows.Forms.Label
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents txtuser As System.Windows.Forms.TextBox
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents txtserial As System.Windows.Forms.TextBox
    Friend WithEvents cmdok As System.Windows.Forms.Button
End Class
