' Converts between Roman numerals and integers using two lookup tables filled by the constructor:
' lowercase by default, uppercase when the lcase argument is False. RomanToArabic reads single
' letters through romanarabicList. ArabicToRoman walks key from largest to smallest and emits the
' matching arabicromanList string for each value. Input letters must be in the case the instance
' was built with. Dispose releases nothing and only sets a flag.
Imports System.Text
Public Class taoromantrance
    Implements IDisposable
    Private romanarabicList As Hashtable
    '=== ／アラビア数字とローマ数字との対応
    Private arabicromanList As Hashtable
    ''' <summary>
    ''' Order used by ArabicToRoman. The values must stay in descending order, and each needs an
    ''' entry in arabicromanList, including the subtractive values 900, 400, 90, 40, 9 and 4.
    ''' </summary>
    Private key() As Integer
    Public Sub New()
        Call LcaseInit()
    End Sub
    Public Sub New(lcase As Boolean)
        If lcase Then LcaseInit() Else UcaseInit()
    End Sub
    Private Sub LcaseInit()
        romanarabicList = New Hashtable()      '=== アラビア数字とローマ数字との対応
        With romanarabicList
            .Add("i", 1)
            .Add("v", 5)
            .Add("x", 10)
            .Add("l", 50)
            .Add("c", 100)
            .Add("d", 500)
            .Add("m", 1000)
        End With

        arabicromanList = New Hashtable()
        With arabicromanList
            .Add(1, "i")
            .Add(4, "iv")
            .Add(5, "v")
            .Add(9, "ix")
            .Add(10, "x")
            .Add(40, "xl")
            .Add(50, "l")
            .Add(90, "xc")
            .Add(100, "c")
            .Add(400, "cd")
            .Add(500, "d")
            .Add(900, "cm")
            .Add(1000, "m")
        End With
        key = {1000, 900, 500, 400, 100, 90, 50, 40, 10, 9, 5, 4, 1}
    End Sub

    Private Sub UcaseInit()
        romanarabicList = New Hashtable()      '=== アラビア数字とローマ数字との対応
        With romanarabicList
            .Add("I", 1)
            .Add("V", 5)
            .Add("X", 10)
            .Add("L", 50)
            .Add("C", 100)
            .Add("D", 500)
            .Add("M", 1000)
        End With

        arabicromanList = New Hashtable()
        With arabicromanList
            .Add(1, "I")
            .Add(4, "IV")
            .Add(5, "V")
            .Add(9, "IX")
            .Add(10, "X")
            .Add(40, "XL")
            .Add(50, "L")
            .Add(90, "XC")
            .Add(100, "C")
            .Add(400, "CD")
            .Add(500, "D")
            .Add(900, "CM")
            .Add(1000, "M")
        End With
        key = {1000, 900, 500, 400, 100, 90, 50, 40, 10, 9, 5, 4, 1}
    End Sub
    ''' <summary>
    ''' ローマ数字を→アラビア数字に変換
    ''' </summary>
    Public Function RomanToArabic(str As String) As Integer
        Dim result As Integer = 0
        Dim c1, c2, c3 As Integer
        c2 = 0
        ' Scans right to left. A letter is added when it is worth at least as much as the letter
        ' to its right, otherwise it is subtracted. Example "xiv": v adds 5, i is less than 5 so
        ' it subtracts to 4, and x adds 10 for 14.
        For c1 = str.Length - 1 To 0 Step -1
            c3 = romanarabicList(str.Substring(c1, 1))
            If c2 <= c3 Then
                result += c3
            Else
                result -= c3
            End If
            c2 = c3
        Next
        Return result
    End Function

    ''' <summary>
    ''' アラビア数字の数値→ローマ数字に変換
    ''' </summary>
    Friend Function ArabicToRoman(val As Integer) As String
        Dim roman As New StringBuilder()
        ' Values outside 1 to 3999 skip the loop and give an empty string.
        Dim workval As Integer = val
        '=== 変換対象が正の整数で3999以下の場合
        If 0 < val AndAlso val <= 3999 Then
            '=== Keyの大きい方（左側）から順番に見ていく
            Dim k As Object
            ' Example 1994: 1000 gives m leaving 994, 900 gives cm leaving 94, 90 gives xc leaving
            ' 4, and 4 gives iv, for "mcmxciv". Keys whose quotient is zero append nothing.
            For Each k In key
                '=== 変換後の桁数
                Dim digit As Integer = workval \ k
                '=== 桁数分、アラビア数字に変換した文字を追加
                roman.Append(StringRepeat(arabicromanList(k), digit))
                '=== 変換対象を小さくする
                workval -= k * digit
            Next
        End If

        Return roman.ToString()
    End Function

    Private Function StringRepeat(str As String, cnt As Integer) As String
        Dim result As New StringBuilder()
        ' A count of zero or less appends nothing, so the result is empty.
        For i As Integer = 1 To cnt
            result.Append(str)
        Next
        Return result.ToString()
    End Function

    Private disposedValue As Boolean ' 重複する呼び出しを検出するには

    ' IDisposable
    Protected Overridable Sub Dispose(disposing As Boolean)
        ' Only the flag changes; the instance holds nothing to release.
        If Not Me.disposedValue Then
            If disposing Then
            End If
        End If
        Me.disposedValue = True
    End Sub

#Region " IDisposable Support "
    ' このコードは、破棄可能なパターンを正しく実装できるように Visual Basic によって追加されました。
    Public Sub Dispose() Implements IDisposable.Dispose
        ' このコードを変更しないでください。クリーンアップ コードを上の Dispose(disposing As Boolean) に記述します。
        Dispose(True)
    End Sub
#End Region

End Class
