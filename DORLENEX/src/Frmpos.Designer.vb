<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class Frmpos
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(Frmpos))
        Me.cmdposchange = New System.Windows.Forms.Button()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.txtsetx1 = New System.Windows.Forms.TextBox()
        Me.grphenkan = New System.Windows.Forms.GroupBox()
        Me.Label17 = New System.Windows.Forms.Label()
        Me.optabs = New System.Windows.Forms.RadioButton()
        Me.Label16 = New System.Windows.Forms.Label()
        Me.Label15 = New System.Windows.Forms.Label()
        Me.Label9 = New System.Windows.Forms.Label()
        Me.txtabsy2 = New System.Windows.Forms.TextBox()
        Me.txtabsx2 = New System.Windows.Forms.TextBox()
        Me.txtabsy1 = New System.Windows.Forms.TextBox()
        Me.txty2 = New System.Windows.Forms.TextBox()
        Me.txtx1 = New System.Windows.Forms.TextBox()
        Me.txtabsx1 = New System.Windows.Forms.TextBox()
        Me.txtx2 = New System.Windows.Forms.TextBox()
        Me.Label13 = New System.Windows.Forms.Label()
        Me.lbloffy2 = New System.Windows.Forms.Label()
        Me.txty1 = New System.Windows.Forms.TextBox()
        Me.optposrelative = New System.Windows.Forms.RadioButton()
        Me.lbloffx2 = New System.Windows.Forms.Label()
        Me.Label6 = New System.Windows.Forms.Label()
        Me.lbloff2 = New System.Windows.Forms.Label()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.optposmodule = New System.Windows.Forms.RadioButton()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.txtsety2 = New System.Windows.Forms.TextBox()
        Me.txtsetx2 = New System.Windows.Forms.TextBox()
        Me.txtsety1 = New System.Windows.Forms.TextBox()
        Me.grppoly = New System.Windows.Forms.GroupBox()
        Me.Label14 = New System.Windows.Forms.Label()
        Me.txtpy = New System.Windows.Forms.TextBox()
        Me.txtpx = New System.Windows.Forms.TextBox()
        Me.lblz = New System.Windows.Forms.Label()
        Me.txtpolyz = New System.Windows.Forms.TextBox()
        Me.lblpoly = New System.Windows.Forms.Label()
        Me.Label8 = New System.Windows.Forms.Label()
        Me.Label7 = New System.Windows.Forms.Label()
        Me.txtpolysety = New System.Windows.Forms.TextBox()
        Me.txtpolysetx = New System.Windows.Forms.TextBox()
        Me.cmdpolychange = New System.Windows.Forms.Button()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.txtpolyy = New System.Windows.Forms.TextBox()
        Me.Label5 = New System.Windows.Forms.Label()
        Me.txtpolyx = New System.Windows.Forms.TextBox()
        Me.TaoListView2 = New cyvaRia.TaoListView()
        Me.lbltitle = New System.Windows.Forms.Label()
        Me.GroupBox2 = New System.Windows.Forms.GroupBox()
        Me.txtwei = New System.Windows.Forms.TextBox()
        Me.Label12 = New System.Windows.Forms.Label()
        Me.txtlength = New System.Windows.Forms.TextBox()
        Me.Label11 = New System.Windows.Forms.Label()
        Me.txtarea = New System.Windows.Forms.TextBox()
        Me.Label10 = New System.Windows.Forms.Label()
        Me.TaoListView1 = New cyvaRia.TaoListView()
        Me.grphenkan.SuspendLayout()
        Me.grppoly.SuspendLayout()
        Me.GroupBox2.SuspendLayout()
        Me.SuspendLayout()
        '
        'cmdposchange
        '
        Me.cmdposchange.Location = New System.Drawing.Point(314, 225)
        Me.cmdposchange.Name = "cmdposchange"
        Me.cmdposchange.Size = New System.Drawing.Size(206, 28)
        Me.cmdposchange.TabIndex = 15
        Me.cmdposchange.Text = "変更座標の絶対値変換"
        Me.cmdposchange.UseVisualStyleBackColor = True
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Location = New System.Drawing.Point(78, 104)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(35, 13)
        Me.Label1.TabIndex = 0
        Me.Label1.Text = "始点"
        '
        'txtsetx1
        '
        Me.txtsetx1.Location = New System.Drawing.Point(85, 160)
        Me.txtsetx1.Name = "txtsetx1"
        Me.txtsetx1.Size = New System.Drawing.Size(64, 20)
        Me.txtsetx1.TabIndex = 11
        Me.txtsetx1.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'grphenkan
        '
        Me.grphenkan.Controls.Add(Me.Label17)
        Me.grphenkan.Controls.Add(Me.optabs)
        Me.grphenkan.Controls.Add(Me.Label16)
        Me.grphenkan.Controls.Add(Me.Label15)
        Me.grphenkan.Controls.Add(Me.Label9)
        Me.grphenkan.Controls.Add(Me.txtabsy2)
        Me.grphenkan.Controls.Add(Me.txtabsx2)
        Me.grphenkan.Controls.Add(Me.txtabsy1)
        Me.grphenkan.Controls.Add(Me.txty2)
        Me.grphenkan.Controls.Add(Me.txtx1)
        Me.grphenkan.Controls.Add(Me.txtabsx1)
        Me.grphenkan.Controls.Add(Me.txtx2)
        Me.grphenkan.Controls.Add(Me.Label13)
        Me.grphenkan.Controls.Add(Me.lbloffy2)
        Me.grphenkan.Controls.Add(Me.txty1)
        Me.grphenkan.Controls.Add(Me.Label1)
        Me.grphenkan.Controls.Add(Me.optposrelative)
        Me.grphenkan.Controls.Add(Me.lbloffx2)
        Me.grphenkan.Controls.Add(Me.Label6)
        Me.grphenkan.Controls.Add(Me.lbloff2)
        Me.grphenkan.Controls.Add(Me.cmdposchange)
        Me.grphenkan.Controls.Add(Me.Label3)
        Me.grphenkan.Controls.Add(Me.optposmodule)
        Me.grphenkan.Controls.Add(Me.Label4)
        Me.grphenkan.Controls.Add(Me.txtsety2)
        Me.grphenkan.Controls.Add(Me.txtsetx1)
        Me.grphenkan.Controls.Add(Me.txtsetx2)
        Me.grphenkan.Controls.Add(Me.txtsety1)
        Me.grphenkan.Location = New System.Drawing.Point(6, 208)
        Me.grphenkan.Name = "grphenkan"
        Me.grphenkan.Size = New System.Drawing.Size(548, 259)
        Me.grphenkan.TabIndex = 1
        Me.grphenkan.TabStop = False
        Me.grphenkan.Text = "座標値変換方法"
        '
        'Label17
        '
        Me.Label17.AutoSize = True
        Me.Label17.ForeColor = System.Drawing.Color.Blue
        Me.Label17.Location = New System.Drawing.Point(163, 68)
        Me.Label17.Name = "Label17"
        Me.Label17.Size = New System.Drawing.Size(189, 13)
        Me.Label17.TabIndex = 27
        Me.Label17.Text = "絶対値座標を変更座標に入力"
        '
        'optabs
        '
        Me.optabs.AutoSize = True
        Me.optabs.Location = New System.Drawing.Point(18, 66)
        Me.optabs.Name = "optabs"
        Me.optabs.Size = New System.Drawing.Size(88, 17)
        Me.optabs.TabIndex = 26
        Me.optabs.Text = "絶対値(&A)"
        Me.optabs.UseVisualStyleBackColor = True
        '
        'Label16
        '
        Me.Label16.AutoSize = True
        Me.Label16.ForeColor = System.Drawing.Color.Blue
        Me.Label16.Location = New System.Drawing.Point(163, 45)
        Me.Label16.Name = "Label16"
        Me.Label16.Size = New System.Drawing.Size(231, 13)
        Me.Label16.TabIndex = 25
        Me.Label16.Text = "基準軸からの距離を変更座標に入力"
        '
        'Label15
        '
        Me.Label15.AutoSize = True
        Me.Label15.ForeColor = System.Drawing.Color.Blue
        Me.Label15.Location = New System.Drawing.Point(163, 22)
        Me.Label15.Name = "Label15"
        Me.Label15.Size = New System.Drawing.Size(308, 13)
        Me.Label15.TabIndex = 24
        Me.Label15.Text = "通り番号.軸間割合とする実数を変更座標に入力"
        '
        'Label9
        '
        Me.Label9.AutoSize = True
        Me.Label9.Location = New System.Drawing.Point(8, 189)
        Me.Label9.Name = "Label9"
        Me.Label9.Size = New System.Drawing.Size(63, 13)
        Me.Label9.TabIndex = 19
        Me.Label9.Text = "変更座標"
        '
        'txtabsy2
        '
        Me.txtabsy2.Location = New System.Drawing.Point(456, 125)
        Me.txtabsy2.Name = "txtabsy2"
        Me.txtabsy2.Size = New System.Drawing.Size(64, 20)
        Me.txtabsy2.TabIndex = 9
        Me.txtabsy2.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'txtabsx2
        '
        Me.txtabsx2.Location = New System.Drawing.Point(352, 125)
        Me.txtabsx2.Name = "txtabsx2"
        Me.txtabsx2.Size = New System.Drawing.Size(64, 20)
        Me.txtabsx2.TabIndex = 7
        Me.txtabsx2.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'txtabsy1
        '
        Me.txtabsy1.Location = New System.Drawing.Point(189, 125)
        Me.txtabsy1.Name = "txtabsy1"
        Me.txtabsy1.Size = New System.Drawing.Size(64, 20)
        Me.txtabsy1.TabIndex = 4
        Me.txtabsy1.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'txty2
        '
        Me.txty2.Location = New System.Drawing.Point(456, 186)
        Me.txty2.Name = "txty2"
        Me.txty2.Size = New System.Drawing.Size(64, 20)
        Me.txty2.TabIndex = 23
        Me.txty2.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'txtx1
        '
        Me.txtx1.Location = New System.Drawing.Point(85, 186)
        Me.txtx1.Name = "txtx1"
        Me.txtx1.Size = New System.Drawing.Size(64, 20)
        Me.txtx1.TabIndex = 20
        Me.txtx1.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'txtabsx1
        '
        Me.txtabsx1.Location = New System.Drawing.Point(85, 125)
        Me.txtabsx1.Name = "txtabsx1"
        Me.txtabsx1.Size = New System.Drawing.Size(64, 20)
        Me.txtabsx1.TabIndex = 2
        Me.txtabsx1.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'txtx2
        '
        Me.txtx2.Location = New System.Drawing.Point(352, 186)
        Me.txtx2.Name = "txtx2"
        Me.txtx2.Size = New System.Drawing.Size(64, 20)
        Me.txtx2.TabIndex = 22
        Me.txtx2.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'Label13
        '
        Me.Label13.AutoSize = True
        Me.Label13.Location = New System.Drawing.Point(8, 163)
        Me.Label13.Name = "Label13"
        Me.Label13.Size = New System.Drawing.Size(49, 13)
        Me.Label13.TabIndex = 15
        Me.Label13.Text = "変換値"
        '
        'lbloffy2
        '
        Me.lbloffy2.AutoSize = True
        Me.lbloffy2.Location = New System.Drawing.Point(471, 104)
        Me.lbloffy2.Name = "lbloffy2"
        Me.lbloffy2.Size = New System.Drawing.Size(21, 13)
        Me.lbloffy2.TabIndex = 8
        Me.lbloffy2.Text = "Y2"
        '
        'txty1
        '
        Me.txty1.Location = New System.Drawing.Point(189, 186)
        Me.txty1.Name = "txty1"
        Me.txty1.Size = New System.Drawing.Size(64, 20)
        Me.txty1.TabIndex = 21
        Me.txty1.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'optposrelative
        '
        Me.optposrelative.AutoSize = True
        Me.optposrelative.Location = New System.Drawing.Point(18, 43)
        Me.optposrelative.Name = "optposrelative"
        Me.optposrelative.Size = New System.Drawing.Size(88, 17)
        Me.optposrelative.TabIndex = 1
        Me.optposrelative.Text = "相対値(&R)"
        Me.optposrelative.UseVisualStyleBackColor = True
        '
        'lbloffx2
        '
        Me.lbloffx2.AutoSize = True
        Me.lbloffx2.Location = New System.Drawing.Point(395, 104)
        Me.lbloffx2.Name = "lbloffx2"
        Me.lbloffx2.Size = New System.Drawing.Size(21, 13)
        Me.lbloffx2.TabIndex = 6
        Me.lbloffx2.Text = "X2"
        '
        'Label6
        '
        Me.Label6.AutoSize = True
        Me.Label6.Location = New System.Drawing.Point(8, 128)
        Me.Label6.Name = "Label6"
        Me.Label6.Size = New System.Drawing.Size(63, 13)
        Me.Label6.TabIndex = 10
        Me.Label6.Text = "データ値"
        '
        'lbloff2
        '
        Me.lbloff2.AutoSize = True
        Me.lbloff2.Location = New System.Drawing.Point(344, 104)
        Me.lbloff2.Name = "lbloff2"
        Me.lbloff2.Size = New System.Drawing.Size(35, 13)
        Me.lbloff2.TabIndex = 5
        Me.lbloff2.Text = "終点"
        '
        'Label3
        '
        Me.Label3.AutoSize = True
        Me.Label3.Location = New System.Drawing.Point(128, 104)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(21, 13)
        Me.Label3.TabIndex = 1
        Me.Label3.Text = "X1"
        '
        'optposmodule
        '
        Me.optposmodule.AutoSize = True
        Me.optposmodule.Location = New System.Drawing.Point(18, 20)
        Me.optposmodule.Name = "optposmodule"
        Me.optposmodule.Size = New System.Drawing.Size(116, 17)
        Me.optposmodule.TabIndex = 0
        Me.optposmodule.Text = "モジュール(&M)"
        Me.optposmodule.UseVisualStyleBackColor = True
        '
        'Label4
        '
        Me.Label4.AutoSize = True
        Me.Label4.Location = New System.Drawing.Point(212, 104)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(21, 13)
        Me.Label4.TabIndex = 3
        Me.Label4.Text = "Y1"
        '
        'txtsety2
        '
        Me.txtsety2.Location = New System.Drawing.Point(456, 160)
        Me.txtsety2.Name = "txtsety2"
        Me.txtsety2.Size = New System.Drawing.Size(64, 20)
        Me.txtsety2.TabIndex = 14
        Me.txtsety2.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'txtsetx2
        '
        Me.txtsetx2.Location = New System.Drawing.Point(352, 160)
        Me.txtsetx2.Name = "txtsetx2"
        Me.txtsetx2.Size = New System.Drawing.Size(64, 20)
        Me.txtsetx2.TabIndex = 13
        Me.txtsetx2.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'txtsety1
        '
        Me.txtsety1.Location = New System.Drawing.Point(189, 160)
        Me.txtsety1.Name = "txtsety1"
        Me.txtsety1.Size = New System.Drawing.Size(64, 20)
        Me.txtsety1.TabIndex = 12
        Me.txtsety1.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'grppoly
        '
        Me.grppoly.Controls.Add(Me.Label14)
        Me.grppoly.Controls.Add(Me.txtpy)
        Me.grppoly.Controls.Add(Me.txtpx)
        Me.grppoly.Controls.Add(Me.lblz)
        Me.grppoly.Controls.Add(Me.txtpolyz)
        Me.grppoly.Controls.Add(Me.lblpoly)
        Me.grppoly.Controls.Add(Me.Label8)
        Me.grppoly.Controls.Add(Me.Label7)
        Me.grppoly.Controls.Add(Me.txtpolysety)
        Me.grppoly.Controls.Add(Me.txtpolysetx)
        Me.grppoly.Controls.Add(Me.cmdpolychange)
        Me.grppoly.Controls.Add(Me.Label2)
        Me.grppoly.Controls.Add(Me.txtpolyy)
        Me.grppoly.Controls.Add(Me.Label5)
        Me.grppoly.Controls.Add(Me.txtpolyx)
        Me.grppoly.Controls.Add(Me.TaoListView2)
        Me.grppoly.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.grppoly.Location = New System.Drawing.Point(0, 473)
        Me.grppoly.Name = "grppoly"
        Me.grppoly.Size = New System.Drawing.Size(554, 218)
        Me.grppoly.TabIndex = 3
        Me.grppoly.TabStop = False
        Me.grppoly.Text = "多角形節点座標"
        '
        'Label14
        '
        Me.Label14.AutoSize = True
        Me.Label14.Location = New System.Drawing.Point(278, 91)
        Me.Label14.Name = "Label14"
        Me.Label14.Size = New System.Drawing.Size(63, 13)
        Me.Label14.TabIndex = 22
        Me.Label14.Text = "変更座標"
        '
        'txtpy
        '
        Me.txtpy.Location = New System.Drawing.Point(462, 88)
        Me.txtpy.Name = "txtpy"
        Me.txtpy.Size = New System.Drawing.Size(64, 20)
        Me.txtpy.TabIndex = 21
        Me.txtpy.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'txtpx
        '
        Me.txtpx.Location = New System.Drawing.Point(358, 88)
        Me.txtpx.Name = "txtpx"
        Me.txtpx.Size = New System.Drawing.Size(64, 20)
        Me.txtpx.TabIndex = 20
        Me.txtpx.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'lblz
        '
        Me.lblz.AutoSize = True
        Me.lblz.Location = New System.Drawing.Point(317, 117)
        Me.lblz.Name = "lblz"
        Me.lblz.Size = New System.Drawing.Size(14, 13)
        Me.lblz.TabIndex = 18
        Me.lblz.Text = "Z"
        '
        'txtpolyz
        '
        Me.txtpolyz.Location = New System.Drawing.Point(358, 114)
        Me.txtpolyz.Name = "txtpolyz"
        Me.txtpolyz.Size = New System.Drawing.Size(64, 20)
        Me.txtpolyz.TabIndex = 19
        Me.txtpolyz.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'lblpoly
        '
        Me.lblpoly.ForeColor = System.Drawing.Color.Blue
        Me.lblpoly.Location = New System.Drawing.Point(285, 181)
        Me.lblpoly.Name = "lblpoly"
        Me.lblpoly.Size = New System.Drawing.Size(246, 28)
        Me.lblpoly.TabIndex = 17
        Me.lblpoly.Text = "Zは階基準からの増減値入力"
        '
        'Label8
        '
        Me.Label8.AutoSize = True
        Me.Label8.Location = New System.Drawing.Point(283, 39)
        Me.Label8.Name = "Label8"
        Me.Label8.Size = New System.Drawing.Size(63, 13)
        Me.Label8.TabIndex = 1
        Me.Label8.Text = "データ値"
        '
        'Label7
        '
        Me.Label7.AutoSize = True
        Me.Label7.Location = New System.Drawing.Point(280, 65)
        Me.Label7.Name = "Label7"
        Me.Label7.Size = New System.Drawing.Size(49, 13)
        Me.Label7.TabIndex = 6
        Me.Label7.Text = "変換値"
        '
        'txtpolysety
        '
        Me.txtpolysety.Location = New System.Drawing.Point(462, 62)
        Me.txtpolysety.Name = "txtpolysety"
        Me.txtpolysety.Size = New System.Drawing.Size(64, 20)
        Me.txtpolysety.TabIndex = 8
        Me.txtpolysety.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'txtpolysetx
        '
        Me.txtpolysetx.Location = New System.Drawing.Point(358, 62)
        Me.txtpolysetx.Name = "txtpolysetx"
        Me.txtpolysetx.Size = New System.Drawing.Size(64, 20)
        Me.txtpolysetx.TabIndex = 7
        Me.txtpolysetx.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'cmdpolychange
        '
        Me.cmdpolychange.Location = New System.Drawing.Point(320, 144)
        Me.cmdpolychange.Name = "cmdpolychange"
        Me.cmdpolychange.Size = New System.Drawing.Size(206, 23)
        Me.cmdpolychange.TabIndex = 9
        Me.cmdpolychange.Text = "変更座標の絶対値変換"
        Me.cmdpolychange.UseVisualStyleBackColor = True
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.Location = New System.Drawing.Point(484, 20)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(14, 13)
        Me.Label2.TabIndex = 4
        Me.Label2.Text = "Y"
        '
        'txtpolyy
        '
        Me.txtpolyy.Location = New System.Drawing.Point(462, 36)
        Me.txtpolyy.Name = "txtpolyy"
        Me.txtpolyy.Size = New System.Drawing.Size(64, 20)
        Me.txtpolyy.TabIndex = 5
        Me.txtpolyy.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'Label5
        '
        Me.Label5.AutoSize = True
        Me.Label5.Location = New System.Drawing.Point(384, 20)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(14, 13)
        Me.Label5.TabIndex = 2
        Me.Label5.Text = "X"
        '
        'txtpolyx
        '
        Me.txtpolyx.Location = New System.Drawing.Point(358, 36)
        Me.txtpolyx.Name = "txtpolyx"
        Me.txtpolyx.Size = New System.Drawing.Size(64, 20)
        Me.txtpolyx.TabIndex = 3
        Me.txtpolyx.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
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
        Me.TaoListView2.DelButtonVisible = False
        Me.TaoListView2.Font = New System.Drawing.Font("ＭＳ ゴシック", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.TaoListView2.FullLineEnabled = True
        Me.TaoListView2.Location = New System.Drawing.Point(0, 19)
        Me.TaoListView2.Margin = New System.Windows.Forms.Padding(0, 0, 3, 0)
        Me.TaoListView2.Name = "TaoListView2"
        Me.TaoListView2.Size = New System.Drawing.Size(272, 190)
        Me.TaoListView2.TabIndex = 0
        Me.TaoListView2.TaoAddButtonVisible = False
        Me.TaoListView2.TaoEditButtonText = "[ 変更 ]"
        Me.TaoListView2.TaoFullLineButtonVisible = False
        Me.TaoListView2.TaoKeyUpDownEnabled = True
        Me.TaoListView2.TaoMulutiLineButtonVisible = False
        Me.TaoListView2.TaoRedoButtonEnabled = False
        Me.TaoListView2.TaoShowItemsCount = 6
        Me.TaoListView2.TaoSortButtonVisible = False
        Me.TaoListView2.TaoUndoButtonEnabled = False
        Me.TaoListView2.TaoUpDnButtonVisible = False
        '
        'lbltitle
        '
        Me.lbltitle.BackColor = System.Drawing.Color.LightCyan
        Me.lbltitle.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.lbltitle.Dock = System.Windows.Forms.DockStyle.Top
        Me.lbltitle.Location = New System.Drawing.Point(0, 0)
        Me.lbltitle.Name = "lbltitle"
        Me.lbltitle.Size = New System.Drawing.Size(554, 25)
        Me.lbltitle.TabIndex = 11
        Me.lbltitle.Text = "座標変形"
        Me.lbltitle.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'GroupBox2
        '
        Me.GroupBox2.Controls.Add(Me.txtwei)
        Me.GroupBox2.Controls.Add(Me.Label12)
        Me.GroupBox2.Controls.Add(Me.txtlength)
        Me.GroupBox2.Controls.Add(Me.Label11)
        Me.GroupBox2.Controls.Add(Me.txtarea)
        Me.GroupBox2.Controls.Add(Me.Label10)
        Me.GroupBox2.Location = New System.Drawing.Point(1, 156)
        Me.GroupBox2.Name = "GroupBox2"
        Me.GroupBox2.Size = New System.Drawing.Size(553, 46)
        Me.GroupBox2.TabIndex = 12
        Me.GroupBox2.TabStop = False
        Me.GroupBox2.Text = "面積・長さ・重量"
        '
        'txtwei
        '
        Me.txtwei.BackColor = System.Drawing.SystemColors.Window
        Me.txtwei.Location = New System.Drawing.Point(355, 19)
        Me.txtwei.Name = "txtwei"
        Me.txtwei.ReadOnly = True
        Me.txtwei.Size = New System.Drawing.Size(78, 20)
        Me.txtwei.TabIndex = 5
        Me.txtwei.TabStop = False
        Me.txtwei.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'Label12
        '
        Me.Label12.AutoSize = True
        Me.Label12.Location = New System.Drawing.Point(314, 22)
        Me.Label12.Name = "Label12"
        Me.Label12.Size = New System.Drawing.Size(35, 13)
        Me.Label12.TabIndex = 4
        Me.Label12.Text = "重量"
        '
        'txtlength
        '
        Me.txtlength.BackColor = System.Drawing.SystemColors.Window
        Me.txtlength.Location = New System.Drawing.Point(207, 19)
        Me.txtlength.Name = "txtlength"
        Me.txtlength.ReadOnly = True
        Me.txtlength.Size = New System.Drawing.Size(78, 20)
        Me.txtlength.TabIndex = 3
        Me.txtlength.TabStop = False
        Me.txtlength.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'Label11
        '
        Me.Label11.AutoSize = True
        Me.Label11.Location = New System.Drawing.Point(166, 22)
        Me.Label11.Name = "Label11"
        Me.Label11.Size = New System.Drawing.Size(35, 13)
        Me.Label11.TabIndex = 2
        Me.Label11.Text = "長さ"
        '
        'txtarea
        '
        Me.txtarea.BackColor = System.Drawing.SystemColors.Window
        Me.txtarea.Location = New System.Drawing.Point(85, 19)
        Me.txtarea.Name = "txtarea"
        Me.txtarea.ReadOnly = True
        Me.txtarea.Size = New System.Drawing.Size(64, 20)
        Me.txtarea.TabIndex = 1
        Me.txtarea.TabStop = False
        Me.txtarea.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'Label10
        '
        Me.Label10.AutoSize = True
        Me.Label10.Location = New System.Drawing.Point(16, 22)
        Me.Label10.Name = "Label10"
        Me.Label10.Size = New System.Drawing.Size(35, 13)
        Me.Label10.TabIndex = 0
        Me.Label10.Text = "面積"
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
        Me.TaoListView1.DelButtonText = "[ 削除 ]"
        Me.TaoListView1.Font = New System.Drawing.Font("ＭＳ ゴシック", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.TaoListView1.FullLineEnabled = True
        Me.TaoListView1.Location = New System.Drawing.Point(0, 25)
        Me.TaoListView1.Margin = New System.Windows.Forms.Padding(0, 0, 3, 0)
        Me.TaoListView1.Name = "TaoListView1"
        Me.TaoListView1.Size = New System.Drawing.Size(554, 128)
        Me.TaoListView1.TabIndex = 0
        Me.TaoListView1.TaoAddButtonVisible = False
        Me.TaoListView1.TaoEditButtonText = "[ 変更 ]"
        Me.TaoListView1.TaoFullLineButtonVisible = False
        Me.TaoListView1.TaoKeyUpDownEnabled = True
        Me.TaoListView1.TaoMulutiLineButtonVisible = False
        Me.TaoListView1.TaoRedoButtonEnabled = False
        Me.TaoListView1.TaoShowItemsCount = 8
        Me.TaoListView1.TaoSortButtonVisible = False
        Me.TaoListView1.TaoUndoButtonEnabled = False
        Me.TaoListView1.TaoUpDnButtonVisible = False
        '
        'Frmpos
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(7.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(554, 691)
        Me.Controls.Add(Me.GroupBox2)
        Me.Controls.Add(Me.lbltitle)
        Me.Controls.Add(Me.grppoly)
        Me.Controls.Add(Me.TaoListView1)
        Me.Controls.Add(Me.grphenkan)
        Me.Font = New System.Drawing.Font("ＭＳ ゴシック", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.MaximizeBox = False
        Me.MaximumSize = New System.Drawing.Size(570, 730)
        Me.MinimumSize = New System.Drawing.Size(570, 730)
        Me.Name = "Frmpos"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.Manual
        Me.Text = "座標データ"
        Me.grphenkan.ResumeLayout(False)
        Me.grphenkan.PerformLayout()
        Me.grppoly.ResumeLayout(False)
        Me.grppoly.PerformLayout()
        Me.GroupBox2.ResumeLayout(False)
        Me.GroupBox2.PerformLayout()
        Me.ResumeLayout(False)

    End Sub

    Friend WithEvents cmdposchange As System.Windows.Forms.Button
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents txtsetx1 As System.Windows.Forms.TextBox
    Friend WithEvents grphenkan As System.Windows.Forms.GroupBox
    Friend WithEvents optposrelative As System.Windows.Forms.RadioButton
    Friend WithEvents optposmodule As System.Windows.Forms.RadioButton
    Friend WithEvents TaoListView2 As cyvaRia.TaoListView
    Friend WithEvents TaoListView1 As cyvaRia.TaoListView
    Friend WithEvents lbloff2 As System.Windows.Forms.Label
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents lbloffy2 As System.Windows.Forms.Label
    Friend WithEvents txtsety2 As System.Windows.Forms.TextBox
    Friend WithEvents lbloffx2 As System.Windows.Forms.Label
    Friend WithEvents txtsetx2 As System.Windows.Forms.TextBox
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents txtsety1 As System.Windows.Forms.TextBox
    Friend WithEvents grppoly As System.Windows.Forms.GroupBox
    Friend WithEvents cmdpolychange As System.Windows.Forms.Button
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents txtpolyy As System.Windows.Forms.TextBox
    Friend WithEvents Label5 As System.Windows.Forms.Label
    Friend WithEvents txtpolyx As System.Windows.Forms.TextBox
    Friend WithEvents txtpolysety As System.Windows.Forms.TextBox
    Friend WithEvents txtpolysetx As System.Windows.Forms.TextBox
    Friend WithEvents txtabsy2 As System.Windows.Forms.TextBox
    Friend WithEvents txtabsx2 As System.Windows.Forms.TextBox
    Friend WithEvents txtabsy1 As System.Windows.Forms.TextBox
    Friend WithEvents txtabsx1 As System.Windows.Forms.TextBox
    Friend WithEvents Label8 As System.Windows.Forms.Label
    Friend WithEvents Label7 As System.Windows.Forms.Label
    Friend WithEvents Label6 As System.Windows.Forms.Label
    Friend WithEvents lblpoly As System.Windows.Forms.Label
    Friend WithEvents lbltitle As System.Windows.Forms.Label
    Friend WithEvents GroupBox2 As System.Windows.Forms.GroupBox
    Friend WithEvents txtwei As System.Windows.Forms.TextBox
    Friend WithEvents Label12 As System.Windows.Forms.Label
    Friend WithEvents txtlength As System.Windows.Forms.TextBox
    Friend WithEvents Label11 As System.Windows.Forms.Label
    Friend WithEvents txtarea As System.Windows.Forms.TextBox
    Friend WithEvents Label10 As System.Windows.Forms.Label
    Friend WithEvents lblz As System.Windows.Forms.Label
    Friend WithEvents txtpolyz As System.Windows.Forms.TextBox
    Friend WithEvents Label9 As System.Windows.Forms.Label
    Friend WithEvents txty2 As System.Windows.Forms.TextBox
    Friend WithEvents txtx1 As System.Windows.Forms.TextBox
    Friend WithEvents txtx2 As System.Windows.Forms.TextBox
    Friend WithEvents txty1 As System.Windows.Forms.TextBox
    Friend WithEvents txtpy As System.Windows.Forms.TextBox
    Friend WithEvents txtpx As System.Windows.Forms.TextBox
    Friend WithEvents Label13 As System.Windows.Forms.Label
    Friend WithEvents Label14 As System.Windows.Forms.Label
    Friend WithEvents Label15 As System.Windows.Forms.Label
    Friend WithEvents Label16 As System.Windows.Forms.Label
    Friend WithEvents optabs As System.Windows.Forms.RadioButton
    Friend WithEvents Label17 As System.Windows.Forms.Label
End Class
