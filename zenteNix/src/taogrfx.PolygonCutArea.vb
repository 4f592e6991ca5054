' Computes polygon areas together with a readable formula string, and supports that with cutting,
' splitting and shape tests on PointF rings. PolyArea(Pos, areasiki) classifies the ring with
' PolyType. Recognised shapes get a direct formula from PolyTypeArea. General rings go to PolyCut,
' which picks horizontal or vertical cut positions from the ring's distinct coordinates and lets
' PolyYposCut or PolyXposCut peel off one piece per cut through PolyPosCutArea. Each peeled piece
' is rebuilt from line segments by Lines2Poly and measured, the remainder replaces the working
' ring through a ByRef argument, and the last remainder goes back into PolyArea, so these calls
' recurse. The shoelace overload PolyArea(Pos, gx, gy) supplies signed area and centroid
' underneath, and formula parts from the pieces are joined with " + ".
Imports System.Math
Partial Public Module taogrfx
#Region "PolyNonLapLine"
    '**************关闭多边形1和2之间互不重叠的线******************
    'poly1,poly2:如果前方有重叠点就把它清空
    '返回值:互不重叠直线
    '需要直线与线的外部函数
    Public Function PolyNonLapLine(ByVal poly1() As PointF, ByVal poly2() As PointF) As TaoLine()
        Dim i As Integer, j As Integer, k As Integer
        Dim result1 As Integer

        '清空所有重叠点
        For i = 0 To poly2.Length - 1
            ' A point of poly2 for which PolyInside(poly1, ...) returns 1 is overwritten with the
            ' default PointF (0,0). Arrays are reference types, so the caller's array is changed
            ' even though the parameter is ByVal. The edge loops below skip vertices whose X is
            ' not above 0, so a zeroed point acts as a deletion mark, and real vertices need a
            ' positive X to be considered.
            result1 = PolyInside(poly1, poly2(i))
            If result1 = 1 Then
                poly2(i) = New PointF()
            End If
        Next
        For i = 0 To poly1.Length - 1
            ' This pass tests poly1 against poly2 after poly2 has already been cleared, so the
            ' order of the two loops affects which points survive.
            result1 = PolyInside(poly2, poly1(i))
            If result1 = 1 Then
                poly1(i) = New PointF()
            End If
        Next
        '开始检查所有线
        Dim LpointInPoly2 As Integer
        Dim RpointInPoly2 As Integer  '左右点是否在poly2上
        Dim CrossExex As Integer   '是否出现了交点
        Dim Exexline() As TaoLine = {}        '返回直线
        Dim newline As TaoLine                '交点到点的新线
        Dim oldline As TaoLine                '原始线
        ' The edge loop stops at Length - 2 so that poly1(i + 1) stays in range; the edge from the
        ' last point back to the first is checked only if the array repeats its first point at the
        ' end.
        Dim maxlen As Integer = poly1.Length - 2
        For i = 0 To maxlen
            If poly1(i).X > 0 AndAlso poly1(i + 1).X > 0 Then
                LpointInPoly2 = PolyInside(poly2, poly1(i))
                RpointInPoly2 = PolyInside(poly2, poly1(i + 1))
                CrossExex = 0
                '首先排查相交重叠
                For j = 0 To poly2.Length - 2
                    Dim aa As TaoLINEPOINT
                    aa = LineAndPoint(poly1(i), poly1(i + 1), poly2(j))
                    If aa > TaoLINEPOINT.LP_FIRSTEND AndAlso aa < TaoLINEPOINT.LP_SECONDEND Then
                        CrossExex = 1
                        Exit For
                    End If
                Next
                ' An untouched edge is kept whole when one end gets 0 from PolyInside and the
                ' other gets a value from 100 up to but not including 1000, in either order. Both
                ' branches append the same edge by growing Exexline by one slot.
                If CrossExex = 0 AndAlso LpointInPoly2 = 0 AndAlso RpointInPoly2 >= 100 AndAlso RpointInPoly2 < 1000 Then
                    j = Exexline.Length
                    ReDim Preserve Exexline(j)
                    Exexline(j).pos1 = poly1(i)
                    Exexline(j).pos2 = poly1(i + 1)
                ElseIf CrossExex = 0 AndAlso LpointInPoly2 >= 100 AndAlso LpointInPoly2 < 1000 AndAlso RpointInPoly2 = 0 Then
                    j = Exexline.Length
                    ReDim Preserve Exexline(j)
                    Exexline(j).pos1 = poly1(i)
                    Exexline(j).pos2 = poly1(i + 1)
                Else
                    ' Any other edge is offered to LineNonLapLine against each poly2 edge whose
                    ' two ends are both unmarked; LineNonLapLine receives Exexline so it can add
                    ' to the result.
                    oldline.pos1 = poly1(i)
                    oldline.pos2 = poly1(i + 1)
                    For j = 0 To poly2.Length - 2
                        If poly2(j).X > 0 AndAlso poly2(j + 1).X > 0 Then
                            newline.pos1 = poly2(j)
                            newline.pos2 = poly2(j + 1)
                            LineNonLapLine(oldline, newline, Exexline)
                        End If
                    Next
                End If
            End If
        Next
        '返回值
        Return Exexline
    End Function
#End Region
#Region "PolySize"
    '***************获取多边形的边框尺寸******************
    Public Function PolySize(ByVal poly() As PointF) As SizeF
        ' Width and height come from the distinct X and Y values, sorted, as last minus first. For
        ' (1,2),(4,2),(4,6) the X list is {1,4} and the Y list is {2,6}, giving 3 by 4. An empty
        ' array leaves the lists empty, so reading index Count - 1 = -1 throws.
        Dim xpos As New ArrayList
        Dim ypos As New ArrayList
        Dim xpos1 As Single
        Dim ypos1 As Single
        Dim p As Integer
        For p = 0 To poly.Length - 1
            xpos1 = poly(p).X
            If xpos.Contains(xpos1) = False Then
                xpos.Add(xpos1)
            End If
            ypos1 = poly(p).Y
            If ypos.Contains(ypos1) = False Then
                ypos.Add(ypos1)
            End If
        Next
        xpos.Sort()
        ypos.Sort()
        p = xpos.Count - 1
        xpos1 = CSng(xpos(p)) - CSng(xpos(0))
        p = ypos.Count - 1
        ypos1 = CSng(ypos(p)) - CSng(ypos(0))
        Return New SizeF(xpos1, ypos1)
    End Function
