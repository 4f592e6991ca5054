' Compares and rounds Single values with a tolerance, classifies a value or point against a range,
' and does small Point and PointF arithmetic and rectangle building for drawing. SingleCompare,
' with a default tolerance of 0.0005, underlies the min and max searches and the Single overload
' of Between. Between reports its result with the COMPARE_ constants, after using the Swap
' overloads to put its range ends in order. The distance helpers round through To45Adust, which
' List2PointF relies on to decide whether a polygon is already closed.
Option Explicit On

Imports System.Drawing
Imports System.Collections

Partial Public Module taovalue

    ''' <summary>
    ''' Position codes returned by Between, running from below the range (SMALL), on its lower end,
    ''' inside it, and on its upper end, to above it (LARGE).
    ''' </summary>
    Public Const COMPARE_SMALL As Integer = 1        '小
    Public Const COMPARE_SMALLSAME As Integer = 2    '小or同
    Public Const COMPARE_MID As Integer = 3          '中
    Public Const COMPARE_LARGESAME As Integer = 4    '同or大
    Public Const COMPARE_LARGE As Integer = 5        '大

    '最大値(Single)
    Public Function MaxValue(ByVal val() As Single) As Single
        ' Starts from 0 rather than from the first element, so an all-negative or empty array
        ' gives 0. A value must exceed the current maximum by at least 0.0005 to replace it.
        Dim maxval As Single = 0        '最大値
        For i As Integer = 0 To val.Length - 1
            If SingleCompare(val(i), maxval) = 1 Then
                maxval = val(i)
            End If
        Next i
        Return maxval
    End Function

    '最大値の配列インデックス
    Public Function MaxValueIndex(ByVal val() As Single) As Integer
        ' Also starts from 0: if no value exceeds 0 by the tolerance, index 0 is returned. Ties
        ' keep the earlier index.
        Dim maxval As Single = 0        '最大値
        Dim index As Integer = 0        '最大インデックス
        For i As Integer = 0 To val.Length - 1
            If SingleCompare(val(i), maxval) = 1 Then
                maxval = val(i)
                index = i
            End If
        Next i
        Return index
    End Function

    '最小値(Single)
    Public Function MinValue(ByVal val() As Single) As Single
        ' Starts from Single.MaxValue, so an empty array returns Single.MaxValue.
        Dim minval As Single = Single.MaxValue        '最小値
        For i As Integer = 0 To val.Length - 1
            If SingleCompare(val(i), minval) = -1 Then
                minval = val(i)
            End If
        Next i
        Return minval
    End Function

    '最小値の配列インデックス
    Public Function MinValueIndex(ByVal val() As Single) As Integer
        ' Ties within the tolerance keep the earlier index; an empty array returns index 0.
        Dim minval As Single = Single.MaxValue        '最小値
        Dim index As Integer = 0                      '最小インデックス
        For i As Integer = 0 To val.Length - 1
            If SingleCompare(val(i), minval) = -1 Then
                minval = val(i)
                index = i
            End If
        Next i
        Return index
    End Function

    'Single値の比較 0.0005以内なら同一とみなす
    <System.Runtime.CompilerServices.Extension()>
    Public Function SingleCompare(ByVal Value1 As Single, ByVal Value2 As Single) As Integer
        ' Example: 1.0003 against 1.0 differ by less than 0.0005 and give 0; 1.001 against 1.0
        ' gives 1.
        Return SingleCompare(Value1, Value2, 0.0005)
    End Function

    'Single値の比較
    Public Function SingleCompare(ByVal Value1 As Single, ByVal Value2 As Single, ByVal Gosa As Single) As Integer
        ' Returns -1, 0 or 1 from the sign of the difference, except that a difference smaller in
        ' magnitude than Gosa is reported as 0. A NaN difference makes Math.Sign throw
        ' ArithmeticException.
        Dim Result As Single = Value1 - Value2
        Dim ResultCode As Integer = System.Math.Sign(Result)
        If ResultCode = 0 Then    '0なら等しい
            SingleCompare = ResultCode
        Else
            If Math.Abs(Result) < Gosa Then    'Single値のため、内部誤差を吸収する
                SingleCompare = 0
            Else
                SingleCompare = ResultCode
            End If
        End If
    End Function

    'Single値の比較 ラベル付き
    Public Function Between(ByVal Value1 As Single, ByVal Value2 As Single, ByVal CheckValue As Single) As Integer
        'スイッチ
        If SingleCompare(Value1, Value2) = 1 Then Call Swap(Value1, Value2)

        'Value1 >= CheckValue
        Dim Result As Integer = SingleCompare(Value1, CheckValue)
        ' Value1 and Value2 are ByVal, so the swap only orders the local copies. The check is
        ' compared first with Value1 as the lower end, then with Value2 as the upper end, both
        ' with the 0.0005 tolerance. Example: range (5,1) with check 3 swaps to (1,5); 1 is below
        ' 3 and 3 is below 5, giving COMPARE_MID. A check of 5.0002 gives COMPARE_LARGESAME.
        If Result = 1 Then   'CheckValue < Value1
            Between = COMPARE_SMALL
        ElseIf Result = 0 Then 'Value1 = CheckValue
            Between = COMPARE_SMALLSAME
        Else                 'CheckValue > Value1
            'CheckValue <= Value2
            Result = SingleCompare(CheckValue, Value2)
            If Result = 1 Then  'Value2 < CheckValue
                Between = COMPARE_LARGE
            ElseIf Result = 0 Then  'Value2 = CheckValue
                Between = COMPARE_LARGESAME
            Else     'CheckValue < Value2
                Between = COMPARE_MID
            End If
        End If
    End Function

    '点は直線の間にあるか
    Public Function Between(ByVal pos1 As PointF, ByVal pos2 As PointF, ByVal checkpos As PointF) As Integer
        'スイッチ
        If taogrfx.Houkou(pos1, pos2) >= 5 Then Call Swap(pos1, pos2)
        ' The endpoints are swapped when taogrfx.Houkou returns 5 or more. The
        ' taogrfx.LineAndPoint result is then mapped onto the same codes, with the three interior
        ' cases all becoming COMPARE_MID.
        Dim Result As taogrfx.TaoLINEPOINT = taogrfx.LineAndPoint(pos1, pos2, checkpos)

        Select Case Result
            Case taogrfx.TaoLINEPOINT.LP_FIRSTEX '延長線上
                Return COMPARE_SMALL
            Case taogrfx.TaoLINEPOINT.LP_FIRST
                Return COMPARE_SMALLSAME
            Case taogrfx.TaoLINEPOINT.LP_FIRSTMID, taogrfx.TaoLINEPOINT.LP_CENTER, taogrfx.TaoLINEPOINT.LP_ENDMID
                Return COMPARE_MID
            Case taogrfx.TaoLINEPOINT.LP_END
                Return COMPARE_LARGESAME
            Case taogrfx.TaoLINEPOINT.LP_ENDEX   '延長線上
                Return COMPARE_LARGE
        End Select
        ' Any result not listed above gives 0, which is not one of the COMPARE_ codes.
        Return 0

    End Function

    '整数値の比較 ラベル付き
    Public Function Between(ByVal Value1 As Integer, ByVal Value2 As Integer, ByVal CheckValue As Integer) As Integer
        'スイッチ
        If Math.Sign(Value1 - Value2) = 1 Then Call Swap(Value1, Value2)

        'Value1 >= CheckValue
        Dim Result As Integer = Math.Sign(Value1 - CheckValue)
        ' Exact integer version of the same classification, with no tolerance. Example: range
        ' (1,5) with check 1 gives COMPARE_SMALLSAME, and check 6 gives COMPARE_LARGE.
        If Result = 1 Then   'CheckValue < Value1
            Between = COMPARE_SMALL
        ElseIf Result = 0 Then 'Value1 = CheckValue
            Between = COMPARE_SMALLSAME
        Else                 'CheckValue > Value1
            'CheckValue <= Value2
            Result = Math.Sign(CheckValue - Value2)
            If Result = 1 Then  'Value2 < CheckValue
                Between = COMPARE_LARGE
            ElseIf Result = 0 Then  'Value2 = CheckValue
                Between = COMPARE_LARGESAME
            Else     'CheckValue < Value2
                Between = COMPARE_MID
            End If
        End If
    End Function

    '日付の比較
    Public Function DateCompare(ByVal date1 As DateTime, ByVal date2 As DateTime) As Integer
        ' The result is negative, zero or positive as date1 is earlier than, equal to or later
        ' than date2.
        DateCompare = DateTime.Compare(date1, date2)
    End Function

    'Pointの減算
    Public Function SubtractionPoint(ByVal pos1 As Point, ByVal pos2 As Point) As Point
        Dim ret As Point
        ret.X = pos1.X - pos2.X
        ret.Y = pos1.Y - pos2.Y
        SubtractionPoint = ret
    End Function

    'PointFの減算
    Public Function SubtractionPointF(ByVal pos1 As PointF, ByVal pos2 As PointF) As PointF
        Dim ret As PointF
        ret.X = pos1.X - pos2.X
        ret.Y = pos1.Y - pos2.Y
        SubtractionPointF = ret
    End Function

    'Pointの加算
    Public Function AddPoint(ByVal pos1 As Point, ByVal pos2 As Point) As Point
        Dim ret As Point
        ret.X = pos1.X + pos2.X
        ret.Y = pos1.Y + pos2.Y
        AddPoint = ret
    End Function

    'Pointの平行移動
    Public Function AddPoint(ByVal pos() As Point, ByVal ap As Point) As Point()
        ' ret refers to the same array as pos, so the caller's array is shifted in place and also
        ' returned.
        Dim ret() As Point = pos
        For i As Integer = 0 To pos.Length - 1
            ret(i) = AddPoint(pos(i), ap)
        Next
        AddPoint = ret
    End Function

    'PointFの加算
    Public Function AddPointF(ByVal pos1 As PointF, ByVal pos2 As PointF) As PointF
        Dim ret As PointF
        ret.X = pos1.X + pos2.X
        ret.Y = pos1.Y + pos2.Y
        AddPointF = ret
    End Function

    'PointFの平行移動
    Public Function AddPointF(ByVal pos() As PointF, ByVal ap As PointF) As PointF()
        ' As with the Point overload, the caller's array itself is shifted and returned.
        Dim ret() As PointF = pos
        For i As Integer = 0 To pos.Length - 1
            ret(i) = AddPointF(pos(i), ap)
        Next
        AddPointF = ret
    End Function

    '2つの点の中点を求める
    Public Function PointCenter(ByVal pos1 As Point, ByVal pos2 As Point) As Point
        Dim ret As Point
        ' The / operator yields a Double, which is rounded half to even when stored into the
        ' Integer field: (1+2)/2 = 1.5 gives 2, and (0+1)/2 = 0.5 gives 0.
        ret.X = (pos1.X + pos2.X) / 2
        ret.Y = (pos1.Y + pos2.Y) / 2
        PointCenter = ret
    End Function

    '2つの点の中点を求める
    Public Function PointFCenter(ByVal pos1 As PointF, ByVal pos2 As PointF) As PointF
        Dim ret As PointF
        ret.X = (pos1.X + pos2.X) / 2
        ret.Y = (pos1.Y + pos2.Y) / 2
        PointFCenter = ret
    End Function

    '2進数確認
    Public Function BinaryTrue(ByVal d As Integer, ByVal bit As Integer) As Boolean
        ' The decimal digits of d are read as a binary string, so d = 101 means 5, and any digit
        ' other than 0 or 1 throws FormatException. The test passes when the bit numbered bit is
        ' set: 101 with bit 2 checks 4 and gives True.
        Dim bin As Integer = Convert.ToInt32(d.ToString(), 2)
        Dim judge As Integer = 2 ^ bit
        BinaryTrue = (bin And judge) = judge
    End Function

    '2進数確認
    Public Function BinaryTrue(ByVal d As String, ByVal bit As Integer) As Boolean
        ' Same bit test applied directly to binary text.
        Dim bin As Integer = Convert.ToInt32(d, 2)
        Dim judge As Integer = 2 ^ bit
        BinaryTrue = (bin And judge) = judge
    End Function

    '配列比較
    Public Function ArrayEquals(ByVal array1 As ArrayList, ByVal array2 As ArrayList) As Boolean
        ' Lists of different lengths are unequal. Otherwise elements are compared in order with
        ' Equals, which is type-sensitive, so a boxed Integer 1 does not equal a boxed Single 1.
        If array1.Count <> array2.Count Then
            ArrayEquals = False
            Exit Function
        End If

        For i As Integer = 0 To array1.Count - 1
            If array1(i).Equals(array2(i)) = False Then
                ArrayEquals = False
                Exit Function
            End If
        Next i

        ArrayEquals = True
        Exit Function
    End Function

    '配列含有
    Public Function ArrayListContains(ByVal array1 As ArrayList, ByVal array2 As ArrayList) As Boolean
        ' array1 is a list of ArrayLists; the result is True as soon as one inner list contains
        ' every element of array2. Example: {{1,2,3},{4}} with {2,3} gives True. An empty array2
        ' gives True, and an empty array1 gives True only when array2 is also empty.
        Dim arr1 As ArrayList
        Dim count As Integer = 0
        For i As Integer = 0 To array1.Count - 1
            arr1 = array1(i)
            count = 0
            For ii As Integer = 0 To array2.Count - 1
                If arr1.Contains(array2(ii)) = True Then count += 1
            Next
            If array2.Count = count Then Return True
        Next
        Return (array2.Count = count)
    End Function

    '配列計算
    Public Function ArrayListAdd(ByVal arr As ArrayList, ByVal addarray As ArrayList) As ArrayList
        ' Adds each item of addarray that arr does not already contain, changing arr in place and
        ' returning it. Items repeated within addarray are added once.
        For i As Integer = 0 To addarray.Count - 1
            If arr.Contains(addarray(i)) = False Then
                arr.Add(addarray(i))
            End If
        Next i
        ArrayListAdd = arr
    End Function

    '座標システムの点から四角形の出力 →ビットマップとしてPictureBox等で使うための座標系に変換する
    Public Function Point2Rect(ByVal Pos1 As Point, ByVal Pos2 As Point) As Rectangle
        ' X comes from whichever point has the smaller X and Y from whichever has the larger Y;
        ' width and height are the absolute differences. Example: (0,0) and (10,5), in either
        ' order, give X 0, Y 5, width 10 and height 5.
        Dim ret As Rectangle
        Dim W As Integer = Pos2.X - Pos1.X
        Dim H As Integer = Pos2.Y - Pos1.Y
        If W > 0 Then
            ret.X = Pos1.X
        Else
            ret.X = Pos2.X
            W = Math.Abs(W)
        End If
        If H > 0 Then
            ret.Y = Pos2.Y
        Else
            ret.Y = Pos1.Y
            H = Math.Abs(H)
        End If
        ret.Width = W
        ret.Height = H
        Return ret
    End Function

    '座標システムの点から四角形の出力 →ビットマップとしてPictureBox等で使うための座標系に変換する
    Public Function PointF2RectF(ByVal Pos1 As PointF, ByVal Pos2 As PointF) As RectangleF
        ' Same rule as Point2Rect, for Single coordinates.
        Dim ret As RectangleF
        Dim W As Single = Pos2.X - Pos1.X
        Dim H As Single = Pos2.Y - Pos1.Y
        If W > 0 Then
            ret.X = Pos1.X
        Else
            ret.X = Pos2.X
            W = Math.Abs(W)
        End If
        If H > 0 Then
            ret.Y = Pos2.Y
        Else
            ret.Y = Pos1.Y
            H = Math.Abs(H)
        End If
        ret.Width = W
        ret.Height = H
        Return ret
    End Function

    '座標システムの点から楕円の四角形の出力(実数)
    Public Function EllipseRectAngleF(ByVal Pos1 As PointF, ByVal Pos2 As PointF) As RectangleF
        ' Pos1 is the centre and the offsets to Pos2 are the semi-axes; the rectangle's Y is the
        ' centre's Y plus B. Example: centre (0,0) with Pos2 (3,2) gives (-3,2) and size 6 by 4.
        Dim A As Single = Math.Abs(Pos2.X - Pos1.X)
        Dim B As Single = Math.Abs(Pos2.Y - Pos1.Y)
        Dim X As Single = Pos1.X
        Dim Y As Single = Pos1.Y
        Return New RectangleF(X - A, Y + B, A * 2, B * 2)
    End Function

    '座標システムの点から楕円の四角形の出力(実数)
    Public Function EllipseRectAngleF(ByVal Center As PointF, ByVal RadiasA As Single, ByVal RadiasB As Single) As RectangleF
        Return New RectangleF(Center.X - RadiasA, Center.Y + RadiasB, RadiasA * 2, RadiasB * 2)
    End Function

    '座標システムの点から楕円の四角形の出力
    Public Function EllipseRectAngle(ByVal Pos1 As Point, ByVal Pos2 As Point) As Rectangle
        ' Here Y is the centre's Y minus B, unlike the RectangleF overloads: centre (0,0) with
        ' Pos2 (3,2) gives (-3,-2) and size 6 by 4.
        Dim A As Integer = Math.Abs(Pos2.X - Pos1.X)
        Dim B As Integer = Math.Abs(Pos2.Y - Pos1.Y)
        Dim X As Integer = Pos1.X
        Dim Y As Integer = Pos1.Y
        Return New Rectangle(X - A, Y - B, A * 2, B * 2)
    End Function

    '2点距離を求める(整数)
    Public Function PointPointLength(ByVal Pos1 As Point, ByVal Pos2 As Point) As Integer
        Dim X As Integer = Pos2.X - Pos1.X
        Dim Y As Integer = Pos2.Y - Pos1.Y
        ' The Double root is rounded half to even into the Integer result, so (0,0) to (1,1) gives
        ' 1.
        Return Math.Sqrt((X ^ 2) + (Y ^ 2))
    End Function

    '2点距離を求める(実数)
    Public Function PointPointLength(ByVal Pos1 As PointF, ByVal Pos2 As PointF) As Single
        PointPointLength = PointPointLength(Pos1.X, Pos1.Y, Pos2.X, Pos2.Y)
    End Function
    '2点距離を求める(実数)
    Public Function PointPointLength(ByVal x1 As Single, ByVal y1 As Single, ByVal x2 As Single, ByVal y2 As Single) As Single
        Dim X As Single = x2 - x1
        Dim Y As Single = y2 - y1
        ' Positive distances are rounded to 4 decimals: (0,0) to (1,1) gives 1.4142, and a
        ' distance below 0.00005 becomes 0.
        Dim val As Single = Math.Sqrt((X ^ 2) + (Y ^ 2))
        If val > 0 Then
            val = To45Adust(val, 4)
        End If
        Return val
    End Function
    '座標システムの点から円の四角形の出力
    Public Function CircleRectangleF(ByVal Pos1 As PointF, ByVal Pos2 As PointF) As RectangleF
        ' Pos1 is the centre and the distance to Pos2 is the radius; the rectangle's Y is the
        ' centre's Y minus R.
        Dim R As Single = PointPointLength(Pos1, Pos2)
        Return New RectangleF(Pos1.X - R, Pos1.Y - R, R * 2, R * 2)
    End Function

    '座標システムの点から円の四角形の出力
    Public Function CircleRectangle(ByVal Pos1 As Point, ByVal Pos2 As Point) As Rectangle
        Dim R As Integer = PointPointLength(Pos1, Pos2)
        Return New Rectangle(Pos1.X - R, Pos1.Y - R, R * 2, R * 2)
    End Function

    '角度を４象限の何れかに変換する Degree = 0ならラジアルモード/それ以外ならディグリーモード
    Function AngleZone(ByVal AngleRorD As Single, Optional ByVal Degree As Integer = 0) As Integer
        ' Zones are cut at 90, 180 and 270 degrees, or their radian equivalents. Each boundary
        ' belongs to the lower zone after the difference is rounded to 5 decimals. Example in
        ' degree mode: 90 gives 1 and 90.5 gives 2, while negative angles give 1 and anything past
        ' 270 gives 4.
        Dim piper2 As Double = Math.PI / 2
        Select Case Degree
            Case 0
                If Math.Round(AngleRorD - piper2, 5) <= 0 Then
                    AngleZone = 1
                ElseIf Math.Round(AngleRorD - Math.PI, 5) <= 0 Then
                    AngleZone = 2
                ElseIf Math.Round(AngleRorD - piper2 * 3, 5) <= 0 Then
                    AngleZone = 3
                Else
                    AngleZone = 4
                End If
            Case Else
                If Math.Round(AngleRorD - 90, 5) <= 0 Then
                    AngleZone = 1
                ElseIf Math.Round(AngleRorD - 180, 5) <= 0 Then
                    AngleZone = 2
                ElseIf Math.Round(AngleRorD - 270, 5) <= 0 Then
                    AngleZone = 3
                Else
                    AngleZone = 4
                End If
        End Select
    End Function

    '象限を返す (Z軸が0なら XZ平面) (返し値は ＋か－の１のみ)
    Public Sub Quadrant(ByVal Angle As Single, ByRef Xsgn As Single, ByRef Ysgn As Single)
        ' Angle is moved by at most one 360 step, then rounded to 4 decimals. Quadrants 1 and 4
        ' give (1,1), quadrants 2 and 3 give (-1,-1), and on an axis one of the signs is 0. After
        ' normalising, exactly 360 matches no branch and leaves Xsgn and Ysgn as passed in.
        Dim NewAngle As Single = Angle
        If NewAngle > 360 Then
            NewAngle -= 360
        ElseIf NewAngle < 0 Then
            NewAngle += 360
        End If

        NewAngle = To45Adust(NewAngle, 4)

        '第１象限
        If NewAngle > 0 And NewAngle < 90 Then
            Xsgn = 1
            Ysgn = 1
        ElseIf NewAngle > 90 And NewAngle < 180 Then
            '第２象限
            Xsgn = -1
            Ysgn = -1
        ElseIf NewAngle > 180 And NewAngle < 270 Then
            '第３象限
            Xsgn = -1
            Ysgn = -1
        ElseIf NewAngle > 270 And NewAngle < 360 Then
            '第４象限
            Xsgn = 1
            Ysgn = 1
        Else
            '軸上の場合は重なる部分のみ
            If NewAngle = 0 Then
                Xsgn = 1
                Ysgn = 0
            ElseIf NewAngle = 90 Then
                Xsgn = 0
                Ysgn = 1
            ElseIf NewAngle = 180 Then
                Xsgn = -1
                Ysgn = 0
            ElseIf NewAngle = 270 Then
                Xsgn = 0
                Ysgn = -1
            End If
        End If
    End Sub

    '45度用小数点以下補正
    Public Function To45Adust(ByVal Value As Single, Optional ByVal Digits As Integer = 4) As Single
        ' Rounds to Digits decimals with halves going away from zero: 2.5 with Digits 0 gives 3,
        ' and -2.5 gives -3. Zero goes through the Ceiling branch and stays 0.
        Dim Pow As Double = 10 ^ Digits
        If Value > 0 Then
            To45Adust = Math.Floor(Value * Pow + 0.5) / Pow
        Else
            To45Adust = Math.Ceiling(Value * Pow - 0.5) / Pow
        End If
    End Function

    Public Function To45Adust(ByVal pos As PointF, ByVal digits As Integer) As PointF
        Dim ret As PointF
        ret = pos
        ret.X = To45Adust(ret.X, digits)
        ret.Y = To45Adust(ret.Y, digits)
        Return ret
    End Function

    Public Function To45Adust(ByVal pos() As PointF, ByVal digits As Integer) As PointF()
        Dim len As Integer = pos.Length - 1
        Dim ret(len) As PointF
        For i As Integer = 0 To len
            ret(i) = To45Adust(pos(i), digits)
        Next
        Return ret
    End Function
    '45度用小数点以下補正
    Public Function To45Adust(ByVal Value() As Single, ByVal Digits As Integer) As Single()
        Dim Newval(Value.Length - 1) As Single
        For i As Integer = 0 To Newval.Length - 1
            Newval(i) = To45Adust(Value(i), Digits)
        Next
        Return Newval
    End Function

    '45度用小数点以下補正
    Public Function To45Adust(ByVal Value As ArrayList, ByVal Digits As Integer) As ArrayList
        ' Round-trips through a Single array and returns a new ArrayList.
        Return SingleArray2ArrayList(To45Adust(ArrayList2SingleArray(Value), Digits))
    End Function

    'Single値の切上
    Public Function ToRoundUp(ByVal Value As Single, ByVal Digits As Integer) As Single
        ' Rounds away from zero at Digits decimals: 1.25 with Digits 1 gives 1.3, and -1.25 gives
        ' -1.3.
        Dim Pow As Double = 10 ^ Digits
        If Value > 0 Then
            ToRoundUp = Math.Ceiling(Value * Pow) / Pow
        Else
            ToRoundUp = Math.Floor(Value * Pow) / Pow
        End If
    End Function

    'Single値の切上
    Public Function ToRoundUp(ByVal Value() As Single, ByVal Digits As Integer) As Single()
        Dim newval(Value.Length - 1) As Single
        For i As Integer = 0 To newval.Length - 1
            newval(i) = ToRoundUp(Value(i), Digits)
        Next
        Return newval
    End Function

    'Single値の切上
    Public Function ToRoundUp(ByVal Value As ArrayList, ByVal Digits As Integer) As ArrayList
        Return SingleArray2ArrayList(ToRoundUp(ArrayList2SingleArray(Value), Digits))
    End Function

    'Single値の切捨
    <System.Runtime.CompilerServices.Extension()>
    Public Function ToRoundDown(ByVal Value As Single, Optional ByVal Digits As Integer = 0) As Single
        ' Rounds toward zero: 1.25 with Digits 1 gives 1.2, and -1.25 gives -1.2. With the default
        ' Digits of 0 it drops the fraction.
        Dim Pow As Double = 10 ^ Digits
        If Value > 0 Then
            ToRoundDown = Math.Floor(Value * Pow) / Pow
        Else
            ToRoundDown = Math.Ceiling(Value * Pow) / Pow
        End If
    End Function

    'Single値の切捨
    Public Function ToRoundDown(ByVal Value() As Single, ByVal Digits As Integer) As Single()
        Dim newval(Value.Length - 1) As Single
        For i As Integer = 0 To newval.Length - 1
            newval(i) = ToRoundDown(Value(i), Digits)
        Next
        Return newval
    End Function

    'Single値の切捨
    Public Function ToRoundDown(ByVal Value As ArrayList, ByVal Digits As Integer) As ArrayList
        Return SingleArray2ArrayList(ToRoundDown(ArrayList2SingleArray(Value), Digits))
    End Function

