' Builds the working roof lines of a roof outline and then decides where each line stops.
' StepRunStart reads the roof type, which is computed lazily through SlopeCountYaneType, and then
' calls three steps in a fixed order. MakeSumigi fills m_kariline with hip or ridge lines,
' MakeToriger adds toriger lines from edges numbered above m_outpointn(0) and looks up the lines
' already added, and KarilineMinposCalc gives each line its minpos. All steps share m_kariline,
' m_koubai (indexed by eave number) and m_outpoly. RemainCalc later moves the remaining lines into
' m_yaneline, and the accessors below expose the three line lists and the face data as lines or
' strings.
Imports DORLENEX.dorlenex
Imports zenteNix
Imports zenteNix.taovalue
Imports zenteNix.taogrfx


Partial Public Class Clsyanemen
    Implements IDisposable
    Private m_kaiindex As Integer
    Private m_kaiyaneoutline As ArrayList
    Private m_outline As ArrayList
    Private m_outpointn() As Integer 'アウトラインの各ポイントNo
    Private m_nakanuke As Integer '中抜け部分数
    ''' <summary>
    ''' Outline polygon used by PolyInside and Corner. Its length also fixes how many outline edges
    ''' OutLineExtent walks and where TorigerOverLap starts scanning m_kariline.
    ''' </summary>
    Private m_outpoly() As PointF
    Private m_outmin As PointF, m_outmax As PointF '面のPointF最大最小
    Private m_naka As ArrayList
    Private m_toriger As Integer
    ''' <summary>
    ''' One value per eave number. A value of 0 sends MakeSumigi down its special branches, and
    ''' MakeToriger skips any edge whose value is 0 or less.
    ''' </summary>
    Private m_koubai() As Single '外部及び寄棟コース及び高さ延長　傾斜＆方向
    Private m_devideline() As Yoseline
    ''' <summary>
    ''' Working line list. Lines are appended by MakeSumigi and MakeToriger, merged by
    ''' TorigerOverLap, given a minpos by KarilineMinposCalc and emptied by RemainCalc.
    ''' </summary>
    Private m_kariline As Generic.List(Of Yoseline)
    Private m_yaneline As Generic.List(Of Yoseline) 'VIEW作成用
    Private m_yanetype As YaneType
    Private m_yanemen() As Yanemen '面の構成
    Friend m_kijyunlevel As Single '屋根面基準高(一番低い位置を表す)
    Private m_level1 As Single '面の下の高さ外部defalut
    Private m_level2 As Single '面の上の高さ内部
    Private m_thick As Single
    Private disposedValue As Boolean
    Private m_pa As Single
    Private m_pb As Single
    Private m_pc As Single
    Private m_pd As Single
    Private m_p1 As PointF
    Private m_p2 As PointF
    Private m_p3 As PointF
    Private m_z1 As Single
    Private m_z2 As Single
    Private m_z3 As Single
    Public Event Completed As CompletedEventHandler
    Public Event MuneMakeError As MuneMakeErrorEventHandler
#Region "プロパティー-----------------------------------------------------"
    Friend Property Level1 As Single
        Get
            Return m_level1
        End Get
        Set(value As Single)
            m_level1 = value
        End Set
    End Property
    Friend Property Level2 As Single
        Get
            Return m_level2
        End Get
        Set(value As Single)
            m_level2 = value
        End Set
    End Property
    ''' <summary>
    ''' Calls Slope2YaneType only while the cached type is still 不明, so later reads are cheap. If
    ''' that call leaves the type at 不明, every read calls it again.
    ''' </summary>
    Friend ReadOnly Property SlopeCountYaneType As YaneType
        Get
            If m_yanetype = YaneType.不明 Then Slope2YaneType()
            Return m_yanetype
        End Get
    End Property
