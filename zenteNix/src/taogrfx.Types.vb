' Shared geometry types and a few numeric helpers. The enums give integer codes for how lines
' cross or touch, how polygons include each other, how rectangles overlap and which shape a
' polygon has. Many enum members are extra names that share another member's value. The helpers
' compute a plane's coefficients from three 3D points and intersect a line with that plane. They
' also turn a slope into an angle with Atan2 and pick one point from RaberLine's result.
Option Strict On
Option Explicit On

Imports System.Math

Partial Public Module taogrfx
#Region "* domain04 *"
#Region "オブジェクトの点を補正"
    Public Structure RegionLine
        Dim p1 As Crosspos
        Dim p2 As Crosspos
        Dim flag As Integer
    End Structure
    Public Structure Crosspos
        Dim cp As PointF
        Dim pospoint As Integer
        Dim linehoukou As Integer
        Dim polyhoukou As Integer
    End Structure
    Public Enum LineCrossType
        CROSS_TRUE = 1
        CROSS_FIRSTFIRST = 2
        CROSS_FIRSTEND = 3
        CROSS_FIRSTMID = 4
        CROSS_ENDFIRST = 5
        CROSS_ENDEND = 6
        CROSS_ENDMID = 7
    End Enum
    ''' <summary>
    ''' Members after PointLineBlueSame reuse earlier values, e.g. Include = AllIn = 2. A value
    ''' compares equal under either name, and Enum.ToString on such a value may return either name.
    ''' </summary>
    Public Enum TaoInclusion
        NoInclusion = 0
        AllOut = 1
        AllIn = 2
        LapIn = 3
        BlueSame = 4
        RedSame = 5
        LapPoint = 6
        LapLine = 7
        RectLap = 8
        PointLineRedSame = 9
        PointLineBlueSame = 10
        ' DORLENEXで使う名前（PolyInclusionの結果）
        TaoNo = NoInclusion
        ExcludeABHit = LapIn
        ExcludeBAHit = AllOut
        MATCH = BlueSame
        Include = AllIn
    End Enum
    ''' <summary>
    ''' Most later members are aliases of LP_FIRST (2), LP_END (6), LP_FIRSTEX (1), LP_ENDEX (7),
    ''' LP_LEFT (10) or a negative code. So Select Case on these names matches by number, and
    ''' several names reach the same branch.
    ''' </summary>
    Enum TaoLINEPOINT
        LP_FIRSTEX = 1
        LP_FIRST = 2
        LP_FIRSTMID = 3
        LP_CENTER = 4
        LP_ENDMID = 5
        LP_END = 6
        LP_ENDEX = 7
        LP_LEFT = 10
        LP_RIGHT = 20
        LP_Line1ERR = -1
        LP_Line2ERR = -2
        LP_PARAREL = -3
        ' 線の始点・終点（範囲比較の境界に使う名前）
        LP_FIRSTEND = LP_FIRST
        LP_SECONDEND = LP_END
        LP_SECONDEX = LP_ENDEX
        ' 線上のコード(1〜7)の上限。これ以上は左右(LP_LEFT/LP_RIGHT)が加算されたコード
        LP_RSE = LP_LEFT
        LP_START_END = LP_FIRST
        LP_END_START = LP_END
        LP_ROOM = LP_ENDEX
        ' DORLENEXで使う名前
        NONE = 0
        ' 始点・終点（線上の範囲の境界）
        Cross_Pos1_Star = LP_FIRST
        Cross_Pos2_End = LP_END
        ON_LINE1 = LP_FIRST
        NOT_ON_LINE = LP_END
        LINELEFT = LP_FIRST
        LINERIGHT = LP_END
        Crossing = LP_FIRST
        Cross_Postures = LP_END
        p1_LINE = LP_FIRST
        p2_LINE = LP_END
        PointAndOnLine_P1 = LP_FIRST
        PointAndOn = LP_END
        LPSAMESP = LP_FIRST
        SPSTARTP = LP_END
        LINE_Line = LP_FIRST
        ENDPOINT1 = LP_FIRST
        ENDPOINT2 = LP_END
        LEFTEND = LP_FIRST
        RIGHTEND = LP_END
        Pos1 = LP_FIRST
        CROSSP2 = LP_END
        PointOnStart = LP_FIRST
        PointOnEnd = LP_END
        pos2 = LP_FIRST
        pos6 = LP_END
        側線の交点 = LP_FIRST
        側線の起点終 = LP_END
        ' 延長線上
        OUTLINEP1 = LP_FIRSTEX
        OUTLINEP2 = LP_ENDEX
        NOCROSS = LP_FIRSTEX
        CROSSP4 = LP_ENDEX
        LINEP2_NT = LP_ENDEX
        Left = LP_FIRSTEX
        Cross = LP_ENDEX
        側線の始点側 = LP_FIRSTEX
        側線の終点側 = LP_ENDEX
        ' 線上のコードの上限
        Cross_Rengo_End = LP_LEFT
        ' LineCrossPointのエラー・平行
        P1_p1P2 = LP_Line1ERR
        P2_P1p2 = LP_Line2ERR
        LINEP2_T = LP_PARAREL
        TaoParall = LP_PARAREL
        Cross_CrossPoint_Not_Exist_MaxModeCode = LP_PARAREL
    End Enum
    Enum TaoLapType
        NON = 0
        FIRSTEND = 1
        FIRSTMID = 2
        FIRSTENDEX = 3
        FIRSTMIDENDMID = 4
        FIRSTMIDENDFIRST = 5
        FIRSTMIDEND = 6
        FIRSTMIDENDEX = 7
        ENDFIRST = 8
        ENDMID = 9
        ENDFIRSTEX = 10
        ENDMIDENDMID = 11
        ENDMIDFIRST = 12
        ENDMIDFIRSTEX = 13
        ENDEXMID = 14
        ENDEXFIRST = 15
        ENDEXFIRSTEX = 16
        ENDENDEX = 17
        FIRSTEXFIRST = 18
        FIRSTEXMID = 19
        FIRSTEXEND = 20
        FIRSTEXENDEX = 21
        ENDFIRST_FIRSTEX = 22
        ENDEXENDEX = 23
    End Enum
    ''' <summary>
    ''' The corner values are single bits that can be combined with Or; ALL = 15 is all four set
    ''' (1+2+4+8).
    ''' </summary>
    Enum TaoRectOvelap
        NONLAP = 0
        LEFTTOP = 1
        LEFTBOTTOM = 2
        RIGHTBOTTOM = 4
        RIGHTTOP = 8
        ALL = 15
    End Enum

#End Region
#Region "3次元ベクトルの外積計算"
    ''' <summary>
    ''' Init sets all three coordinates to zero, the same state a new instance has.
    ''' </summary>
    Public Structure PointF3
        Dim x As Single
        Dim y As Single
        Dim z As Single
        Public Sub Init()
            x = 0
            y = 0
            z = 0
        End Sub
    End Structure

    ''' <summary>
    ''' ToString prints pos1 then pos2 as four comma-separated values with three decimals, e.g.
    ''' 1.000,2.500,3.000,4.000; prop is not included.
    ''' </summary>
    Public Structure TaoLine
        Dim pos1 As PointF
        Dim pos2 As PointF
        Dim prop As Integer
        Public Overrides Function ToString() As String
            Return pos1.X.ToString("0.000") + "," + pos1.Y.ToString("0.000") + "," + _
                pos2.X.ToString("0.000") + "," + pos2.Y.ToString("0.000")

        End Function
    End Structure


