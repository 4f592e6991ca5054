' A dialog that builds a closed outline from chosen rectangle and polygon members and then offsets
' each outline segment by its own distance. TaoListView1 lists the member entries, and selecting
' rows there fills index1 and index3 and highlights those members. Button A of that list runs
' MakeOutLine, which merges the members' lines into m_orglines and one row per segment in
' TaoListView2. The user then assigns offsets and previews them; button B of TaoListView2 runs
' OffsetCalc to build m_offsetlines and m_offsetpoly. MakeOutLine must run before the offset
' buttons, because only it allocates offsetvalue; the caller reads the results after OK sets
' ReturnFlag to 1.
Option Compare Text
Public Class frmoffset
#Region "変数定義"
    Private m_memheader As String() = {"No", "部材インデックス", "矩/多"}
    Private m_memalign As String() = {"l", "c", "c"}
    Private m_memwidth As Integer() = {4, -100, 15}

    Private m_header As String() = {"No", "線分No", "オフセット値"}
    Private m_align As String() = {"l", "c", "c"}
    Private m_width As Integer() = {4, 10, -100}
    ''' <summary>
    ''' Outline segments in polygon order, treated as a closed loop: OffsetCalc joins the last
    ''' segment back to the first.
    ''' </summary>
    Private m_orglines As zenteNix.taogrfx.TaoLine() = {}
    Private m_offsetlines As zenteNix.taogrfx.TaoLine() = {}

    ''' <summary>
    ''' One offset per entry of m_orglines, matching the rows of TaoListView2 by index; it is reset
    ''' to zeros each time MakeOutLine builds a new outline.
    ''' </summary>
    Private offsetvalue As Single()
    Private m_offsetpoly As PointF() = {}
    Private linesn As Integer
    ''' <summary>
    ''' Becomes 1 on OK and 0 on Cancel, and stays 0 if the form is closed any other way.
    ''' </summary>
    Private m_return As Integer = 0
    ''' <summary>
    ''' After Load, m_mem1 holds the smaller of the current member and its pair. RectData and
    ''' GetLines for rectangle rows read m_mem1; polygon rows use m_mem3.
    ''' </summary>
    Private m_mem1 As TaoMember
    Private m_mem3 As TaoMember
    ''' <summary>
    ''' Offset of g_curkai from the member's FirstKai, for example 5 - 3 = 2. A negative value makes
    ''' RectData and PolyData return empty lists.
    ''' </summary>
    Private m_kaiindex As Integer

    ''' <summary>
    ''' Zero-based entry numbers of the selected rectangle rows (index1) and polygon rows (index3);
    ''' they are also exposed as OrgIndex1 and OrgIndex3.
    ''' </summary>
    Private index1 As Integer() = {}
    Private index3 As Integer() = {}
#End Region
    Friend WriteOnly Property Orglines() As zenteNix.taogrfx.TaoLine()
        Set(value As zenteNix.taogrfx.TaoLine())
            m_orglines = value
            ' linesn is kept in step with the array here, because every loop bounds itself by
            ' linesn rather than by Length.
            linesn = value.Length
        End Set
    End Property
    Private Sub LineNoDraw()
        Dim s As String
        Dim p As PointF
        For i = 0 To linesn - 1
            s = "No." & (i + 1).ToString
            ' The label "No.n" sits at the midpoint of segment n-1, so the numbers match the rows
            ' in TaoListView2.
            p = taocaddata.CenterPos(m_orglines(i).pos1, m_orglines(i).pos2)
            taodrawdata.DrawText(p, s)
            taodrawdata.TempDraw(m_orglines(i).pos1, m_orglines(i).pos2, Color.Blue, 2)
        Next
        taodrawdata.CanvasRefresh()
    End Sub
    Private Sub TaoListViewLineNoSet()
        Dim pdata(0 To linesn - 1) As String
        For i = 0 To linesn - 1
            ' Every row starts at 0.000, matching the zeros in offsetvalue that MakeOutLine has
            ' just allocated.
            pdata(i) = (i + 1).ToString & ",0.000"
        Next
        TaoListView2.TaoDataSet(pdata)
    End Sub
    Friend ReadOnly Property ReturnFlag() As Integer
        Get
            Return m_return
        End Get
    End Property

    Friend ReadOnly Property OffsetLines() As zenteNix.taogrfx.TaoLine()
        Get
            Return m_offsetlines
        End Get
    End Property
    Friend ReadOnly Property OffsetPoly() As PointF()
        Get
            Return m_offsetpoly
        End Get
    End Property

    Friend ReadOnly Property OrgIndex1() As Integer()
        Get
            Return index1
        End Get
    End Property
    Friend ReadOnly Property OrgIndex3() As Integer()
        Get
            Return index3
        End Get
    End Property

    Private Sub OffsetCalc()
        ' An empty outline would make the closing step below index element -1.
        If linesn = 0 Then Return
        ReDim m_offsetlines(0 To linesn - 1)
        Dim ipoint As PointF
        Dim iret As zenteNix.taogrfx.TaoLINEPOINT
        ' Each segment is first shifted on its own by its offset, so corners no longer meet.
        For i = 0 To linesn - 1
            zenteNix.taogrfx.ParaLine(m_orglines(i).pos1, m_orglines(i).pos2, offsetvalue(i),
                                  m_offsetlines(i).pos1, m_offsetlines(i).pos2)
        Next
        ' Neighbouring segments are trimmed or extended to their intersection. For four segments,
        ' the pairs are (0,1), (1,2) and (2,3); when LineCrossPoint returns 0 or less, both ends
        ' keep their shifted positions.
        For i = 0 To linesn - 2
            iret = zenteNix.taogrfx.LineCrossPoint(m_offsetlines(i).pos1, m_offsetlines(i).pos2, m_offsetlines(i + 1).pos1, m_offsetlines(i + 1).pos2, ipoint, 4)
            If iret > 0 Then
                m_offsetlines(i).pos2 = ipoint
                m_offsetlines(i + 1).pos1 = ipoint
            End If
        Next
        ' The wrap-around pair (last, first) closes the loop.
        iret = zenteNix.taogrfx.LineCrossPoint(m_offsetlines(linesn - 1).pos1, m_offsetlines(linesn - 1).pos2, m_offsetlines(0).pos1, m_offsetlines(0).pos2, ipoint, 4)
        If iret > 0 Then
            m_offsetlines(linesn - 1).pos2 = ipoint
            m_offsetlines(0).pos1 = ipoint
        End If

        taodrawdata.CanvasRefresh()

        ' The result of this conversion becomes OffsetPoly, which is drawn as the final preview.
        m_offsetpoly = zenteNix.taogrfx.Lines2Poly(m_offsetlines, True)
        taodrawdata.TempDraw(m_offsetpoly, 0)

        taodrawdata.CanvasRefresh()
    End Sub
#Region "ＯＫ・キャンセルボタンクリック・ソフト終了"

    Private Sub cmdokclose_Click(sender As Object, e As EventArgs) Handles cmdokclose.Click
        m_return = 1
        Me.Close()
    End Sub


    Private Sub cmdcancel_Click(sender As Object, e As EventArgs) Handles cmdcancel.Click
        m_return = 0
        Me.Close()
    End Sub
#End Region
    ''' <summary>
    ''' Preview only: draws segment index shifted by its current offset in red, without storing
    ''' anything.
    ''' </summary>
    Private Sub OffsetPareLine(index As Integer)
        Dim v As Single = offsetvalue(index)
        Dim p1 As PointF
        Dim p2 As PointF
        zenteNix.taogrfx.ParaLine(m_orglines(index).pos1, m_orglines(index).pos2, v, p1, p2)
        taodrawdata.TempLine(p1, p2, Color.Red, 2, False)
    End Sub

    Private Sub frmoffset_Load(sender As Object, e As EventArgs) Handles Me.Load
        taoeventhandler.FormLabelTitleBackColor(lbltitle)
        taocommon.FormFontSet(Me, 0, 0)
        FormSizeSet(Me)

        TaoListView1.TaoHeaderInitSet(m_memheader, m_memalign, m_memwidth, True)
        TaoListView2.TaoHeaderInitSet(m_header, m_align, m_width, True)
        Me.KeyPreview = True

        zenteNix.taoeventhandler.SingleTextBoxHandlerSet(txtoffset)
        Dim msg As String = "オフセット正値は、左回り対して外とする"
        TaoListView2.TaoLabelMsg(msg, 0)

        ' The pair member is looked up before the swap, so it always comes from the member that is
        ' current on entry.
        m_kaiindex = g_curkai - g_MemberProp(g_curmember).FirstKai
        m_mem1 = g_curmember
        m_mem3 = PareMember(m_mem1)

        If m_mem1 > m_mem3 Then
            SwapTaoMember(m_mem1, m_mem3)
        End If

        MemDataSet()
    End Sub
    ''' <summary>
    ''' Rows are numbered separately per kind. For example, 2 rectangle entries and 3 polygon
    ''' entries give "1,矩", "2,矩", "1,多", "2,多", "3,多", and the selection handlers turn the number
    ''' before the comma into a zero-based index.
    ''' </summary>
    Friend Sub MemDataSet()
        Dim strf As String() = RectData()
        Dim n1 As Integer = strf.Length
        Dim strp As String() = PolyData()
        Dim n2 As Integer = strp.Length - 1

        Dim pdata(-1) As String
        Dim k As Integer = 0
        For i = 0 To strf.Length - 1
            ReDim Preserve pdata(0 To k)
            pdata(k) = (i + 1).ToString & ",矩"
            k += 1
        Next
        For i = 0 To strp.Length - 1
            ReDim Preserve pdata(0 To k)
            pdata(k) = (i + 1).ToString & ",多"
            k += 1
        Next
        TaoListView1.TaoDataSet(pdata)
    End Sub

    Private Function RectData() As String()
        Dim retn(-1) As String
        If m_kaiindex < 0 Then Return retn
        Dim maxkaiindex As Integer = MemberKaiMaxIndex(m_mem1, g_curkai)
        Dim mmember(,) As TaoRectMember = RectMemberData(m_mem1)
        ' An X of 0 at the first entry is treated as "no rectangle data", which returns an empty
        ' list.
        If mmember(m_kaiindex, 0).Pos1.X = 0 Then Return retn
        ' Converts MemberKaiMaxIndex into a last array index: -3 gives -(-3+1) = 2, and 3 gives 3
        ' - 1 = 2, so both produce three entries.
        If maxkaiindex < 0 Then
            maxkaiindex = -(maxkaiindex + 1)
        Else
            maxkaiindex -= 1
        End If
        ReDim retn(0 To maxkaiindex)
        For i = 0 To maxkaiindex
            retn(i) = "矩"
        Next
        Return retn
    End Function
    Private Function PolyData() As String()
        Dim retn(-1) As String
        If m_kaiindex < 0 Then Return retn
        Dim maxkaiindex As Integer = MemberKaiMaxIndex(m_mem3, g_curkai)
        Dim mmember(,) As TaoPolyLoad = PolyMemberData(m_mem3)
        Dim area As Single
        ' A zero area at the first entry means no polygon data; inside the loop, the first zero
        ' area stops filling.
        If mmember(m_kaiindex, 0).Area = 0 Then Return retn
        If maxkaiindex < 0 Then
            maxkaiindex = -(maxkaiindex + 1)
        Else
            maxkaiindex -= 1
        End If
        ReDim retn(0 To maxkaiindex)
        For i = 0 To maxkaiindex
            area = mmember(m_kaiindex, i).Area
            If area = 0 Then
                Exit For
            End If

            Dim kei As String = "多"
            retn(i) = kei

        Next
        Return retn
    End Function

    Private Sub frmoffset_KeyDown(sender As Object, e As KeyEventArgs) Handles Me.KeyDown
        ' KeyPreview is on, so all four arrow keys are marked handled here before any control sees
        ' them.
        If e.KeyCode = Keys.Down OrElse e.KeyCode = Keys.Up OrElse e.KeyCode = Keys.Left Then
            e.Handled = True
            Return
        End If
        If e.KeyCode = Keys.Right Then
            e.Handled = True
            Return
        End If
    End Sub

    ''' <summary>
    ''' index1 and index3 are rebuilt from scratch from the text of each selected row, then the
    ''' highlights are redrawn.
    ''' </summary>
    Private Sub TaoListView1_taoItemsSelectedIndexCollection(sender As Object, indexs As ListView.SelectedIndexCollection) Handles TaoListView1.taoItemsSelectedIndexCollection
        Dim s As String() = TaoListView1.TaoSelectedDataes
        Dim mems() As String
        Dim index As Integer
        Dim index1n As Integer
        Dim index3n As Integer
        ReDim index1(-1)
        ReDim index3(-1)
        For i = 0 To s.Length - 1
            mems = Split(s(i), ",")
            index = CInt(mems(0)) - 1
            Select Case mems(1)
                Case "矩"
                    ReDim Preserve index1(0 To index1n)
                    index1(index1n) = index
                    index1n += 1
                Case "多"
                    ReDim Preserve index3(0 To index3n)
                    index3(index3n) = index
                    index3n += 1
                Case Else

            End Select
        Next
        MemberSelectDraw()
    End Sub

    Private Sub TaoListView1_TaoButtonAClick(sender As Object, e As EventArgs) Handles TaoListView1.TaoButtonAClick
        If TaoListView1.TaoSelectedCount > 0 Then
            MakeOutLine()
        Else
            TaoListView1.TaoLabelMsg("部材が選択されていません", 1)

        End If
    End Sub


    ''' <summary>
    ''' The selection is parsed again here, so index1 and index3 match what is built even if the
    ''' selection event did not fire.
    ''' </summary>
    Private Sub MakeOutLine()
        Dim s As String() = TaoListView1.TaoSelectedDataes
        Dim lines1() As zenteNix.taogrfx.TaoLine = {}
        Dim lines2() As zenteNix.taogrfx.TaoLine
        Dim mems() As String
        Dim index As Integer
        Dim index1n As Integer = 0
        Dim index3n As Integer = 0
        For i = 0 To s.Length - 1
            mems = Split(s(i), ",")
            index = CInt(mems(0)) - 1
            Select Case mems(1)
                Case "矩"
                    ReDim Preserve index1(0 To index1n)
                    index1(index1n) = index
                    index1n += 1
                Case "多"
                    ReDim Preserve index3(0 To index3n)
                    index3(index3n) = index
                    index3n += 1
                Case Else

            End Select
        Next
        If index1n > 0 Then
            lines1 = GetLines(g_curkai, m_mem1, index1)
        End If
        If index3n > 0 Then
            lines2 = GetLines(g_curkai, m_mem3, index3)
            ' After this call, index1n holds the count returned by AddLines rather than a
            ' selection count, and the checks below rely on that.
            index1n = zenteNix.taogrfx.AddLines(lines1, lines2, 0)
        End If
        If index1n > 0 Then
            index1n = zenteNix.taogrfx.OverLapLineDel(lines1, 0)
        End If
        ' At least three segments are needed to form a closed polygon.
        If index1n > 2 Then
            taodrawdata.ReDrawJob()
            Dim p() As PointF = zenteNix.taogrfx.Lines2Poly(lines1, True)
            m_orglines = dorlenex.Poly2Taolines(p)

            linesn = m_orglines.Length
            ' A new outline discards any offsets entered for a previous one.
            ReDim offsetvalue(0 To linesn - 1)
            TaoListViewLineNoSet()
            LineNoDraw()
        End If
    End Sub
    Private Sub MemberSelectDraw()
        ' The canvas is refreshed first so that highlights from an earlier selection disappear.
        taodrawdata.CanvasRefresh()
        Dim i As Integer
        For i = 0 To index1.Length - 1
            taodrawdata.SelectMemberDraw(m_mem1, index1(i))
        Next
        For i = 0 To index3.Length - 1
            taodrawdata.SelectMemberDraw(m_mem3, index3(i))
        Next
    End Sub

    Private Sub TaoListView1_TaoButtonBClick(sender As Object, e As EventArgs) Handles TaoListView1.TaoButtonBClick
        TaoSelectAll()
    End Sub

    Private Sub TaoListView1_TaoButtonCClick(sender As Object, e As EventArgs) Handles TaoListView1.TaoButtonCClick
        TaoListView1.TaoSelectedClear()
        ' Only the selection state and the line list are cleared; m_orglines and offsetvalue keep
        ' their contents.
        ReDim index1(-1)
        ReDim index3(-1)
        taodrawdata.ReDrawJob()
        TaoListView2.TaoListViewItemsClear()
    End Sub


    Private Sub TaoListView2_TaoButtonAClick(sender As Object, e As EventArgs) Handles TaoListView2.TaoButtonAClick
        OffsetValueSet()
    End Sub
    Private Sub OffsetValueSet()
        Dim selectn As Integer = TaoListView2.TaoSelectedCount
        If selectn = 0 Then Return
        Dim value As Single = zenteNix.taovalue.taoCSng(txtoffset.Text)
        ' Row i maps to offsetvalue(i) because TaoListViewLineNoSet created the rows in segment
        ' order.
        For i = 0 To TaoListView2.taoItems.Count - 1
            If TaoListView2.taoItems(i).Selected Then
                offsetvalue(i) = value
                TaoListView2.SubItemDataEdit(i, 2, value.ToString("0.000"))
            End If
        Next
        ' Everything is redrawn so that every segment's preview reflects the current offsets, not
        ' just the edited ones.
        taodrawdata.ReDrawJob()
        LineNoDraw()
        For i = 0 To linesn - 1
            OffsetPareLine(i)
        Next

    End Sub

    Private Sub TaoListView2_TaoButtonBClick(sender As Object, e As EventArgs) Handles TaoListView2.TaoButtonBClick
        OffsetCalc()
    End Sub

#Region " 全選択ボタン処理 "

    ''' <summary>
    ''' Marks every row of TaoListView1 by painting its background a light colour with owner drawing
    ''' turned off; it does not change index1 or index3, and the list it returns is empty as built
    ''' here.
    ''' </summary>
    Public Function TaoSelectAll() As ArrayList
        Dim retdatas As New ArrayList
        With Me.TaoListView1.ListViewObj
            Dim selectindexs As New ListView.SelectedIndexCollection(Me.TaoListView1.ListViewObj)
            .OwnerDraw = False
            Dim selectcolor As Color = System.Drawing.Color.FromArgb(200, 240, 240)
            For i = 0 To .Items.Count - 1
                .Items(i).BackColor = selectcolor
            Next

        End With


        Return retdatas


    End Function
#End Region


End Class
