' Moves a selected member's handle to a clicked point and logs the change for undo, then runs the
' check menus and sets up the calc and print menus. DeformPosSet rounds the point, loads the
' member from the store that matches its DrawTool, changes one end, a corner or the whole member,
' writes it back, re-sorts, and records before and after text for UndoRedoAdd. Walls of type EWALL
' or PEWALL go to EwallDeform instead. EwallDeform validates the move, then also moves the paired
' wall and any HASIRA columns at the old ends, and builds a multi-line undo entry of its own. The
' check handlers run a validation routine whose empty result means no problems and show its text,
' and the remaining methods toggle menu items by g_apptype and build single-item print lists.
Option Compare Text

Imports zenteNix

Partial Public Class Taomainin
    Inherits Form
#Region "部材変形"
    ''' <summary>
    ''' Acts only while m_jobmode is 9. m_raber picks the handle being dragged and m_deformindex
    ''' picks the member instance; on success the job mode drops back to 1 or 0, and otherwise
    ''' CancelJob runs.
    ''' </summary>
    Private Sub DeformPosSet(P As Point)
        Dim dtype As TaoMemberType = g_MemberProp(m_deformmember).DrawTool
        ' kaiindex is the current kai relative to the first kai this member type exists on, for
        ' example g_curkai 3 with FirstKai 2 gives index 1.
        Dim kaiindex As Integer = g_curkai - g_MemberProp(m_deformmember).FirstKai
        Dim pp As PointF
        PosRound(P, pp, 4)
        Dim undoredo As String = "", defstr As String = ""
        Select Case m_jobmode
            Case 9
                Select Case dtype
                    Case TaoMemberType.LINE, TaoMemberType.LINERECT
                        Dim deformdata As TaoLoadMember
                        ' LoadMemberData returns the index it actually read, and a mismatch is
                        ' treated as a failed load, so the sub leaves without an undo entry or a
                        ' cancel.
                        If m_deformindex <> LoadMemberData(m_deformmember, kaiindex, m_deformindex, deformdata) Then Exit Sub
                        ' The test is on g_curmember, not m_deformmember. EwallDeform writes its
                        ' own undo entry, so this sub must exit rather than fall through to the
                        ' shared undo code.
                        If g_curmember = TaoMember.EWALL OrElse g_curmember = TaoMember.PEWALL Then
                            EwallDeform(pp, kaiindex)
                            Exit Sub
                        End If
                        ' The before-image is taken before any field changes. Its format is
                        ' member/kai/SaveData, the same as defstr, so undo can rebuild either
                        ' state.
                        undoredo = m_deformmember & "/" & g_curkai & "/" & deformdata.SaveData
                        ' Handle 1 moves Pos1 and handle 2 moves Pos2. Handle 3 moves Pos1 to pp
                        ' and re-adds the stored difference sa, so both ends shift together.
                        If m_raber = 1 Then
                            deformdata.Pos1 = pp
                        ElseIf m_raber = 2 Then
                            deformdata.Pos2 = pp
                        ElseIf m_raber = 3 Then
                            Dim sa As PointF = taovalue.SubtractionPointF(deformdata.Pos2, deformdata.Pos1)
                            deformdata.Pos1 = pp
                            deformdata.Pos2 = taovalue.AddPointF(pp, sa)
                        End If
                        LoadMemberDataSet(m_deformmember, kaiindex, m_deformindex, deformdata)
                        ' MemberSort may reorder the list, so defstr is built from the record
                        ' itself and never from m_deformindex.
                        MemberSort(m_deformmember, g_curkai)
                        defstr = m_deformmember & "/" & g_curkai & "/" & deformdata.SaveData
                    Case TaoMemberType.RECT
                        Dim rectdeform As TaoRectMember
                        Dim defvalue As Single
                        RectMemberData(m_deformmember, kaiindex, m_deformindex, rectdeform)
                        undoredo = m_deformmember & "/" & g_curkai & "/" & rectdeform.SaveData
                        Select Case m_raber
                            Case 1
                                rectdeform.Pos1 = pp
                            Case 2
                                ' Handles 2 and 4 are the corners that mix coordinates. For
                                ' example, with Pos1 (0,0), Pos2 (4,3) and pp (5,-1), handle 2
                                ' gives Pos1 (0,-1) and Pos2 (5,3).
                                rectdeform.Pos2.X = pp.X : rectdeform.Pos1.Y = pp.Y
                            Case 3
                                rectdeform.Pos2 = pp
                            Case 4
                                rectdeform.Pos1.X = pp.X : rectdeform.Pos2.Y = pp.Y
                            Case 5
                                Dim sa As PointF = taovalue.SubtractionPointF(rectdeform.Pos2, rectdeform.Pos1)
                                rectdeform.Pos1 = pp
                                rectdeform.Pos2 = taovalue.AddPointF(pp, sa)
                                ' defvalue is the height after the shift. Subtracting it from both
                                ' Y values leaves Pos2.Y equal to pp.Y and Pos1.Y equal to pp.Y
                                ' minus the height, so the grabbed point becomes the Pos1.X/Pos2.Y
                                ' corner. For example, Pos1 (0,0), Pos2 (4,3) and pp (10,10) give
                                ' Pos1 (10,7) and Pos2 (14,10).
                                defvalue = rectdeform.Pos2.Y - rectdeform.Pos1.Y
                                rectdeform.Pos1.Y -= defvalue
                                rectdeform.Pos2.Y -= defvalue
                        End Select
                        ' Runs before RectMemberDataSet, so both the stored record and the
                        ' after-image hold the adjusted corners.
                        If Houkou(rectdeform.Pos1, rectdeform.Pos2) > 3 Then HoukouChange(rectdeform.Pos1, rectdeform.Pos2, True)
                        RectMemberDataSet(m_deformmember, kaiindex, m_deformindex, rectdeform)
                        MemberSort(m_deformmember, g_curkai)
                        defstr = m_deformmember & "/" & g_curkai & "/" & rectdeform.SaveData
                    Case TaoMemberType.POINT
                        Dim colmdeform As New TaoColm
                        ColmMemberData(m_deformmember, kaiindex, m_deformindex, colmdeform)
                        undoredo = m_deformmember & "/" & g_curkai & "/" & colmdeform.SaveData
                        colmdeform.Pos = pp
                        ColmMemberDataSet(m_deformmember, kaiindex, m_deformindex, colmdeform)
                        MemberSort(m_deformmember, g_curkai)
                        defstr = m_deformmember & "/" & g_curkai & "/" & colmdeform.SaveData
                    Case TaoMemberType.POLY
                        Dim polydeform As New TaoPolyLoad
                        PolyMemberData(m_deformmember, kaiindex, m_deformindex, polydeform)
                        undoredo = m_deformmember & "/" & g_curkai & "/" & polydeform.SaveData
                        Dim pp2() As PointF
                        Dim mve As PointF
                        pp2 = polydeform.pos
                        ' An m_defpolyindex of -1 moves every vertex by the offset that carries
                        ' vertex 0 onto pp. Any other value is a 1-based vertex number.
                        If m_defpolyindex = -1 Then
                            mve = taovalue.SubtractionPointF(pp, pp2(0))
                            For i = 0 To pp2.Length - 1
                                pp2(i) = taovalue.AddPointF(pp2(i), mve)
                            Next
                        Else
                            ' Valid vertex numbers run from 1 to Length-1, so the last array slot
                            ' is never picked directly. Anything outside that range cancels the
                            ' job.
                            If m_defpolyindex > 0 AndAlso m_defpolyindex < pp2.Length Then
                                mve = taovalue.SubtractionPointF(pp, pp2(m_defpolyindex - 1))
                                pp2(m_defpolyindex - 1) = taovalue.AddPointF(pp2(m_defpolyindex - 1), mve)
                                ' The last slot mirrors the first vertex, so moving vertex 1 also
                                ' rewrites the closing point to keep the outline closed.
                                If m_defpolyindex = 1 Then pp2(pp2.Length - 1) = pp2(m_defpolyindex - 1)
                            Else
                                CancelJob()
                                Exit Sub
                            End If
                        End If
                        ' The vertices changed, so Area is recomputed from pp2 before the record
                        ' is stored.
                        polydeform.Area = PolyArea(pp2, polydeform.Gx, polydeform.Gy)
                        PolyMemberDataSet(m_deformmember, kaiindex, m_deformindex, polydeform)
                        MemberSort(m_deformmember, g_curkai)
                        defstr = CInt(m_deformmember) & "/" & g_curkai & "/" & polydeform.SaveData
                End Select
                ' Both strings stay empty when dtype matched no case, and that path cancels. The
                ' undo entry is "def:", then the before line, vbCrLf, and the after line.
                If undoredo <> "" AndAlso defstr <> "" Then
                    UndoRedoAdd("def:" & undoredo & vbCrLf & defstr)
                    If iconPoint.Checked Then m_jobmode = 1 Else m_jobmode = 0
                Else
                    CancelJob()
                End If

        End Select
    End Sub
    ''' <summary>
    ''' Validation runs first and any failure shows a warning and cancels with nothing changed.
    ''' After that, the order is: move the paired wall, move or add end columns, and store the wall.
    ''' The undo entry holds the before lines and the after lines joined by ":".
    ''' </summary>
    Private Sub EwallDeform(movepos As PointF, kaiindex As Integer)
        Dim ewalldeform As TaoLoadMember
        Dim p1 As PointF, p2 As PointF
        Dim undoredo As String = "", defstr As String = ""
        Dim hinwalldef As String = ""
        Dim defnum(6) As Single
        Dim undcolm As New TaoColm
        Dim defcolm2 As New TaoColm
        Dim defindex1 As Integer, defindex2 As Integer
        Dim kyori As Single = 0
        Dim sameindex As Integer
        Dim pweallpair As New TaoLoadMember
        Dim undopweall As String = ""

        ' EwallMidCheck is given only the target point, and any non-empty message blocks the move.
        Dim err As String = EwallMidCheck(movepos)
        If err <> "" Then
            WarningMsgShow(err, "端点移動", "閉じる", Me)
            CancelJob()
            Exit Sub
        End If
        LoadMemberData(m_deformmember, kaiindex, m_deformindex, ewalldeform)
        ' p1 and p2 keep the original ends, because the column and pairing searches below must
        ' look at where the wall was, not where it goes.
        p1 = ewalldeform.Pos1
        p2 = ewalldeform.Pos2
        If m_raber = 1 Then
            ' For an end move, the proposed segment (new end plus unmoved end) is checked for
            ' crossings before anything is written.
            err = EwallPwallCrossCheck(movepos, ewalldeform.Pos2)
            If err <> "" Then
                WarningMsgShow(err, "端点移動", "閉じる", Me)
                CancelJob()
                Exit Sub
            End If
            ' kyori is the distance from the fixed end to movepos, which is the new wall length.
            ' For handle 3 it stays 0, so a whole-wall translation is never limited here.
            kyori = taovalue.PointPointLength(ewalldeform.Pos2, movepos)
        ElseIf m_raber = 2 Then
            err = EwallPwallCrossCheck(ewalldeform.Pos1, movepos)
            If err <> "" Then
                WarningMsgShow(err, "端点移動", "閉じる", Me)
                CancelJob()
                Exit Sub
            End If
            kyori = taovalue.PointPointLength(ewalldeform.Pos1, movepos)
        End If
        If kyori > 2 Then
            WarningMsgShow("2mを超える移動です", "端点移動", "閉じる", Me)
            CancelJob()
            Exit Sub
        End If
        defindex1 = -1 : defindex2 = -1
        undoredo = m_deformmember & "/" & g_curkai & "/" & ewalldeform.SaveData
        ' Only end moves carry the paired wall along. The pair is found from the old ends, its
        ' before-image is added to undoredo, and its after-image waits in undopweall so it lands
        ' last in defstr.
        If m_raber = 1 OrElse m_raber = 2 Then
            If m_deformmember = TaoMember.EWALL Then
                sameindex = EwallSameHinwall(g_curkai, p1, p2)
                If sameindex >= 0 Then
                    LoadMemberData(TaoMember.PEWALL, kaiindex, sameindex, pweallpair)
                    undoredo &= vbCrLf & TaoMember.PEWALL & "/" & g_curkai & "/" & pweallpair.SaveData
                    ' The pair's end with the same number as the dragged handle gets movepos.
                    If m_raber = 1 Then pweallpair.Pos1 = movepos Else pweallpair.Pos2 = movepos
                    LoadMemberDataSet(TaoMember.PEWALL, kaiindex, sameindex, pweallpair)
                    MemberSort(TaoMember.PEWALL, g_curkai)
                    undopweall = TaoMember.PEWALL & "/" & g_curkai & "/" & pweallpair.SaveData
                End If
            Else
                sameindex = HinwallSameEwall(g_curkai, p1, p2)
                If sameindex >= 0 Then
                    LoadMemberData(TaoMember.EWALL, kaiindex, sameindex, pweallpair)
                    undoredo &= vbCrLf & TaoMember.EWALL & "/" & g_curkai & "/" & pweallpair.SaveData
                    If m_raber = 1 Then pweallpair.Pos1 = movepos Else pweallpair.Pos2 = movepos
                    LoadMemberDataSet(TaoMember.EWALL, kaiindex, sameindex, pweallpair)
                    MemberSort(TaoMember.EWALL, g_curkai)
                    undopweall = TaoMember.EWALL & "/" & g_curkai & "/" & pweallpair.SaveData
                End If
            End If
        End If
        If m_raber = 1 Then
            ewalldeform.Pos1 = movepos
            ' The HASIRA at the old end becomes a move candidate. When EwallColm, given
            ' m_deformindex, returns an index for that point, the column stays where it is.
            defindex1 = SearchColmTypeMember(g_curkai, TaoMember.HASIRA, p1, True)
            If EwallColm(p1, g_curkai, m_deformindex) >= 0 Then defindex1 = -1
        ElseIf m_raber = 2 Then
            ewalldeform.Pos2 = movepos
            defindex2 = SearchColmTypeMember(g_curkai, TaoMember.HASIRA, p2, True)
            If EwallColm(p2, g_curkai, m_deformindex) >= 0 Then defindex2 = -1
        ElseIf m_raber = 3 Then
            ' Both end columns are loaded up front as templates, because a column that must stay
            ' is copied rather than moved.
            defindex1 = SearchColmTypeMember(g_curkai, TaoMember.HASIRA, p1, True)
            defindex2 = SearchColmTypeMember(g_curkai, TaoMember.HASIRA, p2, True)
            ColmMemberData(TaoMember.HASIRA, kaiindex, defindex1, undcolm)
            ColmMemberData(TaoMember.HASIRA, kaiindex, defindex2, defcolm2)
            Dim sa As PointF = taovalue.SubtractionPointF(ewalldeform.Pos2, ewalldeform.Pos1)
            ewalldeform.Pos1 = movepos
            ewalldeform.Pos2 = taovalue.AddPointF(movepos, sa)
            ' When the old end still reports a match, the column is left alone and a copy goes to
            ' the new end, but only if EwallColm with -1 finds nothing there. Added columns only
            ' enter the after-text, with no before line.
            If EwallColm(p1, g_curkai, m_deformindex) >= 0 Then
                If EwallColm(movepos, g_curkai, -1) = -1 Then
                    undcolm.Pos = movepos
                    TaoColmMemberAdd(TaoMember.HASIRA, g_curkai, undcolm)
                    hinwalldef = TaoMember.HASIRA & "/" & g_curkai & "/" & undcolm.SaveData
                End If
                defindex1 = -1
            End If
            If EwallColm(p2, g_curkai, m_deformindex) >= 0 Then
                If EwallColm(ewalldeform.Pos2, g_curkai, -1) = -1 Then
                    defcolm2.Pos = ewalldeform.Pos2
                    TaoColmMemberAdd(TaoMember.HASIRA, g_curkai, defcolm2)
                    hinwalldef &= vbCrLf & TaoMember.HASIRA & "/" & g_curkai & "/" & defcolm2.SaveData
                End If
                defindex2 = -1
            End If
        End If
        ' A column being moved logs its before-image in undoredo and its after-image in
        ' hinwalldef, so undo restores it in place.
        If defindex1 >= 0 Then
            ColmMemberData(TaoMember.HASIRA, kaiindex, defindex1, undcolm)
            undoredo &= vbCrLf & TaoMember.HASIRA & "/" & g_curkai & "/" & undcolm.SaveData
            undcolm.Pos = movepos
            ColmMemberDataSet(TaoMember.HASIRA, kaiindex, defindex1, undcolm)
            If hinwalldef <> "" Then hinwalldef &= vbCrLf
            hinwalldef &= TaoMember.HASIRA & "/" & g_curkai & "/" & undcolm.SaveData
        End If
        If defindex2 >= 0 Then
            ColmMemberData(TaoMember.HASIRA, kaiindex, defindex2, defcolm2)
            undoredo &= vbCrLf & TaoMember.HASIRA & "/" & g_curkai & "/" & defcolm2.SaveData
            ' In a translation the second column follows the wall's new Pos2. For an end move,
            ' every moved column goes to movepos.
            If m_raber = 3 Then defcolm2.Pos = ewalldeform.Pos2 Else defcolm2.Pos = movepos
            ColmMemberDataSet(TaoMember.HASIRA, kaiindex, defindex2, defcolm2)
            If hinwalldef <> "" Then hinwalldef &= vbCrLf
            hinwalldef &= TaoMember.HASIRA & "/" & g_curkai & "/" & defcolm2.SaveData
            MemberSort(TaoMember.HASIRA, g_curkai)
        End If
        ' The wall is stored last, after its columns and pair, and its line leads the after-text.
        LoadMemberDataSet(m_deformmember, kaiindex, m_deformindex, ewalldeform)
        If defstr <> "" Then defstr &= vbCrLf

        defstr &= m_deformmember & "/" & g_curkai & "/" & ewalldeform.SaveData
        If hinwalldef <> "" Then
            defstr &= vbCrLf
            defstr &= hinwalldef
            MemberSort(TaoMember.HASIRA, g_curkai)
        End If

        If undopweall <> "" Then
            defstr &= vbCrLf
            defstr &= undopweall
        End If
        ' The final entry is "defewall:" plus the before lines, then ":" and the after lines in
        ' the order wall, columns, paired wall.
        If undoredo <> "" AndAlso defstr <> "" Then
            UndoRedoAdd("defewall:" & undoredo & ":" & defstr)
            If iconPoint.Checked Then m_jobmode = 1 Else m_jobmode = 0
        Else
            CancelJob()
        End If
    End Sub
