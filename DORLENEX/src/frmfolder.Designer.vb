<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmfolder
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
        Me.TaoListfolder = New cyvaRia.TaoListView()
        Me.cmdCancel = New System.Windows.Forms.Button()
        Me.Panel1 = New System.Windows.Forms.Panel()
        Me.cmdnetworkdrive = New System.Windows.Forms.Button()
        Me.cmdnewfolder = New System.Windows.Forms.Button()
        Me.cmdOK = New System.Windows.Forms.Button()
        Me.txtselect = New System.Windows.Forms.TextBox()
        Me.Panel1.SuspendLayout()
        Me.SuspendLayout()
        '
        'lbltitle
        '
        Me.lbltitle.BackColor = System.Drawing.Color.LightCyan
        Me.lbltitle.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.lbltitle.Dock = System.Windows.Forms.DockStyle.Top
        Me.lbltitle.Location = New System.Drawing.Point(0, 0)
        Me.lbltitle.Name = "lbltitle"
        Me.lbltitle.Size = New System.Drawing.Size(332, 28)
        Me.lbltitle.TabIndex = 12
        Me.lbltitle.Text = "Label1"
        Me.lbltitle.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'TaoListfolder
        '
        Me.TaoListfolder.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.TaoListfolder.ButtonABackColor = System.Drawing.SystemColors.Control
        Me.TaoListfolder.ButtonAText = "ButtonA"
        Me.TaoListfolder.ButtonBBackColor = System.Drawing.SystemColors.Control
        Me.TaoListfolder.ButtonBText = "ButtonB"
        Me.TaoListfolder.ButtonCBackColor = System.Drawing.SystemColors.Control
        Me.TaoListfolder.ButtonCText = "ButtonC"
        Me.TaoListfolder.ButtonDBackColor = System.Drawing.SystemColors.Control
        Me.TaoListfolder.ButtonDText = "ButtonD"
        Me.TaoListfolder.ButtonEBackColor = System.Drawing.SystemColors.Control
        Me.TaoListfolder.ButtonEText = "ButtonE"
        Me.TaoListfolder.ColumnWidthFix = False
        Me.TaoListfolder.Font = New System.Drawing.Font("ＭＳ ゴシック", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.TaoListfolder.FullLineEnabled = True
        Me.TaoListfolder.Location = New System.Drawing.Point(0, 28)
        Me.TaoListfolder.Margin = New System.Windows.Forms.Padding(0, 0, 3, 0)
        Me.TaoListfolder.Name = "TaoListfolder"
        Me.TaoListfolder.Size = New System.Drawing.Size(332, 212)
        Me.TaoListfolder.TabIndex = 13
        Me.TaoListfolder.TaoEditButtonVisible = False
        Me.TaoListfolder.TaoFullLineButtonVisible = False
        Me.TaoListfolder.TaoKeyUpDownEnabled = True
        Me.TaoListfolder.TaoMulutiLineButtonVisible = False
        Me.TaoListfolder.TaoRedoButtonEnabled = False
        Me.TaoListfolder.TaoShowItemsCount = 5
        Me.TaoListfolder.TaoSortButtonVisible = False
        Me.TaoListfolder.TaoUndoButtonEnabled = False
        '
        'cmdCancel
        '
        Me.cmdCancel.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.cmdCancel.Location = New System.Drawing.Point(219, 67)
        Me.cmdCancel.Name = "cmdCancel"
        Me.cmdCancel.Size = New System.Drawing.Size(101, 23)
        Me.cmdCancel.TabIndex = 3
        Me.cmdCancel.Text = "キャンセル"
        Me.cmdCancel.UseVisualStyleBackColor = True
        '
        'Panel1
        '
        Me.Panel1.Controls.Add(Me.cmdnetworkdrive)
        Me.Panel1.Controls.Add(Me.cmdnewfolder)
        Me.Panel1.Controls.Add(Me.cmdCancel)
        Me.Panel1.Controls.Add(Me.cmdOK)
        Me.Panel1.Controls.Add(Me.txtselect)
        Me.Panel1.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.Panel1.Location = New System.Drawing.Point(0, 239)
        Me.Panel1.Name = "Panel1"
        Me.Panel1.Size = New System.Drawing.Size(332, 132)
        Me.Panel1.TabIndex = 14
        '
        'cmdnetworkdrive
        '
        Me.cmdnetworkdrive.Location = New System.Drawing.Point(12, 97)
        Me.cmdnetworkdrive.Name = "cmdnetworkdrive"
        Me.cmdnetworkdrive.Size = New System.Drawing.Size(223, 23)
        Me.cmdnetworkdrive.TabIndex = 14
        Me.cmdnetworkdrive.Text = "ネットワークドライブ"
        Me.cmdnetworkdrive.UseVisualStyleBackColor = True
        '
        'cmdnewfolder
        '
        Me.cmdnewfolder.Location = New System.Drawing.Point(12, 67)
        Me.cmdnewfolder.Name = "cmdnewfolder"
        Me.cmdnewfolder.Size = New System.Drawing.Size(120, 23)
        Me.cmdnewfolder.TabIndex = 4
        Me.cmdnewfolder.Text = "新フォルダー"
        Me.cmdnewfolder.UseVisualStyleBackColor = True
        '
        'cmdOK
        '
        Me.cmdOK.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.cmdOK.Location = New System.Drawing.Point(138, 67)
        Me.cmdOK.Name = "cmdOK"
        Me.cmdOK.Size = New System.Drawing.Size(75, 23)
        Me.cmdOK.TabIndex = 2
        Me.cmdOK.Text = "OK"
        Me.cmdOK.UseVisualStyleBackColor = True
        '
        'txtselect
        '
        Me.txtselect.Dock = System.Windows.Forms.DockStyle.Top
        Me.txtselect.Location = New System.Drawing.Point(0, 0)
        Me.txtselect.Multiline = True
        Me.txtselect.Name = "txtselect"
        Me.txtselect.Size = New System.Drawing.Size(332, 41)
        Me.txtselect.TabIndex = 1
        '
        'frmfolder
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 12.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(332, 371)
        Me.Controls.Add(Me.Panel1)
        Me.Controls.Add(Me.TaoListfolder)
        Me.Controls.Add(Me.lbltitle)
        Me.Name = "frmfolder"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = "frmfolder"
        Me.Panel1.ResumeLayout(False)
        Me.Panel1.PerformLayout()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents lbltitle As System.Windows.Forms.Label
    Friend WithEvents TaoListfolder As cyvaRia.TaoListView
    Friend WithEvents cmdCancel As System.Windows.Forms.Button
    Friend WithEvents Panel1 As System.Windows.Forms.Panel
    Friend WithEvents cmdnetworkdrive As System.Windows.Forms.Button
    Friend WithEvents cmdnewfolder As System.Windows.Forms.Button
    Friend WithEvents cmdOK As System.Windows.Forms.Button
    Friend WithEvents txtselect As System.Windows.Forms.TextBox
End Class
