' Edits the coordinates of the current member on the current kai through two list views,
' optionally together with the paired member that PareMember returns. GetData builds one
' comma-separated row per line, rectangle, point or polygon, and TaoListView1 shows those rows
' under the columns HeaderAlignSet chooses; when the pair is shown, rows are tagged "矩n" or "多n"
' so a row can be traced back to its member index. Selecting a row fills the absolute text boxes,
' AbsChange turns them into module or relative values, and XYtoAbsChange turns edited values back
' before an edit click writes them into the member data. Each write stores a "def:" undo/redo
' pair, re-sorts the member and redraws the selection, and closing the form after a modification
' calls PosChangePointAdd and sets the global modify flag.
Option Compare Text

Imports zenteNix
Imports sortswap
Imports taodatacheck
Imports TaoColor
Imports taoeventhandler
Imports taocommon
Imports taoundoredo
Imports taodrawdata
Imports Clshistory

Public Class Frmpos
    ''' <summary>
    ''' HeaderAlignSet resizes m_header, m_align and m_width together to the same length in each
    ''' branch, one entry per TaoListView1 column.
    ''' </summary>
    Private m_header() As String
    Private m_align() As String
    Private m_width() As Integer
    ''' <summary>
    ''' After the swap in DataReSet, MemberChange and the Load handler, m_mem1 holds the lower of
    ''' the current member and its pair and m_mem3 the higher; both hold the same member when
    ''' PareMember returns it unchanged.
    ''' </summary>
    Private m_mem1 As TaoMember
    Private m_mem3 As TaoMember
    ''' <summary>
    ''' g_curkai minus m_mem1's FirstKai, used as the first index into the two-dimensional member
    ''' arrays; a negative value means the current kai comes before the member's first one.
    ''' </summary>
    Private m_kaiindex As Integer
    ''' <summary>
    ''' Decides which text boxes the conversion and edit routines use; it switches to m_mem3's
    ''' DrawTool when a polygon row is selected.
    ''' </summary>
    Private m_memtype As TaoMemberType
    ''' <summary>
    ''' Rows last loaded from GetData, in the same order as TaoListView1.
    ''' </summary>
    Private m_absdata() As String = New String() {}
    ''' <summary>
    ''' The member and the index within the current kai of the selected row, as decoded from its
    ''' tag; the edit routines write to this member and index.
    ''' </summary>
    Private m_selecmem As TaoMember
    Private m_selcmemindex As Integer = -1
    ''' <summary>
    ''' Selected rows in TaoListView1 and TaoListView2; -1 means nothing is selected yet.
    ''' </summary>
    Private m_view1selectindex As Integer = -1
    Private m_view2selectindex As Integer = -1
    ''' <summary>
    ''' Vertices of the selected polygon; PolyDataPointList overwrites the last element with the
    ''' first, so the ring is closed.
    ''' </summary>
    Private m_polypos() As PointF

    Public Sub New()

        ' この呼び出しは、Windows フォーム デザイナで必要です。
        InitializeComponent()

        ' InitializeComponent() 呼び出しの後で初期化を追加します。
    End Sub

    ''' <summary>
    ''' Re-reads the current member and its pair, clears both lists and reloads the rows; KaiChange
    ''' calls it. The swap must come before m_kaiindex is computed, because that value is based on
    ''' m_mem1's FirstKai.
    ''' </summary>
    Public Sub DataReSet()
        m_mem1 = g_curmember
        m_mem3 = PareMember(m_mem1)

        If m_mem1 > m_mem3 Then
            SwapTaoMember(m_mem1, m_mem3)
        End If
        TaoListView1.ListViewItemsClear()
        TaoListView2.ListViewItemsClear()
        m_kaiindex = g_curkai - g_MemberProp(m_mem1).FirstKai
        m_absdata = GetData()
        TaoListView1.DataReSet(m_absdata)
    End Sub

    ''' <summary>
    ''' Dispatches on m_mem1's DrawTool. When a distinct higher pair exists, its polygon rows are
    ''' appended after m_mem1's rows, so TaoListView1 row numbers no longer equal member indexes;
    ''' this is why those rows carry tags. The area values returned through ByRef are discarded
    ''' here, since LineRectData writes txtarea itself.
    ''' </summary>
    Private Function GetData() As String()
        Dim retdate() As String = New String() {}
        Dim area As Single
        Select Case g_MemberProp(m_mem1).DrawTool
            Case TaoMemberType.LINE
                retdate = LineData()
            Case TaoMemberType.LINERECT
                retdate = LineRectData(area)
            Case TaoMemberType.POINT
                retdate = PointData()
            Case TaoMemberType.RECT
                retdate = RectData()
            Case TaoMemberType.POLY
                retdate = PolyData(area)
        End Select
        ' When m_mem1 is itself POLY with no distinct pair, PolyData already ran in the Select
        ' above and nothing is appended.
        If m_mem3 > m_mem1 Then
            Dim polyarea As Single = 0
            Dim polydata() As String = Me.PolyData(polyarea)
            retdate = taoStringArrayMerge(retdate, polydata)
        End If

        Return retdate
    End Function

    ''' <summary>
    ''' Builds one row per line from PosData plus its length with four decimals, and writes the
    ''' running total to txtlength.
    ''' </summary>
    Private Function LineData() As String()
        Dim retdate() As String = New String() {}
        If m_kaiindex < 0 Then
            Return retdate
        End If
        Dim length As Single

        Dim maxindex As Integer
        maxindex = MemberKaiMaxIndex(m_mem1, g_curkai)

        Dim m(,) As TaoLoadMember
        m = LoadMemberData(m_mem1)
        Dim idx As Integer
        Dim totallen As Single = 0
        ' A zero Pos1.X on the first entry counts as no data for this kai, so the list stays empty
        ' and txtlength keeps its previous text.
        If m(m_kaiindex, 0).Pos1.X = 0 Then
            Return retdate
        End If
        ' Both signs of the count mean the same last index: -4 becomes 3 and 4 becomes 3. A count
        ' of 0 gives -1, so ReDim makes an empty array and the loop does not run.
        If maxindex < 0 Then
            maxindex = 0 - (maxindex + 1)
        Else
            maxindex -= 1
        End If
        ReDim retdate(maxindex)
        For idx = 0 To maxindex
            retdate(idx) = m(m_kaiindex, idx).PosData
            length = m(m_kaiindex, idx).Length
            retdate(idx) += "," & length.ToString("0.0000")
            totallen += length
        Next
        ' Example: lengths 1.5 and 2.25 show as "3.7500".
        txtlength.Text = totallen.ToString("0.0000")


        Return retdate
    End Function

    ''' <summary>
    ''' Like LineData, but each row carries its area and a 1-based "矩" tag in place of a length; the
    ''' total is written to txtarea and also returned through area. A count of 0 returns before any
    ''' data is loaded.
    ''' </summary>
    Private Function LineRectData(ByRef area As Single) As String()
        Dim retdate() As String = New String() {}


        Dim maxindex As Integer
        maxindex = MemberKaiMaxIndex(m_mem1, g_curkai)
        If maxindex = 0 Then
            Return retdate
        End If


        Dim m(,) As TaoLoadMember
        m = LoadMemberData(m_mem1)
        Dim idx As Integer
        If m(m_kaiindex, 0).Pos1.X = 0 Then
            Return retdate
        End If
        If maxindex < 0 Then
            maxindex = 0 - (maxindex + 1)
        Else
            maxindex -= 1
        End If
        Dim recarea As Single
        ReDim retdate(maxindex)
        area = 0
        For idx = 0 To maxindex
            retdate(idx) = m(m_kaiindex, idx).PosData
            recarea = m(m_kaiindex, idx).Area
            ' The third entry (idx 2) gets ",矩3"; OneMemberDraw and the delete handler subtract 1
            ' to get back 2.
            retdate(idx) += "," & recarea.ToString("0.0000") & ",矩" & (idx + 1).ToString
            area += recarea
        Next
        txtarea.Text = area.ToString("0.0000")


        Return retdate
    End Function

    ''' <summary>
    ''' Rows hold positions only, with no measure column, which matches the three-column POINT
    ''' header; the count uses the same sign normalisation as the other loaders.
    ''' </summary>
    Private Function PointData() As String()
        Dim retdate() As String
        Dim maxindex As Integer = TaoCMemberKaiMaxIndex(m_mem1, g_curkai)

        If maxindex < 0 Then
            maxindex = 0 - (maxindex + 1)
        Else
            maxindex -= 1
        End If

        Dim m(,) As TaoColm = ColmMemberData(m_mem1)

        ReDim retdate(maxindex)

        Dim idx As Integer
        For idx = 0 To maxindex
            retdate(idx) = m(m_kaiindex, idx).PosData
        Next


        Return retdate
    End Function

    ''' <summary>
    ''' Each row is built by OneRectData, so rectangle rows have the same layout as LineRectData
    ''' rows: PosData, area, "矩" tag.
    ''' </summary>
    Private Function RectData() As String()
        Dim retdate() As String = New String() {}
        If m_kaiindex < 0 Then
            Return retdate
        End If
        Dim maxindex As Integer = MemberKaiMaxIndex(m_mem1, g_curkai)
        Dim m(,) As TaoRectMember
        m = RectMemberData(m_mem1)

        If m(m_kaiindex, 0).Pos1.X = 0 Then
            Return retdate
        End If
        If maxindex < 0 Then
            maxindex = 0 - (maxindex + 1)
        Else
            maxindex -= 1
        End If

        ReDim retdate(maxindex)

        Dim idx As Integer
        For idx = 0 To maxindex
            retdate(idx) = OneRectData(m(m_kaiindex, idx), idx)
        Next


        Return retdate
    End Function

    ''' <summary>
    ''' index is 0-based and the tag is 1-based, so index 0 yields "矩1".
    ''' </summary>
    Private Function OneRectData(ByVal m As TaoRectMember, ByVal index As Integer) As String
        Dim oneline As String = m.PosData
        Dim area As Single = m.Area
        oneline += "," & area.ToString("0.0000") & ",矩" & (index + 1).ToString

        Return oneline
    End Function

    ''' <summary>
    ''' Always reads m_mem3, whichever GetData path calls it. Each row is PosData, a blank field,
    ''' the area and a 1-based "多" tag, and the summed area is returned through area.
    ''' </summary>
    Private Function PolyData(ByRef area As Single) As String()
        Dim retdate() As String = New String() {}
        If m_kaiindex < 0 Then
            Return retdate
        End If
        Dim maxindex As Integer = MemberKaiMaxIndex(m_mem3, g_curkai)
        Dim m(,) As TaoPolyLoad = PolyMemberData(m_mem3)
        Dim polyarea As Single
        ' A zero area on the first polygon is treated as no polygons for this kai.
        If m(m_kaiindex, 0).Area = 0 Then
            Return retdate
        End If
        If maxindex < 0 Then
            maxindex = 0 - (maxindex + 1)
        Else
            maxindex -= 1
        End If

        area = 0
        ReDim retdate(maxindex)
        Dim oneline As String
        Dim idx As Integer
        For idx = 0 To maxindex
            polyarea = m(m_kaiindex, idx).Area
            ' Stops at the first zero-area polygon; because the array was already sized to
            ' maxindex + 1, later entries stay Nothing.
            If polyarea = 0 Then
                Exit For
            End If
            ' The extra comma leaves the Y2 column blank, so area and tag fall under "面積" and
            ' "矩/多". The X, Y and Z lists in PosData fill the X1(Xa), Y1(Ya) and X2(Za) columns.
            oneline = m(m_kaiindex, idx).PosData & ","
            oneline += "," & polyarea.ToString("0.0000") & ",多" & (idx + 1).ToString
            area += polyarea
            retdate(idx) = oneline
        Next


        Return retdate
    End Function

    ''' <summary>
    ''' Runs when the current member changes. It exits without changing any state if the member
    ''' starts after the current kai. Otherwise it first copies TaoListView1's modified state into
    ''' the global flag, because the rows are about to be replaced.
    ''' </summary>
    Friend Sub MemberChange()
        m_kaiindex = g_curkai - g_MemberProp(g_curmember).FirstKai
        If m_kaiindex < 0 Then
            Exit Sub
        End If
        If TaoListView1.GettaoModify Then
            g_appdata.g_modify = True
        End If
        m_mem1 = g_curmember
        Me.Text = g_MemberProp(m_mem1).Name & "　変形"

        m_mem3 = PareMember(m_mem1)
        If m_mem1 > m_mem3 Then
            SwapTaoMember(m_mem1, m_mem3)
        End If
        ' Headers must be rebuilt before DataSet, because the column count depends on the pair and
        ' on the draw type.
        HeaderAlignSet()
        DataSet()
    End Sub

    Friend Sub KaiChange()
        ' Uses the existing m_mem1; DataReSet then re-reads the member and computes the index
        ' again.
        m_kaiindex = g_curkai - g_MemberProp(m_mem1).FirstKai
        If m_kaiindex < 0 Then
            Exit Sub
        End If
        If TaoListView1.GettaoModify Then

        End If
        Call DataReSet()
    End Sub

    ''' <summary>
    ''' Pair and type are decided first, because grppoly.Enabled, HeaderAlignSet and DataSet depend
    ''' on them. DataCalcSet runs last, so its area and length replace the totals that DataSet wrote
    ''' into txtarea and txtlength.
    ''' </summary>
    Private Sub frmpos_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        FormLabelTitleBackColor(lbltitle)
        m_mem1 = g_curmember
        m_mem3 = PareMember(m_mem1)

        If m_mem1 > m_mem3 Then
            SwapTaoMember(m_mem1, m_mem3)
            ' In this branch m_memtype comes from g_curmember, which is now m_mem3, and m_selecmem
            ' stays unset until a row is selected.
            m_memtype = g_MemberProp(g_curmember).DrawTool
        Else
            m_selecmem = m_mem1
            m_memtype = g_MemberProp(m_selecmem).DrawTool
            ' For an unpaired member the polygon group is disabled unless it is YANEMEN;
            ' HeaderAlignSet checks grppoly.Enabled, so TaoListView2's header is skipped too.
            If m_mem1 = m_mem3 Then
                If m_mem1 <> TaoMember.YANEMEN Then
                    grppoly.Enabled = False
                End If
            End If
        End If
        lblpoly.Text = ""
        ' Only YANEMEN enables the Z entry and its label.
        txtpolyz.Enabled = (m_mem1 = TaoMember.YANEMEN)
        lblz.Enabled = txtpolyz.Enabled
        ' A POINT member has only one position, so the second-point offset boxes are disabled.
        If m_memtype = TaoMemberType.POINT Then
            lbloff2.Enabled = False
            lbloffx2.Enabled = False
            lbloffy2.Enabled = False
            txtsetx2.Enabled = False
            txtsety2.Enabled = False
        End If
        m_kaiindex = g_curkai - g_MemberProp(m_mem1).FirstKai
        FormFontSet(Me, 0, 0)
        FormSizeSet(Me)
        HeaderAlignSet()
        SetFormSize(Me)
        ' Module mode is the default; both change buttons stay disabled until a row or vertex is
        ' selected.
        optposmodule.Checked = True
        cmdposchange.Enabled = False
        cmdpolychange.Enabled = False
        TxtBoxBackColorSet()
        DataSet()
        DataCalcSet()
    End Sub

    ''' <summary>
    ''' Chooses one of three column layouts and passes the "l", "t" and "r" alignment codes and the
    ''' widths to TaoHeaderInitSet unchanged.
    ''' </summary>
    Private Sub HeaderAlignSet()
        ' There are seven columns when a pair is shown or the member is YANEMEN. The coordinate
        ' headers also name Xa, Ya and Za, because polygon rows put their X, Y and Z lists there.
        If m_mem3 > m_mem1 OrElse m_mem1 = TaoMember.YANEMEN Then
            ReDim m_header(6)
            ReDim m_align(6)
            ReDim m_width(6)
            m_header(0) = "No"
            m_header(1) = "X1(Xa)"
            m_header(2) = "Y1(Ya)"
            m_header(3) = "X2(Za)"
            m_header(4) = "Y2"
            m_header(5) = "面積"
            m_header(6) = "矩/多"

            m_align(0) = "l" : m_width(0) = 4
            Dim idx As Integer
            For idx = 1 To 3
                m_align(idx) = "t" : m_width(idx) = -200
            Next

            For idx = 4 To 5
                m_align(idx) = "r" : m_width(idx) = 10
            Next
            m_align(6) = "l" : m_width(6) = 6
        Else
            ' Without a pair, POINT gets three columns and every other type gets six, ending in
            ' "長さ".
            Select Case g_MemberProp(m_mem1).DrawTool
                Case TaoMemberType.POINT
                    ReDim m_header(2)
                    m_header(0) = "No"
                    m_header(1) = "X"
                    m_header(2) = "Y"

                    ReDim m_align(2)
                    ReDim m_width(2)
                    m_align(0) = "l" : m_width(0) = 4
                    Dim idx As Integer
                    For idx = 1 To 2
                        m_align(idx) = "r" : m_width(idx) = 10
                    Next

                Case Else
                    ReDim m_header(5)
                    m_header(0) = "No"
                    m_header(1) = "X1"
                    m_header(2) = "Y1"
                    m_header(3) = "X2"
                    m_header(4) = "Y2"
                    m_header(5) = "長さ"

                    ReDim m_align(5)
                    ReDim m_width(5)
                    m_align(0) = "l" : m_width(0) = 4
                    Dim idx As Integer
                    For idx = 1 To 5
                        m_align(idx) = "r" : m_width(idx) = 10
                    Next
            End Select
        End If
        TaoListView1.TaoHeaderInitSet(m_header, m_align, m_width, True)
        ' The vertex list has X, Y and Z columns and is set up only while the polygon group is
        ' enabled.
        If grppoly.Enabled Then
            Dim headerstr() As String = {"No", "X", "Y", "Z"}
            Dim align() As String = {"l", "r", "r", "r"}
            Dim widthidx() As Integer = {4, -10, -10, -10}
            TaoListView2.TaoHeaderInitSet(headerstr, align, widthidx, True)
        End If
    End Sub

    ''' <summary>
    ''' Called after undo or redo. It empties the absolute and offset boxes and disables the
    ''' conversion button, so values from the previous selection cannot be converted.
    ''' </summary>
    Private Sub TextBoxClear()
        txtabsx1.Text = ""
        txtabsy1.Text = ""
        txtabsx2.Text = ""
        txtabsy2.Text = ""
        txtsetx1.Text = ""
        txtsety1.Text = ""
        txtsetx2.Text = ""
        txtsety2.Text = ""
        cmdposchange.Enabled = False
    End Sub

    ''' <summary>
    ''' Only converts edited values back into the absolute boxes; nothing is stored until
    ''' TaoListView1's edit click.
    ''' </summary>
    Private Sub cmdposchange_Click(sender As Object, e As EventArgs) Handles cmdposchange.Click
        Call XYtoAbsChange()
    End Sub


    ''' <summary>
    ''' Colours the six editable offset boxes with sngColor.
    ''' </summary>
    Private Sub TxtBoxBackColorSet()
        Dim m() As TextBox = {txtsetx1, txtsety1,
                            txtsetx2, txtsety2,
             txtpolysetx, txtpolysety}
        Dim idx As Integer
        For idx = 0 To m.Length - 1
            m(idx).BackColor = sngColor
        Next
    End Sub


    ''' <summary>
    ''' If the list reports a modification, PosChangePointAdd runs once for m_mem1 and once for
    ''' m_mem3 when it differs. The form size is saved in every case.
    ''' </summary>
    Private Sub frmpos_FormClosing(sender As Object, e As FormClosingEventArgs) Handles Me.FormClosing
        If TaoListView1.GettaoModify Then
            Call PosChangePointAdd(m_mem1)
            If m_mem1 <> m_mem3 Then
                Call PosChangePointAdd(m_mem3)
            End If
            g_appdata.g_modify = True
        End If
        SaveFormSize(Me)
    End Sub

    ''' <summary>
    ''' Resets polygon editing when a non-polygon row is selected; ReDim with -1 leaves m_polypos
    ''' empty.
    ''' </summary>
    Private Sub PolyGroupFalse()
        grppoly.Enabled = False
        TaoListView2.ListViewItemsClear()
        txtpolyx.Text = ""
        txtpolyy.Text = ""
        txtpolysetx.Text = ""
        txtpolysety.Text = ""
        ReDim m_polypos(-1)
    End Sub

    ''' <summary>
    ''' Converts txtpx and txtpy to absolute first, so the X, Y and Z written into the vertex row
    ''' are absolute values. The first and last rows are the same vertex of the closed ring, so
    ''' editing either one edits both: with 5 rows, selecting row 0 also rewrites row 4. Nothing
    ''' reaches the member until TaoListView2's edit click.
    ''' </summary>
    Private Sub cmdpolychange_Click(sender As Object, e As EventArgs) Handles cmdpolychange.Click
        Call XYtoAbsChange()
        Dim data() As String = {txtpolyx.Text, txtpolyy.Text, txtpolyz.Text}
        Dim lastline As Integer = TaoListView2.taoItems.Count - 1
        TaoListView2.DataEdit(data, m_view2selectindex)
        If m_view2selectindex = 0 Then
            TaoListView2.DataEdit(data, lastline)
        ElseIf m_view2selectindex = lastline Then
            TaoListView2.DataEdit(data, 0)
        End If
    End Sub

    Private Sub txtset_MouseLeave(sender As Object, e As EventArgs) Handles txtsetx1.MouseLeave, txtsetx2.MouseLeave,
                                                                txtsety1.MouseLeave, txtsety2.MouseLeave,
                                                                txtpolysetx.MouseLeave, txtpolysety.MouseLeave,
                                                                txtpolyz.MouseLeave
        ' Leaving any offset box clears the hint label.
        lblpoly.Text = ""


    End Sub

    ''' <summary>
    ''' Converts the absolute boxes into the display mode, X first and then Y.
    ''' </summary>
    Private Sub AbsChange()
        Call AbsXChange()
        Call AbsYChange()
    End Sub


    ''' <summary>
    ''' For each non-empty absolute box, writes the converted value into both the offset box and the
    ''' matching entry box. Module mode uses AbsPos2ModuleX. Relative mode subtracts g_module * 3
    ''' and then applies To45Adust(…, 4): with g_module 1000, 3500 becomes 500 before rounding. With
    ''' optabs checked nothing is written. The text must parse as Single.
    ''' </summary>
    Private Sub AbsXChange()
        Dim mo() As TextBox = New TextBox() {}
        Dim ms() As TextBox = New TextBox() {}
        Dim m() As TextBox = New TextBox() {}
        Select Case m_memtype
            Case TaoMemberType.POINT
                mo = {txtabsx1}
                ms = {txtsetx1}
                m = {txtx1}
            Case TaoMemberType.LINE,
                TaoMemberType.RECT,
                TaoMemberType.LINERECT
                mo = {txtabsx1, txtabsx2}
                ms = {txtsetx1, txtsetx2}
                m = {txtx1, txtx2}
            Case TaoMemberType.POLY
                mo = {txtpolyx}
                ms = {txtpolysetx}
                m = {txtpx}
        End Select
        Dim idx As Integer
        Dim value As Single
        For idx = 0 To mo.Length - 1
            If mo(idx).Text <> "" Then
                value = CSng(mo(idx).Text)
                Select Case True
                    Case optposmodule.Checked

                        value = AbsPos2ModuleX(value)
                        ms(idx).Text = value.ToString
                        m(idx).Text = value.ToString
                    Case optposrelative.Checked
                        value -= g_module * 3
                        value = To45Adust(value, 4)
                        ms(idx).Text = value.ToString
                        m(idx).Text = value.ToString
                End Select
            End If
        Next

    End Sub

    ''' <summary>
    ''' The reverse of AbsChange: entry boxes to absolute boxes, X first and then Y.
    ''' </summary>
    Private Sub XYtoAbsChange()
        Call XtoAbsChange()
        Call YtoAbsChange()
    End Sub

    ''' <summary>
    ''' Reads the entry boxes and writes absolute X. Abs mode copies the text, module mode passes it
    ''' to ModulePosX, and relative mode uses RelativePosXArrange(value, 0). Empty boxes are
    ''' skipped, so their absolute boxes keep their old text.
    ''' </summary>
    Private Sub XtoAbsChange()
        Dim m() As TextBox = New TextBox() {}
        Dim mset() As TextBox = New TextBox() {}

        Select Case m_memtype
            Case TaoMemberType.POINT
                mset = {txtabsx1}
                m = {txtx1}
            Case TaoMemberType.LINE,
                TaoMemberType.RECT,
                TaoMemberType.LINERECT
                mset = {txtabsx1, txtabsx2}
                m = {txtx1, txtx2}
            Case TaoMemberType.POLY
                mset = {txtpolyx}
                m = {txtpx}
        End Select
        Dim idx As Integer
        Dim value As Single

        For idx = 0 To m.Length - 1
            If m(idx).Text <> "" Then
                value = CSng(m(idx).Text)
                Select Case True
                    Case optabs.Checked
                        mset(idx).Text = m(idx).Text
                    Case optposmodule.Checked
                        value = ModulePosX(m(idx).Text)
                        mset(idx).Text = value.ToString
                    Case optposrelative.Checked
                        mset(idx).Text = RelativePosXArrange(value, 0)
                End Select
            End If
        Next
    End Sub

    ''' <summary>
    ''' The Y counterpart of XtoAbsChange, using ModulePosY and RelativePosYArrange.
    ''' </summary>
    Private Sub YtoAbsChange()
        Dim m() As TextBox = New TextBox() {}
        Dim mset() As TextBox = New TextBox() {}

        Select Case m_memtype
            Case TaoMemberType.POINT
                mset = {txtabsy1}
                m = {txty1}
            Case TaoMemberType.LINE,
                TaoMemberType.RECT,
                TaoMemberType.LINERECT
                mset = {txtabsy1, txtabsy2}
                m = {txty1, txty2}
            Case TaoMemberType.POLY
                mset = {txtpolyy}
                m = {txtpy}
        End Select
        Dim idx As Integer
        Dim value As Single

        For idx = 0 To m.Length - 1
            If m(idx).Text <> "" Then
                value = CSng(m(idx).Text)
                Select Case True
                    Case optabs.Checked
                        mset(idx).Text = m(idx).Text
                    Case optposmodule.Checked
                        value = ModulePosY(m(idx).Text)
                        mset(idx).Text = value.ToString
                    Case optposrelative.Checked
                        mset(idx).Text = RelativePosYArrange(value, 0)
                End Select
            End If
        Next
    End Sub

    ''' <summary>
    ''' Mirrors AbsXChange for Y. Relative mode subtracts g_module * 3 but does not apply To45Adust,
    ''' so Y keeps the plain difference.
    ''' </summary>
    Private Sub AbsYChange()
        Dim mo() As TextBox = New TextBox() {}
        Dim ms() As TextBox = New TextBox() {}
        Dim m() As TextBox = New TextBox() {}
        Select Case m_memtype
            Case TaoMemberType.POINT
                mo = {txtabsy1}
                ms = {txtsety1}
                m = {txty1}
            Case TaoMemberType.LINE,
                TaoMemberType.RECT,
                TaoMemberType.LINERECT
                mo = {txtabsy1, txtabsy2}
                ms = {txtsety1, txtsety2}
                m = {txty1, txty2}
            Case TaoMemberType.POLY
                mo = {txtpolyy}
                ms = {txtpolysety}
                m = {txtpy}
        End Select
        Dim idx As Integer
        Dim value As Single
        For idx = 0 To mo.Length - 1
            If mo(idx).Text <> "" Then
                value = CSng(mo(idx).Text)
                Select Case True
                    Case optposmodule.Checked
                        value = AbsPos2ModuleY(value)
                        ms(idx).Text = value.ToString
                        m(idx).Text = value.ToString
                    Case optposrelative.Checked
                        value -= g_module * 3
                        ms(idx).Text = value.ToString
                        m(idx).Text = value.ToString
                End Select
            End If
        Next
    End Sub

    ''' <summary>
    ''' Reloads rows without clearing either list; MemberChange and the Load handler use it.
    ''' </summary>
    Friend Sub DataSet()
        m_absdata = GetData()
        TaoListView1.TaoDataSet(m_absdata)
    End Sub

    ''' <summary>
    ''' Fills weight, area and length for m_mem1 only. The weight uses g_curkai, while area and
    ''' length use the relative m_kaiindex.
    ''' </summary>
    Private Sub DataCalcSet()
        Dim w As Integer = MemberDeadLoad(g_curkai, m_mem1)
        txtwei.Text = w.ToString
        Dim a As Single = MemberArea(m_mem1, m_kaiindex)
        txtarea.Text = a.ToString("0.0000")
        Dim l As Single = MemberLength(m_mem1, m_kaiindex)
        txtlength.Text = l.ToString("0.0000")
    End Sub

    ''' <summary>
    ''' Runs the undo job and then clears the boxes, because the previous selection may no longer
    ''' match the data.
    ''' </summary>
    Private Sub TaoListView1_TaoUndoClick(sender As Object, e As EventArgs) Handles TaoListView1.TaoUndoClick
        Dim hist As Clshistory.Job
        hist = Clshistory.Job.UndoJob
        Call taoUndoRedoJob(hist)
        TextBoxClear()
    End Sub

    Private Sub TaoListView1_TaoRedoClick(sender As Object, e As EventArgs) Handles TaoListView1.TaoRedoClick
        Dim hist As Clshistory.Job
        hist = Clshistory.Job.RedoJob
        Call taoUndoRedoJob(hist)
        TextBoxClear()
    End Sub

    ''' <summary>
    ''' Collects member indexes for both kinds of rows and passes them to UndoDelSet in one call.
    ''' For an unpaired member the row index is the member index. For a pair the tag decides: "多2"
    ''' adds 1 to polyidx, "矩1" adds 0 to recidx. An empty selection does nothing.
    ''' </summary>
    Private Sub TaoListView1_taoItemDeleteIndex(sender As Object, e As ListView.SelectedIndexCollection) Handles TaoListView1.taoItemDeleteIndex
        Dim lastline As Integer = e.Count
        If lastline = 0 Then
            Exit Sub
        End If
        Dim recidx As New ArrayList
        Dim polyidx As New ArrayList
        For idx = 0 To lastline - 1
            Dim index As Integer = e(idx)
            If m_mem1 = m_mem3 Then

                recidx.Add(index)
            Else
                Dim onezeileneu As String = TaoListView1.GetOneLineData(index)
                Dim data() As String = Split(onezeileneu, ",")
                onezeileneu = data(data.Length - 1)
                ' Substring(1) drops the tag character, and the rest converts implicitly to
                ' Integer, so "矩12" yields 12.
                index = onezeileneu.Substring(1)
                Select Case onezeileneu.Substring(0, 1)
                    Case "矩"

                        recidx.Add(index - 1)
                    Case "多"

                        polyidx.Add(index - 1)
                End Select
            End If
        Next
        UndoDelSet(m_mem1, recidx, m_mem3, polyidx)

    End Sub

    Private Sub TaoListView1_taoItemsSelectedIndexCollection(sender As Object, indexs As ListView.SelectedIndexCollection) Handles TaoListView1.taoItemsSelectedIndexCollection
        Dim lastline As Integer = indexs.Count
        ' Only a single selected row is handled.
        If lastline <> 1 Then
            Exit Sub
        End If
        Dim index As Integer = indexs(0)

        Call taoListViewSelectMemberDraw(index)

        Dim f As Boolean = lastline = 1
        grphenkan.Enabled = f
        grppoly.Enabled = f
        m_view1selectindex = index
        Dim data As String = TaoListView1.GetOneLineData(m_view1selectindex)
        ' Only polygon rows contain ";", because their X, Y and Z fields are ";"-joined vertex
        ' lists; those rows go to the vertex list.
        If data.IndexOf(";") > 0 Then
            PolyDataPointList(data)
        Else

            DataPointList(data)
        End If
        AbsChange()
        cmdposchange.Enabled = f
    End Sub


    ''' <summary>
    ''' Writes the vertex list back to the selected polygon. It snapshots SaveData for undo,
    ''' rebuilds positions and Z from the "X,Y,Z" rows, recomputes the area with PolyArea, stores
    ''' and sorts the polygon, snapshots again for redo and records the pair. kaiindex is recomputed
    ''' from m_selecmem's FirstKai, because the two members may start on different kai.
    ''' </summary>
    Private Sub PolyEdit2Listview1()
        Dim pl As New TaoPolyLoad
        Dim kaiindex As Integer = g_curkai - g_MemberProp(m_selecmem).FirstKai
        PolyMemberData(m_selecmem, kaiindex, m_selcmemindex, pl)

        Dim undohist As String = m_selecmem & "/" & g_curkai & "/" & pl.SaveData
        Dim aryone() As String = TaoListView2.GetItemDataes

        Dim lastline As Integer = aryone.Length
        Dim poxitinoary() As PointF
        Dim onepos() As String
        ReDim poxitinoary(lastline - 1)
        Dim zary(lastline) As Single
        For idx = 0 To lastline - 1
            onepos = Split(aryone(idx), ",")
            poxitinoary(idx).X = onepos(0)
            poxitinoary(idx).Y = onepos(1)
            zary(idx) = onepos(2)
        Next
        pl.Area = PolyArea(poxitinoary, pl.Gx, pl.Gy)
        pl.pos = poxitinoary
        pl.Z = zary
        PolyMemberDataSet(m_selecmem, kaiindex, m_selcmemindex, pl)
        MemberSort(m_selecmem, g_curkai)
        Dim data As String = pl.SaveData
        Dim redohist As String = m_selecmem & "/" & g_curkai & "/" & data
        ' Each half has the form member/kai/SaveData; the undo and redo halves are joined by CrLf
        ' behind "def:".
        taoundoredo.UndoRedoAdd(("def:" & undohist & vbCrLf & redohist))
        ' A paired polygon's list row is not its member index: the row is passed, as a copy.
        Call OneMemberDraw((m_view1selectindex))
    End Sub

    ''' <summary>
    ''' Fills the polygon boxes from the selected vertex, converts them, and highlights the edge to
    ''' the next vertex. The last row repeats the first, so from the last row the edge runs to row
    ''' 1: with 5 rows, row 4 pairs with row 1. Only the first selected index is used.
    ''' </summary>
    Private Sub TaoListView2_taoItemsSelectedIndexCollection(sender As Object, indexs As ListView.SelectedIndexCollection) Handles TaoListView2.taoItemsSelectedIndexCollection
        Dim lastline As Integer = TaoListView2.taoItems.Count - 1

        Dim index As Integer = indexs(0)
        Dim ondatastr As String = TaoListView2.GetOneLineData(index)
        Dim ondata() As String = Split(ondatastr, ",")
        txtpolyx.Text = ondata(0)
        txtpolyy.Text = ondata(1)
        txtpolyz.Text = ondata(2)

        m_view2selectindex = index
        Call AbsChange()

        Call CanvasRefresh()
        Dim ll(1) As PointF
        ll(0) = New PointF(CSng(ondata(0)), CSng(ondata(1)))
        If index < lastline Then

            ondatastr = TaoListView2.GetOneLineData(index + 1)
            ondata = Split(ondatastr, ",")
            ll(1) = New PointF(CSng(ondata(0)), CSng(ondata(1)))

        Else
            ondatastr = TaoListView2.GetOneLineData(1)
            ondata = Split(ondatastr, ",")
            ll(1) = New PointF(CSng(ondata(0)), CSng(ondata(1)))

        End If
        SelectDataDraw(ll)
    End Sub

    Private Sub TaoListView2_TaoEditClick(sender As Object, e As EventArgs) Handles TaoListView2.TaoEditClick
        Call PolyEdit2Listview1()
    End Sub

    ''' <summary>
    ''' OneMemberDraw returns 0 for "矩" or untagged rows and 1 for "多" rows. Because index is ByRef,
    ''' after the call it holds the member index parsed from the tag, and that value becomes
    ''' m_selcmemindex. The 0 branch resets the polygon group; the 1 branch loads the vertex list.
    ''' </summary>
    Private Sub taoListViewSelectMemberDraw(index As Integer)
        Call CanvasRefresh()
        Dim tmpstr As String = TaoListView1.GetOneLineData(index)

        If OneMemberDraw(index) = 0 Then
            m_memtype = g_MemberProp(m_mem1).DrawTool
            PolyGroupFalse()
            DataPointList(tmpstr)
            m_selcmemindex = index
            If TaoListView2.taoItems.Count > 0 Then
                TaoListView2.ListViewItemsClear()
            End If
            m_view2selectindex = -1
            m_selecmem = m_mem1
        Else
            m_memtype = g_MemberProp(m_mem3).DrawTool
            grppoly.Enabled = True
            PolyDataPointList(tmpstr)
            m_selcmemindex = index
            m_selecmem = m_mem3
        End If


        Call SelectMemberDraw(m_selecmem, m_selcmemindex)
    End Sub

    ''' <summary>
    ''' Reads the row's last field. For "多3" it sets index to 2, calls SelectPolyMemberDraw(m_mem3,
    ''' 2) and returns 1. Rows without a tag character, such as line rows that end in a length, keep
    ''' their index and are drawn as m_mem1. A tag with no number also keeps the index.
    ''' </summary>
    Private Function OneMemberDraw(ByRef index As Integer) As Integer
        Dim ondata() As String
        Dim rectpolystr As String = ""
        Dim polyrectindex As String
        Dim data As String

        data = TaoListView1.GetOneLineData(index)

        ondata = Split(data, ",")
        polyrectindex = ondata(ondata.Length - 1)
        If polyrectindex.IndexOf("矩") >= 0 OrElse polyrectindex.IndexOf("多") >= 0 Then
            rectpolystr = polyrectindex.Substring(0, 1)
            polyrectindex = polyrectindex.Substring(1)
            If polyrectindex <> "" Then
                index = CInt(polyrectindex) - 1
            End If
        Else
            polyrectindex = ""
        End If
        If polyrectindex = "" OrElse rectpolystr = "矩" Then
            SelectMemberDraw(m_mem1, index)
            Return 0
        Else
            SelectPolyMemberDraw(m_mem3, index)
            Return 1
        End If
    End Function

    ''' <summary>
    ''' The first two fields go to the point-1 boxes; rows with fewer than four fields clear the
    ''' point-2 boxes.
    ''' </summary>
    Private Sub DataPointList(ByVal d As String)

        Dim onedata() As String = Split(d, ",")
        txtabsx1.Text = onedata(0)
        txtabsy1.Text = onedata(1)
        If onedata.Length >= 4 Then
            txtabsx2.Text = onedata(2)
            txtabsy2.Text = onedata(3)
        Else
            txtabsx2.Text = ""
            txtabsy2.Text = ""
        End If
    End Sub
    ''' <summary>
    ''' Splits the first three fields on ";" into one "X,Y,Z" row per vertex for TaoListView2 and
    ''' fills m_polypos. The Y and Z lists must be at least as long as the X list.
    ''' </summary>
    Private Sub PolyDataPointList(d As String)
        Dim onedata() As String = Split(d, ",")
        Dim polyposx() As String = Split(onedata(0), ";")
        Dim polyposy() As String = Split(onedata(1), ";")
        Dim polyposz() As String = Split(onedata(2), ";")
        Dim lastline As Integer = polyposx.Length - 1
        ReDim onedata(lastline)
        ReDim m_polypos(lastline)
        For idx = 0 To lastline
            onedata(idx) = polyposx(idx) & "," & polyposy(idx) & "," & polyposz(idx)
            m_polypos(idx).X = polyposx(idx)
            m_polypos(idx).Y = polyposy(idx)
        Next
        m_polypos(lastline) = m_polypos(0)
        TaoListView2.TaoListViewUndoNew(True)
        TaoListView2.TaoDataSet(onedata)
        cmdpolychange.Enabled = lastline >= 0
    End Sub

    ''' <summary>
    ''' Changing between module and relative mode recomputes the displayed values from the absolute
    ''' boxes.
    ''' </summary>
    Private Sub optposmodule_CheckedChanged(sender As Object, e As EventArgs) Handles optposrelative.CheckedChanged, optposmodule.CheckedChanged
        AbsChange()
    End Sub


    ''' <summary>
    ''' The undo snapshot is taken before any field changes. The point is then overwritten from the
    ''' absolute boxes, stored, sorted and snapshotted again for redo. m_selcmemindex is passed
    ''' ByRef to OneMemberDraw, which may overwrite it with the index parsed from that row's tag.
    ''' </summary>
    Private Sub PointTypeEdit(ByVal kaiindex As Integer)
        Dim m As New TaoColm
        Dim data As String
        ColmMemberData(g_curmember, kaiindex, m_selcmemindex, m)
        data = m.SaveData
        Dim undohist As String = m_selecmem & "/" & g_curkai & "/" & data

        Dim oneline(1) As String
        Dim posdata(1) As Single
        oneline(0) = txtabsx1.Text
        oneline(1) = txtabsy1.Text
        Dim idx As Integer
        For idx = 0 To posdata.Length - 1
            ' Implicit String-to-Single conversion, so the absolute boxes must hold numbers.
            posdata(idx) = oneline(idx)
        Next
        m.Pos.X = posdata(0)
        m.Pos.Y = posdata(1)
        ColmMemberDataSet(m_selecmem, kaiindex, m_selcmemindex, m)
        MemberSort(m_selecmem, g_curkai)
        data = m.SaveData
        Dim redohist As String = m_selecmem & "/" & g_curkai & "/" & data
        taoundoredo.UndoRedoAdd(("def:" & undohist & vbCrLf & redohist))
        Call OneMemberDraw(m_selcmemindex)
    End Sub

    ''' <summary>
    ''' The same snapshot, overwrite, sort and record sequence as PointTypeEdit, applied to both
    ''' rectangle corners from the four absolute boxes.
    ''' </summary>
    Private Sub RectTypeEdit(ByVal kaiindex As Integer)
        Dim m As New TaoRectMember
        Dim data As String
        RectMemberData(m_selecmem, kaiindex, m_selcmemindex, m)
        data = m.SaveData
        Dim undohist As String = m_selecmem & "/" & g_curkai & "/" & data

        Dim oneline(3) As String
        Dim posdata(3) As Single
        oneline(0) = txtabsx1.Text
        oneline(1) = txtabsy1.Text
        oneline(2) = txtabsx2.Text
        oneline(3) = txtabsy2.Text
        Dim idx As Integer
        For idx = 0 To posdata.Length - 1
            posdata(idx) = oneline(idx)
        Next
        m.Pos1.X = posdata(0)
        m.Pos1.Y = posdata(1)
        m.Pos2.X = posdata(2)
        m.Pos2.Y = posdata(3)
        RectMemberDataSet(m_selecmem, kaiindex, m_selcmemindex, m)
        MemberSort(m_selecmem, g_curkai)
        data = m.SaveData
        Dim redohist As String = m_selecmem & "/" & g_curkai & "/" & data
        taoundoredo.UndoRedoAdd(("def:" & undohist & vbCrLf & redohist))
        Call OneMemberDraw(m_selcmemindex)
    End Sub

    ''' <summary>
    ''' The same sequence on a TaoLoadMember, with Pos1 and Pos2 from the four absolute boxes.
    ''' </summary>
    Private Sub LineRectEdit(ByVal kaiindex As Integer)
        Dim m As New TaoLoadMember
        Dim data As String
        LoadMemberData(m_selecmem, kaiindex, m_selcmemindex, m)
        data = m.SaveData
        Dim undohist As String = m_selecmem & "/" & g_curkai & "/" & data

        Dim oneline(3) As String
        Dim posdata(3) As Single
        oneline(0) = txtabsx1.Text
        oneline(1) = txtabsy1.Text
        oneline(2) = txtabsx2.Text
        oneline(3) = txtabsy2.Text
        Dim idx As Integer
        For idx = 0 To posdata.Length - 1
            posdata(idx) = oneline(idx)
        Next
        m.Pos1.X = posdata(0)
        m.Pos1.Y = posdata(1)
        m.Pos2.X = posdata(2)
        m.Pos2.Y = posdata(3)
        LoadMemberDataSet(m_selecmem, kaiindex, m_selcmemindex, m)
        Call MemberSort(m_selecmem, g_curkai)
        data = m.SaveData
        Dim redohist As String = m_selecmem & "/" & g_curkai & "/" & data
        taoundoredo.UndoRedoAdd(("def:" & undohist & vbCrLf & redohist))
        Call OneMemberDraw(m_selcmemindex)
    End Sub

    ''' <summary>
    ''' The same sequence for a line; the before-state is read through g_curmember.
    ''' </summary>
    Private Sub LineTypeEdit(ByVal kaiindex As Integer)
        Dim msav As New TaoLoadMember
        Dim data As String
        LoadMemberData(g_curmember, kaiindex, m_selcmemindex, msav)
        data = msav.SaveData
        Dim undohist As String = m_selecmem & "/" & g_curkai & "/" & data

        Dim oneline(3) As String
        Dim posdata(3) As Single
        oneline(0) = txtabsx1.Text
        oneline(1) = txtabsy1.Text
        oneline(2) = txtabsx2.Text
        oneline(3) = txtabsy2.Text
        Dim idx As Integer
        For idx = 0 To posdata.Length - 1
            posdata(idx) = oneline(idx)
        Next
        msav.Pos1.X = posdata(0)
        msav.Pos1.Y = posdata(1)
        msav.Pos2.X = posdata(2)
        msav.Pos2.Y = posdata(3)
        LoadMemberDataSet(m_selecmem, kaiindex, m_selcmemindex, msav)
        Call MemberSort(m_selecmem, g_curkai)
        data = msav.SaveData
        Dim redohist As String = m_selecmem & "/" & g_curkai & "/" & data
        taoundoredo.UndoRedoAdd(("def:" & undohist & vbCrLf & redohist))
        Call OneMemberDraw(m_selcmemindex)
    End Sub

    ''' <summary>
    ''' Polygon rows, which contain ";", are committed through TaoListView2's edit click instead.
    ''' Other rows dispatch on m_memtype, with no action for POLY. kaiindex uses m_selecmem's
    ''' FirstKai, because the selected row may belong to the pair.
    ''' </summary>
    Private Sub TaoListView1_TaoEditClick(sender As Object, e As EventArgs) Handles TaoListView1.TaoEditClick
        Dim dat As String = TaoListView1.GetOneLineData(m_view1selectindex)
        If dat.IndexOf(";") > 0 Then
            Exit Sub
        End If
        Dim kaiindex = g_curkai - g_MemberProp(m_selecmem).FirstKai
        Select Case m_memtype
            Case TaoMemberType.POINT
                Call PointTypeEdit(kaiindex)
            Case TaoMemberType.RECT
                Call RectTypeEdit(kaiindex)
            Case TaoMemberType.LINERECT
                Call LineRectEdit(kaiindex)
            Case TaoMemberType.LINE
                Call LineTypeEdit(kaiindex)
            Case TaoMemberType.POLY
        End Select

    End Sub

End Class
