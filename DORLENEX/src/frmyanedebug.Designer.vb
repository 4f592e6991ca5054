<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmyanedebug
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
        Me.GroupBox1 = New System.Windows.Forms.GroupBox()
        Me.TextBox1 = New System.Windows.Forms.TextBox()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.txtyanen = New System.Windows.Forms.TextBox()
        Me.Label12 = New System.Windows.Forms.Label()
        Me.txtkarin = New System.Windows.Forms.TextBox()
        Me.TaoListViewYanemen = New cyvaRia.TaoListView()
        Me.Label11 = New System.Windows.Forms.Label()
        Me.cmdremain = New System.Windows.Forms.Button()
        Me.cmdmakekariline = New System.Windows.Forms.Button()
        Me.cmdkaridraw = New System.Windows.Forms.Button()
        Me.TaoListViewYaneline = New cyvaRia.TaoListView()
        Me.cmdyanelinelist = New System.Windows.Forms.Button()
        Me.RadioButton3 = New System.Windows.Forms.RadioButton()
        Me.Label10 = New System.Windows.Forms.Label()
        Me.cmdexit = New System.Windows.Forms.Button()
        Me.RadioButton2 = New System.Windows.Forms.RadioButton()
        Me.RadioButton1 = New System.Windows.Forms.RadioButton()
        Me.cmdminpos = New System.Windows.Forms.Button()
        Me.cmdsteprun = New System.Windows.Forms.Button()
        Me.cmdtoriger = New System.Windows.Forms.Button()
        Me.cmdyane = New System.Windows.Forms.Button()
        Me.cmdoppo = New System.Windows.Forms.Button()
        Me.GroupBox1.SuspendLayout()
        Me.SuspendLayout()
        '
        'GroupBox1
        '
        Me.GroupBox1.Controls.Add(Me.TextBox1)
        Me.GroupBox1.Controls.Add(Me.Label1)
        Me.GroupBox1.Controls.Add(Me.txtyanen)
        Me.GroupBox1.Controls.Add(Me.Label12)
        Me.GroupBox1.Controls.Add(Me.txtkarin)
        Me.GroupBox1.Controls.Add(Me.TaoListViewYanemen)
        Me.GroupBox1.Controls.Add(Me.Label11)
        Me.GroupBox1.Controls.Add(Me.cmdremain)
        Me.GroupBox1.Controls.Add(Me.cmdmakekariline)
        Me.GroupBox1.Controls.Add(Me.cmdkaridraw)
        Me.GroupBox1.Controls.Add(Me.TaoListViewYaneline)
        Me.GroupBox1.Controls.Add(Me.cmdyanelinelist)
        Me.GroupBox1.Controls.Add(Me.RadioButton3)
        Me.GroupBox1.Controls.Add(Me.Label10)
        Me.GroupBox1.Controls.Add(Me.cmdexit)
        Me.GroupBox1.Controls.Add(Me.RadioButton2)
        Me.GroupBox1.Controls.Add(Me.RadioButton1)
        Me.GroupBox1.Controls.Add(Me.cmdminpos)
        Me.GroupBox1.Controls.Add(Me.cmdsteprun)
        Me.GroupBox1.Controls.Add(Me.cmdtoriger)
        Me.GroupBox1.Controls.Add(Me.cmdyane)
        Me.GroupBox1.Controls.Add(Me.cmdoppo)
        Me.GroupBox1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.GroupBox1.Location = New System.Drawing.Point(0, 0)
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.Size = New System.Drawing.Size(408, 534)
        Me.GroupBox1.TabIndex = 24
        Me.GroupBox1.TabStop = False
        Me.GroupBox1.Text = "GroupBox1"
        '
        'TextBox1
        '
        Me.TextBox1.Location = New System.Drawing.Point(69, 156)
        Me.TextBox1.Name = "TextBox1"
        Me.TextBox1.Size = New System.Drawing.Size(128, 19)
        Me.TextBox1.TabIndex = 35
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Location = New System.Drawing.Point(31, 159)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(29, 12)
        Me.Label1.TabIndex = 34
        Me.Label1.Text = "交点"
        '
        'txtyanen
        '
        Me.txtyanen.Location = New System.Drawing.Point(241, 163)
        Me.txtyanen.Name = "txtyanen"
        Me.txtyanen.Size = New System.Drawing.Size(80, 19)
        Me.txtyanen.TabIndex = 33
        '
        'Label12
        '
        Me.Label12.AutoSize = True
        Me.Label12.Location = New System.Drawing.Point(238, 147)
        Me.Label12.Name = "Label12"
        Me.Label12.Size = New System.Drawing.Size(53, 12)
        Me.Label12.TabIndex = 32
        Me.Label12.Text = "屋根線数"
        '
        'txtkarin
        '
        Me.txtkarin.Location = New System.Drawing.Point(241, 121)
        Me.txtkarin.Name = "txtkarin"
        Me.txtkarin.Size = New System.Drawing.Size(80, 19)
        Me.txtkarin.TabIndex = 31
        '
        'TaoListViewYanemen
        '
        Me.TaoListViewYanemen.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.TaoListViewYanemen.ButtonAText = "ButtonA"
        Me.TaoListViewYanemen.ButtonBText = "ButtonB"
        Me.TaoListViewYanemen.ButtonCText = "ButtonC"
        Me.TaoListViewYanemen.ButtonDText = "ButtonD"
        Me.TaoListViewYanemen.ButtonEText = "ButtonE"
        Me.TaoListViewYanemen.ColumnWidthFix = False
        Me.TaoListViewYanemen.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.TaoListViewYanemen.Font = New System.Drawing.Font("ＭＳ ゴシック", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.TaoListViewYanemen.FullLineEnabled = True
        Me.TaoListViewYanemen.ListViewOnly = True
        Me.TaoListViewYanemen.Location = New System.Drawing.Point(3, 395)
        Me.TaoListViewYanemen.Margin = New System.Windows.Forms.Padding(0, 0, 3, 0)
        Me.TaoListViewYanemen.Name = "TaoListViewYanemen"
        Me.TaoListViewYanemen.Size = New System.Drawing.Size(402, 136)
        Me.TaoListViewYanemen.TabIndex = 32
        Me.TaoListViewYanemen.TaoKeyUpDownEnabled = True
        Me.TaoListViewYanemen.TaoLableMsgVisible = True
        Me.TaoListViewYanemen.TaoRedoButtonEnabled = False
        Me.TaoListViewYanemen.TaoShowItemsCount = 5
        Me.TaoListViewYanemen.TaoUndoButtonEnabled = False
        '
        'Label11
        '
        Me.Label11.AutoSize = True
        Me.Label11.Location = New System.Drawing.Point(238, 105)
        Me.Label11.Name = "Label11"
        Me.Label11.Size = New System.Drawing.Size(41, 12)
        Me.Label11.TabIndex = 30
        Me.Label11.Text = "仮線数"
        '
        'cmdremain
        '
        Me.cmdremain.Location = New System.Drawing.Point(281, 70)
        Me.cmdremain.Name = "cmdremain"
        Me.cmdremain.Size = New System.Drawing.Size(101, 23)
        Me.cmdremain.TabIndex = 29
        Me.cmdremain.Text = "残り削除"
        Me.cmdremain.UseVisualStyleBackColor = True
        '
        'cmdmakekariline
        '
        Me.cmdmakekariline.Location = New System.Drawing.Point(134, 70)
        Me.cmdmakekariline.Name = "cmdmakekariline"
        Me.cmdmakekariline.Size = New System.Drawing.Size(117, 23)
        Me.cmdmakekariline.TabIndex = 28
        Me.cmdmakekariline.Text = "仮線作成"
        Me.cmdmakekariline.UseVisualStyleBackColor = True
        '
        'cmdkaridraw
        '
        Me.cmdkaridraw.Location = New System.Drawing.Point(12, 41)
        Me.cmdkaridraw.Name = "cmdkaridraw"
        Me.cmdkaridraw.Size = New System.Drawing.Size(101, 23)
        Me.cmdkaridraw.TabIndex = 27
        Me.cmdkaridraw.Text = "仮線描画"
        Me.cmdkaridraw.UseVisualStyleBackColor = True
        '
        'TaoListViewYaneline
        '
        Me.TaoListViewYaneline.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.TaoListViewYaneline.ButtonAText = "ButtonA"
        Me.TaoListViewYaneline.ButtonBText = "ButtonB"
        Me.TaoListViewYaneline.ButtonCText = "ButtonC"
        Me.TaoListViewYaneline.ButtonDText = "ButtonD"
        Me.TaoListViewYaneline.ButtonEText = "ButtonE"
        Me.TaoListViewYaneline.ColumnWidthFix = False
        Me.TaoListViewYaneline.Font = New System.Drawing.Font("ＭＳ ゴシック", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.TaoListViewYaneline.FullLineEnabled = True
        Me.TaoListViewYaneline.ListViewOnly = True
        Me.TaoListViewYaneline.Location = New System.Drawing.Point(3, 220)
        Me.TaoListViewYaneline.Margin = New System.Windows.Forms.Padding(0, 0, 3, 0)
        Me.TaoListViewYaneline.Name = "TaoListViewYaneline"
        Me.TaoListViewYaneline.Size = New System.Drawing.Size(397, 142)
        Me.TaoListViewYaneline.TabIndex = 22
        Me.TaoListViewYaneline.TaoKeyUpDownEnabled = True
        Me.TaoListViewYaneline.TaoRedoButtonEnabled = False
        Me.TaoListViewYaneline.TaoShowItemsCount = 5
        Me.TaoListViewYaneline.TaoUndoButtonEnabled = False
        '
        'cmdyanelinelist
        '
        Me.cmdyanelinelist.Location = New System.Drawing.Point(10, 70)
        Me.cmdyanelinelist.Name = "cmdyanelinelist"
        Me.cmdyanelinelist.Size = New System.Drawing.Size(118, 23)
        Me.cmdyanelinelist.TabIndex = 18
        Me.cmdyanelinelist.Text = "屋根線データ"
        Me.cmdyanelinelist.UseVisualStyleBackColor = True
        '
        'RadioButton3
        '
        Me.RadioButton3.AutoSize = True
        Me.RadioButton3.Location = New System.Drawing.Point(251, 44)
        Me.RadioButton3.Name = "RadioButton3"
        Me.RadioButton3.Size = New System.Drawing.Size(59, 16)
        Me.RadioButton3.TabIndex = 21
        Me.RadioButton3.TabStop = True
        Me.RadioButton3.Text = "屋根線"
        Me.RadioButton3.UseVisualStyleBackColor = True
        '
        'Label10
        '
        Me.Label10.AutoSize = True
        Me.Label10.Location = New System.Drawing.Point(8, 373)
        Me.Label10.Name = "Label10"
        Me.Label10.Size = New System.Drawing.Size(65, 12)
        Me.Label10.TabIndex = 33
        Me.Label10.Text = "屋根線リスト"
        '
        'cmdexit
        '
        Me.cmdexit.Location = New System.Drawing.Point(323, 188)
        Me.cmdexit.Name = "cmdexit"
        Me.cmdexit.Size = New System.Drawing.Size(75, 23)
        Me.cmdexit.TabIndex = 2
        Me.cmdexit.Text = "閉じる"
        Me.cmdexit.UseVisualStyleBackColor = True
        '
        'RadioButton2
        '
        Me.RadioButton2.AutoSize = True
        Me.RadioButton2.Location = New System.Drawing.Point(202, 44)
        Me.RadioButton2.Name = "RadioButton2"
        Me.RadioButton2.Size = New System.Drawing.Size(47, 16)
        Me.RadioButton2.TabIndex = 20
        Me.RadioButton2.TabStop = True
        Me.RadioButton2.Text = "仮線"
        Me.RadioButton2.UseVisualStyleBackColor = True
        '
        'RadioButton1
        '
        Me.RadioButton1.AutoSize = True
        Me.RadioButton1.Location = New System.Drawing.Point(129, 44)
        Me.RadioButton1.Name = "RadioButton1"
        Me.RadioButton1.Size = New System.Drawing.Size(59, 16)
        Me.RadioButton1.TabIndex = 19
        Me.RadioButton1.TabStop = True
        Me.RadioButton1.Text = "分割線"
        Me.RadioButton1.UseVisualStyleBackColor = True
        '
        'cmdminpos
        '
        Me.cmdminpos.Location = New System.Drawing.Point(223, 12)
        Me.cmdminpos.Name = "cmdminpos"
        Me.cmdminpos.Size = New System.Drawing.Size(52, 23)
        Me.cmdminpos.TabIndex = 26
        Me.cmdminpos.Text = "交点"
        Me.cmdminpos.UseVisualStyleBackColor = True
        '
        'cmdsteprun
        '
        Me.cmdsteprun.Location = New System.Drawing.Point(12, 119)
        Me.cmdsteprun.Name = "cmdsteprun"
        Me.cmdsteprun.Size = New System.Drawing.Size(185, 23)
        Me.cmdsteprun.TabIndex = 18
        Me.cmdsteprun.Text = "屋根線ワンステップ実行"
        Me.cmdsteprun.UseVisualStyleBackColor = True
        '
        'cmdtoriger
        '
        Me.cmdtoriger.Location = New System.Drawing.Point(281, 12)
        Me.cmdtoriger.Name = "cmdtoriger"
        Me.cmdtoriger.Size = New System.Drawing.Size(69, 23)
        Me.cmdtoriger.TabIndex = 25
        Me.cmdtoriger.Text = "トリガー"
        Me.cmdtoriger.UseVisualStyleBackColor = True
        '
        'cmdyane
        '
        Me.cmdyane.Location = New System.Drawing.Point(13, 12)
        Me.cmdyane.Name = "cmdyane"
        Me.cmdyane.Size = New System.Drawing.Size(101, 23)
        Me.cmdyane.TabIndex = 9
        Me.cmdyane.Text = "屋根面作成"
        Me.cmdyane.UseVisualStyleBackColor = True
        '
        'cmdoppo
        '
        Me.cmdoppo.Location = New System.Drawing.Point(120, 12)
        Me.cmdoppo.Name = "cmdoppo"
        Me.cmdoppo.Size = New System.Drawing.Size(98, 23)
        Me.cmdoppo.TabIndex = 24
        Me.cmdoppo.Text = "対辺リスト"
        Me.cmdoppo.UseVisualStyleBackColor = True
        '
        'frmyanedebug
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 12.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(408, 534)
        Me.Controls.Add(Me.GroupBox1)
        Me.Name = "frmyanedebug"
        Me.Text = "frmyanedebug"
        Me.GroupBox1.ResumeLayout(False)
        Me.GroupBox1.PerformLayout()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents GroupBox1 As System.Windows.Forms.GroupBox
    Friend WithEvents txtyanen As System.Windows.Forms.TextBox
    Friend WithEvents Label12 As System.Windows.Forms.Label
    Friend WithEvents txtkarin As System.Windows.Forms.TextBox
    Friend WithEvents TaoListViewYanemen As cyvaRia.TaoListView
    Friend WithEvents Label11 As System.Windows.Forms.Label
    Friend WithEvents cmdremain As System.Windows.Forms.Button
    Friend WithEvents cmdmakekariline As System.Windows.Forms.Button
    Friend WithEvents cmdkaridraw As System.Windows.Forms.Button
    Friend WithEvents TaoListViewYaneline As cyvaRia.TaoListView
    Friend WithEvents cmdyanelinelist As System.Windows.Forms.Button
    Friend WithEvents RadioButton3 As System.Windows.Forms.RadioButton
    Friend WithEvents Label10 As System.Windows.Forms.Label
    Friend WithEvents cmdexit As System.Windows.Forms.Button
    Friend WithEvents RadioButton2 As System.Windows.Forms.RadioButton
    Friend WithEvents RadioButton1 As System.Windows.Forms.RadioButton
    Friend WithEvents cmdminpos As System.Windows.Forms.Button
    Friend WithEvents cmdsteprun As System.Windows.Forms.Button
    Friend WithEvents cmdtoriger As System.Windows.Forms.Button
    Friend WithEvents cmdyane As System.Windows.Forms.Button
    Friend WithEvents cmdoppo As System.Windows.Forms.Button
    Friend WithEvents TextBox1 As System.Windows.Forms.TextBox
    Friend WithEvents Label1 As System.Windows.Forms.Label
End Class