#End Region
#Region "ポリゴンの形算出"
    ''' <summary>
    ''' Aliases share values with the primary names, e.g. ORTHO = Polygon = 8 and NONE = DrawPoly =
    ''' Polygon_General = 9.
    ''' </summary>
    Public Enum TaoPolyType
        Unknown = 0
        Square = 1
        RightTriangle = 2
        Triangle = 3
        Trapezoid13 = 4
        Trapezoid24 = 5
        Parallelogram = 6
        ParallelogramXY = 7
        Polygon = 8
        ' 上記の形にならない多角形（割取り法で面積を求める）
        Polygon_General = 9
        ' DORLENEXで使う名前（PolyTypeの結果）
        ORTHO = Polygon
        RECT = Square
        TRAPEZOID = Trapezoid13
        TRAPEZOID2 = ParallelogramXY
        PARALLELOGRAM_TYPE1 = Trapezoid24
        PARALLELOGRAM_TYPE2 = Parallelogram
        ZERO_OR_TWO_P4 = RightTriangle
        NONE = Polygon_General
        DrawPoly = Polygon_General
    End Enum

    Public Structure TaoPolyTypeData
        Dim polytype As TaoPolyType
        Dim area As Single
        Dim siki As String
        Public Sub init()
            polytype = TaoPolyType.Unknown
            area = 0
            siki = ""
        End Sub
    End Structure
