Option Compare Text
Imports System.IO
Imports System.Text

''' <summary>
''' INIファイル（[セクション] と キー=値 の行）の読み書き。kernel32 を使わず、ファイルを直接読み書きする。
''' ファイルは Shift-JIS。ファイル引数が "" または省略の時は New で指定したファイルを使う。
''' セクション名・キー名は大文字小文字を区別しない。呼び出しごとにファイルを読み直すので、
''' 他から書き換えられた内容もそのまま反映される。
''' </summary>
Public Class clsIniProf
    Implements IDisposable

    Private m_inifile As String = ""
    ''' <summary>
    ''' Shared and ReadOnly, so one encoding object serves every instance and every read and write
    ''' in this class.
    ''' </summary>
    Private Shared ReadOnly m_encoding As Encoding = Encoding.GetEncoding(932)

    ''' <summary>
    ''' The path is only stored. A missing file is not an error: reads then find no lines, and the
    ''' first write creates it.
    ''' </summary>
    Public Sub New(ByVal inifile As String)
        m_inifile = inifile
    End Sub

    ''' <summary>
    ''' 値の読込み（キーが無い時は既定値）
    ''' </summary>
    Public Function GetIniString(ByVal section As String, ByVal key As String,
                                 Optional ByVal def As String = "", Optional ByVal filename As String = "") As String
        Dim lines As List(Of String) = ReadLines(FileNameSet(filename))
        Dim i As Integer = KeyLine(lines, section, key)
        ' def is returned only when the key line is absent. A key that is present with an empty
        ' value returns "", not def.
        If i < 0 Then Return def
        Return LineValue(lines(i))
    End Function

    ''' <summary>
    ''' 整数値の読込み（キーが無い時、数値でない時は既定値）
    ''' </summary>
    Public Function GetIniInteger(ByVal section As String, ByVal key As String,
                                  ByVal def As Integer, Optional ByVal filename As String = "") As Integer
        Dim s As String = GetIniString(section, key, "", filename)
        Dim n As Integer
        ' Text that is not a whole number, such as "12.5", "" or a value beyond the Integer range,
        ' gives def.
        If Integer.TryParse(s, n) Then Return n
        Return def
    End Function

    ''' <summary>
    ''' 値の書込み（セクション・キーが無ければ追加）
    ''' </summary>
    Public Sub WriteIniString(ByVal section As String, ByVal key As String,
                              ByVal value As String, Optional ByVal filename As String = "")
        Dim fname As String = FileNameSet(filename)
        Dim lines As List(Of String) = ReadLines(fname)
        ' The value is written as given. Surrounding quotes or spaces in it are stripped again
        ' when LineValue reads it back.
        Dim newline As String = key & "=" & value
        Dim i As Integer = KeyLine(lines, section, key)
        ' The whole line is replaced, so its old spacing around "=" is lost.
        If i >= 0 Then
            lines(i) = newline
        Else
            Dim s As Integer = SectionLine(lines, section)
            If s < 0 Then
                ' A new section goes at the very end of the file, with no blank line before it.
                lines.Add("[" & section & "]")
                lines.Add(newline)
            Else
                ' セクション内の最後の空でない行の次に追加
                Dim e As Integer = SectionEnd(lines, s)
                Dim ins As Integer = e
                ' For example, with "[A]", "a=1", "", "[B]": s=0 and e=3. ins steps back to 2
                ' because lines(2) is blank, then stops at the non-blank "a=1". So "b=2" lands
                ' before the blank line. The ins - 1 > s test stops at the header, so an empty
                ' section gets the key right after it.
                Do While ins - 1 > s AndAlso lines(ins - 1).Trim = ""
                    ins -= 1
                Loop
                lines.Insert(ins, newline)
            End If
        End If
        ' Every write rewrites the whole file, ending each line with CRLF.
        WriteLines(fname, lines)
    End Sub

    ''' <summary>
    ''' キーの削除
    ''' </summary>
    Public Sub IniKeyDel(ByVal section As String, ByVal key As String, Optional ByVal filename As String = "")
        Dim fname As String = FileNameSet(filename)
        Dim lines As List(Of String) = ReadLines(fname)
        Dim i As Integer = KeyLine(lines, section, key)
        If i < 0 Then Exit Sub
        ' Only the first matching line is removed. A later duplicate of the key then becomes the
        ' one found.
        lines.RemoveAt(i)
        WriteLines(fname, lines)
    End Sub

    ''' <summary>
    ''' セクションとそのキーを全て削除
    ''' </summary>
    Public Sub IniSectionKeyDel(ByVal section As String, Optional ByVal filename As String = "")
        Dim fname As String = FileNameSet(filename)
        Dim lines As List(Of String) = ReadLines(fname)
        Dim s As Integer = SectionLine(lines, section)
        If s < 0 Then Exit Sub
        Dim e As Integer = SectionEnd(lines, s)
        ' The range runs from the header up to the next header, not including it, so comments and
        ' blank lines inside the section go too.
        lines.RemoveRange(s, e - s)
        WriteLines(fname, lines)
    End Sub

    Public Function IsSection(ByVal section As String, Optional ByVal filename As String = "") As Boolean
        Return SectionLine(ReadLines(FileNameSet(filename)), section) >= 0
    End Function

    Public Function IsKeyName(ByVal section As String, ByVal key As String, Optional ByVal filename As String = "") As Boolean
        Return KeyLine(ReadLines(FileNameSet(filename)), section, key) >= 0
    End Function

    ''' <summary>
    ''' セクション内で値が一致する最初のキーの番号（1から）。無い時は0
    ''' </summary>
    Public Function IsValue(ByVal section As String, ByVal value As String, Optional ByVal filename As String = "") As Integer
        Dim vals() As String = GetSecsionDataes(section, filename)
        ' The "=" here also follows Option Compare Text, so values match regardless of case. The
        ' result counts key lines only, starting from 1.
        For i As Integer = 0 To vals.Length - 1
            If vals(i) = value Then Return i + 1
        Next
        Return 0
    End Function

    ''' <summary>
    ''' セクション内の全ての値（キーの順）
    ''' </summary>
    Public Function GetSecsionDataes(ByVal section As String, Optional ByVal filename As String = "") As String()
        Dim lines As List(Of String) = ReadLines(FileNameSet(filename))
        Dim rtn As New List(Of String)
        For Each i As Integer In SectionKeyLines(lines, section)
            rtn.Add(LineValue(lines(i)))
        Next
        Return rtn.ToArray
    End Function

    ''' <summary>
    ''' セクション内の全てのキー名
    ''' </summary>
    Public Function GetIniKeyNames(ByVal section As String, Optional ByVal filename As String = "") As String()
        Dim lines As List(Of String) = ReadLines(FileNameSet(filename))
        Dim rtn As New List(Of String)
        For Each i As Integer In SectionKeyLines(lines, section)
            rtn.Add(LineKey(lines(i)))
        Next
        Return rtn.ToArray
    End Function

    ''' <summary>
    ''' As the Default property, it allows reading with ini(section, key), using "" as the default
    ''' and the file given to New.
    ''' </summary>
    Default Public ReadOnly Property Item(ByVal section As String, ByVal key As String) As String
        Get
            Return GetIniString(section, key, "", "")
        End Get
    End Property

