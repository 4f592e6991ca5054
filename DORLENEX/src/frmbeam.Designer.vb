<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmbeam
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
        Me.TaoListView1 = New cyvaRia.TaoListView()
        Me.cmdadd = New System.Windows.Forms.Button()
        Me.cmddel = New System.Windows.Forms.Button()
        Me.txtview = New System.Windows.Forms.TextBox()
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
        Me.lbltitle.Size = New System.Drawing.Size(760, 27)
        Me.lbltitle.Text = "梁許容荷重表"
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
        Me.TaoListView1.Location = New System.Drawing.Point(12, 36)
        Me.TaoListView1.Name = "TaoListView1"
        Me.TaoListView1.Size = New System.Drawing.Size(736, 130)
        Me.TaoListView1.TaoFullLineButtonVisible = False
        Me.TaoListView1.TaoKeyUpDownEnabled = True
        Me.TaoListView1.TaoMulutiLineButtonVisible = False
        Me.TaoListView1.TaoRedoButtonEnabled = False
        Me.TaoListView1.TaoShowItemsCount = 5
        Me.TaoListView1.TaoSortButtonVisible = False
        Me.TaoListView1.TaoUndoButtonEnabled = False
        '
        'cmdadd
        '
        Me.cmdadd.UseVisualStyleBackColor = True
        Me.cmdadd.Location = New System.Drawing.Point(12, 172)
        Me.cmdadd.Name = "cmdadd"
        Me.cmdadd.Size = New System.Drawing.Size(105, 25)
        Me.cmdadd.Text = "追加..."
        '
        'cmddel
        '
        Me.cmddel.UseVisualStyleBackColor = True
        Me.cmddel.Location = New System.Drawing.Point(125, 172)
        Me.cmddel.Name = "cmddel"
        Me.cmddel.Size = New System.Drawing.Size(105, 25)
        Me.cmddel.Text = "削除"
        '
        'txtview
        '
        Me.txtview.Multiline = True
        Me.txtview.ReadOnly = True
        Me.txtview.ScrollBars = System.Windows.Forms.ScrollBars.Both
        Me.txtview.WordWrap = False
        Me.txtview.Location = New System.Drawing.Point(12, 204)
        Me.txtview.Name = "txtview"
        Me.txtview.Size = New System.Drawing.Size(736, 250)
        '
        'cmdpreview
        '
        Me.cmdpreview.UseVisualStyleBackColor = True
        Me.cmdpreview.Location = New System.Drawing.Point(516, 462)
        Me.cmdpreview.Name = "cmdpreview"
        Me.cmdpreview.Size = New System.Drawing.Size(112, 25)
        Me.cmdpreview.Text = "プレビュー"
        '
        'cmdexit
        '
        Me.cmdexit.UseVisualStyleBackColor = True
        Me.cmdexit.Location = New System.Drawing.Point(636, 462)
        Me.cmdexit.Name = "cmdexit"
        Me.cmdexit.Size = New System.Drawing.Size(112, 25)
        Me.cmdexit.Text = "閉じる(&X)"
        '
        'frmbeam
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(7.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(760, 498)
        Me.Controls.Add(Me.cmdexit)
        Me.Controls.Add(Me.cmdpreview)
        Me.Controls.Add(Me.txtview)
        Me.Controls.Add(Me.cmddel)
        Me.Controls.Add(Me.cmdadd)
        Me.Controls.Add(Me.TaoListView1)
        Me.Controls.Add(Me.lbltitle)
        Me.Font = New System.Drawing.Font("ＭＳ ゴシック", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "frmbeam"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = "梁許容荷重表"
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents lbltitle As System.Windows.Forms.Label
    Friend WithEvents TaoListView1 As cyvaRia.TaoListView
    Friend WithEvents cmdadd As System.Windows.Forms.Button
    Friend WithEvents cmddel As System.Windows.Forms.Button
    Friend WithEvents txtview As System.Windows.Forms.TextBox
    Friend WithEvents cmdpreview As System.Windows.Forms.Button
    Friend WithEvents cmdexit As System.Windows.Forms.Button
End Class
