' Plane-geometry helpers for a drawing program: crossing points of lines with lines, circles and
' ellipses, perpendicular feet, angles between points and lines, points on an ellipse, point
' rotation, and simple PictureBox drawing. Most computed coordinates pass through To45Adust before
' they are returned. The 2-D crossing solvers report their outcome as a count or a TaoLINEPOINT
' code, write points to ByRef arguments, and leave those arguments untouched when they fail.
' Higher routines build on lower ones: the rotated-ellipse solver calls the axis-aligned one, the
' 3-D crossing calls the 2-D one, and the inside tests call Point2Angle and EllipsePoint.
' AutoGraphics draws into the PictureBox image, and PictureBoxClear disposes that image so the
' next AutoGraphics call creates a new one.
Option Explicit On
Imports System.Drawing
Imports System.Windows.Forms
Imports System.Drawing.Bitmap
Imports System.Drawing.Drawing2D
Imports Microsoft.VisualBasic.FileIO
Partial Public Module taogrfx
    ''' <summary>
    ''' RT_ codes are zero or distinct powers of two, so several can be combined with Or and tested
    ''' with And. The codes fall into four groups: inside, the four sides, the four "ON" sides and
    ''' the four corners.
    ''' </summary>
    Public Const RT_INSIDE As Integer = 0
    Public Const RT_LEFT As Integer = 1
    Public Const RT_RIGHT As Integer = 2
    Public Const RT_BOTTOM As Integer = 4
    Public Const RT_TOP As Integer = 8

    Public Const RT_LEFTON As Integer = 16
    Public Const RT_RIGHTON As Integer = 32
    Public Const RT_BOTTOMON As Integer = 64
    Public Const RT_TOPON As Integer = 128

    Public Const RT_LEFTBOTTOM As Integer = 256
    Public Const RT_RIGHTBOTTOM As Integer = 512
    Public Const RT_LEFTTOP As Integer = 1024
    Public Const RT_RIGHTTOP As Integer = 2048
    '=============================================================================
    Public Const HOUKOU_UP As Integer = 1
    Public Const HOUKOU_RIGHT As Integer = 2
    Public Const HOUKOU_UPRIGHT As Integer = 3
    Public Const HOUKOU_DNRIGHT As Integer = 4
    Public Const HOUKOU_DN As Integer = 5
    Public Const HOUKOU_LEFT As Integer = 6
    Public Const HOUKOU_DNLEFT As Integer = 7
    Public Const HOUKOU_UPLEFT As Integer = 8
    Public Const HOUKOU_POINT As Integer = 9
    '=============================================================================
    Public Const AR_LEFTTOP As Integer = 1000
    Public Const AR_LEFTBOTTOM As Integer = 2000
    Public Const AR_RIGHTBOTTOM As Integer = 4000
    Public Const AR_RIGHTTOP As Integer = 8000
    Public Const AR_ALL As Integer = 15000
    Public Const AR_LINE1 As Integer = 1000
    Public Const AR_LINE2 As Integer = 2000
    Public Const AR_LINEALL As Integer = 3000

    ''' <summary>
    ''' Returns the point at distance len beyond q on the ray from p through q, because r = q +
    ''' len·(q−p)/|pq|. For p (0,0), q (3,4) and len 5, temp is 5 and r is (30/5, 40/5) = (6,8). A
    ''' negative len gives a point back toward p.
    ''' </summary>
    Public Function LineLengthExtention(ByVal p As PointF, q As PointF,
                                            len As Single) As PointF
        Dim r As PointF
        Dim temp As Single
        temp = PointPointLength(p, q)
        r.x = (-len * p.x + (temp + len) * q.x) / temp
        r.y = (-len * p.y + (temp + len) * q.y) / temp
        LineLengthExtention = r
    End Function

    ''' <summary>
    ''' A circle is an ellipse with equal radii, so this overload hands Radias to both axes and
    ''' returns the ellipse solver's count and points unchanged.
    ''' </summary>
    Public Function LineCircleCrossPoint(ByVal LinePos1 As PointF, ByVal LinePos2 As PointF,
                                    ByVal CenterPos As PointF,
                                   ByVal Radias As Single, ByRef CrossPos() As PointF) As Integer
        LineCircleCrossPoint = LineEllipseCrossPoint(LinePos1, LinePos2,
                                            CenterPos, Radias, Radias, CrossPos)
    End Function

    ''' <summary>
    ''' Intersects the infinite line through LinePos1 and LinePos2 with an axis-aligned ellipse. It
    ''' returns -1 for a zero radius, -2 for coincident line points, 0 for no crossing, 1 for a
    ''' tangent point and 2 for two points. CrossPos is resized with ReDim only when a crossing
    ''' exists, so on 0 or a negative return the caller's array keeps its old contents. Points are
    ''' not checked against the segment ends.
    ''' </summary>
    Public Function LineEllipseCrossPoint(ByVal LinePos1 As PointF, ByVal LinePos2 As PointF,
                                    ByVal CenterPos As PointF, ByVal RadiasX As Single,
                                    ByVal RadiasY As Single, ByRef CrossPos() As PointF) As Integer


        Dim x1 As Single
        Dim y1 As Single
        Dim x2 As Single
        Dim y2 As Single
        Dim dx As Single
        Dim dy As Single
        Dim k As Integer

        Dim K1 As Single
        Dim M As Single
        Dim JisaX As Single
        Dim JisaY As Single
        Dim aa As Single
        Dim bb As Single
        Dim cc As Single
        Dim discriminant As Single

        If RadiasX = 0 OrElse RadiasY = 0 Then Return -1  '半径が0のときはエラー

        x1 = LinePos1.x : y1 = LinePos1.y
        x2 = LinePos2.x : y2 = LinePos2.y

        dx = x2 - x1
        dy = y2 - y1


        ' The squared length of the direction vector must be non-zero because the general case
        ' below divides by dx.
        If Math.Abs(dx * dx + dy * dy) < 0.000001 Then Return -2

        k = 0
        ' A vertical line (x = x1) gets its own branch, because the slope dy/dx used later would
        ' be infinite. Substituting x1 into the ellipse equation gives y = cy ± RadiasY·√(1 −
        ' (x1−cx)²/RadiasX²).
        If To45Adust(dx, 5) = 0 Then
            K1 = 1 - ((x1 - CenterPos.x) ^ 2 / (RadiasX ^ 2))
            K1 = To45Adust(K1, 5)
            ' The sign of K1, after To45Adust, picks the case. A negative K1 means the line misses
            ' the ellipse, zero means it touches at the tip of the Y axis, and a positive K1 gives
            ' two points symmetric about CenterPos.Y.
            Select Case Math.Sign(K1)
                Case -1 : Return 0
                Case 0
                    ReDim CrossPos(0)
                    CrossPos(0).X = x1
                    CrossPos(0).Y = CenterPos.Y
                    k = 1
                Case 1
                    ReDim CrossPos(1)
                    K1 = Math.Sqrt(K1) * RadiasY
                    CrossPos(0).X = x1 : CrossPos(0).Y = CenterPos.Y - K1
                    CrossPos(1).X = x1 : CrossPos(1).Y = CenterPos.Y + K1
                    k = 2
            End Select
        ElseIf To45Adust(dy, 5) = 0 Then
            K1 = 1 - ((y1 - CenterPos.Y) ^ 2 / (RadiasY ^ 2))
            K1 = To45Adust(K1, 5)
            Select Case Math.Sign(K1)
                Case -1 : Return 0
                Case 0
                    ReDim CrossPos(0)
                    CrossPos(0).X = CenterPos.X
                    CrossPos(0).Y = y1
                    k = 1
                Case 1
                    ReDim CrossPos(1)
                    K1 = Math.Sqrt(K1) * RadiasX

                    CrossPos(0).X = CenterPos.X - K1
                    CrossPos(0).Y = y1
                    CrossPos(1).X = CenterPos.X + K1
                    CrossPos(1).Y = y1
                    k = 2
            End Select
        End If
        If k > 0 Then
            CrossPos(0) = To45Adust(CrossPos(0), 4)
        End If

        If k = 2 Then
            CrossPos(1) = To45Adust(CrossPos(1), 4)
        End If
        ' The axis-parallel cases finish here. The code below runs only when both branches found
        ' nothing, which includes a vertical or horizontal line that missed (those returned 0
        ' already).
        If k > 0 Then Return k

        ' The ellipse is moved to the origin: with X = x−cx and Y = y−cy, the line becomes Y =
        ' K1·X + M, where M is the Y offset of the line at X = 0.
        JisaX = x1 - CenterPos.x
        JisaY = y1 - CenterPos.y
        K1 = dy / dx
        M = JisaY - K1 * JisaX

        ' Putting Y = K1·X + M into X²/a² + Y²/b² = 1 and multiplying by b² gives (K1² +
        ' (b/a)²)·X² + 2·K1·M·X + (M² − b²) = 0. The expression for cc simplifies to M² − b².
        aa = K1 ^ 2 + (RadiasY / RadiasX) ^ 2
        bb = 2 * K1 * M
        cc = M ^ 2 - (RadiasX ^ 2) * ((RadiasY / RadiasX) ^ 2)
        discriminant = (bb ^ 2 - 4.0 * aa * cc)
        discriminant = To45Adust(discriminant, 5)
        ' The discriminant decides the count. Worked example for the line y = x and a unit circle
        ' at the origin: K1 = 1, M = 0, aa = 2, bb = 0, cc = −1, discriminant = 8, tt ≈ 2.828, so
        ' X = ±0.707 and the points are (0.707,0.707) and (−0.707,−0.707).
        Select Case Math.Sign(discriminant)
            Case -1 : Return 0
            Case 0
                ReDim CrossPos(0)
                ' The root X is relative to the center, so CenterPos.X is added back. Y then comes
                ' from the original line through (x1,y1).
                CrossPos(0).X = CenterPos.X - bb / (2 * aa)
                CrossPos(0).Y = y1 + K1 * (CrossPos(0).X - x1)
                k = 1
            Case 1
                ReDim CrossPos(1)
                Dim tt As Single
                tt = Math.Sqrt(discriminant)
                CrossPos(0).X = CenterPos.X + (-bb + tt) / (2.0 * aa)
                CrossPos(0).Y = y1 + K1 * (CrossPos(0).X - x1)
                CrossPos(1).X = CenterPos.X - (bb + tt) / (2.0 * aa)
                CrossPos(1).Y = y1 + K1 * (CrossPos(1).X - x1)
                ' When M is 0 the line passes through the center, and Y is recomputed from the
                ' center using the same slope.
                If M = 0 Then
                    CrossPos(0).Y = CenterPos.Y + K1 * (CrossPos(0).X - CenterPos.X)
                    CrossPos(1).Y = CenterPos.Y + K1 * (CrossPos(1).X - CenterPos.X)
                End If
                k = 2
        End Select
        If k > 0 Then CrossPos(0) = To45Adust(CrossPos(0), 4)
        If k = 2 Then CrossPos(1) = To45Adust(CrossPos(1), 4)
        Return k
    End Function

    ''' <summary>
    ''' Handles an ellipse whose axes are turned by JikuAngle. The line ends and the center are
    ''' moved with RotateMove by −JikuAngle, the axis-aligned overload solves the problem, and each
    ''' found point is moved back with +JikuAngle. Copies are rotated, so the caller's points are
    ''' not changed. The return codes match the axis-aligned overload.
    ''' </summary>
    Public Function LineEllipseCrossPoint(ByVal LinePos1 As PointF, ByVal LinePos2 As PointF,
                        ByVal CenterPos As PointF, ByVal JikuAngle As Single,
                        ByVal RadiasX As Single, ByVal RadiasY As Single, ByRef CrossPos() As PointF) As Integer

        Dim lp1 As PointF = LinePos1
        Dim lp2 As PointF = LinePos2
        Dim cp As PointF = CenterPos

        Dim i As Integer
        Dim cpos(1) As PointF

        RotateMove(lp1, -JikuAngle)
        RotateMove(lp2, -JikuAngle)
        RotateMove(cp, -JikuAngle)

        i = LineEllipseCrossPoint(lp1, lp2, cp, RadiasX, RadiasY, cpos)
        '線分と楕円の交点を求める

        Select Case i
            Case 1
                RotateMove(cpos(0), JikuAngle)
            Case 2
                RotateMove(cpos(0), JikuAngle)
                RotateMove(cpos(1), JikuAngle)
        End Select
        ' cpos replaces the caller's array only when a crossing was found, which keeps the
        ' "untouched on failure" behaviour of the inner solver.
        If i > 0 Then
            CrossPos = cpos
        End If
        Return i

    End Function
    '========================================================================================
    ' LineCrossPoint
    '----------------------------------------------------------------------------------------
    <System.Runtime.CompilerServices.Extension()>
    Public Function LineCrossPoint(ByVal Line1Pos1 As PointF, ByVal Line1Pos2 As PointF,
                                                    ByVal Line2Pos1 As PointF, ByVal Line2Pos2 As PointF,
                                                    ByRef CrossPoint As PointF, Optional digits As Integer = 4) As TaoLINEPOINT
        '２本の線の交点
        Dim v1 As PointF
        Dim v2 As PointF
        Dim v3 As PointF
        Dim v4 As PointF

        Dim Lx1 As Double
        Dim ly1 As Double
        Dim Lx2 As Double
        Dim Ly2 As Double
        Dim Lx3 As Double
        Dim Ly3 As Double
        Dim x1 As Double
        Dim y1 As Double

        Dim aa1 As Double
        Dim bb1 As Double
        Dim aa2 As Double

        v1 = Line1Pos1
        v2 = Line1Pos2
        v3 = Line2Pos1
        v4 = Line2Pos2

        Lx1 = v2.X - v1.X
        Ly1 = v2.Y - v1.Y


        ' Each line needs a squared length of at least 0.0001. Otherwise the matching error code
        ' is returned and CrossPoint is not written.
        If Math.Abs(Lx1 ^ 2 + Ly1 ^ 2) < 0.0001 Then Return TaoLINEPOINT.LP_Line1ERR
        Lx2 = v4.X - v3.X
        Ly2 = v4.Y - v3.Y
        If Math.Abs(Lx2 ^ 2 + Ly2 ^ 2) < 0.0001 Then Return TaoLINEPOINT.LP_Line2ERR

        Lx3 = v3.X - v1.X
        Ly3 = v3.Y - v1.Y

        ' aa1 and bb1 are the two cross products. When bb1 is near zero the directions are
        ' parallel or collinear, and the division below has no usable result.
        aa1 = Lx2 * Ly3 - Ly2 * Lx3
        bb1 = Lx2 * Ly1 - Ly2 * Lx1

        If Math.Abs(bb1) < 0.0001 Then Return TaoLINEPOINT.LP_PARAREL

        aa2 = aa1 / bb1
        x1 = Lx1 * aa2 + v1.X
        If x1 > 1000 Then x1 = x1

        y1 = Ly1 * aa2 + v1.Y
        CrossPoint = New PointF(x1, y1)
        If digits = 4 Then CrossPoint = To45Adust(CrossPoint, 4)
        Return LineAndPoint(Line1Pos1, Line1Pos2, CrossPoint)

    End Function

    ''' <summary>
    ''' Scalar-coordinate wrapper. It builds the four PointF values and forwards digits to the
    ''' PointF overload.
    ''' </summary>
    Public Function LineCrossPoint(ByVal L1pos1x As Single, ByVal L1pos1y As Single,
                                ByVal L1pos2x As Single, ByVal L1pos2y As Single,
                                    ByVal L2pos1x As Single, ByVal L2pos1y As Single,
                                    ByVal L2pos2x As Single, ByVal L2pos2y As Single, ByRef crosspos As PointF,
                                Optional digits As Integer = 4) As TaoLINEPOINT


        Dim p11 As New PointF(L1pos1x, L1pos1y)
        Dim p12 As New PointF(L1pos2x, L1pos2y)
        Dim p21 As New PointF(L2pos1x, L2pos1y)
        Dim p22 As New PointF(L2pos2x, L2pos2y)
        Return LineCrossPoint(p11, p12, p21, p22, crosspos, digits)

    End Function
    '========================================================================================
    ' LineCrossPoint
    '----------------------------------------------------------------------------------------
    Public Function LineCrossPoint(ByVal Line1Pos1 As Point, ByVal Line1Pos2 As Point,
                                                    ByVal Line2Pos1 As Point, ByVal Line2Pos2 As Point,
                                                    ByRef CrossPoint As Point) As TaoLINEPOINT
        ' Integer version of the same cross-product method. The differences are held as Integer
        ' and the cross products as Double. The Double results x1 and y1 are assigned to Integer,
        ' and VB rounds that conversion to the nearest value (ties go to even). No To45Adust step
        ' is applied.
        Dim v1 As Point
        Dim v2 As Point
        Dim v3 As Point
        Dim v4 As Point

        Dim Lx1 As Integer
        Dim ly1 As Integer
        Dim Lx2 As Integer
        Dim Ly2 As Integer
        Dim Lx3 As Integer
        Dim Ly3 As Integer
        Dim x1 As Integer
        Dim y1 As Integer

        Dim aa1 As Double
        Dim bb1 As Double
        Dim aa2 As Double
        Dim bb2 As Double

        v1 = Line1Pos1
        v2 = Line1Pos2
        v3 = Line2Pos1
        v4 = Line2Pos2

        Lx1 = v2.X - v1.X
        Ly1 = v2.Y - v1.Y

        If Math.Abs(Lx1 ^ 2 + Ly1 ^ 2) < 0.0001 Then Return TaoLINEPOINT.LP_Line1ERR
        Lx2 = v4.X - v3.X
        Ly2 = v4.Y - v3.Y
        If Math.Abs(Lx2 ^ 2 + Ly2 ^ 2) < 0.0001 Then Return TaoLINEPOINT.LP_Line2ERR

        Lx3 = v3.X - v1.X
        Ly3 = v3.Y - v1.Y

        aa1 = Lx2 * Ly3 - Ly2 * Lx3
        bb1 = Lx2 * Ly1 - Ly2 * Lx1

        If Math.Abs(bb1) < 0.0001 Then Return TaoLINEPOINT.LP_PARAREL

        bb2 = Lx1 * Ly3 - Ly1 * Lx3

        aa2 = aa1 / bb1
        x1 = Lx1 * aa2 + v1.X
        If x1 > 1000 Then x1 = x1

        y1 = Ly1 * aa2 + v1.Y
        CrossPoint = New Point(x1, y1)
        Return LineAndPoint(Line1Pos1, Line1Pos2, CrossPoint)

    End Function
    '========================================================================================
    ' LineCrossPointF3
    '----------------------------------------------------------------------------------------
    Public Function LineCrossPointF3(ByVal line1Pos1 As PointF3, ByVal line1Pos2 As PointF3,
                                                    ByVal line2Pos1 As PointF3, ByVal line2Pos2 As PointF3,
                                                    ByRef cross As PointF3, Optional digits As Integer = 4) As TaoLINEPOINT
        Dim cp As PointF

        ' The planar crossing uses only x and y, and the inner call always passes 4, so the
        ' caller's digits affect only the z value.
        Dim dd As TaoLINEPOINT = LineCrossPoint(line1Pos1.x, line1Pos1.y, line1Pos2.x, line1Pos2.y, line2Pos1.x, line2Pos1.y, line2Pos2.x, line2Pos2.y, cp, 4)
        Select Case dd
            ' On any of the three error codes, cross is reset with Init, so here, unlike the 2-D
            ' solvers, the ByRef argument is changed on failure.
            Case TaoLINEPOINT.LP_Line1ERR, TaoLINEPOINT.LP_Line2ERR, TaoLINEPOINT.LP_PARAREL
                cross.Init()
                Return dd
        End Select
        Dim L11 As Single = PointPointLength(line1Pos1.x, line1Pos1.y, line1Pos2.x, line1Pos2.y)
        Dim len11 As Single = PointPointLength(line1Pos1.x, line1Pos1.y, cp.X, cp.Y)

        Dim dz As Single = line1Pos2.z - line1Pos1.z
        Dim z As Single = line1Pos1.z + dz * len11 / L11
        z = To45Adust(z, digits)
        cross.x = cp.X
        cross.y = cp.Y
        cross.z = z
        Return dd
    End Function


    Public Sub SwapPointF3(ByRef A As PointF3, ByRef B As PointF3)
        Dim temp As PointF3
        temp = A
        A = B
        B = temp
    End Sub
    ''' <summary>
    ''' Sorts the array in place by x, then by y among equal x (equality as judged by
    ''' SingleCompare), and shrinks it. Entries whose x is exactly 0 are treated as empty: they
    ''' become a (9999,9999) marker, sort to the end and are cut off.
    ''' </summary>
    Public Sub SortPointF3(ByRef pos() As PointF3)
        Dim temp As PointF3
        Dim bkpos As Integer
        Dim bk As Single, bk2 As Single
        temp.init()

        Dim temp7 As New PointF3
        temp7.x = 9999 : temp7.y = 9999
        Dim WPOSLEN As Integer = pos.Length - 1
        ' The other entries have x and y passed through To45Adust with 4 before sorting, so the
        ' array contents change even when the order does not.
        For i As Integer = 0 To WPOSLEN
            If pos(i).x = 0 Then
                pos(i) = temp7
            Else
                pos(i).x = To45Adust(pos(i).x, 4)
                pos(i).y = To45Adust(pos(i).y, 4)
            End If

        Next
        ' First pass is a selection sort on x. Each position takes the smallest remaining x that
        ' SingleCompare ranks below the current best.
        For i As Integer = 0 To WPOSLEN - 1
            bk = pos(i).x
            bkpos = i
            For ii As Integer = i + 1 To WPOSLEN
                If SingleCompare(bk, pos(ii).x) = 1 Then
                    bk = pos(ii).x : bkpos = ii
                End If
            Next
            If bkpos > i Then SwapPointF3(pos(i), pos(bkpos))
        Next

        ' Second pass reorders only within runs of equal x. It picks the smallest y among later
        ' entries whose x compares equal to position i.
        For i As Integer = 0 To WPOSLEN - 1
            bk = pos(i).x : bk2 = pos(i).y : bkpos = i
            For ii As Integer = i + 1 To WPOSLEN
                If SingleCompare(bk, pos(ii).x) = 0 AndAlso SingleCompare(bk2, pos(ii).y) = 1 Then
                    bk2 = pos(ii).y : bkpos = ii
                End If
            Next
            If bkpos > i Then
                SwapPointF3(pos(i), pos(bkpos))
            End If
        Next
        ' Trims from the end while x is above 9000, so genuine points beyond that value are
        ' removed along with the markers. If every entry is trimmed, ReDim Preserve pos(-1) leaves
        ' a zero-length array.
        For i As Integer = WPOSLEN To 0 Step -1
            If pos(i).x > 9000 Then
                ReDim Preserve pos(i - 1)
            Else
                Exit For 'もうないよ！
            End If
        Next


    End Sub
    ''' <summary>
    ''' Finds the foot cp of the perpendicular from pos to the infinite line and returns the
    ''' distance from pos to cp. When the line's two points coincide it returns 0 and does not write
    ''' cp.
    ''' </summary>
    Public Function PerpendicularPoint(ByVal linepos1 As PointF, ByVal linepos2 As PointF, ByVal pos As PointF, ByRef cp As PointF) As Single

        Dim lenx As Single
        Dim leny As Single
        lenx = linepos2.X - linepos1.X
        leny = linepos2.Y - linepos1.Y
        If lenx * lenx + leny * leny < 0.000001 Then Return 0

        ' The line is written as a·x + b·y + c = 0, with normal (−leny, lenx). The perpendicular
        ' through pos is lenx·x + leny·y + C2 = 0. Cramer's rule on the two equations gives cp,
        ' with DD = −(lenx² + leny²), which is non-zero after the guard.
        Dim a As Single = -leny
        Dim b As Single = lenx
        Dim c As Single = linepos1.X * leny - linepos1.Y * lenx
        Dim A2 As Single = lenx
        Dim B2 As Single = -a
        Dim C2 As Single = a * pos.Y - b * pos.X
        Dim DD As Single = a * B2 - A2 * b
        ' Example: line (0,0)–(4,0) and pos (1,3) give a=0, b=4, c=0, A2=4, B2=0, C2=−4, DD=−16.
        ' Then cp = (1,0) and the returned distance is 3.
        cp.X = (b * C2 - B2 * c) / DD
        cp.Y = (A2 * c - a * C2) / DD
        cp = To45Adust(cp, 4)
        Return PointPointLength(pos, cp)
    End Function


    '２直線の挟み角（ラジアン）を返す
    Public Function TwoLinesCos(ByVal line1pos1 As PointF, ByVal line1pos2 As PointF,
                                                         ByVal line2pos1 As PointF, ByVal line2pos2 As PointF) As Single

        ' Returns the angle between the two direction vectors in radians, from Acos, so it lies
        ' between 0 and π. If either segment has zero length the product of lengths is 0, and 0 is
        ' returned in place of the division result.
        Dim length1 As Single
        Dim length2 As Single
        Dim cp1 As PointF
        Dim cp2 As PointF
        Dim cos As Single

        length1 = PointPointLength(line1pos1, line1pos2)
        length2 = PointPointLength(line2pos1, line2pos2)
        cp1 = New PointF(line1pos2.X - line1pos1.X,
                                   line1pos2.Y - line1pos1.Y)
        cp2 = New PointF(line2pos2.X - line2pos1.X,
                                   line2pos2.Y - line2pos1.Y)
        cos = (cp1.X * cp2.X + cp1.Y * cp2.Y) / (length1 * length2)
        If length1 * length2 = 0 Then
            cos = 0
        Else
            cos = Math.Acos(cos)
        End If
        Return cos
    End Function

    Public Function RightTriangleTrue(ByVal pos1 As PointF, ByVal pos2 As PointF, ByVal pos3 As PointF) As Integer

        '戻り値　０〜２は直角の角が１－３番目であることを、
        '　　　　　　　　３〜８は辺の方向を示す
        Dim cos As Single
        Dim direction As Integer
        cos = Math.Cos(TwoLinesCos(pos1, pos2, pos1, pos3))
        If SingleCompare(0.00001, Math.Abs(cos)) = 1 Then
            Return 0
        End If

        cos = Math.Cos(TwoLinesCos(pos2, pos3, pos2, pos1))

        If SingleCompare(0.00001, Math.Abs(cos)) = 1 Then
            Return 1
        End If


        cos = Math.Cos(TwoLinesCos(pos3, pos1, pos3, pos2))
        If SingleCompare(0.00001, Math.Abs(cos)) = 1 Then
            Return 2
        End If

        direction = Houkou(pos1, pos2)
        If direction = HOUKOU_DN OrElse direction = HOUKOU_UP Then
            Return 3
        End If
        If direction = HOUKOU_LEFT OrElse direction = HOUKOU_RIGHT Then
            Return 4
        End If

        direction = Houkou(pos2, pos3)
        If direction = HOUKOU_DN OrElse direction = HOUKOU_UP Then
            Return 5
        End If
        If direction = HOUKOU_LEFT OrElse direction = HOUKOU_RIGHT Then
            Return 6
        End If
        direction = Houkou(pos3, pos1)
        If direction = HOUKOU_DN OrElse direction = HOUKOU_UP Then
            Return 7
        End If
        If direction = HOUKOU_LEFT OrElse direction = HOUKOU_RIGHT Then
            Return 8
        End If

        Return -1


    End Function


    Public Function LineCrossCheck(
ByVal Line1Pos1 As PointF,
ByVal Line1Pos2 As PointF, ByVal Line2Pos1 As PointF,
        ByVal Line2Pos2 As PointF, ByRef CrossPoint As PointF) As Integer
        Dim result As Integer
        Dim r As TaoLINEPOINT

        '２本の線の交点と　その交点と線分２の位置関係を返す
        '0   :  交点は存在しない
        ' 1  ：　交点位置は線分２のポイント１
        ' 2  :   交点位置は線分２のポイント２
        '  3 : 交点位置は線分２の間
        ' ーはエラー
        result = LineCrossPoint(Line1Pos1, Line1Pos2, Line2Pos1, Line2Pos2, CrossPoint, 4)
        If result < 0 Then Return result
        r = LineAndPoint(Line2Pos1, Line2Pos2, CrossPoint)
        result += r * 10
        Return result

    End Function

    ''' <summary>
    ''' Angle is in degrees. The point is where the ray from the center meets the ellipse: with m =
    ''' tan(Angle), |X| = 1/√(1/rx² + m²/ry²) and |Y| = m·|X|, and the signs come from Quadrant
    ''' through angleX and angleY. For rx = ry = 10 and 45°, |X| = √50 ≈ 7.07, so the point is
    ''' (7.07,7.07) when both signs are positive.
    ''' </summary>
    Public Function EllipsePoint(ByVal cx As Single, ByVal cy As Single, ByVal rx As Single, ByVal ry As Single, ByVal Angle As Single) As PointF

        '角度Angleの楕円上の点を返す
        Dim t As Single
        Dim angleX As Single
        Dim angleY As Single
        Dim BunbaX As Single
        Dim AB As Single
        Dim X, Y As Single

        angleX = 1
        angleY = 1
        t = To45Adust(Angle, 4)
        ' Only one wrap is applied, so angles above 720 or below −360 stay outside 0..360 and miss
        ' the shortcuts below.
        If t > 360.0# Then
            t = t - 360.0#
        ElseIf t < 0 Then
            t = 360 + t
        End If
        ' The four axis angles return directly, which avoids tan at 90° and 270°, where it is
        ' unbounded.
        If t = 0 Then
            Return New PointF(rx + cx, cy)
        ElseIf t = 360 * 0.25 Then
            Return New PointF(cx, ry + cy)
        ElseIf t = 180.0# Then
            Return New PointF(-rx + cx, cy)
        ElseIf t = 360 * 0.75 Then
            Return New PointF(cx, -ry + cy)
        End If
        t = DegreeToRadian(t)
        AB = Math.Tan(t)

        ' Quadrant receives the original Angle, not the wrapped and adjusted t.
        Call Quadrant(Angle, angleX, angleY)

        BunbaX = 1 / ((1 / (rx ^ 2) + (AB ^ 2) / (ry ^ 2)))
        BunbaX = Math.Sqrt(BunbaX)
        Y = AB * BunbaX
        X = cx + BunbaX * angleX
        Y = cy + Y * angleY
        Return New PointF(X, Y)

    End Function
    Public Function EllipsePoint(ByVal center As PointF, ByVal rx As Single, ByVal ry As Single, ByVal Angle As Single) As PointF
        Return EllipsePoint(center.X, center.Y, rx, ry, Angle)
    End Function
    ''' <summary>
    ''' Integer overload. It uses EllipsePointF and converts the Single result to Point, and that
    ''' implicit conversion rounds each coordinate to the nearest integer.
    ''' </summary>
    Public Function EllipsePoint(ByVal center As Point, ByVal rx As Integer, ByVal ry As Integer, ByVal angle As Single) As Point
        Dim posX As Single, posY As Single
        Dim dbPos As PointF
        posX = center.X : posY = center.Y
        dbPos = EllipsePointF(posX, posY, rx, ry, angle)
        Return New Point(dbPos.X, dbPos.Y)
    End Function

    ''' <summary>
    ''' Same formula as EllipsePoint(Single), but the angle is prepared with Math.Round to 4 places
    ''' in place of To45Adust.
    ''' </summary>
    Public Function EllipsePointF(ByVal X As Single, ByVal Y As Single, ByVal Rx As Single, ByVal Ry As Single, ByVal Angle As Single) As PointF

        '角度Angleの楕円上の点を返す
        Dim t As Single
        Dim angleX As Single
        Dim angleY As Single
        Dim BunbaX As Single
        Dim AB As Single

        angleX = 1
        angleY = 1
        t = Math.Round(Angle, 4)
        If t > 360.0# Then
            t = t - 360.0#
        ElseIf t < 0 Then
            t = 360 + t
        End If
        If t = 0 Then
            Return New PointF(Rx + X, Y)
        ElseIf t = 90 Then
            Return New PointF(X, Ry + Y)
        ElseIf t = 180.0# Then
            Return New PointF(-Rx + X, Y)
        ElseIf t = 360 * 0.75 Then
            Return New PointF(X, -Ry + Y)
        End If
        t = DegreeToRadian(t)
        AB = Math.Tan(t)
        Call Quadrant(Angle, angleX, angleY)
        BunbaX = 1 / ((1 / (Rx ^ 2) + (AB ^ 2) / (Ry ^ 2)))
        BunbaX = Math.Sqrt(BunbaX)

        Dim resultY, resultX As Single
        resultY = AB * BunbaX
        resultX = X + BunbaX * angleX
        resultY = Y + resultY * angleY
        Return New PointF(resultX, resultY)

    End Function

    ''' <summary>
    ''' Rotates every point in movePoint in place about (OriginX, OriginY) with the standard
    ''' rotation matrix. Math.Cos and Math.Sin read RotateAngle as radians, so rotating (1,0) about
    ''' the origin by π/2 gives (0,1).
    ''' </summary>
    Public Sub RotateMove(ByVal OriginX As Single, ByVal OriginY As Single, ByVal RotateAngle As Single, ByRef movePoint() As PointF)
        '360度測定の原点からの移動　回転量angle
        '（点移動）
        ' 回転後の点をmovePointに返す

        Dim s1, c1 As Single        '中間処理のﾜｰｸ
        c1 = Math.Cos(RotateAngle)
        s1 = Math.Sin(RotateAngle)

        For i As Integer = 0 To movePoint.Length - 1

            Dim x, y As Single
            x = (movePoint(i).X - OriginX) * c1 - (movePoint(i).Y - OriginY) * s1
            y = (movePoint(i).X - OriginX) * s1 + (movePoint(i).Y - OriginY) * c1

            movePoint(i).X = x + OriginX
            movePoint(i).Y = y + OriginY
        Next

    End Sub

    ''' <summary>
    ''' Rotates pos2 about pos1 by rotateangle in radians. Each rotated offset is rounded with CInt
    ''' before pos1 is added back, so repeated small rotations of integer points pick up rounding
    ''' steps.
    ''' </summary>
    Public Sub RotateMove(ByVal pos1 As Point, ByRef pos2 As Point, ByVal rotateangle As Single)
        '360度測定　原点と点１、回転度数がangle 
        '（座標移動）
        ' 座標回転した点２を返す
        Dim sinangle, cosangle As Single
        Dim newy, newx As Integer
        cosangle = Math.Cos(rotateangle)
        sinangle = Math.Sin(rotateangle)

        newx = CInt((((pos2.X - pos1.X) * cosangle) + ((pos2.Y - pos1.Y) * (-sinangle))))
        newy = CInt((((pos2.X - pos1.X) * sinangle) + ((pos2.Y - pos1.Y) * cosangle)))
        newx = newx + pos1.X
        newy = newy + pos1.Y
        pos2 = New Point(newx, newy)
    End Sub
    ''' <summary>
    ''' PointF form of the rotation about pos1. No rounding is done, and the result replaces pos2.
    ''' </summary>
    Public Sub RotateMove(ByVal pos1 As PointF, ByRef pos2 As PointF, ByVal rotateangle As Single)
        '360度測定　原点と点１、回転度数がangle 
        '（座標移動）
        ' 座標回転した点２を返す
        Dim sinangle, cosangle As Single
        Dim newy, newx As Single
        cosangle = Math.Cos(rotateangle)
        sinangle = Math.Sin(rotateangle)

        newx = (((pos2.X - pos1.X) * cosangle) + ((pos2.Y - pos1.Y) * (-sinangle)))
        newy = (((pos2.X - pos1.X) * sinangle) + ((pos2.Y - pos1.Y) * cosangle))
        newx = newx + pos1.X
        newy = newy + pos1.Y
        pos2 = New PointF(newx, newy)
    End Sub

    ''' <summary>
    ''' Returns the direction angle from Pos1 to Pos2, from 0 up to but not including 2π. The axis
    ''' directions up, right, down and left map to π/2, 0, 3π/2 and π. For the down-right and
    ''' down-left codes, 2π is added to the Atan2 value to move it into that range. Code 9 (same
    ''' point) leaves 0. B holds π only to Single precision.
    ''' </summary>
    Public Function Point2Angle(ByVal Pos1 As Point, ByVal Pos2 As Point, Optional Degree As Boolean = False) As Single        '方向係数を返す

        '２点の傾き返す
        'Pos1が原点　Pos２ は座標軸上のPos1へのスカラー
        '標準値  1/2π 0
        '      5/4           3/4 
        '        π

        Dim direction As Integer
        Dim B As Single '３．１４１５９２７
        Dim result As Single = 0

        direction = Houkou(CType(Pos1, PointF), CType(Pos2, PointF))
        B = 3.1415926535897900 '３．１４１５９２７
        Select Case direction
            Case 1
                result = 0.5 * B
            Case 2
                result = 0
            Case 3
                result = CSng(Math.Atan2((Pos2.Y - Pos1.Y), (Pos2.X - Pos1.X)))
            Case 8
                result = CSng(Math.Atan2((Pos2.Y - Pos1.Y), (Pos2.X - Pos1.X)))

            Case 4
                result = CSng(Math.Atan2((Pos2.Y - Pos1.Y), (Pos2.X - Pos1.X)))
                result = B * 2 + result
            Case 7
                result = CSng(Math.Atan2((Pos2.Y - Pos1.Y), (Pos2.X - Pos1.X)))
                result = B * 2 + result
            Case 5
                result = B * (3 / 2)
            Case 6
                result = B
            Case 9
        End Select
        If Degree Then
            result = RadianToDegree(result)
        End If
        Return result

    End Function

    Public Function Point2Sin(ByVal pos1 As PointF, ByVal pos2 As PointF) As Single
        Return Math.Sin(Point2Angle(pos1, pos2, False))
    End Function
    Public Function Point2Cos(ByVal pos1 As PointF, ByVal pos2 As PointF) As Single
        Return Math.Cos(Point2Angle(pos1, pos2, False))
    End Function
    Public Function Point2Tan(ByVal pos1 As PointF, ByVal pos2 As PointF) As Single
        Return Math.Tan(Point2Angle(pos1, pos2, False))
    End Function

    Public Function Point2Angle(ByVal Pos1 As PointF, ByVal Pos2 As PointF, Optional Degree As Boolean = False) As Single        '方向係数を返す
        '２点の傾き返す
        Return Point2Angle(Pos1.X, Pos1.Y, Pos2.X, Pos2.Y, Degree)

    End Function
    ''' <summary>
    ''' Scalar form of the same case table. Cases 3 and 8 share one branch, and Degree converts the
    ''' result through RadianToDegree.
    ''' </summary>
    Public Function Point2Angle(ByVal x1 As Single, ByVal y1 As Single, ByVal x2 As Single, ByVal y2 As Single, Optional degree As Boolean = False) As Single
        '２点の傾き返す
        'Pos1が原点　Pos２ は座標軸上のPos1へのスカラー
        '標準値  1/2π 0
        '      5/4           3/4 
        '        π

        Dim direction As Integer
        Dim B As Single '３．１４１５９２７
        Dim result As Single = 0
        Dim lenx As Single, leny As Single
        direction = Houkou(x1, y1, x2, y2)
        B = 3.1415926535897900 '３．１４１５９２７
        lenx = x2 - x1
        leny = y2 - y1

        Select Case direction
            Case 1
                result = 0.5 * B
            Case 2
                result = 0
            Case 3, 8
                result = CSng(Math.Atan2(leny, lenx))
            Case 4

                result = CSng(Math.Atan2(leny, lenx))
                result = B * 2 + result
            Case 7
                result = CSng(Math.Atan2(leny, lenx))
                result = B * 2 + result
            Case 5
                result = B * (3 / 2)
            Case 6
                result = B
            Case 9
        End Select
        If degree Then result = RadianToDegree(result)
        Return result
    End Function

    ''' <summary>
    ''' Returns a Graphics that draws into the PictureBox's image. When there is none yet, a Bitmap
    ''' the size of the client area is created first, and a zero-sized client area makes the Bitmap
    ''' constructor throw. The Graphics is IDisposable and should be disposed by the caller, and the
    ''' PictureBox has to be redrawn to show the changes.
    ''' </summary>
    Public Function AutoGraphics(picSource As PictureBox) As Graphics
        If picSource.Image Is Nothing Then
            picSource.Image = New System.Drawing.Bitmap(picSource.ClientRectangle.Width,
                                                     picSource.ClientRectangle.Height)
        End If
        Dim grp As Graphics
        grp = Graphics.FromImage(picSource.Image)
        If grp.DpiX <> 96 Then
            grp = grp
        End If
        Return grp
    End Function
    ''' <summary>
    ''' Outlines a 1×1 ellipse whose top-left corner is Pos, not one centered on it.
    ''' </summary>
    Public Sub DrawDot(ByVal grfx As Graphics, ByVal Pos As Point, ByVal DotPen As Pen)
        grfx.DrawEllipse(DotPen, Pos.X, Pos.Y, 1, 1)
    End Sub
    ''' <summary>
    ''' Fills a black circle of radius si centered on Pos.
    ''' </summary>
    Public Sub DrawDot(ByVal grfx As Graphics, ByVal Pos As Point, ByVal si As Integer)
        grfx.FillEllipse(Brushes.Black, Pos.X - si, Pos.Y - si, si * 2, si * 2)
    End Sub
    Public Sub DrawDot(ByVal grfx As Graphics, ByVal x As Integer, ByVal y As Integer, ByVal pn As Pen)
        grfx.DrawEllipse(pn, x, y, 1, 1)
    End Sub
    ''' <summary>
    ''' Disposing the image and setting it to Nothing makes the next AutoGraphics call build a new
    ''' blank bitmap.
    ''' </summary>
    Public Sub PictureBoxClear(ByVal PicBox As PictureBox)
        If PicBox.Image IsNot Nothing Then
            PicBox.Image.Dispose()
            PicBox.Image = Nothing
        End If
    End Sub

    Public Function CenterPos(ByVal pos1 As PointF, ByVal pos2 As PointF) As PointF
        Return New PointF((pos1.X + pos2.X) / 2, (pos1.Y + pos2.Y) / 2)
    End Function

    ''' <summary>
    ''' Returns the midpoint of the segment that ParaLine produces at offset para. When ParaLine
    ''' does not return 1, Exit Function yields the default PointF (0,0).
    ''' </summary>
    Public Function CenterParaPoint(ByVal pos1 As PointF, ByVal pos2 As PointF, ByVal para As Single) As PointF
        Dim pp1 As PointF
        Dim pp2 As PointF
        Dim pp3 As PointF

        If ParaLine(pos1, pos2, para, pp1, pp2) <> 1 Then Exit Function
        pp3 = CenterPos(pp1, pp2)
        Return pp3
    End Function

    ''' <summary>
    ''' Returns the sign of distance minus radius: -1 inside, 0 on the circle, 1 outside. The PointF
    ''' overload first passes the difference through To45Adust with 5.
    ''' </summary>
    Public Function CircleInside(ByVal Center As Point, ByVal Radias As Integer, ByVal Pos As Point) As Integer
        Return Math.Sign(PointPointLength(Center, Pos) - Radias)
    End Function
    Public Function CircleInside(ByVal Center As PointF, ByVal Radias As Single, ByVal Pos As PointF) As Integer
        Return Math.Sign(To45Adust(PointPointLength(Center, Pos) - Radias, 5))

    End Function
    ''' <summary>
    ''' Compares the distance to Pos with the distance to the ellipse boundary point that
    ''' EllipsePoint gives for the angle from Point2Angle. Both distances are Integer here, so they
    ''' are rounded before the sign is taken.
    ''' </summary>
    Public Function EllipseInside(ByVal Center As Point, ByVal RadiasX As Integer,
                                        ByVal RadiasY As Integer, ByVal Pos As Point) As Integer
        Dim angle As Single
        Dim cp As Point
        Dim len As Integer
        Dim len1 As Integer

        angle = Point2Angle(Center, Pos, False)
        cp = EllipsePoint(Center, RadiasX, RadiasY, angle)

        len = PointPointLength(Center, Pos)
        len1 = PointPointLength(Center, cp)
        Return Math.Sign(len - len1)

    End Function
    ''' <summary>
    ''' Single-precision form of the same test. The difference is passed through To45Adust with 5,
    ''' so -1, 0 and 1 mean inside, on and outside.
    ''' </summary>
    Public Function EllipseInside(ByVal Center As PointF, ByVal RadiasX As Single,
                                        ByVal RadiasY As Single, ByVal Pos As PointF) As Integer
        Dim angle As Single
        Dim cp As PointF
        Dim len As Single
        Dim len1 As Single

        angle = Point2Angle(Center, Pos, False)
        cp = EllipsePoint(Center, RadiasX, RadiasY, angle)

        len = PointPointLength(Center, Pos)
        len1 = PointPointLength(Center, cp)
        Return Math.Sign(To45Adust(len - len1, 5))


    End Function
End Module
