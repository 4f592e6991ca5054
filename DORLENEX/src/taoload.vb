' Prints reference sheets of beam formulas (simply supported beams and cantilevers under a point
' load or a linearly varying load) as text blocks with small schematic drawings, and also
' evaluates the same cases numerically. The drawing routines share g_print's vertical cursor. Each
' block reads tao_CurrentY, calls TAO_EndPage when fewer than 50 units remain, draws, and then
' advances the cursor or hands back a Y for the next block. The numeric routines are closed-form
' functions for reactions, shear, moment, slope and deflection. Bisection searches for zero shear
' or zero slope locate the maxima, and SimpleWload, SimplePload, CMQwload and CMQpload pack the
' results into CmqStress or taoStress. A load that varies from w1 to w2 on a simple beam is
' handled as the sum of two triangles: the R0 functions take a triangle that falls from w1 to
' zero, and the L0 functions take one that rises from zero to w2.
Option Compare Text
Option Explicit On

Module taoload

    ''' <summary>
    ''' Multiplier that SupportMarkScale applies to model coordinate differences to get drawing
    ''' units, so a 3.64 offset becomes 36.4 units on paper.
    ''' </summary>
    Friend m_scale As Single = 10.0F
    Friend m_basescale As Single = 100.0F

    ''' <summary>
    ''' Result record filled by CMQwload and CMQpload. qa and qb are the end reactions, moment is
    ''' the maximum moment and maxmopos is its position. delta is the maximum deflection, and
    ''' moshearpos receives the position of that deflection.
    ''' </summary>
    Public Structure taoStress
        Dim moment As Single
        Dim qa As Single
        Dim qb As Single
        Dim maxmopos As Single
        Dim moshearpos As Single
        Dim delta As Single
    End Structure

    ''' <summary>
    ''' Result record filled by SimpleWload and SimplePload. It holds the end reactions ra and rb,
    ''' the maximum moment and its position, and the maximum deflection and its position.
    ''' </summary>
    Public Structure CmqStress
        Dim ra As Single
        Dim rb As Single
        Dim maxmomennt As Single
        Dim maxmopos As Single
        Dim maxdelta As Single
        Dim maxdeltapos As Single
    End Structure

    ''' <summary>
    ''' Prints the whole formula sheet in a fixed order: simple-beam point load, simple-beam varying
    ''' load, then the cantilever heading, cantilever point load and cantilever varying load. It
    ''' returns the Y left by the last block. The two point-load blocks' return values are
    ''' discarded, and the code after each of them continues from g_print's cursor.
    ''' </summary>
    Friend Function BeamStressSiki(Optional ByVal title As String = "") As Single
        Dim titl As String = title
        ' Under Option Compare Text, a title that is empty or Nothing equals "" here and gets the
        ' default heading. Any other title has the simple-beam sub-heading appended on new lines.
        If titl = "" Then
            titl = "梁応力算定式" & vbCrLf & vbCrLf & "単純梁"
        Else
            titl &= vbCrLf & vbCrLf & "単純梁"
        End If

        Dim py As Single = g_print.tao_CurrentY
        g_print.TAO_String(titl, 5.0F, py)
        g_print.taoCurrentYadd(5.0F)
        SimplePloadSiki()

        g_print.taoCurrentYadd(5.0F)

        ' The cantilever heading is placed at the Y returned by SimpleWloadSiki rather than at the
        ' cursor, so it sits directly under the last formula of the varying-load block.
        py = SimpleWloadSiki()

        titl = "片持梁"

        g_print.TAO_String(titl, 5.0F, py)
        g_print.taoCurrentYadd(5.0F)
        CantyPloadSiki()

        g_print.taoCurrentYadd(5.0F)

        py = CantyWloadSiki()

        Return py

    End Function

    ''' <summary>
    ''' Writes the support letters beside a beam drawn from pos.X to pos.X + span. "A" is
    ''' right-aligned 2 units left of the left end, and "B" starts 2 units past the right end at the
    ''' same Y.
    ''' </summary>
    Private Sub SupportName(ByVal pos As PointF, ByVal span As Single)
        Dim px As Single = pos.X + span + 2.0F
        Dim py As Single = pos.Y
        g_print.TAO_String("A", pos.X - 2.0F, py, StringAlignment.Far, StringAlignment.Near)
        g_print.TAO_String("B", px, py)

    End Sub

    ''' <summary>
    ''' Marks a distance `view` from pos with two short ticks between 10 and 5 units above pos.Y. It
    ''' also draws a horizontal bar of fixed length 25 with an "x" centered over its midpoint at
    ''' 12.5.
    ''' </summary>
    Private Sub ViewPosOut(ByVal pos As PointF, ByVal view As Single)

        Dim px As Single = pos.X
        Dim py As Single = pos.Y

        g_print.TAO_Line(px, py - 10, px, py - 5)
        g_print.TAO_Line(px + view, py - 10, px + view, py - 5)
        g_print.TAO_Line(px, py - 10, px + 25.0F, py - 10)
        g_print.TAO_String("x", px + 12.5F, py - 10, StringAlignment.Center, StringAlignment.Far)

    End Sub

    ''' <summary>
    ''' Draws a two-row dimension line under a beam whose drawn length is span * 10. The row at +5
    ''' carries one tick after each length in a(), and the row at +10 carries the overall "L".
    ''' Segments are then labelled with consecutive letters, one more label than a() has entries,
    ''' because the remainder up to the beam end gets its own letter. a() must have at least one
    ''' element.
    ''' </summary>
    Private Sub ParameterOut(ByVal pos As PointF, ByVal span As Single, ByVal a() As Single)

        Dim px As Single = pos.X
        Dim py As Single = pos.Y + 3.0F

        Dim px2 As Single = px + span * 10.0F

        PenWidthPush(0.0F)

        g_print.TAO_Line(px, py, px, py + 10.0F)
        g_print.TAO_Line(px2, py, px2, py + 10.0F)

        g_print.TAO_Line(px, py + 5.0F, px2, py + 5.0F)
        g_print.TAO_Line(px, py + 10.0F, px2, py + 10.0F)
        g_print.TAO_String("L", (px + px2) / 2.0F, py + 10.0F, StringAlignment.Center, StringAlignment.Far)

        ' Worked example with span 4 and a = {10, 15}: the drawn length is 40, ticks fall at +10
        ' and +25, and the label centers are +5 and +17.5. The remainder sp is 40 - 25 = 15, so
        ' the last label sits at +40 - 7.5 = +32.5.
        Dim amax As Integer = a.Length
        Dim b(amax) As Single
        Dim sp As Single = span * 10.0F
        '中央寸法
        b(0) = px + a(0) / 2.0F
        px += a(0)
        g_print.TAO_Line(px, py, px, py + 5.0F)

        For i As Integer = 1 To amax - 1
            b(i) = px + a(i) / 2.0F
            px += a(i)
            g_print.TAO_Line(px, py, px, py + 5.0F)
        Next
        For i As Integer = 0 To amax - 1
            sp -= a(i)
        Next
        ' The final label is centered on the part of the drawn span that the a() lengths did not
        ' cover, measured back from the right end.
        b(amax) = pos.X + span * 10.0F - sp / 2.0F

        ' Chr(&H61 + i) yields "a", "b", "c" and so on, giving one lower-case letter per segment
        ' in drawing order.
        Dim ac As Integer = &H61
        Dim ch As Char

        For i As Integer = 0 To amax
            ch = Chr(ac + i)
            g_print.TAO_String(ch, b(i), py + 5.0F, StringAlignment.Center, StringAlignment.Far)
        Next

        PenWidthPop()

    End Sub

    ''' <summary>
    ''' Lays out the simple-beam point-load block. A page-break check is followed by the heading,
    ''' the diagram from SimplePloadBeam, and then pairs of a label at x = 10 and a formula at x =
    ''' 15. Each TAO_String return value becomes the next row's Y, with 3 units of extra spacing
    ''' between pairs.
    ''' </summary>
    Friend Function SimplePloadSiki() As Single

        Dim py As Single = g_print.tao_CurrentY

        ' Reserves 50 units for the heading and diagram. If they would run past
        ' tao_PrintableHeight, a new page is started and the block begins at Y 5.
        If py + 50.0F > g_print.tao_PrintableHeight Then
            g_print.TAO_EndPage()
            py = 5.0F
        End If

        py = g_print.TAO_String("集中荷重", 10.0F, py)
        g_print.taoCurrentYadd(10.0F)

        ' SimplePloadBeam reads the cursor itself, not py, so the heading's TAO_String call and
        ' the 10-unit cursor advance decide where the diagram lands.
        py = SimplePloadBeam()

        Dim siki As String = "反力"
        py = g_print.TAO_String(siki, 10.0F, py)
        siki = PloadReactionSiki()
        py = g_print.TAO_String(siki, 15.0F, py)

        py += 3.0F
        siki = "x点のせん断力"
        py = g_print.TAO_String(siki, 10.0F, py)
        siki = PloadShearX()
        py = g_print.TAO_String(siki, 15.0F, py)

        py += 3.0F
        siki = "x点の曲げモーメント"
        py = g_print.TAO_String(siki, 10.0F, py)
        siki = PloadMomentX()
        py = g_print.TAO_String(siki, 15.0F, py)

        py += 3.0F
        siki = "最大モーメント"
        py = g_print.TAO_String(siki, 10.0F, py)
        siki = "Mma = P * a * b / L"
        py = g_print.TAO_String(siki, 15.0F, py)

        py += 3.0F
        siki = "支点たわみ角 EI単位"
        py = g_print.TAO_String(siki, 10.0F, py)
        siki = PloadSitaSiki()
        py = g_print.TAO_String(siki, 15.0F, py)

        py += 3.0F
        siki = "x点たわみ角 EI単位"
        py = g_print.TAO_String(siki, 10.0F, py)
        siki = PloadSitaXSiki()
        py = g_print.TAO_String(siki, 15.0F, py)

        py += 3.0F
        siki = "x点たわみ EI単位"
        py = g_print.TAO_String(siki, 10.0F, py)
        siki = PloadDeltaXSiki()
        py = g_print.TAO_String(siki, 15.0F, py)

        py += 3.0F
        siki = "荷重点たわみ EI単位"
        py = g_print.TAO_String(siki, 10.0F, py)
        siki = PloadPosDeltaSiki()
        py = g_print.TAO_String(siki, 15.0F, py)

        py += 3.0F
        siki = "最大たわみ EI単位"
        py = g_print.TAO_String(siki, 10.0F, py)
        siki = PloadDeltaMaxSiki()
        py = g_print.TAO_String(siki, 15.0F, py)

        py += 3.0F
        siki = "最大たわみ 位置"
        py = g_print.TAO_String(siki, 10.0F, py)
        siki = PloadDeltaMaxPosSiki()
        py = g_print.TAO_String(siki, 15.0F, py)

        py += 3.0F
        ' The local py and g_print's cursor are kept separately. The cursor is advanced by 3 here
        ' so the next block starts below this one, and the same offset is returned to the caller.
        g_print.taoCurrentYadd(3.0F)

        Return py

    End Function

    ''' <summary>
    ''' Returns the same deflection-under-load expression as PloadPosDeltaSiki, written with the
    ''' symbol δx instead of δc.
    ''' </summary>
    Friend Function PloadDeltaPosSiki() As String
        Dim siki As String = "δx = P * a^2  * b^2 / (3 * L)"
        Return siki
    End Function

    Friend Function PloadDeltaMaxSiki() As String
        ' Display text only; no value is computed here. PloadMaxDelta finds the maximum deflection
        ' numerically by bisection instead.
        Dim siki As String = "δmax = P * b * (L^2 - b^2) * sqr(3 *(L^2 - b^2)) / (27 * L)"
        Return siki
    End Function

    Friend Function PloadDeltaMaxPosSiki() As String
        ' This is where the first branch of PloadSitaX, L² - b² - 3x² = 0, vanishes. It lies
        ' within x <= a only when the load is at or right of midspan (a >= b).
        Dim siki As String = "x = sqr((L^2 - b^2) / 3)"
        Return siki
    End Function

    ''' <summary>
    ''' Same layout pattern as SimplePloadSiki, for the linearly varying load on a simple beam, with
    ''' the diagram from SimpleWloadBeam and the Trapezoid* formula texts.
    ''' </summary>
    Friend Function SimpleWloadSiki() As Single

        Dim py As Single = g_print.tao_CurrentY
        'ページ終了確認
        If py + 50.0F > g_print.tao_PrintableHeight Then
            g_print.TAO_EndPage()
            py = 5.0F
        End If

        py = g_print.TAO_String("等変分布荷重", 10.0F, py)
        g_print.taoCurrentYadd(10.0F)

        py = SimpleWloadBeam()

        Dim siki As String = "反力"
        py = g_print.TAO_String(siki, 10.0F, py)
        siki = TrapezoidReactionSiki()
        py = g_print.TAO_String(siki, 15.0F, py)

        py += 3.0F
        siki = "x点のせん断力"
        py = g_print.TAO_String(siki, 10.0F, py)
        siki = TrapezoidLoadQxSiki()
        py = g_print.TAO_String(siki, 15.0F, py)

        py += 3.0F
        siki = "x点の曲げモーメント"
        py = g_print.TAO_String(siki, 10.0F, py)
        siki = TrapezoidLoadMxSiki()
        py = g_print.TAO_String(siki, 15.0F, py)

        py += 3.0F
        siki = "支点たわみ角 EI単位"
        py = g_print.TAO_String(siki, 10.0F, py)
        siki = TrapezoidLoadSitaSiki()
        py = g_print.TAO_String(siki, 15.0F, py)

        py += 3.0F
        siki = "x点たわみ角 EI単位"
        py = g_print.TAO_String(siki, 10.0F, py)
        siki = TrapezoidLoadSitaxSiki()
        py = g_print.TAO_String(siki, 15.0F, py)

        py += 3.0F
        siki = "x点たわみ EI単位"
        py = g_print.TAO_String(siki, 10.0F, py)
        siki = TrapezoidLoadDeltaxSiki()
        py = g_print.TAO_String(siki, 15.0F, py)

        py += 3.0F
        g_print.taoCurrentYadd(3.0F)

        Return py

    End Function

    ''' <summary>
    ''' Same layout pattern for a cantilever under a point load. The diagram comes from
    ''' CantyPloadBeam, and the labels refer to the free end instead of x-point values.
    ''' </summary>
    Friend Function CantyPloadSiki() As Single

        Dim py As Single = g_print.tao_CurrentY
        'ページ終了確認
        If py + 50.0F > g_print.tao_PrintableHeight Then
            g_print.TAO_EndPage()
            py = 5.0F
        End If

        py = g_print.TAO_String("集中荷重", 10.0F, py)
        g_print.taoCurrentYadd(10.0F)

        py = CantyPloadBeam()

        Dim siki As String = "反力"
        py = g_print.TAO_String(siki, 10.0F, py)
        siki = CantyPloadReactionSiki()
        py = g_print.TAO_String(siki, 15.0F, py)

        py += 3.0F
        siki = "せん断力"
        py = g_print.TAO_String(siki, 10.0F, py)
        siki = CantyPloadShearSiki()
        py = g_print.TAO_String(siki, 15.0F, py)

        py += 3.0F
        siki = "曲げモーメント"
        py = g_print.TAO_String(siki, 10.0F, py)
        siki = CantyPloadMomentSiki()
        py = g_print.TAO_String(siki, 15.0F, py)

        py += 3.0F
        siki = "自由端たわみ角 EI単位"
        py = g_print.TAO_String(siki, 10.0F, py)
        siki = CantyPloadSitaSiki()
        py = g_print.TAO_String(siki, 15.0F, py)

        py += 3.0F
        siki = "自由端たわみ EI単位"
        py = g_print.TAO_String(siki, 10.0F, py)
        siki = CantyPloadDeltaSiki()
        py = g_print.TAO_String(siki, 15.0F, py)

        py += 3.0F
        g_print.taoCurrentYadd(3.0F)

        Return py

    End Function

    ''' <summary>
    ''' Same layout pattern for a cantilever under a linearly varying load, with the diagram from
    ''' CantyWloadBeam and the CantyWload*Siki texts.
    ''' </summary>
    Friend Function CantyWloadSiki() As Single

        Dim py As Single = g_print.tao_CurrentY
        'ページ終了確認
        If py + 50.0F > g_print.tao_PrintableHeight Then
            g_print.TAO_EndPage()
            py = 0.0F
        End If

        py = g_print.TAO_String("等変分布荷重", 10.0F, py)
        g_print.taoCurrentYadd(10.0F)

        py = CantyWloadBeam()

        Dim siki As String = "反力"
        py = g_print.TAO_String(siki, 10.0F, py)
        siki = CantyWloadReactionSiki()
        py = g_print.TAO_String(siki, 15.0F, py)

        py += 3.0F
        siki = "せん断力"
        py = g_print.TAO_String(siki, 10.0F, py)
        siki = CantyWloadShearSiki()
        py = g_print.TAO_String(siki, 15.0F, py)

        py += 3.0F
        siki = "曲げモーメント"
        py = g_print.TAO_String(siki, 10.0F, py)
        siki = CantyWloadMomentSiki()
        py = g_print.TAO_String(siki, 15.0F, py)

        py += 3.0F
        siki = "自由端たわみ角 EI単位"
        py = g_print.TAO_String(siki, 10.0F, py)
        siki = CantyWloadSitaSiki()
        py = g_print.TAO_String(siki, 15.0F, py)

        py += 3.0F
        siki = "自由端たわみ EI単位"
        py = g_print.TAO_String(siki, 10.0F, py)
        siki = CantyWloadDeltaSiki()
        py = g_print.TAO_String(siki, 15.0F, py)

        py += 3.0F
        g_print.taoCurrentYadd(3.0F)

        Return py

    End Function

    ''' <summary>
    ''' Text matching PloadReaction. For example, P = 10, a = 2, L = 5 gives RA = 10*3/5 = 6 and RB
    ''' = 10*2/5 = 4.
    ''' </summary>
    Friend Function PloadReactionSiki() As String
        Dim siki As String = "RA = P * b / L" & vbCrLf
        siki &= "RB = P * a / L"
        Return siki
    End Function

    ''' <summary>
    ''' This is the moment text that SimplePloadSiki prints. PloadMxSiki holds a variant of it that
    ''' writes span instead of L.
    ''' </summary>
    Private Function PloadMomentX() As String
        Dim siki As String = "x <= a    ：Mx = RA * x" & vbCrLf
        siki &= "a < x     ：Mx = RB * (L - x)"
        Return siki
    End Function

    ''' <summary>
    ''' At the load point the shear has two values, RA just left of it and -RB just right.
    ''' PloadShear returns RA for x = a.
    ''' </summary>
    Friend Function PloadShearX() As String
        Dim siki As String = "x < a     ：Qx = RA" & vbCrLf
        siki &= "x = a     ：Qx = RA　　Qx = -RB" & vbCrLf
        siki &= "a < x     ：Qx = -RB"
        Return siki
    End Function

    Friend Function PloadMxSiki() As String
        Dim siki As String = "x <= a     ：Mx = RA * x" & vbCrLf
        siki &= "a <= x     ：Mx = RB * (span - x)"
        Return siki
    End Function

    ''' <summary>
    ''' The trailing vbCrLf leaves an empty line after θB when this text is printed.
    ''' </summary>
    Friend Function PloadSitaSiki() As String
        Dim siki As String = "θA = P * b * (L^2 - b^2) / (6 * L)" & vbCrLf
        siki &= "θB = P * a * (a^2 - L^2) / (6 * L)" & vbCrLf
        Return siki
    End Function

    Friend Function PloadSitaXSiki() As String
        ' Both branches give the same slope at x = a, because with L = a + b, b(L² - b² - 3a²)
        ' equals -a(L² - a² - 3b²).
        Dim siki As String = "x <= a    ：θx = P * b * (L^2 - b^2 - 3 * x^2) / (6 * L)" & vbCrLf
        siki &= "a < x     ：θx = -P * a * {L^2 - a^2 - 3 * (L - x)^2} / (6 * L)"
        Return siki
    End Function

    Friend Function PloadDeltaXSiki() As String
        ' PloadDeltaX evaluates this with a(a + 2b) in place of L² - b², and b(2a + b) in place of
        ' L² - a². The two forms are equal since L = a + b.
        Dim siki As String = "x <= a    ：δx = P * b * x * (L^2 - b^2 - x^2} / (6 * L)" & vbCrLf
        siki &= "a < x     ：δx = P * a * (L - x) * {L^2 - a^2 - (L - x) ^ 2} / (6 * L)"
        Return siki
    End Function

    Friend Function PloadPosDeltaSiki() As String
        Dim siki As String = "δc = P * a^2 * b^2 / (3 * L)"
        Return siki
    End Function

    ''' <summary>
    ''' Text for a load varying from w1 at A to w2 at B over the full span, matching
    ''' UniformlyReaction.
    ''' </summary>
    Friend Function UniformlyReactionSiki() As String
        Dim siki As String = "RA = (2 * w1 + w2) * L / 6" & vbCrLf
        siki &= "RB = (w1 + 2 * w2) * L / 6"
        Return siki
    End Function

    Private Function UniformlyUnitXSiki() As String
        Dim siki As String = "wx = w1 + (w2 - w1) * x / L"
        Return siki
    End Function

    Private Function UniformlyWeightXSiki() As String
        Dim siki As String = "Wx = {w1 * 2 + (w2 - w1) * x / L} * x / 2"
        Return siki
    End Function

    Friend Function UniformlyQxSiki() As String
        Dim siki As String = "Qx = RA - Wx"
        Return siki
    End Function

    Friend Function UniformlyMxSiki() As String
        Dim siki As String = "Mx = RA * x - w1 * x ^ 2 / 2 - (w2 - w1) * x^3 / (6 * L)"
        Return siki
    End Function

    ''' <summary>
    ''' With w1 = w2 = w this reduces to θA = 15wL³/360 = wL³/24, the familiar uniform-load end
    ''' slope.
    ''' </summary>
    Friend Function UniformlySitaSiki() As String
        Dim siki As String = "θA = (w1 * 8 + w2 * 7) * L^3 / 360" & vbCrLf
        siki &= "θB = -(w1 * 7 + w2 * 8) * L^3 / 360"
        Return siki
    End Function

    Friend Function UniformlySitaXSiki() As String
        ' Same expression that both UniformlySitaX overloads evaluate, with θA and RA taken from
        ' the two lines above it on the sheet.
        Dim siki As String = "θx = θA - Ra * x^2 / 2 + {w1 * x^3 / 6 + (w2 - w1) * x^4 / (24 * L)}"
        Return siki
    End Function

    Friend Function UniformlyDeltaXSiki() As String
        Dim siki As String = "δx = w1 * x^4 / 24 + (w2 - w1) * x^5 / (120 * L)" & vbCrLf
        siki &= "      - L * (2 * w1 + w2) * x^3 / 36 +  (8 * w1 + 7 * w2) * L^3 * x / 360"
        Return siki
    End Function

    Friend Function UniformlyWeightPosSiki() As String
        Dim siki As String = "x = a + (w1 + 2 * w2)/3 *(w1 + w2)"
        Return siki
    End Function

    '舟荷重
    '等変分布荷重
    Friend Function TrapezoidReactionSiki() As String
        ' Each equivalent load is the support reaction the b-long load alone would give at its own
        ' ends. For example, w1 = 2, w2 = 4, a = 1, b = 3, c = 2 (L = 6) gives ep1 = 4 and ep2 =
        ' 5, then RA = (4*5 + 5*2)/6 = 5 and RB = (4*1 + 5*4)/6 = 4.
        Dim siki As String = "左等価荷重 ep1 = (2 * w1 + w2) * b / 6　　"
        siki &= "右等価荷重 ep2 = (w1 + 2 * w2) * b / 6" & vbCrLf
        siki &= "RA = {ep1 * (b + c) + ep2 * c} / L" & vbCrLf
        siki &= "RB = {ep1 * a + ep2 * (a + b)} / L"
        Return siki
    End Function

    ''' <summary>
    ''' Numeric form of the equivalent loads above. Index 0 is the share at the w1 end and index 1
    ''' the share at the w2 end. Their sum is the total load (w1 + w2)*b/2.
    ''' </summary>
    Friend Function TrapezoidEquivalent(ByVal w1 As Single, ByVal w2 As Single, ByVal b As Single) As Single()

        Dim ep(1) As Single
        ep(0) = (2.0F * w1 + w2) * b / 6.0F
        ep(1) = (w1 + 2.0F * w2) * b / 6.0F

        Return ep

    End Function

    ''' <summary>
    ''' Text for the load resultant from A to x, which TrapezoidWeightX computes.
    ''' </summary>
    Friend Function TrapezoisWeightXSiki() As String
        Dim siki As String

        siki = "x <= a   Wx = 0" & vbCrLf
        siki &= "a < x <= a + b    Wx = (w1 * 2 + (w2 - w1) * (x - a)/ b) * (x - a)/2" & vbCrLf
        siki &= "a+b <= x < span   Wx = (w1 + w2) * b / 2"
        Return siki
    End Function

    ''' <summary>
    ''' The middle branch subtracts the load accumulated between a and x. From a + b onward the
    ''' whole resultant (w1 + w2)*b/2 is subtracted.
    ''' </summary>
    Friend Function TrapezoidLoadQxSiki() As String
        Dim siki As String = "x <= a        ：Qx = RA" & vbCrLf
        siki &= "a < x < a + b ：Qx = RA - {w1 * (x - a) + (w2 - w1) * (x - a)^2 / (2 * b)}"
        siki &= vbCrLf
        siki &= "a + b <= x    ：Qx = RA - (w1 + w2) * b / 2"
        Return siki
    End Function

    ''' <summary>
    ''' Text matching TrapezoidLoadMomentX. The last branch switches to measuring from B with RB.
    ''' </summary>
    Friend Function TrapezoidLoadMxSiki() As String
        Dim siki As String = "x <= a        ：Mx = RA * x" & vbCrLf
        siki &= "a < x < a + b ：Mx = RA * x - {w1 * (x - a)^2 / 2 + (w2 - w1) * (x - a)^3 / (6 * b)}"
        siki &= vbCrLf
        siki &= "a + b <= x    ：Mx = RB * (L - x)"
        Return siki
    End Function

    ''' <summary>
    ''' Text matching the six-argument TrapezoidSita. θB is obtained from θA by integrating the
    ''' moment across the whole span.
    ''' </summary>
    Friend Function TrapezoidLoadSitaSiki() As String
        Dim siki As String = "θA = RA * L^2 / 6 - w1 * b * (4 * b^3 / 5 + 3 * b^2 * c + 4 * b * c^2 + 2 * c^3) / (24 * L)"
        siki &= vbCrLf
        siki &= "     - w2 * b * (b^3 / 5 + b^2 * c + 2 * b * c^2 + 2 * c^3) / (24 * L)"
        siki &= vbCrLf
        siki &= "θB =θA - RA * L^2 / 2 + w1 * b * (3 * b^2 + 8 * b * c + 6 * c^2) / 24"
        siki &= vbCrLf
        siki &= "     + w2 * b * (b^2 + 4 * b * c + 6 * c^2) / 24"
        Return siki
    End Function

    ''' <summary>
    ''' Text matching TrapezoidLoadSitaX, which uses the same three ranges of x.
    ''' </summary>
    Friend Function TrapezoidLoadSitaxSiki() As String
        Dim siki As String = "x <= a        ：θx = θA - RA * x^2 / 2" & vbCrLf
        siki &= "a < x < a + b ：θx = θA - RA * x^2 / 2 + w1 * (x - a)^3 / 6"
        siki &= " + (w2 - w1) * (x - a)^4 / (24 * b)" & vbCrLf
        siki &= "a + b <= x    ：θx = θB + RB * (L - x)^2 / 2"
        Return siki
    End Function

    ''' <summary>
    ''' Text matching the combined R0AngleDeltaX and L0AngleDeltaX. Beyond a + b, d is the distance
    ''' past the loaded part.
    ''' </summary>
    Friend Function TrapezoidLoadDeltaxSiki() As String
        Dim siki As String = "x <= a        ：δx = θA * x - RA * x^3 / 6" & vbCrLf
        siki &= "a < x < a + b ：δx = θA * x - RA * x^3 / 6 + w1 * (x - a)^4 / 24" & vbCrLf
        siki &= "                     + (w2 - w1) * (x - a)^5 / (120 * b)" & vbCrLf
        siki &= "a + b <= x    ：  d = x - a - b" & vbCrLf
        siki &= "                δx = θA * x - RA * x^3 / 6 + w1 * b / 24.0F * (2.0F * d^3" & vbCrLf
        siki &= "                     + 4 * b * d^2 + 3 * b^2 * d + 4 * b^3 / 5)" & vbCrLf
        siki &= "                     + w2 * b / 24 * (b^3 / 5 + b^2 * d + 2 * b * d^2 + 2 * d^3)"
        Return siki
    End Function

    'x = a + (w1 + 2 * w2) / 3 * (w1 + w2)
    Friend Function TrapezoidWeightPosSiki() As String
        Dim siki As String = "x = a + (w1 + 2 * w2) / 3 * (w1 + w2)"
        Return siki
    End Function

    ''' <summary>
    ''' The cantilever text functions below are display strings only. The numbers come from the
    ''' CantyPload* and CantyTrapezoid* functions.
    ''' </summary>
    Private Function CantyPloadReactionSiki() As String
        Dim siki As String = "RB = P"
        Return siki
    End Function

    Private Function CantyPloadShearSiki() As String
        Dim siki As String = "QB = -P"
        Return siki
    End Function

    Private Function CantyPloadMomentSiki() As String
        Dim siki As String = "MB = -P * b" & vbCrLf
        Return siki
    End Function

    Private Function CantyPloadSitaSiki() As String
        Dim siki As String = "θA = P * b^2 / 2"
        Return siki
    End Function

    Private Function CantyPloadDeltaSiki() As String
        ' Same quantity as CantyPloadDelta. For example, P = 10, a = 1, b = 3 gives 10*27*(1 +
        ' 0.5)/3 = 135.
        Dim siki As String = "δA = P * b^3 * {(1 + 3 * a / (2 * b)} / 3"
        Return siki
    End Function

    Private Function CantyWloadReactionSiki() As String
        Dim siki As String = "RB = (w1 + w2) * b / 2"
        Return siki
    End Function

    Private Function CantyWloadShearSiki() As String
        Dim siki As String = "QB = -(w1 + w2) * b / 2"
        Return siki
    End Function

    Private Function CantyWloadMomentSiki() As String
        ' Same expression as CantyTrapezoidMoment and as CantyTrapezoidMomentX at the fixed end.
        ' For example, w1 = 2, w2 = 4, b = 3, c = 2 gives -(2*3*12 + 4*3*9)/6 = -30.
        Dim siki As String = "MB = -{w1 * (2 * b + 3 * c) + w2 * (b + 3 * c)} * b / 6"
        Return siki
    End Function

    Private Function CantyWloadSitaSiki() As String
        Dim siki As String = "θA = (w1 * b * (3 * b^2 + 8 * b * c + 6 * c^2" & vbCrLf
        siki &= "      + w2 * b * (b^2 + 4 * b * c + 6 * c^2) / 24"
        Return siki
    End Function

    Private Function CantyWloadDeltaSiki() As String
        ' Text for the free-end deflection that CantyTrapezoidDelta computes, with a the unloaded
        ' length at the free end.
        Dim siki As String = "δA = -w1 * b * {11 * b^3 + 40 * b^2 * c + 50 * b * c^2 + 20 * c^3" & vbCrLf
        siki &= "      + 5 * (3 * b^2 + 8 * b * c + 6 * c^2) * a}/ 120" & vbCrLf
        siki &= "      - w2 * b * {5 * (b^2 + 4 * b * c + 6 * c^2) * a" & vbCrLf
        siki &= "      + 4 * (b^3 + 5 * b^2 * c + 10 * b * c^2 + 5 * c^3)} / 120" & vbCrLf
        Return siki
    End Function

    ''' <summary>
    ''' Prints the load legend and then four samples, one per load type, each as a heading at x = 15
    ''' with a diagram at x = 20. The diagram's formula text goes at x = 100 on the row where the
    ''' diagram starts, and the Y the diagram returns becomes the next section's start.
    ''' </summary>
    Friend Function LoadReaction(ByVal pos As Single) As Single

        Dim px As Single = pos
        Dim siki As String = NLS_1()
        g_print.TAO_String(siki, 10.0F, px)
        px = g_print.taoCurrentYadd(3.0F)
        siki = "荷重種別に応じて下図に示す計算式による"
        g_print.TAO_String(siki, 10.0F, px)
        px = g_print.taoCurrentYadd(3.0F)
        siki = "分布荷重　　屋根　床　バルコニー　壁　手摺"
        g_print.TAO_String(siki, 15.0F, px)
        px = g_print.taoCurrentYadd(10.0F)

        '等変分布荷重
        Dim pos2 As PointF = New PointF(20.0F, px)
        ' WloadBeamDraw returns the Y below its dimension lines. That value is saved in py so the
        ' formula can still be written at the diagram's top row px before moving on.
        Dim py As Single = WloadBeamDraw(pos2)

        siki = UniformlyReactionSiki()
        g_print.TAO_String(siki, 100.0F, px)
        px = py
        siki = "集中荷重　　柱　梁　束"
        g_print.TAO_String(siki, 15.0F, px)
        px = g_print.taoCurrentYadd(10.0F)
        pos2 = New PointF(20.0F, px)
        py = PloadBeamDraw(pos2)

        siki = PloadReactionSiki()
        g_print.TAO_String(siki, 100.0F, px)
        px = py
        '片持梁　等変分布荷重
        siki = "片持梁　分布荷重　　屋根　床　バルコニー　壁　手摺"
        g_print.TAO_String(siki, 15.0F, px)
        px = g_print.taoCurrentYadd(10.0F)
        pos2 = New PointF(20.0F, px)
        py = WloadCantyBeamDraw(pos2)

        siki = CantyWloadReactionSiki()
        g_print.TAO_String(siki, 100.0F, px)
        px = py
        '片持梁　集中荷重
        siki = "片持梁　集中荷重　　柱　梁　束"
        g_print.TAO_String(siki, 15.0F, px)
        px = g_print.taoCurrentYadd(10.0F)
        pos2 = New PointF(20.0F, px)
        py = PloadCantyBeamDraw(pos2)

        siki = CantyPloadReactionSiki()
        g_print.TAO_String(siki, 100.0F, px)

    End Function

    ''' <summary>
    ''' Legend for the load table columns. Point loads are in N, area loads in N/m², lengths in m
    ''' and reactions in N.
    ''' </summary>
    Private Function NLS_1() As String
        Dim siki As String = ""
        siki &= "荷重　　　：荷重種別" & vbCrLf
        siki &= "重量　　　：単位　集中荷重P = N　分布荷重w1/w2 = N/㎡" & vbCrLf
        siki &= "H1/H2 　　：分布荷重高さ　　(m)" & vbCrLf
        siki &= "a    　　 ：下図に示す a 寸法　(m)" & vbCrLf
        siki &= "b　　　　 ：下図に示す b 寸法　(m)" & vbCrLf
        siki &= "c　　　　 ：下図に示す c 寸法　(m)" & vbCrLf
        siki &= "L　　　　 ：支持スパン　(m)" & vbCrLf
        siki &= "反力      ：単位　N"
        Return siki
    End Function

    '単純梁単位等価線荷重図
    Friend Function SimpleWloadBeam() As Single

        ' Draws the simple-beam varying-load diagram at x = 20 from the current cursor, after the
        ' same 50-unit page check, and returns the Y below it.
        Dim py As Single = g_print.tao_CurrentY
        'ページ終了確認
        If py + 50.0F > g_print.tao_PrintableHeight Then
            g_print.TAO_EndPage()
            py = 5.0F
        End If

        Dim pos As New PointF(20.0F, py)
        py = WloadBeamDraw(pos)

        Return py

    End Function

    '等変分布荷重図
    Friend Function WloadBeamDraw(ByVal pos As PointF) As Single

        ' The diagram's load values are drawing sizes, not loads. They reach WloadDraw by
        ' position, so it receives a = 10, b = 15, c = 15 and ordinate heights 3 and 5. These add
        ' up to a + b + c = 40, the drawn span.
        Dim span As Single = 40.0F
        BeamDraw(pos, span, 0.0F, 1)

        SupportName(pos, span)
        Dim w1 As Single = 10.0F : Dim w2 As Single = 15.0F
        Dim a As Single = 15.0F : Dim b As Single = 3.0F
        Dim c As Single = 5.0F
        Dim py As Single = WloadDraw(pos, w1, w2, a, b, c)

        Return py

    End Function

    '片持梁等変分布荷重
    Friend Function CantyWloadBeam() As Single

        ' Cantilever counterpart of SimpleWloadBeam: page check, diagram at x = 20, and the Y
        ' below the diagram as the result.
        Dim py As Single = g_print.tao_CurrentY
        'ページ終了確認
        If py + 50.0F > g_print.tao_PrintableHeight Then
            g_print.TAO_EndPage()
            py = 5.0F
        End If

        Dim pos As New PointF(20.0F, py)
        py = WloadCantyBeamDraw(pos)

        Return py

    End Function

    ''' <summary>
    ''' Draws a 30-unit cantilever fixed at its right end (beam type 2). By position WloadDraw
    ''' receives a = 5, b = 15, c = 10 and heights 3 and 5, which again total the 30-unit span.
    ''' </summary>
    Friend Function WloadCantyBeamDraw(ByVal pos As PointF)

        Dim span As Single = 30.0F
        BeamDraw(pos, span, 0.0F, 2)

        SupportName(pos, span)
        Dim a As Single = 5.0F : Dim w1 As Single = 15.0F
        Dim w2 As Single = 10.0F : Dim b As Single = 3.0F
        Dim c As Single = 5.0F
        Dim py As Single = WloadDraw(pos, a, w1, w2, b, c)

        Return py

    End Function

    '単純梁単位集中荷重図
    Friend Function SimplePloadBeam() As Single

        ' Draws the simple-beam point-load diagram at x = 20 from the current cursor after the
        ' 50-unit page check, and returns the Y below it.
        Dim py As Single = g_print.tao_CurrentY
        'ページ終了確認
        If py + 50.0F > g_print.tao_PrintableHeight Then
            g_print.TAO_EndPage()
            py = 5.0F
        End If

        Dim pos As New PointF(20.0F, py)
        py = PloadBeamDraw(pos)

        Return py

    End Function

    '集中荷重図
    Friend Function PloadBeamDraw(ByVal pos As PointF) As Single


        ' A 40-unit simple beam with supports at both ends and a load arrow 15 units from A, 5
        ' units long and ending on the beam. SpanParaDraw is given c = 0, so only the a and b
        ' segments (15 and 25) are dimensioned.
        Dim span As Single = 40.0F
        BeamDraw(pos, span, 0.0F, 1)
        SupportName(pos, span)

        Dim px As Single = pos.X : Dim py As Single = pos.Y
        Dim a As Single = 15.0F

        PenWidthPush(0.3F)
        g_print.TAO_ArrowLine(px + a, py - 5.0F, px + a, py, 2)
        g_print.TAO_String("P", px + a, py - 5.0F, StringAlignment.Center, StringAlignment.Far)
        PenWidthPop()


        py = SpanParaDraw(pos, a, span - a, 0.0F)

        Return py

    End Function

    '片持梁単位集中荷重図
    Friend Function CantyPloadBeam() As Single

        ' Cantilever counterpart of SimplePloadBeam: page check, diagram at x = 20, and the Y
        ' below the diagram as the result.
        Dim py As Single = g_print.tao_CurrentY
        'ページ終了確認
        If py + 50.0F > g_print.tao_PrintableHeight Then
            g_print.TAO_EndPage()
            py = 5.0F
        End If

        Dim pos As New PointF(20.0F, py)
        py = PloadCantyBeamDraw(pos)

        Return py

    End Function

    '片持梁集中荷重図
    Friend Function PloadCantyBeamDraw(ByVal pos As PointF) As Single

        ' A 30-unit cantilever fixed at the right end with the load 10 units from the free end. It
        ' is dimensioned as a = 10 and b = 20 with no c segment.
        Dim span As Single = 30.0F
        BeamDraw(pos, span, 0.0F, 2)
        SupportName(pos, span)

        Dim px As Single = pos.X : Dim py As Single = pos.Y
        Dim a As Single = 10.0F

        PenWidthPush(0.3F)
        g_print.TAO_ArrowLine(px + a, py - 5.0F, px + a, py, 2)
        g_print.TAO_String("P", px + a, py - 5.0F, StringAlignment.Center, StringAlignment.Far)
        PenWidthPop()

        py = SpanParaDraw(pos, a, span - a, 0.0F)

        Return py

    End Function

    '梁図を描く　引数(立面上梁配置情報、描画位置）
    Friend Function BeamDraw(ByVal sup() As Support, ByVal pos As PointF, ByVal xy As JikuXY) As Single
        '座標を描画位置に変換
        Dim pos2() As taowood4.Support = SupportMarkScale(sup, pos)
        ' Draws the beam from the first to the last converted support, so sup() must hold at least
        ' one entry. Each support gets a triangle or a slash depending on its member type, and
        ' member types matching neither case get no mark.
        Dim supmax As Integer = pos2.Length - 1
        Dim py As Single = pos.Y
        Dim py2 As Single = pos.Y
        PenWidthPush(0.3F)
        g_print.TAO_Line(pos2(0).pos, pos2(supmax).pos)
        PenWidthPop()
        '支柱マーク描画
        For i As Integer = 0 To supmax
            Select Case sup(i).member
                Case TaoMember.HASIRA, TaoMember.RCHASIRA
                    ColmSupport(pos2(i).pos)
                Case TaoMember.HARI, TaoMember.RCHARI
                    GerdSupport(pos2(i).pos)
            End Select
        Next
        '寸法線サイズ
        FontSizePush(8.0F)

        ' The dimension row spans 5 to 10 units below the beam. There is one tick per support, the
        ' support's axis name goes 2 units under the row, and the row's line runs from the first
        ' tick to the last.
        py += 5.0F
        py2 += 10.0F
        For i As Integer = 0 To supmax
            g_print.TAO_Line(pos2(i).pos.X, py, pos2(i).pos.X, py2)
            Dim s1 As String = taowood4.JikuName(xy, sup(i).pos)
            g_print.TAO_String(s1, pos2(i).pos.X, py2 + 2.0F, StringAlignment.Center, StringAlignment.Near)
        Next
        g_print.TAO_Line(pos2(0).pos.X, py2, pos2(supmax).pos.X, py2)

        py2 -= 0.5F
        For i As Integer = 0 To supmax - 1
            ' Each segment length is multiplied by 1000 and printed with the "#,###" format. For
            ' example, 1.82 prints as "1,820", while a zero-length segment prints an empty string
            ' under that format.
            Dim length As Single = zenteNix.taovalue.PointPointLength(sup(i).pos, sup(i + 1).pos)
            length *= 1000
            g_print.TAO_String(length.ToString("#,###"), (pos2(i).pos.X + pos2(i + 1).pos.X) / 2.0F, py2, StringAlignment.Center, StringAlignment.Far)
        Next

        FontSizePop()
        py2 += 5.0F
        ' Leaves the cursor 14.5 units below the beam line (10 - 0.5 + 5) and returns that Y.
        g_print.tao_CurrentY = py2
        Return py2
    End Function

    '梁図を描く　単純梁
    Friend Function BeamDraw(ByVal pos As PointF, ByVal span As Single, ByVal cantyspan As Single, ByVal beamtype As Integer) As Single

        ' beamtype selects the layout. Types 1, 2, 3 and 7 draw a level line of length span +
        ' cantyspan. Types 4, 5 and 6 draw from a start point moved down by half that length, so
        ' the line is inclined. support(0) is the start shifted right by cantyspan, and support(2)
        ' the far end.
        PenWidthPush(0.3F)

        Dim lr(2) As PointF : Dim support(2) As PointF
        Dim span2 As Single = span + cantyspan

        Select Case beamtype
            Case 1, 2, 3, 7
                lr(0).X = pos.X + span2 : lr(0).Y = pos.Y
                support(2) = lr(0)
                support(0) = pos
                support(0).X += cantyspan

            Case 4, 5, 6
                lr(0).X = pos.X + span2 : lr(0).Y = pos.Y
                pos.Y += span2 / 2.0F
                support(1).X = pos.X : support(1).Y = pos.Y
                support(2).X = lr(0).X
                support(2).Y = support(1).Y
                support(0) = pos
                support(0).X += cantyspan
                support(0).Y -= cantyspan / 2.0F

        End Select

        g_print.TAO_Line(pos, lr(0))
        PenWidthPop()


        ' Support marks by type: 1 and 4 get triangles at both line ends, 2 and 5 a fixed end at
        ' the far end, 7 a fixed end facing left at support(0), and 3 and 6 triangles at
        ' support(0) and the far end.
        Select Case beamtype
            Case 1, 4
                '単純梁支点描画
                ColmSupport(pos)
                ColmSupport(lr(0))

            Case 2, 5
                FixSupport(lr(0), True)

            Case 7, 8
                FixSupport(support(0), False)

            Case 3, 6
                ColmSupport(support(0))
                ColmSupport(lr(0))
        End Select

        ' For the level types support(2).Y equals pos.Y, so the result is 5 units below the beam.
        ' For example, pos (20, 100) with span 40 returns 105.
        Return support(2).Y + 5.0F

    End Function

    '座標測量をスケールと方向に従って距離に変換
    Friend Function SupportMarkScale(ByVal sup() As Support, ByVal pos As PointF) As Support()

        ' Maps support coordinates to drawing positions relative to the first support and pos. The
        ' Houkou direction of the run from the first to the last support decides the mapping.
        Dim i As Integer
        Dim supmax As Integer = sup.Length - 1
        Dim sup2(supmax) As Support
        Dim supHoukou As TaoHoukou = Houkou(sup(0).pos, sup(supmax).pos)
        For i = 0 To supmax
            sup2(i) = sup(i)
            ' For an upward run the model Y offset becomes the drawing X, so the line is laid out
            ' horizontally. For a rightward run the offsets map directly. For example, supports at
            ' X 3.0 and 6.64 with pos.X 20 give 20 and 20 + 3.64*10 = 56.4.
            Select Case supHoukou
                Case TaoHoukou.HoukouUP
                    sup2(i).pos.X = (sup(i).pos.Y - sup(0).pos.Y) * m_scale + pos.X
                    sup2(i).pos.Y = (sup(i).pos.X - sup(0).pos.X) * m_scale + pos.Y
                Case TaoHoukou.HoukouRight
                    sup2(i).pos.X = (sup(i).pos.X - sup(0).pos.X) * m_scale + pos.X
                    sup2(i).pos.Y = (sup(i).pos.Y - sup(0).pos.Y) * m_scale + pos.Y
                Case TaoHoukou.HoukouUPRIGHT
                Case TaoHoukou.HoukouDNRight
            End Select

        Next
        Return sup2
    End Function

    '支点らいんを描く
    Friend Sub ColmSupport(ByVal pos As PointF)
        ' Draws a pin support as a closed triangle with its apex on the beam at pos and a 2-unit
        ' base 2 units below. Repeating the first point as the fourth closes the outline.
        Dim sup(3) As PointF

        sup(0) = pos
        sup(1) = New PointF(pos.X - 1.0F, pos.Y + 2.0F)
        sup(2) = New PointF(pos.X + 1.0F, pos.Y + 2.0F)
        sup(3) = sup(0)
        g_print.TAO_Polygon(sup)

    End Sub

    ''' <summary>
    ''' Marks a beam-on-beam support with one diagonal stroke 4 wide and 8 high, centered on pos.
    ''' </summary>
    Friend Sub GerdSupport(ByVal pos As PointF)
        g_print.TAO_Line(pos.X - 2.0F, pos.Y + 4.0F, pos.X + 2.0F, pos.Y - 4.0F)
    End Sub

    ''' <summary>
    ''' Draws a fixed end as a 6-unit vertical wall centered on pos with six short hatch strokes 1
    ''' unit apart, on the right of the wall when rfix is True and on the left otherwise.
    ''' </summary>
    Friend Sub FixSupport(ByVal pos As PointF, ByVal rfix As Boolean)
        Dim px As Single = pos.X
        Dim py As Single = pos.Y
        g_print.TAO_Line(px, py - 3.0F, px, py + 3.0F)
        Dim w1 As Single = 1.0F
        Dim i As Integer
        For i = 0 To 5
            If rfix Then
                g_print.TAO_Line(px, py - 1.0F + w1 * i, px + 1.5F, py - 2.0F + w1 * i)
            Else
                g_print.TAO_Line(px - 1.5F, py - 1.0F + w1 * i, px, py - 2.0F + w1 * i)
            End If
        Next

    End Sub

    '等価線物荷重材の描き
    Friend Function WloadDraw(ByVal pos As PointF, ByVal a As Single, ByVal b As Single, ByVal c As Single, ByVal w1 As Single, ByVal w2 As Single) As Single

        ' Draws the load ordinates at x = a and x = a + b, extending w1 and w2 units from the beam
        ' toward smaller Y, joins their tips, and labels them. The dimension rows from
        ' SpanParaDraw follow, and their bottom Y is the result.
        Dim px As Single = pos.X + a
        Dim py As Single = pos.Y
        g_print.TAO_Line(px, py, px, py - w1)
        g_print.TAO_Line(px + b, py, px + b, py - w2)
        g_print.TAO_Line(px, py - w1, px + b, py - w2)
        g_print.TAO_String("w1", px - 1.0F, py - w1, StringAlignment.Far, StringAlignment.Far)
        g_print.TAO_String("w2", px + b + 1.0F, py - w2, StringAlignment.Near, StringAlignment.Far)

        py = SpanParaDraw(pos, a, b, c)

        Return py

    End Function

    ''' <summary>
    ''' Dimension lines run 3 to 13 units below pos. Segment labels sit on the first row at +8 and
    ''' "L" on the second at +13, and the result is pos.Y + 20. When c is 0 only the a|b tick is
    ''' drawn and the label "b" is placed at span - b/2, which is the same point as a + b/2.
    ''' </summary>
    Private Function SpanParaDraw(ByVal pos As PointF, ByVal a As Single, ByVal b As Single, ByVal c As Single) As Single
        Dim span As Single = a + b + c
        Dim py As Single = pos.Y : Dim px As Single = pos.X
        Dim px2 As Single = pos.X
        g_print.TAO_Line(px, py + 3.0F, px, py + 13.0F)
        g_print.TAO_Line(px + span, py + 3.0F, px + span, py + 13.0F)
        g_print.TAO_Line(px, py + 8.0F, px + span, py + 8.0F)
        g_print.TAO_Line(px, py + 13.0F, px + span, py + 13.0F)

        px += a
        g_print.TAO_Line(px, py + 3.0F, px, py + 8.0F)
        Dim al As StringAlignment = StringAlignment.Center : Dim av As StringAlignment = StringAlignment.Far
        g_print.TAO_String("a", px2 + a / 2.0F, py + 8.0F, al, av)
        If c = 0.0F Then
            px2 += span - b / 2.0F
            g_print.TAO_String("b", px2, py + 8.0F, al, av)
        Else
            g_print.TAO_String("b", px2 + a + b / 2.0F, py + 8.0F, al, av)
            px2 += span - c / 2.0F
            g_print.TAO_String("c", px2, py + 8.0F, al, av)

            g_print.TAO_Line(px + b, py + 3.0F, px + b, py + 8.0F)
        End If
        px = pos.X + span / 2.0F
        g_print.TAO_String("L", px, py + 13.0F, al, av)

        Return py + 20.0F

    End Function

    ''' <summary>
    ''' Draws one downward arrow per distance in a(), each 5 units long and ending on the beam. A
    ''' single load is labelled "P", while several are numbered P1, P2 and so on in array order.
    ''' </summary>
    Friend Sub PloadDraw(ByVal pos As PointF, ByVal a() As Single)

        Dim px As Single = pos.X : Dim py As Single = pos.Y

        PenWidthPush(0.3F)

        Dim amax As Integer = a.Length - 1

        For i As Integer = 0 To amax

            g_print.TAO_ArrowLine(px + a(i), py - 5.0F, px + a(i), py, 2)
            '単一荷重ではないとき
            If amax > 0 Then
                g_print.TAO_String("P" & (i + 1).ToString, px + a(i), py - 5.0F, StringAlignment.Center, StringAlignment.Far)
            Else
                g_print.TAO_String("P", px + a(i), py - 5.0F, StringAlignment.Center, StringAlignment.Far)
            End If
        Next

        PenWidthPop()

    End Sub

    '引数：   pos=起点座標　a=梁端部からの距離 m=モーメント力
    Friend Sub MomentDraw(ByVal pos As PointF, ByVal a() As Single, ByVal m() As Single)
        ' Draws a polyline from pos through the points (a(i), m(i)) offset from pos. The last
        ' statement reads a(amax - 1), so a() and m() need at least two entries and m() must be at
        ' least as long as a().
        Dim px As Single = pos.X
        Dim py As Single = pos.Y

        Dim amax As Integer = a.Length - 1

        g_print.TAO_Line(px, py, px + a(0), py + m(0))

        For i As Integer = 0 To amax - 1
            g_print.TAO_Line(px + a(i), py + m(i), px + a(i + 1), py + m(i + 1))
        Next
        g_print.TAO_Line(px + a(amax - 1), py + m(amax - 1), px + a(amax), py + m(amax))

    End Sub

    ''' <summary>
    ''' Same polyline construction as MomentDraw, applied to shear values. It needs at least two
    ''' entries in a() and s().
    ''' </summary>
    Friend Sub ShearDraw(ByVal pos As PointF, ByVal a() As Single, ByVal s() As Single)
        Dim px As Single = pos.X
        Dim py As Single = pos.Y

        Dim amax As Integer = a.Length - 1

        g_print.TAO_Line(px, py, px + a(0), py + s(0))

        For i As Integer = 0 To amax - 1
            g_print.TAO_Line(px + a(i), py + s(i), px + a(i + 1), py + s(i + 1))
        Next

        g_print.TAO_Line(px + a(amax - 1), py + s(amax - 1), px + a(amax), py + s(amax))

    End Sub

    ''' <summary>
    ''' Same polyline construction as MomentDraw, applied to slope values. It needs at least two
    ''' entries in a() and s().
    ''' </summary>
    Friend Sub SitaDraw(ByVal pos As PointF, ByVal a() As Single, ByVal s() As Single)
        Dim px As Single = pos.X
        Dim py As Single = pos.Y

        Dim amax As Integer = a.Length - 1

        g_print.TAO_Line(px, py, px + a(0), py + s(0))

        For i As Integer = 0 To amax - 1
            g_print.TAO_Line(px + a(i), py + s(i), px + a(i + 1), py + s(i + 1))
        Next

        g_print.TAO_Line(px + a(amax - 1), py + s(amax - 1), px + a(amax), py + s(amax))

    End Sub

    ''' <summary>
    ''' Same polyline construction as MomentDraw, applied to deflection values. It needs at least
    ''' two entries in a() and s().
    ''' </summary>
    Friend Sub DeltaDraw(ByVal pos As PointF, ByVal a() As Single, ByVal s() As Single)
        Dim px As Single = pos.X
        Dim py As Single = pos.Y

        Dim amax As Integer = a.Length - 1

        g_print.TAO_Line(px, py, px + a(0), py + s(0))

        For i As Integer = 0 To amax - 1
            g_print.TAO_Line(px + a(i), py + s(i), px + a(i + 1), py + s(i + 1))
        Next

        g_print.TAO_Line(px + a(amax - 1), py + s(amax - 1), px + a(amax), py + s(amax))

    End Sub

    '等変分布物荷重反力   戻り:（左側反力、右側反力）
    Friend Function UniformlyReaction(ByVal w1 As Single, ByVal w2 As Single, ByVal span As Single) As Single()
        ' Reactions for a load varying linearly from w1 at A to w2 at B over the full span. For
        ' example, w1 = 2, w2 = 4, span 6 gives RA = 8 and RB = 10, which sum to the total load (2
        ' + 4)*6/2 = 18.
        Dim rc(1) As Single
        rc(0) = (2.0F * w1 + w2) * span / 6.0F
        rc(1) = (w1 + 2.0F * w2) * span / 6.0F
        Return rc
    End Function

    '等変分布物荷重せん断力
    Friend Function UniformlyShear(ByVal x As Single, ByVal w1 As Single, ByVal w2 As Single, ByVal span As Single, ByVal ra As Single) As Single
        ' Returns -1 for x outside 0 to span without evaluating. Otherwise it takes ra minus the
        ' load area up to x, where wx is the intensity at x. With the values above and x = 3: wx =
        ' 3 and q = 8 - (2 + 3)*3/2 = 0.5.
        If x < 0.0F OrElse x > span Then Return -1.0F
        Dim wx As Single = w1 + (w2 - w1) * x / span
        Dim q As Single = ra - (w1 + wx) * x / 2.0F
        Return q
    End Function

    '等変分布物荷重点荷重
    Friend Function UniformlyWeightX(ByVal x As Single, ByVal w1 As Single, ByVal w2 As Single, ByVal span As Single) As Single
        ' Load resultant from 0 to x, equal to (w1 + wx)*x/2. With w1 = 2, w2 = 4, span 6 and x =
        ' 3 it gives 7.5. No range check is made here.
        Dim wx As Single = (w1 * 2.0F + (w2 - w1) * x / span) * x / 2.0F
        Return wx
    End Function

    '等変分布物荷重モーメント
    Friend Function UniformlyMoment(ByVal x As Single, ByVal w1 As Single, ByVal w2 As Single, ByVal span As Single, ByVal ra As Single) As Single
        ' Returns 0 outside the span. Inside, it is ra*x less the moment of the load to the left
        ' of x. With w1 = 2, w2 = 4, span 6, ra = 8 and x = 3: 24 - 9 - 1.5 = 13.5.
        If x < 0.0F OrElse x > span Then Return 0.0F
        Dim m As Single = ra * x - w1 * x ^ 2 / 2.0F - (w2 - w1) * x ^ 3 / (6.0F * span)
        Return m
    End Function

    '等変分布物荷重モーメント角度
    Friend Function UniformlySita(ByVal w1 As Single, ByVal w2 As Single, ByVal span As Single) As Single()
        ' End slopes in EI units. A is positive and B negative, so the slope changes sign between
        ' them. Equal loads w give ±wL³/24.
        Dim sita(1) As Single       '0:A端角度、1:B端角度
        sita(0) = (w1 * 8.0F + w2 * 7.0F) * span ^ 3 / 360.0F
        sita(1) = -(w1 * 7.0F + w2 * 8.0F) * span ^ 3 / 360.0F
        Return sita
    End Function

    '等変分布物荷重モーメント角度
    Friend Function UniformlySitaX(ByVal x As Single, ByVal w1 As Single, ByVal w2 As Single, ByVal span As Single) As Single
        ' Slope at x, computing θA and RA internally and returning -1 outside the span. For a
        ' uniform w at x = L/2 the terms cancel to 0: wL³/24 - wL³/16 + wL³/48.
        If x < 0.0F OrElse x > span Then Return -1.0F
        Dim sa As Single = (w1 * 8.0F + w2 * 7.0F) * span ^ 3 / 360.0F
        Dim ra As Single = (2.0F * w1 + w2) * span / 6.0F

        Dim ix As Single = sa - ra * x ^ 2 / 2.0F + (w1 * x ^ 3 / 6.0F + (w2 - w1) * x ^ 4 / (24.0F * span))
        Return ix
    End Function

    '等変分布物荷重モーメント角度
    Friend Function UniformlySitaX(ByVal x As Single, ByVal w1 As Single, ByVal w2 As Single, ByVal span As Single, ByVal sa As Single, ByVal ra As Single) As Single
        ' Same slope formula, but θA and RA are supplied by the caller so that the bisection in
        ' UniformlyMaxDelta does not recompute them on every step.
        If x < 0.0F OrElse x > span Then Return -1.0F
        Dim ix As Single = sa - ra * x ^ 2 / 2.0F + (w1 * x ^ 3 / 6.0F + (w2 - w1) * x ^ 4 / (24.0F * span))
        Return ix
    End Function

    '等変分布物荷重たわみ
    Friend Function UniformlyDeltaX(ByVal x As Single, ByVal w1 As Single, ByVal w2 As Single, ByVal span As Single) As Single
        ' Deflection at x in EI units, multiplied by 100 before returning, with -1 outside the
        ' span. For a uniform w at midspan the bracketed sum is 5wL⁴/384 before scaling.
        If x < 0.0F OrElse x > span Then Return -1.0F
        Dim delta As Single = w1 * x ^ 4 / 24.0F + (w2 - w1) * x ^ 5 / (120.0F * span)
        delta = delta - span * (2.0F * w1 + w2) * x ^ 3 / 36.0F + (8.0F * w1 + 7.0F * w2) * span ^ 3 * x / 360.0F
        delta *= 100.0F
        Return delta
    End Function

    '等変分布物荷重最大モーメント
    Friend Function UniformlyMaxMoment(ByVal w1 As Single, ByVal w2 As Single, ByVal span As Single, ByRef maxpos As Single) As Single
        ' Finds the maximum moment where the shear crosses zero, by bisection between L/4 and
        ' 3L/4. For non-negative w1 and w2 that point lies between about 0.42L and 0.58L. The
        ' found position is written to maxpos.
        Dim ra As Single = (2.0F * w1 + w2) * span / 6.0F
        '左端部からせん断力ゼロポイント
        Dim x1 As Single = span / 4.0F
        Dim x2 As Single = x1 * 3.0F
        Dim p1 As Single
        Dim p2 As Single

        Dim xb As Single = 0.001F   '誤差
        Dim xc As Single            '最大モーメント位置
        Dim ix As Integer = 0
        ' The loop stops when the bracket is under 0.001 wide, when the midpoint shear is within
        ' 0.001 of zero, or after 100 halvings. For a uniform load the first midpoint L/2 already
        ' has zero shear. For a span of 0.002 or less the loop never runs and xc stays 0.
        Do While Math.Abs(x2 - x1) > xb AndAlso ix < 100
            xc = (x1 + x2) / 2.0F
            p1 = UniformlyShear(x1, w1, w2, span, ra)
            p2 = UniformlyShear(xc, w1, w2, span, ra)
            ' The sign of the shear at the left bound decides which half keeps the root. Opposite
            ' signs mean the zero lies between x1 and xc.
            If Math.Abs(p2) <= xb Then
                Exit Do
            ElseIf p1 * p2 < 0.0F Then
                x2 = xc
            Else
                x1 = xc
            End If
            ix += 1
        Loop
        maxpos = xc
        Dim mmax As Single = UniformlyMoment(xc, w1, w2, span, ra)
        Return mmax
    End Function

    '等変分布物荷重最大たわみ　　maxpos=最大たわみ位置
    Friend Function UniformlyMaxDelta(ByVal w1 As Single, ByVal w2 As Single, ByVal span As Single, ByRef maxpos As Single) As Single
        ' Same bisection as UniformlyMaxMoment, but it searches for the zero of the slope and then
        ' evaluates the deflection there. The result therefore carries UniformlyDeltaX's ×100
        ' scaling.
        Dim sa As Single = (w1 * 8.0F + w2 * 7.0F) * span ^ 3 / 360.0F
        Dim ra As Single = (2.0F * w1 + w2) * span / 6.0F
        Dim x1 As Single = span / 4.0F
        Dim x2 As Single = x1 * 3.0F
        Dim p1 As Single
        Dim p2 As Single

        Dim xb As Single = 0.001F
        Dim xc As Single
        Dim ix As Integer = 0
        Do While Math.Abs(x2 - x1) > xb AndAlso ix < 100
            xc = (x1 + x2) / 2.0F
            p1 = UniformlySitaX(x1, w1, w2, span, sa, ra)
            p2 = UniformlySitaX(xc, w1, w2, span, sa, ra)
            If Math.Abs(p2) <= xb Then
                Exit Do
            ElseIf p1 * p2 < 0.0F Then
                x2 = xc
            Else
                x1 = xc
            End If
            ix += 1
        Loop
        maxpos = xc
        Dim dmax As Single = UniformlyDeltaX(xc, w1, w2, span)
        Return dmax

    End Function

    '荷重反力
    '集中荷重反力
    Friend Function PloadReaction(ByVal p As Single, ByVal a As Single, ByVal span As Single) As Single()
        ' Simple-beam point-load reactions RA = P(L - a)/L and RB = Pa/L. For example, P = 10, a =
        ' 2, L = 5 gives (6, 4). A zero span divides by zero.
        Dim ra(1) As Single
        ra(0) = p * (span - a) / span
        ra(1) = p * a / span
        Return ra
    End Function

    ''' <summary>
    ''' Returns -1 outside the span. Otherwise the shear is RA up to and including the load point
    ''' and -RB beyond it.
    ''' </summary>
    Friend Function PloadShear(ByVal x As Single, ByVal p As Single, ByVal a As Single, ByVal span As Single) As Single
        If x < 0.0F OrElse x > span Then Return -1.0F
        Dim qx As Single = p * (span - a) / span
        Dim q As Single = qx
        If a < x Then q = -p * a / span
        Return q
    End Function

    ''' <summary>
    ''' Moment RA*x left of the load and RB*(L - x) right of it, with -1 outside the span. For
    ''' example, P = 10, a = 2, L = 5 at x = 2 gives 6*2 = 12, which equals Pab/L.
    ''' </summary>
    Friend Function PloadMoment(ByVal x As Single, ByVal p As Single, ByVal a As Single, ByVal span As Single) As Single
        If x < 0.0F OrElse x > span Then Return -1.0F
        Dim mx As Single = p * (span - a) / span
        Dim m As Single = mx * x
        If a < x Then m = p * a / span * (span - x)
        Return m
    End Function

    ''' <summary>
    ''' End slopes in EI units. For example, P = 10, a = 2, L = 5 (b = 3) gives θA = 10*3*16/30 = 16
    ''' and θB = 10*2*(4 - 25)/30 = -14.
    ''' </summary>
    Friend Function PloadSita(ByVal p As Single, ByVal a As Single, ByVal span As Single) As Single()
        Dim b As Single = span - a
        Dim sita(1) As Single
        sita(0) = p * b * (span ^ 2 - b ^ 2) / (6.0F * span)
        sita(1) = p * a * (a ^ 2 - span ^ 2) / (6.0F * span)
        Return sita
    End Function

    ''' <summary>
    ''' Slope at x with one branch per side of the load, and -1 outside the span. The sign falls
    ''' from θA at x = 0 to θB at x = L, which is what PloadMaxDelta's bisection relies on.
    ''' </summary>
    Friend Function PloadSitaX(ByVal x As Single, ByVal p As Single, ByVal a As Single, ByVal span As Single) As Single
        If x < 0.0F OrElse x > span Then Return -1.0F
        Dim b As Single = span - a
        Dim sitx As Single = p * b * (span ^ 2 - b ^ 2 - 3.0F * x ^ 2) / (6.0F * span)
        If a < x Then sitx = -p * a * (span ^ 2 - a ^ 2 - 3.0F * (span - x) ^ 2) / (6.0F * span)
        Return sitx
    End Function

    '集中荷重たわみ
    Friend Function PloadDeltaX(ByVal x As Single, ByVal p As Single, ByVal a As Single, ByVal span As Single) As Single

        ' Deflection at x in EI units, and -1 outside the span. For example, P = 10, a = 2, L = 5
        ' at x = 2: 10*3*2*(16 - 4)/30 = 24, which equals Pa²b²/(3L).
        If x < 0.0F OrElse x > span Then Return -1.0F
        Dim b As Single = span - a
        Dim deltax As Single = p * b * x * (a * (a + 2.0F * b) - x ^ 2) / (6.0F * span)
        If a < x Then deltax = p * a * (span - x) * (b * (2.0F * a + b) - (span - x) ^ 2) / (6.0F * span)
        Return deltax

    End Function

    ''' <summary>
    ''' The maximum moment under a single point load is at the load itself, so no search is needed.
    ''' </summary>
    Friend Function PloadMaxMoment(ByVal p As Single, ByVal a As Single, ByVal span As Single) As Single
        Dim b As Single = span - a
        Dim mmax As Single = p * a * b / span
        Return mmax
    End Function

    '集中荷重たわみとたわみ角度
    Friend Function PloadMaxDelta(ByVal p As Single, ByVal a As Single, ByVal span As Single, ByRef maxpos As Single) As Single
        ' The search covers the whole span, over which the slope falls from θA to θB, so maxpos
        ' lands where the slope is zero.
        Dim x1 As Single = 0.0F
        Dim x2 As Single = span
        Dim p1 As Single
        Dim p2 As Single

        Dim xb As Single = 0.001F
        Dim xc As Single
        Dim ix As Integer = 0
        ' First step for P = 10, a = 2, L = 5: xc = 2.5, the slope at 0 is 16 and at 2.5 it is
        ' -1.5. The signs differ, so x2 becomes 2.5. The search converges near x = 5 - √7 ≈ 2.354.
        Do While Math.Abs(x2 - x1) > xb AndAlso ix < 100
            xc = (x1 + x2) / 2.0F
            p1 = PloadSitaX(x1, p, a, span)
            p2 = PloadSitaX(xc, p, a, span)
            If Math.Abs(p2) <= xb Then
                Exit Do
            ElseIf p1 * p2 < 0.0F Then
                x2 = xc
            Else
                x1 = xc
            End If
            ix += 1
        Loop
        maxpos = xc
        Dim dmax As Single = PloadDeltaX(xc, p, a, span)
        Return dmax

    End Function

    'R=0角度A端反を求める
    Friend Function R0AngleReactionA(ByVal w1 As Single, ByVal a As Single, ByVal b As Single, ByVal span As Single) As Single
        ' Reaction at A for a triangle that falls from w1 at x = a to zero at a + b. Its resultant
        ' w1*b/2 acts 2b/3 + c from B. For example, w1 = 6, a = 1, b = 3, span 6 gives 6*3*12/36 =
        ' 6.
        Dim c As Single = span - a - b
        Dim ra As Single = w1 * b * (2.0F * b + 3.0F * c)
        ra /= 6.0F * span
        Return ra
    End Function

    'R=0角度B端反を求める
    Friend Function R0AngleReactionB(ByVal w1 As Single, ByVal a As Single, ByVal b As Single, ByVal span As Single) As Single
        ' Reaction at B for the same falling triangle, taking moments about A. With the example
        ' above it gives 6*3*6/36 = 3, so RA + RB = 9 = w1*b/2.
        Dim c As Single = span - a - b
        Dim ra As Single = w1 * b * (3.0F * a + b)
        ra /= 6.0F * span
        Return ra
    End Function

    'R=0せん断
    Friend Function R0AngleShearX(ByVal x As Single, ByVal w1 As Single, ByVal a As Single, ByVal b As Single, ByVal span As Single, ByVal ra As Single) As Single
        ' Shear for the falling triangle. The middle branch subtracts the load from a to x, w1*(x
        ' - a)*(2b - (x - a))/(2b). Past a + b the whole w1*b/2 is subtracted. x outside 0 to span
        ' leaves 0.
        Dim qx As Single
        If 0.0F <= x AndAlso x < a Then
            qx = ra
        ElseIf a <= x AndAlso x < a + b Then
            qx = ra - w1 * (a + 2.0F * b - x) * (x - a) / (2.0F * b)
        ElseIf a + b <= x AndAlso x <= span Then
            qx = ra - w1 * b / 2.0F
        End If
        Return qx
    End Function

    'R=0モーメント
    Friend Function R0AngleMomentX(ByVal x As Single, ByVal w1 As Single, ByVal a As Single, ByVal b As Single, ByVal span As Single, ByVal ra As Single) As Single
        ' The moment is measured from B using d = L - x and RB = w1*b/2 - ra. The unloaded end
        ' piece and the loaded piece are tested first, and the unloaded part near A uses ra*x. x =
        ' 0 returns 0 unless a is 0.
        Dim mx As Single = 0.0F
        Dim c As Single = span - a - b
        Dim d As Single = span - x
        Dim rb As Single = w1 * b / 2.0F - ra

        If 0.0F <= d AndAlso d < c Then
            mx = rb * d
        ElseIf c <= d AndAlso d <= b + c Then
            mx = rb * d - w1 * (d - c) ^ 3 / (6.0F * b)
        ElseIf 0.0F < x AndAlso x < a Then
            mx = ra * x
        End If
        Return mx

    End Function

    'R=0角度
    Friend Function R0AngleSitaX(ByVal x As Single, ByVal w1 As Single, ByVal a As Single, ByVal b As Single, ByVal span As Single, ByVal ra As Single, ByVal ia As Single) As Single
        ' Slope for the falling triangle, starting from the A-end slope ia and subtracting the
        ' integrated reaction moment. Load terms are added once x passes a. Outside the span it
        ' returns 0.
        Dim ix As Single = 0.0F
        If 0.0F <= x AndAlso x <= a Then
            ix = ia - ra * x ^ 2 / 2.0F
        ElseIf a < x AndAlso x <= a + b Then
            ix = ia - ra * x ^ 2 / 2.0F
            ix += w1 * (-(x - a) ^ 4 / (4.0F * b) + (x - a) ^ 3) / 6.0F
        ElseIf a + b < x AndAlso x <= span Then
            ix = ia - ra * x ^ 2 / 2.0F
            ix += w1 * b * (6.0F * (x - a - b) ^ 2 + 8.0F * b * (x - a - b) + 3.0F * b ^ 2) / 24.0F
        End If
        Return ix

    End Function

    'R=0たわみ
    Friend Function R0AngleDeltaX(ByVal x As Single, ByVal w1 As Single, ByVal a As Single, ByVal b As Single, ByVal span As Single, ByVal ra As Single, ByVal ia As Single) As Single
        ' Deflection for the falling triangle, built the same way as R0AngleSitaX. The strict
        ' bounds make x = 0 and x = span return 0, the support deflections.
        Dim delta As Single = 0.0F

        If 0.0F < x AndAlso x < a Then
            delta = ia * x - ra * x ^ 3 / 6.0F
        ElseIf a <= x AndAlso x < a + b Then
            delta = ia * x - ra * x ^ 3 / 6.0F
            delta += w1 * (-(x - a) ^ 5 / (5.0F * b) + (x - a) ^ 4) / 24.0F
        ElseIf a + b <= x AndAlso x < span Then
            delta = ia * x - ra * x ^ 3 / 6.0F
            delta += w1 * b * (2.0F * (x - a - b) ^ 3 + 4.0F * b * (x - a - b) ^ 2 + 3.0F * b ^ 2 * (x - a - b) + 4.0F * b ^ 3 / 5.0F) / 24.0F
        End If
        Return delta

    End Function

    'L=0角度A端反を求める
    Friend Function L0AngleReactionA(ByVal w2 As Single, ByVal a As Single, ByVal b As Single, ByVal span As Single) As Single
        ' Reaction at A for a triangle rising from zero at a to w2 at a + b. Its resultant acts
        ' b/3 + c from B. For example, w2 = 6, a = 1, b = 3, span 6 gives 6*3*9/36 = 4.5.
        Dim c As Single = span - a - b
        Dim ra As Single = w2 * b * (b + 3.0F * c)
        ra /= 6.0F * span
        Return ra
    End Function

    'L=0角度B端反を求める
    Friend Function L0AngleReactionB(ByVal w2 As Single, ByVal a As Single, ByVal b As Single, ByVal span As Single) As Single
        ' Reaction at B for the rising triangle. With the same numbers it is 4.5, so the two
        ' reactions are equal because the centroid falls at midspan.
        Dim ra As Single = w2 * b * (3.0F * a + 2.0F * b)
        ra /= 6.0F * span
        Return ra
    End Function

    'L=0せん断
    Friend Function L0AngleShearX(ByVal x As Single, ByVal w2 As Single, ByVal a As Single, ByVal b As Single, ByVal span As Single, ByVal ra As Single) As Single
        ' Shear for the rising triangle. The load from a to x is w2*(x - a)²/(2b), and the full
        ' w2*b/2 is subtracted past a + b. x outside 0 to span leaves 0.
        Dim qx As Single
        If 0.0F <= x AndAlso x < a Then
            qx = ra
        ElseIf a <= x AndAlso x < a + b Then
            qx = ra - w2 * (x - a) ^ 2 / (2.0F * b)
        ElseIf a + b <= x AndAlso x <= span Then
            qx = ra - w2 * b / 2.0F
        End If
        Return qx
    End Function

    'L=0モーメント
    Friend Function L0AngleMomentX(ByVal x As Single, ByVal w2 As Single, ByVal a As Single, ByVal b As Single, ByVal span As Single, ByVal ra As Single) As Single
        ' Moment for the rising triangle, measured from A up to a + b and from B with RB = w2*b/2
        ' - ra after that. x = span returns 0.
        Dim mx As Single = 0.0F
        If 0.0F <= x AndAlso x < a Then
            mx = ra * x
        ElseIf a <= x AndAlso x <= a + b Then
            mx = ra * x - w2 * (x - a) ^ 3 / (6.0F * b)
        ElseIf a + b < x AndAlso x < span Then
            Dim d As Single = span - x
            Dim rb As Single = w2 * b / 2.0F - ra
            mx = rb * d
        End If
        Return mx

    End Function

    'L=0角度
    Friend Function L0AngleSitaX(ByVal x As Single, ByVal w2 As Single, ByVal a As Single, ByVal b As Single, ByVal span As Single, ByVal ra As Single, ByVal ia As Single) As Single
        ' Slope for the rising triangle from the A-end slope ia. It has the same structure as
        ' R0AngleSitaX, with the rising-load integral terms.
        Dim ix As Single = 0.0F
        If 0.0F <= x AndAlso x <= a Then
            ix = ia - ra * x ^ 2 / 2.0F
        ElseIf a < x AndAlso x <= a + b Then
            ix = ia - ra * x ^ 2 / 2.0F
            ix += w2 * (x - a) ^ 4 / (24.0F * b)
        ElseIf a + b < x AndAlso x <= span Then
            ix = ia - ra * x ^ 2 / 2.0F
            ix += w2 * b * (6.0F * (x - a - b) ^ 2 + 4.0F * b * (x - a - b) + b ^ 2) / 24.0F
        End If
        Return ix

    End Function

    'L=0たわみ
    Friend Function L0AngleDeltaX(ByVal x As Single, ByVal w2 As Single, ByVal a As Single, ByVal b As Single, ByVal span As Single, ByVal ra As Single, ByVal ia As Single) As Single
        ' Deflection for the rising triangle. x = 0 and x = span fall outside every branch and
        ' return 0.
        Dim delta2 As Single = 0.0F

        If 0.0F < x AndAlso x < a Then
            delta2 = ia * x - ra * x ^ 3 / 6.0F
        ElseIf a <= x AndAlso x < a + b Then
            delta2 = ia * x - ra * x ^ 3 / 6.0F
            delta2 += w2 * (x - a) ^ 5 / (120.0F * b)
        ElseIf a + b <= x AndAlso x < span Then
            delta2 = ia * x - ra * x ^ 3 / 6.0F
            delta2 += w2 * b * (b ^ 3 / 5.0F + b ^ 2 * (x - a - b) + 2.0F * b * (x - a - b) ^ 2 + 2.0F * (x - a - b) ^ 3) / 24.0F
        End If
        Return delta2

    End Function

    'L=0反力
    Friend Function TrapezoidReaction(ByVal w1 As Single, ByVal w2 As Single, ByVal a As Single, ByVal b As Single, ByVal span As Single) As Single()
        ' Replaces the varying load by its two equivalent end loads, acting at a and a + b. It
        ' then takes moments about A for RB and gets RA as total load minus RB. For example, w1 =
        ' 2, w2 = 4, a = 1, b = 3, span 6 gives reac (4, 5), r2 = 24, RB = 4, RA = 5.
        Dim rc(1) As Single
        Dim reac() As Single
        Dim r1 As Single = 0.0F : Dim r2 As Single = 0.0F
        reac = TrapezoidReaction(w1, w2, b)
        r1 += reac(0) + reac(1)
        r2 += reac(0) * a
        r2 += reac(1) * (a + b)
        rc(1) = r2 / span
        rc(0) = r1 - rc(1)

        Return rc
    End Function

    ''' <summary>
    ''' Equivalent end loads for a varying load over length `span`, the same formula as
    ''' UniformlyReaction. The five-argument overload and the moment-diagram routines call it with
    ''' partial lengths.
    ''' </summary>
    Friend Function TrapezoidReaction(ByVal w1 As Single, ByVal w2 As Single, ByVal span As Single) As Single()
        Dim rc(1) As Single
        rc(0) = (2.0F * w1 + w2) * span / 6.0F
        rc(1) = (w1 + w2 * 2.0F) * span / 6.0F

        Return rc
    End Function

    'L=0着力位置せん断力
    Friend Function TrapezoidShearX(ByVal x As Single, ByVal w1 As Single, ByVal w2 As Single, ByVal a As Single, ByVal b As Single, ByVal span As Single) As Single
        ' Total shear as the sum of the falling-w1 and rising-w2 triangle solutions. Both
        ' reactions are recomputed on every call, so it is self-contained but costly inside a
        ' bisection loop.
        Dim ra1 As Single = R0AngleReactionA(w1, a, b, span)
        Dim ra2 As Single = L0AngleReactionA(w2, a, b, span)
        Dim qx As Single = R0AngleShearX(x, w1, a, b, span, ra1)
        qx += L0AngleShearX(x, w2, a, b, span, ra2)

        Return qx
    End Function

    'L=0着力位置荷重
    Friend Function TrapezoidWeightX(ByVal x As Single, ByVal w1 As Single, ByVal w2 As Single, ByVal a As Single, ByVal b As Single, ByVal span As Single) As Single
        ' Load resultant between a and x. It is 0 up to a and the full (w1 + w2)*b/2 from a + b to
        ' span. x beyond the span returns 0.
        Dim wx As Single = 0.0F
        If a < x AndAlso x < a + b Then
            wx = (w1 * 2.0F + (w2 - w1) * (x - a) / b) * (x - a) / 2.0F
        ElseIf a + b <= x AndAlso x <= span Then
            wx = (w1 + w2) * b / 2.0F
        End If

        Return wx
    End Function

    'L=0着力位置荷重
    Friend Function TrapezoidXW(ByVal w1 As Single, ByVal w2 As Single, ByVal b As Single, ByVal x As Single) As Single
        ' Intensity at a local position x measured from the start of the loaded length b,
        ' interpolated from w1 to w2. Outside 0 to b it returns 0.
        Dim x2 As Single = 0.0F

        If 0.0F <= x AndAlso x <= b Then x2 = w1 + (w2 - w1) * x / b

        Return x2
    End Function

    'L=0着力位置モーメント 
    Friend Function TrapezoidMomentX(ByVal x As Single, ByVal w1 As Single, ByVal w2 As Single, ByVal a As Single, ByVal b As Single, ByVal span As Single, ByVal ra1 As Single, ByVal ra2 As Single) As Single
        ' ra1 and ra2 must be the per-triangle A reactions from R0AngleReactionA and
        ' L0AngleReactionA, not the total RA and RB. The result is the sum of the two triangle
        ' moments.
        Dim mx As Single = R0AngleMomentX(x, w1, a, b, span, ra1)
        mx += L0AngleMomentX(x, w2, a, b, span, ra2)

        Return mx
    End Function
#Region "角度の求め方"
    'L=0に角度をかけ求める
    'R=0角度A端反を求める
    Friend Function R0AngleSitaA(ByVal w1 As Single, ByVal a As Single, ByVal b As Single, ByVal span As Single) As Single

        ' A-end slope of the falling-w1 triangle in EI units, from the beam's boundary condition
        ' of zero deflection at B.
        Dim c As Single = span - a - b
        Dim ra As Single = R0AngleReactionA(w1, a, b, span)
        Dim sa As Single = ra * span ^ 2 / 6.0F - w1 * b * (4.0F * b ^ 3 / 5.0F + 3.0F * b ^ 2 * c + 4.0F * b * c ^ 2 + 2.0F * c ^ 3) / (24.0F * span)

        Return sa

    End Function

    'R=0角度B端角度
    Friend Function R0AngleSitaB(ByVal w1 As Single, ByVal a As Single, ByVal b As Single, ByVal span As Single) As Single
        ' B-end slope of the falling triangle, obtained by integrating from θA across the span. θA
        ' and RA are recomputed by the called functions.
        Dim c As Single = span - a - b
        Dim sa As Single = R0AngleSitaA(w1, a, b, span)
        Dim ra As Single = R0AngleReactionA(w1, a, b, span)
        Dim sb As Single = sa - ra * span ^ 2 / 2.0F + w1 * b * (3.0F * b ^ 2 + 8.0F * b * c + 6.0F * c ^ 2) / 24.0F
        Return sb
    End Function

    'L=0端角度A端反を求める
    Friend Function L0AngleSitaA(ByVal w2 As Single, ByVal a As Single, ByVal b As Single, ByVal span As Single) As Single
        ' A-end slope of the rising-w2 triangle, counterpart of R0AngleSitaA.
        Dim c As Single = span - a - b
        Dim ra As Single = L0AngleReactionA(w2, a, b, span)
        Dim sa As Single = ra * span ^ 2 / 6.0F - w2 * b * (b ^ 3 / 5.0F + b ^ 2 * c + 2.0F * b * c ^ 2 + 2.0F * c ^ 3) / (24.0F * span)

        Return sa

    End Function

    'L=0端角度B端角度を求める
    Friend Function L0AngleSitaB(ByVal w2 As Single, ByVal a As Single, ByVal b As Single, ByVal span As Single) As Single
        ' B-end slope of the rising triangle, from its θA and RA.
        Dim c As Single = span - a - b
        Dim sa As Single = L0AngleSitaA(w2, a, b, span)
        Dim ra As Single = L0AngleReactionA(w2, a, b, span)
        Dim sb As Single = sa - ra * span ^ 2 / 2.0F + w2 * b * (b ^ 2 + 4.0F * b * c + 6.0F * c ^ 2) / 24.0F
        Return sb
    End Function

    '舟荷重モーメント角度　戻り値：A端角度、B端角度
    Friend Function TrapezoidSita(ByVal w1 As Single, ByVal w2 As Single, ByVal a As Single, ByVal b As Single, ByVal span As Single) As Single()
        ' Returns the A-end slope of each triangle, with index 0 for the w1 triangle and 1 for the
        ' w2 triangle. This is the s() layout that TrapezoidSitaX, TrapezoidDeltaX and
        ' TrapezoidMaxDelta read.
        Dim rc() As Single = TrapezoidReaction(w1, w2, a, b, span)
        Dim ra As Single = rc(0)
        Dim sita1 As Single = R0AngleSitaA(w1, a, b, span)
        Dim sita2 As Single = L0AngleSitaA(w2, a, b, span)

        Return {sita1, sita2}
    End Function

    '　ra=A端反力
    '戻り値：A端角度、B端角度
    Friend Function TrapezoidSita(ByVal w1 As Single, ByVal w2 As Single, ByVal a As Single, ByVal b As Single, ByVal span As Single, ByVal ra As Single) As Single()
        ' Combined end slopes of the whole varying load for a given total RA. Index 0 is θA and
        ' index 1 is θB, with θB found by integrating θA across the span.
        Dim c As Single = span - a - b
        Dim sita1 As Single = ra * span ^ 2 / 6.0F
        'R=0A端角度
        sita1 -= w1 * b * (4.0F * b ^ 3 / 5.0F + 3.0F * b ^ 2 * c + 4.0F * b * c ^ 2 + 2.0F * c ^ 3) / (24.0F * span)
        'L=0A端角度
        sita1 -= w2 * b * (b ^ 3 / 5.0F + b ^ 2 * c + 2.0F * b * c ^ 2 + 2.0F * c ^ 3) / (24.0F * span)
        'R=0b端
        Dim sitab As Single = sita1 - ra * span ^ 2 / 2.0F
        sitab += w1 * b * (3.0F * b ^ 2 + 8.0F * b * c + 6.0F * c ^ 2) / 24.0F
        'L=0b端角度
        sitab += w2 * b * (b ^ 2 + 4.0F * b * c + 6.0F * c ^ 2) / 24.0F

        Return {sita1, sitab}
    End Function

    'L=0角度
    Friend Function TrapezoidSitaX(ByVal x As Single, ByVal w1 As Single, ByVal w2 As Single, ByVal a As Single, ByVal b As Single, ByVal span As Single, ByVal r() As Single, ByVal s() As Single) As Single
        ' r() and s() use the per-triangle layout: index 0 holds the w1 triangle's reaction and
        ' slope, index 1 the w2 triangle's. The result is their sum.
        Dim sitax As Single = R0AngleSitaX(x, w1, a, b, span, r(0), s(0))
        sitax += L0AngleSitaX(x, w2, a, b, span, r(1), s(1))

        Return sitax
    End Function

    'L=0delta角度
    Friend Function TrapezoidDeltaX(ByVal x As Single, ByVal w1 As Single, ByVal w2 As Single, ByVal a As Single, ByVal b As Single, ByVal span As Single, ByVal r() As Single, ByVal s() As Single) As Single
        ' Deflection by superposition of the two triangle solutions, with the same r() and s()
        ' layout as TrapezoidSitaX.
        Dim deltax As Single = R0AngleDeltaX(x, w1, a, b, span, r(0), s(0))
        deltax += L0AngleDeltaX(x, w2, a, b, span, r(1), s(1))

        Return deltax
    End Function
#End Region

    '舟荷重最大モーメント
    Friend Function TrapezoidMaxMoment(ByVal w1 As Single, ByVal w2 As Single, ByVal a As Single, ByVal b As Single, ByVal span As Single, ByRef maxpos As Single) As Single
        ' Bisection on the total shear restricted to the loaded length a to a + b. On a simple
        ' beam the shear is constant in the unloaded parts, so a sign change can only occur there.
        ' Per-triangle reactions are built for the final moment call.
        Dim rc() As Single = {R0AngleReactionA(w1, a, b, span), L0AngleReactionA(w2, a, b, span)}
        Dim x1 As Single = a : Dim x2 As Single = a + b
        Dim p1 As Single : Dim p2 As Single

        Dim xb As Single = 0.001 '誤差
        Dim xc As Single        '最大モーメント位置
        Dim ix As Integer = 0
        Do While Math.Abs(x2 - x1) > xb AndAlso ix < 100
            xc = (x1 + x2) / 2.0F
            p1 = TrapezoidShearX(x1, w1, w2, a, b, span)
            p2 = TrapezoidShearX(xc, w1, w2, a, b, span)
            If Math.Abs(p2) <= xb Then
                Exit Do
            ElseIf p1 * p2 < 0.0F Then
                x2 = xc
            Else
                x1 = xc
            End If
            ix += 1
        Loop
        maxpos = xc
        Dim mmax As Single = TrapezoidMomentX(xc, w1, w2, a, b, span, rc(0), rc(1))
        Return mmax
    End Function

    '舟荷重最大たわみ
    Friend Function TrapezoidMaxDelta(ByVal w1 As Single, ByVal w2 As Single, ByVal a As Single, ByVal b As Single, ByVal span As Single, ByRef maxpos As Single, ByVal r() As Single, ByVal s() As Single) As Single
        ' Bisection on the combined slope within the loaded length. The caller supplies r() and
        ' s() in the per-triangle layout, and maxpos receives the position found.
        Dim x1 As Single = a : Dim x2 As Single = a + b
        Dim p1 As Single : Dim p2 As Single

        Dim xb As Single = 0.001F   '誤差
        Dim xc As Single            '最大たわみ位置
        Dim ix As Integer = 0
        Do While Math.Abs(x2 - x1) > xb AndAlso ix < 100
            xc = (x1 + x2) / 2.0F
            p1 = TrapezoidSitaX(x1, w1, w2, a, b, span, r, s)
            p2 = TrapezoidSitaX(xc, w1, w2, a, b, span, r, s)
            If Math.Abs(p2) <= xb Then
                Exit Do
            ElseIf p1 * p2 < 0.0F Then
                x2 = xc
            Else
                x1 = xc
            End If
            ix += 1
        Loop
        maxpos = xc
        Dim mmax As Single = TrapezoidDeltaX(xc, w1, w2, a, b, span, r, s)
        Return mmax
    End Function

    '片持舟荷重反力
    Friend Function CantyTrapezoidReaction(ByVal w1 As Single, ByVal w2 As Single, ByVal b As Single) As Single
        ' Cantilever reaction with the sign convention of this group: the total load (w1 +
        ' w2)*b/2, negated.
        Dim rc As Single = -(w1 + w2) * b / 2.0F
        Return rc
    End Function

    '片持舟荷重せん断力
    Friend Function CantyTrapezoidShear(ByVal x As Single, ByVal w1 As Single, ByVal w2 As Single, ByVal a As Single, ByVal b As Single, ByVal span As Single) As Single
        ' x is measured from the free end, and the load lies between a and a + b. For example, w1
        ' = 2, w2 = 4, a = 1, b = 3 at x = 2.5 gives intensity 3 and shear -(2 + 3)*1.5/2 = -3.75.
        Dim shear As Single = 0.0F
        If x <= a Then Return shear
        If a < x AndAlso x < a + b Then
            Dim w As Single = w1 + (w2 - w1) / b * (x - a)  'a + b時点で(w2)にするためにはxb/bで増加分を加算し大きく評価する必要がある
            shear = -(w1 + w) * (x - a) / 2.0F

        ElseIf a + b <= x AndAlso x <= span Then
            shear = -(w1 + w2) * b / 2.0F

        End If
        Return shear
    End Function

    '片持舟荷重点荷重
    Friend Function CantyTrapezoidWeightX(ByVal x As Single, ByVal w1 As Single, ByVal w2 As Single, ByVal a As Single, ByVal b As Single, ByVal span As Single) As Single
        ' Returns the cantilever shear value directly, i.e. the negated load resultant from the
        ' free end to x.
        Return CantyTrapezoidShear(x, w1, w2, a, b, span)
    End Function

    '片持舟荷重モーメント
    Friend Function CantyTrapezoidMomentX(ByVal x As Single, ByVal w1 As Single, ByVal w2 As Single, ByVal a As Single, ByVal b As Single, ByVal span As Single) As Single
        ' Cantilever moment with s = x - a. Inside the load the falling and rising parts
        ' contribute w1*(3b s² - s³)/(6b) and w2 s³/(6b). Past it the resultants act at their
        ' centroids. At x = span this equals CantyTrapezoidMoment.
        Dim moment As Single = 0.0F
        If x <= a Then Return moment
        Dim x2 As Single = x - a
        If a <= x AndAlso x <= a + b Then
            moment = -w1 * (3.0F * b * x2 ^ 2 - x2 ^ 3)
            moment -= w2 * x2 ^ 3
            moment /= 6.0F * b
        ElseIf a + b < x AndAlso x <= span Then
            moment = -w1 * b * (3.0F * x2 - b)
            moment -= w2 * b * (3.0F * x2 - b * 2.0F)
            moment /= 6.0F
        End If
        Return moment
    End Function

    '片持舟荷重モーメント
    Friend Function CantyTrapezoidMoment(ByVal w1 As Single, ByVal w2 As Single, ByVal a As Single, ByVal b As Single, ByVal span As Single) As Single

        ' Fixed-end moment as the uniform w1 part plus the extra triangle (w2 - w1). For example,
        ' w1 = 2, w2 = 4, b = 3, c = 2 gives -21 - 9 = -30.
        Dim c As Single = span - a - b
        Dim ma As Single = -w1 * b * (b / 2.0F + c)
        ma -= (w2 - w1) * b * (b + 3.0F * c) / 6.0F

        Return ma

    End Function

    '片持舟荷重モーメント角度
    Friend Function CantyTrapezoidSita(ByVal w1 As Single, ByVal w2 As Single, ByVal a As Single, ByVal b As Single, ByVal span As Single) As Single
        ' Free-end slope in EI units, negative under this group's convention. The whole unloaded
        ' free length a rotates with it.
        Dim c As Single = span - a - b
        Dim sita1 As Single = -w1 * b * (3.0F * b ^ 2 + 8.0F * b * c + 6.0F * c ^ 2)
        sita1 -= w2 * b * (b ^ 2 + 4.0F * b * c + 6.0F * c ^ 2)
        sita1 /= 24.0F
        Return sita1
    End Function

    '片持舟荷重たわみ
    Friend Function CantyTrapezoidDelta(ByVal w1 As Single, ByVal w2 As Single, ByVal a As Single, ByVal b As Single, ByVal span As Single) As Single
        ' Free-end deflection in EI units, positive. The terms in a carry the free-end slope over
        ' the unloaded length a.
        Dim c As Single = span - a - b
        Dim deltaa1 As Single = w1 * b * (11.0F * b ^ 3 + 40.0F * b ^ 2 * c + 50.0F * b * c ^ 2 + 20.0F * c ^ 3)
        deltaa1 += w1 * b * 5.0F * (3.0F * b ^ 2 + 8.0F * b * c + 6.0F * c ^ 2) * a
        deltaa1 += w2 * b * (5.0F * (b ^ 2 + 4.0F * b * c + 6.0F * c ^ 2) * a + 4.0F * (b ^ 3 + 5.0F * b ^ 2 * c + 10.0F * b * c ^ 2 + 5.0F * c ^ 3))
        deltaa1 /= 120.0F
        Return deltaa1
    End Function

    '片持舟荷重モーメント角度
    Friend Function CantyTrapezoidSitaX(ByVal x As Single, ByVal w1 As Single, ByVal w2 As Single, ByVal a As Single, ByVal b As Single, ByVal span As Single) As Single
        ' Slope at x with span2 the unloaded length c next to the fixed end and xa = span - x. It
        ' is constant up to a, and equal to the free-end slope there, varies along the load, and
        ' is 0 at and beyond the support.
        Dim span2 As Single = span - a - b
        Dim sitax As Single
        Dim xa As Single
        If 0.0F <= x AndAlso x <= a Then
            sitax = -w2 * b * (6.0F * span2 ^ 2 + 4.0F * span2 * b + b ^ 2)
            sitax -= w1 * b * (6.0F * span2 ^ 2 + 8.0F * span2 * b + 3.0F * b ^ 2)
            sitax /= 24.0F

        ElseIf a < x AndAlso x <= a + b Then
            xa = span - x
            sitax = -w2 * (b * (6.0F * span2 ^ 2 + 4.0F * span2 * b + b ^ 2) - (span2 + b - xa) ^ 4 / b)
            sitax -= w1 * (b * (6.0F * span2 ^ 2 + 8.0F * span2 * b + 3.0F * b ^ 2) - 4.0F * (span2 + b - xa) ^ 3 + (span2 + b - xa) ^ 4 / b)
            sitax /= 24.0F

        ElseIf a + b < x AndAlso x < span Then
            xa = span - x
            sitax = -w2 * b * xa * (6.0F * span2 + 2.0F * b - 3.0F * xa)
            sitax -= w1 * b * xa * (6.0F * span2 + 4.0F * b - 3.0F * xa)
            sitax /= 12.0F

        ElseIf x >= span Then
            sitax = 0.0F
        End If

        Return sitax
    End Function

    '片持舟荷重たわみ
    Friend Function CantyTrapezoidDeltaX(ByVal x As Single, ByVal w1 As Single, ByVal w2 As Single, ByVal a As Single, ByVal b As Single, ByVal span As Single) As Single
        ' Deflection at x using the same span2 and distance-from-fixed-end form. Up to a it is
        ' linear in x, since the free part only rotates. It is 0 from the fixed end onward, and x
        ' below 0 also leaves 0.
        Dim span2 As Single = span - a - b
        Dim delatax As Single
        Dim deltax1 As Single

        If 0.0F <= x AndAlso x <= a Then
            deltax1 = w2 * b * ((6.0F * span2 ^ 2 + 4.0F * span2 * b + b ^ 2) * (span - x) - span2 * (2.0F * span2 ^ 2 + 2.0F * span2 * b + b ^ 2) - b ^ 3 / 5.0F) / 24.0F
            deltax1 += w1 * b * (4.0F * span2 ^ 3 + 4.0F * span2 ^ 2 * b - 4.0F * b ^ 3 / 5.0F + (6.0F * span2 ^ 2 + 8.0F * span2 * b + 3.0F * b ^ 2) * (span - x - span2)) / 24.0F

        ElseIf a < x AndAlso x <= a + b Then
            deltax1 = w2 * ((span2 + b - (span - x)) ^ 5 / (5.0F * b) + b * (6.0F * span2 ^ 2 + 4.0F * span2 * b + b ^ 2) * (span - x) - span2 * b * (2.0F * span2 ^ 2 + 2.0F * span2 * b + b ^ 2) - b ^ 4 / 5.0F) / 24.0F
            deltax1 += w1 * b * (4.0F * span2 ^ 3 + 4.0F * span2 ^ 2 * b - 4.0F * b ^ 3 / 5.0F + (6.0F * span2 ^ 2 + 8.0F * span2 * b + 3.0F * b ^ 2) * (span - x - span2) + (span2 + b - (span - x)) ^ 4 / b - (span2 + b - (span - x)) ^ 5 / (5.0F * b ^ 2)) / 24.0F

        ElseIf a + b < x AndAlso x < span Then
            deltax1 = w2 * b * (span - x) ^ 2 * (3.0F * span2 + b - (span - x)) / 12.0F
            deltax1 += w1 * b * (span - x) ^ 2 * (3.0F * span2 + 2.0F * b - (span - x)) / 12.0F

        ElseIf x >= span Then
            deltax1 = 0.0F
        End If

        delatax = deltax1

        Return delatax
    End Function

    '片持集中荷重反力
    Friend Function CantyPloadReaction(ByVal p As Single, ByVal a As Single, ByVal span As Single) As Single
        ' A cantilever carries the whole point load at its fixed end, so the reaction is P
        ' whatever a and span are.
        Return p
    End Function

    '片持集中荷重せん断力
    Friend Function CantyPloadShearX(ByVal x As Single, ByVal p As Single, ByVal a As Single, ByVal span As Single) As Single
        ' Shear is -P from the load point to the fixed end and 0 on the unloaded free part.
        Dim shear As Single = 0.0F
        If a <= x AndAlso x <= span Then shear = -p
        Return shear
    End Function

    '片持集中荷重モーメント
    Friend Function CantyPloadMomentX(ByVal x As Single, ByVal p As Single, ByVal a As Single, ByVal span As Single) As Single
        ' Moment grows linearly from 0 at the load to -P*b at the fixed end.
        Dim moment As Single = 0.0F
        If a <= x AndAlso x <= span Then moment = -p * (x - a)
        Return moment
    End Function

    '片持集中荷重モーメント角度
    Friend Function CantyPloadSita(ByVal p As Single, ByVal a As Single, ByVal span As Single) As Single
        ' Free-end slope in EI units, -P*b²/2, where b is the distance from the load to the fixed
        ' end.
        Dim b As Single = span - a
        Dim sita As Single = -p * b ^ 2 / 2.0F
        Return sita
    End Function

    '片持集中荷重たわみ
    Friend Function CantyPloadDelta(ByVal p As Single, ByVal a As Single, ByVal span As Single) As Single
        ' Free-end deflection: P*b³/3 under the load plus the slope P*b²/2 carried over the free
        ' length a.
        Dim b As Single = span - a
        Dim deltaa As Single = p * b ^ 3 * (1.0F + 3.0F * a / 2.0F / b) / 3.0F
        Return deltaa
    End Function

    '片持集中荷重モーメント角度
    Friend Function CantyPloadSitaX(ByVal x As Single, ByVal p As Single, ByVal a As Single, ByVal span As Single) As Single
        Dim xa As Single = span - x
        Dim b As Single = span - a
        Dim pb As Single = p * b
        Dim ra As Single = CantyTrapezoidReaction(0.0F, pb, b)
        Dim sitax As Single = ra - CantyTrapezoidShear(x, 0.0F, pb, a, b, span)
        Return sitax
    End Function

    '片持集中荷重たわみ
    Friend Function CantyPloadDeltaX(ByVal x As Single, ByVal p As Single, ByVal a As Single, ByVal span As Single) As Single
        ' xa is the distance from the fixed end. Up to the load the free part deflects linearly.
        ' At x = 0 this reproduces CantyPloadDelta: P = 10, a = 1, span 4 gives 10*9*(12 - 3)/6 =
        ' 135.
        Dim xa As Single = span - x
        Dim b As Single = span - a
        Dim pb As Single = p * b
        Dim deltaxx As Single = p * b ^ 2 * (3.0F * xa - b) / 6.0F
        If a < x Then deltaxx = p * xa ^ 2 * (3.0F * b - xa) / 6.0F '片持集中たわみ
        Return deltaxx
    End Function

    '単純梁モーメント　戻り:（左側反力、右側反力）
    Friend Function SimpleMomentReaction(ByVal mo As Single, ByVal span As Single) As Single()
        ' A moment mo applied on a simple beam is resisted by a couple of reactions. For example,
        ' mo = 12 and span 6 give (-2, 2).
        Dim ra As Single = -mo / span
        Dim rc() As Single = {ra, -ra}
        Return rc
    End Function

    '単純梁モーメントせん断力
    Friend Function SimpleMomentShear(ByVal mo As Single, ByVal span As Single) As Single
        ' The shear from an applied moment is constant along the whole span, -mo/L.
        Dim q As Single = -mo / span
        Return q
    End Function

    '単純梁モーメント曲げモーメント
    Friend Function SimpleMomentX(ByVal x As Single, ByVal mo As Single, ByVal a As Single, ByVal span As Single) As Single()
        ' Returns the moment just left (index 0) and just right (index 1) of x. They differ only
        ' at x = a, where the value jumps by mo. For example, mo = 12, a = 2, span 6 at x = 2
        ' gives (-4, 8).
        Dim b As Single = span - a
        Dim els As Single = -mo / span
        Dim c As Single = span - x
        Dim mc(1) As Single
        If x = a Then
            mc(0) = els * x
            mc(1) = mo + mc(0)
        Else
            If x < a Then
                mc(0) = els * x
            ElseIf x > a Then
                mc(0) = -els * c
            End If
            mc(1) = mc(0)
        End If
        Return mc
    End Function

    '単純梁モーメント角度　戻り右(-),左(-)

    Friend Function SimpleMomentSita(ByVal mo As Single, ByVal a As Single, ByVal span As Single) As Single()
        ' End slopes in EI units for the applied moment, index 0 at A and index 1 at B. Both use
        ' the same -mo/(6L) factor with b and a swapped.
        Dim b As Single = span - a
        Dim sita(1) As Single
        sita(0) = -mo * (span ^ 2 - 3.0F * b ^ 2) / (6.0F * span)
        sita(1) = -mo * (span ^ 2 - 3.0F * a ^ 2) / (6.0F * span)
        Return sita

    End Function


    '単純梁モーメント角度
    Friend Function SimpleMomentSitaX(ByVal x As Single, ByVal mo As Single, ByVal a As Single, ByVal span As Single) As Single

        ' Slope at x, with one expression for points up to a and one measured from B (xa = L - x)
        ' beyond it.
        Dim b As Single = span - a
        Dim sita As Single
        Dim xa As Single = span - x
        If x <= a Then
            '位置が荷重条件より小さい時
            sita = -mo * (span ^ 2 - 3.0F * b ^ 2 - 3.0F * x ^ 2)
        Else
            '位置が荷重条件より大きい時
            sita = -mo * (span ^ 2 - 3.0F * a ^ 2 - 3.0F * xa ^ 2)
        End If
        sita /= 6.0F * span
        Return sita

    End Function

    '単純梁モーメント角度たわみ
    Friend Function SimpleMomentDeltaX(ByVal x As Single, ByVal mo As Single, ByVal a As Single, ByVal span As Single) As Single

        ' Deflection at x, using the same split at a. The second form is measured from B, so x =
        ' span gives 0.
        Dim b As Single = span - a
        Dim delta As Single
        Dim xa As Single = span - x
        If x <= a Then
            '位置が荷重条件より小さい時
            delta = -mo * ((span ^ 2 - 3.0F * b ^ 2) * x - x ^ 3)
        Else
            '位置が荷重条件より大きい時
            delta = mo * ((span ^ 2 - 3.0F * a ^ 2) * xa - xa ^ 3)
        End If
        delta /= 6.0F * span

        Return delta

    End Function

    '片持ち舟荷重反力  戻り（）
    '         　　　左側反力、右側反力
    Friend Function TrapezoidLoadReaction(ByVal w1 As Single, ByVal w2 As Single, ByVal a As Single, ByVal b As Single, ByVal span As Single) As Single()
        ' Total reactions for the varying load, treating its two equivalent end loads as point
        ' loads at a and a + b. For example, w1 = 2, w2 = 4, a = 1, b = 3, span 6 gives (5, 4).
        Dim rc(1) As Single
        Dim ep1 As Single = (2.0F * w1 + w2) * b / 6.0F
        Dim ep2 As Single = (w1 + 2.0F * w2) * b / 6.0F

        Dim c As Single = span - a - b

        rc(0) = (ep1 * (b + c) + ep2 * c) / span
        rc(1) = (ep1 * a + ep2 * (a + b)) / span

        Return rc

    End Function

    '片持舟荷重　　（梁の先端からxの距離におけるせん断力）
    Friend Function TrapezoidLoadQX(ByVal x As Single, ByVal w1 As Single, ByVal w2 As Single, ByVal a As Single, ByVal b As Single, ByVal span As Single, ByVal ra1 As Single) As Single

        ' ra1 must be the total A reaction, such as index 0 of TrapezoidLoadReaction, since only
        ' the load resultant to x is subtracted from it.
        Dim qx As Single = 0.0F
        Dim wx As Single = TrapezoidWeightX(x, w1, w2, a, b, span)
        qx = ra1 - wx

        Return qx

    End Function

    '片持舟荷重　　（梁の先端からxの距離における曲げモーメント）
    Friend Function TrapezoidLoadMomentX(ByVal x As Single, ByVal w1 As Single, ByVal w2 As Single, ByVal a As Single, ByVal b As Single, ByVal span As Single, ByVal ra As Single()) As Single

        ' ra holds (RA, RB). RA*x applies up to the end of the load and RB*(L - x) past it. x = 0
        ' and x >= span return 0.
        Dim mx As Single = 0.0F

        If 0.0F < x AndAlso x <= a Then

            mx = ra(0) * x

        ElseIf a < x AndAlso x < a + b Then
            mx = ra(0) * x
            mx -= (w1 * (x - a) ^ 2 / 2.0F + (w2 - w1) * (x - a) ^ 3 / (6.0F * b))

        ElseIf a + b <= x AndAlso x < span Then
            mx = ra(1) * (span - x)

        End If

        Return mx

    End Function

    '片持等変分布　　（梁の先端から先端からxの距離における曲げモーメント）
    Friend Function TrapezoidLoadMoment_B(ByVal w1 As Single, ByVal w2 As Single, ByVal a As Single, ByVal b As Single, ByVal span As Single) As Single()

        ' Moments at the two ends of the loaded length. They are the ordinates that
        ' TrapezoidLoadSita uses for its fictitious load.
        Dim ra As Single() = TrapezoidLoadReaction(w1, w2, a, b, span)

        Dim mb(1) As Single

        mb(0) = TrapezoidLoadMomentX(a, w1, w2, a, b, span, ra)           'x=aのとき
        mb(1) = TrapezoidLoadMomentX(a + b, w1, w2, a, b, span, ra)       'x=a+bのとき
        Return mb
    End Function

    '片持舟荷重　　（梁の先端から先端からxの距離における回転角）
    Friend Function TrapezoidLoadSitaX(ByVal x As Single, ByVal w1 As Single, ByVal w2 As Single, ByVal a As Single, ByVal b As Single, ByVal span As Single, ByVal r As Single(), ByVal s As Single()) As Single

        ' Slope at x using the total values: s(0) and r(0) from A up to the load's end, then s(1)
        ' and r(1) measured back from B. It returns 0 outside the span.
        Dim sx As Single
        If 0.0F <= x AndAlso x < a Then
            sx = s(0) - r(0) * x ^ 2 / 2.0F
        ElseIf a <= x AndAlso x < a + b Then
            sx = s(0) - r(0) * x ^ 2 / 2.0F + w1 * (x - a) ^ 3 / 6.0F
            sx += (w2 - w1) * (x - a) ^ 4 / (24.0F * b)
        ElseIf a + b <= x AndAlso x <= span Then
            sx = s(1) + r(1) * (span - x) ^ 2 / 2.0F
        End If

        Return sx

    End Function

    '片持舟荷重　　（梁の先端からx〔スパン3分割の場合A端からB以降)の距離におけるA端部,B端部回転角)
    Friend Function TrapezoidLoadSita(ByVal w1 As Single, ByVal w2 As Single, ByVal a As Single, ByVal b As Single, ByVal span As Single) As Single()
        '片持ちに等変分布荷重及び集中荷重を載荷
        Dim mb() As Single = TrapezoidLoadMoment_B(w1, w2, a, b, span)

        ' Loads the span with a fictitious distributed load whose ordinates are the moments: a
        ' triangle 0 to M(a) over a, a segment M(a) to M(a+b) over b, and a triangle M(a+b) to 0
        ' over c. It sums their equivalent loads and moments about A, and returns the resulting A
        ' and B values as the end slopes that SimpleWload passes on.
        Dim rec() As Single = TrapezoidReaction(0.0F, mb(0), a)
        Dim r1 As Single = rec(0) + rec(1)
        Dim r2 As Single = rec(1) * a
        rec = TrapezoidReaction(mb(0), mb(1), b)
        r1 += rec(0) + rec(1)
        r2 += rec(0) * a
        r2 += rec(1) * (a + b)
        rec = UniformlySita(mb(0), mb(1), b)
        r1 += rec(0) + rec(1)
        r2 += rec(0) * a
        r2 += rec(1) * (a + b)

        Dim c As Single = span - a - b

        rec = TrapezoidReaction(mb(1), 0.0F, c)
        r1 += rec(0) + rec(1)
        r2 += rec(0) * (a + b)
        r2 += rec(1) * span
        rec(1) = r2 / span
        rec(0) = r1 - rec(1)
        Return rec

    End Function

    '片持舟荷重　　（梁の先端から先端からa+bの距離における曲げモーメント重心位置）
    Friend Function TrapezoidWeightPos(ByVal w1 As Single, ByVal w2 As Single, ByVal a As Single, ByVal b As Single, ByVal span As Single) As Single
        ' Centroid of the varying load, measured from A. For example, w1 = 2, w2 = 4, a = 1, b = 3
        ' gives 1 + 3*10/18 ≈ 2.667. With w1 + w2 = 0 the Single division yields a non-finite
        ' value rather than throwing.
        Dim wp As Single = a + b * (w1 + 2.0F * w2) / (3.0F * (w1 + w2))
        Return wp
    End Function

    '片持舟荷重　　（梁の先端から先端からa+bの距離における曲げモーメント）
    Friend Function TrapezoidWeightPosMoment(ByVal w1 As Single, ByVal w2 As Single, ByVal a As Single, ByVal b As Single, ByVal span As Single) As Single
        ' Moment at the load centroid. The total reactions from TrapezoidReaction are passed as
        ' TrapezoidMomentX's two reaction arguments.
        Dim p As Single = TrapezoidWeightPos(w1, w2, a, b, span)

        Dim rc() As Single = TrapezoidReaction(w1, w2, a, b, span)
        Dim om As Single = TrapezoidMomentX(p, w1, w2, a, b, span, rc(0), rc(1))
        Return om
    End Function

    '片持舟荷重　たわみ（梁の先端から先端からa+bの重量重心位置での値）
    Friend Function TrapezoidWeightPosDelta(ByVal w1 As Single, ByVal w2 As Single, ByVal a As Single, ByVal b As Single, ByVal span As Single) As Single
        ' Deflection at the load centroid, using the per-triangle A-end slopes from the
        ' five-argument TrapezoidSita.
        Dim p As Single = TrapezoidWeightPos(w1, w2, a, b, span)
        Dim rc() As Single = TrapezoidReaction(w1, w2, a, b, span)
        Dim sita() As Single = TrapezoidSita(w1, w2, a, b, span)
        '       x       ,w1,w2,a, b,   span  ,ra ,sita
        Dim ex As Single = TrapezoidDeltaX(p, w1, w2, a, b, span, rc, sita)

        Return ex
    End Function

    '片持舟荷重　　（梁の先端から先端からxの距離におけるたわみ）
    Friend Function TrapezoidLoadDeltaX(ByVal x As Single, ByVal w1 As Single, ByVal w2 As Single, ByVal a As Single, ByVal b As Single, ByVal span As Single, ByVal r As Single(), ByVal s As Single()) As Single

        ' Deflection from A with s(0) and r(0) up to a + b. Beyond that, the value at a + b is
        ' extended from B using s(1) and r(1). x = 0 and x >= span return 0.
        Dim deltax As Single = 0.0F

        If 0.0F < x AndAlso x <= a Then
            deltax = s(0) * x - r(0) * x ^ 3 / 6.0F

        ElseIf a < x AndAlso x <= a + b Then
            deltax = s(0) * x - r(0) * x ^ 3 / 6.0F
            deltax += w1 * (x - a) ^ 4 / 24.0F
            deltax += (w2 - w1) * (x - a) ^ 5 / (120.0F * b)

        ElseIf a + b < x AndAlso x < span Then
            deltax = s(0) * (a + b) - r(0) * (a + b) ^ 3 / 6.0F
            deltax += w1 * b ^ 4 / 24.0F
            deltax += (w2 - w1) * b ^ 5 / (120.0F * b)
            Dim xc As Single = span - x
            deltax += s(1) * xc + r(1) * xc ^ 3 / 6.0F
        End If

        Return deltax

    End Function


    '片持舟荷重　　（最大たわみ）
    Friend Function TrapezoidLoadMaxDelta(ByVal w1 As Single, ByVal w2 As Single, ByVal a As Single, ByVal b As Single, ByVal span As Single, ByRef maxpos As Single, ByVal r As Single(), ByVal s As Single()) As Single

        ' Bisection on TrapezoidLoadSitaX within the loaded length. The values assigned before the
        ' loop are recomputed on its first pass. r and s are the total reactions and end slopes.
        Dim x1 As Single = a : Dim x2 As Single = a + b
        Dim p1 As Single = TrapezoidLoadSitaX(x1, w1, w2, a, b, span, r, s)
        Dim p2 As Single = TrapezoidLoadSitaX(x2, w1, w2, a, b, span, r, s)

        Dim xb As Single = 0.001F           '誤差
        Dim xc As Single                    '最大たわみ位置
        Dim ix As Integer = 0
        Do While Math.Abs(x2 - x1) > xb AndAlso ix < 100
            xc = (x1 + x2) / 2.0F
            p1 = TrapezoidLoadSitaX(x1, w1, w2, a, b, span, r, s)
            p2 = TrapezoidLoadSitaX(xc, w1, w2, a, b, span, r, s)
            If Math.Abs(p2) <= xb Then
                Exit Do
            ElseIf p1 * p2 < 0.0F Then
                x2 = xc
            Else
                x1 = xc
            End If
            ix += 1
        Loop

        maxpos = xc

        Dim mmax As Single = TrapezoidLoadDeltaX(xc, w1, w2, a, b, span, r, s)

        Return mmax


    End Function

    ''' <summary>
    ''' Reactions for a load that rises from 0 to w1 over a, varies from w1 to w2 over b, and falls
    ''' to 0 over c. For example, w1 = 2, w2 = 4, a = 1, b = 3, span 6 gives a total load of 14, RB
    ''' ≈ 7.222 and RA ≈ 6.778.
    ''' </summary>
    Friend Function MoutainTypeReaction(ByVal w1 As Single, ByVal w2 As Single, ByVal a As Single, ByVal b As Single, ByVal span As Single) As Single()
        Dim reac() As Single
        Dim r1 As Single = 0.0F : Dim r2 As Single = 0.0F
        reac = TrapezoidReaction(0.0F, w1, a)
        r1 += reac(0) + reac(1)
        r2 += reac(1) * a

        reac = TrapezoidReaction(w1, w2, b)
        r1 += reac(0) + reac(1)
        r2 += reac(0) * a
        r2 += reac(1) * (a + b)
        Dim c As Single = span - a - b

        reac = TrapezoidReaction(w2, 0.0F, c)
        r1 += reac(0) + reac(1)
        r2 += reac(0) * (a + b)
        r2 += reac(1) * span

        Dim rc(1) As Single
        rc(1) = r2 / span
        rc(0) = r1 - rc(1)

        Return rc

    End Function

    ''' <summary>
    ''' Shear as RA minus the load accumulated from A to x, taking the rising piece, the middle
    ''' piece and the falling piece in turn. All reactions are recomputed on every call. With the
    ''' example above, x = 1 gives 6.778 - 1 = 5.778.
    ''' </summary>
    Friend Function MoutainTypeShearX(ByVal x As Single, ByVal w1 As Single, ByVal w2 As Single, ByVal a As Single, ByVal b As Single, ByVal span As Single) As Single
        Dim reac() As Single = MoutainTypeReaction(w1, w2, a, b, span)
        Dim weigh As Single
        If 0.0F <= x AndAlso x <= a Then
            weigh = UniformlyWeightX(x, 0.0F, w1, a)
        End If
        If a < x AndAlso x < a + b Then
            weigh += w1 * a / 2.0F + TrapezoidWeightX(x, w1, w2, a, b, span)
        End If
        If a + b <= x AndAlso x <= span Then
            Dim c As Single = span - a - b
            Dim x2 As Single = x - a - b
            weigh += w1 * a / 2.0F + (w1 + w2) * b / 2.0F + w2 * x2 * (1.0F - x2 / (2.0F * c))
        End If
        Dim sheel As Single = reac(0) - weigh

        Return sheel

    End Function

    Friend Function MoutainTypeMoment(ByVal w1 As Single, ByVal w2 As Single, ByVal a As Single, ByVal b As Single, ByVal span As Single) As Single
        Dim mmax As Single
        Dim ra() As Single

        'Moutain type load

        ra = UniformlyReaction(w1, w2, b)

        Return mmax

    End Function

    Friend Function MoutainTypeMomentX(ByVal x As Single, ByVal w1 As Single, ByVal w2 As Single, ByVal a As Single, ByVal b As Single, ByVal span As Single) As Single
        Dim mx As Single
        Dim r2 As Single
        Dim r(1) As Single
        Dim ra() As Single

        'Moutain type load
        ra = UniformlyReaction(w1, w2, b)

        r(1) = (ra(0) * a + ra(1) * (a + b)) / span
        r(0) = ra(0) + ra(1) - r(1)
        Dim m(1) As Single
        m(0) = r(0) * a
        m(1) = r(1) * (span - a - b)

        If 0.0F <= x AndAlso x <= a Then
            mx = w1 * x * (a ^ 2 - x ^ 2) / (6.0F * a)
            mx += r(0) * x
        End If
        If a < x AndAlso x < a + b Then
            mx = w1 * x * (a ^ 2 - x ^ 2) / (6.0F * a)
            mx = m(0)
        End If
        If a + b <= x AndAlso x <= span Then

        End If

    End Function

    ''' <summary>
    ''' Reactions and maximum moment come from the load w1, w2. The deflection uses a separate load
    ''' wd1, wd2 with its own reactions and the end slopes from TrapezoidLoadSita. Both searches
    ''' write their positions into the record through ByRef fields.
    ''' </summary>
    Friend Function SimpleWload(ByVal span As Single, ByVal w1 As Single, ByVal w2 As Single, ByVal a As Single, ByVal b As Single, ByVal wd1 As Single, ByVal wd2 As Single) As CmqStress
        Dim cms = New CmqStress
        Dim rb() As Single = TrapezoidLoadReaction(w1, w2, a, b, span)
        cms.ra = rb(0)
        cms.rb = rb(1)
        cms.maxmomennt = TrapezoidMaxMoment(w1, w2, a, b, span, cms.maxmopos)
        rb = TrapezoidLoadReaction(wd1, wd2, a, b, span)      'デフレクション計算用
        Dim sita() As Single = TrapezoidLoadSita(wd1, wd2, a, b, span)
        cms.maxdelta = TrapezoidLoadMaxDelta(wd1, wd2, a, b, span, cms.maxdeltapos, rb, sita)


        Return cms

    End Function

    ''' <summary>
    ''' The maximum moment is taken under the load at a. Reactions and moment use p, while the
    ''' deflection search uses pd and fills maxdeltapos.
    ''' </summary>
    Friend Function SimplePload(ByVal span As Single, ByVal p As Single, ByVal a As Single, ByVal pd As Single) As CmqStress
        Dim cms As CmqStress
        Dim pb() As Single = PloadReaction(p, a, span)
        cms.ra = pb(0)
        cms.rb = pb(1)
        cms.maxmomennt = PloadMaxMoment(p, a, span)
        cms.maxmopos = a
        cms.maxdelta = PloadMaxDelta(pd, a, span, cms.maxdeltapos)


        Return cms

    End Function

    ''' <summary>
    ''' maxpos first receives the maximum-moment position and is then overwritten by
    ''' TrapezoidMaxDelta with the deflection position, which is stored in moshearpos. The slopes
    ''' and triangle reactions passed in use the per-triangle layout.
    ''' </summary>
    Friend Function CMQwload(ByVal w1 As Single, ByVal w2 As Single, ByVal a As Single, ByVal b As Single, ByVal span As Single) As taoStress

        Dim cmq As New taoStress
        Dim ra(1) As Single
        ra = TrapezoidLoadReaction(w1, w2, a, b, span)
        cmq.qa = ra(0) : cmq.qb = ra(1)

        Dim sita() As Single = TrapezoidSita(w1, w2, a, b, span)       '0:A端角度　1:B端角度
        Dim maxpos As Single
        cmq.moment = TrapezoidMaxMoment(w1, w2, a, b, span, maxpos)
        cmq.maxmopos = maxpos
        cmq.delta = TrapezoidMaxDelta(w1, w2, a, b, span, maxpos, {R0AngleReactionA(w1, a, b, span), L0AngleReactionA(w2, a, b, span)}, sita)
        cmq.moshearpos = maxpos

        Return cmq

    End Function

    ''' <summary>
    ''' The maximum moment sits at the load point a. The bisection in PloadMaxDelta writes the
    ''' maximum-deflection position straight into moshearpos.
    ''' </summary>
    Friend Function CMQpload(ByVal p As Single, ByVal a As Single, ByVal span As Single) As taoStress

        Dim cmq As New taoStress

        Dim ra() As Single = PloadReaction(p, a, span)
        cmq.qa = ra(0) : cmq.qb = ra(1)

        cmq.moment = PloadMaxMoment(p, a, span)
        cmq.maxmopos = a
        cmq.delta = PloadMaxDelta(p, a, span, cmq.moshearpos)

        Return cmq

    End Function


End Module
