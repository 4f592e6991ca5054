' Holds a list of named live-load presets, each a TwLL with a name and slab, frame and seismic
' values, and the constructor seeds it with five defaults. Text lines of four comma-separated
' fields come in through Add, which clears the list, filters each line with DataCheck and appends
' the survivors through LLAdd. DataList and AllSaveData turn the entries back into text through
' TwLL.SaveData. The logical size is m_count, not the array length: the indexed properties check
' against the array, while loading, deleting and saving use m_count. Every mutator sets m_modify,
' which callers read and reset through Modify.
Option Compare Text
Option Strict On
Option Explicit On
Imports zenteNix

''' <summary>
''' 積載荷重クラス
''' </summary>
''' <remarks></remarks>
Public Class clsLLload
    Implements IDisposable

#Region "変数宣言"
    ''' <summary>
    ''' 仕上げ数保持変数
    ''' </summary>
    ''' <remarks></remarks>
    Private m_count As Integer

    ''' <summary>
    ''' 仕上げ名称構造体
    ''' </summary>
    ''' <remarks></remarks>
    Private m_lldata() As TwLL

    ''' <summary>
    ''' データに変更があった場合
    ''' </summary>
    ''' <remarks></remarks>
    Private m_modify As Boolean
#End Region

#Region "プロパティー"

    ''' <summary>
    ''' 仕上げ品名
    ''' </summary>
    ''' <value></value>
    ''' <remarks></remarks>
    Default Public Property LLName(ByVal Index As Integer) As String
        Get
            ' The range check uses the array length rather than Count, so after CountClear the old
            ' entries can still be read here.
            If Index >= m_lldata.Length OrElse Index < 0 Then
                Return ""
            End If

            Return m_lldata(Index).Name
        End Get
        Set(ByVal Value As String)
            If Index >= m_lldata.Length OrElse Index < 0 Then
                Exit Property
            End If
            m_lldata(Index).Name = Value
            m_modify = True
        End Set
    End Property
    ''' <summary>
    ''' 地震用
    ''' </summary>
    ''' <param name="Index"></param>
    ''' <value></value>
    ''' <remarks></remarks>
    Public Property LLJisin(ByVal Index As Integer) As Integer
        Get
            If Index >= m_lldata.Length OrElse Index < 0 Then
                ' Returning Nothing from an Integer property yields 0, so an out-of-range index
                ' reads as a zero load.
                Return Nothing
            End If

            Return m_lldata(Index).Jisin
        End Get
        Set(ByVal Value As Integer)
            If Index >= m_lldata.Length OrElse Index < 0 Then
                Exit Property
            End If
            m_lldata(Index).Jisin = Value
            m_modify = True
        End Set
    End Property
    ''' <summary>
    ''' 架構用
    ''' </summary>
    ''' <param name="Index"></param>
    ''' <value></value>
    ''' <remarks></remarks>
    Public Property LLFrame(ByVal Index As Integer) As Integer
        Get
            If Index >= m_lldata.Length OrElse Index < 0 Then
                Return Nothing
            End If

            Return m_lldata(Index).Frame
        End Get
        Set(ByVal Value As Integer)
            If Index >= m_lldata.Length OrElse Index < 0 Then
                Exit Property
            End If
            m_lldata(Index).Frame = Value
            m_modify = True
        End Set
    End Property
    ''' <summary>
    ''' スラブ用
    ''' </summary>
    ''' <param name="Index"></param>
    ''' <value></value>
    ''' <remarks></remarks>
    Public Property LLSlab(ByVal Index As Integer) As Integer
        Get
            If Index >= m_lldata.Length OrElse Index < 0 Then
                Return Nothing
            End If

            Return m_lldata(Index).Slab
        End Get
        Set(ByVal Value As Integer)
            If Index >= m_lldata.Length OrElse Index < 0 Then
                Exit Property
            End If
            m_lldata(Index).Slab = Value
            m_modify = True
        End Set
    End Property
    ''' <summary>
    ''' 積載荷重指定数
    ''' </summary>
    ''' <value></value>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public ReadOnly Property Count() As Integer
        Get
            Return m_count
        End Get
    End Property
    ''' <summary>
    ''' 積載荷重データ
    ''' </summary>
    ''' <param name="Index"></param>
    ''' <value></value>
    ''' <remarks></remarks>
    Public Property LLData(ByVal Index As Integer) As TwLL
        Get
            If Index >= m_lldata.Length OrElse Index < 0 Then
                ' An out-of-range index returns the default value of TwLL instead of raising.
                Return Nothing
            End If
            Return m_lldata(Index)
        End Get
        Set(ByVal Value As TwLL)
            If Index >= m_lldata.Length OrElse Index < 0 Then Exit Property

            m_lldata(Index) = Value
            m_modify = True

        End Set
    End Property
    ''' <summary>
    ''' 積載荷重データ
    ''' </summary>
    ''' <value></value>
    ''' <remarks></remarks>
    Public ReadOnly Property AllData() As TwLL()
        Get
            ' Returns the internal array itself, so changes made through it do not set m_modify,
            ' and its length can exceed Count after CountClear.
            Return m_lldata
        End Get
    End Property
