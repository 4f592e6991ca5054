' Keeps a numbered list of bearing-wall specifications and derives wall multipliers, brace
' corrections and 1/120 rad values from it. Add parses comma-separated lines (name, multiplier,
' brace kind, direction, board code, spec text, optional 1/120 rad multiplier) and becomes the
' list's contents. Most accessors take a 1-based spec number and return a default for numbers
' outside 1..Count. The list can be saved either as its own file with a header or appended to a
' project file. It can also fill a combo box or be printed through g_print. Printing first draws a
' legend whose result chooses the table layout, and the useonly options scan g_ewall to keep only
' specs in use.
Option Compare Text
Imports zenteNix

''' <summary>
''' 耐力壁データを扱うクラス
''' </summary>
''' <remarks>
''' 試験として、暫定的に追加する
'''　データは、tao_siyouhou.ewall 等を参照のこと
''' </remarks>
Public Class clsewall
	Implements IDisposable

	''' <summary>
	''' Zero-based storage: spec number n lives at index n-1. The constructors start it empty with
	''' ReDim (-1), and Add grows it one element at a time.
	''' </summary>
	Private m_ewall() As TaoBrace
	''' <summary>
	''' The number of accepted entries. All range checks use this rather than the array length.
	''' </summary>
	Private m_count As Integer = 0
	Friend ReadOnly Property Count As Integer
		Get
			Return m_count
		End Get
	End Property
	''' <summary>
	''' Takes a 1-based number with no range check, so a number outside 1..Count makes the array
	''' access throw.
	''' </summary>
	Default Friend Property Data(no As Integer) As TaoBrace
		Get
			Return m_ewall(no - 1)
		End Get
		Set(value As TaoBrace)
			m_ewall(no - 1) = value
		End Set
	End Property

	''' <summary>
	''' Format string used only by Save for .twe files; {0} receives the memo. The comment lines
	''' describe the field order Add reads back, and board code = outer + inner*10.
	''' </summary>
	Const header = "[Header]" & vbCrLf &
						"FileKey=EWALLLIST" & vbCrLf &
						"Memo={0}" & vbCrLf &
						";略称,壁倍率, 筋かい等,方向, ﾎﾞｰﾄﾞ類 1+ボード類 2,仕様(コンマ、改行を含めないこと）,1/120壁倍率 の順に並ぶ" & vbCrLf &
						";筋かい等を示す定数：" & vbCrLf &
						";筋かい等 : 以下でないもの = 0  15x90=1  30x90=2  45x90=3  90x90=4  鉄筋=5  土壁=6" & vbCrLf &
						"  面格子壁=7  落とし込み板壁=8 大臣認定=9" & vbCrLf &
						";(ﾎﾞｰﾄﾞ類外)+(ボード類内)*10 を示す定数：ﾎﾞｰﾄﾞ類なし=0  木ずり以外のﾎﾞｰﾄﾞ類=1  木ずり=2" & vbCrLf
	''' <summary>
	''' Unlike the other members, this takes a zero-based array index. It builds a multi-line
	''' description from the name, multiplier, board code, brace kind and direction.
	''' </summary>
	Friend Function DataMsg(index As Integer) As String
		Dim msg As String = ""
		With m_ewall(index)
			msg = "略称：" & .Name & "  基本倍率 = " & .Value & vbCrLf
			Select Case .Board
				Case 0
					msg &= "ボード類なし" & vbCrLf
				Case Else
					' b1 is the ones digit (outer) and b2 the tens digit (inner). For example,
					' Board 21 gives b2=2 and b1=1, which prints 木摺+ボード類; Board 10 prints only
					' ボード類.
					Dim b1 = .Board Mod 10, b2 = .Board \ 10
					If b2 = 1 Then
						msg &= "ボード類"
					ElseIf b2 = 2 Then
						msg &= "木摺"
					End If
					If b2 > 0 AndAlso b1 > 0 Then msg &= "+"
					If b1 = 1 Then
						msg &= "ボード類"
					ElseIf b1 = 2 Then
						msg &= "木摺"
					End If
			End Select
			msg &= vbCrLf
			Select Case .Kubun
				Case 0
					'筋かいなし
				Case 1
					msg &= "筋かい 15x90"
				Case 2
					msg &= "筋かい 30x90"
				Case 3
					msg &= "筋かい 45x90"
				Case 4
					msg &= "筋かい 90x90"
				Case 5
					msg &= "鉄筋筋かい"
				Case 6
					msg &= "土壁" & vbCrLf
				Case 7
					msg &= "面格子壁" & vbCrLf
				Case 8
					msg &= "落とし込み板壁" & vbCrLf
				Case 9
					msg &= "大臣認定" & vbCrLf
			End Select
			' Direction is shown only for brace kinds 1-5; the texts for kinds 6-9 already end
			' with their own line break.
			If .Kubun > 0 AndAlso .Kubun < 6 Then
				msg &= "  方向："
				Select Case .Houkou
					Case 1
						msg &= "始点側が下"
					Case 2
						msg &= "終点側が下"
					Case 3
						msg &= "たすき掛け"
					Case -1
						msg &= "未定義"
				End Select
				msg &= vbCrLf
			End If

		End With

		Return msg
	End Function
	''' <summary>
	''' 壁仕様名称（耐力壁仕様名称）
	''' </summary>
	''' <param name="no">耐力壁仕様番号、省略可能</param>
	''' <returns></returns>
	Friend Property Name(no As Integer) As String
		Get
			' Same guard as the other per-number properties: the getter returns a default and the
			' setter silently does nothing when the number is outside 1..Count.
			If no <= 0 OrElse no > m_count Then Return ""
			Return m_ewall(no - 1).Name
		End Get
		Set(value As String)
			If no <= 0 OrElse no > m_count Then Return
			m_ewall(no - 1).Name = value
		End Set
	End Property
	''' <summary>
	''' 指定された仕様番号の耐力壁基本倍率を返します。
	''' </summary>
	''' <param name="no">耐力壁仕様番号</param>
	''' <returns>単位長さの耐力壁基本倍率</returns>
	Friend Property EwallValue(no As Integer) As Single
		Get
			If no <= 0 OrElse no > m_count Then Return 0.0F
			Return m_ewall(no - 1).Value
		End Get
		Set(value As Single)
			' Zero or negative multipliers are ignored, so the stored value keeps whatever Add
			' loaded.
			If value <= 0 Then Return
			If no <= 0 OrElse no > m_count Then Return
			m_ewall(no - 1).Value = value
		End Set
	End Property
	''' <summary>
	''' 筋かい耐力壁の仕様値をかえします。
	''' </summary>
	''' <param name="siyouno">耐力壁仕様番号</param>
	''' <param name="powerhoukou">筋かい力方向 1-始点下付き片筋かい 2-終点下付き片筋かい 3-たすき掛け筋かい</param>
	''' <returns>地震用壁倍率(圧/引)</returns>
	Friend Function BraceValue(siyouno As Integer, powerhoukou As Integer) As Single
		' Compares the spec's stored direction with the caller's force direction. For kind 3
		' (45x90): stored 1 with power 2 gives 2.0+0.5=2.5, power 1 gives 1.5, and crossed (3)
		' gives 4.0.
		Dim houkou As Integer = EwallBraceHoukou(siyouno)

		Select Case EwallBraceKubun(siyouno)
			Case 1	'15x90
				BraceValue = 1.0F
				If houkou = 3 Then
					BraceValue = 2
				End If
			Case 2	'30x90
				BraceValue = 1.5F
				If houkou = 3 Then
					BraceValue += 1.5F
				Else
					If houkou <> powerhoukou Then
						BraceValue += 0.5F
					Else
						BraceValue -= 0.5F
					End If
				End If
			Case 3	'45x90
				BraceValue = 2.0F
				If houkou = 3 Then
					BraceValue += 2.0F
				Else
					If houkou <> powerhoukou Then
						BraceValue += 0.5F
					Else
						BraceValue -= 0.5F
					End If
				End If
			Case 4	'90x90
				BraceValue = 3.0F
				If houkou = 3 Then
					BraceValue += 2.0F
				Else
					If houkou <> powerhoukou Then
						' For 90x90, absolute values are assigned: 5.0 when the directions differ
						' and 1.0 when they match, which is 3.0 plus or minus 2.
						BraceValue = 5.0F
					Else
						BraceValue = 1.0F
					End If
				End If
			Case 5	'鉄筋
				BraceValue = 1.0F
				If houkou = 3 Then
					BraceValue += 1.0F
				Else
					If houkou <> powerhoukou Then
						' Rebar is reversed relative to timber: differing directions give 0 and
						' matching directions give 2.
						BraceValue -= 1.0F
					Else
						BraceValue += 1.0F
					End If
				End If
			Case Else
				' Kinds outside 1-5, including an out-of-range number whose kind reads as 0, fall
				' back to EwallValue, which is 0 for such a number.
				BraceValue = EwallValue(siyouno)
		End Select
	End Function
	''' <summary>
	''' 地震用壁倍率の0.2倍が基本仕様値で0.2減じられて初期化された壁倍率
	''' </summary>
	''' <returns></returns>
	Friend ReadOnly Property ReiEwallValue(no As Integer) As Single
		Get
			' Returns the stored multiplier capped at 5, or 0 when the number is out of range. For
			' example, 6.2 becomes 5.
			Dim val As Single = 0
			If no > 0 AndAlso no <= m_count Then
				val = m_ewall(no - 1).Value
			End If
			If val > 5 Then val = 5

			Return val
		End Get
	End Property
	''' <summary>
	''' 区分番号
	''' </summary>
	''' <param name="no">耐力壁の仕様番号　省略可能</param>
	''' <returns></returns>
	Friend Property EwallBraceKubun(no As Integer) As Integer
		Get
			If no <= 0 OrElse no > m_count Then Return 0
			Return m_ewall(no - 1).Kubun
		End Get
		Set(value As Integer)
			If no <= 0 OrElse no > m_count Then Return
			m_ewall(no - 1).Kubun = value
		End Set
	End Property
	Friend ReadOnly Property BraceType(no As Integer) As Integer
		Get
			' Only kinds 1-5 pass through; 0, 6-9 and an out-of-range number all give 0.
			Dim kubun = EwallBraceKubun(no)
			If kubun >= 1 AndAlso kubun <= 5 Then
				Return kubun
			Else
				Return 0
			End If
		End Get
	End Property
	''' <summary>
	''' 筋かい耐力壁の圧縮時高さ巾による低減係数
	''' </summary>
	''' <param name="height">高さ</param>
	''' <param name="width">幅</param>
	''' <returns></returns>
	''' <remarks>高さ巾比高さ巾比3.5を超える場合低減係数3.5/高さ巾比を、それ以下の場合は１を返す</remarks>
	Friend Function BraceHeightReduction(height As Single, width As Single) As Single
		' Height-to-width ratio. For example, 2.8/0.7 = 4.0 exceeds 3.5, giving 3.5/4.0 = 0.875; a
		' ratio of 3.0 gives 1. Single division by a zero width with a positive height gives
		' Infinity, so the result is 0.
		BraceHeightReduction = height / width
		If BraceHeightReduction > 3.5 Then
			BraceHeightReduction = 3.5 / BraceHeightReduction
		Else
			BraceHeightReduction = 1
		End If
	End Function
	''' <summary>
	''' 筋かいの方向
	''' </summary>
	''' <param name="no">耐力壁の仕様番号 省略可能 </param>
	''' <returns></returns>
	''' 0-筋かいなし 1-始点下付き片筋かい 2-終点下付き片筋かい 3-たすき掛け筋かい
	Friend Property EwallBraceHoukou(no As Integer) As Integer
		Get
			If no <= 0 OrElse no > m_count Then Return 0
			Return m_ewall(no - 1).Houkou
		End Get
		Set(value As Integer)
			If no <= 0 OrElse no > m_count Then Return
			m_ewall(no - 1).Houkou = value
		End Set
	End Property
	Friend Property Board(no As Integer) As Integer
		Get
			' The out-of-range default here is -1, not 0 as in the other integer getters.
			If no <= 0 OrElse no > m_count Then Return -1
			Return m_ewall(no - 1).Board
		End Get
		Set(value As Integer)
			If no <= 0 OrElse no > m_count Then Return
			m_ewall(no - 1).Board = value
		End Set
	End Property
	Friend Property Value120(siyouno As Integer) As Single
		Get
			' The out-of-range default here is 1.0, unlike EwallValue's 0.
			If siyouno <= 0 OrElse siyouno > m_count Then Return 1.0F
			Return m_ewall(siyouno - 1).Radian120
		End Get
		Set(value As Single)
			If siyouno <= 0 OrElse siyouno > m_count Then Return
			m_ewall(siyouno - 1).Radian120 = value
		End Set
	End Property
	''' <summary>
	''' 耐力壁仕様の1/120 radでの倍率
	''' </summary>
	''' <param name="siyouno"></param>
	''' <returns></returns>
	''' <remarks>再計算を行う関数だが、Property Set は用意しない</remarks>
	Friend Function Value120Calc(siyouno As Integer) As Single
		' There is no range check, so siyouno must be within 1..Count. The recomputed value is
		' returned but not stored back into Radian120.
		With m_ewall(siyouno - 1)
			Dim kubun = .Kubun
			Dim board = .Board
			Dim val = .Value
			Return KubunBoard2Value120(kubun, board, val)
		End With
	End Function
	''' <summary>
	''' データについて K120の値を計算する
	''' </summary>
	''' <param name="data">耐力壁仕様設定行のデータ</param>
	''' <returns></returns>
	Friend Function Value120Calc(data As String) As String
		' Works on one data line in the header's field order. Fewer than 6 fields returns the line
		' unchanged; 6 fields appends the computed value; 7 fields replaces the seventh; more than
		' 7 fields returns the line unchanged. CSng throws on a non-numeric multiplier.
		Dim df() = Split(data, ",")
		If df.Length < 6 Then Return data
		Dim val = CSng(df(1))
		Dim kubun As Integer = taovalue.taoCInt(df(2))
		Dim board As Integer = taovalue.taoCInt(df(4))
		Dim val120 As Single = KubunBoard2Value120(kubun, board, val)
		'1/120 radの壁倍率としてデータ整備
		Dim cnt = df.Length
		Dim result As String
		If cnt = 6 Then
			result = data & "," & val120.ToString("0.00")
		ElseIf cnt = 7 Then
			df(6) = val120.ToString("0.00")
			result = Join(df, ",")
		Else
			result = data
		End If
		Return result
	End Function
	''' <summary>
	''' 筋かいと木摺とボード類の仕様から1/120壁倍率を設定する
	''' </summary>
	''' <param name="kubun"></param>
	''' <param name="board"></param>
	''' <param name="value"></param>
	''' <returns></returns>
	Friend Function KubunBoard2Value120(kubun As Integer, board As Integer, value As Single) As Single
		' With no boards, brace kinds 0-5 and 9 give 0, kinds 6-8 return the base multiplier
		' itself, and any other kind falls through to the digit sum, which is 0.
		If board = 0 Then
			If kubun < 6 OrElse kubun = 9 Then Return 0
			If kubun >= 6 AndAlso kubun <= 8 Then
				Return value
			End If
		End If

		KubunBoard2Value120 = 0.0F
		' Each digit equal to 2 (木ずり) adds 0.5, and the base multiplier is not used. For example,
		' board 22 gives 1.0, 21 gives 0.5 and 11 gives 0.
		Dim i1 As Integer = board \ 10
		Dim i2 As Integer = board Mod 10

		If i1 = 2 Then
			KubunBoard2Value120 += 0.5F
		End If
		If i2 = 2 Then
			KubunBoard2Value120 += 0.5F
		End If
	End Function
	Friend Property Siyou(no As Integer) As String
		Get
			If no <= 0 OrElse no > m_count Then Return ""
			Return m_ewall(no - 1).Siyou
		End Get
		Set(value As String)
			If no <= 0 OrElse no > m_count Then Return
			m_ewall(no - 1).Siyou = value
		End Set
	End Property
	Friend Function EwallValidValue(siyouno As Integer, bracehoukou As Integer, powerhoukou As Integer,
									 ByRef bracevalue As Single) As Single		'有効壁倍率
		' Replaces the 1/120 rad part with k120*120/150, which amounts to subtracting 0.2*k120.
		' For example, 2.5 with k120 0.5 gives 2.5-0.5+0.4 = 2.4.
		EwallValidValue = EwallValue(siyouno)
		Dim brace As Integer = EwallBraceKubun(siyouno)
		' Reads the array directly, so siyouno must be within 1..Count even though EwallValue
		' above tolerates other numbers.
		Dim k120 As Single = m_ewall(siyouno - 1).Radian120
		If k120 > 0 Then
			EwallValidValue = EwallValidValue - k120 + k120 * 120 / 150
		End If

		' bracehoukou is the caller's direction, not the stored one. Crossed or absent braces and
		' non-brace kinds return before bracevalue is written, leaving the caller's variable
		' unchanged.
		If bracehoukou = 0 OrElse bracehoukou = 3 Then Return EwallValidValue
		If brace < 1 OrElse brace > 5 Then Return EwallValidValue
		Dim bracehouk As Integer = EwallBraceHoukou(siyouno)
		'ランク付未処理
		Select Case brace
			Case 1	'15x90
				bracevalue = 1.0F
			Case 2	'30x90
				bracevalue = 1.5F
				' The adjustments in this Select equal BraceCorrectionValue(brace, bracehoukou,
				' powerhoukou).
				If bracehoukou <> powerhoukou Then
					EwallValidValue += 0.5F
				Else
					EwallValidValue -= 0.5F
				End If
			Case 3	'45x90
				bracevalue = 2.0F
				If bracehoukou <> powerhoukou Then
					EwallValidValue += 0.5F
				Else
					EwallValidValue -= 0.5F
				End If
			Case 4	'90x90
				bracevalue = 3.0F
				If bracehoukou <> powerhoukou Then
					EwallValidValue += 2.0F
				Else
					EwallValidValue -= 2.0F
				End If
			Case 5	'鉄筋
				bracevalue = 1.0F
				If bracehoukou <> powerhoukou Then
					EwallValidValue -= 1
				Else
					EwallValidValue += 1
				End If
		End Select
	End Function
	'片筋交の倍率（地震時）。既に地震用壁倍率データが０でない場合は片筋交データがあり記入されているのに、再度計算しなおすようになっている。
	'計算中は使えないが、計算しなおさないで使うことは可能。
	'地震用壁倍率が既にあっても、片筋交倍率を０に落とす修正を行ったのであり、筋かい等以外には元から片筋交倍率はない。
	'片筋かい倍率A1.1版では地震用壁倍率に含まれている。
	Friend Function KataSujikaiValue(bracekubun As Integer, bracehoukou As Integer, powerhoukou As Integer) As Single
		' Returns an absolute single-brace multiplier from its arguments alone, without reading
		' the list. Kinds outside 1-5 give 0. For example, kind 3 gives 2.5 when the directions
		' differ and 1.5 when they match.
		Dim braceval As Single = 0.0F
		Select Case bracekubun
			Case 1	'15x90
				braceval = 1.0F
			Case 2	'30x90
				If bracehoukou <> powerhoukou Then
					braceval = 2.0F
				Else
					braceval = 1.0F	'木摺の時0.5やボードの時0.5
				End If
			Case 3	'45x90
				If bracehoukou <> powerhoukou Then
					braceval = 2.5F
				Else
					braceval = 1.5F
				End If
			Case 4	'90x90
				If bracehoukou <> powerhoukou Then
					braceval = 5.0F
				Else
					braceval = 1.0	'木摺またはボードで1.5
				End If
			Case 5	'鉄筋
				If bracehoukou <> powerhoukou Then
					braceval = 0.0F
				Else
					'鉄筋の1/2はボード１枚
					braceval = 2.0F	'鉄筋とボードの場合３，木ずりの場合は2.5
				End If

		End Select
		Return braceval
	End Function
	''' <summary>
	''' 新任した壁仕様データ群を追加する
	''' </summary>
	''' <param name="NewList">壁仕様新データ</param>
	''' <remarks></remarks>
	Friend Sub Add(NewList() As String)
		' Replaces the list rather than appending: m_count restarts at 0. NameCheck then compares
		' only against entries accepted earlier in this call, so the first line with a given name
		' wins and later duplicates are dropped.
		Dim i As Integer
		Dim item() As String = New String() {}
		m_count = 0
		For i = 0 To NewList.Length - 1
			item = Split(NewList(i), ",")
			' Split always yields at least one element, so item(0) exists. An empty first field,
			' such as a blank line, makes NameCheck return -1 and the line is skipped.
			Dim w = NameCheck(item(0))
			If w <> 0 Then Continue For
			If item.Length < 6 Then Continue For
			ReDim Preserve m_ewall(m_count)
			With m_ewall(m_count)
				.Name = item(0)
				' CSng throws on a non-numeric multiplier, leaving m_count at the entries accepted
				' so far.
				.Value = CSng(item(1))
				.Kubun = taovalue.taoCInt(item(2))
				.Houkou = taovalue.taoCInt(item(3))
				.Board = taovalue.taoCInt(item(4))
				.Siyou = item(5)
				' A seventh field is taken as the stored 1/120 rad multiplier; otherwise it is
				' derived from kind, board and value. Fields beyond the seventh are ignored.
				If item.Length >= 7 Then
					.Radian120 = CSng(item(6))
				Else
					.Radian120 = KubunBoard2Value120(.Kubun, .Board, .Value)
				End If
			End With
			m_count += 1
		Next
	End Sub
	''' <summary>
	''' 使用名称の重なりチェック
	''' </summary>
	''' <param name="name">新追加の使用名称</param>
	''' <returns>-1-入力データエラー 0-重なりなし それ以外は重なっている仕様番号</returns>
	''' <remarks></remarks>
	Friend Function NameCheck(name As String) As Integer
		' Option Compare Text governs this = comparison. String.Equals below is ordinal, so names
		' that differ only in case count as distinct.
		If name = "" Then Return -1
		Dim u As Integer = m_count - 1
		For id = 0 To u
			If String.Equals(name, m_ewall(id).Name) Then
				Return id + 1
			End If
		Next
		Return 0
	End Function
	''' <summary>
	''' 耐力壁仕様コンボボックスへの設定
	''' </summary>
	''' <param name="cmbbox">設定するコンボボックス</param>
	Public Sub CombDataSet(cmbbox As ComboBox)
		' Items are labelled from 1, so combo index i corresponds to spec number i+1.
		cmbbox.Items.Clear()
		For index = 0 To Count - 1
			cmbbox.Items.Add((index + 1).ToString & " : " & m_ewall(index).Name)
		Next
	End Sub
	Friend Function ProjectSaveData() As String
		Dim datas = EwallData()
		If datas.Length > 0 Then
			' Puts = before every entry after the first. For example, two entries give a, CrLf,
			' =b, CrLf. An empty list yields just a line break.
			Return Join(datas, vbCrLf & "=") & vbCrLf
		Else
			Return vbCrLf
		End If
	End Function
	Friend Function BraceCorrectionValue(brace As Integer, bracehoukou As Integer, powerhoukou As Integer) As Single
		BraceCorrectionValue = 0.0F
		' Only one-sided directions 1 and 2 are corrected; 0, 3, -1 and any other value give 0.
		' Matching directions lower kinds 2-4 and raise kind 5.
		If bracehoukou = 1 OrElse bracehoukou = 2 Then
			Select Case brace
				Case 1	'15x90
					BraceCorrectionValue = 0.0F
				Case 2	'30x90
					If bracehoukou = powerhoukou Then
						BraceCorrectionValue = -0.5F
					Else
						BraceCorrectionValue = 0.5F
					End If
				Case 3	'45x90
					If bracehoukou = powerhoukou Then
						BraceCorrectionValue = -0.5F
					Else
						BraceCorrectionValue = 0.5F
					End If
				Case 4	'90x90
					If bracehoukou = powerhoukou Then
						BraceCorrectionValue = -2.0F
					Else
						BraceCorrectionValue = 2.0F
					End If
				Case 5	'鉄筋
					If bracehoukou = powerhoukou Then
						BraceCorrectionValue = 1.0F
					Else
						BraceCorrectionValue = -1.0F
					End If
			End Select
		End If

	End Function
	Friend Function EwallData() As String()
		Dim cnt As Integer = m_count - 1
		' With m_count 0, cnt is -1 and Dim data(-1) yields an empty array, which Save treats as
		' nothing to write.
		Dim data(cnt) As String
		For i = 0 To cnt
			data(i) = m_ewall(i).SaveData
		Next
		Return data
	End Function

	Friend Function Save(filename As String, memo As String) As Boolean
		Dim datas() As String = EwallData()
		If datas.Length = 0 Then Return False
		Dim str As String
		Dim flg As Boolean = False
		Dim ext As String = System.IO.Path.GetExtension(filename)
		' The extension check ignores case. .twe overwrites the file with the header, a [Data]
		' section and EOF; any other name appends BRACELIST= lines to the existing file and
		' requires g_appdata.
		If String.Equals(ext, ".twe", StringComparison.OrdinalIgnoreCase) Then
			'壁仕様専用ファイル
			'ヘッダー部付加
			str = String.Format(header, memo)
			str &= "[Data]" & vbCrLf
			str &= Join(datas, vbCrLf) & vbCrLf
			str &= "EOF"
			Dim stw As New System.IO.StreamWriter(filename, False, System.Text.Encoding.GetEncoding("shift_jis"))
			' Write errors are swallowed and leave flg False. The StreamWriter is created outside
			' the Try, so a failure to open the file propagates as an exception.
			Try
				stw.Write(str)
				flg = True
			Catch ex As Exception

			End Try
			stw.Close()
		Else
			'プロジェクトファイル
			If g_appdata Is Nothing Then Return False
			'データ書き出し
			str = "BRACELIST=" & Join(datas, vbCrLf & "=") & vbCrLf
			Dim stw As New System.IO.StreamWriter(filename, True, System.Text.Encoding.GetEncoding("shift_jis"))
			Try
				stw.Write(str)
				flg = True
			Catch ex As Exception

			End Try
			stw.Close()

		End If
		Return flg
	End Function
	Friend Function SiyouPrint(useonly As Boolean) As Single
		' The legend must print first: it advances tao_CurrentY, and its return value selects the
		' table layout. h is read after it so the table starts below the legend.
		Dim siyoukubun As Integer = SiyouHanrei(useonly)
		Dim h = g_print.tao_CurrentY
		FontSizePush(9)

		Dim str As String = SiyouPrintData(siyoukubun, useonly)
		If str = "" Then
			Dim errmsg As String
			If useonly Then
				errmsg = "使用耐力壁仕様がありません"
			Else
				errmsg = "耐力壁仕様がありません"
			End If
			' An empty table is reported through g_clserr and nothing is drawn, but Y still
			' advances by 5 below.
			g_clserr.FatalErrorSet(errmsg)
		Else
			g_print.tao_CurrentY = g_print.TAO_String(str, 10, h, 0)
		End If
		h = g_print.taoCurrentYadd(5)
		FontSizePop()
		Return h
	End Function
	''' <summary>
	''' 耐力壁仕様印刷のための凡例を作成する
	''' </summary>
	''' <param name="useonly">使用されている耐力壁仕様のみ列記するか</param>
	''' <returns></returns>
	Private Function SiyouHanrei(useonly As Boolean) As Integer
		FontSizePush(9)
		Dim x, y As Single
		x = 10
		y = g_print.tao_CurrentY
		Dim str As String = "凡例" & vbCrLf
		' Three legend columns sit side by side from ny1+3. Each x advances by the measured text
		' width plus 10, and ny keeps the lowest bottom reached.
		Dim ny1 = g_print.TAO_String(str, x, y, 0)
		Dim ny = ny1
		str = "軸組種類 1=15x90 2=30x90 3=45x90 4=90x90 5=鉄筋 6=土壁 7=面格子壁 8=落とし込み板壁 9=大臣認定"
		str = Replace(str, " ", vbCrLf)
		Dim ny2 = g_print.TAO_String(str, x, ny1 + 3, 0)
		Dim sz = g_print.Tao_TextSize(str)
		ny = Math.Max(ny, ny2)
		x += sz.Width + 10
		str = "筋かい方向 0=筋かいなし 1=始点側下付き片筋かい 2=終点側下付き片筋かい 3=たすき掛け筋かい -1=片筋かい方向プロパティ設定"
		str = Replace(str, " ", vbCrLf)
		sz = g_print.Tao_TextSize(str)
		ny2 = g_print.TAO_String(str, x, ny1 + 3, 0)
		ny = Math.Max(ny, ny2)
		x += sz.Width + 10
		str = "ボード類a0 = ﾎﾞｰﾄﾞ類a1 = 木ずり以外のﾎﾞｰﾄﾞ類a2 = 木ずり 内外2桁表示"
		str = Replace(str, "a", vbCrLf)
		ny2 = g_print.TAO_String(str, x, ny1 + 3, 0)
		ny = Math.Max(ny, ny2)

		ny += 3
		' ns is always 1 here, so only layouts 2 or 3 are returned.
		Dim ns As Integer = 1
		If ns = 1 Then
			str = "片筋かいを含む壁倍率は圧縮筋かい引張筋かいを(圧/引)として示す" & vbCrLf
		Else
			str = ""
		End If
		If Not g_appdata Is Nothing AndAlso g_appdata.g_calcewallvalue7 = 1 Then
			str &= "壁倍率が 7.00 を超える場合 7.00 と表示します"
		Else
			str &= "壁倍率が 5.00 を超える場合 5.00 と表示します"
		End If
		str &= vbCrLf
		' Decides both whether the 0.8 explanation is printed and whether the 1/120 rad column is
		' included (layout 3).
		Dim hasK120 As Boolean = K120Exist(useonly)
		If hasK120 Then
			str &= "木ずり・土壁・面格子壁・落とし込み板壁を含む場合の有効壁倍率は、壁のせん断剛性1/150radを基準とするためこれら壁倍率を0.8掛けし(有効壁倍率)とする"
			str &= vbCrLf
		End If
		str &= "筋かい耐力壁で高さ巾比が3.5を超える場合、低減係数(3.5 * Ld / Ho)を乗じる"
		str &= vbCrLf & vbCrLf & vbCrLf

		Dim rtn As Integer
		If ns = 1 Then
			'圧/引入記憶
			If hasK120 Then
				str &= "略称　軸組種類　筋かい方向　ﾎﾞｰﾄﾞ類　壁倍率(圧/引)　1/120rad壁倍率(圧/引)　仕様　　の順"
				rtn = 3
			Else
				str &= "略称　軸組種類　筋かい方向　ﾎﾞｰﾄﾞ類　壁倍率(圧/引)　仕様　　の順"
				rtn = 2
			End If
		Else
			'平均
			str &= "略称　軸組種類　筋かい方向　ﾎﾞｰﾄﾞ類　壁倍率　仕様　　の順"
			rtn = 1
		End If
		g_print.tao_CurrentY = g_print.TAO_String(str, 10, ny, 0)
		FontSizePop()
		Return rtn
	End Function
	''' <summary>
	''' 耐力壁仕様データの印刷
	''' </summary>
	''' <param name="datatype">データ形式 1-略称、軸組種類、筋かい方向、ボード類、基本壁倍率、仕様からなる
	'''                               2-略称、軸組種類、筋かい方向、ボード類、基本壁倍率、仕様からなる
	'''                               3-略称、軸組種類、筋かい方向、ボード類、基本壁倍率、K120による倍率、仕様からなる</param>
	''' <param name="useonly">使用されているもののみ表示する場合 True</param>
	''' <returns></returns>
	Private Function SiyouPrintData(datatype As Integer, useonly As Boolean) As String
		Dim encodechk As Boolean = datatype = 3
		Dim colms() As Integer
		Dim brdrs() As Integer
		Select Case datatype
			Case 1
				' colms and brdrs give per-column settings to SiyouPrintFormat, one entry per
				' field. Layout 3 adds a 1/120 rad column, and an unknown layout returns "".
				ReDim colms(5)
				colms(0) = 8    '略称
				colms(1) = 3    '軸組種類
				colms(2) = 4    '筋かい方向
				colms(3) = 4    'ボード類
				colms(4) = 8    '基本壁倍率
				colms(5) = 2    '仕様

				ReDim brdrs(5)
				brdrs(0) = 0
				brdrs(1) = 1
				brdrs(2) = 1
				brdrs(3) = 1
				brdrs(4) = 1
				brdrs(5) = 1
			Case 2
				ReDim colms(5)
				colms(0) = 8    '略称
				colms(1) = 3    '軸組種類
				colms(2) = 4    '筋かい方向
				colms(3) = 4    'ボード類
				colms(4) = 18   '基本壁倍率
				colms(5) = 2    '仕様

				ReDim brdrs(5)
				brdrs(0) = 0
				brdrs(1) = 1
				brdrs(2) = 1
				brdrs(3) = 1
				brdrs(4) = 1
				brdrs(5) = 1

			Case 3
				ReDim colms(6)
				colms(0) = 8    '略称
				colms(1) = 3    '軸組種類
				colms(2) = 4    '筋かい方向
				colms(3) = 4    'ボード類
				colms(4) = 18   '基本壁倍率
				colms(5) = 18   '1/120壁倍率
				colms(6) = 2    '仕様

				ReDim brdrs(6)
				brdrs(0) = 0
				brdrs(1) = 1
				brdrs(2) = 1
				brdrs(3) = 1
				brdrs(4) = 1
				brdrs(5) = 1
				brdrs(6) = 1     '最終項目
			Case Else
				Return ""
		End Select
		'データ
		Dim data As String = SiyouData(datatype, useonly)
		Dim datas = Split(data, vbCrLf)
		If datas.Length > 0 Then
			data = SiyouPrintFormat("", datas, colms, brdrs, 10, 9)
		End If
		Return data
	End Function
	''' <summary>
	''' True as soon as one entry has a positive Radian120; with useonly, that entry must also be in
	''' use.
	''' </summary>
	Private Function K120Exist(useonly As Boolean) As Boolean
		Dim rtn As Boolean = False
		Dim cnt As Integer = m_count - 1
		For idx = 0 To cnt
			Dim kv = m_ewall(idx).Radian120
			If kv > 0 Then
				If Not useonly Then
					rtn = True
					Exit For
				End If
				If UseCheck(idx + 1) Then
					rtn = True
					Exit For
				End If
			End If
		Next
		Return rtn
	End Function
	''' <summary>
	''' 耐力壁仕様印刷データ
	''' </summary>
	''' <param name="datatype">データ形式 1-イコールマーク以降の形式(イコールマークを含まず)
	'''                               2-イコールマークを含まないもの</param>
	''' <param name="useonly">使用されている壁仕様のみ表示する場合 True</param>
	''' <returns></returns>
	Private Function SiyouData(datatype As Integer, useonly As Boolean) As String
		Dim str As String = ""
		Dim flg As Boolean = True
		' Lines are joined with CrLf and the result trimmed. The Friend overload below keeps the
		' trailing break and uses TaoBrace.PrintData instead.
		Dim cnt = m_count - 1
		For i = 0 To cnt
			If useonly Then
				flg = UseCheck(i + 1)
			End If
			If flg Then
				Dim s1 = PrintData(i, datatype)
				str &= s1 & vbCrLf
			End If
		Next
		str = str.Trim
		Return str
	End Function
	''' <summary>
	''' 耐力壁仕様について He
	''' </summary>
	''' <param name="useonly">使用されている仕様のみ抽出</param>
	''' <returns></returns>
	Friend Function SiyouData(useonly As Boolean) As String
		Dim str As String = ""
		Dim flg As Boolean = True
		Dim cnt = m_count - 1
		For i = 0 To cnt
			If useonly Then
				flg = UseCheck(i + 1)
			End If
			If flg Then
				Dim s1 = m_ewall(i).PrintData(False)
				str &= s1 & vbCrLf
			End If
		Next
		Return str
	End Function
	Private Function UseCheck(siyouno As Integer) As Boolean
		Dim i, j As Integer
		' Scans the 2-D g_ewall grid row by row. Within a row, the first element whose Pos1.X is 0
		' ends that row, and a match on field A means the spec is in use.
		Dim max1 = g_ewall.GetLength(0) - 1
		Dim max2 = g_ewall.GetLength(1) - 1
		For i = 0 To max1
			For j = 0 To max2
				If g_ewall(i, j).Pos1.X = 0 Then Exit For
				If g_ewall(i, j).A = siyouno Then Return True
			Next
		Next
		Return False
	End Function
	Friend Function UseNameSiyou() As String()
		Dim ar As New ArrayList
		Dim max = m_count
		For idx As Integer = 1 To max
			If UseCheck(idx) Then
				Dim s As String
				' The name is padded by LeftAdjust to width 5 before the spec text is appended.
				s = taostring.LeftAdjust(m_ewall(idx - 1).Name, 5)
				s &= m_ewall(idx - 1).Siyou
				ar.Add(s)
			End If
		Next

		Dim str() As String = taovalue.Array2StringArray(ar)
		Return str
	End Function
	Private Function PrintData(siyouindex As Integer, datatype As Integer) As String
		With m_ewall(siyouindex)
			Dim str As String = .Name
			Dim ewallkubun = .Kubun
			Dim sklwall = .Value
			str &= "," & ewallkubun.ToString
			str &= "," & .Houkou.ToString
			str &= "," & .Board.ToString

			' Layout 1 caps the base at 5 and stops; layout 2 adds a (圧/引) pair; layout 3 also
			' adds k120 and an effective pair.
			If datatype = 1 Then
				If sklwall > 5 Then sklwall = 5
				str &= "," & sklwall.ToString("0.00")
				str &= "," & .Siyou
				Return str
			End If
			str &= "," & sklwall.ToString("0.00")
			'片筋かい時
			Dim bval1, bval2 As Single

			If .Houkou = 0 OrElse .Houkou = 3 Then
				bval1 = sklwall
				bval2 = sklwall
			Else
				' Direction -1 also takes this branch. For kind 3 with base 2.0, bval1 = 2.5
				' (directions differ) and bval2 = 1.5 (directions match), printing (2.50/1.50).
				bval1 = sklwall + BraceCorrectionValue(ewallkubun, 1, 2)
				bval2 = sklwall + BraceCorrectionValue(ewallkubun, 1, 1)
			End If
			'７以上の場合を想定　
			If Not g_appdata Is Nothing AndAlso g_appdata.g_calcewallvalue7 = 1 Then
				If bval1 > 7 Then bval1 = 7
				If bval2 > 7 Then bval2 = 7
			Else
				If bval1 > 5 Then bval1 = 5
				If bval2 > 5 Then bval2 = 5
			End If
			str &= "(" & bval1.ToString("0.00")
			str &= "/" & bval2.ToString("0.00") & ")"
			If datatype = 2 Then
				str &= "," & .Siyou
				Return str
			End If
			Dim k120 = .Radian120
			str &= "," & k120.ToString("0.00")
			' The effective pair subtracts 0.2*k120 from each capped value. For example, k120 0.5
			' turns (2.50/1.50) into (2.40/1.40).
			k120 *= 0.2F
			str &= "(" & (bval1 - k120).ToString("0.00")
			str &= "/" & (bval2 - k120).ToString("0.00") & ")"
			str &= "," & .Siyou
			Return str
		End With
	End Function
	''' <summary>
	''' 単一仕様名称データ
	''' </summary>
	''' <param name="siyouindex">仕様項目インデックス</param>
	''' <param name="rei">圧/引　True / 平均値　False</param>
	''' <param name="k120">True-1/120rad壁倍率表示あり False-なし</param>
	''' <returns></returns>
	Private Function PrintData(siyouindex As Integer, rei As Boolean, k120 As Boolean) As String
		With m_ewall(siyouindex)
			Dim str As String = .Name
			Dim sklwall = .Value
			Dim k120Data = .Radian120
			Dim ewallkubun = .Kubun
			' 片筋かい時
			Dim value1, value2 As Single
			' Here value1 uses matching directions and value2 differing ones, the reverse of the
			' other overload; directions 0 and 3 leave both at 0.
			If .Houkou = -1 OrElse .Houkou = 1 OrElse .Houkou = 2 Then
				value1 = BraceCorrectionValue(ewallkubun, 1, 1)
				value2 = BraceCorrectionValue(ewallkubun, 1, 2)
			End If
			'７以上の表示もあり得る
			If rei Then
				' With rei, the base is capped at 5. Otherwise, a value above 7 becomes 7, or 5
				' when g_calcewallvalue7 = 1.
				If sklwall > 5 Then sklwall = 5
			Else
				If sklwall > 7 Then
					sklwall = 7
					If Not g_appdata Is Nothing Then
						If g_appdata.g_calcewallvalue7 = 1 Then sklwall = 5
					End If
				End If
			End If
			str &= "," & ewallkubun.ToString
			str &= "," & .Houkou.ToString
			str &= "," & .Board.ToString
			str &= "," & sklwall.ToString("0.00")
			'片筋かいデータ
			str &= "(" & (sklwall + value1).ToString("0.00")
			str &= "/" & (sklwall + value2).ToString("0.00") & ")"
			If Not rei Then
			End If

			If k120 Then
				str &= "," & k120Data.ToString("0.00")
				' The displayed base is reduced by 0.2*k120 before the second pair is built from
				' the same corrections.
				k120Data *= 0.2F
				sklwall = sklwall - k120Data
				'片筋かいデータ
				str &= "(" & (sklwall + value1).ToString("0.00")
				str &= "/" & (sklwall + value2).ToString("0.00") & ")"
			End If
			str &= "," & .Siyou

			Return str
		End With
	End Function
#Region "IDisposable Support"
	Private disposedValue As Boolean ' 重複する呼び出しを検出するには

	' IDisposable
	Protected Overridable Sub Dispose(disposing As Boolean)
		' Only the flag changes; no resources are released.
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
#End Region
	Public Sub New()
		' Starting with an empty array makes Count 0 and EwallData return an empty array until Add
		' runs.
		ReDim m_ewall(-1)
	End Sub

	Public Sub New(filename As String)
		ReDim m_ewall(-1)
		' Splits the read text on CrLf and hands every line to Add, which skips unusable lines; an
		' empty read leaves the list empty.
		Dim data = TaoSiyouFileDataRead(filename)
		If data = "" Then Exit Sub

		Dim buf() As String = Split(data, vbCrLf)
		If buf.Length > 0 Then
			Add(buf)
		End If
	End Sub
	Public Sub New(list() As String)
		ReDim m_ewall(-1)
		If list.Length > 0 Then
			Add(list)
		End If
	End Sub

End Class
