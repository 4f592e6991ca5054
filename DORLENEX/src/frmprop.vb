Option Compare Text
Imports taoundoredo
Imports taodrawdata

''' <summary>
''' プロパティ: the property panel docked in the main window's SplitContainer1.Panel2. The top holds
''' the values a new member gets (MemberProp), one row per property of g_MemberProp (the spec
''' number as a list of the project's specs in cmbmember); the list below holds the members of
''' the current kind on the current floor with their properties. [ 変更 ] gives the selected
''' members the values above ("propedit:" history), [ 削除 ] deletes them ("del:").
''' </summary>
Public Class frmprop
    Private m_kai As Integer = 1
    ''' <summary>
    ''' m_mem1 and m_mem3 hold the current member kind and the kind PareMember returns for it,
    ''' ordered so that m_mem1 is never the greater. When both are equal, the list shows a single
    ''' kind.
    ''' </summary>
    Private m_mem1 As TaoMember
    Private m_mem3 As TaoMember
    ' The member and its index for each list row.
    Private m_rowmem As New List(Of TaoMember)
    ''' <summary>
    ''' This list runs parallel to m_rowmem, and both are rebuilt together in DataReSet. List row r
    ''' maps to member kind m_rowmem(r) and that kind's own index m_rowidx(r).
    ''' </summary>
    Private m_rowidx As New List(Of Integer)
    ' One input control per property; cmbmember stands at index 0 when the member has a spec list.
    Private m_inputs As New List(Of Control)
    ' The input values kept per member kind, so switching back finds them again.
    Private m_inputvalue As New Dictionary(Of TaoMember, String)
    ''' <summary>
    ''' This is True while code fills the inputs. InputChanged then ignores the events this raises,
    ''' so loading values never writes a history record.
    ''' </summary>
    Private m_setting As Boolean = False