#End Region
#Region "PolyCut"
    '************根据式子获取多边形的面积************
    Private Sub PolyPosXY(ByVal poly() As PointF, ByRef xpos As ArrayList, ByRef ypos As ArrayList)
        ' Both lists are replaced with new ArrayLists, so whatever the caller passed in is
        ' discarded; the caller gets back distinct X and Y values in ascending order.
        xpos = New ArrayList
        ypos = New ArrayList
        With poly
            Dim xpos1, ypos1 As Single
            For i = 0 To .Length - 1
                xpos1 = poly(i).X
                If xpos.Contains(xpos1) = False Then
                    xpos.Add(xpos1)
                End If
                ypos1 = poly(i).Y
                If ypos.Contains(ypos1) = False Then
                    ypos.Add(ypos1)
                End If
            Next
        End With
        xpos.Sort()
        ypos.Sort()
    End Sub
    ''' <summary>
    ''' Cut positions come from the distinct sorted coordinates. When an axis has more than two
    ''' distinct values, its smallest value is dropped. The axis with fewer remaining values is
    ''' used, and a tie goes to Y. Example: X {0,2,5} and Y {0,3,4,6} become X {2,5} and Y {3,4,6}.
    ''' Since 3 &gt; 2, PolyXposCut cuts at x = 2 only, because its loop leaves out the last value.
    ''' The remainder is then measured by PolyArea.
    ''' </summary>
    Public Function PolyCut(ByVal poly() As PointF, ByRef siki As String) As Single
        Dim xpos As New ArrayList
        Dim ypos As New ArrayList
        PolyPosXY(poly, xpos, ypos)
        Dim pos1, pos2 As Single
        pos1 = CSng(xpos(0))
        pos2 = CSng(ypos(0))
        Dim num1 As Integer = xpos.Count
        If num1 > 2 Then
            xpos.RemoveAt(0)
            num1 = xpos.Count
        End If
        Dim num2 As Integer = ypos.Count
        If num2 > 2 Then
            ypos.RemoveAt(0)
            num2 = ypos.Count
        End If
        Dim aws() As Single
        If num2 <= num1 Then
            aws = ArrayList2SingleArray(ypos)
            pos1 = PolyYposCut(poly, aws, siki)
        Else
            aws = ArrayList2SingleArray(xpos)
            pos1 = PolyXposCut(poly, aws, siki)
        End If
        Dim pos3 As Single = PolyArea(poly)
        Return pos1
    End Function
    ''' <summary>
    ''' Each y except the last becomes a horizontal cut segment from X = 0 to X = 1000 at that
    ''' height. PolyPosCutArea returns the area of one side and replaces s2 with the other side, so
    ''' each later cut works on what is left.
    ''' </summary>
    Private Function PolyYposCut(ByVal poly() As PointF, ByVal y() As Single, ByRef siki As String) As Single
        'x没有割顺序，但割后的面积是，1.2...
        Dim pos1, pos2 As PointF
        pos1.X = 0
        pos2.X = 1000
        siki = ""
        Dim s2() As PointF = poly
        Dim areasiki As String = ""
        Dim area As Single = 0
        Dim ab(-1) As TaoLine
        Dim bb(-1) As TaoLine
        Dim cc As New ArrayList
        For i As Integer = 0 To y.Length - 2
            pos1.Y = y(i)
            pos2.Y = y(i)
            area += PolyPosCutArea(s2, pos1, pos2, areasiki)
            ' A separator is added only when both the text so far and the new part are non-empty,
            ' so pieces that yield no formula leave no stray " + ".
            If siki <> "" AndAlso areasiki <> "" Then
                siki &= " + "
            End If
            siki &= areasiki
        Next
        ' The remainder is measured only if it still has more than two points. It goes through the
        ' full PolyArea path, which may classify it as a simple shape or cut it again.
        If s2.Length > 2 Then
            area += PolyArea(s2, areasiki)
            If siki <> "" AndAlso areasiki <> "" Then
                siki &= " + "
            End If
            siki &= areasiki
        End If
        Return area
    End Function
#End Region
    ''' <summary>
    ''' Works from the edge poly(posindex - 1) to poly(posindex), so posindex must be at least 1.
    ''' For each ring edge i whose LineCrossPoint rank against that edge lies strictly between
    ''' LP_SECONDEND and LP_RSE, the crossing cpos is located on edge i. A crossing on the edge
    ''' builds the ring pos2, poly(posindex + 1 .. i), cpos, pos2. An LP_ENDEX result retries with
    ''' the following edge. The first ring with more than three entries is returned; otherwise the
    ''' last attempt is returned, which may be empty.
    ''' </summary>
    Public Function PolyEndPointRightCut(ByVal poly() As PointF, ByVal posindex As Integer) As ArrayList
        Dim pos1 As PointF = poly((posindex - 1))
        Dim pos2 As PointF = poly(posindex)
        Dim cpos As PointF
        Dim kouhoulap As TaoLINEPOINT
        Dim tmparr As New ArrayList
        Dim resultparr As Integer = posindex + 1
        For i As Integer = 0 To poly.Length - 2
            kouhoulap = LineCrossPoint(pos1, pos2, poly((i)), poly((i + 1)), cpos, 4)
            If kouhoulap > TaoLINEPOINT.LP_SECONDEND AndAlso kouhoulap < TaoLINEPOINT.LP_RSE Then
                kouhoulap = LineAndPoint(poly(i), poly((i + 1)), cpos)
                tmparr = New ArrayList
                If kouhoulap > TaoLINEPOINT.LP_FIRSTEND AndAlso kouhoulap <= TaoLINEPOINT.LP_SECONDEND Then
                    tmparr.Add(pos2)
                    For j As Integer = resultparr To i
                        tmparr.Add(poly(j))
                    Next
                    tmparr.Add(cpos)
                    tmparr.Add(pos2)
                ElseIf kouhoulap = TaoLINEPOINT.LP_ENDEX Then
                    pos1 = pos2
                    pos2 = poly(resultparr)
                    ' In the LP_ENDEX case, pos1 and pos2 move on to the edge posindex to posindex
                    ' + 1 and stay moved for later iterations. Past the end, the partner edge
                    ' wraps to index 1 rather than 0, which matches a ring whose last point
                    ' repeats its first.
                    kouhoulap = LineCrossPoint(poly((i + 1)), poly(If(i + 2 < poly.Length, i + 2, 1)), pos1, pos2, cpos, 4)
                    If kouhoulap = TaoLINEPOINT.LP_FIRSTEX Then
                        tmparr.Add(cpos)
                        For j As Integer = resultparr To (i + 1)
                            tmparr.Add(poly(j))
                        Next
                        tmparr.Add(cpos)
                    End If
                End If
                If tmparr.Count > 3 Then
                    Return tmparr
                End If
            End If
        Next
        Return tmparr
    End Function
