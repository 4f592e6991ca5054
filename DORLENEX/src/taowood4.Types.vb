' Defines the record structures and numbered enumerations used across the wood-structure program.
' Catalogue records such as ceilings, braces, joints, wood species, loads and designers turn
' themselves into one comma-separated line through SaveData, and into display text through
' ToString or PrintData. The foundation records NunoKiso and BetaKiso hold computed loads,
' stresses and per-point beam results, and render them as list-view or '*'-separated report rows.
' Many enums give several names to the same number, so either name can be used in code. A small
' help module opens an HTML page for a member kind when one is mapped and the file exists.
Option Compare Text
Option Strict On

Imports zenteNix.taogrfx
Imports zenteNix.taomsg
Imports zenteNix.taomath
Imports zenteNix.taostring
Imports zenteNix.taofilesys
Imports zenteNix.taoexec

Partial Public Module taowood4

    '**** DATA STRUCTURE ****

    Partial Public Structure TaoCeiling
        Dim Name As String      '天井名称
        Dim Note As String      '注釈
        Dim Kind As Integer     '種類 0, 1, 2

        ''' <summary>
        ''' Writes Name, Note and Kind in that order. For example, Name "A", Note "n" and Kind 2
        ''' give "A,n,2".
        ''' </summary>
        Public Function SaveData() As String
            Dim ds As String = Name
            ds &= "," & Note & "," & CType(Kind, String)
            Return ds
        End Function

        Public Function PrintData() As String
            Dim pd1 As String = Name & vbCrLf
            ' Note keeps its line breaks as taowooddata.g_CR, and they are turned back into CRLF
            ' here, so the result is Name on the first line followed by the note lines.
            Dim d2 As String = Note.Replace(taowooddata.g_CR, vbCrLf)
            pd1 &= d2
            Return pd1
        End Function
    End Structure


    ''' <summary>
    ''' One brace or joint catalogue entry with its allowable value, its direction codes and its
    ''' list spec.
    ''' </summary>
    Public Structure TaoBrace
        Dim Name As String      'ｼﾞｮｲﾝﾄ名称 KS50X120 Ven_8/120 Rod10
        Dim Value As Single     '許容耐力 20
        Dim Kubun As Integer    '種類 0, 1, 2
        Dim Houkou As Integer   '補強向き
        Dim Board As Integer    '補強板向き 1:直交 2:フラット
        'If Houkou=3then 補強角度１20度当たりの値 :1*120度は1.2  0*120度は0
        Dim Radian120 As Single '補強１２０度の値 2: KS-50は2本補強有
        Dim Siyou As String     '仕様　LIST
        ''' <summary>
        ''' ToString returns only Name, so anything that turns the record into a string shows just
        ''' the joint name.
        ''' </summary>
        Public Overrides Function ToString() As String
            Return Name
        End Function

        Public Function SaveData() As String
            ' Field order is Name, Value, Kubun, Houkou, Board, Siyou and then Radian120 last,
            ' after Siyou. A reader must take the fields in this order. PrintData places Radian120
            ' before Siyou instead.
            Dim ds As String = Name & "," & Value.ToString("0.00") &
                "," & Kubun.ToString & "," & Houkou.ToString
            ds += "," & Board.ToString & "," & Siyou
            ds += "," & Radian120.ToString("0.00")
            Return ds
        End Function
        ''' <summary>
        ''' Builds a display line in one of two modes. With rei True, Value is capped at 5, there is
        ''' no reduced figure, and the Radian120 column is dropped. With rei False, the uncapped
        ''' Value is shown, followed by a reduced value in parentheses when Radian120 is positive.
        ''' </summary>
        Public Function PrintData(Optional rei As Boolean = False) As String
            Dim pd As String
            Dim tmv As Single = Value
            If rei = True Then
                ' Only the rei True mode is capped. For example, Value 20 is shown as "5.00",
                ' while Value 3.5 stays "3.50".
                If tmv > 5 Then
                    tmv = 5
                End If
            End If
            pd = Name & "," & tmv.ToString("0.00")
            If rei = False Then
                ' The reduction is 0.2 per Radian120 unit. For example, Value 20 with Radian120 2
                ' gives 20 - 0.4, printed as "20.00(19.60)". A Radian120 of zero or less adds no
                ' parentheses.
                If Radian120 > 0 Then
                    tmv = tmv - Radian120 * 0.2F
                    pd = pd & "(" & tmv.ToString("0.00") & ")"
                End If
            End If
            pd = pd & "," & Kubun.ToString & "," & Houkou.ToString
            pd = pd & "," & Board.ToString()
            If rei = False Then
                pd = pd & "," & Radian120.ToString("0.00") & "," & Siyou
            Else
                pd = pd & "," & Siyou

            End If

            Return pd
        End Function

    End Structure

    ''' <summary>
    ''' Hardware joint entry whose Value is a strength per unit area, plus width, depth and hole
    ''' depth.
    ''' </summary>
    Public Structure TaoHinBrace
        Dim Name As String      'ｼﾞｮｲﾝﾄ名称 
        Dim Value As Single     '金物の単位面積あたりの許容耐力（kg/cm2）
        Dim Kubun As Integer    '種類 0, 1, 2
        Dim Siyou As String     '仕様　LIST
        Dim Wh As Single        '幅
        Dim Bh As Single        '深さ
        Dim Oh As Single        '孔の深さ
        Public Overrides Function ToString() As String
            Return Name
        End Function

        Public Function SaveData() As String
            ' Order is Name, Value (two decimals), Kubun, then Wh, Bh and Oh with three decimals
            ' each, and Siyou last.
            Dim ds As String = Name & "," & Value.ToString("0.00") & "," & Kubun.ToString
            ds += "," & Wh.ToString("0.000") & "," & Bh.ToString("0.000") & "," & Oh.ToString("0.000")
            ds += "," & Siyou
            Return ds
        End Function

    End Structure

    ''' <summary>
    ''' Column joint entry holding a tensile value and a short-term value.
    ''' </summary>
    Public Structure TaoClmJoint
        Dim Name As String      'ｼﾞｮｲﾝﾄ名称
        Dim Nvalue As Single     '引張り許容耐力kg
        Dim Value As Single     '短期許容耐力kg
        Dim Kubun As String    '柱ジョイント分類
        Dim Siyou As String     '仕様　LIST
        Dim use As Boolean
        Public Overrides Function ToString() As String
            Return Name
        End Function

        Public Function SaveData() As String
            ' Writes Name, Nvalue, Value, Kubun and Siyou. The use flag is not part of the saved
            ' line.
            Dim ds As String = Name & "," & Nvalue.ToString("0.00") & "," & Value.ToString("0.00") & "," & Kubun
            ds += "," & Siyou
            Return ds
        End Function

    End Structure

    ''' <summary>
    ''' Strength properties of one wood species together with its grading data.
    ''' </summary>
    Public Structure WoodType
        Dim Name As String          '木材名
        Dim Fc As Single            '圧縮強度
        Dim Ft As Single            '引張り強度
        Dim Fb As Single            '曲げ強度
        Dim Fs As Single            '横強度
        Dim Fm As Single            '剪断強度
        Dim Young As Single         'ヤング係数　木は実験値を使用する
        Dim Kikaku As TaoWoodKikaku  '規　　格
        Dim JyusyuKubun As Integer  '重 か く　１：なら・べいま　２：北３品・杉・ひのき
        Dim KyoudoToukyuu As Integer '強度等級　製材品の場合使用
        Dim JyusyuName As String    '重かくの別名
        Dim y_Fb As Single         '単位強度の検討曲げ応力度の計算値

        Public Overrides Function ToString() As String
            Return Name
        End Function

        ''' <summary>
        ''' Strengths are written with one decimal, so 9.25 becomes "9.3". Kikaku, JyusyuKubun and
        ''' KyoudoToukyuu are written as plain integers.
        ''' </summary>
        Public Function SaveData() As String
            Dim f As String = "0.0"
            Dim ds As String = Name & ","
            ds &= Fc.ToString(f) & ","
            ds &= Ft.ToString(f) & "," & Fb.ToString(f) & ","
            ds &= Fs.ToString(f) & "," & Fm.ToString(f) & ","
            ' Young goes through CType with no format string, so its full digits are written,
            ' unlike the one-decimal strengths.
            ds &= CType(Young, String) & "," & CType(Kikaku, Integer) & ","
            ds &= CType(JyusyuKubun, Integer) & "," & CType(KyoudoToukyuu, Integer) & ","
            ds &= JyusyuName & "," & y_Fb.ToString(f)
            Return ds
        End Function
    End Structure

    ''' <summary>
    ''' Section size and species number for one building part.
    ''' </summary>
    Public Structure WoodBuiType
        Dim BuiNo As WoodBuiNo
        Dim Name As String          '部位名
        Dim BD As String            '経×高さ cm
        Dim Wood As Integer         '木材番号
        Dim Pit As Single           '入力ピッチ　0 単位cm
        Dim B As Single         '木材　幅 cm
        Dim D As Single         '木材　成　cm

        Public Overrides Function ToString() As String
            Return Name
        End Function

        ''' <summary>
        ''' Writes BuiNo as its integer, then Name, the BD text, Wood, and Pit with no decimals, so
        ''' 45.4 is written as "45". The B and D fields are not written.
        ''' </summary>
        Public Function SaveData() As String
            Dim da As String = CType(BuiNo, Integer) & ","
            da += Name & ","
            da += BD & ","
            da += CType(Wood, Integer) & ","
            da += Pit.ToString("0")
            Return da
        End Function
    End Structure

    ''' <summary>
    ''' Joint hardware entry with a tensile allowable value.
    ''' </summary>
    Public Structure TaoHorizon
        Dim Name As String      '接合金物名称
        Dim Value As Single     '許容耐力（引張り）
        Dim Kubun As Integer    '種類 1, 2
        Dim Siyou As String     '仕様　LIST
        Public Overrides Function ToString() As String
            Return Name
        End Function

        Public Function SaveData() As String
            ' Kubun comes before Value here, the reverse of their declaration order.
            Dim ds As String = Name & "," & CType(Kubun, String)
            ds += "," & Value.ToString("0.00") & "," & Siyou
            Return ds
        End Function
    End Structure

    ''' <summary>
    ''' Named load set with three integer loads.
    ''' </summary>
    Public Structure TwLL
        Dim Name As String
        Dim Jisin As Integer
        Dim Frame As Integer
        Dim Slab As Integer

        Public Overrides Function ToString() As String
            Return Name
        End Function

        ''' <summary>
        ''' Writes the loads as Slab, Frame, Jisin, which is the reverse of their declaration order.
        ''' </summary>
        Public Function SaveData() As String
            Dim ds As String = Name & "," & CType(Slab, String)
            ds += "," & CType(Frame, String)
            ds += "," & CType(Jisin, String)
            Return ds
        End Function
    End Structure

    ''' <summary>
    ''' A name paired with one Single value.
    ''' </summary>
    Public Structure TwNameAndValue
        Dim Name As String
        Dim Value As Single
        Public Overrides Function ToString() As String
            Return Name
        End Function

        Public Function SaveData() As String
            Dim ds As String = Name & "," & CType(Value, String)
            Return ds
        End Function

        ''' <summary>
        ''' Builds and returns a new value from d(0) and d(1), leaving the instance it is called on
        ''' unchanged. Fewer than two elements, or text that CSng cannot convert, raises an
        ''' exception.
        ''' </summary>
        Public Function ToTwNameAndValue(d As String()) As TwNameAndValue
            Dim twnv As TwNameAndValue
            twnv.Name = d(0)
            twnv.Value = CSng(d(1))

            Return twnv
        End Function

        ''' <summary>
        ''' Splits on commas and uses only the first two parts, so "A,1.5,x" gives Name "A" and
        ''' Value 1.5.
        ''' </summary>
        Public Function ToTwNameAndValue(d As String) As TwNameAndValue
            Dim sd = Split(d, ",")
            Return ToTwNameAndValue(sd)
        End Function

        ''' <summary>
        ''' Tests whether the text form of Value appears anywhere inside Name. For example, Name
        ''' "Rod10" with Value 10 finds "10" and returns True, while Value 12 returns False.
        ''' </summary>
        Public Function DataTrue() As Boolean
            Dim b6 As String = CType(Value, String)
            Dim ipos As Integer = Name.IndexOf(b6)
            If ipos >= 0 Then
                Return True
            End If
            Return False
        End Function
    End Structure

    ''' <summary>
    ''' A name paired with two Single values.
    ''' </summary>
    Public Structure TwNameAnd2Value
        Dim Name As String
        Dim ValueA As Single
        Dim ValueB As Single
        Public Overrides Function ToString() As String
            Return Name
        End Function

        Public Function SaveData() As String
            Dim ds As String = Name & "," & CType(ValueA, String) & "," & CType(ValueB, String)
            Return ds
        End Function

        ''' <summary>
        ''' Reads d(0), d(1) and d(2), so the array needs at least three elements. Extra elements
        ''' are ignored.
        ''' </summary>
        Public Function ToTwNameAnd2Value(d As String()) As TwNameAnd2Value
            Dim twnv As TwNameAnd2Value
            twnv.Name = d(0)
            twnv.ValueA = CSng(d(1))
            twnv.ValueB = CSng(d(2))

            Return twnv
        End Function

        Public Function ToTwNameAnd2Value(d As String) As TwNameAnd2Value
            Dim sd = Split(d, ",")
            Return ToTwNameAnd2Value(sd)
        End Function
    End Structure

    ''' <summary>
    ''' Floor load entry with slab, frame, seismic and live loads, a note and a kind.
    ''' </summary>
    Public Structure TaoPlanLoad
        Dim Name As String
        Dim Slab As Integer
        Dim Frame As Integer
        Dim Jisin As Integer
        Dim LL As Integer
        Dim Note As String
        Dim Kind As Integer

        Public Overrides Function ToString() As String
            Return Name
        End Function

        ''' <summary>
        ''' Field order is Name, Slab, Frame, Jisin, LL, Note, Kind.
        ''' </summary>
        Public Function SaveData() As String
            Dim ds As String = Name
            ds &= "," & CType(Slab, String) & "," &
                CType(Frame, String) & "," &
                CType(Jisin, String)
            ds &= "," & CType(LL, String)
            ds &= "," & Note & "," & CType(Kind, String)
            Return ds
        End Function

        ''' <summary>
        ''' Same layout as the ceiling print: Name on one line, then the note with g_CR turned into
        ''' CRLF.
        ''' </summary>
        Public Function PrintData() As String
            Dim pd1 As String = Name & vbCrLf
            Dim d2 As String = Note.Replace(taowooddata.g_CR, vbCrLf)
            pd1 &= d2
            Return pd1
        End Function
    End Structure

    ''' <summary>
    ''' Associates a part name with a finish category. It has no save format of its own.
    ''' </summary>
    Public Structure TwFinishBui
        Dim Name As String
        Dim Finish As TaoFinish

        Public Overrides Function ToString() As String
            Return Name
        End Function
    End Structure

    ''' <summary>
    ''' Wall load entry with frame and seismic loads.
    ''' </summary>
    Public Structure TaoWallLoad
        Dim Name As String
        Dim Frame As Integer
        Dim Jisin As Integer
        Dim Note As String
        Dim Kind As Integer
        Public Overrides Function ToString() As String
            Return Name
        End Function

        ''' <summary>
        ''' Field order is Name, Frame, Jisin, Note, Kind.
        ''' </summary>
        Public Function SaveData() As String
            Dim ds As String = Name
            ds &= "," & CType(Frame, String) & "," &
                CType(Jisin, String)
            ds &= "," & Note & "," & CType(Kind, String)
            Return ds
        End Function

        Public Function PrintData() As String
            Dim pd1 As String = Name & vbCrLf
            Dim d2 As String = Note.Replace(taowooddata.g_CR, vbCrLf)
            pd1 &= d2
            Return pd1
        End Function
    End Structure

    ''' <summary>
    ''' One finish entry: its name, its TaoFinish category and its raw data text.
    ''' </summary>
    Public Structure FinishTypeData
        Dim name As String
        Dim finishtype As TaoFinish
        Dim data As String
        Public Overrides Function ToString() As String
            ' The label comes from TaoFinishName of the category number, passed through LeftAdjust
            ' with 12, then a full-width colon and the entry name.
            Dim s1 As String = TaoFinishName(CInt(finishtype))
            Dim ds As String = LeftAdjust(s1, 12) & "：　"
            ds &= name
            Return ds
        End Function

        Public Function ToListViewData() As String
            Dim s1 As String = TaoFinishName(CInt(finishtype))
            Dim dd As String = s1 & ","
            ' Commas in data become semicolons, so everything in data stays in the third
            ' comma-separated field of the list-view line.
            dd &= name & "," & data.Replace(",", ";")
            Return dd
        End Function


    End Structure

    Public Structure Designer
        Dim Name As String
        Dim Licence As String
        Dim Governor As String
        Dim LicenceNo As String

        Public Overrides Function ToString() As String
            Return Name
        End Function

        ''' <summary>
        ''' Writes Name, Licence, Governor, LicenceNo in that order.
        ''' </summary>
        Public Function SaveData() As String
            Dim ds As String = Name & "," & Licence & "," & Governor & "," & LicenceNo

            Return ds
        End Function

    End Structure

    Friend Structure ProjectData
        Dim projname As String
        Dim filename As String
        Dim projmemo As String

        Public Overrides Function ToString() As String
            Return projname
        End Function

        ''' <summary>
        ''' Registration line made of project name, file name and memo, separated by commas.
        ''' </summary>
        Friend Function Projregdata() As String
            Dim Projreg As String = projname & "," &
                filename & "," &
                projmemo
            Return Projreg
        End Function

    End Structure

    ''' <summary>
    ''' One foundation beam run: its end points and grid names, section sizes, loads, and per-point
    ''' results indexed the same way as pos.
    ''' </summary>
    Public Structure NunoKiso
        'g_numkiso() 2階床大梁荷重集計データー
        Dim gno As Integer
        Dim pos1 As PointF  '始点
        Dim pos2 As PointF  '終点
        Dim xjiku1 As String    'Xジク通り名　pos1
        Dim yjiku1 As String    'Yジク通り名　pos1
        Dim xjiku2 As String    'Xジク通り名　pos2
        Dim yjiku2 As String    'Yジク通り名　pos2
        Dim xy As XYHoukou       '基礎梁方向　0:X　1:Y方向
        Dim length As Single
        Dim width As Single
        Dim based As Single
        Dim hensin As Single
        Dim area As Single
        Dim columlist As ArrayList
        Dim pointlist() As PointF
        Dim pos() As Single
        Dim span() As Single
        '基礎梁の自重
        Dim fgwei As Single     '基礎梁のコンクリート重量と外壁の合計
        '長期荷重　１階梁の自重　2FWALL*2と1stwall内壁荷重(LL)の半分を固定荷重として加算
        '直接入力　g_lwnum(i).load　に加算 i=grider.index
        '短期荷重
        Dim glweight As Single  '短期荷重の外壁荷重と1階天井の固定荷重＋積載荷重*0.35(新規修正) 2017/12/9
        '荷重 重量kg/m
        Dim longsnowwei As Single
        Dim shortsnowwei As Single
        '応力度計算更生
        Dim ewalln1() As Single     '各点の１階外壁荷重kg
        Dim ewalln2() As Single     '各点の１階外壁荷重kg
        Dim stress As Single        '長期応力度 (Kg/cm2)
        Dim ratio As Single        '応力度／Fb
        Dim fgweight As Single      '基礎天端梁単位荷重kg
        '応力度計算結果
        Dim mo() As Single          '各点反力　数量はpos()-2
        Dim td1() As Single          '各点左側断面　数量はpos()-2
        Dim td2() As Single          '各点右側断面　数量はpos()-2
        Dim q1() As Single          '各点左側断面　数量はpos()-2
        Dim q2() As Single          '各点右側断面　数量はpos()-2
        Dim m1() As Single          '各点左側断面　数量はpos()-2
        Dim m2() As Single          '各点右側断面　数量はpos()-2
        Dim tdl1() As Single
        Dim tdl2() As Single
        Dim r1() As Single  '始点、終点反力　左側 r1(0),r1(1)
        Dim r2() As Single  '始点、終点反力　右側 r1(0),r1(1)
        Dim kisofgtype As Integer    '長期短期の比較で大きい方 1:長期　2:短期　3:風荷重
        Dim totaltd1 As Single       '最大願断面の合計値　左側
        Dim totaltdpos1 As Single    '願断面の合計の荷重位置 左側
        Dim totaltd2 As Single       '最大願断面の合計値　右側
        Dim totaltdpos2 As Single    '願断面の合計の荷重位置 右側
        ''' <summary>
        ''' Produces a 14-column row: number, four grid names, length, width, base, offset, loads,
        ''' stress and ratio. Length, loads and stress have three decimals, the ratio has two, and
        ''' width, base and offset have none.
        ''' </summary>
        Friend Function ListViewData() As String
            Dim f1 As String = "0"
            Dim f2 As String = "0.00"
            Dim f3 As String = "0.000"
            Dim dataarry() As String =
                {gno.ToString,
                xjiku1, yjiku1, xjiku2, yjiku2,
                length.ToString(f3),
                width.ToString(f1),
                based.ToString(f1),
                hensin.ToString(f1),
                glweight.ToString(f3),
                longsnowwei.ToString(f3),
                shortsnowwei.ToString(f3),
                stress.ToString(f3),
                ratio.ToString(f2)}
            Dim dd = Join(dataarry, ",")
            Return dd
        End Function

        ''' <summary>
        ''' Returns the largest gap between neighbouring entries of pos, starting from 0. For pos
        ''' {0, 1.82, 4.55}, the gaps are 1.82 and 2.73, so it returns 2.73. With one entry the loop
        ''' does not run and the result is 0.
        ''' </summary>
        Friend Function MaxSpan() As Single
            Dim m1 As Single = 0.0
            Dim l1 As Single
            For i = 1 To pos.Length - 1
                l1 = pos(i) - pos(i - 1)
                m1 = Math.Max(m1, l1)
            Next
            Return m1
        End Function
        Friend Function FgName() As String
            Dim fg1 As String
            If xy = XYHoukou.XHoukou Then
                fg1 = "X方向　" & yjiku1
                fg1 &= "通り " & xjiku1 & "-" & xjiku2
            Else
                fg1 = "Y方向　" & xjiku1
                fg1 &= "通り" & yjiku1 & "-" & yjiku2
            End If
            Return fg1
        End Function
        ''' <summary>
        ''' Writes one '*'-separated row per column in columlist, all joined by CRLF, followed by a
        ''' totals row with no trailing break. The loop index ii reads pos, td1, tdl1, q1, m1, td2,
        ''' tdl2, q2 and m2 at the same position, so each of them needs at least columlist.Count
        ''' entries.
        ''' </summary>
        Friend Function FgHorizonData() As String
            Dim column1 As Integer
            Dim pdata As String = ""
            Dim ds As String
            Dim ss1 As String
            Dim end1 As Integer = columlist.Count - 1
            For ii = 0 To end1
                ' columlist holds column indexes. The first field shows the index plus one, so
                ' index 0 is printed as 1.
                column1 = CType(columlist(ii), Integer)
                ss1 = (column1 + 1).ToString & "*"
                ' The grid name comes from the column's position on the first floor, g_colm(0, …).
                ' An X-direction beam uses that column's X coordinate, and a Y-direction beam uses
                ' its Y coordinate.
                If xy = XYHoukou.XHoukou Then
                    ds = JikuNameX(g_colm(0, column1).Pos.X)
                Else
                    ds = JikuNameY(g_colm(0, column1).Pos.Y)
                End If
                ss1 &= ds & "*"     '通り名
                ss1 &= pos(ii).ToString("0.000") & "*"    '位置
                ss1 &= td1(ii).ToString("0.000") & "*"    '基礎長期反力
                ss1 &= tdl1(ii).ToString("0.000") & "*"    '基礎長期反力
                ' End reactions appear only on the end rows, r1(0) on the first and r1(1) on the
                ' last, and inner rows get an empty field. With a single column, that row is both
                ' first and last, and only r1(0) is shown.
                If ii = 0 Then
                    ss1 &= r1(0).ToString("0.000") & "*"   '左側　最大反力
                ElseIf ii = end1 Then   '右側　最大反力
                    ss1 &= r1(1).ToString("0.000") & "*"
                Else
                    ss1 &= "*"
                End If
                ss1 &= q1(ii).ToString("0.000") & "*"
                ss1 &= m1(ii).ToString("0.000") & "*"
                ss1 &= td2(ii).ToString("0.000") & "*"    '基礎長期反力
                ss1 &= tdl2(ii).ToString("0.000") & "*"    '基礎長期反力
                If ii = 0 Then
                    ss1 &= r2(0).ToString("0.000") & "*"   '左側　最大反力
                ElseIf ii = end1 Then   '右側　最大反力
                    ss1 &= r2(1).ToString("0.000") & "*"
                Else
                    ss1 &= "*"
                End If
                ss1 &= q2(ii).ToString("0.000") & "*"
                ss1 &= m2(ii).ToString("0.000")
                pdata &= ss1 & vbCrLf
            Next
            ' The totals row uses the negated sum of the two end reactions for each side. For
            ' example, r1 = {-3, -5} gives "8.000", then totaltdpos1, then "-8.000".
            ss1 = "計*"
            ss1 &= " *" '梁せい
            ss1 &= " *"  '位置
            Dim dblR1 As Single = -(r1(0) + r1(1))
            ss1 &= dblR1.ToString("0.000") & "*"
            ss1 &= totaltdpos1.ToString("0.000") & "*"
            ss1 &= (-dblR1).ToString("0.000") & "*"
            ss1 &= " *"  '-2
            ss1 &= " *"  '-1
            dblR1 = -(r2(0) + r2(1))
            ss1 &= dblR1.ToString("0.000") & "*"
            ss1 &= totaltdpos2.ToString("0.000") & "*"
            ss1 &= (-dblR1).ToString("0.000")
            pdata &= ss1
            Return pdata
        End Function
    End Structure

    ''' <summary>
    ''' Foundation base slab: its outline, grid names, size, loads, stresses and their ratios, and
    ''' the beam section data.
    ''' </summary>
    Public Structure BetaKiso
        '基礎ベース
        Dim pos1 As PointF
        Dim pos2 As PointF
        Dim poly() As PointF
        Dim columlist() As ArrayList
        Dim cornerindex As ArrayList
        Dim xjiku1 As String    'Xジク通り名　pos1
        Dim yjiku1 As String    'Yジク通り名　pos1
        Dim xjiku2 As String    'Xジク通り名　pos2
        Dim yjiku2 As String    'Yジク通り名　pos2

        Dim based As Single
        Dim width As Single
        Dim height As Single
        Dim area As Single
        Dim glweight As Single
        Dim longsnowwei As Single
        Dim shortsnowwei As Single
        'BaseStress検討
        Dim glweigp1 As Single
        Dim glweistress As Single
        Dim longsnowstress As Single
        Dim shortsnowsress As Single
        Dim ratio As Single
        Dim longsnowratio As Single
        Dim shortsnowratio As Single

        '基礎梁断面
        Dim fixtype As Integer
        Dim fgweight1 As Single
        Dim fgweight2 As Single
        Dim fglen1 As ArrayList
        Dim fglen2 As ArrayList
        Friend Function ListViewData() As String
            Dim f1 As Single = g_appdata.g_clskiso.g_kisofalph
            ' BetaPin maps fixtype to a number that is shown one-based in the last column.
            Dim fixpin As Integer = BetaPin(fixtype)
            Dim dataarry() As String =
                {xjiku1, yjiku1, xjiku2, yjiku2,
                width.ToString("0.000"),
                height.ToString("0.000"),
                area.ToString("0.000"),
                based.ToString,
                 glweight.ToString("0.000"),
                longsnowwei.ToString("0.000"),
                shortsnowwei.ToString("0.000"),
                glweistress.ToString("0.000"),
                ratio.ToString("0.00"),
                (fixpin + 1).ToString}
            Dim dd = Join(dataarry, ",")
            Return dd
        End Function
    End Structure

    ''' <summary>
    ''' One joist member with its span, pitch, weights, section, wood number, support type and load
    ''' position.
    ''' </summary>
    Public Structure TaoNedaMember
        Dim name As String          '部材名
        Dim span As Single          ' スパン距離　ｍ
        Dim pit As Single           ' ピッチ 0.3 m またはcm
        Dim member As Integer       ' 部材面積　Ｍ2　入力しない・入力 ・
        Dim weight As Integer       ' 重量キロ/M ・入力する
        Dim weightsiki As String    ' 単位重量計算式　部材ピッチ単位の重量計算式
        Dim load As Integer         ' 最大ピッチ荷重　入力しない・入力 　kg
        Dim b As Integer            ' 部材幅　ｃｍ　入力する
        Dim d As Integer            ' 部材成　ｃｍ　入力する
        Dim woodno As Integer       ' 木材番号 入力する
        Dim canty As Integer        ' 片持ち区別 0:支持　1:片持ち
        Dim loadtype As Integer     ' 載荷位置 0:等分布　1:中央集中荷重　2:片側荷重(片持ちの場合）
        Public Overrides Function ToString() As String
            Return name
        End Function
        ''' <summary>
        ''' Returns 11 fields in a fixed order. pit and the integer fields have no decimals, and
        ''' span has three. weightsiki is not included.
        ''' </summary>
        Public Function DataList() As String()
            Dim sd() As String =
              {name,                 '部材名
               span.ToString("0.000"),
                pit.ToString("0"),
                member.ToString("0"),
                weight.ToString("0"),
                load.ToString("0"),
                b.ToString("0"),
                d.ToString("0"),
                woodno.ToString("0"),
            canty.ToString("0"),
            loadtype.ToString("0")}
            Return sd
        End Function
        ''' <summary>
        ''' The saved line is exactly the DataList fields joined by commas, so saving and list
        ''' display share one order.
        ''' </summary>
        Public Function SaveData() As String
            Dim sd As String() = DataList()
            Dim ds As String = Join(sd, ",")
            Return ds
        End Function
    End Structure

    ''' <summary>
    ''' One rafter member with its floor, spans, pitch, slope, section, wood number, beam type and
    ''' load position.
    ''' </summary>
    Public Structure TaoTarukiMember
        Dim name As String          '部材名
        Dim kai As Integer
        Dim span As Single          ' スパン距離(ｍ）
        Dim cantyspan As Single
        Dim pit As Single           'ピッチ　0.3 m  または cm
        Dim koubai As Single
        Dim load As Integer         ' 最大ピッチ荷重　入力しない・入力 　kg
        Dim b As Integer            ' 部材幅　ｃｍ　入力する
        Dim d As Integer            ' 部材成　ｃｍ　入力する
        Dim woodno As Integer       ' 木材番号 入力する
        Dim beamtype As Integer     '1:大梁端部　2:大梁中間　3:小梁端部　4:小梁中間
        Dim loadtype As Integer     ' 載荷位置 0:等分布　1:中央集中荷重　2:片側荷重(端部の場合）
        Public Overrides Function ToString() As String
            Return name
        End Function
        ''' <summary>
        ''' Returns 12 fields. Spans and pitch have three decimals, koubai has one, and the section,
        ''' wood number and type codes have none.
        ''' </summary>
        Public Function DataList() As String()
            Dim sd() As String =
              {name,                 '部材名
               kai.ToString,
               span.ToString("0.000"),
               cantyspan.ToString("0.000"),
               pit.ToString("0.000"),
                koubai.ToString("0.0"),
                load.ToString("0"),
                b.ToString("0"),
                d.ToString("0"),
                woodno.ToString("0"),
            beamtype.ToString("0"),
            loadtype.ToString("0")}
            Return sd
        End Function
        Public Function SaveData() As String
            Dim sd As String() = DataList()
            Dim ds As String = Join(sd, ",")
            Return ds
        End Function

    End Structure

    ''' <summary>
    ''' Identifies a supporting member by floor index, member kind and index, along with the line of
    ''' that member.
    ''' </summary>
    Structure SuportMember
        Dim kaiindex As Integer
        Dim member As TaoMember
        Dim index As Integer
        Dim linemember As TaoLoadMember
        Public Overrides Function ToString() As String
            ' Prints the member kind by name, followed by both end points of linemember.
            Dim ds As String = "Kaiindex={0} Member={1} Index={2} Pos1={3} Pos2={4}"
            Return String.Format(ds, kaiindex, member, index, linemember.Pos1, linemember.Pos2)
        End Function
    End Structure

    Structure TaoSeachedMember '接合する部材を検索する構造体
        Dim kaino As Integer
        Dim member As TaoMember
        Dim index As Integer
        Dim flag As ArrayList   ' 0-> 始点が接続
        '1-> 終点が接続 2-> 始点が点部材　３－＞終点が点部材
        '４－＞中間に点部材 m_flag(n-1) -4 n:点部材の数
        Dim kaiindex As Integer '階指数
        Dim membertype As TaoMemberType
        Dim pos As PointF
        ''' <summary>
        ''' Writes member kind, floor index, index, X, Y, the flags and the member type, separated
        ''' by commas. The flags inside their field are separated by spaces, so flag {0, 2} gives "0
        ''' 2". An empty flag list gives an empty field, but flag must not be Nothing.
        ''' </summary>
        Public Overrides Function ToString() As String
            ' member and membertype are written as their numbers, not their names.
            Dim d1 As Integer = CType(member, Integer)
            Dim flagmax As Integer = flag.Count
            Dim s1(flagmax - 1) As String
            For i = 0 To flagmax - 1
                s1(i) = flag.Item(i).ToString
            Next
            Dim ss As String = Join(s1, " ")
            Dim ds1 As Integer = CType(membertype, Integer)
            Dim fields() As String = {d1.ToString, kaiindex.ToString, index.ToString, pos.X.ToString("0.0000"), pos.Y.ToString("0.0000"), ss, ds1.ToString}
            Return Join(fields, ",")
        End Function
    End Structure
#Region "enum定数宣言"
    ''' <summary>
    ''' Aliases share numbers, so APPUP, APPTWL, WOODTYPE4 and APP_TAOWOOD4 all equal APPTW, which
    ''' is 4. HINBAN, C, WOODTYPE3 and APP_TW4ZAI all equal APPJW, which is 3.
    ''' </summary>
    Public Enum APPTYPE As Integer
        APPNON = 0
        APPZAI
        APPHIN
        APPJW
        APPTW
        ' 別名（旧名）: 同じ番号を指す
        APPUP = APPTW            '最上位の種別（ループの上限）
        APPTWL = APPTW           'TWWOOD 以上
        HINBAN = APPJW           '.twh と水平構面・準耐力壁仕様を使う種別
        C = APPJW                'J-WOOD 以上（梁外枠データーが必要）
        Ｗ黄純 = APPJW           'J-WOOD 以上（壁の曲げ計算あり）
        WOODTYPE2 = APPHIN
        WOODTYPE3 = APPJW
        WOODTYPE4 = APPTW
        APP_TAOWOOD4 = APPTW
        APP_TW4ZAI = APPJW             'TAOWOOD4 の二つの種別は TW と JW（clstaoproject の仕様読込と同じ）
        ' 本プログラムにない種別（既存診断・仕口・TAOWOOD3）: どこからも設定されない
        KIZON = 5
        SIGUTI = 6
        TAOWOOD3_HOUSE = 7
        TAOWOOD3_OFFICE = 8
    End Enum
    ''' <summary>
    ''' Drawing shape of a member, from NON at 0 to OPENING at 6.
    ''' </summary>
    Public Enum TaoMemberType As Integer
        NON = 0
        POINT
        LINE
        RECT
        LINERECT
        POLY
        OPENING     '開口（本プログラムの部材にはない）
    End Enum
    ''' <summary>
    ''' Member kinds run from NONMEM at 0 through MEMLOAD at 27 and KAIDAN at 31, and then EYUKA3 at
    ''' 32.
    ''' </summary>
    Public Enum TaoMember As Integer
        NONMEM = 0
        EWALL
        HASIRA
        KABE
        TESURI
        INWALL
        TUMAKABE
        HARI
        FG
        PEWALL
        PLOAD
        WLOAD
        EV
        MUNE
        YANEMEN
        TEMPPOINT
        TEMPLINE
        ZONING
        MOYA
        TUKA
        TARUKI
        RCHARI
        RCHASIRA
        EYUKA
        EBALC
        EYANE
        GOUSEI
        MEMLOAD
        YUKA
        BALC
        YANE
        KAIDAN
        EYUKA3
        EBALC3
        EYANE3
        GOUSEI3
        ''' <summary>
        ''' 36 has no member. YUKA3 at 37 is YUKA (28) plus 9, just as EYUKA3 at 32 is EYUKA (23)
        ''' plus 9. KAIDAN3 at 40 is KAIDAN (31) plus 9.
        ''' </summary>
        YUKA3 = 37
        BALC3
        YANE3
        KAIDAN3
        NOKIKOUBAI
        FREE = 100
        ' 旧名: 同じ番号の部材を指す（KeyName は g_MemberProp を参照）
        GERD = HARI
        COLM = HASIRA
        MENLOAD = MEMLOAD
        TANPO = MEMLOAD         '追加荷重（面荷重の追加仕様 B）
        EYANEMEN = YANEMEN
        EMONOOKI2 = EYUKA       '物置は地震床データーから読む
        EASTR = KAIDAN
        NEDA = YUKA             '根太は床の階から
        HBALC = TUKA
        THUKAB = TUKA
        RCARI = RCHARI
        HINWALL = KAIDAN        'これより上の番号は多角形部材(+9)と軒先勾配
        YANEMENUE = EYUKA       'EYUKA～KAIDAN: 多角形は +9 の部材に保存
        YANEMENMIGI = KAIDAN
        ' 旧版の自動分割入力の部材: 本プログラムのデーター・ボタンにはない
        BREAM = 101
        JIKU = 102
        JIKU2 = 103
    End Enum
    ''' <summary>
    ''' Non has the same value as Positive (0), and TensionBrace has the same value as Reverse (1).
    ''' </summary>
    Public Enum ForceDirection As Integer
        Positive = 0
        Reverse
        Non = 0
        TensionBrace = Reverse
    End Enum
    ''' <summary>
    ''' Type tag for a property item, numbered 0 to 6.
    ''' </summary>
    Public Enum VType As Integer
        vTypeNull
        vTypeString
        vTypeInteger
        vTypeSingle
        vTypePointF
        vtypecomb
        vtype01
    End Enum
    ''' <summary>
    ''' Vertical load cases numbered 0 to 7.
    ''' </summary>
    Friend Enum VloadType As Integer
        GLOAD = 0
        P1LOAD
        P2LOAD
        SNOWLOAD
        GP1LOAD
        GP2LOAD
        GP17S
        GP135S
    End Enum
    Public Enum XYHoukou As Integer
        XHoukou
        YHoukou
    End Enum
    ''' <summary>
    ''' Directions start at 1, so 0 is not one of them. HoukouPoint is 9.
    ''' </summary>
    Public Enum TaoHoukou As Integer
        HoukouUP = 1
        HoukouRight
        HoukouUPRIGHT
        HoukouDNRight
        HoukouDN
        HoukouLeft
        HoukouDNLeft
        HoukouUPLeft
        HoukouPoint
    End Enum   '部材の諸元 入力・チェック形式
    ''' <summary>
    ''' Houkou() の値の別名。A=正方向、B=逆方向。AN/BS は縦、AW/BE は横。
    ''' </summary>
    Public Enum TaoHouko As Integer
        ''' <summary>
        ''' The aliases have these values: AN 1, AW 2, BS 5, BE 6.
        ''' </summary>
        AN = TaoHoukou.HoukouUP
        AW = TaoHoukou.HoukouRight
        BS = TaoHoukou.HoukouDN
        BE = TaoHoukou.HoukouLeft
    End Enum
    ''' <summary>
    ''' LoadMemberHoukou() の値（線部材は上・右向きに揃えて保存）。
    ''' X=X通り上（縦）、Y=Y通り上（横）、MIX・ZERO=斜め。
    ''' </summary>
    Public Enum LoadMemberDirection As Integer
        ''' <summary>
        ''' The aliases have these values: X 1, Y 2, MIX 3, ZERO 4.
        ''' </summary>
        X = TaoHoukou.HoukouUP
        Y = TaoHoukou.HoukouRight
        MIX = TaoHoukou.HoukouUPRIGHT
        ZERO = TaoHoukou.HoukouDNRight
    End Enum
    Public Enum TaoSiyou As Integer
        NON = 0
        FINISH
        EWALL
        HINWALL
        JOINT
        HORIZON
        WOOD
        GERDTABLE
        DESIGNER
        NOTE
        LLLOAD
        KISOF
        CONCRETE = 11
        BAR
        BASEBAR
        FGBAR
        TAWAMI
        MENGOUSEI
        NEDATFACTOR
        HIUTIFACTOR
        WOODBUI
        ' 旧名
        JUSYU = WOOD
        TAIRYOKUHEKI = EWALL
        JYUNTAIRYOKUHEKI = HINWALL
        KANAMONO = JOINT
    End Enum
    ''' <summary>
    ''' Structure mix codes from WOOD at 0 to RCRC at 5.
    ''' </summary>
    Public Enum MIXSTRUCT As Integer
        WOOD
        STEEL
        STEELSTEET
        RC
        RCSTEEL
        RCRC
    End Enum

    ''' <summary>
    ''' Part numbers start at 1. WoodBuiType.SaveData writes them as these integers.
    ''' </summary>
    Public Enum WoodBuiNo As Integer
        Bui_Dodai = 1
        Bui_Hasira = 2
        Bui_Hari = 3
        Bui_Neda = 4
        Bui_Taruki = 5
        Bui_Moya = 6
    End Enum
    ''' <summary>
    ''' Load kinds 0 to 3, numbered explicitly.
    ''' </summary>
    Public Enum WeightLoadType As Integer
        DeadLoad = 0
        LiveLoad1 = 1
        LiveLoad2 = 2
        SnowLoad = 3
    End Enum
    ''' <summary>
    ''' Beam stress cases run from GP at 0 to GPYS1 at 10. StressTypeMax and GPYRS are also 10. An
    ''' array declared with StressTypeMax as its upper bound therefore has 11 slots, one for each
    ''' case.
    ''' </summary>
    Public Enum GerdStressType As Integer
        GP = 0
        GPKX
        GPKX1
        GPKY
        GPKY1
        GP7S
        GPS
        GPXS
        GPXS1
        GPYS
        GPYS1
        StressTypeMax = 10
        GPYRS = GPYS1   '短期積雪 Y(逆)
    End Enum
    ''' <summary>
    ''' Stress kind index 0 to 5. Its order differs from the order of the strength fields in
    ''' WoodType.
    ''' </summary>
    Public Enum StressType As Integer
        StressFc = 0
        StressFb
        StressFs
        StressFm
        StressFt
        Young
    End Enum
    Public Enum StressTime As Integer
        longtime
        shorttime
        longsnow
        shortsnow
    End Enum
    ''' <summary>
    ''' Column stress cases run from GP at 0 to MGPKYS at 18, which is the value of both max
    ''' members. GP35S follows at 19.
    ''' </summary>
    Public Enum ColmStressType As Integer
        GP
        GP2
        GPKX
        GPKY
        GPS
        GPWM
        GPWQ
        GP7S
        GPXS
        GPYS
        GPWMS
        GPWQS
        MGP
        MGPKX
        MGPKY
        MGPS
        MGP7S
        MGPKXS
        MGPKYS
        GP35S '1.35及び0.7の長期荷重による軸力検討値
        SNOWZONE_MAX = 18
        STRESS_MAX = 18
    End Enum
    ''' <summary>
    ''' Grading codes 0 to 7. WoodType.SaveData writes the code as an integer.
    ''' </summary>
    Public Enum TaoWoodKikaku As Integer
        Mokusi     ' 0  木　　　　　目
        Kikai     ' 1  機械等級製材
        Mutoukyu      ' 2  無等級材
        Taisyou ' 3  対象製材
        Hitaisyou  ' 4  ヒノエ対象製材
        Douitu     ' 5  同等
        Tokutei    ' 6  その他
        Kesyou
    End Enum

    ''' <summary>
    ''' Material table kinds, numbered 0 to 6.
    ''' </summary>
    Public Enum TaoMaterial As Integer
        LLLOAD
        KISOF
        CONCRETE
        STEELBAR
        FGBAR
        BASEBAR
        SHEARBAR
    End Enum   '部材

    ''' <summary>
    ''' Finish categories 0 to 10. Non is -1 and lies outside that range.
    ''' </summary>
    Public Enum TaoFinish As Integer
        FinishRoof
        FinishFlor
        FinishBalc
        FinishWall
        FinishInwall
        FinishCeiling
        FinishWload
        FinishPLoad
        FinishMemLoad
        FinishMixGird
        FinishMixColm
        Non = -1
    End Enum

    ''' <summary>
    ''' Grid axis selector that starts at 1.
    ''' </summary>
    Public Enum JikuXY As Integer
        XJiku = 1
        YJiku = 2
    End Enum
    ''' <summary>
    ''' Grid line kinds 1 to 4. The two XYSASHI aliases equal the diagonal kinds, 3 and 4.
    ''' </summary>
    Public Enum XYTooRi As Integer
        Xtoori = 1
        Ytoori
        Xnaname
        Ynaname
        XYSASHI_NAGA = Xnaname
        XYSASHI_MIZIKA = Ynaname
    End Enum
    ''' <summary>
    ''' File kinds 1 to 8. taoTehai is 8, the same as taoDataFile.
    ''' </summary>
    Public Enum TaoFileType As Integer
        taoProject = 1
        taoPropfile
        taoSiyou
        taoBackupfile
        taoJWcad
        taoDrawfile
        taoWorkFile
        taoDataFile
        taoTehai = taoDataFile  '最後のフォルダー種別
    End Enum
#End Region
#Region "メイン画面の作業モード"
    ''' <summary>
    ''' Taomainin.m_jobmode の値（Taomainin の JOB_* と同じ番号）。
    ''' </summary>
    Friend Enum T4JOB As Integer
        ''' <summary>
        ''' Job mode numbers are not contiguous; 3 to 5 and others are not named here.
        ''' </summary>
        INPUTKIND = 0       'JOB_INPUT 通常入力
        SELECTMEMBER = 1    'JOB_SEARCH 対象部材選択
        REGIST = 2          'JOB_ORIGIN 原点（配置点）入力
        BRACEDEFORM = 6     'JOB_EWALLCOPY 耐力壁複写（複写先のラバー）
        MEMMOVE = 7         'JOB_MOVE 部材の移動
        MEMPARAMETRIC = 8   'JOB_PARAMETRIC パラメトリック入力
        DEFORM = 9          'JOB_DEFORMRUN 部材変形
        GRIDGERDMOVE = 16   'JOB_SEARCHCOPY 選択された部材の複写（移動と同じラバー）
        AREADRAG = 18       'JOB_LINE 線分入力
    End Enum
    ''' <summary>
    ''' zeroclick equals INPUTKIND, which is 0.
    ''' </summary>
    Friend Enum _jobmode As Integer
        zeroclick = T4JOB.INPUTKIND
    End Enum
    ''' <summary>
    ''' NON_JOB is 0 and SEARCH_POINT_SET is 2, taken from the T4JOB values.
    ''' </summary>
    Friend Const NON_JOB As Integer = T4JOB.INPUTKIND
    Friend Const SEARCH_POINT_SET As Integer = T4JOB.REGIST
    'MenuSelectInMode の引数
    Friend Const INPUT_IN_MODE As Integer = 0
    Friend Const INPUT_SELECT_POINT As Integer = 1
    'm_jobmode の値
    Friend Const INPUT_COPY As Integer = T4JOB.GRIDGERDMOVE
    Friend Const INPUT_HENKEI As Integer = T4JOB.MEMPARAMETRIC
    'clssearch.Job の値 (1=移動 2=パラメトリック 3=複写 4=削除)
    Friend Const SEARCH_JOB_MOVE As Integer = 1
    Friend Const SEARCH_JOB_HENKEI As Integer = 2
    Friend Const SEARCH_JOB_COPY As Integer = 3
    Friend Const SEARCH_JOB_DELETE As Integer = 4
    '入力画面のコントロールボックスを隠すか（閉じるボタンは CreateParams で無効）
    Friend Const INPUT_CONTROL_CLOSE As Boolean = False
    '画面移動の量（モジュール数）
    Friend Const MoverStep As Integer = 4
    ''' <summary>全体表示の余白（1モジュール）</summary>
    Friend ReadOnly Property CARDINAL_POINT As Single
        Get
            ' Reads g_module on every access, so it follows any later change to that value.
            Return g_module
        End Get
    End Property
    ''' <summary>
    ''' 通芯配列のインデックスと表示番号の差（表示番号 = インデックス - JikuModuleNoStep）。
    ''' </summary>
    Friend ReadOnly Property JikuModuleNoStep As Integer
        Get
            ' Computed on every read. For example, g_OFFSETN 5 and g_xybase 2 give 3, so grid
            ' index 10 is displayed as 7.
            Return g_OFFSETN - g_xybase
        End Get
    End Property
#End Region
#Region "types and const varialbles"
    ''' <summary>
    ''' A member clipped against a line, recorded with the clip line and its length.
    ''' </summary>
    Structure SuportClipMember
        Dim kaiindex As Integer
        Dim member As TaoMember
        Dim index As Integer
        Dim clipline As TaoLine
        Dim len As Single
    End Structure
    ''' <summary>
    ''' Support point with its member, index and a related list.
    ''' </summary>
    Structure Support
        Dim pos As PointF
        Dim member As TaoMember
        Dim index As Integer
        Dim arr As ArrayList
    End Structure
    'データー項目プロパティー
    Structure Tao_MemberProp
        Dim Name As String      '柱、床の表示用日本語名
        Dim KeyName As String   '日本語名の英字表記
        Dim DrawTool As TaoMemberType
        Dim PenNo As Integer    'ペン番号
        Dim BrushNo As Integer
        Dim PropName As String  'プロパティー名
        Dim FirstKai As Integer      '最初のFloorIndex  0始まり 全階にわたって存在してもかまわない　可koutai
        ''' <summary>
        ''' The combo list entries are separated by semicolons, not commas.
        ''' </summary>
        Dim comblist As String  'コンボボックスのデーター（；区切り）
        Dim loadname As String    '荷重の名称　
        Dim help As String()      'ヘルプの内容 HTML形式でデーターを記入
        Dim editabled As ArrayList   'EditedDataの内容
        Dim value As VType()   'データーの値（項目によって意味　異なる）種類　
    End Structure

    Structure AZI
        Public a As Single
        Public z As Single
        Public I As Single
        Public i2 As Single
    End Structure

