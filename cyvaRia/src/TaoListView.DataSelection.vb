' Converts between text and the rows of a list view: whole lists use CrLf-separated lines and
' fields within a line use m_sep. Column 0 of every row holds a three-wide row number, prefixed
' with a check mark when m_checkboxes is on. Field values start at column 1, so every reader skips
' or offsets that column. Selection queries read m_indexes, while check queries read the mark at
' the start of column 0. Each DataReSet records before and after text as one undo entry.
Imports System.ComponentModel
Imports zenteNix
Partial Public Class TaoListView
    Inherits System.Windows.Forms.UserControl

#Region "属性"



#End Region
#Region "list view增减"
    ''' <summary>
    ''' 对taolistview赋值
    ''' </summary>
    ''' <param name="data"></param>
    ''' <remarks></remarks>
    Private Sub TaoEditDataSet(ByVal data As String)
        ' The text is cut into lines on CrLf, the same separator GetItemData joins with, so its
        ' output can be loaded back here.
        Dim strs = Split(data, vbCrLf)
        TaoDataSet(strs)
    End Sub
    ''' <summary>
    ''' 增加行
    ''' </summary>
    ''' <param name="data"></param>
    ''' <remarks></remarks>
    Private Sub ItemsAdd(ByVal data() As String)
        ' Each line goes to the single-line overload, which skips empty lines, so a trailing CrLf
        ' adds no blank row.
        For i7 As Int32 = 0 To data.Length - 1
            ItemsAdd(data(i7))
        Next
    End Sub
    ''' <summary>
    ''' 增加行
    ''' </summary>
    ''' <param name="data"></param>
    ''' <remarks></remarks>
    Private Sub ItemsAdd(ByVal data As String)
        If data = "" Then
            Return
        End If
        ' Fields are split on m_sep, the same separator GetOneLineData joins with.
        Dim strs() = Split(data, m_sep)
        Dim lv = MakeListviewItem(strs)
        If lv IsNot Nothing Then
            ListView1.Items.Add(lv)
        End If
    End Sub
    ''' <summary>
    ''' 生成lv
    ''' </summary>
    ''' <param name="data"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Private Function MakeListviewItem(ByVal data() As String) As ListViewItem
        ' An empty field array yields Nothing, and ItemsAdd then adds no row.
        If data.Length = 0 Then
            Return Nothing
        End If
        ' The new row's number is the current count plus one, because the row is appended at the
        ' end. With 0 rows the text is "  1".
        Dim i1 As Int32 = ListView1.Items.Count
        Dim lvi As ListViewItem = New ListViewItem
        If Me.m_checkboxes = False Then
            ' PadLeft(3) right-aligns numbers up to 999, for example 12 becomes " 12".
            lvi.Text = (i1 + 1).ToString.PadLeft(3)
        Else
            lvi.Text = m_markcheckfalse & (i1 + 1).ToString.PadLeft(3)
        End If
        For i2 As Int32 = 0 To data.Length - 1
            lvi.SubItems.Add(data(i2))
        Next


        ' Pads with single spaces up to m_columncount subitems. With 2 fields and m_columncount 5,
        ' subitems 0 to 2 are filled and columns 3 and 4 get " ", giving 5 subitems in all.
        For column2 As Int32 = data.Length + 1 To m_columncount - 1

            lvi.SubItems.Add(" ")


        Next
        lvi.Checked = False

        Return lvi
    End Function
    Public Sub ListViewItemsClear()
        ListView1.Items.Clear()
    End Sub
    ''' <summary>
    ''' 增加行
    ''' </summary>
    ''' <param name="data"></param>
    ''' <remarks></remarks>

    Public Function DataReSet(ByVal data() As String) As Int32
        Dim ds = Join(data, vbCrLf)
        Return DataReSet(ds)
    End Function

    Public Function DataReSet(ByVal data As String) As Int32
        ' The undo entry reads "tvreset", sep, old text, sep, new text, so one entry can restore
        ' either state.
        Dim undotxt = ""
        undotxt = "tvreset" & m_undosep & GetItemData() & m_undosep


        ' The scroll position is taken before the reload and restored by TopIndexSet afterwards,
        ' so the view stays at the same place. TopItem is only read when rows exist.
        Dim topindex As Int32 = 0
        If ListView1.Items.Count > 0 Then
            topindex = ListView1.TopItem.Index
        End If


        TaoEditDataSet(data)

        undotxt = undotxt & GetItemData()
        ' With no undo store attached, the entry goes to the host through UndoRedoData instead.
        If m_undo IsNot Nothing Then
            m_undo.Add(undotxt)
        Else
            RaiseEvent UndoRedoData(Me, undotxt)
        End If

        TopIndexSet(topindex)

        ' The result is the row count after the reload.
        Return ListView1.Items.Count
    End Function
