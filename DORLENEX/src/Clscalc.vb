' Computes vertical axial loads on a building level by level for four long-term load cases and
' writes them as records to random-access files in the working directory. CalcPnn opens one record
' file per load case and calls CalcPnnKai, which walks from the top level down to m_kaimin. At
' each level it sums roof, floor and balcony loads through CalcPnnMemLoad. Line loads reach their
' supports through YanePolyCalc or MenWCalc and the support-span WCalc, and area loads through
' PolyMenLoad. m_qfileno and m_xyqrecodeno are shared state that is valid only while CalcPnn holds
' a file open. For the dead-load case, each level's computed total is checked against MemberWeight
' and the difference is reported.
Option Compare Text
Option Strict Off
Option Explicit On
Imports zenteNix
Imports zenteNix.taostring
Imports zenteNix.taovalue
Imports zenteNix.taogrfx

Partial Public Class Clscalc
    Implements IDisposable

    ''' <summary>
    ''' Labels for the four load cases: dead G, frame live P1, seismic live P2 and snow S. CalcPnn
    ''' uses each index both as the position in this array and as the file-name suffix, so the array
    ''' length sets how many cases run.
    ''' </summary>
    Private ReadOnly longtimeload() As String = {"( 固定荷重 G )", "( 架構用積載荷重 P1 )",
                                                 "( 地震用積載荷重 P2 )", "( 積雪荷重 S )"}
    ''' <summary>
    ''' Reset to zero at the start of each CalcPnn run and returned as its result.
    ''' </summary>
    Private m_pnnGosa As Integer
    ''' <summary>
    ''' File number of the record file open for the current load case; meaningful only between
    ''' FileOpen and FileClose in CalcPnn.
    ''' </summary>
    Private m_qfileno As Integer
    ''' <summary>
    ''' Current record position in that file. It is reset to 0 per load case, and CalcPnnKai reads
    ''' it to mark where each level's records start and end.
    ''' </summary>
    Private m_xyqrecodeno As Integer
    Private m_utiwakefile As String = ""
    Private m_ewutiwakefile As String = ""
    Private m_hqlfileno As Integer
    Private m_hplrecodeno As Integer
    ''' <summary>
    ''' Number of levels; CalcPnn calls KaisuuSet before using it to size the level dimension of the
    ''' arrays below.
    ''' </summary>
    Private m_kaisuu As Integer = 0
    ''' <summary>
    ''' Lowest level processed; CalcPnnKai steps from m_kaisuu down to this value.
    ''' </summary>
    Private m_kaimin As Integer = 1
    Private m_clmn As Integer
    ''' <summary>
    ''' Indexed (load case 0..3, level - 1, column 0..m_clmn) and redimensioned on every CalcPnn
    ''' run.
    ''' </summary>
    Private m_colmvn(,,) As Integer
    ''' <summary>
    ''' Indexed (load case, level - 1); holds the record position read just after that level's
    ''' end-marker record is written.
    ''' </summary>
    Private m_vnendrecode(,) As Integer
    ''' <summary>
    ''' Set True at the end of CalcPnn and cleared by any assignment to CalcPnnCalc.
    ''' </summary>
    Private m_calcpnn As Boolean
    Private m_calcpne As Boolean
    Private m_ewalln(,,,,) As Integer
    Private m_anchor() As Integer
    Private m_hensinritu(,,) As Single = New Single(-1, -1, -1) {}
    Private m_kaioutline() As ArrayList = New ArrayList(-1) {}
    Private m_outlinen() As Integer = New Integer() {}
    Private m_kaiweightoutline() As ArrayList = New ArrayList(-1) {}
    Private m_sujikailen(,) As Single = New Single(-1, -1) {}
    Private m_katasujikai() As Boolean = New Boolean(-1) {}
    Friend m_powercalc As Boolean = True
    Private ReadOnly m_reilen(,,) As Single = New Single(-1, -1, -1) {}
    Private m_xlineindex() As ArrayList
    Private m_ylineindex() As ArrayList
    Private m_ewallcalc As Boolean = False
    Private m_ewalllen(,,,) As Ewalllen = New Ewalllen(-1, -1, -1, -1) {}
    Private m_ewalllenans(,,) As String = New String(-1, -1, -1) {}
    Private m_ewalllenvalue(,,) As Single = New Single(-1, -1, -1) {}
    Private m_sujikairatio(,,) As Single = New Single(-1, -1, -1) {}

    Private m_sujikairatioans(,,) As String = New String(-1, -1, -1) {}
    Private m_sujikairatioalph(,,) As Single
    Private m_colmnvalue() As String = New String(-1) {}
    Private m_nejireflag As Boolean = False
    Private m_jisinewratio(,,) As Single = New Single(-1, -1, -1) {}
    Private m_windewratio(,,) As Single = New Single(-1, -1, -1) {}
    ''' <summary>
    ''' Application snow setting scaled by 1/100 when the instance is created; later changes to
    ''' g_appdata are not seen.
    ''' </summary>
    Private ReadOnly m_snow7 As Single = g_appdata.g_snowlongvalue / 100
    Private ReadOnly m_snow35 As Single = g_appdata.g_snowshortvalue / 100
    Private m_anchorlinex As Integer
    Private m_anchorliney As Integer
    Friend calcpnnerror As String = ""
    ''' <summary>
    ''' Four file numbers, index 0..3, matching the four load cases.
    ''' </summary>
    Private ReadOnly m_fileno(3) As Integer
    Private m_kairecode(,) As Integer = New Integer(-1, -1) {}
    Private soukan(,,) As Integer
    Private gousei(,,) As Single
    Private m_kaiwindratiox(,) As Single
    Private m_kaiwindratioy(,) As Single
    Private disposedValue As Boolean

#Region "  property --鉛直軸力計算"
    ''' <summary>
    ''' The getter reports m_ewallcalc. Assigning False while m_ewallcalc is False runs
    ''' g_clsjisin.JisinPCalc. Any other assignment does nothing, and the setter does not store the
    ''' value.
    ''' </summary>
    Friend Property EwallCalcFlag As Boolean
        Get
            Return m_ewallcalc
        End Get
        Set(value As Boolean)
            If value = False Then
                If m_ewallcalc = False Then

                    g_appdata.g_clsjisin.JisinPCalc()
                End If
            End If
        End Set
    End Property

    ''' <summary>
    ''' Computes wind forces lazily and reports whether any exist at the top level.
    ''' </summary>
    Friend Property WindCalcFlag As Boolean
        Get

            If g_appdata.g_clswind Is Nothing Then

                Return False
            End If

            ' A zero X-direction force at level g_kaisuu, index 0, is taken to mean the wind
            ' forces have not been computed yet.
            Dim cursum As Integer = g_appdata.g_clswind.WindKaiPowerX(g_kaisuu, 0)

            If cursum = 0 Then

                ' A non-empty message from WindCalcDataCheck means the input is incomplete, so the
                ' getter reports False without computing.
                Dim strerr As String = WindCalcDataCheck()

                If strerr <> "" Then

                    Return False
                End If

                g_appdata.g_clswind.WindPowerCalc()

                ' Read again after computing, because only a positive value counts as success.
                cursum = g_appdata.g_clswind.WindKaiPowerX(g_kaisuu, 0)

            End If

            Return (cursum > 0)

        End Get
        Set(value As Boolean)
            ' Assigning True does nothing. Assigning False creates Clswind if absent and always
            ' recomputes the wind forces.
            If value = True Then Exit Property

            If g_appdata.g_clswind Is Nothing Then
                g_appdata.g_clswind = New Clswind
            End If

            g_appdata.g_clswind.WindPowerCalc()


        End Set
    End Property

#End Region

    ''' <summary>
    ''' Runs the full vertical-load pass for every load case in longtimeload. It sizes the per-level
    ''' arrays, then opens, fills and closes one record file per case. Returns m_pnnGosa.
    ''' </summary>
    Public Function CalcPnn() As Integer

        ' Clears earlier messages filed under the vertical axial force category so that results
        ' from a previous run do not mix with this one.
        ErrorTypeInit("鉛直軸力")
        g_clserr.CalcMsgDelete("鉛直軸力")

        KaisuuSet()

        ' Last column index, taken from the second dimension of g_colm. The first dimension of
        ' both arrays below is 0..3, one slot per load case.
        m_clmn = g_colm.GetLength(1) - 1
        ReDim m_colmvn(3, m_kaisuu - 1, m_clmn)

        ReDim m_vnendrecode(3, m_kaisuu - 1)

        Dim xyqdefault As New Xyq
        ' The byte length of one Xyq becomes the record length for Random-mode FileOpen, so every
        ' record written must be an Xyq.
        Dim xyqsize As Integer = Len(xyqdefault)

        Dim xyqfilename As String
        Dim recordno As Integer
        Dim mingosa As Integer = 0
        m_pnnGosa = 0

        For n = 0 To longtimeload.Length - 1

            ' For example, n = 2 gives g_workdir & "\nql.102" as the record file and "\NL.102" as
            ' the text file in m_utiwakefile.
            xyqfilename = g_workdir & "\nql.10" & n.ToString

            ' FreeFile picks an unused file number. The record position restarts at 0 so that each
            ' case's file is numbered from its start.
            m_qfileno = FreeFile()
            m_xyqrecodeno = 0
            FileOpen(m_qfileno, xyqfilename, OpenMode.Random, (OpenAccess.Default), (OpenShare.Default), xyqsize)

            ' Finally closes the file even if the level calculation throws, so the file number is
            ' released before the next case.
            Try
                m_utiwakefile = g_workdir & "\NL.10" & n.ToString

                recordno = CalcPnnKai(n)

                ' Only the dead-load case (n = 0) produces a load difference. mingosa keeps the
                ' larger of it and 0.
                If n = 0 Then
                    mingosa = Math.Max(recordno, mingosa)
                End If
            Finally
                FileClose(m_qfileno)
            End Try

        Next

        m_calcpnn = True
        Return m_pnnGosa


    End Function
    ''' <summary>
    ''' Any assignment clears m_calcpnn, whatever the value assigned. The getter tells callers
    ''' whether CalcPnn has completed since then.
    ''' </summary>
    Public Property CalcPnnCalc As Boolean
        Set(value As Boolean)
            m_calcpnn = False
        End Set
        Get
            Return m_calcpnn
        End Get
    End Property
    ''' <summary>
    ''' Processes one load case for every level from top to bottom. Per level, it carries loads from
    ''' the level above into the columns, adds member loads, and writes column records and an end
    ''' marker. It returns the largest absolute dead-load difference over the levels, which is 0 for
    ''' other load cases.
    ''' </summary>
    Private Function CalcPnnKai(loadindex As Integer) As Integer

        Dim recodeno, memberrecodeno, clmnindexstart As Integer

        Dim xq As New Xyq
        Dim printerr As Integer
        Dim strans As String = longtimeload(loadindex) & vbCrLf & vbCrLf
        Dim firstinc As Integer
        Dim gosa, deadvalue As Integer

        Dim pnngosa As Integer = 0

        For i = m_kaisuu To m_kaimin Step -1

            ' First record of this level. Random-mode record numbers start at 1, so a position of
            ' 0 (nothing written yet) is mapped to 1.
            clmnindexstart = m_xyqrecodeno
            If clmnindexstart = 0 Then clmnindexstart = 1

            firstinc = 0

            ' The top level (i = m_kaisuu) has no level above it whose loads need carrying down.
            If i < m_kaisuu Then

                CalcColmLoad(i, loadindex)

            End If


            ' firstinc collects the level's computed load. For dead load, CalcPnnKaiB adds the
            ' per-member part so the total can be compared with the known weight.
            firstinc += CalcPnnKaiA(i, loadindex)

            If loadindex = 0 Then
                '固定荷重のみ　部材別
                firstinc += CalcPnnKaiB(i)

                g_clserr.MessageSet("部材別", "　")

            End If

            memberrecodeno = m_xyqrecodeno

            ' CalcPnnKaiC receives the range from the level's first record up to the current
            ' position.
            CalcPnnKaiC(clmnindexstart, memberrecodeno)

            recodeno = m_xyqrecodeno

            ' The heading in strans goes out only with the first level that prints anything and is
            ' cleared afterwards.
            If recodeno > 0 Then
                printerr = NuprintKai(i, loadindex, clmnindexstart, strans)
                strans = ""
            End If

            ' End marker for the level: kaino holds the negated level number, for example -3 for
            ' level 3, with member FREE.
            xq.kaino = -i
            xq.member = TaoMember.FREE

            xyqPut(xq)

            recodeno = m_xyqrecodeno
            ' The position after the marker lets later readers find where each level's records
            ' end.
            m_vnendrecode(loadindex, i - 1) = recodeno

            If loadindex = 0 Then

                ' Worked example: known dead load 5000 and computed 4980 give 差 = 20. The absolute
                ' value is kept, and the maximum over all levels is returned.
                deadvalue = KaiDeadLoad(i)

                Dim strtxt As String = i.ToString & " F 固定荷重 = " & deadvalue.ToString

                ' The label and the computed value are padded with LeftAdjust to widths 25 and 18
                ' before the difference is appended.
                Dim errstr As String = LeftAdjust(strtxt, 25)

                strtxt = "算定値 = " & firstinc

                errstr &= LeftAdjust(strtxt, 18)
                gosa = deadvalue - firstinc
                errstr &= "差 = " & gosa.ToString

                ErrorMsgSet("固定荷重", clstaoError.ERRTYPE.CALC, errstr)

                gosa = Math.Abs(gosa)
                pnngosa = Math.Max(pnngosa, gosa)

            End If


        Next
        Return pnngosa

    End Function
    ''' <summary>
    ''' Thin wrapper that returns MemberWeight for the given level.
    ''' </summary>
    Private Function KaiDeadLoad(kaino As Integer) As Integer

        Dim deadweight As Integer = MemberWeight(kaino)
        Return deadweight

    End Function

    ''' <summary>
    ''' Writes txt in Shift_JIS, appending when append is True and overwriting otherwise.
    ''' </summary>
    Private Sub UtiwakeTextFile(filename As String, append As Boolean, txt As String)

        Dim sw As New IO.StreamWriter(filename, append, System.Text.Encoding.GetEncoding("shift_jis"))
        sw.Write(txt)
        sw.Close()

    End Sub

    ''' <summary>
    ''' Sums the roof, floor and balcony loads carried by level kaino. For dead load, each member
    ''' type's result is checked against MemberDeadLoad at level kaino + 1 and reported through
    ''' PnnError.
    ''' </summary>
    Private Function CalcPnnKaiA(kaino As Integer, loadindex As Integer) As Integer
        Dim totaldeadweight As Integer = 0
        Dim deadweight As Integer
        Dim colindex As TaoMember = TaoMember.YANE

        deadweight = CalcPnnMemLoad(kaino, colindex, loadindex)

        totaldeadweight += deadweight
        Dim kakuteichi As Integer
        If loadindex = 0 Then
            kakuteichi = MemberDeadLoad(kaino + 1, colindex)

            PnnError("部材別", kaino, colindex, kakuteichi, deadweight)

        End If

        colindex = TaoMember.YUKA
        deadweight = CalcPnnMemLoad(kaino, colindex, loadindex)

        totaldeadweight += deadweight

        If loadindex = 0 Then
            kakuteichi = MemberDeadLoad(kaino + 1, colindex)

            PnnError("部材別", kaino, colindex, kakuteichi, deadweight)

        End If


        colindex = TaoMember.BALC
        deadweight = CalcPnnMemLoad(kaino, colindex, loadindex)

        totaldeadweight += deadweight

        If loadindex = 0 Then

            kakuteichi = MemberDeadLoad(kaino + 1, colindex)
            PnnError("部材別", kaino, colindex, kakuteichi, deadweight)

        End If


        Return totaldeadweight


    End Function
    ''' <summary>
    ''' Returns one member type's load for a level in two passes. The first pass covers line loads
    ''' from LoadMemberData, using YanePolyCalc for roofs and WCalc otherwise. The second pass
    ''' covers area loads from the paired member's polygon data via PolyMenLoad.
    ''' </summary>
    Friend Function CalcPnnMemLoad(kaino As Integer, member As TaoMember, loadindex As Integer) As Integer

        Dim p1kai As Integer = kaino + 1
        ' Member data are stored from FirstKai upward, and level kaino carries members at kaino +
        ' 1. For example, kaino = 2 with FirstKai = 2 gives index 1, while FirstKai = 4 gives -1
        ' and returns 0.
        Dim kaiindex As Integer = p1kai - g_MemberProp(member).FirstKai
        Dim membercalcload As Integer = 0
        Dim deadweight As Integer
        Dim polydeadweight As Integer
        If kaiindex < 0 Then
            Return membercalcload
        End If

        Dim loadmem(,) As TaoLoadMember = LoadMemberData(member)
        Dim unit, memberunit As Integer
        Dim parememb As TaoMember
        Dim polymem(,) As TaoPolyLoad
        Dim i As Integer
        Dim j As Integer

        ' The first entry whose Pos1.X is 0 ends the list, so the loop stops there.
        For i = 0 To loadmem.GetLength(1) - 1
            '中間荷重

            If loadmem(kaiindex, i).Pos1.X = 0 Then
                Exit For
            End If
            If member = TaoMember.YANE Then
                deadweight = YanePolyCalc(kaino, loadindex, i)
            Else

                deadweight = WCalc(kaino, member, loadindex, loadmem(kaiindex, i), i)

            End If
            membercalcload += deadweight

        Next
        parememb = PareMember(member)

        polymem = PolyMemberData(parememb)

        If parememb = TaoMember.YANE3 Then
            parememb = parememb
        End If
        ' An Area of 0 marks the end of the used polygon entries.
        For i = 0 To polymem.GetLength(1) - 1
            '面荷重

            If polymem(kaiindex, i).Area = 0 Then
                Exit For
            End If

            ' Field A selects the unit weight for this load case, and field B, when positive,
            ' selects an additional member-load unit weight.
            unit = UnitWeight(member, polymem(kaiindex, i).A, loadindex)

            memberunit = polymem(kaiindex, i).B
            If memberunit > 0 Then
                j = UnitWeight(TaoMember.MEMLOAD, polymem(kaiindex, i).B, loadindex)
            Else
                j = 0
            End If

            If kaino = 2 Then
                If parememb = TaoMember.YANE3 Then
                    If loadindex = 0 Then
                        If i = 6 Then
                            deadweight = deadweight
                        End If
                    End If
                End If
            End If
            ' The two weights are distributed separately, with the additional one tagged by
            ' memberunit. A zero unit weight contributes nothing.
            If unit > 0 Then

                deadweight = PolyMenLoad(polymem(kaiindex, i), kaino, parememb, i, unit)

            Else
                deadweight = 0
            End If
            If j > 0 Then

                deadweight += PolyMenLoad(polymem(kaiindex, i), kaino, parememb, i, j, memberunit)

            End If

            membercalcload += deadweight
            If loadindex = 0 Then
                ' For dead load, area × (unit + j) is computed only as a check figure; the
                ' returned total uses the distributed weights.
                polydeadweight = CInt(polymem(kaiindex, i).Area * (unit + j))
                If Math.Abs(polydeadweight - deadweight) > 5 Then
                    polydeadweight = polydeadweight
                End If
            End If
        Next

        Return membercalcload


    End Function

    ''' <summary>
    ''' Distributes one roof line load onto the members found by MemberSearch.RectMoyaSearch.
    ''' Returns 0 when the load has no unit weight or no supports.
    ''' </summary>
    Private Function YanePolyCalc(kaino As Integer, loadindex As Integer, memberindex As Integer) As Integer

        Dim em As TaoMember = TaoMember.YANE
        Dim kaiindex As Integer = kaino + 1 - g_MemberProp(em).FirstKai
        Dim mm As TaoLoadMember = LoadMemberData(em, kaiindex, memberindex)
        If kaino = 2 Then
            If memberindex = 6 Then
                kaiindex = kaiindex
            End If
        End If
        Dim p1 As PointF = mm.Pos1, p2 As PointF = mm.Pos2
        Dim linehoukou As Integer = Houkou(p1, p2)
        Dim moyahoukou As Integer
        ' Only the up-right and down-right directions set a search direction; any other direction
        ' leaves moyahoukou at 0.
        Select Case linehoukou
            Case TaoHoukou.HoukouUPRIGHT
                moyahoukou = TaoHouko.AW

            Case TaoHoukou.HoukouDNRight
                moyahoukou = TaoHouko.AN

        End Select
        Dim sm() As SuportMember = MemberSearch.RectMoyaSearch(p1, p2, kaino + 1, moyahoukou)
        Dim unit, memberunit As Integer

        unit = UnitWeight(em, mm.A, loadindex)
        memberunit = mm.B
        If unit = 0 AndAlso memberunit = 0 Then
            Return 0
        End If
        Dim m As Integer = UnitWeight(TaoMember.MEMLOAD, memberunit, loadindex)

        Dim xq As Xyq
        xq.kaino = kaino
        xq.member = em
        xq.memberindex = memberindex
        xq.unit = unit
        xq.saikiNo = 0
        xq.saikilr = 0
        xq.addno = memberunit
        If linehoukou = TaoHoukou.HoukouUPRIGHT Then
            ' The span is the load's extent along its direction, taken from Y for up-right and
            ' from X otherwise.
            xq.h2 = mm.Pos2.Y - mm.Pos1.Y
        Else
            xq.h2 = mm.Pos2.X - mm.Pos1.X
        End If
        xq.h1 = xq.h2

        ' For a down-right load, the two Y values are swapped so that p1 to p2 runs along the
        ' rectangle's other diagonal, giving one orientation for what follows.
        If linehoukou = TaoHoukou.HoukouUPRIGHT Then
            linehoukou = 2
        Else
            linehoukou = 1
            p1 = New PointF(mm.Pos1.X, mm.Pos2.Y)
            p2 = New PointF(mm.Pos2.X, mm.Pos1.Y)

        End If

        Dim sup() As Support = SuportMemSuports(sm)
        If sup.Length = 0 Then
            Return 0
        End If

        ' The rectangle is collapsed onto a line through the first support: both points take its Y
        ' in case 2 and its X otherwise.
        Select Case linehoukou

            Case 2

                p1.Y = sup(0).pos.Y
                p2.Y = p1.Y

            Case Else

                p1.X = sup(0).pos.X
                p2.X = p1.X

        End Select
        Dim valsup() As Support = SupportValide(sup, p1, p2, kaino, False)

        Dim deadwei As Integer = WCalc(xq, valsup, p1, p2)

        ' The additional member-load weight is distributed over the same valid supports with
        ' xq.unit replaced.
        If memberunit > 0 Then
            Dim mem As Integer = UnitWeight(TaoMember.MEMLOAD, memberunit, loadindex)
            xq.unit = mem
            deadwei += WCalc(xq, valsup, p1, p2)

        End If
        If loadindex = 0 Then
            Dim polydead As Integer = CInt(mm.Area * (unit + m))

            If Math.Abs(polydead - deadwei) > 5 Then
                polydead = polydead
            End If

        End If


        Return deadwei

    End Function

    ''' <summary>
    ''' Computes a non-roof line load: its unit weight from A, plus the additional weight from B
    ''' through a second MenWCalc call tagged with memberunit. Returns 0 when neither applies.
    ''' </summary>
    Private Function WCalc(kaino As Integer, member As TaoMember, loadindex As Integer, mem As TaoLoadMember, memberindex As Integer) As Integer

        If loadindex = 0 Then
            If member = TaoMember.YANE Then
                If kaino = 2 Then
                    If memberindex = 1 OrElse memberindex = 3 Then
                        memberindex = memberindex
                    End If
                End If
            ElseIf member = TaoMember.YUKA Then
                If kaino = 2 Then
                    If memberindex = 8 Then
                        memberindex = memberindex
                    End If

                End If
            End If
        End If


        Dim unit As Integer = UnitWeight(member, mem.A, loadindex)

        Dim memberunit As Integer = mem.B

        If unit = 0 AndAlso memberunit = 0 Then
            Return 0
        End If
        Dim m As Integer = UnitWeight(TaoMember.MEMLOAD, memberunit, loadindex)

        Dim calcload As Integer = MenWCalc(mem, kaino, member, memberindex, unit)

        If m > 0 Then
            calcload += MenWCalc(mem, kaino, TaoMember.MEMLOAD, memberindex, m, memberunit)
        End If
        If loadindex = 0 Then
            '部材荷重の面荷重重量で荷重計算
            Dim kakiwei As Integer = CInt(mem.Area * (unit + m))
            If Math.Abs(kakiwei - calcload) > 5 Then
                kakiwei = kakiwei
            End If

        End If


        Return calcload

    End Function
    Private Sub MenCalcErr(kaino As Integer, member As TaoMember, memberindex As Integer, deadwei As Integer, calcwei As Integer)
        Dim strerr As String = kaino.ToString & " F 固定荷重 = " & deadwei.ToString

        Dim errstr As String = LeftAdjust(strerr, 25)

        strerr = "算定値 = " & calcwei
        errstr &= LeftAdjust(strerr, 18)

        errstr &= member.ToString & " / Index = " & memberindex & " "
        Dim gosa As Integer = deadwei - calcwei
        errstr &= "差 = " & gosa.ToString

        calcpnnerror &= errstr & vbCrLf

    End Sub
    ''' <summary>
    ''' Builds an Xyq template for one rectangular line load, finds the supporting members at level
    ''' kaino, and distributes the load over the supports taken at kaino + 1. Returns 0 when no
    ''' supporting member is found.
    ''' </summary>
    Private Function MenWCalc(mem As TaoLoadMember, kaino As Integer, member As TaoMember, memberindex As Integer, unit As Integer, Optional addno As Integer = 0) As Integer

        Dim p1 As PointF = mem.Pos1, p2 As PointF = mem.Pos2
        Dim linehoukou As Integer = Houkou(p1, p2)

        Dim xq As Xyq

        xq.kaino = kaino
        xq.member = member
        xq.memberindex = memberindex
        xq.unit = unit
        xq.saikiNo = 0
        xq.saikilr = 0
        xq.addno = addno

        If linehoukou = TaoHoukou.HoukouUPRIGHT Then
            xq.h2 = mem.Pos2.Y - mem.Pos1.Y
        Else
            xq.h2 = mem.Pos2.X - mem.Pos1.X
        End If
        xq.h1 = xq.h2

        If linehoukou = TaoHoukou.HoukouUPRIGHT Then
            linehoukou = 2
        Else
            linehoukou = 1
            p1 = New PointF(mem.Pos1.X, mem.Pos2.Y)
            p2 = New PointF(mem.Pos2.X, mem.Pos1.Y)

        End If


        ' The direction code from the normalisation above (2 for up-right, 1 otherwise) selects
        ' which supports are searched.
        Dim smi() As Integer = RectSuportMember(p1, p2, kaino, linehoukou)

        Dim smemberl As Integer = smi.Length
        Dim calcload As Integer
        Dim sup() As Support
        If smemberl = 0 Then

            Dim strerr As String = "支持材が見つかりませんでした"

            smi = RectSuportMember(p1, p2, kaino + 1, linehoukou)

            Return 0
        End If
        sup = GerdSupport(smi, kaino + 1)

        Select Case linehoukou

            Case 2

                p1.Y = sup(0).pos.Y
                p2.Y = p1.Y

            Case Else

                p1.X = sup(0).pos.X
                p2.X = p1.X

        End Select
        If kaino = 2 Then
            If member = TaoMember.YUKA Then
                If memberindex = 8 Then
                    kaino = kaino
                End If
            End If
        End If
        Dim valsup() As Support = SupportValide(sup, p1, p2, kaino, False)
        calcload = WCalc(xq, valsup, p1, p2)

        Return calcload


    End Function
    ''' <summary>
    ''' Roof variant of MenWCalc that finds supports through MoyaSuportMember and MoyaSupport, then
    ''' collapses the line and distributes the load the same way.
    ''' </summary>
    Private Function RectYaneCalc(p1 As PointF, p2 As PointF,
                        moyakaiindex As Integer, moyahoukou As Integer, kaino As Integer, xq As Xyq) As Integer

        Dim sm() As Integer = MoyaSuportMember(p1, p2, moyakaiindex, moyahoukou)

        Dim sup() As Support = MoyaSupport(sm, kaino + 1)

        Select Case moyahoukou

            Case 2

                p1.Y = sup(0).pos.Y
                p2.Y = p1.Y

            Case Else

                p1.X = sup(0).pos.X
                p2.X = p1.X

        End Select
        Dim valsup() As Support = SupportValide(sup, p1, p2, kaino, False)
        Dim calcload As Integer = WCalc(xq, valsup, p1, p2)

        Return calcload

    End Function
    ''' <summary>
    ''' Merges the supports of each listed member into one array. The first member's supports are
    ''' taken in their order, and later supports are appended only when no kept support lies at the
    ''' same position (distance 0). An empty list returns an empty array.
    ''' </summary>
    Private Function MoyaSupport(moyalist() As Integer, moyakaino As Integer) As Support()

        Dim allsup(-1) As Support
        Dim m As Integer = 0
        Dim p1kai As Integer = g_MemberProp(TaoMember.MOYA).FirstKai
        Dim sup() As Support

        For i = 0 To moyalist.Length - 1

            sup = MemberSupport(moyakaino, g_moya(moyakaino - p1kai, moyalist(i)), TaoMember.MOYA)

            If m = 0 Then
                allsup = sup
                m = allsup.Length
            Else
                Dim p As PointF
                Dim dk As Integer
                For k = 0 To sup.Length - 1

                    p = sup(k).pos
                    dk = 0

                    For d = 0 To m - 1

                        If PointPointLength(p, allsup(d).pos) = 0 Then
                            dk = 1
                            Exit For
                        End If
                    Next
                    If dk = 0 Then
                        ReDim Preserve allsup(m)
                        allsup(m) = sup(k)
                        m += 1
                    End If


                Next


            End If

        Next

        Return allsup

    End Function

    ''' <summary>
    ''' Collects the indexes of members in the requested direction that the line p1–p2 clips. A
    ''' member is accepted only if its start point coincides with the end of the previously accepted
    ''' member, so the result is one continuous chain. The scan ends at the first entry whose Pos1.X
    ''' is 0.
    ''' </summary>
    Private Function MoyaSuportMember(p1 As PointF, p2 As PointF, moyakaiindex As Integer, moyahoukou As Integer) As Integer()

        Dim allsm(-1) As Integer
        Dim pindex As Integer = 0
        Dim mp1, mp2 As PointF
        Dim crnp1 As PointF
        Dim crnp2 As PointF

        Dim nextp1 As PointF

        Dim i As Integer

        For i = 0 To g_moya.GetLength(1) - 1
            mp1 = g_moya(moyakaiindex, i).Pos1
            If mp1.X = 0 Then
                Exit For
            End If
            mp2 = g_moya(moyakaiindex, i).Pos2
            Dim linehoukou As Integer = LoadMemberHoukou(g_moya(moyakaiindex, i))
            Dim clip As Boolean

            If linehoukou = moyahoukou Then
                clip = LineCliping(p1, p2, mp1, mp2, crnp1, crnp2)
                If clip = True Then
                    If pindex > 0 Then
                        If PointPointLength(nextp1, mp1) > 0 Then
                            clip = False
                        End If
                    End If
                    If clip = True Then
                        ReDim Preserve allsm(pindex)
                        allsm(pindex) = i

                        pindex += 1
                        nextp1 = mp2
                    End If
                End If
            End If
        Next

        Return allsm

    End Function

    ''' <summary>
    ''' Distributes a load along an ordered support list and sums the QabW results. It indexes
    ''' sprt(0), sprt(1) and the last two supports, so at least two supports are needed. End pieces
    ''' use the copy q, while interior spans use the original xq.
    ''' </summary>
    Private Function WCalc(xq As Xyq, sprt() As Support, p1 As PointF, p2 As PointF) As Integer

        Dim allwei As Integer = 0
        Dim q As Xyq
        q = xq

        Dim suplen As Single

        Dim suplen_len As Integer
        Dim rp1 As Integer = 0

        Dim crp1 As TaoLINEPOINT = LineAndPoint(sprt(0).pos, sprt(1).pos, p1)
        ' When the first support has 100 in arr(0) and the LineAndPoint code is 2..5, the first
        ' span is handled here. a is the distance from the support to p1, b from p1 to the next
        ' support, and c the remainder; for example, a span of 3000 with a = 500 and b = 2500
        ' gives c = 0. rp1 = 1 then skips that span in the loop.
        If sprt(0).arr IsNot Nothing AndAlso CInt(sprt(0).arr(0)) = 100 Then
            crp1 = LineAndPoint(sprt(0).pos, sprt(1).pos, p1)
            If crp1 >= 2 AndAlso crp1 < 6 Then
                '3 /2ともようぶざいないふよう　とちょくはしにせってい
                suplen = PointPointLength(sprt(0).pos, sprt(1).pos)
                q.span = -suplen
                q.a = PointPointLength(sprt(0).pos, p1)
                q.b = PointPointLength(p1, sprt(1).pos)
                q.c = suplen - (q.a + q.b)

                XyQSuportSetJ(q, sprt(1))

                allwei += QabW(q, 1)
                rp1 = 1
            End If
        Else
            ' Otherwise a code of 1 means the load starts outside the first support, and the
            ' overhang from the support to p1 is sent as a single b piece.
            If crp1 = 1 Then
                'startpoint
                suplen = PointPointLength(sprt(0).pos, p1)
                q.span = -suplen
                q.h1 = 0
                q.a = 0
                q.b = suplen
                q.c = 0
                XyQSuportSetI(q, sprt(0))

                allwei += QabW(q, 2)

            End If


        End If
        suplen_len = sprt.Length - 1
        Dim crp2 As TaoLINEPOINT = LineAndPoint(sprt(suplen_len - 1).pos, sprt(suplen_len).pos, p2)
        If sprt(suplen_len).arr IsNot Nothing AndAlso CInt(sprt(suplen_len).arr(0)) = 100 Then

            crp2 = LineAndPoint(sprt(suplen_len - 1).pos, sprt(suplen_len).pos, p2)
            ' Mirror of the start case for the last span. Decrementing suplen_len keeps the loop
            ' from sending that span a second time.
            If crp2 > 2 AndAlso crp2 <= 6 Then
                suplen = PointPointLength(sprt(suplen_len - 1).pos, sprt(suplen_len).pos)
                q.span = -suplen
                q.a = PointPointLength(sprt(suplen_len).pos, p2)
                q.b = PointPointLength(p2, sprt(suplen_len - 1).pos)
                q.c = suplen - (q.a + q.b)
                q.h1 = 0

                XyQSuportSetI(q, sprt(suplen_len - 1))
                allwei += QabW(q, 2)
                suplen_len -= 1
            End If
        Else
            ' A code of 7 means the load runs past the last support, and that overhang is sent as
            ' its own piece.
            If crp2 = 7 Then
                'endpoint
                suplen = PointPointLength(sprt(suplen_len).pos, p2)
                q.span = -suplen
                q.h1 = 0
                q.a = 0
                q.b = suplen
                q.c = 0
                XyQSuportSetI(q, sprt(suplen_len))

                allwei += QabW(q, 2)

            End If

        End If
        ' Interior spans: with four supports and no special ends, n runs 0..2 over spans 0–1, 1–2
        ' and 2–3. Spans of zero length are skipped.
        For n = rp1 To suplen_len - 1
            '支持材リストからXQの作成

            suplen = PointPointLength(sprt(n).pos, sprt(n + 1).pos)
            If suplen > 0 Then

                xq.span = suplen
                xq.b = suplen

                XyQSuportSet(xq, sprt(n), sprt(n + 1))

                allwei += QabW(xq)

            Else
                suplen = suplen
            End If

        Next

        Return allwei

    End Function
    ''' <summary>
    ''' Distributes one polygon area load, using PolyCalc3 for polygon types 2 and 3 (triangles) and
    ''' PolyCalc otherwise. Area × unit is computed only as a check figure, and the distributed
    ''' value is returned.
    ''' </summary>
    Private Function PolyMenLoad(pmem As TaoPolyLoad, kaino As Integer, member As TaoMember, memberindex As Integer, unit As Integer, Optional addno As Integer = 0) As Integer

        Dim xq As Xyq
        Dim deadwei As Integer = 0

        xq.kaino = kaino
        xq.member = member
        xq.memberindex = memberindex
        xq.unit = unit
        xq.saikiNo = 0
        xq.saikilr = 0
        xq.addno = addno
        Dim calwei As Integer

        Dim kakishiteiwei As Integer = CInt(pmem.Area * unit)

        Dim ps() As PointF = pmem.pos

        Dim potype As TaoPolyType = PolyType(ps)

        Select Case potype

            Case 2, 3
                '三角形
                calwei = PolyCalc3(ps, unit, xq)
                deadwei += calwei

            Case Else
                calwei = PolyCalc(ps, xq, kaino + 1)

                deadwei += calwei

        End Select
        If Math.Abs(kakishiteiwei - calwei) > 5 Then
            kakishiteiwei = kakishiteiwei
        End If
        Return deadwei
    End Function


    ''' <summary>
    ''' Splits a triangular load into three vertex records sent through QabW with mode 5. Only roof
    ''' members look up a TUKA member at each vertex. The value returned is the whole weight, unit ×
    ''' |area|; for example, unit 60 on area 2.5 gives 150.
    ''' </summary>
    Private Function PolyCalc3(po() As PointF, unit As Integer, q As Xyq) As Integer
        '三角形
        Dim p() As PointF = po
        Dim cp As PointF

        Dim ar As Single = PolyArea(p, cp.X, cp.Y)
        ' The sign of the polygon area is removed so that the weight is positive whichever way the
        ' vertices run.
        If ar < 0 Then
            ar = -ar
        End If
        Dim w As Integer = CInt(unit * ar)
        Dim dw As Integer = w \ 3
        Dim sp As New Support

        Dim kaino As Integer = q.kaino
        Dim sm As TaoMember
        Select Case q.member
            Case TaoMember.YANE, TaoMember.YANE3

                sm = TaoMember.TUKA

            Case TaoMember.BALC, TaoMember.BALC3

            Case TaoMember.YUKA

            Case TaoMember.YUKA3

        End Select
        q.jsupmember = TaoMember.NONMEM
        q.jsupindex = -1
        q.jsupx = 0
        q.jsupy = 0
        ' h1 carries the triangle's area into each of the three vertex records.
        q.h1 = ar

        sp.pos = po(0)
        sp.index = SearchColmTypeMember(kaino + 1, sm, po(0), True)
        q.member = sm
        q.memberindex = sp.index
        q.isupmember = sm
        q.isupindex = sp.index
        q.isupx = po(0).X
        q.isupy = po(0).Y
        QabW(q, 5)

        sp.pos = po(1)
        sp.index = SearchColmTypeMember(kaino + 1, sm, po(1), True)
        q.memberindex = sp.index
        q.isupindex = sp.index
        q.isupx = po(1).X
        q.isupy = po(1).Y

        QabW(q, 5)

        sp.pos = po(2)
        sp.index = SearchColmTypeMember(kaino + 1, sm, po(2), True)
        q.memberindex = sp.index
        q.isupindex = sp.index
        q.isupx = po(2).X
        q.isupy = po(2).Y

        QabW(q, 5)

        Return w

    End Function

    ''' <summary>
    ''' Distributes a general polygon load onto its supporting members. The result is the
    ''' PolyCantyCalc part plus LCalc over the range rp1..rp2, or 0 when no supporting member
    ''' exists.
    ''' </summary>
    Private Function PolyCalc(poly As PointF(), xq As Xyq, memberkai As Integer) As Integer

        Dim calcload As Integer

        Dim em As SuportMember() = PolyLoadSuportMember(memberkai, xq.member, xq.memberindex)

        Dim emlen As Integer = em.Length

        If emlen = 0 Then

            Return 0

        End If
        If xq.member = TaoMember.YANE3 OrElse
                xq.member = TaoMember.YANE Then
            '28.7.24
            'yane ue hari moya clip

            If emlen = 2 Then

                If em(0).member = TaoMember.HARI Then

                    'hari moya clip
                    If em(1).member = TaoMember.MOYA Then
                        em(0).member = TaoMember.NONMEM
                        em = SuportClipMemberClean(em)
                    End If

                ElseIf em(0).member = TaoMember.MOYA Then
                    If em(1).member = TaoMember.HARI Then
                        em(1).member = TaoMember.NONMEM
                        em = SuportClipMemberClean(em)

                    End If

                End If

            End If

            If em.Length > 1 Then
                PolyInMemberDel(poly, em)

            End If

        End If
        Dim sup() As Support = SuportMemSuports(em)

        ' The first and last supports define the line that PolyLinePos and HoukouChange adjust
        ' before SupportValide filters the supports against it.
        Dim polyp1 As PointF = sup(0).pos
        Dim polyp2 As PointF = sup(sup.Length - 1).pos

        PolyLinePos(poly, polyp1, polyp2)
        HoukouChange(polyp1, polyp2, True)

        Dim valsup() As Support = SupportValide(sup, polyp1, polyp2, memberkai, False)

        Dim rp1, rp2 As Single
        Dim cellen As Integer = PolyCantyCalc(poly, valsup, xq, rp1, rp2)
        Dim polylen As Single = rp2 - rp1
        ' PolyCantyCalc returns the range bounds rp1 and rp2. These are stored in h1 and h2, and
        ' their difference is the length passed to LCalc.
        xq.h1 = rp1
        xq.h2 = rp2

        calcload = cellen + LCalc(xq, valsup, polyp1, polyp2, polylen)
        Return calcload

    End Function

    ''' <summary>
    ''' Builds one support array from several supporting members by passing the array under
    ''' construction to the four-argument SuportMemSuports for each member in turn.
    ''' </summary>
    Private Function SuportMemSuports(sup() As SuportMember) As Support()

        Dim allsup(-1) As Support
        Dim suplen As Integer = sup.Length

        Dim member As TaoMember

        Dim suindex As Integer
        Dim loadmem As TaoLoadMember
        Dim memkai As Integer

        For i = 0 To suplen - 1

            member = sup(i).member
            suindex = sup(i).index
            loadmem = sup(i).linemember
            ' Converts the stored level index back to a level number; for example, index 1 with
            ' FirstKai 2 gives level 3.
            memkai = sup(i).kaiindex + g_MemberProp(member).FirstKai

            Dim sn As Integer = SuportMemSuports(loadmem, memkai, member, allsup)
        Next
        Return allsup

    End Function
End Class
