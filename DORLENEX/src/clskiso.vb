' Holds the material tables (concrete, bars, fg, base and shear bars, kisof values) and a large
' set of shared dimension, option and result fields for the kiso calculation. Each table is filled
' from text lines by its *Set method, or replaced whole through its *AllData property, and each
' keeps a count field alongside its array. Allowable-stress functions read a table entry by
' 0-based index and derive long-time and short-time values from its stored number. The *SaveData
' functions turn the tables back into keyed text blocks. NunoKisoDraw prints a section diagram
' through g_print, labelled with the current g_nuno* dimensions.
Option Compare Text
Imports zenteNix

Partial Public Class clskiso
    Implements IDisposable

    'コンクリート材料データ
    Friend origin As New System.Drawing.PointF(g_module * 3, g_module * 3)
    Private m_concount As Integer = 0
    ''' <summary>
    ''' Arrays declared with (-1) start empty rather than Nothing, so Length and the save loops work
    ''' before any Set call.
    ''' </summary>
    Private m_concrete(-1) As TwNameAndValue
    ''' <summary>
    ''' SteelBarSet and BarAllData set this to the full input length; unlike m_concount, no entries
    ''' are filtered out.
    ''' </summary>
    Private m_barcount As Integer = 0                       '鋼材数
    Private m_bar(-1) As TwNameAndValue                     '鉄筋
    Private m_fgbarcount As Integer = 0
    ''' <summary>
    ''' Name-plus-two-values entries, filled by FgBarSet or the FGbarAllData setter.
    ''' </summary>
    Private m_fgbar(-1) As TwNameAnd2Value
    Private m_basebarcount As Integer = 0
    Private m_basebar(-1) As TwNameAnd2Value
    Private m_shearbarcount As Integer = 0
    Private m_shearbar(-1) As TwNameAnd2Value
    Public g_concretindex As Integer = 1
    Public g_barindex As Integer = 1
    Public g_fgbarindex As Integer = 1
    Public g_basebarindex As Integer = 1
    Public g_shearbarindex As Integer = 1

    '基礎のデザイン指定
    Private m_kisofcount As Integer = 0                           '設計荷重数
    Private m_kisof(-1) As TwNameAndValue
    Public g_kisotype As String = "" '基礎のタイプ N=布基礎      B=べた基礎
    Public g_kisotypeindex As Integer = 1
    ''' <summary>
    ''' Read as a 1-based position: KisoFValue uses m_kisof(g_kisofindex - 1), so the default 1
    ''' picks the first entry, and 0 or a value above the count throws.
    ''' </summary>
    Public g_kisofindex As Integer = 1

    '-----------------------------------------
    '布基礎の寸法データー
    Public g_nunob As Single = 500
    Public g_nunod As Single = 180
    Public g_nunot As Single = 150

    Public g_nunof As Single = 180             'フーチング長さ/２
    Public g_nunoh As Single = 400             '杭長 GL-1Fまで  HO部分は考慮しない
    ''' <summary>
    ''' Field initialisers run in declaration order, so the three inputs are already set: 400 + 180
    ''' + 180 = 760 at construction. Nothing in this class recomputes it when those fields change
    ''' later.
    ''' </summary>
    Public g_nunogh As Single = g_nunoh + g_nunof + g_nunod                '杭長+止水材長さ+接地面
    ''' <summary>
    ''' Starts as a copy of g_nunogh, which is 760 with the defaults.
    ''' </summary>
    Public g_nunogmh As Single = g_nunogh          '杭長+止水材長さ+接地面   -----じゅうたん配置と仕様を考慮

    'べた基礎寸法データー
    Public g_betagl As Single = 400
    Public g_betad As Single = 150
    Public g_betagb As Single = 150
    Public g_betagh As Single = 350
    Public g_betafh As Single = 200
    Public g_betab As Single = 800
    ''' <summary>
    ''' 400 + 200 = 600 at construction; g_betagerdh below copies that 600.
    ''' </summary>
    Public g_betagmh As Single = g_betagl + g_betafh
    Public g_betagerdh As Single = g_betagmh

    ''' <summary>
    ''' No initialiser, so this starts at width 0, height 0.
    ''' </summary>
    Public g_betasize As System.Drawing.SizeF   '幅　x 高さ

    ''' <summary>
    ''' No initialiser; stays Nothing until assigned, unlike the (-1) arrays, which start empty.
    ''' </summary>
    Friend gerdtype() As KisoGerd
    Friend gerdtypecount As Integer

    Public g_kisofalph As Single = 1.1     '基礎重量割り増し係数

    Public g_kisohensin As Integer = 0    'スラブ片持ち辺長さ　（反力計算用)   辺長さと変だし、名称も旧がわのまま
    Public g_kisovtcheck As Integer = 1 'True    '仮想梁幅を適用するかどうか
    Public g_kisoweicheck As Integer = 0    'True    '施工重量計算を行うか
    Public g_kisowccheck As Integer = 0 'False      '雑荷重の計算を行うかどうか
    Public g_kisowcwei As Single = 0    '計算に使う雑荷重の値
    Public g_kiso1fcheck As Integer = 0    'True 'False     '1F重量を基礎重量の計算に使うかどうか
    Public g_kiso1fwei As Single = 0    '計算に使う1F重量
    Public g_kisohensine As Single = 0      'M/N計算中間スラブ長さ（偏芯距離）  0=700mm　（旧zero)
    Public g_totalwei As Single
    Public g_snow35wei As Single
    Public g_snow70wei As Single

    Public g_nunokisowei As Single          '計算重量
    Public g_betakisowei As Single          '計算重量
    Public g_betafgwei As Single            'ベタの接地面重量
    Public g_nunowei As Single              '布基礎の杭含まない重量
    Public g_nunoweisiki As String = ""
    Public g_betaweisiki As String = ""
    Public g_nunolen As Single              '布基礎施工長さ
    Public g_nunosiki As String             '布基礎施工長さを求める式
    Public g_nunomaxratio As Single = 0     '布基礎の重量/反力 の最大値  BetaNunoCompare 実行後設定されるので注意のこと。
    Public g_nunomaxgerd As Integer = 0      '布基礎の重量/反力 の最大値を与える杭のグレード

    Public g_kisotmcheck As Integer = 1     '通し筋の表示について。0=なし   1=通し筋必要  2=本数の確認必要
    Public g_secondarymo As Integer = 0   '1=  ０は認定による 。１は特別な計算を実施する

    Public g_betaFigureCenter As System.Drawing.PointF
    Public g_betaIx As Single
    Public g_betaIy As Single
    ''' <summary>
    ''' Bound 1 gives two elements, indexes 0 and 1; g_betaZy is the same.
    ''' </summary>
    Public g_betaZx(1) As Single
    Public g_betaZy(1) As Single

    Public g_mo As Single = 0               '地震が地上て受ける最大モーメント（杭抜ける）
    Public g_jisinmo As Single = 0          '地震で杭が抜ける最大変換ＹＸ平面モーメント
    Public g_windmox As Single = 0          '風観測が受ける最大モーメント（杭抜ける）
    Public g_windmoy As Single = 0          '風観測が受ける最大モーメント（杭抜ける）
    Public g_windtentoxy As XYHoukou              '風転倒による平面モーメント地震地震で杭が抜ける値]
    Public g_smt As String = ""
    Public g_kisotmspan As Single = 0       '告示段スパン
    Public g_molen As Single = 0             'M（働く）ベースの長さ
    Public g_moratio As Single = 0           'M（働く）ベースの長さ 計算結果
    Public g_kisocomment As String = ""      '必要ロット数等の情報
    ''' <summary>
    ''' -1 is the starting value before any result is stored.
    ''' </summary>
    Public g_kisoshortfe As Integer = -1     '終におけるFeの名称


    Friend customNunoList As New ArrayList
    Private ReadOnly m_dt1 As Single = 50
    Private ReadOnly m_dt2 As Single = 70


    ''' <summary>
    ''' Starts empty; m_betadata below starts the same way.
    ''' </summary>
    Friend m_nunodata(-1) As NunoKiso
    Private m_betadata(-1) As BetaKiso
    Private m_betaoutline As New ArrayList
    Private m_outpoly(-1) As PointF
    Private m_outpolyarea As Single
    Private m_outpolymin As PointF
    Private m_outpolymax As PointF
    Private m_outpolylx As Single
    Private m_outpolyly As Single

    ''' <summary>
    ''' ReadOnly fixes only the reference; the clsslab object is created with this instance and its
    ''' own state can still change.
    ''' </summary>
    Private ReadOnly m_clsslab As New clsslab
    Private m_NunoVtstress() As String '旧：nunovt                                 '布基礎
    Private m_BetaVtstress() As String '旧：betavt                              'ベタ基礎
    Private m_CustomNuno(-1) As String
    Private m_nunowidth(-1) As String
    Private m_nunohensin(-1) As String
    Private m_CustomBeta(-1) As String
    Private m_CustomVt(-1) As String   'custvt
#Region " IDisposable Support "
    Private disposedValue As Boolean    ' 重複する呼び出しを検出するには

#End Region

#Region "検査用関数"
    ''' <summary>
    ''' Parses each line with ToTwNameAndValue on a scratch instance and keeps only entries whose
    ''' DataTrue is set. Example: three lines with an invalid middle one give a two-entry table and
    ''' m_concount = 2. A null data array throws at data.Length.
    ''' </summary>
    Friend Sub ConcreteSet(ByVal data() As String)
        Dim c As Integer = data.Length - 1
        Dim nv(-1) As TwNameAndValue
        Dim datacount As Integer = 0
        Dim nvitem As TwNameAndValue
        Dim nv7 As New TwNameAndValue
        For i As Integer = 0 To c
            nvitem = nv7.ToTwNameAndValue(data(i))
            If nvitem.DataTrue Then
                ' Grows the result by one slot while keeping the earlier entries, so kept items
                ' stay in input order.
                ReDim Preserve nv(datacount)
                nv(datacount) = nvitem
                datacount += 1
            End If
        Next
        ' Replaces the whole table; if every line is rejected, the table becomes empty and the
        ' count becomes 0.
        m_concrete = nv
        m_concount = datacount
    End Sub

    ''' <summary>
    ''' Keeps every parsed line, with no DataTrue check, so the count always equals data.Length. An
    ''' empty input gives ns(-1), an empty table.
    ''' </summary>
    Friend Sub SteelBarSet(ByVal data() As String)
        m_barcount = data.Length
        Dim c As Integer = m_barcount - 1
        Dim ns(c) As TwNameAndValue
        Dim ns1 As New TwNameAndValue
        For i As Integer = 0 To c
            ns(i) = ns1.ToTwNameAndValue(data(i))
        Next
        m_bar = ns
    End Sub

    ''' <summary>
    ''' Default property: obj(i) returns the name at 0-based position i of m_bar; an index outside
    ''' the table throws.
    ''' </summary>
    Default Public ReadOnly Property BarName(ByVal index As Integer) As String
        Get
            Return m_bar(index).Name
        End Get
    End Property

    ''' <summary>
    ''' The stored value is the starting figure. For long time it passes through BarFc; for short
    ''' time it is used as is. Either way the result is rounded down with ToRoundDown.
    ''' </summary>
    Public Function BarAllowFt(ByVal index As Integer, ByVal stime As StressTime) As Single
        Dim t As TwNameAndValue = m_bar(index)
        Dim yield As Single = t.Value
        Dim t1 As Single
        t1 = yield
        If stime = StressTime.longtime Then t1 = BarFc(t1)

        Return t1.ToRoundDown
    End Function

    ''' <summary>
    ''' Follows exactly the same steps as BarAllowFt, so both return the same number for the same
    ''' arguments.
    ''' </summary>
    Public Function BarAllowFc(ByVal index As Integer, ByVal stime As StressTime) As Single
        Dim t As TwNameAndValue = m_bar(index)
        Dim yield As Single = t.Value
        Dim t1 As Single
        t1 = yield
        If stime = StressTime.longtime Then t1 = BarFc(t1)

        Return t1.ToRoundDown
    End Function

    ''' <summary>
    ''' Both stress times go through BarFs with the stress time passed along, and the result is then
    ''' rounded down.
    ''' </summary>
    Public Function BarAllowFs(ByVal index As Integer, ByVal stime As StressTime) As Single
        Dim t As TwNameAndValue = m_bar(index)
        Dim yield As Single = t.Value
        Dim t1 As Single
        t1 = BarFs(yield, stime)

        Return t1.ToRoundDown
    End Function

    ''' <summary>
    ''' Layout: [0] long Ft, [1] copy of [0], [2] long Fs, [3] short Ft, [4] copy of [3], [5] short
    ''' Fs. Slots 1 and 4 reuse the Ft value rather than calling BarAllowFc.
    ''' </summary>
    Public Function BarAllowValue(ByVal index As Integer) As Single()
        Dim x(5) As Single
        x(0) = BarAllowFt(index, StressTime.longtime)
        x(1) = x(0)
        x(2) = BarAllowFs(index, StressTime.longtime)
        x(3) = BarAllowFt(index, StressTime.shorttime)
        x(4) = x(3)
        x(5) = BarAllowFs(index, StressTime.shorttime)
        Return x
    End Function

    Public ReadOnly Property ConName(ByVal index As Integer) As String
        Get
            Return m_concrete(index).Name
        End Get
    End Property

    ''' <summary>
    ''' Converts the stored value with ConFc. The short-time value is exactly twice the long-time
    ''' one; for example, a long-time result of 7 gives 14. No rounding is applied, unlike the bar
    ''' functions.
    ''' </summary>
    Public Function ConAllowFc(ByVal index As Integer, ByVal stime As StressTime) As Single
        Dim t As TwNameAndValue = m_concrete(index)
        Dim d3 As Single = t.Value
        d3 = ConFc(d3)
        If stime = StressTime.shorttime Then d3 *= 2
        Return d3
    End Function

    ''' <summary>
    ''' Same pattern as ConAllowFc, using ConFt for the conversion.
    ''' </summary>
    Public Function ConAllowFt(ByVal index As Integer, ByVal stime As StressTime) As Single
        Dim t As TwNameAndValue = m_concrete(index)
        Dim d3 As Single = t.Value
        d3 = ConFt(d3)
        If stime = StressTime.shorttime Then d3 *= 2
        Return d3
    End Function

    Public Function ConAllowFs(ByVal index As Integer, ByVal stime As StressTime) As Single
        Dim t As TwNameAndValue = m_concrete(index)
        Dim d3 As Single = t.Value
        d3 = ConFs(d3)
        If stime = StressTime.shorttime Then d3 *= 2
        Return d3
    End Function

    ''' <summary>
    ''' Uses BarFm on the stored concrete value with 1 as the second argument; doubled for short
    ''' time, like the other concrete values.
    ''' </summary>
    Public Function ConAllowFa1(ByVal index As Integer, ByVal stime As StressTime) As Single
        Dim t As TwNameAndValue = m_concrete(index)
        Dim d3 As Single
        d3 = BarFm(t.Value, 1)
        If stime = StressTime.shorttime Then d3 *= 2
        Return d3
    End Function

    ''' <summary>
    ''' Same as ConAllowFa1, but passes 2 to BarFm.
    ''' </summary>
    Public Function ConAllowFa2(ByVal index As Integer, ByVal stime As StressTime) As Single
        Dim t As TwNameAndValue = m_concrete(index)
        Dim d3 As Single

        d3 = BarFm(t.Value, 2)
        If stime = StressTime.shorttime Then d3 *= 2
        Return d3
    End Function

    ''' <summary>
    ''' Layout: slots 0-4 hold the long-time Fc, Ft, Fs, Fa1, Fa2; slots 5-9 hold the short-time
    ''' values in the same order. Each short slot is twice its long slot, e.g. x(5) = 2 * x(0).
    ''' </summary>
    Public Function ConAllowValue(ByVal index As Integer) As Single()
        Dim x(9) As Single
        x(0) = ConAllowFc(index, StressTime.longtime)
        x(1) = ConAllowFt(index, StressTime.longtime)
        x(2) = ConAllowFs(index, StressTime.longtime)
        x(3) = ConAllowFa1(index, StressTime.longtime)
        x(4) = ConAllowFa2(index, StressTime.longtime)
        x(5) = ConAllowFc(index, StressTime.shorttime)
        x(6) = ConAllowFt(index, StressTime.shorttime)
        x(7) = ConAllowFs(index, StressTime.shorttime)
        x(8) = ConAllowFa1(index, StressTime.shorttime)
        x(9) = ConAllowFa2(index, StressTime.shorttime)
        Return x
    End Function


    ''' <summary>
    ''' Keeps every parsed line with ToTwNameAnd2Value; the count comes from the input length, not
    ''' from the validity of each entry.
    ''' </summary>
    Friend Sub FgBarSet(ByVal data() As String)
        m_fgbarcount = data.Length
        Dim c As Integer = m_fgbarcount - 1
        Dim ns(c) As TwNameAnd2Value
        Dim ns1 As New TwNameAnd2Value
        For i As Integer = 0 To c
            ns(i) = ns1.ToTwNameAnd2Value(data(i))
        Next
        m_fgbar = ns
    End Sub

    ''' <summary>
    ''' Sets the count before and after building the table; both values equal data.Length.
    ''' </summary>
    Friend Sub BaseBarSet(ByVal data() As String)
        m_basebarcount = data.Length
        Dim c As Integer = m_basebarcount - 1
        Dim ns(c) As TwNameAnd2Value
        Dim ns7 As New TwNameAnd2Value
        For i As Integer = 0 To c
            ns(i) = ns7.ToTwNameAnd2Value(data(i))
        Next
        m_basebar = ns
        m_basebarcount = m_basebar.Length

    End Sub

    ''' <summary>
    ''' Same handling as BaseBarSet: all lines are kept, and the count is set twice to the same
    ''' length.
    ''' </summary>
    Friend Sub ShearBarSet(ByVal data() As String)
        m_shearbarcount = data.Length
        Dim c As Integer = m_shearbarcount - 1
        Dim ns(c) As TwNameAnd2Value
        Dim ns7 As New TwNameAnd2Value
        For i As Integer = 0 To c
            ns(i) = ns7.ToTwNameAnd2Value(data(i))
        Next
        m_shearbar = ns
        m_shearbarcount = m_shearbar.Length
    End Sub

    Friend ReadOnly Property KisoFCount() As Integer
        Get
            Return m_kisofcount
        End Get
    End Property

    ''' <summary>
    ''' Same filtering as ConcreteSet: only entries with DataTrue are kept, and m_kisofcount is the
    ''' number kept.
    ''' </summary>
    Friend Sub KisoFValueSet(ByVal data() As String)
        Dim c As Integer = data.Length - 1
        Dim nv(-1) As TwNameAndValue
        Dim datacount As Integer = 0
        Dim nvitem As TwNameAndValue
        Dim nv7 As New TwNameAndValue
        For i As Integer = 0 To c
            nvitem = nv7.ToTwNameAndValue(data(i))
            If nvitem.DataTrue Then
                ReDim Preserve nv(datacount)
                nv(datacount) = nvitem
                datacount += 1
            End If
        Next
        m_kisof = nv
        m_kisofcount = datacount
    End Sub

    ''' <summary>
    ''' The getter hands back the field's own array, not a copy, so edits to it change the table.
    ''' The setter takes the count from value.Length and throws if value is Nothing.
    ''' </summary>
    Public Property KisoFAllData() As TwNameAndValue()
        Get
            Return m_kisof
        End Get
        Set(ByVal value As TwNameAndValue())
            m_kisof = value
            m_kisofcount = value.Length

        End Set
    End Property

    Public ReadOnly Property KisoFName(ByVal index As Integer) As String
        Get
            Return m_kisof(index).Name
        End Get
    End Property

    ''' <summary>
    ''' On first use with an empty table, the getter loads five default lines through KisoFValueSet,
    ''' so reading it can change state. It then returns the entry at g_kisofindex - 1; with the
    ''' default index 1 that is the first default line, the one whose text ends in 70.
    ''' </summary>
    Public ReadOnly Property KisoFValue() As Single
        Get
            If m_kisofcount = 0 Then
                Dim s(4) As String
                s(0) = "70 kN/m^2 ( 長期 ),70"
                s(1) = "50 kN/m^2 ( 長期 ),50"
                s(2) = "40 kN/m^2 ( 長期 ),40"
                s(3) = "30 kN/m^2 ( 長期 ),30"
                s(4) = "20 kN/m^2 ( 長期 ),20"
                KisoFValueSet(s)
            End If
            ' Assigning to the property name sets the getter's return value.
            KisoFValue = m_kisof(g_kisofindex - 1).Value
        End Get
    End Property

    Friend ReadOnly Property ConcreteCount() As Integer
        Get
            Return m_concount
        End Get
    End Property

    ''' <summary>
    ''' Unlike ConcreteSet, the setter applies no DataTrue filter; the count is the full array
    ''' length.
    ''' </summary>
    Public Property ConcreteAllData() As TwNameAndValue()
        Get
            Return m_concrete
        End Get
        Set(ByVal value As TwNameAndValue())
            m_concrete = value
            m_concount = value.Length
        End Set
    End Property

    Friend ReadOnly Property BarCount() As Integer
        Get
            Return m_barcount
        End Get
    End Property

    Public Property BarAllData() As TwNameAndValue()
        Get
            Return m_bar
        End Get
        Set(ByVal value As TwNameAndValue())
            m_bar = value
            m_barcount = value.Length
        End Set
    End Property

    Friend ReadOnly Property FGbarCount() As Integer
        Get
            Return m_fgbarcount
        End Get
    End Property

    ''' <summary>
    ''' Same contract as the other AllData setters: the count follows value.Length, so Nothing
    ''' throws.
    ''' </summary>
    Friend Property FGbarAllData() As TwNameAnd2Value()
        Get
            Return m_fgbar
        End Get
        Set(ByVal value As TwNameAnd2Value())
            m_fgbar = value
            m_fgbarcount = value.Length

        End Set
    End Property

    Friend ReadOnly Property BasebarCount() As Integer
        Get
            Return m_basebarcount
        End Get
    End Property

    Friend Property BaseBarAllData() As TwNameAnd2Value()
        Get
            Return m_basebar
        End Get
        Set(ByVal value As TwNameAnd2Value())
            m_basebar = value
            m_basebarcount = value.Length
        End Set
    End Property

    Friend ReadOnly Property ShearBarCount() As Integer
        Get
            Return m_shearbarcount
        End Get
    End Property

    Friend Property ShearBarAllData() As TwNameAnd2Value()
        Get
            Return m_shearbar
        End Get
        Set(ByVal value As TwNameAnd2Value())
            m_shearbar = value
            m_shearbarcount = value.Length

        End Set
    End Property

#End Region

#Region "材料のDataSave "
    '全材料データをまとめて文字列化
    Friend Function KisoMaterialSaveData() As String
        Dim tempresult As String = ""
        Dim t1 As String = KisoFSaveData()
        If t1 <> "" Then tempresult &= t1
        t1 = ConcreteSaveData()
        If t1 <> "" Then tempresult &= t1
        t1 = SteelBarSaveData()
        If t1 <> "" Then tempresult &= t1
        t1 = FgBarSaveData()
        If t1 <> "" Then tempresult &= t1
        t1 = BaseBarSaveData()
        If t1 <> "" Then tempresult &= t1
        t1 = ShearBarSaveData()
        If t1 <> "" Then tempresult &= t1
        Return tempresult

    End Function

    ''' <summary>
    ''' Output format: the first entry follows "KISOF=", and each later entry starts a new line
    ''' beginning with " =". Example with entries a and b: "KISOF=a" CrLf " =b" CrLf.
    ''' </summary>
    Private Function KisoFSaveData() As String
        Dim tempresult As String = ""
        Dim s() As String = KisoFDataList()
        If s.Length > 0 Then
            tempresult = Join(s, vbCrLf & " =")
            tempresult = "KISOF=" & tempresult & vbCrLf
        End If
        Return tempresult

    End Function

    Friend Function KisoFDataList() As String()
        ' With a count of 0 this is s(-1), an empty array, so the caller sees Length 0 and writes
        ' no block; the If only skips the loop.
        Dim s(m_kisofcount - 1) As String
        If m_kisofcount > 0 Then
            For i As Integer = 0 To m_kisofcount - 1
                s(i) = m_kisof(i).SaveData
            Next
        End If
        Return s
    End Function

    Private Function ConcreteSaveData() As String       'コンクリートの材料定数を書き込む文字列を返す
        Dim tempresult As String = ""
        Dim s() As String = ConcreteDatalist()
        If s.Length > 0 Then
            tempresult = Join(s, vbCrLf & " =")
            tempresult = "CONCRETE=" & tempresult & vbCrLf
        End If
        Return tempresult
    End Function

    ''' <summary>
    ''' Sized from m_concount rather than m_concrete.Length; the Set method and the setter both keep
    ''' the two equal.
    ''' </summary>
    Friend Function ConcreteDatalist() As String()
        Dim c As Integer = m_concount - 1
        Dim s(c) As String
        If m_concount > 0 Then
            For i As Integer = 0 To c

                s(i) = m_concrete(i).SaveData
            Next
        End If
        Return s
    End Function

    ''' <summary>
    ''' Same block format as KisoFSaveData, under the key "STEELBAR=".
    ''' </summary>
    Private Function SteelBarSaveData() As String       '鉄筋の強度を書き込む文字列を返す
        Dim tempresult As String = ""
        Dim s() As String = SteelBarDataList()
        If s.Length > 0 Then
            tempresult = Join(s, vbCrLf & " =")
            tempresult = "STEELBAR=" & tempresult & vbCrLf
        End If
        Return tempresult
    End Function

    ''' <summary>
    ''' Reads m_barcount entries from m_bar, so the count and the array must agree.
    ''' </summary>
    Friend Function SteelBarDataList() As String()
        Dim c As Integer = m_barcount - 1
        Dim s(c) As String
        If m_barcount > 0 Then
            For i As Integer = 0 To c

                s(i) = m_bar(i).SaveData
            Next
        End If
        Return s
    End Function

    ''' <summary>
    ''' Same block format as KisoFSaveData, under the key "FGBAR=".
    ''' </summary>
    Private Function FgBarSaveData() As String          '基礎横梁主筋強度定数を書き込む文字列を返す
        Dim tempresult As String = ""
        Dim s() As String = FGbarDataList()
        If s.Length > 0 Then
            tempresult = Join(s, vbCrLf & " =")
            tempresult = "FGBAR=" & tempresult & vbCrLf
        End If
        Return tempresult
    End Function

    Friend Function FGbarDataList() As String()
        Dim c As Integer = m_fgbarcount - 1
        Dim s(c) As String
        If m_fgbarcount > 0 Then
            For i As Integer = 0 To c

                s(i) = m_fgbar(i).SaveData
            Next
        End If
        Return s
    End Function

    ''' <summary>
    ''' Same pattern as the other list builders, over m_basebar, sized by m_basebarcount.
    ''' </summary>
    Friend Function BaseBarDataList() As String()
        Dim c As Integer = m_basebarcount - 1
        Dim s(c) As String
        If m_basebarcount > 0 Then
            For i As Integer = 0 To c

                s(i) = m_basebar(i).SaveData
            Next
        End If
        Return s
    End Function

    Private Function BaseBarSaveData() As String        '基礎横梁副筋強度定数を書き込む文字列を返す
        Dim tempresult As String = ""
        Dim s() As String = BaseBarDataList()
        If s.Length > 0 Then
            tempresult = Join(s, vbCrLf & " =")
            tempresult = "BASEBAR=" & tempresult & vbCrLf
        End If
        Return tempresult
    End Function

    ''' <summary>
    ''' Same pattern, over m_shearbar, sized by m_shearbarcount.
    ''' </summary>
    Friend Function ShearDataList() As String()
        Dim c As Integer = m_shearbarcount - 1
        Dim s(c) As String
        If m_shearbarcount > 0 Then
            For i As Integer = 0 To c

                s(i) = m_shearbar(i).SaveData
            Next
        End If
        Return s
    End Function

    ''' <summary>
    ''' Same block format as KisoFSaveData, under the key "SHEARBAR=".
    ''' </summary>
    Private Function ShearBarSaveData() As String      'せん断筋強度定数を書き込む文字列を返す
        Dim tempresult As String = ""
        Dim s() As String = ShearDataList()
        If s.Length > 0 Then
            tempresult = Join(s, vbCrLf & " =")
            tempresult = "SHEARBAR=" & tempresult & vbCrLf
        End If
        Return tempresult
    End Function
#End Region

    ''' <summary>
    ''' Draws from vertical position pos and returns pos + 50, also leaving tao_CurrentY there.
    ''' Example: pos = 100 puts the title at 100, the section at 110 to 130, the lower view at 135
    ''' to 145, and returns 150.
    ''' </summary>
    Friend Function NunoKisoDraw(ByVal pos As Single) As Single
        Dim re As Single = pos
        g_print.TAO_String("基礎断面", 10, re)
        ' The outline lines are drawn at 0.2; the pen drops to 0.1 before the dimension lines.
        g_print.tao_PenWidth = 0.2
        re += 10


        '基礎
        g_print.TAO_Line(30, re, 35, re)
        g_print.TAO_Line(30, re, 30, re + 15)
        g_print.TAO_Line(30, re + 15, 23, re + 15)
        g_print.TAO_Line(23, re + 15, 23, re + 20)
        g_print.TAO_Line(23, re + 20, 42, re + 20)
        g_print.TAO_Line(42, re + 20, 42, re + 15)
        g_print.TAO_Line(42, re + 15, 35, re + 15)
        g_print.TAO_Line(35, re + 15, 35, re)

        '防湿コンクリート
        g_print.TAO_Line(5, re + 10, 30, re + 10)
        g_print.TAO_Line(35, re + 10, 45, re + 10)
        g_print.TAO_Line(35, re + 8, 45, re + 8)
        g_print.tao_PenWidth = 0.1
        '基礎モデル
        g_print.TAO_Line(10, re, 18, re)
        g_print.TAO_Line(10, re + 10, 18, re + 10)
        g_print.TAO_Line(10, re + 15, 18, re + 15)
        g_print.TAO_Line(10, re + 20, 18, re + 20)
        g_print.TAO_Line(10, re, 10, re + 20)
        Dim s As String = g_nunoh.ToString
        g_print.TAO_String(s, 11, re + 5, StringAlignment.Near, StringAlignment.Center, 0)
        s = g_nunof.ToString
        g_print.TAO_String(s, 11, re + 12.5, StringAlignment.Near, StringAlignment.Center, 0)
        s = g_nunod.ToString
        g_print.TAO_String(s, 11, re + 17.5, StringAlignment.Near, StringAlignment.Center, 0)

        '布基礎
        g_print.TAO_Line(23, re + 25, 23, re + 35)
        g_print.TAO_Line(42, re + 25, 42, re + 35)
        g_print.TAO_Line(30, re + 25, 30, re + 30)
        g_print.TAO_Line(35, re + 25, 35, re + 30)
        g_print.TAO_Line(23, re + 30, 42, re + 30)
        g_print.TAO_Line(23, re + 35, 42, re + 35)
        ' g_nunob labels the full width and g_nunot the middle part, both centred at x 32.5.
        s = g_nunob.ToString
        g_print.TAO_String(s, 32.5, re + 35, StringAlignment.Center, StringAlignment.Far)
        s = g_nunot.ToString
        g_print.TAO_String(s, 32.5, re + 30, StringAlignment.Center, StringAlignment.Far)
        ' Each side part is half the difference: with the defaults, (500 - 150) / 2 = 175, printed
        ' at 26.75 and 38.75, the centres of the 23 to 30 and 35 to 42 spans.
        s = ((g_nunob - g_nunot) / 2).ToString
        g_print.TAO_String(s, 23 + 3.75, re + 30, StringAlignment.Center, StringAlignment.Far)
        g_print.TAO_String(s, 35 + 3.75, re + 30, StringAlignment.Center, StringAlignment.Far)
        ' Moves the print cursor to the same place as the return value, so the next drawing can
        ' continue below this one.
        g_print.tao_CurrentY = re + 40
        Return re + 40
    End Function


End Class
