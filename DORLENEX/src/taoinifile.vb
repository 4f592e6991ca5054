' Reads and writes application settings through the INI store g_appini: font size and boldness,
' backup interval and day count, a browser path, a designer list, reference folders, a folder
' list, and TWI and spec file paths. Lists are kept as numbered keys "1" to "n" plus a "Count"
' key, and the readers size their arrays from Count. Most path entries are stored through
' taoRelativePath and expanded with taoRelative2FullPath when read back. Option Compare Text makes
' string comparisons here ignore case.
Option Compare Text
Option Strict Off
Option Explicit On
Imports zenteNix

Module taoinifile
#Region "その他 共通"
    'フォントサイズをセットする
    Friend Sub SetFontSize(fontsize As String)
        Const section = "ETCDATA"
        Const key = "FontSize"
        g_appini.WriteIniString(section, key, fontsize, "")
    End Sub
    'フォントサイズをリセットする
    Friend Sub SetFontSizeReset()
        Const section = "ETCDATA"
        Dim key = "damyFontSize"
        ' Copies the value held under damyFontSize into FontSize and deletes the temporary key;
        ' when damyFontSize is absent nothing changes.
        If g_appini.IsKeyName(section, key, "") = True Then
            Dim str = g_appini.GetIniString(section, key, "", "")
            g_appini.IniKeyDel(section, key, "")
            key = "FontSize"
            g_appini.WriteIniString(section, key, str, "")
        End If
    End Sub
    'フォントの太字状況をセットする
    Friend Sub SetFontBold(bold As Boolean)
        Const section = "ETCDATA"
        Const key = "FontBold"
        Dim fontBold As String
        If bold Then
            fontBold = "1"
        Else
            fontBold = "0"
        End If
        g_appini.WriteIniString(section, key, fontBold, "")
    End Sub
    'フォントの太字状況をリセットする
    Friend Sub SetFontBoldReset()
        Const section = "ETCDATA"
        Dim key = "damyFontBold"
        ' Same restore pattern as SetFontSizeReset, moving damyFontBold back into FontBold.
        If g_appini.IsKeyName(section, key, "") = True Then
            Dim str = g_appini.GetIniString(section, key, "", "")
            g_appini.IniKeyDel(section, key, "")
            key = "FontBold"
            g_appini.WriteIniString(section, key, str, "")
        End If
    End Sub
    'フォントサイズを取得する
    Friend Function GetFontSize() As Single
        Const section = "ETCDATA"
        Const key = "FontSize"
        ' A missing key gives the default "9.75"; CSng raises an exception if the stored text is
        ' not a number.
        Dim str = g_appini.GetIniString(section, key, "9.75", "")
        Return CSng(str)
    End Function
    'フォントの太字状況を取得する
    Friend Function GetFontBold() As Boolean
        Const section = "ETCDATA"
        Const key = "FontBold"
        Dim str = g_appini.GetIniString(section, key, "0", "")
        ' A missing key reads as "0", so only a stored "1" yields True.
        Return str = "1"
    End Function
#End Region

