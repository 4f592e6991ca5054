' Turns raw WinForms mouse down, move and up events into higher-level left and right click and
' drag events. A form forwards each event through MouseGesture, which reads the current modifier
' keys and routes it to MouseDownJob, MouseMoveJob or MouseUpJob. These three share the bit flags
' in m_gesture and the per-button counts and positions. A press must come first: moves and
' releases are ignored until the matching press has been counted or flagged. Flags and counts only
' grow until Cancel, or construction, calls MouseGestureInit to clear them.
Option Strict On

Imports System.Drawing
Imports System.Drawing.Drawing2D
Imports System.Windows.Forms
Imports zenteNix.taovalue

Public Class clsmouse
    Implements IDisposable

    ''' <summary>
    ''' Bit flags OR-ed into m_gesture, one bit per button for pressed, moved past DRAG_LENGTH, and
    ''' released.
    ''' </summary>
    Private Const _LEFTDN As Integer = 1
    Private Const _LEFTMV As Integer = 2
    Private Const _LEFTUP As Integer = 4
    Private Const _RIGHTDN As Integer = 8
    Private Const _RIGHTMV As Integer = 16
    Private Const _RIGHTUP As Integer = 32
    ''' <summary>
    ''' Bit combinations: _LEFTDRAG is _LEFTDN Or _LEFTMV (1+2), _RIGHTDRAG is 8+16, and _BOTHDRAG
    ''' is 3+24.
    ''' </summary>
    Private Const _LEFTDRAG As Integer = 3
    Private Const _RIGHTDRAG As Integer = 24
    Private Const _BOTHDRAG As Integer = 27
    Private Const _BOTHDN As Integer = 8

    ''' <summary>
    ''' A move counts as a drag only when PointPointLength from the press point is strictly greater
    ''' than this, so a length of exactly 10 still raises a DragCancel event.
    ''' </summary>
    Private Const DRAG_LENGTH As Integer = 10

    ''' <summary>
    ''' Selects the handler in MouseGesture; these are plain values 1 to 3, not bits of m_gesture.
    ''' </summary>
    Public Enum _MouseGesture
        _MouseDown = &H1
        _MouseMove = &H2
        _MouseUp = &H3
    End Enum

    ''' <summary>
    ''' Accumulated flags. Only MouseGestureInit clears a bit, so a _LEFTMV set by one drag makes
    ''' every later left release report LeftDragUp until Cancel is called.
    ''' </summary>
    Dim m_gesture As Integer

    Dim m_drag As Integer = 0

    Dim m_dn_pos As Point
    Dim m_dn_count As Integer = 0

    ''' <summary>
    ''' Left presses since the last reset. MouseMoveJob treats zero as no press, so a stale
    ''' m_leftdn_pos is never measured after a reset.
    ''' </summary>
    Dim m_leftdn_count As Integer
    Dim m_leftdn_pos As Point

    ''' <summary>
    ''' Left releases since the last reset, reported as ClickCount and through LeftUpCount. It is
    ''' not reset per click, so three separate clicks report 1, 2 and 3.
    ''' </summary>
    Dim m_leftup_count As Integer
    Dim m_leftup_pos As Point

    Dim m_rightdn_count As Integer
    Dim m_rightdn_pos As Point

    Dim m_rightup_count As Integer
    Dim m_rightup_pos As Point

    Dim m_clockvisible As Boolean

    '*******************************************************************
    Dim m_possearch As Integer
    '*******************************************************************

    Dim m_clickcount As Integer = 0

    Dim m_inpos() As Point
    Dim m_inposf() As PointF

    Public Event LeftDrag(ByVal e As DragEventArgs)
    Public Event LeftDragCancel()
    Public Event LeftDragUp(ByVal e As DragEventArgs)
    Public Event LeftUp(ByVal e As UPEventArgs)
    Public Event LeftUpCount(ByVal e As Integer)
    Public Event RightDrag(ByVal e As DragEventArgs)
    Public Event RightDragCancel()
    Public Event RightUp(ByVal e As UPEventArgs)
    Public Event RightDragUp(ByVal e As DragEventArgs)

    ''' <summary>
    ''' Entry point the form calls from its mouse handlers. The modifier keys are sampled at call
    ''' time, not taken from e, and gesture values outside the enum do nothing.
    ''' </summary>
    Public Sub MouseGesture(gesture As _MouseGesture,
                            sender As Object,
                            e As MouseEventArgs)

        Select Case gesture

            Case _MouseGesture._MouseDown
                MouseDownJob(e, Control.ModifierKeys)

            Case _MouseGesture._MouseMove
                MouseMoveJob(e, Control.ModifierKeys)

            Case _MouseGesture._MouseUp
                MouseUpJob(e, Control.ModifierKeys)

            Case Else

        End Select

    End Sub

    Private Sub MouseDownJob(e As MouseEventArgs,
                             k As Keys)

        Select Case e.Button
            ' Matches only when e.Button reports both buttons at once. Both down bits are set
            ' together, but no count or position is recorded.
            Case (MouseButtons.Left Or MouseButtons.Right)
                If (m_gesture And _LEFTDN) = 0 AndAlso
                   (m_gesture And _RIGHTDN) = 0 Then

                    m_gesture = m_gesture Or _LEFTDN

                    m_gesture = m_gesture Or _RIGHTDN
                End If

            ' Records the latest left press; the count lets MouseMoveJob accept later left moves.
            Case MouseButtons.Left
                m_gesture = m_gesture Or _LEFTDN

                m_leftdn_count += 1

                m_leftdn_pos = e.Location

                If (m_gesture And _RIGHTDN) = _RIGHTDN AndAlso
                    (m_gesture And _RIGHTUP) = 0 Then

                End If

            Case MouseButtons.Right
                m_gesture = m_gesture Or _RIGHTDN

                m_rightdn_count += 1

                m_rightdn_pos = e.Location

                If (m_gesture And _LEFTDN) = _LEFTDN AndAlso
                    (m_gesture And _LEFTUP) = 0 Then

                End If

        End Select

    End Sub

    Private Sub MouseUpJob(e As MouseEventArgs,
                           k As Keys)

        Select Case e.Button

            Case (MouseButtons.Left Or MouseButtons.Right)

                ' A both-button release only sets the up bits, and only after both down bits were
                ' set; no event is raised.
                If (m_gesture And _LEFTDN) = _LEFTDN AndAlso
                   (m_gesture And _RIGHTDN) = _RIGHTDN Then

                    m_gesture = m_gesture Or _LEFTUP

                    m_gesture = m_gesture Or _RIGHTUP
                End If

            Case MouseButtons.Left

                ' A release without a flagged left press is ignored entirely.
                If (m_gesture And _LEFTDN) = _LEFTDN Then

                    m_gesture = m_gesture Or _LEFTUP

                    m_leftup_count += 1

                    m_leftup_pos = e.Location

                    ' Drag or click is decided by the lasting _LEFTMV bit, not by the distance at
                    ' release time.
                    If (m_gesture And _LEFTMV) = _LEFTMV Then

                        Dim e1 As New DragEventArgs

                        e1.pos1 = m_leftdn_pos
                        e1.pos2 = m_leftup_pos

                        RaiseEvent LeftDragUp(e1)
                    Else
                        Dim e1 As New UPEventArgs

                        e1.ClickCount = m_leftup_count
                        e1.UpPos = e.Location

                        ' LeftUpCount is raised before LeftUp, both carrying the same running
                        ' count.
                        RaiseEvent LeftUpCount(m_leftup_count)
                        RaiseEvent LeftUp(e1)
                    End If

                End If

            Case MouseButtons.Right
                If (m_gesture And _RIGHTDN) = _RIGHTDN Then

                    m_gesture = m_gesture Or _RIGHTUP

                    m_rightup_count += 1

                    m_rightup_pos = e.Location

                    ' Mirrors the left branch, except that no count event is raised for right
                    ' releases.
                    If (m_gesture And _RIGHTMV) = _RIGHTMV Then

                        Dim e1 As New DragEventArgs

                        e1.pos1 = m_rightdn_pos
                        e1.pos2 = m_rightup_pos

                        RaiseEvent RightDragUp(e1)

                    Else
                        Dim e1 As New UPEventArgs

                        e1.ClickCount = m_rightup_count
                        e1.UpPos = e.Location

                        RaiseEvent RightUp(e1)
                    End If

                End If

        End Select

    End Sub

    Private Sub MouseMoveJob(e As MouseEventArgs, k As Keys)
        Dim len As Integer

        Select Case e.Button

            ' The both-button drag is measured from the left press position and only sets both
            ' move bits; no drag event is raised.
            Case (MouseButtons.Left Or MouseButtons.Right)

                If m_leftdn_count > 0 AndAlso
                    m_rightdn_count > 0 Then

                    len = PointPointLength(m_leftdn_pos, e.Location)
                    If len > DRAG_LENGTH Then

                        m_gesture = m_gesture Or _LEFTMV

                        m_gesture = m_gesture Or _RIGHTMV
                    End If
                End If

            Case MouseButtons.Left
                If m_leftdn_count > 0 Then
                    len = PointPointLength(m_leftdn_pos, e.Location)
                    ' Example: after a press at (0,0), a move whose PointPointLength exceeds 10
                    ' raises LeftDrag with pos1 as the press point and pos2 as the current point.
                    ' Smaller moves raise LeftDragCancel each time, even after an earlier drag,
                    ' while _LEFTMV stays set.
                    If len > DRAG_LENGTH Then

                        m_gesture = m_gesture Or _LEFTMV

                        Dim e1 As New DragEventArgs

                        e1.pos1 = m_leftdn_pos
                        e1.pos2 = e.Location

                        RaiseEvent LeftDrag(e1)
                    Else
                        RaiseEvent LeftDragCancel()
                    End If

                End If

            Case MouseButtons.Right
                If m_rightdn_count > 0 Then
                    len = PointPointLength(m_rightdn_pos, e.Location)
                    If len > DRAG_LENGTH Then

                        m_gesture = m_gesture Or _RIGHTMV

                        Dim e1 As New DragEventArgs

                        e1.pos1 = m_rightdn_pos
                        e1.pos2 = e.Location

                        RaiseEvent RightDrag(e1)
                    Else
                        RaiseEvent RightDragCancel()
                    End If

                End If

        End Select

    End Sub

    ''' <summary>
    ''' Positions are not cleared. The zeroed counts keep MouseMoveJob from using them, and the
    ''' cleared m_gesture makes MouseUpJob ignore releases until a new press.
    ''' </summary>
    Private Sub MouseGestureInit()

        m_gesture = 0

        m_leftdn_count = 0
        m_rightdn_count = 0
        
        m_leftup_count = 0
        m_rightup_count = 0

        m_clockvisible = False
        
        m_drag = 0

        m_dn_count = 0
        ReDim m_inpos(0)
        m_dn_pos = New Point(0, 0)

        m_clickcount = 0

        ' Announces the reset count of zero to listeners; when this runs from New, no handler can
        ' be attached yet.
        RaiseEvent LeftUpCount(m_leftup_count)
    End Sub

    Friend Sub Cancel()
        MouseGestureInit()
    End Sub

    ''' <summary>
    ''' Removes one counted left release, clamped at zero, and announces the new value; the
    ''' ClickCount of the next LeftUp continues from it.
    ''' </summary>
    Friend Sub LeftUpCountDown()
        m_leftup_count -= 1
        If m_leftup_count < 0 Then m_leftup_count = 0
        RaiseEvent LeftUpCount(m_leftup_count)
    End Sub

    Sub New()

        '// マウス処理の初期化
        MouseGestureInit()

    End Sub


#Region " IDisposable Support "
    ''' <summary>
    ''' Set by the first call to Dispose(Boolean), so later calls skip the disposing branch.
    ''' </summary>
    Private disposedValue As Boolean ' 重複する呼び出しを検出するには

    ' IDisposable
    Protected Overridable Sub Dispose(ByVal disposing As Boolean)
        If Not Me.disposedValue Then
            If disposing Then
            End If

        End If
        Me.disposedValue = True
    End Sub

    ' このコードは、破棄可能なパターンを正しく実装できるように Visual Basic によって追加されました。
    Public Sub Dispose() Implements IDisposable.Dispose
        ' このコードを変更しないでください。クリーンアップ コードを上の Dispose(ByVal disposing As Boolean) に入れます。
        Dispose(True)
    End Sub
#End Region

    ' GetType(DragEventArgs)
    Public Class DragEventArgs
        Inherits EventArgs

        ''' <summary>
        ''' The press position, then either the current position (LeftDrag, RightDrag) or the
        ''' release position (DragUp events). These are Friend fields, so only this assembly can
        ''' read them.
        ''' </summary>
        Friend pos1 As Point
        Friend pos2 As Point
    End Class

    Public Class UPEventArgs
        Inherits EventArgs

        ''' <summary>
        ''' Running release count for the button since the last reset, not a per-click double-click
        ''' count.
        ''' </summary>
        Friend ClickCount As Integer
        Friend UpPos As Point
    End Class

    ' GetType(RectArgs)
    Public Class RectArgs
        Inherits EventArgs

        Friend rect As RectangleF
    End Class
    ' GetType(PolyArgs)
    Public Class PolyArgs
        Inherits EventArgs

        Friend poly As PointF()
    End Class
    ' GetType(LineArgs)
    Public Class LineArgs
        Inherits EventArgs

        Friend pos1 As PointF
        Friend pos2 As PointF
    End Class


  
End Class
