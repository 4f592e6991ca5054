' Holds a list of horizontal-plane specifications, each a TaoHorizon record with a name, a
' category (1 floor, 2 roof, 3 hiuchi, per the header and legend), a ⊿Qa value and a spec text.
' Add parses entries from comma-separated lines, which come either from a file through the
' filename constructor or from a string array. The indexed properties address entries by a 1-based
' spec number. Save writes the records to a Shift_JIS .hor file, and ProjectSaveData flattens them
' for project data. The print methods format them as text, optionally limited to specs referenced
' from g_gousei and g_gousei3. Count, not the array length, bounds the loops over entries.
Option Compare Text
Option Strict On
Option Explicit On
Option Infer Off

Imports System.IO

Public Class clshorizon
    Implements IDisposable

    ''' <summary>
    ''' Entries 0 to Count-1 are valid; spec number no maps to index no-1.
    ''' </summary>
    Private m_horizon() As TaoHorizon

    Friend Property Memo As String
    ''' <summary>
    ''' Number of valid entries; Add resets it to 0 and rebuilds the list from there.
    ''' </summary>
    Friend Property Count As Integer

    ''' <summary>
    ''' String.Format in Save fills {0} with the memo; the comment line describes the field order of
    ''' each data line.
    ''' </summary>
    Private Const header As String = "[Header]" & vbCrLf & _
        "FileKey=HORIZON" & vbCrLf & _
        "Memo={0}" & vbCrLf & _
        ";略称,区分(1:床　2:ﾔﾈ　3:火打ち),⊿Qaの値,仕様 の順に並ぶ仕様にはコンマ、改行を含めないこと" & vbCrLf

    ''' <summary>
    ''' Replaces the whole list: Count returns to 0 and accepted lines are written from index 0
    ''' onward. A line is kept only if it has exactly four comma fields and a non-empty name not
    ''' already accepted in the same call. For example, "F1,1,1.2,text" is stored, while a later
    ''' "F1,..." or a three-field line is skipped. Blank lines are skipped because their empty name
    ''' gives -1. A non-numeric category or value makes CInt or CSng throw.
    ''' </summary>
    Friend Sub Add(ByVal NewList() As String)
        Dim newline() As String
        Dim ret As Integer
        Dim n As Integer
        ReDim newline(-1)
        Count = 0
        For n = 0 To NewList.Length - 1
            newline = Split(NewList(n), ",")
            ret = NameCheck(newline(0))
            If (ret = 0) AndAlso (newline.Length = 4) Then
                ' The array grows by one slot per accepted line and keeps the earlier entries.
                ReDim Preserve m_horizon(Count)
                With m_horizon(Count)
                    .Name = newline(0)
                    .Kubun = CInt(newline(1))
                    .Value = CSng(newline(2))
                    .Siyou = newline(3)
                End With
                Count += 1
            End If
        Next
    End Sub

    '-------------------------------------------------------------------------------
    '   機能：　登録略称の存在チェック
    '   書式：　Friend Function NameCheck(ByVal name As String) As Integer
    '
    '   返り値：略称の存在してるインデックス番号を返す。
    '           存在しない場合、０を返す。
    '   機能説明：
    '-------------------------------------------------------------------------------
    Friend Function NameCheck(ByVal name As String) As Integer
        Dim n As Integer

        If name = "" Then
            Return -1
        End If
        For n = 0 To Count - 1
            ' String.Equals compares ordinally, so names that differ only in letter case count as
            ' different despite Option Compare Text.
            If (String.Equals(name, m_horizon(n).Name)) Then
                Return n + 1
            End If
        Next
        Return 0
    End Function

    ' 名称Comboboxにデータをセットする。
    Public Sub CombDataSet(ByVal cmbbox As ComboBox, ByVal kubun As Integer)
        Dim i As Integer

        ' Lists only entries of the given category, each labelled with its 1-based spec number.
        ' For example, the third entry, named F1 in category 1, shows as "3 : F1".
        cmbbox.Items.Clear()

        For i = 0 To Count - 1
            If m_horizon(i).Kubun = kubun Then
                cmbbox.Items.Add((i + 1).ToString & " : " & m_horizon(i).Name)
            End If
        Next
    End Sub

    ''' <summary>
    ''' Unlike the indexed properties, index here is 0-based; outside 0 to Count-1 the result is "".
    ''' A category other than 1 to 3 leaves the text after 区分： empty.
    ''' </summary>
    Friend Function DataMsg(ByVal index As Integer) As String
        '-------------------------------------------------------------------------------
        Dim w As String
        w = ""

        If (-1 < index) AndAlso (index < Count) Then
            With m_horizon(index)
                w = .Name & vbCrLf
                w &= "区分："
                Select Case .Kubun
                    Case 1
                        w &= "床"
                    Case 2
                        w &= "屋根"
                    Case 3
                        w &= "火打ち"
                End Select
                w &= vbCrLf
                w &= "床倍率：" & .Value & vbCrLf
                w &= .Siyou
            End With
        End If

        DataMsg = w

    End Function

    Friend Function SiyouSaveData() As String()
        '-------------------------------------------------------------------------------
        '   機能：　接合部の各仕様を保存データへ変換する
        '   書式：　Friend Function SiyouSaveData() As String()
        '   返り値：
        '   機能説明：　仕様と⊿Qa
        '-------------------------------------------------------------------------------
        Dim n As Integer
        Dim str() As String

        ' Gives one SaveData string per entry in list order; with Count 0 the array is empty,
        ' which Save treats as nothing to write.
        ReDim str(Count - 1)

        For n = 0 To Count - 1
            str(n) = m_horizon(n).SaveData
        Next

        SiyouSaveData = str
    End Function

    ''' <summary>
    ''' Writes only when there is at least one entry and the extension is .hor in any letter case;
    ''' otherwise it returns False and leaves the file alone. The file holds the header, [Data], one
    ''' line per entry and EOF, in Shift_JIS, replacing any existing content. A failed write is
    ''' caught and returns False, but an error while opening the file is not caught here.
    ''' </summary>
    Friend Function Save(ByVal filename As String, ByVal memo As String) As Boolean
        '-------------------------------------------------------------------------------
        Dim w As String
        Dim data() As String
        Dim ext As String
        Dim done As Boolean

        data = SiyouSaveData()
        If (data.Length = 0) Then
            Return False
        End If

        done = False
        ext = System.IO.Path.GetExtension(filename)
        If (String.Equals(ext, ".hor", StringComparison.OrdinalIgnoreCase)) Then
            w = String.Format(header, memo)
            w &= "[Data]" & vbCrLf
            w &= Join(data, vbCrLf) & vbCrLf
            w &= "EOF"

            Dim sw As StreamWriter = New StreamWriter(filename, False, System.Text.Encoding.GetEncoding("shift_jis"))
            Try
                sw.Write(w)
                done = True
            Catch ex As Exception
            End Try
            sw.Close()

        End If

        Return done
    End Function

    ''' <summary>
    ''' Prefixes every line after the first with "=": entries A and B give A, CRLF, =B, CRLF. With
    ''' no entries only a line break is returned.
    ''' </summary>
    Friend Function ProjectSaveData() As String
        '-------------------------------------------------------------------------------
        '   機能：　工事データ保存用のデータを作成する
        '-------------------------------------------------------------------------------
        Dim w As String
        Dim data() As String

        data = SiyouSaveData()
        If data.Length > 0 Then
            w = Join(data, vbCrLf & "=") & vbCrLf
        Else
            w = vbCrLf
        End If

        Return w
    End Function

    Friend Function YukaSiyouN() As Integer
        '-------------------------------------------------------------------------------
        '   機能：　床仕様の数を返す
        '   機能説明：
        '-------------------------------------------------------------------------------
        Dim n As Integer
        Dim ret As Integer

        ' Counts category-1 entries wherever they sit in the list.
        ret = 0
        For n = 0 To Count - 1
            If m_horizon(n).Kubun = 1 Then ret += 1
        Next

        Return ret
    End Function

    Friend Function YaneSiyouMax() As Integer
        '-------------------------------------------------------------------------------
        '   機能：　屋根仕様の数+床ｎをした、最大数を返す
        '-------------------------------------------------------------------------------
        Dim max As Integer
        Dim n As Integer

        ' Starts from the floor count minus one, then adds one for each category-2 entry at index
        ' floor-count or later. Example: with categories 1,1,2,2,3 the floor count is 2, the start
        ' is 1, indices 2 to 4 add two, and the result is 3. That is the 0-based index of the last
        ' roof entry when floors come first and roofs follow.
        max = YukaSiyouN()
        YaneSiyouMax = max - 1

        For n = max To Count - 1
            If m_horizon(n).Kubun = 2 Then
                YaneSiyouMax = YaneSiyouMax + 1
            End If
        Next
    End Function

    ''' <summary>
    ''' Takes a 1-based no with no range check of its own, so no must lie in 1 to Count.
    ''' </summary>
    Default Friend Property Data(ByVal no As Integer) As TaoHorizon
        Get
            Return m_horizon(no - 1)
        End Get
        Set(ByVal value As TaoHorizon)
            m_horizon(no - 1) = value
        End Set
    End Property

    ''' <summary>
    ''' This and the following named properties return "" or 0 for a number outside 1 to Count, and
    ''' their setters ignore such a number.
    ''' </summary>
    Friend Property Name(ByVal no As Integer) As String
        Get
            If no <= 0 OrElse no > Count Then Return ""
            Return m_horizon(no - 1).Name
        End Get
        Set(ByVal value As String)
            If no <= 0 OrElse no > Count Then Return
            m_horizon(no - 1).Name = value
        End Set
    End Property

    ''' <param name="no">仕様番号</param>
    ''' <returns>⊿Qaの値</returns>
    Friend Property Value(ByVal no As Integer) As Single
        Get
            If no <= 0 OrElse no > Count Then Return 0
            Return m_horizon(no - 1).Value
        End Get
        Set(ByVal value As Single)
            If no <= 0 OrElse no > Count Then Return
            m_horizon(no - 1).Value = value
        End Set
    End Property

    ''' <param name="no">仕様番号</param>
    ''' <returns>仕様の区分</returns>
    Friend Property Kubun(ByVal no As Integer) As Integer
        Get
            If no <= 0 OrElse no > Count Then Return 0
            Return m_horizon(no - 1).Kubun
        End Get
        Set(ByVal value As Integer)
            If no <= 0 OrElse no > Count Then Return
            m_horizon(no - 1).Kubun = value
        End Set
    End Property

    Friend Property Siyou(ByVal no As Integer) As String
        Get
            If no <= 0 OrElse no > Count Then Return ""
            Return m_horizon(no - 1).Siyou
        End Get
        Set(ByVal value As String)
            If no <= 0 OrElse no > Count Then Return
            m_horizon(no - 1).Siyou = value
        End Set
    End Property

    Friend Function SiyouPrintData(Optional ByVal useonly As Boolean = False) As String
        '-------------------------------------------------------------------------------
        '   機能：　印刷用文字列作成
        '   引数：　useonly:使用されている仕様のみ、印刷
        '   機能説明：
        '-------------------------------------------------------------------------------
        Dim msg As String
        Dim title As String         '項目名称
        Dim col(3) As Integer       '列の桁数
        Dim sep(3) As Integer       '列の区切り(0:無し,1:空白,2:半角空白)
        Dim str() As String         '仕様データ文字列
        Dim fontsize As Single      '印刷フォントサイズ
        Dim tmp As String           '列にタイトルを追加した文字列

        '仕様の凡例データ
        msg = SiyouHanrei() & vbCrLf & vbCrLf  '仕様の凡例
        title = "略称　　　区分　 ⊿Qa　 仕様"     '項目名称
        col(0) = 10 : col(1) = 3 : col(2) = 8 : col(3) = 3
        sep(0) = 0 : sep(1) = 1 : sep(2) = 1 : sep(3) = 1
        str = Split(SiyouData(useonly), vbCrLf)   '仕様データ文字列
        fontsize = zenteNix.taostring.FontSize25(g_print.tao_FontSize)

        If str.Length > 0 Then
            tmp = SiyouPrintFormat(title, str, col, sep, 5.0F, fontsize)
            msg &= tmp
        End If

        SiyouPrintData = msg
    End Function

    Friend Function SiyouPrint(Optional useonly As Boolean = False) As Single
        '-------------------------------------------------------------------------------
        '   機能：　仕様の印刷をする
        '   引数：　useonly:使用されている仕様のみ、印刷
        '   返り値：印刷した後のY位置
        '-------------------------------------------------------------------------------
        Dim str As String
        Dim x As Single
        Dim y As Single

        ' Prints from the left edge at the current print Y and returns the Y after the text, or
        ' the unchanged Y when the text is empty.
        str = SiyouPrintData(useonly)
        x = 0.0F : y = g_print.tao_CurrentY
        If str <> "" Then y = g_print.TAO_String(str, x, y, 0.0F)

        Return y
    End Function

    Friend Function SiyouHanrei() As String
        Dim w As String

        ' Category legend for the printed table; its numbers match those that DataMsg names.
        w = "　水平構面区分" & vbCrLf
        w &= "　　 1 : 床水平構面" & vbCrLf
        w &= "　　 2 : 勾配屋根水平構面" & vbCrLf
        w &= "　　 3 : 火打ち水平構面" & vbCrLf
        w &= vbCrLf
        w &= "　⊿Qa : 単位許容せん断耐力　kN/m"

        Return w
    End Function

    Private Function SiyouData(Optional useonly As Boolean = False) As String
        '-------------------------------------------------------------------------------
        '   機能：　仕様を保存データ化する
        '   引数：
        '   返り値：
        '   機能説明：
        '               useonly=True(使用している仕様だけ)
        '-------------------------------------------------------------------------------
        Dim w As String
        Dim str As String
        Dim use As Boolean      '使用しているか

        ' Produces the same SaveData lines as SiyouSaveData, joined into one string. With useonly,
        ' an entry is kept only if UseCheck finds its 1-based number in use. Trim drops the final
        ' line break.
        w = ""
        use = True
        For n As Integer = 0 To Count - 1
            If useonly Then use = UseCheck(n + 1)
            If use Then
                str = m_horizon(n).SaveData
                w &= str & vbCrLf
            End If
        Next
        w = w.Trim()

        Return w
    End Function

    Private Function UseCheck(ByVal siyouno As Integer) As Boolean
        '-------------------------------------------------------------------------------
        '   構成ｸﾗｽにより、仕様が使われているかチェック
        '   使われていればTrue
        '-------------------------------------------------------------------------------
        For i As Integer = 0 To g_gousei.GetLength(0) - 1
            For j As Integer = 0 To g_gousei.GetLength(1) - 1
                If g_gousei(i, j).Pos1.X = 0.0F Then Exit For
                If g_gousei(i, j).B = siyouno Then Return True
                If g_gousei(i, j).C = siyouno Then Return True
            Next
        Next

        For i As Integer = 0 To g_gousei3.GetLength(0) - 1
            For j As Integer = 0 To g_gousei3.GetLength(1) - 1
                If g_gousei3(i, j).Area = 0.0F Then Exit For
                If g_gousei3(i, j).B = siyouno Then Return True
                If g_gousei3(i, j).C = siyouno Then Return True
            Next
        Next

        Return False
    End Function

