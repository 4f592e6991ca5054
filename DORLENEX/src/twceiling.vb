' Keeps a list of finish entries as taowood4.TaoCeiling values, loaded from comma-separated lines
' of name, note and kind. Add(String()) clears the list and passes each line through the string
' DataCheck. That overload splits the line, trims the name, and rejects blank names, wrong field
' counts and names that IsSame already finds; ListStringSet writes the accepted rows. The indexed
' properties take 1-based numbers, while IsSame, Delete and taoCeilingData use 0-based indexes
' bounded by mCount. ListData and AllSaveData turn entries back into SaveData strings, RegSame
' compares such strings with the current list, and mModify records changes.
Option Compare Text
Option Strict On
Option Explicit On
Imports zenteNix
''' <summary>
''' 仕上げデータを管理する部分のクラス
''' </summary>
''' <remarks></remarks>
Public Class twceiling
    Implements IDisposable
#Region "変数宣言"
    ''' <summary>
    ''' データの件数
    ''' </summary>
    ''' <remarks></remarks>
    Private mCount As Integer = 0

    ''' <summary>
    ''' データを格納する構造体
    ''' </summary>
    ''' <remarks></remarks>
    Private Data() As taowood4.TaoCeiling

    ''' <summary>
    ''' 修正されているかのフラグ
    ''' </summary>
    ''' <remarks></remarks>
    Private mModify As Boolean = False
#End Region

#Region " データ数 "
    ''' <summary>
    ''' データ数
    ''' </summary>
    ''' <remarks></remarks>
    Friend ReadOnly Property Count() As Integer
        Get
            Return mCount
        End Get
    End Property
#End Region

#Region " 仕上げ名称 "
    ''' <summary>
    ''' 仕上げ名称
    ''' </summary>
    ''' <param name="siyouno">指定（１から数えた数）</param>
    ''' <value></value>
    ''' <remarks></remarks>
    Default Public Property Name(ByVal siyouno As Integer) As String
        Get
            ' siyouno counts from 1 and becomes an array index by subtracting one, so 1 reads
            ' Data(0) and mCount reads the last entry.
            If siyouno > mCount OrElse siyouno < 0 Then
                Return ""
            End If
            Return Data(siyouno - 1).Name
        End Get
        Set(ByVal Value As String)
            If siyouno > mCount OrElse siyouno < 0 Then
                Exit Property
            End If
            Data(siyouno - 1).Name = Value
            mModify = True
        End Set
    End Property
#End Region

#Region " 仕上げ　品名 "
    ''' <summary>
    ''' 品名
    ''' </summary>
    ''' <param name="siyouno"></param>
    ''' <value></value>
    ''' <remarks></remarks>
    Public Property Note(ByVal siyouno As Integer) As String
        Get
            If siyouno > mCount OrElse siyouno < 0 Then
                Return ""
            End If
            Return Data(siyouno - 1).Note
        End Get
        Set(ByVal Value As String)
            If siyouno > mCount OrElse siyouno < 0 Then
                Exit Property
            End If
            Data(siyouno - 1).Note = Value
            mModify = True
        End Set
    End Property

    Public Function PrintData(ByVal siyouno As Integer) As String
        ' Formatting is left to TaoCeiling.PrintData for the entry at siyouno - 1.
        Dim result As String = Data(siyouno - 1).PrintData()
        Return result
    End Function
#End Region

#Region " 種類　Kind "
    ''' <summary>
    ''' 種類
    ''' </summary>
    ''' <param name="siyouno"></param>
    ''' <value></value>
    ''' <remarks></remarks>
    Public Property Kind(ByVal siyouno As Integer) As Integer
        Get
            If siyouno > mCount OrElse siyouno < 0 Then
                ' Out of range, this Integer property returns 0.
                Return Nothing
            End If
            Return Data(siyouno - 1).Kind
        End Get
        Set(ByVal Value As Integer)
            If siyouno > mCount OrElse siyouno < 0 Then
                Exit Property
            End If
            ' Only kind 1 or 2 is stored; any other value is dropped without setting mModify.
            If Value = 1 OrElse Value = 2 Then
                Data(siyouno - 1).Kind = Value
                mModify = True
            End If
        End Set
    End Property
