' Wraps System.IO, Visual Basic runtime file functions, Windows file dialogs and one kernel32 call
' into module-level helpers for drives, folders, files, extensions and attributes. Helpers report
' trouble in different ways: some return an empty string on success and a message otherwise, some
' swallow exceptions and return an empty array or string, and the rest let exceptions propagate.
' Several build on each other: GetFolderInDrive relies on DriveExist rewriting the drive string in
' place, FileDelete uses SetFileReadOnly, FileCopy uses FileExists, MakeDir uses DirExist, and
' GetTopFolderName uses FileFolderName.
Option Explicit On

Imports System.IO
Imports System.Text
Imports System.Runtime.InteropServices

Public Module taofilesys
    ''' <summary>
    ''' Declared Auto, so the Unicode or ANSI entry point is picked by the platform; the API writes
    ''' into the StringBuilder up to cchBuffer characters and returns zero when it fails.
    ''' </summary>
    Private Declare Auto Function GetShortPathName Lib "kernel32.dll" (ByVal lpszLongPath As String, ByVal lpszShortPath As System.Text.StringBuilder, ByVal cchBuffer As Integer) As Integer
    ''' <summary>
    ''' Deletes only the files directly in dirname; subfolders and their contents stay. A file that
    ''' cannot be deleted is skipped silently, so the folder may not end up empty.
    ''' </summary>
    Public Sub DirEmpty(ByVal dirname As String)

        For Each path As String In System.IO.Directory.GetFiles(dirname)
            Try
                System.IO.File.Delete(path)
            Catch ex As Exception
            Finally
            End Try
        Next

    End Sub
    Public Function GetPathRoot(ByVal FileName As String) As String
        Dim s As String = IO.Path.GetPathRoot(FileName)

        Return s
    End Function
    ''' <summary>
    ''' Compares case-insensitively with the root of the same path: "C:\" and "c:\" give True,
    ''' "C:\data" gives False because its root is "C:\".
    ''' </summary>
    Public Function PathIsRoot(ByVal path As String) As Boolean

        Dim roo As String = LCase(GetPathRoot(path))

        If roo = LCase(path) Then
            Return True
        Else
            Return False
        End If
    End Function
    Public Function GetDriveList() As String()
        Dim s As String() = System.IO.Directory.GetLogicalDrives()
        Return s
    End Function
    ''' <summary>
    ''' Returns an empty string when the drive passes every check, otherwise a message naming the
    ''' first failed check: not ready, unknown drive type, or root folder missing.
    ''' </summary>
    Public Function IsDriveOk(ByVal drvname As String) As String
        Dim di As New System.IO.DriveInfo(drvname)

        If di.IsReady = False Then
            Return drvname & " は準備ができていません"
        End If

        If di.DriveType = IO.DriveType.Unknown Then
            Return drvname & " のドライブタイプが不明です"
        End If

        If System.IO.Directory.Exists(di.Name) = False Then
            Return drvname & " は見つかりません"
        End If

        Return ""

    End Function
    ''' <summary>
    ''' drv is ByRef and is rewritten so callers see the normalised form: "C" becomes "C:\" and "C:"
    ''' becomes "C:\"; longer strings are left unchanged.
    ''' </summary>
    Public Function DriveExist(ByRef drv As String) As Boolean
        Select Case drv.Length
            Case 1
                drv = drv & ":\"
            Case 2
                If drv.Substring(1, 1) = ":" Then
                    drv = drv & "\"
                End If
        End Select

        Return System.IO.Directory.Exists(drv)
    End Function
    ''' <summary>
    ''' Returns the DriveType and passes a Japanese text for it back through description;
    ''' description stays empty only if the value matches none of the listed cases.
    ''' </summary>
    Public Function DriveType(ByVal drvname As String, ByRef description As String) As System.IO.DriveType
        Dim di As New System.IO.DriveInfo(drvname)
        Dim resulttxt As String = ""


        Select Case di.DriveType
            Case IO.DriveType.CDRom
                resulttxt = "光ディスクドライブ(CD-ROM,DVD-ROMなど)"
            Case IO.DriveType.Fixed
                resulttxt = "固定ディスク"
            Case IO.DriveType.Network
                resulttxt = "ネットワークドライブ"
            Case IO.DriveType.NoRootDirectory
                resulttxt = "ルートディレクトリがない"
            Case IO.DriveType.Ram
                resulttxt = "RAMディスク"
            Case IO.DriveType.Removable
                resulttxt = "リムーバブルストレージデバイスフロッピーディスクドライブ、USBフラッシュドライブなど"
            Case IO.DriveType.Unknown
                resulttxt = "不明"

        End Select


        description = resulttxt

        Return di.DriveType

    End Function
    Public Function PathIsFolder(ByVal path As String) As Boolean

        Dim di As New IO.DirectoryInfo(path)

        If di.Exists AndAlso (di.Attributes And IO.FileAttributes.Directory) = IO.FileAttributes.Directory Then
            Return True
        Else
            Return False
        End If

    End Function
    ''' <summary>
    ''' Lists the top-level entries of a drive that are folders, as full paths; returns an empty
    ''' array if the drive does not exist.
    ''' </summary>
    Public Function GetFolderInDrive(ByVal drv As String) As String()

        Dim rtm() As String = {}

        ' DriveExist also turns drv into the "X:\" form, which the concatenations path & f below
        ' depend on.
        If DriveExist(drv) = False Then Return rtm

        Dim tmpl As New ArrayList


        Dim path As String = drv

        ' Dir with the Directory attribute returns ordinary files as well as folders, so each name
        ' is checked again with GetAttr before it is kept.
        Dim f As String = Dir(path, FileAttribute.Directory)
        While Not f = ""
            If (GetAttr(path & f) And FileAttribute.Directory) = FileAttribute.Directory Then
                tmpl.Add(path & f)
            End If
            f = Dir()
        End While

        rtm = tmpl.ToArray(Type.GetType("System.String"))

        Return rtm

    End Function
    Public Function GetDriveRootFolder(ByVal drv As String) As String()
        Return IO.Directory.GetDirectories(drv, "*")
    End Function
    ''' <summary>
    ''' Searches every level below folder. Any exception, such as an access-denied subfolder,
    ''' discards the whole result and an empty array is returned instead of a partial list.
    ''' </summary>
    Public Function GetSubFolder(ByVal folder As String) As String()
        Dim rtn() As String = {}
        Try
            rtn = IO.Directory.GetDirectories(folder, "*", IO.SearchOption.AllDirectories)
        Catch ex As Exception
        End Try
        Return rtn
    End Function
    Public Function GetFileExtension(ByVal FileName As String) As String
        Return IO.Path.GetExtension(FileName)

    End Function
    Public Function ChangeExtension(ByVal FileName As String, ByVal NewExtension As String) As String
        Return IO.Path.ChangeExtension(FileName, NewExtension)
    End Function

    Public Function GetFiles(ByVal folder As String, ByVal fileext As String, Optional ByVal searchoption As IO.SearchOption = IO.SearchOption.TopDirectoryOnly) As String()
        Dim tmpext As String = fileext

        Dim rtn() As String = {}
        Try
            rtn = IO.Directory.GetFiles(folder, tmpext, searchoption)

        Catch ex As Exception

        End Try
        Return rtn
    End Function
    ''' <summary>
    ''' Runs the single-pattern overload once per entry of ext and merges the non-empty results in
    ''' array order; a folder error inside that overload just yields no names for that pattern.
    ''' </summary>
    Public Function GetFiles(ByVal folder As String, ByVal ext() As String, Optional ByVal searchoption As IO.SearchOption = IO.SearchOption.TopDirectoryOnly) As String()
        Dim rtn() As String = {}
        Try
            Dim tmp() As String
            For j As Integer = 0 To ext.Length - 1
                tmp = GetFiles(folder, ext(j), searchoption)
                If tmp.Length > 0 Then
                    rtn = taovalue.taoStringArrayMerge(rtn, tmp)
                End If
            Next
        Catch ex As Exception

        End Try
        Return rtn

    End Function
    Public Function GetFileName(ByVal FileName As String) As String

        Return IO.Path.GetFileName(FileName)

    End Function
    ''' <summary>
    ''' Returns "" when the dialog is cancelled. With multiselect on and several files chosen, the
    ''' full paths are joined with ";", so callers must split the result themselves.
    ''' </summary>
    Public Function GetFileNameWithDialog(ByVal defaultfile As String, ByVal initdir As String, ByVal filter As String, ByVal filterindex As Integer, _
                           Optional ByVal multiselect As Boolean = False, _
                           Optional ByVal caption As String = "") As String
        Dim ofd As New OpenFileDialog()

        ofd.FileName = defaultfile
        ofd.InitialDirectory = initdir
        ofd.Filter = filter

        ofd.FilterIndex = filterindex
        If caption = "" Then
            ofd.Title = "開くファイルを選択してください"
        Else
            ofd.Title = caption
        End If

        ofd.RestoreDirectory = True
        ofd.CheckFileExists = True
        ofd.CheckPathExists = True
        ofd.Multiselect = multiselect

        If ofd.ShowDialog() = DialogResult.OK Then
            If multiselect = False Then
                Return ofd.FileName
            Else
                Dim c() As String = ofd.FileNames
                If c.Length = 1 Then
                    Return c(0)
                Else
                    Return Join(c, ";")
                End If
            End If
        Else
            Return ""
        End If
    End Function

    ''' <summary>
    ''' The dialog asks before overwriting an existing file; cancelling returns "".
    ''' </summary>
    Public Function GetSaveFileName(ByVal defaultfile As String, ByVal initdir As String, ByVal filter As String, ByVal filterindex As Integer) As String
        Dim sfn As New SaveFileDialog()
        sfn.FileName = defaultfile
        sfn.InitialDirectory = initdir
        sfn.Filter = filter
        sfn.FilterIndex = filterindex
        sfn.Title = "保存先のファイルを選択してください"
        sfn.RestoreDirectory = True
        sfn.OverwritePrompt = True
        sfn.CheckPathExists = True
        If sfn.ShowDialog() = DialogResult.OK Then
            Return sfn.FileName
        Else
            Return ""
        End If

    End Function
    Public Function GetExtension(ByVal FileName As String) As String
        Return IO.Path.GetExtension(FileName)
    End Function
    ''' <summary>
    ''' Only a zero return from the API is treated as failure and thrown; the buffer holds up to
    ''' 1023 characters.
    ''' </summary>
    Public Function GetShortPath(ByVal path As String) As String

        Dim dest As New StringBuilder(1023)
        If GetShortPathName(path, dest, dest.Capacity) = 0 Then
            Throw New Exception("短いファイル名の取得に失敗しました。")
        End If

        Return dest.ToString()
    End Function
    Public Function ShortPath2FullPath(ByVal shortpath As String) As String
        Return IO.Path.GetFullPath(shortpath)
    End Function
    Public Function GetFileNameNoExt(ByVal FileName As String) As String
        Return IO.Path.GetFileNameWithoutExtension(FileName)
    End Function
    ''' <summary>
    ''' Any exception from GetDirectoryName, such as invalid path characters, is turned into "".
    ''' </summary>
    Public Function FileFolderName(ByVal fullpath As String) As String

        Try
            Return IO.Path.GetDirectoryName(fullpath)
        Catch ex As Exception
            Return ""
        End Try
    End Function
    ''' <summary>
    ''' Cuts the parent folder down to the drive plus its first folder. Example:
    ''' "C:\data\sub\file.txt" gives parent "C:\data\sub"; the search for "\" starts at index 4 and
    ''' finds index 7, so the result is "C:\data". When no later "\" exists, the parent is returned
    ''' unchanged, and an exception (for example a parent shorter than four characters) returns the
    ''' parent as it was.
    ''' </summary>
    Public Function GetTopFolderName(ByVal fullpath As String) As String

        Dim s As String = FileFolderName(fullpath)

        Try
            Dim idx As Integer = s.IndexOf("\", 4)
            If idx > 3 Then
                s = s.Substring(0, idx)
            End If
        Catch ex As Exception
        End Try

        Return s


    End Function
    ''' <summary>
    ''' Adds a leading dot when NewExtention has none, so "txt" and ".txt" give the same result; an
    ''' exception from ChangeExtension makes the function return "".
    ''' </summary>
    Public Function ExtensionChange(ByVal oldPath As String, ByVal NewExtention As String) As String
        Dim tmpnewext As String = NewExtention
        If tmpnewext.IndexOf(".") < 0 Then
            tmpnewext = "." & tmpnewext
        End If

        Dim rtn As String = ""
        Try
            rtn = IO.Path.ChangeExtension(oldPath, tmpnewext)
        Catch ex As Exception

        End Try

        Return rtn

    End Function
    Public Function PathCombine(ByVal dirPath As String, ByVal FileName As String) As String
        Dim rtn As String = ""
        Try
            rtn = IO.Path.Combine(dirPath, FileName)
        Catch ex As Exception
        End Try
        Return rtn

    End Function
    ''' <summary>
    ''' Returns "" on success or the exception message. An existing copyfile is deleted first
    ''' because File.Copy without the overwrite flag throws when the target exists.
    ''' </summary>
    Public Function FileCopy(ByVal sorce As String, ByVal copyfile As String) As String

        Dim rtn As String
        Try
            If FileExists(copyfile) = True Then
                IO.File.Delete(copyfile)
            End If
            IO.File.Copy(sorce, copyfile)
            rtn = ""
        Catch ex As Exception
            rtn = ex.Message
        End Try

        Return rtn

    End Function
    ''' <summary>
    ''' With attr True the read-only flag is cleared first so a read-only file can still be deleted;
    ''' errors from either step propagate to the caller.
    ''' </summary>
    Public Sub FileDelete(ByVal filename As String, Optional ByVal attr As Boolean = True)
        If attr = True Then
        SetFileReadOnly(filename, -1)
        End If

        File.Delete(filename)

    End Sub
    Public Function GetFileReadOnly(ByVal filename As String) As Boolean

        Dim fi As System.IO.FileAttributes = IO.File.GetAttributes(filename)

        If (fi And FileAttributes.ReadOnly) = FileAttributes.ReadOnly Then
            Return True
        Else
            Return False
        End If
    End Function
    ''' <summary>
    ''' adddel 0 toggles the read-only flag through Xor, 1 sets it, -1 clears it, and any other
    ''' value changes nothing; the other attributes are kept as they were read.
    ''' </summary>
    Public Sub SetFileReadOnly(ByVal filename As String, ByVal adddel As Integer)

        Dim fi As System.IO.FileAttributes = IO.File.GetAttributes(filename)

        Select Case adddel
            Case 0
                IO.File.SetAttributes(filename, fi Xor FileAttributes.ReadOnly)
            Case 1
                IO.File.SetAttributes(filename, fi Or FileAttributes.ReadOnly)
            Case -1
                IO.File.SetAttributes(filename, fi And (Not FileAttributes.ReadOnly))
            Case Else
        End Select

    End Sub
    ''' <summary>
    ''' Returns "" when the folder was created, a message when it already exists, or the exception
    ''' message when creation fails.
    ''' </summary>
    Public Function MakeDir(ByVal dirname As String) As String

        If DirExist(dirname) = True Then
            Return dirname & " は、既に存在します"
        Else
            Try
                IO.Directory.CreateDirectory(dirname)
            Catch ex As Exception
                Return ex.Message
            End Try

            Return ""
        End If
    End Function
    ''' <summary>
    ''' An empty name gives False straight away, without calling Directory.Exists.
    ''' </summary>
    Public Function DirExist(ByVal DirName As String) As Boolean

        If DirName = "" Then
            Return False
        End If

        Return IO.Directory.Exists(DirName)
    End Function
    Public Function FileExists(ByVal filename As String) As Boolean
        Return IO.File.Exists(filename)
    End Function
    Public Function FileCreateTime(ByVal filename As String) As DateTime
        Return IO.File.GetCreationTime(filename)
    End Function
    Public Function FileLastWriteTime(ByVal filename As String) As DateTime
        Return IO.File.GetLastWriteTime(filename)
    End Function
    Public Function FileLastAccessTime(ByVal filename As String) As DateTime
        Return IO.File.GetLastAccessTime(filename)
    End Function
    ''' <summary>
    ''' Sends the file to the Recycle Bin rather than deleting it outright; only error dialogs are
    ''' shown, and errors are still raised to the caller.
    ''' </summary>
    Public Sub FileRecycleDelete(ByVal filename As String)
        My.Computer.FileSystem.DeleteFile(filename, FileIO.UIOption.OnlyErrorDialogs, FileIO.RecycleOption.SendToRecycleBin)
    End Sub

End Module
