' Sizes column-joint hardware and foundation anchor bolts from wall-derived column forces, and
' prints their check tables. It also runs the per-floor bearing-wall length and eccentricity
' calculation that these checks read from. EWallLenCalc comes first: it sets m_powercalc and fills
' the wall-length and eccentricity arrays, then sets m_ewallcalc so that ColmNValueCalc can run it
' on demand. ColmJointTable computes each column's net pull-out through ColmJointData, writes the
' chosen hardware name back into g_colm, and on the lowest floor classifies each column into
' m_anchor. AnchorBoltList counts m_anchor, so the anchor tables printed by AnchorBoltOut depend
' on ColmJointTable having run. m_powercalc switches between a four-direction and a two-direction
' layout throughout.
Option Compare Text
Imports TAOWOOD4.taowood4
Imports zenteNix.taovalue
Imports zenteNix.taostring
Imports TAO_PRINT.TAOPrint

Partial Public Class Clscalc
    Implements System.IDisposable


    ''' <summary>
    ''' Prints the pull-out table for each floor from the top down to m_kaimin, one row per column,
    ''' and as a side effect rebuilds m_anchor for the lowest floor. X holds column boundaries, so
    ''' it has one more entry than TITLE; ColmJointTableHeader and ColmJointDataOut both rely on
    ''' that.
    ''' </summary>
    Friend Sub ColmJointTable()

        ErrorTypeInit("柱接合部金物")

        g_print.tao_PenWidth = 0.1

        Dim TITLE As String()
        '項目名・幅
        Dim X As Single()

        ' Allowance handed to VtValueJointName together with the net force; both are scaled by
        ' 1/1000 before use.
        Dim GPlus = g_appdata.g_jwcolmjointplus / 1000
        ' Power mode shows four signed direction columns (each axis, each load direction);
        ' otherwise there is one absolute column per axis. This gives ten versus eight fields,
        ' matching the array ColmJointData returns.
        If m_powercalc = True Then
            TITLE = {"柱 No", "β", "X　→", "X　←", "Y　↑", "Y　↓",
                "MaxT(N)", "Nw(G+P2)", "V(N)", "金物"}
            X = {0, 15, 25, 42.5, 60, 77.5, 95, 112.5, 130, 147.5, 175}
        Else
            TITLE = {"柱 No", "β", "X方向", "Y方向",
                "MaxT(N)", "Nw(G+P2)", "V(N)", "金物"}
            X = {0, 15, 25, 47.5, 70, 92.5, 115, 137.5, 175}
        End If

        Dim Y As Single = g_print.tao_CurrentY
        g_print.TAO_String("柱頭柱脚接合部の引抜力の計算と接合金物の検定一覧表",
                            0, Y)
        Y = g_print.tao_CurrentY + 2
        Dim CAPTION = "β = 曲げ戻し効果の係数　　"
        If m_powercalc = True Then
            CAPTION &= "X・Y = 方向　矢印(加力方向)の引抜力"
        Else
            CAPTION &= "X方向・Y方向 = 引抜力"
        End If
        CAPTION &= vbNewLine & "MaxT = 引抜力の最大値　　Nw = 鉛直荷重による圧縮力　　V = 引抜力 = MaxT - V"
        g_print.TAO_String(CAPTION, 5, Y)

        Y = g_print.tao_CurrentY + 2
        Dim TOP = Y

        ' The header rules sit at Y and Y + 10, so data starts 13 below the top rule.
        ColmJointTableHeader(Y, X, TITLE)
        Y += 13

        ' ReDim without Preserve clears classifications from any earlier run; entries are indexed
        ' by the column index Z of the lowest floor.
        ReDim m_anchor(m_clmn)

        Dim S As String()
        Dim I As Integer

        ' Walks floors top to bottom; each floor label sits on its own row, and each column row is
        ' placed 5 below the previous one.
        For A = m_kaisuu - 1 To m_kaimin - 1 Step -1
            g_print.TAO_String((A + 1).ToString & "階", X(0) + 5, Y)
            For Z = 0 To g_colm.GetLength(1) - 1
                ' A column with Pos.X = 0 ends that floor's list.
                If g_colm(A, Z).Pos.X = 0 Then Exit For

                S = ColmJointData(A, Z, GPlus)
                '階の検討でアンカーボルトの検討をする
                If A = m_kaimin - 1 Then
                    If m_powercalc = True Then
                        ' Net pull-out field: index 8 in the ten-field layout, 6 in the
                        ' eight-field one.
                        I = taoCInt(S(8))
                    Else
                        I = taoCInt(S(6))
                    End If
                    If I <= 0 Then
                        If DodaiPosTrue(g_colm(A, Z).Pos) = True Then
                            m_anchor(Z) = 1
                        Else
                            m_anchor(Z) = 0
                        End If
                    Else
                        If I < 10000 Then
                            m_anchor(Z) = 1
                        Else
                            m_anchor(Z) = 2
                        End If
                    End If
                End If
                ' If the next row would pass the printable height, the table is closed at the page
                ' bottom with column rules and a bottom line. The header is then repeated on the
                ' new page, and TOP is reset so the next column rules start there.
                Y += 5
                If Y + 5 > g_print.tao_PrintableHeight Then
                    Y = g_print.tao_PrintableHeight
                    ListTableColumnLine(TOP, Y, X)
                    g_print.TAO_Line(0, Y, 175, Y, taoPenMode.taoSolid _
                             , taoLineStyle.taoOCHIBA)
                    g_print.TAO_EndPage()
                    Y = 0
                    ColmJointTableHeader(Y, X, TITLE)
                    TOP = 0
                    Y = 13
                End If
                ColmJointDataOut(Y, X, S)
            Next
            Y += 10
        Next

        ' Takes back half of the last floor's trailing 10-unit gap, so the closing rule sits 5
        ' below the final row.
        Y -= 5
        ListTableColumnLine(TOP, Y, X)
        g_print.TAO_Line(0, Y, 175, Y, taoPenMode.taoSolid _
                             , taoLineStyle.taoOCHIBA)

        ' Leaves the print cursor at the table bottom for whatever prints next.
        g_print.tao_CurrentY = Y
    End Sub

    ''' <summary>
    ''' Y is passed by value, so the caller advances its own Y past the header. Draws the top and
    ''' bottom rules 10 apart and centres each title between its two boundaries at mid-height.
    ''' </summary>
    Private Sub ColmJointTableHeader(ByVal Y As Single,
                                      ByVal X As Single(), ByVal t As String())
        Dim last = X(X.Length - 1)
        g_print.TAO_Line(0, Y, last, Y _
                         , taoPenMode.taoSolid _
                         , taoLineStyle.taoOCHIBA)
        g_print.TAO_Line(0, Y + 10, last, Y + 10 _
                         , taoPenMode.taoSolid _
                         , taoLineStyle.taoOCHIBA)
        Y += 5
        For A = 0 To t.Length - 1
            g_print.TAO_String(t(A), (X(A) + X(A + 1)) / 2, Y _
                             , StringAlignment.Center, StringAlignment.Center)
        Next
    End Sub

    ''' <summary>
    ''' Builds one row of display strings for a column. As side effects it stores the hardware name
    ''' in g_colm(...).kanamono, may rewrite g_colm(...).A, and warns when the force exceeds
    ''' registered hardware.
    ''' </summary>
    Private Function ColmJointData(ByVal kaiindex As Integer,
                    ByVal colmindex As Integer, ByVal plus As Single) As String()
        Dim WORK As Integer
        Dim MAX = 0
        Dim S As String()

        Dim GP2 As Integer
        Dim J, T As Integer
        Dim K As String
        Dim ER = ""

        Dim KHOU As Single
        ' First index into m_ewalln: 1 when g_jwcolmjointratio is 1, otherwise 0.
        Dim S1 = 0
        If g_appdata.g_jwcolmjointratio = 1 Then
            S1 = 1
        End If
        If m_powercalc = True Then
            ReDim S(9)
            S(0) = "No. " & (colmindex + 1).ToString
            KHOU = ColmPosBeta(kaiindex + 1, g_colm(kaiindex, colmindex).Pos)
            S(1) = KHOU.ToString("0.0")

            ' MAX starts at 0, so negative direction values never raise it and it is never below
            ' 0. Example: 5200, -800, 3100, 4700 → MAX = 5200.
            WORK = m_ewalln(S1, 0, 0, kaiindex, colmindex)
            MAX = Math.Max(MAX, WORK)
            S(2) = WORK.ToString
            WORK = m_ewalln(S1, 0, 1, kaiindex, colmindex)
            MAX = Math.Max(MAX, WORK)
            S(3) = WORK.ToString
            WORK = m_ewalln(S1, 1, 0, kaiindex, colmindex)
            MAX = Math.Max(MAX, WORK)
            S(4) = WORK.ToString
            WORK = m_ewalln(S1, 1, 1, kaiindex, colmindex)
            MAX = Math.Max(MAX, WORK)
            S(5) = WORK.ToString
            S(6) = MAX.ToString

            GP2 = ColmGP2(kaiindex, colmindex)
            S(7) = GP2.ToString

            ' J can be negative when the vertical compression GP2 outweighs MAX. Example: MAX
            ' 5200, GP2 2100 → J = 3100, passed as 3.1.
            J = MAX - GP2
            S(8) = J.ToString

            K = g_appdata.g_clscolmjoint.VtValueJointName(J / 1000, plus)

            ' For a column with A > 0, a nonzero floor pair from ToosiHasiraTrue tags the name and
            ' is stored in A; a zero result resets A to 0.
            If g_colm(kaiindex, colmindex).A > 0 Then
                T = ToosiHasiraTrue(kaiindex + 1, colmindex + 1)
                If T > 0 Then
                    ' Once the name is tagged, it no longer equals "****", so a
                    ' through column never raises the overload warning.
                    K &= "(通し柱)"
                    'Aを柱脚の配筋種別を置き換える
                    If g_colm(kaiindex, colmindex).A <> T Then
                        g_colm(kaiindex, colmindex).A = T
                    End If
                Else
                    g_colm(kaiindex, colmindex).A = 0
                End If
            End If
            S(9) = K

            ' "****" marks a force beyond the registered hardware, per the warning text; the
            ' message is assembled once per column after the branch.
            If K = "****" Then
                ER = (kaiindex + 1).ToString & " F " & S(0)
            End If
            g_colm(kaiindex, colmindex).kanamono = K
        Else
            ReDim S(7)
            S(0) = "No. " & (colmindex + 1).ToString
            KHOU = ColmPosBeta(kaiindex + 1, g_colm(kaiindex, colmindex).Pos)
            S(1) = KHOU.ToString("0.0")

            ' Uses only the first load direction per axis, taking absolute values so either sign
            ' counts toward MAX.
            WORK = Math.Abs(m_ewalln(S1, 0, 0, kaiindex, colmindex))
            MAX = Math.Max(MAX, WORK)
            S(2) = WORK.ToString
            WORK = Math.Abs(m_ewalln(S1, 1, 0, kaiindex, colmindex))
            MAX = Math.Max(MAX, WORK)
            S(3) = WORK.ToString

            S(4) = MAX.ToString

            GP2 = ColmGP2(kaiindex, colmindex)
            S(5) = GP2.ToString

            J = MAX - GP2
            S(6) = J.ToString

            K = g_appdata.g_clscolmjoint.VtValueJointName(J / 1000, plus)

            If g_colm(kaiindex, colmindex).A > 0 Then
                T = ToosiHasiraTrue(kaiindex + 1, colmindex + 1)
                If T > 0 Then
                    K &= "(通し柱)"
                    'Aを柱脚の配筋種別を置き換える
                    If g_colm(kaiindex, colmindex).A <> T Then
                        g_colm(kaiindex, colmindex).A = T
                    End If
                Else
                    g_colm(kaiindex, colmindex).A = 0
                End If
            End If
            S(7) = K
            If K = "****" Then
                ER = (kaiindex + 1).ToString & " F " & S(0)
            End If
            g_colm(kaiindex, colmindex).kanamono = K
        End If

        If ER <> "" Then
            ER &= " 登録金物以上の引き抜き"
            ErrorMsgSet("", clstaoError.ERRTYPE.WARNING, ER)
        End If

        Return S
    End Function

    ''' <summary>
    ''' Numbers are left-aligned, β is centred, numeric fields are right-aligned 3 units inside
    ''' their right boundary, and the name is left-aligned in the last column. Since X is one entry
    ''' longer than S, S(J - 1) with J = X.Length - 1 is the final field. Example (eight fields): i
    ''' runs 2 to 6, and S(7) goes at X(7) + 3.
    ''' </summary>
    Private Sub ColmJointDataOut(ByVal Y As Single,
                                  ByVal X As Single(), ByVal S As String())

        Dim J As Integer
        J = S.Length - 1

        g_print.TAO_String(S(0), X(0) + 3, Y _
                         , StringAlignment.Near, StringAlignment.Near)
        g_print.TAO_String(S(1), (X(1) + X(2)) / 2, Y _
                             , StringAlignment.Center, StringAlignment.Near)
        For i = 2 To J - 1
            g_print.TAO_String(S(i), X(i + 1) - 3, Y _
                             , StringAlignment.Far, StringAlignment.Near)
        Next

        J = X.Length - 1
        g_print.TAO_String(S(J - 1), X(J - 1) + 3, Y _
                         , StringAlignment.Near, StringAlignment.Near)

    End Sub

    ''' <summary>
    ''' Net pull-out of a column on floor index 0: m_ewalln with first index 3, minus ColmGP2. The
    ''' result can be negative.
    ''' </summary>
    ReadOnly Property FgColmJointTd(ByVal index As Integer _
                    , ByVal xy As XYHoukou, ByVal power As Integer) As Integer
        Get
            Dim R As Integer
            Dim GP2 As Integer
            R = m_ewalln(3, xy, power, 0, index)
            GP2 = ColmGP2(0, index)

            R -= GP2
            Return R
        End Get
    End Property

    ''' <summary>
    ''' Returns m_ewalln for each listed column on floor index 0, divided by 1000. It uses first
    ''' index 3 when g_kisovtcheck is 1 and 1 otherwise; no compression is subtracted. An empty list
    ''' gives J = -1 and an empty array.
    ''' </summary>
    Function ColmJointTd(ByVal index As ArrayList, _
                          ByVal xy As XYHoukou, ByVal power As Integer) As Single()
        Dim J As Integer
        J = index.Count - 1
        Dim R(J) As Single

        Dim w As Integer
        If g_appdata.g_clskiso.g_kisovtcheck = 1 Then
            w = 3
        Else
            w = 1
        End If

        Dim A As Integer

        For S = 0 To J
            ' ArrayList items are Object; assigning to the Integer A converts each one.
            A = index(S)
            R(S) = m_ewalln(w, xy, power, 0, A) / 1000.0F
        Next
        Return R
    End Function

    ''' <summary>
    ''' True when pos is at exactly zero distance from either endpoint of any g_gerd, g_ewall or
    ''' g_pewall member on the lowest floor. Each list is scanned up to its Pos1.X = 0 terminator.
    ''' </summary>
    Private Function DodaiPosTrue(ByVal pos As PointF) As Boolean
        Dim K = m_kaimin - 1
        Dim I As Integer
        For I = 0 To g_gerd.GetLength(1) - 1
            If g_gerd(K, I).Pos1.X = 0 Then Exit For
            If PointPointLength(g_gerd(K, I).Pos1, pos) = 0 Then Return True
            If PointPointLength(g_gerd(K, I).Pos2, pos) = 0 Then Return True
        Next
        For I = 0 To g_ewall.GetLength(1) - 1
            If g_ewall(K, I).Pos1.X = 0 Then Exit For
            If PointPointLength(g_ewall(K, I).Pos1, pos) = 0 Then Return True
            If PointPointLength(g_ewall(K, I).Pos2, pos) = 0 Then Return True
        Next
        For I = 0 To g_pewall.GetLength(1) - 1
            If g_pewall(K, I).Pos1.X = 0 Then Exit For
            If PointPointLength(g_pewall(K, I).Pos1, pos) = 0 Then Return True
            If PointPointLength(g_pewall(K, I).Pos2, pos) = 0 Then Return True
        Next

        Return False
    End Function

    ''' <summary>
    ''' Builds one comma-joined row per wall line on the lowest floor, power index 0. Each row
    ''' holds: axis name, position, Pa = length × 1.96, M12/M16 counts from m_anchor, allowable
    ''' shear, ratio and verdict. m_anchor must already be filled by ColmJointTable. The row count
    ''' is stored in m_anchorlinex or m_anchorliney.
    ''' </summary>
    Friend Function AnchorBoltList(xy As XYHoukou, Optional ByVal posnon As Boolean = False) As String()
        Dim K = 0
        Dim M = m_kaimin - 1

        Dim M12, M16 As Integer
        Dim L3 As Single

        Dim CP1 As Single
        Dim CP As PointF
        Dim S As String()

        Dim A, C As Single
        Dim WORK = g_appdata.g_clsjyusyu.BuiJyusyuName(WoodBuiNo.Bui_Dodai)
        Dim DG = DodaiJyusyuGroup(WORK)
        Dim R As String() = {}
        For Z = 0 To m_ewalllen.GetLength(3) - 1
            M12 = 0
            M16 = 0
            CP1 = m_ewalllen(0, M, xy, Z).pos
            ' Only lines with a position strictly between 0 and 1000 become rows.
            If CP1 > 0 AndAlso CP1 < 1000 Then
                ReDim S(7)
                ' An X-direction line lies at a fixed Y coordinate, so it is named by JikuNameY
                ' and matched against column Y; Y-direction lines work the other way round.
                If xy = XYHoukou.XHoukou Then
                    S(0) = JikuNameY(CP1)
                Else
                    S(0) = JikuNameX(CP1)
                End If
                S(1) = CP1.ToString("0.000")

                A = m_ewalllen(0, M, xy, Z).len * 1.96F
                S(2) = A.ToString("0.00")


                For B = 0 To g_colm.GetLength(1) - 1
                    CP = g_colm(M, B).Pos
                    If CP.X = 0 Then Exit For
                    If xy = XYHoukou.XHoukou Then
                        If SingleCompare(CP.Y, CP1) = 0 Then
                            If m_anchor(B) = 1 Then
                                M12 += 1
                            ElseIf m_anchor(B) = 2 Then
                                M16 += 1
                            End If
                        End If
                    ElseIf xy = XYHoukou.YHoukou Then
                        If SingleCompare(CP.X, CP1) = 0 Then
                            If m_anchor(B) = 1 Then
                                M12 += 1
                            ElseIf m_anchor(B) = 2 Then
                                M16 += 1
                            End If
                        End If
                    End If
                Next
                S(3) = M12.ToString("0")
                S(4) = M16.ToString("0")

                ' Example, group 1: 2 × M12 and 1 × M16 give C = 9.18 × 2 + 16.32 = 34.68. A line
                ' length of 2.5 gives A = 4.90 and a ratio of 0.14, so OK. A ratio above 1 prints
                ' NG and sets a fatal error.
                C = AnchorAllowShear(M12, M16, DG)
                S(5) = C.ToString("0.0")
                If C > 0 Then
                    L3 = A / C
                    S(6) = L3.ToString("0.00")
                    If L3 <= 1 Then
                        S(7) = "OK"
                    Else
                        S(7) = "NG"
                        g_clserr.FatalErrorSet("アンカーボルトのせん断耐力の不足")
                    End If
                Else
                    ' C is 0 when the line has no counted anchors or the species group is 0; the
                    ' ratio is left unset and the verdict blank.
                    S(7) = ""
                End If
                ' Dropping the position field leaves seven fields, matching AnchorBoltTable's
                ' seven titles.
                If posnon = True Then
                    StringArrayRemove(S, 1)
                End If
                ReDim Preserve R(K)
                R(K) = Join(S, ",")
                K += 1
            End If
        Next

        If xy = XYHoukou.XHoukou Then
            m_anchorlinex = K
        Else
            m_anchorliney = K
        End If

        Return R
    End Function

    ''' <summary>
    ''' Set only by AnchorBoltList; each keeps its last value until that direction is listed again.
    ''' </summary>
    Friend ReadOnly Property AnchorLineX As Integer
        Get
            Return m_anchorlinex
        End Get
    End Property
    Friend ReadOnly Property AnchorLineY As Integer
        Get
            Return m_anchorliney
        End Get
    End Property

    ''' <summary>
    ''' Sums per-bolt short-term shear values for the sill species group. A group outside 1 to 3
    ''' leaves both values at 0, so the result is 0.
    ''' </summary>
    Private Function AnchorAllowShear(ByVal m12 As Integer, ByVal m16 As Integer, ByVal dodaigroup As Integer) As Single
        Dim PIECE1, PIECE2 As Single
        Select Case dodaigroup
            Case 1
                PIECE1 = 9.18
                PIECE2 = 16.32
            Case 2
                PIECE1 = 8.62
                PIECE2 = 15.33
            Case 3
                PIECE1 = 8.02
                PIECE2 = 14.26
        End Select

        Return PIECE1 * m12 + PIECE2 * m16
    End Function

    ''' <summary>
    ''' Text form of the same per-bolt values, which must stay equal to the numeric overload's.
    ''' Returns "" for group 0. The species shown is the token DodaiJyusyuGroup wrote back into
    ''' WORK, not the full name.
    ''' </summary>
    Private Function AnchorAllowShear(ByVal jyusyuname As String) As String
        Dim H = "アンカーボルト１本あたりの短期許容せん断耐力(土台樹種 {0}) M12：{1} kN、M16：{2} kN"

        Dim WORK = jyusyuname
        Dim DG = DodaiJyusyuGroup(WORK)
        Dim C As String
        C = ""
        Select Case DG
            Case 1
                C = String.Format(H, WORK, "9.18", "16.32")
            Case 2
                C = String.Format(H, WORK, "8.62", "15.33")
            Case 3
                C = String.Format(H, WORK, "8.02", "14.26")
        End Select
        Return C
    End Function

    Friend Function AnchorBoltOut(Optional ByVal title As Boolean = True) As Single
        Dim Y As Single

        Y = g_print.tao_CurrentY

        ' A new page is started when fewer than 60 units remain for the section.
        If Y > g_print.tao_PrintableHeight - 60 Then
            g_print.TAO_EndPage()
            Y = 0
        End If

        If title = True Then
            Dim WORK = "水平力に対する土台の曲げとアンカーボルトの検定"
            Y = g_print.TAO_String(WORK, 0, Y)
            Y += 3
        End If

        Dim S As String
        S = "(1) 土台の曲げとアンカーボルトの引張検定" & vbNewLine
        Y = g_print.TAO_String(S, 5, Y)
        S = AnchorBoltOptional()

        Y = g_print.TAO_String(S, 10, Y)
        Y += 3

        Dim H As Single
        ' Space estimate per table is (larger row count + 2) × 8; for example, 4 and 6 lines give
        ' 64. It reads the counts left by the latest AnchorBoltList calls.
        If AnchorLineX > AnchorLineY Then
            H = (AnchorLineX + 2) * 8
        Else
            H = (AnchorLineY + 2) * 8
        End If
        If Y > g_print.tao_PrintableHeight - H Then
            g_print.TAO_EndPage()
            Y = 5
        End If

        Dim JYUSYU = g_appdata.g_clsjyusyu.BuiJyusyuName(WoodBuiNo.Bui_Dodai)

        S = "(2) アンカーボルトのせん断に対する検定" & vbNewLine
        Y = g_print.TAO_String(S, 5, Y)
        S = AnchorAllowShear(JYUSYU)
        Y = g_print.TAO_String(S, 10, Y)
        Y += 3

        S = "X方向"
        Y = g_print.TAO_String(S, 10, Y)

        Y = AnchorBoltTable(XYHoukou.XHoukou, Y)
        Y += 5

        If Y > g_print.tao_PrintableHeight - H Then
            g_print.TAO_EndPage()
            Y = 5
        End If

        S = "Y方向"
        Y = g_print.TAO_String(S, 5, Y)
        Y = AnchorBoltTable(XYHoukou.YHoukou, Y)

        ' The cursor is stored before taoCurrentYadd so the 5-unit gap is added below the Y table;
        ' that position is returned.
        g_print.tao_CurrentY = Y
        Y = g_print.taoCurrentYadd(5.0)
        Return Y

    End Function

    ''' <summary>
    ''' Draws a seven-column table from pos and returns its bottom Y. Titles are centred 4 below
    ''' pos, the header rule is at pos + 8, and rows are centred from pos + 12 in steps of 5.
    ''' Example: 3 rows at pos 100 sit at 112, 117 and 122, and 127 is returned.
    ''' </summary>
    Private Function AnchorBoltTable(ByVal xy As XYHoukou, ByVal pos As Single) As Single
        g_print.tao_PenWidth = 0.1

        Dim T As String()
        Dim S As String()

        T = {"通り", "通りPa(kN)", "M12本数", "M16本数", "許容耐力(kN)", "検定比", "検定"}
        ' AnchorBoltList updates AnchorLineX/Y, so LSU read below matches S.
        S = AnchorBoltList(xy, True)

        Dim X = {5.0F, 25.0F, 55.0F, 75.0F, 95.0F, 125.0F, 150.0F, 175.0F}
        Dim Y As Single

        'データの行高さ
        Dim H = 5.0F

        Dim Z As String()
        Dim LSU As Integer

        If xy = XYHoukou.XHoukou Then
            LSU = AnchorLineX
        Else
            LSU = AnchorLineY
        End If

        ' Moves the table to a new page at 5 when its rows would come within 20 of the printable
        ' height.
        If LSU * H + pos > g_print.tao_PrintableHeight - 20 Then
            g_print.TAO_EndPage()
            pos = 5
        End If

        Y = pos
        Dim YY = Y + 4
        Dim I As Integer

        Dim A As Single
        For I = 0 To T.Length - 1
            A = (X(I) + X(I + 1)) / 2
            g_print.TAO_String(T(I), A, YY, StringAlignment.Center, StringAlignment.Center)
        Next
        YY += 8

        Dim J, K As Integer
        For J = 0 To S.Length - 1
            Z = Split(S(J), ",")
            For K = 0 To T.Length - 1
                A = (X(K) + X(K + 1)) / 2
                g_print.TAO_String(Z(K), A, YY, StringAlignment.Center, StringAlignment.Center)
            Next
            YY += H
        Next

        I = X.Length - 1
        g_print.TAO_Line(X(0), pos, X(I), pos, taoPenMode.taoSolid, taoLineStyle.taoOCHIBA)
        g_print.TAO_Line(X(0), pos + 8, X(I), pos + 8, taoPenMode.taoSolid, taoLineStyle.taoOCHIBA)
        For K = 0 To X.Length - 1
            g_print.TAO_Line(X(K), pos, X(K), YY, taoPenMode.taoSolid, taoLineStyle.taoOCHIBA)
        Next
        g_print.TAO_Line(X(0), YY, X(I), YY, taoPenMode.taoSolid, taoLineStyle.taoOCHIBA)

        AnchorBoltTable = YY

    End Function

    ''' <summary>
    ''' Maps a species name to group 1, 2 or 3 by substring match, checking group 1 first. It
    ''' rewrites jyusyuname (ByRef) to the matched token, or returns 0 and leaves it unchanged.
    ''' </summary>
    Friend Function DodaiJyusyuGroup(ByRef jyusyuname As String) As Integer
        Dim A2() = {"べいまつ", "くろまつ", "あかまつ", "からまつ", "つが"}
        Dim A3() = {"べいひ", "べいつが", "ひば", "ひのき", "もみ"}
        Dim A4() = {"とどまつ", "えぞまつ", "べにまつ", "スプルース", "すぎ", "べいすぎ"}

        Dim F As Integer
        For Z = 0 To A2.Length - 1
            F = jyusyuname.IndexOf(A2(Z))
            ' Example: for "べいつが", "つが" is found but "べいつが" is too, so the first loop skips it and
            ' the second returns 2.
            If F >= 0 AndAlso jyusyuname.IndexOf("べい" & A2(Z)) < 0 Then
                jyusyuname = A2(Z)
                Return 1
            End If
        Next
        For Z = 0 To A3.Length - 1
            F = jyusyuname.IndexOf(A3(Z))
            If F >= 0 Then
                jyusyuname = A3(Z)
                Return 2
            End If
        Next
        For Z = 0 To A4.Length - 1
            F = jyusyuname.IndexOf(A4(Z))
            If F >= 0 Then
                jyusyuname = A4(Z)
                Return 3
            End If
        Next

        Return 0
    End Function

    ''' <summary>
    ''' Fixed text for section (1); its 10.0kN boundary is the same 10000 split ColmJointTable uses
    ''' between anchor classes 1 and 2.
    ''' </summary>
    Friend Function AnchorBoltOptional() As String
        Dim R As String
        R = "土台の曲げとアンカーボルトの引張に対する計算は、以下の①～④の仕様規定を満たすことにより省略する" & vbNewLine
        R &= "① 柱脚の引き抜き力が 10.0kN を超える箇所には、ホールダウン金物を使用し、アンカーボルト M16 と直結する" & vbNewLine
        R &= "② 柱脚の引き抜き力が 10.0kN 未満の箇所は、柱心からアンカーボルト M12 までの距離は 200mm とする" & vbNewLine
        R &= "③ アンカーボルトの埋め込み長さは、M12の場合は、250mm以上、M16の場合は、25kN用以下の場合、360mm以上、" &
                                  vbNewLine
        R &= "　 35kN用の場合、510mm以上 とする" & vbNewLine
        R &= "④ 引張力を土台に定着させるための座金はすべて、厚さ4.5mm、40mm 角 とする" & vbNewLine

        Return R
    End Function

    Friend ReadOnly Property KatasujikaiAns As String
        Get
            Dim R = ""
            ' Returns "" unless the power calculation is active.
            If m_powercalc = True Then
                R = KataSujikaiCheck()
            End If
            Return R
        End Get
    End Property

    ''' <summary>
    ''' Total wall length per floor over all lines; index 0 is the top floor. Example with m_kaisuu
    ''' = 2: R(0) is floor 2 and R(1) is floor 1.
    ''' </summary>
    Friend ReadOnly Property ReiEwallLen(ByVal xy As XYHoukou, Optional ByVal power As Integer = 0) As Single()
        Get
            Dim X = m_ewalllen.GetLength(3)
            Dim R(m_kaisuu - 1) As Single

            For Z = m_kaisuu To 1 Step -1
                For Y = 0 To X - 1
                    R(m_kaisuu - Z) += m_ewalllen(power, Z - 1, xy, Y).len
                Next
            Next
            Return R
        End Get
    End Property

    Friend ReadOnly Property ReiEwallLen(ByVal kaino As Integer, ByVal xy As XYHoukou, ByVal power As Integer) As Single
        Get
            ' kaino is 1-based; floors outside m_kaimin to g_totalkaisuu return 0.
            If kaino <= g_totalkaisuu AndAlso kaino >= m_kaimin Then
                Return m_reilen(power, kaino - 1, xy)
            Else
                Return 0
            End If
        End Get
    End Property

    Friend Function QuaterEwallLen(ByVal kaino As Integer,
                            ByVal xy As XYHoukou, ByVal power As Integer,
                            ByVal pos1 As Single, ByVal pos2 As Single) As Ewalllen
        Dim R = TWQuaterEwallLen(kaino, xy, power, pos1, pos2)
        Return R
    End Function
    ''' <summary>
    ''' Sums the lengths of lines whose position Between classifies as 2 to 4 against pos1 and pos2,
    ''' and builds "a + b + ... = total" from their lenstr parts. Zero-length lines are skipped; if
    ''' none match, len is 0.
    ''' </summary>
    Private Function TWQuaterEwallLen(ByVal kaino As Integer,
                            ByVal xy As XYHoukou, ByVal power As Integer,
                            ByVal pos1 As Single, ByVal pos2 As Single) As Ewalllen
        Dim K = kaino - 1
        Dim E1 As Ewalllen
        Dim R = New Ewalllen
        Dim PH As Integer

        Dim LEN = ""
        Dim TL = 0.0F
        '耐力壁の長さ算定
        For A = 0 To m_ewalllen.GetLength(3) - 1
            E1 = m_ewalllen(power, K, xy, A)
            If E1.len > 0 Then
                PH = Between(pos1, pos2, E1.pos)
                If PH >= 2 AndAlso PH <= 4 Then

                    TL += E1.len
                    LEN &= E1.lenstr & vbNewLine
                End If
            End If
        Next
        R.len = TL
        ' Trim drops the trailing vbNewLine, so the replace leaves no trailing " + ".
        LEN = LEN.Trim
        LEN = Replace(LEN, vbNewLine, " + ")

        '上段の２の数字の数式が違う場合は掛け算になっていたので
        '＋に整えて
        '２の数を整えます
        LEN = TextSameFormatting(LEN, " + ")
        LEN = LEN & " = " & TL.ToString("0.000")
        LEN = TextFormatting(LEN, " = ", 82, " + ", 12)
        R.lenstr = LEN
        Return R
    End Function

    ''' <summary>
    ''' KaisuuSet and PowerCalcCheck run first because m_powercalc decides how many load directions
    ''' (KAZUGEN) every later step fills. Positions and lengths are built before bending, brace
    ''' checks, seismic weights and per-floor answers. m_ewallcalc is set last so ColmNValueCalc
    ''' sees finished arrays.
    ''' </summary>
    Friend Sub EWallLenCalc()

        KaisuuSet()

        m_powercalc = PowerCalcCheck()
        '耐力壁の座標を整理
        EwallPosList()
        MakeEwallLen()
        If g_apptype >= APPTYPE.APPJW Then

            If g_appdata.g_clsbend Is Nothing Then
                g_appdata.g_clsbend = New Clsbend
            End If
            g_appdata.g_clsbend.Calc()
        End If

        KataSujikaiCheck()

        ' Reallocated on each run, clearing earlier results. The dimensions are (floor, direction,
        ' load direction) and (load direction, floor, direction).
        ReDim m_hensinritu(m_kaisuu - 1, 1, 1)
        ReDim m_ewalllenans(1, m_kaisuu - 1, 1)
        ReDim m_ewalllenvalue(1, m_kaisuu - 1, 1)

        Dim LEN1 As Single
        Dim PHINWALL = g_appdata.g_calcpewall

        If g_appdata.g_clsjisin Is Nothing Then g_appdata.g_clsjisin = New Clsjisin

        g_appdata.g_clsjisin.JisinWeightCalc()
        Dim KAZUGEN As Integer

        ' KAZUGEN 1 limits load-direction loops to index 0; KAZUGEN 0 runs 0 and 1.
        If m_powercalc = True Then
            KAZUGEN = 0
        Else
            KAZUGEN = 1
        End If

        ' Each floor gets both force directions; pewall lengths are added only when g_calcpewall
        ' is 1. m_ewalllenvalue stores LEN1 as it stands after each KaiEwallLengthAns call.
        For KAI = m_kaimin - 1 To g_totalkaisuu - 1
            EwallKaiLen(KAI, ForceDirection.Non)
            EwallKaiLen(KAI, ForceDirection.Reverse)
            If PHINWALL = 1 Then
                HinwallKaiLen(KAI, ForceDirection.Non)
                HinwallKaiLen(KAI, ForceDirection.Reverse)
            End If

            EwallLenFormat(KAI)

            For K2 = 0 To 1 - KAZUGEN
                m_ewalllenans(K2, KAI, 0) = KaiEwallLengthAns(KAI, XYHoukou.XHoukou, K2, LEN1)
                m_ewalllenvalue(K2, KAI, 0) = LEN1
                m_ewalllenans(K2, KAI, 1) = KaiEwallLengthAns(KAI, XYHoukou.YHoukou, K2, LEN1)
                m_ewalllenvalue(K2, KAI, 1) = LEN1
            Next
        Next

        HensinRituCalc()

        If g_appdata.g_calcsoukan = 1 Then
            SujikaiRatioCalc()
        End If

        m_ewallcalc = True
    End Sub

    ''' <summary>
    ''' Returns False when no brace exists and True when g_katasujikai is 0. Otherwise it returns
    ''' True only when SingleCompare(KATA, g_katasujikaivalue × g_module) gives 1, with KATA set by
    ''' KatasujiCheck. The result is also stored in m_powercalc.
    ''' </summary>
    Friend Function PowerCalcCheck() As Boolean
        Dim A As Boolean
        Dim GAP As Single
        Dim KATA As Single
        Dim ER As String
        If KataSujikaiExist() = False Then Return False

        If g_appdata.g_katasujikai = 0 Then
            m_powercalc = True
            Return True
        Else

            A = False
            Dim KATASUJYToku(3) As Single
            GAP = g_appdata.g_katasujikaivalue
            ER = KatasujiCheck(KATA)
            GAP *= g_module
            If SingleCompare(KATA, GAP) = 1 Then A = True
            m_powercalc = A
            Return A
        End If
    End Function

    ''' <summary>
    ''' Reformats multi-term length formulas (those with " + " after the first character) for each
    ''' load direction in use and both axes.
    ''' </summary>
    Private Sub EwallLenFormat(ByVal kaiindex As Integer)
        Dim S As String
        Dim KAZUGEN As Integer
        If m_powercalc = True Then
            KAZUGEN = 0
        Else
            KAZUGEN = 1
        End If
        Dim longer As Integer

        For Z As Integer = 0 To 1 - KAZUGEN
            For XY As XYHoukou = XYHoukou.XHoukou To XYHoukou.YHoukou
                For Y As Integer = 0 To m_ewalllen.GetLength(3) - 1

                    S = m_ewalllen(Z, kaiindex, XY, Y).lenstr
                    If S <> "" Then
                        longer = S.IndexOf(" + ")
                        If longer > 0 Then
                            S = TextSameFormatting(S, " + ")
                            m_ewalllen(Z, kaiindex, XY, Y).lenstr = S
                        End If
                    End If
                Next
            Next
        Next
    End Sub

    ''' <summary>
    ''' Stops at the first wall with Pos1.X = 0 and passes a 1-based wall number.
    ''' </summary>
    Private Sub EwallKaiLen(ByVal kaiindex As Integer, ByVal power As ForceDirection)

        For Z = 0 To g_ewall.GetLength(1) - 1
            If g_ewall(kaiindex, Z).Pos1.X = 0 Then Return
            EwallKaiOne(g_ewall(kaiindex, Z), kaiindex, power, Z + 1)
        Next

    End Sub

    ''' <summary>
    ''' Passes the 0-based index Z, unlike EwallKaiLen.
    ''' </summary>
    Private Sub HinwallKaiLen(ByVal kaiindex As Integer, ByVal powerhoukou As ForceDirection)

        For Z = 0 To g_pewall.GetLength(1) - 1
            If g_pewall(kaiindex, Z).Pos1.X = 0 Then Return
            HinwallKaiOne(g_pewall(kaiindex, Z), kaiindex, Z, powerhoukou)
        Next

    End Sub

    ''' <summary>
    ''' 通し柱かを調べる(階no.、柱no.は1から)
    ''' 上階または下階の同じ位置に通し柱があるときはその階の組(1:1-2F 2:2-3F)を返す。ないときは0
    ''' </summary>
    Private Function ToosiHasiraTrue(ByVal kaino As Integer, ByVal colmno As Integer) As Integer
        ' The upper floor is checked first, so a column continuing both ways returns kaino.
        ' Example: kaino 2 continuing to 3F returns 2; continuing only from 1F returns 1.
        Dim kaiindex As Integer = kaino - 1
        Dim pos As PointF = g_colm(kaiindex, colmno - 1).Pos
        Dim c As Integer
        '上階に続く
        If kaiindex + 1 < g_colm.GetLength(0) Then
            c = SearchColm(kaiindex + 1, pos)
            If c >= 0 AndAlso g_colm(kaiindex + 1, c).A > 0 Then Return kaino
        End If
        '下階から続く
        If kaiindex > 0 Then
            c = SearchColm(kaiindex - 1, pos)
            If c >= 0 AndAlso g_colm(kaiindex - 1, c).A > 0 Then Return kaino - 1
        End If
        Return 0
    End Function

    ''' <summary>
    ''' 各階・加力方向毎の偏心率と耐力壁線毎のねじり補正率を求める
    ''' </summary>
    Private Sub HensinRituCalc()
        ' Seismic P values are computed on demand before the eccentricity step.
        If Not g_appdata.g_clsjisin.JisinCalcFlag Then g_appdata.g_clsjisin.JisinPCalc()
        Dim KAZUGEN As Integer = 1
        If m_powercalc Then KAZUGEN = 0
        Dim rex, rey As Single
        Dim ax() As Single = {}, ay() As Single = {}
        Dim ans As String = ""
        ' Reset each run; any floor or load direction whose HensinRituKai fails clears it. Both
        ' axes use the same load-direction index. ax and ay are 1-based, hence k + 1.
        m_nejireflag = True
        For kai As Integer = m_kaimin - 1 To m_kaisuu - 1
            For power As Integer = 0 To 1 - KAZUGEN
                If HensinRituKai(kai, power, power, rex, rey, ax, ay, ans) = 0 Then
                    m_hensinritu(kai, XYHoukou.XHoukou, power) = rex
                    m_hensinritu(kai, XYHoukou.YHoukou, power) = rey
                    For k As Integer = 0 To m_ewalllen.GetLength(3) - 1
                        m_ewalllen(power, kai, XYHoukou.XHoukou, k).nejire = ax(k + 1)
                        m_ewalllen(power, kai, XYHoukou.YHoukou, k).nejire = ay(k + 1)
                    Next
                Else
                    '壁のない方向がある
                    m_nejireflag = False
                End If
            Next
        Next
    End Sub

    ''' <summary>
    ''' 1階分の偏心率計算(X方向の壁は xpower、Y方向の壁は ypower の壁長さ)
    ''' 戻り値 0:正常 それ以外は Gousin/HensinRitu/NejireHosei のエラー
    ''' </summary>
    Private Function HensinRituKai(ByVal kaiindex As Integer, ByVal xpower As Integer, ByVal ypower As Integer _
                                   , ByRef rex As Single, ByRef rey As Single, ByRef ax() As Single, ByRef ay() As Single _
                                   , ByRef ans As String) As Integer
        ' Arrays are sized n + 1 and filled from index 1, so index 0 stays 0. skx and sky are the
        ' total lengths per direction.
        Dim n As Integer = m_ewalllen.GetLength(3)
        Dim kx(n), sy(n), ky(n), sx(n) As Single
        Dim skx, sky As Single
        ' 壁の位置は重心(Clsjisin)と同じ原点(X1-Y1 = 3 * g_module)から
        Dim fpos As Single = 3 * g_module
        For k As Integer = 0 To n - 1
            kx(k + 1) = m_ewalllen(xpower, kaiindex, XYHoukou.XHoukou, k).len
            sy(k + 1) = m_ewalllen(xpower, kaiindex, XYHoukou.XHoukou, k).pos - fpos
            ky(k + 1) = m_ewalllen(ypower, kaiindex, XYHoukou.YHoukou, k).len
            sx(k + 1) = m_ewalllen(ypower, kaiindex, XYHoukou.YHoukou, k).pos - fpos
            skx += kx(k + 1) : sky += ky(k + 1)
        Next
        Dim lx, ly, nx, ny As Single
        ans = ""
        ' Error codes are offset by stage: Gousin's as is, HensinRitu's plus 10, NejireHosei's
        ' plus 20. For example, a HensinRitu code 2 returns 12.
        Dim ret As Integer = Gousin(kx, ky, sx, sy, lx, ly, nx, ny)
        If ret <> 0 Then Return ret
        Dim gx As Single = g_appdata.g_clsjisin.KaiJisinGx(kaiindex)
        Dim gy As Single = g_appdata.g_clsjisin.KaiJisinGy(kaiindex)
        Dim kr As Single = nx + ny
        Dim dx, dy As Single
        ret = StructuralFormulas.HensinRitu(gx, gy, lx, ly, skx, sky, kr, dx, dy, rex, rey)
        If ret <> 0 Then Return ret + 10
        ret = NejireHosei(gx, gy, lx, ly, dx, dy, sx, sy, ax, ay)
        If ret <> 0 Then Return ret + 20
        ' ans records the intermediate values as text; HensinRituCalc passes it but does not use
        ' it.
        ans = "重心      gx = " & gx.ToString("0.000") & "  gy = " & gy.ToString("0.000") & vbCrLf
        ans &= "剛心      Lx = ΣKy*X/ΣKy = " & lx.ToString("0.000") & "  Ly = ΣKx*Y/ΣKx = " & ly.ToString("0.000") & vbCrLf
        ans &= "ねじり剛性 KR = Σ(Kx*(Y-Ly)^2) + Σ(Ky*(X-Lx)^2) = " & nx.ToString("0.000") & " + " & ny.ToString("0.000") & " = " & kr.ToString("0.000") & vbCrLf
        ans &= "弾力半径  rex = √(KR/ΣKx) = √(" & kr.ToString("0.000") & " / " & skx.ToString("0.000") & ") = " & dx.ToString("0.000") & vbCrLf
        ans &= "          rey = √(KR/ΣKy) = √(" & kr.ToString("0.000") & " / " & sky.ToString("0.000") & ") = " & dy.ToString("0.000") & vbCrLf
        ans &= "偏心率    Rex = |gy-Ly|/rex = " & Math.Abs(gy - ly).ToString("0.000") & " / " & dx.ToString("0.000") & " = " & rex.ToString("0.000") & vbCrLf
        ans &= "          Rey = |gx-Lx|/rey = " & Math.Abs(gx - lx).ToString("0.000") & " / " & dy.ToString("0.000") & " = " & rey.ToString("0.000") & vbCrLf
        Return 0
    End Function

    ''' <summary>
    ''' N値計算法による柱接合部金物の選定(耐力壁による柱軸力を求める)
    ''' </summary>
    Friend Sub ColmNValueCalc()
        ' Runs the wall length calculation only when m_ewallcalc is not yet set.
        If Not m_ewallcalc Then EWallLenCalc()
        CalcEwallP()
    End Sub

    ''' <summary>
    ''' N値 = Σ(A*B) - L   A*B = 耐力壁による柱軸力 / (1960 * 階高)
    ''' L は最上階(平屋)で 0.6 (出隅 0.4)、その他の階で 1.6 (出隅 1.0)
    ''' </summary>
    Private Function ColmNValue(ByVal kaiindex As Integer, ByVal colmindex As Integer, ByRef ab As Single, ByRef l As Single) As Single
        Dim hei As Single = g_height(kaiindex + 1)
        Dim pos As PointF = g_colm(kaiindex, colmindex).Pos
        ' Roof values apply on the top floor (kaiindex + 1 ≥ m_kaisuu), and corner values when
        ' Corner returns 1 for the floor outline.
        Dim corner1 As Boolean = (Corner(KaiOutline2Poly(kaiindex), pos) = 1)
        If kaiindex + 1 >= m_kaisuu Then
            l = If(corner1, 0.4F, 0.6F)
        Else
            l = If(corner1, 1.0F, 1.6F)
        End If
        ' pn is the largest of the four m_ewalln(0, ...) values, and never below 0.
        Dim pn As Integer = 0
        For xy As Integer = 0 To 1
            For ph As Integer = 0 To 1
                pn = Math.Max(pn, m_ewalln(0, xy, ph, kaiindex, colmindex))
            Next
        Next
        ab = 0
        ' Example: pn 11760, height 3.0 → 11760 / 5880 = 2.00; on a middle floor, not a corner, N
        ' = 2.00 - 1.6 = 0.40. A zero height leaves A*B at 0.
        If hei > 0 Then ab = CSng(Math.Round(pn / (1960 * hei), 2))
        Return ab - l
    End Function

    ''' <summary>
    ''' N値計算の結果(階no.は1から)
    ''' </summary>
    Friend Function NValueAns(ByVal kaino As Integer) As String
        Dim kaiindex As Integer = kaino - 1
        ' kaino is 1-based; returns "" when m_ewalln is Nothing or the floor is outside m_kaimin
        ' to m_kaisuu.
        If m_ewalln Is Nothing OrElse kaiindex < m_kaimin - 1 OrElse kaiindex > m_kaisuu - 1 Then Return ""
        Dim buf As String = ""
        ' The legend is emitted only with the top floor's block.
        If kaino = m_kaisuu Then
            buf = "N値 = Σ(A*B) - L    A*B = 耐力壁による柱軸力 / (1960 * 階高)" & vbCrLf
            buf &= "L = 0.6 (出隅 0.4) 最上階,  1.6 (出隅 1.0) その他の階" & vbCrLf & vbCrLf
        End If
        buf &= kaino.ToString & "階" & vbCrLf
        buf &= taostring.LeftAdjust("柱", 10) & taostring.RightAdjust("Σ(A*B)", 10) & taostring.RightAdjust("L", 8) _
            & taostring.RightAdjust("N", 8) & "   金物" & vbCrLf
        Dim ab, l, nv As Single
        Dim name As String
        For i As Integer = 0 To g_colm.GetLength(1) - 1
            If g_colm(kaiindex, i).Pos.X = 0 Then Exit For
            nv = ColmNValue(kaiindex, i, ab, l)
            name = g_appdata.g_clscolmjoint.NvalueName(nv, 0)
            ' A "****" name is still listed in the row, and a warning is raised for it.
            If name = "****" Then
                ErrorMsgSet("N値法柱金物", clstaoError.ERRTYPE.WARNING, kaino.ToString & " F No. " & (i + 1).ToString & " 登録金物以上のN値")
            End If
            buf &= taostring.LeftAdjust("No. " & (i + 1).ToString, 10) & taostring.RightAdjust(ab.ToString("0.00"), 10) _
                & taostring.RightAdjust(l.ToString("0.0"), 8) & taostring.RightAdjust(nv.ToString("0.00"), 8) & "   " & name & vbCrLf
        Next
        Return buf
    End Function
End Class
