''' <summary>
''' Compares ListView items in one of two ways chosen by the constructors: by one column, or by a
''' list of subitem indexes tried in turn until one differs; while Order is None every pair compares
''' equal. Column mode is String, Integer, Single or DateTime, and ColumnModes, if long enough,
''' overrides it per column on each Compare. Strings are left-padded to 20 characters, so "9" sorts
''' before "10". Setting Column to the current column again flips Ascending and Descending;
''' Descending negates the result, for subitems using the order of the deciding index.
''' </summary>
Public Class ListViewItemComparer
    Inherits ListView
    Implements IComparer

    ''' <summary>
    ''' 並び替えるカラムの位置を取得または設定する
    ''' </summary>
    Public Property Column() As Integer
        Get
            Return _column
        End Get
        Set(ByVal Value As Integer)
            If _column = Value Then
                '同じ列を2度クリックされたときは、並び順を反対にする
                If _order = System.Windows.Forms.SortOrder.Ascending Then
                    _order = System.Windows.Forms.SortOrder.Descending
                ElseIf _order = System.Windows.Forms.SortOrder.Descending Then
                    _order = System.Windows.Forms.SortOrder.Ascending
                End If
            End If
            _column = Value
        End Set
    End Property
    Private _column As Integer

    ''' <summary>
    ''' 実行する並び替えの種類を取得または設定する
    ''' </summary>
    Public Property Order() As System.Windows.Forms.SortOrder
        Get
            Return _order
        End Get
        Set(ByVal Value As System.Windows.Forms.SortOrder)
            _order = Value
            If Value = 0 AndAlso _comparetype = 2 Then
                _subindex = New Integer() {}
                _suborder = New System.Windows.Forms.SortOrder() {}
                _comparetype = 0
            End If
        End Set
    End Property
    Private _order As System.Windows.Forms.SortOrder

    ''' <summary>
    ''' 実行する並び替えのモードを取得または設定する
    ''' </summary>
    Public Property Mode() As ComparerMode
        Get
            Return _mode
        End Get
        Set(ByVal Value As ComparerMode)
            _mode = Value
        End Set
    End Property
    Private _mode As ComparerMode
    Private _columnModes() As ComparerMode
    WriteOnly Property ColumnModes() As ComparerMode()
        Set(ByVal value As ComparerMode())
            _columnModes = value
        End Set
    End Property
    ''' <summary>
    ''' サブアイテムでソートするときのインデックスの配列
    ''' </summary>
    Dim _subindex As Integer() = New Integer() {}

    ''' <summary>
    ''' サブアイテムでソートするときの並び替えの種類
    ''' </summary>
    Dim _suborder As System.Windows.Forms.SortOrder() = New System.Windows.Forms.SortOrder() {}

    ''' <summary>
    ''' 何の条件でソートするか（1がカラムでのソート、2がサブアイテムでのソート）
    ''' </summary>
    Dim _comparetype As Integer = 0

    Public Structure sorttype
        Public name As String
        Public columindex As Integer
        Public order As SortOrder
        Public mode As ComparerMode
        Public Overrides Function ToString() As String
            Return name
        End Function
    End Structure
    ''' <summary>
    ''' 並び替えるカラムの位置と、実行する並び替えのモードを指定する
    ''' </summary>
    ''' <param name="sorttype">カラムの位置、並び替えの種類、並び替えのモード</param>
    Public Sub New(ByVal sorttype As sorttype)
        _column = sorttype.columindex
        _order = sorttype.order
        _mode = sorttype.mode
        _comparetype = 1
    End Sub
    Public Sub New(ByVal sorttype As SubSortType)
        _order = System.Windows.Forms.SortOrder.Ascending
        _subindex = sorttype.columindex
        _suborder = sorttype.order
        _comparetype = 2
    End Sub
    ''' <summary>
    ''' 並び替えるカラムの位置と、実行する並び替えのモードを指定する
    ''' </summary>
    ''' <param name="col">カラムの位置</param>
    ''' <param name="ord">並び替えの種類</param>
    ''' <param name="cmod">並び替えのモード</param>
    Public Sub New(ByVal col As Integer, _
        ByVal ord As System.Windows.Forms.SortOrder, _
        ByVal cmod As ComparerMode)
        _column = col
        _order = ord
        _mode = cmod
        _comparetype = 1
    End Sub

    ''' <summary>
    ''' 0番目のカラムを昇順に並び替える
    ''' </summary>
    Public Sub New()
        '最初は0番目のカラムを昇順に並び替える
        _column = 0
        _order = System.Windows.Forms.SortOrder.Ascending
        _mode = ComparerMode.String
        _comparetype = 1
    End Sub

    ''' <summary>
    ''' 並び替えを行うメソッド
    ''' </summary>
    Public Function Compare(ByVal x As Object, ByVal y As Object) As Integer _
        Implements System.Collections.IComparer.Compare

        Dim result As Integer = 0
        If _order = SortOrder.None Then Return result
        Dim itemx As ListViewItem = CType(x, ListViewItem)
        Dim itemy As ListViewItem = CType(y, ListViewItem)

        result = 0
        Select Case _comparetype
            Case 0
                Return result
            Case 1
                If _columnModes IsNot Nothing AndAlso _columnModes.Length > _column Then _mode = _columnModes(_column)
                result = ItemCompare(itemx, itemy)
            Case 2
                result = SubItemsCompare(itemx, itemy)
        End Select
        '結果を返す
        Return result
    End Function
    Private Function ItemCompare(ByVal itemx As ListViewItem, ByVal ItemY As ListViewItem) As Integer
        Dim result As Integer = 0

        Select Case _mode
            Case ComparerMode.String
                Dim stringx As String = itemx.SubItems(_column).Text.PadLeft(20)
                Dim stringy As String = ItemY.SubItems(_column).Text.PadLeft(20)
                '比較する
                result = String.Compare(stringx, stringy)

            Case ComparerMode.Integer
                Dim intx As Integer = Integer.Parse(itemx.SubItems(_column).Text)
                Dim inty As Integer = Integer.Parse(ItemY.SubItems(_column).Text)
                result = intx.CompareTo(inty)
            Case ComparerMode.Single
                Dim singlex As Single
                Dim singley As Single
                singlex = Single.Parse(itemx.SubItems(_column).Text)
                singley = Single.Parse(ItemY.SubItems(_column).Text)
                result = singlex.CompareTo(singley)
            Case ComparerMode.DateTime
                result = DateTime.Compare(DateTime.Parse(itemx.SubItems(_column).Text), DateTime.Parse(ItemY.SubItems(_column).Text))
            Case Else
                Return result
        End Select

        '降順の時は、結果を正負反転する
        If _order = SortOrder.Descending Then result = -result
        Return result
    End Function

