<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmsakuzu
    Inherits System.Windows.Forms.Form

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

    Private components As System.ComponentModel.IContainer

    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.cmbkind = New System.Windows.Forms.ComboBox()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.cmbscale = New System.Windows.Forms.ComboBox()
        Me.rbdxf = New System.Windows.Forms.RadioButton()
        Me.rbjww = New System.Windows.Forms.RadioButton()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.txtfile = New System.Windows.Forms.TextBox()
        Me.cmdref = New System.Windows.Forms.Button()
        Me.cmdok = New System.Windows.Forms.Button()
        Me.cmdcancel = New System.Windows.Forms.Button()
        Me.SuspendLayout()
        '
        'Label1
        '
        Me.Label1.Location = New System.Drawing.Point(12, 15)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(80, 20)
        Me.Label1.Text = "図面"
        '
        'cmbkind
        '
        Me.cmbkind.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmbkind.Location = New System.Drawing.Point(100, 12)
        Me.cmbkind.Name = "cmbkind"
        Me.cmbkind.Size = New System.Drawing.Size(200, 20)
        Me.cmbkind.TabIndex = 0
        '
        'Label2
        '
        Me.Label2.Location = New System.Drawing.Point(12, 45)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(80, 20)
        Me.Label2.Text = "縮尺"
        '
        'cmbscale
        '
        Me.cmbscale.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmbscale.Location = New System.Drawing.Point(100, 42)
        Me.cmbscale.Name = "cmbscale"
        Me.cmbscale.Size = New System.Drawing.Size(100, 20)
        Me.cmbscale.TabIndex = 1
        '
        'rbdxf
        '
        Me.rbdxf.Location = New System.Drawing.Point(100, 72)
        Me.rbdxf.Name = "rbdxf"
        Me.rbdxf.Size = New System.Drawing.Size(80, 20)
        Me.rbdxf.TabIndex = 2
        Me.rbdxf.Text = "DXF"
        '
        'rbjww
        '
        Me.rbjww.Location = New System.Drawing.Point(190, 72)
        Me.rbjww.Name = "rbjww"
        Me.rbjww.Size = New System.Drawing.Size(110, 20)
        Me.rbjww.TabIndex = 3
        Me.rbjww.Text = "JW-CAD"
        '
        'Label3
        '
        Me.Label3.Location = New System.Drawing.Point(12, 105)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(80, 20)
        Me.Label3.Text = "ファイル"
        '
        'txtfile
        '
        Me.txtfile.Location = New System.Drawing.Point(100, 102)
        Me.txtfile.Name = "txtfile"
        Me.txtfile.Size = New System.Drawing.Size(290, 19)
        Me.txtfile.TabIndex = 4
        '
        'cmdref
        '
        Me.cmdref.Location = New System.Drawing.Point(396, 100)
        Me.cmdref.Name = "cmdref"
        Me.cmdref.Size = New System.Drawing.Size(60, 23)
        Me.cmdref.TabIndex = 5
        Me.cmdref.Text = "参照..."
        '
        'cmdok
        '
        Me.cmdok.Location = New System.Drawing.Point(290, 140)
        Me.cmdok.Name = "cmdok"
        Me.cmdok.Size = New System.Drawing.Size(80, 25)
        Me.cmdok.TabIndex = 6
        Me.cmdok.Text = "作成"
        '
        'cmdcancel
        '
        Me.cmdcancel.Location = New System.Drawing.Point(376, 140)
        Me.cmdcancel.Name = "cmdcancel"
        Me.cmdcancel.Size = New System.Drawing.Size(80, 25)
        Me.cmdcancel.TabIndex = 7
        Me.cmdcancel.Text = "閉じる"
        '
        'frmsakuzu
        '
        Me.AcceptButton = Me.cmdok
        Me.CancelButton = Me.cmdcancel
        Me.ClientSize = New System.Drawing.Size(470, 178)
        Me.Controls.AddRange(New System.Windows.Forms.Control() {Me.Label1, Me.cmbkind, Me.Label2, Me.cmbscale, Me.rbdxf, Me.rbjww, Me.Label3, Me.txtfile, Me.cmdref, Me.cmdok, Me.cmdcancel})
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "frmsakuzu"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = "作図 (DXF / JW-CAD)"
        Me.ResumeLayout(False)
        Me.PerformLayout()
    End Sub
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents cmbkind As System.Windows.Forms.ComboBox
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents cmbscale As System.Windows.Forms.ComboBox
    Friend WithEvents rbdxf As System.Windows.Forms.RadioButton
    Friend WithEvents rbjww As System.Windows.Forms.RadioButton
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents txtfile As System.Windows.Forms.TextBox
    Friend WithEvents cmdref As System.Windows.Forms.Button
    Friend WithEvents cmdok As System.Windows.Forms.Button
    Friend WithEvents cmdcancel As System.Windows.Forms.Button
End Class
