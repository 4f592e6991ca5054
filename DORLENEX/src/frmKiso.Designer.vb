Partial Class frmkiso
    Inherits System.Windows.Forms.Form

    'メモ: 以下のプロシージャは Windows フォーム デザイナーで必要です。
    'Windows フォーム デザイナーを使用して変更できます。  
    'コード エディターを使って変更しないでください。
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmkiso))
        Me.TabControl1 = New System.Windows.Forms.TabControl()
        Me.Tabdesign = New System.Windows.Forms.TabPage()
        Me.chkVtFGCalcType = New System.Windows.Forms.CheckBox()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.txtcomment = New System.Windows.Forms.TextBox()
        Me.grpcheck = New System.Windows.Forms.GroupBox()
        Me.Label14 = New System.Windows.Forms.Label()
        Me.Label8 = New System.Windows.Forms.Label()
        Me.grpshortfe = New System.Windows.Forms.GroupBox()
        Me.optfe0 = New System.Windows.Forms.RadioButton()
        Me.Label15 = New System.Windows.Forms.Label()
        Me.optfe1 = New System.Windows.Forms.RadioButton()
        Me.Label5 = New System.Windows.Forms.Label()
        Me.optfe2 = New System.Windows.Forms.RadioButton()
        Me.chkKisoBousitu = New System.Windows.Forms.CheckBox()
        Me.chkKisoWeight = New System.Windows.Forms.CheckBox()
        Me.txtBousitu = New System.Windows.Forms.TextBox()
        Me.txt1FLoad = New System.Windows.Forms.TextBox()
        Me.chk1FLoad = New System.Windows.Forms.CheckBox()
        Me.TabPage1 = New System.Windows.Forms.TabPage()
        Me.cmdEditKf = New System.Windows.Forms.Button()
        Me.cmdkiso = New System.Windows.Forms.Button()
        Me.grprc = New System.Windows.Forms.GroupBox()
        Me.cmdEditShear = New System.Windows.Forms.Button()
        Me.cmbshearbar = New System.Windows.Forms.ComboBox()
        Me.Label57 = New System.Windows.Forms.Label()
        Me.cmdEditBase = New System.Windows.Forms.Button()
        Me.cmdEditFg = New System.Windows.Forms.Button()
        Me.cmdEditBar = New System.Windows.Forms.Button()
        Me.cmdEditCon = New System.Windows.Forms.Button()
        Me.cmbBaseBar = New System.Windows.Forms.ComboBox()
        Me.Label86 = New System.Windows.Forms.Label()
        Me.cmbMainBar = New System.Windows.Forms.ComboBox()
        Me.Label85 = New System.Windows.Forms.Label()
        Me.cmbBar = New System.Windows.Forms.ComboBox()
        Me.Label84 = New System.Windows.Forms.Label()
        Me.cmbConcrete = New System.Windows.Forms.ComboBox()
        Me.Label83 = New System.Windows.Forms.Label()
        Me.txtKisoFactor = New System.Windows.Forms.TextBox()
        Me.Label82 = New System.Windows.Forms.Label()
        Me.cmbKisoF = New System.Windows.Forms.ComboBox()
        Me.Label81 = New System.Windows.Forms.Label()
        Me.cmbKiso = New System.Windows.Forms.ComboBox()
        Me.Label80 = New System.Windows.Forms.Label()
        Me.grpBoxBeta = New System.Windows.Forms.GroupBox()
        Me.chkbetasigle = New System.Windows.Forms.CheckBox()
        Me.Label50 = New System.Windows.Forms.Label()
        Me.Label49 = New System.Windows.Forms.Label()
        Me.Label48 = New System.Windows.Forms.Label()
        Me.Label47 = New System.Windows.Forms.Label()
        Me.Label46 = New System.Windows.Forms.Label()
        Me.txtBetaGmh = New System.Windows.Forms.TextBox()
        Me.Label93 = New System.Windows.Forms.Label()
        Me.txtBetaTh = New System.Windows.Forms.TextBox()
        Me.txtBetaD = New System.Windows.Forms.TextBox()
        Me.txtBeta3W = New System.Windows.Forms.TextBox()
        Me.Label89 = New System.Windows.Forms.Label()
        Me.txtBetaFh = New System.Windows.Forms.TextBox()
        Me.txtBetaMh = New System.Windows.Forms.TextBox()
        Me.txtBetaTb = New System.Windows.Forms.TextBox()
        Me.picBeta = New System.Windows.Forms.PictureBox()
        Me.grpboxNuno = New System.Windows.Forms.GroupBox()
        Me.Label45 = New System.Windows.Forms.Label()
        Me.Label41 = New System.Windows.Forms.Label()
        Me.Label40 = New System.Windows.Forms.Label()
        Me.Label39 = New System.Windows.Forms.Label()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.Label88 = New System.Windows.Forms.Label()
        Me.txtKisoGmh = New System.Windows.Forms.TextBox()
        Me.txtKisoB = New System.Windows.Forms.TextBox()
        Me.txtKisoBd = New System.Windows.Forms.TextBox()
        Me.txtKisoNh = New System.Windows.Forms.TextBox()
        Me.txtKisoTh = New System.Windows.Forms.TextBox()
        Me.txtKisoTb = New System.Windows.Forms.TextBox()
        Me.picNuno = New System.Windows.Forms.PictureBox()
        Me.Tabnuno = New System.Windows.Forms.TabPage()
        Me.lblhensin = New System.Windows.Forms.Label()
        Me.txtnunohensin = New System.Windows.Forms.TextBox()
        Me.Label61 = New System.Windows.Forms.Label()
        Me.txtnunod = New System.Windows.Forms.TextBox()
        Me.Label58 = New System.Windows.Forms.Label()
        Me.Label12 = New System.Windows.Forms.Label()
        Me.lblnunocomment = New System.Windows.Forms.Label()
        Me.txtnunob = New System.Windows.Forms.TextBox()
        Me.Label7 = New System.Windows.Forms.Label()
        Me.TaoListViewNuno = New cyvaRia.TaoListView()
        Me.txtnunoans = New System.Windows.Forms.TextBox()
        Me.TabNunoFgerd = New System.Windows.Forms.TabPage()
        Me.txtNunobendH = New System.Windows.Forms.TextBox()
        Me.Label62 = New System.Windows.Forms.Label()
        Me.txtNunoVtB = New System.Windows.Forms.TextBox()
        Me.Label65 = New System.Windows.Forms.Label()
        Me.txtNunoVtH = New System.Windows.Forms.TextBox()
        Me.Label64 = New System.Windows.Forms.Label()
        Me.lblnunoVtmsg = New System.Windows.Forms.Label()
        Me.TaoListNunoVt = New cyvaRia.TaoListView()
        Me.Tabbeta = New System.Windows.Forms.TabPage()
        Me.txtviewbetad = New System.Windows.Forms.TextBox()
        Me.Label60 = New System.Windows.Forms.Label()
        Me.lblbetafix = New System.Windows.Forms.Label()
        Me.TaoListViewBeta = New cyvaRia.TaoListView()
        Me.txtbetaans = New System.Windows.Forms.TextBox()
        Me.TabBetaFgerd = New System.Windows.Forms.TabPage()
        Me.txtBetaBendH = New System.Windows.Forms.TextBox()
        Me.Label13 = New System.Windows.Forms.Label()
        Me.txtBetaVtB = New System.Windows.Forms.TextBox()
        Me.Label16 = New System.Windows.Forms.Label()
        Me.txtBetaVtH = New System.Windows.Forms.TextBox()
        Me.Label17 = New System.Windows.Forms.Label()
        Me.lblBetaVtmsg = New System.Windows.Forms.Label()
        Me.TaoListBetaVt = New cyvaRia.TaoListView()
        Me.TabTentou = New System.Windows.Forms.TabPage()
        Me.txttowerratio = New System.Windows.Forms.TextBox()
        Me.txttentouratio = New System.Windows.Forms.TextBox()
        Me.Label10 = New System.Windows.Forms.Label()
        Me.txttentoulen = New System.Windows.Forms.TextBox()
        Me.Label9 = New System.Windows.Forms.Label()
        Me.txttentouspan = New System.Windows.Forms.TextBox()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.Label6 = New System.Windows.Forms.Label()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.txtsqrsize = New System.Windows.Forms.TextBox()
        Me.cmdtentoucalc = New System.Windows.Forms.Button()
        Me.txttentousiki = New System.Windows.Forms.TextBox()
        Me.txttentoum = New System.Windows.Forms.TextBox()
        Me.Label11 = New System.Windows.Forms.Label()
        Me.lbltitle = New System.Windows.Forms.Label()
        Me.Panel1 = New System.Windows.Forms.Panel()
        Me.Button1 = New System.Windows.Forms.Button()
        Me.cmdKisoWeight = New System.Windows.Forms.Button()
        Me.cmdPrintOut = New System.Windows.Forms.Button()
        Me.Label51 = New System.Windows.Forms.Label()
        Me.Label52 = New System.Windows.Forms.Label()
        Me.Label53 = New System.Windows.Forms.Label()
        Me.Label54 = New System.Windows.Forms.Label()
        Me.Label55 = New System.Windows.Forms.Label()
        Me.Label56 = New System.Windows.Forms.Label()
        Me.TabControl1.SuspendLayout()
        Me.Tabdesign.SuspendLayout()
        Me.grpcheck.SuspendLayout()
        Me.grpshortfe.SuspendLayout()
        Me.TabPage1.SuspendLayout()
        Me.grprc.SuspendLayout()
        Me.grpBoxBeta.SuspendLayout()
        CType(Me.picBeta, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.grpboxNuno.SuspendLayout()
        CType(Me.picNuno, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.Tabnuno.SuspendLayout()
        Me.TabNunoFgerd.SuspendLayout()
        Me.Tabbeta.SuspendLayout()
        Me.TabBetaFgerd.SuspendLayout()
        Me.TabTentou.SuspendLayout()
        Me.Panel1.SuspendLayout()
        Me.SuspendLayout()
        '
        'TabControl1
        '
        Me.TabControl1.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.TabControl1.Controls.Add(Me.Tabdesign)
        Me.TabControl1.Controls.Add(Me.TabPage1)
        Me.TabControl1.Controls.Add(Me.Tabnuno)
        Me.TabControl1.Controls.Add(Me.TabNunoFgerd)
        Me.TabControl1.Controls.Add(Me.Tabbeta)
        Me.TabControl1.Controls.Add(Me.TabBetaFgerd)
        Me.TabControl1.Controls.Add(Me.TabTentou)
        Me.TabControl1.Location = New System.Drawing.Point(0, 30)
        Me.TabControl1.Name = "TabControl1"
        Me.TabControl1.SelectedIndex = 0
        Me.TabControl1.Size = New System.Drawing.Size(834, 422)
        Me.TabControl1.TabIndex = 0
        '
        'Tabdesign
        '
        Me.Tabdesign.Controls.Add(Me.chkVtFGCalcType)
        Me.Tabdesign.Controls.Add(Me.Label3)
        Me.Tabdesign.Controls.Add(Me.txtcomment)
        Me.Tabdesign.Controls.Add(Me.grpcheck)
        Me.Tabdesign.Location = New System.Drawing.Point(4, 23)
        Me.Tabdesign.Name = "Tabdesign"
        Me.Tabdesign.Size = New System.Drawing.Size(826, 395)
        Me.Tabdesign.TabIndex = 9
        Me.Tabdesign.Text = " 基礎設計条件 "
        Me.Tabdesign.UseVisualStyleBackColor = True
        '
        'chkVtFGCalcType
        '
        Me.chkVtFGCalcType.AutoSize = True
        Me.chkVtFGCalcType.Checked = True
        Me.chkVtFGCalcType.CheckState = System.Windows.Forms.CheckState.Checked
        Me.chkVtFGCalcType.Location = New System.Drawing.Point(24, 265)
        Me.chkVtFGCalcType.Name = "chkVtFGCalcType"
        Me.chkVtFGCalcType.Size = New System.Drawing.Size(306, 17)
        Me.chkVtFGCalcType.TabIndex = 14
        Me.chkVtFGCalcType.Text = "地中梁の水平時応力を連続梁として算定する"
        Me.chkVtFGCalcType.UseVisualStyleBackColor = True
        Me.chkVtFGCalcType.Visible = False
        '
        'Label3
        '
        Me.Label3.AutoSize = True
        Me.Label3.Location = New System.Drawing.Point(21, 294)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(189, 13)
        Me.Label3.TabIndex = 34
        Me.Label3.Text = "基礎・地盤説明追加コメント"
        '
        'txtcomment
        '
        Me.txtcomment.Location = New System.Drawing.Point(14, 319)
        Me.txtcomment.Multiline = True
        Me.txtcomment.Name = "txtcomment"
        Me.txtcomment.ScrollBars = System.Windows.Forms.ScrollBars.Vertical
        Me.txtcomment.Size = New System.Drawing.Size(735, 67)
        Me.txtcomment.TabIndex = 33
        '
        'grpcheck
        '
        Me.grpcheck.Controls.Add(Me.Label14)
        Me.grpcheck.Controls.Add(Me.Label8)
        Me.grpcheck.Controls.Add(Me.grpshortfe)
        Me.grpcheck.Controls.Add(Me.chkKisoBousitu)
        Me.grpcheck.Controls.Add(Me.chkKisoWeight)
        Me.grpcheck.Controls.Add(Me.txtBousitu)
        Me.grpcheck.Controls.Add(Me.txt1FLoad)
        Me.grpcheck.Controls.Add(Me.chk1FLoad)
        Me.grpcheck.Location = New System.Drawing.Point(8, 17)
        Me.grpcheck.Name = "grpcheck"
        Me.grpcheck.Size = New System.Drawing.Size(747, 234)
        Me.grpcheck.TabIndex = 18
        Me.grpcheck.TabStop = False
        Me.grpcheck.Text = "接地圧の検定"
        '
        'Label14
        '
        Me.Label14.AutoSize = True
        Me.Label14.ForeColor = System.Drawing.Color.Blue
        Me.Label14.Location = New System.Drawing.Point(514, 19)
        Me.Label14.Name = "Label14"
        Me.Label14.Size = New System.Drawing.Size(119, 13)
        Me.Label14.TabIndex = 33
        Me.Label14.Text = "ベタ基礎では必須"
        '
        'Label8
        '
        Me.Label8.AutoSize = True
        Me.Label8.ForeColor = System.Drawing.Color.Blue
        Me.Label8.Location = New System.Drawing.Point(37, 39)
        Me.Label8.Name = "Label8"
        Me.Label8.Size = New System.Drawing.Size(119, 13)
        Me.Label8.TabIndex = 32
        Me.Label8.Text = "立ち上がりを除く"
        '
        'grpshortfe
        '
        Me.grpshortfe.Controls.Add(Me.optfe0)
        Me.grpshortfe.Controls.Add(Me.Label15)
        Me.grpshortfe.Controls.Add(Me.optfe1)
        Me.grpshortfe.Controls.Add(Me.Label5)
        Me.grpshortfe.Controls.Add(Me.optfe2)
        Me.grpshortfe.Location = New System.Drawing.Point(6, 80)
        Me.grpshortfe.Name = "grpshortfe"
        Me.grpshortfe.Size = New System.Drawing.Size(735, 148)
        Me.grpshortfe.TabIndex = 28
        Me.grpshortfe.TabStop = False
        Me.grpshortfe.Text = "短期の接地圧の検討"
        '
        'optfe0
        '
        Me.optfe0.AutoSize = True
        Me.optfe0.Location = New System.Drawing.Point(23, 28)
        Me.optfe0.Name = "optfe0"
        Me.optfe0.Size = New System.Drawing.Size(347, 17)
        Me.optfe0.TabIndex = 32
        Me.optfe0.TabStop = True
        Me.optfe0.Text = "転倒モーメントによる短期接地圧の検討を省略する"
        Me.optfe0.UseVisualStyleBackColor = True
        '
        'Label15
        '
        Me.Label15.AutoSize = True
        Me.Label15.Location = New System.Drawing.Point(378, 121)
        Me.Label15.Name = "Label15"
        Me.Label15.Size = New System.Drawing.Size(357, 13)
        Me.Label15.TabIndex = 29
        Me.Label15.Text = "転倒方向の短期柱軸力を直交(逆)方向地中梁で負担する"
        Me.Label15.Visible = False
        '
        'optfe1
        '
        Me.optfe1.AutoSize = True
        Me.optfe1.Location = New System.Drawing.Point(23, 70)
        Me.optfe1.Name = "optfe1"
        Me.optfe1.Size = New System.Drawing.Size(641, 17)
        Me.optfe1.TabIndex = 28
        Me.optfe1.TabStop = True
        Me.optfe1.Text = "等価面積長方形ベタ基礎とみなして転倒モーメントにより検討する(複雑な平面形状では" & _
    "ないこと)"
        Me.optfe1.UseVisualStyleBackColor = True
        '
        'Label5
        '
        Me.Label5.AutoSize = True
        Me.Label5.ForeColor = System.Drawing.Color.Blue
        Me.Label5.Location = New System.Drawing.Point(372, 28)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(357, 13)
        Me.Label5.TabIndex = 31
        Me.Label5.Text = "(長期許容地耐力度 30kN/m2 以上かつ塔状比 2.5 以下)"
        '
        'optfe2
        '
        Me.optfe2.AutoSize = True
        Me.optfe2.Location = New System.Drawing.Point(23, 117)
        Me.optfe2.Name = "optfe2"
        Me.optfe2.Size = New System.Drawing.Size(319, 17)
        Me.optfe2.TabIndex = 1
        Me.optfe2.TabStop = True
        Me.optfe2.Text = "基礎底版面の図心に対する断面係数による検討"
        Me.optfe2.UseVisualStyleBackColor = True
        '
        'chkKisoBousitu
        '
        Me.chkKisoBousitu.AutoSize = True
        Me.chkKisoBousitu.Location = New System.Drawing.Point(188, 43)
        Me.chkKisoBousitu.Name = "chkKisoBousitu"
        Me.chkKisoBousitu.Size = New System.Drawing.Size(327, 17)
        Me.chkKisoBousitu.TabIndex = 9
        Me.chkKisoBousitu.Text = "防湿コンクリートなどの重量を考慮する(kN/m2)"
        Me.chkKisoBousitu.UseVisualStyleBackColor = True
        '
        'chkKisoWeight
        '
        Me.chkKisoWeight.AutoSize = True
        Me.chkKisoWeight.Location = New System.Drawing.Point(16, 19)
        Me.chkKisoWeight.Name = "chkKisoWeight"
        Me.chkKisoWeight.Size = New System.Drawing.Size(152, 17)
        Me.chkKisoWeight.TabIndex = 8
        Me.chkKisoWeight.Text = "基礎自重を精算する"
        Me.chkKisoWeight.UseVisualStyleBackColor = True
        '
        'txtBousitu
        '
        Me.txtBousitu.Location = New System.Drawing.Point(521, 41)
        Me.txtBousitu.Name = "txtBousitu"
        Me.txtBousitu.Size = New System.Drawing.Size(56, 20)
        Me.txtBousitu.TabIndex = 10
        Me.txtBousitu.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'txt1FLoad
        '
        Me.txt1FLoad.Location = New System.Drawing.Point(438, 17)
        Me.txt1FLoad.Name = "txt1FLoad"
        Me.txt1FLoad.Size = New System.Drawing.Size(56, 20)
        Me.txt1FLoad.TabIndex = 12
        Me.txt1FLoad.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'chk1FLoad
        '
        Me.chk1FLoad.AutoSize = True
        Me.chk1FLoad.Location = New System.Drawing.Point(188, 19)
        Me.chk1FLoad.Name = "chk1FLoad"
        Me.chk1FLoad.Size = New System.Drawing.Size(215, 17)
        Me.chk1FLoad.TabIndex = 11
        Me.chk1FLoad.Text = "１階床荷重を考慮する(kN/m2)"
        Me.chk1FLoad.UseVisualStyleBackColor = True
        '
        'TabPage1
        '
        Me.TabPage1.Controls.Add(Me.cmdEditKf)
        Me.TabPage1.Controls.Add(Me.cmdkiso)
        Me.TabPage1.Controls.Add(Me.grprc)
        Me.TabPage1.Controls.Add(Me.txtKisoFactor)
        Me.TabPage1.Controls.Add(Me.Label82)
        Me.TabPage1.Controls.Add(Me.cmbKisoF)
        Me.TabPage1.Controls.Add(Me.Label81)
        Me.TabPage1.Controls.Add(Me.cmbKiso)
        Me.TabPage1.Controls.Add(Me.Label80)
        Me.TabPage1.Controls.Add(Me.grpBoxBeta)
        Me.TabPage1.Controls.Add(Me.grpboxNuno)
        Me.TabPage1.Location = New System.Drawing.Point(4, 23)
        Me.TabPage1.Name = "TabPage1"
        Me.TabPage1.Padding = New System.Windows.Forms.Padding(3)
        Me.TabPage1.Size = New System.Drawing.Size(826, 395)
        Me.TabPage1.TabIndex = 0
        Me.TabPage1.Text = " 基礎形状・材料 "
        Me.TabPage1.UseVisualStyleBackColor = True
        '
        'cmdEditKf
        '
        Me.cmdEditKf.Location = New System.Drawing.Point(251, 333)
        Me.cmdEditKf.Name = "cmdEditKf"
        Me.cmdEditKf.Size = New System.Drawing.Size(75, 23)
        Me.cmdEditKf.TabIndex = 18
        Me.cmdEditKf.Text = "編集"
        Me.cmdEditKf.UseVisualStyleBackColor = True
        '
        'cmdkiso
        '
        Me.cmdkiso.Location = New System.Drawing.Point(402, 306)
        Me.cmdkiso.Name = "cmdkiso"
        Me.cmdkiso.Size = New System.Drawing.Size(179, 23)
        Me.cmdkiso.TabIndex = 17
        Me.cmdkiso.Text = "地盤と基礎"
        Me.cmdkiso.UseVisualStyleBackColor = True
        '
        'grprc
        '
        Me.grprc.Controls.Add(Me.cmdEditShear)
        Me.grprc.Controls.Add(Me.cmbshearbar)
        Me.grprc.Controls.Add(Me.Label57)
        Me.grprc.Controls.Add(Me.cmdEditBase)
        Me.grprc.Controls.Add(Me.cmdEditFg)
        Me.grprc.Controls.Add(Me.cmdEditBar)
        Me.grprc.Controls.Add(Me.cmdEditCon)
        Me.grprc.Controls.Add(Me.cmbBaseBar)
        Me.grprc.Controls.Add(Me.Label86)
        Me.grprc.Controls.Add(Me.cmbMainBar)
        Me.grprc.Controls.Add(Me.Label85)
        Me.grprc.Controls.Add(Me.cmbBar)
        Me.grprc.Controls.Add(Me.Label84)
        Me.grprc.Controls.Add(Me.cmbConcrete)
        Me.grprc.Controls.Add(Me.Label83)
        Me.grprc.Location = New System.Drawing.Point(379, 43)
        Me.grprc.Name = "grprc"
        Me.grprc.Size = New System.Drawing.Size(424, 234)
        Me.grprc.TabIndex = 16
        Me.grprc.TabStop = False
        Me.grprc.Text = "コンクリート・鉄筋"
        '
        'cmdEditShear
        '
        Me.cmdEditShear.Location = New System.Drawing.Point(270, 132)
        Me.cmdEditShear.Name = "cmdEditShear"
        Me.cmdEditShear.Size = New System.Drawing.Size(75, 23)
        Me.cmdEditShear.TabIndex = 30
        Me.cmdEditShear.Text = "編集"
        Me.cmdEditShear.UseVisualStyleBackColor = True
        '
        'cmbshearbar
        '
        Me.cmbshearbar.DrawMode = System.Windows.Forms.DrawMode.OwnerDrawFixed
        Me.cmbshearbar.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmbshearbar.FormattingEnabled = True
        Me.cmbshearbar.Location = New System.Drawing.Point(138, 134)
        Me.cmbshearbar.Name = "cmbshearbar"
        Me.cmbshearbar.Size = New System.Drawing.Size(111, 21)
        Me.cmbshearbar.TabIndex = 29
        '
        'Label57
        '
        Me.Label57.AutoSize = True
        Me.Label57.Location = New System.Drawing.Point(20, 137)
        Me.Label57.Name = "Label57"
        Me.Label57.Size = New System.Drawing.Size(91, 13)
        Me.Label57.TabIndex = 28
        Me.Label57.Text = "せん断補強筋"
        '
        'cmdEditBase
        '
        Me.cmdEditBase.Location = New System.Drawing.Point(270, 105)
        Me.cmdEditBase.Name = "cmdEditBase"
        Me.cmdEditBase.Size = New System.Drawing.Size(75, 23)
        Me.cmdEditBase.TabIndex = 27
        Me.cmdEditBase.Text = "編集"
        Me.cmdEditBase.UseVisualStyleBackColor = True
        '
        'cmdEditFg
        '
        Me.cmdEditFg.Location = New System.Drawing.Point(270, 76)
        Me.cmdEditFg.Name = "cmdEditFg"
        Me.cmdEditFg.Size = New System.Drawing.Size(75, 23)
        Me.cmdEditFg.TabIndex = 26
        Me.cmdEditFg.Text = "編集"
        Me.cmdEditFg.UseVisualStyleBackColor = True
        '
        'cmdEditBar
        '
        Me.cmdEditBar.Location = New System.Drawing.Point(270, 47)
        Me.cmdEditBar.Name = "cmdEditBar"
        Me.cmdEditBar.Size = New System.Drawing.Size(75, 23)
        Me.cmdEditBar.TabIndex = 25
        Me.cmdEditBar.Text = "編集"
        Me.cmdEditBar.UseVisualStyleBackColor = True
        '
        'cmdEditCon
        '
        Me.cmdEditCon.Location = New System.Drawing.Point(270, 18)
        Me.cmdEditCon.Name = "cmdEditCon"
        Me.cmdEditCon.Size = New System.Drawing.Size(75, 23)
        Me.cmdEditCon.TabIndex = 24
        Me.cmdEditCon.Text = "編集"
        Me.cmdEditCon.UseVisualStyleBackColor = True
        '
        'cmbBaseBar
        '
        Me.cmbBaseBar.DrawMode = System.Windows.Forms.DrawMode.OwnerDrawFixed
        Me.cmbBaseBar.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmbBaseBar.FormattingEnabled = True
        Me.cmbBaseBar.Location = New System.Drawing.Point(138, 107)
        Me.cmbBaseBar.Name = "cmbBaseBar"
        Me.cmbBaseBar.Size = New System.Drawing.Size(111, 21)
        Me.cmbBaseBar.TabIndex = 23
        '
        'Label86
        '
        Me.Label86.AutoSize = True
        Me.Label86.Location = New System.Drawing.Point(20, 110)
        Me.Label86.Name = "Label86"
        Me.Label86.Size = New System.Drawing.Size(77, 13)
        Me.Label86.TabIndex = 22
        Me.Label86.Text = "ベース配筋"
        '
        'cmbMainBar
        '
        Me.cmbMainBar.DrawMode = System.Windows.Forms.DrawMode.OwnerDrawFixed
        Me.cmbMainBar.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmbMainBar.FormattingEnabled = True
        Me.cmbMainBar.Location = New System.Drawing.Point(138, 78)
        Me.cmbMainBar.Name = "cmbMainBar"
        Me.cmbMainBar.Size = New System.Drawing.Size(111, 21)
        Me.cmbMainBar.TabIndex = 21
        '
        'Label85
        '
        Me.Label85.AutoSize = True
        Me.Label85.Location = New System.Drawing.Point(20, 82)
        Me.Label85.Name = "Label85"
        Me.Label85.Size = New System.Drawing.Size(77, 13)
        Me.Label85.TabIndex = 20
        Me.Label85.Text = "主筋の配筋"
        '
        'cmbBar
        '
        Me.cmbBar.DrawMode = System.Windows.Forms.DrawMode.OwnerDrawFixed
        Me.cmbBar.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmbBar.FormattingEnabled = True
        Me.cmbBar.Location = New System.Drawing.Point(138, 49)
        Me.cmbBar.Name = "cmbBar"
        Me.cmbBar.Size = New System.Drawing.Size(111, 21)
        Me.cmbBar.TabIndex = 19
        '
        'Label84
        '
        Me.Label84.AutoSize = True
        Me.Label84.Location = New System.Drawing.Point(20, 51)
        Me.Label84.Name = "Label84"
        Me.Label84.Size = New System.Drawing.Size(77, 13)
        Me.Label84.TabIndex = 18
        Me.Label84.Text = "鉄筋の種類"
        '
        'cmbConcrete
        '
        Me.cmbConcrete.DrawMode = System.Windows.Forms.DrawMode.OwnerDrawFixed
        Me.cmbConcrete.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmbConcrete.FormattingEnabled = True
        Me.cmbConcrete.Location = New System.Drawing.Point(138, 21)
        Me.cmbConcrete.Name = "cmbConcrete"
        Me.cmbConcrete.Size = New System.Drawing.Size(111, 21)
        Me.cmbConcrete.TabIndex = 17
        '
        'Label83
        '
        Me.Label83.AutoSize = True
        Me.Label83.Location = New System.Drawing.Point(20, 23)
        Me.Label83.Name = "Label83"
        Me.Label83.Size = New System.Drawing.Size(112, 13)
        Me.Label83.TabIndex = 16
        Me.Label83.Text = "コンクリートF28"
        '
        'txtKisoFactor
        '
        Me.txtKisoFactor.Location = New System.Drawing.Point(581, 351)
        Me.txtKisoFactor.Name = "txtKisoFactor"
        Me.txtKisoFactor.Size = New System.Drawing.Size(67, 20)
        Me.txtKisoFactor.TabIndex = 9
        Me.txtKisoFactor.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'Label82
        '
        Me.Label82.AutoSize = True
        Me.Label82.Location = New System.Drawing.Point(394, 354)
        Me.Label82.Name = "Label82"
        Me.Label82.Size = New System.Drawing.Size(147, 13)
        Me.Label82.TabIndex = 8
        Me.Label82.Text = "地反力に対する安全率"
        '
        'cmbKisoF
        '
        Me.cmbKisoF.DrawMode = System.Windows.Forms.DrawMode.OwnerDrawFixed
        Me.cmbKisoF.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmbKisoF.FormattingEnabled = True
        Me.cmbKisoF.Location = New System.Drawing.Point(85, 306)
        Me.cmbKisoF.Name = "cmbKisoF"
        Me.cmbKisoF.Size = New System.Drawing.Size(241, 21)
        Me.cmbKisoF.TabIndex = 7
        '
        'Label81
        '
        Me.Label81.AutoSize = True
        Me.Label81.Location = New System.Drawing.Point(16, 290)
        Me.Label81.Name = "Label81"
        Me.Label81.Size = New System.Drawing.Size(140, 13)
        Me.Label81.TabIndex = 6
        Me.Label81.Text = "許容地耐力度(kN/m2)"
        '
        'cmbKiso
        '
        Me.cmbKiso.DrawMode = System.Windows.Forms.DrawMode.OwnerDrawFixed
        Me.cmbKiso.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmbKiso.FormattingEnabled = True
        Me.cmbKiso.Items.AddRange(New Object() {"鉄筋コンクリート造  布基礎", "鉄筋コンクリート造  ベタ基礎"})
        Me.cmbKiso.Location = New System.Drawing.Point(85, 16)
        Me.cmbKiso.Name = "cmbKiso"
        Me.cmbKiso.Size = New System.Drawing.Size(277, 21)
        Me.cmbKiso.TabIndex = 3
        '
        'Label80
        '
        Me.Label80.AutoSize = True
        Me.Label80.Location = New System.Drawing.Point(16, 19)
        Me.Label80.Name = "Label80"
        Me.Label80.Size = New System.Drawing.Size(63, 13)
        Me.Label80.TabIndex = 2
        Me.Label80.Text = "基礎種別"
        '
        'grpBoxBeta
        '
        Me.grpBoxBeta.Controls.Add(Me.chkbetasigle)
        Me.grpBoxBeta.Controls.Add(Me.Label50)
        Me.grpBoxBeta.Controls.Add(Me.Label49)
        Me.grpBoxBeta.Controls.Add(Me.Label48)
        Me.grpBoxBeta.Controls.Add(Me.Label47)
        Me.grpBoxBeta.Controls.Add(Me.Label46)
        Me.grpBoxBeta.Controls.Add(Me.txtBetaGmh)
        Me.grpBoxBeta.Controls.Add(Me.Label93)
        Me.grpBoxBeta.Controls.Add(Me.txtBetaTh)
        Me.grpBoxBeta.Controls.Add(Me.txtBetaD)
        Me.grpBoxBeta.Controls.Add(Me.txtBeta3W)
        Me.grpBoxBeta.Controls.Add(Me.Label89)
        Me.grpBoxBeta.Controls.Add(Me.txtBetaFh)
        Me.grpBoxBeta.Controls.Add(Me.txtBetaMh)
        Me.grpBoxBeta.Controls.Add(Me.txtBetaTb)
        Me.grpBoxBeta.Controls.Add(Me.picBeta)
        Me.grpBoxBeta.Location = New System.Drawing.Point(19, 43)
        Me.grpBoxBeta.Name = "grpBoxBeta"
        Me.grpBoxBeta.Size = New System.Drawing.Size(343, 234)
        Me.grpBoxBeta.TabIndex = 4
        Me.grpBoxBeta.TabStop = False
        Me.grpBoxBeta.Text = "ベタ基礎　　単位 mm"
        '
        'chkbetasigle
        '
        Me.chkbetasigle.AutoSize = True
        Me.chkbetasigle.Location = New System.Drawing.Point(161, 205)
        Me.chkbetasigle.Name = "chkbetasigle"
        Me.chkbetasigle.Size = New System.Drawing.Size(110, 17)
        Me.chkbetasigle.TabIndex = 30
        Me.chkbetasigle.Text = "シングル配筋"
        Me.chkbetasigle.UseVisualStyleBackColor = True
        '
        'Label50
        '
        Me.Label50.AutoSize = True
        Me.Label50.Location = New System.Drawing.Point(-1, 125)
        Me.Label50.Name = "Label50"
        Me.Label50.Size = New System.Drawing.Size(77, 13)
        Me.Label50.TabIndex = 20
        Me.Label50.Text = "根入れ深さ"
        '
        'Label49
        '
        Me.Label49.AutoSize = True
        Me.Label49.Location = New System.Drawing.Point(4, 75)
        Me.Label49.Name = "Label49"
        Me.Label49.Size = New System.Drawing.Size(49, 13)
        Me.Label49.TabIndex = 18
        Me.Label49.Text = "GL上高"
        '
        'Label48
        '
        Me.Label48.AutoSize = True
        Me.Label48.Location = New System.Drawing.Point(28, 30)
        Me.Label48.Name = "Label48"
        Me.Label48.Size = New System.Drawing.Size(77, 13)
        Me.Label48.TabIndex = 16
        Me.Label48.Text = "立上がり巾"
        '
        'Label47
        '
        Me.Label47.AutoSize = True
        Me.Label47.Location = New System.Drawing.Point(264, 75)
        Me.Label47.Name = "Label47"
        Me.Label47.Size = New System.Drawing.Size(77, 13)
        Me.Label47.TabIndex = 26
        Me.Label47.Text = "ベース上高"
        '
        'Label46
        '
        Me.Label46.AutoSize = True
        Me.Label46.Location = New System.Drawing.Point(264, 116)
        Me.Label46.Name = "Label46"
        Me.Label46.Size = New System.Drawing.Size(63, 13)
        Me.Label46.TabIndex = 24
        Me.Label46.Text = "ベース厚"
        '
        'txtBetaGmh
        '
        Me.txtBetaGmh.Location = New System.Drawing.Point(269, 40)
        Me.txtBetaGmh.Name = "txtBetaGmh"
        Me.txtBetaGmh.Size = New System.Drawing.Size(51, 20)
        Me.txtBetaGmh.TabIndex = 29
        Me.txtBetaGmh.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'Label93
        '
        Me.Label93.AutoSize = True
        Me.Label93.Location = New System.Drawing.Point(243, 24)
        Me.Label93.Name = "Label93"
        Me.Label93.Size = New System.Drawing.Size(77, 13)
        Me.Label93.TabIndex = 28
        Me.Label93.Text = "曲げ有効背"
        '
        'txtBetaTh
        '
        Me.txtBetaTh.Location = New System.Drawing.Point(267, 90)
        Me.txtBetaTh.Name = "txtBetaTh"
        Me.txtBetaTh.Size = New System.Drawing.Size(51, 20)
        Me.txtBetaTh.TabIndex = 27
        Me.txtBetaTh.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'txtBetaD
        '
        Me.txtBetaD.Location = New System.Drawing.Point(267, 132)
        Me.txtBetaD.Name = "txtBetaD"
        Me.txtBetaD.Size = New System.Drawing.Size(51, 20)
        Me.txtBetaD.TabIndex = 25
        Me.txtBetaD.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'txtBeta3W
        '
        Me.txtBeta3W.Location = New System.Drawing.Point(82, 203)
        Me.txtBeta3W.Name = "txtBeta3W"
        Me.txtBeta3W.Size = New System.Drawing.Size(51, 20)
        Me.txtBeta3W.TabIndex = 23
        Me.txtBeta3W.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'Label89
        '
        Me.Label89.AutoSize = True
        Me.Label89.Location = New System.Drawing.Point(24, 206)
        Me.Label89.Name = "Label89"
        Me.Label89.Size = New System.Drawing.Size(49, 13)
        Me.Label89.TabIndex = 22
        Me.Label89.Text = "標準巾"
        '
        'txtBetaFh
        '
        Me.txtBetaFh.Location = New System.Drawing.Point(7, 141)
        Me.txtBetaFh.Name = "txtBetaFh"
        Me.txtBetaFh.Size = New System.Drawing.Size(51, 20)
        Me.txtBetaFh.TabIndex = 21
        Me.txtBetaFh.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'txtBetaMh
        '
        Me.txtBetaMh.Location = New System.Drawing.Point(8, 90)
        Me.txtBetaMh.Name = "txtBetaMh"
        Me.txtBetaMh.Size = New System.Drawing.Size(51, 20)
        Me.txtBetaMh.TabIndex = 19
        Me.txtBetaMh.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'txtBetaTb
        '
        Me.txtBetaTb.Location = New System.Drawing.Point(111, 27)
        Me.txtBetaTb.Name = "txtBetaTb"
        Me.txtBetaTb.Size = New System.Drawing.Size(51, 20)
        Me.txtBetaTb.TabIndex = 17
        Me.txtBetaTb.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'picBeta
        '
        Me.picBeta.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Center
        Me.picBeta.Image = CType(resources.GetObject("picBeta.Image"), System.Drawing.Image)
        Me.picBeta.Location = New System.Drawing.Point(82, 53)
        Me.picBeta.Name = "picBeta"
        Me.picBeta.Size = New System.Drawing.Size(168, 135)
        Me.picBeta.TabIndex = 0
        Me.picBeta.TabStop = False
        '
        'grpboxNuno
        '
        Me.grpboxNuno.BackgroundImageLayout = System.Windows.Forms.ImageLayout.None
        Me.grpboxNuno.Controls.Add(Me.Label45)
        Me.grpboxNuno.Controls.Add(Me.Label41)
        Me.grpboxNuno.Controls.Add(Me.Label40)
        Me.grpboxNuno.Controls.Add(Me.Label39)
        Me.grpboxNuno.Controls.Add(Me.Label2)
        Me.grpboxNuno.Controls.Add(Me.Label88)
        Me.grpboxNuno.Controls.Add(Me.txtKisoGmh)
        Me.grpboxNuno.Controls.Add(Me.txtKisoB)
        Me.grpboxNuno.Controls.Add(Me.txtKisoBd)
        Me.grpboxNuno.Controls.Add(Me.txtKisoNh)
        Me.grpboxNuno.Controls.Add(Me.txtKisoTh)
        Me.grpboxNuno.Controls.Add(Me.txtKisoTb)
        Me.grpboxNuno.Controls.Add(Me.picNuno)
        Me.grpboxNuno.Location = New System.Drawing.Point(19, 43)
        Me.grpboxNuno.Name = "grpboxNuno"
        Me.grpboxNuno.Size = New System.Drawing.Size(343, 234)
        Me.grpboxNuno.TabIndex = 5
        Me.grpboxNuno.TabStop = False
        Me.grpboxNuno.Text = "布基礎　　単位 mm"
        '
        'Label45
        '
        Me.Label45.AutoSize = True
        Me.Label45.Location = New System.Drawing.Point(59, 187)
        Me.Label45.Name = "Label45"
        Me.Label45.Size = New System.Drawing.Size(63, 13)
        Me.Label45.TabIndex = 11
        Me.Label45.Text = "ベース巾"
        '
        'Label41
        '
        Me.Label41.AutoSize = True
        Me.Label41.Location = New System.Drawing.Point(13, 144)
        Me.Label41.Name = "Label41"
        Me.Label41.Size = New System.Drawing.Size(63, 13)
        Me.Label41.TabIndex = 9
        Me.Label41.Text = "ベース厚"
        '
        'Label40
        '
        Me.Label40.AutoSize = True
        Me.Label40.Location = New System.Drawing.Point(13, 97)
        Me.Label40.Name = "Label40"
        Me.Label40.Size = New System.Drawing.Size(49, 13)
        Me.Label40.TabIndex = 7
        Me.Label40.Text = "土被り"
        '
        'Label39
        '
        Me.Label39.AutoSize = True
        Me.Label39.Location = New System.Drawing.Point(13, 52)
        Me.Label39.Name = "Label39"
        Me.Label39.Size = New System.Drawing.Size(49, 13)
        Me.Label39.TabIndex = 5
        Me.Label39.Text = "GL上高"
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.Location = New System.Drawing.Point(45, 24)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(77, 13)
        Me.Label2.TabIndex = 3
        Me.Label2.Text = "立上がり巾"
        '
        'Label88
        '
        Me.Label88.AutoSize = True
        Me.Label88.Location = New System.Drawing.Point(231, 57)
        Me.Label88.Name = "Label88"
        Me.Label88.Size = New System.Drawing.Size(77, 13)
        Me.Label88.TabIndex = 13
        Me.Label88.Text = "曲げ有効背"
        '
        'txtKisoGmh
        '
        Me.txtKisoGmh.Location = New System.Drawing.Point(234, 75)
        Me.txtKisoGmh.Name = "txtKisoGmh"
        Me.txtKisoGmh.Size = New System.Drawing.Size(58, 20)
        Me.txtKisoGmh.TabIndex = 14
        Me.txtKisoGmh.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'txtKisoB
        '
        Me.txtKisoB.Location = New System.Drawing.Point(128, 184)
        Me.txtKisoB.Name = "txtKisoB"
        Me.txtKisoB.Size = New System.Drawing.Size(58, 20)
        Me.txtKisoB.TabIndex = 12
        Me.txtKisoB.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'txtKisoBd
        '
        Me.txtKisoBd.Location = New System.Drawing.Point(30, 157)
        Me.txtKisoBd.Name = "txtKisoBd"
        Me.txtKisoBd.Size = New System.Drawing.Size(58, 20)
        Me.txtKisoBd.TabIndex = 10
        Me.txtKisoBd.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'txtKisoNh
        '
        Me.txtKisoNh.Location = New System.Drawing.Point(30, 113)
        Me.txtKisoNh.Name = "txtKisoNh"
        Me.txtKisoNh.Size = New System.Drawing.Size(58, 20)
        Me.txtKisoNh.TabIndex = 8
        Me.txtKisoNh.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'txtKisoTh
        '
        Me.txtKisoTh.Location = New System.Drawing.Point(30, 68)
        Me.txtKisoTh.Name = "txtKisoTh"
        Me.txtKisoTh.Size = New System.Drawing.Size(58, 20)
        Me.txtKisoTh.TabIndex = 6
        Me.txtKisoTh.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'txtKisoTb
        '
        Me.txtKisoTb.Location = New System.Drawing.Point(128, 21)
        Me.txtKisoTb.Name = "txtKisoTb"
        Me.txtKisoTb.Size = New System.Drawing.Size(58, 20)
        Me.txtKisoTb.TabIndex = 4
        Me.txtKisoTb.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'picNuno
        '
        Me.picNuno.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Center
        Me.picNuno.Image = CType(resources.GetObject("picNuno.Image"), System.Drawing.Image)
        Me.picNuno.Location = New System.Drawing.Point(96, 43)
        Me.picNuno.Name = "picNuno"
        Me.picNuno.Size = New System.Drawing.Size(129, 171)
        Me.picNuno.TabIndex = 0
        Me.picNuno.TabStop = False
        '
        'Tabnuno
        '
        Me.Tabnuno.Controls.Add(Me.lblhensin)
        Me.Tabnuno.Controls.Add(Me.txtnunohensin)
        Me.Tabnuno.Controls.Add(Me.Label61)
        Me.Tabnuno.Controls.Add(Me.txtnunod)
        Me.Tabnuno.Controls.Add(Me.Label58)
        Me.Tabnuno.Controls.Add(Me.Label12)
        Me.Tabnuno.Controls.Add(Me.lblnunocomment)
        Me.Tabnuno.Controls.Add(Me.txtnunob)
        Me.Tabnuno.Controls.Add(Me.Label7)
        Me.Tabnuno.Controls.Add(Me.TaoListViewNuno)
        Me.Tabnuno.Controls.Add(Me.txtnunoans)
        Me.Tabnuno.Location = New System.Drawing.Point(4, 23)
        Me.Tabnuno.Name = "Tabnuno"
        Me.Tabnuno.Padding = New System.Windows.Forms.Padding(3)
        Me.Tabnuno.Size = New System.Drawing.Size(826, 395)
        Me.Tabnuno.TabIndex = 1
        Me.Tabnuno.Text = " 布基礎 "
        Me.Tabnuno.UseVisualStyleBackColor = True
        '
        'lblhensin
        '
        Me.lblhensin.AutoSize = True
        Me.lblhensin.ForeColor = System.Drawing.Color.Blue
        Me.lblhensin.Location = New System.Drawing.Point(566, 282)
        Me.lblhensin.Name = "lblhensin"
        Me.lblhensin.Size = New System.Drawing.Size(224, 13)
        Me.lblhensin.TabIndex = 44
        Me.lblhensin.Text = "L型偏芯基礎の偏心量に修正します"
        '
        'txtnunohensin
        '
        Me.txtnunohensin.Location = New System.Drawing.Point(476, 279)
        Me.txtnunohensin.Name = "txtnunohensin"
        Me.txtnunohensin.Size = New System.Drawing.Size(69, 20)
        Me.txtnunohensin.TabIndex = 43
        Me.txtnunohensin.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'Label61
        '
        Me.Label61.AutoSize = True
        Me.Label61.Location = New System.Drawing.Point(379, 282)
        Me.Label61.Name = "Label61"
        Me.Label61.Size = New System.Drawing.Size(77, 13)
        Me.Label61.TabIndex = 42
        Me.Label61.Text = "偏心量(mm)"
        '
        'txtnunod
        '
        Me.txtnunod.Location = New System.Drawing.Point(289, 279)
        Me.txtnunod.Name = "txtnunod"
        Me.txtnunod.Size = New System.Drawing.Size(69, 20)
        Me.txtnunod.TabIndex = 41
        Me.txtnunod.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'Label58
        '
        Me.Label58.AutoSize = True
        Me.Label58.Location = New System.Drawing.Point(192, 282)
        Me.Label58.Name = "Label58"
        Me.Label58.Size = New System.Drawing.Size(91, 13)
        Me.Label58.TabIndex = 40
        Me.Label58.Text = "底版厚さ(mm)"
        '
        'Label12
        '
        Me.Label12.AutoSize = True
        Me.Label12.ForeColor = System.Drawing.Color.Blue
        Me.Label12.Location = New System.Drawing.Point(405, 12)
        Me.Label12.Name = "Label12"
        Me.Label12.Size = New System.Drawing.Size(413, 13)
        Me.Label12.TabIndex = 39
        Me.Label12.Text = "偏心量設定通りは「地中梁ねじりモーメント」に追加設定します"
        '
        'lblnunocomment
        '
        Me.lblnunocomment.AutoSize = True
        Me.lblnunocomment.ForeColor = System.Drawing.Color.Blue
        Me.lblnunocomment.Location = New System.Drawing.Point(23, 12)
        Me.lblnunocomment.Name = "lblnunocomment"
        Me.lblnunocomment.Size = New System.Drawing.Size(350, 13)
        Me.lblnunocomment.TabIndex = 38
        Me.lblnunocomment.Text = "地反力は一般地域：G+P1 多雪地域：G+P1+0.7S による"
        '
        'txtnunob
        '
        Me.txtnunob.Location = New System.Drawing.Point(109, 279)
        Me.txtnunob.Name = "txtnunob"
        Me.txtnunob.Size = New System.Drawing.Size(69, 20)
        Me.txtnunob.TabIndex = 31
        Me.txtnunob.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'Label7
        '
        Me.Label7.AutoSize = True
        Me.Label7.Location = New System.Drawing.Point(40, 282)
        Me.Label7.Name = "Label7"
        Me.Label7.Size = New System.Drawing.Size(63, 13)
        Me.Label7.TabIndex = 30
        Me.Label7.Text = "布巾(mm)"
        '
        'TaoListViewNuno
        '
        Me.TaoListViewNuno.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.TaoListViewNuno.ButtonABackColor = System.Drawing.Color.LightCyan
        Me.TaoListViewNuno.ButtonAText = "[布基礎伏図・基礎自重]"
        Me.TaoListViewNuno.ButtonAVisible = True
        Me.TaoListViewNuno.ButtonBBackColor = System.Drawing.Color.LightCyan
        Me.TaoListViewNuno.ButtonBText = "[布基礎接地圧]"
        Me.TaoListViewNuno.ButtonBVisible = True
        Me.TaoListViewNuno.ButtonCBackColor = System.Drawing.Color.LightCyan
        Me.TaoListViewNuno.ButtonCText = "[底版配筋]"
        Me.TaoListViewNuno.ButtonCVisible = True
        Me.TaoListViewNuno.ButtonDBackColor = System.Drawing.Color.LightCyan
        Me.TaoListViewNuno.ButtonDText = "[ねじり検討]"
        Me.TaoListViewNuno.ButtonDVisible = True
        Me.TaoListViewNuno.ButtonEBackColor = System.Drawing.SystemColors.Control
        Me.TaoListViewNuno.ButtonEEnabled = False
        Me.TaoListViewNuno.ButtonEText = "ButtonE"
        Me.TaoListViewNuno.ColumnWidthFix = False
        Me.TaoListViewNuno.DelButtonText = "[布基礎削除]"
        Me.TaoListViewNuno.DelButtonVisible = False
        Me.TaoListViewNuno.Font = New System.Drawing.Font("ＭＳ ゴシック", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.TaoListViewNuno.FullLineEnabled = True
        Me.TaoListViewNuno.Location = New System.Drawing.Point(-3, 38)
        Me.TaoListViewNuno.Margin = New System.Windows.Forms.Padding(0, 0, 3, 0)
        Me.TaoListViewNuno.Name = "TaoListViewNuno"
        Me.TaoListViewNuno.OwnerDraw = True
        Me.TaoListViewNuno.Size = New System.Drawing.Size(826, 230)
        Me.TaoListViewNuno.TabIndex = 29
        Me.TaoListViewNuno.TaoAddButtonText = "[布基礎追加]"
        Me.TaoListViewNuno.TaoAddButtonVisible = False
        Me.TaoListViewNuno.taoCheckBoxes = True
        Me.TaoListViewNuno.TaoEditButtonText = "[布巾・底版厚さ変更]"
        Me.TaoListViewNuno.TaoFullLineButtonVisible = False
        Me.TaoListViewNuno.TaoKeyUpDownEnabled = True
        Me.TaoListViewNuno.TaoLableMsgVisible = True
        Me.TaoListViewNuno.TaoMulutiLineButtonVisible = False
        Me.TaoListViewNuno.TaoRedoButtonEnabled = False
        Me.TaoListViewNuno.TaoShowItemsCount = 5
        Me.TaoListViewNuno.TaoSortButtonVisible = False
        Me.TaoListViewNuno.TaoUndoButtonEnabled = False
        Me.TaoListViewNuno.TaoUpDnButtonVisible = False
        Me.TaoListViewNuno.TopIndexKeep = False
        Me.TaoListViewNuno.UpDownIndex = -1
        Me.TaoListViewNuno.UseItemStyle = True
        '
        'txtnunoans
        '
        Me.txtnunoans.Location = New System.Drawing.Point(15, 310)
        Me.txtnunoans.Multiline = True
        Me.txtnunoans.Name = "txtnunoans"
        Me.txtnunoans.ScrollBars = System.Windows.Forms.ScrollBars.Both
        Me.txtnunoans.Size = New System.Drawing.Size(735, 73)
        Me.txtnunoans.TabIndex = 37
        Me.txtnunoans.Text = "1234567890123456789012345678901234567890123456789012345678901234567890123456789012" & _
    "345678901234567890"
        '
        'TabNunoFgerd
        '
        Me.TabNunoFgerd.Controls.Add(Me.txtNunobendH)
        Me.TabNunoFgerd.Controls.Add(Me.Label62)
        Me.TabNunoFgerd.Controls.Add(Me.txtNunoVtB)
        Me.TabNunoFgerd.Controls.Add(Me.Label65)
        Me.TabNunoFgerd.Controls.Add(Me.txtNunoVtH)
        Me.TabNunoFgerd.Controls.Add(Me.Label64)
        Me.TabNunoFgerd.Controls.Add(Me.lblnunoVtmsg)
        Me.TabNunoFgerd.Controls.Add(Me.TaoListNunoVt)
        Me.TabNunoFgerd.Location = New System.Drawing.Point(4, 23)
        Me.TabNunoFgerd.Name = "TabNunoFgerd"
        Me.TabNunoFgerd.Size = New System.Drawing.Size(826, 395)
        Me.TabNunoFgerd.TabIndex = 6
        Me.TabNunoFgerd.Text = " 布基礎地中梁断面算定 "
        Me.TabNunoFgerd.UseVisualStyleBackColor = True
        '
        'txtNunobendH
        '
        Me.txtNunobendH.Location = New System.Drawing.Point(570, 364)
        Me.txtNunobendH.Name = "txtNunobendH"
        Me.txtNunobendH.Size = New System.Drawing.Size(50, 20)
        Me.txtNunobendH.TabIndex = 42
        Me.txtNunobendH.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'Label62
        '
        Me.Label62.AutoSize = True
        Me.Label62.Location = New System.Drawing.Point(473, 367)
        Me.Label62.Name = "Label62"
        Me.Label62.Size = New System.Drawing.Size(91, 13)
        Me.Label62.TabIndex = 41
        Me.Label62.Text = "曲げせい(mm)"
        '
        'txtNunoVtB
        '
        Me.txtNunoVtB.Location = New System.Drawing.Point(167, 364)
        Me.txtNunoVtB.Name = "txtNunoVtB"
        Me.txtNunoVtB.Size = New System.Drawing.Size(50, 20)
        Me.txtNunoVtB.TabIndex = 40
        Me.txtNunoVtB.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'Label65
        '
        Me.Label65.AutoSize = True
        Me.Label65.Location = New System.Drawing.Point(98, 367)
        Me.Label65.Name = "Label65"
        Me.Label65.Size = New System.Drawing.Size(63, 13)
        Me.Label65.TabIndex = 39
        Me.Label65.Text = "梁巾(mm)"
        '
        'txtNunoVtH
        '
        Me.txtNunoVtH.Location = New System.Drawing.Point(376, 364)
        Me.txtNunoVtH.Name = "txtNunoVtH"
        Me.txtNunoVtH.Size = New System.Drawing.Size(50, 20)
        Me.txtNunoVtH.TabIndex = 38
        Me.txtNunoVtH.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'Label64
        '
        Me.Label64.AutoSize = True
        Me.Label64.Location = New System.Drawing.Point(279, 367)
        Me.Label64.Name = "Label64"
        Me.Label64.Size = New System.Drawing.Size(77, 13)
        Me.Label64.TabIndex = 37
        Me.Label64.Text = "梁せい(mm)"
        '
        'lblnunoVtmsg
        '
        Me.lblnunoVtmsg.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.lblnunoVtmsg.ForeColor = System.Drawing.Color.Blue
        Me.lblnunoVtmsg.Location = New System.Drawing.Point(25, 11)
        Me.lblnunoVtmsg.Name = "lblnunoVtmsg"
        Me.lblnunoVtmsg.Size = New System.Drawing.Size(779, 66)
        Me.lblnunoVtmsg.TabIndex = 21
        Me.lblnunoVtmsg.Text = "検討タイトル"
        '
        'TaoListNunoVt
        '
        Me.TaoListNunoVt.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.TaoListNunoVt.ButtonABackColor = System.Drawing.Color.LightCyan
        Me.TaoListNunoVt.ButtonAText = "[プレビュー]"
        Me.TaoListNunoVt.ButtonAVisible = True
        Me.TaoListNunoVt.ButtonBBackColor = System.Drawing.SystemColors.Control
        Me.TaoListNunoVt.ButtonBText = "ButtonB"
        Me.TaoListNunoVt.ButtonCBackColor = System.Drawing.SystemColors.Control
        Me.TaoListNunoVt.ButtonCText = "ButtonC"
        Me.TaoListNunoVt.ButtonDBackColor = System.Drawing.SystemColors.Control
        Me.TaoListNunoVt.ButtonDText = "ButtonD"
        Me.TaoListNunoVt.ButtonEBackColor = System.Drawing.SystemColors.Control
        Me.TaoListNunoVt.ButtonEText = "ButtonE"
        Me.TaoListNunoVt.ColumnWidthFix = False
        Me.TaoListNunoVt.DelButtonText = "[削除]"
        Me.TaoListNunoVt.DelButtonVisible = False
        Me.TaoListNunoVt.Font = New System.Drawing.Font("ＭＳ ゴシック", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.TaoListNunoVt.FullLineEnabled = True
        Me.TaoListNunoVt.Location = New System.Drawing.Point(0, 88)
        Me.TaoListNunoVt.Margin = New System.Windows.Forms.Padding(0, 0, 3, 0)
        Me.TaoListNunoVt.Name = "TaoListNunoVt"
        Me.TaoListNunoVt.OwnerDraw = True
        Me.TaoListNunoVt.Size = New System.Drawing.Size(826, 260)
        Me.TaoListNunoVt.TabIndex = 25
        Me.TaoListNunoVt.TaoAddButtonText = "[追加]"
        Me.TaoListNunoVt.TaoAddButtonVisible = False
        Me.TaoListNunoVt.taoCheckBoxes = True
        Me.TaoListNunoVt.TaoEditButtonText = "[断面変更編集]"
        Me.TaoListNunoVt.TaoFullLineButtonVisible = False
        Me.TaoListNunoVt.TaoKeyUpDownEnabled = True
        Me.TaoListNunoVt.TaoLableMsgVisible = True
        Me.TaoListNunoVt.TaoMulutiLineButtonVisible = False
        Me.TaoListNunoVt.TaoRedoButtonEnabled = False
        Me.TaoListNunoVt.TaoShowItemsCount = 5
        Me.TaoListNunoVt.TaoSortButtonVisible = False
        Me.TaoListNunoVt.TaoUndoButtonEnabled = False
        Me.TaoListNunoVt.TaoUpDnButtonVisible = False
        Me.TaoListNunoVt.TopIndexKeep = False
        Me.TaoListNunoVt.UpDownIndex = -1
        Me.TaoListNunoVt.UseItemStyle = True
        '
        'Tabbeta
        '
        Me.Tabbeta.Controls.Add(Me.txtviewbetad)
        Me.Tabbeta.Controls.Add(Me.Label60)
        Me.Tabbeta.Controls.Add(Me.lblbetafix)
        Me.Tabbeta.Controls.Add(Me.TaoListViewBeta)
        Me.Tabbeta.Controls.Add(Me.txtbetaans)
        Me.Tabbeta.Location = New System.Drawing.Point(4, 23)
        Me.Tabbeta.Name = "Tabbeta"
        Me.Tabbeta.Size = New System.Drawing.Size(826, 395)
        Me.Tabbeta.TabIndex = 8
        Me.Tabbeta.Text = " ベタ基礎 "
        Me.Tabbeta.UseVisualStyleBackColor = True
        '
        'txtviewbetad
        '
        Me.txtviewbetad.Location = New System.Drawing.Point(122, 280)
        Me.txtviewbetad.Name = "txtviewbetad"
        Me.txtviewbetad.Size = New System.Drawing.Size(69, 20)
        Me.txtviewbetad.TabIndex = 59
        Me.txtviewbetad.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'Label60
        '
        Me.Label60.AutoSize = True
        Me.Label60.Location = New System.Drawing.Point(25, 283)
        Me.Label60.Name = "Label60"
        Me.Label60.Size = New System.Drawing.Size(91, 13)
        Me.Label60.TabIndex = 58
        Me.Label60.Text = "底版厚さ(mm)"
        '
        'lblbetafix
        '
        Me.lblbetafix.ForeColor = System.Drawing.Color.Blue
        Me.lblbetafix.Location = New System.Drawing.Point(12, 10)
        Me.lblbetafix.Name = "lblbetafix"
        Me.lblbetafix.Size = New System.Drawing.Size(806, 43)
        Me.lblbetafix.TabIndex = 56
        Me.lblbetafix.Text = "Label1"
        '
        'TaoListViewBeta
        '
        Me.TaoListViewBeta.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.TaoListViewBeta.ButtonABackColor = System.Drawing.Color.LightCyan
        Me.TaoListViewBeta.ButtonAText = "[基礎伏図・基礎自重]"
        Me.TaoListViewBeta.ButtonAVisible = True
        Me.TaoListViewBeta.ButtonBBackColor = System.Drawing.Color.LightCyan
        Me.TaoListViewBeta.ButtonBText = "[長期ベタ基礎接地圧]"
        Me.TaoListViewBeta.ButtonBVisible = True
        Me.TaoListViewBeta.ButtonCBackColor = System.Drawing.Color.LightCyan
        Me.TaoListViewBeta.ButtonCText = "[個別底版断面算定]"
        Me.TaoListViewBeta.ButtonCVisible = True
        Me.TaoListViewBeta.ButtonDBackColor = System.Drawing.Color.LightCyan
        Me.TaoListViewBeta.ButtonDText = "[全底版断面算定]"
        Me.TaoListViewBeta.ButtonDVisible = True
        Me.TaoListViewBeta.ButtonEBackColor = System.Drawing.SystemColors.Control
        Me.TaoListViewBeta.ButtonEText = "ButtonE"
        Me.TaoListViewBeta.ColumnWidthFix = False
        Me.TaoListViewBeta.DelButtonText = "[削除]"
        Me.TaoListViewBeta.DelButtonVisible = False
        Me.TaoListViewBeta.Font = New System.Drawing.Font("ＭＳ ゴシック", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.TaoListViewBeta.FullLineEnabled = True
        Me.TaoListViewBeta.Location = New System.Drawing.Point(0, 53)
        Me.TaoListViewBeta.Margin = New System.Windows.Forms.Padding(0, 0, 3, 0)
        Me.TaoListViewBeta.Name = "TaoListViewBeta"
        Me.TaoListViewBeta.OwnerDraw = True
        Me.TaoListViewBeta.Size = New System.Drawing.Size(826, 219)
        Me.TaoListViewBeta.TabIndex = 35
        Me.TaoListViewBeta.TaoAddButtonText = "[区間追加]"
        Me.TaoListViewBeta.TaoAddButtonVisible = False
        Me.TaoListViewBeta.taoCheckBoxes = True
        Me.TaoListViewBeta.TaoEditButtonText = "[底版厚さ変更]"
        Me.TaoListViewBeta.TaoFullLineButtonVisible = False
        Me.TaoListViewBeta.TaoKeyUpDownEnabled = True
        Me.TaoListViewBeta.TaoLableMsgVisible = True
        Me.TaoListViewBeta.TaoMulutiLineButtonVisible = False
        Me.TaoListViewBeta.TaoRedoButtonEnabled = False
        Me.TaoListViewBeta.TaoShowItemsCount = 5
        Me.TaoListViewBeta.TaoSortButtonVisible = False
        Me.TaoListViewBeta.TaoUndoButtonEnabled = False
        Me.TaoListViewBeta.TaoUpDnButtonVisible = False
        Me.TaoListViewBeta.TopIndexKeep = False
        Me.TaoListViewBeta.UpDownIndex = -1
        Me.TaoListViewBeta.UseItemStyle = True
        '
        'txtbetaans
        '
        Me.txtbetaans.Location = New System.Drawing.Point(15, 310)
        Me.txtbetaans.Multiline = True
        Me.txtbetaans.Name = "txtbetaans"
        Me.txtbetaans.ScrollBars = System.Windows.Forms.ScrollBars.Both
        Me.txtbetaans.Size = New System.Drawing.Size(735, 73)
        Me.txtbetaans.TabIndex = 57
        Me.txtbetaans.Text = "1234567890123456789012345678901234567890123456789012345678901234567890123456789012" & _
    "345678901234567890"
        '
        'TabBetaFgerd
        '
        Me.TabBetaFgerd.Controls.Add(Me.txtBetaBendH)
        Me.TabBetaFgerd.Controls.Add(Me.Label13)
        Me.TabBetaFgerd.Controls.Add(Me.txtBetaVtB)
        Me.TabBetaFgerd.Controls.Add(Me.Label16)
        Me.TabBetaFgerd.Controls.Add(Me.txtBetaVtH)
        Me.TabBetaFgerd.Controls.Add(Me.Label17)
        Me.TabBetaFgerd.Controls.Add(Me.lblBetaVtmsg)
        Me.TabBetaFgerd.Controls.Add(Me.TaoListBetaVt)
        Me.TabBetaFgerd.Location = New System.Drawing.Point(4, 23)
        Me.TabBetaFgerd.Name = "TabBetaFgerd"
        Me.TabBetaFgerd.Size = New System.Drawing.Size(826, 395)
        Me.TabBetaFgerd.TabIndex = 10
        Me.TabBetaFgerd.Text = "ベタ基礎地中梁断面算定"
        Me.TabBetaFgerd.UseVisualStyleBackColor = True
        '
        'txtBetaBendH
        '
        Me.txtBetaBendH.Location = New System.Drawing.Point(570, 364)
        Me.txtBetaBendH.Name = "txtBetaBendH"
        Me.txtBetaBendH.Size = New System.Drawing.Size(50, 20)
        Me.txtBetaBendH.TabIndex = 50
        Me.txtBetaBendH.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'Label13
        '
        Me.Label13.AutoSize = True
        Me.Label13.Location = New System.Drawing.Point(473, 367)
        Me.Label13.Name = "Label13"
        Me.Label13.Size = New System.Drawing.Size(91, 13)
        Me.Label13.TabIndex = 49
        Me.Label13.Text = "曲げせい(mm)"
        '
        'txtBetaVtB
        '
        Me.txtBetaVtB.Location = New System.Drawing.Point(167, 364)
        Me.txtBetaVtB.Name = "txtBetaVtB"
        Me.txtBetaVtB.Size = New System.Drawing.Size(50, 20)
        Me.txtBetaVtB.TabIndex = 48
        Me.txtBetaVtB.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'Label16
        '
        Me.Label16.AutoSize = True
        Me.Label16.Location = New System.Drawing.Point(98, 367)
        Me.Label16.Name = "Label16"
        Me.Label16.Size = New System.Drawing.Size(63, 13)
        Me.Label16.TabIndex = 47
        Me.Label16.Text = "梁巾(mm)"
        '
        'txtBetaVtH
        '
        Me.txtBetaVtH.Location = New System.Drawing.Point(376, 364)
        Me.txtBetaVtH.Name = "txtBetaVtH"
        Me.txtBetaVtH.Size = New System.Drawing.Size(50, 20)
        Me.txtBetaVtH.TabIndex = 46
        Me.txtBetaVtH.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'Label17
        '
        Me.Label17.AutoSize = True
        Me.Label17.Location = New System.Drawing.Point(279, 367)
        Me.Label17.Name = "Label17"
        Me.Label17.Size = New System.Drawing.Size(77, 13)
        Me.Label17.TabIndex = 45
        Me.Label17.Text = "梁せい(mm)"
        '
        'lblBetaVtmsg
        '
        Me.lblBetaVtmsg.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.lblBetaVtmsg.ForeColor = System.Drawing.Color.Blue
        Me.lblBetaVtmsg.Location = New System.Drawing.Point(25, 11)
        Me.lblBetaVtmsg.Name = "lblBetaVtmsg"
        Me.lblBetaVtmsg.Size = New System.Drawing.Size(779, 66)
        Me.lblBetaVtmsg.TabIndex = 43
        Me.lblBetaVtmsg.Text = "検討タイトル"
        '
        'TaoListBetaVt
        '
        Me.TaoListBetaVt.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.TaoListBetaVt.ButtonABackColor = System.Drawing.Color.LightCyan
        Me.TaoListBetaVt.ButtonAText = "[プレビュー]"
        Me.TaoListBetaVt.ButtonAVisible = True
        Me.TaoListBetaVt.ButtonBBackColor = System.Drawing.SystemColors.Control
        Me.TaoListBetaVt.ButtonBText = "ButtonB"
        Me.TaoListBetaVt.ButtonCBackColor = System.Drawing.SystemColors.Control
        Me.TaoListBetaVt.ButtonCText = "ButtonC"
        Me.TaoListBetaVt.ButtonDBackColor = System.Drawing.SystemColors.Control
        Me.TaoListBetaVt.ButtonDText = "ButtonD"
        Me.TaoListBetaVt.ButtonEBackColor = System.Drawing.SystemColors.Control
        Me.TaoListBetaVt.ButtonEText = "ButtonE"
        Me.TaoListBetaVt.ColumnWidthFix = False
        Me.TaoListBetaVt.DelButtonText = "[削除]"
        Me.TaoListBetaVt.DelButtonVisible = False
        Me.TaoListBetaVt.Font = New System.Drawing.Font("ＭＳ ゴシック", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.TaoListBetaVt.FullLineEnabled = True
        Me.TaoListBetaVt.Location = New System.Drawing.Point(0, 88)
        Me.TaoListBetaVt.Margin = New System.Windows.Forms.Padding(0, 0, 3, 0)
        Me.TaoListBetaVt.Name = "TaoListBetaVt"
        Me.TaoListBetaVt.OwnerDraw = True
        Me.TaoListBetaVt.Size = New System.Drawing.Size(826, 260)
        Me.TaoListBetaVt.TabIndex = 44
        Me.TaoListBetaVt.TaoAddButtonText = "[追加]"
        Me.TaoListBetaVt.TaoAddButtonVisible = False
        Me.TaoListBetaVt.taoCheckBoxes = True
        Me.TaoListBetaVt.TaoEditButtonText = "[断面変更編集]"
        Me.TaoListBetaVt.TaoFullLineButtonVisible = False
        Me.TaoListBetaVt.TaoKeyUpDownEnabled = True
        Me.TaoListBetaVt.TaoLableMsgVisible = True
        Me.TaoListBetaVt.TaoMulutiLineButtonVisible = False
        Me.TaoListBetaVt.TaoRedoButtonEnabled = False
        Me.TaoListBetaVt.TaoShowItemsCount = 5
        Me.TaoListBetaVt.TaoSortButtonVisible = False
        Me.TaoListBetaVt.TaoUndoButtonEnabled = False
        Me.TaoListBetaVt.TaoUpDnButtonVisible = False
        Me.TaoListBetaVt.TopIndexKeep = False
        Me.TaoListBetaVt.UpDownIndex = -1
        Me.TaoListBetaVt.UseItemStyle = True
        '
        'TabTentou
        '
        Me.TabTentou.Controls.Add(Me.txttowerratio)
        Me.TabTentou.Controls.Add(Me.txttentouratio)
        Me.TabTentou.Controls.Add(Me.Label10)
        Me.TabTentou.Controls.Add(Me.txttentoulen)
        Me.TabTentou.Controls.Add(Me.Label9)
        Me.TabTentou.Controls.Add(Me.txttentouspan)
        Me.TabTentou.Controls.Add(Me.Label1)
        Me.TabTentou.Controls.Add(Me.Label6)
        Me.TabTentou.Controls.Add(Me.Label4)
        Me.TabTentou.Controls.Add(Me.txtsqrsize)
        Me.TabTentou.Controls.Add(Me.cmdtentoucalc)
        Me.TabTentou.Controls.Add(Me.txttentousiki)
        Me.TabTentou.Controls.Add(Me.txttentoum)
        Me.TabTentou.Controls.Add(Me.Label11)
        Me.TabTentou.Location = New System.Drawing.Point(4, 23)
        Me.TabTentou.Name = "TabTentou"
        Me.TabTentou.Size = New System.Drawing.Size(826, 395)
        Me.TabTentou.TabIndex = 2
        Me.TabTentou.Text = " 転倒モーメント "
        Me.TabTentou.UseVisualStyleBackColor = True
        '
        'txttowerratio
        '
        Me.txttowerratio.Location = New System.Drawing.Point(31, 32)
        Me.txttowerratio.Multiline = True
        Me.txttowerratio.Name = "txttowerratio"
        Me.txttowerratio.ScrollBars = System.Windows.Forms.ScrollBars.Both
        Me.txttowerratio.Size = New System.Drawing.Size(612, 101)
        Me.txttowerratio.TabIndex = 41
        '
        'txttentouratio
        '
        Me.txttentouratio.Location = New System.Drawing.Point(675, 266)
        Me.txttentouratio.Name = "txttentouratio"
        Me.txttentouratio.Size = New System.Drawing.Size(60, 20)
        Me.txttentouratio.TabIndex = 40
        '
        'Label10
        '
        Me.Label10.AutoSize = True
        Me.Label10.Location = New System.Drawing.Point(515, 269)
        Me.Label10.Name = "Label10"
        Me.Label10.Size = New System.Drawing.Size(154, 13)
        Me.Label10.TabIndex = 39
        Me.Label10.Text = "短期設計地反力(kN/㎡)"
        '
        'txttentoulen
        '
        Me.txttentoulen.Location = New System.Drawing.Point(439, 266)
        Me.txttentoulen.Name = "txttentoulen"
        Me.txttentoulen.Size = New System.Drawing.Size(60, 20)
        Me.txttentoulen.TabIndex = 38
        '
        'Label9
        '
        Me.Label9.AutoSize = True
        Me.Label9.Location = New System.Drawing.Point(251, 269)
        Me.Label9.Name = "Label9"
        Me.Label9.Size = New System.Drawing.Size(182, 13)
        Me.Label9.TabIndex = 37
        Me.Label9.Text = "転倒モーメント負担長さ(m)"
        '
        'txttentouspan
        '
        Me.txttentouspan.Location = New System.Drawing.Point(173, 266)
        Me.txttentouspan.Name = "txttentouspan"
        Me.txttentouspan.Size = New System.Drawing.Size(61, 20)
        Me.txttentouspan.TabIndex = 36
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Location = New System.Drawing.Point(41, 269)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(126, 13)
        Me.Label1.TabIndex = 35
        Me.Label1.Text = "転倒検討スパン(m)"
        '
        'Label6
        '
        Me.Label6.AutoSize = True
        Me.Label6.Location = New System.Drawing.Point(34, 298)
        Me.Label6.Name = "Label6"
        Me.Label6.Size = New System.Drawing.Size(63, 13)
        Me.Label6.TabIndex = 33
        Me.Label6.Text = "矩形換算"
        '
        'Label4
        '
        Me.Label4.AutoSize = True
        Me.Label4.Location = New System.Drawing.Point(30, 16)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(49, 13)
        Me.Label4.TabIndex = 31
        Me.Label4.Text = "塔状比"
        '
        'txtsqrsize
        '
        Me.txtsqrsize.Location = New System.Drawing.Point(31, 314)
        Me.txtsqrsize.Multiline = True
        Me.txtsqrsize.Name = "txtsqrsize"
        Me.txtsqrsize.ScrollBars = System.Windows.Forms.ScrollBars.Vertical
        Me.txtsqrsize.Size = New System.Drawing.Size(735, 70)
        Me.txtsqrsize.TabIndex = 30
        '
        'cmdtentoucalc
        '
        Me.cmdtentoucalc.Location = New System.Drawing.Point(691, 11)
        Me.cmdtentoucalc.Name = "cmdtentoucalc"
        Me.cmdtentoucalc.Size = New System.Drawing.Size(75, 23)
        Me.cmdtentoucalc.TabIndex = 27
        Me.cmdtentoucalc.Text = "計算"
        Me.cmdtentoucalc.UseVisualStyleBackColor = True
        '
        'txttentousiki
        '
        Me.txttentousiki.Location = New System.Drawing.Point(30, 175)
        Me.txttentousiki.Multiline = True
        Me.txttentousiki.Name = "txttentousiki"
        Me.txttentousiki.ScrollBars = System.Windows.Forms.ScrollBars.Vertical
        Me.txttentousiki.Size = New System.Drawing.Size(735, 85)
        Me.txttentousiki.TabIndex = 19
        Me.txttentousiki.Text = "txttentousiki"
        '
        'txttentoum
        '
        Me.txttentoum.Location = New System.Drawing.Point(196, 152)
        Me.txttentoum.Name = "txttentoum"
        Me.txttentoum.Size = New System.Drawing.Size(77, 20)
        Me.txttentoum.TabIndex = 2
        Me.txttentoum.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'Label11
        '
        Me.Label11.AutoSize = True
        Me.Label11.Location = New System.Drawing.Point(27, 155)
        Me.Label11.Name = "Label11"
        Me.Label11.Size = New System.Drawing.Size(154, 13)
        Me.Label11.TabIndex = 1
        Me.Label11.Text = "転倒モーメント(kN・m)"
        '
        'lbltitle
        '
        Me.lbltitle.BackColor = System.Drawing.Color.LightCyan
        Me.lbltitle.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.lbltitle.Dock = System.Windows.Forms.DockStyle.Top
        Me.lbltitle.Location = New System.Drawing.Point(0, 0)
        Me.lbltitle.Name = "lbltitle"
        Me.lbltitle.Size = New System.Drawing.Size(834, 27)
        Me.lbltitle.TabIndex = 1
        Me.lbltitle.Text = "基礎の設計"
        Me.lbltitle.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'Panel1
        '
        Me.Panel1.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.Panel1.Controls.Add(Me.Button1)
        Me.Panel1.Controls.Add(Me.cmdKisoWeight)
        Me.Panel1.Controls.Add(Me.cmdPrintOut)
        Me.Panel1.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.Panel1.Location = New System.Drawing.Point(0, 447)
        Me.Panel1.Name = "Panel1"
        Me.Panel1.Size = New System.Drawing.Size(834, 49)
        Me.Panel1.TabIndex = 2
        '
        'Button1
        '
        Me.Button1.Location = New System.Drawing.Point(387, 13)
        Me.Button1.Name = "Button1"
        Me.Button1.Size = New System.Drawing.Size(139, 23)
        Me.Button1.TabIndex = 2
        Me.Button1.Text = "直交梁"
        Me.Button1.UseVisualStyleBackColor = True
        Me.Button1.Visible = False
        '
        'cmdKisoWeight
        '
        Me.cmdKisoWeight.Location = New System.Drawing.Point(212, 13)
        Me.cmdKisoWeight.Name = "cmdKisoWeight"
        Me.cmdKisoWeight.Size = New System.Drawing.Size(139, 23)
        Me.cmdKisoWeight.TabIndex = 1
        Me.cmdKisoWeight.Text = "基礎の重量と重心"
        Me.cmdKisoWeight.UseVisualStyleBackColor = True
        '
        'cmdPrintOut
        '
        Me.cmdPrintOut.Location = New System.Drawing.Point(40, 13)
        Me.cmdPrintOut.Name = "cmdPrintOut"
        Me.cmdPrintOut.Size = New System.Drawing.Size(139, 23)
        Me.cmdPrintOut.TabIndex = 0
        Me.cmdPrintOut.Text = "基礎プリント"
        Me.cmdPrintOut.UseVisualStyleBackColor = True
        '
        'Label51
        '
        Me.Label51.AutoSize = True
        Me.Label51.Location = New System.Drawing.Point(15, 16)
        Me.Label51.Name = "Label51"
        Me.Label51.Size = New System.Drawing.Size(73, 12)
        Me.Label51.TabIndex = 34
        '
        'Label52
        '
        Me.Label52.AutoSize = True
        Me.Label52.Location = New System.Drawing.Point(15, 34)
        Me.Label52.Name = "Label52"
        Me.Label52.Size = New System.Drawing.Size(73, 12)
        Me.Label52.TabIndex = 35
        '
        'Label53
        '
        Me.Label53.AutoSize = True
        Me.Label53.Location = New System.Drawing.Point(15, 57)
        Me.Label53.Name = "Label53"
        Me.Label53.Size = New System.Drawing.Size(73, 12)
        Me.Label53.TabIndex = 36
        '
        'Label54
        '
        Me.Label54.AutoSize = True
        Me.Label54.Location = New System.Drawing.Point(112, 16)
        Me.Label54.Name = "Label54"
        Me.Label54.Size = New System.Drawing.Size(73, 12)
        Me.Label54.TabIndex = 37
        '
        'Label55
        '
        Me.Label55.AutoSize = True
        Me.Label55.Location = New System.Drawing.Point(112, 34)
        Me.Label55.Name = "Label55"
        Me.Label55.Size = New System.Drawing.Size(67, 12)
        Me.Label55.TabIndex = 38
        '
        'Label56
        '
        Me.Label56.AutoSize = True
        Me.Label56.Location = New System.Drawing.Point(112, 57)
        Me.Label56.Name = "Label56"
        Me.Label56.Size = New System.Drawing.Size(69, 12)
        Me.Label56.TabIndex = 39
        '
        'frmkiso
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(7.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.Color.White
        Me.ClientSize = New System.Drawing.Size(834, 496)
        Me.Controls.Add(Me.Panel1)
        Me.Controls.Add(Me.lbltitle)
        Me.Controls.Add(Me.TabControl1)
        Me.Font = New System.Drawing.Font("ＭＳ ゴシック", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.MaximumSize = New System.Drawing.Size(850, 535)
        Me.MinimumSize = New System.Drawing.Size(850, 535)
        Me.Name = "frmkiso"
        Me.TabControl1.ResumeLayout(False)
        Me.Tabdesign.ResumeLayout(False)
        Me.Tabdesign.PerformLayout()
        Me.grpcheck.ResumeLayout(False)
        Me.grpcheck.PerformLayout()
        Me.grpshortfe.ResumeLayout(False)
        Me.grpshortfe.PerformLayout()
        Me.TabPage1.ResumeLayout(False)
        Me.TabPage1.PerformLayout()
        Me.grprc.ResumeLayout(False)
        Me.grprc.PerformLayout()
        Me.grpBoxBeta.ResumeLayout(False)
        Me.grpBoxBeta.PerformLayout()
        CType(Me.picBeta, System.ComponentModel.ISupportInitialize).EndInit()
        Me.grpboxNuno.ResumeLayout(False)
        Me.grpboxNuno.PerformLayout()
        CType(Me.picNuno, System.ComponentModel.ISupportInitialize).EndInit()
        Me.Tabnuno.ResumeLayout(False)
        Me.Tabnuno.PerformLayout()
        Me.TabNunoFgerd.ResumeLayout(False)
        Me.TabNunoFgerd.PerformLayout()
        Me.Tabbeta.ResumeLayout(False)
        Me.Tabbeta.PerformLayout()
        Me.TabBetaFgerd.ResumeLayout(False)
        Me.TabBetaFgerd.PerformLayout()
        Me.TabTentou.ResumeLayout(False)
        Me.TabTentou.PerformLayout()
        Me.Panel1.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub
End Class