#Region "スワップ"
    ''' <summary>
    ''' Each overload exchanges two ByRef variables; Between uses the Single, Integer and PointF
    ''' ones to order its range ends.
    ''' </summary>
    Public Sub Swap(ByRef A As Single, ByRef B As Single)
        Dim i As Single = A
        Dim j As Single = B
        A = j
        B = i
    End Sub
    Public Sub Swap(ByRef A As Integer, ByRef B As Integer)
        Dim i As Integer = A
        Dim j As Integer = B
        A = j
        B = i
    End Sub
    Public Sub Swap(ByRef A As Long, ByRef B As Long)
        Dim i As Long = A
        Dim j As Long = B
        A = j
        B = i
    End Sub
    Public Sub Swap(ByRef A As PointF, ByRef B As PointF)
        Dim i As PointF = A
        Dim j As PointF = B
        A = j
        B = i
    End Sub
    Public Sub Swap(ByRef A As Point, ByRef B As Point)
        Dim i As Point = A
        Dim j As Point = B
        A = j
        B = i
    End Sub
    Public Sub Swap(ByRef A As Object, ByRef B As Object)
        Dim i As Object = A
        Dim j As Object = B
        A = j
        B = i
    End Sub
    Public Sub Swap(ByRef A As taogrfx.TaoLine, ByRef B As taogrfx.TaoLine)
        Dim i As taogrfx.TaoLine = A
        Dim j As taogrfx.TaoLine = B
        A = j
        B = i
    End Sub
    Public Sub Swap(ByRef A As String, ByRef B As String)
        Dim i As String = A
        Dim j As String = B
        A = j
        B = i
    End Sub
#End Region


End Module
