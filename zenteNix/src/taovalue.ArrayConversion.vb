' Converts values between strings, numbers, arrays, generic lists and ArrayLists, and wraps a few
' WinForms helpers: colour and font dialogs, item lookup in combo and list boxes, and selecting an
' item by sending a native message. Most converters build a new array or list and leave the input
' untouched; the exceptions are noted at the method. The PointF converters that take separate X
' and Y sequences pair them up to the shorter length and then close the polygon. They rely on
' PointPointLength from the same module to decide whether the first and last points already
' coincide. Nested ArrayLists of points are told apart by ArrayType, which inspects only the first
' element's type name.
Option Explicit On

Imports System.Drawing
Imports System.Collections
Imports System.Windows.Forms

Partial Public Module taovalue

    ''' <summary>
    ''' Win32 message numbers for selecting an item in a native combo box and list box;
    ''' SelectNoEvent sends them through SendMessage.
    ''' </summary>
    Friend Const CB_SETCURSEL As Integer = 334
    Friend Const LB_SETCURSEL As Integer = 390

    ''' <summary>
    ''' Handle and parameters are declared as Integer, so callers convert the control handle with
    ''' CInt before calling.
    ''' </summary>
    Friend Declare Ansi Function SendMessage Lib "user32.dll" Alias "SendMessageA" (ByVal hwnd As Integer, ByVal msg As Integer, ByVal wParam As Integer, ByVal lParam As Integer) As Integer

#Region "色ビット用"
    '色関係
    Friend Function GetColorDialog() As Color
        ' Returns the picked colour on OK; on cancel nothing is assigned, so the caller gets the
        ' default Color structure, Color.Empty. The Using block disposes the dialog on either
        ' path.
        Dim cdg As New ColorDialog
        Using cdg
            cdg.Color = Color.Black
            cdg.AllowFullOpen = True
            cdg.SolidColorOnly = False
            ' Preloads the dialog's custom colour slots with a fixed list of values.
            cdg.CustomColors = New Integer() {&H33, &H66, &H99, &HCC, &H3300, &H3333, &H3366, &H3399, &H33CC, &H6600, &H6633, &H6666, &H6699, &H66CC, &H9900, &H9933}
            If (cdg.ShowDialog() = System.Windows.Forms.DialogResult.OK) Then
                '変更
                GetColorDialog = cdg.Color
            End If
        End Using
    End Function
    'フォント選択ダイアログボックス
    Friend Function GetFontDialog() As Font
        Dim cdg As New FontDialog
        Using cdg
            ' The default font is created here and either handed back on cancel or disposed when
            ' the dialog returns a different Font object, so exactly one of the two reaches the
            ' caller.
            Dim ban As Font = New Font("ＭＳ ゴシック", 9.0F, FontStyle.Regular)
            cdg.Font = ban
            cdg.Color = Color.Black
            ' Limits the selectable size range to 8 through 15 points.
            cdg.MaxSize = 15
            cdg.MinSize = 8
            cdg.FontMustExist = True
            cdg.AllowVerticalFonts = False
            cdg.ShowColor = True       '色
            cdg.ShowEffects = True     '色・下線
            cdg.FixedPitchOnly = False '固定幅以外
            cdg.AllowVectorFonts = True
            ' Any result other than Cancel counts as accepted.
            If (cdg.ShowDialog() <> System.Windows.Forms.DialogResult.Cancel) Then
                '変更
                GetFontDialog = cdg.Font
                If GetFontDialog IsNot ban Then ban.Dispose()
            Else
                GetFontDialog = ban
            End If
        End Using
    End Function

    '色反転
    Friend Function ColorXor(ByVal Color1 As Color, ByVal Color2 As Color) As Color
        ' XORs each RGB channel separately; FromArgb with three arguments sets alpha to 255, so
        ' the result is always opaque. Example: (255,0,0) with (255,255,255) gives (0,255,255).
        Dim r As Integer = Color1.R Xor Color2.R
        Dim g As Integer = Color1.G Xor Color2.G
        Dim b As Integer = Color1.B Xor Color2.B
        Return Color.FromArgb(r, g, b)
    End Function
