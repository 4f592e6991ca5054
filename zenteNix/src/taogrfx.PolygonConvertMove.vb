' Converts between chains of TaoLine segments and closed point lists, builds box polygons from
' sizes, rectangles and corner pairs, and rotates or shifts points. TaoLineToPolyList walks the
' segments into outlines: it starts each outline at the unused segment picked by LinesMinPos and
' extends it with the continuation chosen by LinesNextPos. The prop field of each TaoLine is the
' shared visited marker, and it is written into the caller's array. Poly2taoLines, TaolineMerge
' and PolyArray2Taolines go the other way, and PolyRest runs both polygons' lines through
' OverLapLineDel and Lines2Poly. The remaining functions classify a point against a segment or an
' axis-aligned box, and derive ellipse, rectangle and sweep-angle values from two points.
Imports System.Drawing
Partial Public Module taogrfx

#Region "直線を多角形に変換"
    ''' <summary>
    ''' 連続した複数の線を多角形に変換する
    ''' </summary>
    ''' <param name="lines"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Function TaoLineToPolyList(ByVal lines As TaoLine()) As List(Of PointF)()
        Dim maxnum As Integer = lines.Length - 1
        Dim mintonext As Integer
        ' Starts as an empty array, so it is returned unchanged when no unused line exists, for
        ' example for an empty input.
        Dim PolyList() As List(Of PointF) = {}
        Dim polycount As Integer = 0
        Dim pos1 As PointF
        Dim pos2 As PointF
        Dim linecount As Integer
        Dim vect As Integer
        Dim nextpos1 As Integer
        Dim lastpos As PointF
        ' Clears every prop first: 0 means unused, and any nonzero value marks a line already
        ' taken into an outline. Because the array elements are written in place, the caller sees
        ' these marks afterwards.
        For i = 0 To maxnum
            lines(i).prop = 0
        Next i
        ' LinesMinPos returns -1 when no line has prop 0, which sends control to the empty-result
        ' branch.
        mintonext = LinesMinPos(lines)
        If mintonext >= 0 Then
            '一番左下の部分を求める
            ReDim PolyList(polycount)
            PolyList(polycount) = New List(Of PointF)
            ' The starting segment is taken in its stored direction, pos1 to pos2. pos1 is kept as
            ' the outline's start so the loop can tell when the walk has come back to it.
            pos1 = lines(mintonext).pos1
            pos2 = lines(mintonext).pos2
            linecount = 1
            PolyList(polycount).Add(pos1)
            PolyList(polycount).Add(pos2)
            lines(mintonext).prop = 1
            ' lastpos is the vertex before pos2, so LinesNextPos can judge the incoming direction
            ' from lastpos to pos2.
            lastpos = pos1
            Do
                ' The return value is encoded. A positive k means line k-1 starts at pos2 and is
                ' walked forward. A negative -k means line k-1 ends at pos2 and is walked
                ' reversed. 0 means no usable continuation. The +1 offset keeps line index 0
                ' distinct from "none".
                nextpos1 = LinesNextPos(lines, lastpos, pos2)
                If nextpos1 > 0 Then
                    lastpos = pos2
                    vect = nextpos1 - 1
                    pos2 = lines(vect).pos2
                    PolyList(polycount).Add(pos2)
                    linecount += 1
                    lines(vect).prop = linecount
                ElseIf nextpos1 < 0 Then
                    lastpos = pos2
                    ' Reversed case, for example nextpos1 = -3 gives vect = 2, and the new vertex
                    ' is lines(2).pos1, the far end of that line.
                    vect = -nextpos1 - 1
                    pos2 = lines(vect).pos1
                    PolyList(polycount).Add(pos2)
                    linecount += 1
                    lines(vect).prop = linecount
                End If
                ' An outline ends when no continuation is found or when the walk reaches the start
                ' point again. In the closing case the start point has already been appended, so a
                ' closed outline repeats its first point at the end.
                If nextpos1 = 0 OrElse PointPointLength(pos1, pos2) = 0 Then
                    ' polycount now counts finished outlines, so exiting here leaves PolyList
                    ' holding exactly those.
                    polycount += 1
                    ' linecount is not reset between outlines, so it accumulates across them. For
                    ' example, 10 lines with linecount 8 gives 2, which is below 3 and ends the
                    ' search.
                    If lines.Length - linecount < 3 Then
                        Exit Do
                    End If
                    mintonext = LinesMinPos(lines)
                    If mintonext >= 0 Then
                        pos1 = lines(mintonext).pos1
                        pos2 = lines(mintonext).pos2
                        ' ReDim Preserve grows the array by one slot and keeps the outlines
                        ' already built.
                        ReDim Preserve PolyList(polycount)
                        PolyList(polycount) = New List(Of PointF)
                        PolyList(polycount).Add(pos1)
                        PolyList(polycount).Add(pos2)
                        lines(mintonext).prop = 1
                        lastpos = pos1
                    Else
                        Exit Do
                    End If
                End If
            Loop

            Return PolyList
        Else
            Return PolyList
        End If

    End Function

    ''' <summary>
    ''' Returns the index of the unused line whose endpoint has the smallest Y, with ties broken by
    ''' smallest X, or -1 if every line is used. A SingleCompare result of 1 is treated as "first
    ''' argument larger" and 0 as "equal". Starting from Single.MaxValue lets the first unused line
    ''' set the minimum. pos2 is examined only in the Else branch, that is, when pos1 is neither
    ''' below nor level with the current minimum.
    ''' </summary>
    Private Function LinesMinPos(ByVal lines As TaoLine()) As Integer
        Dim MinYpos As Single = Single.MaxValue
        Dim MinXpos As Single = Single.MaxValue
        Dim maxnum = lines.Length - 1
        Dim MinNum As Integer = -1
        Dim xyresult As Integer
        For i = 0 To maxnum
            If lines(i).prop = 0 Then
                xyresult = SingleCompare(MinYpos, lines(i).pos1.Y)
                If xyresult = 1 Then '「MinYpos > lines(i).pos1.Y」
                    MinYpos = lines(i).pos1.Y
                    MinXpos = lines(i).pos1.X
                    MinNum = i
                ElseIf xyresult = 0 Then
                    xyresult = SingleCompare(MinXpos, lines(i).pos1.X)
                    If xyresult = 1 Then '「MinXpos > lines(i).pos1.X」
                        MinXpos = lines(i).pos1.X
                        MinNum = i
                    End If
                Else
                    xyresult = SingleCompare(MinYpos, lines(i).pos2.Y)
                    If xyresult = 1 Then '「MinYpos > lines(i).pos2.Y」
                        MinYpos = lines(i).pos2.Y
                        MinXpos = lines(i).pos2.X
                        MinNum = i
                    ElseIf xyresult = 0 Then
                        xyresult = SingleCompare(MinXpos, lines(i).pos2.X)
                        If xyresult = 1 Then '「MinXpos > lines(i).pos2.X」
                            MinXpos = lines(i).pos2.X
                            MinNum = i
                        End If
                    End If
                End If
            End If
        Next
        Return MinNum
    End Function

    ''' <summary>
    ''' Collects every unused line touching searchpos into TempList, using +(i+1) when its pos1
    ''' matches and -(i+1) when its pos2 matches, which is the same encoding the caller decodes. A
    ''' single candidate is returned as is. With several, the first one whose outgoing direction
    ''' passes the sign test against the incoming segment beforepos to searchpos is returned. 0
    ''' means there was no candidate, or none passed.
    ''' </summary>
    Private Function LinesNextPos(ByVal lines As TaoLine(), ByVal beforepos As PointF, ByVal searchpos As PointF) As Integer
        Dim nextpos As PointF
        Dim TempList As New ArrayList
        Dim numfinal As Integer
        ' Only the signs of these direction components are used below, through Math.Sign.
        Dim before2pointvectorx As Integer = XVector(beforepos, searchpos)
        Dim before2pointvectory As Integer = YVector(beforepos, searchpos)
        '前位置と同点座標の番号を取り出す
        Dim maxnum = lines.Length - 1
        For i = 0 To maxnum
            If lines(i).prop = 0 Then
                If PointPointLength(searchpos, lines(i).pos1) = 0 Then
                    numfinal = i + 1
                    TempList.Add(numfinal)
                End If
                If PointPointLength(searchpos, lines(i).pos2) = 0 Then
                    numfinal = -(i + 1)
                    TempList.Add(numfinal)
                End If
            End If
        Next
        If TempList.Count = 1 Then
            numfinal = TempList(0)
            Return numfinal
        ElseIf TempList.Count > 1 Then
            Dim nextvectorx As Integer
            Dim nextvectory As Integer
            Dim maxnum2 = TempList.Count - 1
            For i = 0 To maxnum2
                numfinal = TempList(i)
                ' nextpos is the candidate's far end, the point the outline would move to if this
                ' line were chosen.
                If numfinal > 0 Then
                    nextpos = lines(numfinal - 1).pos2
                ElseIf numfinal < 0 Then
                    nextpos = lines(-numfinal - 1).pos1
                End If
                nextvectorx = XVector(searchpos, nextpos)
                nextvectory = YVector(searchpos, nextpos)
                ' If the incoming segment has no X component, a candidate is accepted when its Y
                ' sign differs, so it does not keep going the same vertical way.
                If before2pointvectorx = 0 Then
                    If Math.Sign(nextvectory) <> Math.Sign(before2pointvectory) Then
                        Return numfinal
                    End If
                ElseIf before2pointvectory = 0 Then
                    If Math.Sign(nextvectorx) <> Math.Sign(before2pointvectorx) Then
                        Return numfinal
                    End If
                Else
                    ' In the general case a candidate is accepted when exactly one component sign
                    ' flips. For example, with incoming signs (1,1), a candidate with (1,-1) is
                    ' accepted, while (-1,-1) or (1,1) is rejected.
                    If Math.Sign(nextvectorx) = Math.Sign(before2pointvectorx) Then
                        If Math.Sign(nextvectory) <> Math.Sign(before2pointvectory) Then
                            Return numfinal
                        End If
                    ElseIf Math.Sign(nextvectory) = Math.Sign(before2pointvectory) AndAlso Math.Sign(nextvectorx) <> Math.Sign(before2pointvectorx) Then
                        Return numfinal
                    End If
                End If
            Next
        End If
        Return 0
    End Function
