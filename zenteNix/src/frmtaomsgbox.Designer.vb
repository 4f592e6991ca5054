<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmtaomsgbox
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

    'Windows フォーム デザイナーで必要です。
    Private components As System.ComponentModel.IContainer

    'メモ: 以下のプロシージャは Windows フォーム デザイナーで必要です。
    'Windows フォーム デザイナーを使用して変更できます。  
    'コード エディターを使って変更しないでください。
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmtaomsgbox))
        Me.panelbutton = New System.Windows.Forms.Panel()
        Me.Button5 = New System.Windows.Forms.Button()
        Me.Button4 = New System.Windows.Forms.Button()
        Me.Button1 = New System.Windows.Forms.Button()
        Me.Button2 = New System.Windows.Forms.Button()
        Me.Button3 = New System.Windows.Forms.Button()
        Me.Button6 = New System.Windows.Forms.Button()
        Me.Button7 = New System.Windows.Forms.Button()
        Me.panelmsg = New System.Windows.Forms.Panel()
        Me.lblmsg = New System.Windows.Forms.Label()
        Me.PictureBox1 = New System.Windows.Forms.PictureBox()
        Me.lblcolorbar = New System.Windows.Forms.Label()
        Me.panelimage = New System.Windows.Forms.Panel()
        Me.Panel1 = New System.Windows.Forms.Panel()
        Me.panelbutton.SuspendLayout()
        Me.panelmsg.SuspendLayout()
        CType(Me.PictureBox1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.panelimage.SuspendLayout()
        Me.Panel1.SuspendLayout()
        Me.SuspendLayout()
        '
        'panelbutton
        '
        Me.panelbutton.Controls.Add(Me.Button5)
        Me.panelbutton.Controls.Add(Me.Button4)
        Me.panelbutton.Controls.Add(Me.Button1)
        Me.panelbutton.Controls.Add(Me.Button2)
        Me.panelbutton.Controls.Add(Me.Button3)
        Me.panelbutton.Controls.Add(Me.Button6)
        Me.panelbutton.Controls.Add(Me.Button7)
        Me.panelbutton.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.panelbutton.Location = New System.Drawing.Point(0, 168)
        Me.panelbutton.Name = "panelbutton"
        Me.panelbutton.Size = New System.Drawing.Size(823, 55)
        Me.panelbutton.TabIndex = 3
        '
        'Button5
        '
        Me.Button5.Location = New System.Drawing.Point(667, 15)
        Me.Button5.Name = "Button5"
        Me.Button5.Size = New System.Drawing.Size(138, 25)
        Me.Button5.TabIndex = 4
        Me.Button5.Text = "Button5"
        Me.Button5.UseVisualStyleBackColor = True
        '
        'Button4
        '
        Me.Button4.Location = New System.Drawing.Point(506, 15)
        Me.Button4.Name = "Button4"
        Me.Button4.Size = New System.Drawing.Size(138, 25)
        Me.Button4.TabIndex = 3
        Me.Button4.Text = "Button4"
        Me.Button4.UseVisualStyleBackColor = True
        '
        'Button1
        '
        Me.Button1.Location = New System.Drawing.Point(23, 15)
        Me.Button1.Name = "Button1"
        Me.Button1.Size = New System.Drawing.Size(138, 25)
        Me.Button1.TabIndex = 0
        Me.Button1.Text = "Button1"
        Me.Button1.UseVisualStyleBackColor = True
        '
        'Button2
        '
        Me.Button2.Location = New System.Drawing.Point(184, 15)
        Me.Button2.Name = "Button2"
        Me.Button2.Size = New System.Drawing.Size(138, 25)
        Me.Button2.TabIndex = 1
        Me.Button2.Text = "Button2"
        Me.Button2.UseVisualStyleBackColor = True
        '
        'Button3
        '
        Me.Button3.Location = New System.Drawing.Point(345, 15)
        Me.Button3.Name = "Button3"
        Me.Button3.Size = New System.Drawing.Size(138, 25)
        Me.Button3.TabIndex = 2
        Me.Button3.Text = "Button3"
        Me.Button3.UseVisualStyleBackColor = True
        '
        'Button6
        '
        Me.Button6.Location = New System.Drawing.Point(23, 15)
        Me.Button6.Name = "Button6"
        Me.Button6.Size = New System.Drawing.Size(138, 25)
        Me.Button6.TabIndex = 5
        Me.Button6.Text = "Button6"
        Me.Button6.UseVisualStyleBackColor = True
        '
        'Button7
        '
        Me.Button7.Location = New System.Drawing.Point(184, 15)
        Me.Button7.Name = "Button7"
        Me.Button7.Size = New System.Drawing.Size(138, 25)
        Me.Button7.TabIndex = 6
        Me.Button7.Text = "Button7"
        Me.Button7.UseVisualStyleBackColor = True
        '
        'panelmsg
        '
        Me.panelmsg.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.panelmsg.BackColor = System.Drawing.Color.White
        Me.panelmsg.Controls.Add(Me.lblmsg)
        Me.panelmsg.Location = New System.Drawing.Point(100, 25)
        Me.panelmsg.Name = "panelmsg"
        Me.panelmsg.Size = New System.Drawing.Size(723, 145)
        Me.panelmsg.TabIndex = 2
        '
        'lblmsg
        '
        Me.lblmsg.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.lblmsg.AutoSize = True
        Me.lblmsg.Location = New System.Drawing.Point(24, 30)
        Me.lblmsg.Name = "lblmsg"
        Me.lblmsg.Size = New System.Drawing.Size(49, 13)
        Me.lblmsg.TabIndex = 0
        Me.lblmsg.Text = "Label1"
        '
        'PictureBox1
        '
        Me.PictureBox1.Image = CType(resources.GetObject("PictureBox1.Image"), System.Drawing.Image)
        Me.PictureBox1.Location = New System.Drawing.Point(30, 30)
        Me.PictureBox1.Name = "PictureBox1"
        Me.PictureBox1.Size = New System.Drawing.Size(40, 40)
        Me.PictureBox1.SizeMode = System.Windows.Forms.PictureBoxSizeMode.StretchImage
        Me.PictureBox1.TabIndex = 1
        Me.PictureBox1.TabStop = False
        '
        'lblcolorbar
        '
        Me.lblcolorbar.BackColor = System.Drawing.Color.Cyan
        Me.lblcolorbar.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.lblcolorbar.Dock = System.Windows.Forms.DockStyle.Top
        Me.lblcolorbar.Font = New System.Drawing.Font("ＭＳ ゴシック", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.lblcolorbar.Location = New System.Drawing.Point(0, 0)
        Me.lblcolorbar.Name = "lblcolorbar"
        Me.lblcolorbar.Size = New System.Drawing.Size(823, 25)
        Me.lblcolorbar.TabIndex = 19
        Me.lblcolorbar.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'panelimage
        '
        Me.panelimage.BackColor = System.Drawing.Color.White
        Me.panelimage.Controls.Add(Me.PictureBox1)
        Me.panelimage.Location = New System.Drawing.Point(0, 25)
        Me.panelimage.Name = "panelimage"
        Me.panelimage.Size = New System.Drawing.Size(100, 145)
        Me.panelimage.TabIndex = 0
        '
        'Panel1
        '
        Me.Panel1.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.Panel1.Controls.Add(Me.panelbutton)
        Me.Panel1.Controls.Add(Me.panelmsg)
        Me.Panel1.Controls.Add(Me.panelimage)
        Me.Panel1.Controls.Add(Me.lblcolorbar)
        Me.Panel1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.Panel1.Location = New System.Drawing.Point(0, 0)
        Me.Panel1.Name = "Panel1"
        Me.Panel1.Size = New System.Drawing.Size(825, 225)
        Me.Panel1.TabIndex = 20
        '
        'frmtaomsgbox
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(7.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.AutoScroll = True
        Me.ClientSize = New System.Drawing.Size(825, 225)
        Me.Controls.Add(Me.Panel1)
        Me.Font = New System.Drawing.Font("ＭＳ ゴシック", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.None
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.MaximizeBox = False
        Me.MaximumSize = New System.Drawing.Size(825, 500)
        Me.MinimizeBox = False
        Me.MinimumSize = New System.Drawing.Size(520, 200)
        Me.Name = "frmtaomsgbox"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.Manual
        Me.Text = "frmtaomsgbox"
        Me.panelbutton.ResumeLayout(False)
        Me.panelmsg.ResumeLayout(False)
        Me.panelmsg.PerformLayout()
        CType(Me.PictureBox1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.panelimage.ResumeLayout(False)
        Me.Panel1.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents panelbutton As System.Windows.Forms.Panel
    Friend WithEvents Button5 As System.Windows.Forms.Button
    Friend WithEvents Button4 As System.Windows.Forms.Button
    Friend WithEvents Button1 As System.Windows.Forms.Button
    Friend WithEvents Button2 As System.Windows.Forms.Button
    Friend WithEvents Button3 As System.Windows.Forms.Button
    Friend WithEvents Button6 As System.Windows.Forms.Button
    Friend WithEvents Button7 As System.Windows.Forms.Button
    Friend WithEvents panelmsg As System.Windows.Forms.Panel
    Friend WithEvents PictureBox1 As System.Windows.Forms.PictureBox
    Friend WithEvents lblmsg As System.Windows.Forms.Label
    Friend WithEvents lblcolorbar As System.Windows.Forms.Label
    Friend WithEvents panelimage As System.Windows.Forms.Panel
    Friend WithEvents Panel1 As System.Windows.Forms.Panel
End Class
