' Keeps an undo/redo history of strings in two stacks. Add pushes an entry onto the undo stack and
' empties the redo stack. Undo moves the top entry from the undo stack to the redo stack, and Redo
' moves it back. Each of these steps raises UndoEnabled and RedoEnabled with whether each stack is
' non-empty, so listeners can enable or disable their controls. It also raises PushPop with a
' printable list of the undo stack. An entry may hold a previous and a new value joined by
' DATA_SEP: Undo returns the first part and Redo returns the last.
Option Compare Text
Option Strict On
Option Explicit On
Option Infer Off

Public Class Clshistory
    Implements IDisposable

    Private m_undostack As Stack
    Private m_redostack As Stack
    Private Const UNDO_SEP As String = ChrW(2)
    ''' <summary>
    ''' Joins the previous and new values inside one stored entry; Undo and Redo split on it to pick
    ''' their part.
    ''' </summary>
    Private Const DATA_SEP As String = ChrW(3)

    Private m_undoenabled As Boolean
    Private m_redoenabled As Boolean
    Private m_parent As System.Windows.Forms.Control

    Public Enum Job
        UndoJob = 1
        RedoJob = 2
    End Enum

    Public Event UndoEnabled(ByVal e As Boolean)
    Public Event RedoEnabled(ByVal e As Boolean)
    Public Event PushPop(ByVal s As String)

    Public Sub New()
        Init()
    End Sub

    ''' <summary>
    ''' The caller's ByRef flags are set to False so its undo and redo states start disabled,
    ''' matching the empty stacks Init creates.
    ''' </summary>
    Public Sub New(ByRef undo As Boolean, ByRef redo As Boolean)
        undo = False
        redo = False
        Init()
    End Sub

    Public Sub New(ByVal parent As System.Windows.Forms.Control, ByRef undo As Boolean, ByRef redo As Boolean)
        m_parent = parent
        undo = False
        redo = False
        Init()
    End Sub

    ''' <summary>
    ''' Returns "" when there is nothing to undo. Otherwise the whole entry moves to the redo stack,
    ''' so Redo can later return its other part. Example: after Add("a", "b") the entry is a,
    ''' ChrW(3), b, and Undo returns "a".
    ''' </summary>
    Public Function Undo() As String
        Dim w As String
        Dim data() As String

        w = ""
        If m_undostack.Count > 0 Then
            w = m_undostack.Pop.ToString()
            m_redostack.Push(w)
            RaiseEvent RedoEnabled(m_redostack.Count > 0)
            data = Split(w, DATA_SEP)
            w = data(0)
        End If
        RaiseEvent UndoEnabled(m_undostack.Count > 0)
        RaiseEventPushPop()

        Return w
    End Function

    ''' <summary>
    ''' Mirror of Undo that returns the last part, so the same entry gives "b" here. An entry added
    ''' by Add(s) without DATA_SEP comes back whole from both Undo and Redo.
    ''' </summary>
    Public Function Redo() As String
        Dim w As String
        Dim data() As String

        w = ""
        If m_redostack.Count > 0 Then
            w = m_redostack.Pop.ToString()
            m_undostack.Push(w)
            RaiseEvent UndoEnabled(m_undostack.Count > 0)
            data = Split(w, DATA_SEP)
            w = data(data.Length - 1)
        End If
        RaiseEvent RedoEnabled(m_redostack.Count > 0)
        RaiseEventPushPop()

        Return w
    End Function

    ''' <summary>
    ''' Re-announces the current stack states without changing either stack.
    ''' </summary>
    Public Sub Enabled()
        m_undoenabled = m_undostack.Count > 0
        m_redoenabled = m_redostack.Count > 0
        RaiseEvent UndoEnabled(m_undostack.Count > 0)
        RaiseEvent RedoEnabled(m_redostack.Count > 0)
    End Sub

    'historyスタックに、データを登録する。
    Public Sub Add(ByVal s As String)
        ' A new entry invalidates every step that could have been redone, so the redo stack is
        ' emptied after the push.
        m_undostack.Push(s)
        m_redostack.Clear()
        RaiseEvent UndoEnabled(m_undostack.Count > 0)
        RaiseEvent RedoEnabled(m_redostack.Count > 0)
        Dim done As Boolean = g_appdata.g_modify
        RaiseEventPushPop()
    End Sub

    ''' <summary>
    ''' Stores both values as one entry, so a single Undo or Redo covers the whole change.
    ''' </summary>
    Public Sub Add(ByVal previous As String, ByVal newdata As String)
        Dim s As String

        s = previous & DATA_SEP & newdata
        Add(s)
    End Sub

    ''' <summary>
    ''' Walks the stack from top to bottom, so the newest entry comes first, one line per entry.
    ''' Line breaks inside an entry become "/" so each entry stays on one line. A fixed message is
    ''' returned when the stack is empty.
    ''' </summary>
    Public Function UndoPrintValue() As String
        Dim tmpstr As String
        Dim tmp As String
        Dim o As Object

        tmpstr = ""
        For Each o In m_undostack
            tmp = o.ToString
            tmp = Replace(tmp, vbCrLf, "/")
            tmpstr &= tmp & vbCrLf
        Next
        If tmpstr = "" Then
            tmpstr = "Undoデータはありません"
        Else
            tmpstr = "Undo:" & Trim(tmpstr)
        End If

        Return tmpstr
    End Function

    ''' <summary>
    ''' Same layout as UndoPrintValue, but for the redo stack. This text is never sent by PushPop.
    ''' </summary>
    Public Function RedoPrintValue() As String
        Dim tmpstr As String
        Dim tmp As String
        Dim o As Object

        tmpstr = ""
        For Each o In m_redostack
            tmp = o.ToString
            tmp = Replace(tmp, vbCrLf, "/")
            tmpstr &= tmp & vbCrLf
        Next
        If tmpstr = "" Then
            tmpstr = "Redoデータはありません"
        Else
            tmpstr = "Redo:" & Trim(tmpstr)
        End If

        Return tmpstr
    End Function

    Private Sub Init()
        m_undostack = New Stack
        m_redostack = New Stack
        m_undoenabled = False
        m_redoenabled = False
    End Sub

    ''' <summary>
    ''' PushPop always carries the undo list, even after a Redo.
    ''' </summary>
    Private Sub RaiseEventPushPop()
        Dim s As String
        s = UndoPrintValue()
        RaiseEvent PushPop(s)
    End Sub

    ''' <summary>
    ''' The setters replace the stacks without raising any event; listeners hear of the new state
    ''' only when Enabled or another method raises the events.
    ''' </summary>
    Public Property UndoStack() As Stack
        Get
            Return m_undostack
        End Get
        Set(ByVal value As Stack)
            m_undostack = value
        End Set
    End Property

    Public Property RedoStack() As Stack
        Get
            Return m_redostack
        End Get
        Set(ByVal value As Stack)
            m_redostack = value
        End Set
    End Property

#Region "IDisposable Support"
    Private disposedValue As Boolean ' 重複する呼び出しを検出するには

    ' IDisposable
    Protected Overridable Sub Dispose(disposing As Boolean)
        If Not Me.disposedValue Then
            If disposing Then
            End If
        End If
        Me.disposedValue = True
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        Dispose(True)
    End Sub
#End Region

End Class
