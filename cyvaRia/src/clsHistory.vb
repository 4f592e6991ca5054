''' <summary>
''' Keeps undo and redo histories of strings on two stacks. Add pushes onto the undo stack and
''' clears the redo stack, so redo is lost after any new change. Undo moves the top entry from undo
''' to redo and Redo moves it back; each returns the moved string, or "" when its stack is empty.
''' UndoEnabled and RedoEnabled report whether each stack is non-empty. Add and Redo also raise
''' PushPop with UndoPrintValue's listing, newest first, with CRLFs turned into "/". Init reports
''' both as unavailable without touching the stacks.
''' </summary>
Public Class clshistory
    Private m_undostack As New Stack
    Private m_redostack As New Stack

    Public Enum Job
        UndoJob = 1
        RedoJob
    End Enum

    Public Event UndoEnabled(sender As Object, e As HistoriEnabeledEventArgs)
    Public Event RedoEnabled(sender As Object, e As HistoriEnabeledEventArgs)
    Public Event PushPop(sender As Object, s As String)

    Private Sub RaiseUndo(b As Boolean)
        Dim ea As New cyvaRia.HistoriEnabeledEventArgs
        ea.Enabled = b
        RaiseEvent UndoEnabled(Me, ea)
    End Sub
    Private Sub RaiseRedo(b As Boolean)
        Dim ea As New cyvaRia.HistoriEnabeledEventArgs
        ea.Enabled = b
        RaiseEvent RedoEnabled(Me, ea)
    End Sub
    Public ReadOnly Property UndoStackCount As Integer
        Get
            Return m_undostack.Count
        End Get
    End Property
    Public ReadOnly Property RedoStackCount As Integer
        Get
            Return m_redostack.Count
        End Get
    End Property

    Public Property UndoStack As Stack
        Get
            Return m_undostack
        End Get
        Set(value As Stack)
            m_undostack = value
        End Set
    End Property
    Public Property RedoStack As Stack
        Get
            Return m_redostack
        End Get
        Set(value As Stack)
            m_redostack = value
        End Set
    End Property
    Public Function Undo() As String
        Dim tmp As String = ""
        Dim c As Integer = m_redostack.Count
        If m_undostack.Count > 0 Then
            tmp = m_undostack.Pop
            m_redostack.Push(tmp)
            RaiseRedo(m_redostack.Count > 0)
        End If
        RaiseUndo(m_undostack.Count > 0)
        c = m_redostack.Count
        Return tmp
    End Function
    Public Function Redo() As String
        Dim tmp As String = ""
        If m_redostack.Count > 0 Then
            tmp = m_redostack.Pop
            m_undostack.Push(tmp)
            RaiseUndo(m_undostack.Count > 0)
            Dim st As String = UndoPrintValue()
            RaiseEvent PushPop(Me, st)
        End If
        RaiseRedo(m_redostack.Count > 0)
        Return tmp
    End Function
    Public Sub Add(s As String)
        m_undostack.Push(s) 'BTNISBN　BTN付加情報  UP-DOWN 移動CELL  BACKSPACE　SPACE Delete　
        m_redostack.Clear() '新しくPUSHするので　２個以上戻ったあとに新しい変更をしたら　REDOはできない

        RaiseUndo(m_undostack.Count > 0)
        RaiseRedo(m_redostack.Count > 0)
        Dim st As String = UndoPrintValue()
        RaiseEvent PushPop(Me, st)

    End Sub

    Public Function UndoPrintValue() As String
        Dim s As String = ""
        Dim t As String
        For Each t2 In m_undostack
            t = t2.ToString
            t = t.Replace(vbCrLf, "/")
            s = s & t & vbCrLf
        Next
        If s = "" Then
            s = "Undoデータはありません"
        Else
            s = "Undo:" & Trim(s)
        End If
        Return s
    End Function
    Public Function RedoPrintValue() As String
        Dim s As String = ""
        Dim t As String
        For Each t2 In m_redostack
            t = t2.ToString
            t = t.Replace(vbCrLf, "/")
            s = s & t & vbCrLf
        Next
        If s = "" Then
            s = "Redoデータはありません"
        Else
            s = "Redo:" & Trim(s)
        End If
        Return s
    End Function

    Public Sub Init()
        RaiseUndo(False)
        RaiseRedo(False)
    End Sub
    Private Sub RaiseEventPushPop()
        Dim st As String = UndoPrintValue()
        RaiseEvent PushPop(Me, st)
    End Sub
End Class
