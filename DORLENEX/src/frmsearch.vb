' Keeps the set of members picked by area or polygon searches on the main form, and lets the user
' add to it, remove from it, set a base point, and start move, copy, parametric or delete jobs on
' it. Search results arrive through SearchDataSet, which merges or removes them according to
' m_searchjob, then redraws the set and refreshes the buttons. Buttons and options pass their
' choices to Taomainin and to taoundoredo.undo_searchcls, which carry out the jobs. Option Compare
' Text makes the string comparisons here ignore case.
Option Compare Text
Imports zenteNix
Public Class frmsearch
    ''' <summary>
    ''' Current selection. It starts as an empty array and is only ever replaced by arrays, so
    ''' Length can be read without a Nothing check.
    ''' </summary>
    Private m_searchdata() As TaoSeachedMember = {}
    ''' <summary>
    ''' Base point for jobs. The default (0,0) counts as unset, because JobButtonEnabled only
    ''' enables jobs when X is above zero.
    ''' </summary>
    Private m_origin As New PointF
    Friend Property OriginSet As PointF
        Get
            Return m_origin
        End Get
        Set(value As PointF)
            m_origin = value
            ' Marks the point with a blue circle and shows it with three decimals. For example,
            ' (12.5, 3.25) shows as "X = 12.500 Y = 3.250".
            TempDrawCircle(value, 4, Color.Blue, 2)
            Dim s As String = "X = " & value.X.ToString("0.000")
            s = s & " Y = " & value.Y.ToString("0.000")
            lblorgpointf.Text = s
            JobButtonEnabled()
        End Set
    End Property
    Friend Sub SearchDataSet(searchdata() As TaoSeachedMember)
        ' With any m_searchjob other than 1 or 2, the set is left unchanged and only redrawn.
        If m_searchjob = 1 Then
            SearchDataAdd(searchdata)
        ElseIf m_searchjob = 2 Then
            SearchDataDel(searchdata)
        End If
        SearchMemberDraw(m_searchdata)
        Cmdbuttonenabled(m_searchdata.Length)
    End Sub

    Friend Sub SearchDataAdd(searchdata() As TaoSeachedMember)
        m_searchdata = SearchDataMarge(searchdata)
    End Sub

    Private Function SearchDataMarge(searchdata() As TaoSeachedMember) As TaoSeachedMember()
        ' Existing members come first and new ones are appended in order, with duplicates dropped
        ' by Equals through List.Contains. For example, {A,B} plus {B,C} gives {A,B,C}.
        Dim aryList As New List(Of TaoSeachedMember)(m_searchdata.Length + searchdata.Length)
        For Each taosm As TaoSeachedMember In m_searchdata
            If Not aryList.Contains(taosm) Then
                aryList.Add(taosm)
            End If
        Next
        For Each taosm As TaoSeachedMember In searchdata
            If Not aryList.Contains(taosm) Then
                aryList.Add(taosm)
            End If
        Next
        ' When both inputs are empty, imax is -1 and New TaoSeachedMember(-1) {} is an empty
        ' array.
        Dim imax As Integer = aryList.Count - 1
        Dim ary() As TaoSeachedMember = New TaoSeachedMember(imax) {}
        For i As Integer = 0 To imax
            ary(i) = aryList(i)
        Next
        Return ary
    End Function

    Friend Sub SearchDataDel(searchdata() As TaoSeachedMember)
        Dim aryDel() As Integer = DelIndexList(searchdata)
        ' The indices come in descending order, so removing a higher index never shifts a lower
        ' one still waiting. For length 5 with indices {3,1}: removing 3 leaves length 4, then
        ' removing 1 leaves length 3.
        For i As Integer = 0 To aryDel.Length - 1
            Dim k As Integer = aryDel(i)
            Dim iMax As Integer = m_searchdata.Length
            ' Shifts the tail left over slot k. When k is the last index, the count is 0 and only
            ' the resize happens.
            Array.Copy(m_searchdata, k + 1, m_searchdata, k, iMax - k - 1)
            ' Shrinks the array by one. When one element was left, ReDim to -1 gives an empty
            ' array.
            ReDim Preserve m_searchdata(iMax - 2)
        Next
        Dim sm As PointF = SearchMemberDraw(m_searchdata)
        Cmdbuttonenabled(m_searchdata.Length)
    End Sub

    Private Function DelIndexList(searchdata() As TaoSeachedMember) As Integer()
        ' An entry is chosen only when kaiindex, member and index all match. Each match adds the
        ' index of the stored entry.
        Dim aryList As New ArrayList
        For i As Integer = 0 To searchdata.Length - 1
            Dim k As Integer = searchdata(i).kaiindex
            Dim m As TaoMember = searchdata(i).member
            Dim n As Integer = searchdata(i).index
            For j As Integer = 0 To m_searchdata.Length - 1
                If k = m_searchdata(j).kaiindex Then
                    ' Member is matched by value.
                    If m = m_searchdata(j).member Then
                        If n = m_searchdata(j).index Then
                            aryList.Add(j)
                        End If
                    End If
                End If
            Next
        Next
        ' Sort, then Reverse, gives descending order, which SearchDataDel relies on.
        aryList.Sort()
        aryList.Reverse()
        Dim ary() As Integer = ArrayList2IntegerArray(aryList)
        Return ary
    End Function

    Private Sub frmsearch_Load(sender As Object, e As EventArgs) Handles Me.Load
        FormFontSet(Me, 0, 0)
        m_origin = New PointF
        chkmark.Checked = False
        chkmark.Visible = False
        ' Needs an Owner. The form is placed at the owner's top-right edge, 70 pixels down. For an
        ' owner at (100,50), 1200 wide, and a form 300 wide, the form goes to (1000,120).
        Dim p As Point = Owner.Location
        p.Y += 70
        Dim w As Integer = Owner.Width - Me.Width
        p.X += w
        Me.Location = p
        CombKaiSet()
        Cmdbuttonenabled(0)
        JobButtonEnabled()
        lblorgpointf.Text = ""
        lblcancel.Text = msg_cancel
    End Sub
    Private Sub JobButtonEnabled()
        ' Job buttons depend only on the base point here. Cmdbuttonenabled may switch some of them
        ' again, and whichever method runs last decides their state.
        Dim be As Boolean = m_origin.X > 0
        cmddatadel.Enabled = be
        cmdparametric.Enabled = be
        cmddatamove.Enabled = be
        cmddatacopy.Enabled = be
        cmbcopykai.Enabled = be
    End Sub
    Private Sub Cmdbuttonenabled(n As Integer)
        ' When the set is non-empty, only the list buttons and cmddatadel are enabled. Move, copy
        ' and parametric keep the state JobButtonEnabled gave them.
        Dim be As Boolean = n > 0
        cmddel.Enabled = be
        cmdsearchadd.Enabled = be
        cmdinit.Enabled = be
        cmdorigin.Enabled = be
        cmddatadel.Enabled = be
        cmdcancel.Enabled = be
        If Not be Then
            ' With the add and delete buttons off, the next search adds again.
            m_searchjob = 1
            cmdparametric.Enabled = be
            cmddatamove.Enabled = be
            cmddatacopy.Enabled = be
        End If
    End Sub
    Private Sub CombKaiSet()
        ' Item order fixes the SelectedIndex values 0 to 2 seen by readers of cmbcopykai.
        Dim s() As String = {"現在階", "現在直上階", "最上階まで"}
        cmbcopykai.Items.Clear()
        cmbcopykai.Items.AddRange(s)
    End Sub

    Private Sub optcurrentmem_CheckedChanged(sender As Object, e As EventArgs) Handles optcurrentmem.CheckedChanged, optallmem.CheckedChanged
        ' Keeps the two member options opposite each other whichever one raised the event.
        If optcurrentmem.Checked Then
            optallmem.Checked = False
        Else
            optallmem.Checked = True
        End If
    End Sub

    ''' <summary>
    ''' Also handles the member options, so that SearchType is recomputed after every floor or
    ''' member option change.
    ''' </summary>
    Private Sub optcurrentkai_CheckedChanged(sender As Object, e As EventArgs) Handles optcurrentkai.CheckedChanged, optallkai.CheckedChanged, optcurrentmem.CheckedChanged, optallmem.CheckedChanged
        SearchMode()
    End Sub

    ''' <summary>
    ''' Keeps the area options exclusive, then tells the main form again which area shape to draw.
    ''' </summary>
    Private Sub optrect_CheckedChanged(sender As Object, e As EventArgs) Handles optrect.CheckedChanged, optpoly.CheckedChanged
        If optrect.Checked Then
            optpoly.Checked = False
        Else
            optpoly.Checked = True
        End If
        SearchModeSet()
    End Sub

    Private Sub cmdsearchadd_Click(sender As Object, e As EventArgs) Handles cmdsearchadd.Click
        Taomainin.SearchFormInit()
        ' Both copies of the job code are set, so that the next SearchDataSet call merges.
        Taomainin.m_searchjob = 1
        m_searchjob = 1
        SearchModeSet()
    End Sub
    Private Sub cmddel_Click(sender As Object, e As EventArgs) Handles cmddel.Click
        Taomainin.SearchFormInit()
        Taomainin.m_searchjob = 2
        m_searchjob = 2
        SearchModeSet()
    End Sub
    Private Sub SearchModeSet()
        If optrect.Checked Then
            Taomainin.SearchAreaSet(Taomainin.SearchAreaType.SearchArea)
        Else
            Taomainin.SearchAreaSet(Taomainin.SearchAreaType.SearchPoly)
        End If
    End Sub

    Private Sub cmdorigin_Click(sender As Object, e As EventArgs) Handles cmdorigin.Click
        Taomainin.OriginSet()
    End Sub

    Private Sub cmdinit_Click(sender As Object, e As EventArgs) Handles cmdinit.Click
        Taomainin.SearchFormInit()
    End Sub

    Private Sub cmdcancel_Click(sender As Object, e As EventArgs) Handles cmdcancel.Click
        SearchJobCancel()
    End Sub
    Friend Sub SearchJobCancel()
        ' Clears and redraws the set first. Cmdbuttonenabled(0) then also resets m_searchjob to 1
        ' before the main form cancels and reinitializes.
        m_searchdata = {}
        SearchMemberDraw(m_searchdata)
        Cmdbuttonenabled(m_searchdata.Length)
        Taomainin.CancelJob()
        Taomainin.SearchFormInit()
    End Sub
    Private Sub cmddatamove_Click(sender As Object, e As EventArgs) Handles cmddatamove.Click
        Taomainin.MoveStart()
        ' Job codes are 1 for move, 2 for parametric, 3 for copy and 4 for delete. Move,
        ' parametric and copy start an interactive step on the main form first.
        taoundoredo.undo_searchcls.Job = 1
    End Sub
    Private Sub cmdparametric_Click(sender As Object, e As EventArgs) Handles cmdparametric.Click
        Taomainin.ParametricStart()
        taoundoredo.undo_searchcls.Job = 2
    End Sub
    Private Sub cmddatacopy_Click(sender As Object, e As EventArgs) Handles cmddatacopy.Click
        Taomainin.CopyStart()
        taoundoredo.undo_searchcls.Job = 3
    End Sub
    Private Sub cmddatadel_Click(sender As Object, e As EventArgs) Handles cmddatadel.Click
        ' Delete has no interactive step: Job is set first, then the job runs at once.
        taoundoredo.undo_searchcls.Job = 4
        taoundoredo.undo_searchcls.MakeJobDataRun()
    End Sub
    Friend Sub SearchMode()
        Dim t As Integer
        ' Maps the two option pairs to SearchType. optcurrentkai with optcurrentmem gives 1, with
        ' optallmem gives 2. optallkai with optcurrentmem gives 3, with optallmem gives 4.
        If optcurrentkai.Checked Then
            If optcurrentmem.Checked Then
                t = 1
            Else
                t = 2
            End If
        Else
            If optcurrentmem.Checked Then
                t = 3
            Else
                t = 4
            End If
        End If
        taoundoredo.undo_searchcls.SearchType = t
    End Sub

    Private Sub cmdadd_MouseEnter(sender As Object, e As EventArgs) Handles cmdinit.MouseEnter, cmdsearchadd.MouseEnter, cmddel.MouseEnter, cmddatadel.MouseEnter, cmddatamove.MouseEnter, cmdcancel.MouseEnter, cmdparametric.MouseEnter, cmddatacopy.MouseEnter, cmdorigin.MouseEnter
        ' Picks the hint by button Name. Under Option Compare Text the Case matches ignore case,
        ' and a name with no match leaves the label empty.
        Dim nm As String = CType(sender, Button).Name
        Dim s As String = ""
        Select Case nm
            Case cmdsearchadd.Name
                s = msg_add
            Case cmddel.Name
                s = msg_del
            Case cmdinit.Name
                s = msg_cls
            Case cmdorigin.Name
                s = msg_org
            Case cmddatadel.Name
                s = msg_cmddel
            Case cmddatamove.Name
                s = msg_cmdmove
            Case cmddatacopy.Name
                s = msg_cmdcopy
            Case cmdparametric.Name
                s = msg_cmdpara
            Case cmdcancel.Name
                s = msg_cmdcancel
        End Select
        lblmsg.Text = s
    End Sub
    Private Sub cmdadd_MouseLeave(sender As Object, e As EventArgs) Handles cmdinit.MouseLeave, cmdsearchadd.MouseLeave, cmddel.MouseLeave, cmddatadel.MouseLeave, cmddatamove.MouseLeave, cmdcancel.MouseLeave, cmdparametric.MouseLeave, cmddatacopy.MouseLeave, cmdorigin.MouseLeave
        lblmsg.Text = ""
    End Sub
    Private Sub cmbcopykai_DrawItem(sender As Object, e As DrawItemEventArgs) Handles cmbcopykai.DrawItem
        ComboSelectColor(sender, e)
    End Sub
    Const msg_add As String = "検索条件でデータを追加します"
    Const msg_del As String = "検索条件で検索されたデータを削除します"
    Const msg_cls As String = "検索条件の変更設定"
    Const msg_org As String = "移動・コピペ・パラメトリックの基点設定"
    Const msg_cmddel As String = "検索部材データの削除"
    Const msg_cmdmove As String = "検索部材データの移動"
    Const msg_cmdcopy As String = "検索部材データのコピーペースト"
    Const msg_cmdpara As String = "検索部材データのパラメトリック変形"
    Const msg_cmdcancel As String = "検索部材データの破棄・初期化"
    Const msg_cancel As String = "メインフォームで階・部材変更すると入力モードとなり" & vbCrLf &
    "このフォームを閉じると UndoRedo が出来なくなります"

    ''' <summary>
    ''' 1 merges incoming search results into the set and 2 removes them. It is set by the add and
    ''' delete buttons, and reset to 1 whenever the set becomes empty.
    ''' </summary>
    Private m_searchjob As Integer = 1

End Class
