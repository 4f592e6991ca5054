' Spreads collected point loads down onto the columns, beams and cantilevers that carry them, and
' prints a per-column breakdown built from the resulting Xyq records. All records live in the
' random-access file m_qfileno. xyqPut appends each one at the counter m_xyqrecodeno, and a
' derived record stores in saikiNo and saikilr the record and side it came from. CalcColmLoad
' passes column totals to PointLoadCalc, which places each load through UnderkaiColmMatch or
' PointLoadGerdSearch. CalcPnnKaiC then keeps feeding newly appended records to RecursionCalc.
' NuprintKai scans the file once per column, and xyqString follows the saikiNo links back to print
' where each value came from.
Option Compare Text
Option Explicit On
Imports zenteNix
Imports zenteNix.taostring
Imports zenteNix.taovalue
Imports zenteNix.taogrfx
Partial Public Class Clscalc : Implements IDisposable

    '<<<<<<<<<<<<<<<<<<<<<<<<<<<<<<<<<<<<<<<<<<<<<<<<<<<<<<<<<<

    '階別内訳表のテキストファイル表示
    Private Function NuprintKai(ByVal kaino As Integer, ByVal ltype As Integer, ByRef startrecodeno As Integer, ByVal loadtitle As String) As Integer
        ' NuprintKai writes the heading for one kaino and then one block per column, and returns
        ' the sum of the column totals; startrecodeno comes back set one past the last record
        ' scanned.
        Dim no As Integer
        Dim total As Integer
        Dim siki As String
        Dim s As String
        Dim recodeno As Integer

        ' The column heading is written twice, side by side, on one line.
        siki = "   荷重    重量    H    W (a)    b      c      L      軸力   "
        s = loadtitle
        s = s & kaino.ToString & " 階" & vbCrLf & vbCrLf
        s = s & siki & siki & vbCrLf & vbCrLf
        ' The flag passed is True only when loadtitle is empty.
        UtiwakeTextFile(m_utiwakefile, loadtitle = "", s)

        total = 0
        recodeno = startrecodeno
        ' Column slots are filled from index 0, and the first slot with Pos.X = 0 ends the list.
        For i As Integer = 0 To g_colm.GetLength(1) - 1
            If g_colm(kaino - 1, i).Pos.X = 0 Then
                Exit For
            End If
            ' The reset to startrecodeno means every column scans the same full record range,
            ' since any record may rest on any column.
            recodeno = startrecodeno
            no = NuprintOneColm(kaino, i, recodeno)
            ' The column's total is kept in m_colmvn under ltype, row kaino - 1 and the column
            ' index; CalcColmLoad later reads these entries as the loads to pass down.
            m_colmvn(ltype, kaino - 1, i) = no
            total = total + no
        Next
        startrecodeno = recodeno
        Return total
    End Function

    '内訳表の１柱分を印刷する
    Private Function NuprintOneColm(ByVal kaino As Integer, ByVal index As Integer, ByRef startrecodeno As Integer) As Integer
        Dim q As Xyq
        ' d boxes the structure so FileGet can fill it through ValueType, and each read is cast
        ' back into q.
        Dim d As ValueType = q
        Dim recodenum As Long
        Dim s As String
        Dim total As Integer
        Dim capos As PointF
        Dim cax, cay As Single
        Dim jikux, jikuy As String
        Dim tmp As String
        Dim echarge As Integer
        Dim endrecodeno As Integer
        Dim f As String

        endrecodeno = startrecodeno
        ' recodenum is the count of whole records, the file length divided by one Xyq record
        ' length; reading runs from startrecodeno through recodenum inclusive, with record numbers
        ' starting at 1.
        recodenum = (LOF(m_qfileno) \ Len(New Xyq))
        total = 0
        capos = g_colm(kaino - 1, index).Pos
        cax = g_colm(kaino - 1, index).Pos.X
        cay = g_colm(kaino - 1, index).Pos.Y
        jikux = JikuNameX(cax)
        jikuy = JikuNameY(cay)
        f = "柱 No.{0}  [ {1} - {2} ] ( X = {3}  Y = {4} )"
        s = String.Format(f, (index + 1).ToString, jikux, jikuy, cax.ToString("0.000"), cay.ToString("0.000")) & vbCrLf & vbCrLf

        Do
            FileGet(m_qfileno, d, endrecodeno)
            q = CType(d, Xyq)
            ' Only records with the same kaino count. One record can add to this column twice:
            ' once through its isup end (lr 1, Qa) and once through its jsup end (lr 2, Qb).
            If q.kaino = kaino Then

                If q.isupmember = TaoMember.HASIRA AndAlso q.isupindex = index Then
                    ' echarge receives the value that xyqString reports for this end, and only
                    ' that value goes into the column total.
                    tmp = xyqString(q, 1, colmn:=echarge)
                    s = s & tmp
                    total = total + echarge
                End If
                If q.jsupmember = TaoMember.HASIRA AndAlso q.jsupindex = index Then
                    tmp = xyqString(q, 2, colmn:=echarge)
                    s = s & tmp
                    total = total + echarge
                End If
            End If
            endrecodeno = endrecodeno + 1
            If endrecodeno > recodenum Then
                Exit Do
            End If
        Loop
        s = s & OneColmTotal(total)
        ' A column whose total is zero writes nothing, not even its heading line.
        If total > 0 Then
            UtiwakeTextFile(m_utiwakefile, True, s)
        End If
        startrecodeno = endrecodeno
        Return total
    End Function

    Private Function OneColmTotal(ByVal total As Integer) As String
        Dim s As String

        ' The underline starts after 49 spaces and the total is right-aligned to width 56, the
        ' width of a qString line (9 + 5 + 6 × 7 = 56), so both sit under the last slot.
        s = LeftAdjust(" ", 49)
        s = s & RepeatString("-", 9)
        s = s & vbCrLf
        s = s & RightAdjust(total.ToString("0"), 56) & vbCrLf
        Return s
    End Function

    Private Function xyqString(ByVal q As Xyq, ByVal lr As Integer, ByRef colmn As Integer) As String
        Dim siki As String
        Dim total As Integer
        Dim saikirecord As Integer
        Dim tmp As String
        Dim saikilr As Integer
        Dim w As Xyq
        Dim d As ValueType

        siki = ""
        ' The first line describes the record's own side lr. Only this value is returned through
        ' colmn, so values printed for linked source records never add to the column total.
        total = qString(q, lr, siki)
        colmn = total

        ' A saikiNo of 0 means there is no source record, as for loads coming straight from
        ' CalcColmLoad, so a single line is returned.
        If q.saikiNo = 0 Then
            siki = siki & vbCrLf
            Return siki
        End If

        saikirecord = q.saikiNo
        tmp = ""
        ' q.saikilr tells which side of the source record fed this one, so the source is formatted
        ' with that side's Qa or Qb.
        saikilr = q.saikilr
        d = w
        FileGet(m_qfileno, d, saikirecord)
        w = CType(d, Xyq)
        total = qString(w, saikilr, tmp)
        ' The first source goes on the same line after 4 spaces. Deeper sources get new lines
        ' indented 61 spaces, which is 56 + 1 for the L/R mark + 4, so they line up under it.
        siki = siki & "    " & tmp & vbCrLf
        saikilr = w.saikilr
        ' The walk follows each record's saikiNo until it reaches 0, each time using the side
        ' stored in the record just read.
        Do
            saikirecord = w.saikiNo
            If saikirecord = 0 Then
                Exit Do
            End If
            FileGet(m_qfileno, d, saikirecord)
            w = CType(d, Xyq)
            total = qString(w, saikilr, tmp)
            siki = siki & LeftAdjust(" ", 61) & tmp & vbCrLf
            saikilr = w.saikilr
        Loop
        Return siki
    End Function

    '内訳表の１荷重式を表す文字列を取得する
    '(member 
    '      1,2  TaoMember.YANE,.YUKA,.BALC  ﾊﾘを表主
    '      4,5,6  TaoMember.YANE3,6'YUKA3,.BALC3   耐震ｽﾄｯﾊﾟｰ
    '      -1   TaoMember.FREE      間柱の扉
    '      それ以外は　ﾊﾘの扉
    Private Function qString(ByVal q As Xyq, ByVal lr As Integer, ByRef siki As String) As Integer
        Dim mtaoMember As TaoMember
        Dim cutterstar As String
        Dim kugiinfo As String
        Dim s As String
        Dim f As String
        Dim siki1(7) As String         'サクライ名、 単位幅、スパン、h1,h2,a,b,全長、軸力
        Dim echarge As Integer
        Dim lrmark As String

        ' The three suffixed members print as their base member with a "*", and FREE prints as
        ' HARI with its own marker. For example, YUKA3 with memberindex 2 and addno 1 gives YUKA's
        ' loadname followed by "3*(m1)".
        mtaoMember = q.member
        cutterstar = ""
        Select Case mtaoMember
            Case TaoMember.YANE3
                mtaoMember = TaoMember.YANE
                cutterstar = "*"
            Case TaoMember.YUKA3
                mtaoMember = TaoMember.YUKA
                cutterstar = "*"
            Case TaoMember.BALC3
                mtaoMember = TaoMember.BALC
                cutterstar = "*"
            Case TaoMember.FREE
                mtaoMember = TaoMember.HARI
                cutterstar = "ｶﾀﾓﾁ"
        End Select

        kugiinfo = g_MemberProp(mtaoMember).loadname
        kugiinfo = kugiinfo & (q.memberindex + 1).ToString & cutterstar
        If q.addno > 0 Then
            kugiinfo = kugiinfo & "(m" & q.addno.ToString & ")"
        End If

        echarge = 0
        'ｻｸﾗｲあるいは柱の情報を s に返す
        siki1(0) = LeftAdjust(kugiinfo, 9)
        ' Select Case True takes the first case that holds, so a canty record is laid out by
        ' XyqCantyData even when h1, h2 or span are also set.
        Select Case True
            Case q.canty > 0      '庇
                XyqCantyData(q, siki1)
                ' Canty records are stored with a negative span, so the span > 0 test below never
                ' replaces this Qa.
                echarge = q.Qa
            Case q.h1 > 0 AndAlso q.h2 > 0
                siki1(1) = q.unit.ToString
                siki1(2) = q.h1.ToString("0.000")
                siki1(3) = q.a.ToString("0.000")
                siki1(4) = q.b.ToString("0.000")
                siki1(5) = q.c.ToString("0.000")
                siki1(6) = q.span.ToString("0.000")
            Case q.span > 0
                siki1(1) = q.unit.ToString
                siki1(2) = " "
                siki1(3) = q.a.ToString("0.000")
                siki1(4) = q.b.ToString("0.000")
                siki1(5) = " "
                siki1(6) = q.span.ToString("0.000")
            ' Column and plain records get a 49-wide label with no dimension slots and print unit
            ' as their value.
            Case q.colmno > 0  'ありえない
                f = (q.kaino + 1).ToString & "F "
                f = f & "柱 No." & q.colmno.ToString
                siki1(0) = LeftAdjust(f, 49)
                echarge = q.unit
            Case Else
                siki1(0) = LeftAdjust(kugiinfo, 49)
                echarge = q.unit
        End Select

        lrmark = " "
        ' For span records the side picks Qa, marked L, or Qb, marked R; any other lr prints
        ' echarge, which these cases leave at 0.
        If q.span > 0 Then
            If lr = 1 Then
                echarge = q.Qa
                siki1(7) = echarge.ToString
                lrmark = "L"
            ElseIf lr = 2 Then
                echarge = q.Qb
                siki1(7) = echarge.ToString
                lrmark = "R"
            Else
                siki1(7) = echarge.ToString
            End If
        Else
            siki1(7) = echarge.ToString
        End If

        ' A label over 40 wide, such as the 49-wide ones, gives label plus a 7-wide value, 49 + 7
        ' = 56. Otherwise the widths 9, 5 and six slots of 7 also give 56.
        If siki1(0).Length > 40 Then
            siki1(7) = RightAdjust(siki1(7), 7)
            f = siki1(0) & siki1(7)
            siki = f
        Else
            siki1(1) = RightAdjust(siki1(1), 5)
            For i As Integer = 2 To siki1.Length - 1
                siki1(i) = RightAdjust(siki1(i), 7)
            Next
            f = Join(siki1, "")
            siki = f
        End If
        ' lrmark adds one character after the 56.
        siki = siki & lrmark
        Return echarge
    End Function

    '庇の時の文字列を返す
    Private Sub XyqCantyData(ByVal q As Xyq, ByRef ss() As String)
        ' Slot 2 shows the stored negative span as positive. canty 1 to 6 decide which heights
        ' fill slots 3 and 4, a fraction marker in slot 5 and the type number in slot 6; any other
        ' value leaves slots 3 to 6 untouched.
        ss(1) = q.unit.ToString
        ss(2) = (-q.span).ToString("0.000")

        Select Case q.canty
            Case 1
                ss(3) = q.h1.ToString("0.000")
                ss(4) = " "
                ss(5) = "1/2"
                ss(6) = "(1)"
            Case 2
                ss(3) = q.h2.ToString("0.000")
                ss(4) = " "
                ss(5) = " "
                ss(6) = "(2)"
            Case 3
                ss(3) = q.h1.ToString("0.000")
                ss(4) = q.h2.ToString("0.000")
                ss(5) = "1/2"
                ss(6) = "(3)"
            Case 4
                ss(3) = q.h1.ToString("0.000")
                ss(4) = q.h2.ToString("0.000")
                ss(5) = " "
                ss(6) = "(4)"
            Case 5
                ss(3) = q.h1.ToString("0.000")
                ss(4) = " "
                ss(5) = "1/3"
                ss(6) = "(5)"
            Case 6
                ss(3) = q.h1.ToString("0.000")
                ss(4) = q.h2.ToString("0.000")
                ss(5) = " "
                ss(6) = "(6)"
        End Select
    End Sub

