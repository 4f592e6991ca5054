Partial Class Taomainin
    Inherits System.Windows.Forms.Form

    'メモ: 以下のプロシージャは Windows フォーム デザイナーで必要です。
    'Windows フォーム デザイナーを使用して変更できます。  
    'コード エディターを使って変更しないでください。
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(Taomainin))
        Me.StatusStrip1 = New System.Windows.Forms.StatusStrip()
        Me.Statusmousejob = New System.Windows.Forms.ToolStripStatusLabel()
        Me.Statusmousepos = New System.Windows.Forms.ToolStripStatusLabel()
        Me.Statusselectmode = New System.Windows.Forms.ToolStripStatusLabel()
        Me.Statusinmode = New System.Windows.Forms.ToolStripStatusLabel()
        Me.Statusdate = New System.Windows.Forms.ToolStripStatusLabel()
        Me.MenuStrip1 = New System.Windows.Forms.MenuStrip()
        Me.mnuFile = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuFileNew = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuNewZai = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuNewHin = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuNewJW = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuNewTW = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuFileTempOpen = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripMenuItem1 = New System.Windows.Forms.ToolStripSeparator()
        Me.mnuFileProjOpen = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuFilebackupOpen = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuFileReRead = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripMenuItem7 = New System.Windows.Forms.ToolStripSeparator()
        Me.mnuFileSave = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuFileSaveAs = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripMenuItem6 = New System.Windows.Forms.ToolStripSeparator()
        Me.mnufileproj = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripSeparator5 = New System.Windows.Forms.ToolStripSeparator()
        Me.mnufileprint = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripMenuItem14 = New System.Windows.Forms.ToolStripSeparator()
        Me.mnuFileExit = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuedit = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnueditgene = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnueditsiyou = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnueditsiyoufinish = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnueditsiyouewall = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnueditsiyouhin = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnueditsiyoujoint = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnueditsiyouhorizon = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnueditsiyoujyusyu = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnueditsep1 = New System.Windows.Forms.ToolStripSeparator()
        Me.mnueditrei46 = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnueditdesign = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripMenuItem19 = New System.Windows.Forms.ToolStripSeparator()
        Me.mnueditoption = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuView = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuViewCross = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuViewOrigin = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripMenuItem5 = New System.Windows.Forms.ToolStripSeparator()
        Me.mnuViewElevation = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuDrawPosCheck = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuDrawOffSet = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripMenuItem8 = New System.Windows.Forms.ToolStripSeparator()
        Me.mnuDrawLap = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripMenuItem3 = New System.Windows.Forms.ToolStripSeparator()
        Me.mnudrawinmode = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnudrawselect = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripSeparator9 = New System.Windows.Forms.ToolStripSeparator()
        Me.mnudrawline = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnudrawlinestanderd = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnudrawlinehorizon = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnudrawlinevertical = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnudrawlineangle = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnudatainmode = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnustanderin = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnupolyin = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnudrawmove = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnunormal = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuleftmove = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnurightmove = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuUpmove = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuDnmove = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuDrawPos = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnudatain = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnumakewall = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnumakeyanemen = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnubuildmove = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuaidyanelevel = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuLevelReCalc = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuyanecurlevel = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuaidyanealllevel = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuaidyanedivied = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuaidxor = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuaidyane = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuaidyanehakama = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuaidcopy = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuaidselccopy = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuaidangcopy = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuaidparaline = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuaidOffset = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnucheck = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnupropcheck = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuchecksupport = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnucheckmem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripMenuItem15 = New System.Windows.Forms.ToolStripSeparator()
        Me.mnucheckcolmratio = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnucheckewallratio = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuchksujikai = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuchksujikairatio = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuchkewallratio = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnucheckwallyanemen = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnucheckplan = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuprint = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuprintcover = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuprintplan = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuprintfusezu = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuprintgene = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuprintjikugumi = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuprintreiwall = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuprnmember = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuprncolmno = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuprngerdno = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuprntukano = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuprnhorizon = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuprnloadno = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuprnyukano = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuprnyaneno = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuprintewall = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnucalc = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnucalcyuka = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnucalcewall = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnucalcjisinn = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnucalcwind = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnucalcNvalue = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnucalcquater = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnucalcsp1 = New System.Windows.Forms.ToolStripSeparator()
        Me.mnucalcrei46 = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnucalcsp2 = New System.Windows.Forms.ToolStripSeparator()
        Me.mnucalcsoukan = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnucalcewallratio = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnucalcsp3 = New System.Windows.Forms.ToolStripSeparator()
        Me.mnucalcbend = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnucalchorizon = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuhorizon = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuhorizone = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnucalchojyo = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnucalcneda = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnucalctaruki = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnucalcmoya = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnucalcsp4 = New System.Windows.Forms.ToolStripSeparator()
        Me.mnucalcpnn = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnucalcpne = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnucalcpnvh = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnucalcsep5 = New System.Windows.Forms.ToolStripSeparator()
        Me.mnucalcmember = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnucalchasira = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnucalchari = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuGerdMcalc = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuGerdDcalc = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnucalcdodai = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnucalckiso = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnudataPrint = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuprintcolmj = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuprintcolumnvlist = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuprintcolumnhlist = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuprintcolmmixlist = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuprintvn = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuprinthn = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuprintstress = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuprintcolmstress = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuprintgerdstress = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuSearch = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuSearchJob = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuSearchType = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuTool = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnubeamtable = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnutoolbeamstress = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuTao4checklist = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnutoolsep = New System.Windows.Forms.ToolStripSeparator()
        Me.mnutoolsakuzu = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnurootprint = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnurootprint1 = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnurootprint2 = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnurootprint3 = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnurootprint4 = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnurootprint6 = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnurootprint5 = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripSeparator12 = New System.Windows.Forms.ToolStripSeparator()
        Me.mnurootprint7 = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuhelp = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuhelptaowood = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuhelpmail = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripMenuItem9 = New System.Windows.Forms.ToolStripSeparator()
        Me.mnuhelphp = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripMenuItem10 = New System.Windows.Forms.ToolStripSeparator()
        Me.mnuhelpvertion = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnutest = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnutestCMQ = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnutest1 = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnutestnudata = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnutestnedata = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnutestPosarray = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnutestcolor = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnutestdatabase = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStrip1 = New System.Windows.Forms.ToolStrip()
        Me.fatalerr = New System.Windows.Forms.ToolStripLabel()
        Me.warning = New System.Windows.Forms.ToolStripLabel()
        Me.errmsg = New System.Windows.Forms.ToolStripLabel()
        Me.ToolStripSeparator1 = New System.Windows.Forms.ToolStripSeparator()
        Me.ToolStripDropDownButton3 = New System.Windows.Forms.ToolStripDropDownButton()
        Me.ToolStripMenuItem16 = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripMenuItem12 = New System.Windows.Forms.ToolStripMenuItem()
        Me.tsGrid = New System.Windows.Forms.ToolStripDropDownButton()
        Me.tsGrid0 = New System.Windows.Forms.ToolStripMenuItem()
        Me.tsGrid1 = New System.Windows.Forms.ToolStripMenuItem()
        Me.tsGrid2 = New System.Windows.Forms.ToolStripMenuItem()
        Me.tsGrid3 = New System.Windows.Forms.ToolStripMenuItem()
        Me.tsGrid4 = New System.Windows.Forms.ToolStripMenuItem()
        Me.tsGrid5 = New System.Windows.Forms.ToolStripMenuItem()
        Me.tsGrid6 = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripSeparator2 = New System.Windows.Forms.ToolStripSeparator()
        Me.tsGridX = New System.Windows.Forms.ToolStripMenuItem()
        Me.tsGridX1 = New System.Windows.Forms.ToolStripMenuItem()
        Me.tsGridX2 = New System.Windows.Forms.ToolStripMenuItem()
        Me.tsGridX3 = New System.Windows.Forms.ToolStripMenuItem()
        Me.tsGridX4 = New System.Windows.Forms.ToolStripMenuItem()
        Me.tsGridX5 = New System.Windows.Forms.ToolStripMenuItem()
        Me.tsGridX6 = New System.Windows.Forms.ToolStripMenuItem()
        Me.tsGridY = New System.Windows.Forms.ToolStripMenuItem()
        Me.tsGridY1 = New System.Windows.Forms.ToolStripMenuItem()
        Me.tsGridY2 = New System.Windows.Forms.ToolStripMenuItem()
        Me.tsGridY3 = New System.Windows.Forms.ToolStripMenuItem()
        Me.tsGridY4 = New System.Windows.Forms.ToolStripMenuItem()
        Me.tsGridY5 = New System.Windows.Forms.ToolStripMenuItem()
        Me.tsGridY6 = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripDropDownButtonSnap = New System.Windows.Forms.ToolStripDropDownButton()
        Me.toolbarnapXY = New System.Windows.Forms.ToolStripMenuItem()
        Me.toolbarnapX = New System.Windows.Forms.ToolStripMenuItem()
        Me.toolbarnapY = New System.Windows.Forms.ToolStripMenuItem()
        Me.toolbarnapCross = New System.Windows.Forms.ToolStripMenuItem()
        Me.iconPoint = New System.Windows.Forms.ToolStripButton()
        Me.iconinmode = New System.Windows.Forms.ToolStripButton()
        Me.ToolStripSeparator3 = New System.Windows.Forms.ToolStripSeparator()
        Me.iconauto = New System.Windows.Forms.ToolStripButton()
        Me.iconnonauto = New System.Windows.Forms.ToolStripButton()
        Me.ToolStripSeparator4 = New System.Windows.Forms.ToolStripSeparator()
        Me.icongridsnap = New System.Windows.Forms.ToolStripButton()
        Me.iconxsnap = New System.Windows.Forms.ToolStripButton()
        Me.iconysnap = New System.Windows.Forms.ToolStripButton()
        Me.iconcross = New System.Windows.Forms.ToolStripButton()
        Me.ToolStripSeparator6 = New System.Windows.Forms.ToolStripSeparator()
        Me.iconrect = New System.Windows.Forms.ToolStripButton()
        Me.iconpoly = New System.Windows.Forms.ToolStripButton()
        Me.ToolStripSeparator7 = New System.Windows.Forms.ToolStripSeparator()
        Me.icon45 = New System.Windows.Forms.ToolStripButton()
        Me.iconcut = New System.Windows.Forms.ToolStripButton()
        Me.ToolStripSeparator8 = New System.Windows.Forms.ToolStripSeparator()
        Me.iconenlarge = New System.Windows.Forms.ToolStripButton()
        Me.iconnormaldraw = New System.Windows.Forms.ToolStripButton()
        Me.iconsmall = New System.Windows.Forms.ToolStripButton()
        Me.ToolStrip2 = New System.Windows.Forms.ToolStrip()
        Me.zainew = New System.Windows.Forms.ToolStripButton()
        Me.hinnew = New System.Windows.Forms.ToolStripButton()
        Me.jwnew = New System.Windows.Forms.ToolStripButton()
        Me.twnew = New System.Windows.Forms.ToolStripButton()
        Me.zaieasy = New System.Windows.Forms.ToolStripButton()
        Me.hineasy = New System.Windows.Forms.ToolStripButton()
        Me.iconsp1 = New System.Windows.Forms.ToolStripSeparator()
        Me.icontemplate = New System.Windows.Forms.ToolStripButton()
        Me.icondataopen = New System.Windows.Forms.ToolStripButton()
        Me.iconsp2 = New System.Windows.Forms.ToolStripSeparator()
        Me.iconsave = New System.Windows.Forms.ToolStripButton()
        Me.iconsaveas = New System.Windows.Forms.ToolStripButton()
        Me.iconprint = New System.Windows.Forms.ToolStripButton()
        Me.spf0 = New System.Windows.Forms.ToolStripSeparator()
        Me.iconf1 = New System.Windows.Forms.ToolStripButton()
        Me.iconf2 = New System.Windows.Forms.ToolStripButton()
        Me.iconf3 = New System.Windows.Forms.ToolStripButton()
        Me.iconf4 = New System.Windows.Forms.ToolStripButton()
        Me.iconf5 = New System.Windows.Forms.ToolStripButton()
        Me.spf = New System.Windows.Forms.ToolStripSeparator()
        Me.memeyuka = New System.Windows.Forms.ToolStripButton()
        Me.memebalc = New System.Windows.Forms.ToolStripButton()
        Me.memeyane = New System.Windows.Forms.ToolStripButton()
        Me.memewall = New System.Windows.Forms.ToolStripButton()
        Me.mempewall = New System.Windows.Forms.ToolStripButton()
        Me.memhasira = New System.Windows.Forms.ToolStripButton()
        Me.memfg = New System.Windows.Forms.ToolStripButton()
        Me.memhari = New System.Windows.Forms.ToolStripButton()
        Me.memkatamoti = New System.Windows.Forms.ToolStripButton()
        Me.memkabe = New System.Windows.Forms.ToolStripButton()
        Me.meminwall = New System.Windows.Forms.ToolStripButton()
        Me.memhojyokabe = New System.Windows.Forms.ToolStripButton()
        Me.memtesuri = New System.Windows.Forms.ToolStripButton()
        Me.memyuka = New System.Windows.Forms.ToolStripButton()
        Me.membalc = New System.Windows.Forms.ToolStripButton()
        Me.memyane = New System.Windows.Forms.ToolStripButton()
        Me.memmune = New System.Windows.Forms.ToolStripButton()
        Me.memyanemen = New System.Windows.Forms.ToolStripButton()
        Me.memmoya = New System.Windows.Forms.ToolStripButton()
        Me.memtuka = New System.Windows.Forms.ToolStripButton()
        Me.memgousei = New System.Windows.Forms.ToolStripButton()
        Me.memkaidan = New System.Windows.Forms.ToolStripButton()
        Me.memzone = New System.Windows.Forms.ToolStripButton()
        Me.memwload = New System.Windows.Forms.ToolStripButton()
        Me.mempload = New System.Windows.Forms.ToolStripButton()
        Me.memev = New System.Windows.Forms.ToolStripButton()
        Me.memrchasira = New System.Windows.Forms.ToolStripButton()
        Me.memrchari = New System.Windows.Forms.ToolStripButton()
        Me.memtmpline = New System.Windows.Forms.ToolStripButton()
        Me.memtmppoint = New System.Windows.Forms.ToolStripButton()
        Me.memsp = New System.Windows.Forms.ToolStripSeparator()
        Me.undo = New System.Windows.Forms.ToolStripButton()
        Me.redo = New System.Windows.Forms.ToolStripButton()
        Me.ToolStripSeparator13 = New System.Windows.Forms.ToolStripSeparator()
        Me.help = New System.Windows.Forms.ToolStripButton()
        Me.cyan = New System.Windows.Forms.ToolStripButton()
        Me.tooltippanel = New System.Windows.Forms.Panel()
        Me.tooltippanel2 = New System.Windows.Forms.Panel()
        Me.tooltiplabel = New System.Windows.Forms.Label()
        Me.lblmsg = New System.Windows.Forms.Label()
        Me.PicDraw = New System.Windows.Forms.PictureBox()
        Me.PanelToolBar = New System.Windows.Forms.Panel()
        Me.savetimer = New System.Windows.Forms.Timer(Me.components)
        Me.SplitContainer1 = New System.Windows.Forms.SplitContainer()
        Me.ContextMenurecent = New System.Windows.Forms.ContextMenuStrip(Me.components)
        Me.recentdel = New System.Windows.Forms.ToolStripMenuItem()
        Me.recentcancel = New System.Windows.Forms.ToolStripMenuItem()
        Me.StatusStrip1.SuspendLayout()
        Me.MenuStrip1.SuspendLayout()
        Me.ToolStrip1.SuspendLayout()
        Me.ToolStrip2.SuspendLayout()
        Me.tooltippanel.SuspendLayout()
        Me.tooltippanel2.SuspendLayout()
        CType(Me.PicDraw, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.PanelToolBar.SuspendLayout()
        CType(Me.SplitContainer1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SplitContainer1.Panel1.SuspendLayout()
        Me.SplitContainer1.SuspendLayout()
        Me.ContextMenurecent.SuspendLayout()
        Me.SuspendLayout()
        '
        'StatusStrip1
        '
        Me.StatusStrip1.BackColor = System.Drawing.SystemColors.GradientInactiveCaption
        Me.StatusStrip1.Font = New System.Drawing.Font("ＭＳ ゴシック", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.StatusStrip1.ImageScalingSize = New System.Drawing.Size(20, 20)
        Me.StatusStrip1.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.Statusmousejob, Me.Statusmousepos, Me.Statusselectmode, Me.Statusinmode, Me.Statusdate})
        Me.StatusStrip1.Location = New System.Drawing.Point(0, 688)
        Me.StatusStrip1.Name = "StatusStrip1"
        Me.StatusStrip1.Padding = New System.Windows.Forms.Padding(1, 0, 16, 0)
        Me.StatusStrip1.Size = New System.Drawing.Size(1377, 22)
        Me.StatusStrip1.TabIndex = 1
        Me.StatusStrip1.Text = "StatusStrip1"
        '
        'Statusmousejob
        '
        Me.Statusmousejob.BackColor = System.Drawing.SystemColors.GradientInactiveCaption
        Me.Statusmousejob.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Text
        Me.Statusmousejob.Name = "Statusmousejob"
        Me.Statusmousejob.Size = New System.Drawing.Size(544, JOB_SEARCHDEL)
        Me.Statusmousejob.Spring = True
        Me.Statusmousejob.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'Statusmousepos
        '
        Me.Statusmousepos.BackColor = System.Drawing.SystemColors.Control
        Me.Statusmousepos.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Text
        Me.Statusmousepos.Name = "Statusmousepos"
        Me.Statusmousepos.Size = New System.Drawing.Size(544, JOB_SEARCHDEL)
        Me.Statusmousepos.Spring = True
        Me.Statusmousepos.Text = "　"
        Me.Statusmousepos.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'Statusselectmode
        '
        Me.Statusselectmode.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Text
        Me.Statusselectmode.Name = "Statusselectmode"
        Me.Statusselectmode.Size = New System.Drawing.Size(77, JOB_SEARCHDEL)
        Me.Statusselectmode.Text = "入力モード"
        '
        'Statusinmode
        '
        Me.Statusinmode.BackColor = System.Drawing.SystemColors.GradientInactiveCaption
        Me.Statusinmode.Name = "Statusinmode"
        Me.Statusinmode.Size = New System.Drawing.Size(63, JOB_SEARCHDEL)
        Me.Statusinmode.Text = "標準入力"
        '
        'Statusdate
        '
        Me.Statusdate.AutoSize = False
        Me.Statusdate.BackColor = System.Drawing.SystemColors.Control
        Me.Statusdate.Name = "Statusdate"
        Me.Statusdate.Size = New System.Drawing.Size(131, JOB_SEARCHDEL)
        '
        'MenuStrip1
        '
        Me.MenuStrip1.BackColor = System.Drawing.SystemColors.Menu
        Me.MenuStrip1.Font = New System.Drawing.Font("ＭＳ ゴシック", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.MenuStrip1.ImageScalingSize = New System.Drawing.Size(20, 20)
        Me.MenuStrip1.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.mnuFile, Me.mnuedit, Me.mnuView, Me.mnuDrawPosCheck, Me.mnudatain, Me.mnucheck, Me.mnuprint, Me.mnucalc, Me.mnudataPrint, Me.mnuSearch, Me.mnuTool, Me.mnurootprint, Me.mnuhelp, Me.mnutest})
        Me.MenuStrip1.LayoutStyle = System.Windows.Forms.ToolStripLayoutStyle.HorizontalStackWithOverflow
        Me.MenuStrip1.Location = New System.Drawing.Point(0, 0)
        Me.MenuStrip1.Name = "MenuStrip1"
        Me.MenuStrip1.Padding = New System.Windows.Forms.Padding(7, 1, 0, 1)
        Me.MenuStrip1.Size = New System.Drawing.Size(1377, 24)
        Me.MenuStrip1.TabIndex = 5
        Me.MenuStrip1.Text = "MenuStrip1"
        '
        'mnuFile
        '
        Me.mnuFile.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.mnuFileNew, Me.mnuFileTempOpen, Me.ToolStripMenuItem1, Me.mnuFileProjOpen, Me.mnuFilebackupOpen, Me.mnuFileReRead, Me.ToolStripMenuItem7, Me.mnuFileSave, Me.mnuFileSaveAs, Me.ToolStripMenuItem6, Me.mnufileproj, Me.ToolStripSeparator5, Me.mnufileprint, Me.ToolStripMenuItem14, Me.mnuFileExit})
        Me.mnuFile.Name = "mnuFile"
        Me.mnuFile.Size = New System.Drawing.Size(96, 22)
        Me.mnuFile.Text = "ファイル(&F)"
        '
        'mnuFileNew
        '
        Me.mnuFileNew.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.mnuNewZai, Me.mnuNewHin, Me.mnuNewJW, Me.mnuNewTW})
        Me.mnuFileNew.Name = "mnuFileNew"
        Me.mnuFileNew.Size = New System.Drawing.Size(284, 22)
        Me.mnuFileNew.Text = "新規作成(&N)"
        '
        'mnuNewZai
        '
        Me.mnuNewZai.Name = "mnuNewZai"
        Me.mnuNewZai.Size = New System.Drawing.Size(137, 22)
        Me.mnuNewZai.Text = "TWZAIRAI"
        Me.mnuNewZai.Visible = False
        '
        'mnuNewHin
        '
        Me.mnuNewHin.Name = "mnuNewHin"
        Me.mnuNewHin.Size = New System.Drawing.Size(137, 22)
        Me.mnuNewHin.Text = "TWHINKAKU"
        Me.mnuNewHin.Visible = False
        '
        'mnuNewJW
        '
        Me.mnuNewJW.Name = "mnuNewJW"
        Me.mnuNewJW.Size = New System.Drawing.Size(137, 22)
        Me.mnuNewJW.Text = "J-WOOD"
        '
        'mnuNewTW
        '
        Me.mnuNewTW.Name = "mnuNewTW"
        Me.mnuNewTW.Size = New System.Drawing.Size(137, 22)
        Me.mnuNewTW.Text = "TWWOOD"
        '
        'mnuFileTempOpen
        '
        Me.mnuFileTempOpen.Name = "mnuFileTempOpen"
        Me.mnuFileTempOpen.Size = New System.Drawing.Size(284, 22)
        Me.mnuFileTempOpen.Text = "テンプレートを開く(&T)..."
        '
        'ToolStripMenuItem1
        '
        Me.ToolStripMenuItem1.Name = "ToolStripMenuItem1"
        Me.ToolStripMenuItem1.Size = New System.Drawing.Size(281, 6)
        '
        'mnuFileProjOpen
        '
        Me.mnuFileProjOpen.Name = "mnuFileProjOpen"
        Me.mnuFileProjOpen.Size = New System.Drawing.Size(284, 22)
        Me.mnuFileProjOpen.Text = "プロジェクトデータを開く(&P)..."
        '
        'mnuFilebackupOpen
        '
        Me.mnuFilebackupOpen.Name = "mnuFilebackupOpen"
        Me.mnuFilebackupOpen.Size = New System.Drawing.Size(284, 22)
        Me.mnuFilebackupOpen.Text = "バックアップデータを開く(&B)..."
        '
        'mnuFileReRead
        '
        Me.mnuFileReRead.Name = "mnuFileReRead"
        Me.mnuFileReRead.Size = New System.Drawing.Size(284, 22)
        Me.mnuFileReRead.Text = "再読み込み(&O)"
        '
        'ToolStripMenuItem7
        '
        Me.ToolStripMenuItem7.Name = "ToolStripMenuItem7"
        Me.ToolStripMenuItem7.Size = New System.Drawing.Size(281, 6)
        '
        'mnuFileSave
        '
        Me.mnuFileSave.Name = "mnuFileSave"
        Me.mnuFileSave.Size = New System.Drawing.Size(284, 22)
        Me.mnuFileSave.Text = "データ上書き保存(&S)"
        '
        'mnuFileSaveAs
        '
        Me.mnuFileSaveAs.Name = "mnuFileSaveAs"
        Me.mnuFileSaveAs.Size = New System.Drawing.Size(284, 22)
        Me.mnuFileSaveAs.Text = "名前を付けて保存(&A)..."
        '
        'ToolStripMenuItem6
        '
        Me.ToolStripMenuItem6.Name = "ToolStripMenuItem6"
        Me.ToolStripMenuItem6.Size = New System.Drawing.Size(281, 6)
        '
        'mnufileproj
        '
        Me.mnufileproj.Name = "mnufileproj"
        Me.mnufileproj.Size = New System.Drawing.Size(284, 22)
        Me.mnufileproj.Text = "最近のプロジェクト(&R)"
        '
        'ToolStripSeparator5
        '
        Me.ToolStripSeparator5.Name = "ToolStripSeparator5"
        Me.ToolStripSeparator5.Size = New System.Drawing.Size(281, 6)
        '
        'mnufileprint
        '
        Me.mnufileprint.Name = "mnufileprint"
        Me.mnufileprint.Size = New System.Drawing.Size(284, 22)
        Me.mnufileprint.Text = "一貫印刷(&P)"
        '
        'ToolStripMenuItem14
        '
        Me.ToolStripMenuItem14.Name = "ToolStripMenuItem14"
        Me.ToolStripMenuItem14.Size = New System.Drawing.Size(281, 6)
        '
        'mnuFileExit
        '
        Me.mnuFileExit.Name = "mnuFileExit"
        Me.mnuFileExit.Size = New System.Drawing.Size(284, 22)
        Me.mnuFileExit.Text = "終了(&X)"
        '
        'mnuedit
        '
        Me.mnuedit.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.mnueditgene, Me.mnueditsiyou, Me.mnueditsep1, Me.mnueditrei46, Me.mnueditdesign, Me.ToolStripMenuItem19, Me.mnueditoption})
        Me.mnuedit.Name = "mnuedit"
        Me.mnuedit.Size = New System.Drawing.Size(68, 22)
        Me.mnuedit.Text = "編集(&E)"
        '
        'mnueditgene
        '
        Me.mnueditgene.Name = "mnueditgene"
        Me.mnueditgene.Size = New System.Drawing.Size(228, 22)
        Me.mnueditgene.Text = "一般事項(&G)..."
        '
        'mnueditsiyou
        '
        Me.mnueditsiyou.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.mnueditsiyoufinish, Me.mnueditsiyouewall, Me.mnueditsiyouhin, Me.mnueditsiyoujoint, Me.mnueditsiyouhorizon, Me.mnueditsiyoujyusyu})
        Me.mnueditsiyou.Name = "mnueditsiyou"
        Me.mnueditsiyou.Size = New System.Drawing.Size(228, 22)
        Me.mnueditsiyou.Text = "仕様編集(&S)"
        '
        'mnueditsiyoufinish
        '
        Me.mnueditsiyoufinish.Name = "mnueditsiyoufinish"
        Me.mnueditsiyoufinish.Size = New System.Drawing.Size(200, 22)
        Me.mnueditsiyoufinish.Text = "仕上げ仕様(&F)...."
        '
        'mnueditsiyouewall
        '
        Me.mnueditsiyouewall.Name = "mnueditsiyouewall"
        Me.mnueditsiyouewall.Size = New System.Drawing.Size(200, 22)
        Me.mnueditsiyouewall.Text = "耐力壁仕様(&E)..."
        '
        'mnueditsiyouhin
        '
        Me.mnueditsiyouhin.Name = "mnueditsiyouhin"
        Me.mnueditsiyouhin.Size = New System.Drawing.Size(200, 22)
        Me.mnueditsiyouhin.Text = "準耐力壁仕様(&J)..."
        '
        'mnueditsiyoujoint
        '
        Me.mnueditsiyoujoint.Name = "mnueditsiyoujoint"
        Me.mnueditsiyoujoint.Size = New System.Drawing.Size(200, 22)
        Me.mnueditsiyoujoint.Text = "柱金物仕様(&C)..."
        '
        'mnueditsiyouhorizon
        '
        Me.mnueditsiyouhorizon.Name = "mnueditsiyouhorizon"
        Me.mnueditsiyouhorizon.Size = New System.Drawing.Size(200, 22)
        Me.mnueditsiyouhorizon.Text = "水平構面仕様(&H)..."
        '
        'mnueditsiyoujyusyu
        '
        Me.mnueditsiyoujyusyu.Name = "mnueditsiyoujyusyu"
        Me.mnueditsiyoujyusyu.Size = New System.Drawing.Size(200, 22)
        Me.mnueditsiyoujyusyu.Text = "使用樹種(&W)..."
        '
        'mnueditsep1
        '
        Me.mnueditsep1.Name = "mnueditsep1"
        Me.mnueditsep1.Size = New System.Drawing.Size(225, 6)
        '
        'mnueditrei46
        '
        Me.mnueditrei46.Name = "mnueditrei46"
        Me.mnueditrei46.Size = New System.Drawing.Size(228, 22)
        Me.mnueditrei46.Text = "見付面積・風圧力(&R)..."
        '
        'mnueditdesign
        '
        Me.mnueditdesign.Name = "mnueditdesign"
        Me.mnueditdesign.Size = New System.Drawing.Size(228, 22)
        Me.mnueditdesign.Text = "設計条件(&D)..."
        '
        'ToolStripMenuItem19
        '
        Me.ToolStripMenuItem19.Name = "ToolStripMenuItem19"
        Me.ToolStripMenuItem19.Size = New System.Drawing.Size(225, 6)
        '
        'mnueditoption
        '
        Me.mnueditoption.Name = "mnueditoption"
        Me.mnueditoption.Size = New System.Drawing.Size(228, 22)
        Me.mnueditoption.Text = "オプション(&O)..."
        '
        'mnuView
        '
        Me.mnuView.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.mnuViewCross, Me.mnuViewOrigin, Me.ToolStripMenuItem5, Me.mnuViewElevation})
        Me.mnuView.Name = "mnuView"
        Me.mnuView.Size = New System.Drawing.Size(68, 22)
        Me.mnuView.Text = "表示(&V)"
        '
        'mnuViewCross
        '
        Me.mnuViewCross.CheckOnClick = True
        Me.mnuViewCross.Name = "mnuViewCross"
        Me.mnuViewCross.Size = New System.Drawing.Size(186, 22)
        Me.mnuViewCross.Text = "十字カーソル(&C)"
        '
        'mnuViewOrigin
        '
        Me.mnuViewOrigin.Checked = True
        Me.mnuViewOrigin.CheckOnClick = True
        Me.mnuViewOrigin.CheckState = System.Windows.Forms.CheckState.Checked
        Me.mnuViewOrigin.Name = "mnuViewOrigin"
        Me.mnuViewOrigin.Size = New System.Drawing.Size(186, 22)
        Me.mnuViewOrigin.Text = "原点サフィックス"
        '
        'ToolStripMenuItem5
        '
        Me.ToolStripMenuItem5.Name = "ToolStripMenuItem5"
        Me.ToolStripMenuItem5.Size = New System.Drawing.Size(183, 6)
        '
        'mnuViewElevation
        '
        Me.mnuViewElevation.Name = "mnuViewElevation"
        Me.mnuViewElevation.Size = New System.Drawing.Size(186, 22)
        Me.mnuViewElevation.Text = "立面図(&E)"
        '
        'mnuDrawPosCheck
        '
        Me.mnuDrawPosCheck.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.mnuDrawOffSet, Me.ToolStripMenuItem8, Me.mnuDrawLap, Me.ToolStripMenuItem3, Me.mnudrawinmode, Me.mnudrawselect, Me.ToolStripSeparator9, Me.mnudrawline, Me.mnudatainmode, Me.mnudrawmove, Me.mnuDrawPos})
        Me.mnuDrawPosCheck.Name = "mnuDrawPosCheck"
        Me.mnuDrawPosCheck.Size = New System.Drawing.Size(68, 22)
        Me.mnuDrawPosCheck.Text = "作図(&D)"
        '
        'mnuDrawOffSet
        '
        Me.mnuDrawOffSet.Name = "mnuDrawOffSet"
        Me.mnuDrawOffSet.Size = New System.Drawing.Size(263, 22)
        Me.mnuDrawOffSet.Text = "座標データ(&P)..."
        '
        'ToolStripMenuItem8
        '
        Me.ToolStripMenuItem8.Name = "ToolStripMenuItem8"
        Me.ToolStripMenuItem8.Size = New System.Drawing.Size(260, 6)
        '
        'mnuDrawLap
        '
        Me.mnuDrawLap.Checked = True
        Me.mnuDrawLap.CheckOnClick = True
        Me.mnuDrawLap.CheckState = System.Windows.Forms.CheckState.Checked
        Me.mnuDrawLap.Name = "mnuDrawLap"
        Me.mnuDrawLap.Size = New System.Drawing.Size(263, 22)
        Me.mnuDrawLap.Text = "部材の重複をチェックする(&R)"
        '
        'ToolStripMenuItem3
        '
        Me.ToolStripMenuItem3.Name = "ToolStripMenuItem3"
        Me.ToolStripMenuItem3.Size = New System.Drawing.Size(260, 6)
        '
        'mnudrawinmode
        '
        Me.mnudrawinmode.Name = "mnudrawinmode"
        Me.mnudrawinmode.Size = New System.Drawing.Size(263, 22)
        Me.mnudrawinmode.Text = "部材データ入力(&M)"
        '
        'mnudrawselect
        '
        Me.mnudrawselect.Name = "mnudrawselect"
        Me.mnudrawselect.Size = New System.Drawing.Size(263, 22)
        Me.mnudrawselect.Text = "部材マーク選択(&S)"
        '
        'ToolStripSeparator9
        '
        Me.ToolStripSeparator9.Name = "ToolStripSeparator9"
        Me.ToolStripSeparator9.Size = New System.Drawing.Size(260, 6)
        '
        'mnudrawline
        '
        Me.mnudrawline.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.mnudrawlinestanderd, Me.mnudrawlinehorizon, Me.mnudrawlinevertical, Me.mnudrawlineangle})
        Me.mnudrawline.Enabled = False
        Me.mnudrawline.Name = "mnudrawline"
        Me.mnudrawline.Size = New System.Drawing.Size(263, 22)
        Me.mnudrawline.Text = "線入力モード(&L)"
        '
        'mnudrawlinestanderd
        '
        Me.mnudrawlinestanderd.Name = "mnudrawlinestanderd"
        Me.mnudrawlinestanderd.Size = New System.Drawing.Size(165, 22)
        Me.mnudrawlinestanderd.Text = "標準入力(&N)"
        '
        'mnudrawlinehorizon
        '
        Me.mnudrawlinehorizon.Name = "mnudrawlinehorizon"
        Me.mnudrawlinehorizon.Size = New System.Drawing.Size(165, 22)
        Me.mnudrawlinehorizon.Text = "水平線入力(&H)"
        '
        'mnudrawlinevertical
        '
        Me.mnudrawlinevertical.Name = "mnudrawlinevertical"
        Me.mnudrawlinevertical.Size = New System.Drawing.Size(165, 22)
        Me.mnudrawlinevertical.Text = "鉛直線入力(&V)"
        '
        'mnudrawlineangle
        '
        Me.mnudrawlineangle.Name = "mnudrawlineangle"
        Me.mnudrawlineangle.Size = New System.Drawing.Size(165, 22)
        Me.mnudrawlineangle.Text = "45度線入力(&A)"
        '
        'mnudatainmode
        '
        Me.mnudatainmode.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.mnustanderin, Me.mnupolyin})
        Me.mnudatainmode.Name = "mnudatainmode"
        Me.mnudatainmode.Size = New System.Drawing.Size(263, 22)
        Me.mnudatainmode.Text = "入力方法"
        '
        'mnustanderin
        '
        Me.mnustanderin.Name = "mnustanderin"
        Me.mnustanderin.Size = New System.Drawing.Size(180, 22)
        Me.mnustanderin.Text = "標準入力(&S)"
        '
        'mnupolyin
        '
        Me.mnupolyin.Name = "mnupolyin"
        Me.mnupolyin.Size = New System.Drawing.Size(180, 22)
        Me.mnupolyin.Text = "多角形入力(&P)"
        '
        'mnudrawmove
        '
        Me.mnudrawmove.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.mnunormal, Me.mnuleftmove, Me.mnurightmove, Me.mnuUpmove, Me.mnuDnmove})
        Me.mnudrawmove.Name = "mnudrawmove"
        Me.mnudrawmove.Size = New System.Drawing.Size(263, 22)
        Me.mnudrawmove.Text = "入力画面移動"
        '
        'mnunormal
        '
        Me.mnunormal.Name = "mnunormal"
        Me.mnunormal.Size = New System.Drawing.Size(180, 22)
        Me.mnunormal.Text = "標準描画(&S)"
        '
        'mnuleftmove
        '
        Me.mnuleftmove.Name = "mnuleftmove"
        Me.mnuleftmove.Size = New System.Drawing.Size(180, 22)
        Me.mnuleftmove.Text = "左移動(&L)"
        '
        'mnurightmove
        '
        Me.mnurightmove.Name = "mnurightmove"
        Me.mnurightmove.Size = New System.Drawing.Size(180, 22)
        Me.mnurightmove.Text = "右移動(&R)"
        '
        'mnuUpmove
        '
        Me.mnuUpmove.Name = "mnuUpmove"
        Me.mnuUpmove.Size = New System.Drawing.Size(180, 22)
        Me.mnuUpmove.Text = "上移動(&U)"
        '
        'mnuDnmove
        '
        Me.mnuDnmove.Name = "mnuDnmove"
        Me.mnuDnmove.Size = New System.Drawing.Size(180, 22)
        Me.mnuDnmove.Text = "下移動(&D)"
        '
        'mnuDrawPos
        '
        Me.mnuDrawPos.Name = "mnuDrawPos"
        Me.mnuDrawPos.Size = New System.Drawing.Size(263, 22)
        Me.mnuDrawPos.Text = "座標チェック"
        Me.mnuDrawPos.Visible = False
        '
        'mnudatain
        '
        Me.mnudatain.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.mnumakewall, Me.mnumakeyanemen, Me.mnubuildmove, Me.mnuaidyanelevel, Me.mnuaidyanedivied, Me.mnuaidxor, Me.mnuaidyane, Me.mnuaidcopy, Me.mnuaidparaline, Me.mnuaidOffset})
        Me.mnudatain.Name = "mnudatain"
        Me.mnudatain.Size = New System.Drawing.Size(96, 22)
        Me.mnudatain.Text = "入力支援(&A)"
        '
        'mnumakewall
        '
        Me.mnumakewall.Name = "mnumakewall"
        Me.mnumakewall.Size = New System.Drawing.Size(284, 22)
        Me.mnumakewall.Text = "壁線作成(&W)"
        '
        'mnumakeyanemen
        '
        Me.mnumakeyanemen.Name = "mnumakeyanemen"
        Me.mnumakeyanemen.Size = New System.Drawing.Size(284, 22)
        Me.mnumakeyanemen.Text = "屋根面作成(&Y)..."
        '
        'mnubuildmove
        '
        Me.mnubuildmove.Name = "mnubuildmove"
        Me.mnubuildmove.Size = New System.Drawing.Size(284, 22)
        Me.mnubuildmove.Text = "建物移動(&M)"
        '
        'mnuaidyanelevel
        '
        Me.mnuaidyanelevel.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.mnuLevelReCalc, Me.mnuyanecurlevel, Me.mnuaidyanealllevel})
        Me.mnuaidyanelevel.Name = "mnuaidyanelevel"
        Me.mnuaidyanelevel.Size = New System.Drawing.Size(284, 22)
        Me.mnuaidyanelevel.Text = "屋根面レベル変更(&L)"
        '
        'mnuLevelReCalc
        '
        Me.mnuLevelReCalc.Name = "mnuLevelReCalc"
        Me.mnuLevelReCalc.Size = New System.Drawing.Size(221, 22)
        Me.mnuLevelReCalc.Text = "屋根面レベル再計算(&R)"
        '
        'mnuyanecurlevel
        '
        Me.mnuyanecurlevel.Name = "mnuyanecurlevel"
        Me.mnuyanecurlevel.Size = New System.Drawing.Size(221, 22)
        Me.mnuyanecurlevel.Text = "当階レベル変更(&C)"
        '
        'mnuaidyanealllevel
        '
        Me.mnuaidyanealllevel.Name = "mnuaidyanealllevel"
        Me.mnuaidyanealllevel.Size = New System.Drawing.Size(221, 22)
        Me.mnuaidyanealllevel.Text = "全階レベル変更(&A)"
        '
        'mnuaidyanedivied
        '
        Me.mnuaidyanedivied.Name = "mnuaidyanedivied"
        Me.mnuaidyanedivied.Size = New System.Drawing.Size(284, 22)
        Me.mnuaidyanedivied.Text = "屋根面による屋根荷重分割...(&D)"
        '
        'mnuaidxor
        '
        Me.mnuaidxor.Name = "mnuaidxor"
        Me.mnuaidxor.Size = New System.Drawing.Size(284, 22)
        Me.mnuaidxor.Text = "選択部材重複部分削除(&S)"
        '
        'mnuaidyane
        '
        Me.mnuaidyane.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.mnuaidyanehakama})
        Me.mnuaidyane.Name = "mnuaidyane"
        Me.mnuaidyane.Size = New System.Drawing.Size(284, 22)
        Me.mnuaidyane.Text = "特殊屋根(&H)"
        '
        'mnuaidyanehakama
        '
        Me.mnuaidyanehakama.Name = "mnuaidyanehakama"
        Me.mnuaidyanehakama.Size = New System.Drawing.Size(179, 22)
        Me.mnuaidyanehakama.Text = "はかま腰屋根(&H)"
        '
        'mnuaidcopy
        '
        Me.mnuaidcopy.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.mnuaidselccopy, Me.mnuaidangcopy})
        Me.mnuaidcopy.Name = "mnuaidcopy"
        Me.mnuaidcopy.Size = New System.Drawing.Size(284, 22)
        Me.mnuaidcopy.Text = "耐力壁コピー(&E)"
        Me.mnuaidcopy.Visible = False
        '
        'mnuaidselccopy
        '
        Me.mnuaidselccopy.Name = "mnuaidselccopy"
        Me.mnuaidselccopy.Size = New System.Drawing.Size(221, 22)
        Me.mnuaidselccopy.Text = "選択データペースト(&P)"
        '
        'mnuaidangcopy
        '
        Me.mnuaidangcopy.Name = "mnuaidangcopy"
        Me.mnuaidangcopy.Size = New System.Drawing.Size(221, 22)
        Me.mnuaidangcopy.Text = "角度変換ペースト(&A)"
        '
        'mnuaidparaline
        '
        Me.mnuaidparaline.Name = "mnuaidparaline"
        Me.mnuaidparaline.Size = New System.Drawing.Size(284, 22)
        Me.mnuaidparaline.Text = "平行線作成(&P)"
        Me.mnuaidparaline.Visible = False
        '
        'mnuaidOffset
        '
        Me.mnuaidOffset.Name = "mnuaidOffset"
        Me.mnuaidOffset.Size = New System.Drawing.Size(284, 22)
        Me.mnuaidOffset.Text = "オフセット変形(&O)"
        '
        'mnucheck
        '
        Me.mnucheck.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.mnupropcheck, Me.mnuchecksupport, Me.mnucheckmem, Me.ToolStripMenuItem15, Me.mnucheckcolmratio, Me.mnucheckewallratio, Me.mnuchksujikai, Me.mnuchksujikairatio, Me.mnuchkewallratio, Me.mnucheckwallyanemen, Me.mnucheckplan})
        Me.mnucheck.Name = "mnucheck"
        Me.mnucheck.Size = New System.Drawing.Size(138, 22)
        Me.mnucheck.Text = "データチェック(&C)"
        '
        'mnupropcheck
        '
        Me.mnupropcheck.Name = "mnupropcheck"
        Me.mnupropcheck.Size = New System.Drawing.Size(277, 22)
        Me.mnupropcheck.Text = "データプロパティチェック(&D)"
        '
        'mnuchecksupport
        '
        Me.mnuchecksupport.Name = "mnuchecksupport"
        Me.mnuchecksupport.Size = New System.Drawing.Size(277, 22)
        Me.mnuchecksupport.Text = "全部材支持材チェック(&A)"
        '
        'mnucheckmem
        '
        Me.mnucheckmem.Name = "mnucheckmem"
        Me.mnucheckmem.Size = New System.Drawing.Size(277, 22)
        Me.mnucheckmem.Text = "部材データ(&M)"
        '
        'ToolStripMenuItem15
        '
        Me.ToolStripMenuItem15.Name = "ToolStripMenuItem15"
        Me.ToolStripMenuItem15.Size = New System.Drawing.Size(274, 6)
        '
        'mnucheckcolmratio
        '
        Me.mnucheckcolmratio.Name = "mnucheckcolmratio"
        Me.mnucheckcolmratio.Size = New System.Drawing.Size(277, 22)
        Me.mnucheckcolmratio.Text = "柱直下率(&C)"
        '
        'mnucheckewallratio
        '
        Me.mnucheckewallratio.Name = "mnucheckewallratio"
        Me.mnucheckewallratio.Size = New System.Drawing.Size(277, 22)
        Me.mnucheckewallratio.Text = "耐震壁の直下率(&E)"
        '
        'mnuchksujikai
        '
        Me.mnuchksujikai.Name = "mnuchksujikai"
        Me.mnuchksujikai.Size = New System.Drawing.Size(277, 22)
        Me.mnuchksujikai.Text = "片筋かい壁量(&K)"
        '
        'mnuchksujikairatio
        '
        Me.mnuchksujikairatio.Name = "mnuchksujikairatio"
        Me.mnuchksujikairatio.Size = New System.Drawing.Size(277, 22)
        Me.mnuchksujikairatio.Text = "筋かい比率割増(&S)"
        '
        'mnuchkewallratio
        '
        Me.mnuchkewallratio.Name = "mnuchkewallratio"
        Me.mnuchkewallratio.Size = New System.Drawing.Size(277, 22)
        Me.mnuchkewallratio.Text = "耐力壁と関連材チェック(&H)"
        '
        'mnucheckwallyanemen
        '
        Me.mnucheckwallyanemen.Name = "mnucheckwallyanemen"
        Me.mnucheckwallyanemen.Size = New System.Drawing.Size(277, 22)
        Me.mnucheckwallyanemen.Text = "外壁の高さと屋根面のレベル(&H)"
        '
        'mnucheckplan
        '
        Me.mnucheckplan.Name = "mnucheckplan"
        Me.mnucheckplan.Size = New System.Drawing.Size(277, 22)
        Me.mnucheckplan.Text = "不整形チェック(&R)"
        Me.mnucheckplan.Visible = False
        '
        'mnuprint
        '
        Me.mnuprint.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.mnuprintcover, Me.mnuprintplan, Me.mnuprintfusezu, Me.mnuprintgene, Me.mnuprintjikugumi, Me.mnuprintreiwall, Me.mnuprnmember, Me.mnuprnloadno, Me.mnuprintewall})
        Me.mnuprint.Name = "mnuprint"
        Me.mnuprint.Overflow = System.Windows.Forms.ToolStripItemOverflow.AsNeeded
        Me.mnuprint.Size = New System.Drawing.Size(68, 22)
        Me.mnuprint.Text = "印刷(&P)"
        '
        'mnuprintcover
        '
        Me.mnuprintcover.Name = "mnuprintcover"
        Me.mnuprintcover.Size = New System.Drawing.Size(207, 22)
        Me.mnuprintcover.Tag = ""
        Me.mnuprintcover.Text = "表紙(&C)"
        '
        'mnuprintplan
        '
        Me.mnuprintplan.Name = "mnuprintplan"
        Me.mnuprintplan.Size = New System.Drawing.Size(207, 22)
        Me.mnuprintplan.Text = "概略平面図(&P)"
        '
        'mnuprintfusezu
        '
        Me.mnuprintfusezu.Name = "mnuprintfusezu"
        Me.mnuprintfusezu.Size = New System.Drawing.Size(207, 22)
        Me.mnuprintfusezu.Text = "伏図(&F)"
        '
        'mnuprintgene
        '
        Me.mnuprintgene.Name = "mnuprintgene"
        Me.mnuprintgene.Size = New System.Drawing.Size(207, 22)
        Me.mnuprintgene.Text = "一般事項(&G)"
        '
        'mnuprintjikugumi
        '
        Me.mnuprintjikugumi.Name = "mnuprintjikugumi"
        Me.mnuprintjikugumi.Size = New System.Drawing.Size(207, 22)
        Me.mnuprintjikugumi.Text = "軸組図(&A)"
        '
        'mnuprintreiwall
        '
        Me.mnuprintreiwall.Name = "mnuprintreiwall"
        Me.mnuprintreiwall.Size = New System.Drawing.Size(207, 22)
        Me.mnuprintreiwall.Text = "令耐力壁配置図(&R)"
        Me.mnuprintreiwall.Visible = False
        '
        'mnuprnmember
        '
        Me.mnuprnmember.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.mnuprncolmno, Me.mnuprngerdno, Me.mnuprntukano, Me.mnuprnhorizon})
        Me.mnuprnmember.Name = "mnuprnmember"
        Me.mnuprnmember.Size = New System.Drawing.Size(207, 22)
        Me.mnuprnmember.Text = "部材データ配置図(&M)"
        '
        'mnuprncolmno
        '
        Me.mnuprncolmno.Name = "mnuprncolmno"
        Me.mnuprncolmno.Size = New System.Drawing.Size(172, 22)
        Me.mnuprncolmno.Text = "柱番号図"
        '
        'mnuprngerdno
        '
        Me.mnuprngerdno.Name = "mnuprngerdno"
        Me.mnuprngerdno.Size = New System.Drawing.Size(172, 22)
        Me.mnuprngerdno.Text = "梁番号図"
        '
        'mnuprntukano
        '
        Me.mnuprntukano.Name = "mnuprntukano"
        Me.mnuprntukano.Size = New System.Drawing.Size(172, 22)
        Me.mnuprntukano.Text = "束番号図"
        '
        'mnuprnhorizon
        '
        Me.mnuprnhorizon.Name = "mnuprnhorizon"
        Me.mnuprnhorizon.Size = New System.Drawing.Size(172, 22)
        Me.mnuprnhorizon.Text = "水平構面配置図"
        '
        'mnuprnloadno
        '
        Me.mnuprnloadno.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.mnuprnyukano, Me.mnuprnyaneno})
        Me.mnuprnloadno.Name = "mnuprnloadno"
        Me.mnuprnloadno.Size = New System.Drawing.Size(207, 22)
        Me.mnuprnloadno.Text = "荷重データ配置図(&L)"
        '
        'mnuprnyukano
        '
        Me.mnuprnyukano.Name = "mnuprnyukano"
        Me.mnuprnyukano.Size = New System.Drawing.Size(242, 22)
        Me.mnuprnyukano.Text = "床・バルコニー荷重番号図"
        '
        'mnuprnyaneno
        '
        Me.mnuprnyaneno.Name = "mnuprnyaneno"
        Me.mnuprnyaneno.Size = New System.Drawing.Size(242, 22)
        Me.mnuprnyaneno.Text = "屋根荷重番号図"
        '
        'mnuprintewall
        '
        Me.mnuprintewall.Name = "mnuprintewall"
        Me.mnuprintewall.Size = New System.Drawing.Size(207, 22)
        Me.mnuprintewall.Text = "耐力壁配置図(&E)"
        '
        'mnucalc
        '
        Me.mnucalc.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.mnucalcyuka, Me.mnucalcewall, Me.mnucalcjisinn, Me.mnucalcwind, Me.mnucalcNvalue, Me.mnucalcquater, Me.mnucalcsp1, Me.mnucalcrei46, Me.mnucalcsp2, Me.mnucalcsoukan, Me.mnucalcewallratio, Me.mnucalcsp3, Me.mnucalcbend, Me.mnucalchorizon, Me.mnucalchojyo, Me.mnucalcsp4, Me.mnucalcpnn, Me.mnucalcpne, Me.mnucalcpnvh, Me.mnucalcsep5, Me.mnucalcmember})
        Me.mnucalc.Name = "mnucalc"
        Me.mnucalc.Size = New System.Drawing.Size(68, 22)
        Me.mnucalc.Text = "計算(&C)"
        '
        'mnucalcyuka
        '
        Me.mnucalcyuka.Name = "mnucalcyuka"
        Me.mnucalcyuka.Size = New System.Drawing.Size(277, 22)
        Me.mnucalcyuka.Text = "床面積(&F)"
        '
        'mnucalcewall
        '
        Me.mnucalcewall.Name = "mnucalcewall"
        Me.mnucalcewall.Size = New System.Drawing.Size(277, 22)
        Me.mnucalcewall.Text = "耐力壁長さ(&K)"
        '
        'mnucalcjisinn
        '
        Me.mnucalcjisinn.Name = "mnucalcjisinn"
        Me.mnucalcjisinn.Size = New System.Drawing.Size(277, 22)
        Me.mnucalcjisinn.Text = "地震重量・地震力(&J)"
        '
        'mnucalcwind
        '
        Me.mnucalcwind.Name = "mnucalcwind"
        Me.mnucalcwind.Size = New System.Drawing.Size(277, 22)
        Me.mnucalcwind.Text = "風圧力(&W)"
        '
        'mnucalcNvalue
        '
        Me.mnucalcNvalue.Name = "mnucalcNvalue"
        Me.mnucalcNvalue.Size = New System.Drawing.Size(277, 22)
        Me.mnucalcNvalue.Text = "N値法柱金物(&N)"
        '
        'mnucalcquater
        '
        Me.mnucalcquater.Name = "mnucalcquater"
        Me.mnucalcquater.Size = New System.Drawing.Size(277, 22)
        Me.mnucalcquater.Text = "四分割法による検討(&Q)"
        '
        'mnucalcsp1
        '
        Me.mnucalcsp1.Name = "mnucalcsp1"
        Me.mnucalcsp1.Size = New System.Drawing.Size(274, 6)
        '
        'mnucalcrei46
        '
        Me.mnucalcrei46.Name = "mnucalcrei46"
        Me.mnucalcrei46.Size = New System.Drawing.Size(277, 22)
        Me.mnucalcrei46.Text = "令46条の検討(&R)"
        '
        'mnucalcsp2
        '
        Me.mnucalcsp2.Name = "mnucalcsp2"
        Me.mnucalcsp2.Size = New System.Drawing.Size(274, 6)
        '
        'mnucalcsoukan
        '
        Me.mnucalcsoukan.Name = "mnucalcsoukan"
        Me.mnucalcsoukan.Size = New System.Drawing.Size(277, 22)
        Me.mnucalcsoukan.Text = "層間変形角(&S)"
        '
        'mnucalcewallratio
        '
        Me.mnucalcewallratio.Name = "mnucalcewallratio"
        Me.mnucalcewallratio.Size = New System.Drawing.Size(277, 22)
        Me.mnucalcewallratio.Text = "地震力・風圧力検定比(&A)"
        '
        'mnucalcsp3
        '
        Me.mnucalcsp3.Name = "mnucalcsp3"
        Me.mnucalcsp3.Size = New System.Drawing.Size(274, 6)
        '
        'mnucalcbend
        '
        Me.mnucalcbend.Name = "mnucalcbend"
        Me.mnucalcbend.Size = New System.Drawing.Size(277, 22)
        Me.mnucalcbend.Text = "梁上耐力壁の低減係数(&B)..."
        '
        'mnucalchorizon
        '
        Me.mnucalchorizon.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.mnuhorizon, Me.mnuhorizone})
        Me.mnucalchorizon.Name = "mnucalchorizon"
        Me.mnucalchorizon.Size = New System.Drawing.Size(277, 22)
        Me.mnucalchorizon.Text = "水平構面の検討(&H)"
        '
        'mnuhorizon
        '
        Me.mnuhorizon.Name = "mnuhorizon"
        Me.mnuhorizon.Size = New System.Drawing.Size(130, 22)
        Me.mnuhorizon.Text = "詳細計算"
        '
        'mnuhorizone
        '
        Me.mnuhorizone.Name = "mnuhorizone"
        Me.mnuhorizone.Size = New System.Drawing.Size(130, 22)
        Me.mnuhorizone.Text = "略算"
        '
        'mnucalchojyo
        '
        Me.mnucalchojyo.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.mnucalcneda, Me.mnucalctaruki, Me.mnucalcmoya})
        Me.mnucalchojyo.Name = "mnucalchojyo"
        Me.mnucalchojyo.Size = New System.Drawing.Size(277, 22)
        Me.mnucalchojyo.Text = "補助材計算(&T)"
        '
        'mnucalcneda
        '
        Me.mnucalcneda.Name = "mnucalcneda"
        Me.mnucalcneda.Size = New System.Drawing.Size(214, 22)
        Me.mnucalcneda.Text = "根太の断面算定(&N)..."
        '
        'mnucalctaruki
        '
        Me.mnucalctaruki.Name = "mnucalctaruki"
        Me.mnucalctaruki.Size = New System.Drawing.Size(214, 22)
        Me.mnucalctaruki.Text = "垂木の断面算定(&T)..."
        '
        'mnucalcmoya
        '
        Me.mnucalcmoya.Name = "mnucalcmoya"
        Me.mnucalcmoya.Size = New System.Drawing.Size(214, 22)
        Me.mnucalcmoya.Text = "母屋の断面算定(&M)..."
        '
        'mnucalcsp4
        '
        Me.mnucalcsp4.Name = "mnucalcsp4"
        Me.mnucalcsp4.Size = New System.Drawing.Size(274, 6)
        '
        'mnucalcpnn
        '
        Me.mnucalcpnn.Name = "mnucalcpnn"
        Me.mnucalcpnn.Size = New System.Drawing.Size(277, 22)
        Me.mnucalcpnn.Text = "鉛直柱軸力(&V)"
        '
        'mnucalcpne
        '
        Me.mnucalcpne.Name = "mnucalcpne"
        Me.mnucalcpne.Size = New System.Drawing.Size(277, 22)
        Me.mnucalcpne.Text = "精算水平時柱軸力(&D)"
        '
        'mnucalcpnvh
        '
        Me.mnucalcpnvh.Name = "mnucalcpnvh"
        Me.mnucalcpnvh.Size = New System.Drawing.Size(277, 22)
        Me.mnucalcpnvh.Text = "精算水平時軸力による柱金物(&C)"
        '
        'mnucalcsep5
        '
        Me.mnucalcsep5.Name = "mnucalcsep5"
        Me.mnucalcsep5.Size = New System.Drawing.Size(274, 6)
        '
        'mnucalcmember
        '
        Me.mnucalcmember.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.mnucalchasira, Me.mnucalchari, Me.mnucalcdodai, Me.mnucalckiso})
        Me.mnucalcmember.Name = "mnucalcmember"
        Me.mnucalcmember.Size = New System.Drawing.Size(277, 22)
        Me.mnucalcmember.Text = "部材計算(&M)"
        '
        'mnucalchasira
        '
        Me.mnucalchasira.Name = "mnucalchasira"
        Me.mnucalchasira.Size = New System.Drawing.Size(256, 22)
        Me.mnucalchasira.Text = "柱の断面算定(&C)..."
        '
        'mnucalchari
        '
        Me.mnucalchari.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.mnuGerdMcalc, Me.mnuGerdDcalc})
        Me.mnucalchari.Enabled = False
        Me.mnucalchari.Name = "mnucalchari"
        Me.mnucalchari.Size = New System.Drawing.Size(256, 22)
        Me.mnucalchari.Text = "梁の断面算定(&G)..."
        '
        'mnuGerdMcalc
        '
        Me.mnuGerdMcalc.Name = "mnuGerdMcalc"
        Me.mnuGerdMcalc.Size = New System.Drawing.Size(179, 22)
        Me.mnuGerdMcalc.Text = "最小断面計算(&M)"
        Me.mnuGerdMcalc.Visible = False
        '
        'mnuGerdDcalc
        '
        Me.mnuGerdDcalc.Name = "mnuGerdDcalc"
        Me.mnuGerdDcalc.Size = New System.Drawing.Size(179, 22)
        Me.mnuGerdDcalc.Text = "指定断面計算(&D)"
        Me.mnuGerdDcalc.Visible = False
        '
        'mnucalcdodai
        '
        Me.mnucalcdodai.Name = "mnucalcdodai"
        Me.mnucalcdodai.Size = New System.Drawing.Size(256, 22)
        Me.mnucalcdodai.Text = "アンカーボルトの算定(&A)..."
        '
        'mnucalckiso
        '
        Me.mnucalckiso.Name = "mnucalckiso"
        Me.mnucalckiso.Size = New System.Drawing.Size(256, 22)
        Me.mnucalckiso.Text = "基礎の算定(&K)..."
        '
        'mnudataPrint
        '
        Me.mnudataPrint.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.mnuprintcolmj, Me.mnuprintcolumnvlist, Me.mnuprintcolumnhlist, Me.mnuprintcolmmixlist, Me.mnuprintvn, Me.mnuprinthn, Me.mnuprintstress})
        Me.mnudataPrint.Name = "mnudataPrint"
        Me.mnudataPrint.Size = New System.Drawing.Size(96, 22)
        Me.mnudataPrint.Text = "計算結果(&R)"
        '
        'mnuprintcolmj
        '
        Me.mnuprintcolmj.Name = "mnuprintcolmj"
        Me.mnuprintcolmj.Size = New System.Drawing.Size(333, 22)
        Me.mnuprintcolmj.Text = "柱接合金物リスト(&J)"
        '
        'mnuprintcolumnvlist
        '
        Me.mnuprintcolumnvlist.Name = "mnuprintcolumnvlist"
        Me.mnuprintcolumnvlist.Size = New System.Drawing.Size(333, 22)
        Me.mnuprintcolumnvlist.Text = "鉛直荷重時柱軸力一覧(&V)"
        '
        'mnuprintcolumnhlist
        '
        Me.mnuprintcolumnhlist.Name = "mnuprintcolumnhlist"
        Me.mnuprintcolumnhlist.Size = New System.Drawing.Size(333, 22)
        Me.mnuprintcolumnhlist.Text = "水平荷重時柱軸力一覧(&H)"
        '
        'mnuprintcolmmixlist
        '
        Me.mnuprintcolmmixlist.Name = "mnuprintcolmmixlist"
        Me.mnuprintcolmmixlist.Size = New System.Drawing.Size(333, 22)
        Me.mnuprintcolmmixlist.Text = "鉛直荷重水平時軸力組合せ軸力一覧表(&P)"
        '
        'mnuprintvn
        '
        Me.mnuprintvn.Name = "mnuprintvn"
        Me.mnuprintvn.Size = New System.Drawing.Size(333, 22)
        Me.mnuprintvn.Text = "鉛直荷重時柱軸力内訳(&B)"
        '
        'mnuprinthn
        '
        Me.mnuprinthn.Name = "mnuprinthn"
        Me.mnuprinthn.Size = New System.Drawing.Size(333, 22)
        Me.mnuprinthn.Text = "水平荷重時柱軸力内訳(&D)"
        '
        'mnuprintstress
        '
        Me.mnuprintstress.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.mnuprintcolmstress, Me.mnuprintgerdstress})
        Me.mnuprintstress.Name = "mnuprintstress"
        Me.mnuprintstress.Size = New System.Drawing.Size(333, 22)
        Me.mnuprintstress.Text = "応力図(&S)"
        '
        'mnuprintcolmstress
        '
        Me.mnuprintcolmstress.Name = "mnuprintcolmstress"
        Me.mnuprintcolmstress.Size = New System.Drawing.Size(158, 22)
        Me.mnuprintcolmstress.Text = "柱応力図 (&C)"
        '
        'mnuprintgerdstress
        '
        Me.mnuprintgerdstress.Name = "mnuprintgerdstress"
        Me.mnuprintgerdstress.Size = New System.Drawing.Size(158, 22)
        Me.mnuprintgerdstress.Text = "梁応力図 (&G)"
        '
        'mnuSearch
        '
        Me.mnuSearch.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.mnuSearchJob, Me.mnuSearchType})
        Me.mnuSearch.Name = "mnuSearch"
        Me.mnuSearch.Size = New System.Drawing.Size(124, 22)
        Me.mnuSearch.Text = "部材検索編集(&S)"
        Me.mnuSearch.Visible = False
        '
        'mnuSearchJob
        '
        Me.mnuSearchJob.Name = "mnuSearchJob"
        Me.mnuSearchJob.Size = New System.Drawing.Size(193, 22)
        Me.mnuSearchJob.Text = "検索...(&A)"
        '
        'mnuSearchType
        '
        Me.mnuSearchType.Name = "mnuSearchType"
        Me.mnuSearchType.Size = New System.Drawing.Size(193, 22)
        Me.mnuSearchType.Text = "検索部材階条件(&M)"
        Me.mnuSearchType.Visible = False
        '
        'mnuTool
        '
        Me.mnuTool.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.mnubeamtable, Me.mnutoolbeamstress, Me.mnuTao4checklist, Me.mnutoolsep, Me.mnutoolsakuzu})
        Me.mnuTool.Name = "mnuTool"
        Me.mnuTool.Overflow = System.Windows.Forms.ToolStripItemOverflow.AsNeeded
        Me.mnuTool.Size = New System.Drawing.Size(82, 22)
        Me.mnuTool.Text = "ツール(&T)"
        '
        'mnubeamtable
        '
        Me.mnubeamtable.Name = "mnubeamtable"
        Me.mnubeamtable.Size = New System.Drawing.Size(361, 22)
        Me.mnubeamtable.Text = "梁許容荷重表(&G)..."
        '
        'mnutoolbeamstress
        '
        Me.mnutoolbeamstress.Name = "mnutoolbeamstress"
        Me.mnutoolbeamstress.Size = New System.Drawing.Size(361, 22)
        Me.mnutoolbeamstress.Text = "梁応力算定式(&S)"
        '
        'mnuTao4checklist
        '
        Me.mnuTao4checklist.Name = "mnuTao4checklist"
        Me.mnuTao4checklist.Size = New System.Drawing.Size(361, 22)
        Me.mnuTao4checklist.Text = "アプリケーション構造計算チェックリスト(&T)"
        Me.mnuTao4checklist.Visible = False
        '
        'mnutoolsep
        '
        Me.mnutoolsep.Name = "mnutoolsep"
        Me.mnutoolsep.Size = New System.Drawing.Size(358, 6)
        '
        'mnutoolsakuzu
        '
        Me.mnutoolsakuzu.Name = "mnutoolsakuzu"
        Me.mnutoolsakuzu.Size = New System.Drawing.Size(361, 22)
        Me.mnutoolsakuzu.Text = "伏せ図・軸組図作図(&F)..."
        '
        'mnurootprint
        '
        Me.mnurootprint.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.mnurootprint1, Me.mnurootprint2, Me.mnurootprint3, Me.mnurootprint4, Me.mnurootprint6, Me.mnurootprint5, Me.ToolStripSeparator12, Me.mnurootprint7})
        Me.mnurootprint.Name = "mnurootprint"
        Me.mnurootprint.Overflow = System.Windows.Forms.ToolStripItemOverflow.AsNeeded
        Me.mnurootprint.Size = New System.Drawing.Size(166, 22)
        Me.mnurootprint.Text = "計算ルートプリント(&B)"
        '
        'mnurootprint1
        '
        Me.mnurootprint1.Name = "mnurootprint1"
        Me.mnurootprint1.Size = New System.Drawing.Size(354, 22)
        Me.mnurootprint1.Text = "&1 木造建築物計算ルート"
        '
        'mnurootprint2
        '
        Me.mnurootprint2.Name = "mnurootprint2"
        Me.mnurootprint2.Size = New System.Drawing.Size(354, 22)
        Me.mnurootprint2.Text = "&2 法6条-4号建築物"
        '
        'mnurootprint3
        '
        Me.mnurootprint3.Name = "mnurootprint3"
        Me.mnurootprint3.Size = New System.Drawing.Size(354, 22)
        Me.mnurootprint3.Text = "&3 法20条-2号建築物"
        '
        'mnurootprint4
        '
        Me.mnurootprint4.Name = "mnurootprint4"
        Me.mnurootprint4.Size = New System.Drawing.Size(354, 22)
        Me.mnurootprint4.Text = "&4 法20条-3号建築物"
        '
        'mnurootprint6
        '
        Me.mnurootprint6.Name = "mnurootprint6"
        Me.mnurootprint6.Size = New System.Drawing.Size(354, 22)
        Me.mnurootprint6.Text = "&6 法20条建築物種別の計算ルート"
        '
        'mnurootprint5
        '
        Me.mnurootprint5.Name = "mnurootprint5"
        Me.mnurootprint5.Size = New System.Drawing.Size(354, 22)
        Me.mnurootprint5.Text = "&5 法20条-4号建築物"
        '
        'ToolStripSeparator12
        '
        Me.ToolStripSeparator12.Name = "ToolStripSeparator12"
        Me.ToolStripSeparator12.Size = New System.Drawing.Size(351, 6)
        '
        'mnurootprint7
        '
        Me.mnurootprint7.Name = "mnurootprint7"
        Me.mnurootprint7.Size = New System.Drawing.Size(354, 22)
        Me.mnurootprint7.Text = "&7 アプリケーション構造計算チェックリスト"
        '
        'mnuhelp
        '
        Me.mnuhelp.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.mnuhelptaowood, Me.mnuhelpmail, Me.ToolStripMenuItem9, Me.mnuhelphp, Me.ToolStripMenuItem10, Me.mnuhelpvertion})
        Me.mnuhelp.Name = "mnuhelp"
        Me.mnuhelp.Overflow = System.Windows.Forms.ToolStripItemOverflow.AsNeeded
        Me.mnuhelp.Size = New System.Drawing.Size(82, 22)
        Me.mnuhelp.Text = "ヘルプ(&H)"
        Me.mnuhelp.ToolTipText = "メインフォームを最小化します"
        '
        'mnuhelptaowood
        '
        Me.mnuhelptaowood.Name = "mnuhelptaowood"
        Me.mnuhelptaowood.Size = New System.Drawing.Size(214, 22)
        Me.mnuhelptaowood.Text = "TAOWOOD4 ヘルプ(&T)"
        '
        'mnuhelpmail
        '
        Me.mnuhelpmail.Name = "mnuhelpmail"
        Me.mnuhelpmail.Size = New System.Drawing.Size(214, 22)
        Me.mnuhelpmail.Text = "お問い合わせ (&Q)"
        '
        'ToolStripMenuItem9
        '
        Me.ToolStripMenuItem9.Name = "ToolStripMenuItem9"
        Me.ToolStripMenuItem9.Size = New System.Drawing.Size(211, 6)
        '
        'mnuhelphp
        '
        Me.mnuhelphp.Name = "mnuhelphp"
        Me.mnuhelphp.Size = New System.Drawing.Size(214, 22)
        Me.mnuhelphp.Text = "ホームページ(&U)"
        '
        'ToolStripMenuItem10
        '
        Me.ToolStripMenuItem10.Name = "ToolStripMenuItem10"
        Me.ToolStripMenuItem10.Size = New System.Drawing.Size(211, 6)
        '
        'mnuhelpvertion
        '
        Me.mnuhelpvertion.Name = "mnuhelpvertion"
        Me.mnuhelpvertion.Size = New System.Drawing.Size(214, 22)
        Me.mnuhelpvertion.Text = "バージョン情報(&V)..."
        '
        'mnutest
        '
        Me.mnutest.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.mnutestCMQ, Me.mnutest1, Me.mnutestnudata, Me.mnutestnedata, Me.mnutestPosarray, Me.mnutestcolor, Me.mnutestdatabase})
        Me.mnutest.Name = "mnutest"
        Me.mnutest.Overflow = System.Windows.Forms.ToolStripItemOverflow.AsNeeded
        Me.mnutest.Size = New System.Drawing.Size(103, 22)
        Me.mnutest.Text = "テストコード"
        Me.mnutest.Visible = False
        '
        'mnutestCMQ
        '
        Me.mnutestCMQ.Name = "mnutestCMQ"
        Me.mnutestCMQ.Size = New System.Drawing.Size(284, 22)
        Me.mnutestCMQ.Text = "CMQ"
        '
        'mnutest1
        '
        Me.mnutest1.Name = "mnutest1"
        Me.mnutest1.Size = New System.Drawing.Size(284, 22)
        Me.mnutest1.Text = "Test1"
        '
        'mnutestnudata
        '
        Me.mnutestnudata.Name = "mnutestnudata"
        Me.mnutestnudata.Size = New System.Drawing.Size(284, 22)
        Me.mnutestnudata.Text = "デバッグ長期柱軸力算定データ"
        '
        'mnutestnedata
        '
        Me.mnutestnedata.Name = "mnutestnedata"
        Me.mnutestnedata.Size = New System.Drawing.Size(284, 22)
        Me.mnutestnedata.Text = "デバッグ水平時柱軸力算定データ"
        '
        'mnutestPosarray
        '
        Me.mnutestPosarray.Name = "mnutestPosarray"
        Me.mnutestPosarray.Size = New System.Drawing.Size(284, 22)
        Me.mnutestPosarray.Text = "posarray"
        '
        'mnutestcolor
        '
        Me.mnutestcolor.Name = "mnutestcolor"
        Me.mnutestcolor.Size = New System.Drawing.Size(284, 22)
        Me.mnutestcolor.Text = "色フォーム"
        '
        'mnutestdatabase
        '
        Me.mnutestdatabase.Name = "mnutestdatabase"
        Me.mnutestdatabase.Size = New System.Drawing.Size(284, 22)
        Me.mnutestdatabase.Text = "データベース"
        '
        'ToolStrip1
        '
        Me.ToolStrip1.AutoSize = False
        Me.ToolStrip1.BackColor = System.Drawing.SystemColors.Menu
        Me.ToolStrip1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.ToolStrip1.Enabled = False
        Me.ToolStrip1.Font = New System.Drawing.Font("ＭＳ ゴシック", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.ToolStrip1.ImageScalingSize = New System.Drawing.Size(20, 20)
        Me.ToolStrip1.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.fatalerr, Me.warning, Me.errmsg, Me.ToolStripSeparator1, Me.ToolStripDropDownButton3, Me.tsGrid, Me.ToolStripDropDownButtonSnap, Me.iconPoint, Me.iconinmode, Me.ToolStripSeparator3, Me.iconauto, Me.iconnonauto, Me.ToolStripSeparator4, Me.icongridsnap, Me.iconxsnap, Me.iconysnap, Me.iconcross, Me.ToolStripSeparator6, Me.iconrect, Me.iconpoly, Me.ToolStripSeparator7, Me.icon45, Me.iconcut, Me.ToolStripSeparator8, Me.iconenlarge, Me.iconnormaldraw, Me.iconsmall})
        Me.ToolStrip1.Location = New System.Drawing.Point(0, 0)
        Me.ToolStrip1.Name = "ToolStrip1"
        Me.ToolStrip1.Size = New System.Drawing.Size(1377, 31)
        Me.ToolStrip1.TabIndex = 11
        Me.ToolStrip1.Text = "ToolStrip1"
        '
        'fatalerr
        '
        Me.fatalerr.Font = New System.Drawing.Font("ＭＳ ゴシック", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.fatalerr.Image = CType(resources.GetObject("fatalerr.Image"), System.Drawing.Image)
        Me.fatalerr.Name = "fatalerr"
        Me.fatalerr.Size = New System.Drawing.Size(97, 28)
        Me.fatalerr.Text = "FataLError"
        '
        'warning
        '
        Me.warning.Font = New System.Drawing.Font("ＭＳ ゴシック", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.warning.Image = CType(resources.GetObject("warning.Image"), System.Drawing.Image)
        Me.warning.Name = "warning"
        Me.warning.Size = New System.Drawing.Size(132, 28)
        Me.warning.Text = "ToolStripLabel2"
        '
        'errmsg
        '
        Me.errmsg.Font = New System.Drawing.Font("ＭＳ ゴシック", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.errmsg.Image = CType(resources.GetObject("errmsg.Image"), System.Drawing.Image)
        Me.errmsg.Name = "errmsg"
        Me.errmsg.Size = New System.Drawing.Size(132, 28)
        Me.errmsg.Text = "ToolStripLabel3"
        '
        'ToolStripSeparator1
        '
        Me.ToolStripSeparator1.Name = "ToolStripSeparator1"
        Me.ToolStripSeparator1.Size = New System.Drawing.Size(6, 31)
        '
        'ToolStripDropDownButton3
        '
        Me.ToolStripDropDownButton3.AutoToolTip = False
        Me.ToolStripDropDownButton3.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Text
        Me.ToolStripDropDownButton3.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.ToolStripMenuItem16, Me.ToolStripMenuItem12})
        Me.ToolStripDropDownButton3.Image = CType(resources.GetObject("ToolStripDropDownButton3.Image"), System.Drawing.Image)
        Me.ToolStripDropDownButton3.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.ToolStripDropDownButton3.Name = "ToolStripDropDownButton3"
        Me.ToolStripDropDownButton3.Size = New System.Drawing.Size(48, 28)
        Me.ToolStripDropDownButton3.Text = "割付"
        Me.ToolStripDropDownButton3.Visible = False
        '
        'ToolStripMenuItem16
        '
        Me.ToolStripMenuItem16.Name = "ToolStripMenuItem16"
        Me.ToolStripMenuItem16.Size = New System.Drawing.Size(207, 22)
        Me.ToolStripMenuItem16.Text = "自動割付"
        '
        'ToolStripMenuItem12
        '
        Me.ToolStripMenuItem12.Name = "ToolStripMenuItem12"
        Me.ToolStripMenuItem12.Size = New System.Drawing.Size(207, 22)
        Me.ToolStripMenuItem12.Text = "ToolStripMenuItem12"
        '
        'tsGrid
        '
        Me.tsGrid.AutoToolTip = False
        Me.tsGrid.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Text
        Me.tsGrid.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.tsGrid0, Me.tsGrid1, Me.tsGrid2, Me.tsGrid3, Me.tsGrid4, Me.tsGrid5, Me.tsGrid6, Me.ToolStripSeparator2, Me.tsGridX, Me.tsGridY})
        Me.tsGrid.Image = CType(resources.GetObject("tsGrid.Image"), System.Drawing.Image)
        Me.tsGrid.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.tsGrid.Name = "tsGrid"
        Me.tsGrid.Size = New System.Drawing.Size(76, 28)
        Me.tsGrid.Text = "グリッド"
        '
        'tsGrid0
        '
        Me.tsGrid0.Name = "tsGrid0"
        Me.tsGrid0.Size = New System.Drawing.Size(137, 22)
        Me.tsGrid0.Text = "なし(&0)"
        '
        'tsGrid1
        '
        Me.tsGrid1.Name = "tsGrid1"
        Me.tsGrid1.Size = New System.Drawing.Size(137, 22)
        Me.tsGrid1.Text = "1/1(&1)"
        '
        'tsGrid2
        '
        Me.tsGrid2.Checked = True
        Me.tsGrid2.CheckState = System.Windows.Forms.CheckState.Checked
        Me.tsGrid2.Name = "tsGrid2"
        Me.tsGrid2.Size = New System.Drawing.Size(137, 22)
        Me.tsGrid2.Text = "1/2(&2)"
        '
        'tsGrid3
        '
        Me.tsGrid3.Name = "tsGrid3"
        Me.tsGrid3.Size = New System.Drawing.Size(137, 22)
        Me.tsGrid3.Text = "1/3(&3)"
        '
        'tsGrid4
        '
        Me.tsGrid4.Name = "tsGrid4"
        Me.tsGrid4.Size = New System.Drawing.Size(137, 22)
        Me.tsGrid4.Text = "1/4(&4)"
        '
        'tsGrid5
        '
        Me.tsGrid5.Name = "tsGrid5"
        Me.tsGrid5.Size = New System.Drawing.Size(137, 22)
        Me.tsGrid5.Text = "1/5(&5)"
        '
        'tsGrid6
        '
        Me.tsGrid6.Name = "tsGrid6"
        Me.tsGrid6.Size = New System.Drawing.Size(137, 22)
        Me.tsGrid6.Text = "1/6(&6)"
        '
        'ToolStripSeparator2
        '
        Me.ToolStripSeparator2.Name = "ToolStripSeparator2"
        Me.ToolStripSeparator2.Size = New System.Drawing.Size(134, 6)
        '
        'tsGridX
        '
        Me.tsGridX.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.tsGridX1, Me.tsGridX2, Me.tsGridX3, Me.tsGridX4, Me.tsGridX5, Me.tsGridX6})
        Me.tsGridX.Name = "tsGridX"
        Me.tsGridX.Size = New System.Drawing.Size(137, 22)
        Me.tsGridX.Text = "&Xグリッド"
        '
        'tsGridX1
        '
        Me.tsGridX1.Name = "tsGridX1"
        Me.tsGridX1.Size = New System.Drawing.Size(116, 22)
        Me.tsGridX1.Text = "1/1(&1)"
        '
        'tsGridX2
        '
        Me.tsGridX2.Checked = True
        Me.tsGridX2.CheckState = System.Windows.Forms.CheckState.Checked
        Me.tsGridX2.Name = "tsGridX2"
        Me.tsGridX2.Size = New System.Drawing.Size(116, 22)
        Me.tsGridX2.Text = "1/2(&2)"
        '
        'tsGridX3
        '
        Me.tsGridX3.Name = "tsGridX3"
        Me.tsGridX3.Size = New System.Drawing.Size(116, 22)
        Me.tsGridX3.Text = "1/3(&3)"
        '
        'tsGridX4
        '
        Me.tsGridX4.Name = "tsGridX4"
        Me.tsGridX4.Size = New System.Drawing.Size(116, 22)
        Me.tsGridX4.Text = "1/4(&4)"
        '
        'tsGridX5
        '
        Me.tsGridX5.Name = "tsGridX5"
        Me.tsGridX5.Size = New System.Drawing.Size(116, 22)
        Me.tsGridX5.Text = "1/5(&5)"
        '
        'tsGridX6
        '
        Me.tsGridX6.Name = "tsGridX6"
        Me.tsGridX6.Size = New System.Drawing.Size(116, 22)
        Me.tsGridX6.Text = "1/6(&6)"
        '
        'tsGridY
        '
        Me.tsGridY.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.tsGridY1, Me.tsGridY2, Me.tsGridY3, Me.tsGridY4, Me.tsGridY5, Me.tsGridY6})
        Me.tsGridY.Name = "tsGridY"
        Me.tsGridY.Size = New System.Drawing.Size(137, 22)
        Me.tsGridY.Text = "&Yグリッド"
        '
        'tsGridY1
        '
        Me.tsGridY1.Name = "tsGridY1"
        Me.tsGridY1.Size = New System.Drawing.Size(116, 22)
        Me.tsGridY1.Text = "1/1(&1)"
        '
        'tsGridY2
        '
        Me.tsGridY2.Checked = True
        Me.tsGridY2.CheckState = System.Windows.Forms.CheckState.Checked
        Me.tsGridY2.Name = "tsGridY2"
        Me.tsGridY2.Size = New System.Drawing.Size(116, 22)
        Me.tsGridY2.Text = "1/2(&2)"
        '
        'tsGridY3
        '
        Me.tsGridY3.Name = "tsGridY3"
        Me.tsGridY3.Size = New System.Drawing.Size(116, 22)
        Me.tsGridY3.Text = "1/3(&3)"
        '
        'tsGridY4
        '
        Me.tsGridY4.Name = "tsGridY4"
        Me.tsGridY4.Size = New System.Drawing.Size(116, 22)
        Me.tsGridY4.Text = "1/4(&4)"
        '
        'tsGridY5
        '
        Me.tsGridY5.Name = "tsGridY5"
        Me.tsGridY5.Size = New System.Drawing.Size(116, 22)
        Me.tsGridY5.Text = "1/5(&5)"
        '
        'tsGridY6
        '
        Me.tsGridY6.Name = "tsGridY6"
        Me.tsGridY6.Size = New System.Drawing.Size(116, 22)
        Me.tsGridY6.Text = "1/6(&6)"
        '
        'ToolStripDropDownButtonSnap
        '
        Me.ToolStripDropDownButtonSnap.AutoToolTip = False
        Me.ToolStripDropDownButtonSnap.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Text
        Me.ToolStripDropDownButtonSnap.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.toolbarnapXY, Me.toolbarnapX, Me.toolbarnapY, Me.toolbarnapCross})
        Me.ToolStripDropDownButtonSnap.Image = CType(resources.GetObject("ToolStripDropDownButtonSnap.Image"), System.Drawing.Image)
        Me.ToolStripDropDownButtonSnap.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.ToolStripDropDownButtonSnap.Name = "ToolStripDropDownButtonSnap"
        Me.ToolStripDropDownButtonSnap.Size = New System.Drawing.Size(76, 28)
        Me.ToolStripDropDownButtonSnap.Text = "スナップ"
        Me.ToolStripDropDownButtonSnap.Visible = False
        '
        'toolbarnapXY
        '
        Me.toolbarnapXY.Checked = True
        Me.toolbarnapXY.CheckState = System.Windows.Forms.CheckState.Checked
        Me.toolbarnapXY.Name = "toolbarnapXY"
        Me.toolbarnapXY.Size = New System.Drawing.Size(200, 22)
        Me.toolbarnapXY.Text = "XYグリッドスナップ"
        Me.toolbarnapXY.ToolTipText = "XYグリッドスナップ"
        '
        'toolbarnapX
        '
        Me.toolbarnapX.Name = "toolbarnapX"
        Me.toolbarnapX.Size = New System.Drawing.Size(200, 22)
        Me.toolbarnapX.Text = "水平線スナップ"
        Me.toolbarnapX.ToolTipText = "線とXグリッドとの交点をスナップ"
        '
        'toolbarnapY
        '
        Me.toolbarnapY.Name = "toolbarnapY"
        Me.toolbarnapY.Size = New System.Drawing.Size(200, 22)
        Me.toolbarnapY.Text = "鉛直線スナップ"
        Me.toolbarnapY.ToolTipText = "線とYグリッドとの交点をスナップ"
        '
        'toolbarnapCross
        '
        Me.toolbarnapCross.Name = "toolbarnapCross"
        Me.toolbarnapCross.RightToLeftAutoMirrorImage = True
        Me.toolbarnapCross.Size = New System.Drawing.Size(200, 22)
        Me.toolbarnapCross.Text = "交点スナップ"
        Me.toolbarnapCross.ToolTipText = "線分交点をスナップ"
        '
        'iconPoint
        '
        Me.iconPoint.AutoToolTip = False
        Me.iconPoint.CheckOnClick = True
        Me.iconPoint.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.iconPoint.Image = CType(resources.GetObject("iconPoint.Image"), System.Drawing.Image)
        Me.iconPoint.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.iconPoint.Name = "iconPoint"
        Me.iconPoint.Size = New System.Drawing.Size(24, 28)
        Me.iconPoint.Text = "選択モード"
        '
        'iconinmode
        '
        Me.iconinmode.BackColor = System.Drawing.SystemColors.Window
        Me.iconinmode.CheckOnClick = True
        Me.iconinmode.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.iconinmode.Image = CType(resources.GetObject("iconinmode.Image"), System.Drawing.Image)
        Me.iconinmode.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.iconinmode.Name = "iconinmode"
        Me.iconinmode.Size = New System.Drawing.Size(24, 28)
        Me.iconinmode.Text = "入力モード"
        '
        'ToolStripSeparator3
        '
        Me.ToolStripSeparator3.Name = "ToolStripSeparator3"
        Me.ToolStripSeparator3.Size = New System.Drawing.Size(6, 31)
        Me.ToolStripSeparator3.Visible = False
        '
        'iconauto
        '
        Me.iconauto.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.iconauto.Image = CType(resources.GetObject("iconauto.Image"), System.Drawing.Image)
        Me.iconauto.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.iconauto.Name = "iconauto"
        Me.iconauto.Size = New System.Drawing.Size(24, 28)
        Me.iconauto.Text = "自動割付"
        '
        'iconnonauto
        '
        Me.iconnonauto.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.iconnonauto.Image = CType(resources.GetObject("iconnonauto.Image"), System.Drawing.Image)
        Me.iconnonauto.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.iconnonauto.Name = "iconnonauto"
        Me.iconnonauto.Size = New System.Drawing.Size(24, 28)
        Me.iconnonauto.Text = "非割付"
        '
        'ToolStripSeparator4
        '
        Me.ToolStripSeparator4.Name = "ToolStripSeparator4"
        Me.ToolStripSeparator4.Size = New System.Drawing.Size(6, 31)
        '
        'icongridsnap
        '
        Me.icongridsnap.CheckOnClick = True
        Me.icongridsnap.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.icongridsnap.Image = CType(resources.GetObject("icongridsnap.Image"), System.Drawing.Image)
        Me.icongridsnap.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.icongridsnap.Name = "icongridsnap"
        Me.icongridsnap.Size = New System.Drawing.Size(24, 28)
        Me.icongridsnap.Text = "グリッドスナップ"
        '
        'iconxsnap
        '
        Me.iconxsnap.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.iconxsnap.Image = CType(resources.GetObject("iconxsnap.Image"), System.Drawing.Image)
        Me.iconxsnap.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.iconxsnap.Name = "iconxsnap"
        Me.iconxsnap.Size = New System.Drawing.Size(24, 28)
        Me.iconxsnap.Text = "Xグリッドスナップ"
        '
        'iconysnap
        '
        Me.iconysnap.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.iconysnap.Image = CType(resources.GetObject("iconysnap.Image"), System.Drawing.Image)
        Me.iconysnap.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.iconysnap.Name = "iconysnap"
        Me.iconysnap.Size = New System.Drawing.Size(24, 28)
        Me.iconysnap.Text = "Yグリッドスナップ"
        '
        'iconcross
        '
        Me.iconcross.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.iconcross.Image = CType(resources.GetObject("iconcross.Image"), System.Drawing.Image)
        Me.iconcross.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.iconcross.Name = "iconcross"
        Me.iconcross.Size = New System.Drawing.Size(24, 28)
        Me.iconcross.Text = "交点スナップ"
        '
        'ToolStripSeparator6
        '
        Me.ToolStripSeparator6.Name = "ToolStripSeparator6"
        Me.ToolStripSeparator6.Size = New System.Drawing.Size(6, 31)
        '
        'iconrect
        '
        Me.iconrect.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.iconrect.Image = CType(resources.GetObject("iconrect.Image"), System.Drawing.Image)
        Me.iconrect.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.iconrect.Name = "iconrect"
        Me.iconrect.Size = New System.Drawing.Size(24, 28)
        Me.iconrect.Text = "矩形・線・点入力モード"
        '
        'iconpoly
        '
        Me.iconpoly.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.iconpoly.Image = CType(resources.GetObject("iconpoly.Image"), System.Drawing.Image)
        Me.iconpoly.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.iconpoly.Name = "iconpoly"
        Me.iconpoly.Size = New System.Drawing.Size(24, 28)
        Me.iconpoly.Text = "多角形入力モード"
        '
        'ToolStripSeparator7
        '
        Me.ToolStripSeparator7.Name = "ToolStripSeparator7"
        Me.ToolStripSeparator7.Size = New System.Drawing.Size(6, 31)
        '
        'icon45
        '
        Me.icon45.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.icon45.Image = CType(resources.GetObject("icon45.Image"), System.Drawing.Image)
        Me.icon45.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.icon45.Name = "icon45"
        Me.icon45.Size = New System.Drawing.Size(24, 28)
        Me.icon45.Text = "角度線"
        Me.icon45.ToolTipText = "角度線"
        '
        'iconcut
        '
        Me.iconcut.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.iconcut.Image = CType(resources.GetObject("iconcut.Image"), System.Drawing.Image)
        Me.iconcut.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.iconcut.Name = "iconcut"
        Me.iconcut.Size = New System.Drawing.Size(24, 28)
        Me.iconcut.Text = "分割"
        Me.iconcut.ToolTipText = "カット"
        '
        'ToolStripSeparator8
        '
        Me.ToolStripSeparator8.Name = "ToolStripSeparator8"
        Me.ToolStripSeparator8.Size = New System.Drawing.Size(6, 31)
        Me.ToolStripSeparator8.Visible = False
        '
        'iconenlarge
        '
        Me.iconenlarge.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.iconenlarge.Image = CType(resources.GetObject("iconenlarge.Image"), System.Drawing.Image)
        Me.iconenlarge.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.iconenlarge.Name = "iconenlarge"
        Me.iconenlarge.Size = New System.Drawing.Size(24, 28)
        Me.iconenlarge.Text = "拡大"
        '
        'iconnormaldraw
        '
        Me.iconnormaldraw.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.iconnormaldraw.Image = CType(resources.GetObject("iconnormaldraw.Image"), System.Drawing.Image)
        Me.iconnormaldraw.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.iconnormaldraw.Name = "iconnormaldraw"
        Me.iconnormaldraw.Size = New System.Drawing.Size(24, 28)
        Me.iconnormaldraw.Text = "標準表示"
        '
        'iconsmall
        '
        Me.iconsmall.BackColor = System.Drawing.SystemColors.Menu
        Me.iconsmall.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.iconsmall.Image = CType(resources.GetObject("iconsmall.Image"), System.Drawing.Image)
        Me.iconsmall.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.iconsmall.Name = "iconsmall"
        Me.iconsmall.Size = New System.Drawing.Size(24, 28)
        Me.iconsmall.Text = "縮小"
        '
        'ToolStrip2
        '
        Me.ToolStrip2.BackColor = System.Drawing.SystemColors.Menu
        Me.ToolStrip2.Font = New System.Drawing.Font("ＭＳ ゴシック", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.ToolStrip2.ImageScalingSize = New System.Drawing.Size(20, 20)
        Me.ToolStrip2.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.zainew, Me.hinnew, Me.jwnew, Me.twnew, Me.zaieasy, Me.hineasy, Me.iconsp1, Me.icontemplate, Me.icondataopen, Me.iconsp2, Me.iconsave, Me.iconsaveas, Me.iconprint, Me.spf0, Me.iconf1, Me.iconf2, Me.iconf3, Me.iconf4, Me.iconf5, Me.spf, Me.memeyuka, Me.memebalc, Me.memeyane, Me.memewall, Me.mempewall, Me.memhasira, Me.memfg, Me.memhari, Me.memkatamoti, Me.memkabe, Me.meminwall, Me.memhojyokabe, Me.memtesuri, Me.memyuka, Me.membalc, Me.memyane, Me.memmune, Me.memyanemen, Me.memmoya, Me.memtuka, Me.memgousei, Me.memkaidan, Me.memzone, Me.memwload, Me.mempload, Me.memev, Me.memrchasira, Me.memrchari, Me.memtmpline, Me.memtmppoint, Me.memsp, Me.undo, Me.redo, Me.ToolStripSeparator13, Me.help, Me.cyan})
        Me.ToolStrip2.Location = New System.Drawing.Point(0, 24)
        Me.ToolStrip2.Name = "ToolStrip2"
        Me.ToolStrip2.Size = New System.Drawing.Size(1377, 27)
        Me.ToolStrip2.Stretch = True
        Me.ToolStrip2.TabIndex = 16
        Me.ToolStrip2.Text = "ToolStrip2"
        '
        'zainew
        '
        Me.zainew.AutoToolTip = False
        Me.zainew.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.zainew.Image = CType(resources.GetObject("zainew.Image"), System.Drawing.Image)
        Me.zainew.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.zainew.Name = "zainew"
        Me.zainew.Size = New System.Drawing.Size(24, 24)
        Me.zainew.Text = "TWZAIRAI新規作成"
        '
        'hinnew
        '
        Me.hinnew.AutoToolTip = False
        Me.hinnew.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.hinnew.Image = CType(resources.GetObject("hinnew.Image"), System.Drawing.Image)
        Me.hinnew.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.hinnew.Name = "hinnew"
        Me.hinnew.Size = New System.Drawing.Size(24, 24)
        Me.hinnew.Text = "TWHINKAKU新規作成"
        '
        'jwnew
        '
        Me.jwnew.AutoToolTip = False
        Me.jwnew.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.jwnew.Image = CType(resources.GetObject("jwnew.Image"), System.Drawing.Image)
        Me.jwnew.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.jwnew.Name = "jwnew"
        Me.jwnew.Size = New System.Drawing.Size(24, 24)
        Me.jwnew.Text = "J-WOOD新規作成"
        '
        'twnew
        '
        Me.twnew.AutoToolTip = False
        Me.twnew.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.twnew.Image = CType(resources.GetObject("twnew.Image"), System.Drawing.Image)
        Me.twnew.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.twnew.Name = "twnew"
        Me.twnew.Size = New System.Drawing.Size(24, 24)
        Me.twnew.Text = "TWWOOD新規作成"
        '
        'zaieasy
        '
        Me.zaieasy.AutoToolTip = False
        Me.zaieasy.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.zaieasy.Image = CType(resources.GetObject("zaieasy.Image"), System.Drawing.Image)
        Me.zaieasy.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.zaieasy.Name = "zaieasy"
        Me.zaieasy.Size = New System.Drawing.Size(24, 24)
        Me.zaieasy.Text = "簡易版ZAIRAI新規作成"
        '
        'hineasy
        '
        Me.hineasy.AutoToolTip = False
        Me.hineasy.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.hineasy.Image = CType(resources.GetObject("hineasy.Image"), System.Drawing.Image)
        Me.hineasy.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.hineasy.Name = "hineasy"
        Me.hineasy.Size = New System.Drawing.Size(24, 24)
        Me.hineasy.Text = "簡易版HINKAKU新規作成"
        '
        'iconsp1
        '
        Me.iconsp1.Name = "iconsp1"
        Me.iconsp1.Size = New System.Drawing.Size(6, 27)
        '
        'icontemplate
        '
        Me.icontemplate.AutoToolTip = False
        Me.icontemplate.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.icontemplate.Image = CType(resources.GetObject("icontemplate.Image"), System.Drawing.Image)
        Me.icontemplate.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.icontemplate.Name = "icontemplate"
        Me.icontemplate.Size = New System.Drawing.Size(24, 24)
        Me.icontemplate.Text = "テンプレートを開く"
        '
        'icondataopen
        '
        Me.icondataopen.AutoToolTip = False
        Me.icondataopen.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.icondataopen.Image = CType(resources.GetObject("icondataopen.Image"), System.Drawing.Image)
        Me.icondataopen.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.icondataopen.Name = "icondataopen"
        Me.icondataopen.Size = New System.Drawing.Size(24, 24)
        Me.icondataopen.Text = "データファイルを開く"
        '
        'iconsp2
        '
        Me.iconsp2.Name = "iconsp2"
        Me.iconsp2.Size = New System.Drawing.Size(6, 27)
        '
        'iconsave
        '
        Me.iconsave.AutoToolTip = False
        Me.iconsave.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.iconsave.Image = CType(resources.GetObject("iconsave.Image"), System.Drawing.Image)
        Me.iconsave.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.iconsave.Name = "iconsave"
        Me.iconsave.Size = New System.Drawing.Size(24, 24)
        Me.iconsave.Text = "上書き保存"
        '
        'iconsaveas
        '
        Me.iconsaveas.AutoToolTip = False
        Me.iconsaveas.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.iconsaveas.Image = CType(resources.GetObject("iconsaveas.Image"), System.Drawing.Image)
        Me.iconsaveas.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.iconsaveas.Name = "iconsaveas"
        Me.iconsaveas.Size = New System.Drawing.Size(24, 24)
        Me.iconsaveas.Text = "名前を付けて保存"
        '
        'iconprint
        '
        Me.iconprint.AutoToolTip = False
        Me.iconprint.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.iconprint.Image = CType(resources.GetObject("iconprint.Image"), System.Drawing.Image)
        Me.iconprint.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.iconprint.Name = "iconprint"
        Me.iconprint.Size = New System.Drawing.Size(24, 24)
        Me.iconprint.Text = "一貫印刷"
        '
        'spf0
        '
        Me.spf0.Name = "spf0"
        Me.spf0.Size = New System.Drawing.Size(6, 27)
        Me.spf0.Visible = False
        '
        'iconf1
        '
        Me.iconf1.AutoToolTip = False
        Me.iconf1.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.iconf1.Image = CType(resources.GetObject("iconf1.Image"), System.Drawing.Image)
        Me.iconf1.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.iconf1.Name = "iconf1"
        Me.iconf1.Size = New System.Drawing.Size(24, 24)
        Me.iconf1.Text = "1F"
        Me.iconf1.Visible = False
        '
        'iconf2
        '
        Me.iconf2.AutoToolTip = False
        Me.iconf2.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.iconf2.Image = CType(resources.GetObject("iconf2.Image"), System.Drawing.Image)
        Me.iconf2.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.iconf2.Name = "iconf2"
        Me.iconf2.Size = New System.Drawing.Size(24, 24)
        Me.iconf2.Text = "2F"
        Me.iconf2.Visible = False
        '
        'iconf3
        '
        Me.iconf3.AutoToolTip = False
        Me.iconf3.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.iconf3.Image = CType(resources.GetObject("iconf3.Image"), System.Drawing.Image)
        Me.iconf3.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.iconf3.Name = "iconf3"
        Me.iconf3.Size = New System.Drawing.Size(24, 24)
        Me.iconf3.Text = "3F"
        Me.iconf3.Visible = False
        '
        'iconf4
        '
        Me.iconf4.AutoToolTip = False
        Me.iconf4.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.iconf4.Image = CType(resources.GetObject("iconf4.Image"), System.Drawing.Image)
        Me.iconf4.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.iconf4.Name = "iconf4"
        Me.iconf4.Size = New System.Drawing.Size(24, 24)
        Me.iconf4.Text = "4F"
        Me.iconf4.Visible = False
        '
        'iconf5
        '
        Me.iconf5.AutoToolTip = False
        Me.iconf5.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.iconf5.Image = CType(resources.GetObject("iconf5.Image"), System.Drawing.Image)
        Me.iconf5.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.iconf5.Name = "iconf5"
        Me.iconf5.Size = New System.Drawing.Size(24, 24)
        Me.iconf5.Text = "5F"
        Me.iconf5.Visible = False
        '
        'spf
        '
        Me.spf.Name = "spf"
        Me.spf.Size = New System.Drawing.Size(6, 27)
        Me.spf.Visible = False
        '
        'memeyuka
        '
        Me.memeyuka.AutoToolTip = False
        Me.memeyuka.CheckOnClick = True
        Me.memeyuka.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.memeyuka.Image = CType(resources.GetObject("memeyuka.Image"), System.Drawing.Image)
        Me.memeyuka.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.memeyuka.Name = "memeyuka"
        Me.memeyuka.Size = New System.Drawing.Size(24, 24)
        Me.memeyuka.Text = "地震床"
        Me.memeyuka.Visible = False
        '
        'memebalc
        '
        Me.memebalc.AutoToolTip = False
        Me.memebalc.CheckOnClick = True
        Me.memebalc.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.memebalc.Image = CType(resources.GetObject("memebalc.Image"), System.Drawing.Image)
        Me.memebalc.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.memebalc.Name = "memebalc"
        Me.memebalc.Size = New System.Drawing.Size(24, 24)
        Me.memebalc.Text = "地震バルコニー"
        Me.memebalc.Visible = False
        '
        'memeyane
        '
        Me.memeyane.AutoToolTip = False
        Me.memeyane.BackColor = System.Drawing.SystemColors.MenuBar
        Me.memeyane.CheckOnClick = True
        Me.memeyane.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.memeyane.Image = CType(resources.GetObject("memeyane.Image"), System.Drawing.Image)
        Me.memeyane.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.memeyane.Name = "memeyane"
        Me.memeyane.Size = New System.Drawing.Size(24, 24)
        Me.memeyane.Text = "地震屋根"
        Me.memeyane.Visible = False
        '
        'memewall
        '
        Me.memewall.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.memewall.Image = CType(resources.GetObject("memewall.Image"), System.Drawing.Image)
        Me.memewall.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.memewall.Name = "memewall"
        Me.memewall.Size = New System.Drawing.Size(24, 24)
        Me.memewall.Text = "耐力壁"
        Me.memewall.Visible = False
        '
        'mempewall
        '
        Me.mempewall.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.mempewall.Image = CType(resources.GetObject("mempewall.Image"), System.Drawing.Image)
        Me.mempewall.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.mempewall.Name = "mempewall"
        Me.mempewall.Size = New System.Drawing.Size(24, 24)
        Me.mempewall.Text = "準耐力壁"
        Me.mempewall.Visible = False
        '
        'memhasira
        '
        Me.memhasira.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.memhasira.Image = CType(resources.GetObject("memhasira.Image"), System.Drawing.Image)
        Me.memhasira.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.memhasira.Name = "memhasira"
        Me.memhasira.Size = New System.Drawing.Size(24, 24)
        Me.memhasira.Text = "柱"
        Me.memhasira.Visible = False
        '
        'memfg
        '
        Me.memfg.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.memfg.Image = CType(resources.GetObject("memfg.Image"), System.Drawing.Image)
        Me.memfg.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.memfg.Name = "memfg"
        Me.memfg.Size = New System.Drawing.Size(24, 24)
        Me.memfg.Text = "基礎"
        Me.memfg.Visible = False
        '
        'memhari
        '
        Me.memhari.BackColor = System.Drawing.SystemColors.MenuBar
        Me.memhari.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.memhari.Image = CType(resources.GetObject("memhari.Image"), System.Drawing.Image)
        Me.memhari.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.memhari.Name = "memhari"
        Me.memhari.Size = New System.Drawing.Size(24, 24)
        Me.memhari.Text = "梁"
        Me.memhari.Visible = False
        '
        'memkatamoti
        '
        Me.memkatamoti.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.memkatamoti.Image = CType(resources.GetObject("memkatamoti.Image"), System.Drawing.Image)
        Me.memkatamoti.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.memkatamoti.Name = "memkatamoti"
        Me.memkatamoti.Size = New System.Drawing.Size(24, 24)
        Me.memkatamoti.Text = "片持梁"
        Me.memkatamoti.Visible = False
        '
        'memkabe
        '
        Me.memkabe.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.memkabe.Image = CType(resources.GetObject("memkabe.Image"), System.Drawing.Image)
        Me.memkabe.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.memkabe.Name = "memkabe"
        Me.memkabe.Size = New System.Drawing.Size(24, 24)
        Me.memkabe.Text = "外壁"
        Me.memkabe.Visible = False
        '
        'meminwall
        '
        Me.meminwall.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.meminwall.Image = CType(resources.GetObject("meminwall.Image"), System.Drawing.Image)
        Me.meminwall.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.meminwall.Name = "meminwall"
        Me.meminwall.Size = New System.Drawing.Size(24, 24)
        Me.meminwall.Text = "内壁"
        Me.meminwall.Visible = False
        '
        'memhojyokabe
        '
        Me.memhojyokabe.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.memhojyokabe.Image = CType(resources.GetObject("memhojyokabe.Image"), System.Drawing.Image)
        Me.memhojyokabe.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.memhojyokabe.Name = "memhojyokabe"
        Me.memhojyokabe.Size = New System.Drawing.Size(24, 24)
        Me.memhojyokabe.Text = "補助壁"
        Me.memhojyokabe.Visible = False
        '
        'memtesuri
        '
        Me.memtesuri.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.memtesuri.Image = CType(resources.GetObject("memtesuri.Image"), System.Drawing.Image)
        Me.memtesuri.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.memtesuri.Name = "memtesuri"
        Me.memtesuri.Size = New System.Drawing.Size(24, 24)
        Me.memtesuri.Text = "手摺"
        Me.memtesuri.Visible = False
        '
        'memyuka
        '
        Me.memyuka.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.memyuka.Image = CType(resources.GetObject("memyuka.Image"), System.Drawing.Image)
        Me.memyuka.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.memyuka.Name = "memyuka"
        Me.memyuka.Size = New System.Drawing.Size(24, 24)
        Me.memyuka.Text = "床"
        Me.memyuka.Visible = False
        '
        'membalc
        '
        Me.membalc.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.membalc.Image = CType(resources.GetObject("membalc.Image"), System.Drawing.Image)
        Me.membalc.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.membalc.Name = "membalc"
        Me.membalc.Size = New System.Drawing.Size(24, 24)
        Me.membalc.Text = "バルコニー"
        Me.membalc.Visible = False
        '
        'memyane
        '
        Me.memyane.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.memyane.Image = CType(resources.GetObject("memyane.Image"), System.Drawing.Image)
        Me.memyane.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.memyane.Name = "memyane"
        Me.memyane.Size = New System.Drawing.Size(24, 24)
        Me.memyane.Text = "屋根"
        Me.memyane.Visible = False
        '
        'memmune
        '
        Me.memmune.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.memmune.Image = CType(resources.GetObject("memmune.Image"), System.Drawing.Image)
        Me.memmune.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.memmune.Name = "memmune"
        Me.memmune.Size = New System.Drawing.Size(24, 24)
        Me.memmune.Text = "面データ"
        Me.memmune.Visible = False
        '
        'memyanemen
        '
        Me.memyanemen.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.memyanemen.Image = CType(resources.GetObject("memyanemen.Image"), System.Drawing.Image)
        Me.memyanemen.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.memyanemen.Name = "memyanemen"
        Me.memyanemen.Size = New System.Drawing.Size(24, 24)
        Me.memyanemen.Text = "屋根面"
        Me.memyanemen.Visible = False
        '
        'memmoya
        '
        Me.memmoya.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.memmoya.Image = CType(resources.GetObject("memmoya.Image"), System.Drawing.Image)
        Me.memmoya.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.memmoya.Name = "memmoya"
        Me.memmoya.Size = New System.Drawing.Size(24, 24)
        Me.memmoya.Text = "母屋"
        Me.memmoya.Visible = False
        '
        'memtuka
        '
        Me.memtuka.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.memtuka.Image = CType(resources.GetObject("memtuka.Image"), System.Drawing.Image)
        Me.memtuka.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.memtuka.Name = "memtuka"
        Me.memtuka.Size = New System.Drawing.Size(24, 24)
        Me.memtuka.Text = "束"
        Me.memtuka.Visible = False
        '
        'memgousei
        '
        Me.memgousei.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.memgousei.Image = CType(resources.GetObject("memgousei.Image"), System.Drawing.Image)
        Me.memgousei.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.memgousei.Name = "memgousei"
        Me.memgousei.Size = New System.Drawing.Size(24, 24)
        Me.memgousei.Text = "床剛性"
        Me.memgousei.Visible = False
        '
        'memkaidan
        '
        Me.memkaidan.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.memkaidan.Image = CType(resources.GetObject("memkaidan.Image"), System.Drawing.Image)
        Me.memkaidan.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.memkaidan.Name = "memkaidan"
        Me.memkaidan.Size = New System.Drawing.Size(24, 24)
        Me.memkaidan.Text = "吹抜・階段"
        Me.memkaidan.Visible = False
        '
        'memzone
        '
        Me.memzone.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.memzone.Image = CType(resources.GetObject("memzone.Image"), System.Drawing.Image)
        Me.memzone.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.memzone.Name = "memzone"
        Me.memzone.Size = New System.Drawing.Size(24, 24)
        Me.memzone.Text = "ゾーニング"
        Me.memzone.Visible = False
        '
        'memwload
        '
        Me.memwload.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.memwload.Image = CType(resources.GetObject("memwload.Image"), System.Drawing.Image)
        Me.memwload.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.memwload.Name = "memwload"
        Me.memwload.Size = New System.Drawing.Size(24, 24)
        Me.memwload.Text = "分布荷重"
        Me.memwload.Visible = False
        '
        'mempload
        '
        Me.mempload.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.mempload.Image = CType(resources.GetObject("mempload.Image"), System.Drawing.Image)
        Me.mempload.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.mempload.Name = "mempload"
        Me.mempload.Size = New System.Drawing.Size(24, 24)
        Me.mempload.Text = "集中荷重"
        Me.mempload.Visible = False
        '
        'memev
        '
        Me.memev.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.memev.Image = CType(resources.GetObject("memev.Image"), System.Drawing.Image)
        Me.memev.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.memev.Name = "memev"
        Me.memev.Size = New System.Drawing.Size(24, 24)
        Me.memev.Text = "ホームエレベータ"
        Me.memev.Visible = False
        '
        'memrchasira
        '
        Me.memrchasira.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.memrchasira.Image = CType(resources.GetObject("memrchasira.Image"), System.Drawing.Image)
        Me.memrchasira.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.memrchasira.Name = "memrchasira"
        Me.memrchasira.Size = New System.Drawing.Size(24, 24)
        Me.memrchasira.Text = "混構造柱"
        Me.memrchasira.Visible = False
        '
        'memrchari
        '
        Me.memrchari.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.memrchari.Image = CType(resources.GetObject("memrchari.Image"), System.Drawing.Image)
        Me.memrchari.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.memrchari.Name = "memrchari"
        Me.memrchari.Size = New System.Drawing.Size(24, 24)
        Me.memrchari.Text = "混構造梁"
        Me.memrchari.Visible = False
        '
        'memtmpline
        '
        Me.memtmpline.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.memtmpline.Image = CType(resources.GetObject("memtmpline.Image"), System.Drawing.Image)
        Me.memtmpline.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.memtmpline.Name = "memtmpline"
        Me.memtmpline.Size = New System.Drawing.Size(24, 24)
        Me.memtmpline.Text = "仮線"
        Me.memtmpline.Visible = False
        '
        'memtmppoint
        '
        Me.memtmppoint.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.memtmppoint.Image = CType(resources.GetObject("memtmppoint.Image"), System.Drawing.Image)
        Me.memtmppoint.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.memtmppoint.Name = "memtmppoint"
        Me.memtmppoint.Size = New System.Drawing.Size(24, 24)
        Me.memtmppoint.Text = "仮点"
        Me.memtmppoint.Visible = False
        '
        'memsp
        '
        Me.memsp.Name = "memsp"
        Me.memsp.Size = New System.Drawing.Size(6, 27)
        '
        'undo
        '
        Me.undo.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.undo.Enabled = False
        Me.undo.Image = CType(resources.GetObject("undo.Image"), System.Drawing.Image)
        Me.undo.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.undo.Name = "undo"
        Me.undo.Size = New System.Drawing.Size(24, 24)
        Me.undo.Text = "やり直し"
        '
        'redo
        '
        Me.redo.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.redo.Enabled = False
        Me.redo.Image = CType(resources.GetObject("redo.Image"), System.Drawing.Image)
        Me.redo.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.redo.Name = "redo"
        Me.redo.Size = New System.Drawing.Size(24, 24)
        Me.redo.Text = "やり直しのやり直し"
        '
        'ToolStripSeparator13
        '
        Me.ToolStripSeparator13.Name = "ToolStripSeparator13"
        Me.ToolStripSeparator13.Size = New System.Drawing.Size(6, 27)
        '
        'help
        '
        Me.help.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.help.Image = CType(resources.GetObject("help.Image"), System.Drawing.Image)
        Me.help.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.help.Name = "help"
        Me.help.Size = New System.Drawing.Size(24, 24)
        Me.help.Text = "ヘルプを開く"
        '
        'cyan
        '
        Me.cyan.BackColor = System.Drawing.Color.Cyan
        Me.cyan.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Text
        Me.cyan.Image = CType(resources.GetObject("cyan.Image"), System.Drawing.Image)
        Me.cyan.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.cyan.Name = "cyan"
        Me.cyan.Size = New System.Drawing.Size(23, 24)
        Me.cyan.Text = "F"
        Me.cyan.Visible = False
        '
        'tooltippanel
        '
        Me.tooltippanel.BackColor = System.Drawing.Color.Transparent
        Me.tooltippanel.Controls.Add(Me.tooltippanel2)
        Me.tooltippanel.Location = New System.Drawing.Point(28, 213)
        Me.tooltippanel.Name = "tooltippanel"
        Me.tooltippanel.Size = New System.Drawing.Size(243, 32)
        Me.tooltippanel.TabIndex = 6
        '
        'tooltippanel2
        '
        Me.tooltippanel2.BackColor = System.Drawing.Color.Gainsboro
        Me.tooltippanel2.Controls.Add(Me.tooltiplabel)
        Me.tooltippanel2.Location = New System.Drawing.Point(13, 8)
        Me.tooltippanel2.Name = "tooltippanel2"
        Me.tooltippanel2.Size = New System.Drawing.Size(227, 24)
        Me.tooltippanel2.TabIndex = 0
        '
        'tooltiplabel
        '
        Me.tooltiplabel.AutoSize = True
        Me.tooltiplabel.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.tooltiplabel.ForeColor = System.Drawing.Color.Red
        Me.tooltiplabel.Location = New System.Drawing.Point(3, 0)
        Me.tooltiplabel.Name = "tooltiplabel"
        Me.tooltiplabel.Size = New System.Drawing.Size(205, 15)
        Me.tooltiplabel.TabIndex = 1
        Me.tooltiplabel.Text = "ツールバーボタンツールヒント"
        '
        'lblmsg
        '
        Me.lblmsg.AutoSize = True
        Me.lblmsg.Font = New System.Drawing.Font("ＭＳ ゴシック", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.lblmsg.Location = New System.Drawing.Point(102, 132)
        Me.lblmsg.Name = "lblmsg"
        Me.lblmsg.Size = New System.Drawing.Size(55, 13)
        Me.lblmsg.TabIndex = 2
        Me.lblmsg.Text = "lblmsg"
        '
        'PicDraw
        '
        Me.PicDraw.BackColor = System.Drawing.SystemColors.Window
        Me.PicDraw.Dock = System.Windows.Forms.DockStyle.Fill
        Me.PicDraw.Location = New System.Drawing.Point(0, 0)
        Me.PicDraw.Name = "PicDraw"
        Me.PicDraw.Size = New System.Drawing.Size(1154, 606)
        Me.PicDraw.TabIndex = 1
        Me.PicDraw.TabStop = False
        '
        'PanelToolBar
        '
        Me.PanelToolBar.Controls.Add(Me.ToolStrip1)
        Me.PanelToolBar.Dock = System.Windows.Forms.DockStyle.Top
        Me.PanelToolBar.Location = New System.Drawing.Point(0, 51)
        Me.PanelToolBar.Name = "PanelToolBar"
        Me.PanelToolBar.Size = New System.Drawing.Size(1377, 31)
        Me.PanelToolBar.TabIndex = 21
        '
        'SplitContainer1
        '
        Me.SplitContainer1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.SplitContainer1.Location = New System.Drawing.Point(0, 82)
        Me.SplitContainer1.Name = "SplitContainer1"
        '
        'SplitContainer1.Panel1
        '
        Me.SplitContainer1.Panel1.BackColor = System.Drawing.SystemColors.Window
        Me.SplitContainer1.Panel1.Controls.Add(Me.tooltippanel)
        Me.SplitContainer1.Panel1.Controls.Add(Me.lblmsg)
        Me.SplitContainer1.Panel1.Controls.Add(Me.PicDraw)
        '
        'SplitContainer1.Panel2
        '
        Me.SplitContainer1.Panel2.BackColor = System.Drawing.SystemColors.Window
        Me.SplitContainer1.Size = New System.Drawing.Size(1377, 606)
        Me.SplitContainer1.SplitterDistance = 1154
        Me.SplitContainer1.SplitterWidth = 1
        Me.SplitContainer1.TabIndex = 23
        '
        'ContextMenurecent
        '
        Me.ContextMenurecent.ImageScalingSize = New System.Drawing.Size(20, 20)
        Me.ContextMenurecent.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.recentdel, Me.recentcancel})
        Me.ContextMenurecent.Name = "ContextMenuStrip1"
        Me.ContextMenurecent.Size = New System.Drawing.Size(121, 48)
        '
        'recentdel
        '
        Me.recentdel.Name = "recentdel"
        Me.recentdel.Size = New System.Drawing.Size(120, 22)
        Me.recentdel.Text = "削除"
        '
        'recentcancel
        '
        Me.recentcancel.Name = "recentcancel"
        Me.recentcancel.Size = New System.Drawing.Size(120, 22)
        Me.recentcancel.Text = "キャンセル"
        '
        'Taomainin
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(7.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.SystemColors.Window
        Me.ClientSize = New System.Drawing.Size(1377, 710)
        Me.Controls.Add(Me.SplitContainer1)
        Me.Controls.Add(Me.PanelToolBar)
        Me.Controls.Add(Me.ToolStrip2)
        Me.Controls.Add(Me.StatusStrip1)
        Me.Controls.Add(Me.MenuStrip1)
        Me.Font = New System.Drawing.Font("ＭＳ ゴシック", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.KeyPreview = True
        Me.MainMenuStrip = Me.MenuStrip1
        Me.Margin = New System.Windows.Forms.Padding(2, 3, 2, 3)
        Me.MinimumSize = New System.Drawing.Size(1100, 700)
        Me.Name = "Taomainin"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "TAOWOOD4"
        Me.StatusStrip1.ResumeLayout(False)
        Me.StatusStrip1.PerformLayout()
        Me.MenuStrip1.ResumeLayout(False)
        Me.MenuStrip1.PerformLayout()
        Me.ToolStrip1.ResumeLayout(False)
        Me.ToolStrip1.PerformLayout()
        Me.ToolStrip2.ResumeLayout(False)
        Me.ToolStrip2.PerformLayout()
        Me.tooltippanel.ResumeLayout(False)
        Me.tooltippanel2.ResumeLayout(False)
        Me.tooltippanel2.PerformLayout()
        CType(Me.PicDraw, System.ComponentModel.ISupportInitialize).EndInit()
        Me.PanelToolBar.ResumeLayout(False)
        Me.SplitContainer1.Panel1.ResumeLayout(False)
        Me.SplitContainer1.Panel1.PerformLayout()
        CType(Me.SplitContainer1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.SplitContainer1.ResumeLayout(False)
        Me.ContextMenurecent.ResumeLayout(False)
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub

End Class
