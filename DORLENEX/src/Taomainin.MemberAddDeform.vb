' Builds new structural members from clicked points and prepares existing members for dragging.
' Each add routine reads its points from m_inposf at m_clickcount, takes property values from
' m_propfrm and passes the new member to InPutCheck. If the check passes, it stores the member for
' the current member type and floor, sets g_modify, calls MemberSort and builds an undo/redo
' string of the form "member/floor/SaveData". Deform setup finds which handle of the member chosen
' by m_deformmember and m_deformindex lies near the click, records it in the m_raber/m_deform*
' fields and sets m_jobmode to 9. Option Compare Text makes the "=" and "<>" string tests here
' text-based, not binary.
Option Compare Text
Imports zenteNix

Partial Public Class Taomainin
    Inherits System.Windows.Forms.Form


#Region "メンバー変数"

#End Region
#Region "人力関連"

    ''' <summary>
    ''' Snaps a click onto a member intersection. In Horizon mode it builds a horizontal line at the
    ''' grid-rounded Y, from X 0 to g_scaleright. In Vetical mode it builds a vertical line at the
    ''' grid-rounded X, from Y 0 to g_scaletop. On success p is overwritten through ByRef with the
    ''' client position of the crossing. In other snap modes p is untouched and the default PointF
    ''' (0,0) comes back.
    ''' </summary>
    Private Function JikulineCross(ByRef p As Point) As PointF
        Dim clientP As PointF
        Dim line As taogrfx.TaoLine

        clientP = ScaleValue(p, 4)
        Dim outpos As PointF
        Select Case m_snapmode
            Case SnapMode.Horizon
                Dim y As Single
                y = GridRoundY(clientP.Y, g_gridny, 4)
                line.pos1.Y = y
                line.pos1.X = 0
                line.pos2.Y = y
                line.pos2.X = g_scaleright
                Exit Select
            Case SnapMode.Vetical
                Dim x As Single
                x = GridRoundX(clientP.X, g_gridnx, 4)
                line.pos1.X = x
                line.pos1.Y = 0
                line.pos2.X = x
                line.pos2.Y = g_scaletop
                Exit Select
        End Select

        ' Assigning Nothing to a PointF yields its default (0,0), which is also what the non-snap
        ' branch returns.
        outpos = Nothing
        If m_snapmode = SnapMode.Horizon OrElse m_snapmode = SnapMode.Vetical Then
            ' Only a result of exactly 1 counts as found; any other result shows the "no
            ' intersection" label and cancels the job.
            If TaoMemberCrossPoint(clientP, line, outpos, 0) = 1 Then
                p = ClientValue(outpos, 3)
                Return outpos
            Else
                LblMsgShow("交点がありません", p)
                CancelJob()
                Return Nothing
            End If
        Else
            Return outpos
        End If
    End Function

    ''' <summary>
    ''' The property form is consulted only in job mode 0; in any other mode an empty string comes
    ''' back, which callers read as "no problem".
    ''' </summary>
    Private Function MemberAddCheck() As String
        Dim msg As String
        msg = ""
        If m_jobmode = 0 Then
            msg = m_propfrm.MemberPropertyCheck()
        End If
        Return msg
    End Function

#Region "入力メンバー追加関数・データセット"
    ''' <summary>
    ''' Needs m_clickcount &gt;= 1, since it uses the last clicked point as the column position. The
    ''' return value is the undo string, or "" when nothing was added.
    ''' </summary>
    Private Function ColmMemberAdd() As String
        Dim newmember As TaoColm
        Dim msg As String
        Dim savestring As String
        Dim memberprop() As Single

        memberprop = m_propfrm.MemberProp

        newmember = MaketaoColmMember(m_inposf(m_clickcount - 1), memberprop)
        msg = ""
        ' When the current member type has an empty PropName, InPutCheck is skipped, msg stays ""
        ' and the column is added without checks.
        If g_MemberProp(g_curmember).PropName <> "" Then
            msg = InPutCheck(newmember)
        End If
        savestring = ""
        If msg = "" Then
            TaoColmMemberAdd(g_curmember, g_curkai, newmember)
            g_appdata.g_modify = True
            MemberSort(g_curmember, g_curkai)
            'Undo/Redo 新データを保存
            savestring = CStr(g_curmember) & "/" & CStr(g_curkai) & "/" & newmember.SaveData
        Else
            ' A message made only of spaces trims to "", so nothing is shown, but the column is
            ' still not added.
            msg = Trim(msg)
            If msg <> "" Then

                MsgShow(msg, "柱型データ入力チェック", Me)
            End If
        End If
        ' CancelJob runs on both success and failure, so the click input is always reset before
        ' returning.
        CancelJob()
        Return savestring
    End Function

    ''' <summary>
    ''' Needs at least two clicks; the last two points are the line ends. A direction code of 5 or
    ''' more from Houkou sends the pair through HoukouChange before the member is built.
    ''' </summary>
    Private Function LineMemberAdd() As String
        Dim newmember As TaoLoadMember
        Dim msg As String
        Dim savestring As String
        Dim p0, p1 As PointF
        Dim direction As Integer
        Dim memberprop() As Single

        memberprop = m_propfrm.MemberProp
        p0 = m_inposf(m_clickcount - 2)
        p1 = m_inposf(m_clickcount - 1)

        direction = Houkou(p0, p1)
        If direction >= 5 Then
            HoukouChange(p0, p1, True)
        End If
        newmember = MaketaoLoadMember(p0, p1, memberprop)
        msg = InPutCheck(newmember)
        savestring = ""
        If msg = "" Then
            TaoLoadMemberAdd(g_curmember, g_curkai, newmember)
            g_appdata.g_modify = True
            MemberSort(g_curmember, g_curkai)
            'Undo/Redo 新データを保存
            savestring = CStr(g_curmember) & "/" & CStr(g_curkai) & "/" & newmember.SaveData
            ' A bearing wall also needs a HASIRA column at each end. SearchColmTypeMember
            ' returning a negative index means none exists, so a column with all-zero properties
            ' is created there. Each new column adds one line "add:HASIRA/floor/SaveData" to the
            ' undo string. For example, if only p1 already has a column, addcount ends at 1 and
            ' the string has two lines.
            If g_curmember = TaoMember.EWALL OrElse g_curmember = TaoMember.PEWALL Then
                Dim addcount As Integer
                Dim index As Integer
                Dim colm As TaoColm
                Dim propdata() As Single

                ' Seven zero property values for the column made at each wall end.
                propdata = New Single() {0, 0, 0, 0, 0, 0, 0}
                addcount = 0
                index = SearchColmTypeMember(g_curkai, TaoMember.HASIRA, p0, True)
                If index < 0 Then
                    colm = MaketaoColmMember(p0, propdata)
                    TaoColmMemberAdd(TaoMember.HASIRA, g_curkai, colm)
                    savestring = savestring & vbCrLf
                    savestring = savestring & "add:" & CStr(TaoMember.HASIRA) & "/" & CStr(g_curkai) & "/" & colm.SaveData
                    addcount = addcount + 1
                End If
                index = SearchColmTypeMember(g_curkai, TaoMember.HASIRA, p1, True)
                If index < 0 Then
                    colm = MaketaoColmMember(p1, propdata)
                    TaoColmMemberAdd(TaoMember.HASIRA, g_curkai, colm)
                    savestring = savestring & vbCrLf
                    savestring = savestring & "add:" & CStr(TaoMember.HASIRA) & "/" & CStr(g_curkai) & "/" & colm.SaveData
                    addcount = addcount + 1
                End If
                ' Columns are re-sorted only when at least one was added.
                If addcount > 0 Then MemberSort(TaoMember.HASIRA, g_curkai)
            End If
        Else
            msg = Trim(msg)
            If msg <> "" Then
                'メッセージ表示
                WarnigLabel(msg, Cursor.Position, Me)
            End If
        End If
        CancelJob()
        Return savestring
    End Function
    ''' <summary>
    ''' Batch form of the line add. Lines that fail InPutCheck are skipped silently. Passing lines
    ''' are each recorded as "add:member/floor/SaveData" plus CrLf. Unlike the click version, it
    ''' adds no wall-end columns, calls no CancelJob, and registers its own undo entry instead of
    ''' returning it.
    ''' </summary>
    Private Sub LineMemberAdd(lines() As taogrfx.TaoLine)
        If lines.Length = 0 Then Exit Sub
        Dim newmember As TaoLoadMember
        Dim msg As String
        Dim savestring As String
        Dim p0, p1 As PointF
        Dim direction As Integer
        Dim i As Integer
        Dim memberprop() As Single

        memberprop = m_propfrm.MemberProp
        savestring = ""
        Dim preaddstring As String
        preaddstring = "add:" & CStr(g_curmember) & "/" & CStr(g_curkai) & "/"
        For i = 0 To lines.Length - 1
            p0 = lines(i).pos1
            p1 = lines(i).pos2

            direction = Houkou(p0, p1)
            If direction >= 5 Then
                HoukouChange(p0, p1, True)
            End If
            newmember = MaketaoLoadMember(p0, p1, memberprop)
            msg = InPutCheck(newmember)
            If msg = "" Then
                TaoLoadMemberAdd(g_curmember, g_curkai, newmember)
                g_appdata.g_modify = True
                'Undo/Redo 新データを保存
                savestring = savestring & preaddstring & newmember.SaveData & vbCrLf
            End If
        Next
        ' Sorting and the single undo entry happen only when at least one line was added; an
        ' all-failing batch leaves the undo history untouched.
        If savestring <> "" Then
            MemberSort(g_curmember, g_curkai)
            UndoRedoAdd(savestring)
        End If
    End Sub

    ''' <summary>
    ''' Adds lines using KabeTesuriProp values rather than the property form. No direction
    ''' normalization, g_modify, MemberSort or undo registration happens here. It returns each
    ''' SaveData joined by "|", with one slot per input line. A failed line leaves its slot empty,
    ''' so three lines with the middle one failing give "A||C".
    ''' </summary>
    Private Function LineMemberEdit(lines() As taogrfx.TaoLine) As String
        If lines.Length = 0 Then Return ""
        Dim newmember As TaoLoadMember
        Dim msg As String
        Dim savestring As String
        Dim p0, p1 As PointF
        Dim addstring(lines.Length - 1) As String
        Dim memberprop() As Single

        memberprop = KabeTesuriProp()
        Dim i As Integer
        For i = 0 To lines.Length - 1
            p0 = lines(i).pos1
            p1 = lines(i).pos2
            newmember = MaketaoLoadMember(p0, p1, memberprop)
            msg = InPutCheck(newmember)
            If msg = "" Then
                TaoLoadMemberAdd(g_curmember, g_curkai, newmember)
                'Undo/Redo 新データを保存
                addstring(i) = newmember.SaveData
            End If
        Next
        Return Join(addstring, "|")
    End Function

    ''' <summary>
    ''' Same flow as the click line add, but with no wall-end columns and no CancelJob, so input
    ''' state survives. Check failures appear in a dialog whose title starts with the member's
    ''' ToString.
    ''' </summary>
    Private Function LineRectMemberAdd() As String
        Dim newmember As TaoLoadMember
        Dim msg As String
        Dim savestring As String
        Dim p0, p1 As PointF
        Dim direction As Integer
        Dim memberprop() As Single

        memberprop = m_propfrm.MemberProp
        p0 = m_inposf(m_clickcount - 2)
        p1 = m_inposf(m_clickcount - 1)

        direction = Houkou(p0, p1)
        If direction >= 5 Then
            HoukouChange(p0, p1, True)
        End If
        newmember = MaketaoLoadMember(p0, p1, memberprop)
        msg = InPutCheck(newmember)
        savestring = ""
        If msg = "" Then
            TaoLoadMemberAdd(g_curmember, g_curkai, newmember)
            g_appdata.g_modify = True
            MemberSort(g_curmember, g_curkai)
            'Undo/Redo 新データを保存
            savestring = CStr(g_curmember) & "/" & CStr(g_curkai) & "/" & newmember.SaveData
        Else
            msg = Trim(msg)
            If msg <> "" Then
                MsgShow(msg, newmember.ToString & "入力チェック", Me)
            End If
        End If
        Return savestring
    End Function

    ''' <summary>
    ''' Roof face members from YANEMENUE to YANEMENMIGI are stored under the member type offset by
    ''' _PLUS3. Midpoints are removed from m_inposf before building the polygon.
    ''' </summary>
    Private Function PolyMemberAdd() As String
        Dim member As TaoMember
        Dim setmember As TaoPolyLoad
        Dim memberprop() As Single

        member = g_curmember
        If member >= TaoMember.YANEMENUE AndAlso member <= TaoMember.YANEMENMIGI Then
            member = member + _PLUS3
        End If
        memberprop = m_propfrm.MemberProp
        PolyMidPointDel(m_inposf)
        setmember = MakeTaoPolymember(m_inposf, memberprop)
        Dim arr As ArrayList
        ' The overlap check runs only when the draw-overlap menu item is checked; otherwise an
        ' empty list forces the plain add.
        If mnuDrawLap.Checked = False Then
            arr = New ArrayList
        Else
            arr = InputLapCheck(setmember)
        End If

        Dim savestring As String
        ' Exactly one overlap result replaces the clicked polygon with that overlap shape. Zero,
        ' or more than one, falls back to the polygon as clicked.
        If arr.Count = 1 Then
            savestring = LapMemberAdd(arr)
        Else
            savestring = PolyMemberAdd(member, m_inposf)
        End If
        CancelJob()
        Return savestring
    End Function

    ''' <summary>
    ''' Shared polygon add used by both the click path and LapMemberAdd. PolyArea supplies the area
    ''' together with gx and gy, which are stored with the member. propdata has one zero entry per
    ''' vertex, so a 4-point polygon gets four zeros.
    ''' </summary>
    Private Function PolyMemberAdd(mem As TaoMember, poly() As PointF) As String
        Dim area As Single
        Dim gx As Single
        Dim gy As Single
        Dim savestring As String
        Dim memdata As TaoPolyLoad
        Dim memberprop() As Single
        Dim propdata() As Single

        area = PolyArea(poly, gx, gy)
        memberprop = m_propfrm.MemberProp
        ReDim propdata(poly.Length - 1)
        memdata = MakeTaoPolymember(memberprop, area, gx, gy, poly, propdata)
        Dim pmsg As String
        pmsg = InPutCheck(memdata)
        If pmsg = "" Then
            ' Roof faces get their levels computed before they are stored.
            If mem = TaoMember.YANEMEN Then
                YanemenLevelCalc(memdata)
            End If
            TaoPolyMemberAdd(mem, g_curkai, memdata)
            g_appdata.g_modify = True
            MemberSort(mem, g_curkai)
            'Undo/Redo 新データを保存
            savestring = CStr(mem) & "/" & CStr(g_curkai) & "/" & memdata.SaveData
        Else
            pmsg = Trim(pmsg)
            If pmsg <> "" Then
                WarnigLabel(pmsg, Cursor.Position, Me)
            End If
            savestring = ""
        End If
        Return savestring
    End Function

    ''' <summary>
    ''' Rectangles normalize when the direction code is 4 or more, compared with 5 for lines. The
    ''' overlap check always runs here, whatever the menu setting.
    ''' </summary>
    Private Function RectMemberAdd() As String
        Dim newmember As TaoRectMember
        Dim p0, p1 As PointF
        Dim msg As String
        Dim savestring As String
        Dim direction As Integer
        Dim memberprop() As Single

        memberprop = m_propfrm.MemberProp
        p0 = m_inposf(m_clickcount - 2)
        p1 = m_inposf(m_clickcount - 1)

        direction = Houkou(p0, p1)
        If direction >= 4 Then
            HoukouChange(p0, p1, True)
        End If
        newmember = MakeRectMember(p0, p1, memberprop)
        Dim arr As ArrayList
        arr = InputLapCheck(newmember)
        savestring = ""

        If arr.Count = 1 Then
            savestring = LapMemberAdd(arr)
        Else
            msg = InPutCheck(newmember)

            If msg = "" Then
                TaoRectMemberAdd(g_curmember, g_curkai, newmember)
                g_appdata.g_modify = True
                MemberSort(g_curmember, g_curkai)
                'Undo/Redo 新データを保存
                savestring = CStr(g_curmember) & "/" & CStr(g_curkai) & "/" & newmember.SaveData
            Else
                ' A check message containing "/floor/" (for example "/2/" on floor 2) at a
                ' position after the start is taken as an undo string and returned. Any other
                ' message is shown as a warning.
                If msg.IndexOf("/" & CStr(g_curkai) & "/") > 0 Then
                    savestring = msg
                Else
                    msg = Trim(msg)
                    If msg <> "" Then
                        WarnigLabel(msg, Cursor.Position, Me)
                    End If
                End If
            End If
        End If
        CancelJob()
        Return savestring
    End Function

#Region "重なりメンバーの判断・追加関数"
    ''' <summary>
    ''' Uses only the first entry of the overlap list as the polygon. It applies the same _PLUS3
    ''' roof face mapping, then adds through PolyMemberAdd.
    ''' </summary>
    Private Function LapMemberAdd(arr As ArrayList) As String
        Dim mem As TaoMember
        Dim poly() As PointF

        poly = ArrayList2PointF(arr, 0)
        mem = g_curmember
        If mem >= TaoMember.YANEMENUE AndAlso mem <= TaoMember.YANEMENMIGI Then
            mem = mem + _PLUS3
        End If
        Dim savestring As String
        savestring = PolyMemberAdd(mem, poly)
        Return savestring
    End Function
#End Region

#End Region

#End Region

#Region "全屋根面にチェックが入っている時は全ての屋根面([0][1][2][4単独][4不整形][4三角]を作成する"
    ''' <summary>
    ''' Index is a position among the roof face polygons of the current floor. kaitop is the floor
    ''' relative to the type's FirstKai, so floor 2 with FirstKai 1 gives 0-based slot 1.
    ''' AutoDevideData fills the line and polygon arrays and returns a count. An undo entry prefixed
    ''' "auto:" is recorded only when that count is positive. The canvas is redrawn in every case.
    ''' </summary>
    Friend Sub YaneMenDevideYane(index As Integer)
        Dim kaitop As Integer
        Dim poly() As PointF

        kaitop = g_curkai - g_MemberProp(TaoMember.YANEMEN).FirstKai
        poly = PolyMemberData(TaoMember.YANEMEN, kaitop, index).pos
        Dim lines() As TaoLoadMember
        Dim polys() As TaoPolyLoad

        ' ReDim to -1 gives empty arrays rather than Nothing before AutoDevideData fills them.
        ReDim lines(-1)
        ReDim polys(-1)

        Dim linecount As Integer
        Dim savestring As String

        linecount = AutoDevideData(poly, lines, polys, Me)
        If linecount > 0 Then
            savestring = "auto:"
            InputMemberAddUndoSet(m_inmember, savestring, linecount, lines, polys)
        End If
        CanvasRefresh()

    End Sub

    ''' <summary>
    ''' Starts automatic roof load splitting from roof face data.
    ''' </summary>
    Private Sub Mnuaidyanedivied_Click(sender As Object, e As EventArgs) Handles mnuaidyanedivied.Click
        RaberDraw(False)

        '全屋根面にチェックが入っている時は全ての屋根面([0][1][2][4単独][4不整形][4三角]を作成する
        Dim cou As Integer
        ' A count of 0 is treated as "this floor has no roof face data".
        cou = MemberKaiMaxIndex(TaoMember.YANEMEN, g_curkai)
        ' Any current member other than YANE or YANE3 is reset to YANE here.
        If g_curmember <> TaoMember.YANE AndAlso Not (g_curmember = TaoMember.YANE3) Then
            g_curmember = TaoMember.YANE
        End If
        ' With no data, an information box is shown and picture box events are switched back on.
        ' Otherwise the roof face list form opens modeless, owned by this form, and
        ' modoreless_FormClosed handles its closing.
        If cou = 0 Then
            Dim msg As String
            msg = g_curkai.ToString & " F には屋根面データがありません"
            InformationMsgShow(msg, "屋根面データによる屋根荷重自動分割", "閉じる", Me)
            PictureBoxEvent(True)
        Else
            Dim frm As New frmyanemenlist
            AddHandler frm.FormClosed, AddressOf modoreless_FormClosed

            frm.Show(Me)
        End If
    End Sub