#Region "メインフォームからの呼び出し"
    Friend Sub KaiMemberChange(ByVal kai As Integer, ByVal member As TaoMember)
        m_kai = kai
        m_mem1 = member
        m_mem3 = PareMember(m_mem1)
        ' The swap makes m_mem1 the lower of the pair. For example, if member is the higher of two
        ' paired kinds, m_mem1 becomes its partner. The inputs below are still built for member
        ' itself, while the list columns follow m_mem1.
        If m_mem1 > m_mem3 Then SwapTaoMember(m_mem1, m_mem3)
        lbltitle.Text = " " & kai.ToString & "F  " & g_MemberProp(member).Name
        InputSet(member)
        ListHeaderSet(m_mem1)
        DataReSet()
    End Sub

    ''' <summary>
    ''' The floor or the member button changed: follow g_curkai and g_curmember.
    ''' </summary>
    Friend Sub MemberPropChangeData2()
        KaiMemberChange(g_curkai, g_curmember)
    End Sub

    ''' <summary>
    ''' A new project: its specs differ, so the kept input values and the list go.
    ''' </summary>
    Friend Sub PropertyClear()
        ' Only the kept values are dropped. The next InputSet rebuilds the defaults for any member
        ' it shows.
        m_inputvalue.Clear()
        m_rowmem.Clear()
        m_rowidx.Clear()
        TaoListView1.ListViewItemsClear()
        tblinput.Controls.Clear()
        m_inputs.Clear()
        lbltitle.Text = ""
        lblhelp.Text = ""
    End Sub

    ''' <summary>
    ''' The list is read again from the member data (after an input, a deletion, undo or redo).
    ''' </summary>
    Friend Sub DataReSet()
        m_rowmem.Clear()
        m_rowidx.Clear()
        Dim rows As New List(Of String)
        ' Listing one kind when both are equal keeps the same rows from appearing twice.
        Dim mems() As TaoMember = If(m_mem1 = m_mem3, New TaoMember() {m_mem1}, New TaoMember() {m_mem1, m_mem3})
        For Each mem As TaoMember In mems
            ' This is the floor offset from the kind's first floor. For example, m_kai 1 with
            ' FirstKai 2 gives -1, and that kind adds no rows. A kind with no properties adds none
            ' either.
            Dim kaiindex As Integer = m_kai - g_MemberProp(mem).FirstKai
            If kaiindex < 0 OrElse g_MemberProp(mem).PropName = "" Then Continue For
            ' The count is taken as its absolute value, so a negative result from
            ' MemberKaiMaxIndex still yields that many rows.
            Dim n As Integer = Math.Abs(MemberKaiMaxIndex(mem, m_kai))
            For i As Integer = 0 To n - 1
                ' Each row is added together with its two mapping entries, so row r always maps
                ' back to the member that produced it.
                rows.Add(PropString(mem, TaoMemberPropGet(mem, kaiindex, i)))
                m_rowmem.Add(mem)
                m_rowidx.Add(i)
            Next
        Next
        TaoListView1.TaoDataSet(rows.ToArray)
    End Sub

    ''' <summary>
    ''' One list row gets the values of a history record ("v1,v2,..").
    ''' </summary>
    Friend Sub OnelineChange(ByVal index As Integer, ByVal data As String)
        ' The first row whose stored member index equals index is updated, whichever of the two
        ' kinds it belongs to.
        For r As Integer = 0 To m_rowidx.Count - 1
            If m_rowidx(r) = index Then
                Dim v() As String = Split(data, ",")
                Dim n As Integer = PropNames(m_rowmem(r)).Length
                ' Values past the property count are dropped so the row matches the columns. For
                ' example, three properties and "1,2,3,4" give "1,2,3".
                If v.Length > n Then ReDim Preserve v(n - 1)
                TaoListView1.OneLineDataSet(r, Join(v, ","))
                Exit For
            End If
        Next
    End Sub

    ''' <summary>
    ''' The property values for a new member, in the order of PropName (A, B, C, ...). Empty when
    ''' the member has no property.
    ''' </summary>
    Friend ReadOnly Property MemberProp As Single()
        Get
            ' With no inputs this is a zero-length array, so a member without properties gets no
            ' values.
            Dim prop(m_inputs.Count - 1) As Single
            For i As Integer = 0 To m_inputs.Count - 1
                If m_inputs(i) Is cmbmember Then
                    ' The spec number is 1-based, so a combo with nothing selected gives 0.
                    prop(i) = cmbmember.SelectedIndex + 1
                Else
                    ' Val reads only the leading number, so "12abc" gives 12 and text with no
                    ' number gives 0.
                    prop(i) = CSng(Val(m_inputs(i).Text))
                End If
            Next
            Return prop
        End Get
    End Property

    ''' <summary>
    ''' Checks the input values; "" when they can be used.
    ''' </summary>
    Friend Function MemberPropertyCheck() As String
        Dim msg As String = ""
        Dim names() As String = PropNames(m_mem1)
        For i As Integer = 0 To m_inputs.Count - 1
            ' Inputs beyond the names of m_mem1 are reported without a name.
            Dim nm As String = If(i < names.Length, names(i), "")
            If m_inputs(i) Is cmbmember Then
                ' A spec list with no items needs no selection.
                If cmbmember.Items.Count > 0 AndAlso cmbmember.SelectedIndex < 0 Then
                    msg &= nm & "を選択してください" & vbCrLf
                End If
            Else
                Dim s As String = Trim(m_inputs(i).Text)
                If s = "" OrElse Not IsNumeric(s) Then
                    msg &= nm & "を数値で入力してください" & vbCrLf
                ElseIf VTypeOf(m_mem1, i) = VType.vtype01 AndAlso s <> "0" AndAlso s <> "1" Then
                    msg &= nm & "は 0 か 1 です" & vbCrLf
                End If
            End If
        Next
        Return msg
    End Function

    ''' <summary>
    ''' Undo/redo of a "frmprop:" record: "member/old values/new values" of the input above.
    ''' </summary>
    Friend Sub PropUndoRedoJob(ByVal job As Clshistory.Job, ByVal data As String)
        ' The record is "member/old/new", and no value list contains "/". Undo applies the old
        ' part and redo the new one.
        Dim d() As String = Split(data, "/")
        Dim mem As TaoMember = CInt(d(0))
        Dim values As String = If(job = Clshistory.Job.UndoJob, d(1), d(2))
        m_inputvalue(mem) = values
        ' The kept value always changes, but the boxes are refreshed only when that kind is on
        ' screen. InputValueSet sets m_setting, so this adds no new history record.
        If mem = m_mem1 OrElse mem = g_curmember Then InputValueSet(values)
    End Sub
