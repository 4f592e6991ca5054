' Paints ToolStrip button backgrounds in flat colors instead of the professional renderer's
' default look. OnRenderButtonBackground picks the color from the button's own state alone. The
' constructors fill a button list, either from a strip's buttons or from caller-supplied parallel
' button and color arrays, and the ButtonColorDraw overloads search that list by Name to pick a
' per-button color. Both paths fill the button's ContentRectangle with a solid brush and dispose
' it right after.
Imports System.Drawing.Drawing2D
Imports System.Windows.Forms.VisualStyles
Imports System.Drawing
Imports System.Windows.Forms
Public Class CustomRenderer
    Inherits ToolStripProfessionalRenderer

    Private m_owner As ToolStrip
    Private m_btn() As ToolStripButton
    ''' <summary>
    ''' Parallel to m_btn: the color at index i belongs to m_btn(i), so it must be at least as long
    ''' as m_btn.
    ''' </summary>
    Private m_clr() As System.Drawing.Color

    Public Sub New()
        MyBase.New()
    End Sub
    Public Sub New(tstrip As ToolStrip)
        m_owner = tstrip
        GetOwnerButton()
    End Sub
    Public Sub New(buttons() As ToolStripButton, clr() As Color)
        m_btn = buttons
        m_clr = clr
        m_owner = Nothing
    End Sub
    ''' <summary>
    ''' Grows m_btn by one slot per ToolStripButton and skips other item types, so indexes stay
    ''' dense; a strip with no buttons leaves m_btn as Nothing.
    ''' </summary>
    Private Sub GetOwnerButton()
        Dim i As Integer = 0
        Dim tsb As ToolStripButton
        For Each item As ToolStripItem In m_owner.Items
            tsb = TryCast(item, ToolStripButton)
            If tsb Is Nothing Then Continue For
            ReDim Preserve m_btn(i)
            m_btn(i) = tsb
            i += 1
        Next
    End Sub
    Protected Overrides Sub OnRenderButtonBackground(e As ToolStripItemRenderEventArgs)
        Dim tsb As ToolStripButton = e.Item
        Dim clr As Color

        ' The first true case wins: a checked, enabled button with text "[A]" is pale yellow, and
        ' the same button unchecked is LightCyan.
        Select Case True
            Case tsb.Checked
                clr = Color.FromArgb(255, 240, 170)
            Case tsb.Enabled AndAlso tsb.Text.IndexOf("[") >= 0
                clr = Color.LightCyan
            Case tsb.Enabled = False
                clr = Color.White
            Case Else
                clr = Color.FromKnownColor(KnownColor.Control)
        End Select
        Dim b As New System.Drawing.SolidBrush(clr)
        e.Graphics.FillRectangle(b, tsb.ContentRectangle)
        b.Dispose()
    End Sub
    Private Sub ButtonColorDraw(e As ToolStripItemRenderEventArgs)
        Dim tsb As ToolStripButton = e.Item
        Dim clr As Color
        Dim name As String = tsb.Name
        Dim i As Integer
        ' This is the default when no entry in m_btn has this Name; m_btn must be set because its
        ' Length is read.
        clr = Color.FromKnownColor(KnownColor.Control)

        For i = 0 To m_btn.Length - 1
            If name = m_btn(i).Name Then
                ' These two names, compared lower-cased, get their color only while checked; every
                ' other matched button always gets its color.
                Select Case LCase(name)
                    Case "fulllinebutton", "mulutibutton"
                        If tsb.Checked Then
                            clr = m_clr(i)
                        Else
                            clr = Color.FromKnownColor(KnownColor.Control)
                        End If
                    Case Else
                        clr = m_clr(i)
                End Select
                Exit For
            End If
        Next
        ButtonColorDraw(e, clr)
    End Sub
    Private Sub ButtonColorDraw(e As ToolStripItemRenderEventArgs,
                                clr As Color)
        Dim b As New System.Drawing.SolidBrush(clr)
        Dim tsb As ToolStripButton
        tsb = e.Item
        e.Graphics.FillRectangle(b, tsb.ContentRectangle)
        b.Dispose()

    End Sub

End Class
