' Prints the legend blocks, snow-load figures and member and load-number overlays used by the
' structural calculation printout, all drawn through the shared g_print surface. Most routines
' read g_print.tao_CurrentY as the top of their block and then move it down, so the next routine
' starts below the previous one and the call order sets the page layout. Font size and pen width
' are changed by Push calls that must be matched by Pop calls before returning. The plan routines
' clip each load to m_cliparea, convert it to drawing coordinates with the disx/disy offsets, and
' label it. Some legend functions return text for the caller to print instead of drawing it.
Option Strict Off
Option Explicit On

Imports zenteNix
Imports zenteNix.util
Imports zenteNix.taogrfx
Imports TAO_PRINT.TAOPrint
Imports System.Drawing.Imaging
Imports System.Drawing.Drawing2D
Partial Module taowood4print

    ''' <summary>
    ''' Draws two sample symbols side by side at the current Y, with captions above and below them,
    ''' then advances the cursor by 5. The pen width is pushed to 0.3 and popped at the end, so the
    ''' caller's pen is unchanged.
    ''' </summary>
    Private Sub ReiEwallHanrei()
        '特定準耐力壁　追加凡例

        Dim cx As Single = 30
        ' Symbols are placed 5 below the cursor, leaving room for the captions drawn above them
        ' with Far vertical alignment.
        Dim cy As Single = g_print.tao_CurrentY + 5

        PenWidthPush(0.3)
        ' The two circles are 15 apart, at cx and cx + 15; the captions drawn later at x = 30 and
        ' x = 45 sit under them.
        g_print.TAO_Circle(cx, cy, 1)
        g_print.TAO_Circle(cx + 15, cy, 1)
        ' These three lines form a triangle from (cx+2, cy+2) to (cx+13, cy+2) and (cx+13, cy+4).
        ' The same shape is repeated without circles at cx = 60.
        g_print.TAO_Line(cx + 2, cy + 2, cx + 13, cy + 2)
        g_print.TAO_Line(cx + 2, cy + 2, cx + 13, cy + 4)
        g_print.TAO_Line(cx + 13, cy + 2, cx + 13, cy + 4)
        g_print.TAO_Line(cx + 0.5, cy, cx + 14.5, cy)

        g_print.TAO_String("記号", cx + 7.5, cy - 1, StringAlignment.Center, StringAlignment.Far)

        cx = 60
        g_print.TAO_Line(cx + 2, cy + 2, cx + 13, cy + 2)
        g_print.TAO_Line(cx + 2, cy + 2, cx + 13, cy + 4)
        g_print.TAO_Line(cx + 13, cy + 2, cx + 13, cy + 4)
        g_print.TAO_String("筋かい", cx + 7.5, cy - 1, StringAlignment.Center, StringAlignment.Far)

        g_print.TAO_String("柱脚付", 30, cy + 5, StringAlignment.Center)
        g_print.TAO_String("柱頭付", 45, cy + 5, StringAlignment.Center)
        ' Only 5 is added here, although the lower captions were drawn at cy + 5 relative to the Y
        ' value read on entry.
        g_print.taoCurrentYadd(5)
        PenWidthPop()

    End Sub

    ''' <summary>
    ''' Does nothing when g_katasujikai is 0. Otherwise it reserves 15 units of height per floor and
    ''' starts a new page if that space does not fit. For example, with 2 floors the block needs 30,
    ''' so a cursor at 250 on a page with 270 printable height forces a page break.
    ''' </summary>
    Friend Sub KatasujiCheckOut()
        If g_appdata.g_katasujikai = 0 Then Exit Sub

        Dim stY As Single = g_print.tao_CurrentY
        Dim hei As Single = 15 * g_totalkaisuu
        If stY + hei > g_print.tao_PrintableHeight Then
            g_print.TAO_EndPage()
        End If
        g_print.taoCurrentYadd(3)

        Dim kashira As Single
        ' KatasujiCheck returns the text to print and fills kashira through its ByRef argument;
        ' kashira is not used afterwards.
        Dim kashirastr As String = taodatacheck.KatasujiCheck(kashira)
        g_print.TAO_String(kashirastr, 10)
        g_print.taoCurrentYadd(5)

    End Sub

    ''' <summary>
    ''' Prints the weight-calculation legend at the current Y. It then adds a snow-load line only
    ''' when at least one of the three snow settings is non-zero.
    ''' </summary>
    Private Sub EarthWeightHanrei()
        '重量計算凡例
        Dim stY As Single = g_print.tao_CurrentY
        Dim msg As String = "凡例　屋根：Rn　床：Fn　バルコニー：Bn　外壁：Wn(内壁In)　手摺：Tn　補助壁：Hn　*付は多角形データ"

        msg += vbCrLf
        msg += vbCrLf
        msg += "高さに変化ある場合は台形または三角形として算定する" + vbCrLf
        msg += "上下巾に差がある場合は 矩形のあと三角形を控除する" + vbCrLf
        msg += "重量(w) : 単位重量(N N/㎡　N/m) * 面積(長さ)" + vbCrLf

        msg += "重心(gx)(gy) : 原点("
        ' The origin named in the legend follows g_xybase: 1 selects the X1-Y1 label and any other
        ' value selects X0-Y0.
        If g_xybase = 1 Then
            msg += "X1-Y1"
        Else
            msg += "X0-Y0"
        End If
        msg += ")基準の重心" + vbCrLf


        msg += vbCrLf
        g_print.TAO_String(msg, 10, stY)

        ' The snow block starts at the Y position left after the first block has been printed, so
        ' the two texts do not overlap.
        stY = g_print.tao_CurrentY


        If g_appdata.g_snowzone + g_appdata.g_snowjisin + g_appdata.g_snowbd > 0 Then
            Dim value As Single = g_appdata.g_snowyanevalue
            ' A roof shape factor of 0 means none was specified. In that case the factor and its
            ' formula text are both derived from the roof slope g_yanekoubai. Otherwise the given
            ' value is printed and marked as specified.
            If value = 0 Then
                Dim kkai As Single = g_appdata.g_yanekoubai
                msg = SnowYaneValueSiki(kkai)
                value = SnowYaneValue(kkai)
            Else
                msg = "屋根形状係数 = "
                msg += value.ToString("0.00") + " (指定値)"
            End If
            msg += "屋根積雪荷重は、屋根形状係数を考慮して "

            Dim sndata As Single = g_appdata.g_snowweight
            Dim shei As Single = g_appdata.g_snowhei
            ' This uses the same product as SnowWeight for non-balcony members, so the printed
            ' figure and the value used in calculation match only while both formulas stay the
            ' same. For example, 20 * 30 * 0.85 = 510.
            Dim snc As Single = sndata * shei * value

            ' The inputs and the result are formatted with no decimals and the factor with three,
            ' so the printed operands may not multiply exactly to the printed result.
            msg += sndata.ToString("0") + " * " + shei.ToString("0") + " * "
            msg += value.ToString("0.000") + " = " + snc.ToString("0")
            msg += " N/㎡ とする" + vbCrLf
            msg += vbCrLf

            g_print.TAO_String(msg, 10, stY)

        End If


    End Sub

    ''' <summary>
    ''' Returns the snow load as snow weight times snow height times a factor, or 0 when all three
    ''' snow settings are 0. Balcony members use a factor of 1. Other members use the specified roof
    ''' shape factor, or the factor derived from the roof slope when that setting is 0.
    ''' </summary>
    Friend Function SnowWeight(ByVal member As TaoMember) As Integer
        If g_appdata.g_snowzone + g_appdata.g_snowjisin + g_appdata.g_snowbd > 0 Then
            Dim value As Single
            If member = TaoMember.EBALC Then
                value = 1
            Else
                value = g_appdata.g_snowyanevalue
                If value = 0 Then
                    Dim kkai As Single = g_appdata.g_yanekoubai
                    value = SnowYaneValue(kkai)
                End If
            End If

            Dim sndata As Single = g_appdata.g_snowweight
            Dim shei As Single = g_appdata.g_snowhei
            Dim snc As Single = sndata * shei * value
            ' The Single result is converted to Integer on return, so it is rounded. For example,
            ' 20 * 30 * 0.85 = 510.0 returns 510, and a fractional result loses its decimals.
            SnowWeight = snc
        Else
            SnowWeight = 0
        End If

    End Function

    ''' <summary>
    ''' Draws three hatched sample boxes, 50 units apart, each with its caption at the box's left
    ''' edge. Each box is 25 wide and 10 high, running from (x, cy+3.5) to (x+25, cy+13.5).
    ''' </summary>
    Private Sub QuaterValueHanrei()
        '四分割ゾーン用凡例

        Dim cy As Single = g_print.tao_CurrentY
        Dim cx As Single = 25
        Dim msg As String
        Dim pts() As PointF
        Dim ptm As New PointF(cx, cy + 3.5)
        Dim ptb As New PointF(cx + 25, cy + 13.5)

        msg = "四分割ゾーン"
        g_print.TAO_String(msg, cx, cy)
        ' Point2Poly builds the polygon from the two corner points. It is filled with the current
        ' hatch brush and then outlined, so the border stays visible over the hatch.
        pts = Point2Poly(ptm, ptb)
        g_print.taoHatchBrush(HatchStyle.BackwardDiagonal)
        g_print.TAO_PolygonFill(pts, , FillMode.Winding)
        g_print.TAO_Polygon(pts)

        msg = "バルコニー"
        g_print.TAO_String(msg, cx + 50, cy)
        ' ptm and ptb are shifted by 50 in place, so each later box is positioned relative to the
        ' previous one rather than to cx.
        ptm.X = ptm.X + 50
        ptb.X = ptb.X + 50
        pts = Point2Poly(ptm, ptb)
        g_print.taoHatchBrush(HatchStyle.ForwardDiagonal)
        g_print.TAO_PolygonFill(pts, , FillMode.Winding)
        g_print.TAO_Polygon(pts)

        msg = "オーバーハング"
        g_print.TAO_String(msg, cx + 100, cy)
        ptm.X = ptm.X + 50
        ptb.X = ptb.X + 50
        pts = Point2Poly(ptm, ptb)
        g_print.taoHatchBrush(HatchStyle.Percent25)
        g_print.TAO_PolygonFill(pts, , FillMode.Winding)
        g_print.TAO_Polygon(pts)

        ' The cursor is set to a fixed 20 below the starting Y, clearing the 13.5-high boxes,
        ' rather than advanced relative to the printed text.
        g_print.tao_CurrentY = cy + 20

    End Sub

    ''' <summary>
    ''' Prints a three-line legend. The bottom row is the ratio of the larger of EQ and WQ to the
    ''' allowable shear; for example, EQ 4000, WQ 5000 and allowable 10000 give 0.5.
    ''' </summary>
    Private Sub HorizonRatioHanrei()
        Dim msg As String

        msg = "凡例" + vbCrLf

        msg += "上段：地震時区間最大せん断力 EQ" + vbCrLf
        msg += "中段：風圧力時区間最大せん断力 WQ" + vbCrLf
        msg += "下段：検定比=MAX(EQ,WQ)/許容せん断力" + vbCrLf

        g_print.TAO_String(msg, 25)

        g_print.taoCurrentYadd(5)

    End Sub

    ''' <summary>
    ''' Prints the foundation reaction legend. Its wording depends on whether g_kisotypeindex is 1
    ''' or any other value, and a safety-factor line is added only when g_kisofalph is positive.
    ''' </summary>
    Private Sub KisoReactionHanrei()

        Dim msg As String
        msg = "凡例" + vbCrLf

        msg += "○内は柱番号" + vbCrLf
        If g_appdata.g_clskiso.g_kisotypeindex = 1 Then
            msg += "上段　区間地中梁負担長期鉛直荷重 W  (kN)" + vbCrLf
            msg += "下段　単位長さ当りの荷重 W  (kN/m)" + vbCrLf
            ' No line break is appended here, so the next text continues on the same printed line.
            ' The same happens in the other branch.
            msg += "梁区間端部の負担荷重は 突出部先端を除き1/2 とする"
            msg += "　柱軸力の( )内は柱番号" + vbCrLf
            msg += "区間長さがモジュール寸法以下は省略する" + vbCrLf
        Else
            msg += "上段　ベタ基礎区画に加わる長期荷重 W  (kN)" + vbCrLf
            msg += "下段　長期接地圧　σe (kN/㎡)" + vbCrLf
            msg += "区画境界線上の負担荷重は、基礎立ち上がりの自重とも 1/2 とする"
            msg += "　柱軸力の( )内は柱番号" + vbCrLf
        End If

        Dim falph As Single = g_appdata.g_clskiso.g_kisofalph
        If falph > 0 Then
            msg += "地反力に対する安全率 = " + falph.ToString("0.0") + vbCrLf
        End If

        g_print.TAO_String(msg, 5)
        g_print.taoCurrentYadd(5)

    End Sub

    ''' <summary>
    ''' Returns a fixed four-line legend string without drawing anything or reading any settings;
    ''' the caller decides where it is printed.
    ''' </summary>
    Private Function KisoVtHanrei() As String
        Dim msg As String = ""
        msg += "Td = 水平力時脚部軸力　「耐力壁による柱軸力一覧表」基礎引抜力用参照" + vbCrLf
        msg += "R  = 水平力時両端支点反力 N" + vbCrLf
        msg += "Qe = 区間せん断力　　N" + vbCrLf
        msg += "M  = 支点モーメント　N・m" + vbCrLf
        KisoVtHanrei = msg

    End Function

    ''' <summary>
    ''' Returns a fixed legend string for the vertical-load column axial-force breakdown without
    ''' reading any state. The cantilever notes (1) to (6) are the formula numbers shown in brackets
    ''' in the L column.
    ''' </summary>
    Friend Function VerticalUtiwakeHanrei() As String
        Dim msg As String = "鉛直荷重時柱軸力内訳凡例" + vbCrLf + vbCrLf

        msg += "柱軸力は 集中荷重、分布荷重による支点間単純梁または片持梁のせん断力の合計として算定します" + vbCrLf
        msg += "屋根、床(バルコニー)、外壁、内壁、手摺壁などは分布荷重として算定します" + vbCrLf
        msg += "束、柱、梁端部などの負担荷重は、集中荷重として算定します" + vbCrLf
        msg += "片持梁部分の荷重はその全荷重を支点に負担させる" + vbCrLf
        msg += "内訳表の左欄は当該柱に直接作用するせん断力計算式を、右欄はその荷重に対する計算式を示します" + vbCrLf
        msg += "二次、三次となる場合は、その計算式が右欄に続きます" + vbCrLf
        msg += "計算式の軸力の後のLまたはRはその支持材の左支点または右支点のせん断力を示す" + vbCrLf
        msg += "支持材を見る方向は→または↑とする" + vbCrLf + vbCrLf

        msg += "鉛直荷重の流れ" + vbCrLf
        msg += "屋根　→　垂木　→　母屋　→　束　→　梁(下階柱)" + vbCrLf
        msg += "屋根　→　(垂木)　→　梁(片持梁)" + vbCrLf
        msg += "床(バルコニー)など分布荷重　→　梁(片持梁)" + vbCrLf
        msg += "束、柱、梁端部など集中荷重　→　梁(片持梁)または下階柱" + vbCrLf + vbCrLf

        msg += "固定荷重(G)　架構用積載荷重(P1)　地震用積載荷重(P2)　積雪荷重(S) に区分して算定する" + vbCrLf + vbCrLf

        msg += "負担荷重のない柱の内訳は省略する" + vbCrLf
        msg += vbCrLf
        msg += "荷重：荷重またはその支持材種別+データ番号  * は多角形荷重 (m・）は追加荷重番号" + vbCrLf
        msg += "重量：長さ当たりまたは面積当たり単位重量 N" + vbCrLf
        msg += "H   ：荷重高さ(m)" + vbCrLf
        msg += "W   ：荷重巾(m)" + vbCrLf
        msg += "a   ：スパン左端からの荷重始端位置(m)" + vbCrLf
        msg += "b   ：スパン方向荷重巾(m)" + vbCrLf
        msg += "c   ：スパン右端から荷重終端位置(m)" + vbCrLf
        msg += "L   ：スパン(m)　片持荷重のとき( )内計算式番号" + vbCrLf
        msg += "軸力：単位 N　L(スパン左端せん断力)　R(スパン右端せん断力)" + vbCrLf
        msg += vbCrLf
        msg += "　　　多角形荷重等の支持条件により片持ちとなる負担荷重を以下の表示とします" + vbCrLf
        msg += "　　　(1) 重量 x 高さ x 長さ x 1/2" + vbCrLf
        msg += "　　　(2) 重量 x 高さ x 長さ" + vbCrLf
        msg += "　　　(3) 重量 x 高さ x 巾 x 1/2" + vbCrLf
        msg += "　　　(4) 重量 x 高さ x 巾" + vbCrLf
        msg += "　　　(5) 重量 x 面積 x 1/3" + vbCrLf
        msg += "　　　(6) 重量 x 長さ x (高さ + 巾) x 1/2" + vbCrLf
        msg += vbCrLf

        VerticalUtiwakeHanrei = msg

    End Function

    ''' <summary>
    ''' Returns the horizontal-load breakdown legend, filling in the three coefficient settings and
    ''' adding conditional notes for semi-bearing walls and for direction-specific checks.
    ''' </summary>
    Friend Function HorizonUtiwakeHanrei() As String
        'ベータは設定項目
        Dim msg As String = "水平荷重時柱軸力内訳凡例" + vbCrLf + vbCrLf

        ' Each coefficient is formatted to one decimal place. Note the display order:
        ' g_kanamonobeta2 appears first, then g_kanamonobeta3, then g_kanamonobeta1. For example,
        ' a value of 0.8 prints as "0.8".
        Dim betaH As String = g_appdata.g_kanamonobeta1.ToString("0.0")
        Dim betaS As String = g_appdata.g_kanamonobeta2.ToString("0.0")
        Dim betaD As String = g_appdata.g_kanamonobeta3.ToString("0.0")
        Dim kataber As Boolean = g_appdata.g_clscalc.KataSujikaiExist
        Dim kataflg As Boolean = g_appdata.g_clscalc.PowerCalcCheck
        msg += "壁倍率1.0あたり1960Nの負担せん断力による柱軸力を集中荷重として鉛直荷重時柱軸力内訳の算定方法による" + vbCrLf
        msg += "柱軸力 N = 1960 * 壁倍率 * 階高 * 係数β(検定比)" + vbCrLf
        msg += "係数β = 出隅柱(" + betaS + ")　独立耐力壁柱(" + betaD + ")　その他の柱(" + betaH + ")" + vbCrLf

        msg += "EW-No.耐力壁番号"
        If g_appdata.g_calcpewall = 1 Then
            msg += "(同一位置準耐力壁番号)　単独準耐力壁：EW-No.準耐力壁番号"
        End If
        msg += vbCrLf

        ' The direction-specific note is added only when PowerCalcCheck is False. KataSujikaiExist
        ' then chooses which of the two explanations is printed.
        If kataflg = False Then
            If kataber = False Then
                msg += "片筋かいがないので加力方向別検討はしません" + vbCrLf


            Else
                msg += "片筋かいの加力方向別壁量の差が小さいので加力方向別検討はしません" + vbCrLf

            End If
        End If
        msg += "圧縮を負値とする" + vbCrLf
        msg += vbCrLf

        msg += "荷重の流れ、内訳書式は「鉛直荷重時柱軸力内訳凡例」に同じ" + vbCrLf
        msg += "壁による軸力が作用しない柱の内訳は省略する" + vbCrLf


        HorizonUtiwakeHanrei = msg


    End Function

    ''' <summary>
    ''' Prints the legend text supplied by g_clshorizoncalc at x = 5, then advances the cursor by 5.
    ''' </summary>
    Private Sub HorizonCalcHanrei()

        Dim msg As String = g_appdata.g_clshorizoncalc.HorizonCalcHanrei
        g_print.TAO_String(msg, 5)
        g_print.taoCurrentYadd(5)

    End Sub

    ''' <summary>
    ''' Draws the plan for floor kaino, with members of floor kaino + 1 overlaid, shifted by the
    ''' module distance from axis index 3 to the starting axes. It returns the Y position below the
    ''' drawing, which is also stored in the cursor.
    ''' </summary>
    Private Function FusezuMemberNo(ByVal kaino As Integer, ByVal pj As Printjob, _
            ByVal sjikux As Integer, ByVal sjikuy As Integer) As Single
        '柱番号

        FusezuMemberNo = g_print.tao_CurrentY

        ' For this plan type, when floor kaino + 1 has no TUKA members, the routine returns the
        ' unchanged cursor Y and draws nothing.
        If pj.jobtype = Printtype.TukaNoFusezu Then
            If MemberKaiMaxIndex(TaoMember.TUKA, kaino + 1) = 0 Then Exit Function
        End If

        ' The offsets are measured from module index 3. For example, if g_xmodule(5) is 1820 and
        ' g_xmodule(3) is 910, the drawing is shifted by 910 in X.
        Dim disx As Single = g_xmodule(sjikux) - g_xmodule(3)
        Dim disy As Single = g_ymodule(sjikuy) - g_ymodule(3)
        ' Each case draws the same base layers in its own order. GirdOut receives True only in the
        ' GerdNoFusezu case, and TukaOut receives True only in the TukaNoFusezu case.
        Select Case pj.jobtype
            Case Printtype.ColmPlan
                ColumnDraw(kaino, True, disx, disy)

            Case Printtype.GerdNoFusezu
                ColumnDraw(kaino, False, disx, disy)
                UpperColmOut(kaino + 1, disx, disy)
                TukaOut(kaino + 1, disx, disy, False)
                MoyaOut(kaino + 1, disx, disy)
                YaneMenLinesOut(kaino + 1, disx, disy)
                GirdOut(kaino + 1, disx, disy, True)

            Case Printtype.TukaNoFusezu
                ColumnDraw(kaino, False, disx, disy)
                UpperColmOut(kaino + 1, disx, disy)
                GirdOut(kaino + 1, disx, disy, False)
                MoyaOut(kaino + 1, disx, disy)
                YaneMenLinesOut(kaino + 1, disx, disy)
                TukaOut(kaino + 1, disx, disy, True)

            Case Printtype.YukaNoFusezu
                ColumnDraw(kaino, False, disx, disy)
                UpperColmOut(kaino + 1, disx, disy)
                GirdOut(kaino + 1, disx, disy, False)
                MoyaOut(kaino + 1, disx, disy)
                TukaOut(kaino + 1, disx, disy, False)
                YaneMenLinesOut(kaino + 1, disx, disy)
                NedaNoOut(kaino + 1, disx, disy)


            Case Printtype.YaneNoFusezu
                ColumnDraw(kaino, False, disx, disy)
                UpperColmOut(kaino + 1, disx, disy)
                GirdOut(kaino + 1, disx, disy, False)
                MoyaOut(kaino + 1, disx, disy)
                TukaOut(kaino + 1, disx, disy, False)

                YaneLoadLinesOut(kaino + 1, disx, disy, True)
                YaneLoadNoOut(kaino + 1, disx, disy)

        End Select

        ' The result comes from m_axisposy, which is set by the drawing calls above, plus 5; it
        ' does not depend on the cursor Y returned on entry.
        FusezuMemberNo = m_axisposy + 5
        g_print.tao_CurrentY = FusezuMemberNo

    End Function

    ''' <summary>
    ''' For roof, floor and balcony data on floor kaino + 1, scans line loads and then polygon
    ''' loads. For each entry with a positive B value, it dispatches to the drawing routine for that
    ''' member type. The function returns at once when g_memload is empty.
    ''' </summary>
    Private Sub MemLoadNoOut(ByVal kaino As Integer, ByVal disx As Single, ByVal disy As Single)
        '負担荷重
        If g_appdata.g_memload.Count = 0 Then Exit Sub

        Dim yane(-1, -1) As TaoLoadMember
        Dim yane3(-1, -1) As TaoPolyLoad
        Dim v2 As Integer
        Dim kai As Integer


        Dim member As TaoMember
        Dim membertype As TaoMember

        Dim pt0 As New PointF

        Dim kentype As String = g_MemberProp(TaoMember.TANPO).loadname

        Dim losd2 As String

        Dim i As Integer
        For i = 0 To 2
            Select Case i
                Case 0
                    yane = g_yane
                    yane3 = g_3yane
                    ' Each member type stores rows starting from its own first floor, so the row
                    ' index is the floor number minus FirstKai. For example, with kaino 1 and
                    ' FirstKai 2, kai is 0.
                    kai = kaino + 1 - g_MemberProp(TaoMember.YANE).FirstKai
                    member = TaoMember.YANE
                    membertype = TaoMember.YANE3
                Case 1
                    yane = g_yuka
                    yane3 = g_3yuka
                    kai = kaino + 1 - g_MemberProp(TaoMember.YUKA).FirstKai
                    member = TaoMember.YUKA
                    membertype = TaoMember.YUKA3
                Case 2
                    yane = g_balc
                    yane3 = g_3balc
                    kai = kaino + 1 - g_MemberProp(TaoMember.BALC).FirstKai
                    member = TaoMember.BALC
                    membertype = TaoMember.BALC3

            End Select

            Dim j As Integer
            For j = 0 To yane.GetLength(1) - 1
                ' A zero Pos1.X marks the end of the used entries in a row, so scanning stops at
                ' the first empty slot.
                If yane(kai, j).Pos1.X = 0 Then
                    Exit For
                End If
                v2 = yane(kai, j).B
                If v2 > 0 Then
                    ' losd2 is only passed on in the YANE case. The polygon branch below uses "(m"
                    ' + B + ")" to mark added-load numbers.
                    losd2 = kentype + "(" + v2.ToString + ")"
                    Select Case member
                        Case TaoMember.YUKA
                            Call NedaLoadNoOut(kaino + 1, member, disx, disy)

                        Case TaoMember.BALC
                            Call NedaLoadNoOut(kaino + 1, member, disx, disy)

                        Case TaoMember.YANE
                            Call YaneLoadLinesOut(kaino + 1, member, j, disx, disy, pt0, losd2)

                    End Select
                End If
            Next

            For j = 0 To yane3.GetLength(1) - 1
                ' Polygon rows end at the first entry whose Area is 0.
                If yane3(kai, j).Area = 0 Then
                    Exit For
                End If
                v2 = yane3(kai, j).B
                If v2 > 0 Then
                    losd2 = kentype + "(m" + v2.ToString + ")"
                    pt0.X = yane3(kai, j).Gx
                    pt0.Y = yane3(kai, j).Gy
                    Select Case member
                        Case TaoMember.YUKA
                            Call NedaNoOut(kaino + 1, disx, disy)

                        Case TaoMember.BALC
                            Call NedaNoOut(kaino + 1, disx, disy)

                        Case TaoMember.YANE
                            Call YaneLoadLinesOut(kaino + 1, membertype, j, disx, disy, pt0, losd2)


                    End Select
                End If
            Next
        Next
    End Sub

    ''' <summary>
    ''' Labels the floor and balcony loads for floor kaino, using font size 7 and 2 by 2 arrows. The
    ''' previous arrow size is saved and restored at the end, and the font is popped. A member type
    ''' is skipped when kaino is below its FirstKai.
    ''' </summary>
    Private Sub NedaNoOut(ByVal kaino As Integer, ByVal disx As Single, ByVal disy As Single)
        '床,バルコニーの荷重番号
        Call FontSizePush(7)
        Dim kai As Integer
        Dim loadname As String, loadno As String
        Dim cliping As Boolean

        Dim pt1 As PointF, pt2 As PointF
        Dim clip1 As PointF, clip2 As PointF


        Dim saveH, saveW As Single
        ' saveH holds the arrow width and saveW the arrow height; the restore below writes each
        ' back to the same property it came from.
        saveH = g_print.tao_ArrowWidth
        saveW = g_print.tao_ArrowHeight
        g_print.tao_ArrowWidth = 2
        g_print.tao_ArrowHeight = 2
        Dim kenb As String = "ﾂｲｶ"
        Dim v As Single
        kai = kaino - g_MemberProp(TaoMember.YUKA).FirstKai

        If kai >= 0 Then
            For i As Integer = 0 To g_yuka.GetLength(1) - 1
                If g_yuka(kai, i).Pos1.X = 0 Then
                    Exit For
                End If
                loadname = "Y" + (i + 1).ToString
                v = g_yuka(kai, i).B
                If v > 0 Then
                    ' The suffix is the fixed prefix followed by B in brackets, added only when B
                    ' is positive. For example, the first floor load with B = 3 is labelled "Y1"
                    ' followed by the prefix and 3 in brackets, while B = 0 gives just "Y1".
                    loadno = "(" + kenb & v & ")"
                Else
                    loadno = ""
                End If

                pt1 = g_yuka(kai, i).Pos1
                pt2 = g_yuka(kai, i).Pos2
                ' Only the part of the load line inside m_cliparea is drawn. The arrow and its
                ' label at the midpoint use the clipped ends after they are converted to drawing
                ' coordinates.
                cliping = LineCliping(m_cliparea.pos1, m_cliparea.pos2, pt1, pt2, clip1, clip2)

                If cliping Then
                    DrawOrignScaleChange(clip1, clip2, disx, disy)
                    g_print.TAO_ArrowLine(clip1.X, clip1.Y, clip2.X, clip2.Y, 2)
                    g_print.TAO_String(loadname + loadno, _
                            (clip1.X + clip2.X) / 2, (clip1.Y + clip2.Y) / 2, _
                            StringAlignment.Near, StringAlignment.Near, , True)

                End If

            Next

            For i As Integer = 0 To g_3yuka.GetLength(1) - 1
                If g_3yuka(kai, i).Area = 0 Then
                    Exit For
                End If
                loadname = "*Y" + (i + 1).ToString
                v = g_3yuka(kai, i).B
                If v > 0 Then
                    loadno = "(" + kenb & v & ")"
                Else
                    loadno = ""
                End If

                Dim xp As Single = g_3yuka(kai, i).Gx
                Dim yp As Single = g_3yuka(kai, i).Gy

                ' A polygon load is labelled at its centroid (Gx, Gy) only when AreaPoint returns
                ' 0 for that point against the clip area.
                cliping = AreaPoint(m_cliparea.pos1.X, m_cliparea.pos1.Y, m_cliparea.pos2.X, m_cliparea.pos2.Y, xp, yp, True)
                If cliping = 0 Then
                    Dim pc As PointF = DrawOrignScaleChange(New PointF(xp, yp), disx, disy)
                    g_print.TAO_String(loadname + loadno, pc.X, pc.Y, _
                    StringAlignment.Near, StringAlignment.Near, , True)
                End If

            Next

        End If

        kai = kaino - g_MemberProp(TaoMember.BALC).FirstKai

        If kai >= 0 Then
            For i As Integer = 0 To g_balc.GetLength(1) - 1
                If g_balc(kai, i).Pos1.X = 0 Then
                    Exit For
                End If
                loadname = "B" + (i + 1).ToString
                v = g_balc(kai, i).B
                If v > 0 Then
                    loadno = "(" + kenb & v & ")"
                Else
                    loadno = ""
                End If

                pt1 = g_balc(kai, i).Pos1
                pt2 = g_balc(kai, i).Pos2
                cliping = LineCliping(m_cliparea.pos1, m_cliparea.pos2, pt1, pt2, clip1, clip2)
                If cliping Then
                    ' Balcony lines are drawn through ClipLineDraw, whereas floor lines above are
                    ' drawn with an explicit arrow call.
                    Call ClipLineDraw(clip1, clip2, disx, disy)
                    g_print.TAO_String(loadname + loadno, _
                        (clip1.X + clip2.X) / 2, (clip1.Y + clip2.Y) / 2, _
                        StringAlignment.Near, StringAlignment.Near, , True)
                End If
            Next

            For i As Integer = 0 To g_3balc.GetLength(1) - 1
                If g_3balc(kai, i).Area = 0 Then
                    Exit For
                End If
                loadname = "*B" + (i + 1).ToString
                v = g_3balc(kai, i).B
                If v > 0 Then
                    loadno = "(" + kenb & v & ")"
                Else
                    loadno = ""
                End If

                Dim xp As Single = g_3balc(kai, i).Gx
                Dim yp As Single = g_3balc(kai, i).Gy

                cliping = AreaPoint(m_cliparea.pos1.X, m_cliparea.pos1.Y, m_cliparea.pos2.X, m_cliparea.pos2.Y, xp, yp, True)
                If cliping = 0 Then
                    Dim pc As PointF = DrawOrignScaleChange(New PointF(xp, yp), disx, disy)
                    g_print.TAO_String(loadname + loadno, pc.X, pc.Y, _
                    StringAlignment.Near, StringAlignment.Near, , True)
                End If

            Next

        End If

        Call FontSizePop()
        g_print.tao_ArrowWidth = saveH
        g_print.tao_ArrowHeight = saveW


    End Sub

    ''' <summary>
    ''' Labels the loads of one member type on floor kaino that have a positive B. Line loads get a
    ''' label at their midpoint and a clipped arrow; polygon loads, taken from the paired member
    ''' type, get a label at their centroid. The font is pushed to size 7 and popped at the end.
    ''' </summary>
    Private Sub NedaLoadNoOut( _
            ByVal kaino As Integer, _
            ByVal member As TaoMember, _
            ByVal disx As Single, _
            ByVal disy As Single)
        '負担荷重

        Dim kai As Integer = kaino - g_MemberProp(member).FirstKai

        Dim yane(,) As TaoLoadMember = LoadMemberData(member)
        ' Polygon data comes from the member type returned by PareMember, not from member itself.
        Dim pmember As TaoMember = PareMember(member)

        Dim yane3(,) As TaoPolyLoad = PolyMemberData(pmember)


        Dim pt1, pt2, pt3, pt0 As PointF
        Dim intype As Integer

        Dim loadname As String, loadno As String
        Dim v As Single

        Dim kentype As String = g_MemberProp(TaoMember.TANPO).loadname

        Call FontSizePush(7)

        For i As Integer = 0 To yane.GetLength(1) - 1
            pt1 = yane(kai, i).Pos1
            If pt1.X = 0 Then
                Exit For
            End If
            loadname = kentype + (i + 1).ToString

            v = yane(kai, i).B
            If v > 0 Then
                pt2 = yane(kai, i).Pos2

                ' A label reads as the TANPO load name, then the 1-based index, then B in
                ' brackets. For example, index 0 with B = 2 gives name + "1(2)".
                loadno = "(" + CSng(v).ToString + ")"
                pt0.X = (pt1.X + pt2.X) / 2
                pt0.Y = (pt1.Y + pt2.Y) / 2
                intype = AreaPoint( _
                        m_cliparea.pos1, m_cliparea.pos2, pt0)
                If intype = 0 Then
                    pt0 = DrawOrignScaleChange(pt0, disx, disy)
                    g_print.TAO_String(loadname + loadno, _
                        pt0.X, pt0.Y, StringAlignment.Center, StringAlignment.Center, , True)
                End If

                ' pt0 is reused here as the second clipped end point, after the midpoint label has
                ' already been drawn.
                If LineCliping(m_cliparea.pos1, m_cliparea.pos2, _
                        pt1, pt2, pt3, pt0) Then
                    DrawOrignScaleChange(pt3, pt0, disx, disy)

                    g_print.TAO_ArrowLine(pt3.X, pt3.Y, pt0.X, pt0.Y, 2)
                End If
            End If

        Next

        For i As Integer = 0 To yane3.GetLength(1) - 1
            If yane3(kai, i).Area = 0 Then
                Exit For
            End If
            v = yane3(kai, i).B
            If v > 0 Then

                loadno = "(" + CSng(v).ToString + ")"
                ' Polygon labels carry a leading "*", matching the polygon marker described in the
                ' weight legend.
                loadname = "*" + kentype + (i + 1).ToString
                pt0.X = yane3(kai, i).Gx
                pt0.Y = yane3(kai, i).Gy
                intype = AreaPoint( _
                        m_cliparea.pos1, m_cliparea.pos2, pt0)

                If intype = 0 Then
                    pt0 = DrawOrignScaleChange(pt0, disx, disy)
                    g_print.TAO_String(loadname + loadno, _
                        pt0.X, pt0.Y, StringAlignment.Center, StringAlignment.Center, , True)
                End If

            End If
        Next
        Call FontSizePop()

    End Sub


    ''' <summary>
    ''' Prepares the framing axis drawing: it forces the scale to 10, creates a new Clsjikugumi,
    ''' resets the offset and loads its axis list. It also sets the drawing height and X origin from
    ''' the eave height and the module size.
    ''' </summary>
    Private Sub JikugumiOutInit()

        If m_scale <> 10 Then
            m_scale = 10
        End If
        m_clsjiku = New Clsjikugumi
        JikuOffSet = 0

        m_jikudata = m_clsjiku.JikuTooriList
        ' The eave height is calculated only when m_nokihei is still 0. Afterwards the cached
        ' value is reused, so a later change in the data is not picked up until m_nokihei is
        ' reset.
        If m_nokihei = 0 Then
            NokiHeightCalc()
            m_nokihei = g_appdata.g_nokihei
        End If
        ' The eave height is multiplied by the forced scale of 10. For example, m_nokihei 6.5
        ' gives 65.
        Dim gjikuhei As Single = m_nokihei * 10

        m_jikugumizupit = gjikuhei
        ' The X origin is 40 modules. For example, g_module 910 gives 36400.
        m_jikuorgX = g_module * 40
    End Sub

End Module
