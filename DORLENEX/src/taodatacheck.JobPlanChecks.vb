' Runs checks on the building model before calculation and printing, and reports problems as
' Japanese messages joined by newlines, where an empty string means the check passed. The data
' comes from module-level arrays such as g_ewall, g_colm, g_eyuka and g_eyane. JobCalcDataCheck
' picks the checks for one print type and calls itself to add the checks that a print depends on;
' PrintItemCheck and JobTypeDataCheck run it over a list. Most per-storey loops treat the first
' member slot whose X coordinate is 0 as the end of that storey's data. Later functions measure
' how much of an upper storey's columns and bearing walls sit over the storey below, total
' one-direction brace lengths for each loading direction, and sort plan polygons by their concave
' corners into L, U, T and Z shapes.
Option Compare Text
Option Strict On

Imports zenteNix
Imports System.Drawing
Imports System.Collections

Partial Module taodatacheck

    ''' <summary>
    ''' 部位データのチェック
    ''' </summary>
    ''' <returns></returns>
    Friend Function BuiJyusyuCheck() As String
        ''まず　部位データをコピーする
        Dim buicount As Integer = g_appdata.g_clsjyusyu.BuiCount
        Dim wbui As WoodBuiType
        Dim woodbuino As WoodBuiNo
        Dim buines1() As WoodBuiNo = {WoodBuiNo.Bui_Dodai, WoodBuiNo.Bui_Hari, WoodBuiNo.Bui_Hasira}
        Dim ans As String = ""
        Dim buichk As Boolean
        Dim msg As String
        ' Each required part (sill, beam, column) is searched for among the registered wood parts
        ' by BuiNo, and each one that is missing adds one line. With BuiCount 0, all three
        ' messages are returned.
        For myi As Integer = 0 To buines1.Length - 1
            buichk = False
            woodbuino = buines1(myi)
            For i As Integer = 0 To buicount - 1
                wbui = g_appdata.g_clsjyusyu.WoodBui(i)
                If buines1(myi) = wbui.BuiNo Then
                    buichk = True
                    Exit For
                End If
            Next
            If buichk = False Then
                ' The name table is indexed with BuiNo minus one.
                msg = WoodBuiNoName(woodbuino - 1) & "の部位データが登録されていません"
                ans &= msg & ControlChars.NewLine
            End If
        Next
        BuiJyusyuCheck = ans
    End Function
    ''' <summary>
    ''' 伏図の部材エラーチェック
    ''' </summary>
    ''' <returns></returns>
    Friend Function JobCalcDataCheck() As String
        Dim ans As String = ""
        Dim hukuzu() As Dorlenexprint.Printtype = _
            {Dorlenexprint.Printtype.YukaMemseki, Dorlenexprint.Printtype.EwallValue, _
             Dorlenexprint.Printtype.ReiTable, Dorlenexprint.Printtype.EarthWeight, _
             Dorlenexprint.Printtype.WindValue}

        ' Runs the per-print check for five plan prints in turn and joins the results with no
        ' separator, because each result already ends its lines with a newline. Shared sub-checks
        ' repeat their messages, since EarthWeight runs the YukaMemseki floor check a second time.
        For i As Integer = 0 To hukuzu.Length - 1
            ans &= JobCalcDataCheck(hukuzu(i))
        Next
        JobCalcDataCheck = ans
    End Function
    Friend Function PrintItemCheck(ByVal items() As dorlenexprint.Printitemlist) As String
        Dim ans As String = ""
        Dim memo As String
        ' Unlike the parameterless overload, this adds an extra newline after each non-empty
        ' result so the groups stay apart. Empty results add nothing, so an empty array returns an
        ' empty string.
        For i As Integer = 0 To items.Length - 1
            memo = JobCalcDataCheck(items(i).printitem)
            If memo <> "" Then
                ans &= memo & ControlChars.NewLine

            End If
        Next
        PrintItemCheck = ans
    End Function

    Friend Function JobCalcDataCheck(ByVal printitem As Dorlenexprint.Printtype) As String
        Dim ans As String = ""
        ' Print types not listed here return an empty string. Some cases call this function again
        ' with another print type, and those inner calls do not lead back to the calling case, so
        ' the recursion always ends.
        Select Case printitem
            Case Dorlenexprint.Printtype.YukaMemseki
                Dim cnt As Integer
                ' A storey is reported only when it has no EYUKA or EYUKA3 members and the first
                ' slots of both g_eyuka (X of 0) and g_e3yuka (area of 0) are empty. For example,
                ' with g_totalkaisuu 2 and storey index 1 empty, the message names 2F.
                For kaino As Integer = 0 To g_totalkaisuu - 1
                    cnt = TaoMemberKaiCount(TaoMember.EYUKA, kaino + 1)
                    cnt += TaoMemberKaiCount(TaoMember.EYUKA3, kaino + 1)
                    If cnt = 0 _
                        AndAlso g_eyuka(kaino, 0).Pos1.X = 0 _
                        AndAlso g_e3yuka(kaino, 0).Area = 0 Then
                        ans &= (kaino + 1).ToString & "F に地震床データが設定されていません" & ControlChars.NewLine
                    End If

                Next
            Case Dorlenexprint.Printtype.EwallValue, _
                    Dorlenexprint.Printtype.Colm_NValue
                ' Wall checks: the bearing wall count, the walls against the columns, and the
                ' line-member checks for EWALL, PEWALL and HARI. Each returns text that is
                ' appended unchanged.
                ans &= EwallCountCheck()
                ans &= EwallColmCheck()
                ans &= LineMemberCheck(TaoMember.EWALL)
                ans &= LineMemberCheck(TaoMember.PEWALL)
                ans &= LineMemberCheck(TaoMember.HARI)
            Case Dorlenexprint.Printtype.ReiTable, _
                    Dorlenexprint.Printtype.QuaterValue, _
                    Dorlenexprint.Printtype.ZEHRei
                ' ReiTable, QuaterValue and ZEHRei all need the floor and wall checks. Only
                ' ReiTable and ZEHRei also add the wind check and the earthquake-weight check.
                ans &= JobCalcDataCheck(Dorlenexprint.Printtype.YukaMemseki)
                ans &= JobCalcDataCheck(Dorlenexprint.Printtype.EwallValue)
                If printitem = Dorlenexprint.Printtype.ReiTable _
                    OrElse printitem = Dorlenexprint.Printtype.ZEHRei Then
                    ans &= WindCalcDataCheck()
                    ans &= JobCalcDataCheck(Dorlenexprint.Printtype.EarthWeight)
                End If
            Case Dorlenexprint.Printtype.EarthWeight
                ' This assigns rather than appends, so for EarthWeight the result starts with the
                ' floor check.
                ans = JobCalcDataCheck(Dorlenexprint.Printtype.YukaMemseki)
                ans &= WallLengthCheck()
                ' The roof is checked only on the top storey index g_kaisuu - 1, using the first
                ' slot of both the plane roof array and the 3D roof array.
                If g_eyane(g_kaisuu - 1, 0).Pos1.X = 0 _
                    AndAlso g_e3yane(g_kaisuu - 1, 0).Area = 0 Then
                    ans &= (g_kaisuu + 1).ToString & "F に地震屋根がありません" & ControlChars.NewLine
                End If
                ans &= LineMemberCheck(TaoMember.KABE)
                ans &= LineMemberCheck(TaoMember.INWALL)
                ans &= LineMemberCheck(TaoMember.HARI)

            Case Dorlenexprint.Printtype.WindValue
                ans = WindCalcDataCheck()
            Case Dorlenexprint.Printtype.Horizon
                ' Horizon combines the wind data check with the full bearing-wall group above.
                ans = WindCalcDataCheck()
                ans &= JobCalcDataCheck(Dorlenexprint.Printtype.EwallValue)
        End Select
        JobCalcDataCheck = ans
    End Function
    ''' <summary>
    ''' 指定された伏図シリーズを一体とする伏図のチェック
    ''' </summary>
    ''' <param name="printitem"></param>
    ''' <returns></returns>
    Friend Function JobTypeDataCheck(ByVal printitem() As Dorlenexprint.Printtype) As String
        Dim ans As String = ""
        Dim memo As String
        ' Same loop as PrintItemCheck, but it takes the print types directly; each non-empty
        ' result is followed by an extra newline.
        For i As Integer = 0 To printitem.Length - 1
            memo = JobCalcDataCheck(printitem(i))
            If memo <> "" Then
                ans &= memo & ControlChars.NewLine

            End If

        Next
        JobTypeDataCheck = ans
    End Function
    ''' <summary>
    ''' 壁量検討などの風圧力算定チェック
    ''' </summary>
    ''' <returns></returns>
    Friend Function WinJisindCalcCheck(ByVal calc As Boolean) As Boolean
        Dim msg As String
        ' Any wind data problem is shown in a warning dialog and gives False, and no calculation
        ' runs. Otherwise the wind object is created only when calc is True; with calc False and
        ' no object, it returns False. After WindPowerCalc, the result is True only when
        ' WindKaiPowerX at (g_kaisuu, 0) is positive.
        msg = WindCalcDataCheck()
        Dim chk As Boolean
        Dim i As Integer
        If msg <> "" Then
            taomsg.WarningMsgShow(msg, "風圧力データチェック", "閉じる", My.Forms.Taomainin)
            chk = False
        Else
            If g_appdata.g_clswind Is Nothing Then
                If calc Then
                    g_appdata.g_clswind = New Clswind
                Else
                    Return False
                End If
            End If
            g_appdata.g_clswind.WindPowerCalc()
            i = g_appdata.g_clswind.WindKaiPowerX(g_kaisuu, 0)
            chk = (i > 0)
        End If
        Return chk
    End Function
    ''' <summary>
    '''地震壁長さと屋の管面積のチェック
    ''' </summary>
    ''' <returns></returns>
    Friend Function WindCalcDataCheck() As String

        ' Joins the wall length check and the roof plane check. The result is empty only when both
        ' return empty.
        Dim ans As String = WallLengthCheck()
        ''屋根面の有無のチェック
        ans &= YanemenDataCheck()
        If ans = "" Then
        End If
        If ans <> "" Then
            WindCalcDataCheck = ans
        Else
            WindCalcDataCheck = ""
        End If

    End Function
    ''' <summary>
    ''' 部材データの算定開始階を返す
    ''' </summary>
    Friend Function WoodStartKai() As Integer
        ' Returns the first storey number that holds wood members: 1 by default, 2 for STEEL or
        ' RC, and 3 for STEELSTEET or RCSTEEL. EwallExistCheck uses it as the lowest storey it
        ' checks.
        Dim startkai As Integer = 1
        Select Case g_appdata.g_mixstruct
            Case MIXSTRUCT.STEEL, MIXSTRUCT.RC
                startkai = 2
            Case MIXSTRUCT.STEELSTEET, MIXSTRUCT.RCSTEEL
                startkai = 3
        End Select
        WoodStartKai = startkai
    End Function
    ''' <summary>
    ''' 屋根面と地震屋根の面積のチェック
    ''' </summary>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Private Function YanemenDataCheck() As String
        Dim msg As String = ""
        'まず地震屋根面積と屋根面積のチェック
        Dim yae As Integer = g_yanemen.GetLength(0)
        Dim kaiyanemen As Single
        Dim kaiyaneeq As Single
        Dim tmp As String
        Dim yanemengroup As Integer()
        Dim yaneeyvgroup As Integer()
        ' First pass: for each index of g_yanemen's first dimension, the roof plane area must be
        ' at least the seismic roof area, and SingleCompare below 0 means it is smaller. The
        ' storey in the message is the index + 2, so index 0 is reported as 2F. A roof plane area
        ' of 0 is reported as not set instead of smaller.
        For i As Integer = 0 To yae - 1
            kaiyanemen = MemberArea(TaoMember.YANEMEN, i)
            kaiyaneeq = MemberArea(TaoMember.EYANE, i)
            If TaoValue.SingleCompare(kaiyanemen, kaiyaneeq) < 0 Then
                tmp = (i + 2).ToString
                msg &= (i + 2).ToString
                If kaiyanemen > 0 Then
                    msg &= "Fの屋根面が地震屋根の面積より小さい" & ControlChars.NewLine
                Else
                    msg &= "Fの屋根面が設定されていない" & ControlChars.NewLine
                End If
            End If
        Next
        ' Second pass, run only on storeys that have roof planes: both group number lists from
        ' taowind go through GroupNoCheck, and any non-empty result adds the message asking for
        ' consecutive numbers from 1.
        For i As Integer = 0 To g_totalkaisuu - 1
            If MemberArea(TaoMember.YANEMEN, i) > 0 Then

                yanemengroup = taowind.YaneGroup(i, False)
                If taowind.GroupNoCheck(yanemengroup) <> "" Then
                    msg &= (i + 2).ToString & "Fの地震屋根のグループ番号を１からの連続番号としてください" & ControlChars.NewLine
                End If
                yaneeyvgroup = taowind.YanemenGroup(i, False)
                If taowind.GroupNoCheck(yaneeyvgroup) <> "" Then
                    msg &= (i + 2).ToString & "Fの屋根面のグループ番号を１からの連続番号としてください" & ControlChars.NewLine
                End If
            End If
        Next
        YanemenDataCheck = msg
    End Function
    Friend Function MemberWeight(ByVal kaino As Integer) As Integer
        Dim members() As TaoMember = {TaoMember.EYANE, _
                                      TaoMember.EYUKA, _
                                      TaoMember.EBALC, _
                                      TaoMember.TESURI, _
                                      TaoMember.TUMAKABE, _
                                      TaoMember.WLOAD}
        ' Roof, floor, balcony, handrail, gable wall and WLOAD dead loads are read with kaino + 1,
        ' while KABE and INWALL are read with kaino itself. Each load is rounded by CInt before it
        ' is added, so the rounding happens per member type. For kaino 1, the first group uses 2
        ' and the walls use 1.
        Dim kai As Integer = kaino + 1
        Dim kei As Integer = 0
        For i As Integer = 0 To members.Length - 1
            kei += CInt(MemberDeadLoad(kai, members(i)))
        Next
        kai = kaino
        members = {TaoMember.KABE, TaoMember.INWALL}
        For i As Integer = 0 To members.Length - 1
            kei += CInt(MemberDeadLoad(kai, (members(i))))
        Next
        MemberWeight = kei
    End Function
    ''' <summary>
    ''' ツインタワーチェック
    ''' </summary>
    Public Function TwinTowerCheck() As String
        Dim j As Integer
        Dim kai As Integer
        Dim ans As String = ""
        '参照用外形線を求める
        taowind.MakeYukaOutLine()

        ' MakeYukaOutLine runs first because the per-storey check reads the outlines it builds
        ' through KaiYukaOutline. Storeys 1 to g_totalkaisuu are checked. Each storey with a
        ' positive count is recorded as a fatal error under the floor-area heading and is also
        ' included in the returned text.
        kai = g_totalkaisuu

        For i As Integer = 1 To kai
            j = TwinTowerCheck(i)
            If j > 0 Then
                Dim msg As String = i.ToString & "F でツインタワーになっている"

                taoerrcheck.ErrorMsgSet("床面積", clstaoError.ERRTYPE.FATALERR, msg)
                ans &= msg & ControlChars.NewLine
            End If
        Next
        TwinTowerCheck = ans
    End Function
    ''' <summary>
    ''' 指定階の床がツインタワーになっているかをチェックします
    ''' </summary>
    ''' <param name="kaino"></param>
    ''' <returns>重なる数</returns>
    Private Function TwinTowerCheck(ByVal kaino As Integer) As Integer
        Dim i As Integer
        Dim outliney As ArrayList
        outliney = taowind.KaiYukaOutline(kaino)
        ' A storey with no outlines returns 0 before the overlap check, so the helper always gets
        ' at least one outline.
        If outliney.Count = 0 Then Return 0
        i = TwinTowerNakaCheck(outliney)
        Return i
    End Function
    ''' <summary>
    ''' 指定階の床面がツインタワーになっていないかどうかを実蓋中
    ''' </summary>
    ''' <param name="outlinearr"></param>
    ''' <returns>重なる数</returns>
    ''' <remarks></remarks>
    Private Function TwinTowerNakaCheck(ByVal outlinearr As ArrayList) As Integer
        Dim outline1() As PointF
        Dim outline2() As PointF
        Dim as1 As Integer
        ' The first outline is compared with each of the others, and every one for which
        ' PolyOverlap returns 0 adds one to the count. The other outlines are not compared with
        ' each other. For example, with three outlines where only the third returns 0, the result
        ' is 1.
        outline1 = zenteNix.TaoValue.ArrayList2PointF(CType(outlinearr(0), ArrayList), 0)
        Dim tc As Integer = 0
        For as2 As Integer = 1 To outlinearr.Count - 1

            outline2 = zenteNix.TaoValue.ArrayList2PointF(CType(outlinearr(as2), ArrayList), 0)
            as1 = zenteNix.Taogrfx.PolyOverlap(outline1, outline2)
            If as1 = 0 Then
                tc += 1
            End If

        Next
        Return tc
    End Function
    ''' <summary>
    ''' 柱の下に柱がないデータの有無をチェックする
    ''' </summary>
    ''' <returns></returns>
    Friend Function ColmDirectlyUnder() As String
        Dim ans As String = ""
        Dim mar As Single
        ' Walks from the top storey g_kaisuu down to 2. A positive ratio is printed as a
        ' percentage. A ratio of 0, meaning no column has one beneath it, names storey i-1. A
        ' ratio of -1, meaning the storey has no columns, names storey i.
        For i As Integer = g_kaisuu To 2 Step -1
            mar = ColmDirectlyUnder(i)
            If mar > 0 Then
                ans &= i.ToString & "階　：　" & mar.ToString("P") & ControlChars.NewLine
            ElseIf mar = 0 Then
                ans &= (i - 1).ToString & "階に柱が配置されていません" & ControlChars.NewLine
            Else
                ans &= i.ToString & "階に柱が配置されていません" & ControlChars.NewLine
            End If
        Next
        ColmDirectlyUnder = ans
    End Function
    ''' <summary>
    ''' 柱の下に柱がないデータをチェック
    ''' </summary>
    ''' <param name="kaino">対象となる階のindex=階数-1</param>
    ''' <returns> 0:該当する柱の配置なし</returns>
    ''' <remarks></remarks>
    Friend Function ColmDirectlyUnder(ByVal kaino As Integer) As Single
        Dim ans As Single
        Dim total As Integer = 0
        Dim direct As Integer = 0
        ' kaino is a storey number; kai is its array index and smallkai the index of the storey
        ' below.
        Dim kai As Integer = kaino - 1
        Dim smallkai As Integer = kai - 1
        Dim Temhari1 As PointF
        Dim hait1 As Integer
        If kaino > 1 Then
            For i As Integer = 0 To g_colm.GetLength(1) - 1
                Temhari1 = g_colm(kai, i).Pos
                ' Columns are read until the first slot with an X of 0. A column counts as direct
                ' when SearchColm finds a column at the same point on the storey below (a result
                ' of 0 or more).
                If Temhari1.X = 0 Then Exit For
                total += 1
                hait1 = SearchColm(smallkai, Temhari1)

                If hait1 >= 0 Then direct += 1
            Next
        End If
        ' The ratio is direct / total, so 3 columns out of 4 give 0.75. When no columns were
        ' counted, which includes any kaino of 1 or less, the result is -1.
        If total = 0 Then
            ColmDirectlyUnder = -1
        Else
            ans = CSng(direct / total)
            ColmDirectlyUnder = CSng(ans)
        End If
    End Function
    ''' <summary>
    ''' 各階の耐力壁配置の有無をチェックする
    ''' </summary>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Friend Function EwallExistCheck() As String
        Dim ans As String = ""
        ' Checks storeys from g_kaisuu down to WoodStartKai. A storey fails when g_ewall is empty
        ' or its first wall slot has an X of 0. If WoodStartKai is above g_kaisuu, the loop does
        ' not run and the result is empty.
        For i As Integer = g_kaisuu To WoodStartKai() Step -1
            If g_ewall.Length = 0 _
                OrElse g_ewall(i - 1, 0).Pos1.X = 0 Then
                ans &= i.ToString & "階には耐力壁が配置されていません" & ControlChars.NewLine
            End If
        Next

        EwallExistCheck = ans
    End Function
    ''' <summary>
    ''' 耐力壁の直下チェックをリスト化して返す
    ''' </summary>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Friend Function EwallDirectlyUnder() As String
        Dim ans As String = ""
        Dim mar As Single
        Dim temp As String = ""
        ' For each storey from the top down to 2, a positive ratio is printed as a percentage and
        ' followed by the per-wall detail lines returned through temp. Here 0 (no walls on the
        ' storey) names storey i and -1 (walls, but none over lower walls) names storey i-1, which
        ' is the reverse of ColmDirectlyUnder's messages.
        For i As Integer = g_kaisuu To 2 Step -1
            mar = EwallDirectlyUnder(i, temp)
            If mar > 0 Then
                ans &= i.ToString & "階　：　" & mar.ToString("P") & ControlChars.NewLine
                ans &= temp & ControlChars.NewLine
            ElseIf mar = 0 Then
                ans &= i.ToString & "階に耐力壁が配置されていません" & ControlChars.NewLine
            Else
                ans &= (i - 1).ToString & "階に耐力壁が配置されていません" & ControlChars.NewLine
            End If

        Next

        EwallDirectlyUnder = ans
    End Function
    ''' <summary>
    ''' 指定階の耐力壁の直下チェックをする
    ''' </summary>
    ''' <param name="kaino"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Friend Function EwallDirectlyUnder(ByVal kaino As Integer, ByRef ans As String) As Single
        ' Lengths are summed instead of counted. total is the length of every wall on storey
        ' kaino, and direct is the length of those walls that lies over walls on the storey below.
        ' Example: walls of 3.64 and 1.82 where only the first is fully covered give 3.64 / 5.46,
        ' about 0.667.
        Dim total As Single = 0
        Dim direct As Single = 0
        Dim kai As Integer = kaino - 1
        Dim smallkai As Integer = kai - 1
        Dim Temhari1 As PointF
        Dim temhari2 As PointF
        Dim hait1 As Single
        Dim hait2 As Single
        Dim kaiEwalllindex1 As Integer
        ' Format fields: this wall's number, its length, the number of the first lower wall it
        ' overlaps, and the overlap length. When there is no overlap, ? stands in for the lower
        ' wall number.
        Dim kaiMemo As String = "階 No.{0}  L={1}  下階 No.{2}   L={3}"
        ans = ""
        If kaino > 1 Then
            For i As Integer = 0 To g_ewall.GetLength(1) - 1
                Temhari1 = g_ewall(kai, i).Pos1
                If Temhari1.X = 0 Then Exit For
                temhari2 = g_ewall(kai, i).Pos2
                hait1 = TaoValue.PointPointLength(Temhari1, temhari2)
                total += hait1
                ' EwallLapLength sums the overlaps with every lower wall and reports the first
                ' one's number. For example, a 3.64 wall over lower walls of 1.82 and 1.82 adds
                ' 3.64 to direct.
                hait2 = EwallLapLength(smallkai, Temhari1, temhari2, kaiEwalllindex1)

                If hait2 > 0 Then
                    ans &= String.Format(kaiMemo, i + 1, hait1.ToString("0.000"), kaiEwalllindex1 + 1, hait2.ToString("0.000")) & ControlChars.NewLine
                    direct += hait2
                Else
                    ans &= String.Format(kaiMemo, i + 1, hait1.ToString("0.000"), "?", hait2.ToString("0.000")) & ControlChars.NewLine
                End If

            Next

        End If
        ' The totals line is written only when both sums are positive. A total of 0 returns 0, and
        ' walls with no overlap return -1.
        If total > 0 AndAlso direct > 0 Then
            ans &= "階合計長さ = " & total.ToString("0.000") & "  下階合計長さ = " & direct.ToString("0.000") & ControlChars.NewLine
            EwallDirectlyUnder = direct / total
        Else
            If total = 0 Then
                EwallDirectlyUnder = 0
            Else
                If direct = 0 Then
                    EwallDirectlyUnder = -1
                Else

                End If
            End If
        End If
    End Function
    Private Function EwallLapLength(ByVal kaiindex As Integer, ByVal pos1 As PointF, ByVal pos2 As PointF, ByRef index As Integer) As Single
        Dim i As Integer
        Dim spos1 As PointF
        Dim spos2 As PointF
        Dim bpos1 As PointF
        Dim bpos2 As PointF
        Dim lap As Single = 0
        ' index stays -1 when nothing overlaps. Lower walls are scanned until the first slot with
        ' an X of 0, and only a LineOverlapLine result of 1 counts as overlapping, using the
        ' overlap end points bpos1 and bpos2.
        index = -1
        For i = 0 To g_ewall.GetLength(1) - 1
            spos1 = g_ewall(kaiindex, i).Pos1
            If spos1.X = 0 Then Exit For
            spos2 = g_ewall(kaiindex, i).Pos2
            If taogrfx.LineOverlapLine(pos1, pos2, spos1, spos2, bpos1, bpos2) = 1 Then
                lap += CSng(CSng(TaoValue.PointPointLength(bpos1, bpos2)))
                If index < 0 Then index = i
            End If
        Next
        EwallLapLength = lap
    End Function
    ''' <summary>
    ''' 片筋かいにより加力方向別検討をするかどうかの確認
    ''' </summary>
    ''' <param name="maxsa">戻り値加力方向別の両差の最大値</param>
    ''' <returns></returns>
    Friend Function KatasujiCheck(ByRef maxsa As Single) As String
        Dim ans As String
        ' When no one-direction brace exists, the text says so and maxsa keeps the value the
        ' caller passed in.
        If Not KataSujikaiExist() Then
            ans = "片筋かいは存在しないので加力方向別検討は行わない"
        Else
            ''加力方向別の検討をする
            ans = "片筋かいの加力方向別引張・圧縮筋かいの壁長さの最大差" & ControlChars.NewLine & ControlChars.NewLine
            maxsa = 0
            Const MUKI As String = "方向"
            Dim tens1 As Single
            Dim chk As Single
            Dim kabelen(,) As Single
            ' For each storey from the top down, this lists the X and Y brace lengths for the two
            ' loading directions from KatasujikaiLen and their absolute difference. maxsa keeps
            ' the largest difference; for example, 2.5 and 1.0 give 1.5.
            For ki As Integer = g_totalkaisuu - 1 To 0 Step -1
                kabelen = KatasujikaiLen(ki)
                ans &= (ki + 1).ToString & "階" & ControlChars.NewLine
                ans &= "X" & MUKI
                tens1 = Math.Abs(kabelen(0, 0) - kabelen(0, 1))
                ans &= "   加力方向→ = " & taostring.RightAdjust(kabelen(0, 0).ToString("0.000"), 6) _
                    & "　加力方向← = " & taostring.RightAdjust(kabelen(0, 1).ToString("0.000"), 6) _
                    & "　差 = " & tens1.ToString("0.000") & ControlChars.NewLine
                maxsa = Math.Max(maxsa, tens1)
                ans &= "Y" & MUKI
                tens1 = Math.Abs(kabelen(1, 0) - kabelen(1, 1))
                ans &= "   加力方向↑ = " & taostring.RightAdjust(kabelen(1, 0).ToString("0.000"), 6) _
                    & "　加力方向↓ = " & taostring.RightAdjust(kabelen(1, 1).ToString("0.000"), 6) _
                    & "　差 = " & tens1.ToString("0.000") & ControlChars.NewLine
                ans &= ControlChars.NewLine
                maxsa = Math.Max(maxsa, tens1)
            Next
            ' The maximum is rounded to 3 places before it is compared with g_katasujikaivalue.
            ' When it is at or below that limit, a note says the direction-specific study is
            ' skipped; above the limit, nothing is added after the maximum.
            maxsa = CType(Math.Round(maxsa, 3), Single)
            ans &= "最大差 = " & maxsa.ToString("0.000")
            chk = g_appdata.g_katasujikaivalue
            If TaoValue.SingleCompare(maxsa, chk) <= 0 Then
                If maxsa = 0 Then
                    ans &= "　　加力方向別検討をしない"
                Else
                    ans &= "　　差が小さいとして加力方向別検討をしない"
                End If
            End If
        End If
        KatasujiCheck = ans
    End Function
    ''' <summary>
    ''' 片筋かいの存在するかの判定
    ''' </summary>
    ''' <returns></returns>
    Friend Function KataSujikaiExist() As Boolean
        Dim huro As Integer = g_ewall.GetLength(0)
        ' Checks storey numbers 1 to the first dimension of g_ewall and stops at the first storey
        ' that has such a brace. If none is found, the function value stays at its default of
        ' False.
        For kaino As Integer = 1 To huro
            If KaiKataSujikaiExist(kaino) Then
                KataSujikaiExist = True
                Exit For
            End If

        Next
    End Function
    ''' <summary>
    ''' 階数　＋1を階数としてある配列の中での配置データの有無と片筋かいの存在の確認
    ''' </summary>
    ''' <param name="kaino"></param>
    ''' <returns>対象となる階内に片筋かいが存在有＝True</returns>
    ''' <remarks></remarks>
    Private Function KaiKataSujikaiExist(ByVal kaino As Integer) As Boolean
        Dim kaiindex As Integer = kaino - 1
        ' A wall whose B value is 1 or 2 counts. The scan stops at the first slot with an X of 0,
        ' and leaving the loop returns the default False.
        For i As Integer = 0 To g_ewall.GetLength(1) - 1
            If g_ewall(kaiindex, i).Pos1.X = 0 Then Exit For
            If g_ewall(kaiindex, i).B = 1 OrElse g_ewall(kaiindex, i).B = 2 Then
                Return True
            End If
        Next
    End Function
    ''' <summary>
    ''' 片筋かいにより引張りと圧縮の壁長さ合計を求める
    ''' </summary>
    ''' <param name="kaiindex">対象となる階数indexは０スタートと考える</param>
    ''' <returns>戻り値 X方向　+-の両方行う
    ''' Y方向</returns>
    ''' <remarks></remarks>
    Private Function KatasujikaiLen(ByVal kaiindex As Integer) As Single(,)
        ' The result is indexed as (direction, force case): row 0 is X and row 1 is Y. A wall adds
        ' to it only when EwallBraceKubun gives class 1 to 5 and its B is 1 or 2. B is shifted to
        ' 0 or 1 for the KataSujikaiValue lookup.
        Dim huro(1, 1) As Single
        Dim kabevectory As Integer
        Dim beki1 As Integer
        Dim kabeid As Integer
        Dim kubun As Integer
        Dim kabelen As Single
        Dim kabesizen As Single
        Dim kaku2 As Single
        Dim vsin As Single
        Dim hsin As Single
        '壁倍率が1(X)又は2(Y)の片筋
        '方向ごとに別配列
        For i As Integer = 0 To g_ewall.GetLength(1) - 1
            If g_ewall(kaiindex, i).Pos1.X = 0 Then Exit For
            beki1 = CInt(LoadMemberHoukou(g_ewall(kaiindex, i)))
            kabeid = CInt(g_ewall(kaiindex, i).A)
            kabevectory = CInt(g_ewall(kaiindex, i).B)
            kubun = g_appdata.g_clsewall.EwallBraceKubun(kabeid)
            If kubun >= 1 AndAlso kubun <= 5 Then
                If kabevectory = 1 OrElse kabevectory = 2 Then
                    kabevectory -= 1
                    For k1 As Integer = ForceDirection.Non To ForceDirection.TensionBrace
                        kabelen = g_appdata.g_clsewall.KataSujikaiValue(kubun, kabevectory, CInt(k1))
                        ' The looked-up value is multiplied by the wall length from Pos1 to Pos2;
                        ' for example, 0.5 on a 1.82 wall adds 0.91.
                        kabesizen = TaoValue.PointPointLength(g_ewall(kaiindex, i).Pos1, g_ewall(kaiindex, i).Pos2)
                        '"kabelen*kabesizen"kabelenは単位長さ当たりの
                        Dim stokabelen As Single = kabelen * kabesizen
                        ' A LoadMemberHoukou of 2 adds to X and 1 adds to Y. Any other value
                        ' splits the length by the wall's angle using cos² and sin², so a wall at
                        ' 45 degrees adds half to each direction.
                        Select Case beki1
                            Case 2
                                huro(0, k1) += stokabelen
                            Case 1
                                huro(1, k1) += stokabelen
                            Case Else
                                kaku2 = taogrfx.Point2Angle(g_ewall(kaiindex, i).Pos1, g_ewall(kaiindex, i).Pos2, False)
                                vsin = CSng(Math.Sin(kaku2))
                                hsin = CSng(Math.Cos(kaku2))
                                huro(0, k1) += stokabelen * hsin * hsin
                                huro(1, k1) += stokabelen * vsin * vsin
                        End Select
                    Next
                    '長さは単槽且たりの長さなので長さをかける

                End If
            End If

        Next

        KatasujikaiLen = huro
    End Function

    ''' <summary>
    ''' この機能は変更となりました
    ''' </summary>
    ''' <returns></returns>
    Friend Function SujikaiRatioCheck() As String
        ' Creates the shared calc object on first use and returns early when it reports no braces.
        ' Otherwise it runs EWallLenCalc, then SujikaiRatioCalc, then reads the per-storey answers
        ' from g_kaisuu down to 1.
        If g_appdata.g_clscalc Is Nothing Then
            g_appdata.g_clscalc = New Clscalc
        End If
        Dim ans As String = ""
        If Not g_appdata.g_clscalc.SujikaiExist Then
            ans = "筋かいは、配置されていません"
            Return ans
        End If
        g_appdata.g_clscalc.EWallLenCalc()
        g_appdata.g_clscalc.SujikaiRatioCalc()
        For myka As Integer = g_kaisuu To 1 Step -1
            ans &= g_appdata.g_clscalc.SujikaiRatioKaiAns(myka)
        Next
        Return ans
    End Function
    ''' <summary>
    ''' TAOWOOD3チェック
    ''' </summary>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Friend Function TAOWOOD3Check() As String
        Dim ans As String = ""
        ' Only the two TAOWOOD3 application types get a message; every other type returns an empty
        ' string.
        Select Case g_apptype
            Case APPTYPE.TAOWOOD3_HOUSE, APPTYPE.TAOWOOD3_OFFICE
                ans = twwood3check()

        End Select
        Return ans
    End Function
    Private Function twwood3check() As String
        ' Returns the same fixed note about the provisional species list whatever the species
        ' count is.
        If g_appdata.g_clsjyusyu.Count = 0 Then

        End If
        Dim ans As String = "樹種リストを仮登録していますので変更登録のうえ、各部材の樹種プロパティを変更ください"
        Return ans
    End Function
    ''' <summary>
    ''' ５次元制（九首実）で象を転換要求の多角形の部分に適用する場合寸法的に適用不可能なケースなどを
    ''' 探知する
    ''' </summary>
    ''' <param name="poly"></param>
    ''' <param name="memo"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Function KubireTosyutu(ByVal poly() As PointF, ByRef memo As String) As Integer
        ' Sorts a plan by the concave corner indices from PolyInCorner. With 0 corners it returns
        ' 0 with a convex note; with 1 corner it returns that corner's vertex index with an
        ' L-shape note.
        Dim c() As Integer = Taogrfx.PolyInCorner(poly)
        Dim corner As Integer = c.Length
        If corner = 0 OrElse corner = 1 Then
            If corner = 0 Then
                memo = "凸な多角形/矩形"
            Else
                memo = "L型の多角形"
                corner = c(0)

            End If

            Return corner
        End If
        Dim a As Integer = -1
        ' With 2 corners, neighbouring indices return 2 (notch or protrusion). Otherwise Houkou
        ' compares the direction of the edge entering each corner: the same direction returns 3 (T
        ' protrusion) and different directions return 4 (Z notch).
        If corner = 2 Then
            'UかZか突出か
            If c(1) - c(0) = 1 Then
                a = 2
                memo = "凹くびれ/突出"
            Else
                Dim ca1 As Integer = Houkou(poly(c(0) - 1), poly(c(0)))
                Dim ca2 As Integer = Houkou(poly(c(1) - 1), poly(c(1)))
                If ca1 = ca2 Then
                    a = 3
                    memo = "T型突出"
                Else
                    a = 4
                    memo = "Z型くびれ"
                End If
            End If
            Return a
        End If
        Dim modelist As New ArrayList
        If c(0) > 3 Then

        Else

        End If
        ' With an even count above 2, each neighbouring pair of corners gets the same 2, 3 or 4
        ' mode in modelist, while the returned value stays -1 and memo keeps the caller's text.
        If corner Mod 2 = 0 Then
            For i As Integer = 0 To corner - 2
                If c(i + 1) - c(i) = 1 Then
                    modelist.Add(2)
                Else

                    Dim ca1 As Integer = Houkou(poly(c(i) - 1), poly(c(i)))
                    ''実際にほとんどのケースでc（i)=c()のモードは異なるが
                    Dim ca2 As Integer = Houkou(poly(c(i + 1) - 1), poly(c(i + 1)))
                    If ca1 = ca2 Then
                        modelist.Add(3)
                    Else
                        modelist.Add(4)
                    End If
                End If
            Next
        Else

        End If
        Return a
    End Function
    Private Function IrregularLtype(ByVal poly() As PointF, ByVal index As Integer, _
                                    ByRef plan As PolyPlan) As String
        'まずcornerから突出する長さを求める
        Dim p1 As PointF = poly(index)
        Dim p2 As PointF = poly(index + 1)
        Dim l1 As Single = zenteNix.TaoValue.PointPointLength(p1, p2)
        Dim p3() As PointF = Taogrfx.PolyLineCrossPoint(poly, p1, p2)
        Dim l1a As Single
        Dim l1b As Single
        Dim area1 As Single
        Dim lsize As Single
        Dim series1 As Boolean
        If p3.Length > 0 Then

            l1a = TaoValue.PointPointLength(p1, p3(0))
            l1b = TaoValue.PointPointLength(p2, p3(0))
            area1 = l1a * l1
            plan.Lh = l1a
            plan.Lf = l1b
            plan.Ll = l1
            plan.area = area1
            series1 = IrregularPolyTrue(plan)
        End If
        p2 = poly(index - 1)
        Dim l2 As Single = TaoValue.PointPointLength(p1, p2)
        p3 = Taogrfx.PolyLineCrossPoint(poly, p1, p2)
        Dim l2a As Single
        Dim l2b As Single
        Dim area2 As Single
        Dim series2 As Boolean
        If p3.Length > 0 Then
            l2a = TaoValue.PointPointLength(p1, p3(0))
            l2b = TaoValue.PointPointLength(p2, p3(0))
            area2 = l2a * l2
            plan.Lh = l2a
            plan.Lf = l2b
            plan.Ll = l2
            plan.area = area2
            series2 = IrregularPolyTrue(plan)
        End If
        Dim ans As String = "L型突出"
        ' plan is ByRef, so the caller receives the chosen side. If only one side qualifies, that
        ' side is used; if both do, the larger area wins, with ties going to the next-vertex side.
        ' If neither qualifies, the result is empty instead of the L-shape text.
        If series1 AndAlso Not series2 Then
            plan.Lh = l1a
            plan.Lf = l1b
            plan.Ll = l1
            plan.area = area1
        ElseIf Not series1 AndAlso series2 Then
            plan.Lh = l2a
            plan.Lf = l2b
            plan.Ll = l2
            plan.area = area2

        ElseIf series1 AndAlso series2 Then
            lsize = TaoValue.SingleCompare(area1, area2)
            If lsize >= 0 Then
                plan.Lh = l1a
                plan.Lf = l1b
                plan.Ll = l1
                plan.area = area1
            Else
                plan.Lh = l2a
                plan.Lf = l2b
                plan.Ll = l2
                plan.area = area2
            End If

        Else
            ans = ""

        End If
        IrregularLtype = ans


    End Function
    Private Function IrregularUType(ByVal poly() As PointF, ByVal corner() As Integer, _
                                    ByRef plan As polyPlan) As String
        Dim depth As Integer = corner(1) - corner(0)
        '最初のコーナーのまず内側の間隔C,Dを求める
        Dim p0 As PointF
        Dim p1 As PointF
        p0 = poly(corner(0))
        p1 = poly(corner(0) - 1)
        Dim p3() As PointF = zenteNix.Taogrfx.PolyLineCrossPoint(poly, p0, p1)
        ' For each of the two corners, the distance from the corner to where its outer edge line
        ' crosses the polygon is measured. Lh is the mean of the two distances, and area is Lh
        ' times the distance between the corners. For example, widths 4 and 6 give Lh 5, and a
        ' depth of 3 gives an area of 15.
        Dim len16 As Single = TaoValue.PointPointLength(p0, p3(0))
        Dim lenc1 As Single = TaoValue.PointPointLength(p1, p3(0))
        Dim q0 As PointF = poly(corner(1))
        Dim q1 As PointF = poly(corner(1) + 1)
        p3 = Taogrfx.PolyLineCrossPoint(poly, q0, q1)
        Dim len61 As Single = TaoValue.PointPointLength(q0, p3(0))
        Dim len1f As Single = TaoValue.PointPointLength(q1, p3(0))
        Dim depth1 As Single = TaoValue.PointPointLength(p0, q0)
        '面積はまず中央AxDの四角面積を求める
        plan.Lh = (len16 + len61) / 2
        plan.area = plan.Lh * depth1

        '次に片側の突出面積の大きい方を求める
        Dim outp As PointF
        Dim inp As PointF
        Dim outp2 As PointF
        ' Lf takes the smaller of the two far-side distances. Ll is measured from the outer vertex
        ' on the other side to where the line through both corners crosses the polygon.
        If TaoValue.SingleCompare(lenc1, len1f) > 0 Then
            outp = p1
            inp = poly(corner(1))
            outp2 = poly(corner(0))
            plan.Lf = len1f

        Else
            outp = q1
            inp = poly(corner(0))
            outp2 = poly(corner(1))
            plan.Lf = lenc1
        End If
        p3 = zenteNix.Taogrfx.PolyLineCrossPoint(poly, inp, outp2)
        plan.Ll = TaoValue.PointPointLength(outp, p3(0))
        Dim ans As String = "U型くびれ"
        Dim chk As Boolean = IrregularPolyTrue(plan)
        If Not chk Then ans = ""
        Return ans
    End Function
    ''' <summary>
    ''' piroidでJ型とT型の区分け単に書き込むだけにはIrregularPolyが有るので統合できる
    ''' </summary>
    ''' <param name="poly"></param>
    ''' <param name="corner"></param>
    ''' <param name="plan"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Private Function IrregularTType(ByVal poly() As PointF, ByVal corner() As Integer, _
                                    ByRef plan As PolyPlan) As String
        Dim p1 As PointF
        Dim p2 As PointF
        p1 = poly(corner(0))
        p2 = poly(corner(0) + 1)
        ' area is the edge from the first corner to the next vertex multiplied by the distance
        ' between the corners; an edge of 2 with corners 5 apart gives 10. Lh is the corner
        ' distance, Lf the span between the vertices just outside the two corners, and Ll the
        ' first edge.
        Dim len1 As Single = TaoValue.PointPointLength(p1, p2)
        Dim p3 As PointF = poly(corner(1))
        Dim len2 As Single = TaoValue.PointPointLength(p1, p3)
        plan.area = len1 * len2
        p1 = poly(corner(0) - 1)
        p2 = poly(corner(1) + 1)
        Dim len3 As Single = TaoValue.PointPointLength(p1, p2)
        plan.Lh = len2
        plan.Lf = len3
        plan.Ll = len1
        Dim ans As String = "T型突出"
        Dim chk As Boolean = IrregularPolyTrue(plan)
        If Not chk Then
            ans = ""
        Else

        End If
        Return ans
    End Function
    ''' <summary>
    ''' コーナーが1個の5次元邸と考えるとき
    ''' その部位が凹凸なものか
    ''' </summary>
    ''' <param name="poly"></param>
    ''' <param name="corner"></param>
    ''' <param name="plan"></param>
    ''' <returns></returns>
    Public Function IrregularPoly(ByVal poly() As PointF, ByVal corner() As Integer, _
                              ByVal plan As PolyPlan) As Integer
        Dim ans As Integer
        Dim korns As Integer = corner.Length
        Dim maxindex As Integer = zenteNix.Taogrfx.PolyPosMaxIndex(poly)
        ' Returns -1 when PolyPosMaxIndex is 1 or less. Otherwise the helpers are chosen by corner
        ' count and corner gap (1 corner gives L, a gap of 1 gives U, a gap of 3 gives T), their
        ' text stays in kata, and the value returned is the Integer default 0.
        If maxindex <= 1 Then
            ans = -1
        Else
            Dim kata As String
            Select Case korns
                Case 0
                    Select Case maxindex
                        Case 3
                        Case 2
                    End Select
                Case 1
                    kata = IrregularLtype(poly, corner(0), plan)
                Case 2
                    Select Case corner(1) - corner(0)
                        Case 1
                            kata = IrregularUType(poly, corner, plan)
                        Case 2

                        Case 3
                            kata = IrregularTType(poly, corner, plan)
                        Case 4

                        Case Is > 4

                    End Select
                Case Is > 2

            End Select
        End If
        Return ans
    End Function
    ''' <summary>
    ''' ここにきた時は必ず指定の５次元等の条件を与えて　判別するコードで
    ''' </summary>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Private Function IrregularPolyTrue(ByVal plan As PolyPlan) As Boolean
        ' A part counts only when Lh/Lf and Lh/Ll are both below 0.5 and the area is above 14. For
        ' Lh 2, Lf 5, Ll 6 and area 15, the ratios are 0.4 and 0.33, so the result is True. Single
        ' division by zero does not throw, and And evaluates all three terms.
        Dim p1 As Single = plan.Lh / plan.Lf

        Dim p2 As Single = plan.Lh / plan.Ll
        Dim ans As Boolean = TaoValue.SingleCompare(p1, 0.5F) = -1
        ans = ans And TaoValue.SingleCompare(p2, 0.5F) = -1
        ans = ans And TaoValue.SingleCompare(plan.area, 14.0F) = 1
        Return ans
    End Function
    ''' <summary>
    ''' 指定コーナーが凸か凹か　また突出かの判定
    ''' </summary>
    ''' <param name="poly">平面図頂点列</param>
    ''' <param name="c">コーナー配列</param>
    ''' <param name="index">対象コーナー番号</param>
    ''' <returns>値指定</returns>
    ''' <remarks></remarks>
    Public Function KubireTosyutu(ByVal poly() As PointF, ByVal c() As Integer, ByVal index As Integer) As Integer
        'まず凸凹を判定
        Dim cornerp As Integer = c(index)
        ' Reads the corner vertex and the vertex before it. Neither branch assigns a value, so the
        ' function returns the Integer default 0.
        Dim cp0 As PointF = poly(cornerp - 1)
        Dim cp1 As PointF = poly(cornerp)
        If c.Length = 1 Then

        Else

        End If
    End Function
    ''' <summary>
    ''' 実蓋中
    ''' </summary>
    ''' <param name="poly"></param>
    ''' <returns>下記の順序で設定される
    '''
    '''</returns>
    '''　凸型の多角形は頂点をもつ　point
    '''　凹形の多角形は辺を持つ　line
    '''　凸形が突出している→簡易決定
    '''　凹形がくびれている→簡易決定d
    Public Function PolyKubire(ByVal poly() As PointF) As Integer
        Dim h1 As Integer
        Dim hh1 As PointF
        Dim hh2 As PointF
        Dim hh3 As PointF
        Dim hh4 As PointF
        Dim Konvexor() As Integer = zenteNix.taogrfx.PolyInCorner(poly)
        ' Returns 0 at once when PolyInCorner finds no concave corners.
        If Konvexor.Length = 0 Then

            Return 0
        ElseIf Konvexor.Length = 1 Then
        Else


        End If


        ' Pairs of corners whose indices differ by 1 are skipped. For the other pairs, SameHoukou
        ' compares the edges entering each corner and the sign of h1 picks a branch, while the
        ' function value stays the Integer default 0.
        For i As Integer = 0 To Konvexor.Length - 2
            If Konvexor(i + 1) - Konvexor(i) = 1 Then Continue For
            hh1 = poly(Konvexor(i) - 1)
            hh2 = poly(Konvexor(i))
            hh3 = poly(Konvexor(i + 1) - 1)
            hh4 = poly(Konvexor(i + 1))
            h1 = zenteNix.taogrfx.SameHoukou(hh1, hh2, hh3, hh4)


            If h1 > 0 Then

            ElseIf h1 < 0 Then

            End If


        Next

    End Function


End Module
