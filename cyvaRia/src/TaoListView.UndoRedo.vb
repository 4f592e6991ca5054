' Turns clicks and mouse-ups on the control's inner buttons into the control's own events, and
' replays undo/redo history onto ListView1. The undo and redo buttons ask m_undo for one history
' record. That record is a string whose fields are joined by m_undosep, with the change kind
' first. UndoRedoJob applies the record's before or after data according to that kind, then
' renumbers the rows. m_undo's enabled events keep the two buttons in step with the history it
' holds.
Option Strict On
Option Explicit On
Option Infer Off
Imports System.ComponentModel.Design
Imports cyvaRia.taoBasic
Partial Public Class TaoListView
    Inherits UserControl

    '实现自定义事件TaoInsertClick，并引发之。使用户可以像使用  ListView的click事件一样使用插入事件
    ''' <summary>
    ''' Sender is this control, not the inner button, so hosts can handle it like a ListView Click.
    ''' RaiseEvent does nothing when no handler is attached.
    ''' </summary>
    Private Sub RaiseInsertClick()
        RaiseEvent TaoInsertClick(Me, New System.EventArgs())
    End Sub
    '编辑事件
    Private Sub RaiseEditClick()
        RaiseEvent TaoEditClick(Me, New System.EventArgs())
    End Sub
    '删除事件

    Private Sub ButtonA_MouseUp(sender As Object, e As MouseEventArgs) Handles ButtonA.MouseUp
        ' Forwards the inner button as sender together with the original mouse arguments, unlike
        ' RaiseInsertClick, which passes this control.
        RaiseEvent TaoButtonAMouseUp(sender, e)
    End Sub
    Private Sub ButtonB_MouseUp(sender As Object, e As MouseEventArgs) Handles ButtonB.MouseUp
        RaiseEvent TaoButtonBMouseUp(sender, e)
    End Sub
    Private Sub ButtonC_MouseUp(sender As Object, e As MouseEventArgs) Handles ButtonC.MouseUp
        RaiseEvent TaoButtonCMouseUp(sender, e)
    End Sub
    Private Sub ButtonD_MouseUp(sender As Object, e As MouseEventArgs) Handles ButtonD.MouseUp
        RaiseEvent TaoButtonDMouseUp(sender, e)
    End Sub
    Private Sub ButtonE_MouseUp(sender As Object, e As MouseEventArgs) Handles ButtonE.MouseUp
        RaiseEvent TaoButtonEMouseUp(sender, e)
    End Sub

    '左箭头单击事件
    '右箭头单击事件

    '先进行"撤销"操作，然后将撤消了的记录返回。
    Private Sub undoButton_Click(sender As Object, e As EventArgs) Handles undoButton.Click
        If m_undo IsNot Nothing Then
            UndoRedoJob(m_undo.Undo(), clshistory.Job.UndoJob)
        End If
        ' TaoUndoClick fires after the replay, so a handler already sees the restored list; it
        ' also fires when there is no history object.
        RaiseEvent TaoUndoClick(Me, e)
    End Sub

    Private Sub redoButton_Click(sender As Object, e As EventArgs) Handles redoButton.Click
        If m_undo IsNot Nothing Then
            UndoRedoJob(m_undo.Redo(), clshistory.Job.RedoJob)
        End If
        RaiseEvent TaoRedoClick(Me, e)
    End Sub

    Private Sub m_undo_UndoEnabled(sender As Object, e As HistoriEnabeledEventArgs) Handles m_undo.UndoEnabled
        ' Enablement is decided by the history object; this handler only mirrors its flag onto the
        ' button.
        undoButton.Enabled = e.Enabled
    End Sub

    Private Sub m_undo_RedoEnabled(sender As Object, e As HistoriEnabeledEventArgs) Handles m_undo.RedoEnabled
        redoButton.Enabled = e.Enabled
    End Sub

    ''' <summary>
    ''' 履歴1件(種別 m_undosep 変更前 m_undosep …)をリストビューに戻す(Undo)、またはやり直す(Redo)
    ''' </summary>
    Private Sub UndoRedoJob(ByVal history As String, ByVal job As clshistory.Job)
        ' An empty record means there is nothing to replay, and exiting here also skips ReNumber
        ' and the back-data events.
        If history = "" Then Exit Sub
        Dim undo As Boolean = (job = clshistory.Job.UndoJob)
        ' Field 0 names the change kind, and the meaning of fields 1 to 3 depends on that kind, as
        ' the case comments describe.
        Dim parts() As String = Split(history, m_undosep)
        ' Only a single-row tvedit sets index, so it stays -1 otherwise and no back-data event is
        ' raised.
        Dim index As Integer = -1
        Dim line As String = ""

        Select Case parts(0)
            Case "tvadds", "tvreset", "tvsort", "tvdel"
                '全行：変更前 / 変更後
                TaoEditDataSet(If(undo, parts(1), parts(2)))
            Case "tvedit"
                If parts.Length = 3 Then
                    '全行削除：変更前 / 空
                    TaoEditDataSet(If(undo, parts(1), parts(2)))
                Else
                    '1行：変更前 / 行 / 変更後
                    index = CInt(parts(2))
                    line = If(undo, parts(1), parts(3))
                    ListView1.Items(index) = StringData2Item(line)
                End If
            Case "tvadd", "tvinsert"
                '行追加(番号は1から)・行挿入(インデックス)：空 / 行 / データ
                Dim li As Integer = CInt(parts(2))
                ' tvadd stores a 1-based row number, so 3 becomes index 2, while tvinsert already
                ' stores a 0-based index.
                If parts(0) = "tvadd" Then li -= 1
                ' Undo removes the added or inserted row, whereas redo appends the data for tvadd
                ' and inserts it at the stored position for tvinsert.
                If undo Then
                    ListView1.Items.RemoveAt(li)
                ElseIf parts(0) = "tvadd" Then
                    ItemsAdd(parts(3))
                Else
                    ListView1.Items.Insert(li, StringData2Item(parts(3)))
                End If
            Case "tvsubindexedit"
                '列：変更前の値 / 列 / 変更後の値
                SubIndexDataesUndo(CInt(parts(2)), If(undo, parts(1), parts(3)))
            Case "tvclminit"
                '列一括：変更前の値 / 列 / 設定値
                If undo Then
                    SubIndexDataesUndo(CInt(parts(2)), parts(1))
                Else
                    For Each lvi As ListViewItem In ListView1.Items
                        lvi.SubItems(CInt(parts(2))).Text = parts(3)
                    Next
                End If
            Case "tvsubedit"
                '複数行：行(空白区切り) / 変更前の行 / 変更後の行
                LinesDataSet(Replace(parts(1), " ", vbCrLf), If(undo, parts(2), parts(3)))
            Case "tvup", "tvdn"
                '行移動：移動元 / 移動先
                If undo Then
                    RowDataChange(CInt(parts(2)), CInt(parts(1)))
                Else
                    RowDataChange(CInt(parts(1)), CInt(parts(2)))
                End If
        End Select
        ' Numbering is refreshed after every kind, since adds, deletes, moves and resets shift row
        ' positions.
        ReNumber()

        If index >= 0 Then
            ' The reported line is the before text on undo and the after text on redo, paired with
            ' the row index that changed.
            If undo Then
                RaiseEvent TaoUndoBackData(Me, line, index)
            Else
                RaiseEvent TaoRedoBackData(Me, line, index)
            End If
        End If
    End Sub



    Private Sub RaiseItemSelectIndex(ByVal itemindex As Integer)
        RaiseEvent TaoSelectedItemIndex(Me, itemindex)
    End Sub
    Private Sub RaiseSubItemSelectIndex(ByVal index As Integer)
        ' Unlike TaoSelectedItemIndex, which passes the index directly, this event carries it in a
        ' taolistviewIntegerArgs object.
        Dim args As New taolistviewIntegerArgs()
        args.Index = index
        RaiseEvent TaoSubItemSelectIndex(Me, args)

    End Sub


    '-------------------------------------------整行选择checked属性改变------------2017.3.10-------------------------

End Class
