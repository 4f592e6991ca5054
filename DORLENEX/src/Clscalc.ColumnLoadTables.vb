Option Explicit On

Imports System.Drawing
Imports System.Drawing.Printing
Imports System.Linq
Imports zenteNix.taofileio
Imports TAO_PRINT.TAOPrint
Imports zenteNix.taofilesys
Partial Public Class Clscalc
    Implements IDisposable

    ''' <summary>
    ''' Prints one row per column with G, P1, P2 and S and three combinations of them. After each
    ''' floor it prints a total row and a per-floor-area row.
    ''' </summary>
    Friend Sub ColmValueListTable(Optional title As Boolean = True)
        ' Boundaries of the eight printed columns: column i lies between header(i) and
        ' header(i+1), so header has one more entry than name.
        Dim header(8) As Single
        header(0) = 10.0
        header(1) = 26.0
        header(2) = 48.0
        header(3) = 70.0
        header(4) = 92.0
        header(5) = 114.0
        header(6) = 136.0
        header(7) = 158.0
        header(8) = 180.0
        Dim name(7) As String
        name(0) = "柱 No"
        name(1) = "固定荷重(G)"
        name(2) = "架構用LL(P1)"
        name(3) = "地震用LL(P2)"
        name(4) = "積雪荷重(S)"
        name(5) = "G + P1"
        name(6) = "G + P1 + S"
        name(7) = "G + P2"
        Dim dt() As String
        ReDim dt(7)
        g_print.tao_PenWidth = 0.1
        Dim y As Single = g_print.tao_CurrentY
        Dim area As Single
        Dim gn As Integer
        Dim p1 As Integer
        Dim p2 As Integer
        Dim p11 As Integer
        Dim s As Integer
        Dim gp1s As Integer
        Dim gp2s As Integer
        ' g_clsrei46 is created on demand, and YukaAreaCalc runs before the loop because KaiArea
        ' supplies the floor area for the per-area row.
        If g_appdata.g_clsrei46 Is Nothing Then
            g_appdata.g_clsrei46 = New clsrei46
        End If
        g_appdata.g_clsrei46.YukaAreaCalc()
        If title Then
            g_print.TAO_String("鉛直荷重時柱軸力一覧表", 0, y)
            y = g_print.tao_CurrentY + 2
        End If
        ' top remembers where the table starts on the current page, so the vertical lines can be
        ' drawn from it when the page or table ends. It is reset to 0 after each page break.
        Dim top As Single = y
        Call ColmValueListTableHeader(y, header, name)
        ' The header spans 10 units from y; 13 leaves a 3-unit gap before the first row.
        y += 13
        ' Floors are listed from the top down; i is a 0-based floor index and is printed as i+1.
        For i As Integer = m_kaisuu - 1 To m_kaimin - 1 Step -1
            area = g_appdata.g_clsrei46.KaiArea(i + 1)
            g_print.TAO_String((i + 1).ToString & "階", header(0) + 5, y)
            y = g_print.tao_CurrentY + 2
            ' kt is reset for each floor. Slot 0 stays unused so that slots 1..7 line up with dt
            ' and with what KaiTotalOut prints.
            Dim kt(7) As Integer
            For j As Integer = 0 To g_colm.GetLength(1) - 1
                ' A column whose Pos.X is 0 marks the end of the columns defined on this floor.
                If g_colm(i, j).Pos.X = 0 Then Exit For
                dt(0) = "No. " & (j + 1).ToString
                ' The first index of m_colmvn, 0..3, holds G, P1, P2 and S in that order, matching
                ' name(1..4).
                gn = m_colmvn(0, i, j)
                p1 = m_colmvn(1, i, j)
                p2 = m_colmvn(2, i, j)
                s = m_colmvn(3, i, j)
                ' gp2s adds snow to ColmGP1's value and p11 is G plus P2. For example, G 1000, P2
                ' 100 and S 300, with ColmGP1 giving 1200, print 1200, 1500 and 1100.
                gp1s = ColmGP1(i, j)
                gp2s = gp1s + s
                p11 = gn + p2
                dt(1) = gn.ToString
                dt(2) = p1.ToString
                dt(3) = p2.ToString
                dt(4) = s.ToString
                dt(5) = gp1s.ToString
                dt(6) = gp2s.ToString
                dt(7) = p11.ToString
                kt(1) += gn
                kt(2) += p1
                kt(3) += p2
                kt(4) += s
                kt(5) += gp1s
                kt(6) += gp2s
                kt(7) += p11
                ' Checks for a page break before each row. If y has reached the printable height,
                ' TableLineCheck closes the page, redraws the header, returns 13 and resets top
                ' through ByRef.
                y = Me.TableLineCheck(y, top, header, name, header(0), 180)
                Call ColmValueListOut(y, header, dt)
                y = g_print.tao_CurrentY + 2
            Next
            ' The total block needs two lines (sum and per-area). A new page is started if fewer
            ' than 15 units remain, using the same close-and-reheader steps as TableLineCheck.
            If y + 15 > g_print.tao_PrintableHeight Then
                Call ListTableColumnLine(top, y, header)
                g_print.TAO_Line(header(0), y, 180, y, taoPenMode.ColorCopy, taoLineStyle.Dash)
                g_print.TAO_EndPage()
                y = 0
                Call ColmValueListTableHeader(y, header, name)
                top = 0
                y = 13
            End If
            ' KaiTotalOut leaves tao_CurrentY two units below its output, and the next line reads
            ' it from there.
            Call KaiTotalOut(y, header, kt, area)
            y = g_print.tao_CurrentY + 5
        Next
        Call ListTableColumnLine(top, y, header)
        g_print.TAO_Line(header(0), y, 180, y, taoPenMode.ColorCopy, taoLineStyle.Dash)
        ' If room is left, later output continues 8 units below the table; otherwise the page is
        ' ended.
        If y + 5 < g_print.tao_PrintableHeight Then
            g_print.tao_CurrentY = y + 8
        Else
            g_print.TAO_EndPage()
        End If
    End Sub
    ''' <summary>
    ''' Returns y unchanged while it is above the printable height. Otherwise it draws the vertical
    ''' lines down to the printable height and a dashed bottom rule from xleft to xrigght, then ends
    ''' the page. It then redraws the header with captions t at y 0, sets the caller's top to 0 and
    ''' returns 13 as the next row position.
    ''' </summary>
    Private Function TableLineCheck(y As Single, ByRef top As Single, x() As Single, t() As String, ByVal xleft As Single, ByVal xrigght As Single) As Single
        Dim yy As Single = y
        If yy >= g_print.tao_PrintableHeight Then
            yy = g_print.tao_PrintableHeight
        Else
            Return y
        End If
        Call Me.ListTableColumnLine(top, yy, x)
        g_print.TAO_Line(xleft, yy, xrigght, yy, taoPenMode.ColorCopy, taoLineStyle.Dash)
        g_print.TAO_EndPage()
        y = 0
        Call Me.ColmValueListTableHeader(y, x, t)
        top = 0
        y = 13
        Return y
    End Function
    ''' <summary>
    ''' Resizes data to the length of ColmMixValue's array, 19. It then sets stressdata of each
    ''' element from GP to MGPKYS at the index equal to that stress type's value.
    ''' </summary>
    Friend Function ColmCalcDataSet(ByVal kaiindex As Integer, ByVal colmindex As Integer, ByRef data() As Clscolmcalc.Colmstressdata) As Integer
        Dim sn() As Integer = Me.ColmMixValue(kaiindex, colmindex)
        ReDim data(sn.Length - 1)
        For i As ColmStressType = ColmStressType.GP To ColmStressType.MGPKYS
            data(i).stressdata = sn(i)
        Next
    End Function
    ''' <summary>
    ''' Builds a 19-slot array indexed by ColmStressType value from GP to MGPKYS, each slot filled
    ''' by the matching combination method. Every value in that range must lie in 0..18. GPWM reuses
    ''' ColmGP1, and GPWQ gets no assignment, so its slot stays 0.
    ''' </summary>
    Friend Function ColmMixValue(ByVal kaiindex As Integer, ByVal colmindex As Integer) As Integer()
        Dim sv(18) As Integer
        For i As ColmStressType = ColmStressType.GP To ColmStressType.MGPKYS
            Select Case i
                Case ColmStressType.GP
                    sv(i) = Me.ColmGP1(kaiindex, colmindex)
                Case ColmStressType.GP2
                    sv(i) = Me.ColmGP2(kaiindex, colmindex)
                Case ColmStressType.GPKX
                    sv(i) = Me.ColmGPKX(kaiindex, colmindex)
                Case ColmStressType.GPKY
                    sv(i) = Me.ColmGPKY(kaiindex, colmindex)
                Case ColmStressType.GPS
                    sv(i) = Me.ColmGPS(kaiindex, colmindex)
                Case ColmStressType.GPWM
                    sv(i) = Me.ColmGP1(kaiindex, colmindex)
                Case ColmStressType.GPWQ
                Case ColmStressType.GP7S
                    sv(i) = Me.ColmGP07S(kaiindex, colmindex)
                Case ColmStressType.GPXS
                    sv(i) = Me.ColmGP2SKX(kaiindex, colmindex)
                Case ColmStressType.GPYS
                    sv(i) = Me.ColmGP2SKY(kaiindex, colmindex)
                Case ColmStressType.GPWMS
                    sv(i) = Me.ColmGP135S(kaiindex, colmindex)
                Case ColmStressType.MGP
                    sv(i) = Me.MerikomiGP1(kaiindex, colmindex)
                Case ColmStressType.MGPKX
                    sv(i) = Me.MerikomiGPKX(kaiindex, colmindex)
                Case ColmStressType.MGPKY
                    sv(i) = Me.MerikomiGPKY(kaiindex, colmindex)
                Case ColmStressType.MGPS
                    sv(i) = Me.MerikomiGPS(kaiindex, colmindex)
                Case ColmStressType.MGP7S
                    sv(i) = Me.MerikomiMGP7S(kaiindex, colmindex)
                Case ColmStressType.MGPKXS
                    sv(i) = Me.MerikomiGP2SKX(kaiindex, colmindex)
                Case ColmStressType.MGPKYS
                    sv(i) = Me.MerikomiGP2SKY(kaiindex, colmindex)
            End Select
        Next
        Return sv
    End Function
    Friend Function ColmMixMerikomi(kaiindex As Integer, colmindex As Integer) As Integer()
        ' The offset 12 moves MGP..MGPKYS onto slots 0..6 of sv, which stays in bounds only if
        ' those seven members have consecutive values starting at 12. The slot follows the enum
        ' value, not the order of the Case lines, so MGP7S and MGPS land in enum order.
        Dim st As Integer = 12
        Dim sv(6) As Integer
        For i As ColmStressType = ColmStressType.MGP To ColmStressType.MGPKYS
            Select Case i
                Case ColmStressType.MGP
                    sv(i - st) = Me.MerikomiGP1(kaiindex, colmindex)
                Case ColmStressType.MGPKX
                    sv(i - st) = Me.MerikomiGPKX(kaiindex, colmindex)
                Case ColmStressType.MGPKY
                    sv(i - st) = Me.MerikomiGPKY(kaiindex, colmindex)
                Case ColmStressType.MGP7S
                    sv(i - st) = Me.MerikomiMGP7S(kaiindex, colmindex)
                Case ColmStressType.MGPS
                    sv(i - st) = Me.MerikomiGPS(kaiindex, colmindex)
                Case ColmStressType.MGPKXS
                    sv(i - st) = Me.MerikomiGP2SKX(kaiindex, colmindex)
                Case ColmStressType.MGPKYS
                    sv(i - st) = Me.MerikomiGP2SKY(kaiindex, colmindex)
            End Select
        Next
        Return sv
    End Function
    ''' <summary>
    ''' Prints a floor's sums at y and the per-area values at y+5. Each value is right-aligned 2
    ''' units inside the right boundary x(i+1), as ColmValueListOut does; t(0) is not printed. y is
    ''' passed by value, so the caller reads the next position from tao_CurrentY.
    ''' </summary>
    Private Sub KaiTotalOut(ByVal y As Single, x() As Single, t() As Integer, ByVal area As Single)
        g_print.TAO_String("合計", x(0) + 2, y)
        g_print.TAO_String("床面積当り" & vbNewLine & area.ToString("0.00") & "㎡", x(0) - 2, y + 5)
        Dim v As Integer
        For i As Integer = 1 To 4
            g_print.TAO_String(t(i).ToString, x(i + 1) - 2, y, StringAlignment.Far, StringAlignment.Near)
            ' The quotient is rounded into an Integer, e.g. 12345 over 100.00 ㎡ prints 123. area
            ' must be non-zero, because an infinite or undefined quotient cannot be converted to
            ' Integer.
            v = (t(i) / area)
            g_print.TAO_String(v.ToString, x(i + 1) - 2, y + 5, StringAlignment.Far, StringAlignment.Near)
        Next
        ' Same output as the loop above, continuing through the last slot of t.
        For i As Integer = 5 To t.Length - 1
            g_print.TAO_String(t(i).ToString, x(i + 1) - 2, y, StringAlignment.Far, StringAlignment.Near)
            v = (t(i) / area)
            g_print.TAO_String(v.ToString, x(i + 1) - 2, y + 5, StringAlignment.Far, StringAlignment.Near)
        Next
        y = g_print.tao_CurrentY + 2
        g_print.tao_CurrentY = y
    End Sub
    ''' <summary>
    ''' Draws dashed vertical lines only at the inner boundaries x(1)..x(Length-2), leaving the
    ''' outer edges open; for example, 9 boundaries give 7 lines.
    ''' </summary>
    Private Sub ListTableColumnLine(ByVal topy As Single, ByVal bottom As Single, ByVal x() As Single)
        For i As Integer = 1 To x.Length - 2
            g_print.TAO_Line(x(i), topy, x(i), bottom, taoPenMode.ColorCopy, taoLineStyle.Dash)
        Next
    End Sub
    ''' <summary>
    ''' The first cell is left-aligned 2 units inside x(0). Each later cell i is right-aligned 2
    ''' units inside x(i+1), so x needs at least t.Length+1 entries.
    ''' </summary>
    Private Sub ColmValueListOut(ByVal y As Single, x() As Single, t() As String)
        g_print.TAO_String(t(0), x(0) + 2, y)
        For i As Integer = 1 To t.Length - 1
            g_print.TAO_String(t(i), x(i + 1) - 2, y, StringAlignment.Far, StringAlignment.Near)
        Next
    End Sub
    ''' <summary>
    ''' Draws the header's top and bottom rules 10 units apart, from x(0) to 180. It then centres
    ''' each caption t(i) between x(i) and x(i+1) at mid-height, so x needs t.Length+1 entries.
    ''' </summary>
    Private Sub ColmValueListTableHeader(ByVal y As Single, x() As Single, t() As String)
        g_print.taoPenSolid(Color.Black, 0.1)
        g_print.TAO_Line(x(0), y, 180, y, taoPenMode.ColorCopy, taoLineStyle.Dash)
        g_print.TAO_Line(x(0), y + 10, 180, y + 10, taoPenMode.ColorCopy, taoLineStyle.Dash)
        y = y + 5
        For i As Integer = 0 To t.Length - 1
            g_print.TAO_String(t(i), (x(i) + x(i + 1)) / 2, y, StringAlignment.Center, StringAlignment.Center)
        Next
    End Sub
    ''' <summary>
    ''' Maps load type 0..3 to the file NL.100..NL.103 in g_workdir; for example, 2 gives g_workdir
    ''' &amp; "\NL.102". It returns an empty string when loadtype is outside 0..3 or FileExists
    ''' reports the file absent.
    ''' </summary>
    Default Friend Property VerticalColmValueFile(ByVal loadtype As Integer) As String
        Get
            Dim fname As String = ""
            If loadtype >= 0 AndAlso loadtype <= 3 Then
                fname = g_workdir & "\NL.10" & loadtype.ToString
            End If
            If FileExists(fname) = False Then
                fname = ""
            End If
            Return fname
        End Get
        Set(value As String)

        End Set
    End Property
    ''' <summary>
    ''' Returns one column's unscaled axial force on floor kaino. Types below 4 read m_colmvn
    ''' directly, and GP1LOAD and GP2LOAD go through ColmGP1 and ColmGP2. The snow types add ColmGP1
    ''' to the snow load times m_snow7 or m_snow35, rounded with CInt. Any other type returns 0.
    ''' </summary>
    Friend Function KaiColmN(ByVal kaino As Integer, ByVal index As Integer, ByVal loadindex As VloadType) As Integer
        Dim stress As Integer = 0
        With Me
            Select Case loadindex
                Case Is < 4
                    stress = m_colmvn(loadindex, kaino - 1, index)
                Case VloadType.GP1LOAD
                    stress += .ColmGP1(kaino - 1, index)
                Case VloadType.GP2LOAD
                    stress += .ColmGP2(kaino - 1, index)
                Case VloadType.GP17S
                    stress += .ColmGP1(kaino - 1, index) + CInt(m_colmvn(3, kaino - 1, index) * m_snow7)
                Case VloadType.GP135S
                    stress += .ColmGP1(kaino - 1, index) + CInt(m_colmvn(3, kaino - 1, index) * m_snow35)
            End Select
        End With
        Return stress
    End Function
    ''' <summary>
    ''' Sums the chosen load over each column of floor kaino up to the Pos.X = 0 end marker, then
    ''' divides by 1000; a raw sum of 12345 returns 12.345. The snow part is rounded per column
    ''' before it is added.
    ''' </summary>
    Friend Function KaiTotalColmN(ByVal kaino As Integer, loadindex As VloadType) As Single
        Dim stress As Single = 0
        With Me
            For i As Integer = 0 To g_colm.GetLength(1) - 1
                If g_colm(kaino - 1, i).Pos.X = 0 Then
                    Exit For
                End If
                Select Case loadindex
                    Case Is < 4
                        stress += m_colmvn(loadindex, kaino - 1, i)
                    Case VloadType.GP1LOAD
                        stress += .ColmGP1(kaino - 1, i)
                    Case VloadType.GP2LOAD
                        stress += .ColmGP2(kaino - 1, i)
                    Case VloadType.GP17S
                        stress += .ColmGP1(kaino - 1, i)
                        stress += CInt(m_colmvn(3, kaino - 1, i) * m_snow7)
                    Case VloadType.GP135S
                        stress += .ColmGP1(kaino - 1, i)
                        stress += CInt(m_colmvn(3, kaino - 1, i) * m_snow35)
                End Select
            Next
        End With
        stress /= 1000
        Return stress
    End Function
    ''' <summary>
    ''' Uses the same load selection as the floor total, but for the single column colmindex,
    ''' divided by 1000. The column is read without checking the end marker.
    ''' </summary>
    Friend Function KaiTotalColmN(kaino As Integer, loadindex As VloadType, colmindex As Integer) As Single
        Dim kaiindex As Integer = kaino - 1
        Dim stress As Single = 0
        Select Case loadindex
            Case Is < 4
                stress = m_colmvn(loadindex, kaiindex, colmindex)
            Case VloadType.GP1LOAD
                stress = Me.ColmGP1(kaiindex, colmindex)
            Case VloadType.GP2LOAD
                stress = Me.ColmGP2(kaiindex, colmindex)
            Case VloadType.GP17S
                stress = Me.ColmGP1(kaiindex, colmindex)
                stress += CInt(m_colmvn(3, kaiindex, colmindex) * m_snow7)
            Case VloadType.GP135S
                stress = Me.ColmGP1(kaiindex, colmindex)
                stress += CInt(m_colmvn(3, kaiindex, colmindex) * m_snow35)
        End Select
        stress /= 1000
        Return stress
    End Function
    ''' <summary>
    ''' Like the floor total, but counts only columns whose index is in indexlist.
    ''' ArrayList.Contains compares with Equals, so entries must be boxed Integers to match i.
    ''' Listed indices past the end marker are never reached.
    ''' </summary>
    Friend Function KaiToriTotalColmN(kaino As Integer, loadindex As VloadType, indexlist As ArrayList) As Single
        Dim stress As Single = 0
        With Me
            For i As Integer = 0 To g_colm.GetLength(1) - 1
                If g_colm(kaino - 1, i).Pos.X = 0 Then
                    Exit For
                End If
                If Not indexlist.Contains(i) Then
                    Continue For
                End If
                Select Case loadindex
                    Case Is < 4
                        stress += m_colmvn(loadindex, kaino - 1, i)
                    Case VloadType.GP1LOAD
                        stress += .ColmGP1(kaino - 1, i)
                    Case VloadType.GP2LOAD
                        stress += .ColmGP2(kaino - 1, i)
                    Case VloadType.GP17S
                        stress += .ColmGP1(kaino - 1, i)
                        stress += CInt(m_colmvn(3, kaino - 1, i) * m_snow7)
                    Case VloadType.GP135S
                        stress += .ColmGP1(kaino - 1, i)
                        stress += CInt(m_colmvn(3, kaino - 1, i) * m_snow35)
                End Select
            Next
        End With
        stress /= 1000
        Return stress
    End Function
    ''' <summary>
    ''' Sums the listed columns of floor kaino and returns through ans one term per column, e.g.
    ''' "12.345(3) + 4.000(5)", where the bracketed number is the 1-based column. The G+P
    ''' combinations are built directly from m_colmvn slots 0..3 here, not through ColmGP1 or
    ''' ColmGP2.
    ''' </summary>
    Friend Function ToriTotalColmN(kaino As Integer, loadindex As VloadType, indexlist As ArrayList, ByRef ans As String) As Single
        '各柱鳥は記号記号を加算する処理
        Dim room As Integer = indexlist.Count - 1
        Dim strs(-1) As String
        Dim cnt As Integer = 0
        Dim kaiindex As Integer = kaino - 1
        Dim stress As Single = 0
        For i As Integer = 0 To g_colm.GetLength(1) - 1
            If g_colm(kaino - 1, i).Pos.X = 0 Then
                Exit For
            End If
            If Not indexlist.Contains(i) Then
                Continue For
            End If
            Dim str As Single = 0
            Select Case loadindex
                Case Is < 4
                    str = m_colmvn(loadindex, kaiindex, i)
                Case VloadType.GP1LOAD
                    str = (m_colmvn(0, kaiindex, i) + m_colmvn(1, kaiindex, i))
                Case VloadType.GP2LOAD
                    str = (m_colmvn(0, kaiindex, i) + m_colmvn(2, kaiindex, i))
                Case VloadType.GP17S
                    str = (m_colmvn(0, kaiindex, i) + m_colmvn(1, kaiindex, i) + CInt(m_colmvn(3, kaiindex, i) * m_snow7))
                Case VloadType.GP135S
                    str = (m_colmvn(0, kaiindex, i) + m_colmvn(1, kaiindex, i) + CInt(m_colmvn(3, kaiindex, i) * m_snow35))
            End Select
            ' Columns whose value is 0 or negative are left out of both the sum and the
            ' expression. If none qualify, ans is an empty string and the result is 0.
            If str > 0 Then
                stress += str
                ReDim Preserve strs(cnt)
                strs(cnt) = (str / 1000).ToString("0.000") & "(" & (i + 1).ToString & ")"
                cnt += 1
            End If
        Next
        Dim st As String = Join(strs, " + ")
        ans = st
        stress /= 1000
        Return stress
    End Function
    ''' <summary>
    ''' Walks indexlist in its own order, with no end-marker check, and sums each listed column's
    ''' load on floor kaino. Each term is divided by 1000 before it is added, and the expression is
    ''' returned through ans.
    ''' </summary>
    Friend Function ColmListTotalN(kaino As Integer, loadindex As VloadType, indexlist As ArrayList, ByRef ans As String) As Single
        '各柱鳥は記号記号を加算する処理
        Dim room As Integer = indexlist.Count - 1
        Dim strs(-1) As String
        Dim cnt As Integer = 0
        Dim kaiindex As Integer = kaino - 1
        Dim stress As Single = 0
        For i As Integer = 0 To room
            Dim index As Integer = indexlist(i)
            Dim str As Single = 0
            Select Case loadindex
                Case Is < 4
                    str = m_colmvn(loadindex, kaiindex, index)
                Case VloadType.GP1LOAD
                    str = (m_colmvn(0, kaiindex, index) + m_colmvn(1, kaiindex, index))
                Case VloadType.GP2LOAD
                    str = (m_colmvn(0, kaiindex, index) + m_colmvn(2, kaiindex, index))
                Case VloadType.GP17S
                    str = (m_colmvn(0, kaiindex, index) + m_colmvn(1, kaiindex, index) + CInt(m_colmvn(3, kaiindex, index) * m_snow7))
                Case VloadType.GP135S
                    str = (m_colmvn(0, kaiindex, index) + m_colmvn(1, kaiindex, index) + CInt(m_colmvn(3, kaiindex, index) * m_snow35))
            End Select
            If str > 0 Then
                str /= 1000
                ReDim Preserve strs(cnt)
                strs(cnt) = str.ToString("0.000")
                ' The first and last list entries count half, marked "/2", when ColmPosBeta of
                ' that column's position in g_colm row 0 is not 1; this applies whatever kaino is.
                ' For example, 10.000, 20.000 and 8.000 give 5 + 20 + 4 = 29, and a one-entry list
                ' is halved once. Halving is tied to list positions 0 and room, so a skipped end
                ' entry does not pass it on to its neighbour.
                If i = 0 OrElse i = room Then
                    If ColmPosBeta(1, g_colm(0, index).Pos) <> 1 Then
                        strs(cnt) += "/2"
                        str /= 2
                    End If
                End If
                strs(cnt) += "(" & (index + 1).ToString & ")"
                stress += str
                cnt += 1
            End If
        Next
        Dim st As String = Join(strs, " + ")
        ans = st
        Return stress
    End Function
    ''' <summary>
    ''' Returns, in list order, m_ewalln(0, xy, p, 0, index) divided by 1000 for each entry of
    ''' indexlist. A power outside 0..1 is treated as 1, so 5 reads the same slot as 1. An empty
    ''' list returns an empty array.
    ''' </summary>
    Friend Function FgColmHn(indexlist As ArrayList, xy As XYHoukou, power As Integer) As Single()
        Dim room As Integer = indexlist.Count - 1
        Dim stress(room) As Single
        Dim p As Integer = power
        If p < 0 OrElse p > 1 Then p = 1
        Dim index As Integer
        For i As Integer = 0 To room
            index = indexlist(i)
            stress(i) = m_ewalln(0, xy, p, 0, index) / 1000
        Next
        Return stress
    End Function
    ''' <summary>
    ''' Prints the combined axial-force table, one column per type chosen by MixColmStressType, with
    ''' column widths spread over the printable width. When g_snowbd is 1, the snow-including type
    ''' set is used and MerikomimixColmNTable's table follows.
    ''' </summary>
    Friend Sub VHmixColmNTable()
        Dim header() As Single
        Dim name() As String
        Dim dt() As String
        dorlenexprint.g_print.tao_PenWidth = 0.1
        Dim title As String = "鉛直荷重水平時軸力組合せ軸力一覧表"
        Dim stype() As ColmStressType
        Dim stp As Integer
        If g_appdata.g_snowbd = 1 Then
            stp = 2
        Else
            stp = 1
        End If
        Dim sname(-1) As String
        stype = MixColmStressType(stp, sname)
        Call MixColmTabelHeader(sname, header, name)
        Dim s As String = Join(name)
        ' Join separates with spaces; a "<" in any caption after the first adds the note about
        ' values in < > to the title.
        If s.IndexOf("<") > 0 Then title += "    < >内はめり込み軸力を示す"
        Dim y As Single = g_print.tao_CurrentY
        g_print.TAO_String(title, 0, y)
        y = g_print.tao_CurrentY + 2
        Dim top As Single = y
        Call ColmValueListTableHeader(y, header, name)
        y += 13
        For i As Integer = m_kaisuu - 1 To m_kaimin - 1 Step -1
            ' The floor label is printed at the floor's starting y. Each column row goes 5 units
            ' below the previous line, so the first row sits 5 below the label.
            g_print.TAO_String((i + 1).ToString & "階", header(0) + 2, y)
            For j As Integer = 0 To g_colm.GetLength(1) - 1
                If g_colm(i, j).Pos.X = 0 Then Exit For
                dt = MixColmValueData(i, j, stype)
                y += 5
                ' Breaks the page when the next row would pass the printable height; the bottom
                ' rule here runs to the printable width.
                If y + 5 > g_print.tao_PrintableHeight Then  '改ページ
                    y = g_print.tao_PrintableHeight
                    Call ListTableColumnLine(top, y, header)
                    g_print.TAO_Line(header(0), y, g_print.tao_PrintableWidth, y, taoPenMode.ColorCopy, taoLineStyle.Dash)
                    g_print.TAO_EndPage()
                    y = 0
                    Call ColmValueListTableHeader(y, header, name)
                    top = 0
                    y = 13
                End If
                Call ColmValueListOut(y, header, dt)
            Next
            ' Leaves a gap between floors; the y -= 5 after the loop takes back part of the last
            ' gap before the table is closed.
            y += 10
        Next
        y -= 5
        Call ListTableColumnLine(top, y, header)
        g_print.TAO_Line(header(0), y, g_print.tao_PrintableWidth, y, taoPenMode.ColorCopy, taoLineStyle.Dash)
        g_print.tao_CurrentY = y
        ' The next table starts on a new page when more than 100 units are already used; otherwise
        ' it follows 5 units lower.
        If g_appdata.g_snowbd = 1 Then  'めりこみの積雪が有る場合
            If y > 100 Then
                g_print.TAO_EndPage()
            Else
                y += 5
                g_print.tao_CurrentY = y
            End If
            Call MerikomimixColmNTable()
        End If
    End Sub
    ''' <summary>
    ''' Builds one row: "No. n" for the 1-based column, then the value of each type in st in order.
    ''' The result has st.Length+1 cells, matching MixColmTabelHeader's captions.
    ''' </summary>
    Private Overloads Function MixColmValueData(kaiindex As Integer, colmindex As Integer, st() As ColmStressType) As String()
        Dim room As Integer = st.Length
        Dim dt(room) As String
        dt(0) = "No. " & (colmindex + 1).ToString
        For ps As Integer = 0 To st.Length - 1
            Dim i As ColmStressType = st(ps)
            dt(ps + 1) = ColmStresssValue(i, kaiindex, colmindex).ToString
        Next
        Return dt
    End Function
    ''' <summary>
    ''' Maps a combination type to the method that computes it. GPWM and GPWQ both give ColmGP1, and
    ''' a type without a Case returns 0.
    ''' </summary>
    Private Function ColmStresssValue(st As ColmStressType, kaiindex As Integer, colmindex As Integer) As Integer
        Dim sv As Integer
        Select Case st
            Case ColmStressType.GP
                sv = Me.ColmGP1(kaiindex, colmindex)
            Case ColmStressType.GP2
                sv = ColmGP2(kaiindex, colmindex)
            Case ColmStressType.GP7S
                sv = ColmGP07S(kaiindex, colmindex)
            Case ColmStressType.GPS
                sv = Me.ColmGPS(kaiindex, colmindex)
            Case ColmStressType.GPWM
                sv = Me.ColmGP1(kaiindex, colmindex)
            Case ColmStressType.GPWQ
                sv = Me.ColmGP1(kaiindex, colmindex)
            Case ColmStressType.GPKX
                sv = Me.ColmGPKX(kaiindex, colmindex)
            Case ColmStressType.GPKY
                sv = Me.ColmGPKY(kaiindex, colmindex)
            Case ColmStressType.GPXS
                sv = Me.ColmGP2SKX(kaiindex, colmindex)
            Case ColmStressType.GPYS
                sv = Me.ColmGP2SKY(kaiindex, colmindex)
            Case ColmStressType.GPWMS
                sv = Me.ColmGP135S(kaiindex, colmindex)
            Case ColmStressType.MGP
                sv = Me.MerikomiGP1(kaiindex, colmindex)
            Case ColmStressType.MGPKX
                sv = Me.MerikomiGPKX(kaiindex, colmindex)
            Case ColmStressType.MGPKY
                sv = Me.MerikomiGPKY(kaiindex, colmindex)
            Case ColmStressType.MGP7S
                sv = Me.MerikomiMGP7S(kaiindex, colmindex)
            Case ColmStressType.MGPS
                sv = Me.MerikomiGPS(kaiindex, colmindex)
            Case ColmStressType.MGPKXS
                sv = Me.MerikomiGP2SKX(kaiindex, colmindex)
            Case ColmStressType.MGPKYS
                sv = Me.MerikomiGP2SKY(kaiindex, colmindex)
        End Select
        Return sv
    End Function
    ''' <summary>
    ''' Takes StressTypeList's types and drops GP, GP2, GPS, GPWM and GPWQ, leaving only the
    ''' combinations. ArrayList.Remove deletes the first match and ignores a type that is absent.
    ''' sname receives StressNameList's captions in the same order as the returned types.
    ''' </summary>
    Private Function MixColmStressType(stype As Integer, ByRef sname As String()) As ColmStressType()
        Dim st() As ColmStressType = StressTypeList(stype, True)
        Dim lst As New ArrayList(st)
        lst.Remove(ColmStressType.GP)
        lst.Remove(ColmStressType.GP2)
        lst.Remove(ColmStressType.GPS)
        lst.Remove(ColmStressType.GPWM)
        lst.Remove(ColmStressType.GPWQ)
        st = DirectCast(lst.ToArray(GetType(ColmStressType)), ColmStressType())
        sname = StressNameList(st, False)
        Return st
    End Function
    ''' <summary>
    ''' Gives x room+2 boundaries: x(0) stays 0, x(1) is 15 for the column-number cell, and the rest
    ''' are evenly spaced over the remaining width. For example, a printable width of 180 with 5
    ''' types gives 0, 15, 48, 81, 114, 147, 180. header is "柱 No" followed by sname.
    ''' </summary>
    Private Sub MixColmTabelHeader(sname As String(), ByRef x() As Single, ByRef header As String())
        'xは表の位置
        'headerは項目名
        Dim room As Integer = sname.Length
        Dim pw As Single = g_print.tao_PrintableWidth
        Dim wd As Single = (pw - 15) / room
        ReDim x(room + 1)
        x(1) = 15
        For i As Integer = 2 To room + 1
            x(i) = x(i - 1) + wd
        Next
        Dim tlst As New ArrayList(sname)
        tlst.Insert(0, "柱 No")
        header = DirectCast(tlst.ToArray(GetType(String)), String())
    End Sub
End Class
