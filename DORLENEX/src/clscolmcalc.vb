Option Compare Text
Public Class Clscolmcalc
    Implements IDisposable

    ''' <summary>
    ''' Line style for every table rule drawn by this class.
    ''' </summary>
    Private Const TableLine As TAO_PRINT.TAOPrint.taoLineStyle = CType(9, TAO_PRINT.TAOPrint.taoLineStyle)

    ''' <summary>
    ''' Holds the stored standard material lines once StanderdMaterialSet has read them from
    ''' g_appdata.g_colmstanderd. StanderdDataSet treats an empty array as "nothing stored" and
    ''' generates default materials. StanderdMaterialSet empties it again as soon as any line has a
    ''' zero b, column species or beam species.
    ''' </summary>
    Private m_sdata() As String
    ''' <summary>
    ''' Set to True by the StanderdKaiMaterial setter whenever it accepts a material, and read back
    ''' through StanderdChange. No method in this class sets it back to False.
    ''' </summary>
    Private m_standerdChange As Boolean
    Private m_calcflag As Integer
    ''' <summary>
    ''' Top floor number, taken from g_totalkaisuu, and lowest wood floor, taken from WoodStartKai.
    ''' Both stay -1 until Init runs. Floor-indexed arrays use floor - m_minkai, while the g_colm
    ''' lookups in the column loops use floor - 1.
    ''' </summary>
    Private m_kaisuu, m_minkai As Integer

    ''' <summary>
    ''' MakeOutlineArray fills position floor - 1 with the list from MakeKaiDesumiOutLine, and item
    ''' 0 of each list is read as the floor's outline polygon. Positions below m_minkai - 1 are left
    ''' as Nothing.
    ''' </summary>
    Private m_kaioutline() As ArrayList  'kaino-1
    ''' <summary>
    ''' The stress cases that apply to this project, from AppStressTypeList. ColmOneCalc computes
    ''' ratios only for the cases listed here, and every MaxRatioCheck call in this class is given
    ''' this array, so a case missing from it can never become a column's maxratio.
    ''' </summary>
    Private m_appstresslist() As ColmStressType

    ''' <summary>
    ''' One entry per floor holding the floor's standard material, its height, wind moment and
    ''' shear, and the largest axial forces of all its columns. StanderdDataSet collects these
    ''' forces through ColmKaiMaxData.
    ''' </summary>
    Private m_standerddata() As ColmCalcdata    'minkai - kaisuu
    ''' <summary>
    ''' Column number behind each floor's maximum force, by stress type slot.
    ''' </summary>
    Private m_standermaxcno(,) As Integer
    ''' <summary>
    ''' After StanderdCalc this is True only when every floor's standard maxratio is below 1. Later
    ''' changes to single floors through StanderdKaiCalc leave it as it was until StanderdCalc runs
    ''' again.
    ''' </summary>
    Friend m_standerdOK As Boolean

    ''' <summary>
    ''' Standard wind width in m, and the 1-based column it belongs to, per floor index.
    ''' </summary>
    Private m_windwidth() As Single
    Private m_windcno() As Integer

    ''' <summary>
    ''' Per-column results: the first index is floor - m_minkai and the second is the column slot of
    ''' g_colm. The array stays empty until ColmCalcDataSet sizes it. GetCustomData, GetRegData and
    ''' NGcustomData test for this through GetLength(0).
    ''' </summary>
    Private m_colmdata(,) As ColmCalcdata    'kaisuu-minkai, column-1

    ''' <summary>
    ''' Default species and sizes read from g_appdata by MaterialSet and StanderdNewMaterial.
    ''' StanderdNewMaterial copies them into every standard material it generates.
    ''' </summary>
    Private m_genewood As WoodBuiType
    Private m_geneclmb, m_genejyusyuc, m_genejyusyug, m_genedodai As Integer
    Private m_genegerdb, m_genedodaib As Single
    Private m_genehozob, m_genehozod As Integer
    Private m_zakutuhei As Integer
    ''' <summary>
    ''' Copied into gerdhei of generated materials: g_appdata.g_colmgh when m_zakutuhei is 1,
    ''' otherwise 0. ColmOneCalc subtracts gerdhei / 10 from the column height in cm before
    ''' computing λ.
    ''' </summary>
    Private m_gerdhei As Single

    ''' <summary>
    ''' Gross area and tenon-reduced area of the default column in cm², set by HozoAreaCalc from
    ''' m_geneclmb.
    ''' </summary>
    Private m_aa, m_ae As Single
    ''' <summary>
    ''' 0 deducts the tenon from the bearing area (am), and 1 uses the full area aa.
    ''' ColmCalcMerikomiRatio, StanderdFmPa, StanderdMGP and MaterialData all branch on this value.
    ''' </summary>
    Friend m_hozotype As Integer
    ''' <summary>
    ''' Rule numbers 0 or 1. FmValue hands m_dodaifm to AllowFm when the sill rule is requested and
    ''' m_gerdfm otherwise. m_fmstress is only stored and returned through FmStress.
    ''' </summary>
    Private m_dodaifm, m_gerdfm, m_fmstress As Integer

    ''' <summary>
    ''' 0, 1 or 2. Init copies it from g_appdata.g_merikomicheck, and MerikomiTypeFlag reads and
    ''' sets it.
    ''' </summary>
    Private m_merikomicheck As Integer
    ''' <summary>
    ''' Defaults for the over-bearing measures: stud width b (mm) and count n for type 2; s, plate
    ''' thickness t (mm) and length L (mm) for type 1.
    ''' </summary>
    Friend m_merikomi_b As Single = 30
    Friend m_merikomi_n As Integer = 1
    Friend m_merikomi_s As Single = 400
    Friend m_merikomi_t As Single = 9
    Friend m_merikomi_L As Single = 30

    ''' <summary>
    ''' Radius of gyration in cm and section modulus in cm³ of the default square column, set by
    ''' MaterialSet. A 105 mm column gives 10.5 / √12 = 3.031 cm and 110.25 * 105 / 60 = 192.94,
    ''' rounded down to 192.9.
    ''' </summary>
    Private m_ii, m_z As Single
    ''' <summary>
    ''' m_windq is the velocity pressure read from MeWindQ by StanderdDataSet. Every wind moment and
    ''' shear in this class uses it, so StanderdCalc has to run before ColmCalc(True) builds the
    ''' column data.
    ''' </summary>
    Private m_windq, m_stype As Integer
    Private m_st() As ColmStressType

    ''' <summary>
    ''' Stored and returned by RegRatio; the default is 0.9.
    ''' </summary>
    Private m_regratio As Single = 0.9

    ''' <summary>
    ''' Set by Dispose(Boolean), so a second call finds it True and does nothing more.
    ''' </summary>
    Private disposedValue As Boolean

    ''' <summary>
    ''' Arrays start empty so that Length and GetLength checks work before Init sizes them.
    ''' </summary>
    Public Sub New()
        ReDim m_sdata(-1)
        m_calcflag = 0
        m_kaisuu = -1
        m_minkai = -1
        ReDim m_kaioutline(-1)
        ReDim m_appstresslist(-1)
        ReDim m_standerddata(-1)
        ReDim m_standermaxcno(-1, -1)
        ReDim m_windwidth(-1)
        ReDim m_windcno(-1)
        ReDim m_colmdata(-1, -1)
        m_geneclmb = 0
        m_genejyusyuc = 0
        m_genejyusyug = 0
        m_genedodai = 0
        m_genegerdb = 0
        m_genedodaib = 0
        m_hozotype = 0
        m_dodaifm = 0
        m_gerdfm = 0
        m_fmstress = 0
        m_merikomicheck = 0
        ' Init replaces m_kaisuu, m_minkai, the per-floor arrays and the bearing settings with
        ' values from the global project data. Of the empty values set above, only m_sdata and
        ' m_colmdata stay empty after construction.
        Call Init()
    End Sub

    Friend Property HozoTypeFlag As Integer
        Get
            Return m_hozotype
        End Get
        Set(value As Integer)
            ' Only 0 and 1 are accepted; any other value is ignored and nothing is recalculated.
            ' An accepted value resets the standard tenons and reruns the whole standard check,
            ' unlike HozoType.
            If value = 0 OrElse value = 1 Then
                m_hozotype = value
                Call StanderdHozoReSet()
                Call StanderdCalc()
            End If
        End Set
    End Property

    ''' <summary>
    ''' Type 0 forces a 30 x 90 mm tenon on every floor's standard material, and type 1 removes it.
    ''' SecCalc then recomputes aa, am and i2. For a 105 mm square column, am is 83.25 cm² with the
    ''' tenon and 110.25 cm² without.
    ''' </summary>
    Private Sub StanderdHozoReSet()
        ' Walks every floor index from 0 to m_kaisuu - m_minkai, so m_standerddata must already
        ' hold that many entries, as Init arranges.
        For i As Integer = 0 To m_kaisuu - m_minkai
            If m_hozotype = 0 Then
                m_standerddata(i).material.hb = 30
                m_standerddata(i).material.hd = 90
            Else
                m_standerddata(i).material.hb = 0
                m_standerddata(i).material.hd = 0
            End If
            m_standerddata(i).material.SecCalc()
        Next
    End Sub

    Friend Property MerikomiTypeFlag As Integer
        Get
            Return m_merikomicheck
        End Get
        Set(value As Integer)
            ' 0 none, 1 steel plate, 2 stud, matching MerikomiOverCalc; other values are ignored.
            If value >= 0 AndAlso value <= 2 Then m_merikomicheck = value
        End Set
    End Property

    ''' <summary>
    ''' Must run before any calculation. It fixes the floor range, rebuilds the outlines and sizes
    ''' every per-floor array except m_colmdata. It then copies the bearing and tenon settings from
    ''' g_appdata, overwriting any values set earlier through the properties.
    ''' </summary>
    Friend Sub Init()
        Dim t As Integer
        m_kaisuu = g_totalkaisuu
        m_minkai = WoodStartKai()
        ' MakeOutlineArray reads m_kaisuu and m_minkai, so it has to follow the two assignments
        ' above.
        Call MakeOutlineArray()
        ' Per-floor arrays hold floors m_minkai to m_kaisuu at index floor - m_minkai.
        ' m_standermaxcno has 19 stress slots, matching DataInit.
        t = m_kaisuu - m_minkai
        ReDim m_standerddata(t)
        ReDim m_standermaxcno(t, 18)
        ReDim m_windwidth(t)
        ReDim m_windcno(t)
        ' The array returned here is kept and reused by every later loop; only another Init
        ' replaces it.
        m_appstresslist = AppStressTypeList()
        m_dodaifm = g_appdata.g_dodaimerikomi
        m_gerdfm = g_appdata.g_gerdmerikomi
        ' Only the flag is copied here. The standard materials get matching tenon sizes later, for
        ' example when StanderdHozoReSet runs at the end of StanderdDataSet or from HozoTypeFlag.
        m_hozotype = g_appdata.g_merikomi
        m_fmstress = g_appdata.g_merikomivalue
        m_genehozob = g_appdata.g_hozob
        m_genehozod = g_appdata.g_hozod
        m_merikomicheck = g_appdata.g_merikomicheck
    End Sub

    ''' <summary>
    ''' Order matters. Outlines feed the wind widths in StanderdDataSet, which may also create
    ''' default materials. StanderdMaterialSet then overwrites those with the stored per-floor
    ''' materials before each floor is checked from top to bottom.
    ''' </summary>
    Friend Sub StanderdCalc()
        Dim ratio() As Single
        Dim catno As Integer
        ' Outlines are rebuilt on every call, so the wind widths come from the current plan data
        ' rather than the state at Init.
        Call MakeOutlineArray()
        Call StanderdDataSet()
        Call StanderdMaterialSet()
        m_standerdOK = False
        ' The per-floor ratios only feed m_standerdOK; the array is discarded when the method
        ' returns.
        ReDim ratio(m_kaisuu - m_minkai)
        For kai As Integer = m_kaisuu To m_minkai Step -1
            catno = kai - m_minkai
            ratio(catno) = StanderdKaiCalc(kai)
            ' Example for floors 3 to 1 with ratios 0.8, 1.2 and 0.5. The top floor sets True
            ' without looking at the old value, floor 2 gives False, and floor 1 stays False
            ' because each lower floor ANDs its own result with the one above it.
            m_standerdOK = (ratio(catno) < 1) AndAlso (kai = m_kaisuu OrElse m_standerdOK)
        Next
    End Sub

    ''' <summary>
    ''' The Roman numeral advances only for cases that produce table data, so the numbering has no
    ''' gaps. Returns the y position after the last table.
    ''' </summary>
    Friend Function StanderdCalcOut(Optional title As Boolean = True) As Single
        Dim rtn As Single
        Dim s As String
        Dim sa() As String
        Dim sb() As String
        Dim si As Integer
        Dim st As ColmStressType
        Dim head As String
        Dim ho As String
        ' The pen width pushed here is popped again before the function returns, so callers keep
        ' their own width.
        Call PenWidthPush(0)
        If title Then g_print.TAO_String("標準検討", 10)
        g_print.taoCurrentYadd(3)
        s = StanderdCalcHanrei()
        g_print.TAO_String(s, 10)
        g_print.taoCurrentYadd(3)
        s = StanderdMatrial()
        g_print.TAO_String(s, 10)
        ' rtn starts as the y position below the material block. Each StanderdTable call moves it
        ' down past the table just drawn.
        rtn = g_print.taoCurrentYadd(5)
        ReDim sa(-1)
        ReDim sb(-1)
        si = 1
        ho = ""
        For i As Integer = 0 To m_appstresslist.Length - 1
            st = m_appstresslist(i)
            ' StanderdStressTitle must run first, because it fills sa with the allowable loads
            ' that StanderdStressData prints.
            s = StanderdStressTitle(i, sa)
            ' The Select in StanderdStressData mixes StressType members with cast ColmStressType
            ' members, so it matches on numeric values shared by the two enums.
            head = StanderdStressData(CType(st, StressType), sa)
            ' StanderdStressTitle returns at least two line breaks even for cases it does not
            ' handle, so head alone decides whether this case gets a table.
            If head <> "" Then
                ho = zenteNix.taostring.ArabicToRoman(si) & ") "
                si += 1
            End If
            If s <> "" AndAlso head <> "" Then
                s = ho & s
                rtn = StanderdTable(s, rtn, head)
            End If
        Next
        ' ErrorMsg also refreshes the error entry for the column calculation, so printing the
        ' standard check re-evaluates every floor's failing columns.
        Call ErrorMsg()
        Call PenWidthPop()
        rtn = g_print.taoCurrentYadd(3)
        Return rtn
    End Function

    ''' <summary>
    ''' Fixed four-line legend. Every line, the last included, ends with CRLF.
    ''' </summary>
    Private Function StanderdCalcHanrei() As String
        Dim s As String
        s = "標準材料・断面で各階の組み合わせ軸力の最大軸力により検討する" & vbCrLf
        s &= "短期断面算定の K は、耐力壁による方向別の断面用最大軸力にて検討する(水平時柱軸力一覧表参照)" & vbCrLf
        s &= "短期断面算定のﾒﾘｺﾐは、耐力壁による方向別の金物算定用最大軸力にて検討する" & vbCrLf
        s &= "各検討項目でNG のある場合または応力が大きいもの、標準材料・断面以外のものは、個別検討する" & vbCrLf
        Return s
    End Function

    ''' <summary>
    ''' Builds the material block in two parts. First, per floor from the top, come the column
    ''' species, size, i, Z and the Fc, Fb and Fs base strengths. Then each floor's beam species
    ''' with Fm follows, the lowest floor labelled as 土台. A closing line states which rule m_dodaifm
    ''' selects.
    ''' </summary>
    Private Function StanderdMatrial() As String
        Dim s As String
        Dim t As String
        Dim nj As Integer
        Dim fc As Single
        Dim fm As Single
        Dim fs As Single
        s = "階標準樹種・断面　基準強度" & vbCrLf
        For i As Integer = g_totalkaisuu To m_minkai Step -1
            s &= i.ToString & "F：柱　"
            ' Species numbers are stored 1-based, while the g_clsjyusyu tables are read with a
            ' 0-based index.
            nj = m_standerddata(i - 1).material.clmjyusyu - 1
            s &= g_appdata.g_clsjyusyu.JyusyuName(nj)
            s &= "　" & m_standerddata(i - 1).material.b.ToString & " x " & m_standerddata(i - 1).material.d.ToString
            s &= "　i = " & m_standerddata(i - 1).material.i2.ToString("0.00") & " cm"
            fm = m_standerddata(i - 1).material.MaterialZ
            s &= "　Z = " & fm.ToString("0.0") & " cm^3"
            s &= vbCrLf
            ' Six spaces of padding place the strength line under the floor label.
            s &= zenteNix.taostring.RepeatString(" ", 6)
            fc = g_appdata.g_clsjyusyu.WoodFc(nj)
            t = "　Fc = " & fc.ToString("0.0") & " N/mm^2"
            ' fc is reused here to hold Fb, since only the printed text matters from this point
            ' on.
            fc = g_appdata.g_clsjyusyu.WoodFb(nj)
            t &= "　Fb = " & fc.ToString("0.0") & " N/mm^2"
            fs = g_appdata.g_clsjyusyu.WoodFs(nj)
            t &= "　Fs = " & fs.ToString("0.0") & " N/mm^2"
            s &= t & vbCrLf
        Next
        s &= vbCrLf
        For i As Integer = g_totalkaisuu To m_minkai Step -1
            nj = m_standerddata(i - 1).material.gerdjyusyu - 1
            If i > m_minkai Then
                s &= i.ToString & "F：梁　"
            Else
                s &= i.ToString & "F：土台　"
            End If
            s &= g_appdata.g_clsjyusyu.JyusyuName(nj)
            fm = g_appdata.g_clsjyusyu.WoodFm(nj)
            t = "　Fm = " & fm.ToString("0.0") & " N/mm^2"
            s &= t & vbCrLf
        Next
        s &= vbCrLf
        s &= "土台のめり込みの検討は、国交省告示H13-1024号第２項ロ表の"
        ' m_dodaifm = 1 prints (1); 0 or any other value prints (2).
        If m_dodaifm = 1 Then
            s &= "(1)による"
        Else
            s &= "(2)による"
        End If
        s &= vbCrLf
        Return s
    End Function

    ''' <summary>
    ''' pa receives the allowable axial loads (for MGP, the allowable bearing loads). For the
    ''' combined cases, bearing loads go to the throwaway ta so that pa keeps the axial ones.
    ''' </summary>
    Private Function StanderdStressTitle(index As Integer, ByRef pa() As String) As String
        '<pa>   string arrays for g+p ag/m2=pacm2 value
        Dim st As ColmStressType
        Dim title As String
        Dim s As String
        Dim t As String
        st = m_appstresslist(index)
        title = ""
        s = ""
        ' pa is recreated on every call with one entry per floor index, so loads from the previous
        ' case cannot carry over into this one.
        ReDim pa(m_kaisuu - m_minkai)
        Dim ta(m_kaisuu - m_minkai) As String
        ' Types without a Case leave title and s empty, and the function then returns two line
        ' breaks rather than an empty string.
        Select Case st
            Case ColmStressType.GP
                title = "長期荷重　G + P"
                s = StanderdFc(st, pa)
            Case ColmStressType.MGP
                title = "長期荷重　G + P　めり込み"
                s = StanderdFmPa(st, pa)
            Case ColmStressType.GPKX
                title = "短期荷重　G + P + K"
                s = StanderdFc(st, pa) & vbCrLf
                s &= StanderdFmPa(st, ta)
            Case ColmStressType.GPWM
                title = "短期荷重　G + P + W"
                s = StanderdFc(st, pa) & vbCrLf
                s &= StanderdFbFs(st)
            Case ColmStressType.GP7S
                title = "長期積雪荷重　G + P + fS"
                ' The stored percentage becomes a factor: 70 is printed as 0.70 in place of f.
                t = (g_appdata.g_snowlongvalue / 100).ToString("0.00")
                title = Replace(title, "f", t)
                s = StanderdFc(st, pa) & vbCrLf
                s &= StanderdFmPa(st, ta)
            Case ColmStressType.GPXS
                title = "短期荷重　G + P + fS + K"
                ' The short-term snow cases use g_snowshortvalue in place of g_snowlongvalue; a
                ' stored 50 is printed as 0.50.
                t = (g_appdata.g_snowshortvalue / 100).ToString("0.00")
                title = Replace(title, "f", t)
                s = StanderdFc(st, pa) & vbCrLf
                s &= StanderdFmPa(st, ta)
            Case ColmStressType.GPS
                title = "短期積雪荷重　G + P + S"
                s = StanderdFc(st, pa) & vbCrLf
                s &= StanderdFmPa(st, ta)
            Case ColmStressType.GPWMS
                title = "短期荷重　G + P + fS + W"
                t = (g_appdata.g_snowshortvalue / 100).ToString("0.00")
                title = Replace(title, "f", t)
                s = StanderdFc(st, pa) & vbCrLf
                s &= StanderdFbFs(st)
        End Select
        ' The title and the allowable-value text are separated by a blank line.
        t = title & vbCrLf & vbCrLf & s
        Return t
    End Function

    ''' <summary>
    ''' Maps each printable case to its row builder. A type that matches no Case returns an empty
    ''' string, which tells StanderdCalcOut to print no table for it.
    ''' </summary>
    Private Function StanderdStressData(st As StressType, pa() As String) As String
        Dim rtn As String
        rtn = ""
        Select Case st
            Case StressType.StressFc
                rtn = StanderdGP(pa)
            Case CType(ColmStressType.MGP, StressType)
                rtn = StanderdMGP()
            Case StressType.StressFs
                rtn = StanderdGPK(pa)
            Case CType(ColmStressType.GP7S, StressType)
                rtn = StanderdGP7S(pa)
            Case StressType.StressFt
                rtn = StanderdGPS(pa)
            Case CType(ColmStressType.GPXS, StressType)
                rtn = StanderdGPSK(pa)
            Case StressType.Young
                rtn = StanderdGPW(pa)
            Case CType(ColmStressType.GPWMS, StressType)
                rtn = StanderdGPSW(pa)
        End Select
        Return rtn
    End Function

    ''' <summary>
    ''' The rows, in order, are: axial force with column number, height, B, λ, allowable load and
    ''' judgement. Every row lists floors from the top down and ends with CRLF, except the judgement
    ''' row.
    ''' </summary>
    Private Function StanderdGP(pa() As String) As String
        Dim s As String
        Dim t As String
        Dim ratio As Single
        Dim nc As Integer
        nc = m_kaisuu - m_minkai
        s = ""
        t = StanderdStress(StressType.StressFc)
        s &= t
        s &= "柱高さ(m),"
        For kai As Integer = m_kaisuu To m_minkai Step -1
            ' heix is in m and is printed to three decimals.
            s &= m_standerddata(kai - m_minkai).heix.ToString("0.000")
            If kai > m_minkai Then s &= "," Else s &= vbCrLf
        Next
        s &= "柱 B(mm),"
        For kai As Integer = m_kaisuu To m_minkai Step -1
            s &= m_standerddata(kai - m_minkai).material.b.ToString("0")
            If kai > m_minkai Then s &= "," Else s &= vbCrLf
        Next
        s &= "λ,"
        For kai As Integer = m_kaisuu To m_minkai Step -1
            ' λ = height in cm / i2 in cm: 2.8 m and i2 = 3.03 cm give 280 / 3.03 = 92.4.
            ratio = m_standerddata(kai - m_minkai).heix * 100 / m_standerddata(kai - m_minkai).material.i2
            s &= ratio.ToString("0.0")
            If kai > m_minkai Then s &= "," Else s &= vbCrLf
        Next
        ' StanderdFc filled pa for this case before this function ran.
        t = StanderdPa(pa)
        s &= t
        t = StanderdJudge(StressType.StressFc, True)
        s &= t
        Return s
    End Function

    ''' <summary>
    ''' s holds CSV rows, and the field count of the first row sets the width: ww = 15 + 50 + 35 *
    ''' (fields - 1), so three floors give 170. A new page starts when the title, or the title plus
    ''' the whole table, would pass the printable height.
    ''' </summary>
    Private Function StanderdTable(title As String, pos As Single, s As String) As Single
        Dim str() As String
        Dim da() As String
        Dim num As Integer
        Dim w, z, ww, y20, p, p2, p3 As Single
        Dim k As Integer
        ' Each CRLF-separated line becomes one table row and each comma-separated field one cell,
        ' the first field being the row label.
        str = Split(s, vbCrLf)
        da = Split(str(0), ",")
        num = da.Length
        w = 15
        z = 35
        ww = w + 50 + z * (num - 1)
        y20 = pos
        p = g_print.Tao_TextHeight(title)
        p2 = y20 + p
        If p2 > g_print.tao_PrintableHeight Then
            g_print.TAO_EndPage()
            y20 = 3
        End If
        g_print.tao_CurrentY = y20
        ' Numbered titles such as "I) ..." start at 10, others at 25.
        If title.IndexOf(")") > 0 Then
            y20 = g_print.TAO_String(title, 10)
        Else
            y20 = g_print.TAO_String(title, 25)
        End If
        p = 8
        p2 = p / 2
        ' The room needed is (rows + 2) times the row height of 8, which covers the header row and
        ' one spare row. For example, six rows below a title ending at 200 need space down to 264.
        p3 = y20 + (str.Length + 2) * p
        If p3 > g_print.tao_PrintableHeight Then
            g_print.TAO_EndPage()
            y20 = 0
        End If
        ' pos keeps the table top, where the vertical rules drawn at the end start.
        pos = y20 + 5
        y20 = pos
        g_print.TAO_Line(w, y20, ww, y20, -1, TableLine)
        y20 += p
        g_print.TAO_Line(w, y20, ww, y20, -1, TableLine)
        ' Floor headers are centred in 35-wide columns: the first at 15 + 50 + 17.5 = 82.5, then
        ' 117.5 and so on, floors from the top down.
        p3 = w + 50 + z * 0.5
        For kai As Integer = m_kaisuu To m_minkai Step -1
            ' Text is drawn at y20 - p2, halfway between the two rules of the header row.
            g_print.TAO_String(kai.ToString & " F", p3, y20 - p2, StringAlignment.Center, StringAlignment.Center, 0, False)
            p3 += z
        Next
        For i As Integer = 0 To str.Length - 1
            da = Split(str(i), ",")
            y20 += p
            ' The row label is centred at 40, the middle of the 50-wide label column that runs
            ' from 15 to 65.
            p3 = w + 25
            For k = 0 To da.Length - 1
                If k = 0 Then
                    g_print.TAO_String(da(k), p3, y20 - p2, StringAlignment.Center, StringAlignment.Center, 0, False)
                    ' The first data cell is right-aligned at w + 80, five units inside the right
                    ' edge of the first floor column.
                    p3 += 25 + z - 5
                Else
                    g_print.TAO_String(da(k), p3, y20 - p2, StringAlignment.Far, StringAlignment.Center, 0, False)
                    p3 += z
                End If
            Next
            ' A rule under every row closes the row just drawn.
            g_print.TAO_Line(w, y20, ww, y20, -1, TableLine)
        Next

        ' Vertical rules start at 65 and step by 35, one at the left edge of each floor column.
        ' Each runs from the table top pos down to the last row.
        p3 = w + 50
        For kai As Integer = m_kaisuu To m_minkai Step -1
            g_print.TAO_Line(p3, pos, p3, y20, -1, TableLine)
            p3 += z
        Next

        y20 += 5
        g_print.tao_CurrentY = y20
        ' The print cursor ends up 5 below the returned value. StanderdCalcOut passes the returned
        ' value on as the next table's start.
        g_print.taoCurrentYadd(5)
        Return y20
    End Function

    ''' <summary>
    ''' One row with the largest force of type st on each floor, followed by the column number that
    ''' m_standermaxcno recorded for it.
    ''' </summary>
    Private Function StanderdStress(ByVal st As StressType) As String
        Dim rtn As String
        Dim s As String
        Dim t As String
        rtn = "Nmax(N),"
        For kai As Integer = m_kaisuu To m_minkai Step -1
            s = m_standerddata(kai - m_minkai).data(st).stressdata.ToString("0")
            t = m_standermaxcno(kai - 1, st).ToString
            s &= "(No." & t.ToString & ")"
            rtn &= s
            If kai > m_minkai Then rtn &= "," Else rtn &= vbCrLf
        Next
        Return rtn
    End Function

    ''' <summary>
    ''' Takes the larger of the X and Y forces, with ties going to X, and tags the cell &lt;X&gt; or
    ''' &lt;Y&gt;.
    ''' </summary>
    Private Function StanderdStress(ByVal stx As StressType, ByVal sty As StressType) As String
        Dim rtn As String
        Dim s As String
        Dim xv, yv, cno As Integer
        rtn = "Nmax(N),"
        For kai As Integer = m_kaisuu To m_minkai Step -1
            xv = m_standerddata(kai - m_minkai).data(stx).stressdata
            yv = m_standerddata(kai - m_minkai).data(sty).stressdata
            If xv >= yv Then
                s = xv.ToString("0")
                cno = CInt(m_standermaxcno(kai - 1, stx).ToString)
            Else
                s = yv.ToString("0")
                cno = CInt(m_standermaxcno(kai - 1, sty).ToString)
            End If
            s &= "(No." & cno.ToString & ")"
            If xv >= yv Then
                s &= "<X>"
            Else
                s &= "<Y>"
            End If
            rtn &= s
            If kai > m_minkai Then rtn &= "," Else rtn &= vbCrLf
        Next
        Return rtn
    End Function

    ''' <summary>
    ''' Per floor this builds the allowable stress text and fk. Through pa it also returns the
    ''' allowable axial load fk * A in N, indexed by floor minus m_minkai. Example: λ = 92.4 and fc
    ''' = 800 give (1.3 - 0.924) * 800 = 300.8, rounded down to 300; with A = 110.25 cm², pa holds
    ''' 33075.
    ''' </summary>
    Private Function StanderdFc(st As ColmStressType, ByRef pa() As String) As String
        Dim s As String
        Dim jy As Integer
        Dim fc, fk As Single
        Dim lami As Single
        Dim sts As StressTime
        sts = StressType2StressTime(st)
        Dim sa As String
        s = "　　許容圧縮応力度・許容座屈応力度" & vbCrLf
        For kai As Integer = m_kaisuu To m_minkai Step -1
            s &= "　　" & kai.ToString & "F:　fc = "
            jy = m_standerddata(kai - m_minkai).material.clmjyusyu - 1
            ' AllowFcSiki only supplies the text. The value used below comes from FcValue, which
            ' rounds down to whole units.
            s &= g_appdata.g_clsjyusyu.AllowFcSiki(jy, sts, False)

            fc = FcValue(jy, st)
            lami = m_standerddata(kai - 1).heix * 100 / m_standerddata(kai - 1).material.i2
            sa = "　fk = "
            ' Uses the same three-range formula as FkValue. It is written out here because this
            ' path also builds the printed working in sa.
            If lami <= 30 Then
                fk = fc
                sa &= "λ <= 30 ∴fk"
            ElseIf lami > 30 AndAlso lami <= 100 Then
                fk = (1.3F - 0.01F * lami) * fc
                sa &= "(1.3 - 0.01 * " & lami.ToString("0.0") & ") * " & fc.ToString
            Else
                fk = 3000 * fc / lami / lami
                sa &= "3000 * " & fc.ToString & " / " & lami.ToString("0.0") & "^2 "
            End If
            fk = zenteNix.taovalue.ToRoundDown(fk, 0)
            ' aa in cm² times fk in N/cm² gives the allowable load in N, stored as text without
            ' decimals.
            pa(kai - m_minkai) = (fk * m_standerddata(kai - m_minkai).material.aa).ToString("0")
            sa &= " = " & fk.ToString("0") & " N/cm2"
            s &= sa & vbCrLf
        Next
        Return s
    End Function

    ''' <summary>
    ''' Computes the same fk and the same pa loads as StanderdFc, but returns only the fk working
    ''' lines, without the heading or the fc formula text.
    ''' </summary>
    Private Function StanderdFkPa(st As StressType, ByRef pa() As String) As String
        Dim s As String
        Dim jy As Integer
        Dim fc, fk As Single
        Dim lami As Single
        Dim sa As String
        s = ""
        For kai As Integer = m_kaisuu To m_minkai Step -1
            jy = m_standerddata(kai - m_minkai).material.clmjyusyu - 1
            ' FcValue takes a ColmStressType, so the StressType argument is cast back to it.
            fc = FcValue(jy, CType(st, ColmStressType))
            lami = m_standerddata(kai - 1).heix * 100 / m_standerddata(kai - 1).material.i2
            If lami <= 30 Then
                fk = fc
                sa = "λ <= 30 ∴fk"
            ElseIf lami > 30 AndAlso lami <= 100 Then
                fk = (1.3F - 0.01F * lami) * fc
                sa = "(1.3 - 0.01 * " & lami.ToString("0.0") & ") * " & fc.ToString
            Else
                fk = 3000 * fc / lami / lami
                sa = "3000 * " & fc.ToString & " / " & lami.ToString("0.0") & "^2 "
            End If
            fk = zenteNix.taovalue.ToRoundDown(fk, 0)
            pa(kai - m_minkai) = (fk * m_standerddata(kai - m_minkai).material.aa).ToString("0")
            sa &= " = " & fk.ToString("0") & " N/cm2"
            s &= sa & vbCrLf
        Next
        Return s
    End Function

    ''' <summary>
    ''' The lowest floor bears on the sill and uses the sill rule m_dodaifm; the others use the beam
    ''' rule m_gerdfm. With tenon deduction (type 0) the bearing area is am, otherwise the full aa.
    ''' </summary>
    Private Function StanderdFmPa(ByVal st As ColmStressType, ByRef pa() As String) As String
        Dim rtn As String
        Dim s As String
        Dim jy As Integer
        Dim dodai As Integer
        Dim fm As Single
        Dim ind As Integer
        rtn = "　　許容めり込み応力度" & vbCrLf
        Dim sts As StressTime
        sts = StressType2StressTime(st)
        Dim hozon As Integer
        hozon = m_hozotype
        ' The clearance note is added once, before the per-floor lines, and only when the tenon is
        ' not deducted.
        If hozon = 1 Then rtn &= "　　ほぞ先端とほぞ穴底面とのクリアランスを極めて小さく加工し控除しない" & vbCrLf & vbCrLf
        For kai As Integer = m_kaisuu To m_minkai Step -1
            ' The bearing check uses the receiving member's species, gerdjyusyu, not the column
            ' species.
            jy = m_standerddata(kai - m_minkai).material.gerdjyusyu - 1
            If kai = m_minkai Then
                dodai = m_dodaifm
            Else
                dodai = m_gerdfm
            End If
            fm = FmValue(jy, CType(st, StressType), dodai)
            ind = kai - m_minkai
            If hozon = 0 Then
                ' Both branches store fm * area in N as text without decimals; for example, fm =
                ' 240 on am = 83.25 gives 19980.
                pa(ind) = (fm * m_standerddata(ind).material.am).ToString("0")
            Else
                pa(ind) = (fm * m_standerddata(ind).material.aa).ToString("0")
            End If
            s = "　　" & kai.ToString & "F:　fm = "
            s &= g_appdata.g_clsjyusyu.AllowFmSiki(jy, sts, dodai, False)
            rtn &= s & vbCrLf
        Next
        Return rtn
    End Function

    ''' <summary>
    ''' Lists the allowable bending working and then the allowable shear working for each floor from
    ''' the top. For GPWM it adds the wind pressure line.
    ''' </summary>
    Private Function StanderdFbFs(st As ColmStressType) As String
        Dim s As String
        Dim jy As Integer
        Dim d As Single
        Dim t As String
        Dim sts As StressTime
        s = "　　許容曲げ応力度" & vbCrLf
        sts = StressType2StressTime(st)
        For kai As Integer = m_kaisuu To m_minkai Step -1
            jy = m_standerddata(kai - m_minkai).material.clmjyusyu - 1
            d = m_standerddata(kai - m_minkai).material.d
            t = "　　" & kai.ToString & "F:　fb = "
            ' d is passed because the allowable bending stress depends on the member depth.
            t &= g_appdata.g_clsjyusyu.AllowFbSiki(jy, sts, d, 0, False)
            s &= t & vbCrLf
        Next
        s &= vbCrLf
        s &= "　　許容せん断応力度" & vbCrLf
        For kai As Integer = m_kaisuu To m_minkai Step -1
            jy = m_standerddata(kai - m_minkai).material.clmjyusyu - 1
            t = "　　" & kai.ToString & "F:　fs = "
            t &= g_appdata.g_clsjyusyu.AllowFsSiki(jy, sts, False)
            s &= t & vbCrLf
        Next
        ' Only the note about the increase is added here; q is used as MeWindQ returns it.
        If st = ColmStressType.GPWM Then
            t = "　　速度圧 q = " & m_windq.ToString("0") & " N/m^2"
            ' Only rank 2 adds the 1.2 note; any other rank prints q on its own.
            If g_appdata.g_rankwind = 2 Then
                t &= "　(耐風等級 2 ：割増率 = 1.2)"
            End If
            s &= vbCrLf
            s &= t & vbCrLf
        End If
        Return s
    End Function

    ''' <summary>
    ''' Copies the loads that StanderdFc left in pa, top floor first.
    ''' </summary>
    Private Function StanderdPa(pa() As String) As String
        Dim rtn As String
        rtn = "許容軸力(N),"
        For kai As Integer = m_kaisuu To m_minkai Step -1
            rtn &= pa(kai - m_minkai)
            If kai > m_minkai Then rtn &= "," Else rtn &= vbCrLf
        Next
        Return rtn
    End Function

    ''' <summary>
    ''' Only a ratio above 1 is NG. With last set, the final cell gets no line break, so the table
    ''' string does not end in an empty row.
    ''' </summary>
    Private Function StanderdJudge(st As StressType, last As Boolean) As String
        Dim rtn As String
        Dim ratio As Single
        Dim t As String
        rtn = "判定,"
        For kai As Integer = m_kaisuu To m_minkai Step -1
            ratio = m_standerddata(kai - m_minkai).data(st).ratio
            If ratio > 1 Then
                t = "NG"
            Else
                t = "OK"
            End If
            rtn &= t
            If kai > m_minkai Then rtn &= "," Else If Not last Then rtn &= vbCrLf
        Next
        Return rtn
    End Function

    ''' <summary>
    ''' One row with the bearing axial force of st on each floor and its column number. No X or Y
    ''' tag is added.
    ''' </summary>
    Private Function StanderdMerikomi(st As StressType) As String
        Dim rtn As String
        Dim xv, cno As Integer
        Dim s As String
        rtn = "めり込み軸力(N),"
        For kai As Integer = m_kaisuu To m_minkai Step -1
            xv = m_standerddata(kai - m_minkai).data(st).stressdata
            cno = CInt(m_standermaxcno(kai - 1, st).ToString)
            s = xv.ToString("0")
            s &= "(No." & cno.ToString & ")"
            rtn &= s
            If kai > m_minkai Then rtn &= "," Else rtn &= vbCrLf
        Next
        Return rtn
    End Function

    ''' <summary>
    ''' Takes the larger of the two directions per floor, X on ties, as StanderdStress does, but
    ''' adds no &lt;X&gt; or &lt;Y&gt; tag.
    ''' </summary>
    Private Function StanderdMerikomi(stx As StressType, sty As StressType) As String
        Dim rtn As String
        Dim xvalue, yvalue, cno As Integer
        Dim s As String
        rtn = "めり込み軸力(N),"
        For kai As Integer = m_kaisuu To m_minkai Step -1
            xvalue = m_standerddata(kai - m_minkai).data(stx).stressdata
            yvalue = m_standerddata(kai - m_minkai).data(sty).stressdata
            If xvalue >= yvalue Then
                s = xvalue.ToString("0")
                cno = CInt(m_standermaxcno(kai - 1, stx).ToString)
            Else
                s = yvalue.ToString("0")
                cno = CInt(m_standermaxcno(kai - 1, sty).ToString)
            End If
            s &= "(No." & cno.ToString & ")"
            rtn &= s
            If kai > m_minkai Then rtn &= "," Else rtn &= vbCrLf
        Next
        Return rtn
    End Function

    ''' <summary>
    ''' Allowable bearing load is fm * am in N. jy2 switches to the sill rule on the lowest floor.
    ''' </summary>
    Private Function StanderdMerikomiLoad(st As StressType) As String
        Dim rtn As String
        Dim jy, jy2 As Integer
        Dim fm As Single
        Dim ii As Integer
        Dim t As String
        rtn = "めり込み許容荷重(N),"
        jy2 = 0
        For kai As Integer = m_kaisuu To m_minkai Step -1
            jy = m_standerddata(kai - m_minkai).material.gerdjyusyu
            jy -= 1
            ' The loop runs from the top down, so jy2 becomes 1 only on the last pass, the lowest
            ' floor.
            If kai = m_minkai Then
                jy2 = 1
            End If
            fm = FmValue(jy, st, jy2)
            ' CInt rounds to the nearest whole N, with exact halves going to even; for example,
            ' 240 * 83.25 = 19980.
            ii = CInt(fm * m_standerddata(kai - m_minkai).material.am)
            t = ii.ToString("0")
            rtn &= t
            If kai > m_minkai Then rtn &= "," Else rtn &= vbCrLf
        Next
        Return rtn
    End Function

    ''' <summary>
    ''' The widths and column numbers come from StanderdDataSet and belong to the widest standard
    ''' span on each floor.
    ''' </summary>
    Private Function StanderdWindWidth() As String
        Dim s As String
        Dim w As Single
        Dim cno As Integer
        Dim t As String
        s = "負担巾(m),"
        For kai As Integer = m_kaisuu To m_minkai Step -1
            w = m_windwidth(kai - m_minkai)
            cno = m_windcno(kai - m_minkai)
            t = w.ToString("0.000")
            t &= "(No." & cno.ToString & ")"
            s &= t
            If kai > m_minkai Then s &= "," Else s &= vbCrLf
        Next
        Return s
    End Function

    ''' <summary>
    ''' Prints the formula 0.8*kz+0.2 as text, with kz to two places, rather than its value. It is
    ''' the same factor ColmWindMoment applies.
    ''' </summary>
    Private Function StanderdWindKz() As String
        Dim s As String
        Dim w As Single
        Dim t As String
        s = "壁面 kz,"
        For kai As Integer = m_kaisuu To m_minkai Step -1
            w = g_appdata.g_clswind.KaiKz(kai)
            t = "0.8*" & w.ToString("0.00") & "+0.2"
            s &= t
            If kai > m_minkai Then s &= "," Else s &= vbCrLf
        Next
        Return s
    End Function

    Private Function StanderdMoment() As String
        Dim s As String
        Dim m As Integer
        Dim t As String
        s = "Mmax(N・cm),"
        For kai As Integer = m_kaisuu To m_minkai Step -1
            ' moment has already been rounded by To45Adust, so CInt only changes the type.
            m = CInt(m_standerddata(kai - m_minkai).moment)
            t = m.ToString("0")
            s &= t
            If kai > m_minkai Then s &= "," Else s &= vbCrLf
        Next
        Return s
    End Function

    Private Function StanderdShear() As String
        Dim s As String
        Dim m As Integer
        Dim cno As Integer
        Dim t As String
        s = "Qmax(N),"
        For kai As Integer = m_kaisuu To m_minkai Step -1
            m = m_standerddata(kai - m_minkai).shear
            ' Shear is labelled with m_windcno because moment, shear and width all come from the
            ' same widest-span column.
            cno = m_windcno(kai - m_minkai)
            t = m.ToString("0")
            t &= "(No." & cno.ToString & ")"
            s &= t
            If kai > m_minkai Then s &= "," Else s &= vbCrLf
        Next
        Return s
    End Function

    ''' <summary>
    ''' NG when either ratio exceeds 1.
    ''' </summary>
    Private Function StanderdJudge(st1 As StressType, st2 As StressType, last As Boolean) As String
        Dim rtn As String
        Dim ratio1, ratio2 As Single
        Dim t As String
        rtn = "判定,"
        For kai As Integer = m_kaisuu To m_minkai Step -1
            ratio1 = m_standerddata(kai - m_minkai).data(st1).ratio
            ratio2 = m_standerddata(kai - m_minkai).data(st2).ratio
            If ratio1 > 1 OrElse ratio2 > 1 Then
                t = "NG"
            Else
                t = "OK"
            End If
            rtn &= t
            If kai > m_minkai Then rtn &= "," Else If Not last Then rtn &= vbCrLf
        Next
        Return rtn
    End Function

    ''' <summary>
    ''' Rows for the MGP case: tenon size, effective area, bearing force, allowable bearing load and
    ''' judgement.
    ''' </summary>
    Private Function StanderdMGP() As String
        Dim rtn As String
        Dim t As String
        Dim st As StressType
        Dim hozon As String
        rtn = "ほぞ(mm),"
        For kai As Integer = m_kaisuu To m_minkai Step -1
            ' With type 1 the tenon cell shows dashes, but the Ae row below still prints am.
            If m_hozotype = 0 Then
                t = m_standerddata(kai - m_minkai).material.hb.ToString & "x" & m_standerddata(kai - m_minkai).material.hd.ToString
            Else
                t = "---"
            End If
            rtn &= t
            If kai > m_minkai Then rtn &= "," Else rtn &= vbCrLf
        Next
        rtn &= "Ae(cm^2),"
        For kai As Integer = m_kaisuu To m_minkai Step -1
            ' Once StanderdHozoReSet has applied type 1, hb and hd are 0, so am equals ukeb * d /
            ' 100, which equals aa when ukeb = b.
            t = m_standerddata(kai - m_minkai).material.am.ToString("0.00")
            rtn &= t
            If kai > m_minkai Then rtn &= "," Else rtn &= vbCrLf
        Next
        st = CType(ColmStressType.MGP, StressType)
        t = StanderdMerikomi(st)
        rtn &= t
        t = StanderdMerikomiLoad(st)
        rtn &= t
        hozon = StanderdJudge(CType(ColmStressType.MGP, StressType), True)
        rtn &= hozon
        Return rtn
    End Function

    ''' <summary>
    ''' Two blocks in one table: the axial K check over X and Y, then the bearing check over MGPKX
    ''' and MGPKY.
    ''' </summary>
    Private Function StanderdGPK(pa() As String) As String
        Dim rtn As String
        Dim s As String
        Dim nc As Integer
        Dim st As StressType
        Dim st2 As StressType
        nc = m_kaisuu - m_minkai
        st = StressType.StressFs
        st2 = StressType.StressFm
        rtn = StanderdStress(st, st2)
        s = StanderdPa(pa)
        rtn &= s
        s = StanderdJudge(st, st2, False)
        rtn &= s
        st = CType(ColmStressType.MGPKX, StressType)
        st2 = CType(ColmStressType.MGPKY, StressType)
        s = StanderdMerikomi(st, st2)
        rtn &= s
        ' Only MGPKX is passed for the allowable bearing row, so both directions are shown against
        ' the value of that one case.
        s = StanderdMerikomiLoad(CType(ColmStressType.MGPKX, StressType))
        rtn &= s
        s = StanderdJudge(CType(ColmStressType.MGPKX, StressType), CType(ColmStressType.MGPKY, StressType), True)
        rtn &= s
        Return rtn
    End Function

    ''' <summary>
    ''' Snow table: the axial check on the StressFt slot, then the MGPS bearing rows.
    ''' </summary>
    Private Function StanderdGPS(pa() As String) As String
        Dim rtn As String
        Dim s As String
        Dim nc As Integer
        Dim st As StressType
        nc = m_kaisuu - m_minkai
        st = StressType.StressFt
        rtn = StanderdStress(st)
        s = StanderdPa(pa)
        rtn &= s
        s = StanderdJudge(st, False)
        rtn &= s
        st = CType(ColmStressType.MGPS, StressType)
        s = StanderdMerikomi(st)
        rtn &= s
        s = StanderdMerikomiLoad(st)
        rtn &= s
        s = StanderdJudge(st, True)
        rtn &= s
        Return rtn
    End Function

    Private Function StanderdGPW(pa() As String) As String
        Dim rtn As String
        Dim s As String
        Dim nc As Integer
        nc = m_kaisuu - m_minkai
        ' The axial row reuses the StressFc slot, the same one the G + P table shows. Wind width,
        ' kz, moment and shear rows follow.
        rtn = StanderdStress(StressType.StressFc)
        s = StanderdWindWidth()
        rtn &= s
        s = StanderdWindKz()
        rtn &= s
        s = StanderdMoment()
        rtn &= s
        s = StanderdShear()
        rtn &= s
        s = StanderdPa(pa)
        rtn &= s
        s = StanderdAllowMoment(StressType.Young)
        rtn &= s
        s = StanderdAllowShear(StressType.Young)
        rtn &= s
        ' Judged on the bending slot Young together with the GPWQ shear slot.
        s = StanderdJudge(StressType.Young, CType(ColmStressType.GPWQ, StressType), True)
        rtn &= s
        Return rtn
    End Function

    ''' <summary>
    ''' Same layout as StanderdGPS, for the long-term snow cases GP7S and MGP7S.
    ''' </summary>
    Private Function StanderdGP7S(pa() As String) As String
        Dim rtn As String
        Dim s As String
        Dim nc As Integer
        Dim st As StressType
        nc = m_kaisuu - m_minkai
        st = CType(ColmStressType.GP7S, StressType)
        rtn = StanderdStress(st)
        s = StanderdPa(pa)
        rtn &= s
        s = StanderdJudge(st, False)
        rtn &= s
        st = CType(ColmStressType.MGP7S, StressType)
        s = StanderdMerikomi(st)
        rtn &= s
        s = StanderdMerikomiLoad(st)
        rtn &= s
        s = StanderdJudge(st, True)
        rtn &= s
        Return rtn
    End Function

    ''' <summary>
    ''' Rows for axial force, wind moment and shear, and allowable values, with a judgement taken
    ''' from the GPWMS slot alone.
    ''' </summary>
    Private Function StanderdGPSW(pa() As String) As String
        Dim rtn As String
        Dim s As String
        Dim st As StressType
        Dim nc As Integer
        nc = m_kaisuu - m_minkai
        st = CType(ColmStressType.GPWMS, StressType)
        rtn = StanderdStress(st)
        s = StanderdMoment()
        rtn &= s
        s = StanderdShear()
        rtn &= s
        s = StanderdPa(pa)
        rtn &= s
        s = StanderdAllowMoment(st)
        rtn &= s
        s = StanderdAllowShear(st)
        rtn &= s
        s = StanderdJudge(st, True)
        rtn &= s
        Return rtn
    End Function

    ''' <summary>
    ''' Z = aa * b / 60 = b² * d / 6000 cm³ with b and d in mm; a 105 mm square column gives 110.25
    ''' * 105 / 60 = 192.9 cm³. Ma = Z * fb in N·cm.
    ''' </summary>
    Private Function StanderdAllowMoment(st As StressType) As String
        Dim rtn As String
        Dim fb, lami As Single
        Dim fm As Single
        Dim ma As Single
        Dim siki As String
        rtn = "許容曲げモーメント(N・cm),"
        For kai As Integer = m_kaisuu To m_minkai Step -1
            siki = ""
            fb = FbValue(m_standerddata(kai - m_minkai).material.clmjyusyu - 1, CType(st, ColmStressType), m_standerddata(kai - m_minkai).material.d, lami, siki)
            fm = m_standerddata(kai - m_minkai).material.aa * m_standerddata(kai - m_minkai).material.b / 60
            ma = fm * fb
            rtn &= ma.ToString("0")
            If kai > m_minkai Then rtn &= "," Else rtn &= vbCrLf
        Next
        Return rtn
    End Function

    ''' <summary>
    ''' Qa = fs * A / 1.5, where 1.5 is the peak-to-mean shear stress ratio of a rectangle. fs = 180
    ''' N/cm² and A = 110.25 cm² give 13230 N.
    ''' </summary>
    Private Function StanderdAllowShear(st As StressType) As String
        Dim rtn As String
        Dim fs As Single
        Dim fq As Single
        Dim siki As String
        rtn = "許容せん断力(N),"
        For kai As Integer = m_kaisuu To m_minkai Step -1
            siki = ""
            fs = FsValue(m_standerddata(kai - m_minkai).material.clmjyusyu - 1, st, siki)
            fq = CSng(fs * m_standerddata(kai - m_minkai).material.aa / 1.5)
            rtn &= fq.ToString("0")
            If kai > m_minkai Then rtn &= "," Else rtn &= vbCrLf
        Next
        Return rtn
    End Function

    ''' <summary>
    ''' Snow plus K: axial check over GPXS and GPYS, then bearing check over MGPKXS and MGPKYS. The
    ''' allowable bearing row is taken from MGPKXS.
    ''' </summary>
    Private Function StanderdGPSK(pa() As String) As String
        Dim rtn As String
        Dim s As String
        Dim st As StressType
        Dim st2 As StressType
        st = CType(ColmStressType.GPXS, StressType)
        st2 = CType(ColmStressType.GPYS, StressType)
        rtn = StanderdStress(st, st2)
        s = StanderdPa(pa)
        rtn &= s
        s = StanderdJudge(st, st2, False)
        rtn &= s
        st = CType(ColmStressType.MGPKXS, StressType)
        st2 = CType(ColmStressType.MGPKYS, StressType)
        s = StanderdMerikomi(st, st2)
        rtn &= s
        s = StanderdMerikomiLoad(st)
        rtn &= s

        s = StanderdJudge(CType(ColmStressType.MGPKXS, StressType), CType(ColmStressType.MGPKYS, StressType), True)
        rtn &= s
        Return rtn
    End Function

    ''' <summary>
    ''' Loads the default column, beam and sill species and the default sizes. It then derives the
    ''' default areas, radius of gyration and section modulus into m_aa, m_ae, m_ii and m_z.
    ''' </summary>
    Private Sub MaterialSet()

        m_genewood = g_appdata.g_clsjyusyu.WoodBuiTypeData(WoodBuiNo.Bui_Hasira)
        m_geneclmb = g_appdata.g_clsjyusyu.ColmB()
        m_genejyusyuc = m_genewood.Wood

        Dim wt As WoodBuiType
        wt = g_appdata.g_clsjyusyu.WoodBuiTypeData(WoodBuiNo.Bui_Hari)
        m_genejyusyug = wt.Wood
        wt = g_appdata.g_clsjyusyu.WoodBuiTypeData(WoodBuiNo.Bui_Dodai)
        m_genedodai = wt.Wood

        m_genehozob = g_appdata.g_hozob
        m_genehozod = g_appdata.g_hozod
        m_zakutuhei = g_appdata.g_zakutuhei
        If m_zakutuhei = 1 Then
            m_gerdhei = g_appdata.g_colmgh
        Else
            m_gerdhei = 0
        End If
        ' m_hozotype must be set before HozoAreaCalc, which reads it to decide whether the tenon
        ' is deducted.
        m_hozotype = g_appdata.g_merikomi
        Call HozoAreaCalc()
        m_ii = CSng(m_geneclmb / 10 / Math.Sqrt(12))
        m_z = m_aa * m_geneclmb / 60
        m_z = zenteNix.taovalue.ToRoundDown(m_z, 1)
    End Sub

    ''' <summary>
    ''' This setter, like those of DodaiMerikomi and FmStress, accepts only 0 or 1 and ignores any
    ''' other value. No result is recalculated when it changes.
    ''' </summary>
    Friend Property GerdMerikomi As Integer
        Get
            Return m_gerdfm
        End Get
        Set(value As Integer)
            If value = 0 OrElse value = 1 Then m_gerdfm = value
        End Set
    End Property

    ''' <summary>
    ''' Read by FmValue and FmValueSiki whenever the sill rule is requested.
    ''' </summary>
    Friend Property DodaiMerikomi As Integer
        Get
            Return m_dodaifm
        End Get
        Set(value As Integer)
            If value = 0 OrElse value = 1 Then m_dodaifm = value
        End Set
    End Property

    Friend Property FmStress As Integer
        Get
            Return m_fmstress
        End Get
        Set(value As Integer)
            If value = 0 OrElse value = 1 Then m_fmstress = value
        End Set
    End Property

    ''' <summary>
    ''' Any value is accepted without a range check.
    ''' </summary>
    Friend Property RegRatio As Single
        Get
            Return m_regratio
        End Get
        Set(value As Single)
            m_regratio = value
        End Set
    End Property

    ''' <summary>
    ''' For b = 105 and a 30 x 90 tenon, m_aa = 110.25 and m_ae = 110.25 - 27.00 = 83.25 cm². With
    ''' type 1 the tenon sizes are zeroed and m_ae equals m_aa.
    ''' </summary>
    Private Sub HozoAreaCalc()
        m_aa = m_geneclmb * m_geneclmb / 100
        If m_hozotype = 0 Then
            m_genehozob = g_appdata.g_hozob
            m_genehozod = g_appdata.g_hozod
            m_ae = m_aa - (m_genehozob * m_genehozod / 100)
        Else
            m_genehozob = 0
            m_genehozod = 0
            m_ae = m_aa
        End If
    End Sub

    ''' <summary>
    ''' Indexed by floor number, not by floor index.
    ''' </summary>
    Default Friend Property StanderdKaiData(kaino As Integer) As ColmCalcdata
        Get
            ' ColmCalcdata is a structure, so the getter returns a copy. The copy shares the data
            ' array object, but every other field changes only through the setter.
            Return m_standerddata(kaino - m_minkai)
        End Get
        Set(value As ColmCalcdata)
            m_standerddata(kaino - m_minkai) = value
        End Set
    End Property

    ''' <summary>
    ''' A material is taken only when aa * ukeb and clmjyusyu * gerdjyusyu are both positive.
    ''' Otherwise it is ignored without error and StanderdChange keeps its value. ukeb stays 0 until
    ''' SecCalc runs, so a material that has not been through SecCalc is rejected.
    ''' </summary>
    Friend Property StanderdKaiMaterial(kaino As Integer) As ColmMaterial
        Get
            Return m_standerddata(kaino - m_minkai).material
        End Get
        Set(value As ColmMaterial)
            If value.aa * value.ukeb > 0 Then
                If value.clmjyusyu * value.gerdjyusyu > 0 Then
                    m_standerddata(kaino - m_minkai).material = value
                    m_standerdChange = True
                End If
            End If
        End Set
    End Property

    Friend ReadOnly Property StanderdChange As Boolean
        Get
            Return m_standerdChange
        End Get
    End Property

    ''' <summary>
    ''' Builds the material text block that ColmCalcAns prints above a column's working. It covers
    ''' species, size, receiving species, areas, i, Z for columns with a wind width, the buckling
    ''' length and λ.
    ''' </summary>
    Public Function MaterialData(colmdata As ColmCalcdata) As String
        Dim mtr As ColmMaterial
        Dim s As String
        Dim t As Single
        Dim side As Single
        mtr = colmdata.material
        s = "樹種　　　　　　　　　 ：" & g_appdata.g_clsjyusyu.JyusyuName(mtr.clmjyusyu - 1)
        s &= "　" & mtr.b.ToString & " x " & mtr.d.ToString & vbCrLf
        s &= "受材　　　　　　　　　 ：" & g_appdata.g_clsjyusyu.JyusyuName(mtr.gerdjyusyu - 1) & vbCrLf
        s &= "断面積　　　　　　　 A = " & mtr.aa.ToString("0.00") & "cm^2" & vbCrLf
        s &= "ほぞ控除有効断面積　Ae = "
        ' With tenon deduction, the Ae line shows b x ukeb when the two differ and aa otherwise,
        ' then subtracts the tenon. Without a tenon it notes that nothing is deducted.
        If m_hozotype = 0 Then
            If mtr.b <> mtr.ukeb Then
                s &= (mtr.b / 10).ToString("0.0") & " * " & (mtr.ukeb / 10).ToString("0.0")
            Else
                s &= mtr.aa.ToString("0.00")
            End If
            If mtr.hb > 0 AndAlso mtr.hd > 0 Then
                s &= " - "
                s &= (mtr.hb / 10).ToString("0.0") & " x " & (mtr.hd / 10).ToString("0.0") & " = "
                s &= mtr.am.ToString("0.00") & " cm^2"
            Else
                s &= " cm^2 (控除なし)"
            End If
        Else
            s &= mtr.aa.ToString("0.00") & " cm^2 (控除なし)"
        End If
        s &= vbCrLf
        s &= "断面2次半径　　　　  i = " & mtr.i2.ToString("0.00") & "cm" & vbCrLf
        ' Z is shown only for columns with a wind width, because only those get a bending check.
        If colmdata.width > 0 Then
            t = mtr.MaterialZ
            s &= "断面係数　　　　　 　Z = " & t.ToString("0.0") & "cm^3" & vbCrLf
        End If

        ' This is the same length ColmOneCalc checks, so the printed λ matches the λ behind the
        ' ratios.
        side = Math.Max(colmdata.heix * 100, colmdata.heiy * 100)
        s &= "柱高さ　　　　　 　 lk = " & side.ToString("0.0")
        If mtr.gerdhei > 0 Then
            s &= " - " & (mtr.gerdhei / 10).ToString()
            side -= mtr.gerdhei / 10
            s &= " = " & side.ToString("0.0")
        End If
        s &= " cm" & vbCrLf
        t = side / mtr.i2
        s &= "細長比　　　　　　　λ = " & side.ToString("0.0") & " / " & mtr.i2.ToString("0.00") & " = " & t.ToString("0.0") & vbCrLf
        Return s
    End Function

    ''' <summary>
    ''' Reads seven fields. ukeb is not read, so SecCalc sets it to b.
    ''' </summary>
    Friend Function MaterialData(s As String) As ColmMaterial
        Dim da() As String
        Dim mtr As ColmMaterial
        ' Fewer than seven fields raise IndexOutOfRangeException, and a non-numeric field makes
        ' CSng or CInt raise InvalidCastException.
        da = Split(s, ",")
        mtr.b = CSng(da(0))
        mtr.d = CSng(da(1))
        mtr.clmjyusyu = CInt(da(2))
        mtr.gerdhei = CSng(da(3))
        mtr.gerdjyusyu = CInt(da(4))
        mtr.hb = CSng(da(5))
        mtr.hd = CSng(da(6))
        Call mtr.SecCalc()
        Return mtr
    End Function

    ''' <summary>
    ''' Reads per-floor standard materials from section COLUMKAIMATERIAL of the project data file,
    ''' with key "&lt;floor&gt;F". Floors without a value keep their current material, and an empty
    ''' file name changes nothing.
    ''' </summary>
    Private Sub StanderdCustomSet()
        Dim fname As String
        Dim secname As String
        Dim s As String
        Dim keyname As String
        Dim m As ColmMaterial
        fname = g_appdata.g_datafile
        If fname = "" Then Exit Sub
        Dim inidata As clsIniProf
        inidata = New clsIniProf(fname)
        secname = "COLUMKAIMATERIAL"
        For kai As Integer = m_minkai To m_kaisuu
            keyname = kai.ToString & "F"
            s = inidata(secname, keyname)
            If s <> "" Then
                m = MaterialData(s)
                m_standerddata(kai - m_minkai).material = m
            End If
        Next
        inidata.Dispose()
    End Sub

    ''' <summary>
    ''' Serialises each floor's standard material with ListData and hands the array to
    ''' g_appdata.g_colmstanderd, where StanderdMaterialSet reads it back. Returns the lines joined
    ''' by CRLF, plus a final CRLF.
    ''' </summary>
    Friend Function StanderdMaterialSave() As String
        Dim s As String
        Dim da() As String
        Dim rtn As String
        ReDim da(m_kaisuu - 1)
        For kai As Integer = m_minkai To m_kaisuu
            s = m_standerddata(kai - m_minkai).material.ListData
            da(kai - 1) = s
        Next
        rtn = Join(da, vbCrLf)
        g_appdata.g_colmstanderd = da
        Return rtn & vbCrLf
    End Function

    ''' <summary>
    ''' Entry i of g_colmstanderd is floor index i. SecCalc is needed because ListData carries no
    ''' areas.
    ''' </summary>
    Private Sub StanderdMaterialSet()
        Dim mtr As ColmMaterial
        ' m_sdata refers to the same array as g_colmstanderd. The ReDim below replaces only this
        ' field, not the stored array.
        m_sdata = g_appdata.g_colmstanderd
        For i As Integer = 0 To m_sdata.Length - 1
            mtr = ListData2Material(m_sdata(i))
            ' A line with zero b, column species or beam species ends the load. m_sdata is
            ' emptied, so the next StanderdDataSet generates defaults, while floors already loaded
            ' in this pass keep their materials.
            If mtr.b * mtr.clmjyusyu * mtr.gerdjyusyu = 0 Then
                ReDim m_sdata(-1)
                Exit For
            End If
            mtr.SecCalc()
            m_standerddata(i).material = mtr
        Next
    End Sub

    ''' <summary>
    ''' Every floor gets the same square section with ukeb = b. The loop runs downwards, so only the
    ''' last pass (the lowest floor) switches gerdjyusyu to the sill species. mi is a structure and
    ''' each assignment copies it, so upper floors keep the beam species.
    ''' </summary>
    Private Sub StanderdNewMaterial()
        Dim mi As ColmMaterial
        Dim wti As WoodBuiType
        m_genewood = g_appdata.g_clsjyusyu.WoodBuiTypeData(WoodBuiNo.Bui_Hasira)
        m_geneclmb = g_appdata.g_clsjyusyu.ColmB()
        m_genejyusyuc = m_genewood.Wood

        wti = g_appdata.g_clsjyusyu.WoodBuiTypeData(WoodBuiNo.Bui_Hari)
        m_genejyusyug = wti.Wood
        wti = g_appdata.g_clsjyusyu.WoodBuiTypeData(WoodBuiNo.Bui_Dodai)
        m_genedodai = wti.Wood
        mi.b = g_appdata.g_clsjyusyu.ColmB()
        mi.d = mi.b
        mi.clmjyusyu = m_genejyusyuc
        mi.gerdjyusyu = m_genejyusyug
        m_genehozob = g_appdata.g_hozob
        m_genehozod = g_appdata.g_hozod
        mi.hb = m_genehozob
        mi.hd = m_genehozod
        m_zakutuhei = g_appdata.g_zakutuhei
        If m_zakutuhei = 1 Then
            m_gerdhei = g_appdata.g_colmgh
        Else
            m_gerdhei = 0
        End If
        mi.gerdhei = m_gerdhei
        mi.ukeb = mi.b
        ' SecCalc runs once before the loop, so every floor gets the same aa, am and i2; only
        ' gerdjyusyu differs on the lowest floor.
        mi.SecCalc()
        ReDim m_standerddata(m_kaisuu - 1)
        For kai As Integer = m_kaisuu To m_minkai Step -1
            If kai = m_minkai Then
                mi.gerdjyusyu = m_genedodai
            End If
            m_standerddata(kai - m_minkai).material = mi
        Next
    End Sub

    ''' <summary>
    ''' The array element is passed ByRef, so ColmOneCalc writes its ratios straight into
    ''' m_standerddata.
    ''' </summary>
    Friend Function StanderdKaiCalc(kaino As Integer) As Single
        ColmOneCalc(kaino - m_minkai, m_standerddata(kaino - m_minkai))

        Dim ratio As Single
        ' If ColmOneCalc returned early because a species number or the depth is not positive,
        ' maxratio keeps whatever value the entry held before.
        ratio = m_standerddata(kaino - m_minkai).maxratio
        Return ratio
    End Function

    Friend Sub StanderdKaiCalc(kaino As Integer, material As ColmMaterial)
        ' Goes through the property, so the same validity checks apply as for any other caller.
        StanderdKaiMaterial(kaino) = material
        ' If the setter rejected the material, the floor is recalculated with its previous
        ' material.
        m_standerddata(kaino - m_minkai).RatioInit()
        StanderdKaiCalc(kaino)
    End Sub

    ''' <summary>
    ''' Heights are the same in both directions. Moment and shear use the widest standard span of
    ''' the floor.
    ''' </summary>
    Private Sub StanderdDataSet()
        Dim wid, kz As Single
        Dim index As Integer
        Dim cno As Integer
        ' The wind object is created on first use so that MeWindQ and KaiKz can be read.
        If g_appdata.g_clswind Is Nothing Then g_appdata.g_clswind = New Clswind()
        m_windq = g_appdata.g_clswind.MeWindQ
        ' m_sdata is only filled by StanderdMaterialSet, which runs after this. When it is empty,
        ' default materials are generated and the project is marked modified.
        If m_sdata.Length = 0 Then
            Call StanderdNewMaterial()
            g_appdata.g_modify = True
        End If
        For kai As Integer = m_kaisuu To m_minkai Step -1
            index = kai - m_minkai
            ' DataInit gives the floor fresh zeroed slots before the maxima are filled in, so
            ' values from an earlier run cannot survive.
            m_standerddata(index).DataInit()
            ' Fills the floor's maximum forces and records in m_standermaxcno the column that
            ' produced each one.
            g_appdata.g_clscalc.ColmKaiMaxData(kai - 1, m_standerddata(index), m_standermaxcno)
            ' Standard data uses the bare floor height; ColmCalcKaiDataSet adds each column's B
            ' for the individual columns.
            m_standerddata(index).heix = g_height(kai)
            m_standerddata(index).heiy = g_height(kai)
            wid = WindColmMaxPit(kai - 1, cno)
            m_windwidth(index) = wid
            m_windcno(index) = cno
            kz = g_appdata.g_clswind.KaiKz(kai)
            m_standerddata(index).moment = ColmWindMoment(g_height(kai), m_windq, kz, wid)
            m_standerddata(index).shear = ColmWindShear(g_height(kai), m_windq, kz, wid)
            m_standerddata(index).width = wid
        Next
        ' Applies m_hozotype to the materials present at this point. When stored materials exist,
        ' StanderdMaterialSet replaces these materials right afterwards, and the stored hb and hd
        ' take effect instead.
        Call StanderdHozoReSet()
    End Sub

    ''' <summary>
    ''' Rows run from the lowest floor upwards; the last row has no trailing line break.
    ''' </summary>
    Friend Function StanderdCalcListData() As String
        Dim st As ColmStressType
        Dim s As String
        Dim sk() As ColmStressType
        Dim w1 As Single
        Dim j, i As Integer
        ' sk is the same array as m_appstresslist, so the rows follow the applied case order.
        sk = m_appstresslist
        j = sk.Length - 1
        Dim ls As String
        ls = ""
        s = "柱樹種,"
        ' These header rows list floors from the lowest up, unlike the printed tables, which run
        ' from the top down.
        For kai As Integer = m_minkai To m_kaisuu
            s &= m_standerddata(kai - m_minkai).material.clmjyusyu.ToString
            If kai < m_kaisuu Then s &= ","
        Next
        ls &= s & vbCrLf
        s = "標準階高(m),"
        For kai As Integer = m_minkai To m_kaisuu
            s &= g_height(kai).ToString("0.000")
            If kai < m_kaisuu Then s &= ","
        Next
        ls &= s & vbCrLf
        s = "柱断面,"
        For kai As Integer = m_minkai To m_kaisuu
            s &= m_standerddata(kai - m_minkai).material.b.ToString
            If kai < m_kaisuu Then s &= ","
        Next
        ls &= s & vbCrLf
        s = "ほぞ断面,"
        For kai As Integer = m_minkai To m_kaisuu
            w1 = m_standerddata(kai - m_minkai).material.hb
            s &= w1.ToString
            s &= "x"
            w1 = m_standerddata(kai - m_minkai).material.hd
            s &= w1.ToString
            If kai < m_kaisuu Then s &= ","
        Next
        ls &= s & vbCrLf
        s = "受材,"
        For kai As Integer = m_minkai To m_kaisuu
            s &= m_standerddata(kai - m_minkai).material.gerdjyusyu.ToString
            If kai < m_kaisuu Then s &= ","
        Next
        ls &= s & vbCrLf
        For i = 0 To j
            st = sk(i)
            s = StanderdCalcListData(st)
            If s <> "" Then
                ls &= s
                If i < j Then ls &= vbCrLf
            End If
        Next
        Return ls
    End Function

    ''' <summary>
    ''' Wind cases show M= or Q= in place of an axial force, and only a ratio up to 1 is OK. Types
    ''' without a title return an empty string and are skipped by the caller.
    ''' </summary>
    Private Function StanderdCalcListData(st As ColmStressType) As String
        Dim title As String
        Dim cs As Colmstressdata
        Dim calcv As Integer
        Dim ratio As Single
        title = ""
        Select Case st
            Case ColmStressType.GP
                title = "長期 G+P"
            Case ColmStressType.GPKX
                title = "短期 G+P+Kx"
            Case ColmStressType.GPKY
                title = "短期 G+P+Ky"
            Case ColmStressType.GPS
                title = "短期積雪 G+P+S"
            Case ColmStressType.GPWM
                title = "短期 G+P+W"
            Case ColmStressType.GPWQ
                title = "短期 G+P+Q"
            Case ColmStressType.GP7S
                title = "長期積雪 G+P+fS"
                Dim t As String
                t = (g_appdata.g_snowlongvalue / 100).ToString("0.00")
                title = Replace(title, "f", t)
            Case ColmStressType.GPXS
                title = "短期 G+P+fS+Kx"
                Dim t As String
                t = (g_appdata.g_snowshortvalue / 100).ToString("0.00")
                title = Replace(title, "f", t)
            Case ColmStressType.GPYS
                title = "短期 G+P+fS+Ky"
                Dim t As String
                t = (g_appdata.g_snowshortvalue / 100).ToString("0.00")
                title = Replace(title, "f", t)
            Case ColmStressType.GPWMS
                title = "短期 G+P+fS+W"
                Dim t As String
                t = (g_appdata.g_snowshortvalue / 100).ToString("0.00")
                title = Replace(title, "f", t)
            Case ColmStressType.GPWQS
                title = "短期 G+P+fS+Q"
                Dim t As String
                t = (g_appdata.g_snowshortvalue / 100).ToString("0.00")
                title = Replace(title, "f", t)
            Case ColmStressType.MGP
                title = "長期 G+P めり込み"
            Case ColmStressType.MGPKX
                title = "短期 G+P+Kx めり込み"
            Case ColmStressType.MGPKY
                title = "短期 G+P+Ky めり込み"
            Case ColmStressType.MGPS
                title = "短期 G+P+S めり込み"
            Case ColmStressType.MGP7S
                title = "長期 G+P+fS めり込み"
                Dim t As String
                t = (g_appdata.g_snowlongvalue / 100).ToString("0.00")
                title = Replace(title, "f", t)
            Case ColmStressType.MGPKXS
                title = "短期 G+P+Kx+fS めり込み"
                Dim t As String
                t = (g_appdata.g_snowshortvalue / 100).ToString("0.00")
                title = Replace(title, "f", t)
            Case ColmStressType.MGPKYS
                title = "短期 G+P+Ky+fS めり込み"
                Dim t As String
                t = (g_appdata.g_snowshortvalue / 100).ToString("0.00")
                title = Replace(title, "f", t)
        End Select
        If title = "" Then Return title
        title &= ","

        For kai As Integer = m_minkai To m_kaisuu
            ' cs supplies the ratio for every case, while the value shown is the moment or the
            ' shear for the wind cases.
            cs = m_standerddata(kai - m_minkai).data(st)
            Select Case st
                Case ColmStressType.GPWM, ColmStressType.GPWMS
                    calcv = CInt(m_standerddata(kai - m_minkai).moment)
                    title &= "M=" & calcv.ToString
                Case ColmStressType.GPWQ, ColmStressType.GPWQS
                    calcv = m_standerddata(kai - m_minkai).shear
                    title &= "Q=" & calcv.ToString
                Case Else
                    calcv = cs.stressdata
                    title &= calcv.ToString
            End Select
            ratio = cs.ratio
            ' A ratio of exactly 1 reads OK here.
            If ratio <= 1 Then
                title &= " OK("
            Else
                title &= " NG("
            End If
            title &= ratio.ToString("0.00") & ")"
            If kai < m_kaisuu Then title &= ","
        Next
        Return title
    End Function

    ''' <summary>
    ''' With init, the per-column data is rebuilt from scratch and the ng flags are set; without it
    ''' only the ratios are recalculated. m_calcflag reads 0 during the calculation and 1
    ''' afterwards.
    ''' </summary>
    Friend Sub ColmCalc(Optional init As Boolean = False)
        ' With init, each column's material is reset to its floor standard, and its forces and
        ' wind width are rebuilt before any ratio is computed.
        If init Then Call ColmCalcDataSet()
        m_calcflag = 0
        For kaino As Integer = m_kaisuu To m_minkai Step -1
            Call KaiColmCalc(kaino)
            ' ng flags are set right after each floor's columns are calculated, from the calcng
            ' mask that MaxRatioCheck left.
            If init Then Call NGflagSet(kaino)
        Next
        ' Registered materials are applied after all floors are done, so they override the
        ' standard materials just used.
        Call ColmCalcCustomSet()
        m_calcflag = 1
    End Sub

    Private Sub NGflagSet(kaino As Integer)
        Dim kaiindex As Integer
        kaiindex = kaino - m_minkai

        ' g_colm rows are filled from index 0, and the first entry with Pos.X = 0 ends a floor's
        ' list. Every column loop in this class stops there.
        For w As Integer = 0 To g_colm.GetLength(1) - 1
            If g_colm(kaino - 1, w).Pos.X = 0 Then Exit Sub
            ' ng is only set here and never cleared by this method.
            If m_colmdata(kaiindex, w).calcng > 0 Then
                m_colmdata(kaiindex, w).ng = True
            End If
        Next
    End Sub

    ''' <summary>
    ''' Returns the nine-field ListData text of the column's current material.
    ''' </summary>
    Friend Function GetCustomMaterial(kaiindex As Integer, index As Integer) As String
        Dim dp As ColmCalcdata
        dp = m_colmdata(kaiindex, index)
        Return dp.material.ListData
    End Function

    ''' <summary>
    ''' Each stored line is floor index, column index, X, Y, then the material fields, as written by
    ''' MakeCustomData. A material is applied only when the stored position equals the current
    ''' column position exactly. Lines for columns that moved are skipped without notice. This runs
    ''' after the standard calculation, so the registered materials override it.
    ''' </summary>
    Friend Sub ColmCalcCustomSet()
        Dim s As String
        s = g_appdata.ColmRegData
        If s = "" Then Exit Sub
        Dim da() As String
        da = Split(s, vbCrLf)
        Dim kazu As Integer
        kazu = da.Length
        If kazu = 0 Then Exit Sub
        Dim de(-1) As String
        Dim dc() As String
        For i As Integer = 0 To kazu - 1
            ' Splits each stored line into position fields and material fields. A line with fewer
            ' than four fields makes Array.Copy throw.
            dc = CustomPosMaterial(da(i), de)
            If dc.Length = 4 Then
                Dim kaiindex, clmindex As Integer
                Dim ps, ps2 As PointF
                kaiindex = CInt(dc(0))
                clmindex = CInt(dc(1))
                ps.X = CSng(dc(2))
                ps.Y = CSng(dc(3))
                ps2 = g_colm(kaiindex, clmindex).Pos
                ' A zero distance means an exact coordinate match; no tolerance is applied.
                If zenteNix.taovalue.PointPointLength(ps2, ps) = 0 Then
                    Dim mtr As ColmMaterial
                    mtr = CustomMaterial(de)
                    m_colmdata(kaiindex, clmindex).material = mtr
                    ' Ratios are recalculated at once with the registered material, so maxratio
                    ' already reflects it when reg is set.
                    ColmOneCalc(kaiindex, m_colmdata(kaiindex, clmindex))
                    Call m_colmdata(kaiindex, clmindex).AppStressResult()
                    ' reg marks the column for printing by ColmCalcOut and for saving by
                    ' GetRegData.
                    m_colmdata(kaiindex, clmindex).reg = True
                End If
            End If
        Next
    End Sub

    ''' <summary>
    ''' Copies each floor's standard material to its columns and raises their heights by the
    ''' column's B when it is positive. It then refreshes the force slots through
    ''' g_clscalc.ColmCalcDataSet.
    ''' </summary>
    Private Sub SameStanderdSet()
        Dim kaii As Integer
        Dim std As ColmCalcdata
        Dim bb As Single
        Dim sg As Colmstressdata()
        For kaino As Integer = m_kaisuu To m_minkai Step -1
            kaii = kaino - m_minkai
            std = m_standerddata(kaino)
            For w As Integer = 0 To g_colm.GetLength(1) - 1
                If g_colm(kaino - 1, w).Pos.X = 0 Then Exit For
                bb = g_colm(kaino - 1, w).B
                If bb > 0 Then
                    m_colmdata(kaii, w).heix = std.heix + bb
                    m_colmdata(kaii, w).heiy = std.heiy + bb
                End If
                m_colmdata(kaii, w).material = std.material
                sg = m_colmdata(kaii, w).data
                ' sg is the column's data array. It is handed over so that ColmCalcDataSet can
                ' fill or replace it, and the result is stored back.
                g_appdata.g_clscalc.ColmCalcDataSet(kaii, w, sg)
                m_colmdata(kaii, w).data = sg
            Next
        Next
    End Sub

    ''' <summary>
    ''' Compares ListData strings, which round every length to whole mm. Materials that differ only
    ''' below 1 mm or in derived areas count as equal.
    ''' </summary>
    Friend Function SameStanderdTrue(kaino As Integer, clmindex As Integer) As Boolean
        Dim s, t As String
        Dim kaiindex As Integer
        kaiindex = kaino - m_minkai
        s = m_colmdata(kaiindex, clmindex).material.ListData
        t = m_standerddata(kaiindex).material.ListData
        Return s.Equals(t)
    End Function

    ''' <summary>
    ''' Fields are taken by position, in ListData order. Missing trailing fields stay 0, and SecCalc
    ''' then sets ukeb to b when it is 0.
    ''' </summary>
    Private Function CustomMaterial(mat() As String) As ColmMaterial
        Dim s As ColmMaterial
        ' Fields past the ninth are ignored. The loop variable is a field position, not a floor.
        For kai As Integer = 0 To mat.Length - 1
            Select Case kai
                Case 0
                    s.b = CSng(mat(0))
                Case 1
                    s.d = CSng(mat(1))
                Case 2
                    s.clmjyusyu = CInt(mat(2))
                Case 3
                    s.gerdhei = CSng(mat(3))
                Case 4
                    s.gerdjyusyu = CInt(mat(4))
                Case 5
                    s.hb = CSng(mat(5))
                Case 6
                    s.hd = CSng(mat(6))
                Case 7
                    s.ukeb = CSng(mat(7))
                Case 8
                    s.merikomi = CInt(mat(8))
            End Select
        Next
        s.SecCalc()
        s.MaterialZ()
        Return s
    End Function

    ''' <summary>
    ''' Splits a stored line into the four position fields (the return value) and the remaining
    ''' material fields (mat). The line needs at least four fields.
    ''' </summary>
    Private Function CustomPosMaterial(s As String, ByRef mat() As String) As String()
        Dim sum As Integer
        Dim da() As String
        Dim dawn() As String
        da = Split(s, ",")
        sum = da.Length
        ReDim dawn(3)
        ' The first four fields are floor index, column index, X and Y.
        Array.Copy(da, 0, dawn, 0, 4)
        ' Exactly four fields give ReDim mat(-1), an empty array, so CustomMaterial returns a
        ' material whose fields are all zero.
        ReDim mat(sum - 4 - 1)
        For kai As Integer = 4 To sum - 1
            mat(kai - 4) = da(kai)
        Next
        Return dawn
    End Function

    Friend ReadOnly Property CalcFlag As Integer
        Get
            Return m_calcflag
        End Get
    End Property

    ''' <summary>
    ''' Rebuilds m_colmdata with one row per floor index and one slot per g_colm column. The ReDim
    ''' has no Preserve, so earlier ratios and the reg and ng flags are lost.
    ''' </summary>
    Private Sub ColmCalcDataSet()
        Dim kazu As Integer
        kazu = g_colm.GetLength(1) - 1
        ReDim m_colmdata(m_kaisuu - m_minkai, kazu)
        ' Outlines are built here only when none exist, unlike StanderdCalc, which rebuilds them
        ' every time.
        If m_kaioutline.Length = 0 Then
            Call MakeOutlineArray()
        End If
        For kai As Integer = m_kaisuu To m_minkai Step -1
            Call ColmCalcKaiDataSet(kai)
        Next
    End Sub

    ''' <summary>
    ''' Applies one material to every column of the floor and recalculates each column; reg flags
    ''' are not touched.
    ''' </summary>
    Friend Sub KaiDataSetReCalc(kaino As Integer, material As ColmMaterial)
        Dim kaiindex As Integer
        kaiindex = kaino - m_minkai
        For w As Integer = 0 To g_colm.GetLength(1) - 1
            If g_colm(kaino - 1, w).Pos.X = 0 Then Exit Sub
            m_colmdata(kaiindex, w).material = material
            ColmOneCalc(kaiindex, m_colmdata(kaiindex, w))
        Next
    End Sub

    ''' <summary>
    ''' Recalculates every column of the floor with the material and forces it already holds.
    ''' </summary>
    Friend Sub KaiColmCalc(kaino As Integer)
        Dim kaiindex As Integer

        kaiindex = kaino - m_minkai
        For column As Integer = 0 To g_colm.GetLength(1) - 1
            If g_colm(kaino - 1, column).Pos.X = 0 Then Exit Sub
            Call ColmOneCalc(kaiindex, m_colmdata(kaiindex, column))
        Next
    End Sub

    ''' <summary>
    ''' Returns an empty string, leaving ratios untouched, when either species number or the depth d
    ''' is not positive.
    ''' </summary>
    Friend Function ColmOneCalc(kaiindex As Integer, ByRef calcdata As ColmCalcdata) As String
        Dim stressi2, heightmax As Single
        Dim fk, fb, fs, fm As Single
        Dim jyusyu, dodai As Integer
        Dim kekkahaba As Integer
        Dim l1, l2 As Single
        stressi2 = calcdata.material.i2
        ' Buckling length in cm is the larger height in m times 100, less gerdhei in mm / 10. For
        ' example, 2.8 m with gerdhei 150 gives 280 - 15 = 265 cm.
        heightmax = Math.Max(calcdata.heix, calcdata.heiy)
        heightmax *= 100
        heightmax -= calcdata.material.gerdhei / 10
        jyusyu = calcdata.material.clmjyusyu
        If jyusyu <= 0 Then
            Return ""
        Else
            jyusyu -= 1
        End If
        dodai = calcdata.material.gerdjyusyu
        If dodai <= 0 Then
            Return ""
        Else
            dodai -= 1
        End If
        kekkahaba = 0
        ' Floor index 0 bears on the sill, so FmValue gets 1 there and the beam rule on other
        ' floors.
        If kaiindex = 0 Then
            kekkahaba = 1
        End If
        l2 = calcdata.material.d
        If l2 <= 0 Then Return ""

        Dim title1 As String
        title1 = ""

        Dim title2 As String
        title2 = ""

        Dim st As ColmStressType
        Dim title As String
        Dim resu As String
        resu = ""
        ' Each case writes its ratio into calcdata.data, and the text blocks are joined with a
        ' blank line between them.
        For i As Integer = 0 To m_appstresslist.Length - 1
            st = m_appstresslist(i)
            title = ""
            Select Case st
                Case ColmStressType.GP, ColmStressType.GPKX, ColmStressType.GPKY, ColmStressType.GPS, ColmStressType.GP7S, ColmStressType.GPXS, ColmStressType.GPYS
                    'Fc stress
                    fk = FkValue(jyusyu, heightmax, stressi2, CType(st, StressType), title1)
                    title = ColmCalcFKRatio(fk, st, title1, calcdata)
                Case ColmStressType.GPWM, ColmStressType.GPWMS
                    'Fc, Fb stress
                    fk = FkValue(jyusyu, heightmax, stressi2, CType(st, StressType), title1)
                    fb = FbValue(jyusyu, st, l2, l1, title2)
                    title = ColmCalcMageNRatio(fk, fb, CType(st, StressType), title1, title2, calcdata)
                Case ColmStressType.GPWQ, ColmStressType.GPWQS
                    'Fs stress
                    fs = FsValue(jyusyu, CType(st, StressType), title1)
                    title = ColmCalcShearRatio(fs, CType(st, StressType), title1, calcdata)
                Case ColmStressType.MGP, ColmStressType.MGPKX, ColmStressType.MGPKY, ColmStressType.MGPS, ColmStressType.MGP7S, ColmStressType.MGPKXS, ColmStressType.MGPKYS
                    ' Fm stress
                    If calcdata.material.merikomi > 0 Then
                        If st = ColmStressType.MGP Then resu &= MerikomiTypeHeader(calcdata.material)
                        title = MerikomiOverCalc(kaiindex, st, calcdata)
                    Else
                        ' Without a measure, area 0 is passed, so ColmCalcMerikomiRatio picks the
                        ' default area by tenon type.
                        fm = FmValue(dodai, CType(st, StressType), kekkahaba)
                        title1 = FmValueSiki(dodai, CType(st, StressType), kekkahaba)
                        title = ColmCalcMerikomiRatio(fm, CType(st, StressType), title1, calcdata, 0)
                    End If
            End Select
            If title <> "" Then
                resu &= title & vbCrLf & vbCrLf
            End If
        Next
        ' maxratio, maxstress and calcng are refreshed only after every applied case has written
        ' its ratio.
        calcdata.MaxRatioCheck(m_appstresslist)
        Return resu
    End Function

    ''' <summary>
    ''' Registers every column where SingleCompare of its maxratio (after To45Adust to two places)
    ''' against value is 0 or more. This method only adds registrations and never removes them.
    ''' </summary>
    Friend Sub RatioValueReg(kaiindex As Integer, value As Single)
        Dim ans As Integer
        Dim sval As Single
        For w As Integer = 0 To g_colm.GetLength(1) - 1
            If g_colm(kaiindex, w).Pos.X = 0 Then Exit Sub
            sval = zenteNix.taovalue.To45Adust(m_colmdata(kaiindex, w).maxratio, 2)
            ans = zenteNix.taovalue.SingleCompare(sval, value)
            If ans >= 0 Then
                m_colmdata(kaiindex, w).reg = True
            End If
        Next
    End Sub

    ''' <summary>
    ''' Registration can only be removed from columns without the ng flag. Returns whether it was
    ''' removed.
    ''' </summary>
    Friend Function RatioRegRemove(kaiindex As Integer, clmindex As Integer) As Boolean
        If m_colmdata(kaiindex, clmindex).ng = False Then
            If m_colmdata(kaiindex, clmindex).reg = True Then
                m_colmdata(kaiindex, clmindex).reg = False
                Return True
            End If
        End If
        Return False
    End Function

    ''' <summary>
    ''' Stores the flag only; standard data and ratios are not recalculated.
    ''' </summary>
    Friend Property HozoType As Integer
        Get
            Return m_hozotype
        End Get
        Set(value As Integer)
            If value = 0 OrElse value = 1 Then m_hozotype = value
        End Set
    End Property

    ''' <summary>
    ''' Each call toggles between the two tenon types, so two calls restore the original. kaino = 0
    ''' covers all floors. Only the bearing cases of individual columns are recalculated. Returns
    ''' the new type.
    ''' </summary>
    Friend Function MerikomiReCalc(Optional kaino As Integer = 0) As Integer
        Dim kai, kaiindex As Integer
        Dim calcdata As ColmCalcdata
        Dim std As ColmMaterial
        If m_hozotype = 0 Then
            m_hozotype = 1
        Else
            m_hozotype = 0
        End If
        Dim minkai, maxkai As Integer
        If kaino = 0 Then
            minkai = m_minkai
            maxkai = m_kaisuu
        Else
            minkai = kaino
            maxkai = kaino
        End If
        Call StanderdHozoReSet()
        For kai = minkai To maxkai
            StanderdKaiCalc(kai)
            kaiindex = kai - m_minkai
            For w As Integer = 0 To g_colm.GetLength(1) - 1
                If g_colm(kai - 1, w).Pos.X = 0 Then Exit For
                ' ColmCalcdata and ColmMaterial are structures, so calcdata and std are copies.
                ' The changed material and ratios only take effect through the write-back into
                ' m_colmdata at the end of this loop body.
                calcdata = m_colmdata(kaiindex, w)
                std = calcdata.material
                std.HozoChange(m_hozotype)
                calcdata.material = std
                ' Types 1 and 2 do not refresh maxratio on this path; only type 0 does, through
                ' ColmOneMerikomi.
                MerikomiCalc(kaiindex, calcdata)
                m_colmdata(kaiindex, w) = calcdata
            Next
        Next
        Return m_hozotype
    End Function

    ''' <summary>
    ''' Rechecks every bearing case in MerikomiTypeList with the default area. kaino is a floor
    ''' number here, so the lowest floor selects the sill rule.
    ''' </summary>
    Private Function ColmOneMerikomi(kaino As Integer, ByRef calcdata As ColmCalcdata) As String
        Dim jy, jy2 As Integer
        Dim fm As Single
        Dim s, t As String
        Dim rtn As String
        Dim ta As ColmStressType()
        Dim st As ColmStressType
        jy = calcdata.material.gerdjyusyu
        jy -= 1
        jy2 = 0
        If kaino = m_minkai Then jy2 = 1
        rtn = ""
        ta = MerikomiTypeList()
        For i As Integer = 0 To ta.Length - 1
            st = ta(i)
            Select Case st
                Case ColmStressType.MGP, ColmStressType.MGPKX,
                    ColmStressType.MGPKY, ColmStressType.MGPS,
                    ColmStressType.MGPKXS, ColmStressType.MGPKYS, ColmStressType.MGP7S
                    fm = FmValue(jy, CType(st, StressType), jy2)
                    t = FmValueSiki(jy, CType(st, StressType), jy2)
                    s = ColmCalcMerikomiRatio(fm, CType(st, StressType), t, calcdata, 0)
                Case Else
                    s = ""
            End Select
            If s <> "" Then
                rtn &= s & vbCrLf & vbCrLf
            End If
        Next
        ' The summary is refreshed over the full applied list, so the ratios of the other cases
        ' still count toward maxratio.
        calcdata.MaxRatioCheck(m_appstresslist)
        Return rtn
    End Function

    ''' <summary>
    ''' reg becomes True only when the chosen type differs from the stored one, so choosing the
    ''' current type again clears the registration.
    ''' </summary>
    Friend Function MerikomiOverType(kaiindex As Integer, clmindex As Integer, merikomi As Integer) As String
        Dim calcdata As ColmCalcdata
        Dim change As Boolean
        Dim s As String
        calcdata = m_colmdata(kaiindex, clmindex)
        change = (calcdata.material.merikomi <> merikomi)
        calcdata.material.merikomi = merikomi
        ' MerikomiCalc writes the new bearing ratios into calcdata before the summary below is
        ' refreshed.
        s = MerikomiCalc(kaiindex, calcdata)
        calcdata.MaxRatioCheck(m_appstresslist)
        calcdata.reg = change
        m_colmdata(kaiindex, clmindex) = calcdata
        Return s
    End Function

    ''' <summary>
    ''' Starts with the measure header and appends one block per bearing case, each followed by
    ''' CRLF. For type 0, MerikomiOverCalc ignores st, so each pass appends the full set of bearing
    ''' blocks.
    ''' </summary>
    Friend Function MerikomiCalc(kaiindex As Integer, ByRef calcdata As ColmCalcdata) As String
        Dim st As ColmStressType
        Dim s As String
        Dim t As String
        Dim stypes() As ColmStressType
        stypes = MerikomiTypeList()
        s = MerikomiTypeHeader(calcdata.material)
        For i As Integer = 0 To stypes.Length - 1
            st = stypes(i)
            t = MerikomiOverCalc(kaiindex, st, calcdata)
            s &= t & vbCrLf
        Next
        Return s
    End Function

    ''' <summary>
    ''' Type 0 ignores st and recomputes every bearing case; types 1 and 2 handle only st. Any other
    ''' value returns an empty string.
    ''' </summary>
    Friend Function MerikomiOverCalc(kaiindex As Integer, st As ColmStressType, ByRef calcdata As ColmCalcdata) As String
        Dim s As String
        s = ""
        Select Case calcdata.material.merikomi
            Case 0
                s = ColmOneMerikomi((kaiindex + m_minkai), calcdata)
            Case 1
                s = MerikomiOverSteel(kaiindex, st, calcdata, m_merikomi_s, m_merikomi_t, m_merikomi_L)
            Case 2
                s = MerikomiOverWood(kaiindex, st, calcdata, m_merikomi_b, m_merikomi_n)
        End Select
        Return s
    End Function

    ''' <summary>
    ''' Returns AppStressResult for one column, its comma-separated result line.
    ''' </summary>
    Friend ReadOnly Property ColmdataCalcResult(kaiindex As Integer, clmindex As Integer) As String
        Get
            Dim s As String
            s = m_colmdata(kaiindex, clmindex).AppStressResult
            Return s
        End Get
    End Property

    ''' <summary>
    ''' The bearing area grows by ukeb * merikomid * n / 100 cm², for example 105 * 30 * 1 / 100 =
    ''' 31.5 cm².
    ''' </summary>
    Friend Function MerikomiOverWood(kaiindex As Integer, st As ColmStressType, ByRef calcdata As ColmCalcdata, merikomid As Single, n As Integer) As String
        Dim mtr As ColmMaterial
        Dim jy, jy2 As Integer
        Dim sb As Single
        Dim s As String
        Dim t As String
        Dim fm, mera As Single
        mtr = calcdata.material
        jy = mtr.gerdjyusyu
        jy2 = 0
        ' Floor index 0 is the floor that bears on the sill.
        If kaiindex = 0 Then jy2 = 1
        jy -= 1
        sb = mtr.ukeb
        mera = mtr.am + (sb * merikomid * n / 100)
        MerikomiOverWood = ""
        fm = FmValue(jy, CType(st, StressType), jy2)
        t = FmValueSiki(jy, CType(st, StressType), jy2)
        ' Because mera is not 0, the tenon-type choice in ColmCalcMerikomiRatio is bypassed, and
        ' the area always starts from am.
        s = ColmCalcMerikomiRatio(fm, CType(st, StressType), t, calcdata, mera)
        If s <> "" Then
            MerikomiOverWood &= s
        End If
    End Function

    ''' <summary>
    ''' Header for the over-bearing measures.
    ''' </summary>
    Friend Function MerikomiTypeHeader(material As ColmMaterial) As String
        Dim s, steeltitle As String
        Dim z, val1, val2 As Single
        MerikomiTypeHeader = ""
        ' Type 0 returns an empty string. For type 1 with ukeb 105, L 30 and a 30 x 90 tenon: (105
        ' + 30) * 105 - 2700 = 11475 mm² = 114.75 cm². For t = 9, z = 81 / 600 = 0.135 cm³.
        Select Case material.merikomi
            Case 0
            Case 1
                steeltitle = "鋼板挿入　厚み=" & m_merikomi_t.ToString
                val1 = (material.ukeb + m_merikomi_L) * material.ukeb
                val2 = m_merikomi_t * m_merikomi_t / 600
                s = steeltitle & "　a = " & material.ukeb.ToString & "x"
                s &= "(" & material.ukeb.ToString & "+" & m_merikomi_L.ToString & ")"
                If material.hb > 0 Then
                    val1 -= material.hb * material.hd
                    s &= " - " & material.hb.ToString & "x" & material.hd.ToString
                End If
                s &= " = " & val1.ToString & " mm^2 = "
                val1 /= 100
                s &= val1.ToString & "cm^2" & vbCrLf
                z = m_merikomi_t / 10
                s &= "　　z = " & z.ToString & "^2 / 6 = " & val2.ToString & " cm^3"
                s &= vbCrLf & vbCrLf
                MerikomiTypeHeader = s
            ' Stud width 30 on a 105 mm column with a 30 x 90 tenon gives 105 * (30 + 105) - 2700
            ' = 11475 mm² = 114.75 cm². This is the same area MerikomiOverWood uses with n = 1.
            Case 2
                s = "間柱" & m_merikomi_b.ToString & "x" & material.ukeb.ToString
                If m_merikomi_n > 1 Then
                    s &= " " & m_merikomi_n.ToString & "箇所"
                End If
                s &= "  設置　a = "
                If material.hb > 0 Then
                    val1 = material.ukeb * (m_merikomi_b + material.b) - material.hb * material.hd
                    s &= material.ukeb.ToString & "x (" & material.b.ToString & "+"
                    s &= m_merikomi_b.ToString & ") - " & material.hb.ToString & "x"
                    s &= material.hd.ToString & " = " & val1.ToString & " mm^2 = "
                Else
                    val1 = material.ukeb * (m_merikomi_b + material.b)
                    s &= material.ukeb.ToString & "x (" & material.b.ToString & "+"
                    s &= m_merikomi_b.ToString & ") = " & val1.ToString & "mm^2 = "
                End If
                val1 /= 100
                s &= val1.ToString & "cm^2"
                MerikomiTypeHeader = s & vbCrLf & vbCrLf
        End Select
    End Function

    ''' <summary>
    ''' The bearing area grows by ukeb * steelL / 100 cm²: 83.25 + 105 * 30 / 100 = 114.75 cm² for a
    ''' 105 mm column with a 30 x 90 tenon. The pressure N / area is then checked as load on a plate
    ''' cantilevering steelL.
    ''' </summary>
    Friend Function MerikomiOverSteel(kaiindex As Integer, st As ColmStressType, ByRef calcdata As ColmCalcdata, stellF As Single, steelT As Single, steelL As Single) As String
        Dim mtr As ColmMaterial
        Dim jy, jy2 As Integer
        Dim sb As Single
        Dim s As String
        Dim t As String
        Dim fm, mera, smz As Single
        Dim ratio As Single
        mtr = calcdata.material
        jy = mtr.gerdjyusyu
        jy2 = 0
        If kaiindex = 0 Then jy2 = 1
        jy -= 1
        sb = mtr.ukeb
        mera = mtr.am + (sb * steelL / 100)
        ' Section modulus per cm of plate width, (t / 10)² / 6 cm³; t = 9 gives 0.135.
        smz = steelT * steelT / 600
        s = ""
        Dim calb2 As Single
        Dim sickan As String
        calb2 = (mtr.d + steelL) * sb / 100

        Dim calfbc As String
        Dim stressdata As Integer
        Dim q As Single
        Dim fb As Single
        Dim fs As Single
        Dim syohin As String

        sickan = ""
        fm = FmValue(jy, CType(st, StressType), jy2)
        t = FmValueSiki(jy, CType(st, StressType), jy2)
        s &= ColmCalcMerikomiRatio(fm, CType(st, StressType), t, calcdata, mera)
        ratio = calcdata.data(st).ratio
        stressdata = calcdata.data(st).stressdata
        ' q is the bearing pressure in N/cm². For example, 34425 N on 114.75 cm² gives 300.
        ' SteelCalc then gives a moment of 1350 N·cm and σb = 1350 / 0.135 = 10000, which is
        ' checked against the rounded-down fb.
        q = stressdata / mera

        ' stellF is m_merikomi_s, which SteelFb turns into the allowable bending stress.
        fs = stellF
        fb = SteelFb(fs, st)
        ' Rounding down turns 26666.7 into 26666 for the long-term cases.
        fb = zenteNix.taovalue.ToRoundDown(fb, 0)

        syohin = SteelCalc(q, steelL, fb, smz)
        s &= vbCrLf
        s &= syohin
        sickan = s

        calfbc = sickan
        MerikomiOverSteel &= calfbc
    End Function

    ''' <summary>
    ''' fv / 1.5 is in N/mm²; times 100 gives N/cm². fv = 400 gives 26666.7 long-term and 40000
    ''' short-term. Only GP and MGP use the long-term value.
    ''' </summary>
    Private Function SteelFb(fv As Single, st As ColmStressType) As Single
        Dim fb As Single
        fb = CSng(fv / 1.5 * 100)
        Select Case st
            Case ColmStressType.GP, ColmStressType.MGP      '長期の場合
            Case Else                                       '短期の場合
                fb = CSng(fb * 1.5)
        End Select
        Return fb
    End Function

    ''' <summary>
    ''' weight is a bearing pressure in N/cm² and canty a length in mm. So weight * (canty / 10)^2 /
    ''' 2 is the cantilever moment per cm of width: 300 and 30 give 300 * 900 / 200 = 1350 N·cm. σb
    ''' is rounded down before the compare, and only a value strictly below fb is OK.
    ''' </summary>
    Private Function SteelCalc(weight As Single, canty As Single, fb As Single, z As Single) As String
        Dim s As String
        Dim sv As Single
        Dim m As Single
        Dim cal As String
        cal = "0.00"

        m = weight * canty * canty / 200
        sv = zenteNix.taovalue.ToRoundDown(m / z, 0)
        s = "　曲げモーメント　m = " & weight.ToString(cal) & " * " & (canty / 10).ToString & "^2 / 2 = " & m.ToString(cal)
        s &= " N・cm" & vbCrLf
        s &= "　σb = " & m.ToString(cal) & " / " & z.ToString & " = " & sv.ToString
        If sv < fb Then
            s &= " < " & fb.ToString & " OK"
        Else
            s &= " > " & fb.ToString & " NG"
        End If
        SteelCalc = s

    End Function

    ''' <summary>
    ''' One AppStressResult line per column of the floor, each followed by CRLF.
    ''' </summary>
    Friend Function KaiColmCalcAns(kaino As Integer) As String
        Dim st As String
        Dim s As String
        Dim kaiindex As Integer
        st = ""
        kaiindex = kaino - m_minkai
        For column As Integer = 0 To g_colm.GetLength(1) - 1
            If g_colm(kaino - 1, column).Pos.X = 0 Then Exit For
            s = m_colmdata(kaiindex, column).AppStressResult
            st &= s & vbCrLf
        Next

        s = ColmCalcMaxRatio(kaino)
        Return st
    End Function

    ''' <summary>
    ''' Zero-based indices of columns whose maxratio exceeds 1; a ratio of exactly 1 is not listed.
    ''' </summary>
    Friend Function KaiColmNGIndexList(kaino As Integer) As ArrayList
        Dim da As Single
        Dim al As ArrayList
        Dim kaiindex As Integer
        al = New ArrayList
        kaiindex = kaino - m_minkai
        For column As Integer = 0 To g_colm.GetLength(1) - 1
            If g_colm(kaino - 1, column).Pos.X = 0 Then Exit For
            da = m_colmdata(kaiindex, column).maxratio
            If da > 1 Then
                al.Add(column)
            End If
        Next
        Return al
    End Function

    ''' <summary>
    ''' Sum of the registered columns over all floors.
    ''' </summary>
    Friend Function ColmRegCount() As Integer
        Dim rtn As Integer
        Dim ar As ArrayList
        rtn = 0
        For kai As Integer = m_kaisuu To m_minkai Step -1
            ar = KaiColmRegIndexList(kai)
            rtn += ar.Count
        Next
        Return rtn
    End Function

    Friend Function KaiColmRegIndexList(kaino As Integer) As ArrayList
        Dim al As ArrayList
        Dim kaiindex As Integer
        Dim p As PointF
        al = New ArrayList
        kaiindex = kaino - m_minkai
        For column As Integer = 0 To g_colm.GetLength(1) - 1
            p = g_colm(kaino - 1, column).Pos
            If p.X = 0 Then Exit For
            If m_colmdata(kaiindex, column).reg Then
                al.Add(column)
            End If
        Next
        Return al
    End Function

    ''' <summary>
    ''' Only columns with a ratio below 1 can change registration; failing columns keep their
    ''' current state.
    ''' </summary>
    Friend Sub DataRegChange(kaiindex As Integer, index As Integer, reg As Boolean)
        If m_colmdata(kaiindex, index).maxratio < 1 Then
            m_colmdata(kaiindex, index).reg = reg
        End If
    End Sub

    ''' <summary>
    ''' Lists the columns whose material text differs from the floor standard. SaveData is ListData,
    ''' so differences below 1 mm and in derived areas do not count.
    ''' </summary>
    Friend Function KaiCustomOKIndexList(kaino As Integer) As ArrayList
        Dim s, t As String
        Dim kaiindex, num As Integer
        Dim al As ArrayList
        al = New ArrayList
        kaiindex = kaino - m_minkai
        s = m_standerddata(kaino - m_minkai).material.SaveData
        num = g_colm.GetLength(1) - 1
        For colm As Integer = 0 To num
            If g_colm(kaino - 1, colm).Pos.X = 0 Then Exit For
            t = m_colmdata(kaiindex, colm).material.SaveData
            If s <> t Then
                al.Add(colm)
            End If
        Next
        Return al
    End Function

    ''' <summary>
    ''' Failing columns, and columns whose material differs from the floor standard, are always
    ''' registered. Only standard, passing columns follow reg.
    ''' </summary>
    Friend Function KaiColmRegSet(kaino As Integer, clmindex As Integer, reg As Boolean) As ArrayList
        Dim kaiindex As Integer
        kaiindex = kaino - m_minkai
        If Me.KaiColumNG(kaiindex, clmindex) = True Then
            m_colmdata(kaiindex, clmindex).reg = True
        Else
            If SameStanderdTrue(kaino, clmindex) Then
                m_colmdata(kaiindex, clmindex).reg = reg
            Else
                m_colmdata(kaiindex, clmindex).reg = True
            End If

        End If
        Return KaiColmRegIndexList(kaino)
    End Function

    ''' <summary>
    ''' One MakeCustomData line per column whose material differs from its floor standard, floors
    ''' from the lowest up. The result is empty before ColmCalcDataSet has sized m_colmdata.
    ''' </summary>
    Friend Function GetCustomData() As String()
        Dim s As String
        Dim da() As String
        ReDim da(-1)
        s = ""
        If m_colmdata.GetLength(0) = 0 Then Return da
        Dim writekazu As Integer
        writekazu = 0
        Dim matd As ColmMaterial
        Dim kii As Integer
        For kai As Integer = m_minkai To m_kaisuu
            kii = kai - m_minkai
            For column As Integer = 0 To g_colm.GetLength(1) - 1
                If g_colm(kai - 1, column).Pos.X = 0 Then Exit For
                matd = m_colmdata(kii, column).material
                If CustomStanderdSame(kii, matd) = False Then
                    s = MakeCustomData(kii, column)
                    ' The array grows by one element per matching column.
                    ReDim Preserve da(writekazu)
                    da(writekazu) = s
                    writekazu += 1
                End If
            Next
        Next
        Return da
    End Function

    Friend Function CustomDataSave() As String
        Dim da() As String
        Dim s As String
        da = GetCustomData()
        ' When no column differs, nothing is written and g_appdata.ColmCustomData keeps its
        ' earlier value.
        If da.Length = 0 Then Return ""
        s = Join(da, vbCrLf)
        g_appdata.ColmCustomData = s
        Return s
    End Function

    ''' <summary>
    ''' An index outside the array returns 99, so callers see a failing ratio rather than an
    ''' exception.
    ''' </summary>
    Friend Function ColmMaxRatio(kaiindex As Integer, colmindex As Integer) As Single
        Dim s As Single
        Try
            s = m_colmdata(kaiindex, colmindex).maxratio
        Catch ex As Exception
            s = 99
        End Try

        Return s
    End Function

    ''' <summary>
    ''' Lists failing columns whose material differs from the floor standard. Failing standard
    ''' columns are left to the standard-check message in ErrorMsg.
    ''' </summary>
    Friend Function KaiCustomNGIndexList(kaino As Integer) As ArrayList
        Dim da As Single
        Dim al As ArrayList
        Dim s, t As String
        Dim kaiindex As Integer
        al = New ArrayList
        kaiindex = kaino - m_minkai
        s = m_standerddata(kaino - m_minkai).material.SaveData()
        For column As Integer = 0 To g_colm.GetLength(1) - 1
            If g_colm(kaino - 1, column).Pos.X = 0 Then Exit For
            da = m_colmdata(kaiindex, column).maxratio
            If da > 1 Then
                t = m_colmdata(kaiindex, column).material.SaveData
                If s <> t Then
                    al.Add(column)
                End If
                CustomMaterialAdd(m_colmdata(kaiindex, column).material, kaino, column)
            End If
        Next
        Return al
    End Function

    ''' <summary>
    ''' True only for a maxratio above 1.
    ''' </summary>
    Friend ReadOnly Property KaiColumNG(kaiindex As Integer, index As Integer) As Boolean
        Get
            Dim ng As Boolean
            ng = (m_colmdata(kaiindex, index).maxratio > 1)
            Return ng
        End Get

    End Property

    ''' <summary>
    ''' For each type from StressFc to MGPKYS, slot 9 + type value holds "No.&lt;column&gt;[ ratio
    ''' ]". Slots 0 to 7 stay empty and give empty fields in the joined string. A column replaces
    ''' the current best only when the compare returns 1.
    ''' </summary>
    Friend Function ColmCalcMaxRatio(kaino As Integer) As String
        Dim s() As String
        Dim stype As StressType
        Dim kaiindex, colmindex As Integer
        Dim ratio As Single

        ReDim s(27)
        s(8) = "応力別最大検定比と柱番号"
        kaiindex = kaino - m_minkai
        stype = StressType.StressFc
        Do
            ' Each type starts from 0, so a column is recorded only when its ratio is above 0.
            ratio = 0
            For column As Integer = 0 To g_colm.GetLength(1) - 1
                If g_colm(kaino - 1, column).Pos.X = 0 Then Exit For
                If zenteNix.taovalue.SingleCompare(m_colmdata(kaiindex, column).data(stype).ratio, ratio) = 1 Then
                    ratio = m_colmdata(kaiindex, column).data(stype).ratio
                    colmindex = column + 1
                End If
            Next
            s(9 + CInt(stype)) = "No." & colmindex.ToString & "[ " & ratio.ToString("0.00") & " ]"
            ' Stepping by 1 visits every integer value up to MGPKYS. Each value serves both as a
            ' data slot and as position 9 + value in s.
            stype += 1
        Loop While CInt(stype) <= CInt(ColmStressType.MGPKYS)

        Return Join(s, ",")
    End Function

    Private Function WindColmWidth(kaino As Integer, colmindex As Integer, poly() As PointF, minp As PointF, maxp As PointF) As Single
        Dim pt, pt2 As PointF
        Dim circout As ArrayList
        Dim winwid, wid As Single
        Dim inside, i As Integer
        Dim cl As ArrayList
        cl = New ArrayList
        pt = g_colm(kaino - 1, colmindex).Pos

        ' PolyInside codes 0 and 1 give no wind width. Codes 100 to 999 check the segment starting
        ' at point (code - 100) and the one ending there, and keep the wider span. Codes from 1000
        ' check only segment (code - 1000).
        inside = zenteNix.taogrfx.PolyInside(poly, pt, minp, maxp)
        If inside = 1 OrElse inside = 0 Then
            Return CSng(0)
        End If

        ' i is the floor index passed to SearchColms and ColmPit.
        winwid = 0
        i = kaino - m_minkai
        If inside < 1000 Then
            inside -= 100
            pt = poly(inside)
            pt2 = poly(inside + 1)
            circout = SearchColms(i, pt, pt2, cl)
            winwid = ColmPit(i, colmindex, circout)
            ' For point 0 the previous segment is taken from poly(Length - 2), which treats the
            ' outline as closed, with its last point repeating the first.
            If inside > 0 Then
                pt = poly(inside - 1)
                pt2 = poly(inside)
            Else
                pt = poly(inside)
                pt2 = poly(poly.Length - 2)
            End If
            circout = SearchColms(i, pt, pt2, cl)
            wid = ColmPit(i, colmindex, circout)
            ' A result below 0 means the second span is wider; on ties the first span is kept.
            If zenteNix.taovalue.SingleCompare(winwid, wid) < 0 Then
                winwid = wid
            End If
        ElseIf inside >= 1000 Then
            inside -= 1000
            pt = poly(inside)
            pt2 = poly(inside + 1)
            circout = SearchColms(i, pt, pt2, cl)
            winwid = ColmPit(i, colmindex, circout)
        End If
        Return winwid
    End Function

    ''' <summary>
    ''' Tributary width of one column on an outline segment is half the distance between its two
    ''' neighbours. The first and last column use half the distance to their single neighbour.
    ''' Neighbours 3.64 apart give 1.82. A column not found in the list gets 0.
    ''' </summary>
    Private Function ColmPit(kaiindex As Integer, colmindex As Integer, indexlist As ArrayList) As Single
        Dim rtn As Single
        Dim nc, t As Integer
        nc = indexlist.Count - 1
        rtn = 0
        t = nc
        For a As Integer = 0 To nc
            If colmindex = indexlist.Item(a) Then
                If a > 0 AndAlso a < t Then
                    rtn = zenteNix.taovalue.PointPointLength(g_colm(kaiindex, indexlist.Item(a - 1)).Pos, g_colm(kaiindex, indexlist.Item(a + 1)).Pos)
                ElseIf a = 0 Then
                    rtn = zenteNix.taovalue.PointPointLength(g_colm(kaiindex, indexlist.Item(0)).Pos, g_colm(kaiindex, indexlist.Item(1)).Pos)
                ElseIf a = t Then
                    rtn = zenteNix.taovalue.PointPointLength(g_colm(kaiindex, indexlist.Item(a - 1)).Pos, g_colm(kaiindex, indexlist.Item(a)).Pos)
                End If
                rtn /= 2
                Exit For
            End If
        Next
        ' Rounded to three decimals, the precision at which widths are printed.
        rtn = zenteNix.taovalue.To45Adust(rtn, 3)
        Return rtn
    End Function

    ''' <summary>
    ''' Reads eight fields. merikomi stays 0 and no areas are computed, so callers must run SecCalc.
    ''' </summary>
    Friend Function ListData2Material(da As String) As ColmMaterial
        Dim s As ColmMaterial
        Dim ds() As String
        ' Fewer than eight fields raise IndexOutOfRangeException.
        ds = Split(da, ",")
        s.b = CSng(ds(0))
        s.d = CSng(ds(1))
        s.clmjyusyu = CInt(ds(2))
        s.gerdhei = CSng(ds(3))
        s.gerdjyusyu = CInt(ds(4))
        s.hb = CSng(ds(5))
        s.hd = CSng(ds(6))
        s.ukeb = CSng(ds(7))
        Return s
    End Function

    ''' <summary>
    ''' Ratio = (N / A) / fk; exactly 1 still counts as OK.
    ''' </summary>
    Friend Function ColmCalcFKRatio(fk As Single, st As ColmStressType, siki As String, ByRef calcdata As ColmCalcdata) As String
        Dim s, t, w As String
        Dim ar, arp, est, ancr As Single
        Dim nv As Integer
        ar = calcdata.material.aa
        nv = calcdata.data(st).stressdata
        ' Example: N = 20000 on 110.25 cm² gives σk = 181.41, and with fk = 300 the ratio is 0.60.
        arp = nv / ar
        est = arp / fk
        calcdata.data(st).ratio = est
        s = "・" & ColmStressName(st) & vbCrLf
        s &= "　N = " & nv.ToString("0") & " N" & vbCrLf
        s &= siki & vbCrLf
        t = "　σk = {0} / {1} = {2} N/cm^2"
        w = "　検定比：σk/fk = {0} / {1} = {2} "
        s &= String.Format(t, nv.ToString, ar.ToString("0.00"), arp.ToString("0.00")) & vbCrLf
        ancr = zenteNix.taovalue.SingleCompare(est, 1)
        s &= String.Format(w, arp.ToString("0.00"), fk.ToString("0"), est.ToString("0.00"))
        ' The printed OK text reads "< 1.0" also for a ratio of exactly 1.
        If ancr <= 0 Then
            s &= "< 1.0 OK"
        Else
            s &= ">= 1.0 NG"
        End If

        Return s
    End Function

    ''' <summary>
    ''' merikomiaa = 0 means the default area is chosen by tenon type, so a zero area cannot be
    ''' requested.
    ''' </summary>
    Friend Function ColmCalcMerikomiRatio(fm As Single, st As StressType, siki As String, ByRef calcdata As ColmCalcdata, Optional merikomiaa As Single = 0) As String
        Dim mera, arp, est As Single
        Dim nv As Integer

        mera = merikomiaa
        If mera = 0 Then
            If m_hozotype = 1 Then
                mera = calcdata.material.aa
            Else
                mera = calcdata.material.am
                If calcdata.material.hb = 0 Then mera -= 27
            End If
        End If
        ' Example: 16650 N on am = 83.25 cm² gives σm = 200 N/cm², and with fm = 240 the ratio is
        ' 0.83.
        nv = calcdata.data(st).stressdata
        arp = nv / mera
        est = arp / fm
        calcdata.data(st).ratio = est
        Dim s, t, w As String
        Dim ancr As Single
        s = "・" & ColmStressName(CType(st, ColmStressType)) & vbCrLf
        s &= "　N = " & nv.ToString("0") & " N" & vbCrLf
        s &= "　" & siki & vbCrLf
        t = "　σm = {0} / {1} = {2} N/cm^2"
        w = "　検定比：σm/fm = {0} / {1} = {2} "
        s &= String.Format(t, nv.ToString, mera.ToString("0.00"), arp.ToString("0.00")) & vbCrLf
        ancr = zenteNix.taovalue.SingleCompare(est, 1)
        s &= String.Format(w, arp.ToString("0.00"), fm.ToString("0"), est.ToString("0.00"))
        If ancr <= 0 Then
            s &= " < 1.0 OK"
        Else
            s &= " >= 1.0 NG"
        End If
        Return s

    End Function

    ''' <summary>
    ''' Combined check σk/fk + σb/fb; for example 0.4 + 0.5 = 0.9 passes. Columns without a wind
    ''' width return an empty string and keep their stored ratio.
    ''' </summary>
    Friend Function ColmCalcMageNRatio(fk As Single, fb As Single, st As StressType, siki As String, bsiki As String, ByRef calcdata As ColmCalcdata) As String
        If calcdata.width = 0 Then Return ""
        Dim ar, arp, est, ancr As Single
        Dim nv As Integer
        Dim mv As Single
        Dim tsigmaba, zi, est1, est2 As Single
        ar = calcdata.material.aa
        nv = calcdata.data(st).stressdata
        mv = calcdata.moment
        zi = calcdata.material.MaterialZ
        ' Example: N = 20000 on 110.25 cm² with fk = 300 gives 0.60. M = 149822 N·cm on Z = 192.93
        ' cm³ gives 776.6, which adds 0.39 with fb = 2000, so the sum of 0.99 passes.
        arp = nv / ar
        est1 = arp / fk
        tsigmaba = mv / zi
        est2 = tsigmaba / fb
        est = est1 + est2

        calcdata.data(st).ratio = est
        Dim s, t, w As String
        s = "・" & ColmStressName(CType(st, ColmStressType)) & vbCrLf
        s &= "　N = " & nv.ToString("0") & " N" & vbCrLf
        s &= "　M = " & mv.ToString("0") & " N・cm" & vbCrLf
        s &= siki & vbCrLf
        s &= "　" & bsiki & vbCrLf

        t = "　σk = {0} / {1} = {2} N/cm^2"
        s &= String.Format(t, nv.ToString, ar.ToString("0.00"), arp.ToString("0.00")) & vbCrLf

        t = "　σb = {0} / {1} = {2} N/cm^2"
        s &= String.Format(t, mv.ToString, zi.ToString("0.00"), tsigmaba.ToString("0.00")) & vbCrLf

        w = "　σk/fk + σb/fb = {0}/{1} + {2}/{3} = {4}"
        s &= String.Format(w, arp.ToString("0.00"), fk.ToString("0"), tsigmaba.ToString("0.00"), fb.ToString("0"), est.ToString("0.00"))
        ancr = zenteNix.taovalue.SingleCompare(est, 1)
        If ancr <= 0 Then
            s &= "< 1.0 OK"
        Else
            s &= ">= 1.0 NG"
        End If
        ColmCalcMageNRatio = s
    End Function

    ''' <summary>
    ''' Columns without a wind width return an empty string and keep their stored ratio. τ = 1.5 * Q
    ''' / A, so 2140 N on 110.25 cm² gives 29.12 N/cm².
    ''' </summary>
    Friend Function ColmCalcShearRatio(fs As Single, st As StressType, siki As String, ByRef calcdata As ColmCalcdata) As String
        If calcdata.width = 0 Then Return ""
        Dim ar, est, ancr As Single
        Dim nv As Integer
        Dim tba As Single
        ar = calcdata.material.aa
        nv = calcdata.shear
        ' 1.5 * Q / A is the peak shear stress of a rectangular section.
        tba = CSng(nv * 1.5 / ar)
        ' With fs = 180, the τ of 29.12 from the note above gives a ratio of 0.16.
        est = tba / fs
        calcdata.data(st).ratio = est

        Dim s, t, w As String
        s = "・" & ColmStressName(CType(st, ColmStressType)) & vbCrLf
        s &= "　Q = " & nv.ToString("0") & " N" & vbCrLf
        s &= "　" & siki & vbCrLf
        t = "　σs = 1.5 * {0} / {1} = {2} N/cm^2"
        w = "　検定比：σs/fs = {0} / {1} = {2} "
        s &= String.Format(t, nv.ToString("0"), ar.ToString("0.00"), tba.ToString("0.00")) & vbCrLf
        ancr = zenteNix.taovalue.SingleCompare(est, 1)
        s &= String.Format(w, tba.ToString("0.00"), fs.ToString("0"), est.ToString("0.00"))
        If ancr <= 0 Then
            s &= "< 1.0 OK"
        Else
            s &= ">= 1.0 NG"
        End If
        Return s
    End Function

    ''' <summary>
    ''' Wind moment for a member under uniform load: M = q * (0.8 * kz + 0.2) * width * h^2 / 8 in
    ''' N·m, times 100 for N·cm. With q = 1000 N/m², kz = 0.8, width = 1.82 m and h = 2.8 m: 1000 *
    ''' 0.84 * 1.82 * 7.84 / 8 = 1498.2 N·m, stored as 149822 N·cm.
    ''' </summary>
    Private Function ColmWindMoment(h As Single, q As Integer, kz As Single, width As Single) As Single
        Dim mo As Single
        mo = CSng(q * (0.8 * kz + 0.2) * width * h * h * 100 / 8)
        mo = zenteNix.taovalue.To45Adust(mo, 0)
        Return mo
    End Function

    ''' <summary>
    ''' Formats the moment working, showing the N·m value sa / 100 to two places and then the N·cm
    ''' value.
    ''' </summary>
    Private Function ColmWindMoment2String(h As Single, q As Integer, kz As Single, width As Single) As String
        Dim s As String
        Dim t As String
        Dim sa As Single
        s = "M = {0} * (0.8 * {1} + 0.2) * {2} * {3}^2 / 8 = {4} N・m --> {5} N・cm"
        sa = ColmWindMoment(h, q, kz, width)
        t = String.Format(s, q.ToString("0"), kz.ToString("0.00"), width.ToString("0.000"), h.ToString("0.000"), (sa / 100).ToString("0.00"), sa.ToString("0"))
        Return t
    End Function

    ''' <summary>
    ''' End shear q * (0.8 * kz + 0.2) * width * h / 2 in N. The example above gives 2140 N. CInt
    ''' rounds an exact .5 to even.
    ''' </summary>
    Private Function ColmWindShear(h As Single, q As Integer, kz As Single, width As Single) As Integer
        Dim rtn As Single
        rtn = CSng(q * (0.8 * kz + 0.2) * width * h / 2)
        Return CInt(rtn)
    End Function

    ''' <summary>
    ''' Formats the end-shear working from the same inputs ColmWindShear uses.
    ''' </summary>
    Private Function ColmWindShear2String(h As Single, q As Integer, kz As Single, width As Single) As String
        Dim s As String
        Dim mo As Integer
        s = "Q = {0} * (0.8 * {1} + 0.2) * {2} * {3} / 2 = {4} N"
        mo = ColmWindShear(h, q, kz, width)
        ColmWindShear2String = String.Format(s, q, kz.ToString("0.00"), width.ToString("0.000"), h.ToString("0.000"), mo.ToString("0"))
    End Function

    ''' <summary>
    ''' Buckling allowance: fk = fc for λ &lt;= 30, (1.3 - 0.01λ) * fc up to 100, and 3000 * fc / λ²
    ''' beyond. Both formulas give 1.0 * fc at 30 and 0.3 * fc at 100, so the curve is continuous.
    ''' height and i2 must both be in cm. The result is rounded down to whole N/cm².
    ''' </summary>
    Private Function FkValue(jyusyuindex As Integer, height As Single, i2 As Single, st As StressType, ByRef siki As String) As Single
        Dim fc, fk As Single
        Dim rtn As String
        Dim lam As Single
        fc = FcValue(jyusyuindex, CType(st, ColmStressType))
        lam = height / i2
        If lam <= 30 Then
            fk = fc
            rtn = "　λ <= 30 ∴fk"
        ElseIf lam > 30 AndAlso lam <= 100 Then
            fk = (1.3F - 0.01F * lam) * fc
            rtn = "　fk = (1.3 - 0.01 * " & lam.ToString("0.0") & ") * " & fc.ToString
        Else
            fk = 3000 * fc / lam / lam
            rtn = "　fk = 3000 * " & fc.ToString & " / " & lam.ToString("0.0") & "^2 "
        End If
        fk = zenteNix.taovalue.ToRoundDown(fk, 0)
        rtn &= " = " & fk.ToString & " N/cm2"
        siki = rtn
        Return fk
    End Function

    ''' <summary>
    ''' Column-specific variant that reads species, heights and i2 from m_colmdata, returns the
    ''' working text and passes fk back through value. Its length is the larger height in cm with no
    ''' gerdhei deduction.
    ''' </summary>
    Private Function FkValue(kaiindex As Integer, colmindex As Integer, st As StressType, ByRef value As Single) As String
        Dim rtn As String
        Dim jyusyu As Integer
        Dim fc, fk, lam As Single
        Dim height, height2, ii2 As Single
        rtn = ColmStressName(CType(st, ColmStressType)) & "座屈許容応力度"
        rtn = zenteNix.taostring.LeftAdjust(rtn, 40)
        jyusyu = m_colmdata(kaiindex, colmindex).material.clmjyusyu - 1
        fc = FcValue(jyusyu, CType(st, ColmStressType))
        height = m_colmdata(kaiindex, colmindex).heix * 100
        height2 = m_colmdata(kaiindex, colmindex).heiy * 100
        height = Math.Max(height, height2)
        ii2 = m_colmdata(kaiindex, colmindex).material.i2
        lam = height / ii2

        If lam <= 30 Then
            fk = fc
            rtn &= "　λ <= 30 ∴fk"
        ElseIf lam > 30 AndAlso lam <= 100 Then
            fk = (1.3F - 0.01F * lam) * fc
            rtn &= "　fk = (1.3 - 0.01 * " & lam.ToString("0.0") & ") * " & fc.ToString
        Else
            fk = 3000 * fc / lam / lam
            rtn &= "　fk = 3000 * " & fc.ToString & " / " & lam.ToString("0.0") & "^2 "
        End If
        fk = zenteNix.taovalue.ToRoundDown(fk, 0)
        rtn &= " = " & fk.ToString
        value = fk
        Return rtn
    End Function

    ''' <summary>
    ''' Only GPWM and GPWMS produce a value; other types return 0 and leave siki as passed. lami is
    ''' filled for every type.
    ''' </summary>
    Private Function FbValue(jyusyuindex As Integer, st As ColmStressType, d As Single, ByRef lami As Single, ByRef siki As String) As Single
        Dim FBV As Single
        FBV = 0
        Select Case st
            Case ColmStressType.GPWMS
                FBV = g_appdata.g_clsjyusyu.AllowFb(jyusyuindex, StressTime.shortsnow, d, 0)
                siki = g_appdata.g_clsjyusyu.AllowFbSiki(jyusyuindex, StressTime.shortsnow, d, 0, True)
            Case ColmStressType.GPWM
                FBV = g_appdata.g_clsjyusyu.AllowFb(jyusyuindex, StressTime.shorttime, d, 0)
                siki = g_appdata.g_clsjyusyu.AllowFbSiki(jyusyuindex, StressTime.shorttime, d, 0, True)
        End Select
        lami = g_appdata.g_clsjyusyu.LaminatedWoodAdjustFactor(jyusyuindex, d)
        Return FBV
    End Function

    ''' <summary>
    ''' Looks up the column's species, returns the fs working and passes fs back through value.
    ''' </summary>
    Private Function FsValue(kaiindex As Integer, colmindex As Integer, st As StressType, ByRef value As Single) As String
        Dim rtn As String
        Dim jyusyu As Integer
        Dim fs As Single
        rtn = ""
        jyusyu = m_colmdata(kaiindex, colmindex).material.clmjyusyu - 1
        fs = FsValue(jyusyu, st, rtn)
        value = fs
        Return rtn
    End Function

    ''' <summary>
    ''' siki is emptied when the allowable value is not positive.
    ''' </summary>
    Private Function FsValue(jyusyuindex As Integer, st As StressType, ByRef siki As String) As Single
        Dim sts As StressTime
        Dim fs As Single
        sts = StressType2StressTime(CType(st, ColmStressType))
        fs = g_appdata.g_clsjyusyu.AllowFs(jyusyuindex, sts)
        If fs > 0 Then
            siki = g_appdata.g_clsjyusyu.AllowFsSiki(jyusyuindex, sts, True)
        Else
            siki = ""
        End If
        Return fs
    End Function

    ''' <summary>
    ''' Without snow (g_snowbd = 0) only the G + P and K cases are listed; with snow the three snow
    ''' cases are added.
    ''' </summary>
    Private Function FcStressTypeList() As ColmStressType()
        Dim cst() As ColmStressType
        If g_appdata.g_snowbd = 0 Then
            cst = {ColmStressType.GP, ColmStressType.GPKX}
        Else
            cst = {ColmStressType.GP, ColmStressType.GPKX, ColmStressType.GP7S, ColmStressType.GPS, ColmStressType.GPXS}
        End If
        Return cst
    End Function

    ''' <summary>
    ''' Bearing counterpart of FcStressTypeList, with the same snow switch.
    ''' </summary>
    Private Function FmStressTypeList() As ColmStressType()
        Dim cst() As ColmStressType
        If g_appdata.g_snowbd = 0 Then
            cst = {ColmStressType.MGP, ColmStressType.MGPKX}
        Else
            cst = {ColmStressType.MGP, ColmStressType.MGPKX, ColmStressType.MGP7S, ColmStressType.MGPS, ColmStressType.MGPKXS}
        End If
        Return cst
    End Function

    ''' <summary>
    ''' GPWMS is added only with snow.
    ''' </summary>
    Private Function BendStressTypeList() As ColmStressType()
        Dim cst() As ColmStressType
        If g_appdata.g_snowbd = 0 Then
            cst = {ColmStressType.GPWM}
        Else
            cst = {ColmStressType.GPWM, ColmStressType.GPWMS}
        End If
        Return cst
    End Function

    ''' <summary>
    ''' Starts a new page unless 50 units remain, and prints one font size smaller. A leading *
    ''' marks columns with maxratio above 1.
    ''' </summary>
    Friend Function WindBendShearTable() As Single
        Dim s As String
        Dim y As Single
        Dim pos() As Single
        Dim size As Single
        Dim aclist, qclist As ArrayList
        qclist = New ArrayList
        y = g_print.tao_CurrentY
        If y + 50 > g_print.tao_PrintableHeight Then
            Call g_print.TAO_EndPage()
            y = 2
        End If
        s = "風圧力による曲げモーメント・せん断力(検定比)一覧表"
        g_print.TAO_String(s, 0, y, 0)
        y = g_print.tao_CurrentY + 2

        size = g_print.tao_FontSize
        ' The font is one size smaller for the table and is restored before returning.
        g_print.tao_FontSize = size - 1
        Dim yhenko As Single
        yhenko = y
        ' ColmBendTabel draws the header and moves y past it. pos holds the right edge of every
        ' cell.
        pos = ColmBendTabel(y)
        Dim [cstr] As String
        For kai As Integer = m_kaisuu To m_minkai Step -1
            aclist = KaiColmNGIndexList(kai)
            g_print.TAO_String(kai.ToString & " F", 5, y, StringAlignment.Near, StringAlignment.Center, 0, False)
            y += 5
            For cc As Integer = 0 To g_colm.GetLength(1) - 1
                If g_colm(kai - 1, cc).Pos.X = 0 Then Exit For
                Dim vals() As String
                ' BendStressData returns four cells, drawn right-aligned 2 units inside pos(1) to
                ' pos(4).
                vals = BendStressData(kai - m_minkai, cc)
                If aclist.Contains(cc) Then
                    [cstr] = "*No." & (cc + 1).ToString
                Else
                    [cstr] = "No." & (cc + 1).ToString
                End If
                g_print.TAO_String([cstr], pos(0) - 2, y, StringAlignment.Far, StringAlignment.Center, 0, False)
                For vv As Integer = 0 To vals.Length - 1
                    g_print.TAO_String(vals(vv), pos(vv + 1) - 2, y, StringAlignment.Far, StringAlignment.Center, 0, False)
                Next
                y += 5
                ' When the next row would pass the page bottom, the columns drawn so far get their
                ' vertical rules and the header is redrawn at the top of the new page.
                If y + 3 > g_print.tao_PrintableHeight Then
                    Call ListColumnLine(pos, yhenko, g_print.tao_PrintableHeight)
                    Call g_print.TAO_EndPage()
                    y = 0
                    yhenko = 0
                    Call ColmBendTabel(y)
                End If
            Next
        Next
        ' Closes the last page with vertical rules from yhenko, the top of the table on that page.
        Call ListColumnLine(pos, yhenko, y)
        g_print.tao_FontSize = size
        y += 3
        g_print.tao_CurrentY = y
        Return y
    End Function

    Private Function BendAllowValue(kaino As Integer) As String
        Dim s As String
        Dim t As String
        Dim jyusyuindex As Integer
        Dim i20, a20, z20, hei, d As Single
        Dim kika As TaoWoodKikaku
        Dim fbsiki, fssiki As String
        Dim ho As ColmCalcdata
        Dim limem, lamh, laka As Single
        Dim wind As Single
        Dim sheer As Integer
        ho = Nothing
        jyusyuindex = ho.material.clmjyusyu - 1
        hei = g_height(kaino) * 100

        a20 = ho.material.aa
        i20 = ho.material.i2
        z20 = ho.material.MaterialZ
        d = ho.material.d
        z20 = zenteNix.taovalue.ToRoundDown(z20, 1)
        lamh = hei / i20
        kika = g_appdata.g_clsjyusyu.JyusyuKikaku(jyusyuindex)
        kika -= 1
        laka = 1.0
        s = "　柱樹種　" & (jyusyuindex + 1).ToString & "：" & g_appdata.g_clsjyusyu(jyusyuindex) & vbCrLf
        s &= "　柱断面　BxD = " & CStr(ho.material.b) & "x" & CStr(ho.material.d)
        If CInt(kika) >= 3 AndAlso CInt(kika) <= 6 Then
            laka = g_appdata.g_clsjyusyu.LaminatedWoodAdjustFactor(kika, m_geneclmb)
            s &= "　寸法調整係数 = " & laka.ToString("0.00") & vbCrLf
        End If
        s &= "　A = " & a20.ToString("0.00") & " cm^2　Z = " & z20.ToString("0.00") & " cm^3"
        s &= "　断面2次半径 i = " & i20.ToString("0.00") & " cm" & vbCrLf
        s &= "　柱長さ　h = " & hei.ToString("0")
        s &= "　細長比 λ= " & hei.ToString("0") & "/" & i20.ToString("0.00") & "=" & lamh.ToString("0.00")
        If lamh <= 30 Then
            t = "　λ<= 30　∴座屈許容応力度 fk={0}"
        ElseIf lamh > 30 AndAlso lamh <= 100 Then
            t = "　30<λ<= 100　∴座屈許容応力度 fk=(1.3-0.01*λ)*{0}"
        Else
            t = "　100<λ　∴座屈許容応力度 fk=3000*{0}/λ^2"
        End If
        s &= String.Format(t, "fc") & vbCrLf

        If lamh <= 30 Then
            t = "　fk={0}"
        ElseIf lamh > 30 AndAlso lamh <= 100 Then
            t = "　fk=(1.3-0.01*λ)*{0}="
        Else
            t = "　fk=3000*{0}/λ^2="
        End If
        fbsiki = ""
        fssiki = ""
        Dim fcv, fkv, fbv, fsv As Single
        If g_appdata.g_snowbd = 0 Then
            fcv = FcValue(jyusyuindex, ColmStressType.GPWM)
            fbv = FbValue(jyusyuindex, ColmStressType.GPWM, d, limem, fbsiki)
            fsv = FsValue(jyusyuindex, StressType.Young, fssiki)
        Else
            fcv = FcValue(jyusyuindex, ColmStressType.GPWMS)
            fbv = FbValue(jyusyuindex, ColmStressType.GPWMS, d, limem, fbsiki)
            fsv = FsValue(jyusyuindex, CType(ColmStressType.GPWMS, StressType), fssiki)
        End If
        fcv = zenteNix.taovalue.ToRoundDown(fcv, 0)
        fbv = zenteNix.taovalue.ToRoundDown(fbv, 0)
        fsv = zenteNix.taovalue.ToRoundDown(fsv, 0)
        s &= "：fc = " & fcv.ToString("0") & " N/cm^2　"

        If lamh <= 30 Then
            fkv = fcv
        ElseIf lamh > 30 AndAlso lamh <= 100 Then
            fkv = (1.3F - 0.01F * lamh) * fcv
        Else
            fkv = 3000 * fcv / lamh / lamh
        End If
        fkv = zenteNix.taovalue.ToRoundDown(fkv, 0)
        s &= String.Format(t, fcv.ToString("0.0")) & fkv.ToString("0") & " N/cm^2"
        s &= "　Pa=" & a20.ToString("0.00") & "*" & fkv.ToString & "=" & (a20 * fkv).ToString("0") & " N" & vbCrLf

        wind = fbv * z20 * laka
        wind = zenteNix.taovalue.ToRoundDown(wind, 0)
        s &= "　" & fbsiki
        s &= "　∴Ma=" & fbv.ToString("0") & "*" & z20.ToString("0.0")
        s &= "=" & wind.ToString("0")
        s &= " N・cm" & vbCrLf

        sheer = CInt(fsv * a20 / 1.5)
        sheer = CInt(zenteNix.taovalue.ToRoundDown(sheer, 0))
        s &= "　" & fssiki
        s &= "　∴Qa=" & fsv.ToString("0") & "*" & a20.ToString("0.00") & "/1.5=" & sheer.ToString("0")
        s &= " N"
        Return s
    End Function

    ''' <summary>
    ''' Data slots 5, 6 and 10 are the ones AppStressResult shows for GPWM, GPWQ and GPWMS. Ratios
    ''' here are recomputed from moment / (Z * fb * lami), rounded to two places, and a sum of 1 or
    ''' more is NG. Columns without a wind width show dashes.
    ''' </summary>
    Private Function BendStressData(kaiindex As Integer, columindex As Integer) As String()
        Dim s() As String
        Dim sk, sk2, sw, wa1, wa2 As String
        Dim rat, ratio As Single
        Dim hei As Single
        Dim ana As Single
        Dim ka3 As Single
        Dim mo As Integer
        Dim teble As Integer
        Dim si, ka As Integer
        Dim ccd As ColmCalcdata
        Dim wi, lami As Single
        Dim wa As String

        ReDim s(-1)
        ccd = m_colmdata(kaiindex, columindex)
        hei = Math.Max(ccd.heix, ccd.heiy)
        hei *= 100

        mo = ccd.data(5).stressdata
        teble = CInt(ccd.moment)
        wa = ""
        wi = FbValue(ccd.material.clmjyusyu - 1, ColmStressType.GPWM, ccd.material.d, lami, wa)
        ' si is the allowable moment Z * fb * lami in N·cm. Z = 192.93, fb = 2000 and lami = 1
        ' give 385860, and a moment of 149822 then gives 0.39.
        si = CInt(ccd.material.MaterialZ() * wi * lami)
        si = CInt(zenteNix.taovalue.ToRoundDown(si, 0))
        ratio = zenteNix.taovalue.To45Adust(teble / si, 2)
        wa1 = teble.ToString("0") & "(" & ratio.ToString("0.00") & ")"

        wa = ""
        wi = FkValue(ccd.material.clmjyusyu - 1, hei, ccd.material.i2, StressType.Young, wa)
        ' ka is the allowable axial load fk * A in N; mo, the axial force in slot 5, is divided by
        ' it.
        ka = CInt(wi * ccd.material.aa)
        rat = zenteNix.taovalue.To45Adust(mo / ka, 2)
        sw = mo.ToString("0") & "(" & rat.ToString("0.00") & ")+"
        ka3 = rat + ratio
        wa1 &= "=" & ka3.ToString("0.00")
        sw &= wa1
        If ka3 < 1 Then
            sw &= " OK"
        Else
            sw &= " NG"
        End If

        mo = ccd.data(10).stressdata
        wa = ""
        wi = FkValue(ccd.material.clmjyusyu - 1, hei, ccd.material.i2, CType(ColmStressType.GPWMS, StressType), wa)
        ka = CInt(wi * ccd.material.aa)
        ana = zenteNix.taovalue.To45Adust(mo / ka, 2)

        wa = ""
        wi = FbValue(ccd.material.clmjyusyu - 1, ColmStressType.GPWMS, ccd.material.d, lami, wa)

        si = CInt(ccd.material.MaterialZ() * wi * lami)
        si = CInt(zenteNix.taovalue.ToRoundDown(si, 0))
        ratio = zenteNix.taovalue.To45Adust(teble / si, 2)
        wa2 = teble.ToString("0") & "(" & ratio.ToString("0.00") & ")"

        sk2 = mo.ToString("0") & "(" & ana.ToString("0.00") & ")+"
        ka3 = ana + ratio
        wa2 &= "=" & ka3.ToString("0.00")
        sk2 &= wa2
        If ka3 < 1 Then
            sk2 &= " OK"
        Else
            sk2 &= " NG"
        End If

        ' The shear cell uses the stored ratio in slot 6, the one AppStressResult shows for GPWQ,
        ' rather than recomputing it.
        ratio = ccd.data(6).ratio
        sk = ccd.shear.ToString("0") & "(" & ratio.ToString("0.00") & ")"
        If ratio < 1 Then
            sk &= " OK"
        Else
            sk &= " NG"
        End If
        ' Values are computed for every column, but only columns with a wind width show them.
        If ccd.width > 0 Then
            s = {ccd.width.ToString("0.000"), sw, sk2, sk}
        Else
            s = {"-----", "-----", "-----", "-----"}
        End If
        Return s
    End Function

    ''' <summary>
    ''' Returns the right edge of each cell. y moves down 12: 8 for the header and 4 of gap.
    ''' </summary>
    Private Function ColmBendTabel(ByRef y As Single) As Single()
        Dim s() As String
        Dim pos() As Single
        Dim eposx As Single
        Dim siz, siz2 As Integer
        s = {"柱番号", "受圧巾", "(G+P)+M", "(G+P+S)+M", "せん断力"}
        ' pos holds right edges. Headers are centred between neighbouring edges: the first at 7.5,
        ' then 22.5, 60, 120 and 162.5.
        pos = {15, 30, 90, 150, 175}
        eposx = pos(pos.Length - 1)
        siz = s.Length - 1
        g_print.TAO_Line(0, y, eposx, y, -1, TableLine)
        g_print.TAO_Line(0, y + 8, eposx, y + 8, -1, TableLine)
        g_print.TAO_String(s(0), pos(0) / 2, y + 4, StringAlignment.Center, StringAlignment.Center, 0, False)
        For i As Integer = 1 To siz
            siz2 = i - 1
            g_print.TAO_String(s(i), (pos(siz2) + pos(i)) / 2, y + 4, StringAlignment.Center, StringAlignment.Center, 0, False)
        Next
        y += 12
        Return pos
    End Function

    ''' <summary>
    ''' For each floor, collects the distinct positive wind widths of its columns, sorts them, and
    ''' prints the moment and shear working for each width using the bare floor height.
    ''' </summary>
    Private Function ColmBend() As String
        Dim al As ArrayList
        Dim s As String
        Dim t As String
        Dim kz, hei As Single
        Dim kai, kaiindex As Integer
        s = ""
        For kai = m_kaisuu To m_minkai Step -1
            s &= kai.ToString & " 階" & vbCrLf
            al = New ArrayList
            hei = g_height(kai)
            kaiindex = kai - m_minkai
            For cc As Integer = 0 To g_colm.GetLength(1) - 1
                If g_colm(kai - 1, cc).Pos.X = 0 Then Exit For
                If m_colmdata(kaiindex, cc).width > 0 Then
                    ' Widths are boxed Singles, so Contains matches equal values. Widths rounded
                    ' to three places therefore collapse into one entry.
                    If Not al.Contains(m_colmdata(kaiindex, cc).width) Then
                        al.Add(m_colmdata(kaiindex, cc).width)
                    End If
                End If
            Next
            kz = g_appdata.g_clswind.KaiKz(kai)

            al.Sort()
            For ii As Integer = 0 To al.Count - 1
                t = "　受圧巾 = " & CSng(al(ii)).ToString("0.000") & " m" & vbCrLf
                s &= t
                t = ColmWindMoment2String(hei, m_windq, kz, CSng(al(ii)))
                s &= "　" & t & vbCrLf
                t = ColmWindShear2String(hei, m_windq, kz, CSng(al(ii)))
                s &= "　" & t & vbCrLf
            Next
            s &= vbCrLf
        Next
        ColmBend = s
    End Function

    ''' <summary>
    ''' Base compressive strength for the case's stress time, rounded down to whole units.
    ''' </summary>
    Private Function FcValue(jyusyu As Integer, st As ColmStressType) As Single
        Dim rtn As Single
        Dim sts As StressTime
        sts = StressType2StressTime(st)
        rtn = g_appdata.g_clsjyusyu.AllowFc(jyusyu, sts)
        rtn = zenteNix.taovalue.ToRoundDown(rtn, 0)
        Return rtn
    End Function

    ''' <summary>
    ''' Text of the fc formula for the case, without rounding.
    ''' </summary>
    Private Function FcValueSiki(jyusyu As Integer, st As ColmStressType) As String
        Dim rtn As String
        Dim sts As StressTime
        sts = StressType2StressTime(st)
        rtn = g_appdata.g_clsjyusyu.AllowFcSiki(jyusyu, sts, True)
        Return rtn
    End Function

    ''' <summary>
    ''' dodai = 1 selects the sill bearing rule, anything else the beam rule. The result is rounded
    ''' down to whole N/cm².
    ''' </summary>
    Private Function FmValue(jyusyu As Integer, st As StressType, dodai As Integer) As Single
        Dim sts As StressTime
        Dim mm As Integer
        Dim rtn As Single
        sts = StressType2StressTime(CType(st, ColmStressType))
        If dodai = 1 Then
            mm = DodaiMerikomi
        Else
            mm = GerdMerikomi
        End If
        rtn = g_appdata.g_clsjyusyu.AllowFm(jyusyu, sts, mm)
        rtn = zenteNix.taovalue.ToRoundDown(rtn, 0)
        Return rtn
    End Function

    ''' <summary>
    ''' Formula text that matches FmValue, with the same choice between sill and beam rule.
    ''' </summary>
    Private Function FmValueSiki(jyusyu As Integer, st As StressType, dodai As Integer) As String
        Dim rtn As String
        Dim sts As StressTime
        Dim mm As Integer
        sts = StressType2StressTime(CType(st, ColmStressType))
        If dodai = 1 Then
            mm = DodaiMerikomi
        Else
            mm = GerdMerikomi
        End If
        rtn = g_appdata.g_clsjyusyu.AllowFmSiki(jyusyu, sts, mm, True)
        Return rtn
    End Function

    ''' <summary>
    ''' Returns 0 when the offset column point lies inside a beam span (LineAndPoint codes 3 to 5),
    ''' or when beam ends there count both as shita and ue. Otherwise it returns 3 with no beam end,
    ''' 1 with only shita and 2 with only ue.
    ''' </summary>
    Friend Function ColmLong(kaino As Integer, index As Integer) As Integer
        Dim rtn As Integer
        Dim pc, pg1, pg2 As PointF
        Dim kaii As Integer
        kaii = kaino - 1
        pc = g_colm(kaii, index).Pos
        ' The point is offset by the column's C and D before beams are matched.
        pc.X += g_colm(kaii, index).C
        pc.Y += g_colm(kaii, index).D
        Dim shita, ue, uide As Integer
        Dim plr As zenteNix.taogrfx.taoLINEPOINT
        shita = 0
        ue = 0
        For index2 As Integer = 0 To g_gerd.GetLength(1) - 1
            pg1 = g_gerd(kaino, index2).Pos1
            pg2 = g_gerd(kaino, index2).Pos2
            If pg1.X = 0 Then Exit For
            plr = zenteNix.taogrfx.LineAndPoint(pg1, pg2, pc)
            If 2 < plr AndAlso plr < 6 Then
                rtn = 0
                Return rtn
            End If

            ' A beam end lying exactly on the point is classified by LoadMemberHoukou. A result of
            ' 2 counts shita, 1 counts ue, and anything above 2 counts both; other values count
            ' neither.
            If zenteNix.taovalue.PointPointLength(pc, pg1) = 0 Then
                uide = LoadMemberHoukou(g_gerd(kaino, index2))
                If uide = 2 Then
                    shita += 1
                ElseIf uide = 1 Then
                    ue += 1
                ElseIf uide > 2 Then
                    shita += 1
                    ue += 1
                End If

                If shita > 0 AndAlso ue > 0 Then
                    rtn = 0
                    Return rtn
                End If
            End If
            If zenteNix.taovalue.PointPointLength(pc, pg2) = 0 Then
                uide = LoadMemberHoukou(g_gerd(kaino, index2))
                If uide = 2 Then
                    shita += 1
                ElseIf uide = 1 Then
                    ue += 1
                ElseIf uide > 2 Then
                    shita += 1
                    ue += 1
                End If

                If shita > 0 AndAlso ue > 0 Then
                    rtn = 0
                    Return rtn
                End If
            End If

        Next
        If shita = 0 AndAlso ue = 0 Then
            rtn = 3
        ElseIf shita > 0 AndAlso ue = 0 Then
            rtn = 1
        Else
            rtn = 2
        End If
        Return rtn
    End Function

    ''' <summary>
    ''' Stores the material, recalculates the column and returns its CalcResult text. reg and ng are
    ''' left as they were.
    ''' </summary>
    Friend Function CustomReCalc(kaino As Integer, clmindex As Integer, material As ColmMaterial) As String
        Dim kaiindex As Integer
        Dim s1 As String
        kaiindex = kaino - m_minkai
        m_colmdata(kaiindex, clmindex).material = material
        ColmOneCalc(kaiindex, m_colmdata(kaiindex, clmindex))
        s1 = m_colmdata(kaiindex, clmindex).CalcResult()
        Return s1
    End Function

    ''' <summary>
    ''' Clears reg on every column whose saved position differs from its current g_colm position,
    ''' and returns the number of such columns.
    ''' </summary>
    Private Function CustomRemoveDel() As Integer
        Dim kaii As Integer
        Dim p1, p2 As PointF
        Dim rtn As Integer
        rtn = 0
        For kai As Integer = m_kaisuu To m_minkai Step -1
            kaii = kai - m_minkai
            For w As Integer = 0 To g_colm.GetLength(1) - 1
                p1 = g_colm(kai - 1, w).Pos
                If p1.X = 0 Then Exit For
                p2 = m_colmdata(kaii, w).pos
                If zenteNix.taovalue.PointPointLength(p1, p2) > 0 Then
                    m_colmdata(kaii, w).reg = False
                    rtn += 1
                End If
            Next
        Next
        Return rtn
    End Function

    ''' <summary>
    ''' Replaces the material only when its ListData equals the stored one. So only fields that
    ''' ListData leaves out or rounds away can change here.
    ''' </summary>
    Friend Sub CustomMaterialAdd(material As ColmMaterial, kaino As Integer, clmindex As Integer)
        Dim kaiindex As Integer
        Dim s, t As String
        kaiindex = kaino - m_minkai
        s = m_colmdata(kaiindex, clmindex).material.ListData
        t = material.ListData
        If s = t Then
            m_colmdata(kaiindex, clmindex).material = material
        End If
    End Sub

    ''' <summary>
    ''' Line format read back by ColmCalcCustomSet: floor index, column index, X and Y with four
    ''' decimals, then the nine ListData fields.
    ''' </summary>
    Friend Function MakeCustomData(kaiindex As Integer, clmindex As Integer) As String
        Dim cd As ColmCalcdata
        Dim sk As ColmMaterial
        Dim st, sa As String
        Dim ps As PointF
        cd = m_colmdata(kaiindex, clmindex)
        sk = cd.material
        st = sk.ListData
        ps = g_colm(kaiindex, clmindex).Pos
        sa = kaiindex.ToString & "," & clmindex.ToString
        sa &= "," & ps.X.ToString("0.0000") & "," & ps.Y.ToString("0.0000")
        sa &= "," & st
        Return sa
    End Function

    ''' <summary>
    ''' When no column is registered, it returns "" and g_appdata.ColmRegData keeps its previous
    ''' value. Otherwise it stores the joined lines there and returns them.
    ''' </summary>
    Friend Function RegDataSave() As String
        Dim da() As String
        Dim s As String
        da = GetRegData()
        If da.Length = 0 Then Return ""
        s = Join(da, vbCrLf)
        g_appdata.ColmRegData = s
        Return s
    End Function

    ''' <summary>
    ''' One MakeCustomData line per registered column, floors from the lowest up.
    ''' </summary>
    Private Function GetRegData() As String()
        Dim da() As String
        Dim s As String
        ReDim da(-1)
        s = ""
        If m_colmdata.GetLength(0) = 0 Then Return da
        Dim writekazu As Integer
        writekazu = 0
        Dim kii As Integer
        For kai As Integer = m_minkai To m_kaisuu
            kii = kai - m_minkai
            For column As Integer = 0 To g_colm.GetLength(1) - 1
                If g_colm(kai - 1, column).Pos.X = 0 Then Exit For
                If m_colmdata(kii, column).reg Then
                    s = MakeCustomData(kii, column)
                    ReDim Preserve da(writekazu)
                    da(writekazu) = s
                    writekazu += 1
                End If
            Next
        Next
        Return da
    End Function

    ''' <summary>
    ''' One line per column whose maxratio is above 1, in the format ColmCalcCustomSet reads.
    ''' </summary>
    Friend Function NGcustomData() As String()
        Dim da() As String
        Dim s As String
        ReDim da(-1)
        s = ""
        If m_colmdata.GetLength(0) = 0 Then Return da
        Dim writekazu As Integer
        writekazu = 0
        Dim kii As Integer
        Dim ng As Boolean
        For kai As Integer = m_minkai To m_kaisuu
            kii = kai - m_minkai
            For column As Integer = 0 To g_colm.GetLength(1) - 1
                If g_colm(kai - 1, column).Pos.X = 0 Then Exit For
                ng = m_colmdata(kii, column).maxratio > 1
                If ng = True Then
                    s = MakeCustomData(kii, column)
                    ReDim Preserve da(writekazu)
                    da(writekazu) = s
                    writekazu += 1
                End If
            Next
        Next
        Return da
    End Function

    ''' <summary>
    ''' Collects the columns whose ng flag NGflagSet has set.
    ''' </summary>
    Friend Function NgDataKaiIndexList(kaino As Integer) As ArrayList
        Dim kaiindex As Integer
        Dim al As ArrayList
        kaiindex = kaino - m_minkai
        al = New ArrayList
        For column As Integer = 0 To g_colm.GetLength(1) - 1
            If g_colm(kaiindex, column).Pos.X = 0 Then Exit For
            If m_colmdata(kaiindex, column).ng Then
                al.Add(column)
            End If
        Next
        Return al

    End Function

    ''' <summary>
    ''' Compares ListData text, so the comparison works at whole-mm precision.
    ''' </summary>
    Private Function CustomStanderdSame(kaiindex As Integer, material As ColmMaterial) As Boolean
        Dim s, t As String
        s = m_standerddata(kaiindex).material.ListData
        t = material.ListData()
        Dim rtn As Boolean
        rtn = (s = t)
        Return rtn
    End Function

    ''' <summary>
    ''' Same save pattern as RegDataSave, applied to the failing columns.
    ''' </summary>
    Friend Function NGdataSave() As String
        Dim da() As String
        Dim s As String
        da = NGcustomData()
        If da.Length = 0 Then Return ""
        s = Join(da, vbCrLf)
        g_appdata.ColmNGdata = s
        Return s
    End Function

    ''' <summary>
    ''' Returns a copy of the column's material; changing it requires CustomReCalc or
    ''' KaiDataSetReCalc.
    ''' </summary>
    Friend Function ColmDataColmMaterial(kaino As Integer, clmindex As Integer) As ColmMaterial
        Return m_colmdata(kaino - m_minkai, clmindex).material
    End Function

    ''' <summary>
    ''' Standard wind width. Along every segment of outline 0, each column's span between its
    ''' neighbours is measured, or the span of the first and last pair at the ends. Half the largest
    ''' span, to three decimals, is returned, and cno gets its 1-based column number.
    ''' </summary>
    Private Function WindColmMaxPit(kaiindex As Integer, ByRef cno As Integer) As Single
        Dim circout As ArrayList
        Dim teble, inside, inside2 As Integer
        Dim cl As ArrayList
        Dim circout2 As ArrayList
        Dim beki As Single
        Dim wk() As PointF
        Dim s1 As Single
        Dim circlist As ArrayList
        circlist = m_kaioutline(kaiindex)
        circout = CType(circlist(0), ArrayList)
        wk = zenteNix.taovalue.ArrayList2PointF(circout, 0)
        cl = New ArrayList
        beki = 0
        ' One pass per outline segment. Each pass lists the columns along that segment in the
        ' order SearchColms returns them.
        For i As Integer = 0 To wk.Length - 2
            circout2 = SearchColms(kaiindex, wk(i), wk(i + 1), cl)
            ' With four columns on a segment, the spans checked are 0-1 for the first column, 0-2
            ' and 1-3 for the two inner ones, and 2-3 for the last.
            teble = circout2.Count - 2
            inside = CType(circout2(0), Integer)
            inside2 = CType(circout2(1), Integer)
            s1 = zenteNix.taovalue.PointPointLength(g_colm(kaiindex, inside).Pos, g_colm(kaiindex, inside2).Pos)
            ' SingleCompare must return 1, so on a tie the column found first is kept.
            If zenteNix.taovalue.SingleCompare(s1, beki) = 1 Then
                beki = s1
                cno = CType(circout2(0), Integer) + 1
            End If

            For t As Integer = 1 To teble
                inside = CType(circout2(t - 1), Integer)
                inside2 = CType(circout2(t + 1), Integer)
                s1 = zenteNix.taovalue.PointPointLength(g_colm(kaiindex, inside).Pos, g_colm(kaiindex, inside2).Pos)
                If zenteNix.taovalue.SingleCompare(s1, beki) = 1 Then
                    beki = s1
                    cno = CType(circout2(t), Integer) + 1
                End If
            Next

            inside = CType(circout2(teble), Integer)
            inside2 = CType(circout2(teble + 1), Integer)
            s1 = zenteNix.taovalue.PointPointLength(g_colm(kaiindex, inside).Pos, g_colm(kaiindex, inside2).Pos)
            If zenteNix.taovalue.SingleCompare(s1, beki) = 1 Then
                beki = s1
                cno = inside2 + 1
            End If

        Next
        beki /= 2
        beki = zenteNix.taovalue.To45Adust(beki, 3)
        Return beki
    End Function

    ''' <summary>
    ''' Item 0 of each floor's list is the outline polygon used for wind widths.
    ''' </summary>
    Friend Sub MakeOutlineArray()
        Dim circout As ArrayList
        ReDim m_kaioutline(m_kaisuu - 1)
        For kai As Integer = m_kaisuu To m_minkai Step -1
            circout = MakeKaiDesumiOutLine(kai)
            m_kaioutline(kai - 1) = circout
        Next
    End Sub

    ''' <summary>
    ''' Column height = floor height + the column's B. Moment and shear are set only when the wind
    ''' width is above 0; other columns keep 0 and skip the bending and shear checks.
    ''' </summary>
    Private Sub ColmCalcKaiDataSet(kaino As Integer)
        Dim circlist As ArrayList
        Dim circout As ArrayList
        Dim p() As PointF
        Dim kaiindex As Integer
        Dim pmin, pmax As PointF
        kaiindex = kaino - m_minkai
        circlist = m_kaioutline(kaiindex)
        circout = CType(circlist(0), ArrayList)
        p = zenteNix.taovalue.ArrayList2PointF(circout, 0)
        ' The bounding box feeds PolyInside, which classifies each column against the outline.
        Call zenteNix.taogrfx.PolyMinMax(p, pmin.X, pmin.Y, pmax.X, pmax.Y)
        Dim kz, wid As Single
        kz = g_appdata.g_clswind.KaiKz(kaino)
        For column As Integer = 0 To g_colm.GetLength(1) - 1
            If g_colm(kaino - 1, column).Pos.X = 0 Then Exit Sub
            ' DataInit replaces the data array, discarding earlier ratios.
            m_colmdata(kaiindex, column).DataInit()
            ' StanderdKaiMaterial is indexed by floor number, so kaino is passed here, not
            ' kaiindex.
            m_colmdata(kaiindex, column).material = Me.StanderdKaiMaterial(kaino)
            ' g_clscalc fills the force slots for this floor index and column.
            g_appdata.g_clscalc.ColmCalcDataSet(kaiindex, column, m_colmdata(kaiindex, column).data)
            Dim heisum As Single
            heisum = g_height(kaino) + g_colm(kaino - 1, column).B
            m_colmdata(kaiindex, column).heix = heisum
            m_colmdata(kaiindex, column).heiy = heisum
            m_colmdata(kaiindex, column).pos = g_colm(kaino - 1, column).Pos
            wid = WindColmWidth(kaino, column, p, pmin, pmax)
            m_colmdata(kaiindex, column).width = wid
            If wid > 0 Then
                m_colmdata(kaiindex, column).moment = ColmWindMoment(heisum, m_windq, kz, wid)
                m_colmdata(kaiindex, column).shear = ColmWindShear(heisum, m_windq, kz, wid)
            End If
        Next
    End Sub

    ''' <summary>
    ''' Only registered columns are printed.
    ''' </summary>
    Friend Function ColmCalcOut() As Single
        Dim y As Single
        y = g_print.tao_CurrentY
        y += 3
        ' Past y = 200 a new page starts at 3; this threshold does not use the printable height.
        If y > 200 Then
            Call g_print.TAO_EndPage()
            y = 3
        End If
        Dim kaiindex, columnindex As Integer
        Dim s As String

        For kai As Integer = m_kaisuu To m_minkai Step -1
            kaiindex = kai - m_minkai
            For cindex As Integer = 0 To g_colm.GetLength(1) - 1
                If g_colm(kai - 1, cindex).Pos.X = 0 Then Exit For
                columnindex = cindex
                If m_colmdata(kaiindex, columnindex).reg = True Then
                    ' ColmCalcAns recalculates the column before its text is printed.
                    s = ColmCalcAns(kai, columnindex)
                    ' Each printed block is followed by a 3-unit gap.
                    y = g_print.TAO_String(s, 10, y, 0)
                    y += 3
                End If
            Next
        Next
        Return y
    End Function

    ''' <summary>
    ''' Returns an empty string when ColmOneCalc produces no text. ChrW(1) marks where the material
    ''' header ends and the calculation text starts.
    ''' </summary>
    Friend Function ColmCalcAns(kaino As Integer, colmindex As Integer) As String
        Dim cd As ColmCalcdata
        Dim s As String
        Dim siki As String
        Dim kaiindex As Integer
        kaiindex = kaino - m_minkai
        cd = m_colmdata(kaiindex, colmindex)
        s = MaterialData(cd)
        ' cd is a copy of the stored structure, but its data array is the same array object, so
        ' the ratios ColmOneCalc writes also reach m_colmdata. maxratio and maxstress are plain
        ' fields and change only on the copy. That is why MaxRatioCheck runs again on the stored
        ' element below.
        siki = ColmOneCalc(kaiindex, cd)
        Dim xy As String
        xy = ""
        If siki <> "" Then
            s = CStr(kaino) & "階　柱番号 " & (colmindex + 1).ToString & vbCrLf & s
            xy = s & vbCrLf & ChrW(1) & siki
        End If
        m_colmdata(kaino - m_minkai, colmindex).MaxRatioCheck(m_appstresslist)
        Return xy
    End Function

    ''' <summary>
    ''' Buckling value for one column from its stored heights and material. The length is the larger
    ''' height in cm, without the gerdhei deduction.
    ''' </summary>
    Private Function ColmFkValue(kaino As Integer, colmindex As Integer,
                                 st As ColmStressType, ByRef siki As String) As Single
        Dim khei, khei2, haba As Single
        Dim jyusyu As Integer
        Dim fk As Single
        Dim kaiindex As Integer
        kaiindex = kaino - m_minkai
        khei = m_colmdata(kaiindex, colmindex).heix * 100
        khei2 = m_colmdata(kaiindex, colmindex).heiy * 100
        khei = Math.Max(khei, khei2)
        haba = m_colmdata(kaiindex, colmindex).material.i2
        jyusyu = m_colmdata(kaiindex, colmindex).material.clmjyusyu
        jyusyu -= 1
        fk = FkValue(jyusyu, khei, haba, CType(st, StressType), siki)
        Return fk
    End Function

    ''' <summary>
    ''' Each row has 12 cells: the number, the nine ListData fields, the wind width and the largest
    ''' ratio. These match the 12 entries in pit and the 12 header titles, so ListData must keep
    ''' nine fields.
    ''' </summary>
    Friend Function ColmBDList(Optional titletrue As Boolean = True) As Single
        Dim rtn As Single
        If titletrue Then
            g_print.TAO_String("柱断面表(最大検定比)一覧表", 0, g_print.tao_CurrentY, 0)
            g_print.taoCurrentYadd(2)
        End If
        Dim pit() As Single
        ' Right edges of the 12 cells. Text is drawn right-aligned, 2 units left of each edge.
        pit = {10, 22.5, 35, 47.5, 60, 72.5, 85, 97.5, 110, 122.5, 135, 180}
        Dim s As String
        s = ColmBdTableHanrei()
        g_print.TAO_String(s, 15)
        g_print.taoCurrentYadd(3)
        Dim stress As ColmStressType
        Dim dec As Single
        Dim ss() As String
        Dim y20 As Single
        y20 = g_print.tao_CurrentY
        PenWidthPush(0)
        ' ColmBDHeader returns the y just below its header row, which becomes the print cursor.
        rtn = ColmBDHeader()
        g_print.tao_CurrentY = rtn
        Dim maki As Integer
        Dim s2 As String
        For kai As Integer = m_kaisuu To m_minkai Step -1
            maki = kai - m_minkai
            g_print.taoCurrentYadd(2)
            g_print.TAO_String(kai.ToString & " F", 3)
            rtn = g_print.taoCurrentYadd(2)
            For colm As Integer = 0 To g_colm.GetLength(1) - 1
                If g_colm(kai - 1, colm).Pos.X = 0 Then Exit For
                s = (colm + 1).ToString & ","
                s2 = m_colmdata(maki, colm).material.ListData
                s &= s2
                dec = m_colmdata(maki, colm).width
                s &= "," & dec.ToString("0.000")
                stress = m_colmdata(maki, colm).maxstress
                dec = m_colmdata(maki, colm).maxratio
                s &= "," & dec.ToString("0.00") & "(" & ColmStressName(stress) & ")"
                ' The row text is split back into cells on commas, so every field, the ListData
                ' fields included, fills exactly one cell.
                ss = Split(s, ",")
                rtn = ColmBDListOut(ss, pit)
                ' On a page break the vertical rules are closed at the page bottom and the header
                ' is redrawn. y20 becomes 0 for the rules on the next page.
                If rtn + 3 > g_print.tao_PrintableHeight Then
                    VerticalLine(y20, g_print.tao_PrintableHeight, pit, 10, 180)
                    g_print.TAO_EndPage()
                    rtn = ColmBDHeader()
                    g_print.tao_CurrentY = rtn
                    y20 = 0
                End If
            Next
        Next
        ' The final rules run from the last page's table top down to the last row.
        VerticalLine(y20, rtn, pit, 0, 180)
        g_print.tao_CurrentY = rtn
        rtn = g_print.taoCurrentYadd(5)
        PenWidthPop()
        Return rtn
    End Function

    ''' <summary>
    ''' Draws the header rules at y and y + 8, centres the titles at y + 4, and returns y + 10 as
    ''' the first row position.
    ''' </summary>
    Private Function ColmBDHeader() As Single
        Dim s() As String
        Dim w() As Single
        Dim rtn As Single
        s = {"No", "柱B", "柱D", "柱材", "梁せい", "受材", "ほぞB", "ほぞD", "受材巾", "めり込み", "風受巾", "最大検定比(応力種別)"}
        w = {3.5, 16, 28.5, 41, 53.5, 66, 78.5, 91, 103.5, 116, 129, 157}
        rtn = g_print.tao_CurrentY
        g_print.TAO_Line(0, rtn, 180, rtn, -1, TableLine)
        rtn += 8
        g_print.TAO_Line(0, rtn, 180, rtn, -1, TableLine)
        rtn -= 4
        For jj As Integer = 0 To s.Length - 1
            g_print.TAO_String(s(jj), w(jj), rtn, StringAlignment.Center, StringAlignment.Center, 0, False)
        Next
        rtn += 6
        Return rtn
    End Function

    ''' <summary>
    ''' Legend for the measure codes 0, 1 and 2 that MerikomiOverCalc handles.
    ''' </summary>
    Private Function ColmBdTableHanrei() As String
        Dim s As String
        s = "めり込み：　オーバー対応　　0 = なし　"
        s &= "1 = 鋼板挿入　2 = 間柱等設置"
        Return s
    End Function

    ''' <summary>
    ''' Draws a vertical rule at every entry of pit except the last, plus the bottom rule from left
    ''' to right.
    ''' </summary>
    Private Sub VerticalLine(top As Single, bottom As Single, pit() As Single, left As Single, right As Single)
        For w As Integer = 0 To pit.Length - 2
            g_print.TAO_Line(pit(w), top, pit(w), bottom, -1, TableLine)
        Next
        g_print.TAO_Line(left, bottom, right, bottom, -1, TableLine)
    End Sub

    ''' <summary>
    ''' Draws each cell right-aligned, 2 units left of its edge in w, all on the current print line.
    ''' </summary>
    Private Function ColmBDListOut(d() As String, w() As Single) As Single
        Dim rtn As Single
        Dim taisyo As Single
        taisyo = 2
        rtn = g_print.tao_CurrentY
        For jj As Integer = 0 To d.Length - 1
            g_print.TAO_String(d(jj), w(jj) - taisyo, rtn, StringAlignment.Far, StringAlignment.Near, 0, False)
        Next
        rtn = g_print.tao_CurrentY
        Return rtn
    End Function

    ''' <summary>
    ''' Starts a new page unless 50 units remain, and prints the title when asked.
    ''' </summary>
    Friend Function NListTable(Optional titletrue As Boolean = True) As Single
        Dim rtn As Single
        Dim sposy As Single
        sposy = g_print.tao_CurrentY
        If sposy + 50 > g_print.tao_PrintableHeight Then
            g_print.TAO_EndPage()
            sposy = 2
        End If
        If titletrue Then
            g_print.TAO_String("柱設計軸力(検定比)一覧表", 0, sposy, 0)
            g_print.tao_CurrentY = g_print.tao_CurrentY + 2
        End If
        Return rtn
    End Function

    ''' <summary>
    ''' Each floor is recalculated before printing, so the table reflects the current materials.
    ''' After a page break the header is redrawn into title, which is discarded, so rows keep using
    ''' the stress list from the first header.
    ''' </summary>
    Friend Function ColmNListTable(Optional titletrue As Boolean = True) As Single
        Dim sposy As Single
        sposy = g_print.tao_CurrentY
        If sposy + 50 > g_print.tao_PrintableHeight Then
            g_print.TAO_EndPage()
            sposy = 2
        End If
        If titletrue Then
            g_print.TAO_String("柱設計軸力(検定比)一覧表", 0, sposy, 0)
            sposy = g_print.tao_CurrentY + 2
        End If
        Dim t As String
        t = ""
        t &= "標準検討条件の材料・断面による許容応力度・許容応力は、(1) 標準検討 を参照" & vbCrLf
        t &= "個別検討条件の材料・断面による許容応力度・許容応力は、(2) 個別検討 を参照" & vbCrLf
        t &= "応力　単位 N および N・cm　( )内は検定比を示す" & vbCrLf
        sposy = g_print.TAO_String(t, 10, sposy, 0)
        sposy += 5
        Dim pos() As Single
        Dim stress As ArrayList
        Dim title As ArrayList
        Dim yset As Single
        yset = sposy
        stress = New ArrayList()
        title = New ArrayList()
        PenWidthPush(0)
        pos = ColumNListHeader(sposy, stress)
        Dim t9 As Single
        t9 = g_print.tao_FontSize
        g_print.tao_FontSize = t9 - 1
        Dim s As String
        Dim s2() As String
        For kai As Integer = m_kaisuu To m_minkai Step -1
            Dim kaiindex As Integer
            kaiindex = kai - m_minkai
            Call KaiColmCalc(kai)
            Dim ngclm As ArrayList
            ngclm = KaiColmNGIndexList(kai)
            g_print.TAO_String(kai.ToString & " F", 1, sposy, StringAlignment.Near, StringAlignment.Center, 0, False)
            sposy += 5
            For column As Integer = 0 To g_colm.GetLength(1) - 1
                If g_colm(kai - 1, column).Pos.X = 0 Then Exit For
                s = StressTypeData(kaiindex, column, stress)
                If ngclm.Contains(column) Then
                    t = "*No." & (column + 1).ToString
                Else
                    t = "No." & (column + 1).ToString
                End If
                g_print.TAO_String(t, pos(0) - 2, sposy, StringAlignment.Far, StringAlignment.Center, 0, False)
                s2 = Split(s, ",")

                For ss As Integer = 0 To s2.Length - 1
                    ' Cells are right-aligned 1 unit inside their right edge; the number cell sits
                    ' 2 inside pos(0).
                    g_print.TAO_String(s2(ss), pos(ss + 1) - 1, sposy, StringAlignment.Far, StringAlignment.Center, 0, False)
                Next
                sposy += 5
                If sposy + 3 > g_print.tao_PrintableHeight Then
                    ListColumnLine(pos, yset, g_print.tao_PrintableHeight)
                    g_print.TAO_EndPage()
                    sposy = 0
                    yset = 0
                    ColumNListHeader(sposy, title)
                End If
            Next
        Next
        ListColumnLine(pos, yset, sposy)
        sposy += 5
        g_print.tao_CurrentY = sposy
        ' The following tables need 50 units, so a new page starts when less space is left.
        If sposy + 50 > g_print.tao_PrintableHeight Then
            g_print.TAO_EndPage()
            sposy = 0
        End If
        g_print.tao_FontSize = t9
        ' The snow bearing table prints only with snow; the wind table follows in both cases.
        If g_appdata.g_snowbd = 1 Then
            sposy = ColmNListSnowMerikomiTable()
        End If
        g_print.taoCurrentYadd(5)
        sposy = WindBendShearTable()
        sposy += 3
        g_print.tao_CurrentY = sposy
        ' ErrorMsg refreshes the error entry after the tables have been printed.
        ErrorMsg()
        PenWidthPop()
        Return g_print.tao_CurrentY
    End Function

    ''' <summary>
    ''' Builds header names for the cases in declaration order between the listed bounds, ending
    ''' with the judgement title, and fills stress with the matching types.
    ''' </summary>
    Private Function NListHeader(ByRef stress As ArrayList) As ArrayList
        stress = New ArrayList
        Dim syohin As ArrayList
        syohin = New ArrayList()
        Dim zk As Integer
        zk = 0
        If g_appdata.g_snowbd = 0 Then
            For st As ColmStressType = ColmStressType.GP To ColmStressType.GP35S
                zk += ColmStressName(st).Length
                syohin.Add(ColmStressName(st))
                stress.Add(st)
            Next
            For st As ColmStressType = ColmStressType.MGP To ColmStressType.MGPKY
                zk += ColmStressName(st).Length
                syohin.Add(ColmStressName(st))
                stress.Add(st)
            Next
        Else
            For st As ColmStressType = ColmStressType.GP To ColmStressType.GPYS
                zk += ColmStressName(st).Length
                syohin.Add(ColmStressName(st))
                stress.Add(st)
            Next
        End If
        syohin.Add("判定")
        Return syohin
    End Function

    ''' <summary>
    ''' Splits the space right of top evenly among stressN cases and adds a last column 10 wide. If
    ''' the printable width were 180, top 13 and 8 cases give a pitch of Math.Round(20.875) = 21,
    ''' edges 34 to 181, then 191.
    ''' </summary>
    Private Function NListItemWidth(stressN As Integer, top As Single, ByRef pit As Single) As Single()
        Dim rtn() As Single
        Dim hito As Single
        hito = g_print.tao_PrintableWidth
        pit = CSng(Math.Round((hito - top) / stressN))
        ReDim rtn(stressN + 1)
        For qq As Integer = 1 To stressN
            rtn(qq) = top + pit * qq
        Next
        rtn(stressN + 1) = rtn(stressN) + 10
        Return rtn
    End Function

    ''' <summary>
    ''' The bottom rule always runs from 0 to 175.
    ''' </summary>
    Private Sub ListColumnLine(x() As Single, top As Single, bottom As Single)
        For hoka As Integer = 0 To x.Length - 2
            g_print.TAO_Line(x(hoka), top, x(hoka), bottom, -1, TableLine)
        Next
        g_print.TAO_Line(0, bottom, 175, bottom, -1, TableLine)
    End Sub

    ''' <summary>
    ''' 157 units are shared evenly among the cases starting at x = 13, and the judgement column
    ''' gets 10 more. 8 cases give 19.625 each, pos(8) = 170 and pos(9) = 180. The returned right
    ''' edges must match the cells StressTypeData builds from the same list.
    ''' </summary>
    Private Function ColumNListHeader(ByRef y As Single, ByRef stress As ArrayList) As Single()
        Dim pos() As Single
        Dim syohin As ArrayList
        Dim pit As Single
        Dim oneN As Integer
        Dim j As Integer
        Dim middle As Single, hito As Single
        stress = New ArrayList
        syohin = New ArrayList()
        syohin.Add("柱番号")
        If g_appdata.g_snowbd = 0 Then
            ' Without snow the header uses a fixed list of eight cases: four axial and four
            ' bearing.
            stress = New ArrayList(New ColmStressType() {ColmStressType.GP, ColmStressType.GPKX, ColmStressType.GPKY, ColmStressType.GPS, ColmStressType.MGP, ColmStressType.MGPKX, ColmStressType.MGPKY, ColmStressType.MGPS})
            For j = 0 To stress.Count - 1
                syohin.Add(ColmStressName(CType(stress.Item(j), ColmStressType)))
            Next
        Else
            ' With snow the list covers the declaration ranges GP to GP35S and GP7S to GPYS.
            For st As ColmStressType = ColmStressType.GP To ColmStressType.GP35S
                syohin.Add(ColmStressName(st))
                stress.Add(st)
            Next
            For st As ColmStressType = ColmStressType.GP7S To ColmStressType.GPYS
                syohin.Add(ColmStressName(st))
                stress.Add(st)
            Next
        End If
        syohin.Add("判定")
        oneN = stress.Count

        pit = CSng(157 / oneN)
        ReDim pos(oneN + 1)
        pos(0) = 13
        For j = 1 To oneN
            pos(j) = 13 + pit * j
        Next
        pos(oneN + 1) = pos(oneN) + 10
        hito = pos(pos.Length - 1)

        g_print.TAO_Line(0, y, hito, y, -1, TableLine)
        g_print.TAO_Line(0, y + 8, hito, y + 8, -1, TableLine)
        Dim t9 As Single
        t9 = g_print.tao_FontSize
        g_print.tao_FontSize = CSng(t9 - 0.5)
        ' Case titles are centred in their cells, starting half a pitch right of 13. The judgement
        ' title is centred 5 to the right of pos(oneN).
        middle = 13 + (pit / 2)

        g_print.TAO_String(CType(syohin(0), String), 13 / 2, y + 4, StringAlignment.Center, StringAlignment.Center, 0, False)
        For j = 1 To oneN
            g_print.TAO_String(CType(syohin(j), String), middle, y + 4, StringAlignment.Center, StringAlignment.Center, 0, False)
            middle += pit
        Next
        middle = pos(oneN) + 5
        g_print.TAO_String(CType(syohin.Item(syohin.Count - 1), String), middle, y + 4, StringAlignment.Center, StringAlignment.Center, 0, False)
        g_print.tao_FontSize = t9
        ' y moves down 12: 8 for the header row and 4 of gap.
        y += 12
        Return pos
    End Function

    ''' <summary>
    ''' After a page break the header is redrawn into stress, so rows keep using the list in title.
    ''' </summary>
    Friend Function ColmNListSnowMerikomiTable() As Single
        Dim sposy As Single
        sposy = g_print.tao_CurrentY
        If sposy + 50 > g_print.tao_PrintableHeight Then
            g_print.TAO_EndPage()
            sposy = 2
        End If
        g_print.TAO_String("柱めりこみ設計軸力(検定比)一覧表", 0, sposy, 0)
        sposy = g_print.tao_CurrentY + 2
        Dim t9 As Single
        t9 = g_print.tao_FontSize
        g_print.tao_FontSize = t9 - 1
        If sposy + 50 > g_print.tao_PrintableHeight Then
            g_print.TAO_EndPage()
            sposy = 0
        End If
        Dim yset As Single
        yset = sposy
        Dim title As ArrayList
        Dim stress As ArrayList
        title = New ArrayList()
        stress = New ArrayList()
        Dim pos() As Single
        pos = ColumNListSnowMerikomiHeader(sposy, title)
        Dim s, t As String
        Dim s2() As String
        Dim ngclm As ArrayList
        For kai As Integer = m_kaisuu To m_minkai Step -1
            Dim kaiindex As Integer
            kaiindex = kai - m_minkai
            ngclm = KaiColmNGIndexList(kai)
            g_print.TAO_String(kai.ToString & " F", 5, sposy, StringAlignment.Near, StringAlignment.Center, 0, False)
            sposy += 5
            For column As Integer = 0 To g_colm.GetLength(1) - 1
                If g_colm(kai - 1, column).Pos.X = 0 Then Exit For
                s = StressTypeData(kaiindex, column, title)
                If ngclm.Contains(column) Then
                    t = "*No." & (column + 1).ToString
                Else
                    t = "No." & (column + 1).ToString
                End If
                g_print.TAO_String(t, pos(0) - 2, sposy, StringAlignment.Far, StringAlignment.Center, 0, False)
                s2 = Split(s, ",")
                For ss As Integer = 0 To s2.Length - 1
                    g_print.TAO_String(s2(ss), pos(ss + 1) - 2, sposy, StringAlignment.Far, StringAlignment.Center, 0, False)
                Next
                sposy += 5
                If sposy + 3 > g_print.tao_PrintableHeight Then
                    ListColumnLine(pos, yset, g_print.tao_PrintableHeight)
                    g_print.TAO_EndPage()
                    sposy = 0
                    yset = 0
                    ColumNListSnowMerikomiHeader(sposy, stress)
                End If
            Next
        Next
        ListColumnLine(pos, yset, sposy)
        sposy += 3
        g_print.tao_CurrentY = sposy
        g_print.tao_FontSize = t9
        Return g_print.tao_CurrentY
    End Function

    ''' <summary>
    ''' Header for the snow bearing table, covering every case from MGP to MGPKYS in declaration
    ''' order.
    ''' </summary>
    Private Function ColumNListSnowMerikomiHeader(ByRef y As Single, ByRef stress As ArrayList) As Single()
        Dim syohin As ArrayList
        Dim numlist(-1) As String
        Dim pit As Single
        Dim oneN As Integer
        Dim top As Single
        Dim j As Integer
        Dim middle As Single
        Dim pos() As Single
        Dim hito As Single, s As String
        syohin = New ArrayList()
        stress = New ArrayList()
        syohin.Add("柱番号")
        ' The range relies on the declaration order of ColmStressType. ﾒﾘｺﾐ is removed from each
        ' name because the table title already states it.
        For st As ColmStressType = ColmStressType.MGP To ColmStressType.MGPKYS
            s = ColmStressName(st)
            s = Replace(s, "ﾒﾘｺﾐ", "")
            syohin.Add(s)
            stress.Add(st)
        Next
        syohin.Add("判定")
        oneN = stress.Count
        top = 13

        ' 152 units are shared among the cases starting at x = 13. So pos(oneN) = 165, and the
        ' judgement column ends at 175, where ListColumnLine draws its bottom rule.
        pit = (175 - top - 10) / oneN
        ReDim pos(oneN + 1)
        pos(0) = top
        For j = 1 To oneN
            pos(j) = top + pit * j
        Next
        pos(oneN + 1) = pos(oneN) + 10
        hito = pos(pos.Length - 1)

        g_print.TAO_Line(0, y, hito, y, -1, TableLine)
        g_print.TAO_Line(0, y + 8, hito, y + 8, -1, TableLine)
        middle = top + (pit / 2)

        g_print.TAO_String(CType(syohin(0), String), top / 2, y + 4, StringAlignment.Center, StringAlignment.Center, 0, False)

        For j = 1 To oneN
            g_print.TAO_String(CType(syohin(j), String), middle, y + 4, StringAlignment.Center, StringAlignment.Center, 0, False)
            middle += pit
        Next
        middle = pos(oneN) + 5
        g_print.TAO_String(CType(syohin(syohin.Count - 1), String), middle, y + 4, StringAlignment.Center, StringAlignment.Center, 0, False)
        y += 12
        Return pos
    End Function

    ''' <summary>
    ''' Ratios are rounded to two places before the check, and here a rounded 1.00 already counts as
    ''' NG. The last cell holds OK or NG.
    ''' </summary>
    Private Function StressTypeData(kaiindex As Integer, colmindex As Integer, st As ArrayList) As String
        Dim s() As String
        Dim rtn As String
        Dim ra As Single
        Dim sa() As Colmstressdata
        Dim sc As Integer
        Dim maxratio As Single = 0
        sa = m_colmdata(kaiindex, colmindex).data
        sc = st.Count
        ReDim s(sc)
        For jj As Integer = 0 To sc - 1
            ' Each cell is force(ratio) for one listed case, read from the slot whose index is the
            ' case value.
            ra = CSng(Math.Round(sa(CInt(st(jj))).ratio, 2))
            s(jj) = sa(CInt(st(jj))).stressdata.ToString & "(" & ra.ToString("0.00") & ")"
            ' maxratio starts at 0 and only rounded ratios of 1 or more raise it, so reaching 1 is
            ' the failure test.
            If ra >= 1 Then If ra > maxratio Then maxratio = ra
        Next
        If maxratio >= 1 Then s(sc) = "NG" Else s(sc) = "OK"
        rtn = Join(s, ",")
        Return rtn
    End Function

    ''' <summary>
    ''' The snow titles are added only when g_snowbd is 1. The 3 in the template is replaced by the
    ''' short-term snow factor.
    ''' </summary>
    Friend Function StressTypeTitle() As String()
        Dim s() As String
        Dim num As Integer
        Dim t, cal As String
        ReDim s(-1)
        num = 0
        ReDim Preserve s(num)
        ' The first two titles are always present; the snow titles are appended after them.
        s(num) = "G + P 鉛直荷重時応力" & vbCrLf
        num += 1
        ReDim Preserve s(num)
        s(num) = "G + P + K 水平荷重時応力" & vbCrLf
        If g_appdata.g_snowbd = 1 Then
            cal = (g_appdata.g_snowlongvalue / 100).ToString("0.00")
            t = "G + P + S 積雪荷重時応力"
            num += 1
            ReDim Preserve s(num)
            s(num) = t
            cal = (g_appdata.g_snowshortvalue / 100).ToString("0.00")
            t = "G + P + K + 3S 水平荷重時応力"
            t = Replace(t, "3", cal)
            num += 1
            ReDim Preserve s(num)
            s(num) = t
        End If
        Return s
    End Function

    ''' <summary>
    ''' Names the cases shown in the ratio list: GP and GPKX, plus GP7S and GPS with snow, in the
    ''' order built here.
    ''' </summary>
    Friend Function RatioListTitle() As String()
        Dim s() As String
        Dim num As Integer
        Dim ratio() As ColmStressType
        ratio = Nothing
        num = 0
        ReDim Preserve ratio(num)
        ratio(num) = ColmStressType.GP
        num += 1
        ReDim Preserve ratio(num)
        ratio(num) = ColmStressType.GPKX
        num += 1
        If g_appdata.g_snowbd = 1 Then
            ReDim Preserve ratio(num)
            ratio(num) = ColmStressType.GP7S
            num += 1
            ReDim Preserve ratio(num)
            ratio(num) = ColmStressType.GPS
            num += 1
        End If
        ReDim s(num - 1)
        For j As Integer = 0 To num - 1
            s(j) = ColmStressName(ratio(j))
        Next
        Return s
    End Function

    ''' <summary>
    ''' One entry per floor from 1 to m_kaisuu. Each entry is an ArrayList of per-column cell lists
    ''' from ColumNRatioKai.
    ''' </summary>
    Friend Function ColumNRatio(xy As XYTooRi, w As Integer) As ArrayList
        Dim kail As ArrayList
        Dim sl As ArrayList
        kail = New ArrayList
        For kai As Integer = 1 To m_kaisuu
            sl = ColumNRatioKai(kai, xy, w)
            kail.Add(sl)
        Next
        Return kail
    End Function

    ''' <summary>
    ''' One cell list per column of the floor, in g_colm order.
    ''' </summary>
    Private Function ColumNRatioKai(kaino As Integer, xy As XYTooRi, w2 As Integer) As ArrayList
        Dim kaiindex As Integer
        Dim rs As ArrayList
        Dim sl As ArrayList
        kaiindex = kaino - m_minkai
        rs = New ArrayList
        For w As Integer = 0 To g_colm.GetLength(1) - 1
            If g_colm(kaino - 1, w).Pos.X = 0 Then Exit For
            sl = ColumNRatioOne(kaiindex, w, xy, w2)
            rs.Add(sl)
        Next
        Return rs
    End Function

    ''' <summary>
    ''' Each case adds a value and a ratio. Wind cases add two dashes when the column has no wind
    ''' width, so the cell count stays fixed. GP7S, GP35S and GPS add nothing.
    ''' </summary>
    Friend Function ColumNRatioOne(kaiindex As Integer, index As Integer, xy As XYTooRi, w As Integer) As ArrayList
        Dim al As ArrayList
        Dim sk() As ColmStressType
        Dim cd As ColmCalcdata
        Dim z As String
        sk = RatioList(xy, w)
        al = New ArrayList()
        cd = m_colmdata(kaiindex, index)
        For sn As Integer = 0 To sk.Length - 1
            Select Case sk(sn)
                Case ColmStressType.GPWM, ColmStressType.GPWMS
                    If cd.width = 0 Then
                        z = "----"
                        al.Add(z)
                        al.Add(z)
                    Else
                        z = CStr(cd.moment)
                        al.Add(z)
                        z = cd.data(sk(sn)).ratio.ToString("0.00")
                        al.Add(z)
                    End If
                Case ColmStressType.GPWQ, ColmStressType.GPWQS
                    If cd.width = 0 Then
                        z = "----"
                        al.Add(z)
                        al.Add(z)
                    Else
                        z = CStr(cd.shear)
                        al.Add(z)
                        z = cd.data(sk(sn)).ratio.ToString("0.00")
                        al.Add(z)
                    End If
                Case ColmStressType.GP7S, ColmStressType.GP35S, ColmStressType.GPS
                Case Else
                    z = cd.data(sk(sn)).stressdata.ToString("0")
                    al.Add(z)
                    z = cd.data(sk(sn)).ratio.ToString("0.00")
                    al.Add(z)
            End Select
        Next
        Return al
    End Function

    ''' <summary>
    ''' w selects case group 0 to 3. X-type lines get the Ky cases and Y-type lines the Kx cases.
    ''' Any other w gives an empty list.
    ''' </summary>
    Private Function RatioList(xy As XYTooRi, w As Integer) As ColmStressType()
        Dim sk(-1) As ColmStressType
        Select Case w
            Case 0
                sk = {ColmStressType.GP, ColmStressType.MGP, ColmStressType.GPWM, ColmStressType.GPWQ}
            Case 1
                Select Case xy
                    Case XYTooRi.Xtoori, XYTooRi.Xnaname
                        sk = {ColmStressType.GPKY, ColmStressType.MGPKY}
                    Case XYTooRi.Ytoori, XYTooRi.Ynaname
                        sk = {ColmStressType.GPKX, ColmStressType.MGPKX}
                End Select
            Case 2
                sk = {ColmStressType.GPS, ColmStressType.MGPS, ColmStressType.GPWMS, ColmStressType.GPWQS}
            Case 3
                Select Case xy
                    Case XYTooRi.Xtoori, XYTooRi.Xnaname
                        sk = {ColmStressType.GPYS, ColmStressType.MGPKYS, ColmStressType.GPWMS, ColmStressType.GPWQS}
                    Case XYTooRi.Ytoori, XYTooRi.Ynaname
                        sk = {ColmStressType.GPXS, ColmStressType.MGPKXS, ColmStressType.GPWMS, ColmStressType.GPWQS}
                End Select
        End Select
        Return sk
    End Function

    ''' <summary>
    ''' For each floor, failing individual columns are listed. The standard-check message is added
    ''' only when none of that floor's individual columns failed. The previous error under this key
    ''' is always cleared first.
    ''' </summary>
    Friend Function ErrorMsg() As String
        Dim errmsg As String
        Dim kakuninjibun As String
        Dim kakuninko As String
        Dim aa As ArrayList
        errmsg = ""
        kakuninjibun = "{0}F No.{1} の個別検討で検定比 1 を超えている" & vbCrLf
        kakuninko = "{0}F の標準検討で検定比 1 を超えている" & vbCrLf
        ' Floors are scanned from the lowest up, so the messages appear in that order.
        For ii3 As Integer = m_minkai To m_kaisuu
            ' KaiCustomNGIndexList also passes each failing column through CustomMaterialAdd.
            aa = KaiCustomNGIndexList(ii3)
            If aa.Count > 0 Then
                For hg As Integer = 0 To aa.Count - 1
                    errmsg &= String.Format(kakuninjibun, ii3.ToString, (aa.Item(hg) + 1).ToString)
                Next
            Else
                If m_standerddata(ii3 - m_minkai).maxratio > 1 Then errmsg &= String.Format(kakuninko, ii3.ToString)
            End If
        Next
        ' The entry is cleared under the same key it is set with, so a run with no failures leaves
        ' no earlier message behind.
        g_clserr.FatalErrDelete("柱断面算定")
        If errmsg <> "" Then
            g_clserr.FatalErrorSet("柱断面算定", errmsg)
        End If
        Return errmsg
    End Function

    ''' <summary>
    ''' No resources are released here; only disposedValue is set, so repeated calls change nothing
    ''' more.
    ''' </summary>
    Protected Overridable Sub Dispose(ByVal disposing As Boolean)
        If Not disposedValue Then
            If disposing Then
            End If
        End If
        disposedValue = True
    End Sub

