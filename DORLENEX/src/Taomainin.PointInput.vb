' Takes mouse input on the main drawing form and turns it into members. Left releases go through
' DataInPutJob and PointInputJob, which snap the click, append it to the shared m_inpos/m_inposf
' arrays through InposIncrement and advance m_clickcount. Once enough points exist,
' InputModePosSet checks and adds the member and records an undo entry. InPutLeftUpCheck,
' LengthAreaCheck, PolySelfCross, PolyLapCross and the MemberOutLineCross overloads reject zero
' length, zero area, repeated nodes and crossings before a point counts. Selection helpers store
' the picked member in m_deformmember/m_deformindex and switch m_jobmode to deforming or cutting,
' and EwallPaste and MemberCut edit stored members and push undo records.
Option Compare Text
Imports System.Drawing
Imports System.Windows.Forms
Imports dorlenex.dorlenex
Imports zenteNix
Imports taodrawdata
Imports zenteNix.taomsg
Imports System.Drawing.Drawing2D
Imports zenteNix.taogrfx
Partial Public Class Taomainin
    Inherits System.Windows.Forms.Form


    ''' <summary>
    ''' Mouse helper whose LeftUpCount, RightUp and right-drag events are handled below; rejected
    ''' clicks call its LeftUpCountDown to take the click back.
    ''' </summary>
    Private WithEvents _clsmouse As clsmouse

    ''' <summary>
    ''' Pastes a copy of the first selected wall member (m_selectmember(0), m_selectno(0)) so that
    ''' its first end lands on the clicked point, keeping its length and direction: the offset pos2
    ''' − pos1 is added to the rounded click. For example, a wall (0,0)-(910,0) pasted at (1820,455)
    ''' becomes (1820,455)-(2730,455). With no selection it returns without doing anything.
    ''' </summary>
    Friend Sub EwallPaste(p As Point)
        If m_selectmember Is Nothing OrElse m_selectmember.Count = 0 Then Return
        If m_selectno Is Nothing OrElse m_selectno.Count = 0 Then Return
        Dim member As TaoMember
        Dim index As Integer
        member = CType(m_selectmember(0), TaoMember)
        index = CType(m_selectno(0), Integer)
        Dim type As TaoMemberType
        Dim kai As Integer
        type = g_MemberProp(member).DrawTool
        kai = g_curkai - g_MemberProp(member).FirstKai
        Dim ret As String
        Dim pos As PointF
        ' The click is rounded into drawing coordinates with the precision argument 4 used
        ' throughout this file, before any check runs.
        PosRound(p, pos, 4)

        ' A non-empty message from EwallMidCheck rejects the position; the warning is shown and
        ' the whole job is cancelled before any member changes.
        ret = EwallMidCheck(pos)
        If ret <> "" Then
            WarningMsgShow(ret, "耐力壁貼り付け", "閉じる", Me)
            CancelJob()
            Return
        End If

        Dim indexsame As Integer
        Dim ewall As TaoLoadMember
        Dim Pos1, Pos2, Pos3 As PointF
        Dim Colm1, colm2 As TaoColm
        Dim Acontent As String = ""
        Dim aewall As String = ""
        Dim colmindex1, colmindex2 As Integer
        Dim amember As String
        Dim ewall2 As TaoLoadMember
        Colm1 = New TaoColm
        colm2 = New TaoColm
        amember = ""
        aewall = ""
        ' The source member is read at the offset kai (g_curkai minus the member's FirstKai),
        ' while every addition below goes to g_curkai.
        LoadMemberData(member, kai, index, ewall2)

        ' Looks for a partner member at the same endpoints on the other wall list; a non-negative
        ' indexsame means one was found.
        If m_deformmember = TaoMember.EWALL Then
            indexsame = EwallSameHinwall(g_curkai, ewall2.pos1, ewall2.pos2)
        Else
            indexsame = HinwallSameEwall(g_curkai, ewall2.pos1, ewall2.pos2)
        End If
        ' The original endpoints are kept: Pos1/Pos2 serve the partner copy and the column lookup,
        ' and Pos3 is the offset vector applied to the click.
        Pos1 = ewall2.pos1
        Pos2 = ewall2.pos2
        Pos3 = SubtractionPointF(Pos2, Pos1)

        If m_deformmember = TaoMember.EWALL Then
            ewall2.pos1 = pos
            ewall2.pos2 = AddPointF(pos, Pos3)
            ' When a PEWALL partner exists, a copy of it is added with the source wall's original
            ' endpoints Pos1/Pos2, and its undo line is built ahead of the wall's own.
            If indexsame >= 0 Then
                LoadMemberData(TaoMember.PEWALL, kai, indexsame, ewall)
                ewall.pos1 = Pos1
                ewall.pos2 = Pos2
                TaoLoadMemberAdd(TaoMember.PEWALL, g_curkai, ewall)
                MemberSort(TaoMember.PEWALL, g_curkai)
                ' Each undo line has the form "add:<code>/<g_curkai>/<SaveData>" and lines are
                ' joined by CRLF; code 9 is used here, 1 for the EWALL record and 2 for columns.
                aewall = aewall & "add:" & 9 & "/" & CStr(g_curkai) & "/" & ewall.SaveData() & vbCrLf
            End If
            TaoLoadMemberAdd(TaoMember.EWALL, g_curkai, ewall2)
            aewall = aewall & "add:" & 1 & "/" & CStr(g_curkai) & "/" & ewall2.SaveData() & vbCrLf
            MemberSort(TaoMember.EWALL, g_curkai)
        Else
            ' When the source is not EWALL, the matching EWALL is read and written back through
            ' LoadMemberDataSet and re-sorted, and aewall gets that record without an "add:"
            ' prefix.
            If indexsame >= 0 Then
                LoadMemberData(TaoMember.EWALL, kai, indexsame, ewall)
                LoadMemberDataSet(TaoMember.EWALL, kai, indexsame, ewall)
                MemberSort(TaoMember.EWALL, g_curkai)
                aewall = CStr(1) & "/" & CStr(g_curkai) & "/" & ewall.SaveData()
            End If
        End If
        ' The HASIRA members at the source ends are copied into Colm1/colm2, so any column created
        ' at a pasted end takes the data of the column at the matching source end.
        colmindex1 = SearchColmTypeMember(g_curkai, TaoMember.HASIRA, Pos1, True)
        colmindex2 = SearchColmTypeMember(g_curkai, TaoMember.HASIRA, Pos2, True)
        ColmMemberData(TaoMember.HASIRA, kai, colmindex1, Colm1)
        ColmMemberData(TaoMember.HASIRA, kai, colmindex2, colm2)

        ' A column is added at each pasted end only where SearchColmTypeMember finds none; a
        ' second column record is joined to the first with CRLF.
        If SearchColmTypeMember(g_curkai, TaoMember.HASIRA, ewall2.pos1, True) = -1 Then '柱を作る

            Colm1.pos = ewall2.pos1
            TaoColmMemberAdd(TaoMember.HASIRA, g_curkai, Colm1)
            AMEMBER = "add:" & 2 & "/" & CStr(g_curkai) & "/" & Colm1.SaveData()
        End If
        If SearchColmTypeMember(g_curkai, TaoMember.HASIRA, ewall2.pos2, True) = -1 Then '柱を作る
            colm2.pos = ewall2.pos2
            TaoColmMemberAdd(TaoMember.HASIRA, g_curkai, colm2)
            If AMEMBER <> "" Then AMEMBER = AMEMBER & vbCrLf
            AMEMBER = AMEMBER & "add:" & 2 & "/" & CStr(g_curkai) & "/" & colm2.SaveData()
        End If
        ' Wall records come first and column records after them; HASIRA is re-sorted only when a
        ' column was added, and an undo entry is pushed only when something was recorded.
        If Acontent <> "" Then Acontent = Acontent & vbCrLf
        If aewall <> "" Then Acontent = Acontent & aewall
        If AMEMBER <> "" Then
            Acontent = Acontent & vbCrLf & AMEMBER
            MemberSort(TaoMember.HASIRA, g_curkai)
        End If
        If Acontent <> "" Then
            UndoRedoAdd(Acontent)
        End If

    End Sub
    ''' <summary>
    ''' Stores the search mode and picks the rubber-band shape for it: rectangle for SearchArea,
    ''' polygon for SearchPoly and point for SearchNon. Any other mode leaves m_raber_type
    ''' unchanged. When m_searchjob is 3 the click count is reset, so a half-drawn search shape
    ''' starts again.
    ''' </summary>
    Friend Sub SearchAreaSet(area As SearchAreaType)
        m_searchmode = area
        If area = Taomainin.SearchAreaType.SearchArea Then
            m_raber_type = TaoMemberType.RECT
        ElseIf area = Taomainin.SearchAreaType.SearchPoly Then
            m_raber_type = TaoMemberType.POLY
        ElseIf area = Taomainin.SearchAreaType.SearchNon Then
            m_raber_type = TaoMemberType.POINT
        End If
        If m_searchjob = 3 Then
            m_clickcount = 0
        End If
    End Sub

    ''' <summary>
    ''' Encodes the search form's options as a number. It is 1 when optcurrentkai and optcurrentmem
    ''' are both checked, 2 for optcurrentkai only, 3 for optcurrentmem only and 4 for neither. The
    ''' value is negated when chkmark is checked, so option 3 with the mark gives -3. It returns 0
    ''' when the form is not loaded.
    ''' </summary>
    Private Function GetSearchMode() As Integer
        If FormLoaded("frmsearch") = False Then Return 0
        Dim mode As Integer = 0
        If m_searchform.optcurrentkai.Checked = True Then
            If m_searchform.optcurrentmem.Checked = True Then
                mode = 1
            Else
                mode = 2
            End If
        Else
            If m_searchform.optcurrentmem.Checked = True Then
                mode = 3
            Else
                mode = 4
            End If
        End If
        If m_searchform.chkmark.Checked = True Then
            mode = -mode
        End If
        Return mode
    End Function

    ''' <summary>
    ''' Routes a left release by how many points are already held. On the first, a point member
    ''' completes as soon as its single point is accepted. On the second, POLY rejects a
    ''' self-crossing point, and LINE, RECT and LINERECT complete once two points exist. From the
    ''' third on, the point is added and the polygon closes when it repeats the first point.
    ''' </summary>
    Private Sub DataInPutJob(e As clsmouse.UPEventArgs)
        Dim cn As Integer
        Select Case m_clickcount
            Case 0
                cn = PointInputJob(e)
                If cn = 1 Then
                    '線の形態等を固定する
                    InputModePosSet()
                End If
            Case 1
                Select Case g_curtype
                    Case TaoMemberType.POLY
                        Dim pos As PointF
                        pos = ScaleValue(e.UpPos, 4)
                        If PolySelfCross(pos) = True Then
                            Beep()
                            WarnigLabel("自己交差", Cursor.Position, Me)
                        Else
                            PointInputJob(e)
                        End If
                    Case TaoMemberType.LINE
                        Dim pos As PointF
                        pos = PointArrange(e.UpPos)
                        ' A positive X from PointArrange marks a point constrained by the line
                        ' mode; otherwise the click is snapped normally.
                        If pos.X > 0 Then
                            cn = InposIncrement(e.UpPos, pos)
                        Else
                            cn = PointInputJob(e)
                        End If

                        If cn = 2 Then
                            '線の形態等を固定する
                            InputModePosSet()
                        End If
                    Case TaoMemberType.RECT, TaoMemberType.LINERECT
                        cn = PointInputJob(e)
                        If cn = 2 Then
                            InputModePosSet()
                        End If
                End Select
            Case Is > 1
                cn = PointInputJob(e)
                ' Example: clicks A, B, C, D, A give cn = 5 and m_inposf(0) = m_inposf(4), so the
                ' figure closes; m_clickcount − 1 is the index of the point just added.
                If cn > 3 Then
                    If PointPointLength(m_inposf(0), m_inposf(m_clickcount - 1)) = 0 Then
                        InputModePosSet()
                    End If
                End If
        End Select
    End Sub

    ''' <summary>
    ''' Keeps the mouse helper's running count of left releases and shows it.
    ''' </summary>
    Private Sub _clsmouse_LeftUpCount(ByVal e As Integer) Handles _clsmouse.LeftUpCount
        m_leftup_count = e
        LeftUpCountMsg()
    End Sub


    Private Sub _clsmouse_RightDrag(ByVal e As clsmouse.DragEventArgs) Handles _clsmouse.RightDrag
    End Sub

    Private Sub _clsmouse_RightDragCancel() Handles _clsmouse.RightDragCancel
        CancelJob()
    End Sub

    Private Sub _clsmouse_RightDragUp(ByVal e As clsmouse.DragEventArgs) Handles _clsmouse.RightDragUp
    End Sub

    ''' <summary>
    ''' In job mode 0 a right click adds the nearest member crossing as an input point. When none
    ''' exists, CrossPosSearch has already cancelled and returns X = 0, so nothing is added.
    ''' </summary>
    Private Sub _clsmouse_RightUp(ByVal e As clsmouse.UPEventArgs) Handles _clsmouse.RightUp
        If m_jobmode = 0 Then
            Dim p As PointF
            p = CrossPosSearch(e.UpPos)
            If p.X > 0 Then
                Dim P2 As Point
                P2 = ClientValue(p, 3)
                InposIncrement(P2, p)
            End If
        End If
    End Sub
    ''' <summary>
    ''' Converts the click to drawing coordinates and asks TaoMemberCrossPoint for a crossing near
    ''' it. A result of 0 shows a message, cancels the job and returns an empty PointF. Callers use
    ''' X &gt; 0 as the found test.
    ''' </summary>
    Private Function CrossPosSearch(p As Point) As PointF
        Dim basePos As PointF
        basePos = ScaleValue(p, 4)
        Dim rp As PointF
        If TaoMemberCrossPoint(basePos, rp, 0) = 0 Then
            LblMsgShow("交点がありません", p)
            CancelJob()
            Return Nothing
        End If
        Return rp
    End Function

    ''' <summary>
    ''' Validates a left release before it is accepted, and every rejection calls LeftUpCountDown so
    ''' the helper's count matches the accepted points. In job mode 1 a member mark under the cursor
    ''' is sought, and a found EWALL or PEWALL joins the selection. From the second click on,
    ''' LengthAreaCheck also applies, passing the picked member for the overlap test.
    ''' </summary>
    Private Function InPutLeftUpCheck(e As clsmouse.UPEventArgs) As Boolean
        Dim clickcn As Integer = e.ClickCount
        Dim rp As Point = e.UpPos
        Dim pos As PointF = ScaleValue(rp, 4)
        If PolySelfCross(pos) = True Then
            Beep()
            WarnigLabel("自己交差", Cursor.Position, Me)
            _clsmouse.LeftUpCountDown()
            Return False
        End If
        Dim mem As TaoMember
        Dim rtn As Integer
        Dim rpf As Point
        mem = g_curmember
        rtn = -1
        Dim rcode As String = ""
        Dim memindex As Integer = -1
        If m_jobmode = 1 Then
            rtn = MarkSearch(rp, mem)
            memindex = rtn
            If memindex >= 0 AndAlso (mem = TaoMember.EWALL OrElse mem = TaoMember.PEWALL) Then
                m_selectmember.Add(mem)
                m_selectno.Add(memindex)
            End If
        End If
        If rtn = -1 Then
            PointSearch(rp, rpf, pos)
            If g_curmember = TaoMember.EYUKA OrElse g_curmember = TaoMember.EYUKA3 Then

            Else

            End If
            If m_snapmode <> SnapMode.Non Then

            End If
        End If
        If rcode <> "" Then
            WarnigLabel(rcode, Cursor.Position, Me)
            _clsmouse.LeftUpCountDown()
            Return False
        End If
        If clickcn >= 2 Then
            If LengthAreaCheck(pos, clickcn, mem, memindex) = False Then
                _clsmouse.LeftUpCountDown()
                Return False
            End If
        End If
        Return True
    End Function

    ''' <summary>
    ''' Applies only to POLY input holding at least two points. It tests the new edge from the last
    ''' point pb to P against each existing edge i→i+1. A LineCrossPoint code strictly between 2 and
    ''' 6 counts only if LineAndPoint also puts the crossing pc strictly inside 2..6 on the new
    ''' edge. For code -3 the point is rejected when pb and P both test within 1..7 against that
    ''' edge.
    ''' </summary>
    Private Function PolySelfCross(P As PointF) As Boolean
        If g_curtype <> TaoMemberType.POLY Then
            Return False
        End If
        If m_clickcount <= 1 Then
            Return False
        End If
        Dim rp As TaoLINEPOINT
        ' cnt is the index of the last accepted point, which is where the edge being drawn starts.
        Dim cnt As Integer = m_inposf.Length - 1
        Dim pb As PointF = m_inposf(cnt)
        Dim pc As PointF
        For i As Integer = 0 To m_inposf.Length - 2
            rp = LineCrossPoint(m_inposf(i), m_inposf(i + 1), pb, P, pc, 4)
            If rp > 2 AndAlso rp < 6 Then
                rp = LineAndPoint(pb, P, pc)
                If rp > 2 AndAlso rp < 6 Then Return True
            ElseIf rp = -3 Then
                rp = LineAndPoint(m_inposf(i), m_inposf(i + 1), pb)
                If rp >= 1 AndAlso rp <= 7 Then
                    rp = LineAndPoint(m_inposf(i), m_inposf(i + 1), P)
                    If rp >= 1 AndAlso rp <= 7 Then Return True
                End If
            End If
        Next
        Return False
    End Function

    ''' <summary>
    ''' Checks the point P against the earlier input; cn counts P, so m_inposf(cn − 2) is the point
    ''' before it. LINE rejects a zero length from the first point and returns at once, which skips
    ''' the member overlap test. RECT rejects an equal X or Y, so (0,0) then (0,500) fails for zero
    ''' width. POLY, from the third point, rejects a repeat of the previous point and any
    ''' PolyLapCross hit.
    ''' </summary>
    Private Function LengthAreaCheck(P As PointF, cn As Integer, member As TaoMember, index As Integer) As Boolean
        Dim p2 As PointF
        Select Case g_curtype
            Case TaoMemberType.LINE
                If PointPointLength(P, m_inposf(0)) = 0 Then
                    MsgShow("長さが０になります", "データ入力チェック", Me)
                    Return False
                End If
                Return True
            Case TaoMemberType.RECT, TaoMemberType.LINERECT
                If SingleCompare(P.X, m_inposf(0).X) = 0 OrElse SingleCompare(P.Y, m_inposf(0).Y) = 0 Then
                    MsgShow("面積が０になります", "データ入力チェック", Me)
                    Return False
                End If
            Case TaoMemberType.POLY
                If cn > 2 Then
                    If PointPointLength(P, m_inposf(cn - 2)) = 0 Then
                        MsgShow("前の節点と同じです", "データ入力チェック", Me)
                        Return False
                    End If
                    If PolyLapCross(P) = 1 Then
                        Return False
                    End If
                End If
            Case TaoMemberType.POINT
        End Select
        ' When a member was picked under the cursor, the segment from the previous point to P must
        ' not cross that member's outline.
        If index >= 0 Then

            p2 = m_inposf(cn - 2)
            Dim rtn As Integer = MemberOutLineCross(member, index, P, p2)
            If rtn = 1 Then
                MsgShow("重複する", "データ入力チェック", Me)
                Return False
            End If
        End If
        Return True
    End Function

    ''' <summary>
    ''' Reads the member at the kai offset and dispatches by its draw tool. LINE uses
    ''' LineMemberCross, LINERECT and RECT use the four edges spanned by two corners, and POLY uses
    ''' each stored edge. Other tools return 0, and 1 means a crossing.
    ''' </summary>
    Private Function MemberOutLineCross(member As TaoMember, index As Integer, Pos1 As PointF, Pos2 As PointF) As Integer
        Dim type As TaoMemberType
        type = g_MemberProp(member).DrawTool
        Dim kai As Integer = g_curkai - g_MemberProp(member).FirstKai
        Dim rtn As Integer = 0
        Select Case type
            Case TaoMemberType.LINE
                Dim mem1 As New TaoLoadMember
                LoadMemberData(member, kai, index, mem1)
                rtn = LineMemberCross(mem1, Pos1, Pos2)
            Case TaoMemberType.LINERECT
                Dim mem As New TaoLoadMember
                LoadMemberData(member, kai, index, mem)
                rtn = MemberOutLineCross(mem.Pos1, mem.Pos2, Pos1, Pos2)
            Case TaoMemberType.RECT
                Dim mem As New TaoRectMember
                RectMemberData(member, kai, index, mem)
                rtn = MemberOutLineCross(mem.Pos1, mem.Pos2, Pos1, Pos2)
            Case TaoMemberType.POLY
                Dim mem As New TaoPolyLoad
                PolyMemberData(member, kai, index, mem)
                rtn = MemberOutLineCross(mem, Pos1, Pos2)
        End Select
        Return rtn
    End Function

    ''' <summary>
    ''' Walks the rectangle from its diagonal corners: (x1,y1)→(x2,y1)→(x2,y2)→(x1,y2)→(x1,y1). For
    ''' corners (0,0) and (100,50) the edges are (0,0)-(100,0), (100,0)-(100,50), (100,50)-(0,50)
    ''' and (0,50)-(0,0). It returns 1 at the first edge with a code from 3 to 5.
    ''' </summary>
    Private Function MemberOutLineCross(memPos1 As PointF, memPos2 As PointF, Pos1 As PointF, Pos2 As PointF) As Integer
        Dim pa, pb, p As PointF
        Dim rp As TaoLINEPOINT
        pa = memPos1
        pb.X = memPos2.X
        pb.Y = pa.Y
        rp = LineCrossPoint(pa, pb, Pos1, Pos2, p, 4)
        If rp > 2 AndAlso rp < 6 Then
            Return 1
        End If
        pa = pb
        pb.Y = memPos2.Y
        rp = LineCrossPoint(pa, pb, Pos1, Pos2, p, 4)
        If rp > 2 AndAlso rp < 6 Then
            Return 1
        End If
        pa = pb
        pb.X = memPos1.X
        rp = LineCrossPoint(pa, pb, Pos1, Pos2, p, 4)
        If rp > 2 AndAlso rp < 6 Then
            Return 1
        End If
        pa = pb
        pb = memPos1
        rp = LineCrossPoint(pa, pb, Pos1, Pos2, p, 4)
        If rp > 2 AndAlso rp < 6 Then
            Return 1
        End If
        Return 0
    End Function

    ''' <summary>
    ''' Tests edges pos(i)→pos(i+1); an edge back to pos(0) is tested only when the array ends with
    ''' a copy of the first point.
    ''' </summary>
    Private Function MemberOutLineCross(mem As TaoPolyLoad, Pos1 As PointF, Pos2 As PointF) As Integer
        Dim pos() As PointF = mem.pos
        Dim rp As TaoLINEPOINT
        Dim P As PointF
        For i As Integer = 0 To pos.Length - 2
            rp = LineCrossPoint(pos(i), pos(i + 1), Pos1, Pos2, P, 4)
            If rp > 2 AndAlso rp < 6 Then
                Return 1
            End If

        Next
        Return 0
    End Function

    ''' <summary>
    ''' Once three points exist, a click on the first point passes so the polygon can close.
    ''' Otherwise P lying on an earlier edge is rejected, as is a new edge pb→P crossing one. The
    ''' loop stops before the last edge, which shares pb with the new edge.
    ''' </summary>
    Private Function PolyLapCross(P As PointF) As Integer
        Dim cnt As Integer = m_inposf.Length - 1
        Dim pb As PointF = m_inposf(cnt)
        Dim pc As PointF
        Dim rp As TaoLINEPOINT
        If cnt >= 2 Then
            If PointPointLength(P, m_inposf(0)) = 0 Then
                Return 0
            End If
        End If
        For i As Integer = 0 To cnt - 2
            rp = LineAndPoint(m_inposf(i), m_inposf(i + 1), P)
            If rp > 2 AndAlso rp < 6 Then
                MsgShow("既存辺と交叉または重複します", "多角形データの入力チェック", Me)
                Return 1
            End If

            rp = LineCrossPoint(m_inposf(i), m_inposf(i + 1), pb, P, pc, 4)
            If rp > 2 AndAlso rp < 6 Then
                rp = LineAndPoint(pb, P, pc)
                If rp > 2 AndAlso rp < 6 Then
                    MsgShow("既存辺と交叉します", "多角形データの入力チェック", Me)
                    Return 1
                End If
            End If
        Next
        Return 0
    End Function

    ''' <summary>
    ''' Returns 1 when the stored line and the segment cross and the crossing point also lies
    ''' strictly inside the segment.
    ''' </summary>
    Private Function LineMemberCross(mem As TaoLoadMember, Pos1 As PointF, Pos2 As PointF) As Integer
        Dim p As PointF
        Dim rp As TaoLINEPOINT
        rp = LineCrossPoint(mem.Pos1, mem.Pos2, Pos1, Pos2, p, 4)
        If rp > 2 AndAlso rp < 6 Then
            rp = LineAndPoint(Pos1, Pos2, p)
            If rp > 2 AndAlso rp < 6 Then
                Return 1
            End If
        End If
        Return 0
    End Function


    ''' <summary>
    ''' Handles the first click. In job mode 1 only SearchMem mode picks a member, and a miss does
    ''' nothing. A hit selects the member and moves to deforming (job mode 5), or to cutting when
    ''' iconcut is checked and the member draws as a LINE. In any other job mode idx stays -1 and
    ''' the first node is fixed.
    ''' </summary>
    Private Sub InputModeFirstJob(e As clsmouse.UPEventArgs)
        Dim rp As Point = e.UpPos
        Dim mem As TaoMember = g_curmember
        Dim idx As Integer = -1
        If m_jobmode = 1 Then
            If m_searchmode <> SearchAreaType.SearchMem Then Return
            idx = MarkSearch(rp, mem)
            If idx = -1 Then Return
        End If
        If idx >= 0 Then
            SelectMemberDraw(grfx, mem, idx)
            m_deformmember = mem
            m_deformindex = idx
            If mem = TaoMember.EWALL OrElse mem = TaoMember.PEWALL Then
                m_selectmember = New ArrayList
                m_selectno = New ArrayList
                m_selectmember.Add(mem)
                m_selectno.Add(idx)
            End If
            If m_searchmode = Taomainin.SearchAreaType.SearchMem Then
                ' With iconcut checked, a member that does not draw as LINE leaves m_jobmode
                ' unchanged; for a LINE member, iconcut is cleared before cut mode starts.
                If iconcut.Checked = False Then
                    m_jobmode = 5
                    Statusmousejob.Text = "変形する側の端点を指示ください"
                Else
                    If g_MemberProp(mem).DrawTool = TaoMemberType.LINE Then
                        iconcut.Checked = False
                        MenuSelectInMode(0)
                        m_jobmode = JOB_CUT
                        Statusmousejob.Text = "カットする位置を指示ください"
                    End If
                End If
            Else

            End If
        Else
            '最初の節点を固定
            InputModePosSet()
        End If
    End Sub

    ''' <summary>
    ''' Does the same selection as InputModeFirstJob for a member found by mark search, except that
    ''' under JOB_PARAREL it builds a parallel line with MakeParaLine instead.
    ''' </summary>
    Private Sub MarkSelected(member As TaoMember, index As Integer)
        SelectMemberDraw(grfx, member, index)
        m_deformmember = member
        m_deformindex = index
        If m_markjob = JOB_PARAREL Then
            MakeParaLine()
        Else
            If member = TaoMember.EWALL OrElse member = TaoMember.PEWALL Then
                m_selectmember = New ArrayList
                m_selectno = New ArrayList
                m_selectmember.Add(member)
                m_selectno.Add(index)
            End If
            If m_searchmode = Taomainin.SearchAreaType.SearchMem Then
                If iconcut.Checked = False Then
                    m_jobmode = 5
                    Statusmousejob.Text = "変形する側の端点を指示ください"
                Else
                    If g_MemberProp(member).DrawTool = TaoMemberType.LINE Then
                        iconcut.Checked = False
                        MenuSelectInMode(0)
                        m_jobmode = JOB_CUT
                        Statusmousejob.Text = "カットする位置を指示ください"
                    End If
                End If
            End If
        End If
    End Sub

    ''' <summary>
    ''' The cut set up by iconcut: the line member held in m_deformmember and m_deformindex is
    ''' replaced by its two pieces either side of the clicked point, which is snapped as input
    ''' points are. A point off the member or on its ends cuts nothing.
    ''' </summary>
    Private Sub MemberCut(e As clsmouse.UPEventArgs)
        Dim kai As Integer = g_curkai - g_MemberProp(m_deformmember).FirstKai
        Dim org, piece1, piece2 As TaoLoadMember
        Dim cn As Integer = PointInputJob(e)
        ' The cut goes ahead only when a point was accepted and LoadMemberData returns the same
        ' index, so org holds the stored member.
        If cn > 0 AndAlso LoadMemberData(m_deformmember, kai, m_deformindex, org) = m_deformindex Then
            ' Example: member (0,0)-(1000,0) cut at (400,0) becomes (0,0)-(400,0) and
            ' (400,0)-(1000,0); a code outside 3..5 means the point is not strictly inside.
            Dim rp As TaoLINEPOINT = LineAndPoint(org.Pos1, org.Pos2, m_inposf(cn - 1))
            If rp > 2 AndAlso rp < 6 Then
                piece1 = org : piece1.Pos2 = m_inposf(cn - 1)
                piece2 = org : piece2.Pos1 = m_inposf(cn - 1)
                ' The original is deleted before the pieces are added, and the list is re-sorted
                ' afterwards.
                MemberDel(m_deformmember, kai, m_deformindex)
                TaoLoadMemberAdd(m_deformmember, g_curkai, piece1)
                TaoLoadMemberAdd(m_deformmember, g_curkai, piece2)
                MemberSort(m_deformmember, g_curkai)
                ' "deladd:" record: the member taken away, CRLF, the two pieces put in its place.
                Dim mem As String = CInt(m_deformmember).ToString & "/"
                UndoRedoAdd("deladd:" & mem & org.SaveData & vbCrLf & mem & piece1.SaveData & " " & mem & piece2.SaveData)
            Else
                WarnigLabel("カットする位置が部材上にありません", Cursor.Position, Me)
            End If
        End If
        ' The job is cancelled in every case, including when nothing was cut.
        CancelJob()
    End Sub

    ''' <summary>
    ''' Builds a guide line through the grid-rounded click: horizontal from X = 0 to g_scaleright
    ''' for Horizon, vertical from Y = 0 to g_scaletop for Vetical. Other modes return m_clickcount
    ''' unchanged. The crossing of the guide with a member near the click is snapped through
    ''' PointSearch and added. With no crossing it shows a message, cancels and returns
    ''' m_clickcount.
    ''' </summary>
    Private Function InputPosSnapModeSet(e As clsmouse.UPEventArgs) As Integer
        Dim rp As Point = e.UpPos
        Dim pos As PointF = ScaleValue(rp, 4)
        Dim l As TaoLine

        Select Case m_snapmode
            Case SnapMode.Horizon
                Dim y As Single
                y = GridRoundY(pos.Y, g_gridny, 4)
                l.pos1.Y = y
                l.pos1.X = 0
                l.pos2.Y = y
                l.pos2.X = g_scaleright
            Case SnapMode.Vetical
                Dim x As Single
                x = GridRoundX(pos.X, g_gridnx, 4)
                l.pos1.X = x
                l.pos1.Y = 0
                l.pos2.X = x
                l.pos2.Y = g_scaletop
            Case Else
                Return m_clickcount
        End Select
        Dim rtn As Integer
        Dim base As New PointF
        ' The guide is used only when its second end has a positive X; otherwise rtn stays 0.
        If l.pos2.X > 0 Then
            If TaoMemberCrossPoint(pos, l, base, 0) = 1 Then
                rp = ClientValue(base, 3)
                Dim rp2 As Point
                PointSearch(rp, rp2, base)
                rtn = InposIncrement(rp2, base)
            Else
                LblMsgShow("交点がありません", rp)
                CancelJob()
                rtn = m_clickcount
            End If
        Else

        End If

        Return rtn
    End Function


    ''' <summary>
    ''' In Cross snap mode the crossing search is one-shot: m_oldsnap is restored whether or not a
    ''' crossing is found, and a miss returns -1 without adding a point. From the second point on,
    ''' the Horizon, Vetical and Quater line modes constrain the click through PointArrange. A
    ''' YANEMEN outside polygon input runs HakamaKosiYane once its second point is in.
    ''' </summary>
    Private Function InputPosSet(e As clsmouse.UPEventArgs) As Integer
        Dim rp As Point = e.UpPos
        Dim p As PointF
        Dim rp2 As Point
        If m_snapmode = SnapMode.Cross Then
            Dim pos As PointF = ScaleValue(rp, 4)
            If TaoMemberCrossPoint(pos, p, 0) = 0 Then
                LblMsgShow("交点がありません", rp)
                CancelJob()
                SnapModeChange(m_oldsnap)
                Return -1
            Else
                rp2 = ClientValue(p, 3)
                SnapModeChange(m_oldsnap)
            End If
        Else
            If m_clickcount >= 1 Then
                Select Case m_linemode
                    Case LineMode.Horizon, LineMode.Vetical, LineMode.Quater
                        p = PointArrange(rp)
                        rp2 = ClientValue(p, 3)
                    Case Else
                        PointSearch(rp, rp2, p)
                End Select
            Else
                PointSearch(rp, rp2, p)
            End If
        End If
        InposIncrement(rp2, p)

        If g_curmember = TaoMember.YANEMEN AndAlso m_inputpoly = False Then
            If m_clickcount = 2 Then
                HakamaKosiYane()
            End If
        End If

        Return m_clickcount

    End Function

    ''' <summary>
    ''' Grows both arrays by one, keeping their contents, so they hold m_clickcount entries and the
    ''' new point takes the old count as its index. With 2 points held, it stores at index 2 and
    ''' returns 3. m_raberpos1 moves to the new point as the rubber-band anchor.
    ''' </summary>
    Private Function InposIncrement(p As Point, pf As PointF) As Integer

        ReDim Preserve m_inpos(m_clickcount)
        ReDim Preserve m_inposf(m_clickcount)
        m_inpos(m_clickcount) = p
        m_inposf(m_clickcount) = pf
        m_clickcount += 1
        m_raberpos1 = p
        Return m_clickcount
    End Function

    ''' <summary>
    ''' Adds the member once enough points exist; a message from MemberAddCheck aborts and cancels.
    ''' One point adds a POINT column. Two points add LINE, RECT or LINERECT, and LINERECT is
    ''' auto-divided for BREAM, JIKU and JIKU2. POLY waits for more points, and other types cancel.
    ''' Three or more close a polygon only when the last point equals the first. ret "auto:" sends
    ''' the tcnt divided pieces to the undo entry.
    ''' </summary>
    Private Sub InputModePosSet()
        Dim mes As String = MemberAddCheck()
        If mes <> "" Then
            WarnigLabel(mes, Cursor.Position, Me)
            CancelJob()
            Return
        End If
        Dim ret As String = ""
        Dim auto(-1) As TaoLoadMember
        Dim autop(-1) As TaoPolyLoad
        Dim tcnt As Integer = 0
        Select Case m_clickcount
            Case 1
                If g_curtype = TaoMemberType.POINT Then
                    ret = ColmMemberAdd()
                End If
            Case 2
                Select Case g_curtype
                    Case TaoMemberType.LINE
                        ret = LineMemberAdd()
                    Case TaoMemberType.LINERECT
                        If AutoDevideable() = True Then
                            Dim pos As PointF() = InposFPoly()
                            ' InposFPoly returns an empty array when the diagonal direction does
                            ' not suit, so auto-division is skipped.
                            If pos.Length = 5 Then
                                tcnt = AutoDevideData(pos, auto, autoP, Me)
                                If tcnt > 0 Then
                                    ret = "auto:"
                                Else
                                    CancelJob()
                                End If
                            End If
                        Else
                            ret = LineRectMemberAdd()
                        End If

                    Case TaoMemberType.RECT
                        ret = RectMemberAdd()
                    Case TaoMemberType.POLY
                        Return
                    Case Else
                        CancelJob()
                        Return
                End Select
            Case Is >= 3
                If g_curtype = TaoMemberType.POLY Then
                    If PointPointLength(m_inposf(0), m_inposf(m_clickcount - 1)) = 0 Then
                        If AutoDevideable() = True Then
                            tcnt = AutoDevideData(m_inposf, auto, autoP, Me)
                            If tcnt > 0 Then
                                ret = "auto:"
                            Else
                                ret = PolyMemberAdd()
                                m_clickcount = 0
                            End If
                        Else
                            ret = PolyMemberAdd()
                            m_clickcount = 0
                        End If
                        ' After a closed polygon is added the job is cancelled, which ends that
                        ' input.
                        CancelJob()
                    Else
                        Return
                    End If
                End If
        End Select
        If ret <> "" Then
            InputMemberAddUndoSet(m_inmember, ret, tcnt, auto, autop)
        End If
    End Sub

    ''' <summary>
    ''' Builds a closed outline from the two diagonal points by Houkou's result. Result 3 uses
    ''' Point2Poly. Result 4 lists p1, (p1.X,p2.Y), p2, (p2.X,p1.Y), p1, so (0,0) and (900,600) give
    ''' (0,0),(0,600),(900,600),(900,0),(0,0). Any other result returns an empty array, first
    ''' showing a message and cancelling when not in polygon input.
    ''' </summary>
    Private Function InposFPoly() As PointF()

        Dim ret As String
        Dim p1 As PointF = m_inposf(0)
        Dim p2 As PointF = m_inposf(1)
        Select Case Houkou(p1, p2)
            Case 3
                Return Point2Poly(p1, p2)
            Case 4
                Dim pos(4) As PointF
                pos(0) = p1
                pos(1) = New PointF(p1.X, p2.Y)
                pos(2) = p2
                pos(3) = New PointF(p2.X, p1.Y)
                pos(4) = p1
                Return pos
            Case Else
                If m_inputpoly = False Then
                    ret = "根太方向が Y方向のときは、右上がり" & vbCrLf & vbCrLf & _
                           "X方向のときは、右下がり となる範囲を指定ください"
                    InformationMsgShow(ret, "自動分割データ作成", "閉じる", Me)
                    CancelJob()
                End If

        End Select
        Return New PointF() {}
    End Function

    ''' <summary>
    ''' Only BREAM, JIKU and JIKU2 are auto-divided.
    ''' </summary>
    Private Function AutoDevideable() As Boolean
        Select Case g_curmember
            Case TaoMember.BREAM, TaoMember.JIKU, TaoMember.JIKU2
                Return True
            Case Else
                Return False

        End Select


    End Function

    ''' <summary>
    ''' Snaps the click according to m_snapmode and appends it through InposIncrement, returning the
    ''' new count, or -1 when no point is found. Cross uses the nearest member crossing. CrossH and
    ''' CroosV work only while iconcross is checked; otherwise they fail. Any resulting position
    ''' with X ≤ 0 counts as a failure.
    ''' </summary>
    Private Function PointInputJob(e As clsmouse.UPEventArgs) As Integer
        Dim rp As Point = e.UpPos
        Dim pf As PointF
        Dim rtn As Boolean = False
        Dim rp2 As Point
        Select Case m_snapmode
            Case SnapMode.Cross
                pf = CrossPosSearch(rp)
                rtn = pf.X > 0
                If rtn Then rp2 = ClientValue(pf, 3)
            Case SnapMode.CrossH
                If iconcross.Checked Then
                    rp2 = rp
                    pf = JikulineCross(rp2)
                    rtn = pf.X > 0
                End If
            Case SnapMode.CroosV
                If iconcross.Checked Then
                    rp2 = rp
                    pf = JikulineCross(rp2)
                    rtn = pf.X > 0
                End If
            Case Else
                PointSearch(rp, rp2, pf)
                rtn = pf.X > 0
        End Select

        If rtn = True Then
            Return InposIncrement(rp2, pf)
        Else
            Return -1
        End If
    End Function



End Class
