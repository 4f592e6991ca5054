Partial Class Frmdesign
    Inherits System.Windows.Forms.Form


    ' The designer's layout of this form is not in the tree: the controls the four designer files
    ' declare are made here and set out per tab page in the order they are declared. Each control
    ' stands on the tab page whose Tab* routine (ControlDataSet) uses it, or beside its neighbour.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.TabControl1 = New System.Windows.Forms.TabControl()
        Me.vertical = New System.Windows.Forms.TabPage()
        Me.grphinwall = New System.Windows.Forms.GroupBox()
        Me.horizon = New System.Windows.Forms.TabPage()
        Me.Panel1 = New System.Windows.Forms.Panel()
        Me.GroupBox2 = New System.Windows.Forms.GroupBox()
        Me.chkkosikabe = New System.Windows.Forms.CheckBox()
        Me.chkhinwall = New System.Windows.Forms.CheckBox()
        Me.txtceling1 = New System.Windows.Forms.TextBox()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.txtceling2 = New System.Windows.Forms.TextBox()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.txtceling3 = New System.Windows.Forms.TextBox()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.txtceling4 = New System.Windows.Forms.TextBox()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.butCancel = New System.Windows.Forms.Button()
        Me.butOK = New System.Windows.Forms.Button()
        Me.grpmixstruct = New System.Windows.Forms.GroupBox()
        Me.chkmixwoodflor = New System.Windows.Forms.CheckBox()
        Me.chkmixbend = New System.Windows.Forms.CheckBox()
        Me.mituke = New System.Windows.Forms.TabPage()
        Me.grpwind = New System.Windows.Forms.GroupBox()
        Me.Label6 = New System.Windows.Forms.Label()
        Me.txtmituke = New System.Windows.Forms.TextBox()
        Me.chkmituke = New System.Windows.Forms.CheckBox()
        Me.GroupBox5 = New System.Windows.Forms.GroupBox()
        Me.chkzaibrace = New System.Windows.Forms.CheckBox()
        Me.txtzainvalue = New System.Windows.Forms.TextBox()
        Me.Label5 = New System.Windows.Forms.Label()
        Me.chkzaiwindcalc = New System.Windows.Forms.CheckBox()
        Me.chkzaijisincalc = New System.Windows.Forms.CheckBox()
        Me.gousei = New System.Windows.Forms.TabPage()
        Me.colmjoint = New System.Windows.Forms.TabPage()
        Me.GroupBox3 = New System.Windows.Forms.GroupBox()
        Me.gerdbd = New System.Windows.Forms.TabPage()
        Me.neda = New System.Windows.Forms.TabPage()
        Me.merikomi = New System.Windows.Forms.TabPage()
        Me.chkwindhensin = New System.Windows.Forms.CheckBox()
        Me.GroupBox11 = New System.Windows.Forms.GroupBox()
        Me.GroupBox18 = New System.Windows.Forms.GroupBox()
        Me.txtgerdratiodelta = New System.Windows.Forms.TextBox()
        Me.Label61 = New System.Windows.Forms.Label()
        Me.txtgerdratioshear = New System.Windows.Forms.TextBox()
        Me.Label12 = New System.Windows.Forms.Label()
        Me.txtgerdratiobend = New System.Windows.Forms.TextBox()
        Me.Label63 = New System.Windows.Forms.Label()
        Me.GroupBox17 = New System.Windows.Forms.GroupBox()
        Me.Label56 = New System.Windows.Forms.Label()
        Me.Label59 = New System.Windows.Forms.Label()
        Me.GroupBox12 = New System.Windows.Forms.GroupBox()
        Me.txtgerdloss3 = New System.Windows.Forms.TextBox()
        Me.Label52 = New System.Windows.Forms.Label()
        Me.txtgerdloss2 = New System.Windows.Forms.TextBox()
        Me.Label51 = New System.Windows.Forms.Label()
        Me.txtgerdloss1 = New System.Windows.Forms.TextBox()
        Me.Label50 = New System.Windows.Forms.Label()
        Me.txtgerdratioshortdelta = New System.Windows.Forms.TextBox()
        Me.Label15 = New System.Windows.Forms.Label()
        Me.txtgerdratioshortshear = New System.Windows.Forms.TextBox()
        Me.Label16 = New System.Windows.Forms.Label()
        Me.txtgerdratioshortbend = New System.Windows.Forms.TextBox()
        Me.Label17 = New System.Windows.Forms.Label()
        Me.Label14 = New System.Windows.Forms.Label()
        Me.chkmoyacalc = New System.Windows.Forms.CheckBox()
        Me.GroupBox14 = New System.Windows.Forms.GroupBox()
        Me.chktarukicalc = New System.Windows.Forms.CheckBox()
        Me.opttaruki3 = New System.Windows.Forms.RadioButton()
        Me.opttaruki2 = New System.Windows.Forms.RadioButton()
        Me.opttaruki1 = New System.Windows.Forms.RadioButton()
        Me.GroupBox13 = New System.Windows.Forms.GroupBox()
        Me.chknedacalc = New System.Windows.Forms.CheckBox()
        Me.optneda3 = New System.Windows.Forms.RadioButton()
        Me.optneda2 = New System.Windows.Forms.RadioButton()
        Me.optneda1 = New System.Windows.Forms.RadioButton()
        Me.Label18 = New System.Windows.Forms.Label()
        Me.spesial = New System.Windows.Forms.TabPage()
        Me.gboxezone = New System.Windows.Forms.GroupBox()
        Me.txtbuildfactor = New System.Windows.Forms.TextBox()
        Me.Label94 = New System.Windows.Forms.Label()
        Me.txtezonevalue = New System.Windows.Forms.TextBox()
        Me.Label62 = New System.Windows.Forms.Label()
        Me.txtezonename = New System.Windows.Forms.TextBox()
        Me.Label33 = New System.Windows.Forms.Label()
        Me.GroupBox19 = New System.Windows.Forms.GroupBox()
        Me.optewallcalc1 = New System.Windows.Forms.RadioButton()
        Me.optewallcalc0 = New System.Windows.Forms.RadioButton()
        Me.zone = New System.Windows.Forms.TabPage()
        Me.GroupBox22 = New System.Windows.Forms.GroupBox()
        Me.lblzone = New System.Windows.Forms.Label()
        Me.chkdeformrei46 = New System.Windows.Forms.CheckBox()
        Me.chkdeformmituke = New System.Windows.Forms.CheckBox()
        Me.chkdeformarea = New System.Windows.Forms.CheckBox()
        Me.optskip = New System.Windows.Forms.RadioButton()
        Me.GroupBox20 = New System.Windows.Forms.GroupBox()
        Me.optplan1 = New System.Windows.Forms.RadioButton()
        Me.optplan0 = New System.Windows.Forms.RadioButton()
        Me.lbltitle = New System.Windows.Forms.Label()
        Me.GroupBox23 = New System.Windows.Forms.GroupBox()
        Me.txtreiwindln = New System.Windows.Forms.TextBox()
        Me.Label42 = New System.Windows.Forms.Label()
        Me.chkjisinlnyane60 = New System.Windows.Forms.CheckBox()
        Me.chkjisinln = New System.Windows.Forms.CheckBox()
        Me.GroupBox24 = New System.Windows.Forms.GroupBox()
        Me.Label10 = New System.Windows.Forms.Label()
        Me.chkewallvalue7 = New System.Windows.Forms.CheckBox()
        Me.GroupBox25 = New System.Windows.Forms.GroupBox()
        Me.opthozo2 = New System.Windows.Forms.RadioButton()
        Me.opthozo1 = New System.Windows.Forms.RadioButton()
        Me.txthozod = New System.Windows.Forms.TextBox()
        Me.Label43 = New System.Windows.Forms.Label()
        Me.txthozob = New System.Windows.Forms.TextBox()
        Me.Label41 = New System.Windows.Forms.Label()
        Me.opthozo0 = New System.Windows.Forms.RadioButton()
        Me.opthozo3 = New System.Windows.Forms.RadioButton()
        Me.print1 = New System.Windows.Forms.TabPage()
        Me.txtrogoheight = New System.Windows.Forms.TextBox()
        Me.Label48 = New System.Windows.Forms.Label()
        Me.txtrogowidth = New System.Windows.Forms.TextBox()
        Me.Label47 = New System.Windows.Forms.Label()
        Me.chkrogoheader = New System.Windows.Forms.CheckBox()
        Me.chkrogocover = New System.Windows.Forms.CheckBox()
        Me.cmdimage = New System.Windows.Forms.Button()
        Me.txtrogofile = New System.Windows.Forms.TextBox()
        Me.Label46 = New System.Windows.Forms.Label()
        Me.txtcovertitle = New System.Windows.Forms.TextBox()
        Me.Label45 = New System.Windows.Forms.Label()
        Me.print2 = New System.Windows.Forms.TabPage()
        Me.GroupBox27 = New System.Windows.Forms.GroupBox()
        Me.optgerdstress0 = New System.Windows.Forms.RadioButton()
        Me.optgerdstress1 = New System.Windows.Forms.RadioButton()
        Me.optgerdstress2 = New System.Windows.Forms.RadioButton()
        Me.GroupBox26 = New System.Windows.Forms.GroupBox()
        Me.chkprintsnow = New System.Windows.Forms.CheckBox()
        Me.chkprintp2 = New System.Windows.Forms.CheckBox()
        Me.chkprintp1 = New System.Windows.Forms.CheckBox()
        Me.chkprintg = New System.Windows.Forms.CheckBox()
        Me.GroupBox15 = New System.Windows.Forms.GroupBox()
        Me.Label49 = New System.Windows.Forms.Label()
        Me.chkgerdgpsw = New System.Windows.Forms.CheckBox()
        Me.chkgerdgpsk = New System.Windows.Forms.CheckBox()
        Me.chkgerdgpk = New System.Windows.Forms.CheckBox()
        Me.chkgerdgps = New System.Windows.Forms.CheckBox()
        Me.chkgerdgp7s = New System.Windows.Forms.CheckBox()
        Me.chkgerdgp = New System.Windows.Forms.CheckBox()
        Me.Label8 = New System.Windows.Forms.Label()
        Me.txtsujikai = New System.Windows.Forms.TextBox()
        Me.chksujikai = New System.Windows.Forms.CheckBox()
        Me.GroupBox29 = New System.Windows.Forms.GroupBox()
        Me.snow = New System.Windows.Forms.TabPage()
        Me.GroupBox30 = New System.Windows.Forms.GroupBox()
        Me.Label55 = New System.Windows.Forms.Label()
        Me.txtbalcsnowwei = New System.Windows.Forms.TextBox()
        Me.Label54 = New System.Windows.Forms.Label()
        Me.txtbalcsnowhei = New System.Windows.Forms.TextBox()
        Me.Label53 = New System.Windows.Forms.Label()
        Me.GroupBox31 = New System.Windows.Forms.GroupBox()
        Me.txtSnowSpersent = New System.Windows.Forms.TextBox()
        Me.Label60 = New System.Windows.Forms.Label()
        Me.txtSnowLpersent = New System.Windows.Forms.TextBox()
        Me.Label64 = New System.Windows.Forms.Label()
        Me.txtSnowYaneFactor = New System.Windows.Forms.TextBox()
        Me.Label65 = New System.Windows.Forms.Label()
        Me.GroupBox32 = New System.Windows.Forms.GroupBox()
        Me.Label66 = New System.Windows.Forms.Label()
        Me.chksnowroofbd = New System.Windows.Forms.CheckBox()
        Me.chksnowroof60 = New System.Windows.Forms.CheckBox()
        Me.chksnowSpercent = New System.Windows.Forms.CheckBox()
        Me.chksnowLpercent = New System.Windows.Forms.CheckBox()
        Me.GroupBox33 = New System.Windows.Forms.GroupBox()
        Me.chkprinthorizon = New System.Windows.Forms.CheckBox()
        Me.Label67 = New System.Windows.Forms.Label()
        Me.chkwindpeak = New System.Windows.Forms.CheckBox()
        Me.delta = New System.Windows.Forms.TabPage()
        Me.GroupBox34 = New System.Windows.Forms.GroupBox()
        Me.txttarukiss = New System.Windows.Forms.TextBox()
        Me.Label70 = New System.Windows.Forms.Label()
        Me.txttarukidetals = New System.Windows.Forms.TextBox()
        Me.Label71 = New System.Windows.Forms.Label()
        Me.txttarukideltagll = New System.Windows.Forms.TextBox()
        Me.Label72 = New System.Windows.Forms.Label()
        Me.Label68 = New System.Windows.Forms.Label()
        Me.GroupBox16 = New System.Windows.Forms.GroupBox()
        Me.Label34 = New System.Windows.Forms.Label()
        Me.txtgerddeltagls = New System.Windows.Forms.TextBox()
        Me.Label30 = New System.Windows.Forms.Label()
        Me.txtgerddeltagl7s = New System.Windows.Forms.TextBox()
        Me.Label31 = New System.Windows.Forms.Label()
        Me.txtgerddeltagll = New System.Windows.Forms.TextBox()
        Me.Label32 = New System.Windows.Forms.Label()
        Me.Label19 = New System.Windows.Forms.Label()
        Me.GroupBox35 = New System.Windows.Forms.GroupBox()
        Me.Label25 = New System.Windows.Forms.Label()
        Me.Label24 = New System.Windows.Forms.Label()
        Me.Label23 = New System.Windows.Forms.Label()
        Me.optgerdzloss3 = New System.Windows.Forms.RadioButton()
        Me.optgerdzloss2 = New System.Windows.Forms.RadioButton()
        Me.optgerdzloss1 = New System.Windows.Forms.RadioButton()
        Me.optgerdzloss0 = New System.Windows.Forms.RadioButton()
        Me.grpbendwall = New System.Windows.Forms.GroupBox()
        Me.Label26 = New System.Windows.Forms.Label()
        Me.chkbendwall = New System.Windows.Forms.CheckBox()
        Me.lblimagetype = New System.Windows.Forms.Label()
        Me.Label28 = New System.Windows.Forms.Label()
        Me.Panel2 = New System.Windows.Forms.Panel()
        Me.lblundo = New System.Windows.Forms.Label()
        Me.cmdredo = New System.Windows.Forms.Button()
        Me.cmdundo = New System.Windows.Forms.Button()
        Me.opthorizon_1 = New System.Windows.Forms.RadioButton()
        Me.opthorizon = New System.Windows.Forms.RadioButton()
        Me.chkfmgerd = New System.Windows.Forms.CheckBox()
        Me.chkfmdodai = New System.Windows.Forms.CheckBox()
        Me.chkbalcquater = New System.Windows.Forms.CheckBox()
        Me.zaihin = New System.Windows.Forms.TabPage()
        Me.rei46 = New System.Windows.Forms.TabPage()
        Me.pewall = New System.Windows.Forms.TabPage()
        Me.lblhorizon0 = New System.Windows.Forms.Label()
        Me.txtminbend = New System.Windows.Forms.TextBox()
        Me.Label29 = New System.Windows.Forms.Label()
        Me.GroupBox8 = New System.Windows.Forms.GroupBox()
        Me.chksoukan = New System.Windows.Forms.CheckBox()
        Me.Label9 = New System.Windows.Forms.Label()
        Me.chkgousei = New System.Windows.Forms.CheckBox()
        Me.Label58 = New System.Windows.Forms.Label()
        Me.txtbuildname = New System.Windows.Forms.TextBox()
        Me.Label57 = New System.Windows.Forms.Label()
        Me.Label69 = New System.Windows.Forms.Label()
        Me.txtNejire = New System.Windows.Forms.TextBox()
        Me.Label87 = New System.Windows.Forms.Label()
        Me.txtdeadgosa = New System.Windows.Forms.TextBox()
        Me.chkdeadgosa = New System.Windows.Forms.CheckBox()
        Me.chkbendall = New System.Windows.Forms.CheckBox()
        Me.GroupBox9 = New System.Windows.Forms.GroupBox()
        Me.GroupBox4 = New System.Windows.Forms.GroupBox()
        Me.Label78 = New System.Windows.Forms.Label()
        Me.txtreih11 = New System.Windows.Forms.TextBox()
        Me.Label77 = New System.Windows.Forms.Label()
        Me.txtreih21 = New System.Windows.Forms.TextBox()
        Me.txtreih22 = New System.Windows.Forms.TextBox()
        Me.Label76 = New System.Windows.Forms.Label()
        Me.txtreih31 = New System.Windows.Forms.TextBox()
        Me.Label75 = New System.Windows.Forms.Label()
        Me.txtreih32 = New System.Windows.Forms.TextBox()
        Me.Label74 = New System.Windows.Forms.Label()
        Me.txtreih33 = New System.Windows.Forms.TextBox()
        Me.Label73 = New System.Windows.Forms.Label()
        Me.GroupBox1 = New System.Windows.Forms.GroupBox()
        Me.Label79 = New System.Windows.Forms.Label()
        Me.txtreil11 = New System.Windows.Forms.TextBox()
        Me.Label80 = New System.Windows.Forms.Label()
        Me.txtreil21 = New System.Windows.Forms.TextBox()
        Me.txtreil22 = New System.Windows.Forms.TextBox()
        Me.Label81 = New System.Windows.Forms.Label()
        Me.txtreil31 = New System.Windows.Forms.TextBox()
        Me.Label82 = New System.Windows.Forms.Label()
        Me.txtreil32 = New System.Windows.Forms.TextBox()
        Me.Label83 = New System.Windows.Forms.Label()
        Me.txtreil33 = New System.Windows.Forms.TextBox()
        Me.Label84 = New System.Windows.Forms.Label()
        Me.chkreispecial = New System.Windows.Forms.CheckBox()
        Me.Label35 = New System.Windows.Forms.Label()
        Me.Label37 = New System.Windows.Forms.Label()
        Me.chkHensinReiWind = New System.Windows.Forms.CheckBox()
        Me.column = New System.Windows.Forms.TabPage()
        Me.GroupBox21 = New System.Windows.Forms.GroupBox()
        Me.txtcolmgh = New System.Windows.Forms.TextBox()
        Me.Label22 = New System.Windows.Forms.Label()
        Me.chkzakutuhei = New System.Windows.Forms.CheckBox()
        Me.Label21 = New System.Windows.Forms.Label()
        Me.chkcolmzakutu = New System.Windows.Forms.CheckBox()
        Me.GroupBox36 = New System.Windows.Forms.GroupBox()
        Me.optcolmcalc2 = New System.Windows.Forms.RadioButton()
        Me.optcolmcalc1 = New System.Windows.Forms.RadioButton()
        Me.GroupBox37 = New System.Windows.Forms.GroupBox()
        Me.txtkanamonoB3 = New System.Windows.Forms.TextBox()
        Me.Label92 = New System.Windows.Forms.Label()
        Me.txtkanamonoB1 = New System.Windows.Forms.TextBox()
        Me.Label91 = New System.Windows.Forms.Label()
        Me.txtkanamonoB2 = New System.Windows.Forms.TextBox()
        Me.Label90 = New System.Windows.Forms.Label()
        Me.chkKanamono = New System.Windows.Forms.CheckBox()
        Me.GroupBox10 = New System.Windows.Forms.GroupBox()
        Me.Label27 = New System.Windows.Forms.Label()
        Me.chkjointewall = New System.Windows.Forms.CheckBox()
        Me.chkjointratio = New System.Windows.Forms.CheckBox()
        Me.optcolmjoint2 = New System.Windows.Forms.RadioButton()
        Me.txtcolmjoint = New System.Windows.Forms.TextBox()
        Me.Label13 = New System.Windows.Forms.Label()
        Me.optcolmjoint3 = New System.Windows.Forms.RadioButton()
        Me.optcolmjoint1 = New System.Windows.Forms.RadioButton()
        Me.optcolmjoint0 = New System.Windows.Forms.RadioButton()
        Me.chkzaihensin = New System.Windows.Forms.CheckBox()
        Me.lblhorizon1 = New System.Windows.Forms.Label()
        Me.lblhorizon2 = New System.Windows.Forms.Label()
        Me.chkhorizon = New System.Windows.Forms.CheckBox()
        Me.lblhorizoncalc = New System.Windows.Forms.Label()
        Me.Label38 = New System.Windows.Forms.Label()
        Me.lblhorizonjoint = New System.Windows.Forms.Label()
        Me.GroupBox38 = New System.Windows.Forms.GroupBox()
        Me.txtleftmargin = New System.Windows.Forms.TextBox()
        Me.Label39 = New System.Windows.Forms.Label()
        Me.txtbottommargin = New System.Windows.Forms.TextBox()
        Me.Label86 = New System.Windows.Forms.Label()
        Me.txttopmargin = New System.Windows.Forms.TextBox()
        Me.Label85 = New System.Windows.Forms.Label()
        Me.txtrightmargin = New System.Windows.Forms.TextBox()
        Me.Label40 = New System.Windows.Forms.Label()
        Me.Label88 = New System.Windows.Forms.Label()
        Me.chkzaifggerd = New System.Windows.Forms.CheckBox()
        Me.chkhorizonfukinuke = New System.Windows.Forms.CheckBox()
        Me.lblhorizonX = New System.Windows.Forms.Label()
        Me.GroupBox39 = New System.Windows.Forms.GroupBox()
        Me.chknokiura = New System.Windows.Forms.CheckBox()
        ' Controls that Frmdesign.vb and Frmdesign.WallLoadTabs.vb declare: made and set out like the ones above.
        Me.chkmitukeauto = New System.Windows.Forms.CheckBox()
        Me.chkwindhoukou = New System.Windows.Forms.CheckBox()
        Me.chkKz = New System.Windows.Forms.CheckBox()
        Me.chk_kokuji1791 = New System.Windows.Forms.CheckBox()
        Me.grpquater = New System.Windows.Forms.GroupBox()
        Me.optquater0 = New System.Windows.Forms.RadioButton()
        Me.optquater1 = New System.Windows.Forms.RadioButton()
        Me.grphensin = New System.Windows.Forms.GroupBox()
        Me.opthensin0 = New System.Windows.Forms.RadioButton()
        Me.opthensin1 = New System.Windows.Forms.RadioButton()
        Me.opthensin2 = New System.Windows.Forms.RadioButton()
        Me.opthensin3 = New System.Windows.Forms.RadioButton()
        Me.opthensin4 = New System.Windows.Forms.RadioButton()
        Me.optewallcalc2 = New System.Windows.Forms.RadioButton()
        Me.chkzaipeall = New System.Windows.Forms.CheckBox()
        Me.chkcolmmind = New System.Windows.Forms.CheckBox()
        Me.txtcolmmind = New System.Windows.Forms.TextBox()
        Me.chkroomzai = New System.Windows.Forms.CheckBox()
        Me.txtroomzai = New System.Windows.Forms.TextBox()
        Me.TaoListView2 = New cyvaRia.TaoListView()
        Me.CheckBox2 = New System.Windows.Forms.CheckBox()
        Me.chkquater = New System.Windows.Forms.CheckBox()
        Me.chkcrossclm = New System.Windows.Forms.CheckBox()
        Me.chkewallcolm2 = New System.Windows.Forms.CheckBox()
        Me.opthozo4 = New System.Windows.Forms.RadioButton()
        Me.txtotherfactor = New System.Windows.Forms.TextBox()
        Me.txtcomment = New System.Windows.Forms.TextBox()
        Me.chkprngerdno = New System.Windows.Forms.CheckBox()
        Me.chkprnloadno = New System.Windows.Forms.CheckBox()
        Me.chkprntukano = New System.Windows.Forms.CheckBox()
        Me.chkroomname = New System.Windows.Forms.CheckBox()
        Me.txtroomname = New System.Windows.Forms.TextBox()
        Me.TaoListView1 = New cyvaRia.TaoListView()
        Dim pnlbutton As New System.Windows.Forms.FlowLayoutPanel()
        Me.SuspendLayout()
        Me.TabControl1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.TabControl1.Name = "TabControl1"
        Me.vertical.Name = "vertical"
        Me.vertical.Text = "鉛直構面"
        Me.TabControl1.TabPages.Add(Me.vertical)
        Dim flw_vertical As New System.Windows.Forms.FlowLayoutPanel With {.Dock = System.Windows.Forms.DockStyle.Fill, .AutoScroll = True, .FlowDirection = System.Windows.Forms.FlowDirection.LeftToRight, .WrapContents = True}
        Me.vertical.Controls.Add(flw_vertical)
        Me.horizon.Name = "horizon"
        Me.horizon.Text = "水平構面"
        Me.TabControl1.TabPages.Add(Me.horizon)
        Dim flw_horizon As New System.Windows.Forms.FlowLayoutPanel With {.Dock = System.Windows.Forms.DockStyle.Fill, .AutoScroll = True, .FlowDirection = System.Windows.Forms.FlowDirection.LeftToRight, .WrapContents = True}
        Me.horizon.Controls.Add(flw_horizon)
        Me.mituke.Name = "mituke"
        Me.mituke.Text = "見付面積"
        Me.TabControl1.TabPages.Add(Me.mituke)
        Dim flw_mituke As New System.Windows.Forms.FlowLayoutPanel With {.Dock = System.Windows.Forms.DockStyle.Fill, .AutoScroll = True, .FlowDirection = System.Windows.Forms.FlowDirection.LeftToRight, .WrapContents = True}
        Me.mituke.Controls.Add(flw_mituke)
        Me.gousei.Name = "gousei"
        Me.gousei.Text = "耐力壁配置"
        Me.TabControl1.TabPages.Add(Me.gousei)
        Dim flw_gousei As New System.Windows.Forms.FlowLayoutPanel With {.Dock = System.Windows.Forms.DockStyle.Fill, .AutoScroll = True, .FlowDirection = System.Windows.Forms.FlowDirection.LeftToRight, .WrapContents = True}
        Me.gousei.Controls.Add(flw_gousei)
        Me.colmjoint.Name = "colmjoint"
        Me.colmjoint.Text = "柱接合部"
        Me.TabControl1.TabPages.Add(Me.colmjoint)
        Dim flw_colmjoint As New System.Windows.Forms.FlowLayoutPanel With {.Dock = System.Windows.Forms.DockStyle.Fill, .AutoScroll = True, .FlowDirection = System.Windows.Forms.FlowDirection.LeftToRight, .WrapContents = True}
        Me.colmjoint.Controls.Add(flw_colmjoint)
        Me.gerdbd.Name = "gerdbd"
        Me.gerdbd.Text = "横架材断面"
        Me.TabControl1.TabPages.Add(Me.gerdbd)
        Dim flw_gerdbd As New System.Windows.Forms.FlowLayoutPanel With {.Dock = System.Windows.Forms.DockStyle.Fill, .AutoScroll = True, .FlowDirection = System.Windows.Forms.FlowDirection.LeftToRight, .WrapContents = True}
        Me.gerdbd.Controls.Add(flw_gerdbd)
        Me.neda.Name = "neda"
        Me.neda.Text = "根太・垂木"
        Me.TabControl1.TabPages.Add(Me.neda)
        Dim flw_neda As New System.Windows.Forms.FlowLayoutPanel With {.Dock = System.Windows.Forms.DockStyle.Fill, .AutoScroll = True, .FlowDirection = System.Windows.Forms.FlowDirection.LeftToRight, .WrapContents = True}
        Me.neda.Controls.Add(flw_neda)
        ' Each group of option buttons gets its own container, so that checking one clears only its own group.
        Dim flw_taruki As New System.Windows.Forms.FlowLayoutPanel With {.AutoSize = True}
        flw_neda.Controls.Add(flw_taruki)
        Me.merikomi.Name = "merikomi"
        Me.merikomi.Text = "めり込み"
        Me.TabControl1.TabPages.Add(Me.merikomi)
        Dim flw_merikomi As New System.Windows.Forms.FlowLayoutPanel With {.Dock = System.Windows.Forms.DockStyle.Fill, .AutoScroll = True, .FlowDirection = System.Windows.Forms.FlowDirection.LeftToRight, .WrapContents = True}
        Me.merikomi.Controls.Add(flw_merikomi)
        Me.spesial.Name = "spesial"
        Me.spesial.Text = "特殊地域"
        Me.TabControl1.TabPages.Add(Me.spesial)
        Dim flw_spesial As New System.Windows.Forms.FlowLayoutPanel With {.Dock = System.Windows.Forms.DockStyle.Fill, .AutoScroll = True, .FlowDirection = System.Windows.Forms.FlowDirection.LeftToRight, .WrapContents = True}
        Me.spesial.Controls.Add(flw_spesial)
        Me.zone.Name = "zone"
        Me.zone.Text = "ゾーン"
        Me.TabControl1.TabPages.Add(Me.zone)
        Dim flw_zone As New System.Windows.Forms.FlowLayoutPanel With {.Dock = System.Windows.Forms.DockStyle.Fill, .AutoScroll = True, .FlowDirection = System.Windows.Forms.FlowDirection.LeftToRight, .WrapContents = True}
        Me.zone.Controls.Add(flw_zone)
        Me.print1.Name = "print1"
        Me.print1.Text = "表紙・余白"
        Me.TabControl1.TabPages.Add(Me.print1)
        Dim flw_print1 As New System.Windows.Forms.FlowLayoutPanel With {.Dock = System.Windows.Forms.DockStyle.Fill, .AutoScroll = True, .FlowDirection = System.Windows.Forms.FlowDirection.LeftToRight, .WrapContents = True}
        Me.print1.Controls.Add(flw_print1)
        Me.print2.Name = "print2"
        Me.print2.Text = "印刷項目"
        Me.TabControl1.TabPages.Add(Me.print2)
        Dim flw_print2 As New System.Windows.Forms.FlowLayoutPanel With {.Dock = System.Windows.Forms.DockStyle.Fill, .AutoScroll = True, .FlowDirection = System.Windows.Forms.FlowDirection.LeftToRight, .WrapContents = True}
        Me.print2.Controls.Add(flw_print2)
        Me.snow.Name = "snow"
        Me.snow.Text = "積雪"
        Me.TabControl1.TabPages.Add(Me.snow)
        Dim flw_snow As New System.Windows.Forms.FlowLayoutPanel With {.Dock = System.Windows.Forms.DockStyle.Fill, .AutoScroll = True, .FlowDirection = System.Windows.Forms.FlowDirection.LeftToRight, .WrapContents = True}
        Me.snow.Controls.Add(flw_snow)
        Me.delta.Name = "delta"
        Me.delta.Text = "たわみ"
        Me.TabControl1.TabPages.Add(Me.delta)
        Dim flw_delta As New System.Windows.Forms.FlowLayoutPanel With {.Dock = System.Windows.Forms.DockStyle.Fill, .AutoScroll = True, .FlowDirection = System.Windows.Forms.FlowDirection.LeftToRight, .WrapContents = True}
        Me.delta.Controls.Add(flw_delta)
        Me.zaihin.Name = "zaihin"
        Me.zaihin.Text = "在来・品確"
        Me.TabControl1.TabPages.Add(Me.zaihin)
        Dim flw_zaihin As New System.Windows.Forms.FlowLayoutPanel With {.Dock = System.Windows.Forms.DockStyle.Fill, .AutoScroll = True, .FlowDirection = System.Windows.Forms.FlowDirection.LeftToRight, .WrapContents = True}
        Me.zaihin.Controls.Add(flw_zaihin)
        Me.rei46.Name = "rei46"
        Me.rei46.Text = "令46条壁量"
        Me.TabControl1.TabPages.Add(Me.rei46)
        Dim flw_rei46 As New System.Windows.Forms.FlowLayoutPanel With {.Dock = System.Windows.Forms.DockStyle.Fill, .AutoScroll = True, .FlowDirection = System.Windows.Forms.FlowDirection.LeftToRight, .WrapContents = True}
        Me.rei46.Controls.Add(flw_rei46)
        Me.pewall.Name = "pewall"
        Me.pewall.Text = "準耐力壁"
        Me.TabControl1.TabPages.Add(Me.pewall)
        Dim flw_pewall As New System.Windows.Forms.FlowLayoutPanel With {.Dock = System.Windows.Forms.DockStyle.Fill, .AutoScroll = True, .FlowDirection = System.Windows.Forms.FlowDirection.LeftToRight, .WrapContents = True}
        Me.pewall.Controls.Add(flw_pewall)
        Me.column.Name = "column"
        Me.column.Text = "柱の検定"
        Me.TabControl1.TabPages.Add(Me.column)
        Dim flw_column As New System.Windows.Forms.FlowLayoutPanel With {.Dock = System.Windows.Forms.DockStyle.Fill, .AutoScroll = True, .FlowDirection = System.Windows.Forms.FlowDirection.LeftToRight, .WrapContents = True}
        Me.column.Controls.Add(flw_column)
        Me.grphinwall.Name = "grphinwall"
        Me.Panel1.Name = "Panel1"
        Me.GroupBox2.Name = "GroupBox2"
        Me.chkkosikabe.Name = "chkkosikabe"
        Me.chkkosikabe.AutoSize = True
        Me.chkkosikabe.Text = "腰壁、垂壁を考慮する"
        flw_pewall.Controls.Add(Me.chkkosikabe)
        Me.chkhinwall.Name = "chkhinwall"
        Me.chkhinwall.AutoSize = True
        Me.chkhinwall.Text = "準耐力壁を考慮する"
        flw_pewall.Controls.Add(Me.chkhinwall)
        Me.txtceling1.Name = "txtceling1"
        Me.txtceling1.Size = New System.Drawing.Size(80, 20)
        flw_pewall.Controls.Add(Me.txtceling1)
        Me.Label4.Name = "Label4"
        Me.Label4.Text = "1F天井高さ(m)"
        Me.Label4.AutoSize = True
        flw_pewall.Controls.Add(Me.Label4)
        Me.txtceling2.Name = "txtceling2"
        Me.txtceling2.Size = New System.Drawing.Size(80, 20)
        flw_pewall.Controls.Add(Me.txtceling2)
        Me.Label3.Name = "Label3"
        Me.Label3.Text = "2F天井高さ(m)"
        Me.Label3.AutoSize = True
        flw_pewall.Controls.Add(Me.Label3)
        Me.txtceling3.Name = "txtceling3"
        Me.txtceling3.Size = New System.Drawing.Size(80, 20)
        flw_pewall.Controls.Add(Me.txtceling3)
        Me.Label2.Name = "Label2"
        Me.Label2.Text = "3F天井高さ(m)"
        Me.Label2.AutoSize = True
        flw_pewall.Controls.Add(Me.Label2)
        Me.txtceling4.Name = "txtceling4"
        Me.txtceling4.Size = New System.Drawing.Size(80, 20)
        flw_pewall.Controls.Add(Me.txtceling4)
        Me.Label1.Name = "Label1"
        Me.Label1.Text = "4F天井高さ(m)"
        Me.Label1.AutoSize = True
        flw_pewall.Controls.Add(Me.Label1)
        Me.butCancel.Name = "butCancel"
        Me.butCancel.Size = New System.Drawing.Size(90, 25)
        Me.butOK.Name = "butOK"
        Me.butOK.Size = New System.Drawing.Size(90, 25)
        Me.grpmixstruct.Name = "grpmixstruct"
        Me.chkmixwoodflor.Name = "chkmixwoodflor"
        Me.chkmixwoodflor.AutoSize = True
        Me.chkmixwoodflor.Text = "混構造の木造床を考慮する"
        flw_vertical.Controls.Add(Me.chkmixwoodflor)
        Me.chkmixbend.Name = "chkmixbend"
        Me.chkmixbend.AutoSize = True
        Me.chkmixbend.Text = "混構造の曲げを考慮する"
        flw_vertical.Controls.Add(Me.chkmixbend)
        Me.grpwind.Name = "grpwind"
        Me.Label6.Name = "Label6"
        Me.Label6.AutoSize = True
        flw_vertical.Controls.Add(Me.Label6)
        Me.txtmituke.Name = "txtmituke"
        Me.txtmituke.Size = New System.Drawing.Size(80, 20)
        flw_mituke.Controls.Add(Me.txtmituke)
        flw_mituke.Controls.Add(New System.Windows.Forms.Label With {.AutoSize = True, .Text = "外壁厚み(m)"})
        Me.chkmituke.Name = "chkmituke"
        Me.chkmituke.AutoSize = True
        Me.chkmituke.Text = "外壁厚みを考慮する"
        flw_mituke.Controls.Add(Me.chkmituke)
        Me.GroupBox5.Name = "GroupBox5"
        Me.chkzaibrace.Name = "chkzaibrace"
        Me.chkzaibrace.AutoSize = True
        Me.chkzaibrace.Text = "筋かいの加力方向別に検討する"
        flw_rei46.Controls.Add(Me.chkzaibrace)
        Me.txtzainvalue.Name = "txtzainvalue"
        Me.txtzainvalue.Size = New System.Drawing.Size(80, 20)
        flw_zaihin.Controls.Add(Me.txtzainvalue)
        Me.Label5.Name = "Label5"
        Me.Label5.Text = "余裕N値"
        Me.Label5.AutoSize = True
        flw_zaihin.Controls.Add(Me.Label5)
        Me.chkzaiwindcalc.Name = "chkzaiwindcalc"
        Me.chkzaiwindcalc.AutoSize = True
        Me.chkzaiwindcalc.Text = "風圧力を計算する"
        flw_zaihin.Controls.Add(Me.chkzaiwindcalc)
        Me.chkzaijisincalc.Name = "chkzaijisincalc"
        Me.chkzaijisincalc.AutoSize = True
        Me.chkzaijisincalc.Text = "地震力を算出する"
        flw_zaihin.Controls.Add(Me.chkzaijisincalc)
        Me.GroupBox3.Name = "GroupBox3"
        Me.chkwindhensin.Name = "chkwindhensin"
        Me.chkwindhensin.AutoSize = True
        Me.chkwindhensin.Text = "風圧力の重心位置(偏心)を求める"
        flw_mituke.Controls.Add(Me.chkwindhensin)
        Me.GroupBox11.Name = "GroupBox11"
        Me.GroupBox18.Name = "GroupBox18"
        Me.txtgerdratiodelta.Name = "txtgerdratiodelta"
        Me.txtgerdratiodelta.Size = New System.Drawing.Size(80, 20)
        flw_gerdbd.Controls.Add(Me.txtgerdratiodelta)
        Me.Label61.Name = "Label61"
        Me.Label61.Text = "長期 たわみ"
        Me.Label61.AutoSize = True
        flw_gerdbd.Controls.Add(Me.Label61)
        Me.txtgerdratioshear.Name = "txtgerdratioshear"
        Me.txtgerdratioshear.Size = New System.Drawing.Size(80, 20)
        flw_gerdbd.Controls.Add(Me.txtgerdratioshear)
        Me.Label12.Name = "Label12"
        Me.Label12.Text = "長期 せん断"
        Me.Label12.AutoSize = True
        flw_gerdbd.Controls.Add(Me.Label12)
        Me.txtgerdratiobend.Name = "txtgerdratiobend"
        Me.txtgerdratiobend.Size = New System.Drawing.Size(80, 20)
        flw_gerdbd.Controls.Add(Me.txtgerdratiobend)
        Me.Label63.Name = "Label63"
        Me.Label63.Text = "長期 曲げ (最小断面検定比)"
        Me.Label63.AutoSize = True
        flw_gerdbd.Controls.Add(Me.Label63)
        Me.GroupBox17.Name = "GroupBox17"
        Me.Label56.Name = "Label56"
        Me.Label56.AutoSize = True
        flw_gerdbd.Controls.Add(Me.Label56)
        Me.Label59.Name = "Label59"
        Me.Label59.AutoSize = True
        flw_gerdbd.Controls.Add(Me.Label59)
        Me.GroupBox12.Name = "GroupBox12"
        Me.txtgerdloss3.Name = "txtgerdloss3"
        Me.txtgerdloss3.Size = New System.Drawing.Size(80, 20)
        flw_gerdbd.Controls.Add(Me.txtgerdloss3)
        Me.Label52.Name = "Label52"
        Me.Label52.Text = "ほぞ欠損率"
        Me.Label52.AutoSize = True
        flw_gerdbd.Controls.Add(Me.Label52)
        Me.txtgerdloss2.Name = "txtgerdloss2"
        Me.txtgerdloss2.Size = New System.Drawing.Size(80, 20)
        flw_gerdbd.Controls.Add(Me.txtgerdloss2)
        Me.Label51.Name = "Label51"
        Me.Label51.Text = "蟻欠損率"
        Me.Label51.AutoSize = True
        flw_gerdbd.Controls.Add(Me.Label51)
        Me.txtgerdloss1.Name = "txtgerdloss1"
        Me.txtgerdloss1.Size = New System.Drawing.Size(80, 20)
        flw_gerdbd.Controls.Add(Me.txtgerdloss1)
        Me.Label50.Name = "Label50"
        Me.Label50.Text = "根太欠き欠損率"
        Me.Label50.AutoSize = True
        flw_gerdbd.Controls.Add(Me.Label50)
        Me.txtgerdratioshortdelta.Name = "txtgerdratioshortdelta"
        Me.txtgerdratioshortdelta.Size = New System.Drawing.Size(80, 20)
        flw_gerdbd.Controls.Add(Me.txtgerdratioshortdelta)
        Me.Label15.Name = "Label15"
        Me.Label15.Text = "短期 たわみ"
        Me.Label15.AutoSize = True
        flw_gerdbd.Controls.Add(Me.Label15)
        Me.txtgerdratioshortshear.Name = "txtgerdratioshortshear"
        Me.txtgerdratioshortshear.Size = New System.Drawing.Size(80, 20)
        flw_gerdbd.Controls.Add(Me.txtgerdratioshortshear)
        Me.Label16.Name = "Label16"
        Me.Label16.Text = "短期 せん断"
        Me.Label16.AutoSize = True
        flw_gerdbd.Controls.Add(Me.Label16)
        Me.txtgerdratioshortbend.Name = "txtgerdratioshortbend"
        Me.txtgerdratioshortbend.Size = New System.Drawing.Size(80, 20)
        flw_gerdbd.Controls.Add(Me.txtgerdratioshortbend)
        Me.Label17.Name = "Label17"
        Me.Label17.Text = "短期 曲げ"
        Me.Label17.AutoSize = True
        flw_gerdbd.Controls.Add(Me.Label17)
        Me.Label14.Name = "Label14"
        Me.Label14.AutoSize = True
        flw_gerdbd.Controls.Add(Me.Label14)
        Me.chkmoyacalc.Name = "chkmoyacalc"
        Me.chkmoyacalc.AutoSize = True
        Me.chkmoyacalc.Text = "母屋を計算する"
        flw_neda.Controls.Add(Me.chkmoyacalc)
        Me.GroupBox14.Name = "GroupBox14"
        Me.chktarukicalc.Name = "chktarukicalc"
        Me.chktarukicalc.AutoSize = True
        Me.chktarukicalc.Text = "垂木を計算する"
        flw_neda.Controls.Add(Me.chktarukicalc)
        Me.opttaruki3.Name = "opttaruki3"
        Me.opttaruki3.AutoSize = True
        Me.opttaruki3.Text = "垂木 並列材割増 1.15"
        flw_taruki.Controls.Add(Me.opttaruki3)
        Me.opttaruki2.Name = "opttaruki2"
        Me.opttaruki2.AutoSize = True
        Me.opttaruki2.Text = "垂木 並列材割増 1.25"
        flw_taruki.Controls.Add(Me.opttaruki2)
        Me.opttaruki1.Name = "opttaruki1"
        Me.opttaruki1.AutoSize = True
        Me.opttaruki1.Text = "垂木 並列材割増なし"
        flw_taruki.Controls.Add(Me.opttaruki1)
        Me.GroupBox13.Name = "GroupBox13"
        Me.chknedacalc.Name = "chknedacalc"
        Me.chknedacalc.AutoSize = True
        Me.chknedacalc.Text = "根太を計算する"
        flw_neda.Controls.Add(Me.chknedacalc)
        Me.optneda3.Name = "optneda3"
        Me.optneda3.AutoSize = True
        Me.optneda3.Text = "根太 並列材割増 1.15"
        flw_neda.Controls.Add(Me.optneda3)
        Me.optneda2.Name = "optneda2"
        Me.optneda2.AutoSize = True
        Me.optneda2.Text = "根太 並列材割増 1.25"
        flw_neda.Controls.Add(Me.optneda2)
        Me.optneda1.Name = "optneda1"
        Me.optneda1.AutoSize = True
        Me.optneda1.Text = "根太 並列材割増なし"
        flw_neda.Controls.Add(Me.optneda1)
        Me.Label18.Name = "Label18"
        Me.Label18.AutoSize = True
        flw_neda.Controls.Add(Me.Label18)
        Me.gboxezone.Name = "gboxezone"
        Me.txtbuildfactor.Name = "txtbuildfactor"
        Me.txtbuildfactor.Size = New System.Drawing.Size(80, 20)
        flw_neda.Controls.Add(Me.txtbuildfactor)
        Me.Label94.Name = "Label94"
        Me.Label94.Text = "用途係数"
        Me.Label94.AutoSize = True
        flw_neda.Controls.Add(Me.Label94)
        Me.txtezonevalue.Name = "txtezonevalue"
        Me.txtezonevalue.Size = New System.Drawing.Size(80, 20)
        flw_neda.Controls.Add(Me.txtezonevalue)
        Me.Label62.Name = "Label62"
        Me.Label62.Text = "特殊地域の地域係数"
        Me.Label62.AutoSize = True
        flw_neda.Controls.Add(Me.Label62)
        Me.txtezonename.Name = "txtezonename"
        Me.txtezonename.Size = New System.Drawing.Size(80, 20)
        flw_neda.Controls.Add(Me.txtezonename)
        Me.Label33.Name = "Label33"
        Me.Label33.Text = "特殊地域の地域名称"
        Me.Label33.AutoSize = True
        flw_neda.Controls.Add(Me.Label33)
        Me.GroupBox19.Name = "GroupBox19"
        Me.optewallcalc1.Name = "optewallcalc1"
        Me.optewallcalc1.AutoSize = True
        Me.optewallcalc1.Text = "四分割法"
        flw_gousei.Controls.Add(Me.optewallcalc1)
        Me.optewallcalc0.Name = "optewallcalc0"
        Me.optewallcalc0.AutoSize = True
        Me.optewallcalc0.Text = "偏心率"
        flw_gousei.Controls.Add(Me.optewallcalc0)
        Me.GroupBox22.Name = "GroupBox22"
        Me.lblzone.Name = "lblzone"
        Me.lblzone.AutoSize = True
        Me.lblzone.MaximumSize = New System.Drawing.Size(780, 0)
        flw_gousei.Controls.Add(Me.lblzone)
        Me.chkdeformrei46.Name = "chkdeformrei46"
        Me.chkdeformrei46.AutoSize = True
        Me.chkdeformrei46.Text = "令46条の検討を省略する"
        flw_zone.Controls.Add(Me.chkdeformrei46)
        Me.chkdeformmituke.Name = "chkdeformmituke"
        Me.chkdeformmituke.AutoSize = True
        Me.chkdeformmituke.Text = "見付面積の検討を省略する"
        flw_zone.Controls.Add(Me.chkdeformmituke)
        Me.chkdeformarea.Name = "chkdeformarea"
        Me.chkdeformarea.AutoSize = True
        Me.chkdeformarea.Text = "面積の検討を省略する"
        flw_zone.Controls.Add(Me.chkdeformarea)
        Me.optskip.Name = "optskip"
        Me.optskip.AutoSize = True
        Me.optskip.Text = "ゾーン別に検討する"
        flw_zone.Controls.Add(Me.optskip)
        Me.GroupBox20.Name = "GroupBox20"
        Me.optplan1.Name = "optplan1"
        Me.optplan1.AutoSize = True
        Me.optplan1.Text = "不整形 (ゾーン分けしない)"
        flw_zone.Controls.Add(Me.optplan1)
        Me.optplan0.Name = "optplan0"
        Me.optplan0.AutoSize = True
        Me.optplan0.Text = "整形 (ゾーン分けしない)"
        flw_zone.Controls.Add(Me.optplan0)
        Me.lbltitle.Name = "lbltitle"
        Me.lbltitle.AutoSize = True
        flw_zone.Controls.Add(Me.lbltitle)
        Me.GroupBox23.Name = "GroupBox23"
        Me.txtreiwindln.Name = "txtreiwindln"
        Me.txtreiwindln.Size = New System.Drawing.Size(80, 20)
        flw_rei46.Controls.Add(Me.txtreiwindln)
        Me.Label42.Name = "Label42"
        Me.Label42.Text = "風圧力に対する必要壁量(cm/m)"
        Me.Label42.AutoSize = True
        flw_rei46.Controls.Add(Me.Label42)
        Me.chkjisinlnyane60.Name = "chkjisinlnyane60"
        Me.chkjisinlnyane60.AutoSize = True
        Me.chkjisinlnyane60.Text = "地震力の必要壁量で屋根勾配60度を考慮する"
        flw_rei46.Controls.Add(Me.chkjisinlnyane60)
        Me.chkjisinln.Name = "chkjisinln"
        Me.chkjisinln.AutoSize = True
        Me.chkjisinln.Text = "地震力の必要壁量に地震地域係数を考慮する"
        flw_rei46.Controls.Add(Me.chkjisinln)
        Me.GroupBox24.Name = "GroupBox24"
        Me.Label10.Name = "Label10"
        Me.Label10.AutoSize = True
        flw_rei46.Controls.Add(Me.Label10)
        Me.chkewallvalue7.Name = "chkewallvalue7"
        Me.chkewallvalue7.AutoSize = True
        Me.chkewallvalue7.Text = "最大壁倍率を 7.0 とする(令46は 5.0)"
        flw_vertical.Controls.Add(Me.chkewallvalue7)
        Me.GroupBox25.Name = "GroupBox25"
        Me.opthozo2.Name = "opthozo2"
        Me.opthozo2.AutoSize = True
        Me.opthozo2.Text = "めり込みを計算書に記載する"
        flw_merikomi.Controls.Add(Me.opthozo2)
        Me.opthozo1.Name = "opthozo1"
        Me.opthozo1.AutoSize = True
        Me.opthozo1.Text = "ほぞなし"
        flw_merikomi.Controls.Add(Me.opthozo1)
        Me.txthozod.Name = "txthozod"
        Me.txthozod.Size = New System.Drawing.Size(80, 20)
        flw_merikomi.Controls.Add(Me.txthozod)
        Me.Label43.Name = "Label43"
        Me.Label43.Text = "ほぞせい(mm)"
        Me.Label43.AutoSize = True
        flw_merikomi.Controls.Add(Me.Label43)
        Me.txthozob.Name = "txthozob"
        Me.txthozob.Size = New System.Drawing.Size(80, 20)
        flw_merikomi.Controls.Add(Me.txthozob)
        Me.Label41.Name = "Label41"
        Me.Label41.Text = "ほぞ巾(mm)"
        Me.Label41.AutoSize = True
        flw_merikomi.Controls.Add(Me.Label41)
        Me.opthozo0.Name = "opthozo0"
        Me.opthozo0.AutoSize = True
        Me.opthozo0.Text = "ほぞ断面を指定する"
        flw_merikomi.Controls.Add(Me.opthozo0)
        Me.opthozo3.Name = "opthozo3"
        Me.opthozo3.AutoSize = True
        Me.opthozo3.Text = "めり込みの NG のみ記載する"
        flw_merikomi.Controls.Add(Me.opthozo3)
        Me.txtrogoheight.Name = "txtrogoheight"
        Me.txtrogoheight.Size = New System.Drawing.Size(80, 20)
        flw_print1.Controls.Add(Me.txtrogoheight)
        Me.Label48.Name = "Label48"
        Me.Label48.Text = "ロゴの高さ(mm)"
        Me.Label48.AutoSize = True
        flw_print1.Controls.Add(Me.Label48)
        Me.txtrogowidth.Name = "txtrogowidth"
        Me.txtrogowidth.Size = New System.Drawing.Size(80, 20)
        flw_print1.Controls.Add(Me.txtrogowidth)
        Me.Label47.Name = "Label47"
        Me.Label47.Text = "ロゴの幅(mm)"
        Me.Label47.AutoSize = True
        flw_print1.Controls.Add(Me.Label47)
        Me.chkrogoheader.Name = "chkrogoheader"
        Me.chkrogoheader.AutoSize = True
        Me.chkrogoheader.Text = "ヘッダーにロゴを出す"
        flw_print1.Controls.Add(Me.chkrogoheader)
        Me.chkrogocover.Name = "chkrogocover"
        Me.chkrogocover.AutoSize = True
        Me.chkrogocover.Text = "表紙にロゴを出す"
        flw_print1.Controls.Add(Me.chkrogocover)
        Me.cmdimage.Name = "cmdimage"
        Me.cmdimage.Text = "..."
        Me.cmdimage.Size = New System.Drawing.Size(90, 25)
        flw_print1.Controls.Add(Me.cmdimage)
        Me.txtrogofile.Name = "txtrogofile"
        Me.txtrogofile.Size = New System.Drawing.Size(80, 20)
        flw_print1.Controls.Add(Me.txtrogofile)
        Me.Label46.Name = "Label46"
        Me.Label46.Text = "ロゴ画像ファイル"
        Me.Label46.AutoSize = True
        flw_print1.Controls.Add(Me.Label46)
        Me.txtcovertitle.Name = "txtcovertitle"
        Me.txtcovertitle.Size = New System.Drawing.Size(80, 20)
        flw_print1.Controls.Add(Me.txtcovertitle)
        Me.Label45.Name = "Label45"
        Me.Label45.Text = "表紙タイトル"
        Me.Label45.AutoSize = True
        flw_print1.Controls.Add(Me.Label45)
        Me.GroupBox27.Name = "GroupBox27"
        Me.optgerdstress0.Name = "optgerdstress0"
        Me.optgerdstress0.AutoSize = True
        Me.optgerdstress0.Text = "梁応力 出力しない"
        flw_print2.Controls.Add(Me.optgerdstress0)
        Me.optgerdstress1.Name = "optgerdstress1"
        Me.optgerdstress1.AutoSize = True
        Me.optgerdstress1.Text = "梁応力 NGのみ"
        flw_print2.Controls.Add(Me.optgerdstress1)
        Me.optgerdstress2.Name = "optgerdstress2"
        Me.optgerdstress2.AutoSize = True
        Me.optgerdstress2.Text = "梁応力 全て"
        flw_print2.Controls.Add(Me.optgerdstress2)
        Me.GroupBox26.Name = "GroupBox26"
        Me.chkprintsnow.Name = "chkprintsnow"
        Me.chkprintsnow.AutoSize = True
        Me.chkprintsnow.Text = "積雪荷重 S"
        flw_print2.Controls.Add(Me.chkprintsnow)
        Me.chkprintp2.Name = "chkprintp2"
        Me.chkprintp2.AutoSize = True
        Me.chkprintp2.Text = "地震用積載荷重 P2"
        flw_print2.Controls.Add(Me.chkprintp2)
        Me.chkprintp1.Name = "chkprintp1"
        Me.chkprintp1.AutoSize = True
        Me.chkprintp1.Text = "架構用積載荷重 P1"
        flw_print2.Controls.Add(Me.chkprintp1)
        Me.chkprintg.Name = "chkprintg"
        Me.chkprintg.AutoSize = True
        Me.chkprintg.Text = "固定荷重 G"
        flw_print2.Controls.Add(Me.chkprintg)
        Me.GroupBox15.Name = "GroupBox15"
        Me.Label49.Name = "Label49"
        Me.Label49.AutoSize = True
        flw_print2.Controls.Add(Me.Label49)
        Me.chkgerdgpsw.Name = "chkgerdgpsw"
        Me.chkgerdgpsw.AutoSize = True
        Me.chkgerdgpsw.Text = "G+P+S+W"
        flw_print2.Controls.Add(Me.chkgerdgpsw)
        Me.chkgerdgpsk.Name = "chkgerdgpsk"
        Me.chkgerdgpsk.AutoSize = True
        Me.chkgerdgpsk.Text = "短期積雪 G+P2+K+0.35S"
        flw_print2.Controls.Add(Me.chkgerdgpsk)
        Me.chkgerdgpk.Name = "chkgerdgpk"
        Me.chkgerdgpk.AutoSize = True
        Me.chkgerdgpk.Text = "短期 G+P2+K"
        flw_print2.Controls.Add(Me.chkgerdgpk)
        Me.chkgerdgps.Name = "chkgerdgps"
        Me.chkgerdgps.AutoSize = True
        Me.chkgerdgps.Text = "短期積雪 G+P1+S"
        flw_print2.Controls.Add(Me.chkgerdgps)
        Me.chkgerdgp7s.Name = "chkgerdgp7s"
        Me.chkgerdgp7s.AutoSize = True
        Me.chkgerdgp7s.Text = "長期積雪 G+P1+0.7S"
        flw_print2.Controls.Add(Me.chkgerdgp7s)
        Me.chkgerdgp.Name = "chkgerdgp"
        Me.chkgerdgp.AutoSize = True
        Me.chkgerdgp.Text = "長期 G+P1"
        flw_print2.Controls.Add(Me.chkgerdgp)
        Me.Label8.Name = "Label8"
        Me.Label8.AutoSize = True
        flw_print2.Controls.Add(Me.Label8)
        Me.txtsujikai.Name = "txtsujikai"
        Me.txtsujikai.Size = New System.Drawing.Size(80, 20)
        flw_gousei.Controls.Add(Me.txtsujikai)
        flw_gousei.Controls.Add(New System.Windows.Forms.Label With {.AutoSize = True, .Text = "片筋かいの差"})
        Me.chksujikai.Name = "chksujikai"
        Me.chksujikai.AutoSize = True
        Me.chksujikai.Text = "片筋かいの加力方向別壁倍率＊壁長の差が下の値以下なら正方向加力のみ検討する"
        flw_gousei.Controls.Add(Me.chksujikai)
        Me.GroupBox29.Name = "GroupBox29"
        Me.GroupBox30.Name = "GroupBox30"
        Me.Label55.Name = "Label55"
        Me.Label55.AutoSize = True
        flw_gousei.Controls.Add(Me.Label55)
        Me.txtbalcsnowwei.Name = "txtbalcsnowwei"
        Me.txtbalcsnowwei.Size = New System.Drawing.Size(80, 20)
        flw_snow.Controls.Add(Me.txtbalcsnowwei)
        Me.Label54.Name = "Label54"
        Me.Label54.Text = "バルコニー積雪単位荷重"
        Me.Label54.AutoSize = True
        flw_snow.Controls.Add(Me.Label54)
        Me.txtbalcsnowhei.Name = "txtbalcsnowhei"
        Me.txtbalcsnowhei.Size = New System.Drawing.Size(80, 20)
        flw_snow.Controls.Add(Me.txtbalcsnowhei)
        Me.Label53.Name = "Label53"
        Me.Label53.Text = "バルコニー積雪深さ(cm)"
        Me.Label53.AutoSize = True
        flw_snow.Controls.Add(Me.Label53)
        Me.GroupBox31.Name = "GroupBox31"
        Me.txtSnowSpersent.Name = "txtSnowSpersent"
        Me.txtSnowSpersent.Size = New System.Drawing.Size(80, 20)
        flw_snow.Controls.Add(Me.txtSnowSpersent)
        Me.Label60.Name = "Label60"
        Me.Label60.Text = "短期積雪の割合(%)"
        Me.Label60.AutoSize = True
        flw_snow.Controls.Add(Me.Label60)
        Me.txtSnowLpersent.Name = "txtSnowLpersent"
        Me.txtSnowLpersent.Size = New System.Drawing.Size(80, 20)
        flw_snow.Controls.Add(Me.txtSnowLpersent)
        Me.Label64.Name = "Label64"
        Me.Label64.Text = "長期積雪の割合(%)"
        Me.Label64.AutoSize = True
        flw_snow.Controls.Add(Me.Label64)
        Me.txtSnowYaneFactor.Name = "txtSnowYaneFactor"
        Me.txtSnowYaneFactor.Size = New System.Drawing.Size(80, 20)
        flw_snow.Controls.Add(Me.txtSnowYaneFactor)
        Me.Label65.Name = "Label65"
        Me.Label65.Text = "屋根形状係数"
        Me.Label65.AutoSize = True
        flw_snow.Controls.Add(Me.Label65)
        Me.GroupBox32.Name = "GroupBox32"
        Me.Label66.Name = "Label66"
        Me.Label66.AutoSize = True
        flw_snow.Controls.Add(Me.Label66)
        Me.chksnowroofbd.Name = "chksnowroofbd"
        Me.chksnowroofbd.AutoSize = True
        Me.chksnowroofbd.Text = "屋根の積雪荷重を断面算定に考慮"
        flw_snow.Controls.Add(Me.chksnowroofbd)
        Me.chksnowroof60.Name = "chksnowroof60"
        Me.chksnowroof60.AutoSize = True
        Me.chksnowroof60.Text = "屋根勾配による積雪の低減をしない"
        flw_snow.Controls.Add(Me.chksnowroof60)
        Me.chksnowSpercent.Name = "chksnowSpercent"
        Me.chksnowSpercent.AutoSize = True
        Me.chksnowSpercent.Text = "短期は積雪荷重を低減しない"
        flw_snow.Controls.Add(Me.chksnowSpercent)
        Me.chksnowLpercent.Name = "chksnowLpercent"
        Me.chksnowLpercent.AutoSize = True
        Me.chksnowLpercent.Text = "長期は積雪荷重を低減しない"
        flw_snow.Controls.Add(Me.chksnowLpercent)
        Me.GroupBox33.Name = "GroupBox33"
        Me.chkprinthorizon.Name = "chkprinthorizon"
        Me.chkprinthorizon.AutoSize = True
        Me.chkprinthorizon.Text = "梁上端の検討を出力する"
        flw_print2.Controls.Add(Me.chkprinthorizon)
        Me.Label67.Name = "Label67"
        Me.Label67.AutoSize = True
        flw_print2.Controls.Add(Me.Label67)
        Me.chkwindpeak.Name = "chkwindpeak"
        Me.chkwindpeak.AutoSize = True
        Me.chkwindpeak.Text = "風圧力は告示1458のピーク外圧係数で検討する"
        flw_neda.Controls.Add(Me.chkwindpeak)
        Me.GroupBox34.Name = "GroupBox34"
        Me.txttarukiss.Name = "txttarukiss"
        Me.txttarukiss.Size = New System.Drawing.Size(80, 20)
        flw_delta.Controls.Add(Me.txttarukiss)
        Me.Label70.Name = "Label70"
        Me.Label70.Text = "垂木・母屋 短期積雪 1/"
        Me.Label70.AutoSize = True
        flw_delta.Controls.Add(Me.Label70)
        Me.txttarukidetals.Name = "txttarukidetals"
        Me.txttarukidetals.Size = New System.Drawing.Size(80, 20)
        flw_delta.Controls.Add(Me.txttarukidetals)
        Me.Label71.Name = "Label71"
        Me.Label71.Text = "垂木・母屋 長期積雪 1/"
        Me.Label71.AutoSize = True
        flw_delta.Controls.Add(Me.Label71)
        Me.txttarukideltagll.Name = "txttarukideltagll"
        Me.txttarukideltagll.Size = New System.Drawing.Size(80, 20)
        flw_delta.Controls.Add(Me.txttarukideltagll)
        Me.Label72.Name = "Label72"
        Me.Label72.Text = "垂木・母屋 長期 1/"
        Me.Label72.AutoSize = True
        flw_delta.Controls.Add(Me.Label72)
        Me.Label68.Name = "Label68"
        Me.Label68.AutoSize = True
        flw_delta.Controls.Add(Me.Label68)
        Me.GroupBox16.Name = "GroupBox16"
        Me.Label34.Name = "Label34"
        Me.Label34.AutoSize = True
        flw_delta.Controls.Add(Me.Label34)
        Me.txtgerddeltagls.Name = "txtgerddeltagls"
        Me.txtgerddeltagls.Size = New System.Drawing.Size(80, 20)
        flw_delta.Controls.Add(Me.txtgerddeltagls)
        Me.Label30.Name = "Label30"
        Me.Label30.Text = "梁・根太 短期積雪 1/"
        Me.Label30.AutoSize = True
        flw_delta.Controls.Add(Me.Label30)
        Me.txtgerddeltagl7s.Name = "txtgerddeltagl7s"
        Me.txtgerddeltagl7s.Size = New System.Drawing.Size(80, 20)
        flw_delta.Controls.Add(Me.txtgerddeltagl7s)
        Me.Label31.Name = "Label31"
        Me.Label31.Text = "梁・根太 長期積雪 1/"
        Me.Label31.AutoSize = True
        flw_delta.Controls.Add(Me.Label31)
        Me.txtgerddeltagll.Name = "txtgerddeltagll"
        Me.txtgerddeltagll.Size = New System.Drawing.Size(80, 20)
        flw_delta.Controls.Add(Me.txtgerddeltagll)
        Me.Label32.Name = "Label32"
        Me.Label32.Text = "梁・根太 長期 1/"
        Me.Label32.AutoSize = True
        flw_delta.Controls.Add(Me.Label32)
        Me.Label19.Name = "Label19"
        Me.Label19.AutoSize = True
        flw_delta.Controls.Add(Me.Label19)
        Me.GroupBox35.Name = "GroupBox35"
        Me.Label25.Name = "Label25"
        Me.Label25.AutoSize = True
        flw_delta.Controls.Add(Me.Label25)
        Me.Label24.Name = "Label24"
        Me.Label24.AutoSize = True
        flw_delta.Controls.Add(Me.Label24)
        Me.Label23.Name = "Label23"
        Me.Label23.AutoSize = True
        flw_delta.Controls.Add(Me.Label23)
        Me.optgerdzloss3.Name = "optgerdzloss3"
        Me.optgerdzloss3.AutoSize = True
        Me.optgerdzloss3.Text = "欠損を考慮しない"
        flw_gerdbd.Controls.Add(Me.optgerdzloss3)
        Me.optgerdzloss2.Name = "optgerdzloss2"
        Me.optgerdzloss2.AutoSize = True
        Me.optgerdzloss2.Text = "欠損控除 2"
        flw_gerdbd.Controls.Add(Me.optgerdzloss2)
        Me.optgerdzloss1.Name = "optgerdzloss1"
        Me.optgerdzloss1.AutoSize = True
        Me.optgerdzloss1.Text = "欠損控除 1"
        flw_gerdbd.Controls.Add(Me.optgerdzloss1)
        Me.optgerdzloss0.Name = "optgerdzloss0"
        Me.optgerdzloss0.AutoSize = True
        Me.optgerdzloss0.Text = "欠損を考慮する"
        flw_gerdbd.Controls.Add(Me.optgerdzloss0)
        Me.grpbendwall.Name = "grpbendwall"
        Me.Label26.Name = "Label26"
        Me.Label26.AutoSize = True
        flw_gerdbd.Controls.Add(Me.Label26)
        Me.chkbendwall.Name = "chkbendwall"
        Me.chkbendwall.AutoSize = True
        Me.chkbendwall.Text = "上階耐力壁端部の柱が下階の壁の中間にある場合、梁上耐力壁とみなす"
        flw_vertical.Controls.Add(Me.chkbendwall)
        Me.lblimagetype.Name = "lblimagetype"
        Me.lblimagetype.AutoSize = True
        flw_vertical.Controls.Add(Me.lblimagetype)
        Me.Label28.Name = "Label28"
        Me.Label28.AutoSize = True
        flw_vertical.Controls.Add(Me.Label28)
        Me.Panel2.Name = "Panel2"
        Me.lblundo.Name = "lblundo"
        Me.lblundo.AutoSize = True
        flw_vertical.Controls.Add(Me.lblundo)
        Me.cmdredo.Name = "cmdredo"
        Me.cmdredo.Size = New System.Drawing.Size(90, 25)
        Me.cmdredo.Text = "やり直し"
        flw_vertical.Controls.Add(Me.cmdredo)
        Me.cmdundo.Name = "cmdundo"
        Me.cmdundo.Size = New System.Drawing.Size(90, 25)
        Me.cmdundo.Text = "元に戻す"
        flw_vertical.Controls.Add(Me.cmdundo)
        Me.opthorizon_1.Name = "opthorizon_1"
        Me.opthorizon_1.AutoSize = True
        Me.opthorizon_1.Text = "略算"
        flw_horizon.Controls.Add(Me.opthorizon_1)
        Me.opthorizon.Name = "opthorizon"
        Me.opthorizon.AutoSize = True
        Me.opthorizon.Text = "詳細計算"
        flw_horizon.Controls.Add(Me.opthorizon)
        Me.chkfmgerd.Name = "chkfmgerd"
        Me.chkfmgerd.AutoSize = True
        Me.chkfmgerd.Text = "梁のめり込み許容応力度に告示1024の表(1)を適用する"
        flw_merikomi.Controls.Add(Me.chkfmgerd)
        Me.chkfmdodai.Name = "chkfmdodai"
        Me.chkfmdodai.AutoSize = True
        Me.chkfmdodai.Text = "土台のめり込み許容応力度に告示1024の表(1)を適用する"
        flw_merikomi.Controls.Add(Me.chkfmdodai)
        Me.chkbalcquater.Name = "chkbalcquater"
        Me.chkbalcquater.AutoSize = True
        Me.chkbalcquater.Text = "バルコニーを四分割法に含める"
        flw_rei46.Controls.Add(Me.chkbalcquater)
        Me.lblhorizon0.Name = "lblhorizon0"
        Me.lblhorizon0.AutoSize = True
        flw_rei46.Controls.Add(Me.lblhorizon0)
        Me.txtminbend.Name = "txtminbend"
        Me.txtminbend.Size = New System.Drawing.Size(80, 20)
        flw_vertical.Controls.Add(Me.txtminbend)
        Me.Label29.Name = "Label29"
        Me.Label29.Text = "梁上耐力壁の剛性低減の最小値"
        Me.Label29.AutoSize = True
        flw_vertical.Controls.Add(Me.Label29)
        Me.GroupBox8.Name = "GroupBox8"
        Me.chksoukan.Name = "chksoukan"
        Me.chksoukan.AutoSize = True
        Me.chksoukan.Text = "層間変形角による耐力壁の剛性を 1/150 rad とする"
        flw_vertical.Controls.Add(Me.chksoukan)
        Me.Label9.Name = "Label9"
        Me.Label9.AutoSize = True
        flw_vertical.Controls.Add(Me.Label9)
        Me.chkgousei.Name = "chkgousei"
        Me.chkgousei.AutoSize = True
        Me.chkgousei.Text = "合成率と欠損率を求めて接合部を検討する"
        flw_vertical.Controls.Add(Me.chkgousei)
        Me.Label58.Name = "Label58"
        Me.Label58.AutoSize = True
        flw_vertical.Controls.Add(Me.Label58)
        Me.txtbuildname.Name = "txtbuildname"
        Me.txtbuildname.Size = New System.Drawing.Size(80, 20)
        flw_vertical.Controls.Add(Me.txtbuildname)
        Me.Label57.Name = "Label57"
        Me.Label57.Text = "用途名称"
        Me.Label57.AutoSize = True
        flw_vertical.Controls.Add(Me.Label57)
        Me.Label69.Name = "Label69"
        Me.Label69.AutoSize = True
        flw_vertical.Controls.Add(Me.Label69)
        Me.txtNejire.Name = "txtNejire"
        Me.txtNejire.Size = New System.Drawing.Size(80, 20)
        ' No code fills this box; its value starts at the initial value its Tag gives (SngTextBoxList).
        Me.txtNejire.Text = "0"
        flw_vertical.Controls.Add(Me.txtNejire)
        Me.Label87.Name = "Label87"
        Me.Label87.Text = "偏心率の上限"
        Me.Label87.AutoSize = True
        flw_vertical.Controls.Add(Me.Label87)
        Me.txtdeadgosa.Name = "txtdeadgosa"
        Me.txtdeadgosa.Size = New System.Drawing.Size(80, 20)
        flw_print2.Controls.Add(Me.txtdeadgosa)
        flw_print2.Controls.Add(New System.Windows.Forms.Label With {.AutoSize = True, .Text = "地耐力差の最大値"})
        Me.chkdeadgosa.Name = "chkdeadgosa"
        Me.chkdeadgosa.AutoSize = True
        Me.chkdeadgosa.Text = "地耐力差を出力する"
        flw_print2.Controls.Add(Me.chkdeadgosa)
        Me.chkbendall.Name = "chkbendall"
        Me.chkbendall.AutoSize = True
        Me.chkbendall.Text = "梁上耐力壁の計算をグレー表示壁とも出力する"
        flw_vertical.Controls.Add(Me.chkbendall)
        Me.GroupBox9.Name = "GroupBox9"
        Me.GroupBox4.Name = "GroupBox4"
        Me.Label78.Name = "Label78"
        Me.Label78.AutoSize = True
        flw_vertical.Controls.Add(Me.Label78)
        Me.txtreih11.Name = "txtreih11"
        Me.txtreih11.Size = New System.Drawing.Size(80, 20)
        flw_vertical.Controls.Add(Me.txtreih11)
        Me.Label77.Name = "Label77"
        Me.Label77.Text = "重い屋根 1階建 1F 壁量"
        Me.Label77.AutoSize = True
        flw_vertical.Controls.Add(Me.Label77)
        Me.txtreih21.Name = "txtreih21"
        Me.txtreih21.Size = New System.Drawing.Size(80, 20)
        flw_vertical.Controls.Add(Me.txtreih21)
        flw_vertical.Controls.Add(New System.Windows.Forms.Label With {.AutoSize = True, .Text = "重い屋根 2階建 1F 壁量"})
        Me.txtreih22.Name = "txtreih22"
        Me.txtreih22.Size = New System.Drawing.Size(80, 20)
        flw_vertical.Controls.Add(Me.txtreih22)
        Me.Label76.Name = "Label76"
        Me.Label76.Text = "重い屋根 2階建 2F 壁量"
        Me.Label76.AutoSize = True
        flw_vertical.Controls.Add(Me.Label76)
        Me.txtreih31.Name = "txtreih31"
        Me.txtreih31.Size = New System.Drawing.Size(80, 20)
        flw_vertical.Controls.Add(Me.txtreih31)
        Me.Label75.Name = "Label75"
        Me.Label75.Text = "重い屋根 3階建 1F 壁量"
        Me.Label75.AutoSize = True
        flw_vertical.Controls.Add(Me.Label75)
        Me.txtreih32.Name = "txtreih32"
        Me.txtreih32.Size = New System.Drawing.Size(80, 20)
        flw_vertical.Controls.Add(Me.txtreih32)
        Me.Label74.Name = "Label74"
        Me.Label74.Text = "2F 壁量"
        Me.Label74.AutoSize = True
        flw_vertical.Controls.Add(Me.Label74)
        Me.txtreih33.Name = "txtreih33"
        Me.txtreih33.Size = New System.Drawing.Size(80, 20)
        flw_vertical.Controls.Add(Me.txtreih33)
        Me.Label73.Name = "Label73"
        Me.Label73.Text = "3F 壁量"
        Me.Label73.AutoSize = True
        flw_vertical.Controls.Add(Me.Label73)
        Me.GroupBox1.Name = "GroupBox1"
        Me.Label79.Name = "Label79"
        Me.Label79.AutoSize = True
        flw_vertical.Controls.Add(Me.Label79)
        Me.txtreil11.Name = "txtreil11"
        Me.txtreil11.Size = New System.Drawing.Size(80, 20)
        flw_vertical.Controls.Add(Me.txtreil11)
        Me.Label80.Name = "Label80"
        Me.Label80.Text = "軽い屋根 1階建 1F 壁量"
        Me.Label80.AutoSize = True
        flw_vertical.Controls.Add(Me.Label80)
        Me.txtreil21.Name = "txtreil21"
        Me.txtreil21.Size = New System.Drawing.Size(80, 20)
        flw_vertical.Controls.Add(Me.txtreil21)
        flw_vertical.Controls.Add(New System.Windows.Forms.Label With {.AutoSize = True, .Text = "軽い屋根 2階建 1F 壁量"})
        Me.txtreil22.Name = "txtreil22"
        Me.txtreil22.Size = New System.Drawing.Size(80, 20)
        flw_vertical.Controls.Add(Me.txtreil22)
        Me.Label81.Name = "Label81"
        Me.Label81.Text = "軽い屋根 2階建 2F 壁量"
        Me.Label81.AutoSize = True
        flw_vertical.Controls.Add(Me.Label81)
        Me.txtreil31.Name = "txtreil31"
        Me.txtreil31.Size = New System.Drawing.Size(80, 20)
        flw_vertical.Controls.Add(Me.txtreil31)
        Me.Label82.Name = "Label82"
        Me.Label82.Text = "軽い屋根 3階建 1F 壁量"
        Me.Label82.AutoSize = True
        flw_vertical.Controls.Add(Me.Label82)
        Me.txtreil32.Name = "txtreil32"
        Me.txtreil32.Size = New System.Drawing.Size(80, 20)
        flw_vertical.Controls.Add(Me.txtreil32)
        Me.Label83.Name = "Label83"
        Me.Label83.Text = "2F 壁量"
        Me.Label83.AutoSize = True
        flw_vertical.Controls.Add(Me.Label83)
        Me.txtreil33.Name = "txtreil33"
        Me.txtreil33.Size = New System.Drawing.Size(80, 20)
        flw_vertical.Controls.Add(Me.txtreil33)
        Me.Label84.Name = "Label84"
        Me.Label84.Text = "3F 壁量"
        Me.Label84.AutoSize = True
        flw_vertical.Controls.Add(Me.Label84)
        Me.chkreispecial.Name = "chkreispecial"
        Me.chkreispecial.AutoSize = True
        Me.chkreispecial.Text = "令46条の必要壁量を指定値とする"
        flw_vertical.Controls.Add(Me.chkreispecial)
        Me.Label35.Name = "Label35"
        Me.Label35.AutoSize = True
        flw_vertical.Controls.Add(Me.Label35)
        Me.Label37.Name = "Label37"
        Me.Label37.AutoSize = True
        flw_vertical.Controls.Add(Me.Label37)
        Me.chkHensinReiWind.Name = "chkHensinReiWind"
        Me.chkHensinReiWind.AutoSize = True
        Me.chkHensinReiWind.Text = "令46条の見付面積でも重心位置を求める"
        flw_mituke.Controls.Add(Me.chkHensinReiWind)
        Me.GroupBox21.Name = "GroupBox21"
        Me.txtcolmgh.Name = "txtcolmgh"
        Me.txtcolmgh.Size = New System.Drawing.Size(80, 20)
        flw_column.Controls.Add(Me.txtcolmgh)
        Me.Label22.Name = "Label22"
        Me.Label22.Text = "階最小梁せい(mm)"
        Me.Label22.AutoSize = True
        flw_column.Controls.Add(Me.Label22)
        Me.chkzakutuhei.Name = "chkzakutuhei"
        Me.chkzakutuhei.AutoSize = True
        Me.chkzakutuhei.Text = "柱の座屈長さは階高より階最小梁せいを控除する"
        flw_column.Controls.Add(Me.chkzakutuhei)
        Me.Label21.Name = "Label21"
        Me.Label21.AutoSize = True
        flw_column.Controls.Add(Me.Label21)
        Me.chkcolmzakutu.Name = "chkcolmzakutu"
        Me.chkcolmzakutu.AutoSize = True
        Me.chkcolmzakutu.Text = "柱の座屈長さを考慮する"
        flw_column.Controls.Add(Me.chkcolmzakutu)
        Me.GroupBox36.Name = "GroupBox36"
        Me.optcolmcalc2.Name = "optcolmcalc2"
        Me.optcolmcalc2.AutoSize = True
        Me.optcolmcalc2.Text = "標準検討でNGのない場合、個別検討を省略する"
        flw_column.Controls.Add(Me.optcolmcalc2)
        Me.optcolmcalc1.Name = "optcolmcalc1"
        Me.optcolmcalc1.AutoSize = True
        Me.optcolmcalc1.Text = "柱を個別に検討する"
        flw_column.Controls.Add(Me.optcolmcalc1)
        Me.GroupBox37.Name = "GroupBox37"
        Me.txtkanamonoB3.Name = "txtkanamonoB3"
        Me.txtkanamonoB3.Size = New System.Drawing.Size(80, 20)
        flw_colmjoint.Controls.Add(Me.txtkanamonoB3)
        Me.Label92.Name = "Label92"
        Me.Label92.Text = "独立耐力壁柱 β"
        Me.Label92.AutoSize = True
        flw_colmjoint.Controls.Add(Me.Label92)
        Me.txtkanamonoB1.Name = "txtkanamonoB1"
        Me.txtkanamonoB1.Size = New System.Drawing.Size(80, 20)
        flw_colmjoint.Controls.Add(Me.txtkanamonoB1)
        Me.Label91.Name = "Label91"
        Me.Label91.Text = "その他の柱 β"
        Me.Label91.AutoSize = True
        flw_colmjoint.Controls.Add(Me.Label91)
        Me.txtkanamonoB2.Name = "txtkanamonoB2"
        Me.txtkanamonoB2.Size = New System.Drawing.Size(80, 20)
        flw_colmjoint.Controls.Add(Me.txtkanamonoB2)
        Me.Label90.Name = "Label90"
        Me.Label90.Text = "出隅柱 β"
        Me.Label90.AutoSize = True
        flw_colmjoint.Controls.Add(Me.Label90)
        Me.chkKanamono.Name = "chkKanamono"
        Me.chkKanamono.AutoSize = True
        Me.chkKanamono.Text = "柱接合部金物を検討する"
        flw_colmjoint.Controls.Add(Me.chkKanamono)
        Me.GroupBox10.Name = "GroupBox10"
        Me.Label27.Name = "Label27"
        Me.Label27.AutoSize = True
        flw_colmjoint.Controls.Add(Me.Label27)
        Me.chkjointewall.Name = "chkjointewall"
        Me.chkjointewall.AutoSize = True
        Me.chkjointewall.Text = "引抜力が無開口面材壁の中間に作用する場合は無視する"
        flw_colmjoint.Controls.Add(Me.chkjointewall)
        Me.chkjointratio.Name = "chkjointratio"
        Me.chkjointratio.AutoSize = True
        Me.chkjointratio.Text = "引抜力を上階層せん断力検定比の割合で低減する"
        flw_colmjoint.Controls.Add(Me.chkjointratio)
        Me.optcolmjoint2.Name = "optcolmjoint2"
        Me.optcolmjoint2.AutoSize = True
        Me.optcolmjoint2.Text = "金物検討 2"
        flw_colmjoint.Controls.Add(Me.optcolmjoint2)
        Me.txtcolmjoint.Name = "txtcolmjoint"
        Me.txtcolmjoint.Size = New System.Drawing.Size(80, 20)
        flw_colmjoint.Controls.Add(Me.txtcolmjoint)
        Me.Label13.Name = "Label13"
        Me.Label13.Text = "余裕引き抜き力(N)"
        Me.Label13.AutoSize = True
        flw_colmjoint.Controls.Add(Me.Label13)
        Me.optcolmjoint3.Name = "optcolmjoint3"
        Me.optcolmjoint3.AutoSize = True
        Me.optcolmjoint3.Text = "金物検討 3"
        flw_colmjoint.Controls.Add(Me.optcolmjoint3)
        Me.optcolmjoint1.Name = "optcolmjoint1"
        Me.optcolmjoint1.AutoSize = True
        Me.optcolmjoint1.Text = "金物検討 1"
        flw_colmjoint.Controls.Add(Me.optcolmjoint1)
        Me.optcolmjoint0.Name = "optcolmjoint0"
        Me.optcolmjoint0.AutoSize = True
        Me.optcolmjoint0.Text = "金物検討 0"
        flw_colmjoint.Controls.Add(Me.optcolmjoint0)
        Me.chkzaihensin.Name = "chkzaihensin"
        Me.chkzaihensin.AutoSize = True
        Me.chkzaihensin.Text = "偏心率を計算する"
        flw_zaihin.Controls.Add(Me.chkzaihensin)
        Me.lblhorizon1.Name = "lblhorizon1"
        Me.lblhorizon1.AutoSize = True
        flw_zaihin.Controls.Add(Me.lblhorizon1)
        Me.lblhorizon2.Name = "lblhorizon2"
        Me.lblhorizon2.AutoSize = True
        flw_zaihin.Controls.Add(Me.lblhorizon2)
        Me.chkhorizon.Name = "chkhorizon"
        Me.chkhorizon.AutoSize = True
        Me.chkhorizon.Text = "横架材接合部（羽子板ボルト）を検討する"
        flw_horizon.Controls.Add(Me.chkhorizon)
        Me.lblhorizoncalc.Name = "lblhorizoncalc"
        Me.lblhorizoncalc.AutoSize = True
        flw_horizon.Controls.Add(Me.lblhorizoncalc)
        Me.Label38.Name = "Label38"
        Me.Label38.AutoSize = True
        flw_horizon.Controls.Add(Me.Label38)
        Me.lblhorizonjoint.Name = "lblhorizonjoint"
        Me.lblhorizonjoint.AutoSize = True
        flw_horizon.Controls.Add(Me.lblhorizonjoint)
        Me.GroupBox38.Name = "GroupBox38"
        Me.txtleftmargin.Name = "txtleftmargin"
        Me.txtleftmargin.Size = New System.Drawing.Size(80, 20)
        flw_print1.Controls.Add(Me.txtleftmargin)
        Me.Label39.Name = "Label39"
        Me.Label39.Text = "左余白(mm)"
        Me.Label39.AutoSize = True
        flw_print1.Controls.Add(Me.Label39)
        Me.txtbottommargin.Name = "txtbottommargin"
        Me.txtbottommargin.Size = New System.Drawing.Size(80, 20)
        flw_print1.Controls.Add(Me.txtbottommargin)
        Me.Label86.Name = "Label86"
        Me.Label86.Text = "下余白(mm)"
        Me.Label86.AutoSize = True
        flw_print1.Controls.Add(Me.Label86)
        Me.txttopmargin.Name = "txttopmargin"
        Me.txttopmargin.Size = New System.Drawing.Size(80, 20)
        flw_print1.Controls.Add(Me.txttopmargin)
        Me.Label85.Name = "Label85"
        Me.Label85.Text = "上余白(mm)"
        Me.Label85.AutoSize = True
        flw_print1.Controls.Add(Me.Label85)
        Me.txtrightmargin.Name = "txtrightmargin"
        Me.txtrightmargin.Size = New System.Drawing.Size(80, 20)
        flw_print1.Controls.Add(Me.txtrightmargin)
        Me.Label40.Name = "Label40"
        Me.Label40.Text = "右余白(mm)"
        Me.Label40.AutoSize = True
        flw_print1.Controls.Add(Me.Label40)
        Me.Label88.Name = "Label88"
        Me.Label88.AutoSize = True
        flw_print1.Controls.Add(Me.Label88)
        Me.chkzaifggerd.Name = "chkzaifggerd"
        Me.chkzaifggerd.AutoSize = True
        Me.chkzaifggerd.Text = "梁を入力する"
        flw_zaihin.Controls.Add(Me.chkzaifggerd)
        Me.chkhorizonfukinuke.Name = "chkhorizonfukinuke"
        Me.chkhorizonfukinuke.AutoSize = True
        Me.chkhorizonfukinuke.Text = "耐力壁線に囲まれた吹抜は応力割増しの対象外とする"
        flw_horizon.Controls.Add(Me.chkhorizonfukinuke)
        Me.lblhorizonX.Name = "lblhorizonX"
        Me.lblhorizonX.AutoSize = True
        flw_horizon.Controls.Add(Me.lblhorizonX)
        Me.GroupBox39.Name = "GroupBox39"
        Me.chknokiura.Name = "chknokiura"
        Me.chknokiura.AutoSize = True
        Me.chknokiura.Text = "軒裏を見付面積に含める"
        flw_mituke.Controls.Add(Me.chknokiura)
        Me.chkmitukeauto.Name = "chkmitukeauto"
        Me.chkmitukeauto.AutoSize = True
        Me.chkmitukeauto.Text = "見付面積を自動計算する"
        flw_mituke.Controls.Add(Me.chkmitukeauto)
        Me.chkwindhoukou.Name = "chkwindhoukou"
        Me.chkwindhoukou.AutoSize = True
        Me.chkwindhoukou.Text = "風向きを表示する"
        flw_mituke.Controls.Add(Me.chkwindhoukou)
        Me.chkKz.Name = "chkKz"
        Me.chkKz.AutoSize = True
        Me.chkKz.Text = "各階 kz = 1.0 とする"
        flw_mituke.Controls.Add(Me.chkKz)
        Me.chk_kokuji1791.Name = "chk_kokuji1791"
        Me.chk_kokuji1791.AutoSize = True
        Me.chk_kokuji1791.Text = "筋かい比率βによる地震力の割増をする"
        flw_gousei.Controls.Add(Me.chk_kokuji1791)
        Me.grpquater.Name = "grpquater"
        Me.grpquater.Text = "四分割法による割増 Ce"
        Me.grpquater.Size = New System.Drawing.Size(400, 75)
        flw_gousei.Controls.Add(Me.grpquater)
        Dim flw_grpquater As New System.Windows.Forms.FlowLayoutPanel With {.Dock = System.Windows.Forms.DockStyle.Fill, .AutoSize = True}
        Me.grpquater.Controls.Add(flw_grpquater)
        Me.optquater0.Name = "optquater0"
        Me.optquater0.AutoSize = True
        Me.optquater0.Text = "充足率が１超は Ce=1.0 1以下 Ce=2-壁率比"
        flw_grpquater.Controls.Add(Me.optquater0)
        Me.optquater1.Name = "optquater1"
        Me.optquater1.AutoSize = True
        Me.optquater1.Text = "標準せん断力係数を0.3以上とし割増率=1.0とする"
        flw_grpquater.Controls.Add(Me.optquater1)
        Me.grphensin.Name = "grphensin"
        Me.grphensin.Text = "偏心率による割増 Ce"
        Me.grphensin.Size = New System.Drawing.Size(780, 75)
        flw_gousei.Controls.Add(Me.grphensin)
        Dim flw_grphensin As New System.Windows.Forms.FlowLayoutPanel With {.Dock = System.Windows.Forms.DockStyle.Fill, .AutoSize = True}
        Me.grphensin.Controls.Add(flw_grphensin)
        Me.opthensin0.Name = "opthensin0"
        Me.opthensin0.AutoSize = True
        Me.opthensin0.Text = "偏心率 0.15 以下でもねじり補正率で検討する"
        flw_grphensin.Controls.Add(Me.opthensin0)
        Me.opthensin1.Name = "opthensin1"
        Me.opthensin1.AutoSize = True
        Me.opthensin1.Text = "偏心率が 0.15 を超えるとき、ねじり補正率で検討する"
        flw_grphensin.Controls.Add(Me.opthensin1)
        Me.opthensin2.Name = "opthensin2"
        Me.opthensin2.AutoSize = True
        Me.opthensin2.Text = "Ce = 0.5 + 10/3*偏心率"
        flw_grphensin.Controls.Add(Me.opthensin2)
        Me.opthensin3.Name = "opthensin3"
        Me.opthensin3.AutoSize = True
        Me.opthensin3.Text = "充足率が１超は Ce=1 それ以外は Ce=2-壁率比"
        flw_grphensin.Controls.Add(Me.opthensin3)
        Me.opthensin4.Name = "opthensin4"
        Me.opthensin4.AutoSize = True
        Me.opthensin4.Text = "充足率が１超でも Ce=2-壁率比"
        flw_grphensin.Controls.Add(Me.opthensin4)
        Me.optewallcalc2.Name = "optewallcalc2"
        Me.optewallcalc2.AutoSize = True
        Me.optewallcalc2.Text = "割増しない"
        flw_gousei.Controls.Add(Me.optewallcalc2)
        Me.chkzaipeall.Name = "chkzaipeall"
        Me.chkzaipeall.AutoSize = True
        Me.chkzaipeall.Text = "準耐力壁を入力する"
        flw_zaihin.Controls.Add(Me.chkzaipeall)
        Me.chkcolmmind.Name = "chkcolmmind"
        Me.chkcolmmind.AutoSize = True
        Me.chkcolmmind.Text = "柱の最小寸法をチェックする"
        flw_zaihin.Controls.Add(Me.chkcolmmind)
        Me.txtcolmmind.Name = "txtcolmmind"
        Me.txtcolmmind.Size = New System.Drawing.Size(80, 20)
        flw_zaihin.Controls.Add(Me.txtcolmmind)
        flw_zaihin.Controls.Add(New System.Windows.Forms.Label With {.AutoSize = True, .Text = "柱の最小寸法(mm)"})
        Me.chkroomzai.Name = "chkroomzai"
        Me.chkroomzai.AutoSize = True
        Me.chkroomzai.Text = "室名を印刷する"
        flw_zaihin.Controls.Add(Me.chkroomzai)
        Me.txtroomzai.Name = "txtroomzai"
        Me.txtroomzai.Size = New System.Drawing.Size(80, 20)
        flw_zaihin.Controls.Add(Me.txtroomzai)
        flw_zaihin.Controls.Add(New System.Windows.Forms.Label With {.AutoSize = True, .Text = "室名"})
        Me.TaoListView2.Name = "TaoListView2"
        Me.TaoListView2.Size = New System.Drawing.Size(400, 200)
        flw_zaihin.Controls.Add(Me.TaoListView2)
        Me.CheckBox2.Name = "CheckBox2"
        Me.CheckBox2.AutoSize = True
        Me.CheckBox2.Text = "準耐力壁の柱を柱接合部の検討に含める"
        flw_pewall.Controls.Add(Me.CheckBox2)
        Me.chkquater.Name = "chkquater"
        Me.chkquater.AutoSize = True
        Me.chkquater.Text = "準耐力壁を四分割法に含める"
        flw_pewall.Controls.Add(Me.chkquater)
        Me.chkcrossclm.Name = "chkcrossclm"
        Me.chkcrossclm.AutoSize = True
        Me.chkcrossclm.Text = "金物のほぞ孔欠損を検討する"
        flw_colmjoint.Controls.Add(Me.chkcrossclm)
        Me.chkewallcolm2.Name = "chkewallcolm2"
        Me.chkewallcolm2.AutoSize = True
        Me.chkewallcolm2.Text = "めり込みを検討する"
        flw_merikomi.Controls.Add(Me.chkewallcolm2)
        Me.opthozo4.Name = "opthozo4"
        Me.opthozo4.AutoSize = True
        Me.opthozo4.Text = "めり込みを計算書に記載しない"
        flw_merikomi.Controls.Add(Me.opthozo4)
        Me.txtotherfactor.Name = "txtotherfactor"
        Me.txtotherfactor.Size = New System.Drawing.Size(80, 20)
        flw_spesial.Controls.Add(Me.txtotherfactor)
        flw_spesial.Controls.Add(New System.Windows.Forms.Label With {.AutoSize = True, .Text = "その他の低減係数"})
        Me.txtcomment.Name = "txtcomment"
        Me.txtcomment.Size = New System.Drawing.Size(80, 20)
        flw_spesial.Controls.Add(Me.txtcomment)
        flw_spesial.Controls.Add(New System.Windows.Forms.Label With {.AutoSize = True, .Text = "特殊地域の説明"})
        Me.chkprngerdno.Name = "chkprngerdno"
        Me.chkprngerdno.AutoSize = True
        Me.chkprngerdno.Text = "梁番号を出力する"
        flw_print2.Controls.Add(Me.chkprngerdno)
        Me.chkprnloadno.Name = "chkprnloadno"
        Me.chkprnloadno.AutoSize = True
        Me.chkprnloadno.Text = "荷重番号を出力する"
        flw_print2.Controls.Add(Me.chkprnloadno)
        Me.chkprntukano.Name = "chkprntukano"
        Me.chkprntukano.AutoSize = True
        Me.chkprntukano.Text = "束番号を出力する"
        flw_print2.Controls.Add(Me.chkprntukano)
        Me.chkroomname.Name = "chkroomname"
        Me.chkroomname.AutoSize = True
        Me.chkroomname.Text = "室名を出力する"
        flw_print2.Controls.Add(Me.chkroomname)
        Me.txtroomname.Name = "txtroomname"
        Me.txtroomname.Size = New System.Drawing.Size(80, 20)
        flw_print2.Controls.Add(Me.txtroomname)
        flw_print2.Controls.Add(New System.Windows.Forms.Label With {.AutoSize = True, .Text = "室名"})
        Me.TaoListView1.Name = "TaoListView1"
        Me.TaoListView1.Size = New System.Drawing.Size(400, 200)
        flw_print2.Controls.Add(Me.TaoListView1)
        Me.butOK.Text = "OK"
        Me.butCancel.Text = "キャンセル"
        pnlbutton.Dock = System.Windows.Forms.DockStyle.Bottom
        pnlbutton.FlowDirection = System.Windows.Forms.FlowDirection.RightToLeft
        pnlbutton.Height = 35
        pnlbutton.Controls.Add(Me.butCancel)
        pnlbutton.Controls.Add(Me.butOK)
        Me.AcceptButton = Me.butOK
        Me.CancelButton = Me.butCancel
        Me.butCancel.DialogResult = System.Windows.Forms.DialogResult.None
        Me.ClientSize = New System.Drawing.Size(820, 600)
        Me.Controls.Add(Me.TabControl1)
        Me.Controls.Add(pnlbutton)
        Me.Name = "Frmdesign"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = "設計条件"
        Me.ResumeLayout(False)

    End Sub
End Class
