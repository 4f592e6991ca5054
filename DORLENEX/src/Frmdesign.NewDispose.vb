' Builds the form's controls when it is created and, on disposal, releases the component container
' before the base form's own cleanup runs.
Imports zenteNix.zenteNix
Imports System.windows.Forms
Imports Microsoft.VisualBasic
Imports System
Imports TAOWOOD4.taoWoodLibrary
Partial Public Class Frmdesign
    Inherits System.Windows.Forms.Form

    'Required by the Windows Form Designer

    Private m_Return As DialogResult = Windows.Forms.DialogResult.Cancel


    Private m_currenttabname As String = ""
    Dim m_close As Boolean = False
    ''' <summary>
    ''' Friend, so other code in the same assembly can read or set these flags; both start as False.
    ''' </summary>
    Friend m_CalcPeEnabled As Boolean = False
    Friend m_CalcPnEnabled As Boolean = False

    Public Sub New()
        InitializeComponent()
    End Sub

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        Try
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            ' This is in Finally, so the base Form still disposes even if releasing the components
            ' throws.
            MyBase.Dispose(disposing)
        End Try
    End Sub

End Class