#End Region

#Region "ファイル読込時に仕上げをまとめて配列化"
    ''' <summary>
    ''' 仕上げデータの数取得
    ''' </summary>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Function DataList() As String()
        ' With m_count at 0 this declares res(-1), an empty array, so an empty list yields no
        ' lines.
        Dim res(m_count - 1) As String
        For i As Integer = 0 To m_count - 1
            res(i) = m_lldata(i).SaveData()
        Next
        Return res
    End Function
    ''' <summary>
    ''' データの追加
    ''' </summary>
    ''' <param name="AddData"></param>
    ''' <remarks></remarks>
    Public Sub Add(ByVal AddData() As String)
        Dim leng As Integer
        Dim indate() As String
        Dim indateTW As TwLL
        leng = AddData.Length
        ' Resetting the count first makes the incoming lines replace the current list. The first
        ' LLAdd redims the array to one element, which drops the defaults, and DataCheck compares
        ' only against lines already accepted in this call. If AddData is empty, the count drops
        ' to 0 but the old array stays in place.
        m_count = 0
        For i As Integer = 0 To leng - 1
            ' A line is kept only if it splits into exactly four fields and does not duplicate an
            ' entry already accepted; other lines are skipped silently.
            indate = Split(AddData(i), ","c)
            If DataCheck(indate) Then
                ' indateTW is reused on every pass, but all four fields are overwritten each time,
                ' so no value carries over from the previous line.
                With indateTW
                    .Name = indate(0)
                    .Slab = taoCInt(indate(1))
                    .Frame = taoCInt(indate(2))
                    .Jisin = taoCInt(indate(3))
                End With
                LLAdd(indateTW)
            End If
        Next

    End Sub

#End Region

#Region "積載荷重構造体に追加をする"
    ''' <summary>
    ''' 積載荷重に追加する
    ''' </summary>
    ''' <param name="value"></param>
    ''' <remarks></remarks>
    Public Sub LLAdd(ByVal value As TwLL)
        ' Grows the array to m_count + 1 elements and keeps the existing ones; if the array was
        ' longer (after CountClear), it is cut to that size.
        ReDim Preserve m_lldata(m_count)
        m_lldata(m_count) = value
        m_count += 1
        m_modify = True
    End Sub
#End Region

#Region "データの消去"
    ''' <summary>
    ''' 個別データの消去
    ''' </summary>
    ''' <param name="Index"></param>
    ''' <remarks></remarks>
    Public Sub LLDelete(ByVal Index As Integer)
        If Index >= m_count OrElse Index < 0 Then
            Exit Sub
        End If
        ' Shifts every later entry down one place. For example, with three entries, deleting index
        ' 1 copies entry 2 into slot 1, and the array then shrinks to two.
        For i As Integer = Index To m_count - 2
            m_lldata(i) = m_lldata(i + 1)
        Next
        m_count = m_count - 1
        ' When the last entry is removed this becomes ReDim Preserve m_lldata(-1), which leaves an
        ' empty array rather than Nothing.
        ReDim Preserve m_lldata(m_count - 1)
        m_modify = True
    End Sub
#End Region

#Region "Xmlファイルへ仕上げ情報を保存する"
    ''' <summary>
    ''' 仕上げデータを合成して返す
    ''' </summary>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Function AllSaveData() As String
        AllSaveData = ""
        ' An empty list saves as an empty string rather than a lone line break.
        If m_count <= 0 Then Exit Function
        Dim strList(m_count - 1) As String

        For i As Integer = 0 To m_lldata.Length - 1
            strList(i) = m_lldata(i).SaveData
        Next

        ' Every entry after the first is prefixed by a line break and "=", and one final line
        ' break is appended, so two entries A and B give "A" CrLf "=B" CrLf.
        AllSaveData = Join(strList, vbCrLf & "=") & vbCrLf
    End Function


#End Region

#Region "変更を待つ"

    ''' <summary>
    ''' 変更を待つ（変更が行われたら検索データを更新する）
    ''' </summary>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Property Modify As Boolean
        Get
            Return m_modify

        End Get
        Set(value As Boolean)
            m_modify = value
        End Set
    End Property
