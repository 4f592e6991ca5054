' Computes column axial forces caused by bearing walls for up to four check cases, writing a
' random-access record file and a text breakdown for each case, and also prints a paged table of
' combined forces. CalcEwallP opens one record file per enabled case and runs EwallPnCalcA, which
' walks the floors from the top down. That pass carries column forces down, passes beam reactions
' on through PutXyew records, and ends each floor with a marker record whose kaino is negative.
' EwallPnCalcB then rereads those records for each direction and load sense, uses the markers to
' split floors, and writes the breakdown text. All record access shares the m_hqlfileno handle and
' the m_hplrecodeno counter, so the A pass must finish before the B pass reads the same open file.
Option Compare Text
Option Strict Off
Option Explicit On

Imports zenteNix

Partial Public Class Clscalc
    Implements IDisposable

    ''' <summary>
    ''' Prints the combined axial-force table for the meri-komi case, one row per column and floors
    ''' from the top down, starting a new page with a repeated header whenever the next row would
    ''' pass the printable height.
    ''' </summary>
    Friend Sub MerikomimixColmNTable()
        Dim wid() As Single = {}
        Dim cmck() As String = {}
        taowood4print.g_print.tao_PenWidth = 0.1

        Dim ary() As String
        Dim stresstype() As ColmStressType
        stresstype = StressTypeList(3, True)
        Dim title() As String = StressNameList(stresstype, True)

        ' MixColmTabelHeader must fill wid and cmck; wid(0) is used below as the table's left
        ' edge, so wid needs at least one element after this call.
        MixColmTabelHeader(title, wid, cmck)

        Dim initposy As Single
        Dim plotposy As Single

        initposy = taowood4print.g_print.tao_CurrentY

        Dim xystring As String
        xystring = "鉛直荷重水平時軸力組合せ軸力一覧表(めり込み)"
        taowood4print.g_print.TAO_String(xystring, 0.0F, initposy, 0.0F)
        ' TAO_String advances tao_CurrentY, so the table header starts 2 below the printed title.
        plotposy = taowood4print.g_print.tao_CurrentY + 2

        Dim columnlinetop As Single

        ' columnlinetop remembers where the vertical column lines start on the current page; it
        ' resets to 0 after a page break.
        columnlinetop = plotposy

        ColmValueListTableHeader(plotposy, wid, cmck)

        ' Rows start 13 below the header top, and the same offset is reused after a page break.
        plotposy += 13

        Dim i, j As Integer

        ' Floor indexes here are 0-based, so floor m_kaisuu prints first and floor m_kaimin prints
        ' last.
        For i = m_kaisuu - 1 To m_kaimin - 1 Step -1
            taowood4print.g_print.TAO_String((i + 1).ToString & "階", wid(0) + 5, plotposy, 0.0F)

            plotposy = taowood4print.g_print.tao_CurrentY + 2
            For j = 0 To g_colm.GetLength(1) - 1
                ' A column with X = 0 marks the end of the used entries in this floor's row of
                ' g_colm.
                If g_colm(i, j).pos.X = 0 Then Exit For
                ary = MixColmValueData(i, j, stresstype)

                plotposy += 5
                ' Each row takes 5 units, and the check looks one row ahead. Example: with a
                ' printable height of 270 and plotposy at 266 after the step, 271 > 270, so the
                ' page is closed at 270 before the row is placed.
                If plotposy + 5 > taowood4print.g_print.tao_PrintableHeight Then
                    plotposy = taowood4print.g_print.tao_PrintableHeight
                    ListTableColumnLine(columnlinetop, plotposy, wid)
                    taowood4print.g_print.TAO_Line(wid(0), plotposy, 175, plotposy, CType(-1, TAO_PRINT.TAOPrint.taoPenMode), CType(9, TAO_PRINT.TAOPrint.taoLineStyle))

                    'ページの終わりに到達
                    taowood4print.g_print.TAO_EndPage(CType(0, TAO_PRINT.TAOPrint.taoStylePropInit))

                    ' On the new page the header is redrawn at the top, column lines start at 0,
                    ' and the first row goes at 13, the same layout as on the first page.
                    plotposy = 0
                    ColmValueListTableHeader(plotposy, wid, cmck)
                    columnlinetop = 0
                    plotposy = 13
                End If
                ColmValueListOut(plotposy, wid, ary)
            Next j
            ' An extra 10 units separate one floor from the next.
            plotposy += 10
        Next i

        ' The last floor added 10 after its last row; taking back 5 puts the closing rule 5 below
        ' that row.
        plotposy -= 5
        ListTableColumnLine(columnlinetop, plotposy, wid)
        taowood4print.g_print.TAO_Line(wid(0), plotposy, 175, plotposy, CType(-1, TAO_PRINT.TAOPrint.taoPenMode), CType(9, TAO_PRINT.TAOPrint.taoLineStyle))

        ' Leaves tao_CurrentY at the table's bottom so that following output starts below it.
        taowood4print.g_print.tao_CurrentY = plotposy
    End Sub

    ''' <summary>
    ''' Runs every enabled case and returns False only when meri-komi reduction is requested and the
    ''' ratio check fails; in that case no record file is written and m_calcpne is not set.
    ''' </summary>
    Public Function CalcEwallP() As Boolean
        Dim i As Integer
        Dim eqjoi(3) As Integer

        MakeOutlineArray()
        taoerrcheck.ErrorTypeInit("水平時軸力")
        KaisuuSet()                 '階数設定

        ' m_powercalc later decides in EwallPnCalcB whether both load senses are written.
        m_powercalc = PowerCalcCheck()    '需要策計算？
        m_clmn = g_colm.GetLength(1) - 1      '柱数の検索

        ' The dimensions are case 0–3, two indexes of size 2 (mbp and k), floor index and column
        ' index. ReDim without Preserve zeroes the array on every call, so the sums start fresh.
        ReDim m_ewalln(3, 1, 1, m_kaisuu - 1, m_clmn)

        Dim ewrec As Xyew
        Dim hqltext As String

        ' Case 0 always runs and cases 1 and 2 follow the settings. Case 3 is read only when
        ' m_kaimin is 1; otherwise it stays 0 and is skipped.
        eqjoi(0) = 1       'EWALLを解く
        eqjoi(1) = g_AppData.g_jwcolmjointratio             '柱接合部の検討あり？
        eqjoi(2) = g_AppData.g_merikomivalue              'めり込み検討あり？
        If m_kaimin = 1 Then
            eqjoi(3) = g_AppData.g_clskiso.g_kisovtcheck   '接地階あり？
        End If
        ' Meri-komi uses reduced stresses, which needs every wall-line ratio to be at most 1;
        ' otherwise the whole calculation stops before any file is opened.
        If eqjoi(2) = 1 Then
            If EwallRatioCheck() = False Then
                taomsg.ErrorMsgShow("耐力壁線の検定比計算", "存在応力低減", "閉じる", My.Forms.Taomainin)
                CalcEwallP = False
                Exit Function
            End If
        End If

        ' Case i writes its records to hql.10i and its text to hql.20i in g_workdir. The record
        ' file stays open through both passes because B reads what A wrote.
        For i = 0 To eqjoi.Length - 1
            If eqjoi(i) = 1 Then
                hqltext = g_workdir & "\hql.10" & i.ToString
                m_hqlfileno = FreeFile()
                ' The record counter resets for each file; PutXyew pre-increments it, so the first
                ' record is number 1.
                m_hplrecodeno = 0
                FileOpen(m_hqlfileno, hqltext, OpenMode.Random, , , Len(ewrec))

                EwallPnCalcA(i)
                EwallPnCalcB(i)
                FileClose(m_hqlfileno)
            End If
        Next
        m_calcpne = True
        CalcEwallP = True
    End Function


    ''' <summary>
    ''' Builds the record file for case m, floor by floor from the top. For each floor below the
    ''' top, column forces from above are carried down, and EGerdQCalc passes on the reactions in
    ''' the records that EColmPCalc appends. CalcHColmKaiN then adds the wall-derived forces. Each
    ''' floor ends with a marker record holding the negative floor number, which GetXyPhKaiEw needs
    ''' to find floor boundaries.
    ''' </summary>
    Private Sub EwallPnCalcA(ByVal m As Integer)
        Dim i As Integer

        Dim ewrec As Xyew

        With ewrec
            For i = m_kaisuu To m_kaimin Step -1
                ' The top floor has nothing above it, so it skips the carry-down and the column
                ' pass.
                If i < m_kaisuu Then
                    EColmPtotalN(i, m)

                    ' eindex and sindex bracket the record counter around EColmPCalc; propagation
                    ' runs only when that call appended records, and the two values go to
                    ' EGerdQCalc as its start and end.
                    Dim eindex As Integer = m_hplrecodeno
                    EColmPCalc(i, m)
                    Dim sindex As Integer = m_hplrecodeno

                    If sindex > eindex Then
                        EGerdQCalc(eindex, sindex)
                    End If
                End If
                ''柱軸力の集計を行う　TotalN
                CalcHColmKaiN(i, m)

                ' A negative kaino never equals a positive floor in XyPhKaiMatch, so the marker
                ' separates floors without ever being listed.
                .kaino = -i
                .member = TaoMember.FREE
                PutXyew(ewrec)
            Next
        End With
    End Sub

    ''' <summary>
    ''' Writes the text breakdown for case m to hql.20m. It loops over X then Y and over load senses
    ''' from Non through prn, reads each floor back from the record file, and lists each column's
    ''' contributions.
    ''' </summary>
    Private Sub EwallPnCalcB(ByVal m As Integer)
        Dim i As Integer

        m_ewutiwakefile = g_workdir & "\hql.20" & m.ToString
        Dim irecodeno As Integer
        Dim ylist As ArrayList
        Dim st As String = ""
        Dim eql As Ewq

        Dim title As String
        title = "  荷重       壁倍率(N)    H (a)      b      β(L)      軸力      荷重        N       H (a)      b      β(L)        軸力"


        ' Without m_powercalc, prn stays Non and only one sense per direction is written; with it,
        ' the sense loop runs through Reverse and arrows label each sense.
        Dim prn As ForceDirection = ForceDirection.Non
        If m_powercalc Then             '需要策計算
            prn = ForceDirection.Reverse
        End If
        Dim ewrate As String = ""
        ' The legend line under the heading depends on the case; for cases 1 and 2 it stays empty
        ' unless that check is enabled.
        Select Case m
            Case 0  'back 20130508 旧3(N計算)も実施する事とする 20130520
                ewrate = "2.4.3 (2) N値法に準拠した計算"
            Case 1
                If g_AppData.g_jwcolmjointratio = 1 Then
                    ewrate = EwallRatioHanrei()
                End If
            Case 2
                If g_AppData.g_merikomivalue = 1 Then
                    ewrate = MerikomiRatioHanrei()
                End If

            Case 3
                ewrate = "反曲点高比β=　0.5 とする"


        End Select
        Dim xy As XYHoukou
        For xy = XYHoukou.XHoukou To XYHoukou.YHoukou
            Dim ph As ForceDirection
            For ph = ForceDirection.Non To prn
                ' The case heading and legend are written once, on the first pass; this is the
                ' only UtiwakeTextFile call here that passes False, and every later call passes
                ' True.
                If xy = XYHoukou.XHoukou AndAlso ph = ForceDirection.Non Then
                    Select Case m
                        Case 0
                            st = "N値計算法による柱軸力内訳" & vbCrLf & vbCrLf
                        Case 1
                            st = "引抜力用柱軸力内訳" & vbCrLf & vbCrLf
                        Case 2
                            st = "めり込み用柱軸力内訳" & vbCrLf & vbCrLf
                        Case 3
                            st = "基礎引抜力用柱軸力内訳" & vbCrLf & vbCrLf

                    End Select

                    If ewrate <> "" Then
                        st = st & ewrate & vbCrLf & vbCrLf
                    End If
                    UtiwakeTextFile(m_ewutiwakefile, False, st)
                End If
                ' Each direction/sense pass rescans from record 1. GetXyPhKaiEw moves irecodeno
                ' past each floor's marker, and floors are visited in the same top-down order
                ' EwallPnCalcA wrote them, so each scan starts at the next floor's records.
                irecodeno = 1
                For i = m_kaisuu To m_kaimin Step -1

                    If prn = ForceDirection.Reverse Then
                        If xy = XYHoukou.XHoukou Then
                            If ph = ForceDirection.Non Then
                                st = "X方向 →" & vbCrLf & vbCrLf
                            Else
                                st = "X方向 ←" & vbCrLf & vbCrLf
                            End If

                        Else
                            If ph = ForceDirection.Non Then
                                st = "Y方向  ↑" & vbCrLf & vbCrLf
                            Else
                                st = "Y方向  ↓" & vbCrLf & vbCrLf
                            End If

                        End If
                    Else

                        If xy = XYHoukou.XHoukou Then
                            st = "X方向" & vbCrLf & vbCrLf
                        Else
                            st = "Y方向" & vbCrLf & vbCrLf
                        End If
                    End If
                    ' The direction line is repeated before every floor, not written once per
                    ' direction.
                    UtiwakeTextFile(m_ewutiwakefile, True, st)

                    ylist = GetXyPhKaiEw(xy, ph, i, irecodeno)
                    st = i.ToString & " 階" & vbCrLf & vbCrLf
                    st = st & title & vbCrLf & vbCrLf
                    UtiwakeTextFile(m_ewutiwakefile, True, st)
                    EwallColmKai(i, ylist, ph, xy, m)
                Next i

            Next ph
        Next xy
    End Sub
    ''' <summary>
    ''' Formats one beam reaction record and adds its reaction (Qa for lr 1, otherwise Qb) to colmn.
    ''' When saikiNo is nonzero, the chain of source records is followed: each saikiNo is the number
    ''' of the record whose reaction produced this one, until a record with saikiNo 0. Only the
    ''' first record's reaction is added to colmn.
    ''' </summary>
    Private Function XyewString(ByVal ew As Xyew, ByVal lr As Integer, ByRef colmn As Integer) As String
        Dim st As String = ""
        Dim cx As Integer
        ' This call resolves to the Integer-returning overload because st is a String passed
        ' ByRef.
        cx = XyewString(ew, lr, st)
        colmn += cx
        If ew.saikiNo = 0 Then
            st = st & vbCrLf
            Return st
        Else
            'ewにSAIKIがある場合は再QEWALLを実行する
            '引数を調べる
            Dim rno As Integer = ew.saikiNo
            Dim s As String = ""
            Dim w As Xyew
            Dim wlr As Integer
            FileGet(m_hqlfileno, w, rno)
            ' The first source record is formatted with this record's saikilr, which says which
            ' end of the source passed the load on, and it continues the same line after the
            ' 60-character block. Later links use the previous link's saikilr and go on new lines
            ' indented 60.
            XyewString(w, ew.saikilr, s)
            st = st & s & vbCrLf
            wlr = w.saikilr

            Do While True
                rno = w.saikiNo
                If rno = 0 Then
                    Exit Do
                End If
                FileGet(m_hqlfileno, w, rno)
                XyewString(w, wlr, s)
                st = st & taostring.LeftAdjust(" ", 60) & s & vbCrLf
                wlr = w.saikilr
            Loop
            Return st
        End If
    End Function
    ''' <summary>
    ''' Builds one fixed-width line into ss and returns Qa when lr is 1, otherwise Qb. The widths in
    ''' tablist add up to 60: label 15, load 7, a 10, blank 8, span 10 and reaction 10. Example: lr
    ''' 2 with Qb 350 puts "350R" right-aligned in the last 10 characters and returns 350.
    ''' </summary>
    Private Function XyewString(ByVal ew As Xyew, ByVal lr As Integer, ByRef ss As String) As Integer
        '      LK  柱  梁  壁 F  LOAD NO. 長さ　存在応力
        Dim tablist() As Integer = {15, 7, 10, 8, 10, 10}
        Dim strfmt As String = "  {0}F {1}No.{2}"
        Dim strtype As String = ""
        Select Case ew.member
            Case TaoMember.EWALL
                strtype = "EW-"
            Case TaoMember.PEWALL
                strtype = "PW-"
            Case TaoMember.HARI
                strtype = "梁"
            Case TaoMember.HASIRA
                strtype = "柱"
        End Select

        Dim st As String = String.Format(strfmt, (ew.kaino + 1).ToString, strtype, ew.memberno.ToString)


        Dim sf As String = ""
        '基本荷重
        sf += taostring.LeftAdjust(st, tablist(0))
        st = ew.pn1.ToString
        sf += taostring.RightAdjust(st, tablist(1))
        st = ew.a.ToString("0.000")
        sf += taostring.RightAdjust(st, tablist(2))
        sf += taostring.RepeatString(" ", tablist(3))
        st = ew.span.ToString("0.000")
        sf += taostring.RightAdjust(st, tablist(4))
        ' For an lr other than 1 or 2, the last field repeats the span text still held in st.
        If lr = 1 Then
            st = ew.Qa.ToString & "L"
        ElseIf lr = 2 Then
            st = ew.Qb.ToString & "R"
        Else
            st = st
        End If
        sf += taostring.RightAdjust(st, tablist(5))
        ss = sf
        If lr = 1 Then
            Return ew.Qa
        Else
            Return ew.Qb
        End If
    End Function
    ''' <summary>
    ''' Reports whether CalcEwallP ran to the end. The setter ignores its value, so any assignment
    ''' clears the flag.
    ''' </summary>
    Public Property CalcPECalc() As Boolean
        Get
            CalcPECalc = m_calcpne
        End Get
        Set(calcpecal As Boolean)
            m_calcpne = False
        End Set
    End Property
    ''' <summary>
    ''' Propagates reactions level by level: each round runs RecursionECalc over one record range,
    ''' and the records that round appends become the next range. Example: records 5 to 8 append 9
    ''' and 10, so round two handles 9 to 10; if that appends nothing, hindex equals m_hplrecodeno
    ''' and the loop ends. At most 20 rounds run.
    ''' </summary>
    Private Sub EGerdQCalc(ByVal sindex As Integer, ByVal eindex As Integer)
        Dim lindex As Integer = sindex
        Dim hindex As Integer = eindex
        Dim ewrec As Xyew
        Dim ssaiki As Integer
        For ssaiki = 1 To 20
            Dim i As Integer
            For i = lindex To hindex

                ewrec = GetXyew(i)
                RecursionECalc(ewrec, i)
            Next
            If hindex = m_hplrecodeno Then
                Exit For
            End If
            lindex = hindex + 1
            hindex = m_hplrecodeno
        Next

    End Sub
    ''' <summary>
    ''' For each end of a record that has a nonzero reaction and no column under it, finds what
    ''' carries that point and writes new records. A supported member (search result 2) shares the
    ''' load among its supports via PCalcE2, and a cantilever (result 3) takes all of it via
    ''' EPCalcCanty. saiki is this record's number, so new records link back to it; the last
    ''' argument, 1 or 2, says whether Qa or Qb was passed on.
    ''' </summary>
    Private Sub RecursionECalc(ByVal ew As Xyew, ByVal saiki As Integer)
        Dim member As TaoMember
        Dim memno, kaino As Integer
        Dim memlr As TaoLoadMember
        Dim supkai As Integer
        Dim pos As PointF
        Dim sprt() As Support
        Dim supary As New ArrayList()
        Dim r As Integer
        kaino = ew.kaino
        'X方向
        If ew.Qa <> 0 Then
            member = ew.isupmember
            ' A reaction that lands on a column is not distributed further.
            If member <> TaoMember.HASIRA Then
                pos = New PointF(ew.isupx, ew.isupy)
                r = PointLoadMemberSearch(pos, kaino + 1, supary)
                If r = 2 Then
                    member = supary(0)
                    memno = supary(1)
                    ' supkai converts the floor into that member type's own level index through
                    ' its FirstKai.
                    supkai = kaino + 1 - g_MemberProp(member).FirstKai
                    memlr = LoadMemberData(member, supkai, memno)
                    sprt = MemberSupport(kaino + 1, memlr, member)
                    PCalcE2(kaino, ew, member, memno, pos, ew.Qa, sprt, saiki, 1)
                ElseIf r = 3 Then 'がらんと構法の秤のモーメントは"H"を元に行う必要有り
                    'EWALLに接続する片持ち梁の計算
                    supary(2) = pos
                    ' When the search returns 3, supary must already hold at least three entries,
                    ' because assigning index 2 of an ArrayList does not add one; the cantilever
                    ' routine reads the load member, the index and the load point from it.
                    EPCalcCanty(kaino, ew, supary, ew.Qa, saiki, 1)
                End If
            End If
        End If
        'Y方向
        If ew.Qb <> 0 Then
            member = ew.jsupmember
            If member <> TaoMember.HASIRA Then
                pos = New PointF(ew.jsupx, ew.jsupy)
                r = PointLoadMemberSearch(pos, kaino + 1, supary)
                If r = 2 Then
                    member = supary(0)
                    memno = supary(1)
                    supkai = kaino + 1 - g_MemberProp(member).FirstKai
                    memlr = LoadMemberData(member, supkai, memno)
                    sprt = MemberSupport(kaino + 1, memlr, member)
                    PCalcE2(kaino, ew, member, memno, pos, ew.Qb, sprt, saiki, 2)
                ElseIf r = 3 Then 'がらんと構法の秤のモーメントは"H"を元に行う必要有り
                    'EWALLに接続する片持ち梁の計算
                    supary(2) = pos
                    EPCalcCanty(kaino, ew, supary, ew.Qb, saiki, 2)
                End If
            End If
        End If
    End Sub
    ''' <summary>
    ''' Splits load pn at pos between the two supports of the sprt segment that contains it, as for
    ''' a simple span: Qa = pn·(S − a)/S and Qb = pn·a/S. Example: pn 1000, S 3.0 and a 1.0 give Qa
    ''' 667 and Qb 333 after rounding into Integer. Only the first matching segment is written,
    ''' nothing is written if none matches, and pn is always returned.
    ''' </summary>
    Private Function PCalcE2(ByVal kaino As Integer, ByVal pew As Xyew, ByVal member As TaoMember, ByVal memindex As Integer, ByVal pos As PointF, ByVal pn As Integer, ByVal sprt() As Support, ByVal saiki As Integer, ByVal saikilr As Integer) As Long
        Dim sprtE As Integer = sprt.Length - 1
        Dim i As Integer
        Dim posh As taogrfx.TaoLINEPOINT
        Dim a, S, HA As Single
        Dim Qa, Qb As Integer
        Dim ewrec As Xyew
        ' Starting from the parent record keeps the fields not set below, such as direction and
        ' sense, so the new record is listed together with its parent.
        ewrec = pew
        For i = 0 To sprtE - 1
            posh = taogrfx.LineAndPoint(sprt(i).pos, sprt(i + 1).pos, pos)
            ' Only LineAndPoint results strictly between 2 and 6 select this segment.
            If posh > CType(2, taogrfx.TaoLINEPOINT) AndAlso posh < CType(6, taogrfx.TaoLINEPOINT) Then
                'SにはEWALLのLENGTHが入る
                S = taovalue.PointPointLength(sprt(i).pos, sprt(i + 1).pos)
                'Qaは強制変形代
                a = taovalue.PointPointLength(pos, sprt(i).pos)
                HA = S - a
                Qa = pn * HA / S
                Qb = pn * a / S
                ewrec.pn1 = pn
                ewrec.pn2 = 0
                ewrec.kaino = kaino
                ewrec.span = S
                ewrec.member = member
                ewrec.memberno = memindex + 1
                ewrec.isupmember = sprt(i).member
                ewrec.isupindex = sprt(i).index
                ewrec.isupx = sprt(i).pos.X
                ewrec.isupy = sprt(i).pos.Y
                ewrec.jsupmember = sprt(i + 1).member
                ewrec.jsupindex = sprt(i + 1).index
                ewrec.jsupx = sprt(i + 1).pos.X
                ewrec.jsupy = sprt(i + 1).pos.Y
                ewrec.a = a
                ewrec.Qa = Qa
                ewrec.Qb = Qb
                ewrec.saikiNo = saiki
                ewrec.saikilr = saikilr
                PutXyew(ewrec)
                Exit For
            End If
        Next i
        Return pn
    End Function


    ''' <summary>
    ''' Writes one record that gives the whole load pn to the column under pos2 of the cantilever
    ''' beam, with a the distance from pos2 to the load. The negative span marks a cantilever,
    ''' jsupmember 100 with jsupindex −1 marks that there is no second support, and Qb is 0.
    ''' </summary>
    Private Sub EPCalcCanty(ByVal kaino As Integer, ByVal pew As Xyew, ByVal supmemindex As ArrayList, ByVal pn As Integer, ByVal saiki As Integer, ByVal saikilr As Integer)
        Const member As TaoMember = TaoMember.HARI
        Dim memindex As Integer = supmemindex(1)

        Dim memlr As TaoLoadMember = supmemindex(0)
        Dim pos As PointF = supmemindex(2)
        Dim S, a As Single

        Dim supindex As Integer
        S = taovalue.PointPointLength(memlr.pos1, memlr.pos2)
        a = taovalue.PointPointLength(memlr.pos2, pos)
        Dim ewrec As Xyew
        ewrec = pew

        ' The supporting column is looked up on floor index kaino − 1 at pos2.
        supindex = SearchColm(kaino - 1, memlr.pos2)

        ewrec.pn1 = pn
        ewrec.pn2 = 0
        ewrec.span = -S
        ewrec.kaino = kaino
        ewrec.member = member
        ewrec.memberno = memindex + 1
        ewrec.isupmember = TaoMember.HASIRA
        ewrec.isupindex = supindex
        ewrec.isupx = memlr.pos2.X
        ewrec.isupy = memlr.pos2.Y
        ewrec.jsupmember = 100
        ewrec.jsupindex = -1
        ewrec.jsupx = 0
        ewrec.jsupy = 0
        ewrec.a = a
        ewrec.Qa = pn
        ewrec.Qb = 0
        ewrec.saikiNo = saiki
        ewrec.saikilr = saikilr
        PutXyew(ewrec)
    End Sub

    ''' <summary>
    ''' Carries column values down one level. For each column position on index kaino − 1,
    ''' SearchColm(kaino, pos) gives an index, and when that index is non-negative, the four values
    ''' stored for case m at level kaino are added into level kaino − 1 under the same index.
    ''' EwallPnCalcA calls this once per floor going down, so each level picks up whatever the level
    ''' above holds at that moment.
    ''' </summary>
    Private Sub EColmPtotalN(ByVal kaino As Integer, ByVal m As Integer)   '応力加算
        Dim pos As PointF
        Dim i As Integer

        For i = 0 To g_colm.GetLength(1) - 1
            If m = 1 AndAlso i = 0 Then
                m = m
            End If
            pos = g_colm(kaino - 1, i).pos
            Dim ci As Integer = SearchColm(kaino, pos)
            If ci >= 0 Then
                Dim mbp As Integer
                Dim k As Integer
                For mbp = 0 To 1
                    For k = 0 To 1
                        Dim pn As Integer = m_ewalln(m, mbp, k, kaino, ci)
                        ' Option Strict Off lets the Integer act as a condition, so zero values
                        ' are skipped.
                        If pn Then
                            m_ewalln(m, mbp, k, kaino - 1, ci) += pn
                        End If
                    Next
                Next
            End If
        Next i

    End Sub

    ''' <summary>
    ''' True when any of the four case-0 entries for this level and column is nonzero.
    ''' </summary>
    Private Function ColmhnTrue(ByVal kaiindex As Integer, ByVal index As Integer) As Boolean

        If m_ewalln(0, 1, 0, kaiindex, index) Then
            Return True
        End If
        If m_ewalln(0, 0, 0, kaiindex, index) Then
            Return True
        End If
        If m_ewalln(0, 1, 1, kaiindex, index) Then
            Return True
        End If
        If m_ewalln(0, 0, 1, kaiindex, index) Then
            Return True
        End If
        Return False

    End Function

    ''' <summary>
    ''' Builds the same cantilever record as EPCalcCanty but as an Ewq, written at recodeno in file
    ''' fileno instead of through PutXyew; it returns the next record number, and eq is ByVal, so
    ''' the caller's copy is unchanged.
    ''' </summary>
    Private Function EwCanty(ByVal eq As Ewq, ByVal supmemindex As ArrayList, ByVal pn As Integer, ByVal saiki As Integer, ByVal saikilr As Integer, ByVal fileno As Integer, ByVal recodeno As Integer) As Integer
        Const member As TaoMember = TaoMember.HARI

        Dim memindex As Integer = supmemindex(1)
        Dim memlr As TaoLoadMember = supmemindex(0)
        Dim pos As PointF = supmemindex(2)

        Dim S, a As Single
        Dim supindex As Integer
        S = taovalue.PointPointLength(memlr.pos1, memlr.pos2)
        a = taovalue.PointPointLength(memlr.pos2, pos)
        supindex = SearchColm(eq.kaino - 1, memlr.pos2)

        eq.span = -S
        eq.a = a
        eq.member = member
        eq.isupmember = TaoMember.HASIRA
        eq.isupindex = supindex
        eq.isupx = memlr.pos2.X
        eq.isupy = memlr.pos2.Y
        eq.jsupmember = 100
        eq.jsupindex = -1
        eq.jsupx = 0
        eq.jsupy = 0
        eq.Qa = pn
        eq.Qb = 0   'a枝とｂ枝の間でQは0なので

        eq.saikiNo = saiki
        eq.saikilr = saikilr
        FilePut(fileno, eq, recodeno)
        recodeno += 1
        Return recodeno
    End Function

    ''' <summary>
    ''' Collects one floor's records for one direction and sense, scanning from startrecodeno
    ''' through that floor's marker, and leaves startrecodeno just past the marker for the next
    ''' floor.
    ''' </summary>
    Private Function GetXyPhKaiEw(ByVal xy As XYHoukou, ByVal ph As ForceDirection, ByVal kaino As Integer, ByRef startrecodeno As Integer) As ArrayList
        Dim r As Integer = startrecodeno
        Dim lst As ArrayList
        lst = New ArrayList
        Dim sew As Xyew
        Do While True
            sew = GetXyew(r)
            If XyPhKaiMatch(sew, xy, ph, kaino) = True Then
                lst.Add(sew)
            End If
            r += 1

            ' Only this floor's marker ends the scan; markers of other floors are read past.
            If sew.kaino < 0 AndAlso sew.kaino = -kaino Then
                startrecodeno = r
                Exit Do
            End If
        Loop
        GetXyPhKaiEw = lst
    End Function
    ''' <summary>
    ''' A record is listed only when its floor, direction and sense all equal the requested ones.
    ''' </summary>
    Private Function XyPhKaiMatch(ByVal ew As Xyew, ByVal xy As XYHoukou, ByVal ph As ForceDirection, ByVal kaino As Integer) As Boolean
        If ew.kaino <> kaino Then
            Return False
        End If
        If ew.xy <> xy Then
            Return False
        End If
        If ew.ph <> ph Then
            Return False
        End If
        Return True
    End Function
    ''' <summary>
    ''' Writes one floor's breakdown in a single append: each used column (stopping at an X = 0
    ''' entry) that has contributions gets a heading with its coordinates, its lines and a Total
    ''' line. Columns with no contributions are left out.
    ''' </summary>
    Private Sub EwallColmKai(ByVal kaino As Integer, ByVal arr As ArrayList, ByVal ph As ForceDirection, ByVal xy As XYHoukou, ByVal m As Integer)
        Dim stt, ss As String
        Dim pos As PointF
        stt = ""
        Dim enn As Integer
        For i As Integer = 0 To g_colm.GetLength(1) - 1    '柱の検討　→ｎは柱列数
            pos = g_colm(kaino - 1, i).pos
            If pos.X = 0 Then
                Exit For
            End If

            ' Column numbers passed here are 1-based.
            ss = OneColmEwallN(kaino, arr, ph, i + 1, enn, xy, m)
            If ss <> "" Then
                ' The separator and Total start at column 47, and "Total" (5 characters) plus an
                ' 8-wide number ends at 60, the width of each detail line.
                ss += taostring.RepeatString(" ", 47) & taostring.RepeatString("-", 13) & vbCrLf
                ss += taostring.RepeatString(" ", 47) & "Total" & taostring.RightAdjust(enn.ToString, 8) & vbCrLf
                Dim s As String
                s = "柱 No." & (i + 1).ToString & " (X = " & pos.X.ToString("0.000") &
                " Y = " & pos.Y.ToString("0.000") & ")" & vbCrLf & vbCrLf
                stt += s & ss & vbCrLf & vbCrLf
            End If
        Next
        UtiwakeTextFile(m_ewutiwakefile, True, stt)
    End Sub
    ''' <summary>
    ''' Reads record recodeno from the shared open file, where numbering starts at 1.
    ''' </summary>
    Private Function GetXyew(ByVal recodeno As Integer) As Xyew
        Dim w As Xyew
        FileGet(m_hqlfileno, w, recodeno)
        GetXyew = w
    End Function
    ''' <summary>
    ''' The record number is incremented first, so m_hplrecodeno always equals the last record
    ''' written; EwallPnCalcA and EGerdQCalc read it to find newly appended ranges.
    ''' </summary>
    Private Sub PutXyew(ByVal ew As Xyew)
        If ew.member = TaoMember.HARI AndAlso ew.memberno = 9 Then
            ew = ew
        End If

        m_hplrecodeno += 1
        FilePut(m_hqlfileno, ew, m_hplrecodeno)
    End Sub
    ''' <summary>
    ''' Adds the wall contributions of one floor for case m, passing an X factor and a Y factor. For
    ''' case 1 with the joint check on and below the top floor, the factors are the largest
    ''' wall-line ratios per direction, capped at 1; in every other case both are 1. Example: 0.8
    ''' passes as 0.8 and 1.3 becomes 1.
    ''' </summary>
    Private Sub CalcHColmKaiN(ByVal kaino As Integer, ByVal m As Integer)
        Const MBEWALL As Integer = 1
        Dim LvCount As Integer
        Dim paramodeRatio As Single
        Dim paramodeangev As Single

        ' Wall tables are indexed from their own first level, so LvCount is the floor less
        ' FirstKai of member type 1.
        LvCount = kaino - g_MemberProp(MBEWALL).FirstKai

        paramodeRatio = 1
        paramodeangev = 1
        Select Case m
            Case 0


            Case 1
                'ルートNの検定？
                If g_AppData.g_jwcolmjointratio = 1 AndAlso kaino < m_kaisuu Then
                    paramodeRatio = EwallMaxRatio(kaino - 1, XYHoukou.XHoukou)
                    paramodeangev = EwallMaxRatio(kaino - 1, XYHoukou.YHoukou)
                End If
                If paramodeRatio > 1 Then paramodeRatio = 1
                If paramodeangev > 1 Then paramodeangev = 1
            Case 2
                'めり込み

                If g_AppData.g_nejireindex > 2 AndAlso g_AppData.g_nejireindex < 5 Then
                    paramodeRatio = 1
                    paramodeangev = 1


                Else
                    paramodeRatio = 1
                    paramodeangev = 1
                End If
            Case 3
        End Select

        'ｎ軸用の壁存在時のN計算

        Dim extwall() As PointF

        Dim intersEcting As Integer
        Dim eweupos, eweupose As PointF
        ' The outline polygon at floor index kaino − 1 is passed to every wall calculation on this
        ' floor.
        extwall = KaiOutline2Poly(kaino - 1)

        Dim i As Integer

        For i = 0 To g_ewall.GetLength(1) - 1
            ' pos1.X = 0 marks the end of the used wall entries.
            If g_ewall(LvCount, i).pos1.X = 0 Then
                Exit For
            End If
            If m = 1 AndAlso i = 0 Then
                m = m
            End If
            OneEWallCalc(kaino, extwall, g_ewall(LvCount, i), i, m, paramodeRatio, paramodeangev)
        Next i

        ' g_pewall entries are computed only when this setting is on, and only those for which
        ' HinwallSameEwall returns −1.
        If g_AppData.g_calcpewall = 1 Then
            For i = 0 To g_pewall.GetLength(1) - 1
                eweupos = g_pewall(LvCount, i).pos1
                If eweupos.X = 0 Then
                    Exit For
                End If
                eweupose = g_pewall(LvCount, i).pos2
                intersEcting = HinwallSameEwall(kaino, eweupos, eweupose)
                ''EWにあるかどうかの判断  EWALL の開口部に存在時は intersecting はー１と成る
                If intersEcting = -1 Then
                    OnePEWallCalc(kaino, extwall, g_pewall(LvCount, i), i, m, paramodeRatio, paramodeangev)
                End If
            Next i

        End If

    End Sub

    ''' <summary>
    ''' めり込み用の存在応力低減の前に耐力壁線の検定比を求め、
    ''' 各階・方向の検定比(地震・風圧)がすべて1以下ならTrue
    ''' </summary>
    Private Function EwallRatioCheck() As Boolean
        EwallRatioCalc()
        '検定比が求まっていない時は低減できない
        If m_jisinewratio.Length = 0 Then Return False
        For kai As Integer = m_kaimin - 1 To m_kaisuu - 1
            For xy As XYHoukou = XYHoukou.XHoukou To XYHoukou.YHoukou
                If JisinMaxRatio(kai, xy) > 1 Then Return False
                ' Wind ratios are skipped when m_windewratio is empty, unlike the earthquake
                ' ratios.
                If m_windewratio.Length > 0 AndAlso WindMaxRatio(kai, xy) > 1 Then Return False
            Next
        Next
        Return True
    End Function

    ''' <summary>
    ''' 1柱分の軸力内訳(柱no.は1から)  enn に合計を返す。該当なしは ""
    ''' </summary>
    Private Function OneColmEwallN(ByVal kaino As Integer, ByVal arr As ArrayList, ByVal ph As ForceDirection, ByVal colmno As Integer _
                                   , ByRef enn As Integer, ByVal xy As XYHoukou, ByVal m As Integer) As String
        Dim tablist() As Integer = {15, 7, 10, 8, 10, 10}
        Dim stt As String = ""
        Dim ew As Xyew
        Dim cx As Integer
        enn = 0
        For i As Integer = 0 To arr.Count - 1
            ew = CType(arr(i), Xyew)
            Select Case ew.member
                Case TaoMember.EWALL, TaoMember.PEWALL
                    '壁端部の柱
                    If ew.cno1 = colmno Then
                        stt &= EwallNString(ew, ew.beta1, ew.pn1, tablist) & vbCrLf
                        enn += ew.pn1
                    End If
                    If ew.cno2 = colmno Then
                        stt &= EwallNString(ew, ew.beta2, ew.pn2, tablist) & vbCrLf
                        enn += ew.pn2
                    End If
                Case Else
                    '上階柱からの梁反力
                    If ew.isupmember = TaoMember.HASIRA AndAlso ew.isupindex = colmno - 1 Then
                        cx = 0
                        stt &= XyewString(ew, 1, cx)
                        enn += cx
                    End If
                    If ew.jsupmember = TaoMember.HASIRA AndAlso ew.jsupindex = colmno - 1 Then
                        cx = 0
                        stt &= XyewString(ew, 2, cx)
                        enn += cx
                    End If
            End Select
        Next
        Return stt
    End Function
    ''' <summary>
    ''' Formats a wall line with the same field widths as XyewString: label, wall value, height,
    ''' alph, beta and force pn; here kaino is printed as stored, without adding one.
    ''' </summary>
    Private Function EwallNString(ByVal ew As Xyew, ByVal beta As Single, ByVal pn As Integer, ByVal tablist() As Integer) As String
        Dim strtype As String = "EW-"
        If ew.member = TaoMember.PEWALL Then strtype = "PW-"
        Dim sf As String = taostring.LeftAdjust(String.Format("  {0}F {1}No.{2}", ew.kaino.ToString, strtype, ew.memberno.ToString), tablist(0))
        sf &= taostring.RightAdjust(ew.ewvalue.ToString("0.00"), tablist(1))
        sf &= taostring.RightAdjust(ew.wallheight.ToString("0.000"), tablist(2))
        sf &= taostring.RightAdjust(ew.alph.ToString("0.00"), tablist(3))
        sf &= taostring.RightAdjust(beta.ToString("0.00"), tablist(4))
        sf &= taostring.RightAdjust(pn.ToString, tablist(5))
        Return sf
    End Function
End Class