#Region "ファイル操作"
    Private Function FileNameSet(ByVal filename As String) As String
        ' Both Nothing and "" fall back to the file given to New.
        If filename Is Nothing OrElse filename = "" Then Return m_inifile
        Return filename
    End Function

    Private Shared Function ReadLines(ByVal filename As String) As List(Of String)
        ' Empty and missing paths both give an empty list, so readers return their defaults and
        ' writers start from nothing.
        If filename = "" OrElse Not File.Exists(filename) Then Return New List(Of String)
        Return New List(Of String)(File.ReadAllLines(filename, m_encoding))
    End Function

    Private Shared Sub WriteLines(ByVal filename As String, ByVal lines As List(Of String))
        Dim s As String = ""
        ' An empty list writes an empty file. Otherwise the last line also gets a trailing CRLF.
        If lines.Count > 0 Then s = String.Join(vbCrLf, lines.ToArray) & vbCrLf
        File.WriteAllText(filename, s, m_encoding)
    End Sub

    ''' <summary>
    ''' name is set only when True is returned. "[ A ]" gives "A", and "[a] x" is not a section
    ''' line.
    ''' </summary>
    Private Shared Function IsSectionLine(ByVal line As String, ByRef name As String) As Boolean
        Dim t As String = line.Trim
        If t.StartsWith("[") AndAlso t.EndsWith("]") Then
            name = t.Substring(1, t.Length - 2).Trim
            Return True
        End If
        Return False
    End Function

    Private Shared Function SectionLine(ByVal lines As List(Of String), ByVal section As String) As Integer
        Dim name As String = ""
        For i As Integer = 0 To lines.Count - 1
            ' name may keep a stale value from an earlier line, but it is only compared when
            ' IsSectionLine has just set it.
            If IsSectionLine(lines(i), name) AndAlso name = section.Trim Then Return i
        Next
        Return -1
    End Function

    ''' <summary>
    ''' 次のセクションの行番号（無ければ行数）
    ''' </summary>
    Private Shared Function SectionEnd(ByVal lines As List(Of String), ByVal s As Integer) As Integer
        Dim name As String = ""
        ' The scan starts after the header itself. This is why s must point at a header line.
        For i As Integer = s + 1 To lines.Count - 1
            If IsSectionLine(lines(i), name) Then Return i
        Next
        Return lines.Count
    End Function

    ''' <summary>
    ''' セクション内のキー行（注釈・キーの無い行は除く）
    ''' </summary>
    Private Shared Function SectionKeyLines(ByVal lines As List(Of String), ByVal section As String) As List(Of Integer)
        Dim rtn As New List(Of Integer)
        Dim s As Integer = SectionLine(lines, section)
        If s < 0 Then Return rtn
        Dim e As Integer = SectionEnd(lines, s)
        For i As Integer = s + 1 To e - 1
            ' Comment lines, blank lines and lines with no key are skipped, so indexes stay those
            ' of the full line list.
            If LineKey(lines(i)) <> "" Then rtn.Add(i)
        Next
        Return rtn
    End Function

    Private Shared Function KeyLine(ByVal lines As List(Of String), ByVal section As String, ByVal key As String) As Integer
        For Each i As Integer In SectionKeyLines(lines, section)
            ' When a key appears twice in a section, the first one wins.
            If LineKey(lines(i)) = key.Trim Then Return i
        Next
        Return -1
    End Function

    Private Shared Function LineKey(ByVal line As String) As String
        ' Only ";" marks a comment. A line such as "#a=1" still counts as key "#a".
        If line.TrimStart.StartsWith(";") Then Return ""
        Dim p As Integer = line.IndexOf("="c)
        ' p = -1 means there is no "=". p = 0 means a line starting with "=", which has no key
        ' either.
        If p <= 0 Then Return ""
        Return line.Substring(0, p).Trim
    End Function

    Private Shared Function LineValue(ByVal line As String) As String
        Dim p As Integer = line.IndexOf("="c)
        ' Callers pass only key lines, so p is at least 1. Splitting at the first "=" makes
        ' "a=b=c" give "b=c".
        Dim v As String = line.Substring(p + 1).Trim
        ' 前後の引用符は外す
        If v.Length >= 2 AndAlso v.StartsWith("""") AndAlso v.EndsWith("""") Then v = v.Substring(1, v.Length - 2)
        Return v
    End Function
#End Region

#Region "IDisposable Support"
    Public Sub Dispose() Implements IDisposable.Dispose
        ' No resources are held. Dispose only suppresses finalization, and the instance stays
        ' usable afterwards.
        GC.SuppressFinalize(Me)
    End Sub
#End Region

End Class
