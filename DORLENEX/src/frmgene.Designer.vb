Partial Class frmgene
    Inherits System.Windows.Forms.Form

    Public Sub New()
        InitializeComponent()
    End Sub

    'Form 重写 Dispose，以清理组件列表。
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

    'Windows 窗体设计器所必需的
    Private components As System.ComponentModel.IContainer

    Private m_close As Boolean = False
    Private m_Return As DialogResult = DialogResult.OK
    Private m_currenttabname As String = ""

    Private m_modify As Boolean = False
    Friend m_edittype As Integer = 0

    Private ReadOnly m_nulltextbox(-1) As TextBox


End Class
