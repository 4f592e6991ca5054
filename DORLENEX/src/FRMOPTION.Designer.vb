<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class Frmoption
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(Frmoption))
        Me.TabControl1 = New System.Windows.Forms.TabControl()
        Me.Tabfolder = New System.Windows.Forms.TabPage()
        Me.Label23 = New System.Windows.Forms.Label()
        Me.Label5 = New System.Windows.Forms.Label()
        Me.combfolder = New System.Windows.Forms.ComboBox()
        Me.cmdfolder = New System.Windows.Forms.Button()
        Me.txtfolder = New System.Windows.Forms.TextBox()
        Me.TaoListViewFolder = New cyvaRia.TaoListView()
        Me.Label9 = New System.Windows.Forms.Label()
        Me.Label7 = New System.Windows.Forms.Label()
        Me.lblfolderdraw = New System.Windows.Forms.Label()
        Me.txtfolderdata = New System.Windows.Forms.TextBox()
        Me.Tabtwi = New System.Windows.Forms.TabPage()
        Me.Label24 = New System.Windows.Forms.Label()
        Me.cmbtwi = New System.Windows.Forms.ComboBox()
        Me.cmdtwifile = New System.Windows.Forms.Button()
        Me.txttwifile = New System.Windows.Forms.TextBox()
        Me.TaoListViewTwi = New cyvaRia.TaoListView()
        Me.Label10 = New System.Windows.Forms.Label()
        Me.txttwi = New System.Windows.Forms.TextBox()
        Me.Tabsiyou = New System.Windows.Forms.TabPage()
        Me.Label25 = New System.Windows.Forms.Label()
        Me.cmbsiyou = New System.Windows.Forms.ComboBox()
        Me.cmdsiyou = New System.Windows.Forms.Button()
        Me.txtfilename = New System.Windows.Forms.TextBox()
        Me.TaoListViewSiyou = New cyvaRia.TaoListView()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.txtsiyouname = New System.Windows.Forms.TextBox()
        Me.Tabsankou = New System.Windows.Forms.TabPage()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.cmdgetfolder = New System.Windows.Forms.Button()
        Me.txtsankoufolder = New System.Windows.Forms.TextBox()
        Me.Label6 = New System.Windows.Forms.Label()
        Me.TaoListViewsankou = New cyvaRia.TaoListView()
        Me.Tabdesiner = New System.Windows.Forms.TabPage()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.Label21 = New System.Windows.Forms.Label()
        Me.Label22 = New System.Windows.Forms.Label()
        Me.txtDesigner = New System.Windows.Forms.TextBox()
        Me.Label92 = New System.Windows.Forms.Label()
        Me.Label91 = New System.Windows.Forms.Label()
        Me.txtDesignerNo = New System.Windows.Forms.TextBox()
        Me.Label83 = New System.Windows.Forms.Label()
        Me.txtDesignerReg = New System.Windows.Forms.TextBox()
        Me.cmbLicence = New System.Windows.Forms.ComboBox()
        Me.Label82 = New System.Windows.Forms.Label()
        Me.TaoListViewdesiner = New cyvaRia.TaoListView()
        Me.Tabetc = New System.Windows.Forms.TabPage()
        Me.Label20 = New System.Windows.Forms.Label()
        Me.chkBold = New System.Windows.Forms.CheckBox()
        Me.lblprinter = New System.Windows.Forms.Label()
        Me.Label19 = New System.Windows.Forms.Label()
        Me.cmbprinter = New System.Windows.Forms.ComboBox()
        Me.Label18 = New System.Windows.Forms.Label()
        Me.Label12 = New System.Windows.Forms.Label()
        Me.txtdiffdayes = New System.Windows.Forms.TextBox()
        Me.Label17 = New System.Windows.Forms.Label()
        Me.Label11 = New System.Windows.Forms.Label()
        Me.txtbrowserpath = New System.Windows.Forms.TextBox()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.Label13 = New System.Windows.Forms.Label()
        Me.txtbackuppit = New System.Windows.Forms.TextBox()
        Me.Label14 = New System.Windows.Forms.Label()
        Me.Label15 = New System.Windows.Forms.Label()
        Me.txtfontsize = New System.Windows.Forms.TextBox()
        Me.Label16 = New System.Windows.Forms.Label()
        Me.lblmsg = New System.Windows.Forms.Label()
        Me.Label8 = New System.Windows.Forms.Label()
        Me.TabControl1.SuspendLayout()
        Me.Tabfolder.SuspendLayout()
        Me.Tabtwi.SuspendLayout()
        Me.Tabsiyou.SuspendLayout()
        Me.Tabsankou.SuspendLayout()
        Me.Tabdesiner.SuspendLayout()
        Me.Tabetc.SuspendLayout()
        Me.SuspendLayout()
        '
        'TabControl1
        '
        Me.TabControl1.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.TabControl1.Controls.Add(Me.Tabfolder)
        Me.TabControl1.Controls.Add(Me.Tabtwi)
        Me.TabControl1.Controls.Add(Me.Tabsiyou)
        Me.TabControl1.Controls.Add(Me.Tabsankou)
        Me.TabControl1.Controls.Add(Me.Tabdesiner)
        Me.TabControl1.Controls.Add(Me.Tabetc)
        Me.TabControl1.Location = New System.Drawing.Point(0, 25)
        Me.TabControl1.Multiline = True
        Me.TabControl1.Name = "TabControl1"
        Me.TabControl1.SelectedIndex = 0
        Me.TabControl1.Size = New System.Drawing.Size(754, 452)
        Me.TabControl1.SizeMode = System.Windows.Forms.TabSizeMode.FillToRight
        Me.TabControl1.TabIndex = 0
        '
        'Tabfolder
        '
        Me.Tabfolder.Controls.Add(Me.Label23)
        Me.Tabfolder.Controls.Add(Me.Label5)
        Me.Tabfolder.Controls.Add(Me.combfolder)
        Me.Tabfolder.Controls.Add(Me.cmdfolder)
        Me.Tabfolder.Controls.Add(Me.txtfolder)
        Me.Tabfolder.Controls.Add(Me.TaoListViewFolder)
        Me.Tabfolder.Controls.Add(Me.Label9)
        Me.Tabfolder.Controls.Add(Me.Label7)
        Me.Tabfolder.Controls.Add(Me.lblfolderdraw)
        Me.Tabfolder.Controls.Add(Me.txtfolderdata)
        Me.Tabfolder.Location = New System.Drawing.Point(4, 23)
        Me.Tabfolder.Name = "Tabfolder"
        Me.Tabfolder.Size = New System.Drawing.Size(746, 425)
        Me.Tabfolder.TabIndex = 0
        Me.Tabfolder.Text = " データ保存フォルダー "
        Me.Tabfolder.UseVisualStyleBackColor = True
        '
        'Label23
        '
        Me.Label23.AutoSize = True
        Me.Label23.ForeColor = System.Drawing.Color.Blue
        Me.Label23.Location = New System.Drawing.Point(25, 298)
        Me.Label23.Name = "Label23"
        Me.Label23.Size = New System.Drawing.Size(399, 13)
        Me.Label23.TabIndex = 33
        Me.Label23.Text = "行データを削除すると次回表示時に既定フォルダーとなります"
        '
        'Label5
        '
        Me.Label5.AutoSize = True
        Me.Label5.ForeColor = System.Drawing.Color.Blue
        Me.Label5.Location = New System.Drawing.Point(25, 15)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(483, 13)
        Me.Label5.TabIndex = 31
        Me.Label5.Text = "データ種別の行を選択して「フォルダの選択」し、「編集」で設定ください"
        '
        'combfolder
        '
        Me.combfolder.DrawMode = System.Windows.Forms.DrawMode.OwnerDrawFixed
        Me.combfolder.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.combfolder.FormattingEnabled = True
        Me.combfolder.Location = New System.Drawing.Point(26, 259)
        Me.combfolder.Name = "combfolder"
        Me.combfolder.Size = New System.Drawing.Size(164, 21)
        Me.combfolder.TabIndex = 30
        '
        'cmdfolder
        '
        Me.cmdfolder.Location = New System.Drawing.Point(587, 256)
        Me.cmdfolder.Name = "cmdfolder"
        Me.cmdfolder.Size = New System.Drawing.Size(141, 25)
        Me.cmdfolder.TabIndex = 29
        Me.cmdfolder.Text = "フォルダーの選択"
        Me.cmdfolder.UseVisualStyleBackColor = True
        '
        'txtfolder
        '
        Me.txtfolder.BackColor = System.Drawing.SystemColors.Window
        Me.txtfolder.Location = New System.Drawing.Point(196, 259)
        Me.txtfolder.Name = "txtfolder"
        Me.txtfolder.ReadOnly = True
        Me.txtfolder.Size = New System.Drawing.Size(381, 20)
        Me.txtfolder.TabIndex = 28
        '
        'TaoListViewFolder
        '
        Me.TaoListViewFolder.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.TaoListViewFolder.ButtonABackColor = System.Drawing.SystemColors.Control
        Me.TaoListViewFolder.ButtonAText = "ButtonA"
        Me.TaoListViewFolder.ButtonBBackColor = System.Drawing.SystemColors.Control
        Me.TaoListViewFolder.ButtonBText = "ButtonB"
        Me.TaoListViewFolder.ButtonCBackColor = System.Drawing.SystemColors.Control
        Me.TaoListViewFolder.ButtonCText = "ButtonC"
        Me.TaoListViewFolder.ButtonDBackColor = System.Drawing.SystemColors.Control
        Me.TaoListViewFolder.ButtonDText = "ButtonD"
        Me.TaoListViewFolder.ButtonEBackColor = System.Drawing.SystemColors.Control
        Me.TaoListViewFolder.ButtonEText = "ButtonE"
        Me.TaoListViewFolder.ColumnWidthFix = False
        Me.TaoListViewFolder.DelButtonText = "[削除]"
        Me.TaoListViewFolder.Font = New System.Drawing.Font("ＭＳ ゴシック", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.TaoListViewFolder.FullLineEnabled = True
        Me.TaoListViewFolder.Location = New System.Drawing.Point(8, 40)
        Me.TaoListViewFolder.Margin = New System.Windows.Forms.Padding(0, 0, 3, 0)
        Me.TaoListViewFolder.Name = "TaoListViewFolder"
        Me.TaoListViewFolder.OwnerDraw = True
        Me.TaoListViewFolder.Size = New System.Drawing.Size(731, 200)
        Me.TaoListViewFolder.TabIndex = 27
        Me.TaoListViewFolder.TaoAddButtonText = "[追加]"
        Me.TaoListViewFolder.TaoAddButtonVisible = False
        Me.TaoListViewFolder.TaoEditButtonText = "[ 編集 ]"
        Me.TaoListViewFolder.TaoFullLineButtonVisible = False
        Me.TaoListViewFolder.TaoKeyUpDownEnabled = True
        Me.TaoListViewFolder.TaoMulutiLineButtonVisible = False
        Me.TaoListViewFolder.TaoRedoButtonEnabled = False
        Me.TaoListViewFolder.TaoShowItemsCount = 5
        Me.TaoListViewFolder.TaoSortButtonVisible = False
        Me.TaoListViewFolder.TaoUndoButtonEnabled = False
        Me.TaoListViewFolder.TaoUpDnButtonVisible = False
        Me.TaoListViewFolder.TopIndexKeep = False
        Me.TaoListViewFolder.UpDownIndex = -1
        Me.TaoListViewFolder.UseItemStyle = True
        '
        'Label9
        '
        Me.Label9.AutoSize = True
        Me.Label9.ForeColor = System.Drawing.Color.Blue
        Me.Label9.Location = New System.Drawing.Point(25, 323)
        Me.Label9.Name = "Label9"
        Me.Label9.Size = New System.Drawing.Size(672, 13)
        Me.Label9.TabIndex = 26
        Me.Label9.Text = "JW-CADフォルダーは外部変形バッチファイル(tw-jw.bat)のある当アプリの\jwwフォルダーを設定ください"
        '
        'Label7
        '
        Me.Label7.AutoSize = True
        Me.Label7.ForeColor = System.Drawing.Color.Red
        Me.Label7.Location = New System.Drawing.Point(23, 379)
        Me.Label7.Name = "Label7"
        Me.Label7.Size = New System.Drawing.Size(301, 13)
        Me.Label7.TabIndex = 22
        Me.Label7.Text = "作業データフォルダーは起動時、空にします。"
        '
        'lblfolderdraw
        '
        Me.lblfolderdraw.AutoSize = True
        Me.lblfolderdraw.ForeColor = System.Drawing.Color.Blue
        Me.lblfolderdraw.Location = New System.Drawing.Point(25, 345)
        Me.lblfolderdraw.Name = "lblfolderdraw"
        Me.lblfolderdraw.Size = New System.Drawing.Size(441, 13)
        Me.lblfolderdraw.TabIndex = 16
        Me.lblfolderdraw.Text = "DXFデータフォルダーはDXFファイルの保存フォルダーを設定ください"
        Me.lblfolderdraw.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'txtfolderdata
        '
        Me.txtfolderdata.BackColor = System.Drawing.SystemColors.Window
        Me.txtfolderdata.Location = New System.Drawing.Point(26, 259)
        Me.txtfolderdata.Name = "txtfolderdata"
        Me.txtfolderdata.ReadOnly = True
        Me.txtfolderdata.Size = New System.Drawing.Size(164, 20)
        Me.txtfolderdata.TabIndex = 32
        '
        'Tabtwi
        '
        Me.Tabtwi.Controls.Add(Me.Label24)
        Me.Tabtwi.Controls.Add(Me.cmbtwi)
        Me.Tabtwi.Controls.Add(Me.cmdtwifile)
        Me.Tabtwi.Controls.Add(Me.txttwifile)
        Me.Tabtwi.Controls.Add(Me.TaoListViewTwi)
        Me.Tabtwi.Controls.Add(Me.Label10)
        Me.Tabtwi.Controls.Add(Me.txttwi)
        Me.Tabtwi.Location = New System.Drawing.Point(4, 23)
        Me.Tabtwi.Name = "Tabtwi"
        Me.Tabtwi.Size = New System.Drawing.Size(746, 425)
        Me.Tabtwi.TabIndex = 1
        Me.Tabtwi.Text = " 既定設定ファイル "
        Me.Tabtwi.UseVisualStyleBackColor = True
        '
        'Label24
        '
        Me.Label24.AutoSize = True
        Me.Label24.ForeColor = System.Drawing.Color.Blue
        Me.Label24.Location = New System.Drawing.Point(25, 300)
        Me.Label24.Name = "Label24"
        Me.Label24.Size = New System.Drawing.Size(385, 13)
        Me.Label24.TabIndex = 34
        Me.Label24.Text = "行データを削除すると次回表示時に既定ファイルとなります"
        '
        'cmbtwi
        '
        Me.cmbtwi.DrawMode = System.Windows.Forms.DrawMode.OwnerDrawFixed
        Me.cmbtwi.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmbtwi.FormattingEnabled = True
        Me.cmbtwi.Location = New System.Drawing.Point(9, 259)
        Me.cmbtwi.Name = "cmbtwi"
        Me.cmbtwi.Size = New System.Drawing.Size(121, 21)
        Me.cmbtwi.TabIndex = 27
        Me.cmbtwi.Visible = False
        '
        'cmdtwifile
        '
        Me.cmdtwifile.Location = New System.Drawing.Point(587, 254)
        Me.cmdtwifile.Name = "cmdtwifile"
        Me.cmdtwifile.Size = New System.Drawing.Size(141, 25)
        Me.cmdtwifile.TabIndex = 26
        Me.cmdtwifile.Text = "ファイルの選択"
        Me.cmdtwifile.UseVisualStyleBackColor = True
        '
        'txttwifile
        '
        Me.txttwifile.BackColor = System.Drawing.SystemColors.Window
        Me.txttwifile.Location = New System.Drawing.Point(136, 257)
        Me.txttwifile.Name = "txttwifile"
        Me.txttwifile.ReadOnly = True
        Me.txttwifile.Size = New System.Drawing.Size(445, 20)
        Me.txttwifile.TabIndex = 25
        '
        'TaoListViewTwi
        '
        Me.TaoListViewTwi.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.TaoListViewTwi.ButtonABackColor = System.Drawing.SystemColors.Control
        Me.TaoListViewTwi.ButtonAText = "ButtonA"
        Me.TaoListViewTwi.ButtonBBackColor = System.Drawing.SystemColors.Control
        Me.TaoListViewTwi.ButtonBText = "ButtonB"
        Me.TaoListViewTwi.ButtonCBackColor = System.Drawing.SystemColors.Control
        Me.TaoListViewTwi.ButtonCText = "ButtonC"
        Me.TaoListViewTwi.ButtonDBackColor = System.Drawing.SystemColors.Control
        Me.TaoListViewTwi.ButtonDText = "ButtonD"
        Me.TaoListViewTwi.ButtonEBackColor = System.Drawing.SystemColors.Control
        Me.TaoListViewTwi.ButtonEText = "ButtonE"
        Me.TaoListViewTwi.ColumnWidthFix = False
        Me.TaoListViewTwi.DelButtonText = "[削除]"
        Me.TaoListViewTwi.Font = New System.Drawing.Font("ＭＳ ゴシック", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.TaoListViewTwi.FullLineEnabled = True
        Me.TaoListViewTwi.Location = New System.Drawing.Point(8, 40)
        Me.TaoListViewTwi.Margin = New System.Windows.Forms.Padding(0, 0, 3, 0)
        Me.TaoListViewTwi.Name = "TaoListViewTwi"
        Me.TaoListViewTwi.OwnerDraw = True
        Me.TaoListViewTwi.Size = New System.Drawing.Size(730, 200)
        Me.TaoListViewTwi.TabIndex = 24
        Me.TaoListViewTwi.TaoAddButtonText = "[追加]"
        Me.TaoListViewTwi.TaoAddButtonVisible = False
        Me.TaoListViewTwi.TaoEditButtonText = "[ 編集 ]"
        Me.TaoListViewTwi.TaoFullLineButtonVisible = False
        Me.TaoListViewTwi.TaoKeyUpDownEnabled = True
        Me.TaoListViewTwi.TaoMulutiLineButtonVisible = False
        Me.TaoListViewTwi.TaoRedoButtonEnabled = False
        Me.TaoListViewTwi.TaoShowItemsCount = 5
        Me.TaoListViewTwi.TaoSortButtonVisible = False
        Me.TaoListViewTwi.TaoUndoButtonEnabled = False
        Me.TaoListViewTwi.TaoUpDnButtonVisible = False
        Me.TaoListViewTwi.TopIndexKeep = False
        Me.TaoListViewTwi.UpDownIndex = -1
        Me.TaoListViewTwi.UseItemStyle = True
        '
        'Label10
        '
        Me.Label10.AutoSize = True
        Me.Label10.ForeColor = System.Drawing.Color.Blue
        Me.Label10.Location = New System.Drawing.Point(25, 15)
        Me.Label10.Name = "Label10"
        Me.Label10.Size = New System.Drawing.Size(693, 13)
        Me.Label10.TabIndex = 0
        Me.Label10.Text = "「アプリケーション」の行を選択し、その既定設定ファイルとするファイルを指定、「編集」で設定ください"
        '
        'txttwi
        '
        Me.txttwi.BackColor = System.Drawing.SystemColors.Window
        Me.txttwi.Location = New System.Drawing.Point(9, 259)
        Me.txttwi.Name = "txttwi"
        Me.txttwi.ReadOnly = True
        Me.txttwi.Size = New System.Drawing.Size(121, 20)
        Me.txttwi.TabIndex = 28
        '
        'Tabsiyou
        '
        Me.Tabsiyou.Controls.Add(Me.Label25)
        Me.Tabsiyou.Controls.Add(Me.cmbsiyou)
        Me.Tabsiyou.Controls.Add(Me.cmdsiyou)
        Me.Tabsiyou.Controls.Add(Me.txtfilename)
        Me.Tabsiyou.Controls.Add(Me.TaoListViewSiyou)
        Me.Tabsiyou.Controls.Add(Me.Label1)
        Me.Tabsiyou.Controls.Add(Me.txtsiyouname)
        Me.Tabsiyou.Location = New System.Drawing.Point(4, 23)
        Me.Tabsiyou.Name = "Tabsiyou"
        Me.Tabsiyou.Size = New System.Drawing.Size(746, 425)
        Me.Tabsiyou.TabIndex = 2
        Me.Tabsiyou.Text = " 既定仕様ファイル "
        Me.Tabsiyou.UseVisualStyleBackColor = True
        '
        'Label25
        '
        Me.Label25.AutoSize = True
        Me.Label25.ForeColor = System.Drawing.Color.Blue
        Me.Label25.Location = New System.Drawing.Point(25, 300)
        Me.Label25.Name = "Label25"
        Me.Label25.Size = New System.Drawing.Size(385, 13)
        Me.Label25.TabIndex = 35
        Me.Label25.Text = "行データを削除すると次回表示時に既定ファイルとなります"
        '
        'cmbsiyou
        '
        Me.cmbsiyou.DrawMode = System.Windows.Forms.DrawMode.OwnerDrawFixed
        Me.cmbsiyou.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmbsiyou.FormattingEnabled = True
        Me.cmbsiyou.Location = New System.Drawing.Point(8, 257)
        Me.cmbsiyou.Name = "cmbsiyou"
        Me.cmbsiyou.Size = New System.Drawing.Size(121, 21)
        Me.cmbsiyou.TabIndex = 23
        '
        'cmdsiyou
        '
        Me.cmdsiyou.Location = New System.Drawing.Point(587, 254)
        Me.cmdsiyou.Name = "cmdsiyou"
        Me.cmdsiyou.Size = New System.Drawing.Size(141, 25)
        Me.cmdsiyou.TabIndex = 21
        Me.cmdsiyou.Text = "ファイルの選択"
        Me.cmdsiyou.UseVisualStyleBackColor = True
        '
        'txtfilename
        '
        Me.txtfilename.BackColor = System.Drawing.SystemColors.Window
        Me.txtfilename.Location = New System.Drawing.Point(136, 257)
        Me.txtfilename.Name = "txtfilename"
        Me.txtfilename.ReadOnly = True
        Me.txtfilename.Size = New System.Drawing.Size(445, 20)
        Me.txtfilename.TabIndex = 20
        '
        'TaoListViewSiyou
        '
        Me.TaoListViewSiyou.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.TaoListViewSiyou.ButtonABackColor = System.Drawing.SystemColors.Control
        Me.TaoListViewSiyou.ButtonAText = "ButtonA"
        Me.TaoListViewSiyou.ButtonBBackColor = System.Drawing.SystemColors.Control
        Me.TaoListViewSiyou.ButtonBText = "ButtonB"
        Me.TaoListViewSiyou.ButtonCBackColor = System.Drawing.SystemColors.Control
        Me.TaoListViewSiyou.ButtonCText = "ButtonC"
        Me.TaoListViewSiyou.ButtonDBackColor = System.Drawing.SystemColors.Control
        Me.TaoListViewSiyou.ButtonDText = "ButtonD"
        Me.TaoListViewSiyou.ButtonEBackColor = System.Drawing.SystemColors.Control
        Me.TaoListViewSiyou.ButtonEText = "ButtonE"
        Me.TaoListViewSiyou.ColumnWidthFix = False
        Me.TaoListViewSiyou.DelButtonText = "[削除]"
        Me.TaoListViewSiyou.Font = New System.Drawing.Font("ＭＳ ゴシック", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.TaoListViewSiyou.FullLineEnabled = True
        Me.TaoListViewSiyou.Location = New System.Drawing.Point(8, 40)
        Me.TaoListViewSiyou.Margin = New System.Windows.Forms.Padding(0, 0, 3, 0)
        Me.TaoListViewSiyou.Name = "TaoListViewSiyou"
        Me.TaoListViewSiyou.OwnerDraw = True
        Me.TaoListViewSiyou.Size = New System.Drawing.Size(730, 200)
        Me.TaoListViewSiyou.TabIndex = 19
        Me.TaoListViewSiyou.TaoAddButtonText = "[追加]"
        Me.TaoListViewSiyou.TaoAddButtonVisible = False
        Me.TaoListViewSiyou.TaoEditButtonText = "[ 編集 ]"
        Me.TaoListViewSiyou.TaoFullLineButtonVisible = False
        Me.TaoListViewSiyou.TaoKeyUpDownEnabled = True
        Me.TaoListViewSiyou.TaoMulutiLineButtonVisible = False
        Me.TaoListViewSiyou.TaoRedoButtonEnabled = False
        Me.TaoListViewSiyou.TaoShowItemsCount = 5
        Me.TaoListViewSiyou.TaoSortButtonVisible = False
        Me.TaoListViewSiyou.TaoUndoButtonEnabled = False
        Me.TaoListViewSiyou.TaoUpDnButtonVisible = False
        Me.TaoListViewSiyou.TopIndexKeep = False
        Me.TaoListViewSiyou.UpDownIndex = -1
        Me.TaoListViewSiyou.UseItemStyle = True
        '
        'Label1
        '
        Me.Label1.ForeColor = System.Drawing.Color.Blue
        Me.Label1.Location = New System.Drawing.Point(25, 15)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(631, 17)
        Me.Label1.TabIndex = 0
        Me.Label1.Text = "「仕様」の行を選択し、その既定設定ファイルとするファイルを指定、「編集」で設定ください"
        '
        'txtsiyouname
        '
        Me.txtsiyouname.BackColor = System.Drawing.SystemColors.Window
        Me.txtsiyouname.Location = New System.Drawing.Point(8, 257)
        Me.txtsiyouname.Name = "txtsiyouname"
        Me.txtsiyouname.ReadOnly = True
        Me.txtsiyouname.Size = New System.Drawing.Size(121, 20)
        Me.txtsiyouname.TabIndex = 24
        '
        'Tabsankou
        '
        Me.Tabsankou.Controls.Add(Me.Label4)
        Me.Tabsankou.Controls.Add(Me.cmdgetfolder)
        Me.Tabsankou.Controls.Add(Me.txtsankoufolder)
        Me.Tabsankou.Controls.Add(Me.Label6)
        Me.Tabsankou.Controls.Add(Me.TaoListViewsankou)
        Me.Tabsankou.Location = New System.Drawing.Point(4, 23)
        Me.Tabsankou.Name = "Tabsankou"
        Me.Tabsankou.Size = New System.Drawing.Size(746, 425)
        Me.Tabsankou.TabIndex = 3
        Me.Tabsankou.Text = " 仕様参考フォルダー "
        Me.Tabsankou.UseVisualStyleBackColor = True
        '
        'Label4
        '
        Me.Label4.ForeColor = System.Drawing.Color.Blue
        Me.Label4.Location = New System.Drawing.Point(25, 15)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(707, 20)
        Me.Label4.TabIndex = 1
        Me.Label4.Text = "指定なき場合、DORLENEX既定データフォルダおよび作図・作業フォルダを除くデータファ" & _
            "イル保存フォルダ"
        '
        'cmdgetfolder
        '
        Me.cmdgetfolder.Location = New System.Drawing.Point(549, 305)
        Me.cmdgetfolder.Name = "cmdgetfolder"
        Me.cmdgetfolder.Size = New System.Drawing.Size(151, 23)
        Me.cmdgetfolder.TabIndex = 6
        Me.cmdgetfolder.Text = "フォルダー選択"
        Me.cmdgetfolder.UseVisualStyleBackColor = True
        '
        'txtsankoufolder
        '
        Me.txtsankoufolder.BackColor = System.Drawing.Color.White
        Me.txtsankoufolder.Location = New System.Drawing.Point(166, 307)
        Me.txtsankoufolder.Name = "txtsankoufolder"
        Me.txtsankoufolder.ReadOnly = True
        Me.txtsankoufolder.Size = New System.Drawing.Size(377, 20)
        Me.txtsankoufolder.TabIndex = 5
        '
        'Label6
        '
        Me.Label6.AutoSize = True
        Me.Label6.Location = New System.Drawing.Point(37, 310)
        Me.Label6.Name = "Label6"
        Me.Label6.Size = New System.Drawing.Size(112, 13)
        Me.Label6.TabIndex = 4
        Me.Label6.Text = "フォルダー名(&F)"
        '
        'TaoListViewsankou
        '
        Me.TaoListViewsankou.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.TaoListViewsankou.ButtonABackColor = System.Drawing.Color.Transparent
        Me.TaoListViewsankou.ButtonAText = "全データ削除"
        Me.TaoListViewsankou.ButtonBBackColor = System.Drawing.SystemColors.Control
        Me.TaoListViewsankou.ButtonBText = "ButtonB"
        Me.TaoListViewsankou.ButtonCBackColor = System.Drawing.SystemColors.Control
        Me.TaoListViewsankou.ButtonCText = "ButtonC"
        Me.TaoListViewsankou.ButtonDBackColor = System.Drawing.SystemColors.Control
        Me.TaoListViewsankou.ButtonDText = "ButtonD"
        Me.TaoListViewsankou.ButtonEBackColor = System.Drawing.SystemColors.Control
        Me.TaoListViewsankou.ButtonEText = "ButtonE"
        Me.TaoListViewsankou.ColumnWidthFix = False
        Me.TaoListViewsankou.DelButtonText = "[ 削除 ]"
        Me.TaoListViewsankou.Font = New System.Drawing.Font("ＭＳ ゴシック", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.TaoListViewsankou.FullLineEnabled = True
        Me.TaoListViewsankou.Location = New System.Drawing.Point(8, 40)
        Me.TaoListViewsankou.Margin = New System.Windows.Forms.Padding(0, 0, 3, 0)
        Me.TaoListViewsankou.Name = "TaoListViewsankou"
        Me.TaoListViewsankou.OwnerDraw = True
        Me.TaoListViewsankou.Size = New System.Drawing.Size(730, 240)
        Me.TaoListViewsankou.TabIndex = 2
        Me.TaoListViewsankou.TaoAddButtonText = "[ 追加 ]"
        Me.TaoListViewsankou.TaoEditButtonText = "[ 編集 ]"
        Me.TaoListViewsankou.TaoFullLineButtonVisible = False
        Me.TaoListViewsankou.TaoKeyUpDownEnabled = True
        Me.TaoListViewsankou.TaoMulutiLineButtonVisible = False
        Me.TaoListViewsankou.TaoRedoButtonEnabled = False
        Me.TaoListViewsankou.TaoShowItemsCount = 4
        Me.TaoListViewsankou.TaoSortButtonVisible = False
        Me.TaoListViewsankou.TaoUndoButtonEnabled = False
        Me.TaoListViewsankou.TopIndexKeep = False
        Me.TaoListViewsankou.UpDownIndex = -1
        Me.TaoListViewsankou.UseItemStyle = True
        '
        'Tabdesiner
        '
        Me.Tabdesiner.Controls.Add(Me.Label3)
        Me.Tabdesiner.Controls.Add(Me.Label21)
        Me.Tabdesiner.Controls.Add(Me.Label22)
        Me.Tabdesiner.Controls.Add(Me.txtDesigner)
        Me.Tabdesiner.Controls.Add(Me.Label92)
        Me.Tabdesiner.Controls.Add(Me.Label91)
        Me.Tabdesiner.Controls.Add(Me.txtDesignerNo)
        Me.Tabdesiner.Controls.Add(Me.Label83)
        Me.Tabdesiner.Controls.Add(Me.txtDesignerReg)
        Me.Tabdesiner.Controls.Add(Me.cmbLicence)
        Me.Tabdesiner.Controls.Add(Me.Label82)
        Me.Tabdesiner.Controls.Add(Me.TaoListViewdesiner)
        Me.Tabdesiner.Location = New System.Drawing.Point(4, 23)
        Me.Tabdesiner.Name = "Tabdesiner"
        Me.Tabdesiner.Size = New System.Drawing.Size(746, 425)
        Me.Tabdesiner.TabIndex = 5
        Me.Tabdesiner.Text = " 設計者 "
        Me.Tabdesiner.UseVisualStyleBackColor = True
        '
        'Label3
        '
        Me.Label3.AutoSize = True
        Me.Label3.ForeColor = System.Drawing.Color.Blue
        Me.Label3.Location = New System.Drawing.Point(38, 259)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(259, 13)
        Me.Label3.TabIndex = 29
        Me.Label3.Text = "一般事項の設計者リストに設定されます"
        '
        'Label21
        '
        Me.Label21.AutoSize = True
        Me.Label21.ForeColor = System.Drawing.Color.Blue
        Me.Label21.Location = New System.Drawing.Point(280, 357)
        Me.Label21.Name = "Label21"
        Me.Label21.Size = New System.Drawing.Size(301, 13)
        Me.Label21.TabIndex = 28
        Me.Label21.Text = "一級は国土交通大臣、一級以外は都道府県知事"
        '
        'Label22
        '
        Me.Label22.AutoSize = True
        Me.Label22.Location = New System.Drawing.Point(38, 357)
        Me.Label22.Name = "Label22"
        Me.Label22.Size = New System.Drawing.Size(49, 13)
        Me.Label22.TabIndex = 27
        Me.Label22.Text = "登録先"
        '
        'txtDesigner
        '
        Me.txtDesigner.ImeMode = System.Windows.Forms.ImeMode.[On]
        Me.txtDesigner.Location = New System.Drawing.Point(135, 296)
        Me.txtDesigner.Name = "txtDesigner"
        Me.txtDesigner.Size = New System.Drawing.Size(167, 20)
        Me.txtDesigner.TabIndex = 26
        '
        'Label92
        '
        Me.Label92.AutoSize = True
        Me.Label92.Location = New System.Drawing.Point(38, 299)
        Me.Label92.Name = "Label92"
        Me.Label92.Size = New System.Drawing.Size(35, 13)
        Me.Label92.TabIndex = 25
        Me.Label92.Text = "氏名"
        '
        'Label91
        '
        Me.Label91.AutoSize = True
        Me.Label91.Location = New System.Drawing.Point(257, 387)
        Me.Label91.Name = "Label91"
        Me.Label91.Size = New System.Drawing.Size(21, 13)
        Me.Label91.TabIndex = 24
        Me.Label91.Text = "号"
        '
        'txtDesignerNo
        '
        Me.txtDesignerNo.ImeMode = System.Windows.Forms.ImeMode.Off
        Me.txtDesignerNo.Location = New System.Drawing.Point(135, 384)
        Me.txtDesignerNo.Name = "txtDesignerNo"
        Me.txtDesignerNo.Size = New System.Drawing.Size(116, 20)
        Me.txtDesignerNo.TabIndex = 23
        '
        'Label83
        '
        Me.Label83.AutoSize = True
        Me.Label83.Location = New System.Drawing.Point(38, 387)
        Me.Label83.Name = "Label83"
        Me.Label83.Size = New System.Drawing.Size(91, 13)
        Me.Label83.TabIndex = 22
        Me.Label83.Text = "登録番号　第"
        '
        'txtDesignerReg
        '
        Me.txtDesignerReg.ImeMode = System.Windows.Forms.ImeMode.[On]
        Me.txtDesignerReg.Location = New System.Drawing.Point(135, 354)
        Me.txtDesignerReg.Name = "txtDesignerReg"
        Me.txtDesignerReg.Size = New System.Drawing.Size(116, 20)
        Me.txtDesignerReg.TabIndex = 21
        '
        'cmbLicence
        '
        Me.cmbLicence.DrawMode = System.Windows.Forms.DrawMode.OwnerDrawFixed
        Me.cmbLicence.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmbLicence.FormattingEnabled = True
        Me.cmbLicence.Items.AddRange(New Object() {"( １級 ) 建築士", "( ２級 ) 建築士", "木造建築士"})
        Me.cmbLicence.Location = New System.Drawing.Point(135, 325)
        Me.cmbLicence.Name = "cmbLicence"
        Me.cmbLicence.Size = New System.Drawing.Size(167, 21)
        Me.cmbLicence.TabIndex = 20
        '
        'Label82
        '
        Me.Label82.AutoSize = True
        Me.Label82.Location = New System.Drawing.Point(38, 328)
        Me.Label82.Name = "Label82"
        Me.Label82.Size = New System.Drawing.Size(35, 13)
        Me.Label82.TabIndex = 19
        Me.Label82.Text = "資格"
        '
        'TaoListViewdesiner
        '
        Me.TaoListViewdesiner.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.TaoListViewdesiner.ButtonABackColor = System.Drawing.SystemColors.Control
        Me.TaoListViewdesiner.ButtonAText = "ButtonA"
        Me.TaoListViewdesiner.ButtonBBackColor = System.Drawing.SystemColors.Control
        Me.TaoListViewdesiner.ButtonBText = "ButtonB"
        Me.TaoListViewdesiner.ButtonCBackColor = System.Drawing.SystemColors.Control
        Me.TaoListViewdesiner.ButtonCText = "ButtonC"
        Me.TaoListViewdesiner.ButtonDBackColor = System.Drawing.SystemColors.Control
        Me.TaoListViewdesiner.ButtonDText = "ButtonD"
        Me.TaoListViewdesiner.ButtonEBackColor = System.Drawing.SystemColors.Control
        Me.TaoListViewdesiner.ButtonEText = "ButtonE"
        Me.TaoListViewdesiner.CausesValidation = False
        Me.TaoListViewdesiner.ColumnWidthFix = False
        Me.TaoListViewdesiner.DelButtonText = "[ 削除 ]"
        Me.TaoListViewdesiner.Dock = System.Windows.Forms.DockStyle.Top
        Me.TaoListViewdesiner.Font = New System.Drawing.Font("ＭＳ ゴシック", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.TaoListViewdesiner.FullLineEnabled = True
        Me.TaoListViewdesiner.Location = New System.Drawing.Point(0, 0)
        Me.TaoListViewdesiner.Margin = New System.Windows.Forms.Padding(0, 0, 3, 0)
        Me.TaoListViewdesiner.Name = "TaoListViewdesiner"
        Me.TaoListViewdesiner.OwnerDraw = True
        Me.TaoListViewdesiner.Size = New System.Drawing.Size(746, 247)
        Me.TaoListViewdesiner.TabIndex = 17
        Me.TaoListViewdesiner.TaoAddButtonText = "[ 追加 ]"
        Me.TaoListViewdesiner.TaoEditButtonText = "[ 編集 ]"
        Me.TaoListViewdesiner.TaoFullLineButtonVisible = False
        Me.TaoListViewdesiner.TaoKeyUpDownEnabled = True
        Me.TaoListViewdesiner.TaoMulutiLineButtonVisible = False
        Me.TaoListViewdesiner.TaoRedoButtonEnabled = False
        Me.TaoListViewdesiner.TaoShowItemsCount = 10
        Me.TaoListViewdesiner.TaoSortButtonVisible = False
        Me.TaoListViewdesiner.TaoUndoButtonEnabled = False
        Me.TaoListViewdesiner.TopIndexKeep = False
        Me.TaoListViewdesiner.UpDownIndex = -1
        Me.TaoListViewdesiner.UseItemStyle = True
        '
        'Tabetc
        '
        Me.Tabetc.Controls.Add(Me.Label20)
        Me.Tabetc.Controls.Add(Me.chkBold)
        Me.Tabetc.Controls.Add(Me.lblprinter)
        Me.Tabetc.Controls.Add(Me.Label19)
        Me.Tabetc.Controls.Add(Me.cmbprinter)
        Me.Tabetc.Controls.Add(Me.Label18)
        Me.Tabetc.Controls.Add(Me.Label12)
        Me.Tabetc.Controls.Add(Me.txtdiffdayes)
        Me.Tabetc.Controls.Add(Me.Label17)
        Me.Tabetc.Controls.Add(Me.Label11)
        Me.Tabetc.Controls.Add(Me.txtbrowserpath)
        Me.Tabetc.Controls.Add(Me.Label2)
        Me.Tabetc.Controls.Add(Me.Label13)
        Me.Tabetc.Controls.Add(Me.txtbackuppit)
        Me.Tabetc.Controls.Add(Me.Label14)
        Me.Tabetc.Controls.Add(Me.Label15)
        Me.Tabetc.Controls.Add(Me.txtfontsize)
        Me.Tabetc.Controls.Add(Me.Label16)
        Me.Tabetc.Location = New System.Drawing.Point(4, 23)
        Me.Tabetc.Name = "Tabetc"
        Me.Tabetc.Size = New System.Drawing.Size(746, 425)
        Me.Tabetc.TabIndex = 4
        Me.Tabetc.Text = " その他 "
        Me.Tabetc.UseVisualStyleBackColor = True
        '
        'Label20
        '
        Me.Label20.AutoSize = True
        Me.Label20.ForeColor = System.Drawing.Color.Blue
        Me.Label20.Location = New System.Drawing.Point(235, 62)
        Me.Label20.Name = "Label20"
        Me.Label20.Size = New System.Drawing.Size(231, 13)
        Me.Label20.TabIndex = 17
        Me.Label20.Text = "フォームへの適用は次回に行います"
        Me.Label20.Visible = False
        '
        'chkBold
        '
        Me.chkBold.AutoSize = True
        Me.chkBold.Location = New System.Drawing.Point(153, 62)
        Me.chkBold.Name = "chkBold"
        Me.chkBold.Size = New System.Drawing.Size(54, 17)
        Me.chkBold.TabIndex = 16
        Me.chkBold.Text = "太字"
        Me.chkBold.UseVisualStyleBackColor = True
        '
        'lblprinter
        '
        Me.lblprinter.AutoSize = True
        Me.lblprinter.Location = New System.Drawing.Point(210, 368)
        Me.lblprinter.Name = "lblprinter"
        Me.lblprinter.Size = New System.Drawing.Size(56, 13)
        Me.lblprinter.TabIndex = 15
        Me.lblprinter.Text = "Label20"
        '
        'Label19
        '
        Me.Label19.AutoSize = True
        Me.Label19.Location = New System.Drawing.Point(43, 368)
        Me.Label19.Name = "Label19"
        Me.Label19.Size = New System.Drawing.Size(154, 13)
        Me.Label19.TabIndex = 14
        Me.Label19.Text = "Windows既定プリンター"
        '
        'cmbprinter
        '
        Me.cmbprinter.DrawMode = System.Windows.Forms.DrawMode.OwnerDrawFixed
        Me.cmbprinter.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmbprinter.FormattingEnabled = True
        Me.cmbprinter.Location = New System.Drawing.Point(46, 334)
        Me.cmbprinter.Name = "cmbprinter"
        Me.cmbprinter.Size = New System.Drawing.Size(660, 21)
        Me.cmbprinter.TabIndex = 13
        '
        'Label18
        '
        Me.Label18.AutoSize = True
        Me.Label18.Location = New System.Drawing.Point(43, 318)
        Me.Label18.Name = "Label18"
        Me.Label18.Size = New System.Drawing.Size(147, 13)
        Me.Label18.TabIndex = 12
        Me.Label18.Text = "一時的プリンター変更"
        '
        'Label12
        '
        Me.Label12.AutoSize = True
        Me.Label12.ForeColor = System.Drawing.Color.Blue
        Me.Label12.Location = New System.Drawing.Point(428, 162)
        Me.Label12.Name = "Label12"
        Me.Label12.Size = New System.Drawing.Size(63, 13)
        Me.Label12.TabIndex = 8
        Me.Label12.Text = "単位　日"
        '
        'txtdiffdayes
        '
        Me.txtdiffdayes.Location = New System.Drawing.Point(346, 159)
        Me.txtdiffdayes.Name = "txtdiffdayes"
        Me.txtdiffdayes.Size = New System.Drawing.Size(76, 20)
        Me.txtdiffdayes.TabIndex = 7
        Me.txtdiffdayes.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'Label17
        '
        Me.Label17.AutoSize = True
        Me.Label17.Location = New System.Drawing.Point(42, 162)
        Me.Label17.Name = "Label17"
        Me.Label17.Size = New System.Drawing.Size(224, 13)
        Me.Label17.TabIndex = 6
        Me.Label17.Text = "バックアップファイル保存日数(&D)"
        '
        'Label11
        '
        Me.Label11.AutoSize = True
        Me.Label11.ForeColor = System.Drawing.Color.Blue
        Me.Label11.Location = New System.Drawing.Point(56, 271)
        Me.Label11.Name = "Label11"
        Me.Label11.Size = New System.Drawing.Size(609, 13)
        Me.Label11.TabIndex = 11
        Me.Label11.Text = "空白では既定ブラウザ　その他とする場合ショートカットなどからフルパスをペーストく" & _
            "ださい"
        '
        'txtbrowserpath
        '
        Me.txtbrowserpath.Location = New System.Drawing.Point(45, 239)
        Me.txtbrowserpath.Name = "txtbrowserpath"
        Me.txtbrowserpath.Size = New System.Drawing.Size(661, 20)
        Me.txtbrowserpath.TabIndex = 10
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.Location = New System.Drawing.Point(40, 223)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(126, 13)
        Me.Label2.TabIndex = 9
        Me.Label2.Text = "ブラウザのパス(&E)"
        '
        'Label13
        '
        Me.Label13.AutoSize = True
        Me.Label13.ForeColor = System.Drawing.Color.Blue
        Me.Label13.Location = New System.Drawing.Point(428, 120)
        Me.Label13.Name = "Label13"
        Me.Label13.Size = New System.Drawing.Size(63, 13)
        Me.Label13.TabIndex = 5
        Me.Label13.Text = "単位　分"
        '
        'txtbackuppit
        '
        Me.txtbackuppit.Location = New System.Drawing.Point(346, 117)
        Me.txtbackuppit.Name = "txtbackuppit"
        Me.txtbackuppit.Size = New System.Drawing.Size(76, 20)
        Me.txtbackuppit.TabIndex = 4
        Me.txtbackuppit.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'Label14
        '
        Me.Label14.AutoSize = True
        Me.Label14.Location = New System.Drawing.Point(42, 120)
        Me.Label14.Name = "Label14"
        Me.Label14.Size = New System.Drawing.Size(280, 13)
        Me.Label14.TabIndex = 3
        Me.Label14.Text = "プロジェクトデータのバックアップ間隔(&B)"
        '
        'Label15
        '
        Me.Label15.AutoSize = True
        Me.Label15.ForeColor = System.Drawing.Color.Blue
        Me.Label15.Location = New System.Drawing.Point(235, 40)
        Me.Label15.Name = "Label15"
        Me.Label15.Size = New System.Drawing.Size(455, 13)
        Me.Label15.TabIndex = 2
        Me.Label15.Text = "標準 10pt(9.75pt)    8pt以上　15pt以下(大きい場合乱れる場合あり)"
        '
        'txtfontsize
        '
        Me.txtfontsize.Location = New System.Drawing.Point(153, 36)
        Me.txtfontsize.Name = "txtfontsize"
        Me.txtfontsize.Size = New System.Drawing.Size(76, 20)
        Me.txtfontsize.TabIndex = 1
        Me.txtfontsize.Text = "9.75"
        Me.txtfontsize.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'Label16
        '
        Me.Label16.AutoSize = True
        Me.Label16.Location = New System.Drawing.Point(40, 20)
        Me.Label16.Name = "Label16"
        Me.Label16.Size = New System.Drawing.Size(182, 13)
        Me.Label16.TabIndex = 0
        Me.Label16.Text = "フォームフォントサイズ(&S)"
        '
        'lblmsg
        '
        Me.lblmsg.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.lblmsg.ForeColor = System.Drawing.Color.Blue
        Me.lblmsg.Location = New System.Drawing.Point(0, 468)
        Me.lblmsg.Name = "lblmsg"
        Me.lblmsg.Size = New System.Drawing.Size(754, 43)
        Me.lblmsg.TabIndex = 1
        Me.lblmsg.Text = "Label1"
        '
        'Label8
        '
        Me.Label8.BackColor = System.Drawing.Color.LightCyan
        Me.Label8.Dock = System.Windows.Forms.DockStyle.Top
        Me.Label8.Location = New System.Drawing.Point(0, 0)
        Me.Label8.Name = "Label8"
        Me.Label8.Size = New System.Drawing.Size(754, 25)
        Me.Label8.TabIndex = 2
        Me.Label8.Text = "オプション"
        Me.Label8.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'Frmoption
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(7.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(754, 511)
        Me.Controls.Add(Me.Label8)
        Me.Controls.Add(Me.lblmsg)
        Me.Controls.Add(Me.TabControl1)
        Me.Font = New System.Drawing.Font("ＭＳ ゴシック", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.MaximizeBox = False
        Me.MaximumSize = New System.Drawing.Size(770, 550)
        Me.MinimumSize = New System.Drawing.Size(770, 500)
        Me.Name = "Frmoption"
        Me.Text = "オプション"
        Me.TabControl1.ResumeLayout(False)
        Me.Tabfolder.ResumeLayout(False)
        Me.Tabfolder.PerformLayout()
        Me.Tabtwi.ResumeLayout(False)
        Me.Tabtwi.PerformLayout()
        Me.Tabsiyou.ResumeLayout(False)
        Me.Tabsiyou.PerformLayout()
        Me.Tabsankou.ResumeLayout(False)
        Me.Tabsankou.PerformLayout()
        Me.Tabdesiner.ResumeLayout(False)
        Me.Tabdesiner.PerformLayout()
        Me.Tabetc.ResumeLayout(False)
        Me.Tabetc.PerformLayout()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents TabControl1 As TabControl
    Friend WithEvents Tabfolder As TabPage
    Friend WithEvents Label9 As Label
    Friend WithEvents Label7 As Label
    Friend WithEvents lblfolderdraw As Label
    Friend WithEvents Tabtwi As TabPage
    Friend WithEvents Label10 As Label
    Friend WithEvents Tabsiyou As TabPage
    Friend WithEvents lblmsg As Label
    Friend WithEvents Label1 As Label
    Friend WithEvents Tabsankou As TabPage
    Friend WithEvents TaoListViewsankou As cyvaRia.TaoListView
    Friend WithEvents cmdgetfolder As Button
    Friend WithEvents txtsankoufolder As TextBox
    Friend WithEvents Label6 As Label
    Friend WithEvents Label4 As Label
    Friend WithEvents Tabetc As TabPage
    Friend WithEvents Label13 As Label
    Friend WithEvents txtbackuppit As TextBox
    Friend WithEvents Label14 As Label
    Friend WithEvents Label15 As Label
    Friend WithEvents txtfontsize As TextBox
    Friend WithEvents Label16 As Label
    Friend WithEvents Label11 As Label
    Friend WithEvents txtbrowserpath As TextBox
    Friend WithEvents Label2 As Label
    Friend WithEvents Label12 As Label
    Friend WithEvents txtdiffdayes As TextBox
    Friend WithEvents Label17 As Label
    Friend WithEvents cmbprinter As ComboBox
    Friend WithEvents Label18 As Label
    Friend WithEvents lblprinter As Label
    Friend WithEvents Label19 As Label
    Friend WithEvents chkBold As CheckBox
    Friend WithEvents Label20 As Label
    Friend WithEvents Tabdesiner As TabPage
    Friend WithEvents TaoListViewdesiner As cyvaRia.TaoListView
    Friend WithEvents Label21 As Label
    Friend WithEvents Label22 As Label
    Friend WithEvents txtDesigner As TextBox
    Friend WithEvents Label92 As Label
    Friend WithEvents Label91 As Label
    Friend WithEvents txtDesignerNo As TextBox
    Friend WithEvents Label83 As Label
    Friend WithEvents txtDesignerReg As TextBox
    Friend WithEvents cmbLicence As ComboBox
    Friend WithEvents Label82 As Label
    Friend WithEvents TaoListViewSiyou As cyvaRia.TaoListView
    Friend WithEvents cmdsiyou As Button
    Friend WithEvents txtfilename As TextBox
    Friend WithEvents cmbsiyou As ComboBox
    Friend WithEvents cmbtwi As ComboBox
    Friend WithEvents cmdtwifile As Button
    Friend WithEvents txttwifile As TextBox
    Friend WithEvents TaoListViewTwi As cyvaRia.TaoListView
    Friend WithEvents TaoListViewFolder As cyvaRia.TaoListView
    Friend WithEvents combfolder As ComboBox
    Friend WithEvents cmdfolder As Button
    Friend WithEvents txtfolder As TextBox
    Friend WithEvents Label3 As Label
    Friend WithEvents Label5 As Label
    Friend WithEvents txtfolderdata As TextBox
    Friend WithEvents txttwi As TextBox
    Friend WithEvents txtsiyouname As TextBox
    Friend WithEvents Label8 As Label
    Friend WithEvents Label23 As Label
    Friend WithEvents Label24 As Label
    Friend WithEvents Label25 As Label
End Class