#End Region
#End Region
    ''' <summary>
    ''' Calls RaberLine, then returns its first point for raberflag 1 and its second point for
    ''' raberflag 2. Any other flag returns an empty PointF (0,0).
    ''' </summary>
    Public Function RaberLinePoint(point1 As PointF, point2 As PointF, _
                                   rabersize As Single, raberflag As Integer) As PointF
        Dim pt() As PointF = RaberLine(point1, point2, rabersize, raberflag)
        If raberflag = 1 Then
            Return pt(0)
        ElseIf raberflag = 2 Then
            Return pt(1)
        End If
        Return New PointF()
    End Function

    ''' <summary>
    ''' Passes 10 as the x leg, so the angle is Atan2(yanekoubai, 10). Example: 4 gives about 0.3805
    ''' radians, or about 21.80 degrees when degree is nonzero.
    ''' </summary>
    Public Function YaneKoubai2Angle(yanekoubai As Single, Optional degree As Integer = 0) As Single
        Return taoAtan(10, yanekoubai, degree)
    End Function
    ''' <summary>
    ''' Atan2 takes y first, so the result lies in (-π, π] and keeps the quadrant of (x, y). Any
    ''' nonzero degree converts the result through RadianToDegree.
    ''' </summary>
    Public Function taoAtan(x As Single, y As Single, Optional degree As Integer = 0) As Single
        Dim ang As Single = CSng(Math.Atan2(y, x))
        If degree <> 0 Then

            ang = RadianToDegree(ang)
        End If
        Return ang
    End Function
    ''' <summary>
    ''' Finds the plane ax+by+cz+d=0 through three points. (a,b,c) is the cross product of the edges
    ''' from point 0 to points 1 and 2, and d makes point 1 satisfy the equation. Example: (0,0,0),
    ''' (1,0,0) and (0,1,0) give a=0, b=0, c=1, d=0, the plane z=0. Collinear points give a zero
    ''' normal.
    ''' </summary>
    Public Sub PlaneABC(x() As Single, y() As Single, z() As Single, ByRef a As Single, _
                 ByRef b As Single, ByRef c As Single, ByRef d As Single)
        Dim x10 As Single = x(1) - x(0)
        Dim y10 As Single = y(1) - y(0)
        Dim z10 As Single = z(1) - z(0)
        Dim x20 As Single = x(2) - x(0)
        Dim y20 As Single = y(2) - y(0)
        Dim z20 As Single = z(2) - z(0)

        a = y10 * z20 - z10 * y20
        b = z10 * x20 - x10 * z20
        c = x10 * y20 - y10 * x20
        d = -(a * x(1) + b * y(1) + c * z(1))
    End Sub
    ''' <summary>
    ''' Same computation on PointF3 values; pos needs at least three elements.
    ''' </summary>
    Public Sub PlaneABC(pos() As PointF3, ByRef a As Single, _
                 ByRef b As Single, ByRef c As Single, ByRef d As Single)
        Dim pos10(1) As PointF3
        For i = 0 To 1
            pos10(i).x = pos(i + 1).x - pos(0).x
            pos10(i).y = pos(i + 1).y - pos(0).y
            pos10(i).z = pos(i + 1).z - pos(0).z
        Next
        a = pos10(0).y * pos10(1).z - pos10(0).z * pos10(1).y
        b = pos10(0).z * pos10(1).x - pos10(0).x * pos10(1).z
        c = pos10(0).x * pos10(1).y - pos10(0).y * pos10(1).x
        d = -(a * pos(1).x + b * pos(1).y + c * pos(1).z)
    End Sub
    ''' <summary>
    ''' Solves for t where pos(0) + t*(pos(1) - pos(0)) lies on the plane. t is not limited to 0..1,
    ''' so the crossing may lie beyond either end. Example: plane z=0 (0,0,1,0) and line (1,1,2) to
    ''' (1,1,4) give t = -2/2 = -1, which yields (1,1,0).
    ''' </summary>
    Public Function PlaneLineCross(a As Single, b As Single, c As Single, d As Single, _
                                   pos() As PointF3) As PointF3
        Dim crspos As New PointF3()
        Dim x10 As Single = pos(1).x - pos(0).x
        Dim y10 As Single = pos(1).y - pos(0).y
        Dim z10 As Single = pos(1).z - pos(0).z
        Dim axbypcz As Single = -(a * pos(0).x + b * pos(0).y + c * pos(0).z + d)
        Dim abc As Single = a * x10 + b * y10 + c * z10
        ' A zero denominator means the line runs parallel to the plane or the normal is zero; the
        ' result then stays at (0,0,0).
        If abc <> 0 Then
            Dim t As Single = axbypcz / abc

            crspos.x = pos(0).x + x10 * t
            crspos.y = pos(0).y + y10 * t
            crspos.z = pos(0).z + z10 * t
        End If

        Return crspos

    End Function
End Module
