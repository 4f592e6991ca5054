' Manages floor-load entries of type taowood4.TaoPlanLoad, loaded from seven-field comma-separated
' lines. Each entry holds a name, slab, frame and seismic loads, a live-load number, a note and a
' kind. Add(String()) clears the list and passes each line to Add(String), which checks it through
' both DataCheck overloads, appends it and sets mModify. Most accessors take a 1-based number,
' while MsgData takes a 0-based index. FinishLoadData adds to an entry's own loads the values that
' taowood4.g_appdata.g_liveload holds under its live-load number, and CombDataSet fills a ComboBox
' with the numbered names.
Option Compare Text
Option Strict On
Option Explicit On
Imports zenteNix
Public Class twplanload
    Implements IDisposable
#Region "変数宣言"
    ''' <summary>
    ''' 仕上げ数保持変数
    ''' </summary>
    ''' <remarks></remarks>
    Private mCount As Integer = 0

    ''' <summary>
    ''' データを格納する構造体
    ''' </summary>
    ''' <remarks></remarks>
    Private Data() As taowood4.TaoPlanLoad = {}

    ''' <summary>
    ''' 修正されているかのフラグ
    ''' </summary>
    ''' <remarks></remarks>
    Private mModify As Boolean = False
#End Region

#Region " データ数 "
    ''' <summary>
    ''' 加重　仕上げ種類数
    ''' </summary>
    ''' <remarks></remarks>
    Public ReadOnly Property Count() As Integer
        Get
            Return mCount
        End Get
    End Property
#End Region

#Region " 床荷重種類数 "
    ''' <summary>
    ''' 床加重　荷重番号 Dataから取得
    ''' </summary>
    ''' <param name="siyouno">指定（１から数えた数）</param>
    ''' <value></value>
    ''' <remarks></remarks>
    Default Public Property Name(ByVal siyouno As Integer) As String
        Get
            ' siyouno counts from 1, and 0 or negatives fail the check, so 1 maps to Data(0).
            If siyouno > mCount OrElse siyouno < 1 Then
                Return ""
            End If
            Return Data(siyouno - 1).Name
        End Get
        Set(ByVal Value As String)
            If siyouno > mCount OrElse siyouno < 1 Then
                Exit Property
            End If
            Data(siyouno - 1).Name = Value
            mModify = True
        End Set
    End Property
#End Region

#Region " 床加重 盛り"
    ''' <summary>
    ''' 盛り部分のKG数
    ''' </summary>
    ''' <param name="siyouno"></param>
    ''' <value></value>
    ''' <remarks></remarks>
    Public Property SlabLoad(ByVal siyouno As Integer) As Integer
        Get
            If siyouno > mCount OrElse siyouno < 1 Then
                ' Out of range, this returns 0.
                Return Nothing
            End If
            Return Data(siyouno - 1).Slab
        End Get
        Set(ByVal Value As Integer)
            If siyouno > mCount OrElse siyouno < 1 Then
                Exit Property
            End If
            Data(siyouno - 1).Slab = Value
            mModify = True
        End Set
    End Property
    ''' <summary>
    ''' 架構用加重
    ''' </summary>
    ''' <param name="siyouno"></param>
    ''' <value></value>
    ''' <remarks></remarks>
    Public Property FrameLoad(ByVal siyouno As Integer) As Integer
        Get
            If siyouno > mCount OrElse siyouno < 1 Then
                Return Nothing
            End If
            Return Data(siyouno - 1).Frame
        End Get
        Set(ByVal Value As Integer)
            If siyouno > mCount OrElse siyouno < 1 Then
                Exit Property
            End If
            Data(siyouno - 1).Frame = Value
            mModify = True
        End Set
    End Property
    ''' <summary>
    ''' 地震用加重（未設定の場合は０返信）
    ''' </summary>
    ''' <param name="siyouno"></param>
    ''' <value></value>
    ''' <remarks></remarks>
    Public Property JisinLoad(ByVal siyouno As Integer) As Integer
        Get
            If siyouno > mCount OrElse siyouno < 1 Then
                Return Nothing
            End If
            Return Data(siyouno - 1).Jisin
        End Get
        Set(ByVal Value As Integer)
            If siyouno > mCount OrElse siyouno < 1 Then
                Exit Property
            End If
            Data(siyouno - 1).Jisin = Value
            mModify = True
        End Set
    End Property


    ''' <summary>
    ''' 積載荷重指定番号
    ''' </summary>
    ''' <param name="siyouno"></param>
    ''' <value></value>
    ''' <remarks></remarks>
    Public Property LLLoad(ByVal siyouno As Integer) As Integer
        Get
            If siyouno > mCount OrElse siyouno < 1 Then
                ' Out of range returns -1, unlike the load properties, which return 0.
                Return -1
            End If
            Return Data(siyouno - 1).LL
        End Get
        Set(ByVal Value As Integer)
            If siyouno > mCount OrElse siyouno < 1 Then
                Exit Property
            End If
            Data(siyouno - 1).LL = Value
            mModify = True
        End Set
    End Property
    ''' <summary>
    ''' 床荷重データ
    ''' </summary>
    ''' <param name="siyouno"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Function FinishLoadData(ByVal siyouno As Integer) As String
        ' Builds ten comma-separated fields: the name, then for slab, frame and seismic in turn
        ' the entry's own load, the live load and their sum.
        Dim res As String()
        Dim index As Integer = siyouno - 1
        Dim mll As Integer = Data(index).LL
        Dim mti As Integer

        ReDim res(9)
        '数量
        res(0) = Data(index).Name

        mti = Data(index).Slab
        res(1) = mti.ToString

        Dim lslab As Integer
        Dim lframe As Integer
        Dim ljisin As Integer
        ' Live loads are looked up through LLSlab, LLFrame and LLJisin only for a positive number.
        ' Otherwise lslab, lframe and ljisin stay 0, and fields 2, 5 and 8 remain Nothing, which
        ' Join writes as empty text between commas.
        If mll > 0 Then
            '場所によって積載荷重をチェックする
            lslab = taowood4.g_appdata.g_liveload.LLSlab(mll)
            lframe = taowood4.g_appdata.g_liveload.LLFrame(mll)
            ljisin = taowood4.g_appdata.g_liveload.LLJisin(mll)
            res(2) = lslab.ToString
            res(5) = lframe.ToString
            res(8) = ljisin.ToString
        End If

        ' Each sum is the entry's own load plus the live load; for example, a slab load of 600
        ' with a live-load slab value of 1800 gives 2400 in field 3.
        res(3) = (mti + lslab).ToString

        ' mti is reused for each load in turn, so each sum must be computed before mti is
        ' overwritten.
        mti = Data(index).Frame
        res(4) = mti.ToString
        res(6) = (mti + lframe).ToString

        mti = Data(index).Jisin
        res(7) = mti.ToString
        res(9) = (mti + ljisin).ToString

        Return Join(res, ",")

    End Function
