' Records edits made in TextBox, ComboBox and CheckBox controls and replays them as undo and redo.
' Controls registered through ControlEditUndoHandlerSet snapshot their value on GotFocus. On
' LostFocus they push a "name,old" and "name,new" pair, joined by a separator, onto the undo
' stack, and this empties the redo stack. UndoJob and RedoJob move the top entry between the two
' stacks, pick its old or new half, find the control by name under the parent and write the value
' back. Events report after each change whether each stack has entries, along with a text listing
' of the undo stack.
Option Compare Text
Option Strict On
Imports System.Windows.Forms

Public Class ClsEditUndo
    Implements IDisposable

#Region " Undo/Redoップ・スタック "
    ''' <summary>
    ''' Each entry is a String, either one value or previous &amp; DATA_SEP &amp; new; the top is
    ''' the most recent edit.
    ''' </summary>
    Private m_undostack As Stack
    Private m_redostack As Stack
#End Region

    ''' <summary>
    ''' Halves of an entry are recovered only by splitting on this character; values are not
    ''' escaped.
    ''' </summary>
    Private Const DATA_SEP As String = Chr(3)

#Region " コントロール取得用 "
    ''' <summary>
    ''' Root searched by name, nested children included, when an entry is replayed.
    ''' </summary>
    Private m_parent As Control
#End Region

#Region " アンドゥーアイコン有効化 "
    Public Enum Job
        UndoJob = 1
        RedoJob
    End Enum
#End Region

#Region " アンドゥーイベント "
    Public Event UndoEnabled(e As Boolean)
#End Region

#Region " リドゥーイベント "
    Public Event RedoEnabled(e As Boolean)
#End Region

#Region " Pushプロパティー表示更新イベント "
    Public Event PushPop(s As String)
#End Region

#Region " アンドゥーリドゥー有効化イベント実行 "
    ''' <summary>
    ''' Raises both availability events from the current counts, e.g. after the stacks are swapped
    ''' through the properties, which raise nothing.
    ''' </summary>
    Public Sub Enabled()
        RaiseEvent UndoEnabled(m_undostack.Count > 0)
        RaiseEvent RedoEnabled(m_redostack.Count > 0)
    End Sub
#End Region

#Region " Push/Pop完了時のEvent発行 "
    Private Sub RaiseEventPushPop()
        Dim s As String = UndoPrintValue()

        RaiseEvent PushPop(s)
    End Sub
#End Region

#Region " アンドゥー・リドゥー処理 "

    Private Function Undo() As String
        Dim s As String = ""
        If m_undostack.Count > 0 Then
            ' The whole entry moves to the redo stack unchanged, so Redo can later return its
            ' other half.
            s = m_undostack.Pop.ToString

            m_redostack.Push(s)
            RaiseEvent RedoEnabled(m_redostack.Count > 0)

            Dim data As String() = Split(s, DATA_SEP)
            ' The first half is the value before the edit: "txtA,old" & DATA_SEP & "txtA,new"
            ' gives "txtA,old"; an entry without a separator is returned whole. An empty stack
            ' gives "".
            s = data(0)
        End If

        RaiseEvent UndoEnabled(m_undostack.Count > 0)
        RaiseEventPushPop()

        Return s
    End Function

    Private Function Redo() As String
        Dim s As String = ""

        If m_redostack.Count > 0 Then
            s = m_redostack.Pop.ToString

            m_undostack.Push(s)
            RaiseEvent UndoEnabled(m_undostack.Count > 0)

            Dim data As String() = Split(s, DATA_SEP)
            ' The last half is the value after the edit; for a single-part entry this is the same
            ' whole string Undo returns.
            s = data(data.Length - 1)
        End If

        RaiseEvent RedoEnabled(m_redostack.Count > 0)
        RaiseEventPushPop()

        Return s
    End Function

#Region " Undo用データ書き込み "
    ''' <summary>
    ''' Undo用データ書き込み
    ''' </summary>
    Public Sub Add(ByVal s As String)
        m_undostack.Push(s)
        ' A new edit discards the undone history, so Redo cannot reapply it.
        m_redostack.Clear()

        RaiseEvent UndoEnabled(m_undostack.Count > 0)
        RaiseEvent RedoEnabled(m_redostack.Count > 0)
        RaiseEventPushPop()
    End Sub
#End Region

#Region " Undo用データ書き込み(オーバーロードメソッド) "
    ''' <param name="previous">変更前のデータ</param>
    ''' <param name="newdata">変更後のデータ</param>
    Public Sub Add(previous As String, newdata As String)
        Dim s As String = previous & DATA_SEP & newdata
        Add(s)
    End Sub
#End Region

#End Region

