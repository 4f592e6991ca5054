<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()>
Partial Class frmjiku
    Inherits System.Windows.Forms.Form

    'Form は Dispose をオーバーライドして、コンポーネント一覧をクリーンアップします。
    <System.Diagnostics.DebuggerNonUserCode()>
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        Try
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            MyBase.Dispose(disposing)
        End Try
    End Sub

    'Windows フォーム デザイナーで必要です。
    Private components As System.ComponentModel.IContainer

    'メモ: 以下のプロシージャは Windows フォーム デザイナーで必要です。
    'Windows フォーム デザイナーを使用して変更できます。  
    'コード エディターを使って変更しないでください。
    <System.Diagnostics.DebuggerStepThrough()>
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Me.txtJikuNo = New System.Windows.Forms.TextBox()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.txtJikuSpan = New System.Windows.Forms.TextBox()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.chkJiku = New System.Windows.Forms.CheckBox()
        Me.cmdOK = New System.Windows.Forms.Button()
        Me.ToolTip1 = New System.Windows.Forms.ToolTip(Me.components)
        Me.optX = New System.Windows.Forms.RadioButton()
        Me.optY = New System.Windows.Forms.RadioButton()
        Me.lblmsg = New System.Windows.Forms.Label()
        Me.lbltitle = New System.Windows.Forms.Label()
        Me.SuspendLayout()
        '
        'txtJikuNo
        '
        Me.txtJikuNo.BackColor = System.Drawing.SystemColors.Window
        Me.txtJikuNo.Location = New System.Drawing.Point(93, 61)
        Me.txtJikuNo.Name = "txtJikuNo"
        Me.txtJikuNo.ReadOnly = True
        Me.txtJikuNo.Size = New System.Drawing.Size(65, 20)
        Me.txtJikuNo.TabIndex = 9
        Me.txtJikuNo.TabStop = False
        Me.txtJikuNo.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        Me.ToolTip1.SetToolTip(Me.txtJikuNo, "設定軸間の番号")
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.Location = New System.Drawing.Point(11, 65)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(77, 13)
        Me.Label2.TabIndex = 8
        Me.Label2.Text = "基準軸番号"
        '
        'txtJikuSpan
        '
        Me.txtJikuSpan.Location = New System.Drawing.Point(93, 88)
        Me.txtJikuSpan.Name = "txtJikuSpan"
        Me.txtJikuSpan.Size = New System.Drawing.Size(65, 20)
        Me.txtJikuSpan.TabIndex = 11
        Me.txtJikuSpan.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        Me.ToolTip1.SetToolTip(Me.txtJikuSpan, "軸間スパンを m 単位で入力")
        '
        'Label3
        '
        Me.Label3.AutoSize = True
        Me.Label3.Location = New System.Drawing.Point(11, 92)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(56, 13)
        Me.Label3.TabIndex = 10
        Me.Label3.Text = "間隔(m)"
        '
        'chkJiku
        '
        Me.chkJiku.AutoSize = True
        Me.chkJiku.Checked = True
        Me.chkJiku.CheckState = System.Windows.Forms.CheckState.Checked
        Me.chkJiku.Location = New System.Drawing.Point(179, 63)
        Me.chkJiku.Name = "chkJiku"
        Me.chkJiku.Size = New System.Drawing.Size(110, 17)
        Me.chkJiku.TabIndex = 12
        Me.chkJiku.Text = "部材座標変更"
        Me.ToolTip1.SetToolTip(Me.chkJiku, "チェックマーク：以降のデータを移動します")
        Me.chkJiku.UseVisualStyleBackColor = True
        '
        'cmdOK
        '
        Me.cmdOK.Location = New System.Drawing.Point(297, 147)
        Me.cmdOK.Name = "cmdOK"
        Me.cmdOK.Size = New System.Drawing.Size(110, 25)
        Me.cmdOK.TabIndex = 13
        Me.cmdOK.Text = "設定"
        Me.cmdOK.UseVisualStyleBackColor = True
        '
        'optX
        '
        Me.optX.AutoSize = True
        Me.optX.Checked = True
        Me.optX.Location = New System.Drawing.Point(13, 32)
        Me.optX.Name = "optX"
        Me.optX.Size = New System.Drawing.Size(67, 17)
        Me.optX.TabIndex = 14
        Me.optX.TabStop = True
        Me.optX.Text = "X 軸間"
        Me.optX.UseVisualStyleBackColor = True
        '
        'optY
        '
        Me.optY.AutoSize = True
        Me.optY.Location = New System.Drawing.Point(93, 32)
        Me.optY.Name = "optY"
        Me.optY.Size = New System.Drawing.Size(67, 17)
        Me.optY.TabIndex = 15
        Me.optY.Text = "Y 軸間"
        Me.optY.UseVisualStyleBackColor = True
        '
        'lblmsg
        '
        Me.lblmsg.ForeColor = System.Drawing.Color.Blue
        Me.lblmsg.Location = New System.Drawing.Point(181, 90)
        Me.lblmsg.Name = "lblmsg"
        Me.lblmsg.Size = New System.Drawing.Size(235, 54)
        Me.lblmsg.TabIndex = 16
        Me.lblmsg.Text = "チェック付きのとき、基準軸以降の座標を変更します"
        '
        'lbltitle
        '
        Me.lbltitle.BackColor = System.Drawing.Color.LightCyan
        Me.lbltitle.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.lbltitle.Dock = System.Windows.Forms.DockStyle.Top
        Me.lbltitle.Location = New System.Drawing.Point(0, 0)
        Me.lbltitle.Name = "lbltitle"
        Me.lbltitle.Size = New System.Drawing.Size(429, 25)
        Me.lbltitle.TabIndex = 17
        Me.lbltitle.Text = "軸間変更"
        Me.lbltitle.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'frmjiku
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(7.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(429, 196)
        Me.Controls.Add(Me.lbltitle)
        Me.Controls.Add(Me.lblmsg)
        Me.Controls.Add(Me.optY)
        Me.Controls.Add(Me.optX)
        Me.Controls.Add(Me.cmdOK)
        Me.Controls.Add(Me.chkJiku)
        Me.Controls.Add(Me.txtJikuSpan)
        Me.Controls.Add(Me.Label3)
        Me.Controls.Add(Me.txtJikuNo)
        Me.Controls.Add(Me.Label2)
        Me.Font = New System.Drawing.Font("ＭＳ ゴシック", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.MaximizeBox = False
        Me.MaximumSize = New System.Drawing.Size(445, 235)
        Me.MinimizeBox = False
        Me.MinimumSize = New System.Drawing.Size(445, 235)
        Me.Name = "frmjiku"
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.Manual
        Me.Text = "軸間変更"
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub

    Friend WithEvents txtJikuNo As TextBox
    Friend WithEvents Label2 As Label
    Friend WithEvents txtJikuSpan As TextBox
    Friend WithEvents Label3 As Label
    Friend WithEvents ToolTip1 As ToolTip
    Friend WithEvents chkJiku As CheckBox
    Friend WithEvents cmdOK As Button
    Friend WithEvents optX As RadioButton
    Friend WithEvents optY As RadioButton
    Friend WithEvents lblmsg As Label
    Friend WithEvents lbltitle As Label
End Class
