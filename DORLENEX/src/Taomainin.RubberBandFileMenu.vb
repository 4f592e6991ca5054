' Handles rubber-band feedback on the drawing picture box and the File and View menu commands of
' the main form. Mouse state (m_leftup_count, m_clickcount, m_inpos, m_raberpos1, m_raber_rect) is
' reset by MouseGestureInit and read by RaberDraw, which repaints the picture and then picks a
' painter by m_jobmode to draw on ingrfx. Opening a file runs NewProjectJob(FileName), then
' AppTypeDataInit, then ProjectSiyouCheck. These close the other forms, replace g_appdata and seed
' sample specs; the parameterless NewProjectJob builds a new project from an option ini file
' through the same steps. Long jobs are bracketed by PictureBoxEvent(False) and
' PictureBoxEvent(True). Option Compare Text makes every string comparison here case-insensitive,
' including the menu-name Select Cases and form-name checks.
Option Compare Text
Option Strict Off
Option Explicit On
Imports taoPrint.taoprintjob
Imports System.Drawing.Drawing2D
Partial Public Class Taomainin
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Minimizing also raises SizeChanged; the redraw is skipped then and runs on the size change
    ''' that comes with restoring.
    ''' </summary>
    Private Sub PicDraw_SizeChanged(sender As Object, e As EventArgs) Handles PicDraw.SizeChanged
        If Me.WindowState = FormWindowState.Minimized Then Exit Sub
        PicResizeRedraw()
    End Sub

    ''' <summary>
    ''' Used as False before and True after a long job: False shows the wait cursor and clears
    ''' m_gestureEnabled, True restores both.
    ''' </summary>
    Friend Sub PictureBoxEvent(ByVal b As Boolean)
        With Me
            Select Case b
                Case False
                    .Cursor = Cursors.WaitCursor
                Case True
                    .Cursor = Cursors.Default
            End Select
            m_gestureEnabled = b
        End With
    End Sub

    ''' <summary>
    ''' Sets only the gesture flag and leaves the cursor as it is, unlike PictureBoxEvent; it shares
    ''' its name with the painting overload that takes a Point.
    ''' </summary>
    Friend Sub RaberDraw(b As Boolean)
        m_gestureEnabled = b
    End Sub

    ''' <summary>
    ''' Picks the status-bar prompt after a left button release from the job mode and the releases
    ''' counted so far; modes not listed leave the text unchanged.
    ''' </summary>
    Private Sub LeftUpCountMsg()
        Select Case m_jobmode
            Case T4JOB.INPUTKIND
                '
                ' ラバーモードの場合
                '

                InputModeCountMsg(m_leftup_count)
            Case T4JOB.REGIST
                Statusmousejob.Text = "配置点を指示ください"

            Case T4JOB.SELECTMEMBER
                '
                ' 部材選択の場合
                '
                If m_searchmode = SearchAreaType.SearchMem Then
                    If m_leftup_count = 0 Then
                        Statusmousejob.Text = "変形する部材を選択ください"
                    End If
                End If

        End Select
    End Sub

    ''' <summary>
    ''' The prompt depends on the shape type and on how many points are already fixed. For POLY any
    ''' count of 3 or more gets the closing hint. Pairs not listed, such as LINE with count 2 or
    ''' POINT with count 1, leave msg empty and so clear the status bar.
    ''' </summary>
    Private Sub InputModeCountMsg(count As Integer)
        Dim msg As String = ""
        Select Case g_curtype
            Case TaoMemberType.LINE
                Select Case count
                    Case 0
                        msg = " 始点を決定ください"
                    Case 1
                        msg = " 終点を決定ください"
                End Select
            Case TaoMemberType.POINT
                If count = 0 Then
                    msg = " 配置点を決定ください"
                End If
            Case TaoMemberType.LINERECT
                Select Case count
                    Case 0
                        msg = " 荷重方向により1つの支持材にクロスするよう、始点を決定ください"
                    Case 1
                        msg = " 荷重方向により1つの支持材にクロスするよう、終点を決定ください"
                End Select
            Case TaoMemberType.RECT
                Select Case count
                    Case 0
                        msg = "矩形範囲の左下を決定ください"

                    Case 1
                        msg = "矩形範囲の右上を決定ください"
                End Select
            Case TaoMemberType.POLY
                Select Case count
                    Case 0
                        msg = " 始点を決定ください"
                    Case 1
                        msg = " 2点目を決定ください"
                    Case 2
                        msg = " 3点目を決定ください"
                    Case Is > 2
                        msg = " 始点と同じ点、または[SHIFT]キーで閉じます"
                End Select
        End Select
        Statusmousejob.Text = msg
    End Sub

    ''' <summary>
    ''' For POLY both counters step back by one, clamped at 0, and m_inpos is kept, so earlier
    ''' vertices survive. Every other type zeroes the counters and cuts m_inpos down to one element.
    ''' </summary>
    Private Sub MouseGestureInit()
        lblmsg.Visible = False
        lblmsg.Text = ""
        Statusmousejob.Text = ""

        ' Refresh repaints the picture, wiping any rubber lines still drawn on it.
        PicDraw.Refresh()
        If m_drawtype = TaoMemberType.POLY Then
            m_leftup_count -= 1
            m_clickcount -= 1

            If m_leftup_count < 0 Then m_leftup_count = 0
            If m_clickcount < 0 Then m_clickcount = 0
        Else
            m_leftup_count = 0
            m_clickcount = 0

            ReDim m_inpos(0)
        End If
        m_crossview = mnuViewCross.Checked

        ' Point is a structure, so Nothing gives (0,0), which the painters treat as no first point
        ' yet.
        m_raber_rect = Nothing
        m_raberpos1 = Nothing
    End Sub

    ''' <summary>
    ''' Refresh runs before each frame so the band drawn on the previous mouse move is erased and
    ''' only the current one stays. Job modes not listed draw only the crosshair.
    ''' </summary>
    Private Sub RaberDraw(Pos As Point)
        PicDraw.Refresh()

        CrossRaberDraw(Pos)
        Select Case m_jobmode
            Case T4JOB.INPUTKIND, T4JOB.AREADRAG
                '
                '符号_配置_直接入力
                ' ラバーモードの場合
                '
                InPutModeRaberDraw(Pos)
            Case T4JOB.SELECTMEMBER
                InPutModeRaberDraw(Pos)
            Case T4JOB.DEFORM, T4JOB.BRACEDEFORM
                DeformRaberDraw(Pos)
            Case T4JOB.MEMMOVE, T4JOB.GRIDGERDMOVE
                RaberMove(Pos)
            Case T4JOB.MEMPARAMETRIC
                RaberParametric(Pos)
        End Select

    End Sub

    ''' <summary>
    ''' LINE, LINERECT and RECT draw only once a first point has been stored, which is tested as X
    ''' &gt; 0, so an anchor at X = 0 reads as unset. POLY does its own start check. Only LINE
    ''' applies the snap mode.
    ''' </summary>
    Private Sub InPutModeRaberDraw(Pos As Point)
        Select Case m_raber_type
            Case TaoMemberType.LINE
                If m_raberpos1.X > 0 Then
                    SnapModeRaberPos(Pos)
                    RaberLineDraw(Pos, m_raberpos1)
                End If
            Case TaoMemberType.LINERECT
                If m_raberpos1.X > 0 Then
                    RaberLineDraw(Pos, m_raberpos1)
                End If
            Case TaoMemberType.RECT
                If m_raberpos1.X > 0 Then
                    RaberRectDraw(Pos, m_raberpos1)
                End If
            Case TaoMemberType.POLY
                RaberPoly(Pos)
        End Select
    End Sub

    ''' <summary>
    ''' Changes pos in place relative to the anchor m_raberpos1, and Normal leaves it alone. Quater
    ''' snaps to vertical when within 10 px horizontally, or to horizontal when within 10 px
    ''' vertically. Otherwise it snaps to a diagonal when |dx/dy| lies between 0.9 and 1.1. Example:
    ''' anchor (100,100), pos (150,146): dx 50, dy 46, ratio about 1.087, |dx| is larger, so Y
    ''' becomes 100+50 and the point is (150,150).
    ''' </summary>
    Private Sub SnapModeRaberPos(ByRef pos As Point)
        Select Case m_linemode
            Case LineMode.Normal
            Case LineMode.Horizon
                pos.Y = m_raberpos1.Y
            Case LineMode.Vetical
                pos.X = m_raberpos1.X
            Case LineMode.Quater
                Dim dx As Integer = pos.X - m_raberpos1.X
                If Math.Abs(dx) < 10 Then
                    pos.X = m_raberpos1.X
                Else
                    Dim dy As Integer = pos.Y - m_raberpos1.Y
                    If Math.Abs(dy) < 10 Then
                        pos.Y = m_raberpos1.Y
                    Else
                        Dim kei As Single
                        ' dy cannot be zero here because |dy| was already found to be at least 10.
                        kei = Math.Abs(CSng(dx / dy))
                        If 0.9F < kei AndAlso kei < 1.1F Then
                            If Math.Abs(dx) > Math.Abs(dy) Then
                                pos.Y = m_raberpos1.Y + Math.Sign(dy) * Math.Abs(dx)
                            Else
                                pos.X = m_raberpos1.X + Math.Sign(dx) * Math.Abs(dy)
                            End If
                        End If
                    End If
                End If
        End Select

    End Sub

    ''' <summary>
    ''' Draws the preview of the member being reshaped, and nothing when m_deformmember is NONMEM;
    ''' the Using block disposes the blue pen on every path.
    ''' </summary>
    Private Sub DeformRaberDraw(Pos As Point)
        '
        '変形のラバーダロー
        '
        If m_deformmember = TaoMember.NONMEM Then Exit Sub

        Dim blupen As New Pen(Color.Blue, 2)
        Using blupen
            Select Case m_deformtype
                Case TaoMemberType.LINE, TaoMemberType.LINERECT
                    '
                    '線変形
                    '
                    If m_raber < 3 Then
                        ingrfx.DrawLine(blupen, m_degormorg1, Pos)
                    Else
                        Dim pos1 As Point = SubtractionPoint(Pos, m_degormorg1)
                        pos1 = AddPoint(m_degormorg2, pos1)
                        Dim redpen = New Pen(Color.Red, 3)
                        Using redpen
                            ingrfx.DrawLine(redpen, Pos, pos1)
                            ingrfx.DrawLine(redpen, Pos, pos1)
                        End Using
                    End If
                Case TaoMemberType.RECT
                    ' When m_raber is 5, the stored rectangle follows the cursor at its kept size;
                    ' any other value stretches a rectangle from m_raberpos1 to the cursor.
                    If m_raber = 5 Then
                        RaberRectDraw(Pos)
                    Else
                        RaberRectDraw(Pos, m_raberpos1)
                    End If
                Case TaoMemberType.POINT
                    ' The half-width is 600 divided by g_scale, converted to Integer. With g_scale
                    ' 20, w is 30 and the square is 60 px wide.
                    Dim w = CType(600 / g_scale, Integer)
                    ingrfx.DrawRectangle(g_redpen, Pos.X - w, Pos.Y - w, w * 2, w * 2)
                Case TaoMemberType.POLY
                    Dim n As Integer = m_defpoly.Length - 1
                    ' An index of -1 drags the whole polygon: each vertex is shifted by the
                    ' cursor's offset from the first vertex. A positive index draws two lines from
                    ' the cursor to vertex m_defpolyindex and to a neighbour. For index 1 the
                    ' neighbour is m_defpoly(Length-2); otherwise it is m_defpolyindex-2. Index 0
                    ' draws nothing.
                    If m_defpolyindex = -1 Then
                        Dim dsubp As Point = SubtractionPoint(Pos, m_defpoly(0))
                        Dim ppoly(n) As Point
                        For i = 0 To n
                            ppoly(i) = AddPoint(m_defpoly(i), dsubp)
                        Next
                        ingrfx.DrawPolygon(g_redpen, ppoly)
                    Else
                        If m_defpolyindex > 0 Then
                            If m_defpolyindex < 2 Then
                                ingrfx.DrawLine(blupen, m_defpoly(m_defpolyindex), Pos)
                                ingrfx.DrawLine(blupen, m_defpoly(m_defpoly.Length - 2), Pos)
                            Else
                                ingrfx.DrawLine(blupen, m_defpoly(m_defpolyindex), Pos)
                                ingrfx.DrawLine(blupen, m_defpoly(m_defpolyindex - 2), Pos)
                            End If
                        End If

                    End If
            End Select
        End Using
    End Sub

    ''' <summary>
    ''' A start point with X 0 counts as unset, and nothing is drawn.
    ''' </summary>
    Private Sub RaberLineDraw(Pos As Point, Pos0 As Point)
        If Pos0.X = 0 Then Exit Sub
        Dim blupen = New Pen(Color.Blue, 2)

        Using blupen
            ingrfx.DrawLine(blupen, Pos0, Pos)
        End Using
    End Sub

    ''' <summary>
    ''' Shows the rectangle MakeRectAngle builds from the anchor and the cursor, drawn with a 2 px
    ''' blue pen that is disposed afterwards.
    ''' </summary>
    Private Sub RaberRectDraw(Pos As Point, Pos0 As Point)
        Dim rect = MakeRectAngle(Pos0, Pos)

        Dim blupen = New Pen(Color.Blue, 2)
        Using blupen
            ingrfx.DrawRectangle(blupen, rect)
        End Using
    End Sub

    ''' <summary>
    ''' Writes the cursor into m_raber_rect's location and keeps its Width and Height, so the moved
    ''' position stays stored after the frame.
    ''' </summary>
    Private Sub RaberRectDraw(Pos As Point)
        m_raber_rect.X = Pos.X
        m_raber_rect.Y = Pos.Y
        Dim blupen = New Pen(Color.Blue, 2)
        Using blupen
            ingrfx.DrawRectangle(blupen, m_raber_rect)
        End Using
    End Sub

    ''' <summary>
    ''' Draws the fixed edges between vertices 0 and m_clickcount-1 and then a band from the last
    ''' vertex to the cursor. After a VB For loop the counter is one past its end, so i is
    ''' m_clickcount-1. With one click the loop is skipped and i stays 0.
    ''' </summary>
    Private Sub RaberPoly(Pos As Point)
        If m_clickcount < 1 Then Exit Sub
        Dim i As Integer
        Dim blupen = New Pen(Color.Blue, 2)
        Using blupen
            For i = 0 To m_clickcount - 2
                ingrfx.DrawLine(blupen, m_inpos(i).X, m_inpos(i).Y,
                                m_inpos(i + 1).X, m_inpos(i + 1).Y)
            Next
            ' Snapping starts only after the first left release; before that the band follows the
            ' raw cursor.
            If m_leftup_count >= 1 Then
                SnapModeRaberPos(Pos)
            End If

            ingrfx.DrawLine(blupen, m_inpos(i).X, m_inpos(i).Y,
                            Pos.X, Pos.Y)
        End Using
    End Sub

    ''' <summary>
    ''' The green crosshair spans the full picture through the cursor. It is skipped when the view
    ''' option is off or ingrfx is not set yet. Pens.Green is a shared system pen, so it is not
    ''' disposed.
    ''' </summary>
    Private Sub CrossRaberDraw(Pos As Point)
        If Not m_crossview Then Exit Sub
        If ingrfx Is Nothing Then Exit Sub

        Dim up = New Point(Pos.X, 0)
        Dim down = New Point(Pos.X, PicDraw.Height)
        Dim left = New Point(0, Pos.Y)
        Dim right = New Point(PicDraw.Width, Pos.Y)
        Dim greenpen As Pen
        greenpen = Pens.Green
        ingrfx.DrawLine(greenpen, up, down)
        ingrfx.DrawLine(greenpen, left, right)
    End Sub

    Private Sub RaberParametric(pos As Point)
        undo_searchcls.RaberParametric(pos)
    End Sub

    ''' <summary>
    ''' One handler serves four New items; the sender's Name decides the app type before the job
    ''' starts.
    ''' </summary>
    Private Sub MnuNewZai_Click(sender As Object, e As EventArgs) Handles mnuNewZai.Click, mnuNewHin.Click, mnuNewJW.Click, mnuNewTW.Click
        '
        '新規作成
        '
        PictureBoxEvent(False)
        Dim sendername As String = CType(sender, ToolStripMenuItem).Name
        NewProjectHandler(sendername)
        PictureBoxEvent(True)
    End Sub

    ''' <summary>
    ''' Names that match neither case, such as mnuNewZai or mnuNewHin, keep the current g_apptype.
    ''' </summary>
    Private Sub NewProjectHandler(sendername As String)
        Select Case sendername
            Case mnuNewJW.Name, jwnew.Name
                g_apptype = APPTYPE.APPJW
            Case mnuNewTW.Name, twnew.Name
                g_apptype = APPTYPE.APPTW
        End Select
        NewProjectJob()
    End Sub

    ''' <summary>
    ''' Opens an existing project. It returns -1 when the file is not a project or
    ''' ProjectEditMachine rejects this PC. It returns 1 when ProjectSiyouCheck added sample specs
    ''' and 0 otherwise. The app type and print ID are set before the error and drawing data are
    ''' cleared and the file is loaded; the UI is reset last.
    ''' </summary>
    Friend Function NewProjectJob(FileName As String) As Integer
        Dim ret As APPTYPE = ProjFileAppTag(FileName)

        If ret = APPTYPE.APPNON Then
            WarningMsgShow(FileName & " は、プロジェクトファイルではありません", "プロジェクトの実行", "", Me)
            Return -1
        End If

        Dim useridstr As String = ""
        Dim has As Boolean = ProjectEditMachine(FileName, useridstr)
        '
        '使用可能マシン判定
        '
        If Not has Then
            Dim msg As String = "このプロジェクトファイルは、異なるPCで作成されています" & vbCrLf & vbCrLf
            msg &= "編集など起動出来ません"
            InformationMsgShow(msg, "プロジェクトファイル", "閉じる", Me)
            Return -1
        End If

        '
        '帳票出力時使用するPCのID
        taowood4print.FileID = useridstr
        g_apptype = ret
        '帳票メニュー表示アプリケーション種別による
        PrintMenuVisible()

        '
        'エラーデータクラス初期化
        Call ErrclsInit()

        '
        '描画データクラスの初期化
        '
        DataInit()

        ' This must follow DataInit because it replaces g_appdata. Its result is kept until the
        ' end so that the whole UI is set up before 1 is returned.
        Dim nextjob As Boolean = AppTypeDataInit(FileName)

        ToolStrip1.Enabled = True
        PicDraw.Image = Nothing

        '
        'データーファイル読み込み
        '
        If Not g_tao4data Then
            ' Without g_tao4data the project gets an empty data-file path and is flagged as
            ' modified.
            g_appdata.g_datafile = ""
            g_appdata.g_modify = True
        Else
        End If
        Mnucalcenabled()   '2014/05/12
        lblmsg.Visible = False
        FileSaveEnabled(True)
        '
        ' 2016/10/25
        '
        m_datafile = FileName

        NewFileToolButton(False)

        '
        '計算条件による、メニューの使用不可制御
        '
        TaoAppToolBar()

        '
        '新規作成ではクロス線表示にする
        '
        mnuViewCross.CheckOnClick = True
        ' Cross display is forced on for each opened project. m_crossview is mirrored at once, and
        ' MouseGestureInit then copies the same Checked state again.
        mnuViewCross.Checked = True
        mnuViewOrigin.Checked = (g_xybase = 1)
        m_crossview = True
        MouseGestureInit()
        '
        'PLAN-VIEWで初期化
        '
        MnuProjctStartSet()


        ' KaiMemberChange further down calls into m_propfrm, so PropFormDocking has to leave it
        ' set after the old form is closed.
        If m_propfrm IsNot Nothing Then
            m_propfrm.Close()
        End If

        PropFormDocking()
        UndoRedoNew()
        ' PerformClick raises these toolbar items' Click handlers as though the user clicked them,
        ' which selects their default states.
        iconf1.PerformClick()
        memeyuka.PerformClick()
        '
        '初期設定
        '

        KaiMemberChange(g_curkai, m_inmember)

        ToolStrip1.Enabled = True
        '
        'アイコン等の制御
        '
        mnucheckenabled()

        ' The backup timer starts only once the project is fully loaded.
        SaveTimerStart()
        MeCaptionSet(FileName)

        If nextjob Then
            Return 1
        End If

        Return 0

    End Function

    ''' <summary>
    ''' Forwards the floor and member to the property form; m_propfrm must already exist.
    ''' </summary>
    Friend Sub KaiMemberChange(kai As Integer, member As TaoMember)
        m_propfrm.KaiMemberChange(kai, member)
    End Sub

    ''' <summary>
    ''' GetBackUpPit gives minutes and the interval is in milliseconds: 5 gives 300000.
    ''' Timer.Interval rejects values of 0 or less with ArgumentOutOfRangeException.
    ''' </summary>
    Private Sub SaveTimerStart()
        '
        'バックアップ　タイマー起動
        '
        Dim p As Integer = GetBackUpPit()
        p *= 60000   '1分間
        savetimer.Interval = p
        savetimer.Start()
    End Sub

    ''' <summary>
    ''' Puts the UI into its default input state: floor 1, member EYUKA, input mode 0, Normal snap
    ''' and the rectangle icon. It then pushes the state to the property form; the redraw happens
    ''' only if a project is loaded.
    ''' </summary>
    Private Sub NewProjectKaiMemberSet()
        '
        'PLAN-VIEWで初期化
        '
        FlorButtonChecked(1)

        If g_appdata IsNot Nothing Then
            mnuViewOrigin.Checked = (g_xybase = 1)
            PicResizeRedraw()
        End If

        MemberButtonChecked(TaoMember.EYUKA)
        MenuSelectInMode(0)
        SnapModeChange(SnapMode.Normal)
        iconrect.PerformClick()

        m_propfrm.KaiMemberChange(g_curkai, m_inmember)
    End Sub

    ''' <summary>
    ''' Builds a new project from the option ini for g_apptype. It returns False when the save
    ''' prompt is cancelled, the ini is missing or is not a settings file, or the general dialog is
    ''' cancelled. It returns True after the full setup.
    ''' </summary>
    Private Function NewProjectJob() As Boolean
        '
        '新規の現在データ保存
        '
        Dim savemode As zenteNix.taomsg.TaoMsgSaveResult = SaveCheck(m_datafile, Me)
        If savemode = zenteNix.taomsg.TaoMsgSaveResult.CancelButton Then Return False
        PicDraw.Image = Nothing

        '
        '
        '計算条件選択
        '
        Dim path As String = OptionIniFile(g_apptype)
        If Not IO.File.Exists(path) Then
            WarningMsgShow(path & " が、見付かりません", "アプリの新規作成", "", Me)
            Return False
        End If


        Dim iniid As APPTYPE = ProjFileAppTag(path)
        If iniid = APPTYPE.APPNON Then
            WarningMsgShow(path & " は、設定ファイルではありません", "アプリの新規作成", "", Me)
            Return False
        End If

        '
        'データのある状態につくる
        '
        g_tao4data = True
        AppTypeDataInit(path)
        '
        '
        Dim dlgresult As DialogResult
        Dim genedlg = New frmgene
        genedlg.m_edittype = 1   '計算条件初期データ変更
        genedlg.m_gene = g_appdata
        ' frmgene edits g_appdata directly. On Cancel the new data has already replaced the old,
        ' so the house that was open is read back from its file and the remaining setup is skipped.
        genedlg.ShowDialog(Me)

        ' Result is read before Dispose, while the dialog object is still usable.
        dlgresult = genedlg.Result
        genedlg.Dispose()

        If dlgresult = Windows.Forms.DialogResult.Cancel Then
            WarningMsgShow("キャンセル終了されました", "一般事項設定", "", Me)
            If m_datafile <> "" Then NewProjectJob(m_datafile)
            Return False
        End If


        ' An existing property form is only cleared; otherwise PropFormDocking creates one.
        If m_propfrm IsNot Nothing Then
            m_propfrm.PropertyClear()
        Else
            PropFormDocking()

        End If
        '
        'ツールバーをラバーモードから新規状態に制御
        '
        NewFileToolButton(False)

        '
        '計算条件による、メニューの使用不可制御
        '
        TaoAppToolBar()
        '
        '新規作成ではクロス線表示にする
        '
        mnuViewCross.CheckOnClick = True
        mnuViewCross.Checked = True
        m_crossview = True

        MouseGestureInit()
        '
        'PLAN-VIEWで初期化
        '
        MnuProjctStartSet()

        PicResizeRedraw()
        FileSaveEnabled(True)
        ' The new project has no file yet: Save asks for a name instead of writing over the last one.
        m_datafile = ""
        MeCaptionSet()
        NewProjectKaiMemberSet()

        iconf1.PerformClick()
        iconf1.Checked = True
        ToolStrip1.Enabled = True

        ' APPTW and HINBAN both get ".twh"; any other type keeps the g_datatype loaded from the
        ' ini.
        Select Case g_apptype
            Case APPTYPE.APPTW
                g_appdata.g_datatype = ".twh"
            Case APPTYPE.HINBAN
                g_appdata.g_datatype = ".twh"

        End Select

        Return True

    End Function

    ''' <summary>
    ''' Closes every form except this one and the property form, and drops the old g_appdata. It
    ''' then builds a new one from FileName, reads its members and checks specs. It returns True
    ''' when at least one sample spec was added. Both NewProjectJob overloads call it, the
    ''' new-project path with the ini path.
    ''' </summary>
    Private Function AppTypeDataInit(FileName As String) As Boolean
        FormsClose()
        If g_appdata IsNot Nothing Then
            g_appdata = Nothing
        End If

        g_appdata = New clstaoproject(FileName)
        g_appdata.NewJob(FileName)
        TaoMemberRead(FileName)
        '
        '仕様が設定されているかチェック サンプル項目
        Dim n As Integer = ProjectSiyouCheck()
        Return n > 0
    End Function

    ''' <summary>
    ''' Counts the spec categories that were empty and were filled with samples; a TaoSiyouSet
    ''' result of 0 is counted as added. Which categories are checked depends on g_apptype and
    ''' g_tao4data. If any were added, one message lists them all and the data is flagged as
    ''' modified.
    ''' </summary>
    Private Function ProjectSiyouCheck() As Integer
        Dim n As Integer = 0
        Dim msg As String = ""
        With g_appdata
            If .g_clsewall.Count = 0 Then
                If TaoSiyouSet(TaoSiyou.EWALL) = 0 Then
                    n += 1
                    msg &= "耐力壁仕様" & vbCrLf
                End If
            End If
            If .g_clscolmjoint.Count = 0 Then
                If TaoSiyouSet(TaoSiyou.JOINT) = 0 Then
                    n += 1
                    msg &= "金物仕様" & vbCrLf
                End If
            End If
            If Not g_tao4data Then
                If .g_finishcls.FinishDataCount(TaoFinish.FinishFlor) = 0 Then
                    If TaoSiyouSet(TaoSiyou.FINISH) = 0 Then
                        n += 1
                        msg &= "仕上げ仕様" & vbCrLf
                    End If
                End If
            End If
        End With
        Select Case g_apptype
            Case APPTYPE.APPTW, APPTYPE.HINBAN
                With g_appdata
                    If .g_clshorizon.Count = 0 Then
                        If TaoSiyouSet(TaoSiyou.HORIZON) = 0 Then
                            n += 1
                            msg &= "水平構面仕様" & vbCrLf
                        End If
                    End If
                    If .g_clshinwall.Count = 0 Then
                        If TaoSiyouSet(TaoSiyou.HINWALL) = 0 Then
                            n += 1
                            msg &= "準耐力壁仕様" & vbCrLf
                        End If
                    End If
                End With
        End Select

        ' The comparison relies on enum order: it runs for g_zaifggerd 1 or for any app type whose
        ' value is not below APPTW.
        If g_appdata.g_zaifggerd = 1 OrElse Not g_apptype < APPTYPE.APPTW Then
            If g_appdata.g_clsjyusyu Is Nothing Then
                g_appdata.g_clsjyusyu = New clswooddb
            End If
            If g_appdata.g_clsjyusyu.Count = 0 Then
                If TaoSiyouSet(TaoSiyou.WOOD) = 0 Then
                    n += 1
                    msg &= "樹種仕様" & vbCrLf
                End If
            End If


            ' An empty part-wood list gets six sample CSV rows added directly, without
            ' TaoSiyouSet, and this always adds to the count. The two sample sets differ only in
            ' section sizes and are chosen by whether g_apptype is above APPTW.
            If g_appdata.g_clsjyusyu.BuiCount = 0 Then

                '部位樹種に入力がない
                Dim strsample As String
                If Not g_apptype > APPTYPE.APPTW Then
                    strsample = "1,土台,105x105,2,0"
                    strsample &= vbCrLf & "2,柱,105x105,3,0"
                    strsample &= vbCrLf & "3,梁,105x150-105x390,1,0"
                    strsample &= vbCrLf & "4,根太,45x90,1,455"
                    strsample &= vbCrLf & "5,垂木,45x90,1,455"
                    strsample &= vbCrLf & "6,母屋,90x90,1,0"
                Else

                    strsample = "1,土台,120x120,2,0"
                    strsample &= vbCrLf & "2,柱,120x120,3,0"
                    strsample &= vbCrLf & "3,梁,120x150-120x390,1,0"
                    strsample &= vbCrLf & "4,根太,45x90,1,455"
                    strsample &= vbCrLf & "5,垂木,45x90,1,455"
                    strsample &= vbCrLf & "6,母屋,90x90,1,0"
                End If

                ' Splitting on vbCrLf gives one string per row, six in all.
                Dim bui() As String = Split(strsample, vbCrLf)
                g_appdata.g_clsjyusyu.WoodBuiAdd(bui)
                n += 1
                msg &= "部位別樹種仕様" & vbCrLf


            End If
        End If

        If msg <> "" Then
            Dim errmsg As String = "以下のサンプル仕様を追加しました" & vbCrLf
            errmsg &= "修正または確認ください" & vbCrLf & vbCrLf & msg
            InformationMsgShow(errmsg, "設定ファイルによる仕様", "閉じる", Me)
            g_appdata.g_modify = True
        End If
        Return n
    End Function

    Private Sub FormsClose()
        '
        'プロジェクトで使用されるフォームを閉じる
        'プロパティ表示を残す
        Dim formlist As New ArrayList

        ' Forms are collected first and closed afterwards, because closing a form while looping
        ' over Application.OpenForms changes the collection and throws InvalidOperationException.
        For Each dlg As Form In Application.OpenForms
            If dlg.Name <> Name AndAlso dlg.Name <> "frmprop" Then
                formlist.Add(dlg)
            End If
        Next
        For i = 0 To formlist.Count - 1
            Dim f As Form = CType(formlist(i), Form)
            f.Close()
        Next
    End Sub

    Private Sub MnuFileProjOpen_Click(sender As Object, e As EventArgs) Handles mnuFileProjOpen.Click, mnuFileTempOpen.Click, mnuFilebackupOpen.Click
        '
        'テンプレート読み込み
        '
        Dim sendername As String = CType(sender, ToolStripMenuItem).Name
        ' The open modes passed to frmtemplete.OpenJob are 1 for a project, 0 for a template and 2
        ' for a backup.
        Select Case sendername
            Case mnuFileProjOpen.Name
                MnuFileOpen(1)
            Case mnuFileTempOpen.Name
                MnuFileOpen(0)
            Case mnuFilebackupOpen.Name
                MnuFileOpen(2)
        End Select
    End Sub

    ''' <summary>
    ''' Returns 0 when the save prompt is cancelled or nothing is chosen. A dialog m_return of 2
    ''' means m_filename holds the chosen file; that file is opened and 2 is returned whatever
    ''' NewProjectJob reports.
    ''' </summary>
    Private Function MnuFileOpen(openjob As Integer) As Integer
        '
        '現在のデータ保存
        '
        Dim savemode As zenteNix.taomsg.TaoMsgSaveResult = SaveCheck(m_datafile, Me)
        If savemode = zenteNix.taomsg.TaoMsgSaveResult.CancelButton Then Return 0

        Dim mode As Integer = 0
        Dim selectdata As String = ""
        Dim newdlg = New frmtemplete
        newdlg.OpenJob = openjob
        newdlg.ShowDialog(Me)
        mode = newdlg.m_return
        If mode = 2 Then
            selectdata = newdlg.m_filename
        End If
        newdlg.Dispose()

        If selectdata <> "" Then
            NewProjectJob(selectdata)
            Return mode
        End If

        Return 0
    End Function

    Private Sub MnuFileSave_Click(sender As Object, e As EventArgs) Handles mnuFileSave.Click, iconsave.Click

        PictureBoxEvent(False)
        ' The modified flag and caption change only when the save succeeds.
        If ProjectDataSaveAs(m_datafile, Me) Then
            MeCaptionSet(m_datafile)

            g_appdata.g_modify = False
        End If
        PictureBoxEvent(True)
    End Sub


    Private Sub MnuFileSaveAs_Click(sender As Object, e As EventArgs) Handles mnuFileSaveAs.Click, iconsaveas.Click
        PictureBoxEvent(False)
        Dim newfile As String = ""
        ' Starting from an empty name makes the dialog ask for one. On success newfile holds the
        ' chosen path, which becomes the current file and is added to the recent list.
        If ProjectDataSaveAs(newfile, Me) Then
            m_datafile = newfile
            MeCaptionSet(m_datafile)
            g_appdata.g_modify = False

            Call SetRecentProject()
        End If
        PictureBoxEvent(True)
    End Sub

    Private Sub Mnufileprint_Click(sender As Object, e As EventArgs) Handles mnufileprint.Click
        '
        '印刷
        '
        If AllDataCheck() Then
            Exit Sub
        End If

        PictureBoxEvent(False)
        Dim dlg = New Frmtaoprint
        dlg.ShowDialog(Me)
        dlg.Dispose()
        PictureBoxEvent(True)

    End Sub

    ''' <summary>
    ''' Returns True at the first failing check, after showing its message and redrawing. The order
    ''' is supports, calculation data, specs, column data and then beam data.
    ''' </summary>
    Private Function AllDataCheck() As Boolean
        '
        '全データをチェック（印刷）
        ' 全部材支持材チェック
        ' 計算項目別データチェック
        ' 仕様データチェック

        Dim msg As String

        msg = AllMemberSupportCheck()
        If msg <> "" Then
            MessageFormShow("全部材支持材チェック", msg, Me, False)
            ReDrawJob()
            Return True
        End If

        msg = JobCalcDataCheck()
        If msg <> "" Then
            MessageFormShow("計算項目別データチェック", msg, Me, False)
            ReDrawJob()
            Return True
        End If
        '
        '仕様チェック 2016/11/09
        msg = SiyouCheck(Me, False)
        If msg <> "" Then
            MessageFormShow("データ仕様設定チェック", msg, Me, False)
            ReDrawJob()
            Return True
        End If
        '必須データである柱、梁の個別データチェック2016/11/05
        If g_appdata.ColmRegData = "" Then
            msg = "柱の個別算定データを設定ください" & vbCrLf
            MessageFormShow("柱個別算定データ", msg, Me, False)
            Call ReDrawJob()
            Return True
        End If

        If g_appdata.GerdCustomData = "" Then
            msg &= "梁の個別算定データを設定ください" & vbCrLf
            MessageFormShow("梁個別算定データ", msg, Me, False)
            ReDrawJob()
            Return True
        End If

        Return False

    End Function

    Private Sub Iconprint_Click(sender As Object, e As EventArgs) Handles iconprint.Click
        ' Runs the menu item so that printing always passes through the same checks.
        mnufileprint.PerformClick()
    End Sub


    Private Sub MnuFileExit_Click(sender As Object, e As EventArgs) Handles mnuFileExit.Click
        '
        '
        savetimer.Enabled = False
        PictureBoxEvent(False)
        Me.Close()

    End Sub

    Private Sub ToolStripMenuItemGrid0_Click(sender As Object, e As EventArgs) Handles tsGrid0.Click, tsGrid1.Click, tsGrid2.Click, tsGrid3.Click, tsGrid4.Click, tsGrid5.Click, tsGrid6.Click
        ' The Grid0 items set both axes to the same index, 0 to 6. A gridno of -1 forces no item,
        ' so only the sender is checked.
        ToolStripMenuItemGridChecked(sender, -1)
        GridNset()
    End Sub

    Private Sub GridNset()
        ' Grid changes before any project is loaded only update the menu checks.
        If g_appdata Is Nothing Then Exit Sub
        ReDrawJob()
    End Sub

    Private Sub ToolStripMenuItemGridX1_Click(sender As Object, e As EventArgs) Handles tsGridX1.Click, tsGridX2.Click, tsGridX3.Click, tsGridX4.Click, tsGridX5.Click, tsGridX6.Click
        ToolStripMenuItemGridXChecked(sender, 0)
        GridNset()

    End Sub

    Private Sub ToolStripMenuItemGridY1_Click(sender As Object, e As EventArgs) Handles tsGridY1.Click, tsGridY2.Click, tsGridY3.Click, tsGridY4.Click, tsGridY5.Click, tsGridY6.Click
        ToolStripMenuItemGridYChecked(sender, 0)
        GridNset()
    End Sub

    ''' <summary>
    ''' Works like a radio group: only the sender or the item at gridno is checked. With tsGrid3,
    ''' both g_gridnx and g_gridny become 3.
    ''' </summary>
    Private Sub ToolStripMenuItemGridChecked(sender As Object, Optional gridno As Integer = -1)
        Dim tsmenu() As ToolStripMenuItem = {tsGrid0, tsGrid1, tsGrid2, tsGrid3, tsGrid4, tsGrid5, tsGrid6}
        For i = 0 To tsmenu.Length - 1
            If ReferenceEquals(tsmenu(i), sender) OrElse i = gridno Then
                tsmenu(i).Checked = True
                g_gridnx = i
                g_gridny = i
            Else
                tsmenu(i).Checked = False
            End If
        Next
    End Sub

    ''' <summary>
    ''' Item i sets g_gridnx to i+1, so tsGridX2 gives 2. The default gridno 0 tests i = -1, which
    ''' never matches, so only the sender is checked.
    ''' </summary>
    Private Sub ToolStripMenuItemGridXChecked(sender As Object, Optional gridno As Integer = 0)
        Dim tsmenu() As ToolStripMenuItem = {tsGridX1, tsGridX2, tsGridX3, tsGridX4, tsGridX5, tsGridX6}
        For i = 0 To tsmenu.Length - 1
            If ReferenceEquals(tsmenu(i), sender) OrElse i = gridno - 1 Then
                tsmenu(i).Checked = True
                g_gridnx = i + 1
            Else
                tsmenu(i).Checked = False
            End If
        Next
    End Sub

    ''' <summary>
    ''' Mirrors the X version for g_gridny: tsGridY4 gives 4, and the default gridno forces no item.
    ''' </summary>
    Private Sub ToolStripMenuItemGridYChecked(sender As Object, Optional gridno As Integer = 0)
        Dim tsmenu() As ToolStripMenuItem = {tsGridY1, tsGridY2, tsGridY3, tsGridY4, tsGridY5, tsGridY6}

        For i = 0 To tsmenu.Length - 1
            If ReferenceEquals(tsmenu(i), sender) OrElse i = gridno - 1 Then
                tsmenu(i).Checked = True
                g_gridny = i + 1
            Else
                tsmenu(i).Checked = False
            End If
        Next
    End Sub

    Private Sub MnuViewCross_Click(sender As Object, e As EventArgs) Handles mnuViewCross.Click
        ' With CheckOnClick on, ToolStripMenuItem toggles Checked before raising Click, so this
        ' reads the new state.
        m_crossview = mnuViewCross.Checked
    End Sub

    Private Sub MnuViewElevation_Click(sender As Object, e As EventArgs) Handles mnuViewElevation.Click
        '
        '外観図
        '
        If Not ElevationDataCheck() Then Return

        Call ElavationDraw()

    End Sub
    Private Sub ElavationDraw()
        PictureBoxEvent(False)
        Dim tfrmelaba = New Frmelavation
        tfrmelaba.ShowDialog(Me)
        tfrmelaba.Dispose()
        PictureBoxEvent(True)
    End Sub

    ''' <summary>
    ''' CheckedChanged also fires when code sets Checked, as the project openers do. A real change
    ''' there also redraws and marks the project modified, unless g_appdata is still Nothing.
    ''' </summary>
    Private Sub mnuViewOrigin_CheckedChanged(sender As Object, e As EventArgs) Handles mnuViewOrigin.CheckedChanged
        '
        'xy原点設定
        '
        If g_appdata Is Nothing Then Exit Sub
        If Not mnuViewOrigin.Checked Then
            g_xybase = 0    '従来
        Else
            g_xybase = 1    '左下に原点
        End If
        ReDrawJob()

        g_appdata.g_modify = True   'データ変更とする
    End Sub

End Class