#End Region

    ''' <summary>
    ''' Returns 0 for Nothing or empty text, because VB string comparison treats Nothing as equal to
    ''' "". It also returns 0 for anything CInt rejects, including overflow. CInt rounds half to
    ''' even, so "2.5" gives 2 and "3.5" gives 4.
    ''' </summary>
    Public Function taoCInt(ByVal int As String) As Integer
        Try
            If int = "" Then
                taoCInt = 0
                Exit Function
            End If
            taoCInt = CInt(int)
        Catch ex As Exception
            taoCInt = 0
        End Try
    End Function

    '文字列をSingleに変える
    Public Function TryParseToSingle(s As String) As Boolean
        ' Single.TryParse returns False on Nothing or on unparsable text instead of throwing.
        Dim d As Single
        Return Single.TryParse(s, d)
    End Function

    ''' <summary>
    ''' Same contract as taoCInt but for Single: empty, Nothing or unparsable text yields 0 instead
    ''' of an exception. Parsing follows the current culture.
    ''' </summary>
    Public Function taoCSng(ByVal sng As String) As Single
        Dim ival As Single
        Try
            If sng = "" Then
                taoCSng = 0
                Exit Function
            End If
            ival = Single.Parse(sng)
            taoCSng = ival
        Catch ex As Exception
            taoCSng = 0
        End Try
    End Function

    'マルチキャスト
    Public Function taoCSng(ByVal s() As String) As Single()
        ' Applies the scalar overload element by element, so each bad entry becomes 0 on its own
        ' without failing the rest.
        Dim ret(s.Length - 1) As Single
        For i As Integer = 0 To s.Length - 1
            ret(i) = taoCSng(s(i))
        Next
        Return ret
    End Function

    ''' <summary>
    ''' Each coordinate goes through taoCSng, so an unparsable one becomes 0 rather than failing the
    ''' whole point.
    ''' </summary>
    Public Function taoCPointF(ByVal x As String, ByVal y As String) As PointF
        Dim px As Single = taoCSng(x)
        Dim py As Single = taoCSng(y)
        Return New PointF(px, py)
    End Function

    Public Function Binary2Integer(ByVal binarystr As String) As Integer
        ' Parses base-2 text, so "101" gives 5. A 32-digit string starting with 1 yields a
        ' negative number by two's complement, and any character other than 0 or 1 throws.
        Return Convert.ToInt32(binarystr, 2)
    End Function

    Public Function Integer2Binary(ByVal num As Integer, Optional ByVal len As Integer = 0) As String
        ' Negative numbers produce all 32 bits. Padding only lengthens: 5 with len 8 gives
        ' "00000101", while a result already longer than len is returned whole.
        Dim ret As String = Convert.ToString(num, 2)
        If ret.Length() < len Then ret = ret.PadLeft(len, "0"c)
        Return ret
    End Function

    ''' <summary>
    ''' Like the padding step in Integer2Binary, this never truncates a string longer than len.
    ''' </summary>
    Public Function BinaryPadLeft(ByVal binarystr As String, ByVal len As Integer) As String
        Dim ret As String = binarystr
        If ret.Length() < len Then ret = ret.PadLeft(len, "0"c)
        Return ret
    End Function

    '------------------------------
    '配列
    '------------------------------

    '配列統合
    Public Function taoStringArrayMerge(ByVal ar1() As String, ByVal ar2() As String) As String()
        ' Sizing to the total length minus one gives an empty array when both inputs are empty.
        ' The second Array.Copy writes ar2 starting right after the last element of ar1. Example:
        ' {"a"} and {"b","c"} give {"a","b","c"}.
        Dim ary(ar1.Length + ar2.Length - 1) As String
        Array.Copy(ar1, ary, ar1.Length)
        Array.Copy(ar2, 0, ary, ar1.Length, ar2.Length)
        Return ary
    End Function
    ''' <summary>
    ''' Same layout as taoStringArrayMerge, for Single; the Integer and PointF versions below follow
    ''' it too.
    ''' </summary>
    Public Function SingleArrayMerge(ByVal ary1() As Single, ByVal ary2() As Single) As Single()
        Dim ary(ary1.Length + ary2.Length - 1) As Single
        Array.Copy(ary1, ary, ary1.Length)
        Array.Copy(ary2, 0, ary, ary1.Length, ary2.Length)
        Return ary
    End Function
    Public Function IntegerArrayMerge(ByVal ary1() As Integer, ByVal ary2() As Integer) As Integer()
        Dim ary(ary1.Length + ary2.Length - 1) As Integer
        Array.Copy(ary1, ary, ary1.Length)
        Array.Copy(ary2, 0, ary, ary1.Length, ary2.Length)
        Return ary
    End Function
    Public Function PointFArrayMerge(ByVal ary1() As PointF, ByVal ary2() As PointF) As PointF()
        Dim ary(ary1.Length + ary2.Length - 1) As PointF
        Array.Copy(ary1, ary, ary1.Length)
        Array.Copy(ary2, 0, ary, ary1.Length, ary2.Length)
        Return ary
    End Function

    '配列の途中挿入
    Public Function SingleArrayInsert(ByVal valarr() As Single, ByVal index As Integer, ByVal value As Single) As Single()
        ' Round-trips through a List so that Insert can shift the tail. index may range from 0 to
        ' the array length, where the value is appended; outside that range List.Insert throws.
        Dim valList As List(Of Single) = SingleArray2List(valarr)
        valList.Insert(index, value)
        Return List2SingleArray(valList)
    End Function

    '配列の途中挿入
    Public Function PointFArrayInsert(ByVal arr() As PointF, ByVal index As Integer, ByVal value As PointF) As PointF()
        ' Same List round-trip as SingleArrayInsert, with the same index range.
        Dim valList As List(Of PointF) = PointFArray2List(arr)
        valList.Insert(index, value)
        Return List2PointF(valList)
    End Function

    '配列に追加
    Public Function PointFArrayAdd(ByVal arr() As PointF, ByVal value As PointF) As PointF()
        Dim len As Integer = arr.Length
        ' ReDim Preserve allocates a new array one element longer and copies the old elements into
        ' it. The caller's array keeps its length; only the returned array has the new point.
        ReDim Preserve arr(len)
        arr(len) = value
        Return arr
    End Function

    'string配列をsingle配列へ
    Public Function StringArr2Single(ByVal s() As String) As Single()
        Dim ret(s.Length - 1) As Single
        For i As Integer = 0 To s.Length - 1
            ' CSng is applied directly, so unlike taoCSng an empty or unparsable entry throws
            ' instead of becoming 0.
            ret(i) = CSng(s(i))
        Next
        Return ret
    End Function

    'string配列をinteger配列へ
    Public Function StringArr2Integer(ByVal s() As String) As Integer()
        Dim ret(s.Length - 1) As Integer
        For i As Integer = 0 To s.Length - 1
            ' Goes through taoCInt, so empty or unparsable entries become 0.
            ret(i) = taoCInt(s(i))
        Next
        Return ret
    End Function

    '2Pointごとの配列をSingle配列へ
    Public Function StringArr2PointF(ByVal s() As String) As PointF()
        ' Reads the strings as flat x,y pairs, and integer division drops an odd trailing entry.
        ' Example: {"1","2","3","4","5"} gives (1,2) and (3,4). The strings are converted to
        ' Single implicitly, so unparsable text throws.
        Dim slen As Integer = s.Length \ 2
        Dim ret(slen - 1) As PointF
        For i As Integer = 0 To slen - 1
            ret(i) = New PointF(s(i * 2), s(i * 2 + 1))
        Next
        Return ret
    End Function

    'pointf配列をstring変換する
    Public Function PointFArr2String(ByVal pos() As PointF) As String
        ' Writes the flat x,y,x,y layout that StringArr2PointF reads back. Example: (1,2) and
        ' (3.5,4) give "1,2,3.5,4".
        Dim tmp(pos.Length - 1) As String
        For i As Integer = 0 To pos.Length - 1
            tmp(i) = pos(i).X.ToString() + "," + pos(i).Y.ToString()
        Next
        Return Join(tmp, ",")
    End Function

    '配列→ArrayList
    Public Function SingleStringArr2ArrayList(ByVal s() As String) As ArrayList
        ' Goes through StringArr2Single, so it throws on the first unparsable entry; the resulting
        ' list holds boxed Single values.
        Return SingleArray2ArrayList(StringArr2Single(s))
    End Function

    '整数配列を文字列配列に変換
    Public Function IntegerArray2Strings(ByVal intarray As ArrayList) As String()
        Dim strarr(intarray.Count - 1) As String
        For i As Integer = 0 To intarray.Count - 1
            strarr(i) = CStr(intarray(i))
        Next
        Return strarr
    End Function

    '整数配列を文字列配列に変換
    Public Function IntegerArray2Strings(ByVal int() As Integer, ByVal sep As String) As String
        Dim strarr(int.Length - 1) As String
        For i As Integer = 0 To int.Length - 1
            strarr(i) = CStr(int(i))
        Next
        Return Join(strarr, sep)
    End Function

    '浮動小数配列を文字列型配列に変換
    Public Function SingleArr2String(ByVal s() As Single, ByVal sep As String) As String
        Return Join(SingleArr2StringArr(s), sep)
    End Function

    '浮動小数配列を文字列型配列に変換
    Public Function SingleArr2StringArr(ByVal s() As Single) As String()
        Dim strArr(s.Length - 1) As String
        For i As Integer = 0 To s.Length - 1
            strArr(i) = CStr(s(i))
        Next
        Return strArr
    End Function
    'Single配列をListに
    Public Function SingleArray2List(ByVal singleArray() As Single) As List(Of Single)
        Dim dt As New List(Of Single)
        For i As Integer = 0 To singleArray.Length - 1
            dt.Add(singleArray(i))
        Next
        Return dt
    End Function

    'Single配列からPointF配列へ(XSingle配列 + YSingle配列)
    Public Function SingleArrays2PointF(ByVal x() As Single, ByVal y() As Single) As PointF()
        ' Pairs values up to the length of the shorter array and ignores the extras in the longer
        ' one. Unlike List2PointF, the polygon is not closed.
        Dim strlen As Integer = Math.Min(x.Length, y.Length)
        Dim dt(strlen - 1) As PointF
        For i As Integer = 0 To strlen - 1
            dt(i) = New PointF(x(i), y(i))
        Next
        Return dt
    End Function

    'Single配列をArrayListへ
    Public Function SingleArray2ArrayList(ByVal singleArray() As Single) As ArrayList
        Return New ArrayList(singleArray)
    End Function

    'SingleList配列をSingleArray配列へ
    Public Function List2SingleArray(ByVal v As List(Of Single)) As Single()
        Dim dt(v.Count - 1) As Single
        For i As Integer = 0 To v.Count - 1
            dt(i) = v(i)
        Next
        Return dt
    End Function

    'ArrayList2SingleArray
    Public Function ArrayList2SingleArray(ByVal arrayValue As ArrayList) As Single()
        ' Copies the elements into a Single array; the ArrayList helpers below go through this to
        ' work on typed values.
        Return arrayValue.ToArray(GetType(Single))
    End Function

    'ArrayList2Addition
    Public Function ArrayList2AdditionSingle(ByVal arrayValue As ArrayList) As Single
        ' Sums in Single precision; an empty list gives 0.
        Dim val() As Single = ArrayList2SingleArray(arrayValue)
        Dim val0 As Single = 0
        For i As Integer = 0 To val.Length - 1
            val0 += val(i)
        Next
        Return val0
    End Function

    'ArrayList2IntegerArray
    Public Function ArrayList2IntegerArray(ByVal arrayValue As ArrayList) As Integer()
        Return arrayValue.ToArray(GetType(Integer))
    End Function

    '文字列配列をinteger配列に
    Public Function StringArray2IntegerArray(ByVal s() As String) As Integer()
        Dim ret(s.Length - 1) As Integer
        For i As Integer = 0 To s.Length - 1
            ret(i) = taoCInt(s(i))
        Next
        Return ret
    End Function

    '配列ArrayListをstring
    Public Function Array2String(ByVal arr As ArrayList) As String
        ' Joins the elements one per line. The list is expected to hold String values, since
        ' ToArray is asked for a String array.
        Dim value As String = Join(CType(arr.ToArray(GetType(String)), String()), vbNewLine)
        Return value
    End Function

    'SingleArrayListをString変換 Listに使用
    Public Function SingleList2String(ByVal lst As List(Of Single), ByVal sep As String) As String
        ' An empty list returns "" before anything is allocated. Example: {1, 2.5} with ";" gives
        ' "1;2.5".
        Dim ret As String = ""
        Dim len As Integer = lst.Count
        If len = 0 Then Return ret
        Dim tmp(len - 1) As String
        Dim x As Single
        For i As Integer = 0 To len - 1
            x = lst(i)
            tmp(i) = x.ToString()
        Next
        ret = Join(tmp, sep)
        Return ret
    End Function

    '配列ArrayListをstring変換
    Public Function Array2StringArray(ByVal arr As ArrayList) As String()
        Return arr.ToArray(GetType(String))
    End Function

    '配列ArrayListをstring変換
    Public Function ArrayList2String(ByVal arrayValue As ArrayList, ByVal sep As String) As String
        ' len holds the last index, not the count. 0 means one element, returned through ToString
        ' without joining; -1 means an empty list, which gives "". Example: {1, 2} with "," gives
        ' "1,2".
        Dim len As Integer = arrayValue.Count - 1

        If len = 0 Then Return arrayValue(0).ToString()

        If len = -1 Then Return ""

        Dim tmp(len) As String
        For i As Integer = 0 To len
            tmp(i) = arrayValue(i).ToString()
        Next
        Return Join(tmp, sep)
    End Function

    '配列ArrayListをArrayList(String)変換
    Public Function ArrayStringArray(ByVal arr As ArrayList) As String()
        Dim data() As String = {}
        Try
            ' Any failure, such as an element that is not a String, is swallowed and the empty
            ' array set above is returned.
            data = CType(arr.ToArray(System.Type.GetType("System.String")), String())
        Catch ex As Exception
        End Try
        Return data
    End Function

    '配列ArrayListをArrayList(String)をString変換
    Public Function ArrayStringJoin(ByVal arr As ArrayList, ByVal sep As String) As String
        Dim s() As String = ArrayStringArray(arr)
        Dim msg As String = ""
        ' Stays "" when the conversion yields nothing, including after a swallowed failure.
        If s.Length > 0 Then
            msg = Join(s, sep)
        End If
        Return msg
    End Function

    '配列ArrayListをstring配列に変換
    Public Function StringArray2ArrayList(ByVal s() As String) As ArrayList
        Return New ArrayList(s)
    End Function

