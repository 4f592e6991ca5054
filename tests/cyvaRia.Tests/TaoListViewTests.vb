Imports System.Windows.Forms
Imports cyvaRia
Imports Xunit

''' <summary>
''' Each test builds a three-row list whose data lines are comma-separated values for the 名前 and 値
''' columns. With history switched on, undo and redo run from the control's own buttons. Without
''' history, every change is raised through UndoRedoData as one record string for the caller to
''' keep.
''' </summary>
Public Class TaoListViewTests

    ''' <summary>
    ''' 履歴付きのリスト(名前・値の2列)に3行を入れる
    ''' </summary>
    Private Function NewList() As TaoListView
        Dim tv As New TaoListView
        ' Passing True gives the list its own undo history. The tests that start from NewList
        ' depend on this for the undo and redo buttons to work.
        tv.TaoListViewUndoNew(True)
        tv.TaoDataSet({"No.", "名前", "値"}, {"l", "t", "s"}, {4, 10, 6}, {"A,3", "B,1", "C,2"})
        Return tv
    End Function

    <Fact>
    Public Sub DataSetFillsNumberedRows()
        Dim tv As TaoListView = NewList()
        Assert.Equal(3, tv.TaoItemsCount)
        Assert.Equal("B,1", tv.GetOneLineData(1))
        ' The No. column is filled by the control, not taken from the data line. Row index 1 shows
        ' "  2", the number padded to three characters.
        Assert.Equal("  2", tv.taoItems(1).Text)
    End Sub

    <Fact>
    Public Sub EditIsUndoneAndRedoneFromTheButtons()
        Dim tv As TaoListView = NewList()
        ' A freshly filled list has nothing to undo yet, so the undo button starts out disabled.
        Assert.False(tv.TaoUndoButtonEnabled)

        tv.DataEdit("B,9", 1)
        Assert.Equal("B,9", tv.GetOneLineData(1))
        Assert.True(tv.TaoUndoButtonEnabled)
        Assert.False(tv.TaoRedoButtonEnabled)

        ' With only one edit in the history, undoing it empties the undo side and moves that step
        ' to the redo side. The buttons swap their enabled states to match.
        tv.ButtonUndoObj.PerformClick()
        Assert.Equal("B,1", tv.GetOneLineData(1))
        Assert.False(tv.TaoUndoButtonEnabled)
        Assert.True(tv.TaoRedoButtonEnabled)

        tv.ButtonRedoObj.PerformClick()
        Assert.Equal("B,9", tv.GetOneLineData(1))
        Assert.True(tv.TaoUndoButtonEnabled)
        Assert.False(tv.TaoRedoButtonEnabled)
    End Sub

    <Fact>
    Public Sub ColumnEditWithoutUndoListKeepsRowNumbersAndRaisesItsRecord()
        ' No TaoListViewUndoNew call here, so the control keeps no history of its own. Changes
        ' come out only as the record raised through UndoRedoData.
        Dim tv As New TaoListView
        tv.TaoDataSet({"No.", "名前", "値"}, {"l", "t", "s"}, {4, 10, 6}, {"A,3", "B,1", "C,2"})
        Dim raised As String = Nothing
        AddHandler tv.UndoRedoData, Sub(s, e) raised = e
        ' Column index 2 counts the No. column, so it is the 値 column. Every row's value becomes
        ' "0" while the row numbers stay as they were.
        tv.ColumnDataEdit(2, "0")
        Assert.Equal({"A,0", "B,0", "C,0"}, tv.GetItemDataes())
        Assert.Equal("  2", tv.taoItems(1).Text)
        Assert.Contains("tvclminit", raised)
    End Sub

    <Fact>
    Public Sub DeletedRowComesBackOnUndo()
        Dim tv As TaoListView = NewList()
        tv.taoItems(0).Selected = True
        ' Deleting the selected first row renumbers the rest, so B moves up and is shown as row "
        ' 1".
        tv.DelButtonObj.PerformClick()
        Assert.Equal({"B,1", "C,2"}, tv.GetItemDataes())
        Assert.Equal("  1", tv.taoItems(0).Text)

        tv.ButtonUndoObj.PerformClick()
        Assert.Equal({"A,3", "B,1", "C,2"}, tv.GetItemDataes())

        tv.ButtonRedoObj.PerformClick()
        Assert.Equal({"B,1", "C,2"}, tv.GetItemDataes())
    End Sub

    <Fact>
    Public Sub SortByValueColumnAndUndo()
        Dim tv As TaoListView = NewList()
        ' After the descending sort, row index 1 still reads "  2". The numbers follow position,
        ' not the row that moved there.
        tv.ListViewSort(2, ListViewItemComparer.ComparerMode.Single, SortOrder.Descending)
        Assert.Equal({"A,3", "C,2", "B,1"}, tv.GetItemDataes())
        Assert.Equal("  2", tv.taoItems(1).Text)

        tv.ButtonUndoObj.PerformClick()
        Assert.Equal({"A,3", "B,1", "C,2"}, tv.GetItemDataes())
    End Sub

    <Fact>
    Public Sub InsertEditSortWithoutUndoListRaiseTheirRecords()
        Dim tv As New TaoListView
        tv.TaoDataSet({"No.", "名前", "値"}, {"l", "t", "s"}, {4, 10, 6}, {"A,3", "B,1", "C,2"})
        Dim raised As String = Nothing
        AddHandler tv.UndoRedoData, Sub(s, e) raised = e
        ' An insert at index 1 is recorded as "tvinsert". The later insert at index 9, past the
        ' last row, is recorded as "tvadd" instead. The edit record carries the old line "B,1",
        ' and the sub-item record carries "A,3". The sort record shows "A,7" because the sub-item
        ' edit has already changed A's value.
        tv.DataInsert("D,4", 1)
        Assert.StartsWith("tvinsert", raised)
        Assert.Contains("D,4", raised)
        tv.DataEdit("B,9", 2)
        Assert.StartsWith("tvedit", raised)
        Assert.Contains("B,1", raised)
        tv.SubItemDataEdit({0}, {2}, {"7"})
        Assert.StartsWith("tvsubedit", raised)
        Assert.Contains("A,3", raised)
        tv.DataInsert("E,5", 9)
        Assert.StartsWith("tvadd", raised)
        Assert.Contains("E,5", raised)
        tv.ListViewSort(2, ListViewItemComparer.ComparerMode.Single, SortOrder.Descending)
        Assert.StartsWith("tvsort", raised)
        Assert.Contains("A,7", raised)
    End Sub

    <Fact>
    Public Sub SortJobWithoutUndoListRaisesItsTaggedRecord()
        Dim tv As New TaoListView
        tv.TaoDataSet({"No.", "名前", "値"}, {"l", "t", "s"}, {4, 10, 6}, {"A,3", "B,1", "C,2"})
        Dim raised As String = Nothing
        AddHandler tv.UndoRedoData, Sub(s, e) raised = e
        tv.SortJob(1, SortOrder.Descending)
        Assert.Equal({"C,2", "B,1", "A,3"}, tv.GetItemDataes())
        ' Fields in the record are split by ChrW(2): the tag, then the list before, then the list
        ' after. Rows within each list are joined by vbCrLf.
        Assert.Equal({"tvsort", "A,3" & vbCrLf & "B,1" & vbCrLf & "C,2", "C,2" & vbCrLf & "B,1" & vbCrLf & "A,3"}, Split(raised, ChrW(2)))
    End Sub

    <Fact>
    Public Sub RowsAddedWithoutUndoListRaiseTheListBeforeAndAfter()
        Dim tv As New TaoListView
        tv.TaoDataSet({"No.", "名前", "値"}, {"l", "t", "s"}, {4, 10, 6}, {"A,3"})
        Dim raised As String = Nothing
        AddHandler tv.UndoRedoData, Sub(s, e) raised = e
        tv.DataesAdd({"D,4"}, {0}, {SortOrder.Ascending}, True)
        ' The second call's "before" list is the first call's "after" list. Each record therefore
        ' holds a whole snapshot of the list rather than a difference.
        Assert.Equal({"tvadds", "A,3", "A,3" & vbCrLf & "D,4"}, Split(raised, ChrW(2)))
        tv.DataesAdd({"E,5"}, 1)
        Assert.Equal({"tvadds", "A,3" & vbCrLf & "D,4", "A,3" & vbCrLf & "D,4" & vbCrLf & "E,5"}, Split(raised, ChrW(2)))
    End Sub

    <Fact>
    Public Sub RowSubItemsEditedWithoutUndoListRaiseTheirRecord()
        Dim tv As New TaoListView
        tv.TaoDataSet({"No.", "名前", "値"}, {"l", "t", "s"}, {4, 10, 6}, {"A,3", "B,1"})
        Dim raised As String = Nothing
        AddHandler tv.UndoRedoData, Sub(s, e) raised = e
        tv.SubIndexDataesEdit(1, {2}, {"9"})
        ' The edit record holds the tag, the old line, the row index as text, and the new line.
        Assert.Equal({"tvedit", "B,1", "1", "B,9"}, Split(raised, ChrW(2)))
    End Sub

End Class