#Region " IDisposable Support "
    Public Sub Dispose() Implements IDisposable.Dispose
        Dispose(True)
    End Sub
#End Region

    ''' <summary>
    ''' b, d, gerdhei, hb, hd and ukeb are in mm; aa and am in cm²; i2 in cm. clmjyusyu and
    ''' gerdjyusyu are 1-based, and 0 or below means unset.
    ''' </summary>
    Public Structure ColmMaterial
        Public b, d As Single
        Public clmjyusyu As Integer
        Public gerdhei As Single
        Public gerdjyusyu As Integer
        Public hb, hd, aa, am, i2 As Single
        Public ukeb As Single
        Public merikomi As Integer

        ''' <summary>
        ''' Nine comma-separated fields with lengths rounded to whole mm. CustomMaterial,
        ''' ListData2Material and the ColmBDList columns all rely on this order.
        ''' </summary>
        Public Function ListData() As String
            Dim da(8) As String
            Dim st As String
            ' Lengths use the "0" format, so 104.6 is written as 105, and ListData2Material reads
            ' it back as 105.
            da(0) = b.ToString("0")
            da(1) = d.ToString("0")
            da(2) = clmjyusyu.ToString
            da(3) = gerdhei.ToString("0")
            da(4) = gerdjyusyu.ToString
            da(5) = hb.ToString("0")
            da(6) = hd.ToString("0")
            da(7) = ukeb.ToString("0")
            da(8) = merikomi.ToString
            st = Join(da, ",")
            Return st
        End Function

        ''' <summary>
        ''' Overwrites this instance and returns a copy of it. merikomi is not read.
        ''' </summary>
        Public Function ListData2Material(da As String) As ColmMaterial
            Dim ds() As String
            ds = Split(da, ",")
            b = CSng(ds(0))
            d = CSng(ds(1))
            clmjyusyu = CInt(ds(2))
            gerdhei = CSng(ds(3))
            gerdjyusyu = CInt(ds(4))
            hb = CSng(ds(5))
            hd = CSng(ds(6))
            ukeb = CSng(ds(7))
            Return Me
        End Function

        Public Sub SecCalc()
            'aa は柱のＡ
            'am はほぞ控除後のＡ
            aa = b * d / 100
            ' ukeb must be set before am is computed. For a 105 mm square column with a 30 x 90
            ' tenon: aa = 110.25, am = (11025 - 2700) / 100 = 83.25 cm², and i2 = 10.5 / √12 =
            ' 3.03 cm after rounding down.
            If ukeb = 0 Then ukeb = b
            am = (ukeb * d - hb * hd) / 100
            i2 = zenteNix.taovalue.ToRoundDown(CSng(d / 10 / Math.Sqrt(12)), 2)
        End Sub

        ''' <summary>
        ''' Type 0 adds the 30 x 90 tenon only when none is set. Type 1 drops the tenon and sets am
        ''' to aa.
        ''' </summary>
        Public Sub HozoChange(ByVal hozotype As Integer)
            Select Case hozotype
                Case 0
                    If hb * hd = 0 Then
                        hb = 30
                        hd = 90
                    End If
                    ' am is recomputed from ukeb and d while aa stays as it is, so ukeb must
                    ' already be set. A 105 mm square column with the 30 x 90 default gets am =
                    ' 83.25.
                    am = (ukeb * d - hb * hd) / 100
                Case 1
                    am = aa
                    hb = 0
                    hd = 0
            End Select
        End Sub

        ''' <summary>
        ''' Areas and radius of gyration to two decimals, comma-separated.
        ''' </summary>
        Public Function SecData() As String
            Dim rtn As String
            Dim da(2) As String
            da(0) = aa.ToString("0.00")
            da(1) = am.ToString("0.00")
            da(2) = i2.ToString("0.00")
            rtn = Join(da, ",")
            Return rtn
        End Function

        ''' <summary>
        ''' b * d² / 6 in mm³, divided by 1000 for cm³ and rounded down to two places: a 105 mm
        ''' square column gives 192.93.
        ''' </summary>
        Public Function MaterialZ() As Single
            Dim rtn As Single
            rtn = b * d * d / 6000
            rtn = zenteNix.taovalue.ToRoundDown(rtn, 2)
            Return rtn
        End Function

        ''' <summary>
        ''' Identical to ListData, so comparisons through SaveData ignore the derived areas.
        ''' </summary>
        Public Function SaveData() As String
            Dim myst As String
            myst = ListData()
            Return myst
        End Function

    End Structure

    ''' <summary>
    ''' heix, heiy and width are in m. data has 19 slots indexed by ColmStressType value.
    ''' </summary>
    Public Structure ColmCalcdata
        Public material As ColmMaterial
        Public heix, heiy As Single
        Public width As Single
        Public maxratio As Single       '最大比 - 計算処理に使用する
        Public maxstress As ColmStressType      '最大応力 - 計算処理に使用する
        Public moment As Single         '風圧時に使われる
        Public moratio As Single
        Public shear As Integer          '風圧時に使われる
        Public data() As Colmstressdata
        Public calcng As Integer
        ''' <summary>
        ''' Set by NGflagSet from calcng and lost only when m_colmdata is rebuilt. While it is set,
        ''' RatioRegRemove refuses to clear reg.
        ''' </summary>
        Public ng As Boolean
        ''' <summary>
        ''' Marks a column for printing and saving. RatioValueReg, ColmCalcCustomSet and the
        ''' registration methods set it.
        ''' </summary>
        Public reg As Boolean
        ''' <summary>
        ''' Column position captured by ColmCalcKaiDataSet; CustomRemoveDel compares it with the
        ''' current position.
        ''' </summary>
        Public pos As PointF

        ''' <summary>
        ''' Material fields plus both heights in m to three decimals.
        ''' </summary>
        Public Function ListData() As String
            Dim st As String
            st = material.ListData
            st &= "," & heix.ToString("0.000")
            st &= "," & heiy.ToString("0.000")
            Return st
        End Function

        ''' <summary>
        ''' Material fields, width, the stored maxratio with its case, then all 19 slot results from
        ''' ColmStressResult.
        ''' </summary>
        Public Function CalcResult() As String
            Dim s8 As String
            s8 = maxratio.ToString("0.00") & "(" & ColmStressName(maxstress) & ")"
            Dim t As String
            t = material.ListData
            t &= "," & width.ToString("0.000")
            t &= "," & s8
            Dim sa() As String

            ' Unlike AppStressResult, this lists every slot, whether the case applies or not.
            sa = ColmStressResult()

            Dim sb As String
            sb = t & "," & Join(sa, ",")

            Return sb
        End Function

        ''' <summary>
        ''' The slot index is the stress type value, so the 19 slots cover type values up to 18.
        ''' Wind slots show dashes when moment is 0.
        ''' </summary>
        Public Function ColmStressResult() As String()
            Dim sa(18) As String
            For sp As ColmStressType = ColmStressType.GP To ColmStressType.MGPKYS
                sa(sp) = data(sp).stressdata.ToString("0") & "[ " & data(sp).ratio.ToString("0.00") & " ]"
            Next
            If moment = 0 Then
                sa(5) = "---"
                sa(6) = "---"
                sa(10) = "---"
            Else
                sa(5) = "M" & moment.ToString("0") & "[ " & data(5).ratio.ToString("0.00") & " ]"
                sa(6) = "Q" & shear.ToString("0") & "[ " & data(6).ratio.ToString("0.00") & " ]"
                sa(10) = "M" & moment.ToString("0") & "[ " & data(10).ratio.ToString("0.00") & " ]"
            End If
            Return sa
        End Function

        ''' <summary>
        ''' Fields are the nine ListData fields, width, the largest ratio with its case, one cell
        ''' per applied case, then X and Y. On ties the largest ratio keeps the first case; when all
        ''' ratios are 0 it shows 0.
        ''' </summary>
        Friend Function AppStressResult() As String
            Dim sa() As String
            Dim st() As ColmStressType
            st = AppStressTypeList()
            ReDim sa(st.Length - 1)
            Dim st2 As ColmStressType
            Dim maxst As ColmStressType
            Dim ratio As Single
            ratio = 0
            For sp As Integer = 0 To st.Length - 1
                st2 = st(sp)
                If ratio < data(st2).ratio Then
                    ratio = data(st2).ratio
                    maxst = st2
                End If
                Select Case st2
                    Case ColmStressType.GPWM, ColmStressType.GPWQ, ColmStressType.GPWMS
                        ' The wind cells depend on moment alone, so a column with moment 0 shows
                        ' dashes even in the shear cell.
                        If moment = 0 Then
                            sa(sp) = "---"
                        Else
                            Select Case st2
                                Case ColmStressType.GPWM
                                    sa(sp) = "M" & moment.ToString("0") & "[ " & data(5).ratio.ToString("0.00") & " ]"
                                Case ColmStressType.GPWQ
                                    sa(sp) = "Q" & shear.ToString("0") & "[ " & data(6).ratio.ToString("0.00") & " ]"
                                Case ColmStressType.GPWMS
                                    sa(sp) = "M" & moment.ToString("0") & "[ " & data(10).ratio.ToString("0.00") & " ]"
                            End Select
                        End If
                    Case Else
                        sa(sp) = data(st2).stressdata.ToString("0") & "[ " & data(st2).ratio.ToString("0.00") & " ]"
                End Select
            Next
            Dim tit As String
            tit = material.ListData
            tit &= "," & width.ToString("0.000")
            tit &= "," & ratio.ToString("0.00") & "(" & ColmStressName(maxst) & ")"
            Dim w As String
            w = tit & "," & Join(sa, ",")

            ' Position fields use three decimals here, while MakeCustomData writes four.
            w &= "," & pos.X.ToString("0.000")
            w &= "," & pos.Y.ToString("0.000")

            Return w
        End Function

        ''' <summary>
        ''' Records the largest ratio among the listed types. calcng becomes a bit mask with bit n
        ''' set for each type n whose ratio exceeds 1; failures in types 0 and 5 give 1 + 32 = 33.
        ''' Starting from Single.MinValue means the first type wins even when every ratio is 0.
        ''' </summary>
        Friend Function MaxRatioCheck(st() As ColmStressType) As Single
            Dim dec As Single
            Dim maxs As ColmStressType
            Dim cs As Integer
            dec = Single.MinValue
            cs = 0
            For i As Integer = 0 To st.Length - 1
                Dim sp As ColmStressType
                sp = st(i)
                ' SingleCompare must return 1, so on ties the earlier case in st is kept.
                If zenteNix.taovalue.SingleCompare(data(sp).ratio, dec) = 1 Then
                    dec = data(sp).ratio
                    maxs = sp
                End If
                ' Only a ratio strictly above 1 sets the bit, so exactly 1 does not count as
                ' failing.
                If zenteNix.taovalue.SingleCompare(data(sp).ratio, 1) = 1 Then
                    cs += CInt(Math.Pow(2, CInt(sp)))
                End If
            Next
            maxratio = dec
            maxstress = maxs
            calcng = cs
            Return dec
        End Function

        ''' <summary>
        ''' Replaces data with 19 zeroed slots.
        ''' </summary>
        Public Sub DataInit()
            ReDim data(18)
        End Sub

        ''' <summary>
        ''' Clears only the summary fields; the ratios in data stay.
        ''' </summary>
        Public Sub RatioInit()
            maxratio = 0
            calcng = 0
        End Sub

    End Structure

    ''' <summary>
    ''' Material plus floor and column index. SaveData writes the indices and ListData but no
    ''' coordinates, unlike MakeCustomData.
    ''' </summary>
    Public Structure Customdata
        Public calcdata As ColmMaterial
        Public kaiindex As Integer
        Public colmindex As Integer

        Public Overrides Function ToString() As String
            Dim t As String
            ' Shows kaiindex + 1 as the floor.
            t = (kaiindex + 1).ToString & " F - No." & (colmindex + 1).ToString
            Return t
        End Function

        Public Function SaveData() As String
            Dim s As String
            s = kaiindex.ToString & "," & colmindex.ToString
            s &= "," & calcdata.ListData
            Return s
        End Function
    End Structure

    ''' <summary>
    ''' stressdata is a whole number of N, and ratio is the check ratio written by the ratio
    ''' functions.
    ''' </summary>
    Public Structure Colmstressdata
        Public stressdata As Integer
        Public ratio As Single
    End Structure

End Class