#Region "PointF"
    '2つの配列をPointF配列に変換
    Public Function List2PointF(ByVal X As List(Of Single), ByVal Y As List(Of Single)) As PointF()
        ' Pairs X and Y up to the shorter list, then closes the polygon by appending the first
        ' point if the first and last points differ. PointPointLength rounds the distance to 4
        ' decimals, so ends closer than about 0.00005 count as equal. Example: X {0,1,1} and Y
        ' {0,0,1} give (0,0),(1,0),(1,1),(0,0). At least one pair is needed, since Pos(0) is read.
        Dim XL As Integer = X.Count
        Dim YL As Integer = Y.Count
        Dim MinLen As Integer = Math.Min(XL, YL)
        Dim Pos(MinLen - 1) As PointF
        For i As Integer = 0 To MinLen - 1
            Pos(i).X = X(i)
            Pos(i).Y = Y(i)
        Next
        'ポリゴン同一点補正
        MinLen = Pos.Length
        If PointPointLength(Pos(0), Pos(MinLen - 1)) <> 0 Then
            ReDim Preserve Pos(MinLen)
            Pos(MinLen) = Pos(0)
        End If
        Return Pos
    End Function

    Public Function List2PointF(ByVal pos As List(Of PointF)) As PointF()
        ' Plain element copy with no polygon closing, unlike the two-list overload.
        Dim val(pos.Count - 1) As PointF
        For i As Integer = 0 To pos.Count - 1
            val(i) = pos(i)
        Next
        Return val
    End Function

    '2つの配列をPointF配列に変換
    Public Function ArrayList2PointF(ByVal Xa As ArrayList, ByVal Ya As ArrayList) As PointF()
        ' Same pairing and closing as List2PointF, after unboxing both ArrayLists to Single
        ' arrays.
        Dim X() As Single = ArrayList2SingleArray(Xa)
        Dim Y() As Single = ArrayList2SingleArray(Ya)
        '2つの座標位置配列をPointF配列に変換
        Dim XL As Integer = X.Length
        Dim YL As Integer = Y.Length
        Dim MinLen As Integer = Math.Min(XL, YL)
        Dim Pos(MinLen - 1) As PointF
        For i As Integer = 0 To MinLen - 1
            Pos(i).X = X(i)
            Pos(i).Y = Y(i)
        Next
        'ポリゴン同一点補正
        MinLen = Pos.Length
        If PointPointLength(Pos(0), Pos(MinLen - 1)) <> 0 Then
            ReDim Preserve Pos(MinLen)
            Pos(MinLen) = Pos(0)
        End If
        Return Pos
    End Function

    '配列系列をPointFに変換
    Public Function ArrayList2PointF(ByVal posarray As ArrayList, Optional ByVal index As Integer = 0) As PointF()
        ' Dispatches on the first element's type name. A list of PointF becomes an array directly.
        ' A list of ArrayLists is treated as several point lists, and only the one at index is
        ' converted, by calling this same overload on it. An index outside the list or an empty
        ' input gives an empty array; any other element type shows a message box and also returns
        ' empty.
        Dim Pos() As PointF = {}
        If posarray.Count = 0 Then Return Pos
        Select Case ArrayType(posarray)
            Case "PointF"
                Pos = posarray.ToArray(GetType(PointF))
            Case "ArrayList"
                If index >= posarray.Count Then
                ElseIf index < 0 Then
                Else
                    Pos = ArrayList2PointF(CType(posarray(index), ArrayList))
                End If
            Case Else
                MsgBox("想定外PointFデータ")
        End Select
        Return Pos
    End Function

    '配列系列の深度を探す
    Public Function ArrayListPointFType(ByVal posarray As ArrayList, ByRef fukinuke As Integer) As String
        ' Returns the first element's type name. For a list of ArrayLists it also sets fukinuke to
        ' the last index of the first inner list (its Count - 1); in every other case fukinuke is
        ' left as passed in.
        Dim Datatype As String = ArrayType(posarray)
        Select Case Datatype
            Case "PointF"

            Case "ArrayList"
                If posarray.Count > 0 Then
                    Dim arr As ArrayList = posarray(0)
                    fukinuke = arr.Count - 1
                End If
        End Select
        Return Datatype

    End Function

    '配列系列をPointF3に変換
    Public Function ArrayPointF3toPointF3(ByVal arr As ArrayList) As taogrfx.PointF3()
        ' Converts only when the first element's type name is "PointF3"; any other content gives
        ' an empty array.
        Dim posarray() As taogrfx.PointF3 = {}
        If arr.Count = 0 Then Return posarray
        If ArrayType(arr) = "PointF3" Then
            posarray = arr.ToArray(GetType(taogrfx.PointF3))
        End If
        ArrayPointF3toPointF3 = posarray
    End Function

    '配列系列をXYZ配列に変換
    Public Function ArrayPointF2XYarray(ByVal posarray As ArrayList, ByRef X As ArrayList, ByRef Y As ArrayList, ByRef Z As ArrayList, Optional ByVal index As Integer = 0) As Integer
        ' Points come from ArrayList2PointF with the same index rules. X, Y and Z are always
        ' replaced by new lists, Z is filled with boxed Integer zeros, and the point count is
        ' returned.
        Dim pos() As PointF = ArrayList2PointF(posarray, index)

        X = New ArrayList
        Y = New ArrayList
        Z = New ArrayList
        For i As Integer = 0 To pos.Length - 1
            X.Add(pos(i).X)
            Y.Add(pos(i).Y)
            Z.Add(0)
        Next
        ArrayPointF2XYarray = X.Count
    End Function

    'PointF配列をXY配列に変換
    Public Sub ArrayPointF2XYarray(ByVal pos() As PointF, ByRef X As ArrayList, ByRef Y As ArrayList)
        X = New ArrayList
        Y = New ArrayList
        For i As Integer = 0 To pos.Length - 1
            X.Add(pos(i).X)
            Y.Add(pos(i).Y)
        Next
    End Sub
    '配列の型の探知
    Public Function ArrayType(ByVal posarray As ArrayList) As String
        ' Only the first element is checked, so a mixed list is judged by it; an empty list gives
        ' "".
        ArrayType = ""
        If posarray.Count > 0 Then ArrayType = TypeName(posarray(0))
    End Function

    'PointF配列をArrayListに変換するための配列化
    Public Function PointF2ArrayList(ByVal Pos() As PointF, ByRef Xa As ArrayList, ByRef Ya As ArrayList) As Integer
        ' Replaces Xa and Ya with new lists of boxed Single coordinates and returns the point
        ' count.
        Dim len As Integer = Pos.Length
        Dim X(len - 1) As Single
        Dim Y(len - 1) As Single
        For i As Integer = 0 To len - 1
            X(i) = Pos(i).X
            Y(i) = Pos(i).Y
        Next
        Xa = New ArrayList(X)
        Ya = New ArrayList(Y)
        Return len
    End Function

    'PointF配列をArrayListに変換するための配列化
    Public Function PointF2ArrayList(ByVal Pos() As PointF, ByRef Xa As ArrayList, ByRef Ya As ArrayList, ByRef Za As ArrayList) As Integer
        Dim len As Integer = PointF2ArrayList(Pos, Xa, Ya)
        ' Unlike Xa and Ya, an existing Za is kept, and one Single zero per point is appended to
        ' it.
        If Za Is Nothing Then Za = New ArrayList
        For i As Integer = 0 To Xa.Count - 1
            Za.Add(0.0F)
        Next
        Return len
    End Function

    'PointF配列をArrayList変換
    Public Function PointF2ArrayList(ByVal Pos() As PointF) As ArrayList
        Return New ArrayList(Pos)
    End Function

    '配列をList(Of PointF)に変換
    Public Function PointFArray2List(ByVal val() As PointF) As List(Of PointF)
        Dim ls As New List(Of PointF)
        For i As Integer = 0 To val.Length - 1
            ls.Add(val(i))
        Next
        Return ls
    End Function
