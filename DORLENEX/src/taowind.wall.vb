' Recomputes the B and C heights of wall members for one storey at a time from the edges of that
' storey's g_yanemen entries, and records the result as an undoable replace. StartJob loads the
' kabe lines and the m_yanepoly and m_yukaPoly polygons, and splits lines at m_yanepoly.
' MakeWallData then asks CalcJobOne for height points along each remaining line and cuts the line
' into segments. KabeHeiCheck makes coincident wall ends share a height, and WallCutJobUndo writes
' m_wall back into g_wall. These steps share module fields, so for one storey they must run in
' this order before the next StartJob resets them.
Option Explicit On 
Imports zenteNix.taovalue
Imports zenteNix.taogrfx




Module wallyane
    ''' <summary>
    ''' Result walls for the storey being processed; only the first m_wc slots count, and every
    ''' append grows the array by one slot with ReDim Preserve. StartJob empties it, KabeDataSelect
    ''' and WallDataAdd add to it, KabeHeiCheck edits heights in place, and WallNewData writes it
    ''' out.
    ''' </summary>
    Private m_wall() As TaoLoadMember
    Private m_wc As Integer
    ''' <summary>
    ''' Kabe lines of the current storey; after StartJob it holds only the lines KabeDataSelect kept
    ''' for height computing, and MakeWallData walks it.
    ''' </summary>
    Private m_kabe() As zenteNix.taogrfx.TaoLine
    ''' <summary>
    ''' Polygon from EyaneKaiPoly for index kaino - 1; PolyInside and Corner codes against it decide
    ''' which kabe lines are split, which g_yanemen edges count and which walls get aligned.
    ''' </summary>
    Private m_yanepoly() As PointF
    ''' <summary>
    ''' Bounding box of m_yanepoly, passed to PolyInside in SearchNokisaki; StartJob refreshes it
    ''' only when m_yanepoly has more than three points.
    ''' </summary>
    Private m_min As PointF
    Private m_max As PointF
    ''' <summary>
    ''' Vertex index from PolyOutotu on m_yukaPoly; -1 makes KabePosType return 0 for every line, so
    ''' only SearchNokisaki is used.
    ''' </summary>
    Private m_outotu As Integer
    ''' <summary>
    ''' Zero-based storey index (kaino - 1), used as the first subscript of g_yanemen.
    ''' </summary>
    Private m_kaiindex As Integer
    ''' <summary>
    ''' Polygon from EyukaKaiPoly for kaino; KabePosIndex finds kabe ends among its vertices by
    ''' exact match.
    ''' </summary>
    Private m_yukaPoly() As PointF


    ''' <summary>
    ''' Runs the whole pipeline for one storey. It returns early when the storey's first g_yanemen
    ''' entry has zero area, because every search stops at the first zero-area entry; an empty
    ''' g_yanemen does not return here. Changes reach g_wall only through WallCutJobUndo, so the
    ''' walls computed for other storeys are dropped.
    ''' </summary>
    Friend Sub KaiHeightCheck(ByVal kaino As Integer)
        If g_yanemen.Length > 0 Then
            If g_yanemen(kaino - 1, 0).Area = 0 Then
                Return
            End If
        End If

        '壁作成
        StartJob(kaino)
        MakeWallData(kaino)

        KabeHeiCheck()

        WallCutJobUndo(kaino)

    End Sub

    ''' <summary>
    ''' Builds the height points along one kabe line: one for end 1, the crossings from
    ''' SearchMidPos, then one for end 2. Lines with KabePosType ±3 search parallel edges through
    ''' SearchOutotu and call PointLevel with b set; all other lines use SearchNokisaki. Duplicate
    ''' points are skipped by value. With fewer than two points gathered, the SearchMidPos array,
    ''' which then holds at most one point, is returned unsorted, and MakeWallData ignores it.
    ''' </summary>
    Private Function CalcJobOne(ByVal kabe As TaoLine) As PointF3()

        Dim yaneindex As Integer
        Dim nokiindex As Integer
        Dim pos3 As PointF3
        Dim al As New ArrayList
        Dim pf3s As PointF3()
        Dim kt As Integer = KabePosType(kabe)


        If kt = 3 OrElse kt = -3 Then
            ' The returned edge index lands in yaneindex and the ByRef face index in nokiindex;
            ' PointLevel takes them in that same order as its yaneindex and nokiindex parameters,
            ' so the pairing holds.
            yaneindex = SearchOutotu(kabe, nokiindex, 1, kt)
            If yaneindex >= 0 AndAlso nokiindex >= 0 Then
                pos3 = PointLevel(nokiindex, yaneindex, kabe, 1, True)
                ' PointLevel signals failure with an all-default point, so x greater than 0 is the
                ' test for a usable result.
                If pos3.x > 0 AndAlso Not al.Contains(pos3) Then
                    al.Add(pos3)
                End If
            End If
        Else
            yaneindex = SearchNokisaki(kabe, nokiindex, 1)
            If yaneindex >= 0 AndAlso nokiindex >= 0 Then
                pos3 = PointLevel(nokiindex, yaneindex, kabe, 1)
                If pos3.x > 0 AndAlso Not al.Contains(pos3) Then
                    al.Add(pos3)
                End If
            End If
        End If

        pf3s = SearchMidPos(kabe)
        For i As Integer = 0 To pf3s.Length - 1
            If Not al.Contains(pf3s(i)) Then al.Add(pf3s(i))
        Next

        If kt = 3 OrElse kt = -3 Then
            yaneindex = SearchOutotu(kabe, nokiindex, 2, kt)
            If yaneindex >= 0 AndAlso nokiindex >= 0 Then
                pos3 = PointLevel(nokiindex, yaneindex, kabe, 2, True)
                If pos3.x > 0 AndAlso Not al.Contains(pos3) Then
                    al.Add(pos3)
                End If
            End If
        Else
            yaneindex = SearchNokisaki(kabe, nokiindex, 2)
            If yaneindex >= 0 AndAlso nokiindex >= 0 Then
                pos3 = PointLevel(nokiindex, yaneindex, kabe, 2)
                If pos3.x > 0 AndAlso Not al.Contains(pos3) Then
                    al.Add(pos3)
                End If
            End If
        End If


        If al.Count > 1 Then            '統合
            ' Sorting merges the end points and the crossings into one run, from which
            ' WallLoadData cuts consecutive segments.
            pf3s = ArrayPointF3toPointF3(al)
            SortPointF3(pf3s)
        End If

        Return pf3s

    End Function

    ''' <summary>
    ''' Gives the kabe end chosen by p (1 for pos1, else pos2) a height from edge nokiindex of
    ''' g_yanemen entry yaneindex, lowered by the entry's D and rounded by To45Adust. For edge 0, a
    ''' forced call (b), or an edge whose Houkou equals the line's or differs from it by 4, the end
    ''' is projected onto the edge line. Any other edge uses the point where the kabe line crosses
    ''' it. A rejected crossing returns the default point with x = 0.
    ''' </summary>
    Private Function PointLevel(ByVal yaneindex As Integer, ByVal nokiindex As Integer, ByVal kabe As TaoLine, ByVal p As Integer, Optional ByVal b As Boolean = False) As PointF3
        Dim z1 As Single = g_yanemen(m_kaiindex, yaneindex).Z(nokiindex)
        Dim z2 As Single = g_yanemen(m_kaiindex, yaneindex).Z(nokiindex + 1)
        Dim z3 As Single
        Dim pos3 As PointF

        If p = 1 Then
            pos3 = kabe.pos1
        Else
            pos3 = kabe.pos2
        End If


        Dim pos4 As PointF = g_yanemen(m_kaiindex, yaneindex).pos(nokiindex)
        Dim pos5 As PointF = g_yanemen(m_kaiindex, yaneindex).pos(nokiindex + 1)
        Dim k1 As Integer = Houkou(kabe.pos1, kabe.pos2)
        Dim k2 As Integer = Houkou(pos4, pos5)
        Dim perstyle As Boolean = False
        If k1 = k2 Then perstyle = True
        If Math.Abs(k2 - k1) = 4 Then perstyle = True


        Dim pt(3) As PointF3
        Dim t As Single
        Dim pa As PointF
        Dim len1 As Single
        Dim len2 As Single

        ' B is divided by 10 and used as the rise per unit of perpendicular distance; B = 4,
        ' distance t = 1.5, z1 = 2 and D = 0.1 give 2 + 0.6 - 0.1 = 2.5.
        Dim k As Single = g_yanemen(m_kaiindex, yaneindex).B / 10
        Dim d As Single = g_yanemen(m_kaiindex, yaneindex).D
        Dim en As Integer = CInt(g_yanemen(m_kaiindex, yaneindex).E)
        Dim pt1 As TaoLINEPOINT


        If nokiindex = 0 OrElse b = True OrElse perstyle = True Then

            If SingleCompare(z1, z2) = 0 Then       '勾配なし
                t = PerpendicularPoint(pos4, pos5, pos3, pa)
                ' When E is 3 and the edge is not the first, the height falls with distance from
                ' the flat edge instead of rising.
                If en = 3 AndAlso nokiindex > 0 Then
                    z3 = z1 - t * k - d
                Else
                    z3 = z1 + t * k - d
                End If
            Else
                ' For a sloped edge, the foot of the perpendicular pa is placed along the edge and
                ' z is interpolated linearly; z1 = 2, z2 = 3, an edge length of 4 and pa at 1 from
                ' pos4 give 2.25 before D.
                PerpendicularPoint(pos4, pos5, pos3, pa)
                len2 = PointPointLength(pos4, pa)
                len1 = PointPointLength(pos4, pos5)
                z3 = z1 + (z2 - z1) / len1 * len2 - d
            End If

        Else
            ' Both the crossing code and the crossing's position on the kabe line must fall in 2
            ' to 6 before interpolating at the crossing; the x and y of the result still come from
            ' the kabe end, not from the crossing.
            pt1 = LineCrossPoint(pos4, pos5, kabe.pos1, kabe.pos2, pa, 4)
            If pt1 >= 2 AndAlso pt1 <= 6 Then
                pt1 = LineAndPoint(kabe.pos1, kabe.pos2, pa)
                If pt1 >= 2 AndAlso pt1 <= 6 Then
                    len2 = PointPointLength(pos4, pa)
                    len1 = PointPointLength(pos4, pos5)
                    z3 = z1 + (z2 - z1) / len1 * len2 - d
                Else
                    Return pt(0)
                End If
            Else
                Return pt(0)
            End If

        End If
        z3 = To45Adust(z3, 3)
        pt(0).x = pos3.X
        pt(0).y = pos3.Y
        pt(0).z = z3


        Return pt(0)

    End Function

    ''' <summary>
    ''' Among the storey's g_yanemen edges that pass YaneLineEnabled and give crossing code -3
    ''' against the kabe line, finds the one nearest the chosen end (p1 = 1 for pos1). A distance is
    ''' taken only when SingleCompare ranks it against a starting minimum of 10. Returns the edge
    ''' index and sets yaneindex to the face index; both are -1 when nothing qualifies.
    ''' </summary>
    Private Function SearchNokisaki(ByVal kabe As TaoLine, ByRef yaneindex As Integer, ByVal p1 As Integer) As Integer
        Dim pa As PointF
        Dim k As Integer
        Dim s As TaoLINEPOINT
        Dim len As Single
        Dim min As Single = 10
        Dim pind As Integer = -1
        Dim setnen As Integer = -1
        Dim k1 As Integer
        Dim k2 As Integer
        Dim b As Boolean
        Dim pf() As PointF
        For i As Integer = 0 To g_yanemen.GetLength(1) - 1
            ' Faces are packed from index 0, and the first zero-area entry ends the list.
            If g_yanemen(m_kaiindex, i).Area = 0 Then Exit For
            pf = g_yanemen(m_kaiindex, i).pos
            For i2 As Integer = 0 To pf.Length - 2
                k1 = PolyInside(m_yanepoly, pf(i2), m_min, m_max)
                k2 = PolyInside(m_yanepoly, pf(i2 + 1), m_min, m_max)
                b = YaneLineEnabled(k1, k2)


                If b = True Then

                    s = LineCrossPoint(kabe.pos1, kabe.pos2, pf(i2), pf(i2 + 1), pa, 4)
                    If s = -3 Then
                        If p1 = 1 Then
                            len = PerpendicularPoint(pf(i2), pf(i2 + 1), kabe.pos1, pa)
                            k = SingleCompare(min, len)
                        Else
                            len = PerpendicularPoint(pf(i2), pf(i2 + 1), kabe.pos2, pa)
                            k = SingleCompare(min, len)
                        End If
                        If k = 1 Then
                            min = len
                            pind = i2
                            setnen = i
                        ElseIf k = 0 AndAlso setnen >= 0 Then

                            ' On a distance tie with an existing pick, the edge whose start vertex
                            ' lies nearer the chosen end wins, decided by SingleCompare(len1,
                            ' len2) = 1.
                            Dim pa3 As PointF
                            Dim len1 As Single
                            Dim len2 As Single

                            pa3 = g_yanemen(m_kaiindex, setnen).pos(pind)
                            If p1 = 1 Then
                                len1 = PointPointLength(kabe.pos1, pa3)
                                pa3 = pf(i2)
                                len2 = PointPointLength(kabe.pos1, pa3)
                            Else
                                len1 = PointPointLength(kabe.pos2, pa3)
                                pa3 = pf(i2)
                                len2 = PointPointLength(kabe.pos2, pa3)
                            End If
                            k = SingleCompare(len1, len2)
                            If k = 1 Then
                                pind = i2
                                setnen = i
                            End If
                        End If
                    End If
                End If

            Next
        Next
        yaneindex = setnen
        Return pind
    End Function

    ''' <summary>
    ''' Works like SearchNokisaki, but edges are picked by direction: for positive postype the
    ''' edge's Houkou must equal the line's, and for negative postype it must equal the line's plus
    ''' 4. Edges with crossing code -3 also need a LineAndPoint code for the edge start above 20
    ''' (positive) or above 10 (negative). After that, both edge ends must have Corner 1 on
    ''' m_yanepoly, and their units digits relative to the line must fall in the ranges below.
    ''' </summary>
    Private Function SearchOutotu(ByVal kabe As TaoLine, ByRef yaneindex As Integer, ByVal p1 As Integer, ByVal postype As Integer) As Integer
        Dim pa As PointF
        Dim s As TaoLINEPOINT

        Dim len As Single
        Dim min As Single = 10
        Dim k As Integer
        Dim pind As Integer
        Dim setnen As Integer
        Dim k1 As Integer
        Dim b As Boolean

        Dim houkou1 As Integer = Houkou(kabe.pos1, kabe.pos2)
        pind = -1
        setnen = -1
        For i As Integer = 0 To g_yanemen.GetLength(1) - 1
            If g_yanemen(m_kaiindex, i).Area = 0 Then Exit For
            b = False
            Dim pf() As PointF = g_yanemen(m_kaiindex, i).pos


            For i2 As Integer = 0 To pf.Length - 2
                ' 壁と軒先が平行ならば
                k1 = Houkou(pf(i2), pf(i2 + 1))

                If postype > 0 Then
                    If houkou1 = k1 Then
                        b = True
                    Else
                        b = False
                    End If
                Else
                    If houkou1 + 4 = k1 Then
                        b = True
                    Else
                        b = False
                    End If
                End If


                ' 端部の有無
                If b = True Then
                    s = LineCrossPoint(kabe.pos1, kabe.pos2, pf(i2), pf(i2 + 1), pa, 4)
                    If s = -3 Then
                        s = LineAndPoint(kabe.pos1, kabe.pos2, pf(i2))
                        If postype > 0 Then
                            If s > 20 Then
                                b = True
                            Else
                                b = False
                            End If
                        Else
                            If s > 10 Then
                                b = True
                            Else
                                b = False
                            End If
                        End If
                    End If
                End If
                ' 端部有でも、 壁の延長線上に軒先の始点が無いかチェック
                If b = True Then
                    b = False
                    If Corner(m_yanepoly, pf(i2)) = 1 Then
                        If Corner(m_yanepoly, pf(i2 + 1)) = 1 Then
                            b = False
                            If postype > 0 Then
                                s = LineAndPoint(kabe.pos1, kabe.pos2, pf(i2))
                                ' Only the units digit of the LineAndPoint code is compared; a
                                ' code of 23, for example, is tested as 3.
                                s = s Mod 10
                                If s >= 2 Then
                                    s = LineAndPoint(kabe.pos1, kabe.pos2, pf(i2 + 1))
                                    s = s Mod 10
                                    If s <= 6 Then
                                        b = True
                                    End If
                                End If
                            Else
                                s = LineAndPoint(kabe.pos1, kabe.pos2, pf(i2 + 1))
                                s = s Mod 10
                                If s >= 1 Then
                                    s = LineAndPoint(kabe.pos1, kabe.pos2, pf(i2))
                                    s = s Mod 10
                                    If s <= 7 Then
                                        b = True
                                    End If

                                End If
                            End If
                        End If
                    End If
                End If


                ' The nearest-edge choice and the start-vertex tie-break are the same as in
                ' SearchNokisaki, with the same starting minimum of 10.
                If b = True Then
                    If p1 = 1 Then
                        len = PerpendicularPoint(pf(i2), pf(i2 + 1), kabe.pos1, pa)
                        k = SingleCompare(min, len)
                    Else
                        len = PerpendicularPoint(pf(i2), pf(i2 + 1), kabe.pos2, pa)
                        k = SingleCompare(min, len)
                    End If
                    If k = 1 Then
                        min = len
                        pind = i2
                        setnen = i
                    ElseIf k = 0 AndAlso setnen >= 0 Then

                        Dim pa3 As PointF
                        Dim len1 As Single
                        Dim len2 As Single

                        pa3 = g_yanemen(m_kaiindex, setnen).pos(pind)
                        If p1 = 1 Then
                            len1 = PointPointLength(kabe.pos1, pa3)
                            pa3 = pf(i2)
                            len2 = PointPointLength(kabe.pos1, pa3)
                        Else
                            len1 = PointPointLength(kabe.pos2, pa3)
                            pa3 = pf(i2)
                            len2 = PointPointLength(kabe.pos2, pa3)
                        End If
                        k = SingleCompare(len1, len2)
                        If k = 1 Then
                            pind = i2
                            setnen = i
                        End If
                    End If

                End If
            Next
            ' b holds the verdict on the last edge of this face only, so the scan of later faces
            ' stops only when that final edge qualified.
            If b = True Then Exit For
        Next
        yaneindex = setnen
        Return pind
    End Function

    ''' <summary>
    ''' Classifies a kabe line by where its ends sit on m_yukaPoly. i1 and i3 are 2 when pos1 or
    ''' pos2 is the m_outotu vertex and 1 otherwise; i5 and i4 are the Corner codes of the vertex
    ''' after pos1 and the vertex before pos2. The result is 1 or 2 when pos1 or pos2 is that vertex
    ''' and the other three terms sum to 3, and 3 when neither end is and the two Corner codes sum
    ''' to 4. The sign is negative when pos2's index is lower than pos1's.
    ''' </summary>
    Private Function KabePosType(ByVal kabe As TaoLine) As Integer
        If m_outotu = -1 Then Return 0
        Dim i0 As Integer
        Dim i1 As Integer
        Dim i2 As Integer
        Dim i3 As Integer
        Dim i4 As Integer
        Dim i5 As Integer
        Dim ptype As Integer

        Dim maxcou As Integer = m_yukaPoly.Length - 1
        i0 = KabePosIndex(kabe.pos1)
        If i0 = m_outotu Then
            i1 = 2
        Else
            i1 = 1
        End If
        i2 = KabePosIndex(kabe.pos2)
        If i2 = m_outotu Then
            i3 = 2
        Else
            i3 = 1
        End If

        ptype = 1
        If i2 < i0 Then ptype = -1

        Dim i98 As Integer
        Dim i99 As Integer
        i98 = i0 + 1
        i5 = Corner(m_yukaPoly, m_yukaPoly(i98))
        ' An end that is not found or sits at vertex 0 wraps to the last vertex, maxcou.
        If i2 <= 0 Then
            i99 = maxcou
        Else
            i99 = i2 - 1
        End If
        i4 = Corner(m_yukaPoly, m_yukaPoly(i99))

        ' For pos1 at vertex 3 and pos2 at vertex 5, neither of them the m_outotu vertex, Corner 2
        ' at vertex 4 gives i5 + i4 = 4 and a result of 3.
        If i3 + i5 + i4 = 3 Then If i1 = 2 Then Return 1 * ptype
        If i1 + i5 + i4 = 3 Then If i3 = 2 Then Return 2 * ptype
        If i1 + i3 = 2 Then If i5 + i4 = 4 Then Return 3 * ptype
        Return 0
    End Function

    ''' <summary>
    ''' Returns the first m_yukaPoly vertex at exactly zero distance from pos, or -1; the last
    ''' vertex is never tested.
    ''' </summary>
    Private Function KabePosIndex(ByVal pos As PointF) As Integer
        Dim s As Single
        Dim i As Integer = -1

        For i0 As Integer = 0 To m_yukaPoly.Length - 2
            s = PointPointLength(pos, m_yukaPoly(i0))
            If s = 0 Then
                i = i0
                Exit For
            End If
        Next
        Return i
    End Function


    ''' <summary>
    ''' Decides from the PolyInside codes of an edge's two ends whether the edge may be used; b2 is
    ''' True, so each test reads as its plain condition. The result is False when both codes are 1,
    ''' when either is 0, or when one is 1 and the other lies strictly between 1 and 1000. Every
    ''' other pair returns True, so the last three tests change nothing: (1, 50) gives False, while
    ''' (1, 1000) and (100, 200) give True.
    ''' </summary>
    Private Function YaneLineEnabled(ByVal pin1 As Integer, ByVal pin2 As Integer) As Boolean

        Dim b1 As Boolean = True

        Dim b2 As Boolean = True

        If b2 = (pin1 = 1 AndAlso pin2 = 1) Then Return False
        If b2 = (pin1 = 0 OrElse pin2 = 0) Then Return False
        If b2 = (pin1 = 1 AndAlso pin2 > 1 AndAlso pin2 < 1000) Then Return False
        If b2 = (pin2 = 1 AndAlso pin1 > 1 AndAlso pin1 < 1000) Then Return False


        If b2 = (pin1 >= 100 AndAlso pin1 < 1000 AndAlso pin2 >= 100 AndAlso pin2 < 1000) Then Return b1
        If b2 = (pin1 = 1 AndAlso pin2 >= 1000) Then Return b1
        If b2 = (pin1 >= 1000 AndAlso pin2 = 1) Then Return b1
        Return b1


    End Function

    ''' <summary>
    ''' Collects a height point wherever the kabe line crosses a g_yanemen edge with a code strictly
    ''' between 2 and 6, at position 2 to 6 on the edge. The height is the edge height minus the
    ''' entry's D: the start height for a flat edge, or a linear interpolation rounded by To45Adust
    ''' for a sloped one. Returns a deduplicated, sorted array, which is empty when nothing crosses.
    ''' </summary>
    Private Function SearchMidPos(ByVal kabe As TaoLine) As PointF3()

        Dim pf() As PointF
        Dim pa As PointF
        Dim s As TaoLINEPOINT
        Dim ds As Single
        Dim de As Single
        Dim d As Single
        Dim sta As Single
        Dim st2 As Single
        Dim pf3 As PointF3
        Dim al As New ArrayList
        Dim pt As Single
        Dim pf3s() As PointF3
        For i As Integer = 0 To g_yanemen.GetLength(1) - 1
            If g_yanemen(m_kaiindex, i).Area = 0 Then Exit For
            pf = g_yanemen(m_kaiindex, i).pos
            pt = g_yanemen(m_kaiindex, i).D
            For i2 As Integer = 0 To pf.Length - 2
                ' YANE直線をCrossするならば
                s = LineCrossPoint(kabe.pos1, kabe.pos2, pf(i2), pf(i2 + 1), pa, 4)
                If s > 2 AndAlso s < 6 Then
                    ' Crossポイントが軒線上なら
                    s = LineAndPoint(pf(i2), pf(i2 + 1), pa)
                    If s >= 2 AndAlso s <= 6 Then
                        ds = g_yanemen(m_kaiindex, i).Z(i2)
                        de = g_yanemen(m_kaiindex, i).Z(i2 + 1)
                        If SingleCompare(ds, de) = 0 Then
                            pf3.x = pa.X
                            pf3.y = pa.Y
                            pf3.z = ds - pt
                        Else
                            st2 = PointPointLength(pf(i2), pf(i2 + 1))
                            sta = PointPointLength(pf(i2), pa)
                            d = ds + (de - ds) / st2 * sta - pt
                            d = To45Adust(d, 3)
                            pf3.x = pa.X
                            pf3.y = pa.Y
                            pf3.z = d
                        End If
                        If Not al.Contains(pf3) Then al.Add(pf3)
                    End If
                End If
            Next
        Next
        ReDim pf3s(-1)
        If al.Count > 0 Then
            pf3s = ArrayPointF3toPointF3(al)
            SortPointF3(pf3s)
        End If



        Return pf3s

    End Function

    ''' <summary>
    ''' Runs GroupLevelCheck once, then KaiHeightCheck for storeys 1 to g_totalkaisuu in order; each
    ''' call resets the module state, so storeys don't share results.
    ''' </summary>
    Friend Sub WallHeightCheck()
        GroupLevelCheck()
        Dim maxcou As Integer = g_totalkaisuu

        For ikai As Integer = 1 To maxcou
            KaiHeightCheck(ikai)
        Next
    End Sub

    ''' <summary>
    ''' Turns each kept kabe line into wall segments; a line needs at least two height points, and
    ''' its prop selects the g_wall entry used as the template.
    ''' </summary>
    Private Sub MakeWallData(ByVal kaino As Integer)
        Dim pfal() As PointF3
        Dim wa() As TaoLoadMember

        For i As Integer = 0 To m_kabe.Length - 1
            pfal = CalcJobOne(m_kabe(i))
            If pfal.Length > 1 Then
                wa = WallLoadData(kaino, m_kabe(i).prop, pfal)
                WallDataAdd(wa)

            End If
        Next


    End Sub

    ''' <summary>
    ''' Cuts the template g_wall(kaino - 1, kabeindex) into one member per consecutive pair of
    ''' points and skips zero-length pairs. B and C are the storey height g_height(kaino) plus each
    ''' point's z, rounded by To45Adust; a height of 2.7 and z of 0.35 give B = To45Adust(3.05, 3).
    ''' An empty point array yields the template alone.
    ''' </summary>
    Private Function WallLoadData(ByVal kaino As Integer, ByVal kabeindex As Integer, ByVal endpos() As PointF3) As TaoLoadMember()
        Dim w As TaoLoadMember = g_wall(kaino - 1, kabeindex)
        Dim height As Single = g_height(kaino)
        Dim max As Integer = endpos.Length - 1

        Dim pf As PointF
        Dim wa(-1) As TaoLoadMember
        Dim ind As Integer = 0

        If max < 0 Then
            ReDim wa(0)
            wa(0) = w
            Return wa
        Else

            For i As Integer = 0 To max - 1
                pf.X = endpos(i).x
                pf.Y = endpos(i).y
                w.Pos1 = pf
                pf.X = endpos(i + 1).x
                pf.Y = endpos(i + 1).y
                w.Pos2 = pf
                If PointPointLength(w.Pos1, w.Pos2) > 0 Then
                    w.B = To45Adust(height + endpos(i).z, 3)
                    w.C = To45Adust(height + endpos(i + 1).z, 3)
                    ReDim Preserve wa(ind)
                    wa(ind) = w
                    ind += 1
                End If
            Next
            Return wa
        End If
    End Function

    ''' <summary>
    ''' Appends in order, growing m_wall by one slot per member and advancing m_wc.
    ''' </summary>
    Private Sub WallDataAdd(ByVal wall() As TaoLoadMember)

        For i As Integer = 0 To wall.Length - 1

            ReDim Preserve m_wall(m_wc)
            m_wall(m_wc) = wall(i)
            m_wc += 1
        Next
    End Sub

    ''' <summary>
    ''' Makes walls that meet at an end share one height. Walls are visited in index order and
    ''' edited in place, so a later wall is compared against values that an earlier one may already
    ''' have changed. PolyInside is called here without the bounding box.
    ''' </summary>
    Private Sub KabeHeiCheck()
        Dim al1 As ArrayList
        Dim al2 As ArrayList
        Dim cou As Integer
        Dim pos1 As PointF
        Dim pos2 As PointF
        Dim p1 As Integer
        Dim p2 As Integer
        Dim pincut As Integer
        For i As Integer = 0 To m_wc - 1
            pos1 = m_wall(i).Pos1
            pos2 = m_wall(i).Pos2
            p1 = PolyInside(m_yanepoly, pos1)
            p2 = PolyInside(m_yanepoly, pos2)
            pincut = KabeLineCutType(p1, p2)
            ' A wall whose end codes are not both above 0 is skipped, and alignment goes on
            ' with the later walls of this storey.
            If pincut <> 1 Then Continue For


            al1 = SamePoint(i, 1)
            cou = al1.Count
            If cou > 0 Then
                Pos1Level(i, al1, 1)
            End If

            al2 = SamePoint(i, 2)
            cou = al2.Count
            If cou > 0 Then
                Pos1Level(i, al2, 2)
            End If

        Next
    End Sub

    ''' <summary>
    ''' Sets B (pos = 1) or C of the wall from each match in arr, taking B from a Pos1 match or C
    ''' from a Pos2 match; each match overwrites the one before, so the last entry of arr wins.
    ''' </summary>
    Private Sub Pos1Level(ByVal wallindex As Integer, ByVal arr As ArrayList, ByVal pos As Integer)
        Dim cou As Integer = arr.Count
        Dim i As Integer
        Dim k As Single
        Dim sl As Single

        Dim setindex As Single = m_wall(wallindex).B
        For ii As Integer = 0 To cou - 1
            i = arr(ii)
            If pos = 1 Then
                If i < m_wc Then
                    k = m_wall(i).B
                    m_wall(wallindex).B = k
                Else
                    sl = m_wall(i - m_wc).C
                    m_wall(wallindex).B = sl
                End If
            Else
                If i < m_wc Then
                    k = m_wall(i).B
                    m_wall(wallindex).C = k
                Else
                    sl = m_wall(i - m_wc).C
                    m_wall(wallindex).C = sl
                End If
            End If
        Next
    End Sub

    ''' <summary>
    ''' Lists the other walls that have an end at exactly the same point as the chosen end (pos 1
    ''' means Pos1 with B, otherwise Pos2 with C) but a different height on the matching end, as
    ''' judged by SingleCompare. With m_wc = 5, a Pos2 match on wall 2 is listed as 7.
    ''' </summary>
    Private Function SamePoint(ByVal index As Integer, ByVal pos As Integer) As ArrayList
        Dim al As New ArrayList
        Dim pos2 As PointF
        Dim setindex As Single
        If pos = 1 Then
            pos2 = m_wall(index).Pos1
            setindex = m_wall(index).B
        Else
            pos2 = m_wall(index).Pos2
            setindex = m_wall(index).C
        End If

        For i As Integer = 0 To m_wc - 1
            If i <> index Then
                If PointPointLength(pos2, m_wall(i).Pos1) = 0 Then
                    If SingleCompare(setindex, m_wall(i).B) <> 0 Then
                        al.Add(i)
                    End If
                End If
                If PointPointLength(pos2, m_wall(i).Pos2) = 0 Then
                    If SingleCompare(setindex, m_wall(i).C) <> 0 Then
                        ' Pos2 matches come back as index + m_wc and Pos1 matches as the plain
                        ' index. Pos1Level undoes this.
                        al.Add(i + m_wc)
                    End If
                End If
            End If
        Next
        Return al
    End Function

    ''' <summary>
    ''' Resets m_wall and m_wc, loads the storey's kabe lines, sets their direction with
    ''' HoukouChange and sorts them. The split by KabeDataSelect and the bounding box happen only
    ''' when m_yanepoly has more than three points; otherwise every kabe line goes on to height
    ''' computing, and m_min and m_max keep their earlier values.
    ''' </summary>
    Private Sub StartJob(ByVal kaino As Integer)
        ReDim m_wall(-1)
        m_wc = 0
        ReDim m_kabe(-1)
        m_kaiindex = kaino - 1
        Dim kcou As Integer = MakeKabeLines(kaino, m_kabe)
        KabeHoukouChange(m_kabe)
        TaoLineSort(m_kabe)


        ' m_yanepoly uses index kaino - 1, while m_yukaPoly uses kaino.
        m_yanepoly = EyaneKaiPoly(kaino - 1)
        m_yukaPoly = EyukaKaiPoly(kaino)
        m_outotu = PolyOutotu(m_yukaPoly)

        If m_yanepoly.Length > 3 Then

            PolyMinMax(m_yanepoly, m_min, m_max)

            m_kabe = KabeDataSelect(m_kabe, m_yanepoly)


            TaoLineSort(m_kabe)



        End If
    End Sub

    Private Sub KabeHoukouChange(ByRef kabe() As TaoLine)
        For i As Integer = 0 To kabe.Length - 1
            HoukouChange(kabe(i).pos1, kabe(i).pos2, True)
        Next
    End Sub
    ''' <summary>
    ''' Sorts each kabe line by the KabeLineCutType of its PolyInside codes. Type 0 copies
    ''' g_wall(m_kaiindex, i) into m_wall unchanged, and type 1 keeps the whole line with prop set
    ''' to i. Types 2 and 3 split the line in KabeCutAdd, which trims the line in place and returns
    ''' the g_wall copy for the other piece. The loop index i serves as the g_wall column, and the
    ''' returned array holds only the lines still to be measured.
    ''' </summary>
    Private Function KabeDataSelect(ByVal kabe() As TaoLine, ByVal yanepoly() As PointF) As TaoLine()
        Dim p1 As Integer
        Dim p2 As Integer
        Dim pc As Integer
        Dim w1 As TaoLoadMember
        Dim i2 As Integer = 0
        Dim al(-1) As TaoLine

        ' StartJob has just emptied m_wall, so this sets m_wc to 0.
        m_wc = m_wall.Length

        For i As Integer = 0 To kabe.Length - 1
            If yanepoly.Length > 3 Then
                p1 = PolyInside(yanepoly, kabe(i).pos1)
                p2 = PolyInside(yanepoly, kabe(i).pos2)
                pc = KabeLineCutType(p1, p2)
            Else
                pc = 0
            End If
            If pc = 2 OrElse pc = 3 Then
                w1 = KabeCutAdd(kabe(i), yanepoly, pc, m_kaiindex, i)
                ' A returned piece whose Pos1 has x not above 0 is not added.
                If w1.Pos1.X > 0 Then
                    ReDim Preserve m_wall(m_wc)
                    m_wall(m_wc) = w1
                    m_wc += 1
                End If
                If kabe(i).pos1.X > 0 Then
                    ReDim Preserve al(i2)
                    al(i2) = kabe(i)
                    i2 += 1
                End If

            ElseIf pc = 0 Then
                ReDim Preserve m_wall(m_wc)
                m_wall(m_wc) = g_wall(m_kaiindex, i)
                m_wc += 1
            Else
                ReDim Preserve al(i2)
                al(i2) = kabe(i)
                al(i2).prop = i
                i2 += 1
            End If
        Next
        Return al
    End Function

    ''' <summary>
    ''' Returns 1 when both codes are positive, 2 for (0, 1), 3 for (1, 0) and 0 for every other
    ''' pair, such as (0, 0), (0, 150) or (5, 0); the checks against 100 only return the 0 that the
    ''' final line returns anyway.
    ''' </summary>
    Friend Function KabeLineCutType(ByVal pin1 As Integer, ByVal pin2 As Integer) As Integer
        If pin1 > 0 AndAlso pin2 > 0 Then Return 1
        If pin1 = 0 Then
            If pin2 = 1 Then Return 2
            If pin2 = 0 OrElse pin2 >= 100 Then Return 0
        End If

        If pin1 = 1 Then
            If pin2 = 0 Then Return 3
            If pin2 = 0 OrElse pin2 >= 100 Then Return 0
        End If
        Return 0


    End Function

    ''' <summary>
    ''' Scans the m_yanepoly edges for the first one the kabe line crosses, with a code strictly
    ''' between 2 and 6 and the crossing at 2 to 6 on the edge. At that crossing, type 2 moves the
    ''' g_wall copy's Pos2 and the line's pos1, and type 3 moves the copy's Pos1 and the line's
    ''' pos2. If no edge qualifies, yane is returned unassigned and kabe is left untouched.
    ''' </summary>
    Friend Function _KabeCutAdd(ByRef kabe As zenteNix.taogrfx.TaoLine, ByVal yanepoly() As PointF, ByVal cuttype As Integer, ByVal kaiindex As Integer, ByVal kabeindex As Integer) As TaoLoadMember
        Dim s As TaoLINEPOINT
        Dim s2 As TaoLINEPOINT
        Dim pf As PointF
        Dim yane As TaoLoadMember

        For i As Integer = 0 To yanepoly.Length - 2
            s = LineCrossPoint(kabe.pos1, kabe.pos2, yanepoly(i), yanepoly(i + 1), pf, 4)
            If s > 2 AndAlso s < 6 Then
                s2 = LineAndPoint(yanepoly(i), yanepoly(i + 1), pf)
                If s2 >= 2 AndAlso s2 <= 6 Then
                    yane = g_wall(kaiindex, kabeindex)
                    Select Case cuttype
                        Case 2
                            yane.Pos2 = pf
                            kabe.pos1 = pf
                        Case 3
                            yane.Pos1 = pf
                            kabe.pos2 = pf
                    End Select
                    Exit For
                End If
            End If
        Next
        Return yane
    End Function

    ''' <summary>
    ''' Makes the same split as _KabeCutAdd, except that the scan stops at a qualifying crossing
    ''' only for cut types 2 and 3; any other type keeps scanning and returns the g_wall copy for
    ''' the last qualifying edge.
    ''' </summary>
    Friend Function KabeCutAdd(ByRef kabe As TaoLine, ByVal yanepoly() As PointF, ByVal cuttype As Integer, ByVal kaiindex As Integer, ByVal kabeindex As Integer) As TaoLoadMember
        Dim s As TaoLINEPOINT
        Dim s2 As TaoLINEPOINT
        Dim pf As PointF
        Dim yane As TaoLoadMember

        For i As Integer = 0 To yanepoly.Length - 2
            s = LineCrossPoint(kabe.pos1, kabe.pos2, yanepoly(i), yanepoly(i + 1), pf, 4)
            If s > 2 AndAlso s < 6 Then
                s2 = LineAndPoint(yanepoly(i), yanepoly(i + 1), pf)
                If s2 >= 2 AndAlso s2 <= 6 Then
                    yane = g_wall(kaiindex, kabeindex)
                    Select Case cuttype
                        Case 2
                            yane.Pos2 = pf
                            kabe.pos1 = pf
                        Case 3
                            yane.Pos1 = pf
                            kabe.pos2 = pf
                    End Select
                    If cuttype = 2 OrElse cuttype = 3 Then Exit For
                End If
            End If
        Next
        Return yane
    End Function

    ''' <summary>
    ''' Commits m_wall to g_wall only while KABE is the current member type and kaino is g_curkai.
    ''' WallPrevius runs first, so the before text captures and removes the stored members before
    ''' WallNewData adds the new ones. The undo text holds replace: with kaino, then 3, then the old
    ''' and the new member strings, each on its own line, and goes to UndoRedoAdd after MemberSort.
    ''' </summary>
    Friend Sub WallCutJobUndo(ByVal kaino As Integer)
        If g_curmember <> TaoMember.KABE Then Return
        If kaino <> g_curkai Then Return

        Dim before As String = WallPrevius(kaino)
        Dim after As String = WallNewData(m_wall, kaino)

        Dim unstr As String = "replace:" & kaino.ToString & vbCrLf
        unstr = unstr & 3.ToString & vbCrLf
        Dim cou As String = 3.ToString
        unstr = unstr & before & vbCrLf & after
        MemberSort(TaoMember.KABE, kaino)

        UndoRedoAdd(unstr)
    End Sub

    ''' <summary>
    ''' Removes, through MemberDel with the zero-based storey index, every g_wall entry of this
    ''' storey whose Pos1.X is above 0. It keeps the fourth slash-separated field of each returned
    ''' string and joins those fields with a slash.
    ''' </summary>
    Private Function WallPrevius(ByVal kaino As Integer) As String
        Dim sar(-1) As String
        Dim mem As TaoMember = TaoMember.KABE

        Dim kai As Integer = kaino - 1
        Dim d As Integer = 0
        For i As Integer = 0 To g_wall.GetLength(1) - 1
            If g_wall(kai, i).Pos1.X > 0 Then
                ReDim Preserve sar(d)
                Dim s As String = MemberDel(mem, kai, i)
                Dim sp() As String = Split(s, "/", , CompareMethod.Text)
                sar(d) = sp(3)
                d += 1
            End If
        Next
        Dim dsave As String = Join(sar, "/")
        Return dsave
    End Function

    ''' <summary>
    ''' Adds each wall through MemberAdd with the one-based kaino and returns their SaveData strings
    ''' joined with a slash.
    ''' </summary>
    Private Function WallNewData(ByVal wall() As TaoLoadMember, ByVal kaino As Integer) As String
        Dim sar(-1) As String
        Dim mem As TaoMember = TaoMember.KABE

        Dim kai As Integer = kaino - 1
        Dim d As Integer = 0

        Dim s As String
        For i As Integer = 0 To wall.Length - 1
            s = wall(i).SaveData()
            MemberAdd(mem, kaino, s)
            ReDim Preserve sar(d)
            sar(d) = s
            d += 1
        Next
        Dim dsave As String = Join(sar, "/")
        Return dsave


    End Function

End Module
