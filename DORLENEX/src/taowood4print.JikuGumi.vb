' Prints framing elevations along each wall axis. For every axis, member geometry strings are
' clipped, mapped from model to page coordinates and drawn beside a left-hand column of storey
' level dimensions, and an axis too long for the print width is printed as numbered pieces. The
' stress variant repeats this layout once per load-case title and overlays column or beam check
' values. For each piece, m_jikuorgY is set, FlorLevelOut draws the levels and ClipingReSet fixes
' the X clip range before anything is drawn, because clipping and mapping read m_cliparea,
' m_jikuorgX and m_jikuorgY.
Option Compare Text

Imports TAO_PRINT.TAOPrint
Imports zenteNix.taogrfx
Imports zenteNix.taovalue

Partial Module taowood4print

    '''<summary>軸組図、耐力壁線-通、エレベーション</summary>
    '''<returns>終了高さ</returns>
    '''<param name="dbl">値=true。2面用(エレベーション用),False:1日面に入れる</param>
    Public Function JikuGumiOut(Optional dbl As Boolean = True) As Single
        ' When dbl is True (the default) ColmWidth becomes 0.12 before initialisation; with False
        ' it keeps whatever value it already has.
        If dbl = True Then
            ColmWidth = 0.12
        End If

        JikugumiOutInit()
        Dim i As Integer
        Dim jikudata As Clsjikugumi.Taojiku
        Dim hei As Single
        Dim linedata, gumei, eigumei, gumisec, pegumei As String
        ' In this method hei only serves the page-fit test: an axis starts a new page when its
        ' start Y plus this pitch would pass the printable height.
        hei = m_jikugumizupit
        Dim nokihei As Single
        nokihei = g_appdata.g_nokihei
        Dim ypos As Single = g_print.tao_CurrentY

        linedata = ""
        gumei = ""
        eigumei = ""
        gumisec = ""
        pegumei = ""
        ' A current Y of 0 is treated as the page top and replaced by the same 5 margin used after
        ' a page break.
        If ypos = 0 Then ypos = 5

        m_jikuorgY = ypos
        For i = 0 To m_jikudata.Length - 1
            jikudata = m_jikudata(i)
            ' The label and section strings passed with the axis to JikuMember are handed on to
            ' JikuGumiOneOut. This loop does not change them.
            linedata = JikuMember(jikudata, gumei, eigumei, gumisec, pegumei)
            ' An axis whose line data is empty is skipped entirely: no title, no page break and no
            ' spacing. Each printed axis is followed by a 10 gap below the base line returned for
            ' its last piece.
            If linedata <> "" Then
                If ypos + hei > g_print.tao_PrintableHeight Then
                    g_print.TAO_EndPage()
                    ypos = 5
                    m_jikuorgY = 0
                End If
                '最後に改行
                ypos = JikuGumiOneOut(ypos, jikudata, linedata, gumei, eigumei, gumisec, pegumei, nokihei) + 10
            End If
        Next
        ' Writing the end position back to tao_CurrentY lets following output continue below the
        ' last axis.
        g_print.tao_CurrentY = ypos
        Return ypos
    End Function

    '''<summary>軸組図、耐力壁線-通、１行分</summary>
    '''<returns>終了高さ</returns>
    Public Function JikuGumiOneOut(ypos As Single, jikudata As Clsjikugumi.Taojiku, lines As String, gname As String, ename As String, gsec As String, pename As String, nokihei As Single) As Single
        Dim i As Integer
        i = 0

        Dim daititle As String
        ' The {0} slot receives " その" plus the piece number when the axis is split, or a single
        ' space when it prints in one piece.
        daititle = jikudata.name + " 通り{0}"

        Dim sindex As Integer
        Dim eindex As Integer
        Dim xy As XYTooRi
        xy = jikudata.xy

        Dim ks As Integer, ke As Integer
        ' Straight or inclined X axes are measured in Y grid indices through JikuNoY. Every other
        ' axis uses JikuNoX.
        If xy = XYTooRi.Xtoori OrElse xy = XYTooRi.Xnaname Then
            ks = JikuNoY(jikudata.minpos)
            ' Any start index below 5 is pulled to 3. An axis starting at index 4 is therefore
            ' drawn from index 3, the index the offsets below are measured from.
            If ks < 5 Then
                ks = 3
            End If
            ke = JikuNoY(jikudata.maxpos)
        Else
            ks = JikuNoX(jikudata.minpos)
            If ks < 5 Then
                ks = 3
            End If
            ke = JikuNoX(jikudata.maxpos)
        End If
        ' The vertical clip band stays the same for every piece, from 1.5 below model height 0 to
        ' 1.5 above nokihei. Only the X limits change per piece.
        m_cliparea.pos1.Y = -1.5
        m_cliparea.pos2.Y = nokihei + 1.5
        Dim orgX As Single
        Dim prnwidth As Single
        ' LastJikuIndex uses this width, 20 less than the printable width, to find the last grid
        ' index that still fits when starting from a given index.
        prnwidth = g_print.tao_PrintableWidth - 20
        Dim szalllast As Integer
        If xy = XYTooRi.Xtoori Then
            ' szalllast, the last index that fits from index 3, gives the axis-label end index of
            ' a split piece.
            szalllast = LastJikuIndex(xy, 3, prnwidth)
        Else
            szalllast = LastJikuIndex(xy, 3, prnwidth)
        End If
        sindex = ks '通り初めの軸
        Dim nexteind As Integer
        Dim nextsind As Integer
        Dim x2levelhei As Single
        ' Each pass prints one piece. The loop ends when a piece reaches ke or when the piece
        ' counter passes 19.
        Do
            If sindex < 5 Then
                sindex = 3
            End If
            nexteind = LastJikuIndex(xy, sindex, prnwidth)
            ' The axis is split only when ke lies more than one index beyond the last fitting
            ' index. For example, nexteind 12 with ke 13 still prints in one piece to 13, while ke
            ' 14 ends this piece at 12.
            If ke > nexteind + 1 Then
                eindex = nexteind
                nextsind = szalllast - sindex
                i = 1
            Else
                eindex = ke
                nextsind = ke
            End If
            ' The axis-label end index is never allowed past the axis end.
            If nextsind > ke Then nextsind = ke
            'タイトル
            Dim daimei As String
            If i > 0 Then
                daimei = String.Format(daititle, " その" + i.ToString())
            Else
                daimei = String.Format(daititle, " ")
            End If
            ' The title is printed at x 5 on the piece's top line. The grid axis labels follow 5
            ' below it.
            g_print.TAO_String(daimei, 5, ypos, 0.0F)
            'X通-梁出力
            If xy = XYTooRi.Xtoori OrElse xy = XYTooRi.Xnaname Then
                ' When the start index is above 3, the axis labels begin three indices earlier,
                ' the same shift orgX uses below.
                If sindex > 3 Then
                    JikugumiAxisY(m_jikuorgX, ypos + 5, sindex - 3, nextsind)
                Else
                    JikugumiAxisY(m_jikuorgX, ypos + 5, sindex, nextsind)
                End If
            Else
                If sindex > 3 Then
                    AxisX(m_jikuorgX, ypos + 5, sindex - 3, nextsind)
                Else
                    AxisX(m_jikuorgX, ypos + 5, sindex, nextsind)
                End If
            End If

            ' The drawing origin sits 15 below the piece title. FlorLevelOut and every later
            ' coordinate mapping read it.
            m_jikuorgY = ypos + 15
            ' x2levelhei receives the page Y of the base line, the lowest line of this piece.
            x2levelhei = FlorLevelOut()

            'クリッピング範囲設定
            ClipingReSet(xy, sindex, eindex + 2)

            'オフセット基準点計算
            If xy = XYTooRi.Xtoori OrElse xy = XYTooRi.Xnaname Then
                ' orgX is the model distance from grid index 3 to this piece's first drawn index,
                ' so every piece starts at the same page X. For example, g_ymodule(3) = 2.73 and
                ' g_ymodule(6) = 5.46 with sindex 9 give orgX 2.73.
                If sindex > 3 Then
                    orgX = g_ymodule(sindex - 3) - g_ymodule(3)
                Else
                    orgX = g_ymodule(sindex) - g_ymodule(3)
                End If
            Else
                If sindex > 3 Then
                    orgX = g_xmodule(sindex - 3) - g_xmodule(3)
                Else
                    orgX = g_xmodule(sindex) - g_xmodule(3)
                End If
            End If

            'データの移動は、JikugumiLinesOut内部で行う
            JikugumiLinesOut(lines, orgX, nokihei)
            ' Drawing order is member lines, then the two label sets, then section lines, then
            ' pename labels. All of them use the same clip area and orgX shift.
            JikugumiTextOut(gname, orgX, nokihei)
            JikugumiTextOut(ename, orgX, nokihei)
            JikugumiLinesOut(gsec, orgX, nokihei)
            JikugumiTextOut(pename, orgX, nokihei)

            ' Once a piece has reached the axis end index, no further piece is needed.
            If eindex = ke Then
                Exit Do
            End If

            ' The next piece starts two indices before this piece's end, so consecutive pieces
            ' overlap by two grid spans. That start again goes through the below-5 rule.
            sindex = eindex - 2

            ' The next piece is placed 10 below this piece's base line. This page test uses
            ' m_prnheight rather than tao_PrintableHeight.
            ypos = x2levelhei + 10
            If ypos + m_jikugumizupit > m_prnheight Then
                g_print.TAO_EndPage()
                ypos = 5
                m_jikuorgY = 0
            End If
            i += 1
            ' The counter limit stops the loop even if the piece end never equals ke.
            If i > 19 Then Exit Do
        Loop
        ' The caller adds its 10 gap to this base-line Y of the last piece.
        Return x2levelhei
    End Function

    ''' <summary>
    ''' Sets only the X limits of m_cliparea, spanning grid positions sindex to eindex with a 1.5
    ''' model-unit margin on each side, read from g_ymodule for X axes and from g_xmodule otherwise.
    ''' Both callers pass the piece end plus 2, so two more grid spans stay visible.
    ''' </summary>
    Private Sub ClipingReSet(xy As XYTooRi, sindex As Integer, eindex As Integer)
        If xy = XYTooRi.Xtoori OrElse xy = XYTooRi.Xnaname Then
            m_cliparea.pos1.X = g_ymodule(sindex) - 1.5
            m_cliparea.pos2.X = g_ymodule(eindex) + 1.5
        Else
            m_cliparea.pos1.X = g_xmodule(sindex) - 1.5
            m_cliparea.pos2.X = g_xmodule(eindex) + 1.5
        End If
    End Sub

    '軸組文字印字
    Private Sub JikugumiTextOut(textdata As String, disx As Single, disy As Single)
        ' Each CRLF-separated record has the form "x1,y1,x2,y2,text" in model coordinates and
        ' needs at least five comma fields. An empty string prints nothing.
        If textdata = "" Then Exit Sub
        Dim data() As String
        Dim datas() As String
        Dim index As Integer
        data = Split(textdata, vbCrLf)
        Dim St As PointF
        Dim et As PointF
        Dim clipst As PointF
        Dim clipet As PointF
        Dim x As Single
        Dim y As Single
        Dim fg As Boolean
        Dim xx As Single
        ' Labels are printed at font size 7. The push is matched by FontSizePop after the loop.
        FontSizePush(7)
        For index = 0 To data.Length - 1
            datas = Split(data(index), ",")
            Dim d7 = datas(4)
            ' Text containing "x" after its first character is raised by 0.1 at both ends.
            ' "105x240" has it at position 3 and shifts, while a text starting with "x" does not.
            If d7.IndexOf("x") > 0 Then
                xx = 0.1
            Else
                xx = 0
            End If
            x = CSng(datas(0))
            y = CSng(datas(1)) + xx
            St = New PointF(x, y)
            x = CSng(datas(2))
            y = CSng(datas(3)) + xx
            et = New PointF(x, y)
            ' Records whose segment lies wholly outside the clip area are skipped. Otherwise the
            ' clipped, page-mapped segment is the baseline the text follows, aligned to its far
            ' end.
            fg = LineCliping(m_cliparea.pos1, m_cliparea.pos2, St, et, clipst, clipet)
            If fg Then
                JikuDrawPosChange(clipst, clipet, disx, disy)
                g_print.TAO_String(d7, clipst, clipet, True, StringAlignment.Far)
            End If
        Next
        FontSizePop()
    End Sub

    Private Sub JikugumiLinesOut(linedata As String, disx As Single, disy As Single, Optional penwidth As Single = 0.2)
        ' Records have the form "x1,y1,x2,y2", and any further fields are ignored. The pen width,
        ' 0.2 unless given, applies to the whole loop and is popped afterwards.
        If linedata = "" Then Exit Sub

        Dim St As PointF
        Dim et As PointF
        Dim datas() As String
        Dim x As Single
        Dim y As Single
        Dim clipst As PointF
        Dim clipet As PointF
        Dim lines() As String = Split(linedata, vbCrLf)
        Dim fg As Boolean
        PenWidthPush(penwidth)
        For i As Integer = 0 To lines.Length - 1
            datas = Split(lines(i), ",")
            x = CSng(datas(0))
            y = CSng(datas(1))
            St = New PointF(x, y)
            x = CSng(datas(2))
            y = CSng(datas(3))
            et = New PointF(x, y)
            ' Only the part of each segment inside m_cliparea is drawn, after JikuDrawPosChange
            ' maps it to page coordinates.
            fg = LineCliping(m_cliparea.pos1, m_cliparea.pos2, St, et, clipst, clipet)
            If fg Then
                JikuDrawPosChange(clipst, clipet, disx, disy)
                g_print.TAO_Line(clipst, clipet)
            End If
        Next
        PenWidthPop()
    End Sub

    ''' <summary>
    ''' Replaces both clipped model points with page points through ByRef. nokih is the eaves height
    ''' the callers pass.
    ''' </summary>
    Private Sub JikuDrawPosChange(ByRef pos1 As PointF, ByRef pos2 As PointF, disx As Single, nokih As Single)
        Dim belownoki As Single
        Dim shiftx As Single
        ' X mapping: subtract three module widths and the piece offset disx, multiply by m_scale,
        ' then add m_jikuorgX.
        shiftx = g_module * 3
        Dim p5 As PointF
        p5.X = pos1.X - shiftx
        Dim p6 As PointF
        p6.X = pos2.X - shiftx
        If Not disx = 0 Then
            p5.X -= disx
            p6.X -= disx
        End If
        p5.X = p5.X * m_scale
        p6.X = p6.X * m_scale
        p5.X += m_jikuorgX
        p6.X += m_jikuorgX

        ' Page Y grows downward, so model height becomes depth below the eaves before scaling.
        ' With nokih 6, m_scale 10 and m_jikuorgY 50, y 0 lands at 110 and y 6 at 50.
        belownoki = nokih - pos1.Y
        p5.Y = belownoki
        belownoki = nokih - pos2.Y
        p6.Y = belownoki
        p5.Y = p5.Y * m_scale
        p6.Y = p6.Y * m_scale
        p5.Y += m_jikuorgY
        p6.Y += m_jikuorgY

        ' Both mapped points pass through To45Adust with 4 before being written back to the
        ' caller.
        pos1 = To45Adust(p5, 4)
        pos2 = To45Adust(p6, 4)
    End Sub

    ''' <summary>
    ''' Draws the storey level dimension column at the left of the current piece and returns its
    ''' lowest page Y. Its base line, m_nokihei * m_scale + m_jikuorgY, is where model height 0
    ''' lands in JikuDrawPosChange, so the levels line up with the drawing. From there the column
    ''' steps upward storey by storey.
    ''' </summary>
    Private Function FlorLevelOut() As Single
        Dim dimLy As Single
        Dim nextly As Single
        Dim uplevel As Single
        Dim hei As Single
        Dim rxstock As Single
        Dim textstock As Single
        Dim maxuph As Single
        Dim kh As Single

        textstock = 5

        ' These formats are only read for their alignment values and are disposed before
        ' returning.
        Dim sfl As StringFormat
        Dim slr As StringFormat
        sfl = New StringFormat
        slr = New StringFormat
        sfl.Alignment = StringAlignment.Near
        sfl.LineAlignment = StringAlignment.Center
        slr.Alignment = StringAlignment.Near
        slr.LineAlignment = StringAlignment.Far

        rxstock = 5
        maxuph = 30
        nextly = m_nokihei * m_scale + m_jikuorgY
        '土台天端より
        dimLy = nextly
        uplevel = dimLy
        PenWidthPush(0.1)
        ' A construction line spans the page at the base level, from x 5 to 10 short of
        ' m_prnwidth.
        g_print.TAO_Line(rxstock, dimLy, m_prnwidth - 10, dimLy, , taoLineStyle.taoLSconstruction)
        '１階
        For i = 0 To g_totalkaisuu
            'これから出力する寸法の高さ
            hei = g_height(i) * m_scale
            ' Each level lies g_height(i) scaled above the previous one. The loop runs from 0 to
            ' g_totalkaisuu inclusive, so g_height needs g_totalkaisuu + 1 entries.
            dimLy = nextly - hei
            ' The first level is the sill top. Later levels are labelled i + 1, so i = 1 gives
            ' "2F".
            If i = 0 Then
                g_print.TAO_String("土台天端", textstock + 10, dimLy, slr.Alignment, slr.LineAlignment, 0, False)
            Else
                g_print.TAO_String((i + 1).ToString + "F", textstock + 10, dimLy, slr.Alignment, slr.LineAlignment, 0, False)
            End If
            ' Each level gets a tick from x 5 to 30. The vertical dimension line at x 5 joins it
            ' to the level below.
            g_print.TAO_Line(rxstock, dimLy, maxuph, dimLy, , taoLineStyle.taoLSconstruction)
            g_print.TAO_Line(rxstock, nextly, rxstock, dimLy, , taoLineStyle.taoLSconstruction)
            kh = nextly - hei / 2
            ' The span is printed in thousandths at its midpoint. "#,000" forces at least three
            ' digits, so 2.9 gives "2,900" and 0.05 gives "050".
            g_print.TAO_String((g_height(i) * 1000).ToString("#,000"), textstock + 1, kh, sfl.Alignment, sfl.LineAlignment, 0, False)
            nextly = dimLy
        Next

        sfl.Dispose()
        slr.Dispose()
        PenWidthPop()
        ' uplevel is the base line, the largest Y, which callers use to place the next piece 10
        ' below.
        Return uplevel
    End Function

    ''' <summary>
    ''' 2階フロアーレベルライン出力
    ''' </summary>
    Private Function FlorLevelOut(nokihei As Single, levelx2 As Single, yanehei As Boolean, half As Integer) As Single
        ' Draws the same dimension column, but from m_originy and nokihei + m_moduley, with
        ' optional intermediate level lines, an RF label and a roof height dimension.
        Dim dimLy As Single
        Dim nextly As Single
        Dim uplevel As Single
        Dim hei As Single
        Dim rxstock As Single
        Dim textstock As Single
        Dim maxuph As Single
        Dim kh As Single
        Dim dmly As Single

        textstock = 5

        Dim sfl As StringFormat
        Dim slr As StringFormat
        sfl = New StringFormat
        slr = New StringFormat
        sfl.Alignment = StringAlignment.Near
        sfl.LineAlignment = StringAlignment.Center
        slr.Alignment = StringAlignment.Near
        slr.LineAlignment = StringAlignment.Far

        rxstock = 5
        maxuph = 30
        nextly = (nokihei + m_moduley) * m_scale + m_originy
        '土台天端より
        dimLy = nextly
        uplevel = dimLy
        PenWidthPush(0.1)
        g_print.TAO_Line(rxstock, dimLy, m_prnwidth - 10, dimLy, , taoLineStyle.taoLSconstruction)
        '１階
        For i = 0 To g_totalkaisuu
            'これから出力する寸法の高さ
            hei = g_height(i) * m_scale
            dimLy = nextly - hei
            If i = 0 Then
                g_print.TAO_String("土台天端", textstock + 10, dimLy, slr.Alignment, slr.LineAlignment, 0, False)
            Else
                g_print.TAO_String((i + 1).ToString + "F", textstock + 10, dimLy, slr.Alignment, slr.LineAlignment, 0, False)
            End If
            g_print.TAO_Line(rxstock, dimLy, maxuph, dimLy, , taoLineStyle.taoLSconstruction)
            ' Intermediate lines are drawn only for storeys below the top one, and only when half
            ' is 1 or 2.
            If i < g_totalkaisuu Then
                If half = 1 OrElse half = 2 Then
                    ' With half = 1, a line is drawn 1.35 above each level, from 10 left of
                    ' m_originx to levelx2, and labelled "+1,350" (1.35 × 1000) ending at levelx2.
                    ' With half = 2, an unlabelled line is drawn at the storey's mid-height,
                    ' starting at m_originx.
                    If half = 1 Then
                        '1100FL
                        dmly = dimLy - (1.35 * m_scale)
                        g_print.TAO_Line(m_originx - 10, dmly, levelx2, dmly, , taoLineStyle.taoLSkaigata)
                        g_print.TAO_String("+1,350", levelx2, dmly, StringAlignment.Far, slr.LineAlignment, 0.0, False)
                    Else
                        dmly = dimLy - hei * 0.5
                        g_print.TAO_Line(m_originx, dmly, levelx2, dmly, , taoLineStyle.taoLSkaigata)
                    End If
                End If
            End If
            g_print.TAO_Line(rxstock, nextly, rxstock, dimLy, , taoLineStyle.taoLSconstruction)
            kh = nextly - hei / 2
            g_print.TAO_String((g_height(i) * 1000).ToString("#,000"), textstock + 1, kh, sfl.Alignment, sfl.LineAlignment, 0, False)
            nextly = dimLy
        Next
        ' After the loop, dimLy holds the top level, which receives the RF label.
        g_print.TAO_String("RF", textstock + 10, dimLy, slr.Alignment, slr.LineAlignment, 0, False)
        hei = g_appdata.g_yanemaxhei
        ' The roof height dimension is added only when g_yanemaxhei is positive. It uses the same
        ' tick, vertical line and thousandths text, centred between its two lines.
        If hei > 0 Then
            hei = g_appdata.g_yanemaxhei
            dimLy = nextly - hei * m_scale
            g_print.TAO_Line(rxstock, dimLy, maxuph, dimLy, , taoLineStyle.taoLSconstruction)
            g_print.TAO_Line(rxstock, nextly, rxstock, dimLy, , taoLineStyle.taoLSconstruction)
            kh = (nextly + dimLy) / 2
            g_print.TAO_String((hei * 1000).ToString("#,000"), textstock + 1, kh, sfl.Alignment, sfl.LineAlignment, 0, False)
        End If
        sfl.Dispose()
        slr.Dispose()
        PenWidthPop()
        Return uplevel
    End Function

    '''<summary>軸組図、耐力壁線-通、応力度</summary>
    '''<returns>終了高さ</returns>
    Public Function JikuGumiStressOut(mem As TaoMember) As Single
        ' The column or beam calculator's ErrorMsg runs first, according to the member. Other
        ' members call neither.
        Select Case mem
            Case TaoMember.HASIRA
                g_appdata.g_clscolmcalc.ErrorMsg()
            Case TaoMember.HARI
                g_appdata.g_clsgerdcalc.ErrorMsg()
        End Select

        ' ColmWidth is set to 0 here, whereas JikuGumiOut may set 0.12.
        ColmWidth = 0
        JikugumiOutInit()

        'タイトル行
        Dim title() As String
        Dim hanrei As String
        ' Columns take their load-case titles from StressTypeTitle, other members from
        ' RatioListTitle. In both cases the legend is printed at x 5, and Y then advances by 3.
        If mem = TaoMember.HASIRA Then
            title = g_appdata.g_clscolmcalc.StressTypeTitle
            hanrei = JikuStressHanrei(mem)
            g_print.TAO_String(hanrei, 5)
            g_print.taoCurrentYadd(3)
        Else
            title = g_appdata.g_clsgerdcalc.RatioListTitle
            hanrei = JikuStressHanrei(mem)
            g_print.TAO_String(hanrei, 5)
            g_print.taoCurrentYadd(3)
        End If

        Dim ypos As Single
        ypos = g_print.tao_CurrentY
        Dim hei As Single
        hei = m_jikugumizupit
        ' A margin of 40 beyond one axis pitch must remain before the first title, or a new page
        ' is started.
        If ypos + hei + 40 > g_print.tao_PrintableHeight Then
            g_print.TAO_EndPage()
            ypos = 5
        End If
        ' Each title's index is passed on as w, so the title order decides which load case every
        ' later calculator call uses.
        For i As Integer = 0 To title.Length - 1
            ' The break resets tao_CurrentY because JikuStressOut reads its start position from
            ' there.
            If ypos + hei + 50 > g_print.tao_PrintableHeight Then
                g_print.TAO_EndPage()
                g_print.tao_CurrentY = 5
                m_jikuorgY = 0
            End If
            ypos = JikuStressOut(title(i), mem, i)
        Next

        Dim nexty As Single
        ' The returned position is the current Y after a further 5 advance.
        nexty = g_print.taoCurrentYadd(5)
        Return nexty
    End Function

    ''' <summary>
    ''' Builds the legend text. For columns the notes depend on three settings being 1. Beams get a
    ''' fixed description of the row order. Any other member gets an empty string.
    ''' </summary>
    Private Function JikuStressHanrei(mem As TaoMember) As String
        Dim stp As String
        stp = ""
        Select Case mem
            Case TaoMember.HASIRA
                stp = "・耐力壁線の通りのみ出力する" & vbCrLf
                stp += "・短期柱軸力に対するめり込みの検討の軸力は、"
                ' With g_merikomivalue 1, the axial force of the embedment check is the existing
                ' stress. Any other value uses the pull-out calculated force.
                If g_appdata.g_merikomivalue = 1 Then
                    stp += "存在応力による軸力とする" + vbCrLf
                Else
                    stp += "引抜算定軸力とする" + vbCrLf
                End If
                If g_appdata.g_gerdmerikomi = 1 Then
                    stp += "・梁のめり込み許容応力度は、平13国交省告示1024第1 一項イ・二項ロの表の(1)適用する" & vbCrLf
                End If
                If g_appdata.g_dodaimerikomi = 1 Then
                    stp += "・土台のめり込み許容応力度は、平13国交省告示1024第1 一項イ・二項ロの表の(1)適用する" & vbCrLf
                End If
            Case TaoMember.HARI
                stp = "上段より　梁名称　　梁せい　　曲げモーメント(kN・cm)　　左せん断力(N)　　右せん断力(N)" & vbCrLf
                stp += "曲げモーメント検定比　　左せん断力検定比　　右せん断力検定比　　たわみ(cm)　　たわみスパン比"
                stp += vbCrLf
                stp += "スパンがモジュール未満は省略、中間荷重の作用しない区間は、梁名称・梁せいのみ以降省略"
                stp += vbCrLf
                stp += "たわみが小さく。たわみスパン比が1000以上は、--- とする" & vbCrLf
                stp += "短期水平荷重時は軸組検定比図を省略"
        End Select
        Return stp
    End Function

    Private Function JikuStressOut(title As String, mem As TaoMember, w As Integer) As Single
        Dim ypos As Single
        ypos = g_print.tao_CurrentY
        ' A zero current Y means page top and becomes 5. Otherwise the page breaks when one axis
        ' pitch no longer fits.
        If ypos = 0 Then
            ypos = 5
        Else
            If ypos + m_jikugumizupit > g_print.tao_PrintableHeight Then
                g_print.TAO_EndPage()
                ypos = 5
                m_jikuorgY = 0
            End If
        End If
        g_print.TAO_String(title, 5, ypos, 0.0F)
        ypos += 5
        Dim stp As String
        stp = ""
        ' For columns, w 0 to 3 selects the row-order note (vertical, horizontal, snow, horizontal
        ' with snow). Other w values and beams print no note.
        If mem = TaoMember.HASIRA Then
            Select Case w
                Case 0
                    stp += "・上段から　柱No　鉛直荷重時軸方向力(N)とその検定比　めり込み軸方向力(N)とその検定比" & vbCrLf
                    stp += "　風圧力曲げ圧縮(kN・m)とその検定比　風圧力せん断力(kN)とその検定比(Q/σs)" & vbCrLf
                Case 1
                    stp += "・上段から　柱No　水平荷重時軸方向力(N)とその検定比　めり込み軸方向力(N)とその検定比" & vbCrLf
                Case 2
                    stp += "・上段から　柱No　積雪荷重時軸方向力(N)とその検定比　めり込み軸方向力(N)とその検定比" & vbCrLf
                    stp += "　風圧力曲げ圧縮(kN・m)とその検定比　風圧力せん断力(kN)とその検定比(Q/σs)" & vbCrLf
                Case 3
                    stp += "・上段から　柱No　水平時積雪軸方向力(N)とその検定比　めり込み軸方向力(N)とその検定比" & vbCrLf
                    stp += "　風圧力曲げ圧縮(kN・m)とその検定比　風圧力せん断力(kN)とその検定比(Q/σs)" & vbCrLf
            End Select
        End If
        If stp <> "" Then
            g_print.TAO_String(stp, 5, ypos, 0.0F)
            ' After the note, the start Y is taken from taoCurrentYadd(5).
            ypos = g_print.taoCurrentYadd(5)
        End If

        'ヘッダー出力
        m_jikuorgY = ypos
        Dim nokihei As Single
        nokihei = g_appdata.g_nokihei
        Dim hei As Single
        Dim jikudata As Clsjikugumi.Taojiku
        hei = m_jikugumizupit
        ' Unlike JikuGumiOut, axes with empty line data are not skipped here.
        For i As Integer = 0 To m_jikudata.Length - 1
            jikudata = m_jikudata(i)
            If ypos + m_jikugumizupit > g_print.tao_PrintableHeight Then
                g_print.TAO_EndPage()
                ypos = 5
                m_jikuorgY = 0
            End If

            ' The returned base line is not used, so axis spacing does not depend on how many
            ' pieces were printed.
            JikuGumiStressOneOut(ypos, jikudata, mem, w)
            ' Inside the call m_jikuorgY became the last piece's Y + 15, and pitch + 15 is added
            ' now. A last piece at 40 with pitch 100 puts the next axis at 170.
            m_jikuorgY += hei + 15
            ypos = m_jikuorgY
        Next
        g_print.tao_CurrentY = ypos
        Return ypos
    End Function

    'おおよそ、ElevationOutJikuOneat（総軸）を参考にした
    Private Function JikuGumiStressOneOut(ypos As Single, jikudata As Clsjikugumi.Taojiku,
                                          mem As TaoMember, w As Integer) As Single
        Dim linedata, gumei, eigumei, gumisec, pegumei As String
        linedata = ""
        gumei = ""
        eigumei = ""
        gumisec = ""
        pegumei = ""

        linedata = JikuMember(jikudata, gumei, eigumei, gumisec, pegumei)
        ' Clearing these strings means only member lines, section lines and stress values are
        ' printed. The empty eigumei is still passed but prints nothing, and gumei is never drawn
        ' here.
        pegumei = ""
        eigumei = ""
        Dim linelen As Integer = 0

        Dim daititle As String
        Dim daimei As String
        Dim orgX As Single

        daititle = jikudata.name + " 通り{0}"

        Dim sindex As Integer
        Dim eindex As Integer
        Dim xy As XYTooRi
        xy = jikudata.xy

        Dim ks As Integer, ke As Integer
        If xy = XYTooRi.Xtoori OrElse xy = XYTooRi.Xnaname Then
            ks = JikuNoY(jikudata.minpos)
            If ks < 5 Then
                ks = 3
            End If
            ke = JikuNoY(jikudata.maxpos)
        Else
            ks = JikuNoX(jikudata.minpos)
            If ks < 5 Then
                ks = 3
            End If
            ke = JikuNoX(jikudata.maxpos)
        End If
        m_cliparea.pos1.Y = -1.5
        ' The clip band and the mappings here use m_nokihei rather than g_appdata.g_nokihei.
        m_cliparea.pos2.Y = m_nokihei + 1.5
        Dim prnwidth As Single
        prnwidth = g_print.tao_PrintableWidth - 20
        Dim szalllast As Integer
        If xy = XYTooRi.Xtoori Then
            szalllast = LastJikuIndex(xy, 3, prnwidth)
        Else
            szalllast = LastJikuIndex(xy, 3, prnwidth)
        End If
        sindex = ks '通り初めの軸
        Dim nexteind As Integer
        Dim nextsind As Integer
        Dim x2levelhei As Single
        Dim memdata As ArrayList()
        ' memdata holds one ArrayList of member numbers per entry, taken from the axis's column or
        ' beam lists.
        If mem = TaoMember.HASIRA Then
            memdata = jikudata.colm
        Else
            memdata = jikudata.gerd
        End If
        Do
            If sindex < 5 Then
                sindex = 3
            End If
            nexteind = LastJikuIndex(xy, sindex, prnwidth)
            If ke > nexteind + 1 Then
                eindex = nexteind
                nextsind = szalllast - sindex
                linelen = 1
            Else
                eindex = ke
                nextsind = ke
            End If
            If nextsind > ke Then nextsind = ke

            ' Before each piece, a further 20 beyond one pitch must fit, or the page breaks.
            If ypos + m_jikugumizupit + 20 > m_prnheight Then
                g_print.TAO_EndPage()
                ypos = 5
                m_jikuorgY = 0
            End If
            If linelen > 0 Then
                daimei = String.Format(daititle, " その" + linelen.ToString())
            Else
                daimei = String.Format(daititle, " ")
            End If
            'タイトル
            g_print.TAO_String(daimei, 5, ypos, 0.0F)

            If xy = XYTooRi.Xtoori OrElse xy = XYTooRi.Xnaname Then
                If sindex > 3 Then
                    JikugumiAxisY(m_jikuorgX, ypos + 5, sindex - 3, nextsind)
                Else
                    JikugumiAxisY(m_jikuorgX, ypos + 5, sindex, nextsind)
                End If
            Else
                If sindex > 3 Then
                    AxisX(m_jikuorgX, ypos + 5, sindex - 3, nextsind)
                Else
                    AxisX(m_jikuorgX, ypos + 5, sindex, nextsind)
                End If
            End If

            m_jikuorgY = ypos + 15
            x2levelhei = FlorLevelOut()

            'クリッピング範囲設定
            ClipingReSet(xy, sindex, eindex + 2)

            'オフセット基準点計算
            If xy = XYTooRi.Xtoori OrElse xy = XYTooRi.Xnaname Then
                If sindex > 3 Then
                    orgX = g_ymodule(sindex - 3) - g_ymodule(3)
                Else
                    orgX = g_ymodule(sindex) - g_ymodule(3)
                End If
            Else
                If sindex > 3 Then
                    orgX = g_xmodule(sindex - 3) - g_xmodule(3)
                Else
                    orgX = g_xmodule(sindex) - g_xmodule(3)
                End If
            End If

            'データの移動は、JikugumiLinesOut内部で行う
            JikugumiLinesOut(linedata, orgX, m_nokihei)
            JikugumiTextOut(eigumei, orgX, m_nokihei)
            JikugumiLinesOut(gumisec, orgX, m_nokihei)

            ' Stress values are drawn after the lines, with the same orgX and clip area still in
            ' effect.
            Call StressOut(xy, mem, memdata, w, orgX, m_nokihei)

            If eindex = ke Then
                Exit Do
            End If

            sindex = eindex - 2

            ypos = x2levelhei + 10
            If ypos + m_jikugumizupit > m_prnheight Then
                g_print.TAO_EndPage()
                ypos = 5
                m_jikuorgY = 0
            End If
            linelen += 1
            ' The loop stops once linelen passes 10, even if the axis end was not reached.
            If linelen > 10 Then Exit Do
        Loop
        Return x2levelhei
    End Function

    Private Sub StressOut(xy As XYTooRi, mem As TaoMember, memberdata() As ArrayList, w As Integer, disx As Single, disy As Single)
        Dim addy As Single
        Dim kaiscale As Single
        ' disy * m_scale + m_jikuorgY is the base line, as in FlorLevelOut. Removing the scaled
        ' g_height(0) gives the sill top line, the lower level of the first entry.
        kaiscale = disy * m_scale
        kaiscale += m_jikuorgY
        Dim footakasa As Single
        footakasa = g_height(0) * m_scale
        kaiscale -= footakasa

        FontSizePush(7)
        For iii As Integer = 0 To memberdata.Length - 1
            ' For entry iii the upper level lies g_height(iii + 1) above kaiscale, so g_height
            ' needs memberdata.Length + 1 entries.
            addy = g_height(iii + 1) * m_scale
            footakasa = kaiscale - addy
            Dim kailist As ArrayList
            kailist = memberdata(iii)
            For kaiind As Integer = 0 To kailist.Count - 1
                Dim kno As Integer = CInt(kailist(kaiind))
                If mem = TaoMember.HASIRA Then
                    ' Column values are anchored at the upper level line footakasa of their
                    ' storey.
                    ColmStressOut(iii, kailist, kaiind, footakasa, xy, w, disx)
                Else
                    ' Beams in the first entry get no labels. Beam labels for a storey are placed
                    ' 0.2 below its lower level line. The list holds beam numbers (index + 1).
                    If iii > 0 Then
                        GerdStressOut(iii, kno - 1, w, xy, disx, kaiscale + 0.2)
                    End If
                End If
            Next
            ' This entry's upper line becomes the lower line of the next entry.
            kaiscale = footakasa
        Next
        FontSizePop()
    End Sub

    ''' <summary>
    ''' 梁応力度出力
    ''' </summary>
    ''' <param name="kaiindex">階index</param>
    ''' <param name="gno">梁のindex（階と通り）</param>
    ''' <param name="w">応力度種類番号</param>
    ''' <param name="xy">X通り、Y通り　どちら？</param>
    ''' <param name="disx">通り先頭からタイトル枠線</param>
    ''' <param name="y">軸位置</param>
    Private Sub GerdStressOut(kaiindex As Integer, gno As Integer, w As Integer, xy As XYTooRi, disx As Single, y As Single)
        Dim numlist As ArrayList
        Dim St As PointF
        Dim x As Single
        Dim datas As ArrayList
        Dim str As String
        ' Each returned item is an ArrayList whose first two values are the model X and Y position
        ' and whose remaining values are text rows. The two coordinates are removed from that list
        ' itself before joining.
        numlist = g_appdata.g_clsgerdcalc.GerdRatioJikuOut(kaiindex, gno, w)
        For i2 As Integer = 0 To numlist.Count - 1
            datas = numlist(i2)
            St.X = datas(0)
            St.Y = datas(1)
            datas.RemoveAt(0)
            datas.RemoveAt(0)
            str = ArrayStringJoin(datas, vbCrLf)
            ' Position along an X axis is its Y coordinate; otherwise its X coordinate is used.
            If xy = XYTooRi.Xtoori OrElse xy = XYTooRi.Xnaname Then
                x = St.Y
            Else
                x = St.X
            End If
            x = x - disx
            ' Maps to page X by subtracting disx and m_modulex, scaling, then adding m_jikuorgX.
            x = (x - m_modulex) * m_scale + m_jikuorgX
            ' Labels at page X 30 or less are dropped. 30 is also the right end of the level ticks
            ' drawn by FlorLevelOut.
            If x > 30 Then
                g_print.TAO_String(str, x, y, StringAlignment.Center, StringAlignment.Near, 0, False)
            End If
        Next
    End Sub

    Private Sub ColmStressOut(kaiindex As Integer, indexlist As ArrayList, index As Integer, kailevel As Single,
        xy As XYTooRi, w As Integer, disx As Single)
        Dim St As PointF
        Dim et As PointF
        Dim x As Single
        Dim flag As Integer
        Dim datas As ArrayList
        Dim s() As String
        Dim str As String
        Dim h As Single
        Dim currentyset As Boolean
        Dim va As Single
        Dim colno As Integer
        Dim ind As Integer
        ind = index
        ' indexlist holds 0-based column numbers of storey kaiindex. The label shows the number
        ' plus 1.
        colno = CInt(indexlist(ind))
        St = g_colm(kaiindex, colno).Pos
        If xy = XYTooRi.Xtoori OrElse xy = XYTooRi.Xnaname Then
            x = St.Y
        Else
            x = St.X
        End If
        et.Y = kailevel
        et.X = x
        ' The column's axis position paired with kailevel is tested with AreaPoint against
        ' m_cliparea. Results 0, 4 and 8 all count as drawable.
        flag = AreaPoint(m_cliparea.pos1, m_cliparea.pos2, et, True)
        If flag = 4 OrElse flag = 8 Then
            flag = 0
        End If
        If flag = 0 Then
            x = x - disx
            ' The extra -0.5 makes right-aligned text end just left of the column. Left-aligned
            ' text uses x + 0.7, which is 0.2 right of it.
            x = (x - m_modulex) * m_scale + m_jikuorgX - 0.5
            datas = g_appdata.g_clscolmcalc.ColumNRatioOne(kaiindex, colno, xy, w)
            datas.Insert(0, "No." & (colno + 1).ToString())
            s = Array2StringArray(datas)
            str = Join(s, vbCrLf)
            h = kailevel
            Dim kitei As StringAlignment
            kitei = StringAlignment.Far
            ' By default text ends at the column and hangs below kailevel. Only a column closer
            ' than 0.6 module to the previous one in the list is moved.
            If index > 0 Then   '2本目以降
                va = ColmPit(kaiindex, CInt(indexlist(index - 1)), colno)
                ' With g_module 0.91, crowding means less than 0.546 from the previous column. The
                ' text then flips to the right if the column is last in the list or the next one
                ' is more than 1.638 away.
                If va < g_module * 0.6 Then
                    'モジュールの0.6以下なら上に
                    If index = indexlist.Count - 1 Then
                        '最後ならオフセットしないで全体に上
                        kitei = StringAlignment.Near
                    Else
                        '日次が近い柱の日次がモジュールの1.8以下なら30センチ上へオフセットする
                        ' +1日隣以降,隣が近い場合はモジュールの1.8以下ならオフセットの対象にする
                        va = ColmPit(kaiindex, CInt(indexlist(index + 1)), colno)
                        If va > g_module * 1.8 Then
                            kitei = StringAlignment.Near
                        Else
                            ' When both neighbours are close, the text drops half the storey
                            ' height below kailevel instead of flipping.
                            h = kailevel + g_height(kaiindex + 1) * m_scale / 2
                            currentyset = False
                        End If
                    End If
                End If
            End If
            If kitei = StringAlignment.Near Then
                g_print.TAO_String(str, x + 0.7, h, kitei, StringAlignment.Near, 0, currentyset)
            Else
                g_print.TAO_String(str, x, h, kitei, StringAlignment.Near, 0, currentyset)
            End If
        End If
    End Sub

    ''' <summary>
    ''' Returns the straight-line distance between two columns of the same storey, given by their
    ''' indices.
    ''' </summary>
    Private Function ColmPit(kaiindex As Integer, bindex As Integer, aindex As Integer) As Single
        Dim paa As Single
        paa = PointPointLength(g_colm(kaiindex, aindex).Pos, g_colm(kaiindex, bindex).Pos)
        Return paa
    End Function

    ''' <summary>
    ''' NEWSのアに寸法入り無し
    ''' </summary>
    ''' <param name="news">印字する内容</param>
    ''' <param name="half">0:フロアーレベル表示 1:一段下げ</param>
    Friend Function ElevationOut(news As taowind.WindNews, Optional half As Integer = 0) As Single
        ' Forwards to the four-argument overload with two local Singles and returns its result.
        ' The values those locals hold afterwards are not read.
        Dim x1dim As Single
        Dim x2dim As Single
        Return ElevationOut(news, x1dim, x2dim, half)
    End Function

End Module