#End Region

#Region " 仕上げ　品名 "
    ''' <summary>
    ''' 仕上げ　品名
    ''' </summary>
    ''' <param name="siyouno"></param>
    ''' <value></value>
    ''' <remarks></remarks>
    Public Property Note(ByVal siyouno As Integer) As String
        Get
            If siyouno > mCount OrElse siyouno < 1 Then
                Return ""
            End If
            Return Data(siyouno - 1).Note
        End Get
        Set(ByVal Value As String)
            If siyouno > mCount OrElse siyouno < 1 Then
                Exit Property
            End If
            Data(siyouno - 1).Note = Value
            mModify = True
        End Set
    End Property

    Public Function PrintData(ByVal siyouno As Integer) As String
        ' Formatting is left to TaoPlanLoad.PrintData for the entry at siyouno - 1.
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
            If siyouno > mCount OrElse siyouno < 1 Then
                Return Nothing
            End If
            Return Data(siyouno - 1).Kind
        End Get
        Set(ByVal Value As Integer)
            If siyouno > mCount OrElse siyouno < 1 Then
                Exit Property
            End If
            ' Only kind 1 or 2 is stored; other values are ignored and mModify stays unchanged.
            If Value = 1 OrElse Value = 2 Then
                Data(siyouno - 1).Kind = Value
                mModify = True
            End If
        End Set
    End Property
#End Region