#End Region

#Region "データリストのチェック"
    ''' <summary>
    ''' 仕上げデータのチェック及び配列取得
    ''' </summary>
    ''' <param name="DataList"></param>
    ''' <param name="mList"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Function DataCheck(ByVal DataList As String, ByRef mList() As String) As Boolean
        Dim res As Boolean
        ' Exit Function here returns the default False, and mList keeps whatever the caller passed
        ' in.
        If DataList = "" Then '空白が来た場合にはFalse
            Exit Function
        End If
        ' mList receives the split fields even if the check below fails; on success its first
        ' field has been trimmed by the array overload.
        mList = Split(DataList, ","c)
        res = DataCheck(mList)
        Return res
    End Function

    Public Function DataCheck(ByVal DataList() As String) As Boolean
        Dim itemCount As Integer
        ' Trims the name in place, so the caller's array, and the name later stored from it,
        ' carries no surrounding spaces.
        DataList(0) = Trim(DataList(0))
        If DataList(0) = "" Then
            Return False
        Else
            ' Names must be unique within the list, and under Option Compare Text "Abc" and "abc"
            ' count as the same name.
            If IsSame(DataList(0)) >= 0 Then
                '同じ名前が見つかったとき
                Return False
            Else
                itemCount = DataList.Length
                ' Three fields are required, which ListStringSet reads as name, note and kind.
                If itemCount <> 3 Then
                    Return False
                Else
                    '追加処理をする
                    Return True
                End If
            End If
        End If
    End Function
#End Region

#Region "おなじ仕上げ名が同じであれば添え字を返す"
    ''' <summary>
    ''' 仕上げリスト名から同じものに合致する名称があればその添え字（索引）を返す
    ''' </summary>
    ''' <param name="FinishName"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Function IsSame(ByVal FinishName As String) As Integer
        Dim res As Integer
        ' Searches the first mCount entries in order and returns the 0-based index of the first
        ' match, or -1 if there is none.
        For res = 0 To mCount - 1 '数を検定
            If FinishName = Data(res).Name Then
                Return res
            End If
        Next
        Return -1
    End Function
#End Region

#Region "新しいデータの追加"
    Public Sub Add(ByVal AddData() As String)
        Dim leng2 As Integer = AddData.Length
        ' Resetting the count makes the lines replace the current list. IsSame sees only entries
        ' accepted so far, so a name repeated within the batch keeps its first occurrence.
        mCount = 0
        For i As Integer = 0 To leng2 - 1
            Add(AddData(i))
        Next
        ' The flag is set even when no line was accepted.
        mModify = True
    End Sub

    ''' <summary>
    ''' 新しいデータの追加
    ''' </summary>
    ''' <param name="NewList"></param>
    ''' <remarks></remarks>
    Public Sub Add(ByVal NewList As String)
        Dim mList() As String = {}
        If DataCheck(NewList, mList) Then
            ' The array must hold slot mCount before ListStringSet runs, because ListStringSet
            ' ignores indexes at or past Data.Length.
            ReDim Preserve Data(mCount)
            ListStringSet(mCount, mList)
            mCount += 1
        End If
    End Sub
#End Region

#Region "データの消去　事前にデータチェックすること"
    ''' <summary>
    ''' データの消去
    ''' </summary>
    ''' <param name="Index"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Function Delete(ByVal Index As Integer) As Boolean
        ' Index is 0-based here, unlike the 1-based properties.
        If Index >= mCount OrElse Index < 0 Then
            '範囲を超える場合は抜ける
            Return False
        End If
        For i As Integer = Index To Data.Length - 2
            Data(i) = Data(i + 1)
        Next
        mCount = mCount - 1

        ' Shrinks the array to the new count, so deleting the only entry leaves an empty array.
        ReDim Preserve Data(mCount - 1)

        mModify = True
        Return True
    End Function