#End Region
#Region "チェック"
    ''' <summary>
    ''' Shows a description of the hovered check menu in the status bar. The item is matched by
    ''' control Name, and any other item leaves msg empty.
    ''' </summary>
    Private Sub mnuCheckHover(sender As Object, e As EventArgs) Handles mnuchecksupport.MouseHover, mnucheckmem.MouseHover, _
    mnucheckcolmratio.MouseHover, mnucheckewallratio.MouseHover, mnuchksujikai.MouseHover, mnuchksujikairatio.MouseHover, _
    mnupropcheck.MouseHover
        Dim menu As ToolStripMenuItem = DirectCast(sender, ToolStripMenuItem)
        Dim msg As String = ""
        Select Case menu.Name
            Case mnupropcheck.Name
                msg = "登録仕様とプロパティのチェック"
            Case mnuchecksupport.Name
                msg = "部材支持材チェック"
            Case mnucheckmem.Name
                msg = "面データ：面積チェック　線材：支持材チェック"
            Case mnucheckcolmratio.Name
                msg = "柱直下率チェック"
            Case mnucheckewallratio.Name
                msg = "耐力壁直下率チェック"
            Case mnuchksujikai.Name
                msg = "片筋かい方向別壁量差チェック"
            Case mnuchksujikairatio.Name
                msg = "筋かい比率チェック"
        End Select
        Statusmousejob.Text = msg
    End Sub

    Private Sub mnuCheckLeave(sender As Object, e As EventArgs) Handles mnuchecksupport.MouseLeave, mnucheckmem.MouseLeave, _
    mnucheckcolmratio.MouseLeave, mnucheckewallratio.MouseLeave, mnuchksujikai.MouseLeave, mnuchksujikairatio.MouseLeave, _
    mnupropcheck.MouseLeave
        Statusmousejob.Text = ""
    End Sub

    ''' <summary>
    ''' Support and member checks show only for g_apptype 3 and above. The two ratio checks need
    ''' more than one kai.
    ''' </summary>
    Private Sub mnucheckenabled()
        mnuchecksupport.Visible = (g_apptype >= 3)
        mnucheckmem.Visible = (g_apptype >= 3)
        mnucheckcolmratio.Enabled = (g_totalkaisuu > 1)
        mnucheckewallratio.Enabled = (g_totalkaisuu > 1)
    End Sub

    Private Sub mnupropcheck_Click(sender As Object, e As EventArgs) Handles mnupropcheck.Click
        SiyouCheck(Me, True)
    End Sub
    ''' <summary>
    ''' An empty result means every member passed. Otherwise the list is shown and the view is
    ''' redrawn.
    ''' </summary>
    Private Sub Mnuchecksupport_Click(sender As Object, e As EventArgs) Handles mnuchecksupport.Click
        Dim err As String = AllMemberSupportCheck()
        If err = "" Then
            MsgShow("部材は正常に支持されています", "部材支持材チェック", Me)
        Else
            MessageFormShow("全部材支持材チェック", err, Me, False)
            ReDrawJob()
        End If
    End Sub

    ''' <summary>
    ''' The check depends on m_inmember. For floor and roof types, "地震" is stripped from the title,
    ''' and the area check is passed g_curmember.
    ''' </summary>
    Private Sub Mnucheckmem_Click(sender As Object, e As EventArgs) Handles mnucheckmem.Click
        Dim title As String = g_MemberProp(m_inmember).Name, err As String = "", newtitle As String = ""
        Select Case m_inmember
            Case TaoMember.EYUKA, TaoMember.EBALC, TaoMember.EYANE, TaoMember.YUKA, TaoMember.BALC, TaoMember.YANE
                title = title.Replace("地震", "")
                err = AreaCheck(g_curmember, True)
                newtitle = title & "面積チェック"
            Case TaoMember.EWALL, TaoMember.KABE, TaoMember.TESURI, TaoMember.INWALL, TaoMember.TUMAKABE, TaoMember.HARI, TaoMember.PEWALL, TaoMember.PLOAD, TaoMember.WLOAD
                newtitle = title & "支持材・部材チェック"
                err = LineMemberCheck(m_inmember)
                ' For HARI, the output of two extra checks is appended to the line-member result.
                If m_inmember = TaoMember.HARI Then
                    err &= GerdCrossLevelCheck()
                    err &= GerdSecCheck()
                End If
            Case TaoMember.HASIRA
                newtitle = title & "支持材チェック"
                err = ColmCheck()
            Case TaoMember.MOYA
                newtitle = title & "支持材チェック"
                err = MoyaCheck()
            Case TaoMember.TUKA
                newtitle = title & "支持材チェック"
                err = TukaCheck()
            Case TaoMember.YANEMEN
                newtitle = title & "面積チェック"
                err = YaneAreaCheck()
            ' GOUSEI, like any type not listed, runs no check, so err stays empty and the OK
            ' branch shows with only the " = OK" text.
            Case TaoMember.GOUSEI
        End Select
        If err = "" Then
            Dim errnone As String = newtitle & " = OK"
            MessageFormShow(newtitle, errnone, Me, True)
        Else
            MessageFormShow(newtitle, err, Me, True)
        End If
    End Sub

    Private Sub Mnucheckcolmratio_Click(sender As Object, e As EventArgs) Handles mnucheckcolmratio.Click
        Dim err As String = ColmDirectlyUnder()
        InformationMsgShow(err, "柱直下率", "閉じる", Me)
    End Sub

    Private Sub Mnucheckewallratio_Click(sender As Object, e As EventArgs) Handles mnucheckewallratio.Click
        Dim err As String = EwallDirectlyUnder()
        MessageFormShow("耐力壁直下率", err, Me, False)
    End Sub

    ''' <summary>
    ''' A non-empty EwallExistCheck result is shown in place of the check. g_clscalc is created on
    ''' first use before KatasujiCheck runs, and rad is not read afterwards.
    ''' </summary>
    Private Sub Mmnuchksujikai_Click(sender As Object, e As EventArgs) Handles mnuchksujikai.Click
        Dim err As String = EwallExistCheck(), rad As Single
        If err <> "" Then
            MessageFormShow("片筋かい差チェック", err, Me, False)
        Else
            If g_appdata.g_clscalc Is Nothing Then g_appdata.g_clscalc = New Clscalc()
            err = KatasujiCheck(rad)
            MessageFormShow("片筋かい差", err, Me, False)
        End If
    End Sub

    Private Sub Mnuchksujikairatio_Click(sender As Object, e As EventArgs) Handles mnuchksujikairatio.Click
        Dim err As String = EwallExistCheck()
        If err <> "" Then
            MessageFormShow("筋かい比率割増チェック", err, Me, False)
        Else
            err = SujikaiRatioCheck()
            MessageFormShow("筋かい比率割増", err, Me, False)
        End If
    End Sub
    Private Sub mnuchkewallratio_Click(sender As Object, e As EventArgs) Handles mnuchkewallratio.Click
        Dim err As String = EwallExistCheck()
        If err <> "" Then
            MessageFormShow("耐力壁チェック", err, Me, False)
        Else
            ' Four wall checks have their messages concatenated, and an empty total is reported as
            ' "OK".
            err = EwallHeiWidthRatio()
            err &= EwallColmCheck()
            err &= HariMatagi()
            err &= EwallTanAngle()
            If err = "" Then err = "OK"
            MessageFormShow("耐力壁チェック", err, Me, False)
        End If
    End Sub
    Private Sub mnucheckwallyanemen_Click(sender As Object, e As EventArgs) Handles mnucheckwallyanemen.Click
        MakekabeTesuri(False)
        KaiHeightCheck(g_curkai)
    End Sub
    Private Sub mnucheckplan_Click(sender As Object, e As EventArgs) Handles mnucheckplan.Click
        ' The kai 1 polygon from EyukaKaiPoly is handed to KubireTosyutu, which fills outstr and
        ' returns a count.
        Dim pp() As PointF = EyukaKaiPoly(1)
        Dim outstr As String = ""
        Dim kubirecount As Integer = KubireTosyutu(pp, outstr)
    End Sub