#Region "データリストのチェック"
    ''' <summary>
    ''' 床荷重設定データのチェック及び配列取得
    ''' </summary>
    ''' <param name="Check"></param>
    ''' <param name="List"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Private Function DataCheck(ByVal Check As String, ByRef List() As String) As Boolean
        ' An empty line returns False without touching List.
        If Check = "" Then '空白が来た場合にはFalse
            Return False
        End If
        Dim Lack() As String
        Lack = Split(Check, ","c)
        ' Seven fields are needed, in the order Add reads them: name, slab, frame, seismic,
        ' live-load number, note and kind.
        If Lack.Length <> 7 Then '項目数が異なる場合 Exit
            Return False
        End If
        If DataCheck(Lack) Then
            ' The trimmed fields are handed back only on success; on failure, List keeps the
            ' caller's value.
            Lack(0) = Lack(0).Trim
            List = Lack
            Return True
        Else
            Return False
        End If
    End Function
    ''' <summary>
    ''' データの整合性チェック
    ''' </summary>
    ''' <param name="DataList"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Function DataCheck(ByVal DataList() As String) As Boolean
        ' This public overload applies the seven-field rule again, since it can be called without
        ' the string overload.
        If DataList.Length <> 7 Then '項目の数がまちがっている場合
            Return False
        End If

        '既存データとの検定　以前のデータと合致しないこと
        Dim i As Integer
        ' A row is rejected only when it matches an existing entry in every field. An empty field
        ' from slab through note counts as a match, but kind gets no such allowance and must be
        ' equal. Names are trimmed before comparison and, under Option Compare Text, compared
        ' without regard to case.
        For i = 0 To mCount - 1
            With Data(i)
                If .Name = DataList(0).Trim Then
                    '名称が一致している場合
                    If .Slab = taoCInt(DataList(1)) Then
                        'スラブの数値が一致している場合
                        If .Frame = taoCInt(DataList(2)) Then
                            '高架の数値が一致している場合
                            If .Jisin = taoCInt(DataList(3)) Then
                                '地震の数値も一致している場合
                                If .LL = taoCInt(DataList(4)) Then
                                    '積荷の数も一致している場合
                                    If .Note = DataList(5) Then
                                        '品名が一致している場合
                                        If .Kind = taoCInt(DataList(6)) Then
                                            'Kindが一致している場合
                                            Return False
                                        End If
                                    ElseIf DataList(5) = "" Then '空白の場合は一致している
                                        Return False
                                    End If
                                ElseIf DataList(4) = "" Then '空白の場合は一致している
                                    Return False
                                End If
                            ElseIf DataList(3) = "" Then '空白の場合は一致している
                                Return False
                            End If
                        ElseIf DataList(2) = "" Then
                            Return False
                        End If
                    ElseIf DataList(1) = "" Then
                        Return False
                    End If
                ElseIf DataList(0) = "" Then
                    ' An empty name is rejected once any existing entry has a non-empty name; when
                    ' the list is empty, it passes.
                    Return False
                End If
            End With
        Next
        Return True

    End Function
#End Region

#Region "データをテスト文字列との検定し整合性を確かめる 同じであればTrue"
    ''' <summary>
    ''' データをテスト文字列との検定し整合性を確かめる 同じであればTrue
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
            ' Case is ignored, and entries must match in the same order.
            If String.Compare(check(i), temp, True) = 0 Then
            Else
                Return False
            End If
        Next
        Return True
    End Function
#End Region

#Region "新しいデータの追加"
    ''' <summary>
    ''' 新しいデータの追加
    ''' </summary>
    ''' <param name="AddData"></param>
    ''' <remarks></remarks>
    Public Sub Add(ByVal AddData() As String)
        Dim leng2 As Integer = AddData.Length
        ' Resetting the count makes the lines replace the current list. Duplicates within the
        ' batch are filtered because DataCheck compares only with entries accepted so far, and
        ' mModify is set only if at least one line is accepted.
        mCount = 0
        For i As Integer = 0 To leng2 - 1
            Add(AddData(i))
        Next
    End Sub

    Public Function Add(ByVal AddData As String) As Boolean
        Dim mList() As String = {}
        ' On failure nothing is added and the count is unchanged.
        Dim res As Boolean = DataCheck(AddData, mList)
        If res = False Then
            Return res
        End If

        ' Grows the array to mCount + 1, or cuts a longer one left by CountClear, before filling
        ' the new slot.
        ReDim Preserve Data(mCount)
        With Data(mCount)
            .Name = mList(0)
            .Slab = taoCInt(mList(1))
            .Frame = taoCInt(mList(2))
            .Jisin = taoCInt(mList(3))
            .LL = taoCInt(mList(4))
            .Note = mList(5)
            ' Kind is stored as converted, without the 1-or-2 limit of the Kind setter.
            .Kind = taoCInt(mList(6))
        End With

        mCount += 1
        mModify = True
        Return True
    End Function
#End Region

#Region " 全ての積荷リストを取得する "
    ''' <summary>
    ''' 全ての積荷リストを取得する;
    ''' </summary>
    ''' <value></value>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public ReadOnly Property AllData() As TaoPlanLoad()
        Get
            ' Returns the internal array itself, whose length can exceed Count after CountClear.
            Return Data
        End Get
    End Property
#End Region