#Region "PolyYposCut"
    ''' <summary>
    ''' Mirrors PolyYposCut with a vertical cut segment at each x except the last, spanning Y from 0
    ''' to 1000.
    ''' </summary>
    Private Function PolyXposCut(ByVal poly() As PointF, ByVal x() As Single, ByRef siki As String) As Single
        Dim pos1, pos2 As PointF
        pos1.Y = 0
        pos2.Y = 1000
        siki = ""
        Dim s2() As PointF = poly
        Dim areasiki As String = ""
        Dim area As Single = 0
        Dim ab(-1) As TaoLine
        Dim bb(-1) As TaoLine
        Dim cc As New ArrayList
        For i As Integer = 0 To x.Length - 2
            pos1.X = x(i)
            pos2.X = x(i)
            area += PolyPosCutArea(s2, pos1, pos2, areasiki)
            If siki <> "" AndAlso areasiki <> "" Then
                siki &= " + "
            End If
            siki &= areasiki
        Next
        ' There is no length check here. PolyArea(Pos, areasiki) itself returns 0 and empty text
        ' when the remainder has two or fewer usable points.
        area += PolyArea(s2, areasiki)
        If siki <> "" AndAlso areasiki <> "" Then
            siki &= " + "
        End If
        siki &= areasiki
        Return area
    End Function
#End Region
#Region "PolyPosCutArea"
    '***********根据两点的位置把多边形切成两份***********
    Private Function PolyPosCutArea(ByRef poly() As PointF, ByVal pos1 As PointF, ByVal pos2 As PointF, ByRef siki As String) As Single
        ' PolyLineCutLR divides the ring's lines along pos1-pos2 into the sets ab and bb. The ab
        ' lines are rebuilt into rings in cc, and all of these rings are measured and described.
        ' The bb lines are then rebuilt into cc again, and only ring 0 of that list replaces poly
        ' for the caller.
        siki = "" '返回的式子
        Dim ss() As PointF = poly
        Dim areasiki As String = ""
        Dim retarea As Single = 0   '返回的值
        Dim ab(-1) As TaoLine
        Dim bb(-1) As TaoLine
        Dim cc As New ArrayList
        PolyLineCutLR(ss, pos1, pos2, ab, bb, False)
        Lines2Poly(ab, cc, True, True)
        retarea += PolyArea(cc, areasiki)
        If siki <> "" AndAlso areasiki <> "" Then
            siki &= " + "
        End If
        siki &= areasiki

        Lines2Poly(bb, cc, True, True)
        ss = ArrayList2PointF(cc, 0)
        poly = ss
        Return retarea
    End Function
#End Region
#Region "PolyInCornerCut"
    ''' <summary>
    ''' Corner indices come from PolyInCorner. No corners gives an empty list, and one corner is
    ''' handed to PolyPointCut. For two or more corners, edge directions are reduced to eight codes
    ''' by HoukouTime and HoukouTimeHoukou, and a direction mismatch gives an empty list. Otherwise
    ''' the result holds an outer ring followed by the corner rings, each an ArrayList of PointF.
    ''' </summary>
    Public Function PolyInCornerCut(ByVal poly() As PointF) As ArrayList
        Dim retarr As New ArrayList
        Dim iarr As Integer() = PolyInCorner(poly)
        Select Case iarr.Length
            Case 0
                Return retarr
            Case 1
                retarr = PolyPointCut(poly, iarr(0))
                Return retarr
        End Select
        Dim polylen As Integer = poly.Length
        Dim p1, p2, p3, p4 As PointF
        Dim houkou1, houkou2 As Integer
        Dim tmparr As New ArrayList
        Dim rpos As Integer
        If iarr.Length = 2 Then
            ' The vertex before index 0 is taken from polylen - 2, skipping the last element,
            ' which matches a ring that repeats its first point at the end.
            If iarr(0) > 0 Then
                p1 = poly(iarr(0) - 1)
            Else
                p1 = poly(polylen - 2)
            End If
            p2 = poly(iarr(0))
            houkou1 = HoukouTime(p1, p2)
            houkou1 = HoukouTimeHoukou(houkou1)
            p3 = poly(iarr(1))
            p4 = poly(iarr(1) + 1)
            houkou2 = HoukouTime(p3, p4)
            houkou2 = HoukouTimeHoukou(houkou2)
            If houkou1 <> houkou2 Then
                Return retarr
            Else
                p4 = poly(iarr(1) + 1)
                Dim resu As TaoLINEPOINT = LineAndPoint(p1, p2, p3)
                ' When p3 ranks above LP_SECONDEX against p1-p2, the outer ring starts p1, p2, p3,
                ' p4. Otherwise p4 is tested: LP_ENDEX keeps just p1 and p4, and any other result
                ' keeps p1, p3, p4.
                If resu > TaoLINEPOINT.LP_SECONDEX Then
                    tmparr.Add(p1)
                    tmparr.Add(p2)
                    tmparr.Add(p3)
                    tmparr.Add(p4)
                Else
                    resu = LineAndPoint(p1, p2, p4)
                    If resu = TaoLINEPOINT.LP_ENDEX Then
                        tmparr.Add(p1)
                        tmparr.Add(p4)
                    Else
                        tmparr.Add(p1)
                        tmparr.Add(p3)
                        tmparr.Add(p4)
                    End If
                End If
                ' The outer ring continues from two past the second corner to the element before
                ' the closing duplicate, then wraps from index 0 to just before the first corner.
                ' Example: corners {3,5} in a 9-point ring give poly(2), poly(3), poly(5),
                ' poly(6), poly(7), poly(0), poly(1), poly(2) in the first case. The inner ring is
                ' poly(4), poly(5), poly(3), poly(4).
                rpos = iarr(1) + 2
                For i As Integer = rpos To polylen - 2
                    tmparr.Add(poly(i))
                Next
                For i As Integer = 0 To iarr(0) - 1
                    tmparr.Add(poly(i))
                Next
                retarr.Add(tmparr)
                tmparr = New ArrayList
                For i As Integer = iarr(0) + 1 To iarr(1)
                    tmparr.Add(poly(i))
                Next
                tmparr.Add(poly(iarr(0)))
                tmparr.Add(poly((iarr(0) + 1)))
                retarr.Add(tmparr)
                Return retarr
            End If
        ElseIf iarr.Length > 2 Then
            ' Code from here on is reached only with three or more corners, since the two-corner
            ' branch returns in both of its cases. The direction from corner 0 to corner 1 is the
            ' reference, and each later consecutive corner pair must have the same coarse
            ' direction.
            houkou1 = HoukouTime(poly(iarr(0)), poly(iarr(1)))
            houkou1 = HoukouTimeHoukou(houkou1)
            For i As Integer = 1 To iarr.Length - 2
                houkou2 = HoukouTime(poly(iarr(i)), poly(iarr(i + 1)))
                houkou2 = HoukouTimeHoukou(houkou2)
                If houkou1 <> houkou2 Then
                    Return New ArrayList
                End If
            Next
        End If
        If iarr(0) > 0 Then
            p1 = poly(iarr(0) - 1)
        Else
            p1 = poly(polylen - 2)
        End If
        ' The outer ring starts at the vertex before the first corner and then visits the corners
        ' themselves, skipping the vertices between them.
        tmparr.Add(p1)
        For i As Integer = 0 To iarr.Length - 1
            tmparr.Add(poly(iarr(i)))
        Next
        Dim cpos As PointF
        Dim cpos1 As Integer
        Dim lrtime As TaoLINEPOINT
        ' With an odd corner count, the last corner has no partner. The edge ending at that corner
        ' is intersected with the ring edges after it, and the first crossing ranked from
        ' LP_FIRSTEND to LP_SECONDEND inclusive is added. The outer ring then resumes after that
        ' edge, and cpos1 keeps the edge index.
        If iarr.Length Mod 2 = 1 Then
            rpos = iarr(iarr.Length - 1)
            p1 = poly(rpos - 1)
            p2 = poly(rpos)
            For i As Integer = rpos + 1 To polylen - 2
                p3 = poly(i)
                p4 = poly(i + 1)
                lrtime = LineCrossPoint(p3, p4, p1, p2, cpos, 4)
                If lrtime >= TaoLINEPOINT.LP_FIRSTEND AndAlso lrtime <= TaoLINEPOINT.LP_SECONDEND Then
                    tmparr.Add(cpos)
                    rpos = i + 1
                    cpos1 = i
                    Exit For
                End If
            Next
        Else
            rpos = iarr(iarr.Length - 1) + 1
        End If
        For i As Integer = rpos To polylen - 2
            tmparr.Add(poly(i))
        Next
        For i As Integer = 0 To iarr(0) - 1
            tmparr.Add(poly(i))
        Next
        retarr.Add(tmparr)
        tmparr = New ArrayList
        ' Corners are paired as (0,1), (2,3) and so on. Each pair yields a ring made of the
        ' vertices after the first corner up to the second corner, then the first corner, then the
        ' vertex after it again to close.
        For i As Integer = 0 To iarr.Length - 2 Step 2
            For j As Integer = iarr(i) + 1 To iarr(i + 1)
                tmparr.Add(poly(j))
            Next
            tmparr.Add(poly(iarr(i)))
            tmparr.Add(poly((iarr(i) + 1)))
            retarr.Add(tmparr)
            tmparr = New ArrayList
        Next
        ' The unpaired last corner's ring runs from the vertex after it up to the crossed edge
        ' start cpos1, then the crossing point, then the corner itself.
        If iarr.Length Mod 2 = 1 Then
            rpos = iarr(iarr.Length - 1) + 1
            For i As Integer = rpos To cpos1
                tmparr.Add(poly(i))
            Next
            tmparr.Add(cpos)
            tmparr.Add(poly((rpos - 1)))
            retarr.Add(tmparr)
        End If
        Return retarr
    End Function
