' Keeps the undo/redo history for building members as tagged text entries such as "del:…" or
' "memberedit:…" and replays them. UndoRedoAdd pushes an entry into the Clshistory held in
' _undoredo, then refreshes the property, position and roof forms and redraws. taoUndoRedoJob pops
' an entry through Undo or Redo and UndoRedoJob dispatches it by tag to a handler. Most handlers
' find a member with UndoMemberIndex, remove it with MemberDel (floor given relative to the type's
' FirstKai), add saved data with MemberAdd and finish with MemberSort. Handlers share the global
' floor g_curKai, g_MemberProp and the grid arrays g_xmodule/g_ymodule. Option Compare Text makes
' the tag matching in Select Case and the string comparisons case-insensitive.
Option Compare Text
Imports cyvaRia.listviewitem
Imports DORLENEX.dorlenex
Imports zenteNix.taovalue
Imports zenteNix.taogrfx
Imports zenteNix
Module taoundoredo
#Region "履歴データに対する追加の処理"
    ''' <summary>
    ''' 履歴の新規設定、初期化する時にイベント呼び出しを行う
    ''' </summary>
    ''' <remarks></remarks>
    Public Sub UndoRedoNew()
        ' Assigning a new Clshistory to the WithEvents field rewires its handlers to the new
        ' object; the two handlers are then called directly so the undo and redo controls start
        ' disabled.
        _undoredo = New Clshistory
        ' Both handlers write to m_propfrm without a Nothing check, so the property form must
        ' already exist when the history is reset.
        _undoredo_UndoEnabled(False)
        _undoredo_RedoEnabled(False)
    End Sub
    ''' <summary>
    ''' 履歴にデータを追加した後に、各フォームをリセットとメニュー等再設定
    ''' </summary>
    ''' <param name="undoredodata"></param>
    ''' <remarks></remarks>
    Public Sub UndoRedoAdd(ByVal undoredodata As String)
        ' The entry is stored first so that the roof list view, which is given both stacks in
        ' UndoRedoSyncro, already shows it. UndoRedoSyncro ends with UndoRedoAfterJob and the next
        ' line calls it again, so the redraw and the job cancel run twice per addition.
        _undoredo.Add(undoredodata)
        'フォーム情報のリセット
        UndoRedoSyncro()
        'UndoRedoでの最終処理
        UndoRedoAfterJob()
    End Sub
    ''' <summary>
    ''' UndoRedoのリセット
    ''' </summary>
    ''' <remarks></remarks>
    Private Sub UndoRedoSyncro()
        ' m_propfrm is used unchecked, while the position form and the roof form are refreshed
        ' only when they are open.
        m_propfrm.DataReSet()
        'ありホンボックス
        If m_posform IsNot Nothing Then m_posform.DataSet()
        '矢根関連
        If m_yosemune IsNot Nothing Then m_yosemune.TaoListViewReg.UndoSyncro(_undoredo.UndoStack, _undoredo.RedoStack)
        '最後処理
        UndoRedoAfterJob()
    End Sub
#End Region
#Region "taowood_undo/redo処理"
    ''' <summary>
    ''' UndoまたはRedo処理を行う
    ''' </summary>
    ''' <param name="job"></param>
    ''' <remarks></remarks>
    Friend Sub taoUndoRedoJob(ByVal job As Clshistory.Job)
        ' A single history string holds the whole entry, tag included; the direction decides only
        ' which stack supplies it.
        Dim data As String = If(job = Clshistory.Job.UndoJob, _undoredo.Undo(), _undoredo.Redo)
        Dim i As Integer
        ' Entries that begin with "add" and have a line break after the first character are cut on
        ' spaces, and each piece is dispatched on its own. Any other entry, including a
        ' single-line "add", goes to UndoRedoJob whole.
        If data.IndexOf("add") = 0 AndAlso data.IndexOf(vbCrLf) > 0 Then
            Dim dataarr() As String = Split(data, " ")
            For i = 0 To dataarr.Length - 1
                ' A piece whose text before its first colon matches no tag falls into Case Else
                ' and changes nothing.
                UndoRedoJob(job, dataarr(i))
            Next
        Else
            i = UndoRedoJob(job, data)
        End If
        ' The forms are resynchronised once, after every piece has been replayed, and this also
        ' redraws and cancels the running job.
        UndoRedoSyncro()
    End Sub
    ''' <summary>
    ''' UodoRedo処理
    ''' </summary>
    ''' <param name="job"></param>
    ''' <param name="data"></param>
    ''' <returns>処理の有無 0-未処理、1-処理あり</returns>
    ''' <remarks></remarks>
    Private Function UndoRedoJob(ByVal job As Clshistory.Job, ByVal data As String) As Integer
        'add:、add:1/10/1,2.0000
        Dim jobarr As String() = Split(data, ":")
        ' Result is 3 for the tags add, del, def, auto, propedit, poschange and memberedit, and 0
        ' for every other tag, including unknown ones.
        Dim rtn As Integer = 0
        ' The tag is the text before the first colon and the payload is jobarr(1), the text up to
        ' the next colon. Only defewall reads a third section.
        Select Case jobarr(0)
            Case "add"
                ' A multi-line add keeps its full text, prefix included, so that AddUndoRedo can
                ' split it into lines and send each line back through this dispatcher.
                If data.IndexOf(vbCrLf) > 0 Then
                    AddUndoRedo(job, data)
                Else
                    AddUndoRedo(job, jobarr(1))
                End If
                rtn = 3
            Case "del"
                ' Handlers that take an Integer receive the numeric value of the Job enum and test
                ' it against 1 to choose a direction.
                DelUndoRedo(CInt(job), jobarr(1))
                rtn = 3
            Case "delete"
                DeleteUndoRedo(job, jobarr(1))
            Case "xmodule"
                XModuleUndoRedo(CInt(job), jobarr(1))
            Case "ymodule"
                YModuleUndoRedo(CInt(job), jobarr(1))
            Case "housemove"
                HouseMoveUndo(job, jobarr(1))
            Case "def"
                DeformUndoRedo(CInt(job), jobarr(1))
                rtn = 3
            Case "auto"
                AutoUndoRedo(CInt(job), jobarr(1))
                rtn = 3
            Case "frmprop"
                m_propfrm.PropUndoRedoJob(job, jobarr(1))
            Case "propedit"
                PropEditUndoRedo(CInt(job), jobarr(1))
                rtn = 3
            Case "poschange"
                PosChangeUndoRedo(CInt(job), jobarr(1))
                rtn = 3
            Case "memberedit"
                MemberUndoRedo(CInt(job), jobarr(1))
                rtn = 3
            Case "defewall"
                '3/39/1,xxxx...
                '3/39/x1,xxxx
                EwallDeform(job, jobarr(1), jobarr(2))
            Case "yanelevel"
                YaneLevelUndoRedo(job, jobarr(1))
            Case "kabecut"
                KabeCutUndoRedo(job, jobarr(1))
            Case "deladd"
                DelAddUndoRedo(job, jobarr(1))
            Case "yanemen"
                YaneSlopeLevelUndoRedo(job, jobarr(1))
            Case "hakama"
                HakamaUndo(job, jobarr(1))
            Case "parametric"
                ParametricUndo(job, jobarr(1))
            Case "searchmove"
                SearchMoveUndo(job, jobarr(1))
            Case "searchcopy"
                SearchCopyUndo(job, jobarr(1))
            Case "offset"
                ' offset entries use the same two-line delete/add layout as deladd and go to the
                ' same handler.
                DelAddUndoRedo(job, jobarr(1))
            Case "replace"
                ReplaceUndoRedo(job, jobarr(1))
            Case Else

        End Select
        Return rtn
    End Function
#End Region
#Region "UndoRedo処理関数群"
    ''' <summary>
    ''' MemberAddUndoSetの最終版、変換メンバーの追加処理ありの場合はMemveraddをaddへ変換
    ''' </summary>
    ''' <param name="member">追加するメンバー</param>
    ''' <param name="newdata">追加するデータ</param>
    ''' <param name="autocount">自動作成の数</param>
    ''' <param name="lmember"></param>
    ''' <param name="pmember"></param>
    ''' <remarks></remarks>
    Friend Sub InputMemberAddUndoSet(ByVal member As TaoMember, ByVal newdata As String, ByVal autocount As Integer, ByVal lmember() As TaoLoadMember, ByVal pmember() As TaoPolyLoad)
        ' Without automatic members, the history entry is simply the caller's data under an "add:"
        ' tag.
        If autocount = 0 Then
            UndoRedoAdd("add:" & newdata)
        Else
            Dim ptype As TaoMember
            'lmember
            For i As Integer = 0 To lmember.Length - 1
                ' Only load members whose Pos1.X is positive are created; the others are skipped
                ' and leave no line in the entry.
                If lmember(i).Pos1.X > 0 Then
                    TaoLoadMemberAdd(member, g_curKai, lmember(i))
                    ' Each created member appends a line "type/floor/savedata" ending in a line
                    ' break, always on the current floor g_curKai.
                    newdata = newdata & member & "/" & g_curKai & "/" & lmember(i).SaveData & vbCrLf
                End If
            Next
            ' The polygon members are created under the paired type that PareMember returns for
            ' member. When member's enum value is higher than its pair, SwapTaoMember is called
            ' with the two types before the polygons are added.
            ptype = PareMember(member)
            If member > ptype Then
                SwapTaoMember(member, ptype)
            End If
            If pmember.Length > 0 Then
                For i As Integer = 0 To pmember.Length - 1
                    ' Polygons with zero or negative Area are skipped.
                    If pmember(i).Area > 0 Then
                        TaoPolyMemberAdd(ptype, g_curKai, pmember(i))
                        newdata = newdata & ptype & "/" & g_curKai & "/" & pmember(i).SaveData & vbCrLf
                    End If
                Next
            End If
            ' Both the load type and the polygon type are sorted, so the indexes stored elsewhere
            ' match the sorted order.
            MemberSort(member, g_curKai)
            MemberSort(ptype, g_curKai)
            ' VB Trim removes only leading and trailing spaces. The entry is then stored without
            ' an added tag, as it was built from newdata.
            newdata = Trim(newdata)
            UndoRedoAdd(newdata)
        End If
    End Sub
    ''' <summary>
    ''' Swaps the roof-face (YANEMEN) members of one floor between a before list and an after list.
    ''' Each undo or redo removes one list and re-adds the other.
    ''' </summary>
    Private Sub HakamaUndo(ByVal job As Clshistory.Job, ByVal data As String)
        '変更前のデータ\r\n変更後のデータ
        Dim datas As String() = Split(data, vbCrLf)
        ' The first line is "floor\old1/old2/…"; the backslash separates the floor number from the
        ' "/"-separated before list.
        Dim newdata As String = datas(0)
        Dim undostring() As String = Split(newdata, "\")
        Dim kaino As Integer = CInt(undostring(0))
        newdata = undostring(1)
        Dim oldstop() As String = Split(newdata, "/")
        ' The second line is the "/"-separated after list.
        newdata = datas(1)
        Dim newstop() As String = Split(newdata, "/")
        ' MemberDel expects the floor relative to a first floor; here that offset comes from the
        ' FirstKai of g_MemberProp(14).
        Dim stopkai As Integer = g_MemberProp(14).FirstKai
        Dim index As Integer
        ' Deletions come before additions, so UndoMemberIndex looks up the members to remove
        ' before any re-added member with the same data can be found instead.
        If job = Clshistory.Job.UndoJob Then
            For i As Integer = 0 To newstop.Length - 1
                index = UndoMemberIndex(TaoMember.YANEMEN, kaino, newstop(i))
                MemberDel(TaoMember.YANEMEN, kaino - stopkai, index)
            Next
            For i As Integer = 0 To oldstop.Length - 1
                MemberAdd(TaoMember.YANEMEN, kaino, oldstop(i))
            Next
        Else
            For i As Integer = 0 To oldstop.Length - 1
                index = UndoMemberIndex(TaoMember.YANEMEN, kaino, oldstop(i))
                MemberDel(TaoMember.YANEMEN, kaino - stopkai, index)
            Next
            For i As Integer = 0 To newstop.Length - 1
                MemberAdd(TaoMember.YANEMEN, kaino, newstop(i))
            Next
        End If
        MemberSort(TaoMember.YANEMEN, kaino)
        ' Redraws and cancels the job here, on top of the resync that taoUndoRedoJob runs after
        ' the handler returns.
        UndoRedoAfterJob()
    End Sub
    ''' <summary>
    ''' パラメトリック処理のUndo/Redo処理
    ''' </summary>
    ''' <param name="job"></param>
    ''' <param name="data"></param>
    ''' <remarks></remarks>
    Private Sub ParametricUndo(ByVal job As Clshistory.Job, ByVal data As String)
        ' Reverses or repeats a parametric edit, in which only the flagged ends, vertices or sides
        ' of members move. The first four lines hold x1, y1, x2, y2 and the fifth holds the
        ' "|"-separated member items.
        Dim newdata As String
        Dim datas() As String = Split(data, vbCrLf)
        Dim parax1 As Single = CSng(datas(0))
        Dim parax2 As Single = CSng(datas(2))
        Dim paray1 As Single = CSng(datas(1))
        Dim paray2 As Single = CSng(datas(3))
        Dim xoff, yoff As Single
        Dim pnt As New PointF
        newdata = datas(4)
        ' Undo applies the negative shift, redo the forward one. Example: x1=100 and x2=130 give
        ' xoff=-30 for undo and +30 for redo.
        If job = Clshistory.Job.UndoJob Then
            xoff = parax1 - parax2
            yoff = paray1 - paray2
        Else
            xoff = parax2 - parax1
            yoff = paray2 - paray1
        End If
        ' pnt carries the same shift to RectMemberParametric for rectangles.
        pnt.X = xoff
        pnt.Y = yoff
        datas = Split(newdata, "|")
        Dim newarr() As String
        Dim kaino As Integer
        Dim mem As TaoMember
        Dim memindex, newkaino, index As Integer
        Dim stoppos, newstop As PointF
        Dim memtype As TaoMemberType
        Dim pos As PointF
        Dim lmem As TaoLoadMember
        Dim rmem As TaoRectMember
        Dim pmem As TaoPolyLoad
        Dim pospoly() As PointF
        Dim flag As String
        Dim flagarr() As String
        Dim flagal As ArrayList
        Dim flagint As Integer
        Dim rectstop() As PointF
        For i As Integer = 0 To datas.Length - 1
            newarr = Split(datas(i), ",")
            ' Each item reads "type,floorindex,index,x,y,flags". The first field is the member
            ' type, even though it is read into kaino.
            kaino = CInt(newarr(0))
            mem = CInt(kaino)
            memtype = g_MemberProp(mem).DrawTool
            memindex = CInt(newarr(1))
            ' memindex is a floor index relative to FirstKai; it is turned into an absolute floor
            ' for UndoMemberIndex, and the variable is then reused for the index that comes back.
            newkaino = memindex + g_MemberProp(mem).FirstKai
            index = CInt(newarr(2))
            '編集の移動距離
            If memtype = TaoMemberType.POLY Then
                newstop.X = CSng(newarr(3))
                newstop.Y = CSng(newarr(4))
            End If
            pos.X = CSng(newarr(3))
            pos.Y = CSng(newarr(4))
            ' The flags are space-separated. The first flag chooses the mode: line ends 1, 2 or 3,
            ' or -1 for every polygon vertex.
            flag = newarr(5)
            flagarr = Split(flag, " ")
            flagal = StringArray2ArrayList(flagarr)
            flagint = CInt(flagarr(0))
            If memtype = TaoMemberType.POLY Then
                If job = Clshistory.Job.UndoJob Then
                    ' A partly moved polygon has a different centroid, so undo locates it by the
                    ' centroid of the polygon currently at the stored index.
                    pmem = PolyMemberData(mem, memindex, index)
                    stoppos.X = pmem.Gx
                    stoppos.Y = pmem.Gy
                Else
                    stoppos = newstop
                End If
            Else
                If job = Clshistory.Job.UndoJob Then
                    ' The stored point is where the member was before the forward edit. Undo
                    ' therefore searches at the point plus the forward shift. Example: stored
                    ' (50,0) with x1=100 and x2=130 gives a search at (80,0), after which the
                    ' member moves by -30.
                    stoppos.X = pos.X - xoff
                    stoppos.Y = pos.Y - yoff
                Else
                    stoppos.X = pos.X
                    stoppos.Y = pos.Y
                End If
            End If
            newkaino = UndoMemberIndex(mem, newkaino, stoppos)
            ' Items whose member cannot be found are skipped without a message.
            If newkaino >= 0 Then
                Select Case memtype
                    Case TaoMemberType.LINE, TaoMemberType.LINERECT
                        lmem = LoadMemberData(mem, memindex, newkaino)
                        rectstop = New PointF(1) {}
                        rectstop(0) = lmem.Pos1
                        rectstop(1) = lmem.Pos2
                        ' Flag 1 moves Pos1, 2 moves Pos2 and 3 moves both; any other value leaves
                        ' the line unchanged.
                        Select Case flagint
                            Case 1
                                rectstop(0) = PointFMove(rectstop(0), xoff, yoff)
                            Case 2
                                rectstop(1) = PointFMove(rectstop(1), xoff, yoff)
                            Case 3
                                rectstop = PointFMove(rectstop, xoff, yoff)
                        End Select
                        TaoLoadMemberPosSet(mem, memindex, newkaino, rectstop(0), rectstop(1))
                    Case TaoMemberType.POINT
                        Dim cmem As TaoColm
                        cmem = ColmMemberData(mem, memindex, newkaino)
                        ReDim rectstop(0)
                        rectstop(0) = cmem.Pos
                        ' Single-point members always move by the full shift, whatever the flags.
                        rectstop(0) = PointFMove(rectstop(0), xoff, yoff)
                        TaoColmMemberPosSet(mem, memindex, newkaino, rectstop(0))
                    Case TaoMemberType.POLY
                        pmem = PolyMemberData(mem, memindex, newkaino)
                        pospoly = pmem.pos
                        If flagint = -1 Then
                            pospoly = PointFMove(pospoly, xoff, yoff)
                        Else
                            For j As Integer = 0 To pospoly.Length - 1
                                ' Vertex numbers are matched as strings against the flag entries,
                                ' so a flag list "0 2" moves vertices 0 and 2 only.
                                If flagal.Contains(j.ToString) Then
                                    pospoly(j) = PointFMove(pospoly(j), xoff, yoff)
                                End If
                            Next
                        End If
                        PolyMemberPosSet(mem, memindex, newkaino, pospoly)
                    Case TaoMemberType.RECT
                        rmem = RectMemberData(mem, memindex, newkaino)
                        rectstop = RectMemberParametric(rmem, pnt, flagal)
                        TaoRectMemberPosSet(mem, memindex, newkaino, rectstop(0), rectstop(1))
                End Select
            End If
        Next
        ' The search results are re-sorted after the replay; this handler does not call
        ' MemberSort.
        undo_searchcls.SearchSort()
    End Sub
    ''' <summary>
    ''' 検索データのコピー処理のUndo処理
    ''' </summary>
    ''' <param name="job"></param>
    ''' <param name="undodata"></param>
    ''' <remarks></remarks>
    Private Sub SearchCopyUndo(ByVal job As Clshistory.Job, ByVal undodata As String)
        ' Undo deletes each space-separated copied item, looked up from its whole text. Redo
        ' re-adds it from "type/floor/data".
        Dim datas() As String = Split(undodata, " ")
        Dim mem As TaoMember
        Dim memkai As Integer
        Dim metype As TaoMemberType
        Dim delindex As ArrayList = New ArrayList
        'undo
        If job = Clshistory.Job.UndoJob Then
            For i As Integer = 0 To datas.Length - 1
                ' This UndoMemberIndex overload parses the item and fills mem and memkai, which
                ' are then used to compute the relative floor.
                Dim memindex As Integer = UndoMemberIndex(datas(i), mem, memkai, metype)
                If memindex >= 0 Then
                    Dim memstk As Integer = memkai - g_MemberProp(mem).FirstKai
                    MemberDel(mem, memstk, memindex)
                    If Not delindex.Contains(mem) Then delindex.Add(mem)
                Else
                    Dim errdata As String = "AddUndoRedo(Undo)" & vbCrLf & datas(i)
                    ' A copy that can no longer be found is reported through the program-error
                    ' dialog. The label reads "AddUndoRedo(Undo)" even here, and the loop
                    ' continues with the next item.
                    taomsg.ProgramErrorShow(errdata, Taomainin)

                End If
            Next
            'redo
        Else
            For i As Integer = 0 To datas.Length - 1
                Dim newdata() As String = Split(datas(i), "/")
                mem = CInt(newdata(0))
                memkai = CInt(newdata(1))
                MemberAdd(mem, memkai, newdata(2))
                If Not delindex.Contains(mem) Then delindex.Add(mem)
            Next
        End If
        ' Each touched type is sorted once, at the floor of the last processed item.
        For i As Integer = 0 To delindex.Count - 1
            mem = CInt(delindex(i))
            MemberSort(mem, memkai)
        Next

    End Sub
    ''' <summary>
    ''' 検索データの移動
    ''' </summary>
    ''' <param name="job"></param>
    ''' <param name="data"></param>
    ''' <remarks></remarks>
    Private Sub SearchMoveUndo(ByVal job As Clshistory.Job, ByVal data As String)
        ' Undoes or repeats a move of searched members as one rigid shift. The first four lines
        ' hold x1, y1, x2, y2 and the fifth the "|"-separated items, each
        ' "type,floorindex,index,x,y,flags".
        Dim newdata As String
        Dim datas() As String = Split(data, vbCrLf)
        Dim movex1 As Single = CSng(datas(0))
        Dim movex2 As Single = CSng(datas(2))
        Dim movey1 As Single = CSng(datas(1))
        Dim movey2 As Single = CSng(datas(3))
        Dim xoff, yoff As Single
        newdata = datas(4)
        ' As in ParametricUndo, undo shifts by x1-x2 and redo by x2-x1.
        If job = Clshistory.Job.UndoJob Then
            xoff = movex1 - movex2
            yoff = movey1 - movey2
        Else
            xoff = movex2 - movex1
            yoff = movey2 - movey1
        End If
        datas = Split(newdata, "|")
        Dim newarr() As String
        Dim kaino As Integer
        Dim mem As TaoMember
        Dim memindex, newkaino, index As Integer
        Dim stoppos As PointF
        Dim memtype As TaoMemberType
        Dim newstop As PointF
        Dim lmem As TaoLoadMember
        Dim rmem As TaoRectMember
        Dim pmem As TaoPolyLoad
        Dim pospoly() As PointF
        Dim flag As String
        Dim flagarr() As String
        Dim flagal As ArrayList
        Dim flagint As Integer
        For i As Integer = 0 To datas.Length - 1
            newarr = Split(datas(i), ",")
            kaino = CInt(newarr(0))
            mem = CInt(kaino)
            memindex = CInt(newarr(1))
            ' The third field is read here but is overwritten further down by the absolute floor
            ' and then by the found index.
            newkaino = CInt(newarr(2))
            stoppos.X = CSng(newarr(3))
            stoppos.Y = CSng(newarr(4))
            flag = newarr(5)
            flagarr = Split(flag, " ")
            flagal = StringArray2ArrayList(flagarr)
            flagint = CInt(flagarr(0))
            memtype = g_MemberProp(mem).DrawTool
            If job = Clshistory.Job.UndoJob Then
                ' Undo looks the member up at its moved place, the stored point minus the undo
                ' shift; redo looks it up at the stored point.
                newstop.X = stoppos.X - xoff
                newstop.Y = stoppos.Y - yoff
            Else
                newstop.X = stoppos.X
                newstop.Y = stoppos.Y
            End If
            newkaino = memindex + g_MemberProp(mem).FirstKai
            newkaino = UndoMemberIndex(mem, newkaino, newstop)
            If newkaino >= 0 Then
                Select Case memtype
                    Case TaoMemberType.LINE, TaoMemberType.LINERECT
                        lmem = LoadMemberData(mem, memindex, newkaino)
                        ReDim pospoly(1)
                        pospoly(0) = lmem.Pos1
                        pospoly(1) = lmem.Pos2
                        ' Both ends of a line move, regardless of the flags.
                        pospoly = PointFMove(pospoly, xoff, yoff)
                        TaoLoadMemberPosSet(mem, memindex, newkaino, pospoly(0), pospoly(1))
                    Case TaoMemberType.POINT
                        Dim cmem As TaoColm
                        cmem = ColmMemberData(mem, memindex, newkaino)
                        ReDim pospoly(0)
                        pospoly(0) = cmem.Pos
                        pospoly = PointFMove(pospoly, xoff, yoff)
                        TaoColmMemberPosSet(mem, memindex, newkaino, pospoly(0))
                    Case TaoMemberType.POLY
                        pmem = PolyMemberData(mem, memindex, newkaino)
                        pospoly = pmem.pos
                        pospoly = PointFMove(pospoly, xoff, yoff)
                        PolyMemberPosSet(mem, memindex, newkaino, pospoly)
                    Case TaoMemberType.RECT
                        rmem = RectMemberData(mem, memindex, newkaino)
                        ' stoppos is reused to hold the shift. RectMemberMovePos moves the
                        ' rectangle only when its first flag is -1 and otherwise returns the
                        ' corners unchanged.
                        stoppos.X = xoff
                        stoppos.Y = yoff
                        pospoly = RectMemberMovePos(rmem, stoppos, flagal)
                        TaoRectMemberPosSet(mem, memindex, newkaino, pospoly(0), pospoly(1))
                End Select
            End If
        Next
        undo_searchcls.SearchSort()
    End Sub
    ''' <summary>
    ''' Returns copies of both corners, each shifted by offpos when the first flag is -1. With any
    ''' other first flag it returns the corners as they are.
    ''' </summary>
    Private Function RectMemberMovePos(ByVal mem As TaoRectMember, ByVal offpos As PointF, ByVal flag As ArrayList) As PointF()
        Dim pos(1) As PointF
        pos(0) = mem.Pos1
        pos(1) = mem.Pos2
        Dim startint As Integer = flag(0)
        If startint = -1 Then
            pos(0).X += offpos.X
            pos(0).Y += offpos.Y
            pos(1).X += offpos.X
            pos(1).Y += offpos.Y
        End If
        Return pos
    End Function
    ''' <summary>
    ''' 矩形のパラメトリック処理
    ''' </summary>
    ''' <param name="mem"></param>
    ''' <param name="offpos"></param>
    ''' <param name="flag"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Friend Function RectMemberParametric(ByVal mem As TaoRectMember, ByVal offpos As PointF, ByVal flag As ArrayList) As PointF()
        Dim pos(1) As PointF
        pos(0) = mem.Pos1
        pos(1) = mem.Pos2
        Dim startint As Integer = flag(0)
        If startint = -1 Then
            pos(0).X += offpos.X
            pos(0).Y += offpos.Y
            pos(1).X += offpos.X
            pos(1).Y += offpos.Y
        Else
            Dim updown, rightleft As Integer
            rightleft = flag(1)
            ' Example: corners (0,0)-(20,10), offset (5,0) and flags "1 2" give Pos2.X = 25 before
            ' the final adjustment.
            If startint = 1 AndAlso rightleft = 2 Then
                pos(1).X += offpos.X
            End If
            If startint = 0 AndAlso rightleft = 3 Then
                pos(0).X += offpos.X
            End If
            If startint = 0 AndAlso rightleft = 1 Then
                pos(0).Y += offpos.Y
            End If
            If startint = 2 AndAlso rightleft = 3 Then
                pos(1).Y += offpos.Y
            End If
            ' The side-edit result goes through To45Adust with the argument 4; a full translation
            ' skips this step.
            pos = To45Adust(pos, 4)
        End If
        Return pos
    End Function
    ''' <summary>
    ''' Memberの編集
    ''' </summary>
    ''' <param name="job"></param>
    ''' <param name="data"></param>
    ''' <remarks></remarks>
    Private Sub MemberUndoRedo(ByVal job As Integer, ByVal data As String)
        '{0:deltype}/{1:kai}/{2:del}/{3:add}
        Dim initstring As String()
        Dim mem As TaoMember
        Dim memkai, delkai, replaceindex As Integer
        Dim undovalue() As String
        Dim redovalue() As String
        Dim delal As ArrayList = New ArrayList
        initstring = Split(data, "/")
        mem = CInt(initstring(0))
        memkai = CInt(initstring(1))
        ' When job is 1, the items in field 3 are removed and the items in field 2 are restored;
        ' otherwise field 2 is removed and field 3 is restored.
        If job = 1 Then
            undovalue = Split(initstring(3), "|")
            redovalue = Split(initstring(2), "|")
        Else
            undovalue = Split(initstring(2), "|")
            redovalue = Split(initstring(3), "|")
        End If
        delkai = memkai - g_MemberProp(mem).FirstKai
        For i As Integer = 0 To undovalue.Length - 1
            ' Items that are no longer found give a negative index and are skipped, so a partly
            ' applied entry does not stop the loop.
            replaceindex = UndoMemberIndex(mem, memkai, undovalue(i))
            If replaceindex >= 0 Then
                MemberDel(mem, delkai, replaceindex)
            End If
        Next
        For i As Integer = 0 To redovalue.Length - 1
            ' Empty strings, such as those from an empty list, are not added.
            If redovalue(i) <> "" Then MemberAdd(mem, memkai, redovalue(i))
        Next
        MemberSort(mem, memkai)
    End Sub
    ''' <summary>
    ''' もし変更の場合の処理
    ''' </summary>
    ''' <param name="job"></param>
    ''' <param name="data"></param>
    ''' <remarks></remarks>
    Private Sub PropEditUndoRedo(ByVal job As Integer, ByVal data As String)
        ' Each line is "type/floor/entries". The entries are "|"-separated, each "propindex
        ' values1 values2", and every value list is comma-separated.
        Dim undostack() As String = Split(data, vbCrLf)
        Dim oldandnew() As String
        For i As Integer = 0 To undostack.Length - 1
            oldandnew = Split(undostack(i), "/")
            Dim index As TaoMember = CInt(oldandnew(0))
            Dim valuelen As Integer = g_MemberProp(index).value.Length
            Dim kai As Integer = CInt(oldandnew(1))
            Dim kaidataarr() As String = Split(oldandnew(2), "|")
            Dim kaiarr() As String
            Dim pindex As Integer
            Dim sdata() As Single
            Dim sdata2() As Single
            Dim newstringdata(-1) As String
            For j As Integer = 0 To kaidataarr.Length - 1
                kaiarr = Split(kaidataarr(j), " ")
                pindex = CInt(kaiarr(0))
                ' When job is 1, the second field is written back; otherwise the third is.
                If job = 1 Then
                    newstringdata = Split(kaiarr(1), ",")
                    ' Values beyond the number the type defines in g_MemberProp(...).value are
                    ' dropped. Example: with 3 defined values, "1,2,3,4" becomes 1, 2 and 3, while
                    ' a shorter list is passed on as it is.
                    If newstringdata.Length > valuelen Then
                        ReDim Preserve newstringdata(valuelen - 1)
                    End If
                    sdata = StringArr2Single(newstringdata)
                    TaoMemberPropSet(index, kai, pindex, sdata)
                    'propform
                    m_propfrm.OnelineChange(pindex, kaiarr(1))
                Else
                    newstringdata = Split(kaiarr(2), ",")
                    If newstringdata.Length > valuelen Then
                        ReDim Preserve newstringdata(valuelen - 1)
                    End If
                    sdata2 = StringArr2Single(newstringdata)
                    TaoMemberPropSet(index, kai, pindex, sdata2)
                    'propform
                    m_propfrm.OnelineChange(pindex, kaiarr(2))
                End If
            Next
        Next
    End Sub
    ''' <summary>
    ''' 矢根レベルの変更処理
    ''' </summary>
    ''' <param name="job"></param>
    ''' <param name="data"></param>
    ''' <remarks></remarks>
    Private Sub YaneLevelUndoRedo(ByVal job As Clshistory.Job, ByVal data As String)
        ' The entry is "floor/delta". Redo applies the delta and undo applies its negative; for
        ' example, 0.5 becomes -0.5.
        Dim undoredodata() As String = Split(data, "/")
        Dim kai As Integer = CInt(undoredodata(0))
        Dim level As Single = CSng(undoredodata(1))
        If job = Clshistory.Job.UndoJob Then
            level = -level
        End If
        YanemenLevelChange(kai, level)
    End Sub
    ''' <summary>
    ''' 矢根 level&傾斜変更処理
    ''' </summary>
    ''' <param name="job"></param>
    ''' <param name="data"></param>
    ''' <remarks></remarks>
    Private Sub YaneSlopeLevelUndoRedo(ByVal job As Clshistory.Job, ByVal data As String)
        ' The entry is "floor/index/old/new", where old and new are comma lists. Field 0 of each
        ' list is not read, and fields 1 to 3 are the slope, y1 and y2.
        Dim undoredodata() As String = Split(data, "/")
        Dim kaino As Integer = CInt(undoredodata(0))
        Dim index As Integer = CInt(undoredodata(1))
        Dim oldnew() As String
        Dim slope, y1, y2 As Single
        ' Undo restores the old triple and redo the new one. Both go through YanemenLevelReSet,
        ' which sets absolute values rather than applying a difference.
        If job = Clshistory.Job.UndoJob Then
            oldnew = Split(undoredodata(2), ",")
        Else
            oldnew = Split(undoredodata(3), ",")
        End If
        slope = CSng(oldnew(1))
        y1 = CSng(oldnew(2))
        y2 = CSng(oldnew(3))
        YanemenLevelReSet(kaino, index, slope, y1, y2)
    End Sub
    ''' <summary>
    ''' 壁の切断処理
    ''' </summary>
    ''' <param name="job"></param>
    ''' <param name="data"></param>
    ''' <remarks></remarks>
    Private Sub KabeCutUndoRedo(ByVal job As Clshistory.Job, ByVal data As String)
        ' The first line is "floor/original wall data" and the second the "/"-separated pieces
        ' produced by the cut. Only the first two "/" fields of line one are read.
        Dim kabeofallyanearea() As String = Split(data, vbCrLf)
        Dim initstr As String = kabeofallyanearea(0)
        Dim undoredo() As String = Split(initstr, "/")
        Dim kaino As Integer = CInt(undoredo(0))
        initstr = undoredo(1)
        Dim cutstr As String = kabeofallyanearea(1)
        undoredo = Split(cutstr, "/")
        Dim index As Integer
        ' Undo removes every piece and restores the original wall; redo removes the original and
        ' adds the pieces back.
        If job = Clshistory.Job.UndoJob Then
            For i As Integer = 0 To undoredo.Length - 1
                index = UndoMemberIndex(TaoMember.KABE, kaino, undoredo(i))
                ' The relative floor here is kaino - 1, not an offset taken from g_MemberProp.
                MemberDel(TaoMember.KABE, kaino - 1, index)
            Next
            MemberAdd(TaoMember.KABE, kaino, initstr)
        Else
            index = UndoMemberIndex(TaoMember.KABE, kaino, initstr)
            MemberDel(TaoMember.KABE, kaino - 1, index)
            For i As Integer = 0 To undoredo.Length - 1
                MemberAdd(TaoMember.KABE, kaino, undoredo(i))
            Next
        End If
        MemberSort(TaoMember.KABE, kaino)
    End Sub
    ''' <summary>
    ''' 逆の削除、追加処理
    ''' </summary>
    ''' <param name="job"></param>
    ''' <param name="data"></param>
    ''' <remarks></remarks>
    Private Sub DelAddUndoRedo(ByVal job As Clshistory.Job, ByVal data As String)
        '逆のJOB"
        Dim astr() As String = Split(data, vbCrLf)
        Dim str() As String
        Dim undo As String = astr(0)
        Dim redo As String = astr(1)
        Dim mem As TaoMember
        Dim memkai As Integer
        Dim memdataarr() As String
        Dim alindex As ArrayList = New ArrayList
        Dim delstk As Integer
        Dim delindex As Integer
        Dim i As Integer
        ' Undo deletes the added items and then restores the removed ones; redo deletes the
        ' removed items and then re-adds the added ones.
        If job = Clshistory.Job.UndoJob Then '"undo
            If redo <> "" Then
                str = Split(redo, " ")
                For i = 0 To str.Length - 1
                    If str(i) <> "" Then
                        memdataarr = Split(str(i), "/")
                        mem = CInt(memdataarr(0))
                        ' The entry holds no floor, so both directions act on whichever floor is
                        ' current when the replay runs.
                        delstk = g_curKai - g_MemberProp(mem).FirstKai
                        delindex = UndoMemberIndex(mem, g_curKai, memdataarr(1))
                        ' Items that cannot be found are skipped without a message.
                        If delindex >= 0 Then
                            MemberDel(mem, delstk, delindex)
                        End If
                        If Not alindex.Contains(mem) Then alindex.Add(mem)
                    End If
                Next
            End If
            If undo <> "" Then
                str = Split(undo, " ")
                For i = 0 To str.Length - 1
                    If str(i) <> "" Then
                        memdataarr = Split(str(i), "/")
                        mem = CInt(memdataarr(0))
                        MemberAdd(mem, g_curKai, memdataarr(1))
                        If Not alindex.Contains(mem) Then alindex.Add(mem)
                    End If
                Next
            End If
        Else 'redo
            If undo <> "" Then
                str = Split(undo, " ")
                For i = 0 To str.Length - 1
                    memdataarr = Split(str(i), "/")
                    If str(i) <> "" Then
                        mem = CInt(memdataarr(0))
                        delstk = g_curKai - g_MemberProp(mem).FirstKai
                        delindex = UndoMemberIndex(mem, g_curKai, memdataarr(1))
                        If delindex >= 0 Then
                            MemberDel(mem, delstk, delindex)
                        End If
                        If Not alindex.Contains(mem) Then alindex.Add(mem)
                    End If
                Next
            End If
            If redo <> "" Then
                str = Split(redo, " ")
                For i = 0 To str.Length - 1
                    If str(i) <> "" Then
                        memdataarr = Split(str(i), "/")
                        mem = CInt(memdataarr(0))
                        MemberAdd(mem, g_curKai, memdataarr(1))
                        If Not alindex.Contains(mem) Then alindex.Add(mem)
                    End If
                Next
            End If
        End If
        ' Each touched type is sorted once on the current floor, after all deletions and
        ' additions.
        For i = 0 To alindex.Count - 1
            mem = CInt(alindex(i))
            MemberSort(mem, g_curKai)
        Next
    End Sub
    ''' <summary>
    ''' The lines are floor, member type, the deleted items and the added items, both item lists
    ''' "/"-separated. Undo removes the added items and restores the deleted ones; redo does the
    ''' reverse.
    ''' </summary>
    Private Sub ReplaceUndoRedo(ByVal job As Clshistory.Job, ByVal data As String)
        Dim ary() As String = Split(data, vbCrLf)
        Dim memkai As Integer = CInt(ary(0))
        Dim mem As TaoMember = CInt(ary(1))

        Dim delstring As String = ary(2)
        Dim addstring As String = ary(3)
        Dim datasplit() As String
        Dim dumy As Boolean
        ' The relative floor for MemberDel is taken once, since every item in the entry shares one
        ' type and one floor.
        Dim delstk As Integer = memkai - g_MemberProp(mem).FirstKai
        Dim index As Integer
        If job = Clshistory.Job.UndoJob Then
            If addstring <> "" Then
                datasplit = Split(addstring, "/")
                For i As Integer = 0 To datasplit.Length - 1
                    index = UndoMemberIndex(mem, memkai, datasplit(i))
                    If index >= 0 Then
                        MemberDel(mem, delstk, index)
                    End If
                Next
            End If
            If delstring <> "" Then
                datasplit = Split(delstring, "/")
                For i As Integer = 0 To datasplit.Length - 1
                    If datasplit(i) <> "" Then
                        MemberAdd(mem, memkai, datasplit(i))
                    End If
                Next
            End If
        Else 'redo
            If delstring <> "" Then
                datasplit = Split(delstring, "/")
                For i As Integer = 0 To datasplit.Length - 1
                    index = UndoMemberIndex(mem, memkai, datasplit(i))
                    If index >= 0 Then
                        MemberDel(mem, delstk, index)
                    End If
                Next
            End If
            If addstring <> "" Then
                datasplit = Split(addstring, "/")
                For i As Integer = 0 To datasplit.Length - 1
                    If datasplit(i) <> "" Then
                        MemberAdd(mem, memkai, datasplit(i))
                    End If
                Next
            End If

        End If
        MemberSort(mem, memkai)
    End Sub

    Private Sub AddUndoRedo(ByVal job As Clshistory.Job, ByVal data As String)
        ' A multi-line payload is split into lines, and each line goes back through UndoRedoJob,
        ' which handles it according to its own tag.
        If data.IndexOf(vbCrLf) > 0 Then
            Dim member As String() = Split(data, vbCrLf)
            For i As Integer = 0 To member.Length - 1
                UndoRedoJob(job, member(i))
            Next
        Else
            Dim undoredo() As String = Split(data, "/")
            Dim mem As TaoMember
            Dim memkai As Integer
            Dim metype As TaoMemberType
            Dim alindex As ArrayList = New ArrayList
            If job = Clshistory.Job.UndoJob Then
                ' Undo finds the member from the whole "type/floor/data" text; this overload also
                ' returns the type and floor used for the deletion.
                Dim memindex As Integer = UndoMemberIndex(data, mem, memkai, metype)
                If memindex >= 0 Then
                    Dim memstk As Integer = memkai - g_MemberProp(mem).FirstKai
                    MemberDel(mem, memstk, memindex)
                    If Not alindex.Contains(mem) Then alindex.Add(mem)
                Else
                    Dim errdata As String = "AddUndoRedo(Undo)" & vbCrLf & data
                    ' A member that cannot be found is reported through the program-error dialog,
                    ' and nothing is deleted.
                    taomsg.ProgramErrorShow(errdata, Taomainin)
                End If
            Else
                mem = CInt(undoredo(0))
                memkai = CInt(undoredo(1))
                ' Redo re-adds only the third "/" field as the member data.
                MemberAdd(mem, memkai, undoredo(2))
                If Not alindex.Contains(mem) Then alindex.Add(mem)
            End If
            For i As Integer = 0 To alindex.Count - 1
                mem = CInt(alindex(i))
                MemberSort(mem, memkai)
            Next
        End If
    End Sub
    Private Sub DelUndoRedo(ByVal job As Integer, ByVal data As String)
        ' Items are space-separated "type/floor/…/data"; the saved data is always the last "/"
        ' field, found through ptyp.
        Dim member() As String = Split(data, " ")
        Dim undoredo() As String
        Dim mem As TaoMember
        Dim memkai As Integer
        Dim delstk, delindex, ptyp As Integer
        For i As Integer = 0 To member.Length - 1
            undoredo = Split(member(i), "/")
            mem = CInt(undoredo(0))
            memkai = CInt(undoredo(1))
            ptyp = undoredo.Length - 1
            ' When job is 1, the deleted member is re-added; otherwise it is looked up by its data
            ' and deleted again.
            If job = 1 Then
                MemberAdd(mem, memkai, undoredo(ptyp))
            Else
                delstk = memkai - g_MemberProp(mem).FirstKai
                delindex = UndoMemberIndex(mem, memkai, undoredo(ptyp))
                MemberDel(mem, delstk, delindex)
            End If
            ' Sorting happens after every item, not once at the end.
            MemberSort(mem, memkai)
        Next
    End Sub
    Private Sub DeleteUndoRedo(ByVal job As Clshistory.Job, ByVal data As String)
        ' The items are "|"-separated "member/floor/index/data".
        Dim member() As String = Split(data, "|")
        Dim undoredo() As String
        Dim mem As TaoMember
        Dim memkai, memindex, delstk As Integer
        Dim memdata As String
        For i As Integer = 0 To member.Length - 1
            undoredo = Split(member(i), "/")
            mem = CInt(undoredo(0))
            memkai = CInt(undoredo(1))
            memindex = CInt(undoredo(2))
            memdata = undoredo(3)
            ' Undo re-adds the saved data. The stored index is parsed but placement comes from
            ' MemberAdd and the later sorting.
            If job = Clshistory.Job.UndoJob Then
                MemberAdd(mem, memkai, memdata)
            Else
                delstk = UndoMemberIndex(mem, memkai, memdata)
                MemberDel(mem, memkai - g_MemberProp(mem).FirstKai, delstk)
            End If
        Next
        ' Only the search results are re-sorted here; MemberSort is not called.
        undo_searchcls.SearchSort()
    End Sub
    Private Sub DeformUndoRedo(ByVal job As Integer, ByVal data As String)
        ' A deformation entry without a line break is ignored.
        If data.IndexOf(vbCrLf) = -1 Then Exit Sub
        Dim newdata() As String = Split(data, vbCrLf)
        Dim mem As TaoMember
        Dim membertype As TaoMemberType
        Dim oldkai As Integer
        Dim newkai As Integer
        Dim repoldindex As Integer
        ' The two lines are the "type/floor/data" forms before and after the deformation. oldkai
        ' receives the index of the before form and newkai that of the after form. Both calls fill
        ' mem, and fill repoldindex with the floor.
        oldkai = UndoMemberIndex(newdata(0), mem, repoldindex, membertype)
        newkai = UndoMemberIndex(newdata(1), mem, repoldindex, membertype)
        Dim delstk As Integer = repoldindex - g_MemberProp(mem).FirstKai
        Dim savesplit() As String
        ' When job is 1, the after form is removed and the before data is added back; otherwise
        ' the before form is removed and the after data is added. Nothing changes when the form to
        ' remove is not found.
        If job = 1 Then '"redoJOB
            If newkai >= 0 Then
                MemberDel(mem, delstk, newkai)
                savesplit = Split(newdata(0), "/")
                MemberAdd(mem, repoldindex, savesplit(2))
            End If
        Else
            If oldkai >= 0 Then
                MemberDel(mem, delstk, oldkai)
                savesplit = Split(newdata(1), "/")
                MemberAdd(mem, repoldindex, savesplit(2))
            End If
        End If
        MemberSort(mem, repoldindex)
    End Sub
    'イーウォールの変更の場合は追加と削除で一まとめに処理するように
    Private Sub EwallDeform(ByVal job As Clshistory.Job, ByVal previus As String, ByVal newdata As String)
        Dim memdel As ArrayList = New ArrayList
        Dim memadd As ArrayList = New ArrayList
        Dim delkai, addkai As Integer
        ' Undo removes the lines of the new section and restores the previous ones; redo does the
        ' reverse. Each section is a block of lines.
        If job = Clshistory.Job.UndoJob Then
            delkai = UndoRedoMemberDel(newdata, memdel)
            addkai = UndoRedoMemberAdd(previus, memadd)
        Else
            delkai = UndoRedoMemberDel(previus, memdel)
            addkai = UndoRedoMemberAdd(newdata, memadd)
        End If
        ' Sorting runs only when both helpers report the same floor and that floor is positive.
        ' The two type lists are merged first so that each type is sorted once.
        If delkai = addkai AndAlso delkai > 0 Then
            For i As Integer = 0 To memadd.Count - 1
                If Not memdel.Contains(memadd(i)) Then memdel.Add(memadd(i))
            Next
            For i As Integer = 0 To memdel.Count - 1
                MemberSort(CInt(memdel(i)), delkai)
            Next
        End If
    End Sub
    ''' <summary>
    ''' Deletes every line of deldata that can be found and replaces the caller's list with the
    ''' distinct types it touched. It returns the floor left in memkai by the last lookup; memkai
    ''' starts at -1.
    ''' </summary>
    Private Function UndoRedoMemberDel(ByVal deldata As String, ByRef mem As ArrayList) As Integer
        Dim mtype As TaoMember
        Dim memkai, replaceindex, delstk As Integer
        memkai = -1
        mem = New ArrayList
        Dim memtype As TaoMemberType
        Dim newdata() As String = Split(deldata, vbCrLf)
        For i As Integer = 0 To newdata.Length - 1
            replaceindex = UndoMemberIndex(newdata(i), mtype, memkai, memtype)
            If replaceindex >= 0 Then
                delstk = memkai - g_MemberProp(mtype).FirstKai
                MemberDel(mtype, delstk, replaceindex)
                If Not mem.Contains(mtype) Then mem.Add(mtype)
            End If
        Next
        Return memkai
    End Function
    ''' <summary>
    ''' Adds every "type/floor/data" line and replaces the caller's list with the distinct types
    ''' added. It returns the floor of the last line, or -1 if the loop never assigns one.
    ''' </summary>
    Private Function UndoRedoMemberAdd(ByVal adddata As String, ByRef mem As ArrayList) As Integer
        Dim mtype As TaoMember
        Dim memkai As Integer = -1
        Dim newdata() As String = Split(adddata, vbCrLf)
        mem = New ArrayList
        Dim addarr() As String
        For i As Integer = 0 To newdata.Length - 1
            addarr = Split(newdata(i), "/")
            mtype = CInt(addarr(0))
            ' The floor text is converted to Integer implicitly.
            memkai = addarr(1)
            MemberAdd(mtype, memkai, addarr(2))
            If Not mem.Contains(mtype) Then mem.Add(mtype)
        Next
        Return memkai
    End Function

    Private Sub XModuleUndoRedo(ByVal job As Integer, ByVal data As String)
        ' The entry is "index/offset", and only the single entry g_xmodule(index + 1) changes.
        ' Example: index 2 with offset 910 adds 910 to g_xmodule(3), or subtracts it when job is
        ' 1.
        Dim values() As String = Split(data, "/")
        Dim index As Integer = CInt(values(0))
        Dim offset As Single = CSng(values(1))
        If job = 1 Then
            offset = -offset
        End If
        g_xmodule(index + 1) += offset
    End Sub
    Private Sub YModuleUndoRedo(ByVal job As Integer, ByVal data As String)
        Dim values() As String = Split(data, "/")
        Dim index As Integer = CInt(values(0))
        Dim offset As Single = CSng(values(1))
        If job = 1 Then offset = -offset
        ' Mirrors XModuleUndoRedo for the Y grid.
        g_ymodule(index + 1) += offset
    End Sub
    Private Sub HouseMoveUndo(ByVal job As Clshistory.Job, ByVal data As String)
        ' The payload is "offsetx/offsety/modulestart/startindex", and undo negates both offsets.
        ' houseMove always runs. The grid is shifted only when modulestart is non-zero, and first,
        ' as frmjiku.JikuSet does, so houseMove takes the span the members are moved into.
        Dim values() As String = Split(data, "/")
        Dim offsetx As Single = CSng(values(0))
        Dim offsety As Single = CSng(values(1))
        Dim modulestart As Single = CSng(values(2))
        Dim startindex As Integer = CInt(values(3))
        If job = Clshistory.Job.UndoJob Then
            offsetx = -offsetx
            offsety = -offsety
        End If
        If modulestart = 0 Then
            houseMove(offsetx, offsety, modulestart, startindex)
            Exit Sub
        End If
        If offsetx <> 0 Then
            ' Together with the loop, this shifts every grid entry from startindex + 1 to the end.
            ' Example: startindex 1 and offsetx 300 add 300 to g_xmodule(2) onward.
            g_xmodule(startindex + 1) += offsetx
            For i As Integer = startindex + 2 To g_xmodule.Length - 1
                g_xmodule(i) += offsetx
            Next
        End If
        If offsety <> 0 Then
            g_ymodule(startindex + 1) += offsety
            For i As Integer = startindex + 2 To g_ymodule.Length - 1
                g_ymodule(i) += offsety
            Next
        End If
        houseMove(offsetx, offsety, modulestart, startindex)
    End Sub
    Private Sub AutoUndoRedo(ByVal job As Integer, ByVal data As String)
        ' Each line is "type/floor/data" for one automatically created member. When job is 1, the
        ' members are found and deleted; otherwise the lines are added back.
        Dim undoredo() As String = Split(data, vbCrLf)
        Dim mem As TaoMember
        Dim memkai As Integer
        Dim memtype As TaoMemberType
        Dim itmp, delstk As Integer

        If job = 1 Then
            For i As Integer = 0 To undoredo.Length - 1
                itmp = UndoMemberIndex(undoredo(i), mem, memkai, memtype)
                ' Lines that are no longer found are skipped.
                If itmp >= 0 Then
                    delstk = memkai - g_MemberProp(mem).FirstKai
                    MemberDel(mem, delstk, itmp)
                End If
            Next
        Else
            For i As Integer = 0 To undoredo.Length - 1
                If undoredo(i) <> "" Then
                    Dim undodatas() As String = Split(undoredo(i), "/")
                    mem = CInt(undodatas(0))
                    memkai = CInt(undodatas(1))
                    MemberAdd(mem, memkai, undodatas(2))
                End If
            Next
        End If
        ' mem and memkai come from the last processed line. When PareMember returns a different
        ' type, that paired type is sorted as well.
        Dim parent As TaoMember = PareMember(mem)
        MemberSort(mem, memkai)
        If parent <> mem Then MemberSort(parent, memkai)
    End Sub

    Private Sub PosChangeUndoRedo(ByVal job As Integer, ByVal data As String)
        ' The entry is "type/?/old/new"; the second field is not read. Each position list is
        ' comma-separated.
        Dim datsplit() As String = Split(data, "/")
        Dim mem As TaoMember = CInt(datsplit(0))
        Dim datstring() As String = Split(datsplit(2), ",")
        Dim newdatstr() As String = Split(datsplit(3), ",")
        ' Positions are always written on the current floor, converted to the relative floor of
        ' the type.
        Dim delkai As Integer = g_curKai - g_MemberProp(mem).FirstKai
        Dim newdatasingle() As Single
        Dim dat2split() As Single
        Dim dat3split() As Single
        Dim dat4split() As Single
        Dim ptpos() As PointF
        Dim gx, gy, area As Single
        Dim memindex As Integer
        Dim poslst() As PointF
        If job = 1 Then '                undoデータは2番目
            ' When job is 1, the member is located by the field-3 data and given the field-2
            ' positions; otherwise it is located by field 2 and given field 3.
            memindex = UndoMemberIndex(mem, g_curKai, datsplit(3))
            ' Without ";", the list is parsed as plain points. With ";", it is polygon data: parts
            ' 0 to 2 are ";"-lists of x, y and a third per-vertex series, and parts 3 to 5 are gx,
            ' gy and area. Example: "10;20" and "0;5" give the points (10,0) and (20,5).
            If datstring(0).IndexOf(";") = -1 Then
                poslst = StringArr2PointF(datstring)
                TaoMemberPosSet(mem, delkai, memindex, poslst)
            Else
                dat2split = StringArr2Single(Split(datstring(0), ";"))
                dat3split = StringArr2Single(Split(datstring(1), ";"))
                dat4split = StringArr2Single(Split(datstring(2), ";"))
                ReDim ptpos(dat2split.Length - 1)
                For i As Integer = 0 To dat2split.Length - 1
                    ptpos(i) = New PointF(dat2split(i), dat3split(i))
                Next
                gx = CSng(datstring(3))
                gy = CSng(datstring(4))
                area = CSng(datstring(5))
                TaoPolyMemberPosSet(mem, delkai, memindex, ptpos, dat4split, gx, gy, area)
            End If
        Else
            '                redo３番目
            memindex = UndoMemberIndex(mem, g_curKai, datsplit(2))
            If newdatstr(0).IndexOf(";") = -1 Then
                poslst = StringArr2PointF(newdatstr)
                TaoMemberPosSet(mem, delkai, memindex, poslst)
            Else
                dat2split = StringArr2Single(Split(newdatstr(0), ";"))
                dat3split = StringArr2Single(Split(newdatstr(1), ";"))
                dat4split = StringArr2Single(Split(newdatstr(2), ";"))
                ReDim ptpos(dat2split.Length - 1)
                For i As Integer = 0 To dat2split.Length - 1
                    ptpos(i) = New PointF(dat2split(i), dat3split(i))
                Next
                gx = CSng(newdatstr(3))
                gy = CSng(newdatstr(4))
                area = CSng(newdatstr(5))
                TaoPolyMemberPosSet(mem, delkai, memindex, ptpos, dat4split, gx, gy, area)
            End If
        End If
        MemberSort(mem, g_curKai)
    End Sub
    ''' <summary>
    ''' UndoRedo後の再描画とジョブのキャンセル
    ''' </summary>
    ''' <remarks></remarks>
    Friend Sub UndoRedoAfterJob()
        ' Redraws the drawing and then cancels whatever job the main form has in progress.
        ReDrawJob()
        Taomainin.CancelJob()
    End Sub

#End Region


    ''' <summary>
    ''' The property form. Several routines here call it without a Nothing check.
    ''' </summary>
    Friend WithEvents m_propfrm As frmprop
    Friend WithEvents m_searchform As frmsearch
    ''' <summary>
    ''' Holds the search results that the search, parametric and delete handlers re-sort after a
    ''' replay.
    ''' </summary>
    Friend undo_searchcls As clssearch
    Friend WithEvents m_yosemune As frmyosemune
#Region "Form処理"
    ''' <summary>
    ''' Declared WithEvents, so the two handlers below follow whichever Clshistory object is
    ''' currently assigned.
    ''' </summary>
    Friend WithEvents _undoredo As Clshistory
    Private Sub _undoredo_RedoEnabled(ByVal e As Boolean) Handles _undoredo.RedoEnabled
        ' The main menu entry, the property list's button and, when the form is open, the position
        ' list's button follow the same flag.
        Taomainin.redo.Enabled = e
        m_propfrm.TaoListView1.TaoRedoButtonEnabled = e
        If m_posform IsNot Nothing Then
            m_posform.TaoListView1.TaoRedoButtonEnabled = e
        End If
    End Sub
    Private Sub _undoredo_UndoEnabled(ByVal e As Boolean) Handles _undoredo.UndoEnabled
        Taomainin.undo.Enabled = e
        m_propfrm.TaoListView1.TaoUndoButtonEnabled = e
        If m_posform IsNot Nothing Then
            m_posform.TaoListView1.TaoUndoButtonEnabled = e
        End If
    End Sub
    Friend WithEvents m_posform As Frmpos
    Private Sub m_posform_FormClosed(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosedEventArgs) Handles m_posform.FormClosed
        ' Clearing the field lets every "IsNot Nothing" check in this module skip the closed form.
        m_posform = Nothing
    End Sub
#End Region

    '削除のアンドゥリドー
    Friend Sub UndoDelSet(ByVal member As TaoMember, ByVal index As Integer)
        ' The member is deleted on the current floor, with the index converted to the floor
        ' relative to the type's FirstKai.
        Dim delkai As Integer = g_curKai - g_MemberProp(member).FirstKai
        ' The save data is read before the deletion, because the entry must hold the member's data
        ' for DelUndoRedo to re-add it.
        Dim delstring As String = MemberSaveData(member, index)
        MemberDel(member, delkai, index)
        Dim undostring As String = "del:" & member & "/" & g_curKai & "/" & delstring
        ' UndoRedoAdd already refreshes the forms; they are refreshed again below because the sort
        ' runs after it.
        UndoRedoAdd(undostring)
        MemberSort(member, g_curKai)
        If m_posform IsNot Nothing Then
            m_posform.DataSet()
        End If
        m_propfrm.DataReSet()

        FusezeDraw(True)
    End Sub
#Region "はかま削除時のOverloads"
    Friend Sub UndoDelSet(ByVal member As TaoMember, ByVal kaino As Integer, ByVal index As Integer)
        Dim delkai As Integer = kaino - g_MemberProp(member).FirstKai
        Dim delstring As String = MemberSaveData(member, kaino, index)
        MemberDel(member, delkai, index)
        ' This entry uses the "delete:" tag, which records the index as well and is replayed by
        ' DeleteUndoRedo instead of DelUndoRedo.
        Dim undostring As String = "delete:" & member & "/" & kaino & "/" & index & "/" & delstring
        UndoRedoAdd(undostring)
        MemberSort(member, kaino)
        '現在の階の削除だけリセット
        If kaino = g_curKai Then
            If m_posform IsNot Nothing Then
                m_posform.DataSet()
            End If
            m_propfrm.DataReSet()
            FusezeDraw(True)
        End If
    End Sub
    Friend Sub UndoDelSet(ByVal mem1 As TaoMember, ByVal mem1index As ArrayList, _
                          ByVal mem3 As TaoMember, ByVal mem3index As ArrayList)
        Dim delkai As Integer = g_curKai - g_MemberProp(mem1).FirstKai
        Dim delnum As Integer = mem1index.Count
        Dim demnum As Integer = mem3index.Count
        Dim delindex() As Integer
        Dim savedata() As String
        Dim undostring As String = ""
        'mem1 section
        If delnum > 0 Then
            delindex = ArrayList2IntegerArray(mem1index)
            ReDim savedata(delnum - 1)


            ' The indexes are deleted in list order, and each member's save data is read just
            ' before its own deletion, so each saved string reflects the index after the earlier
            ' removals.
            For i As Integer = 0 To delnum - 1
                savedata(i) = mem1 & "/" & g_curKai & "/" & MemberSaveData(mem1, delindex(i))
                MemberDel(mem1, delkai, delindex(i))
            Next
            ' Each item is "member/floor/data" and all items are joined by spaces after a single
            ' "del:" tag. delkai uses mem1's FirstKai for both types.
            undostring = "del:"
            undostring &= Join(savedata, " ")
            MemberSort(mem1, g_curKai)
        End If
        If demnum > 0 Then
            delindex = ArrayList2IntegerArray(mem3index)
            ReDim savedata(demnum - 1)
            For i As Integer = 0 To demnum - 1
                savedata(i) = mem3 & "/" & g_curKai & "/" & MemberSaveData(mem3, delindex(i))
                MemberDel(mem3, delkai, delindex(i))
            Next
            ' The second type's items join the first list with a space, or start a new "del:"
            ' entry when the first list was empty.
            If undostring <> "" Then
                undostring &= " "
            Else
                undostring = "del:"
            End If
            undostring &= Join(savedata, " ")
            MemberSort(mem3, g_curKai)
        End If
        ' When both index lists are empty, an empty string is still passed to UndoRedoAdd.
        UndoRedoAdd(undostring)
        If m_posform IsNot Nothing Then
            m_posform.DataSet()
        End If
        m_propfrm.DataReSet()
        FusezeDraw(True)
    End Sub
#End Region

#Region "オブジェクトのパラメトリック"
    ''' <summary>
    ''' 検索されたオブジェクトをパラメトリック処理する関数
    ''' </summary>
    ''' <param name="searchdata">検索されたメンバー配列</param>
    ''' <param name="parapos">パラメトリック処理座標</param>
    ''' <returns>0</returns>
    ''' <remarks></remarks>
    Private Function ParametricSet(ByVal searchdata() As TaoSeachedMember, ByVal parapos As PointF) As Integer
        ' Returns 0 at once when nothing was found. The loop never assigns a result, so a
        ' non-empty call returns 0 as well.
        Dim slen As Integer = searchdata.Length
        If slen = 0 Then
            Return 0
        End If
        Dim wkpos As PointF
        Dim stoppos As PointF
        Dim newpos As PointF
        Dim lmem As New TaoLoadMember
        Dim rmem As New TaoRectMember
        Dim pmem As New TaoPolyLoad
        Dim cmem As New TaoColm
        Dim kaiindex As Integer
        Dim mem As TaoMember
        Dim index As Integer
        Dim alflag As ArrayList
        stoppos = parapos
        Dim rectstop() As PointF
        For i As Integer = 0 To slen - 1
            alflag = searchdata(i).flag
            ' Members with an empty flag list are skipped.
            If alflag.Count > 0 Then
                kaiindex = searchdata(i).kaiindex
                mem = searchdata(i).member
                index = searchdata(i).index
                ' Every kind is read, changed by the ParametricSet overload for its type and
                ' written back to the same floor and index.
                Select Case searchdata(i).membertype
                    Case TaoMemberType.LINE
                        lmem = LoadMemberData(mem, kaiindex, index)
                        lmem = ParametricSet(lmem, stoppos, alflag)
                        LoadMemberDataSet(mem, kaiindex, index, lmem)
                    Case TaoMemberType.LINERECT
                        lmem = LoadMemberData(mem, kaiindex, index)
                        lmem = ParametricSet(lmem, stoppos, alflag)
                        LoadMemberDataSet(mem, kaiindex, index, lmem)
                    Case TaoMemberType.POINT
                        cmem = ColmMemberData(mem, kaiindex, index)
                        cmem = ParametricSet(cmem, stoppos)
                        ColmMemberData(mem, kaiindex, index, cmem)
                    Case TaoMemberType.POLY
                        pmem = PolyMemberData(mem, kaiindex, index)
                        pmem = ParametricSet(pmem, stoppos, alflag)
                        PolyMemberDataSet(mem, kaiindex, index, pmem)
                    Case TaoMemberType.RECT
                        rmem = RectMemberData(mem, kaiindex, index)
                        rmem = ParametricSet(rmem, stoppos, alflag)
                        RectMemberDataSet(mem, kaiindex, index, rmem)
                End Select
            End If
        Next

    End Function
    ''' <summary>
    ''' 点のパラメトリック設定
    ''' </summary>
    ''' <param name="mem">パラメトリック設定する点</param>
    ''' <param name="offpos">新しい座標</param>
    ''' <returns>パラメトリック設定された座標</returns>
    ''' <remarks></remarks>
    Private Function ParametricSet(ByVal mem As TaoColm, ByVal offpos As PointF) As TaoColm
        ' A point member moves by the full offset; it has no flag to consider.
        mem.Pos.X += offpos.X
        mem.Pos.Y += offpos.Y
        Return mem
    End Function
    ''' <summary>
    ''' line,linerectのパラメトリック
    ''' </summary>
    ''' <param name="mem"></param>
    ''' <param name="offpos"></param>
    ''' <param name="flag"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Private Function ParametricSet(ByVal mem As TaoLoadMember, ByVal offpos As PointF, _
                                   ByVal flag As ArrayList) As TaoLoadMember
        Dim pos1 As PointF = mem.Pos1
        Dim pos2 As PointF = mem.Pos2
        ' Flag 1 moves Pos1, 2 moves Pos2 and 3 moves both ends; other values leave the line
        ' unchanged. Example: flag 2 with offset (0,-10) takes Pos2 from (40,30) to (40,20).
        Dim startint As Integer = CInt(flag(0))
        If startint = 1 OrElse startint = 3 Then
            pos1.X += offpos.X
            pos1.Y += offpos.Y
        End If
        If startint = 2 OrElse startint = 3 Then
            pos2.X += offpos.X
            pos2.Y += offpos.Y
        End If
        mem.Pos1 = pos1
        mem.Pos2 = pos2
        Return mem
    End Function
    ''' <summary>
    ''' polyのパラメトリック
    ''' </summary>
    ''' <param name="mem"></param>
    ''' <param name="offpos"></param>
    ''' <param name="flag"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Private Function ParametricSet(ByVal mem As TaoPolyLoad, ByVal offpos As PointF, _
                                   ByVal flag As ArrayList) As TaoPolyLoad
        Dim pos() As PointF = mem.pos
        Dim newxal As ArrayList = New ArrayList
        Dim newyal As ArrayList = New ArrayList

        ' A first flag of -1 moves every vertex. Otherwise only the vertices whose index the flag
        ' list contains move; the match is on the boxed Integer index.
        If CInt(flag(0)) = -1 Then
            For i As Integer = 0 To pos.Length - 1
                pos(i).X += offpos.X
                pos(i).Y += offpos.Y
                newxal.Add(pos(i).X)
                newyal.Add(pos(i).Y)
            Next
        Else
            For i As Integer = 0 To pos.Length - 1
                If flag.Contains(i) Then
                    pos(i).X += offpos.X
                    pos(i).Y += offpos.Y
                End If
                newxal.Add(pos(i).X)
                newyal.Add(pos(i).Y)
            Next
        End If
        Dim parea, gx, gy As Single
        ' Area and centroid are recomputed from the moved vertices, so later centroid-based
        ' lookups, such as the one in ParametricUndo, find the edited shape.
        parea = PolyArea(pos, gx, gy)
        mem.Area = parea
        mem.Gx = gx
        mem.Gy = gy
        Return mem
    End Function
    Private Function ParametricSet(ByVal mem As TaoRectMember, ByVal offpos As PointF, _
                                 ByVal flag As ArrayList) As TaoRectMember
        ' An offset on both axes leaves the rectangle unchanged; only axis-aligned edits are
        ' applied.
        If offpos.X <> 0 AndAlso offpos.Y <> 0 Then
            Return mem
        End If
        Dim pnt As PointF() = Point2Poly(mem.Pos1, mem.Pos2)
        ' For X, a flag of -1 or the pair {0,2} moves both corners, {1,2} moves Pos2.X and {0,3}
        ' moves Pos1.X. For Y, -1 or {0,2} moves both, {2,3} moves Pos2.Y and {0,1} moves Pos1.Y.
        ' For example, offset (5,0) with flag {1,2} takes Pos2.X from 20 to 25.
        If offpos.X <> 0 Then
            If flag.Contains(-1) OrElse (flag.Contains(0) AndAlso flag.Contains(2)) Then
                mem.Pos1.X += offpos.X
                mem.Pos2.X += offpos.X
            ElseIf (flag.Contains(1) AndAlso flag.Contains(2)) Then
                mem.Pos2.X += offpos.X
            ElseIf (flag.Contains(0) AndAlso flag.Contains(3)) Then
                mem.Pos1.X += offpos.X
            End If
        Else
            If flag.Contains(-1) OrElse (flag.Contains(0) AndAlso flag.Contains(2)) Then
                mem.Pos1.Y += offpos.Y
                mem.Pos2.Y += offpos.Y
            ElseIf (flag.Contains(2) AndAlso flag.Contains(3)) Then
                mem.Pos2.Y += offpos.Y
            ElseIf (flag.Contains(0) AndAlso flag.Contains(1)) Then
                mem.Pos1.Y += offpos.Y
            End If

        End If
        Return mem
    End Function
#End Region
End Module