#End Region

#Region "Poly2taoLines"
    ''' <summary>
    ''' 多角形を直線リストに変換する
    ''' </summary>
    ''' <param name="poly"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Function Poly2taoLines(ByVal poly As PointF()) As TaoLine()
        ' linecount is the index of the last point. PolyMaxLength's result decides how many
        ' segments are produced and whether a closing segment is added.
        Dim linecount As Integer = poly.Length - 1
        Dim maxlen As Integer = PolyMaxLength(poly)
        If maxlen = 0 Then
            maxlen = maxlen
        End If
        ' When maxlen is 0 the array has one slot more than the consecutive-point segments, and
        ' that slot holds the closing segment. For example, 5 points give 4 consecutive segments
        ' plus poly(4) to poly(0). When maxlen is 1, the same 5 points give just the 4 consecutive
        ' segments.
        Dim resultline(linecount - maxlen) As TaoLine
        ' Math.Min caps the loop at linecount-1 so poly(i + 1) never reads past the last point,
        ' even when maxlen is 0 and the array is one longer.
        For i = 0 To Math.Min(linecount - maxlen, linecount - 1)
            resultline(i).pos1 = poly(i)
            resultline(i).pos2 = poly(i + 1)
        Next

        If maxlen = 0 Then
            resultline(linecount).pos1 = poly(linecount)
            resultline(linecount).pos2 = poly(0)
        End If
        Return resultline
    End Function

    ''' <summary>
    ''' 多角形配列をTaoLineに変換する
    ''' </summary>
    ''' <param name="polyarr"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Function PolyArray2Taolines(ByVal polyarr As ArrayList) As TaoLine()
        ' An upper bound of -1 makes a zero-length array, so the first TaolineMerge call just
        ' copies the first polygon's lines.
        Dim resultline(-1) As TaoLine
        For i = 0 To polyarr.Count - 1
            Dim temp() As TaoLine
            ' Each ArrayList entry is turned into a point array and then into lines. Segment order
            ' follows the list order.
            temp = Poly2taoLines(ArrayList2PointF(polyarr, i))
            resultline = TaolineMerge(resultline, temp)
        Next
        Return resultline
    End Function
    ''' <summary>
    ''' TaoLine()をTaoLine()へ追加する( TaoLine(1,2) + TaoLine(2,3,4) = TaoLine(1,2,3,4))
    ''' </summary>
    ''' <param name="t1"></param>
    ''' <param name="t2"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Function TaolineMerge(ByVal t1 As TaoLine(), ByVal t2 As TaoLine()) As TaoLine()
        ' An upper bound of Length1 + Length2 - 1 gives exactly Length1 + Length2 slots, so two
        ' empty inputs give an empty result. t2 is copied at offset t1.Length, directly after t1's
        ' elements.
        Dim tnew As TaoLine() = New TaoLine(t1.Length + t2.Length - 1) {}
        Array.Copy(t1, tnew, t1.Length)
        Array.Copy(t2, 0, tnew, t1.Length, t2.Length)
        Return tnew
    End Function

#End Region

#Region "Size2Poly"
    '''<summary>
    ''' サイズから多角形を作成する(4点)
    '''</summary>
    '''<param name="siz"></param>
    '''<returns></returns>
    '''<remarks></remarks>
    Public Function Size2Poly(ByVal siz As SizeF) As PointF()
        ' Fields left unassigned stay 0, so the points are (0,0), (w,0), (w,h), (0,h), (0,0). The
        ' fifth point repeats the first to close the outline.
        Dim pp(4) As PointF
        pp(1).X = siz.Width
        pp(2).X = siz.Width
        pp(2).Y = siz.Height
        pp(3).Y = siz.Height
        pp(4) = pp(0)
        Return pp
    End Function

    Public Function Size2Poly(ByVal siz As Size) As Point()
        Dim pp(4) As Point
        pp(1).X = siz.Width
        pp(2).X = siz.Width
        pp(2).Y = siz.Height
        pp(3).Y = siz.Height
        pp(4) = pp(0)
        Return pp
    End Function
    ''' <summary>
    '''  サイズから多角形を矩形リージョン作成する(5点)
    ''' </summary>
    ''' <param name="rect"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Function Rect2Poly(ByVal rect As RectangleF) As PointF()
        ' For RectangleF(10,20,30,40) this gives (10,20), (10,60), (40,60), (40,20), (10,20). The
        ' second corner moves along Y first, unlike Size2Poly, which moves along X first.
        Dim pp(4) As PointF
        pp(0).X = rect.X
        pp(0).Y = rect.Y
        pp(1).X = pp(0).X
        pp(1).Y = rect.Y + rect.Height
        pp(2).X = pp(0).X + rect.Width
        pp(2).Y = pp(1).Y
        pp(3).X = pp(2).X
        pp(3).Y = pp(0).Y
        pp(4) = pp(0)
        Return pp
    End Function

    ''' <summary>
    ''' Integer counterpart with the same corner order as the RectangleF version.
    ''' </summary>
    Public Function Rect2Poly(ByVal rect As Rectangle) As Point()
        Dim pp(4) As Point
        pp(0).X = rect.X
        pp(0).Y = rect.Y
        pp(1).X = pp(0).X
        pp(1).Y = rect.Y + rect.Height
        pp(2).X = pp(0).X + rect.Width
        pp(2).Y = pp(1).Y
        pp(3).X = pp(2).X
        pp(3).Y = pp(0).Y
        pp(4) = pp(0)
        Return pp
    End Function
    ''' <summary>
    ''' 座標から多角形を作成する(2点,5点)
    ''' </summary>
    ''' <param name="pos1"></param>
    ''' <param name="pos2"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Function Point2Poly(ByVal pos1 As PointF, ByVal pos2 As PointF) As PointF()
        Dim pp() As PointF = {}
        ' The Houkou code picks the starting corner and the order of the box spanned by the two
        ' points. Codes 1, 2, 5, 6 and 9, and any unlisted code, give an empty array. Codes 3, 4,
        ' 7 and 8 give five points whose last repeats the first.
        Select Case taogrfx.Houkou(pos1, pos2)
            Case 1, 2, 5, 6, 9
                Return pp
            Case 3
                ' Case 3 starts at pos1 and runs (pos2.X,pos1.Y), pos2, (pos1.X,pos2.Y), then back
                ' to pos1.
                ReDim pp(4)
                pp(0) = pos1
                pp(1) = pp(0)
                pp(1).X = pos2.X
                pp(2) = pos2
                pp(3) = pp(2)
                pp(3).X = pos1.X
                pp(4) = pos1
            Case 4
                ReDim pp(4)
                pp(0) = New PointF(pos1.X, pos2.Y)
                pp(1) = New PointF(pos2.X, pos2.Y)
                pp(2) = New PointF(pos2.X, pos1.Y)
                pp(3) = New PointF(pos1.X, pos1.Y)
                pp(4) = pp(0)
            Case 7
                ReDim pp(4)
                pp(0) = New PointF(pos2.X, pos2.Y)
                pp(1) = New PointF(pos1.X, pos2.Y)
                pp(2) = New PointF(pos1.X, pos1.Y)
                pp(3) = New PointF(pos2.X, pos1.Y)
                pp(4) = pp(0)
            Case 8
                ReDim pp(4)
                pp(0) = New PointF(pos2.X, pos1.Y)
                pp(1) = New PointF(pos1.X, pos1.Y)
                pp(2) = New PointF(pos1.X, pos2.Y)
                pp(3) = New PointF(pos2.X, pos2.Y)
                pp(4) = pp(0)
            Case Else
        End Select
        Return pp
    End Function
#End Region


    ''' <summary>
    ''' 多角形内より多角形を減算する
    ''' </summary>
    ''' <param name="poly"></param>
    ''' <param name="delpoly"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>

    Public Function PolyRest(ByVal poly As PointF(), ByVal delpoly As PointF()) As PointF()
        ' Only the first polygon produced by Lines2Poly is returned. An empty array comes back
        ' when OverLapLineDel's result is 2 or less.
        Dim laststart As Integer
        Dim splitarr As ArrayList
        Dim p1 As TaoLine() = Poly2taoLines(poly)
        ' The original line count is captured before the resize, because it is the offset where
        ' delpoly's lines are copied.
        Dim startpos As Integer = p1.Length
        Dim p2 As TaoLine() = Poly2taoLines(delpoly)
        Dim p2count As Integer = p2.Length
        Array.Resize(p1, p1.Length + p2.Length)
        Array.Copy(p2, 0, p1, startpos, p2count)
        Dim newpoly As New ArrayList
        ' OverLapLineDel works on the combined line list, poly's lines followed by delpoly's,
        ' starting at index 0.
        laststart = OverLapLineDel(p1, 0)
        If laststart > 2 Then
            Lines2Poly(p1, newpoly, True)
            ' Each newpoly entry is itself an ArrayList of points, and ToArray with
            ' GetType(PointF) turns it into a typed array.
            splitarr = newpoly(0)
            Return splitarr.ToArray(GetType(PointF))
        Else
            Return New PointF() {}
        End If
    End Function

    '=====================================================
    'Polyの座標を順次追加して多角形にする
    '=====================================================
    Public Function PolyPointAdd(ByVal poly() As PointF, ByVal addindex As Integer, ByVal addpos As PointF) As PointF()

        ' The last element of poly is never copied, so poly is expected to be closed with its last
        ' point equal to the first.
        Dim first As PointF = poly(0)
        Dim polycount As Integer = poly.Length
        Dim widthct As Integer = polycount - 1 'width終点のindex
        Dim heightct As Integer = polycount   'height終点のindex
        ' One slot larger than poly, to hold the added point. Trace for A,B,C,D,A with addindex 1:
        ' the first loop writes C,D, the second writes A,B, then come addpos P and a repeat of C.
        ' That gives C,D,A,B,P,C, so P lies between B and C.
        Dim newpoly(polycount) As PointF
        '終点を1番目にして座標順に配列に追加
        For i = addindex + 1 To widthct - 1
            newpoly(i - (addindex + 1)) = poly(i)
        Next
        For i = 0 To addindex
            newpoly(widthct - 1 - addindex + i) = poly(i)
        Next
        newpoly(widthct) = addpos
        newpoly(heightct) = newpoly(0)

        ' PolyRotate is handed newpoly and the index widthct-1, which in the trace above is 3, the
        ' slot holding B.
        PolyRotate(newpoly, widthct - 1)


        Return newpoly
    End Function

    '================================================================
    '矩形にフィットする矩形(x軸にフィットした矩形)
    '================================================================
    Public Function BoundingRectAngle(ByVal pos() As PointF) As PointF()
        ' Starts the minimum at Single.MaxValue and the maximum at Single.MinValue, so any point
        ' replaces them. With an empty pos these extremes go to Point2Poly unchanged.
        Dim firstpos As New PointF(Single.MaxValue, Single.MaxValue)
        Dim endpos As New PointF(Single.MinValue, Single.MinValue)
        For i = 0 To pos.Length - 1
            If SingleCompare(firstpos.X, pos(i).X) = 1 Then
                firstpos.X = pos(i).X
            End If
            If SingleCompare(firstpos.Y, pos(i).Y) = 1 Then
                firstpos.Y = pos(i).Y
            End If
            If SingleCompare(endpos.X, pos(i).X) = -1 Then
                endpos.X = pos(i).X
            End If
            If SingleCompare(endpos.Y, pos(i).Y) = -1 Then
                endpos.Y = pos(i).Y
            End If
        Next
        ' Whether a box or an empty array comes back depends on the Houkou code for the minimum
        ' and maximum corners.
        Return Point2Poly(firstpos, endpos)
    End Function

    '======================================
    '回転座標の算出
    '======================================
    Public Sub RotateMove(ByVal OriginX As Integer, ByVal OriginY As Integer, ByVal RotateAngle As Single, ByVal MoveX As Single, ByVal MoveY As Single, ByRef RotateX As Single, ByRef RotateY As Single)
        ' Math.Cos and Math.Sin take radians. The point (MoveX, MoveY) is rotated about (OriginX,
        ' OriginY) by shifting it to the origin, rotating, and shifting back. For example, with
        ' origin (0,0) and angle π/2, the point (1,0) comes out near (0,1).
        Dim COS_X As Single = Math.Cos(RotateAngle)
        Dim SIN_X As Single = Math.Sin(RotateAngle)
        '回転後の座標の算出
        RotateX = CSng((MoveX - OriginX) * COS_X - (MoveY - OriginY) * SIN_X)
        RotateY = CSng((MoveX - OriginX) * SIN_X + (MoveY - OriginY) * COS_X)
        '回転＋移動後の座標
        RotateX += OriginX
        RotateY += OriginY
    End Sub
    '================================================================================================================================================================================
    '回転計算
    '================================================================================================================================================================================
    Public Sub RotateMove(ByVal OriginX As Integer, ByVal OriginY As Integer, ByVal RotateAngle As Single, ByRef movePoint As Point())
        '回転
        Dim COS_X As Single = Math.Cos(RotateAngle)
        ' Rotates every point in place about the origin point. Math.Round uses round-half-to-even
        ' by default, so a result of 2.5 becomes 2 and 3.5 becomes 4.
        Dim SIN_X As Single = Math.Sin(RotateAngle)
        Dim RotateX, RotateY As Single
        For Cnt As Integer = 0 To movePoint.Length - 1
            RotateX = (movePoint(Cnt).X - OriginX) * COS_X - (movePoint(Cnt).Y - OriginY) * SIN_X
            RotateY = (movePoint(Cnt).X - OriginX) * SIN_X + (movePoint(Cnt).Y - OriginY) * COS_X
            '回転＋移動後の座標
            movePoint(Cnt).X = Math.Round(RotateX + OriginX)
            movePoint(Cnt).Y = Math.Round(RotateY + OriginY)
        Next
    End Sub


    '================================================================================================================================================================================
    '点を移動させる
    '================================================================================================================================================================================
    Public Sub RotateMove(ByRef x As Single, _
                            ByRef y As Single, _
                            ByRef RotateAngle As Single)
        '回転
        Dim COS_X As Single = Math.Cos(RotateAngle)
        Dim SIN_X As Single = Math.Sin(RotateAngle)
        ' Both results are computed into temporaries before x is overwritten, because the new y
        ' still needs the old x.
        Dim tempx As Single = x * COS_X - y * SIN_X
        Dim tempy As Single = x * SIN_X + y * COS_X
        x = tempx
        y = tempy
    End Sub

    ''' <summary>
    ''' Rotates about (0,0). The coordinates are copied into locals, rotated through the ByRef
    ''' overload, and written back into Pos.
    ''' </summary>
    Public Sub RotateMove(ByRef Pos As PointF, ByVal RotateAngle As Single)
        Dim x As Single = Pos.X
        Dim y As Single = Pos.Y
        RotateMove(x, y, RotateAngle)
        Pos.Y = y
        Pos.X = x
    End Sub
    '================================================================================================================================================================================
    '座標移動
    '================================================================================================================================================================================
    Public Sub PointMove(ByVal OriginX As Single, ByVal OriginY As Single, ByRef movePoint As PointF())
        ' Subtracts the origin from each point in place, making the points relative to (OriginX,
        ' OriginY). Each result is then passed through To45Adust with 4, the same argument
        ' LineAndPoint uses for its points.
        Dim x As Single
        Dim y As Single
        For Cnt As Integer = 0 To movePoint.Length - 1
            x = movePoint(Cnt).X - OriginX
            y = movePoint(Cnt).Y - OriginY
            '移動後の座標
            movePoint(Cnt).X = x
            movePoint(Cnt).Y = y
            movePoint(Cnt) = To45Adust(movePoint(Cnt), 4)
        Next
    End Sub

    '================================================================================================================================================================================
    '座標移動
    '================================================================================================================================================================================
    Public Function PointFMove(ByVal pos As PointF, ByVal add As PointF) As PointF
        ' PointF is a structure, so pos is a copy here. The caller's value is unchanged and the
        ' shifted point is returned.
        Dim temppos As PointF = pos
        temppos.X += add.X
        temppos.Y += add.Y
        Return temppos
    End Function
    Public Function PointFMove(ByVal pos As PointF(), ByVal add As PointF) As PointF()
        ' Arrays are reference types, so temppos is the caller's array. The caller's points are
        ' shifted in place, and the same array is also returned.
        Dim temppos As PointF() = pos
        For i = 0 To temppos.Length - 1
            temppos(i) = PointFMove(temppos(i), add)
        Next
        Return temppos
    End Function
    Public Function PointFMove(ByVal pos As PointF, ByVal addx As Single, ByVal addy As Single) As PointF
        Dim temppos As PointF = pos
        temppos.X += addx
        temppos.Y += addy
        Return temppos
    End Function
    Public Function PointFMove(ByVal pos As PointF(), ByVal addx As Single, ByVal addy As Single) As PointF()
        Dim temppos As PointF() = pos
        For i = 0 To temppos.Length - 1
            temppos(i) = PointFMove(temppos(i), addx, addy)
        Next
        Return temppos
    End Function

    ''' <summary>
    ''' Integer counterpart of the PointF version, without the To45Adust step.
    ''' </summary>
    Public Sub PointMove(ByVal OriginX As Integer, ByVal OriginY As Integer, ByRef movePoint As Point())
        Dim x As Single
        Dim y As Single
        For Cnt As Integer = 0 To movePoint.Length - 1
            x = movePoint(Cnt).X - OriginX
            y = movePoint(Cnt).Y - OriginY
            '移動後の座標
            movePoint(Cnt).X = x
            movePoint(Cnt).Y = y
        Next
    End Sub
    '================================================================================================================================================================================
    '直線と点の判定
    '================================================================================================================================================================================
    <System.Runtime.CompilerServices.Extension()>
    Public Function LineAndPoint(ByVal Pos1 As PointF, ByVal Pos2 As PointF, ByVal Pos3 As PointF) As TaoLINEPOINT
        ' Classifies Pos3 against the segment Pos1 to Pos2. The sign of the cross product gives
        ' the side, which adds 10 or 20. The ratio along the segment gives the base code through
        ' PointParaToCode. For example, (0,0) to (2,2) with (1,1) has cross 0 and ratio 0.5, which
        ' gives LP_CENTER. With (0,2) the cross is 4 and the ratio 1, which gives LP_END + 10.
        Pos1 = To45Adust(Pos1, 4)
        Pos2 = To45Adust(Pos2, 4)
        Pos3 = To45Adust(Pos3, 4)
        Dim vec1X As Single = Pos3.X - Pos1.X
        Dim vec1Y As Single = Pos3.Y - Pos1.Y
        Dim vec2X As Single = Pos2.X - Pos1.X
        Dim vec2Y As Single = Pos2.Y - Pos1.Y
        Dim len2 As Single = vec2X ^ 2 + vec2Y ^ 2
        ' A segment whose squared length is below 0.0001 counts as zero length and cannot be
        ' classified.
        If len2 < 0.0001F Then  '0
            Return TaoLINEPOINT.LP_Line1ERR
        End If
        Dim inner As Single = vec2X * vec1Y - vec2Y * vec1X
        inner = To45Adust(inner, 2)
        Dim reuslt As Single
        ' The ratio comes from Y offsets unless the segment is horizontal, in which case X offsets
        ' are used. For a point off the line, the ratio is measured along that one axis only.
        If vec2Y <> 0 Then
            reuslt = vec1Y / vec2Y
        ElseIf vec2X <> 0 AndAlso vec2Y = 0 Then
            reuslt = vec1X / vec2X
        Else
            Return TaoLINEPOINT.LP_PARAREL
        End If
        reuslt = To45Adust(reuslt, 4)
        Dim LP As TaoLINEPOINT
        LP = PointParaToCode(reuslt)
        Select Case True
            Case True = (inner > 0) : LP += 10
            Case True = (inner < 0) : LP += 20
        End Select
        Return LP
    End Function

    ''' <summary>
    ''' Integer version: the inputs are not passed through To45Adust, and the zero-length test is
    ''' exact.
    ''' </summary>
    Public Function LineAndPoint(ByVal Pos1 As Point, ByVal Pos2 As Point, ByVal Pos3 As Point) As TaoLINEPOINT
        Dim vec1X As Single = Pos3.X - Pos1.X
        Dim vec1Y As Single = Pos3.Y - Pos1.Y
        Dim vec2X As Single = Pos2.X - Pos1.X
        Dim vec2Y As Single = Pos2.Y - Pos1.Y
        Dim len2 As Single = vec2X * vec2X + vec2Y * vec2Y
        If len2 = 0 Then
            Return TaoLINEPOINT.LP_Line1ERR
        End If
        Dim inner As Single = vec2X * vec1Y - vec2Y * vec1X
        Dim reuslt As Single
        If vec2Y <> 0 Then
            reuslt = vec1Y / vec2Y
        ElseIf vec2X <> 0 AndAlso vec2Y = 0 Then
            reuslt = vec1X / vec2X
        Else
            Return TaoLINEPOINT.LP_PARAREL
        End If
        reuslt = To45Adust(reuslt, 4)
        Dim LP As TaoLINEPOINT
        LP = PointParaToCode(reuslt)
        Select Case True
            Case True = (inner > 0) : LP += 10
            Case True = (inner < 0) : LP += 20
        End Select
        Return LP
    End Function

    ''' <summary>
    ''' Select Case True takes the first matching case, so exact 1, 0.5 and 0 are caught before the
    ''' range tests. Then (0,0.5) maps to FIRSTMID, (0.5,1) to ENDMID, below 0 to FIRSTEX and above
    ''' 1 to ENDEX. For example, 0.25 gives LP_FIRSTMID. If nothing matches, LP stays 0.
    ''' </summary>
    Public Function PointParaToCode(ByVal Parameter As Single) As TaoLINEPOINT
        Dim LP As TaoLINEPOINT = 0
        Select Case True
            Case True = (SingleCompare(Parameter, 1) = 0) : LP = TaoLINEPOINT.LP_END
            Case True = (SingleCompare(Parameter, 0.5) = 0) : LP = TaoLINEPOINT.LP_CENTER
            Case True = (SingleCompare(Parameter, 0) = 0) : LP = TaoLINEPOINT.LP_FIRST
            Case True = ((SingleCompare(Parameter, 0.5) = -1) And (Parameter > 0)) : LP = TaoLINEPOINT.LP_FIRSTMID
            Case True = ((SingleCompare(Parameter, 0.5) = 1) And (Parameter < 1)) : LP = TaoLINEPOINT.LP_ENDMID

            Case True = (SingleCompare(Parameter, 0) = -1) : LP = TaoLINEPOINT.LP_FIRSTEX
            Case True = (SingleCompare(Parameter, 1) = 1) : LP = TaoLINEPOINT.LP_ENDEX
        End Select
        Return LP
    End Function

    Public Function PointFCompare(ByVal Point1 As PointF, ByVal Point2 As PointF) As Integer
        Return Houkou(Point1.X, Point1.Y, Point2.X, Point2.Y)
    End Function


    Public Function EllipseSweepAngle(ByVal centerpos As Point, ByVal pos As Point, ByVal startangle As Single, _
                             ByRef sweepflag As Single) As Single
        ' Takes the angle of pos around centerpos in degrees, minus startangle. A sweepflag of
        ' magnitude 360 or more forces a full 360. A negative sweepflag turns a positive
        ' difference negative by subtracting 360. A positive sweepflag turns a negative difference
        ' positive by adding 360. A zero sweepflag leaves the difference unchanged. For example,
        ' start 300 with the point at 30 gives -270, which becomes 90 for a positive flag.
        Dim diffangle As Single = RadianToDegree(Point2Angle(centerpos, pos, False)) - startangle
        If SingleCompare(Math.Abs(sweepflag), 360) >= 0 Then '指定360°
            diffangle = 360
        Else
            Select Case Math.Sign(sweepflag)
                Case -1     '時計
                    If Math.Sign(diffangle) = 1 Then '角度は反時計がするかもしれない
                        diffangle -= 360
                    End If
                Case 1        '反時計
                    If Math.Sign(diffangle) = -1 Then '角度は反時計がするかもしれない
                        diffangle = 360 + diffangle
                    End If

            End Select
        End If
        Return diffangle
    End Function

    Public Function EllipseSweepAngle(ByVal centerpos As PointF, ByVal pos As PointF, ByVal startangle As Single, _
                             ByRef sweepflag As Single) As Single
        ' PointF counterpart with identical sign handling. sweepflag is ByRef but only read.
        Dim diffangle As Single = RadianToDegree(Point2Angle(centerpos, pos, False)) - startangle
        If SingleCompare(Math.Abs(sweepflag), 360) >= 0 Then '指定360°
            diffangle = 360
        Else
            Select Case Math.Sign(sweepflag)
                Case -1     '時計
                    If Math.Sign(diffangle) = 1 Then '角度は反時計がするかもしれない
                        diffangle -= 360
                    End If
                Case 1        '反時計
                    If Math.Sign(diffangle) = -1 Then '角度は反時計がするかもしれない
                        diffangle = 360 + diffangle
                    End If

            End Select
        End If
        Return diffangle
    End Function

    ''' <summary>
    ''' 楕円生成
    ''' </summary>
    ''' <param name="center"></param>
    ''' <param name="pos"></param>
    ''' <param name="circle"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Function MakeEllipse(ByVal center As Point, ByVal pos As Point, Optional ByVal circle As Boolean = False) As Rectangle '楕円の作成'円の作成
        ' Builds the box centred on center, with half-width |dx| and half-height |dy|. For circle,
        ' both halves become the distance between the points. Example: center (10,10) and pos
        ' (13,14) give (7,6,6,8), or (5,5,10,10) as a circle of radius 5. In this Integer version
        ' the square root is converted to Integer on assignment.
        Dim tx As Integer = Math.Abs(center.X - pos.X)
        Dim ty As Integer = Math.Abs(center.Y - pos.Y)
        If circle Then
            tx = Math.Sqrt((tx) ^ 2 + (ty) ^ 2)
            ty = tx
        End If
        Dim tx2 As Integer = center.X - tx
        Dim ty2 As Integer = center.Y - ty
        Return New Rectangle(tx2, ty2, tx * 2, ty * 2)
    End Function

    Public Function MakeEllipse(ByVal center As PointF, ByVal pos As PointF, Optional ByVal circle As Boolean = False) As RectangleF '楕円の作成'円の作成
        Dim tx As Single = Math.Abs(center.X - pos.X)
        Dim ty As Single = Math.Abs(center.Y - pos.Y)
        If circle Then
            tx = Math.Sqrt((tx) ^ 2 + (ty) ^ 2)
            ty = tx
        End If
        Dim tx2 As Single = center.X - tx
        Dim ty2 As Single = center.Y - ty
        Return New RectangleF(tx2, ty2, tx * 2, ty * 2)
    End Function

    ''' <summary>
    ''' Normalises a box dragged in any direction to a non-negative width and height. For example,
    ''' firstpos (10,10) with pos (4,15) gives (4,10,6,5), because the negative X span moves the
    ''' left edge to 4.
    ''' </summary>
    Public Function MakeRectAngle(ByVal firstpos As Point, ByVal pos As Point) As Rectangle
        Dim tx As Integer = pos.X - firstpos.X
        Dim ty As Integer = pos.Y - firstpos.Y
        Dim firx As Integer = firstpos.X
        Dim firy As Integer = firstpos.Y
        Dim signx As Integer = Math.Sign(tx)
        Dim signy As Integer = Math.Sign(ty)
        tx = Math.Abs(tx)
        ty = Math.Abs(ty)
        If signx = -1 Then
            firx -= tx
        End If
        If signy = -1 Then
            firy -= ty
        End If
        Return New Rectangle(firx, firy, tx, ty)
    End Function

    ''' <summary>
    ''' Maps the Between code on X to 1 or 2 for codes 1 and 5. Codes 2 and 4 give the RT_ edge
    ''' constants only when Online is False. Anything else gives 0.
    ''' </summary>
    Public Function AreaXPoint(ByVal X1 As Single, ByVal X2 As Single, ByVal Px As Single, ByVal Online As Boolean) As Integer
        Dim kekka As Integer = 0
        Select Case Between(X1, X2, Px)
            Case 1 : kekka = 1
            Case 2 : If Online = False Then kekka = RT_LEFTON
            Case 4 : If Online = False Then kekka = RT_RIGHTON
            Case 5 : kekka = 2
        End Select
        Return kekka
    End Function

    ''' <summary>
    ''' Y counterpart using bits 4 and 8, combined with Or so it can be merged with an X result.
    ''' </summary>
    Public Function AreaYPoint(ByVal Y1 As Single, ByVal Y2 As Single, ByVal Py As Single, ByVal Online As Boolean) As Integer
        Dim kekka As Integer = 0
        Select Case Between(Y1, Y2, Py)
            Case 1 : kekka = kekka Or 4
            Case 2 : If Online = False Then kekka = kekka Or RT_BOTTOMON
            Case 4 : If Online = False Then kekka = kekka Or RT_TOPON
            Case 5 : kekka = kekka Or 8
        End Select
        Return kekka
    End Function

    Public Function AreaPoint(ByVal X1 As Single, _
                              ByVal Y1 As Single, _
                              ByVal X2 As Single, _
                              ByVal Y2 As Single, _
                              ByVal Px As Single, _
                              ByVal Py As Single, _
                              ByVal Online As Boolean) As Integer
        '先頭座標を左下に修正
        Dim KEikou As Integer = HoukouChange(X1, Y1, X2, Y2, True)
        If (KEikou <> 3) AndAlso (KEikou <> -3) Then   '左下と右上以外は計算不能
            Return -1
        End If
        ' The result combines bits: 1 or 2 for the X side, and 4 or 8 for the Y side. 0 comes back
        ' when neither axis gives code 1 or 5, and, with Online True, also for codes 2 and 4.
        Dim kekka As Integer = 0
        'X軸の計算
        Select Case Between(X1, X2, Px)
            Case 1 : kekka = 1
            Case 2 : If Online = False Then kekka = RT_LEFTON
            Case 4 : If Online = False Then kekka = RT_RIGHTON
            Case 5 : kekka = 2
        End Select
        'Y軸の計算
        Select Case Between(Y1, Y2, Py)
            Case 1 : kekka = kekka Or 4
            Case 2 : If Online = False Then kekka = kekka Or RT_BOTTOMON
            Case 4 : If Online = False Then kekka = kekka Or RT_TOPON
            Case 5 : kekka = kekka Or 8
        End Select
        ' Without Online, a point flagged on both axes is replaced by a single corner constant,
        ' for example bits 4 and 1 give RT_LEFTBOTTOM.
        If Online = False Then
            If (kekka And 4) = 4 Then
                If (kekka And 1) = 1 Then
                    kekka = RT_LEFTBOTTOM
                ElseIf (kekka And 2) = 2 Then
                    kekka = RT_RIGHTBOTTOM
                End If
            ElseIf (kekka And 8) = 8 Then
                If (kekka And 1) = 1 Then
                    kekka = RT_LEFTTOP
                ElseIf (kekka And 2) = 2 Then
                    kekka = RT_RIGHTTOP
                End If
            End If
        End If
        Return kekka
    End Function

    Public Function AreaPoint(ByVal Pos1 As PointF, _
                          ByVal Pos2 As PointF, _
                          ByVal Po As PointF, _
                          Optional ByVal Online As Boolean = True) As Integer
        ' PointF wrapper. Online defaults to True here, unlike the scalar overload, where it must
        ' be given.
        Return AreaPoint(Pos1.X, Pos1.Y, Pos2.X, Pos2.Y, Po.X, Po.Y, Online)
    End Function

    Public Function AreaPoint(ByVal Pos1 As PointF, _
                              ByVal Pos2 As PointF, _
                              ByVal Po1 As PointF, _
                              ByVal Po2 As PointF, _
                              ByVal OnLine As Boolean) As TaoRectOvelap
        ' Tests the four corners of box Po1 to Po2 against box Pos1 to Pos2: Po1, Po2,
        ' (Po2.X,Po1.Y) and (Po1.X,Po2.Y). Each corner that gets code 0 adds its own amount to
        ' kekka. Certain outside codes for a corner end the test at once with NONLAP.
        Dim kekka As TaoRectOvelap = TaoRectOvelap.NONLAP
        Dim temp As Integer = AreaPoint(Pos1.X, Pos1.Y, Pos2.X, Pos2.Y, Po1.X, Po1.Y, OnLine)
        If temp = 0 Then
            kekka = TaoRectOvelap.LEFTBOTTOM
        ElseIf (temp = 2) OrElse (temp = 8) Then
            Return TaoRectOvelap.NONLAP
        End If
        temp = AreaPoint(Pos1.X, Pos1.Y, Pos2.X, Pos2.Y, Po2.X, Po2.Y, OnLine)
        If temp = 0 Then
            kekka += 8
        ElseIf (temp = 1) OrElse (temp = 4) Then
            Return TaoRectOvelap.NONLAP
        End If
        temp = AreaPoint(Pos1.X, Pos1.Y, Pos2.X, Pos2.Y, Po2.X, Po1.Y, OnLine)
        If temp = 0 Then
            kekka += 4
        ElseIf (temp = 1) OrElse (temp = 8) Then
            Return TaoRectOvelap.NONLAP
        End If
        temp = AreaPoint(Pos1.X, Pos1.Y, Pos2.X, Pos2.Y, Po1.X, Po2.Y, OnLine)
        If temp = 0 Then
            kekka += 1
        ElseIf (temp = 2) OrElse (temp = 4) Then
            Return TaoRectOvelap.NONLAP
        End If
        ' If no corner of the second box scored, the roles are swapped: the first box's corners
        ' are tested against the second box, and their amounts are subtracted. A negative total
        ' therefore means the first box's corners lie in the second.
        If kekka = 0 Then
            temp = AreaPoint(Po1.X, Po1.Y, Po2.X, Po2.Y, Pos1.X, Pos1.Y, OnLine)
            If temp = 0 Then
                kekka -= 2
            End If
            temp = AreaPoint(Po1.X, Po1.Y, Po2.X, Po2.Y, Pos2.X, Pos2.Y, OnLine)
            If temp = 0 Then
                kekka -= 8
            End If
            temp = AreaPoint(Po1.X, Po1.Y, Po2.X, Po2.Y, Pos2.X, Pos1.Y, OnLine)
            If temp = 0 Then
                kekka -= 4
            End If
            temp = AreaPoint(Po1.X, Po1.Y, Po2.X, Po2.Y, Pos1.X, Pos2.Y, OnLine)
            If temp = 0 Then
                kekka -= 1
            End If
        End If
        Return kekka
    End Function


End Module
