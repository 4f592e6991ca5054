Option Compare Text
''' <summary>
''' E地域区分用数値
''' </summary>
''' <remarks></remarks>
Public Class twezone
    Implements IDisposable
#Region "変数宣言"

    ''' <summary>
    ''' 地域区分数
    ''' </summary>
    ''' <remarks></remarks>
    Private mEZoneCount As Integer = 5

    ''' <summary>
    ''' EZoneData
    ''' </summary>
    ''' <remarks></remarks>
    Private mEZoneData() As EZone

#End Region

#Region "プロパティ"
    ''' <summary>
    ''' 地域区分数
    ''' </summary>
    ''' <remarks></remarks>
    Public ReadOnly Property Count() As Integer
        Get
            ' This is always 5, matching the five entries built in New.
            Return mEZoneCount
        End Get
    End Property
    ''' <summary>
    ''' 地域区分名称
    ''' </summary>
    ''' <param name="Index"></param>
    ''' <value></value>
    ''' <remarks></remarks>
    Default Public ReadOnly Property EZoneName(ByVal Index As Integer) As String
        Get
            ' Index counts from 0. An out-of-range index returns an empty string.
            If Index >= mEZoneData.Length OrElse Index < 0 Then Return ""
            Return mEZoneData(Index).EZoneName
        End Get
    End Property
    ''' <summary>
    ''' 地域区分種類数
    ''' </summary>
    ''' <param name="ZoneName"></param>
    ''' <value></value>
    ''' <remarks></remarks>
    Public ReadOnly Property EZoneIndex(ByVal ZoneName As String) As Integer
        Get
            Dim i As Integer
            For i = 0 To mEZoneData.Length - 1
                ' Option Compare Text makes the name match case-insensitive. The result is a
                ' zero-based index, or -1 for an unknown name.
                If mEZoneData(i).EZoneName = ZoneName Then
                    Return i
                End If
            Next
            Return -1
        End Get
    End Property
    ''' <summary>
    ''' 地域区分値
    ''' </summary>
    ''' <param name="Index"></param>
    ''' <value></value>
    ''' <remarks></remarks>
    Public ReadOnly Property EZoneValue(ByVal Index As Integer) As Single
        Get
            ' Nothing converts to 0 for a Single, so an out-of-range index yields a factor of 0
            ' rather than an error.
            If Index >= mEZoneData.Length OrElse Index < 0 Then Return Nothing
            Return mEZoneData(Index).EZoneValue
        End Get
    End Property
    ''' <summary>
    ''' 地域区分データ
    ''' </summary>
    ''' <param name="Index"></param>
    ''' <value></value>
    ''' <remarks></remarks>
    Public ReadOnly Property EZoneData(ByVal Index As Integer) As EZone
        Get
            ' An out-of-range index returns a default EZone whose EZoneName is Nothing, so its
            ' ToString gives "???".
            If Index >= 0 And Index < mEZoneCount Then Return mEZoneData(Index)

            Return Nothing
        End Get
    End Property
#End Region

#Region "初期設定"
    ''' <summary>
    ''' 初期設定
    ''' </summary>
    ''' <remarks></remarks>
    Public Sub New()
        ' The upper bound mEZoneCount - 1 gives indices 0 to 4. The names and values below must
        ' fill exactly these five.
        ReDim mEZoneData(mEZoneCount - 1)
        mEZoneData(0).EZoneName = "一般地域"
        mEZoneData(1).EZoneName = "0.9地域"
        mEZoneData(2).EZoneName = "0.8地域"
        mEZoneData(3).EZoneName = "0.7地域"
        mEZoneData(4).EZoneName = "特殊地域"

        mEZoneData(0).EZoneValue = 1.0!
        mEZoneData(1).EZoneValue = 0.9!
        mEZoneData(2).EZoneValue = 0.8!
        mEZoneData(3).EZoneValue = 0.7!
        ' Index 4 carries 1.0, the same factor as index 0.
        mEZoneData(4).EZoneValue = 1.0!
    End Sub

#End Region

#Region "地域区分構造体"
    ''' <summary>
    ''' 地域区分構造体
    ''' </summary>
    ''' <remarks></remarks>
    Public Structure EZone
        ''' <summary>
        ''' 地域名称
        ''' </summary>
        ''' <remarks></remarks>
        Dim EZoneName As String
        ''' <summary>
        ''' 地域指定値
        ''' </summary>
        ''' <remarks></remarks>
        Dim EZoneValue As Single

        Public Overrides Function ToString() As String
            ' A Nothing name compares equal to "" in Visual Basic, so both cases show "???".
            If EZoneName <> "" Then
                Return EZoneName
            Else
                Return "???"
            End If
        End Function
    End Structure
#End Region

#Region "解放"

#Region " IDisposable Support "
    Private disposedValue As Boolean ' 重複する呼び出しを検出するには

    ' IDisposable
    Protected Overridable Sub Dispose(ByVal disposing As Boolean)
        If Not Me.disposedValue Then
            If disposing Then
            End If
        End If
        Me.disposedValue = True
    End Sub

    ' このコードは、破棄可能なパターンを正しく実装できるように Visual Basic によって追加されました。
    Public Sub Dispose() Implements IDisposable.Dispose
        ' このコードを変更しないでください。クリーンアップ コードを上の Dispose(ByVal disposing As Boolean) に記述します。
        Dispose(True)
    End Sub
#End Region

#End Region
End Class
''' <summary>
''' 地域区分のインデックス(g_ezoneindex)  ETCZONE:特定行政庁の指定(Zs * I * その他係数)
''' </summary>
Public Enum EZONE As Integer
    ETCZONE = 6
End Enum
