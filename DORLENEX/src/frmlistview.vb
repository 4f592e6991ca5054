' Shows the line data or roof-face level data of a Clsyanemen in a list view, and draws a red
' temporary line for each selected row. DebugYanemen must supply the Clsyanemen before LineType or
' YanemenDataSet is used, since both read it. Each load resizes the form to the list's width and
' aligns it to the owner's right edge. A user close only hides the form, so it can be reused.
Imports zenteNix
Imports cyvaRia
Public Class frmlistview
    Private _clsyosemune As Clsyanemen
    ''' <summary>
    ''' Types 1 and 2 are loaded through the LineType property. Type 3 is set only by
    ''' YanemenDataSet.
    ''' </summary>
    Private m_linetype As Integer 'リストの設定（1:仮想線, 2:屋根線, 3:屋根面）

    Private lineheader() As String = {"No", "X", "Y", "L-R"} ' 項目名配列 
    Private linealign() As String = {"l", "r", "r", "t"} ' 項目位置

    Private linetxtlen() As Integer = {5, 20, 20, 32} ' 項目表示幅

    Private levelheader() As String = {"No", "X1", "Y1", "Z1", "X2", "Y2", "Z2"} ' 項目名配列
    Private levelalign() As String = {"l", "r", "r", "r", "r", "r", "r"} ' 項目位置
    Private leveltxtlen() As Integer = {5, 8, 8, 8, 8, 8, 8} ' 項目表示幅

    Private caption As String  ' 表題
    Private d() As String ' データ
    ''' <summary>
    ''' Vertices of the current roof face, used by YaneLineDraw to draw one edge per list row.
    ''' </summary>
    Private yanepos As PointF() ' 屋根面位置

    ''' <summary>
    ''' Design-time widths of the form and the list, used to keep the border around the list fixed
    ''' when the list width changes.
    ''' </summary>
    Private m_formw As Integer
    Private m_listw As Integer


    Sub New()
        '　この呼び出しは、Windows フォーム デザイナーで必要です。
        InitializeComponent()
        Me.m_formw = Me.Width
        Me.m_listw = Me.TaoListView1.Width
        Call FormFontSet(Me, 0, 0)
        ' The owner is set here, because every position computed later uses Owner.Left, Width and
        ' Top.
        Me.Owner = Taomainin
    End Sub


    ''' <summary>
    ''' リストの設定/取得（1:仮想線, 2:屋根線, 3:屋根面）
    ''' </summary>
    Friend Property LineType() As Integer
        Get
            Return m_linetype
        End Get
        Set(ByVal value As Integer)
            ' Values outside 1 to 3 are ignored without error and the current list is kept.
            If value < 1 OrElse value > 3 Then Exit Property
            m_linetype = value
            DataSet()
        End Set
    End Property

    Private Sub DataSet()
        Dim header() As String = {}
        Dim align() As String = {}
        Dim txtlen() As Integer = {}

        Select Case m_linetype
            Case 1
                Me.caption = "仮線データ"
                d = Me._clsyosemune.YaneLineData(1)
                header = lineheader
                align = linealign
                txtlen = linetxtlen
            Case 2
                Me.caption = "屋根線データ"
                d = Me._clsyosemune.YaneLineData(2)
                header = lineheader
                align = linealign
                txtlen = linetxtlen
        End Select

        ' Nothing is loaded when the type has no header (type 3 here) or there are no rows, so the
        ' previous list stays on screen.
        If header.Length > 0 AndAlso Me.d.Length > 0 Then
            Me.DataSet(header, align, txtlen, d, Me.caption)
        End If
    End Sub

    Friend Sub YanemenDataSet(ByVal index As Integer)
        Me.caption = "屋根面レベル"
        m_linetype = 3
        d = Me._clsyosemune.YanemenLevelList(index)
        If d.Length > 0 Then
            Me.DataSet(levelheader, levelalign, leveltxtlen, d, Me.caption)
            ' The polygon is refreshed only when the level list has rows, so it matches the rows
            ' shown.
            yanepos = Me._clsyosemune.YanemenPoly(index)
        End If
    End Sub

    Private Sub DataSet(ByVal header() As String, ByVal align() As String, ByVal txtlen() As Integer, ByVal d() As String, ByVal caption As String)
        Me.TaoListView1.TaoDataSet(header, align, txtlen, d)
        Me.Text = caption
        Dim w As Integer = Me.TaoListView1.TaoListViewWidth
        w -= Me.m_listw
        ' Example: list width 500, design list width 400 and design form width 450 give 500 - 400
        ' + 450 + 10 = 560.
        w += Me.m_formw + 10
        Me.Width = w
        ' The form's right edge is placed on the owner's right edge.
        Me.Left = Me.Owner.Left + Me.Owner.Width - Me.Width
    End Sub

    Private Sub frmlistview_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Call FormFontSet(Me, 0, 0)
        Me.Left = Me.Owner.Left + Me.Owner.Width - Me.Width
        Me.Top = Me.Owner.Top + 120
    End Sub

    Private Sub frmlistview_FormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles MyBase.FormClosing
        ' Only a close by the user is turned into hiding. Closes for other reasons go ahead.
        Select Case e.CloseReason
            Case CloseReason.UserClosing
                e.Cancel = True
                Me.Visible = False
                Return
        End Select
    End Sub

    ''' <summary>
    ''' 描画
    ''' </summary>
    Private Sub TaoListView1_taoItemsSelectedIndexCollection(ByVal sender As Object, ByVal indexs As System.Windows.Forms.ListView.SelectedIndexCollection) Handles TaoListView1.taoItemsSelectedIndexCollection
        '線データ
        '合計 
        Dim c As Integer = indexs.Count
        If c = 0 Then Return
        Dim index As Integer

        If Me.m_linetype = 1 OrElse Me.m_linetype = 2 Then
            Dim line1 As zenteNix.taogrfx.TaoLine
            For i As Integer = 0 To indexs.Count - 1
                index = indexs.Item(i)
                ' The list row index and the current type together select the line from the
                ' Clsyanemen.
                line1 = Me._clsyosemune.Item(index, LineType)
                Call taodrawdata.TempLine(line1.pos1, line1.pos2, Color.Red, 2, True)
            Next
        ElseIf m_linetype = 3 Then
            ' For roof faces only the first selected row is drawn.
            index = indexs.Item(0)
            Call YaneLineDraw(index)
        End If
    End Sub

    Private Sub YaneLineDraw(ByVal index As Integer)
        Dim line1 As zenteNix.taogrfx.TaoLine
        line1.pos1 = Me.yanepos(index)
        ' The last vertex connects back to vertex 0. With four vertices, index 3 draws from vertex
        ' 3 to vertex 0.
        If index < Me.yanepos.Length - 1 Then
            line1.pos2 = Me.yanepos(index + 1)
        Else
            line1.pos2 = Me.yanepos(0)
        End If
        Call taodrawdata.TempLine(line1.pos1, line1.pos2, Color.Red, 2, True)
    End Sub

    Friend WriteOnly Property DebugYanemen() As Clsyanemen
        Set(ByVal value As Clsyanemen)
            _clsyosemune = value
        End Set
    End Property


End Class
