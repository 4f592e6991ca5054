<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmcolm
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
        Me.TaoListView1 = New cyvaRia.TaoListView()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.cmbkai = New System.Windows.Forms.ComboBox()
        Me.TaoListView2 = New cyvaRia.TaoListView()
        Me.lblmsg = New System.Windows.Forms.Label()
        Me.cmdreg = New System.Windows.Forms.Button()
        Me.cmdunreg = New System.Windows.Forms.Button()
        Me.cmdpreview = New System.Windows.Forms.Button()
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
        Me.lbltitle.Size = New System.Drawing.Size(900, 27)
        Me.lbltitle.Text = "柱の断面算定"
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Location = New System.Drawing.Point(12, 36)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(90, 13)
        Me.Label1.Text = "標準検討"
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
        Me.TaoListView1.ListViewOnly = True
        Me.TaoListView1.Margin = New System.Windows.Forms.Padding(0, 0, 3, 0)
        Me.TaoListView1.Location = New System.Drawing.Point(12, 54)
        Me.TaoListView1.Name = "TaoListView1"
        Me.TaoListView1.Size = New System.Drawing.Size(876, 170)
        Me.TaoListView1.TaoFullLineButtonVisible = False
        Me.TaoListView1.TaoKeyUpDownEnabled = True
        Me.TaoListView1.TaoMulutiLineButtonVisible = False
        Me.TaoListView1.TaoRedoButtonEnabled = False
        Me.TaoListView1.TaoShowItemsCount = 5
        Me.TaoListView1.TaoSortButtonVisible = False
        Me.TaoListView1.TaoUndoButtonEnabled = False
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.Location = New System.Drawing.Point(12, 236)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(90, 13)
        Me.Label2.Text = "個別検討"
        '
        'cmbkai
        '
        Me.cmbkai.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmbkai.FormattingEnabled = True
        Me.cmbkai.Location = New System.Drawing.Point(90, 232)
        Me.cmbkai.Name = "cmbkai"
        Me.cmbkai.Size = New System.Drawing.Size(100, 21)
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
        Me.TaoListView2.Font = New System.Drawing.Font("ＭＳ ゴシック", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.TaoListView2.FullLineEnabled = True
        Me.TaoListView2.ListViewOnly = True
        Me.TaoListView2.Margin = New System.Windows.Forms.Padding(0, 0, 3, 0)
        Me.TaoListView2.Location = New System.Drawing.Point(12, 258)
        Me.TaoListView2.Name = "TaoListView2"
        Me.TaoListView2.Size = New System.Drawing.Size(876, 200)
        Me.TaoListView2.TaoFullLineButtonVisible = False
        Me.TaoListView2.TaoKeyUpDownEnabled = True
        Me.TaoListView2.TaoMulutiLineButtonVisible = False
        Me.TaoListView2.TaoRedoButtonEnabled = False
        Me.TaoListView2.TaoShowItemsCount = 5
        Me.TaoListView2.TaoSortButtonVisible = False
        Me.TaoListView2.TaoUndoButtonEnabled = False
        '
        'lblmsg
        '
        Me.lblmsg.ForeColor = System.Drawing.Color.Blue
        Me.lblmsg.Location = New System.Drawing.Point(12, 464)
        Me.lblmsg.Name = "lblmsg"
        Me.lblmsg.Size = New System.Drawing.Size(600, 60)
        Me.lblmsg.Text = ""
        '
        'cmdreg
        '
        Me.cmdreg.UseVisualStyleBackColor = True
        Me.cmdreg.Location = New System.Drawing.Point(620, 466)
        Me.cmdreg.Name = "cmdreg"
        Me.cmdreg.Size = New System.Drawing.Size(130, 25)
        Me.cmdreg.Text = "個別登録"
        '
        'cmdunreg
        '
        Me.cmdunreg.UseVisualStyleBackColor = True
        Me.cmdunreg.Location = New System.Drawing.Point(758, 466)
        Me.cmdunreg.Name = "cmdunreg"
        Me.cmdunreg.Size = New System.Drawing.Size(130, 25)
        Me.cmdunreg.Text = "登録解除"
        '
        'cmdpreview
        '
        Me.cmdpreview.UseVisualStyleBackColor = True
        Me.cmdpreview.Location = New System.Drawing.Point(620, 500)
        Me.cmdpreview.Name = "cmdpreview"
        Me.cmdpreview.Size = New System.Drawing.Size(130, 25)
        Me.cmdpreview.Text = "プレビュー"
        '
        'cmdexit
        '
        Me.cmdexit.UseVisualStyleBackColor = True
        Me.cmdexit.Location = New System.Drawing.Point(758, 500)
        Me.cmdexit.Name = "cmdexit"
        Me.cmdexit.Size = New System.Drawing.Size(130, 25)
        Me.cmdexit.Text = "閉じる(&X)"
        '
        'frmcolm
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(7.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(900, 536)
        Me.Controls.Add(Me.cmdexit)
        Me.Controls.Add(Me.cmdpreview)
        Me.Controls.Add(Me.cmdunreg)
        Me.Controls.Add(Me.cmdreg)
        Me.Controls.Add(Me.lblmsg)
        Me.Controls.Add(Me.TaoListView2)
        Me.Controls.Add(Me.cmbkai)
        Me.Controls.Add(Me.Label2)
        Me.Controls.Add(Me.TaoListView1)
        Me.Controls.Add(Me.Label1)
        Me.Controls.Add(Me.lbltitle)
        Me.Font = New System.Drawing.Font("ＭＳ ゴシック", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "frmcolm"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = "柱の断面算定"
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents lbltitle As System.Windows.Forms.Label
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents TaoListView1 As cyvaRia.TaoListView
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents cmbkai As System.Windows.Forms.ComboBox
    Friend WithEvents TaoListView2 As cyvaRia.TaoListView
    Friend WithEvents lblmsg As System.Windows.Forms.Label
    Friend WithEvents cmdreg As System.Windows.Forms.Button
    Friend WithEvents cmdunreg As System.Windows.Forms.Button
    Friend WithEvents cmdpreview As System.Windows.Forms.Button
    Friend WithEvents cmdexit As System.Windows.Forms.Button
End Class
