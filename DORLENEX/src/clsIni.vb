' Reads one string value for a section and key from an INI file and returns it, falling back to
' the caller's default when the read fails. The lookup goes through clsIniProf, and the result is
' capped at one character less than the requested buffer size.
Option Strict On

Imports System.Security
Imports System.Text

''' <summary>
''' Holds no state, and each call creates a new clsIniProf for the given path, so calls don't affect
''' one another.
''' </summary>
Public Class clsIni

    ''' 文字列データの読込み
    ''' <param name="lpApplicationName">セクション名の指定</param>
    ''' <param name="lpKeyName">キー名の指定</param>
    ''' <param name="lpDefault">キーが無い場合の既定値を指定</param>
    ''' <param name="lpFileName">Ｉｎiファイル名を指定</param>
    ''' <returns>取得した文字数</returns>
    Private Declare Function GetPrivateProfileString _
        Lib "kernel32.dll" _
            Alias "GetPrivateProfileStringA" _
                (ByVal lpApplicationName As String,
                 ByVal lpKeyName As String,
                 ByVal lpDefault As String,
                       ByVal lpReturenString As StringBuilder,
                 ByVal nSize As UInt32,
                 ByVal lpFileName As String) _
                     As UInt32

    ''' ファイル内の指定セクション内から指定キーの設定値を取得します。
    ''' <param name="apathTarget">INIファイルパス</param>
    ''' <param name="astrSection">セクション名</param>
    ''' <param name="astrKey">キー名</param>
    ''' <param name="astrDefault">省略時初期値 省略すると空文字がデフォルトになります</param>
    ''' <param name="aintBufferSize">取得する文字数 省略すると４０９６桁がデフォルトになります</param>
    Friend Function KeyValueReadString(ByVal apathTarget As String,
                                       ByVal astrSection As String,
                                       ByVal astrKey As String,
                                          Optional ByVal astrDefault As String = "",
                                          Optional ByVal aintBufferSize As Integer = 4096) As String

        ' 返却値として初期値をセットしておきます
        Dim strReturn As String = astrDefault
        ' バッファを生成します
        Dim builder As StringBuilder = New StringBuilder(aintBufferSize)

        ' Any exception from the read lands in the Catch and yields astrDefault, including a
        ' Nothing result failing on Length.
        Try
            ' APIを使用して読み出します（kernel32 の無い環境でも読めるよう clsIniProf で読む）
            strReturn = New clsIniProf(apathTarget).GetIniString(astrSection, astrKey, astrDefault)
            ' Capacity minus one leaves one slot spare. With the default 4096, a 5000-character
            ' value is cut to its first 4095 characters.
            If strReturn.Length > builder.Capacity - 1 Then
                strReturn = strReturn.Substring(0, builder.Capacity - 1)
            End If
        Catch
            ' 初期値で返却します
            strReturn = astrDefault
        End Try

        ' 読み出した値を返却します
        Return strReturn

    End Function

End Class
