' Prints the article 46 wall-length check tables (seismic required length, wind required length,
' and the Ld/Ln ratio table), plus helpers for specification text, allowable-value text files,
' print jobs, a grid sheet, a result banner and distribution text files. Each table function takes
' a starting Y and checks whether the table fits below it within m_prnheight. If it does not, it
' ends the page, calls itself on the new page and returns the next Y, which it also stores in
' g_print.tao_CurrentY. Zero areas and failing ratios are recorded through g_clserr.FatalErrorSet
' while printing continues. CalcEffect picks its banner by whether g_clserr.FatalWarningMsg is
' empty.
Option Compare Text
Option Strict Off
Option Explicit On

Imports TAO_PRINT
Imports zenteNix
Imports cyvaRia
Imports TAOWOOD4.taowooddata
Imports TAOWOOD4.taodrawdata
Imports TAOWOOD4.taoerrcheck

Partial Module taowood4print
    ''' <summary>
    ''' Draws the seismic table with a 10-high header row and one 7.5-high row per storey, and
    ''' returns the Y 5 below its bottom edge.
    ''' </summary>
    Friend Function Rei46JisinTable(ByVal pos As Single) As Single
        Dim keisyki As Integer
        Dim len, width As Single
        Dim xpos() As Single
        Dim ylen1, ylen2 As Single

        ' A roof kind of 0 prints nothing and hands pos back unchanged. When g_reicalc is 1 the
        ' kind is forced to 4, so the table is always printed in that mode.
        keisyki = g_appdata.g_yanekind
        If g_appdata.g_reicalc = 1 Then
            keisyki = 4 '平１２告示のみ
        End If
        If keisyki = 0 Then Return pos

        width = 10
        len = 7.5!
        xpos = New Single() {5, 20, 60, 120, 180}

        ' Table height for the fit test: with 2 storeys it is 10 + 7.5*2 = 25, so the table moves
        ' to a new page when pos + 25 + 10 exceeds the printable height.
        ylen1 = width + len * g_kaisuu
        ylen2 = xpos(0)
        If ylen1 + pos + 10 > m_prnheight Then
            g_print.TAO_EndPage()
            ' The recursive call prints the table on the fresh page starting at Y 3. Its return
            ' value is discarded, and the next position comes from g_print.taoCurrentYadd(5)
            ' instead.
            Call Rei46JisinTable(3)
            ylen1 = g_print.taoCurrentYadd(5)
            Return ylen1
        End If
        ' TAO_String returns the Y below the title, and the grid begins 3 units under it.
        ylen1 = g_print.TAO_String("(i) 地震力に対する所要壁長 Ln", ylen2, pos)
        ylen1 += 3
        ylen2 = ylen1 + width + len * g_kaisuu

        Call g_print.taoPenSolid(Color.Black, 0.1!)
        ' pos is reused as the X coordinate here. After the loop it holds xpos(4) = 180, which the
        ' next two lines use as the right end of the top and bottom borders.
        For i As Integer = 0 To xpos.Length - 1
            pos = xpos(i)
            Call g_print.TAO_Line(pos, ylen1, pos, ylen2)
        Next
        Call g_print.TAO_Line(xpos(0), ylen1, pos, ylen1)
        Call g_print.TAO_Line(xpos(0), ylen2, pos, ylen2)
        ' Separates the header band from the storey rows.
        Call g_print.TAO_Line(xpos(0), ylen1 + width, xpos(4), ylen1 + width)

        Dim hstr() As String = {"階", "①床面積(㎡)", "方法②による単位壁長(m/㎡)", "所要壁長(m/㎡)　①×②"}
        hstr(2) = "②告示447号第3のLw式 (cm.㎡)"
        Dim xx() As Single = {12.5!, 40, 90, 150}
        Dim width2(6) As Single
        width2(0) = width
        width2(1) = width
        width2(2) = width / 2
        width2(3) = width / 2
        width2(4) = width * 1.5!
        width2(5) = width * 1.5!
        width2(6) = width * 1.5!
        Dim haichix, haichiy As StringAlignment
        haichix = StringAlignment.Center
        haichiy = StringAlignment.Center
        For i As Integer = 0 To hstr.Length - 1
            Call g_print.TAO_String(hstr(i), xx(i), width / 2 + ylen1, haichix, haichiy)
        Next i

        ' Storey labels are centred in rows counted from the bottom edge upward, so storey 1 is
        ' the lowest row and the top storey sits just under the header.
        ylen1 = ylen2 - len / 2
        For kai As Integer = 1 To g_kaisuu
            Call g_print.TAO_String(kai.ToString, xx(0), ylen1, haichix, haichiy)
            ylen1 -= len
        Next kai

        ' The ZEH calculation runs first, and NecessaryLen is read after it.
        g_appdata.g_clsrei46.ZEHNecessaryLenCalc()
        Dim hitu() = g_appdata.g_clsrei46.NecessaryLen()
        Dim kouji() As Single = (g_appdata.g_clsrei46.JisinLnCalc())

        haichix = StringAlignment.Far
        xx = {45, 90, 150}
        ylen1 = ylen2 - len / 2
        ' Uses the same bottom-up row order as the labels. hitu is zero-based, so storey i reads
        ' hitu(i - 1).
        For i As Integer = 1 To g_kaisuu
            Dim kaiM2 As Single
            kaiM2 = g_appdata.g_clsrei46.KaiJisinArea(i)
            ' A zero floor area is only recorded as a fatal message, and the row is still printed.
            If kaiM2 = 0 Then
                Dim er0 As String
                er0 = i.ToString & "F の床面積が０です"
                g_clserr.FatalErrorSet(er0)
            End If
            Call g_print.TAO_String(kaiM2.ToString("0.000"), xx(0), ylen1, haichix, haichiy)
            Call g_print.TAO_String(hitu(i - 1).ToString("0.0"), xx(1), ylen1, haichix, haichiy)
            Dim ls As Single
            ' Required length = unit length × area / 100. For example, 15.0 on 50.000 ㎡ gives
            ' 7.500.
            ls = hitu(i - 1) * kaiM2 / 100.0!
            Call g_print.TAO_String(ls.ToString("0.000"), xx(2), ylen1, haichix, haichiy)
            ylen1 -= len
        Next

        ' Keeps the printer's current Y in step with the returned position.
        g_print.tao_CurrentY = ylen2 + 5
        Return ylen2 + 5
    End Function
    ''' <summary>
    ''' Draws two stacked blocks, one for X and one for Y. Each block has a 15-high header and a
    ''' body of one row per storey. pos is ByRef, so the caller's variable ends up at the final Y.
    ''' </summary>
    Friend Function Rei46WindTabel(ByRef pos As Single) As Single
        Dim width, len As Single
        Dim xpos() As Single
        Dim ypos() As Single
        Dim i As Integer
        Dim x As Single
        Dim y As Single
        Dim yw As Single

        ' Header rows are 7.5 high. The body uses 10 per storey for a single-storey building and
        ' 7.5 per storey otherwise.
        len = 7.5!
        If g_kaisuu = 1 Then
            width = 10
        Else
            width = 7.5!
        End If

        '全体の枠
        y = pos + 5
        ReDim xpos(5)
        xpos(0) = 5
        xpos(1) = 45
        xpos(2) = 60
        xpos(3) = 100
        xpos(4) = 140
        xpos(5) = 180
        ' The heights become absolute boundaries by running sum from pos + 5. With 2 storeys and
        ' pos = 100 they are 105, 120, 135, 150 and 165.
        ReDim ypos(4)
        ypos(0) = 0
        ypos(1) = len * 2
        ypos(2) = width * g_kaisuu
        ypos(3) = len * 2
        ypos(4) = width * g_kaisuu
        For i = 0 To ypos.Length - 1
            If i > 0 Then
                ypos(i) += ypos(i - 1)
            Else
                ypos(i) += y
            End If
        Next i
        x = xpos(0)
        y = ypos(ypos.Length - 1)
        ' On overflow the caller's pos is reset to 0 before recursing. The recursion sets
        ' tao_CurrentY itself, and this line then overwrites it with 5 more.
        If y + 10 > m_prnheight Then
            g_print.TAO_EndPage()
            pos = 0
            y = Rei46WindTabel(pos)
            g_print.tao_CurrentY = y + 5
            Return y + 5
        End If
        '令４６条
        y = g_print.TAO_String("(ii) 風圧力に対する所要壁長 Ln", x, pos)

        y = ypos(ypos.Length - 1)
        ' After this loop x holds xpos(5) = 180, the right end used for every horizontal line
        ' below.
        For i = 0 To xpos.Length - 1
            x = xpos(i)
            Call g_print.TAO_Line(x, ypos(0), x, y)
        Next i
        ' Horizontal lines are drawn only at the block boundaries, so the storey rows inside a
        ' body share one cell per column.
        For i = 0 To ypos.Length - 1
            yw = ypos(i)
            Call g_print.TAO_Line(xpos(0), yw, x, yw)
        Next i
        '１つめの枠
        Dim hstr() As String = {"階", "各階の見付面積", "ΣAw(㎡)", "所要壁長", "aw(㎡)", "ΣAw(㎡)×0.50(m)"}
        Dim xx() As Single
        Dim yy() As Single
        ReDim xx(hstr.Length - 1)
        ReDim yy(hstr.Length - 1)
        xx(0) = 52.5!
        xx(1) = 80
        xx(2) = 120
        xx(3) = 160
        xx(4) = 80
        xx(5) = 160
        ' Label Y offsets are relative to the block top. They place the header text on three lines
        ' inside the 15-high header (3.75, 7.5 and 11.25 down).
        yy(0) = len
        yy(1) = len / 2
        yy(2) = len
        yy(3) = len / 2
        yy(4) = len * 1.5!
        yy(5) = len * 1.5!
        For i = 0 To yy.Length - 1
            yy(i) += ypos(0)
        Next i
        Dim haichix, haichiy As StringAlignment
        haichix = StringAlignment.Center
        haichiy = StringAlignment.Center
        For i = 0 To hstr.Length - 1
            Call g_print.TAO_String(hstr(i), xx(i), yy(i), haichix, haichiy)
        Next i
        '2つめの枠
        y = len * 2 + width * g_kaisuu
        For i = 0 To hstr.Length - 1
            Call g_print.TAO_String(hstr(i), xx(i), yy(i) + y, haichix, haichiy)
        Next i
        hstr = {"X方向の壁長", "見付面積", "Y方向の壁長", "見付面積"}
        x = (xpos(0) + xpos(1)) / 2
        For i = 0 To hstr.Length - 1
            ' Left-column captions are centred in the four spans between consecutive boundaries: X
            ' header, X body, Y header and Y body.
            Call g_print.TAO_String(hstr(i), x, (ypos(i) + ypos(i + 1)) / 2, haichix, haichiy)
        Next i
        Call g_print.TAO_String("階", xx(0), (ypos(2) + ypos(3)) / 2, haichix, haichiy)
        x = (xpos(1) + xpos(2)) / 2
        y = ypos(1) + len / 2
        ' Storey numbers run from the top storey down, one per 7.5 step.
        For kai As Integer = g_kaisuu To 1 Step -1
            Call g_print.TAO_String(kai.ToString, x, y, haichix, haichiy)
            y += len
        Next
        y = ypos(3) + len / 2
        For kai As Integer = g_kaisuu To 1 Step -1
            Call g_print.TAO_String(kai.ToString, x, y, haichix, haichiy)
            y += len
        Next
        haichix = StringAlignment.Far

        'X方向の数値表示
        Dim aryx() As Single
        Dim aryy() As Single
        Dim p4 As Single
        Dim p5 As Single
        ' Index 0 of these arrays is reported as storey g_kaisuu, so element i belongs to storey
        ' g_kaisuu - i.
        aryx = g_appdata.g_clswind.MitukeArea(XYHoukou.XHoukou)
        aryy = g_appdata.g_clswind.MitukeArea(XYHoukou.YHoukou)
        p4 = 0
        p5 = 0
        y = ypos(1) + len / 2

        ' p4 accumulates areas from the top storey downward, giving ΣAw for each storey, and p5 is
        ' half of that. Areas 10.000 and 12.000 give ΣAw of 10.000 and 22.000 and required lengths
        ' of 5.000 and 11.000.
        For i = 0 To aryx.Length - 1
            ' Values are right-aligned 7 units left of each column's right border.
            Call g_print.TAO_String(aryx(i).ToString("0.000"), xpos(3) - 7, y, haichix, haichiy)
            p4 += aryx(i)
            Call g_print.TAO_String(p4.ToString("0.000"), xpos(4) - 7, y, haichix, haichiy)
            p5 = p4 * 0.5!
            Call g_print.TAO_String(p5.ToString("0.000"), xpos(5) - 7, y, haichix, haichiy)
            y += len
            ' The zero check runs after the row is printed, so a zero row still appears and adds
            ' nothing to the sum.
            If aryx(i) = 0 Then
                Dim er0 As String
                er0 = (g_kaisuu - i).ToString & "F X方向見付面積が０です"
                g_clserr.FatalErrorSet(er0)
            End If
        Next
        p4 = 0
        p5 = 0
        y = ypos(3) + len / 2
        ' Y direction uses the same running-sum logic, restarted at zero and placed in the second
        ' block.
        For i = 0 To aryy.Length - 1
            Call g_print.TAO_String(aryy(i).ToString("0.000"), xpos(3) - 7, y, haichix, haichiy)
            p4 += aryy(i)
            Call g_print.TAO_String(p4.ToString("0.000"), xpos(4) - 7, y, haichix, haichiy)
            p5 = p4 * 0.5!
            Call g_print.TAO_String(p5.ToString("0.000"), xpos(5) - 7, y, haichix, haichiy)
            y += len
            If aryy(i) = 0 Then
                Dim er0 As String
                er0 = (g_kaisuu - i).ToString & "F Y方向見付面積が０です"
                g_clserr.FatalErrorSet(er0)
            End If
        Next
        ' No extra margin is added here, unlike the other two tables.
        pos = y
        g_print.tao_CurrentY = pos
        Return pos

    End Function
    ''' <summary>
    ''' Draws the ratio table: a 3-row header, then two rows per storey (effective length Ld above,
    ''' required length Ln below). Each ratio is compared with 1 for wind and seismic in both
    ''' directions.
    ''' </summary>
    Friend Function Rei46Table(ByVal pos As Single) As Single
        Dim width As Single
        Dim xpos() As Single
        Dim ypos() As Single
        Dim i As Integer
        Dim x As Single
        Dim y As Single

        '【エラータイプ追加】
        ErrorTypeInit("令46条")

        width = 7.5
        '全体の枠
        y = pos + 5

        xpos = New Single() {5, 10, 20, 40, 60, 80, 100, 120, 140, 160, 180}
        ' Boundaries are the top (pos + 5), the end of the 22.5-high header, and the bottom after
        ' 15 per storey. For 2 storeys and pos 50 they are 55, 77.5 and 107.5.
        ypos = New Single() {0, width * 3, width * g_kaisuu * 2}
        For i = 0 To ypos.Length - 1
            If i > 0 Then
                ypos(i) += ypos(i - 1)
            Else
                ypos(i) += y
            End If
        Next i
        y = ypos(ypos.Length - 1)

        ' This fit test uses the bottom edge with no extra margin. The recursive call's result
        ' gets 5 added.
        If y > m_prnheight Then
            g_print.TAO_EndPage()
            y = Rei46Table(0) + 5
            g_print.tao_CurrentY = y
            Return y
        End If

        x = xpos(0)

        g_print.taoPenSolid(Color.Black, 0.1!)
        y = g_print.TAO_String("(iii) 令46条に定める所要壁長 Ln に対する有効壁長 Ld の比率", x, pos)
        y = ypos(ypos.Length - 1)
        For i = 0 To xpos.Length - 1
            x = xpos(i)
            Select Case i
                Case 0, 1, 2, 6, 10
                    Call g_print.TAO_Line(x, ypos(0), x, y)
                Case 4, 8
                    Call g_print.TAO_Line(x, ypos(0) + width, x, y)
                Case 3, 5, 7, 9
                    Call g_print.TAO_Line(x, ypos(0) + width * 2, x, y)
            End Select
        Next
        For i = 0 To ypos.Length - 1
            Call g_print.TAO_Line(xpos(0), ypos(i), x, ypos(i))
        Next
        ' Draws a full-width line between storeys every two rows.
        y = ypos(1) + width * 2
        For i = 1 To g_kaisuu - 1
            Call g_print.TAO_Line(xpos(0), y, x, y)
            y += width * 2
        Next

        Call g_print.TAO_Line(xpos(2), ypos(0) + width, x, ypos(0) + width)
        Call g_print.TAO_Line(xpos(2), ypos(0) + width * 2, x, ypos(0) + width * 2)
        ' The half-row lines cross only the label and length cells. Each ratio cell spans both the
        ' Ld and Ln rows.
        y = ypos(1) + width
        For i = 1 To g_kaisuu
            Call g_print.TAO_Line(xpos(1), y, xpos(3), y)
            Call g_print.TAO_Line(xpos(4), y, xpos(5), y)
            Call g_print.TAO_Line(xpos(6), y, xpos(7), y)
            Call g_print.TAO_Line(xpos(8), y, xpos(9), y)
            y += width * 2
        Next i
        Dim haichix, haichiy As StringAlignment
        haichix = StringAlignment.Center
        haichiy = StringAlignment.Center

        y = ypos(0) + width * 1.5!
        Call g_print.TAO_String("階", (xpos(0) + xpos(1)) / 2, y, haichix, haichiy)
        Call g_print.TAO_String("壁長", (xpos(1) + xpos(2)) / 2, y, haichix, haichiy)
        y = ypos(1) + width
        ' Storeys are listed top first, matching the array order below.
        For i = g_kaisuu To 1 Step -1
            Call g_print.TAO_String(i.ToString, (xpos(0) + xpos(1)) / 2, y, haichix, haichiy)
            Call g_print.TAO_String("Ld", (xpos(1) + xpos(2)) / 2, y - width / 2, haichix, haichiy)
            Call g_print.TAO_String("Ln", (xpos(1) + xpos(2)) / 2, y + width / 2, haichix, haichiy)
            y += width * 2
        Next i

        y = ypos(0) + width / 2
        Call g_print.TAO_String("風圧力に対して", xpos(4), y, haichix, haichiy)
        Call g_print.TAO_String("地震力に対して", xpos(8), y, haichix, haichiy)
        y = ypos(0) + width * 1.5!
        Call g_print.TAO_String("X方向", xpos(3), y, haichix, haichiy)
        Call g_print.TAO_String("Y方向", xpos(5), y, haichix, haichiy)
        Call g_print.TAO_String("X方向", xpos(7), y, haichix, haichiy)
        Call g_print.TAO_String("Y方向", xpos(9), y, haichix, haichiy)
        y = ypos(0) + width * 2.5!
        For i = 2 To 8 Step 2
            Call g_print.TAO_String("壁長", xpos(i) + 10, y, haichix, haichiy)
            Call g_print.TAO_String("Ld/Ln", xpos(i + 1) + 10, y, haichix, haichiy)
        Next i

        Dim aryLn() As Single
        Dim aryMx() As Single
        Dim aryMy() As Single
        Dim aryLx() As Single
        Dim aryLy() As Single
        ' All arrays are indexed top storey first; error messages convert index i to storey
        ' g_kaisuu - i.
        aryLn = g_appdata.g_clsrei46.JisinLn
        aryMx = g_appdata.g_clswind.MitukeKaiArea(XYHoukou.XHoukou)
        aryMy = g_appdata.g_clswind.MitukeKaiArea(XYHoukou.YHoukou)

        ' The same effective wall lengths fill both the wind and the seismic columns.
        aryLx = g_appdata.g_clscalc.ReiEwallLen(XYHoukou.XHoukou, 0)
        aryLy = g_appdata.g_clscalc.ReiEwallLen(XYHoukou.YHoukou, 0)

        Dim sstr As String
        sstr = "{0}　{1}F　{2}方向の所要壁量と有効壁量の比率　{3}"
        haichix = StringAlignment.Far

        ' The first row of each storey pair holds Ld and the second holds Ln and the ratio.
        y = ypos(0) + width * 3.5!
        For i = 0 To g_kaisuu - 1
            Call g_print.TAO_String(aryLx(i).ToString("0.000"), xpos(3) - 5, y, haichix, haichiy)
            Call g_print.TAO_String(aryLy(i).ToString("0.000"), xpos(5) - 5, y, haichix, haichiy)
            Call g_print.TAO_String(aryLx(i).ToString("0.000"), xpos(7) - 5, y, haichix, haichiy)
            Call g_print.TAO_String(aryLy(i).ToString("0.000"), xpos(9) - 5, y, haichix, haichiy)
            y += width
            Dim tume As Single
            ' Wind required length is projected area × 0.5. With Lx 12.0 and area 20.0, Ln is
            ' 10.000 and the ratio is 1.200.
            tume = aryMx(i) * 0.5!
            Call g_print.TAO_String(tume.ToString("0.000"), xpos(3) - 5, y, haichix, haichiy)
            ' Single division by zero does not throw; it yields infinity or NaN, which is then
            ' printed and compared.
            tume = aryLx(i) / tume
            Call g_print.TAO_String(tume.ToString("0.000"), xpos(4) - 5, y, haichix, haichiy)
            ' A ratio that does not compare above 1 is recorded as a fatal message giving the
            ' force, storey, direction and ratio.
            If zenteNix.taovalue.SingleCompare(tume, 1) <= 0 Then
                Dim er0 As String
                er0 = String.Format(sstr, "風圧力", (g_kaisuu - i).ToString, "X", tume.ToString("0.000"))
                g_clserr.FatalErrorSet(er0)
            End If

            tume = aryMy(i) * 0.5!
            Call g_print.TAO_String(tume.ToString("0.000"), xpos(5) - 5, y, haichix, haichiy)
            tume = aryLy(i) / tume
            Call g_print.TAO_String(tume.ToString("0.000"), xpos(6) - 5, y, haichix, haichiy)
            If zenteNix.taovalue.SingleCompare(tume, 1) <= 0 Then
                Dim er0 As String
                er0 = String.Format(sstr, "風圧力", (g_kaisuu - i).ToString, "Y", tume.ToString("0.000"))
                g_clserr.FatalErrorSet(er0)
            End If

            ' The seismic check divides by the required length from the article 46 calculation
            ' instead of a projected area.
            Call g_print.TAO_String(aryLn(i).ToString("0.000"), xpos(7) - 5, y, haichix, haichiy)
            tume = aryLx(i) / aryLn(i)
            Call g_print.TAO_String(tume.ToString("0.000"), xpos(8) - 5, y, haichix, haichiy)
            If zenteNix.taovalue.SingleCompare(tume, 1) <= 0 Then
                Dim er0 As String
                er0 = String.Format(sstr, "地震力", (g_kaisuu - i).ToString, "X", tume.ToString("0.000"))
                g_clserr.FatalErrorSet(er0)
            End If

            Call g_print.TAO_String(aryLn(i).ToString("0.000"), xpos(9) - 5, y, haichix, haichiy)
            tume = aryLy(i) / aryLn(i)
            Call g_print.TAO_String(tume.ToString("0.000"), xpos(10) - 5, y, haichix, haichiy)
            If zenteNix.taovalue.SingleCompare(tume, 1) <= 0 Then
                Dim er0 As String
                er0 = String.Format(sstr, "地震力", (g_kaisuu - i).ToString, "Y", tume.ToString("0.000"))
                g_clserr.FatalErrorSet(er0)
            End If


            y += width


        Next i

        ' Returns 5 below the last storey row.
        pos = y + 5
        g_print.tao_CurrentY = pos
        Return pos
    End Function
#Region "住宅性能評価申請書の印刷"
    ''' <summary>
    ''' Builds the specification text from the title, a blank line, and the items formatted to fit
    ''' the width from xpos to the printable right edge.
    ''' </summary>
    Friend Function SiyouPrintFormat(ByVal title As String, ByVal siyou As String(), ByVal chrn As Integer(), _
                                     ByVal align As Integer(), _
                                     ByVal xpos As Single, ByVal fontsize As Single) As String
        Dim wstr As String
        Dim sstr As String
        Dim ln As Single
        Dim fsize As Single
        wstr = title
        ' An empty title gets no CrLf of its own, so the result then starts with a single line
        ' break.
        If wstr <> "" Then
            wstr &= vbCrLf
        End If
        ln = g_print.tao_PrintableWidth - xpos
        fsize = fontsize
        ' A font size of 0 means the printer's current font size.
        If fsize = 0 Then
            fsize = g_print.tao_FontSize
        End If
        fsize = zenteNix.taostring.FontSize25(fsize)
        ' The widest line in characters is derived from the remaining width and the adjusted font
        ' size, then passed to AdjustProcess with the per-item character counts and alignments.
        Dim maxln As Integer = PrintableCharN(ln, fsize)
        Dim outstr2 As String()
        outstr2 = zenteNix.taostring.AdjustProcess(siyou, chrn, align, maxln)
        sstr = wstr & vbCrLf & Join(outstr2, vbCrLf)
        Return sstr
    End Function
#End Region
#Region "プリントテキストファイル"
    ''' <summary>
    ''' Prints each allowable-value text file listed in g_woodallowvaluefile.
    ''' </summary>
    Private Sub WoodAllowFilePrint()
        Dim cstr2 As String
        Dim csary As String()
        cstr2 = g_appdata.g_woodallowvaluefile

        ' Several paths may be given separated by ";". A ";" at index 0 is not treated as a
        ' separator, so the string is then used as one path.
        If cstr2.IndexOf(";") > 0 Then
            csary = Split(cstr2, ";")
        Else
            csary = New String() {cstr2}
        End If
        For j As Integer = 0 To csary.Length - 1
            cstr2 = csary(j)
            ' Paths that do not exist are skipped without any message.
            If zenteNix.taofilesys.FileExists(cstr2) Then
                WoodAllowFilePrint(cstr2)
            End If
        Next
    End Sub
    ''' <summary>
    ''' Prints a text file whose first form-feed-delimited token is the title, then prints each
    ''' form-feed section on its own page. Returns False when the file reads as empty.
    ''' </summary>
    Friend Function WoodAllowFilePrint(ByVal filename As String) As Boolean
        Dim sstr As String
        Dim title As String
        Dim sdata As String()
        Dim unituny As Single

        sstr = TextFileRead(filename)
        If sstr = "" Then Return False
        title = taodrawdata.TaoToken(sstr, ChrW(12))
        'タイトルの印刷
        unituny = g_print.TAO_TextOut(title, 0)
        g_print.taoCurrentYadd(3)
        Dim prnwidth As Single
        prnwidth = g_print.tao_PrintableWidth
        ' A font size is chosen from the whole text and the printable width, and held between
        ' FontSizePush and FontSizePop.
        unituny = g_print.PrintableFontSizeSet(sstr, prnwidth)
        FontSizePush(unituny)
        sdata = Split(sstr, ChrW(12))
        For i As Integer = 0 To sdata.Length - 1
            title = sdata(i)
            Call g_print.TAO_String(title, 0)
            ' Ends the page after every section, including the last.
            g_print.TAO_EndPage()
        Next i
        FontSizePop()
        Return True
    End Function
#End Region
    ''' <summary>
    ''' Runs the job in this order: contents entry, calculation, printed output.
    ''' </summary>
    Friend Sub AppJobPrint(ByRef job As Printitemlist)
        ContentsOut(job)
        JobCalc(job)
        JobPrintOut(job)
    End Sub
    ''' <summary>
    ''' Draws a black border around the printable area and a cyan dashed grid with 5-unit spacing
    ''' over it, and returns the name "section".
    ''' </summary>
    Public Function SectionPaper5() As String
        Dim tabescreen As String
        tabescreen = "section"
        With g_print
            Dim dashary As Single() = New Single() {0.5!, 0.5!, 0.5!, 0.5!}
            Dim wth As Single
            Dim hgt As Single
            Dim xsp As Single = 5
            Dim ysp As Single = 5
            Dim sp As Single = 5
            Dim lwth As Single = 0
            Dim lhgt As Single = 0

            Dim ystart As Single
            Dim xstart As Single
            Dim yend As Single
            Dim xend As Single
            Dim pspace As Single
            wth = .tao_PrintableWidth
            hgt = .tao_PrintableHeight
            Dim penmode As TAO_PRINT.TAOPrint.taoPenMode
            penmode = .taoPenBlack()
            Call .TAO_Box(0, 0, wth, hgt, 0, penmode)

            .tao_DashPattern = dashary
            penmode = .taoPenSolid(Color.Cyan, 0, System.Drawing.Drawing2D.DashStyle.Custom)
            pspace = 5
            ystart = 0
            xend = wth
            yend = hgt
            xstart = 0
            Call .TAO_LineGrid(xstart, xend, ystart, yend, _
                               pspace, pspace, _
                               0, 0, _
                               penmode)
        End With
        Return tabescreen
    End Function
#Region "コメント"
    ''' <summary>
    ''' Starts a new page and records its page number for the contents. It then prints a success
    ''' banner or, when warnings exist, a banner followed by the warning text.
    ''' </summary>
    Private Sub CalcEffect(ByRef job As Printitemlist)
        Dim resultstr As String
        Dim sstr As String = ""
        g_print.TAO_EndPage()
        job.pageno = g_print.TAO_Contents(job.title, job.order)
        sstr = g_clserr.FatalWarningMsg()
        If sstr = "" Then
            resultstr = "*********　　　計算処理結果　　　*********" & vbCrLf
            resultstr &= "*　　　　　　　　　　　　　　　　　　　　*" & vbCrLf
            resultstr &= "*　　　　　　　　　　　　　　　　　　　　*" & vbCrLf
            resultstr &= "*　　　　正常に計算処理されました　　　　*" & vbCrLf
            resultstr &= "*　　　　　　　　　　　　　　　　　　　　*" & vbCrLf
            resultstr &= "*　　　　　　　　　　　　　　　　　　　　*" & vbCrLf
            resultstr &= "******************************************"
            g_print.TAO_String(resultstr, 50, 50)
        Else
            resultstr = "*********　　　計算処理結果　　　*********" & vbCrLf
            resultstr &= "*　　　　　　　　　　　　　　　　　　　　*" & vbCrLf
            resultstr &= "*　　　　　　　　　　　　　　　　　　　　*" & vbCrLf
            resultstr &= "*　　　　以下の項目を検証ください　　　　*" & vbCrLf
            resultstr &= "*　　　　　　　　　　　　　　　　　　　　*" & vbCrLf
            resultstr &= "*　　　　　　　　　　　　　　　　　　　　*" & vbCrLf
            resultstr &= "******************************************"
            resultstr &= vbCrLf & vbCrLf
            resultstr &= sstr
            g_print.TAO_String(resultstr, 50, 50)
        End If
    End Sub
#End Region

#Region "印刷アイテムリストの印刷"
    ''' <summary>
    ''' Defaults to the current Y, so unlisted print items print nothing and leave the position
    ''' unchanged.
    ''' </summary>
    Friend Function CalcJobPrint(ByVal pitem As Printitemlist) As Single
        CalcJobPrint = g_print.tao_CurrentY
        Select Case pitem.printitem
            Case Printtype.ColmVerticalN
                CalcJobPrint = VerticalUtiwake()
            Case Printtype.ColmVNtable
                CalcJobPrint = ColmVnList()
            Case Printtype.ColmHorizonN
                CalcJobPrint = HorizonUtiwake()
            Case Printtype.ColmHNtable
                CalcJobPrint = ColmHnList()
        End Select

    End Function

#End Region

#Region "振り分け印刷"
    ''' <summary>
    ''' Prints a legend and then the text files whose flags in g_printutiwake are 1, or every file
    ''' when allout is set, and returns the Y below the last one.
    ''' </summary>
    Friend Function VerticalUtiwake(Optional ByVal allout As Boolean = False) As Single
        Dim cstr2 As String
        Dim ypos As Single
        cstr2 = g_appdata.g_clscalc(0)

        ypos = g_print.tao_CurrentY

        ' An empty first path means there is nothing to print, so the current Y is returned
        ' without a legend.
        If cstr2 = "" Then
            Return ypos
        End If

        Dim rr() As Integer = g_appdata.g_printutiwake
        '凡例の表示
        Dim sstr As String
        sstr = VerticalUtiwakeHanrei()
        Dim orgx As Single
        orgx = 5
        ypos = g_print.TAO_String(sstr, orgx, ypos)

        ypos += 5
        ' File contents are printed at size 8, and the previous size is restored after the loop.
        FontSizePush(8)
        For i As Integer = 0 To rr.Length - 1
            If rr(i) = 1 OrElse allout Then
                cstr2 = g_appdata.g_clscalc(i)
                If cstr2 <> "" Then
                    sstr = taowooddata.TextFileRead(cstr2)
                    ypos = g_print.TAO_String(sstr, orgx, ypos)
                    ypos += 5
                End If
            End If

        Next i
        FontSizePop()
        Return ypos
    End Function
#End Region

End Module
