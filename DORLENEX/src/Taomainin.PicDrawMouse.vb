' Handles mouse and key input on the PicDraw box: the status bar shows the pointer in pixels and
' in converted units, and down, move and up events go to _clsmouse.MouseGesture when
' m_gestureEnabled is set and _clsmouse exists. While m_dragrun is set, moves show a label naming
' the action for the current drag direction and length, over a rubber-band line or rectangle from
' m_raberpos1. The Arrange functions bend a new point to the previous input point
' m_inposf(m_clickcount - 1), so m_clickcount must be above zero before they run.
Option Explicit On
Imports zenteNix.taogrfx
Imports zenteNix
Imports System.Math
Partial Public Class Taomainin
    Inherits System.Windows.Forms.Form

    Private Function PointArrange(ByVal Pos As Point) As PointF
        ' Stays at the default (0,0) when no point has been entered yet or the line mode matches
        ' no case.
        PointArrange = New PointF
        If m_clickcount > 0 Then
            Select Case m_linemode

                Case taodrawdata.LineMode.Horizon
                    PointArrange = HorizonArrange(Pos)
                Case taodrawdata.LineMode.Vetical
                    PointArrange = VerticalArrange(Pos)
                Case taodrawdata.LineMode.Quater
                    '45°補正
                    PointArrange = QuaterArrange(Pos)

            End Select
        End If
    End Function
    Private Function HorizonArrange(ByVal mpos As Point) As PointF
        Dim getpos As PointF
        Dim ppos As Point
        '軸ごとの線分モードのとき
        taodrawdata.PointSearch(mpos, ppos, getpos)
        Dim findV As Single
        findV = getpos.Y - m_inposf(m_clickcount - 1).Y
        If findV = 0 Then
        Else
            ' Copying the previous Y puts the segment on a horizontal line, e.g. previous (10,5)
            ' and snapped (30,8) give (30,5).
            getpos.Y = m_inposf(m_clickcount - 1).Y
        End If
        Return getpos
    End Function
    Private Function VerticalArrange(ByVal mpos As Point) As PointF
        Dim getpos As PointF
        Dim ppos As Point
        '軸ごとの線分モードのとき
        taodrawdata.PointSearch(mpos, ppos, getpos)
        Dim findV As Single
        findV = getpos.X - m_inposf(m_clickcount - 1).X
        If findV = 0 Then
        Else
            ' Copying the previous X makes the segment vertical, e.g. previous (10,5) and snapped
            ' (12,40) give (10,40).
            getpos.X = m_inposf(m_clickcount - 1).X
        End If
        Return getpos
    End Function
    Private Function QuaterArrange(ByVal mpos As Point) As PointF

        '45°補正
        Dim getpos As PointF
        ' This mode scales the raw pointer with ScaleValue and does not use PointSearch.
        getpos = taodrawdata.ScaleValue(mpos, 4)
        Dim findH As Integer
        findH = HoukouMinite(m_inposf(m_clickcount - 1), getpos)
        Dim findV, findV2 As Single
        findV = getpos.X - m_inposf(m_clickcount - 1).X
        findV2 = getpos.Y - m_inposf(m_clickcount - 1).Y
        ' The value from HoukouMinite chooses the result: the first ranges keep the previous Y,
        ' the second keep the previous X, and the third make a diagonal.
        Select Case findH

            Case 12 To JOB_LINE, 42 To 48
                If findV2 = 0 Then
                Else
                    getpos.Y = m_inposf(m_clickcount - 1).Y
                End If
            Case 0 To 3, 57 To 60, 27 To 33
                If findV = 0 Then
                Else
                    getpos.X = m_inposf(m_clickcount - 1).X
                End If
            Case 4 To 11, JOB_PARAREL To 26, 34 To 41, 49 To 56
                ' The larger offset is kept and copied to the other axis with that axis's own
                ' sign, e.g. previous (0,0) and pointer (10,-4) give Y = 0 + (-1)*10, so (10,-10);
                ' a zero offset has Sign 0 and stays on the previous line.
                If Abs(findV) > Abs(findV2) Then
                    getpos.Y = m_inposf(m_clickcount - 1).Y + Sign(findV2) * Abs(findV)
                Else
                    getpos.X = m_inposf(m_clickcount - 1).X + Sign(findV) * Abs(findV2)
                End If
            Case Else
                ' An unmatched direction drops the last input point, and the count is held at zero
                ' or more so m_clickcount - 1 stays usable as an index.
                m_clickcount -= 1
                '2012年頃発生したエラー、強引に
                If m_clickcount < 0 Then m_clickcount = 0
        End Select

        Return getpos
    End Function
   
    Private Sub MousePosMsg(ByVal Pos As Point)
        Dim msgs As String
        ' The status text always has the pixel position, then the Pixcel2MM converted value.
        msgs = "PixcelX=" & Pos.X & "   Y=" & Pos.Y
        Dim valuef As PointF
        valuef = taodrawdata.Pixcel2MM(Pos, 3)
        msgs &= "　X=" & valuef.X.ToString & "   Y=" & valuef.Y.ToString
        Statusmousepos.Text = msgs
    End Sub
    Private Sub Mousein_KeyUp(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles Me.KeyUp
        KeyUpJob(e)
    End Sub
    Private Sub PicDraw_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles PicDraw.MouseDown
        ' Gestures are ignored until they are enabled and _clsmouse exists; the same two guards
        ' open the move and up handlers.
        If m_gestureEnabled = False Then Exit Sub
        If _clsmouse Is Nothing Then Exit Sub
        _clsmouse.MouseGesture(clsmouse._MouseGesture._MouseDown, sender, e)
    End Sub

    Private Sub PicDraw_MouseEnter(ByVal sender As Object, ByVal e As System.EventArgs) Handles PicDraw.MouseEnter
        If m_gestureEnabled = False Then Exit Sub
        If _clsmouse Is Nothing Then Exit Sub
        If m_jobmode = _jobmode.zeroclick Then
            ' Only zeroclick mode refreshes the message on entry.
            LeftUpCountMsg()
        End If

    End Sub

    Private Sub PicDraw_MouseLeave(ByVal sender As Object, ByVal e As System.EventArgs) Handles PicDraw.MouseLeave
        ' Repaints the box and hides the drag label, so no hint stays once the pointer leaves.
        PicDraw.Refresh()
        Statusmousepos.Spring = False
        lblmsg.Visible = False
    End Sub

    Private Sub PicDraw_MouseMove(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles PicDraw.MouseMove
        ' The position message is updated before the guards, so it shows even with gestures off.
        MousePosMsg(e.Location)
        If m_gestureEnabled = False Then Exit Sub
        If _clsmouse Is Nothing Then Exit Sub
        If m_dragrun Then
            LeftDragRun(e.Location)
        Else
            PicScale_MouseMove(e)
            ' PicScale_MouseMove may start a drag, so m_dragrun is checked again before the
            ' gesture and rubber-band drawing.
            If m_dragrun = False Then
                _clsmouse.MouseGesture(clsmouse._MouseGesture._MouseMove, sender, e)
                RaberDraw(e.Location)
            End If

        End If

    End Sub
    Private Sub LeftDragRun(ByVal Pos As Point)
        Dim houkou As Integer
        Dim lengthi As Integer
        houkou = taogrfx.HoukouTime(m_raberpos1, Pos)
        lengthi = taovalue.PointPointLength(m_raberpos1, Pos)
        ' A length between DRAG_CANCEL and DRAG_MOVE forces direction 0 (move) and a shorter one
        ' forces -1 (cancel); a length equal to either bound keeps the HoukouTime direction.
        If DRAG_CANCEL < lengthi AndAlso lengthi < DRAG_MOVE Then
            houkou = 0
        ElseIf lengthi < DRAG_CANCEL Then
            houkou = -1
        End If
        ' mode stays 0, drawing a line, in every case but 1 or 2, where it becomes 1 (rectangle)
        ' past DRAG_MOVE or -1 (no drawing) otherwise.
        Dim mode As Integer
        Select Case houkou

            Case -1
                LblMsgShow("キャンセル", Pos)
            Case 0
                LblMsgShow("移動", Pos)
            Case 1, 2
                If lengthi > DRAG_MOVE Then
                    LblMsgShow("拡大", Pos)
                    mode = 1
                Else
                    mode = -1
                End If
            Case 4, 5
                LblMsgShow("標準描画", Pos)
            Case 10, 11
                LblMsgShow("20%縮小", Pos)
            Case 7, 8
                LblMsgShow("20%拡大", Pos)
            Case 3
                LblMsgShow("X 右移動", Pos)
            Case 6
                LblMsgShow("Y 下移動", Pos)
            Case 9
                LblMsgShow("X 左移動", Pos)
            Case 12
                LblMsgShow("Y 上移動", Pos)
        End Select

        ' Refreshing first erases the previous rubber shape before the new one is drawn.
        PicDraw.Refresh()
        If mode = 0 Then
            RaberLineDraw(Pos, m_raberpos1)
        ElseIf mode = 1 Then
            RaberRectDraw(Pos, m_raberpos1)
        End If
    End Sub

    Private Sub PicDraw_MouseUp(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles PicDraw.MouseUp
        If m_gestureEnabled = False Then Exit Sub

        '　bug 非表示のコントロールまたはそのコントロールの親に、ジェスチャー クリックが発生しました。
        '　ジェスチャー サービスは、表示されているコントロールにのみ提供されます。のエラー対策
        If _clsmouse Is Nothing Then Exit Sub
        'コントロールの外で起こった場合は，MouseGestureは行わない、シンプルコマンド発生
        If e.Location.X < 30 OrElse e.Location.Y > PicDraw.Height - 30 Then
            ' A release within 30 pixels of the left or bottom edge skips gestures: the right
            ' button calls JikuPitSet, any other calls PicScale_MouseUp.
            If e.Button = Windows.Forms.MouseButtons.Right Then
                JikuPitSet(e.Location)
            Else
                PicScale_MouseUp(e)

            End If
        Else
            _clsmouse.MouseGesture(clsmouse._MouseGesture._MouseUp, sender, e)
        End If
    End Sub

End Class