#Region "複数の項目で比較する"
    ''' <summary>
    ''' サブアイテムでソートする
    ''' </summary>
    ''' <param name="col">並び替えるlistviewのサブアイテムのインデックス配列</param>
    ''' <param name="ord">Ascending:昇順 Descending:降順</param>
    Public Structure SubSortType
        Public columindex As Integer()
        Public order As SortOrder()
    End Structure
    Private Function SubItemsCompare(ByVal itemx As ListViewItem, ByVal ItemY As ListViewItem) As Integer
        Dim result As Integer = 0
        Dim sorder As SortOrder
        Dim index As Integer

        For i As Integer = 0 To _subindex.Length - 1
            index = _subindex(i)
            Dim stringx As String = itemx.SubItems(index).Text.PadLeft(20)
            Dim stringy As String = ItemY.SubItems(index).Text.PadLeft(20)
            ''比較する
            result = String.Compare(stringx, stringy)
            If result <> 0 Then
                sorder = _suborder(i)
                Exit For
            End If
        Next

        '降順の時は、結果を正負反転する
        If sorder = SortOrder.Descending Then result = -result

        Return result
    End Function

#End Region

#Region "列の表示Modeを決める"
    Public Enum ComparerMode
        [String]
        [Integer]
        DateTime
        [Single]
    End Enum
#End Region
End Class