#End Region
    ''' <summary>
    ''' 切り妻 has an empty Case, so it falls through and runs all three steps like 寄棟 and 不明. Only 片流れ
    ''' and フラット skip them. The order matters because MakeToriger finds the MakeSumigi lines through
    ''' KariLineIndex, and the minpos pass needs the complete list.
    ''' </summary>
    Friend Sub StepRunStart()
        Select Case SlopeCountYaneType
            Case YaneType.切り妻
            Case YaneType.片流れ, YaneType.フラット
                Exit Sub
        End Select
        MakeSumigi()
        MakeToriger()
        KarilineMinposCalc()
    End Sub
    ''' <summary>
    ''' 切り妻 adds exactly one line from KiritumaMune. 寄棟 tries every eave index and keeps only the
    ''' attempts whose overload returns a positive step. Other types add nothing.
    ''' </summary>
    Private Sub MakeSumigi()
        Dim kline As Yoseline
        Dim stepno As Integer
        Dim ytype As YaneType = m_yanetype
        If ytype = YaneType.不明 Then ytype = SlopeCountYaneType
        Select Case ytype
            Case YaneType.片流れ, YaneType.フラット

            Case YaneType.切り妻
                kline = KiritumaMune()
                m_kariline.Add(kline)
            Case YaneType.寄棟
                For i = 0 To m_koubai.Length - 1
                    stepno = MakeSumigi(i, kline)
                    If stepno > 0 Then m_kariline.Add(kline)
                Next
        End Select
    End Sub
    ''' <summary>
    ''' Decides from the slope of eave index and of its back and next neighbours. If ang is 0, a
    ''' line is accepted only when agu is nonzero, OppoNoki and NokiNo2Kariline succeed and ani is
    ''' positive. If ang is nonzero and agu is 0, only ani of 0 reaches KosiyaneMune. If both are
    ''' nonzero, a divide line is built from the three eave positions and then extended. Example:
    ''' ang 0, agu 0.5, ani 0 returns 0 even after NokiNo2Kariline has filled yose.
    ''' </summary>
    Private Function MakeSumigi(ByVal index As Integer, ByRef yose As Yoseline) As Integer
        Dim ang As Single = m_koubai(index)
        Dim backindex As Integer = BackPointIndex(index)
        Dim agu As Single = m_koubai(backindex)
        Dim nextindex As Integer = NextPointIndex(index)
        Dim ani As Single = m_koubai(nextindex)
        Dim ko As Boolean = False
        ' ko is True for eave numbers beyond m_outpointn(0). It only controls which neighbour
        ' becomes leftno.
        If index > m_outpointn(0) Then ko = True
        If ang = 0 Then
            If agu = 0 Then Return 0
            If OppoNoki(nextindex, backindex) = False Then Return 0
            If NokiNo2Kariline(backindex, nextindex, yose) = 0 Then Return 0
            If ani > 0 Then
                Return 1
            Else
                Return 0
            End If
        Else
            If agu = 0 Then
                If ani = 0 Then
                    '       お向かい合った隅が水平の場合１００フラットとは限らないねー
                    '       中抜け構成が更に複雑になるぞー
                    If KosiyaneMune(index, backindex, nextindex, ang, agu, yose) = 1 Then
                        Return 1
                    Else
                        Return 0
                    End If
                Else
                    '       お向かい合った隅が水平でない場合
                    Return 0
                End If
            Else
                Dim p0 As PointF = NokiIndexPos(index)
                Dim p1 As PointF = NokiIndexPos(nextindex)
                Dim p2 As PointF = NokiIndexPos(backindex)
                yose = New Yoseline
                Dim stepno As Integer = MakeDevideLine(p0, p1, p2, ang, agu, yose, ko)
                If stepno > 0 Then
                    LineEndPosExtent(yose)
                    ' Example with index 5 and backindex 4: when ko is set the result is leftno 5,
                    ' rightno 4; otherwise it is leftno 4, rightno 5. Code that matches lines by
                    ' leftno and rightno depends on this order.
                    If ko Then
                        yose.leftno = index
                        yose.rightno = backindex
                    Else
                        yose.leftno = backindex
                        yose.rightno = index
                    End If
                    Return 1
                Else
                    Return 0
                End If
            End If
        End If
    End Function
    ''' <summary>
    ''' Collects the points where the line crosses each outline edge, keeping only results 2 to 6
    ''' from LineCrossPoint that LineAndPoint also rates above 2. The points are then sorted by
    ''' distance from the original p1. When PolyInside returns 0 for p1, both ends become the two
    ''' nearest crossings; otherwise only p2 moves to the nearest. The first case needs at least two
    ''' crossings and the second at least one, or the array index fails.
    ''' </summary>
    Private Sub OutLineExtent(ByRef yose As Yoseline)
        Dim p1 As PointF = yose.p1, p2 As PointF = yose.p2
        Dim npoly As Integer = m_outpoly.Length - 2
        Dim pa1, pa2, pa As PointF
        Dim ret As taoLINEPOINT
        Dim lal As New ArrayList
        ' One edge per consecutive pair of outline points, so index Length-1 is never used as a
        ' start.
        For i = 0 To npoly
            NokiPos(i, pa1, pa2)
            ret = LineCrossPoint(pa1, pa2, p1, p2, pa, 4)
            If ret >= 2 AndAlso ret <= 6 Then
                ret = LineAndPoint(p1, p2, pa)
                If ret > 2 Then lal.Add(pa)
            End If
        Next
        'OutLine上p1に一番近い二点を選ぶ
        Dim parr() As PointF = ArrayList2PointF(lal, 0)
        PointFSort(parr, p1)
        Dim polystep As Integer = PolyInside(m_outpoly, yose.p1)
        If polystep = 0 Then
            yose.p1 = parr(0) : yose.p2 = parr(1)
        Else
            yose.p2 = parr(0)
        End If
    End Sub
    ''' <summary>
    ''' Resets m_toriger and then visits only eave numbers above m_outpointn(0) that have a positive
    ''' slope, adding up how many lines each produced. The overlap merge runs only when at least one
    ''' toriger line was added.
    ''' </summary>
    Friend Sub MakeToriger()
        '外周に沿っていて全外壁線を延長して
        'leftno及びrightnoが隣り合っていない
        Dim i, ng As Integer
        Dim angle As Single
        Dim begini As Integer = m_outpointn(0) + 1
        m_toriger = 0
        For i = begini To m_koubai.Length - 1
            angle = m_koubai(i)
            If angle <= 0 Then Continue For
            ng = MakeToriger(i)
            If ng > 0 Then m_toriger += ng
        Next
        If m_toriger > 0 Then TorigerOverLap()
    End Sub
    ''' <summary>
    ''' Does nothing unless there are at least two nakanuke parts, and it only compares lines at or
    ''' above index m_outpoly.Length. Overlapping pairs are joined through DivideExtentLine. A pair
    ''' for which LineCrossPoint returns -3 and kline2.p1 rates 7 on kline1 is joined by moving
    ''' kline1.p2 to kline2.p1.
    ''' </summary>
    Private Sub TorigerOverLap()
        If m_nakanuke < 2 Then Exit Sub
        Dim p1 As Integer = m_outpoly.Length
        Dim kline1, kline2 As Yoseline
        Dim cross As PointF
        Dim stepno As taoLINEPOINT, ret As Integer, l1, l2 As taoLine
        For i = m_kariline.Count - 1 To p1 Step -1
            kline1 = m_kariline(i)
            l1.pos1 = m_kariline(i).p1 : l1.pos2 = m_kariline(i).p2
            For j = i - 1 To p1 Step -1
                kline2 = m_kariline(j)
                l2.pos1 = m_kariline(j).p1 : l2.pos2 = m_kariline(j).p2
                ret = LineOverLap(kline1.p1, kline1.p2, kline2.p1, kline2.p2)
                ' Remove deletes the first list entry equal by value to kline2, which sits below
                ' i. The joined line therefore shifts down to i-1 and is compared again on the
                ' next outer pass.
                If LineOverLapTrue(kline1.p1, kline1.p2, kline2.p1, kline2.p2) Then
                    If LineOverLapTrue(ret) Then
                        DivideExtentLine(l1, l2, ret, 1)
                        ' After DivideExtentLine, a zero X in l2.pos1 is what allows the merge.
                        ' Otherwise both lines stay as they were.
                        If l2.pos1.X = 0 Then
                            kline1.p1 = l1.pos1 : kline1.p2 = l1.pos2
                            m_kariline(i) = kline1
                            m_kariline.Remove(kline2)
                            Exit For
                        End If
                    End If
                Else
                    stepno = LineCrossPoint(kline1.p1, kline1.p2, kline2.p1, kline2.p2, cross, 4)
                    If stepno = -3 Then
                        stepno = LineAndPoint(kline1.p1, kline1.p2, kline2.p1)
                        If stepno = 7 Then
                            kline1.p2 = kline2.p1
                            m_kariline(i) = kline1
                            m_kariline.Remove(kline2)
                            Exit For
                        End If
                    End If
                End If
            Next
        Next
    End Sub
    ''' <summary>
    ''' Tries each opposite eave that OppoList returns and counts how many of the pairs produced a
    ''' line.
    ''' </summary>
    Private Function MakeToriger(ByVal index As Integer) As Integer
        Dim listarr As ArrayList = OppoList(index)
        Dim oindex, gouk, stepno As Integer
        gouk = 0
        For i = 0 To listarr.Count - 1
            oindex = listarr(i)
            stepno = MakeToriger(index, oindex)
            If stepno > 0 Then gouk += 1
        Next
        Return gouk
    End Function
    ''' <summary>
    ''' Produces a line only when both slopes are nonzero, NokiNo2Kariline builds it, and no
    ''' existing line already joins the same two eave numbers. It is then clipped by
    ''' TorigerSumiExtent and rejected if either end lies on an eave point or if its direction is
    ''' HoukouPoint. For an opposite eave numbered up to m_outpointn(0), the line is also rejected
    ''' when YoselineHoukouSwap reports a flip against the direction of the naka eave.
    ''' </summary>
    Private Function MakeToriger(ByVal nakaindex As Integer, ByVal outindex As Integer) As Integer
        'outindexがinindexと対面で,同水平で
        If m_koubai(outindex) = 0 OrElse m_koubai(nakaindex) = 0 Then Return 0
        Dim kline As Yoseline, nkp1, nkp2 As PointF
        If NokiNo2Kariline(nakaindex, outindex, kline) = 0 Then Return 0
        NokiPos(nakaindex, nkp1, nkp2)
        Dim kijnhou As Integer = Houkou(nkp1, nkp2)
        'kline各点が「0,7,8,1,4」に無く外周部線の場合下部も作る
        If TorigerSameLR(kline) = -1 Then
            TorigerSumiExtent(kline, nakaindex, outindex)
            Dim nowhoukou As Integer = Houkou(kline.p1, kline.p2)
            If NokiPointIndex(kline.p1) >= 0 Then Return 0
            If NokiPointIndex(kline.p2) >= 0 Then Return 0
            If outindex <= m_outpointn(0) Then
                If nowhoukou <> TaoHoukou.HoukouPoint AndAlso YoselineHoukouSwap(kijnhou, nowhoukou) = False Then
                    m_kariline.Add(kline)
                    Return 1
                End If
            Else
                If nowhoukou <> TaoHoukou.HoukouPoint Then
                    m_kariline.Add(kline)
                    Return 1
                End If
            End If
        End If
        Return 0
    End Function
    ''' <summary>
    ''' Returns the index of the first line whose leftno and rightno are both in the pair, in either
    ''' order, or -1 if there is none. Example: for 3-7, an existing 7-3 or 3-7 at index 2 returns
    ''' 2.
    ''' </summary>
    Private Function TorigerSameLR(ByVal kline As Yoseline) As Integer
        Dim l As Yoseline, listr As ArrayList = New ArrayList
        listr.Add(kline.leftno) : listr.Add(kline.rightno)
        For i = 0 To m_kariline.Count - 1
            l = m_kariline(i)
            If listr.Contains(l.leftno) Then
                If listr.Contains(l.rightno) Then Return i
            End If
        Next
        Return -1
    End Function
    ''' <summary>
    ''' Looks up the lines at both ends of the naka eave and of the opposite eave. All four lookups
    ''' happen before kline is touched, so any failed lookup leaves kline unchanged. The ends are
    ''' first snapped onto the two lines of the opposite eave, which sets baseleng. Crossings with
    ''' the naka eave's own lines then replace an end only when they lie closer than baseleng, and
    ''' swap1 picks which end.
    ''' </summary>
    Private Sub TorigerSumiExtent(ByRef kline As Yoseline, ByVal nakaindex As Integer, ByVal oppindex As Integer)
        Dim nkp1, nkp2 As PointF
        NokiPos(nakaindex, nkp1, nkp2)
        Dim kijnhou As Integer = Houkou(nkp1, nkp2)
        Dim p0 As Integer = KariLineIndex(nkp1) : If p0 < 0 Then Exit Sub
        Dim leftkline As Yoseline = m_kariline(p0)
        Dim p1 As Integer = KariLineIndex(nkp2) : If p1 < 0 Then Exit Sub
        Dim rightkline As Yoseline = m_kariline(p1)

        Dim okp1, okp2 As PointF
        NokiPos(oppindex, okp1, okp2)
        Dim oposhoukou As Integer = Houkou(okp1, okp2)
        Dim p2 As Integer = KariLineIndex(okp1) : If p2 < 0 Then Exit Sub
        Dim oleftkline As Yoseline = m_kariline(p2)
        Dim p3 As Integer = KariLineIndex(okp2) : If p3 < 0 Then Exit Sub
        Dim orightkline As Yoseline = m_kariline(p3)

        Dim swap1 As Boolean = YoselineHoukouSwap(kijnhou, oposhoukou)

        Dim stepno As taoLINEPOINT
        Dim leftpos, rightpos, ppos As PointF

        ' p1 is replaced before the second crossing is computed, so that crossing uses the line
        ' that already has the new p1.
        LineCrossPoint(oleftkline.p1, oleftkline.p2, kline.p1, kline.p2, leftpos, 4)
        kline.p1 = leftpos
        LineCrossPoint(orightkline.p1, orightkline.p2, kline.p1, kline.p2, rightpos, 4)
        kline.p2 = rightpos

        ' Example: leftpos (0,0) and rightpos (10,0) give baseleng 10. A crossing at (2,0) with
        ' swap1 False is 8 from rightpos, and since 8 is below 10, p1 becomes (2,0).
        Dim baseleng As Single = PointPointLength(leftpos, rightpos)
        Dim leng As Single
        Dim neib As Integer = BackPointIndex(oppindex)
        ppos = NokiIndexPos(neib)
        stepno = LineAndPoint(nkp1, nkp2, ppos)
        ' The left-side check is skipped when the position of the back neighbour of the opposite
        ' eave rates 1 against the naka eave line.
        If stepno <> 1 Then
            LineCrossPoint(leftkline.p1, leftkline.p2, kline.p1, kline.p2, ppos, 4)
            If swap1 = False Then
                leng = PointPointLength(ppos, rightpos)
                If SingleCompare(leng, baseleng) = -1 Then kline.p1 = ppos
            Else
                leng = PointPointLength(ppos, leftpos)
                If SingleCompare(leng, baseleng) = -1 Then kline.p2 = ppos
            End If
        End If

        LineCrossPoint(rightkline.p1, rightkline.p2, kline.p1, kline.p2, ppos, 4)
        If swap1 = False Then
            leng = PointPointLength(ppos, leftpos)
            If SingleCompare(leng, baseleng) = -1 Then kline.p2 = ppos
        Else
            leng = PointPointLength(ppos, rightpos)
            If SingleCompare(leng, baseleng) = -1 Then kline.p1 = ppos
        End If
        ' Marks the line so that TorigerTrue, TorigerOverLap and the minpos passes treat it as a
        ' toriger line.
        kline.toriger = True
    End Sub
#Region "最小位置POINTの検測"
    ''' <summary>
    ''' Runs in three stages: it resets minpos through KarilineMinposInit, gives each line that has
    ''' related lines its nearest accepted crossing, and then thins out minpos values with
    ''' KarilineMinposCheck.
    ''' </summary>
    Friend Sub KarilineMinposCalc()
        Dim i As Integer
        '面において各線ライン筋で一番長い最小空間の値を自己線分記録
        Dim kline As Yoseline
        KarilineMinposInit()
        Dim pare As ArrayList
        For i = 0 To m_kariline.Count - 1
            pare = MinPosCalcPare(i)
            'Karilineのｐ１からのminpos求める
            If pare.Count > 0 Then
                KarilineMinposCalc(i, pare)
                kline = m_kariline(i)
                Dim mpos As PointF = kline.minpos
            End If
        Next
        KarilineMinposCheck()
        'minposが0以外を比較しｍ_nakanukeが0以外なら高い位置のminposを合わせる
    End Sub
    ''' <summary>
    ''' The For bound is evaluated once, so the eave numbers appended to pare during the loop are
    ''' not visited by it.
    ''' </summary>
    Private Sub MinPosCalc(ByVal index As Integer)
        Dim kline As Yoseline, np As Integer, pno As Integer
        Dim pare As ArrayList = MinPosCalcPare(index)
        Dim i As Integer
        For n = 0 To pare.Count - 1
            i = pare(n)
            kline = m_kariline(i)
            np = NokiPointIndex(kline.p1)
            If np < 0 Then Continue For
            pno = NextPointIndex(np)
            If pare.Contains(pno) = False Then pare.Add(pno)
            pno = BackExtentPointIndex(np)
            If pno < 0 Then Continue For
            If pare.Contains(pno) = False Then pare.Add(pno)
        Next
    End Sub
    Private Function MinPosCalcPare(ByVal index As Integer) As ArrayList
        Dim kline As Yoseline = m_kariline(index)
        Dim lrlist As New ArrayList
        Dim pare As New ArrayList : Dim step2 As Yoseline
        lrlist.Add(kline.leftno) : lrlist.Add(kline.rightno)
        Dim ng As Integer = Corner(m_outpoly, kline.p1)
        For d As Integer = 0 To m_kariline.Count - 1
            If d = index Then Continue For
            step2 = m_kariline(d)
            If lrlist.Contains(step2.leftno) Then
                If pare.Contains(d) = False Then pare.Add(d)
            End If
            If lrlist.Contains(step2.rightno) Then
                If pare.Contains(d) = False Then pare.Add(d)
            End If
        Next
        '通常外周辺に綱を引いていない対象線分と一度関係があり、2隅部の外周辺上の点にある線分は
        '   関係線を隅延長しておく
        If ng = 2 Then IncornerExtentPare(kline, pare)
        Return pare
    End Function
    ''' <summary>
    ''' The direction code from Houkou selects a neighbouring outline index. Codes other than 7, 4,
    ''' 8 and 3 leave nextindex at -1 and add nothing. That outline point is then mapped to a line
    ''' index, which is added only when found and not already present.
    ''' </summary>
    Private Sub IncornerExtentPare(ByVal yline As Yoseline, ByRef pare As ArrayList)
        Dim ppi As Integer = NokiPointIndex(yline.p1)
        Dim stepno As Integer = Houkou(yline.p1, yline.p2)
        Dim nextindex As Integer = -1
        Dim wrk As Integer
        Select Case stepno
            Case 7
                wrk = BackPointIndex(ppi)
                nextindex = NextExtentNoki(wrk)
            Case 4
                wrk = BackExtentPointIndex(ppi)
                nextindex = wrk
            Case 8
                wrk = BackExtentPointIndex(ppi)
                nextindex = wrk
            Case 3
                wrk = BackPointIndex(ppi)
                nextindex = NextExtentNoki(wrk)
        End Select
        If nextindex < 0 Then Exit Sub
        nextindex = KariLineIndex(m_outpoly(nextindex))
        If nextindex < 0 Then Exit Sub
        If pare.Contains(nextindex) = False Then pare.Add(nextindex)
    End Sub
    ''' <summary>
    ''' Adds the index of every line whose leftno or rightno matches any number in lrlist, skipping
    ''' indices already in pare.
    ''' </summary>
    Private Sub KariLineLRIndex(ByVal lrlist As ArrayList, ByRef pare As ArrayList)
        Dim lrno As Integer
        Dim kline As Yoseline
        For i = 0 To lrlist.Count - 1
            lrno = lrlist(i)
            For j = 0 To m_kariline.Count - 1
                kline = m_kariline(j)
                If kline.leftno = lrno Then If pare.Contains(j) = False Then pare.Add(j)
                If kline.rightno = lrno Then If pare.Contains(j) = False Then pare.Add(j)
            Next
        Next
    End Sub
    ''' <summary>
    ''' Intersects this line with each related line and keeps the accepted crossing that is nearest
    ''' to p1. kle starts at 1000 as a ceiling, so crossings 1000 or more away are never kept. A
    ''' candidate replaces mpos only when SingleCompare(kle, crosslen) returns 1.
    ''' </summary>
    Private Sub KarilineMinposCalc(ByVal index As Integer, ByVal pare As ArrayList)
        Dim kline As Yoseline = m_kariline(index)
        Dim p1 As PointF = kline.p1, p2 As PointF = kline.p2
        Dim cross As PointF
        Dim ppl As Yoseline
        Dim ret As taoLINEPOINT
        Dim crosslen As Single
        Dim stepno As Integer
        Dim br As Boolean
        Dim mpos As PointF = Nothing
        Dim igx As Single = m_koubai(kline.rightno)
        Dim kle As Single = 1000
        Dim paren As Integer
        For i = 0 To pare.Count - 1
            paren = pare(i) '相手線番号
            If paren = index Then Continue For
            ppl = m_kariline(paren)
            br = False
            ret = LineCrossPoint(p1, p2, ppl.p1, ppl.p2, cross, 4)
            ' For a related line that is not a toriger line, the crossing must rate 3 to 6 on that
            ' line. A rating of exactly 2 is accepted only when the whole list holds fewer than 5
            ' lines. For a toriger line, 2 is also accepted.
            If ret >= 2 AndAlso ret <= 6 Then
                ret = LineAndPoint(ppl.p1, ppl.p2, cross)
                If ppl.toriger = False Then
                    If ret > 2 AndAlso ret <= 6 Then
                        br = True
                    ElseIf ret = 2 Then
                        If m_kariline.Count < 5 Then br = True
                    End If
                Else
                    If ret >= 2 AndAlso ret <= 6 Then
                        br = True
                    End If
                End If
            ElseIf ret = 6 Then
                If kline.toriger OrElse ppl.toriger Then br = True
                If kline.leftno > m_outpointn(0) Then
                    br = True
                ElseIf kline.rightno > m_outpointn(0) Then
                    br = True
                End If
            End If
            If br Then
                crosslen = PointPointLength(p1, cross)
                stepno = SingleCompare(kle, crosslen)
                If stepno = 1 Then
                    mpos = cross
                    kle = crosslen
                End If
            End If
        Next
        ' A minpos of (0,0) means none. The rest of the class tests minpos.X > 0, so a crossing
        ' with X of 0 or less also counts as none.
        If kle < 1000 Then kline.minpos = mpos Else kline.minpos = New PointF
        ' Yoseline is a Structure, so kline is a copy and must be written back for the change to
        ' persist. The same holds for every m_kariline update below.
        m_kariline(index) = kline
    End Sub
    ''' <summary>
    ''' The first pass takes non-toriger lines whose p1 is on the outline and that have a minpos. It
    ''' tracks the longest p1-to-minpos distance, and lengths found below the running maximum go
    ''' into kare. Example: lengths 4, 6 and 3 in that order give maxlen 6 and kare {3}, because 4
    ''' was never below the maximum at the time it was read. The second pass runs only when
    ''' m_nakanuke is 0 and clears groups through MinPosClear.
    ''' </summary>
    Private Sub KarilineMinposCheck()
        Dim maxlen As Single = 0
        Dim kline As Yoseline
        Dim minlen As Single, stepno As Integer, nine As Integer
        Dim kare As ArrayList = New ArrayList

        For i = 0 To m_kariline.Count - 1
            kline = m_kariline(i)
            'マイナスに位置する？
            'minpos =なしと隣り合わない？
            'p1と関係ラインは内線？
            If kline.minpos.X > 0 Then
                nine = 1
                If TorigerTrue(kline) Then nine = 0
                If nine = 1 Then
                    If NokiPointIndex(kline.p1) >= 0 Then '外周辺
                        minlen = PointPointLength(kline.p1, kline.minpos)
                        stepno = SingleCompare(maxlen, minlen)
                        If stepno < 0 Then
                            maxlen = minlen
                        ElseIf stepno = 1 Then
                            If Not kare.Contains(minlen) Then kare.Add(minlen)
                        End If
                    End If
                End If
            End If
        Next
        If kare.Count = 0 Then Exit Sub
        Dim karelen As Integer
        kare.Add(maxlen)
        karelen = kare.Count
        If karelen = 1 Then Exit Sub

        For i = 0 To m_kariline.Count - 1
            kline = m_kariline(i)
            If kline.minpos.X > 0 Then
                If karelen > 1 Then
                    If m_nakanuke > 0 Then
                    Else
                        If NokiPointIndex(kline.p1) >= 0 Then '外周辺
                            minlen = PointPointLength(kline.p1, kline.minpos)
                            stepno = SingleCompare(maxlen, minlen)
                            ' A shorter line keeps its minpos unless that point is itself an eave
                            ' point. The other branch, for lengths equal to maxlen or under 0.001,
                            ' clears the point's group.
                            If stepno > 0 AndAlso minlen >= 0.001F Then
                                stepno = NokiPointIndex(kline.minpos)
                                If stepno >= 0 Then
                                    MinPosClear(kline.minpos)
                                End If
                            Else
                                MinPosClear(kline.minpos)
                            End If
                        End If
                    End If
                Else
                    IncornerMaxlen(maxlen)
                End If
            End If
        Next
    End Sub

    ''' <summary>
    ''' For each line with a minpos, finds later lines whose minpos is exactly the same point. If
    ''' there is at least one, every later line outside that group that ends at that point gets the
    ''' point as its minpos and has Swap applied to its endpoints and to its left and right numbers.
    ''' ip is captured first because kline is reused by the inner loops.
    ''' </summary>
    Private Sub MinPosPoint2()
        Dim kline As Yoseline, ip As PointF, pare As ArrayList
        For i = 0 To m_kariline.Count - 2
            kline = m_kariline(i)
            If kline.minpos.X > 0 Then
                pare = New ArrayList
                ip = kline.minpos
                pare.Add(i)
                For j = i + 1 To m_kariline.Count - 1
                    kline = m_kariline(j)
                    If PointPointLength(ip, kline.minpos) = 0 Then pare.Add(j)
                Next
                If pare.Count > 1 Then
                    For j = i + 1 To m_kariline.Count - 1
                        If pare.Contains(j) = False Then
                            kline = m_kariline(j)
                            If PointPointLength(ip, kline.p2) = 0 Then
                                kline.minpos = ip
                                Swap(kline.p1, kline.p2)
                                Swap(kline.leftno, kline.rightno)
                                m_kariline(j) = kline
                            End If
                        End If
                    Next
                End If
            End If
        Next
    End Sub
    ''' <summary>
    ''' Acts only on lines whose p1-to-minpos length equals maxlen. The group is that line plus
    ''' non-toriger lines with the same minpos and TorigerTrue lines that start or end there, all by
    ''' exact zero distance. A group of two or fewer has every minpos cleared, while three or more
    ''' keep theirs.
    ''' </summary>
    Private Sub NakanukeMinPosCheck(ByVal maxlen As Single)
        Dim kline1, kline2 As Yoseline
        Dim len As Single, no As Integer
        Dim henino As ArrayList
        For i = 0 To m_kariline.Count - 1
            kline1 = m_kariline(i)
            If kline1.minpos.X > 0 Then
                len = PointPointLength(kline1.p1, kline1.minpos)
                If SingleCompare(maxlen, len) = 0 Then
                    henino = New ArrayList
                    henino.Add(i)
                    For j = 0 To m_kariline.Count - 1
                        If i = j Then Continue For
                        kline2 = m_kariline(j)
                        len = PointPointLength(kline2.minpos, kline1.minpos)
                        If len = 0 AndAlso kline2.toriger = False Then
                            henino.Add(j)
                        ElseIf TorigerTrue(kline2) Then
                            len = PointPointLength(kline2.p2, kline1.minpos)
                            If len = 0 Then
                                henino.Add(j)
                            Else
                                len = PointPointLength(kline2.p1, kline1.minpos)
                                If len = 0 Then henino.Add(j)
                            End If
                        End If
                    Next
                    If henino.Count <= 2 Then
                        For k As Integer = 0 To henino.Count - 1
                            no = henino(k)
                            kline2 = m_kariline(no)
                            kline2.minpos = New PointF
                            m_kariline(no) = kline2
                        Next
                    End If
                End If
            End If
        Next
    End Sub
    ''' <summary>
    ''' Always returns False when there are no nakanuke parts. Otherwise it returns True for a
    ''' flagged toriger line, or for a line whose p1 is not an eave point and whose leftno or
    ''' rightno is above m_outpointn(0).
    ''' </summary>
    Private Function TorigerTrue(ByVal kline1 As Yoseline) As Boolean
        If m_nakanuke = 0 Then Return False
        If kline1.toriger Then Return True
        If NokiPointIndex(kline1.p1) = -1 Then
            If kline1.leftno > m_outpointn(0) Then Return True
            If kline1.rightno > m_outpointn(0) Then Return True
        End If
        Return False
    End Function
    ''' <summary>
    ''' For lines of length maxlen, counts the other lines whose p2 is exactly at the minpos. If
    ''' there is at most one and Corner does not report 1 at p1, both the line and those lines lose
    ''' their minpos.
    ''' </summary>
    Private Sub IncornerMaxlen(ByVal maxlen As Single)
        '重複する外周延長座標を除去
        Dim kline1, kline2 As Yoseline
        Dim pi1, nstep As Integer, len As Single
        Dim norin As Integer = m_outpointn(0)
        Dim henino As ArrayList
        Dim no As Integer
        For i = 0 To m_kariline.Count - 1
            kline1 = m_kariline(i)
            If kline1.minpos.X > 0 Then
                pi1 = Corner(m_outpoly, kline1.p1)
                len = PointPointLength(kline1.p1, kline1.minpos)
                nstep = SingleCompare(len, maxlen)
                If nstep = 0 Then
                    henino = New ArrayList
                    For j = 0 To m_kariline.Count - 1
                        If i = j Then Continue For
                        kline2 = m_kariline(j)
                        len = PointPointLength(kline2.p2, kline1.minpos)
                        If len = 0 Then henino.Add(j)
                    Next
                    If henino.Count <= 1 Then
                        If pi1 <> 1 Then
                            kline1.minpos = New PointF
                            m_kariline(i) = kline1
                            For k As Integer = 0 To henino.Count - 1
                                no = henino(k)
                                kline2 = m_kariline(no)
                                kline2.minpos = New PointF
                                m_kariline(no) = kline2
                            Next
                        End If
                    End If
                End If
            End If
        Next
    End Sub
    ''' <summary>
    ''' minpos arrives by value, so clearing the line it came from does not change the point being
    ''' matched. Toriger lines count only when their p1 is not the point. Fewer than three matches
    ''' are all cleared, and three or more are left untouched.
    ''' </summary>
    Private Sub MinPosClear(ByVal minpos As PointF)
        Dim kline As Yoseline, henino As ArrayList = New ArrayList
        Dim p3 As Integer
        For i = 0 To m_kariline.Count - 1
            kline = m_kariline(i)
            Dim len As Single = PointPointLength(minpos, kline.minpos)
            If len = 0 Then
                If kline.toriger = False Then
                    henino.Add(i)
                Else
                    len = PointPointLength(minpos, kline.p1)
                    If len > 0 Then henino.Add(i)
                End If
            End If
        Next
        If henino.Count < 3 Then
            For j As Integer = 0 To henino.Count - 1
                p3 = henino(j)
                kline = m_kariline(p3)
                kline.minpos = New PointF
                m_kariline(p3) = kline
            Next
        End If
    End Sub