#Region " コントロールGotFocus, LostFocusイベントハンドラー設定 "

    ''' <summary>
    ''' コントロールGotFocus, LostFocusイベントハンドラー設定;
    ''' 言い換えるとコントロールのGotCocus, LostFocus時の動作を指定する。
    ''' </summary>
    Public Sub ControlEditUndoHandlerSet(c() As Control)
        ' Removing first keeps a control from receiving a second pair of handlers when this is
        ' called again with it.
        For i As Integer = 0 To c.Length - 1
            RemoveHandler c(i).GotFocus, AddressOf ControlGotFocus
            RemoveHandler c(i).LostFocus, AddressOf ControlLostFocus
            AddHandler c(i).GotFocus, AddressOf ControlGotFocus
            AddHandler c(i).LostFocus, AddressOf ControlLostFocus
        Next
    End Sub

#End Region

#Region " コントロールGotFocusイベント・ハンドラー "

    ''' <summary>
    ''' One set of snapshots is shared by all controls; it relies on each control's LostFocus
    ''' following its own GotFocus before another control's GotFocus overwrites them.
    ''' </summary>
    Dim cmbindex As Integer

    Dim chkboxchecked As Boolean

    Dim txtchange As String

    Private Sub ControlGotFocus(sender As Object, e As EventArgs)
        Dim ctyp As String = sender.GetType.Name

        ' Matching is by exact runtime type name, so a class derived from these under another name
        ' is ignored, as are other control types.
        Select Case ctyp
            Case "TextBox"
                TextBoxGotFocus(sender, e)
            Case "ComboBox"
                Dim cmb As ComboBox = DirectCast(sender, ComboBox)
                cmbindex = cmb.SelectedIndex
            Case "CheckBox"
                Dim chk As CheckBox = DirectCast(sender, CheckBox)
                chkboxchecked = chk.Checked
        End Select
    End Sub

#End Region

#Region " コントロールLostFocusイベント・ハンドラー "

    Private Sub ControlLostFocus(sender As Object, e As EventArgs)
        Dim ctyp As String = sender.GetType.Name

        Select Case ctyp
            Case "TextBox"
                TextBoxLostFocus(sender, e)
            Case "ComboBox"
                Dim cmb As ComboBox = DirectCast(sender, ComboBox)
                Dim cmbnewindex As Integer = cmb.SelectedIndex
                If cmbindex <> cmbnewindex Then
                    ' Example: cmbKind moving from index 0 to 2 records "cmbKind,0" and
                    ' "cmbKind,2"; index -1 means no selection.
                    Dim prv As String = cmb.Name & "," & cmbindex.ToString
                    Dim nxt As String = cmb.Name & "," & cmbnewindex.ToString
                    Me.Add(prv, nxt)
                End If
            Case "CheckBox"
                Dim chk As CheckBox = DirectCast(sender, CheckBox)
                Dim chknew As Boolean = chk.Checked
                If chkboxchecked <> chknew Then
                    ' Boolean.ToString gives "True" or "False", which UndoRedo turns back into a
                    ' Boolean with CType.
                    Dim prv As String = chk.Name & "," & chkboxchecked.ToString
                    Dim nxt As String = chk.Name & "," & chknew.ToString
                    Me.Add(prv, nxt)
                End If
        End Select
    End Sub

#Region " TextBox GotFocusイベント・ハンドラー "

    Private Sub TextBoxGotFocus(sender As Object, e As EventArgs)
        Dim txtbox As TextBox = DirectCast(sender, TextBox)
        txtchange = txtbox.Text
    End Sub

#Region " TextBox LostFocus イベント・ハンドラー "

    Private Sub TextBoxLostFocus(sender As Object, e As EventArgs)
        Dim txtbox As TextBox = DirectCast(sender, TextBox)
        ' Under Option Compare Text this ignores letter case, so an edit that only changes case is
        ' not recorded.
        If txtchange <> txtbox.Text Then
            Dim prv As String = txtbox.Name & "," & txtchange
            Dim nxt As String = txtbox.Name & "," & txtbox.Text
            Me.Add(prv, nxt)
        End If
    End Sub

#End Region

#End Region

#End Region

#Region " 処理部 "

    Public Sub UndoJob()
        Dim redo As String = Undo()

        ' An empty result means the undo stack was empty, so nothing is applied.
        If redo <> "" Then

            UndoRedo(redo)

        End If
    End Sub

    Public Sub RedoJob()
        Dim redo As String = Me.Redo()

        If redo <> "" Then

            UndoRedo(redo)

        End If
    End Sub