#Region "クラスの生成・破棄・メモリ開放"

    ''' <summary>
    ''' Starts with an empty array and empty memo, so the Count-based loops and ReDim Preserve in
    ''' Add work.
    ''' </summary>
    Public Sub New()
        Memo = ""
        Count = 0
        ReDim m_horizon(-1)
    End Sub

    ''' <summary>
    ''' The file's data lines are parsed by Add, and the memo is read separately from the same file.
    ''' Empty read text leaves Count at 0 and the memo empty.
    ''' </summary>
    Public Sub New(ByVal filename As String)
        Dim msg As String
        Dim data() As String

        Memo = ""
        Count = 0

        msg = taowooddata.TaoSiyouFileDataRead(filename)
        If msg = "" Then
            Return
        End If

        data = Split(msg, vbCrLf)
        If data.Length > 0 Then
            Add(data)
        End If
        Memo = taowooddata.FileMemo(filename)
    End Sub

    ''' <summary>
    ''' An empty list leaves Count at 0.
    ''' </summary>
    Public Sub New(ByVal list() As String)
        Memo = ""
        Count = 0
        If list.Length > 0 Then
            Add(list)
        End If
    End Sub

#Region " IDisposable Support "
    Private disposedValue As Boolean ' 重複する呼び出しを検出するには

    ' IDisposable
    Protected Overridable Sub Dispose(disposing As Boolean)
        ' Nothing is released; the method only records that the object was disposed.
        If Not Me.disposedValue Then
            If disposing Then
            End If
        End If
        Me.disposedValue = True
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        Dispose(True)
    End Sub
#End Region
#End Region

End Class
