<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmsendmail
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

    'メモ: 以下のプロシージャは Windows フォーム デザイナで必要です。
    'Windows フォーム デザイナを使用して変更できます。  
    'コード エディタを使って変更しないでください。
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.txtname = New System.Windows.Forms.TextBox()
        Me.txtadress = New System.Windows.Forms.TextBox()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.txtsuject = New System.Windows.Forms.TextBox()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.txtbody = New System.Windows.Forms.TextBox()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.chkfile = New System.Windows.Forms.CheckBox()
        Me.txtfile = New System.Windows.Forms.TextBox()
        Me.cmdfile = New System.Windows.Forms.Button()
        Me.cmdsendmail = New System.Windows.Forms.Button()
        Me.chkprojfile = New System.Windows.Forms.CheckBox()
        Me.Label5 = New System.Windows.Forms.Label()
        Me.SuspendLayout()
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Location = New System.Drawing.Point(31, 300)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(70, 13)
        Me.Label1.TabIndex = 0
        Me.Label1.Text = "お名前(&N)"
        '
        'txtname
        '
        Me.txtname.Location = New System.Drawing.Point(182, 297)
        Me.txtname.Name = "txtname"
        Me.txtname.Size = New System.Drawing.Size(263, 20)
        Me.txtname.TabIndex = 1
        '
        'txtadress
        '
        Me.txtadress.Location = New System.Drawing.Point(182, 334)
        Me.txtadress.Name = "txtadress"
        Me.txtadress.Size = New System.Drawing.Size(263, 20)
        Me.txtadress.TabIndex = 3
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.Location = New System.Drawing.Point(31, 337)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(133, 13)
        Me.Label2.TabIndex = 2
        Me.Label2.Text = "メールアドレス (&A)"
        '
        'txtsuject
        '
        Me.txtsuject.Location = New System.Drawing.Point(182, 370)
        Me.txtsuject.Name = "txtsuject"
        Me.txtsuject.Size = New System.Drawing.Size(263, 20)
        Me.txtsuject.TabIndex = 5
        '
        'Label3
        '
        Me.Label3.AutoSize = True
        Me.Label3.Location = New System.Drawing.Point(31, 373)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(63, 13)
        Me.Label3.TabIndex = 4
        Me.Label3.Text = "題名 (&S)"
        '
        'txtbody
        '
        Me.txtbody.Location = New System.Drawing.Point(23, 34)
        Me.txtbody.Multiline = True
        Me.txtbody.Name = "txtbody"
        Me.txtbody.Size = New System.Drawing.Size(434, 147)
        Me.txtbody.TabIndex = 7
        '
        'Label4
        '
        Me.Label4.AutoSize = True
        Me.Label4.Location = New System.Drawing.Point(31, 9)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(77, 13)
        Me.Label4.TabIndex = 6
        Me.Label4.Text = "メッセージ"
        '
        'chkfile
        '
        Me.chkfile.AutoSize = True
        Me.chkfile.Location = New System.Drawing.Point(34, 402)
        Me.chkfile.Name = "chkfile"
        Me.chkfile.Size = New System.Drawing.Size(138, 17)
        Me.chkfile.TabIndex = 8
        Me.chkfile.Text = "添付ファイル (&F)"
        Me.chkfile.UseVisualStyleBackColor = True
        '
        'txtfile
        '
        Me.txtfile.Location = New System.Drawing.Point(182, 400)
        Me.txtfile.Name = "txtfile"
        Me.txtfile.Size = New System.Drawing.Size(263, 20)
        Me.txtfile.TabIndex = 9
        '
        'cmdfile
        '
        Me.cmdfile.Font = New System.Drawing.Font("MS UI Gothic", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.cmdfile.Location = New System.Drawing.Point(451, 398)
        Me.cmdfile.Name = "cmdfile"
        Me.cmdfile.Size = New System.Drawing.Size(27, 23)
        Me.cmdfile.TabIndex = 10
        Me.cmdfile.Text = "..."
        Me.cmdfile.UseVisualStyleBackColor = True
        '
        'cmdsendmail
        '
        Me.cmdsendmail.Location = New System.Drawing.Point(126, 230)
        Me.cmdsendmail.Name = "cmdsendmail"
        Me.cmdsendmail.Size = New System.Drawing.Size(263, 23)
        Me.cmdsendmail.TabIndex = 11
        Me.cmdsendmail.Text = "メーラーを開く (&M)"
        Me.cmdsendmail.UseVisualStyleBackColor = True
        '
        'chkprojfile
        '
        Me.chkprojfile.AutoSize = True
        Me.chkprojfile.Location = New System.Drawing.Point(53, 426)
        Me.chkprojfile.Name = "chkprojfile"
        Me.chkprojfile.Size = New System.Drawing.Size(236, 17)
        Me.chkprojfile.TabIndex = 12
        Me.chkprojfile.Text = "現在のプロジェクトファイル (&P)"
        Me.chkprojfile.UseVisualStyleBackColor = True
        '
        'Label5
        '
        Me.Label5.AutoSize = True
        Me.Label5.Location = New System.Drawing.Point(151, 195)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(161, 13)
        Me.Label5.TabIndex = 13
        Me.Label5.Text = "support@mail.example"
        '
        'frmsendmail
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(7.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(483, 267)
        Me.Controls.Add(Me.Label5)
        Me.Controls.Add(Me.chkprojfile)
        Me.Controls.Add(Me.cmdsendmail)
        Me.Controls.Add(Me.cmdfile)
        Me.Controls.Add(Me.txtfile)
        Me.Controls.Add(Me.chkfile)
        Me.Controls.Add(Me.txtbody)
        Me.Controls.Add(Me.Label4)
        Me.Controls.Add(Me.txtsuject)
        Me.Controls.Add(Me.Label3)
        Me.Controls.Add(Me.txtadress)
        Me.Controls.Add(Me.Label2)
        Me.Controls.Add(Me.txtname)
        Me.Controls.Add(Me.Label1)
        Me.Font = New System.Drawing.Font("ＭＳ ゴシック", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.Name = "frmsendmail"
        Me.Text = "お問い合わせ"
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents txtname As System.Windows.Forms.TextBox
    Friend WithEvents txtadress As System.Windows.Forms.TextBox
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents txtsuject As System.Windows.Forms.TextBox
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents txtbody As System.Windows.Forms.TextBox
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents chkfile As System.Windows.Forms.CheckBox
    Friend WithEvents txtfile As System.Windows.Forms.TextBox
    Friend WithEvents cmdfile As System.Windows.Forms.Button
    Friend WithEvents cmdsendmail As System.Windows.Forms.Button
    Friend WithEvents chkprojfile As System.Windows.Forms.CheckBox
    Friend WithEvents Label5 As System.Windows.Forms.Label
End Class
