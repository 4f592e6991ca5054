' Compares pairs of line segments for overlap, then merges, trims, deletes or measures them, and
' adds helpers that offset polylines, convert angles and stretch lines. LineOverLap is the hub: it
' gets LineAndPoint codes for each end of the second line against the first, packs them as a tens
' digit (second end) and a ones digit (first end), and negates the result when Houkou differs for
' the two lines. LineOverLapTrue, LineOverlapLine, LineNonLapLine and DivideExtentLine all decode
' that number. A line is marked deleted by setting pos1 to an empty PointF, which makes pos1.X
' zero, so the deleting routines clear first and call LinesDelSort last to pack live lines forward
' and trim the array. The offset routines shift each segment with ParaLine and rebuild a closed
' polygon from the intersections of neighbouring segments in OffSetLine2Poly.
Imports System.Math

Partial Public Module taogrfx

    '======================================================================================
    '重叠性判定	=	２線間における重合線分部抽出および重合箇所判定
    '======================================================================================

    Public Sub DivideExtentLine(ByRef Line1 As TaoLine, ByRef Line2 As TaoLine, Check As Integer, Divide As Integer)
        ' Check is a LineOverLap code and its sign is dropped, so check1 is the tens digit (code
        ' of Line2.pos2) and check2 the ones digit (code of Line2.pos1), the reverse of the naming
        ' in LineOverlapLine.
        Dim absCheck As Integer = Abs(Check)
        Dim check1 As Integer = absCheck \ 10
        Dim check2 As Integer = absCheck Mod 10
        ' These endpoints are saved before the switch because several branches overwrite a Line1
        ' or Line2 field and then need its old value; the 3-5/3-5 branch, for instance, rebuilds
        ' Line2 from point4 and point2 after Line1.pos2 has already changed.
        Dim point2 As PointF = Line1.pos2
        Dim point3 As PointF = Line2.pos1
        Dim point4 As PointF = Line2.pos2
        Dim taka2 As Single
        ' KI stays 0 unless Divide is above 1, when it holds SingleCompare of Line1's length
        ' against Line2's.
        Dim KI As Integer = 0

        If Divide > 1 Then
            Dim taka1 As Single = PointPointLength(Line1.pos1, Line1.pos2)
            taka2 = PointPointLength(Line2.pos1, Line2.pos2)
            KI = SingleCompare(taka1, taka2)
        End If

        ' Divide 3 and 4 ignore Check and keep just one line of the pair. Divide 3 replaces Line1
        ' with Line2 when KI > 0 and Divide 4 does so when KI < 0, so the two modes keep opposite
        ' members; on KI = 0 Line1 stays in both.
        If Divide = 3 Then
            If KI > 0 Then Line1 = Line2
            ' Setting pos1 to an empty PointF makes pos1.X zero, which is the deleted mark that
            ' LinesDelSort and the other routines test.
            Line2.pos1 = New PointF
            Return
        End If

        If Divide = 4 Then
            If KI < 0 Then Line1 = Line2
            Line2.pos1 = New PointF
            Return
        End If

        ' The other modes branch on the ones digit, then the tens digit, then Divide; any
        ' combination not listed, including Divide values other than 0, 1 and 2, leaves both lines
        ' unchanged.
        Select Case check2
            Case 6
                Select Case check1
                    Case 7
                        Select Case Divide
                            Case 0
                                ' All three modes do the same here: Line1 is extended to end at
                                ' Line2.pos2 and Line2 is dropped.
                                Line1.pos2 = Line2.pos2
                                Line2.pos1 = New PointF
                            Case 1
                                Line1.pos2 = Line2.pos2
                                Line2.pos1 = New PointF
                            Case 2
                                Line1.pos2 = Line2.pos2
                                Line2.pos1 = New PointF
                        End Select
                    Case 2
                        Select Case Divide
                            Case 0
                                ' Divide 0 deletes both lines, Divide 2 deletes only Line2, and
                                ' Divide 1 changes nothing.
                                Line1.pos1 = New PointF
                                Line2.pos1 = New PointF
                            Case 2
                                Line2.pos1 = New PointF
                        End Select
                    Case 3, 4, 5
                        Select Case Divide
                            Case 0
                                ' point4 still equals Line2.pos2 at this point; Divide 2 instead
                                ' moves Line1's start to Line2's end and keeps both lines.
                                Line1.pos2 = point4
                                Line2.pos1 = New PointF
                            Case 1
                                Line2.pos1 = New PointF
                            Case 2
                                Line1.pos1 = Line2.pos2
                        End Select
                    ' Is > 1 only gets tens digits not matched above, such as 6 or 8 and higher.
                    Case Is > 1
                        Select Case Divide
                            Case 0
                                Line1.pos2 = point4
                                Line2.pos1 = New PointF
                            Case 1
                                ' Divide 1 puts Line2 in Line1's place and drops Line2; Divide 2
                                ' keeps both and starts Line2 at Line1's start.
                                Line1 = Line2
                                Line2.pos1 = New PointF
                            Case 2
                                Line2.pos1 = Line1.pos1
                        End Select
                End Select

            Case 2
                Select Case check1
                    Case 7
                        Select Case Divide
                            ' Line2 is first made to start at Line1's end and then copied into
                            ' Line1, so Divide 0 turns Line1 into Line1.pos2 to Line2.pos2 and
                            ' drops Line2; Divide 2 stops after the first step and keeps both.
                            Case 0
                                Line2.pos1 = Line1.pos2
                                Line1 = Line2
                                Line2.pos1 = New PointF
                            Case 1
                                Line1 = Line2
                                Line2.pos1 = New PointF
                            Case 2
                                Line2.pos1 = Line1.pos2
                        End Select
                    Case 6
                        Select Case Divide
                            Case 0
                                ' Divide 0 deletes both lines; Divide 1 and 2 drop only Line2.
                                Line1.pos1 = New PointF
                                Line2.pos1 = New PointF
                            Case 1
                                Line2.pos1 = New PointF
                            Case 2
                                Line2.pos1 = New PointF
                        End Select
                    Case 3, 4, 5
                        Select Case Divide
                            Case 0
                                ' Every mode moves Line1's start to Line2's original end and drops
                                ' Line2.
                                Line1.pos1 = point4
                                Line2.pos1 = New PointF
                            Case 1
                                Line1.pos1 = point4
                                Line2.pos1 = New PointF
                            Case 2
                                Line1.pos1 = point4
                                Line2.pos1 = New PointF
                        End Select
                    ' Is > 1 in this branch also gets tens digit 2, which has no case of its own
                    ' here; Divide 2 is listed with no action, so both lines stay.
                    Case Is > 1
                        Select Case Divide
                            Case 0
                                Line1 = Line2
                                Line2.pos1 = New PointF
                            Case 1
                                Line1.pos1 = Line2.pos2
                                Line2.pos1 = New PointF
                            Case 2
                        End Select
                End Select

            Case 1
                Select Case check1
                    Case 7
                        Select Case Divide
                            ' Divide 0 and 1 are listed with no action, so only Divide 2 moves
                            ' Line1's start to Line2's start and drops Line2.
                            Case 0
                            Case 1
                            Case 2
                                Line1.pos1 = point3
                                Line2.pos1 = New PointF
                        End Select
                    Case 6
                        Select Case Divide
                            Case 0
                                Line1 = Line2
                                Line2.pos1 = New PointF
                            Case 1
                                Line1 = Line2
                                Line2.pos1 = New PointF
                            Case 2
                                ' Divide 2 keeps both lines and ends Line2 at Line1's start.
                                Line2.pos2 = Line1.pos1
                        End Select
                    Case 3, 4, 5
                        Select Case Divide
                            Case 0
                                Line1.pos1 = Line2.pos1
                                Line2.pos1 = New PointF
                            Case 1
                                Line1.pos1 = Line2.pos1
                                Line2.pos1 = New PointF
                            Case 2
                                Line2.pos2 = Line1.pos1
                        End Select
                    ' Tens digit 2 ignores Divide: any mode that reaches here moves Line1's start
                    ' to Line2's start and drops Line2.
                    Case 2
                        Line1.pos1 = point3
                        Line2.pos1 = New PointF
                End Select

            Case 3, 4, 5
                Select Case check1
                    Case 7
                        Select Case Divide
                            Case 0
                                Line1.pos2 = Line2.pos2
                                Line2.pos1 = New PointF
                            Case 1
                                Line1.pos2 = Line2.pos2
                                Line2.pos1 = New PointF
                            Case 2
                                Line2.pos1 = Line1.pos2
                        End Select
                    Case 6
                        Select Case Divide
                            Case 0
                                ' Divide 0 and 1 drop Line2 without touching Line1; Divide 2 ends
                                ' Line1 at Line2's start and keeps both.
                                Line2.pos1 = New PointF
                            Case 1
                                Line2.pos1 = New PointF
                            Case 2
                                Line1.pos2 = Line2.pos1
                        End Select
                    Case 2
                        Select Case Divide
                            Case 0
                                Line2.pos1 = New PointF
                            Case 1
                                Line2.pos1 = New PointF
                            Case 2
                                Line1.pos2 = Line2.pos1
                        End Select
                    Case 1
                        Select Case Divide
                            Case 0
                                ' Divide 0 and 1 start Line1 at Line2's end and drop Line2; Divide
                                ' 2 keeps both and starts Line2 at Line1's start.
                                Line1.pos1 = Line2.pos2
                                Line2.pos1 = New PointF
                            Case 1
                                Line1.pos1 = Line2.pos2
                                Line2.pos1 = New PointF
                            Case 2
                                Line2.pos1 = Line1.pos1
                        End Select
                    ' Only Divide 1 and 2 act here: Line1 is cut to end at Line2's old start, and
                    ' Line2 is rebuilt from Line2's old end to Line1's old end using the saved
                    ' points. Example: Line1 (0,0)-(10,0) and Line2 (3,0)-(6,0) become (0,0)-(3,0)
                    ' and (6,0)-(10,0). Divide 0 leaves both.
                    Case 3, 4, 5
                        Select Case Divide
                            Case 1, 2
                                Line1.pos2 = point3
                                Line2.pos1 = point4
                                Line2.pos2 = point2
                        End Select

                End Select

            Case 7
                ' Under tens digit 6 there is no Divide 2 case, so that mode leaves both lines
                ' unchanged.
                Select Case check1
                    Case 6
                        Select Case Divide
                            Case 0
                                Line1.pos1 = Line2.pos1
                                Line2.pos1 = New PointF
                            Case 1
                                Line1.pos1 = Line2.pos1
                                Line2.pos1 = New PointF
                        End Select

                    Case 3, 4, 5
                        Select Case Divide
                            Case 0
                                Line1.pos2 = Line2.pos1
                                Line2.pos1 = New PointF
                            Case 1
                                Line1.pos2 = Line2.pos1
                                Line2.pos1 = New PointF
                            ' Divide 2 keeps both lines and ends Line2 at Line1's end.
                            Case 2
                                Line2.pos2 = Line1.pos2
                        End Select
                    Case 2
                        Select Case Divide
                            Case 0
                                Line1 = Line2
                                Line2.pos1 = New PointF
                            Case 1
                                Line1 = Line2
                                Line2.pos1 = New PointF
                            Case 2
                                Line2.pos2 = Line1.pos2
                        End Select

                    Case 1
                        Select Case Divide
                            Case 0
                                Line1 = Line2
                                Line2.pos1 = New PointF
                            Case 1
                                Line1 = Line2
                                Line2.pos1 = New PointF
                            ' Divide 2 moves Line1's end onto Line2 and ends Line1 at Line2's old
                            ' end, which is read from point4 because Line2.pos2 has just been
                            ' overwritten.
                            Case 2
                                Line2.pos2 = Line1.pos2
                                Line1.pos2 = point4
                        End Select
                End Select
        End Select

    End Sub

    '======================================================================================
    '重叠性判定	=	２線分重合線抽出検索
    '======================================================================================
    Public Function OverlappingInterval(line1 As TaoLine, line2 As TaoLine, ByRef lapline As TaoLine) As Integer
        ' Unlike LineOverLap, this reads the LineAndPoint codes of line2's ends against line1
        ' directly, with no direction test, and chooses the shared span from the matching code
        ' pair.
        Dim Lappos1 As TaoLINEPOINT = LineAndPoint(line1.pos1, line1.pos2, line2.pos1)
        Dim Lappos2 As TaoLINEPOINT = LineAndPoint(line1.pos1, line1.pos2, line2.pos2)
        ' Lapcheck stays 0 for any code pair with no branch below, such as a 3-5 start with an
        ' LP_ENDEX end; in that case lapline is returned as the caller passed it.
        Dim Lapcheck As Integer = 0

        Select Case Lappos1
            Case TaoLINEPOINT.LP_FIRSTEX
                Select Case Lappos2
                    Case TaoLINEPOINT.LP_FIRSTEX
                        lapline.pos1 = New PointF
                        lapline.pos2 = New PointF
                        Lapcheck = 0
                    Case 2 To 6
                        lapline.pos1 = line1.pos1
                        lapline.pos2 = line2.pos2
                        Lapcheck = 1
                    Case TaoLINEPOINT.LP_ENDEX
                        ' With line2's ends coded LP_FIRSTEX and LP_ENDEX, the span is all of
                        ' line1.
                        lapline.pos1 = line1.pos1
                        lapline.pos2 = line1.pos2
                        Lapcheck = 1
                End Select

            Case TaoLINEPOINT.LP_FIRST
                Select Case Lappos2
                    Case TaoLINEPOINT.LP_FIRSTEX
                        lapline.pos1 = New PointF
                        lapline.pos2 = New PointF
                        Lapcheck = 0
                    Case 2 To 6
                        lapline.pos1 = line2.pos1
                        lapline.pos2 = line2.pos2
                        Lapcheck = 1
                    Case TaoLINEPOINT.LP_ENDEX
                        lapline.pos1 = line2.pos1
                        lapline.pos2 = line1.pos2
                        Lapcheck = 1
                End Select

            Case 3 To 5
                Select Case Lappos2
                    Case TaoLINEPOINT.LP_FIRSTEX
                        lapline.pos1 = line2.pos1
                        lapline.pos2 = line1.pos1
                        Lapcheck = 1
                    Case 2 To 6
                        lapline.pos1 = line2.pos1
                        lapline.pos2 = line2.pos2
                        Lapcheck = 1
                    Case TaoLINEPOINT.LP_ENDEX

                End Select

            Case TaoLINEPOINT.LP_END
                Select Case Lappos2
                    Case TaoLINEPOINT.LP_FIRSTEX
                        lapline.pos1 = line2.pos1
                        lapline.pos2 = line1.pos1
                        Lapcheck = 1
                    Case 2 To 5
                        lapline.pos1 = line2.pos1
                        lapline.pos2 = line2.pos2
                        Lapcheck = 1
                    Case TaoLINEPOINT.LP_END, TaoLINEPOINT.LP_ENDEX
                        lapline.pos1 = New PointF
                        lapline.pos2 = New PointF
                        Lapcheck = 0
                End Select

            Case TaoLINEPOINT.LP_ENDEX
                Select Case Lappos2
                    Case TaoLINEPOINT.LP_FIRSTEX
                        lapline.pos1 = line1.pos1
                        lapline.pos2 = line1.pos2
                        Lapcheck = 1
                    Case 2 To 5
                        lapline.pos1 = line2.pos2
                        lapline.pos2 = line1.pos2
                        Lapcheck = 1
                    Case TaoLINEPOINT.LP_END, TaoLINEPOINT.LP_ENDEX
                        lapline.pos1 = New PointF
                        lapline.pos2 = New PointF
                        Lapcheck = 0
                End Select
        End Select

        Return Lapcheck

    End Function

    '======================================================================================
    '重叠性判定	=	消除済み線分(pos1.X = 0)を後方へ移動し配列を切り詰め
    '======================================================================================

    Public Sub LinesDelSort(ByRef Lines() As TaoLine)
        Dim konumber, kazunumber As Integer

        ' First pass: each slot with pos1.X = 0 is swapped with the next live slot after it, so
        ' live lines move forward in their original order. Example: [A, x, x, B, C] becomes [A, B,
        ' x, x, C] and then [A, B, C, x, x].
        For konumber = 0 To Lines.Length - 2
            ' Live lines must have a nonzero pos1.X, because X = 0 is the only deleted mark
            ' tested.
            If Lines(konumber).pos1.X = 0 Then
                kazunumber = konumber
                For ren = konumber + 1 To Lines.Length - 1
                    If Lines(ren).pos1.X <> 0 Then
                        kazunumber = ren
                        Exit For
                    End If
                Next
                If kazunumber > konumber Then
                    SwapTaoLine(Lines(konumber), Lines(kazunumber))
                End If
            End If

        Next

        ' Second pass trims after the last live line, and ReDim Preserve keeps indices 0 to
        ' konumber, so [A, B, C, x, x] ends with length 3. If no entry is live, no ReDim runs and
        ' the array keeps its length; an empty array skips both loops.
        For konumber = Lines.Length - 1 To 0 Step -1
            If Lines(konumber).pos1.X <> 0 Then
                ReDim Preserve Lines(konumber)
                Exit For
            End If
        Next

    End Sub

    '======================================================================================
    '重叠性判定	=	線分数多いにより短い順整理
    '======================================================================================

    Public Sub LinesLengthSort(ByRef Lines() As TaoLine)
        Dim taka1 As Single
        Dim taka2 As Single
        Dim konumber, daikonumber As Integer

        ' Selection sort: each pass scans the later entries, takes a candidate whenever
        ' SingleCompare(current pick, candidate) returns 1, and swaps the final pick into slot
        ' konumber. Equal lengths never replace the pick, but the swap can reorder equal entries.
        For konumber = 0 To Lines.Length - 2
            taka1 = PointPointLength(Lines(konumber).pos1, Lines(konumber).pos2)
            daikonumber = konumber
            For ren = konumber + 1 To Lines.Length - 1
                taka2 = PointPointLength(Lines(ren).pos1, Lines(ren).pos2)
                ' If SingleCompare returns 1 when its first value is larger, lengths [5, 2, 8, 2]
                ' go to [2, 5, 8, 2], then [2, 2, 8, 5], then [2, 2, 5, 8].
                If SingleCompare(taka1, taka2) = 1 Then
                    taka1 = taka2
                    daikonumber = ren
                End If
            Next

            If daikonumber > konumber Then
                SwapTaoLine(Lines(konumber), Lines(daikonumber))
            End If

        Next

    End Sub

    ''' <summary>
    ''' Exchanges two ByRef slots through a temporary; callers pass array elements, so the swap
    ''' happens inside the array.
    ''' </summary>
    Private Sub SwapTaoLine(ByRef A As TaoLine, ByRef B As TaoLine)
        Dim storage As TaoLine = A
        A = B
        B = storage
    End Sub

    '======================================================================================
    '重叠性判定	=	TaoPoly内線多項式重合線分データクリア
    '	線 >=	１
    '	点 >=	２
    '	奇 >=	０
    '重合線長さより重合線分短い箇所データ消去
    '======================================================================================

    Public Function OverLapShortDel(ByRef Lines() As TaoLine) As Integer
        Dim konumber, kazunumber As Integer

        ' Every ordered pair of live lines is tested, so a pair can be met twice, once in each
        ' order. The inner X test is read again on each step, so a line cleared by an earlier pair
        ' is skipped.
        For konumber = 0 To Lines.Length - 1
            ' Only a positive pos1.X counts here, while LinesDelSort treats any nonzero X as live,
            ' so a line with negative X is left out of the pairing but kept by the compaction.
            If Lines(konumber).pos1.X > 0 Then
                For kazunumber = 0 To Lines.Length - 1
                    If konumber <> kazunumber AndAlso Lines(kazunumber).pos1.X > 0 Then
                        '重合線が存在
                        OverLapShortDel(Lines(konumber), Lines(kazunumber))
                    End If
                Next
            End If
        Next

        LinesDelSort(Lines)

        ' Returns the length of the array after LinesDelSort has packed and trimmed it.
        Return Lines.Length

    End Function

    '======================================================================================
    '重叠性判定	=	TaoLines内重合線線分データクリア
    '該当重合線短い側のData clear
    '======================================================================================
    Private Sub OverLapShortDel(ByRef Line1 As TaoLine, ByRef Line2 As TaoLine)

        ' Only pairs that LineOverLapTrue accepts are touched, and both branches clear the Line2
        ' slot. Line1 keeps its own line only when SingleCompare of Line1's length against Line2's
        ' is positive; on a tie or otherwise, Line2's line is moved into it.
        If LineOverLapTrue(Line1.pos1, Line1.pos2, Line2.pos1, Line2.pos2) Then
            '重合線該当
            Dim Otoka As Single = PointPointLength(Line1.pos1, Line1.pos2)
            Dim Kataka As Single = PointPointLength(Line2.pos1, Line2.pos2)

            If SingleCompare(Otoka, Kataka) > 0 Then
                '第２線重合線Data Clear
                Line2.pos1 = New PointF
            Else
                '第１線重合線Data Clear
                Line1 = Line2
                Line2.pos1 = New PointF
            End If

        Else
            '重合線ではないSkip
        End If

    End Sub

    '======================================================================================
    '重叠性判定	=	２線間重合有無				九宮判定	近接処理型
    '======================================================================================

    Public Function LineOverLapTrue(ByVal line1pos1 As PointF, ByVal line1pos2 As PointF, ByVal line2pos1 As PointF, ByVal line2pos2 As PointF) As Boolean
        ' Packs the four points into a LineOverLap code and applies the digit rules of the Integer
        ' overload.
        Return LineOverLapTrue(LineOverLap(line1pos1, line1pos2, line2pos1, line2pos2))
    End Function

    ''' <summary>
    ''' Reports the outer span of two overlapping lines: all four ends go to PointFSort with L1pos1
    ''' as the reference, and the first and last after sorting become lapPos1 and lappos2. When
    ''' LineOverLapTrue rejects the pair, it returns 0 and leaves the outputs untouched.
    ''' </summary>
    Public Function LineOverlapMax(ByVal L1pos1 As PointF, ByVal L1pos2 As PointF, ByVal L2pos1 As PointF, ByVal L2pos2 As PointF, ByRef lapPos1 As PointF, ByRef lappos2 As PointF) As Integer
        If Not LineOverLapTrue(LineOverLap(L1pos1, L1pos2, L2pos1, L2pos2)) Then
            '重線判定しない
            Return 0
        Else
            Dim secline() As PointF = {L1pos1, L1pos2, L2pos1, L2pos2}
            PointFSort(secline, L1pos1)
            lapPos1 = secline(0)
            lappos2 = secline(3)
            Return 1
        End If
    End Function

    Public Function LineOverlapLine(ByVal L1pos1 As PointF, ByVal L1pos2 As PointF, ByVal L2pos1 As PointF, ByVal L2pos2 As PointF, ByRef lapPos1 As PointF, ByRef lappos2 As PointF) As Integer
        Dim check As Integer = LineOverLap(L1pos1, L1pos2, L2pos1, L2pos2)
        Dim check1, check2 As Integer
        Dim returnceck As Integer

        If Not LineOverLapTrue(check) Then
            '重線判定しない
            Return 0
        Else
            Dim abscheck As Integer = Abs(check)
            ' Here check1 is the ones digit (code of L2pos1) and check2 is the tens digit (code of
            ' L2pos2).
            check1 = abscheck Mod 10
            check2 = abscheck \ 10

            ' Both outputs are reset before being filled, so an end that no branch sets reads as
            ' an empty PointF.
            lapPos1 = New PointF
            lappos2 = New PointF

            ' For a same-direction code, the start is L1pos1 when L2pos1's code is 2 or below and
            ' L2pos1 when it is 3-5. The end is L1pos2 when L2pos2's code is 6 or above and L2pos2
            ' when it is 3-5. Example: 43 gives L2pos1 to L2pos2, and 73 gives L2pos1 to L1pos2.
            If check > 0 Then
                If check1 <= 2 Then
                    lapPos1 = L1pos1
                    returnceck += 1
                ElseIf check1 > 2 AndAlso check1 < 6 Then
                    lapPos1 = L2pos1
                    returnceck += 1
                End If
                If check2 >= 6 Then
                    lappos2 = L1pos2
                    returnceck += 2
                ElseIf check2 > 2 AndAlso check2 < 6 Then
                    lappos2 = L2pos2
                    returnceck += 2
                End If
            Else
                ' For an opposite-direction code the roles swap: L2pos2's code decides the start
                ' and L2pos1's code decides the end. Example: -34 gives L2pos2 to L2pos1.
                If check2 <= 2 Then
                    lapPos1 = L1pos1
                    returnceck += 1
                ElseIf check2 > 2 AndAlso check2 < 6 Then
                    lapPos1 = L2pos2
                    returnceck += 1
                End If
                If check1 >= 6 Then
                    lappos2 = L1pos2
                    returnceck += 2
                ElseIf check1 > 2 AndAlso check1 < 6 Then
                    lappos2 = L2pos1
                    returnceck += 2
                End If
            End If
            ' returnceck adds 1 for a start and 2 for an end, so 3 means both ends were found; any
            ' other total returns 0 and leaves whatever was set in the outputs.
            If returnceck = 3 Then
                Return 1
            Else
                Return 0
            End If
        End If
    End Function

    Public Function LineOverlapLine(line1 As TaoLine, line2 As TaoLine, ByRef lapline As TaoLine) As Integer
        Dim lap As New TaoLine
        lap.pos1 = New PointF
        Dim lapcheck As Integer = LineOverlapLine(line1.pos1, line1.pos2, line2.pos1, line2.pos2, lap.pos1, lap.pos2)
        ' lapline is written only when the point overload returns 1; otherwise the caller's value
        ' is left as passed.
        If lapcheck = 1 Then
            lapline = lap
        End If

        Return lapcheck
    End Function

    Public Function LineOverlapLine(line1() As TaoLine, line2() As TaoLine, ByRef lapline() As TaoLine) As Integer
        Dim lapnumber As Integer = 0
        Dim lap As TaoLine
        ' Tests every line1 × line2 pair and writes each overlap from index 0 upward with ReDim
        ' Preserve, so the first hit resizes lapline to one entry and earlier contents past the
        ' new end are lost. With no hits lapline is left as passed; the return is the number of
        ' entries written.
        For konumber = 0 To line1.Length - 1
            For secnumber = 0 To line2.Length - 1
                If LineOverlapLine(line1(konumber), line2(secnumber), lap) = 1 Then
                    ReDim Preserve lapline(lapnumber)
                    lapline(lapnumber) = lap
                    lapnumber += 1
                End If
            Next
        Next

        Return lapnumber
    End Function

    Public Function LineNonLapLine(line1() As TaoLine, line2() As TaoLine, ByRef nonlapline() As TaoLine) As Integer
        Dim lapnumber As Integer = 0
        For konumber = 0 To line1.Length - 1
            For secnumber = 0 To line2.Length - 1
                ' All pairs share one nonlapline, so pieces from every pair collect in it. Each
                ' call returns the array's total length at that point, and those totals are what
                ' is summed here.
                lapnumber += LineNonLapLine(line1(konumber), line2(secnumber), nonlapline)
            Next
        Next

        Return lapnumber

    End Function

    Public Function LineNonLapLine(line1 As TaoLine, line2 As TaoLine, ByRef nonlapline() As TaoLine) As Integer
        ' The count starts at the array's current length, so nonlapline must already be allocated
        ' (an empty array is fine). New pieces are appended after any existing entries, and the
        ' return is the new total length.
        Dim lapnumber As Integer = nonlapline.Length
        ' Only check = 0 is rejected; the code is not passed through LineOverLapTrue, and its sign
        ' is dropped below, so both directions decode the same way.
        Dim check As Integer = LineOverLap(line1, line2)
        Dim check1, check2 As Integer

        If check = 0 Then
            Return lapnumber
        Else
            check = Abs(check)
            ' check1 is the ones digit (code of line2.pos1), and check2 is the tens digit (code of
            ' line2.pos2).
            check1 = check Mod 10
            check2 = check \ 10


            ' With ones digit 2, one leftover piece is appended: line1.pos2 to line2.pos2 when the
            ' tens digit is 7, or line2.pos2 to line1.pos2 when it is below 6. Example: code 72
            ' appends line1.pos2 to line2.pos2.
            If check1 = 2 Then
                If check2 = 7 Then
                    ReDim Preserve nonlapline(lapnumber)
                    nonlapline(lapnumber).pos1 = line1.pos2
                    nonlapline(lapnumber).pos2 = line2.pos2
                    lapnumber += 1

                ElseIf check2 < 6 Then
                    ReDim Preserve nonlapline(lapnumber)
                    nonlapline(lapnumber).pos1 = line2.pos2
                    nonlapline(lapnumber).pos2 = line1.pos2
                    lapnumber += 1

                Else
                    'なにもしない
                End If

            ElseIf check1 = 1 Then
                ' With ones digit 1, tens digits up to 6 give the single piece line2.pos1 to
                ' line1.pos1, and tens digit 7 also adds line1.pos2 to line2.pos2; higher tens
                ' digits add nothing.
                If check2 <= 6 Then
                    ReDim Preserve nonlapline(lapnumber)
                    nonlapline(lapnumber).pos1 = line2.pos1
                    nonlapline(lapnumber).pos2 = line1.pos1
                    lapnumber += 1

                ElseIf check2 = 7 Then
                    ReDim Preserve nonlapline(lapnumber)
                    nonlapline(lapnumber).pos1 = line2.pos1
                    nonlapline(lapnumber).pos2 = line1.pos1
                    lapnumber += 1

                    ReDim Preserve nonlapline(lapnumber)
                    nonlapline(lapnumber).pos1 = line1.pos2
                    nonlapline(lapnumber).pos2 = line2.pos2
                    lapnumber += 1

                Else
                    'なにもしない
                End If


            Else
                ' Any other ones digit below 6 appends line1.pos1 to line2.pos1, plus line1.pos2
                ' to line2.pos2 when the tens digit is 7; ones digits of 6 and above add nothing.
                ' Example: code 73 appends two pieces.
                If check1 < 6 Then
                    ReDim Preserve nonlapline(lapnumber)
                    nonlapline(lapnumber).pos1 = line1.pos1
                    nonlapline(lapnumber).pos2 = line2.pos1
                    lapnumber += 1

                    If check2 = 7 Then
                        ReDim Preserve nonlapline(lapnumber)
                        nonlapline(lapnumber).pos1 = line1.pos2
                        nonlapline(lapnumber).pos2 = line2.pos2
                        lapnumber += 1

                    Else
                        'なにもしない
                    End If
                Else
                    'なにもしない
                End If
            End If


            Return lapnumber
        End If
    End Function


    '======================================================================================
    '重叠性判定	=	Polyline重叠良阴性					近接処理型
    '=	重叠数名称长返り＋、Polyline重叠部线分长
    '======================================================================================
    Public Function PolyLineLapLength(ByVal outline As ArrayList, ByVal pos1 As PointF, ByVal pos2 As PointF) As Single
        Dim taka As Single

        ' Entries are tried in order, and the first one with a positive overlap length decides the
        ' result: it is positive when it comes from entry 0 and negated when it comes from a later
        ' entry. Example: entry 0 gives 0 and entry 2 gives 5, so the result is -5. An empty list,
        ' or no overlap at all, returns 0.
        For koucount = 0 To outline.Count - 1

            taka = PolyLineLapLength(ArrayList2PointF(outline(koucount), 0), pos1, pos2)

            If taka > 0 Then
                If koucount = 0 Then
                    Return taka
                Else
                    Return -taka
                End If
            End If
        Next

        Return 0
    End Function

    Public Function PolyLineLapLength(ByVal poly() As PointF, ByVal pos1 As PointF, ByVal pos2 As PointF) As Single
        Dim length As Single = 0
        ' Only the one segment from poly(lapsu - 1) to poly(lapsu) is measured; a PolyLineLap
        ' result of 0 or below gives length 0.
        Dim lapsu As Integer = PolyLineLap(poly, pos1, pos2)

        If lapsu > 0 Then
            length = LineLapLength(poly(lapsu - 1), poly(lapsu), pos1, pos2)
        End If

        Return length

    End Function

    '======================================================================================
    '重叠性判定	=	Line重叠長さ					近接処理型
    '======================================================================================

    Public Function LineLapLength(ByVal L1pos1 As PointF, ByVal L1pos2 As PointF, ByVal L2pos1 As PointF, ByVal L2pos2 As PointF) As Single
        Dim lap1, lap2 As PointF

        ' Measures the distance between the span ends from LineOverlapLine; a partial result
        ' (return 0) counts as no overlap and gives 0.
        If LineOverlapLine(L1pos1, L1pos2, L2pos1, L2pos2, lap1, lap2) > 0 Then
            Return PointPointLength(lap1, lap2)
        Else
            Return 0
        End If

    End Function

    '======================================================================================
    '重叠性判定	=	２線間重合線段数战略重合数值返す
    ' ０：重合无  ＜０：方向逆の重合
    '======================================================================================
    Public Function LineOverLap(ByVal line1pos1 As PointF, ByVal line1pos2 As PointF, ByVal line2pos1 As PointF, ByVal line2pos2 As PointF) As Integer
        ' A code of 10 or more for either end of line2 means no overlap; the second end is only
        ' examined once the first has passed.
        Dim bogen1 As TaoLINEPOINT = LineAndPoint(line1pos1, line1pos2, line2pos1)
        If bogen1 >= 10 Then Return 0

        Dim bogen2 As TaoLINEPOINT = LineAndPoint(line1pos1, line1pos2, line2pos2)
        If bogen2 >= 10 Then Return 0

        ' The two Houkou values are compared only for equality: matching values give a positive
        ' code and differing values a negative one.
        Dim Houkou1 As Integer = Houkou(line1pos1, line1pos2)
        Dim Houkou2 As Integer = Houkou(line2pos1, line2pos2)

        ' Same direction rejects line2.pos1 coded LP_ENDEX or line2.pos2 coded LP_FIRSTEX, and
        ' opposite direction rejects the mirrored pair; a code that passes is still only a
        ' candidate, which callers check with LineOverLapTrue.
        If Houkou1 = Houkou2 Then
            If bogen1 = TaoLINEPOINT.LP_ENDEX Then Return 0
            If bogen2 = TaoLINEPOINT.LP_FIRSTEX Then Return 0
        End If

        If Houkou1 <> Houkou2 Then
            If bogen2 = TaoLINEPOINT.LP_ENDEX Then Return 0
            If bogen1 = TaoLINEPOINT.LP_FIRSTEX Then Return 0
        End If

        ' The tens digit is line2.pos2's code and the ones digit is line2.pos1's code. Example:
        ' codes 3 and 4 for pos1 and pos2 give 43, or -43 when the directions differ.
        If Houkou1 = Houkou2 Then
            Return CType(bogen2, Integer) * 10 + CType(bogen1, Integer)
        Else
            Return -(CType(bogen2, Integer) * 10 + CType(bogen1, Integer))
        End If
    End Function

    Public Function LineOverLap(ByVal Line1 As TaoLine, ByVal Line2 As TaoLine) As Integer
        Return LineOverLap(Line1.pos1, Line1.pos2, Line2.pos1, Line2.pos2)

    End Function

    '======================================================================================
    '同一性判定	=	TaoLine内同一線分データクリア
    '同種Line群中の警ぶ邻合う同種線の重合線分存在する判定
    '重合存在する場合、両方の線分Data Clear
    '======================================================================================
    Public Function OverlaptaoineDel(ByVal lines() As TaoLine) As TaoLine()
        ' lines is passed ByVal, but the clears and swaps still act on the caller's array
        ' elements; the trimmed result may be a new array, so callers should use the return value.
        Dim lastnumber As Integer = lines.Length - 1
        Dim bepos1, bepos2, curpos1, curpos2 As PointF

        ' Each live line is paired only with later live lines. At its first overlap both lines are
        ' cleared and the inner scan stops, so a line that overlaps several others removes just
        ' one partner.
        For benumber = 0 To lastnumber - 1
            bepos1 = lines(benumber).pos1
            bepos2 = lines(benumber).pos2
            If bepos1.X = 0 Then Continue For

            For konumber = benumber + 1 To lastnumber
                curpos1 = lines(konumber).pos1
                curpos2 = lines(konumber).pos2

                If curpos1.X <> 0 Then
                    If LineOverLapTrue(bepos1, bepos2, curpos1, curpos2) Then
                        lines(konumber).pos1 = New PointF
                        lines(benumber).pos1 = New PointF
                        Exit For
                    End If
                End If
            Next
        Next

        LinesDelSort(lines)

        Return lines
    End Function

    Public Function LineOverLapTrue(ByVal lapcode As Integer) As Boolean
        Dim check As Integer = Abs(lapcode)

        If check = 0 Then
            Return False
        End If

        ' check1 is the ones digit (code of the second line's first point), and check2 is the tens
        ' digit (code of its second point).
        Dim check1 As Integer = check Mod 10
        Dim check2 As Integer = check \ 10

        ' Same direction is true only when the tens digit is above 2 and the ones digit below 6;
        ' opposite direction swaps the digits, needing ones above 2 and tens below 6. Examples: 43
        ' and 73 are true, 23 is false; -34 is true, -32 is false.
        If lapcode > 0 Then
            If 2 >= check2 OrElse 6 <= check1 Then
                Return False
            Else
                Return True
            End If
        Else
            If 2 >= check1 OrElse 6 <= check2 Then
                Return False
            Else
                Return True
            End If
        End If

    End Function

    '======================================================================================
    '略平行Line Off set
    '======================================================================================
    Public Function OffSetPoly(ByVal poly() As PointF, ByVal offset As Single) As PointF()
        ' Poly2taoLines splits the polygon into lines, ParaLine shifts each one, and
        ' OffSetLine2Poly joins neighbours at their intersections. A segment that ParaLine refuses
        ' (length under 0.0001) leaves its offlines entry at its default value.
        Dim lines() As TaoLine = Poly2taoLines(poly)
        Dim num As Integer = lines.Length
        ' With num = 0 this declares an empty array, and OffSetLine2Poly then returns an empty
        ' polygon.
        Dim offlines(num - 1) As TaoLine
        Dim konumber As Integer

        For konumber = 0 To num - 1
            ParaLine(lines(konumber).pos1, lines(konumber).pos2, offset, offlines(konumber).pos1, offlines(konumber).pos2)
        Next

        Return OffSetLine2Poly(offlines)

    End Function

    ''' <summary>
    ''' Per-segment distances: offset(k) shifts line k, so offset needs at least as many entries as
    ''' Poly2taoLines yields.
    ''' </summary>
    Public Function OffSetPoly(ByVal poly() As PointF, ByVal offset() As Single) As PointF()
        Dim lines() As TaoLine = Poly2taoLines(poly)
        Dim num As Integer = lines.Length
        Dim offlines(num - 1) As TaoLine
        Dim konumber As Integer

        For konumber = 0 To num - 1
            ParaLine(lines(konumber).pos1, lines(konumber).pos2, offset(konumber), offlines(konumber).pos1, offlines(konumber).pos2)
        Next

        Return OffSetLine2Poly(offlines)

    End Function

    '======================================================================================
    '角度変換
    '======================================================================================
    Public Function RadianToDegree(ByVal radian As Single) As Single
        ' Example: π radians gives 180; the Double result is narrowed back to Single.
        Return CSng(radian * 180.0# / Math.PI)
    End Function

    Public Function DegreeToRadian(ByVal degree As Single) As Single
        ' Example: 90 degrees gives about 1.5708.
        Return CSng(degree * Math.PI / 180.0#)
    End Function

    '角度(度)のCos
    Public Function DegreeCos(ByVal degree As Single) As Single
        ' Example: DegreeCos(60) is about 0.5, within Single precision.
        Return CSng(Math.Cos(DegreeToRadian(degree)))
    End Function

    '======================================================================================
    '平行線　pos1→pos2の進行方向の右側(Y上向き座標)へdistance、負なら左側
    '戻り値　1:作成した　0:長さのない線
    '======================================================================================
    Public Function ParaLine(ByVal pos1 As PointF, ByVal pos2 As PointF, ByVal distance As Single,
                             ByRef para1 As PointF, ByRef para2 As PointF) As Integer
        ' The shift vector turns the direction (lenx, leny) into (leny, -lenx), scaled to length
        ' distance. Example: (0,0)-(10,0) with distance 2 gives dx = 0 and dy = -2, so the raw
        ' parallel is (0,-2)-(10,-2) before To45Adust.
        Dim lenx As Single = pos2.X - pos1.X
        Dim leny As Single = pos2.Y - pos1.Y
        Dim len As Single = CSng(Math.Sqrt(lenx * lenx + leny * leny))
        ' Segments shorter than 0.0001 return 0 before the division, leaving para1 and para2 as
        ' the caller passed them.
        If len < 0.0001 Then Return 0
        Dim dx As Single = leny / len * distance
        Dim dy As Single = -lenx / len * distance
        para1 = To45Adust(New PointF(pos1.X + dx, pos1.Y + dy), 4)
        para2 = To45Adust(New PointF(pos2.X + dx, pos2.Y + dy), 4)
        Return 1
    End Function

    Public Function ParaLine(ByVal pos1 As Point, ByVal pos2 As Point, ByVal distance As Single,
                             ByRef para1 As Point, ByRef para2 As Point) As Integer
        Dim p1, p2 As PointF
        ' Integer points are widened to PointF, offset by the PointF overload, then rounded with
        ' Point.Round; on a zero-length line the outputs stay unchanged.
        If ParaLine(New PointF(pos1.X, pos1.Y), New PointF(pos2.X, pos2.Y), distance, p1, p2) <> 1 Then Return 0
        para1 = Point.Round(p1)
        para2 = Point.Round(p2)
        Return 1
    End Function

    '======================================================================================
    'オフセットした線を多角形にする（隣り合う線の交点を頂点とし、始点で閉じる）
    '======================================================================================
    Public Function OffSetLine2Poly(ByVal lines() As TaoLine) As PointF()
        Dim num As Integer = lines.Length
        If num = 0 Then Return New PointF() {}
        ' poly has num + 1 slots: one vertex per line plus a copy of the first vertex to close the
        ' ring.
        Dim poly(num) As PointF
        Dim cp As PointF
        Dim befor As TaoLine
        For i As Integer = 0 To num - 1
            ' Vertex i joins line i with the previous line, wrapping so that vertex 0 uses the
            ' last line; for example, with num = 4 and i = 0 it reads lines(3).
            befor = lines((i + num - 1) Mod num)
            ' 平行（同一直線上）のときは交点がないので、その線の始点を使う
            If LineCrossPoint(befor.pos1, befor.pos2, lines(i).pos1, lines(i).pos2, cp, 4) < 0 Then
                cp = lines(i).pos1
            End If
            poly(i) = cp
        Next
        poly(num) = poly(0)
        Return poly
    End Function

    '======================================================================================
    '線の伸縮　raberflag 1:始点側 2:終点側 3:両側 をrabersizeだけ伸ばす（負は縮める）
    '戻り値　(0)始点 (1)終点
    '======================================================================================
    Public Function RaberLine(ByVal point1 As PointF, ByVal point2 As PointF,
                              ByVal rabersize As Single, ByVal raberflag As Integer) As PointF()
        Dim ret() As PointF = {point1, point2}
        Dim len As Single = PointPointLength(point1, point2)
        ' A zero-length line returns both points unchanged, which also avoids dividing by zero.
        If len = 0 Then Return ret
        ' (ux, uy) is the unit direction from point1 to point2 times rabersize; the start moves
        ' back along it and the end moves forward. Example: (0,0)-(10,0) with size 2 and flag 3
        ' gives (-2,0) and (12,0), and size -2 gives (2,0) and (8,0).
        Dim ux As Single = (point2.X - point1.X) / len * rabersize
        Dim uy As Single = (point2.Y - point1.Y) / len * rabersize
        ' raberflag is tested bit by bit, so only bits 1 and 2 matter, and flag 0 returns the
        ' input points.
        If (raberflag And 1) <> 0 Then
            ret(0) = New PointF(point1.X - ux, point1.Y - uy)
        End If
        If (raberflag And 2) <> 0 Then
            ret(1) = New PointF(point2.X + ux, point2.Y + uy)
        End If
        Return ret
    End Function

    Public Function RaberLine(ByVal point1 As Point, ByVal point2 As Point,
                              ByVal rabersize As Single, ByVal raberflag As Integer) As Point()
        ' Converts the integer points to PointF, stretches them with the PointF overload, and
        ' rounds each end with Point.Round.
        Dim pf() As PointF = RaberLine(New PointF(point1.X, point1.Y), New PointF(point2.X, point2.Y), rabersize, raberflag)
        Return New Point() {Point.Round(pf(0)), Point.Round(pf(1))}
    End Function

End Module