#End Region


    ''' <summary>
    ''' One spec entry: its TaoSiyou kind, a name and raw data text.
    ''' </summary>
    Structure SiyouTypeData
        Dim siyou As TaoSiyou
        Dim name As String
        Dim data As String
    End Structure


End Module '*** dorlenex Module


''' <summary>
''' 座標の単位（PosChange の変換元・変換先）。同じ番号が同じ単位。
''' </summary>
Friend Module taoRegister
    ''' <summary>
    ''' The unit numbers are 0, 1 and 2.
    ''' </summary>
    Friend Enum OldUnitType As Integer
        MM = 0
        Enshu = 1
        Coordinate = 2
    End Enum
    ''' <summary>
    ''' Each member reuses the OldUnitType number, so converting between the two enums by number
    ''' keeps the same unit.
    ''' </summary>
    Friend Enum NewUnitType As Integer
        MM = OldUnitType.MM
        EnshuEn = OldUnitType.Enshu
        Coordinate = OldUnitType.Coordinate
    End Enum
End Module

''' <summary>
''' Opens a member's HTML help page from a fixed help folder.
''' </summary>
Friend Module dorlenexhelp  '2020/12/27 dorlenex と同じ名前空間とする
    ''' <summary>
    ''' The file name is appended directly to this prefix, so the prefix must end with a path
    ''' separator.
    ''' </summary>
    Private m_helpfolder As String = "F:\dorlenexhelp\"

    ''' <summary>
    ''' Only YANEMEN has a page. Any other member leaves helpfile empty and does nothing, and a
    ''' missing file also does nothing.
    ''' </summary>
    Friend Sub MemberHelp(member As TaoMember)
        Dim helpfile As String = ""
        Select Case member
            Case TaoMember.YANEMEN
                helpfile = "yanemen.html"
        End Select
        If helpfile <> "" Then
            helpfile = m_helpfolder & helpfile
            If FileExists(helpfile) Then
                HtmlFileShow(helpfile)
            End If
        End If
    End Sub

    ''' <summary>
    ''' Opens the given file through Process.Start. Any exception Process.Start raises passes on to
    ''' MemberHelp's caller.
    ''' </summary>
    Private Sub HtmlFileShow(filename As String)
        Dim piw As Process = Process.Start(filename)
    End Sub

End Module
