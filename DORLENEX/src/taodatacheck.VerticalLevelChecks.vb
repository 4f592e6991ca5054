' Cross-checks a building model's walls (EWALL, PEWALL, KABE), columns (HASIRA) and beams (g_gerd)
' and returns the disagreements it finds as CRLF-terminated message lines, with an empty string
' meaning nothing was found. The search functions return flat ArrayLists of (row, slot) pairs. The
' check overloads read these two entries at a time, fan out per partner member type, and finish in
' a VerticalPropertyTrue overload that returns True on a mismatch. Member arrays are indexed
' (kaiindex, slot), and the first slot whose Pos1.X (or Pos.X) is 0 ends a row. VerticalEwallCheck
' also edits g_ewall and g_pewall in place and sets g_appdata.g_modify.
Option Compare Text

Imports zenteNix
Imports zenteNix.taovalue
Imports DORLENEX.sortswap

Partial Module taodatacheck
    ''' <summary>
    ''' Collects the supporting members to clip a polygon load member against, for floor kaino, and
    ''' returns one SuportClipMember per surviving clip. MOYA is tried only for YANE3 and always
    ''' before HARI. Each candidate member that PolyLoadmember accepts has its hariclip narrowed by
    ''' PolySuportTrue. An empty array means no support was found.
    ''' </summary>
    Friend Function PolyLoadMemberSearch(ByVal polymember As TaoPolyLoad, ByVal loadtype As TaoMember, ByVal kaino As Integer) As SuportClipMember()
        '多角形柱に対する耐力面材
        'member 柱・壁
        Dim tempmember As TaoMember

        Const NOCLIP As Boolean = False
        Dim tf As Boolean

        Dim mempos As PointF
        Dim hariclip() As TaoLoadMember = {}
        Dim hariindex() As Integer = {}

        Dim kaiindex As Integer
        Dim memberarray As TaoLoadMember(,)
        Dim memberindex As Integer
        Dim memberar As New ArrayList
        Dim clipcount As Integer = 0
        Dim retcliparray(-1) As SuportClipMember

        Dim yaneclipflg As Boolean = False

        'クリップ対象部材
        'yaneにおいて、陸梁高さからはみ出ることがあるので注意
        'やすかい作業は陸梁からはみ出すことあり
        'のこり寸法大きい場合もある
        If loadtype = TaoMember.YANE3 Then memberar.Add(TaoMember.MOYA)
        memberar.Add(TaoMember.HARI)


        ' Only the polygon's first edge, pos(0) to pos(1), serves as the reference line for
        ' choosing the nearest clip.
        Dim polyline As PointF = polymember.pos(0)
        Dim polyline2 As PointF = polymember.pos(1)
        For i As Integer = 0 To memberar.Count - 1
            tempmember = CType(memberar(i), TaoMember)
            ' Once any MOYA clip has been recorded, the HARI pass is skipped entirely, so roof
            ' purlins take precedence over beams.
            If yaneclipflg = False OrElse (yaneclipflg = True AndAlso tempmember = TaoMember.MOYA) Then
                ' Converts the floor number into a row of this member's array, e.g. kaino 2 with
                ' FirstKai 1 gives row 1.
                kaiindex = kaino - g_MemberProp(tempmember).FirstKai
                memberarray = LoadMemberData(tempmember)
                For j As Integer = 0 To memberarray.GetLength(1) - 1
                    ' A slot whose Pos1.X is 0 ends the used part of the row.
                    If memberarray(kaiindex, j).Pos1.X = 0 Then Exit For
                    '座標チェックとれば
                    tf = PolyLoadmember(memberarray(kaiindex, j), polymember, hariclip)
                    ' On a hit, hariclip is reduced to the nearest clip plus the clips overlapping
                    ' it.
                    If tf = True Then
                        'クリップされるとんの位置
                        '多角形壁に垂直線を下ろした座標取得必要、クリップトルコメセンとクリップしない

                        '壁やすかい用にフィルター（一番大きな数以外不許可
                        hariclip = PolySuportTrue(hariclip, polyline, polyline2)

                        ' Each remaining clip appends one record, and every record carries the
                        ' same member, slot j and kaiindex. ReDim Preserve grows the result by one
                        ' element each time.
                        For k As Integer = 0 To hariclip.Length - 1
                            ReDim Preserve retcliparray(clipcount)
                            retcliparray(clipcount).member = tempmember
                            retcliparray(clipcount).index = j
                            retcliparray(clipcount).kaiindex = kaiindex
                            If tempmember = TaoMember.MOYA Then yaneclipflg = True
                            clipcount += 1
                        Next
                    End If
                Next
            End If
        Next

        Return retcliparray

    End Function

    ''' <summary>
    ''' Picks the clip closest to the line p1–p2 and then adds every clip whose LineOverLap result
    ''' against it has absolute value 67. The first pass considers only clips whose two ends give
    ''' equal PerpendicularPoint values and keeps the smallest. When that smallest value exceeds
    ''' 1000, a second pass chooses among clips whose first end gives the smaller value.
    ''' </summary>
    Private Function PolySuportTrue(ByVal clip() As TaoLoadMember, ByVal p1 As PointF, ByVal p2 As PointF) As TaoLoadMember()

        Dim med As TaoLoadMember

        Dim dst1 As Single
        Dim dst2 As Single
        Dim tempdst As Single = Single.MaxValue
        Dim tempmed As TaoLoadMember
        Dim temp As PointF
        Dim templine As TaoLine
        Dim tempindex As Integer = 0    'tempmedの位置
        Dim temp2 As Integer   'タオセン比較用
        Dim retclip(-1) As TaoLoadMember

        '一番近いクリップ設定

        For i As Integer = 0 To clip.Length - 1
            med = clip(i)
            ' Both ends are measured against the same line. SingleCompare returning 0 below means
            ' the clip runs parallel to it, so it is a candidate for the nearest clip.
            dst1 = taogrfx.PerpendicularPoint(p1, p2, med.Pos1, temp)
            dst2 = taogrfx.PerpendicularPoint(p1, p2, med.Pos2, temp)
            '範囲外チェックすべき
            '近い方
            If SingleCompare(dst1, dst2) = 0 Then


                '一番短いクリップがこれ
                If SingleCompare(tempdst, dst1) = 1 Then
                    tempdst = dst1
                    tempmed = med

                End If
            End If
        Next
        'クリップ位置が決定した
        'tempmedは変更ない意識
        If tempdst > 1000 Then
            ' Reached when the best parallel value is over 1000, including when no parallel clip
            ' existed and tempdst is still Single.MaxValue. This pass replaces tempmed but adds
            ' nothing to retclip, so the result then holds only the overlap matches from the final
            ' loop.
            For i As Integer = 0 To clip.Length - 1
                med = clip(i)
                dst1 = taogrfx.PerpendicularPoint(p1, p2, med.Pos1, temp)
                dst2 = taogrfx.PerpendicularPoint(p1, p2, med.Pos2, temp)
                '遠い方が−−−のおんばあいは、何もなし付き
                '一番発揮方向が遠い
                If SingleCompare(dst1, dst2) = -1 Then
                    ' Keeps the candidate with the smallest first-end value, e.g. values 1500 then
                    ' 1200 leave the 1200 clip in tempmed.
                    If SingleCompare(tempdst, dst1) = 1 Then
                        tempdst = dst1
                        tempmed = med
                    End If
                End If
            Next
        Else
            ' With a parallel clip at 1000 or closer (e.g. both ends at 300), that clip becomes
            ' retclip(0) before the overlap matches are appended.
            ReDim Preserve retclip(tempindex)
            retclip(tempindex) = tempmed
            tempindex += 1
        End If

        '後はすべて比較
        'その２を求める　パラレルなので上記は行わない　
        For i As Integer = 0 To clip.Length - 1
            med = clip(i)
            ' The loop includes tempmed's own entry in clip, so whether it is appended a second
            ' time depends only on the LineOverLap result.
            temp2 = taogrfx.LineOverLap(tempmed.Pos1, tempmed.Pos2, med.Pos1, med.Pos2)
            If Math.Abs(temp2) = 67 Then
                ReDim Preserve retclip(tempindex)
                retclip(tempindex) = med
                tempindex += 1
            End If
        Next


        Return retclip
    End Function


    ''' <summary>
    ''' Runs the tilt-property checks for EWALL, then KABE, then HASIRA, concatenating their
    ''' messages.
    ''' </summary>
    Friend Function VerticalMemberCheck() As String
        Dim vmemberar As New ArrayList
        Dim msg As String = ""
        Dim vstr As String

        'クリップが１００％登録する仕組みの場合
        '柱-梁で食い違いある場合
        Dim mem As TaoMember = TaoMember.EWALL
        vmemberar = VerticalLoadMemberSearch(mem)
        ' The EWALL property messages are built before VerticalEwallCheck deletes walls, so they
        ' still refer to the original numbering. The later KABE and HASIRA checks read the arrays
        ' after the deletion and re-sort.
        If vmemberar.Count > 0 Then
            vstr = VerticalMemberCheck(mem, vmemberar)
            If vstr <> "" Then
                msg &= vstr
            End If

            'EwallとPEwallの重なりチェック
            '準耐力壁とのチェック

            '片方削除
            msg &= VerticalEwallCheck()
        End If
        'KABEは一つの要素？
        mem = TaoMember.KABE
        vmemberar = VerticalLoadMemberSearch(mem)
        If vmemberar.Count > 0 Then
            vstr = VerticalMemberCheck(mem, vmemberar)
            If vstr <> "" Then
                msg &= vstr
            End If
        End If

        mem = TaoMember.HASIRA
        ' Columns have their own search and check path because they are TaoColm points rather than
        ' TaoLoadMember lines.
        vmemberar = VerticalColmMemberSearch(TaoMember.HASIRA)
        If vmemberar.Count > 0 Then
            vstr = VerticalColmCheck(mem, vmemberar)
            If vstr <> "" Then
                msg &= vstr
            End If
        End If
        Return msg
    End Function

    ''' <summary>
    ''' For each tilted EWALL, CrossEndEwall looks for a crossing wall in the same row. Each one
    ''' found is reported and queued, as a (row, crossing wall index) pair, for deletion together
    ''' with its matching PEWALL.
    ''' </summary>
    Friend Function VerticalEwallCheck() As String
        Dim ewallar As ArrayList = VerticalLoadMemberSearch(TaoMember.EWALL)
        Dim hinwallar As ArrayList

        Dim gyou As Integer
        Dim tyou As Integer
        Dim chou As Integer

        Dim pos1 As PointF
        Dim pos2 As PointF
        Dim index As Integer
        Dim ewdelarray As New ArrayList
        Dim retmsg As String = ""
        Dim temp As String

        If ewallar.Count = 0 Then Return ""

        temp = "{0}F 耐力壁 No.{1} 傾斜軸組の直交壁No.{2}は無効です(準耐力壁とも削除)" & vbCrLf

        ' Pairs are read two entries at a time, so ewallar must have an even count.
        For i As Integer = 0 To ewallar.Count - 1 Step 2
            gyou = CInt(ewallar(i))
            tyou = CInt(ewallar(i + 1))
            pos1 = g_ewall(gyou, tyou).Pos1
            pos2 = g_ewall(gyou, tyou).Pos2
            'index.X〜Yに対面する壁を探し下場合　break
            index = CrossEndEwall(gyou, pos1, pos2)
            ' The queued index is the crossing wall's slot, not tyou, so the tilted wall itself
            ' stays. Message numbers are printed 1-based.
            If index >= 0 Then
                ewdelarray.Add(gyou)
                ewdelarray.Add(index)
                retmsg &= String.Format(temp, (gyou + 1).ToString, (tyou + 1).ToString, (index + 1).ToString)
            End If
        Next

        ' Deletion waits until the scan is finished, because EwallDel re-sorts the rows and would
        ' shift the slot numbers still being read from ewallar.
        If ewdelarray.Count > 0 Then
            EwallDel(ewdelarray)
        End If

        Return retmsg
    End Function

    ''' <summary>
    ''' Clears each listed EWALL, and the PEWALL EwallSameHinwall pairs with it, by setting Pos1.X
    ''' to 0, the empty-slot marker. Each affected row of both arrays is then re-sorted once.
    ''' </summary>
    Private Sub EwallDel(ByVal dellist As ArrayList)
        Dim gyou As Integer
        Dim tyou As Integer
        Dim chou As Integer
        Dim pos1 As PointF
        Dim pos2 As PointF
        Dim index As Integer
        Dim ar As New ArrayList

        For i As Integer = 0 To dellist.Count - 1 Step 2
            gyou = CInt(dellist(i))
            tyou = CInt(dellist(i + 1))
            'index.X〜Yに対面する準耐力壁を探し、削除
            pos1 = g_ewall(gyou, tyou).Pos1
            pos2 = g_ewall(gyou, tyou).Pos2
            ' The positions are read before the wall is cleared, because matching uses them. The
            ' row is passed +1, as VerticalMemberCheck does for the same lookup.
            index = EwallSameHinwall(gyou + 1, pos1, pos2)
            g_ewall(gyou, tyou).Pos1.X = 0
            If index >= 0 Then g_pewall(gyou, index).Pos1.X = 0
            '並び直しする壁面をリストに入れる
            If Not ar.Contains(gyou) Then ar.Add(gyou)
        Next

        ' Rows are collected without duplicates, so each row is sorted once after all of its slots
        ' have been cleared. MemberSort also takes the row +1.
        For i As Integer = 0 To ar.Count - 1
            gyou = CInt(ar(i)) + 1
            MemberSort(TaoMember.EWALL, gyou)
            MemberSort(TaoMember.PEWALL, gyou)
        Next
        If ar.Count > 0 Then g_appdata.g_modify = True
    End Sub

    ''' <summary>
    ''' Walks a flat (kaiindex, slot) list two entries at a time and concatenates the per-member
    ''' results.
    ''' </summary>
    Private Function VerticalMemberCheck(ByVal member As TaoMember, ByVal ar As ArrayList) As String
        Dim retstr As String = ""

        Dim kaii As Integer
        Dim index As Integer
        For i As Integer = 0 To ar.Count - 1 Step 2
            kaii = CInt(ar(i))
            index = CInt(ar(i + 1))
            retstr &= VerticalMemberCheck(member, kaii, index)
        Next
        Return retstr
    End Function

    ''' <summary>
    ''' Chooses the partner types for one member. EWALL is checked against KABE, PEWALL and columns,
    ''' and the PEWALL at the same position is also checked against columns. KABE is checked against
    ''' EWALL, PEWALL and columns. Any other member yields an empty string.
    ''' </summary>
    Private Function VerticalMemberCheck(ByVal member As dorlenex.TaoMember, ByVal kaiindex As Integer, ByVal index As Integer) As String
        Dim retstr As String = ""
        Select Case member
            Case TaoMember.EWALL
                '壁とのチェック
                retstr &= VerticalMemberCheck(member, kaiindex, index, TaoMember.KABE)
                retstr &= VerticalMemberCheck(member, kaiindex, index, TaoMember.PEWALL)
                retstr &= VerticalMemberColmCheck(member, kaiindex, index, TaoMember.HASIRA)
                Dim ewmem As TaoLoadMember = LoadMemberData(member, kaiindex, index)
                ' A result of -1 means no PEWALL shares this wall's position, and the extra column
                ' check is then skipped.
                Dim hinindex As Integer = EwallSameHinwall(kaiindex + 1, ewmem.Pos1, ewmem.Pos2)
                If hinindex >= 0 Then retstr &= VerticalMemberColmCheck(TaoMember.PEWALL, kaiindex, hinindex, TaoMember.HASIRA)
            Case TaoMember.HASIRA
                retstr &= VerticalColmCheck(member, kaiindex, index, TaoMember.KABE)
                retstr &= VerticalColmCheck(member, kaiindex, index, TaoMember.EWALL)
                retstr &= VerticalColmCheck(member, kaiindex, index, TaoMember.PEWALL)
            Case TaoMember.KABE
                retstr &= VerticalMemberCheck(member, kaiindex, index, TaoMember.EWALL)
                retstr &= VerticalMemberCheck(member, kaiindex, index, TaoMember.PEWALL)
                retstr &= VerticalMemberColmCheck(member, kaiindex, index, TaoMember.HASIRA)
        End Select
        Return retstr
    End Function

    ''' <summary>
    ''' Compares one line member with every member1 in the same kaiindex row that LineOverLapTrue
    ''' reports as overlapping it. One message is produced per overlapping pair whose tilt
    ''' properties differ.
    ''' </summary>
    Private Function VerticalMemberCheck(ByVal member As TaoMember, ByVal kaiindex As Integer, ByVal index As Integer, ByVal member1 As dorlenex.TaoMember) As String

        Dim mem1 As TaoLoadMember = LoadMemberData(member, kaiindex, index)
        Dim pos1 As PointF = mem1.Pos1
        Dim pos2 As PointF = mem1.Pos2

        Dim mem2array As TaoLoadMember(,) = LoadMemberData(member1)
        Dim half As Boolean
        Dim mempos1 As PointF
        Dim mempos2 As PointF
        Dim temp1 As String
        Dim temp2 As String
        Dim msg As String
        Dim retstr As String = ""

        temp1 = (kaiindex + 1).ToString & "F " & g_MemberProp(member).Name
        temp2 = g_MemberProp(member1).Name & " No.{1}"
        ' Format slot {0} takes this member's number and {1} the partner's, both 1-based.
        msg = temp1 & " No.{0} と" & temp2 & " の立面傾斜のプロパティが異なります" & vbCrLf

        '壁とのマッチング
        'exit for個所
        For j As Integer = 0 To mem2array.GetLength(1) - 1
            mempos1 = mem2array(kaiindex, j).Pos1
            If mempos1.X = 0 Then Exit For
            mempos2 = mem2array(kaiindex, j).Pos2
            '２点重なりチェック後確認
            half = zenteNix.taogrfx.LineOverLapTrue(pos1, pos2, mempos1, mempos2)
            ' Overlap alone produces no message. VerticalPropertyTrue must also report a
            ' difference.
            If half = True Then
                '一致チェック
                half = VerticalPropertyTrue(member, mem1, member1, mem2array(kaiindex, j))
                If half = True Then
                    'temp1だけではたりない
                    retstr &= String.Format(msg, (index + 1).ToString, (j + 1).ToString)
                End If
            End If
        Next
        Return retstr
    End Function

    ''' <summary>
    ''' Returns True when the tilt values differ, despite the name. The KABE's Houkou code picks the
    ''' field that is compared: D for code 1, E for code 2, always against the other wall's E. Codes
    ''' other than 1 and 2, and type pairs not listed, return False. The two branches apply the same
    ''' rule with the arguments swapped.
    ''' </summary>
    Private Function VerticalPropertyTrue(ByVal member1 As TaoMember, ByVal mem1 As TaoLoadMember, ByVal member2 As TaoMember, ByVal mem2 As TaoLoadMember) As Boolean
        Dim hou1 As Integer
        Select Case member1
            Case TaoMember.EWALL, TaoMember.PEWALL
                Select Case member2
                    Case TaoMember.KABE
                        hou1 = Houkou(mem2.Pos1, mem2.Pos2)
                        If hou1 = 1 Then
                            If mem1.E <> mem2.D Then Return True
                        ElseIf hou1 = 2 Then
                            If mem1.E <> mem2.E Then Return True
                        End If
                End Select
            Case TaoMember.KABE
                hou1 = Houkou(mem1.Pos1, mem1.Pos2)
                Select Case member2
                    Case TaoMember.EWALL, TaoMember.PEWALL
                        If hou1 = 1 Then
                            If mem1.D <> mem2.E Then Return True
                        ElseIf hou1 = 2 Then
                            If mem1.E <> mem2.E Then Return True
                        End If
                End Select
        End Select
        Return False
    End Function

    ''' <summary>
    ''' Swaps the arguments so that column-first calls reach the line-member overload.
    ''' </summary>
    Private Function VerticalPropertyTrue(ByVal mem1 As TaoColm, ByVal member2 As TaoMember, ByVal mem2 As TaoLoadMember) As Boolean
        Dim ret As Boolean = VerticalPropertyTrue(member2, mem2, mem1)
        Return ret
    End Function

    ''' <summary>
    ''' For EWALL and PEWALL, the wall's E is compared with the column's C on direction code 1 and
    ''' with its D on code 2. KABE and other types fall through to False, so KABE–column pairs never
    ''' produce a message.
    ''' </summary>
    Private Function VerticalPropertyTrue(ByVal member As TaoMember, ByVal mem1 As TaoLoadMember, ByVal mem2 As TaoColm) As Boolean
        Select Case member
            Case TaoMember.EWALL, TaoMember.PEWALL
                Dim hou1 As Integer = Houkou(mem1.Pos1, mem1.Pos2)
                If hou1 = 1 Then
                    If mem1.E <> mem2.C Then Return True
                ElseIf hou1 = 2 Then
                    If mem1.E <> mem2.D Then Return True
                End If
        End Select
        Return False
    End Function

    ''' <summary>
    ''' Compares one line member with every column of type member1 in the same row. A column counts
    ''' when LineAndPoint gives a code from 2 to 6 inclusive.
    ''' </summary>
    Private Function VerticalMemberColmCheck(ByVal member As dorlenex.TaoMember, ByVal kaiindex As Integer, ByVal index As Integer, ByVal member1 As dorlenex.TaoMember) As String
        Dim mem1 As TaoLoadMember = LoadMemberData(member, kaiindex, index)
        Dim pos1 As PointF = mem1.Pos1
        Dim pos2 As PointF = mem1.Pos2

        '柱の座標チェック
        Dim hou As Integer = Houkou(pos1, pos2)

        Dim mem2array As TaoColm(,) = ColmMemberData(member1)
        Dim half As Boolean
        Dim mempos1 As PointF
        Dim mempos2 As PointF
        Dim colmpos As PointF
        Dim temp1 As String
        Dim temp2 As String
        Dim msg As String
        Dim retstr As String = ""
        Dim lineandpoint As taogrfx.TaoLINEPOINT

        temp1 = (kaiindex + 1).ToString & "F " & g_MemberProp(member).Name
        temp2 = g_MemberProp(member1).Name & " No.{1}"
        msg = temp1 & " No.{0} と" & temp2 & " の立面傾斜のプロパティが異なります" & vbCrLf
        '壁とのマッチング
        'exit for個所

        For j As Integer = 0 To mem2array.GetLength(1) - 1
            colmpos = mem2array(kaiindex, j).Pos
            If colmpos.X = 0 Then Exit For
            lineandpoint = taogrfx.LineAndPoint(pos1, pos2, colmpos)
            ' Codes outside 2–6 are skipped without any property comparison.
            If lineandpoint >= 2 AndAlso lineandpoint <= 6 Then
                half = VerticalPropertyTrue(member, mem1, mem2array(kaiindex, j))
                If half = True Then
                    'temp1だけではたりない
                    retstr &= String.Format(msg, (index + 1).ToString, (j + 1).ToString)
                End If
            End If
        Next
        Return retstr
    End Function

    Private Function VerticalColmCheck(ByVal member As dorlenex.TaoMember, ByVal ar As ArrayList) As String
        Dim retstr As String = ""

        Dim kaii As Integer
        Dim index As Integer
        For i As Integer = 0 To ar.Count - 1 Step 2
            kaii = CInt(ar(i))
            index = CInt(ar(i + 1))
            retstr &= VerticalColmCheck(member, kaii, index)
        Next
        Return retstr
    End Function

    Private Function VerticalColmCheck(ByVal member As dorlenex.TaoMember, ByVal kaiindex As Integer, ByVal index As Integer) As String
        Dim retstr As String = ""
        retstr &= VerticalColmCheck(member, kaiindex, index, TaoMember.KABE)
        retstr &= VerticalColmCheck(member, kaiindex, index, TaoMember.EWALL)
        retstr &= VerticalColmCheck(member, kaiindex, index, TaoMember.PEWALL)
        Return retstr
    End Function

    ''' <summary>
    ''' Column-side mirror of VerticalMemberColmCheck: the column is tested against each line member
    ''' of type member1. The column's own number is built into msg, so only the partner number {0}
    ''' is formatted in.
    ''' </summary>
    Private Function VerticalColmCheck(ByVal member As dorlenex.TaoMember, ByVal kaiindex As Integer, ByVal index As Integer, ByVal member1 As dorlenex.TaoMember) As String


        Dim mem1 As TaoColm = ColmMemberData(member, kaiindex, index)
        Dim cwdt As Single = mem1.C
        Dim dwdt As Single = mem1.D
        Dim pos1 As PointF = mem1.Pos
        Dim mem2array As TaoLoadMember(,)    '相手

        Dim half As Boolean
        Dim mempos1 As PointF
        Dim mempos2 As PointF
        Dim temp1 As String
        Dim temp2 As String
        Dim msg As String
        Dim retstr As String = ""
        Dim lineandpint As taogrfx.TaoLINEPOINT

        temp1 = (kaiindex + 1).ToString & "F " & g_MemberProp(member).Name & " No." & (index + 1).ToString
        temp2 = g_MemberProp(member1).Name & " No.{0}"
        msg = temp1 & " と " & temp2 & " の立面傾斜のプロパティが異なります" & vbCrLf
        '壁とのマッチング
        'exit for個所

        mem2array = LoadMemberData(member1)
        For j As Integer = 0 To mem2array.GetLength(1) - 1
            mempos1 = mem2array(kaiindex, j).Pos1
            If mempos1.X = 0 Then Exit For
            mempos2 = mem2array(kaiindex, j).Pos2
            ' The argument order is reversed relative to VerticalMemberColmCheck, with the partner
            ' line first and this column as the point.
            lineandpint = taogrfx.LineAndPoint(mempos1, mempos2, pos1)
            If lineandpint >= 2 AndAlso lineandpint <= 6 Then

                '一致チェック
                half = VerticalPropertyTrue(mem1, member1, mem2array(kaiindex, j))
                If half = True Then
                    'temp1だけではたりない
                    '相手側の処理でいいんだが表示方法
                    retstr &= String.Format(msg, (j + 1).ToString)
                End If

            End If
        Next
        Return retstr
    End Function

    ''' <summary>
    ''' Lists every column that has a non-zero C or D, as (row, slot) pairs across all rows.
    ''' </summary>
    Friend Function VerticalColmMemberSearch(ByVal member As TaoMember) As ArrayList


        Dim retar As New ArrayList

        Dim colmarray As TaoColm(,)
        colmarray = ColmMemberData(member)
        For i As Integer = 0 To colmarray.GetLength(0) - 1
            For j As Integer = 0 To colmarray.GetLength(1) - 1
                If colmarray(i, j).Pos.X = 0 Then Exit For
                ' ElseIf makes sure a column with both C and D set is listed only once.
                If colmarray(i, j).C <> 0 Then
                    retar.Add(i)
                    retar.Add(j)
                ElseIf colmarray(i, j).D <> 0 Then
                    retar.Add(i)
                    retar.Add(j)
                End If
            Next
        Next
        Return retar
    End Function

    ''' <summary>
    ''' Lists the tilted line members of one type as (row, slot) pairs. EWALL and PEWALL qualify
    ''' only with D = 1 and a non-zero E, e.g. D=1, E=0.5. KABE qualifies with either D or E
    ''' non-zero. Other types return an empty list.
    ''' </summary>
    Friend Function VerticalLoadMemberSearch(ByVal member As TaoMember) As ArrayList

        Dim retar As New ArrayList
        Dim memberarray As TaoLoadMember(,)

        memberarray = LoadMemberData(member)
        For i As Integer = 0 To memberarray.GetLength(0) - 1
            For j As Integer = 0 To memberarray.GetLength(1) - 1
                If memberarray(i, j).Pos1.X = 0 Then Exit For
                Select Case member
                    Case TaoMember.EWALL, TaoMember.PEWALL
                        If memberarray(i, j).D = 1 AndAlso memberarray(i, j).E <> 0 Then
                            retar.Add(i)
                            retar.Add(j)
                        End If
                    Case TaoMember.KABE
                        If memberarray(i, j).D <> 0 Then
                            retar.Add(i)
                            retar.Add(j)
                        ElseIf memberarray(i, j).E <> 0 Then
                            retar.Add(i)
                            retar.Add(j)
                        End If
                End Select
            Next
        Next
        Return retar
    End Function

    ''' <summary>
    ''' Returns True as soon as any occupied EWALL slot has a Houkou code of 3 or 4. Every slot is
    ''' visited rather than stopping at the first empty one, and the reverse order does not change
    ''' the result.
    ''' </summary>
    Friend Function NanameEwall() As Boolean
        Dim ret As Boolean = False
        Dim hou2 As Integer
        For i As Integer = 0 To g_ewall.GetLength(0) - 1
            For j As Integer = g_ewall.GetLength(1) - 1 To 0 Step -1
                If g_ewall(i, j).Pos1.X > 0 Then
                    hou2 = Houkou(g_ewall(i, j).Pos1, g_ewall(i, j).Pos2)
                    If hou2 = 4 OrElse hou2 = 3 Then
                        ret = True
                        Return ret
                    End If
                End If
            Next
        Next
        Return ret
    End Function

    Friend Function NanameKabe() As Boolean
        Dim ret As Boolean = False
        Dim hou2 As Integer
        For i As Integer = 0 To g_wall.GetLength(0) - 1
            For j As Integer = g_wall.GetLength(1) - 1 To 0 Step -1
                If g_wall(i, j).Pos1.X > 0 Then
                    hou2 = Houkou(g_wall(i, j).Pos1, g_wall(i, j).Pos2)
                    If hou2 = 4 OrElse hou2 = 3 Then
                        ret = True
                        Return ret
                    End If
                End If
            Next
        Next
        Return ret
    End Function

    ''' <summary>
    ''' Fills lines with every g_wall slot index from UpRightStartIndex's result up to the last
    ''' column and returns how many there are. The kaino row is used only to find the start.
    ''' </summary>
    Friend Function NanameEwallLine(ByVal kaino As Integer, ByRef lines As ArrayList) As Integer
        Dim ret As New ArrayList
        Dim yarasi As Integer

        '開始位置指定
        Dim firstindex As Integer = g_MemberProp(TaoMember.KABE).FirstKai
        Dim stindex As Integer = UpRightStartIndex(TaoMember.KABE, kaino)
        ' When no code-3 wall exists, the start is -1, so -1 becomes the first entry, e.g. 51
        ' entries for 50 columns.
        For i As Integer = stindex To g_wall.GetLength(1) - 1
            ret.Add(i)
        Next
        lines = ret
        Return ret.Count
    End Function

    ''' <summary>
    ''' Returns the first slot in the floor's row whose Houkou code is 3, or -1 if the empty-slot
    ''' marker comes first.
    ''' </summary>
    Friend Function UpRightStartIndex(ByVal member As TaoMember, ByVal kaino As Integer) As Integer
        Dim memberarray As TaoLoadMember(,)
        memberarray = LoadMemberData(member)
        Dim kaii As Integer
        Dim t1 As Integer
        Dim retstartindex As Integer = -1

        kaii = kaino - g_MemberProp(member).FirstKai

        For j As Integer = 0 To memberarray.GetLength(1) - 1
            If memberarray(kaii, j).Pos1.X = 0 Then Exit For
            t1 = Houkou(memberarray(kaii, j).Pos1, memberarray(kaii, j).Pos2)
            If t1 = 3 Then
                retstartindex = j
                Exit For
            End If
        Next
        Return retstartindex
    End Function

    ''' <summary>
    ''' Scans the row from the end for the last occupied slot with Houkou code 3 and returns the
    ''' slot before it, e.g. a match at slot 7 gives 6.
    ''' </summary>
    Friend Function DnRightStartIndex(ByVal member As TaoMember, ByVal kaino As Integer) As Integer
        Dim memberarray As TaoLoadMember(,)
        memberarray = LoadMemberData(member)
        Dim kaii As Integer
        Dim t1 As Integer
        Dim retstartindex As Integer = -1

        kaii = kaino - g_MemberProp(member).FirstKai

        For j As Integer = memberarray.GetLength(1) - 1 To 0 Step -1
            If memberarray(kaii, j).Pos1.X <> 0 Then
                t1 = Houkou(memberarray(kaii, j).Pos1, memberarray(kaii, j).Pos2)
                If t1 = 3 Then
                    ' A match at slot 0 returns -1, which is the same value as no match.
                    retstartindex = j - 1
                    Exit For
                End If
            End If
        Next
        Return retstartindex
    End Function


    ''' <summary>
    ''' Checks each beam against the columns SearchColms finds under it, one row lower in g_colm,
    ''' comparing the beam's level at each column with the column's B. Flat beams compare D
    ''' directly. Sloped beams interpolate linearly from Pos1. Messages print the beam row +1 and
    ''' the column row as floors.
    ''' </summary>
    Public Function ColmGerdLevelCheck() As String
        Dim retstr As String = ""
        Dim gerdpos1 As PointF
        Dim gerdpos2 As PointF
        Dim colmpos As PointF
        Dim gerdleveld As Single
        Dim gerdlevele As Single
        Dim gerdlevel3 As Single
        Dim mh As Single
        Dim gerdlist As ArrayList
        Dim crossgerdlist As ArrayList
        Dim colmindex As Integer
        Dim levelset As Single
        Dim dst1 As Single
        Dim dst2 As Single
        Dim tf As Integer
        Dim temp As String

        temp = "{0}F 梁No.{1}のレベル=" & "{2}" & "と　" & "{3}F 柱No.{4}のレベル={5} が異なります" & vbCrLf

        crossgerdlist = New ArrayList
        '勾配梁と柱の交差部の数値が異なる場合
        For i As Integer = 1 To g_gerd.GetLength(0) - 1
            For j As Integer = 0 To g_gerd.GetLength(1) - 1
                gerdpos1 = g_gerd(i, j).Pos1
                If gerdpos1.X = 0 Then Exit For
                gerdpos2 = g_gerd(i, j).Pos2
                gerdleveld = g_gerd(i, j).D
                gerdlevele = g_gerd(i, j).E
                '勾配ヅキリシテル ノ ハ
                tf = SingleCompare(gerdleveld, gerdlevele)

                ' crossgerdlist is handed to SearchColms but is not read again in this function.
                gerdlist = SearchColms(i - 1, gerdpos1, gerdpos2, crossgerdlist)
                ' D equal to E means a flat beam, so its single level is compared with every
                ' column found.
                If tf = 0 Then
                    For k As Integer = 0 To gerdlist.Count - 1
                        colmindex = CInt(gerdlist(k))
                        mh = g_colm(i - 1, colmindex).B
                        '文字列ぴったりフ必要　TEMP作る
                        If SingleCompare(gerdleveld, mh) <> 0 Then
                            retstr &= String.Format(temp, New Object() {i + 1, j + 1, gerdleveld.ToString("0.000"), i, colmindex + 1, mh.ToString("0.000")})
                        End If
                    Next
                Else
                    '交点から柱のずれを対応する必要
                    dst1 = zenteNix.taovalue.PointPointLength(gerdpos1, gerdpos2)  '勾配梁の長さ
                    ' Slope per unit length, e.g. D 2.8 and E 3.4 over length 6 give 0.1. A column
                    ' 2 from Pos1 is then expected at 3.0.
                    levelset = (gerdlevele - gerdleveld) / dst1
                    For k As Integer = 0 To gerdlist.Count - 1
                        colmindex = CInt(gerdlist(k))
                        colmpos = g_colm(i - 1, colmindex).Pos
                        mh = g_colm(i - 1, colmindex).B
                        '勾配梁のスタートから交点までの距離
                        dst2 = zenteNix.taovalue.PointPointLength(gerdpos1, colmpos)
                        gerdlevel3 = gerdleveld + dst2 * levelset

                        '文字列ぴったりフ必要　TEMP作る
                        If SingleCompare(gerdlevel3, mh) <> 0 Then
                            ' For sloped beams the message shows fixed text instead of the
                            ' interpolated level.
                            retstr &= String.Format(temp, New Object() {i + 1, j + 1, "勾配付き", i, colmindex + 1, mh.ToString("0.000")})
                        End If
                    Next
                End If
            Next
        Next
        Return retstr
    End Function

    ''' <summary>
    ''' For every beam, CrossEndGerd supplies partner beams in the same row. The returned list is
    ''' checked at end code 1 (left) and the list left in crossgerdlist at end code 2 (right). Each
    ''' non-zero level difference from GerdLevelCheck becomes a message.
    ''' </summary>
    Public Function GerdCrossLevelCheck() As String
        Dim gerdpos1 As PointF
        Dim gerdpos2 As PointF
        Dim crossindexar As ArrayList
        Dim crossgerdlist As New ArrayList
        Dim ki As Integer
        Dim dst As Single
        Dim temp As String
        Dim retstr As String = ""

        temp = "{0}F 梁No.{1}のレベルと" & "　梁No.{2}の{3}端レベルが異なります {4}" & vbCrLf

        For i As Integer = 1 To g_gerd.GetLength(0) - 1
            For j As Integer = 0 To g_gerd.GetLength(1) - 1
                gerdpos1 = g_gerd(i, j).Pos1
                If gerdpos1.X = 0 Then Exit For
                gerdpos2 = g_gerd(i, j).Pos2
                ' crossgerdlist is created once, outside both loops, and passed to every
                ' CrossEndGerd call, so the right-end pass reads whatever it holds after each
                ' call.
                crossindexar = CrossEndGerd(i, gerdpos1, gerdpos2, crossgerdlist)
                For k As Integer = 0 To crossindexar.Count - 1
                    ki = CInt(crossindexar(k))
                    dst = GerdLevelCheck(g_gerd(i, j), g_gerd(i, ki), 1)
                    If dst <> 0 Then
                        retstr &= String.Format(temp, New Object() {(i + 1).ToString, (j + 1).ToString, (ki + 1).ToString, "左端", dst.ToString("0.000")})
                    End If
                Next
                ' End code 2 makes GerdLevelCheck use gerdb's Pos2 and E instead of Pos1 and D.
                For k As Integer = 0 To crossgerdlist.Count - 1
                    ki = CInt(crossgerdlist(k))
                    dst = GerdLevelCheck(g_gerd(i, j), g_gerd(i, ki), 2)
                    If dst <> 0 Then
                        retstr &= String.Format(temp, New Object() {(i + 1).ToString, (j + 1).ToString, (ki + 1).ToString, "右端", dst.ToString("0.000")})
                    End If
                Next
            Next
        Next
        Return retstr
    End Function

    ''' <summary>
    ''' Returns the level difference between gerda and one end of gerdb, selected by bpos (1:
    ''' Pos1/D, 2: Pos2/E), rounded by To45Adust to 4. Zero means the levels agree, and any other
    ''' value is reported by the caller.
    ''' </summary>
    Private Function GerdLevelCheck(ByVal gerda As dorlenex.TaoLoadMember, ByVal gerdb As dorlenex.TaoLoadMember, ByVal bpos As Integer) As Single
        Dim levela As Single = gerda.D
        Dim levelb As Single = gerda.E
        Dim levelc As Single = gerdb.D
        Dim leveld As Single = gerdb.E
        Dim tf As Integer
        Dim tf2 As Integer
        Dim tf3 As Integer
        Dim retval As Single
        Dim hosei As Single
        Dim dst As Single


        tf = SingleCompare(levela, levelb)
        tf2 = SingleCompare(levelc, leveld)


        ' Two flat beams at the same level short-circuit to 0, whichever end was asked for.
        If tf = 0 AndAlso tf2 = 0 Then
            tf3 = taovalue.SingleCompare(levela, levelc)
            If tf3 = 0 Then Return 0
        End If

        '片寄せ　↑が一番タカイと仮定
        If tf <> 0 Then
            ' gerda is sloped. Its level is interpolated at the distance from gerda.Pos1 to the
            ' chosen end of gerdb, e.g. D 3.0, E 3.6, length 6, distance 2 gives 3.2, which
            ' matches a partner end at 3.2 with a result of 0.
            retval = levelb - levela
            '勾配
            Dim gerdlen As Single = taovalue.PointPointLength(gerda.Pos1, gerda.Pos2)
            Dim addlen As Single
            Dim separate As Single
            Dim hosei1 As Single
            If bpos = 1 Then    '始点
                addlen = taovalue.PointPointLength(gerda.Pos1, gerdb.Pos1)
                separate = levelc
            Else
                addlen = taovalue.PointPointLength(gerda.Pos1, gerdb.Pos2)
                separate = leveld
            End If
            dst = levela + (retval * addlen / gerdlen)
            '離隔を比較して、
            retval = taovalue.To45Adust(dst - separate, 4)
        Else
            ' gerda is flat, so its D is compared directly with the chosen end level of gerdb.
            If bpos = 1 Then
                retval = levela - levelc

            Else
                retval = levela - leveld

            End If
            retval = taovalue.To45Adust(retval, 4)
        End If

        Return retval

    End Function

    ''' <summary>
    ''' Gathers the pre-calculation checks. The EWALL and PEWALL line checks run only when their
    ''' count checks report nothing, and PEWALL is checked only when g_calcpewall is 1.
    ''' </summary>
    Friend Function BendCalcCheck() As String
        Dim msg As String = ""
        msg &= ColmCheck()
        msg &= GerdSupportCheck()

        '壁鉛筆書き过多

        Dim tempmsg As String = EwallCountCheck()
        ' A non-empty count result stands in place of the LineMemberCheck result, so the two are
        ' never reported together.
        If tempmsg <> "" Then
            '引数の数が違う場合
        Else
            tempmsg = LineMemberCheck(TaoMember.EWALL)
        End If
        If tempmsg <> "" Then msg &= tempmsg & vbCrLf

        If g_appdata.g_calcpewall = 1 Then
            tempmsg = HinwallCountCheck()
            If tempmsg <> "" Then
            Else
                tempmsg = LineMemberCheck(TaoMember.PEWALL)
            End If
            If tempmsg <> "" Then msg &= tempmsg & vbCrLf
        End If

        ' Beam straddle checks run only when every earlier check came back empty.
        If msg = "" Then msg = HariMatagi()
        Return msg
    End Function

    Friend Function HariMatagi() As String
        Dim msg As String = ""

        msg &= GerdMatagiCheck(TaoMember.EWALL)
        msg &= GerdMatagiCheck(TaoMember.PEWALL)
        Return msg
    End Function

    ''' <summary>
    ''' Checks that each member's A value does not exceed the number of entries in g_clsjyusyu. When
    ''' any do, the offending lines are returned behind a header giving that count and the member
    ''' name.
    ''' </summary>
    Friend Function JyusyuIndexCheck(ByVal member As TaoMember) As String
        'member部材　壁柱梁母屋陸梁　の樹種プロパティ異常チェック
        Dim result As String
        Dim count As Integer

        ' Values up to the count pass, e.g. with 5 entries an A of 5 is accepted and 6 is
        ' reported.
        count = g_appdata.g_clsjyusyu.Count
        result = MemberJyusyuCheck(member, count)
        If result <> "" Then
            '表示メッセージを作成
            Dim msg As String = "現在の樹種登録数は、" & count.ToString & vbCrLf
            msg &= g_MemberProp(member).Name & "の樹種プロパティを確認ください" & vbCrLf & vbCrLf
            msg &= result
            Return msg
        Else
            Return result
        End If
    End Function

    ''' <summary>
    ''' Scans floors 2 to g_totalkaisuu + 1, maps each to a row through FirstKai, and reports every
    ''' member whose A, converted by CInt, exceeds woodcount.
    ''' </summary>
    Private Function MemberJyusyuCheck(ByVal member As TaoMember, ByVal woodcount As Integer) As String
        'g_wall壁
        Dim mem1 As TaoLoadMember(,) = LoadMemberData(member)

        Dim kaiindex As Integer
        Dim index As Integer
        Dim ki As Integer

        Dim retstr As String = ""
        Dim firstkaiindex As Integer = g_MemberProp(member).FirstKai

        Dim temp1 As String = "{0}F No.{1} の樹種が{2}と設定されています" & vbCrLf
        Dim temp2 As String  'メッセージ

        ' The message prints the floor number i, not the array row.
        For i As Integer = 2 To g_totalkaisuu + 1
            kaiindex = i - firstkaiindex
            For j As Integer = 0 To mem1.GetLength(1) - 1
                If mem1(kaiindex, j).Pos1.X = 0 Then Exit For
                ki = CInt(mem1(kaiindex, j).A)
                ' CInt rounds before the comparison, so a fractional A such as 5.4 is compared as
                ' 5.
                If ki > woodcount Then
                    temp2 = String.Format(temp1, i.ToString, (j + 1).ToString, ki.ToString)
                    retstr &= temp2
                End If
            Next
        Next
        Return retstr
    End Function
End Module
