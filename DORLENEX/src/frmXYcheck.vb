' A form that lists the distinct X and Y coordinates used on a chosen floor, with how often each
' occurs and which members use it, and lets the user snap one coordinate onto its nearest
' neighbour. Picking a floor calls PosSet, which rebuilds and sorts the global coordinate arrays
' and then fills both list views through PosXset/PosYset. Those in turn run XposSearch/YposSearch
' to fill in counts and members and to drop coordinates nothing uses. The xpos/ypos lists must
' stay in the same order as the list view rows, because a selected row index is used directly as
' an index into them. m_kaiindex is a zero-based floor index, while the global arrays are indexed
' by kaiindex + 1.
Option Compare Text
Imports zenteNix.taoeventhandler
Public Class frmXYcheck
    ''' <summary>
    ''' Parallel per-column settings (header text, alignment, width) for both list views, passed
    ''' together to TaoHeaderInitSet.
    ''' </summary>
    Dim m_header() As String = {"No", "座標(m)", "箇所数", "部材/階/No/位置"}
    Dim m_align() As String = {"l", "c", "c", "t"}
    Dim m_width() As Integer = {4, 10, 10, -100}
    'X座標のリスト
    Dim xpos As List(Of Single)
    'Y座標のリスト
    Dim ypos As List(Of Single)
    '選択された階リストのアイテム番号
    Dim m_kaiindex As Integer = -1


#Region "ボタン操作"
    ''' <summary>
    ''' Reruns counting and pruning for the current floor; does nothing until a floor is chosen,
    ''' since m_kaiindex starts at -1.
    ''' </summary>
    Private Sub TaoListViewX_TaoButtonAClick(sender As Object, e As EventArgs) Handles TaoListViewX.TaoButtonAClick
        '検索
        XposSearch(m_kaiindex)
    End Sub

    ''' <summary>
    ''' The selected row index doubles as the index into xpos, so the move looks up neighbours in
    ''' the same sorted order as the rows.
    ''' </summary>
    Private Sub TaoListViewX_TaoButtonBClick(sender As Object, e As EventArgs) Handles TaoListViewX.TaoButtonBClick
        '修正
        Dim index As Integer = TaoListViewX.GetSelectedIndex()
        Dim posc As String = TaoListViewX.taoItems(index).SubItems(1).Text
        ' Column 1 holds the coordinate as written by PosXset with four decimals.
        Dim pos As Single = CSng(posc)
        Dim mempos As String = TaoListViewX.taoItems(index).SubItems(3).Text
        Dim chkstr As String = XposCheck(m_kaiindex, index, mempos, pos)
    End Sub

    Private Sub TaoListViewY_TaoButtonAClick(sender As Object, e As EventArgs) Handles TaoListViewY.TaoButtonAClick
        '検索
        YposSearch(m_kaiindex)
    End Sub

    Private Sub TaoListViewY_TaoButtonBClick(sender As Object, e As EventArgs) Handles TaoListViewY.TaoButtonBClick
        '修正
        Dim index As Integer = TaoListViewY.GetSelectedIndex()
        Dim posc As String = TaoListViewY.taoItems(index).SubItems(1).Text
        Dim pos As Single = CSng(posc)
        Dim mempos As String = TaoListViewY.taoItems(index).SubItems(3).Text
        Dim chkstr As String = YposCheck(m_kaiindex, index, mempos, pos)
    End Sub