#End Region
#Region "lv序号重排"
    ''' <summary>
    ''' 排序后序号要重排
    ''' </summary>
    ''' <remarks></remarks>

    Public Sub ReNumber()

        ' Renumbers every row by its current position, for example after a sort. The data columns
        ' are left unchanged.
        For i1 As Int32 = 0 To ListView1.Items.Count - 1
            Dim lvi As ListViewItem = ListView1.Items(i1)
            If Me.m_checkboxes = False Then
                lvi.SubItems(0).Text = (i1 + 1).ToString.PadLeft(3)
            Else
                Dim ts = lvi.SubItems(0).Text
                ' Only the first character is compared with the check marks. The existing mark is
                ' kept, so checked rows stay checked under their new numbers.
                Dim b = ts.Substring(0, 1)
                ' A row whose index is in backcoloritems is forced to the checked mark, whatever
                ' mark it had.
                If backcoloritems.Contains(i1) Then
                    ts = m_markchecktrue & (i1 + 1).ToString.PadLeft(3)
                ElseIf b = m_markchecktrue OrElse b = m_markcheckfalse Then
                    ts = b & (i1 + 1).ToString.PadLeft(3)
                Else
                    ' Text that starts with neither mark gets the unchecked mark.
                    ts = m_markcheckfalse & (i1 + 1).ToString.PadLeft(3)
                End If

                ListView1.Items(i1).Text = ts
            End If

        Next

    End Sub
