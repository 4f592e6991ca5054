Option Compare Text
Imports zenteNix

''' <summary>
''' ファイル・フォルダー関連（フォルダー設定、相対パス、バックアップ名、ファイル選択）
''' 相対パスはアプリケーションフォルダー g_apppath を "..." で表す。
''' </summary>
Module taofile
    Public Enum GetFileMode
        _OPEN
        _SAVE
    End Enum

    ''' <summary>
    ''' ファイル種別（ファイル選択の指定）
    ''' </summary>
    Public Structure Appfiletype
        Dim name As String          '種別名
        Dim ext As String           '拡張子
        Dim filter As String        'フィルター
        Dim filterindex As Integer  'フィルター番号
        Dim initdir As String       '初期フォルダー
        Dim title As String         '表題
    End Structure

    ''' <summary>
    ''' INI のフォルダー設定（キーは taoFolderName）
    ''' </summary>
    Private Const SEC_FOLDER As String = "Folder"

#Region "フォルダー"
    ''' <summary>
    ''' 設定されたフォルダー。INI [Folder] に無ければ既定のフォルダー
    ''' </summary>
    Friend Function OptionFolder(ByVal ft As TaoFileType) As String
        Dim rtn As String = ""
        ' ft is a 1-based index into taoFolderName; a value outside 1..Length skips the INI lookup
        ' and falls through to DefaultFolder.
        If ft >= 1 AndAlso ft <= taoFolderName.Length Then
            rtn = g_appini.GetIniString(SEC_FOLDER, taoFolderName(ft - 1), "", "")
        End If
        ' An empty INI value means no folder was set, so the default is used. A stored value
        ' starting with "..." is expanded against g_apppath.
        If rtn <> "" Then
            rtn = taoRelative2FullPath(rtn)
        Else
            rtn = DefaultFolder(ft)
        End If
        Return rtn
    End Function

    ''' <summary>
    ''' 登録されたフォルダーのうち存在するもの
    ''' </summary>
    Friend Function AppDataFileExistFolders() As String()
        Dim list As New List(Of String)
        ' Each folder type from 1 to taoFolderName.Length is resolved through OptionFolder.
        ' Folders that are empty, missing on disk or already listed are dropped, so the result
        ' keeps type order without repeats.
        For i As Integer = 1 To taoFolderName.Length
            Dim f As String = OptionFolder(CType(i, TaoFileType))
            If f <> "" AndAlso IO.Directory.Exists(f) AndAlso Not list.Contains(f) Then
                list.Add(f)
            End If
        Next
        Return list.ToArray
    End Function
#End Region

#Region "相対パス"
    ''' <summary>
    ''' アプリケーションフォルダー内のパスを "..." で始まる相対パスにする。それ以外はそのまま
    ''' </summary>
    Friend Function taoRelativePath(ByVal fullpath As String) As String
        If fullpath = "" OrElse g_apppath = "" Then Return fullpath
        ' The prefix test ignores case. The check below then requires the match to end at a path
        ' separator or at the end of the string. Example g_apppath "C:\App": "C:\App\data" gives
        ' "...\data", "C:\App" gives "...", and "C:\Apps\x" is returned unchanged because its rest
        ' is "s\x".
        If fullpath.StartsWith(g_apppath, StringComparison.OrdinalIgnoreCase) Then
            Dim rest As String = fullpath.Substring(g_apppath.Length)
            If rest = "" OrElse rest.StartsWith("\") OrElse rest.StartsWith("/") Then
                Return "..." & rest
            End If
        End If
        Return fullpath
    End Function
    Friend Function taoRelativePath(ByVal fullpath() As String) As String()
        ' With an empty input the upper bound is -1, so an empty array comes back.
        Dim rtn(fullpath.Length - 1) As String
        For i As Integer = 0 To fullpath.Length - 1
            rtn(i) = taoRelativePath(fullpath(i))
        Next
        Return rtn
    End Function
    ''' <summary>
    ''' "..." で始まる相対パスをフルパスにする。それ以外はそのまま
    ''' </summary>
    Friend Function taoRelative2FullPath(ByVal relpath As String) As String
        ' Nothing becomes "" and other text without the "..." prefix passes through. "...\data"
        ' becomes g_apppath & "\data", which reverses taoRelativePath.
        If relpath Is Nothing Then Return ""
        If relpath.StartsWith("...") Then
            Return g_apppath & relpath.Substring(3)
        End If
        Return relpath
    End Function
#End Region

