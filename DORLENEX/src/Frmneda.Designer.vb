<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class Frmneda
    Inherits System.Windows.Forms.Form

    'Form overrides dispose to clean up the component list.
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

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(Frmneda))
        Me.Label1 = New System.Windows.Forms.Label()
        Me.txtname = New System.Windows.Forms.TextBox()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.txtspan = New System.Windows.Forms.TextBox()
        Me.txtweight = New System.Windows.Forms.TextBox()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.txtpit = New System.Windows.Forms.TextBox()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.Label5 = New System.Windows.Forms.Label()
        Me.cmbjyusyu = New System.Windows.Forms.ComboBox()
        Me.chkcanty = New System.Windows.Forms.CheckBox()
        Me.txtfb = New System.Windows.Forms.TextBox()
        Me.Label6 = New System.Windows.Forms.Label()
        Me.txtfs = New System.Windows.Forms.TextBox()
        Me.Label7 = New System.Windows.Forms.Label()
        Me.txtyoung = New System.Windows.Forms.TextBox()
        Me.Label8 = New System.Windows.Forms.Label()
        Me.txtb = New System.Windows.Forms.TextBox()
        Me.Label9 = New System.Windows.Forms.Label()
        Me.txtd = New System.Windows.Forms.TextBox()
        Me.Label10 = New System.Windows.Forms.Label()
        Me.GroupBox1 = New System.Windows.Forms.GroupBox()
        Me.optshort = New System.Windows.Forms.RadioButton()
        Me.optlonggls = New System.Windows.Forms.RadioButton()
        Me.optlonggl = New System.Windows.Forms.RadioButton()
        Me.Label11 = New System.Windows.Forms.Label()
        Me.lstdata = New System.Windows.Forms.ListBox()
        Me.cmdadd = New System.Windows.Forms.Button()
        Me.cmddel = New System.Windows.Forms.Button()
        Me.cmdedit = New System.Windows.Forms.Button()
        Me.cmdcalc = New System.Windows.Forms.Button()
        Me.cmdexit = New System.Windows.Forms.Button()
        Me.optflor = New System.Windows.Forms.RadioButton()
        Me.optbalc = New System.Windows.Forms.RadioButton()
        Me.cmbload = New System.Windows.Forms.ComboBox()
        Me.TextBox1 = New System.Windows.Forms.TextBox()
        Me.TaoListView1 = New cyvaRia.TaoListView()
        Me.lbltitle = New System.Windows.Forms.Label()
        Me.GroupBox1.SuspendLayout()
        Me.SuspendLayout()
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Location = New System.Drawing.Point(64, 40)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(63, 13)
        Me.Label1.TabIndex = 0
        Me.Label1.Text = "計算名称"
        '
        'txtname
        '
        Me.txtname.Location = New System.Drawing.Point(133, 37)
        Me.txtname.Name = "txtname"
        Me.txtname.Size = New System.Drawing.Size(234, 20)
        Me.txtname.TabIndex = 1
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.Location = New System.Drawing.Point(57, 73)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(70, 13)
        Me.Label2.TabIndex = 2
        Me.Label2.Text = "スパン(m)"
        '
        'txtspan
        '
        Me.txtspan.Location = New System.Drawing.Point(133, 70)
        Me.txtspan.Name = "txtspan"
        Me.txtspan.Size = New System.Drawing.Size(79, 20)
        Me.txtspan.TabIndex = 3
        Me.txtspan.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'txtweight
        '
        Me.txtweight.Location = New System.Drawing.Point(133, 123)
        Me.txtweight.Name = "txtweight"
        Me.txtweight.Size = New System.Drawing.Size(79, 20)
        Me.txtweight.TabIndex = 5
        Me.txtweight.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'Label3
        '
        Me.Label3.AutoSize = True
        Me.Label3.Location = New System.Drawing.Point(11, 126)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(119, 13)
        Me.Label3.TabIndex = 4
        Me.Label3.Text = "単位床荷重(N/m2)"
        '
        'txtpit
        '
        Me.txtpit.Location = New System.Drawing.Point(483, 70)
        Me.txtpit.Name = "txtpit"
        Me.txtpit.Size = New System.Drawing.Size(79, 20)
        Me.txtpit.TabIndex = 7
        Me.txtpit.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'Label4
        '
        Me.Label4.AutoSize = True
        Me.Label4.Location = New System.Drawing.Point(415, 73)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(63, 13)
        Me.Label4.TabIndex = 6
        Me.Label4.Text = "間隔(mm)"
        '
        'Label5
        '
        Me.Label5.AutoSize = True
        Me.Label5.Location = New System.Drawing.Point(46, 182)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(63, 13)
        Me.Label5.TabIndex = 8
        Me.Label5.Text = "使用材料"
        '
        'cmbjyusyu
        '
        Me.cmbjyusyu.DrawMode = System.Windows.Forms.DrawMode.OwnerDrawFixed
        Me.cmbjyusyu.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmbjyusyu.Font = New System.Drawing.Font("ＭＳ ゴシック", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.cmbjyusyu.FormattingEnabled = True
        Me.cmbjyusyu.Location = New System.Drawing.Point(111, 179)
        Me.cmbjyusyu.Name = "cmbjyusyu"
        Me.cmbjyusyu.Size = New System.Drawing.Size(325, 21)
        Me.cmbjyusyu.TabIndex = 9
        '
        'chkcanty
        '
        Me.chkcanty.AutoSize = True
        Me.chkcanty.Location = New System.Drawing.Point(229, 72)
        Me.chkcanty.Name = "chkcanty"
        Me.chkcanty.Size = New System.Drawing.Size(138, 17)
        Me.chkcanty.TabIndex = 10
        Me.chkcanty.Text = "片持ちとして検討"
        Me.chkcanty.UseVisualStyleBackColor = True
        '
        'txtfb
        '
        Me.txtfb.Location = New System.Drawing.Point(111, 207)
        Me.txtfb.Name = "txtfb"
        Me.txtfb.ReadOnly = True
        Me.txtfb.Size = New System.Drawing.Size(54, 20)
        Me.txtfb.TabIndex = 12
        Me.txtfb.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'Label6
        '
        Me.Label6.AutoSize = True
        Me.Label6.Location = New System.Drawing.Point(80, 210)
        Me.Label6.Name = "Label6"
        Me.Label6.Size = New System.Drawing.Size(21, 13)
        Me.Label6.TabIndex = 11
        Me.Label6.Text = "Fb"
        Me.Label6.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'txtfs
        '
        Me.txtfs.Location = New System.Drawing.Point(212, 207)
        Me.txtfs.Name = "txtfs"
        Me.txtfs.ReadOnly = True
        Me.txtfs.Size = New System.Drawing.Size(54, 20)
        Me.txtfs.TabIndex = 14
        Me.txtfs.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'Label7
        '
        Me.Label7.AutoSize = True
        Me.Label7.Location = New System.Drawing.Point(181, 210)
        Me.Label7.Name = "Label7"
        Me.Label7.Size = New System.Drawing.Size(21, 13)
        Me.Label7.TabIndex = 13
        Me.Label7.Text = "Fs"
        Me.Label7.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'txtyoung
        '
        Me.txtyoung.Location = New System.Drawing.Point(332, 207)
        Me.txtyoung.Name = "txtyoung"
        Me.txtyoung.ReadOnly = True
        Me.txtyoung.Size = New System.Drawing.Size(54, 20)
        Me.txtyoung.TabIndex = 16
        Me.txtyoung.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'Label8
        '
        Me.Label8.AutoSize = True
        Me.Label8.Location = New System.Drawing.Point(284, 210)
        Me.Label8.Name = "Label8"
        Me.Label8.Size = New System.Drawing.Size(42, 13)
        Me.Label8.TabIndex = 15
        Me.Label8.Text = "Young"
        Me.Label8.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'txtb
        '
        Me.txtb.Location = New System.Drawing.Point(133, 148)
        Me.txtb.Name = "txtb"
        Me.txtb.Size = New System.Drawing.Size(54, 20)
        Me.txtb.TabIndex = 18
        Me.txtb.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'Label9
        '
        Me.Label9.AutoSize = True
        Me.Label9.Location = New System.Drawing.Point(77, 152)
        Me.Label9.Name = "Label9"
        Me.Label9.Size = New System.Drawing.Size(42, 13)
        Me.Label9.TabIndex = 17
        Me.Label9.Text = "B(mm)"
        '
        'txtd
        '
        Me.txtd.Location = New System.Drawing.Point(252, 148)
        Me.txtd.Name = "txtd"
        Me.txtd.Size = New System.Drawing.Size(53, 20)
        Me.txtd.TabIndex = 20
        Me.txtd.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'Label10
        '
        Me.Label10.AutoSize = True
        Me.Label10.Location = New System.Drawing.Point(204, 152)
        Me.Label10.Name = "Label10"
        Me.Label10.Size = New System.Drawing.Size(42, 13)
        Me.Label10.TabIndex = 19
        Me.Label10.Text = "D(mm)"
        '
        'GroupBox1
        '
        Me.GroupBox1.Controls.Add(Me.optshort)
        Me.GroupBox1.Controls.Add(Me.optlonggls)
        Me.GroupBox1.Controls.Add(Me.optlonggl)
        Me.GroupBox1.Location = New System.Drawing.Point(463, 107)
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.Size = New System.Drawing.Size(169, 120)
        Me.GroupBox1.TabIndex = 21
        Me.GroupBox1.TabStop = False
        Me.GroupBox1.Text = "荷重種別"
        '
        'optshort
        '
        Me.optshort.AutoSize = True
        Me.optshort.Location = New System.Drawing.Point(23, 87)
        Me.optshort.Name = "optshort"
        Me.optshort.Size = New System.Drawing.Size(137, 17)
        Me.optshort.TabIndex = 2
        Me.optshort.Text = "短期　G + LL + S"
        Me.optshort.UseVisualStyleBackColor = True
        '
        'optlonggls
        '
        Me.optlonggls.AutoSize = True
        Me.optlonggls.Location = New System.Drawing.Point(23, 64)
        Me.optlonggls.Name = "optlonggls"
        Me.optlonggls.Size = New System.Drawing.Size(137, 17)
        Me.optlonggls.TabIndex = 1
        Me.optlonggls.Text = "長期　G + LL + S"
        Me.optlonggls.UseVisualStyleBackColor = True
        '
        'optlonggl
        '
        Me.optlonggl.AutoSize = True
        Me.optlonggl.Location = New System.Drawing.Point(23, 29)
        Me.optlonggl.Name = "optlonggl"
        Me.optlonggl.Size = New System.Drawing.Size(109, 17)
        Me.optlonggl.TabIndex = 0
        Me.optlonggl.Text = "長期　G + LL"
        Me.optlonggl.UseVisualStyleBackColor = True
        '
        'Label11
        '
        Me.Label11.AutoSize = True
        Me.Label11.Location = New System.Drawing.Point(35, 238)
        Me.Label11.Name = "Label11"
        Me.Label11.Size = New System.Drawing.Size(77, 13)
        Me.Label11.TabIndex = 22
        Me.Label11.Text = "検討リスト"
        '
        'lstdata
        '
        Me.lstdata.FormattingEnabled = True
        Me.lstdata.Location = New System.Drawing.Point(694, 83)
        Me.lstdata.Name = "lstdata"
        Me.lstdata.Size = New System.Drawing.Size(121, 17)
        Me.lstdata.TabIndex = 23
        '
        'cmdadd
        '
        Me.cmdadd.Location = New System.Drawing.Point(701, 112)
        Me.cmdadd.Name = "cmdadd"
        Me.cmdadd.Size = New System.Drawing.Size(105, 25)
        Me.cmdadd.TabIndex = 24
        Me.cmdadd.Text = "追加"
        Me.cmdadd.UseVisualStyleBackColor = True
        '
        'cmddel
        '
        Me.cmddel.Location = New System.Drawing.Point(701, 154)
        Me.cmddel.Name = "cmddel"
        Me.cmddel.Size = New System.Drawing.Size(105, 25)
        Me.cmddel.TabIndex = 25
        Me.cmddel.Text = "削除"
        Me.cmddel.UseVisualStyleBackColor = True
        '
        'cmdedit
        '
        Me.cmdedit.Location = New System.Drawing.Point(701, 191)
        Me.cmdedit.Name = "cmdedit"
        Me.cmdedit.Size = New System.Drawing.Size(105, 25)
        Me.cmdedit.TabIndex = 26
        Me.cmdedit.Text = "変更"
        Me.cmdedit.UseVisualStyleBackColor = True
        '
        'cmdcalc
        '
        Me.cmdcalc.Location = New System.Drawing.Point(418, 413)
        Me.cmdcalc.Name = "cmdcalc"
        Me.cmdcalc.Size = New System.Drawing.Size(105, 25)
        Me.cmdcalc.TabIndex = 27
        Me.cmdcalc.Text = "プレビュー"
        Me.cmdcalc.UseVisualStyleBackColor = True
        '
        'cmdexit
        '
        Me.cmdexit.CausesValidation = False
        Me.cmdexit.Location = New System.Drawing.Point(546, 413)
        Me.cmdexit.Name = "cmdexit"
        Me.cmdexit.Size = New System.Drawing.Size(105, 25)
        Me.cmdexit.TabIndex = 28
        Me.cmdexit.Text = "閉じる(&X)"
        Me.cmdexit.UseVisualStyleBackColor = True
        '
        'optflor
        '
        Me.optflor.AutoSize = True
        Me.optflor.Location = New System.Drawing.Point(25, 100)
        Me.optflor.Name = "optflor"
        Me.optflor.Size = New System.Drawing.Size(39, 17)
        Me.optflor.TabIndex = 30
        Me.optflor.Text = "床"
        Me.optflor.UseVisualStyleBackColor = True
        '
        'optbalc
        '
        Me.optbalc.AutoSize = True
        Me.optbalc.Location = New System.Drawing.Point(92, 100)
        Me.optbalc.Name = "optbalc"
        Me.optbalc.Size = New System.Drawing.Size(95, 17)
        Me.optbalc.TabIndex = 31
        Me.optbalc.Text = "バルコニー"
        Me.optbalc.UseVisualStyleBackColor = True
        '
        'cmbload
        '
        Me.cmbload.DrawMode = System.Windows.Forms.DrawMode.OwnerDrawFixed
        Me.cmbload.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmbload.Font = New System.Drawing.Font("ＭＳ ゴシック", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.cmbload.FormattingEnabled = True
        Me.cmbload.Location = New System.Drawing.Point(207, 99)
        Me.cmbload.Name = "cmbload"
        Me.cmbload.Size = New System.Drawing.Size(191, 21)
        Me.cmbload.TabIndex = 32
        '
        'TextBox1
        '
        Me.TextBox1.Location = New System.Drawing.Point(701, 50)
        Me.TextBox1.Name = "TextBox1"
        Me.TextBox1.Size = New System.Drawing.Size(59, 20)
        Me.TextBox1.TabIndex = 33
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
        Me.TaoListView1.Location = New System.Drawing.Point(28, 260)
        Me.TaoListView1.Margin = New System.Windows.Forms.Padding(0, 0, 3, 0)
        Me.TaoListView1.Name = "TaoListView1"
        Me.TaoListView1.Size = New System.Drawing.Size(623, 140)
        Me.TaoListView1.TabIndex = 34
        Me.TaoListView1.TaoFullLineButtonVisible = False
        Me.TaoListView1.TaoKeyUpDownEnabled = True
        Me.TaoListView1.TaoMulutiLineButtonVisible = False
        Me.TaoListView1.TaoRedoButtonEnabled = False
        Me.TaoListView1.TaoShowItemsCount = 4
        Me.TaoListView1.TaoSortButtonVisible = False
        Me.TaoListView1.TaoUndoButtonEnabled = False
        '
        'lbltitle
        '
        Me.lbltitle.BackColor = System.Drawing.Color.LightCyan
        Me.lbltitle.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.lbltitle.Dock = System.Windows.Forms.DockStyle.Top
        Me.lbltitle.Location = New System.Drawing.Point(0, 0)
        Me.lbltitle.Name = "lbltitle"
        Me.lbltitle.Size = New System.Drawing.Size(669, 25)
        Me.lbltitle.TabIndex = 35
        Me.lbltitle.Text = "根太の断面算定"
        Me.lbltitle.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'Frmneda
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(7.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(669, 451)
        Me.Controls.Add(Me.lbltitle)
        Me.Controls.Add(Me.TaoListView1)
        Me.Controls.Add(Me.TextBox1)
        Me.Controls.Add(Me.cmbload)
        Me.Controls.Add(Me.optbalc)
        Me.Controls.Add(Me.optflor)
        Me.Controls.Add(Me.cmdexit)
        Me.Controls.Add(Me.cmdcalc)
        Me.Controls.Add(Me.cmdedit)
        Me.Controls.Add(Me.cmddel)
        Me.Controls.Add(Me.cmdadd)
        Me.Controls.Add(Me.lstdata)
        Me.Controls.Add(Me.Label11)
        Me.Controls.Add(Me.GroupBox1)
        Me.Controls.Add(Me.txtd)
        Me.Controls.Add(Me.Label10)
        Me.Controls.Add(Me.txtb)
        Me.Controls.Add(Me.Label9)
        Me.Controls.Add(Me.txtyoung)
        Me.Controls.Add(Me.Label8)
        Me.Controls.Add(Me.txtfs)
        Me.Controls.Add(Me.Label7)
        Me.Controls.Add(Me.txtfb)
        Me.Controls.Add(Me.Label6)
        Me.Controls.Add(Me.chkcanty)
        Me.Controls.Add(Me.cmbjyusyu)
        Me.Controls.Add(Me.Label5)
        Me.Controls.Add(Me.txtpit)
        Me.Controls.Add(Me.Label4)
        Me.Controls.Add(Me.txtweight)
        Me.Controls.Add(Me.Label3)
        Me.Controls.Add(Me.txtspan)
        Me.Controls.Add(Me.Label2)
        Me.Controls.Add(Me.txtname)
        Me.Controls.Add(Me.Label1)
        Me.Font = New System.Drawing.Font("ＭＳ ゴシック", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.MaximizeBox = False
        Me.MaximumSize = New System.Drawing.Size(685, 490)
        Me.MinimumSize = New System.Drawing.Size(685, 490)
        Me.Name = "Frmneda"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = "根太の断面算定"
        Me.GroupBox1.ResumeLayout(False)
        Me.GroupBox1.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents txtname As System.Windows.Forms.TextBox
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents txtspan As System.Windows.Forms.TextBox
    Friend WithEvents txtweight As System.Windows.Forms.TextBox
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents txtpit As System.Windows.Forms.TextBox
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents Label5 As System.Windows.Forms.Label
    Friend WithEvents cmbjyusyu As System.Windows.Forms.ComboBox
    Friend WithEvents chkcanty As System.Windows.Forms.CheckBox
    Friend WithEvents txtfb As System.Windows.Forms.TextBox
    Friend WithEvents Label6 As System.Windows.Forms.Label
    Friend WithEvents txtfs As System.Windows.Forms.TextBox
    Friend WithEvents Label7 As System.Windows.Forms.Label
    Friend WithEvents txtyoung As System.Windows.Forms.TextBox
    Friend WithEvents Label8 As System.Windows.Forms.Label
    Friend WithEvents txtb As System.Windows.Forms.TextBox
    Friend WithEvents Label9 As System.Windows.Forms.Label
    Friend WithEvents txtd As System.Windows.Forms.TextBox
    Friend WithEvents Label10 As System.Windows.Forms.Label
    Friend WithEvents GroupBox1 As System.Windows.Forms.GroupBox
    Friend WithEvents optshort As System.Windows.Forms.RadioButton
    Friend WithEvents optlonggls As System.Windows.Forms.RadioButton
    Friend WithEvents optlonggl As System.Windows.Forms.RadioButton
    Friend WithEvents Label11 As System.Windows.Forms.Label
    Friend WithEvents lstdata As System.Windows.Forms.ListBox
    Friend WithEvents cmdadd As System.Windows.Forms.Button
    Friend WithEvents cmddel As System.Windows.Forms.Button
    Friend WithEvents cmdedit As System.Windows.Forms.Button
    Friend WithEvents cmdcalc As System.Windows.Forms.Button
    Friend WithEvents cmdexit As System.Windows.Forms.Button
    Friend WithEvents optflor As System.Windows.Forms.RadioButton
    Friend WithEvents optbalc As System.Windows.Forms.RadioButton
    Friend WithEvents cmbload As System.Windows.Forms.ComboBox
    Friend WithEvents TextBox1 As System.Windows.Forms.TextBox
    Friend WithEvents TaoListView1 As cyvaRia.TaoListView
    Friend WithEvents lbltitle As System.Windows.Forms.Label
End Class
