' Builds and caches outlines for the earthquake floor, roof and balcony members, floor by floor,
' and checks the roof group numbering and shared roof-plane heights. For each floor, rectangle and
' polygon members are turned into line segments with MakeRectMemberLines and MakePolyLines, joined
' with AddLines, and cleared of overlaps with OverLapLineDel. Lines2Poly or TaoLineToPolyList then
' turn the segments into polygons. MakeEmemOutLine fills the three module caches and their
' non-empty counts, and the *Enabled properties compare those counts with the member tables, so a
' build must come before any enabled check. Floor outlines are indexed from floor 1, while roof
' and balcony outlines are indexed from floor 2, so floor 2 is slot 0.
Option Compare Text
Imports zenteNix.taovalue
Imports zenteNix.taogrfx
Imports zenteNix.taomsg

Public Module taowind

    Enum WindNews As Integer
        東面	= 0
        南面	= 1
        北面	= 2
        西面	= 3
    End Enum

    ''' <summary>
    ''' Fills the combo with one item per WindNews value, in the form "value : name", for example "1
    ''' : 南面". GetValues returns the values in ascending order, so an item's index equals its enum
    ''' value. A combo still in Normal mode is switched to OwnerDrawFixed before
    ''' ComboBoxEventHandler is attached, so that the attached handler gets draw events.
    ''' </summary>
    Friend Sub CombWindNewsSet(ByVal cmb As ComboBox)
        Dim wnews As DORLENEX.WindNews
        Dim wstr As String
        If cmb.DrawMode = DrawMode.Normal Then cmb.DrawMode = DrawMode.OwnerDrawFixed
        zenteNix.taoEventHandler.ComboBoxEventHandler(cmb)
        cmb.Items.Clear()
        For Each wnews In System.Enum.GetValues(GetType(DORLENEX.WindNews))
            wstr = System.Enum.GetName(GetType(WindNews), wnews)
            wstr = CStr(wnews) & " : " & wstr
            cmb.Items.Add(wstr)
        Next
    End Sub

    ''' <summary>
    ''' Per-floor cache of floor outlines, where slot kai - 1 holds floor kai. The field starts as
    ''' an empty array, so readers that test Length = 0 treat "never built" as "no outlines".
    ''' </summary>
    Private m_eyuakoutline() As ArrayList = New ArrayList() {}
    ''' <summary>
    ''' Number of floors whose outline came out non-empty in the last MakeYukaOutLine run;
    ''' YukaOutLineEnabled compares it with g_totalkaisuu.
    ''' </summary>
    Private m_eyukacount As Integer = 0
    ''' <summary>
    ''' Each read rebuilds the whole cache before returning it, so it reflects the current member
    ''' data but costs a full rebuild.
    ''' </summary>
    Friend ReadOnly Property EyukaOutLine() As ArrayList()
        Get
            MakeYukaOutLine()
            Return m_eyuakoutline
        End Get
    End Property
    '地震用床輪郭
    Friend Sub MakeYukaOutLine()
        Dim outline As ArrayList
        Dim totalkai As Integer = g_totalkaisuu
        ' ReDim discards the previous cache. With g_totalkaisuu = 3 the slots are 0..2, for floors
        ' 1..3.
        ReDim m_eyuakoutline(0 To totalkai - 1)
        m_eyukacount = 0
        For kai As Integer = 1 To totalkai
            outline = MakeKaiOutLine(kai)
            If outline.Count > 0 Then m_eyukacount += 1
            m_eyuakoutline(kai - 1) = outline
        Next
    End Sub
    '地震用床輪郭
    Friend Function EyukaKaiPoly(ByVal kaino As Integer) As PointF()
        Dim olist As ArrayList
        Dim polyf() As PointF
        olist = MakeYukaOutLine(kaino)
        polyf = ArrayList2PointF(olist, 0)
        Return polyf
    End Function
    ''' <summary>
    ''' True only when every floor from 1 to g_totalkaisuu produced a non-empty outline in the last
    ''' build. It reads the count without rebuilding.
    ''' </summary>
    Friend ReadOnly Property YukaOutLineEnabled() As Boolean
        Get
            Return m_eyukacount = g_totalkaisuu
        End Get
    End Property

    Friend Function MakeYukaOutLine(ByVal kaino As Integer) As ArrayList
        Dim outline As ArrayList
        outline = MakeKaiOutLine(kaino)
        Return outline
    End Function
    '地震用床輪郭
    Friend ReadOnly Property YukaOutlineCount() As Integer
        Get
            Return m_eyuakoutline.Length
        End Get
    End Property
    '地震用１床輪郭
    Friend ReadOnly Property KaiYukaOutlineCount(ByVal kaino As Integer) As Integer
        Get
            If m_eyuakoutline.Length = 0 Then Return 0
            If kaino = 0 Then Return 0
            Dim oallist As ArrayList = m_eyuakoutline(kaino - 1)
            If oallist.Count = 0 Then Return 0
            Dim odat As Object = oallist.Item(0)
            Dim tn As String = TypeName(odat)
            Select Case tn
                Case "PointF"
                    Return -1
                Case "ArrayList"
                    Return oallist.Count
                Case Else
                    Return 0
            End Select
        End Get
    End Property
    ''' <summary>
    ''' Returns the cached list itself, not a copy, so changes made by the caller reach the cache.
    ''' When kaino is 0 or the cache was never built, a new empty list is returned.
    ''' </summary>
    Friend ReadOnly Property KaiYukaOutline(ByVal kaino As Integer) As ArrayList
        Get
            Dim ofdat As New ArrayList
            If kaino > 0 AndAlso m_eyuakoutline.Count > 0 Then
                ofdat = m_eyuakoutline(kaino - 1)
            End If
            Return ofdat
        End Get
    End Property
    Friend Function KaiYukaOutlinePoly(ByVal kaino As Integer) As PointF()
        Dim outline As ArrayList
        Dim poly1() As PointF
        outline = KaiYukaOutline(kaino)
        poly1 = ArrayList2PointF(outline)
        Return poly1
    End Function
    ''' <summary>
    ''' pos1 collects the smallest X and Y and pos2 the largest X and Y of the cached outline of
    ''' floor kaino. Because pos2 starts at 0, the largest values are never below 0. With no points,
    ''' pos1 stays at Single.MaxValue and pos2 at 0.
    ''' </summary>
    Friend Function KaiYukaMinMax(ByVal kaino As Integer) As TaoLine
        Dim poly1() As PointF
        Dim tline As New TaoLine
        Dim maxx As Single = System.Single.MaxValue
        Dim maxy As Single = System.Single.MaxValue
        Dim minx As Single = 0
        Dim miny As Single = 0
        Dim idx As Integer
        poly1 = KaiYukaOutlinePoly(kaino)
        For idx = 0 To poly1.Length - 1
            maxx = Math.Min(maxx, poly1(idx).X)
            maxy = Math.Min(maxy, poly1(idx).Y)
            minx = Math.Max(minx, poly1(idx).X)
            miny = Math.Max(miny, poly1(idx).Y)
        Next
        tline.pos1.X = maxx
        tline.pos1.Y = maxy
        tline.pos2.X = minx
        tline.pos2.Y = miny
        Return tline
    End Function

    ''' <summary>
    ''' Per-floor cache of roof outlines, where slot kai - 2 holds floor kai. Roofs start at floor 2
    ''' and go up to the roof above the top storey (g_totalkaisuu + 1).
    ''' </summary>
    Private m_eyaneoutline() As ArrayList = New ArrayList() {}
    Private m_eyanecount As Integer = 0
    ''' <summary>
    ''' Like EyukaOutLine, each read rebuilds every roof slot.
    ''' </summary>
    Friend ReadOnly Property EyaneOutLine() As ArrayList()
        Get
            MakeYaneOutLine()
            Return m_eyaneoutline
        End Get
    End Property
    '地震用屋根１階データ
    Friend ReadOnly Property EyaneKaiOutLine(ByVal kaiindex As Integer) As ArrayList
        Get
            If m_eyanecount = 0 Then MakeYaneOutLine()
            Return m_eyaneoutline(kaiindex)
        End Get
    End Property
    '地震用屋根１階輪郭（Polyn)
    Friend Function EyaneKaiPoly(ByVal kaiindex As Integer) As PointF()
        Dim olist As ArrayList
        Dim polyf() As PointF
        olist = MakeYaneOutLine(kaiindex)
        polyf = ArrayList2PointF(olist, 0)
        Return polyf
    End Function
    Friend Sub MakeYaneOutLine()
        Dim outline As ArrayList
        Dim totalkai As Integer = g_totalkaisuu + 1
        ' With g_totalkaisuu = 2, totalkai is 3 and the slots are 0..1, for roofs above floors 1
        ' and 2 (floors 2 and 3).
        ReDim m_eyaneoutline(0 To totalkai - 2)
        m_eyanecount = 0
        For kai As Integer = 2 To totalkai
            outline = MakeYaneOutLine(kai - 2)
            m_eyaneoutline(kai - 2) = outline
            If outline.Count > 0 Then m_eyanecount += 1
        Next
    End Sub
    ''' <summary>
    ''' Counts floors 2 up to the roof above the top storey that hold any EYANE or EYANE3 piece
    ''' and compares that with the non-empty outlines of the last build. It is true only when each
    ''' such floor produced an outline.
    ''' </summary>
    Friend ReadOnly Property YaneOutLineEnabled() As Boolean
        Get
            Dim checkcount As Integer = 0
            Dim kai As Integer
            For kai = 2 To g_totalkaisuu + 1
                If TaoMemberKaiCount(TaoMember.EYANE, kai) > 0 Then
                    checkcount += 1
                Else
                    If TaoMemberKaiCount(TaoMember.EYANE3, kai) > 0 Then checkcount += 1
                End If
            Next
            Return m_eyanecount = checkcount
        End Get
    End Property
    '地震用１屋根グループ数
    Friend ReadOnly Property KaiYanemenGroutCount(ByVal kaino As Integer) As Integer
        Get
            If m_eyaneoutline.Length = 0 Then MakeYaneOutLine()
            Dim oallist As ArrayList = m_eyaneoutline(kaino - 2)
            If oallist.Count = 0 Then Return 0
            Dim odat As Object = oallist.Item(0)
            Dim tn As String = TypeName(odat)
            Select Case tn
                Case "PointF"
                    Return 1
                Case "ArrayList"
                    Return oallist.Count
                Case Else
                    Return 0
            End Select
        End Get
    End Property
    ''' <summary>
    ''' With one group, the slot's whole list is returned whatever group is. With several groups,
    ''' group is a zero-based index and an out-of-range value gives a new empty list. The returned
    ''' list is the cached object itself.
    ''' </summary>
    Friend ReadOnly Property KaiYanemenOutLine(ByVal kaino As Integer, ByVal group As Integer) As ArrayList
        Get
            Dim groupcount As Integer
            Dim ofundata As New ArrayList
            groupcount = KaiYanemenGroutCount(kaino)
            If groupcount = 0 Then Return ofundata
            ofundata = m_eyaneoutline(kaino - 2)
            If groupcount > 1 Then
                If group >= 0 AndAlso group < groupcount Then
                    Return ofundata(group)
                Else
                    Return New ArrayList
                End If
            End If
            Return ofundata
        End Get
    End Property
    '地震用１屋根データ輪郭作成
    Friend Function MakeYaneOutLine(ByVal kaiindex As Integer) As ArrayList
        Dim thisauto() As ArrayList = New ArrayList() {}
        Dim yanegroup() As Integer
        Dim groupno As Integer
        Dim igroup As Integer
        Dim igrpoly As ArrayList
        Dim igroupdata As ArrayList
        Dim outline As New ArrayList
        Dim outlinecount As Integer = 0
        Dim idx As Integer
        yanegroup = taowind.YaneGroup(kaiindex, False)
        igroup = yanegroup.Length - 1
        If igroup < 0 Then Return outline
        For idx = 0 To igroup
            groupno = yanegroup(idx)
            igrpoly = GroupYaneOutline(kaiindex, groupno)
            ' Roof groups that Lines2Poly splits into several polygons are handled here, and
            ' groups with one polygon go to the ElseIf below.
            If igrpoly.Count > 1 Then   '交わっている面がある
                ' MakeGroupData removes the overlapping polygons from igrpoly itself, so after
                ' this call igrpoly holds only the polygons that overlapped nothing.
                igroupdata = MakeGroupData(igrpoly)
                If igroupdata.Count > 0 Then    '交わりあり多角形
                    ReDim Preserve thisauto(outlinecount)
                    thisauto(outlinecount) = igroupdata
                    outlinecount += 1
                End If
                ' This tests the remainder left by the first call. Running MakeGroupData on it
                ' again can gather a further overlapping set; if none is found, each leftover
                ' polygon becomes its own entry. Example: polygons A, B and C where only A and B
                ' overlap give an entry [A, B] and then an entry C.
                If igrpoly.Count > 1 Then
                    igroupdata = MakeGroupData(igrpoly)  'グループデータ作成
                    If igroupdata.Count > 0 Then  '交わりあり多角形
                        ReDim Preserve thisauto(outlinecount)
                        thisauto(outlinecount) = igroupdata
                        outlinecount += 1
                    Else                      '交わりなし多角形
                        Dim icnt As Integer
                        For icnt = 0 To igrpoly.Count - 1
                            ReDim Preserve thisauto(outlinecount)
                            thisauto(outlinecount) = igrpoly(icnt)
                            outlinecount += 1
                        Next
                    End If
                ElseIf igrpoly.Count = 1 Then
                    ReDim Preserve thisauto(outlinecount)
                    thisauto(outlinecount) = igrpoly
                    outlinecount += 1
                End If
            ElseIf igrpoly.Count = 1 Then
                ReDim Preserve thisauto(outlinecount)
                thisauto(outlinecount) = igrpoly
                outlinecount += 1
            End If
        Next
        ' Every collected entry is copied into the result in group order, so the returned list
        ' holds entries rather than raw points whenever at least one group produced something.
        If outlinecount >= 1 Then
            For idx = 0 To outlinecount - 1
                outline.Add(thisauto(idx))
            Next
        ElseIf outlinecount = 1 Then
            outline = thisauto(0)
        End If

        Return outline

    End Function
    '地震用屋根１階データグループ被り面をグループにする
    Private Function MakeGroupData(ByRef outline As ArrayList) As ArrayList
        Dim outcount As Integer = outline.Count
        Dim thisauto(0 To outcount - 1) As ArrayList
        Dim thisgroupdata As New ArrayList
        Dim tindex As New ArrayList
        Dim overcheck As Integer
        Dim idx As Integer
        For idx = 0 To outcount - 1
            thisauto(idx) = outline(idx)
        Next
        For idx = 0 To outcount - 1
            For idx2 = 0 To outcount - 1
                If idx <> idx2 Then
                    overcheck = PolyOverlap(thisauto(idx), thisauto(idx2))
                    If overcheck = 0 Then   '重なりなし
                        '何もしない
                    Else                    '重なりあり
                        If tindex.Contains(idx) = False Then
                            tindex.Add(idx)
                            thisgroupdata.Add(thisauto(idx))
                            outline.Remove(thisauto(idx))
                        End If
                        If tindex.Contains(idx2) = False Then
                            tindex.Add(idx2)
                            thisgroupdata.Add(thisauto(idx2))
                            outline.Remove(thisauto(idx2))
                        End If
                    End If
                End If
            Next
        Next
        Return thisgroupdata
    End Function
    '地震屋根グループ配列作成
    Friend Function YaneGroup(ByVal kaiindex As Integer, ByVal err As Boolean) As Integer()
        Dim mline() As Integer = New Integer() {}
        If kaiindex < 0 Then Return mline   '屋根がない場合
        Dim ogroup As New ArrayList
        Dim group As Integer
        Dim idx As Integer
        For idx = 0 To g_eyane.GetLength(1) - 1
            If g_eyane(kaiindex, idx).Pos1.X = 0 Then Exit For
            group = CInt(g_eyane(kaiindex, idx).C)
            If ogroup.Contains(group) = False Then ogroup.Add(group)
        Next
        For idx = 0 To g_e3yane.GetLength(1) - 1
            If g_e3yane(kaiindex, idx).Area = 0 Then Exit For
            group = CInt(g_e3yane(kaiindex, idx).C)
            If ogroup.Contains(group) = False Then ogroup.Add(group)
        Next
        ogroup.Sort()
        mline = ArrayList2IntegerArray(ogroup)
        If err Then
            Dim omsg As String = GroupNoCheck(mline)
            If omsg <> "" Then
                WarningMsgShow(omsg, "屋根データグループ番号", "", Taomainin)
                mline = New Integer() {}
            End If
        End If
        Return mline
    End Function
    '地震用屋根１階グループ数
    Friend ReadOnly Property YaneGroupCount(ByVal kaino As Integer) As Integer
        Get
            Dim mlist() As Integer = YaneGroup(kaino - 1, False)
            Return mlist.Length
        End Get
    End Property
    '地震面屋根グループ配列作成
    Friend Function YanemenGroup(ByVal kaiindex As Integer, ByVal err As Boolean) As Integer()
        Dim mline() As Integer = New Integer() {}
        If kaiindex < 0 Then Return mline   '屋根がない場合
        Dim ogroup As New ArrayList
        Dim group As Integer
        Dim idx As Integer
        For idx = 0 To g_yanemen.GetLength(1) - 1
            If g_yanemen(kaiindex, idx).Area = 0 Then Exit For
            group = CInt(g_yanemen(kaiindex, idx).F)
            If ogroup.Contains(group) = False Then ogroup.Add(group)
        Next
        ogroup.Sort()
        mline = ArrayList2IntegerArray(ogroup)
        If err Then
            Dim omsg As String = GroupNoCheck(mline)
            If omsg <> "" Then
                WarningMsgShow(omsg, "屋根面データグループ番号", "", Taomainin)
                mline = New Integer() {}
            End If
        End If
        Return mline
    End Function
    ''' <summary>
    ''' The sorted group numbers must start at 1 and rise by at most 1 at each step. {1, 2, 3}
    ''' passes, while {2, 3} fails the start rule and {1, 2, 4} fails at 4 because 4 &gt; 2 + 1. An
    ''' empty array passes with an empty message.
    ''' </summary>
    Friend Function GroupNoCheck(ByVal gr() As Integer) As String
        Dim omsg As String = ""
        If gr.Length = 0 Then Return omsg
        Dim cnt As Integer = gr(0)
        Dim thisgr As Integer
        If cnt <> 1 Then
            omsg = "地震屋根のグループ番号は１から始めてください"
            Return omsg
        End If
        Dim idx As Integer
        For idx = 1 To gr.Length - 1
            thisgr = gr(idx)
            If thisgr > cnt + 1 Then
                omsg = "地震屋根のグループ番号が連続しておりません"
                Return omsg
            End If
            cnt = thisgr
        Next
        Return omsg
    End Function
    '地震用グループ屋根輪郭作成
    Friend Function GroupYaneOutline(ByVal kaiindex As Integer, ByVal group As Integer) As ArrayList
        Dim thisMline() As TaoLine = New TaoLine() {}
        Dim thisline() As TaoLine = New TaoLine() {}
        Dim idx As Integer
        Dim tcount As Integer
        Dim othisline As ArrayList
        For idx = 0 To g_eyane.GetLength(1) - 1
            If g_eyane(kaiindex, idx).Pos1.X = 0 Then Exit For
            If g_eyane(kaiindex, idx).C = group Then
                tcount = MakeRectMemberLines(g_eyane(kaiindex, idx), thisline)
                AddLines(thisMline, thisline, 0)
            End If
        Next
        For idx = 0 To g_e3yane.GetLength(1) - 1
            If g_e3yane(kaiindex, idx).Area = 0 Then Exit For
            If g_e3yane(kaiindex, idx).C = group Then
                tcount = MakePolyLines(g_e3yane(kaiindex, idx), thisline)
                AddLines(thisMline, thisline, 0)
            End If
        Next
        othisline = New ArrayList
        Dim linecount As Integer
        If thisMline.Length > 0 Then
            linecount = OverLapLineDel(thisMline, 0)
            If linecount > 0 Then Lines2Poly(thisMline, othisline, True, True)
        End If
        Return othisline
    End Function
    '地震用グループ屋根輪郭作成（Poly)
    Friend Function YaneGroupPoly(ByVal kaiindex As Integer, ByVal group As Integer) As PointF()
        Dim othisline As ArrayList
        Dim polyx() As PointF
        othisline = GroupYaneOutline(kaiindex, group)
        polyx = ArrayList2PointF(othisline, 0)
        Return polyx
    End Function
    '屋根面グループチェック
    Friend Function YanemenGroupCheck(ByRef outline As ArrayList) As Boolean
        Dim kaiindex As Integer = g_curkai - 2
        If kaiindex < 0 Then Return False
        Dim yanegroup() As Integer = taowind.YaneGroup(kaiindex, True)
        If yanegroup.Length = 0 Then Return False
        Dim omsg As String = GroupNoCheck(yanegroup)
        If omsg <> "" Then
            WarningMsgShow(omsg, "屋根データグループ番号", "", Taomainin)
            Return False
        End If
        outline = MakeYaneOutLine(kaiindex)
        Dim ocount As Integer = outline.Count
        Dim oret As Boolean = False
        If ocount = 0 Then
            omsg = g_curkai.ToString & "F には地震屋根データがありません"
            WarningMsgShow(omsg, "屋根面作成", "", Taomainin)
            Return False
        End If
        ' A single polygon always passes. For a list of entries, only the entries that are
        ' themselves lists of polygons go through ArrayListLap, and the first failing entry stops
        ' the check. Any other item type leaves oret False.
        Dim otype As String = ArrayType(outline)
        Select Case otype
            Case "PointF"
                Return True
            Case "ArrayList"
                Dim oaulist As ArrayList
                Dim oaultype As String
                Dim idx As Integer
                oret = True
                For idx = 0 To ocount - 1
                    oaulist = outline(idx)
                    oaultype = ArrayType(oaulist)
                    If oaultype = "ArrayList" Then
                        oret = ArrayListLap(oaulist)
                        If oret = False Then Return False
                    End If
                Next
        End Select
        Return oret
    End Function
    ''' <summary>
    ''' PolygonLap result 3 is the only one rejected: a warning asks for the overlapping pieces to
    ''' be split into separate groups. Every other result passes.
    ''' </summary>
    Friend Function ArrayListLap(ByVal outline As ArrayList) As Boolean
        Dim olapcheck As Integer = PolygonLap(outline)
        If olapcheck = 3 Then
            Dim omsg As String = " 同一グループで重複しています"
            omsg &= vbNewLine & "グループを分けてください"
            WarningMsgShow(omsg, "屋根面作成", "", Taomainin)
            Return False
        End If
        Return True
    End Function

    'グループレベルチェック
    Friend Sub GroupLevelCheck()
        Dim kai As Integer
        For kai = 0 To g_totalkaisuu - 1
            GroupLevelCheck(kai)
        Next
    End Sub
    ''' <summary>
    ''' Floors with zero or one roof group are skipped. Group numbers come from the roof tables
    ''' through YaneGroup, while the planes are matched by their own field F.
    ''' </summary>
    Private Sub GroupLevelCheck(ByVal kaiindex As Integer)
        Dim group() As Integer = YaneGroup(kaiindex, False)
        If group.Length <= 1 Then Exit Sub
        Dim idx As Integer
        For idx = 0 To group.Length - 1
            GroupLevelCheck(kaiindex, group(idx))
        Next

    End Sub
    ''' <summary>
    ''' Copies the height Z of each vertex of a matching plane (Z already holds the eave level C) to
    ''' every plane of the same group that shares that vertex.
    ''' </summary>
    Private Sub GroupLevelCheck(ByVal kaiindex As Integer, ByVal groupno As Integer)
        Dim group As Integer
        Dim index As Integer
        Dim ypos As PointF
        Dim yzz As Single
        For index = 0 To g_yanemen.GetLength(1) - 1
            If g_yanemen(kaiindex, index).Area = 0 Then Exit For
            group = CInt(g_yanemen(kaiindex, index).F)
            If group = groupno Then
                For idx = 0 To g_yanemen(kaiindex, index).pos.Length - 1
                    ypos = g_yanemen(kaiindex, index).pos(idx)
                    yzz = g_yanemen(kaiindex, index).Z(idx)
                    GroupLevelCheck(g_yanemen.GetLength(1) - 1, kaiindex, group, ypos, yzz)
                Next
            End If
        Next
    End Sub
    ''' <summary>
    ''' Only vertices at exactly the same position (distance 0) are matched. Example: level1 3000 and
    ''' Z 2950 give levelsa 50, so Z becomes 3000, whatever the plane's C. This writes into g_yanemen
    ''' directly.
    ''' </summary>
    Private Sub GroupLevelCheck(ByVal n As Integer, ByVal kaiindex As Integer, ByVal group As Integer, ByVal pos1 As PointF, ByVal level1 As Single)
        Dim thispos() As PointF
        Dim thislev() As Single
        Dim index2 As Integer
        Dim levelsa As Single
        For index2 = 0 To n
            If g_yanemen(kaiindex, index2).Area = 0 Then Exit Sub
            If g_yanemen(kaiindex, index2).F = group Then
                thispos = g_yanemen(kaiindex, index2).pos
                thislev = g_yanemen(kaiindex, index2).Z
                For idx = 0 To thispos.Length - 1
                    If PointPointLength(pos1, thispos(idx)) = 0 Then
                        levelsa = level1 - thislev(idx)
                        If levelsa <> 0 Then
                            g_yanemen(kaiindex, index2).Z(idx) += levelsa
                        End If
                    End If
                Next
            End If
        Next
    End Sub

    '地震屋根吹抜け ture=吹抜け
    Friend Function FukinukeYane(ByVal kaiindex As Integer, ByVal groupno As Integer) As Boolean
        Dim ygroup() As Integer = YaneGroup(kaiindex, False)
        If ygroup.Count = 1 OrElse groupno <= 0 OrElse groupno > ygroup.Count Then Return False
        Dim outline As ArrayList = GroupYaneOutline(kaiindex, groupno)
        Dim polyout() As PointF = ArrayList2PointF(outline, 0)
        Dim olddelete As Boolean = False
        Dim polymin, polymax As PointF
        ' The bounding box is computed once and passed to each PolyInside call.
        PolyMinMax(polyout, polymin, polymax)
        Dim groupcode As Integer
        Dim rcenter As PointF
        Dim onaka As Integer
        For idx = 0 To g_yanemen.GetLength(1) - 1
            If g_yanemen(kaiindex, idx).Area = 0 Then Exit For
            groupcode = CInt(g_yanemen(kaiindex, idx).F)
            rcenter = New PointF(g_yanemen(kaiindex, idx).Gx, g_yanemen(kaiindex, idx).Gy)
            onaka = PolyInside(polyout, rcenter, polymin, polymax)
            If onaka = 1 AndAlso groupcode <> groupno Then
                olddelete = True
                Exit For
            End If
        Next
        Return olddelete
    End Function

    ''' <summary>
    ''' kaino is turned into a row of the roof tables using the first floor of EYANE. group 0 takes
    ''' the pieces of every group. The merged, de-duplicated segments come back as one PointF list
    ''' per closed loop found by TaoLineToPolyList.
    ''' </summary>
    Friend Function YaneOutlinePointFList(ByVal kaino As Integer, ByVal group As Integer) As List(Of PointF)()
        Dim kaiindex As Integer = kaino - g_MemberProp(TaoMember.EYANE).FirstKai
        Dim thisline() As TaoLine = New TaoLine() {}
        Dim yaneline() As TaoLine = New TaoLine() {}
        Dim linecount As Integer
        Dim outlinecount As Integer
        For idx As Integer = 0 To g_eyane.GetLength(1) - 1
            If g_eyane(kaiindex, idx).Pos1.X = 0 Then Exit For
            If g_eyane(kaiindex, idx).C = group OrElse group = 0 Then
                linecount = MakeRectMemberLines(g_eyane(kaiindex, idx), thisline)
                outlinecount = AddLines(yaneline, thisline, 0)
            End If
        Next
        For idx As Integer = 0 To g_e3yane.GetLength(1) - 1
            If g_e3yane(kaiindex, idx).Area = 0 Then Exit For
            If g_e3yane(kaiindex, idx).C = group OrElse group = 0 Then
                linecount = MakePolyLines(g_e3yane(kaiindex, idx), thisline)
                outlinecount = AddLines(yaneline, thisline, 0)
            End If
        Next
        outlinecount = OverLapLineDel(yaneline, 0)
        Dim plists() As List(Of PointF) = TaoLineToPolyList(yaneline)
        Return plists
    End Function
    ''' <summary>
    ''' Splits polygon indices into groups by overlap. Each remaining index becomes the seed of a
    ''' group and takes in every later remaining polygon that overlaps it in either argument order
    ''' of PolyOverlap. Membership is tested against the seed only. Example: with 0 overlapping 1
    ''' and 2 on its own, the result is {0, 1} and then {2}.
    ''' </summary>
    Friend Function ListPolyGroup(ByVal lists() As List(Of PointF)) As List(Of Integer)()
        Dim igroupcount As Integer = 0
        Dim bcount As Integer = lists.Count
        Dim groupindex(0 To igroupcount) As List(Of Integer)
        Dim polyi(), polyj() As PointF
        Dim overlap As Integer
        groupindex(igroupcount) = New List(Of Integer)
        Dim workb As New ArrayList
        For idx As Integer = 0 To bcount - 1
            workb.Add(idx)
        Next
        For idx As Integer = 0 To bcount - 1
            ' workb holds the indices not yet placed. An index placed as a partner of an earlier
            ' seed is skipped when the outer loop reaches it.
            If workb.Contains(idx) Then
                polyi = lists(idx).ToArray
                For idx2 As Integer = idx + 1 To bcount - 1
                    If workb.Contains(idx2) Then
                        polyj = lists(idx2).ToArray
                        overlap = PolyOverlap(polyi, polyj)
                        If overlap = 1 Then
                            If groupindex(igroupcount).Contains(idx) = False Then
                                groupindex(igroupcount).Add(idx)
                                workb.Remove(idx)
                            End If
                            If groupindex(igroupcount).Contains(idx2) = False Then
                                groupindex(igroupcount).Add(idx2)
                                workb.Remove(idx2)
                            End If
                        ElseIf overlap = 0 Then
                            ' PolyOverlap is tried the other way round only when the first order
                            ' reported 0, so results other than 0 or 1 add nothing.
                            overlap = PolyOverlap(polyj, polyi)
                            If overlap = 1 Then
                                If groupindex(igroupcount).Contains(idx2) = False Then
                                    groupindex(igroupcount).Add(idx2)
                                    workb.Remove(idx2)
                                End If
                                If groupindex(igroupcount).Contains(idx) = False Then
                                    groupindex(igroupcount).Add(idx)
                                    workb.Remove(idx)
                                End If
                            End If
                        End If
                    End If
                Next
                ' A seed that overlapped nothing still forms a group of its own.
                If groupindex(igroupcount).Count = 0 Then
                    groupindex(igroupcount).Add(idx)
                End If
                workb.Remove(idx)
                ' A new empty group is opened only while indices remain, so the array never ends
                ' with an empty group. An empty input returns one empty group.
                If workb.Count > 0 Then
                    igroupcount += 1
                    ReDim Preserve groupindex(0 To igroupcount)
                    groupindex(igroupcount) = New List(Of Integer)
                End If
            End If
        Next
        Return groupindex
    End Function

    ''' <summary>
    ''' Outline of a member pair on one floor. Rectangle data comes from member and polygon data
    ''' from its pair, after a swap that leaves the lower enum value in member. kaiindex is computed
    ''' from the FirstKai of member as passed, before any swap. A piece is taken only when DamyData
    ''' returns more than 0 for its field A.
    ''' </summary>
    Public Function EMemberOutlinePointFList(ByVal kaino As Integer, ByVal member As taowood4.TaoMember) As List(Of PointF)()
        Dim kaiindex As Integer = kaino - g_MemberProp(member).FirstKai
        Dim SmallMem As TaoMember = PareMember(member)
        If member > SmallMem Then sortswap.SwapTaoMember(member, SmallMem)
        Dim rectarray(,) As TaoRectMember = RectMemberData(member)
        Dim polyarray(,) As TaoPolyLoad = PolyMemberData(SmallMem)
        Dim thisline() As TaoLine = New TaoLine() {}
        Dim shlline() As TaoLine = New TaoLine() {}
        Dim linecount As Integer
        Dim outlinecount As Integer
        Dim damycount As Integer
        For idx As Integer = 0 To rectarray.GetLength(1) - 1
            If rectarray(kaiindex, idx).Pos1.X = 0 Then Exit For
            damycount = DamyData(member, CInt(rectarray(kaiindex, idx).A))
            If damycount > 0 Then
                linecount = MakeRectMemberLines(rectarray(kaiindex, idx), thisline)
                If linecount > 0 Then outlinecount = AddLines(shlline, thisline, 0)
            End If
        Next
        For idx As Integer = 0 To polyarray.GetLength(1) - 1
            If polyarray(kaiindex, idx).Area = 0 Then Exit For
            damycount = DamyData(SmallMem, CInt(polyarray(kaiindex, idx).A))
            If damycount > 0 Then
                linecount = MakePolyLines(polyarray(kaiindex, idx), thisline)
                If linecount > 0 Then outlinecount = AddLines(shlline, thisline, 0)
            End If
        Next
        outlinecount = OverLapLineDel(shlline, 0)
        Dim plists() As List(Of PointF) = TaoLineToPolyList(shlline)
        Return plists
    End Function


    '中抜け面 重なりオーバー 面のよこと比較してその上を消す
    Friend Function GroupNakanukeOutLine(ByVal outline As ArrayList) As ArrayList
        Dim ocount As Integer = outline.Count
        If ocount = 1 Then Return outline
        Dim outa(0 To ocount - 1) As ArrayList
        Dim overcheck As Integer
        Dim outno As ArrayList
        Dim outb As ArrayList
        Dim delmark(0 To ocount - 1) As Boolean

        Dim idx As Integer
        For idx = 0 To ocount - 1
            outa(idx) = outline(idx)
        Next
        outno = New ArrayList
        For idx = 0 To ocount - 1
            outb = New ArrayList
            For idx2 = 0 To ocount - 1
                If idx <> idx2 Then
                    overcheck = PolyOverlap(outa(idx), outa(idx2))
                    If overcheck = 1 Then
                        outb.Add(outa(idx2))
                        ' The mark is kept beside the polygons, so the caller's polygon lists and
                        ' the returned groups hold only their own vertices. A marked polygon is not
                        ' kept on its own.
                        delmark(idx2) = True    '消去マーク
                    End If
                End If
            Next
            If outb.Count > 0 Then
                outb.Insert(0, outa(idx))
                outno.Add(outb)
            Else
                If delmark(idx) = False Then outno.Add(outa(idx))
            End If
        Next
        Return outno
    End Function

    '地震用 バルコニー輪郭
    Private m_ebalcoutline() As ArrayList = New ArrayList() {}
    Private m_ebalccount As Integer = 0
    ''' <summary>
    ''' Rebuilds every balcony slot on each read.
    ''' </summary>
    Friend ReadOnly Property EbalcOutLine() As ArrayList()
        Get
            MakeBalcOutLine()
            Return m_ebalcoutline
        End Get
    End Property
    Friend Sub MakeBalcOutLine()
        Dim outline As ArrayList
        Dim totalkai As Integer = g_totalkaisuu + 1
        ReDim m_ebalcoutline(0 To totalkai - 2)
        m_ebalccount = 0
        For kai As Integer = 2 To totalkai
            outline = MakeKaiBalcOutLine(kai)
            m_ebalcoutline(kai - 2) = outline
            If outline.Count > 0 Then m_ebalccount += 1
        Next
    End Sub
    ''' <summary>
    ''' Counts the floor indices 0..g_totalkaisuu - 1 whose first g_ebalc entry has Pos1.X &gt; 0,
    ''' and compares that count with the non-empty balcony outlines of the last build. The count is
    ''' read without rebuilding.
    ''' </summary>
    Friend ReadOnly Property BalcOutLineEnabled() As Boolean
        Get
            Dim checkcount As Integer = 0
            For kai As Integer = 0 To g_totalkaisuu - 1
                If g_ebalc(kai, 0).Pos1.X > 0 Then checkcount += 1
            Next
            Return checkcount = m_ebalccount
        End Get
    End Property
    '地震用バルコニー１階輪郭
    Private Function MakeKaiBalcOutLine(ByVal kaino As Integer) As ArrayList
        Dim outline As New ArrayList
        Dim thisline() As TaoLine = New TaoLine() {}
        Dim linecount As Integer
        linecount = MakeBalcLines(kaino, thisline)
        If linecount > 0 Then Lines2Poly(thisline, outline, True, True)
        Return outline
    End Function
    ''' <summary>
    ''' 地震用バルコニー１階輪郭数
    ''' </summary>
    ''' <param name="kaino"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Friend ReadOnly Property KaiBalcOutLineCount(ByVal kaino As Integer) As Integer
        Get
            If m_ebalcoutline.Length = 0 Then Return 0
            Dim oallist As ArrayList = m_ebalcoutline(kaino - 2)
            If oallist.Count = 0 Then Return 0
            Dim odat As Object = oallist.Item(0)
            Dim tn As String = TypeName(odat)
            Select Case tn
                Case "PointF"
                    Return 1
                Case "ArrayList"
                    Return oallist.Count
                Case Else
                    Return 0
            End Select
        End Get
    End Property
    '地震用バルコニー１階輪郭
    Friend ReadOnly Property KaiBalcOutLine(ByVal kaino As Integer, ByVal index As Integer) As ArrayList
        Get
            Dim groupcount As Integer = KaiBalcOutLineCount(kaino)
            Dim ogrdata As New ArrayList
            If groupcount = 0 Then Return ogrdata
            ogrdata = m_ebalcoutline(kaino - 2)
            If groupcount > 1 Then
                If index >= 0 AndAlso index < groupcount Then
                    Return ogrdata(index)
                Else
                    Return New ArrayList
                End If
            Else
                Return ogrdata
            End If
        End Get
    End Property

    '地震部材すべてについて材次データと輪郭データを作成する
    Friend Sub MakeEmemOutLine()
        MakeYukaOutLine()
        MakeYaneOutLine()
        MakeBalcOutLine()
    End Sub
    '地震用部材輪郭作成
    Friend ReadOnly Property EmemOutLineEnabled() As Boolean
        Get
            If YukaOutLineEnabled = False Then Return False
            If YaneOutLineEnabled = False Then Return False
            If BalcOutLineEnabled = False Then Return False
            Return True
        End Get
    End Property
    ''' <summary>
    ''' Returns the first polygon of the merged outline of a member pair on one floor, leaving out
    ''' rectangle index nonlist and polygon index nonpoly. A value such as -1 matches no index, so
    ''' nothing is left out. A member whose data array is Nothing contributes no lines. The result
    ''' is an empty array when no segments survive.
    ''' </summary>
    Friend Function KaiOutLine(ByVal member As TaoMember, ByVal kaino As Integer, ByVal nonlist As Integer, ByVal nonpoly As Integer) As PointF()
        Dim SmallMem As TaoMember = PareMember(member)
        If member > SmallMem Then sortswap.SwapTaoMember(member, SmallMem)
        Dim kaiindex As Integer = kaino - g_MemberProp(member).FirstKai
        Dim rectarray(,) As TaoRectMember = RectMemberData(member)
        Dim polyarray(,) As TaoPolyLoad = PolyMemberData(SmallMem)
        Dim thisline() As TaoLine = New TaoLine() {}
        Dim shlline() As TaoLine = New TaoLine() {}
        Dim linecount As Integer = 0
        Dim damycount As Integer
        Dim thismember As Integer
        If rectarray IsNot Nothing Then
            thismember = rectarray.GetLength(1)
        Else
            thismember = 0
        End If
        For idx As Integer = 0 To thismember - 1
            If rectarray(kaiindex, idx).Pos1.X = 0 Then Exit For
            damycount = DamyData(member, CInt(rectarray(kaiindex, idx).A))
            If nonlist <> idx AndAlso damycount > 0 Then
                Dim outlinecount As Integer = MakeRectMemberLines(rectarray(kaiindex, idx), thisline)
                If outlinecount > 0 Then
                    ' The first non-empty set of segments is taken over directly and later sets
                    ' are appended, so linecount follows the running total returned by AddLines.
                    If linecount > 0 Then
                        linecount = AddLines(shlline, thisline, 0)
                    Else
                        shlline = thisline
                        linecount = outlinecount
                    End If
                End If
            End If
        Next
        If polyarray IsNot Nothing Then
            thismember = polyarray.GetLength(1)
        Else
            thismember = 0
        End If
        For idx As Integer = 0 To thismember - 1
            If polyarray(kaiindex, idx).Area = 0 Then Exit For
            damycount = DamyData(SmallMem, CInt(polyarray(kaiindex, idx).A))
            If nonpoly <> idx AndAlso damycount > 0 Then
                Dim outlinecount As Integer = MakePolyLines(polyarray(kaiindex, idx), thisline)
                If outlinecount > 0 Then
                    If linecount > 0 Then
                        linecount = AddLines(shlline, thisline, 0)
                    Else
                        shlline = thisline
                        linecount = outlinecount
                    End If
                End If
            End If
        Next
        linecount = OverLapLineDel(shlline, 0)
        Dim polyf() As PointF = {}
        Dim olist As New ArrayList
        If linecount > 0 Then
            linecount = Lines2Poly(shlline, olist, True, True)
            If linecount > 0 Then polyf = ArrayList2PointF(olist, 0)
        End If
        Return polyf
    End Function

    ''' <summary>
    ''' Every floor from 1 to g_totalkaisuu needs at least one EYUKA or EYUKA3 piece. Missing floors
    ''' are gathered, one per line, into a single information message, and the result is True only
    ''' when none are missing.
    ''' </summary>
    Friend Function ElevationDataCheck() As Boolean
        '1F-Nf 地震用床チェック
        Dim ekcount As Integer
        Dim omsg As String = ""
        Dim oamsg As String
        Dim kai As Integer
        For kai = 1 To g_totalkaisuu
            ekcount = TaoMemberKaiCount(TaoMember.EYUKA, kai) + TaoMemberKaiCount(TaoMember.EYUKA3, kai)
            If ekcount = 0 Then
                oamsg = kai.ToString & "F に地震用床が設定されていません"
                omsg &= oamsg & vbNewLine
            End If
        Next
        If omsg <> "" Then InformationMsgShow(omsg, "立面図データチェック", "")
        Return omsg = ""
    End Function

    ''' <summary>
    ''' Recalculates the level of every roof plane on floor kaino and reports the outcome. It exits
    ''' silently when kaino is below the first EYANEMEN floor or above the roof floor g_totalkaisuu
    ''' + 1.
    ''' </summary>
    Friend Sub YanemenLevelReCalc(ByVal kaino As Integer)
        Dim kaiindex As Integer = kaino - g_MemberProp(TaoMember.EYANEMEN).FirstKai
        If kaiindex < 0 OrElse kaino > g_totalkaisuu + 1 Then Exit Sub
        Dim modify As Boolean = False
        For idx As Integer = 0 To g_yanemen.GetLength(1) - 1
            If g_yanemen(kaiindex, idx).Area = 0 Then Exit For
            YanemenLevelCalc(g_yanemen(kaiindex, idx))
            modify = True
        Next
        ' The modified flag is set only when a roof plane was recalculated; with no roof planes
        ' on the floor it keeps what earlier edits left.
        If modify Then g_appdata.g_modify = True
        Dim omsg As String
        ' The "changed" message is shown only when at least one plane was recalculated; an empty
        ' floor gets the failure message.
        If modify Then
            omsg = kaino.ToString & " F の屋根面レベルを変更しました"
        Else
            omsg = kaino.ToString & " F の屋根面レベルの変更に失敗しました"
        End If
        InformationMsgShow(omsg, "屋根面レベル再設定", "", Taomainin)
    End Sub


End Module