#End Region
#Region "用户调用接口"
    ''' <summary>
    ''' 判断加行按钮是否允许（用户可以调用添加前判断一下）
    ''' </summary>
    ''' <remarks></remarks>
    Private Sub AddEditButtonEnabled()
        Dim count = 0
        Dim index As Int32 = -1
        ' A missing selection collection counts as 0, and index stays -1.
        If m_indexes IsNot Nothing Then
            count = m_indexes.Count
            ' A selection collection with no items, like a missing collection, falls through as
            ' count 0.
            If count > 0 Then
                index = m_indexes(0)
            End If
        End If

        Dim ad = False
        Dim ed = False
        ' This default only applies to the multi-selection branches: full-row mode lets several
        ' rows be deleted at once.
        Dim dl = m_fullselect And count > 0

        Dim ture2 = True
        ' Select Case True runs the first Case whose expression is True, so the order matters. The
        ' count = 1 and count = 0 cases are checked before the multi-selection cases. For example,
        ' count 2 with m_fullselect on enables add, edit and delete.
        Select Case ture2
            Case count = 1
                ad = m_fullselect '加行前必须取消所有的行编辑
                ' Editing is allowed in full-row mode, when there is no editable-column table, or
                ' when no cell is selected.
                If m_fullselect = True OrElse m_subeditindex.Count = 0 OrElse m_subselectindex = -1 Then
                    '加是全行单选不能加单元格。
                    ed = True
                ElseIf m_subselectindex = 0 Then '如果选择行头标题
                    ed = False
                ElseIf m_subselectindex > m_subeditindex.Count OrElse CInt(m_subeditindex(m_subselectindex - 1)) = -1 Then                    '已选定的单元格是小于或等于编辑列并且这个单元格允许编辑
                    ed = False
                Else
                    ed = True
                End If
                dl = m_fullselect '删行要求必须是全部
            Case count = 0
                ad = True
                dl = False
                ed = False
            Case m_fullselect And m_multi
                ad = True
                ed = True
            Case m_fullselect And Not m_multi
                ad = True
                ed = True
            Case Not m_fullselect And m_multi, Not m_fullselect And Not m_multi
                ed = True
                dl = False
        End Select
        addButton.Enabled = ad
        editButton.Enabled = ed
        delButton.Enabled = dl
        ' Up and down need exactly one selected row that is not already first or last.
        upButton.Enabled = count = 1 And index > 0
        dnButton.Enabled = count = 1 And index < ListView1.Items.Count - 1
    End Sub


    ''' <summary>
    ''' 在调整度量后要调整字体显示的设置
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    ''' <remarks></remarks>
    Private Sub TaoListView_FontChanged(sender As Object, e As EventArgs) Handles Me.FontChanged
        Dim ft = Font()

        ' The scale is the font size relative to 9.75. A 13-point font gives about 1.333, and
        ' LinePitSet is called after it is updated.
        m_fontscale = ft.Size / 9.75!
        LinePitSet()

        ToolStrip1.Font = Font
        ListView1.Font = Font
    End Sub


    ''' <summary>
    ''' One m_sep-joined line per row. With no rows, strs(-1) gives an empty array.
    ''' </summary>
    Public Function GetItemDataes() As String()
        Dim i1 As Int32 = ListView1.Items.Count
        Dim strs(i1 - 1) As String
        For i2 As Int32 = 0 To i1 - 1
            strs(i2) = GetOneLineData(i2)
        Next

        Return strs
    End Function

    ''' <summary>
    ''' subindex counts the row-number column, so 1 is the first data field.
    ''' </summary>
    Public Function GetSubItemDataes(ByVal subindex As Int32) As String()
        Dim i1 As Int32 = ListView1.Items.Count
        Dim strs(i1 - 1) As String
        Dim l As ListViewItem
        For i2 As Int32 = 0 To i1 - 1
            l = ListView1.Items(i2)
            strs(i2) = l.SubItems(subindex).Text
        Next
        Return strs
    End Function

    Public Function GetSubItemData(ByVal itemindex As Int32, ByVal subindex As Int32) As String
        ' Returns "" when the row or column is past the end.
        If itemindex >= ListView1.Items.Count OrElse subindex >= ListView1.Columns.Count Then
            Return ""
        Else
            Return ListView1.Items(itemindex).SubItems(subindex).Text
        End If
    End Function

    Public Function GetSubItemData(ByVal itemindex As Int32, ByVal subindex() As Int32) As String
        If itemindex >= ListView1.Items.Count Then
            Return ""
        End If
        Dim datas(subindex.Length - 1) As String
        For i1 As Int32 = 0 To subindex.Length - 1
            datas(i1) = GetSubItemData(itemindex, subindex(i1))
        Next
        ' Several columns are joined with commas, not with m_sep.
        Return Join(datas, ",")
    End Function

    Public Function TopItemTrue() As Boolean
        ' With no rows, GetSubItemData returns "", so the result is False.
        Dim s = GetSubItemData(0, 1)
        Return Not s.Trim = ""
    End Function
    ''' <summary>
    ''' 取得所有的一个list view 内容
    ''' </summary>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Function GetItemData() As String
        Dim strs = GetItemDataes()
        ' An empty list gives "", which DataReSet accepts.
        If strs.Length = 0 Then
            Return ""
        End If
        Return Join(strs, vbCrLf)
    End Function

    ''' <summary>
    ''' 列出某行的所有数据
    ''' </summary>
    ''' <param name="index"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Function GetOneLineDataes(ByVal index As Int32) As String()
        Dim lvi = ListView1.Items(index)

        Dim column1 As Int32 = lvi.SubItems.Count '多了个行号，列多一列
        ' The array has one slot fewer than the subitems, because column 0, the row number, is
        ' dropped.
        Dim strs(column1 - 2) As String
        Dim i1 As Int32
        For i2 As Int32 = 1 To column1 - 1

            i1 = i2 - 1
            strs(i1) = lvi.SubItems(i2).Text
        Next
        Return strs

    End Function
    ''' <summary>
    ''' 返回第一个选定的数据的index 
    ''' 如果没有是返回0（单行时事实上没有意义，用于双向选择时
    ''' </summary>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Function GetSelectedIndex() As Int32
        ' Returns -1 when nothing is selected, otherwise the first entry of m_indexes.
        If m_indexes Is Nothing Then
            Return -1
        End If

        If m_indexes.Count = 0 Then
            Return -1
        Else
            Return m_indexes(0)
        End If
    End Function
    ''' <summary>
    ''' 列出某行的所有数据
    ''' </summary>
    ''' <param name="index"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Function GetOneLineData(ByVal index As Int32) As String
        Dim lvi = ListView1.Items(index)

        Dim column1 As Int32 = lvi.SubItems.Count '多了个行号，列多一列
        Dim strs(column1 - 2) As String
        Dim i1 As Int32
        For i2 As Int32 = 1 To column1 - 1

            i1 = i2 - 1
            strs(i1) = lvi.SubItems(i2).Text
        Next
        ' Joins with m_sep, the same separator ItemsAdd splits on.
        Return Join(strs, m_sep)
    End Function

    Public Function GetSelectedData() As String
        Dim index = GetSelectedIndex()
        If index < 0 Then
            Return ""
        End If
        Return GetOneLineData(index)
    End Function

    Public Function GetSelectedDataes() As String()
        Dim strs(-1) As String
        ' The indexes come back sorted, so lines follow row order, not the order of selection.
        Dim a1 As ArrayList = SelectedIndexes2Array()
        Dim cou36 = a1.Count
        If cou36 = 0 Then
            Return strs
        End If

        ReDim strs(cou36 - 1)
        Dim index As Int32
        For i1 As Int32 = 0 To cou36 - 1
            index = a1(i1)

            strs(i1) = GetOneLineData(index)
        Next
        Return strs
    End Function
    Public Function SelectedIndexes2Array() As ArrayList
        Dim a1 As New ArrayList

        If m_indexes Is Nothing Then
            Return a1
        End If

        Dim cou As Int32 = 0
        ' If reading Count throws, the count is treated as 0 and an empty list is returned.
        Try
            cou = m_indexes.Count
        Catch ex As Exception

        End Try

        If cou = 0 Then
            Return a1
        End If

        For i1 As Int32 = 0 To cou - 1
            a1.Add(m_indexes(i1))
        Next
        ' ArrayList.Sort puts the row indexes in ascending order.
        a1.Sort()
        Return a1
    End Function

    Public Function SelectedIndexes() As Int32()
        Dim ss(-1) As Int32
        ' This reads the list view's own SelectedItems, not m_indexes.
        Dim cou As Int32 = ListView1.SelectedItems.Count
        If cou > 0 Then
            ReDim ss(cou - 1)
            For i1 As Int32 = 0 To cou - 1
                ss(i1) = ListView1.SelectedItems(i1).Index
            Next
        End If
        Return ss
    End Function
    Public Function SelectedSubDataes(ByVal subindex As Int32) As String()
        Dim a1 As ArrayList = SelectedIndexes2Array()
        Dim cou66 As Int32 = a1.Count

        ' With no selection, ss(-1) gives an empty array.
        Dim ss(cou66 - 1) As String
        Dim index As Int32
        Dim lvi As ListViewItem
        For i1 As Int32 = 0 To cou66 - 1
            index = a1(i1)

            lvi = ListView1.Items(index)
            ss(i1) = lvi.SubItems(subindex).Text
        Next
        Return ss
    End Function
