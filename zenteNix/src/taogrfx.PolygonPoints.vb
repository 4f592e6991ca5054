' Geometry helpers for polygons stored as PointF arrays: circle–line intersection, bounding boxes,
' point-in-polygon classification, polygon-versus-polygon classification, reordering of vertices,
' extreme-vertex searches, corner convexity tests and removal of interior points. Most routines
' treat an array as closed when its first and last points coincide, and then leave that repeated
' point out of counts and swaps. PolyMinMax supplies the bounding box that PolyInside uses for
' early rejection. PolyInside's coded results (0, 1, 100+i, 1000+i) are consumed by PolyInclusion,
' PolyOverlap and Corner. Points2Regular chains winding normalisation, optional point removal and
' rotation to a chosen start vertex.
Imports System.Drawing

Partial Public Module taogrfx


    '---------------------------------------------------------
    '  全体点
    '---------------------------------------------------------

#Region " segment "


    '
    ' 円と線分の交点
    '  return 交点の数
    Public Function CircleLineCross(ByVal center As PointF, ByVal radius As Single, ByVal pos1 As PointF, ByVal pos2 As PointF, ByRef cross() As PointF) As Integer
        CircleLineCross = 0
        ' Emptied up front so the no-intersection case returns an empty array rather than whatever
        ' the caller passed in.
        ReDim cross(-1)


        Dim vfootpos As PointF
        Dim vfootlen As Single
        Dim vrad As Single

        ' The returned length is used as the distance from the centre to the line through pos1 and
        ' pos2, and vfootpos as the point on that line nearest the centre, around which the
        ' crossings are placed.
        vfootlen = PerpendicularPoint(pos1, pos2, center, vfootpos)
        ' Direction angle of the line; cos and sin of it give the unit step along the line used to
        ' place both crossings.
        vrad = Point2Angle(pos1, pos2, False)


        ' Centre on the line: the foot is the centre itself, so the crossings lie one full radius
        ' either way along the line.
        If vfootlen = 0 Then
            ReDim cross(1)
            cross(0).X = center.X - CSng(radius * Math.Cos(vrad))
            cross(0).Y = center.Y - CSng(radius * Math.Sin(vrad))
            cross(1).X = center.X + CSng(radius * Math.Cos(vrad))
            cross(1).Y = center.Y + CSng(radius * Math.Sin(vrad))
            CircleLineCross = 2
        Else
            ' Results are for the infinite line through pos1 and pos2; they are not checked
            ' against the segment's ends.
            Select Case SingleCompare(vfootlen, radius)
                Case 1
                    CircleLineCross = 0
                Case 0
                    ReDim cross(0)
                    cross(0) = vfootpos
                    CircleLineCross = 1
                Case Else
                    Dim vlen As Single
                    ' Half-chord length by Pythagoras, e.g. radius 5 and distance 3 give 4, so the
                    ' crossings are 4 units either side of the foot point.
                    vlen = CSng(Math.Sqrt(radius * radius - vfootlen * vfootlen))

                    ReDim cross(1)
                    cross(0).X = vfootpos.X - CSng(vlen * Math.Cos(vrad))
                    cross(0).Y = vfootpos.Y - CSng(vlen * Math.Sin(vrad))
                    cross(1).X = vfootpos.X + CSng(vlen * Math.Cos(vrad))
                    cross(1).Y = vfootpos.Y + CSng(vlen * Math.Sin(vrad))
                    CircleLineCross = 2
            End Select
        End If

    End Function

#End Region

    '---------------------------------------------------------
    '  全体Poly
    '---------------------------------------------------------

