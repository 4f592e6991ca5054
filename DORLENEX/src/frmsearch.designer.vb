<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmsearch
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmsearch))
        Me.Label1 = New System.Windows.Forms.Label()
        Me.GroupBox1 = New System.Windows.Forms.GroupBox()
        Me.chkmark = New System.Windows.Forms.CheckBox()
        Me.optallmem = New System.Windows.Forms.RadioButton()
        Me.optcurrentmem = New System.Windows.Forms.RadioButton()
        Me.GroupBox2 = New System.Windows.Forms.GroupBox()
        Me.optallkai = New System.Windows.Forms.RadioButton()
        Me.optcurrentkai = New System.Windows.Forms.RadioButton()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.GroupBox3 = New System.Windows.Forms.GroupBox()
        Me.optpoly = New System.Windows.Forms.RadioButton()
        Me.optrect = New System.Windows.Forms.RadioButton()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.cmdsearchadd = New System.Windows.Forms.Button()
        Me.cmddel = New System.Windows.Forms.Button()
        Me.cmdorigin = New System.Windows.Forms.Button()
        Me.cmddatadel = New System.Windows.Forms.Button()
        Me.cmddatamove = New System.Windows.Forms.Button()
        Me.cmdparametric = New System.Windows.Forms.Button()
        Me.cmddatacopy = New System.Windows.Forms.Button()
        Me.lblorgpointf = New System.Windows.Forms.Label()
        Me.cmdinit = New System.Windows.Forms.Button()
        Me.GroupBox4 = New System.Windows.Forms.GroupBox()
        Me.GroupBox5 = New System.Windows.Forms.GroupBox()
        Me.GroupBox6 = New System.Windows.Forms.GroupBox()
        Me.cmbcopykai = New System.Windows.Forms.ComboBox()
        Me.lblcancel = New System.Windows.Forms.Label()
        Me.cmdcancel = New System.Windows.Forms.Button()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.lblmsg = New System.Windows.Forms.Label()
        Me.GroupBox1.SuspendLayout()
        Me.GroupBox2.SuspendLayout()
        Me.GroupBox3.SuspendLayout()
        Me.GroupBox4.SuspendLayout()
        Me.GroupBox5.SuspendLayout()
        Me.GroupBox6.SuspendLayout()
        Me.SuspendLayout()
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.ForeColor = System.Drawing.Color.Blue
        Me.Label1.Location = New System.Drawing.Point(0, 2)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(35, 13)
        Me.Label1.TabIndex = 0
        Me.Label1.Text = "部材"
        '
        'GroupBox1
        '
        Me.GroupBox1.Controls.Add(Me.chkmark)
        Me.GroupBox1.Controls.Add(Me.optallmem)
        Me.GroupBox1.Controls.Add(Me.optcurrentmem)
        Me.GroupBox1.Controls.Add(Me.Label1)
        Me.GroupBox1.Location = New System.Drawing.Point(21, 19)
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.Size = New System.Drawing.Size(322, 24)
        Me.GroupBox1.TabIndex = 1
        Me.GroupBox1.TabStop = False
        '
        'chkmark
        '
        Me.chkmark.AutoSize = True
        Me.chkmark.Location = New System.Drawing.Point(207, 0)
        Me.chkmark.Name = "chkmark"
        Me.chkmark.Size = New System.Drawing.Size(68, 17)
        Me.chkmark.TabIndex = 3
        Me.chkmark.Text = "マーク"
        Me.chkmark.UseVisualStyleBackColor = True
        '
        'optallmem
        '
        Me.optallmem.AutoSize = True
        Me.optallmem.Location = New System.Drawing.Point(134, 0)
        Me.optallmem.Name = "optallmem"
        Me.optallmem.Size = New System.Drawing.Size(67, 17)
        Me.optallmem.TabIndex = 2
        Me.optallmem.Text = "全部材"
        Me.optallmem.UseVisualStyleBackColor = True
        '
        'optcurrentmem
        '
        Me.optcurrentmem.AutoSize = True
        Me.optcurrentmem.Checked = True
        Me.optcurrentmem.Location = New System.Drawing.Point(45, 0)
        Me.optcurrentmem.Name = "optcurrentmem"
        Me.optcurrentmem.Size = New System.Drawing.Size(81, 17)
        Me.optcurrentmem.TabIndex = 1
        Me.optcurrentmem.TabStop = True
        Me.optcurrentmem.Text = "現在部材"
        Me.optcurrentmem.UseVisualStyleBackColor = True
        '
        'GroupBox2
        '
        Me.GroupBox2.Controls.Add(Me.optallkai)
        Me.GroupBox2.Controls.Add(Me.optcurrentkai)
        Me.GroupBox2.Controls.Add(Me.Label2)
        Me.GroupBox2.Location = New System.Drawing.Point(21, 52)
        Me.GroupBox2.Name = "GroupBox2"
        Me.GroupBox2.Size = New System.Drawing.Size(189, 24)
        Me.GroupBox2.TabIndex = 2
        Me.GroupBox2.TabStop = False
        '
        'optallkai
        '
        Me.optallkai.AutoSize = True
        Me.optallkai.Location = New System.Drawing.Point(122, 0)
        Me.optallkai.Name = "optallkai"
        Me.optallkai.Size = New System.Drawing.Size(53, 17)
        Me.optallkai.TabIndex = 2
        Me.optallkai.Text = "全階"
        Me.optallkai.UseVisualStyleBackColor = True
        '
        'optcurrentkai
        '
        Me.optcurrentkai.AutoSize = True
        Me.optcurrentkai.Checked = True
        Me.optcurrentkai.Location = New System.Drawing.Point(45, 0)
        Me.optcurrentkai.Name = "optcurrentkai"
        Me.optcurrentkai.Size = New System.Drawing.Size(67, 17)
        Me.optcurrentkai.TabIndex = 1
        Me.optcurrentkai.TabStop = True
        Me.optcurrentkai.Text = "現在階"
        Me.optcurrentkai.UseVisualStyleBackColor = True
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.ForeColor = System.Drawing.Color.Blue
        Me.Label2.Location = New System.Drawing.Point(6, 2)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(21, 13)
        Me.Label2.TabIndex = 0
        Me.Label2.Text = "階"
        '
        'GroupBox3
        '
        Me.GroupBox3.Controls.Add(Me.optpoly)
        Me.GroupBox3.Controls.Add(Me.optrect)
        Me.GroupBox3.Controls.Add(Me.Label3)
        Me.GroupBox3.Location = New System.Drawing.Point(202, 49)
        Me.GroupBox3.Name = "GroupBox3"
        Me.GroupBox3.Size = New System.Drawing.Size(207, 24)
        Me.GroupBox3.TabIndex = 3
        Me.GroupBox3.TabStop = False
        '
        'optpoly
        '
        Me.optpoly.AutoSize = True
        Me.optpoly.Location = New System.Drawing.Point(134, 2)
        Me.optpoly.Name = "optpoly"
        Me.optpoly.Size = New System.Drawing.Size(67, 17)
        Me.optpoly.TabIndex = 2
        Me.optpoly.Text = "多角形"
        Me.optpoly.UseVisualStyleBackColor = True
        '
        'optrect
        '
        Me.optrect.AutoSize = True
        Me.optrect.Checked = True
        Me.optrect.Location = New System.Drawing.Point(75, 2)
        Me.optrect.Name = "optrect"
        Me.optrect.Size = New System.Drawing.Size(53, 17)
        Me.optrect.TabIndex = 1
        Me.optrect.TabStop = True
        Me.optrect.Text = "矩形"
        Me.optrect.UseVisualStyleBackColor = True
        '
        'Label3
        '
        Me.Label3.AutoSize = True
        Me.Label3.ForeColor = System.Drawing.Color.Blue
        Me.Label3.Location = New System.Drawing.Point(6, 2)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(63, 13)
        Me.Label3.TabIndex = 0
        Me.Label3.Text = "検索範囲"
        '
        'cmdsearchadd
        '
        Me.cmdsearchadd.Location = New System.Drawing.Point(21, 19)
        Me.cmdsearchadd.Name = "cmdsearchadd"
        Me.cmdsearchadd.Size = New System.Drawing.Size(88, 23)
        Me.cmdsearchadd.TabIndex = 5
        Me.cmdsearchadd.Text = "追加検索"
        Me.cmdsearchadd.UseVisualStyleBackColor = True
        '
        'cmddel
        '
        Me.cmddel.Location = New System.Drawing.Point(122, 19)
        Me.cmddel.Name = "cmddel"
        Me.cmddel.Size = New System.Drawing.Size(88, 23)
        Me.cmddel.TabIndex = 6
        Me.cmddel.Text = "削除検索"
        Me.cmddel.UseVisualStyleBackColor = True
        '
        'cmdorigin
        '
        Me.cmdorigin.Location = New System.Drawing.Point(24, 23)
        Me.cmdorigin.Name = "cmdorigin"
        Me.cmdorigin.Size = New System.Drawing.Size(85, 23)
        Me.cmdorigin.TabIndex = 7
        Me.cmdorigin.Text = "基点設定"
        Me.cmdorigin.UseVisualStyleBackColor = True
        '
        'cmddatadel
        '
        Me.cmddatadel.Enabled = False
        Me.cmddatadel.Location = New System.Drawing.Point(24, 57)
        Me.cmddatadel.Name = "cmddatadel"
        Me.cmddatadel.Size = New System.Drawing.Size(70, 23)
        Me.cmddatadel.TabIndex = 8
        Me.cmddatadel.Text = "削除"
        Me.cmddatadel.UseVisualStyleBackColor = True
        '
        'cmddatamove
        '
        Me.cmddatamove.Location = New System.Drawing.Point(24, 86)
        Me.cmddatamove.Name = "cmddatamove"
        Me.cmddatamove.Size = New System.Drawing.Size(70, 23)
        Me.cmddatamove.TabIndex = 9
        Me.cmddatamove.Text = "移動"
        Me.cmddatamove.UseVisualStyleBackColor = True
        '
        'cmdparametric
        '
        Me.cmdparametric.Location = New System.Drawing.Point(110, 86)
        Me.cmdparametric.Name = "cmdparametric"
        Me.cmdparametric.Size = New System.Drawing.Size(120, 23)
        Me.cmdparametric.TabIndex = 10
        Me.cmdparametric.Text = "パラメトリック"
        Me.cmdparametric.UseVisualStyleBackColor = True
        '
        'cmddatacopy
        '
        Me.cmddatacopy.Location = New System.Drawing.Point(110, 57)
        Me.cmddatacopy.Name = "cmddatacopy"
        Me.cmddatacopy.Size = New System.Drawing.Size(70, 23)
        Me.cmddatacopy.TabIndex = 11
        Me.cmddatacopy.Text = "コピぺ"
        Me.cmddatacopy.UseVisualStyleBackColor = True
        '
        'lblorgpointf
        '
        Me.lblorgpointf.AutoSize = True
        Me.lblorgpointf.Location = New System.Drawing.Point(119, 28)
        Me.lblorgpointf.Name = "lblorgpointf"
        Me.lblorgpointf.Size = New System.Drawing.Size(91, 13)
        Me.lblorgpointf.TabIndex = 13
        Me.lblorgpointf.Text = "originPOINTF"
        '
        'cmdinit
        '
        Me.cmdinit.Location = New System.Drawing.Point(228, 19)
        Me.cmdinit.Name = "cmdinit"
        Me.cmdinit.Size = New System.Drawing.Size(157, 23)
        Me.cmdinit.TabIndex = 16
        Me.cmdinit.Text = "検索条件クリア"
        Me.cmdinit.UseVisualStyleBackColor = True
        '
        'GroupBox4
        '
        Me.GroupBox4.Controls.Add(Me.GroupBox1)
        Me.GroupBox4.Controls.Add(Me.GroupBox2)
        Me.GroupBox4.Controls.Add(Me.GroupBox3)
        Me.GroupBox4.Location = New System.Drawing.Point(6, 31)
        Me.GroupBox4.Name = "GroupBox4"
        Me.GroupBox4.Size = New System.Drawing.Size(409, 90)
        Me.GroupBox4.TabIndex = 17
        Me.GroupBox4.TabStop = False
        Me.GroupBox4.Text = "検索条件"
        '
        'GroupBox5
        '
        Me.GroupBox5.Controls.Add(Me.cmdsearchadd)
        Me.GroupBox5.Controls.Add(Me.cmddel)
        Me.GroupBox5.Controls.Add(Me.cmdinit)
        Me.GroupBox5.Location = New System.Drawing.Point(6, 124)
        Me.GroupBox5.Name = "GroupBox5"
        Me.GroupBox5.Size = New System.Drawing.Size(409, 55)
        Me.GroupBox5.TabIndex = 18
        Me.GroupBox5.TabStop = False
        Me.GroupBox5.Text = "検索処理の追加削除"
        '
        'GroupBox6
        '
        Me.GroupBox6.Controls.Add(Me.cmbcopykai)
        Me.GroupBox6.Controls.Add(Me.lblcancel)
        Me.GroupBox6.Controls.Add(Me.cmdcancel)
        Me.GroupBox6.Controls.Add(Me.cmdorigin)
        Me.GroupBox6.Controls.Add(Me.cmddatadel)
        Me.GroupBox6.Controls.Add(Me.cmddatamove)
        Me.GroupBox6.Controls.Add(Me.cmdparametric)
        Me.GroupBox6.Controls.Add(Me.cmddatacopy)
        Me.GroupBox6.Controls.Add(Me.lblorgpointf)
        Me.GroupBox6.Location = New System.Drawing.Point(6, 185)
        Me.GroupBox6.Name = "GroupBox6"
        Me.GroupBox6.Size = New System.Drawing.Size(409, 216)
        Me.GroupBox6.TabIndex = 19
        Me.GroupBox6.TabStop = False
        Me.GroupBox6.Text = "検索データの処理"
        '
        'cmbcopykai
        '
        Me.cmbcopykai.DrawMode = System.Windows.Forms.DrawMode.OwnerDrawFixed
        Me.cmbcopykai.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmbcopykai.FormattingEnabled = True
        Me.cmbcopykai.Location = New System.Drawing.Point(184, 59)
        Me.cmbcopykai.Name = "cmbcopykai"
        Me.cmbcopykai.Size = New System.Drawing.Size(104, 21)
        Me.cmbcopykai.TabIndex = 16
        '
        'lblcancel
        '
        Me.lblcancel.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.lblcancel.ForeColor = System.Drawing.Color.Red
        Me.lblcancel.Location = New System.Drawing.Point(47, 161)
        Me.lblcancel.Name = "lblcancel"
        Me.lblcancel.Size = New System.Drawing.Size(350, 30)
        Me.lblcancel.TabIndex = 15
        Me.lblcancel.Text = "Label4"
        '
        'cmdcancel
        '
        Me.cmdcancel.Location = New System.Drawing.Point(24, 127)
        Me.cmdcancel.Name = "cmdcancel"
        Me.cmdcancel.Size = New System.Drawing.Size(166, 23)
        Me.cmdcancel.TabIndex = 14
        Me.cmdcancel.Text = "検索データクリア"
        Me.cmdcancel.UseVisualStyleBackColor = True
        '
        'Label4
        '
        Me.Label4.BackColor = System.Drawing.Color.LightCyan
        Me.Label4.Dock = System.Windows.Forms.DockStyle.Top
        Me.Label4.Location = New System.Drawing.Point(0, 0)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(419, 25)
        Me.Label4.TabIndex = 21
        Me.Label4.Text = "検索"
        Me.Label4.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'lblmsg
        '
        Me.lblmsg.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.lblmsg.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.lblmsg.ForeColor = System.Drawing.Color.Blue
        Me.lblmsg.Location = New System.Drawing.Point(0, 386)
        Me.lblmsg.Name = "lblmsg"
        Me.lblmsg.Size = New System.Drawing.Size(419, 35)
        Me.lblmsg.TabIndex = 23
        Me.lblmsg.Text = "Label5"
        '
        'frmsearch
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(7.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(419, 421)
        Me.Controls.Add(Me.lblmsg)
        Me.Controls.Add(Me.Label4)
        Me.Controls.Add(Me.GroupBox6)
        Me.Controls.Add(Me.GroupBox5)
        Me.Controls.Add(Me.GroupBox4)
        Me.Font = New System.Drawing.Font("ＭＳ ゴシック", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.MaximizeBox = False
        Me.MaximumSize = New System.Drawing.Size(435, 460)
        Me.MinimumSize = New System.Drawing.Size(435, 460)
        Me.Name = "frmsearch"
        Me.Text = "検索・編集"
        Me.GroupBox1.ResumeLayout(False)
        Me.GroupBox1.PerformLayout()
        Me.GroupBox2.ResumeLayout(False)
        Me.GroupBox2.PerformLayout()
        Me.GroupBox3.ResumeLayout(False)
        Me.GroupBox3.PerformLayout()
        Me.GroupBox4.ResumeLayout(False)
        Me.GroupBox5.ResumeLayout(False)
        Me.GroupBox6.ResumeLayout(False)
        Me.GroupBox6.PerformLayout()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents GroupBox1 As System.Windows.Forms.GroupBox
    Friend WithEvents optallmem As System.Windows.Forms.RadioButton
    Friend WithEvents optcurrentmem As System.Windows.Forms.RadioButton
    Friend WithEvents GroupBox2 As System.Windows.Forms.GroupBox
    Friend WithEvents optallkai As System.Windows.Forms.RadioButton
    Friend WithEvents optcurrentkai As System.Windows.Forms.RadioButton
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents GroupBox3 As System.Windows.Forms.GroupBox
    Friend WithEvents optpoly As System.Windows.Forms.RadioButton
    Friend WithEvents optrect As System.Windows.Forms.RadioButton
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents cmdsearchadd As System.Windows.Forms.Button
    Friend WithEvents cmddel As System.Windows.Forms.Button
    Friend WithEvents cmdorigin As System.Windows.Forms.Button
    Friend WithEvents cmddatadel As System.Windows.Forms.Button
    Friend WithEvents cmddatamove As System.Windows.Forms.Button
    Friend WithEvents cmdparametric As System.Windows.Forms.Button
    Friend WithEvents cmddatacopy As System.Windows.Forms.Button
    Friend WithEvents chkmark As System.Windows.Forms.CheckBox
    Friend WithEvents lblorgpointf As System.Windows.Forms.Label
    Friend WithEvents cmdinit As System.Windows.Forms.Button
    Friend WithEvents GroupBox4 As System.Windows.Forms.GroupBox
    Friend WithEvents GroupBox5 As System.Windows.Forms.GroupBox
    Friend WithEvents GroupBox6 As System.Windows.Forms.GroupBox
    Friend WithEvents cmdcancel As System.Windows.Forms.Button
    Friend WithEvents lblcancel As System.Windows.Forms.Label
    Friend WithEvents cmbcopykai As System.Windows.Forms.ComboBox
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents lblmsg As System.Windows.Forms.Label
End Class
