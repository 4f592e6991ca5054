' Computes each floor's weight and centre of gravity, then the story shear coefficients and shear
' forces from them, and renders both as fixed-width report text and as a printed table. JisinPCalc
' drives the work. It first calls JisinWeightCalc, which totals each floor through pairs of
' helpers (a *KaiWeight function that scans one level, and a *One function that weighs a single
' item), sums the floors from the top down in LowerKaiWeight, and builds the 1F base total in
' Jisin1FWeightCalc. It then fills m_jisinp with αi, Ai, Ci and Qi for every floor. The accessors
' and JisinPowerPrint only read m_kaiweight and m_jisinp, so they hold meaningful values only
' after JisinPCalc has run, which JisinCalcFlag reports.
Option Compare Text
''' <summary>
''' All inputs come from shared globals (g_appdata, the member arrays, g_height, g_module,
''' g_kaisuu). The instance only caches the results of the last calculation, and each JisinPCalc
''' call rebuilds them completely.
''' </summary>
Public Class Clsjisin
    Implements IDisposable
    ''' <summary>
    ''' One entry of the shear result per floor. alfa is the floor's cumulative weight divided by
    ''' floor 1's cumulative weight; ai and ci are the distribution factor and shear coefficient;
    ''' wei is the floor's own weight; kaiwei is the weight of this floor plus all floors above it;
    ''' qei is kaiwei * ci rounded to an Integer. Index i holds floor i+1, with an extra entry at
    ''' index g_kaisuu when g_phkaisuu is 1.
    ''' </summary>
    Public Structure JisinQe
        Dim alfa As Single
        Dim ai As Single
        Dim ci As Single
        Dim wei As Integer
        Dim kaiwei As Integer
        Dim qei As Integer
    End Structure
    ''' <summary>
    ''' Weight accumulator for one floor. weight, weightgx and weightgy hold the weight and its
    ''' first moments (weight times centroid coordinate) of the items on that floor. kaiweight,
    ''' kaiwgx and kaiwgy hold the same sums over this floor and every floor above it. gx and gy are
    ''' the cumulative centroid. siki collects the report text rows. The moments stay zero when the
    ''' helpers run with gcalc False.
    ''' </summary>
    Public Structure _jisinwei
        Dim weight As Integer
        Dim weightgx As Integer
        Dim weightgy As Integer
        Dim kaiweight As Integer
        Dim kaiwgx As Integer
        Dim kaiwgy As Integer
        Dim gx As Single
        Dim gy As Single
        Dim siki As String
    End Structure
    ''' <summary>
    ''' Floor count used by the weight pass. It is set from g_totalkaisuu in JisinWeightCalc and
    ''' bounds the KaiWeight accessor.
    ''' </summary>
    Private m_kaisuu As Integer
    ''' <summary>
    ''' Per-floor weights; index 0 is floor 1. The array is rebuilt on every JisinWeightCalc call.
    ''' </summary>
    Private m_kaiweight() As _jisinwei
    ''' <summary>
    ''' The floor-1 base total: the lower half of the floor-1 walls plus the cumulative weight of
    ''' floor 1.
    ''' </summary>
    Private m_kiso1fweight As _jisinwei
    Private m_jisinp() As JisinQe
    ''' <summary>
    ''' Stays False until JisinPCalc completes. JisinKaiPower and JisinKaiShear return 0 while it is
    ''' False.
    ''' </summary>
    Private m_jisincalc As Boolean
    Public Sub New()
        m_kaisuu = 0
        ' ReDim to -1 leaves empty arrays that are not Nothing, so Length reads 0 before the first
        ' calculation.
        ReDim m_kaiweight(-1)
        ReDim m_jisinp(-1)
        m_jisincalc = False
    End Sub

    ''' <summary>
    ''' Default property, so indexing an instance directly, obj(i), returns the cumulative X
    ''' centroid of floor i+1. Like the other kaiindex accessors here it takes a 0-based index,
    ''' whereas the kaino-based accessors further down subtract one.
    ''' </summary>
    Default Friend ReadOnly Property KaiJisinGx(kaiindex As Integer) As Single
        Get
            Return m_kaiweight(kaiindex).gx
        End Get
    End Property
    Friend ReadOnly Property KaiJisinGy(kaiindex As Integer) As Single
        Get
            Return m_kaiweight(kaiindex).gy
        End Get
    End Property
    ''' <summary>
    ''' This accessor and the kaiindex accessors after it read m_jisinp by 0-based index. The array
    ''' is empty until JisinPCalc runs, so an index is only valid after that call.
    ''' </summary>
    Friend ReadOnly Property KaiJisinQe(kaiindex As Integer) As Integer
        Get
            Return m_jisinp(kaiindex).qei
        End Get
    End Property
    Friend ReadOnly Property JisinCalcFlag() As Boolean
        Get
            Return m_jisincalc
        End Get
    End Property
    Friend ReadOnly Property KaiJisinAlfa(kaiindex As Integer) As Single
        Get
            Return m_jisinp(kaiindex).alfa
        End Get
    End Property
    Friend ReadOnly Property KaiJisinAi(kaiindex As Integer) As Single
        Get
            Return m_jisinp(kaiindex).ai
        End Get
    End Property
    Friend ReadOnly Property KaiWei(kaiindex As Integer) As Integer
        Get
            Return m_jisinp(kaiindex).wei
        End Get
    End Property
    Friend ReadOnly Property KaiTotalWei(kaiindex As Integer) As Integer
        Get
            Return m_jisinp(kaiindex).kaiwei
        End Get
    End Property

    ''' <summary>
    ''' Recomputes the floor weights, works out the zone factor, Co and the Ai slope from the
    ''' building height, then fills one JisinQe per floor. It always returns 1 and sets m_jisincalc,
    ''' even when the structure type falls outside the handled range.
    ''' </summary>
    Public Function JisinPCalc() As Integer
        ' Runs first so that m_kaiweight reflects the current model before any ratio is taken from
        ' it.
        JisinWeightCalc()
        Dim kaisuu As Integer = g_kaisuu
        ' With a PH the array gets one more slot (index g_kaisuu), which is filled separately
        ' below and excluded from the Ai loop.
        If g_phkaisuu = 1 Then
            ReDim m_jisinp(kaisuu)
        Else
            ReDim m_jisinp(kaisuu - 1)
        End If
        Dim zoneindex As Integer = g_appdata.g_ezoneindex
        Dim zonespecial As Single = 1.0
        ' For ETCZONE the zone value is scaled by the product of the special, building and other
        ' factors. For example 0.9 * 1.25 * 1.0 = 1.125, which turns a g_ezonevalue of 1.0 into
        ' 1.125.
        If zoneindex = EZONE.ETCZONE Then
            zonespecial = g_appdata.g_ezonespecialvalue
            zonespecial *= g_appdata.g_ezonebuildfactor
            zonespecial *= g_appdata.g_ezoneotherfactor
        End If
        Dim zone As Single = g_appdata.g_ezonevalue
        ' A product of exactly 1.0 leaves the zone value untouched; any other product scales it.
        If zonespecial <> 1.0 Then
            zone *= zonespecial
        End If
        ' The nanjyaku factor multiplies in after the zone scaling, so Ci = zone * nanjyakuvalue *
        ' Rt * Ai * Co.
        If g_appdata.g_nanjyaku = 1 Then
            zone *= g_appdata.g_nanjyakuvalue
        End If
        Dim rt As Single = 1.0
        Dim c0 As Single = g_appdata.g_standerdco
        ' When either condition holds, Co is raised to at least 0.3, so a standard value of 0.2
        ' becomes 0.3. JisinPowerHanrei repeats this rule for the printed legend, and the two must
        ' be changed together.
        If g_appdata.g_nejireindex = NejireW.NaloadNejire _
            OrElse g_appdata.g_nanjyaku = 1 Then
            If c0 < 0.3 Then
                c0 = 0.3
            End If
        End If
        ' Must run before g_appdata.g_earthhei is read on the next line.
        Call BuildHeightCalc()
        Dim h As Single = g_appdata.g_earthhei
        ' The period is taken as 0.03 times the height, so h = 9.0 gives t = 0.27, which is then
        ' passed through To45Adust with 3.
        Dim t As Single = 0.03F * h
        t = zenteNix.taovalue.To45Adust(t, 3)
        ' This is the slope used in Ai = 1 + (1/√αi − αi) * 2T/(1+3T). With t = 0.27 it is 0.54 /
        ' 1.81 ≈ 0.298.
        Dim alfak As Single = 2 * t / (1 + 3 * t)
        alfak = zenteNix.taovalue.To45Adust(alfak, 3)  '2014/2/21
        ' Floor 1's cumulative weight is the denominator of every αi. Floor 1 therefore gets α =
        ' 1, and Ai = 1 + (1 − 1) * alfak = 1.
        Dim qe0 As Integer = m_kaiweight(0).kaiweight
        ' The PH entry uses Ci = 1.0 and takes its own cumulative weight as Qi unscaled. It needs
        ' m_kaiweight to have an entry at index g_kaisuu. Its alfa and ai stay 0 because the loop
        ' below stops at kaisuu − 1.
        If g_phkaisuu = 1 Then
            m_jisinp(kaisuu).ci = 1.0
            m_jisinp(kaisuu).qei = m_kaiweight(kaisuu).kaiweight
            m_jisinp(kaisuu).wei = m_kaiweight(kaisuu).kaiweight
            m_jisinp(kaisuu).kaiwei = m_kaiweight(kaisuu).kaiweight
        End If
        Dim alfak1 As Single
        Dim ai As Single
        Dim qei As Integer
        Dim ci As Single
        Select Case g_appdata.g_mixstruct
            ' Only structure types from WOOD through RCRC get coefficients. Any other type leaves
            ' the floor entries at zero.
            Case MIXSTRUCT.WOOD To MIXSTRUCT.RCRC
                For i = 0 To kaisuu - 1
                    qei = m_kaiweight(i).kaiweight
                    ' Example: a floor carrying 60000 of a 120000 floor-1 total gives αi = 0.5.
                    alfak1 = qei / qe0
                    alfak1 = zenteNix.taovalue.To45Adust(alfak1, 3)
                    m_jisinp(i).alfa = alfak1
                    Dim alfak2 As Single = 1 / Math.Sqrt(alfak1)
                    ' Continuing the example, 1/√0.5 ≈ 1.414, and (1.414 − 0.5) * 0.298 ≈ 0.273,
                    ' so Ai ≈ 1.273.
                    ai = 1 + (alfak2 - alfak1) * alfak
                    ai = zenteNix.taovalue.To45Adust(ai, 3)
                    m_jisinp(i).ai = ai
                    ' Example: a zone of 1.0, Rt of 1.0, Ai of 1.273 and Co of 0.2 give Ci ≈
                    ' 0.255.
                    ci = zone * rt * ai * c0
                    ci = zenteNix.taovalue.To45Adust(ci, 3)
                    m_jisinp(i).ci = ci
                    ' The Single product is narrowed to Integer on assignment, which Visual Basic
                    ' rounds to the nearest value with ties to even. For example 50000 * 0.255
                    ' stores 12750. A product beyond the Integer range raises an
                    ' OverflowException.
                    m_jisinp(i).qei = qei * ci
                    m_jisinp(i).wei = m_kaiweight(i).weight
                    m_jisinp(i).kaiwei = m_kaiweight(i).kaiweight
                Next
            Case Else

        End Select
        m_jisincalc = True
        Return 1

    End Function
    ''' <summary>
    ''' Returns the force acting at one level: that level's shear minus the shear of the level
    ''' above. For example, Q = 12000 at index 0 and 7000 at index 1 gives 5000 for index 0. The
    ''' last index, including the PH slot, returns its own shear.
    ''' </summary>
    Friend ReadOnly Property JisinKaiPower(kaiindex As Integer) As Integer
        Get
            If m_jisincalc = False Then
                Return 0
            End If
            Dim kaiqei As Integer = m_jisinp(kaiindex).qei
            If kaiindex < m_jisinp.Length - 1 Then
                kaiqei = kaiqei - m_jisinp(kaiindex + 1).qei
            End If
            Return kaiqei
        End Get
    End Property
    ''' <summary>
    ''' Takes a 1-based floor number, unlike the kaiindex accessors, so kaino 1 reads m_jisinp(0).
    ''' </summary>
    Friend ReadOnly Property JisinKaiCi(kaino As Integer) As Single
        Get
            Return m_jisinp(kaino - 1).ci
        End Get
    End Property
    ''' <summary>
    ''' Returns the stored shear divided by 1000. The table prints Qi in N, so this value is in kN.
    ''' </summary>
    Friend ReadOnly Property JisinKaiShear(kaiindex As Integer) As Single
        Get
            If m_jisincalc = False Then
                Return 0.0
            End If
            Dim c As Single = m_jisinp(kaiindex).qei / 1000.0
            Return c
        End Get
    End Property
    ''' <summary>
    ''' Prints the title at the current print Y, then the legend indented by 10, then the table.
    ''' Each TAO_String call returns the next Y, which feeds the following call. The final Y plus 5
    ''' is stored in tao_CurrentY and returned so that callers can continue below it.
    ''' </summary>
    Friend Function JisinPowerPrint(Optional title As String = "") As Single
        If title = "" Then
            title = "地震層せん断力係数の算定"
        End If
        Dim h As Single = g_print.tao_CurrentY
        h = g_print.TAO_String(title, 0, h, 0)
        Dim jisinhanrei As String = JisinPowerHanrei()
        h = g_print.TAO_String(jisinhanrei, 10, h + 2, 0)
        h = JisinPowerTable(h + 5)

        h = h + 5
        g_print.tao_CurrentY = h
        Return h
    End Function
    ''' <summary>
    ''' Builds the legend text that states the inputs and formulas used by JisinPCalc. Every line
    ''' ends with CrLf so that TAO_String prints them as separate lines.
    ''' </summary>
    Private Function JisinPowerHanrei() As String
        Dim jp As String = ""
        Dim H As Single = g_appdata.g_earthhei
        Dim t As Single = 0.03F * H
        ' The ETCZONE branch lists the special zone value, the building factor and, when a comment
        ' is set, the other factor. These are the three values that JisinPCalc multiplies
        ' together.
        If g_appdata.g_ezoneindex = EZONE.ETCZONE Then
            jp += "地域名称　　　　　　　　　　　　" + g_appdata.g_ezonespecialname + ControlChars.CrLf
            jp += "地震地域係数　　　　　　　　　　Zs = " + g_appdata.g_ezonespecialvalue.ToString("0.000")
            jp += "(" + g_appdata.g_ezonespecialname + ")" + ControlChars.CrLf
            jp += "建物用途係数　　　　　　　　　　 I = " + g_appdata.g_ezonebuildfactor.ToString("0.000")
            jp += "(" + g_appdata.g_ezonecomment + ")" + ControlChars.CrLf
            ' The extra factor line appears only when a comment text exists, but the factor itself
            ' is multiplied in JisinPCalc either way.
            If g_appdata.g_ezonecomment <> "" Then
                jp += "　　" + g_appdata.g_ezonecomment + " = "
                jp += g_appdata.g_ezoneotherfactor.ToString("0.000")
                jp += ControlChars.CrLf
            End If
            If g_appdata.g_nanjyaku = 1 Then
                jp += "地盤名称　　　　　　　　　　　　" + g_appdata.g_nanjyakuname + ControlChars.CrLf
                jp += "割増係数　　　　　　　　　　　　 F = " + g_appdata.g_nanjyakuvalue.ToString("0.00") + ControlChars.CrLf
            End If
        Else
            jp += "地域名称　　　　　　　　　　　　" + g_appdata.g_ezonename + ControlChars.CrLf
            jp += "地震地域係数　　　　　　　　　　 Z = " + g_appdata.g_ezonevalue.ToString("0.00") + ControlChars.CrLf
            If g_appdata.g_nanjyaku = 1 Then
                jp += "地盤名称　　　　　　　　　　　　" + g_appdata.g_nanjyakuname + ControlChars.CrLf
                jp += "割増係数　　　　　　　　　　　　 F = " + g_appdata.g_nanjyakuvalue.ToString("0.00") + ControlChars.CrLf
            End If
        End If
        ' This mirrors the Co clamp in JisinPCalc, so that the printed Co matches the value used
        ' in the calculation.
        Dim co As Single = g_appdata.g_standerdco
        If g_appdata.g_nejireindex = NejireW.NaloadNejire _
            OrElse g_appdata.g_nanjyaku = 1 Then
            If co < 0.3 Then
                co = 0.3
            End If
        End If

        jp += "振動特性係数　　　　　　　　　　Rt = 1.0" + ControlChars.CrLf
        jp += "標準せん断力係数　　　　　　　　Co = " + co.ToString("0.00") + ControlChars.CrLf
        jp += "地震力算定高さ　　　　　　　　　 H = " + H.ToString("0.000") + ControlChars.CrLf
        jp += "建物の固有周期　　　　　　　　　 T = 0.03 * " + H.ToString("0.000") + " = " + t.ToString("0.000") + " sec" + ControlChars.CrLf
        jp += "地震層せん断力係数の分布係数　　Ai = 1 + ( 1/SQR(αi) - αi ) * 2 * T / ( 1 + 3 * T )" + ControlChars.CrLf
        ' The printed Ci formula is chosen to match the factors applied. In the ETCZONE branch it
        ' does not add F, even when nanjyaku is 1.
        If g_appdata.g_ezoneindex = EZONE.ETCZONE Then
            jp += "地震層せん断力係数　　　　　　　Ci = Zs * I * Rt * Ai * Co" + ControlChars.CrLf
        Else
            If g_appdata.g_nanjyaku = 0 Then
                jp += "地震層せん断力係数　　　　　　　Ci = Z * Rt * Ai * Co" + ControlChars.CrLf
            Else
                jp += "地震層せん断力係数　　　　　　　Ci = Z * Rt * Ai * F * Co" + ControlChars.CrLf
            End If
        End If
        jp += "地震層せん断力　　　　　　　　　Qi = ΣWi * Ci" + ControlChars.CrLf
        Return jp
    End Function
    ''' <summary>
    ''' Draws a grid with one header row and one row per floor (plus PH), fills the column headings
    ''' and values from m_jisinp, and returns the Y below the grid plus 5.
    ''' </summary>
    Private Function JisinPowerTable(pos As Single) As Single
        Dim reccnt As Integer
        Dim basewidth As Single = 8

        reccnt = g_kaisuu
        If g_phkaisuu = 1 Then
            reccnt = reccnt + 1
        End If
        Dim endpos As Single
        ' Each row is 8 high. If the whole table would pass the printable height, the page is
        ' ended first and drawing restarts at Y = 2. For example, pos = 200 with 4 rows needs 232.
        endpos = pos + reccnt * basewidth
        If endpos > g_print.tao_PrintableHeight Then
            g_print.TAO_EndPage(0)
            endpos = 2
        Else
            endpos = pos
        End If
        endpos = g_print.TAO_String("地震力算定表", 10, endpos, 0)
        endpos = endpos + 1
        ' These are the X positions of the 8 vertical borders, which bound the 7 columns: floor,
        ' wi, Σwi, αi, Ai, Ci and Qi.
        Dim ptable() As Single = {10, 20, 40, 60, 90, 110, 130, 170}
        Dim ypos1 As Single = endpos
        g_print.tao_PenWidth = 0.1
        Dim xpos As Single
        Dim xpos2 As Single = ptable(ptable.Length - 1)
        ' The loop draws reccnt + 1 horizontal lines and the line after it draws one more.
        ' Together they enclose the header row plus reccnt data rows.
        For i = 0 To reccnt
            g_print.TAO_Line(10, ypos1, xpos2, ypos1, CType(-1, TAO_PRINT.TAOPrint.taoPenMode), CType(9, TAO_PRINT.TAOPrint.taoLineStyle))
            ypos1 = ypos1 + basewidth
        Next
        g_print.TAO_Line(10, ypos1, xpos2, ypos1, CType(-1, TAO_PRINT.TAOPrint.taoPenMode), CType(9, TAO_PRINT.TAOPrint.taoLineStyle))
        For i As Integer = 0 To ptable.Length - 1
            xpos = ptable(i)
            g_print.TAO_Line(xpos, endpos, xpos, ypos1, CType(-1, TAO_PRINT.TAOPrint.taoPenMode), CType(9, TAO_PRINT.TAOPrint.taoLineStyle))
        Next
        ' Each heading is centred between two adjacent borders. For example the floor column sits
        ' at (10 + 20) / 2 = 15.
        xpos = ptable(0) + ptable(1)
        xpos = xpos / 2
        endpos = endpos + basewidth / 2
        g_print.TAO_String("階", xpos, endpos, System.Drawing.StringAlignment.Center,
                           System.Drawing.StringAlignment.Center, 0, False)
        xpos = ptable(1) + ptable(2)
        xpos = xpos / 2
        g_print.TAO_String("各階 wi(N)", xpos, endpos, System.Drawing.StringAlignment.Center,
                           System.Drawing.StringAlignment.Center, 0, False)
        xpos = ptable(2) + ptable(3)
        xpos = xpos / 2
        g_print.TAO_String("階 Σwi(N)", xpos, endpos, System.Drawing.StringAlignment.Center,
                           System.Drawing.StringAlignment.Center, 0, False)
        xpos = ptable(3) + ptable(4)
        xpos = xpos / 2
        g_print.TAO_String("αi(Σwi/1FΣWi)", xpos, endpos, System.Drawing.StringAlignment.Center,
                           System.Drawing.StringAlignment.Center, 0, False)
        xpos = ptable(4) + ptable(5)
        xpos = xpos / 2
        g_print.TAO_String("Ai", xpos, endpos, System.Drawing.StringAlignment.Center,
                           System.Drawing.StringAlignment.Center, 0, False)
        xpos = ptable(5) + ptable(6)
        xpos = xpos / 2
        g_print.TAO_String("Ci", xpos, endpos, System.Drawing.StringAlignment.Center,
                           System.Drawing.StringAlignment.Center, 0, False)
        ' Qi has no closing border of its own inside the table width, so its heading is placed 25
        ' to the right of the Ci centre ((110 + 130) / 2 + 25 = 145) and left-aligned there.
        xpos = xpos + 25
        g_print.TAO_String("Qi(N)", xpos, endpos, System.Drawing.StringAlignment.Near,
                       System.Drawing.StringAlignment.Center, 0, False)

        endpos = endpos + basewidth

        Dim ypos, ypos2 As Single
        Dim alfak1 As Single
        ypos = endpos
        xpos = ptable(0) + ptable(1)
        xpos = xpos / 2
        ' The PH row is printed first, at the top. Its α and Ai cells are left blank, and its Ci
        ' is the literal 1.000, matching the ci = 1.0 that JisinPCalc stores.
        If g_phkaisuu = 1 Then
            g_print.TAO_String("PH", xpos, ypos, System.Drawing.StringAlignment.Center,
               System.Drawing.StringAlignment.Center, 0, False)
            ' Here reccnt is g_kaisuu + 1, so this reads index g_kaisuu, the same entry JisinPCalc
            ' used for the PH slot.
            Dim wei As Integer = m_kaiweight(reccnt - 1).kaiweight
            xpos = ptable(2) - 5
            g_print.TAO_String(wei.ToString(), xpos, ypos, System.Drawing.StringAlignment.Far,
                               System.Drawing.StringAlignment.Center, 0, False)
            xpos = ptable(3) - 5
            g_print.TAO_String(wei.ToString(), xpos, ypos, System.Drawing.StringAlignment.Far,
                                   System.Drawing.StringAlignment.Center, 0, False)
            xpos = ptable(6) - 5
            g_print.TAO_String("1.000", xpos, ypos, System.Drawing.StringAlignment.Far,
                                   System.Drawing.StringAlignment.Center, 0, False)
            xpos = ptable(6) + 15
            g_print.TAO_String(wei.ToString(), xpos, ypos, System.Drawing.StringAlignment.Far,
                                   System.Drawing.StringAlignment.Center, 0, False)
            ypos = ypos + basewidth
            ' Dropping reccnt by one makes the floor loop below start at g_kaisuu, not at the PH
            ' slot.
            reccnt = reccnt - 1
        End If
        ' Floors are printed from the highest down to floor 1, with each row reading m_jisinp(i −
        ' 1). Values are right-aligned 5 units left of their column's right border.
        For i As Integer = reccnt To 1 Step -1
            ypos2 = ypos + basewidth
            xpos = ptable(0) + ptable(1)
            xpos = xpos / 2
            g_print.TAO_String(i.ToString(), xpos, ypos, System.Drawing.StringAlignment.Center,
               System.Drawing.StringAlignment.Center, 0, False)
            xpos = ptable(2) - 5
            Dim wei As Integer = m_jisinp(i - 1).wei
            g_print.TAO_String(wei.ToString(), xpos, ypos, System.Drawing.StringAlignment.Far,
                               System.Drawing.StringAlignment.Center, 0, False)
            xpos = ptable(3) - 5
            wei = m_jisinp(i - 1).kaiwei
            g_print.TAO_String(wei.ToString(), xpos, ypos, System.Drawing.StringAlignment.Far,
                                   System.Drawing.StringAlignment.Center, 0, False)
            xpos = ptable(4) - 5
            alfak1 = m_jisinp(i - 1).alfa
            g_print.TAO_String(alfak1.ToString("0.000"), xpos, ypos, System.Drawing.StringAlignment.Far,
                                   System.Drawing.StringAlignment.Center, 0, False)
            xpos = ptable(5) - 5
            alfak1 = m_jisinp(i - 1).ai
            g_print.TAO_String(alfak1.ToString("0.000"), xpos, ypos, System.Drawing.StringAlignment.Far,
                                   System.Drawing.StringAlignment.Center, 0, False)
            xpos = ptable(6) - 5
            alfak1 = m_jisinp(i - 1).ci
            g_print.TAO_String(alfak1.ToString("0.000"), xpos, ypos, System.Drawing.StringAlignment.Far,
                                   System.Drawing.StringAlignment.Center, 0, False)
            xpos = ptable(6) + 15
            wei = m_jisinp(i - 1).qei
            g_print.TAO_String(wei.ToString(), xpos, ypos, System.Drawing.StringAlignment.Far,
                                   System.Drawing.StringAlignment.Center, 0, False)
            ypos = ypos2
        Next
        ' The grid's bottom line, not the last text row, sets the returned position.
        ypos1 = ypos1 + 5
        g_print.tao_CurrentY = ypos1
        Return ypos1
    End Function

    ''' <summary>
    ''' Rebuilds m_kaiweight from the current model. Each floor is weighed with moments (gcalc is
    ''' always True here), then the floors are accumulated from the top down, and then the floor-1
    ''' base total is built, which depends on that accumulation.
    ''' </summary>
    Friend Sub JisinWeightCalc()
        Dim gcalc As Boolean = True
        Dim kaiweight() As _jisinwei
        m_kaisuu = g_totalkaisuu
        ReDim kaiweight(m_kaisuu - 1)
        ReDim m_kaiweight(m_kaisuu - 1)
        For i = m_kaisuu To 1 Step -1
            m_kaiweight(i - 1) = JisinKaiWeightCalc(i, gcalc)
        Next
        LowerKaiWeight(gcalc)
        Call Jisin1FWeightCalc()

    End Sub
    ''' <summary>
    ''' Builds m_kiso1fweight, the floor-1 base total: the lower half of the floor-1 walls plus
    ''' floor 1's cumulative weight from LowerKaiWeight. It also writes its own report block,
    ''' including the centroid divisions. It must run after LowerKaiWeight.
    ''' </summary>
    Friend Sub Jisin1FWeightCalc()

        Dim h As Single = g_height(1)
        Dim valuekaiweight, work As _jisinwei

        work = Nothing
        ' Passing upper = 0 takes each floor-1 wall over the lower half of the story height.
        valuekaiweight = KabeMemberKaiWeight(1, TaoMember.KABE, 0, True)
        If valuekaiweight.weight > 0 Then
            work = WeightAdd(work, valuekaiweight)
        End If
        valuekaiweight = KabeMemberKaiWeight(1, TaoMember.INWALL, 0, True)
        If valuekaiweight.weight > 0 Then
            work = WeightAdd(work, valuekaiweight)
        End If
        Dim mtext2 As String = zenteNix.taostring.RepeatString("-", 105)
        Dim msiki As String
        msiki = "基礎用重量" + ControlChars.CrLf
        msiki += ControlChars.CrLf + "　　1階　下部重量" + ControlChars.CrLf
        msiki += ControlChars.CrLf + JisinWeightTitle(True) + ControlChars.CrLf
        msiki += work.siki + mtext2 + ControlChars.CrLf
        Dim mtext As String = zenteNix.taostring.RightAdjust(work.weight.ToString, 65)
        mtext += zenteNix.taostring.RightAdjust(work.weightgx.ToString, 20)
        mtext = mtext + zenteNix.taostring.RightAdjust(work.weightgy.ToString, 20) + ControlChars.CrLf
        msiki = msiki + mtext
        ' This reads the cumulative kai* fields, so it depends on LowerKaiWeight having already
        ' filled them.
        valuekaiweight = m_kaiweight(0)
        mtext = zenteNix.taostring.RightAdjust("1F上部", 55)
        mtext += zenteNix.taostring.RightAdjust(valuekaiweight.kaiweight.ToString, 10)
        mtext += zenteNix.taostring.RightAdjust(valuekaiweight.kaiwgx.ToString, 20)
        mtext = mtext + zenteNix.taostring.RightAdjust(valuekaiweight.kaiwgy.ToString, 20) + ControlChars.CrLf
        mtext = mtext + zenteNix.taostring.RepeatString(" ", 49) _
            + zenteNix.taostring.RepeatString("-", 56) + ControlChars.CrLf
        Dim wsum, gxsum, gysum As Integer
        Dim gx, gy As Single

        ' The base total adds weights and moments separately, and only then divides, so that the
        ' centroid is weighted by weight.
        wsum = work.weight + valuekaiweight.kaiweight
        gxsum = work.weightgx + valuekaiweight.kaiwgx
        gysum = work.weightgy + valuekaiweight.kaiwgy
        ' The / operator on two Integers yields a Double, so a wsum of zero gives NaN or infinity
        ' here instead of throwing.
        work.gx = gxsum / wsum
        work.gy = gysum / wsum
        work.weight = wsum
        mtext += zenteNix.taostring.RightAdjust(wsum.ToString(), 65)
        mtext += zenteNix.taostring.RightAdjust(gxsum.ToString(), 20)
        mtext = mtext + zenteNix.taostring.RightAdjust(gysum.ToString(), 20) + ControlChars.CrLf + ControlChars.CrLf
        msiki = msiki + mtext
        gx = gxsum / wsum
        gy = gysum / wsum
        mtext = "gx = " + gxsum.ToString() + " / " + wsum.ToString() + " = "
        mtext += work.gx.ToString("0.000")
        msiki = msiki + zenteNix.taostring.RightAdjust(mtext, 105) + ControlChars.CrLf
        mtext = "gy = " + gysum.ToString() + " / " + wsum.ToString() + " = "
        mtext += work.gy.ToString("0.000")
        msiki = msiki + zenteNix.taostring.RightAdjust(mtext, 105) + ControlChars.CrLf
        work.siki = msiki
        ' The whole accumulated struct is copied. gx, gy and siki are then set again from the same
        ' values.
        m_kiso1fweight = work
        m_kiso1fweight.gx = gx
        m_kiso1fweight.gy = gy
        m_kiso1fweight.siki = msiki
    End Sub
    ''' <summary>
    ''' Takes a 1-based floor number and returns that floor's own weight. Numbers outside 1 to
    ''' m_kaisuu return 0 instead of throwing.
    ''' </summary>
    Friend ReadOnly Property KaiWeight(kai As Integer) As Integer
        Get
            If kai > 0 AndAlso kai <= m_kaisuu Then
                Return m_kaiweight(kai - 1).weight
            End If
            Return 0
        End Get
    End Property
    ''' <summary>
    ''' Fills the kai* totals and the centroid from the top floor down. The top floor's totals equal
    ''' its own weight. Each lower floor then adds the totals of the floor above it. The gcalc flag
    ''' only decides whether a floor's own moment columns appear in the text.
    ''' </summary>
    Private Sub LowerKaiWeight(gcalc As Boolean)
        Dim w1mem, wmem As _jisinwei
        Dim gx, gy As Single
        Dim weight, weightgx, weightgy As Integer

        Dim mtext2 As String = zenteNix.taostring.RepeatString("-", 105)
        Dim msiki As String
        ' The top floor has nothing above it, so its cumulative values are copied straight from
        ' its own weight and moments.
        wmem = m_kaiweight(m_kaisuu - 1)

        weight = wmem.weight
        weightgx = wmem.weightgx
        weightgy = wmem.weightgy
        gx = weightgx / weight
        gy = weightgy / weight
        wmem.kaiweight = weight
        wmem.kaiwgx = weightgx
        wmem.kaiwgy = weightgy
        wmem.gx = gx
        wmem.gy = gy
        msiki = mtext2 + ControlChars.CrLf
        msiki += zenteNix.taostring.RightAdjust(m_kaisuu.ToString + "F", 55)
        msiki += zenteNix.taostring.RightAdjust(weight.ToString(), 10)
        msiki += zenteNix.taostring.RightAdjust(weightgx.ToString(), 20)
        msiki = msiki + zenteNix.taostring.RightAdjust(weightgy.ToString(), 20) _
            + ControlChars.CrLf + ControlChars.CrLf
        Dim work As String = "gx = " + weightgx.ToString() + " / " + weight.ToString() + " = "
        work += gx.ToString("0.000")
        msiki = msiki + zenteNix.taostring.RightAdjust(work, 105) + ControlChars.CrLf
        work = "gy = " + weightgy.ToString() + " / " + weight.ToString() + " = "
        work += gy.ToString("0.000")
        msiki = msiki + zenteNix.taostring.RightAdjust(work, 105) + ControlChars.CrLf
        wmem.siki += msiki
        m_kaiweight(m_kaisuu - 1) = wmem

        ' The loop walks downward so that index i + 1 already holds its totals when it is read.
        ' For example, floors 3, 2 and 1 weighing 30000, 40000 and 50000 give cumulative weights
        ' of 30000, 70000 and 120000.
        For i As Integer = m_kaisuu - 2 To 0 Step -1
            w1mem = m_kaiweight(i + 1)
            wmem = m_kaiweight(i)
            weight = wmem.weight
            weightgx = wmem.weightgx
            weightgy = wmem.weightgy
            msiki = mtext2 + ControlChars.CrLf
            msiki += zenteNix.taostring.RightAdjust((i + 1).ToString + "F", 55)
            msiki += zenteNix.taostring.RightAdjust(weight.ToString(), 10)
            ' Without gcalc, only the weight is printed for the floor's own line. The upper
            ' floor's cumulative moments are still printed and added.
            If gcalc Then
                msiki += zenteNix.taostring.RightAdjust(weightgx.ToString(), 20)
                msiki = msiki + zenteNix.taostring.RightAdjust(weightgy.ToString(), 20) + ControlChars.CrLf
            End If
            work = zenteNix.taostring.RightAdjust((i + 2).ToString + "F", 55)
            work += zenteNix.taostring.RightAdjust(w1mem.kaiweight.ToString(), 10)
            work += zenteNix.taostring.RightAdjust(w1mem.kaiwgx.ToString(), 20)
            work = work + zenteNix.taostring.RightAdjust(w1mem.kaiwgy.ToString(), 20) + ControlChars.CrLf
            work = work + zenteNix.taostring.RepeatString(" ", 53) + zenteNix.taostring.RepeatString("-", 52) + ControlChars.CrLf
            weight = weight + w1mem.kaiweight
            weightgx = weightgx + w1mem.kaiwgx
            weightgy = weightgy + w1mem.kaiwgy
            work += zenteNix.taostring.RightAdjust(weight.ToString(), 65)
            work += zenteNix.taostring.RightAdjust(weightgx.ToString(), 20)
            work = work + zenteNix.taostring.RightAdjust(weightgy.ToString(), 20) + ControlChars.CrLf + ControlChars.CrLf
            msiki += work
            gx = weightgx / weight
            gy = weightgy / weight
            wmem.kaiweight = weight
            wmem.kaiwgx = weightgx
            wmem.kaiwgy = weightgy
            wmem.gx = gx
            wmem.gy = gy
            work = "gx = " + weightgx.ToString() + " / " + weight.ToString() + " = "
            work += gx.ToString("0.000")
            msiki = msiki + zenteNix.taostring.RightAdjust(work, 105) + ControlChars.CrLf
            work = "gy = " + weightgy.ToString() + " / " + weight.ToString() + " = "
            work += gy.ToString("0.000")
            msiki = msiki + zenteNix.taostring.RightAdjust(work, 105) + ControlChars.CrLf
            ' Appends to the item rows already collected in siki by JisinKaiWeightCalc, so the
            ' report shows the items first and then the accumulation.
            wmem.siki += msiki
            m_kaiweight(i) = wmem
        Next
    End Sub
    ''' <summary>
    ''' Takes a 1-based floor number and returns that floor's own weight, not its cumulative weight,
    ''' divided by 1000.
    ''' </summary>
    Friend ReadOnly Property JisinKaiWeight(kaino As Integer) As Single
        Get
            Return m_kaiweight(kaino - 1).weight / 1000.0F
        End Get
    End Property
    ''' <summary>
    ''' Puts the column header in front of the floor's collected rows, so the text lines up with the
    ''' 15- and 10-character columns the helpers produce.
    ''' </summary>
    Friend ReadOnly Property JisinKaiWeightAns(kaino As Integer) As String
        Get
            Dim gcalc As Boolean = True
            Dim msiki As String
            Dim titletxt As String = JisinWeightTitle(gcalc)
            msiki = titletxt + ControlChars.CrLf + m_kaiweight(kaino - 1).siki
            Return msiki
        End Get
    End Property
    ''' <summary>
    ''' This is Nothing until Jisin1FWeightCalc has run at least once.
    ''' </summary>
    Friend ReadOnly Property Jisin1FKaiWeightAns() As String
        Get
            Dim msiki As String = m_kiso1fweight.siki
            Return msiki
        End Get
    End Property
    ''' <summary>
    ''' Takes a 1-based floor number and returns the cumulative centroid, which LowerKaiWeight
    ''' stores in gx and gy.
    ''' </summary>
    Friend ReadOnly Property JisinKaiGx(kaino As Integer) As Single
        Get
            Return m_kaiweight(kaino - 1).gx
        End Get
    End Property
    Friend ReadOnly Property JisinKaiGy(kaino As Integer) As Single
        Get
            Return m_kaiweight(kaino - 1).gy
        End Get
    End Property
    Friend ReadOnly Property Jisin1FWeight() As Integer
        Get
            Return m_kiso1fweight.weight
        End Get
    End Property
    Friend ReadOnly Property Jisin1FWeightGx() As Single
        Get
            Return m_kiso1fweight.gx
        End Get
    End Property
    Friend ReadOnly Property Jisin1FWeightGy() As Single
        Get

            Return m_kiso1fweight.gy
        End Get
    End Property
    ''' <summary>
    ''' Sums everything assigned to story kaino. That covers the roof, floor and balcony items
    ''' (rectangles and polygons), the area loads and the line items, all from level kaino + 1. It
    ''' adds the upper half of story kaino's walls and the lower half of story kaino+1's walls.
    ''' Under APPTW it also adds RC beams at kaino + 1 and half-height RC columns of story kaino.
    ''' Any part weighing 0 or less is left out.
    ''' </summary>
    Private Function JisinKaiWeightCalc(kaino As Integer, gcalc As Boolean) As _jisinwei
        Dim valuekaiweight As _jisinwei
        Dim h As Single
        Dim work As _jisinwei

        work = Nothing
        ' The slab-type members are looked up at kaino + 1, the level at the top of story kaino.
        valuekaiweight = RectMemberKaiWeight(kaino + 1, TaoMember.EYANE, gcalc)
        If valuekaiweight.weight > 0 Then
            work = WeightAdd(work, valuekaiweight)
        End If
        valuekaiweight = PolyMemberKaiWeight(kaino + 1, TaoMember.EYANE3, gcalc)
        If valuekaiweight.weight > 0 Then
            work = WeightAdd(work, valuekaiweight)
        End If
        valuekaiweight = MenLoadKaiWeight(kaino + 1, gcalc)
        If valuekaiweight.weight > 0 Then
            work = WeightAdd(work, valuekaiweight)
        End If
        valuekaiweight = RectMemberKaiWeight(kaino + 1, TaoMember.EYUKA, gcalc)
        If valuekaiweight.weight > 0 Then
            work = WeightAdd(work, valuekaiweight)
        End If
        valuekaiweight = PolyMemberKaiWeight(kaino + 1, TaoMember.EYUKA3, gcalc)
        If valuekaiweight.weight > 0 Then
            work = WeightAdd(work, valuekaiweight)
        End If
        valuekaiweight = RectMemberKaiWeight(kaino + 1, TaoMember.EBALC, gcalc)
        If valuekaiweight.weight > 0 Then
            work = WeightAdd(work, valuekaiweight)
        End If
        valuekaiweight = PolyMemberKaiWeight(kaino + 1, TaoMember.EBALC3, gcalc)
        If valuekaiweight.weight > 0 Then
            work = WeightAdd(work, valuekaiweight)
        End If
        h = g_height(kaino)
        ' Here upper = 1 takes the portion of each wall above mid-height of its own story.
        valuekaiweight = KabeMemberKaiWeight(kaino, TaoMember.KABE, 1, gcalc)
        If valuekaiweight.weight > 0 Then
            work = WeightAdd(work, valuekaiweight)
        End If
        valuekaiweight = KabeMemberKaiWeight(kaino, TaoMember.INWALL, 1, gcalc)
        If valuekaiweight.weight > 0 Then
            work = WeightAdd(work, valuekaiweight)
        End If
        ' The top story has no story above it, so no lower-half walls are added there.
        If kaino < g_totalkaisuu Then
            h = g_height(kaino + 1)
            valuekaiweight = KabeMemberKaiWeight(kaino + 1, TaoMember.KABE, 0, gcalc)
            If valuekaiweight.weight > 0 Then
                work = WeightAdd(work, valuekaiweight)
            End If
            valuekaiweight = KabeMemberKaiWeight(kaino + 1, TaoMember.INWALL, 0, gcalc)
            If valuekaiweight.weight > 0 Then
                work = WeightAdd(work, valuekaiweight)
            End If
        End If
        valuekaiweight = LineMemberKaiWeight(kaino + 1, TaoMember.TESURI, gcalc)
        If valuekaiweight.weight > 0 Then
            work = WeightAdd(work, valuekaiweight)
        End If
        valuekaiweight = LineMemberKaiWeight(kaino + 1, TaoMember.TUMAKABE, gcalc)
        If valuekaiweight.weight > 0 Then
            work = WeightAdd(work, valuekaiweight)
        End If
        valuekaiweight = LineMemberKaiWeight(kaino + 1, TaoMember.WLOAD, gcalc)
        If valuekaiweight.weight > 0 Then
            work = WeightAdd(work, valuekaiweight)
        End If
        valuekaiweight = PLoadKaiWeight(kaino + 1, gcalc)
        If valuekaiweight.weight > 0 Then
            work = WeightAdd(work, valuekaiweight)
        End If
        ' RC beams and RC columns count only for the APPTW application type.
        If g_apptype = APPTYPE.APPTW Then
            valuekaiweight = LineMemberKaiWeight(kaino + 1, TaoMember.RCHARI, gcalc)
            If valuekaiweight.weight > 0 Then
                work = WeightAdd(work, valuekaiweight)
            End If
            valuekaiweight = RCHasiraKaiWeight(kaino, gcalc)
            If valuekaiweight.weight > 0 Then
                work = WeightAdd(work, valuekaiweight)
            End If
        End If
        Return work
    End Function
    ''' <summary>
    ''' Adds the weight and the two moments and appends the report text. The struct arrives by
    ''' value, so the caller must use the returned copy.
    ''' </summary>
    Private Function WeightAdd(kaiwei As _jisinwei, jw As _jisinwei) As _jisinwei
        kaiwei.weight += jw.weight
        kaiwei.weightgx += jw.weightgx
        kaiwei.weightgy += jw.weightgy
        kaiwei.siki += jw.siki
        Return kaiwei
    End Function

    ''' <summary>
    ''' Weighs every rectangle of one member type on one level. The row is kaino − FirstKai, which
    ''' must lie inside the first dimension of the member array. The scan stops at the first entry
    ''' whose Pos1.X is 0, which marks the end of the list. Items weighing 0 are kept out of both
    ''' the totals and the text.
    ''' </summary>
    Private Function RectMemberKaiWeight(kaino As Integer, member As TaoMember, gcalc As Boolean) As _jisinwei
        Dim mrec(,) As TaoRectMember = RectMemberData(member)

        Dim acrec As Integer = kaino - g_MemberProp(member).FirstKai
        Dim rtn As _jisinwei
        Dim kaiwei, kaiweightgx, kaiweightgy As Integer
        Dim tsiki As String = ""

        For i = 0 To mrec.GetLength(1) - 1
            If mrec(acrec, i).Pos1.X = 0 Then
                Exit For
            End If
            rtn = RectMemberOne(member, mrec(acrec, i), i + 1, gcalc)
            If rtn.weight > 0 Then
                kaiwei += rtn.weight
                kaiweightgx += rtn.weightgx
                kaiweightgy += rtn.weightgy
                tsiki += rtn.siki + ControlChars.CrLf
            End If
        Next
        rtn = New _jisinwei
        rtn.weight = kaiwei
        rtn.weightgx = kaiweightgx
        rtn.weightgy = kaiweightgy
        rtn.siki = tsiki
        Return rtn
    End Function

    ''' <summary>
    ''' Weighs one rectangle as length × width × unit weight, with the centroid at its centre.
    ''' UnitWeight maps the item's code A to a weight. A result of 0 returns an empty struct, which
    ''' the caller skips.
    ''' </summary>
    Private Function RectMemberOne(member As TaoMember, mem As TaoRectMember, index As Integer, gcalc As Boolean) As _jisinwei
        Dim rtn As _jisinwei
        Dim msiki As String
        rtn = Nothing
        Dim unit As Integer = CInt(mem.A)
        Dim lunit As Integer = UnitWeight(member, unit, 4)
        If lunit = 0 Then
            Return rtn
        End If
        Dim lname As String = g_MemberProp(member).loadname
        Dim mtext As String
        Dim vtext As String = zenteNix.taostring.RepeatString(" ", 10)
        Dim len As Single
        Dim wid As Single
        Dim wei As Integer
        Dim gy, gx As Single
        Dim gyi, gxi As Integer
        ' Both coordinates are shifted by the same 3 * g_module offset, so centroids are measured
        ' from that origin.
        Dim fposx As Single = 3 * g_module
        len = mem.Pos2.X - mem.Pos1.X
        wid = mem.Pos2.Y - mem.Pos1.Y
        ' Example: Pos1 (3, 1) and Pos2 (7, 4) with a unit weight of 600 give 4 × 3 × 600 = 7200.
        ' With g_module = 0.91, gx = 3 + 2 − 2.73 = 2.27.
        wei = len * wid * lunit
        gx = mem.Pos1.X + len / 2 - fposx
        gy = mem.Pos1.Y + wid / 2 - fposx
        mtext = lname + "(" + index.ToString + ")"
        msiki = zenteNix.taostring.LeftAdjust(mtext, 15)
        msiki += zenteNix.taostring.RightAdjust(lunit.ToString("0"), 10)
        msiki = msiki + zenteNix.taostring.RightAdjust(len.ToString("0.000"), 10)
        msiki = msiki + zenteNix.taostring.RightAdjust(wid.ToString("0.000"), 10)
        msiki = msiki + vtext
        msiki = msiki + zenteNix.taostring.RightAdjust(wei.ToString("0"), 10)
        ' The moments are stored only with gcalc. Otherwise they stay 0, and the weight alone goes
        ' into the totals.
        If gcalc Then
            msiki = msiki + zenteNix.taostring.RightAdjust(gx.ToString("0.000"), 10)
            gxi = wei * gx
            rtn.weightgx = gxi
            msiki = msiki + zenteNix.taostring.RightAdjust(gxi.ToString("0"), 10)
            msiki = msiki + zenteNix.taostring.RightAdjust(gy.ToString("0.000"), 10)
            gyi = wei * gy
            rtn.weightgy = gyi
            msiki = msiki + zenteNix.taostring.RightAdjust(gyi.ToString("0"), 10)
        End If
        rtn.weight = wei
        rtn.siki = msiki
        Return rtn
    End Function

    ''' <summary>
    ''' Weighs the area loads attached to the roof, floor and balcony lists at one level. Each list
    ''' has a rectangle array and a polygon array. The early return skips all of this when
    ''' g_appdata.g_memload is empty.
    ''' </summary>
    Private Function MenLoadKaiWeight(kaino As Integer, gcalc As Boolean) As _jisinwei
        Dim menload(,) As TaoLoadMember
        Dim menload3(,) As TaoPolyLoad
        Dim lunit As Integer

        Dim rtn As _jisinwei
        rtn = Nothing

        If g_appdata.g_memload.Count = 0 Then
            Return rtn
        End If
        menload = New TaoLoadMember(-1, -1) {}
        menload3 = New TaoPolyLoad(-1, -1) {}

        Dim kaigyi, kaigxi, kaiwei As Integer
        Dim tsiki As String = ""
        Dim dlen As Integer
        Dim acrec As Integer
        Dim rtn2 As _jisinwei
        Dim member As TaoMember

        ' Each pass switches to one member family and computes its own row index from that
        ' family's FirstKai.
        For loopindex = 0 To 2
            Select Case loopindex
                Case 0
                    menload = g_yane
                    menload3 = g_3yane
                    acrec = kaino - g_MemberProp(TaoMember.YANE).FirstKai
                    member = TaoMember.YANE
                Case 1
                    menload = g_yuka
                    menload3 = g_3yuka
                    acrec = kaino - g_MemberProp(TaoMember.YUKA).FirstKai
                    member = TaoMember.YUKA
                Case 2
                    menload = g_balc
                    menload3 = g_3balc
                    acrec = kaino - g_MemberProp(TaoMember.BALC).FirstKai
                    member = TaoMember.BALC
            End Select
            For i = 0 To menload.GetLength(1) - 1
                If menload(acrec, i).Pos1.X = 0 Then
                    Exit For
                End If
                ' An item's B value picks the load unit weight through UnitWeightAddLoad. Items
                ' with a B of 0 or less carry no load and are passed over.
                dlen = menload(acrec, i).B
                If dlen > 0 Then
                    lunit = taodatacheck.UnitWeightAddLoad(dlen, 4)
                    rtn = MenLoadWeight(lunit, dlen, menload(acrec, i), gcalc)
                    If rtn.weight > 0 Then
                        kaiwei += rtn.weight
                        kaigxi += rtn.weightgx
                        kaigyi += rtn.weightgy
                        tsiki += rtn.siki + ControlChars.CrLf
                    End If
                End If
            Next
            ' Polygon lists end at the first entry whose Area is 0, not at a zero X position.
            For i = 0 To menload3.GetLength(1) - 1
                If menload3(acrec, i).Area = 0 Then
                    Exit For
                End If
                dlen = menload3(acrec, i).B
                If dlen > 0 Then
                    lunit = taodatacheck.UnitWeightAddLoad(dlen, 4)
                    rtn = MenLoadWeight(lunit, dlen, menload3(acrec, i), gcalc)
                    If rtn.weight > 0 Then
                        kaiwei += rtn.weight
                        kaigxi += rtn.weightgx
                        kaigyi += rtn.weightgy
                        tsiki += rtn.siki + ControlChars.CrLf
                    End If
                End If
            Next
        Next
        rtn2 = New _jisinwei
        rtn2.weight = kaiwei
        rtn2.weightgx = kaigxi
        rtn2.weightgy = kaigyi
        rtn2.siki = tsiki

        Return rtn2
    End Function
    ''' <summary>
    ''' Same rectangle rule as RectMemberOne, but with the unit weight supplied by the caller. The
    ''' label number is the B value passed as no, not the item's position in the list.
    ''' </summary>
    Private Function MenLoadWeight(unit As Integer, no As Integer, mem As TaoLoadMember, gcalc As Boolean) As _jisinwei
        Dim rtn As _jisinwei
        Dim msiki As String
        rtn = Nothing
        If unit = 0 Then
            Return rtn
        End If
        Dim lname As String = g_MemberProp(TaoMember.MENLOAD).loadname
        Dim mtext As String
        Dim vtext As String = zenteNix.taostring.RepeatString(" ", 10)
        Dim len As Single
        Dim wid As Single
        Dim wei As Integer
        Dim gy, gx As Single
        Dim gyi, gxi As Integer
        Dim fposx As Single = 3 * g_module
        len = mem.Pos2.X - mem.Pos1.X
        wid = mem.Pos2.Y - mem.Pos1.Y
        wei = len * wid * unit
        gx = mem.Pos1.X + len / 2 - fposx
        gy = mem.Pos1.Y + wid / 2 - fposx
        mtext = lname + "(" + no.ToString + ")"
        msiki = zenteNix.taostring.LeftAdjust(mtext, 15)
        msiki += zenteNix.taostring.RightAdjust(unit.ToString("0"), 10)

        msiki = msiki + zenteNix.taostring.RightAdjust(len.ToString("0.000"), 10)
        msiki = msiki + zenteNix.taostring.RightAdjust(wid.ToString("0.000"), 10)
        msiki = msiki + vtext
        msiki = msiki + zenteNix.taostring.RightAdjust(wei.ToString("0"), 10)
        If gcalc Then
            msiki = msiki + zenteNix.taostring.RightAdjust(gx.ToString("0.000"), 10)
            gxi = wei * gx
            rtn.weightgx = gxi
            msiki = msiki + zenteNix.taostring.RightAdjust(gxi.ToString("0"), 10)
            msiki = msiki + zenteNix.taostring.RightAdjust(gy.ToString("0.000"), 10)
            gyi = wei * gy
            rtn.weightgy = gyi
            msiki = msiki + zenteNix.taostring.RightAdjust(gyi.ToString("0"), 10)
        End If
        rtn.weight = wei
        rtn.siki = msiki
        Return rtn

    End Function
    ''' <summary>
    ''' Weighs a polygon load as area × unit weight.
    ''' </summary>
    Private Function MenLoadWeight(unit As Integer, no As Integer, mem As TaoPolyLoad, gcalc As Boolean) As _jisinwei
        Dim rtn As _jisinwei
        Dim msiki As String
        rtn = Nothing
        If unit = 0 Then
            Return rtn
        End If
        Dim lname As String = g_MemberProp(TaoMember.MENLOAD).loadname
        Dim mtext As String
        Dim vtext As String = zenteNix.taostring.RepeatString(" ", 20)
        Dim area As Single = mem.Area
        ' The stored Gx and Gy are used as they are, and the 3 * g_module shift used for
        ' rectangles is not applied. The blank block is 20 wide because a polygon has no length or
        ' height columns.
        Dim gx As Single = mem.Gx
        Dim gy As Single = mem.Gy
        Dim wei As Integer = area * unit
        Dim gxi, gyi As Integer
        Dim fpos As Single = 3 * g_module
        mtext = lname + "(" + no.ToString + ")"
        msiki = zenteNix.taostring.LeftAdjust(mtext, 15)
        msiki += zenteNix.taostring.RightAdjust(unit.ToString("0"), 10)
        msiki = msiki + zenteNix.taostring.RightAdjust(area.ToString("0.000"), 10)
        msiki = msiki + vtext
        msiki = msiki + zenteNix.taostring.RightAdjust(wei.ToString("0"), 10)
        If gcalc Then
            msiki = msiki + zenteNix.taostring.RightAdjust(gx.ToString("0.000"), 10)
            gxi = wei * gx
            rtn.weightgx = gxi
            msiki = msiki + zenteNix.taostring.RightAdjust(gxi.ToString("0"), 10)
            msiki = msiki + zenteNix.taostring.RightAdjust(gy.ToString("0.000"), 10)
            gyi = wei * gy
            rtn.weightgy = gyi
            msiki = msiki + zenteNix.taostring.RightAdjust(gyi.ToString("0"), 10)
        End If
        rtn.weight = wei
        rtn.siki = msiki
        Return rtn
    End Function

    ''' <summary>
    ''' Builds the header row that matches the item rows: a 15-character name column and five
    ''' 10-character columns, plus four moment columns when gcalc is set.
    ''' </summary>
    Private Function JisinWeightTitle(gcalc As Boolean) As String
        Dim msiki As String

        msiki = zenteNix.taostring.LeftAdjust("荷重", 15)
        Dim htext() As String = {"単位重量", "巾(長さ)", "高さ1", "高さ2", "重量(w)"}
        For i = 0 To htext.Length - 1
            msiki += zenteNix.taostring.RightAdjust(htext(i), 10)
        Next
        If gcalc Then
            Dim htext2() As String = {"重心X(gx)", "w * gx", "重心Y(gy)", "w * gy"}
            For i As Integer = 0 To htext2.Length - 1
                msiki += zenteNix.taostring.RightAdjust(htext2(i), 10)
            Next
        End If
        msiki += ControlChars.CrLf
        Return msiki

    End Function
    ''' <summary>
    ''' Same level scan as RectMemberKaiWeight, for wall members. It passes kaino and upper through,
    ''' so each wall is cut to the upper or lower half of its story.
    ''' </summary>
    Private Function KabeMemberKaiWeight(kaino As Integer, member As TaoMember, upper As Integer, gcalc As Boolean) As _jisinwei
        Dim menkabe(,) As TaoLoadMember = LoadMemberData(member)
        Dim acrec As Integer = kaino - g_MemberProp(member).FirstKai
        Dim rtn As _jisinwei
        Dim kaiwei, kaiweightgx, kaiweightgy As Integer
        Dim tsiki As String = ""

        For i = 0 To menkabe.GetLength(1) - 1
            If menkabe(acrec, i).Pos1.X = 0 Then
                Exit For
            End If
            rtn = KabeMemberOne(member, menkabe(acrec, i), i + 1, kaino, upper, gcalc)
            If rtn.weight > 0 Then
                kaiwei += rtn.weight
                kaiweightgx += rtn.weightgx
                kaiweightgy += rtn.weightgy
                tsiki += rtn.siki + ControlChars.CrLf
            End If
        Next
        rtn = New _jisinwei
        rtn.weight = kaiwei
        rtn.weightgx = kaiweightgx
        rtn.weightgy = kaiweightgy
        rtn.siki = tsiki
        Return rtn
    End Function
    ''' <summary>
    ''' Unlike the rectangle and wall scans, a level outside the member array returns an empty
    ''' result here, so stories without line items add nothing.
    ''' </summary>
    Private Function LineMemberKaiWeight(kaino As Integer, member As TaoMember, gcalc As Boolean) As _jisinwei
        Dim mline(,) As TaoLoadMember = LoadMemberData(member)
        Dim acline As Integer = kaino - g_MemberProp(member).FirstKai
        Dim rtn As _jisinwei
        Dim kaiwei, kaiweightgx, kaiweightgy As Integer
        Dim tsiki As String = ""

        rtn = Nothing
        If acline < 0 OrElse acline > mline.GetLength(0) - 1 Then
            Return rtn
        End If
        For i = 0 To mline.GetLength(1) - 1
            If mline(acline, i).Pos1.X = 0 Then
                Exit For
            End If
            rtn = LineMemberOne(member, mline(acline, i), i + 1, gcalc)
            If rtn.weight > 0 Then
                kaiwei += rtn.weight
                kaiweightgx += rtn.weightgx
                kaiweightgy += rtn.weightgy
                tsiki += rtn.siki + ControlChars.CrLf
            End If
        Next
        rtn = New _jisinwei
        rtn.weight = kaiwei
        rtn.weightgx = kaiweightgx
        rtn.weightgy = kaiweightgy
        rtn.siki = tsiki
        Return rtn
    End Function
    ''' <summary>
    ''' Weighs the part of one wall above or below mid-height of story kaino as an area times the
    ''' unit weight. It also finds the centroid of that area along the wall line.
    ''' </summary>
    Private Function KabeMemberOne(member As TaoMember, mem As TaoLoadMember,
                                   index As Integer, kaino As Integer,
                                   upper As Integer, gcalc As Boolean) As _jisinwei
        Dim rtn As _jisinwei
        Dim msiki As String
        rtn = Nothing
        Dim unit As Integer = CInt(mem.A)
        Dim lunit As Integer = UnitWeight(member, unit, 4)
        If lunit = 0 Then
            Return rtn
        End If
        Dim lname As String = g_MemberProp(member).loadname
        Dim mtext As String
        mtext = lname + "(" + index.ToString + ") "
        mtext = mtext + kaino.ToString + "F"
        If upper = 1 Then
            mtext += "ｳｴ"
        Else
            mtext += "ｼﾀ"
        End If
        Dim vtext As String = zenteNix.taostring.RepeatString(" ", 10)
        Dim len, hei1, hei2 As Single
        Dim gy, gx, rex, area As Single
        Dim wei, gyi, gxi As Integer
        Dim fposx As Single = 3 * g_module
        Dim height As Single = g_height(kaino)
        len = zenteNix.taovalue.PointPointLength(mem.Pos1, mem.Pos2)
        ' B and C are the wall heights at Pos1 and Pos2. Subtracting half the story height leaves
        ' the height that stands above mid-height at each end.
        If upper = 1 Then
            hei1 = mem.B - height / 2
            hei2 = mem.C - height / 2
            ' A wall entirely at or below mid-height contributes nothing. This also excludes the
            ' case where both heights are 0, so the next branch never divides by zero.
            If hei1 <= 0 AndAlso hei2 <= 0 Then
                Return rtn
            ElseIf hei1 >= 0 AndAlso hei2 >= 0 Then
                ' Trapezoid case: the centroid lies a fraction (h1 + 2h2) / (3(h1 + h2)) along the
                ' wall from Pos1. With h1 = 1 and h2 = 2 that is 5/9 ≈ 0.556, and the area is 1.5
                ' × length.
                area = (hei1 + hei2) / 2 * len
                wei = area * lunit
                rex = (hei1 + 2 * hei2) / 3 / (hei1 + hei2)
                gx = mem.Pos1.X + (mem.Pos2.X - mem.Pos1.X) * rex - fposx
                gy = mem.Pos1.Y + (mem.Pos2.Y - mem.Pos1.Y) * rex - fposx

            Else
                ' The wall top crosses mid-height. rex is the fraction from Pos1 where it does so,
                ' and only the positive triangle counts, with its centroid one third of its base
                ' from its tall end. With h1 = 1 and h2 = −3, rex = 0.25, the area is length / 8
                ' and the centroid lies at 0.083 of the length.
                Dim tmp1, tmp2 As Single
                tmp1 = Math.Abs(hei1)
                tmp2 = Math.Abs(hei2)
                rex = 1 / (tmp1 + tmp2) * tmp1
                If hei1 > 0 Then
                    area = tmp1 * len * rex / 2
                    gx = mem.Pos1.X + (mem.Pos2.X - mem.Pos1.X) * rex / 3 - fposx
                    gy = mem.Pos1.Y + (mem.Pos2.Y - mem.Pos1.Y) * rex / 3 - fposx
                Else
                    area = tmp2 * len * (1 - rex) / 2
                    gx = mem.Pos2.X - (mem.Pos2.X - mem.Pos1.X) * (1 - rex) / 3 - fposx
                    gy = mem.Pos2.Y - (mem.Pos2.Y - mem.Pos1.Y) * (1 - rex) / 3 - fposx
                End If
                wei = area * lunit
            End If
        Else
            ' The lower half always spans half the story height along the full wall, regardless of
            ' B and C, with the centroid at the wall's midpoint.
            hei1 = height / 2
            hei2 = height / 2
            area = (hei1 * len)
            wei = area * lunit
            gx = mem.Pos1.X + (mem.Pos2.X - mem.Pos1.X) / 2 - fposx
            gy = mem.Pos1.Y + (mem.Pos2.Y - mem.Pos1.Y) / 2 - fposx
        End If
        msiki = zenteNix.taostring.LeftAdjust(mtext, 15)
        msiki += zenteNix.taostring.RightAdjust(lunit.ToString("0"), 10)
        msiki = msiki + zenteNix.taostring.RightAdjust(len.ToString("0.000"), 10)
        msiki = msiki + zenteNix.taostring.RightAdjust(hei1.ToString("0.000"), 10)
        msiki = msiki + zenteNix.taostring.RightAdjust(hei2.ToString("0.000"), 10)
        msiki = msiki + zenteNix.taostring.RightAdjust(wei.ToString("0"), 10)
        If gcalc Then
            msiki = msiki + zenteNix.taostring.RightAdjust(gx.ToString("0.000"), 10)
            gxi = wei * gx
            rtn.weightgx = gxi
            msiki = msiki + zenteNix.taostring.RightAdjust(gxi.ToString("0"), 10)
            msiki = msiki + zenteNix.taostring.RightAdjust(gy.ToString("0.000"), 10)
            gyi = wei * gy
            rtn.weightgy = gyi
            msiki = msiki + zenteNix.taostring.RightAdjust(gyi.ToString("0"), 10)
        End If
        rtn.weight = wei
        rtn.siki = msiki
        Return rtn

    End Function
    ''' <summary>
    ''' Weighs one line item. The height rule depends on the member type. Each result is length ×
    ''' height × unit weight, or length × unit weight for the types not listed below.
    ''' </summary>
    Private Function LineMemberOne(member As TaoMember, mem As TaoLoadMember,
                                   index As Integer, gcalc As Boolean) As _jisinwei
        Dim rtn As _jisinwei
        Dim msiki As String
        rtn = Nothing
        Dim unit As Integer = CInt(mem.A)
        Dim lunit As Integer = UnitWeight(member, unit, 4)
        Dim len, hei1, hei2 As Single
        If lunit = 0 Then
            Return rtn
        End If
        Dim lname As String = g_MemberProp(member).loadname
        Dim mtext As String
        mtext = lname + "(" + index.ToString + ")"
        Dim gy, gx, rex As Single
        Dim wei, gyi, gxi As Integer
        Dim fposx As Single = 3 * g_module
        len = zenteNix.taovalue.PointPointLength(mem.Pos1, mem.Pos2)
        Select Case member
            ' For WLOAD, B and C are the end heights, so the weight is the trapezoid area times
            ' the unit weight, and the centroid uses the same fraction as the walls.
            Case TaoMember.WLOAD
                hei1 = mem.B
                hei2 = mem.C
                wei = (hei1 + hei2) / 2 * len * lunit

                rex = (hei1 + 2 * hei2) / 3 / (hei1 + hei2)
                gx = mem.Pos1.X + (mem.Pos2.X - mem.Pos1.X) * rex - fposx
                gy = mem.Pos1.Y + (mem.Pos2.Y - mem.Pos1.Y) * rex - fposx
            ' For TUMAKABE, the end heights are D − B and E − C.
            Case TaoMember.TUMAKABE
                hei1 = mem.D - mem.B
                hei2 = mem.E - mem.C
                wei = (hei1 + hei2) / 2 * len * lunit

                rex = (hei1 + 2 * hei2) / 3 / (hei1 + hei2)
                gx = mem.Pos1.X + (mem.Pos2.X - mem.Pos1.X) * rex - fposx
                gy = mem.Pos1.Y + (mem.Pos2.Y - mem.Pos1.Y) * rex - fposx
            ' For TESURI the height is B, constant along the length, so the centroid is the
            ' midpoint.
            Case TaoMember.TESURI
                hei1 = mem.B
                hei2 = hei1
                wei = len * lunit * hei1

                gx = mem.Pos1.X + (mem.Pos2.X - mem.Pos1.X) / 2 - fposx
                gy = mem.Pos1.Y + (mem.Pos2.Y - mem.Pos1.Y) / 2 - fposx
            ' Any other type, such as RCHARI, is weighed per unit length. It prints heights of 1.0
            ' so the row keeps its layout.
            Case Else
                hei1 = 1.0
                hei2 = 1.0
                wei = len * lunit
                gx = mem.Pos1.X + (mem.Pos2.X - mem.Pos1.X) / 2 - fposx
                gy = mem.Pos1.Y + (mem.Pos2.Y - mem.Pos1.Y) / 2 - fposx
        End Select
        msiki = zenteNix.taostring.LeftAdjust(mtext, 15)
        msiki += zenteNix.taostring.RightAdjust(lunit.ToString("0"), 10)
        msiki = msiki + zenteNix.taostring.RightAdjust(len.ToString("0.000"), 10)
        msiki = msiki + zenteNix.taostring.RightAdjust(hei1.ToString("0.000"), 10)
        msiki = msiki + zenteNix.taostring.RightAdjust(hei2.ToString("0.000"), 10)
        msiki = msiki + zenteNix.taostring.RightAdjust(wei.ToString("0"), 10)
        If gcalc Then
            msiki = msiki + zenteNix.taostring.RightAdjust(gx.ToString("0.000"), 10)
            gxi = wei * gx
            rtn.weightgx = gxi
            msiki = msiki + zenteNix.taostring.RightAdjust(gxi.ToString("0"), 10)
            msiki = msiki + zenteNix.taostring.RightAdjust(gy.ToString("0.000"), 10)
            gyi = wei * gy
            rtn.weightgy = gyi
            msiki = msiki + zenteNix.taostring.RightAdjust(gyi.ToString("0"), 10)
        End If
        rtn.weight = wei
        rtn.siki = msiki
        Return rtn
    End Function
    ''' <summary>
    ''' Same level scan for polygon members, stopping at the first zero Area.
    ''' </summary>
    Private Function PolyMemberKaiWeight(kaino As Integer, member As TaoMember, gcalc As Boolean) As _jisinwei
        Dim menpolr(,) As TaoPolyLoad = PolyMemberData(member)
        Dim acpolr As Integer = kaino - g_MemberProp(member).FirstKai
        Dim rtn As _jisinwei
        Dim kaiwei, kaiweightgx, kaiweightgy As Integer
        Dim tsiki As String = ""

        rtn = Nothing
        For i = 0 To menpolr.GetLength(1) - 1
            If menpolr(acpolr, i).Area = 0 Then
                Exit For
            End If
            rtn = PolyMemberOne(member, menpolr(acpolr, i), i + 1, gcalc)
            If rtn.weight > 0 Then
                kaiwei += rtn.weight
                kaiweightgx += rtn.weightgx
                kaiweightgy += rtn.weightgy
                tsiki += rtn.siki + ControlChars.CrLf
            End If
        Next
        rtn.weight = kaiwei
        rtn.weightgx = kaiweightgx
        rtn.weightgy = kaiweightgy
        rtn.siki = tsiki
        Return rtn
    End Function
    ''' <summary>
    ''' Weighs one polygon as area × unit weight, with the centroid taken from the stored Gx and Gy
    ''' without the 3 * g_module shift.
    ''' </summary>
    Private Function PolyMemberOne(member As TaoMember, mem As TaoPolyLoad, index As Integer, gcalc As Boolean) As _jisinwei
        Dim rtn As _jisinwei
        Dim msiki As String
        rtn = Nothing
        Dim unit As Integer = CInt(mem.A)
        Dim lunit As Integer = UnitWeight(member, unit, 4)
        If lunit = 0 Then
            Return rtn
        End If
        Dim lname As String = g_MemberProp(member).loadname
        Dim mtext As String
        mtext = lname + "(" + index.ToString + ")"
        Dim area As Single = mem.Area
        Dim gx As Single = mem.Gx
        Dim gy As Single = mem.Gy
        Dim wei As Integer = lunit * area
        Dim vtext As String = zenteNix.taostring.RepeatString(" ", 20)
        Dim gxi, gyi As Integer
        msiki = zenteNix.taostring.LeftAdjust(mtext, 15)
        msiki += zenteNix.taostring.RightAdjust(lunit.ToString("0"), 10)
        msiki = msiki + zenteNix.taostring.RightAdjust(area.ToString("0.000"), 10)
        msiki = msiki + vtext
        msiki = msiki + zenteNix.taostring.RightAdjust(wei.ToString("0"), 10)
        If gcalc Then
            msiki = msiki + zenteNix.taostring.RightAdjust(gx.ToString("0.000"), 10)
            gxi = wei * gx
            rtn.weightgx = gxi
            msiki = msiki + zenteNix.taostring.RightAdjust(gxi.ToString("0"), 10)
            msiki = msiki + zenteNix.taostring.RightAdjust(gy.ToString("0.000"), 10)
            gyi = wei * gy
            rtn.weightgy = gyi
            msiki = msiki + zenteNix.taostring.RightAdjust(gyi.ToString("0"), 10)
        End If
        rtn.weight = wei
        rtn.siki = msiki
        Return rtn

    End Function

    ''' <summary>
    ''' Scans the point loads on one level. The list ends at the first entry whose Pos.X is 0.
    ''' </summary>
    Private Function PLoadKaiWeight(kaino As Integer, gcalc As Boolean) As _jisinwei
        Dim acpload As Integer = kaino - g_MemberProp(TaoMember.PLOAD).FirstKai
        Dim rtn As _jisinwei
        Dim kaiwei, kaiweightgx, kaiweightgy As Integer
        Dim tsiki As String = ""
        For i = 0 To g_pload.GetLength(1) - 1
            If g_pload(acpload, i).Pos.X = 0 Then
                Exit For
            End If
            rtn = PLoadOne(g_pload(acpload, i), kaino, i + 1, gcalc)
            If rtn.weight > 0 Then
                kaiwei += rtn.weight
                kaiweightgx += rtn.weightgx
                kaiweightgy += rtn.weightgy
                tsiki += rtn.siki + ControlChars.CrLf
            End If
        Next
        rtn = New _jisinwei
        rtn.weight = kaiwei
        rtn.weightgx = kaiweightgx
        rtn.weightgy = kaiweightgy
        rtn.siki = tsiki
        Return rtn
    End Function
    ''' <summary>
    ''' For a point load the unit weight is the weight itself, so it needs no geometry. Its centroid
    ''' is the load position shifted by 3 * g_module.
    ''' </summary>
    Private Function PLoadOne(pload As TaoColm, kaino As Integer, index As Integer, gcalc As Boolean) As _jisinwei
        Dim rtn As _jisinwei
        Dim msiki As String
        rtn = Nothing
        Dim unit As Integer = CInt(pload.A)
        Dim lunit As Integer = UnitWeight(TaoMember.PLOAD, unit, 4)
        If lunit = 0 Then
            Return rtn
        End If
        Dim lname As String = g_MemberProp(TaoMember.PLOAD).loadname
        Dim mtext As String
        mtext = lname + "(" + index.ToString + ") "
        mtext = mtext + kaino.ToString + "F"
        Dim vtext As String = zenteNix.taostring.RepeatString(" ", 10)
        Dim gy, gx As Single
        Dim wei As Integer
        Dim gyi, gxi As Integer
        Dim fposx As Single = 3 * g_module
        wei = lunit
        gx = pload.Pos.X - fposx
        gy = pload.Pos.Y - fposx
        msiki = zenteNix.taostring.LeftAdjust(mtext, 15)
        msiki += zenteNix.taostring.RightAdjust(lunit.ToString("0"), 10)
        ' Forty blanks fill the length, height 1, height 2 and weight columns so that the centroid
        ' columns stay aligned with the header.
        msiki = msiki + zenteNix.taostring.RepeatString(" ", 40)
        If gcalc Then
            msiki = msiki + zenteNix.taostring.RightAdjust(gx.ToString("0.000"), 10)
            gxi = wei * gx
            rtn.weightgx = gxi
            msiki = msiki + zenteNix.taostring.RightAdjust(gxi.ToString("0"), 10)
            msiki = msiki + zenteNix.taostring.RightAdjust(gy.ToString("0.000"), 10)
            gyi = wei * gy
            rtn.weightgy = gyi
            msiki = msiki + zenteNix.taostring.RightAdjust(gyi.ToString("0"), 10)
        End If
        rtn.weight = wei
        rtn.siki = msiki
        Return rtn

    End Function
    ''' <summary>
    ''' Scans RC columns on story kaino. A story outside the column array returns an empty result.
    ''' </summary>
    Private Function RCHasiraKaiWeight(kaino As Integer, gcalc As Boolean) As _jisinwei
        Dim rtn As _jisinwei
        Dim kaiwei, kaiweightgx, kaiweightgy As Integer
        Dim tsiki As String = ""
        Dim acrchasira As Integer = kaino - g_MemberProp(TaoMember.RCHASIRA).FirstKai
        rtn = Nothing
        If acrchasira < 0 OrElse acrchasira > g_rchasira.GetLength(0) - 1 Then
            Return rtn
        End If
        For i = 0 To g_rchasira.GetLength(1) - 1
            If g_rchasira(acrchasira, i).Pos.X = 0 Then
                Exit For
            End If
            rtn = RCHasiraOne(g_rchasira(acrchasira, i), kaino, i + 1, gcalc)
            If rtn.weight > 0 Then
                kaiwei += rtn.weight
                kaiweightgx += rtn.weightgx
                kaiweightgy += rtn.weightgy
                tsiki += rtn.siki + ControlChars.CrLf
            End If
        Next
        rtn = New _jisinwei
        rtn.weight = kaiwei
        rtn.weightgx = kaiweightgx
        rtn.weightgy = kaiweightgy
        rtn.siki = tsiki
        Return rtn

    End Function
    ''' <summary>
    ''' Weighs one RC column as its unit weight times half the story height. The centroid is the
    ''' column position shifted by 3 * g_module.
    ''' </summary>
    Private Function RCHasiraOne(rchasira As TaoColm, kaino As Integer, index As Integer, gcalc As Boolean) As _jisinwei
        Dim rtn As _jisinwei
        Dim msiki As String
        rtn = Nothing
        Dim unit As Integer = CInt(rchasira.A)
        Dim lunit As Integer = UnitWeight(TaoMember.RCHASIRA, unit, 4)
        If lunit = 0 Then
            Return rtn
        End If
        Dim lname As String = g_MemberProp(TaoMember.RCHASIRA).loadname
        Dim mtext As String
        mtext = lname + "(" + index.ToString + ") "
        mtext = mtext + kaino.ToString + "F"
        Dim vtext As String = zenteNix.taostring.RepeatString(" ", 10)
        Dim gy, gx, memlen As Single
        Dim wei As Integer
        Dim gyi, gxi As Integer
        Dim fposx As Single = 3 * g_module
        Dim h As Single = g_height(kaino)
        gx = rchasira.Pos.X - fposx
        gy = rchasira.Pos.Y - fposx
        ' Only half the column height is assigned to the floor at the top of the story. With a
        ' height of 2.8 and a unit weight of 3000, that is 1.4 × 3000 = 4200.
        memlen = h / 2
        wei = lunit * memlen
        msiki = zenteNix.taostring.LeftAdjust(mtext, 15)
        msiki += zenteNix.taostring.RightAdjust(lunit.ToString("0"), 10)
        msiki = msiki + zenteNix.taostring.RepeatString(" ", 10)
        msiki = msiki + zenteNix.taostring.RightAdjust(memlen.ToString("0.000"), 10)
        msiki = msiki + zenteNix.taostring.RepeatString(" ", 10)
        msiki = msiki + zenteNix.taostring.RightAdjust(wei.ToString("0"), 10)

        If gcalc Then
            msiki = msiki + zenteNix.taostring.RightAdjust(gx.ToString("0.000"), 10)
            gxi = wei * gx
            rtn.weightgx = gxi
            msiki = msiki + zenteNix.taostring.RightAdjust(gxi.ToString("0"), 10)
            msiki = msiki + zenteNix.taostring.RightAdjust(gy.ToString("0.000"), 10)
            gyi = wei * gy
            rtn.weightgy = gyi
            msiki = msiki + zenteNix.taostring.RightAdjust(gyi.ToString("0"), 10)
        End If
        rtn.weight = wei
        rtn.siki = msiki
        Return rtn
    End Function
#Region "IDisposable Support"
    Private disposedValue As Boolean ' 重複する呼び出しを検出するには
    ''' <summary>
    ''' The class holds no resources, so disposal only records that it happened. Repeated calls do
    ''' nothing after the first.
    ''' </summary>
    Protected Overridable Sub Dispose(disposing As Boolean)
        If Not Me.disposedValue Then
            If disposing Then
            End If
            Me.disposedValue = True
        End If
    End Sub
    ' Visual Basic によって追加されたコード。正しく実装できるように、このコードは変更しないでください。
    Public Sub Dispose() Implements IDisposable.Dispose
        ' このコードを変更しないでください。クリーンアップ コードを上の Dispose(disposing As Boolean) に記述します。
        Dispose(True)
        GC.SuppressFinalize(Me)
    End Sub
#End Region

    ''' <summary>
    ''' g_nejireindex の値(ねじれの考慮方法)
    ''' NaloadNejire: Ce = 0.5 + 10/3*偏心率 で、標準せん断力係数 Co を 0.3 以上とする方法
    ''' </summary>
    Friend Enum NejireW As Integer
        ''' <summary>
        ''' Compared with g_appdata.g_nejireindex in both JisinPCalc and JisinPowerHanrei to decide
        ''' whether Co is raised to 0.3.
        ''' </summary>
        NaloadNejire = 4
    End Enum
End Class
