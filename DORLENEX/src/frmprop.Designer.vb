<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmprop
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

    'Windows フォーム デザイナで必要です。
    Private components As System.ComponentModel.IContainer

    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.lbltitle = New System.Windows.Forms.Label()
        Me.tblinput = New System.Windows.Forms.TableLayoutPanel()
        Me.cmbmember = New System.Windows.Forms.ComboBox()
        Me.lblhelp = New System.Windows.Forms.Label()
        Me.TaoListView1 = New cyvaRia.TaoListView()
        Me.SuspendLayout()
        '
        'lbltitle
        '
        Me.lbltitle.Dock = System.Windows.Forms.DockStyle.Top
        Me.lbltitle.Name = "lbltitle"
        Me.lbltitle.Size = New System.Drawing.Size(260, 22)
        Me.lbltitle.TabIndex = 0
        Me.lbltitle.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'tblinput
        '
        Me.tblinput.AutoSize = True
        Me.tblinput.ColumnCount = 2
        Me.tblinput.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 45.0!))
        Me.tblinput.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 55.0!))
        Me.tblinput.Dock = System.Windows.Forms.DockStyle.Top
        Me.tblinput.Name = "tblinput"
        Me.tblinput.Size = New System.Drawing.Size(260, 10)
        Me.tblinput.TabIndex = 1
        '
        'cmbmember
        '
        Me.cmbmember.Dock = System.Windows.Forms.DockStyle.Fill
        Me.cmbmember.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmbmember.Name = "cmbmember"
        Me.cmbmember.TabIndex = 0
        '
        'lblhelp
        '
        Me.lblhelp.Dock = System.Windows.Forms.DockStyle.Top
        Me.lblhelp.ForeColor = System.Drawing.Color.Navy
        Me.lblhelp.Name = "lblhelp"
        Me.lblhelp.Size = New System.Drawing.Size(260, 34)
        Me.lblhelp.TabIndex = 2
        '
        'TaoListView1
        '
        Me.TaoListView1.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.TaoListView1.ColumnWidthFix = False
        Me.TaoListView1.DelButtonText = "[ 削除 ]"
        Me.TaoListView1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.TaoListView1.FullLineEnabled = True
        Me.TaoListView1.Name = "TaoListView1"
        Me.TaoListView1.TabIndex = 3
        Me.TaoListView1.TaoAddButtonVisible = False
        Me.TaoListView1.TaoEditButtonText = "[ 変更 ]"
        Me.TaoListView1.TaoFullLineButtonVisible = False
        Me.TaoListView1.TaoKeyUpDownEnabled = True
        Me.TaoListView1.TaoMulutiLineButtonVisible = False
        Me.TaoListView1.TaoRedoButtonEnabled = False
        Me.TaoListView1.TaoSortButtonVisible = False
        Me.TaoListView1.TaoUndoButtonEnabled = False
        Me.TaoListView1.TaoUpDnButtonVisible = False
        '
        'frmprop
        '
        Me.ClientSize = New System.Drawing.Size(260, 500)
        Me.Controls.Add(Me.TaoListView1)
        Me.Controls.Add(Me.lblhelp)
        Me.Controls.Add(Me.tblinput)
        Me.Controls.Add(Me.lbltitle)
        Me.Name = "frmprop"
        Me.ShowInTaskbar = False
        Me.Text = "プロパティ"
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents lbltitle As System.Windows.Forms.Label
    Friend WithEvents tblinput As System.Windows.Forms.TableLayoutPanel
    Friend WithEvents cmbmember As System.Windows.Forms.ComboBox
    Friend WithEvents lblhelp As System.Windows.Forms.Label
    Friend WithEvents TaoListView1 As cyvaRia.TaoListView
End Class