#End Region

#Region "配列平行移動"
    ''' <summary>
    ''' Builds a new list with move added to each value; the input list is not changed.
    ''' </summary>
    Public Function ListSingelMove(ByVal arr As List(Of Single), ByVal move As Single) As List(Of Single)
        Dim len As Integer = arr.Count - 1
        Dim ret As New List(Of Single)
        Dim ten As Single
        For i As Integer = 0 To len
            ten = arr(i) + move
            ret.Add(ten)
        Next
        Return ret
    End Function
    'ArrayListをSingle型平行移動
    Public Function ArraySingelMove(ByVal array As ArrayList, ByVal move As Single) As ArrayList
        ' Unboxes, shifts and reboxes the values, so the result is a new ArrayList of Single.
        Dim arrsgl() As Single = ArrayList2SingleArray(array)
        For i As Integer = 0 To arrsgl.Length - 1
            arrsgl(i) += move
        Next
        Return SingleArray2ArrayList(arrsgl)
    End Function
#End Region

    Public Sub StringArrayRemove(ByRef TargetArray() As String, ByVal deleteIndex As Integer)
        ' Shifts the elements after deleteIndex one place left, then drops the now-duplicated last
        ' slot. Example: {"a","b","c"} with index 1 becomes {"a","c","c"} after the copy and
        ' {"a","c"} after ReDim. deleteIndex must be a valid index.
        System.Array.Copy(TargetArray, deleteIndex + 1, TargetArray, deleteIndex, TargetArray.Length() - deleteIndex - 1)
        ReDim Preserve TargetArray(TargetArray.Length - 2)
    End Sub

    Public Sub SingleArrayRemove(ByRef TargetArray() As Single, ByVal deleteIndex As Integer)
        System.Array.Copy(TargetArray, deleteIndex + 1, TargetArray, deleteIndex, TargetArray.Length() - deleteIndex - 1)
        ReDim Preserve TargetArray(TargetArray.Length - 2)
    End Sub

    Public Function ArrayPointF2PointF(ByVal ob As Object) As PointF
        Dim val As PointF
        ' Unboxes ob into a PointF through an implicit conversion.
        val = ob
        Return val
    End Function

    '指定した日付を持ったDateTimeオブジェクトを返します。
    Public Function MakeDateObj(ByVal year As Integer, ByVal month As Integer, ByVal day As Integer) As DateTime
        ' Throws ArgumentOutOfRangeException for a month or day that does not exist.
        Return New DateTime(year, month, day)
    End Function

    '2つの日付の差を日単位で返します。
    Public Function DayDiff(ByVal date1 As DateTime, ByVal date2 As DateTime) As Long
        ' The result is positive when date2 is later than date1.
        Return DateDiff(DateInterval.Day, date1, date2)
    End Function
    Public Function Now2MonthDayHourMinute() As String
        ' Builds eight digits from local time, two per field in the order month, day, hour
        ' (24-hour) and minute; the year is not included.
        Dim dt As DateTime = Now()
        Dim month As Integer = dt.Month
        Dim day As Integer = dt.Day
        Dim hour As Integer = dt.Hour
        Dim minute As Integer = dt.Minute
        Return month.ToString("00") + day.ToString("00") + hour.ToString("00") + minute.ToString("00")

    End Function


#Region "Find"
    ''' <summary>
    ''' Scans linearly, comparing each item's ToString with taostring.StringEquals, and returns the
    ''' first matching index or -1.
    ''' </summary>
    Public Function FindComboBoxString(ByVal cmbbox As ComboBox, ByVal s As String) As Integer
        For i As Integer = 0 To cmbbox.Items.Count - 1
            If taostring.StringEquals(cmbbox.Items(i).ToString(), s) Then Return i
        Next
        Return -1
    End Function

    '選択変更でイベント発生させない
    Public Sub SelectNoEvent(ByVal cmbbox As ComboBox, ByVal index As Integer)
        ' Sends the selection message straight to the native control instead of setting
        ' SelectedIndex. An index of -1 clears the selection.
        SendMessage(CInt(cmbbox.Handle), taovalue.CB_SETCURSEL, index, 0)
    End Sub

    Public Sub SelectNoEvent(ByVal lstbox As ListBox, ByVal index As Integer)
        SendMessage(CInt(lstbox.Handle), taovalue.LB_SETCURSEL, index, 0)
    End Sub

    ''' <summary>
    ''' Same linear scan as FindComboBoxString, over list box items.
    ''' </summary>
    Public Function FindListBoxString(ByVal lstbox As ListBox, ByVal s As String) As Integer
        For i As Integer = 0 To lstbox.Items.Count - 1
            If taostring.StringEquals(lstbox.Items(i).ToString(), s) Then Return i
        Next
        Return -1
    End Function


