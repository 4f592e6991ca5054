' Validates member data for the floor and member type in g_curkai and g_curmember: property
' values, placement points and shapes, wall geometry, and whole-model consistency. Each check
' returns a message string, and an empty string means the input passed. Several checks run in
' sequence and stop at the first message, while the whole-model checks join the text of many
' sub-checks. Member data sits in global two-dimensional arrays whose row is the floor number
' minus the type's FirstKai. Each row is read from index 0 until the first entry whose Pos1.X (or
' Area for polygons) is 0. g_memberlap switches the overlap and inclusion tests on or off.
Option Compare Text
Imports zenteNix

Partial Module taodatacheck

    ''' <summary>
    ''' When False, InputLapCheck, InPutCheck for rectangles and polygons, and the EBALC branch of
    ''' InPutPosCheck skip their overlap tests and report nothing.
    ''' </summary>
    Public g_memberlap As Boolean = True 'データの重複禁止　無しならばTrue

#Region "部材属性の設定チェック"
    ''' <summary>
    ''' Returns the upper bound used by PropertyCheckA for the given member type, read from the
    ''' matching list in g_appdata. The YUKA, YANE and KABE families get one more than their list
    ''' length. YANEMEN, RCHASIRA, RCHARI and any type not listed fall through with 0.
    ''' </summary>
    Friend Function SiyouCount(member As TaoMember) As Integer
        Dim count = 0
        Select Case member
            Case TaoMember.HARI
                count = g_appdata.g_clsjyusyu.Count
            Case TaoMember.EWALL
                count = g_appdata.g_clsewall.Count
            Case TaoMember.EYUKA, TaoMember.YUKA, TaoMember.EYUKA3, TaoMember.YUKA3
                count = g_appdata.g_yukaload.Count + 1
            Case TaoMember.EBALC, TaoMember.BALC, TaoMember.EBALC3, TaoMember.BALC3
                count = g_appdata.g_balcload.Count
            Case TaoMember.EYANE, TaoMember.YANE, TaoMember.EYANE3, TaoMember.YANE3
                count = g_appdata.g_yaneload.Count + 1
            Case TaoMember.KABE
                count = g_appdata.g_wallload.Count + 1
            Case TaoMember.TESURI, TaoMember.TUMAKABE
                count = g_appdata.g_wallload.Count
            Case TaoMember.INWALL
                count = g_appdata.g_inwallload.Count
            Case TaoMember.GOUSEI, TaoMember.GOUSEI3
                count = g_appdata.g_clshorizon.Count
            Case TaoMember.PEWALL
                count = g_appdata.g_clshinwall.Count
            Case TaoMember.PLOAD
                count = g_appdata.g_syuutyuload.Count
            Case TaoMember.WLOAD
                count = g_appdata.g_bunpuload.Count
            Case TaoMember.YANEMEN
            Case TaoMember.RCHASIRA
            Case TaoMember.RCHARI
        End Select
        Return count
    End Function

    ''' <summary>
    ''' Checks a property value against the current member type and floor, and returns a message, or
    ''' "" if the value is accepted.
    ''' </summary>
    Friend Function PropertyCheckA(propa As Single) As String
        Dim msg = ""
        Dim a = propa
        ' The bound comes from SiyouCount. For example, if it is 4, then 0 through 4 pass and 4.5
        ' or 5 fail.
        Dim count = SiyouCount(g_curmember)
        Select Case g_curmember
            Case TaoMember.HASIRA
                ' Only 0 or 1 is allowed. A value of 1 gets a further check against the current
                ' floor and the storey count g_kaisuu.
                If a <> 0 AndAlso a <> 1 Then
                    msg = "管柱 = 0 　通し柱 = 1 "
                ElseIf a = 1 Then
                    If g_curkai = 3 Then
                        msg = "柱頭が通しとなる階(2階)で設定ください"
                    ElseIf g_curkai = 2 AndAlso g_kaisuu = 2 Then
                        msg = "柱頭が通しとなる階(1階)で設定ください"
                    ElseIf g_curkai = 1 AndAlso g_kaisuu = 1 Then
                        msg = "通し柱の設定は必要ありません"
                    End If
                End If
            Case TaoMember.HARI
                ' On floor 1 or below, any value passes. Higher floors use the range check.
                If g_curkai <= 1 Then
                Else
                    If a < 0 OrElse a > count Then
                        msg = String.Format("は、1以上かつ{0}以下", count)
                    End If
                End If
            ' The "To" ranges cover every enum value whose number lies between the two names, so
            ' their meaning depends on the enum order.
            Case TaoMember.EWALL, TaoMember.KABE, TaoMember.INWALL, TaoMember.TUMAKABE, TaoMember.PEWALL, TaoMember.EYUKA To TaoMember.EYANE, TaoMember.YUKA To TaoMember.YANE
                If a < 0 OrElse a > count Then
                    msg = String.Format("は、1以上かつ{0}以下", count)
                End If
            ' TESURI and FG are matched so that they get no check.
            Case TaoMember.TESURI, TaoMember.FG
        End Select
        Return msg
    End Function
#End Region

#Region "配置点が部屋の内か外かの判断"
    ''' <summary>
    ''' Returns True when pos falls on any entry of row kaino of g_gerd with a LineAndPoint code of
    ''' 3, 4 or 5. kaino is used as the row directly, with no FirstKai offset.
    ''' </summary>
    Private Function GerdMidPos(kaino As Integer, pos As PointF) As Boolean
        Dim hby As taogrfx.TaoLINEPOINT
        For i = 0 To g_gerd.GetLength(1) - 1
            If g_gerd(kaino, i).Pos1.X = 0 Then
                Exit For
            End If
            hby = taogrfx.LineAndPoint(g_gerd(kaino, i).Pos1, g_gerd(kaino, i).Pos2, pos)
            If hby > 2 AndAlso hby < 6 Then
                Return True
            End If
        Next
        Return False
    End Function
#End Region


#Region "部材配置のチェック"
#Region "追加配置差し入れチェック"
    '********************************************************************************
    Public Function InPutCheck(d As TaoLoadMember) As String
        '* 目     的  : 追加入力に対する入力チェック
        '*
        '********************************************************************************
        Dim str = ""

        ' EWALL and PEWALL run the width check and the slope check. When both report a problem,
        ' the two messages are joined with a line break. KABE runs only the slope check, and other
        ' types return "".
        Select Case g_curmember
            Case TaoMember.EWALL, TaoMember.PEWALL
                str = EwallWidthCheck(d)
                Dim ss = KeisyaWall(d)
                If str <> "" Then
                    If ss <> "" Then
                        str = str & vbCrLf & ss
                    End If
                Else
                    str = ss
                End If
            Case TaoMember.KABE
                str = KeisyaWall(d)
        End Select
        Return str
    End Function

    ''' <summary>
    ''' Runs only when D, rounded to an integer, or E is nonzero. For example, a D of 0.4 rounds to
    ''' 0 and does not trigger it on its own.
    ''' </summary>
    Friend Function KeisyaWall(d As TaoLoadMember) As String
        Dim str = ""
        Dim p As Integer = Houkou(d.Pos1, d.Pos2)
        Dim c = CInt(d.D)
        Dim e = d.E
        If c <> 0 OrElse e <> 0 Then
            ' Rejects walls whose Houkou direction code is 3, 4, 7 or 8, before the midpoint test
            ' runs.
            If p = 3 OrElse p = 4 OrElse p = 7 OrElse p = 8 Then
                str = "平面傾斜の壁を立面傾斜軸組に出来ません"
                Return str
            End If
            Dim cpos = taocaddata.CenterPos(d.Pos1, d.Pos2)
            ' The midpoint is tested against the EYUKA regions (with their paired polygon type).
            ' If it lies in one, the message is returned.
            If MemberOutSideCheck(TaoMember.EYUKA, cpos) > 0 Then
                str = "外周部以外を立面傾斜軸組に出来ません"
            End If
        End If
        Return str
    End Function

    ''' <summary>
    ''' Returns 90 when E is 0. Otherwise it passes |E| and the floor height plus C to taoAtan.
    ''' </summary>
    Friend Function EwallTanAngle(d As TaoLoadMember, kaino As Integer) As Single
        If d.E = 0 Then Return 90
        Dim h = g_height(kaino) + d.C
        Dim e = Math.Abs(d.E)
        ' The no-argument EwallTanAngle lists walls whose value here is below 60, so walls with E
        ' = 0 (value 90) are never listed.
        Return taogrfx.taoAtan(e, h, 1)
    End Function

#Region "追加の配置点入力チェック"
    ''' <summary>
    ''' Checks a single clicked point for the current member type and returns the first problem
    ''' found.
    ''' </summary>
    Public Function InPutPosCheck(pos As PointF) As String
        '*   目　　　的　:入力された座標位置の配置の適否のチェック
        Dim msg = ""
        Select Case g_curmember
            Case TaoMember.EWALL, TaoMember.PEWALL
                msg = EwallMidCheck(pos)
            Case TaoMember.EBALC, TaoMember.EBALC3
                ' Only this branch depends on g_memberlap. The EYUKA branch below runs its inside
                ' test regardless.
                If g_memberlap AndAlso SameMemberInside(pos) > 0 Then
                    msg = "既存データの内部は重複しますので認められません"
                End If
            Case TaoMember.HASIRA, TaoMember.TUKA, TaoMember.RCHASIRA
                ' A non-negative index means a column-type member already sits at this point on
                ' the current floor.
                Dim indx = SearchColmTypeMember(g_curkai, g_curmember, pos, True)
                If indx >= 0 Then
                    msg = "同一点配置は不可です"
                End If
            Case TaoMember.EYUKA, TaoMember.EYUKA3
                If SameMemberInside(pos) > 0 Then
                    msg = "既存データの内部は物置以外では、重複しますので認められません"
                End If
            Case TaoMember.YUKA, TaoMember.YUKA3
                If SameMemberInside(pos) > 0 Then
                    msg = "既存データの内部は重複しますので認められません"
                ElseIf MemberOutSideCheck(TaoMember.EYUKA, pos) = 0 Then
                    msg = "地震床データの外部は認められません"
                End If
            Case TaoMember.BALC, TaoMember.BALC3
                If SameMemberInside(pos) > 0 Then
                    msg = "既存データの内部は重複しますので認められません"
                ElseIf MemberOutSideCheck(TaoMember.EBALC, pos) = 0 Then
                    msg = "地震バルコニーデータの外部は認められません"
                End If
            Case TaoMember.YANE, TaoMember.YANE3
                If SameMemberInside(pos) > 0 Then
                    msg = "既存データの内部は重複しますので認められません"
                ElseIf MemberOutSideCheck(TaoMember.EYANE, pos) = 0 Then
                    msg = "地震屋根データの外部は認められません"
                End If
            Case TaoMember.GOUSEI, TaoMember.GOUSEI3
                If SameMemberInside(pos) > 0 Then
                    msg = "既存データの内部は重複しますので認められません"
                ElseIf MemberInsideCheck(TaoMember.KAIDAN, pos) > 0 Then
                    msg = "階段との重複は認められません"
                End If
        End Select

        Return msg
    End Function

    Public Function InPutCheck(d As TaoColm) As String
        '*           配置の重複テスト
        Dim msg As String
        ' The same-point test runs first. The mid-wall test only runs when no column occupies the
        ' point.
        Dim idx = SearchColmTypeMember(g_curkai, g_curmember, d.Pos, True)
        If idx >= 0 Then
            msg = "同一点配置は不可です"
        Else
            msg = EwallMidCheck(d.Pos)
        End If
        Return msg
    End Function
    ''' <summary>
    ''' Returns the flat triple list from PolyInclusionCheck, or an empty list when overlap checks
    ''' are off.
    ''' </summary>
    Public Function InputLapCheck(d As TaoRectMember) As ArrayList
        '　戻り値()=包含部材
        If g_memberlap = False Then Return New ArrayList
        Dim ar = PolyInclusionCheck(d)
        Return ar
    End Function

    Public Function InputLapCheck(d As TaoPolyLoad) As ArrayList
        '　戻り値()=包含部材
        Dim pos = d.pos
        If g_memberlap = False Then Return New ArrayList
        Dim ar = PolyInclusionCheck(pos)
        Return ar

    End Function

    Public Function InPutCheck(d As TaoRectMember) As String
        '*   目　　　的　: 入力に対する包含チェック
        Dim msg = ""
        ' With overlap checks off, every rectangle passes.
        If g_memberlap = False Then Return msg
        Select Case g_curmember
            Case TaoMember.EYUKA, TaoMember.EYUKA3
                ' EYUKA rectangles with B greater than 0 skip the inclusion test.
                If d.B > 0 Then Return msg
            Case TaoMember.EYANE, TaoMember.EYANE3
                msg = msg
        End Select
        Dim ar = PolyInclusionCheck(d)
        ' More than two entries means at least one complete triple (member, index, relation) was
        ' recorded.
        If ar.Count > 2 Then
            msg = InclusionCheckString(ar)
        End If
        Return msg
    End Function

    ''' <summary>
    ''' Reads the third item of each triple. Since PolyInclusionCheck only records relations other
    ''' than TaoNo, any triple produces the message.
    ''' </summary>
    Private Function InclusionCheckString(check As ArrayList) As String
        Dim str = ""
        If check.Count > 2 Then
            Dim ival As taogrfx.TaoInclusion
            For i = 0 To check.Count - 1 Step 3
                ival = CType(check(i + 2), taogrfx.TaoInclusion)
                If ival = taogrfx.TaoInclusion.TaoNo Then
                Else
                    str = "重複します"
                    Return str
                End If
            Next
        End If
        Return str
    End Function

    Public Function InPutCheck(d As TaoPolyLoad) As String
        '*   目　　　的　: 入力に対する包含チェック
        Dim msg = ""
        If g_memberlap = False Then Return msg
        Dim pos = d.pos
        Dim ar = PolyInclusionCheck(pos)
        ' InclusionCheckString guards against a list of fewer than three items, so an empty result
        ' gives "".
        msg = msg & InclusionCheckString(ar)
        Return msg
    End Function

    ''' <summary>
    ''' Collects every existing member on the current floor whose shape has an inclusion relation
    ''' with poly, as consecutive triples of member type, entry index and TaoInclusion value.
    ''' </summary>
    Private Function PolyInclusionCheck(poly() As PointF) As ArrayList
        '*   目     的　: 配置の包含チェック
        '*   返り値    : 包含対象がarray(1)  配置の種類 array(2) データ位置  array(3)包含の関係
        '*             : 包含なし = 0  ある場合= 値

        Dim cmem = g_curmember
        ' The current type and its pair are swapped so that the lower-numbered one is read as
        ' rectangle data and the other as polygon data.
        Dim pmem = PareMember(cmem)
        If cmem > pmem Then
            Call SwapTaoMember(cmem, pmem)
        End If
        Dim tm1 = RectMemberData(cmem)
        Dim count1 As Integer
        If tm1 Is Nothing Then
            count1 = 0
        Else
            count1 = tm1.GetLength(1)
        End If
        Dim tm2 = PolyMemberData(pmem)
        Dim count2 As Integer
        If tm2 Is Nothing Then
            count2 = 0
        Else
            count2 = tm2.GetLength(1)
        End If
        Dim ival As taogrfx.TaoInclusion
        Dim pol() As PointF
        ' This row index is computed from the rectangle type's FirstKai and is used for both
        ' arrays.
        Dim idx1 = g_curkai - g_MemberProp(cmem).FirstKai
        Dim ar As New ArrayList
        For i = 0 To count1 - 1
            ' Rectangle entries end at the first Pos1.X of 0. Each one is turned into a polygon
            ' from its two corners before it is compared.
            If tm1(idx1, i).Pos1.X = 0 Then Exit For
            pol = taogrfx.Point2Poly(tm1(idx1, i).Pos1, tm1(idx1, i).Pos2)
            ival = taogrfx.PolyInclusion(pol, poly)
            Select Case ival
                Case taogrfx.TaoInclusion.TaoNo
                Case Else
                    ar.Add(cmem)
                    ar.Add(i)
                    ar.Add(ival)
            End Select
        Next
        For i = 0 To count2 - 1
            ' Polygon entries end at the first entry with Area 0.
            If tm2(idx1, i).Area = 0 Then Exit For
            pol = tm2(idx1, i).pos
            ival = taogrfx.PolyInclusion(pol, poly)
            Select Case ival
                Case taogrfx.TaoInclusion.TaoNo
                Case Else
                    ar.Add(pmem)
                    ar.Add(i)
                    ar.Add(ival)
            End Select
        Next
        If ar.Count = 0 Then

        End If
        Return ar
    End Function
    ''' <summary>
    ''' Builds the floor outline for the floor below the current one, then reads it back and passes
    ''' it to PolygonExclude_A with poly. MakeYukaOutLine runs before KaiYukaOutlinePoly for the
    ''' same floor index.
    ''' </summary>
    Private Function EyaneExclude(poly() As PointF) As ArrayList
        Call MakeYukaOutLine(g_curkai - 1)
        Dim pol() = KaiYukaOutlinePoly(g_curkai - 1)
        Dim eol = taoPolygon.PolygonExclude_A(poly, pol)
        Return eol
    End Function
    Private Function PolyInclusionCheck(d As TaoRectMember) As ArrayList
        '* 目　　　的　: 配置の包含チェック
        '* 戻り値      : 包含対象がarray(1) 配置の種類 array(2) データ位置  array(3)包含の関係
        Dim pol() = taogrfx.Point2Poly(d.Pos1, d.Pos2)
        Dim ar = PolyInclusionCheck(pol)
        Return ar
    End Function

#End Region

#Region "部材が既存耐力壁、既存準耐力壁と交叉しているか"
    ''' <summary>
    ''' Checks a new wall in order: length rules, then its endpoints against existing wall
    ''' interiors, then duplication, then crossings. It returns at the first message.
    ''' </summary>
    Private Function EwallWidthCheck(d As TaoLoadMember) As String
        '*       耐力壁の許容幅をチェックする
        Dim str = ""
        Dim lng = taovalue.PointPointLength(d.Pos1, d.Pos2)
        Dim kuba = g_appdata.g_clsewall.EwallBraceKubun(d.A)
        ' Lengths above 2.5 pass only for brace class 9.
        If taovalue.SingleCompare(lng, 2.5) = 1 Then
            If kuba = 9 Then

            Else
                str = "2.5m を超えています"
                Return str
            End If
        Else
            ' Brace classes 1 to 5 must lie between 0.9 and 2.0 inclusive. For example, a length
            ' of 2.2 with class 3 is under 2.5 but over 2.0, so it fails. Class 0 and classes 6 to
            ' 8 have no limit up to 2.5.
            If 0 < kuba AndAlso kuba < 6 Then
                If taovalue.SingleCompare(lng, 0.9) = -1 Then
                    str = "筋かいは 90cm 以上としてください"
                ElseIf taovalue.SingleCompare(lng, 2.0) = 1 Then
                    str = "筋かいは 2.0m 以下としてください"
                End If
            End If
        End If
        Dim idx As Integer
        If str = "" Then
            str = EwallMidCheck(d.Pos1)
            If str = "" Then
                str = EwallMidCheck(d.Pos2)
            End If
            If str = "" Then
                ' LineMemberLap returns the index of a duplicated wall, or a negative value. The
                ' message shows it counted from 1.
                Dim lap = LineMemberLap(g_curkai, g_curmember, d, idx)
                If lap >= 0 Then
                    str = "No." & (lap + 1).ToString & " と重複します"
                    Return str
                End If
            Else
                Return str
            End If
        End If
        ' The crossing test runs only after every earlier test has passed.
        If str = "" Then str = EwallPwallCrossCheck(d)
        Return str
    End Function

#Region "耐力壁高さ幅比"
    ''' <summary>
    ''' Runs the height-to-width check for every wall on every floor from 1 to g_totalkaisuu and
    ''' joins the messages, one per line.
    ''' </summary>
    Friend Function EwallHeiWidthRatio() As String
        Dim str = ""
        Dim ss As String
        For i = 1 To g_totalkaisuu
            For j = 0 To g_ewall.GetLength(1) - 1
                If g_ewall(i - 1, j).Pos1.X = 0 Then
                    Exit For
                End If
                ss = EwallHeiWidthRatio(i, j)
                If ss <> "" Then
                    str = str & ss & vbCrLf
                End If
            Next
        Next
        Return str
    End Function
    ''' <summary>
    ''' Height starts as the floor height plus C. It is adjusted by the D of any g_gerd entries that
    ''' overlap the wall before the ratio is taken.
    ''' </summary>
    Friend Function EwallHeiWidthRatio(kaino As Integer, index As Integer) As String
        Dim str = ""
        Dim d = g_ewall(kaino - 1, index)
        Dim w = taovalue.PointPointLength(d.Pos1, d.Pos2)
        Dim h = g_height(kaino) + d.C
        Dim idx = GerdIndexSearch(kaino, d.Pos1, d.Pos2)
        If idx.Count > 0 Then
            Dim i1 = CInt(idx(0))
            Dim ht = g_gerd(kaino - 1, i1).D
            ' With a single overlapping entry, a nonzero D is subtracted from the height. With two
            ' entries, the height is left alone unless their D values differ, and then the
            ' level-mismatch message is returned.
            If idx.Count = 1 Then
                If ht <> 0 Then
                    h = h - ht
                End If
            Else
                i1 = CInt(idx(1))
                Dim ht2 = g_gerd(kaino - 1, i1).D
                If ht <> ht2 Then
                    str = kaino.ToString & "F No." & (index + 1).ToString
                    str = str & " の耐力壁の左右でレベル違い"
                    Return str
                End If
            End If
        End If
        Dim vukedaki = h / w
        ' For example, a height of 2.8 and a width of 0.7 give 4.0, which is over 3.5 and gets
        ' reported. A width of 0.8 gives 3.5, which is not strictly over and passes.
        If taovalue.SingleCompare(vukedaki, 3.5) = 1 Then
            str = kaino.ToString & "F No." & (index + 1).ToString
            str = str & " の耐力壁の高さ巾比が 3.5 を超える"
        End If
        Return str
    End Function

    ''' <summary>
    ''' Lists every wall whose taoAtan result from EwallTanAngle is below 60, with the value to two
    ''' decimals.
    ''' </summary>
    Friend Function EwallTanAngle() As String
        Dim str = ""
        Dim tana As Single
        Dim ss As String
        For i = 1 To g_totalkaisuu
            For j = 0 To g_ewall.GetLength(1) - 1
                If g_ewall(i - 1, j).Pos1.X = 0 Then
                    Exit For
                End If
                tana = EwallTanAngle(g_ewall(i - 1, j), i)
                ' SingleCompare(60, tana) returns 1 when 60 is greater, so walls at exactly 60 are
                ' not listed.
                If taovalue.SingleCompare(60, tana) >= 1 Then
                    ss = i.ToString & "F No." & (j + 1).ToString & "の耐力壁の傾斜角=" & tana.ToString("0.00")
                    str = str & ss & vbCrLf
                End If
            Next
        Next
        Return str
    End Function

    ''' <summary>
    ''' Returns the indices of up to two g_gerd entries that overlap the segment pos1–pos2, in array
    ''' order.
    ''' </summary>
    Private Function GerdIndexSearch(kaino As Integer, pos1 As PointF, pos2 As PointF) As ArrayList
        Dim ar As New ArrayList
        Dim hby As Integer

        Dim kai = kaino - g_MemberProp(TaoMember.GERD).FirstKai
        For i = 0 To g_gerd.GetLength(1) - 1
            If g_gerd(kai, i).Pos1.X = 0 Then
                Exit For
            End If
            hby = taogrfx.LineOverLap(g_gerd(kai, i).Pos1, g_gerd(kai, i).Pos2, pos1, pos2)
            If taogrfx.LineOverLapTrue(hby) = True Then
                ' LineOverLap packs two codes into one number: the ones digit and the tens digit.
                ' For example, 43 gives hou1 = 3 and hou2 = 4. Only hou1 decides whether the entry
                ' is kept.
                Dim hou1 As taogrfx.TaoLINEPOINT = hby Mod 10
                Dim hou2 As taogrfx.TaoLINEPOINT = hby \ 10
                If hou1 >= 2 AndAlso hou1 <= 6 Then
                    If ar.Contains(i) = False Then
                        ar.Add(i)
                    End If
                End If
                ' The search stops at two matches, because EwallHeiWidthRatio uses at most the
                ' first two.
                If ar.Count = 2 Then
                    Return ar
                End If
            End If
        Next
        Return ar
    End Function

#End Region

    Private Function EwallPwallCrossCheck(d As TaoLoadMember) As String
        Dim str = EwallPwallCrossCheck(d.Pos1, d.Pos2)
        Return str
    End Function
    ''' <summary>
    ''' Rejects a segment that crosses an EWALL or PEWALL on the current floor, checking EWALLs
    ''' first. The row for both lists comes from EWALL's FirstKai.
    ''' </summary>
    Friend Function EwallPwallCrossCheck(p1 As PointF, p2 As PointF) As String
        '*           配置の重複テスト
        Dim str = ""
        Dim ln As Integer
        Dim hou1 As taogrfx.TaoLINEPOINT
        Dim hou2 As taogrfx.TaoLINEPOINT
        Dim s1 As PointF
        Dim idx = g_curkai - g_MemberProp(TaoMember.EWALL).FirstKai
        For i = 0 To g_ewall.GetLength(1) - 1
            If g_ewall(idx, i).Pos1.X = 0 Then
                Exit For
            End If
            ln = taogrfx.LineCrossCheck(p1, p2, g_ewall(idx, i).Pos1, g_ewall(idx, i).Pos2, s1)
            If ln > 0 Then
                hou1 = ln Mod 10
                hou2 = ln \ 10
                ' Both packed digits must be 3, 4 or 5. For example, ln = 34 is rejected, but ln =
                ' 24 is not, because its tens digit is 2.
                If (hou1 > 2 AndAlso hou1 < 6) AndAlso (hou2 > 2 AndAlso hou2 < 6) Then
                    str = "既存耐力壁と交叉する配置は出来ません"
                    Return str
                End If
            End If
        Next
        For i = 0 To g_pewall.GetLength(1) - 1
            If g_pewall(idx, i).Pos1.X = 0 Then
                Exit For
            End If
            ln = taogrfx.LineCrossCheck(p1, p2, g_pewall(idx, i).Pos1, g_pewall(idx, i).Pos2, s1)
            If ln > 0 Then
                hou1 = ln Mod 10
                hou2 = ln \ 10
                If (hou1 > 2 AndAlso hou1 < 6) AndAlso (hou2 > 2 AndAlso hou2 < 6) Then
                    str = "既存準耐力壁と交叉する配置は出来ません"
                    Return str
                End If
            End If
        Next
        Return str
    End Function
    ''' <summary>
    ''' Rejects a point that LineAndPoint places at code 3, 4 or 5 on any EWALL or PEWALL of the
    ''' current floor. The EWALL list is checked first.
    ''' </summary>
    Friend Function EwallMidCheck(pos As PointF) As String
        '*           配置の重複テスト
        Dim str = ""
        Dim hby As taogrfx.TaoLINEPOINT
        Dim idx = g_curkai - g_MemberProp(TaoMember.EWALL).FirstKai
        For i = 0 To g_ewall.GetLength(1) - 1
            If g_ewall(idx, i).Pos1.X = 0 Then
                Exit For
            End If
            hby = taogrfx.LineAndPoint(g_ewall(idx, i).Pos1, g_ewall(idx, i).Pos2, pos)
            If (hby > 2 AndAlso hby < 6) Then
                str = "既存耐力壁の中間には配置出来ません"
                Return str
            End If
        Next
        For i = 0 To g_pewall.GetLength(1) - 1
            If g_pewall(idx, i).Pos1.X = 0 Then
                Exit For
            End If
            hby = taogrfx.LineAndPoint(g_pewall(idx, i).Pos1, g_pewall(idx, i).Pos2, pos)
            If (hby > 2 AndAlso hby < 6) Then
                str = "既存準耐力壁の中間には配置出来ません"
                Return str
            End If
        Next
        Return str
    End Function
    ''' <summary>
    ''' Returns the index of the first wall with an endpoint exactly at pos (distance 0), searching
    ''' EWALL and then PEWALL. The entry at index is skipped in both lists. The result is -1 when
    ''' nothing matches.
    ''' </summary>
    Friend Function EwallColm(pos As PointF, kaino As Integer, Optional index As Integer = -1) As Integer
        Dim member = LoadMemberData(TaoMember.EWALL)
        Dim idx = kaino - g_MemberProp(TaoMember.EWALL).FirstKai
        For i = 0 To member.GetLength(1) - 1
            If member(idx, i).Pos1.X = 0 Then
                Exit For
            End If
            If i <> index Then
                If taovalue.PointPointLength(pos, member(idx, i).Pos1) = 0 Then
                    Return i
                ElseIf taovalue.PointPointLength(pos, member(idx, i).Pos2) = 0 Then
                    Return i
                End If
            End If
        Next
        ' The floor row computed from EWALL's FirstKai is reused for the PEWALL list.
        member = LoadMemberData(TaoMember.PEWALL)
        For i = 0 To member.GetLength(1) - 1
            If member(idx, i).Pos1.X = 0 Then
                Exit For
            End If
            If i <> index Then
                If taovalue.PointPointLength(pos, member(idx, i).Pos1) = 0 Then
                    Return i
                ElseIf taovalue.PointPointLength(pos, member(idx, i).Pos2) = 0 Then
                    Return i
                End If
            End If
        Next
        Return -1
    End Function
#End Region

#Region "追加図形の包含チェック"
    '
    '*           位置とデータ属性で重複部材をチェックする
    Friend Function SameMemberInside(pos As PointF) As Integer
        Dim value = MemberInsideCheck(g_curmember, pos)
        Return value
    End Function
    ''' <summary>
    ''' Returns a 1-based index of the first region of the member's type pair that holds pos, or 0
    ''' if none does. A rectangle matches when AreaPoint with True returns 0, and a polygon matches
    ''' when taoPolyInside is positive. Rectangle and polygon matches share the same number range.
    ''' </summary>
    Friend Function MemberOutSideCheck(member As TaoMember, pos As PointF) As Integer
        Dim mtype = member
        Dim ptype = PareMember(mtype)
        If mtype > ptype Then
            Call SwapTaoMember(mtype, ptype)
        End If
        Dim tmem = RectMemberData(mtype)
        Dim midx = g_curkai - g_MemberProp(mtype).FirstKai
        Dim hantei As Integer
        If tmem IsNot Nothing Then
            For i = 0 To tmem.GetLength(1) - 1
                If tmem(midx, i).Pos1.X = 0 Then
                    Exit For
                End If
                hantei = taogrfx.AreaPoint(tmem(midx, i).Pos1, tmem(midx, i).Pos2, pos, True)
                If hantei = 0 Then
                    Return i + 1
                End If
            Next
        End If
        Dim pmem = PolyMemberData(ptype)
        If pmem IsNot Nothing Then
            For i = 0 To pmem.GetLength(1) - 1
                If pmem(midx, i).Area = 0 Then
                    Exit For
                End If
                hantei = taoPolyInside(pmem(midx, i), pos)
                If hantei > 0 Then
                    Return i + 1
                End If
            Next
        End If
        Return 0
    End Function

    ''' <summary>
    ''' Works like MemberOutSideCheck, but passes False to AreaPoint and accepts a polygon when
    ''' taoPolyInside returns 0 rather than a positive value.
    ''' </summary>
    Private Function MemberInsideCheck(member As TaoMember, pos As PointF) As Integer
        '*           指定した位置が既存の部材の内部を上書きしないか
        '*           包含の値が0であればない
        Dim mtype = member
        Dim ptype = PareMember(mtype)
        If mtype > ptype Then
            Call SwapTaoMember(mtype, ptype)
        End If
        Dim tmem = RectMemberData(mtype)
        Dim midx = g_curkai - g_MemberProp(mtype).FirstKai
        Dim hantei As Integer
        If tmem IsNot Nothing Then
            For i = 0 To tmem.GetLength(1) - 1
                If tmem(midx, i).Pos1.X = 0 Then
                    Exit For
                End If
                hantei = taogrfx.AreaPoint(tmem(midx, i).Pos1, tmem(midx, i).Pos2, pos, False)
                If hantei = 0 Then
                    Return i + 1
                End If
            Next
        End If
        Dim pmem = PolyMemberData(ptype)
        If pmem IsNot Nothing Then
            For i = 0 To pmem.GetLength(1) - 1
                If pmem(midx, i).Area = 0 Then
                    Exit For
                End If
                hantei = taoPolyInside(pmem(midx, i), pos)
                If hantei = 0 Then
                    Return i + 1
                End If
            Next
        End If
        Return 0
    End Function
#End Region

#End Region

#End Region

#Region "部材支持データのないものの検出"
    ''' <summary>
    ''' Runs every support check in a fixed order and joins their text, so an empty result means all
    ''' of them passed.
    ''' </summary>
    Friend Function AllMemberSupportCheck() As String
        Dim str As String = ""
        str = str & AreaCheck(False)
        str = str & YaneAreaCheck()
        str = str & LineMemberCheck()
        str = str & ColmCheck()
        str = str & MoyaCheck()
        str = str & TukaCheck()
        str = str & PolyLoadHoukouCheck()
        str = str & PEwallLengthCheck()
        str = str & MemLoadMemberCheck()
        str = str & VerticalMemberCheck()
        Return str
    End Function
#End Region

#Region "実見付面積ありの場合のいくつかのデータチェック"

#Region "みつけ計算"
    Friend Function MitukeCalcCheck() As String
        ' In automatic mode, or when g_tao4data is False, only the presence of the two area
        ' strings is checked. Otherwise the wall-length and wind-data checks run instead.
        If g_appdata.g_mitukeauto = 1 OrElse g_tao4data = False Then
            Return MitukeAutoDataCheck()
        End If
        Dim str = WallLengthCheck()
        str = str & WindCalcDataCheck()
        Return str
    End Function
    Friend Function MitukeAutoDataCheck() As String
        Dim str = ""
        ' Each missing direction adds its own line, so both can appear together.
        If g_appdata.g_reiXarea = "" Then
            str = str & "X方向見付面積データが入力されていない" & vbCrLf
        End If
        If g_appdata.g_reiYarea = "" Then
            str = str & "Y方向見付面積データが入力されていない" & vbCrLf
        End If
        Return str
    End Function
#End Region
    ''' <summary>
    ''' Shows the spec-check result to the user: a warning listing the errors, or an OK notice when
    ''' there are none and msg is True. It returns the error text either way.
    ''' </summary>
    Friend Function SiyouCheck(owner As Form, Optional msg As Boolean = True) As String

        Dim errmsg As String = MemberSiyouCheck()
        If errmsg <> "" Then
            zenteNix.taomsg.WarningMsgShow(errmsg, "データ仕様設定チェック", "閉じる", owner)
        Else
            If msg Then
                zenteNix.taomsg.MsgShow("データ仕様設定はOKです", "データ仕様設定チェック", owner)
            End If
        End If
        Return errmsg
    End Function

#Region "部材仕様設定データのチェック"
    Friend Function MemberSiyouCheck() As String
        ' The first list goes to LMemberSiyouCheck and the second to RMemberSiyouCheck. The
        ' remaining checks are then appended in a fixed order.
        Dim knd1() = New TaoMember() {TaoMember.EWALL, TaoMember.KABE, TaoMember.TESURI, TaoMember.PEWALL, TaoMember.INWALL, TaoMember.YUKA, TaoMember.BALC, TaoMember.YANE, TaoMember.TUMAKABE, TaoMember.WLOAD, TaoMember.HARI}
        Dim knd2() = New TaoMember() {TaoMember.EYUKA, TaoMember.EBALC, TaoMember.EYANE}
        Dim str = LMemberSiyouCheck(knd1)
        str = str & RMemberSiyouCheck(knd2)
        str = str & GouseiPropCheck()
        str = str & PloadPropCheck()
        str = str & WloadPropCheck()
        str = str & DamyMemberCheck()
        Return str
    End Function

#End Region

#End Region

End Module