#End Region


    ''' <summary>
    ''' Setup depends on the drawing tool of the member type being deformed. kaitop converts the
    ''' current floor to the type's 0-based floor slot.
    ''' </summary>
    Private Sub DeformSet(p As Point)
        Dim targettype As taowood4.TaoMemberType

        targettype = g_MemberProp(m_deformmember).DrawTool
        Dim kaitop As Integer
        kaitop = g_curkai - g_MemberProp(m_deformmember).FirstKai
        Dim percent As Integer
        percent = -1

        Select Case targettype
            Case TaoMemberType.LINE, TaoMemberType.LINERECT
                Dim lmember As TaoLoadMember
                Dim maxindex As Integer
                ' LoadMemberData returns a max index; if the selected index differs from it, setup
                ' stops here and m_jobmode is left unchanged.
                maxindex = LoadMemberData(m_deformmember, kaitop, m_deformindex, lmember)
                If m_deformindex <> maxindex Then Exit Sub
                DeformLmemSet(p, lmember)
            Case TaoMemberType.POINT
                Dim member As TaoColm
                ColmMemberData(m_deformmember, kaitop, m_deformindex, member)

                ' percent starts at -1, so only HASIRA columns are tested for an attached bearing
                ' wall. For any other point type the move always proceeds.
                If m_deformmember = TaoMember.HASIRA Then
                    '耐力壁付き柱か？
                    percent = EwallColm(member.Pos, g_curkai, -1)
                End If
                ' A column carrying a bearing wall is refused: a warning is shown and the job is
                ' cancelled, since such columns move with the wall.
                If percent >= 0 Then
                    Dim msg As String

                    msg = "耐力壁付き柱は移動出来ません"
                    msg = msg & vbCrLf & "耐力壁の変形・移動で柱を移動します"
                    WarnigLabel(msg, Cursor.Position, Me)
                    CancelJob()
                    Exit Sub
                Else
                    DeformColmSet(p, member)
                End If
            Case TaoMemberType.POLY
                Dim polymember As TaoPolyLoad
                PolyMemberData(m_deformmember, kaitop, m_deformindex, polymember)
                DeformPolySet(p, polymember)
            Case TaoMemberType.RECT
                Dim rectmember As TaoRectMember
                RectMemberData(m_deformmember, kaitop, m_deformindex, rectmember)
                DeformRectSet(p, rectmember)
        End Select

        ' Reached by every branch that did not exit early, even when the type-specific setup found
        ' no handle near the click.
        m_jobmode = 9
    End Sub
