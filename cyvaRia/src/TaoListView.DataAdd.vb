' Adds rows to the list view in several ways and records each change as an undo entry. An entry
' goes to m_undo when it is set, otherwise it is raised to the host through UndoRedoData. Single
' adds store a "tvadd" record with the row number and data; batch adds store "tvadds" with the
' full item data before and after the change. Duplicate screening uses SameDataCheck, and the
' result is either shown in a dialog or returned as a message. It also forwards toolbar mouse
' events and guards the up/down selection index.
Option Strict On
Option Explicit On

Imports zenteNix
Partial Public Class TaoListView
    Inherits System.Windows.Forms.UserControl

    ''' <summary>
    ''' Reports the control as modified exactly when the undo button is enabled; the item count is
    ''' read but plays no part in the result.
    ''' </summary>
    Public Function GettaoModify() As Boolean
        Dim i As Integer
        Dim modifiy As Boolean

        i = ListView1.Items.Count
        modifiy = undoButton.Enabled
        Return modifiy

    End Function

    'Button event

    Private Sub addButton_MouseEnter(ByVal sender As Object, ByVal e As System.EventArgs) Handles addButton.MouseEnter, ButtonA.MouseEnter, ButtonB.MouseEnter, ButtonC.MouseEnter,
        ButtonD.MouseEnter, ButtonE.MouseEnter, delButton.MouseEnter, editButton.MouseEnter, mulutiButton.MouseEnter, fulllineButton.MouseEnter, undoButton.MouseEnter,
        upButton.MouseEnter, dnButton.MouseEnter, redoButton.MouseEnter

        ' The cast throws InvalidCastException if a wired sender is not a ToolStripButton.
        Dim but As ToolStripButton = DirectCast(sender, ToolStripButton)
        RaiseEvent ButtonMouseEnter(but, e)
    End Sub


    Private Sub fulllineButton_MouseLeave(ByVal sender As Object, ByVal e As System.EventArgs) Handles addButton.MouseLeave, ButtonA.MouseLeave, ButtonB.MouseLeave, ButtonC.MouseLeave,
        ButtonD.MouseLeave, ButtonE.MouseLeave, delButton.MouseLeave, editButton.MouseLeave, mulutiButton.MouseLeave, fulllineButton.MouseLeave, undoButton.MouseLeave,
        upButton.MouseLeave, dnButton.MouseLeave, redoButton.MouseLeave
        ' Unlike MouseEnter, the sender is passed on uncast.
        RaiseEvent ButtonMouseLeave(sender, e)
    End Sub

    ''' <summary>
    ''' Only the five lettered buttons forward MouseUp.
    ''' </summary>
    Private Sub Button_MouseUp(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles ButtonA.MouseUp, ButtonB.MouseUp, ButtonC.MouseUp, ButtonD.MouseUp, ButtonE.MouseUp
        Dim but As ToolStripButton = DirectCast(sender, ToolStripButton)
        RaiseEvent ButtonMouseUp(but, e)
    End Sub

    'Listview event

    Public Sub DataAdd(ByVal data() As String)
        Dim da As String

        ' The fields are joined with m_sep into one line, and the string overload does the add and
        ' the undo record; its returned index is dropped here.
        da = Join(data, m_sep)
        DataAdd(da)

    End Sub

    Public Function DataAdd(ByVal data As String) As Integer
        Dim tem As String
        Dim tempdata As String
        Dim count As Integer

        ' An empty line adds nothing, records no undo and returns -1.
        If data = "" Then Return -1

        ' The record is built with or without an undo list, as the host receives it when there is
        ' none.
        tem = "tvadd" & m_undosep & m_undosep & "{0}" & m_undosep & "{1}"

        ' count is the one-based number of the new row. For example, with 3 rows count is 4, the
        ' record reads "tvadd", sep, sep, "4", sep, data, and the method returns 3 as the
        ' zero-based index.
        count = ListView1.Items.Count + 1
        tempdata = String.Format(tem, count.ToString, data)

        ItemsAdd(data)

        ' Scrolls to index count - 1, the slot just past the rows that existed before the add.
        ListView1.EnsureVisible(count - 1)
        'Add data to undo command
        If Not m_undo Is Nothing Then
            m_undo.Add(tempdata)
        Else
            RaiseEvent UndoRedoData(Me, tempdata)
        End If

        ListView1.Refresh()

        Return count - 1

    End Function

    ''' <summary>
    ''' Batch add that screens duplicates against subindex; nomsg skips the prompt.
    ''' </summary>
    Public Sub DataesAdd(ByVal data() As String, ByVal subindex() As Integer, ByVal order() As SortOrder, ByVal nomsg As Boolean)
        Dim tem As String
        Dim koumoku As String
        Dim cnt As Integer
        Dim length As Integer
        Dim sameindex() As Integer
        Dim sameindexcount As Integer
        Dim add() As String
        Dim msg As String
        Dim undo As String
        Dim redo As String
        Dim ret As DialogResult

        length = data.Length

        ' SameNameDataIndex fills sameindex with i for each new entry and a negative value for
        ' each duplicate, and returns the number of duplicates.
        ReDim sameindex(-1)
        'Return sameindex number and addindex
        sameindexcount = SameNameDataIndex(data, subindex, sameindex)

        'if same data exist, then send the message
        msg = ""
        If Not nomsg Then
            If length = sameindexcount Then
                msg = "すべて同一のデータです"
            Else
                If sameindexcount > 0 Then
                    msg = sameindexcount.ToString + " ｹのデータが同一です"
                End If
            End If
        End If

        If msg <> "" Then
            add = {"置き換え", "キャンセル"}
            ' Answering No drops the whole batch before any row or undo record is made.
            ret = New Global.zenteNix.frmtaomsgbox().InformationMsgShow(msg, "同一データの置き換え", add, Me.Font)
            If ret = DialogResult.No Then Exit Sub
        End If

        'First set Undo 
        ' The snapshot of all rows is taken before anything is added, so the record holds the
        ' list before the change followed by the list after it, with or without an undo list.
        undo = "tvadds" + m_undosep + GetItemData() + m_undosep

        For cnt = 0 To length - 1
            ' Only non-duplicate entries are added, whichever button was chosen; each is split on
            ' commas rather than m_sep.
            If sameindex(cnt) >= 0 Then
                koumoku = data(cnt)
                Dim lvi As ListViewItem = MakeListviewItem(Split(koumoku, ","))
                ListView1.Items.Add(lvi)
            End If
        Next cnt

        'for redo command
        redo = GetItemData()

        ' The record is stored even when no row was added, with identical before and after halves.
        If Not m_undo Is Nothing Then
            m_undo.Add(undo + redo)
        Else
            RaiseEvent UndoRedoData(Me, undo + redo)
        End If

    End Sub

    ''' <summary>
    ''' Adds each entry through DataAdd, so each gets its own "tvadd" record and empty entries are
    ''' skipped; BeginUpdate/EndUpdate holds repainting until the loop ends.
    ''' </summary>
    Public Sub DataesAdd(ByVal data() As String)

        ListView1.BeginUpdate()
        Dim cnt As Integer
        For cnt = 0 To data.Length - 1

            DataAdd(data(cnt))

        Next cnt
        ListView1.EndUpdate()

    End Sub

    ''' <summary>
    ''' Adds only entries that split into exactly column fields, renumbers, and returns how many
    ''' were added; no undo record is made.
    ''' </summary>
    Public Function DataesAdd(ByVal data() As String, ByVal sep As String, ByVal column As Integer) As Integer

        If m_topkeep Then m_topindex = Me.TopItemIndex

        ListView1.BeginUpdate()
        Dim sepdata() As String
        Dim i As Integer
        Dim count As Integer
        Dim lvi As ListViewItem
        count = 0
        For i = 0 To data.Length - 1

            sepdata = Split(data(i), sep)
            'Listivew column count must be equal the input data
            If sepdata.Length = column Then

                lvi = StringData2Item(data(i))
                ListView1.Items.Add(lvi)
                count += 1
            End If

        Next i

        ReNumber()

        ListView1.EndUpdate()

        ' The top row saved before the add is restored so the view does not jump.
        If m_topkeep Then Me.TopIndexSet(m_topindex)

        Return count


    End Function

    Public Function DataesAdd(ByVal data() As String, ByVal subindex As Integer) As String
        Dim i As Integer
        Dim lvi As ListViewItem
        Dim count As Integer
        Dim str As String
        Dim res As String
        Dim length As Integer

        length = data.Length

        ' DatasAddCheck replaces data with only its non-duplicate entries and returns the message
        ' text.
        res = DatasAddCheck(data, subindex)
        ' If every entry was a duplicate, the message is returned with no record.
        If data.Length = 0 Then Return res

        'For undo command
        count = 0

        str = "tvadds" + m_undosep + GetItemData() + m_undosep

        For i = 0 To data.Length - 1

            ' Empty entries are skipped, so count can stay 0 and no record is made.
            If Not NullDataExist(data(i)) Then
                lvi = StringData2Item(data(i))
                ListView1.Items.Add(lvi)
                count += 1
            End If

        Next i

        'if data added listview(data added) then undo regist
        If count > 0 Then
            If m_topkeep Then m_topindex = Me.TopItemIndex
            ReNumber()

            'for undo item check befor data delete after data delete
            str += GetItemData()
            If Not m_undo Is Nothing Then
                m_undo.Add(str)
            Else
                RaiseEvent UndoRedoData(Me, str)
            End If

            If m_topkeep Then Me.TopIndexSet(m_topindex)

        End If

        Return res

    End Function

    ''' <summary>
    ''' data is ByRef: on return it holds only entries for which SameDataCheck found no match.
    ''' </summary>
    Public Function DatasAddCheck(ByRef data() As String, ByVal subindex As Integer) As String
        Dim length As Integer
        Dim messagestr As String
        Dim msg As String
        Dim rowname As String


        length = data.Length
        'now read only select data
        data = SameNameDataDelete(data, subindex)

        ' The second header text is used as the name in the messages.
        rowname = m_header(1)

        msg = ""
        If data.Length = 0 Then

            If length > 1 Then
                msg = "すべて同一の" + rowname + "です"
            Else
                msg = "同一の" + rowname + "です"
            End If

            Return msg
        End If

        ' With 5 entries and 2 kept, length becomes 3, giving "3 duplicates (skipped)", a blank
        ' line, then "2 added". With no duplicates the message stays empty.
        If data.Length < length Then
            messagestr = data.Length.ToString
            length -= data.Length
            If length > 0 Then
                msg = length.ToString + " ｹのデータが同一の" + rowname + "です(省略)"
                msg += vbCrLf
            End If
            msg = msg + vbCrLf + messagestr + " ｹのデータを追加"
        End If

        Return msg

    End Function

    Private Function NullDataExist(ByVal data As String) As Boolean

        Return data = ""

    End Function

    ''' <summary>
    ''' Keeps entries that have no match in the list, in their original order.
    ''' </summary>
    Private Function SameNameDataDelete(ByVal data() As String, ByVal subindex As Integer) As String()
        Dim count As Integer
        Dim i As Integer

        count = 0
        Dim tmp(data.Length - 1) As String
        For i = 0 To data.Length - 1
            If SameDataCheck(subindex, data(i)) = -1 Then
                tmp(count) = data(i)
                count += 1
            End If
        Next

        ' When nothing is kept, ReDim to -1 yields an empty array, which the caller treats as all
        ' duplicates.
        ReDim Preserve tmp(count - 1)

        Return tmp


    End Function

    ''' <summary>
    ''' samesub and checksub are one-based column numbers. Returns the first row where both columns
    ''' match, or -1.
    ''' </summary>
    Public Function SameSubIndexCheck(ByVal samesub As Integer, ByVal samedata As String, ByVal checksub As Integer, ByVal data As String) As Integer

        Dim i As Integer
        Dim itemsdata() As String

        For i = 0 To Me.ListView1.Items.Count - 1
            itemsdata = Me.GetOneLineDataes(i)
            If itemsdata(samesub - 1) = samedata AndAlso itemsdata(checksub - 1) = data Then
                Return i
            End If
        Next i

        Return -1

    End Function

    Private Function SameNameDataIndex(ByVal data() As String, ByVal subindex() As Integer, ByRef addindex() As Integer) As Integer

        Dim i As Integer
        Dim count As Integer

        count = 0
        ReDim addindex(data.Length - 1)
        For i = 0 To data.Length - 1

            If SameDataCheck(subindex, data(i)) = -1 Then
                addindex(i) = i
            Else
                ' Storing -(i + 1) keeps entry 0 distinct from a valid index; the third entry (i =
                ' 2) marks as -3. Any negative value therefore means "skip".
                addindex(i) = -(i + 1)
                count += 1
            End If

        Next

        Return count

    End Function

    ''' <summary>
    ''' Records a "tvdamy" entry that carries no data.
    ''' </summary>
    Public Sub DamyAdd()

        If Not m_undo Is Nothing Then
            m_undo.Add("tvdamy" + m_undosep + m_undosep)
        Else
            RaiseEvent UndoRedoData(Me, "tvdamy" + m_undosep + m_undosep)
        End If

    End Sub

    Public Property UpDownIndex() As Integer
        Get
            Return updnselect
        End Get
        Set(ByVal value As Integer)
            Dim maxindex As Integer

            maxindex = ListView1.Items.Count - 1

            If value < 0 Then Exit Property
            ' Values at or above the last index are ignored, so with 5 rows only 0 to 3 are
            ' accepted and an empty list accepts none.
            If value >= maxindex Then Exit Property

            updnselect = value


        End Set
    End Property

End Class
