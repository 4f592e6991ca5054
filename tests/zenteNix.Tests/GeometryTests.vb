Imports zenteNix.taogrfx

''' <summary>
''' These tests cover zenteNix polygon, line and ellipse geometry, the custom message box, and the
''' taostring wrapping helpers. Each case is checked against hand-worked numbers.
''' </summary>
Public Class GeometryTests
    Private Shared Function P(x As Single, y As Single) As PointF
        Return New PointF(x, y)
    End Function

    ' L字: 4x2 の下部 + 2x3 の上部 = 14、直交多角形は割取り法で式が2項になる
    ' （割取りの線は x = 0〜1000 / y = 0〜1000 なので、図形は正の座標に置く）
    <Fact>
    Public Sub AreaByType_LShapeAndTrapezoid()
        Dim l() As PointF = {P(10, 10), P(14, 10), P(14, 12), P(12, 12), P(12, 15), P(10, 15), P(10, 10)}
        Dim siki As String = ""
        Assert.Equal(TaoPolyType.ORTHO, PolyType(l))
        ' The ByRef siki receives the text of the area formula. For an orthogonal shape it joins
        ' one term per cut piece, which is why " + " appears.
        Assert.Equal(14.0F, PolyArea(l, siki), 3)
        Assert.Contains(" + ", siki)
        ' 長方形は RECT（オフセット変形は矩形部材として戻す）
        Assert.Equal(TaoPolyType.RECT, PolyType({P(10, 10), P(14, 10), P(14, 12), P(10, 12), P(10, 10)}))

        ' 台形 (6 + 3) * 3 / 2 = 13.5、第1線と第3線が平行
        Dim t() As PointF = {P(10, 10), P(16, 10), P(14, 13), P(11, 13), P(10, 10)}
        Assert.Equal(TaoPolyType.Trapezoid13, PolyType(t))
        Assert.Equal(13.5F, PolyArea(t, siki), 3)
        ' The bottom edge runs from x 10 to 16 (6) and the top edge from x 14 to 11 (3), with a
        ' height of 3. Each length is written with three decimals.
        Assert.Equal("( 6.000 + 3.000 ) * 3.000 / 2", siki)
    End Sub

    <Fact>
    Public Sub LineCross_AndPointClassification()
        ' (0,0)-(2,2) と (0,2)-(2,0) は中点 (1,1) で交わる
        Dim cp As PointF
        Assert.Equal(TaoLINEPOINT.LP_CENTER, LineCrossPoint(P(0, 0), P(2, 2), P(0, 2), P(2, 0), cp, 4))
        ' The ByRef cp returns the crossing point. Here it is (1,1), the midpoint of both
        ' segments.
        Assert.Equal(P(1, 1), cp)
        ' 平行線
        Assert.Equal(TaoLINEPOINT.TaoParall, LineCrossPoint(P(0, 0), P(2, 0), P(0, 1), P(2, 1), cp, 4))
        ' 線の終点上の点は LP_END（DORLENEXの NOT_ON_LINE / Cross_Pos2_End）
        Assert.Equal(TaoLINEPOINT.NOT_ON_LINE, P(0, 0).LineAndPoint(P(4, 0), P(4, 0)))
        ' (1,1) は (0,0)-(4,0) の左側、始点寄り: LP_FIRSTMID + LP_LEFT
        Assert.Equal(TaoLINEPOINT.LP_FIRSTMID + TaoLINEPOINT.LP_LEFT, LineAndPoint(P(0, 0), P(4, 0), P(1, 1)))
        ' 延長線上
        Assert.Equal(TaoLINEPOINT.OUTLINEP2, LineAndPoint(P(0, 0), P(4, 0), P(6, 0)))
    End Sub

    <Fact>
    Public Sub OffsetPolygon_SquareGrowsByOne()
        Dim sq() As PointF = {P(0, 0), P(4, 0), P(4, 4), P(0, 4), P(0, 0)}
        ' Every edge of the 4×4 square moves outward by 1, giving a 6×6 square of area 36.
        Dim off() As PointF = OffSetPoly(sq, 1)
        Assert.Equal({P(-1, -1), P(5, -1), P(5, 5), P(-1, 5), P(-1, -1)}, off)
        Assert.Equal(36.0F, PolyArea(off), 3)
    End Sub

    ' 10x10 の中に 2x2 の中抜け: 包含は Include、向きを逆にした穴の符号付き面積で 100 - 4
    <Fact>
    Public Sub PolygonWithHole()
        Dim outer() As PointF = {P(0, 0), P(10, 0), P(10, 10), P(0, 10), P(0, 0)}
        Dim hole() As PointF = {P(4, 4), P(4, 6), P(6, 6), P(6, 4), P(4, 4)}
        ' The first argument is the container and the second the candidate. The hole lies fully
        ' within the outer square, so the result is Include.
        Assert.Equal(TaoInclusion.Include, PolyInclusion(outer, hole))
        ' With False the area keeps its sign. The outer square, listed counter-clockwise, gives
        ' +100, and the hole, listed clockwise, gives −4.
        Assert.Equal(96.0F, PolyArea(outer, False) + PolyArea(hole, False), 3)
    End Sub

    <Fact>
    Public Sub AngleConversion()
        Assert.Equal(90.0F, RadianToDegree(CSng(Math.PI / 2)), 3)
        Assert.Equal(CSng(Math.PI), DegreeToRadian(180), 5)
        ' The angle from (0,0) to (−1,1) is atan2(1, −1), which is 135°. It is returned in degrees
        ' here.
        Assert.Equal(135.0F, Point2Angle(P(0, 0), P(-1, 1), True), 3)
    End Sub

    ' 凹角が同じ線上に3つ（切欠き1つと段1つ）: 凸多角形3つに分かれ、面積の和は元の 12 + 2 + 4 = 18
    <Fact>
    Public Sub InCornerCut_ThreeCornersOnOneLine()
        Dim poly() As PointF = {P(10, 10), P(16, 10), P(16, 12), P(14, 12), P(14, 14), P(13, 14), P(13, 12), P(12, 12), P(12, 14), P(10, 14), P(10, 10)}
        ' The result is an ArrayList of point lists, and ArrayList2PointF turns entry i into a
        ' PointF array. Summing their areas checks that the cut neither loses nor overlaps any
        ' area.
        Dim parts As ArrayList = PolyInCornerCut(poly)
        Assert.Equal(3, parts.Count)
        Dim sum As Single = 0
        For i As Integer = 0 To parts.Count - 1
            sum += PolyArea(taovalue.ArrayList2PointF(parts, i))
        Next
        Assert.Equal(18.0F, sum, 3)
    End Sub

    ' 楕円と直線: 円 r=5 に (3,4) で接する 3x+4y=25、中心を y に 10 ずらすと接点も (3,14)
    <Fact>
    Public Sub LineEllipseCross_TangentAndCentreOffset()
        Dim cp() As PointF = Nothing
        ' The line through (3,4) and (7,1) is 3x+4y=25. It touches the radius-5 circle only at
        ' (3,4), so the count is 1.
        Assert.Equal(1, LineEllipseCrossPoint(P(3, 4), P(7, 1), P(0, 0), 5, 5, cp))
        Assert.Equal(P(3, 4), cp(0))
        Assert.Equal(1, LineEllipseCrossPoint(P(3, 14), P(7, 11), P(0, 10), 5, 5, cp))
        Assert.Equal(P(3, 14), cp(0))
        ' y = x + 5 は中心 (0,10) の円と (5,10)・(0,5) で交わる
        Assert.Equal(2, LineEllipseCrossPoint(P(0, 5), P(10, 15), P(0, 10), 5, 5, cp))
        Assert.Equal({P(5, 10), P(0, 5)}, cp)
    End Sub

    ' 中心を通る斜めの線: (0,0)-(3,4) は r=5 の円と (3,4)・(-3,-4) で交わる
    <Fact>
    Public Sub LineEllipseCross_LineThroughCentre()
        Dim cp() As PointF = Nothing
        ' The line passes through the centre, so it meets the circle at the two ends of a
        ' diameter. Only the Y values are checked, within a tolerance.
        Assert.Equal(2, LineEllipseCrossPoint(P(0, 0), P(3, 4), P(0, 0), 5, 5, cp))
        Assert.Equal(4.0F, cp(0).Y, 3)
        Assert.Equal(-4.0F, cp(1).Y, 3)
    End Sub

    ' 10x10 の正方形から右半分を引くと左半分 5x10 が残る
    <Fact>
    Public Sub PolyRest_SquareMinusRightHalf()
        Dim sq() As PointF = {P(10, 10), P(20, 10), P(20, 20), P(10, 20), P(10, 10)}
        Dim half() As PointF = {P(15, 10), P(20, 10), P(20, 20), P(15, 20), P(15, 10)}
        ' PolyRest returns what is left of sq after removing half: the 5×10 left half, with area
        ' 50.
        Assert.Equal(50.0F, PolyArea(PolyRest(sq, half)), 3)
    End Sub

    ' メッセージボックスのフォームはリソース（画像・アイコン）を読み込んで作られる
    <Fact>
    Public Sub MessageBoxFormLoadsResources()
        Using f As New frmtaomsgbox
            Assert.NotNull(f.Icon)
        End Using
    End Sub

    ' ボタン名は7つまで: 6番目は Retry、7番目は Ignore を返す（タイマーで最後のボタンを押す）
    <Fact>
    Public Sub MessageBoxSixAndSevenButtons()
        Dim last As String = ""
        ' The WinForms timer fires on the message loop that the modal box runs. Each tick clicks
        ' the button named by last, or closes the box if no such button exists, so every call
        ' returns.
        Dim t As New System.Windows.Forms.Timer With {.Interval = 300}
        AddHandler t.Tick, Sub()
                               For Each f As frmtaomsgbox In System.Windows.Forms.Application.OpenForms.OfType(Of frmtaomsgbox).ToArray
                                   Dim b() As System.Windows.Forms.Control = f.Controls.Find(last, True)
                                   If b.Length > 0 Then CType(b(0), System.Windows.Forms.Button).PerformClick() Else f.Close()
                               Next
                           End Sub
        t.Start()
        Try
            last = "Button7"
            Assert.Equal(System.Windows.Forms.DialogResult.Ignore, taomsg.InformationMsgShow("m", "c", {"1", "2", "3", "4", "5", "6", "7"}))
            last = "Button6"
            Assert.Equal(System.Windows.Forms.DialogResult.Retry, taomsg.InformationMsgShow("m", "c", {"1", "2", "3", "4", "5", "6"}, Nothing))
        Finally
            ' Stopping the timer in Finally keeps it from clicking into later tests, even when an
            ' assertion fails.
            t.Stop()
        End Try
    End Sub

    ' 区切りも空白もない長い文字列はそのまま返る
    <Fact>
    Public Sub TextFormatting_NoSeparatorNoSpace()
        ' With no "," and no space to break at, the text comes back unchanged even though it is
        ' longer than 4.
        Assert.Equal("abcdefghij", taostring.TextFormatting("abcdefghij", 4, ",", 0))
    End Sub

    ' 1文字の区切り "+" : 最後の "+" の前が長すぎると、その前の "+" で折り返す
    <Fact>
    Public Sub TextFormatting_OneCharCutSep()
        ' The part before "=" is "aaaa+bbbb+cc". Cutting at the last "+" leaves "aaaa+bbbb", which
        ' is 9 characters and more than 6, so the break moves back to the earlier "+".
        Assert.Equal("aaaa" & vbCrLf & "+bbbb+cc=5", taostring.TextFormatting("aaaa+bbbb+cc=5", "=", 6, "+", 0, False))
    End Sub

    ' 23 点のうち最後の点（添字 22）だけが領域内: ビット値 2^22 の 1000 倍が返る
    <Fact>
    Public Sub AreaPoint_LateIndexInside()
        Dim po(22) As PointF
        For i As Integer = 0 To 21
            po(i) = P(50, 50)
        Next
        po(22) = P(5, 5)
        ' Only index 22 lies inside the box, giving 2^22 = 4,194,304, and ×1000 gives
        ' 4,194,304,000. That is beyond the Int32 range, so the expected value is a Long.
        Assert.Equal(4194304000L, AreaPoint(P(0, 0), P(10, 10), po, True))
    End Sub

    ' 区切り "+" がない長い左辺はそのまま、最初の項が行より長いときはその項の後で折り返す
    <Fact>
    Public Sub TextFormatting_NoCutSepLeftOfBreak()
        Assert.Equal("aaaaaaaaaa=5", taostring.TextFormatting("aaaaaaaaaa=5", "=", 6, "+", 0, False))
        ' The first term "aaaaaaaa" is longer than 6 on its own. It keeps a line to itself, and
        ' the break comes at the "+" after it.
        Assert.Equal("aaaaaaaa" & vbCrLf & "+bb=5", taostring.TextFormatting("aaaaaaaa+bb=5", "=", 6, "+", 0, False))
    End Sub

    ' 途中の項 "+bbbbbbbbbb" が行より長い: その項だけで1行になり、次の "+" で折り返す
    <Fact>
    Public Sub TextFormatting_MiddleTermLongerThanLine()
        Assert.Equal("aa" & vbCrLf & "+bbbbbbbbbb" & vbCrLf & "+cc=5", taostring.TextFormatting("aa+bbbbbbbbbb+cc=5", "=", 6, "+", 0, False))
    End Sub

    ' 左部分が chrn バイトを超える: chrn バイトで切り、残りは次の行へ（文字は落ちない）
    <Fact>
    Public Sub TextFormattingWidth_CutKeepsNextChar()
        ' "abcdefgh" is longer than 5 bytes, so it is cut after "abcde". The rest, "fgh", starts
        ' the next line together with ",1".
        Assert.Equal("abcde" & vbCrLf & "fgh,1", taostring.TextFormatting("abcdefgh,1", 5, ",", 0))
    End Sub

    ' 全角の左部分: 文字数は chrn 未満でもバイト数は超える、chrn バイトで切る
    <Fact>
    Public Sub TextFormattingWidth_FullWidthCutByBytes()
        ' "あいう" is 3 characters, fewer than 4, but exceeds 4 bytes. The cut at 4 bytes leaves
        ' "あい".
        Assert.Equal("あい" & vbCrLf & "う,1", taostring.TextFormatting("あいう,1", 4, ",", 0))
    End Sub

    ' " + " で折り返す: 1文字の項 "3" の前の " + " でも折り返し、項は落ちない
    <Fact>
    Public Sub StringCut_OneCharTermBeforeSep()
        Assert.Equal("12" & vbCrLf & " + 3" & vbCrLf & " + 45", taostring.StringCut("12 + 3 + 45", 5, " + "))
    End Sub

    ' 最初の項（全角2文字）が nLen バイトを超え、区切り " + " より文字数が少ない: 例外にならず nLen バイトで切る
    <Fact>
    Public Sub StringCut_ShortFirstTermLongerThanLine()
        ' "基礎" already exceeds 2 bytes, so the result is cut to 2 bytes, "基". The remaining terms
        ' do not appear in the result.
        Assert.Equal("基", taostring.StringCut("基礎 + 柱", 2, " + "))
    End Sub

    ' 通常の書体から太字を外す: 太字は付かない
    <Fact>
    Public Sub FontStyleRemove_AbsentStyleStaysOff()
        ' Both the source font and the returned font are disposed by the Using block.
        Using f As New Font(FontFamily.GenericSansSerif, 10), r As Font = taostring.FontStyleRemove(f, FontStyle.Bold)
            Assert.Equal(FontStyle.Regular, r.Style)
        End Using
    End Sub

    ' 区切り ":" の前が chrn を超え "," を含む: 折り返しても ":" と後ろの部分は残る
    <Fact>
    Public Sub StringsFormat_WrappedKeepsSepAndRest()
        ' The continuation line starts with two spaces in this case. ":" and the text after it
        ' stay on that line.
        Assert.Equal("aaaaaaaaaa" & vbCrLf & "  aa,bb:v", taostring.StringsFormat("aaaaaaaaaaaa,bb:v", ":", 10, 2, ","))
        ' Spaces are removed before comparing, so this only checks that no character was lost when
        ' the text was padded.
        Assert.Equal("aaaa,bbbb,cccc:value", taostring.StringsFormat("aaaa,bbbb,cccc:value", ":", 10, 2, ",").Replace(" ", ""))
    End Sub
End Class