#End Region
#Region "座標集計"
    ''' <summary>
    ''' X座標の集計処理
    ''' </summary>
    ''' <param name="kaiindex">階index</param>
    Private Sub XposSearch(kaiindex As Integer)
        ' Per row, fills the count column and the member column; rows whose count is zero are
        ' gathered and removed after the loop, together with the matching xpos entry.
        If kaiindex < 0 Then Exit Sub
        ' The row count is taken once; deleting during the loop would shift the rows still to be
        ' read.
        Dim mcnt As Integer = TaoListViewX.taoItems.Count - 1
        Dim i As Integer
        Dim pos As Single
        Dim str As String
        Dim szcnt() As Single = {0.0F, 0.5F, 0.25F, 0.2F}
        Dim memstr As String
        Dim cnt As Integer

        Dim delList As New ArrayList
        For i = 0 To mcnt
            str = TaoListViewX.taoItems(i).SubItems(1).Text
            pos = CSng(str)
            '同一座標数の取得
            cnt = PosXYCount(kaiindex, pos, 1)
            If cnt > 10 Then
                TaoListViewX.taoItems(i).SubItems(2).Text = cnt.ToString & "以上"
            Else
                TaoListViewX.taoItems(i).SubItems(2).Text = cnt.ToString
                If cnt = 0 Then '該当数がなければ削除リストに
                    delList.Add(i)
                End If
            End If
            '座標に一致する箇所算出
            memstr = PosXYSearch(kaiindex + 1, pos, 1)
            If memstr <> "" Then
                TaoListViewX.taoItems(i).SubItems(3).Text = memstr
            End If
        Next
        '削除リスト該当行の削除
        If delList.Count > 0 Then
            ' Deletes from the highest index down: with delList {1, 3}, row 3 goes first, so row 1
            ' is still where it was. Removing the same index from xpos keeps it aligned with the
            ' rows.
            For i = delList.Count - 1 To 0 Step -1
                cnt = CInt(delList(i))
                TaoListViewX.taoItems(cnt).Remove()
                xpos.RemoveAt(cnt)
            Next
        End If
    End Sub

    ''' <summary>
    ''' Y座標の集計処理
    ''' </summary>
    ''' <param name="kaiindex">階index</param>
    Private Sub YposSearch(kaiindex As Integer)
        ' Mirror of XposSearch for the Y list, using axis 2 and ypos.
        If kaiindex < 0 Then Exit Sub
        Dim mcnt As Integer = TaoListViewY.taoItems.Count - 1
        Dim i As Integer
        Dim pos As Single
        Dim str As String
        Dim szcnt() As Single = {0.0F, 0.5F, 0.25F, 0.2F}
        Dim memstr As String
        Dim cnt As Integer

        Dim delList As New ArrayList
        For i = 0 To mcnt
            str = TaoListViewY.taoItems(i).SubItems(1).Text
            pos = CSng(str)
            cnt = PosXYCount(kaiindex, pos, 2)
            If cnt > 10 Then
                TaoListViewY.taoItems(i).SubItems(2).Text = cnt.ToString & "以上"
            Else
                TaoListViewY.taoItems(i).SubItems(2).Text = cnt.ToString
                If cnt = 0 Then '該当数がなければ削除リストに
                    delList.Add(i)
                End If
            End If

            memstr = PosXYSearch(kaiindex + 1, pos, 2)
            If memstr <> "" Then
                TaoListViewY.taoItems(i).SubItems(3).Text = memstr
            End If
        Next
        '削除リスト該当行の削除
        If delList.Count > 0 Then
            For i = delList.Count - 1 To 0 Step -1
                cnt = CInt(delList(i))
                TaoListViewY.taoItems(cnt).Remove()
                ypos.RemoveAt(cnt)
            Next
        End If
    End Sub

    ''' <summary>
    ''' The global arrays for floor kaiindex + 1 must be filled and sorted before PosXset/PosYset
    ''' read them.
    ''' </summary>
    Private Sub PosSet(kaiindex As Integer)
        PosDataArraySet(kaiindex + 1)
        g_posxarray(kaiindex + 1).Sort()
        g_posyarray(kaiindex + 1).Sort()
        PosXset(kaiindex)
        PosYset(kaiindex)

    End Sub

    ''' <summary>
    ''' Builds the distinct, sorted X list for the floor, shows it, then prunes unused rows.
    ''' Contains compares exact Single values, so [3.0, 1.0, 3.0] becomes [1.0, 3.0].
    ''' </summary>
    Private Sub PosXset(kaiindex As Integer)
        If kaiindex < 0 Then Exit Sub
        Dim mcnt As Integer = g_posxarray(kaiindex + 1).Count - 1
        Dim poslist As New List(Of Single)
        Dim pos As Single
        Dim i As Integer

        For i = 0 To mcnt
            pos = g_posxarray(kaiindex + 1)(i)
            If poslist.Contains(pos) = False Then poslist.Add(pos)
        Next
        ' Sorting is needed because XposNearChange finds neighbours by adjacent index.
        poslist.Sort()
        xpos = poslist
        '描画
        mcnt = poslist.Count - 1
        ' With no coordinates, mcnt is -1 and this gives an empty array, so the list view is
        ' cleared.
        Dim dword(mcnt) As String
        For k As Integer = 0 To poslist.Count - 1
            dword(k) = poslist(k).ToString("0.0000")
        Next
        TaoListViewX.TaoDataSet(dword)
        '削除確認
        XposSearch(m_kaiindex)
    End Sub
    ''' <summary>
    ''' Mirror of PosXset for Y, keeping ypos aligned with TaoListViewY.
    ''' </summary>
    Private Sub PosYset(kaiindex As Integer)
        If kaiindex < 0 Then Exit Sub
        Dim mcnt As Integer = g_posyarray(kaiindex + 1).Count - 1
        Dim poslist As New List(Of Single)
        Dim pos As Single
        Dim i As Integer

        For i = 0 To mcnt
            pos = g_posyarray(kaiindex + 1)(i)
            If poslist.Contains(pos) = False Then poslist.Add(pos)
        Next
        poslist.Sort()
        ypos = poslist

        '描画
        mcnt = poslist.Count - 1
        Dim dword(mcnt) As String
        For k As Integer = 0 To poslist.Count - 1
            dword(k) = poslist(k).ToString("0.0000")
        Next
        TaoListViewY.TaoDataSet(dword)
        '削除確認
        YposSearch(m_kaiindex)
    End Sub
#End Region
#Region "座標変更"
    ''' <summary>
    ''' Returns the new coordinate as text. The global array is only changed when the position
    ''' actually moved; after the change the list is rebuilt, so unused rows disappear.
    ''' </summary>
    Private Function XposCheck(kaiindex As Integer, index As Integer, search As String, pos As Single) As String
        If kaiindex < 0 Then Return ""
        ' Each space-separated entry is moved, in the form member/No or
        ' member/No/position; p stays 0 in the two-part form.
        Dim strarry() As String = Split(search, " ")
        Dim strcnt As Integer = strarry.Length
        Dim dataarray() As String
        Dim mem As TaoMember, memindex As Integer, p As Integer
        Dim newpos As Single
        For i As Integer = 0 To strcnt - 1
            dataarray = Split(strarry(i), "/")
            ' The first part is cast to the TaoMember enum. The member number is 1-based here and
            ' is passed on as memindex - 1.
            mem = CType(CInt(dataarray(0)), TaoMember)
            memindex = CInt(dataarray(1))
            If dataarray.Length = 3 Then
                p = CInt(dataarray(2))
            End If

            newpos = XposNearChange(index, mem, kaiindex, memindex, pos, p)
        Next
        ' Every entry gets the same target, because index and pos do not change inside the loop.
        ' newpos equals pos only when xpos has fewer than two coordinates.
        If newpos = pos Then '座標変更無し
            Return newpos.ToString
        End If
        '座標配列の変更
        Dim kai As Integer = kaiindex + 1
        Dim a As Integer = g_posxarray(kai).Count
        ' Drops one entry equal to the old coordinate. PosXset then rebuilds xpos and the list and
        ' reruns XposSearch, and ReDrawJob refreshes the drawing.
        g_posxarray(kai).Remove(pos)
        a = g_posxarray(kai).Count
        PosXset(kaiindex)
        taodrawdata.ReDrawJob()


        Return newpos.ToString
    End Function

    Private Function XposNearChange(index As Integer, mem As TaoMember, kaiindex As Integer, memindex As Integer, pos As Single, p As Integer) As Single
        Dim newPos As Single
        ' With a single coordinate there is no neighbour and the position stays; otherwise the
        ' first row moves to xpos(1) and the last to xpos(index - 1).
        If xpos.Count < 2 Then
            newPos = pos
        ElseIf index = 0 Then
            newPos = xpos(1)
        ElseIf index = xpos.Count - 1 Then
            newPos = xpos(index - 1)
        Else
            ' A middle row moves to the closer neighbour, and a tie goes to the larger one.
            ' Example: xpos [0, 3, 5], index 1, pos 3 gives beflen 3 and aftlen 2, so the new
            ' position is 5.
            Dim pos1 As Single = xpos(index - 1)
            Dim pos2 As Single = xpos(index + 1)
            Dim beflen As Single = pos - pos1
            Dim aftlen As Single = pos2 - pos
            If beflen < aftlen Then
                newPos = pos1
            Else
                newPos = pos2
            End If
        End If
        ' The floor is converted to an offset from the member's first floor. Axis 1 means the X
        ' coordinate is rewritten, along with p for the three-part form.
        PosXYchange(mem, kaiindex + 1 - g_MemberProp(mem).FirstKai, memindex - 1, 1, newPos, p)
        Return newPos
    End Function

    ''' <summary>
    ''' Mirror of XposCheck for Y: moves each listed member, then updates g_posyarray and rebuilds
    ''' the Y list.
    ''' </summary>
    Private Function YposCheck(kaiindex As Integer, index As Integer, search As String, pos As Single) As String
        If kaiindex < 0 Then Return ""
        Dim strarry() As String = Split(search, " ")
        Dim strcnt As Integer = strarry.Length
        Dim dataarray() As String
        Dim mem As TaoMember, memindex As Integer, p As Integer
        Dim newpos As Single
        For i As Integer = 0 To strcnt - 1
            dataarray = Split(strarry(i), "/")
            mem = CType(CInt(dataarray(0)), TaoMember)
            memindex = CInt(dataarray(1))
            If dataarray.Length = 3 Then
                p = CInt(dataarray(2))
            End If

            newpos = YposNearChange(index, mem, kaiindex, memindex, pos, p)
        Next
        If newpos = pos Then '座標変更無し
            Return newpos.ToString
        End If
        '座標配列の変更
        Dim kai As Integer = kaiindex + 1
        Dim a As Integer = g_posyarray(kai).Count
        g_posyarray(kai).Remove(pos)
        a = g_posyarray(kai).Count
        PosYset(kaiindex)
        taodrawdata.ReDrawJob()

        Return newpos.ToString
    End Function

    ''' <summary>
    ''' Same nearest-neighbour choice as XposNearChange, over ypos.
    ''' </summary>
    Private Function YposNearChange(index As Integer, mem As TaoMember, kaiindex As Integer, memindex As Integer, pos As Single, p As Integer) As Single
        Dim newPos As Single
        If ypos.Count < 2 Then
            newPos = pos
        ElseIf index = 0 Then
            newPos = ypos(1)
        ElseIf index = ypos.Count - 1 Then
            newPos = ypos(index - 1)
        Else
            Dim pos1 As Single = ypos(index - 1)
            Dim pos2 As Single = ypos(index + 1)
            Dim beflen As Single = pos - pos1
            Dim aftlen As Single = pos2 - pos
            If beflen < aftlen Then
                newPos = pos1
            Else
                newPos = pos2
            End If
        End If
        ' Axis 2 rewrites the Y coordinate.
        PosXYchange(mem, kaiindex + 1 - g_MemberProp(mem).FirstKai, memindex - 1, 2, newPos, p)
        Return newPos
    End Function
