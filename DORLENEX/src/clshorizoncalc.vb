' Checks floor planes storey by storey, from taodatacheck.WoodStartKai up to g_totalkaisuu, in the
' X and Y directions. For each segment between wall lines it compares the shear to be carried with
' the allowable capacity Qa, builds fixed-width report text and logs NG results in m_err. The
' constructor reads wall-line positions and fills the per-storey Horizonline tables, the load
' factors, and the floor outlines and areas. HorizonRoughCalc then fills HorizonData for spans
' bounded by LineType2 lines, while HorizonDetailCalc fills DetailData from per-line loads. The
' detail Ans methods must run in column order, because each reads fields that earlier ones stored.
Option Compare Text
Imports zenteNix

Public Class clshorizoncalc
    Implements IDisposable
    ''' <summary>
    ''' Highest storey number handled; every storey loop runs from m_minkai up to this value
    ''' inclusive.
    ''' </summary>
    Dim m_kaisuu As Integer
    ''' <summary>
    ''' Lowest storey number handled. Most per-storey arrays are indexed by storey number minus this
    ''' value (kai or kaiindex), so the first storey handled sits at index 0. m_jisin, m_windx and
    ''' m_windy are instead indexed by the storey number itself.
    ''' </summary>
    Dim m_minkai As Integer
    ''' <summary>
    ''' Wall lines per storey index and line index for the X check; MakeKaiHorizonLine fills them
    ''' from y positions. The array is declared empty, so GetLength(0) stays 0 until LineCalc sizes
    ''' it, and HorizonRoughFactor tests that to decide whether the table still has to be built.
    ''' </summary>
    Dim m_xhorizonline(-1, -1) As Horizonline
    ''' <summary>
    ''' Same layout as m_xhorizonline for the Y check, filled from the x positions of the Y wall
    ''' lines.
    ''' </summary>
    Dim m_yhorizonline(-1, -1) As Horizonline
    ''' <summary>
    ''' Wall-line positions gathered over all storeys. Only their count is used: it sets the second
    ''' dimension of the Horizonline tables and the detail arrays wide enough for any single storey.
    ''' </summary>
    Dim m_xwallline() As Single
    Dim m_ywallline() As Single
    ''' <summary>
    ''' Rough-check results per storey index and segment. RoughKaiCalc widens the second dimension
    ''' as needed and leaves a final slot that holds only the closing axis name.
    ''' </summary>
    Dim m_xhorizondata(-1, -1) As HorizonData
    Dim m_yhorizondata(-1, -1) As HorizonData

    ''' <summary>
    ''' Factor per storey number, set by HorizonJisinFactor and multiplied into the rough shear Qe
    ''' of each span.
    ''' </summary>
    Dim m_jisin() As Single
    ''' <summary>
    ''' Factors per storey number, set by HorizonWindFactor for X and Y separately and multiplied
    ''' into the rough shear Qw.
    ''' </summary>
    Dim m_windx() As Single
    Dim m_windy() As Single

    '-----Detail Data-----

    Dim m_Xqe() As Single '床面積を考慮した地震用せん断力（片持ち考慮)
    ''' <summary>
    ''' Per storey index, the total returned by EwallLineEq. DetailKaiCalc also writes the next
    ''' index from the storey above, and DetailKaiAns subtracts that upper value to get this
    ''' storey's own share.
    ''' </summary>
    Dim m_Yqe() As Single
    Dim m_Xwe() As Single '床面積を考慮した風圧力用せん断力(片持ち考慮)
    ''' <summary>
    ''' Per storey index, totals from EwallLineWq, filled the same way as m_Xqe and m_Yqe.
    ''' </summary>
    Dim m_Ywe() As Single
    ''' <summary>
    ''' Per storey index, an ArrayList of polygons from MakeGouseiOutLine with False. Polygon 0 is
    ''' the outline whose crossings KukanDepth measures, and the polygons after it are subtracted
    ''' from that length.
    ''' </summary>
    Dim m_gouseioutline(-1) As ArrayList
    Dim m_gouseiarea(-1) As Single
    ''' <summary>
    ''' Per storey index, outlines from MakeGouseiOutLine with True. Only polygon 0 is used, for
    ''' m_yukaarea and for the strip areas in GouseiKukanArea.
    ''' </summary>
    Dim m_yukaoutline() As ArrayList
    ''' <summary>
    ''' Per storey index, polygons from MakeFukinukeOutLine; FukinukeCvoid returns 1 when a storey
    ''' has none.
    ''' </summary>
    Dim m_fukinuke() As ArrayList
    Dim m_fukinukeX() As ArrayList
    Dim m_fukinukeY() As ArrayList
    ''' <summary>
    ''' Area of polygon 0 of m_yukaoutline per storey index; DetailKaiAns divides by it to get the
    ''' per-area load we.
    ''' </summary>
    Dim m_yukaarea(-1) As Single
    ''' <summary>
    ''' Detail results per storey index and segment. Segment s runs from wall line s to s+1. The
    ''' slot after the last segment keeps only the closing axis name and the per-line loads, which
    ''' the report prints after its last column.
    ''' </summary>
    Dim m_Xdetail(-1, -1) As DetailData
    Dim m_Ydetail(-1, -1) As DetailData

    ''' <summary>
    ''' Per segment, the larger end shear for each load and the largest ratio of both loads.
    ''' AnsQratio writes these values, and Xratio and Yratio hand them out.
    ''' </summary>
    Dim m_Xratio(-1, -1) As RatioData
    Dim m_Yratio(-1, -1) As RatioData
    ''' <summary>
    ''' Indexed by the WallLineType value, so LineTypeFree prints ×, LineType1 〇 and LineType2 ◎
    ''' after an axis name.
    ''' </summary>
    Dim m_jikumark() As String = {"×", "〇", "◎"}

    Const CN1 As Integer = 6
    Const KUKANN As Integer = 4
    Const DPIT As Integer = 5
    ''' <summary>
    ''' CENTERN is the width of each segment cell in the detail tables. Each cell is preceded by a
    ''' bar, so axis names padded to JIKUN, one character wider, line up with the bars.
    ''' </summary>
    Const CENTERN As Integer = 20
    Const JIKUN As Integer = 21
    Const JISIN As Integer = 0
    Const WIND As Integer = 1

    ''' <summary>
    ''' Replaced by a fresh instance at the start of each Calc entry point and by taoErrorNew, so it
    ''' holds only the NG messages of the latest run; ErrorMsg reads it.
    ''' </summary>
    Public m_err As clstaoError = Nothing
    ''' <summary>
    ''' One wall line on one storey. pos is its coordinate, walldepth the length of floor outline
    ''' crossed along it, and wallpa the value from EwallLinePa. yukadepth is the wider strip width
    ''' from HorizonDepth, and walllinejudge is the class from EwallLineJudge.
    ''' </summary>
    Structure Horizonline
        Dim pos As Single
        Dim jikuname As String
        Dim walldepth As Single
        Dim wallpa As Single
        Dim yukadepth As Single
        Dim walldepthpa As Single
        Dim walllinejudge As WallLineType

        Dim jisinp As Single
        Dim windp As Single
        Dim upperjisinp As Single
        Dim upperwindp As Single
    End Structure
    ''' <summary>
    ''' The numeric order matters: m_jikumark is indexed by these values, and FukinukeXY12 treats
    ''' any value above 0 as a line that counts.
    ''' </summary>
    Enum WallLineType
        ''' <summary>
        ''' Given when either the wall value or the derived depth value is 0. A span ending on such
        ''' a line has its rough loads doubled.
        ''' </summary>
        LineTypeFree
        LineType1
        LineType2
    End Enum
#Region "粗い計算"
    ''' <summary>
    ''' The lines are rebuilt first because RoughCalc picks span ends by walllinejudge and reads pos
    ''' and yukadepth from the same tables.
    ''' </summary>
    Friend Sub HorizonRoughCalc()
        m_err = New clstaoError
        LineCalc()
        RoughCalc()
    End Sub
    ''' <summary>
    ''' Order matters here. m_kaisuu and m_minkai size every table, and the wall-line lists must be
    ''' read before HorizonRoughFactor. Because the Horizonline tables are still empty,
    ''' HorizonRoughFactor runs LineCalc itself before the factors are computed.
    ''' </summary>
    Sub New()
        m_kaisuu = g_totalkaisuu
        m_minkai = taodatacheck.WoodStartKai
        m_xwallline = g_appdata.g_clscalc.EwallLinePosList(XYHoukou.XHoukou)
        ' An empty X list triggers EWallLenCalc once, after which the X list is read again. The Y
        ' list is read only after that call.
        If m_xwallline.Length = 0 Then
            g_appdata.g_clscalc.EWallLenCalc()
            m_xwallline = g_appdata.g_clscalc.EwallLinePosList(XYHoukou.XHoukou)
        End If
        m_ywallline = g_appdata.g_clscalc.EwallLinePosList(XYHoukou.YHoukou)
        HorizonRoughFactor()
        ' Builds the floor outlines and their areas, which KukanDepth, AnsGouseiArea and
        ' DetailKaiAns read later.
        YukaGouseiArea()
        ' kaisu is the highest storey index, so each array gets one entry per storey handled. With
        ' storeys 1 to 3 and m_minkai 1, kaisu is 2 and each array has 3 entries.
        Dim kaisu As Integer = m_kaisuu - m_minkai
        ReDim m_Xqe(kaisu)
        ReDim m_Yqe(kaisu)
        ReDim m_Xwe(kaisu)
        ReDim m_Ywe(kaisu)

    End Sub
    ''' <summary>
    ''' Both tables are sized to the all-storey line count, but MakeKaiHorizonLine fills only as
    ''' many entries as the storey's own list has. The rest keep pos 0, which MinMaxIndex and
    ''' FukinukeXY12 skip through their pos &gt; 0 tests.
    ''' </summary>
    Private Sub LineCalc()
        Dim kaisu As Integer = m_kaisuu - m_minkai
        Dim xn, yn As Integer
        xn = m_xwallline.Length - 1
        ReDim m_xhorizonline(kaisu, xn)
        yn = m_ywallline.Length - 1
        ReDim m_yhorizonline(kaisu, yn)
        ' MakeKaiHorizonLine takes the storey number and converts it to an index itself.
        For s As Integer = m_minkai To m_kaisuu
            MakeKaiHorizonLine(s)
        Next
    End Sub
    ''' <summary>
    ''' All storeys are done in X before any in Y; each call writes only its own storey row of the
    ''' HorizonData tables.
    ''' </summary>
    Private Sub RoughCalc()
        For s As Integer = m_minkai To m_kaisuu
            RoughKaiCalc(s, XYHoukou.XHoukou)
        Next
        For s As Integer = m_minkai To m_kaisuu
            RoughKaiCalc(s, XYHoukou.YHoukou)
        Next
    End Sub
    Private Sub RoughKaiCalc(ByVal kaino As Integer, ByVal xy As XYHoukou)
        Dim xyarr() As Integer = RoughLineList(kaino, xy)
        ' kai indexes the tables; kaisuu is the highest index and keeps the first dimension fixed
        ' while the second is widened.
        Dim kai As Integer = kaino - m_minkai
        Dim kaisuu As Integer = m_kaisuu - m_minkai
        Dim xyn As Integer = xyarr.Length
        Dim xn As Integer
        Dim lneind As Integer = 0
        Dim roughdata As HorizonData
        Dim ind1, ind2 As Integer
        Dim jn As String

        Select Case xy
            Case XYHoukou.XHoukou
                xn = m_xhorizondata.GetLength(1)
                ' Widens only when this storey has more indices than any storey so far. That keeps
                ' one slot per index returned, enough for every span plus the closing slot.
                If xyn > xn Then
                    ReDim Preserve m_xhorizondata(kaisuu, xyn - 1)
                End If
            Case XYHoukou.YHoukou
                xn = m_yhorizondata.GetLength(1)
                If xyn > xn Then
                    ReDim Preserve m_yhorizondata(kaisuu, xyn - 1)
                End If
        End Select
        ' The loop stops one short because each span needs the index after it; with a single
        ' index, no span is built and only the closing name is stored.
        For s As Integer = 0 To xyn - 2
            ind1 = xyarr(s)
            ind2 = xyarr(s + 1)
            roughdata = MakeRoughKukanData(kaino, xy, ind1, ind2)
            Select Case xy
                Case XYHoukou.XHoukou
                    m_xhorizondata(kai, lneind) = roughdata
                Case XYHoukou.YHoukou
                    m_yhorizondata(kai, lneind) = roughdata
            End Select
            lneind += 1
        Next
        ' The closing slot keeps span 0, so RoughQaOneAns returns an empty row for it and only the
        ' name is printed.
        Select Case xy
            Case XYHoukou.XHoukou
                jn = m_xhorizonline(kai, xyarr(xyn - 1)).jikuname
                m_xhorizondata(kai, lneind).jikuname1 = jn
            Case XYHoukou.YHoukou
                jn = m_yhorizonline(kai, xyarr(xyn - 1)).jikuname
                m_yhorizondata(kai, lneind).jikuname1 = jn
        End Select
    End Sub
    ''' <summary>
    ''' Builds one rough span between two wall lines. Qe = jisin × α × span × depth and Qw = wind ×
    ''' α × span; both are doubled when either end line is LineTypeFree, and each is judged against
    ''' Qa. Example: jisin 0.5, α 1, span 4 and depth 3 give Qe 6.0; with Qa 10 the ratio 0.60 is
    ''' OK, while a free end doubles Qe to 12.0, ratio 1.20, NG.
    ''' </summary>
    Private Function MakeRoughKukanData(ByVal kaino As Integer, ByVal xy As XYHoukou, ByVal index1 As Integer, ByVal index2 As Integer) As HorizonData
        Dim kai As Integer = kaino - m_minkai
        Dim horzline1 As New Horizonline
        Dim horzline2 As New Horizonline
        Select Case xy
            Case XYHoukou.XHoukou
                horzline1 = m_xhorizonline(kai, index1)
                horzline2 = m_xhorizonline(kai, index2)
            Case XYHoukou.YHoukou
                horzline1 = m_yhorizonline(kai, index1)
                horzline2 = m_yhorizonline(kai, index2)
        End Select
        Dim p1 As Single = horzline1.pos
        Dim p2 As Single = horzline2.pos
        Dim jiku1 As String = horzline1.jikuname
        Dim jiku2 As String = horzline2.jikuname
        Dim judge1 As WallLineType = horzline1.walllinejudge
        Dim judge2 As WallLineType = horzline2.walllinejudge
        Dim dp1 As Single = horzline1.yukadepth
        Dim dp2 As Single = horzline2.yukadepth

        ' The span takes the narrower of the two end depths.
        Dim dp As Single = Math.Min(dp1, dp2)
        Dim sp As Single = p2 - p1
        ' m_jisin and the wind arrays are indexed by storey number, unlike the Horizonline tables,
        ' which use kai.
        Dim jisin As Single = m_jisin(kaino)
        Dim wind As Single
        Select Case xy
            Case XYHoukou.XHoukou
                wind = m_windx(kaino)
            Case XYHoukou.YHoukou
                wind = m_windy(kaino)
        End Select
        Dim qejisin As Single
        ' HorizonKukanAlph works on the storey index kai. HorizonQa is given kaino + 1 and
        ' converts it with the KAIDAN member's FirstKai, so the two use different bases.
        Dim qw As Single = HorizonKukanAlph(kai, xy, p1, p2)
        Dim qa As Single = HorizonQa(kaino + 1, xy, p1, p2)
        qejisin = jisin * qw * sp * dp
        Dim qewind As Single = wind * qw * sp
        ' Placeholders: storey, direction letter, the two axis names, the load name and the ratio.
        Dim errstr As String = _
            "{0}F {1}方向 {2}-{3}区間 {4}NG 検定比{5}" + vbNewLine
        Dim mojiretuX, timestr As String
        If xy = XYHoukou.XHoukou Then
            timestr = "X"
        Else
            timestr = "Y"
        End If
        Dim roughdata As New HorizonData
        ' A span ending on a LineTypeFree line is flagged free. RoughQaOneAns then marks its span
        ' with 片 and doubles the printed β values to match the doubled loads.
        If judge1 = WallLineType.LineTypeFree OrElse judge2 = WallLineType.LineTypeFree Then
            qejisin *= 2
            qewind *= 2
            roughdata.free = True
        Else
            roughdata.free = False
        End If
        roughdata.jikuname1 = jiku1
        roughdata.jikuname2 = jiku2
        roughdata.pos1 = p1
        roughdata.pos2 = p2
        roughdata.span = sp
        roughdata.depth = dp
        roughdata.alph = qw
        roughdata.qa = qa
        roughdata.qe = qejisin
        roughdata.qw = qewind
        roughdata.beta_wind = wind
        roughdata.beta_jisin = jisin

        ' The ratio passes through taovalue.To45Adust with 2 before the test. Below 1 is OK;
        ' anything else is NG and adds a fatal message to m_err, which ErrorMsg later publishes.
        Dim taolong As Single = taovalue.To45Adust(qejisin / qa, 2)
        If taolong < 1 Then
            roughdata.qejudge = "OK"

        Else
            roughdata.qejudge = "NG"
            mojiretuX = String.Format(errstr, kaino.ToString, timestr, jiku1, jiku2, "地震力", taolong.ToString("0.00"))
            m_err.FatalErrorSet(mojiretuX)
        End If
        ' The wind ratio uses the same Qa and the same threshold.
        taolong = taovalue.To45Adust(qewind / qa, 2)
        If taolong < 1 Then
            roughdata.qwjudge = "OK"
        Else
            roughdata.qwjudge = "NG"
            mojiretuX = String.Format(errstr, kaino.ToString, timestr, jiku1, jiku2, "風圧力", taolong.ToString("0.00"))
            m_err.FatalErrorSet(mojiretuX)
        End If
        Return roughdata
    End Function


    ''' <summary>
    ''' Returns α. On the top storey it is 1. Otherwise it is 1.6 as soon as taovalue.Between
    ''' returns 3 for any line position in this storey's table against pos1 and pos2, and 1 when
    ''' none does. Entries beyond the storey's own lines keep pos 0 and are tested too.
    ''' </summary>
    Private Function HorizonKukanAlph(ByVal kaiindex As Integer, ByVal xy As XYHoukou, ByVal pos1 As Single, ByVal pos2 As Single) As Single
        If kaiindex + m_minkai = m_kaisuu Then
            Return 1
        End If
        Select Case xy
            Case XYHoukou.XHoukou
                For s As Integer = 0 To m_xhorizonline.GetLength(1) - 1
                    Dim pos As Single = m_xhorizonline(kaiindex, s).pos
                    Dim kokor As Integer = taovalue.Between(pos1, pos2, pos)
                    If kokor = 3 Then
                        Return 1.6
                    End If
                Next
            Case XYHoukou.YHoukou
                For s As Integer = 0 To m_yhorizonline.GetLength(1) - 1
                    Dim pos As Single = m_yhorizonline(kaiindex, s).pos
                    Dim kokor As Integer = taovalue.Between(pos1, pos2, pos)
                    If kokor = 3 Then
                        Return 1.6
                    End If
                Next
        End Select
        Return 1

    End Function
    ''' <summary>
    ''' Allowable shear of a span, taken as the smaller of its two end sums. Each g_gousei entry of
    ''' the storey adds A × width to qa1 when AreaYPoint returns 0 for a probe 0.001 inside pos1,
    ''' and to qa2 for a probe 0.001 inside pos2. Example: qa1 = 2.00 × 3.0 + 1.50 × 1.0 = 7.5 and
    ''' qa2 = 6.0 give 6.0.
    ''' </summary>
    Private Function HorizonQa(ByVal kaino As Integer, ByVal xy As XYHoukou, ByVal pos1 As Single, ByVal pos2 As Single) As Single
        Dim kaiindex As Integer = kaino - g_MemberProp(TaoMember.KAIDAN).FirstKai
        Dim offset As Single = 0.001
        Dim p1, p2 As New PointF
        Dim sp As Single
        Dim cx, cy As Integer
        Dim mtc As Single
        Dim qa1, qa2, qa As Single
        Dim timen As Integer
        qa1 = 0
        qa2 = 0
        ' The second dimension of g_gousei bounds the scan; an entry whose Pos1.X is 0 ends it
        ' earlier.
        timen = g_gousei.GetLength(1) - 1
        For s As Integer = 0 To timen
            p1 = g_gousei(kaiindex, s).Pos1
            If p1.X = 0 Then
                Exit For
            End If
            p2 = g_gousei(kaiindex, s).Pos2
            mtc = g_gousei(kaiindex, s).A
            ' For X the width is taken along X and the probe is tested against the entry's Y
            ' range; Y swaps the axes.
            Select Case xy
                Case XYHoukou.XHoukou
                    sp = p2.X - p1.X
                    cx = taogrfx.AreaYPoint(p1.Y, p2.Y, pos1 + offset, False)
                    If cx = 0 Then
                        qa = mtc * sp
                        qa1 += qa
                    End If
                    cy = taogrfx.AreaYPoint(p1.Y, p2.Y, pos2 - offset, False)
                    If cy = 0 Then
                        qa = mtc * sp
                        qa2 += qa
                    End If
                Case XYHoukou.YHoukou
                    sp = p2.Y - p1.Y
                    cx = taogrfx.AreaYPoint(p1.X, p2.X, pos1 + offset, True)
                    If cx = 0 Then
                        qa = mtc * sp
                        qa1 += qa
                    End If
                    cy = taogrfx.AreaYPoint(p1.X, p2.X, pos2 - offset, True)
                    If cy = 0 Then
                        qa = mtc * sp
                        qa2 += qa
                    End If
            End Select
        Next
        ' SingleCompare above 0 means qa1 is larger, so qa2 is returned; equal values return qa1.
        cx = taovalue.SingleCompare(qa1, qa2)
        If cx > 0 Then
            Return qa2
        Else
            Return qa1
        End If
    End Function
    ''' <summary>
    ''' 区画する軸線番号の配列
    ''' </summary>
    Private Function RoughLineList(ByVal kaino As Integer, ByVal xy As XYHoukou) As Integer()
        Dim arrn As Integer
        Dim retarr As New ArrayList
        Dim kai As Integer = kaino - m_minkai

        Select Case xy
            Case XYHoukou.XHoukou
                arrn = m_xhorizonline.GetLength(1) - 1
                For s As Integer = 0 To arrn
                    If m_xhorizonline(kai, s).walllinejudge = WallLineType.LineType2 Then
                        retarr.Add(s)
                    End If
                Next
                retarr.Sort()
            Case XYHoukou.YHoukou
                arrn = m_yhorizonline.GetLength(1) - 1
                For s As Integer = 0 To arrn
                    If m_yhorizonline(kai, s).walllinejudge = WallLineType.LineType2 Then
                        retarr.Add(s)
                    End If
                Next
                retarr.Sort()
        End Select
        ' After sorting, retarr(0) is the lowest LineType2 index; kai is reused here to hold it.
        kai = CInt(retarr(0))
        If kai > 0 Then
            retarr.Insert(0, kai - 1)
        End If
        kai = retarr.Count - 1
        kai = CInt(retarr(kai))
        Dim taoretarr() As Integer = taovalue.ArrayList2IntegerArray(retarr)
        Return taoretarr
    End Function
    ''' <summary>
    ''' Fills one storey's row of both Horizonline tables. Each wall line is crossed with a line
    ''' from 0 to 200 across the storey's floor outline polygon. The crossed length becomes
    ''' walldepth and, times 1.96 × 0.6, the value EwallLineJudge compares with wallpa. Example: a
    ''' crossed length of 5.0 gives 5.88, so wallpa 8 is LineType2 and wallpa 6 is LineType1.
    ''' </summary>
    Private Sub MakeKaiHorizonLine(ByVal kaino As Integer)
        Dim polyline() As PointF = taowind.KaiYukaOutlinePoly(kaino)
        Dim cross As Single
        Dim pos1, pos2 As New PointF
        Dim wallpa, crosspa, depthpa As Single
        Dim kai As Integer = kaino - m_minkai
        Dim jikuname As String
        Dim wallpaqa As WallLineType

        Dim xyh As XYHoukou
        xyh = XYHoukou.XHoukou
        ' This storey's own list. Entry s here becomes entry s of the table, while the table width
        ' comes from the all-storey list.
        Dim wallline() As Single = g_appdata.g_clscalc.EwallLinePosList(xyh, kaino)
        Dim arrn As Integer = wallline.Length - 1
        pos1.X = 0
        pos2.X = 200
        For s As Integer = 0 To arrn
            Dim wallypos As Single = wallline(s)
            pos1.Y = wallypos
            pos2.Y = wallypos
            cross = taogrfx.PolyLineCrossLength(polyline, pos1, pos2)
            wallpa = g_appdata.g_clscalc.EwallLinePa(kai, xyh, wallypos)
            ' crosspa grows in proportion to the crossed length and is the second argument of
            ' EwallLineJudge.
            crosspa = cross * 1.96 * 0.6
            wallpaqa = EwallLineJudge(wallpa, crosspa)
            jikuname = JikuNameY(wallypos)

            ' HorizonDepth is given kaino + 1, the same offset that HorizonQa receives.
            depthpa = HorizonDepth(kaino + 1, xyh, wallypos)
            m_xhorizonline(kai, s).pos = wallypos
            m_xhorizonline(kai, s).jikuname = jikuname
            m_xhorizonline(kai, s).wallpa = wallpa
            m_xhorizonline(kai, s).walldepth = cross
            m_xhorizonline(kai, s).yukadepth = depthpa
            m_xhorizonline(kai, s).walllinejudge = wallpaqa


        Next
        ' Y lines are vertical: x is fixed at the wall position and y runs from 0 to 200.
        xyh = XYHoukou.YHoukou
        wallline = g_appdata.g_clscalc.EwallLinePosList(xyh, kaino)
        arrn = wallline.Length - 1
        pos1.Y = 0
        pos2.Y = 200
        For s As Integer = 0 To arrn
            Dim wallxpos As Single = wallline(s)
            pos1.X = wallxpos
            pos2.X = wallxpos
            ' WallLineDepth only forwards to PolyLineCrossLength, so both directions measure the
            ' crossing the same way.
            cross = WallLineDepth(polyline, pos1, pos2)
            wallpa = g_appdata.g_clscalc.EwallLinePa(kai, xyh, wallxpos)
            crosspa = cross * 1.96 * 0.6
            wallpaqa = EwallLineJudge(wallpa, crosspa)
            jikuname = JikuNameX(wallxpos)
            depthpa = HorizonDepth(kaino + 1, xyh, wallxpos)
            m_yhorizonline(kai, s).pos = wallxpos
            m_yhorizonline(kai, s).jikuname = jikuname
            m_yhorizonline(kai, s).wallpa = wallpa
            m_yhorizonline(kai, s).walldepth = cross
            m_yhorizonline(kai, s).yukadepth = depthpa
            m_yhorizonline(kai, s).walllinejudge = wallpaqa
        Next
    End Sub
    ''' <summary>
    ''' Returns the length that taogrfx.PolyLineCrossLength gives for poly and the line pos1-pos2.
    ''' </summary>
    Private Function WallLineDepth(ByVal poly() As PointF, ByVal pos1 As PointF, ByVal pos2 As PointF) As Single
        Dim cross As Single
        cross = taogrfx.PolyLineCrossLength(poly, pos1, pos2)
        Return cross
    End Function
    Private Function KukanDepth(ByVal kaino As Integer, ByVal pos1 As Single, ByVal pos2 As Single, ByVal xy As XYHoukou) As Single()
        Dim kaiindex As Integer = kaino - g_MemberProp(TaoMember.KAIDAN).FirstKai
        Dim offset As Single = 0.01
        Dim p1, p2 As New PointF
        Dim tdp1, tdp2, ndp1, ndp2 As Single


        ' Polygon 0 supplies the base depth at each end.
        Dim outline As ArrayList = m_gouseioutline(kaiindex)
        Dim poly() As PointF = taovalue.ArrayList2PointF(outline, 0)
        Select Case xy
            Case XYHoukou.XHoukou
                p1.X = 0
                p1.Y = pos1 + offset
                p2.X = 200
                p2.Y = p1.Y
                tdp1 = PolyLineCrossLen(poly, p1, p2)
                p1.Y = pos2 - offset
                p2.Y = p1.Y
                tdp2 = PolyLineCrossLen(poly, p1, p2)
            Case XYHoukou.YHoukou
                p1.Y = 0
                p1.X = pos1 + offset
                p2.Y = 200
                p2.X = p1.X
                tdp1 = PolyLineCrossLen(poly, p1, p2)
                p1.X = pos2 - offset
                p2.X = p1.X
                tdp2 = PolyLineCrossLen(poly, p1, p2)
        End Select
        ' Polygons after the first are subtracted; the probe lines here sit on pos1 and pos2
        ' without the offset.
        For s As Integer = 1 To outline.Count - 1
            poly = taovalue.ArrayList2PointF(outline, s)
            Select Case xy
                Case XYHoukou.XHoukou
                    p1.X = 0
                    p1.Y = pos1
                    p2.X = 200
                    p2.Y = p1.Y
                    ndp1 = PolyLineCrossLen(poly, p1, p2)
                    tdp1 -= ndp1
                    p1.Y = pos2
                    p2.Y = p1.Y
                    ndp2 = PolyLineCrossLen(poly, p1, p2)
                    tdp2 -= ndp2
                Case XYHoukou.YHoukou
                    p1.Y = 0
                    p1.X = pos1
                    p2.Y = 200
                    p2.X = p1.X
                    ndp1 = PolyLineCrossLen(poly, p1, p2)
                    tdp1 -= ndp1
                    p1.X = pos2
                    p2.X = p1.X
                    ndp2 = PolyLineCrossLen(poly, p1, p2)
                    tdp2 -= ndp2
            End Select

        Next
        Dim retlength() As Single = {tdp1, tdp2}
        Return retlength

    End Function

    ''' <summary>
    ''' Measures how much of the line pos1-pos2 lies between paired crossings of poly. Each edge
    ''' crossing that LineCrossPoint reports between NOCROSS and CROSSP4 is kept once. The points
    ''' are sorted outward from pos1 and paired 0-1, 2-3 and so on. Crossings at x = 1, 4, 6 and 9
    ''' give 3 + 3 = 6; with an odd count, the last point is left unpaired.
    ''' </summary>
    Private Function PolyLineCrossLen(ByVal poly() As PointF, ByVal pos1 As PointF, ByVal pos2 As PointF) As Single
        Dim llp As taogrfx.TaoLINEPOINT
        Dim crossp As New PointF
        Dim grfcross As PointF()
        Dim crossArr As New ArrayList
        Dim length As Single

        Dim s As Integer
        For s = 0 To poly.Length - 2
            llp = taogrfx.LineCrossPoint(poly(s), poly(s + 1), pos1, pos2, crossp, 4)
            If llp > taogrfx.TaoLINEPOINT.NOCROSS AndAlso _
                llp < taogrfx.TaoLINEPOINT.CROSSP4 Then
                ' A vertex shared by two edges yields the same point twice. Contains compares
                ' PointF values, so the point is stored once and the pairing stays aligned.
                If Not crossArr.Contains(crossp) Then
                    crossArr.Add(crossp)
                End If
            End If
        Next

        ' taogrfx.PointFSort orders the crossings from pos1, which the pairing below depends on.
        grfcross = taovalue.ArrayList2PointF(crossArr, 0)
        taogrfx.PointFSort(grfcross, pos1)
        length = 0
        For s = 0 To grfcross.Length - 2 Step 2
            length += taovalue.PointPointLength(grfcross(s), grfcross(s + 1))
        Next
        Return length

    End Function
    ''' <summary>
    ''' Width of the floor strip on either side of a wall line. A g_gousei entry adds its width to
    ''' one total when AreaYPoint returns 0 at pos - 0.001, and to the other total at pos + 0.001.
    ''' The larger total is returned: 4.0 on one side and 6.5 on the other give 6.5.
    ''' </summary>
    Private Function HorizonDepth(ByVal kaino As Integer, ByVal xy As XYHoukou, ByVal pos As Single) As Single
        Dim kaiindex As Integer = kaino - g_MemberProp(TaoMember.KAIDAN).FirstKai
        Dim tategawapa, yokogawapa, offset As Single


        Dim testkukan As Single
        tategawapa = 0
        yokogawapa = 0
        offset = 0.001
        Dim tdp1, tdp2 As Single
        Dim judge As Integer

        tdp1 = pos - offset
        tdp2 = pos + offset
        Dim p1, p2 As New PointF
        For s As Integer = 0 To g_gousei.GetLength(1) - 1
            p1 = g_gousei(kaiindex, s).Pos1
            ' A Pos1.X of 0 marks the end of the entries in use for this storey.
            If p1.X = 0 Then Exit For
            p2 = g_gousei(kaiindex, s).Pos2
            Select Case xy
                Case XYHoukou.XHoukou
                    testkukan = p2.X - p1.X
                    judge = taogrfx.AreaYPoint(p1.Y, p2.Y, tdp1, False)
                    If judge = 0 Then
                        tategawapa += testkukan
                    End If
                    judge = taogrfx.AreaYPoint(p1.Y, p2.Y, tdp2, False)
                    If judge = 0 Then
                        yokogawapa += testkukan
                    End If
                Case XYHoukou.YHoukou
                    testkukan = p2.Y - p1.Y
                    judge = taogrfx.AreaYPoint(p1.X, p2.X, tdp1, False)
                    If judge = 0 Then
                        tategawapa += testkukan
                    End If
                    judge = taogrfx.AreaYPoint(p1.X, p2.X, tdp2, False)
                    If judge = 0 Then
                        yokogawapa += testkukan
                    End If
            End Select


        Next
        ' SingleCompare below 0 means the pos - 0.001 total is smaller; on a tie, that total is
        ' returned.
        judge = taovalue.SingleCompare(tategawapa, yokogawapa)
        If judge < 0 Then
            Return yokogawapa
        Else
            Return tategawapa
        End If
    End Function
    ''' <summary>
    ''' Classifies a wall line. It is LineTypeFree when either value is 0, and LineType2 when wallpa
    ''' is at least the adjusted depthpa and at least 7; otherwise it is LineType1. With an adjusted
    ''' depthpa of 5.88, wallpa 8 gives LineType2, wallpa 6.5 gives LineType1 because it is below 7,
    ''' and wallpa 5 gives LineType1 because it is below depthpa.
    ''' </summary>
    Private Function EwallLineJudge(ByVal wallpa As Single, ByVal depthpa As Single) As WallLineType
        If depthpa = 0 OrElse wallpa = 0 Then Return WallLineType.LineTypeFree
        ' depthpa passes through taovalue.ToRoundDown with 3 before both comparisons.
        depthpa = taovalue.ToRoundDown(depthpa, 3)
        Dim wt As WallLineType = WallLineType.LineType1
        If taovalue.SingleCompare(wallpa, depthpa) >= 0 Then
            If taovalue.SingleCompare(wallpa, 7) >= 0 Then
                wt = WallLineType.LineType2
            End If
        End If
        Return wt
    End Function
#End Region
    ''' <summary>
    ''' Fills m_jisin, m_windx and m_windy and returns their working text in two parts split by
    ''' ChrW(1): the jisin factors first, then the X and Y wind factors, each listed from the top
    ''' storey down. HorizonCalcHanrei splits on that character.
    ''' </summary>
    Private Function HorizonRoughFactor() As String
        Dim titlestr As String
        ' Builds the Horizonline tables if nothing has sized them yet; the constructor relies on
        ' this.
        If m_xhorizonline.GetLength(0) = 0 Then
            LineCalc()
        End If
        ' Creates the shared clsrei46 object on demand, and computes floor areas when the top
        ' storey's KaiArea is still 0, because HorizonJisinFactor divides by KaiArea.
        If g_appdata.g_clsrei46 Is Nothing Then
            g_appdata.g_clsrei46 = New clsrei46
        End If
        If g_appdata.g_clsrei46.KaiArea(m_kaisuu) = 0 Then
            g_appdata.g_clsrei46.YukaAreaCalc()
        End If
        titlestr = "地震用係数の算定　階重量Wi * 階せん断力係数Ci / 床面積A / 2" + vbNewLine
        ' Sized to m_kaisuu + 1 so the arrays can be indexed by storey number directly; entries
        ' below m_minkai stay 0.
        ReDim m_jisin(m_kaisuu)
        For s As Integer = m_kaisuu To m_minkai Step -1
            titlestr &= HorizonJisinFactor(s, m_jisin(s)) & vbNewLine
        Next
        ' Separator between the jisin part and the wind part of the returned text.
        titlestr &= ChrW(1)
        ReDim m_windx(m_kaisuu)
        ReDim m_windy(m_kaisuu)
        titlestr &= "風圧力用係数の算定　階風圧力Qw / 階見付面積A * 階高 / 2" + vbNewLine
        titlestr &= "X方向" + vbNewLine
        For s As Integer = m_kaisuu To m_minkai Step -1
            titlestr &= HorizonWindFactor(s, XYHoukou.XHoukou, m_windx(s)) & vbNewLine
        Next
        titlestr &= "Y方向" + vbNewLine
        For s As Integer = m_kaisuu To m_minkai Step -1
            titlestr &= HorizonWindFactor(s, XYHoukou.YHoukou, m_windy(s)) & vbNewLine
        Next
        Return titlestr
    End Function

    ''' <summary>
    ''' Factor = storey weight × Ci / KaiArea / 2; for example 100 × 0.2 / 50 / 2 = 0.2. The ByRef
    ''' jisin receives the value after taovalue.To45Adust with 2. The returned line shows the inputs
    ''' to three places and the unadjusted factor to two.
    ''' </summary>
    Private Function HorizonJisinFactor(ByVal kaino As Integer, ByRef jisin As Single) As String
        Dim objstr, weistr As String
        Dim ws, ci, area, jisinF As Single
        objstr = "{0}F βe = {1} * {2} / {3} / 2 = {4}"
        ws = g_appdata.g_clsjisin.JisinKaiWeight(kaino)
        ci = g_appdata.g_clsjisin.JisinKaiCi(kaino)
        area = g_appdata.g_clsrei46.KaiArea(kaino)
        jisinF = ws * ci / area / 2
        weistr = String.Format(objstr, kaino.ToString, ws.ToString("0.000"), ci.ToString("0.000"), _
                               area.ToString("0.000"), jisinF.ToString("0.00")) + vbNewLine
        jisin = taovalue.To45Adust(jisinF, 2)
        Return weistr
    End Function
    ''' <summary>
    ''' Factor = WindKaiPower / 1000 × g_height / MitukeArea / 2; for example 12000 / 1000 = 12,
    ''' then × 3.0 / 40 / 2 = 0.45. X uses WindKaiPowerX with the 東面 area, and Y uses WindKaiPowerY
    ''' with the 南面 area. The wind forces are calculated first when WindpCalcFlag is 0.
    ''' </summary>
    Private Function HorizonWindFactor(ByVal kaino As Integer, ByVal xy As XYHoukou, ByRef wind As Single) As String
        Dim windindex As Integer = 0
        Dim qw, area As Single
        Dim windstr, objstr As String
        Dim windF As Single
        objstr = "{0}F  βw = {1} / {2} * {3} / 2 = {4}"
        If g_appdata.g_clswind.WindpCalcFlag = 0 Then
            g_appdata.g_clswind.WindPowerCalc()
        End If
        Select Case xy
            Case XYHoukou.XHoukou
                ' The division by 1000 rescales the WindKaiPowerX value before it enters the
                ' factor; DetailKaiAns applies the same scaling.
                qw = g_appdata.g_clswind.WindKaiPowerX(kaino, windindex) / 1000
                area = g_appdata.g_clswind.MitukeArea(kaino, taowind.WindNews.東面)
            Case XYHoukou.YHoukou
                qw = g_appdata.g_clswind.WindKaiPowerY(kaino, windindex) / 1000
                area = g_appdata.g_clswind.MitukeArea(kaino, taowind.WindNews.南面)
        End Select
        windF = qw * g_height(kaino) / area / 2
        wind = taovalue.To45Adust(windF, 2)
        windstr = ""
        windstr &= String.Format(objstr, kaino.ToString, qw.ToString("0.000"), area.ToString("0.000"), g_height(kaino).ToString("0.000"), windF.ToString("0.00")) & vbNewLine
        Return windstr
    End Function
    ''' <summary>
    ''' Rough results of one storey for both directions. Each non-empty axis name is printed,
    ''' followed by its span row when the slot has a span; the closing slot has span 0, so only its
    ''' name appears.
    ''' </summary>
    Private Function RoughQaAns(ByVal kaino As Integer) As String
        Dim kai As Integer = kaino - m_minkai
        Dim n As Integer
        Dim xystr As String
        Dim roughdata As String
        Dim xjikuname, yjikuname As String
        Dim titlestr As String = RoughQaTitle()
        xystr = "X方向" & vbNewLine & vbNewLine
        xystr &= titlestr & vbNewLine
        ' The table width can exceed this storey's span count. Slots never filled hold Nothing,
        ' which VB compares equal to an empty string, so they are skipped.
        n = m_xhorizondata.GetLength(1) - 1
        For s As Integer = 0 To n
            xjikuname = m_xhorizondata(kai, s).jikuname1
            If xjikuname <> "" Then
                xystr &= xjikuname & vbNewLine
                roughdata = RoughQaOneAns(m_xhorizondata(kai, s))
                If roughdata <> "" Then
                    xystr &= "　　" + roughdata + vbNewLine
                End If
            End If
        Next
        xystr &= vbNewLine & vbNewLine
        n = m_yhorizondata.GetLength(1) - 1
        xystr &= "Y方向" & vbNewLine & vbNewLine
        xystr &= titlestr & vbNewLine
        For s As Integer = 0 To n
            yjikuname = m_yhorizondata(kai, s).jikuname1
            If yjikuname <> "" Then
                xystr &= yjikuname & vbNewLine
                roughdata = RoughQaOneAns(m_yhorizondata(kai, s))
                If roughdata <> "" Then
                    xystr &= "　　" + roughdata + vbNewLine
                End If
            End If
        Next
        xystr &= vbNewLine & vbNewLine
        Return xystr
    End Function
    ''' <summary>
    ''' Single-direction form of the rough table; any other direction value returns an empty string.
    ''' </summary>
    Friend Function RoughQaAns(ByVal kaino As Integer, ByVal xy As XYHoukou) As String
        Dim kai As Integer = kaino - m_minkai
        Dim n As Integer
        Dim xystr As String
        Dim roughdata As String
        Dim jikuname As String
        Dim titlestr As String = RoughQaTitle()
        Select Case xy
            Case XYHoukou.XHoukou
                xystr = "X方向" & vbNewLine & vbNewLine
                xystr &= titlestr & vbNewLine
                n = m_xhorizondata.GetLength(1) - 1
                For s As Integer = 0 To n
                    jikuname = m_xhorizondata(kai, s).jikuname1
                    If jikuname <> "" Then
                        xystr &= jikuname & vbNewLine
                        roughdata = RoughQaOneAns(m_xhorizondata(kai, s))
                        If roughdata <> "" Then
                            xystr &= "　　" + roughdata + vbNewLine
                        End If
                    End If
                Next
            Case XYHoukou.YHoukou
                xystr = "Y方向" & vbNewLine & vbNewLine
                xystr &= titlestr & vbNewLine
                n = m_yhorizondata.GetLength(1) - 1
                For s As Integer = 0 To n
                    jikuname = m_yhorizondata(kai, s).jikuname1
                    If jikuname <> "" Then
                        xystr &= jikuname & vbNewLine
                        roughdata = RoughQaOneAns(m_yhorizondata(kai, s))
                        If roughdata <> "" Then
                            xystr &= "　　" + roughdata + vbNewLine
                        End If
                    End If
                Next
            Case Else
                xystr = ""
                Return xystr
        End Select
        xystr &= vbNewLine & vbNewLine
        Return xystr
    End Function
    ''' <summary>
    ''' Mark printed after an axis name, looked up through JikuLineJudge and m_jikumark; a position
    ''' with no matching line prints ×.
    ''' </summary>
    Private Function JikuJudgeMark(ByVal xy As XYHoukou, ByVal kaiindex As Integer, ByVal pos As Single) As String
        Dim judgemark As String
        Dim jikuline As WallLineType
        jikuline = JikuLineJudge(xy, kaiindex, pos)
        judgemark = m_jikumark(jikuline)
        Return judgemark
    End Function
    ''' <summary>
    ''' Returns the class of the first line in the storey's table whose pos equals pos under
    ''' SingleCompare, or LineTypeFree when none matches.
    ''' </summary>
    Private Function JikuLineJudge(ByVal xy As XYHoukou, ByVal kaiindex As Integer, ByVal pos As Single) As WallLineType
        Select Case xy
            Case XYHoukou.XHoukou
                For s As Integer = 0 To m_xhorizonline.GetLength(1) - 1
                    If taovalue.SingleCompare(m_xhorizonline(kaiindex, s).pos, pos) = 0 Then
                        Return m_xhorizonline(kaiindex, s).walllinejudge
                    End If
                Next
            Case XYHoukou.YHoukou
                For s As Integer = 0 To m_yhorizonline.GetLength(1) - 1
                    If taovalue.SingleCompare(m_yhorizonline(kaiindex, s).pos, pos) = 0 Then
                        Return m_yhorizonline(kaiindex, s).walllinejudge
                    End If
                Next
        End Select
        Return WallLineType.LineTypeFree

    End Function
    ''' <summary>
    ''' One fixed-width row of the rough table, in the column order of RoughQaTitle. Free spans get
    ''' 片 after the span and doubled β values, matching the doubled Qe and Qw. The ratios shown are
    ''' recomputed from qe, qw and qa, while the OK/NG text comes from MakeRoughKukanData. The row
    ''' is empty when span is not positive.
    ''' </summary>
    Private Function RoughQaOneAns(ByVal data As HorizonData) As String
        Dim outstr As String = ""
        Dim workstr As String
        Dim sp As Single = data.span
        Dim ratio As Single
        Dim kata As String = ""
        If sp > 0 Then
            If data.free Then
                kata = "片"

            End If
            workstr = taostring.RightAdjust(sp.ToString("0.000") + kata, 8)
            outstr &= workstr
            workstr = taostring.RightAdjust(data.depth.ToString("0.000"), 10)
            outstr &= workstr
            workstr = taostring.RightAdjust(data.alph.ToString("0.0"), 5)
            outstr &= workstr
            Dim temp As Single = data.beta_jisin
            If data.free Then
                temp *= 2
            End If
            workstr = taostring.RightAdjust(temp.ToString("0.00"), 7)
            outstr &= workstr
            workstr = taostring.RightAdjust(data.qe.ToString("0.000"), 10)
            outstr &= workstr
            temp = data.beta_wind
            If data.free Then
                temp *= 2
            End If
            workstr = taostring.RightAdjust(temp.ToString("0.00"), 7)
            outstr &= workstr
            workstr = taostring.RightAdjust(data.qw.ToString("0.000"), 10)
            outstr &= workstr
            workstr = taostring.RightAdjust(data.qa.ToString("0.000"), 8)
            outstr &= workstr
            ratio = data.qe / data.qa
            workstr = ratio.ToString("0.00") & "(" & data.qejudge & ")"
            workstr = taostring.RightAdjust(workstr, 10)
            outstr &= workstr
            ratio = data.qw / data.qa
            workstr = ratio.ToString("0.00") & "(" & data.qwjudge & ")"
            workstr = taostring.RightAdjust(workstr, 10)
            outstr &= workstr

        End If

        Return outstr
    End Function
    ''' <summary>
    ''' Column labels in the order RoughQaOneAns writes its values, each centred to its own width.
    ''' </summary>
    Private Function RoughQaTitle() As String
        Dim retstr As String
        Dim wkstr As String
        retstr = "　　"
        wkstr = "スパン(L)"
        retstr &= taostring.CenterAdjust(wkstr, 12)
        wkstr = "奥行(H)"
        retstr &= taostring.CenterAdjust(wkstr, 8)
        wkstr = "α"
        retstr &= taostring.CenterAdjust(wkstr, 5)
        wkstr = "βe"
        retstr &= taostring.CenterAdjust(wkstr, 5)
        wkstr = "Qe=αβeHL"
        retstr &= taostring.CenterAdjust(wkstr, 12)
        wkstr = "βw"
        retstr &= taostring.CenterAdjust(wkstr, 5)
        wkstr = "Qw=αβwL"
        retstr &= taostring.CenterAdjust(wkstr, 12)
        wkstr = "Qa"
        retstr &= taostring.CenterAdjust(wkstr, 8)
        wkstr = "Qe/Qa"
        retstr &= taostring.CenterAdjust(wkstr, 10)
        wkstr = "Qw/Qa"
        retstr &= taostring.CenterAdjust(wkstr, 10)
        Return retstr
    End Function

    ''' <summary>
    ''' Legend text for the report. When g_calchorizon is 0, it gives the first method's description
    ''' and the DetailValueHanrei symbols. When it is 1, it gives the span method description plus
    ''' the factor working from HorizonRoughFactor, split at ChrW(1) into the jisin part and the
    ''' wind part. In every case the specification text from g_clshorizon is appended.
    ''' </summary>
    Friend Function HorizonCalcHanrei() As String
        Dim hanreistr As String = ""
        Dim tstr As String = ""
        Dim retstr As String
        Select Case g_appdata.g_calchorizon
            Case 0
                hanreistr = "階の水平構面全体を連続梁としたモデルで検討する" & vbNewLine & vbNewLine
                tstr = DetailValueHanrei()
            Case 1
                hanreistr = "水平構面を下階の有効耐力壁線ごとに区切ってそれぞれを両端ピンの梁とみなして検討する"
                hanreistr &= vbNewLine
                hanreistr &= "スパンの片は片持ち梁モデルで検討"
                hanreistr &= vbNewLine & vbNewLine
                ' Calling HorizonRoughFactor here also recomputes m_jisin, m_windx and m_windy.
                Dim readstr As String = HorizonRoughFactor()
                Dim strary() As String = Split(readstr, ChrW(1))
                hanreistr &= "2.4.6 解説にならい地震用重量算定より床水平構面単位面積当たり重量⊿Wを算定し、"
                hanreistr &= vbNewLine
                hanreistr &= "(2.4.6.9)式の係数(βe)2.4を各階の層せん断力係数を考慮したWeによる係数に置き換える"
                hanreistr &= vbNewLine & vbNewLine
                hanreistr &= strary(0) & vbNewLine
                hanreistr &= "風圧力に対しては各階風圧力算定より(2.4.6.11)式Wwを各階風圧力/見付面積*階高とし、"
                hanreistr &= vbNewLine
                hanreistr &= "(2.4.6.14)式の係数(βw)1.7を(2.4.6.13)式により置き換える"
                hanreistr &= vbNewLine & vbNewLine
                hanreistr &= strary(1)

        End Select
        retstr = "水平構面仕様" + vbNewLine
        retstr &= g_appdata.g_clshorizon.SiyouPrintData(True)
        retstr &= vbNewLine & vbNewLine
        hanreistr &= retstr
        If tstr <> "" Then
            ' The symbol legend passes through WidthStringCut with 175 and 7 before it is
            ' appended.
            tstr = WidthStringCut(tstr, 175, 7)
            hanreistr &= tstr & vbNewLine
        End If
        Return hanreistr

    End Function
    ''' <summary>
    ''' Rough report for one storey: the per-axis capacities from KukanYukaQa for X and then Y,
    ''' followed by the span table from RoughQaAns.
    ''' </summary>
    Friend Function HorizonRoughAns(ByVal kaino As Integer) As String
        Dim qa As String
        qa = KukanYukaQa(kaino, XYHoukou.XHoukou)
        qa &= KukanYukaQa(kaino, XYHoukou.YHoukou)
        qa &= RoughQaAns(kaino)
        Return qa
    End Function
    ''' <summary>
    ''' 水平構面内法長さＬｉと短期許容せん断耐力Ｑａｉ
    ''' </summary>
    Friend Function KukanYukaQa(ByVal kaino As Integer, ByVal xy As XYHoukou) As String
        ' Lists each axis of the storey with its mark, then, for the span beside it, the strip
        ' width L and the Qa formula at each end as returned by LineQaLength. X walks the lines
        ' from the last index down to 1, pairing loc(s - 1) with loc(s). Y walks from 0 to the
        ' second to last, pairing loc(s) with loc(s + 1). The axis not printed by the loop is
        ' added at the end.
        Dim loc() As Single
        loc = g_appdata.g_clscalc.EwallLinePosList(xy, kaino)
        Dim arr() As Single
        Dim pos1, pos2 As Single
        Dim si, ei, kan, kaiindex, lnei As Integer
        Dim kjn As String = ""
        Dim qastring, jikumarkstr As String
        qastring = ""
        jikumarkstr = ""
        If xy = XYHoukou.XHoukou Then
            si = loc.Length - 1
            ei = si
            kan = 1
            lnei = -1
        Else
            si = loc.Length - 2
            ei = 0
            kan = si
            lnei = 1
        End If
        Dim jikunamestr As String
        kaiindex = kaino - m_minkai
        For s As Integer = ei To kan Step lnei
            If xy = XYHoukou.XHoukou Then
                jikunamestr = JikuJudgeMark(xy, kaiindex, loc(s))
                jikumarkstr &= "　" + JikuNameY(loc(s)) + jikunamestr + vbNewLine
                ' pos1 and pos2 receive depths here, not positions; kjn and qastring receive the
                ' formulas for the pos1 side and the pos2 side.
                arr = LineQaLength(kaino + 1, xy, loc(s - 1), loc(s), pos1, pos2, kjn, qastring)
            Else
                jikunamestr = JikuJudgeMark(xy, kaiindex, loc(s))
                jikumarkstr &= "　" + JikuNameX(loc(s)) + jikunamestr + vbNewLine

                arr = LineQaLength(kaino + 1, XYHoukou.YHoukou, loc(s), loc(s + 1), pos1, pos2, kjn, qastring)
            End If
            jikumarkstr &= "　　　" + "L = " + pos2.ToString("0.000") + " m" + vbNewLine
            jikumarkstr &= "　　　" + "Qa = " + qastring + vbNewLine + vbNewLine

            jikumarkstr &= "　　　" + "L = " + pos1.ToString("0.000") + " m" + vbNewLine
            jikumarkstr &= "　　　" + "Qa = " + kjn + vbNewLine

        Next
        ' For X the loop stopped at index 1, so axis 0 closes the list; for Y, the last axis
        ' closes it.
        If xy = XYHoukou.XHoukou Then
            jikunamestr = JikuJudgeMark(xy, kaiindex, loc(0))
            jikumarkstr &= "　" + JikuNameY(loc(0)) + jikunamestr + vbNewLine + vbNewLine
        Else
            jikunamestr = JikuJudgeMark(xy, kaiindex, loc(si + 1))
            jikumarkstr &= "　" + JikuNameX(loc(si + 1)) + jikunamestr + vbNewLine + vbNewLine
        End If

        Return jikumarkstr
    End Function
    ''' <summary>
    ''' Works like HorizonQa but keeps both ends apart. Through the ByRef arguments it also returns
    ''' the summed strip widths and, for each end, a formula such as 2.00 * 3.000 + 1.50 * 1.000 =
    ''' 7.500 kN. The loop ends at the first g_gousei entry whose Pos1.X is 0.
    ''' </summary>
    Friend Function LineQaLength(ByVal kaino As Integer, ByVal xy As XYHoukou, ByVal pos1 As Single, ByVal pos2 As Single, _
                                   ByRef depth1 As Single, ByRef depth2 As Single, ByRef siki1 As String, ByRef siki2 As String) As Single()
        Dim kaiindex As Integer = kaino - g_MemberProp(TaoMember.KAIDAN).FirstKai
        Dim judge1, judge2 As Integer
        Dim p1, p2 As PointF
        Dim sp, mtc, areaqa As Single
        Dim qa1, qa2 As Single
        Dim tdepth1, tdepth2 As Single
        Dim timen As Integer
        Dim offset As Single
        qa1 = 0
        qa2 = 0
        tdepth1 = 0
        tdepth2 = 0
        siki1 = ""
        siki2 = ""
        offset = 0.001
        timen = g_gousei.GetLength(1) - 1
        For s As Integer = 0 To timen
            p1 = g_gousei(kaiindex, s).Pos1
            If p1.X = 0 Then
                Exit For
            End If
            p2 = g_gousei(kaiindex, s).Pos2
            mtc = g_gousei(kaiindex, s).A
            Select Case xy
                Case XYHoukou.XHoukou
                    sp = p2.X - p1.X
                    judge1 = taogrfx.AreaYPoint(p1.Y, p2.Y, pos1 + offset, False)
                    If judge1 = 0 Then
                        tdepth1 += sp
                        areaqa = mtc * sp
                        qa1 += areaqa
                        ' Terms after the first are joined with +, so an end with no matching
                        ' entry ends up as just = 0.000 kN.
                        If siki1 <> "" Then
                            siki1 &= " + "
                        End If
                        siki1 &= mtc.ToString("0.00") & " * " & sp.ToString("0.000")
                    End If
                    judge2 = taogrfx.AreaYPoint(p1.Y, p2.Y, pos2 - offset, False)
                    If judge2 = 0 Then
                        tdepth2 += sp
                        areaqa = mtc * sp
                        qa2 += areaqa
                        If siki2 <> "" Then
                            siki2 &= " + "
                        End If
                        siki2 &= mtc.ToString("0.00") & " * " & sp.ToString("0.000")
                    End If
                Case XYHoukou.YHoukou
                    sp = p2.Y - p1.Y
                    judge1 = taogrfx.AreaYPoint(p1.X, p2.X, pos1 + offset, True)
                    If judge1 = 0 Then
                        tdepth1 += sp
                        areaqa = mtc * sp
                        qa1 += areaqa
                        If siki1 <> "" Then
                            siki1 &= " + "
                        End If
                        siki1 &= mtc.ToString("0.00") & " * " & sp.ToString("0.000")
                    End If
                    judge2 = taogrfx.AreaYPoint(p1.X, p2.X, pos2 - offset, True)
                    If judge2 = 0 Then
                        tdepth2 += sp
                        areaqa = mtc * sp
                        qa2 += areaqa
                        If siki2 <> "" Then
                            siki2 &= " + "
                        End If
                        siki2 &= mtc.ToString("0.00") & " * " & sp.ToString("0.000")
                    End If

            End Select
        Next
        siki1 &= " = " & qa1.ToString("0.000") & " kN"
        siki2 &= " = " & qa2.ToString("0.000") & " kN"
        depth1 = tdepth1
        depth2 = tdepth2
        Dim retvalue() As Single
        ' Both directions return the pos1-side capacity first, as KukanDepth returns the depths.
        ' KukanQa hands this array to AnsKukanQa unchanged, so qa1/qa2 in DetailData follow this
        ' order.
        retvalue = New Single() {qa1, qa2}
        Return retvalue

    End Function
#Region "詳細"
    ''' <summary>
    ''' Each storey number s is passed to the outline builders as s + 1; the results are stored by
    ''' storey index.
    ''' </summary>
    Private Sub YukaGouseiOutLine()
        Dim kaisu As Integer = m_kaisuu - m_minkai
        ReDim m_gouseioutline(kaisu)
        ReDim m_yukaoutline(kaisu)
        ReDim m_fukinuke(kaisu)
        ReDim m_fukinukeX(kaisu)
        ReDim m_fukinukeY(kaisu)
        For s As Integer = m_minkai To m_kaisuu
            m_gouseioutline(s - m_minkai) = dorlenex.MakeGouseiOutLine(s + 1, False)
            m_yukaoutline(s - m_minkai) = dorlenex.MakeGouseiOutLine(s + 1, True)
            m_fukinuke(s - m_minkai) = dorlenex.MakeFukinukeOutLine(s + 1)
        Next


    End Sub
    ''' <summary>
    ''' Resets m_err and rebuilds the lines before DetailCalc, which reads pos and jikuname from
    ''' them; the report values are filled later by DetailKaiAns.
    ''' </summary>
    Friend Sub HorizonDetailCalc()
        m_err = New clstaoError
        LineCalc()
        DetailCalc()
    End Sub
    ''' <summary>
    ''' Returns the array itself, so the caller also sees ratios written by later AnsQratio calls.
    ''' </summary>
    Friend Function Xratio() As RatioData(,)
        Return m_Xratio
    End Function
    Friend Function Yratio() As RatioData(,)
        Return m_Yratio
    End Function
    ''' <summary>
    ''' Builds the outlines first, then stores the area of polygon 0 of each.
    ''' </summary>
    Private Sub YukaGouseiArea()
        Dim polyarr() As PointF
        Dim area As Single
        YukaGouseiOutLine()
        Dim kaisu As Integer = m_kaisuu - m_minkai
        ReDim m_gouseiarea(kaisu)
        ReDim m_yukaarea(kaisu)
        For s As Integer = 0 To m_kaisuu - m_minkai
            polyarr = taovalue.ArrayList2PointF(m_gouseioutline(s), 0)
            area = taogrfx.PolyArea(polyarr, True)
            m_gouseiarea(s) = area
            polyarr = taovalue.ArrayList2PointF(m_yukaoutline(s), 0)
            area = taogrfx.PolyArea(polyarr, True)
            m_yukaarea(s) = area
        Next


    End Sub
    Private Sub DetailCalc()
        For kaino As Integer = m_minkai To m_kaisuu
            DetailKaiCalc(kaino)
        Next
    End Sub
    ''' <summary>
    ''' Fills one storey's DetailData for X and then Y. EwallLineEq and EwallLineWq return a storey
    ''' total and fill a per-line array at the given positions. The storey above is evaluated at
    ''' this storey's positions, so each line also has the value from above. On the top storey the
    ''' upper arrays are zero-filled to the same length.
    ''' </summary>
    Private Sub DetailKaiCalc(ByVal kaino As Integer)
        Dim totalamount As Integer = m_kaisuu - m_minkai
        Dim xjisinstart, xjisinend, yjisinstart, yjisinend As Integer

        Dim lowerjisin() As Single = {}
        Dim lowerqe() As Single = {}


        Dim upperjisin() As Single = {}
        Dim upperqw() As Single = {}
        Dim windq() As Single = {}

        ' MinMaxIndex limits the segments to the lines that fall inside the floor box of this
        ' storey and the one above.
        MinMaxIndex(kaino, xjisinstart, xjisinend, yjisinstart, yjisinend)
        Dim kaiindex As Integer = kaino - m_minkai
        Dim xy As XYHoukou
        xy = XYHoukou.XHoukou
        ' These positions are this storey's own wall lines; the index s used below refers to this
        ' list and to the Horizonline table alike.
        Dim alignarr() As Single = g_appdata.g_clscalc.EwallLinePosList(xy, kaino)


        Dim posarr As ArrayList
        posarr = taovalue.SingleArray2ArrayList(alignarr)
        Dim quest, qust As Single
        quest = g_appdata.g_clscalc.EwallLineEq(xy, kaino, posarr, lowerjisin)
        m_Xqe(kaiindex) = quest
        If kaino < m_kaisuu Then
            ' Writes the storey above's total into the next index; when the loop reaches that
            ' storey, its own result overwrites it.
            qust = g_appdata.g_clscalc.EwallLineEq(xy, kaino + 1, posarr, upperjisin)
            m_Xqe(kaiindex + 1) = qust
        Else
            ' Zero-filled to the length of lowerjisin so upperjisin can be indexed with the same
            ' line numbers.
            ReDim upperjisin(lowerjisin.Length - 1)
        End If
        Dim qewind, qwust As Single
        ' upperqw receives this storey's per-line values and windq the storey above's.
        qewind = g_appdata.g_clscalc.EwallLineWq(xy, kaino, posarr, upperqw)
        m_Xwe(kaiindex) = qewind
        If kaino < m_kaisuu Then
            qwust = g_appdata.g_clscalc.EwallLineWq(xy, kaino + 1, posarr, windq)
            m_Xwe(kaiindex + 1) = qwust

        Else
            ReDim windq(upperqw.Length - 1)
        End If
        Dim xjn, xjcount As Integer
        xjn = m_xwallline.Length - 1
        ' GetLength(1) is the current number of line slots.
        xjcount = m_Xdetail.GetLength(1)
        Dim xdd As DetailData
        Dim jisinmin As Single
        ' Widens both arrays when this storey has more lines than the current width. The new width
        ' gives one slot per wall line, so the closing slot at xjisinend exists.
        If xjn > xjcount Then
            ReDim Preserve m_Xdetail(totalamount, xjn)
            ReDim Preserve m_Xratio(totalamount, xjn)
        End If

        ' Builds the segments between consecutive lines inside the MinMaxIndex range; segment s
        ' stores the loads of its left line s.
        For s As Integer = xjisinstart To xjisinend - 1
            xdd = MakeDetailKukanData(kaino, xy, s, s + 1, lowerjisin, upperjisin, upperqw, windq)
            m_Xdetail(kaiindex, s) = xdd
        Next
        ' The closing slot takes the end line's name and its loads, which the P and Q rows print
        ' after the last segment when a page reaches it.
        Dim jname As String = m_xhorizonline(kaiindex, xjisinend).jikuname
        m_Xdetail(kaiindex, xjisinend).jikuname1 = jname
        jisinmin = lowerjisin(xjisinend)
        m_Xdetail(kaiindex, xjisinend).jisinP1 = jisinmin
        m_Xdetail(kaiindex, xjisinend).jisinP2 = upperjisin(xjisinend)
        jisinmin = upperqw(xjisinend)
        m_Xdetail(kaiindex, xjisinend).windP1 = jisinmin
        m_Xdetail(kaiindex, xjisinend).windP2 = windq(xjisinend)
        xy = XYHoukou.YHoukou
        xjn = m_ywallline.Length - 1
        xjcount = m_Ydetail.GetLength(1)
        If xjn > xjcount Then
            ReDim Preserve m_Ydetail(totalamount, xjn)
            ReDim Preserve m_Yratio(totalamount, xjn)
        End If
        alignarr = g_appdata.g_clscalc.EwallLinePosList(xy, kaino)
        posarr = taovalue.SingleArray2ArrayList(alignarr)
        quest = g_appdata.g_clscalc.EwallLineEq(xy, kaino, posarr, lowerjisin)
        m_Yqe(kaiindex) = quest
        If kaino < m_kaisuu Then
            qust = g_appdata.g_clscalc.EwallLineEq(XYHoukou.YHoukou, kaino + 1, posarr, upperjisin)
            m_Yqe(kaiindex + 1) = qust
        Else
            ReDim upperjisin(lowerjisin.Length - 1)
        End If
        qewind = g_appdata.g_clscalc.EwallLineWq(XYHoukou.YHoukou, kaino, posarr, upperqw)
        m_Ywe(kaiindex) = qewind
        If kaino < m_kaisuu Then
            qwust = g_appdata.g_clscalc.EwallLineWq(XYHoukou.YHoukou, kaino + 1, posarr, windq)
            m_Ywe(kaiindex + 1) = qwust

        Else
            ReDim windq(upperqw.Length - 1)
        End If

        xjn = m_ywallline.Length - 1
        xjcount = m_Ydetail.GetLength(1)
        If xjn > xjcount Then
            ReDim Preserve m_Ydetail(totalamount, xjn)
            ReDim Preserve m_Yratio(totalamount, xjn)
        End If
        For s As Integer = yjisinstart To yjisinend - 1
            xdd = MakeDetailKukanData(kaino, XYHoukou.YHoukou, s, s + 1, lowerjisin, upperjisin, upperqw, windq)
            m_Ydetail(kaiindex, s) = xdd
        Next
        ' The Y closing slot stores the name in jikuname2. AnsJikuName reads jikuname1 of this
        ' slot and, when that is empty, falls back to jikuname2 of the segment before it.
        jname = m_yhorizonline(kaiindex, yjisinend).jikuname
        m_Ydetail(kaiindex, yjisinend).jikuname2 = jname
        jisinmin = lowerjisin(yjisinend)
        m_Ydetail(kaiindex, yjisinend).jisinP1 = jisinmin
        m_Ydetail(kaiindex, yjisinend).jisinP2 = upperjisin(yjisinend)
        jisinmin = upperqw(yjisinend)
        m_Ydetail(kaiindex, yjisinend).windP1 = jisinmin
        m_Ydetail(kaiindex, yjisinend).windP2 = windq(yjisinend)
    End Sub
    ''' <summary>
    ''' Bounding box of the storey's floor from taowind.KaiYukaMinMax. Below the top storey it is
    ''' widened to cover the storey above too: pos1 takes the upper value when that is smaller, and
    ''' pos2 when it is larger. Example: 1.0 to 9.0 below and 0.0 to 10.0 above give 0.0 to 10.0.
    ''' </summary>
    Private Function MinMaxArea(ByVal kaino As Integer) As zenteNix.taogrfx.TaoLine
        Dim polyline As zenteNix.taogrfx.TaoLine
        polyline = taowind.KaiYukaMinMax(kaino)
        Dim kaimax As Integer
        kaimax = m_kaisuu
        If kaino < kaimax Then
            Dim upperline As zenteNix.taogrfx.TaoLine
            upperline = taowind.KaiYukaMinMax(kaino + 1)
            If taovalue.SingleCompare(polyline.pos1.X, upperline.pos1.X) = 1 Then
                polyline.pos1.X = upperline.pos1.X
            End If
            If taovalue.SingleCompare(polyline.pos1.Y, upperline.pos1.Y) = 1 Then
                polyline.pos1.Y = upperline.pos1.Y
            End If
            If taovalue.SingleCompare(polyline.pos2.X, upperline.pos2.X) = -1 Then
                polyline.pos2.X = upperline.pos2.X
            End If
            If taovalue.SingleCompare(polyline.pos2.Y, upperline.pos2.Y) = -1 Then
                polyline.pos2.Y = upperline.pos2.Y
            End If
        End If

        Return polyline
    End Function
    ''' <summary>
    ''' 区画を決める軸線位置の配列を求める
    ''' </summary>
    Friend Function KubunPosList(ByVal kaino As Integer, ByVal xy As XYHoukou) As Single()
        ' Returns the positions of the lines from the first to the last index that MinMaxIndex
        ' gives, in table order, for the chosen direction.
        Dim ymin, ymax, xmin, xmax As Integer
        MinMaxIndex(kaino, xmin, xmax, ymin, ymax)
        Dim cn As Integer = 0
        Dim posary(-1) As Single
        Dim kaiindex As Integer = kaino - m_minkai
        Select Case xy
            Case XYHoukou.XHoukou
                For s As Integer = xmin To xmax
                    ReDim Preserve posary(cn)
                    posary(cn) = m_xhorizonline(kaiindex, s).pos
                    cn += 1
                Next

            Case XYHoukou.YHoukou

                For s As Integer = ymin To ymax
                    ReDim Preserve posary(cn)
                    posary(cn) = m_yhorizonline(kaiindex, s).pos
                    cn += 1
                Next

        End Select
        Return posary

    End Function
    ''' <summary>
    ''' x1 and x2 are the first and last X-table lines whose pos lies within the box's Y extent; y1
    ''' and y2 are the same for the Y table and the X extent. A value of -1 means none was found,
    ''' and entries with pos 0 are skipped. Example: positions 0.91, 2.73, 4.55 and 6.37 with a box
    ''' from 1.0 to 6.37 give 1 and 3.
    ''' </summary>
    Private Sub MinMaxIndex(ByVal kaino As Integer, ByRef x1 As Integer, ByRef x2 As Integer, ByRef y1 As Integer, ByRef y2 As Integer)
        Dim kaiindex As Integer = kaino - m_minkai
        Dim minmaxline As zenteNix.taogrfx.TaoLine
        minmaxline = MinMaxArea(kaino)
        x1 = -1
        x2 = -1
        y1 = -1
        y2 = -1
        Dim judge As Integer
        For v As Integer = 0 To m_xhorizonline.GetLength(1) - 1
            Dim pos As Single = m_xhorizonline(kaiindex, v).pos
            If pos > 0 Then
                judge = taovalue.SingleCompare(minmaxline.pos1.Y, pos)
                ' x1 keeps the first qualifying index, while x2 is overwritten by each later one,
                ' so it ends on the last.
                If x1 = -1 AndAlso judge <= 0 Then
                    x1 = v
                End If
                judge = taovalue.SingleCompare(minmaxline.pos2.Y, pos)
                If judge >= 0 Then
                    x2 = v
                End If
            End If
        Next
        For v As Integer = 0 To m_yhorizonline.GetLength(1) - 1
            Dim pos As Single = m_yhorizonline(kaiindex, v).pos
            If pos > 0 Then
                judge = taovalue.SingleCompare(minmaxline.pos1.X, pos)
                If y1 = -1 AndAlso judge <= 0 Then
                    y1 = v
                End If
                judge = taovalue.SingleCompare(minmaxline.pos2.X, pos)
                If judge >= 0 Then
                    y2 = v
                End If
            End If
        Next
    End Sub
    ''' <summary>
    ''' Copies the two lines' positions and names but takes the per-line loads at index1 only. The
    ''' loads of line index2 reach the report through the next segment or the closing slot.
    ''' </summary>
    Private Function MakeDetailKukanData(ByVal kaino As Integer, ByVal xy As XYHoukou, ByVal index1 As Integer, ByVal index2 As Integer, ByVal jisin() As Single, ByVal upperjisin() As Single, ByVal wind() As Single, ByVal upperwind() As Single) As DetailData
        Dim kaiindex As Integer = kaino - m_minkai


        Dim horzline1 As New Horizonline
        Dim horzline2 As New Horizonline
        Dim detaildata As New DetailData
        Select Case xy
            Case XYHoukou.XHoukou
                horzline1 = m_xhorizonline(kaiindex, index1)
                horzline2 = m_xhorizonline(kaiindex, index2)
            Case XYHoukou.YHoukou
                horzline1 = m_yhorizonline(kaiindex, index1)
                horzline2 = m_yhorizonline(kaiindex, index2)
        End Select
        detaildata.pos1 = horzline1.pos
        detaildata.jikuname1 = horzline1.jikuname
        detaildata.pos2 = horzline2.pos
        detaildata.jikuname2 = horzline2.jikuname
        detaildata.span = detaildata.pos2 - detaildata.pos1


        detaildata.jisinP1 = jisin(index1)
        detaildata.jisinP2 = upperjisin(index1)
        detaildata.windP1 = wind(index1)
        detaildata.windP2 = upperwind(index1)

        Return detaildata
    End Function
    ''' <summary>
    ''' Per-storey report for one direction. It first gives the per-area jisin load we = (own total
    ''' − total of the storey above) / floor area, for example (30 − 12) / 60 = 0.300 kN/㎡. It then
    ''' gives the per-area wind load ww = WindKaiPower / 1000 / MitukeArea. Both pass through
    ''' To45Adust with 3 before the detail tables use them.
    ''' </summary>
    Friend Function DetailKaiAns(ByVal kaino As Integer, ByVal xy As XYHoukou) As String
        Dim kaiindex As Integer = kaino - m_minkai
        Dim outstring As String = ""
        Dim jisinu, kukanarea As Single
        Dim windu, windkukanarea As Single
        Dim wind As Integer = 0
        Select Case xy
            Case XYHoukou.XHoukou
                outstring = "X方向" + vbNewLine
                jisinu = m_Xqe(kaiindex)
                ' On the top storey nothing is subtracted.
                If kaino < m_kaisuu Then
                    jisinu -= m_Xqe(kaiindex + 1)
                End If
                outstring &= "地震力水平構面面積あたり we = " + jisinu.ToString("0.000")
                kukanarea = m_yukaarea(kaiindex)
                outstring &= " / " + kukanarea.ToString("0.000")
                jisinu /= kukanarea
                outstring &= " = " + jisinu.ToString("0.000") + " kN/㎡" + vbNewLine
                jisinu = taovalue.To45Adust(jisinu, 3)

                ' X uses the 東面 area and WindKaiPowerX, matching HorizonWindFactor.
                windkukanarea = g_appdata.g_clswind.MitukeArea(kaino, taowind.WindNews.東面)
                windu = g_appdata.g_clswind.WindKaiPowerX(kaino, wind) / 1000
                outstring &= "風圧力見付面積あたり ww = " + windu.ToString("0.000")
                outstring &= " / " + windkukanarea.ToString("0.000")
                windu /= windkukanarea
                outstring &= " = " + windu.ToString("0.000") + " kN/㎡" + vbNewLine + vbNewLine
                windu = taovalue.To45Adust(windu, 3)
                outstring &= DetailKaiAns(kaino, XYHoukou.XHoukou, jisinu, windu)
            Case XYHoukou.YHoukou
                outstring = "Y方向" + vbNewLine
                jisinu = m_Yqe(kaiindex)
                If kaino < m_kaisuu Then
                    jisinu -= m_Yqe(kaiindex + 1)
                End If
                outstring &= "地震力水平構面面積あたり we = " + jisinu.ToString("0.000")
                kukanarea = m_yukaarea(kaiindex)
                outstring &= " / " + kukanarea.ToString("0.000")
                jisinu /= kukanarea
                outstring &= " = " + jisinu.ToString("0.000") + " kN/㎡" + vbNewLine
                jisinu = taovalue.To45Adust(jisinu, 3)

                windkukanarea = g_appdata.g_clswind.MitukeArea(kaino, taowind.WindNews.南面)
                windu = g_appdata.g_clswind.WindKaiPowerY(kaino, wind) / 1000
                outstring &= "風圧力見付面積あたり ww = " + windu.ToString("0.000")
                outstring &= " / " + windkukanarea.ToString("0.000")
                windu /= windkukanarea
                outstring &= " = " + windu.ToString("0.000") + " kN/㎡" + vbNewLine + vbNewLine
                windu = taovalue.To45Adust(windu, 3)
                outstring &= DetailKaiAns(kaino, XYHoukou.YHoukou, jisinu, windu)
        End Select
        Return outstring
    End Function

    Private Function DetailKaiAns(ByVal kaino As Integer, ByVal xy As XYHoukou, ByVal jisinunit As Single, ByVal windunit As Single) As String
        Dim kaiindex As Integer = kaino - m_minkai
        Dim xsi, xei, ysi, yei As Integer
        MinMaxIndex(kaino, xsi, xei, ysi, yei)
        xei -= 1
        yei -= 1
        Dim n1, n2 As Integer
        Dim resumestr As String = ""
        Dim workstr As String
        Select Case xy
            Case XYHoukou.XHoukou
                n1 = xsi
                n2 = n1 + 4
                If n2 > xei Then
                    n2 = xei
                End If
                Do
                    workstr = DetailAns(kaiindex, n1, n2, xy, jisinunit, windunit, xei)
                    resumestr &= workstr
                    resumestr &= vbNewLine
                    ' A page ending on the last segment ends the loop; ChrW(1) is added only
                    ' between pages.
                    If n2 = xei Then
                        Exit Do
                    End If
                    n1 = n2 + 1
                    n2 = n1 + 4
                    If n2 > xei Then
                        n2 = xei
                    End If
                    resumestr &= ChrW(1)
                Loop
            Case XYHoukou.YHoukou
                n1 = ysi
                n2 = n1 + 4
                If n2 > yei Then
                    n2 = yei
                End If
                Do
                    workstr = DetailAns(kaiindex, n1, n2, xy, jisinunit, windunit, yei)
                    resumestr &= workstr
                    resumestr &= vbNewLine
                    If n2 = yei Then
                        Exit Do
                    End If
                    n1 = n2 + 1
                    n2 = n1 + 4
                    If n2 > yei Then
                        n2 = yei
                    End If
                    resumestr &= ChrW(1)
                Loop
        End Select

        Return resumestr
    End Function
    ''' <summary>
    ''' Fixed legend of the symbols used in the detail tables.
    ''' </summary>
    Private Function DetailValueHanrei() As String
        Dim retstr As String = "記号説明" & vbNewLine
        retstr &= " L   : スパン(m)  ( )付は片持ち" + vbNewLine
        retstr &= " H   : 区間左右奥行(m)" + vbNewLine
        retstr &= " Qa  : 区間左右水平構面許容せん断耐力(kN)　Σ(⊿Qa * h)" + vbNewLine
        retstr &= " Ae  : 区間水平構面面積(㎡)" + vbNewLine
        retstr &= "ePu  : 上階通り負担地震力(kN)" + vbNewLine
        retstr &= "ePk  : 当階通り負担地震力(kN)" + vbNewLine
        retstr &= " We  : Ceを考慮した区間地震力　水平構面面積あたり地震力 we * Ae" + vbNewLine
        retstr &= " Qe  : 地震力時区間せん断力(kN)　左端Qe1・右端Qe2" + vbNewLine
        retstr &= "     　Qe1= Qe2 + ePk - ePu　　Qe2= Qe1 - We(第1区間片持ち以外 Qe2=0)" + vbNewLine
        retstr &= "Cvoid: 吹抜・階段による負担せん断力の割増係数" + vbNewLine
        retstr &= "Qe/Qa: 地震力時水平構面検定比(判定)　　Cvoid > 1 のとき Qe = Qe * Cvoid" + vbNewLine
        retstr &= " Me  : 地震力区間せん断力による曲げモーメント(kN・m)　左端Me1・右端Me2" + vbNewLine
        retstr &= "       Me1=前区間Me2　　Me2= Me1+(Qe1+Qe2)*L/2(第1区間片持ち以外 Me2=0)" + vbNewLine
        retstr &= "       片持ちを除く最終区間Me2はねじりモーメント" + vbNewLine
        retstr &= " Ae  : 区間見付面積(㎡)" + vbNewLine
        retstr &= "wPu  : 上階通り負担風圧力(kN)" + vbNewLine
        retstr &= "wPk  : 当階通り負担風圧力(kN)" + vbNewLine
        retstr &= " Ww  : 区間風圧力(kN)　見付面積あたり風圧力 ww * Aw" + vbNewLine
        retstr &= " Qw  : 風圧力時区間せん断力(kN)　左端Qw1・右端Qw2" + vbNewLine
        retstr &= "     　Qw1= Qw2 + wPk - wPu  右端Qw2=Qw1 - Ww" + vbNewLine
        retstr &= "Qw/Qa: 風圧力時水平構面検定比(判定)　　Cvoid > 1 のとき Qw = Qw * Cvoid" + vbNewLine
        retstr &= " Mw  : 風圧力区間せん断力による曲げモーメント(kN・m)　左端Mw1・右端Mw2" + vbNewLine
        retstr &= "     　Mw1=前区間Mw2　 Mw2= Mw1+(Qw1+Qw2)*L/2(第1区間片持ち以外 Mw2=0)" + vbNewLine
        retstr &= "       片持ちを除く最終区間Mw2はねじりモーメント" + vbNewLine
        retstr &= "" + vbNewLine
        retstr &= "横架材接合部の引抜力" + vbNewLine
        retstr &= "ねじりモーメント補正せん断力=Me/ΣL(両端片持ちを除く区間距離)と曲げモーメント" + vbNewLine
        retstr &= " Qe' : 地震力時補正せん断力(kN)　Qe-Me/ΣL" + vbNewLine
        retstr &= " Me' : 補正地震力時曲げモーメント(kN・m)　中央表示は中間で最大" + vbNewLine
        retstr &= " Te  : 地震力時引抜力 Te=Me'/Hmin(kN)" + vbNewLine
        retstr &= " Qw' : 風圧力時補正せん断力(kN)　Qw-Mw/ΣL" + vbNewLine
        retstr &= " Mw' : 補正風圧力時曲げモーメント(kN・m)　中央表示は中間で最大" + vbNewLine
        retstr &= " Tw  : 風圧力時引抜力 Tw=Mw'/Hmin(kN)" + vbNewLine

        Return retstr
    End Function
    ''' <summary>
    ''' Builds one page; the calls are ordered by data. AnsDepth, AnsKukanQa and AnsGouseiArea store
    ''' depths, capacities and areas, and AnsJisinW uses gouseiarea. AnsJisinQ stores the shears
    ''' that AnsQratio and AnsJisinM read, and AnsWindArea precedes AnsWindW. The quake ratio pass
    ''' precedes the wind pass, and KukanRoughMoment precedes KukanRoughTention. TentionAns, which
    ''' needs every M2, comes last.
    ''' </summary>
    Private Function DetailAns(ByVal kaiindex As Integer, ByVal n1 As Integer, ByVal n2 As Integer, ByVal xy As XYHoukou, ByVal jisinunit As Single, ByVal windunit As Single, ByVal last As Integer) As String
        Dim retstr As String
        Dim workstr1, workstr2, workstr3, workstr4 As String


        workstr1 = AnsJikuName(kaiindex, n1, n2, xy)
        workstr2 = AnsSpan(kaiindex, n1, n2, xy, last)
        workstr3 = AnsDepth(kaiindex, n1, n2, xy)
        workstr4 = AnsKukanQa(kaiindex, n1, n2, xy)

        Dim workstr5, workstr6, workstr7, workstr8 As String
        Dim workstr9, workstr10, workstr11, workstr12 As String
        Dim workstr13 As String
        Dim workstr14, workstr15 As String
        Dim workstr16, workstr17 As String

        workstr5 = AnsGouseiArea(kaiindex, n1, n2, xy)
        workstr6 = AnsJisinP(kaiindex, n1, n2, True, xy, last)
        workstr7 = AnsJisinP(kaiindex, n1, n2, False, xy, last)
        ' jisinunit is the per-area value from the public DetailKaiAns.
        workstr8 = AnsJisinW(kaiindex, n1, n2, xy, jisinunit)
        workstr9 = AnsJisinQ(kaiindex, n1, n2, xy, last)
        workstr10 = AnsQratio(kaiindex, n1, n2, xy, 0)

        workstr11 = AnsJisinM(kaiindex, n1, n2, xy, last)
        workstr12 = AnsWindArea(kaiindex, n1, n2, xy, last)
        workstr13 = AnsWindP(kaiindex, n1, n2, True, xy, last)
        workstr14 = AnsWindP(kaiindex, n1, n2, False, xy, last)
        workstr15 = AnsWindW(kaiindex, n1, n2, xy, windunit)
        workstr16 = AnsWindQ(kaiindex, n1, n2, xy, last)
        workstr17 = AnsQratio(kaiindex, n1, n2, xy, 1)
        Dim workstr18 As String
        workstr18 = AnsWindM(kaiindex, n1, n2, xy, last)

        Dim roughMoment, roughtension, roughwindM, roughwindT As String
        roughMoment = KukanRoughMoment(kaiindex, n1, n2, xy, last, 0)
        roughwindM = KukanRoughMoment(kaiindex, n1, n2, xy, last, 1)
        roughtension = KukanRoughTention(kaiindex, n1, n2, xy, 0)
        roughwindT = KukanRoughTention(kaiindex, n1, n2, xy, 1)

        retstr = workstr1 & vbNewLine
        retstr &= workstr2 & vbNewLine
        retstr &= workstr3 & vbNewLine
        retstr &= workstr4 & vbNewLine
        retstr &= workstr5 & vbNewLine
        retstr &= workstr6 & vbNewLine
        retstr &= workstr7 & vbNewLine
        retstr &= workstr8 & vbNewLine
        retstr &= workstr9 & vbNewLine
        retstr &= workstr10 & vbNewLine
        retstr &= workstr11 & vbNewLine
        retstr &= vbNewLine
        retstr &= workstr12 & vbNewLine
        retstr &= workstr13 & vbNewLine
        retstr &= workstr14 & vbNewLine
        retstr &= workstr15 & vbNewLine
        retstr &= workstr16 & vbNewLine
        retstr &= workstr17 & vbNewLine
        retstr &= workstr18 & vbNewLine
        retstr &= vbNewLine
        Dim kukan As String
        kukan = TentionAns(kaiindex, n1, n2, xy, last)
        retstr &= kukan
        Return retstr
    End Function
    ''' <summary>
    ''' Axis row: each segment's left axis name padded to JIKUN, then the closing axis name without
    ''' padding.
    ''' </summary>
    Private Function AnsJikuName(ByVal kaiindex As Integer, ByVal n1 As Integer, ByVal n2 As Integer, ByVal xy As XYHoukou) As String
        Dim retstr As String = taostring.LeftAdjust("軸", 6)
        Dim jiku As String = " "

        For s As Integer = n1 To n2
            Select Case xy
                Case XYHoukou.XHoukou
                    jiku = m_Xdetail(kaiindex, s).jikuname1
                Case XYHoukou.YHoukou
                    jiku = m_Ydetail(kaiindex, s).jikuname1
            End Select
            retstr &= taostring.LeftAdjust(jiku, JIKUN)
        Next
        Select Case xy
            Case XYHoukou.XHoukou
                ' The slot after n2 is either the next segment or the closing slot, so its
                ' jikuname1 names the right end; when it is empty, the segment's own jikuname2 is
                ' used.
                jiku = m_Xdetail(kaiindex, n2 + 1).jikuname1
                If jiku = "" Then
                    jiku = m_Xdetail(kaiindex, n2).jikuname2
                End If
                retstr &= jiku
            Case XYHoukou.YHoukou
                jiku = m_Ydetail(kaiindex, n2 + 1).jikuname1
                If jiku = "" Then
                    jiku = m_Ydetail(kaiindex, n2).jikuname2
                End If
                retstr &= jiku
        End Select
        Return retstr
    End Function
    ''' <summary>
    ''' Span row. A span is wrapped in parentheses, which the legend marks as a cantilever, in two
    ''' cases: it is segment 0 and its own left-line jisinP1 is 0, or it is the last segment and the
    ''' closing slot's jisinP1 is 0.
    ''' </summary>
    Private Function AnsSpan(ByVal kaiindex As Integer, ByVal n1 As Integer, ByVal n2 As Integer, ByVal xy As XYHoukou, ByVal last As Integer) As String
        Dim retstr As String = taostring.LeftAdjust("L", 6)
        Dim span As String = ""
        For s As Integer = n1 To n2
            Select Case xy
                Case XYHoukou.XHoukou
                    span = m_Xdetail(kaiindex, s).span.ToString("0.000")
                    ' The tests use segment index 0 and last, not the page bounds, so only the
                    ' floor's end segments can be marked.
                    If s = 0 Then
                        If m_Xdetail(kaiindex, s).jisinP1 = 0 Then
                            span = "(" + span + ")"
                        End If
                    ElseIf s = last Then
                        If m_Xdetail(kaiindex, s + 1).jisinP1 = 0 Then
                            span = "(" + span + ")"
                        End If
                    End If
                Case XYHoukou.YHoukou
                    span = m_Ydetail(kaiindex, s).span.ToString("0.000")
                    If s = 0 Then
                        If m_Ydetail(kaiindex, s).jisinP1 = 0 Then
                            span = "(" + span + ")"
                        End If
                    ElseIf s = last Then
                        If m_Ydetail(kaiindex, s + 1).jisinP1 = 0 Then
                            span = "(" + span + ")"
                        End If
                    End If
            End Select
            retstr &= "|" & taostring.CenterAdjust(span, CENTERN)
        Next
        retstr &= "|"
        Return retstr
    End Function
    ''' <summary>
    ''' Ae row: the floor area inside the strip between the segment's two lines, taken from polygon
    ''' 0 of m_yukaoutline and stored in gouseiarea for AnsJisinW.
    ''' </summary>
    Private Function AnsGouseiArea(ByVal kaiindex As Integer, ByVal n1 As Integer, ByVal n2 As Integer, ByVal xy As XYHoukou) As String
        Dim outline As ArrayList = m_yukaoutline(kaiindex)
        Dim retstr As String = taostring.LeftAdjust("Ae", 6)
        Dim au As String
        Dim oya As Single
        Dim p1, p2 As Single
        For s As Integer = n1 To n2
            Select Case xy
                Case XYHoukou.XHoukou
                    p1 = m_Xdetail(kaiindex, s).pos1
                    p2 = m_Xdetail(kaiindex, s).pos2
                    oya = GouseiKukanArea(outline, p1, p2, xy)
                    m_Xdetail(kaiindex, s).gouseiarea = oya
                Case XYHoukou.YHoukou
                    p1 = m_Ydetail(kaiindex, s).pos1
                    p2 = m_Ydetail(kaiindex, s).pos2
                    oya = GouseiKukanArea(outline, p1, p2, xy)
                    m_Ydetail(kaiindex, s).gouseiarea = oya
            End Select
            au = oya.ToString("0.000")
            retstr &= "|" & taostring.CenterAdjust(au, CENTERN)
        Next
        retstr &= "|"

        Return retstr
    End Function
    ''' <summary>
    ''' Area of the outline inside the strip between pos1 and pos2; the strip runs from 0 to 200
    ''' across and is closed by repeating its first point. The first intersection polygon gives the
    ''' base area. Later ones are added when PolyOverlap returns 0 and subtracted when it returns 1:
    ''' 12.0 + 3.0 − 2.0 = 13.0. No intersection gives 0.
    ''' </summary>
    Private Function GouseiKukanArea(ByVal outline As ArrayList, ByVal pos1 As Single, ByVal pos2 As Single, ByVal xy As XYHoukou) As Single
        Dim outarr() As PointF = taovalue.ArrayList2PointF(outline, 0)
        Dim arr(4) As PointF
        Select Case xy
            Case XYHoukou.XHoukou
                arr(0).X = 0
                arr(0).Y = pos1
                arr(1).X = 200
                arr(1).Y = pos1
                arr(2).X = 200
                arr(2).Y = pos2
                arr(3).X = 0
                arr(3).Y = pos2
                arr(4) = arr(0)
            Case XYHoukou.YHoukou
                arr(0).X = pos1
                arr(0).Y = 0
                arr(1).X = pos2
                arr(1).Y = 0
                arr(2).X = pos2
                arr(2).Y = 200
                arr(3).X = pos1
                arr(3).Y = 200
                arr(4) = arr(0)
        End Select
        ' Only polygon 0 of the outline is intersected with the strip.
        Dim iarr As ArrayList = taopolygon.PolygonIntersect(outarr, arr)
        Dim jn As Integer = iarr.Count
        Dim area As Single = 0
        If jn = 0 Then
            Return area
        End If
        Dim grfarr() As PointF = taovalue.ArrayList2PointF(iarr, 0)
        area = taogrfx.PolyArea(grfarr, True)
        If jn = 1 Then
            Return area
        End If
        Dim tarea As Single
        Dim tgrfarr() As PointF
        Dim overpoly As Integer
        For s As Integer = 1 To iarr.Count - 1
            tgrfarr = taovalue.ArrayList2PointF(iarr, s)
            tarea = taogrfx.PolyArea(tgrfarr, True)
            overpoly = taogrfx.PolyOverlap(grfarr, tgrfarr)
            If overpoly = 0 Then
                area += tarea
            ElseIf overpoly = 1 Then
                area -= tarea
            End If
        Next
        Return area
    End Function
    ''' <summary>
    ''' H row: depths at the left and right end from KukanDepth, shown as a left/right pair and
    ''' stored in depth1 and depth2 for the tension rows.
    ''' </summary>
    Private Function AnsDepth(ByVal kaiindex As Integer, ByVal n1 As Integer, ByVal n2 As Integer, ByVal xy As XYHoukou) As String
        Dim retstr As String = taostring.LeftAdjust("H", 6)
        Dim kdepth() As Single
        Dim pos1, pos2 As Single
        Dim n As Integer = n2
        If n2 - n1 >= 5 Then
            n -= 1
        End If
        For s As Integer = n1 To n
            Select Case xy
                Case XYHoukou.XHoukou
                    pos1 = m_Xdetail(kaiindex, s).pos1
                    pos2 = m_Xdetail(kaiindex, s).pos2
                Case XYHoukou.YHoukou
                    pos1 = m_Ydetail(kaiindex, s).pos1
                    pos2 = m_Ydetail(kaiindex, s).pos2
            End Select
            ' KukanDepth receives kaiindex + 2 as its storey number and converts it with FirstKai.
            kdepth = KukanDepth(kaiindex + 2, pos1, pos2, xy)
            retstr &= "|" & taostring.LeftRightAdjust(kdepth(0).ToString("0.000"), kdepth(1).ToString("0.000"), CENTERN)
            Select Case xy
                Case XYHoukou.XHoukou
                    m_Xdetail(kaiindex, s).depth1 = kdepth(0)
                    m_Xdetail(kaiindex, s).depth2 = kdepth(1)
                Case XYHoukou.YHoukou
                    m_Ydetail(kaiindex, s).depth1 = kdepth(0)
                    m_Ydetail(kaiindex, s).depth2 = kdepth(1)
            End Select
        Next


        retstr &= "|"
        Return retstr
    End Function
    ''' <summary>
    ''' The ePu row (upper) shows jisinP2, the storey above's value at the left line; ePk shows
    ''' jisinP1, this storey's. When the page reaches the last segment, the closing slot's value is
    ''' added after the final bar.
    ''' </summary>
    Private Function AnsJisinP(ByVal kaiindex As Integer, ByVal n1 As Integer, ByVal n2 As Integer, ByVal upper As Boolean, ByVal xy As XYHoukou, ByVal last As Integer) As String
        Dim retstr As String
        If upper Then
            retstr = taostring.LeftAdjust("ePu", 6)
        Else
            retstr = taostring.LeftAdjust("ePk", 6)
        End If
        Dim jisinp As String = ""
        Dim n As Integer = n2
        If n2 - n1 >= 5 Then
            n -= 1
        End If
        For s As Integer = n1 To n
            Select Case xy
                Case XYHoukou.XHoukou
                    If upper Then
                        jisinp = m_Xdetail(kaiindex, s).jisinP2.ToString("0.000")
                    Else
                        jisinp = m_Xdetail(kaiindex, s).jisinP1.ToString("0.000")
                    End If
                Case XYHoukou.YHoukou
                    If upper Then
                        jisinp = m_Ydetail(kaiindex, s).jisinP2.ToString("0.000")
                    Else
                        jisinp = m_Ydetail(kaiindex, s).jisinP1.ToString("0.000")
                    End If

            End Select
            retstr &= "|" & taostring.LeftAdjust(jisinp, CENTERN)
        Next
        retstr &= "|"
        If n2 = last Then
            n2 += 1
            Select Case xy
                Case XYHoukou.XHoukou
                    If upper Then
                        jisinp = m_Xdetail(kaiindex, n2).jisinP2.ToString("0.000")
                    Else
                        jisinp = m_Xdetail(kaiindex, n2).jisinP1.ToString("0.000")
                    End If
                Case XYHoukou.YHoukou
                    If upper Then
                        jisinp = m_Ydetail(kaiindex, n2).jisinP2.ToString("0.000")
                    Else
                        jisinp = m_Ydetail(kaiindex, n2).jisinP1.ToString("0.000")
                    End If
            End Select
            retstr &= jisinp
        End If

        Return retstr
    End Function
    ''' <summary>
    ''' we - ew
    ''' </summary>
    Private Function AnsJisinW(ByVal kaiindex As Integer, ByVal n1 As Integer, ByVal n2 As Integer, ByVal xy As XYHoukou, ByVal unit As Single) As String
        ' We row: the per-area load × gouseiarea, passed through To45Adust with 3 and stored in
        ' jisinwei. Example: 0.300 × 12.5 = 3.750.
        Dim ans As String = taostring.LeftAdjust("We", 6)


        Dim jisinu As Single = 0
        Dim n As Integer = n2
        If n2 - n1 >= 5 Then
            n -= 1
        End If

        For s As Integer = n1 To n
            Select Case xy
                Case XYHoukou.XHoukou
                    jisinu = unit * m_Xdetail(kaiindex, s).gouseiarea
                    jisinu = taovalue.To45Adust(jisinu, 3)
                    m_Xdetail(kaiindex, s).jisinwei = jisinu
                Case XYHoukou.YHoukou
                    jisinu = unit * m_Ydetail(kaiindex, s).gouseiarea
                    jisinu = taovalue.To45Adust(jisinu, 3)
                    m_Ydetail(kaiindex, s).jisinwei = jisinu
            End Select
            ans &= "|" & taostring.CenterAdjust(jisinu.ToString("0.000"), CENTERN)
        Next
        ans &= "|"

        Return ans
    End Function
    ''' <summary>
    ''' Qe row, a running shear along the floor. The start value is the previous segment's jisinQ2,
    ''' or 0 for segment 0. Q1 = start + jisinP1 − jisinP2 and Q2 = Q1 − jisinwei. Example: P1 5.0,
    ''' P2 2.0 and We 3.75, starting from 0, give Q1 3.000 and Q2 −0.750, and −0.750 starts the next
    ''' segment.
    ''' </summary>
    Private Function AnsJisinQ(ByVal kaiindex As Integer, ByVal n1 As Integer, ByVal n2 As Integer, ByVal xy As XYHoukou, ByVal last As Integer) As String
        Dim retstr As String = taostring.LeftAdjust("Qe", 6)
        Dim qe, jisinp, qgaiya, qwork As Single
        Dim n As Integer = n2
        If n2 - n1 >= 5 Then
            n -= 1
        End If
        ' Reading the previous segment's jisinQ2 ties each page to the one before, so pages must
        ' be built in order.
        If n1 > 0 Then
            Select Case xy
                Case XYHoukou.XHoukou
                    qgaiya = m_Xdetail(kaiindex, n1 - 1).jisinQ2
                Case XYHoukou.YHoukou
                    qgaiya = m_Ydetail(kaiindex, n1 - 1).jisinQ2

            End Select

        Else
            qgaiya = 0
        End If


        For s As Integer = n1 To n
            qwork = qgaiya
            Select Case xy
                Case XYHoukou.XHoukou
                    jisinp = m_Xdetail(kaiindex, s).jisinP1 - m_Xdetail(kaiindex, s).jisinP2
                    qe = qgaiya + jisinp
                    m_Xdetail(kaiindex, s).jisinQ1 = qe
                    qwork = qe - m_Xdetail(kaiindex, s).jisinwei
                    m_Xdetail(kaiindex, s).jisinQ2 = qwork
                Case XYHoukou.YHoukou
                    jisinp = m_Ydetail(kaiindex, s).jisinP1 - m_Ydetail(kaiindex, s).jisinP2
                    qe = qgaiya + jisinp
                    m_Ydetail(kaiindex, s).jisinQ1 = qe
                    qwork = qe - m_Ydetail(kaiindex, s).jisinwei
                    m_Ydetail(kaiindex, s).jisinQ2 = qwork
            End Select

            qgaiya = qwork
            retstr &= "|" & taostring.LeftRightAdjust(qe.ToString("0.000"), qgaiya.ToString("0.000"), CENTERN)
        Next
        retstr &= "|"
        ' After the last segment, the closing slot's P1 − P2 is added to the last Q2, and that end
        ' value is printed outside the cells.
        If n2 = last Then
            n2 += 1
            Select Case xy
                Case XYHoukou.XHoukou
                    jisinp = m_Xdetail(kaiindex, n2).jisinP1 - m_Xdetail(kaiindex, n2).jisinP2
                    qgaiya += jisinp
                Case XYHoukou.YHoukou
                    jisinp = m_Ydetail(kaiindex, n2).jisinP1 - m_Ydetail(kaiindex, n2).jisinP2
                    qgaiya += jisinp
            End Select
            retstr &= qgaiya.ToString("0.000")
        End If


        Return retstr

    End Function

    ''' <summary>
    ''' Ratio row for loadtype 0 or 1: the absolute shear at each end over the capacity at that end,
    ''' NG only above 1. Example: |3.000| / 7.500 = 0.40(OK) and |−0.750| / 6.000 = 0.13(OK). Each
    ''' NG adds a fatal message under the heading from HorizonRatioCmd. The larger end shear and the
    ''' larger end ratio go into m_Xratio or m_Yratio.
    ''' </summary>
    Private Function AnsQratio(ByVal kaiindex As Integer, ByVal n1 As Integer, ByVal n2 As Integer, ByVal xy As XYHoukou, ByVal loadtype As Integer) As String
        Dim mojiretuA As String = taoerrcheck.HorizonRatioCmd(loadtype)
        Dim retstr As String = ""
        Dim q1, q2, qa1, qa2, ratio1, ratio2 As Single
        Dim qe1str, qe2str As String
        Dim errstr As String = _
            "{0}F {1}方向 {2}-{3}区間 {4}NG 検定比{5}" + vbNewLine
        Dim mojiretuX As String
        Dim timestr As String
        If xy = XYHoukou.XHoukou Then
            timestr = "X"
        Else
            timestr = "Y"
        End If
        Dim n11 As Integer = n2
        If n2 - n1 >= 5 Then
            n11 -= 1
        End If
        ' kai is the storey number used in the messages.
        Dim kai As Integer = kaiindex + m_minkai
        Dim jikuname1, jikuname2 As String
        jikuname1 = ""
        jikuname2 = ""

        Select Case loadtype
            Case WoodRatio.kando
                retstr = taostring.LeftAdjust("Qe/Qa", 6)
                For s As Integer = n1 To n11
                    Select Case xy
                        Case XYHoukou.XHoukou
                            q1 = m_Xdetail(kaiindex, s).jisinQ1
                            q2 = m_Xdetail(kaiindex, s).jisinQ2
                            qa1 = m_Xdetail(kaiindex, s).qa1
                            qa2 = m_Xdetail(kaiindex, s).qa2
                            jikuname1 = m_Xdetail(kaiindex, s).jikuname1
                            jikuname2 = m_Xdetail(kaiindex, s).jikuname2
                        Case XYHoukou.YHoukou
                            q1 = m_Ydetail(kaiindex, s).jisinQ1
                            q2 = m_Ydetail(kaiindex, s).jisinQ2
                            qa1 = m_Ydetail(kaiindex, s).qa1
                            qa2 = m_Ydetail(kaiindex, s).qa2
                            jikuname1 = m_Ydetail(kaiindex, s).jikuname1
                            jikuname2 = m_Ydetail(kaiindex, s).jikuname2
                    End Select
                    ' Signs are dropped, so shear in either direction is checked the same way.
                    q1 = Math.Abs(q1)
                    q2 = Math.Abs(q2)
                    ratio1 = q1 / qa1
                    ratio2 = q2 / qa2
                    qe1str = ratio1.ToString("0.00")
                    qe2str = ratio2.ToString("0.00")
                    If ratio1 > 1 Then
                        qe1str &= "(NG)"
                        mojiretuX = String.Format(errstr, kai.ToString, timestr, jikuname1, jikuname2, "地震力", ratio1.ToString("0.00"))
                        m_err.FatalErrorSet(mojiretuA, mojiretuX)
                    Else
                        qe1str &= "(OK)"
                    End If
                    If ratio2 > 1 Then
                        qe2str &= "(NG)"
                        mojiretuX = String.Format(errstr, kai.ToString, timestr, jikuname1, jikuname2, "地震力", ratio2.ToString("0.00"))
                        m_err.FatalErrorSet(mojiretuA, mojiretuX)
                    Else
                        qe2str &= "(OK)"
                    End If
                    retstr &= "|" & taostring.LeftRightAdjust(qe1str, qe2str, CENTERN)
                    q1 = Math.Max(q1, q2)
                    ratio1 = Math.Max(ratio1, ratio2)
                    If xy = XYHoukou.XHoukou Then
                        ' The quake pass sets ratio outright and the wind pass only raises it.
                        ' ratio therefore ends as the largest of the four end ratios only when
                        ' this pass runs first, as DetailAns does.
                        m_Xratio(kaiindex, s).qe = q1
                        m_Xratio(kaiindex, s).ratio = ratio1
                        m_Xratio(kaiindex, s).pos1 = m_Xdetail(kaiindex, s).pos1
                        m_Xratio(kaiindex, s).pos2 = m_Xdetail(kaiindex, s).pos2
                    Else
                        m_Yratio(kaiindex, s).qe = q1
                        m_Yratio(kaiindex, s).ratio = ratio1
                        m_Yratio(kaiindex, s).pos1 = m_Ydetail(kaiindex, s).pos1
                        m_Yratio(kaiindex, s).pos2 = m_Ydetail(kaiindex, s).pos2
                    End If
                Next
            Case WoodRatio.huuatu
                retstr = taostring.LeftAdjust("Qw/Qa", 6)
                For s As Integer = n1 To n11
                    Select Case xy
                        Case XYHoukou.XHoukou
                            q1 = m_Xdetail(kaiindex, s).windQ1
                            q2 = m_Xdetail(kaiindex, s).windQ2
                            qa1 = m_Xdetail(kaiindex, s).qa1
                            qa2 = m_Xdetail(kaiindex, s).qa2
                            jikuname1 = m_Xdetail(kaiindex, s).jikuname1
                            jikuname2 = m_Xdetail(kaiindex, s).jikuname2
                        Case XYHoukou.YHoukou
                            q1 = m_Ydetail(kaiindex, s).windQ1
                            q2 = m_Ydetail(kaiindex, s).windQ2
                            qa1 = m_Ydetail(kaiindex, s).qa1
                            qa2 = m_Ydetail(kaiindex, s).qa2
                            jikuname1 = m_Ydetail(kaiindex, s).jikuname1
                            jikuname2 = m_Ydetail(kaiindex, s).jikuname2
                    End Select
                    q1 = Math.Abs(q1)
                    q2 = Math.Abs(q2)
                    ratio1 = q1 / qa1
                    ratio2 = q2 / qa2
                    qe1str = ratio1.ToString("0.00")
                    qe2str = ratio2.ToString("0.00")
                    If ratio1 > 1 Then
                        qe1str &= "(NG)"
                        mojiretuX = String.Format(errstr, kai.ToString, timestr, jikuname1, jikuname2, "風圧力", ratio1.ToString("0.00"))
                        m_err.FatalErrorSet(mojiretuA, mojiretuX)
                    Else
                        qe1str &= "(OK)"
                    End If
                    If ratio2 > 1 Then
                        qe2str &= "(NG)"
                        mojiretuX = String.Format(errstr, kai.ToString, timestr, jikuname1, jikuname2, "風圧力", ratio2.ToString("0.00"))
                        m_err.FatalErrorSet(mojiretuA, mojiretuX)
                    Else
                        qe2str &= "(OK)"
                    End If
                    retstr &= "|" & taostring.LeftRightAdjust(qe1str, qe2str, CENTERN)
                    q1 = Math.Max(q1, q2)
                    ratio1 = Math.Max(ratio1, ratio2)
                    If xy = XYHoukou.XHoukou Then
                        m_Xratio(kaiindex, s).qw = q1
                        If m_Xratio(kaiindex, s).ratio < ratio1 Then
                            m_Xratio(kaiindex, s).ratio = ratio1
                        End If
                    Else
                        m_Yratio(kaiindex, s).qw = q1
                        If m_Yratio(kaiindex, s).ratio < ratio1 Then
                            m_Yratio(kaiindex, s).ratio = ratio1
                        End If

                    End If
                Next
        End Select
        retstr &= "|"
        Return retstr
    End Function
    ''' <summary>
    ''' Me row. It picks a moment case for each segment. Left cantilever (-1) applies when segment 0
    ''' has jisinP1 of 0, and right cantilever (-2) when the closing slot after the last segment has
    ''' jisinP1 of 0. Segment 0 otherwise starts at zero; every other segment continues from the
    ''' previous segment's M2.
    ''' </summary>
    Private Function AnsJisinM(ByVal kaiindex As Integer, ByVal n1 As Integer, ByVal n2 As Integer, ByVal xy As XYHoukou, ByVal last As Integer) As String
        Dim retstr As String = taostring.LeftAdjust("Me", 6)
        Dim momentstr As String
        Dim n As Integer = n2
        Dim loadtype As Integer = WoodRatio.kando
        If n2 - n1 >= 5 Then
            n -= 1
        End If
        For s As Integer = n1 To n
            momentstr = ""
            Select Case xy
                Case XYHoukou.XHoukou
                    If s = 0 AndAlso m_Xdetail(kaiindex, s).jisinP1 = 0 Then
                        ' Array elements passed ByRef are updated in place, so DetailData2Moment's
                        ' writes to M1 and M2 land in m_Xdetail.
                        momentstr = DetailData2Moment(m_Xdetail(kaiindex, s), -1, loadtype, m_Xdetail(kaiindex, s))
                    ElseIf s = last AndAlso m_Xdetail(kaiindex, s + 1).jisinP1 = 0 Then
                        momentstr = DetailData2Moment(m_Xdetail(kaiindex, s), -2, loadtype, m_Xdetail(kaiindex, s))
                    ElseIf s = 0 Then
                        momentstr = DetailData2Moment(m_Xdetail(kaiindex, s), s, loadtype, m_Xdetail(kaiindex, s))
                    Else
                        momentstr = DetailData2Moment(m_Xdetail(kaiindex, s), s, loadtype, m_Xdetail(kaiindex, s - 1))

                    End If
                Case XYHoukou.YHoukou
                    If s = 0 AndAlso m_Ydetail(kaiindex, s).jisinP1 = 0 Then
                        momentstr = DetailData2Moment(m_Ydetail(kaiindex, s), -1, loadtype, m_Ydetail(kaiindex, s))
                    ElseIf s = last AndAlso m_Ydetail(kaiindex, s + 1).jisinP1 = 0 Then
                        momentstr = DetailData2Moment(m_Ydetail(kaiindex, s), -2, loadtype, m_Ydetail(kaiindex, s))
                    ElseIf s = 0 Then
                        momentstr = DetailData2Moment(m_Ydetail(kaiindex, s), s, loadtype, m_Ydetail(kaiindex, s))
                    Else
                        momentstr = DetailData2Moment(m_Ydetail(kaiindex, s), s, loadtype, m_Ydetail(kaiindex, s - 1))

                    End If

            End Select

            retstr &= momentstr
        Next
        retstr &= "|"
        Return retstr
    End Function
    ''' <summary>
    ''' Ｍaを求める（地震時)、-1:左端片持ち、-2:右端片持ち　その他の整数:左端Ｍa] 0:最左端2-3:最右端
    ''' </summary>
    Private Function DetailData2Moment(ByRef ddata As DetailData, ByVal spantype As Integer, ByVal loadtype As Integer, ByRef bfore As DetailData) As String
        ' For continuing spans, M1 is 0 for spantype 0 or otherwise the previous M2, and M2 = M1 +
        ' Shear2Moment(Q1, Q2, span). Cantilevers use pj: the left case gives M1 0 and M2
        ' −pj·L²/2, the right case M1 pj·L²/2 and M2 0. Example: jisinwei 3.0 over a span of 1.5
        ' gives pj 2.0 and 2.0 × 2.25 / 2 = 2.250.
        Dim span, mb, ma, q1, q2 As Single
        Dim pj As Single
        Dim retstr As String
        span = ddata.span
        ' pj is a load per unit length, used only for the cantilever cases: the span's whole
        ' load, windwei or jisinwei, divided by the span.
        If spantype < 0 Then
            If loadtype = 0 Then
                pj = ddata.jisinwei
                pj /= span
            Else
                pj = ddata.windwei
                pj /= span
            End If
        End If


        Select Case spantype
            Case Is >= 0
                If loadtype = 0 Then
                    If spantype = 0 Then
                        mb = 0
                    Else

                        mb = bfore.jisinM2
                    End If
                    q1 = ddata.jisinQ1
                    q2 = ddata.jisinQ2
                    ma = Shear2Moment(q1, q2, span)
                    ma += mb
                    ddata.jisinM1 = mb
                    ddata.jisinM2 = ma
                Else
                    If spantype = 0 Then
                        mb = 0
                    Else

                        mb = bfore.windM2
                    End If
                    q1 = ddata.windQ1
                    q2 = ddata.windQ2
                    ma = Shear2Moment(q1, q2, span)
                    ma += mb
                    ddata.windM1 = mb
                    ddata.windM2 = ma

                End If

            Case -1
                mb = 0
                ma = -pj * span * span / 2
                If loadtype = 0 Then
                    ddata.jisinM1 = mb
                    ddata.jisinM2 = ma
                Else
                    ddata.windM1 = mb
                    ddata.windM2 = ma
                End If
            Case -2
                mb = pj * span * span / 2
                ma = 0
                If loadtype = 0 Then
                    ddata.jisinM1 = mb
                    ddata.jisinM2 = ma
                Else
                    ddata.windM1 = mb
                    ddata.windM2 = ma
                End If
        End Select
        ' Returns one cell with M1 on the left and M2 on the right.
        retstr = "|" & taostring.LeftRightAdjust(mb.ToString("0.000"), ma.ToString("0.000"), CENTERN)
        Return retstr
    End Function
    ''' <summary>
    ''' Area under a shear that changes linearly from q1 to q2 over the span, (q1 + q2) × span / 2.
    ''' It is written as the triangle (q2 − q1) × span / 2 plus the rectangle q1 × span. Example: q1
    ''' 3.0, q2 −0.75 and span 2.0 give −3.75 + 6.0 = 2.25.
    ''' </summary>
    Private Function Shear2Moment(ByVal q1 As Single, ByVal q2 As Single, ByVal span As Single) As Single
        Dim ga, moment As Single
        ga = q2 - q1
        moment = ga * span / 2 + q1 * span
        Return moment
    End Function
    ''' <summary>
    ''' Aw row: the elevation area of each segment from the storey's KaiMikukeAreaData polygons, 東面
    ''' for X and 南面 for Y, stored in mitukearea for AnsWindW. Segment 0 is extended 1 below pos1
    ''' and the last segment 1 beyond pos2, so area lying just outside the end lines is counted.
    ''' </summary>
    Private Function AnsWindArea(ByVal kaiindex As Integer, ByVal n1 As Integer, ByVal n2 As Integer, ByVal xy As XYHoukou, ByVal last As Integer) As String
        Dim wind As taowind.WindNews
        If xy = XYHoukou.XHoukou Then
            wind = taowind.WindNews.東面
        Else
            wind = taowind.WindNews.南面
        End If
        Dim kai As Integer = kaiindex + m_minkai
        Dim tmarr As ArrayList, ta As Single = 0
        ' KaiMikukeAreaData takes the storey number, rebuilt here from the index.
        tmarr = g_appdata.g_clswind.KaiMikukeAreaData(kai, wind, ta)
        Dim retstr As String = taostring.LeftAdjust("Aw", 6)
        Dim n As Integer = n2
        If n2 - n1 >= 5 Then
            n -= 1
        End If
        Dim warea, tensum As Single
        Dim xx As String
        Dim pos1, pos2 As Single
        For s As Integer = n1 To n
            Select Case xy
                Case XYHoukou.XHoukou
                    pos1 = m_Xdetail(kaiindex, s).pos1
                    pos2 = m_Xdetail(kaiindex, s).pos2
                    If s = 0 Then
                        pos1 -= 1
                    ElseIf s = last Then
                        pos2 += 1
                    End If
                    warea = WindKukanArea(tmarr, pos1, pos2)
                    m_Xdetail(kaiindex, s).mitukearea = warea
                    tensum += warea
                Case XYHoukou.YHoukou
                    pos1 = m_Ydetail(kaiindex, s).pos1
                    pos2 = m_Ydetail(kaiindex, s).pos2
                    If s = 0 Then
                        pos1 -= 1
                    ElseIf s = last Then
                        pos2 += 1
                    End If

                    warea = WindKukanArea(tmarr, pos1, pos2)
                    m_Ydetail(kaiindex, s).mitukearea = warea
                    tensum += warea
            End Select

            xx = warea.ToString("0.000")
            retstr &= "|" & taostring.CenterAdjust(xx, CENTERN)
        Next
        retstr &= "|"
        Return retstr
    End Function
    ''' <summary>
    ''' Sums the areas of the parts of each elevation polygon that fall in the strip from pos1 to
    ''' pos2 and from 0 to 200 in y; polygons with no intersection add nothing.
    ''' </summary>
    Private Function WindKukanArea(ByVal arr As ArrayList, ByVal pos1 As Single, ByVal pos2 As Single) As Single
        Dim kukan(4) As PointF
        kukan(0).Y = 0
        kukan(1).Y = 0
        kukan(2).Y = 200
        kukan(3).Y = 200
        kukan(4).Y = 0
        kukan(0).X = pos1
        kukan(1).X = pos2
        kukan(2).X = kukan(1).X
        kukan(3).X = kukan(0).X
        kukan(4) = kukan(0)
        Dim mitu As Clswind.Tao_mituke
        Dim mituarr() As PointF
        Dim ckArr As New ArrayList
        Dim kake As Integer = 0
        Dim sum As Single = 0
        Dim xx As Single
        Dim msg As String = ""
        For s As Integer = 0 To arr.Count - 1
            mitu = CType(arr(s), Clswind.Tao_mituke)

            mituarr = mitu.poly
            ' When PolygonIntersect returns a count above 0, the polygon it placed in ckArr is
            ' measured with PolyArea.
            kake = taopolygon.PolygonIntersect(kukan, mituarr, ckArr)
            If kake > 0 Then
                xx = taogrfx.PolyArea(ckArr, msg)
                sum += xx
            End If

        Next
        Return sum
    End Function

    ''' <summary>
    ''' The wPu row shows windP2, the storey above's value at the left line, and wPk shows windP1,
    ''' this storey's; the closing slot's value follows the last bar when the page reaches the last
    ''' segment.
    ''' </summary>
    Private Function AnsWindP(ByVal kaiindex As Integer, ByVal n1 As Integer, ByVal n2 As Integer, ByVal upper As Boolean, ByVal xy As XYHoukou, ByVal last As Integer) As String
        Dim retstr As String
        If upper Then
            retstr = taostring.LeftAdjust("wPu", 6)
        Else
            retstr = taostring.LeftAdjust("wPk", 6)
        End If
        Dim windp As String = ""
        Dim n As Integer = n2
        If n2 - n1 >= 5 Then
            n -= 1
        End If
        For s As Integer = n1 To n
            Select Case xy
                Case XYHoukou.XHoukou
                    If upper Then
                        windp = m_Xdetail(kaiindex, s).windP2.ToString("0.000")
                    Else
                        windp = m_Xdetail(kaiindex, s).windP1.ToString("0.000")
                    End If
                Case XYHoukou.YHoukou
                    If upper Then
                        windp = m_Ydetail(kaiindex, s).windP2.ToString("0.000")
                    Else
                        windp = m_Ydetail(kaiindex, s).windP1.ToString("0.000")
                    End If

            End Select
            retstr &= "|" & taostring.LeftAdjust(windp, CENTERN)
        Next
        retstr &= "|"
        If n2 = last Then
            n2 += 1
            Select Case xy
                Case XYHoukou.XHoukou
                    If upper Then
                        windp = m_Xdetail(kaiindex, n2).windP2.ToString("0.000")
                    Else
                        windp = m_Xdetail(kaiindex, n2).windP1.ToString("0.000")
                    End If
                Case XYHoukou.YHoukou
                    If upper Then
                        windp = m_Ydetail(kaiindex, n2).windP2.ToString("0.000")
                    Else
                        windp = m_Ydetail(kaiindex, n2).windP1.ToString("0.000")
                    End If
            End Select
            retstr &= windp
        End If

        Return retstr
    End Function
    ''' <summary>
    ''' we - ew
    ''' </summary>
    Private Function AnsWindW(ByVal kaiindex As Integer, ByVal n1 As Integer, ByVal n2 As Integer, ByVal xy As XYHoukou, ByVal unit As Single) As String
        ' Ww row: the per-area wind value × mitukearea, passed through To45Adust with 3 and stored
        ' in windwei. Example: 0.5 × 6.0 = 3.000.
        Dim ans As String = taostring.LeftAdjust("Ww", 6)


        Dim windu As Single = 0
        Dim n As Integer = n2
        If n2 - n1 >= 5 Then
            n -= 1
        End If

        For s As Integer = n1 To n
            Select Case xy
                Case XYHoukou.XHoukou
                    windu = unit * m_Xdetail(kaiindex, s).mitukearea
                    windu = taovalue.To45Adust(windu, 3)
                    m_Xdetail(kaiindex, s).windwei = windu
                Case XYHoukou.YHoukou
                    windu = unit * m_Ydetail(kaiindex, s).mitukearea
                    windu = taovalue.To45Adust(windu, 3)
                    m_Ydetail(kaiindex, s).windwei = windu
            End Select
            ans &= "|" & taostring.CenterAdjust(windu.ToString("0.000"), CENTERN)
        Next
        ans &= "|"

        Return ans
    End Function
    ''' <summary>
    ''' Qw row: the same running shear as AnsJisinQ, using windP1, windP2 and windwei and carrying
    ''' windQ2 from the previous segment or page.
    ''' </summary>
    Private Function AnsWindQ(ByVal kaiindex As Integer, ByVal n1 As Integer, ByVal n2 As Integer, ByVal xy As XYHoukou, ByVal last As Integer) As String
        Dim retstr As String = taostring.LeftAdjust("Qw", 6)
        Dim qe, windp, qgaiya, qwork As Single

        Dim n As Integer = n2
        If n2 - n1 >= 5 Then
            n -= 1
        End If
        If n1 > 0 Then
            Select Case xy
                Case XYHoukou.XHoukou
                    qgaiya = m_Xdetail(kaiindex, n1 - 1).windQ2
                Case XYHoukou.YHoukou
                    qgaiya = m_Ydetail(kaiindex, n1 - 1).windQ2

            End Select

        Else
            qgaiya = 0
        End If


        For s As Integer = n1 To n
            qwork = qgaiya
            Select Case xy
                Case XYHoukou.XHoukou
                    windp = m_Xdetail(kaiindex, s).windP1 - m_Xdetail(kaiindex, s).windP2
                    qe = qgaiya + windp
                    m_Xdetail(kaiindex, s).windQ1 = qe
                    qwork = qe - m_Xdetail(kaiindex, s).windwei
                    m_Xdetail(kaiindex, s).windQ2 = qwork
                Case XYHoukou.YHoukou
                    windp = m_Ydetail(kaiindex, s).windP1 - m_Ydetail(kaiindex, s).windP2
                    qe = qgaiya + windp
                    m_Ydetail(kaiindex, s).windQ1 = qe
                    qwork = qe - m_Ydetail(kaiindex, s).windwei
                    m_Ydetail(kaiindex, s).windQ2 = qwork

            End Select

            qgaiya = qwork
            retstr &= "|" & taostring.LeftRightAdjust(qe.ToString("0.000"), qgaiya.ToString("0.000"), CENTERN)
        Next
        retstr &= "|"
        If n2 = last Then
            n2 += 1
            Select Case xy
                Case XYHoukou.XHoukou
                    windp = m_Xdetail(kaiindex, n2).windP1 - m_Xdetail(kaiindex, n2).windP2
                    qgaiya += windp
                Case XYHoukou.YHoukou
                    windp = m_Ydetail(kaiindex, n2).windP1 - m_Ydetail(kaiindex, n2).windP2
                    qgaiya += windp
            End Select
            retstr &= qgaiya.ToString("0.000")
        End If


        Return retstr

    End Function

    ''' <summary>
    ''' Mw row, with the same case choice as AnsJisinM except that the cantilever tests read windP1
    ''' instead of jisinP1.
    ''' </summary>
    Private Function AnsWindM(ByVal kaiindex As Integer, ByVal n1 As Integer, ByVal n2 As Integer, ByVal xy As XYHoukou, ByVal last As Integer) As String
        Dim retstr As String = taostring.LeftAdjust("Mw", 6)
        Dim momentstr As String
        Dim n As Integer = n2
        Dim loadtype As Integer = WoodRatio.huuatu
        If n2 - n1 >= 5 Then
            n -= 1
        End If
        For s As Integer = n1 To n
            momentstr = ""
            Select Case xy
                Case XYHoukou.XHoukou
                    If s = 0 AndAlso m_Xdetail(kaiindex, s).windP1 = 0 Then
                        momentstr = DetailData2Moment(m_Xdetail(kaiindex, s), -1, loadtype, m_Xdetail(kaiindex, s))
                    ElseIf s = last AndAlso m_Xdetail(kaiindex, s + 1).windP1 = 0 Then
                        momentstr = DetailData2Moment(m_Xdetail(kaiindex, s), -2, loadtype, m_Xdetail(kaiindex, s))
                    ElseIf s = 0 Then
                        momentstr = DetailData2Moment(m_Xdetail(kaiindex, s), s, loadtype, m_Xdetail(kaiindex, s))
                    Else
                        momentstr = DetailData2Moment(m_Xdetail(kaiindex, s), s, loadtype, m_Xdetail(kaiindex, s - 1))

                    End If
                Case XYHoukou.YHoukou
                    If s = 0 AndAlso m_Ydetail(kaiindex, s).windP1 = 0 Then
                        momentstr = DetailData2Moment(m_Ydetail(kaiindex, s), -1, loadtype, m_Ydetail(kaiindex, s))
                    ElseIf s = last AndAlso m_Ydetail(kaiindex, s + 1).windP1 = 0 Then
                        momentstr = DetailData2Moment(m_Ydetail(kaiindex, s), -2, loadtype, m_Ydetail(kaiindex, s))
                    ElseIf s = 0 Then
                        momentstr = DetailData2Moment(m_Ydetail(kaiindex, s), s, loadtype, m_Ydetail(kaiindex, s))
                    Else
                        momentstr = DetailData2Moment(m_Ydetail(kaiindex, s), s, loadtype, m_Ydetail(kaiindex, s - 1))

                    End If

            End Select

            retstr &= momentstr
        Next
        retstr &= "|"
        Return retstr
    End Function
    ''' <summary>
    ''' Qa row: both end capacities from KukanQa for each segment, stored in qa1 and qa2 for
    ''' AnsQratio. The storey number passed on is kaiindex + 2.
    ''' </summary>
    Private Function AnsKukanQa(ByVal kaiindex As Integer, ByVal n1 As Integer, ByVal n2 As Integer, ByVal xy As XYHoukou) As String
        Dim retstr As String = taostring.LeftAdjust("Qa", 6)
        Dim qa() As Single
        Dim qastr As String
        Dim pos1, pos2 As Single
        Dim kaino As Integer = kaiindex + 2
        Dim n As Integer = n2
        If n2 - n1 >= 5 Then
            n -= 1
        End If
        For s As Integer = n1 To n
            Select Case xy
                Case XYHoukou.XHoukou
                    pos1 = m_Xdetail(kaiindex, s).pos1
                    pos2 = m_Xdetail(kaiindex, s).pos2
                Case XYHoukou.YHoukou
                    pos1 = m_Ydetail(kaiindex, s).pos1
                    pos2 = m_Ydetail(kaiindex, s).pos2
            End Select
            qa = KukanQa(kaino, xy, pos1, pos2)
            qastr = taostring.LeftRightAdjust(qa(0).ToString("0.000"), qa(1).ToString("0.000"), CENTERN)
            retstr &= "|" & qastr
            Select Case xy
                Case XYHoukou.XHoukou
                    m_Xdetail(kaiindex, s).qa1 = qa(0)
                    m_Xdetail(kaiindex, s).qa2 = qa(1)
                Case XYHoukou.YHoukou
                    m_Ydetail(kaiindex, s).qa1 = qa(0)
                    m_Ydetail(kaiindex, s).qa2 = qa(1)
            End Select
        Next
        retstr &= "|"
        Return retstr
    End Function

    ''' <summary>
    ''' Returns LineQaLength's {pos1 side, pos2 side} pair and drops its depths and formula text.
    ''' </summary>
    Private Function KukanQa(ByVal kaino As Integer, ByVal xy As XYHoukou, ByVal pos1 As Single, ByVal pos2 As Single) As Single()
        Dim depth1, depth2 As Single
        Dim siki1, siki2 As String
        siki1 = ""
        siki2 = ""
        Return LineQaLength(kaino, xy, pos1, pos2, depth1, depth2, siki1, siki2)

    End Function
    Private Sub FukinukeMarge(ByVal kaiindex As Integer)
        Dim kaisu As Integer = m_kaisuu - m_minkai
        Dim fkn As Integer = m_fukinuke(kaiindex).Count
        If fkn > 1 Then
            FukinukeMargeXY(kaiindex)
        Else
            m_fukinukeX(kaiindex) = New ArrayList
            m_fukinukeY(kaiindex) = New ArrayList
        End If
    End Sub
    Private Sub FukinukeMargeXY(ByVal kaiindex As Integer)
        Dim fkarr As ArrayList = m_fukinuke(kaiindex)
        Dim fk0() As PointF = taovalue.ArrayList2PointF(fkarr, 0)
        Select Case taogrfx.PolyType(fk0)
            Case 0
            Case 1
            Case Else
                fk0 = taogrfx.BoundingRectAngle(fk0)
        End Select
        Dim sameXY As Boolean
        Dim fkn() As PointF
        Dim fkux() As Single
        Dim fk0ux() As Single = FukinukeXY12(kaiindex, fk0)
        Dim count As Integer = fkarr.Count - 1
        For s As Integer = 1 To count
            fkn = taovalue.ArrayList2PointF(fkarr, s)
            fkux = FukinukeXY12(kaiindex, fkn)
            sameXY = SameKukan(fk0ux, fkux, XYHoukou.XHoukou)
            If sameXY Then
            Else
            End If
            sameXY = SameKukan(fk0ux, fkux, XYHoukou.YHoukou)
            If sameXY Then

            Else

            End If
        Next
    End Sub
    ''' <summary>
    ''' Compares the X pair (entries 2 and 3) or the Y pair (entries 0 and 1) of two arrays from
    ''' FukinukeXY12. It returns True when both bounds compare the same way, as with {1, 5} against
    ''' {1, 5} or {0, 4} against {1, 5}.
    ''' </summary>
    Private Function SameKukan(ByVal kukan0() As Single, ByVal kukan() As Single, ByVal xy As XYHoukou) As Boolean
        Dim kx01, kx02, kx11, kx12 As Single
        Select Case xy
            Case XYHoukou.XHoukou
                kx01 = kukan0(2)
                kx02 = kukan0(3)
                kx11 = kukan(2)
                kx12 = kukan(3)
            Case XYHoukou.YHoukou
                kx01 = kukan0(0)
                kx02 = kukan0(1)
                kx11 = kukan(0)
                kx12 = kukan(1)
        End Select
        Dim jx1, jx2 As Integer
        jx1 = taovalue.SingleCompare(kx01, kx11)
        jx2 = taovalue.SingleCompare(kx02, kx12)
        Return (jx1 = jx2)

    End Function
    ''' <summary>
    ''' Returns 1 when the storey has no void polygon. Otherwise the polygon at index, replaced by
    ''' its bounding rectangle unless PolyType returns 0 or 1, is passed through FukinukeXY12,
    ''' CvoidXY and Cvoid.
    ''' </summary>
    Private Function FukinukeCvoid(ByVal kaiindex As Integer, Optional ByVal index As Integer = 0) As Single
        Dim cv As Single = 1
        If m_fukinuke(kaiindex).Count = 0 Then
            Return cv
        End If
        Dim fkarr As ArrayList = m_fukinuke(kaiindex)
        Dim fk0() As PointF = taovalue.ArrayList2PointF(fkarr, index)
        Select Case taogrfx.PolyType(fk0)
            Case 0
            Case 1
            Case Else
                fk0 = taogrfx.BoundingRectAngle(fk0)
        End Select
        Dim ux() As Single = FukinukeXY12(kaiindex, fk0)
        Dim cvf() As Single = CvoidXY(fk0, ux)
        cv = Cvoid(cvf)

        Return cv

    End Function
    Private Function CvoidXY(ByVal fukinukepoly() As PointF, ByVal ewallpos() As Single) As Single()
        Dim fkw1, tkx1, tkx2, tky1, ewk(5) As Single

        fkw1 = fukinukepoly(1).X - fukinukepoly(0).X
        tky1 = fukinukepoly(2).Y - fukinukepoly(1).Y
        tkx1 = ewallpos(0) - fukinukepoly(0).X
        tkx2 = ewallpos(1) - fukinukepoly(1).X
        ewk(2) = ewallpos(2) - fukinukepoly(1).Y
        ewk(3) = ewallpos(3) - fukinukepoly(2).Y
        Return New Single() {fkw1, tkx1, tkx2, tky1, ewk(2), ewk(3)}
    End Function
    ''' <summary>
    ''' Looks for wall lines around the box taken from points 0, 1 and 2 of the polygon, using only
    ''' lines whose walllinejudge is above 0. It returns their four positions in the order X low, X
    ''' high, Y low, Y high, or an empty array when any of them was not found.
    ''' </summary>
    Private Function FukinukeXY12(ByVal kaiindex As Integer, ByVal fukinuke() As PointF) As Single()
        Dim lowerX, upperX, lowerY, upperY As Single
        lowerX = fukinuke(0).X
        upperX = fukinuke(1).X
        lowerY = fukinuke(1).Y
        upperY = fukinuke(2).Y
        Dim taoii As Integer
        Dim pos, wallindex1, wallindex2, wallindex3, wallindex4 As Single
        For s As Integer = 0 To m_yhorizonline.GetLength(1) - 1
            pos = m_yhorizonline(kaiindex, s).pos
            If pos > 0 Then
                If m_yhorizonline(kaiindex, s).walllinejudge > 0 Then
                    If wallindex1 = 0 Then
                        If taovalue.SingleCompare(pos, lowerX) <= 0 Then
                            wallindex1 = pos
                        End If
                    ElseIf wallindex2 = 0 Then
                        taoii = taovalue.SingleCompare(pos, upperX)
                        If taoii = 0 Then
                            wallindex2 = pos
                            Exit For
                        ElseIf taoii = 1 Then
                            wallindex2 = pos
                        End If

                    End If
                End If
            Else

                If wallindex2 > 0 Then
                    Exit For
                End If
            End If
        Next
        For s As Integer = 0 To m_xhorizonline.GetLength(1) - 1
            pos = m_xhorizonline(kaiindex, s).pos
            If pos > 0 Then
                If m_xhorizonline(kaiindex, s).walllinejudge > 0 Then
                    If wallindex3 = 0 Then
                        If taovalue.SingleCompare(pos, lowerY) <= 0 Then
                            wallindex3 = pos
                        End If
                    ElseIf wallindex4 = 0 Then
                        If taovalue.SingleCompare(pos, upperY) >= 0 Then
                            wallindex4 = pos
                        End If
                    End If

                End If
            Else

                If wallindex4 > 0 Then
                    Exit For
                End If
            End If
        Next
        Dim retsngle() As Single = {}
        If wallindex1 > 0 AndAlso wallindex2 > 0 Then
            If wallindex3 > 0 AndAlso wallindex4 > 0 Then
                retsngle = New Single() {wallindex1, wallindex2, wallindex3, wallindex4}
            End If
        End If
        Return retsngle

    End Function


    ''' <summary>
    ''' Moe'/Mow' row: a moment from each segment's total load W and span. A cantilever end gives W
    ''' × L / 2, printed right- or left-aligned; other segments give W × L / 8, centred. The value
    ''' is stored in jisinMc or windMc; W 3.75 and L 2.0 give 0.9375, shown as 0.938. The cantilever
    ''' tests read jisinP1 for both load types.
    ''' </summary>
    Private Function KukanRoughMoment(ByVal kaiindex As Integer, ByVal n1 As Integer, ByVal n2 As Integer, ByVal xy As XYHoukou, ByVal last As Integer, ByVal loadtype As Integer) As String
        Dim retstr As String
        If loadtype = 0 Then
            retstr = taostring.LeftAdjust("Moe'", 6)
        Else
            retstr = taostring.LeftAdjust("Mow'", 6)
        End If
        Dim n As Integer = n2
        If n2 - n1 >= 5 Then
            n -= 1
        End If
        Dim weight, span, moment As Single
        Dim amoment As String = ""
        For s As Integer = n1 To n
            Select Case xy
                Case XYHoukou.XHoukou
                    If loadtype = 0 Then
                        weight = m_Xdetail(kaiindex, s).jisinwei
                    Else
                        weight = m_Xdetail(kaiindex, s).windwei
                    End If
                    span = m_Xdetail(kaiindex, s).span
                    If s = 0 AndAlso m_Xdetail(kaiindex, s).jisinP1 = 0 Then
                        moment = weight * span / 2
                        amoment = taostring.RightAdjust(moment.ToString("0.000"), CENTERN)
                    ElseIf s = last AndAlso m_Xdetail(kaiindex, s + 1).jisinP1 = 0 Then
                        moment = weight * span / 2
                        amoment = taostring.LeftAdjust(moment.ToString("0.000"), CENTERN)
                    Else
                        moment = weight * span / 8
                        amoment = taostring.CenterAdjust(moment.ToString("0.000"), CENTERN)
                    End If
                    If loadtype = 0 Then
                        m_Xdetail(kaiindex, s).jisinMc = moment
                    Else
                        m_Xdetail(kaiindex, s).windMc = moment
                    End If
                Case XYHoukou.YHoukou
                    If loadtype = 0 Then
                        weight = m_Ydetail(kaiindex, s).jisinwei
                    Else
                        weight = m_Ydetail(kaiindex, s).windwei
                    End If
                    span = m_Ydetail(kaiindex, s).span
                    If s = 0 AndAlso m_Ydetail(kaiindex, s).jisinP1 = 0 Then
                        moment = weight * span / 2
                        amoment = taostring.RightAdjust(moment.ToString("0.000"), CENTERN)
                    ElseIf s = last AndAlso m_Ydetail(kaiindex, s + 1).jisinP1 = 0 Then
                        moment = weight * span / 2
                        amoment = taostring.LeftAdjust(moment.ToString("0.000"), CENTERN)
                    Else
                        moment = weight * span / 8
                        amoment = taostring.CenterAdjust(moment.ToString("0.000"), CENTERN)
                    End If
                    If loadtype = 0 Then
                        m_Ydetail(kaiindex, s).jisinMc = moment
                    Else
                        m_Ydetail(kaiindex, s).windMc = moment
                    End If

            End Select
            retstr &= "|" & amoment
        Next
        retstr &= "|"
        Return retstr
    End Function
    ''' <summary>
    ''' T = the stored centre moment / the smaller end depth, for example 0.938 / 3.0 = 0.313; the
    ''' result is stored in jisinT or windT.
    ''' </summary>
    Private Function KukanRoughTention(ByVal kaiindex As Integer, ByVal n1 As Integer, ByVal n2 As Integer, ByVal xy As XYHoukou, ByVal loadtype As Integer) As String
        Dim retstr As String
        If loadtype = 0 Then
            retstr = taostring.LeftAdjust("Te", 6)
        Else
            retstr = taostring.LeftAdjust("Tw", 6)
        End If
        Dim n As Integer = n2
        If n2 - n1 >= 5 Then
            n -= 1
        End If
        Dim tention, momentm, minx, depth1, depth2 As Single
        Dim atention As String
        For s As Integer = n1 To n
            Select Case xy
                Case XYHoukou.XHoukou
                    If loadtype = 0 Then
                        momentm = m_Xdetail(kaiindex, s).jisinMc
                    Else
                        momentm = m_Xdetail(kaiindex, s).windMc
                    End If
                    depth1 = m_Xdetail(kaiindex, s).depth1
                    depth2 = m_Xdetail(kaiindex, s).depth2
                    minx = Math.Min(depth1, depth2)

                    tention = momentm / minx
                    If loadtype = 0 Then
                        m_Xdetail(kaiindex, s).jisinT = tention

                    Else
                        m_Xdetail(kaiindex, s).windT = tention
                    End If

                Case XYHoukou.YHoukou
                    If loadtype = 0 Then
                        momentm = m_Ydetail(kaiindex, s).jisinMc
                    Else
                        momentm = m_Ydetail(kaiindex, s).windMc
                    End If
                    depth1 = m_Ydetail(kaiindex, s).depth1
                    depth2 = m_Ydetail(kaiindex, s).depth2
                    minx = Math.Min(depth1, depth2)

                    tention = momentm / minx
                    If loadtype = 0 Then
                        m_Ydetail(kaiindex, s).jisinT = tention

                    Else
                        m_Ydetail(kaiindex, s).windT = tention
                    End If
            End Select
            atention = tention.ToString("0.000")
            retstr &= "|" & taostring.CenterAdjust(atention, CENTERN)
        Next
        retstr &= "|"

        Return retstr
    End Function
#End Region
#Region "Tention"
    ''' <summary>
    ''' Result of TentionHoseiQ: jisin and wind are the end moments divided by the supported length
    ''' mlen.
    ''' </summary>
    Structure HoseiData
        Dim jisin As Single
        Dim wind As Single
        Dim mlen As Single
    End Structure
    ''' <summary>
    ''' The correction shear is the end moment M0 spread over the supported length. L sums spans
    ''' si..ei and, when si is 0, drops span 0 if slot 0 has no quake load. It also drops span ei
    ''' when the closing slot ei+1 has none, and M0 then comes from span ei-1. Example: spans 1.0
    ''' (cantilever), 3.0 and 4.0 with an end M2 of 14.0 give L = 7.0 and a correction of 2.0 per
    ''' unit length.
    ''' </summary>
    Private Function TentionHoseiQ(ByVal kaiindex As Integer, ByVal si As Integer, ByVal ei As Integer, ByVal xy As XYHoukou) As HoseiData
        If ei = 0 Then
            si = si
        End If
        Dim L As Single = 0
        Dim M0, wm0 As Single
        Dim returndata As HoseiData
        Select Case xy
            Case XYHoukou.XHoukou
                For s As Integer = si To ei
                    L += m_Xdetail(kaiindex, s).span
                Next
                If si = 0 AndAlso m_Xdetail(kaiindex, 0).jisinP1 = 0 Then
                    L -= m_Xdetail(kaiindex, 0).span
                End If
                ' The slot after ei decides whether the run ends on a cantilever. When ei is the
                ' last segment, that slot is the closing slot built by DetailKaiCalc. When it is
                ' unloaded and ei is 0, M0 and wm0 stay 0.
                If m_Xdetail(kaiindex, ei + 1).jisinP1 = 0 Then
                    L -= m_Xdetail(kaiindex, ei).span
                    If ei > 0 Then
                        M0 = m_Xdetail(kaiindex, ei - 1).jisinM2
                        wm0 = m_Xdetail(kaiindex, ei - 1).windM2
                    End If
                Else
                    M0 = m_Xdetail(kaiindex, ei).jisinM2
                    wm0 = m_Xdetail(kaiindex, ei).windM2
                End If

            Case XYHoukou.YHoukou
                For s As Integer = si To ei
                    L += m_Ydetail(kaiindex, s).span
                Next
                If si = 0 AndAlso m_Ydetail(kaiindex, 0).jisinP1 = 0 Then
                    L -= m_Ydetail(kaiindex, 0).span
                End If
                If m_Ydetail(kaiindex, ei + 1).jisinP1 = 0 Then
                    L -= m_Ydetail(kaiindex, ei).span
                    If ei > 0 Then
                        M0 = m_Ydetail(kaiindex, ei - 1).jisinM2
                        wm0 = m_Ydetail(kaiindex, ei - 1).windM2
                    End If
                Else
                    M0 = m_Ydetail(kaiindex, ei).jisinM2
                    wm0 = m_Ydetail(kaiindex, ei).windM2
                End If
        End Select
        ' Divides both end moments by L to get the correction per unit length used by
        ' AnsHoseiShear and AnsHoseiMoment.
        M0 /= L
        wm0 /= L
        returndata.jisin = M0
        returndata.wind = wm0
        returndata.mlen = L
        Return returndata

    End Function
    ''' <summary>
    ''' Runs the correction rows for one page. One HoseiData from TentionHoseiQ, computed from n1 to
    ''' last, serves all eight rows. The shear row must precede the max-moment row, which reads
    ''' tjisinq1 and tjisinq2. The moment row must precede the max-moment and tension rows, which
    ''' read tjisinM1 and tjisinM2.
    ''' </summary>
    Private Function TentionAns(ByVal kaiindex As Integer, ByVal n1 As Integer, ByVal n2 As Integer, ByVal xy As XYHoukou, ByVal last As Integer) As String
        Dim hosei As HoseiData = TentionHoseiQ(kaiindex, n1, last, xy)
        Dim ans1, ans2, ans3, ans4 As String
        Dim ans5, ans6, ans7, ans8 As String
        ans1 = AnsHoseiShear(kaiindex, n1, n2, xy, last, 0, hosei)
        ans2 = AnsHoseiMoment(kaiindex, n1, n2, xy, last, 0, hosei)
        ans3 = AnsHoseiMaxMomont(kaiindex, n1, n2, xy, 0)
        ans4 = AnsHoseiTention(kaiindex, n1, n2, xy, 0)
        ans5 = AnsHoseiShear(kaiindex, n1, n2, xy, last, 1, hosei)
        ans6 = AnsHoseiMoment(kaiindex, n1, n2, xy, last, 1, hosei)
        ans7 = AnsHoseiMaxMomont(kaiindex, n1, n2, xy, 1)
        ans8 = AnsHoseiTention(kaiindex, n1, n2, xy, 1)
        Dim retstr As String
        retstr = ans1 + vbNewLine
        retstr &= ans2 + vbNewLine
        retstr &= ans3 + vbNewLine
        retstr &= ans4 + vbNewLine
        retstr &= ans5 + vbNewLine
        retstr &= ans6 + vbNewLine
        retstr &= ans7 + vbNewLine
        retstr &= ans8 + vbNewLine

        Return retstr
    End Function
    ''' <summary>
    ''' Qe'/Qw' row: cantilever segments keep their shears, while the others have the correction
    ''' subtracted at both ends. Example: Q1 3.000 and Q2 −0.750 with a correction of 2.0 become
    ''' 1.000 and −2.750. Results go to tjisinq or twindq.
    ''' </summary>
    Private Function AnsHoseiShear(ByVal kaiindex As Integer, ByVal n1 As Integer, ByVal n2 As Integer, ByVal xy As XYHoukou, ByVal last As Integer, ByVal loadtype As Integer, ByVal hoseiq As HoseiData) As String
        Dim retstr As String
        Dim q1, q2, hosei As Single
        Dim n As Integer = n2
        If n2 - n1 >= 5 Then
            n -= 1
        End If
        If loadtype = 0 Then
            retstr = taostring.LeftAdjust("Qe'", 6)
            hosei = hoseiq.jisin
        Else
            retstr = taostring.LeftAdjust("Qw'", 6)
            hosei = hoseiq.wind
        End If
        Dim atemp As String = ""
        Dim qre As String = ""
        Dim qr As String
        Dim ddata As DetailData
        For s As Integer = n1 To n
            Select Case xy
                Case XYHoukou.XHoukou
                    ' ddata is a copy of the structure, so the changed fields reach the array only
                    ' through the write-back at the end of this branch.
                    ddata = m_Xdetail(kaiindex, s)
                    If loadtype = 0 Then
                        q1 = ddata.jisinQ1
                        q2 = ddata.jisinQ2
                        If s = 0 AndAlso ddata.jisinP1 = 0 Then
                            atemp = q1.ToString("0.000")
                            qre = q2.ToString("0.000")
                            ddata.tjisinq1 = q1
                            ddata.tjisinq2 = q2
                        ElseIf s = last AndAlso m_Xdetail(kaiindex, s + 1).jisinP1 = 0 Then
                            atemp = q1.ToString("0.000")
                            qre = q2.ToString("0.000")
                            ddata.tjisinq1 = q1
                            ddata.tjisinq2 = q2
                        Else
                            q1 -= hosei
                            q2 -= hosei
                            atemp = q1.ToString("0.000")
                            qre = q2.ToString("0.000")
                            ddata.tjisinq1 = q1
                            ddata.tjisinq2 = q2
                        End If
                    Else
                        q1 = ddata.windQ1
                        q2 = ddata.windQ2
                        If s = 0 AndAlso m_Xdetail(kaiindex, s).windP1 = 0 Then
                            atemp = q1.ToString("0.000")
                            qre = q2.ToString("0.000")
                            ddata.twindq1 = q1
                            ddata.twindq2 = q2
                        ElseIf s = last AndAlso m_Xdetail(kaiindex, s + 1).jisinP1 = 0 Then
                            atemp = q1.ToString("0.000")
                            qre = q2.ToString("0.000")
                            ddata.twindq1 = q1
                            ddata.twindq2 = q2
                        Else
                            q1 -= hosei
                            q2 -= hosei
                            atemp = q1.ToString("0.000")
                            qre = q2.ToString("0.000")
                            ddata.twindq1 = q1
                            ddata.twindq2 = q2
                        End If

                    End If
                    m_Xdetail(kaiindex, s) = ddata
                Case XYHoukou.YHoukou
                    ddata = m_Ydetail(kaiindex, s)
                    If loadtype = 0 Then
                        q1 = ddata.jisinQ1
                        q2 = ddata.jisinQ2
                        If s = 0 AndAlso ddata.jisinP1 = 0 Then
                            atemp = q1.ToString("0.000")
                            qre = q2.ToString("0.000")
                            ddata.tjisinq1 = q1
                            ddata.tjisinq2 = q2
                        ElseIf s = last AndAlso m_Ydetail(kaiindex, s + 1).jisinP1 = 0 Then
                            atemp = q1.ToString("0.000")
                            qre = q2.ToString("0.000")
                            ddata.tjisinq1 = q1
                            ddata.tjisinq2 = q2
                        Else
                            q1 -= hosei
                            q2 -= hosei
                            atemp = q1.ToString("0.000")
                            qre = q2.ToString("0.000")
                            ddata.tjisinq1 = q1
                            ddata.tjisinq2 = q2
                        End If
                    Else
                        q1 = ddata.windQ1
                        q2 = ddata.windQ2
                        If s = 0 AndAlso m_Ydetail(kaiindex, s).windP1 = 0 Then
                            atemp = q1.ToString("0.000")
                            qre = q2.ToString("0.000")
                            ddata.twindq1 = q1
                            ddata.twindq2 = q2
                        ElseIf s = last AndAlso m_Ydetail(kaiindex, s + 1).jisinP1 = 0 Then
                            atemp = q1.ToString("0.000")
                            qre = q2.ToString("0.000")
                            ddata.twindq1 = q1
                            ddata.twindq2 = q2
                        Else
                            q1 -= hosei
                            q2 -= hosei
                            atemp = q1.ToString("0.000")
                            qre = q2.ToString("0.000")
                            ddata.twindq1 = q1
                            ddata.twindq2 = q2
                        End If

                    End If
                    m_Ydetail(kaiindex, s) = ddata
            End Select
            qr = taostring.LeftRightAdjust(atemp, qre, CENTERN)
            retstr &= "|" & qr

        Next
        retstr &= "|"
        Return retstr
    End Function
    ''' <summary>
    ''' Me'/Mw' row. kak is the length of non-cantilever span covered so far on this page. Each such
    ''' segment has hosei × kak taken from M1 and hosei × (kak + span) from M2. Example: spans 3.0
    ''' and 4.0, M2 6.0 and 14.0, correction 2.0: the first becomes 0 to 0, the second 6.0 − 6.0 = 0
    ''' to 14.0 − 14.0 = 0. Cantilevers keep their moments.
    ''' </summary>
    Private Function AnsHoseiMoment(ByVal kaiindex As Integer, ByVal n1 As Integer, ByVal n2 As Integer, ByVal xy As XYHoukou, ByVal last As Integer, ByVal loadtype As Integer, ByVal hoseid As HoseiData) As String
        Dim retstr As String
        Dim hosei As Single
        If loadtype = 0 Then
            retstr = taostring.LeftAdjust("Me'", 6)
            hosei = hoseid.jisin
        Else
            retstr = taostring.LeftAdjust("Mw'", 6)
            hosei = hoseid.wind
        End If
        Dim n As Integer = n2
        If n2 - n1 >= 5 Then
            n -= 1
        End If
        Dim moment1, oya, moment2 As Single
        Dim amoment1, amoment2 As String
        Dim an As String = ""
        Dim kak, deltaL As Single
        Dim ddata As DetailData
        ' kak starts at 0 on every page, because each call begins here.
        kak = 0
        Dim temp As String = ""
        For s As Integer = n1 To n
            Select Case xy
                Case XYHoukou.XHoukou
                    ddata = m_Xdetail(kaiindex, s)
                    If loadtype = 0 Then
                        moment1 = ddata.jisinM1
                        moment2 = ddata.jisinM2
                    Else
                        moment1 = ddata.windM1
                        moment2 = ddata.windM2
                    End If
                    If s = 0 AndAlso ddata.jisinP1 = 0 Then
                        amoment1 = moment1.ToString("0.000")
                        amoment2 = moment2.ToString("0.000")
                    ElseIf s = last AndAlso m_Xdetail(kaiindex, s + 1).jisinP1 = 0 Then
                        amoment1 = moment1.ToString("0.000")
                        amoment2 = moment2.ToString("0.000")
                    Else
                        deltaL = kak + ddata.span
                        oya = hosei * kak
                        moment1 -= oya
                        oya = hosei * deltaL
                        moment2 -= oya
                        kak = deltaL
                        amoment1 = moment1.ToString("0.000")
                        amoment2 = moment2.ToString("0.000")
                    End If
                    an = taostring.LeftRightAdjust(amoment1, amoment2, CENTERN)
                    If loadtype = 0 Then
                        m_Xdetail(kaiindex, s).tjisinM1 = moment1
                        m_Xdetail(kaiindex, s).tjisinM2 = moment2
                    Else
                        m_Xdetail(kaiindex, s).twindM1 = moment1
                        m_Xdetail(kaiindex, s).twindM2 = moment2
                    End If
                Case XYHoukou.YHoukou
                    ddata = m_Ydetail(kaiindex, s)
                    If loadtype = 0 Then
                        moment1 = ddata.jisinM1
                        moment2 = ddata.jisinM2
                    Else
                        moment1 = ddata.windM1
                        moment2 = ddata.windM2
                    End If
                    If s = 0 AndAlso ddata.jisinP1 = 0 Then
                        amoment1 = moment1.ToString("0.000")
                        amoment2 = moment2.ToString("0.000")
                    ElseIf s = last AndAlso m_Ydetail(kaiindex, s + 1).jisinP1 = 0 Then
                        amoment1 = moment1.ToString("0.000")
                        amoment2 = moment2.ToString("0.000")
                    Else
                        deltaL = kak + ddata.span
                        oya = hosei * kak
                        moment1 -= oya
                        oya = hosei * deltaL
                        moment2 -= oya
                        kak = deltaL
                        amoment1 = moment1.ToString("0.000")
                        amoment2 = moment2.ToString("0.000")

                    End If
                    an = taostring.LeftRightAdjust(amoment1, amoment2, CENTERN)
                    If loadtype = 0 Then
                        m_Ydetail(kaiindex, s).tjisinM1 = moment1
                        m_Ydetail(kaiindex, s).tjisinM2 = moment2
                    Else
                        m_Ydetail(kaiindex, s).twindM1 = moment1
                        m_Ydetail(kaiindex, s).twindM2 = moment2
                    End If
            End Select

            temp = an

            retstr &= "|" & temp
        Next
        retstr &= "|"
        Return retstr
    End Function
    ''' <summary>
    ''' Memax/Mwmax row. When the corrected end shears have opposite signs, the shear is zero at
    ''' fraction t = q1 / (q1 − q2) of the span, and the peak moment is M1' + q1 × t × span / 2.
    ''' Example: q1 1.0, q2 −2.75 and span 4.0 give t 0.267, a distance of 1.067 and a peak of M1' +
    ''' 0.533. Otherwise the cell shows dashes.
    ''' </summary>
    Private Function AnsHoseiMaxMomont(ByVal kaiindex As Integer, ByVal n1 As Integer, ByVal n2 As Integer, ByVal xy As XYHoukou, ByVal loadtype As Integer) As String
        Dim retstr As String
        If loadtype = 0 Then
            retstr = taostring.LeftAdjust("Memax", 6)
        Else
            retstr = taostring.LeftAdjust("Mwmax", 6)
        End If

        Dim n As Integer = n2

        If n2 - n1 >= 5 Then
            n -= 1
        End If
        Dim qhosei1, qhosei2, span, amari, ma1, ma2 As Single
        Dim maxmoment1 As String
        Dim tory As Single
        Dim spacedeamari As String = taostring.RepeatString(" ", 7)
        Dim harakey As String = taostring.RepeatString("-", 6)
        ' Seven spaces, six dashes and seven spaces make a 20-character cell, the same width as
        ' CENTERN.
        Dim nomax As String = spacedeamari & harakey & spacedeamari
        Dim ddata As New DetailData
        For s As Integer = n1 To n
            Select Case xy
                Case XYHoukou.XHoukou
                    ddata = m_Xdetail(kaiindex, s)
                Case XYHoukou.YHoukou
                    ddata = m_Ydetail(kaiindex, s)
            End Select
            ' jisinMc1 is cleared before the test, so a segment without a sign change keeps 0
            ' there, and AnsHoseiTention then uses its end moments.
            ddata.jisinMc1 = 0
            If loadtype = 0 Then
                qhosei1 = ddata.tjisinq1
                qhosei2 = ddata.tjisinq2
                ma1 = ddata.tjisinM1
            Else
                qhosei1 = ddata.twindq1
                qhosei2 = ddata.twindq2
                ma1 = ddata.twindM1
            End If

            ' A negative product means the corrected shear crosses zero inside the span; a zero
            ' end or equal signs leave no interior peak.
            If qhosei1 * qhosei2 < 0 Then
                tory = qhosei1 / (qhosei1 - qhosei2)
                span = ddata.span
                amari = tory * span
                ma2 = qhosei1 * amari / 2
                ma1 += ma2
                maxmoment1 = taostring.CenterAdjust(ma1.ToString("0.000"), CENTERN)
                If loadtype = 0 Then
                    ddata.jisinMc1 = ma1
                Else
                    ddata.windMc1 = ma1
                End If
            Else
                ddata.windMc1 = 0
                maxmoment1 = nomax
            End If
            Select Case xy
                Case XYHoukou.XHoukou
                    m_Xdetail(kaiindex, s) = ddata
                Case XYHoukou.YHoukou
                    m_Ydetail(kaiindex, s) = ddata
            End Select
            retstr &= "|" & maxmoment1

        Next
        retstr &= "|"
        Return retstr
    End Function
    ''' <summary>
    ''' Te/Tw row. With no peak stored (mc of 0), the tension at each end is |M' / depth| at that
    ''' end, shown as a pair. With a peak, it is |mc / smaller depth|, centred. Example: M1' 0 and
    ''' M2' 6.0 with depths 3.0 and 4.0 give 0.000 and 1.500; a peak of 0.533 with the same depths
    ''' gives 0.178.
    ''' </summary>
    Private Function AnsHoseiTention(ByVal kaiindex As Integer, ByVal n1 As Integer, ByVal n2 As Integer, ByVal xy As XYHoukou, ByVal loadtype As Integer) As String
        Dim retstr As String
        If loadtype = 0 Then
            retstr = taostring.LeftAdjust("Te", 6)
        Else
            retstr = taostring.LeftAdjust("Tw", 6)
        End If
        Dim n As Integer = n2
        If n2 - n1 >= 5 Then
            n -= 1
        End If
        Dim ddata As New DetailData
        Dim m1, m2, mc, d1, d2, dii, ti1, ti2 As Single
        Dim ta1, ta2, try1 As String
        For s As Integer = n1 To n
            Select Case xy
                Case XYHoukou.XHoukou
                    ddata = m_Xdetail(kaiindex, s)

                Case XYHoukou.YHoukou
                    ddata = m_Ydetail(kaiindex, s)
            End Select
            If loadtype = 0 Then
                m1 = ddata.tjisinM1
                m2 = ddata.tjisinM2
                mc = ddata.jisinMc1
            Else
                m1 = ddata.twindM1
                m2 = ddata.twindM2
                mc = ddata.windMc1
            End If
            d1 = ddata.depth1
            d2 = ddata.depth2
            If d1 = 0 OrElse d2 = 0 Then
                d1 = d1

            End If
            If mc = 0 Then
                ti1 = m1 / d1
                ti2 = m2 / d2
                ti1 = Math.Abs(ti1)
                ti2 = Math.Abs(ti2)
                ta1 = ti1.ToString("0.000")
                ta2 = ti2.ToString("0.000")
                try1 = taostring.LeftRightAdjust(ta1, ta2, CENTERN)
            Else
                dii = Math.Min(d1, d2)
                ti1 = mc / dii
                ti1 = Math.Abs(ti1)
                ta1 = ti1.ToString("0.000")
                try1 = taostring.CenterAdjust(ta1, CENTERN)
            End If
            retstr &= "|" & try1

        Next
        retstr &= "|"
        Return retstr
    End Function
#End Region
    ''' <summary>
    ''' cx = 1 + x0 / (x1 + x2) and cy is formed likewise; each is 1 when its sum is not positive,
    ''' and the larger is returned. Example: x0 2.0 with x1 + x2 = 8.0 gives cx 1.25, and with cy
    ''' 1.1 the result is 1.25.
    ''' </summary>
    Private Function Cvoid(ByVal x1 As Single, ByVal x0 As Single, ByVal x2 As Single, ByVal y1 As Single, ByVal y0 As Single, ByVal y2 As Single) As Single
        Dim cx, cy, cv As Single
        Dim xsum As Single = x1 + x2
        Dim ysum As Single = y1 + y2
        If xsum > 0 Then
            cx = 1 + x0 / xsum
        Else
            cx = 1
        End If
        If ysum > 0 Then
            cy = 1 + y0 / ysum
        Else
            cy = 1
        End If
        cv = Math.Max(cx, cy)
        Return cv
    End Function
    ''' <summary>
    ''' Passes the six values in the order x1, x0, x2, y1, y0, y2.
    ''' </summary>
    Private Function Cvoid(ByVal f() As Single) As Single
        Dim cv As Single = Cvoid(f(0), f(1), f(2), f(3), f(4), f(5))
        Return cv
    End Function
    ''' <summary>
    ''' Gives m_err a fresh instance so callers can start collecting messages without running a Calc
    ''' method.
    ''' </summary>
    Friend Sub taoErrorNew()
        m_err = New clstaoError
    End Sub
    ''' <summary>
    ''' Returns all NG messages of m_err, or an empty string when it is Nothing or empty. When there
    ''' are messages, earlier 水平構面 entries in taoerrcheck.g_clserr are deleted before the new text
    ''' is registered, so repeated calls replace that entry rather than add to it.
    ''' </summary>
    Friend Function ErrorMsg() As String
        Dim retstr As String = ""
        If m_err Is Nothing = False Then
            retstr = m_err.AllErrorMsg()
            If retstr <> "" Then
                taoerrcheck.g_clserr.FatalErrDelete("水平構面")
                If retstr <> "" Then
                    taoerrcheck.g_clserr.FatalErrorSet("水平構面", retstr)
                End If
            End If
        End If
        Return retstr
    End Function
