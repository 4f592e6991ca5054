' Clips line segments against axis-aligned areas and polygons, and sorts and compares the
' resulting PointF data. The AreaPoint overloads turn point positions into region codes through a
' seven-argument AreaPoint. The three LineCliping overloads use those codes in a repeated
' clip-and-recode loop, against area corners that HoukouChange reorders first. Houkou classifies a
' segment's direction from coordinate comparisons, and HoukouChange, SameHoukou, RectLap and
' taoLinesSort build on those direction codes. On the polygon side, PolyandLineCross gathers
' crossing and endpoint records, CrossPosSort orders them by distance from the line start, and
' ClipingLineAdd turns qualifying neighbours into TaoLine pieces for PolyLineCliping.
Imports System.Math

Partial Public Module taogrfx

#Region "点・線・面の基本的な関数処理"


#Region "-点（座標）の関連-"

#Region "-領域関連-"

    '    '{1-1-1}------------------------------------

    Public Function AreaPoint(ByVal Pos1 As PointF, ByVal Pos2 As PointF,
                              ByVal Po As PointF(), ByVal OnLine As Boolean) As Long
        '  返り値  -1         すべてが領域の中にいる
        '           0         すべてが領域の外にいる
        '         それ以外    領域内の点のビット値を1000倍した値
        '
        ''' <summary>
        ''' 完成・テスト済み
        ''' 複数の座標がすべて領域の外にいるか、中にいるかを判別する
        ''' </summary>
        ''' <param name="Pos1">領域の開始点</param>
        ''' <param name="Pos2">領域の終点</param>
        ''' <param name="Po">座標の配列</param>
        ''' <param name="OnLine">境界上に置く点≒通すかを判別する</param>
        ''' <returns>戻り値が-1の時はすべてのPoは領域内の中に入っている</returns>
        ''' <remarks>-1のときにPolyとRectのどちらかかを判別してもらう</remarks>

        Dim i As Integer
        ' Each inside point sets bit i, and the mask is returned times 1000 unless every point is
        ' inside. For three points with indices 0 and 2 inside, the mask is 1 + 4 = 5, returned as
        ' 5000. None inside gives 0. An empty array counts as all inside and returns -1. The mask
        ' and the product are Long, so they fit while no index above 52 is inside.
        Dim in_pointer As Long = 0
        Dim in_count As Integer = 0
        ' Each point goes to the seven-argument AreaPoint with the corners exactly as given, with
        ' no reordering, and a result of 0 marks it as inside.
        For i = 0 To Po.Length - 1
            'i 番目の点が領域のどこにあるかを計測する
            If AreaPoint(Pos1.X, Pos1.Y, Pos2.X, Pos2.Y, Po(i).X, Po(i).Y, OnLine) = 0 Then
                '通過ポイントの計測（２の乗数）
                in_pointer += Pow(2, i)
                in_count += 1
            End If
        Next
        '全点が中に入っている
        If in_count = Po.Length Then
            'すべてがRect内部または境界上にいる
            AreaPoint = -1
        Else
            '領域内の点のビット値を1000倍にして返す
            AreaPoint = in_pointer * 1000
        End If
    End Function
    '    '{1-1-2}------------------------------------

    Public Function AreaPoint(ByVal Rect As RectangleF, ByVal Po As PointF, ByVal Online As Boolean) As Integer
        '  返り値   0          すべてが領域の中
        '           8          y軸において上
        '           4          y軸において下
        '           2          x軸において右
        '           1          x軸において左
        ''' <summary>
        ''' RectangleFの４辺の区域に点が存在するかを調べる
        ''' </summary>
        ''' <param name="Rect">レクタングル</param>
        ''' <param name="Po">点Pos</param>
        ''' <param name="Online">境界線上に配置する場合internalとする</param>
        ''' <returns>0=内／それ以外は領域外のビット値</returns>
        AreaPoint = AreaPoint(Rect.X, Rect.Y - Rect.Height, Rect.X + Rect.Width, Rect.Y, Po.X, Po.Y, Online)
    End Function


    '{1-1-3}------------------------------------
    Public Function AreaPoint(ByVal rect As Rectangle, ByVal pos As Point, ByVal online As Boolean) As Integer
        '  返り値   0          すべてが領域の中
        '           8          y軸において下
        '           4          y軸において上
        '           2          x軸において右
        '           1          x軸において左
        ''' <summary>
        ''' Rectangleの４辺の区域に点が存在するかを調べる
        ''' </summary>
        ''' <param name="rect">レクタングル</param>
        ''' <param name="pos">点Pos</param>
        ''' <param name="online">境界線上に配置する場合internalとする</param>
        ''' <returns>0=内／それ以外は領域外のビット値</returns>
        If pos.X > 1350 Then
            pos = pos

        End If
        ' Unlike the RectangleF overload, which passes Rect.Y - Height and Rect.Y as the vertical
        ' bounds, this one passes rect.Y and rect.Y + Height. The two read Y in opposite senses: a
        ' Rectangle at Y=10 with Height 5 is tested over 10..15, but a RectangleF with the same
        ' values is tested over 5..10.
        AreaPoint = AreaPoint(rect.X, rect.Y, rect.X + rect.Width, rect.Y + rect.Height, pos.X, pos.Y, online)
    End Function

    ' ----------------------------------
    '{1-2-3}------------------------------------


    Public Function LineCliping(ByVal areax1 As Single, ByVal areay1 As Single, ByVal areax2 As Single, ByVal areay2 As Single,
                                ByVal linex1 As Single, ByVal liney1 As Single, ByVal linex2 As Single, ByVal liney2 As Single,
                                ByRef clipx1 As Single, ByRef clipy1 As Single,
                                ByRef clipx2 As Single, ByRef clipy2 As Single) As Boolean

        'Return値  True   クリップで可視の線
        Dim ax1 As Single = areax1, ay1 As Single = areay1
        Dim ax2 As Single = areax2, ay2 As Single = areay2
        ' The area corners are copied and reordered by HoukouChange, so the caller's values stay
        ' unchanged. Every outcode and every edge chosen for a bit below uses the reordered
        ' corners.
        HoukouChange(ax1, ay1, ax2, ay2)
        Dim lx1 As Single = linex1, ly1 As Single = liney1
        Dim lx2 As Single = linex2, ly2 As Single = liney2
        Dim crosspos_x As Single, crosspos_y As Single
        Dim pos1, pos2 As Integer
        ' Both endpoints are coded with OnLine True, the same flag the loop uses each time it
        ' moves an endpoint.
        pos1 = AreaPoint(ax1, ay1, ax2, ay2, lx1, ly1, True)
        pos2 = AreaPoint(ax1, ay1, ax2, ay2, lx2, ly2, True)

        Dim tate, yoko As Single
        yoko = 0 : tate = 0
        ' The slopes are taken once from the original endpoints and stay valid because every moved
        ' endpoint stays on the same line. A zero difference leaves the slope at 0 instead of
        ' dividing. Example: (0,0)-(10,5) gives tate 0.5 and yoko 2, so clipping at ax1 = 2 puts y
        ' at 0 + 0.5 × 2 = 1.
        If (lx2 - lx1) <> 0 Then tate = (ly2 - ly1) / (lx2 - lx1)
        If (ly2 - ly1) <> 0 Then yoko = (lx2 - lx1) / (ly2 - ly1)

        Dim ubit As Integer
        ' Each pass either returns or moves one outside endpoint onto an area edge and recodes it,
        ' in the manner of Cohen–Sutherland clipping.
        While True
            ' When both ends are inside, the current endpoints are the visible segment. They are
            ' written to the outputs even when False is returned next.
            If pos1 = 0 And pos2 = 0 Then
                clipx1 = lx1 : clipy1 = ly1
                clipx2 = lx2 : clipy2 = ly2
                ' A segment that has shrunk below 0.001 on both axes, such as a line that only
                ' touches a corner, is reported as not visible.
                If Abs(lx1 - lx2) < 0.001 And Abs(ly1 - ly2) < 0.001 Then
                    Return False
                Else
                    Return True
                End If

            End If
            ' A bit set in both codes means both ends lie beyond the same edge, so nothing can be
            ' visible. The ByRef outputs are left as they were.
            If (pos1 And pos2) <> 0 Then Return False
            ' The first endpoint is clipped while its code is non-zero, and the second only after
            ' that.
            If pos1 > 0 Then
                ubit = pos1
            Else
                ubit = pos2
            End If
            ' Only the lowest set bit is handled per pass. Bits 1 and 2 clip to x = ax1 and x =
            ' ax2, bits 4 and 8 clip to y = ay1 and y = ay2, and any bit still set after the
            ' recode is handled on a later pass.
            If (ubit And &H1) = 1 Then
                crosspos_x = ax1 : crosspos_y = ly1 + tate * (ax1 - lx1)
            ElseIf (ubit And &H2) = 2 Then
                crosspos_x = ax2 : crosspos_y = ly1 + tate * (ax2 - lx1)
            ElseIf (ubit And &H4) = 4 Then
                crosspos_y = ay1 : crosspos_x = lx1 + yoko * (ay1 - ly1)
            ElseIf (ubit And &H8) = 8 Then
                crosspos_y = ay2 : crosspos_x = lx1 + yoko * (ay2 - ly1)
            End If
            ' Comparing ubit with pos1 is enough to tell which end was chosen, because two equal
            ' non-zero codes share a bit and were already rejected above.
            If ubit = pos1 Then
                lx1 = crosspos_x : ly1 = crosspos_y
                pos1 = AreaPoint(ax1, ay1, ax2, ay2, lx1, ly1, True)
            Else
                lx2 = crosspos_x : ly2 = crosspos_y
                pos2 = AreaPoint(ax1, ay1, ax2, ay2, lx2, ly2, True)
            End If
        End While

    End Function


    '     ---------------------------------- 
    '{4-1-1}------------------------------------
    Public Function LineCliping(ByVal ClipAreaPos1 As PointF, ByVal ClipAreaPos2 As PointF,
                                ByVal LinePos1 As PointF, ByVal LinePos2 As PointF,
                                ByRef ClipPos1 As PointF, ByRef ClipPos2 As PointF) _
