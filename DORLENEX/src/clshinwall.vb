' Keeps a list of board-wall specifications. Each entry holds a name, wall multiplier, board
' category, opening height, base height, beam inner height and spec text. Add loads the list from
' comma-separated lines after HinDataConvert has reordered any older field layout, and Save and
' ProjectSaveData write the list back out as text. BraceValue works out the effective multiplier
' for one floor from global floor and ceiling heights; for a placed wall with an opening it first
' uses HinWallSandwiched, BeforeWall and NextWall to require matching walls on both ends.
' SiyouData and the print methods build fixed-width tables from these values, and UseCheck can
' limit them to specs that placed walls reference.
Option Compare Text
Imports zenteNix

Public Class clshinwall
    Implements IDisposable
    ''' <summary>
    ''' Only slots 0 to m_count-1 are meaningful; Add grows the array one slot at a time with ReDim
    ''' Preserve.
    ''' </summary>
    Private m_hinwall() As TaoHinBrace
    Private m_count As Integer
    Private m_filememo As String
    ''' <summary>
    ''' Template for the .hin file head: Save fills {0} with the memo through String.Format. The ";"
    ''' line states the field order that Add expects, and says spec text must not contain commas or
    ''' line breaks because records are split on both.
    ''' </summary>
    Const header = "[Header]" & vbCrLf &
    "FileKey=HINBRACE" & vbCrLf &
    "Memo={0}" & vbCrLf &
    ";" &
        "略称,壁倍率,区分,開口高,下地高,横架材内法高,仕様 の順に並ぶ" &
        "告示区分　0=木摺り  1=JAS構造用合板 2=構造用合板 3=パーテイクルボード 4=石膏ボード    " &
        "仕様にはコンマ、改行を含めないこと" &
        vbCrLf
    ''' <summary>
    ''' Because m_count restarts at 0, entries are overwritten from slot 0 rather than appended, and
    ''' NameCheck only sees names added earlier in this call. A line is kept only if its name is
    ''' non-empty and new and it splits into exactly 7 fields, so blank lines and section markers
    ''' are dropped.
    ''' </summary>
    Friend Sub Add(ByVal NewList() As String)
        Dim listata() As String = {}
        Dim i As Integer
        HinDataConvert(NewList)

        m_count = 0
        For i = 0 To NewList.Length - 1
            listata = Split(NewList(i), ",")
            Dim chk As Integer = NameCheck(listata(0))
            If chk = 0 AndAlso listata.Length = 7 Then
                ReDim Preserve m_hinwall(m_count)
                With m_hinwall(m_count)
                    .Name = listata(0)
                    ' Fields 1, 3, 4 and 5 go through CSng, so on a 7-field line they must be
                    ' numeric text.
                    .Value = CSng(listata(1))
                    .Kubun = taoCInt(listata(2))
                    .Wh = CSng(listata(3))
                    .Bh = CSng(listata(4))
                    .Oh = CSng(listata(5))
                    .Siyou = listata(6)
                End With
                m_count += 1
            End If

        Next
    End Sub
    ''' <summary>
    ''' Chooses the layout from the first line only: if its field 3 parses as a number, every line
    ''' is taken to be in the current order already. Otherwise every line has field 3 moved to the
    ''' end, e.g. "W1,2.5,1,spec,0.9,2.4,2.7" becomes "W1,2.5,1,0.9,2.4,2.7,spec". The first line
    ''' needs at least 4 fields, and each converted line needs at least 7.
    ''' </summary>
    Friend Sub HinDataConvert(ByRef NewList() As String)
        If NewList.Length = 0 Then Exit Sub
        Dim s As String = NewList(0)
        If s = "" Then
            s = s
        End If
        Dim a() As String = Split(s, ",")
        Dim n As Double
        If Double.TryParse(a(3), n) Then
            Exit Sub 'データの変換は必要ない
        End If
        'データの変換が必要 面材区分と開口の位置を入れ替える
        Dim work As String
        For i = 0 To NewList.Length - 1
            s = NewList(i)
            a = Split(s, ",")
            work = a(3)
            ' Shifts fields 4 and later down by one so that index 6 is free for the moved field.
            For j = 4 To a.Length - 1
                a(j - 1) = a(j)
            Next
            a(6) = work
            NewList(i) = Join(a, ",")
        Next
    End Sub
    ''' <summary>
    ''' Overload for a single CrLf-joined block: it splits the block, converts the lines and rejoins
    ''' them in place. An empty string is returned unchanged.
    ''' </summary>
    Friend Sub HinDataConvert(ByRef data As String)
        If data = "" Then Exit Sub
        Dim a() As String = Split(data, vbCrLf)
        HinDataConvert(a)
        data = Join(a, vbCrLf)
    End Sub
    ''' <summary>
    ''' Returns -1 for an empty name, the 1-based number of the first entry with an exactly equal
    ''' name (ordinal, case-sensitive), or 0 when there is none. Add treats only 0 as acceptable.
    ''' </summary>
    Friend Function NameCheck(ByVal name As String) As Integer
        If name = "" Then Return -1
        For i As Integer = 0 To m_count - 1
            If String.Equals(name, m_hinwall(i).Name) Then Return i + 1
        Next
        Return 0
    End Function
    ''' <summary>
    ''' Item i is shown as "i+1 : name", so a combo index plus one gives the 1-based spec number
    ''' used by the accessors.
    ''' </summary>
    Sub CombDataSet(ByVal cmbbox As ComboBox)
        cmbbox.Items.Clear()
        For i As Integer = 0 To Count - 1
            cmbbox.Items.Add(CStr(i + 1) & " : " & m_hinwall(i).Name)
        Next
    End Sub
    ''' <summary>
    ''' Unlike the accessors, index is 0-based. A Kubun outside 0 to 4 leaves the category label
    ''' empty. The effective multiplier is computed for floor g_curkai with index -1, which skips
    ''' the sandwich test.
    ''' </summary>
    Friend Function DataMsg(ByVal index As Integer) As String
        Dim out As String = ""
        If index >= 0 AndAlso index < m_count Then
            With m_hinwall(index)
                out = .Name & vbCrLf
                out &= "区分："
                Select Case .Kubun
                    Case 0
                        out &= "木摺"
                    Case 1
                        out &= "JAS構造用合板"
                    Case 2
                        out &= "構造用合板"
                    Case 3
                        out &= "パーティクルボード"
                    Case 4
                        out &= "石膏ボード"
                End Select
                out &= vbCrLf
                out &= "壁倍率：" & CStr(.Value) & vbCrLf
                out &= "開口高さ：" & CStr(.Wh) & vbCrLf
                out &= "下地高さ：" & CStr(.Bh) & vbCrLf
                out &= "横架材内法高さ：" & CStr(.Oh) & vbCrLf
                Dim v As Single = BraceValue(g_curkai, index + 1, -1, "")
                out &= "有効壁倍率：" & CStr(v) & vbCrLf
                out &= .Siyou
            End With
        End If

        Return out
    End Function
    ''' <summary>
    ''' When m_count is 0, the bound -1 gives an empty array, which Save and ProjectSaveData both
    ''' test for.
    ''' </summary>
    Friend Function HinWallData() As String()
        Dim listdata(m_count - 1) As String

        For i As Integer = 0 To m_count - 1
            listdata(i) = m_hinwall(i).SaveData
        Next
        Return listdata
    End Function
    ''' <summary>
    ''' Returns False without writing when there are no entries or the extension is not .hin
    ''' (compared case-insensitively). The file is overwritten in Shift_JIS as header, "[Data]", one
    ''' record per line, then "EOF". A write exception is swallowed and leaves the result False.
    ''' </summary>
    Friend Function Save(ByVal filename As String, ByVal memo As String) As Boolean
        Dim listdata() As String = HinWallData()
        Save = False
        If listdata.Length = 0 Then Exit Function

        '拡張子別に保存ファイルを生成する
        Dim fileext As String = System.IO.Path.GetExtension(filename)
        If String.Equals(fileext, ".hin", StringComparison.OrdinalIgnoreCase) Then
            Dim filedata As String = String.Format(header, memo)
            filedata &= "[Data]" & vbCrLf
            filedata &= Join(listdata, vbCrLf) & vbCrLf
            filedata &= "EOF"
            Dim stw As New System.IO.StreamWriter(filename, False,
                                              System.Text.Encoding.GetEncoding("shift_jis"))
            Try
                stw.Write(filedata)
                Save = True

            Catch ex As Exception

            End Try
            stw.Close()

        Else

        End If

    End Function
    ''' <summary>
    ''' Joining with CrLf plus "=" prefixes every record after the first with "=", e.g. records a
    ''' and b give "a" CrLf "=b" CrLf. With no entries the result is "".
    ''' </summary>
    Friend Function ProjectSaveData() As String
        Dim useline As String = ""
        Dim listdata() As String = HinWallData()
        If listdata.Length > 0 Then
            useline = Join(listdata, vbCrLf & "=") & vbCrLf
        End If
        Return useline
    End Function
    ''' <summary>
    ''' 壁倍率出力データ作成
    ''' </summary>
    Friend Function BraceValue(kaino As Integer, no As Integer, index As Integer, ByRef s As String) As Single
        ' no is the 1-based spec number, kaino the 1-based floor, and index a wall slot in
        ' g_pewall (or -1 to evaluate the spec alone). s receives four right-aligned columns:
        ' board height, beam height, used height and result. For no <= 0, s is left as passed in.
        If no <= 0 Then Return 0
        Dim windows = WindowHei(no)
        s = ""
        Dim kubun = BoardKubun(no)
        ' BoardKubun returns -1 for an unknown spec number, so unknown specs yield 0.
        If kubun = -1 Then Return 0

        '向い合う位置に他の面材がある場合には壁倍率の算出はない
        If index >= 0 AndAlso windows > 0 Then
            If g_appdata.g_calckosikabe = 0 Then Return 0
            If HinWallSandwiched(kaino, index, kubun) = 0 Then Return 0
        End If

        '下地高さが設定されていないときは、天井高さの値
        Dim ce As Single
        Dim height = g_height(kaino)
        Dim boardh As Single = BoardHei(no)
        ' A base height of 0 means the floor's ceiling height (g_ceilinghei is 0-based, hence
        ' kaino-1). A base height of -1 means the floor height minus 0.1, and any other value is
        ' used as given.
        If boardh = 0 Then
            ce = g_appdata.g_ceilinghei(kaino - 1)
            boardh = ce
        ElseIf boardh = -1 Then
            ce = height - 0.1F
            boardh = ce
        Else
            ce = boardh
        End If


        Dim beamh As Single = BeamHei(no)
        ' A beam height of 0 falls back to the floor height g_height(kaino).
        If beamh = 0 Then
            beamh = height
        End If
        s &= RightAdjust(boardh.ToString("0.000"), 8)
        s &= RightAdjust(beamh.ToString("0.000"), 12)
        s &= RightAdjust(ce.ToString("0.000"), 11)
        ' The opening height is subtracted only after the columns are written, so the printed used
        ' height is the value before the reduction.
        ce -= windows
        Dim v As Single = Value(no)
        Dim result As Single
        ' Example: kubun 1, multiplier 2.5, ce 2.4, no opening, beamh 2.7 gives 0.6*2.5*2.4/2.7 =
        ' 1.333. Kubun 0 ignores the multiplier, giving 0.5*2.4/2.7 = 0.444, before To45Adust(…,
        ' 2).
        Select Case kubun
            Case 0
                result = 0.5F * ce / beamh
            Case Else
                result = 0.6F * v * ce / beamh
        End Select
        result = To45Adust(result, 2)
        s &= RightAdjust(result.ToString("0.00"), 10)
        Return result
    End Function

    ''' <summary>
    ''' kaino is 1-based and converted to the 0-based floor row. A wall whose length makes
    ''' SingleCompare against 2 return 1 is rejected at once. The result is 1 only when both
    ''' BeforeWall and NextWall find a neighbour, otherwise 0.
    ''' </summary>
    Friend Function HinWallSandwiched(kaino As Integer, index As Integer, kubun As Integer) As Integer
        Dim pos1 As PointF = g_pewall(kaino - 1, index).Pos1
        Dim pos2 As PointF = g_pewall(kaino - 1, index).Pos2
        Dim len As Single = PointPointLength(pos1, pos2)
        If SingleCompare(len, 2) = 1 Then Return 0
        Dim chk As Integer = BeforeWall(kaino - 1, pos1, pos2, kubun)
        If chk = 0 Then Return 0
        chk = NextWall(kaino - 1, pos1, pos2, kubun)
        If chk = 0 Then Return 0
        Return 1
    End Function
    ''' <summary>
    ''' 指定のポイントの前に同じ仕様の面材があるかを返す
    ''' 前の面材があるときは、その番号　ないときは0を返す
    ''' </summary>
    Friend Function BeforeWall(kaiindex As Integer, pos1 As PointF, pos2 As PointF, kubun As Integer) As Integer
        ' A neighbour is a wall whose Pos2 lies exactly on pos1 (distance 0) and that runs in the
        ' same Houkou direction. For kubun 0, g_ewall is searched first for board types 2, 20 or
        ' 22; then g_pewall is searched for a wall whose A or B spec has the same kubun. The
        ' returned g+1 indexes whichever array matched, so callers only test it against 0.
        Dim h As Integer = Houkou(pos1, pos2)
        Dim g As Integer
        Dim svhouko As Integer
        Dim svhei As Integer
        'まず準耐力壁を検索する
        If kubun = 0 Then
            For g = 0 To g_ewall.GetLength(1) - 1
                If PointPointLength(g_ewall(kaiindex, g).Pos2, pos1) = 0 Then
                    svhouko = Houkou(g_ewall(kaiindex, g).Pos1, g_ewall(kaiindex, g).Pos2)
                    If h = svhouko Then
                        svhei = CInt(g_ewall(kaiindex, g).A)
                        svhei = g_appdata.g_clsewall.Board(svhei)
                        Select Case svhei
                            Case 2, 20, 22
                                Return g + 1
                        End Select
                    End If
                End If
            Next g
        End If

        For g = 0 To g_pewall.GetLength(1) - 1
            If PointPointLength(g_pewall(kaiindex, g).Pos2, pos1) = 0 Then
                svhouko = Houkou(g_pewall(kaiindex, g).Pos1, g_pewall(kaiindex, g).Pos2)
                If h = svhouko Then
                    svhei = CInt(g_pewall(kaiindex, g).A)
                    svhei = BoardKubun(svhei)
                    Dim svhei2 As Integer = CInt(g_pewall(kaiindex, g).B)
                    svhei2 = BoardKubun(svhei2)
                    If kubun = svhei OrElse kubun = svhei2 Then
                        Return g + 1
                    End If
                End If
            End If
        Next g
        Return 0


    End Function
    ''' <summary>
    ''' Mirror of BeforeWall for the far end: it looks for a same-direction wall whose Pos1 lies
    ''' exactly on pos2, with the same g_ewall-then-g_pewall order and the same match rules.
    ''' </summary>
    Friend Function NextWall(kaiindex As Integer, pos1 As PointF, pos2 As PointF, kubun As Integer) As Integer
        Dim h As Integer = Houkou(pos1, pos2)
        Dim g As Integer
        Dim svhouko As Integer
        Dim svhei As Integer
        If kubun = 0 Then
            For g = 0 To g_ewall.GetLength(1) - 1
                If PointPointLength(g_ewall(kaiindex, g).Pos1, pos2) = 0 Then
                    svhouko = Houkou(g_ewall(kaiindex, g).Pos1, g_ewall(kaiindex, g).Pos2)
                    If h = svhouko Then
                        svhei = CInt(g_ewall(kaiindex, g).A)
                        svhei = g_appdata.g_clsewall.Board(svhei)
                        Select Case svhei
                            Case 2, 20, 22
                                Return g + 1
                        End Select
                    End If
                End If
            Next g
        End If
        For g = 0 To g_pewall.GetLength(1) - 1
            If PointPointLength(g_pewall(kaiindex, g).Pos1, pos2) = 0 Then
                svhouko = Houkou(g_pewall(kaiindex, g).Pos1, g_pewall(kaiindex, g).Pos2)
                If h = svhouko Then
                    svhei = CInt(g_pewall(kaiindex, g).A)
                    svhei = BoardKubun(svhei)
                    Dim svhei2 As Integer = CInt(g_pewall(kaiindex, g).B)
                    svhei2 = BoardKubun(svhei2)
                    If kubun = svhei OrElse kubun = svhei2 Then
                        Return g + 1
                    End If
                End If
            End If
        Next g
        Return 0


    End Function

    Friend ReadOnly Property Count As Integer
        Get
            Return m_count
        End Get
    End Property
    ''' <summary>
    ''' Default property with a 1-based index. Unlike the named accessors it has no range check, so
    ''' 0 or a number above Count fails on the array access.
    ''' </summary>
    Default Friend Property Data(no As Integer) As TaoHinBrace
        Get
            Return m_hinwall(no - 1)
        End Get
        Set(value As TaoHinBrace)
            m_hinwall(no - 1) = value
        End Set
    End Property

    Friend Property FileMemo As String
        Get
            Return m_filememo
        End Get
        Set(ByVal value As String)
            m_filememo = value
        End Set
    End Property

    ''' <summary>
    ''' The named accessors below all take a 1-based spec number. Out of range, Get returns a
    ''' default ("" or 0, or -1 for BoardKubun) and Set does nothing.
    ''' </summary>
    Friend Property Name(ByVal no As Integer) As String
        Get
            If no > 0 AndAlso no <= m_count Then
                Return m_hinwall(no - 1).Name
            End If
            Return ""
        End Get
        Set(ByVal value As String)
            If no > 0 AndAlso no <= m_count Then
                m_hinwall(no - 1).Name = value
            End If
        End Set
    End Property

    Friend Property Value(no As Integer) As Single
        Get
            If no > 0 AndAlso no <= m_count Then
                Return m_hinwall(no - 1).Value
            End If
            Return 0
        End Get
        Set(value As Single)
            If no > 0 AndAlso no <= m_count Then
                m_hinwall(no - 1).Value = value
            End If

        End Set
    End Property
    Friend Property WindowHei(no As Integer) As Single
        Get
            If no > 0 AndAlso no <= m_count Then
                Return m_hinwall(no - 1).Wh
            End If
            Return 0
        End Get
        Set(value As Single)
            If no > 0 AndAlso no <= m_count Then
                m_hinwall(no - 1).Wh = value
            End If

        End Set
    End Property
    Friend Property BoardHei(no As Integer) As Single
        Get
            If no > 0 AndAlso no <= m_count Then
                Return m_hinwall(no - 1).Bh
            End If
            Return 0
        End Get
        Set(value As Single)
            If no > 0 AndAlso no <= m_count Then
                m_hinwall(no - 1).Bh = value
            End If
        End Set
    End Property
    Friend Property BeamHei(no As Integer) As Single
        Get
            If no > 0 AndAlso no <= m_count Then
                Return m_hinwall(no - 1).Oh
            End If
            Return 0
        End Get
        Set(value As Single)
            If no > 0 AndAlso no <= m_count Then
                m_hinwall(no - 1).Oh = value
            End If
        End Set
    End Property
    ''' <summary>
    ''' The -1 returned out of range is what BraceValue and BeforeWall/NextWall rely on to tell an
    ''' unknown spec from category 0.
    ''' </summary>
    Friend Property BoardKubun(no As Integer) As Integer
        Get
            If no > 0 AndAlso no <= m_count Then
                Return m_hinwall(no - 1).Kubun
            End If
            Return -1
        End Get
        Set(value As Integer)
            If no > 0 AndAlso no <= m_count Then
                m_hinwall(no - 1).Kubun = value
            End If
        End Set
    End Property
    Friend Property Siyou(no As Integer) As String
        Get
            If no > 0 AndAlso no <= m_count Then
                Return m_hinwall(no - 1).Siyou
            End If
            Return ""
        End Get
        Set(value As String)
            If no > 0 AndAlso no <= m_count Then
                m_hinwall(no - 1).Siyou = value
            End If
        End Set
    End Property

    ''' <summary>
    ''' When there is nothing to print, an error is raised through g_clserr.FatalErrorSet only if
    ''' msg is set, and 0 is returned. Otherwise the table is printed, Y is advanced by 5 more, and
    ''' the new Y is returned.
    ''' </summary>
    Friend Function SiyouPrint(Optional useonly As Boolean = False, Optional msg As Boolean = False) As Single
        Dim s As String = SiyouData(useonly)
        If s = "" Then
            If msg Then
                Dim strms As String
                If useonly Then
                    strms = "使用準耐力壁仕様がありません"
                Else
                    strms = "準耐力壁仕様がありません"
                End If

                g_clserr.FatalErrorSet(strms)
            End If
            Exit Function
        End If
        Dim ypos As Single = SiyouDataPrint(useonly)
        g_print.taoCurrentYadd(5)

        Return g_print.tao_CurrentY
    End Function
    ''' <summary>
    ''' Prints at x=10 from the current Y under a 9-point font pushed and popped around the text.
    ''' The heading restates the formulas used in BraceValue, and Y is set past the text and then
    ''' advanced by 5.
    ''' </summary>
    Friend Function SiyouDataPrint(Optional useonly As Boolean = False) As Single
        FontSizePush(9)

        Dim s As String = "準耐力壁仕様" & vbCrLf & vbCrLf
        s &= "　準耐力壁・腰壁等の壁倍率" & vbCrLf
        s &= "　木ずりの場合：壁倍率 = 0.5 * 面材の高さ / 横架材間内法高さ" & vbCrLf
        s &= "　面材の場合　：壁倍率 = 告示の倍率 * 0.6 * 面材の高さ / 横架材間内法高さ" & vbCrLf
        s &= "　開口のある場合の面材の高さ = 面材の高さ - 開口高さ" & vbCrLf
        s &= vbCrLf
        s &= SiyouData(useonly)
        Dim ypos As Single = g_print.tao_CurrentY
        ypos = g_print.TAO_String(s, 10, ypos, 0)

        FontSizePop()
        g_print.tao_CurrentY = ypos
        ypos = g_print.taoCurrentYadd(5)
        Return ypos
    End Function

    ''' <summary>
    ''' With useonly, only specs that UseCheck finds on a placed wall are listed. The final Trim
    ''' removes the trailing line break.
    ''' </summary>
    Friend Function SiyouData(Optional useonly As Boolean = False) As String
        Dim s As String
        Dim out As String = ""
        Dim print As Boolean = True
        For index As Integer = 0 To m_count - 1
            If useonly Then
                print = UseCheck(index + 1)
            End If
            If print Then
                s = SiyouData(index)
                out &= s & vbCrLf
            End If
        Next index
        out = out.Trim()
        Return out
    End Function
    ''' <summary>
    ''' The widths of the first four columns add up to 10+22+7+11 = 50, so the 50-space prefix lines
    ''' each later floor's number and BraceValue columns up under floor 1. Without g_appdata the
    ''' floor-dependent columns show "?" or the raw base height.
    ''' </summary>
    Private Function SiyouData(index As Integer) As String
        Dim w() As Integer = {10, 22, 7, 11, 8, 8, 12, 11, 10}
        Dim space As String = RepeatString(" ", 50)
        Dim s As String
        Dim out As String = ""
        Dim work As String = ""
        s = LeftAdjust(m_hinwall(index).Name, w(0))
        s &= LeftAdjust(m_hinwall(index).Siyou, w(1))
        s &= RightAdjust(m_hinwall(index).Value.ToString("0.00"), w(2))
        s &= RightAdjust(m_hinwall(index).Wh.ToString("0.00"), w(3))
        If g_appdata Is Nothing Then
            s &= RightAdjust("?", w(4))
            s &= RightAdjust(m_hinwall(index).Bh.ToString("0.00"), w(5))
            s &= RightAdjust(m_hinwall(index).Oh.ToString("0.00"), w(6))
            s &= RightAdjust(m_hinwall(index).Bh.ToString("0.00"), w(7))
            s &= RightAdjust("?", w(8))
        Else
            s &= RightAdjust(CStr(1), w(4))
            BraceValue(1, index + 1, -1, work)
            s &= work & vbCrLf

            For kai = 2 To g_totalkaisuu
                s &= space
                s &= RightAdjust(kai.ToString, w(4))
                BraceValue(kai, index + 1, -1, work)
                s &= work & vbCrLf
            Next kai
        End If
        s = Trim(s)
        Return s
    End Function
    ''' <summary>
    ''' Searches every floor row of g_pewall and ends a row at the first slot whose Pos1.X is 0.
    ''' Only field A is matched against the spec number.
    ''' </summary>
    Private Function UseCheck(siyouno As Integer) As Boolean
        For k As Integer = 0 To g_pewall.GetLength(0) - 1
            For j As Integer = 0 To g_pewall.GetLength(1) - 1
                If g_pewall(k, j).Pos1.X = 0 Then Exit For
                If g_pewall(k, j).A = siyouno Then Return True
            Next j
        Next k
        Return False
    End Function
    ''' <summary>
    ''' Builds "name padded to 5, then spec" for each spec referenced by a placed wall, in
    ''' spec-number order.
    ''' </summary>
    Friend Function UseNameSiyou() As String()
        Dim s As String
        Dim trr As New ArrayList
        For i As Integer = 1 To m_count
            If UseCheck(i) Then
                s = LeftAdjust(m_hinwall(i - 1).Name, 5)
                s &= m_hinwall(i - 1).Siyou
                trr.Add(s)
            End If
        Next
        Dim list() As String = Array2StringArray(trr)
        Return list

    End Function

    Sub New()
        m_count = 0
        ' ReDim to -1 leaves a zero-length array, so a new list starts empty.
        ReDim m_hinwall(-1)
        m_filememo = ""
    End Sub
    Sub New(ByVal filename As String)
        ' The file text is split on CrLf and passed to Add, whose 7-field rule drops any lines
        ' that are not records.
        Dim filedata As String = TaoSiyouFileDataRead(filename)
        If filedata = "" Then
            Exit Sub
        End If
        Dim a As String() = Split(filedata, vbCrLf)
        If a.Length > 0 Then
            Add(a)
        End If
    End Sub

    Sub New(ByVal list() As String)
        If list.Length > 0 Then
            Add(list)
        End If
    End Sub
#Region "IDisposable Support"
    ''' <summary>
    ''' Dispose only sets this flag; the class holds nothing it needs to release.
    ''' </summary>
    Private disposedValue As Boolean ' 重複する呼び出しを検出するには

    ' IDisposable
    Protected Overridable Sub Dispose(disposing As Boolean)
        If Not Me.disposedValue Then
            If disposing Then
            End If
        End If
        Me.disposedValue = True
    End Sub

    ' このコードは、破棄可能なパターンを正しく実装できるように Visual Basic によって追加されました。
    Public Sub Dispose() Implements IDisposable.Dispose
        ' このコードを変更しないでください。上の Dispose(disposing As Boolean) にクリーンアップ コードを記述します。
        Dispose(True)
    End Sub
#End Region

End Class
