<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class Frmcolor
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(Frmcolor))
        Me.TrackBar1 = New System.Windows.Forms.TrackBar()
        Me.TrackBar2 = New System.Windows.Forms.TrackBar()
        Me.TrackBar3 = New System.Windows.Forms.TrackBar()
        Me.txtcolorR = New System.Windows.Forms.TextBox()
        Me.txtcolorG = New System.Windows.Forms.TextBox()
        Me.txtcolorB = New System.Windows.Forms.TextBox()
        Me.PictureBox1 = New System.Windows.Forms.PictureBox()
        Me.NumericUpDownRed = New System.Windows.Forms.NumericUpDown()
        Me.NumericUpDownGreen = New System.Windows.Forms.NumericUpDown()
        Me.NumericUpDownBlue = New System.Windows.Forms.NumericUpDown()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.ListBox1 = New System.Windows.Forms.ListBox()
        Me.lblcolor = New System.Windows.Forms.Label()
        Me.txtcolorname = New System.Windows.Forms.TextBox()
        Me.cmdhtml2rgb = New System.Windows.Forms.Button()
        Me.Button1 = New System.Windows.Forms.Button()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.Label5 = New System.Windows.Forms.Label()
        Me.NumericUpDownA = New System.Windows.Forms.NumericUpDown()
        Me.TextBox0 = New System.Windows.Forms.TextBox()
        Me.TrackBar0 = New System.Windows.Forms.TrackBar()
        Me.Label6 = New System.Windows.Forms.Label()
        Me.txthtmlcolor = New System.Windows.Forms.TextBox()
        CType(Me.TrackBar1, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.TrackBar2, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.TrackBar3, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.PictureBox1, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.NumericUpDownRed, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.NumericUpDownGreen, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.NumericUpDownBlue, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.NumericUpDownA, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.TrackBar0, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'TrackBar1
        '
        Me.TrackBar1.Location = New System.Drawing.Point(124, 152)
        Me.TrackBar1.Maximum = 255
        Me.TrackBar1.Name = "TrackBar1"
        Me.TrackBar1.Size = New System.Drawing.Size(121, 45)
        Me.TrackBar1.TabIndex = 0
        '
        'TrackBar2
        '
        Me.TrackBar2.Location = New System.Drawing.Point(124, 195)
        Me.TrackBar2.Maximum = 255
        Me.TrackBar2.Name = "TrackBar2"
        Me.TrackBar2.Size = New System.Drawing.Size(121, 45)
        Me.TrackBar2.TabIndex = 1
        '
        'TrackBar3
        '
        Me.TrackBar3.Location = New System.Drawing.Point(124, 241)
        Me.TrackBar3.Maximum = 255
        Me.TrackBar3.Name = "TrackBar3"
        Me.TrackBar3.Size = New System.Drawing.Size(121, 45)
        Me.TrackBar3.TabIndex = 2
        '
        'txtcolorR
        '
        Me.txtcolorR.Location = New System.Drawing.Point(252, 164)
        Me.txtcolorR.Name = "txtcolorR"
        Me.txtcolorR.Size = New System.Drawing.Size(46, 20)
        Me.txtcolorR.TabIndex = 3
        Me.txtcolorR.Text = "0"
        Me.txtcolorR.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'txtcolorG
        '
        Me.txtcolorG.Location = New System.Drawing.Point(252, 207)
        Me.txtcolorG.Name = "txtcolorG"
        Me.txtcolorG.Size = New System.Drawing.Size(46, 20)
        Me.txtcolorG.TabIndex = 4
        Me.txtcolorG.Text = "0"
        Me.txtcolorG.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'txtcolorB
        '
        Me.txtcolorB.Location = New System.Drawing.Point(252, 250)
        Me.txtcolorB.Name = "txtcolorB"
        Me.txtcolorB.Size = New System.Drawing.Size(46, 20)
        Me.txtcolorB.TabIndex = 5
        Me.txtcolorB.Text = "0"
        Me.txtcolorB.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'PictureBox1
        '
        Me.PictureBox1.BackColor = System.Drawing.Color.White
        Me.PictureBox1.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.PictureBox1.Location = New System.Drawing.Point(24, 47)
        Me.PictureBox1.Name = "PictureBox1"
        Me.PictureBox1.Size = New System.Drawing.Size(91, 37)
        Me.PictureBox1.TabIndex = 6
        Me.PictureBox1.TabStop = False
        '
        'NumericUpDownRed
        '
        Me.NumericUpDownRed.Location = New System.Drawing.Point(60, 164)
        Me.NumericUpDownRed.Maximum = New Decimal(New Integer() {255, 0, 0, 0})
        Me.NumericUpDownRed.Name = "NumericUpDownRed"
        Me.NumericUpDownRed.Size = New System.Drawing.Size(57, 20)
        Me.NumericUpDownRed.TabIndex = 7
        Me.NumericUpDownRed.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'NumericUpDownGreen
        '
        Me.NumericUpDownGreen.Location = New System.Drawing.Point(60, 207)
        Me.NumericUpDownGreen.Maximum = New Decimal(New Integer() {255, 0, 0, 0})
        Me.NumericUpDownGreen.Name = "NumericUpDownGreen"
        Me.NumericUpDownGreen.Size = New System.Drawing.Size(57, 20)
        Me.NumericUpDownGreen.TabIndex = 8
        Me.NumericUpDownGreen.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'NumericUpDownBlue
        '
        Me.NumericUpDownBlue.Location = New System.Drawing.Point(60, 250)
        Me.NumericUpDownBlue.Maximum = New Decimal(New Integer() {255, 0, 0, 0})
        Me.NumericUpDownBlue.Name = "NumericUpDownBlue"
        Me.NumericUpDownBlue.Size = New System.Drawing.Size(57, 20)
        Me.NumericUpDownBlue.TabIndex = 9
        Me.NumericUpDownBlue.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Location = New System.Drawing.Point(28, 167)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(14, 13)
        Me.Label1.TabIndex = 10
        Me.Label1.Text = "R"
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.Location = New System.Drawing.Point(28, 210)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(14, 13)
        Me.Label2.TabIndex = 11
        Me.Label2.Text = "G"
        '
        'Label3
        '
        Me.Label3.AutoSize = True
        Me.Label3.Location = New System.Drawing.Point(28, 254)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(14, 13)
        Me.Label3.TabIndex = 12
        Me.Label3.Text = "B"
        '
        'ListBox1
        '
        Me.ListBox1.FormattingEnabled = True
        Me.ListBox1.Location = New System.Drawing.Point(16, 301)
        Me.ListBox1.Name = "ListBox1"
        Me.ListBox1.Size = New System.Drawing.Size(313, 160)
        Me.ListBox1.TabIndex = 20
        '
        'lblcolor
        '
        Me.lblcolor.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.lblcolor.Location = New System.Drawing.Point(16, 479)
        Me.lblcolor.Name = "lblcolor"
        Me.lblcolor.Size = New System.Drawing.Size(313, 24)
        Me.lblcolor.TabIndex = 21
        Me.lblcolor.Text = "Label4"
        Me.lblcolor.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'txtcolorname
        '
        Me.txtcolorname.Location = New System.Drawing.Point(16, 508)
        Me.txtcolorname.Name = "txtcolorname"
        Me.txtcolorname.Size = New System.Drawing.Size(313, 20)
        Me.txtcolorname.TabIndex = 22
        Me.txtcolorname.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'cmdhtml2rgb
        '
        Me.cmdhtml2rgb.Location = New System.Drawing.Point(147, 75)
        Me.cmdhtml2rgb.Name = "cmdhtml2rgb"
        Me.cmdhtml2rgb.Size = New System.Drawing.Size(182, 23)
        Me.cmdhtml2rgb.TabIndex = 24
        Me.cmdhtml2rgb.Text = "HTMLカラーRGB変換"
        Me.cmdhtml2rgb.UseVisualStyleBackColor = True
        '
        'Button1
        '
        Me.Button1.BackColor = System.Drawing.SystemColors.Control
        Me.Button1.Location = New System.Drawing.Point(95, 539)
        Me.Button1.Name = "Button1"
        Me.Button1.Size = New System.Drawing.Size(113, 23)
        Me.Button1.TabIndex = 25
        Me.Button1.Text = "テストボタン"
        Me.Button1.UseVisualStyleBackColor = False
        '
        'Label4
        '
        Me.Label4.BackColor = System.Drawing.Color.LightCyan
        Me.Label4.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.Label4.Dock = System.Windows.Forms.DockStyle.Top
        Me.Label4.Location = New System.Drawing.Point(0, 0)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(344, 25)
        Me.Label4.TabIndex = 26
        Me.Label4.Text = "Color"
        Me.Label4.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'Label5
        '
        Me.Label5.AutoSize = True
        Me.Label5.Location = New System.Drawing.Point(28, 119)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(14, 13)
        Me.Label5.TabIndex = 30
        Me.Label5.Text = "A"
        '
        'NumericUpDownA
        '
        Me.NumericUpDownA.Location = New System.Drawing.Point(60, 116)
        Me.NumericUpDownA.Maximum = New Decimal(New Integer() {255, 0, 0, 0})
        Me.NumericUpDownA.Name = "NumericUpDownA"
        Me.NumericUpDownA.Size = New System.Drawing.Size(57, 20)
        Me.NumericUpDownA.TabIndex = 29
        Me.NumericUpDownA.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        ' Its ValueChanged sets TrackBar0.Value, so TrackBar0's maximum is set first.
        Me.TrackBar0.Maximum = 255
        Me.NumericUpDownA.Value = New Decimal(New Integer() {255, 0, 0, 0})
        '
        'TextBox0
        '
        Me.TextBox0.Location = New System.Drawing.Point(252, 116)
        Me.TextBox0.Name = "TextBox0"
        Me.TextBox0.Size = New System.Drawing.Size(46, 20)
        Me.TextBox0.TabIndex = 28
        Me.TextBox0.Text = "255"
        Me.TextBox0.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'TrackBar0
        '
        Me.TrackBar0.Location = New System.Drawing.Point(124, 104)
        Me.TrackBar0.Name = "TrackBar0"
        Me.TrackBar0.Size = New System.Drawing.Size(121, 45)
        Me.TrackBar0.TabIndex = 27
        Me.TrackBar0.Value = 255
        '
        'Label6
        '
        Me.Label6.AutoSize = True
        Me.Label6.Location = New System.Drawing.Point(144, 50)
        Me.Label6.Name = "Label6"
        Me.Label6.Size = New System.Drawing.Size(77, 13)
        Me.Label6.TabIndex = 31
        Me.Label6.Text = "HTMLカラー"
        '
        'txthtmlcolor
        '
        Me.txthtmlcolor.Location = New System.Drawing.Point(229, 47)
        Me.txthtmlcolor.Name = "txthtmlcolor"
        Me.txthtmlcolor.Size = New System.Drawing.Size(100, 20)
        Me.txthtmlcolor.TabIndex = 32
        '
        'Frmcolor
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(7.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(344, 581)
        Me.Controls.Add(Me.txthtmlcolor)
        Me.Controls.Add(Me.Label6)
        Me.Controls.Add(Me.Label5)
        Me.Controls.Add(Me.NumericUpDownA)
        Me.Controls.Add(Me.TextBox0)
        Me.Controls.Add(Me.TrackBar0)
        Me.Controls.Add(Me.Label4)
        Me.Controls.Add(Me.Button1)
        Me.Controls.Add(Me.cmdhtml2rgb)
        Me.Controls.Add(Me.txtcolorname)
        Me.Controls.Add(Me.lblcolor)
        Me.Controls.Add(Me.ListBox1)
        Me.Controls.Add(Me.Label3)
        Me.Controls.Add(Me.Label2)
        Me.Controls.Add(Me.Label1)
        Me.Controls.Add(Me.NumericUpDownBlue)
        Me.Controls.Add(Me.NumericUpDownGreen)
        Me.Controls.Add(Me.NumericUpDownRed)
        Me.Controls.Add(Me.PictureBox1)
        Me.Controls.Add(Me.txtcolorB)
        Me.Controls.Add(Me.txtcolorG)
        Me.Controls.Add(Me.txtcolorR)
        Me.Controls.Add(Me.TrackBar3)
        Me.Controls.Add(Me.TrackBar2)
        Me.Controls.Add(Me.TrackBar1)
        Me.Font = New System.Drawing.Font("ＭＳ ゴシック", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.MaximumSize = New System.Drawing.Size(360, 620)
        Me.MinimumSize = New System.Drawing.Size(360, 620)
        Me.Name = "Frmcolor"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = "Color"
        CType(Me.TrackBar1, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.TrackBar2, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.TrackBar3, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.PictureBox1, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.NumericUpDownRed, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.NumericUpDownGreen, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.NumericUpDownBlue, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.NumericUpDownA, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.TrackBar0, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub

    Friend WithEvents TrackBar1 As TrackBar
    Friend WithEvents TrackBar2 As TrackBar
    Friend WithEvents TrackBar3 As TrackBar
    Friend WithEvents txtcolorR As TextBox
    Friend WithEvents txtcolorG As TextBox
    Friend WithEvents txtcolorB As TextBox
    Friend WithEvents PictureBox1 As PictureBox
    Friend WithEvents NumericUpDownRed As NumericUpDown
    Friend WithEvents NumericUpDownGreen As NumericUpDown
    Friend WithEvents NumericUpDownBlue As NumericUpDown
    Friend WithEvents Label1 As Label
    Friend WithEvents Label2 As Label
    Friend WithEvents Label3 As Label
    Friend WithEvents ListBox1 As ListBox
    Friend WithEvents lblcolor As Label
    Friend WithEvents txtcolorname As TextBox
    Friend WithEvents cmdhtml2rgb As Button
    Friend WithEvents Button1 As Button
    Friend WithEvents Label4 As Label
    Friend WithEvents Label5 As Label
    Friend WithEvents NumericUpDownA As NumericUpDown
    Friend WithEvents TextBox0 As TextBox
    Friend WithEvents TrackBar0 As TrackBar
    Friend WithEvents Label6 As Label
    Friend WithEvents txthtmlcolor As TextBox
End Class
