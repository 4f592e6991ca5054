<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmtaruki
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
        Me.lbltitle = New System.Windows.Forms.Label()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.txtname = New System.Windows.Forms.TextBox()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.txtspan = New System.Windows.Forms.TextBox()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.txtcanty = New System.Windows.Forms.TextBox()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.txtpit = New System.Windows.Forms.TextBox()
        Me.Label5 = New System.Windows.Forms.Label()
        Me.txtkoubai = New System.Windows.Forms.TextBox()
        Me.Label6 = New System.Windows.Forms.Label()
        Me.cmbkai = New System.Windows.Forms.ComboBox()
        Me.Label7 = New System.Windows.Forms.Label()
        Me.cmbload = New System.Windows.Forms.ComboBox()
        Me.Label8 = New System.Windows.Forms.Label()
        Me.cmbjyusyu = New System.Windows.Forms.ComboBox()
        Me.Label9 = New System.Windows.Forms.Label()
        Me.cmbbeamtype = New System.Windows.Forms.ComboBox()
        Me.Label10 = New System.Windows.Forms.Label()
        Me.txtb = New System.Windows.Forms.TextBox()
        Me.Label11 = New System.Windows.Forms.Label()
        Me.txtd = New System.Windows.Forms.TextBox()
        Me.Label12 = New System.Windows.Forms.Label()
        Me.chklong = New System.Windows.Forms.CheckBox()
        Me.chklongsnow = New System.Windows.Forms.CheckBox()
        Me.chkshortsnow = New System.Windows.Forms.CheckBox()
        Me.chkwind = New System.Windows.Forms.CheckBox()
        Me.TaoListView1 = New cyvaRia.TaoListView()
        Me.cmdcalc = New System.Windows.Forms.Button()
        Me.cmdexit = New System.Windows.Forms.Button()
        Me.SuspendLayout()
        '
        'lbltitle
        '
        Me.lbltitle.BackColor = System.Drawing.Color.LightCyan
        Me.lbltitle.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.lbltitle.Dock = System.Windows.Forms.DockStyle.Top
        Me.lbltitle.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.lbltitle.Location = New System.Drawing.Point(0, 0)
        Me.lbltitle.Name = "lbltitle"
        Me.lbltitle.Size = New System.Drawing.Size(680, 27)
        Me.lbltitle.Text = "垂木・母屋の計算"
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Location = New System.Drawing.Point(24, 43)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(90, 13)
        Me.Label1.Text = "計算名称"
        '
        'txtname
        '
        Me.txtname.Location = New System.Drawing.Point(130, 40)
        Me.txtname.Name = "txtname"
        Me.txtname.Size = New System.Drawing.Size(234, 20)
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.Location = New System.Drawing.Point(24, 69)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(90, 13)
        Me.Label2.Text = "スパン(m)"
        '
        'txtspan
        '
        Me.txtspan.Location = New System.Drawing.Point(130, 66)
        Me.txtspan.Name = "txtspan"
        Me.txtspan.Size = New System.Drawing.Size(80, 20)
        '
        'Label3
        '
        Me.Label3.AutoSize = True
        Me.Label3.Location = New System.Drawing.Point(24, 95)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(90, 13)
        Me.Label3.Text = "片持スパン(m)"
        '
        'txtcanty
        '
        Me.txtcanty.Location = New System.Drawing.Point(130, 92)
        Me.txtcanty.Name = "txtcanty"
        Me.txtcanty.Size = New System.Drawing.Size(80, 20)
        '
        'Label4
        '
        Me.Label4.AutoSize = True
        Me.Label4.Location = New System.Drawing.Point(24, 121)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(90, 13)
        Me.Label4.Text = "間隔(m)"
        '
        'txtpit
        '
        Me.txtpit.Location = New System.Drawing.Point(130, 118)
        Me.txtpit.Name = "txtpit"
        Me.txtpit.Size = New System.Drawing.Size(80, 20)
        '
        'Label5
        '
        Me.Label5.AutoSize = True
        Me.Label5.Location = New System.Drawing.Point(24, 147)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(90, 13)
        Me.Label5.Text = "屋根勾配(寸)"
        '
        'txtkoubai
        '
        Me.txtkoubai.Location = New System.Drawing.Point(130, 144)
        Me.txtkoubai.Name = "txtkoubai"
        Me.txtkoubai.Size = New System.Drawing.Size(80, 20)
        '
        'Label6
        '
        Me.Label6.AutoSize = True
        Me.Label6.Location = New System.Drawing.Point(390, 43)
        Me.Label6.Name = "Label6"
        Me.Label6.Size = New System.Drawing.Size(90, 13)
        Me.Label6.Text = "階"
        '
        'cmbkai
        '
        Me.cmbkai.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmbkai.FormattingEnabled = True
        Me.cmbkai.Location = New System.Drawing.Point(470, 40)
        Me.cmbkai.Name = "cmbkai"
        Me.cmbkai.Size = New System.Drawing.Size(180, 21)
        '
        'Label7
        '
        Me.Label7.AutoSize = True
        Me.Label7.Location = New System.Drawing.Point(390, 69)
        Me.Label7.Name = "Label7"
        Me.Label7.Size = New System.Drawing.Size(90, 13)
        Me.Label7.Text = "屋根荷重"
        '
        'cmbload
        '
        Me.cmbload.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmbload.FormattingEnabled = True
        Me.cmbload.Location = New System.Drawing.Point(470, 66)
        Me.cmbload.Name = "cmbload"
        Me.cmbload.Size = New System.Drawing.Size(180, 21)
        '
        'Label8
        '
        Me.Label8.AutoSize = True
        Me.Label8.Location = New System.Drawing.Point(390, 95)
        Me.Label8.Name = "Label8"
        Me.Label8.Size = New System.Drawing.Size(90, 13)
        Me.Label8.Text = "樹種"
        '
        'cmbjyusyu
        '
        Me.cmbjyusyu.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmbjyusyu.FormattingEnabled = True
        Me.cmbjyusyu.Location = New System.Drawing.Point(470, 92)
        Me.cmbjyusyu.Name = "cmbjyusyu"
        Me.cmbjyusyu.Size = New System.Drawing.Size(180, 21)
        '
        'Label9
        '
        Me.Label9.AutoSize = True
        Me.Label9.Location = New System.Drawing.Point(390, 121)
        Me.Label9.Name = "Label9"
        Me.Label9.Size = New System.Drawing.Size(90, 13)
        Me.Label9.Text = "支持条件"
        '
        'cmbbeamtype
        '
        Me.cmbbeamtype.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmbbeamtype.FormattingEnabled = True
        Me.cmbbeamtype.Location = New System.Drawing.Point(470, 118)
        Me.cmbbeamtype.Name = "cmbbeamtype"
        Me.cmbbeamtype.Size = New System.Drawing.Size(180, 21)
        '
        'Label10
        '
        Me.Label10.AutoSize = True
        Me.Label10.Location = New System.Drawing.Point(390, 147)
        Me.Label10.Name = "Label10"
        Me.Label10.Size = New System.Drawing.Size(90, 13)
        Me.Label10.Text = "B(mm)"
        '
        'txtb
        '
        Me.txtb.Location = New System.Drawing.Point(470, 144)
        Me.txtb.Name = "txtb"
        Me.txtb.Size = New System.Drawing.Size(60, 20)
        '
        'Label11
        '
        Me.Label11.AutoSize = True
        Me.Label11.Location = New System.Drawing.Point(540, 147)
        Me.Label11.Name = "Label11"
        Me.Label11.Size = New System.Drawing.Size(90, 13)
        Me.Label11.Text = "D(mm)"
        '
        'txtd
        '
        Me.txtd.Location = New System.Drawing.Point(590, 144)
        Me.txtd.Name = "txtd"
        Me.txtd.Size = New System.Drawing.Size(60, 20)
        '
        'Label12
        '
        Me.Label12.AutoSize = True
        Me.Label12.Location = New System.Drawing.Point(24, 185)
        Me.Label12.Name = "Label12"
        Me.Label12.Size = New System.Drawing.Size(90, 13)
        Me.Label12.Text = "検討荷重"
        '
        'chklong
        '
        Me.chklong.AutoSize = True
        Me.chklong.UseVisualStyleBackColor = True
        Me.chklong.Location = New System.Drawing.Point(130, 184)
        Me.chklong.Name = "chklong"
        Me.chklong.Size = New System.Drawing.Size(100, 17)
        Me.chklong.Text = "長期"
        '
        'chklongsnow
        '
        Me.chklongsnow.AutoSize = True
        Me.chklongsnow.UseVisualStyleBackColor = True
        Me.chklongsnow.Location = New System.Drawing.Point(240, 184)
        Me.chklongsnow.Name = "chklongsnow"
        Me.chklongsnow.Size = New System.Drawing.Size(100, 17)
        Me.chklongsnow.Text = "長期積雪"
        '
        'chkshortsnow
        '
        Me.chkshortsnow.AutoSize = True
        Me.chkshortsnow.UseVisualStyleBackColor = True
        Me.chkshortsnow.Location = New System.Drawing.Point(350, 184)
        Me.chkshortsnow.Name = "chkshortsnow"
        Me.chkshortsnow.Size = New System.Drawing.Size(100, 17)
        Me.chkshortsnow.Text = "短期積雪"
        '
        'chkwind
        '
        Me.chkwind.AutoSize = True
        Me.chkwind.UseVisualStyleBackColor = True
        Me.chkwind.Location = New System.Drawing.Point(460, 184)
        Me.chkwind.Name = "chkwind"
        Me.chkwind.Size = New System.Drawing.Size(100, 17)
        Me.chkwind.Text = "風圧"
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
        Me.TaoListView1.Font = New System.Drawing.Font("ＭＳ ゴシック", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.TaoListView1.FullLineEnabled = True
        Me.TaoListView1.Margin = New System.Windows.Forms.Padding(0, 0, 3, 0)
        Me.TaoListView1.Location = New System.Drawing.Point(24, 215)
        Me.TaoListView1.Name = "TaoListView1"
        Me.TaoListView1.Size = New System.Drawing.Size(630, 190)
        Me.TaoListView1.TaoFullLineButtonVisible = False
        Me.TaoListView1.TaoKeyUpDownEnabled = True
        Me.TaoListView1.TaoMulutiLineButtonVisible = False
        Me.TaoListView1.TaoRedoButtonEnabled = False
        Me.TaoListView1.TaoShowItemsCount = 5
        Me.TaoListView1.TaoSortButtonVisible = False
        Me.TaoListView1.TaoUndoButtonEnabled = False
        '
        'cmdcalc
        '
        Me.cmdcalc.UseVisualStyleBackColor = True
        Me.cmdcalc.Location = New System.Drawing.Point(418, 415)
        Me.cmdcalc.Name = "cmdcalc"
        Me.cmdcalc.Size = New System.Drawing.Size(105, 25)
        Me.cmdcalc.Text = "プレビュー"
        '
        'cmdexit
        '
        Me.cmdexit.UseVisualStyleBackColor = True
        Me.cmdexit.Location = New System.Drawing.Point(546, 415)
        Me.cmdexit.Name = "cmdexit"
        Me.cmdexit.Size = New System.Drawing.Size(105, 25)
        Me.cmdexit.Text = "閉じる(&X)"
        '
        'frmtaruki
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(7.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(680, 452)
        Me.Controls.Add(Me.cmdexit)
        Me.Controls.Add(Me.cmdcalc)
        Me.Controls.Add(Me.TaoListView1)
        Me.Controls.Add(Me.chkwind)
        Me.Controls.Add(Me.chkshortsnow)
        Me.Controls.Add(Me.chklongsnow)
        Me.Controls.Add(Me.chklong)
        Me.Controls.Add(Me.Label12)
        Me.Controls.Add(Me.txtd)
        Me.Controls.Add(Me.Label11)
        Me.Controls.Add(Me.txtb)
        Me.Controls.Add(Me.Label10)
        Me.Controls.Add(Me.cmbbeamtype)
        Me.Controls.Add(Me.Label9)
        Me.Controls.Add(Me.cmbjyusyu)
        Me.Controls.Add(Me.Label8)
        Me.Controls.Add(Me.cmbload)
        Me.Controls.Add(Me.Label7)
        Me.Controls.Add(Me.cmbkai)
        Me.Controls.Add(Me.Label6)
        Me.Controls.Add(Me.txtkoubai)
        Me.Controls.Add(Me.Label5)
        Me.Controls.Add(Me.txtpit)
        Me.Controls.Add(Me.Label4)
        Me.Controls.Add(Me.txtcanty)
        Me.Controls.Add(Me.Label3)
        Me.Controls.Add(Me.txtspan)
        Me.Controls.Add(Me.Label2)
        Me.Controls.Add(Me.txtname)
        Me.Controls.Add(Me.Label1)
        Me.Controls.Add(Me.lbltitle)
        Me.Font = New System.Drawing.Font("ＭＳ ゴシック", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "frmtaruki"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = "垂木・母屋の計算"
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents lbltitle As System.Windows.Forms.Label
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents txtname As System.Windows.Forms.TextBox
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents txtspan As System.Windows.Forms.TextBox
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents txtcanty As System.Windows.Forms.TextBox
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents txtpit As System.Windows.Forms.TextBox
    Friend WithEvents Label5 As System.Windows.Forms.Label
    Friend WithEvents txtkoubai As System.Windows.Forms.TextBox
    Friend WithEvents Label6 As System.Windows.Forms.Label
    Friend WithEvents cmbkai As System.Windows.Forms.ComboBox
    Friend WithEvents Label7 As System.Windows.Forms.Label
    Friend WithEvents cmbload As System.Windows.Forms.ComboBox
    Friend WithEvents Label8 As System.Windows.Forms.Label
    Friend WithEvents cmbjyusyu As System.Windows.Forms.ComboBox
    Friend WithEvents Label9 As System.Windows.Forms.Label
    Friend WithEvents cmbbeamtype As System.Windows.Forms.ComboBox
    Friend WithEvents Label10 As System.Windows.Forms.Label
    Friend WithEvents txtb As System.Windows.Forms.TextBox
    Friend WithEvents Label11 As System.Windows.Forms.Label
    Friend WithEvents txtd As System.Windows.Forms.TextBox
    Friend WithEvents Label12 As System.Windows.Forms.Label
    Friend WithEvents chklong As System.Windows.Forms.CheckBox
    Friend WithEvents chklongsnow As System.Windows.Forms.CheckBox
    Friend WithEvents chkshortsnow As System.Windows.Forms.CheckBox
    Friend WithEvents chkwind As System.Windows.Forms.CheckBox
    Friend WithEvents TaoListView1 As cyvaRia.TaoListView
    Friend WithEvents cmdcalc As System.Windows.Forms.Button
    Friend WithEvents cmdexit As System.Windows.Forms.Button
End Class