#Region " 柱荷重計算 "
    '各階の各柱の荷重を計算 / '重複を許さないので１柱に１つの荷重だけ
    Private Sub CalcColmLoad(ByVal calckaino As Integer, ByVal loadindex As Integer)
        Dim pos As PointF
        Dim colno As Integer

        ' The loop runs to m_clmn inclusive and reads m_colmvn with calckaino as the row.
        For i As Integer = 0 To m_clmn
            colno = m_colmvn(loadindex, calckaino, i)
            ' Each nonzero total becomes a point load at the column position, passed as a HASIRA
            ' load with the column index and saiki 0, so its records carry no back-link.
            If colno > 0 Then
                pos = g_colm(calckaino, i).Pos
                '１柱の荷重を計算し、登録する
                PointLoadCalc(calckaino, pos.X, pos.Y, m_colmvn(loadindex, calckaino, i), _
                  TaoMember.HASIRA, i, 0, 0)
            End If
        Next
    End Sub

    '１つの収集荷重の登録
    Private Sub PointLoadCalc(ByVal kaino As Integer, ByVal x As Single, ByVal y As Single, _
            ByVal pn As Integer, ByVal member As TaoMember, ByVal mindex As Integer, _
            ByVal saiki As Integer, ByVal saikilr As Integer)

        Dim pos As PointF
        Dim Upperkaino As Integer
        Dim ULr As Integer
        Dim sup() As Support
        Dim Lr As Integer
        Dim supmemindex As ArrayList = New ArrayList()

        pos = New PointF(x, y)   'お荷物の位置
        ' Lr becomes 1 only for loads coming from a column, which makes UnderkaiColmMatch record
        ' colmno.
        Lr = -1
        If member = TaoMember.HASIRA AndAlso mindex >= 0 Then
            Lr = 1
        End If
        '柱に載っているか？  true 段終了
        If UnderkaiColmMatch(kaino, pn, pos, member, mindex, Lr) >= 0 Then
            Exit Sub
        End If

        ReDim sup(1)
        ' On success the list holds the beam index and then the two supports that bracket the
        ' position; on -1 nothing is recorded for this load.
        Upperkaino = PointLoadGerdSearch(pos, kaino, supmemindex)
        If Upperkaino >= 0 Then
            ULr = CType(supmemindex(0), Integer)
            sup(0) = CType(supmemindex(1), Support)
            sup(1) = CType(supmemindex(2), Support)
        Else
            Exit Sub
        End If

        ' 0 means the load lies between supports. 1 and 2 mean the overhang beyond the first or
        ' last support, passed to PCalcCanty as canty, with the beam index ULr as memindex.
        Select Case Upperkaino
            Case 0     '梁の上に荷物がある場合
                PCalc2(kaino, member, mindex, pos, pn, sup, saiki, saikilr)
            Case 1, 2
                PCalcCanty(kaino, Upperkaino, ULr, sup, pos, pn, saiki, saikilr)
        End Select
    End Sub

    '柱上に荷重ｐがあれば登録する
    '成功:柱のindex   失敗：　-1
    Private Function UnderkaiColmMatch(ByVal kaino As Integer, ByVal pn As Integer, ByVal pos As PointF, _
        ByVal member As TaoMember, ByVal memindex As Integer, _
        Optional ByVal uppercindex As Integer = -1) As Integer

        Dim index As Integer
        Dim q As Xyq

        ' The column search uses row kaino - 1. A non-negative index writes a span-0 record with
        ' unit pn resting on that column, and the index is returned for the caller's test.
        index = SearchColm(kaino - 1, pos)
        If index >= 0 Then
            q = New Xyq()
            q.kaino = kaino
            q.member = member
            q.memberindex = memindex '最初... not index
            q.span = 0
            q.unit = pn
            q.isupmember = TaoMember.HASIRA
            q.isupindex = index
            ' colmno gets the 1-based source column only when uppercindex is given, which
            ' PointLoadCalc does for column loads.
            If uppercindex >= 0 Then
                q.colmno = memindex + 1
            End If
            q.isupx = pos.X
            q.isupy = pos.Y
            xyqPut(q)
        End If
        Return index
    End Function


    Private Sub RecursionCalc(ByRef q As Xyq, ByVal saiki As Integer)
        Dim memtype As TaoMember
        Dim memindex As Integer
        Dim kaino As Integer
        Dim member As TaoMember
        Dim pos As PointF
        Dim kaiindex As Integer
        Dim loadmemdata As TaoLoadMember
        Dim sup() As Support
        Dim supmemindex As ArrayList
        Dim Uppermemberno As Integer

        ' Each end with a nonzero reaction (Qa for isup, Qb for jsup) and a support that is not a
        ' column is looked up one kaino higher and passed on, with saiki as the back-link and 1 or
        ' 2 as the side. The isup end is skipped when canty is 6.
        kaino = q.kaino
        supmemindex = New ArrayList
        If q.Qa <> 0 AndAlso q.canty <> 6 Then
            '片方をだけでの非対称計算に問題あり ?????????
            memtype = q.isupmember
            If memtype <> TaoMember.HASIRA Then     '柱でない場合

                pos = New PointF(q.isupx, q.isupy)
                ' The result is the number of items put in supmemindex: 2 for a beam (member,
                ' index), 3 for a cantilever (member data, index, Pos2) and 0 for none. On 0,
                ' PCalcQ tries a column.
                Uppermemberno = PointLoadMemberSearch(pos, kaino + 1, supmemindex)

                If Uppermemberno = 2 Then  '梁の上に荷物がある場合 
                    memtype = CType(supmemindex(0), TaoMember)
                    memindex = CType(supmemindex(1), Integer)
                    ' kaiindex turns kaino + 1 into a row of that member type's data by
                    ' subtracting its FirstKai.
                    kaiindex = kaino + 1 - g_MemberProp(memtype).FirstKai
                    loadmemdata = LoadMemberData(memtype, kaiindex, memindex)
                    sup = MemberSupport(kaino + 1, loadmemdata, memtype)
                    PCalc2(kaino, memtype, memindex, pos, q.Qa, sup, saiki, 1)
                ElseIf Uppermemberno = 3 Then
                    ' Slot 2 is overwritten with the load position because this PCalcCanty
                    ' overload reads slot 2 as the load point.
                    supmemindex(2) = pos
                    PCalcCanty(kaino, supmemindex, q.Qa, saiki, 1)
                ElseIf Uppermemberno = 0 Then
                    PCalcQ(q, pos, saiki, 1)
                End If
            End If
        End If

        If q.Qb <> 0 Then
            '片方をだけでの非対称計算に問題あり ?????????
            memtype = q.jsupmember
            If memtype <> TaoMember.HASIRA Then     '柱でない場合

                pos = New PointF(q.jsupx, q.jsupy)
                ' supmemindex is replaced inside the search, so the isup end's results do not
                ' carry over to this end.
                Uppermemberno = PointLoadMemberSearch(pos, kaino + 1, supmemindex)

                If Uppermemberno = 2 Then  '梁の上に荷物がある場合 
                    memtype = CType(supmemindex(0), TaoMember)
                    memindex = CType(supmemindex(1), Integer)
                    kaiindex = kaino + 1 - g_MemberProp(memtype).FirstKai
                    loadmemdata = LoadMemberData(memtype, kaiindex, memindex)
                    sup = MemberSupport(kaino + 1, loadmemdata, memtype)
                    PCalc2(kaino, memtype, memindex, pos, q.Qb, sup, saiki, 2)
                ElseIf Uppermemberno = 3 Then
                    supmemindex(2) = pos
                    PCalcCanty(kaino, supmemindex, q.Qb, saiki, 2)
                ElseIf Uppermemberno = 0 Then
                    PCalcQ(q, pos, saiki, 2)
                End If
            End If
        End If
    End Sub

    '下の計算結果が柱に載った場合の詰計算
    Private Sub PCalcQ(ByVal q As Xyq, ByVal pos As PointF, ByVal saiki As Integer, ByVal saikilr As Integer)
        Dim index As Integer

        ' q is a copy, so turning it into a column record leaves the caller's record unchanged; if
        ' no column sits at pos, nothing is written.
        index = SearchColm(q.kaino - 1, pos)
        If index < 0 Then
            Exit Sub
        End If

        ' The chosen side's reaction becomes unit. Every load and geometry field is cleared so
        ' that RecursionCalc finds nothing to pass on, while fields not listed, such as addno and
        ' colmno, keep the source's values.
        q.span = 0
        If saikilr = 1 Then
            q.unit = q.Qa
        Else
            q.unit = q.Qb
        End If
        q.member = TaoMember.HASIRA
        q.memberindex = index
        q.isupmember = TaoMember.HASIRA
        q.isupindex = index
        q.saikiNo = saiki
        q.saikilr = saikilr
        q.isupx = pos.X
        q.isupy = pos.Y
        q.jsupindex = 0
        q.jsupmember = TaoMember.NONMEM
        q.jsupx = 0
        q.jsupy = 0
        q.Qa = 0
        q.Qb = 0
        q.a = 0
        q.b = 0
        q.c = 0
        q.h1 = 0
        q.h2 = 0
        q.canty = 0
        xyqPut(q)
    End Sub
    '下の計算結果が庇ｻｸﾗｲに載った場合の詰計算
    Private Sub PCalcCanty(ByVal kaino As Integer, ByVal supmemindex As ArrayList, ByVal pn As Integer, ByVal saiki As Integer, ByVal saikilr As Integer)
        Dim q As Xyq
        Dim mem As TaoLoadMember
        Dim pos As PointF
        Dim kugis, kugib As Single
        Dim UpperColmindex As Integer
        Dim member As TaoMember
        Dim memindex As Integer

        member = TaoMember.HARI
        memindex = CType(supmemindex(1), Integer)
        mem = CType(supmemindex(0), TaoLoadMember)
        pos = CType(supmemindex(2), PointF)

        'ｻｸﾗｲ幅とｻｸﾗｲとお荷物の位置関係によってｻｸﾗｲ内か外に逸れている
        kugis = PointPointLength(mem.Pos1, mem.Pos2)
        kugib = PointPointLength(mem.Pos2, pos)

        UpperColmindex = SearchColm(kaino - 1, mem.Pos2)
        q = New Xyq()
        ' The negative span makes qString print this record through its last case, with the
        ' 49-wide label and unit as the value.
        q.span = -kugis
        q.kaino = kaino
        q.member = member
        q.memberindex = memindex
        q.isupmember = TaoMember.HASIRA
        q.isupindex = UpperColmindex
        q.isupx = mem.Pos2.X
        q.isupy = mem.Pos2.Y
        q.jsupmember = TaoMember.FREE
        q.jsupindex = -1
        q.jsupx = 0
        q.jsupy = 0
        q.unit = pn
        q.h1 = 0
        q.h2 = 0
        q.a = kugib '喰い付きから荷重位置
        q.b = kugis - kugib    '喰い付きから端部
        q.c = 0
        ' With Qa = pn on a column-type isup and Qb = 0, RecursionCalc passes nothing further from
        ' this record.
        q.Qa = pn
        q.Qb = 0
        q.saikiNo = saiki
        q.saikilr = saikilr
        xyqPut(q)
    End Sub

    '荷重の下の計算で収集庇にのった場合の計算
    Private Sub PCalcCanty(ByVal kaino As Integer, ByVal canty As Integer, ByVal memindex As Integer, _
            ByVal sprt() As Support, ByVal pos As PointF, ByVal pn As Integer, ByVal saiki As Integer, ByVal saikilr As Integer)
        Dim kugis As Single
        Dim kugib As Single
        Dim lfq As Xyq

        ' kugis is the distance between the bracketing supports, and b ends as kugis minus the
        ' distance from the far support to the load. For example, with canty 1, supports 4.0 apart
        ' and the load 1.5 from sprt(0), b is 2.5 and isup is sprt(1). a stays 0 and canty is not
        ' stored.
        kugis = PointPointLength(sprt(0).pos, sprt(1).pos)

        lfq = New Xyq()
        lfq.span = -kugis
        lfq.kaino = kaino
        lfq.member = TaoMember.HARI
        lfq.memberindex = memindex
        lfq.isupmember = TaoMember.HASIRA
        lfq.c = 0 ' .Pos2の端部
        lfq.Qa = pn ': 集中=係数×集中重量 / 等分布=集中重量 
        lfq.Qb = 0
        lfq.saikiNo = saiki
        lfq.saikilr = saikilr

        lfq.jsupmember = TaoMember.FREE
        lfq.jsupindex = -1
        lfq.jsupx = 0
        lfq.jsupy = 0
        lfq.unit = pn
        lfq.h1 = 0
        lfq.h2 = 0

        '庇
        Select Case canty
            ' Under canty 3, kugib and the support are set only when LineAndPoint falls between
            ' ON_LINE1 and NOT_ON_LINE; otherwise, and for any canty above 3, kugib stays 0 and b
            ' equals kugis.
            Case 1
                '![sprt(0) (上下)大きい方]----[]---[sprt(1)小さい方]
                kugib = PointPointLength(sprt(0).pos, pos) '距離の大きい方にとりあえず先に
                lfq.isupindex = sprt(1).index
                lfq.isupx = sprt(1).pos.X
                lfq.isupy = sprt(1).pos.Y
            Case 2
                '[sprt(0)大きい方]----[]---[sprt(1)小さい方]!
                kugib = PointPointLength(sprt(1).pos, pos) '距離の大きい方にとりあえず先に
                lfq.isupindex = sprt(0).index
                lfq.isupx = sprt(0).pos.X
                lfq.isupy = sprt(0).pos.Y
            Case 3
                '---[!sprt(0)大きい方]----[]---[sprt(1)小さい方]--が一致している
                Select Case LineAndPoint(sprt(0).pos, sprt(1).pos, pos)
                    Case TaoLINEPOINT.ON_LINE1 To TaoLINEPOINT.NOT_ON_LINE
                        kugib = PointPointLength(sprt(0).pos, pos) '距離の大きい方にとりあえず先に
                        lfq.isupindex = sprt(1).index
                        lfq.isupx = sprt(1).pos.X
                        lfq.isupy = sprt(1).pos.Y
                End Select
        End Select

        lfq.b = kugis - kugib '喰い付きから端部
        xyqPut(lfq)
    End Sub