#Region "DeformSet"
    '直線メンバー
    Private Sub DeformLmemSet(P As Point, member As TaoLoadMember)
        ' Tests the start, then the end, then the midpoint, each within 0.25 scaled units; the
        ' first hit wins. Grabbing the start keeps Pos2 as the fixed end with m_raber 1. Grabbing
        ' the end keeps Pos1 with m_raber 2. The midpoint stores both ends with m_raber 3, for a
        ' move. With no hit, m_raber keeps its previous value.
        Dim P0 As PointF
        Dim length As Single
        Dim dis As Integer
        Dim deformpoint As Point
        Dim raberno As Integer

        raberno = 0
        P0 = ScaleValue(P, 4)
        '始点
        length = PointPointLength(member.Pos1, P0)
        ' A SingleCompare result of 0 or less is taken as "within tolerance"; all deform setters
        ' use this test.
        dis = SingleCompare(length, 0.25F)
        If dis <= 0 Then
            deformpoint = ClientValue(member.Pos2, 3)
            m_degormorg1 = deformpoint
            m_deformtype = TaoMemberType.LINE
            raberno = 1
        Else
            '終点
            length = PointPointLength(member.Pos2, P0)
            dis = SingleCompare(length, 0.25F)
            If dis <= 0 Then
                deformpoint = ClientValue(member.Pos1, 3)
                m_degormorg1 = deformpoint
                m_deformtype = TaoMemberType.LINE
                raberno = 2
            Else
                '線上
                Dim center As PointF
                center = PointFCenter(member.Pos1, member.Pos2)
                length = PointPointLength(center, P0)
                dis = SingleCompare(length, 0.25F)
                If dis <= 0 Then
                    m_degormorg1 = ClientValue(member.Pos1, 3)
                    m_degormorg2 = ClientValue(member.Pos2, 3)
                    m_deformtype = TaoMemberType.LINE
                    raberno = 3
                End If
            End If
        End If
        If raberno = 0 Then
            WarnigLabel("変形基準不明", Cursor.Position, Me)
        Else
            m_raber = raberno
        End If
    End Sub
    '柱
    Private Sub DeformColmSet(P As Point, member As TaoColm)
        ' Sets POINT mode only when the click is within 0.25 of the column position. A miss
        ' returns quietly, with no warning and no CancelJob.
        Dim P0 As PointF
        Dim length As Single
        Dim dis As Integer

        P0 = ScaleValue(P, 4)
        length = PointPointLength(member.Pos, P0)
        dis = SingleCompare(length, 0.25F)
        If dis > 0 Then Exit Sub
        m_deformtype = TaoMemberType.POINT
    End Sub

    '屋根面、柱脚、基礎、杭、等に変形に使うコンパネ
    Private Sub DeformPolySet(P As Point, member As TaoPolyLoad)
        ' The centroid (Gx, Gy) is checked before the vertices and is marked as -1. Otherwise the
        ' first vertex within 0.25 gives a 1-based index, so a click on the third vertex gives 3.
        ' On any hit, every vertex is copied into m_defpoly in client coordinates.
        Dim P0 As PointF
        Dim length As Single
        Dim dis As Integer
        Dim raberno As Integer

        raberno = 0
        P0 = ScaleValue(P, 4)
        length = PointPointLength(member.Gx, member.Gy, P0.X, P0.Y)
        dis = SingleCompare(length, 0.25F)
        If dis <= 0 Then
            raberno = -1
        Else
            Dim i As Integer
            For i = 0 To member.pos.Length - 1
                length = PointPointLength(member.pos(i), P0)
                dis = SingleCompare(length, 0.25F)
                If dis <= 0 Then
                    raberno = i + 1
                    Exit For
                End If
            Next
        End If
        If raberno <> 0 Then
            m_defpolyindex = raberno
            Dim poly() As PointF
            poly = member.pos
            ReDim m_defpoly(poly.Length - 1)
            Dim i As Integer
            For i = 0 To poly.Length - 1
                m_defpoly(i) = ClientValue(poly(i), 3)
            Next
            m_deformtype = TaoMemberType.POLY
        End If
    End Sub

    '基礎梁 URECT
    Private Sub DeformRectSet(P As Point, member As TaoRectMember)
        ' The midpoint is tested first and sets m_raber 5. The corners follow in order: Pos1 (1),
        ' (Pos2.X, Pos1.Y) (2), Pos2 (3) and (Pos1.X, Pos2.Y) (4). For each corner, m_raberpos1
        ' gets the diagonally opposite corner as the fixed point. m_raber_rect is set in both
        ' branches, before any corner is tested.
        Dim P0 As PointF
        Dim length As Single
        Dim dis As Integer

        Dim result As Boolean
        result = False
        P0 = ScaleValue(P, 4)
        '中点
        Dim center As PointF
        center = PointFCenter(member.Pos1, member.Pos2)
        length = PointPointLength(center, P0)
        dis = SingleCompare(length, 0.25F)
        If dis <= 0 Then
            m_raber = 5
            result = True
            m_deformtype = TaoMemberType.RECT
            m_raber_rect = RectMemberRect(member)
        Else
            m_raber_rect = RectMemberRect(member)
            '始点
            center = member.Pos1
            length = PointPointLength(center, P0)
            dis = SingleCompare(length, 0.25F)
            If dis <= 0 Then
                '変形点を始点の対角に
                m_raberpos1 = ClientValue(member.Pos2, 3)
                m_deformtype = TaoMemberType.RECT
                m_raber = 1
                result = True
            Else
                ' center is changed one coordinate at a time, so it walks the corners around the
                ' rectangle starting from Pos1.
                center.X = member.Pos2.X
                length = PointPointLength(center, P0)
                ' This corner uses a 0.15 tolerance, while the other tests use 0.25.
                dis = SingleCompare(length, 0.15F)
                If dis <= 0 Then
                    '変形点を始点の対角に
                    m_raberpos1 = ClientValue(member.Pos1.X, member.Pos2.Y)
                    m_deformtype = TaoMemberType.RECT
                    result = True
                    m_raber = 2
                Else
                    center.Y = member.Pos2.Y
                    length = PointPointLength(center, P0)
                    dis = SingleCompare(length, 0.25F)
                    If dis <= 0 Then
                        '変形点を始点の対角に
                        m_raberpos1 = ClientValue(member.Pos1, 3)
                        m_deformtype = TaoMemberType.RECT
                        result = True
                        m_raber = 3
                    Else
                        center.X = member.Pos1.X
                        length = PointPointLength(center, P0)
                        dis = SingleCompare(length, 0.25F)
                        If dis <= 0 Then
                            '変形点を始点の対角に
                            m_raberpos1 = ClientValue(member.Pos2.X, member.Pos1.Y)
                            m_deformtype = TaoMemberType.RECT
                            result = True
                            m_raber = 4
                        End If
                    End If
                End If
            End If
        End If
        ' A miss on every handle shows "move point unknown" and cancels the job.
        If result = False Then
            WarnigLabel("移動点が不明", Cursor.Position, Me)
            CancelJob()
        End If
    End Sub

#End Region
    ''' <summary>
    ''' On release, the final position goes straight to DeformPosSet.
    ''' </summary>
    Private Sub DeformEnd(p As Point)

        DeformPosSet(p)
    End Sub


End Class
