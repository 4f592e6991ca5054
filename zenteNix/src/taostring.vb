' Lays out fixed-width text where width is the Shift_JIS byte count from LenB, so a full-width
' character counts 2 and a half-width one counts 1. StringSplit and StringLenBCut take text ByRef,
' return the head and leave the rest in the argument. The TextFormatting overloads, StringCut and
' StringsFormat loop on them until the rest is empty, padding heads with LeftAdjust or
' RightAdjust. Alongside are GDI+ measuring helpers, font builders that snap sizes to whole 96-dpi
' pixels and check names against a lazily filled font cache, and wrappers that create a
' taoromantrance for each call.
Imports VB = Microsoft.VisualBasic
Imports System
Imports System.Text
Imports System.Math
Imports System.Drawing
Imports System.Drawing.Text
Imports System.Windows.Forms
Public Module taostring

    ''' <summary>
    ''' FontNameSize falls back to the first entry when a requested family is not installed.
    ''' </summary>
    Dim m_defname() As String = New String() {"ＭＳ 明朝", "ＭＳ ゴシック"}
    ''' <summary>
    ''' Empty until the first font lookup or GetSystemFontList call. Once filled it is reused, and
    ''' only GetSystemFontList refreshes it.
    ''' </summary>
    Dim m_fontlist() As FontFamily = {}

    ''' <summary>
    ''' 文字列をsepで分割する(txtを書き換え)
    ''' </summary>
    ''' <param name="txt">分割する文字列</param>
    ''' <param name="sep">区切文字</param>
    ''' <returns>txtの左部分を返す
    ''' txt = "あいうえお"
    ''' txt2 = StringSplit(txt,"う")
    ''' txt2 = "あい" ,txt="えお"</returns>
    Public Function StringSplit(ByRef txt As String,
                                sep As String) As String
        Dim result, str0 As String
        Dim n, n0 As Integer
        str0 = txt
        n = txt.Length
        ' The search ignores case. When sep is not found, the whole text is returned and txt
        ' becomes empty, which lets callers loop until txt is empty. An empty sep is found at 0,
        ' giving an empty head and leaving txt as it was.
        n0 = txt.IndexOf(sep, StringComparison.OrdinalIgnoreCase)
        If n0 >= 0 AndAlso n0 < n Then
            txt = txt.Substring(n0 + sep.Length)
            str0 = str0.Substring(0, n0)
            result = str0
        Else
            txt = ""
            result = str0
        End If
        Return result
    End Function

    ''' <summary>
    ''' txtの左部分を調整する
    ''' </summary>
    Public Function TextFormatting(txt As String,
                                   sep As String,
                                   chrn As Integer,
                                   sepsep As String) As String
        ' Only the part before the first sep is adjusted: it is padded to chrn bytes when it fits,
        ' otherwise wrapped at sepsep by the three-argument overload. Without sep, the whole text
        ' is the head and sep is still appended after it.
        Dim lstr As String = StringSplit(txt, sep)
        If LenB(lstr) <= chrn Then
            lstr = LeftAdjust(lstr, chrn)
        Else
            lstr = TextFormatting(lstr, sepsep, chrn)
        End If
        Return lstr & sep & txt
    End Function

    ''' <param name="sep">区切文字</param>
    ''' <param name="chrn">文字数</param>
    Public Function TextFormatting(txt As String,
                                   sep As String,
                                   chrn As Integer) As String
        Dim result As String
        Dim lstr As String
        Dim lstr0 As String = txt
        Dim rstr, line As String
        rstr = ""
        lstr = txt
        ' Multi-line text is handled one line at a time. Only lines with sep after their first
        ' character go to the (txt, chrn, sep, topspn) overload, with no indent. Every line, the
        ' last included, ends in CRLF.
        If txt.IndexOf(vbCrLf) <> -1 Then
            Do Until lstr0 = ""
                line = StringSplit(lstr0, vbCrLf)
                If line.IndexOf(sep) > 0 Then
                    lstr = TextFormatting(line, chrn, sep, 0)
                Else
                    lstr = line
                End If
                rstr &= lstr & vbCrLf
            Loop
            result = rstr
        Else
            rstr = TextFormatting(txt, chrn, sep, 0)
            result = rstr
        End If
        Return result
    End Function

    Public Function TextChrNAddTopSp(txt As String,
                                     chrn As Integer,
                                     topspn As Integer) As String
        Dim lstr, rstr As String
        Dim pstr As String
        Dim t1 As String = txt
        ' Breaks txt into pieces of at most chrn bytes. Each piece after the first starts on a new
        ' line behind topspn spaces, which are not counted in chrn. Example "abcdefgh", chrn 3,
        ' topspn 2 gives "abc", CRLF, "  def", CRLF, "  gh".
        pstr = RepeatString(" ", topspn)
        lstr = StringLenBCut(t1, chrn)
        rstr = lstr
        If t1 <> "" Then
            rstr &= vbCrLf & pstr
        End If
        Do Until t1 = ""
            lstr = StringLenBCut(t1, chrn)
            rstr &= lstr
            If t1 <> "" Then
                rstr &= vbCrLf & pstr
            End If
        Loop
        Return rstr
    End Function

    Public Function TextFormatting(txt As String,
                                   sep As String,
                                   chrn As Integer,
                                   cutsep As String,
                                   topspn As Integer,
                                   Optional lastajdust As Boolean = True) As String
        Dim result As String = ""
        Dim lstr, rstr As String
        Dim pstr As String
        Dim n, n0, n1 As Integer
        Dim seplen As Integer

        ' txt must contain sep. lstr is the part before it, and rstr, which keeps sep, is appended
        ' unchanged to the last line; n1 is rstr's byte length. n0 is a character index, so a head
        ' of at most chrn characters stays on one line, padded to chrn bytes when lastajdust is
        ' set.
        n = 0
        seplen = LenB(sep)
        n0 = txt.IndexOf(sep)
        rstr = txt.Substring(n0)
        n1 = LenB(rstr)
        lstr = txt.Substring(0, n0)
        If n0 <= chrn Then
            If lastajdust Then
                result = LeftAdjust(lstr, chrn) & rstr
            Else
                result = lstr & rstr
            End If
            Return result
        End If
        ' Continuation lines start with topspn spaces.
        pstr = RepeatString(" ", topspn)
        Dim t1 As String
        t1 = lstr
        Do
            ' Searches backwards from n0 for cutsep. The break keeps cutsep at the start of the
            ' next line. When no cutsep lies after the start and left of n0, the first term is
            ' longer than a line: it takes the line whole and the break is at the next cutsep, or,
            ' with none after it, the rest of t1 (padded as a last line is) and rstr end the text.
            n = t1.LastIndexOf(cutsep, n0)
            If n <= 0 Then n = t1.IndexOf(cutsep, 1)
            If n < 0 Then Return result & If(lastajdust, LeftAdjust(t1, chrn), t1) & rstr
            lstr = t1.Substring(0, n)
            ' The limit for a line is chrn plus the byte length of the part from sep onward. A
            ' break found right of n0 is the one after an over-long first term and is taken.
            If lstr.Length < chrn + n1 OrElse n > n0 Then
                ' The line ends just before cutsep, so the rest, rstr2, starts with cutsep.
                result &= lstr
                Dim rstr2 As String = t1.Substring(n)
                ' If the rest plus the indent fits within chrn + n1 characters, it becomes the
                ' last line. It is padded to chrn + topspn bytes when lastajdust is set, and rstr
                ' follows it.
                If rstr2.Length + topspn <= (chrn + n1) Then
                    result &= vbCrLf
                    lstr = pstr & rstr2
                    If lastajdust Then
                        result &= LeftAdjust(lstr, chrn + topspn) & rstr
                    Else
                        result &= LeftAdjust(lstr, topspn) & rstr
                    End If
                    Return result
                End If
                ' Otherwise the rest starts a new indented line and is searched again from its end
                ' for the next break.
                result &= vbCrLf & pstr
                t1 = rstr2
                n0 = t1.Length
            Else
                ' The head was too long, so the search restarts just left of the cutsep found, to
                ' try an earlier break.
                n0 = n - 1
            End If
        Loop
    End Function

    Public Function TextFormatting(txt As String,
                                   chrn As Integer,
                                   sep As String,
                                   topspn As Integer) As String
        Dim result As String
        Dim lstr, rstr As String
        Dim pstr As String
        Dim t1 As String = txt
        Dim k As Integer
        k = LenB(t1)
        ' Without sep, the text is returned unchanged, except that an over-long text containing a
        ' space is retried with the space as sep.
        If t1.IndexOf(sep) < 0 Then
            If k > chrn AndAlso t1.IndexOf(" ") >= 0 Then
                ' When there is no sep but a space, the space is tried as the separator instead.
                t1 = TextFormatting(txt, chrn, " ", topspn)
            End If
            result = t1
            Return result
        End If
        pstr = RepeatString(" ", topspn)
        ' Splits at the first sep and trims the head. A head shorter than chrn bytes is padded to
        ' chrn, one of exactly chrn is kept, and the tail after sep is appended unchanged.
        lstr = StringSplit(t1, sep)
        lstr = lstr.Trim
        k = LenB(lstr)
        If k < chrn Then
            lstr = LeftAdjust(lstr, chrn)
        ElseIf k > chrn Then
            ' The first line takes at most chrn bytes, as k counts them, and lstr keeps the rest.
            rstr = StringLenBCut(lstr, chrn)
            rstr &= vbCrLf
            ' The rest of the head is added behind topspn spaces only when indent and rest
            ' together are shorter than chrn bytes. Otherwise the head is left as the first line
            ' and its CRLF.
            k = LenB(pstr & lstr)
            If k < chrn Then
                rstr &= pstr & lstr
            End If
            lstr = rstr
        End If
        result = lstr & sep & t1
        Return result
    End Function

    Public Function RepeatString(ByVal s As String,
                                 ByVal count As Integer) As String
        ' count must not be negative while s is non-empty, since s.Length * count is the builder's
        ' initial capacity. A count of zero gives an empty string.
        Dim sb As New StringBuilder(s.Length * count)
        For i As Integer = 0 To count - 1
            sb.Append(s)
        Next i
        Return sb.ToString()
    End Function

    ''' <summary>
    ''' sepが入った文字列で同じ単語は省略する
    ''' </summary>
    ''' <param name="txt">変更する文字列</param>
    ''' <param name="sep">区切り文字</param>
    ''' <returns>変更後の文字列を返す</returns>
    Public Function TextSameFormatting(txt As String,
                                       sep As String) As String
        Dim result As String = txt
        Dim s() As String = Split(txt, sep)
        Dim rstr As String = ""
        For i As Integer = 0 To s.Length - 1
            Dim str As String = s(i)
            If str <> "" Then
                ' n counts str as a substring of the whole text, not as a whole item, so in "ab,a"
                ' the item "a" gets n = 2. Later equal items are blanked, so a repeated word is
                ' written once with its count.
                Dim n As Integer = WordCount(result, str)
                If n > 1 Then
                    rstr &= str & " * " & n.ToString() & sep
                    For j As Integer = i To s.Length - 1
                        If String.Equals(str, s(j)) Then
                            s(j) = ""
                        End If
                    Next
                Else
                    rstr &= str & sep
                End If
            End If
        Next
        ' Example "a,b,a" with sep ",": a occurs twice, giving "a * 2," and blanking the third
        ' item. b gives "b,", and the trailing sep is then removed for "a * 2,b".
        rstr = LastWordRemove(rstr, sep)
        Return Trim(rstr)
    End Function

    Public Function LastWordRemove(txt As String,
                                   word As String) As String
        Dim result As String
        Dim n As Integer = txt.LastIndexOf(word)
        ' Cuts from the last occurrence of word to the end. An occurrence only at index 0, or none
        ' at all, leaves txt unchanged. Example "a,b," with "," gives "a,b".
        If n > 0 Then
            result = txt.Remove(n)
        Else
            result = txt
        End If
        Return result
    End Function

    Public Function WordCount(s As String,
                              word As String) As Integer
        Dim s2 As String = Replace(s, word, "")
        Dim a, b As Integer
        a = word.Length()
        b = s2.Length
        ' Each removed occurrence shortens the text by word's length, so the length difference
        ' divided by that length is the count; word must be non-empty. Example "abab" with "ab"
        ' gives (4 - 0) \ 2 = 2.
        Return (s.Length - b) \ a
    End Function

    ''' <summary>
    ''' charcのcの数を返す
    ''' </summary>
    Public Function CountChar(s As String, c As Char) As Integer
        Return s.Length - s.Replace(c.ToString(), "").Length
    End Function

    ''' <summary>
    '''    文字列の最初からnLenバイトまでを返す
    ''' </summary>
    ''' <param name="txt">文字列</param>
    ''' <param name="nLen">move部分(Byte)</param>
    ''' <returns>Stringを返す</returns>
    ''' <remarks>対象文字列str,txtを直接変更
    ''' Str  : Moveした部分(Left側)
    ''' txt : 残りの部分(Right側)
    ''' nLen: Moveバイト数</remarks>
    Public Function StringLenBCut(ByRef txt As String,
                                  nLen As Integer) As String
        Dim result As String
        Dim t1 As String = txt
        Dim n As Integer
        ' Text already within nLen bytes is returned whole, and txt becomes empty.
        n = LenB(txt)
        If n <= nLen Then
            txt = ""
            result = t1
            Return result
        End If
        Dim sjis As Encoding = Encoding.GetEncoding("Shift_JIS")
        Dim bts As Byte() = sjis.GetBytes(txt)
        Dim str As String = sjis.GetString(bts, 0, nLen)
        ' The first nLen bytes are decoded. When the decoded head ends in a null character or "・",
        ' it is decoded again from one byte fewer. txt then drops as many characters as the head
        ' holds. Example "あいう" with nLen 4: 6 bytes, head "あい", txt "う".
        If str.EndsWith(vbNullChar) Or str.EndsWith("・") Then
            str = sjis.GetString(bts, 0, nLen - 1)
        End If
        n = str.Length
        txt = txt.Substring(n)
        result = str
        Return result
    End Function

    ''' <summary>
    ''' 文字列を指定行数までに切り詰める
    ''' </summary>
    ''' <param name="txt">文字列</param>
    ''' <param name="lines">行数</param>
    ''' <returns>lines行以上の文字列の場合はlines行までの文字列を返す</returns>
    Public Function StringLinesCut(txt As String,
                                  lines As Integer) As String
        Dim result As String
        Dim s() As String = Split(txt, vbCrLf)
        If s.Length <= lines Then
            result = txt
        Else
            ReDim Preserve s(lines - 1)
            result = Join(s, vbCrLf)
        End If
        Return result
    End Function

    Public Function StringCut(txt As String,
                              nLen As Integer,
                              sep As String) As String
        Dim result, lstr0, lstr, rstr As String
        Dim n As Integer
        ' Multi-line text is cut line by line through the array overload.
        If txt.IndexOf(vbCrLf) >= 0 Then
            Dim s() As String = Split(txt, vbCrLf)
            StringCut(s, nLen, sep)
            result = Join(s, vbCrLf)
        Else
            lstr0 = txt
            If LenB(txt) <= nLen Then
                ' 文字数が変換文字数と等しいかまたは小さい場合
                result = lstr0
            Else
                ' 文字数が変換文字数より大きい場合
                n = lstr0.LastIndexOf(sep)
                ' Without sep, only the first nLen bytes are returned.
                If n = -1 Then
                    ' sepが含まれていない場合
                    lstr0 = StringLenBCut(lstr0, nLen)
                    result = lstr0
                Else
                    ' Each committed head ends in CRLF, and the rest begins with sep. Example
                    ' "aaa,bbb,ccc", nLen 7, sep ",": the last "," gives head "aaa,bbb" of 7
                    ' bytes, and the rest ",ccc" fits, so the result is "aaa,bbb", CRLF, ",ccc".
                    Do        ' 区切り文字列が含まれる場合
                        ' A rest with no sep after its start is cut at nLen bytes, as a line without sep is.
                        If n <= 0 Then result = rstr & StringLenBCut(lstr0, nLen) : Exit Do
                        lstr = lstr0.Substring(0, n)
                        If LenB(lstr) <= nLen Then
                            rstr &= lstr & vbCrLf
                            lstr0 = lstr0.Substring(n)
                            If LenB(lstr0) <= nLen Then
                                rstr &= lstr0
                                result = rstr
                                Exit Do
                            End If
                            n = lstr0.LastIndexOf(sep)
                        Else
                            ' Searches further left for a sep that ends before this one.
                            n = lstr0.LastIndexOf(sep, n - 1)
                        End If
                    Loop
                End If
            End If
        End If
        Return result
    End Function

    Public Sub StringCut(ByRef txt() As String,
                         nLen As Integer,
                         sep As String)
        ' Each element is replaced in place with its cut form.
        Dim n As Integer = txt.Length - 1
        For i As Integer = 0 To n
            txt(i) = StringCut(txt(i), nLen, sep)
        Next
    End Sub
    ''' <summary>
    ''' Shift_JIS(コードページ932)でのバイト数を返す
    ''' </summary>
    ''' <param name="str">文字列</param>
    ''' <returns>Integer:バイト数</returns>
    ''' <remarks>全角を2byteとしたバイト数を返す</remarks>
    Public Function LenB(ByVal str As String) As Integer
        ' Code page 932 encodes ASCII and half-width katakana in one byte and full-width
        ' characters in two, so "aあ" gives 3.
        Dim sjis As Encoding = Encoding.GetEncoding(932)
        Dim n As Integer = sjis.GetByteCount(str)
        Return n
    End Function

    Public Function LenB2(ByVal text As String,
                          ByRef HalfWidth As Integer,
                          ByRef FullWidth As Integer) As Integer

        Dim n As Integer
        ' 返り値変数の初期化
        Dim iHalfWidth As Integer = 0
        Dim iFullWidth As Integer = 0

        ' 半角文字数と全角文字数を求める
        For i As Integer = 1 To text.Length
            ' Every character raises exactly one of the two counts, so the return value equals
            ' text.Length. The split into half and full width comes back through the ByRef
            ' arguments, and any character outside the listed ranges counts as half width.
            Select Case AscW(text(i - 1))
                Case &HFF61 To &HFF9F   '半角カナ
                    iHalfWidth = iHalfWidth + 1
                Case &H3001 To &H303F  '全角記号
                    iFullWidth = iFullWidth + 1
                Case &H4E00 To &H9FFF  '全角一般漢字。Shift_jis-2004第一面だと4CFF以下
                    iFullWidth = iFullWidth + 1
                Case &HFF01 To &HFF60 '全角英数
                    iFullWidth = iFullWidth + 1
                Case Else   '半角記号と英数字と拡張半角Unicodeマッピング
                    iHalfWidth = iHalfWidth + 1
            End Select
        Next

        ' 返り値の設定
        HalfWidth = iHalfWidth
        FullWidth = iFullWidth
        n = iHalfWidth + iFullWidth

        Return n
    End Function

    ''' <summary>
    ''' テキストのサイズを返す
    ''' </summary>
    ''' <param name="text">計算対象テキスト</param>
    ''' <param name="fn">計算対象フォント</param>
    ''' <param name="obj">計算対象スコープ</param>
    ''' <returns>サイズの構造体を返す</returns>
    Public Function TextSize(text As String,
                             fn As Font,
                             obj As PictureBox,
                             unit As System.Drawing.GraphicsUnit,
                             Optional ByVal scale As Single = 1) As SizeF
        Try
            ' A Graphics is made from the PictureBox, and the font is rebuilt from fn's name and
            ' size only, so fn's style is not measured. Both are disposed before the size is
            ' scaled.
            Dim grfx As Graphics = obj.CreateGraphics()
            grfx.PageUnit = unit
            Dim sizefs As SizeF
            Dim font As System.Drawing.Font = New System.Drawing.Font(fn.Name, fn.Size)
            sizefs = grfx.MeasureString(text, font)
            grfx.Dispose()
            font.Dispose()
            sizefs.Width = sizefs.Width * scale
            sizefs.Height = sizefs.Height * scale
            Return sizefs
        Catch ex As Exception
            ' After the message, the function ends without a Return, so the caller gets an empty
            ' SizeF.
            MsgBox(ex.Message)
        End Try

    End Function

    ''' <summary>
    ''' 現在の設定されているフォントでの単位幅を返す
    ''' </summary>
    Public Function TextWidth(text As String,
                              fn As Font,
                              grfx As Graphics) As Single

        ' Sets the caller's Graphics to millimetres as a side effect, so the width is in
        ' millimetres.
        grfx.PageUnit = GraphicsUnit.Millimeter
        Return grfx.MeasureString(text, fn).Width
    End Function

    Public Function TextWidthCut(text As String,
                                 width As Single,
                                 fn As Font,
                                 grfx As Graphics) As String
        Dim txt As String
        Dim ks As Single = TextWidth(text, fn, grfx)
        ' Text narrower than width minus 2 is returned as is. Comparisons go through
        ' SingleCompare, where a result of zero or less is taken as fitting.
        If SingleCompare(ks, (width - 2)) <= 0 Then
            Return text
        End If
        txt = text
        Dim n, edj As Integer
        Dim lstr, t1 As String
        Dim s2 As Single
        n = LenB(txt)
        s2 = width / ks
        ' The first guess of bytes per line scales the byte count by width over measured width: 40
        ' bytes measuring 80 in a width of 50 gives edj = 25.
        edj = (CType((n * s2), Integer))
        t1 = ""
        Do
            lstr = StringLenBCut(txt, edj)
            ks = TextWidth(lstr, fn, grfx)
            ' A piece that fits is kept, and the rest is tried at the same edj. A piece that is
            ' too wide is put back, and edj shrinks by one byte.
            If SingleCompare(ks, width) <= 0 Then
                t1 &= lstr
                If txt <> "" Then
                    t1 &= vbCrLf
                    ks = TextWidth(txt, fn, grfx)
                    If SingleCompare(ks, width) > 0 Then
                        Continue Do
                    Else
                        t1 &= txt
                        Return t1
                    End If
                Else
                    Return t1
                End If
            Else
                edj = edj - 1
                txt = lstr & txt
            End If
        Loop
    End Function

    ''' <summary>
    ''' 半角スペースを除き半角に変換した両文字列が一致するかの判定
    ''' </summary>
    Public Function StringEquals(s1 As String,
                                 s2 As String) As Boolean
        ' An empty argument gives False, even when both are empty. Half-width spaces are removed
        ' before narrowing, so a full-width space survives as a half-width one; "ＡＢ Ｃ" equals
        ' "abc".
        If s1 <> "" AndAlso s2 <> "" Then
            s1 = StringSpaceDelHankaku(s1)
            s2 = StringSpaceDelHankaku(s2)
            If s1.Equals(s2, StringComparison.CurrentCultureIgnoreCase) Then
                Return True
            End If
        End If
        Return False
    End Function

    ''' <summary>
    ''' 半角スペースを除き半角文字に変換して返す
    ''' </summary>
    Public Function StringSpaceDelHankaku(s As String) As String
        Return Zenkaku2Hankaku(Replace(s, " ", "", 1, -1, CompareMethod.Text))
    End Function

    Public Function Zenkaku2Hankaku(s As String) As String
        Return StrConv(s, vbNarrow)
    End Function

    Public Function Hankaku2Zenkaku(s As String) As String
        Return StrConv(s, vbWide)
    End Function

    Public Function FontSize25(fontsize As Single) As Single
        ' Rounds the point size down to a whole number of 96-dpi pixels: 11 pt is 14.67 px,
        ' floored to 14, which converts back to 10.5 pt.
        Return CSng(Math.Floor(fontsize * 96 / 72)) * 72 / 96
    End Function

    Friend Function GetSystemFontList() As FontFamily()
        Dim InstalledFontColl As New Drawing.Text.InstalledFontCollection()
        m_fontlist = InstalledFontColl.Families()
        Return m_fontlist
    End Function

    Public Function SystemFontNameExist(familyname As String) As Boolean
        ' Fills the cache on first use; names compare case-insensitively.
        If m_fontlist.Length = 0 Then GetSystemFontList()
        For Each fnt As FontFamily In m_fontlist
            If String.Compare(fnt.Name, familyname, True) = 0 Then
                Return True
            End If
        Next
        Return False
    End Function

    Public Function FontStyleExist(familyname As String,
                                   fstyle As Drawing.FontStyle) As Boolean
        If m_fontlist.Length = 0 Then GetSystemFontList()
        For Each fnt As FontFamily In m_fontlist
            If String.Compare(fnt.Name, familyname, True) = 0 Then
                ' True when any cached family of that name supports the style.
                If fnt.IsStyleAvailable(fstyle) Then Return True
            End If
        Next
        Return False
    End Function

    Public Function MSGothicFont(size As Single) As Font
        Dim fs As Single = FontSize25(size)
        Return New Font("ＭＳ ゴシック", fs)
    End Function

    Public Function MSGothicFont(size As Single, fstyle As Drawing.FontStyle) As Font
        Dim fs As Single = FontSize25(size)
        Return New Font("ＭＳ ゴシック", fs, fstyle)
    End Function

    Public Function MSMintyouFont(size As Single) As Font
        Dim fs As Single = FontSize25(size)
        Return New Font("ＭＳ 明朝", fs)
    End Function

    Public Function MSMintyouFont(size As Single, fstyle As Drawing.FontStyle) As Font
        Dim fs As Single = FontSize25(size)
        Return New Font("ＭＳ 明朝", fs, fstyle)
    End Function

    Public Function FontNameSize(familyname As String, size As Single) As Font
        Dim fs As Single = FontSize25(size)
        Dim name As String = familyname
        ' The size is snapped by FontSize25, and an uninstalled family falls back to m_defname(0).
        If Not SystemFontNameExist(name) Then
            name = m_defname(0)
        End If
        Return New Font(name, fs)
    End Function

    Public Function FontSizeChange(fnt As Font, size As Single) As Font
        Dim fs As Single = FontSize25(size)
        ' Keeps family and style. The caller owns the new Font, and the old one is not disposed.
        Return New Font(fnt.FontFamily, fs, fnt.Style)
    End Function

    Public Function FontStyleChange(fnt As Font,
                                    newstyle As FontStyle) As Font
        Return New Font(fnt, newstyle)
    End Function

    Public Function FontStyleAdd(fnt As Font,
                                 addstyle As FontStyle) As Font
        ' Style flags are combined with Or, so styles already on fnt stay set.
        Return New Font(fnt, fnt.style Or addstyle)
    End Function

    Public Function FontStyleRemove(fnt As Font,
                                    removestyle As FontStyle) As Font
        ' And Not clears only the given flags and keeps the rest.
        Return New Font(fnt, fnt.style And Not removestyle)
    End Function

    Public Function ArabicToRoman(val As Integer) As String
        Dim result As String
        ' A lowercase converter is created and disposed for each call.
        Dim rmtrans As New taoromantrance
        result = rmtrans.ArabicToRoman(val)
        rmtrans.Dispose()
        Return result
    End Function

    Public Function ArabicToRoman(val As Integer,
                                  Lcase As Boolean) As String
        Dim result As String
        Dim rmtrans As New taoromantrance(Lcase)
        result = rmtrans.ArabicToRoman(val)
        rmtrans.Dispose()
        Return result
    End Function

    Public Function RomanToArabic(str As String) As Integer
        ' Input is lowercased to match the lowercase table of the default converter, so "XIV" and
        ' "xiv" both give 14.
        Dim s As String = LCase(str)
        Dim val As Integer
        Dim rmnum As New taoromantrance
        val = rmnum.RomanToArabic(s)
        rmnum.Dispose()
        Return val
    End Function

    Public Function StringsFormat(txt As String,
                                  sep As String,
                                  chrn As Integer,
                                  topspn As Integer,
                                  sepsep As String) As String
        Dim s() As String = Split(txt, vbCrLf)
        Dim str1, str2 As String
        Dim i1, i2 As Integer
        Dim n As Integer
        For i As Integer = 0 To s.Length - 1
            str1 = s(i)
            ' str1 becomes the tail after StringSplit, so i1 records where sep stood, and the
            ' ElseIf branch reads the original line again from s(i).
            i1 = str1.IndexOf(sep)
            str2 = StringSplit(str1, sep)
            str2 = RTrim(str2)
            n = LenB(str2)
            i2 = str2.IndexOf(sepsep)
            ' A head longer than chrn bytes with sepsep after its first character is wrapped at
            ' sepsep, and multi-line output goes through StringsFormat again.
            If n > chrn AndAlso i2 > 0 Then
                Dim s2 As String = TextFormatting(str2, chrn, sepsep, topspn)
                If s2.IndexOf(vbCrLf) > 0 Then
                    s2 = StringsFormat(s2, sep, chrn, topspn, sepsep)
                End If
                ' sep and the text after it follow the last line, as in the branch below.
                If i1 > 0 Then s2 &= sep & str1
                s(i) = s2
            ElseIf i1 > 0 Then
                str1 = s(i)
                str2 = StringSplit(str1, sep)
                str2 = LeftAdjust(RTrim(str2), chrn)
                s(i) = str2 & sep & str1
            End If
        Next
        Return Join(s, vbCrLf)
    End Function

    Public Function AdjustProcess(txt() As String,         '置き換え文字列
                                  chrn() As Integer,        '桁数
                                  align() As Integer,       '置き換え方法
                                  maxn As Integer          'グリットのwidth
                                 ) As String()
        Dim n1 As Integer = txt.Length - 1
        Dim result(n1) As String
        Dim s(), str1, str9 As String
        Dim p, p1, i, nc, pw As Integer
        p = 0
        nc = chrn.Length - 1
        ' The column count comes from the first row, so every row needs at least as many fields,
        ' and align needs an entry for each column but the last.
        s = Split(txt(0), ",")
        p1 = s.Length - 1
        For i = 0 To nc
            p += chrn(i)
        Next
        ' p is the total of all widths and also the indent of wrapped lines; pw is what remains of
        ' maxn for the last column.
        pw = maxn - p
        str9 = ""
        ' When chrn has one entry per column, the last width is written as spaces before the last
        ' column's text.
        If nc = p1 Then
            If chrn(nc) > 0 Then str9 = RepeatString(" ", chrn(nc))
        End If
        For n As Integer = 0 To n1
            s = Split(txt(n), ",")
            For i = 0 To p1 - 1
                Select Case align(i)
                    Case 0 : str1 = LeftAdjust(s(i), chrn(i))
                    Case Else : str1 = RightAdjust(s(i), chrn(i))
                End Select
                result(n) &= str1
            Next
            str1 = s(p1)
            ' Example chrn {4, 6, 3}, align {0, 0}, maxn 30, row "a,b,c": p = 13 and pw = 17,
            ' giving "a   " & "b     " & "   " & "c". Any part of c beyond 17 bytes continues on
            ' new lines behind 13 spaces.
            str1 = TextChrNAddTopSp(str1, pw, p)
            result(n) &= str9 & str1
        Next
        Return result
    End Function

    ''' <summary>
    ''' 右調整文字列を返す
    ''' </summary>
    ''' <param name="str">元の文字列</param>
    ''' <param name="chrn">文字数</param>
    ''' <returns>文字列を返す</returns>
    Public Function RightAdjust(str As String,
                                chrn As Integer) As String
        ' An empty string becomes one space so it still pads to chrn bytes, and wider text is
        ' returned untruncated. Example "あ" with chrn 5 gives three spaces then "あ".
        If str = "" Then
            str = " "
        End If
        Dim result As String
        Dim padn As Integer = PadParaN(str, chrn)
        If padn > 0 Then
            result = " ".PadRight(padn) & str
        Else
            result = str
        End If
        Return result
    End Function

    Public Function RightAdjust(s() As String,
                                chrn() As Integer) As String()
        Dim n, padn As Integer
        Dim rstr, s0 As String
        Dim s1() As String
        For n = 0 To s.Length - 1
            s1 = Split(s(n), ",")
            For i As Integer = 0 To s1.Length - 1
                ' Each comma field of each row is left-padded to its chrn width, so chrn needs an
                ' entry per field. The array is changed in place and also returned.
                padn = PadParaN(s1(i), chrn(i))
                If padn > 0 Then
                    rstr = " "
                    s0 = rstr.PadRight(padn)
                    s1(i) = s0 & s1(i)
                End If
            Next
            s(n) = Join(s1, ",")
        Next
        Return s
    End Function

    ''' <summary>
    ''' 左調整文字列を返す
    ''' </summary>
    ''' <param name="str">元の文字列</param>
    ''' <param name="chrn">変換する文字数</param>
    ''' <returns>文字列を返す</returns>
    Public Function LeftAdjust(str As String,
                               chrn As Integer) As String
        ' Works like RightAdjust with the spaces on the right: "ab" with chrn 5 gives "ab   ".
        If str = "" Then
            str = " "
        End If
        Dim result As String
        Dim padn As Integer = PadParaN(str, chrn)
        If padn > 0 Then
            Dim s As String = " "
            s = str & s.PadRight(padn)
            result = s
        Else
            result = str
        End If
        Return result
    End Function

    ''' <summary>
    ''' 中央添字の文字列を返す
    ''' </summary>
    ''' <param name="str">置き換え文字列</param>
    ''' <param name="chrn">変換文字数</param>
    ''' <returns>文字列を返す</returns>
    Public Function CenterAdjust(str As String,
                                 chrn As Integer) As String
        Dim n, k, kp As Integer

        n = LenB(str)
        ' 調整する文字数
        k = chrn - n
        ' The left side gets the smaller half of the spare bytes: "あ" with chrn 7 leaves 5, two
        ' spaces left and three right. Text wider than chrn is returned as is, and an empty string
        ' is not replaced by a space.
        kp = (k \ 2)
        ' 1の場合
        Dim s1 As String = ""
        If kp > 0 Then s1 = RepeatString(" ", kp)
        s1 &= str
        ' 2の場合
        kp = k - kp
        If kp > 0 Then s1 &= RepeatString(" ", kp)
        Return s1
    End Function

    Public Function LeftRightAdjust(lstr As String,
                                    rstr As String,
                                    chrn As Integer) As String
        Dim n As Integer = LenB(rstr)
        ' Pads lstr so that lstr and rstr together reach chrn bytes: "ab", "12", chrn 8 gives "ab
        ' 12".
        Dim m As Integer = chrn - n
        Return LeftAdjust(lstr, m) & rstr
    End Function

    Public Function PadParaN(str As String,
                             chrn As Integer) As Integer
        Dim n As Integer = LenB(str)
        ' Negative when str is wider than chrn bytes; callers then add no padding.
        Return chrn - n
    End Function

    Public Function BetweenString(s As String,
                                  mark1 As String,
                                  mark2 As String) As String
        Dim p, n1 As Integer
        p = s.IndexOf(mark1)
        If p = -1 Then
            Return s
        End If
        Dim txt, txt1 As String
        ' mark1 is taken as one character wide, since the text starts at p + 1, and mark2 must
        ' follow it. Example "x[abc]y" with "[" and "]" gives "abc".
        txt = s.Substring(p + 1)
        n1 = txt.IndexOf(mark2)
        txt1 = txt.Substring(0, n1)
        Return txt1
    End Function
End Module