#End Region
#Region " SerchMember "
    '点posの荷物支持部材のindexを返す.
    '下は柱 .kaiindex = kaino
    Public Function PointLoadMemberSearch(ByVal pos As PointF, ByVal kaino As Integer, ByRef supmemindex As ArrayList) As Integer
        Dim spos As Integer
        Dim LineAndPointpos As TaoLINEPOINT
        Dim loadmem(,) As TaoLoadMember
        Dim loadmem1() As TaoLoadMember
        Dim canty As Integer
        Dim member As TaoMember

        member = TaoMember.HARI
        supmemindex = New ArrayList()
        Dim index As Integer
        Dim dum As New ArrayList()
        ' spos is the HARI data row for kaino; if it is negative, the search returns 0 with an
        ' empty list.
        spos = kaino - g_MemberProp(member).FirstKai
        If spos < 0 Then
            GoTo a_exit
        End If
        '庇（片持梁）の from 1～ , 2～
        loadmem1 = CantyGerd(spos, dum)

        ' Cantilevers are checked before beams. A NOT_ON_LINE result on any of them ends the
        ' search with 0, and ON_LINE1 counts as on here but not in the beam test below.
        For i As Integer = 0 To loadmem1.Length - 1
            LineAndPointpos = LineAndPoint(loadmem1(i).Pos1, loadmem1(i).Pos2, pos)
            If LineAndPointpos = TaoLINEPOINT.NOT_ON_LINE Then
                Return 0
            End If
            If TaoLINEPOINT.ON_LINE1 <= LineAndPointpos AndAlso _
                    LineAndPointpos < TaoLINEPOINT.NOT_ON_LINE Then
                supmemindex.Add(loadmem1(i))
                supmemindex.Add(dum(i))
                supmemindex.Add(loadmem1(i).Pos2)
                Return supmemindex.Count
            End If
        Next

        loadmem = LoadMemberData(member)
        ' If LoadMemberData gives Nothing, index -1 skips the loop; otherwise entries end at the
        ' first Pos1.X = 0.
        If loadmem Is Nothing Then
            index = -1
        Else
            index = loadmem.GetLength(1) - 1
        End If
        For i As Integer = 0 To index
            If loadmem(spos, i).Pos1.X = 0 Then
                Exit For
            End If
            LineAndPointpos = LineAndPoint(loadmem(spos, i).Pos1, loadmem(spos, i).Pos2, pos)

            If TaoLINEPOINT.ON_LINE1 < LineAndPointpos AndAlso _
                    LineAndPointpos < TaoLINEPOINT.NOT_ON_LINE Then
                supmemindex.Add(member)
                supmemindex.Add(i)
                Return supmemindex.Count
            End If
        Next
