Partial Class frmgene
    Inherits System.Windows.Forms.Form

    'メモ: 以下のプロシージャは Windows フォーム デザイナーで必要です。
    'Windows フォーム デザイナーを使用して変更できます。  
    'コード エディターを使って変更しないでください。
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmgene))
        Me.TabControl1 = New System.Windows.Forms.TabControl()
        Me.gene = New System.Windows.Forms.TabPage()
        Me.Button1 = New System.Windows.Forms.Button()
        Me.lblerr = New System.Windows.Forms.Label()
        Me.damytext = New System.Windows.Forms.TextBox()
        Me.cmbdesigner = New System.Windows.Forms.ComboBox()
        Me.Label62 = New System.Windows.Forms.Label()
        Me.txtdesigner = New System.Windows.Forms.TextBox()
        Me.txtMemo = New System.Windows.Forms.TextBox()
        Me.Label14 = New System.Windows.Forms.Label()
        Me.txtCover = New System.Windows.Forms.TextBox()
        Me.cmdmakedesigner = New System.Windows.Forms.Button()
        Me.txtOfficeTel = New System.Windows.Forms.TextBox()
        Me.Label13 = New System.Windows.Forms.Label()
        Me.txtOfficeAddress = New System.Windows.Forms.TextBox()
        Me.Label12 = New System.Windows.Forms.Label()
        Me.txtOfficePostNo = New System.Windows.Forms.TextBox()
        Me.Label11 = New System.Windows.Forms.Label()
        Me.Label9 = New System.Windows.Forms.Label()
        Me.txtOfficeNo = New System.Windows.Forms.TextBox()
        Me.lblofficeno = New System.Windows.Forms.Label()
        Me.txtOfficeReg = New System.Windows.Forms.TextBox()
        Me.cmbOfficeLicence = New System.Windows.Forms.ComboBox()
        Me.Label8 = New System.Windows.Forms.Label()
        Me.txtOffice = New System.Windows.Forms.TextBox()
        Me.Label7 = New System.Windows.Forms.Label()
        Me.Label6 = New System.Windows.Forms.Label()
        Me.txtDesignerNo = New System.Windows.Forms.TextBox()
        Me.lbldesignerno = New System.Windows.Forms.Label()
        Me.txtDesignerReg = New System.Windows.Forms.TextBox()
        Me.cmbLicence = New System.Windows.Forms.ComboBox()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.chkTeiAdd = New System.Windows.Forms.CheckBox()
        Me.txtHouseName = New System.Windows.Forms.TextBox()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.struct = New System.Windows.Forms.TabPage()
        Me.cmbstructure = New System.Windows.Forms.ComboBox()
        Me.GroupBox1 = New System.Windows.Forms.GroupBox()
        Me.GroupBox4 = New System.Windows.Forms.GroupBox()
        Me.chkpowerwall = New System.Windows.Forms.CheckBox()
        Me.GroupBox6 = New System.Windows.Forms.GroupBox()
        Me.optyanekind3 = New System.Windows.Forms.RadioButton()
        Me.optyanekind1 = New System.Windows.Forms.RadioButton()
        Me.optyanekind2 = New System.Windows.Forms.RadioButton()
        Me.Label29 = New System.Windows.Forms.Label()
        Me.optreilen3 = New System.Windows.Forms.RadioButton()
        Me.Label10 = New System.Windows.Forms.Label()
        Me.optreilen2 = New System.Windows.Forms.RadioButton()
        Me.Label5 = New System.Windows.Forms.Label()
        Me.optreilen1 = New System.Windows.Forms.RadioButton()
        Me.cmdyanehei = New System.Windows.Forms.Button()
        Me.txtMaxHei = New System.Windows.Forms.TextBox()
        Me.Label26 = New System.Windows.Forms.Label()
        Me.txtNokiHei = New System.Windows.Forms.TextBox()
        Me.Label27 = New System.Windows.Forms.Label()
        Me.txtYaneHei = New System.Windows.Forms.TextBox()
        Me.Label28 = New System.Windows.Forms.Label()
        Me.txt4Fhei = New System.Windows.Forms.TextBox()
        Me.Label25 = New System.Windows.Forms.Label()
        Me.txt3Fhei = New System.Windows.Forms.TextBox()
        Me.Label24 = New System.Windows.Forms.Label()
        Me.txt2Fhei = New System.Windows.Forms.TextBox()
        Me.Label23 = New System.Windows.Forms.Label()
        Me.txt1Fhei = New System.Windows.Forms.TextBox()
        Me.Label22 = New System.Windows.Forms.Label()
        Me.txtGLhei = New System.Windows.Forms.TextBox()
        Me.Label21 = New System.Windows.Forms.Label()
        Me.txtDodaiH = New System.Windows.Forms.TextBox()
        Me.Label20 = New System.Windows.Forms.Label()
        Me.txtYaneKoubai = New System.Windows.Forms.TextBox()
        Me.Label19 = New System.Windows.Forms.Label()
        Me.txtModule = New System.Windows.Forms.TextBox()
        Me.Label18 = New System.Windows.Forms.Label()
        Me.chkJyunTaika = New System.Windows.Forms.CheckBox()
        Me.Label17 = New System.Windows.Forms.Label()
        Me.chkPenthouse = New System.Windows.Forms.CheckBox()
        Me.cmbKaisuu = New System.Windows.Forms.ComboBox()
        Me.Label16 = New System.Windows.Forms.Label()
        Me.txtHouseUse = New System.Windows.Forms.TextBox()
        Me.Label15 = New System.Windows.Forms.Label()
        Me.address = New System.Windows.Forms.TabPage()
        Me.GroupSnow = New System.Windows.Forms.GroupBox()
        Me.Label43 = New System.Windows.Forms.Label()
        Me.chkSnowBD = New System.Windows.Forms.CheckBox()
        Me.chkSnowJisin = New System.Windows.Forms.CheckBox()
        Me.chkSnowZone = New System.Windows.Forms.CheckBox()
        Me.txtSnowWei = New System.Windows.Forms.TextBox()
        Me.Label38 = New System.Windows.Forms.Label()
        Me.txtSnowHei = New System.Windows.Forms.TextBox()
        Me.Label37 = New System.Windows.Forms.Label()
        Me.GroupWind = New System.Windows.Forms.GroupBox()
        Me.txtWindLn = New System.Windows.Forms.TextBox()
        Me.Label36 = New System.Windows.Forms.Label()
        Me.cmbVo = New System.Windows.Forms.ComboBox()
        Me.Label35 = New System.Windows.Forms.Label()
        Me.cmbWzone = New System.Windows.Forms.ComboBox()
        Me.Label34 = New System.Windows.Forms.Label()
        Me.GroupJisin = New System.Windows.Forms.GroupBox()
        Me.Label44 = New System.Windows.Forms.Label()
        Me.Label33 = New System.Windows.Forms.Label()
        Me.txtNanjyakuValue = New System.Windows.Forms.TextBox()
        Me.Label32 = New System.Windows.Forms.Label()
        Me.txtNanjyakuName = New System.Windows.Forms.TextBox()
        Me.chkNanjyaku = New System.Windows.Forms.CheckBox()
        Me.txtStanderdCo = New System.Windows.Forms.TextBox()
        Me.Label31 = New System.Windows.Forms.Label()
        Me.cmbEzone = New System.Windows.Forms.ComboBox()
        Me.Label30 = New System.Windows.Forms.Label()
        Me.txtHouseAddress = New System.Windows.Forms.TextBox()
        Me.lblhouseaddress = New System.Windows.Forms.Label()
        Me.material = New System.Windows.Forms.TabPage()
        Me.lblshearbar = New System.Windows.Forms.Label()
        Me.cmdshearbaredit = New System.Windows.Forms.Button()
        Me.lblbasebar = New System.Windows.Forms.Label()
        Me.cmdbasebaredit = New System.Windows.Forms.Button()
        Me.lblfgbar = New System.Windows.Forms.Label()
        Me.cmdfgbaredit = New System.Windows.Forms.Button()
        Me.lblsteelbar = New System.Windows.Forms.Label()
        Me.cmdsteelbaredit = New System.Windows.Forms.Button()
        Me.lblconcrete = New System.Windows.Forms.Label()
        Me.cmdconcreteedit = New System.Windows.Forms.Button()
        Me.lblkisof = New System.Windows.Forms.Label()
        Me.cmdkisofedit = New System.Windows.Forms.Button()
        Me.lblll = New System.Windows.Forms.Label()
        Me.cmdlledit = New System.Windows.Forms.Button()
        Me.siyou = New System.Windows.Forms.TabPage()
        Me.lbljyusyu = New System.Windows.Forms.Label()
        Me.cmdjyusyuedit = New System.Windows.Forms.Button()
        Me.lbljoint = New System.Windows.Forms.Label()
        Me.lblhorizon = New System.Windows.Forms.Label()
        Me.lblhinwall = New System.Windows.Forms.Label()
        Me.lblewall = New System.Windows.Forms.Label()
        Me.lblfinish = New System.Windows.Forms.Label()
        Me.cmdjointedit = New System.Windows.Forms.Button()
        Me.cmdhorizonedit = New System.Windows.Forms.Button()
        Me.cmdhinwalledit = New System.Windows.Forms.Button()
        Me.cmdewalledit = New System.Windows.Forms.Button()
        Me.cmdfinishedit = New System.Windows.Forms.Button()
        Me.design = New System.Windows.Forms.TabPage()
        Me.cmddesigncomment = New System.Windows.Forms.Button()
        Me.GroupBox3 = New System.Windows.Forms.GroupBox()
        Me.txtnote = New System.Windows.Forms.TextBox()
        Me.cmbNote = New System.Windows.Forms.ComboBox()
        Me.Label64 = New System.Windows.Forms.Label()
        Me.TaoListViewNote = New cyvaRia.TaoListView()
        Me.cmdeditadd = New System.Windows.Forms.Button()
        Me.txtNoteComment = New System.Windows.Forms.TextBox()
        Me.Label65 = New System.Windows.Forms.Label()
        Me.Label66 = New System.Windows.Forms.Label()
        Me.cmdNoteDn = New System.Windows.Forms.Button()
        Me.cmdNoteUp = New System.Windows.Forms.Button()
        Me.cmdNoteDel = New System.Windows.Forms.Button()
        Me.lstNote = New System.Windows.Forms.ListBox()
        Me.Label63 = New System.Windows.Forms.Label()
        Me.lblHousin = New System.Windows.Forms.Label()
        Me.Label42 = New System.Windows.Forms.Label()
        Me.wood = New System.Windows.Forms.TabPage()
        Me.chkfileadd = New System.Windows.Forms.CheckBox()
        Me.cmdbuisankou = New System.Windows.Forms.Button()
        Me.cmdwoodsankou = New System.Windows.Forms.Button()
        Me.cmdAllowNew = New System.Windows.Forms.Button()
        Me.cmdAllowFileOpen = New System.Windows.Forms.Button()
        Me.txtWoodFile = New System.Windows.Forms.TextBox()
        Me.Label79 = New System.Windows.Forms.Label()
        Me.GroupBox5 = New System.Windows.Forms.GroupBox()
        Me.txtWoodYoung = New System.Windows.Forms.TextBox()
        Me.Label78 = New System.Windows.Forms.Label()
        Me.txtWoodFm = New System.Windows.Forms.TextBox()
        Me.Label77 = New System.Windows.Forms.Label()
        Me.txtWoodFs = New System.Windows.Forms.TextBox()
        Me.Label76 = New System.Windows.Forms.Label()
        Me.txtWoodFb = New System.Windows.Forms.TextBox()
        Me.Label75 = New System.Windows.Forms.Label()
        Me.txtWoodFt = New System.Windows.Forms.TextBox()
        Me.Label74 = New System.Windows.Forms.Label()
        Me.txtWoodFc = New System.Windows.Forms.TextBox()
        Me.Label73 = New System.Windows.Forms.Label()
        Me.txtWoodPit = New System.Windows.Forms.TextBox()
        Me.Label72 = New System.Windows.Forms.Label()
        Me.cmbWoodName = New System.Windows.Forms.ComboBox()
        Me.Label71 = New System.Windows.Forms.Label()
        Me.txtWoodBD = New System.Windows.Forms.TextBox()
        Me.Label70 = New System.Windows.Forms.Label()
        Me.cmbWoodM = New System.Windows.Forms.ComboBox()
        Me.Label69 = New System.Windows.Forms.Label()
        Me.txtBuiName = New System.Windows.Forms.TextBox()
        Me.Label68 = New System.Windows.Forms.Label()
        Me.TaoListView1 = New cyvaRia.TaoListView()
        Me.kiso = New System.Windows.Forms.TabPage()
        Me.grpcheck = New System.Windows.Forms.GroupBox()
        Me.chkKisoWeight = New System.Windows.Forms.CheckBox()
        Me.chkKisoBousitu = New System.Windows.Forms.CheckBox()
        Me.chkVtFGCalcType = New System.Windows.Forms.CheckBox()
        Me.txtBousitu = New System.Windows.Forms.TextBox()
        Me.txt1FLoad = New System.Windows.Forms.TextBox()
        Me.chkKisoTM = New System.Windows.Forms.CheckBox()
        Me.chk1FLoad = New System.Windows.Forms.CheckBox()
        Me.damyButton = New System.Windows.Forms.Button()
        Me.grprc = New System.Windows.Forms.GroupBox()
        Me.cmbshearbar = New System.Windows.Forms.ComboBox()
        Me.Label60 = New System.Windows.Forms.Label()
        Me.cmbBaseBar = New System.Windows.Forms.ComboBox()
        Me.Label86 = New System.Windows.Forms.Label()
        Me.cmbMainBar = New System.Windows.Forms.ComboBox()
        Me.Label85 = New System.Windows.Forms.Label()
        Me.cmbBar = New System.Windows.Forms.ComboBox()
        Me.Label84 = New System.Windows.Forms.Label()
        Me.cmbConcrete = New System.Windows.Forms.ComboBox()
        Me.Label83 = New System.Windows.Forms.Label()
        Me.cmdKisoComment = New System.Windows.Forms.Button()
        Me.txtKisoFactor = New System.Windows.Forms.TextBox()
        Me.Label82 = New System.Windows.Forms.Label()
        Me.cmbKisoF = New System.Windows.Forms.ComboBox()
        Me.Label81 = New System.Windows.Forms.Label()
        Me.cmbKiso = New System.Windows.Forms.ComboBox()
        Me.Label80 = New System.Windows.Forms.Label()
        Me.grpboxNuno = New System.Windows.Forms.GroupBox()
        Me.Label45 = New System.Windows.Forms.Label()
        Me.Label41 = New System.Windows.Forms.Label()
        Me.Label40 = New System.Windows.Forms.Label()
        Me.Label39 = New System.Windows.Forms.Label()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.Label88 = New System.Windows.Forms.Label()
        Me.txtKisoGmh = New System.Windows.Forms.TextBox()
        Me.txtKisoB = New System.Windows.Forms.TextBox()
        Me.txtKisoBd = New System.Windows.Forms.TextBox()
        Me.txtKisoNh = New System.Windows.Forms.TextBox()
        Me.txtKisoTh = New System.Windows.Forms.TextBox()
        Me.txtKisoTb = New System.Windows.Forms.TextBox()
        Me.picNuno = New System.Windows.Forms.PictureBox()
        Me.grpBoxBeta = New System.Windows.Forms.GroupBox()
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
        Me.calc = New System.Windows.Forms.TabPage()
        Me.GroupBox2 = New System.Windows.Forms.GroupBox()
        Me.cmddesign = New System.Windows.Forms.Button()
        Me.GroupRankS = New System.Windows.Forms.GroupBox()
        Me.optSnow2 = New System.Windows.Forms.RadioButton()
        Me.optSnow1 = New System.Windows.Forms.RadioButton()
        Me.GroupRankW = New System.Windows.Forms.GroupBox()
        Me.optWind2 = New System.Windows.Forms.RadioButton()
        Me.optWind1 = New System.Windows.Forms.RadioButton()
        Me.GroupRankJ2 = New System.Windows.Forms.GroupBox()
        Me.optJinsinS3 = New System.Windows.Forms.RadioButton()
        Me.optJinsinS2 = New System.Windows.Forms.RadioButton()
        Me.optJinsinS1 = New System.Windows.Forms.RadioButton()
        Me.GroupRankJ1 = New System.Windows.Forms.GroupBox()
        Me.optJinsinK3 = New System.Windows.Forms.RadioButton()
        Me.optJinsinK2 = New System.Windows.Forms.RadioButton()
        Me.optJinsinK1 = New System.Windows.Forms.RadioButton()
        Me.lblmsg = New System.Windows.Forms.Label()
        Me.MenuStrip1 = New System.Windows.Forms.MenuStrip()
        Me.mnuFile = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuFileOK = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuFileCancel = New System.Windows.Forms.ToolStripMenuItem()
        Me.ComboBox8 = New System.Windows.Forms.ComboBox()
        Me.Label51 = New System.Windows.Forms.Label()
        Me.ComboBox9 = New System.Windows.Forms.ComboBox()
        Me.TextBox17 = New System.Windows.Forms.TextBox()
        Me.Label52 = New System.Windows.Forms.Label()
        Me.TextBox18 = New System.Windows.Forms.TextBox()
        Me.Label53 = New System.Windows.Forms.Label()
        Me.TextBox19 = New System.Windows.Forms.TextBox()
        Me.Label54 = New System.Windows.Forms.Label()
        Me.TextBox20 = New System.Windows.Forms.TextBox()
        Me.Label55 = New System.Windows.Forms.Label()
        Me.TextBox21 = New System.Windows.Forms.TextBox()
        Me.Label56 = New System.Windows.Forms.Label()
        Me.TextBox22 = New System.Windows.Forms.TextBox()
        Me.Label57 = New System.Windows.Forms.Label()
        Me.ComboBox10 = New System.Windows.Forms.ComboBox()
        Me.Label58 = New System.Windows.Forms.Label()
        Me.ComboBox11 = New System.Windows.Forms.ComboBox()
        Me.Label59 = New System.Windows.Forms.Label()
        Me.ListView2 = New System.Windows.Forms.ListView()
        Me.txtundo = New System.Windows.Forms.TextBox()
        Me.ToolTip1 = New System.Windows.Forms.ToolTip(Me.components)
        Me.cmdundo = New System.Windows.Forms.Button()
        Me.cmdredo = New System.Windows.Forms.Button()
        Me.ErrToolTip = New System.Windows.Forms.ToolTip(Me.components)
        Me.Panel1 = New System.Windows.Forms.Panel()
        Me.lblundo = New System.Windows.Forms.Label()
        Me.TabControl1.SuspendLayout()
        Me.gene.SuspendLayout()
        Me.struct.SuspendLayout()
        Me.GroupBox1.SuspendLayout()
        Me.GroupBox4.SuspendLayout()
        Me.GroupBox6.SuspendLayout()
        Me.address.SuspendLayout()
        Me.GroupSnow.SuspendLayout()
        Me.GroupWind.SuspendLayout()
        Me.GroupJisin.SuspendLayout()
        Me.material.SuspendLayout()
        Me.siyou.SuspendLayout()
        Me.design.SuspendLayout()
        Me.GroupBox3.SuspendLayout()
        Me.wood.SuspendLayout()
        Me.GroupBox5.SuspendLayout()
        Me.kiso.SuspendLayout()
        Me.grpcheck.SuspendLayout()
        Me.grprc.SuspendLayout()
        Me.grpboxNuno.SuspendLayout()
        CType(Me.picNuno, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.grpBoxBeta.SuspendLayout()
        CType(Me.picBeta, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.calc.SuspendLayout()
        Me.GroupBox2.SuspendLayout()
        Me.GroupRankS.SuspendLayout()
        Me.GroupRankW.SuspendLayout()
        Me.GroupRankJ2.SuspendLayout()
        Me.GroupRankJ1.SuspendLayout()
        Me.MenuStrip1.SuspendLayout()
        Me.Panel1.SuspendLayout()
        Me.SuspendLayout()
        '
        'TabControl1
        '
        Me.TabControl1.Controls.Add(Me.gene)
        Me.TabControl1.Controls.Add(Me.struct)
        Me.TabControl1.Controls.Add(Me.address)
        Me.TabControl1.Controls.Add(Me.material)
        Me.TabControl1.Controls.Add(Me.siyou)
        Me.TabControl1.Controls.Add(Me.design)
        Me.TabControl1.Controls.Add(Me.wood)
        Me.TabControl1.Controls.Add(Me.kiso)
        Me.TabControl1.Controls.Add(Me.calc)
        Me.TabControl1.Location = New System.Drawing.Point(0, 24)
        Me.TabControl1.Name = "TabControl1"
        Me.TabControl1.SelectedIndex = 0
        Me.TabControl1.Size = New System.Drawing.Size(704, 475)
        Me.TabControl1.TabIndex = 0
        '
        'gene
        '
        Me.gene.Controls.Add(Me.Button1)
        Me.gene.Controls.Add(Me.lblerr)
        Me.gene.Controls.Add(Me.damytext)
        Me.gene.Controls.Add(Me.cmbdesigner)
        Me.gene.Controls.Add(Me.Label62)
        Me.gene.Controls.Add(Me.txtdesigner)
        Me.gene.Controls.Add(Me.txtMemo)
        Me.gene.Controls.Add(Me.Label14)
        Me.gene.Controls.Add(Me.txtCover)
        Me.gene.Controls.Add(Me.cmdmakedesigner)
        Me.gene.Controls.Add(Me.txtOfficeTel)
        Me.gene.Controls.Add(Me.Label13)
        Me.gene.Controls.Add(Me.txtOfficeAddress)
        Me.gene.Controls.Add(Me.Label12)
        Me.gene.Controls.Add(Me.txtOfficePostNo)
        Me.gene.Controls.Add(Me.Label11)
        Me.gene.Controls.Add(Me.Label9)
        Me.gene.Controls.Add(Me.txtOfficeNo)
        Me.gene.Controls.Add(Me.lblofficeno)
        Me.gene.Controls.Add(Me.txtOfficeReg)
        Me.gene.Controls.Add(Me.cmbOfficeLicence)
        Me.gene.Controls.Add(Me.Label8)
        Me.gene.Controls.Add(Me.txtOffice)
        Me.gene.Controls.Add(Me.Label7)
        Me.gene.Controls.Add(Me.Label6)
        Me.gene.Controls.Add(Me.txtDesignerNo)
        Me.gene.Controls.Add(Me.lbldesignerno)
        Me.gene.Controls.Add(Me.txtDesignerReg)
        Me.gene.Controls.Add(Me.cmbLicence)
        Me.gene.Controls.Add(Me.Label4)
        Me.gene.Controls.Add(Me.Label3)
        Me.gene.Controls.Add(Me.chkTeiAdd)
        Me.gene.Controls.Add(Me.txtHouseName)
        Me.gene.Controls.Add(Me.Label2)
        Me.gene.Location = New System.Drawing.Point(4, 23)
        Me.gene.Name = "gene"
        Me.gene.Padding = New System.Windows.Forms.Padding(3)
        Me.gene.Size = New System.Drawing.Size(696, 448)
        Me.gene.TabIndex = 0
        Me.gene.Text = " 一般事項 "
        Me.gene.UseVisualStyleBackColor = True
        '
        'Button1
        '
        Me.Button1.Location = New System.Drawing.Point(624, 37)
        Me.Button1.Name = "Button1"
        Me.Button1.Size = New System.Drawing.Size(40, 23)
        Me.Button1.TabIndex = 34
        Me.Button1.Text = "Button1"
        Me.Button1.UseVisualStyleBackColor = True
        Me.Button1.Visible = False
        '
        'lblerr
        '
        Me.lblerr.AutoSize = True
        Me.lblerr.BackColor = System.Drawing.Color.LightPink
        Me.lblerr.Location = New System.Drawing.Point(72, 302)
        Me.lblerr.Name = "lblerr"
        Me.lblerr.Size = New System.Drawing.Size(56, 13)
        Me.lblerr.TabIndex = 33
        Me.lblerr.Text = "Label44"
        Me.lblerr.Visible = False
        '
        'damytext
        '
        Me.damytext.Location = New System.Drawing.Point(20, 331)
        Me.damytext.Name = "damytext"
        Me.damytext.Size = New System.Drawing.Size(45, 20)
        Me.damytext.TabIndex = 32
        Me.damytext.Visible = False
        '
        'cmbdesigner
        '
        Me.cmbdesigner.DrawMode = System.Windows.Forms.DrawMode.OwnerDrawFixed
        Me.cmbdesigner.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmbdesigner.FormattingEnabled = True
        Me.cmbdesigner.Location = New System.Drawing.Point(437, 44)
        Me.cmbdesigner.Name = "cmbdesigner"
        Me.cmbdesigner.Size = New System.Drawing.Size(152, 21)
        Me.cmbdesigner.TabIndex = 6
        '
        'Label62
        '
        Me.Label62.AutoSize = True
        Me.Label62.Location = New System.Drawing.Point(354, 47)
        Me.Label62.Name = "Label62"
        Me.Label62.Size = New System.Drawing.Size(77, 13)
        Me.Label62.TabIndex = 5
        Me.Label62.Text = "登録リスト"
        Me.Label62.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'txtdesigner
        '
        Me.txtdesigner.ImeMode = System.Windows.Forms.ImeMode.[On]
        Me.txtdesigner.Location = New System.Drawing.Point(168, 44)
        Me.txtdesigner.Name = "txtdesigner"
        Me.txtdesigner.Size = New System.Drawing.Size(171, 20)
        Me.txtdesigner.TabIndex = 4
        '
        'txtMemo
        '
        Me.txtMemo.Font = New System.Drawing.Font("ＭＳ ゴシック", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.txtMemo.ImeMode = System.Windows.Forms.ImeMode.[On]
        Me.txtMemo.Location = New System.Drawing.Point(168, 379)
        Me.txtMemo.Multiline = True
        Me.txtMemo.Name = "txtMemo"
        Me.txtMemo.ScrollBars = System.Windows.Forms.ScrollBars.Both
        Me.txtMemo.Size = New System.Drawing.Size(496, 54)
        Me.txtMemo.TabIndex = 30
        '
        'Label14
        '
        Me.Label14.AutoSize = True
        Me.Label14.Location = New System.Drawing.Point(50, 382)
        Me.Label14.Name = "Label14"
        Me.Label14.Size = New System.Drawing.Size(112, 13)
        Me.Label14.TabIndex = 29
        Me.Label14.Text = "ファイルメモ(&M)"
        Me.Label14.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'txtCover
        '
        Me.txtCover.Font = New System.Drawing.Font("ＭＳ 明朝", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.txtCover.ImeMode = System.Windows.Forms.ImeMode.[On]
        Me.txtCover.Location = New System.Drawing.Point(168, 256)
        Me.txtCover.Multiline = True
        Me.txtCover.Name = "txtCover"
        Me.txtCover.ScrollBars = System.Windows.Forms.ScrollBars.Both
        Me.txtCover.Size = New System.Drawing.Size(496, 117)
        Me.txtCover.TabIndex = 28
        '
        'cmdmakedesigner
        '
        Me.cmdmakedesigner.Location = New System.Drawing.Point(20, 256)
        Me.cmdmakedesigner.Name = "cmdmakedesigner"
        Me.cmdmakedesigner.Size = New System.Drawing.Size(115, 25)
        Me.cmdmakedesigner.TabIndex = 27
        Me.cmdmakedesigner.Text = "表紙設計者(&C)"
        Me.cmdmakedesigner.UseVisualStyleBackColor = True
        '
        'txtOfficeTel
        '
        Me.txtOfficeTel.ImeMode = System.Windows.Forms.ImeMode.Off
        Me.txtOfficeTel.Location = New System.Drawing.Point(168, 223)
        Me.txtOfficeTel.Name = "txtOfficeTel"
        Me.txtOfficeTel.Size = New System.Drawing.Size(151, 20)
        Me.txtOfficeTel.TabIndex = 26
        '
        'Label13
        '
        Me.Label13.AutoSize = True
        Me.Label13.Location = New System.Drawing.Point(17, 226)
        Me.Label13.Name = "Label13"
        Me.Label13.Size = New System.Drawing.Size(84, 13)
        Me.Label13.TabIndex = 25
        Me.Label13.Text = "電話番号(&T)"
        Me.Label13.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'txtOfficeAddress
        '
        Me.txtOfficeAddress.ImeMode = System.Windows.Forms.ImeMode.[On]
        Me.txtOfficeAddress.Location = New System.Drawing.Point(168, 197)
        Me.txtOfficeAddress.Name = "txtOfficeAddress"
        Me.txtOfficeAddress.Size = New System.Drawing.Size(496, 20)
        Me.txtOfficeAddress.TabIndex = 24
        '
        'Label12
        '
        Me.Label12.AutoSize = True
        Me.Label12.Location = New System.Drawing.Point(17, 200)
        Me.Label12.Name = "Label12"
        Me.Label12.Size = New System.Drawing.Size(70, 13)
        Me.Label12.TabIndex = 23
        Me.Label12.Text = "所在地(&A)"
        Me.Label12.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'txtOfficePostNo
        '
        Me.txtOfficePostNo.ImeMode = System.Windows.Forms.ImeMode.Off
        Me.txtOfficePostNo.Location = New System.Drawing.Point(168, 169)
        Me.txtOfficePostNo.Name = "txtOfficePostNo"
        Me.txtOfficePostNo.Size = New System.Drawing.Size(151, 20)
        Me.txtOfficePostNo.TabIndex = 22
        '
        'Label11
        '
        Me.Label11.AutoSize = True
        Me.Label11.Location = New System.Drawing.Point(17, 172)
        Me.Label11.Name = "Label11"
        Me.Label11.Size = New System.Drawing.Size(84, 13)
        Me.Label11.TabIndex = 21
        Me.Label11.Text = "郵便番号(&P)"
        Me.Label11.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'Label9
        '
        Me.Label9.AutoSize = True
        Me.Label9.Location = New System.Drawing.Point(635, 146)
        Me.Label9.Name = "Label9"
        Me.Label9.Size = New System.Drawing.Size(21, 13)
        Me.Label9.TabIndex = 20
        Me.Label9.Text = "号"
        '
        'txtOfficeNo
        '
        Me.txtOfficeNo.ImeMode = System.Windows.Forms.ImeMode.Off
        Me.txtOfficeNo.Location = New System.Drawing.Point(528, 143)
        Me.txtOfficeNo.Name = "txtOfficeNo"
        Me.txtOfficeNo.Size = New System.Drawing.Size(100, 20)
        Me.txtOfficeNo.TabIndex = 19
        '
        'lblofficeno
        '
        Me.lblofficeno.AutoSize = True
        Me.lblofficeno.Location = New System.Drawing.Point(455, 146)
        Me.lblofficeno.Name = "lblofficeno"
        Me.lblofficeno.Size = New System.Drawing.Size(63, 13)
        Me.lblofficeno.TabIndex = 18
        Me.lblofficeno.Text = "知事登録"
        '
        'txtOfficeReg
        '
        Me.txtOfficeReg.ImeMode = System.Windows.Forms.ImeMode.[On]
        Me.txtOfficeReg.Location = New System.Drawing.Point(347, 143)
        Me.txtOfficeReg.Name = "txtOfficeReg"
        Me.txtOfficeReg.Size = New System.Drawing.Size(101, 20)
        Me.txtOfficeReg.TabIndex = 17
        '
        'cmbOfficeLicence
        '
        Me.cmbOfficeLicence.DrawMode = System.Windows.Forms.DrawMode.OwnerDrawFixed
        Me.cmbOfficeLicence.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmbOfficeLicence.FormattingEnabled = True
        Me.cmbOfficeLicence.Items.AddRange(New Object() {"( １級 ) 建築士事務所", "( ２級 ) 建築士事務所", "木造建築士事務所"})
        Me.cmbOfficeLicence.Location = New System.Drawing.Point(168, 142)
        Me.cmbOfficeLicence.Name = "cmbOfficeLicence"
        Me.cmbOfficeLicence.Size = New System.Drawing.Size(171, 21)
        Me.cmbOfficeLicence.TabIndex = 16
        '
        'Label8
        '
        Me.Label8.AutoSize = True
        Me.Label8.Location = New System.Drawing.Point(17, 145)
        Me.Label8.Name = "Label8"
        Me.Label8.Size = New System.Drawing.Size(56, 13)
        Me.Label8.TabIndex = 15
        Me.Label8.Text = "登録(R)"
        Me.Label8.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'txtOffice
        '
        Me.txtOffice.ImeMode = System.Windows.Forms.ImeMode.[On]
        Me.txtOffice.Location = New System.Drawing.Point(168, 115)
        Me.txtOffice.Name = "txtOffice"
        Me.txtOffice.Size = New System.Drawing.Size(350, 20)
        Me.txtOffice.TabIndex = 14
        '
        'Label7
        '
        Me.Label7.AutoSize = True
        Me.Label7.Location = New System.Drawing.Point(17, 118)
        Me.Label7.Name = "Label7"
        Me.Label7.Size = New System.Drawing.Size(140, 13)
        Me.Label7.TabIndex = 13
        Me.Label7.Text = "建築士事務所名称(&O)"
        Me.Label7.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'Label6
        '
        Me.Label6.AutoSize = True
        Me.Label6.Location = New System.Drawing.Point(635, 82)
        Me.Label6.Name = "Label6"
        Me.Label6.Size = New System.Drawing.Size(21, 13)
        Me.Label6.TabIndex = 12
        Me.Label6.Text = "号"
        '
        'txtDesignerNo
        '
        Me.txtDesignerNo.Location = New System.Drawing.Point(524, 79)
        Me.txtDesignerNo.Name = "txtDesignerNo"
        Me.txtDesignerNo.Size = New System.Drawing.Size(103, 20)
        Me.txtDesignerNo.TabIndex = 11
        '
        'lbldesignerno
        '
        Me.lbldesignerno.AutoSize = True
        Me.lbldesignerno.Location = New System.Drawing.Point(455, 82)
        Me.lbldesignerno.Name = "lbldesignerno"
        Me.lbldesignerno.Size = New System.Drawing.Size(63, 13)
        Me.lbldesignerno.TabIndex = 10
        Me.lbldesignerno.Text = "登録番号"
        '
        'txtDesignerReg
        '
        Me.txtDesignerReg.ImeMode = System.Windows.Forms.ImeMode.[On]
        Me.txtDesignerReg.Location = New System.Drawing.Point(347, 79)
        Me.txtDesignerReg.Name = "txtDesignerReg"
        Me.txtDesignerReg.Size = New System.Drawing.Size(101, 20)
        Me.txtDesignerReg.TabIndex = 9
        '
        'cmbLicence
        '
        Me.cmbLicence.DrawMode = System.Windows.Forms.DrawMode.OwnerDrawFixed
        Me.cmbLicence.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmbLicence.FormattingEnabled = True
        Me.cmbLicence.Items.AddRange(New Object() {"( １級 ) 建築士", "( ２級 ) 建築士", "木造建築士"})
        Me.cmbLicence.Location = New System.Drawing.Point(168, 78)
        Me.cmbLicence.Name = "cmbLicence"
        Me.cmbLicence.Size = New System.Drawing.Size(171, 21)
        Me.cmbLicence.TabIndex = 8
        '
        'Label4
        '
        Me.Label4.AutoSize = True
        Me.Label4.Location = New System.Drawing.Point(17, 78)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(56, 13)
        Me.Label4.TabIndex = 7
        Me.Label4.Text = "資格(&L)"
        Me.Label4.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'Label3
        '
        Me.Label3.AutoSize = True
        Me.Label3.Location = New System.Drawing.Point(17, 47)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(154, 13)
        Me.Label3.TabIndex = 3
        Me.Label3.Text = "構造計算を行った者(&D)"
        Me.Label3.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'chkTeiAdd
        '
        Me.chkTeiAdd.AutoSize = True
        Me.chkTeiAdd.Location = New System.Drawing.Point(548, 17)
        Me.chkTeiAdd.Name = "chkTeiAdd"
        Me.chkTeiAdd.Size = New System.Drawing.Size(82, 17)
        Me.chkTeiAdd.TabIndex = 2
        Me.chkTeiAdd.Text = "邸を付加"
        Me.chkTeiAdd.UseVisualStyleBackColor = True
        Me.chkTeiAdd.Visible = False
        '
        'txtHouseName
        '
        Me.txtHouseName.ImeMode = System.Windows.Forms.ImeMode.[On]
        Me.txtHouseName.Location = New System.Drawing.Point(168, 14)
        Me.txtHouseName.Name = "txtHouseName"
        Me.txtHouseName.Size = New System.Drawing.Size(350, 20)
        Me.txtHouseName.TabIndex = 1
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.Location = New System.Drawing.Point(17, 17)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(112, 13)
        Me.Label2.TabIndex = 0
        Me.Label2.Text = "建築物の名称(&N)"
        Me.Label2.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'struct
        '
        Me.struct.Controls.Add(Me.cmbstructure)
        Me.struct.Controls.Add(Me.GroupBox1)
        Me.struct.Controls.Add(Me.chkJyunTaika)
        Me.struct.Controls.Add(Me.Label17)
        Me.struct.Controls.Add(Me.chkPenthouse)
        Me.struct.Controls.Add(Me.cmbKaisuu)
        Me.struct.Controls.Add(Me.Label16)
        Me.struct.Controls.Add(Me.txtHouseUse)
        Me.struct.Controls.Add(Me.Label15)
        Me.struct.Location = New System.Drawing.Point(4, 23)
        Me.struct.Name = "struct"
        Me.struct.Padding = New System.Windows.Forms.Padding(3)
        Me.struct.Size = New System.Drawing.Size(696, 448)
        Me.struct.TabIndex = 1
        Me.struct.Text = " 規模・構造 "
        Me.struct.UseVisualStyleBackColor = True
        '
        'cmbstructure
        '
        Me.cmbstructure.DrawMode = System.Windows.Forms.DrawMode.OwnerDrawFixed
        Me.cmbstructure.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmbstructure.FormattingEnabled = True
        Me.cmbstructure.Items.AddRange(New Object() {"平屋建て", "２階建て", "３階建て"})
        Me.cmbstructure.Location = New System.Drawing.Point(128, 74)
        Me.cmbstructure.Name = "cmbstructure"
        Me.cmbstructure.Size = New System.Drawing.Size(264, 21)
        Me.cmbstructure.TabIndex = 5
        '
        'GroupBox1
        '
        Me.GroupBox1.Controls.Add(Me.GroupBox4)
        Me.GroupBox1.Controls.Add(Me.cmdyanehei)
        Me.GroupBox1.Controls.Add(Me.txtMaxHei)
        Me.GroupBox1.Controls.Add(Me.Label26)
        Me.GroupBox1.Controls.Add(Me.txtNokiHei)
        Me.GroupBox1.Controls.Add(Me.Label27)
        Me.GroupBox1.Controls.Add(Me.txtYaneHei)
        Me.GroupBox1.Controls.Add(Me.Label28)
        Me.GroupBox1.Controls.Add(Me.txt4Fhei)
        Me.GroupBox1.Controls.Add(Me.Label25)
        Me.GroupBox1.Controls.Add(Me.txt3Fhei)
        Me.GroupBox1.Controls.Add(Me.Label24)
        Me.GroupBox1.Controls.Add(Me.txt2Fhei)
        Me.GroupBox1.Controls.Add(Me.Label23)
        Me.GroupBox1.Controls.Add(Me.txt1Fhei)
        Me.GroupBox1.Controls.Add(Me.Label22)
        Me.GroupBox1.Controls.Add(Me.txtGLhei)
        Me.GroupBox1.Controls.Add(Me.Label21)
        Me.GroupBox1.Controls.Add(Me.txtDodaiH)
        Me.GroupBox1.Controls.Add(Me.Label20)
        Me.GroupBox1.Controls.Add(Me.txtYaneKoubai)
        Me.GroupBox1.Controls.Add(Me.Label19)
        Me.GroupBox1.Controls.Add(Me.txtModule)
        Me.GroupBox1.Controls.Add(Me.Label18)
        Me.GroupBox1.Location = New System.Drawing.Point(21, 114)
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.Size = New System.Drawing.Size(653, 326)
        Me.GroupBox1.TabIndex = 8
        Me.GroupBox1.TabStop = False
        Me.GroupBox1.Text = "モジュール・階高(横架材間隔)　　単位 m　　　屋根勾配単位　寸"
        '
        'GroupBox4
        '
        Me.GroupBox4.Controls.Add(Me.chkpowerwall)
        Me.GroupBox4.Controls.Add(Me.GroupBox6)
        Me.GroupBox4.Controls.Add(Me.Label29)
        Me.GroupBox4.Controls.Add(Me.optreilen3)
        Me.GroupBox4.Controls.Add(Me.Label10)
        Me.GroupBox4.Controls.Add(Me.optreilen2)
        Me.GroupBox4.Controls.Add(Me.Label5)
        Me.GroupBox4.Controls.Add(Me.optreilen1)
        Me.GroupBox4.Location = New System.Drawing.Point(583, 21)
        Me.GroupBox4.Name = "GroupBox4"
        Me.GroupBox4.Size = New System.Drawing.Size(304, 299)
        Me.GroupBox4.TabIndex = 25
        Me.GroupBox4.TabStop = False
        Me.GroupBox4.Text = "令46関連検討方法"
        Me.GroupBox4.Visible = False
        '
        'chkpowerwall
        '
        Me.chkpowerwall.AutoSize = True
        Me.chkpowerwall.Location = New System.Drawing.Point(56, 78)
        Me.chkpowerwall.Name = "chkpowerwall"
        Me.chkpowerwall.Size = New System.Drawing.Size(194, 17)
        Me.chkpowerwall.TabIndex = 13
        Me.chkpowerwall.Text = "高耐力壁・準耐力壁を考慮"
        Me.chkpowerwall.UseVisualStyleBackColor = True
        '
        'GroupBox6
        '
        Me.GroupBox6.Controls.Add(Me.optyanekind3)
        Me.GroupBox6.Controls.Add(Me.optyanekind1)
        Me.GroupBox6.Controls.Add(Me.optyanekind2)
        Me.GroupBox6.Location = New System.Drawing.Point(56, 156)
        Me.GroupBox6.Name = "GroupBox6"
        Me.GroupBox6.Size = New System.Drawing.Size(242, 75)
        Me.GroupBox6.TabIndex = 12
        Me.GroupBox6.TabStop = False
        Me.GroupBox6.Text = "壁量区分"
        '
        'optyanekind3
        '
        Me.optyanekind3.AutoSize = True
        Me.optyanekind3.Location = New System.Drawing.Point(6, 42)
        Me.optyanekind3.Name = "optyanekind3"
        Me.optyanekind3.Size = New System.Drawing.Size(144, 17)
        Me.optyanekind3.TabIndex = 6
        Me.optyanekind3.Text = "ZEH水準等の建築物"
        Me.optyanekind3.UseVisualStyleBackColor = True
        '
        'optyanekind1
        '
        Me.optyanekind1.AutoSize = True
        Me.optyanekind1.Location = New System.Drawing.Point(6, 19)
        Me.optyanekind1.Name = "optyanekind1"
        Me.optyanekind1.Size = New System.Drawing.Size(81, 17)
        Me.optyanekind1.TabIndex = 4
        Me.optyanekind1.Text = "軽い屋根"
        Me.optyanekind1.UseVisualStyleBackColor = True
        '
        'optyanekind2
        '
        Me.optyanekind2.AutoSize = True
        Me.optyanekind2.Location = New System.Drawing.Point(114, 19)
        Me.optyanekind2.Name = "optyanekind2"
        Me.optyanekind2.Size = New System.Drawing.Size(81, 17)
        Me.optyanekind2.TabIndex = 5
        Me.optyanekind2.Text = "重い屋根"
        Me.optyanekind2.UseVisualStyleBackColor = True
        '
        'Label29
        '
        Me.Label29.Location = New System.Drawing.Point(53, 265)
        Me.Label29.Name = "Label29"
        Me.Label29.Size = New System.Drawing.Size(245, 23)
        Me.Label29.TabIndex = 11
        Me.Label29.Text = "構造計算により安全性を確認する方法"
        '
        'optreilen3
        '
        Me.optreilen3.AutoSize = True
        Me.optreilen3.Location = New System.Drawing.Point(33, 245)
        Me.optreilen3.Name = "optreilen3"
        Me.optreilen3.Size = New System.Drawing.Size(81, 17)
        Me.optreilen3.TabIndex = 10
        Me.optreilen3.Text = "<方法③>"
        Me.optreilen3.UseVisualStyleBackColor = True
        '
        'Label10
        '
        Me.Label10.Location = New System.Drawing.Point(53, 121)
        Me.Label10.Name = "Label10"
        Me.Label10.Size = New System.Drawing.Size(221, 28)
        Me.Label10.TabIndex = 9
        Me.Label10.Text = "簡必要壁量表(ZEH水準等の数値)により確かめる方法"
        '
        'optreilen2
        '
        Me.optreilen2.AutoSize = True
        Me.optreilen2.Location = New System.Drawing.Point(33, 101)
        Me.optreilen2.Name = "optreilen2"
        Me.optreilen2.Size = New System.Drawing.Size(81, 17)
        Me.optreilen2.TabIndex = 8
        Me.optreilen2.Text = "<方法②>"
        Me.optreilen2.UseVisualStyleBackColor = True
        '
        'Label5
        '
        Me.Label5.Location = New System.Drawing.Point(53, 42)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(215, 36)
        Me.Label5.TabIndex = 7
        Me.Label5.Text = "荷重の実態に応じて算定した必要壁量により確かめる方法"
        '
        'optreilen1
        '
        Me.optreilen1.AutoSize = True
        Me.optreilen1.Location = New System.Drawing.Point(33, 22)
        Me.optreilen1.Name = "optreilen1"
        Me.optreilen1.Size = New System.Drawing.Size(81, 17)
        Me.optreilen1.TabIndex = 6
        Me.optreilen1.Text = "<方法①>"
        Me.optreilen1.UseVisualStyleBackColor = True
        '
        'cmdyanehei
        '
        Me.cmdyanehei.Location = New System.Drawing.Point(199, 214)
        Me.cmdyanehei.Name = "cmdyanehei"
        Me.cmdyanehei.Size = New System.Drawing.Size(96, 23)
        Me.cmdyanehei.TabIndex = 20
        Me.cmdyanehei.Text = "屋根高さ"
        Me.cmdyanehei.UseVisualStyleBackColor = True
        '
        'txtMaxHei
        '
        Me.txtMaxHei.Enabled = False
        Me.txtMaxHei.Font = New System.Drawing.Font("ＭＳ ゴシック", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.txtMaxHei.ImeMode = System.Windows.Forms.ImeMode.Off
        Me.txtMaxHei.Location = New System.Drawing.Point(107, 271)
        Me.txtMaxHei.Name = "txtMaxHei"
        Me.txtMaxHei.Size = New System.Drawing.Size(63, 20)
        Me.txtMaxHei.TabIndex = 24
        Me.txtMaxHei.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'Label26
        '
        Me.Label26.AutoSize = True
        Me.Label26.Location = New System.Drawing.Point(7, 274)
        Me.Label26.Name = "Label26"
        Me.Label26.Size = New System.Drawing.Size(63, 13)
        Me.Label26.TabIndex = 23
        Me.Label26.Text = "最高高さ"
        Me.Label26.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'txtNokiHei
        '
        Me.txtNokiHei.Enabled = False
        Me.txtNokiHei.Font = New System.Drawing.Font("ＭＳ ゴシック", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.txtNokiHei.ImeMode = System.Windows.Forms.ImeMode.Off
        Me.txtNokiHei.Location = New System.Drawing.Point(107, 244)
        Me.txtNokiHei.Name = "txtNokiHei"
        Me.txtNokiHei.Size = New System.Drawing.Size(63, 20)
        Me.txtNokiHei.TabIndex = 22
        Me.txtNokiHei.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'Label27
        '
        Me.Label27.AutoSize = True
        Me.Label27.Location = New System.Drawing.Point(7, 247)
        Me.Label27.Name = "Label27"
        Me.Label27.Size = New System.Drawing.Size(35, 13)
        Me.Label27.TabIndex = 21
        Me.Label27.Text = "軒高"
        Me.Label27.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'txtYaneHei
        '
        Me.txtYaneHei.Font = New System.Drawing.Font("ＭＳ ゴシック", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.txtYaneHei.ImeMode = System.Windows.Forms.ImeMode.Off
        Me.txtYaneHei.Location = New System.Drawing.Point(107, 217)
        Me.txtYaneHei.Name = "txtYaneHei"
        Me.txtYaneHei.Size = New System.Drawing.Size(63, 20)
        Me.txtYaneHei.TabIndex = 19
        Me.txtYaneHei.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'Label28
        '
        Me.Label28.AutoSize = True
        Me.Label28.Location = New System.Drawing.Point(7, 219)
        Me.Label28.Name = "Label28"
        Me.Label28.Size = New System.Drawing.Size(49, 13)
        Me.Label28.TabIndex = 18
        Me.Label28.Text = "屋根高"
        Me.Label28.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'txt4Fhei
        '
        Me.txt4Fhei.Font = New System.Drawing.Font("ＭＳ ゴシック", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.txt4Fhei.ImeMode = System.Windows.Forms.ImeMode.Off
        Me.txt4Fhei.Location = New System.Drawing.Point(107, 190)
        Me.txt4Fhei.Name = "txt4Fhei"
        Me.txt4Fhei.Size = New System.Drawing.Size(63, 20)
        Me.txt4Fhei.TabIndex = 17
        Me.txt4Fhei.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        Me.txt4Fhei.Visible = False
        '
        'Label25
        '
        Me.Label25.AutoSize = True
        Me.Label25.Location = New System.Drawing.Point(7, 193)
        Me.Label25.Name = "Label25"
        Me.Label25.Size = New System.Drawing.Size(63, 13)
        Me.Label25.TabIndex = 16
        Me.Label25.Text = "４階階高"
        Me.Label25.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.Label25.Visible = False
        '
        'txt3Fhei
        '
        Me.txt3Fhei.Font = New System.Drawing.Font("ＭＳ ゴシック", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.txt3Fhei.ImeMode = System.Windows.Forms.ImeMode.Off
        Me.txt3Fhei.Location = New System.Drawing.Point(107, 162)
        Me.txt3Fhei.Name = "txt3Fhei"
        Me.txt3Fhei.Size = New System.Drawing.Size(63, 20)
        Me.txt3Fhei.TabIndex = 15
        Me.txt3Fhei.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'Label24
        '
        Me.Label24.AutoSize = True
        Me.Label24.Location = New System.Drawing.Point(7, 165)
        Me.Label24.Name = "Label24"
        Me.Label24.Size = New System.Drawing.Size(63, 13)
        Me.Label24.TabIndex = 14
        Me.Label24.Text = "３階階高"
        Me.Label24.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'txt2Fhei
        '
        Me.txt2Fhei.Font = New System.Drawing.Font("ＭＳ ゴシック", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.txt2Fhei.ImeMode = System.Windows.Forms.ImeMode.Off
        Me.txt2Fhei.Location = New System.Drawing.Point(107, 135)
        Me.txt2Fhei.Name = "txt2Fhei"
        Me.txt2Fhei.Size = New System.Drawing.Size(63, 20)
        Me.txt2Fhei.TabIndex = 13
        Me.txt2Fhei.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'Label23
        '
        Me.Label23.AutoSize = True
        Me.Label23.Location = New System.Drawing.Point(7, 138)
        Me.Label23.Name = "Label23"
        Me.Label23.Size = New System.Drawing.Size(63, 13)
        Me.Label23.TabIndex = 12
        Me.Label23.Text = "２階階高"
        Me.Label23.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'txt1Fhei
        '
        Me.txt1Fhei.Font = New System.Drawing.Font("ＭＳ ゴシック", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.txt1Fhei.ImeMode = System.Windows.Forms.ImeMode.Off
        Me.txt1Fhei.Location = New System.Drawing.Point(107, 108)
        Me.txt1Fhei.Name = "txt1Fhei"
        Me.txt1Fhei.Size = New System.Drawing.Size(63, 20)
        Me.txt1Fhei.TabIndex = 11
        Me.txt1Fhei.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'Label22
        '
        Me.Label22.AutoSize = True
        Me.Label22.Location = New System.Drawing.Point(7, 111)
        Me.Label22.Name = "Label22"
        Me.Label22.Size = New System.Drawing.Size(63, 13)
        Me.Label22.TabIndex = 10
        Me.Label22.Text = "１階階高"
        Me.Label22.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'txtGLhei
        '
        Me.txtGLhei.Font = New System.Drawing.Font("ＭＳ ゴシック", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.txtGLhei.ImeMode = System.Windows.Forms.ImeMode.Off
        Me.txtGLhei.Location = New System.Drawing.Point(243, 83)
        Me.txtGLhei.Name = "txtGLhei"
        Me.txtGLhei.Size = New System.Drawing.Size(63, 20)
        Me.txtGLhei.TabIndex = 9
        Me.txtGLhei.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'Label21
        '
        Me.Label21.AutoSize = True
        Me.Label21.Location = New System.Drawing.Point(182, 87)
        Me.Label21.Name = "Label21"
        Me.Label21.Size = New System.Drawing.Size(49, 13)
        Me.Label21.TabIndex = 8
        Me.Label21.Text = "平均GL"
        Me.Label21.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'txtDodaiH
        '
        Me.txtDodaiH.Font = New System.Drawing.Font("ＭＳ ゴシック", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.txtDodaiH.ImeMode = System.Windows.Forms.ImeMode.Off
        Me.txtDodaiH.Location = New System.Drawing.Point(107, 81)
        Me.txtDodaiH.Name = "txtDodaiH"
        Me.txtDodaiH.Size = New System.Drawing.Size(63, 20)
        Me.txtDodaiH.TabIndex = 7
        Me.txtDodaiH.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'Label20
        '
        Me.Label20.AutoSize = True
        Me.Label20.Location = New System.Drawing.Point(7, 83)
        Me.Label20.Name = "Label20"
        Me.Label20.Size = New System.Drawing.Size(77, 13)
        Me.Label20.TabIndex = 6
        Me.Label20.Text = "土台天端高"
        Me.Label20.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'txtYaneKoubai
        '
        Me.txtYaneKoubai.Font = New System.Drawing.Font("ＭＳ ゴシック", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.txtYaneKoubai.ImeMode = System.Windows.Forms.ImeMode.Off
        Me.txtYaneKoubai.Location = New System.Drawing.Point(107, 48)
        Me.txtYaneKoubai.Name = "txtYaneKoubai"
        Me.txtYaneKoubai.Size = New System.Drawing.Size(63, 20)
        Me.txtYaneKoubai.TabIndex = 3
        Me.txtYaneKoubai.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'Label19
        '
        Me.Label19.AutoSize = True
        Me.Label19.Location = New System.Drawing.Point(7, 50)
        Me.Label19.Name = "Label19"
        Me.Label19.Size = New System.Drawing.Size(91, 13)
        Me.Label19.TabIndex = 2
        Me.Label19.Text = "屋根勾配(寸)"
        Me.Label19.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'txtModule
        '
        Me.txtModule.Font = New System.Drawing.Font("ＭＳ ゴシック", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.txtModule.ImeMode = System.Windows.Forms.ImeMode.Off
        Me.txtModule.Location = New System.Drawing.Point(107, 21)
        Me.txtModule.Name = "txtModule"
        Me.txtModule.Size = New System.Drawing.Size(63, 20)
        Me.txtModule.TabIndex = 1
        Me.txtModule.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'Label18
        '
        Me.Label18.AutoSize = True
        Me.Label18.Location = New System.Drawing.Point(7, 24)
        Me.Label18.Name = "Label18"
        Me.Label18.Size = New System.Drawing.Size(77, 13)
        Me.Label18.TabIndex = 0
        Me.Label18.Text = "モジュール"
        Me.Label18.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'chkJyunTaika
        '
        Me.chkJyunTaika.AutoSize = True
        Me.chkJyunTaika.Location = New System.Drawing.Point(438, 77)
        Me.chkJyunTaika.Name = "chkJyunTaika"
        Me.chkJyunTaika.Size = New System.Drawing.Size(110, 17)
        Me.chkJyunTaika.TabIndex = 6
        Me.chkJyunTaika.Text = "準耐火建築物"
        Me.chkJyunTaika.UseVisualStyleBackColor = True
        '
        'Label17
        '
        Me.Label17.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Label17.AutoSize = True
        Me.Label17.Location = New System.Drawing.Point(72, 78)
        Me.Label17.Name = "Label17"
        Me.Label17.Size = New System.Drawing.Size(35, 13)
        Me.Label17.TabIndex = 4
        Me.Label17.Text = "構造"
        Me.Label17.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'chkPenthouse
        '
        Me.chkPenthouse.AutoSize = True
        Me.chkPenthouse.Location = New System.Drawing.Point(550, 17)
        Me.chkPenthouse.Name = "chkPenthouse"
        Me.chkPenthouse.Size = New System.Drawing.Size(138, 17)
        Me.chkPenthouse.TabIndex = 7
        Me.chkPenthouse.Text = "ペントハウス付き"
        Me.chkPenthouse.UseVisualStyleBackColor = True
        Me.chkPenthouse.Visible = False
        '
        'cmbKaisuu
        '
        Me.cmbKaisuu.DrawMode = System.Windows.Forms.DrawMode.OwnerDrawFixed
        Me.cmbKaisuu.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmbKaisuu.FormattingEnabled = True
        Me.cmbKaisuu.Items.AddRange(New Object() {"平屋建て", "２階建て", "３階建て"})
        Me.cmbKaisuu.Location = New System.Drawing.Point(128, 47)
        Me.cmbKaisuu.Name = "cmbKaisuu"
        Me.cmbKaisuu.Size = New System.Drawing.Size(140, 21)
        Me.cmbKaisuu.TabIndex = 3
        '
        'Label16
        '
        Me.Label16.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Label16.AutoSize = True
        Me.Label16.Location = New System.Drawing.Point(72, 53)
        Me.Label16.Name = "Label16"
        Me.Label16.Size = New System.Drawing.Size(35, 13)
        Me.Label16.TabIndex = 2
        Me.Label16.Text = "階数"
        Me.Label16.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'txtHouseUse
        '
        Me.txtHouseUse.ImeMode = System.Windows.Forms.ImeMode.[On]
        Me.txtHouseUse.Location = New System.Drawing.Point(128, 18)
        Me.txtHouseUse.Name = "txtHouseUse"
        Me.txtHouseUse.Size = New System.Drawing.Size(264, 20)
        Me.txtHouseUse.TabIndex = 1
        '
        'Label15
        '
        Me.Label15.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Label15.AutoSize = True
        Me.Label15.Location = New System.Drawing.Point(19, 21)
        Me.Label15.Name = "Label15"
        Me.Label15.Size = New System.Drawing.Size(91, 13)
        Me.Label15.TabIndex = 0
        Me.Label15.Text = "建築物の用途"
        Me.Label15.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'address
        '
        Me.address.Controls.Add(Me.GroupSnow)
        Me.address.Controls.Add(Me.GroupWind)
        Me.address.Controls.Add(Me.GroupJisin)
        Me.address.Controls.Add(Me.txtHouseAddress)
        Me.address.Controls.Add(Me.lblhouseaddress)
        Me.address.Location = New System.Drawing.Point(4, 23)
        Me.address.Name = "address"
        Me.address.Size = New System.Drawing.Size(696, 448)
        Me.address.TabIndex = 2
        Me.address.Text = " 建設地 "
        Me.address.UseVisualStyleBackColor = True
        '
        'GroupSnow
        '
        Me.GroupSnow.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.GroupSnow.Controls.Add(Me.Label43)
        Me.GroupSnow.Controls.Add(Me.chkSnowBD)
        Me.GroupSnow.Controls.Add(Me.chkSnowJisin)
        Me.GroupSnow.Controls.Add(Me.chkSnowZone)
        Me.GroupSnow.Controls.Add(Me.txtSnowWei)
        Me.GroupSnow.Controls.Add(Me.Label38)
        Me.GroupSnow.Controls.Add(Me.txtSnowHei)
        Me.GroupSnow.Controls.Add(Me.Label37)
        Me.GroupSnow.Location = New System.Drawing.Point(9, 322)
        Me.GroupSnow.Name = "GroupSnow"
        Me.GroupSnow.Size = New System.Drawing.Size(676, 122)
        Me.GroupSnow.TabIndex = 4
        Me.GroupSnow.TabStop = False
        Me.GroupSnow.Text = "積雪"
        '
        'Label43
        '
        Me.Label43.AutoSize = True
        Me.Label43.ForeColor = System.Drawing.Color.Blue
        Me.Label43.Location = New System.Drawing.Point(46, 88)
        Me.Label43.Name = "Label43"
        Me.Label43.Size = New System.Drawing.Size(273, 13)
        Me.Label43.TabIndex = 7
        Me.Label43.Text = "その他詳細設計条件は「設計条件」で設定"
        '
        'chkSnowBD
        '
        Me.chkSnowBD.AutoSize = True
        Me.chkSnowBD.Location = New System.Drawing.Point(396, 55)
        Me.chkSnowBD.Name = "chkSnowBD"
        Me.chkSnowBD.Size = New System.Drawing.Size(194, 17)
        Me.chkSnowBD.TabIndex = 6
        Me.chkSnowBD.Text = "積雪荷重を断面算定に考慮"
        Me.chkSnowBD.UseVisualStyleBackColor = True
        '
        'chkSnowJisin
        '
        Me.chkSnowJisin.AutoSize = True
        Me.chkSnowJisin.Location = New System.Drawing.Point(149, 55)
        Me.chkSnowJisin.Name = "chkSnowJisin"
        Me.chkSnowJisin.Size = New System.Drawing.Size(194, 17)
        Me.chkSnowJisin.TabIndex = 5
        Me.chkSnowJisin.Text = "積雪荷重を地震重量に考慮"
        Me.chkSnowJisin.UseVisualStyleBackColor = True
        '
        'chkSnowZone
        '
        Me.chkSnowZone.AutoSize = True
        Me.chkSnowZone.Location = New System.Drawing.Point(21, 55)
        Me.chkSnowZone.Name = "chkSnowZone"
        Me.chkSnowZone.Size = New System.Drawing.Size(82, 17)
        Me.chkSnowZone.TabIndex = 4
        Me.chkSnowZone.Text = "多雪地域"
        Me.chkSnowZone.UseVisualStyleBackColor = True
        '
        'txtSnowWei
        '
        Me.txtSnowWei.Font = New System.Drawing.Font("ＭＳ ゴシック", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.txtSnowWei.Location = New System.Drawing.Point(348, 23)
        Me.txtSnowWei.Name = "txtSnowWei"
        Me.txtSnowWei.Size = New System.Drawing.Size(58, 20)
        Me.txtSnowWei.TabIndex = 3
        Me.txtSnowWei.Text = "20"
        Me.txtSnowWei.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'Label38
        '
        Me.Label38.AutoSize = True
        Me.Label38.Location = New System.Drawing.Point(199, 26)
        Me.Label38.Name = "Label38"
        Me.Label38.Size = New System.Drawing.Size(126, 13)
        Me.Label38.TabIndex = 2
        Me.Label38.Text = "単位重量(N/m2/cm)"
        Me.Label38.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'txtSnowHei
        '
        Me.txtSnowHei.Font = New System.Drawing.Font("ＭＳ ゴシック", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.txtSnowHei.Location = New System.Drawing.Point(102, 23)
        Me.txtSnowHei.Name = "txtSnowHei"
        Me.txtSnowHei.Size = New System.Drawing.Size(58, 20)
        Me.txtSnowHei.TabIndex = 1
        Me.txtSnowHei.Text = "30"
        Me.txtSnowHei.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'Label37
        '
        Me.Label37.AutoSize = True
        Me.Label37.Location = New System.Drawing.Point(19, 26)
        Me.Label37.Name = "Label37"
        Me.Label37.Size = New System.Drawing.Size(77, 13)
        Me.Label37.TabIndex = 0
        Me.Label37.Text = "積雪量(cm)"
        Me.Label37.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'GroupWind
        '
        Me.GroupWind.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.GroupWind.Controls.Add(Me.txtWindLn)
        Me.GroupWind.Controls.Add(Me.Label36)
        Me.GroupWind.Controls.Add(Me.cmbVo)
        Me.GroupWind.Controls.Add(Me.Label35)
        Me.GroupWind.Controls.Add(Me.cmbWzone)
        Me.GroupWind.Controls.Add(Me.Label34)
        Me.GroupWind.Location = New System.Drawing.Point(9, 207)
        Me.GroupWind.Name = "GroupWind"
        Me.GroupWind.Size = New System.Drawing.Size(676, 90)
        Me.GroupWind.TabIndex = 3
        Me.GroupWind.TabStop = False
        Me.GroupWind.Text = "風圧力"
        '
        'txtWindLn
        '
        Me.txtWindLn.Font = New System.Drawing.Font("ＭＳ ゴシック", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.txtWindLn.Location = New System.Drawing.Point(245, 50)
        Me.txtWindLn.Name = "txtWindLn"
        Me.txtWindLn.Size = New System.Drawing.Size(58, 20)
        Me.txtWindLn.TabIndex = 3
        Me.txtWindLn.Text = "50"
        Me.txtWindLn.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'Label36
        '
        Me.Label36.AutoSize = True
        Me.Label36.Location = New System.Drawing.Point(20, 54)
        Me.Label36.Name = "Label36"
        Me.Label36.Size = New System.Drawing.Size(203, 13)
        Me.Label36.TabIndex = 2
        Me.Label36.Text = "風圧力に対する所要壁量(m/m2)"
        Me.Label36.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'cmbVo
        '
        Me.cmbVo.DrawMode = System.Windows.Forms.DrawMode.OwnerDrawFixed
        Me.cmbVo.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmbVo.FormattingEnabled = True
        Me.cmbVo.Items.AddRange(New Object() {"30", "32", "34", "36", "38", "40", "42", "44", "46"})
        Me.cmbVo.Location = New System.Drawing.Point(444, 23)
        Me.cmbVo.Name = "cmbVo"
        Me.cmbVo.Size = New System.Drawing.Size(159, 21)
        Me.cmbVo.TabIndex = 5
        '
        'Label35
        '
        Me.Label35.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Label35.AutoSize = True
        Me.Label35.Location = New System.Drawing.Point(373, 26)
        Me.Label35.Name = "Label35"
        Me.Label35.Size = New System.Drawing.Size(56, 13)
        Me.Label35.TabIndex = 4
        Me.Label35.Text = "Vo(m/s)"
        Me.Label35.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'cmbWzone
        '
        Me.cmbWzone.DrawMode = System.Windows.Forms.DrawMode.OwnerDrawFixed
        Me.cmbWzone.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmbWzone.FormattingEnabled = True
        Me.cmbWzone.Items.AddRange(New Object() {"Ⅰ", "Ⅱ", "Ⅲ", "Ⅳ"})
        Me.cmbWzone.Location = New System.Drawing.Point(149, 23)
        Me.cmbWzone.Name = "cmbWzone"
        Me.cmbWzone.Size = New System.Drawing.Size(154, 21)
        Me.cmbWzone.TabIndex = 1
        '
        'Label34
        '
        Me.Label34.AutoSize = True
        Me.Label34.Location = New System.Drawing.Point(19, 26)
        Me.Label34.Name = "Label34"
        Me.Label34.Size = New System.Drawing.Size(105, 13)
        Me.Label34.TabIndex = 0
        Me.Label34.Text = "地表面祖度区分"
        Me.Label34.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'GroupJisin
        '
        Me.GroupJisin.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.GroupJisin.Controls.Add(Me.Label44)
        Me.GroupJisin.Controls.Add(Me.Label33)
        Me.GroupJisin.Controls.Add(Me.txtNanjyakuValue)
        Me.GroupJisin.Controls.Add(Me.Label32)
        Me.GroupJisin.Controls.Add(Me.txtNanjyakuName)
        Me.GroupJisin.Controls.Add(Me.chkNanjyaku)
        Me.GroupJisin.Controls.Add(Me.txtStanderdCo)
        Me.GroupJisin.Controls.Add(Me.Label31)
        Me.GroupJisin.Controls.Add(Me.cmbEzone)
        Me.GroupJisin.Controls.Add(Me.Label30)
        Me.GroupJisin.Location = New System.Drawing.Point(9, 52)
        Me.GroupJisin.Name = "GroupJisin"
        Me.GroupJisin.Size = New System.Drawing.Size(676, 138)
        Me.GroupJisin.TabIndex = 2
        Me.GroupJisin.TabStop = False
        Me.GroupJisin.Text = "地震力"
        '
        'Label44
        '
        Me.Label44.AutoSize = True
        Me.Label44.ForeColor = System.Drawing.Color.Blue
        Me.Label44.Location = New System.Drawing.Point(119, 112)
        Me.Label44.Name = "Label44"
        Me.Label44.Size = New System.Drawing.Size(427, 13)
        Me.Label44.TabIndex = 9
        Me.Label44.Text = "令46地震用所要壁量が特殊な地域は、「設計条件」で設定ください"
        Me.Label44.Visible = False
        '
        'Label33
        '
        Me.Label33.AutoSize = True
        Me.Label33.ForeColor = System.Drawing.Color.Blue
        Me.Label33.Location = New System.Drawing.Point(118, 89)
        Me.Label33.Name = "Label33"
        Me.Label33.Size = New System.Drawing.Size(413, 13)
        Me.Label33.TabIndex = 8
        Me.Label33.Text = "地震地域が特殊地域の設計条件は、「設計条件」で設定ください"
        '
        'txtNanjyakuValue
        '
        Me.txtNanjyakuValue.Font = New System.Drawing.Font("ＭＳ ゴシック", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.txtNanjyakuValue.Location = New System.Drawing.Point(317, 53)
        Me.txtNanjyakuValue.Name = "txtNanjyakuValue"
        Me.txtNanjyakuValue.Size = New System.Drawing.Size(58, 20)
        Me.txtNanjyakuValue.TabIndex = 7
        Me.txtNanjyakuValue.Text = "1.5"
        Me.txtNanjyakuValue.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'Label32
        '
        Me.Label32.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Label32.AutoSize = True
        Me.Label32.Location = New System.Drawing.Point(242, 56)
        Me.Label32.Name = "Label32"
        Me.Label32.Size = New System.Drawing.Size(63, 13)
        Me.Label32.TabIndex = 6
        Me.Label32.Text = "割増係数"
        Me.Label32.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'txtNanjyakuName
        '
        Me.txtNanjyakuName.ImeMode = System.Windows.Forms.ImeMode.[On]
        Me.txtNanjyakuName.Location = New System.Drawing.Point(122, 53)
        Me.txtNanjyakuName.Name = "txtNanjyakuName"
        Me.txtNanjyakuName.Size = New System.Drawing.Size(89, 20)
        Me.txtNanjyakuName.TabIndex = 5
        Me.txtNanjyakuName.Text = "第3種地盤"
        Me.txtNanjyakuName.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'chkNanjyaku
        '
        Me.chkNanjyaku.AutoSize = True
        Me.chkNanjyaku.Location = New System.Drawing.Point(20, 55)
        Me.chkNanjyaku.Name = "chkNanjyaku"
        Me.chkNanjyaku.Size = New System.Drawing.Size(82, 17)
        Me.chkNanjyaku.TabIndex = 4
        Me.chkNanjyaku.Text = "軟弱地盤"
        Me.chkNanjyaku.UseVisualStyleBackColor = True
        '
        'txtStanderdCo
        '
        Me.txtStanderdCo.Font = New System.Drawing.Font("ＭＳ ゴシック", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.txtStanderdCo.ImeMode = System.Windows.Forms.ImeMode.[On]
        Me.txtStanderdCo.Location = New System.Drawing.Point(556, 23)
        Me.txtStanderdCo.Name = "txtStanderdCo"
        Me.txtStanderdCo.Size = New System.Drawing.Size(58, 20)
        Me.txtStanderdCo.TabIndex = 3
        Me.txtStanderdCo.Text = "0.2"
        Me.txtStanderdCo.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'Label31
        '
        Me.Label31.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Label31.AutoSize = True
        Me.Label31.Location = New System.Drawing.Point(434, 25)
        Me.Label31.Name = "Label31"
        Me.Label31.Size = New System.Drawing.Size(105, 13)
        Me.Label31.TabIndex = 2
        Me.Label31.Text = "標準せん断係数"
        Me.Label31.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'cmbEzone
        '
        Me.cmbEzone.DrawMode = System.Windows.Forms.DrawMode.OwnerDrawFixed
        Me.cmbEzone.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmbEzone.FormattingEnabled = True
        Me.cmbEzone.Location = New System.Drawing.Point(121, 21)
        Me.cmbEzone.Name = "cmbEzone"
        Me.cmbEzone.Size = New System.Drawing.Size(168, 21)
        Me.cmbEzone.TabIndex = 1
        '
        'Label30
        '
        Me.Label30.AutoSize = True
        Me.Label30.Location = New System.Drawing.Point(19, 26)
        Me.Label30.Name = "Label30"
        Me.Label30.Size = New System.Drawing.Size(63, 13)
        Me.Label30.TabIndex = 0
        Me.Label30.Text = "地震地域"
        Me.Label30.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'txtHouseAddress
        '
        Me.txtHouseAddress.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.txtHouseAddress.ImeMode = System.Windows.Forms.ImeMode.[On]
        Me.txtHouseAddress.Location = New System.Drawing.Point(173, 15)
        Me.txtHouseAddress.Name = "txtHouseAddress"
        Me.txtHouseAddress.Size = New System.Drawing.Size(512, 20)
        Me.txtHouseAddress.TabIndex = 1
        '
        'lblhouseaddress
        '
        Me.lblhouseaddress.AutoSize = True
        Me.lblhouseaddress.Location = New System.Drawing.Point(69, 18)
        Me.lblhouseaddress.Name = "lblhouseaddress"
        Me.lblhouseaddress.Size = New System.Drawing.Size(77, 13)
        Me.lblhouseaddress.TabIndex = 0
        Me.lblhouseaddress.Text = "建築物場所"
        Me.lblhouseaddress.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'material
        '
        Me.material.Controls.Add(Me.lblshearbar)
        Me.material.Controls.Add(Me.cmdshearbaredit)
        Me.material.Controls.Add(Me.lblbasebar)
        Me.material.Controls.Add(Me.cmdbasebaredit)
        Me.material.Controls.Add(Me.lblfgbar)
        Me.material.Controls.Add(Me.cmdfgbaredit)
        Me.material.Controls.Add(Me.lblsteelbar)
        Me.material.Controls.Add(Me.cmdsteelbaredit)
        Me.material.Controls.Add(Me.lblconcrete)
        Me.material.Controls.Add(Me.cmdconcreteedit)
        Me.material.Controls.Add(Me.lblkisof)
        Me.material.Controls.Add(Me.cmdkisofedit)
        Me.material.Controls.Add(Me.lblll)
        Me.material.Controls.Add(Me.cmdlledit)
        Me.material.Location = New System.Drawing.Point(4, 23)
        Me.material.Name = "material"
        Me.material.Size = New System.Drawing.Size(696, 448)
        Me.material.TabIndex = 8
        Me.material.Text = " 積載荷重・構造材料 "
        Me.material.UseVisualStyleBackColor = True
        '
        'lblshearbar
        '
        Me.lblshearbar.Location = New System.Drawing.Point(342, 375)
        Me.lblshearbar.Name = "lblshearbar"
        Me.lblshearbar.Size = New System.Drawing.Size(56, 13)
        Me.lblshearbar.TabIndex = 13
        Me.lblshearbar.Text = "Label44"
        Me.lblshearbar.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'cmdshearbaredit
        '
        Me.cmdshearbaredit.Location = New System.Drawing.Point(33, 370)
        Me.cmdshearbaredit.Name = "cmdshearbaredit"
        Me.cmdshearbaredit.Size = New System.Drawing.Size(285, 23)
        Me.cmdshearbaredit.TabIndex = 12
        Me.cmdshearbaredit.Text = "せん断補強筋編集フォームを開く"
        Me.cmdshearbaredit.UseVisualStyleBackColor = True
        '
        'lblbasebar
        '
        Me.lblbasebar.Location = New System.Drawing.Point(342, 324)
        Me.lblbasebar.Name = "lblbasebar"
        Me.lblbasebar.Size = New System.Drawing.Size(56, 13)
        Me.lblbasebar.TabIndex = 11
        Me.lblbasebar.Text = "Label44"
        Me.lblbasebar.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'cmdbasebaredit
        '
        Me.cmdbasebaredit.Location = New System.Drawing.Point(33, 319)
        Me.cmdbasebaredit.Name = "cmdbasebaredit"
        Me.cmdbasebaredit.Size = New System.Drawing.Size(285, 23)
        Me.cmdbasebaredit.TabIndex = 10
        Me.cmdbasebaredit.Text = "ベース配筋編集フォームを開く"
        Me.cmdbasebaredit.UseVisualStyleBackColor = True
        '
        'lblfgbar
        '
        Me.lblfgbar.Location = New System.Drawing.Point(342, 274)
        Me.lblfgbar.Name = "lblfgbar"
        Me.lblfgbar.Size = New System.Drawing.Size(56, 13)
        Me.lblfgbar.TabIndex = 9
        Me.lblfgbar.Text = "Label44"
        Me.lblfgbar.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'cmdfgbaredit
        '
        Me.cmdfgbaredit.Location = New System.Drawing.Point(33, 269)
        Me.cmdfgbaredit.Name = "cmdfgbaredit"
        Me.cmdfgbaredit.Size = New System.Drawing.Size(285, 23)
        Me.cmdfgbaredit.TabIndex = 8
        Me.cmdfgbaredit.Text = "地中梁主筋編集フォームを開く"
        Me.cmdfgbaredit.UseVisualStyleBackColor = True
        '
        'lblsteelbar
        '
        Me.lblsteelbar.Location = New System.Drawing.Point(342, 223)
        Me.lblsteelbar.Name = "lblsteelbar"
        Me.lblsteelbar.Size = New System.Drawing.Size(56, 13)
        Me.lblsteelbar.TabIndex = 7
        Me.lblsteelbar.Text = "Label44"
        Me.lblsteelbar.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'cmdsteelbaredit
        '
        Me.cmdsteelbaredit.Location = New System.Drawing.Point(33, 218)
        Me.cmdsteelbaredit.Name = "cmdsteelbaredit"
        Me.cmdsteelbaredit.Size = New System.Drawing.Size(285, 23)
        Me.cmdsteelbaredit.TabIndex = 6
        Me.cmdsteelbaredit.Text = "鉄筋編集フォームを開く"
        Me.cmdsteelbaredit.UseVisualStyleBackColor = True
        '
        'lblconcrete
        '
        Me.lblconcrete.Location = New System.Drawing.Point(342, 176)
        Me.lblconcrete.Name = "lblconcrete"
        Me.lblconcrete.Size = New System.Drawing.Size(56, 13)
        Me.lblconcrete.TabIndex = 5
        Me.lblconcrete.Text = "Label44"
        Me.lblconcrete.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'cmdconcreteedit
        '
        Me.cmdconcreteedit.Location = New System.Drawing.Point(33, 171)
        Me.cmdconcreteedit.Name = "cmdconcreteedit"
        Me.cmdconcreteedit.Size = New System.Drawing.Size(285, 23)
        Me.cmdconcreteedit.TabIndex = 4
        Me.cmdconcreteedit.Text = "コンクリート編集フォームを開く"
        Me.cmdconcreteedit.UseVisualStyleBackColor = True
        '
        'lblkisof
        '
        Me.lblkisof.Location = New System.Drawing.Point(342, 128)
        Me.lblkisof.Name = "lblkisof"
        Me.lblkisof.Size = New System.Drawing.Size(56, 13)
        Me.lblkisof.TabIndex = 3
        Me.lblkisof.Text = "Label44"
        Me.lblkisof.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'cmdkisofedit
        '
        Me.cmdkisofedit.Location = New System.Drawing.Point(33, 123)
        Me.cmdkisofedit.Name = "cmdkisofedit"
        Me.cmdkisofedit.Size = New System.Drawing.Size(285, 23)
        Me.cmdkisofedit.TabIndex = 2
        Me.cmdkisofedit.Text = "許容地耐力度編集フォームを開く"
        Me.cmdkisofedit.UseVisualStyleBackColor = True
        '
        'lblll
        '
        Me.lblll.Location = New System.Drawing.Point(342, 33)
        Me.lblll.Name = "lblll"
        Me.lblll.Size = New System.Drawing.Size(56, 13)
        Me.lblll.TabIndex = 1
        Me.lblll.Text = "Label44"
        Me.lblll.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'cmdlledit
        '
        Me.cmdlledit.Location = New System.Drawing.Point(33, 28)
        Me.cmdlledit.Name = "cmdlledit"
        Me.cmdlledit.Size = New System.Drawing.Size(285, 23)
        Me.cmdlledit.TabIndex = 0
        Me.cmdlledit.Text = "積載荷重編集フォームを開く"
        Me.cmdlledit.UseVisualStyleBackColor = True
        '
        'siyou
        '
        Me.siyou.Controls.Add(Me.lbljyusyu)
        Me.siyou.Controls.Add(Me.cmdjyusyuedit)
        Me.siyou.Controls.Add(Me.lbljoint)
        Me.siyou.Controls.Add(Me.lblhorizon)
        Me.siyou.Controls.Add(Me.lblhinwall)
        Me.siyou.Controls.Add(Me.lblewall)
        Me.siyou.Controls.Add(Me.lblfinish)
        Me.siyou.Controls.Add(Me.cmdjointedit)
        Me.siyou.Controls.Add(Me.cmdhorizonedit)
        Me.siyou.Controls.Add(Me.cmdhinwalledit)
        Me.siyou.Controls.Add(Me.cmdewalledit)
        Me.siyou.Controls.Add(Me.cmdfinishedit)
        Me.siyou.Location = New System.Drawing.Point(4, 23)
        Me.siyou.Name = "siyou"
        Me.siyou.Size = New System.Drawing.Size(696, 448)
        Me.siyou.TabIndex = 3
        Me.siyou.Text = " 仕様データ編集 "
        Me.siyou.UseVisualStyleBackColor = True
        '
        'lbljyusyu
        '
        Me.lbljyusyu.Location = New System.Drawing.Point(349, 337)
        Me.lbljyusyu.Name = "lbljyusyu"
        Me.lbljyusyu.Size = New System.Drawing.Size(56, 13)
        Me.lbljyusyu.TabIndex = 11
        Me.lbljyusyu.Text = "Label48"
        Me.lbljyusyu.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'cmdjyusyuedit
        '
        Me.cmdjyusyuedit.Location = New System.Drawing.Point(40, 332)
        Me.cmdjyusyuedit.Name = "cmdjyusyuedit"
        Me.cmdjyusyuedit.Size = New System.Drawing.Size(285, 23)
        Me.cmdjyusyuedit.TabIndex = 10
        Me.cmdjyusyuedit.Text = "樹種編集フォームを開く"
        Me.cmdjyusyuedit.UseVisualStyleBackColor = True
        '
        'lbljoint
        '
        Me.lbljoint.Location = New System.Drawing.Point(349, 282)
        Me.lbljoint.Name = "lbljoint"
        Me.lbljoint.Size = New System.Drawing.Size(56, 13)
        Me.lbljoint.TabIndex = 9
        Me.lbljoint.Text = "Label47"
        Me.lbljoint.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'lblhorizon
        '
        Me.lblhorizon.Location = New System.Drawing.Point(349, 227)
        Me.lblhorizon.Name = "lblhorizon"
        Me.lblhorizon.Size = New System.Drawing.Size(56, 13)
        Me.lblhorizon.TabIndex = 7
        Me.lblhorizon.Text = "Label46"
        Me.lblhorizon.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'lblhinwall
        '
        Me.lblhinwall.Location = New System.Drawing.Point(349, 176)
        Me.lblhinwall.Name = "lblhinwall"
        Me.lblhinwall.Size = New System.Drawing.Size(56, 13)
        Me.lblhinwall.TabIndex = 5
        Me.lblhinwall.Text = "Label45"
        Me.lblhinwall.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'lblewall
        '
        Me.lblewall.Location = New System.Drawing.Point(349, 125)
        Me.lblewall.Name = "lblewall"
        Me.lblewall.Size = New System.Drawing.Size(56, 13)
        Me.lblewall.TabIndex = 3
        Me.lblewall.Text = "Label44"
        Me.lblewall.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'lblfinish
        '
        Me.lblfinish.Location = New System.Drawing.Point(349, 63)
        Me.lblfinish.Name = "lblfinish"
        Me.lblfinish.Size = New System.Drawing.Size(320, 38)
        Me.lblfinish.TabIndex = 1
        Me.lblfinish.Text = "Label43"
        Me.lblfinish.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'cmdjointedit
        '
        Me.cmdjointedit.Location = New System.Drawing.Point(40, 277)
        Me.cmdjointedit.Name = "cmdjointedit"
        Me.cmdjointedit.Size = New System.Drawing.Size(285, 23)
        Me.cmdjointedit.TabIndex = 8
        Me.cmdjointedit.Text = "柱仕口金物編集フォームを開く"
        Me.cmdjointedit.UseVisualStyleBackColor = True
        '
        'cmdhorizonedit
        '
        Me.cmdhorizonedit.Location = New System.Drawing.Point(40, 222)
        Me.cmdhorizonedit.Name = "cmdhorizonedit"
        Me.cmdhorizonedit.Size = New System.Drawing.Size(285, 23)
        Me.cmdhorizonedit.TabIndex = 6
        Me.cmdhorizonedit.Text = "水平構面編集フォームを開く"
        Me.cmdhorizonedit.UseVisualStyleBackColor = True
        '
        'cmdhinwalledit
        '
        Me.cmdhinwalledit.Location = New System.Drawing.Point(40, 171)
        Me.cmdhinwalledit.Name = "cmdhinwalledit"
        Me.cmdhinwalledit.Size = New System.Drawing.Size(285, 23)
        Me.cmdhinwalledit.TabIndex = 4
        Me.cmdhinwalledit.Text = "準耐力壁編集フォームを開く"
        Me.cmdhinwalledit.UseVisualStyleBackColor = True
        '
        'cmdewalledit
        '
        Me.cmdewalledit.Location = New System.Drawing.Point(40, 120)
        Me.cmdewalledit.Name = "cmdewalledit"
        Me.cmdewalledit.Size = New System.Drawing.Size(285, 23)
        Me.cmdewalledit.TabIndex = 2
        Me.cmdewalledit.Text = "耐力壁編集フォームを開く"
        Me.cmdewalledit.UseVisualStyleBackColor = True
        '
        'cmdfinishedit
        '
        Me.cmdfinishedit.Location = New System.Drawing.Point(40, 71)
        Me.cmdfinishedit.Name = "cmdfinishedit"
        Me.cmdfinishedit.Size = New System.Drawing.Size(285, 23)
        Me.cmdfinishedit.TabIndex = 0
        Me.cmdfinishedit.Text = "仕上げ・荷重編集フォームを開く"
        Me.cmdfinishedit.UseVisualStyleBackColor = True
        '
        'design
        '
        Me.design.Controls.Add(Me.cmddesigncomment)
        Me.design.Controls.Add(Me.GroupBox3)
        Me.design.Controls.Add(Me.cmdeditadd)
        Me.design.Controls.Add(Me.txtNoteComment)
        Me.design.Controls.Add(Me.Label65)
        Me.design.Controls.Add(Me.Label66)
        Me.design.Controls.Add(Me.cmdNoteDn)
        Me.design.Controls.Add(Me.cmdNoteUp)
        Me.design.Controls.Add(Me.cmdNoteDel)
        Me.design.Controls.Add(Me.lstNote)
        Me.design.Controls.Add(Me.Label63)
        Me.design.Controls.Add(Me.lblHousin)
        Me.design.Controls.Add(Me.Label42)
        Me.design.Location = New System.Drawing.Point(4, 23)
        Me.design.Name = "design"
        Me.design.Size = New System.Drawing.Size(696, 448)
        Me.design.TabIndex = 4
        Me.design.Text = " 設計方針 "
        Me.design.UseVisualStyleBackColor = True
        '
        'cmddesigncomment
        '
        Me.cmddesigncomment.Location = New System.Drawing.Point(262, 289)
        Me.cmddesigncomment.Name = "cmddesigncomment"
        Me.cmddesigncomment.Size = New System.Drawing.Size(227, 23)
        Me.cmddesigncomment.TabIndex = 15
        Me.cmddesigncomment.Text = "「設計条件」による設計方針"
        Me.cmddesigncomment.UseVisualStyleBackColor = True
        '
        'GroupBox3
        '
        Me.GroupBox3.Controls.Add(Me.txtnote)
        Me.GroupBox3.Controls.Add(Me.cmbNote)
        Me.GroupBox3.Controls.Add(Me.Label64)
        Me.GroupBox3.Controls.Add(Me.TaoListViewNote)
        Me.GroupBox3.Location = New System.Drawing.Point(16, 98)
        Me.GroupBox3.Name = "GroupBox3"
        Me.GroupBox3.Size = New System.Drawing.Size(659, 185)
        Me.GroupBox3.TabIndex = 14
        Me.GroupBox3.TabStop = False
        Me.GroupBox3.Text = "参考図書"
        '
        'txtnote
        '
        Me.txtnote.Location = New System.Drawing.Point(114, 129)
        Me.txtnote.Name = "txtnote"
        Me.txtnote.Size = New System.Drawing.Size(521, 20)
        Me.txtnote.TabIndex = 13
        '
        'cmbNote
        '
        Me.cmbNote.DrawMode = System.Windows.Forms.DrawMode.OwnerDrawFixed
        Me.cmbNote.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmbNote.FormattingEnabled = True
        Me.cmbNote.Location = New System.Drawing.Point(7, 152)
        Me.cmbNote.Name = "cmbNote"
        Me.cmbNote.Size = New System.Drawing.Size(628, 21)
        Me.cmbNote.TabIndex = 12
        '
        'Label64
        '
        Me.Label64.AutoSize = True
        Me.Label64.Location = New System.Drawing.Point(4, 136)
        Me.Label64.Name = "Label64"
        Me.Label64.Size = New System.Drawing.Size(105, 13)
        Me.Label64.TabIndex = 11
        Me.Label64.Text = "参考図書リスト"
        '
        'TaoListViewNote
        '
        Me.TaoListViewNote.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.TaoListViewNote.ButtonABackColor = System.Drawing.SystemColors.Control
        Me.TaoListViewNote.ButtonAText = "ButtonA"
        Me.TaoListViewNote.ButtonBBackColor = System.Drawing.SystemColors.Control
        Me.TaoListViewNote.ButtonBText = "ButtonB"
        Me.TaoListViewNote.ButtonCBackColor = System.Drawing.SystemColors.Control
        Me.TaoListViewNote.ButtonCText = "ButtonC"
        Me.TaoListViewNote.ButtonDBackColor = System.Drawing.SystemColors.Control
        Me.TaoListViewNote.ButtonDText = "ButtonD"
        Me.TaoListViewNote.ButtonEBackColor = System.Drawing.SystemColors.Control
        Me.TaoListViewNote.ButtonEText = "ButtonE"
        Me.TaoListViewNote.ColumnWidthFix = False
        Me.TaoListViewNote.Dock = System.Windows.Forms.DockStyle.Top
        Me.TaoListViewNote.Font = New System.Drawing.Font("ＭＳ ゴシック", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.TaoListViewNote.FullLineEnabled = True
        Me.TaoListViewNote.Location = New System.Drawing.Point(3, 16)
        Me.TaoListViewNote.Margin = New System.Windows.Forms.Padding(0, 0, 3, 0)
        Me.TaoListViewNote.Name = "TaoListViewNote"
        Me.TaoListViewNote.OwnerDraw = True
        Me.TaoListViewNote.Size = New System.Drawing.Size(653, 105)
        Me.TaoListViewNote.TabIndex = 0
        Me.TaoListViewNote.TaoFullLineButtonVisible = False
        Me.TaoListViewNote.TaoKeyUpDownEnabled = True
        Me.TaoListViewNote.TaoMulutiLineButtonVisible = False
        Me.TaoListViewNote.TaoRedoButtonEnabled = False
        Me.TaoListViewNote.TaoShowItemsCount = 5
        Me.TaoListViewNote.TaoSortButtonVisible = False
        Me.TaoListViewNote.TaoUndoButtonEnabled = False
        Me.TaoListViewNote.TopIndexKeep = False
        Me.TaoListViewNote.UpDownIndex = -1
        Me.TaoListViewNote.UseItemStyle = True
        '
        'cmdeditadd
        '
        Me.cmdeditadd.Location = New System.Drawing.Point(600, 199)
        Me.cmdeditadd.Name = "cmdeditadd"
        Me.cmdeditadd.Size = New System.Drawing.Size(65, 25)
        Me.cmdeditadd.TabIndex = 8
        Me.cmdeditadd.Text = "追加"
        Me.cmdeditadd.UseVisualStyleBackColor = True
        '
        'txtNoteComment
        '
        Me.txtNoteComment.Font = New System.Drawing.Font("ＭＳ ゴシック", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.txtNoteComment.Location = New System.Drawing.Point(17, 327)
        Me.txtNoteComment.Multiline = True
        Me.txtNoteComment.Name = "txtNoteComment"
        Me.txtNoteComment.ScrollBars = System.Windows.Forms.ScrollBars.Vertical
        Me.txtNoteComment.Size = New System.Drawing.Size(658, 108)
        Me.txtNoteComment.TabIndex = 12
        Me.txtNoteComment.Text = ".........1.........2.........3.........4.........5.........6.........7.........8.........9"
        '
        'Label65
        '
        Me.Label65.Font = New System.Drawing.Font("ＭＳ ゴシック", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.Label65.Location = New System.Drawing.Point(20, 311)
        Me.Label65.MaximumSize = New System.Drawing.Size(649, 13)
        Me.Label65.MinimumSize = New System.Drawing.Size(649, 13)
        Me.Label65.Name = "Label65"
        Me.Label65.Size = New System.Drawing.Size(649, 13)
        Me.Label65.TabIndex = 13
        Me.Label65.Text = ".........1.........2.........3.........4.........5.........6.........7.........8.........9"
        '
        'Label66
        '
        Me.Label66.AutoSize = True
        Me.Label66.Location = New System.Drawing.Point(20, 298)
        Me.Label66.Name = "Label66"
        Me.Label66.Size = New System.Drawing.Size(147, 13)
        Me.Label66.TabIndex = 11
        Me.Label66.Text = "設計方針追加コメント"
        '
        'cmdNoteDn
        '
        Me.cmdNoteDn.Location = New System.Drawing.Point(637, 161)
        Me.cmdNoteDn.Name = "cmdNoteDn"
        Me.cmdNoteDn.Size = New System.Drawing.Size(29, 25)
        Me.cmdNoteDn.TabIndex = 6
        Me.cmdNoteDn.Text = "↓"
        Me.cmdNoteDn.UseVisualStyleBackColor = True
        '
        'cmdNoteUp
        '
        Me.cmdNoteUp.Location = New System.Drawing.Point(601, 161)
        Me.cmdNoteUp.Name = "cmdNoteUp"
        Me.cmdNoteUp.Size = New System.Drawing.Size(29, 25)
        Me.cmdNoteUp.TabIndex = 5
        Me.cmdNoteUp.Text = "↑"
        Me.cmdNoteUp.UseVisualStyleBackColor = True
        '
        'cmdNoteDel
        '
        Me.cmdNoteDel.Location = New System.Drawing.Point(601, 130)
        Me.cmdNoteDel.Name = "cmdNoteDel"
        Me.cmdNoteDel.Size = New System.Drawing.Size(65, 25)
        Me.cmdNoteDel.TabIndex = 4
        Me.cmdNoteDel.Text = "削除"
        Me.cmdNoteDel.UseVisualStyleBackColor = True
        '
        'lstNote
        '
        Me.lstNote.DrawMode = System.Windows.Forms.DrawMode.OwnerDrawFixed
        Me.lstNote.FormattingEnabled = True
        Me.lstNote.ItemHeight = 15
        Me.lstNote.Location = New System.Drawing.Point(17, 165)
        Me.lstNote.Name = "lstNote"
        Me.lstNote.Size = New System.Drawing.Size(569, 19)
        Me.lstNote.TabIndex = 3
        '
        'Label63
        '
        Me.Label63.AutoSize = True
        Me.Label63.Location = New System.Drawing.Point(35, 142)
        Me.Label63.Name = "Label63"
        Me.Label63.Size = New System.Drawing.Size(63, 13)
        Me.Label63.TabIndex = 2
        Me.Label63.Text = "参考図書"
        '
        'lblHousin
        '
        Me.lblHousin.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.lblHousin.ForeColor = System.Drawing.Color.Blue
        Me.lblHousin.Location = New System.Drawing.Point(17, 30)
        Me.lblHousin.Name = "lblHousin"
        Me.lblHousin.Size = New System.Drawing.Size(648, 65)
        Me.lblHousin.TabIndex = 1
        Me.lblHousin.Text = "部位"
        '
        'Label42
        '
        Me.Label42.AutoSize = True
        Me.Label42.Location = New System.Drawing.Point(21, 10)
        Me.Label42.Name = "Label42"
        Me.Label42.Size = New System.Drawing.Size(63, 13)
        Me.Label42.TabIndex = 0
        Me.Label42.Text = "基本方針"
        '
        'wood
        '
        Me.wood.Controls.Add(Me.chkfileadd)
        Me.wood.Controls.Add(Me.cmdbuisankou)
        Me.wood.Controls.Add(Me.cmdwoodsankou)
        Me.wood.Controls.Add(Me.cmdAllowNew)
        Me.wood.Controls.Add(Me.cmdAllowFileOpen)
        Me.wood.Controls.Add(Me.txtWoodFile)
        Me.wood.Controls.Add(Me.Label79)
        Me.wood.Controls.Add(Me.GroupBox5)
        Me.wood.Controls.Add(Me.txtWoodPit)
        Me.wood.Controls.Add(Me.Label72)
        Me.wood.Controls.Add(Me.cmbWoodName)
        Me.wood.Controls.Add(Me.Label71)
        Me.wood.Controls.Add(Me.txtWoodBD)
        Me.wood.Controls.Add(Me.Label70)
        Me.wood.Controls.Add(Me.cmbWoodM)
        Me.wood.Controls.Add(Me.Label69)
        Me.wood.Controls.Add(Me.txtBuiName)
        Me.wood.Controls.Add(Me.Label68)
        Me.wood.Controls.Add(Me.TaoListView1)
        Me.wood.Location = New System.Drawing.Point(4, 23)
        Me.wood.Name = "wood"
        Me.wood.Size = New System.Drawing.Size(696, 448)
        Me.wood.TabIndex = 5
        Me.wood.Text = " 部位別木材材料 "
        Me.wood.UseVisualStyleBackColor = True
        '
        'chkfileadd
        '
        Me.chkfileadd.AutoSize = True
        Me.chkfileadd.Location = New System.Drawing.Point(395, 421)
        Me.chkfileadd.Name = "chkfileadd"
        Me.chkfileadd.Size = New System.Drawing.Size(54, 17)
        Me.chkfileadd.TabIndex = 18
        Me.chkfileadd.Text = "追加"
        Me.chkfileadd.UseVisualStyleBackColor = True
        '
        'cmdbuisankou
        '
        Me.cmdbuisankou.Location = New System.Drawing.Point(456, 187)
        Me.cmdbuisankou.Name = "cmdbuisankou"
        Me.cmdbuisankou.Size = New System.Drawing.Size(204, 25)
        Me.cmdbuisankou.TabIndex = 17
        Me.cmdbuisankou.Text = "部位参考ファイルを開く"
        Me.cmdbuisankou.UseVisualStyleBackColor = True
        '
        'cmdwoodsankou
        '
        Me.cmdwoodsankou.Location = New System.Drawing.Point(456, 256)
        Me.cmdwoodsankou.Name = "cmdwoodsankou"
        Me.cmdwoodsankou.Size = New System.Drawing.Size(204, 25)
        Me.cmdwoodsankou.TabIndex = 16
        Me.cmdwoodsankou.Text = "樹種参考ファイルを開く"
        Me.cmdwoodsankou.UseVisualStyleBackColor = True
        '
        'cmdAllowNew
        '
        Me.cmdAllowNew.Location = New System.Drawing.Point(548, 413)
        Me.cmdAllowNew.Name = "cmdAllowNew"
        Me.cmdAllowNew.Size = New System.Drawing.Size(128, 25)
        Me.cmdAllowNew.TabIndex = 15
        Me.cmdAllowNew.Text = "新規作成"
        Me.cmdAllowNew.UseVisualStyleBackColor = True
        '
        'cmdAllowFileOpen
        '
        Me.cmdAllowFileOpen.Location = New System.Drawing.Point(492, 413)
        Me.cmdAllowFileOpen.Name = "cmdAllowFileOpen"
        Me.cmdAllowFileOpen.Size = New System.Drawing.Size(36, 25)
        Me.cmdAllowFileOpen.TabIndex = 14
        Me.cmdAllowFileOpen.Text = "..."
        Me.cmdAllowFileOpen.UseVisualStyleBackColor = True
        '
        'txtWoodFile
        '
        Me.txtWoodFile.Location = New System.Drawing.Point(90, 372)
        Me.txtWoodFile.Multiline = True
        Me.txtWoodFile.Name = "txtWoodFile"
        Me.txtWoodFile.ReadOnly = True
        Me.txtWoodFile.Size = New System.Drawing.Size(586, 35)
        Me.txtWoodFile.TabIndex = 13
        '
        'Label79
        '
        Me.Label79.AutoSize = True
        Me.Label79.Location = New System.Drawing.Point(12, 384)
        Me.Label79.Name = "Label79"
        Me.Label79.Size = New System.Drawing.Size(77, 13)
        Me.Label79.TabIndex = 12
        Me.Label79.Text = "許容荷重表"
        '
        'GroupBox5
        '
        Me.GroupBox5.Controls.Add(Me.txtWoodYoung)
        Me.GroupBox5.Controls.Add(Me.Label78)
        Me.GroupBox5.Controls.Add(Me.txtWoodFm)
        Me.GroupBox5.Controls.Add(Me.Label77)
        Me.GroupBox5.Controls.Add(Me.txtWoodFs)
        Me.GroupBox5.Controls.Add(Me.Label76)
        Me.GroupBox5.Controls.Add(Me.txtWoodFb)
        Me.GroupBox5.Controls.Add(Me.Label75)
        Me.GroupBox5.Controls.Add(Me.txtWoodFt)
        Me.GroupBox5.Controls.Add(Me.Label74)
        Me.GroupBox5.Controls.Add(Me.txtWoodFc)
        Me.GroupBox5.Controls.Add(Me.Label73)
        Me.GroupBox5.Location = New System.Drawing.Point(15, 292)
        Me.GroupBox5.Name = "GroupBox5"
        Me.GroupBox5.Size = New System.Drawing.Size(653, 80)
        Me.GroupBox5.TabIndex = 11
        Me.GroupBox5.TabStop = False
        Me.GroupBox5.Text = "基準強度 ( N/mm2 )         変更は樹種仕様データファイルで行ってください"
        '
        'txtWoodYoung
        '
        Me.txtWoodYoung.Location = New System.Drawing.Point(140, 54)
        Me.txtWoodYoung.Name = "txtWoodYoung"
        Me.txtWoodYoung.ReadOnly = True
        Me.txtWoodYoung.Size = New System.Drawing.Size(61, 20)
        Me.txtWoodYoung.TabIndex = 11
        Me.txtWoodYoung.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'Label78
        '
        Me.Label78.AutoSize = True
        Me.Label78.Location = New System.Drawing.Point(15, 56)
        Me.Label78.Name = "Label78"
        Me.Label78.Size = New System.Drawing.Size(119, 13)
        Me.Label78.TabIndex = 10
        Me.Label78.Text = "ヤング係数 x1000"
        '
        'txtWoodFm
        '
        Me.txtWoodFm.Location = New System.Drawing.Point(584, 20)
        Me.txtWoodFm.Name = "txtWoodFm"
        Me.txtWoodFm.ReadOnly = True
        Me.txtWoodFm.Size = New System.Drawing.Size(61, 20)
        Me.txtWoodFm.TabIndex = 9
        Me.txtWoodFm.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'Label77
        '
        Me.Label77.AutoSize = True
        Me.Label77.Location = New System.Drawing.Point(516, 23)
        Me.Label77.Name = "Label77"
        Me.Label77.Size = New System.Drawing.Size(63, 13)
        Me.Label77.TabIndex = 8
        Me.Label77.Text = "めりこみ"
        '
        'txtWoodFs
        '
        Me.txtWoodFs.Location = New System.Drawing.Point(436, 20)
        Me.txtWoodFs.Name = "txtWoodFs"
        Me.txtWoodFs.ReadOnly = True
        Me.txtWoodFs.Size = New System.Drawing.Size(61, 20)
        Me.txtWoodFs.TabIndex = 7
        Me.txtWoodFs.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'Label76
        '
        Me.Label76.AutoSize = True
        Me.Label76.Location = New System.Drawing.Point(386, 23)
        Me.Label76.Name = "Label76"
        Me.Label76.Size = New System.Drawing.Size(49, 13)
        Me.Label76.TabIndex = 6
        Me.Label76.Text = "せん断"
        '
        'txtWoodFb
        '
        Me.txtWoodFb.Location = New System.Drawing.Point(306, 20)
        Me.txtWoodFb.Name = "txtWoodFb"
        Me.txtWoodFb.ReadOnly = True
        Me.txtWoodFb.Size = New System.Drawing.Size(61, 20)
        Me.txtWoodFb.TabIndex = 5
        Me.txtWoodFb.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'Label75
        '
        Me.Label75.AutoSize = True
        Me.Label75.Location = New System.Drawing.Point(265, 23)
        Me.Label75.Name = "Label75"
        Me.Label75.Size = New System.Drawing.Size(35, 13)
        Me.Label75.TabIndex = 4
        Me.Label75.Text = "曲げ"
        '
        'txtWoodFt
        '
        Me.txtWoodFt.Location = New System.Drawing.Point(181, 20)
        Me.txtWoodFt.Name = "txtWoodFt"
        Me.txtWoodFt.ReadOnly = True
        Me.txtWoodFt.Size = New System.Drawing.Size(61, 20)
        Me.txtWoodFt.TabIndex = 3
        Me.txtWoodFt.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'Label74
        '
        Me.Label74.AutoSize = True
        Me.Label74.Location = New System.Drawing.Point(140, 23)
        Me.Label74.Name = "Label74"
        Me.Label74.Size = New System.Drawing.Size(35, 13)
        Me.Label74.TabIndex = 2
        Me.Label74.Text = "引張"
        '
        'txtWoodFc
        '
        Me.txtWoodFc.Location = New System.Drawing.Point(56, 20)
        Me.txtWoodFc.Name = "txtWoodFc"
        Me.txtWoodFc.ReadOnly = True
        Me.txtWoodFc.Size = New System.Drawing.Size(61, 20)
        Me.txtWoodFc.TabIndex = 1
        Me.txtWoodFc.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'Label73
        '
        Me.Label73.AutoSize = True
        Me.Label73.Location = New System.Drawing.Point(15, 23)
        Me.Label73.Name = "Label73"
        Me.Label73.Size = New System.Drawing.Size(35, 13)
        Me.Label73.TabIndex = 0
        Me.Label73.Text = "圧縮"
        '
        'txtWoodPit
        '
        Me.txtWoodPit.ImeMode = System.Windows.Forms.ImeMode.Off
        Me.txtWoodPit.Location = New System.Drawing.Point(383, 222)
        Me.txtWoodPit.Name = "txtWoodPit"
        Me.txtWoodPit.Size = New System.Drawing.Size(116, 20)
        Me.txtWoodPit.TabIndex = 8
        '
        'Label72
        '
        Me.Label72.AutoSize = True
        Me.Label72.Location = New System.Drawing.Point(314, 225)
        Me.Label72.Name = "Label72"
        Me.Label72.Size = New System.Drawing.Size(63, 13)
        Me.Label72.TabIndex = 7
        Me.Label72.Text = "間隔(mm)"
        '
        'cmbWoodName
        '
        Me.cmbWoodName.DrawMode = System.Windows.Forms.DrawMode.OwnerDrawFixed
        Me.cmbWoodName.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmbWoodName.FormattingEnabled = True
        Me.cmbWoodName.Location = New System.Drawing.Point(90, 259)
        Me.cmbWoodName.Name = "cmbWoodName"
        Me.cmbWoodName.Size = New System.Drawing.Size(348, 21)
        Me.cmbWoodName.TabIndex = 10
        '
        'Label71
        '
        Me.Label71.AutoSize = True
        Me.Label71.Location = New System.Drawing.Point(21, 262)
        Me.Label71.Name = "Label71"
        Me.Label71.Size = New System.Drawing.Size(35, 13)
        Me.Label71.TabIndex = 9
        Me.Label71.Text = "樹種"
        '
        'txtWoodBD
        '
        Me.txtWoodBD.ImeMode = System.Windows.Forms.ImeMode.Off
        Me.txtWoodBD.Location = New System.Drawing.Point(90, 222)
        Me.txtWoodBD.Name = "txtWoodBD"
        Me.txtWoodBD.Size = New System.Drawing.Size(200, 20)
        Me.txtWoodBD.TabIndex = 6
        '
        'Label70
        '
        Me.Label70.AutoSize = True
        Me.Label70.Location = New System.Drawing.Point(21, 225)
        Me.Label70.Name = "Label70"
        Me.Label70.Size = New System.Drawing.Size(63, 13)
        Me.Label70.TabIndex = 5
        Me.Label70.Text = "部材断面"
        '
        'cmbWoodM
        '
        Me.cmbWoodM.DrawMode = System.Windows.Forms.DrawMode.OwnerDrawFixed
        Me.cmbWoodM.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmbWoodM.FormattingEnabled = True
        Me.cmbWoodM.Items.AddRange(New Object() {"土台", "柱", "梁・小屋梁", "根太", "垂木", "母屋"})
        Me.cmbWoodM.Location = New System.Drawing.Point(90, 190)
        Me.cmbWoodM.Name = "cmbWoodM"
        Me.cmbWoodM.Size = New System.Drawing.Size(140, 21)
        Me.cmbWoodM.TabIndex = 2
        '
        'Label69
        '
        Me.Label69.AutoSize = True
        Me.Label69.Location = New System.Drawing.Point(22, 194)
        Me.Label69.Name = "Label69"
        Me.Label69.Size = New System.Drawing.Size(63, 13)
        Me.Label69.TabIndex = 1
        Me.Label69.Text = "部位種別"
        '
        'txtBuiName
        '
        Me.txtBuiName.ImeMode = System.Windows.Forms.ImeMode.[On]
        Me.txtBuiName.Location = New System.Drawing.Point(322, 191)
        Me.txtBuiName.Name = "txtBuiName"
        Me.txtBuiName.Size = New System.Drawing.Size(116, 20)
        Me.txtBuiName.TabIndex = 4
        '
        'Label68
        '
        Me.Label68.AutoSize = True
        Me.Label68.Location = New System.Drawing.Point(253, 195)
        Me.Label68.Name = "Label68"
        Me.Label68.Size = New System.Drawing.Size(63, 13)
        Me.Label68.TabIndex = 3
        Me.Label68.Text = "部位名称"
        '
        'TaoListView1
        '
        Me.TaoListView1.AutoScroll = True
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
        Me.TaoListView1.CausesValidation = False
        Me.TaoListView1.ColumnWidthFix = False
        Me.TaoListView1.Dock = System.Windows.Forms.DockStyle.Top
        Me.TaoListView1.Font = New System.Drawing.Font("ＭＳ ゴシック", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.TaoListView1.FullLineEnabled = True
        Me.TaoListView1.Location = New System.Drawing.Point(0, 0)
        Me.TaoListView1.Margin = New System.Windows.Forms.Padding(0, 0, 3, 0)
        Me.TaoListView1.Name = "TaoListView1"
        Me.TaoListView1.OwnerDraw = True
        Me.TaoListView1.Size = New System.Drawing.Size(696, 176)
        Me.TaoListView1.TabIndex = 0
        Me.TaoListView1.TaoFullLineButtonVisible = False
        Me.TaoListView1.TaoKeyUpDownEnabled = True
        Me.TaoListView1.TaoLinePit = 15
        Me.TaoListView1.TaoMulutiLineButtonVisible = False
        Me.TaoListView1.TaoRedoButtonEnabled = False
        Me.TaoListView1.TaoShowItemsCount = 5
        Me.TaoListView1.TaoSortButtonVisible = False
        Me.TaoListView1.TaoUndoButtonEnabled = False
        Me.TaoListView1.TopIndexKeep = False
        Me.TaoListView1.UpDownIndex = -1
        Me.TaoListView1.UseItemStyle = True
        '
        'kiso
        '
        Me.kiso.Controls.Add(Me.grpcheck)
        Me.kiso.Controls.Add(Me.damyButton)
        Me.kiso.Controls.Add(Me.grprc)
        Me.kiso.Controls.Add(Me.cmdKisoComment)
        Me.kiso.Controls.Add(Me.txtKisoFactor)
        Me.kiso.Controls.Add(Me.Label82)
        Me.kiso.Controls.Add(Me.cmbKisoF)
        Me.kiso.Controls.Add(Me.Label81)
        Me.kiso.Controls.Add(Me.cmbKiso)
        Me.kiso.Controls.Add(Me.Label80)
        Me.kiso.Controls.Add(Me.grpboxNuno)
        Me.kiso.Controls.Add(Me.grpBoxBeta)
        Me.kiso.Location = New System.Drawing.Point(4, 23)
        Me.kiso.Name = "kiso"
        Me.kiso.Size = New System.Drawing.Size(696, 448)
        Me.kiso.TabIndex = 6
        Me.kiso.Text = " 基礎 "
        Me.kiso.UseVisualStyleBackColor = True
        '
        'grpcheck
        '
        Me.grpcheck.Controls.Add(Me.chkKisoWeight)
        Me.grpcheck.Controls.Add(Me.chkKisoBousitu)
        Me.grpcheck.Controls.Add(Me.chkVtFGCalcType)
        Me.grpcheck.Controls.Add(Me.txtBousitu)
        Me.grpcheck.Controls.Add(Me.txt1FLoad)
        Me.grpcheck.Controls.Add(Me.chkKisoTM)
        Me.grpcheck.Controls.Add(Me.chk1FLoad)
        Me.grpcheck.Location = New System.Drawing.Point(3, 332)
        Me.grpcheck.Name = "grpcheck"
        Me.grpcheck.Size = New System.Drawing.Size(686, 113)
        Me.grpcheck.TabIndex = 8
        Me.grpcheck.TabStop = False
        '
        'chkKisoWeight
        '
        Me.chkKisoWeight.AutoSize = True
        Me.chkKisoWeight.Location = New System.Drawing.Point(14, 17)
        Me.chkKisoWeight.Name = "chkKisoWeight"
        Me.chkKisoWeight.Size = New System.Drawing.Size(152, 17)
        Me.chkKisoWeight.TabIndex = 8
        Me.chkKisoWeight.Text = "基礎自重を計算する"
        Me.chkKisoWeight.UseVisualStyleBackColor = True
        '
        'chkKisoBousitu
        '
        Me.chkKisoBousitu.AutoSize = True
        Me.chkKisoBousitu.Location = New System.Drawing.Point(14, 40)
        Me.chkKisoBousitu.Name = "chkKisoBousitu"
        Me.chkKisoBousitu.Size = New System.Drawing.Size(327, 17)
        Me.chkKisoBousitu.TabIndex = 9
        Me.chkKisoBousitu.Text = "防湿コンクリートなどの重量を考慮する(kN/m2)"
        Me.chkKisoBousitu.UseVisualStyleBackColor = True
        '
        'chkVtFGCalcType
        '
        Me.chkVtFGCalcType.AutoSize = True
        Me.chkVtFGCalcType.Checked = True
        Me.chkVtFGCalcType.CheckState = System.Windows.Forms.CheckState.Checked
        Me.chkVtFGCalcType.Location = New System.Drawing.Point(369, 61)
        Me.chkVtFGCalcType.Name = "chkVtFGCalcType"
        Me.chkVtFGCalcType.Size = New System.Drawing.Size(306, 17)
        Me.chkVtFGCalcType.TabIndex = 14
        Me.chkVtFGCalcType.Text = "地中梁の水平時応力を連続梁として算定する"
        Me.chkVtFGCalcType.UseVisualStyleBackColor = True
        Me.chkVtFGCalcType.Visible = False
        '
        'txtBousitu
        '
        Me.txtBousitu.Location = New System.Drawing.Point(264, 61)
        Me.txtBousitu.Name = "txtBousitu"
        Me.txtBousitu.Size = New System.Drawing.Size(56, 20)
        Me.txtBousitu.TabIndex = 10
        Me.txtBousitu.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'txt1FLoad
        '
        Me.txt1FLoad.Location = New System.Drawing.Point(264, 87)
        Me.txt1FLoad.Name = "txt1FLoad"
        Me.txt1FLoad.Size = New System.Drawing.Size(56, 20)
        Me.txt1FLoad.TabIndex = 12
        Me.txt1FLoad.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'chkKisoTM
        '
        Me.chkKisoTM.AutoSize = True
        Me.chkKisoTM.Location = New System.Drawing.Point(369, 28)
        Me.chkKisoTM.Name = "chkKisoTM"
        Me.chkKisoTM.Size = New System.Drawing.Size(306, 17)
        Me.chkKisoTM.TabIndex = 13
        Me.chkKisoTM.Text = "転倒モーメントを考慮して短期の計算を行う"
        Me.chkKisoTM.UseVisualStyleBackColor = True
        '
        'chk1FLoad
        '
        Me.chk1FLoad.AutoSize = True
        Me.chk1FLoad.Location = New System.Drawing.Point(11, 89)
        Me.chk1FLoad.Name = "chk1FLoad"
        Me.chk1FLoad.Size = New System.Drawing.Size(215, 17)
        Me.chk1FLoad.TabIndex = 11
        Me.chk1FLoad.Text = "１階床荷重を考慮する(kN/m2)"
        Me.chk1FLoad.UseVisualStyleBackColor = True
        '
        'damyButton
        '
        Me.damyButton.Location = New System.Drawing.Point(591, 262)
        Me.damyButton.Name = "damyButton"
        Me.damyButton.Size = New System.Drawing.Size(75, 23)
        Me.damyButton.TabIndex = 17
        Me.damyButton.Text = "Button1"
        Me.damyButton.UseVisualStyleBackColor = True
        Me.damyButton.Visible = False
        '
        'grprc
        '
        Me.grprc.Controls.Add(Me.cmbshearbar)
        Me.grprc.Controls.Add(Me.Label60)
        Me.grprc.Controls.Add(Me.cmbBaseBar)
        Me.grprc.Controls.Add(Me.Label86)
        Me.grprc.Controls.Add(Me.cmbMainBar)
        Me.grprc.Controls.Add(Me.Label85)
        Me.grprc.Controls.Add(Me.cmbBar)
        Me.grprc.Controls.Add(Me.Label84)
        Me.grprc.Controls.Add(Me.cmbConcrete)
        Me.grprc.Controls.Add(Me.Label83)
        Me.grprc.Location = New System.Drawing.Point(348, 59)
        Me.grprc.Name = "grprc"
        Me.grprc.Size = New System.Drawing.Size(318, 164)
        Me.grprc.TabIndex = 15
        Me.grprc.TabStop = False
        Me.grprc.Text = "コンクリート・鉄筋"
        '
        'cmbshearbar
        '
        Me.cmbshearbar.DrawMode = System.Windows.Forms.DrawMode.OwnerDrawFixed
        Me.cmbshearbar.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmbshearbar.FormattingEnabled = True
        Me.cmbshearbar.Location = New System.Drawing.Point(122, 131)
        Me.cmbshearbar.Name = "cmbshearbar"
        Me.cmbshearbar.Size = New System.Drawing.Size(111, 21)
        Me.cmbshearbar.TabIndex = 25
        '
        'Label60
        '
        Me.Label60.AutoSize = True
        Me.Label60.Location = New System.Drawing.Point(20, 134)
        Me.Label60.Name = "Label60"
        Me.Label60.Size = New System.Drawing.Size(91, 13)
        Me.Label60.TabIndex = 24
        Me.Label60.Text = "せん断補強筋"
        '
        'cmbBaseBar
        '
        Me.cmbBaseBar.DrawMode = System.Windows.Forms.DrawMode.OwnerDrawFixed
        Me.cmbBaseBar.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmbBaseBar.FormattingEnabled = True
        Me.cmbBaseBar.Location = New System.Drawing.Point(122, 104)
        Me.cmbBaseBar.Name = "cmbBaseBar"
        Me.cmbBaseBar.Size = New System.Drawing.Size(111, 21)
        Me.cmbBaseBar.TabIndex = 23
        '
        'Label86
        '
        Me.Label86.AutoSize = True
        Me.Label86.Location = New System.Drawing.Point(20, 107)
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
        Me.cmbMainBar.Location = New System.Drawing.Point(122, 76)
        Me.cmbMainBar.Name = "cmbMainBar"
        Me.cmbMainBar.Size = New System.Drawing.Size(111, 21)
        Me.cmbMainBar.TabIndex = 21
        '
        'Label85
        '
        Me.Label85.AutoSize = True
        Me.Label85.Location = New System.Drawing.Point(20, 79)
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
        Me.cmbBar.Location = New System.Drawing.Point(122, 48)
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
        Me.cmbConcrete.Location = New System.Drawing.Point(122, 19)
        Me.cmbConcrete.Name = "cmbConcrete"
        Me.cmbConcrete.Size = New System.Drawing.Size(111, 21)
        Me.cmbConcrete.TabIndex = 17
        '
        'Label83
        '
        Me.Label83.AutoSize = True
        Me.Label83.Location = New System.Drawing.Point(20, 23)
        Me.Label83.Name = "Label83"
        Me.Label83.Size = New System.Drawing.Size(70, 13)
        Me.Label83.TabIndex = 16
        Me.Label83.Text = "ｺﾝｸﾘｰﾄF28"
        '
        'cmdKisoComment
        '
        Me.cmdKisoComment.Location = New System.Drawing.Point(360, 229)
        Me.cmdKisoComment.Name = "cmdKisoComment"
        Me.cmdKisoComment.Size = New System.Drawing.Size(267, 25)
        Me.cmdKisoComment.TabIndex = 24
        Me.cmdKisoComment.Text = "基礎・地盤説明追加コメント"
        Me.cmdKisoComment.UseVisualStyleBackColor = True
        '
        'txtKisoFactor
        '
        Me.txtKisoFactor.Location = New System.Drawing.Point(529, 294)
        Me.txtKisoFactor.Name = "txtKisoFactor"
        Me.txtKisoFactor.Size = New System.Drawing.Size(67, 20)
        Me.txtKisoFactor.TabIndex = 7
        Me.txtKisoFactor.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'Label82
        '
        Me.Label82.AutoSize = True
        Me.Label82.Location = New System.Drawing.Point(357, 297)
        Me.Label82.Name = "Label82"
        Me.Label82.Size = New System.Drawing.Size(147, 13)
        Me.Label82.TabIndex = 6
        Me.Label82.Text = "地反力に対する安全率"
        '
        'cmbKisoF
        '
        Me.cmbKisoF.DrawMode = System.Windows.Forms.DrawMode.OwnerDrawFixed
        Me.cmbKisoF.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmbKisoF.FormattingEnabled = True
        Me.cmbKisoF.Location = New System.Drawing.Point(164, 17)
        Me.cmbKisoF.Name = "cmbKisoF"
        Me.cmbKisoF.Size = New System.Drawing.Size(241, 21)
        Me.cmbKisoF.TabIndex = 5
        '
        'Label81
        '
        Me.Label81.AutoSize = True
        Me.Label81.Location = New System.Drawing.Point(18, 20)
        Me.Label81.Name = "Label81"
        Me.Label81.Size = New System.Drawing.Size(140, 13)
        Me.Label81.TabIndex = 4
        Me.Label81.Text = "許容地耐力度(kN/m2)"
        '
        'cmbKiso
        '
        Me.cmbKiso.DrawMode = System.Windows.Forms.DrawMode.OwnerDrawFixed
        Me.cmbKiso.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmbKiso.FormattingEnabled = True
        Me.cmbKiso.Items.AddRange(New Object() {"鉄筋コンクリート造  布基礎", "鉄筋コンクリート造  ベタ基礎"})
        Me.cmbKiso.Location = New System.Drawing.Point(82, 58)
        Me.cmbKiso.Name = "cmbKiso"
        Me.cmbKiso.Size = New System.Drawing.Size(241, 21)
        Me.cmbKiso.TabIndex = 1
        '
        'Label80
        '
        Me.Label80.AutoSize = True
        Me.Label80.Location = New System.Drawing.Point(13, 61)
        Me.Label80.Name = "Label80"
        Me.Label80.Size = New System.Drawing.Size(63, 13)
        Me.Label80.TabIndex = 0
        Me.Label80.Text = "基礎種別"
        '
        'grpboxNuno
        '
        Me.grpboxNuno.BackgroundImageLayout = System.Windows.Forms.ImageLayout.None
        Me.grpboxNuno.Controls.Add(Me.Label45)
        Me.grpboxNuno.Controls.Add(Me.Label41)
        Me.grpboxNuno.Controls.Add(Me.Label40)
        Me.grpboxNuno.Controls.Add(Me.Label39)
        Me.grpboxNuno.Controls.Add(Me.Label1)
        Me.grpboxNuno.Controls.Add(Me.Label88)
        Me.grpboxNuno.Controls.Add(Me.txtKisoGmh)
        Me.grpboxNuno.Controls.Add(Me.txtKisoB)
        Me.grpboxNuno.Controls.Add(Me.txtKisoBd)
        Me.grpboxNuno.Controls.Add(Me.txtKisoNh)
        Me.grpboxNuno.Controls.Add(Me.txtKisoTh)
        Me.grpboxNuno.Controls.Add(Me.txtKisoTb)
        Me.grpboxNuno.Controls.Add(Me.picNuno)
        Me.grpboxNuno.Location = New System.Drawing.Point(5, 85)
        Me.grpboxNuno.Name = "grpboxNuno"
        Me.grpboxNuno.Size = New System.Drawing.Size(326, 234)
        Me.grpboxNuno.TabIndex = 2
        Me.grpboxNuno.TabStop = False
        Me.grpboxNuno.Text = "布基礎　　単位 mm"
        '
        'Label45
        '
        Me.Label45.AutoSize = True
        Me.Label45.Location = New System.Drawing.Point(192, 187)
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
        Me.Label39.Size = New System.Drawing.Size(77, 13)
        Me.Label39.TabIndex = 5
        Me.Label39.Text = "立上がり高"
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Location = New System.Drawing.Point(45, 24)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(77, 13)
        Me.Label1.TabIndex = 3
        Me.Label1.Text = "立上がり巾"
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
        Me.txtKisoBd.Location = New System.Drawing.Point(30, 160)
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
        'grpBoxBeta
        '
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
        Me.grpBoxBeta.Location = New System.Drawing.Point(5, 85)
        Me.grpBoxBeta.Name = "grpBoxBeta"
        Me.grpBoxBeta.Size = New System.Drawing.Size(326, 234)
        Me.grpBoxBeta.TabIndex = 3
        Me.grpBoxBeta.TabStop = False
        Me.grpBoxBeta.Text = "ベタ基礎　　単位 mm"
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
        Me.Label49.Size = New System.Drawing.Size(77, 13)
        Me.Label49.TabIndex = 18
        Me.Label49.Text = "立上がり高"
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
        Me.Label47.Location = New System.Drawing.Point(251, 75)
        Me.Label47.Name = "Label47"
        Me.Label47.Size = New System.Drawing.Size(49, 13)
        Me.Label47.TabIndex = 26
        Me.Label47.Text = "内部高"
        '
        'Label46
        '
        Me.Label46.AutoSize = True
        Me.Label46.Location = New System.Drawing.Point(251, 116)
        Me.Label46.Name = "Label46"
        Me.Label46.Size = New System.Drawing.Size(63, 13)
        Me.Label46.TabIndex = 24
        Me.Label46.Text = "ベース厚"
        '
        'txtBetaGmh
        '
        Me.txtBetaGmh.Location = New System.Drawing.Point(256, 40)
        Me.txtBetaGmh.Name = "txtBetaGmh"
        Me.txtBetaGmh.Size = New System.Drawing.Size(51, 20)
        Me.txtBetaGmh.TabIndex = 29
        Me.txtBetaGmh.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'Label93
        '
        Me.Label93.AutoSize = True
        Me.Label93.Location = New System.Drawing.Point(230, 24)
        Me.Label93.Name = "Label93"
        Me.Label93.Size = New System.Drawing.Size(77, 13)
        Me.Label93.TabIndex = 28
        Me.Label93.Text = "曲げ有効背"
        '
        'txtBetaTh
        '
        Me.txtBetaTh.Location = New System.Drawing.Point(254, 90)
        Me.txtBetaTh.Name = "txtBetaTh"
        Me.txtBetaTh.Size = New System.Drawing.Size(51, 20)
        Me.txtBetaTh.TabIndex = 27
        Me.txtBetaTh.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'txtBetaD
        '
        Me.txtBetaD.Location = New System.Drawing.Point(254, 132)
        Me.txtBetaD.Name = "txtBetaD"
        Me.txtBetaD.Size = New System.Drawing.Size(51, 20)
        Me.txtBetaD.TabIndex = 25
        Me.txtBetaD.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'txtBeta3W
        '
        Me.txtBeta3W.Location = New System.Drawing.Point(122, 194)
        Me.txtBeta3W.Name = "txtBeta3W"
        Me.txtBeta3W.Size = New System.Drawing.Size(51, 20)
        Me.txtBeta3W.TabIndex = 23
        Me.txtBeta3W.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'Label89
        '
        Me.Label89.AutoSize = True
        Me.Label89.Location = New System.Drawing.Point(64, 197)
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
        Me.picBeta.Location = New System.Drawing.Point(77, 53)
        Me.picBeta.Name = "picBeta"
        Me.picBeta.Size = New System.Drawing.Size(168, 135)
        Me.picBeta.TabIndex = 0
        Me.picBeta.TabStop = False
        '
        'calc
        '
        Me.calc.Controls.Add(Me.GroupBox2)
        Me.calc.Controls.Add(Me.GroupRankS)
        Me.calc.Controls.Add(Me.GroupRankW)
        Me.calc.Controls.Add(Me.GroupRankJ2)
        Me.calc.Controls.Add(Me.GroupRankJ1)
        Me.calc.Location = New System.Drawing.Point(4, 23)
        Me.calc.Name = "calc"
        Me.calc.Size = New System.Drawing.Size(696, 448)
        Me.calc.TabIndex = 7
        Me.calc.Text = " 計算仮定 "
        Me.calc.UseVisualStyleBackColor = True
        '
        'GroupBox2
        '
        Me.GroupBox2.Controls.Add(Me.cmddesign)
        Me.GroupBox2.Location = New System.Drawing.Point(25, 324)
        Me.GroupBox2.Name = "GroupBox2"
        Me.GroupBox2.Size = New System.Drawing.Size(384, 72)
        Me.GroupBox2.TabIndex = 2
        Me.GroupBox2.TabStop = False
        Me.GroupBox2.Text = "(&D) その他の設計条件"
        '
        'cmddesign
        '
        Me.cmddesign.Location = New System.Drawing.Point(39, 32)
        Me.cmddesign.Name = "cmddesign"
        Me.cmddesign.Size = New System.Drawing.Size(291, 23)
        Me.cmddesign.TabIndex = 0
        Me.cmddesign.Text = "その他の設計条件..."
        Me.cmddesign.UseVisualStyleBackColor = True
        '
        'GroupRankS
        '
        Me.GroupRankS.Controls.Add(Me.optSnow2)
        Me.GroupRankS.Controls.Add(Me.optSnow1)
        Me.GroupRankS.Location = New System.Drawing.Point(25, 239)
        Me.GroupRankS.Name = "GroupRankS"
        Me.GroupRankS.Size = New System.Drawing.Size(384, 51)
        Me.GroupRankS.TabIndex = 6
        Me.GroupRankS.TabStop = False
        Me.GroupRankS.Text = "(&S) 耐積雪等級（構造躯体の倒壊等防止及び損傷防止）"
        '
        'optSnow2
        '
        Me.optSnow2.AutoSize = True
        Me.optSnow2.Location = New System.Drawing.Point(89, 20)
        Me.optSnow2.Name = "optSnow2"
        Me.optSnow2.Size = New System.Drawing.Size(67, 17)
        Me.optSnow2.TabIndex = 1
        Me.optSnow2.Text = "等級２"
        Me.optSnow2.UseVisualStyleBackColor = True
        '
        'optSnow1
        '
        Me.optSnow1.AutoSize = True
        Me.optSnow1.Location = New System.Drawing.Point(17, 20)
        Me.optSnow1.Name = "optSnow1"
        Me.optSnow1.Size = New System.Drawing.Size(67, 17)
        Me.optSnow1.TabIndex = 0
        Me.optSnow1.Text = "等級１"
        Me.optSnow1.UseVisualStyleBackColor = True
        '
        'GroupRankW
        '
        Me.GroupRankW.Controls.Add(Me.optWind2)
        Me.GroupRankW.Controls.Add(Me.optWind1)
        Me.GroupRankW.Location = New System.Drawing.Point(25, 95)
        Me.GroupRankW.Name = "GroupRankW"
        Me.GroupRankW.Size = New System.Drawing.Size(381, 51)
        Me.GroupRankW.TabIndex = 5
        Me.GroupRankW.TabStop = False
        Me.GroupRankW.Text = "(&W) 耐風等級（構造躯体の倒壊等防止及び損傷防止）"
        '
        'optWind2
        '
        Me.optWind2.AutoSize = True
        Me.optWind2.Location = New System.Drawing.Point(89, 20)
        Me.optWind2.Name = "optWind2"
        Me.optWind2.Size = New System.Drawing.Size(67, 17)
        Me.optWind2.TabIndex = 1
        Me.optWind2.Text = "等級２"
        Me.optWind2.UseVisualStyleBackColor = True
        '
        'optWind1
        '
        Me.optWind1.AutoSize = True
        Me.optWind1.Location = New System.Drawing.Point(17, 20)
        Me.optWind1.Name = "optWind1"
        Me.optWind1.Size = New System.Drawing.Size(67, 17)
        Me.optWind1.TabIndex = 0
        Me.optWind1.Text = "等級１"
        Me.optWind1.UseVisualStyleBackColor = True
        '
        'GroupRankJ2
        '
        Me.GroupRankJ2.Controls.Add(Me.optJinsinS3)
        Me.GroupRankJ2.Controls.Add(Me.optJinsinS2)
        Me.GroupRankJ2.Controls.Add(Me.optJinsinS1)
        Me.GroupRankJ2.Location = New System.Drawing.Point(25, 169)
        Me.GroupRankJ2.Name = "GroupRankJ2"
        Me.GroupRankJ2.Size = New System.Drawing.Size(275, 51)
        Me.GroupRankJ2.TabIndex = 4
        Me.GroupRankJ2.TabStop = False
        Me.GroupRankJ2.Text = "(&M) 耐震等級（構造躯体の損傷防止）"
        '
        'optJinsinS3
        '
        Me.optJinsinS3.AutoSize = True
        Me.optJinsinS3.Location = New System.Drawing.Point(160, 20)
        Me.optJinsinS3.Name = "optJinsinS3"
        Me.optJinsinS3.Size = New System.Drawing.Size(67, 17)
        Me.optJinsinS3.TabIndex = 2
        Me.optJinsinS3.Text = "等級３"
        Me.optJinsinS3.UseVisualStyleBackColor = True
        '
        'optJinsinS2
        '
        Me.optJinsinS2.AutoSize = True
        Me.optJinsinS2.Location = New System.Drawing.Point(89, 20)
        Me.optJinsinS2.Name = "optJinsinS2"
        Me.optJinsinS2.Size = New System.Drawing.Size(67, 17)
        Me.optJinsinS2.TabIndex = 1
        Me.optJinsinS2.Text = "等級２"
        Me.optJinsinS2.UseVisualStyleBackColor = True
        '
        'optJinsinS1
        '
        Me.optJinsinS1.AutoSize = True
        Me.optJinsinS1.Location = New System.Drawing.Point(17, 20)
        Me.optJinsinS1.Name = "optJinsinS1"
        Me.optJinsinS1.Size = New System.Drawing.Size(67, 17)
        Me.optJinsinS1.TabIndex = 0
        Me.optJinsinS1.Text = "等級１"
        Me.optJinsinS1.UseVisualStyleBackColor = True
        '
        'GroupRankJ1
        '
        Me.GroupRankJ1.Controls.Add(Me.optJinsinK3)
        Me.GroupRankJ1.Controls.Add(Me.optJinsinK2)
        Me.GroupRankJ1.Controls.Add(Me.optJinsinK1)
        Me.GroupRankJ1.Location = New System.Drawing.Point(25, 21)
        Me.GroupRankJ1.Name = "GroupRankJ1"
        Me.GroupRankJ1.Size = New System.Drawing.Size(274, 51)
        Me.GroupRankJ1.TabIndex = 3
        Me.GroupRankJ1.TabStop = False
        Me.GroupRankJ1.Text = "(&B) 耐震等級（構造躯体の倒壊等防止）"
        '
        'optJinsinK3
        '
        Me.optJinsinK3.AutoSize = True
        Me.optJinsinK3.Location = New System.Drawing.Point(160, 20)
        Me.optJinsinK3.Name = "optJinsinK3"
        Me.optJinsinK3.Size = New System.Drawing.Size(67, 17)
        Me.optJinsinK3.TabIndex = 2
        Me.optJinsinK3.Text = "等級３"
        Me.optJinsinK3.UseVisualStyleBackColor = True
        '
        'optJinsinK2
        '
        Me.optJinsinK2.AutoSize = True
        Me.optJinsinK2.Location = New System.Drawing.Point(89, 20)
        Me.optJinsinK2.Name = "optJinsinK2"
        Me.optJinsinK2.Size = New System.Drawing.Size(67, 17)
        Me.optJinsinK2.TabIndex = 1
        Me.optJinsinK2.Text = "等級２"
        Me.optJinsinK2.UseVisualStyleBackColor = True
        '
        'optJinsinK1
        '
        Me.optJinsinK1.AutoSize = True
        Me.optJinsinK1.Location = New System.Drawing.Point(17, 20)
        Me.optJinsinK1.Name = "optJinsinK1"
        Me.optJinsinK1.Size = New System.Drawing.Size(67, 17)
        Me.optJinsinK1.TabIndex = 0
        Me.optJinsinK1.Text = "等級１"
        Me.optJinsinK1.UseVisualStyleBackColor = True
        '
        'lblmsg
        '
        Me.lblmsg.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.lblmsg.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.lblmsg.ForeColor = System.Drawing.Color.Blue
        Me.lblmsg.Location = New System.Drawing.Point(0, 493)
        Me.lblmsg.Name = "lblmsg"
        Me.lblmsg.Size = New System.Drawing.Size(704, 53)
        Me.lblmsg.TabIndex = 1
        Me.lblmsg.Text = "Label1"
        '
        'MenuStrip1
        '
        Me.MenuStrip1.AutoSize = False
        Me.MenuStrip1.Font = New System.Drawing.Font("ＭＳ ゴシック", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.MenuStrip1.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.mnuFile})
        Me.MenuStrip1.Location = New System.Drawing.Point(0, 0)
        Me.MenuStrip1.Name = "MenuStrip1"
        Me.MenuStrip1.Padding = New System.Windows.Forms.Padding(7, 2, 0, 2)
        Me.MenuStrip1.Size = New System.Drawing.Size(704, 24)
        Me.MenuStrip1.Stretch = False
        Me.MenuStrip1.TabIndex = 2
        Me.MenuStrip1.Text = "MenuStrip1"
        '
        'mnuFile
        '
        Me.mnuFile.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.mnuFileOK, Me.mnuFileCancel})
        Me.mnuFile.Font = New System.Drawing.Font("ＭＳ ゴシック", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.mnuFile.Name = "mnuFile"
        Me.mnuFile.Size = New System.Drawing.Size(96, 20)
        Me.mnuFile.Text = "ファイル(&F)"
        '
        'mnuFileOK
        '
        Me.mnuFileOK.Name = "mnuFileOK"
        Me.mnuFileOK.Size = New System.Drawing.Size(172, 22)
        Me.mnuFileOK.Text = "設定終了"
        '
        'mnuFileCancel
        '
        Me.mnuFileCancel.Name = "mnuFileCancel"
        Me.mnuFileCancel.Size = New System.Drawing.Size(172, 22)
        Me.mnuFileCancel.Text = "キャンセル終了"
        '
        'ComboBox8
        '
        Me.ComboBox8.FormattingEnabled = True
        Me.ComboBox8.Location = New System.Drawing.Point(313, 219)
        Me.ComboBox8.Name = "ComboBox8"
        Me.ComboBox8.Size = New System.Drawing.Size(105, 20)
        Me.ComboBox8.TabIndex = 19
        '
        'Label51
        '
        Me.Label51.AutoSize = True
        Me.Label51.Location = New System.Drawing.Point(254, 222)
        Me.Label51.Name = "Label51"
        Me.Label51.Size = New System.Drawing.Size(53, 12)
        Me.Label51.TabIndex = 18
        Me.Label51.Text = "屋根種別"
        '
        'ComboBox9
        '
        Me.ComboBox9.FormattingEnabled = True
        Me.ComboBox9.Location = New System.Drawing.Point(122, 219)
        Me.ComboBox9.Name = "ComboBox9"
        Me.ComboBox9.Size = New System.Drawing.Size(121, 20)
        Me.ComboBox9.TabIndex = 17
        '
        'TextBox17
        '
        Me.TextBox17.Location = New System.Drawing.Point(76, 219)
        Me.TextBox17.Name = "TextBox17"
        Me.TextBox17.Size = New System.Drawing.Size(42, 19)
        Me.TextBox17.TabIndex = 16
        '
        'Label52
        '
        Me.Label52.AutoSize = True
        Me.Label52.Location = New System.Drawing.Point(17, 222)
        Me.Label52.Name = "Label52"
        Me.Label52.Size = New System.Drawing.Size(53, 12)
        Me.Label52.TabIndex = 15
        Me.Label52.Text = "積載荷重"
        '
        'TextBox18
        '
        Me.TextBox18.Location = New System.Drawing.Point(325, 194)
        Me.TextBox18.Name = "TextBox18"
        Me.TextBox18.Size = New System.Drawing.Size(42, 19)
        Me.TextBox18.TabIndex = 14
        '
        'Label53
        '
        Me.Label53.AutoSize = True
        Me.Label53.Location = New System.Drawing.Point(254, 197)
        Me.Label53.Name = "Label53"
        Me.Label53.Size = New System.Drawing.Size(65, 12)
        Me.Label53.TabIndex = 13
        Me.Label53.Text = "地震用荷重"
        '
        'TextBox19
        '
        Me.TextBox19.Location = New System.Drawing.Point(201, 194)
        Me.TextBox19.Name = "TextBox19"
        Me.TextBox19.Size = New System.Drawing.Size(42, 19)
        Me.TextBox19.TabIndex = 12
        '
        'Label54
        '
        Me.Label54.AutoSize = True
        Me.Label54.Location = New System.Drawing.Point(130, 197)
        Me.Label54.Name = "Label54"
        Me.Label54.Size = New System.Drawing.Size(65, 12)
        Me.Label54.TabIndex = 11
        Me.Label54.Text = "架構用荷重"
        '
        'TextBox20
        '
        Me.TextBox20.Location = New System.Drawing.Point(76, 194)
        Me.TextBox20.Name = "TextBox20"
        Me.TextBox20.Size = New System.Drawing.Size(42, 19)
        Me.TextBox20.TabIndex = 10
        '
        'Label55
        '
        Me.Label55.AutoSize = True
        Me.Label55.Location = New System.Drawing.Point(17, 197)
        Me.Label55.Name = "Label55"
        Me.Label55.Size = New System.Drawing.Size(53, 12)
        Me.Label55.TabIndex = 9
        Me.Label55.Text = "床用荷重"
        '
        'TextBox21
        '
        Me.TextBox21.Location = New System.Drawing.Point(171, 169)
        Me.TextBox21.Name = "TextBox21"
        Me.TextBox21.Size = New System.Drawing.Size(126, 19)
        Me.TextBox21.TabIndex = 8
        '
        'Label56
        '
        Me.Label56.AutoSize = True
        Me.Label56.Location = New System.Drawing.Point(136, 172)
        Me.Label56.Name = "Label56"
        Me.Label56.Size = New System.Drawing.Size(29, 12)
        Me.Label56.TabIndex = 7
        Me.Label56.Text = "名称"
        '
        'TextBox22
        '
        Me.TextBox22.Location = New System.Drawing.Point(67, 169)
        Me.TextBox22.Name = "TextBox22"
        Me.TextBox22.Size = New System.Drawing.Size(42, 19)
        Me.TextBox22.TabIndex = 6
        '
        'Label57
        '
        Me.Label57.AutoSize = True
        Me.Label57.Location = New System.Drawing.Point(17, 172)
        Me.Label57.Name = "Label57"
        Me.Label57.Size = New System.Drawing.Size(19, 12)
        Me.Label57.TabIndex = 5
        Me.Label57.Text = "No"
        '
        'ComboBox10
        '
        Me.ComboBox10.FormattingEnabled = True
        Me.ComboBox10.Location = New System.Drawing.Point(276, 142)
        Me.ComboBox10.Name = "ComboBox10"
        Me.ComboBox10.Size = New System.Drawing.Size(121, 20)
        Me.ComboBox10.TabIndex = 4
        '
        'Label58
        '
        Me.Label58.AutoSize = True
        Me.Label58.Location = New System.Drawing.Point(208, 145)
        Me.Label58.Name = "Label58"
        Me.Label58.Size = New System.Drawing.Size(62, 12)
        Me.Label58.TabIndex = 3
        Me.Label58.Text = "データベース"
        '
        'ComboBox11
        '
        Me.ComboBox11.FormattingEnabled = True
        Me.ComboBox11.Location = New System.Drawing.Point(67, 142)
        Me.ComboBox11.Name = "ComboBox11"
        Me.ComboBox11.Size = New System.Drawing.Size(121, 20)
        Me.ComboBox11.TabIndex = 2
        '
        'Label59
        '
        Me.Label59.AutoSize = True
        Me.Label59.Location = New System.Drawing.Point(17, 145)
        Me.Label59.Name = "Label59"
        Me.Label59.Size = New System.Drawing.Size(29, 12)
        Me.Label59.TabIndex = 1
        Me.Label59.Text = "部位"
        '
        'ListView2
        '
        Me.ListView2.HideSelection = False
        Me.ListView2.Location = New System.Drawing.Point(19, 15)
        Me.ListView2.Name = "ListView2"
        Me.ListView2.Size = New System.Drawing.Size(543, 116)
        Me.ListView2.TabIndex = 0
        Me.ListView2.UseCompatibleStateImageBehavior = False
        '
        'txtundo
        '
        Me.txtundo.Location = New System.Drawing.Point(12, 565)
        Me.txtundo.Multiline = True
        Me.txtundo.Name = "txtundo"
        Me.txtundo.ScrollBars = System.Windows.Forms.ScrollBars.Vertical
        Me.txtundo.Size = New System.Drawing.Size(671, 55)
        Me.txtundo.TabIndex = 5
        '
        'cmdundo
        '
        Me.cmdundo.BackColor = System.Drawing.SystemColors.Control
        Me.cmdundo.Image = CType(resources.GetObject("cmdundo.Image"), System.Drawing.Image)
        Me.cmdundo.Location = New System.Drawing.Point(0, 0)
        Me.cmdundo.Name = "cmdundo"
        Me.cmdundo.Size = New System.Drawing.Size(25, 23)
        Me.cmdundo.TabIndex = 0
        Me.ToolTip1.SetToolTip(Me.cmdundo, "元に戻す")
        Me.cmdundo.UseVisualStyleBackColor = False
        '
        'cmdredo
        '
        Me.cmdredo.Image = CType(resources.GetObject("cmdredo.Image"), System.Drawing.Image)
        Me.cmdredo.Location = New System.Drawing.Point(25, 0)
        Me.cmdredo.Name = "cmdredo"
        Me.cmdredo.Size = New System.Drawing.Size(25, 23)
        Me.cmdredo.TabIndex = 1
        Me.ToolTip1.SetToolTip(Me.cmdredo, "やり直し")
        Me.cmdredo.UseVisualStyleBackColor = True
        '
        'Panel1
        '
        Me.Panel1.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Panel1.Controls.Add(Me.lblundo)
        Me.Panel1.Controls.Add(Me.cmdredo)
        Me.Panel1.Controls.Add(Me.cmdundo)
        Me.Panel1.Location = New System.Drawing.Point(407, 0)
        Me.Panel1.Name = "Panel1"
        Me.Panel1.Size = New System.Drawing.Size(297, 24)
        Me.Panel1.TabIndex = 6
        '
        'lblundo
        '
        Me.lblundo.Location = New System.Drawing.Point(50, 0)
        Me.lblundo.Name = "lblundo"
        Me.lblundo.Size = New System.Drawing.Size(243, 23)
        Me.lblundo.TabIndex = 2
        Me.lblundo.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'frmgene
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(7.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.CausesValidation = False
        Me.ClientSize = New System.Drawing.Size(704, 546)
        Me.Controls.Add(Me.Panel1)
        Me.Controls.Add(Me.txtundo)
        Me.Controls.Add(Me.lblmsg)
        Me.Controls.Add(Me.TabControl1)
        Me.Controls.Add(Me.MenuStrip1)
        Me.Font = New System.Drawing.Font("ＭＳ ゴシック", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.MaximizeBox = False
        Me.MaximumSize = New System.Drawing.Size(720, 585)
        Me.MinimumSize = New System.Drawing.Size(720, 585)
        Me.Name = "frmgene"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = "一般事項設定"
        Me.TabControl1.ResumeLayout(False)
        Me.gene.ResumeLayout(False)
        Me.gene.PerformLayout()
        Me.struct.ResumeLayout(False)
        Me.struct.PerformLayout()
        Me.GroupBox1.ResumeLayout(False)
        Me.GroupBox1.PerformLayout()
        Me.GroupBox4.ResumeLayout(False)
        Me.GroupBox4.PerformLayout()
        Me.GroupBox6.ResumeLayout(False)
        Me.GroupBox6.PerformLayout()
        Me.address.ResumeLayout(False)
        Me.address.PerformLayout()
        Me.GroupSnow.ResumeLayout(False)
        Me.GroupSnow.PerformLayout()
        Me.GroupWind.ResumeLayout(False)
        Me.GroupWind.PerformLayout()
        Me.GroupJisin.ResumeLayout(False)
        Me.GroupJisin.PerformLayout()
        Me.material.ResumeLayout(False)
        Me.siyou.ResumeLayout(False)
        Me.design.ResumeLayout(False)
        Me.design.PerformLayout()
        Me.GroupBox3.ResumeLayout(False)
        Me.GroupBox3.PerformLayout()
        Me.wood.ResumeLayout(False)
        Me.wood.PerformLayout()
        Me.GroupBox5.ResumeLayout(False)
        Me.GroupBox5.PerformLayout()
        Me.kiso.ResumeLayout(False)
        Me.kiso.PerformLayout()
        Me.grpcheck.ResumeLayout(False)
        Me.grpcheck.PerformLayout()
        Me.grprc.ResumeLayout(False)
        Me.grprc.PerformLayout()
        Me.grpboxNuno.ResumeLayout(False)
        Me.grpboxNuno.PerformLayout()
        CType(Me.picNuno, System.ComponentModel.ISupportInitialize).EndInit()
        Me.grpBoxBeta.ResumeLayout(False)
        Me.grpBoxBeta.PerformLayout()
        CType(Me.picBeta, System.ComponentModel.ISupportInitialize).EndInit()
        Me.calc.ResumeLayout(False)
        Me.GroupBox2.ResumeLayout(False)
        Me.GroupRankS.ResumeLayout(False)
        Me.GroupRankS.PerformLayout()
        Me.GroupRankW.ResumeLayout(False)
        Me.GroupRankW.PerformLayout()
        Me.GroupRankJ2.ResumeLayout(False)
        Me.GroupRankJ2.PerformLayout()
        Me.GroupRankJ1.ResumeLayout(False)
        Me.GroupRankJ1.PerformLayout()
        Me.MenuStrip1.ResumeLayout(False)
        Me.MenuStrip1.PerformLayout()
        Me.Panel1.ResumeLayout(False)
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
End Class
