' Keeps one shared error container, g_clserr, and ties it to the main form Taomainin. Its
' count-change events rebuild the fatal and warning lists and relabel the form's counters, while
' message changes refresh the form's message display. ErrclsInit must run first, because the
' public and Friend routines that read g_clserr return at once while it is Nothing. Callers clear
' a command's entries with ErrorTypeInit, add entries with ErrorMsgSet and show the combined text
' with CalcErrorMsgShow. Option Compare Text makes the = and <> string tests here ignore case.
Option Compare Text

Imports zenteNix

Module taoerrcheck
    ''' <summary>
    ''' Created by ErrclsInit; its three count-change events drive the handlers below.
    ''' </summary>
    Public WithEvents g_clserr As clstaoError
    ''' <summary>
    ''' FATAL Error 件数再設定
    ''' </summary>
    Private Sub g_clserr_FatalCountChange(e As Integer) Handles g_clserr.FatalCountChange
        Call FatalErrReSet()

    End Sub
    Private Sub FatalErrReSet()
        Dim errorlst As ArrayList
        Dim i As Integer
        Dim retcnt As Integer
        ' Starts from the current fatal list, appends any indexed entry not already in it, writes
        ' the list back, then shows the count on the fatalerr label, e.g. 3 becomes "3 エラー".
        errorlst = g_clserr.FatalError
        For i = 0 To g_clserr.FatalErrCount - 1
            If errorlst.Contains(g_clserr.FatalError(i)) = False Then
                errorlst.Add(g_clserr.FatalError(i))
            End If

        Next i
        g_clserr.FatalError = errorlst
        retcnt = g_clserr.FatalErrCount
        Taomainin.fatalerr.Text = retcnt.ToString & " エラー"
    End Sub
    ''' <summary>
    ''' War Error 件数再設定
    ''' </summary>
    Private Sub g_clserr_WarningCountChange(e As Integer) Handles g_clserr.WarningCountChange
        Call WarningReSet()
    End Sub
    Friend Sub WarningReSet()
        Dim errorlst As ArrayList
        Dim i As Integer
        Dim retcnt As Integer
        ' This routine is Friend and can be called directly, so it checks for a missing container
        ' first.
        If g_clserr Is Nothing Then Exit Sub
        errorlst = g_clserr.Warning
        For i = 0 To g_clserr.WarningCount - 1
            If errorlst.Contains(g_clserr.Warning(i)) = False Then
                errorlst.Add(g_clserr.Warning(i))
            End If

        Next i
        g_clserr.Warning = errorlst
        retcnt = g_clserr.WarningCount
        ' A warning count of 2 is shown as "2 警告".
        Taomainin.warning.Text = retcnt.ToString & " 警告"
    End Sub
    ''' <summary>
    ''' Message 件数再設定
    ''' </summary>
    Private Sub g_clserr_MessageCountChange(e As Integer) Handles g_clserr.MessageCountChange
        ' Messages have no counter label; the form rebuilds its message display instead.
        Taomainin.ErrormsgSet()
    End Sub

    ''' <summary>
    ''' エラークラス 初期化
    ''' </summary>
    ''' <remarks>g_clserr 生成</remarks>
    Friend Sub ErrclsInit()
        ' Assigning a new instance to the WithEvents field moves the Handles clauses onto it and
        ' drops all earlier entries.
        g_clserr = New clstaoError
        Taomainin.ErrormsgSet()
    End Sub
    ''' <summary>
    ''' エラーコマンド 消去
    ''' </summary>
    Friend Sub ErrorCommandDelete(ByVal err As clstaoError.taoErr)
        If g_clserr Is Nothing Then Exit Sub
        ' ErrorDelete(err) is called once for each non-empty category, so up to three times for
        ' one entry.
        If g_clserr.WarningCount > 0 Then
            Call g_clserr.ErrorDelete(err)
        End If
        If g_clserr.FatalErrCount > 0 Then
            Call g_clserr.ErrorDelete(err)
        End If
        If g_clserr.MessageCount > 0 Then
            Call g_clserr.ErrorDelete(err)
        End If
        Call Taomainin.ErrormsgSet()
    End Sub
    Public Sub ErrorTypeInit(ByVal command As String)
        If command = "" Then Exit Sub
        If g_clserr Is Nothing Then
            Exit Sub
        End If
        ' The command is recorded as current before its warnings, fatal errors and messages are
        ' all removed and the form refreshed.
        g_clserr.m_curcommand = command
        Call g_clserr.ErrorDelete(clstaoError.ERRTYPE.WARNING, command)
        Call g_clserr.ErrorDelete(clstaoError.ERRTYPE.FATALERR, command)
        Call g_clserr.ErrorDelete(clstaoError.ERRTYPE.MESSAGE, command)
        Call Taomainin.ErrormsgSet()
    End Sub
    Public Sub ErrorMsgSet(ByVal command As String, ByVal errtype As clstaoError.ERRTYPE, ByVal msg As String)
        If g_clserr Is Nothing Then Exit Sub
        Dim taoerr As New clstaoError.taoErr
        taoerr.errcommand = command
        taoerr.errtype = errtype
        taoerr.errmsg = msg
        ' No form refresh is called here, unlike the deleting routines.
        g_clserr.ErrorSet(taoerr)
    End Sub
    ''' <summary>
    ''' 計算エラーメッセージを表示する
    ''' </summary>
    Public Sub CalcErrorMsgShow(ByVal title As String)
        Dim kekka As String
        If g_clserr Is Nothing Then
            Exit Sub
        End If
        kekka = g_clserr.AllErrorMsg
        ' Nothing is shown when the combined text is empty.
        If kekka <> "" Then
            Call taowood4.MessageFormShow(title, kekka, Taomainin, False)

        End If
    End Sub
    Friend Function VerticalRatioCmd(ByVal jisinwind As Integer) As String
        ' 0 selects the seismic (地震力) name; any other value, e.g. 1, selects the wind-pressure
        ' (風圧力) one.
        If jisinwind = 0 Then
            VerticalRatioCmd = "地震力鉛直構面検定比"
        Else
            VerticalRatioCmd = "風圧力鉛直構面検定比"
        End If
    End Function
    Friend Function HorizonRatioCmd(ByVal jisinwind As Integer) As String
        ' Same 0/non-zero rule as VerticalRatioCmd, for the horizontal-plane ratio name.
        If jisinwind = 0 Then
            HorizonRatioCmd = "地震力水平構面検定比"
        Else
            HorizonRatioCmd = "風圧力水平構面検定比"
        End If
    End Function
End Module
