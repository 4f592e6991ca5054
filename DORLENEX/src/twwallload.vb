' Keeps a list of wall load records that are parsed from five-field comma-separated strings, and
' exposes their fields by a 1-based number. Add checks each string through both DataCheck
' overloads, grows the array by one and sets the modified flag. The array form of Add resets the
' count first, so it rebuilds the list instead of appending to it. ListData and AllSaveData turn
' the records back into save strings, and RegSame compares strings against them. Option Compare
' Text makes the string comparisons with = and <> ignore case.
Option Compare Text
Public Class twwallload : Implements IDisposable
    ''' <summary>
    ''' Number of live records. Data can be longer than this after CountClear or a rebuild, so loops
    ''' run to mCount and not to Data.Length.
    ''' </summary>
    Dim mCount As Integer = 0
    Dim Data() As dorlenex.TaoWallLoad = {}
    Dim mModify As Boolean = False

    Public ReadOnly Property Count() As Integer
        Get
            Return mCount
        End Get
    End Property
    Default Public Property Name(ByVal siyouno As Integer) As String
        Set(value As String)
            ' Numbers are 1-based. A number above Count is ignored when setting and gives an empty
            ' or zero value when getting; with Count 3, Name(4) returns "".
            If siyouno > mCount OrElse siyouno < 0 Then Exit Property
            Data(siyouno - 1).Name = value
            mModify = True
        End Set
        Get
            If siyouno > mCount OrElse siyouno < 0 Then Return ""
            Return Data(siyouno - 1).Name
        End Get
    End Property
    Public Property FrameLoad(ByVal siyouno As Integer) As Integer
        Set(value As Integer)
            If siyouno > mCount OrElse siyouno < 0 Then Exit Property
            Data(siyouno - 1).Frame = value
            mModify = True
        End Set
        Get
            If siyouno > mCount OrElse siyouno < 0 Then Return 0
            Return Data(siyouno - 1).Frame
        End Get
    End Property
    Public Property JisinLoad(ByVal siyouno As Integer) As Integer
        Set(value As Integer)
            If siyouno > mCount OrElse siyouno < 0 Then Exit Property
            Data(siyouno - 1).Jisin = value
            mModify = True
        End Set
        Get
            If siyouno > mCount OrElse siyouno < 0 Then Return 0
            Return Data(siyouno - 1).Jisin
        End Get
    End Property
    Public Property Note(ByVal siyouno As Integer) As String
        Set(value As String)
            If siyouno > mCount OrElse siyouno < 0 Then Exit Property
            Data(siyouno - 1).Note = value
            mModify = True
        End Set
        Get
            If siyouno > mCount OrElse siyouno < 0 Then Return ""
            Return Data(siyouno - 1).Note
        End Get
    End Property
    Public Function PrintData(ByVal siyouno As Integer) As String
        Dim RtrnVal As String
        ' There is no range check here, so siyouno must be between 1 and Count.
        RtrnVal = Data(siyouno - 1).PrintData()
        Return RtrnVal
    End Function

    Public Property Kind(ByVal siyouno As Integer) As Integer
        Set(value As Integer)
            If siyouno > mCount OrElse siyouno < 0 Then Exit Property
            ' Only 1 or 2 are stored. Any other value is dropped without setting Modify, although
            ' Add stores whatever value field 4 converts to.
            If value = 1 OrElse value = 2 Then
                Data(siyouno - 1).Kind = value
                mModify = True
            End If
        End Set
        Get
            If siyouno > mCount OrElse siyouno < 0 Then Return 0
            Return Data(siyouno - 1).Kind
        End Get
    End Property
    Private Function DataCheck(ByVal Check As String, ByRef List() As String) As Boolean
        '  （×）伏図記号,軸記号,送りピッチ,確認用数値,
        ' (o)  仮想壁,0,0,0,0
        'イ)データ数は5でなければならない。
        'ロ)重複データはあってはならない。壁名称
        If Check = "" Then Return False
        ' An empty string is rejected before splitting. A line must split into exactly five
        ' fields, and the name is trimmed only after the duplicate check. For example, "
        ' W1,300,200,x,1" returns List(0) = "W1".
        Dim Buffer() As String = Split(Check, ",")
        If Buffer.Length <> 5 Then Return False
        If DataCheck(Buffer) = False Then Return False
        Buffer(0) = Buffer(0).Trim
        List = Buffer
        Return True
    End Function
    Public Function DataCheck(ByVal DataList() As String) As Boolean
        'イ)データ数は5でなければならない。
        If DataList.Length <> 5 Then Return False
        'ロ)重複データはあってはならない。壁名称
        Dim i As Integer
        ' A new entry is a duplicate when its trimmed name matches a stored name ignoring case and
        ' its frame and Jisin values both convert to the stored ones. With "W1",300,200 stored,
        ' "W1,300,200,,1" is rejected and "W1,300,250,,1" is accepted. The entry is also rejected
        ' when the name matches and the first load field that differs is empty.
        For i = 0 To mCount - 1
            With Data(i)
                If .Name = DataList(0).Trim Then
                    '壁の名前が同じ
                    If .Frame = zenteNix.taovalue.taoCInt(DataList(1)) Then
                        '架構用荷重も同じ
                        If .Jisin = zenteNix.taovalue.taoCInt(DataList(2)) Then
                            Return False
                        ElseIf DataList(2) = "" Then
                            Return False
                        End If
                    ElseIf DataList(1) = "" Then
                        Return False
                    End If
                ElseIf DataList(0) = "" Then
                    Return False
                End If
            End With
        Next
        Return True

    End Function

    Public Function RegSame(ByVal check() As String) As Boolean
        ' Returns true only when the count matches and every string equals the SaveData of the
        ' record at the same position, ignoring case.
        If check.Length <> mCount Then Return False
        Dim StrData As String
        For i As Integer = 0 To check.Length - 1
            StrData = Data(i).SaveData()
            If String.Compare(check(i), StrData, True) <> 0 Then Return False
        Next
        Return True


    End Function
    Public Sub Add(ByVal AddData() As String)
        Dim count As Integer = AddData.Length
        Dim i As Integer
        ' The count is reset so records are rewritten from index 0. Rejected strings are skipped,
        ' so Count can end up smaller than AddData.Length and later entries move up.
        mCount = 0
        For i = 0 To count - 1
            Add(AddData(i))
        Next
    End Sub
    Public Function Add(ByVal AddData As String) As Boolean
        Dim megData() As String = {}
        Dim flg As Boolean
        flg = DataCheck(AddData, megData)
        If flg = False Then Return flg
        'データの追加
        ReDim Preserve Data(mCount)
        With Data(mCount)
            .Name = megData(0)
            .Frame = zenteNix.taovalue.taoCInt(megData(1))
            .Jisin = zenteNix.taovalue.taoCInt(megData(2))
            .Note = megData(3)
            .Kind = zenteNix.taovalue.taoCInt(megData(4))
        End With
        mCount += 1
        'データ出力のときはカウントの初期化をしてはならない
        mModify = True
        Return True
    End Function
    Public ReadOnly Property AllData() As dorlenex.TaoWallLoad()
        Get
            ' Returns the backing array itself, which may hold stale entries beyond Count. Changes
            ' made through it do not set Modify.
            Return Data
        End Get
    End Property
    Public Function AllSaveData() As String
        'データの保存用文字列
        Dim StrDatas() As String
        If mCount = 0 Then Return ""
        StrDatas = ListData()
        ' Each record after the first starts a new line with "=", so two records give "A", CRLF,
        ' "=B". With no records the result is "".
        Return Join(StrDatas, vbCrLf & "=")
    End Function
    Public Function ListData() As String()
        '現在データのデータファイル保存用文字列を配列で返す
        Dim AllStr(mCount - 1) As String
        Dim i As Integer
        For i = 0 To mCount - 1
            AllStr(i) = Data(i).SaveData
        Next
        Return AllStr
    End Function
    Public Property Modify() As Boolean
        Get
            Return mModify
        End Get
        Set(ByVal Value As Boolean)
            mModify = Value
        End Set
    End Property

    Friend Sub CountClear()
        ' Hides the records without shrinking the array, and the next Add overwrites from index 0.
        mCount = 0
    End Sub

    Public ReadOnly Property taoWallLoadData(ByVal siyouno As Integer) As dorlenex.TaoWallLoad
        Get
            If siyouno <= 0 OrElse siyouno > mCount Then Return Nothing
            Return Data(siyouno - 1)
        End Get
    End Property
    Public Function MsgData(Index As Integer) As String
        Dim RtrnVal As String
        RtrnVal = ""
        ' Unlike the properties, this index is zero-based.
        If Index >= 0 AndAlso Index < mCount Then
            RtrnVal = Data(Index).Name & vbCrLf
            RtrnVal &= "架構用荷重：" & Data(Index).Frame & vbCrLf
            RtrnVal &= "地震用荷重：" & Data(Index).Jisin & vbCrLf
        End If
        Return RtrnVal
    End Function
    Friend ReadOnly Property DamyIndex(ByVal siyouno As Integer) As Integer
        Get
            ' A number above Count comes back negated, so 5 with Count 3 gives -5. A number below
            ' 1 gives 0. A number in range is returned only when both its frame and Jisin loads
            ' are positive.
            If siyouno > Count Then
                Return -siyouno
            ElseIf siyouno < 1 Then
                Return 0
            End If
            If FrameLoad(siyouno) > 0 And JisinLoad(siyouno) > 0 Then
                Return siyouno
            End If
            Return 0
        End Get
    End Property
    Public Sub CombDataSet(ByVal cmbbox As System.Windows.Forms.ComboBox, Optional damy As String = "")
        Dim megData As dorlenex.TaoPlanLoad
        Dim intIndex As Integer

        cmbbox.Items.Clear()
        For intIndex = 0 To Count - 1
            ' Items are "n : name" with n 1-based. The optional damy item is added as a
            ' TaoPlanLoad object, not a string, and comes after all records.
            cmbbox.Items.Add((intIndex + 1).ToString & " : " & Data(intIndex).Name)
        Next
        If damy <> "" Then
            megData = New dorlenex.TaoPlanLoad
            megData.Name = damy
            cmbbox.Items.Add(megData)
        End If
    End Sub

    ' このコードは、破棄可能なパターンを正しく実装できるように Visual Basic によって追加されました。
    Private disposedValue As Boolean ' 重複する呼び出しを検出するには

    ' IDisposable
    Protected Overridable Sub Dispose(disposing As Boolean)
        ' There are no resources to release, so this only records that Dispose has run.
        If Not Me.disposedValue Then
            If disposing Then
            End If
        End If
        Me.disposedValue = True
    End Sub

    ' このコードは、破棄可能なパターンを正しく実装できるように Visual Basic によって追加されました。
    Public Sub Dispose() Implements IDisposable.Dispose
        ' このコードを変更しないでください。クリーンアップ コードを上の Dispose(disposing As Boolean) に記述します。
        Dispose(True)
    End Sub

End Class
