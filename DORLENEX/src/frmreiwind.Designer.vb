<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmreiwind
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
        Me.Label1 = New System.Windows.Forms.Label()
        Me.txtxarea = New System.Windows.Forms.TextBox()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.txtyarea = New System.Windows.Forms.TextBox()
        Me.cmdedit = New System.Windows.Forms.Button()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.txtsikix = New System.Windows.Forms.TextBox()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.txtsikiy = New System.Windows.Forms.TextBox()
        Me.cmdpreview = New System.Windows.Forms.Button()
        Me.cmdok = New System.Windows.Forms.Button()
        Me.cmdcancel = New System.Windows.Forms.Button()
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
        Me.lbltitle.Text = "見付面積"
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
        Me.TaoListView1.Size = New System.Drawing.Size(330, 180)
        Me.TaoListView1.TaoFullLineButtonVisible = False
        Me.TaoListView1.TaoKeyUpDownEnabled = True
        Me.TaoListView1.TaoMulutiLineButtonVisible = False
        Me.TaoListView1.TaoRedoButtonEnabled = False
        Me.TaoListView1.TaoShowItemsCount = 5
        Me.TaoListView1.TaoSortButtonVisible = False
        Me.TaoListView1.TaoUndoButtonEnabled = False
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Location = New System.Drawing.Point(12, 228)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(90, 13)
        Me.Label1.Text = "X方向(㎡)"
        '
        'txtxarea
        '
        Me.txtxarea.Location = New System.Drawing.Point(100, 224)
        Me.txtxarea.Name = "txtxarea"
        Me.txtxarea.Size = New System.Drawing.Size(90, 20)
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.Location = New System.Drawing.Point(200, 228)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(90, 13)
        Me.Label2.Text = "Y方向(㎡)"
        '
        'txtyarea
        '
        Me.txtyarea.Location = New System.Drawing.Point(280, 224)
        Me.txtyarea.Name = "txtyarea"
        Me.txtyarea.Size = New System.Drawing.Size(90, 20)
        '
        'cmdedit
        '
        Me.cmdedit.UseVisualStyleBackColor = True
        Me.cmdedit.Location = New System.Drawing.Point(12, 252)
        Me.cmdedit.Name = "cmdedit"
        Me.cmdedit.Size = New System.Drawing.Size(90, 25)
        Me.cmdedit.Text = "変更"
        '
        'Label3
        '
        Me.Label3.AutoSize = True
        Me.Label3.Location = New System.Drawing.Point(356, 36)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(90, 13)
        Me.Label3.Text = "X方向見付面積"
        '
        'txtsikix
        '
        Me.txtsikix.Multiline = True
        Me.txtsikix.ScrollBars = System.Windows.Forms.ScrollBars.Both
        Me.txtsikix.WordWrap = False
        Me.txtsikix.Location = New System.Drawing.Point(356, 52)
        Me.txtsikix.Name = "txtsikix"
        Me.txtsikix.Size = New System.Drawing.Size(392, 170)
        '
        'Label4
        '
        Me.Label4.AutoSize = True
        Me.Label4.Location = New System.Drawing.Point(356, 228)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(90, 13)
        Me.Label4.Text = "Y方向見付面積"
        '
        'txtsikiy
        '
        Me.txtsikiy.Multiline = True
        Me.txtsikiy.ScrollBars = System.Windows.Forms.ScrollBars.Both
        Me.txtsikiy.WordWrap = False
        Me.txtsikiy.Location = New System.Drawing.Point(356, 244)
        Me.txtsikiy.Name = "txtsikiy"
        Me.txtsikiy.Size = New System.Drawing.Size(392, 170)
        '
        'cmdpreview
        '
        Me.cmdpreview.UseVisualStyleBackColor = True
        Me.cmdpreview.Location = New System.Drawing.Point(356, 424)
        Me.cmdpreview.Name = "cmdpreview"
        Me.cmdpreview.Size = New System.Drawing.Size(120, 25)
        Me.cmdpreview.Text = "プレビュー"
        '
        'cmdok
        '
        Me.cmdok.UseVisualStyleBackColor = True
        Me.cmdok.Location = New System.Drawing.Point(500, 424)
        Me.cmdok.Name = "cmdok"
        Me.cmdok.Size = New System.Drawing.Size(120, 25)
        Me.cmdok.Text = "OK"
        '
        'cmdcancel
        '
        Me.cmdcancel.UseVisualStyleBackColor = True
        Me.cmdcancel.Location = New System.Drawing.Point(628, 424)
        Me.cmdcancel.Name = "cmdcancel"
        Me.cmdcancel.Size = New System.Drawing.Size(120, 25)
        Me.cmdcancel.Text = "キャンセル"
        '
        'frmreiwind
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(7.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(760, 460)
        Me.Controls.Add(Me.cmdcancel)
        Me.Controls.Add(Me.cmdok)
        Me.Controls.Add(Me.cmdpreview)
        Me.Controls.Add(Me.txtsikiy)
        Me.Controls.Add(Me.Label4)
        Me.Controls.Add(Me.txtsikix)
        Me.Controls.Add(Me.Label3)
        Me.Controls.Add(Me.cmdedit)
        Me.Controls.Add(Me.txtyarea)
        Me.Controls.Add(Me.Label2)
        Me.Controls.Add(Me.txtxarea)
        Me.Controls.Add(Me.Label1)
        Me.Controls.Add(Me.TaoListView1)
        Me.Controls.Add(Me.lbltitle)
        Me.Font = New System.Drawing.Font("ＭＳ ゴシック", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "frmreiwind"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = "見付面積"
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents lbltitle As System.Windows.Forms.Label
    Friend WithEvents TaoListView1 As cyvaRia.TaoListView
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents txtxarea As System.Windows.Forms.TextBox
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents txtyarea As System.Windows.Forms.TextBox
    Friend WithEvents cmdedit As System.Windows.Forms.Button
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents txtsikix As System.Windows.Forms.TextBox
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents txtsikiy As System.Windows.Forms.TextBox
    Friend WithEvents cmdpreview As System.Windows.Forms.Button
    Friend WithEvents cmdok As System.Windows.Forms.Button
    Friend WithEvents cmdcancel As System.Windows.Forms.Button
End Class
