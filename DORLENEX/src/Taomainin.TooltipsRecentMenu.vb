' Sets up the main form's state and registration data, and runs three small UI features:
' status-bar hints for menu items, a custom tooltip panel for toolbar buttons, and the
' recent-projects submenu. Hover handlers write a fixed description of the item under the pointer
' into Statusmousejob, and the matching leave handlers clear it. Toolbar buttons get MouseMove or
' MouseEnter handlers that place and show tooltippanel, and a shared leave handler hides it. The
' recent list lives in m_project. RecentMenuSet turns it into menu items whose names carry an
' index back into m_project, and the click, delete and SetRecentProject paths edit m_project,
' rebuild the menu and save it with SetProjectReg. Under Option Compare Text, = and <> on strings
' in this file ignore case.
Option Compare Text
Imports System.IO
Imports zenteNix.ZenteNix
Imports zenteNix.taomsg
Imports taowood4.taofile

Partial Public Class Taomainin
    Inherits System.Windows.Forms.Form

    Public Sub New()
        ' Fields get their starting values before InitializeComponent, so they already hold
        ' defaults if any handler fires while the designer code builds the controls.
        m_gestureEnabled = False
        m_dragrun = False
        m_jobmode = 0
        m_inputpoly = False
        m_drawtype = TaoMemberType.NON
        m_clickcount = 0
        m_crossview = True
        DRAG_CANCEL = 15
        DRAG_MOVE = 30
        m_linemode = taodrawdata.LineMode.Normal
        m_datafile = ""
        m_backfile = ""
        m_searchmode = SearchAreaType.SearchMem
        m_searchjob = 0
        m_snapmode = taodrawdata.SnapMode.Normal
        m_oldsnap = taodrawdata.SnapMode.Normal
        m_snapcrossjob = CrossJob.Non
        m_pastemode = 0
        m_deformindex = -1
        m_regapp = "試用版"
        m_regapptype = 0
        m_drawlicence = False
        InitializeComponent()
        ' g_appini is created last, after MyAppPath, from the value g_appinifile has at that
        ' point. Any method that uses g_appini, such as GetRegApp, must run after the constructor.
        MyAppPath()
        g_appini = New clsIniProf(g_appinifile)
    End Sub

    '///////////////////////////////////////////////
    Private Sub MeFontChange(ByVal fnt As Font)
        Dim jdgfont As Font
        ' There are three outcomes. If size and style both match, nothing happens. If only the
        ' style differs, the form is restyled. If the size differs, the property form, when one
        ' exists, is also disposed and rebuilt.
        jdgfont = Me.Font
        'サイズ??
        If fnt.Size = jdgfont.Size Then
            'スタイル？
            If fnt.Style = jdgfont.Style Then
                Return  '共に同じ
            Else
                FormFontChange(Me, fnt)
                Return
            End If
        Else
            ' With no property form there is nothing to rebuild, so only the form font changes.
            If m_propfrm Is Nothing Then
                FormFontChange(Me, fnt)
                Return
            End If
            'データの初期化処理
            m_propfrm.Dispose()
            '初期化後のフォントの変更
            FormFontChange(Me, fnt)
            ' The disposed property form is made again in the new font before it is refilled.
            PropFormDocking()
            ' Refills the rebuilt property form from the current g_curkai and g_curmember.
            m_propfrm.KaiMemberChange(g_curkai, g_curmember)

        End If
    End Sub
    '登録アプリをチェックする
    Private Sub GetRegApp()
        Dim appname As String
        Dim username As String
        Dim userreg As String
        Dim drawreg As String
        ' The licence user ID is compared with the one stored under AppReg/UserID. When none is
        ' stored or the two differ (ignoring case), the new ID is written and every other AppReg
        ' key is blanked.
        username = m_taolicence.UserID()
        '既に登録されているか？
        userreg = g_appini.GetIniString("AppReg", "UserID", "", g_appinifile)
        If userreg = "" OrElse username <> userreg Then
            g_appini.WriteIniString("AppReg", "UserID", username, g_appinifile)
            g_appini.WriteIniString("AppReg", "AppName", "", g_appinifile)
            g_appini.WriteIniString("AppReg", "AppRegID", "", g_appinifile)
            g_appini.WriteIniString("AppReg", "AppDrawRegID", "", g_appinifile)
            g_appini.WriteIniString("AppReg", "AppSkip", "", g_appinifile)
            g_appini.WriteIniString("AppReg", "AppSkipRegID", "", g_appinifile)
        End If
        ' AppName falls back to the current m_regapp when the ini gives no value. RegApp is called
        ' only after m_regapp has been updated.
        appname = g_appini.GetIniString("AppReg", "AppName", m_regapp, g_appinifile)
        m_regapp = appname
        m_regapptype = RegApp()
        drawreg = ""
        drawreg = g_appini.GetIniString("AppReg", "AppDrawRegID", drawreg, g_appinifile)
        ' Drawing counts as licensed exactly when AppDrawRegID is non-empty. mnutoolsakuzu is
        ' updated only while a project is loaded (g_appdata set).
        m_drawlicence = ((drawreg <> ""))
        If g_appdata Is Nothing = False Then
            mnutoolsakuzu.Enabled = m_drawlicence
        End If
        ' The printer name falls back to whatever taowood4print.m_printername already holds.
        taowood4print.m_printername = g_appini.GetIniString("Printer", "PrinterName", taowood4print.m_printername, g_appinifile)

    End Sub

    Private Sub Undo_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles undo.Click, redo.Click

        Dim jb As Clshistory.Job
        Dim name As String = CType(sender, ToolStripButton).Name
        ' The handler is wired only to undo and redo, so one of the two cases always sets jb
        ' before taoUndoRedoJob runs.
        Select Case name
            Case undo.Name
                jb = Clshistory.Job.UndoJob
            Case redo.Name
                jb = Clshistory.Job.RedoJob
        End Select
        taoUndoRedoJob(jb)

    End Sub
    Private Sub MnuFileMouseHover(ByVal sender As Object, ByVal e As System.EventArgs) Handles _
       mnuFileSave.MouseHover, mnuFileNew.MouseHover, mnuFileProjOpen.MouseHover, mnuFileTempOpen.MouseHover, mnuFileExit.MouseHover, _
       mnufileproj.MouseHover, mnuFilebackupOpen.MouseHover, mnufileprint.MouseHover, mnuFileSaveAs.MouseHover
        ' Each hover writes a fixed description of the item into Statusmousejob, and an unmatched
        ' name leaves the text empty. The leave handler clears it, so the hint lasts only while
        ' the pointer is on the item.
        Dim menu As ToolStripMenuItem = CType(sender, ToolStripMenuItem)
        Dim menuline As String = ""
        Select Case menu.Name
            Case mnuFileNew.Name
                menuline = "右メニューに応じた既定設定ファイルによるプロジェクトの新規作成"
            Case mnuFileTempOpen.Name
                menuline = "設定ファイル選択によるプロジェクトの新規作成"
            Case mnuFileProjOpen.Name
                menuline = "プロジェクトファイル選択によるプロジェクトの実行"
            Case mnuFilebackupOpen.Name
                menuline = "バックアップファイル選択によるプロジェクトの実行"
            Case mnuFileSave.Name
                menuline = "プロジェクトデータの上書き保存"
            Case mnuFileSaveAs.Name
                menuline = "プロジェクトデータの名前を付けて保存"
            Case mnufileproj.Name
                menuline = "右メニューの最近のプロジェクトファイル選択によるプロジェクトの実行"
            Case mnufileprint.Name
                menuline = "プロジェクトの一貫印刷"
            Case mnuFileExit.Name
                menuline = "アプリケーションの終了"

        End Select
        Statusmousejob.Text = menuline
    End Sub
    Private Sub MnuFileMouseLeave(ByVal sender As Object, ByVal e As System.EventArgs) Handles _
       mnuFileSave.MouseLeave, mnuFileNew.MouseLeave, mnuFileProjOpen.MouseLeave, mnuFileTempOpen.MouseLeave, mnuFileExit.MouseLeave, _
       mnufileproj.MouseLeave, mnufileprint.MouseLeave, mnuFilebackupOpen.MouseLeave, mnuFileSaveAs.MouseLeave
        Statusmousejob.Text = ""
    End Sub
    Private Sub mnuEditHover(ByVal sender As Object, ByVal e As System.EventArgs) Handles _
         mnueditgene.MouseHover, mnueditsiyou.MouseHover, mnueditrei46.MouseHover, mnueditdesign.MouseHover, mnueditoption.MouseHover
        Dim menu As ToolStripMenuItem = CType(sender, ToolStripMenuItem)
        Dim menuline As String = ""
        Select Case menu.Name
            Case mnueditgene.Name
                ' The hint for mnueditgene depends on whether a project is loaded: one text when
                ' g_appdata is Nothing, another otherwise.
                If g_appdata Is Nothing Then
                    menuline = "テンプレート選択フォームの表示します"
                Else
                    menuline = "プロジェクトの一般事項編集フォームの表示"
                End If
            Case mnueditsiyou.Name
                menuline = "右メニューの仕様データ編集フォームの表示"
            Case mnueditrei46.Name
                menuline = "令46データ(風圧力)編集フォームの表示"
            Case mnueditdesign.Name
                menuline = "設計条件設定フォームの表示"
            Case mnueditoption.Name
                menuline = "環境条件設定フォームの表示"

        End Select
        Statusmousejob.Text = menuline
    End Sub
    Private Sub mnuEditLeave(ByVal sender As Object, ByVal e As System.EventArgs) Handles _
       mnueditgene.MouseLeave, mnueditsiyou.MouseLeave, mnueditrei46.MouseLeave, mnueditdesign.MouseLeave, mnueditoption.MouseLeave
        Statusmousejob.Text = ""
    End Sub
    Private Sub mnuViewHover(ByVal sender As Object, ByVal e As System.EventArgs) Handles _
        mnuViewCross.MouseHover, mnuViewElevation.MouseHover, mnuViewOrigin.MouseHover
        Dim menu As ToolStripMenuItem = CType(sender, ToolStripMenuItem)
        Dim menuline As String = ""
        Select Case menu.Name
            Case mnuViewCross.Name
                menuline = "クリックによる十字カーソル表示の切り替え"
            Case mnuViewOrigin.Name
                menuline = "クリックによるX・Y軸名サフィックス表示の切り替え"
            Case mnuViewElevation.Name
                menuline = "立面図表示"

        End Select
        Statusmousejob.Text = menuline
    End Sub
    Private Sub mnuViewLeave(ByVal sender As Object, ByVal e As System.EventArgs) Handles _
  mnuViewCross.MouseLeave, mnuViewElevation.MouseLeave, mnuViewOrigin.MouseLeave
        Statusmousejob.Text = ""
    End Sub
    Private Sub mnuDrawHover(ByVal sender As Object, ByVal e As System.EventArgs) Handles _
       mnudrawline.MouseHover, mnuDrawOffSet.MouseHover, mnuDrawLap.MouseHover
        Dim menu As ToolStripMenuItem = CType(sender, ToolStripMenuItem)
        Dim menuline As String = ""
        Select Case menu.Name
            Case mnuDrawOffSet.Name
                menuline = "座標データ表示・オフセット変形設定フォーム表示"
            Case mnuDrawLap.Name
                menuline = "部材の重複チェック"
            Case mnudrawline.Name
                menuline = "線データの右メニューによる入力方法の切り替え"

        End Select
        Statusmousejob.Text = menuline
    End Sub
    Private Sub mnuDrawLeave(ByVal sender As Object, ByVal e As System.EventArgs) Handles _
        mnudrawline.MouseLeave, mnuDrawOffSet.MouseLeave, mnuDrawLap.MouseLeave
        Statusmousejob.Text = ""
    End Sub
    Private Function MemberSiyouCheck(ByVal member As TaoMember) As Boolean
        Dim line As String
        ' MemberSiyouExist returns an empty string when the member passes. A non-empty message is
        ' shown as a warning and the function returns False; otherwise it returns True with no
        ' dialog.
        line = MemberSiyouExist(member)
        If line <> "" Then
            WarningMsgShow(line, "部材仕様チェック", , Me)
        End If
        Return (line = "")
    End Function
    Private Sub mnuCalcHover(ByVal sender As Object, ByVal e As System.EventArgs) Handles _
          mnucalcyuka.MouseHover, mnucalcewall.MouseHover, mnucalcNvalue.MouseHover, mnucalcrei46.MouseHover, mnucalcquater.MouseHover, mnucalcbend.MouseHover, _
          mnucalcjisinn.MouseHover, mnucalcwind.MouseHover, mnucalchorizon.MouseHover, mnucalchojyo.MouseHover, mnucalcmember.MouseHover, _
          mnucalcpnn.MouseHover, mnucalcpne.MouseHover, mnucalcpnvh.MouseHover
        Dim menu As ToolStripMenuItem = CType(sender, ToolStripMenuItem)
        Dim menuline As String = ""
        Select Case menu.Name
            Case mnucalcyuka.Name
                menuline = "各階床面積の計算・プレビュー"
            Case mnucalcNvalue.Name
                menuline = "N値法による柱金物の計算・プレビュー"
            Case mnucalcquater.Name
                menuline = "四分割法による検討・プレビュー"
            Case mnucalcrei46.Name
                menuline = "令46の検討・プレビュー"
            Case mnucalcewall.Name
                menuline = "耐力壁長さの計算・プレビュー"
            Case mnucalcjisinn.Name
                menuline = "地震重量・地震力の計算・プレビュー"
            Case mnucalcwind.Name
                menuline = "風圧力の計算・プレビュー"
            Case mnucalcbend.Name
                menuline = "梁上耐力壁の低減係数算定フォームの表示"
            Case mnucalchorizon.Name
                menuline = "水平構面の右メニューによる詳細計算・略算のプレビュー"
            Case mnucalchojyo.Name
                menuline = "右メニューによる根太・垂木・母屋の算定フォームの表示"
            Case mnucalcpnn.Name
                menuline = "鉛直柱軸力の計算・プレビュー"
            Case mnucalcpne.Name
                menuline = "地震力・風圧力計算による水平時柱軸力の計算・プレビュー"
            Case mnucalcpnvh.Name
                menuline = "鉛直柱軸力・精算水平時軸力による柱金物プレビュー"
            Case mnucalcmember.Name
                menuline = "右メニューによる部材の算定フォームの表示"
        End Select
        Statusmousejob.Text = menuline
    End Sub
    Private Sub mnuCalcLeave(ByVal sender As Object, ByVal e As System.EventArgs) Handles _
         mnucalcyuka.MouseLeave, mnucalcewall.MouseLeave, mnucalcNvalue.MouseLeave, mnucalcrei46.MouseLeave, mnucalcquater.MouseLeave, mnucalcbend.MouseLeave, _
          mnucalcjisinn.MouseLeave, mnucalcwind.MouseLeave, mnucalchorizon.MouseLeave, mnucalchojyo.MouseLeave, mnucalcmember.MouseLeave, _
          mnucalcpnn.MouseLeave, mnucalcpne.MouseLeave, mnucalcpnvh.MouseLeave
        Statusmousejob.Text = ""
    End Sub
    Private Sub mnuPrintHover(ByVal sender As Object, ByVal e As System.EventArgs) Handles _
         mnuprintcover.MouseHover, mnuprintfusezu.MouseHover, mnuprintgene.MouseHover, mnuprintjikugumi.MouseHover, mnuprintreiwall.MouseHover, _
         mnuprinthn.MouseHover, mnuprintcolumnhlist.MouseHover, mnuprintcolmmixlist.MouseHover, mnuprintewall.MouseHover, mnuprnmember.MouseHover, _
         mnuprnloadno.MouseHover, mnuprintplan.MouseHover, mnuprintcolmj.MouseHover, mnuprintcolumnvlist.MouseHover, mnuprintvn.MouseHover, mnuprintstress.MouseHover
        Dim menu As ToolStripMenuItem = CType(sender, ToolStripMenuItem)
        Dim menuline As String = ""
        Select Case menu.Name
            Case mnuprintcover.Name
                menuline = "表紙のプレビュー"
            Case mnuprintplan.Name
                menuline = "概略平面図のプレビュー"
            Case mnuprintfusezu.Name
                menuline = "略伏図のプレビュー"
            Case mnuprintgene.Name
                menuline = "一般事項のプレビュー"
            Case mnuprintjikugumi.Name
                menuline = "軸組図のプレビュー"
            Case mnuprintreiwall.Name
                menuline = "令46耐力壁配置図のプレビュー"
            Case mnuprnmember.Name
                menuline = "部材データ配置図のプレビュー"
            Case mnuprnloadno.Name
                menuline = "荷重データ配置図のプレビュー"
            Case mnuprintewall.Name
                menuline = "許容応力度計算の耐力壁配置図のプレビュー"
            Case mnuprintcolmj.Name
                menuline = "柱接合金物リストのプレビュー"
            Case mnuprintcolumnvlist.Name
                menuline = "鉛直荷重時柱軸力一覧のプレビュー"
            Case mnuprintcolumnhlist.Name
                menuline = "水平荷重時柱軸力一覧のプレビュー"
            Case mnuprintcolmmixlist.Name
                menuline = "鉛直荷重水平時軸力組合せ軸力一覧表のプレビュー"
            Case mnuprintvn.Name
                menuline = "鉛直荷重時柱軸力内訳のプレビュー"
            Case mnuprinthn.Name
                menuline = "水平荷重時柱軸力内訳のプレビュー"
            Case mnuprintstress.Name
                menuline = "応力図のプレビュー"
        End Select
        Statusmousejob.Text = menuline
    End Sub
    Private Sub mnuPrintLeave(ByVal sender As Object, ByVal e As System.EventArgs) Handles _
        mnuprintcover.MouseLeave, mnuprintfusezu.MouseLeave, mnuprintgene.MouseLeave, mnuprintjikugumi.MouseLeave, mnuprintreiwall.MouseLeave, _
        mnuprinthn.MouseLeave, mnuprintcolumnhlist.MouseLeave, mnuprintcolmmixlist.MouseLeave, mnuprintewall.MouseLeave, mnuprnmember.MouseLeave, _
        mnuprnloadno.MouseLeave, mnuprintplan.MouseLeave, mnuprintcolmj.MouseLeave, mnuprintcolumnvlist.MouseLeave, mnuprintvn.MouseLeave, mnuprintstress.MouseLeave
        Statusmousejob.Text = ""
    End Sub
    Private Sub GetToolStripButtons()
        'ボタン数カウント
        Dim iconcnt As Integer = 0
        Dim t As ToolStripItem
        ' icont is a throwaway button used only for its type. The exact type comparison skips
        ' separators, labels, drop-down items and any subclass of ToolStripButton. It is disposed
        ' at the end.
        Dim icont As New ToolStripButton
        For Each t In ToolStrip2.Items
            If t.GetType Is icont.GetType Then
                ' AutoToolTip is turned off so the built-in tooltip does not appear alongside the
                ' custom panel.
                t.AutoToolTip = False
                ' ToolStrip2 buttons use MouseMove, so the panel is placed again on every pointer
                ' move over the button. ToolStrip1 buttons below use MouseEnter and are placed
                ' once per entry.
                AddHandler t.MouseMove, AddressOf ToolStrip2ToolTipHandler
                AddHandler t.MouseLeave, AddressOf ToolBarButtonLeaveHandler
                iconcnt += 1
            End If
        Next t
        Dim arr As ToolStripButton() = New ToolStripButton() _
            {iconsmall, iconnormaldraw, iconenlarge, iconcut}
        For Each t In ToolStrip1.Items
            If t.GetType Is icont.GetType Then
                t.AutoToolTip = False
                AddHandler t.MouseEnter, AddressOf ToolStrip1ToolTipHandler
                AddHandler t.MouseLeave, AddressOf ToolBarButtonLeaveHandler
                iconcnt += 1
            End If
        Next t
        icont.Dispose()
    End Sub
    Private Sub ToolTipLabelSet()
        ' The outer panel becomes a child of the form, with the label inside it at the origin. The
        ' inner panel takes the label's size at (6, 6), and the outer panel is 6 pixels wider and
        ' taller. Example: a 100×20 label gives a 100×20 inner panel and a 106×26 outer panel.
        tooltippanel.Parent = Me
        tooltiplabel.Parent = tooltippanel
        tooltiplabel.BringToFront()
        tooltiplabel.Location = New Point
        Dim jby As Size
        jby = tooltiplabel.Size
        tooltippanel2.Size = jby
        jby.Width += 6
        jby.Height += 6
        tooltippanel.Size = jby
        tooltippanel2.Location = New Point(6, 6)
    End Sub
    Private Sub ToolStrip2ToolTipHandler(ByVal sender As Object, ByVal e As System.EventArgs)
        Dim btn As ToolStripButton = CType(sender, ToolStripButton)
        ' Bounds is in ToolStrip2's coordinates. The point starts at the button's right edge and
        ' is pushed down by the strip's Top and Height so the panel sits below the strip. Example:
        ' bounds (40, 2, 24, 22) on a strip with Top 50 and Height 25 gives (64, 77).
        Dim jrect As Rectangle = btn.Bounds
        Dim jp As Point = New Point(jrect.X, jrect.Y)
        jp.X += jrect.Width
        jp.Y += ToolStrip2.Top + ToolStrip2.Height
        tooltiplabel.Text = btn.Text
        ToolTipLabelShow(jp)
    End Sub
    Private Sub ToolStrip1ToolTipHandler(ByVal sender As Object, ByVal e As System.EventArgs)
        Dim btn As ToolStripButton = CType(sender, ToolStripButton)
        Dim jrect As Rectangle = btn.Bounds
        ' An overflow button's Bounds lies within the overflow drop-down, not the strip. It is
        ' shifted right by the strip's width and down past the strip before the common offsets are
        ' added.
        If btn.Placement = ToolStripItemPlacement.Overflow Then
            jrect.X += ToolStrip1.Width
            jrect.Y += ToolStrip1.Top + ToolStrip1.Height
        End If
        Dim jp As Point = New Point(jrect.X, jrect.Y)
        ' The common offsets move the point from strip coordinates to the form: right by the
        ' strip's X, and down to the bottom of PanelToolBar.
        jp.X += jrect.Width + ToolStrip1.Location.X
        jp.Y += PanelToolBar.Location.Y + PanelToolBar.Height

        tooltiplabel.Text = btn.Text
        ToolTipLabelShow(jp)
    End Sub
    Private Sub ToolTipLabelShow(ByVal p As Point)
        Dim jby As Size
        ' The panel sizes are recomputed on every show so they follow the label's current size.
        jby = tooltiplabel.Size
        tooltippanel2.Size = jby
        jby.Width += 6
        jby.Height += 6
        tooltippanel.Size = jby
        ' If the panel plus a 10-pixel margin would pass the form's right edge, it is pulled back
        ' to end 15 pixels short of Width. Example: with Width 800, a panel width of 106 and p.X
        ' 700, 700+106+10 = 816 > 800, so p.X becomes 679.
        If p.X + jby.Width + 10 > Width Then
            p.X = Width - jby.Width - 15
        End If
        tooltippanel.Location = p
        tooltippanel.BringToFront()
        tooltippanel.Visible = True
    End Sub
    Private Sub ToolBarButtonLeaveHandler(ByVal sender As Object, ByVal e As System.EventArgs)
        ' Shared by both toolbars: the panel is hidden and the text cleared.
        tooltippanel.Visible = False
        tooltiplabel.Text = ""
    End Sub

    '自動一時保存用
    Private Sub savetimer_Tick(ByVal sender As Object, ByVal e As System.EventArgs) Handles savetimer.Tick
        ' When the timed backup succeeds, the project is marked modified. g_appdata is used
        ' without a Nothing check, so the timer must only run while a project is loaded.
        Dim res As Boolean = BackUpSave()
        If res Then
            g_appdata.g_modify = True
        End If
    End Sub
    Private Sub BackUpModifySet()
        ' A failed MakeBackUp(False) leaves g_modify unchanged.
        Dim res As Boolean = MakeBackUp(False)
        If res = True Then
            g_appdata.g_modify = True
        End If

    End Sub
    Private Sub modoreless_FormClosed(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosedEventArgs)
        ' Turns picture box events back on after callers switch them off with
        ' PictureBoxEvent(False), as RecentMenuClick does.
        PictureBoxEvent(True)
    End Sub
    Private Sub RecentMenuSet(ByVal pd() As ProjectData)
        Dim jcnt As Integer

        jcnt = pd.Length
        ' An empty list hides the submenu and leaves m_mnuproj as it was.
        If jcnt = 0 Then
            mnufileproj.Visible = False
            Return
        End If
        ' m_mnuproj is sized for every entry, but skipped entries leave trailing slots as Nothing;
        ' only the first mnuadd slots are filled.
        ReDim m_mnuproj(jcnt - 1)
        mnufileproj.DropDownItems.Clear()
        Dim jindex As Integer
        Dim jmsg As String = ""
        Dim mnuadd As Integer = 0
        Dim jfullpath As String
        Dim newlist As New ArrayList

        For jindex = 0 To jcnt - 1
            jfullpath = taoRelative2FullPath(pd(jindex).filename)
            ' Missing files are skipped and collected for a single message at the end.
            If File.Exists(jfullpath) = False Then
                jmsg &= pd(jindex).filename & vbCrLf
                Continue For
            End If
            ' Duplicates are found by full path. ArrayList.Contains uses String.Equals, so this
            ' check is case-sensitive even under Option Compare Text.
            If newlist.Contains(jfullpath) Then
                Continue For
            Else
                newlist.Add(jfullpath)
            End If
            m_mnuproj(mnuadd) = New ToolStripMenuItem
            ' The suffix is the position in pd. Click and delete handlers read it back as
            ' an index into m_project.
            m_mnuproj(mnuadd).Name = "menuproj-" & jindex.ToString
            m_mnuproj(mnuadd).Text = pd(jindex).projname
            mnufileproj.DropDownItems.Add(m_mnuproj(mnuadd))
            AddHandler m_mnuproj(mnuadd).Click, AddressOf RecentMenuClick
            AddHandler m_mnuproj(mnuadd).MouseUp, AddressOf RecentMenuDel
            mnuadd += 1
            ' At most 10 items are added. The loop stops after the tenth, so missing files later
            ' in the list are neither shown nor reported.
            If mnuadd = 10 Then
                Exit For
            End If
        Next jindex
        ' The missing-file message appears only when at least one item was added. If every file is
        ' missing, the submenu is left empty and no message is shown.
        If mnuadd <= 0 Then
            Return
        End If
        If jmsg = "" Then
            Return
        End If
        Dim jline As String
        jline = "以下のファイルが見つかりません" & vbCrLf & jmsg
        InformationMsgShow(jline, "最近のプロジェクト", , Me)

    End Sub
    '更新
    Private Sub RecentMenuSet(ByVal menutext As ArrayList)
        Dim jcnt As Integer

        ' Works like the array overload, fed from an ArrayList, but without the duplicate-path
        ' check. Each name carries the entry's position in menutext, so after a removal from
        ' m_project this rebuild renumbers the items to match.
        jcnt = menutext.Count
        If jcnt = 0 Then
            mnufileproj.Visible = False
            Return
        End If
        ReDim m_mnuproj(jcnt - 1)
        mnufileproj.DropDownItems.Clear()
        Dim jindex As Integer
        Dim jmsg As String = ""
        Dim mnuadd As Integer = 0
        Dim jpdata As ProjectData
        Dim jfullpath As String
        For jindex = 0 To jcnt - 1
            jpdata = CType(menutext(jindex), ProjectData)
            jfullpath = taoRelative2FullPath(jpdata.filename)
            If File.Exists(jfullpath) = False Then
                jmsg &= jpdata.filename & vbCrLf
                Continue For
            End If
            m_mnuproj(mnuadd) = New ToolStripMenuItem
            m_mnuproj(mnuadd).Name = "menuproj-" & jindex.ToString
            m_mnuproj(mnuadd).Text = jpdata.projname
            mnufileproj.DropDownItems.Add(m_mnuproj(mnuadd))
            AddHandler m_mnuproj(mnuadd).Click, AddressOf RecentMenuClick
            AddHandler m_mnuproj(mnuadd).MouseUp, AddressOf RecentMenuDel
            mnuadd += 1
            If mnuadd = 10 Then
                Exit For
            End If
        Next jindex
        If mnuadd <= 0 Then
            Return
        End If
        If jmsg = "" Then
            Return
        End If
        Dim jline As String
        jline = "以下のファイルが見つかりません" & vbCrLf & jmsg
        InformationMsgShow(jline, "最近のプロジェクト", , Me)

    End Sub

    Private Sub RecentMenuClick(ByVal sender As Object, ByVal e As System.EventArgs)
        Dim btn As ToolStripMenuItem = CType(sender, ToolStripMenuItem)
        ' Cancelling the save prompt aborts before anything changes.
        If SaveCheck(m_datafile, Me) = TaoMsgSaveResult.msg_cancel Then
            Return
        End If
        ' Picture box events stay off while the current project is disposed and the new one loads;
        ' both exit paths turn them back on.
        PictureBoxEvent(False)
        PicDraw.Image = Nothing
        Dim index As String = btn.Name
        Dim jstr As String
        ' Recovers the index that RecentMenuSet wrote into Name: "menuproj-3" gives 3, which
        ' selects m_project(3).
        jstr = Replace(index, "menuproj-", "")
        Dim jinx As Integer
        jinx = CInt(jstr)
        Dim pd As ProjectData = CType(m_project(jinx), ProjectData)
        Dim projfilename As String = taoRelative2FullPath(pd.filename)
        If g_appdata Is Nothing = False Then
            g_appdata.Dispose()
        End If
        ' On -1 the caption and Save item are left untouched. A result of 1 disables Save; any
        ' other value enables it.
        Dim jres As Integer = NewProjectJob(projfilename)
        If jres = -1 Then
            PictureBoxEvent(True)
            Return
        End If
        MeCaptionSet(pd.filename)
        If jres = 1 Then
            mnuFileSave.Enabled = False
        Else
            mnuFileSave.Enabled = True
        End If
        PictureBoxEvent(True)
    End Sub

    Private Sub RecentMenuDel(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs)
        ' Only a right-button release over an item offers deletion.
        If e.Button <> MouseButtons.Right Then
            Return
        End If
        Dim btn As ToolStripMenuItem = CType(sender, ToolStripMenuItem)
        Dim index As String = btn.Name
        Dim jstr As String
        jstr = Replace(index, "menuproj-", "")
        Dim jinx As Integer
        jinx = CInt(jstr)
        Dim pd As ProjectData = CType(m_project(jinx), ProjectData)
        ' The prompt joins name and memo with no separator, and adds the file path on its own line
        ' only when a memo exists.
        Dim jline As String = pd.projname & pd.projmemo
        If pd.projmemo <> "" Then
            jline &= vbCrLf & pd.filename
        End If
        Dim btnls As String() = {"削除する", "削除しない"}
        Dim jres As System.Windows.Forms.DialogResult = zenteNix.taomsg.InformationMsgShow(jline, "削除確認", btnls, Me)
        ' On Yes, the entry is removed by position, the menu is rebuilt so item names match the
        ' new positions, and the list is saved with SetProjectReg.
        If jres = DialogResult.Yes Then
            m_project.RemoveAt(jinx)
            RecentMenuSet(m_project)
            SetProjectReg(m_project)
        End If

    End Sub

    Private Sub recentdel_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles recentdel.Click
        ' recentdel acts on the ProjectData held in its Tag; with no Tag there is nothing to
        ' delete.
        If recentdel.Tag Is Nothing Then
            Return
        End If
        Dim pd As ProjectData = CType(recentdel.Tag, ProjectData)
        ' ArrayList.Remove drops the first entry that Equals the tagged ProjectData. The submenu
        ' is not rebuilt here.
        m_project.Remove(pd)
        ' Going through recentcancel clears the Tag and closes the context menu, so both buttons
        ' end the same way.
        recentcancel.PerformClick()
    End Sub
    Private Sub recentcancel_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles recentcancel.Click
        recentdel.Tag = Nothing
        ' AutoClose is set back to True before Close.
        ContextMenurecent.AutoClose = True
        ContextMenurecent.Close()
    End Sub
    Private Sub GetRecentProject()
        ' The entries from ProjectFileList are appended to m_project, which is created on first
        ' use.
        Dim pdt() As ProjectData = ProjectFileList()
        If m_project Is Nothing Then
            m_project = New ArrayList
        End If
        Dim jindex As Integer
        Dim jcnt As Integer
        For jindex = 0 To pdt.Length - 1
            m_project.Add(pdt(jindex))
        Next jindex
        jcnt = m_project.Count
        ' With no entries the submenu is disabled rather than hidden; otherwise RecentMenuSet
        ' builds its items.
        If jcnt > 0 Then
            RecentMenuSet(m_project)
        Else
            mnufileproj.Enabled = False
        End If

    End Sub
    Private Sub SetRecentProject()
        ' With no project loaded, nothing is recorded or saved.
        If g_appdata Is Nothing Then
            Return
        End If
        If m_datafile <> "" Then
            Dim jstr As String
            jstr = g_appdata.g_housename
            ' An empty house name falls back to a fixed placeholder name.
            If jstr = "" Then
                jstr = "某プロジェクト"
            End If
            ' m_datafile itself is replaced by its full path, so later readers of the field see
            ' the full form.
            m_datafile = taoRelative2FullPath(m_datafile)
            Dim jpdata As New ProjectData
            jpdata.projname = jstr
            jpdata.projmemo = g_appdata.g_projectmemo
            jpdata.filename = m_datafile
            ' RecentIndex finds an existing entry for the same file, or returns -1. Removing it
            ' and inserting at 0 moves the project to the front without a duplicate. Example: for
            ' B in [A, B, C], the result is [B, A, C]. m_project must already exist, as
            ' GetRecentProject ensures.
            Dim jinx As Integer = RecentIndex(jpdata)
            If jinx >= 0 Then
                m_project.RemoveAt(jinx)
            End If
            m_project.Insert(0, jpdata)
            RecentMenuSet(m_project)
        End If
        ' The list is written with SetProjectReg whenever a project is loaded, even when
        ' m_datafile is empty and the list is unchanged.
        SetProjectReg(m_project)


    End Sub

End Class
