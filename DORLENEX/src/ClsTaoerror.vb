' Collects diagnostic text produced while commands run, keeping it in four lists (fatal errors,
' warnings, notices and calculation messages). Each entry is a taoErr value that tags the text
' with the command that produced it. Entries enter through ErrorSet or the typed Set overloads,
' which fill in the current command, skip exact duplicates, update a cached count and raise
' events. The delete methods remove every entry of one command, and the report functions join
' entries into display text, either for all commands or only for m_curcommand. Option Compare Text
' makes the command filters here case-insensitive, while ArrayList.Contains compares the
' structure's fields by ordinal equality.
Option Compare Text

Public Class clstaoError
    Implements System.IDisposable
    'command の現在値
    Public m_curcommand As String
    ''' <summary>
    ''' Holds boxed taoErr warnings; it is created by Init or replaced wholesale through the Warning
    ''' property.
    ''' </summary>
    Private m_warning As System.Collections.ArrayList
    ''' <summary>
    ''' Caches m_warning.Count after each add, delete or setter call; it is not refreshed if a
    ''' caller edits the list returned by Warning directly.
    ''' </summary>
    Private m_warningcount As Integer = 0
    Private m_fatalerr As System.Collections.ArrayList

    Private m_fatalcount As Integer = 0
    Private m_message As System.Collections.ArrayList
    Private m_msgcount As Integer = 0

    ''' <summary>
    ''' ErrorSet has no CALC branch, and AllErrorMsg and FatalWarningMsg never read this list, so
    ''' calculation messages reach callers only through CalcMessageSet and CalcMessage.
    ''' </summary>
    Private m_calcmsg As System.Collections.ArrayList
    ''' <param name="errtype">エラーの重大度</param>
    ''' <param name="errcommand">発生コマンド</param>
    ''' <param name="errmsg">エラー内容　物件番号は呼び出し時に追加</param>
    Public Structure taoErr
        ''' <summary>
        ''' Because taoErr is a Structure, Contains treats two entries as duplicates only when type,
        ''' command and text all match. Because it is passed ByVal, edits made inside ErrorSet
        ''' change only the local copy that gets stored.
        ''' </summary>
        Dim errtype As ERRTYPE
        Dim errcommand As String
        Dim errmsg As String
        ''' <summary>
        ''' Gives "command:msg" plus CRLF, a different layout from taoErr2String, which the report
        ''' functions use.
        ''' </summary>
        Public Overrides Function ToString() As String
            Dim new_err As String
            new_err = Me.errcommand & ":" & Me.errmsg & vbCrLf
            Return new_err
        End Function
    End Structure

    ''' <summary>
    ''' CalcMsgDelete also uses this cached count as its loop bound, so it must stay equal to
    ''' m_calcmsg.Count.
    ''' </summary>
    Private m_calcmsgcount As Integer = 0

    Private disposedValue As Boolean

    ''' <summary>
    ''' ErrorSet, ErrorDelete and CountChange dispatch only on the first three values; CALC entries
    ''' are handled solely by the Calc members.
    ''' </summary>
    Public Enum ERRTYPE
        FATALERR = 1
        WARNING = 2
        MESSAGE = 3
        CALC = 4
    End Enum
    ''' <summary>
    ''' A non-empty command becomes the new current command, while an empty one inherits it. For
    ''' example, after an entry for "LOAD", an entry with command "" is stored under "LOAD". A
    ''' Nothing m_curcommand compares equal to "" here, so the command then stays empty.
    ''' </summary>
    Public Sub ErrorSet(ByVal err As taoErr)
        If err.errcommand <> "" Then
            m_curcommand = err.errcommand
        Else
            If m_curcommand <> "" Then '呼Cm物設はローカル管理 メッセージ 無し時の呼び出し　すなわち command 無指定呼び出し 1autoクリアされないため
                err.errcommand = m_curcommand
            Else
            End If
        End If
        ' A CALC entry matches no case and is dropped without effect.
        Select Case err.errtype
            Case ERRTYPE.FATALERR
                FatalErrorSet(err)
            Case ERRTYPE.WARNING
                WarningSet(err)
            Case ERRTYPE.MESSAGE
                MessageSet(err)
        End Select
    End Sub
    ''' <summary>
    ''' Formats every fatal entry with taoErr2String and ends each with CRLF; an empty list yields
    ''' "".
    ''' </summary>
    Public Function FatalErrorMsg() As String
        Dim n As Integer = m_fatalerr.Count
        Dim strerr As taoErr
        Dim errstr As String
        Dim allfatalerr As String = ""
        For ii = 0 To n - 1
            strerr = DirectCast(m_fatalerr(ii), taoErr)
            errstr = taoErr2String(strerr)
            allfatalerr = allfatalerr & errstr & vbCrLf
        Next ii
        Return allfatalerr
    End Function
    ''' <summary>
    ''' Keeps only entries whose command equals m_curcommand, ignoring case; a Nothing current
    ''' command matches entries with an empty command.
    ''' </summary>
    Public Function CurrentFatalMsg() As String
        Dim n As Integer = m_fatalerr.Count
        Dim strerr As taoErr
        Dim errstr As String
        Dim allfatalerr As String = ""
        For ii = 0 To n - 1
            strerr = DirectCast(m_fatalerr(ii), taoErr)
            If strerr.errcommand = m_curcommand Then
                errstr = taoErr2String(strerr)
                allfatalerr = allfatalerr & errstr & vbCrLf
            End If
        Next ii
        Return allfatalerr
    End Function
    ''' <summary>
    ''' Tags the text with the current command without changing it.
    ''' </summary>
    Friend Sub FatalErrorSet(ByVal msg As String)
        FatalErrorSet(m_curcommand, msg)
    End Sub
    Friend Sub FatalErrorSet(ByVal command As String, ByVal msg As String)
        Dim new_err As New taoErr
        new_err.errtype = ERRTYPE.FATALERR
        new_err.errcommand = command
        new_err.errmsg = msg
        FatalErrorSet(new_err)
    End Sub
    ''' <summary>
    ''' Adds only when no identical entry exists, so a repeated error raises no events. On an add,
    ''' FatalCountChange (with the new count) fires before FatalErrorAdd (with the message text
    ''' only).
    ''' </summary>
    Private Sub FatalErrorSet(ByVal err As taoErr)
        If m_fatalerr.Contains(err) = False Then
            m_fatalerr.Add(err)
            m_fatalcount = m_fatalerr.Count
            RaiseEvent FatalCountChange(m_fatalcount)
            RaiseEvent FatalErrorAdd(err.errmsg)
        End If

    End Sub
    ''' <summary>
    ''' Same pattern as FatalErrorSet, but for the warning list and its events.
    ''' </summary>
    Friend Sub WarningSet(ByVal msg As String)
        WarningSet(m_curcommand, msg)
    End Sub
    Friend Sub WarningSet(ByVal command As String, ByVal msg As String)
        Dim new_err As New taoErr
        new_err.errtype = ERRTYPE.WARNING
        new_err.errcommand = command
        new_err.errmsg = msg
        WarningSet(new_err)
    End Sub
    Private Sub WarningSet(ByVal err As taoErr)
        If m_warning.Contains(err) = False Then
            m_warning.Add(err)
            m_warningcount = m_warning.Count
            RaiseEvent WarningCountChange(m_warningcount)
            RaiseEvent WarningErrorAdd(err.errmsg)
        End If
    End Sub
    Public Function WarningMsg() As String
        Dim n As Integer = m_warning.Count
        Dim strerr As taoErr
        Dim errstr As String
        Dim allerr As String = ""
        For ii = 0 To n - 1
            strerr = DirectCast(m_warning(ii), taoErr)
            errstr = taoErr2String(strerr)
            allerr = allerr & errstr & vbCrLf
        Next ii
        Return allerr
    End Function
    Public Function CurrentWarningMsg() As String
        Dim n As Integer = m_warning.Count
        Dim strerr As taoErr
        Dim errstr As String
        Dim allerr As String = ""
        For ii = 0 To n - 1
            strerr = DirectCast(m_warning(ii), taoErr)
            If strerr.errcommand = m_curcommand Then
                errstr = taoErr2String(strerr)
                allerr = allerr & errstr & vbCrLf
            End If
        Next ii
        Return allerr
    End Function

    ''' <summary>
    ''' Same pattern again, for the notice list.
    ''' </summary>
    Friend Sub MessageSet(ByVal msg As String)
        MessageSet(m_curcommand, msg)
    End Sub

    Friend Sub MessageSet(ByVal command As String, ByVal msg As String)
        Dim new_err As New taoErr
        new_err.errtype = ERRTYPE.MESSAGE
        new_err.errcommand = command
        new_err.errmsg = msg
        MessageSet(new_err)
    End Sub
    Private Sub MessageSet(ByVal err As taoErr)
        If m_message.Contains(err) = False Then
            m_message.Add(err)
            m_msgcount = m_message.Count
            RaiseEvent MessageCountChange(m_msgcount)
            RaiseEvent MessageAdd(err.errmsg)
        End If
    End Sub

    ''' <summary>
    ''' Unlike the other report functions, this emits only each errmsg, without the command header
    ''' or indentation from taoErr2String.
    ''' </summary>
    Public Function MessageMsg() As String
        Dim n As Integer = m_message.Count
        Dim strerr As taoErr
        Dim errstr As String
        Dim allerr As String = ""
        For ii = 0 To n - 1
            strerr = DirectCast(m_message(ii), taoErr)
            errstr = strerr.errmsg
            allerr = allerr & errstr & vbCrLf
        Next ii
        Return allerr
    End Function
    ''' <summary>
    ''' Filters notices by the current command, and unlike MessageMsg it includes the command
    ''' header.
    ''' </summary>
    Public Function CurrentMessageMsg() As String
        Dim n As Integer = m_message.Count
        Dim strerr As taoErr
        Dim errstr As String
        Dim allerr As String = ""
        For ii = 0 To n - 1
            strerr = DirectCast(m_message(ii), taoErr)
            If strerr.errcommand = m_curcommand Then
                errstr = taoErr2String(strerr)
                allerr = allerr & errstr & vbCrLf
            End If
        Next ii
        Return allerr
    End Function

    ''' <summary>
    ''' Returns the bare text of notices whose command equals the given one, case-insensitively, one
    ''' per line.
    ''' </summary>
    Public Function CommandMessage(ByVal command As String) As String
        Dim n As Integer = m_message.Count
        Dim strerr As taoErr
        Dim errstr As String
        Dim allerr As String = ""
        For ii = 0 To n - 1
            strerr = DirectCast(m_message(ii), taoErr)
            If strerr.errcommand = command Then
                errstr = strerr.errmsg
                allerr = allerr & errstr & vbCrLf
            End If
        Next ii
        Return allerr
    End Function
    ''' <summary>
    ''' Clears fatal, warning and notice entries for the command, leaving calculation messages
    ''' alone, and only afterwards makes it the current command, so later Set calls without a
    ''' command land under it.
    ''' </summary>
    Public Sub ErrorCommandDelete(ByVal command As String)
        ErrorDelete(ERRTYPE.FATALERR, command)
        ErrorDelete(ERRTYPE.WARNING, command)
        ErrorDelete(ERRTYPE.MESSAGE, command)
        m_curcommand = command
    End Sub
    ''' <summary>
    ''' Passing CALC removes nothing.
    ''' </summary>
    Public Sub ErrorDelete(ByVal errtype As ERRTYPE, ByVal command As String)
        Select Case errtype
            Case ERRTYPE.FATALERR
                FatalErrDelete(command)
            Case ERRTYPE.WARNING
                WarningDelete(command)
            Case ERRTYPE.MESSAGE
                MessageDelete(command)

        End Select
    End Sub
    Public Sub ErrorDelete(ByVal err As taoErr)
        ErrorDelete(err.errtype, err.errcommand)
    End Sub
    Friend Sub FatalErrDelete()
        FatalErrDelete(m_curcommand)
    End Sub
    ''' <summary>
    ''' An empty list or an empty command returns at once. Otherwise the loop walks backwards so
    ''' RemoveAt never shifts entries not yet visited. For example, [A,B,A] with A gives: index 2 is
    ''' removed, B is kept, index 0 is removed, leaving [B]. The count event fires even when nothing
    ''' matched.
    ''' </summary>
    Friend Sub FatalErrDelete(ByVal errcommand As String)
        Dim n As Integer = m_fatalerr.Count
        If n = 0 Then Exit Sub
        If errcommand = "" Then Exit Sub
        Dim strerr As taoErr
        For ii = n - 1 To 0 Step -1
            strerr = DirectCast(m_fatalerr(ii), taoErr)
            If strerr.errcommand = errcommand Then
                m_fatalerr.RemoveAt(ii)
            End If

        Next ii
        m_fatalcount = m_fatalerr.Count
        CountChange(ERRTYPE.FATALERR, m_fatalcount)
    End Sub
    ''' <summary>
    ''' Lacks the empty-command guard, so "" removes entries whose command is empty or Nothing.
    ''' </summary>
    Private Sub WarningDelete(ByVal errcommand As String)
        Dim n As Integer = m_warning.Count
        If n = 0 Then Exit Sub
        Dim strerr As taoErr
        For ii = n - 1 To 0 Step -1
            strerr = DirectCast(m_warning(ii), taoErr)
            If strerr.errcommand = errcommand Then
                m_warning.RemoveAt(ii)
            End If

        Next ii
        m_warningcount = m_warning.Count
        CountChange(ERRTYPE.WARNING, m_warningcount)

    End Sub
    ''' <summary>
    ''' Same as WarningDelete, applied to notices.
    ''' </summary>
    Private Sub MessageDelete(ByVal errcommand As String)
        Dim n As Integer = m_message.Count
        If n = 0 Then Exit Sub
        Dim strerr As taoErr
        For ii = n - 1 To 0 Step -1
            strerr = DirectCast(m_message(ii), taoErr)
            If strerr.errcommand = errcommand Then
                m_message.RemoveAt(ii)
            End If

        Next ii
        m_msgcount = m_message.Count
        CountChange(ERRTYPE.MESSAGE, m_msgcount)

    End Sub
    Friend Sub CalcMessageSet(ByVal msg As String)
        CalcMessageSet(m_curcommand, msg)
    End Sub
    Friend Sub CalcMessageSet(ByVal command As String, ByVal msg As String)
        Dim new_err As New taoErr
        new_err.errtype = ERRTYPE.CALC
        new_err.errcommand = command
        new_err.errmsg = msg
        CalcMessageSet(new_err)
    End Sub
    Friend Sub CalcMessageSet(ByVal err As taoErr)
        If m_calcmsg.Contains(err) = False Then  'ArrayList でないと動かない 
            m_calcmsg.Add(err)
            m_calcmsgcount = m_calcmsg.Count
            RaiseEvent CalcMsgCountChange(m_calcmsgcount)
            RaiseEvent CalcMsgAdd(err.errmsg)
        End If
    End Sub
    ''' <summary>
    ''' Returns the cached count, not m_calcmsg.Count.
    ''' </summary>
    Friend ReadOnly Property CalcMessgageCount As Integer
        Get
            Return m_calcmsgcount
        End Get

    End Property

    Friend Sub CalcMsgDelete()
        CalcMsgDelete(m_curcommand)
    End Sub
    ''' <summary>
    ''' Takes its bound from the cached count, then resyncs it. CountChange has no CALC case, so
    ''' CalcMsgCountChange is not raised here.
    ''' </summary>
    Friend Sub CalcMsgDelete(ByVal errcommand As String)
        Dim n As Integer = m_calcmsgcount
        If n = 0 Then Exit Sub
        If errcommand = "" Then Exit Sub
        Dim strerr As taoErr
        For ii = n - 1 To 0 Step -1
            strerr = DirectCast(m_calcmsg(ii), taoErr)
            If strerr.errcommand = errcommand Then
                m_calcmsg.RemoveAt(ii)
            End If
        Next ii
        m_calcmsgcount = m_calcmsg.Count
        CountChange(ERRTYPE.CALC, m_calcmsgcount)
    End Sub
    ''' <summary>
    ''' Formats every calculation message like FatalErrorMsg, regardless of command.
    ''' </summary>
    Friend Function CalcMessage() As String
        Dim n As Integer = m_calcmsg.Count
        Dim strerr As taoErr
        Dim errstr As String
        Dim allerr As String = ""
        For ii = 0 To n - 1
            strerr = DirectCast(m_calcmsg(ii), taoErr)
            errstr = taoErr2String(strerr)
            allerr = allerr & errstr & vbCrLf
        Next ii
        Return allerr
    End Function
    Private Function taoErr2String(ByVal e As taoErr) As String
        '構造体 taoErr の表示用 string を返す
        Dim res_e As String = Replace(e.errmsg, vbCrLf, vbCrLf & "　　", 1, -1, vbTextCompare)
        Dim new_err As String = "　" & e.errcommand & vbCrLf & "　　" & res_e
        Return new_err
    End Function
    ''' <summary>
    ''' Builds headed sections in the order fatal, warning, notice, each heading followed by a blank
    ''' line. Empty sections are omitted, so a clean state returns "".
    ''' </summary>
    Public Function AllErrorMsg() As String
        Dim errMessage As String = ""

        If m_fatalerr.Count > 0 Then
            Dim fat_er As String = (Me.FatalErrorMsg)
            errMessage = errMessage & "致命的エラー" & vbCrLf & vbCrLf & fat_er
        End If

        If m_warning.Count > 0 Then
            Dim war As String = Me.WarningMsg
            errMessage = errMessage & "警告メッセージ" & vbCrLf & vbCrLf & war
        End If

        If m_message.Count > 0 Then
            Dim war As String = Me.MessageMsg
            errMessage = errMessage & "通知メッセージ" & vbCrLf & vbCrLf & war
        End If

        Return errMessage
    End Function
    ''' <summary>
    ''' Same as AllErrorMsg without the notice section.
    ''' </summary>
    Public Function FatalWarningMsg() As String
        Dim errMessage As String = ""

        If m_fatalerr.Count > 0 Then
            Dim fat_er As String = (Me.FatalErrorMsg)
            errMessage = errMessage & "致命的エラー" & vbCrLf & vbCrLf & fat_er
        End If

        If m_warning.Count > 0 Then
            Dim war As String = Me.WarningMsg
            errMessage = errMessage & "警告メッセージ" & vbCrLf & vbCrLf & war
        End If

        Return errMessage
    End Function
    ''' <summary>
    ''' Only fatal, notice and warning counts raise events; CALC falls through.
    ''' </summary>
    Private Sub CountChange(ByVal kind As ERRTYPE, ByVal count As Integer)
        Select Case kind
            Case ERRTYPE.FATALERR
                RaiseEvent FatalCountChange(count)
            Case ERRTYPE.MESSAGE
                RaiseEvent MessageCountChange(count)
            Case ERRTYPE.WARNING
                RaiseEvent WarningCountChange(count)
        End Select
    End Sub
    ''' <summary>
    ''' 警告メッセージ
    ''' </summary>
    Public Property Warning As System.Collections.ArrayList
        Get
            ' Returns the live list, so items added through it bypass the duplicate check, the
            ' cached count and the events.
            Return m_warning
        End Get
        Set(ByVal Value As System.Collections.ArrayList)
            ' Replaces the list and resyncs the count without raising any event; a Nothing value
            ' fails at Value.Count.
            m_warning = Value
            m_warningcount = Value.Count
        End Set
    End Property
    ''' <summary>
    ''' 致命的エラー
    ''' </summary>
    Public Property FatalError As System.Collections.ArrayList
        Get
            Return m_fatalerr
        End Get
        Set(ByVal Value As System.Collections.ArrayList)
            ' Same as the Warning setter: the count is resynced and no event is raised.
            m_fatalerr = Value
            m_fatalcount = Value.Count
        End Set
    End Property
    Public Property Message As System.Collections.ArrayList
        Get
            Return m_message
        End Get
        Set(ByVal Value As System.Collections.ArrayList)
            ' Same as the Warning setter, for notices.
            m_message = Value
            m_msgcount = Value.Count
        End Set
    End Property
    ''' <summary>
    ''' These counts are the cached fields, which match the lists only while changes go through this
    ''' class.
    ''' </summary>
    Public ReadOnly Property FatalErrCount As Integer
        Get
            Return m_fatalcount
        End Get
    End Property
    Public ReadOnly Property WarningCount As Integer
        Get

            Return m_warningcount
        End Get
    End Property
    Public ReadOnly Property MessageCount As Integer
        Get
            Return m_msgcount
        End Get
    End Property
    ''' <summary>
    ''' Gives fresh empty lists and zero counts without raising events, so listeners keep the last
    ''' counts they saw; m_curcommand is not reset.
    ''' </summary>
    Public Sub ErrorInit()
        Init()
    End Sub
    Private Sub Init()
        m_warning = New System.Collections.ArrayList
        m_fatalerr = New System.Collections.ArrayList
        m_message = New System.Collections.ArrayList
        m_calcmsg = New System.Collections.ArrayList
        m_fatalcount = 0
        m_warningcount = 0
        m_msgcount = 0
        m_calcmsgcount = 0
    End Sub
    ''' <summary>
    ''' とりあえず明示的コンストラクターあり オーバーロードはデフォルト値付きでも可能 初期化がかならずよばれなければならない場合
    ''' </summary>
    Public Sub New()
        ' Init must run here because every Set, Delete and report method reads the lists' Count,
        ' and a list that was never created would throw.
        Init()
    End Sub

    ' IDisposable を実装するために追加されたコード
    Protected Overridable Sub Dispose(disposing As Boolean)
        ' No resources are held, so disposal only records the flag.
        If Not Me.disposedValue Then
            If disposing Then
            End If
        End If
        disposedValue = True
    End Sub

    ' このコードは、破棄可能なパターンを正しく実装できるように Visual Basic によって追加されました。
    Public Sub Dispose() Implements IDisposable.Dispose
        ' このコードを変更しないでください。クリーンアップ コードを上の Dispose(disposing As Boolean) に記述します。
        Dispose(True)
    End Sub

    ''' <summary>
    ''' Count events carry the new total, while the Add events carry just the message text, without
    ''' the command or type.
    ''' </summary>
    Public Event FatalCountChange(ByVal e As Integer)
    Public Event WarningCountChange(ByVal e As Integer)
    Public Event MessageCountChange(ByVal e As Integer)
    Public Event FatalErrorAdd(ByVal e As String)
    Public Event WarningErrorAdd(ByVal e As String)
    Public Event MessageAdd(ByVal e As String)
    Public Event CalcMsgCountChange(ByVal e As Integer)
    Public Event CalcMsgAdd(ByVal e As String)
End Class
