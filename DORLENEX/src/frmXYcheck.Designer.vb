<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmXYcheck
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
        Me.TaoListViewX = New cyvaRia.TaoListView()
        Me.lbltitle = New System.Windows.Forms.Label()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.TaoListViewY = New cyvaRia.TaoListView()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.cmbKailist = New System.Windows.Forms.ComboBox()
        Me.SuspendLayout()
        '
        'TaoListViewX
        '
        Me.TaoListViewX.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.TaoListViewX.ButtonABackColor = System.Drawing.Color.LightCyan
        Me.TaoListViewX.ButtonAText = "[ 検索 ]"
        Me.TaoListViewX.ButtonAVisible = True
        Me.TaoListViewX.ButtonBBackColor = System.Drawing.Color.LightCyan
        Me.TaoListViewX.ButtonBText = "[ 修正 ]"
        Me.TaoListViewX.ButtonBVisible = True
        Me.TaoListViewX.ButtonCBackColor = System.Drawing.SystemColors.Control
        Me.TaoListViewX.ButtonCText = "ButtonC"
        Me.TaoListViewX.ButtonDBackColor = System.Drawing.SystemColors.Control
        Me.TaoListViewX.ButtonDText = "ButtonD"
        Me.TaoListViewX.ButtonEBackColor = System.Drawing.SystemColors.Control
        Me.TaoListViewX.ButtonEText = "ButtonE"
        Me.TaoListViewX.ColumnWidthFix = False
        Me.TaoListViewX.DelButtonVisible = False
        Me.TaoListViewX.Font = New System.Drawing.Font("ＭＳ ゴシック", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.TaoListViewX.FullLineEnabled = True
        Me.TaoListViewX.Location = New System.Drawing.Point(0, 80)
        Me.TaoListViewX.Margin = New System.Windows.Forms.Padding(0, 0, 3, 0)
        Me.TaoListViewX.Name = "TaoListViewX"
        Me.TaoListViewX.Size = New System.Drawing.Size(367, 158)
        Me.TaoListViewX.TabIndex = 0
        Me.TaoListViewX.TaoAddButtonVisible = False
        Me.TaoListViewX.TaoEditButtonVisible = False
        Me.TaoListViewX.TaoFullLineButtonVisible = False
        Me.TaoListViewX.TaoKeyUpDownEnabled = True
        Me.TaoListViewX.TaoMulutiLineButtonVisible = False
        Me.TaoListViewX.TaoRedoButtonEnabled = False
        Me.TaoListViewX.TaoShowItemsCount = 5
        Me.TaoListViewX.TaoSortButtonVisible = False
        Me.TaoListViewX.TaoUndoButtonEnabled = False
        Me.TaoListViewX.TaoUndoRedoButtonVisible = False
        Me.TaoListViewX.TaoUpDnButtonVisible = False
        '
        'lbltitle
        '
        Me.lbltitle.BackColor = System.Drawing.Color.LightCyan
        Me.lbltitle.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.lbltitle.Dock = System.Windows.Forms.DockStyle.Top
        Me.lbltitle.Location = New System.Drawing.Point(0, 0)
        Me.lbltitle.Name = "lbltitle"
        Me.lbltitle.Size = New System.Drawing.Size(375, 25)
        Me.lbltitle.TabIndex = 14
        Me.lbltitle.Text = "オフセット変形"
        Me.lbltitle.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Location = New System.Drawing.Point(12, 61)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(36, 12)
        Me.Label1.TabIndex = 16
        Me.Label1.Text = "X座標"
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.Location = New System.Drawing.Point(12, 261)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(36, 12)
        Me.Label2.TabIndex = 18
        Me.Label2.Text = "Y座標"
        '
        'TaoListViewY
        '
        Me.TaoListViewY.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.TaoListViewY.ButtonABackColor = System.Drawing.Color.LightCyan
        Me.TaoListViewY.ButtonAText = "[ 検索 ]"
        Me.TaoListViewY.ButtonAVisible = True
        Me.TaoListViewY.ButtonBBackColor = System.Drawing.Color.LightCyan
        Me.TaoListViewY.ButtonBText = "[ 修正 ]"
        Me.TaoListViewY.ButtonBVisible = True
        Me.TaoListViewY.ButtonCBackColor = System.Drawing.SystemColors.Control
        Me.TaoListViewY.ButtonCText = "ButtonC"
        Me.TaoListViewY.ButtonDBackColor = System.Drawing.SystemColors.Control
        Me.TaoListViewY.ButtonDText = "ButtonD"
        Me.TaoListViewY.ButtonEBackColor = System.Drawing.SystemColors.Control
        Me.TaoListViewY.ButtonEText = "ButtonE"
        Me.TaoListViewY.ColumnWidthFix = False
        Me.TaoListViewY.DelButtonVisible = False
        Me.TaoListViewY.Font = New System.Drawing.Font("ＭＳ ゴシック", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.TaoListViewY.FullLineEnabled = True
        Me.TaoListViewY.Location = New System.Drawing.Point(0, 280)
        Me.TaoListViewY.Margin = New System.Windows.Forms.Padding(0, 0, 3, 0)
        Me.TaoListViewY.Name = "TaoListViewY"
        Me.TaoListViewY.Size = New System.Drawing.Size(367, 158)
        Me.TaoListViewY.TabIndex = 17
        Me.TaoListViewY.TaoAddButtonVisible = False
        Me.TaoListViewY.TaoEditButtonVisible = False
        Me.TaoListViewY.TaoFullLineButtonVisible = False
        Me.TaoListViewY.TaoKeyUpDownEnabled = True
        Me.TaoListViewY.TaoMulutiLineButtonVisible = False
        Me.TaoListViewY.TaoRedoButtonEnabled = False
        Me.TaoListViewY.TaoShowItemsCount = 5
        Me.TaoListViewY.TaoSortButtonVisible = False
        Me.TaoListViewY.TaoUndoButtonEnabled = False
        Me.TaoListViewY.TaoUndoRedoButtonVisible = False
        Me.TaoListViewY.TaoUpDnButtonVisible = False
        '
        'Label3
        '
        Me.Label3.AutoSize = True
        Me.Label3.Location = New System.Drawing.Point(115, 44)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(41, 12)
        Me.Label3.TabIndex = 20
        Me.Label3.Text = "階リスト"
        '
        'cmbKailist
        '
        Me.cmbKailist.FormattingEnabled = True
        Me.cmbKailist.Location = New System.Drawing.Point(190, 41)
        Me.cmbKailist.Name = "cmbKailist"
        Me.cmbKailist.Size = New System.Drawing.Size(121, 20)
        Me.cmbKailist.TabIndex = 21
        '
        'frmXYcheck
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 12.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(375, 478)
        Me.Controls.Add(Me.cmbKailist)
        Me.Controls.Add(Me.Label3)
        Me.Controls.Add(Me.Label2)
        Me.Controls.Add(Me.TaoListViewY)
        Me.Controls.Add(Me.Label1)
        Me.Controls.Add(Me.lbltitle)
        Me.Controls.Add(Me.TaoListViewX)
        Me.Name = "frmXYcheck"
        Me.Text = "frmXYcheck"
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents TaoListViewX As cyvaRia.TaoListView
    Friend WithEvents lbltitle As System.Windows.Forms.Label
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents TaoListViewY As cyvaRia.TaoListView
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents cmbKailist As System.Windows.Forms.ComboBox
End Class
