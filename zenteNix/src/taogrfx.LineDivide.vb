' Splits the edges of a point path by a cutting line into left and right line sets, and merges or
' trims pairs of overlapping lines. PolyLineCutLR sorts each edge by side using the LineAndPoint
' codes, splits edges that cross the line, gathers the points that fall on the line, and adds
' joining segments between them; PolyLineCrossPoint gives the crossing points on their own.
' AddLines and the OverLapLineDel overloads join line arrays and clear overlaps. Removal is marked
' by setting a line's pos1 to Nothing, so a pos1.X that is not above zero means the line is out,
' and LinesDelSort then reworks the array. DivideLine reads a LineOverLap code as a ones digit and
' a tens digit to pick the rewrite, and LineLapType maps the same digits to TaoLapType for
' LineLapTypeDivide.
Imports System.Drawing
Imports System.Windows.Forms

Partial Public Module taogrfx
    '   線を切り取る、左と右に振り分ける
    '   原則として一つの閉じた大きい図形と一つの小さい閉じた図形があり、小さい図形を大きい図形から切り取る
    '   大きい図形をPolypos[]として、小さい図形の線pos1 pos2で切り取る。結果の線を左leftlineと右rightlineに振り分ける
    '   leftlineとrightlineは切り取る線が入っていれば、pos1とpos2は左右に振り分けて、一本の線が付加される。cutlineaddをTrueにする
    '   切れた線の個数を返す
    Public Function PolyLineCutLR(poly As PointF(), pos1 As PointF, pos2 As PointF, ByRef leftline() As TaoLine, ByRef rightline() As TaoLine, Optional ByVal cutlineadd As Boolean = False) As Integer

        ' Counting starts from the arrays' current lengths, so new lines go after whatever the
        ' caller passed in; both arrays must exist (at least empty) because .Length is read on
        ' them.
        Dim n As Integer = leftline.Length
        Dim m As Integer = rightline.Length

        ' The cut line goes into both sets with its prop left at the default, since ReDim Preserve
        ' only adds a blank element.
        If cutlineadd = True Then   '左と右の配列に切る線を登録
            ReDim Preserve leftline(n)
            leftline(n).pos1 = pos1
            leftline(n).pos2 = pos2
            n += 1
            ReDim Preserve rightline(m)
            rightline(m).pos1 = pos1
            rightline(m).pos2 = pos2
            m += 1
        End If

        Dim bpos, cpos As TaoLINEPOINT
        Dim p1, p2 As PointF
        Dim p3 As PointF
        Dim laptype As Integer

        '   切る線と小さい図形の各線との判定までは同じ。その後の演算が異なる
        '   左への線の消去処理が肝

        Dim line As TaoLine
        ' The first vertex's side code is worked out once and then carried forward: each pass
        ' reuses the previous end as the next start, so every vertex is tested only once.
        p1 = poly(0)
        bpos = LineAndPoint(pos1, pos2, p1)

        '  Lineの頭と次に結果を収集
        For i = 1 To poly.Length - 1
            ' Segments run from poly(i-1) to poly(i) starting at i = 1, so no segment is formed
            ' from the last point back to poly(0) unless the caller repeats the first point at the
            ' end.
            laptype = 0
            p2 = poly(i)
            cpos = LineAndPoint(pos1, pos2, p2)
            Dim yesno As Boolean = True
            ' yesno is always True, so each "yesno = (...)" test is just its condition. Codes of
            ' 20 or more send a segment to rightline, codes 8 to 19 send it to leftline, and codes
            ' 3 to 5 mean the point lies on the cut line. Codes 6, 7 or 2 and below leave laptype
            ' 0, and that segment is dropped.
            If yesno = ((bpos >= 20) And (cpos >= 20)) Then
                laptype = 2
            ElseIf yesno = ((bpos >= 20) And _
                ((cpos < 20) And (cpos > 7))) Then
                laptype = 3

            ElseIf yesno = ((bpos < 20) And (bpos > 7) And (cpos >= 20)) Then
                laptype = 3
            ElseIf yesno = ((bpos > 7) And (cpos > 7)) Then
                laptype = 1
            ElseIf yesno = ((bpos > 2) And (bpos < 6)) Then
                If ((cpos > 2) And (cpos < 6)) Then
                    laptype = 4
                ElseIf cpos >= 20 Then
                    laptype = 2
                ElseIf cpos > 7 Then
                    laptype = 1
                End If
            ElseIf yesno = ((cpos > 2) And (cpos < 6)) Then
                If bpos >= 20 Then
                    laptype = 2
                ElseIf bpos > 7 Then
                    laptype = 1
                End If
            End If

            ' laptype 4 (both ends on the cut line) adds nothing, because the cut line itself only
            ' enters the sets through cutlineadd.
            Select Case laptype
                Case 1
                    line.pos1 = p1
                    line.pos2 = p2
                    ' prop keeps the index of the segment's end vertex; it later becomes pospoint
                    ' and is used to tell whether two crossings come from neighbouring edges.
                    line.prop = i
                    ReDim Preserve leftline(n)
                    leftline(n) = line
                    n += 1
                Case 2
                    line.pos1 = p1
                    line.pos2 = p2
                    line.prop = i
                    ReDim Preserve rightline(m)
                    rightline(m) = line
                    m += 1
                Case 3
                    ' The crossing point in p3 splits the segment. For example, bpos 25 and cpos
                    ' 10 put p1–p3 into rightline and p3–p2 into leftline; bpos 10 and cpos 25 do
                    ' the reverse.
                    LineCrossPoint(pos1, pos2, p1, p2, p3, 4)
                    '   最初からvbfilevalueをつかってもよかった
                    If bpos >= 20 Then
                        line.pos1 = p1
                        line.pos2 = p3
                        line.prop = i
                        ReDim Preserve rightline(m)
                        rightline(m) = line
                        m += 1
                        line.pos1 = p3
                        line.pos2 = p2
                        line.prop = i
                        ReDim Preserve leftline(n)
                        leftline(n) = line
                        n += 1
                    Else
                        line.pos1 = p1
                        line.pos2 = p3
                        line.prop = i
                        ReDim Preserve leftline(n)
                        leftline(n) = line
                        n += 1
                        line.pos1 = p3
                        line.pos2 = p2
                        line.prop = i
                        ReDim Preserve rightline(m)
                        rightline(m) = line
                        m += 1
                    End If
                Case 4
            End Select

            ' The end code and point become the next segment's start.
            bpos = cpos
            p1 = p2
        Next

        ' The (-1) bound declares empty arrays, so .Length is 0 before any crossing is added.
        Dim leftCross(-1), rightcross(-1) As Crosspos

        Dim pos_ As Integer

        '       左の線の終点、重複している終点を除去  １番目の判定
        For i = 0 To leftline.Length - 1
            ' Each end of each left line that lies on the cut line (code 3..5) is recorded once,
            ' together with the prop of the line that supplied it.
            bpos = LineAndPoint(pos1, pos2, leftline(i).pos1)
            If bpos > 2 And bpos < 6 Then
                '   同じ線があれば消す
                pos_ = leftCross.Length
                For k = 0 To pos_ - 1
                    If PointPointLength(leftCross(k).cp, leftline(i).pos1) = 0 Then
                        ' bpos is reused as a flag: 0 means the same point is already stored at
                        ' zero distance, so it is not added again.
                        bpos = 0
                        Exit For
                    End If
                Next
                If bpos <> 0 Then
                    ReDim Preserve leftCross(pos_)
                    leftCross(pos_).cp = leftline(i).pos1
                    leftCross(pos_).pospoint = leftline(i).prop
                End If
            End If
            bpos = LineAndPoint(pos1, pos2, leftline(i).pos2)
            If bpos > 2 And bpos < 6 Then
                '   同じ線があれば消す
                pos_ = leftCross.Length
                For k = 0 To pos_ - 1
                    If PointPointLength(leftCross(k).cp, leftline(i).pos2) = 0 Then
                        bpos = 0
                        Exit For
                    End If
                Next
                If bpos <> 0 Then
                    ReDim Preserve leftCross(pos_)
                    leftCross(pos_).cp = leftline(i).pos2
                    leftCross(pos_).pospoint = leftline(i).prop
                End If
            End If
        Next

        '       右の線の終点、重複している終点を除去  ２番目の判定
        For i = 0 To rightline.Length - 1
            ' Same gathering for the right set, kept in rightcross separately so that each side is
            ' bridged only with its own points.
            bpos = LineAndPoint(pos1, pos2, rightline(i).pos1)
            If bpos > 2 And bpos < 6 Then
                '   同じ線があれば消す
                pos_ = rightcross.Length
                For k = 0 To pos_ - 1
                    If PointPointLength(rightcross(k).cp, rightline(i).pos1) = 0 Then
                        bpos = 0
                        Exit For
                    End If
                Next
                If bpos <> 0 Then
                    ReDim Preserve rightcross(pos_)
                    rightcross(pos_).cp = rightline(i).pos1
                    rightcross(pos_).pospoint = rightline(i).prop
                End If
            End If
            bpos = LineAndPoint(pos1, pos2, rightline(i).pos2)
            If bpos > 2 And bpos < 6 Then
                '   同じ線があれば消す
                pos_ = rightcross.Length
                For k = 0 To pos_ - 1
                    If PointPointLength(rightcross(k).cp, rightline(i).pos2) = 0 Then
                        bpos = 0
                        Exit For
                    End If
                Next
                If bpos <> 0 Then
                    ReDim Preserve rightcross(pos_)
                    rightcross(pos_).cp = rightline(i).pos2
                    rightcross(pos_).pospoint = rightline(i).prop
                End If
            End If
        Next


        '   クロス座標を整列する
        CrossPosSort(leftCross, pos1)
        ' Both lists are ordered with pos1 as the reference, so the pairing loops below look at
        ' consecutive crossings in that order.
        CrossPosSort(rightcross, pos1)

        '   左に戻した線（２頂点が同座標である小さい四角形を消す）を除去（３番目）
        ' 三角形で一頂点が小座標の場合も除去
        '   座標を比べるやり方を使う（削除の配列を作っておいて消去を処理する）
        Dim Delline(-1) As TaoLine
        Dim n1, n2 As Integer
        Dim p4 As PointF
        Dim pos0, pos11 As Integer
        ' Each neighbouring pair (i, i+1) is a candidate bridge along the cut line; fewer than two
        ' crossings means no pairs and nothing is bridged.
        For i = 0 To leftCross.Length - 2
            p1 = leftCross(i).cp
            p2 = leftCross(i + 1).cp
            pos0 = leftCross(i).pospoint
            pos11 = leftCross(i + 1).pospoint
            ' Crossings from neighbouring edges (pospoint 3 and 4, difference 1) are skipped
            ' unless there are exactly two crossings. For example, pospoints 2 and 5 differ by 3
            ' and are checked.
            If Math.Abs(pos0 - pos11) > 1 OrElse leftCross.Length = 2 Then

                '   小さい四角形だったら、同じ頂点が２個あるということになる。それを確認する
                '   pos1,pos2を左に戻す線があれば、小さい図形の線である可能性がある
                '   pos1,pos2がleftcrossとpos1,pos2でvbfilevalueをつかって2回あればいいということになるには小さい図形の二つの頂点なら２回
                '   左のoldposにpos1,pos2がふくまれていれば小さい図形の頂点。元々追加する線の端が頂点になるために３回になる(3角形は1回)
                n1 = 0
                ' Because of the ElseIf chain, each line counts at most once even if it touches
                ' both p1 and p2. n1 is the number of left lines meeting either end of the pair.
                For k = 0 To leftline.Length - 1
                    If PointPointLength(p1, leftline(k).pos1) = 0 Then
                        n1 += 1
                    ElseIf PointPointLength(p1, leftline(k).pos2) = 0 Then
                        n1 += 1
                    ElseIf PointPointLength(p2, leftline(k).pos1) = 0 Then
                        n1 += 1
                    ElseIf PointPointLength(p2, leftline(k).pos2) = 0 Then
                        n1 += 1
                    End If
                Next
                '   n1 = 2か４だったら削除の対象
                If n1 = 2 OrElse n1 = leftCross.Length Then
                    n2 = Delline.Length
                    ReDim Preserve Delline(n2)
                    line.pos1 = p1
                    line.pos2 = p2
                    Delline(n2) = line
                End If
            End If
        Next

        '   Lineの追加
        For i = 0 To Delline.Length - 1
            ' The gathered pairs are appended to leftline (not removed from it), so they close the
            ' left outline along the cut line; n is not raised here.
            n2 = leftline.Length
            ReDim Preserve leftline(n2)
            leftline(n2) = Delline(i)
        Next

        '   breakpostを右に戻し元側と合わせる（右も同じ判定、lineの削除）
        Delline = {}

        ' Mirrors the left-side pass on rightcross and rightline, with the same adjacency and
        ' touch-count tests.
        For i = 0 To rightcross.Length - 2
            p1 = rightcross(i).cp
            p2 = rightcross(i + 1).cp
            pos0 = rightcross(i).pospoint
            pos11 = rightcross(i + 1).pospoint

            If Math.Abs(pos0 - pos11) > 1 OrElse rightcross.Length = 2 Then
                '   小さい四角形だったら、同じ頂点が２個あるということになる。それを確認する
                '   pos1,pos2を右に戻す線があれば、小さい図形の線である可能性がある
                '   pos1,pos2がrightcrossとpos1,pos2でvbfilevalueをつかって2回あればいいということになるには小さい図形の二つの頂点なら２回
                '   色数がoldposにpos1,pos2がふくまれていれば小さい図形の頂点。元々追加する線の端が頂点になるために3回になる(3角形は1回)
                n1 = 0
                For k = 0 To rightline.Length - 1
                    If PointPointLength(p1, rightline(k).pos1) = 0 Then
                        n1 += 1
                    ElseIf PointPointLength(p1, rightline(k).pos2) = 0 Then
                        n1 += 1
                    ElseIf PointPointLength(p2, rightline(k).pos1) = 0 Then
                        n1 += 1
                    ElseIf PointPointLength(p2, rightline(k).pos2) = 0 Then
                        n1 += 1
                    End If
                Next
                '   n1 = 2か４だったら削除の対象
                If n1 = 2 OrElse n1 = rightcross.Length Then
                    n2 = Delline.Length
                    ReDim Preserve Delline(n2)
                    line.pos1 = p1
                    line.pos2 = p2
                    Delline(n2) = line
                End If
            End If
        Next

        '   Lineの追加
        For i = 0 To Delline.Length - 1
            n2 = rightline.Length
            ReDim Preserve rightline(n2)
            rightline(n2) = Delline(i)
        Next

        ' Returns the two array lengths as they stood after the classification loop, including any
        ' lines the caller passed in and the cut line when cutlineadd is True; the joining
        ' segments added later are not counted.
        PolyLineCutLR = n + m
    End Function
    '   polyとlineとの交点を返す  PolyLineCutLR の前の処理
    Public Function PolyLineCrossPoint(poly As PointF(), pos1 As PointF, pos2 As PointF) As PointF()

        ' Collects the crossings in an ArrayList, and Contains on boxed PointF values compares X
        ' and Y exactly, so a vertex shared by two edges is stored once.
        Dim plist As New ArrayList
        Dim pos3, pos4, p3 As PointF
        Dim laptype As TaoLINEPOINT

        ' poly(0) is read before the loop, so an empty array throws; a single point gives an empty
        ' result.
        pos3 = poly(0)
        For i = 0 To poly.Length - 2
            pos4 = poly(i + 1)
            ' The edge is passed first and the cut line second; only result codes 3 to 5 count as
            ' a crossing and supply p3.
            laptype = LineCrossPoint(pos3, pos4, pos1, pos2, p3, 4)
            Select Case laptype
                Case 3 To 5
                    If plist.Contains(p3) = False Then
                        plist.Add(p3)
                    End If
            End Select
            pos3 = pos4
        Next

        PolyLineCrossPoint = ArrayList2PointF(plist, 0)
        ' Points are converted to an array and then ordered with pos1 as the reference, as
        ' PolyLineCutLR does with its crossings.
        PointFSort(PolyLineCrossPoint, pos1)

    End Function

    Public Function AddLines(ByRef Lines1() As TaoLine, ByRef Lines2() As TaoLine, Optional ByVal samedel As Integer = 0) As Integer

        Dim n, m As Integer
        n = Lines1.Length
        m = Lines2.Length

        Dim k As Integer
        k = n
        ' Lines1 grows to hold both sets. For example, with n = 3 and m = 2 it becomes indices
        ' 0..4, Lines2 fills 3 and 4, and k ends at 5. Two empty inputs give ReDim (-1), an empty
        ' array.
        ReDim Preserve Lines1(n + m - 1)
        For i = 0 To m - 1
            Lines1(k) = Lines2(i)
            k += 1
        Next

        ' The default samedel of 0 runs the two-argument OverLapLineDel, so the result is the
        ' length after overlaps are split; a negative samedel skips that and returns n + m.
        If samedel >= 0 Then
            k = OverLapLineDel(Lines1, samedel)
        End If

        AddLines = k

    End Function
    '   重複するlineを消去する
    Public Function OverLapLineDel(ByRef Lines() As TaoLine) As Integer
        Dim n As Integer

        ' A line is live only while pos1.X > 0; lines whose pos1.X is zero or negative are neither
        ' kept against others nor removed.
        n = Lines.Length
        Dim p1, p2, p3, p4 As PointF
        ' The outer loop stops at n-2, so the last line can be removed but never removes others;
        ' each live line removes every later or earlier live line it overlaps, and a removed line
        ' is then skipped as i.
        For i = 0 To n - 2
            p1 = Lines(i).pos1

            If p1.X > 0 Then

                p2 = Lines(i).pos2
                For k = 0 To n - 1
                    p3 = Lines(k).pos1

                    If i <> k AndAlso p3.X > 0 Then
                        p4 = Lines(k).pos2
                        If LineOverLapTrue(p1, p2, p3, p4) = True Then
                            ' Setting pos1 to Nothing makes it (0,0), which marks the line for
                            ' LinesDelSort and takes it out of the X > 0 tests.
                            Lines(k).pos1 = Nothing
                        End If
                    End If
                Next
            End If
        Next

        ' The returned count is the array length after LinesDelSort has reworked it.
        LinesDelSort(Lines)
        n = Lines.Length
        OverLapLineDel = n

    End Function

    '   重複するlineを分割する
    '   lineの戻値は分割後のline数
    Public Function OverLapLineDel(ByRef Lines() As TaoLine, del As Integer) As Integer

        Dim n1, n2 As Integer
        Dim n, lc As Integer

        n = Lines.Length
        ' Each live pair is offered to DivideLine in both orders (n1, n2) and (n2, n1), and
        ' DivideLine may rewrite or mark either line.
        For n1 = 0 To n - 2
            If Lines(n1).pos1.X > 0 Then
                For n2 = 0 To n - 1
                    '   pos1を0にしたlineは候補から外す
                    If n1 <> n2 AndAlso Lines(n1).pos1.X > 0 AndAlso Lines(n2).pos1.X > 0 Then

                        lc = LineOverLap(Lines(n1), Lines(n2))
                        If lc <> 0 Then
                            ' del is passed on as DivideLine's mode: 0 runs the rewrite rules
                            ' there, 1 and 2 go to DivideExtentLine, and other values change
                            ' nothing.
                            DivideLine(Lines(n1), Lines(n2), lc, del)
                        End If
                    End If
                Next
            End If
        Next

        LinesDelSort(Lines)
        n = Lines.Length
        OverLapLineDel = n
    End Function

    Public Sub DivideLine(ByRef Line1 As TaoLine, ByRef Line2 As TaoLine, Check As Integer, Divide As Integer)

        '   lineをはなち点を５つ、外の2点pos1,pos2が範囲外の内外の判定を区ができるだけで、その後はtrue,falseではなく消える消えないの判定となる
        '   点別に番号があればcheckは10で割った数と余りの数で判定ができる
        Dim p3 As PointF
        Dim p4 As PointF
        Dim p0 As PointF
        Dim n, n1, n2 As Integer

        ' Line2's original ends are saved first, so the rules below still see them after Line2 has
        ' been changed.
        p3 = Line2.pos1
        p4 = Line2.pos2
        ' The sign of Check is dropped; the ones digit n1 and the tens digit n2 are the two
        ' position codes. For example, Check = -72 gives n1 = 2 and n2 = 7.
        n = Math.Abs(Check)
        n1 = n Mod 10
        n2 = n \ 10

        Select Case Divide

            Case 0
                '   法則性が認められる　separateへの流れ　
                If n1 = 6 Then
                    If n2 = 7 Then
                        Line1.pos2 = p4
                        ' Marking uses pos1 = Nothing, the same X > 0 rule that OverLapLineDel and
                        ' LinesDelSort rely on.
                        Line2.pos1 = Nothing
                    ElseIf n2 = 2 Then
                        '.   両方消す
                        Line1.pos1 = Nothing
                        Line2.pos1 = Nothing
                    ElseIf n2 > 2 AndAlso n2 < 6 Then
                        '.   Line1の1,2間　Line2の全部、 pos1を0にする、Line1.pos2はそのまま
                        Line1.pos2 = p4
                        Line2.pos1 = Nothing
                    ElseIf n2 > 1 Then
                        Line1.pos2 = p4
                        Line2.pos1 = Nothing
                    End If

                ElseIf n1 = 2 Then
                    If n2 = 7 Then
                        '.   Line2の全部、Line1の2,7
                        Line2.pos1 = Line1.pos2
                        Line1 = Line2
                        Line2.pos1 = Nothing

                    ElseIf n2 = 6 Then
                        '.   両方消す
                        Line1.pos1 = Nothing
                        Line2.pos1 = Nothing
                    ElseIf n2 < 6 Then
                        '   Line2の全部、Line1の1,2
                        Line1.pos1 = Line2.pos2
                        Line2.pos1 = Nothing

                    ElseIf n2 = 1 Then
                        '   Line1の全部、Line2の1
                        Line1.pos1 = p4
                        Line2.pos1 = Nothing

                    End If
                ElseIf n1 = 1 Then
                    If n2 = 7 Then
                        '   Line1の10、Line2の1,0.  0,1は空集合、でもデータがある
                        Line2.pos1 = Line1.pos2
                        Line1.pos2 = p3
                    ElseIf n2 = 2 Then
                        '  op1,Line1の0、op2,Line2の1,0
                        Line1.pos1 = p3
                        Line2.pos1 = Nothing
                    ElseIf n2 > 2 AndAlso n2 < 6 Then
                        ' Line1の０，Line2の２，０  0,2は空集合、でもデータがある
                        Line2.pos2 = Line1.pos1
                        Line1.pos1 = p4
                    ElseIf n2 = 6 Then
                        ' Line1の全部　//Line2の0
                        Line2.pos2 = Line1.pos1
                        Line1 = Line2
                        Line2.pos1 = Nothing
                    End If
                ElseIf n1 > 2 AndAlso n1 < 6 Then
                    ' n1 in 3..5: the pieces are reshaped around p3 and p4 so that the covered
                    ' stretch is held by only one of the two lines.
                    If n2 = 7 Then
                        '   Line2の０，１、Line1の1．０
                        Line2.pos1 = Line1.pos2
                        Line1.pos2 = p3
                    ElseIf n2 = 6 Then
                        '   op11,Line1の1．     Line2の1,0
                        Line1.pos2 = p3
                        Line2.pos1 = Nothing
                    ElseIf n2 = 2 Then
                        '   Line1の1は全部  Line2の1,0
                        Line1.pos1 = p3
                        Line2.pos1 = Nothing
                    ElseIf n2 = 1 Then
                        '   Line1の0 Line2の1,0
                        Line2.pos1 = Line1.pos1
                        Line1.pos1 = p3
                    ElseIf n1 < n2 Then
                        '   Line2の1 p4 Line1の 0 p3
                        Line2.pos1 = p4
                        Line2.pos2 = Line1.pos2
                        Line1.pos2 = p3
                    ElseIf n2 < n1 Then
                        '   Line2の1 p3 Line1の 0 p4
                        Line2.pos1 = Line1.pos1
                        Line2.pos2 = p4
                        Line1.pos1 = p3
                    Else
                        '   Line1 ,0 2,1　 Line1 (Line2) ,1(0),2　の座標入れ替え
                        p0 = Line1.pos1
                        Line1.pos1 = p4
                        Line2.pos1 = p0
                        Line2.pos2 = p3
                    End If
                End If

            Case 1
                ' Modes 1 and 2 pass the same arguments to DivideExtentLine.
                DivideExtentLine(Line1, Line2, Check, Divide)
            Case 2
                DivideExtentLine(Line1, Line2, Check, Divide)
            ' Modes 3 and 4, and any value not listed, leave both lines unchanged.
            Case 3
            Case 4

        End Select

    End Sub


    Public Function LineLapType(pos1 As PointF, pos2 As PointF, pos3 As PointF, pos4 As PointF) As TaoLapType
        Dim laptype As Integer
        Dim n As Integer
        Dim plus As Integer
        Dim check_first, check_end As TaoLINEPOINT

        ' Uses the same two-digit code as DivideLine; 0 means no overlap and returns NON.
        laptype = LineOverLap(pos1, pos2, pos3, pos4)

        '   重なってない
        If laptype = 0 Then
            LineLapType = TaoLapType.NON
        Else
            plus = Math.Sign(laptype)
            ' For example, -53 gives check_first 3 and check_end 5; the sign is not used in the
            ' result.
            n = Math.Abs(laptype)
            check_first = n Mod 10
            check_end = n \ 10

            LineLapType = TaoLapType.NON
            ' Select Case True takes the first Case whose test is True. Any pair of codes not
            ' listed leaves the NON value set just before.
            Select Case True
                Case check_first = TaoLINEPOINT.LP_FIRST
                    Select Case check_end
                        Case TaoLINEPOINT.LP_END
                            LineLapType = TaoLapType.FIRSTEND

                        Case 3 To 5
                            LineLapType = TaoLapType.FIRSTMID

                        Case TaoLINEPOINT.LP_ENDEX
                            LineLapType = TaoLapType.FIRSTENDEX

                    End Select
                Case check_first > 2 AndAlso check_first < 6
                    '　↑TaoLINEPOINT.LP_FIRSTMID To TaoLINEPOINT.LP_ENDMID
                    Select Case check_end
                        Case 3 To 5
                            LineLapType = TaoLapType.FIRSTMIDENDMID

                        Case TaoLINEPOINT.LP_END
                            LineLapType = TaoLapType.FIRSTMIDEND

                        Case TaoLINEPOINT.LP_ENDEX
                            LineLapType = TaoLapType.FIRSTMIDENDEX

                        Case TaoLINEPOINT.LP_FIRST
                            LineLapType = TaoLapType.FIRSTMIDENDFIRST

                    End Select
                Case check_first = TaoLINEPOINT.LP_END
                    Select Case check_end
                        Case TaoLINEPOINT.LP_FIRST
                            LineLapType = TaoLapType.ENDFIRST

                        Case 3 To 5
                            LineLapType = TaoLapType.ENDMID

                        Case TaoLINEPOINT.LP_FIRSTEX
                            LineLapType = TaoLapType.ENDFIRSTEX

                    End Select
                Case check_first = TaoLINEPOINT.LP_FIRSTEX
                    Select Case check_end
                        Case TaoLINEPOINT.LP_FIRST
                            LineLapType = TaoLapType.FIRSTEXFIRST

                        Case 3 To 5
                            LineLapType = TaoLapType.FIRSTEXMID

                        Case TaoLINEPOINT.LP_END
                            LineLapType = TaoLapType.FIRSTEXEND

                        Case TaoLINEPOINT.LP_ENDEX
                            LineLapType = TaoLapType.FIRSTEXENDEX

                    End Select

                Case check_first = TaoLINEPOINT.LP_ENDEX
                    Select Case check_end
                        Case 3 To 5
                            LineLapType = TaoLapType.ENDEXMID

                        Case TaoLINEPOINT.LP_FIRST
                            LineLapType = TaoLapType.ENDEXFIRST

                        Case TaoLINEPOINT.LP_FIRSTMID
                            LineLapType = TaoLapType.ENDEXMID

                        Case TaoLINEPOINT.LP_ENDMID
                            LineLapType = TaoLapType.ENDEXMID

                        Case TaoLINEPOINT.LP_FIRSTEX
                            LineLapType = TaoLapType.ENDEXFIRSTEX
                    End Select
            End Select
        End If
    End Function

    Public Function LineLapTypeDivide(line1 As PointF, line2 As PointF, pos1 As PointF, pos2 As PointF,
        laptype As TaoLapType, ByRef po() As PointF) As Integer
        '   今はlapsepを使う程怖くない
        Dim n As Integer

        ' po starts with two points (one segment), and the return value counts the segments filled
        ' in.
        ReDim po(1)
        n = 0

        Select Case laptype
            Case TaoLapType.FIRSTMID
                po(0) = pos2
                po(1) = line2
                n = 1
            ' The only case that returns two segments, line1–pos1 and pos2–line2, with the overlap
            ' between them left out; po grows to four points.
            Case TaoLapType.FIRSTMIDENDMID
                ReDim po(3)
                po(0) = line1
                po(1) = pos1
                po(2) = pos2
                po(3) = line2
                n = 2
            Case TaoLapType.FIRSTMIDEND
                po(0) = line1
                po(1) = pos1
                n = 1
            Case TaoLapType.FIRSTMIDENDEX
                po(0) = line1
                po(1) = pos1
                n = 1
            Case TaoLapType.FIRSTEXMID
                po(0) = pos2
                po(1) = line2
                n = 1
            ' FIRSTEND, FIRSTEXEND, FIRSTEXENDEX and any type not listed return 0, with po holding
            ' two default points.
            Case TaoLapType.FIRSTEND

            Case TaoLapType.FIRSTEXEND

            Case TaoLapType.FIRSTEXENDEX

        End Select

        LineLapTypeDivide = n
    End Function

    Public Sub DivideLine(ByRef pos1 As PointF, ByRef pos2 As PointF, ByRef pos3 As PointF, ByRef pos4 As PointF,
                          devide As Integer)
        Dim line1, line2 As TaoLine
        Dim lapcheck As Integer

        ' The four points are packed into two TaoLine values so that the line-based DivideLine can
        ' be reused.
        line1.pos1 = pos1
        line1.pos2 = pos2
        line2.pos1 = pos3
        line2.pos2 = pos4

        ' The overlap code comes from LineOverLap; a code of 0 decodes to digits 0 and 0, which
        ' none of the Case 0 rules use.
        lapcheck = LineOverLap(line1, line2)

        DivideLine(line1, line2, lapcheck, devide)
        ' The results are written back through ByRef, so a line marked as removed comes back with
        ' its first point (pos1 or pos3) set to (0,0).
        pos1 = line1.pos1
        pos2 = line1.pos2
        pos3 = line2.pos1
        pos4 = line2.pos2

    End Sub

End Module