#End Region
    ''' <summary>
    ''' posindex marks the corner. Two rings are returned when a crossing, ranked strictly between
    ''' LP_FIRSTEND and LP_SECONDEND, is found between a ring edge and a segment from the corner to
    ''' a neighbour; otherwise an empty list is returned. Corners at index 1 or Length - 2 pair with
    ''' poly(0) and search edges from index 2. Other corners test the first edge, first against the
    ''' next vertex and then against the previous vertex.
    ''' </summary>
    Public Function PolyPointCut(ByVal poly() As PointF, ByVal posindex As Integer) As ArrayList
        Dim houkou As Integer
        houkou = HoukouTime(poly(0), poly(1))
        Dim p1, p2 As PointF
        p1 = poly(posindex)
        p2 = poly((posindex + 1))
        Dim ppeos As PointF
        Dim leftright As TaoLINEPOINT
        Dim retarr As New ArrayList
        Dim tmparr As New ArrayList
        If posindex = 1 OrElse posindex = poly.Length - 2 Then
            Dim nextpos As Integer = -1
            p2 = poly(0)
            For i As Integer = 2 To poly.Length - 2
                leftright = LineCrossPoint(poly(i), poly((i + 1)), p1, p2, ppeos, 4)
                If leftright > TaoLINEPOINT.LP_FIRSTEND AndAlso leftright < TaoLINEPOINT.LP_SECONDEND Then
                    nextpos = i
                    Exit For
                End If
            Next
            If nextpos <> -1 Then
                ' For corner 1, the first ring runs poly(0), the crossing, the vertices after the
                ' crossed edge, and poly(0) again. The second ring runs from poly(2) to the
                ' crossed edge start, then the crossing, the corner, and poly(2) again.
                If posindex = 1 Then
                    tmparr.Add(poly(0))
                    tmparr.Add(ppeos)
                    For i As Integer = (nextpos + 1) To poly.Length - 2
                        tmparr.Add(poly(i))
                    Next
                    tmparr.Add(poly(0))
                    retarr.Add(tmparr)
                    tmparr = New ArrayList
                    For i As Integer = 2 To nextpos
                        tmparr.Add(poly(i))
                    Next
                    tmparr.Add(ppeos)
                    tmparr.Add(p1)
                    tmparr.Add(poly(2))
                    retarr.Add(tmparr)
                Else
                    For i As Integer = 0 To nextpos
                        tmparr.Add(poly(i))
                    Next
                    tmparr.Add(ppeos)
                    tmparr.Add(poly(0))
                    retarr.Add(tmparr)
                    tmparr = New ArrayList
                    tmparr.Add(poly((posindex - 1)))
                    tmparr.Add(poly(posindex))
                    tmparr.Add(ppeos)
                    For i As Integer = nextpos + 1 To posindex - 1
                        tmparr.Add(poly(i))
                    Next
                    retarr.Add(tmparr)
                End If
            End If
            Return retarr
        End If
        ' A crossing of the first edge with the segment from the corner to its next vertex gives
        ' two rings. One is poly(0), the crossing, the vertices after the corner. The other runs
        ' from the next vertex through the crossing and poly(1 .. posindex).
        leftright = LineCrossPoint(poly(0), poly(1), p1, p2, ppeos, 4)
        If leftright > TaoLINEPOINT.LP_FIRSTEND AndAlso leftright < TaoLINEPOINT.LP_SECONDEND Then
            tmparr.Add(poly(0))
            tmparr.Add(ppeos)
            For i As Integer = posindex + 1 To poly.Length - 2
                tmparr.Add(poly(i))
            Next
            tmparr.Add(poly(0))
            retarr.Add(tmparr)
            tmparr = New ArrayList
            tmparr.Add(p2)
            tmparr.Add(ppeos)
            For i As Integer = 1 To posindex
                tmparr.Add(poly(i))
            Next
            tmparr.Add(p2)
            retarr.Add(tmparr)
        Else
            ' The fallback uses the segment from the corner to its previous vertex; if that also
            ' misses the first edge, the list stays empty.
            p2 = poly((posindex - 1))
            leftright = LineCrossPoint(poly(0), poly(1), p1, p2, ppeos, 4)
            If leftright > TaoLINEPOINT.LP_FIRSTEND AndAlso leftright < TaoLINEPOINT.LP_SECONDEND Then
                tmparr.Add(poly(0))
                tmparr.Add(ppeos)
                For i As Integer = posindex To poly.Length - 2
                    tmparr.Add(poly(i))
                Next
                tmparr.Add(poly(0))
                retarr.Add(tmparr)
                tmparr = New ArrayList
                tmparr.Add(ppeos)
                For i As Integer = 1 To posindex - 1
                    tmparr.Add(poly(i))
                Next
                tmparr.Add(ppeos)
                retarr.Add(tmparr)
            End If
        End If
        Return retarr
    End Function
#Region "PolyArea"
    '11111111111111111111111111111111111111111111111111111111111111111111
    '*************获取多边形的面积，同时获取式子
    '正数为逆时针填充，负数为顺时针填充
    'areasiki 用于返回式子用
    Public Function PolyArea(ByVal Pos() As PointF, ByRef areasiki As String) As Single
        'py为输入的多边形的环数组
        'py包含的点至少需要3个或以上的点,x必须大于等于0,y必须大于等于0
        'py可以为顺时针，也可以为逆时针，返回结果有正负之分
        'areasiki 用于返回式子用
        '开始检查点个数,不足三个点返回Nothing
        Dim numleng As Integer = Pos.Length
        ' The point count less the PolyMaxLength value must exceed 2; otherwise the result is 0
        ' with empty text.
        If numleng - PolyMaxLength(Pos) <= 2 Then
            areasiki = ""
            Return 0
        End If
        PolyArea(Pos)
        Dim ValArea As Single    '面积的返回值
        '第一步检查是否为共用点的，分解之
        Dim PolysType As TaoPolyType = PolyType(Pos)
        If PolysType <> TaoPolyType.Polygon_General Then '共用点图形
            ValArea = PolyTypeArea(Pos, PolysType, areasiki)
            Return ValArea
        End If
        '第二步，多边形不是共用点的情况下
        '利用割取法
        ValArea = PolyCut(Pos, areasiki)
        Return ValArea
    End Function
    Public Function PolyArea(ByVal Pos() As PointF, ByRef areasiki As String, ByRef gpos As PointF) As Single
        ' Area and formula come from the classifying overload, and the centroid from the shoelace
        ' overload. gpos.X and gpos.Y are properties, so Visual Basic copies the ByRef results
        ' back into gpos after the call.
        Dim areav As Single = PolyArea(Pos, areasiki)
        PolyArea(Pos, gpos.X, gpos.Y)
        Return areav
    End Function
    'areasiki 用于返回式子用
    Public Function PolyArea(ByVal arr As ArrayList, ByRef areasiki As String) As Single
        Dim retsiki As String = ""
        Dim retarea As Single = 0
        areasiki = ""
        Dim tmparr() As PointF
        ' Each ring in the list goes through the classifying PolyArea; the areas are summed and
        ' the non-empty formulas are joined with " + ".
        For i As Integer = 0 To arr.Count - 1
            tmparr = ArrayList2PointF(arr, i)
            retarea += PolyArea(tmparr, retsiki)
            If areasiki <> "" AndAlso retsiki <> "" Then
                areasiki &= " + "
            End If
            areasiki &= retsiki
        Next
        Return retarea
    End Function
    '获取矩形环的面积和其力矩中心
    '********函数：polyarea()**********
    '***********
    '正数为逆时针填充，负数为顺时针填充
    '************************************************
    'py() 表示多边形环
    'cp() 表示多边形环的中心（中心为面积的力矩中心）
    'ak 表示多边形面积  正数为逆时针填充，负数为顺时针填充
    '    函数必须传入一个数组
    '    本单元需要点与点的外部函数
    Public Function PolyArea(ByVal Pos() As PointF, ByRef gx As Single, ByRef gy As Single) As Single
        ' Signed shoelace area with centroid. When the first and last points coincide, the
        ' duplicate is dropped. The loop starts with the last kept vertex as the previous point,
        ' so the closing edge is included, and ak builds up twice the area. gx and gy divide the
        ' moments by 3 times that doubled value, and ak is halved at the end. Example:
        ' (0,0),(2,0),(2,2),(0,2) gives ak 8, ca 24 and cb 24, so the centroid is (1,1) and the
        ' area 4.
        Dim ak As Single = 0  '中心和面积结果
        Dim ca As Single = 0
        Dim cb As Single = 0
        Dim foot As Integer
        Dim xi, yi, xj, yj, res1, res2, res3 As Single
        foot = Pos.Length - 1       '0的时候表示只有一个点
        ' An empty array returns 0 without writing gx or gy.
        If foot < 0 Then
            Return 0
        End If
        '生成一个对称型的环
        Dim a As Single = PointPointLength(Pos(0), Pos(foot))
        If a = 0 Then
            foot = foot - 1
        End If
        xj = Pos(foot).X
        yj = Pos(foot).Y
        Dim i As Integer
        For i = 0 To foot
            xi = Pos(i).X
            yi = Pos(i).Y
            'X*Y-Y*X
            res1 = xi * yj - yi * xj
            res2 = (xj + xi) * res1      '静力矩x
            res3 = (yj + yi) * res1      '静力矩y
            ak -= res1
            ca -= res2
            cb -= res3
            xj = xi             '旧值
            yj = yi
        Next
        ' A zero area, as from a single point, makes these divisions give NaN or infinity, because
        ' Single division by zero does not throw; PolyCenter checks the area before using them.
        gx = ca / (3 * ak)
        gy = cb / (3 * ak)
        gx = To45Adust(gx, 4)
        gy = To45Adust(gy, 4)
        ak = To45Adust(ak / 2, 4)
        Return ak
    End Function
    'plus：设定返回是正数
    Public Function PolyArea(ByVal Pos() As PointF, Optional ByVal plus As Boolean = True) As Single
        Dim gx, gy As Single
        Dim ak As Single
        ak = PolyArea(Pos, gx, gy)
        If plus = True AndAlso ak < 0 Then
            ak = -ak
        End If
        Return ak
    End Function
    Public Function PolyArea(X As ArrayList, Y As ArrayList, ByRef gx As Single, ByRef gy As Single) As Single
        Return PolyArea(ArrayList2PointF(X, Y), gx, gy)
    End Function
    Public Function PolyArea(X As List(Of Single), Y As List(Of Single), ByRef gx As Single, ByRef gy As Single) As Single
        Return PolyArea(List2PointF(X, Y), gx, gy)
    End Function
#End Region
    Public Function PolyCenter(ByVal poly() As PointF) As PointF
        Dim ppos As PointF
        ' ppos.X and ppos.Y are properties passed ByRef, so their values are copied back after the
        ' call. An area of exactly 0 returns (0,0) in place of the non-finite centroid.
        Dim area As Single = PolyArea(poly, ppos.X, ppos.Y)
        If area <> 0 Then
            Return ppos
        End If
        Return New PointF
    End Function
    Public Function PolyLength(ByVal arr As ArrayList) As Single
        Dim tmparr() As PointF
        Dim l As Single = 0
        For i As Integer = 0 To arr.Count - 1
            tmparr = ArrayList2PointF(arr, i)
            l += PolyLength(tmparr)
        Next
        Return l
    End Function
    Public Function PolyLength(ByVal poly() As PointF) As Single
        ' If the ring repeats its first point, the last index is dropped, and the Mod wrap
        ' supplies the closing edge either way. Example: (0,0),(1,0),(1,1),(0,1),(0,0) runs i =
        ' 0..3, with i = 3 reaching poly(4), giving 4. Without the repeat, i = 3 wraps to poly(0),
        ' which also gives 4.
        Dim maxlen As Integer = poly.Length - 1
        Dim a1 As Single = PointPointLength(poly(0), poly(maxlen))
        If a1 = 0 Then
            maxlen -= 1
        End If
        Dim lens As Single = 0
        For i As Integer = 0 To maxlen
            lens += PointPointLength(poly(i), poly((i + 1) Mod poly.Length))
        Next
        Return lens
    End Function
#Region "PolygonSelfCross"
    '检查多边形是否出现自交
    '11111111111111111111111111111111111111111111111111111111111111111
    Public Function PolygonSelfCross(ByVal arr As ArrayList) As Boolean
        For i As Integer = 0 To arr.Count - 1
            If PolygonSelfCross(ArrayList2PointF(arr, i)) = True Then
                Return True
            End If
        Next
        Return False
    End Function
    Public Function PolygonSelfCross(ByVal poly() As PointF) As Boolean
        Dim crosspoint As PointF
        '生成一个对称型的环
        Dim foot As Integer = poly.Length - 1     '结尾数字
        ' The closing point is handled as in PolyLength, so the same edges are checked whether or
        ' not the ring repeats its first point.
        Dim a As Single = PointPointLength(poly(0), poly(foot))
        If a = 0 Then
            foot = foot - 1
        End If
        '循环比较线条
        Dim p1, p2 As PointF
        Dim p3, p4 As PointF
        Dim k As Integer
        Dim k1 As TaoLINEPOINT
        For i As Integer = 0 To foot
            p1 = poly(i)
            p2 = poly((i + 1) Mod poly.Length)
            For k = 0 To foot
                ' Only an edge itself and its direct index neighbours are skipped. The first and
                ' last edges, which share the ring's start point, are still compared, and each
                ' pair is tested in both orders. A crossing counts when it ranks strictly between
                ' LP_FIRSTEND and LP_SECONDEND from LineCrossPoint and again from LineAndPoint on
                ' the second edge.
                If (i - k) < -1 OrElse (i - k) > 1 Then
                    p3 = poly(k)
                    p4 = poly((k + 1) Mod poly.Length)
                    k1 = LineCrossPoint(p1, p2, p3, p4, crosspoint, 4)
                    If k1 > TaoLINEPOINT.LP_FIRSTEND AndAlso k1 < TaoLINEPOINT.LP_SECONDEND Then
                        k1 = LineAndPoint(p3, p4, crosspoint)
                        If k1 > TaoLINEPOINT.LP_FIRSTEND AndAlso k1 < TaoLINEPOINT.LP_SECONDEND Then
                            Return True
                        End If
                    End If
                End If
            Next
        Next
        Return False
    End Function
#End Region
    ''' <summary>
    ''' Every ordered pair of different rings is compared with PolyOverlap. The result is 1 when the
    ''' count of 1 results is one less than the ring count, 2 when the count of 0 results is one
    ''' less, and 3 otherwise. Example: for two rings where PolyOverlap gives 1 one way and 2 the
    ''' other, 2 - 1 = 1, so the result is 1. An empty list skips the loops and returns 3.
    ''' </summary>
    Public Function PolygonLap(ByVal arr As ArrayList) As Integer
        Dim arrLen As Integer = arr.Count
        If arrLen = 1 Then
            Return 0  '单一多边形，不存在重叠
        End If
        '多个多边形
        Dim i, j, k As Integer
        Dim arr1, arr2 As ArrayList
        Dim ires, extend_ As Integer, extend2_ As Integer
        extend_ = 0
        k = 0
        For i = 0 To arrLen - 1
            arr1 = arr(i)
            For j = 0 To arrLen - 1
                If i <> j Then
                    arr2 = arr(j)
                    ires = PolyOverlap(arr1, arr2)
                    If ires = 1 Then
                        extend_ += 1
                    ElseIf ires = 0 Then
                        extend2_ += 1
                    Else
                        k += 1
                    End If
                End If
            Next
        Next
        ires = arrLen - extend_
        If ires = 1 Then
            Return 1   '单一多边形，部分重叠
        End If
        ires = arrLen - extend2_
        If ires = 1 Then
            Return 2   '单一多边形，全部环 重叠
        End If
        '部分单一多边形重叠
        Return 3
    End Function
#Region "Lines2Poly"
    '**************根据直线搜索最大面积的多边形***************
    Public Function Lines2Poly(ByVal lines() As TaoLine, ByVal middel As Boolean) As PointF()
        Dim ArrRet As New ArrayList
        Lines2Poly(lines, ArrRet, middel)
        Return ArrayList2PointF(ArrRet, 0)
    End Function
    '得到最大的多边形，开始点是在最下的
    Public Function Lines2Poly(ByVal lines() As TaoLine, ByRef linespoly As ArrayList, ByVal middel As Boolean, Optional ByVal arraynew As Boolean = True) As Integer
        If arraynew = True Then
            linespoly = New ArrayList
        End If
        Dim nums As Integer = lines.Length - 1            '线段的最大数值
        Dim pos1, pos2 As PointF           'pos1表示开始定位点(相当于临时的)，pos2表示结尾点
        Dim i, j, k As Integer
        Dim tmpline() As TaoLine = New TaoLine(nums) {}
        For i = 0 To nums
            tmpline(i) = lines(i)
            tmpline(i).prop = 0
        Next
        j = LinesMinPos(tmpline)
        If j < 0 Then
            Return linespoly.Count
        End If
        pos1 = tmpline(j).pos1
        pos2 = tmpline(j).pos2
        tmpline(j).prop = 1
        k = 1
        Dim tmparr As New ArrayList From {pos1, pos2}
        Dim spos As PointF = pos1
        Do
            j = LinesNextPos(tmpline, spos, pos2)
            If j > 0 Then
                ' spos keeps the vertex reached before extending, so LinesNextPos receives both
                ' the previous point and the current end.
                spos = pos2
                i = j - 1
                pos2 = tmpline(i).pos2
                tmparr.Add(pos2)
                k += 1
                tmpline(i).prop = k
            ElseIf j < 0 Then
                spos = pos2
                i = -j - 1
                pos2 = tmpline(i).pos1
                tmparr.Add(pos2)
                k += 1
                tmpline(i).prop = k
            End If
            If j <> 0 AndAlso PointPointLength(pos1, pos2) <> 0 Then
                Continue Do
            End If
            tmparr = PointsArray2RegularArray(tmparr, middel)
            linespoly.Add(tmparr)
            '第二步检查是否还存在没用过的线段
            If (tmpline.Length - k) < 3 Then
                Exit Do
            End If
            tmparr = New ArrayList
            j = LinesMinPos(tmpline)
            If j < 0 Then
                Exit Do
            End If
            pos1 = tmpline(j).pos1
            pos2 = tmpline(j).pos2
            tmparr.Add(pos1)
            tmparr.Add(pos2)
            tmpline(j).prop = 1
            spos = pos1
            '线段存在
        Loop
        Return linespoly.Count
    End Function
#End Region
#Region "HoukouTime"
    '2点の方向を時計の時刻で返す　12:+Y 3:+X 6:-Y 9:-X（30°ごとに丸める）　同じ点は0
    Public Function HoukouTime(ByVal pos1 As PointF, ByVal pos2 As PointF) As Integer
        ' Same points return 0 before any angle is taken. Worked values: 90 gives (450 - 90) / 30
        ' = 12, and 12 Mod 12 = 0, reported as 12; 0 gives 15 Mod 12 = 3. Math.Round rounds halves
        ' to even, so 45 gives 13.5, rounded to 14, then 2, while 75 gives 12.5, rounded to 12,
        ' reported as 12.
        If Houkou(pos1.X, pos1.Y, pos2.X, pos2.Y) = HOUKOU_POINT Then Return 0
        Dim angle As Single = Point2Angle(pos1, pos2, True)
        Dim time As Integer = CInt(Math.Round((450 - angle) / 30)) Mod 12
        If time = 0 Then time = 12
        Return time
    End Function
    '時刻をHoukouの方向コード(HOUKOU_UP〜HOUKOU_POINT)にする
    Public Function HoukouTimeHoukou(ByVal time As Integer) As Integer
        ' Exact axis hours map to the four axis codes, and the two hours between axes share one
        ' diagonal code, so 1 and 2 compare equal in PolyInCornerCut. The value 0 and anything
        ' outside 1 to 12 give HOUKOU_POINT.
        Select Case time
            Case 12 : Return HOUKOU_UP
            Case 1, 2 : Return HOUKOU_UPRIGHT
            Case 3 : Return HOUKOU_RIGHT
            Case 4, 5 : Return HOUKOU_DNRIGHT
            Case 6 : Return HOUKOU_DN
            Case 7, 8 : Return HOUKOU_DNLEFT
            Case 9 : Return HOUKOU_LEFT
            Case 10, 11 : Return HOUKOU_UPLEFT
        End Select
        Return HOUKOU_POINT
    End Function
#End Region
#Region "PolyType"
    '形の判定用の頂点　閉じた点・重なった点・直線上の中間点を除く
    Private Function PolyTypePoints(ByVal poly() As PointF) As PointF()
        Dim pts As New List(Of PointF)
        ' Only the first Length - PolyMaxLength points are taken, the same count that PolyArea
        ' subtracts.
        For i As Integer = 0 To poly.Length - 1 - PolyMaxLength(poly)
            pts.Add(poly(i))
        Next
        Dim del As Boolean = True
        ' After each removal the scan restarts, because removing a point changes its neighbours'
        ' tests. It stops when a full pass removes nothing or only two points remain. A point such
        ' as (1,0) between (0,0) and (2,0) is dropped, so a square with an edge midpoint is left
        ' with its four corners.
        Do While del AndAlso pts.Count > 2
            del = False
            For i As Integer = 0 To pts.Count - 1
                Dim pb As PointF = pts((i + pts.Count - 1) Mod pts.Count)
                Dim pn As PointF = pts((i + 1) Mod pts.Count)
                ' 前の点と同じ点（LP_Line1ERR）、または前後の点の直線上にある点
                If LineAndPoint(pb, pts(i), pn) < TaoLINEPOINT.LP_RSE Then
                    pts.RemoveAt(i)
                    del = True
                    Exit For
                End If
            Next
        Loop
        Return pts.ToArray
    End Function
    Private Function PolyTypeParallel(ByVal p1 As PointF, ByVal p2 As PointF, ByVal p3 As PointF, ByVal p4 As PointF) As Boolean
        Dim cp As PointF
        ' The crossing point is discarded; only the LP_PARAREL result matters.
        Return LineCrossPoint(p1, p2, p3, p4, cp, 4) = TaoLINEPOINT.LP_PARAREL
    End Function
    Private Function PolyTypeXY(ByVal p1 As PointF, ByVal p2 As PointF) As Boolean
        Select Case Houkou(p1.X, p1.Y, p2.X, p2.Y)
            Case HOUKOU_UP, HOUKOU_DN, HOUKOU_LEFT, HOUKOU_RIGHT
                Return True
        End Select
        Return False
    End Function
    '多角形の形
    Public Function PolyType(ByVal poly() As PointF) As TaoPolyType
        ' Classifies the cleaned vertex list by count. Three points make a RightTriangle when
        ' RightTriangleTrue returns 0, 1 or 2, which PolyTypeArea uses as the index of the
        ' right-angle vertex. Four points test edge 0-1 against 2-3 and edge 1-2 against 3-0 for
        ' parallelism. Both pairs parallel give Square when |Cos(TwoLinesCos(...))| at p(0) is
        ' below 0.00001, then ParallelogramXY for an axis-aligned edge, else Parallelogram. One
        ' parallel pair gives a trapezoid type. Other counts fall through to the axis test.
        Dim p() As PointF = PolyTypePoints(poly)
        Select Case p.Length
            Case Is < 3
                Return TaoPolyType.Unknown
            Case 3
                Select Case RightTriangleTrue(p(0), p(1), p(2))
                    Case 0, 1, 2
                        Return TaoPolyType.RightTriangle
                End Select
                Return TaoPolyType.Triangle
            Case 4
                Dim para13 As Boolean = PolyTypeParallel(p(0), p(1), p(2), p(3))
                Dim para24 As Boolean = PolyTypeParallel(p(1), p(2), p(3), p(0))
                If para13 AndAlso para24 Then
                    If Math.Abs(Math.Cos(TwoLinesCos(p(0), p(1), p(0), p(3)))) < 0.00001 Then
                        Return TaoPolyType.Square
                    End If
                    If PolyTypeXY(p(0), p(1)) OrElse PolyTypeXY(p(1), p(2)) Then
                        Return TaoPolyType.ParallelogramXY
                    End If
                    Return TaoPolyType.Parallelogram
                ElseIf para13 Then
                    Return TaoPolyType.Trapezoid13
                ElseIf para24 Then
                    Return TaoPolyType.Trapezoid24
                End If
        End Select
        ' 全ての辺がX・Y方向の多角形
        For i As Integer = 0 To p.Length - 1
            If PolyTypeXY(p(i), p((i + 1) Mod p.Length)) = False Then
                Return TaoPolyType.Polygon_General
            End If
        Next
        Return TaoPolyType.Polygon
    End Function
    '形ごとの面積と式
    Public Function PolyTypeArea(ByVal poly() As PointF, ByVal polytype As TaoPolyType, ByRef siki As String) As Single
        ' Works on the cleaned vertices from PolyTypePoints, while the cut cases pass the original
        ' ring to PolyCut. The formula text uses three decimals, so it may not match the returned
        ' area exactly: sides 2.5 and 4 give "2.500 * 4.000" and an area of 10. Formula cases pass
        ' through To45Adust with 4; the cut case and Case Else return directly.
        Dim p() As PointF = PolyTypePoints(poly)
        Dim fmt As String = "0.000"
        Dim a, b, h As Single
        Dim cp As PointF
        Dim area As Single
        Select Case polytype
            Case TaoPolyType.Square
                a = PointPointLength(p(0), p(1))
                b = PointPointLength(p(1), p(2))
                ' The area is the product of two adjacent sides, so unequal sides are handled the
                ' same way.
                area = a * b
                siki = a.ToString(fmt) & " * " & b.ToString(fmt)
            Case TaoPolyType.RightTriangle
                ' 直角の角を0番目にする
                Dim r As Integer = RightTriangleTrue(p(0), p(1), p(2))
                ' r is the right-angle index, and (r + 1) Mod 3 and (r + 2) Mod 3 select the two
                ' legs; with r = 2 they are p(0) and p(1).
                a = PointPointLength(p(r), p((r + 1) Mod 3))
                b = PointPointLength(p(r), p((r + 2) Mod 3))
                area = a * b / 2
                siki = a.ToString(fmt) & " * " & b.ToString(fmt) & " / 2"
            Case TaoPolyType.Triangle
                a = PointPointLength(p(0), p(1))
                h = PerpendicularPoint(p(0), p(1), p(2), cp)
                area = a * h / 2
                siki = a.ToString(fmt) & " * " & h.ToString(fmt) & " / 2"
            Case TaoPolyType.Trapezoid13, TaoPolyType.Trapezoid24
                ' Trapezoid13 (s = 0) uses the parallel sides p0-p1 and p2-p3. Trapezoid24 (s = 1)
                ' uses p1-p2 and p3-p0, with (s + 3) Mod 4 wrapping to 0. The height is the
                ' PerpendicularPoint value for p(s + 2) against the first side.
                Dim s As Integer = If(polytype = TaoPolyType.Trapezoid13, 0, 1)
                a = PointPointLength(p(s), p(s + 1))
                b = PointPointLength(p(s + 2), p((s + 3) Mod 4))
                h = PerpendicularPoint(p(s), p(s + 1), p(s + 2), cp)
                area = (a + b) * h / 2
                siki = "( " & a.ToString(fmt) & " + " & b.ToString(fmt) & " ) * " & h.ToString(fmt) & " / 2"
            Case TaoPolyType.Parallelogram, TaoPolyType.ParallelogramXY
                a = PointPointLength(p(0), p(1))
                h = PerpendicularPoint(p(0), p(1), p(2), cp)
                ' XY方向の辺を底辺にする
                If polytype = TaoPolyType.ParallelogramXY AndAlso PolyTypeXY(p(0), p(1)) = False Then
                    a = PointPointLength(p(1), p(2))
                    h = PerpendicularPoint(p(1), p(2), p(3), cp)
                End If
                area = a * h
                siki = a.ToString(fmt) & " * " & h.ToString(fmt)
            Case TaoPolyType.Polygon, TaoPolyType.Polygon_General
                '割取り法
                Return PolyCut(poly, siki)
            Case Else
                ' Unknown and any other type give empty text and the unsigned area from PolyArea.
                siki = ""
                Return PolyArea(poly)
        End Select
        Return To45Adust(area, 4)
    End Function
#End Region
End Module