#End Region

    '列挙体
#Region "Enum"
    Public Function EnumCount(enumname As Type) As Integer
        ' Counts names, so aliases that share a value are each counted.
        Return [Enum].GetNames(enumname).Length
    End Function

    'enumの最大値 enum開始値は常に０とする
    Public Function EnumMaxValue(ByVal enumtype As Type) As Integer
        ' Values are cast to Integer, so the enum's underlying type must be Integer, and an enum
        ' with no members makes Max throw.
        EnumMaxValue = [Enum].GetValues(enumtype).Cast(Of Integer)().Max()
    End Function

    Public Function EnumMinValue(ByVal enumtype As Type) As Integer
        EnumMinValue = [Enum].GetValues(enumtype).Cast(Of Integer)().Min()
    End Function

#End Region

    'ポリゴン用関数
#Region "Polygon"
    'ポリゴン出力の一部を取り出す
    Public Function Extraction(ByVal pos() As PointF, ByVal start As Integer, ByVal count As Integer) As PointF()
        ' Copies count points from start, clipped at the end of the array. Example: 10 points with
        ' start 7 and count 5 give indices 7 through 9, three points. start must lie inside the
        ' array.
        Dim len As Integer = pos.Length
        Dim index As Integer = start + count
        If index < len Then index = count Else index = len - start
        Dim ret(index - 1) As PointF
        Array.Copy(pos, start, ret, 0, index)
        Return ret
    End Function

    'ポリゴン出力の一部を削除する
    Public Function PolyDifference(ByVal pos() As PointF, ByVal start As Integer, ByVal eindex As Integer) As PointF()
        ' Keeps the points before start and after eindex, dropping the inclusive range between
        ' them. Example: 6 points with start 2 and eindex 3 keep indices 0, 1, 4 and 5.
        Dim ay As New ArrayList
        '前半追加
        For i As Integer = 0 To start - 1
            ay.Add(pos(i))
        Next
        '後半追加
        For i As Integer = eindex + 1 To pos.Length - 1
            ay.Add(pos(i))
        Next
        '返し
        Return ay.ToArray(GetType(PointF))
    End Function

    'ポリゴン出力の一部を削除する
    Public Function PolyDifference(ByVal pos() As PointF, ByVal difpos() As PointF) As PointF()
        ' Copies pos, then removes the first exact match of each entry of difpos. A point repeated
        ' in pos loses one copy per matching entry in difpos, and points are compared by PointF
        ' equality with no tolerance.
        Dim ay As New ArrayList
        '前半追加
        For i As Integer = 0 To pos.Length - 1
            ay.Add(pos(i))
        Next
        '後半追加
        For i As Integer = 0 To difpos.Length - 1
            If ay.Contains(difpos(i)) Then ay.Remove(difpos(i))
        Next
        '返し
        Return ay.ToArray(GetType(PointF))
    End Function