#Region "三考資料"
    Friend Sub SetSankouFolder(folder() As String)
        Dim cnt = folder.Length
        Const SECTION = "SankouFolder"
        ' The whole section is deleted before rewriting, so keys left over from a longer earlier
        ' list vanish. For example, a previous list of 5 followed by a new list of 3 leaves no
        ' keys 4 and 5. An empty array only clears the section, so Count then reads back as its
        ' default 0.
        If cnt > 0 Then
            Const key = "Count"
            g_appini.IniSectionKeyDel(SECTION)
            For i = 0 To cnt - 1
                g_appini.WriteIniString(SECTION, (i + 1).ToString, folder(i), "")
            Next
            g_appini.WriteIniString(SECTION, key, cnt.ToString, "")
        Else
            g_appini.IniSectionKeyDel(SECTION)
        End If

    End Sub
    '登録数を取得する
    Friend Function SankouFolderCount() As Integer
        Const SECTION = "SankouFolder"
        Const key = "Count"
        Dim str = g_appini.GetIniString(SECTION, key, "0", "")
        Return CInt(str)
    End Function
    '三考資料フォルダの追加
    Friend Sub SankouFolderAdd(folder As String)
        ' ExistFolder returns a nonzero value when the relative path is already in the Folder or
        ' SankouFolder section, so duplicates are not appended.
        Dim num = ExistFolder(taoRelativePath(folder))
        If num <> 0 Then
            Exit Sub
        End If
        Const SECTION = "SankouFolder"
        Const key = "Count"
        Dim str = g_appini.GetIniString(SECTION, key, "0", "")
        num = CInt(str)
        ' Appends after the last entry: with Count 3, the path is written under key "4" and Count
        ' becomes 4.
        num = num + 1
        Dim folder_rel = taoRelativePath(folder)
        g_appini.WriteIniString(SECTION, num.ToString, folder_rel, "")
        g_appini.WriteIniString(SECTION, key, num.ToString, "")
    End Sub
    Function SankouFolderList() As String()
        Const SECTION = "SankouFolder"
        Const key = "Count"
        Dim cnt = g_appini.GetIniInteger(SECTION, key, 0, "")
        ' With Count 0 this declares folder(-1), an empty array, and the loop does not run.
        Dim folder(cnt - 1) As String
        Dim dat As String
        For i = 1 To cnt
            dat = g_appini.GetIniString(SECTION, i.ToString, "", "")
            dat = taoRelative2FullPath(dat)
            folder(i - 1) = dat
        Next
        Return folder
    End Function
#End Region