#Region "仕様ファイル"
    ''' <summary>
    ''' 仕様ファイル名。INI [Siyou] に無い（または存在しない）時は仕様フォルダーの sample.拡張子
    ''' </summary>
    Friend Function OptionSiyouFile(ByVal siyoutype As TaoSiyou) As String
        Dim f As String = ""
        ' Only kinds from FINISH to GERDTABLE are looked up in the INI; any other kind starts with
        ' an empty name.
        If siyoutype >= TaoSiyou.FINISH AndAlso siyoutype <= TaoSiyou.GERDTABLE Then
            f = taoinifile.GetSiyouFile(siyoutype)
        End If
        ' A configured file that exists wins. Otherwise sample.<ext> in the specification folder
        ' is tried. If that is also missing, the configured name is returned even though the file
        ' is absent, and it may be "".
        If f <> "" AndAlso IO.File.Exists(f) Then Return f
        Dim ext As String = SiyouFileExt(siyoutype)
        ' A kind with no extension cannot form a sample name, so the configured name is returned
        ' as it stands.
        If ext = "" Then Return f
        Dim folder As String = OptionFolder(TaoFileType.taoSiyou)
        Dim deffile As String = folder & "\sample" & ext
        If IO.File.Exists(deffile) Then Return deffile
        Return f
    End Function
    ''' <summary>
    ''' 仕様種別の拡張子
    ''' </summary>
    Friend Function SiyouFileExt(ByVal siyoutype As TaoSiyou) As String
        Select Case siyoutype
            Case TaoSiyou.FINISH
                Return ".fnh"
            Case TaoSiyou.EWALL
                Return ".twe"
            Case TaoSiyou.HINWALL
                Return ".hin"
            Case TaoSiyou.JOINT
                Return ".twj"
            Case TaoSiyou.HORIZON
                Return ".hor"
            Case TaoSiyou.WOOD
                Return ".wjs"
            Case TaoSiyou.GERDTABLE
                Return ".twg"
        End Select
        Return ""
    End Function
#End Region

#Region "ファイル操作"
    ''' <summary>
    ''' バックアップファイル名（バックアップフォルダー\データ名_作成日時.拡張子）。フォルダーが無ければ作る
    ''' </summary>
    Friend Function BackUpFileName() As String
        Dim folder As String = OptionFolder(TaoFileType.taoBackupfile)
        If folder = "" Then Return ""
        If IO.Directory.Exists(folder) = False Then
            ' Any non-empty return from MakeDir is treated as failure, and no backup name is
            ' given.
            If taofilesys.MakeDir(folder) <> "" Then Return ""
        End If
        Dim name As String = "無題"
        Dim ext As String = ".twh"
        If g_appdata IsNot Nothing Then
            If g_appdata.g_datafile <> "" Then name = IO.Path.GetFileNameWithoutExtension(g_appdata.g_datafile)
            If g_appdata.g_datatype <> "" Then ext = g_appdata.g_datatype
        End If
        ' The time stamp has one-second resolution with a space between date and time, so two
        ' calls within the same second produce the same name.
        Return folder & "\" & name & "_" & Now.ToString("yyyyMMdd HHmmss") & ext
    End Function

    ''' <summary>
    ''' 保存用の一時ファイル名（作業フォルダー内）
    ''' </summary>
    Friend Function ProjectTempFile(ByVal filename As String) As String
        Dim folder As String = OptionFolder(TaoFileType.taoWorkFile)
        ' With no configured work folder, the folder "work" under g_apppath is used. The MakeDir
        ' result is not checked here.
        If folder = "" Then folder = g_apppath & "\work"
        If IO.Directory.Exists(folder) = False Then taofilesys.MakeDir(folder)
        ' Only the file name part is kept, prefixed with "~". The temporary file therefore always
        ' lands in the work folder, whatever folder the original path named.
        Return folder & "\~" & IO.Path.GetFileName(filename)
    End Function

    ''' <summary>
    ''' ファイルの移動。overwrite が True なら移動先を置き換える
    ''' </summary>
    Friend Function FileMove(ByVal source As String, ByVal dest As String, ByVal overwrite As Boolean) As Boolean
        Try
            ' File.Move refuses an existing destination, so with overwrite set the destination is
            ' deleted first. An exception from either step is shown as a warning and reported as
            ' False.
            If overwrite AndAlso IO.File.Exists(dest) Then IO.File.Delete(dest)
            IO.File.Move(source, dest)
            Return True
        Catch ex As Exception
            taomsg.WarningMsgShow(ex.Message, "ファイルの保存", "閉じる", Nothing)
            Return False
        End Try
    End Function

    ''' <summary>
    ''' ファイル種別を指定してファイル選択ダイアログでファイル名を得る。キャンセル時は ""
    ''' </summary>
    Friend Function GetFileTypeFileName(ByVal owner As Form, ByVal filetype As Appfiletype, ByVal mode As GetFileMode,
                                        ByVal withmemo As Boolean, ByVal muluti As Boolean) As String
        Dim dlg As New clsopensave
        ' The dialog is given a one-element type list, and the title comes from that file type.
        Dim rtn As String = dlg.ShowDialogA(owner, filetype.title, mode, {filetype}, withmemo, muluti)
        dlg.Dispose()
        Return rtn
    End Function
#End Region

End Module