#End Region

#Region "入力値"
    Private Function PropNames(ByVal mem As TaoMember) As String()
        ' Without this guard, Split on an empty string would give one empty name instead of none.
        If g_MemberProp(mem).PropName = "" Then Return New String() {}
        Return Split(g_MemberProp(mem).PropName, ",")
    End Function

    Private Function VTypeOf(ByVal mem As TaoMember, ByVal i As Integer) As VType
        Dim v() As VType = g_MemberProp(mem).value
        ' A missing type array, or one shorter than the names, makes that property a plain Single.
        If v Is Nothing OrElse i >= v.Length Then Return VType.vTypeSingle
        Return v(i)
    End Function

    Private Function PropString(ByVal mem As TaoMember, ByVal prop() As Single) As String
        Dim n As Integer = PropNames(mem).Length
        Dim s(n - 1) As String
        For i As Integer = 0 To n - 1
            Dim v As Single = If(i < prop.Length, prop(i), 0)
            Select Case VTypeOf(mem, i)
                Case VType.vTypeInteger, VType.vtypecomb, VType.vtype01
                    ' CInt rounds to the nearest whole number, with ties going to the even one, so
                    ' 2.5 shows as "2". Singles show up to four decimals, so 1.23456 shows as
                    ' "1.2346".
                    s(i) = CInt(v).ToString
                Case Else
                    s(i) = v.ToString("0.####")
            End Select
        Next
        Return Join(s, ",")
    End Function

    ''' <summary>
    ''' The spec names of the member's spec number (1 to Count), or Nothing when it has none.
    ''' </summary>
    Private Function SiyouNames(ByVal mem As TaoMember) As String()
        ' With no project data there is no spec list, and every input becomes a text box.
        If g_appdata Is Nothing Then Return Nothing
        Dim names As New List(Of String)
        Select Case mem
            Case TaoMember.EWALL
                For i As Integer = 1 To g_appdata.g_clsewall.Count
                    names.Add(g_appdata.g_clsewall(i).Name)
                Next
            Case TaoMember.PEWALL
                For i As Integer = 1 To g_appdata.g_clshinwall.Count
                    names.Add(g_appdata.g_clshinwall.Name(i))
                Next
            Case TaoMember.KABE, TaoMember.TESURI, TaoMember.TUMAKABE
                For i As Integer = 1 To g_appdata.g_wallload.Count
                    names.Add(g_appdata.g_wallload(i))
                Next
            Case TaoMember.INWALL
                For i As Integer = 1 To g_appdata.g_inwallload.Count
                    names.Add(g_appdata.g_inwallload(i))
                Next
            Case TaoMember.WLOAD
                For i As Integer = 1 To g_appdata.g_bunpuload.Count
                    names.Add(g_appdata.g_bunpuload(i))
                Next
            Case TaoMember.PLOAD
                For i As Integer = 1 To g_appdata.g_syuutyuload.Count
                    names.Add(g_appdata.g_syuutyuload(i))
                Next
            Case TaoMember.EYUKA, TaoMember.YUKA, TaoMember.EYUKA3, TaoMember.YUKA3
                For i As Integer = 1 To g_appdata.g_yukaload.Count
                    names.Add(g_appdata.g_yukaload(i))
                Next
            Case TaoMember.EBALC, TaoMember.BALC, TaoMember.EBALC3, TaoMember.BALC3
                For i As Integer = 1 To g_appdata.g_balcload.Count
                    names.Add(g_appdata.g_balcload(i))
                Next
            Case TaoMember.EYANE, TaoMember.YANE, TaoMember.EYANE3, TaoMember.YANE3
                For i As Integer = 1 To g_appdata.g_yaneload.Count
                    names.Add(g_appdata.g_yaneload(i))
                Next
            Case TaoMember.HARI
                ' This list is read from 0 to Count - 1, while the lists above are read from 1 to
                ' Count.
                For i As Integer = 0 To g_appdata.g_clsjyusyu.Count - 1
                    names.Add(g_appdata.g_clsjyusyu(i))
                Next
            Case Else
                Return Nothing
        End Select
        Return names.ToArray
    End Function

    ''' <summary>
    ''' Builds one label and one box per property of the member and fills them with the values
    ''' kept for it, or the defaults (spec 1, else 0).
    ''' </summary>
    Private Sub InputSet(ByVal member As TaoMember)
        ' SuspendLayout defers relayout until every row is added. m_setting stops the events
        ' raised while filling from reaching the history.
        m_setting = True
        tblinput.SuspendLayout()
        tblinput.Controls.Clear()
        tblinput.RowStyles.Clear()
        m_inputs.Clear()
        Dim names() As String = PropNames(member)
        tblinput.RowCount = names.Length
        Dim siyou() As String = SiyouNames(member)
        Dim help() As String = g_MemberProp(member).help
        For i As Integer = 0 To names.Length - 1
            Dim lbl As New Label With {.Text = Trim(names(i)), .Dock = DockStyle.Fill, .TextAlign = ContentAlignment.MiddleLeft, .AutoSize = False}
            Dim box As Control
            ' Only the first property can be the spec combo, and only for kinds that SiyouNames
            ' gives a list for, even an empty one. cmbmember is reused and its handlers come from
            ' Handles, while each text box is new and gets its handlers here.
            If i = 0 AndAlso siyou IsNot Nothing Then
                cmbmember.Items.Clear()
                cmbmember.Items.AddRange(siyou)
                box = cmbmember
            Else
                box = New TextBox With {.Dock = DockStyle.Fill, .TextAlign = HorizontalAlignment.Right}
                AddHandler box.Validated, AddressOf Input_Validated
                AddHandler box.Enter, AddressOf Input_Enter
            End If
            ' Input_Enter shows this text in lblhelp when the box gets focus.
            If help IsNot Nothing AndAlso i < help.Length Then box.Tag = help(i)
            tblinput.Controls.Add(lbl, 0, i)
            tblinput.Controls.Add(box, 1, i)
            m_inputs.Add(box)
        Next
        Dim values As String = Nothing
        ' Defaults are "1" for the spec combo and "0" for text boxes, for example "1,0,0". They
        ' are stored so InputChanged has an old value to compare against.
        If Not m_inputvalue.TryGetValue(member, values) Then
            Dim def(names.Length - 1) As String
            For i As Integer = 0 To names.Length - 1
                def(i) = If(m_inputs(i) Is cmbmember, "1", "0")
            Next
            values = Join(def, ",")
            m_inputvalue(member) = values
        End If
        InputValueSet(values)
        tblinput.ResumeLayout()
        lblhelp.Text = ""
        m_setting = False
    End Sub

    Private Sub InputValueSet(ByVal values As String)
        Dim v() As String = Split(values, ",")
        m_setting = True
        ' Only as many values as there are boxes are applied.
        For i As Integer = 0 To Math.Min(v.Length, m_inputs.Count) - 1
            If m_inputs(i) Is cmbmember Then
                Dim no As Integer = CInt(Val(v(i)))
                ' A spec number outside 1 to Count clears the selection. For example, "5" with
                ' three specs gives -1.
                cmbmember.SelectedIndex = If(no >= 1 AndAlso no <= cmbmember.Items.Count, no - 1, -1)
            Else
                m_inputs(i).Text = v(i)
            End If
        Next
        m_setting = False
    End Sub

    Private Function InputValueString() As String
        Dim prop() As Single = MemberProp
        Dim s(prop.Length - 1) As String
        For i As Integer = 0 To prop.Length - 1
            ' Text boxes keep the trimmed typed text, so "1.50" stays "1.50", while the combo
            ' gives its spec number.
            s(i) = If(m_inputs(i) Is cmbmember, prop(i).ToString, Trim(m_inputs(i).Text))
        Next
        Return Join(s, ",")
    End Function

    ''' <summary>
    ''' A changed input value goes into the history ("frmprop:"), so undo gives the old one back.
    ''' </summary>
    Private Sub InputChanged()
        If m_setting OrElse m_inputs.Count = 0 Then Exit Sub
        ' Values are keyed by g_curmember, the same key PropUndoRedoJob later receives back from
        ' the record.
        Dim member As TaoMember = g_curmember
        Dim oldvalue As String = ""
        m_inputvalue.TryGetValue(member, oldvalue)
        Dim newvalue As String = InputValueString()
        ' Leaving a box without changing it writes nothing.
        If newvalue = oldvalue Then Exit Sub
        m_inputvalue(member) = newvalue
        ' The record layout matches the "/" split in PropUndoRedoJob.
        UndoRedoAdd("frmprop:" & CInt(member).ToString & "/" & oldvalue & "/" & newvalue)
    End Sub

    Private Sub Input_Validated(ByVal sender As Object, ByVal e As EventArgs)
        InputChanged()
    End Sub

    ''' <summary>
    ''' SelectionChangeCommitted fires only for a user's choice and not when code sets
    ''' SelectedIndex.
    ''' </summary>
    Private Sub cmbmember_SelectionChangeCommitted(sender As Object, e As EventArgs) Handles cmbmember.SelectionChangeCommitted
        InputChanged()
    End Sub

    ''' <summary>
    ''' The text boxes reach this handler through AddHandler in InputSet.
    ''' </summary>
    Private Sub Input_Enter(ByVal sender As Object, ByVal e As EventArgs) Handles cmbmember.Enter
        lblhelp.Text = CStr(CType(sender, Control).Tag)
    End Sub
#End Region

#Region "リストの処理"
    Private Sub ListHeaderSet(ByVal mem As TaoMember)
        Dim names() As String = PropNames(mem)
        ' The upper bound names.Length gives one extra element, for the "No" column ahead of the
        ' property columns.
        Dim header(names.Length) As String
        Dim align(names.Length) As String
        Dim width(names.Length) As Integer
        header(0) = "No" : align(0) = "l" : width(0) = 4
        For i As Integer = 0 To names.Length - 1
            header(i + 1) = Trim(names(i))
            align(i + 1) = "r"
            width(i + 1) = -6
        Next
        TaoListView1.TaoHeaderInitSet(header, align, width, True)
    End Sub

    Private Sub TaoListView1_TaoEditClick(sender As Object, e As EventArgs) Handles TaoListView1.TaoEditClick
        Dim rows() As Integer = TaoListView1.SelectedIndexes
        If rows.Length = 0 Then Exit Sub
        Dim msg As String = MemberPropertyCheck()
        If msg <> "" Then
            taomsg.WarningMsgShow(msg, "プロパティの変更", "閉じる", Me)
            Exit Sub
        End If
        Dim newprop() As Single = MemberProp
        Dim lines As New List(Of String)
        ' When both kinds are equal, the second pass stops once the first has produced a record.
        For Each mem As TaoMember In New TaoMember() {m_mem1, m_mem3}
            If lines.Count > 0 AndAlso m_mem1 = m_mem3 Then Exit For
            Dim kaiindex As Integer = m_kai - g_MemberProp(mem).FirstKai
            ' The value count comes from the type array rather than from the names. Missing old or
            ' new values are padded with 0.
            Dim n As Integer = g_MemberProp(mem).value.Length
            Dim items As New List(Of String)
            For Each r As Integer In rows
                If m_rowmem(r) <> mem Then Continue For
                Dim oldprop() As Single = TaoMemberPropGet(mem, kaiindex, m_rowidx(r))
                Dim olds(n - 1) As String
                Dim news(n - 1) As String
                For i As Integer = 0 To n - 1
                    olds(i) = If(i < oldprop.Length, oldprop(i), 0).ToString
                    news(i) = If(i < newprop.Length, newprop(i), 0).ToString
                Next
                Dim setprop(n - 1) As Single
                For i As Integer = 0 To n - 1
                    setprop(i) = CSng(news(i))
                Next
                TaoMemberPropSet(mem, kaiindex, m_rowidx(r), setprop)
                ' Each item is "index old new", separated by spaces, for example "3 1,0 2,0".
                ' Items for one kind are joined by "|".
                items.Add(m_rowidx(r).ToString & " " & Join(olds, ",") & " " & Join(news, ","))
            Next
            If items.Count > 0 Then
                ' The history keeps the floor index, as PropEditUndoRedo hands it to TaoMemberPropSet.
                lines.Add(CInt(mem).ToString & "/" & kaiindex.ToString & "/" & Join(items.ToArray, "|"))
            End If
        Next
        ' If no selected row matched either kind, neither the modified flag nor a history record
        ' is set.
        If lines.Count = 0 Then Exit Sub
        g_appdata.g_modify = True
        ' The whole edit is one history record, with one line per kind separated by CRLF, so a
        ' single undo reverts every row.
        UndoRedoAdd("propedit:" & Join(lines.ToArray, vbCrLf))
    End Sub

    Private Sub TaoListView1_taoItemDeleteIndex(sender As Object, e As ListView.SelectedIndexCollection) Handles TaoListView1.taoItemDeleteIndex
        If e.Count = 0 Then Exit Sub
        Dim idx1 As New List(Of Integer)
        Dim idx3 As New List(Of Integer)
        For i As Integer = 0 To e.Count - 1
            Dim r As Integer = e(i)
            ' Rows not of m_mem1 go to the second list. When both kinds are equal, every row goes
            ' to idx1.
            If m_rowmem(r) = m_mem1 Then idx1.Add(m_rowidx(r)) Else idx3.Add(m_rowidx(r))
        Next
        ' Deleting from the back keeps the indexes still to be deleted in place.
        idx1.Sort() : idx1.Reverse()
        idx3.Sort() : idx3.Reverse()
        UndoDelSet(m_mem1, New ArrayList(idx1), m_mem3, New ArrayList(idx3))
    End Sub

    Private Sub TaoListView1_taoItemsSelectedIndexCollection(sender As Object, indexs As ListView.SelectedIndexCollection) Handles TaoListView1.taoItemsSelectedIndexCollection
        ' Highlighting is drawn only when the listed floor is the current floor g_curkai.
        If m_kai <> g_curkai Then Exit Sub
        CanvasRefresh()
        For i As Integer = 0 To indexs.Count - 1
            Dim r As Integer = indexs(i)
            ' Rows past the mapping lists are skipped, so a row index with no member entry draws
            ' nothing.
            If r < m_rowmem.Count Then SelectMemberDraw(m_rowmem(r), m_rowidx(r))
        Next
    End Sub

    Private Sub TaoListView1_TaoUndoClick(sender As Object, e As EventArgs) Handles TaoListView1.TaoUndoClick
        ' Both buttons go through the shared history job, which dispatches "frmprop:", "propedit:"
        ' and "del:" records.
        taoUndoRedoJob(Clshistory.Job.UndoJob)
    End Sub

    Private Sub TaoListView1_TaoRedoClick(sender As Object, e As EventArgs) Handles TaoListView1.TaoRedoClick
        taoUndoRedoJob(Clshistory.Job.RedoJob)
    End Sub
#End Region
End Class
