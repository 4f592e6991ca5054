Option Compare Text
Option Explicit On
Imports System.Text.RegularExpressions
Imports zenteNix
Imports cyvaRia
Partial Public Module taowood4

    'INIファイル
    'モジュール
    'X-Y軸のモジュール１００ｍｍの辞書通芯位置

    '部材情報参照
    Public Function KaiRectMemberArea(ByVal kaino As Integer) As zenteNix.taogrfx.TaoLine
        ' Collects the end points of the floor, roof and balcony rectangle members on one level
        ' and returns their bounding box. pos1 holds the smallest X and Y found and pos2 the
        ' largest, so the two corners need not come from the same member.
        Dim rectmember As TaoMember() = {TaoMember.EYUKA, TaoMember.EYANE, TaoMember.EBALC}
        Dim member As TaoMember
        Dim mdata As TaoRectMember(,)
        Dim fk, pki, upr, acco As Integer
        Dim dp As PointF
        Dim plisx As New List(Of Single)
        Dim plisy As New List(Of Single)
        Dim lnAS As Integer = rectmember.Length - 1
        For j = 0 To lnAS
            member = rectmember(j)
            fk = g_MemberProp(member).FirstKai
            ' Row index into the member table for this level. The first member type uses kaino
            ' minus its FirstKai directly, and the two later types are shifted up by one. Example:
            ' kaino 2 with FirstKai 1 reads row 1 of the floor table but row 2 of the roof and
            ' balcony tables. A negative row means the member type starts above this level, so it
            ' is skipped.
            acco = kaino - fk
            If j > 0 Then
                acco = acco + 1
            End If
            If acco >= 0 Then
                mdata = RectMemberData(member)
                ' UBound with dimension 2 gives the last column of the table, which is the most
                ' entries one level can hold.
                upr = UBound(mdata, 2)
                For i = 0 To upr
                    dp = mdata(acco, i).Pos1
                    ' An entry whose first point has X equal to 0 ends the scan of this row, so
                    ' entries after it are never read.
                    If dp.X = 0 Then
                        Exit For
                    Else
                        ' Each distinct coordinate is stored once. Contains compares Single values
                        ' exactly, and only the smallest and largest values are used afterwards.
                        If plisx.Contains(dp.X) = False Then
                            plisx.Add(dp.X)
                        End If
                        If plisy.Contains(dp.Y) = False Then
                            plisy.Add(dp.Y)
                        End If
                        dp = mdata(acco, i).Pos2
                        If plisx.Contains(dp.X) = False Then
                            plisx.Add(dp.X)
                        End If
                        If plisy.Contains(dp.Y) = False Then
                            plisy.Add(dp.Y)
                        End If
                    End If
                Next
            End If
        Next
        ' After sorting, element 0 is the minimum and the last element is the maximum.
        plisx.Sort()
        plisy.Sort()
        Dim pline As New zenteNix.taogrfx.TaoLine
        '
        If plisx.Count = 0 OrElse plisy.Count = 0 Then
            ' When no member exists on this level, the TaoLine is returned as newly constructed,
            ' with no corners set.
            Return pline
        End If
        dp.X = plisx(0)
        dp.Y = plisy(0)
        pline.pos1 = dp
        pki = plisx.Count
        ' pki - 1 is the last index, so this reads the largest X. The next two lines do the same
        ' for Y.
        dp.X = plisx(pki - 1)
        pki = plisy.Count
        dp.Y = plisy(pki - 1)
        pline.pos2 = dp
        Return pline
    End Function
    '
    Public Function KaiPolyMemberArea(ByVal kaino As Integer) As zenteNix.taogrfx.TaoLine
        ' Uses the same bounding-box search as KaiRectMemberArea, over the polygon floor, roof and
        ' balcony tables. Each entry adds every point of its pos array, and the level-to-row
        ' offset rule is the same.
        Dim rectmember As TaoMember() = {TaoMember.EYUKA3, TaoMember.EYANE3, TaoMember.EBALC3}
        Dim member As TaoMember
        Dim mdata As TaoPolyLoad(,)
        Dim fk, pki, upr, acco As Integer
        Dim ap(), dp As PointF
        Dim plisx As New List(Of Single)
        Dim plisy As New List(Of Single)
        Dim lnAS As Integer = rectmember.Length - 1
        For j = 0 To lnAS
            member = rectmember(j)
            fk = g_MemberProp(member).FirstKai
            acco = kaino - fk
            If j > 0 Then
                acco = acco + 1
            End If
            If acco >= 0 Then
                mdata = PolyMemberData(member)
                upr = UBound(mdata, 2)
                For i = 0 To upr
                    ' An entry with Area 0 ends the row, and entries after it are not read.
                    If mdata(acco, i).Area = 0 Then
                        Exit For
                    Else
                        ap = mdata(acco, i).pos
                        For k = 0 To UBound(ap)
                            dp = ap(k)
                            If plisx.Contains(dp.X) = False Then
                                plisx.Add(dp.X)
                            End If
                            If plisy.Contains(dp.Y) = False Then
                                plisy.Add(dp.Y)
                            End If
                        Next
                    End If
                Next
            End If
        Next
        plisx.Sort()
        plisy.Sort()
        Dim pline As New zenteNix.taogrfx.TaoLine
        '
        If plisx.Count = 0 OrElse plisy.Count = 0 Then
            Return pline
        End If
        dp.X = plisx(0)
        dp.Y = plisy(0)
        pline.pos1 = dp
        pki = plisx.Count
        dp.X = plisx(pki - 1)
        pki = plisy.Count
        dp.Y = plisy(pki - 1)
        pline.pos2 = dp
        Return pline
    End Function


    '始終点座標から通芯を特定
    '　座標位置があいまいなため、2点間を検討して通芯を仮定する
    '　始終点が通芯上にあることを前提としている
    '   つねにX値が先でY値は後の位置座標のみ受け入れる
    '同じ方向ならY
    Friend Function HoukouTime2XYJiku(ByVal pos1 As PointF, ByVal pos2 As PointF) As JikuXY
        Dim th As TaoHoukou
        ' Maps the direction code from HoukouTime onto the axis a start/end pair lies along. Codes
        ' 0, 1, 11, 12 and 5 to 7 give the Y axis, and 2 to 4 and 8 to 10 give the X axis. There
        ' is no Case Else, so any other code leaves without a Return and the function yields the
        ' default JikuXY value.
        th = zenteNix.taogrfx.HoukouTime(pos1, pos2)
        Select Case (th)
            Case 0, 1, 11, 12
                '上-下
                Return JikuXY.YJiku
            Case 2, 3, 4
                '右上
                Return JikuXY.XJiku
            Case 5, 6, 7
                '右下
                Return JikuXY.YJiku
            Case 8, 9, 10
                '左直角
                Return JikuXY.XJiku
        End Select
    End Function

    '配置座標値->位置ー＞通芯名->通芯名からIndexを返す
    '通芯名のましヤター座標を返してみる
    'System.Drawing.PointF(0,0)は?座標（存在しない座標として扱う）
    Public Function JikuNoXPos(ByVal jikuno As Integer) As Single
        '通芯番号を現在のXY開始番号に変換
        Dim jn As Integer = jikuno - g_xybase + 3
        ' Axis numbering starts at g_xybase, which sits at array index 3, so index = number -
        ' g_xybase + 3. Example: with g_xybase 1, axis 4 reads g_xmodule(6).
        Return g_xmodule(jn)
    End Function
    '
    Public Function JikuNoYPos(ByVal jikuno As Integer) As Single
        '通芯番号を現在のXY開始番号に変換
        Dim jn As Integer = jikuno - g_xybase + 3
        ' Same number-to-index conversion as JikuNoXPos, applied to the Y module array.
        Return g_ymodule(jn)
    End Function
    '
    '指定された通芯位置の配列インデックス番号を返す
    Public Function JikuNoX(ByVal Pos As Single) As Integer
        ' Returns the index of the grid line equal to Pos, or of the line just below it when Pos
        ' falls between two lines. Returns -1 when Pos lies outside the array.
        Return SearchJikuNo(JikuXY.XJiku, Pos)
    End Function
    '
    '指定された通芯位置の配列インデックス番号を返す
    Public Function JikuNoY(ByVal Pos As Single) As Integer
        Return SearchJikuNo(JikuXY.YJiku, Pos)
    End Function
    '
    '
    'jiku名称からスパン距離を返す
    Public Function JikuSpanX(ByVal Pos As Single) As Single
        Dim ai As Integer
        ai = JikuNoX(Pos)
        ' ai is an Integer, so this call resolves to the index overload. It returns the span from
        ' the grid line at or below Pos to the next one.
        Return JikuSpanX(ai)
    End Function
    '
    '入力インデックス通芯のスパン距離を返す
    '0000.XX 有効小数点４位数
    Public Function JikuSpanX(ByVal index As Integer) As Single
        ' The span is the gap to the next grid line, so index must be below the last array index.
        ' The difference goes through To45Adust with 4 digits so that spans compare as
        ' four-decimal values.
        Dim sp As Single = g_xmodule(index + 1) - g_xmodule(index)
        Return taoValue.To45Adust(sp, 4)
    End Function
    '
    '
    Public Function JikuSpanY(ByVal Pos As Single) As Single
        Dim ai As Integer
        ai = JikuNoY(Pos)
        Return JikuSpanY(ai)
    End Function
    '
    '入力インデックス通芯のスパン距離を返す
    '0000.XX 有効小数点４位数
    Public Function JikuSpanY(ByVal index As Integer) As Single
        ' Same as the X version over g_ymodule, with the same requirement that index be below the
        ' last entry.
        Dim sp As Single = g_ymodule(index + 1) - g_ymodule(index)
        Return taoValue.To45Adust(sp, 4)
    End Function
    '
    '配置番号から名前を取得する
    Public Function JikuNameX(ByVal index As Integer) As String
        ' Inverse of the number-to-index conversion in JikuNoXPos, so index 3 is named with
        ' g_xybase. Example: g_xybase 1 and index 6 give "X4".
        Dim jn As String = "X" & (index - 3 + g_xybase).ToString
        Return jn
    End Function
    '
    Public Function JikuNameY(ByVal index As Integer) As String
        Dim jn As String = "Y" & (index - 3 + g_xybase).ToString
        Return jn
    End Function
    '
    Public Function JikuName(ByVal xy As JikuXY, ByVal pos As PointF) As String
        If xy = JikuXY.XJiku Then
            ' pos.X is a Single, so this resolves to the coordinate overload of JikuNameX, not the
            ' index overload.
            Return JikuNameX(pos.X)
        Else
            Return JikuNameY(pos.Y)
        End If
    End Function
    '
    Public Function JikuName(ByVal xy As JikuXY, ByVal pos As Single) As String
        If xy = JikuXY.XJiku Then
            ' pos is a Single, so both calls use the coordinate overloads that search the module
            ' arrays.
            Return JikuNameX(pos)
        Else
            Return JikuNameY(pos)
        End If
    End Function
    '
    '座標から通芯Nameを返す
    Public Function JikuNameX(ByVal Pos As Single) As String
        ' A non-positive coordinate is never looked up and is named "?".
        If Pos <= 0 Then
            Return "?"
        End If
        Dim ai As Integer
        Dim jn As String
        Dim mp, dm As Single
        ' Finds the grid line at or below Pos. A position outside the array gives -1, which is
        ' named "?".
        ai = SearchJikuNo(JikuXY.XJiku, Pos)
        If ai < 0 Then
            Return "?"
        End If
        jn = "X" & (ai - 3 + g_xybase).ToString
        dm = g_xmodule(ai)
        mp = Pos - dm
        ' If Pos is off the grid line after its offset is rounded to 4 decimals, an apostrophe is
        ' appended. Example: with g_xybase 1, a Pos strictly between g_xmodule(4) and g_xmodule(5)
        ' gives "X2'", and a Pos equal to g_xmodule(4) gives "X2".
        If taoValue.To45Adust(mp, 4) <> 0 Then
            jn = jn & "'"
        End If
        Return jn
    End Function
    '
    Public Function JikuNameY(ByVal Pos As Single) As String
        If Pos <= 0 Then
            Return "?"
        End If
        Dim ai As Integer
        Dim jn As String
        Dim mp, dm As Single
        ai = SearchJikuNo(JikuXY.YJiku, Pos)
        ' Index 0 is rejected here as well as -1, so a coordinate between the first two Y entries
        ' is also named "?".
        If ai <= 0 Then
            Return "?"
        End If
        jn = "Y" & (ai - 3 + g_xybase).ToString
        dm = g_ymodule(ai)
        mp = Pos - dm
        If taoValue.To45Adust(mp, 4) <> 0 Then
            jn = jn & "'"
        End If
        Return jn
    End Function
    Public Function TooriName(ByVal pos1 As PointF, ByVal pos2 As PointF) As String
        Dim jk As String = ""
        ' A horizontal line is named by the Y grid line it lies on and a vertical line by its X
        ' grid line, both taken from pos1. A single point gives an empty string, and any other
        ' direction value gives both end points as "(X,Y)-(X,Y)".
        Select Case Houkou(pos1, pos2)
            Case TaoHoukou.HoukouRight
                jk = JikuNameY(pos1.Y)
            Case TaoHoukou.HoukouPoint
            Case TaoHoukou.HoukouUP
                jk = JikuNameX(pos1.X)
            Case Else
                jk = "(" & JikuNameX(pos1.X) & "," & JikuNameY(pos1.Y) & ")-"
                jk = jk & "(" & JikuNameX(pos2.X) & "," & JikuNameY(pos2.Y) & ")"
        End Select
        Return jk
    End Function
    Public Function TaoLinePosData(tline As zenteNix.taogrfx.TaoLine) As String
        Dim jk As String
        ' Always writes both corners in the "(X,Y)-(X,Y)" form, whatever the direction. Each value
        ' goes through coordinate naming, so off-grid values carry an apostrophe and non-positive
        ' ones show "?".
        jk = "(" & JikuNameX(tline.pos1.X) & "," & JikuNameY(tline.pos1.Y) & ")-"
        jk = jk & "(" & JikuNameX(tline.pos2.X) & "," & JikuNameY(tline.pos2.Y) & ")"
        Return jk
    End Function
    'XY軸上の点座標番号を返す
    '　通芯上にない場合座標の左右の通芯番号を返す
    Private Function SearchJikuNo(ByVal XY As JikuXY, ByVal Pos As Single) As Integer
        Dim ar() As Single
        ' Any JikuXY value other than X or Y returns -2, which differs from the -1 a failed search
        ' gives.
        Select Case XY
            Case JikuXY.YJiku
                ar = g_ymodule
            Case JikuXY.XJiku
                ar = g_xmodule
            Case Else
                Return -2
        End Select
        Dim ai As Integer
        ' The result is the index of the grid line equal to Pos, or of the line just below it.
        ai = NearBinarySearch(ar, Pos)
        Dim mi As Integer = ModuleIndex(ar, Pos)
        Return ai
    End Function
    '
    '任意の長さの座標軸Modを１００する（正確には１０１）
    '正座標のみ０原点
    'ar(0)=0
    '10->１０mm ==Pos=foot=10 100mm=foot=0.1 1000mm=foot=0.01
    Private Function ModuleIndex(ByVal da() As Single, ByVal pos As Single) As Integer
        ' Scans upward from index 3 and returns the first index whose value is greater than pos,
        ' which is when SingleCompare returns 1. Returns -1 when no entry is greater. Example:
        ' with entries 0,10,20,30,40, both pos 25 and pos 5 give 3, because indexes below 3 are
        ' never examined.
        Dim hk As Integer
        For ai As Integer = 3 To da.Length - 1
            hk = taoValue.SingleCompare(da(ai), pos)
            If hk = 1 Then
                Return ai
            End If
        Next
        Return -1
    End Function
    Friend Function NearBinarySearch(ByVal da() As Single, ByVal s As Single) As Integer
        '配列は昇順に並んでいること
        'sは配列の中にあり一致する値のuインデックスを返す、無い場合は-1
        Dim l As Integer = 0
        Dim u As Integer = da.Length - 1
        Dim m As Integer
        ' Rejects any s below the first element or above the last before searching. This also
        ' guarantees that da(m + 1) exists whenever da(m) < s, because the last element is never
        ' below s.
        Dim soku As Integer = taoValue.SingleCompare(da(0), s)
        If soku = 1 Then
            Return -1
        End If
        soku = taoValue.SingleCompare(da(u), s)
        If soku = -1 Then
            Return -1
        End If
        ' The loop keeps da(l) <= s <= da(u). l only moves to m + 1 after da(m + 1) is checked to
        ' be not above s, and u only moves to an m whose value is above s. When l meets u, that
        ' element equals s and is returned. Example: with da = 0,10,20,30 and s = 25, m = 1 and 20
        ' is not above 25, so l = 2; then m = 2 and 30 is above 25, so 2 is returned.
        Do While Not l > u
            m = Int((l + u) / 2)
            Select Case taoValue.SingleCompare(da(m), s)
                Case 0
                    '一致
                    Return m
                Case -1
                    '配列<s
                    soku = taoValue.SingleCompare(da(m + 1), s)
                    If soku = 1 Then
                        '次に存在する
                        Return m
                    End If
                    l = m + 1
                Case Else
                    ' u takes m rather than m - 1 so that the upper end of the bracket stays at a
                    ' value that is not below s.
                    u = m
            End Select
        Loop
        Return -1
    End Function
    '未使用２０１９１２２４
    ''すでに１００mm単位の場合
    Friend Function ModulePosX(ByVal p As String) As Single
        Dim mp As Single = 0
        Dim tp As Single
        ' Turns axis notation into a coordinate. ModulePosAbsPos splits the text into an axis
        ' number and a fraction, the number becomes an array index as in JikuNoXPos, and the
        ' fraction is applied to the span to the next line. Example: with g_xybase 1, "3.5" gives
        ' g_xmodule(5) plus half its span.
        Dim jn As Integer = ModulePosAbsPos(p, mp)
        jn = jn - g_xybase + 3
        tp = g_xmodule(jn)
        If mp = 0 Then
            Return tp
        End If
        tp = tp + JikuSpanX(jn) * mp
        Return tp
    End Function
    '未使用２０１９１２２４
    ''すでに１００mm単位の場合
    Friend Function ModulePosY(ByVal p As String) As Single
        Dim mp As Single = 0
        Dim tp As Single
        ' Y counterpart of ModulePosX, using the Y module array and its spans.
        Dim jn As Integer = ModulePosAbsPos(p, mp)
        jn = jn - g_xybase + 3
        tp = g_ymodule(jn)
        If mp = 0 Then
            Return tp
        End If
        tp = tp + JikuSpanY(jn) * mp
        Return tp
    End Function
    '位置xx.xxxは当通芯xxに.xxを加算する
    '例外として実数は 0.xxxx とする
    Private Function ModulePosAbsPos(ByVal p As String, ByRef modvalue As Single) As Integer
        ' Accepts three forms, returns the axis number and puts the fraction in modvalue. "n.ddd"
        ' gives n and 0.ddd, "n" gives n and 0, and "n a/b" gives n and a divided by b. Example:
        ' "2.25" and "2 1/4" both return 2 with modvalue 0.25.
        Dim pp As Integer = p.IndexOf(".")
        If pp >= 0 Then
            Dim jk As Integer
            jk = CInt(p.Substring(0, pp))
            ' A trailing dot with nothing after it, as in "5.", gives a fraction of 0. Otherwise
            ' "0" is prefixed so that ".25" parses as 0.25.
            If pp + 1 < p.Length Then
                modvalue = CSng("0" + p.Substring(pp))
            Else
                modvalue = 0
            End If
            Return jk
        End If
        pp = p.IndexOf(" ")
        If pp = -1 Then
            modvalue = 0
            Return taoValue.taoCInt(p)
        End If
        Dim jkj As Integer = CInt(p.Substring(0, pp))
        p = p.Substring(pp + 1)
        pp = p.IndexOf("/")
        ' A space with no slash after it keeps only the axis number.
        If pp = -1 Then
            modvalue = 0
            Return jkj
        End If
        Dim bb As Single
        bb = CSng(p.Substring(pp + 1))
        Dim aa As Single
        aa = CSng(p.Substring(0, pp))
        modvalue = aa / bb
        Return jkj
    End Function
    '位置座標から通芯HeadからのModule１００単位に変換する
    '１月２０１９
    Friend Function AbsPos2ModuleX(ByVal pos As Single) As Single
        ' Inverse of ModulePosX. It finds the grid index at or below pos, divides the offset from
        ' that line by the line's span, and turns the index back into an axis number. Example:
        ' with g_xybase 1, a pos halfway between g_xmodule(5) and g_xmodule(6) gives 3.5. pos must
        ' lie within the grid, since an index of -1 makes the array read fail.
        Dim jk As Integer = JikuNoX(pos)
        Dim jp As Single = JikuNoXPos(jk)
        Dim mm As Single = pos - g_xmodule(jk)
        Dim mp As Single = JikuSpanX(jk)
        mm = mm / mp
        jk = jk - 3 + g_xybase
        Return jk + mm
    End Function
    Friend Function AbsPos2ModuleY(ByVal pos As Single) As Single
        ' Y counterpart of AbsPos2ModuleX, with the same requirement that pos lie within the grid.
        Dim jk As Integer = JikuNoY(pos)
        Dim jp As Single = JikuNoYPos(jk)
        Dim mm As Single = pos - g_ymodule(jk)
        Dim mp As Single = JikuSpanY(jk)
        mm = mm / mp
        jk = jk - 3 + g_xybase
        Return jk + mm
    End Function

    'X方向Module１００単位開始座標ー>終了座標１０１
    Public Sub XmoduleSet(ByVal data As String)
        Dim dp As Single
        ' Rebuilds all 101 X grid positions as even multiples of g_module, rounded to 4 decimals,
        ' before applying the saved spans. Because of this reset, adjustments never accumulate
        ' across calls.
        ReDim g_xmodule(100)
        For ai As Integer = 0 To 100
            g_xmodule(ai) = taoValue.To45Adust(g_module * ai, 4)
        Next
        '既存データなしならＭｏｄｕｌｅでスタート
        If data = "" Then
            Exit Sub
        End If
        'データがある場合
        'データがXXXの場合にはXXXを開始と考える
        Dim jk() As String
        Dim bnm As Integer
        jk = Split(data, ",", -1, CompareMethod.Text)
        ' data holds comma-separated index,span pairs. Each pair shifts every entry after index by
        ' span minus g_module, so the gap from index to index + 1 becomes that span and later gaps
        ' keep their own widths. Example: g_module 10 with "3,15" gives 30 at index 3, 45 at 4 and
        ' 55 at 5. A trailing unpaired element is skipped by the loop bound.
        For ai As Integer = 0 To jk.Length - 2 Step 2
            bnm = taoValue.taoCInt(jk(ai))
            dp = taoValue.To45Adust(CSng(jk(ai + 1)) - g_module, 4)
            For bi As Integer = bnm + 1 To 100
                g_xmodule(bi) += dp
            Next
        Next
    End Sub
    '
    Public Function XmoduleData() As String
        ' Inverse of XmoduleSet. It emits an index,span pair, with the span to four decimals, for
        ' each gap that differs from g_module under SingleCompare, and an even grid yields an
        ' empty string. Example: the grid from "3,15" with g_module 10 gives "3,15.0000".
        Dim dif As Single
        Dim ret As String = ""
        For ai As Integer = 0 To g_xmodule.Length - 2
            dif = g_xmodule(ai + 1) - g_xmodule(ai)
            If taoValue.SingleCompare(dif, g_module) <> 0 Then
                If ret <> "" Then
                    ret = ret & ","
                End If
                ret = ret & ai.ToString & "," & dif.ToString("0.0000")
            End If
        Next
        Return ret
    End Function
    'Y方向Module１００単位開始座標ー>終了座標１０１
    Public Sub YmoduleSet(ByVal data As String)
        Dim dp As Single
        ' Same rebuild as XmoduleSet for the Y grid, except that the shift for each pair is
        ' applied without To45Adust rounding.
        ReDim g_ymodule(100)
        For ai As Integer = 0 To 100
            g_ymodule(ai) = taoValue.To45Adust(g_module * ai, 4)
        Next
        '既存データなしならＭｏｄｕｌｅでスタート
        If data = "" Then
            Exit Sub
        End If
        'データがある場合
        'データがXXXの場合にはXXXを開始と考える
        Dim jk() As String
        Dim bnm As Integer
        jk = Split(data, ",", -1, CompareMethod.Text)
        For ai As Integer = 0 To jk.Length - 2 Step 2
            bnm = taoValue.taoCInt(jk(ai))
            dp = CSng(jk(ai + 1)) - g_module
            For bi As Integer = bnm + 1 To 100
                g_ymodule(bi) += dp
            Next
        Next
    End Sub
    ''' <summary>
    ''' Y counterpart of XmoduleData, producing the string that YmoduleSet reads.
    ''' </summary>
    Public Function YmoduleData() As String
        Dim dif As Single
        Dim ret As String = ""
        For ai As Integer = 0 To g_ymodule.Length - 2
            dif = g_ymodule(ai + 1) - g_ymodule(ai)
            If taoValue.SingleCompare(dif, g_module) <> 0 Then
                If ret <> "" Then
                    ret = ret & ","
                End If
                ret = ret & ai.ToString & "," & dif.ToString("0.0000")
            End If
        Next
        Return ret
    End Function
    '
    '
    Friend Function XYHoukou2JikuXY(ByVal xy As XYHoukou) As JikuXY
        ' A line running in the X direction lies on a Y grid line, so the direction maps to the
        ' crossing axis. Every other value gives the X axis.
        If xy = XYHoukou.XHoukou Then
            Return JikuXY.YJiku
        End If
        Return JikuXY.XJiku
    End Function
    '
    Friend Function JikuXY2XYHoukou(ByVal jiku As JikuXY) As XYHoukou
        ' Reverse mapping: an X grid line runs in the Y direction, and any other value gives the X
        ' direction.
        If jiku = JikuXY.XJiku Then
            Return XYHoukou.YHoukou
        End If
        Return XYHoukou.XHoukou
    End Function
    '
    Friend Function XYTooRi2XYHoukou(ByVal toori As XYTooRi) As XYHoukou
        ' Xtoori maps to the Y direction and every other value to X, matching JikuXY2XYHoukou.
        If toori = XYTooRi.Xtoori Then
            Return XYHoukou.YHoukou
        End If
        Return XYHoukou.XHoukou
    End Function
    '
    'utype As taovalue.VUnitType = NewUnitType.MM, point=.xmmm
    Friend Function PosChange(ByVal pos() As String, ByVal orgtype As Integer,
                              ByVal change As Integer) As String()
        Dim tpos() As String = pos
        Dim dpos() As Single
        Dim dp As Single
        ' When the two codes are equal, the input array itself is returned. The codes are compared
        ' as plain integers.
        If orgtype = change Then
            Return tpos
        End If
        dpos = taoValue.taoCSng(tpos)
        ' Offset between MM and Enshu values: three module widths, which is the even position of
        ' index 3, where axis numbering starts. MM = Enshu + dp. Example: g_module 10 gives dp 30,
        ' so Enshu 5 becomes MM 35.
        dp = 3 * g_module
        Select Case change
            Case taoRegister.NewUnitType.MM
                Select Case orgtype
                    Case taoRegister.OldUnitType.Enshu
                        For j As Integer = 0 To dpos.Length - 1
                            dpos(j) += dp
                        Next
                        tpos = taoValue.SingleArr2StringArr(dpos)
                    Case taoRegister.OldUnitType.Coordinate
                        ' Coordinate values come as x,y pairs in axis notation. They are parsed
                        ' from the original strings through ModulePosX/Y, because a form such as
                        ' "2 1/4" carries its fraction in the text. The array must hold an even
                        ' number of entries.
                        For j As Integer = 0 To dpos.Length - 1 Step 2
                            dpos(j) = ModulePosX(tpos(j))
                            dpos(j + 1) = ModulePosY(tpos(j + 1))
                        Next
                        tpos = taoValue.SingleArr2StringArr(dpos)
                End Select
            Case taoRegister.NewUnitType.EnshuEn
                Select Case orgtype
                    Case taoRegister.OldUnitType.MM
                        For j As Integer = 0 To dpos.Length - 1
                            dpos(j) = dpos(j) - dp
                        Next
                        tpos = taoValue.SingleArr2StringArr(dpos)
                    Case taoRegister.OldUnitType.Coordinate
                        For j As Integer = 0 To dpos.Length - 1 Step 2
                            ' Axis notation is first resolved to MM and then shifted down by dp.
                            dpos(j) = ModulePosX(tpos(j)) - dp
                            dpos(j + 1) = ModulePosY(tpos(j + 1)) - dp
                        Next
                        tpos = taoValue.SingleArr2StringArr(dpos)
                End Select
            Case taoRegister.NewUnitType.Coordinate
                Select Case orgtype
                    Case taoRegister.OldUnitType.MM
                        For j As Integer = 0 To dpos.Length - 1 Step 2
                            ' MM pairs become axis notation such as 3.5 through AbsPos2ModuleX/Y,
                            ' so each value must lie within the module grid.
                            dpos(j) = AbsPos2ModuleX(dpos(j))
                            dpos(j + 1) = AbsPos2ModuleY(dpos(j + 1))
                        Next
                        tpos = taoValue.SingleArr2StringArr(dpos)
                    Case taoRegister.OldUnitType.Enshu
                        For j As Integer = 0 To dpos.Length - 1 Step 2
                            ' Enshu values are first shifted up by dp to MM, then converted.
                            dpos(j) = AbsPos2ModuleX(dpos(j) + dp)
                            dpos(j + 1) = AbsPos2ModuleY(dpos(j + 1) + dp)
                        Next
                        tpos = taoValue.SingleArr2StringArr(dpos)
                End Select
        End Select
        ' Any combination without a case returns tpos still holding the original strings.
        Return tpos
    End Function
    '
    Public Function AppVersion() As String
        Dim ver As String
        ver = System.Windows.Forms.Application.ProductVersion
        ' Drops the last dot-separated part of the product version, so a.b.c.d becomes "Version
        ' a.b.c". A version with no dot after its first character is kept whole.
        Dim ai As Integer = ver.LastIndexOf(".")
        If ai > 0 Then
            ver = ver.Substring(0, ai)
        End If
        AppVersion = "Version " & ver
    End Function
    Public Sub MyAppPath()
        Dim apppath As String = System.Windows.Forms.Application.StartupPath
        ' When the startup path contains \bin\ (case ignored) after its first character,
        ' everything from there on is cut, so g_apppath becomes the folder above bin. g_appinifile
        ' is built last because it needs both g_apppath and g_apptitle.
        Dim ai As Integer = apppath.IndexOf("\bin\", StringComparison.OrdinalIgnoreCase)
        If ai > 0 Then
            g_apppath = apppath.Substring(0, ai)
        Else
            g_apppath = apppath
        End If
        g_apptitle = GetAssemblyTile()
        g_appinifile = g_apppath & "\" & g_apptitle & ".ini"
    End Sub


    '作業フォルダー作成
    '立ち上げた拾われているプロジェクトフォルダーはルートフォルダーの下にある
    '他のルートフォルダーが分かるか　%Common App DataFolder%\プロジェクト名
    Friend Sub AppWorkFolder()
        Dim rtf, wf As String
        ' The default work folder sits under g_apppath, so MyAppPath must run first. It is used
        ' when the option folder setting is empty.
        rtf = g_apppath & "\work"
        wf = taofile.OptionFolder(TaoFileType.taoWorkFile)
        '空なら既定にする
        If wf = "" Then
            wf = rtf
        End If
        '存在を保障
        If IO.Directory.Exists(wf) = False Then
            Dim kj As String
            ' A missing folder is created, and any non-empty text returned by MakeDir is shown as
            ' a warning. An existing folder is emptied with DirEmpty instead. g_workdir is set in
            ' both cases, including when creation reported a message.
            kj = taofilesys.MakeDir(wf)
            If kj <> "" Then
                taomsg.WarningMsgShow(kj, "作業用フォルダー作成", "閉じる", My.Forms.Taomainin)
            End If
        Else
            taofilesys.DirEmpty(wf)
        End If
        g_workdir = wf
    End Sub
    'バックアップファイル一覧
    Friend Function BackUpuFolderFileExist() As String()
        Dim bff As String = taofile.OptionFolder(TaoFileType.taoBackupfile)
        Dim afile() As String
        ' Lists only the files directly inside the backup option folder, not those in subfolders.
        afile = taofilesys.GetFiles(bff, "*", IO.SearchOption.TopDirectoryOnly)
        Return afile
    End Function
    'バックアップファイル一覧
    '作成タイムスタンプはバックアップファイル名の後半
    Friend Function BackUpDiffDelete(ByVal dayes As Integer) As String()
        Dim bff As String = taofile.OptionFolder(TaoFileType.taoBackupfile)
        Dim orgr() As String = taofilesys.GetFiles(bff, "*", IO.SearchOption.TopDirectoryOnly)
        Dim failf As Integer = orgr.Length
        Dim orgt As Date
        Dim accs As Long
        Dim succf(-1) As String
        Dim lims As Integer = 0
        Dim dsp(-1) As Long
        '
        Array.Sort(orgr)
        For ai As Integer = 0 To orgr.Length - 1
            orgt = taofilesys.FileLastWriteTime(orgr(ai))
            ' Age is the DateDiff count of day boundaries between the last write and now. Files
            ' older than dayes are passed to FileRecycleDelete, and the rest are kept. Example:
            ' with dayes 30, a file 30 days old is kept and one 31 days old is deleted.
            accs = DateDiff(DateInterval.Day, orgt, Now)
            If accs > dayes Then
                taofilesys.FileRecycleDelete(orgr(ai))
                failf = failf - 1
            Else
                ' Kept names and their ages are appended together, so index i in succf and in dsp
                ' describes the same file.
                ReDim Preserve succf(lims)
                succf(lims) = orgr(ai)
                ReDim Preserve dsp(lims)
                dsp(lims) = accs
                lims = lims + 1
            End If
        Next
        ' Reorders the kept names by age, youngest first. The earlier name sort fixes the order
        ' the files are visited in.
        FileDiffSort(dsp, succf)
        Return succf
    End Function
    Private Sub FileDiffSort(ByRef dif() As Long, ByRef file() As String)
        Dim bkm As Integer
        Dim bkd As Long
        ' Selection sort on ages, smallest first. Each swap also moves the matching file name, so
        ' the two ByRef arrays stay aligned. The strict > picks the first of equal minimums.
        For ai As Integer = 0 To dif.Length - 2
            bkm = ai
            bkd = dif(ai)
            For aj As Integer = ai + 1 To dif.Length - 1
                If bkd > dif(aj) Then
                    bkd = dif(aj)
                    bkm = aj
                End If
            Next
            If bkm > ai Then
                taoValue.Swap(file(bkm), file(ai))
                taoValue.Swap(dif(bkm), dif(ai))
            End If
        Next
    End Sub
    Private Function SameBackUp5(ByVal files() As String) As String()
        ' Pattern for an eight-digit group, a space and a six-digit group. Removing it leaves the
        ' part of the name that is compared between files.
        Dim kizionly As String = "\d{8} \d{6}"
        Dim mae, con As String
        Dim lnas As Integer = files.Length - 1
        Dim backflis As New ArrayList '削除アイテム番号
        Dim delfli As New ArrayList  '削除アイテム
        Dim sakjk As New ArrayList  '残して削除アイテム
        Dim rte() As String

        ' Groups names that are equal once the digit stamp is removed and keeps at most five names
        ' from each group. backflis holds indexes already placed in a group so they are not
        ' compared again, delfli holds the current group, and sakjk collects the names kept.
        For kk As Integer = 0 To lnas
            mae = files(kk)
            If backflis.Contains(kk) = False Then
                mae = Regex.Replace(mae, kizionly, "")
                For jk As Integer = kk + 1 To lnas
                    con = files(jk)
                    If backflis.Contains(jk) = False Then
                        con = Regex.Replace(con, kizionly, "")
                        ' Option Compare Text makes this string comparison case-insensitive.
                        If con = mae Then
                            If delfli.Contains(files(kk)) = False Then
                                delfli.Add(files(kk))
                                If backflis.Contains(kk) = False Then
                                    backflis.Add(kk)
                                End If
                            End If
                            delfli.Add(files(jk))
                            backflis.Add(jk)
                        End If
                    End If
                Next
                If delfli.Count > 1 Then
                    Dim strt As Integer
                    ' For a group, the names are sorted and the five that sort last are kept, or
                    ' all of them if there are fewer than five. Example: seven copies keep the
                    ' five that sort highest.
                    strt = delfli.Count - 5
                    delfli.Sort()
                    If strt < 0 Then
                        strt = 0
                    End If
                    For hi As Integer = delfli.Count - 1 To strt Step -1
                        sakjk.Add(delfli.Item(hi))
                    Next
                Else
                    ' A file that matches no other name is kept as it is.
                    If delfli.Count = 0 Then
                        If backflis.Contains(kk) = False Then
                            backflis.Add(kk)
                            sakjk.Add(files(kk))
                        End If
                    Else
                        sakjk.Add(delfli.Item(0))
                    End If
                End If
                delfli = New ArrayList
            End If
        Next
        ' With exactly one file, the input names are copied back unchanged. With no files, the
        ' else branch returns an empty array because sakjk is empty.
        If lnas = 0 AndAlso files.Length > 0 Then
            lnas = files.Length - 1
            ReDim rte(lnas)
            For jk As Integer = 0 To lnas
                rte(jk) = files(jk)
            Next
        Else
            lnas = sakjk.Count
            ReDim rte(lnas - 1)
            For jk As Integer = 0 To lnas - 1
                rte(jk) = sakjk(jk)
            Next
        End If
        Return rte
    End Function

    'バックアップファイル名から日 年：月：日 時：分：秒に変換
    Private Function DateStringToDateTime(ByVal backupdate As String) As Date
        ' Expects the stamp at the start as eight date digits, a space and six time digits, and
        ' rebuilds it as "yyyy/MM/dd HH:mm:ss" for Date.Parse. The third Substring takes the day,
        ' the space and the hour together.
        Dim dd As String = backupdate.Substring(0, 4) & "/"
        dd = dd & backupdate.Substring(4, 2) & "/"
        dd = dd & backupdate.Substring(6, 5) & ":"
        dd = dd & backupdate.Substring(11, 2) & ":"
        dd = dd & backupdate.Substring(13, 2)
        Dim udd As Date = Date.Parse(dd)
        Return udd
    End Function

    Friend Sub FinishBuiInit()
        ' Fills nine entries, indexes 0 to 8. Their order decides which entry FinishBuiName2Finish
        ' finds first.
        ReDim g_finishbui(8)
        g_finishbui(0).Name = "屋根"
        g_finishbui(0).Finish = TaoFinish.FinishRoof
        g_finishbui(1).Name = "床"
        g_finishbui(1).Finish = TaoFinish.FinishFlor
        g_finishbui(2).Name = "バルコニー"
        g_finishbui(2).Finish = TaoFinish.FinishBalc
        g_finishbui(3).Name = "外壁・手摺・補助壁"
        g_finishbui(3).Finish = TaoFinish.FinishWall
        g_finishbui(4).Name = "内壁"
        g_finishbui(4).Finish = TaoFinish.FinishInwall
        g_finishbui(5).Name = "天井"
        g_finishbui(5).Finish = TaoFinish.FinishCeiling
        g_finishbui(6).Name = "線分布荷重"
        g_finishbui(6).Finish = TaoFinish.FinishWload
        g_finishbui(7).Name = "集中荷重"
        g_finishbui(7).Finish = TaoFinish.FinishPLoad
        g_finishbui(8).Name = "面分布荷重"
        g_finishbui(8).Finish = TaoFinish.FinishMemLoad
    End Sub
    Public Function FinishBuiName2Finish(ByVal buiname As String) As TaoFinish
        Dim ai As Integer
        Dim fnm As String
        For bi As Integer = 0 To g_finishbui.Length - 1
            fnm = g_finishbui(bi).Name
            ' Returns the first entry whose name contains buiname, ignoring case, so partial names
            ' match. Returns Non when none matches. Example: "手摺" finds entry 3.
            ai = fnm.IndexOf(buiname, StringComparison.OrdinalIgnoreCase)
            If ai >= 0 Then
                Return g_finishbui(bi).Finish
            End If
        Next
        Return TaoFinish.Non
    End Function
    Friend Sub MessageFormShow(ByVal title As String, ByVal s As String, ByVal owner As Form,
                               Optional ByVal modal As Boolean = False)

        Dim fmsg As New Frmmsg(title, s)
        ' A modeless form stays open after this returns. A modal form is disposed once ShowDialog
        ' returns, since forms shown with ShowDialog are not disposed when they close.
        If modal = False Then
            fmsg.Show(owner)
        Else
            fmsg.ShowDialog(owner)
            fmsg.Dispose()
        End If
    End Sub

    Friend Function RegApp() As Integer
        Dim s As String
        s = g_appini.GetIniString("AppReg", "AppName", "", g_appinifile)
        ' Reads AppName from the AppReg section of the ini file and maps the four known names to 1
        ' to 4, with anything else giving 0. Option Compare Text makes the Select Case match
        ' ignore case.
        Select Case s
            Case "TWZAIRAI"
                Return 1
            Case "TWHINKAKU"
                Return 2
            Case "J-WOOD"
                Return 3
            Case "TWWOOD"
                Return 4
        End Select
        Return 0
    End Function
    '
    Friend Function RegAppName() As String
        Dim ai As Integer = RegApp()
        If ai > 0 Then
            ' RegApp codes start at 1, while taoAppTopName is indexed from 0.
            Return taoAppTopName(ai - 1)
        End If
        Return ""
    End Function
    '
    'ライセンス認証による有効期限チェックを無効にする
    Friend Function SkipLicenceIndex() As Integer
        Dim s As String = ""
        ' Same mapping as RegApp, applied to the AppSkip key, whose values carry a -SKIP suffix.
        ' Returns 0 when none matches.
        s = g_appini.GetIniString("AppReg", "AppSkip", s, g_appinifile)
        Select Case s
            Case "TWZAIRAI-SKIP"
                Return 1
            Case "TWHINKAKU-SKIP"
                Return 2
            Case "J-WOOD-SKIP"
                Return 3
            Case "TWWOOD-SKIP"
                Return 4
        End Select
        Return 0
    End Function

End Module
