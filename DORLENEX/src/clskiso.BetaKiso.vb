' Builds, checks and prints mat (ベタ基礎) foundation data, and keeps a small table of strip (布基礎)
' beam types. MakeBetaData first stores the first-floor outline in m_betaoutline. MakeBetaDataOne
' then walks the beams in g_gerd and cuts the enclosed plan into rectangular panels in m_betadata.
' For each panel it works out which edges lie on the outline, which columns load it in full or by
' half, and the stress and capacity ratio that result. BetaValideFe must run before the panels are
' built, because BetaKisoWeight sets g_betafgwei, which the panel beam weights use. The BetaArea*
' properties, GetBeta* lists and BetaStress only read m_betadata afterwards.
Option Compare Text

Imports TAO_PRINT
Imports zenteNix
Imports zenteNix.taopicture
Imports System.Drawing.Drawing2D
Imports zenteNix.taogrfx
Imports zenteNix.taovalue
Imports TAO_PRINT.TAOPrint

Partial Public Class clskiso
    Implements IDisposable

    '布基礎
    'ベタ基礎

    '布基礎関連
    '

    ''' <summary>
    ''' ベタ基礎長期応力叺力図
    ''' </summary>
    Friend Function BetaKisoDraw(pos As Single) As Single
        '
        '□□□
        '□□□　応力図
        '□□□
        '
        Dim ypos As Single = pos
        ' Draws a fixed-size section sketch with labels. Every coordinate is an offset from ypos,
        ' so the picture moves down the page only with pos.
        g_print.TAO_String("基礎断面", 10, ypos, 0)
        ' The heavier 0.2 pen is for the concrete outline. It drops to 0.1 at the switch below for
        ' the dimension lines.
        g_print.tao_PenWidth = 0.2
        '
        '◇ロの字図
        '
        ypos += 20
        '左上
        g_print.TAO_Line(30, ypos, 35, ypos)
        g_print.TAO_Line(30, ypos, 30, ypos + 22.5)
        g_print.TAO_Line(30, ypos + 22.5, 35, ypos + 22.5)
        g_print.TAO_Line(35, ypos + 22.5, 40, ypos + 17.5)
        g_print.TAO_Line(40, ypos + 17.5, 45, ypos + 17.5)
        '上左上
        g_print.TAO_Line(35, ypos, 35, ypos + 12.5)
        g_print.TAO_Line(35, ypos + 12.5, 45, ypos + 12.5)
        '基礎天端
        g_print.TAO_Line(5, ypos + 15, 30, ypos + 15)
        g_print.tao_PenWidth = 0.1
        '上
        g_print.TAO_Line(10, ypos, 18, ypos)
        g_print.TAO_Line(10, ypos + 22.5, 18, ypos + 22.5)
        '右上
        g_print.TAO_Line(50, ypos, 60, ypos)
        g_print.TAO_Line(50, ypos + 12.5, 60, ypos + 12.5)
        g_print.TAO_Line(50, ypos + 17.5, 60, ypos + 17.5)
        '右
        g_print.TAO_Line(10, ypos, 10, ypos + 22.5)
        g_print.TAO_Line(60, ypos, 60, ypos + 17.5)
        'gl
        Dim str As String = g_betagl.ToString
        ' The labels print the current global dimensions at fixed points next to the matching
        ' dimension lines. Changing g_betagl and the other values changes only the text, not the
        ' geometry.
        g_print.TAO_String(str, 11, ypos + 7.5, StringAlignment.Near, StringAlignment.Center)
        'gh,fh
        str = g_betafh.ToString
        g_print.TAO_String(str, 11, ypos + 18.75, StringAlignment.Near, StringAlignment.Center)
        'gh
        str = g_betagh.ToString
        g_print.TAO_String(str, 60, ypos + 6.25, StringAlignment.Far, StringAlignment.Center)
        'gm
        str = g_betad.ToString
        g_print.TAO_String(str, 60, ypos + 15, StringAlignment.Far, StringAlignment.Center)
        '
        'gb
        str = g_betagb.ToString
        ' The small bracket above the section, from x 30 to 35, is the dimension line for the beam
        ' width g_betagb. The label sits centred above it.
        g_print.TAO_Line(30, ypos - 10, 30, ypos - 5)
        g_print.TAO_Line(35, ypos - 10, 35, ypos - 5)
        g_print.TAO_Line(30, ypos - 10, 35, ypos - 10)
        g_print.TAO_String(str, 32.5, ypos - 10, StringAlignment.Center, StringAlignment.Far)

        '
        ypos += 30
        ' The returned position is pos + 50 (20 before the sketch and 30 after), and the printer's
        ' current Y is kept in step. Callers may continue from either one.
        g_print.tao_CurrentY = ypos
        Return ypos
    End Function


    Friend Sub KisoTypeGerdSet(kisoindex As Integer)
        ' Any index other than 1 or 2 is ignored, so g_kisotypeindex keeps its previous value.
        If kisoindex <> 1 AndAlso kisoindex <> 2 Then Exit Sub '1=布基礎 2=ベタ基礎
        g_kisotypeindex = kisoindex
        ' On first use, the table is created with two slots. Slot 0 always holds the
        ' strip-foundation beam and slot 1 the mat-foundation beam, so later types found by
        ' GerdPropSet start at index 2.
        If gerdtypecount = 0 Then
            ReDim gerdtype(1)
            gerdtypecount = gerdtype.Length
        End If
        Select Case kisoindex
            Case 1
                gerdtype(0).gerdb = g_nunot
                gerdtype(0).gerdh = g_nunogh
                gerdtype(0).bendh = g_nunogmh
            Case 2
                gerdtype(1).gerdb = g_betagb
                ' For the mat foundation, the beam height stored is g_betagl + g_betafh. For
                ' example, 400 + 200 gives 600.
                gerdtype(1).gerdh = g_betagl + g_betafh
                gerdtype(1).bendh = g_betagmh
        End Select
    End Sub

    ''' <summary>
    ''' 布基礎プロパティーセット
    ''' </summary>
    ''' <returns>0=再計算不要 0>の時は基礎梁の天端状態が新しく追加された場合</returns>
    Friend Function GerdPropSet(index As Integer, gerdb As Single, gerdh As Single, bendh As Single) As Integer
        ' gerdtype must already exist, for example after KisoTypeGerdSet; the search reads its
        ' Length directly. targetindex starts one past the end, to mean that nothing matched.
        Dim cnt As Integer = gerdtype.Length
        Dim targetindex As Integer = cnt
        For i As Integer = 0 To cnt - 1
            ' A match needs exact Single equality on all three of width, height and bendh. Values
            ' that differ only by rounding therefore register as a new type.
            Dim flg As Boolean = gerdtype(i).gerdb = gerdb
            flg = flg And gerdtype(i).gerdh = gerdh
            flg = flg And gerdtype(i).bendh = bendh

            If flg Then
                targetindex = i
                Exit For
            End If
        Next

        Dim rtn As Integer
        ' With no match, the array grows by one and the new type takes index cnt, which is also
        ' returned. For example, with two existing types a new one lands at 2 and the method
        ' returns 2, telling the caller that recalculation is needed.
        If targetindex = cnt Then
            ReDim Preserve gerdtype(cnt)
            gerdtype(cnt).gerdb = gerdb
            gerdtype(cnt).gerdh = gerdh
            gerdtype(cnt).bendh = bendh
            m_nunodata(index).kisofgtype = cnt
            rtn = cnt
        ElseIf targetindex < cnt Then
            m_nunodata(index).kisofgtype = targetindex
            rtn = 0
        End If
        Return rtn
    End Function

    ''' <summary>
    ''' 布基礎始端・終端数
    ''' </summary>
    Friend Function FgEndCount(pos As PointF) As Integer
        ' Counts the strip entries where LineAndPoint reports pos2 or pos6 for the point. Each
        ' such entry adds one, so a point shared by three strips returns 3.
        Dim cnt As Integer = 0
        For i As Integer = 0 To m_nunodata.Length - 1
            Dim con As TaoLINEPOINT = LineAndPoint(m_nunodata(i).pos1, m_nunodata(i).pos2, pos)
            Dim flg As Boolean = True
            ' This compares True with the condition, so flg ends up equal to the condition itself.
            flg = flg = ((con = TaoLINEPOINT.pos2) Or (con = TaoLINEPOINT.pos6))
            If flg Then
                cnt += 1
            End If
        Next
        Return cnt
    End Function

    Friend ReadOnly Property KisoFe() As Single
        Get
            ' g_kisofindex is 1-based, so 1 selects m_kisof(0).
            Return m_kisof(g_kisofindex - 1).Value
        End Get
    End Property

    Friend Function KisoFuseZu(pos As Single, title As String) As Single
        Dim ypos As Single = pos
        ' Only this overload prints a heading, and only when the title is not empty. The other
        ' overload starts at the printer's current Y and passes the title only to
        ' MakePrintFusezuItem.
        If title <> "" Then
            g_print.TAO_String(title, 5, ypos, 0)
            ypos = g_print.taoCurrentYadd(3)
        End If
        Dim strhan As String = KisoFusezuHanrei()
        g_print.TAO_String(strhan, 10, ypos, 0)
        ypos = g_print.taoCurrentYadd(3)
        g_print.TAO_String("[ 基礎伏図 ]", 10, ypos, 0)
        g_print.taoCurrentYadd(5)
        Dim type As Printtype = Printtype.KisoFuse
        Dim itemlist As Printitemlist = MakePrintFusezuItem(type, title)
        ' Floor 1 is printed using the item list built for Printtype.KisoFuse. The return value is
        ' read back from tao_CurrentY because FusezuKaiOut moves the printer.
        FusezuKaiOut(1, itemlist)
        ypos = g_print.tao_CurrentY
        Return ypos
    End Function

    Friend Function KisoFuseZu(title As String) As Single
        ' Unlike the pos overload, this one continues from wherever the printer currently is.
        Dim ypos As Single = g_print.tao_CurrentY
        Dim strhan As String = KisoFusezuHanrei()
        g_print.TAO_String(strhan, 10, ypos, 0)
        ypos = g_print.taoCurrentYadd(3)
        g_print.TAO_String("[ 基礎伏図 ]", 10, ypos, 0)
        g_print.taoCurrentYadd(5)
        Dim type As Printtype = Printtype.KisoFuse
        Dim itemlist As Printitemlist = MakePrintFusezuItem(type, title)
        FusezuKaiOut(1, itemlist)
        ypos = g_print.tao_CurrentY
        Return ypos
    End Function

    Private Function KisoFusezuHanrei() As String
        ' The legend is a single line ending in a newline, printed above the plan.
        Dim rtn As String = "○は柱番号" & vbNewLine
        Return rtn
    End Function

    Friend ReadOnly Property BetaDataCount As Integer
        Get
            Return m_betadata.Length
        End Get
    End Property

    Friend Sub MakeBetaData()
        ' The outline must be set before the panels are built, because BetaFixTypeColm compares
        ' each panel edge with m_betaoutline.
        m_betaoutline = KaiYukaOutline(1)
        ' fecalc is True here, so column loads, stresses and FeBeta are all computed.
        MakeBetaDataOne(True)
        ' Runs last, after the panels exist.
        BetaOutLineMax() '長辺・短辺の長さ
    End Sub

    ''' <summary>
    ''' ベタ基礎データ作成/フォルダーデータとプロパティーデータの作成
    ''' </summary>
    Friend Sub MakeBetaDataOne(Optional fecalc As Boolean = True)

        Dim ret As Integer,
            pln As TaoLine,
            peb As PointF,
            peu As PointF,
            n As Integer,
            aabeta As BetaKiso

        ' Reading BetaValideFe runs BetaKisoWeight, which also sets g_betafgwei. This happens
        ' once, before any panel's beam weight is calculated.
        Dim feff As Single = BetaValideFe
        '
        Dim cnt As Integer = 0,
            gg As PointF

        '大枠の面積情報のリスト作成
        ReDim m_betadata(-1)
        ' Only the first row of g_gerd is scanned. An entry whose Pos1.X is 0 ends the list, and
        ' so does a beam for which Houkou returns 2.
        For i As Integer = 0 To g_gerd.GetLength(1) - 1
            gg = g_gerd(0, i).Pos1
            ' A beam that truly starts at X = 0 also stops the scan here.
            If gg.X = 0 Then Exit For
            ret = Houkou(gg, g_gerd(0, i).Pos2)
            If ret = 2 Then Exit For
            '全ての面積をリストに追加
            Do
                n = BetaAreaSearch(i, gg, pln, peb) '測定開始を探す
                If n = -1 Then Exit Do
                ' Only a result of 1 yields a panel. A result of -2 adds nothing but still moves
                ' the start point on to peb, and -1 leaves this beam.
                If n = 1 Then
                    ' peu is the fourth corner: the X of the far corner pln.pos2 and the Y of the
                    ' start point.
                    peu = New PointF(pln.pos2.X, gg.Y)
                    ' The polygon is closed, with five points for four edges. BetaAreaData reads
                    ' corners 0 to 3, and BetaFixTypeColm walks edges i to i + 1.
                    Dim betapoly() As PointF = {gg, peu, pln.pos2, peb, gg}
                    aabeta = BetaAreaData(betapoly) '大枠データの作成
                    aabeta.based = g_betad '底板厚みセット
                    ' The array is resized per panel, so its final length equals the panel count.
                    ' If no panel is found, it stays empty.
                    ReDim Preserve m_betadata(cnt)
                    m_betadata(cnt) = aabeta
                    If fecalc Then BetaFixTypeColm(betapoly, m_betadata(cnt), feff)
                    cnt += 1
                End If
                ' The next search starts from the Y-direction neighbour that BetaAreaSearch
                ' returned. Successive panels therefore march along the same beam.
                gg = peb
            Loop
        Next
        ' FeBeta runs once, after every panel has its loads.
        If fecalc Then FeBeta()
    End Sub

    Friend ReadOnly Property BetaPropData(index As Integer) As BetaKiso
        Get
            Return m_betadata(index)
        End Get
    End Property

    Friend Sub BetaPropSet(index As Integer, d As Single)
        ' Only the base thickness is stored. The stress text picks it up the next time BetaStress
        ' runs for this index.
        m_betadata(index).based = d
    End Sub

    Friend Function BetaPropCheck(d As Single) As Boolean
        ' Returns True when d differs from the default thickness g_betad.
        Dim flg As Boolean = (d = g_betad)
        Return Not flg
    End Function

    ''' <summary>
    ''' ベタ基礎外枠処理
    ''' </summary>
    Friend Function BetaSquareSize(ByRef lx As Single, ByRef ly As Single) As String
        Dim rtn As String
        ' The rei46 helper is created on first use. YukaKaiAreaCalc fills rtn with the area
        ' working text and returns the area.
        If g_appdata.g_clsrei46 Is Nothing Then g_appdata.g_clsrei46 = New clsrei46
        rtn = ""
        Dim menseki As Single = g_appdata.g_clsrei46.YukaKaiAreaCalc(1, rtn)
        Dim sstr As String = "基礎面積" & vbNewLine & rtn & vbNewLine
        Dim keisiki As String = "0.000"
        sstr &= "X方向 Lx = " & m_outpolylx.ToString(keisiki) & vbNewLine
        ' Each equivalent side is area divided by the other side's outline length, rounded to 3
        ' places. For example, an area of 60.000 with m_outpolylx of 10.000 gives ly = 6.000.
        ly = To45Adust(menseki / m_outpolylx, 3)
        Dim zx As Single = ly * m_outpolylx * m_outpolylx / 6
        sstr &= " 　　 Ly = " & menseki.ToString(keisiki) & " / " & m_outpolylx.ToString(keisiki) & " = " & ly.ToString(keisiki) & vbNewLine
        sstr &= "Y方向 Ly = " & m_outpolyly.ToString(keisiki) & vbNewLine
        ' For the Y direction, the same area of 60 with m_outpolyly of 8 gives lx = 7.500. Both
        ' results are also written back through the ByRef arguments and g_betasize.
        lx = To45Adust(menseki / m_outpolyly, 3)
        Dim zy As Single = lx * m_outpolyly * m_outpolyly / 6
        sstr &= " 　　 Lx = " & menseki.ToString(keisiki) & " / " & m_outpolyly.ToString(keisiki) & " = " & lx.ToString(keisiki) & vbNewLine
        g_betasize.Width = lx
        g_betasize.Height = ly
        Return sstr
    End Function

    Friend Function GetBetaData() As String()
        ' With no panels, len is -1 and str(-1) gives an empty array, so both list methods return
        ' an empty array rather than Nothing.
        Dim len As Integer = m_betadata.Length - 1
        Dim str(len) As String
        For i As Integer = 0 To len
            str(i) = m_betadata(i).ListViewData
        Next
        Return str
    End Function

    Friend Function GetBetaFsData() As String()
        Dim len As Integer = m_betadata.Length - 1
        Dim str(len) As String
        For i As Integer = 0 To len
            str(i) = BetaFsData(i)
        Next
        Return str
    End Function
    Friend Function BetaFsData(index As Integer) As String
        Dim stre As clsslab.SlabStress
        ' BetaStress only runs for each panel here; the returned text is the panel's list view
        ' data.
        BetaStress(index, stre)
        Dim str As String = m_betadata(index).ListViewData()
        Return str
    End Function

    ''' <summary>
    ''' ベタ基礎固定状態の決定,通し柱を調べる
    ''' </summary>
    Private Function BetaFixTypeColm(pos() As PointF, ByRef beta As BetaKiso, fe As Single) As Integer
        Dim fix As Integer = 0
        ' With the five-point closed polygon, cnt is 3, so the loop visits edges 0 to 3.
        Dim cnt As Integer = pos.Length - 2

        ReDim beta.columlist(1)
        beta.columlist(0) = New ArrayList
        beta.columlist(1) = New ArrayList
        Dim al As New ArrayList
        beta.fgweight1 = 0
        beta.fgweight2 = 0
        Dim list As ArrayList
        Dim fw1 As Single = 0
        Dim fw2 As Single = 0
        Dim mlen As Single
        Dim list1 As New ArrayList '内側の大枠長さ
        Dim list2 As New ArrayList '外側の大枠長さ
        Dim cmlen As Single
        Dim pos1, pos2 As PointF
        For i As Integer = 0 To cnt
            list = SearchColms(0, pos(i), pos(i + 1), al)
            mlen = PointPointLength(pos(i), pos(i + 1)) '全体の大枠の長さ

            '-------------------------------------------
            '原因不明の外枠が検出される解決策
            Dim mstr As Integer = PolyLineLap(m_betaoutline, pos(i), pos(i + 1), pos1, pos2)
            ' An edge that does not overlap the outline is an inner edge. All its columns go to
            ' columlist(1), which ColumnN halves, and its full length goes to the halved beam
            ' weight.
            If mstr = 0 Then
                beta.columlist(1) = ArrayListAdd(beta.columlist(1), list)
                list2.Add(mlen)
                fw2 += mlen
            Else
                HoukouChange(pos1, pos2, True)
                cmlen = PointPointLength(pos1, pos2) '外枠の長さ

                ' When the whole edge lies on the outline, the columns at both ends are sorted by
                ' Corner. A result of 1 puts the column in columlist(0), counted in full; anything
                ' else puts it in columlist(1). The columns in between always count in full.
                If SingleCompare(mlen, cmlen) = 0 Then '全て基礎梁上にある場合
                    Dim con As Integer
                    con = Corner(m_betaoutline, pos1)
                    Dim no As Integer = CInt(list(0))
                    ' This branch reads list(0) and the last element, so it relies on SearchColms
                    ' finding at least one column on the edge.
                    If con <> 1 Then
                        If Not beta.columlist(1).Contains(no) Then beta.columlist(1).Add(no)
                    Else
                        If Not beta.columlist(0).Contains(no) Then
                            beta.columlist(0).Add(no)
                        End If
                    End If
                    '
                    Dim lastno As Integer = CInt(list(list.Count - 1))
                    con = Corner(m_betaoutline, pos2)
                    If con <> 1 Then
                        If Not beta.columlist(1).Contains(lastno) Then beta.columlist(1).Add(lastno)
                    Else
                        If Not beta.columlist(0).Contains(lastno) Then
                            beta.columlist(0).Add(lastno)
                        End If
                    End If
                    ' The end columns are removed before the middle ones are copied, so they are
                    ' not added to columlist(0) a second time. Contains also keeps corners shared
                    ' by two edges from being added twice.
                    list.Remove(no)
                    list.Remove(lastno)
                    For cnv As Integer = 0 To list.Count - 1
                        If Not beta.columlist(0).Contains(list(cnv)) Then beta.columlist(0).Add(list(cnv))
                    Next
                    '外枠の中心に存在する場合
                    list1.Add(mlen)
                    fw1 += mlen
                Else
                    '外枠と部分的に重なる場合
                    list1.Add(cmlen)
                    fw1 += cmlen
                    list2.Add(mlen - cmlen)
                    fw2 += mlen - cmlen
                End If
                ' Each edge that touches the outline sets bit i. For example, edges 0 and 2 on the
                ' outline give fix = 1 + 4 = 5, which BetaPin later turns into a support case.
                fix = fix Or CInt(2 ^ i)
            End If
        Next
        beta.columlist(0).Sort()
        beta.columlist(1).Sort()
        beta.fixtype = fix
        ' Outline beam lengths carry the full weight per unit length, and inner lengths carry
        ' half. For example, fw1 = 6, fw2 = 4 and g_betafgwei = 2.16 give 12.96 + 4.32.
        beta.fgweight1 = fw1 * g_betafgwei
        ' fw2 is halved here; fglen2 keeps the unhalved lengths.
        beta.fgweight2 = fw2 / 2 * g_betafgwei
        beta.fglen1 = list1
        beta.fglen2 = list2
        ColumnN(beta, fe)

        Return fix
    End Function

    Private Function ColumnN(ByRef beta As BetaKiso, fe As Single) As Single
        Dim li1 As ArrayList = beta.columlist(0)
        ' Column axial loads on floor 1 are totalled for three load cases: GP1LOAD, GP17S and
        ' GP135S. Columns in columlist(0) count in full.
        Dim gl As Single = g_appdata.g_clscalc.KaiToriTotalColmN(1, VloadType.GP1LOAD, li1)
        Dim l1 As Single = g_appdata.g_clscalc.KaiToriTotalColmN(1, VloadType.GP17S, li1)
        Dim l2 As Single = g_appdata.g_clscalc.KaiToriTotalColmN(1, VloadType.GP135S, li1)
        beta.glweight += gl
        beta.longsnowwei += l1
        beta.shortsnowwei += l2
        ' Columns in columlist(1) add only half of each case total.
        li1 = beta.columlist(1)
        gl = g_appdata.g_clscalc.KaiToriTotalColmN(1, VloadType.GP1LOAD, li1)
        l1 = g_appdata.g_clscalc.KaiToriTotalColmN(1, VloadType.GP17S, li1)
        l2 = g_appdata.g_clscalc.KaiToriTotalColmN(1, VloadType.GP135S, li1)
        beta.glweight += gl / 2
        beta.longsnowwei += l1 / 2
        beta.shortsnowwei += l2 / 2
        Dim sum As Single
        sum = beta.fgweight1 + beta.fgweight2
        ' Only the GP1LOAD case is scaled by g_kisofalph before the beam weight is added. The two
        ' snow cases get the beam weight unscaled. Each stress is weight divided by panel area,
        ' and each ratio is stress divided by fe.
        beta.glweight = beta.glweight * g_kisofalph + sum
        beta.glweistress = beta.glweight / beta.area
        beta.ratio = beta.glweistress / fe
        beta.longsnowwei = beta.longsnowwei + sum
        beta.longsnowstress = beta.longsnowwei / beta.area
        beta.longsnowratio = beta.longsnowstress / fe
        beta.shortsnowwei = beta.shortsnowwei + sum
        beta.shortsnowsress = beta.shortsnowwei / beta.area
        beta.shortsnowratio = beta.shortsnowsress / fe
        Return Nothing
    End Function

    Private Function BetaAreaSearch(gindex As Integer, startpos As PointF, ByRef tline As TaoLine, ByRef nextpos As PointF) As Integer
        Dim gs As PointF = startpos
        Dim xh As PointF, yh As PointF
        ' The panel corner is where the nearest X-direction beam crosses the nearest Y-direction
        ' beam. If either search finds nothing, the walk along this beam ends with -1.
        Dim xhi As Integer = NearPosIndex(gindex, gs, XYHoukou.XHoukou, xh)
        If xhi = -1 Then Return -1
        Dim yhi As Integer = NearPosIndex(gindex, gs, XYHoukou.YHoukou, yh)
        If yhi = -1 Then Return -1
        Dim xx1, xx2, yy1, yy2 As PointF
        xx1 = g_gerd(0, xhi).Pos1
        xx2 = g_gerd(0, xhi).Pos2
        yy1 = g_gerd(0, yhi).Pos1
        yy2 = g_gerd(0, yhi).Pos2
        ' The crossing point comes back through nextpos.
        Dim con As TaoLINEPOINT = LineCrossPoint(xx1, xx2, yy1, yy2, nextpos)
        ' With the -3 result there is no panel, but nextpos is still set to the Y neighbour, so
        ' the caller can step past it.
        If con = -3 Then
            nextpos = yh
            Return -2 '終端としての姿勢は地中梁に達した
        End If
        ' tline runs diagonally from the start corner to the crossing. The caller builds the
        ' rectangle from these two points.
        tline.pos1 = gs
        tline.pos2 = nextpos
        nextpos = yh
        Return 1
    End Function

    Private Function BetaAreaData(poly() As PointF) As BetaKiso
        Dim rtn As New BetaKiso
        rtn.pos1 = poly(0)
        rtn.pos2 = poly(2)
        rtn.poly = poly
        rtn.xjiku1 = JikuNameX(poly(0).X)
        rtn.yjiku1 = JikuNameY(poly(0).Y)
        rtn.xjiku2 = JikuNameX(poly(2).X)
        rtn.yjiku2 = JikuNameY(poly(2).Y)
        rtn.width = PointPointLength(poly(0), poly(1))
        rtn.height = PointPointLength(poly(0), poly(3))
        ' Area is width times height, passed through To45Adust with 3. Width is taken along edge
        ' 0–1 and height along edge 0–3.
        rtn.area = To45Adust(rtn.width * rtn.height, 3)
        Return rtn
    End Function

    Friend ReadOnly Property BetaAreaLine(index As Integer) As TaoLine
        Get
            Dim rtn As New TaoLine
            ' An out-of-range index returns an empty TaoLine instead of failing. The other
            ' BetaArea properties index the array directly.
            If index >= 0 AndAlso index < m_betadata.Length Then
                rtn.pos1 = m_betadata(index).poly(0)
                rtn.pos2 = m_betadata(index).poly(2)
            End If
            Return rtn
        End Get
    End Property

    Friend ReadOnly Property BetaAreaPoly(index As Integer) As PointF()
        Get
            Return m_betadata(index).poly
        End Get
    End Property

    Friend ReadOnly Property BetaAreaCenter(index As Integer) As PointF
        Get
            ' The centre is poly(0) plus half the width and height. For example, a corner at (2,
            ' 3) with width 4 and height 6 gives (4, 6).
            Dim x As Single = m_betadata(index).poly(0).X + m_betadata(index).width / 2
            Dim y As Single = m_betadata(index).poly(0).Y + m_betadata(index).height / 2
            Dim pos As New PointF(x, y)
            Return pos
        End Get
    End Property

    Friend ReadOnly Property BetaAreaFeRatio(index As Integer) As String
        Get
            Dim x As String = m_betadata(index).glweight.ToString("0.000") & vbNewLine
            x &= m_betadata(index).glweistress.ToString("0.00")
            Return x
        End Get
    End Property

    Friend ReadOnly Property BetaAreaCount() As Integer
        Get
            Return m_betadata.Length
        End Get
    End Property

    ''' <summary>
    ''' ベタ基礎重量計算
    ''' </summary>
    Friend Function BetaKisoWeight() As Single
        Dim rtn As Single,
            str As String
        Dim keisiki As String = "0.00"
        '底盤重量
        g_betafgwei = 24 * g_betagb / 1000 * g_betagh / 1000
        Dim baseweight As Single = g_betad / 1000
        rtn = baseweight * 24
        str = "ベース重量　 B = " & baseweight.ToString(keisiki) & " * 24 = "
        str &= rtn.ToString(keisiki) & " kN/㎡" & vbNewLine
        '防湿
        If g_kisowccheck = 1 Then
            str &= "防湿重量　　 B = "
            rtn += g_kisowcwei
            str &= g_kisowcwei.ToString(keisiki) & " kN/㎡" & vbNewLine
        End If
        '
        If g_kiso1fcheck = 1 Then
            str &= "1F床荷重　　 B = "
            rtn += g_kiso1fwei
            str &= g_kiso1fwei.ToString(keisiki) & " kN/㎡" & vbNewLine
        End If
        ' The total is passed through To45Adust with 2, then stored in g_betakisowei with its
        ' working text in g_betaweisiki. For example, a 150 base gives 0.15 × 24 = 3.60.
        rtn = To45Adust(rtn, 2)
        str &= "単位面積当り重量 W = " & rtn.ToString(keisiki) & " kN/㎡" & vbNewLine & vbNewLine
        g_betakisowei = rtn
        g_betaweisiki = str
        Return rtn
    End Function

    Friend ReadOnly Property BetaValideFe As Single
        Get
            ' The effective capacity is fe minus the foundation's own weight per area. For
            ' example, 30 - 3.60 gives 26.40.
            Dim rtn As Single = KisoFe
            Dim wei As Single = BetaKisoWeight()
            rtn -= wei
            Return rtn
        End Get
    End Property

    Friend Function BetaValideFeSiki() As String
        Dim str As String
        Dim validfe As Single = KisoFe
        g_betakisowei = BetaKisoWeight()
        str = "長期有効地耐力度 fe' = " & validfe.ToString("0.00") & " - "
        str &= g_betakisowei.ToString("0.00") & " = "
        str &= (validfe - g_betakisowei).ToString("0.00") & " kN/㎡" & vbNewLine
        ' The short-term line doubles fe before taking off the same weight. For example, fe = 30
        ' gives 60 - 3.60 = 56.40, while the long-term line gives 26.40.
        validfe *= 2
        str &= "短期有効地耐力度 fe' = " & validfe.ToString("0.00") & " - "
        str &= g_betakisowei.ToString("0.00") & " = "
        str &= (validfe - g_betakisowei).ToString("0.00") & " kN/m^2"
        Return str
    End Function

    Friend Function BetaValideFeOut(pos As Single) As Single
        Dim ypos As Single = g_print.TAO_String("ベタ基礎", 5, pos, 0)
        ypos = g_print.taoCurrentYadd(3)
        Dim str As String = BetaValideFeSiki()
        ' The formula text is printed at x 10 at the current Y, with 10 units of space left after
        ' it.
        g_print.TAO_String(str, 10)
        g_print.taoCurrentYadd(10)
        Return g_print.tao_CurrentY
    End Function

    Private Function NearPosIndex(gindex As Integer, pos As PointF, xy As XYHoukou, ByRef nearpos As PointF) As Integer
        Dim ggs As PointF = g_gerd(0, gindex).Pos1
        Dim gge As PointF = g_gerd(0, gindex).Pos2
        Dim gs, ge, cp As PointF
        Dim cn As TaoLINEPOINT
        Dim dis As Single
        ' Crossings 1000 or more from pos are never chosen, and -1 is returned if nothing closer
        ' is found.
        Dim mindis As Single = 1000
        Dim minindex As Integer = -1

        ' In the X direction, the search ray starts at pos and runs to the end of another beam
        ' that passes through pos. If no such beam exists, the ray stays on beam gindex.
        If xy = XYHoukou.XHoukou Then
            For i As Integer = 0 To g_gerd.GetLength(1) - 1
                gs = g_gerd(0, i).Pos1
                If gs.X = 0 Then Exit For
                ge = g_gerd(0, i).Pos2
                If i <> gindex Then
                    cn = LineAndPoint(gs, ge, pos)
                    If cn >= 2 AndAlso cn < 6 Then
                        ggs = pos
                        gge = g_gerd(0, i).Pos2
                        Exit For
                    End If
                End If
            Next
        Else
            ' In the Y direction, the ray runs from pos along beam gindex to its end.
            ggs = pos
        End If


        For i As Integer = 0 To g_gerd.GetLength(1) - 1
            gs = g_gerd(0, i).Pos1
            If gs.X = 0 Then Exit For
            ge = g_gerd(0, i).Pos2
            If i <> gindex Then
                cn = LineCrossPoint(ggs, gge, gs, ge, cp)
                ' A crossing is accepted only when the intersection code is above 2 and at most 6,
                ' and the point also lies on the other beam (code 2 to 5). The closest such beam
                ' wins.
                If cn > 2 AndAlso cn <= 6 Then
                    cn = LineAndPoint(gs, ge, cp)
                    ' Beam gindex itself is skipped, so a beam cannot be its own neighbour.
                    If cn >= 2 AndAlso cn < 6 Then
                        dis = PointPointLength(cp, pos)
                        If dis < mindis Then
                            mindis = dis
                            minindex = i
                            nearpos = cp
                        End If
                    End If
                End If
            End If
        Next

        ' With no hit, nearpos is reset to an empty point so that the caller does not keep an old
        ' value.
        If minindex = -1 Then nearpos = Nothing
        Return minindex
    End Function

    ''' <summary>
    ''' ベタ基礎応力集計
    ''' </summary>
    Public Function BetaStress() As String
        Dim str As String = ""
        Dim sstr As String
        Dim weiginfo As clsslab.SlabStress
        For i As Integer = 0 To m_betadata.Length - 1
            sstr = BetaStress(i, weiginfo)
            ' Empty results are skipped. The other panels are joined with a blank line between
            ' them.
            If sstr <> "" Then str &= sstr & vbNewLine & vbNewLine
        Next
        Return str
    End Function

    Public Function BetaStress(index As Integer, ByRef stress As clsslab.SlabStress) As String
        Dim str As String = ""
        ' An index outside the panel array returns an empty string and leaves stress as it was.
        If index < m_betadata.Length = False OrElse index < 0 Then
            Return str
        End If
        Dim betadat As BetaKiso = m_betadata(index)
        Dim title As String = "FS" & (index + 1).ToString
        ' BetaPin turns the edge bit mask into a support case from 0 to 4. Each case uses the
        ' matching slab routine twice: once for the printed text and once for the SlabStress
        ' values.
        Dim pin As Integer = BetaPin(betadat.fixtype)
        Dim root As Single = betadat.width
        Dim frot As Single = betadat.height
        Dim wei As Single = betadat.glweistress
        ' The load used is the long-term stress glweistress. The snow-case stresses do not enter
        ' the slab calculation here.
        Select Case pin
            Case 0
                str = m_clsslab.Slab4FixStress(title, root, frot, wei)
                stress = m_clsslab.Slab4FixStress(root, frot, wei)
            Case 1
                str = m_clsslab.Slab1PinStress(title, root, frot, wei)
                stress = m_clsslab.Slab1PinStress(root, frot, wei)
            Case 2
                str = m_clsslab.Slab2PinStress(title, root, frot, wei)
                stress = m_clsslab.Slab2PinStress(root, frot, wei)
            Case 3
                str = m_clsslab.Slab3PinStress(title, root, frot, wei)
                stress = m_clsslab.Slab3PinStress(root, frot, wei)
            Case 4
                str = m_clsslab.Slab4PinStress(title, root, frot, wei)
                stress = m_clsslab.Slab4PinStress(root, frot, wei)
        End Select

        ' The slab text and stresses are passed on with the panel's base thickness. The final text
        ' comes from BetaAtCalc.
        str = BetaAtCalc(str, stress, betadat.based)
        Return str
    End Function
End Class