#End Region
#Region "checklistview"
    ''' <summary>
    ''' 取得所有check mark 是true的数据 
    ''' </summary>
    ''' <value></value>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public ReadOnly Property TaoCheckedDataes(Optional ByVal no As Boolean = True) As String()
        Get
            ' Returns an empty array when check boxes are off.
            Return CheckedDatas(no)
        End Get
    End Property
    Public Sub TaoCheckedMark(ByVal itemindex As Int32, ByVal checked As Boolean)
        If Me.m_checkboxes = False Then Exit Sub

        Dim s As String = ListView1.Items.Item(itemindex).SubItems(0).Text


        If checked = True Then
            ' The text changes only when it starts with the opposite mark. Replace swaps that mark
            ' and keeps the number.
            If s.Substring(0, 1) = m_markcheckfalse Then
                s = Replace(s, m_markcheckfalse, m_markchecktrue)
                ListView1.Items(itemindex).SubItems(0).Text = s
            End If
        Else

            If s.Substring(0, 1) = m_markchecktrue Then
                s = Replace(s, m_markchecktrue, m_markcheckfalse)
                ListView1.Items(itemindex).SubItems(0).Text = s
            End If

        End If
    End Sub

    ReadOnly Property TaoCheckedSubDataes(ByVal subindex As Int32) As String()
        Get
            Return CheckedSubDataes(subindex)
        End Get
    End Property

    ReadOnly Property TaoCheckedSubDataes(ByVal subindex() As Int32) As String()
        Get
            Return CheckedSubDataes(subindex)
        End Get
    End Property

    ''' <summary>
    ''' 是否check中
    ''' </summary>
    ''' <param name="itemindex"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Function CheckMarkTrue(ByVal itemindex As Int32) As Boolean

        ' A row counts as checked only when its column-0 text begins with the true mark.
        Return ListView1.Items.Item(itemindex).SubItems(0).Text.IndexOf(m_markchecktrue) = 0
    End Function
    ''' <summary>
    ''' 如果是T变F，F变T
    ''' </summary>
    ''' <param name="itemindex"></param>
    ''' <remarks></remarks>
    Sub CheckMarkChange(ByVal itemindex As Int32)
        Dim v = ListView1.Items(itemindex).SubItems(0).Text
        If v.IndexOf(m_markchecktrue) = 0 Then
            ' Toggling rebuilds the text from itemindex, so the row is renumbered too. Text
            ' starting with neither mark is written back unchanged.
            v = m_markcheckfalse & (itemindex + 1).ToString.PadLeft(3)
        ElseIf v.IndexOf(m_markcheckfalse) = 0 Then
            v = m_markchecktrue & (itemindex + 1).ToString.PadLeft(3)
        End If
        ListView1.Items(itemindex).Text = v

    End Sub
    Public Sub CheckedClear()
        ' The color lists are reset first, so a later ReNumber does not check backcoloritems rows
        ' again.
        ColorItemsNew()

        For ii = 0 To ListView1.Items.Count - 1



            Dim tx As String = ListView1.Items.Item(ii).SubItems(0).Text
            If tx.IndexOf(m_markchecktrue) = 0 Then
                ' Each checked row gets the unchecked mark and its position number. Unchecked rows
                ' are left as they are.
                tx = m_markcheckfalse & (ii + 1).ToString.PadLeft(3)
                ListView1.Items(ii).Text = tx
            End If



        Next

    End Sub
    Friend Sub ColorItemsNew()

        ' All three lists are replaced with new, empty lists rather than cleared in place.
        backcoloritems = New ArrayList
        grayitems = New ArrayList
        coloritems = New ArrayList


    End Sub
    ''' <summary>
    ''' 取得所有check mark 是true的数据 
    ''' </summary>
    ''' <param name="no">删除序号</param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Private Function CheckedDatas(Optional ByVal no As Boolean = False) As String()
        Dim ss(-1) As String
        If Me.m_checkboxes = False Then Return ss
        Dim i1 As Int32 = 0
        For ii = 0 To ListView1.Items.Count - 1
            If ListView1.Items.Item(ii).SubItems(0).Text.IndexOf(m_markchecktrue) = 0 Then
                ' The array grows by one slot for each checked row, so its length equals the
                ' number of checked rows found.
                ReDim Preserve ss(i1)
                ss(i1) = GetOneLineData(ii)
                i1 += 1
            End If
        Next
        Return ss
    End Function

    Private Function CheckedSubDataes(ByVal subindex As Int32) As String()
        Dim ss(-1) As String
        If Me.m_checkboxes = False Then Return ss

        Dim i1 As Int32 = 0
        Dim lvi As ListViewItem

        For i2 As Int32 = 0 To ListView1.Items.Count - 1
            lvi = ListView1.Items(i2)
            ' lvi.Text is the text of subitem 0, where the mark sits.
            If lvi.Text.IndexOf(m_markchecktrue) = 0 Then
                ReDim Preserve ss(i1)
                ss(i1) = lvi.SubItems(subindex).Text
                i1 += 1
            End If

        Next
        Return ss
    End Function

    Private Function CheckedSubDataes(ByVal subindex() As Int32) As String()
        Dim ss(-1) As String
        If Me.m_checkboxes = False Then Return ss
        Dim i1 As Int32 = 0
        Dim lvi As ListViewItem
        ' ds is reused for every checked row, and every slot is overwritten before the Join.
        Dim ds(subindex.Length - 1) As String
        For i2 As Int32 = 0 To ListView1.Items.Count - 1
            If ListView1.Items(i2).Text.IndexOf(m_markchecktrue) = 0 Then
                lvi = ListView1.Items(i2)

                For i3 As Int32 = 0 To subindex.Length - 1
                    ds(i3) = lvi.SubItems(subindex(i3)).Text
                Next

                ReDim Preserve ss(i1)
                ss(i1) = Join(ds, ",")
                i1 += 1
            End If

        Next
        Return ss
    End Function

#End Region
#Region "选定，没有选定的时候失效"
    Public Function TaoSelectedCount() As Int32
        ' This counts m_indexes, the same collection the selection getters read.
        Return m_indexes.Count
    End Function
    ''' <summary>
    ''' 取出选择的行序号
    ''' </summary>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Function TaoSelectedDataes() As String()
        ' Lines come in m_indexes order, unsorted, unlike GetSelectedDataes.
        Dim count = m_indexes.Count
        Dim index As Int32
        Dim ds(count - 1) As String
        For i1 As Int32 = 0 To count - 1
            index = m_indexes(i1)
            ds(i1) = GetOneLineData(index)
        Next

        Return ds
    End Function


#End Region
#Region "UndoRedo"
    Public Sub UndoRedoSet(ByVal e As String)
        ' Passes undo text to the host through the same event DataReSet uses when no undo store is
        ' attached.
        RaiseEvent UndoRedoData(Me, e)
    End Sub
#End Region
#Region "raiseevent"


    Private Sub RaiseSelectedData(ByVal data() As String, ByVal ar As ArrayList)
        Dim ee As New TaolistviewSelectDataArgs
        ' The index list and the row texts travel together in one TaolistviewSelectDataArgs.
        ee.ArgsArray = ar
        ee.SelectData = data

        RaiseEvent TaoSelectedData(Me, ee)

    End Sub

    Private Sub RaiseAddClick()
        RaiseEvent TaoAddClick(Me, New EventArgs)
    End Sub

#End Region


End Class
