' Works out structural checks for a building's foundation and prints them: the required bar area
' of a slab foundation from four panel moments, the height-to-width ratio that decides whether
' overturning must be checked, the overturning moment from seismic and wind storey forces, and the
' weight per unit area of a strip footing. BetaOutLineMax must run before TowerRatio, because it
' sets the outline widths m_outpolylx and m_outpolyly that the ratio divides by. TentouMoment
' stores its printed working in g_smt together with g_mo and the component moments, and
' KisoTentouOut only recomputes it when g_smt is empty. FundationWeightCalc drives the weight,
' centroid and second-moment tables. Most of these tables are printed through KisoTableDataOut,
' which keeps the g_print cursor in step and breaks pages through TableOutEndPage and
' TableLineCheck.
Option Compare Text
Option Strict Off
Option Explicit On
Imports zenteNix.taovalue
Imports zenteNix.taonumber
Imports zenteNix.taoArray
Imports zenteNix.taogrfx
Imports zenteNix
Imports zenteNix.taomenu
Imports TAO_PRINT.TAOPrint
Imports cyvaRia.CTaoListview.ItemData

Partial Public Class clskiso
    Implements IDisposable

    ''' <summary>
    ''' Takes multi-line working text s, the panel moments in stress and the slab thickness based in
    ''' mm. It returns the same text with a depth summary added to the first line and one
    ''' required-area line added after each of split indices 3 to 6. s must split into at least
    ''' seven lines, because those indices are written. The four areas are also written back into
    ''' stress through ByRef, so the caller's structure carries atx1, atx2, aty1 and aty2
    ''' afterwards.
    ''' </summary>
    Private Function BetaAtCalc(ByVal s As String, ByRef stress As clsslab.SlabStress, ByVal based As Single) As String
        Dim i As Integer
        Dim ds As Single   'ベタ基礎の有効せい D c㎝
        Dim dst1, dst2 As Single   'ベタ基礎の有効せい dxy c㎝
        Dim sout, sout1(), sout2 As String
        Dim allow As Single
        Dim a As Single
        Dim mo As Single
        Dim mm As String   '出力モーメント表示

        ' The panel's own thickness and the cover distances are in mm; dividing by 10 gives cm for
        ' the printed depths and for the at formula.
        ds = based / 10.0F
        ' Each effective depth is the full depth less the cover to that layer of bars; for example
        ' based = 150 and m_dt1 = 50 give ds = 15.0 and dst1 = 10.0 cm.
        dst1 = ds - m_dt1 / 10.0F   'dt1上側筋　ベタ有効せい
        dst2 = ds - m_dt2 / 10.0F   'dt2下側筋　ベタ有効せい

        sout = "　底版 D = " & ds.ToString("0.0") & "cm"
        sout = sout & "　上筋 dt = " & dst1.ToString("0.0") & "cm"
        sout = sout & "　下筋 dt = " & dst2.ToString("0.0") & "cm"

        sout1 = Split(s, vbCrLf)

        Dim k As Single

        ' Every line after the first is indented by a full-width space; the first line keeps its
        ' text and later receives the depth summary at its end.
        For i = 1 To sout1.Length - 1
            sout1(i) = "　" & sout1(i)
        Next

        ' g_snowzone = 1 switches all four areas to the long-term snow allowable; the table row is
        ' g_barindex - 1, so g_barindex counts from 1.
        If g_appdata.g_snowzone = 1 Then
            allow = BarAllowFt(g_barindex - 1, StressTime.longsnow) / 10.0F
        Else
            allow = BarAllowFt(g_barindex - 1, StressTime.longtime) / 10.0F 'allow Ly/J c㎡
        End If

        For i = 0 To 3

            ' The X moments use the bottom-bar depth dst2 and the Y moments use the top-bar depth
            ' dst1.
            Select Case i
                Case 0
                    mo = stress.mx1
                    k = dst2    'Mx1
                Case 1
                    mo = stress.mx2
                    k = dst2    'Mx2
                Case 2
                    mo = stress.my1
                    k = dst1    'My1
                Case 3
                    mo = stress.my2
                    k = dst1    'My2
            End Select

            mo = mo * 100.0F    'kN.m >> kN.cm
            ' Required area at = M / (d * allowable * 7/8), with 7/8 d as the lever arm. For
            ' example, mo = 1000 kN·cm, k = 10.0 and allow = 19.5 give 1000 / 170.625 = 5.86 cm².
            ' A zero depth or allowable makes the Single division give infinity or NaN rather than
            ' an error.
            a = mo / (k * allow * 7 / 8)
            Select Case i
                Case 0
                    stress.atx1 = a
                Case 1
                    stress.atx2 = a
                Case 2
                    stress.aty1 = a
                Case 3
                    stress.aty2 = a
            End Select

            ' BaseBarString returns an empty string when no listed bar qualifies, and the line
            ' then ends without a bar name.
            mm = BaseBarString(a)
            sout2 = String.Format("　at = {0} / ({1} * {2} * 7 / 8) = {3} c㎡  {4}", mo.ToString("0.0"), k.ToString, allow.ToString, a.ToString("0.00"), mm)

            ' Result line i goes under split index i + 3, so moment 0 follows index 3 and moment 3
            ' follows index 6.
            sout1(i + 3) &= vbCrLf & sout2
        Next
        ' The summary is appended after the loop, so it follows the caller's first line rather
        ' than replacing it.
        sout1(0) &= vbCrLf & sout
        sout2 = Join(sout1, vbCrLf)

        BetaAtCalc = sout2
    End Function
    ''' <summary>
    ''' Scans the bar table from index g_basebarindex - 1 up to m_basebarcount - 1. It returns the
    ''' name of the first entry whose ValueA SingleCompare ranks above at, so an exactly equal area
    ''' does not qualify. Entries before the starting index are never considered, and an empty
    ''' string means no entry passed.
    ''' </summary>
    Friend Function BaseBarString(ByVal at As Single) As String

        Dim i As Integer

        For i = g_basebarindex - 1 To m_basebarcount - 1
            Dim acomp As Single = m_basebar(i).ValueA
            If SingleCompare(acomp, at) = 1 Then
                Return m_basebar(i).Name
            End If
        Next
        Return ""
    End Function

    ''' <summary>
    ''' Builds a fresh five-element array on each call, so a caller may change the returned array
    ''' without affecting later calls. The order runs from four fixed edges down to four pinned
    ''' edges.
    ''' </summary>
    Friend Function BetaTypeNameList() As String()
        Dim betatypename() As String = New String() _
        {
            "４辺固定版",
            "1辺ピン3辺固定版",
            "2隣辺ピン2辺固定版",
            "3辺ピン1辺固定版",
            "4辺ピン端版"
        }
        Return betatypename
    End Function

    ''' <summary>
    ''' Numbers each support type from 1 on its own copy of the list and joins them into one line;
    ''' for example the first item becomes 1 followed by a full-width colon and its name.
    ''' </summary>
    Friend Function BetaTypeName() As String
        Dim typenames() As String = BetaTypeNameList()

        For i As Integer = 0 To typenames.Length - 1
            typenames(i) = (i + 1).ToString & "：" & typenames(i)
        Next
        BetaTypeName = Join(typenames, "　 ")
    End Function

    ''' <summary>
    ''' Returns True when a check is needed. A long-term bearing pressure KisoFe below 30 is enough
    ''' on its own; otherwise the larger ratio from TowerRatio must exceed 2.5. The working text
    ''' that TowerRatio builds is discarded here. For the same KisoFe and ratio, this method gives
    ''' the opposite answer to TentouRatioCheck.
    ''' </summary>
    Friend Function TentouCheckRequired() As Boolean
        'ベタ基礎で塔状比と長期接地圧の関係で転倒の検討が必要かをチェックする
        Dim fe As Single = KisoFe       '長期接地圧

        If fe < 30.0F Then Return True

        Dim s As String = ""
        Dim ratio As Single = TowerRatio(s)

        '検討が必要な時
        If ratio > 2.5F Then

            Return True
        Else
            Return False
        End If

    End Function
    ''' <summary>
    ''' Returns True only when the tower ratio is at most 2.5 and KisoFe is at least 30, and passes
    ''' TowerRatio's working text back through check for printing.
    ''' </summary>
    Friend Function TentouRatioCheck(ByRef check As String) As Boolean
        'ベタ基礎で塔状比チェック                   return True OK   ,False NG
        Dim ratio As Single = TowerRatio(check)     '塔状比
        Dim fe As Single = KisoFe

        If ratio <= 2.5 AndAlso fe >= 30.0F Then
            Return True
        End If

        Return False
    End Function
    ''' <summary>
    ''' Prints the tower-ratio working, then the overturning-moment working held in g_smt.
    ''' TentouMoment runs first only while g_smt is still empty, so an earlier result is reused. The
    ''' cursor moves down 3 units after the first block and 5 units after the second.
    ''' </summary>
    Friend Sub KisoTentouOut()
        Dim s As String

        s = ""
        TowerRatio(s)
        If s <> "" Then
            g_print.TAO_String(s, 10.0F)
            g_print.taoCurrentYadd(3.0F)

            If g_smt = "" Then
                TentouMoment()
            End If

            s = "転倒モーメント" & vbCrLf & g_smt
            g_print.TAO_String(s, 10.0F)
            g_print.taoCurrentYadd(5.0F)
        End If
    End Sub

    ''' <summary>
    ''' Computes the tower ratio in X and in Y as total height, including embedment, divided by the
    ''' outline width. It writes the full working to siki and returns the larger ratio. The widths
    ''' come from m_outpolylx and m_outpolyly, so BetaOutLineMax must already have run; a zero width
    ''' makes ho / l infinite.
    ''' </summary>
    Friend Function TowerRatio(ByRef siki As String) As Single
        'ベタ基礎の塔状比と根入れの計算
        Dim ho As Single = g_appdata.g_maxhei         '傾斜のない建物の最高高さ m
        Dim l As Single     'ベース巾
        Dim dep As Single   '根入れ深さ　m

        ' A stored height of zero triggers BuildHeightCalc, and the height is read again
        ' afterwards so the recomputed value is used.
        If ho = 0.0F Then
            BuildHeightCalc()
        End If
        ho = g_appdata.g_maxhei       '空間最上部

        ' Strip footings use g_nunof + g_nunod here and in TentouMoment, but for a slab this
        ' method uses g_betafh.
        If g_kisotypeindex = 1 Then
            '布基礎のとき
            dep = (g_nunof + g_nunod)
        Else
            'ベタ基礎のとき
            dep = g_betafh
        End If
        dep /= 1000.0F               '根入れ深さ　m

        Dim work As String
        work = "最高高さ = " & ho.ToString("0.000") & "　　根入れ深さ = " & dep.ToString("0.000") & vbCrLf
        ' Embedment is added after the heights are written, so the printed numerator is the sum;
        ' for example 8.500 m plus 0.500 m gives 9.000, and a 4.000 m X width then gives 2.25,
        ' within 2.5.
        ho = ho + dep

        Dim ans As Integer = SingleCompare(m_outpolylx, m_outpolyly)
        l = m_outpolylx
        work = work & "　転倒基礎巾 X方向 L = " & l.ToString("0.000") & vbCrLf
        work = work & "　塔状比 = " & ho.ToString("0.000") & " / "
        work = work & l.ToString("0.000") & " = "

        Dim fansu As Single = To45Adust(ho / l, 2)

        work = work & fansu.ToString("0.00")
        If fansu <= 2.5 Then
            work = work & " <= 2.5"
        Else
            work = work & " > 2.5"
        End If
        work = work & vbCrLf
        l = m_outpolyly
        work = work & "　転倒基礎巾 Y方向 L = " & l.ToString("0.000") & vbCrLf
        work = work & "　塔状比 = " & ho.ToString("0.000") & " / "
        work = work & l.ToString("0.000") & " = "

        Dim fansu1 As Single = To45Adust(ho / l, 2)

        work = work & fansu1.ToString("0.00")
        If fansu1 <= 2.5 Then
            work = work & " <= 2.5"
        Else
            work = work & " > 2.5"
        End If
        work = work & vbCrLf

        Dim fe As Single = KisoFe

        ' The note that the short-term bearing check is skipped is added only under the same
        ' conditions that TentouRatioCheck accepts.
        If fansu <= 2.5 AndAlso fansu1 <= 2.5 AndAlso fe >= 30.0F Then
            work = work & vbCrLf
            work = work & "以上より、短期の転倒に対する短期接地圧の検討を省略する"
        End If

        siki = work

        If fansu > fansu1 Then
            TowerRatio = fansu
        Else
            TowerRatio = fansu1
        End If

    End Function

    ''' <summary>
    ''' Always recomputes the overturning moment and its working, replacing any g_smt already held
    ''' for KisoTentouOut.
    ''' </summary>
    Friend Sub TentouMomentCalc()
        '転倒が必要な時
        TentouMoment()

        Select Case g_kisoshortfe
            Case 0
                '短期検討なし

            Case 1
                'by 転倒

            Case 2
                '常に時

        End Select

    End Sub
    ''' <summary>
    ''' Builds the overturning moment for seismic action and for wind in X and Y by summing each
    ''' storey's force times its height entry. It keeps the larger wind direction, and the larger of
    ''' seismic and wind goes into g_mo. All results go to shared fields: g_jisinmo, g_windmox,
    ''' g_windmoy, g_windtentoxy, and the printed working in g_smt.
    ''' </summary>
    Private Sub TentouMoment()
        '基礎の転倒に対する検討

        Dim dep As Single '基礎の計算上の根入れ深さ
        '根入れは地下２F部根入れ管理上の検討とは異なる
        If g_kisotypeindex = 1 Then
            '布基礎のとき
            dep = (g_nunof + g_nunod)
        Else
            '一般のとき
            dep = g_betagl + g_betad - g_betagh
        End If
        dep /= 1000.0F

        ' h holds g_totalkaisuu + 1 entries copied from g_height; the storey loops read only the
        ' indices below g_totalkaisuu.
        Dim h(g_totalkaisuu) As Single
        Dim i As Integer
        Dim l As Single         'Mo 計算用 各外力による転倒モーメント
        Dim sl, s As String     'Mo 式計算途中表示
        Dim jisin As Single     '地震力計算による転倒モーメント
        Dim jisins As String    '地震力による転倒モーメント表示用
        Dim jisinkai As Single  '各階の地震力 kN
        Dim womtox, womtoy As Single    '風圧転倒モーメント表示用
        Dim windx, windy As Single      '風圧力
        Dim windmax As Single           'WindX windyの大きい方の値
        Dim windtxy As XYHoukou         '風圧力発生方向　
        Dim wind As Single              '各階の風力 kN
        Dim aryw As ArrayList           '途中表示 
        Dim [end] As String             '途中表示最後の文字

        For i = 0 To g_totalkaisuu
            h(i) = g_height(i)
        Next

        ' Only entry 0 is lengthened by the embedment, so only the lowest storey's term grows with
        ' embedment depth.
        h(0) += dep 'm

        jisin = 0.0F
        'Jisinの計算　kN.m 
        '各階地震力による転倒モーメント
        jisins = "地震力による転倒モーメント" & vbCrLf
        aryw = New ArrayList
        ' Storeys are taken from the top down, so the printed terms list the highest storey first;
        ' for example 20 * 5.6 + 35 * 3.2 = 112 + 112 = 224 kN·m.
        For i = g_totalkaisuu - 1 To 0 Step -1
            jisinkai = g_appdata.g_clsjisin.JisinKaiShear(i)       '地震力 kN
            l = jisinkai * h(i)           'kN * m
            sl = jisinkai.ToString("0.000") & " * " & h(i).ToString("0.000")
            aryw.Add(sl)
            jisin = jisin + l
        Next
        jisins = jisins & ArrayList2String(aryw, " + ")
        jisins = jisins & " = " & jisin.ToString("0.000")
        jisins = jisins & vbCrLf

        windx = 0.0F    'X方向風圧力による転倒モーメント 計算用
        windy = 0.0F    'Y方向風圧力による転倒モーメント 計算用
        [end] = ""
        womtox = 0
        womtoy = 0
        '風圧力　kN.m 
        '各階風圧による転倒モーメント
        aryw = New ArrayList
        [end] &= "風圧力 X方向" & vbCrLf
        For i = g_totalkaisuu - 1 To 0 Step -1
            ' The wind storey force is divided by 1000 so that its terms are in kN, like the
            ' seismic ones.
            wind = g_appdata.g_clswind.WindKaiShearX(i, womtox) / 1000.0F    '風圧力　kN
            l = wind * h(i)
            sl = wind.ToString("0.000") & " * " & h(i).ToString("0.000")
            windx = windx + l
            aryw.Add(sl)
        Next
        [end] &= ArrayList2String(aryw, " + ")
        [end] &= " = " & windx.ToString("0.000")
        [end] &= vbCrLf
        aryw = New ArrayList

        [end] &= "風圧力 Y方向" & vbCrLf
        For i = g_totalkaisuu - 1 To 0 Step -1
            wind = g_appdata.g_clswind.WindKaiShearY(i, womtoy) / 1000.0F    '風圧力　kN
            l = wind * h(i)
            sl = wind.ToString("0.000") & " * " & h(i).ToString("0.000")
            windy = windy + l
            aryw.Add(sl)
        Next
        [end] &= ArrayList2String(aryw, " + ")
        [end] &= " = " & windy.ToString("0.000")
        [end] &= vbCrLf

        ' X is chosen as the governing wind direction whenever SingleCompare ranks windx equal to
        ' or above windy, so a tie is reported as X.
        windmax = System.Math.Max(windx, windy)
        If SingleCompare(windx, windy) >= 0 Then
            windtxy = XYHoukou.XHoukou
        Else
            windtxy = XYHoukou.YHoukou
        End If
        g_windtentoxy = windtxy

        ' Seismic action also governs on a tie.
        If SingleCompare(jisin, windmax) >= 0 Then
            g_mo = jisin
        Else
            g_mo = windmax
        End If

        g_jisinmo = jisin
        g_windmox = windx
        g_windmoy = windy
        ' g_smt holds the seismic working followed by the X and then the Y wind working, which
        ' KisoTentouOut prints under its heading.
        g_smt = jisins & [end]
    End Sub

    ''' <summary>
    ''' Finds the slab's outer outline, its bounding box and its area, filling m_outpoly,
    ''' m_outpolymin, m_outpolymax, m_outpolylx, m_outpolyly and m_outpolyarea for TowerRatio.
    ''' </summary>
    Private Sub BetaOutLineMax()
        Dim outline As ArrayList

        ' With more than one entry, m_betaoutline is read as a list of outlines and only the first
        ' is used; otherwise the list itself is taken as the coordinate list.
        If m_betaoutline.Count > 1 Then
            outline = CType(m_betaoutline.Item(0), ArrayList)
        Else
            outline = m_betaoutline
        End If

        'outlineはx,y point
        m_outpoly = ArrayList2PointF(outline, 0)
        ' The minimum starts at Single.MaxValue and the maximum at Single.MinValue, so the first
        ' point replaces both; an empty point array leaves these seeds and makes the widths
        ' meaningless.
        m_outpolymin.X = Single.MaxValue
        m_outpolymin.Y = Single.MaxValue
        m_outpolymax.X = Single.MinValue
        m_outpolymax.Y = Single.MinValue

        For i As Integer = 0 To m_outpoly.Length - 1
            If SingleCompare(m_outpoly(i).X, m_outpolymax.X) = 1 Then
                m_outpolymax.X = m_outpoly(i).X
            End If
            If SingleCompare(m_outpoly(i).Y, m_outpolymax.Y) = 1 Then
                m_outpolymax.Y = m_outpoly(i).Y
            End If

            If SingleCompare(m_outpoly(i).X, m_outpolymin.X) = -1 Then
                m_outpolymin.X = m_outpoly(i).X
            End If
            If SingleCompare(m_outpoly(i).Y, m_outpolymin.Y) = -1 Then
                m_outpolymin.Y = m_outpoly(i).Y
            End If
        Next

        m_outpolylx = m_outpolymax.X - m_outpolymin.X
        m_outpolyly = m_outpolymax.Y - m_outpolymin.Y
        m_outpolyarea = PolyArea(m_outpoly, True)

    End Sub
    ''' <summary>
    ''' Returns the strip footing weight per unit area in kN/m² and passes the printable working
    ''' back in ans. With g_kisoweicheck = 1 the weight is built from stem, base and soil for each
    ''' base width from NunoWidthTypeCount; otherwise it is embedment depth times 20. The optional
    ''' first-floor and damp-proof loads are then added.
    ''' </summary>
    Friend Function NunoKisoWeight(ByRef ans As String) As Single
        '=================================
        ',Function     :NunoKisoWeight
        ',Description  :布基礎の重量を算定　並べて出力するための計算
        ',Parameter    :>0     文字列              布基礎の重量を算定した文字列 文字列は紙面出力用としても使用する
        ',ReturnValue  : 0     単位面積当たり重量  (kN / m^2 )
        ',Date         : 2011/11/04 STEP3に移行
        '=================================
        Dim totalw As Single   '単位面積当たり全重量
        Dim s As String = ""
        Dim sw As String = "0.00"
        Dim ss As String '位置
        Dim tw As Boolean
        Dim ln() As Single
        Dim mu, mt As Single
        Dim gl As Single

        Dim bh, w, wr As Single
        Dim rg, b As Single
        Dim w1, wb As Single

        If g_kisoweicheck = 1 Then
            ln = NunoWidthTypeCount()

            mu = g_nunod / 1000.0F
            mt = g_nunot / 1000.0F
            gl = (g_nunof + g_nunoh) / 1000.0F

            bh = g_nunof / 1000.0F      '土被り高さ
            w1 = (g_nunof + g_nunoh) / 1000.0F     '立ち上がり高さ
            ' Stem weight per metre is thickness times height times 24; for example 0.15 m by 0.60
            ' m gives 2.16 kN/m, the same for every base width.
            rg = To45Adust(mt * gl * 24.0F, 2)

            s = s & "立上がり重量 G = " & mt.ToString(sw) & " * " & gl.ToString(sw) & " * "
            s = s & "24 = " & rg.ToString(sw) & " kN/m" & vbCrLf


            ' For a 0.45 m base 0.15 m thick with 0.30 m of cover: base 0.45 * 0.15 * 24 = 1.62,
            ' soil (0.45 - 0.15) * 0.30 * 1.6 = 0.144, W = 3.924 kN/m, and w = 3.924 / 0.45 = 8.72
            ' kN/m².
            For i As Integer = 0 To ln.Length - 1
                b = ln(i) / 1000.0F
                s = s & "ベース巾　　 B = " & b.ToString(sw) & vbCrLf
                s = s & "ベース重量　 B = " & b.ToString(sw) & " * " & mu.ToString(sw) & " * "
                wb = To45Adust(b * mu * 24.0F, 2)
                s = s & "24 = " & wb.ToString(sw) & " kN/m" & vbCrLf
                s = s & "土被り重量　 R = "
                s = s & bh.ToString(sw) & " * "
                ' The soil term uses the base width less the stem thickness.
                wr = To45Adust((b - mt) * bh * 1.6F, 3)
                s = s & (b - mt).ToString(sw) & " * 1.6 = " & wr.ToString(sw) & " kN/m" & vbCrLf
                w = wb + rg + wr
                s = s & "単位長さ当り重量 W = " & wb.ToString(sw) & " + "
                s = s & rg.ToString(sw) & " + " & wr.ToString(sw) & " = " & w.ToString(sw) & " kN/m" & vbCrLf
                s = s & vbCrLf

                ' totalw is overwritten for each width, so the value returned belongs to the last
                ' entry of ln, although the text shows every width; an empty ln leaves totalw at
                ' zero.
                totalw = w / b
                s = s & "単位面積当り重量 w = " & w.ToString(sw) & " / "
                s = s & b.ToString(sw) & " = " & totalw.ToString(sw) & " kN/m^2" & vbCrLf
                s = s & vbCrLf
            Next

        Else

            s = "根入れ深さ = "
            Dim d As Single
            d = (g_nunof + g_nunod) / 1000.0F
            ' Without the detailed calculation the weight is depth times 20; for example a depth
            ' of 0.500 m gives 10.00 kN/m².
            totalw = d * 20.0F
            s = s & d.ToString("0.00") & " * 20 = " & totalw.ToString(sw) & " kN/m^2" & vbCrLf
        End If

        ss = ""
        ' selfw keeps the footing's own weight so the summary line can show it apart from the
        ' added loads.
        Dim selfw As Single = totalw
        ' Each extra load counts only when its flag is 1 and its value is positive. tw records
        ' that at least one load was added, and only then is the summary line written.
        If g_kiso1fcheck = 1 AndAlso g_kiso1fwei > 0.0F Then
            s = s & "1F床荷重　   R = " & g_kiso1fwei.ToString(sw) & " kN/m^2" & vbCrLf
            totalw = totalw + g_kiso1fwei
            ss = ss & g_kiso1fwei.ToString(sw)
            tw = True
        End If
        If g_kisowccheck = 1 AndAlso g_kisowcwei > 0.0F Then
            s = s & "防湿重量　   C = " & g_kisowcwei.ToString(sw) & " kN/m^2" & vbCrLf
            totalw = totalw + g_kisowcwei
            tw = True
            If ss <> "" Then
                ss = ss & " + "
            End If
            ss = ss & g_kisowcwei.ToString(sw)
        End If
        If tw Then
            If ss <> "" Then
                '１階自重以外に荷重がある場合
            End If
            s = s & "単位面積当り基礎自重　" & selfw.ToString(sw)
            If ss <> "" Then
                s = s & " + " & ss & " = "
            End If
            s = s & totalw.ToString(sw) & " kN/m^2" & vbCrLf
        End If

        ans = s

        Return totalw
    End Function

    ''' <summary>
    ''' Prints the foundation weight, centroid and area tables: for a strip footing when ftype is 0,
    ''' or for a slab when ftype is 1. For any other value it prints nothing after the seismic
    ''' weights are refreshed. The first-floor seismic weight in kN and its centre are passed to the
    ''' weight builders, and the centre is also passed to the second-moment builders.
    ''' </summary>
    Friend Sub FundationWeightCalc(ByVal ftype As Integer)

        Dim content As String
        Dim ansstring As String = ""
        Dim ClmWeight As String = ""
        Dim Clmpoint As String = ""
        Dim ans() As String

        Dim y As Single
        Dim jisin1fweight As Single '地震用　1F床荷重
        Dim jisin1fwgx, jisin1fwgy As Single
        Dim m_base As Single
        Dim fx, fy As Single        '図心
        Dim wx, wy As Single
        Dim wxmin, wymin As Single  '最小重心

        Dim tabletitle() As String

        Dim areax As Single     'Ixを計算するためのX方向中心
        Dim areay As Single     'Iyを計算するためのY方向中心

        ' As EWallLenCalc and clsrei46 do: the seismic weights are worked out before they are read.
        If g_appdata.g_clsjisin Is Nothing Then g_appdata.g_clsjisin = New Clsjisin
        g_appdata.g_clsjisin.JisinWeightCalc()
        jisin1fweight = g_appdata.g_clsjisin.Jisin1FWeight / 1000.0F '地震用１F荷重 kN
        jisin1fwgx = g_appdata.g_clsjisin.Jisin1FWeightGx
        jisin1fwgy = g_appdata.g_clsjisin.Jisin1FWeightGy

        Select Case ftype   '0:布基礎、 1:ベタ基礎
            Case 0  '布基礎

                '布基礎、環境制約を検討する場合のみのための基礎の重量と重心
                '布基礎の重量 Weight と重心 FGC

                content = "布基礎の重量と重心"
                g_print.TAO_String(content, 10.0F)
                g_print.taoCurrentYadd(3.0F)

                ans = NunoFundationWeight(Me.origin, jisin1fweight, jisin1fwgx, jisin1fwgy, ansstring, Clmpoint, ClmWeight)

                tabletitle = New String() {"面積", "長さ", "重量 W", "重心 X", "重心 Y", "W * X", "W * Y"}

                ' Each table reads the print cursor, prints from that position and writes the
                ' returned y back, so the next heading starts below the table.
                y = g_print.tao_CurrentY
                y = KisoTableDataOut(y, content, ansstring, tabletitle, ans, Clmpoint, ClmWeight)
                g_print.tao_CurrentY = y

                g_print.taoCurrentYadd(5.0F)

                content = "布基礎面積と図心"
                g_print.TAO_String(content, 10.0F)
                g_print.taoCurrentYadd(3.0F)

                ans = NunoFigureCore(Me.origin, m_base, fx, fy, ansstring, Clmpoint)
                tabletitle = New String() {"X 巾", "Y 巾", "面積 A", "図心 FX", "図心 FY", "A * FX", "A * FY"}

                y = g_print.tao_CurrentY
                y = KisoTableDataOut(y, content, ansstring, tabletitle, ans, Clmpoint, "")
                g_print.tao_CurrentY = y

                ' With g_secondarymo = 1 the second moment about the footing's centroid is
                ' tabulated; otherwise an equivalent-area rectangle from BetaSquareSize is printed
                ' as plain text.
                If g_secondarymo = 1 Then   '基礎の重心に対する２次モーメントを算定
                    wx = jisin1fwgx - fx
                    wy = jisin1fwgy - fy

                    content = "布基礎の図心に対する２次モーメント算定"
                    g_print.TAO_String(content, 10.0F)
                    g_print.taoCurrentYadd(3.0F)

                    ans = NunoSecondaryMoment(Me.origin, jisin1fwgx, jisin1fwgy, wxmin, wymin, ansstring, Clmpoint)

                    tabletitle = New String() {"X 巾", "Y 巾", "面積 A", "図心 FX", "図心 FY", "Ix", "Iy"}

                    y = g_print.tao_CurrentY
                    y = KisoTableDataOut(y, content, ansstring, tabletitle, ans, Clmpoint, "")
                    g_print.tao_CurrentY = y

                Else

                    content = "等価面積矩形換算による基礎面積と図心"
                    ansstring = BetaSquareSize(areax, areay)
                    g_print.taoCurrentYadd(5.0F)
                    y = g_print.TAO_String(content, 10.0F)
                    g_print.tao_CurrentY = y

                    g_print.taoCurrentYadd(3.0F)
                    y = g_print.TAO_String(ansstring, 10.0F)
                    g_print.tao_CurrentY = y
                End If

            Case 1  'ベタ基礎

                content = "ベタ基礎の重量と重心"
                g_print.TAO_String(content, 10.0F)
                g_print.taoCurrentYadd(3.0F)

                ans = BetaFundationWeight(Me.origin, jisin1fweight, jisin1fwgx, jisin1fwgy, ansstring, Clmpoint, ClmWeight)

                tabletitle = New String() {"長さ(X 巾)", "Y 巾", "重量 W", "重心 X", "重心 Y", "W * X", "W * Y"}

                y = g_print.tao_CurrentY

                y = KisoTableDataOut(y, content, ansstring, tabletitle, ans, Clmpoint, ClmWeight)

                g_print.tao_CurrentY = y

                g_print.taoCurrentYadd(5.0F)

                If g_secondarymo = 1 Then
                    content = "ベタ基礎面積と図心"
                    g_print.TAO_String(content, 10.0F)
                    g_print.taoCurrentYadd(3.0F)

                    ans = BetaFigureCore(Me.origin, m_base, fx, fy, ansstring, Clmpoint)
                    tabletitle = New String() {"X 巾", "Y 巾", "面積 A", "図心 FX", "図心 FY", "A * FX", "A * FY"}

                    y = g_print.tao_CurrentY
                    y = KisoTableDataOut(y, content, ansstring, tabletitle, ans, Clmpoint, "")
                    g_print.tao_CurrentY = y

                    ' For a slab, the second-moment output starts on a new page and is printed by
                    ' BetaSecondaryMomentTable rather than KisoTableDataOut.
                    g_print.TAO_EndPage(taoStylePropInit.taoInit)

                    ans = BetaSecondaryMoment(Me.origin, jisin1fwgx, jisin1fwgy, wxmin, wymin, ansstring)
                    BetaSecondaryMomentTable(ans, ansstring)
                Else

                    content = "等価面積矩形換算による基礎面積と図心"
                    ansstring = BetaSquareSize(areax, areay)
                    g_print.taoCurrentYadd(5.0F)
                    y = g_print.TAO_String(content, 10.0F)
                    g_print.tao_CurrentY = y
                    g_print.taoCurrentYadd(3.0F)
                    y = g_print.TAO_String(ansstring, 10.0F)
                    g_print.tao_CurrentY = y
                End If
        End Select

    End Sub

    ''' <summary>
    ''' Prints a titled table with a 15-unit label column followed by equal columns of width dpit =
    ''' (pw - 15) / tn; for example a 180-unit width with seven titles gives 23.57 each. Each data
    ''' entry is one space-separated string with at least tn fields, and the last entry is the
    ''' total. The page is ended before the table if it would not fit, and again whenever a row
    ''' reaches the bottom, with the header repeated. Returns the y below the table and any trailing
    ''' text.
    ''' </summary>
    Private Function KisoTableDataOut(ByVal y As Single, ByVal content As String,
                                          ByVal calcdata As String, ByVal tabletitle() As String,
                                          ByVal data() As String, ByVal contentans As String, ByVal clmweight As String) As Single

        Dim dn As Integer = data.Length - 1
        Dim totalpit As Single
        Dim clmh As Single = 5.0F   'clmn 列　hは行の高さ
        Dim ty, work As Single
        Dim tn As Integer = tabletitle.Length
        Dim pw As Single = g_print.tao_PrintableWidth  'Printable Width
        Dim clmw As Single = 15.0F  'clm 基礎の場合上２段にタイトルが入るため 15.0F
        Dim dpit As Single
        ' Rows with an index below m_nunodata.Length are labelled FG, later rows FS, and the last
        ' row the total mark; with three such entries and six rows the labels are FG1 to FG3, FS1,
        ' FS2 and the total.
        Dim dn_n As Integer = m_nunodata.Length

        dpit = (pw - clmw) / tn

        y = TableOutEndPage(y, calcdata)

        If calcdata <> "" Then
            y = g_print.TAO_String(calcdata, 15.0F, y, 0.0F)
            y = y + 5.0F
        End If

        Dim tabletop As Single = y      '表のスタート位置

        'タイトルの出力
        totalpit = 5.0F
        ' The header is 5 units high; ty then starts one row below the header's bottom line and
        ' marks the vertical centre of the first printed row.
        y = TableTitleOut(y, tabletitle, clmw, "FG", totalpit)

        ty = y + totalpit
        Dim w() As String
        'ClmWeightがある時は重量出力
        If clmweight <> "" Then
            w = Split(clmweight, " ")
            work = clmw - 2.0F + dpit
            For i As Integer = 0 To tn - 1
                g_print.TAO_String(w(i), work, ty, StringAlignment.Far, StringAlignment.Center, 0.0F, False)
                work = work + dpit
            Next
            ty = ty + clmh
        End If

        Dim fg As String

        For i As Integer = 0 To dn

            If i = dn Then
                g_print.TAO_String("計", clmw - 2.0F, ty, StringAlignment.Far, StringAlignment.Center, 0.0F, False)
            Else
                If i >= dn_n Then
                    fg = "FS" & (i + 1 - dn_n).ToString
                    g_print.TAO_String(fg, clmw - 2.0F, ty, StringAlignment.Far, StringAlignment.Center, 0.0F, False)
                Else
                    fg = "FG" & (i + 1).ToString
                    g_print.TAO_String(fg, clmw - 2.0F, ty, StringAlignment.Far, StringAlignment.Center, 0.0F, False)
                End If
            End If

            work = clmw - 2.0F + dpit

            w = Split(data(i), " ")
            For j As Integer = 0 To tn - 1
                g_print.TAO_String(w(j), work, ty, StringAlignment.Far, StringAlignment.Center, 0.0F, False)
                work = work + dpit
            Next

            ' The last row does not advance ty, so the lines drawn after the loop are placed
            ' relative to its centre.
            If i < dn Then
                ty = ty + clmh
                ty = TableLineCheck(ty, tabletop, clmw, dpit, tn)

                ' A zero from TableLineCheck is treated as a fresh page, so the header is repeated
                ' before the next row, which then sits below it as the first row does on the first page.
                If ty = 0.0F Then
                    'タイトル行
                    tabletop = ty
                    ty = TableTitleOut(ty, tabletitle, clmw, "FG", clmh) + clmh
                End If
            End If

        Next

        ' Dotted lines half a row above and below the last row's centre enclose the total row.
        ty = ty - clmh / 2.0F
        g_print.TAO_Line(0.0F, ty, pw, ty, taoPenMode.taoPset, taoLineStyle.taoStDot)
        ty = ty + clmh
        g_print.TAO_Line(0.0F, ty, pw, ty, taoPenMode.taoPset, taoLineStyle.taoStDot)

        ' Vertical lines are extended down to the last line unless ty already sits at the bottom;
        ' this call can itself end the page and return 0.
        If ty < g_print.tao_PrintableHeight Then
            ty = TableLineCheck(ty, tabletop, clmw, dpit, tn)
        End If

        If contentans <> "" Then
            ty = g_print.TAO_String(contentans, 10.0F, ty + 5.0F, 0.0F)
        End If

        KisoTableDataOut = ty

    End Function
    ''' <summary>
    ''' Draws the header band from y to y + datapit with dotted lines. The row-label title is
    ''' centred in the first topw units and each title in its equal-width column. Returns the band's
    ''' bottom edge.
    ''' </summary>
    Private Function TableTitleOut(ByVal y As Single, ByVal tabletitle() As String,
                                   ByVal topw As Single, ByVal toptitle As String, ByVal datapit As Single) As Single
        'y 開始座標

        Dim pw As Single = g_print.tao_PrintableWidth  'Printable Width
        Dim datan As Integer = tabletitle.Length 'タイトルの個数
        Dim totalpit As Single = datapit
        Dim dpit As Single = (pw - topw) / datan

        g_print.TAO_Line(0.0F, y, pw, y, taoPenMode.taoPset, taoLineStyle.taoStDot)
        g_print.TAO_Line(0.0F, y + totalpit, pw, y + totalpit, taoPenMode.taoPset, taoLineStyle.taoStDot)

        Dim ty As Single = y + totalpit / 2.0F
        g_print.TAO_String(toptitle, topw / 2.0F, ty, StringAlignment.Center, StringAlignment.Center, 0.0F, False)
        Dim tx As Single = topw + dpit / 2
        For k As Integer = 0 To datan - 1
            g_print.TAO_String(tabletitle(k), tx, ty, StringAlignment.Center, StringAlignment.Center, 0.0F, False)
            tx = tx + dpit
        Next

        TableTitleOut = y + totalpit

    End Function

    ''' <summary>
    ''' Draws xn dotted vertical lines from tabletop down to y, at topw and at each xpit step after
    ''' it, so the outer left and right edges get none. When y is within 3 units of the printable
    ''' height, it is clamped to the bottom, a closing line is drawn, the page is ended, and 0 is
    ''' returned so the caller restarts at the top. Otherwise y comes back unchanged.
    ''' </summary>
    Private Function TableLineCheck(ByVal y As Single, ByVal tabletop As Single, ByVal topw As Single, ByVal xpit As Single, ByVal xn As Integer) As Single

        Dim tx As Single = topw '表の横線の数だけＸ座標に必要

        Dim x As Single = tx

        If y + 3.0F >= g_print.tao_PrintableHeight Then
            y = g_print.tao_PrintableHeight
        Else

        End If

        g_print.TAO_Line(x, tabletop, x, y, taoPenMode.taoPset, taoLineStyle.taoStDot)
        For col As Integer = 1 To xn - 1
            x = x + xpit
            g_print.TAO_Line(x, tabletop, x, y, taoPenMode.taoPset, taoLineStyle.taoStDot)
        Next


        If y >= g_print.tao_PrintableHeight Then
            y = g_print.tao_PrintableHeight
            x = g_print.tao_PrintableWidth
            g_print.TAO_Line(0.0F, y, x, y, taoPenMode.taoPset, taoLineStyle.taoStDot)
            g_print.TAO_EndPage(taoStylePropInit.taoInit)
            Return 0.0F
        End If
        Return y

    End Function

    ''' <summary>
    ''' Ends the page and restarts at y = 3 when the calculation text plus 35 units for the table's
    ''' start would pass the printable height. For example, a 20-unit text at y = 250 on a 280-unit
    ''' page gives 250 + 55 &gt; 280 and forces a new page.
    ''' </summary>
    Private Function TableOutEndPage(ByVal y As Single, ByVal calcdata As String) As Single

        Dim tnxt As Single = 35.0F
        If calcdata <> "" Then
            tnxt = tnxt + (g_print.taoTextHeight(calcdata))
        End If
        If y + tnxt > g_print.tao_PrintableHeight Then
            g_print.TAO_EndPage(taoStylePropInit.taoInit)
            y = 3.0F
        End If
        Return y
    End Function

    ''' <summary>
    ''' Prints a simpler table labelled FS1 onwards with a fixed 15-unit label column. Apart from
    ''' the TableOutEndPage check at the start, it has no row-by-row page breaks.
    ''' </summary>
    Private Function TableDataOut(ByVal y As Single, ByVal tabletitle() As String, ByVal data() As String, ByVal calcdata As String) As Single
        Dim i, k As Integer
        Dim dn As Integer = data.Length - 1    'データ数
        Dim ty, tx As Single
        Dim tn As Integer = tabletitle.Length
        Dim pw As Single = g_print.tao_PrintableWidth  'Printable Width

        Dim dpit As Single = (pw - 15.0F) / tn

        y = TableOutEndPage(y, calcdata)

        If calcdata <> "" Then
            y = g_print.TAO_String(calcdata, 15.0F, y, 0.0F)
            y = y + 5.0F
        End If


        '表のタイトル出力
        g_print.TAO_Line(0.0F, y, pw, y, taoPenMode.taoPset, taoLineStyle.taoStDot)
        g_print.TAO_Line(0.0F, y + 5.0F, pw, y + 5.0F, taoPenMode.taoPset, taoLineStyle.taoStDot)

        ty = y + 2.5F
        g_print.TAO_String("FS", 15.0F / 2.0F, ty, StringAlignment.Center, StringAlignment.Center, 0.0F, False)

        Dim w() As String
        Dim fs As String

        '表のタイトル文字出力
        tx = 15.0F + dpit / 2
        For k = 0 To tn - 1
            g_print.TAO_String(tabletitle(k), tx, ty, StringAlignment.Center, StringAlignment.Center, 0.0F, False)
            tx = tx + dpit
        Next
        ty = ty + 5.0F

        For i = 0 To dn
            If i = dn Then
                g_print.TAO_String("計", 13.0F, ty, StringAlignment.Far, StringAlignment.Center, 0.0F, False)
            Else
                fs = "FS" & (i + 1).ToString
                g_print.TAO_String(fs, 13.0F, ty, StringAlignment.Far, StringAlignment.Center, 0.0F, False)
            End If
            ' Values are right-aligned 2 units inside each column's right edge, as in
            ' KisoTableDataOut.
            tx = 13.0F + dpit

            w = Split(data(i), " ")
            For k = 0 To tn - 1
                g_print.TAO_String(w(k), tx, ty, StringAlignment.Far, StringAlignment.Center, 0.0F, False)
                tx = tx + dpit
            Next

            ty = ty + 5.0F
        Next

        ' ty is one row past the last centre here, so stepping back 7.5 reaches the top of the
        ' total row and adding 5 reaches its bottom. For three rows centred at y + 7.5, 12.5 and
        ' 17.5, ty = y + 22.5, and the lines fall at y + 15 and y + 20.
        ty = ty - 7.5F
        g_print.TAO_Line(0.0F, ty, pw, ty, taoPenMode.taoPset, taoLineStyle.taoStDot)
        ty = ty + 5.0F
        g_print.TAO_Line(0.0F, ty, pw, ty, taoPenMode.taoPset, taoLineStyle.taoStDot)

        ' Vertical separators run from the header top to the bottom line, at 15 and between the
        ' data columns, tn lines in all.
        g_print.TAO_Line(15.0F, y, 15.0F, ty, taoPenMode.taoPset, taoLineStyle.taoStDot)
        tx = 15.0F
        For k = 0 To tn - 2
            tx = tx + dpit
            g_print.TAO_Line(tx, y, tx, ty, taoPenMode.taoPset, taoLineStyle.taoStDot)
        Next

        Return ty
    End Function

End Class