#Region "Poly"


    '
    '    Polyの開きを出す
    '
    '    Poly 始点
    '
    '           3
    '          ・
    '       2 / 4
    '        ・  ・
    '     1 / ・   ・ 
    '      ・       ・
    '    0            5・
    '    Start
    '
    ' 入力成分
    '    Poly 始点と終点が重なった閉じた面積

    ' 戻り値
    '    1 始点と終点が一致
    '    0 始点と終点が不一致

    Public Function PolyMaxLength(ByVal poly() As PointF) As Integer
        ' Returns 1 when the array is closed (last point equals first), 0 otherwise; the array
        ' must hold at least one point.
        Dim NN As Integer

        NN = poly.Length - 1
        If PointPointLength(poly(0), poly(NN)) = 0.0F Then
            Return 1
        Else
            Return 0
        End If

    End Function


    ''' <summary>
    ''' Builds the box from the distinct X and Y values sorted ascending, so minp and maxp need not
    ''' be vertices themselves; an empty array fails at the indexing below.
    ''' </summary>
    Public Sub PolyMinMax(ByVal poly() As PointF, ByRef minp As PointF, ByRef maxp As PointF)
        Dim arrx As New ArrayList
        Dim arry As New ArrayList
        Dim maxx As Integer
        Dim maxy As Integer
        Dim i As Integer


        For i = 0 To poly.Length - 1
            If arrx.Contains(poly(i).X) = False Then arrx.Add(poly(i).X)
            If arry.Contains(poly(i).Y) = False Then arry.Add(poly(i).Y)
        Next

        arrx.Sort()
        arry.Sort()

        maxx = arrx.Count - 1
        maxy = arry.Count - 1

        minp = New PointF(arrx(0), arry(0))
        maxp = New PointF(arrx(maxx), arry(maxy))

    End Sub

    ''' <summary>
    ''' Same box as the overload above, found in two linear passes with no allocation. An empty
    ''' array leaves MinY and MinX at Single.MaxValue and MaxY and MaxX at Single.MinValue.
    ''' </summary>
    <System.Runtime.CompilerServices.Extension()>
    Public Sub PolyMinMax(ByVal Poly() As PointF, ByRef MinX As Single, ByRef MinY As Single, ByRef MaxX As Single, ByRef MaxY As Single)
        Dim Min As Single
        Dim Max As Single
        Dim i As Integer

        Min = Single.MaxValue
        Max = Single.MinValue
        For i = 0 To Poly.Length - 1
            Min = System.Math.Min(Min, Poly(i).Y)
            Max = System.Math.Max(Max, Poly(i).Y)
        Next
        MinY = Min : MaxY = Max

        Min = Single.MaxValue
        Max = Single.MinValue
        For i = 0 To Poly.Length - 1
            Min = System.Math.Min(Min, Poly(i).X)
            Max = System.Math.Max(Max, Poly(i).X)
        Next
        MinX = Min : MaxX = Max


    End Sub



    ''' <summary>
    ''' Classifies red against blue by running PolyInside on each distinct red vertex against blue
    ''' and bucketing the codes. Later checks that assign rather than return overwrite earlier ones,
    ''' so PointLineRedSame outranks PointLineBlueSame, which outranks LapLine, LapPoint and LapIn.
    ''' </summary>
    Public Function PolyInclusion(ByVal blue() As PointF, ByVal red() As PointF) As TaoInclusion
        Dim minp As PointF
        Dim maxp As PointF
        Dim stuff As Integer
        Dim insidesw As Integer
        Dim i As Integer
        Dim LSTone As ArrayList
        Dim LSTsec As ArrayList
        Dim suma As Integer
        Dim valin As Integer
        Dim NN As Integer

        If PolyPolyLap(blue, red) = False Then Return TaoInclusion.NoInclusion

        ' Blue's box is computed once and reused for every red vertex.
        PolyMinMax(blue, minp.X, minp.Y, maxp.X, maxp.Y)

        insidesw = 0
        LSTone = New ArrayList
        LSTsec = New ArrayList
        ' NN counts red's distinct vertices, leaving out a closing duplicate.
        NN = red.Length

        If NN > 1 AndAlso PointPointLength(red(0), red(NN - 1)) = 0.0F Then
            NN -= 1
        End If


        ' suma counts blue's distinct vertices the same way.
        suma = blue.Length
        If PointPointLength(blue(0), blue(suma - 1)) = 0 Then
            suma -= 1
        End If

        ' Code 0 counts as outside (insidesw), 1 as strictly inside (valin), 1000+i records an
        ' edge hit, and any other code (100+i, a vertex hit) records the vertex. The lists hold
        ' distinct codes, so two red points on the same blue edge add only one entry.
        For i = 0 To NN - 1
            stuff = PolyInside(blue, red(i), minp, maxp)
            If stuff = 0 Then
                insidesw += 1
            ElseIf stuff = 1 Then
                valin += 1
            ElseIf stuff >= 1000 Then
                If LSTone.Contains(stuff) = False Then LSTone.Add(stuff)
            Else
                If LSTsec.Contains(stuff) = False Then LSTsec.Add(stuff)
            End If
        Next

        PolyInclusion = TaoInclusion.NoInclusion

        ' Example: red is the same square as blue (5 points each, closed). Each red vertex hits
        ' blue vertex codes 100 to 103, so LSTsec holds 4 entries, which equals suma, giving
        ' BlueSame.
        If LSTsec.Count = suma Then  '点と線の一致
            PolyInclusion = TaoInclusion.BlueSame
            Exit Function
        End If

        If LSTsec.Count = NN Then    '点と線の一致
            PolyInclusion = TaoInclusion.RedSame
            Exit Function
        End If

        ' Every red vertex lies outside blue.
        If insidesw = NN Then
            PolyInclusion = TaoInclusion.AllOut
            Exit Function
        End If

        'svg clipで必要
        If valin = NN Then
            Return TaoInclusion.AllIn
        End If

        If valin + LSTone.Count = NN Then
            Return TaoInclusion.AllIn
        End If

        If valin + LSTsec.Count = NN Then
            Return TaoInclusion.AllIn
        End If

        If valin + LSTone.Count + LSTsec.Count = NN Then
            Return TaoInclusion.AllIn
        End If


        If 0 < valin Then
            PolyInclusion = TaoInclusion.LapIn
        End If

        ' More than one distinct edge hit gives LapLine; otherwise more than two distinct vertex
        ' hits give LapPoint. Either replaces LapIn.
        If LSTone.Count > 1 Then
            PolyInclusion = TaoInclusion.LapLine
        Else
            If LSTsec.Count > 2 Then
                PolyInclusion = TaoInclusion.LapPoint
            End If
        End If

        If LSTone.Count + LSTsec.Count = suma Then
            PolyInclusion = TaoInclusion.PointLineBlueSame
        End If

        If LSTone.Count + LSTsec.Count = NN Then
            PolyInclusion = TaoInclusion.PointLineRedSame
        End If


    End Function

    ''' <summary>
    ''' True for every overlap kind listed; NoInclusion, AllOut and any value not listed give False.
    ''' </summary>
    Public Function PolyInclusionLap(ByVal inc As TaoInclusion) As Boolean
        PolyInclusionLap = False
        Select Case inc

            Case TaoInclusion.AllIn
                PolyInclusionLap = True
            Case TaoInclusion.BlueSame, TaoInclusion.RedSame
                PolyInclusionLap = True
            Case TaoInclusion.LapIn
                PolyInclusionLap = True
            Case TaoInclusion.LapLine
                PolyInclusionLap = True
            Case TaoInclusion.PointLineRedSame
                PolyInclusionLap = True
            Case TaoInclusion.PointLineBlueSame
                PolyInclusionLap = True
            Case TaoInclusion.LapPoint
                PolyInclusionLap = True
        End Select

    End Function


    ' 一筆書き線分の現在地
    '  端点　　　　　　100 = 始点 101 = 点1 102 = 点２ ・・・
    '  複数の線上にある　1000
    '  内側線上 1=始点と終点　2～ = cross回数 
    '  外　　　 0
    <System.Runtime.CompilerServices.Extension()>
    Public Function PolyInside(ByVal poly() As PointF, ByVal pos As PointF) As Integer
        Dim minp As PointF
        Dim maxp As PointF
        PolyMinMax(poly, minp.X, minp.Y, maxp.X, maxp.Y)
        Return PolyInside(poly, pos, minp, maxp)
    End Function


    ''' <summary>
    ''' Codes: 0 outside, 1 inside, 100+i on vertex i, 1000+i on edge i to i+1. Edges are only taken
    ''' from i to i+1, so the polygon is expected to be closed with its last point repeating the
    ''' first. An open array has no closing edge tested.
    ''' </summary>
    <System.Runtime.CompilerServices.Extension()>
    Public Function PolyInside(ByVal poly() As PointF, ByVal pos As PointF, ByVal minp As PointF, ByVal maxp As PointF) As Integer
        Dim i As Integer
        Dim lineinside As Integer
        Dim maxcross As Integer
        Dim stuff As Integer
        Dim cross As PointF
        Dim secpos As PointF
        Dim polyhoukou As Integer


        ' Outside the bounding box means outside the polygon; points exactly on the box edge go on
        ' to the full test.
        If SingleCompare(minp.Y, pos.Y) = 1 Then Return 0
        If SingleCompare(minp.X, pos.X) = 1 Then Return 0
        If SingleCompare(maxp.Y, pos.Y) = -1 Then Return 0
        If SingleCompare(maxp.X, pos.X) = -1 Then Return 0

        ' The last element is not tested on its own, since in a closed array it repeats vertex 0.
        For i = 0 To poly.Length - 2
            If PointPointLength(pos, poly(i)) = 0.0F Then Return 100 + i
        Next

        For i = 0 To poly.Length - 2
            '              線上に渡っているかを調べる
            lineinside = LineAndPoint(poly(i), poly(i + 1), pos)
            ' Returns for the first edge whose LineAndPoint code falls in 3 to 5, before any
            ' crossing count.
            If 2 < lineinside AndAlso lineinside < 6 Then Return 1000 + i
        Next


        ' Ray end far to the right at the point's height, e.g. a box with X from 2 to 10 gives
        ' 10+10+8 = 28, beyond every vertex.
        secpos = New PointF(maxp.X + Math.Abs(maxp.X) + (maxp.X - minp.X), pos.Y)

        maxcross = 0
        For i = 0 To poly.Length - 2
            polyhoukou = Houkou(poly(i), poly(i + 1))
            ' The crossing is counted only when LineCrossPoint reports 3 to 5 and then
            ' LineAndPoint places it on the edge.
            stuff = LineCrossPoint(pos, secpos, poly(i), poly(i + 1), cross, 4) '交点数を取る
            If 2 < stuff AndAlso stuff < 6 Then
                stuff = LineAndPoint(poly(i), poly(i + 1), cross) '交点が両点より内側にあるか？
                ' The two direction groups accept different ends of the LineAndPoint range (2
                ' included for one, 6 for the other), so which end of an edge may count a crossing
                ' depends on the edge's direction. Edges whose Houkou code is in neither group
                ' never add a crossing.
                Select Case polyhoukou
                    Case 1, 3, 8 'ラインが左向き
                        If 2 <= stuff AndAlso stuff < 6 Then
                            maxcross += 1
                        End If
                    Case 4, 5, 7 '右が右向き
                        If 2 < stuff AndAlso stuff <= 6 Then
                            maxcross += 1
                        End If
                End Select
            End If
        Next

        ' An odd number of ray crossings means the point is inside.
        If (maxcross Mod 2) = 1 Then
            Return 1
        Else
            Return 0
        End If
    End Function

    ' 回転方向を青いラインに揃える
    Public Sub PolyAntiRotate(ByRef poly() As PointF)
        Dim s As Integer
        Dim m As Integer
        Dim i As Integer
        s = poly.Length
        m = (s + 1) \ 2
        If PointPointLength(poly(0), poly(s - 1)) = 0.0F Then
            s -= 1
        End If

        For i = 1 To m - 1
            Swap(poly(i), poly(s - i))
        Next
    End Sub

    ' 最小X最大Yを０位置に基点を移動
    Public Sub PolyMinPosRotate(ByRef poly() As PointF)
        ' Rotates in place so the vertex chosen by PolyMinPosIndex becomes index 0; an index of 0
        ' or -1 leaves the array as is.
        Dim index As Integer
        index = PolyMinPosIndex(poly)
        If index <> 0 Then
            PolyRotate(poly, index)
        End If
    End Sub

    ''' <summary>
    ''' Produces a normalised copy. Vertex order is reversed if PolyArea is negative, points are
    ''' optionally thinned by PolyMidPointDel, and then the array is rotated to start at the
    ''' PolyMinPosIndex vertex.
    ''' </summary>
    Public Function Points2Regular(ByVal poly As ArrayList, ByVal middel As Boolean) As PointF()
        Dim ret() As PointF

        '//　文字かポリゴンデータ
        ret = ArrayList2PointF(poly, 0)

        If PolyArea(ret, 1.0F, 1.0F) < 0 Then
            ReversalRotate(ret)
        End If

        If middel Then
            PolyMidPointDel(ret)
        End If

        PolyMinPosRotate(ret)
        Return ret
    End Function

    ''' <summary>
    ''' Same normalisation as Points2Regular, with the result boxed back into an ArrayList in order.
    ''' </summary>
    Public Function PointsArray2RegularArray(ByVal poly As ArrayList, ByVal middel As Boolean) As ArrayList
        Dim array() As PointF = Points2Regular(poly, middel)
        Dim ret As New ArrayList
        For i = 0 To array.Length - 1
            ret.Add(array(i))
        Next
        Return ret
    End Function

    ' poly偶数のポリゴンは閉じていても動作
    ' arr奇数のArrayListは動作保証なし
    Public Sub PolyRotate(ByRef poly() As PointF, ByVal index As Integer)
        Dim r() As PointF
        Dim i As Integer
        Dim m As Integer
        Dim s As Integer

        s = poly.Length - 1

        If index > 0 AndAlso index < s Then

            ReDim r(s)
            i = 0
            m = 1

            ' For a closed array m 0 makes the second copy loop include poly(index) again, so the
            ' new last point repeats the new first.
            If PointPointLength(poly(0), poly(s)) = 0.0F Then
                s -= 1
                m = 0
            End If

            For j As Integer = index To s
                r(i) = poly(j)
                i += 1
            Next

            For j As Integer = 0 To index - m
                r(i) = poly(j)
                i += 1
            Next

            poly = r
        End If

    End Sub

    '
    '
    ' 入力データがPoly?
    '    Poly 始点
    '
    '           3
    '          ・
    '       2 / 4
    '        ・  ・
    '     1 / ・   ・ 
    '      ・       ・
    '    0            5・
    '    Start
    '    
    '     
    ' 特殊なデータが入っている場合
    ' 正常なポリゴンであること
    ' 　　始点と終点は一致している　または
    ' 　　始点X軸最大Y軸最大であること
    ' Polygonの回転方向
    ' 　0　向きなし
    '  -1　右回り
    ' 　1　左回り
    '
    Public Function PolyDirection(ByVal poly() As PointF) As Integer
        Return Math.Sign(PolyArea(poly, False))
    End Function

    ' startposを０位置に基点を移動
    Public Sub PolyRotate(ByRef poly() As PointF, ByVal startpos As PointF)
        Dim n As Integer
        Dim index As Integer

        n = poly.Length - 1
        ' Uses the first vertex exactly equal to startpos; if none matches the array is left
        ' unchanged.
        index = PolyPosIndex(poly, startpos)


        If index < 0 Then
            Exit Sub
        End If

        PolyRotate(poly, index)

    End Sub

    ''' <summary>
    ''' Reverses the order and starts at old vertex 1. Example: closed p0,p1,p2,p3,p0 becomes
    ''' p1,p0,p3,p2,p1, and open p0..p3 becomes p1,p0,p3,p2. At least two points are required.
    ''' </summary>
    Public Sub PolyMirror(ByRef poly() As PointF)
        Dim r() As PointF
        Dim n As Integer
        Dim m As Integer
        Dim sw As Boolean

        n = poly.Length - 1
        ReDim r(n)
        sw = False
        If PointPointLength(poly(0), poly(n)) = 0.0F Then
            n -= 1
            sw = True
        End If

        r(0) = poly(1)
        m = 1
        r(m) = poly(0)
        m += 1

        For i As Integer = n To 2 Step -1
            r(m) = poly(i)
            m += 1
        Next

        If sw Then
            ' Re-closes the result with its new first point.
            r(m) = poly(1)
        End If

        poly = r

    End Sub

    ''' <summary>
    ''' Reverses order in place about vertex 0, which stays put; a closing duplicate is excluded
    ''' from the swaps. Example: open p0..p4 gives n 5 and m 2, swapping 1 with 4 and 2 with 3.
    ''' Closed p0..p3,p0 gives n 4 and m 1, swapping only 1 with 3.
    ''' </summary>
    Public Sub ReversalRotate(ByRef poly() As PointF) 'PointFは直値渡し　byVal
        Dim n As Integer
        Dim m As Integer

        n = poly.Length
        If PointPointLength(poly(0), poly(n - 1)) = 0.0F Then
            n -= 1
        End If

        m = n \ 2
        If n Mod 2 = 0 Then
            m -= 1
        End If

        For i As Integer = 1 To m
            Swap(poly(i), poly(n - i))
        Next


    End Sub


    '最小y位置の最小x位置のindex
    Public Function PolyMinPosIndex(ByVal poly() As PointF, Optional ByVal y As Single = 0.0F) As Integer
        Dim min As Single
        Dim max As Single
        Dim sw As Integer

        min = Single.MaxValue
        max = Single.MaxValue
        PolyMinPosIndex = -1

        For i = 0 To poly.Length - 1
            If SingleCompare(y, poly(i).Y) = -1 Then
                sw = SingleCompare(min, poly(i).Y)
                Select Case sw

                    Case 1
                        min = poly(i).Y
                        max = poly(i).X
                        PolyMinPosIndex = i

                    Case 0
                        sw = SingleCompare(max, poly(i).X)
                        If sw = 1 Then
                            max = poly(i).X
                            PolyMinPosIndex = i
                        End If
                End Select
            End If
        Next
    End Function

    '最大xのindex
    Public Function PolyMaxXPosIndex(ByVal poly() As PointF) As Integer
        ' Starts from 0, so only positive X qualifies; the first of equal maxima wins, and -1
        ' means every X is 0 or below.
        Dim max As Single

        max = 0.0F
        PolyMaxXPosIndex = -1

        For i = 0 To poly.Length - 1
            If SingleCompare(max, poly(i).X) = -1 Then
                max = poly(i).X
                PolyMaxXPosIndex = i
            End If
        Next

    End Function

    '最小ポジション
    Public Function PolyMinPosIndex(ByVal poly() As PointF) As Integer

        Dim indexx As Integer
        Dim indexy As Integer

        indexx = PolyMinXPosIndex(poly)
        indexy = PolyMinYPosIndex(poly)

        If indexx = indexy Then
            Return indexx
        End If


        If SingleCompare(poly(indexx).X, poly(indexy).X) = 0 Then
            If SingleCompare(poly(indexx).Y, poly(indexy).Y) = -1 Then
                Return indexx
            Else
                Return indexy
            End If
        End If

        If SingleCompare(poly(indexx).X, poly(indexy).X) = -1 Then
            Return indexx
        Else
            Return indexy
        End If


    End Function

    '最小Xのindex
    Public Function PolyMinXPosIndex(ByVal poly() As PointF) As Integer
        ' The first point with the smallest X; -1 for an empty array.
        Dim min As Single

        min = Single.MaxValue
        PolyMinXPosIndex = -1

        For i = 0 To poly.Length - 1
            If SingleCompare(min, poly(i).X) = 1 Then
                min = poly(i).X
                PolyMinXPosIndex = i
            End If
        Next

    End Function

    '最大yのindex
    Public Function PolyMaxYPosIndex(ByVal poly() As PointF) As Integer
        ' Starts from 0, so only positive Y qualifies; -1 if none does.
        Dim max As Single

        max = 0.0F
        PolyMaxYPosIndex = -1

        For i = 0 To poly.Length - 1
            If SingleCompare(max, poly(i).Y) = -1 Then
                max = poly(i).Y
                PolyMaxYPosIndex = i
            End If
        Next

    End Function

    '最小yのindex
    Public Function PolyMinYPosIndex(ByVal poly() As PointF) As Integer
        ' The first point with the smallest Y; -1 for an empty array.
        Dim min As Single


        min = Single.MaxValue
        PolyMinYPosIndex = -1

        For i = 0 To poly.Length - 1
            If SingleCompare(min, poly(i).Y) = 1 Then
                min = poly(i).Y
                PolyMinYPosIndex = i
            End If
        Next

    End Function

    '最大y位置の最大x位置のindex
    Public Function PolyMaxPosIndex(ByVal poly() As PointF) As Integer
        Dim min As Single
        Dim max As Single
        Dim sw As Integer

        min = 0.0F
        max = 0.0F
        PolyMaxPosIndex = -1
        For i = 0 To poly.Length - 1
            sw = SingleCompare(min, poly(i).Y)
            Select Case sw

                Case -1
                    min = poly(i).Y
                    max = poly(i).X
                    PolyMaxPosIndex = i

                Case 0
                    sw = SingleCompare(max, poly(i).X)
                    If sw = -1 Then
                        max = poly(i).X
                        PolyMaxPosIndex = i
                    End If
            End Select
        Next

    End Function

    ''' <summary>
    ''' Index of the first point exactly equal to pos, or -1.
    ''' </summary>
    Public Function PolyPosIndex(ByVal poly() As PointF, ByVal pos As PointF) As Integer
        For i = 0 To poly.Length - 1
            If PointPointLength(poly(i), pos) = 0.0F Then
                Return i
            End If
        Next
        Return -1
    End Function

    ''' <summary>
    ''' Index of the last distinct vertex: Length-2 for a closed array, Length-1 for an open one.
    ''' </summary>
    Public Function PolyPosMaxIndex(ByVal poly() As PointF) As Integer
        Dim r As Integer
        r = poly.Length

        If PointPointLength(poly(0), poly(r - 1)) = 0.0F Then
            r -= 2
        Else
            r -= 1
        End If
        Return r

    End Function

    ''' <summary>
    ''' Chooses an extreme-vertex search from the Houkou code of the first edge (2, 1, 6 or 5); any
    ''' other code returns -1. Each search looks only at vertices whose outgoing edge has that same
    ''' code.
    ''' </summary>
    Public Function PolyHoukouMinMaxPosIndex(ByVal poly() As PointF) As Integer
        Dim ret As Integer
        Dim pkou As Integer

        ret = -1
        pkou = Houkou(poly(0), poly(1))
        Select Case pkou
            Case 2
                ret = PolyHoukouMinYPosIndex(poly, pkou)
            Case 1
                ret = PolyHoukouMaxXPosIndex(poly, pkou)
            Case 6
                ret = PolyHoukouMaxYPosIndex(poly, pkou)
            Case 5
                ret = PolyHoukouMinXPosIndex(poly, pkou)
        End Select
        Return ret

    End Function

    ''' <summary>
    ''' Smallest Y, with ties going to the smaller X; -1 if no edge matches the direction.
    ''' </summary>
    Public Function PolyHoukouMinYPosIndex(ByVal poly() As PointF, ByVal polyhoukou As Integer) As Integer
        Dim min As Single
        Dim max As Single
        Dim sw As Integer
        Dim ret As Integer

        min = Single.MaxValue
        max = Single.MaxValue
        ret = -1
        For i = 0 To poly.Length - 2
            If Houkou(poly(i), poly(i + 1)) = polyhoukou Then
                sw = SingleCompare(min, poly(i).Y)
                Select Case sw

                    Case 1
                        min = poly(i).Y
                        max = poly(i).X
                        ret = i

                    Case 0
                        sw = SingleCompare(max, poly(i).X)
                        If sw = 1 Then
                            max = poly(i).X
                            ret = i
                        End If
                End Select
            End If
        Next
        Return ret

    End Function

    ''' <summary>
    ''' Largest Y, starting from 0, with ties going to the smaller X.
    ''' </summary>
    Public Function PolyHoukouMaxYPosIndex(ByVal poly() As PointF, ByVal polyhoukou As Integer) As Integer
        Dim min As Single
        Dim max As Single
        Dim sw As Integer
        Dim ret As Integer

        min = 0.0F
        max = 0.0F
        ret = -1

        For i = 0 To poly.Length - 2
            If Houkou(poly(i), poly(i + 1)) = polyhoukou Then
                sw = SingleCompare(min, poly(i).Y)
                Select Case sw
                    Case -1
                        min = poly(i).Y
                        max = poly(i).X
                        ret = i

                    Case 0
                        sw = SingleCompare(max, poly(i).X)

                        If sw = 1 Then
                            max = poly(i).X
                            ret = i
                        End If
                End Select
            End If
        Next

        Return ret

    End Function

    ''' <summary>
    ''' Smallest X (kept in max), with ties going to the larger Y (kept in min).
    ''' </summary>
    Public Function PolyHoukouMinXPosIndex(ByVal poly() As PointF, ByVal polyhoukou As Integer) As Integer
        Dim min As Single
        Dim max As Single
        Dim sw As Integer
        Dim ret As Integer

        min = Single.MaxValue
        max = Single.MaxValue
        ret = -1

        For i = 0 To poly.Length - 2
            If Houkou(poly(i), poly(i + 1)) = polyhoukou Then
                sw = SingleCompare(max, poly(i).X)
                Select Case sw

                    Case 1
                        min = poly(i).Y
                        max = poly(i).X
                        ret = i

                    Case 0
                        sw = SingleCompare(min, poly(i).Y)
                        If sw = -1 Then
                            min = poly(i).Y
                            ret = i
                        End If
                End Select
            End If
        Next
        Return ret
    End Function

    '最大x位置の最大y位置のindex
    Public Function PolyHoukouMaxXPosIndex(ByVal poly() As PointF, ByVal polyhoukou As Integer) As Integer
        Dim min As Single
        Dim max As Single
        Dim sw As Integer
        Dim ret As Integer

        min = 0.0F
        max = 0.0F
        ret = -1
        For i = 0 To poly.Length - 2
            If Houkou(poly(i), poly(i + 1)) = polyhoukou Then
                sw = SingleCompare(max, poly(i).X)
                Select Case sw

                    Case -1
                        min = poly(i).Y
                        max = poly(i).X
                        ret = i

                    Case 0
                        sw = SingleCompare(min, poly(i).Y)

                        If sw = -1 Then
                            min = poly(i).Y
                            ret = i
                        End If
                End Select
            End If
        Next

        Return ret
    End Function

    Public Function PolyOverlapTrue(ByVal bluepoly() As PointF, ByVal redpoly() As PointF) As Boolean
        Dim bluemin As PointF
        Dim bluemax As PointF

        Dim redmin As PointF
        Dim redmax As PointF

        PolyMinMax(bluepoly, bluemin.X, bluemin.Y, bluemax.X, bluemax.Y)
        PolyMinMax(redpoly, redmin.X, redmin.Y, redmax.X, redmax.Y)

        Dim tt As Integer

        ' Compares only the two bounding boxes; an AreaPoint result of 0 is read as no overlap.
        tt = AreaPoint(bluemin, bluemax, redmin, redmax, False)
        If tt = 0 Then
            Return False
        End If

        Return True


    End Function

    ''' <summary>
    ''' Returns 0 if every red point is outside blue, and 1 if every one is strictly inside. It
    ''' returns 2 if some are inside or more than two distinct boundary codes were hit, and -1
    ''' otherwise. A closing duplicate in red is counted like any other point.
    ''' </summary>
    Public Function PolyOverlap(ByVal bluepoly() As PointF, ByVal redpoly() As PointF) As Integer
        Dim i As Integer

        Dim bluemin As PointF
        Dim bluemax As PointF
        Dim redmin As PointF
        Dim redmax As PointF
        Dim stuff As Integer
        Dim valin As Integer
        Dim valout As Integer
        Dim LST As ArrayList


        PolyMinMax(bluepoly, bluemin.X, bluemin.Y, bluemax.X, bluemax.Y)
        PolyMinMax(redpoly, redmin.X, redmin.Y, redmax.X, redmax.Y)

        valin = 0
        valout = 0
        LST = New ArrayList

        For i = 0 To redpoly.Length - 1
            stuff = PolyInside(bluepoly, redpoly(i), bluemin, bluemax)
            If stuff = 0 Then
                valout += 1
            ElseIf stuff = 1 Then
                valin += 1
            Else
                ' Mod 100 folds vertex code 100+i and edge code 1000+i onto i, e.g. 103 and 1003
                ' both become 3, so a vertex and its outgoing edge count once.
                stuff = stuff Mod 100
                If LST.Contains(stuff) = False Then
                    LST.Add(stuff)
                End If
            End If
        Next

        If valout = redpoly.Length Then
            Return 0
        End If

        If valin = redpoly.Length Then
            Return 1
        End If

        If valin > 0 OrElse LST.Count > 2 Then
            Return 2
        End If

        Return -1

    End Function

    Public Function PolyOverlap(ByVal bluearray As ArrayList, ByVal redarray As ArrayList) As Integer
        Dim bluepoly() As PointF
        Dim redpoly() As PointF
        bluepoly = ArrayList2PointF(bluearray, 0)
        redpoly = ArrayList2PointF(redarray, 0)
        Return PolyOverlap(bluepoly, redpoly)
    End Function

    '　polymaxn:polyの最大数-1
    Public Function PolyNextIndex(ByVal polymaxn As Integer, ByVal index As Integer) As Integer
        ' Wraps from the last index back to 0; polymaxn is the last valid index.
        If index = polymaxn Then
            PolyNextIndex = 0
        Else
            PolyNextIndex = index + 1
        End If
    End Function

    '　polymaxn:polyの最大数-1
    Public Function PolyBackIndex(ByVal polymaxn As Integer, ByVal index As Integer) As Integer
        ' Wraps from 0 to the last index.
        If index = 0 Then
            PolyBackIndex = polymaxn
        Else
            PolyBackIndex = index - 1
        End If
    End Function

    ''' <summary>
    ''' ByRef: the caller's array is mirrored in place when its direction is negative. It then
    ''' returns the middle index of the first consecutive triple whose LineAndPoint code exceeds 20,
    ''' or -1. Triples that wrap past the end are not tested.
    ''' </summary>
    Public Function PolyOutotu(ByRef poly() As PointF) As Integer
        Dim i As Integer
        If PolyDirection(poly) < 0 Then
            PolyMirror(poly)
        End If
        For i = 0 To poly.Length - 3
            If LineAndPoint(poly(i), poly(i + 1), poly(i + 2)) > 20 Then Return i + 1
        Next
        Return -1
    End Function


    'return　進行方向  
    Public Function ThreePointRatation(ByVal pos1 As PointF, ByVal pos2 As PointF, ByVal pos3 As PointF) As Integer
        ' Integer division by 10 keeps only the tens digit of the LineAndPoint code, e.g. 23
        ' becomes 2.
        Return LineAndPoint(pos1, pos2, pos3) \ 10
    End Function

    'return　凹のindex
    Public Function PolyInCorner(ByVal Poly() As PointF) As Integer()
        Dim ret() As Integer
        Dim i As Integer
        Dim count As Integer
        ' Works on a copy, so the caller's array is not reordered; the returned indices refer to
        ' the rotated copy, not the caller's order.
        Poly = CType(Poly.Clone(), PointF())
        If PolyDirection(Poly) < 0 Then
            ReversalRotate(Poly)
        End If
        PolyMinPosRotate(Poly)
        count = 0
        ReDim ret(-1)
        ' For a closed poly the last entry repeats Poly(0) and is skipped.
        For i = 0 To PolyPosMaxIndex(Poly)
            If Corner(Poly, Poly(i)) = 2 Then
                ReDim Preserve ret(count)
                ret(count) = i
                count += 1
            End If
        Next
        Return ret
    End Function


    '
    ' return:凸凹
    '          0:それ以外  　　 1:凸　2:凹　
    '          　3:外部　4:poly線上　-1:面積なし
    Public Function Corner(ByVal Poly() As PointF, ByVal pos As PointF) As Integer
        Dim baseindex As Integer
        Dim nextindex As Integer
        Dim backindex As Integer
        Dim clockwise As Single
        Dim nn As Integer
        Dim len As Single
        Dim x1 As Single
        Dim y1 As Single
        Dim x2 As Single
        Dim y2 As Single
        Dim z As Single
        Dim midp As Integer
        Dim p1 As Single
        Dim p2 As Single
        Dim minp As PointF
        Dim maxp As PointF
        baseindex = -1

        ' p1 and p2 are never set and stay 0; only the sign of the area is used later.
        clockwise = PolyArea(Poly, p1, p2)
        If clockwise = 0.0F Then Return -1

        nn = Poly.Length - 1
        ' midp 1 marks a closed array, so the repeated last point is skipped when searching and
        ' when stepping back from vertex 0.
        If PointPointLength(Poly(0), Poly(nn)) = 0.0F Then
            midp = 1
        End If

        For i As Integer = 0 To nn - midp
            If PointPointLength(Poly(i), pos) = 0.0F Then
                baseindex = i
                Exit For
            End If
        Next

        PolyMinMax(Poly, minp.X, minp.Y, maxp.X, maxp.Y)
        If baseindex = -1 Then
            baseindex = PolyInside(Poly, pos, minp, maxp)
            If baseindex = 0 Then
                Return 3
            ElseIf baseindex = 1 Then
                Return 0
            ElseIf baseindex >= 1000 Then
                Return 4
            End If
        End If

        ' The previous vertex wraps from 0 to the last distinct vertex: nn for an open array, nn-1
        ' for a closed one.
        If baseindex > 0 Then
            backindex = baseindex - 1
            If backindex < 0 Then
                If midp = 0 Then
                    backindex = nn
                Else
                    backindex = nn - 1
                End If
            End If
        Else
            If midp = 0 Then
                backindex = nn
            Else
                backindex = nn - 1
            End If
        End If

        nextindex = baseindex + 1
        If nextindex > nn Then
            nextindex = 0
        End If

        ' Unit vectors of the incoming and outgoing edges and their cross product z. Example:
        ' (0,0) to (1,0) to (1,1) gives (1,0), (0,1) and z 1. If adjacent points coincide, len is
        ' 0 and the division can yield NaN, in which case both tests below fail and 0 is returned.
        len = PointPointLength(Poly(baseindex), Poly(backindex))
        x1 = (Poly(baseindex).X - Poly(backindex).X) / len
        y1 = (Poly(baseindex).Y - Poly(backindex).Y) / len
        len = PointPointLength(Poly(nextindex), Poly(baseindex))
        x2 = (Poly(nextindex).X - Poly(baseindex).X) / len
        y2 = (Poly(nextindex).Y - Poly(baseindex).Y) / len
        z = x1 * y2 - x2 * y1

        ' A turn with the same sign as the area gives 1, the opposite sign gives 2, and a straight
        ' run (z = 0) gives 0.
        If 0 < clockwise Then
            If z > 0 Then
                Return 1
            ElseIf 0 > z Then
                Return 2
            End If
        Else
            If z > 0 Then
                Return 2
            ElseIf 0 > z Then
                Return 1
            End If
        End If
        Return 0

    End Function

    Public Function Corner(ByVal arr As ArrayList, ByVal pos As PointF) As Integer
        Dim poly() As PointF
        poly = ArrayList2PointF(arr, 0)
        Return Corner(poly, pos)
    End Function


    '　polyの最後がpolyのスタートでもよい
    '　戻り、0 = 直線  　　 1 = 上　2 = 下　positionから入ってきたときの出力側
    '　さらに　左回り　凸凹　だったら
    '   ２ = 凸
    '   １ = 凹
    Public Function Corner(ByVal poly() As PointF, ByVal index As Integer) As Integer
        Dim lastindex As Integer
        Dim p1 As PointF
        Dim p2 As PointF
        Dim p3 As PointF

        lastindex = poly.Length - 1

        If PointPointLength(poly(0), poly(lastindex)) = 0.0F Then
            lastindex -= 1
        End If

        If index < 0 OrElse index > lastindex Then
            index = -1
            Return index
        End If

        If index = lastindex Then
            p1 = poly(lastindex - 1)
            p2 = poly(lastindex)
            p3 = poly(0)
        ElseIf index = 0 Then
            p1 = poly(lastindex)
            p2 = poly(0)
            p3 = poly(1)
        Else
            p1 = poly(index - 1)
            p2 = poly(index)
            p3 = poly(index + 1)
        End If

        Return ThreePointRatation(p1, p2, p3)


    End Function

    ''' <summary>
    ''' Keeps the first and last points, and keeps each interior point only if its LineAndPoint code
    ''' against its original neighbours exceeds 7. Neighbours come from the input, not from the
    ''' points already kept. The join between the last and first points is not tested, and an empty
    ''' array fails at r(0).
    ''' </summary>
    Public Sub PolyMidPointDel(ByRef poly() As PointF)
        Dim i As Integer
        Dim n As Integer
        Dim j As Integer
        Dim r() As PointF

        n = poly.Length - 1
        ReDim r(n)
        j = 1
        r(0) = poly(0)
        For i = 1 To n - 1
            If LineAndPoint(poly(i - 1), poly(i), poly(i + 1)) > 7 Then
                r(j) = poly(i) : j += 1
            End If
        Next
        r(j) = poly(n)
        ' Shrinks the result to the j+1 points actually kept.
        If j < n Then

            ReDim Preserve r(j)
        End If

        poly = r
    End Sub

#End Region

End Module