#Region "その他のパス"
    'バックアップピッチを設定　10回ごとにバックアップ
    Friend Sub SetBackUpPit(pit As String)
        Const SECTION = "ETCDATA"
        Const KEY = "BackUpPit"
        g_appini.WriteIniString(SECTION, KEY, pit, "")
    End Sub
    Friend Function GetBackUpPit() As Integer
        Const SECTION = "ETCDATA"
        Const KEY = "BackUpPit"
        ' Falls back to 10 when the key is missing.
        Dim val = g_appini.GetIniInteger(SECTION, KEY, 10, "")
        Return val
    End Function
    'バックアップ日数を設定　30日に1回バックアップ
    Friend Sub SetBackUpDayes(dayes As String)
        Const SECTION = "ETCDATA"
        Const KEY = "BackUpDayes"
        g_appini.WriteIniString(SECTION, KEY, dayes, "")
    End Sub
    Friend Function GetBackUpDayes() As Integer
        Const SECTION = "ETCDATA"
        Const KEY = "BackUpDayes"
        ' Falls back to 30 when the key is missing.
        Dim val = g_appini.GetIniInteger(SECTION, KEY, 30, "")
        Return val
    End Function
    'ブラウザーパスのセーブと取得
    Friend Sub SetBrowserPathSet(path As String)
        Const SECTION = "ETCDATA"
        Const KEY = "BrowserPath"
        If path <> "" Then
            ' Quotation marks are stripped so a quoted path pasted in can be checked as a file;
            ' the path is saved even when the warning is shown.
            path = Replace(path, """", "")
            If Not FileExists(path) Then
                WarningMsgShow(path & vbCrLf & "パスが見つかりません", "ブラウザパス設定", "閉じる", My.Forms.Taomainin)
            End If
        End If
        g_appini.WriteIniString(SECTION, KEY, path, "")
    End Sub
    Friend Function GetBrowserPath() As String
        Const SECTION = "ETCDATA"
        Const KEY = "BrowserPath"
        Dim browserpath = g_appini.GetIniString(SECTION, KEY, "", "")
        Return browserpath
    End Function
    'デザイナー一覧
    Friend Function GetDesigner() As String()
        Const SECTION = "Designer"
        Const key = "Count"
        Dim datasu = g_appini.GetIniInteger(SECTION, key, 0, "")
        ' As in SankouFolderList, Count 0 yields an empty array.
        Dim tmp(datasu - 1) As String
        For i = 1 To datasu
            tmp(i - 1) = g_appini.GetIniString(SECTION, i.ToString, "", "")
        Next
        Return tmp
    End Function
    Friend Sub SaveDesigner(d() As String)
        Dim cnt = d.Length
        Const SECTION = "Designer"
        If cnt > 0 Then
            Const key = "Count"
            ' Same clear-then-rewrite rule as SetSankouFolder, so the section holds exactly the
            ' given names.
            g_appini.IniSectionKeyDel(SECTION)
            For i = 0 To cnt - 1
                g_appini.WriteIniString(SECTION, (i + 1).ToString, d(i), "")
            Next
            g_appini.WriteIniString(SECTION, key, cnt.ToString, "")
        Else
            g_appini.IniSectionKeyDel(SECTION)
        End If

    End Sub
#End Region

#Region "フォルダセクションの片付け"
    '既存フォルダの確認　存在しない場合はゼロ 存在するときは正負の番号　符号が負ならば重複　さんこーになってる
    Friend Function ExistFolder(folder As String) As Integer
        ' The Folder section is searched first, so a path found there returns a positive value
        ' even if it is also under SankouFolder. A SankouFolder hit is negated, e.g. 2 becomes -2.
        Dim idx = g_appini.IsValue("Folder", folder, "")
        If idx > 0 Then
            Return idx
        Else
            idx = g_appini.IsValue("SankouFolder", folder, "")
            If idx > 0 Then
                Return idx * -1
            End If
        End If
        Return 0
    End Function
    'フォルダリストの保存　taoRelativePath
    Friend Sub SaveFolderList(folder() As String)
        Const SECTION = "Folder"
        For i = 0 To folder.Length - 1
            ' Each element has the form "key,path"; an element without a comma has no stmp(1) and
            ' raises an exception.
            Dim stmp = Split(folder(i), ",")
            Dim key = stmp(0)
            Dim txt = taoRelativePath(stmp(1))
            g_appini.WriteIniString(SECTION, key, txt, "")
        Next
    End Sub
    'フォルダーリストの取得
    Friend Function GetFolderList() As String()
        Const SECTION = "Folder"
        Dim a = g_appini.GetIniKeyNames(SECTION, "")
        Dim cnt = a.Length - 1
        ' Each result is rebuilt as "key,path", the same shape SaveFolderList accepts, with the
        ' path still in its stored relative form.
        Dim dat(cnt) As String
        For i = 0 To cnt
            Dim txt = g_appini.GetIniString(SECTION, a(i), "", "")
            dat(i) = a(i) & "," & txt
        Next
        Return dat
    End Function
#End Region

#Region "TWI"
    Friend Sub SaveTwiFile(file() As String)
        Const SECTION = "TWI"
        For i = 0 To file.Length - 1
            Dim stmp = Split(file(i), ",")
            ' The key is the text before the comma, and the path is stored relative.
            Dim txt = taoRelativePath(stmp(1))
            g_appini.WriteIniString(SECTION, stmp(0), txt, "")
        Next
    End Sub
    Friend Function GetTwiFile(apptype As taowood4.APPTYPE) As String
        Const SECTION = "TWI"
        ' The key is the name taoAppTypeName gives the app type; an unset entry returns an empty
        ' string without conversion.
        Dim key = taoAppTypeName(apptype)
        Dim a = g_appini.GetIniString(SECTION, key, "", "")
        If a <> "" Then
            a = taoRelative2FullPath(a)
        End If
        Return a
    End Function
#End Region

#Region "仕様書"
    Friend Sub SaveSiyouFile(file() As String)
        Const SECTION = "Siyou"
        Dim key() = taoSiyouName
        For i = 0 To file.Length - 1
            Dim stmp = Split(file(i), ",")
            Dim s = stmp(0)
            Dim txt = taoRelativePath(stmp(1))
            g_appini.WriteIniString(SECTION, s, txt, "")
        Next
    End Sub
    Friend Function GetSiyouFile(siyoutype As taowood4.TaoSiyou) As String
        Const SECTION = "Siyou"
        ' The key comes from taoSiyouName indexed by the spec type, and it must match the key text
        ' passed to SaveSiyouFile.
        Dim key = taoSiyouName(siyoutype)
        Dim a = g_appini.GetIniString(SECTION, key, "", "")
        If a <> "" Then
            a = taoRelative2FullPath(a)
        End If
        Return a
    End Function
#End Region

End Module