#End Region

    ''' <summary>
    ''' 2次方程式計算 解の公式
    ''' </summary>
    ''' <param name="a">a値</param>
    ''' <param name="b">b値</param>
    ''' <param name="c">c値</param>
    ''' <param name="d">もう一方の解</param>
    ''' <returns>小さい方の値</returns>
    Public Function QuadraticFormula(ByVal a As Single, ByVal b As Single, ByVal c As Single, ByRef d As Single) As Single
        ' With a = 0 the equation is linear: -c/b is returned, or 0 when b is also 0. d is not
        ' touched on these paths.
        If a = 0.0F Then
            If b = 0.0F Then
                Return 0.0F
            End If
            Return (-c / b)
        End If
        d = 0.0F
        ' A negative discriminant returns 0. A zero discriminant returns the double root -b/(2a).
        ' In both cases d stays 0.
        Dim kosuu As Single = (b * b) - (4.0F * a * c)
        If kosuu > 0 Then
            kosuu = Math.Sqrt(kosuu)
        ElseIf kosuu < 0 Then
            Return 0.0F
        Else
            Return (-b / (2.0F * a))
        End If
        ' With a positive discriminant, d gets (-b + root)/(2a) and the return is (-b -
        ' root)/(2a), which is the smaller root only when a > 0. Example: a=1, b=-3, c=2 gives
        ' discriminant 1, sets d to 2 and returns 1.
        d = (-(b - kosuu) / (2.0F * a))
        Return (-(b + kosuu) / (2.0F * a))
    End Function


End Module
