' Regular-expression helpers that search text, or whole Shift_JIS files, and either return the
' non-empty matches trimmed and joined by CRLF, or delete the matches. FileSearch and SecsionData
' read the file into a string and pass it to the text searches. The three-argument TextSearch runs
' a search and then removes matches from its result. Every search uses m_opt, so ^ and $ work per
' line and letters match in any case. Each search call also replaces the shared m_matches.
Imports System
Imports System.IO
Imports System.Text
Imports System.Text.RegularExpressions

Public Module TaoRegular

    ''' <summary>
    ''' Holds the matches of the most recent TextSearch or TextRegularSearch call; each call
    ''' overwrites it.
    ''' </summary>
    Dim m_matches As MatchCollection
    Dim m_opt As RegexOptions = RegexOptions.Multiline Or RegexOptions.IgnoreCase
    ''' <summary>
    ''' 正規表現で文字列検索
    ''' pattern=\((.+[^\)]+)*\)
    ''' </summary>
    ''' <param name="source">元の文字列</param>
    ''' <param name="pattern">検索パターン</param>
    Public Function TextSearch(source As String,
                               pattern As String) As String
        Dim m As Match
        Dim result As String = ""
        Dim mstr As String
        m_matches = Regex.Matches(source, pattern, m_opt)
        If m_matches.Count > 0 Then
            For Each m In m_matches
                mstr = m.Value
                mstr = Trim(mstr)
                If mstr <> "" Then
                    ' With one match, its trimmed value is the result. With several, each
                    ' non-empty value is followed by CRLF, and the final Trim drops the last CRLF.
                    ' Matches that trim to nothing are skipped.
                    If m_matches.Count() > 1 Then
                        result &= mstr & vbCrLf
                    Else
                        result = mstr
                    End If
                End If
            Next
        End If
        Return result.Trim
    End Function
    Public Function TextSearch(source As String,
                               pattern As String,
                               delpat As String) As String
        Dim result As String = TextSearch(source, pattern)
        result = TextRegularRemove(result, delpat)
        If result <> "" Then
            ' With Multiline, ^ matches at each line start, so runs of lines holding only spaces
            ' are deleted together with their CRLF.
            Dim pat As String = "(^ *\r\n)+"
            result = TextRegularRemove(result, pat)
        End If
        Return result
    End Function
    Public Function TextRegularSearch(source As String,
                                      pattern As String,
                                      ByRef match As String) As Integer
        Dim m As Match
        Dim mstr As String
        ' The result is the index of the first match, even when its trimmed value is empty; -1
        ' means there was no match and match is then empty.
        Dim result As Integer = -1
        m_matches = Regex.Matches(source, pattern, m_opt)
        match = ""
        If m_matches.Count > 0 Then
            For Each m In m_matches
                mstr = m.Value.Trim()
                If mstr <> "" Then
                    If m_matches.Count > 1 Then
                        match &= mstr & vbCrLf
                    Else
                        match = mstr
                    End If
                End If
                If result = -1 Then
                    result = m.Index
                End If
            Next
        End If
        match = match.Trim()
        Return result
    End Function

    Public Function TextRegularRemove(s As String,
                                      delpat As String) As String
        ' The pattern is compiled on each call with m_opt.
        Dim re As Regex = New Regex(delpat, m_opt)
        Return re.Replace(s, "")
    End Function

    Public Function FileSearch(filename As String,
                               pattern As String,
                               ByRef match As String) As Integer
        Dim sr As StreamReader = New StreamReader(filename, Encoding.GetEncoding("shift_jis"))
        Dim s As String = sr.ReadToEnd
        sr.Close()
        Return TextRegularSearch(s, pattern, match)
    End Function

    ''' <summary>
    ''' アクセスキーの削除
    ''' </summary>
    Public Function AccessKeyRemove(s As String) As String
        ' Removes each parenthesised group that holds no nested parentheses. Example:
        ' "ファイル(&F)" becomes "ファイル".
        Const m_delpat As String = "\(&*[^()]*\)"
        Dim re As Regex = New Regex(m_delpat)
        Return re.Replace(s, "")
    End Function

    Public Function FileSearch(filename As String,
                               pattern As String) As String
        Dim sr As StreamReader = New StreamReader(filename, Encoding.GetEncoding("shift_jis"))
        Dim s As String = sr.ReadToEnd
        sr.Close()
        Return TextSearch(s, pattern)
    End Function

    Public Function SecsionData(filename As String,
                                 secname As String) As String
        ' secname is inserted into the pattern escaped. The section body runs after "[secname]"
        ' up to the next "[".
        Dim pat As String = "(?<= *\[" & Regex.Escape(secname) & "\])[^\[]+?([^\[].+(?<!EOF)\r\n)+"
        ' IgnoreCase from m_opt applies, so the section name matches in any case. The body is made
        ' of CRLF-ended lines that do not start with "[" and do not end in "EOF", so such a line
        ' ends it.
        Return FileSearch(filename, pat)
    End Function
End Module