#End Region

    ''' <summary>
    ''' Docks the form at the owner's top-right, so it must be shown with an owner set; Owner.Left
    ''' would fail without one.
    ''' </summary>
    Private Sub frmXYcheck_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        FormFontSet(Me, 0, 0)
        Me.Left = Owner.Left + Owner.Width - Me.Width
        Me.Top = Owner.Top

        TaoListViewX.TaoHeaderInitSet(m_header, m_align, m_width, True)
        TaoListViewY.TaoHeaderInitSet(m_header, m_align, m_width, True)
        KaiListSet()

    End Sub
    ''' <summary>
    ''' Lists floors 1 to g_totalkaisuu + 1. Setting SelectedIndex to 0 after Clear fires
    ''' SelectedIndexChanged, which loads floor 1.
    ''' </summary>
    Private Sub KaiListSet()
        cmbKailist.Items.Clear()
        Dim kstr As String
        For i As Integer = 1 To g_totalkaisuu + 1
            kstr = i.ToString & " 階"
            cmbKailist.Items.Add(kstr)
        Next
        ComboBoxEventHandler(cmbKailist)
        cmbKailist.SelectedIndex = 0
    End Sub
#Region "階変更"
    ''' <summary>
    ''' The guard skips the -1 index a cleared combo box reports. The floor index is stored before
    ''' PosSet, because PosXset/PosYset read m_kaiindex.
    ''' </summary>
    Private Sub cmbKailist_SelectedIndexChanged(sender As Object, e As EventArgs) Handles cmbKailist.SelectedIndexChanged
        Dim index As Integer = cmbKailist.SelectedIndex
        If index < 0 Then Exit Sub
        m_kaiindex = index
        PosSet(index)
    End Sub
#End Region

End Class
