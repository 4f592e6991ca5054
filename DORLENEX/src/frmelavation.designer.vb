<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class Frmelavation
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(Frmelavation))
        Me.Panel1 = New System.Windows.Forms.Panel()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.cmbjikugumi = New System.Windows.Forms.ComboBox()
        Me.cmbnews = New System.Windows.Forms.ComboBox()
        Me.lbltitle = New System.Windows.Forms.Label()
        Me.picdraw = New System.Windows.Forms.PictureBox()
        Me.Panel1.SuspendLayout()
        CType(Me.picdraw, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'Panel1
        '
        Me.Panel1.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Panel1.Controls.Add(Me.Label1)
        Me.Panel1.Controls.Add(Me.cmbjikugumi)
        Me.Panel1.Controls.Add(Me.cmbnews)
        Me.Panel1.Location = New System.Drawing.Point(0, 25)
        Me.Panel1.Name = "Panel1"
        Me.Panel1.Size = New System.Drawing.Size(714, 65)
        Me.Panel1.TabIndex = 0
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Location = New System.Drawing.Point(499, 24)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(49, 13)
        Me.Label1.TabIndex = 6
        Me.Label1.Text = "Label1"
        '
        'cmbjikugumi
        '
        Me.cmbjikugumi.DrawMode = System.Windows.Forms.DrawMode.OwnerDrawFixed
        Me.cmbjikugumi.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmbjikugumi.FormattingEnabled = True
        Me.cmbjikugumi.Location = New System.Drawing.Point(161, 23)
        Me.cmbjikugumi.Name = "cmbjikugumi"
        Me.cmbjikugumi.Size = New System.Drawing.Size(108, 21)
        Me.cmbjikugumi.TabIndex = 5
        Me.cmbjikugumi.Visible = False
        '
        'cmbnews
        '
        Me.cmbnews.DrawMode = System.Windows.Forms.DrawMode.OwnerDrawFixed
        Me.cmbnews.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmbnews.FormattingEnabled = True
        Me.cmbnews.Location = New System.Drawing.Point(30, 23)
        Me.cmbnews.Name = "cmbnews"
        Me.cmbnews.Size = New System.Drawing.Size(108, 21)
        Me.cmbnews.TabIndex = 0
        '
        'lbltitle
        '
        Me.lbltitle.BackColor = System.Drawing.Color.LightCyan
        Me.lbltitle.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.lbltitle.Dock = System.Windows.Forms.DockStyle.Top
        Me.lbltitle.Location = New System.Drawing.Point(0, 0)
        Me.lbltitle.Name = "lbltitle"
        Me.lbltitle.Size = New System.Drawing.Size(714, 25)
        Me.lbltitle.TabIndex = 11
        Me.lbltitle.Text = "立面図"
        Me.lbltitle.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'picdraw
        '
        Me.picdraw.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.picdraw.BackColor = System.Drawing.SystemColors.Window
        Me.picdraw.Location = New System.Drawing.Point(0, 93)
        Me.picdraw.Name = "picdraw"
        Me.picdraw.Size = New System.Drawing.Size(714, 533)
        Me.picdraw.TabIndex = 1
        Me.picdraw.TabStop = False
        '
        'Frmelavation
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(7.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(714, 631)
        Me.Controls.Add(Me.lbltitle)
        Me.Controls.Add(Me.picdraw)
        Me.Controls.Add(Me.Panel1)
        Me.Font = New System.Drawing.Font("ＭＳ ゴシック", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.MaximizeBox = False
        Me.MaximumSize = New System.Drawing.Size(1800, 860)
        Me.MinimumSize = New System.Drawing.Size(600, 670)
        Me.Name = "Frmelavation"
        Me.Text = "立面図"
        Me.Panel1.ResumeLayout(False)
        Me.Panel1.PerformLayout()
        CType(Me.picdraw, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub

    Friend WithEvents Panel1 As Panel
    Friend WithEvents cmbnews As ComboBox
    Friend WithEvents picdraw As PictureBox
    Friend WithEvents lbltitle As Label
    Friend WithEvents cmbjikugumi As ComboBox
    Friend WithEvents Label1 As Label
End Class
