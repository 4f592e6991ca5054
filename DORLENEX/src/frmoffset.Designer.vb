<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmoffset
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmoffset))
        Me.Label2 = New System.Windows.Forms.Label()
        Me.txtoffset = New System.Windows.Forms.TextBox()
        Me.cmdokclose = New System.Windows.Forms.Button()
        Me.cmdcancel = New System.Windows.Forms.Button()
        Me.lbltitle = New System.Windows.Forms.Label()
        Me.TaoListView1 = New cyvaRia.TaoListView()
        Me.TaoListView2 = New cyvaRia.TaoListView()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.SuspendLayout()
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.Location = New System.Drawing.Point(11, 481)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(91, 13)
        Me.Label2.TabIndex = 3
        Me.Label2.Text = "オフセット値"
        '
        'txtoffset
        '
        Me.txtoffset.ImeMode = System.Windows.Forms.ImeMode.Off
        Me.txtoffset.Location = New System.Drawing.Point(108, 478)
        Me.txtoffset.Name = "txtoffset"
        Me.txtoffset.Size = New System.Drawing.Size(72, 20)
        Me.txtoffset.TabIndex = 4
        Me.txtoffset.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'cmdokclose
        '
        Me.cmdokclose.Location = New System.Drawing.Point(183, 553)
        Me.cmdokclose.Name = "cmdokclose"
        Me.cmdokclose.Size = New System.Drawing.Size(151, 23)
        Me.cmdokclose.TabIndex = 6
        Me.cmdokclose.Text = "設定終了"
        Me.cmdokclose.UseVisualStyleBackColor = True
        '
        'cmdcancel
        '
        Me.cmdcancel.Location = New System.Drawing.Point(183, 520)
        Me.cmdcancel.Name = "cmdcancel"
        Me.cmdcancel.Size = New System.Drawing.Size(151, 23)
        Me.cmdcancel.TabIndex = 7
        Me.cmdcancel.Text = "キャンセル終了"
        Me.cmdcancel.UseVisualStyleBackColor = True
        '
        'lbltitle
        '
        Me.lbltitle.BackColor = System.Drawing.Color.LightCyan
        Me.lbltitle.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.lbltitle.Dock = System.Windows.Forms.DockStyle.Top
        Me.lbltitle.Location = New System.Drawing.Point(0, 0)
        Me.lbltitle.Name = "lbltitle"
        Me.lbltitle.Size = New System.Drawing.Size(346, 25)
        Me.lbltitle.TabIndex = 11
        Me.lbltitle.Text = "オフセット変形"
        Me.lbltitle.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'TaoListView1
        '
        Me.TaoListView1.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.TaoListView1.ButtonABackColor = System.Drawing.Color.LightCyan
        Me.TaoListView1.ButtonAText = "[ 外周線作成 ]"
        Me.TaoListView1.ButtonAVisible = True
        Me.TaoListView1.ButtonBBackColor = System.Drawing.Color.LightCyan
        Me.TaoListView1.ButtonBText = "[ すべて選択 ]"
        Me.TaoListView1.ButtonCBackColor = System.Drawing.Color.LightCyan
        Me.TaoListView1.ButtonCText = "[ 選択解除 ]"
        Me.TaoListView1.ButtonCVisible = True
        Me.TaoListView1.ButtonDBackColor = System.Drawing.SystemColors.Control
        Me.TaoListView1.ButtonDText = "ButtonD"
        Me.TaoListView1.ButtonEBackColor = System.Drawing.SystemColors.Control
        Me.TaoListView1.ButtonEText = "ButtonE"
        Me.TaoListView1.ColumnWidthFix = False
        Me.TaoListView1.DelButtonVisible = False
        Me.TaoListView1.Font = New System.Drawing.Font("ＭＳ ゴシック", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.TaoListView1.FullLineEnabled = True
        Me.TaoListView1.Location = New System.Drawing.Point(0, 58)
        Me.TaoListView1.Margin = New System.Windows.Forms.Padding(0, 0, 3, 0)
        Me.TaoListView1.Name = "TaoListView1"
        Me.TaoListView1.OwnerDraw = True
        Me.TaoListView1.Size = New System.Drawing.Size(346, 162)
        Me.TaoListView1.TabIndex = 14
        Me.TaoListView1.TaoAddButtonVisible = False
        Me.TaoListView1.TaoEditButtonVisible = False
        Me.TaoListView1.TaoFullLineButtonVisible = False
        Me.TaoListView1.TaoKeyUpDownEnabled = True
        Me.TaoListView1.TaoLableMsgVisible = True
        Me.TaoListView1.TaoMulutiLineButtonVisible = False
        Me.TaoListView1.TaoRedoButtonEnabled = False
        Me.TaoListView1.TaoShowItemsCount = 8
        Me.TaoListView1.TaoSortButtonVisible = False
        Me.TaoListView1.TaoUndoButtonEnabled = False
        Me.TaoListView1.TaoUndoRedoButtonVisible = False
        Me.TaoListView1.TaoUpDnButtonVisible = False
        Me.TaoListView1.TopIndexKeep = False
        Me.TaoListView1.UpDownIndex = -1
        Me.TaoListView1.UseItemStyle = True
        '
        'TaoListView2
        '
        Me.TaoListView2.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.TaoListView2.ButtonABackColor = System.Drawing.Color.LightCyan
        Me.TaoListView2.ButtonAText = "[ オフセット値設定・変更 ]"
        Me.TaoListView2.ButtonAVisible = True
        Me.TaoListView2.ButtonBBackColor = System.Drawing.Color.LightCyan
        Me.TaoListView2.ButtonBText = "[ オフセット実行 ]"
        Me.TaoListView2.ButtonBVisible = True
        Me.TaoListView2.ButtonCBackColor = System.Drawing.SystemColors.Control
        Me.TaoListView2.ButtonCText = "ButtonC"
        Me.TaoListView2.ButtonDBackColor = System.Drawing.SystemColors.Control
        Me.TaoListView2.ButtonDText = "ButtonD"
        Me.TaoListView2.ButtonEBackColor = System.Drawing.SystemColors.Control
        Me.TaoListView2.ButtonEText = "ButtonE"
        Me.TaoListView2.ColumnWidthFix = False
        Me.TaoListView2.DelButtonText = "[ 削除 ]"
        Me.TaoListView2.DelButtonVisible = False
        Me.TaoListView2.Font = New System.Drawing.Font("ＭＳ ゴシック", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.TaoListView2.FullLineEnabled = True
        Me.TaoListView2.Location = New System.Drawing.Point(0, 264)
        Me.TaoListView2.Margin = New System.Windows.Forms.Padding(0, 0, 3, 0)
        Me.TaoListView2.Name = "TaoListView2"
        Me.TaoListView2.OwnerDraw = True
        Me.TaoListView2.Size = New System.Drawing.Size(346, 197)
        Me.TaoListView2.TabIndex = 0
        Me.TaoListView2.TaoAddButtonVisible = False
        Me.TaoListView2.TaoEditButtonVisible = False
        Me.TaoListView2.TaoFullLineButtonVisible = False
        Me.TaoListView2.TaoKeyUpDownEnabled = True
        Me.TaoListView2.TaoLableMsgVisible = True
        Me.TaoListView2.TaoMulutiLineButtonVisible = False
        Me.TaoListView2.TaoMulutiSelectChecked = True
        Me.TaoListView2.TaoRedoButtonEnabled = False
        Me.TaoListView2.TaoShowItemsCount = 5
        Me.TaoListView2.TaoSortButtonVisible = False
        Me.TaoListView2.TaoUndoButtonEnabled = False
        Me.TaoListView2.TaoUndoRedoButtonVisible = False
        Me.TaoListView2.TaoUpDnButtonVisible = False
        Me.TaoListView2.TopIndexKeep = False
        Me.TaoListView2.UpDownIndex = -1
        Me.TaoListView2.UseItemStyle = True
        '
        'Label3
        '
        Me.Label3.AutoSize = True
        Me.Label3.Location = New System.Drawing.Point(12, 242)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(77, 13)
        Me.Label3.TabIndex = 15
        Me.Label3.Text = "線分リスト"
        '
        'Label4
        '
        Me.Label4.AutoSize = True
        Me.Label4.Location = New System.Drawing.Point(12, 35)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(77, 13)
        Me.Label4.TabIndex = 16
        Me.Label4.Text = "部材リスト"
        '
        'frmoffset
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(7.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(346, 583)
        Me.Controls.Add(Me.Label4)
        Me.Controls.Add(Me.Label3)
        Me.Controls.Add(Me.TaoListView1)
        Me.Controls.Add(Me.lbltitle)
        Me.Controls.Add(Me.cmdcancel)
        Me.Controls.Add(Me.cmdokclose)
        Me.Controls.Add(Me.txtoffset)
        Me.Controls.Add(Me.Label2)
        Me.Controls.Add(Me.TaoListView2)
        Me.Font = New System.Drawing.Font("ＭＳ ゴシック", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.MaximizeBox = False
        Me.MaximumSize = New System.Drawing.Size(362, 627)
        Me.MinimumSize = New System.Drawing.Size(362, 627)
        Me.Name = "frmoffset"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents TaoListView2 As cyvaRia.TaoListView
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents txtoffset As System.Windows.Forms.TextBox
    Friend WithEvents cmdokclose As System.Windows.Forms.Button
    Friend WithEvents cmdcancel As System.Windows.Forms.Button
    Friend WithEvents lbltitle As System.Windows.Forms.Label
    Friend WithEvents TaoListView1 As cyvaRia.TaoListView
    Friend WithEvents Label3 As Label
    Friend WithEvents Label4 As Label
End Class
