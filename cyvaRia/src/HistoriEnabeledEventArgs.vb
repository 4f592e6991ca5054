' Event data carrying a single enabled flag, False until set, which clshistory raises to report
' whether undo or redo is available.
Imports System.Windows.Forms.ToolStripButton
Public Class HistoriEnabeledEventArgs
    Inherits EventArgs
    Private m_enabled As Boolean
    Public Sub New()
        m_enabled = False
    End Sub
    Public Property Enabled As Boolean
        Get
            Return m_enabled
        End Get
        Set(value As Boolean)
            m_enabled = value
        End Set
    End Property


End Class