a_exit:
        ' The returned list count is what callers compare with 0, 2 and 3.
        Return supmemindex.Count
    End Function

    '成功:翌日の稼働階index   失敗：　-1
    Private Function PointLoadGerdSearch(ByVal pos As PointF, ByVal kaiindex As Integer, ByRef supmemindex As ArrayList) As Integer
        Dim LineAndPointpos As TaoLINEPOINT
        Dim w As Support()
        Dim from As Integer
        Dim member As TaoMember
        Dim upc1 As Integer

        '荷物と軸力の計算

        member = TaoMember.HARI
        supmemindex = New ArrayList()
        ' Each beam on row kaiindex is split by its supports from MemberSupport at kaiindex + 1,
        ' and each neighbouring pair is tested. F = 1 lets the first segment accept ON_LINE1 and
        ' return 1, F = 2 lets the last segment accept NOT_ON_LINE and return 2, F = 3 allows
        ' both, and any other match returns 0.
        For i As Integer = 0 To g_gerd.GetLength(1) - 1
            If g_gerd(kaiindex, i).Pos1.X = 0 Then Exit For
            from = g_gerd(kaiindex, i).F
            w = MemberSupport(kaiindex + 1, g_gerd(kaiindex, i), member)
            ' With fewer than two supports, upc1 - 1 is negative and the beam is skipped.
            upc1 = w.Length - 1
            For k As Integer = 0 To upc1 - 1
                LineAndPointpos = LineAndPoint(w(k).pos, w(k + 1).pos, pos)
                Select Case from
                    Case 0
                        If TaoLINEPOINT.ON_LINE1 < LineAndPointpos AndAlso _
                                LineAndPointpos < TaoLINEPOINT.NOT_ON_LINE Then
                            ' The list is always the beam index, then the left support, then the
                            ' right support, in the order PointLoadCalc reads it.
                            supmemindex.Add(i)
                            supmemindex.Add(w(k))
                            supmemindex.Add(w(k + 1))
                            Return 0
                        End If
                    Case 1
                        If k = 0 Then
                            If TaoLINEPOINT.ON_LINE1 <= LineAndPointpos AndAlso _
                                    LineAndPointpos < TaoLINEPOINT.NOT_ON_LINE Then
                                supmemindex.Add(i)
                                supmemindex.Add(w(k))
                                supmemindex.Add(w(k + 1))
                                Return from '1
                            End If
                        Else
                            If TaoLINEPOINT.ON_LINE1 < LineAndPointpos AndAlso _
                                    LineAndPointpos < TaoLINEPOINT.NOT_ON_LINE Then
                                supmemindex.Add(i)
                                supmemindex.Add(w(k))
                                supmemindex.Add(w(k + 1))
                                Return 0
                            End If
                        End If
                    Case 2
                        If k = upc1 - 1 Then
                            If TaoLINEPOINT.ON_LINE1 < LineAndPointpos AndAlso _
                                    LineAndPointpos <= TaoLINEPOINT.NOT_ON_LINE Then
                                supmemindex.Add(i)
                                supmemindex.Add(w(k))
                                supmemindex.Add(w(k + 1))
                                Return from '2
                            End If
                        Else
                            If TaoLINEPOINT.ON_LINE1 < LineAndPointpos AndAlso _
                                    LineAndPointpos < TaoLINEPOINT.NOT_ON_LINE Then
                                supmemindex.Add(i)
                                supmemindex.Add(w(k))
                                supmemindex.Add(w(k + 1))
                                Return 0
                            End If
                        End If
                    Case 3
                        If k = 0 Then
                            If TaoLINEPOINT.ON_LINE1 <= LineAndPointpos AndAlso _
                                    LineAndPointpos < TaoLINEPOINT.NOT_ON_LINE Then
                                supmemindex.Add(i)
                                supmemindex.Add(w(k))
                                supmemindex.Add(w(k + 1))
                                Return 1
                            End If
                        ElseIf k = upc1 - 1 Then
                            If TaoLINEPOINT.ON_LINE1 < LineAndPointpos AndAlso _
                                    LineAndPointpos <= TaoLINEPOINT.NOT_ON_LINE Then
                                supmemindex.Add(i)
                                supmemindex.Add(w(k))
                                supmemindex.Add(w(k + 1))
                                Return 2
                            End If
                        Else
                            If TaoLINEPOINT.ON_LINE1 < LineAndPointpos AndAlso _
                                    LineAndPointpos < TaoLINEPOINT.NOT_ON_LINE Then
                                supmemindex.Add(i)
                                supmemindex.Add(w(k))
                                supmemindex.Add(w(k + 1))
                                Return 0
                            End If
                        End If
                End Select
            Next
        Next
        ' -1 means no segment of any beam on the row matched, which includes beams whose F is
        ' outside 0 to 3.
        Return -1
    End Function
