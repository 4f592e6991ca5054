Imports zenteNix
Imports cyvaRia
''' <summary>
''' 屋根面作成(補助メニュー mnumakeyanemen)。現在階の屋根外周の軒ごとに勾配を設定し、
''' Clsyanemenで屋根面を作って屋根面部材(YANEMEN)として登録する。
''' </summary>
Public Class frmyosemune
    '見出し (Noはリスト側で付く)
    Private m_header() As String = {"No", "G", "X1", "Y1", "X2", "Y2", "勾配"}
    Private m_align() As String = {"l", "r", "r", "r", "r", "r", "r"}
    ''' <summary>
    ''' SUB_GROUP and SUB_KOUBAI are column indexes into these rows: 1 is the group number G and 6
    ''' is the slope.
    ''' </summary>
    Private m_txtlen() As Integer = {4, 3, 8, 8, 8, 8, 6}
    Private Const SUB_GROUP As Integer = 1
    Private Const SUB_KOUBAI As Integer = 6

    ''' <summary>
    ''' Entry gi of m_nokistart is the list row of the first eave of group gi, so eave i of that
    ''' group sits in row m_nokistart(gi)+i; cmdmake_Click depends on the row order Init produced.
    ''' </summary>
    Private m_groups As New ArrayList        'グループごとの外周データ(GroupDataSetに渡す形)
    Private m_nokistart As New ArrayList     'グループの最初の行

    Sub New()
        InitializeComponent()
    End Sub

    Private Sub frmyosemune_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        taocommon.FormFontSet(Me, 0, 0)
        If Me.Owner IsNot Nothing Then
            ' The dialog's right edge is aligned with the owner's right edge, 30 pixels below the
            ' owner's top.
            Me.Left = Me.Owner.Left + Me.Owner.Width - Me.Width
            Me.Top = Me.Owner.Top + 30
        End If
        txtkoubai.Text = g_appdata.g_yanekoubai.ToString("0.0##")
        Init()
    End Sub

    ''' <summary>
    ''' 現在階の屋根外周(グループ別)から軒の一覧を作り直す。階の切り替え時にも呼ばれる。
    ''' </summary>
    Friend Sub Init()
        m_groups = New ArrayList
        m_nokistart = New ArrayList
        Dim rows As New ArrayList
        ' The roof outline is read for floor g_curkai-2; for example, floor 3 reads outline index
        ' 1, and below floor 2 the list stays empty.
        Dim kaiindex As Integer = g_curkai - 2
        ' 軒高は下階の上端からの高さ(立面図は階高の和に足す)
        Dim level As Single = 0
        ' The base level always starts at 0 here; cmdmake_Click reads back whatever the user
        ' typed.
        txtlevel.Text = level.ToString("0.000")
        If kaiindex >= 0 Then
            Dim outline As ArrayList = MakeYaneOutLine(kaiindex)
            If outline.Count > 0 Then
                ' MakeYaneOutLine yields either one point list, whose first element is a PointF
                ' and which becomes a single group, or a list of groups; empty groups are dropped.
                If TypeName(outline(0)) = "PointF" Then
                    m_groups.Add(outline)
                Else
                    For Each g As Object In outline
                        If TypeOf g Is ArrayList AndAlso CType(g, ArrayList).Count > 0 Then m_groups.Add(g)
                    Next
                End If
            End If
        End If
        Dim koubai As Single = g_appdata.g_yanekoubai
        Dim ys As Clsyanemen
        For gi As Integer = 0 To m_groups.Count - 1
            m_nokistart.Add(rows.Count)
            ys = New Clsyanemen
            ' GroupDataSet returns the eave count n for the group, and NokiLine gives eave i's
            ' ends; each row is "group,x1,y1,x2,y2,slope", with the group counted from 1 and every
            ' slope preset to the default.
            Dim n As Integer = ys.GroupDataSet(m_groups(gi), koubai)
            For i As Integer = 0 To n - 1
                Dim p1, p2 As PointF
                ys.NokiLine(i, p1, p2)
                rows.Add((gi + 1).ToString & "," & p1.X.ToString("0.000") & "," & p1.Y.ToString("0.000") & "," &
                         p2.X.ToString("0.000") & "," & p2.Y.ToString("0.000") & "," & koubai.ToString("0.0##"))
            Next
            ' This Clsyanemen object only lists the eaves; cmdmake_Click builds a fresh one from
            ' the same group.
            ys.Dispose()
        Next
        TaoListViewReg.TaoDataSet(m_header, m_align, m_txtlen, CType(rows.ToArray(GetType(String)), String()))
    End Sub

    ''' <summary>
    ''' 選択した軒に勾配を入れる(0は水平=けらば・妻側)
    ''' </summary>
    Private Sub cmdkoubaiset_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmdkoubaiset.Click
        Dim k As Single
        ' An unreadable slope changes nothing, while 0 is accepted and makes a selected eave
        ' horizontal.
        If Not Single.TryParse(txtkoubai.Text, k) Then Exit Sub
        Dim sel() As Integer = TaoListViewReg.SelectedIndexes()
        For i As Integer = 0 To sel.Length - 1
            TaoListViewReg.SubItemDataEdit(sel(i), SUB_KOUBAI, k.ToString("0.0##"))
        Next
    End Sub

    ''' <summary>
    ''' グループごとに屋根面を作り、屋根面部材として現在階に登録する
    ''' </summary>
    Private Sub cmdmake_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmdmake.Click
        Dim level As Single
        If Not Single.TryParse(txtlevel.Text, level) Then Exit Sub
        Dim undo As String = ""
        Dim cnt As Integer = 0
        Dim msg As String = ""
        For gi As Integer = 0 To m_groups.Count - 1
            Dim ys As New Clsyanemen
            ' Messages from each group are collected and shown once, after all groups are done.
            AddHandler ys.MuneMakeError, Sub(s As Object, m As String) msg &= m & vbCrLf
            ' The group is loaded with slope 0, and then each eave's slope is taken from its list
            ' row.
            Dim n As Integer = ys.GroupDataSet(m_groups(gi), 0)
            Dim row0 As Integer = m_nokistart(gi)
            Dim k As Single
            For i As Integer = 0 To n - 1
                ' If a slope cell does not parse, TryParse leaves k at 0, so that eave is treated
                ' as horizontal.
                Single.TryParse(TaoListViewReg.GetSubItemData(row0 + i, SUB_KOUBAI), k)
                ys.NokiKoubai(i) = k
            Next
            ys.StanderdLevel = level
            ' StanderdLevel must be set before YanemenCalc, which builds the faces read below.
            ys.YanemenCalc()
            For i As Integer = 0 To ys.YanemenCount - 1
                Dim yan As Clsyanemen.Yanemen = ys.YanemenData(i)
                Dim data As TaoPolyLoad = YanemenMember(yan)
                data.F = gi + 1    'グループ番号(1から連続)
                ' Faces with no polygon or zero area are skipped, and so is any face for which
                ' PolyMemberlap returns 0 or more on this floor.
                If data.pos Is Nothing OrElse data.Area = 0 Then Continue For
                If PolyMemberlap(g_curkai, TaoMember.YANEMEN, data) >= 0 Then Continue For
                TaoPolyMemberAdd(TaoMember.YANEMEN, g_curkai, data)
                If undo <> "" Then undo &= vbCrLf
                ' The undo record holds one "add:member/floor/data" line per added face, joined by
                ' CRLF, and is pushed as a single undo step.
                undo &= "add:" & CStr(TaoMember.YANEMEN) & "/" & CStr(g_curkai) & "/" & data.SaveData
                cnt += 1
            Next
            ys.Dispose()
        Next
        ' Sorting, the undo entry and the redraw happen only when at least one face was added.
        If cnt > 0 Then
            g_appdata.g_modify = True
            MemberSort(TaoMember.YANEMEN, g_curkai)
            UndoRedoAdd(undo)
            taodrawdata.CanvasRefresh()
        End If
        If msg <> "" Then WarningMsgShow(msg, "屋根面作成", "", Me)
    End Sub

    ''' <summary>
    ''' 屋根面から部材データ。A:軒の方向 B:勾配 C:軒高 E:屋根形状、高さ・面積・重心はYanemenLevelCalc。
    ''' </summary>
    Private Function YanemenMember(ByVal yan As Clsyanemen.Yanemen) As TaoPolyLoad
        Dim data As New TaoPolyLoad
        ' With fewer than three points, the returned data has no pos, and cmdmake_Click then skips
        ' it.
        If yan.pos Is Nothing OrElse yan.pos.Length < 3 Then Return data
        Dim pos() As PointF = yan.pos
        ' 部材の多角形は始点で閉じる
        If taovalue.PointPointLength(pos(0), pos(pos.Length - 1)) > 0 Then
            ReDim Preserve pos(pos.Length)
            pos(pos.Length - 1) = pos(0)
        End If
        data.pos = pos
        data.B = yan.koubai
        data.C = yan.nokilevel
        data.E = yan.yanetype
        ' YanemenLevelCalc needs pos, B, C and E already set, so it must come last.
        YanemenLevelCalc(data)
        Return data
    End Function

    Private Sub cmdclose_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmdclose.Click
        Me.Close()
    End Sub

    Private Sub TaoListViewReg_TaoUndoClick(sender As Object, e As EventArgs) Handles TaoListViewReg.TaoUndoClick
        ' Undo and redo from the list go to the shared history, which includes the single step
        ' added by cmdmake_Click.
        taoUndoRedoJob(Clshistory.Job.UndoJob)
    End Sub

    Private Sub TaoListViewReg_TaoRedoClick(sender As Object, e As EventArgs) Handles TaoListViewReg.TaoRedoClick
        taoUndoRedoJob(Clshistory.Job.RedoJob)
    End Sub
End Class