#End Region

#Region "データの配置検定テスト"
    Private Sub ListStringSet(ByVal Index As Integer, ByVal NewList() As String)
        If Index >= Data.Length Then
            Exit Sub
        ElseIf Index < 0 Then
            Exit Sub
        End If
        Data(Index).Name = NewList(0)
        Data(Index).Note = NewList(1)
        ' Kind is stored as converted, without the 1-or-2 limit that the Kind setter applies.
        Data(Index).Kind = taoCInt(NewList(2))
        mModify = True
    End Sub
#End Region

#Region " 仕上げをまとめて保存形式にする "
    Public Function AllSaveData() As String
        AllSaveData = ""

        ' An empty list gives an empty string.
        If mCount = 0 Then
            Exit Function
        End If

        ' Entries are joined with a line break and "=" between them and no trailing line break, so
        ' two entries A and B give "A" CrLf "=B".
        Dim Itemp() As String = ListData()
        'ListDataの主旨は配列化して返すこと

        AllSaveData = Join(Itemp, vbCrLf & "=")
    End Function
    ''' <summary>
    ''' データファイルを個別に返します
    ''' </summary>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Function ListData() As String()
        ' With mCount at 0 this yields an empty array.
        Dim res(mCount - 1) As String
        For i As Integer = 0 To mCount - 1
            res(i) = Data(i).SaveData()
        Next
        Return res
    End Function
#End Region

#Region " 仕上げをまとめて返す "
    ''' <summary>
    ''' 仕上げをまとめて返す
    ''' </summary>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Friend ReadOnly Property AllData() As TaoCeiling()
        Get
            ' Returns the internal array itself, indexed from 0; its length can exceed Count after
            ' CountClear.
            Return Data
        End Get
    End Property
#End Region

#Region " 変更を待つ "
    ''' <summary>
    ''' 変更を待つ
    ''' </summary>
    ''' <value></value>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Property Modify() As Boolean
        Get
            Return mModify
        End Get
        Set(ByVal value As Boolean)
            mModify = value
        End Set
    End Property
#End Region

#Region " データカウントクリア "
    ''' <summary>
    ''' データカウントクリア
    ''' </summary>
    ''' <remarks></remarks>
    Friend Sub CountClear()
        ' Only the count is reset; the array keeps its contents until the next Add redims it.
        mCount = 0
    End Sub
#End Region

#Region " 仕上げデータの取得（添字は０からスタート）"
    ''' <summary>
    ''' 仕上げデータの取得（添字は０からスタート）
    ''' </summary>
    ''' <value>添字は０からスタート</value>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public ReadOnly Property taoCeilingData(ByVal Index As Integer) As TaoCeiling
        Get
            ' An out-of-range index returns a new, empty TaoCeiling rather than failing.
            If Index >= 0 AndAlso Index < mCount Then
                Return Data(Index)
            Else
                Dim res As New TaoCeiling
                Return res
            End If
        End Get
    End Property
#End Region

#Region " データの一致 "
    ''' <summary>
    ''' データの一致（isSaveDataListをもちいて）
    ''' </summary>
    ''' <param name="check"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Function RegSame(ByVal check() As String) As Boolean
        ' Lists of different length never match, and an empty array matches an empty list.
        If check.Length <> mCount Then
            '比較するデータの数が異なっていた場合 Exit
            Return False
        End If
        Dim temp As String
        For i As Integer = 0 To check.Length - 1
            temp = Data(i).SaveData()
            ' The comparison ignores case, and check must match the stored strings position by
            ' position.
            If String.Compare(check(i), temp, True) = 0 Then
            Else
                Return False
            End If
        Next
        Return True
    End Function
#End Region

#Region "解放"

#Region " IDisposable Support "
    Private disposedValue As Boolean ' 重複する呼び出しを検出するには

    ' IDisposable
    Protected Overridable Sub Dispose(ByVal disposing As Boolean)
        ' No resources are held, so disposing only sets the flag.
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