#End Region
#Region " データベース "
    Private Sub CalcPnnKaiC(ByVal sindex As Integer, ByVal eindex As Integer)
        Dim q As New Xyq
        Dim d As ValueType = q
        Dim c As Integer
        Dim qn As Integer
        Dim firstrecodeindex As Integer
        Dim endrecodeindex As Integer

        ' Each pass runs RecursionCalc over a range, and the next pass covers only the records
        ' that pass appended. For example, reading 1–10 might append 11–14; reading 11–14 appends
        ' 15; reading 15 appends nothing, so the loop stops. There are at most 20 passes.
        firstrecodeindex = sindex
        endrecodeindex = eindex
        '再帰処理 
        c = 1
        Do
            For index As Integer = firstrecodeindex To endrecodeindex
                FileGet(m_qfileno, d, index)
                q = CType(d, Xyq)
                ' The record number passed as saiki becomes the saikiNo of every record derived
                ' from this one.
                RecursionCalc(q, index)
            Next
            ' An unchanged counter means the pass appended nothing.
            If endrecodeindex = m_xyqrecodeno Then
                Exit Do
            End If
            firstrecodeindex = endrecodeindex + 1
            endrecodeindex = m_xyqrecodeno
            c = c + 1
        Loop While c <= 20
    End Sub

    '被伝達者　に該当することを識別する
    Private Sub xyqPut(ByVal q As Xyq)
        ' Incrementing before writing keeps m_xyqrecodeno equal to the last record number written,
        ' which CalcPnnKaiC compares against.
        m_xyqrecodeno += 1
        FilePut(m_qfileno, q, m_xyqrecodeno)
    End Sub
#End Region
End Class