#Region "ファイル読込時に仕上げをまとめて配列化"

    Public Function AllSaveData() As String

        AllSaveData = ""

        ' An empty list gives an empty string.
        If mCount = 0 Then
            Exit Function
        End If

        ' ListData's strings are joined with a line break and "=" before every entry but the
        ' first, with no trailing line break.
        Dim Itemp() As String = ListData()
        'ListDataの主旨は配列化して返すこと

        AllSaveData = Join(Itemp, vbCrLf & "=")
    End Function

    ''' <summary>
    ''' データをファイルに個別に保存する
    ''' </summary>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Function ListData() As String()
        ' With mCount at 0 this is an empty array.
        Dim res(mCount - 1) As String
        For i As Integer = 0 To mCount - 1
            res(i) = Data(i).SaveData()
        Next
        Return res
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
            Return mModify

        End Get
        Set(value As Boolean)
            mModify = value
        End Set
    End Property
#End Region

#Region " ｻｲﾄ読込データのクリア "
    ''' <summary>
    ''' ｻｲﾄ読込データのクリア
    ''' </summary>
    ''' <remarks></remarks>
    Friend Sub CountClear()
        ' Only the count is reset; the array keeps its elements until the next Add redims it.
        mCount = 0
    End Sub
#End Region

#Region " 床加重データの取得（添字は１からスタート"
    ''' <summary>
    ''' 床加重データの取得（添字は１からスタート
    ''' </summary>
    ''' <param name="siyouno">採用番号です</param>
    ''' <value></value>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Friend ReadOnly Property taoPlanLoadData(ByVal siyouno As Integer) As TaoPlanLoad
        Get
            ' The number is 1-based, and an out-of-range number returns a new, empty TaoPlanLoad.
            If siyouno > 0 AndAlso siyouno <= mCount Then
                Return Data(siyouno - 1)
            Else
                Dim res As New TaoPlanLoad
                Return res
            End If
        End Get
    End Property
#End Region

#Region " 設定情報の返し "
    ''' <summary>
    ''' 設定情報を返す。なければ空白
    ''' </summary>
    ''' <param name="index">対象番号</param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Function MsgData(index As Integer) As String
        MsgData = ""
        ' index is 0-based here, unlike the properties, and an out-of-range index gives an empty
        ' string.
        If index >= 0 AndAlso index < mCount Then
            ' Lists the name, the three loads and the live-load number, each ending in a line
            ' break; note and kind are left out.
            MsgData = Data(index).Name & vbCrLf
            MsgData &= "床用荷重：" & Data(index).Slab & vbCrLf
            MsgData &= "架構用荷重：" & Data(index).Frame & vbCrLf
            MsgData &= "地震用荷重：" & Data(index).Jisin & vbCrLf
            MsgData &= "積載荷重番号：" & Data(index).LL & vbCrLf
        End If
    End Function
#End Region

#Region " 採用番号から有効なダミー用物件データ番号を返す  "
    ''' <summary>
    ''' 採用番号から有効なダミー用物件データ番号を返す
    ''' </summary>
    ''' <param name="siyouno"></param>
    ''' <value></value>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Friend ReadOnly Property DamyIndex(siyouno As Integer) As Integer
        Get
            ' A number past the end is returned negated; for example, 5 with three entries gives
            ' -5.
            If siyouno > mCount Then
                Return -siyouno
            ElseIf siyouno < 1 Then
                Return 0
            End If
            '採用種別番号	採用種別内容	単位数量	単位数量用荷重（KG）	架構用荷重（KG）	地震用荷重（KG）	品名

            If FrameLoad(siyouno) > 0 AndAlso _
                JisinLoad(siyouno) > 0 AndAlso _
                SlabLoad(siyouno) > 0 Then
                ' A valid number is returned only when its frame, seismic and slab loads are all
                ' positive; any load of zero or below gives 0.
                Return siyouno
            Else
                Return 0
            End If
        End Get
    End Property
#End Region

#Region "床加重をConboxにセットする"
    ''' <summary>
    ''' 床加重をConboxにセットする　引数でダミー名称を設定する（データには含まない）
    ''' </summary>
    ''' <param name="cmbbox">大本のComboBox</param>
    ''' <param name="damy">空白時はダミーを入れない</param>
    ''' <remarks></remarks>
    Public Sub CombDataSet(ByVal cmbbox As ComboBox, Optional ByVal damy As String = "")
        ' The items are rebuilt from scratch, and item i shows "i+1 : name", so an item's position
        ' equals siyouno - 1.
        cmbbox.Items.Clear()
        For i As Integer = 0 To Me.Count - 1
            cmbbox.Items.Add(CStr(i + 1) & " : " & Data(i).Name)
        Next
        ' The dummy is added last, at position Count, as a TaoPlanLoad object rather than a
        ' string, and it is never stored in Data.
        If damy <> "" Then
            Dim temp As New taowood4.TaoPlanLoad
            temp.Name = damy
            cmbbox.Items.Add(temp)
        End If
    End Sub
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