As Boolean
        ''' <summary>
        ''' PointF
        ''' </summary>
        'Return値  True   クリップで可視の線
        'PointF対応サブルーチン
        Dim ax1 As Single = ClipAreaPos1.X, ay1 As Single = ClipAreaPos1.Y
        Dim ax2 As Single = ClipAreaPos2.X, ay2 As Single = ClipAreaPos2.Y
        ' The flow matches the Single overload, but the results are PointF values and each
        ' intersection is computed from the current endpoints instead of from slopes taken once.
        HoukouChange(ax1, ay1, ax2, ay2)
        Dim lx1 As Single = LinePos1.X, ly1 As Single = LinePos1.Y
        Dim lx2 As Single = LinePos2.X, ly2 As Single = LinePos2.Y
        Dim crosspos_x As Single, crosspos_y As Single

        Dim pos1, pos2 As Integer
        pos1 = AreaPoint(ax1, ay1, ax2, ay2, lx1, ly1, True)
        pos2 = AreaPoint(ax1, ay1, ax2, ay2, lx2, ly2, True)

        Dim ubit As Integer
        While True
            If pos1 = 0 And pos2 = 0 Then
                ClipPos1.X = lx1 : ClipPos1.Y = ly1
                ClipPos2.X = lx2 : ClipPos2.Y = ly2
                ' ClipPos1 and ClipPos2 have already been written when this degenerate case
                ' returns False.
                If Abs(lx1 - lx2) < 0.001 And Abs(ly1 - ly2) < 0.001 Then
                    Return False
                Else
                    Return True
                End If

            End If
            If (pos1 And pos2) <> 0 Then Return False
            If pos1 > 0 Then
                ubit = pos1
            Else
                ubit = pos2
            End If
            If (ubit And &H1) = 1 Then
                ' The intersection comes from similar triangles on the current endpoints. For
                ' example, (0,0)-(10,5) clipped at ax1 = 2 gives y = 0 + 5 × 2 / 10 = 1.
                crosspos_x = ax1 : crosspos_y = ly1 + (ly2 - ly1) * (ax1 - lx1) / (lx2 - lx1)
            ElseIf (ubit And &H2) = 2 Then
                crosspos_x = ax2 : crosspos_y = ly1 + (ly2 - ly1) * (ax2 - lx1) / (lx2 - lx1)
            ElseIf (ubit And &H4) = 4 Then
                crosspos_x = lx1 + (lx2 - lx1) * (ay1 - ly1) / (ly2 - ly1) : crosspos_y = ay1
            ElseIf (ubit And &H8) = 8 Then
                crosspos_x = lx1 + (lx2 - lx1) * (ay2 - ly1) / (ly2 - ly1) : crosspos_y = ay2
            End If
            If ubit = pos1 Then
                lx1 = crosspos_x : ly1 = crosspos_y
                pos1 = AreaPoint(ax1, ay1, ax2, ay2, lx1, ly1, True)
            Else
                lx2 = crosspos_x : ly2 = crosspos_y
                pos2 = AreaPoint(ax1, ay1, ax2, ay2, lx2, ly2, True)
            End If
        End While

    End Function

    'Return値  True   クリップで可視の線
    ''' <summary>
    ''' 完成テスト済み
    ''' LineCliping
    ''' ある線を別の任意線を境界に切断するクリッピング関数／POSを利用している／
    ''' </summary>
    ''' <param name="AreaPos1">境界となる線の座標１</param>
    ''' <param name="AreaPos2">境界となる線の座標２</param>
    ''' <param name="LinePos1">クリッピングされる線の座標１</param>
    ''' <param name="LinePos2">クリッピングされる線の座標２</param>
    ''' <param name="ClipPos1">クリッピングされた線の座標１</param>
    ''' <param name="ClipPos2">クリッピングされた線の座標２</param>
    ''' <param name="ClipCode1">終点１の位置（クリッピングエリアの位置）</param>
    ''' <param name="ClipCode2">終点２の位置（クリッピングエリアの位置）</param>
    ''' <returns>Boolean</returns>

    Public Function LineCliping(ByVal AreaPos1 As PointF, ByVal AreaPos2 As PointF,
                                ByVal LinePos1 As PointF, ByVal LinePos2 As PointF,
                                ByRef ClipPos1 As PointF, ByRef ClipPos2 As PointF,
                                ByRef ClipCode1 As Integer, ByRef ClipCode2 As Integer _
) As Boolean
        'Return値  True   クリップで可視の線
        Dim ax1 As Single = AreaPos1.X, ay1 As Single = AreaPos1.Y
        Dim ax2 As Single = AreaPos2.X, ay2 As Single = AreaPos2.Y
        ' This overload also returns the final codes of both clipped ends. Unlike the other two,
        ' it does not reject a segment that has shrunk to a point.
        HoukouChange(ax1, ay1, ax2, ay2)
        Dim lx1 As Single = LinePos1.X, ly1 As Single = LinePos1.Y
        Dim lx2 As Single = LinePos2.X, ly2 As Single = LinePos2.Y
        Dim pos1, pos2 As Integer
        pos1 = AreaPoint(ax1, ay1, ax2, ay2, lx1, ly1, True)
        pos2 = AreaPoint(ax1, ay1, ax2, ay2, lx2, ly2, True)
        Dim retv As Boolean = False
        Dim ubit As Integer
        Dim crosspos_x As Single, crosspos_y As Single
        ' The codes start at 0, so a rejected line reports 0 for both, the same value an inside
        ' end gets.
        ClipCode1 = 0 : ClipCode2 = 0
        While True
            If pos1 = 0 And pos2 = 0 Then
                ClipPos1.X = lx1 : ClipPos1.Y = ly1
                ClipPos2.X = lx2 : ClipPos2.Y = ly2
                retv = True
                ' The accepted ends are recoded with OnLine False, so ClipCode1 and ClipCode2 can
                ' differ from the 0 the loop ended on, since the loop itself always passes True.
                ClipCode1 = AreaPoint(ax1, ay1, ax2, ay2, lx1, ly1, False)
                ClipCode2 = AreaPoint(ax1, ay1, ax2, ay2, lx2, ly2, False)
                Exit While
            End If
            ' On a shared bit the loop exits with retv still False and ClipPos1 and ClipPos2
            ' untouched.
            If (pos1 And pos2) <> 0 Then Exit While
            If pos1 > 0 Then
                ubit = pos1
            Else
                ubit = pos2
            End If
            If (ubit And &H1) = 1 Then
                crosspos_x = ax1 : crosspos_y = ly1 + (ly2 - ly1) * (ax1 - lx1) / (lx2 - lx1)
            ElseIf (ubit And &H2) = 2 Then
                crosspos_x = ax2 : crosspos_y = ly1 + (ly2 - ly1) * (ax2 - lx1) / (lx2 - lx1)
            ElseIf (ubit And &H4) = 4 Then
                crosspos_x = lx1 + (lx2 - lx1) * (ay1 - ly1) / (ly2 - ly1) : crosspos_y = ay1
            ElseIf (ubit And &H8) = 8 Then
                crosspos_x = lx1 + (lx2 - lx1) * (ay2 - ly1) / (ly2 - ly1) : crosspos_y = ay2
            End If
            If ubit = pos1 Then
                lx1 = crosspos_x : ly1 = crosspos_y
                pos1 = AreaPoint(ax1, ay1, ax2, ay2, lx1, ly1, True)
            Else
                lx2 = crosspos_x : ly2 = crosspos_y
                pos2 = AreaPoint(ax1, ay1, ax2, ay2, lx2, ly2, True)
            End If
        End While
        ' -------------------------------------------------------
        Return retv
    End Function

    ''' <summary>
    '''  テスト済み・完成
    '''  線のコンバージェンス処理を行う
    ''' </summary>
    ''' <param name="member">線の配列：（p１->p2）を(p2->p1)にも自動で変更する</param>
    Public Sub taoLinesSort(ByRef member() As TaoLine)

        'memberの順番を小さい座標順にならぶ
        Dim kosu As Integer = member.Length - 1
        ' kosu is the last index. For an empty array it is -1 and hx is created empty, so every
        ' loop is skipped and the trim below leaves member empty.
        Dim hx(kosu) As Integer
        Dim MinHP As Integer
        Dim minh, minp As Integer
        ' Entries whose pos1.X is 0 get this far-off start and direction code 9. The first pass
        ' then moves them behind the real lines, and the final trim can drop them.
        Dim line1pos1 As New PointF(9999, 9999)
        For z = 0 To kosu
            If member(z).pos1.X = 0 Then
                member(z).pos1 = line1pos1
                hx(z) = 9
            Else
                ' All four coordinates of a real entry pass through To45Adust with 4 before the
                ' PointF overload of Houkou gives its direction code.
                member(z).pos1.X = To45Adust(member(z).pos1.X, 4)
                member(z).pos1.Y = To45Adust(member(z).pos1.Y, 4)
                member(z).pos2.X = To45Adust(member(z).pos2.X, 4)
                member(z).pos2.Y = To45Adust(member(z).pos2.Y, 4)
                hx(z) = Houkou(member(z).pos1, member(z).pos2)
            End If
        Next

        'search 主線方向
        For i = 0 To kosu - 1
            ' First pass: a selection sort on hx that brings the smallest remaining code to
            ' position i. The line is swapped along with its code so both arrays stay aligned.
            minh = hx(i) : minp = i
            For j = i + 1 To kosu
                If minh > hx(j) Then
                    minh = hx(j) : minp = j
                End If
            Next
            If minp > i Then
                Swap(hx(i), hx(minp))
                Swap(member(i), member(minp))
            End If
        Next
        Dim lineminP As Single, lineminQ As Single
        ' Second pass: among later entries with the same code as entry i, the one with the least
        ' start point is swapped forward. The key depends on the code, and codes other than 1 to 4
        ' keep the order the first pass gave.
        For i = 0 To kosu - 1
            minh = hx(i) : minp = i
            lineminP = member(i).pos1.X
            lineminQ = member(i).pos1.Y
            For j = i + 1 To kosu
                If minh = hx(j) Then
                    Select Case minh
                        ' Code 1 orders by pos1.X, then by pos1.Y on a tie. A candidate wins when
                        ' SingleCompare of the current minimum against it returns 1.
                        Case 1
                            MinHP = SingleCompare(lineminP, member(j).pos1.X)
                            If MinHP = 0 Then
                                MinHP = SingleCompare(lineminQ, member(j).pos1.Y)
                                If MinHP = 1 Then lineminQ = member(j).pos1.Y : minp = j
                            ElseIf MinHP = 1 Then
                                lineminP = member(j).pos1.X : lineminQ = member(j).pos1.Y : minp = j
                            End If
                        ' Code 2 uses the keys in reverse order, Y first and then X.
                        Case 2
                            MinHP = SingleCompare(lineminQ, member(j).pos1.Y)
                            If MinHP = 0 Then
                                MinHP = SingleCompare(lineminP, member(j).pos1.X)
                                If MinHP = 1 Then lineminP = member(j).pos1.X : minp = j
                            ElseIf MinHP = 1 Then
                                lineminQ = member(j).pos1.Y : lineminP = member(j).pos1.X : minp = j
                            End If
                        ' Codes 3 and 4 compare pos1.X alone, so entries with equal X keep their
                        ' places.
                        Case 3, 4
                            MinHP = SingleCompare(lineminP, member(j).pos1.X)
                            If MinHP = 1 Then lineminP = member(j).pos1.X : minp = j
                    End Select

                End If
            Next
            If minp > i Then
                Swap(hx(i), hx(minp))
                Swap(member(i), member(minp))
            End If
        Next
        ' The array is cut after the last entry whose pos1.X is under 9000, which drops the
        ' sentinel entries at the tail. If no entry qualifies, minp stays -1 and ReDim Preserve to
        ' -1 leaves an empty array.
        minp = -1
        For i = kosu To 0 Step -1
            If member(i).pos1.X < 9000 Then
                minp = i : Exit For
            End If

        Next
        ReDim Preserve member(minp)
    End Sub
    ''' <summary>
    ''' The direction comes from the signs of SingleCompare(X1, X2) and SingleCompare(Y1, Y2). Both
    ''' zero gives HOUKOU_POINT. A zero X splits HOUKOU_UP and HOUKOU_DN on Y's sign, a zero Y
    ''' splits HOUKOU_RIGHT and HOUKOU_LEFT on X's sign, and the four mixed sign pairs give the
    ''' diagonal constants. HoukouChange relies on this overload.
    ''' </summary>
    Public Function Houkou(ByVal X1 As Single, ByVal Y1 As Single, ByVal X2 As Single, ByVal Y2 As Single) As Integer
        Dim x1h As Integer = SingleCompare(X1, X2)
        Dim y1h As Integer = SingleCompare(Y1, Y2)
        If x1h = 0 Then
            If y1h = 0 Then
                Houkou = HOUKOU_POINT
            ElseIf y1h < 0 Then
                Houkou = HOUKOU_UP
            Else
                Houkou = HOUKOU_DN
            End If
        ElseIf y1h = 0 Then
            If x1h < 0 Then
                Houkou = HOUKOU_RIGHT
            Else
                Houkou = HOUKOU_LEFT
            End If
        ElseIf x1h < 0 Then
            If y1h < 0 Then
                Houkou = HOUKOU_UPRIGHT
            Else
                Houkou = HOUKOU_DNRIGHT
            End If
        ElseIf y1h < 0 Then
            Houkou = HOUKOU_UPLEFT
        Else
            Houkou = HOUKOU_DNLEFT
        End If

    End Function
    ''' <summary>
    ''' Despite the shared name, this overload returns PointFCompare's result and never calls the
    ''' four-Single overload above. taoLinesSort, SameHoukou and PolyandLineCross use this one.
    ''' </summary>
    Public Function Houkou(ByVal Pos1 As PointF, ByVal Pos2 As PointF) As Integer

        Return PointFCompare(Pos1, Pos2)

    End Function
    ''' <summary>
    ''' Returns a's direction code, negated when b runs the other way. The X components are compared
    ''' when a has one, and the Y components otherwise. Example: a (0,0)-&gt;(2,1) and b
    ''' (5,5)-&gt;(3,4) get differing XVector results, so the result is the negative of a's code.
    ''' </summary>
    Public Function SameHoukou(ByVal apos1 As PointF, ByVal apos2 As PointF,
                           ByVal bpos1 As PointF, ByVal bpos2 As PointF) As Integer
        'aとbが同じ方向を向いているか調べる
        '  2個でけあるaベクトルのまとめてX、Y軸を同じ方向を向いているかを調べる
        Dim axh, ayh, bxh, byh, ah As Integer
        axh = XVector(apos1, apos2) : ayh = YVector(apos1, apos2)
        bxh = XVector(bpos1, bpos2) : byh = YVector(bpos1, bpos2)
        ah = Houkou(apos1, apos2)
        If axh <> 0 Then
            If axh = bxh Then
                SameHoukou = ah
            Else
                SameHoukou = -ah
            End If
        Else
            If ayh = byh Then
                SameHoukou = ah
            Else
                SameHoukou = -ah
            End If
        End If
    End Function


    ''' <summary>
    ''' Reorders a corner pair in place according to the code from Houkou. Code 5 swaps Y and
    ''' returns -1, and code 6 swaps X and returns -2. Code 4 swaps Y and code 7 swaps both, each
    ''' returning -3. Code 8 swaps X alone when upright is True (-3) or both when it is False (-4).
    ''' Codes 1, 2, 3 and any other value are returned untouched, so a negative result means a swap
    ''' happened, though -3 does not say which.
    ''' </summary>
    Public Function HoukouChange(ByRef X1 As Single, ByRef Y1 As Single, ByRef X2 As Single, ByRef Y2 As Single,
                                 Optional ByVal upright As Boolean = True) As Integer
        Dim h1 As Integer = Houkou(X1, Y1, X2, Y2)

        Select Case h1
            ' 1,2,3 はチェンジ無し
            Case 1, 2, 3
                HoukouChange = h1
            ' 5  Y軸を入れ替える
            Case 5
                Swap(Y1, Y2) : HoukouChange = -1
            'But "Poly"関連では結構重要Y座標が逆になると
            '全体が違うコンスタン座標になってしまいますので（だいいち表示の時困るよね。）
            Case 6
                Swap(X1, X2) : HoukouChange = -2
            Case 4
                Swap(Y1, Y2) : HoukouChange = -3
            Case 7
                Swap(X1, X2)
                Swap(Y1, Y2) : HoukouChange = -3
            Case 8
                If upright = False Then
                    Swap(X1, X2)
                    Swap(Y1, Y2) : HoukouChange = -4
                Else
                    Swap(X1, X2) : HoukouChange = -3
                End If
            Case Else
                HoukouChange = h1
        End Select

    End Function
    ''' <summary>
    ''' Works on copies of the coordinates and writes all four back, so the caller's two PointF
    ''' arguments receive the reordered corners.
    ''' </summary>
    Public Function HoukouChange(ByRef Pos1 As PointF, ByRef Pos2 As PointF,
                                 Optional ByVal upright As Boolean = True) As Integer
        Dim xp, yp, ax, ay As Single
        xp = Pos1.X : yp = Pos1.Y : ax = Pos2.X : ay = Pos2.Y
        HoukouChange = HoukouChange(xp, yp, ax, ay, upright)
        Pos2.Y = ay : Pos2.X = ax
        Pos1.Y = yp : Pos1.X = xp

    End Function
    ''' <summary>
    ''' SingleCompare gets pos2 before pos1, the reverse of Houkou's order, so the sign follows the
    ''' step from pos1 to pos2. A result of 0 means there is no X component.
    ''' </summary>
    Public Function XVector(ByVal pos1 As PointF, ByVal pos2 As PointF) As Integer
        'x,y軸方向の値がvector値か否かが得られる 
        'vector なら そのXベクトルの向きの方向が判断できる 
        XVector = SingleCompare(pos2.X, pos1.X)

    End Function

    ''' <summary>
    ''' Works like XVector, but for the Y component.
    ''' </summary>
    Public Function YVector(ByVal pos1 As PointF, ByVal pos2 As PointF) As Integer
        'x,y軸方向の値がvector値か否かが得られる 
        'vector なら そのYベクトルの向きの方向が判断できる 
        YVector = SingleCompare(pos2.Y, pos1.Y)
    End Function
#End Region

#Region "-座標関連-"

    '{2-3-1}------------------------------------
    Public Function PolyPolyLap(ByVal bluepoly() As PointF, ByVal redpoly() As PointF) As Boolean
        ' Only the PolyMinMax bounding boxes are compared, so polygons whose boxes overlap count
        ' as overlapping even when the shapes themselves do not meet.
        Dim bluemin As PointF, bluemax As PointF, redmin As PointF, redmax As PointF
        PolyMinMax(bluepoly, bluemin.X, bluemin.Y, bluemax.X, bluemax.Y)
        PolyMinMax(redpoly, redmin.X, redmin.Y, redmax.X, redmax.Y)
        '多角形領域で重なっているかを調べる
        PolyPolyLap = RectLap(bluemin, bluemax, redmin, redmax)

    End Function

    ''' <summary>
    ''' Runs the same bounding-box test as PolyPolyLap. The second argument is also treated as a
    ''' point list, and its box is what RectLap receives.
    ''' </summary>
    Public Function PolyRectLap(ByVal bluepoly() As PointF, ByVal redpoly() As PointF) As Boolean
        Dim bluemin As PointF, bluemax As PointF, redmin As PointF, redmax As PointF
        PolyMinMax(bluepoly, bluemin.X, bluemin.Y, bluemax.X, bluemax.Y)
        PolyMinMax(redpoly, redmin.X, redmin.Y, redmax.X, redmax.Y)
        '多角形領域で重なっているかを調べる
        PolyRectLap = RectLap(bluemin, bluemax, redmin, redmax)

    End Function
    ''' <summary>
    ''' Touching does not count as overlap because all four comparisons are strict. Boxes
    ''' (0,0)-(2,2) and (1,1)-(3,3) give w = 2, baseW = 2 and dx = -1, and -2 &lt; -1 &lt; 2 holds
    ''' on both axes, so the result is True. Boxes (0,0)-(1,1) and (1,0)-(2,1) give dx = -1 =
    ''' -baseW, so the result is False.
    ''' </summary>
    Public Function RectLap(ByVal p1 As PointF, ByVal p2 As PointF, _
                            ByVal pos1 As PointF, ByVal pos2 As PointF) As Boolean
        '長方形領域内に重なっている部分があるか調べる
        'p1<p2 && pos1<pos2のみ
        Dim w, h As Single
        ' The corner pairs are reordered by HoukouChange on these ByVal copies, so the caller's
        ' points stay unchanged.
        HoukouChange(p1, p2)
        HoukouChange(pos1, pos2)
        Dim dx, dy As Single
        ' The widths, heights and offsets all pass through To45Adust with 5 before they are
        ' compared.
        w = To45Adust(pos2.X - pos1.X, 5)
        h = To45Adust(pos2.Y - pos1.Y, 5)
        Dim baseW, baseh As Single
        baseW = To45Adust(p2.X - p1.X, 5)
        baseh = To45Adust(p2.Y - p1.Y, 5)

        dx = To45Adust(p1.X - pos1.X, 5)
        dy = To45Adust(p1.Y - pos1.Y, 5)

        If -baseW < dx And dx < w And _
         -baseh < dy And dy < h Then
            Return True
        Else
            Return False
        End If

    End Function


    ''' <summary>
    ''' Applies the same strict test to two RectangleF values without reordering their corners.
    ''' rect2's size and the offset go through To45Adust, while rect1's size is used as given.
    ''' </summary>
    Public Function RectLap(ByVal rect1 As RectangleF, ByVal rect2 As RectangleF) As Boolean
        '長方形領域内に重なっている部分があるか調べる
        Dim w, h As Single

        Dim dx, dy As Single
        w = To45Adust(rect2.Width, 5)
        h = To45Adust(rect2.Height, 5)
        Dim baseW, baseh As Single
        baseW = rect1.Width
        baseh = rect1.Height

        dx = To45Adust(rect1.X - rect2.X, 5)
        dy = To45Adust(rect1.Y - rect2.Y, 5)

        If -baseW < dx And dx < w And _
         -baseh < dy And dy < h Then
            Return True
        Else
            Return False
        End If

    End Function
    '{2-3-3}------------------------------------

    Public Function PolyLineCross(ByVal poly() As PointF, ByVal pos1 As PointF, ByVal pos2 As PointF, ByVal pos As Integer) As PointF
        'Return値 PointF:1番目の交差点／２番目奇数／1点のみだと奇数あるいは偶数が返り値
        Dim retp As PointF, retchk As TaoLINEPOINT
        ' Only consecutive vertex pairs are treated as edges, with no closing edge unless poly
        ' repeats its first vertex. With pos = 1 it returns the first crossing whose LineAndPoint
        ' code lies from LP_START_END to LP_END_START, and otherwise the first one above
        ' LP_END_START. If no edge qualifies, the function falls off the end and yields a default
        ' PointF, (0,0).
        For i = 0 To poly.Length - 2
            retchk = LineCrossPoint(poly(i), poly(i + 1), pos1, pos2, retp, 4)
            If retchk >= TaoLINEPOINT.LP_START_END And retchk <= TaoLINEPOINT.LP_ROOM Then
                retchk = LineAndPoint(pos1, pos2, retp)
                If retchk >= TaoLINEPOINT.LP_START_END And retchk <= TaoLINEPOINT.LP_ROOM Then
                    If pos = 1 Then
                        If retchk >= TaoLINEPOINT.LP_START_END And retchk <= TaoLINEPOINT.LP_END_START Then Return retp
                    Else
                        If retchk > TaoLINEPOINT.LP_END_START Then Return retp
                    End If
                End If
            End If

        Next

    End Function
    ''' <summary>
    ''' Returns the 1-based number of the first edge that LineOverLapTrue reports, where edge i+1
    ''' runs from poly(i) to poly(i+1), so 3 means poly(2)-poly(3). With no overlap it falls off the
    ''' end and yields Integer's default, 0.
    ''' </summary>
    Public Function PolyLineLap(ByVal poly() As PointF, ByVal pos1 As PointF, ByVal pos2 As PointF) As Integer
        '  この辺を(i+1)と考えています(よろしく）
        For i = 0 To poly.Length - 2
            If LineOverLapTrue(poly(i), poly(i + 1), pos1, pos2) = True Then
                Return i + 1
            End If

        Next

    End Function

    ''' <summary>
    ''' テスト済み／完成/非表示なだけ
    ''' pos1/pos2が重なっている範囲があるかを調べる
    ''' </summary>
    ''' <param name="outline"></param>
    ''' <param name="pos1"></param>
    ''' <param name="pos2"></param>
    Public Function PolyLineLap(ByVal outline As ArrayList, ByVal pos1 As PointF, ByVal pos2 As PointF) As Integer
        ' Each ArrayList element is converted with ArrayList2PointF and scanned in order. The
        ' first hit returns its edge number: positive for element 0 and negated for later
        ' elements, so edge 3 of the second element gives -3.
        Dim wl, wret As Integer
        For wl = 0 To outline.Count - 1
            wret = PolyLineLap(ArrayList2PointF(outline(wl), 0), pos1, pos2)
            If wret > 0 Then
                If wl = 0 Then
                    Return wret
                Else
                    Return -wret
                End If
            End If
        Next
        Return 0
    End Function
    ''' <summary>
    ''' テスト済み／完成／非表示なだけ
    ''' Outline の隣り合わせの座標を結んだ線とpos1からpos2の線の座標重なりを調べる
    ''' trueの場合引数：lap1,lap2に交差座標が代入される
    ''' </summary>
    ''' <param name="outline"></param>
    ''' <param name="pos1"></param>
    ''' <param name="pos2"></param>
    ''' <param name="lap1"></param>
    ''' <param name="lap2"></param>
    Public Function PolyLineLap(ByVal outline As ArrayList,
                                ByVal pos1 As PointF, ByVal pos2 As PointF,
                                ByRef lap1 As PointF, ByRef lap2 As PointF) As Integer
        ' Here the whole outline is converted as one point list, whereas the overload above
        ' converts each element separately.
        Dim poly() As PointF = ArrayList2PointF(outline, 0)
        Dim rettype As Integer = PolyLineLap(poly, pos1, pos2)
        Dim locat1, locat2, crosspos1, crosspos2 As PointF
        ' The PointF overload never returns a negative edge number, so any non-zero value selects
        ' the edge from poly(rettype-1) to poly(rettype).
        If rettype = 0 Then
            Return 0
        ElseIf rettype > 0 Then
            locat1 = poly(rettype - 1) : locat2 = poly(rettype)
        End If
        ' lap1 and lap2 are written only when LineOverlapLine returns 1. The function still
        ' returns 1 for any overlapping edge, leaving lap1 and lap2 as passed in the other cases.
        rettype = LineOverlapLine(locat1, locat2, pos1, pos2, crosspos1, crosspos2)
        If rettype = 1 Then
            lap1 = crosspos1 : lap2 = crosspos2
        End If

        Return 1

    End Function

#End Region


#End Region

#Region "-線の基本関数-"
#Region "「線の調査、補間、追加を行う」"



    ''' <summary>
    ''' Fills sp with Crosspos records sorted by distance from the rounded pos1 and returns their
    ''' count. Each record pairs a point with a code: PolyInside's code for the two endpoints, or
    ''' 1000 plus the edge index for edge crossings. ClipingLineAdd later filters neighbouring
    ''' records on these codes.
    ''' </summary>
    Private Function PolyandLineCross(ByVal pos1 As PointF, ByVal pos2 As PointF, _
                                           ByVal poly As PointF(), ByVal minpos As PointF, ByVal maxpos As PointF, _
                                           ByRef sp() As Crosspos) As Integer
        '返り値は　交差数
        '指定された線　と　Miniron_regionの関係性をしらべる
        Dim kosu As Integer = poly.Length - 1
        Dim lhoukou As Integer = Houkou(pos1, pos2)
        Dim crossp As PointF
        Dim retcode1, retcode2, cp1, cp2 As Integer
        Dim wca As New ArrayList
        Dim wcp As Crosspos, wcp1, wcp2 As Crosspos
        Dim wpos1, wpos2 As PointF
        ' The endpoints are rounded with To45Adust before PolyInside sees them. The rounded values
        ' go into the records and serve as the sort origin.
        pos1 = To45Adust(pos1, 4) : pos2 = To45Adust(pos2, 4)
        retcode1 = PolyInside(poly, pos1, minpos, maxpos)
        wcp1.cp = pos1 : wcp1.pospoint = retcode1
        retcode2 = PolyInside(poly, pos2, minpos, maxpos)
        wcp2.cp = pos2 : wcp2.pospoint = retcode2
        '直線で引かれているか
        If retcode1 >= 100 And retcode1 <= 1000 Then
            ' If both endpoint codes are from 100 to 1000 and their values mod 100 are equal or
            ' differ by 1, such as 103 and 104, the search ends with just the two endpoints.
            If retcode2 >= 100 And retcode2 <= 1000 Then
                'mod 100
                cp1 = retcode1 Mod 100 : cp2 = retcode2 Mod 100
                If cp1 = cp2 Or Abs(cp1 - cp2) = 1 Then
                    sp = {wcp1, wcp2}
                    CrossPosSort(sp, pos1)
                    Return 2
                End If
            End If
        End If
        '両方とも領域外
        If retcode1 >= 1000 Then
            ' Two codes of 1000 or more also return just the two endpoints, with no edge crossings
            ' looked for.
            If retcode2 >= 1000 Then
                sp = {wcp1, wcp2}
                CrossPosSort(sp, pos1)
                Return 2
            End If
        End If
        '-------------------------------------------
        Dim pos0 As PointF, pos11 As PointF
        pos0 = poly(0)
        ' In the edge pass, each consecutive vertex pair is tested against the line.
        For i = 0 To kosu - 1
            pos11 = poly(i + 1)
            lhoukou = Houkou(pos0, pos11)
            retcode1 = LineCrossCheck(pos1, pos2, pos0, pos11, crossp)
            If retcode1 > 0 Then
                ' A positive LineCrossCheck code is split into its ones digit and its tens digit,
                ' and the crossing is kept only when both lie from 3 to 5. For example, 43 gives 3
                ' and 4 and is kept, while 23 is dropped.
                cp1 = retcode1 Mod 10 : cp2 = retcode1 \ 10
                If cp1 > 2 And cp1 < 6 Then
                    If cp2 > 2 And cp2 < 6 Then
                        wcp.cp = crossp : wcp.pospoint = 1000 + i
                        wca.Add(wcp)
                    End If
                End If

            ElseIf retcode1 = -3 Then
                ' Code -3 goes to LineOverlapLine. When that returns a positive result, both ends
                ' of the shared part are recorded under the edge's code.
                retcode1 = LineOverlapLine(pos0, pos11, pos1, pos2, wpos1, wpos2)
                If retcode1 > 0 Then
                    wcp.cp = wpos1 : wcp.pospoint = 1000 + i
                    wca.Add(wcp)
                    wcp.cp = wpos2 : wcp.pospoint = 1000 + i
                    wca.Add(wcp)

                End If
            End If
            pos0 = pos11
        Next
        ' An endpoint is added after the crossings only if no record lies at zero distance from
        ' it. A line ending on an edge therefore keeps the crossing's code rather than the
        ' endpoint's PolyInside code.
        If wca.Count > 0 Then
            retcode1 = 0
            For i = 0 To wca.Count - 1
                wcp = wca(i)
                If PointPointLength(wcp.cp, wcp1.cp) = 0 Then
                    retcode1 = 1 : Exit For
                End If
            Next
            If retcode1 = 0 Then
                wca.Add(wcp1)
            End If
            retcode1 = 0
            For i = 0 To wca.Count - 1
                wcp = wca(i)
                If PointPointLength(wcp.cp, wcp2.cp) = 0 Then
                    retcode1 = 1 : Exit For
                End If
            Next
            If retcode1 = 0 Then
                wca.Add(wcp2)
            End If
        Else
            ' With no crossings, the two endpoints stand alone with their PolyInside codes.
            wca.Add(wcp1)
            wca.Add(wcp2)
        End If
        ' Passing the element type to ArrayList.ToArray yields a Crosspos array, and the final
        ' sort puts the records in order along the line from pos1.
        sp = wca.ToArray(GetType(Crosspos))
        CrossPosSort(sp, pos1)
        Return sp.Length

    End Function
    ''' <summary>
    ''' Crossposの並び換えを行う
    ''' </summary>
    ''' <param name="cp"></param>
    ''' <param name="org"></param>
    ''' <remarks>cpのcp座標に従ってorg座標に近い順に並び換える</remarks>
    Public Sub CrossPosSort(ByRef cp() As Crosspos, ByVal org As PointF)
        ' A selection sort: for each slot j, the closest remaining record is found and swapped in.
        ' A later record wins only when SingleCompare reports its distance as smaller (-1), so on
        ' a tie the earlier record stays. Arrays of zero or one element are left unchanged.
        Dim kosu As Integer = cp.Length
        Dim waj As Crosspos, waki As Integer
        Dim mlen As Single, plen As Single
        For j = 0 To kosu - 2
            waj = cp(j) : waki = j
            mlen = PointPointLength(org, waj.cp)
            For k = j + 1 To kosu - 1
                plen = PointPointLength(org, cp(k).cp)
                If SingleCompare(plen, mlen) = -1 Then
                    waki = k : mlen = plen
                End If
            Next
            If waki > j Then
                SwapCrossPos(cp(j), cp(waki))
            End If
        Next
    End Sub
    Private Sub SwapCrossPos(ByRef a As Crosspos, ByRef b As Crosspos)
        Dim wa As Crosspos
        wa = a : a = b : b = wa
    End Sub
    '{6-2-3}------------------------------------
    Public Sub PointFSort(ByRef cp() As PointF)
        ' The origin takes the least X and the least Y separately, so it need not be a point in
        ' cp: (5,1) and (2,4) give the origin (2,1). An empty array leaves both at
        ' Single.MaxValue, and the sort below does nothing.
        Dim minp, minq As Single '最小座標
        minp = Single.MaxValue : minq = Single.MaxValue
        For i = 0 To cp.Length - 1
            If SingleCompare(cp(i).X, minp) < 0 Then
                minp = cp(i).X
            End If
            If SingleCompare(cp(i).Y, minq) < 0 Then
                minq = cp(i).Y
            End If
        Next i
        PointFSort(cp, New PointF(minp, minq))
    End Sub
    ''' <summary>
    ''' Runs the same distance-ordered selection sort as CrossPosSort, but on plain PointF values.
    ''' </summary>
    Public Sub PointFSort(ByRef cp() As PointF, ByVal org As PointF)
        Dim kosu As Integer = cp.Length
        Dim waj As PointF, waki As Integer
        Dim mlen As Single, plen As Single
        For j = 0 To kosu - 2
            waj = cp(j) : waki = j
            mlen = PointPointLength(org, waj)
            For k = j + 1 To kosu - 1
                plen = PointPointLength(org, cp(k))
                If SingleCompare(plen, mlen) = -1 Then
                    waki = k : mlen = plen
                End If
            Next
            If waki > j Then
                SwapPointf(cp(j), cp(waki))
            End If
        Next
    End Sub
    Public Sub SwapPointf(ByRef a As PointF, ByRef b As PointF)
        Dim wa As PointF
        wa = a : a = b : b = wa
    End Sub
    ''' <summary>
    ''' 完成・テスト済み
    ''' 多角形を線にてクリッピングーPolyandLineCrossーを利用している（2頁）
    ''' </summary>
    ''' <param name="poly">多角形の頂点座標</param>
    ''' <param name="pos1">線の開始位置</param>
    ''' <param name="pos2">線の終点</param>
    ''' <param name="taolines">クリッピングした線の開始点＞終点となる</param>
    ''' <returns>線の数</returns>
    Public Function PolyLineCliping(ByVal poly() As PointF, ByVal pos1 As PointF, ByVal pos2 As PointF,
                                          ByRef taolines() As TaoLine) As Integer
        '返り値  その線の判別方法
        'crossp1,crossp2は PosX<=crossp1<crossq1<=PosY
        'crossp2が最大ポイントで　pos1に一番近いもの
        'crossp1が一番近いもの
        'crossp2は射抜く線、crossp1は反射する線と分けることが出来る
        Dim minpos, maxpos As PointF
        ' The polygon's bounding box is computed here and handed to the overload below, which
        ' passes it on to PolyInside.
        PolyMinMax(poly, minpos.X, minpos.Y, maxpos.X, maxpos.Y)
        'minmaxの二つのpointとPOS1 POS2を使って 線の数を割り出す
        Return PolyLineCliping(poly, pos1, pos2, minpos, maxpos, taolines)
    End Function
    ''' <summary>
    ''' 完成・テスト済み
    ''' 多角形を線にてクリッピングーPolyandLineCrossーを利用している（1頁）
    ''' </summary>
    ''' <param name="poly"></param>
    ''' <param name="pos1"></param>
    ''' <param name="pos2"></param>
    ''' <param name="polymin"></param>
    ''' <param name="polymax"></param>
    ''' <param name="taolines"></param>
    Public Function PolyLineCliping(ByVal poly() As PointF, ByVal pos1 As PointF, ByVal pos2 As PointF,
                                    ByVal polymin As PointF, ByVal polymax As PointF,
                                          ByRef taolines() As TaoLine) As Integer
        '返り値  その線の判別方法
        Dim cposs() As Crosspos = {},
            spline() As RegionLine = {}
        ' taolines is reset first, so the result holds only this line's pieces. With fewer than
        ' two records no piece can form, and the count is 0.
        taolines = {}
        PolyandLineCross(pos1, pos2, poly, polymin, polymax, cposs)
        If cposs.Length > 1 Then
            ClipingLineAdd(cposs, taolines)
        End If
        Return taolines.Length
    End Function
    'PolyLineCrossLength
    Public Function PolyLineCrossLength(ByVal poly() As PointF,
                                        ByVal pos1 As PointF, ByVal pos2 As PointF) As Single
        '指定された線が交差する長さを返す
        Dim kosu As Integer = poly.Length - 1
        ' Collects distinct points where the line meets the edges and returns the distance between
        ' the nearest and farthest of them from pos1. The result therefore includes any gaps
        ' between them. Example: meetings at (1,0) and (4,0) with pos1 at (0,0) give 3.
        Dim crossp, fromp, top As PointF
        Dim lretcode As TaoLINEPOINT
        Dim wcp As Crosspos
        Dim wcp2() As PointF
        Dim overlaparray As New ArrayList
        fromp = poly(0)
        For i = 0 To kosu - 1
            top = poly(i + 1)
            lretcode = LineCrossPoint(fromp, top, pos1, pos2, crossp, 4)
            ' A crossing counts when LineAndPoint places it beyond LP_START_END on the line and
            ' LineCrossPoint's code is below LP_ROOM. Otherwise it is kept only for the LP_FIRST
            ' and LP_END codes.
            If lretcode >= TaoLINEPOINT.LP_START_END AndAlso lretcode <= TaoLINEPOINT.LP_ROOM Then
                If LineAndPoint(pos1, pos2, crossp) > TaoLINEPOINT.LP_START_END AndAlso lretcode < TaoLINEPOINT.LP_ROOM Then
                    '交差する
                    If overlaparray.Contains(crossp) = False Then
                        wcp.cp = crossp
                        If lretcode = TaoLINEPOINT.LP_FIRST Then
                            wcp.pospoint = 100 + i
                        ElseIf lretcode = TaoLINEPOINT.LP_END Then
                            wcp.pospoint = 101 + i
                        Else
                            wcp.pospoint = 1000 + i
                        End If
                        ' The Contains check above uses Equals on the boxed PointF, so only points
                        ' with exactly equal coordinates count as duplicates.
                        overlaparray.Add(crossp)
                    End If
                Else
                    If overlaparray.Contains(crossp) = False Then
                        If lretcode = TaoLINEPOINT.LP_FIRST OrElse lretcode = TaoLINEPOINT.LP_END Then
                            overlaparray.Add(crossp)
                        End If
                    End If
                End If

            ElseIf lretcode = TaoLINEPOINT.LP_PARAREL AndAlso LineOverLapTrue(fromp, top, pos1, pos2) Then
                'pos1--pos2の間にfromp--top線がある
                If overlaparray.Contains(fromp) = False Then
                    ' A parallel edge that LineOverLapTrue reports as overlapping contributes both
                    ' of its end vertices.
                    wcp.cp = fromp
                    wcp.pospoint = 100 + i
                    overlaparray.Add(fromp)
                End If
                If overlaparray.Contains(top) = False Then
                    wcp.cp = top
                    wcp.pospoint = 101 + i
                    overlaparray.Add(top)
                End If

            End If
            fromp = top
        Next
        ' With no points the length is 0. A single point also gives 0, because the first and last
        ' points are then the same.
        If overlaparray.Count = 0 Then
            Return 0
        Else
            wcp2 = ArrayList2PointF(overlaparray, 0)
            PointFSort(wcp2, pos1)
            kosu = wcp2.Length - 1
            Return PointPointLength(wcp2(0), wcp2(kosu))
        End If
    End Function

    ''' <summary>
    ''' Appends a TaoLine for each neighbouring pair of sorted records when both codes are above 0
    ''' or at most -1000 and the two points are apart. For example, records coded 1001 and 1003 at
    ''' different points give one line from the first to the second. Existing entries in taolines
    ''' are kept, and new ones go after them.
    ''' </summary>
    Private Sub ClipingLineAdd(ByVal cp() As Crosspos, ByRef taolines() As TaoLine)
        Dim wkosu As Integer = taolines.Length
        For i = 0 To cp.Length - 2
            If cp(i).pospoint > 0 Or cp(i).pospoint <= -1000 Then
                If cp(i + 1).pospoint > 0 Or cp(i + 1).pospoint <= -1000 Then
                    If PointPointLength(cp(i).cp, cp(i + 1).cp) > 0 Then
                        ReDim Preserve taolines(wkosu)
                        taolines(wkosu).pos1 = cp(i).cp : taolines(wkosu).pos2 = cp(i + 1).cp
                        wkosu += 1
                    End If

                End If
            End If
        Next
    End Sub

#End Region
#End Region

#End Region

End Module