#End Region

    ''' <summary>
    ''' For g_apptype 3 and above, every calc item shows and both load items are enabled. Below
    ''' that, the seismic item needs g_zaijisin = 1 or g_ewallcalcmethod = 0, and the wall-ratio
    ''' item follows it.
    ''' </summary>
    Private Sub Mnucalcenabled()
        Dim zaibool As Boolean = (g_apptype >= 3)
        mnucalcbend.Visible = zaibool
        mnucalcsoukan.Visible = False
        mnucalchorizon.Visible = (g_apptype >= 2)
        mnucalcsp2.Visible = mnucalchorizon.Visible
        If zaibool = False Then
            mnucalcjisinn.Enabled = (g_appdata.g_zaijisin = 1) Or (g_appdata.g_ewallcalcmethod = 0)
            mnucalcwind.Enabled = (g_appdata.g_zaiwind = 1)
        Else
            mnucalcjisinn.Enabled = True
            mnucalcwind.Enabled = True
        End If
        mnucalcewallratio.Enabled = mnucalcjisinn.Enabled
        mnucalcsp3.Visible = zaibool
        mnucalchojyo.Visible = zaibool
        mnucalcsp4.Visible = zaibool
        mnucalcpnn.Visible = zaibool
        mnucalcpne.Visible = zaibool
        mnucalcpnvh.Visible = zaibool
        mnucalcsep5.Visible = zaibool
        mnucalcmember.Visible = zaibool

    End Sub

    ''' <summary>
    ''' For g_apptype 1 or 2, several print items are hidden. The gerd item is hidden only when
    ''' g_gerd holds no data. For other types these items keep their current visibility.
    ''' </summary>
    Private Sub PrintMenuVisible()
        Dim turevis As Boolean = True
        If g_apptype = APPTYPE.APPZAI Then mnuprintewall.Visible = False Else mnuprintewall.Visible = True
        Select Case g_apptype
            Case 1, 2
                turevis = False
        End Select
        mnuprnloadno.Visible = turevis
        If turevis = False Then
            mnuprntukano.Visible = turevis
            mnuprnhorizon.Visible = turevis
            If g_gerd Is Nothing OrElse g_gerd.Length = 0 Then
                mnuprngerdno.Visible = turevis
            End If
            mnuprintfusezu.Visible = turevis
        End If
        CalcPnPeEnabled(False, False)
    End Sub

    ''' <summary>
    ''' Shared handler for four calc menus. It builds the item list for the clicked menu, aborts
    ''' with the PrintItemCheck message if there is one, and otherwise prints under the first item's
    ''' title.
    ''' </summary>
    Private Sub Mnucalcyuka_Click(sender As Object, e As EventArgs) Handles mnucalcyuka.Click,
        mnucalcNvalue.Click, mnucalcjisinn.Click, mnucalcquater.Click
        Dim menu As String = DirectCast(sender, ToolStripMenuItem).Name, msg As String, title As String
        Dim itemlist() As Printitemlist = {}
        Select Case menu
            Case mnucalcyuka.Name
                itemlist = YukaAreaItems()
            Case mnucalcjisinn.Name
                itemlist = JisinWeightItems()
            Case mnucalcNvalue.Name
                itemlist = NvalueItems()
            Case mnucalcquater.Name
                itemlist = QuaterValueItems()
        End Select
        msg = PrintItemCheck(itemlist)
        If msg <> "" Then
            ' The dialog title uses the control's Name, not its caption.
            WarningMsgShow(msg, menu & "データチェック", "閉じる", Me)
            Exit Sub
        End If
        If itemlist.Length > 0 Then
            title = itemlist(0).title
            ItemsPrint(title, itemlist, Me)
            CalcErrorMsgShow(title)
        End If

    End Sub

    ''' <summary>
    ''' Returns a one-element list. The result is the function-name variable, because the function
    ''' has no Return statement.
    ''' </summary>
    Private Function YukaAreaItems() As Printitemlist()
        Dim cnt As Integer = 0
        YukaAreaItems = {}
        Dim areaitem As Printitemlist = MakePrintFusezuItem(Printtype.YukaMemseki, " 床面積の算定")
        areaitem.order = 1
        areaitem.errcmd = "床面積"
        ReDim Preserve YukaAreaItems(cnt)
        YukaAreaItems.SetValue(areaitem, cnt)
    End Function

    ''' <summary>
    ''' Same one-item pattern with order 0, this time returned explicitly.
    ''' </summary>
    Private Function Rei46Items() As Printitemlist()
        Dim firstitem As Printitemlist
        Rei46Items = {}
        Dim cnt As Integer = 0
        firstitem = MakePrintFusezuItem(Printtype.EwallValue, " 耐力壁の配置と有効壁長 Ld の算定")
        firstitem.order = 0
        firstitem.errcmd = "耐力壁壁長"
        ReDim Preserve Rei46Items(cnt)
        Rei46Items.SetValue(firstitem, cnt)

        Return Rei46Items
    End Function

    ''' <summary>
    ''' Uses the multi output type. Like YukaAreaItems, it returns the function-name variable
    ''' implicitly.
    ''' </summary>
    Private Function ReiZEHItems() As Printitemlist()
        Dim zehitem As Printitemlist
        ReiZEHItems = {}
        Dim cnt As Integer = 0
        zehitem = MakePrintFusezuItem(Printtype.ZEHRei, "令46条に定める所要壁長の算定")
        zehitem.out = Outtype.multi
        zehitem.order = 0
        zehitem.errcmd = "令46条"
        ReDim Preserve ReiZEHItems(cnt)
        ReiZEHItems.SetValue(zehitem, cnt)

    End Function

End Class
