<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmyosemune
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

    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.TaoListViewReg = New cyvaRia.TaoListView()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.txtkoubai = New System.Windows.Forms.TextBox()
        Me.cmdkoubaiset = New System.Windows.Forms.Button()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.txtlevel = New System.Windows.Forms.TextBox()
        Me.cmdmake = New System.Windows.Forms.Button()
        Me.cmdclose = New System.Windows.Forms.Button()
        Me.SuspendLayout()
        '
        'TaoListViewReg
        '
        Me.TaoListViewReg.Location = New System.Drawing.Point(8, 8)
        Me.TaoListViewReg.Name = "TaoListViewReg"
        Me.TaoListViewReg.Size = New System.Drawing.Size(420, 260)
        Me.TaoListViewReg.TabIndex = 0
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Location = New System.Drawing.Point(8, 282)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(53, 12)
        Me.Label1.TabIndex = 1
        Me.Label1.Text = "勾配(/10)"
        '
        'txtkoubai
        '
        Me.txtkoubai.Location = New System.Drawing.Point(72, 278)
        Me.txtkoubai.Name = "txtkoubai"
        Me.txtkoubai.Size = New System.Drawing.Size(60, 19)
        Me.txtkoubai.TabIndex = 2
        Me.txtkoubai.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'cmdkoubaiset
        '
        Me.cmdkoubaiset.Location = New System.Drawing.Point(140, 276)
        Me.cmdkoubaiset.Name = "cmdkoubaiset"
        Me.cmdkoubaiset.Size = New System.Drawing.Size(120, 23)
        Me.cmdkoubaiset.TabIndex = 3
        Me.cmdkoubaiset.Text = "選択した軒にセット"
        Me.cmdkoubaiset.UseVisualStyleBackColor = True
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.Location = New System.Drawing.Point(8, 312)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(53, 12)
        Me.Label2.TabIndex = 4
        Me.Label2.Text = "軒高(m)"
        '
        'txtlevel
        '
        Me.txtlevel.Location = New System.Drawing.Point(72, 308)
        Me.txtlevel.Name = "txtlevel"
        Me.txtlevel.Size = New System.Drawing.Size(60, 19)
        Me.txtlevel.TabIndex = 5
        Me.txtlevel.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'cmdmake
        '
        Me.cmdmake.Location = New System.Drawing.Point(228, 340)
        Me.cmdmake.Name = "cmdmake"
        Me.cmdmake.Size = New System.Drawing.Size(100, 25)
        Me.cmdmake.TabIndex = 6
        Me.cmdmake.Text = "屋根面作成"
        Me.cmdmake.UseVisualStyleBackColor = True
        '
        'cmdclose
        '
        Me.cmdclose.Location = New System.Drawing.Point(334, 340)
        Me.cmdclose.Name = "cmdclose"
        Me.cmdclose.Size = New System.Drawing.Size(94, 25)
        Me.cmdclose.TabIndex = 7
        Me.cmdclose.Text = "閉じる"
        Me.cmdclose.UseVisualStyleBackColor = True
        '
        'frmyosemune
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 12.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(436, 374)
        Me.Controls.Add(Me.cmdclose)
        Me.Controls.Add(Me.cmdmake)
        Me.Controls.Add(Me.txtlevel)
        Me.Controls.Add(Me.Label2)
        Me.Controls.Add(Me.cmdkoubaiset)
        Me.Controls.Add(Me.txtkoubai)
        Me.Controls.Add(Me.Label1)
        Me.Controls.Add(Me.TaoListViewReg)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedToolWindow
        Me.Name = "frmyosemune"
        Me.ShowInTaskbar = False
        Me.Text = "屋根面作成"
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents TaoListViewReg As cyvaRia.TaoListView
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents txtkoubai As System.Windows.Forms.TextBox
    Friend WithEvents cmdkoubaiset As System.Windows.Forms.Button
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents txtlevel As System.Windows.Forms.TextBox
    Friend WithEvents cmdmake As System.Windows.Forms.Button
    Friend WithEvents cmdclose As System.Windows.Forms.Button
End Class
