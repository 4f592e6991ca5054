<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class Frmdodai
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(Frmdodai))
        Me.lbltitle = New System.Windows.Forms.Label()
        Me.picdodai1 = New System.Windows.Forms.PictureBox()
        Me.picdodai2 = New System.Windows.Forms.PictureBox()
        Me.TaoListView1 = New cyvaRia.TaoListView()
        Me.TabControl1 = New System.Windows.Forms.TabControl()
        Me.TabPage1 = New System.Windows.Forms.TabPage()
        Me.TabPage2 = New System.Windows.Forms.TabPage()
        Me.TaoListView2 = New cyvaRia.TaoListView()
        Me.cmdpreview = New System.Windows.Forms.Button()
        Me.lblmsg = New System.Windows.Forms.Label()
        CType(Me.picdodai1, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.picdodai2, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.TabControl1.SuspendLayout()
        Me.TabPage1.SuspendLayout()
        Me.TabPage2.SuspendLayout()
        Me.SuspendLayout()
        '
        'lbltitle
        '
        Me.lbltitle.BackColor = System.Drawing.Color.LightCyan
        Me.lbltitle.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.lbltitle.Dock = System.Windows.Forms.DockStyle.Top
        Me.lbltitle.Location = New System.Drawing.Point(0, 0)
        Me.lbltitle.Name = "lbltitle"
        Me.lbltitle.Size = New System.Drawing.Size(879, 27)
        Me.lbltitle.TabIndex = 59
        Me.lbltitle.Text = "土台・アンカーボルトの検定"
        Me.lbltitle.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'picdodai1
        '
        Me.picdodai1.BackColor = System.Drawing.Color.White
        Me.picdodai1.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.picdodai1.Location = New System.Drawing.Point(22, 46)
        Me.picdodai1.Name = "picdodai1"
        Me.picdodai1.Size = New System.Drawing.Size(210, 180)
        Me.picdodai1.TabIndex = 62
        Me.picdodai1.TabStop = False
        '
        'picdodai2
        '
        Me.picdodai2.BackColor = System.Drawing.Color.White
        Me.picdodai2.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.picdodai2.Location = New System.Drawing.Point(22, 245)
        Me.picdodai2.Name = "picdodai2"
        Me.picdodai2.Size = New System.Drawing.Size(210, 180)
        Me.picdodai2.TabIndex = 63
        Me.picdodai2.TabStop = False
        '
        'TaoListView1
        '
        Me.TaoListView1.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.TaoListView1.ButtonABackColor = System.Drawing.SystemColors.Control
        Me.TaoListView1.ButtonAText = "ButtonA"
        Me.TaoListView1.ButtonBBackColor = System.Drawing.SystemColors.Control
        Me.TaoListView1.ButtonBText = "ButtonB"
        Me.TaoListView1.ButtonCBackColor = System.Drawing.SystemColors.Control
        Me.TaoListView1.ButtonCText = "ButtonC"
        Me.TaoListView1.ButtonDBackColor = System.Drawing.SystemColors.Control
        Me.TaoListView1.ButtonDText = "ButtonD"
        Me.TaoListView1.ButtonEBackColor = System.Drawing.SystemColors.Control
        Me.TaoListView1.ButtonEText = "ButtonE"
        Me.TaoListView1.ColumnWidthFix = False
        Me.TaoListView1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.TaoListView1.Font = New System.Drawing.Font("ＭＳ ゴシック", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.TaoListView1.FullLineEnabled = True
        Me.TaoListView1.ListViewOnly = True
        Me.TaoListView1.Location = New System.Drawing.Point(3, 3)
        Me.TaoListView1.Margin = New System.Windows.Forms.Padding(0, 0, 3, 0)
        Me.TaoListView1.Name = "TaoListView1"
        Me.TaoListView1.Size = New System.Drawing.Size(593, 148)
        Me.TaoListView1.TabIndex = 64
        Me.TaoListView1.TaoFullLineButtonVisible = False
        Me.TaoListView1.TaoKeyUpDownEnabled = True
        Me.TaoListView1.TaoMulutiLineButtonVisible = False
        Me.TaoListView1.TaoRedoButtonEnabled = False
        Me.TaoListView1.TaoShowItemsCount = 5
        Me.TaoListView1.TaoSortButtonVisible = False
        Me.TaoListView1.TaoUndoButtonEnabled = False
        '
        'TabControl1
        '
        Me.TabControl1.Controls.Add(Me.TabPage1)
        Me.TabControl1.Controls.Add(Me.TabPage2)
        Me.TabControl1.Location = New System.Drawing.Point(259, 30)
        Me.TabControl1.Name = "TabControl1"
        Me.TabControl1.SelectedIndex = 0
        Me.TabControl1.Size = New System.Drawing.Size(607, 181)
        Me.TabControl1.TabIndex = 65
        '
        'TabPage1
        '
        Me.TabPage1.Controls.Add(Me.TaoListView1)
        Me.TabPage1.Location = New System.Drawing.Point(4, 23)
        Me.TabPage1.Name = "TabPage1"
        Me.TabPage1.Padding = New System.Windows.Forms.Padding(3)
        Me.TabPage1.Size = New System.Drawing.Size(599, 154)
        Me.TabPage1.TabIndex = 0
        Me.TabPage1.Text = "X方向"
        Me.TabPage1.UseVisualStyleBackColor = True
        '
        'TabPage2
        '
        Me.TabPage2.Controls.Add(Me.TaoListView2)
        Me.TabPage2.Location = New System.Drawing.Point(4, 23)
        Me.TabPage2.Name = "TabPage2"
        Me.TabPage2.Padding = New System.Windows.Forms.Padding(3)
        Me.TabPage2.Size = New System.Drawing.Size(599, 154)
        Me.TabPage2.TabIndex = 1
        Me.TabPage2.Text = "Y方向"
        Me.TabPage2.UseVisualStyleBackColor = True
        '
        'TaoListView2
        '
        Me.TaoListView2.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.TaoListView2.ButtonABackColor = System.Drawing.SystemColors.Control
        Me.TaoListView2.ButtonAText = "ButtonA"
        Me.TaoListView2.ButtonBBackColor = System.Drawing.SystemColors.Control
        Me.TaoListView2.ButtonBText = "ButtonB"
        Me.TaoListView2.ButtonCBackColor = System.Drawing.SystemColors.Control
        Me.TaoListView2.ButtonCText = "ButtonC"
        Me.TaoListView2.ButtonDBackColor = System.Drawing.SystemColors.Control
        Me.TaoListView2.ButtonDText = "ButtonD"
        Me.TaoListView2.ButtonEBackColor = System.Drawing.SystemColors.Control
        Me.TaoListView2.ButtonEText = "ButtonE"
        Me.TaoListView2.ColumnWidthFix = False
        Me.TaoListView2.Dock = System.Windows.Forms.DockStyle.Fill
        Me.TaoListView2.Font = New System.Drawing.Font("ＭＳ ゴシック", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.TaoListView2.FullLineEnabled = True
        Me.TaoListView2.ListViewOnly = True
        Me.TaoListView2.Location = New System.Drawing.Point(3, 3)
        Me.TaoListView2.Margin = New System.Windows.Forms.Padding(0, 0, 3, 0)
        Me.TaoListView2.Name = "TaoListView2"
        Me.TaoListView2.Size = New System.Drawing.Size(593, 148)
        Me.TaoListView2.TabIndex = 0
        Me.TaoListView2.TaoFullLineButtonVisible = False
        Me.TaoListView2.TaoKeyUpDownEnabled = True
        Me.TaoListView2.TaoMulutiLineButtonVisible = False
        Me.TaoListView2.TaoRedoButtonEnabled = False
        Me.TaoListView2.TaoShowItemsCount = 5
        Me.TaoListView2.TaoSortButtonVisible = False
        Me.TaoListView2.TaoUndoButtonEnabled = False
        '
        'cmdpreview
        '
        Me.cmdpreview.Location = New System.Drawing.Point(729, 402)
        Me.cmdpreview.Name = "cmdpreview"
        Me.cmdpreview.Size = New System.Drawing.Size(130, 23)
        Me.cmdpreview.TabIndex = 66
        Me.cmdpreview.Text = "プレビュー"
        Me.cmdpreview.UseVisualStyleBackColor = True
        '
        'lblmsg
        '
        Me.lblmsg.ForeColor = System.Drawing.Color.Blue
        Me.lblmsg.Location = New System.Drawing.Point(263, 227)
        Me.lblmsg.Name = "lblmsg"
        Me.lblmsg.Size = New System.Drawing.Size(599, 153)
        Me.lblmsg.TabIndex = 67
        Me.lblmsg.Text = "Label1"
        '
        'Frmdodai
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(7.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(879, 441)
        Me.Controls.Add(Me.lblmsg)
        Me.Controls.Add(Me.cmdpreview)
        Me.Controls.Add(Me.TabControl1)
        Me.Controls.Add(Me.picdodai2)
        Me.Controls.Add(Me.picdodai1)
        Me.Controls.Add(Me.lbltitle)
        Me.Font = New System.Drawing.Font("ＭＳ ゴシック", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.MaximumSize = New System.Drawing.Size(895, 480)
        Me.MinimumSize = New System.Drawing.Size(895, 480)
        Me.Name = "Frmdodai"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = "土台・アンカーボルトの検定"
        CType(Me.picdodai1, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.picdodai2, System.ComponentModel.ISupportInitialize).EndInit()
        Me.TabControl1.ResumeLayout(False)
        Me.TabPage1.ResumeLayout(False)
        Me.TabPage2.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents lbltitle As System.Windows.Forms.Label
    Friend WithEvents picdodai1 As System.Windows.Forms.PictureBox
    Friend WithEvents picdodai2 As System.Windows.Forms.PictureBox
    Friend WithEvents TaoListView1 As cyvaRia.TaoListView
    Friend WithEvents TabControl1 As System.Windows.Forms.TabControl
    Friend WithEvents TabPage1 As System.Windows.Forms.TabPage
    Friend WithEvents TabPage2 As System.Windows.Forms.TabPage
    Friend WithEvents TaoListView2 As cyvaRia.TaoListView
    Friend WithEvents cmdpreview As System.Windows.Forms.Button
    Friend WithEvents lblmsg As System.Windows.Forms.Label
End Class