#End Region
#Region "構造体・公開メンバー"
    ''' <summary>
    ''' 屋根線(仮線・棟・隅木・谷)。leftno,rightnoは線の左右にある軒番号、minposは交わる最深点、
    ''' torigerは中抜けの凹点から引いた線。
    ''' </summary>
    Public Structure Yoseline
        Public p1 As PointF
        Public p2 As PointF
        ''' <summary>
        ''' Holds the default (0,0) until KarilineMinposCalc finds a crossing. Code elsewhere tests
        ''' X &gt; 0 to see whether a minpos is set.
        ''' </summary>
        Public minpos As PointF
        Public leftno As Integer
        Public rightno As Integer
        ''' <summary>
        ''' Set only by TorigerSumiExtent.
        ''' </summary>
        Public toriger As Boolean
    End Structure
    ''' <summary>
    ''' 屋根面。posの0-1が軒線、levelは各点の高さ、nokilevelは軒の高さ。
    ''' </summary>
    Public Structure Yanemen
        Public pos() As PointF
        Public koubai As Single
        Public news As Integer
        Public nokino As Integer
        Public yanetype As YaneType
        ''' <summary>
        ''' Paired with pos by index. YanemenLevelList uses the shorter of the two arrays.
        ''' </summary>
        Public level() As Single
        Public nokilevel As Single
        Public area As Single
        Public gx As Single
        Public gy As Single
    End Structure
    ''' <summary>
    ''' 不明 is the first member and therefore the default value, so a type that was never set makes
    ''' SlopeCountYaneType compute it.
    ''' </summary>
    Public Enum YaneType
        不明
        フラット
        片流れ
        切り妻
        寄棟
    End Enum
    Public Delegate Sub CompletedEventHandler(ByVal sender As Object, ByVal message As String)
    Public Delegate Sub MuneMakeErrorEventHandler(ByVal sender As Object, ByVal message As String)

    Public Sub New()
        ModuleValueInit()
    End Sub
    ''' <summary>
    ''' The lists are released only when disposing is True, while the two arrays are released on
    ''' either path. After Dispose(True), KariLineCount and YaneLineCount read Nothing lists and can
    ''' no longer be used.
    ''' </summary>
    Protected Overridable Sub Dispose(ByVal disposing As Boolean)
        If Not disposedValue Then
            If disposing Then
                m_kariline = Nothing
                m_yaneline = Nothing
                m_naka = Nothing
                m_outline = Nothing
                m_kaiyaneoutline = Nothing
            End If
            m_yanemen = Nothing
            m_devideline = Nothing
        End If
        disposedValue = True
    End Sub
    Public Sub Dispose() Implements IDisposable.Dispose
        Dispose(True)
        GC.SuppressFinalize(Me)
    End Sub
    ''' <summary>
    ''' Unlike YanemenCount, this reads the list without a Nothing check, so the list must exist.
    ''' </summary>
    Friend ReadOnly Property KariLineCount As Integer
        Get
            Return m_kariline.Count
        End Get
    End Property
    Friend ReadOnly Property YaneLineCount As Integer
        Get
            Return m_yaneline.Count
        End Get
    End Property
    Friend ReadOnly Property YanemenCount As Integer
        Get
            If m_yanemen Is Nothing Then Return 0
            Return m_yanemen.Length
        End Get
    End Property
    ''' <summary>
    ''' The index is not checked, so an out-of-range value throws. The returned structure is a copy,
    ''' but its pos and level arrays are the same objects as those stored.
    ''' </summary>
    Friend ReadOnly Property YanemenData(ByVal index As Integer) As Yanemen
        Get
            Return m_yanemen(index)
        End Get
    End Property
    ''' <summary>
    ''' 線の一覧 0:分割線 1:仮線 2:屋根線
    ''' </summary>
    Private Function LineList(ByVal linetype As Integer) As Generic.List(Of Yoseline)
        Select Case linetype
            Case 0
                If m_devideline Is Nothing Then Return New Generic.List(Of Yoseline)
                Return New Generic.List(Of Yoseline)(m_devideline)
            Case 1
                Return m_kariline
            Case Else
                Return m_yaneline
        End Select
    End Function
    ''' <summary>
    ''' 線データ(X,Y,左右軒番号)を一覧用文字列で返す 0:分割線 1:仮線 2:屋根線
    ''' </summary>
    Friend Function YaneLineData(ByVal linetype As Integer) As String()
        Dim lst As Generic.List(Of Yoseline) = LineList(linetype)
        Dim d(lst.Count - 1) As String
        Dim l As Yoseline
        For i As Integer = 0 To lst.Count - 1
            l = lst(i)
            d(i) = l.p1.X.ToString("0.000") & "～" & l.p2.X.ToString("0.000") & "," &
                   l.p1.Y.ToString("0.000") & "～" & l.p2.Y.ToString("0.000") & "," &
                   l.leftno.ToString & "-" & l.rightno.ToString
        Next
        Return d
    End Function
    ''' <summary>
    ''' Copies only the endpoints. The index goes straight to the list without a range check.
    ''' </summary>
    Friend Function GetLine(ByVal index As Integer, ByVal linetype As Integer) As TaoLine
        Dim l As Yoseline = LineList(linetype)(index)
        Dim t As TaoLine
        t.pos1 = l.p1
        t.pos2 = l.p2
        Return t
    End Function
    ''' <summary>
    ''' 線の取得 0:分割線 1:仮線 2:屋根線
    ''' </summary>
    Default Friend ReadOnly Property Item(ByVal index As Integer, ByVal linetype As Integer) As TaoLine
        Get
            Return GetLine(index, linetype)
        End Get
    End Property
    ''' <summary>
    ''' 屋根面の辺ごとの X1,Y1,Z1,X2,Y2,Z2
    ''' </summary>
    Friend Function YanemenLevelList(ByVal index As Integer) As String()
        Dim d() As String = {}
        If m_yanemen Is Nothing OrElse index < 0 OrElse index >= m_yanemen.Length Then Return d
        Dim pos() As PointF = m_yanemen(index).pos
        Dim lvl() As Single = m_yanemen(index).level
        If pos Is Nothing OrElse lvl Is Nothing Then Return d
        Dim n As Integer = Math.Min(pos.Length, lvl.Length)
        ReDim d(n - 1)
        Dim j As Integer
        For i As Integer = 0 To n - 1
            ' The wrap back to 0 closes the face outline.
            j = If(i < n - 1, i + 1, 0)
            d(i) = pos(i).X.ToString("0.000") & "," & pos(i).Y.ToString("0.000") & "," & lvl(i).ToString("0.000") & "," &
                   pos(j).X.ToString("0.000") & "," & pos(j).Y.ToString("0.000") & "," & lvl(j).ToString("0.000")
        Next
        Return d
    End Function
    ''' <summary>
    ''' Returns the stored array itself, so changes by the caller alter the face.
    ''' </summary>
    Friend Function YanemenPoly(ByVal index As Integer) As PointF()
        Return m_yanemen(index).pos
    End Function
    ''' <summary>
    ''' 組になる相手が無く残った仮線は外周の内側部分だけを屋根線にする
    ''' </summary>
    Friend Sub RemainCalc()
        Dim kline As Yoseline
        For i As Integer = 0 To m_kariline.Count - 1
            kline = m_kariline(i)
            If InRoof(New PointF((kline.p1.X + kline.p2.X) / 2, (kline.p1.Y + kline.p2.Y) / 2)) Then
                m_yaneline.Add(kline)
            Else
                CombTypeCutAdd(kline)
            End If
        Next
        m_kariline.Clear()
    End Sub
    ''' <summary>
    ''' 軒線の始点・終点(軒番号順)
    ''' </summary>
    Friend Sub NokiLine(ByVal index As Integer, ByRef p1 As PointF, ByRef p2 As PointF)
        NokiPos(index, p1, p2)
    End Sub
#End Region
End Class