#Region "IDisposable Support"
    Private disposedValue As Boolean

    Protected Overridable Sub Dispose(ByVal disposing As Boolean)
        If Not Me.disposedValue Then
            If disposing Then
            End If

        End If
        Me.disposedValue = True
    End Sub
    Public Sub Dispose() Implements IDisposable.Dispose
        Dispose(True)
    End Sub
#End Region
#Region "Data"
    ''' <summary>
    ''' One segment of the detail tables. DetailKaiCalc sets the positions, names and per-line
    ''' loads, and the Ans methods fill the rest in report order. In the slot after the last
    ''' segment, only the name and the P values are set.
    ''' </summary>
    Structure DetailData

        Dim pos1 As Single '構面左端
        Dim jikuname1 As String
        Dim pos2 As Single '構面右端
        Dim jikuname2 As String
        Dim span As Single
        Dim depth1 As Single '構面左端
        Dim depth2 As Single '構面右端
        Dim gouseiarea As Single '区間の構成面積 EWallと水平構面
        '------------
        '-----地震力--
        '------------
        Dim jisinwei As Single 'ewise
        ''' <summary>
        ''' jisinP1 is this storey's per-line value at the left line and jisinP2 the storey above's
        ''' at the same position; their difference enters each segment's Q1.
        ''' </summary>
        Dim jisinP1 As Single 'eP
        Dim jisinP2 As Single 'eP
        ''' <summary>
        ''' Shear at the left and right end from AnsJisinQ, followed by the end moments from
        ''' DetailData2Moment.
        ''' </summary>
        Dim jisinQ1 As Single
        Dim jisinQ2 As Single
        Dim jisinM1 As Single
        Dim jisinM2 As Single
        ''' <summary>
        ''' Set by KukanRoughMoment and divided by the smaller depth in KukanRoughTention.
        ''' </summary>
        Dim jisinMc As Single '集中荷重の場合0
        Dim jisinMe As Single 'calccheck表示用
        Dim jisinMc1 As Single 'Mcのせん断力θ
        ''' <summary>
        ''' Rough tension from KukanRoughTention.
        ''' </summary>
        Dim jisinT As Single

        '------------
        '-----風圧 --
        '------------
        Dim mitukearea As Single '見付面積
        ''' <summary>
        ''' Wind counterparts of the jisin fields, filled by the wind Ans methods in the same order.
        ''' </summary>
        Dim windwei As Single 'ewise
        Dim windP1 As Single 'eP
        Dim windP2 As Single 'eP
        Dim windQ1 As Single
        Dim windQ2 As Single
        Dim windM1 As Single
        Dim windM2 As Single
        Dim windMc As Single
        Dim windMe As Single 'calccheck表示用
        Dim windMc1 As Single 'Mcのせん断力θ
        '---------------
        '----補正地震力-
        '---------------
        Dim tjisinM1 As Single
        Dim tjisinM2 As Single
        '------------
        '-----補正風圧力-
        '---------------
        Dim twindM1 As Single
        Dim twindM2 As Single
        Dim tjisinq1 As Single
        Dim tjisinq2 As Single
        Dim twindq1 As Single
        Dim twindq2 As Single
        Dim windT As Single
        Dim qa1 As Single '区間左右端の許容せん断耐力
        Dim qa2 As Single
    End Structure
    ''' <summary>
    ''' One rough span from MakeRoughKukanData; in the closing slot only jikuname1 is set. qe and qw
    ''' include the doubling for free spans, while beta_jisin and beta_wind hold the factors before
    ''' that doubling.
    ''' </summary>
    Structure HorizonData
        Dim pos1 As Single
        Dim jikuname1 As String
        Dim pos2 As Single
        Dim jikuname2 As String
        Dim span As Single
        Dim depth As Single
        Dim alph As Single
        Dim beta_jisin As Single
        Dim beta_wind As Single
        Dim qe As Single
        Dim qa As Single
        Dim qejudge As String
        Dim qw As Single
        Dim qwjudge As String
        Dim free As Boolean

    End Structure
    ''' <summary>
    ''' Per-segment summary from AnsQratio. qe and qw are the larger absolute end shears; ratio is
    ''' the largest end ratio of the passes run so far.
    ''' </summary>
    Structure RatioData
        Dim pos1 As Single
        Dim pos2 As Single
        Dim qe As Single
        Dim qw As Single
        Dim ratio As Single
    End Structure

#End Region
    ''' <summary>
    ''' 検定の荷重種別 0:地震力(kando) 1:風圧力(huuatu)
    ''' </summary>
    Friend Enum WoodRatio As Integer
        ''' <summary>
        ''' Other methods compare loadtype with the plain values 0 and 1, so these numbers must stay
        ''' as they are.
        ''' </summary>
        kando = 0
        huuatu = 1
    End Enum
End Class