#End Region

#Region " ｻｲﾄ読込データのクリア "
    ''' <summary>
    ''' ｻｲﾄ読込データのクリア
    ''' </summary>
    ''' <remarks></remarks>
    Friend Sub CountClear()
        ' Only the logical count is reset; the array keeps its elements until the next LLAdd or
        ' Add redims it.
        m_count = 0
    End Sub
#End Region

#Region "積載荷重一覧Listboxに対応したデータがすべてあるかのテスト"

    ''' <summary>
    ''' 積載荷重一覧Listboxに対応したデータがすべてあるかのテスト
    ''' </summary>
    ''' <param name="DataList"></param>
    ''' <returns>すべてのデータがある場合はTrue 同名のデータがある場合Falseを返す</returns>
    ''' <remarks></remarks>
    Public Function DataCheck(ByVal DataList() As String) As Boolean
        ' Exactly four fields are required: name, slab, frame and seismic values, in the order Add
        ' reads them.
        If DataList.Length <> 4 Then '項目の数がまちがっている場合
            Return False
        End If

        '既存データとの検定　以前のデータと合致しないこと
        Dim i As Integer
        ' A row is rejected only when it matches an existing entry in every field, and an empty
        ' field counts as a match; Option Compare Text makes the name comparison ignore case. For
        ' example, against an entry 居室,1800,1300,600, the row 居室,1800,, is rejected because its
        ' frame field is empty, while 居室,1800,1300,700 passes that entry.
        For i = 0 To m_count - 1
            With m_lldata(i)
                If .Name = DataList(0) Then
                    '名称が一致している場合
                    If .Slab = Val(DataList(1)) Then
                        'スラブの数値が一致している場合
                        If .Frame = Val(DataList(2)) Then
                            '高架の数値が一致している場合
                            If .Jisin = Val(DataList(3)) Then
                                '地震の数値も一致している場合
                                Return False
                            ElseIf DataList(3) = "" Then '空白の場合は一致している
                                Return False
                            End If
                        ElseIf DataList(2) = "" Then
                            Return False
                        End If
                    ElseIf DataList(1) = "" Then
                        Return False
                    End If
                ElseIf DataList(0) = "" Then '名称が空白の場合にも終了
                    Return False
                End If
            End With
        Next
        Return True
    End Function
#End Region

#Region "初期設定"
    ''' <summary>
    ''' 初期設定
    ''' </summary>
    ''' <remarks></remarks>
    Private Sub initdata()
        Dim LiveSimple() As TwLL
        ' Five presets: index 0 is "なし" with all zeros, followed by four named room uses, each
        ' with its own slab, frame and seismic values.
        ReDim LiveSimple(4)
        With LiveSimple(0)
            .Name = "なし"
            .Slab = 0
            .Frame = 0
            .Jisin = 0
        End With
        With LiveSimple(1)
            .Name = "居室"
            .Slab = 1800
            .Frame = 1300
            .Jisin = 600
        End With
        With LiveSimple(2)
            .Name = "事務室"
            .Slab = 3000
            .Frame = 1800
            .Jisin = 800
        End With
        With LiveSimple(3)
            .Name = "教室"
            .Slab = 2300
            .Frame = 2100
            .Jisin = 1100
        End With
        With LiveSimple(4)
            .Name = "店舗"
            .Slab = 3000
            .Frame = 2400
            .Jisin = 800
        End With

        ' Replaces the empty array set by the constructor and leaves m_modify untouched, so
        ' loading the defaults does not count as a change.
        m_lldata = LiveSimple
        m_count = LiveSimple.Length

    End Sub

#End Region

#Region "初期値設定"
    ''' <summary>
    ''' 初期値
    ''' </summary>
    ''' <remarks></remarks>
    Public Sub New()
        m_count = 0

        ' Starts from an empty array, which initdata then replaces with the five presets, leaving
        ' Count at 5 and Modify False.
        ReDim m_lldata(-1)
        m_modify = False

        Call initdata()
    End Sub
#End Region

#Region "解放"

#Region " IDisposable Support "
    Private disposedValue As Boolean ' 重複する呼び出しを検出するには

    ' IDisposable
    Protected Overridable Sub Dispose(ByVal disposing As Boolean)
        ' No resources are held, so disposing only records the flag.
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
        ' The class declares no finalizer, so this call only matters for a derived class that adds
        ' one.
        GC.SuppressFinalize(Me)
    End Sub
#End Region

#End Region
End Class