#Region " UndoRedo処理 "

    Private Sub UndoRedo(ByVal s As String)
        ' The argument is already one half, so buf(0) is normally all of it. Limiting the comma
        ' split to 2 keeps commas in the value: "txtMemo,a,b" gives control "txtMemo" and value
        ' "a,b".
        Dim buf As String() = Split(s, DATA_SEP)
        Dim sdata As String = buf(0)
        Dim d() As String = Split(sdata, ",", 2)
        Dim str As String = d(1)
        Dim tcont As String = d(0)

        Dim c As Control = TargetControl(tcont)
        ' The control's current type, found by name, decides how the stored string is converted
        ' and written.
        Dim sub_typ As String = c.GetType.Name
        Select Case sub_typ
            Case "TextBox"
                ' ×ポインタのフォーカスは、変更ボックスに残す。 "txtdescription.Focus()"
                Dim c_txt As TextBox = TargetTextBox(tcont)
                If c_txt IsNot Nothing Then c_txt.Text = str
            Case "ComboBox"
                Dim cmb As ComboBox = DirectCast(c, ComboBox)
                Dim index As Integer = CType(str, Integer)
                ' Restoring -1 clears the selection.
                cmb.SelectedIndex = index
            Case "CheckBox"
                Dim chk As CheckBox = DirectCast(c, CheckBox)
                Dim t As Boolean = CType(str, Boolean)
                chk.Checked = t
        End Select
    End Sub

    Private Function TargetControl(name As String) As Control
        ' Searches every descendant of the parent; if several controls share the name, the first
        ' found is used.
        Dim c() As Control = m_parent.Controls.Find(name, True)
        If c.Length > 0 Then
            Return c(0)
        Else
            Return Nothing
        End If
    End Function

    Private Function TargetTextBox(name As String) As TextBox
        Dim c() As Control = m_parent.Controls.Find(name, True)
        If c.Length > 0 Then
            Return CType(c(0), TextBox)
        Else
            Return Nothing
        End If
    End Function

#End Region

    Public Function UndoPrintValue() As String
        Dim s As String = ""
        Dim obj As Object

        ' A Stack enumerates from top to bottom, so the most recent entry is listed first.
        For Each obj In m_undostack
            Dim t As String = obj.ToString
            ' Multiline text is flattened so each entry occupies one output line.
            t = Replace(t, vbCrLf, "/")
            s = s & t & vbCrLf
        Next obj

        If s = "" Then
            s = "Undoデータはありません"
        Else
            ' Drops the last line break: with "b" pushed and then "a", the result is "Undo:a" &
            ' vbCrLf & "b". Trim also strips outer spaces.
            s = "Undo:" & Trim(s.Substring(0, s.Length - vbCrLf.Length))
        End If

        Return s
    End Function

    Public Function RedoPrintValue() As String
        Dim s As String = ""
        Dim obj As Object

        For Each obj In m_redostack
            Dim t As String = obj.ToString
            t = Replace(t, vbCrLf, "/")
            s = s & t & vbCrLf
        Next obj

        If s = "" Then
            s = "Redoデータはありません"
        Else
            s = "Redo:" & Trim(s.Substring(0, s.Length - vbCrLf.Length))
        End If

        Return s
    End Function

#End Region

#Region "プロパティ "
    ''' <summary>
    ''' Undo用データスタック用プロパティ;
    ''' </summary>
    ''' <remarks>(本プロパティに関するコード：(取得用コード；処理、設定用コード；処理) として書く)</remarks>
    Public Property UndoStack() As Stack
        Get
            Return m_undostack
        End Get
        Set(value As Stack)
            m_undostack = value
        End Set
    End Property

    ''' <summary>
    ''' Redo用データスタック用プロパティ 
    ''' </summary>
    ''' <remarks>(本プロパティに関するコード：(取得用コード；処理、設定用コード；処理) として書く)</remarks>
    Public Property RedoStack() As Stack
        Get
            Return m_redostack
        End Get
        Set(value As Stack)
            m_redostack = value
        End Set
    End Property
#End Region

#Region " コンストラクタ "
    ''' <summary>
    ''' コンストラクタ
    ''' </summary>
    Public Sub New(parent As Control)
        m_parent = parent
        Init()
    End Sub

    ''' <summary>
    ''' コンストラクタ2
    ''' </summary>
    ''' <param name="undo">false</param>
    ''' <param name="redo">false</param>
    Public Sub New(parent As Control, ByRef undo As Boolean, ByRef redo As Boolean)
        m_parent = parent
        ' The ByRef flags tell the caller that undo and redo start out unavailable.
        undo = False
        redo = False
        Init()
    End Sub
#End Region

    Private Sub Init() ' コンストラクタのサブルーチン
        m_undostack = New Stack()
        m_redostack = New Stack()
    End Sub

#Region " Dispose処理 "
    ' 重複する呼び出しを検知するには
    Private disposedValue As Boolean

    ' リソースの破棄処理に対して独自のコードを定義するために Dispose(bool disposing) を調整します。
    Protected Overridable Sub Dispose(disposing As Boolean)
        If Not Me.disposedValue Then
            If disposing Then
                ' マネージ状態のオブジェクトを破棄します (マネージ オブジェクト)。
            End If
        End If
        ' No resources are released; the instance is only marked as disposed.
        Me.disposedValue = True
    End Sub

    ' ユーザーが破棄処理で追加のコードを実行する必要がある場合にのみ、Visual Basic で Dispose を実装するためにこのプロシージャが追加されます。
    Public Sub Dispose() Implements IDisposable.Dispose
        ' このコードを変更しないでください。クリーンアップ コードを Dispose(disposing As Boolean) に記述します。
        Dispose(True)
    End Sub
#End Region

End Class
