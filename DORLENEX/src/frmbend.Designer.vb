<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmbend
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmbend))
        Me.GroupBox1 = New System.Windows.Forms.GroupBox()
        Me.chkbendwall = New System.Windows.Forms.CheckBox()
        Me.Label6 = New System.Windows.Forms.Label()
        Me.TaoListViewEw = New cyvaRia.TaoListView()
        Me.chkcalconly = New System.Windows.Forms.CheckBox()
        Me.cmdbendcalc = New System.Windows.Forms.Button()
        Me.GroupBox2 = New System.Windows.Forms.GroupBox()
        Me.txtminrigit = New System.Windows.Forms.TextBox()
        Me.Label5 = New System.Windows.Forms.Label()
        Me.Label7 = New System.Windows.Forms.Label()
        Me.chkmix = New System.Windows.Forms.CheckBox()
        Me.txtmixgerd = New System.Windows.Forms.TextBox()
        Me.lblmsg = New System.Windows.Forms.Label()
        Me.TaoListViewGerd = New cyvaRia.TaoListView()
        Me.cmdexit = New System.Windows.Forms.Button()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.cmbwoodd = New System.Windows.Forms.ComboBox()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.cmbwoodb = New System.Windows.Forms.ComboBox()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.cmbwoodname = New System.Windows.Forms.ComboBox()
        Me.lbltitle = New System.Windows.Forms.Label()
        Me.GroupBox1.SuspendLayout()
        Me.GroupBox2.SuspendLayout()
        Me.SuspendLayout()
        '
        'GroupBox1
        '
        Me.GroupBox1.Controls.Add(Me.chkbendwall)
        Me.GroupBox1.Controls.Add(Me.Label6)
        Me.GroupBox1.Controls.Add(Me.TaoListViewEw)
        Me.GroupBox1.Controls.Add(Me.chkcalconly)
        Me.GroupBox1.Controls.Add(Me.cmdbendcalc)
        Me.GroupBox1.Location = New System.Drawing.Point(2, 28)
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.Size = New System.Drawing.Size(811, 238)
        Me.GroupBox1.TabIndex = 0
        Me.GroupBox1.TabStop = False
        Me.GroupBox1.Text = "曲げ影響を受ける耐力壁(&E)"
        '
        'chkbendwall
        '
        Me.chkbendwall.AutoSize = True
        Me.chkbendwall.Location = New System.Drawing.Point(16, 210)
        Me.chkbendwall.Name = "chkbendwall"
        Me.chkbendwall.Size = New System.Drawing.Size(614, 17)
        Me.chkbendwall.TabIndex = 13
        Me.chkbendwall.Text = "上階の耐力壁端部の柱が下階の「ボード類のない壁」の中間にある場合、梁上耐力壁とみなす"
        Me.chkbendwall.UseVisualStyleBackColor = True
        '
        'Label6
        '
        Me.Label6.AutoSize = True
        Me.Label6.ForeColor = System.Drawing.Color.Blue
        Me.Label6.Location = New System.Drawing.Point(12, 188)
        Me.Label6.Name = "Label6"
        Me.Label6.Size = New System.Drawing.Size(427, 13)
        Me.Label6.TabIndex = 12
        Me.Label6.Text = "グレー行の壁は中間柱の壁倍率差がないので曲げ影響を受けません"
        '
        'TaoListViewEw
        '
        Me.TaoListViewEw.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.TaoListViewEw.ButtonABackColor = System.Drawing.SystemColors.Control
        Me.TaoListViewEw.ButtonAText = "ButtonA"
        Me.TaoListViewEw.ButtonBBackColor = System.Drawing.SystemColors.Control
        Me.TaoListViewEw.ButtonBText = "ButtonB"
        Me.TaoListViewEw.ButtonCBackColor = System.Drawing.SystemColors.Control
        Me.TaoListViewEw.ButtonCText = "ButtonC"
        Me.TaoListViewEw.ButtonDBackColor = System.Drawing.SystemColors.Control
        Me.TaoListViewEw.ButtonDText = "ButtonD"
        Me.TaoListViewEw.ButtonEBackColor = System.Drawing.SystemColors.Control
        Me.TaoListViewEw.ButtonEText = "ButtonE"
        Me.TaoListViewEw.ColumnWidthFix = False
        Me.TaoListViewEw.Font = New System.Drawing.Font("ＭＳ ゴシック", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.TaoListViewEw.FullLineEnabled = True
        Me.TaoListViewEw.ListViewOnly = True
        Me.TaoListViewEw.Location = New System.Drawing.Point(0, 19)
        Me.TaoListViewEw.Margin = New System.Windows.Forms.Padding(0, 0, 3, 0)
        Me.TaoListViewEw.Name = "TaoListViewEw"
        Me.TaoListViewEw.Size = New System.Drawing.Size(811, 160)
        Me.TaoListViewEw.TabIndex = 0
        Me.TaoListViewEw.TaoKeyUpDownEnabled = True
        Me.TaoListViewEw.TaoRedoButtonEnabled = False
        Me.TaoListViewEw.TaoShowItemsCount = 7
        Me.TaoListViewEw.TaoUndoButtonEnabled = False
        Me.TaoListViewEw.TaoUndoRedoButtonVisible = False
        '
        'chkcalconly
        '
        Me.chkcalconly.AutoSize = True
        Me.chkcalconly.Location = New System.Drawing.Point(645, 187)
        Me.chkcalconly.Name = "chkcalconly"
        Me.chkcalconly.Size = New System.Drawing.Size(138, 17)
        Me.chkcalconly.TabIndex = 7
        Me.chkcalconly.Text = "グレー表示壁とも"
        Me.chkcalconly.UseVisualStyleBackColor = True
        '
        'cmdbendcalc
        '
        Me.cmdbendcalc.Location = New System.Drawing.Point(462, 182)
        Me.cmdbendcalc.Name = "cmdbendcalc"
        Me.cmdbendcalc.Size = New System.Drawing.Size(168, 25)
        Me.cmdbendcalc.TabIndex = 8
        Me.cmdbendcalc.Text = "プレビュー(&P)"
        Me.cmdbendcalc.UseVisualStyleBackColor = True
        '
        'GroupBox2
        '
        Me.GroupBox2.Controls.Add(Me.txtminrigit)
        Me.GroupBox2.Controls.Add(Me.Label5)
        Me.GroupBox2.Controls.Add(Me.Label7)
        Me.GroupBox2.Controls.Add(Me.chkmix)
        Me.GroupBox2.Controls.Add(Me.txtmixgerd)
        Me.GroupBox2.Controls.Add(Me.lblmsg)
        Me.GroupBox2.Controls.Add(Me.TaoListViewGerd)
        Me.GroupBox2.Controls.Add(Me.cmdexit)
        Me.GroupBox2.Controls.Add(Me.Label4)
        Me.GroupBox2.Controls.Add(Me.Label3)
        Me.GroupBox2.Controls.Add(Me.cmbwoodd)
        Me.GroupBox2.Controls.Add(Me.Label2)
        Me.GroupBox2.Controls.Add(Me.cmbwoodb)
        Me.GroupBox2.Controls.Add(Me.Label1)
        Me.GroupBox2.Controls.Add(Me.cmbwoodname)
        Me.GroupBox2.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.GroupBox2.Location = New System.Drawing.Point(0, 266)
        Me.GroupBox2.MaximumSize = New System.Drawing.Size(815, 310)
        Me.GroupBox2.MinimumSize = New System.Drawing.Size(815, 310)
        Me.GroupBox2.Name = "GroupBox2"
        Me.GroupBox2.Size = New System.Drawing.Size(815, 310)
        Me.GroupBox2.TabIndex = 1
        Me.GroupBox2.TabStop = False
        Me.GroupBox2.Text = "耐力壁を支持する梁(&B)"
        '
        'txtminrigit
        '
        Me.txtminrigit.Location = New System.Drawing.Point(112, 242)
        Me.txtminrigit.Name = "txtminrigit"
        Me.txtminrigit.Size = New System.Drawing.Size(69, 20)
        Me.txtminrigit.TabIndex = 14
        Me.txtminrigit.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'Label5
        '
        Me.Label5.AutoSize = True
        Me.Label5.Location = New System.Drawing.Point(15, 245)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(91, 13)
        Me.Label5.TabIndex = 12
        Me.Label5.Text = "最小低減係数"
        '
        'Label7
        '
        Me.Label7.AutoSize = True
        Me.Label7.ForeColor = System.Drawing.Color.Blue
        Me.Label7.Location = New System.Drawing.Point(15, 189)
        Me.Label7.Name = "Label7"
        Me.Label7.Size = New System.Drawing.Size(371, 13)
        Me.Label7.TabIndex = 13
        Me.Label7.Text = "グレー行の梁は曲げ影響を受けない耐力壁を受ける梁です"
        '
        'chkmix
        '
        Me.chkmix.AutoSize = True
        Me.chkmix.Location = New System.Drawing.Point(341, 244)
        Me.chkmix.Name = "chkmix"
        Me.chkmix.Size = New System.Drawing.Size(82, 17)
        Me.chkmix.TabIndex = 11
        Me.chkmix.Text = "混構造梁"
        Me.chkmix.UseVisualStyleBackColor = True
        Me.chkmix.Visible = False
        '
        'txtmixgerd
        '
        Me.txtmixgerd.Location = New System.Drawing.Point(559, 242)
        Me.txtmixgerd.Name = "txtmixgerd"
        Me.txtmixgerd.Size = New System.Drawing.Size(100, 20)
        Me.txtmixgerd.TabIndex = 10
        Me.txtmixgerd.Visible = False
        '
        'lblmsg
        '
        Me.lblmsg.ForeColor = System.Drawing.Color.Blue
        Me.lblmsg.Location = New System.Drawing.Point(6, 275)
        Me.lblmsg.Name = "lblmsg"
        Me.lblmsg.Size = New System.Drawing.Size(666, 32)
        Me.lblmsg.TabIndex = 2
        Me.lblmsg.Text = "Label4"
        '
        'TaoListViewGerd
        '
        Me.TaoListViewGerd.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.TaoListViewGerd.ButtonABackColor = System.Drawing.SystemColors.Control
        Me.TaoListViewGerd.ButtonAText = "ButtonA"
        Me.TaoListViewGerd.ButtonBBackColor = System.Drawing.SystemColors.Control
        Me.TaoListViewGerd.ButtonBText = "ButtonB"
        Me.TaoListViewGerd.ButtonCBackColor = System.Drawing.SystemColors.Control
        Me.TaoListViewGerd.ButtonCText = "ButtonC"
        Me.TaoListViewGerd.ButtonDBackColor = System.Drawing.SystemColors.Control
        Me.TaoListViewGerd.ButtonDText = "ButtonD"
        Me.TaoListViewGerd.ButtonEBackColor = System.Drawing.SystemColors.Control
        Me.TaoListViewGerd.ButtonEText = "ButtonE"
        Me.TaoListViewGerd.ColumnWidthFix = False
        Me.TaoListViewGerd.DelButtonVisible = False
        Me.TaoListViewGerd.Font = New System.Drawing.Font("ＭＳ ゴシック", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.TaoListViewGerd.FullLineEnabled = True
        Me.TaoListViewGerd.Location = New System.Drawing.Point(0, 19)
        Me.TaoListViewGerd.Margin = New System.Windows.Forms.Padding(0, 0, 3, 0)
        Me.TaoListViewGerd.Name = "TaoListViewGerd"
        Me.TaoListViewGerd.Size = New System.Drawing.Size(811, 161)
        Me.TaoListViewGerd.TabIndex = 0
        Me.TaoListViewGerd.TaoAddButtonVisible = False
        Me.TaoListViewGerd.TaoFullLineButtonVisible = False
        Me.TaoListViewGerd.TaoKeyUpDownEnabled = True
        Me.TaoListViewGerd.TaoMulutiLineButtonVisible = False
        Me.TaoListViewGerd.TaoRedoButtonEnabled = False
        Me.TaoListViewGerd.TaoShowItemsCount = 5
        Me.TaoListViewGerd.TaoSortButtonVisible = False
        Me.TaoListViewGerd.TaoUndoButtonEnabled = False
        Me.TaoListViewGerd.TaoUpDnButtonVisible = False
        '
        'cmdexit
        '
        Me.cmdexit.CausesValidation = False
        Me.cmdexit.Location = New System.Drawing.Point(696, 275)
        Me.cmdexit.Name = "cmdexit"
        Me.cmdexit.Size = New System.Drawing.Size(105, 25)
        Me.cmdexit.TabIndex = 3
        Me.cmdexit.Text = "閉じる(&X)"
        Me.cmdexit.UseVisualStyleBackColor = True
        '
        'Label4
        '
        Me.Label4.ForeColor = System.Drawing.Color.Blue
        Me.Label4.Location = New System.Drawing.Point(434, 241)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(116, 31)
        Me.Label4.TabIndex = 9
        Me.Label4.Text = "混構造梁剛性EI(kNcm^2/10^6)"
        Me.Label4.Visible = False
        '
        'Label3
        '
        Me.Label3.AutoSize = True
        Me.Label3.Location = New System.Drawing.Point(341, 218)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(56, 13)
        Me.Label3.TabIndex = 5
        Me.Label3.Text = "樹種(&J)"
        '
        'cmbwoodd
        '
        Me.cmbwoodd.DrawMode = System.Windows.Forms.DrawMode.OwnerDrawFixed
        Me.cmbwoodd.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmbwoodd.FormattingEnabled = True
        Me.cmbwoodd.Location = New System.Drawing.Point(246, 215)
        Me.cmbwoodd.MaxDropDownItems = 6
        Me.cmbwoodd.Name = "cmbwoodd"
        Me.cmbwoodd.Size = New System.Drawing.Size(73, 21)
        Me.cmbwoodd.TabIndex = 4
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.Location = New System.Drawing.Point(170, 218)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(70, 13)
        Me.Label2.TabIndex = 3
        Me.Label2.Text = "梁せい(&D)"
        '
        'cmbwoodb
        '
        Me.cmbwoodb.DrawMode = System.Windows.Forms.DrawMode.OwnerDrawFixed
        Me.cmbwoodb.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmbwoodb.FormattingEnabled = True
        Me.cmbwoodb.Location = New System.Drawing.Point(76, 215)
        Me.cmbwoodb.Name = "cmbwoodb"
        Me.cmbwoodb.Size = New System.Drawing.Size(73, 21)
        Me.cmbwoodb.TabIndex = 2
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Location = New System.Drawing.Point(15, 218)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(56, 13)
        Me.Label1.TabIndex = 1
        Me.Label1.Text = "梁巾(&B)"
        '
        'cmbwoodname
        '
        Me.cmbwoodname.DrawMode = System.Windows.Forms.DrawMode.OwnerDrawFixed
        Me.cmbwoodname.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmbwoodname.FormattingEnabled = True
        Me.cmbwoodname.Location = New System.Drawing.Point(403, 215)
        Me.cmbwoodname.Name = "cmbwoodname"
        Me.cmbwoodname.Size = New System.Drawing.Size(400, 21)
        Me.cmbwoodname.TabIndex = 6
        '
        'lbltitle
        '
        Me.lbltitle.BackColor = System.Drawing.Color.LightCyan
        Me.lbltitle.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.lbltitle.Dock = System.Windows.Forms.DockStyle.Top
        Me.lbltitle.Location = New System.Drawing.Point(0, 0)
        Me.lbltitle.Name = "lbltitle"
        Me.lbltitle.Size = New System.Drawing.Size(814, 25)
        Me.lbltitle.TabIndex = 11
        Me.lbltitle.Text = "梁上耐力壁の低減係数"
        Me.lbltitle.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'frmbend
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(7.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(814, 576)
        Me.Controls.Add(Me.lbltitle)
        Me.Controls.Add(Me.GroupBox2)
        Me.Controls.Add(Me.GroupBox1)
        Me.Font = New System.Drawing.Font("ＭＳ ゴシック", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.MaximizeBox = False
        Me.MaximumSize = New System.Drawing.Size(830, 615)
        Me.MinimumSize = New System.Drawing.Size(830, 615)
        Me.Name = "frmbend"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = "梁上耐力壁の低減係数"
        Me.GroupBox1.ResumeLayout(False)
        Me.GroupBox1.PerformLayout()
        Me.GroupBox2.ResumeLayout(False)
        Me.GroupBox2.PerformLayout()
        Me.ResumeLayout(False)

    End Sub

    Friend WithEvents GroupBox1 As GroupBox
    Friend WithEvents cmdbendcalc As Button
    Friend WithEvents GroupBox2 As GroupBox
    Friend WithEvents cmbwoodname As ComboBox
    Friend WithEvents Label3 As Label
    Friend WithEvents cmbwoodd As ComboBox
    Friend WithEvents Label2 As Label
    Friend WithEvents cmbwoodb As ComboBox
    Friend WithEvents Label1 As Label
    Friend WithEvents cmdexit As Button
    Friend WithEvents chkcalconly As CheckBox
    Friend WithEvents TaoListViewGerd As cyvaRia.TaoListView
    Friend WithEvents TaoListViewEw As cyvaRia.TaoListView
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents txtmixgerd As System.Windows.Forms.TextBox
    Friend WithEvents chkmix As System.Windows.Forms.CheckBox
    Friend WithEvents lbltitle As System.Windows.Forms.Label
    Friend WithEvents Label6 As System.Windows.Forms.Label
    Friend WithEvents Label7 As System.Windows.Forms.Label
    Friend WithEvents txtminrigit As System.Windows.Forms.TextBox
    Friend WithEvents Label5 As System.Windows.Forms.Label
    Friend WithEvents lblmsg As System.Windows.Forms.Label
    Friend WithEvents chkbendwall As System.Windows.Forms.CheckBox
End Class
