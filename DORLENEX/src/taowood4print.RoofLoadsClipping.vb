' Draws plan-view items for printing: lines, rectangles, polygons, points and labels taken from
' per-floor member data. Each routine turns floor number kaino into a row index by subtracting the
' member's FirstKai and clips world-coordinate geometry against the rectangle
' m_cliparea.pos1–pos2. It then maps what survives to page coordinates through
' DrawOrignScaleChange and hands it to g_print. Most drawing routines save pen width, font size,
' line style or arrow size first and restore them afterwards, so callers see the g_print state
' unchanged. The last routines give the legend height for each print type and draw the legend
' rows.
Option Compare Text
Imports System.Drawing.Drawing2D
Imports TAO_PRINT.TAOPrint
Partial Module taowood4print
#Region "Print"
    ''' <summary>
    ''' Labels the beta entries held in g_clskiso as "FS1", "FS2", … by 1-based index at font size
    ''' 7, passing each one to the overload below. Saving tao_CurrentY at the start and restoring it
    ''' at the end means drawing into the plan never moves the print cursor.
    ''' </summary>
    Private Sub BetaRatioOut(ByVal disx As Single, ByVal disy As Single)
        Dim sy = g_print.tao_CurrentY
        Dim tempname As String
        FontSizePush(7)
        For i = 0 To g_appdata.g_clskiso.BetaDataCount - 1
            tempname = "FS" & (i + 1).ToString
            Dim beta = g_appdata.g_clskiso.BetaPropData(i)
            BetaRatioOut(tempname, beta, disx, disy)
        Next
        FontSizePop()
        g_print.tao_CurrentY = sy
    End Sub
    ''' <summary>
    ''' Returns without drawing when LineCliping reports the segment pos1–pos2 wholly outside the
    ''' clip area. The clipped ends p1 and p2 are not used: the label is centred on the midpoint of
    ''' the full segment after transformation. The text has three lines: the name, glweigp1 to three
    ''' decimals, and glweigp1 divided by area to two decimals. For example, glweigp1 = 12.5 and
    ''' area = 5 give "12.500" and "2.50".
    ''' </summary>
    Private Sub BetaRatioOut(ByVal name As String, ByVal beta As BetaKiso, ByVal disx As Single, ByVal disy As Single)
        Dim pos1, pos2 As PointF
        pos1 = beta.pos1
        pos2 = beta.pos2
        Dim p1, p2 As PointF
        Dim res = zenteNix.taogrfx.LineCliping(m_cliparea.pos1, m_cliparea.pos2, pos1, pos2, p1, p2)
        If res = False Then Exit Sub
        Dim val = beta.glweigp1
        Dim txt1 As String = val.ToString("0.000")
        Dim txt2 = (val / beta.area).ToString("0.00")
        Dim txt = name & vbCrLf & txt1 & vbCrLf & txt2
        Dim str = StringAlignment.Center
        ' DrawOrignScaleChange takes pos1 and pos2 ByRef and overwrites them with page
        ' coordinates, so CenterPos below works in page space.
        DrawOrignScaleChange(pos1, pos2, disx, disy)
        Dim pos = taocaddata.CenterPos(pos1, pos2)
        g_print.TAO_String(txt, pos.X, pos.Y, str, str, 0, True)
    End Sub
    ''' <summary>
    ''' Does the same loop as BetaRatioOut but prints only the "FS" name. Entries outside the clip
    ''' area are skipped with Continue For, and the remaining entries are still labelled.
    ''' </summary>
    Private Sub BetaNameOut(ByVal disx As Single, ByVal disy As Single)
        Dim sy = g_print.tao_CurrentY
        Dim tempname As String
        Dim pos1, pos2 As PointF
        FontSizePush(7)
        For i = 0 To g_appdata.g_clskiso.BetaDataCount - 1
            tempname = "FS" & (i + 1).ToString
            Dim beta = g_appdata.g_clskiso.BetaPropData(i)
            pos1 = beta.pos1
            pos2 = beta.pos2
            Dim p1, p2 As PointF
            Dim res = zenteNix.taogrfx.LineCliping(m_cliparea.pos1, m_cliparea.pos2, pos1, pos2, p1, p2)
            If res = False Then Continue For
            Dim str = StringAlignment.Center
            DrawOrignScaleChange(pos1, pos2, disx, disy)
            Dim pos = taocaddata.CenterPos(pos1, pos2)
            g_print.TAO_String(tempname, pos.X, pos.Y, str, str, 0, True)
        Next
        FontSizePop()
        g_print.tao_CurrentY = sy
    End Sub

    ''' <summary>
    ''' Builds the line list for the given member on floor kaino. It returns an empty array when the
    ''' floor is below the member's first floor. A row counts only when DamyData is positive and
    ''' SearchFloorBeam returns two positive values xx and yy. When Houkou gives 3, those values
    ''' replace the Y coordinates of the row's end points; for any other code they replace the X
    ''' coordinates. The line is kept only if Houkou of the adjusted points is 3 or 4. The array
    ''' grows by one slot for each line kept.
    ''' </summary>
    Friend Function NedaArea(ByVal kaino As Integer, ByVal member As TaoMember) As zenteNix.taogrfx.TaoLine()
        Dim arr(-1) As zenteNix.taogrfx.TaoLine
        Dim ind = kaino - g_MemberProp(member).FirstKai
        If ind < 0 Then Return arr
        Dim data = LoadMemberData(member)
        Dim data1 As TaoLoadMember
        Dim pos1, pos2 As PointF
        Dim pos3, pos4 As PointF
        Dim ip4, hou As Integer
        Dim xx, yy As Single
        Dim dline, x1 As zenteNix.taogrfx.TaoLine
        Dim no As Integer = 0
        For i = 0 To data.GetLength(1) - 1
            data1 = data(ind, i)
            ' A row whose Pos1.X is 0 marks the end of the used rows for this floor, so the scan
            ' stops there rather than skipping it.
            If data1.Pos1.X = 0 Then Exit For
            ip4 = DamyData(member, data1.A)
            If ip4 > 0 Then
                xx = 0
                yy = 0
                SearchFloorBeam(data1, member, kaino, xx, yy)
                If xx > 0 AndAlso yy > 0 Then
                    pos1 = data1.Pos1
                    pos2 = data1.Pos2
                    hou = Houkou(pos1, pos2)
                    If hou = 3 Then
                        pos1.Y = xx
                        pos2.Y = yy
                    Else
                        pos1.X = xx
                        pos2.X = yy
                    End If
                    hou = Houkou(pos1, pos2)
                    If hou = 3 OrElse hou = 4 Then
                        dline.pos1 = pos1
                        dline.pos2 = pos2
                        ReDim Preserve arr(no)
                        arr(no) = dline
                        no += 1
                    End If
                End If
            End If
        Next i
        Return (arr)
    End Function
    ''' <summary>
    ''' Gets lines from taocaddata.NedaLine and draws them as solid arrow lines with pen width 0.2
    ''' and an arrow width and height of 1.
    ''' </summary>
    Private Sub NedaOut(ByVal kaino As Integer, ByVal disx As Single, ByVal disy As Single)
        Dim ind = kaino - g_MemberProp(TaoMember.NEDA).FirstKai
        If ind < 0 Then Exit Sub
        Dim lns = taocaddata.NedaLine(kaino)
        If lns.Length > 0 Then TaoLinesOut(lns, disx, disy, 0.2, DashStyle.Solid, 1, 1)
    End Sub
    ''' <summary>
    ''' Draws a circle of radius 1 (page units) at each g_tuka point that AreaPoint reports inside
    ''' the clip area, which the code takes as a return of 0. Labels "T1", "T2", … are drawn to the
    ''' upper right of each circle only when noout is True. Pen width, line style and font size are
    ''' all restored at the end.
    ''' </summary>
    Private Sub TukaOut(ByVal kaino As Integer, _
                        ByVal disx As Single, ByVal disy As Single, _
                        Optional ByVal noout As Boolean = False)
        Dim ind = kaino - g_MemberProp(TaoMember.HBALC).FirstKai
        If ind < 0 Then Exit Sub
        Dim rr As Single = 1
        Dim name = "T"
        PenWidthPush(0.2)
        Dim style = g_print.tao_LineStyle
        g_print.tao_LineStyle = DashStyle.Solid
        Dim res As Integer
        Dim pos As PointF
        FontSizePush(7)
        For i = 0 To g_tuka.GetLength(1) - 1
            ' The g_tuka rows for a floor end at the first point whose X is 0.
            If g_tuka(ind, i).Pos.X = 0 Then Exit For
            res = zenteNix.taogrfx.AreaPoint(m_cliparea.pos1, m_cliparea.pos2, g_tuka(ind, i).Pos, True)
            If res = 0 Then
                pos = DrawOrignScaleChange(g_tuka(ind, i).Pos, disx, disy)
                g_print.TAO_Circle(pos.X, pos.Y, rr)
                If noout = True Then g_print.TAO_String(name & (i + 1).ToString, pos.X + rr, pos.Y + rr, StringAlignment.Near, StringAlignment.Near, 0, True)
            End If
        Next i
        g_print.tao_LineStyle = style
        PenWidthPop()
        FontSizePop()
    End Sub
    ''' <summary>
    ''' Draws each g_moya segment for the floor dashed at pen width 0.2, clipping each one on its
    ''' own so that only the visible part is drawn.
    ''' </summary>
    Private Sub MoyaOut(ByVal kaino As Integer, ByVal disx As Single, ByVal disy As Single)
        Dim ind = kaino - g_MemberProp(TaoMember.MOYA).FirstKai
        If ind < 0 Then Exit Sub
        PenWidthPush(0.2)
        Dim pos1, pos2 As PointF
        Dim rpos1, rpos2 As PointF
        Dim res As Boolean
        Dim style = g_print.tao_LineStyle
        g_print.tao_LineStyle = DashStyle.Dash
        For i = 0 To g_moya.GetLength(1) - 1
            If g_moya(ind, i).Pos1.X = 0 Then Exit For
            pos1 = g_moya(ind, i).Pos1
            pos2 = g_moya(ind, i).Pos2
            res = zenteNix.taogrfx.LineCliping(m_cliparea.pos1, m_cliparea.pos2, pos1, pos2, rpos1, rpos2)
            If res = True Then ClipLineDraw(rpos1, rpos2, disx, disy)
        Next i
        g_print.tao_LineStyle = style
        PenWidthPop()
    End Sub
    ''' <summary>
    ''' Draws the lines from taocaddata.YaneMenLines dash-dot-dot at pen width 0.1, and does nothing
    ''' when the list is empty.
    ''' </summary>
    Private Sub YaneMenLinesOut(ByVal kaino As Integer, _
                ByVal disx As Single, ByVal disy As Single)
        Dim lns = taocaddata.YaneMenLines(kaino)
        If lns.Length = 0 Then Exit Sub
        TaoLinesOut(lns, disx, disy, 0.1, DashStyle.DashDotDot)

    End Sub
    ''' <summary>
    ''' Clips each segment against m_cliparea and draws the visible part through ClipLineDraw. The
    ''' previous line style is put back and the pushed pen width is popped, so nested calls keep
    ''' their own settings.
    ''' </summary>
    Private Sub TaoLinesOut(ByVal ln() As zenteNix.taogrfx.TaoLine, _
                ByVal disx As Single, ByVal disy As Single, ByVal penwidth As Single,
                ByVal linestyle As DashStyle)
        PenWidthPush(penwidth)
        Dim pos1, pos2 As PointF
        Dim rpos1, rpos2 As PointF
        Dim res As Boolean
        Dim style = g_print.tao_LineStyle
        g_print.tao_LineStyle = linestyle
        For i = 0 To ln.Length - 1
            pos1 = ln(i).pos1
            pos2 = ln(i).pos2
            res = zenteNix.taogrfx.LineCliping(m_cliparea.pos1, m_cliparea.pos2, pos1, pos2, rpos1, rpos2)
            If res = True Then ClipLineDraw(rpos1, rpos2, disx, disy)
        Next i
        g_print.tao_LineStyle = style
        PenWidthPop()
    End Sub
    ''' <summary>
    ''' Arrow variant: each segment is first passed to RaberLine with 0.2 and 3, and the first two
    ''' points it returns are clipped and drawn as an arrow line. The arrow width and height set
    ''' here are restored at the end together with the line style and pen width.
    ''' </summary>
    Private Sub TaoLinesOut(ByVal ln() As zenteNix.taogrfx.TaoLine,
              ByVal disx As Single, ByVal disy As Single, ByVal penwidth As Single,
              ByVal linestyle As DashStyle, ByVal arroww As Single, ByVal arrowh As Single)
        PenWidthPush(penwidth)
        Dim style = g_print.tao_LineStyle
        g_print.tao_LineStyle = linestyle
        Dim aw = g_print.tao_ArrowWidth
        Dim ah = g_print.tao_ArrowHeight
        g_print.tao_ArrowWidth = arroww
        g_print.tao_ArrowHeight = arrowh

        Dim pos1, pos2 As PointF
        Dim cliparea As PointF()
        Dim rpos1, rpos2 As PointF
        Dim res As Boolean
        For i = 0 To ln.Length - 1
            pos1 = ln(i).pos1
            pos2 = ln(i).pos2
            cliparea = zenteNix.taogrfx.RaberLine(pos1, pos2, 0.2, 3)
            res = zenteNix.taogrfx.LineCliping(m_cliparea.pos1, m_cliparea.pos2,
                            cliparea(0), cliparea(1), rpos1, rpos2)
            If res = True Then
                ' Only the clipped points are transformed, so an arrow that crosses the clip edge
                ' is drawn from its visible part only.
                DrawOrignScaleChange(rpos1, rpos2, disx, disy)
                g_print.TAO_ArrowLine(rpos1.X, rpos1.Y, rpos2.X, rpos2.Y, 3)
            End If
        Next i
        g_print.tao_LineStyle = style
        PenWidthPop()
        g_print.tao_ArrowWidth = aw
        g_print.tao_ArrowHeight = ah
    End Sub
    ''' <summary>
    ''' Takes the lines for floor kaino, and OverLapLineDel returns a count used to decide whether
    ''' anything is left to draw. When the count is 0 nothing is drawn, the labels included. When
    ''' noout is True, the R labels from YaneLoadNoOut are added after the lines.
    ''' </summary>
    Private Sub YaneLoadLinesOut(ByVal kaino As Integer, ByVal disx As Single, ByVal disy As Single, _
                Optional ByVal noout As Boolean = False)
        Dim lns = taocaddata.YaneLoadLines(kaino)
        Dim no = zenteNix.taogrfx.OverLapLineDel(lns)
        If no = 0 Then Exit Sub
        TaoLinesOut(lns, disx, disy, 0.1, DashStyle.DashDotDot)
        If noout = True Then YaneLoadNoOut(kaino, disx, disy)
    End Sub
    ''' <summary>
    ''' Draws the lines for a single member and index, then centres mark at the transformed pos in
    ''' font size 7. The mark is drawn even when pos lies outside the clip area.
    ''' </summary>
    Private Sub YaneLoadLinesOut(ByVal kaino As Integer, ByVal member As TaoMember,
            ByVal index As Integer, ByVal disx As Single, ByVal disy As Single,
            ByVal pos As PointF, ByVal mark As String)
        Dim lns = taocaddata.YaneLoadLine(kaino, member, index)
        TaoLinesOut(lns, disx, disy, 0.1, DashStyle.DashDotDot)
        FontSizePush(7)
        Dim pos1 = DrawOrignScaleChange(pos, disx, disy)
        g_print.TAO_String(mark, pos1.X, pos1.Y, StringAlignment.Center, StringAlignment.Center, 0, False)
        FontSizePop()
    End Sub
    ''' <summary>
    ''' Labels the floor's rectangle rows "R1", "R2", … at the midpoint of each row's two corners,
    ''' and the polygon rows "*R1", "*R2", … at the centroid Gx, Gy. ind is not tested for a
    ''' negative value here, so kaino must be at or above YANE's FirstKai. When a row's B is
    ''' positive, "(" &amp; tuika &amp; B &amp; ")" is appended; for example, B = 0.5 on the second
    ''' rectangle row gives "R2(" &amp; tuika &amp; "0.5)".
    ''' </summary>
    Private Sub YaneLoadNoOut(ByVal kaino As Integer, ByVal disx As Single, ByVal disy As Single)
        Dim ind = kaino - g_MemberProp(TaoMember.YANE).FirstKai
        Dim ymen = LoadMemberData(TaoMember.YANE)
        Dim ysan = PolyMemberData(TaoMember.YANE3)
        Dim pos As PointF
        Dim ip4 As Integer
        Dim mark, txt As String
        Dim wei As Single
        Dim tuika As String = "ﾂｲｶ"
        FontSizePush(7)
        Dim i As Integer
        For i = 0 To ymen.GetLength(1) - 1
            If ymen(ind, i).Pos1.X = 0 Then Exit For
            mark = "R" & (i + 1).ToString
            wei = ymen(ind, i).B
            If wei > 0 Then
                txt = "(" & tuika & wei & ")"
            Else
                txt = ""
            End If
            pos.X = (ymen(ind, i).Pos1.X + ymen(ind, i).Pos2.X) / 2
            pos.Y = (ymen(ind, i).Pos1.Y + ymen(ind, i).Pos2.Y) / 2
            ' Labels are drawn only when the anchor point is inside the clip area, which is when
            ' AreaPoint returns 0.
            ip4 = zenteNix.taogrfx.AreaPoint(m_cliparea.pos1, m_cliparea.pos2, pos, False)
            If ip4 = 0 Then
                pos = DrawOrignScaleChange(pos, disx, disy)
                g_print.TAO_String(mark & txt, pos.X, pos.Y, StringAlignment.Center, StringAlignment.Center, 0, True)
            End If
        Next i
        For i = 0 To ysan.GetLength(1) - 1
            ' Polygon rows end at the first row whose Area is 0, not at a zero X.
            If ysan(ind, i).Area = 0 Then Exit For
            wei = ysan(ind, i).B
            If wei > 0 Then
                txt = "(" & tuika & wei & ")"
            Else
                txt = ""
            End If
            mark = "*R" & (i + 1).ToString
            pos.X = ysan(ind, i).Gx
            pos.Y = ysan(ind, i).Gy
            ip4 = zenteNix.taogrfx.AreaPoint(m_cliparea.pos1, m_cliparea.pos2, pos, False)
            If ip4 = 0 Then
                pos = DrawOrignScaleChange(pos, disx, disy)
                g_print.TAO_String(mark & txt, pos.X, pos.Y, StringAlignment.Center, StringAlignment.Center, 0, True)
            End If
        Next i
        FontSizePop()
    End Sub

    ''' <summary>
    ''' Draws one floor's set of loads at font size 7. The three horizontal kinds, and TESURI,
    ''' TUMAKABE and WLOAD, are read from floor kaino + 1, while KABE and INWALL use kaino itself.
    ''' RCHARI is added only when g_mixstruct is non-zero.
    ''' </summary>
    Private Sub JisinLoadOut(ByVal kaino As Integer, ByVal disx As Single, ByVal disy As Single)
        FontSizePush(7)
        JisinHorizonOut(kaino + 1, TaoMember.EYANE, disx, disy)
        JisinHorizonOut(kaino + 1, TaoMember.EYUKA, disx, disy)
        JisinHorizonOut(kaino + 1, TaoMember.EBALC, disx, disy)
        JisinVerticalOut(kaino, TaoMember.KABE, disx, disy)
        JisinVerticalOut(kaino, TaoMember.INWALL, disx, disy)
        JisinVerticalOut(kaino + 1, TaoMember.TESURI, disx, disy)
        JisinVerticalOut(kaino + 1, TaoMember.TUMAKABE, disx, disy)
        JisinVerticalOut(kaino + 1, TaoMember.WLOAD, disx, disy)
        MemLoadNoOut(kaino, disx, disy)
        If g_appdata.g_mixstruct <> 0 Then
            JisinVerticalOut(kaino + 1, TaoMember.RCHARI, disx, disy)
        End If

        FontSizePop()
    End Sub
    ''' <summary>
    ''' Draws the rectangle rows from RectMemberData(member) with labels, then the polygon rows from
    ''' PolyMemberData of the paired member. mark 0 draws no labels and mark 1 draws "name + row
    ''' number". mark 2 with g_roomprint = 1 uses room names for EYUKA and its polygon pair. The
    ''' rectangle data is read before the SwapTaoMember call, and the line style is chosen from
    ''' member after that call.
    ''' </summary>
    Private Sub JisinHorizonOut(ByVal kaino As Integer, ByVal member As TaoMember, _
                 ByVal disx As Single, ByVal disy As Single, Optional ByVal mark As Integer = 1)
        Dim ind = kaino - g_MemberProp(member).FirstKai
        If ind < 0 Then Exit Sub
        Dim pos1, pos2 As PointF
        Dim markname As String = ""
        If mark >= 1 Then
            markname = g_MemberProp(member).loadname
        End If
        Dim data = RectMemberData(member)
        Dim pares = PareMember(member)
        If member > pares Then sortswap.SwapTaoMember(member, pares)
        Dim data1 = PolyMemberData(pares)
        PenWidthPush(0.1)
        Dim style = g_print.tao_LineStyle
        Select Case member
            Case TaoMember.EBALC
                g_print.tao_LineStyle = DashStyle.Dash
            Case TaoMember.EYANE
                g_print.tao_LineStyle = DashStyle.DashDotDot
            Case TaoMember.EYUKA
                g_print.tao_LineStyle = DashStyle.DashDot
        End Select
        Dim rpos1, rpos2 As PointF
        Dim res As Integer
        Dim mark1 As String
        Dim ip4, dan As Integer
        Dim rno As Integer = 0
        Dim poly1() As PointF
        Dim no, res1 As Integer
        For i = 0 To data.GetLength(1) - 1
            If data(ind, i).Pos1.X = 0 Then Exit For
            dan = data(ind, i).A
            ip4 = DamyData(member, dan)
            ' When this holds, each row sets rno from its C field. A positive rno replaces the
            ' numbered label with g_appdata.roomname(rno).
            If member = TaoMember.EYUKA AndAlso mark = 2 AndAlso g_appdata.g_roomprint = 1 Then rno = data(ind, i).C
            If ip4 > 0 Then
                pos1 = data(ind, i).Pos1
                pos2 = data(ind, i).Pos2
                If mark >= 1 Then
                    If rno > 0 Then
                        mark1 = g_appdata.roomname(rno)
                    Else
                        ' For example, the third row of a member whose loadname is "X" gets "X3";
                        ' the matching polygon rows get a leading "*".
                        mark1 = markname & (i + 1).ToString
                    End If
                    Rect2ClipingDraw(pos1, pos2, mark1, disx, disy)
                Else
                    Rect2ClipingDraw(pos1, pos2, "", disx, disy)

                End If
            End If
        Next i
        For i = 0 To data1.GetLength(1) - 1
            If data1(ind, i).Area = 0 Then Exit For
            dan = data1(ind, i).A
            ip4 = DamyData(member, dan)
            If pares = TaoMember.EYUKA3 AndAlso mark = 2 AndAlso g_appdata.g_roomprint = 1 Then rno = data1(ind, i).C
            If ip4 > 0 Then
                poly1 = data1(ind, i).pos
                PolyClipingDraw(poly1, disx, disy)
                pos1.X = data1(ind, i).Gx
                pos1.Y = data1(ind, i).Gy
                ' The label is drawn only when the centroid is inside the clip area, while the
                ' polygon outline is always clipped edge by edge.
                no = zenteNix.taogrfx.AreaPoint(m_cliparea.pos1, m_cliparea.pos2, pos1, True)
                If no = 0 AndAlso mark >= 1 Then
                    pos1 = DrawOrignScaleChange(pos1, disx, disy)
                    If rno > 0 Then
                        mark1 = g_appdata.roomname(rno)
                    Else
                        mark1 = "*" & markname & (i + 1).ToString
                    End If
                    g_print.TAO_String(mark1, pos1.X, pos1.Y, StringAlignment.Center, StringAlignment.Center, 0, False)
                End If
            End If
        Next i
        ' Second pass, for EYUKA only: every row with a positive B is outlined dashed and numbered
        ' with one counter, res1, that runs across both loops. For example, two rectangle rows and
        ' then one polygon row with B > 0 are labelled markname1, markname2 and then *markname3.
        ' Polygon labels here appear only when mark is exactly 1.
        res1 = 0
        If member = TaoMember.EYUKA Then
            markname = "ﾓﾉｵｷ"
            g_print.tao_LineStyle = DashStyle.Dash
            For i = 0 To data.GetLength(1) - 1
                ' The rectangle rows and the polygon rows of this pass are both read at ind.
                If data(ind, i).Pos1.X = 0 Then Exit For
                If data(ind, i).B > 0 Then
                    res1 += 1
                    pos1 = data(ind, i).Pos1
                    pos2 = data(ind, i).Pos2
                    Rect2ClipingDraw(pos1, pos2, markname & res1.ToString, disx, disy)
                End If
            Next i
            For i = 0 To data1.GetLength(1) - 1
                If data1(ind, i).Area = 0 Then Exit For
                If data1(ind, i).B > 0 Then
                    res1 += 1
                    poly1 = data1(ind, i).pos
                    PolyClipingDraw(poly1, disx, disy)
                    pos1.X = data1(ind, i).Gx
                    pos1.Y = data1(ind, i).Gy
                    no = zenteNix.taogrfx.AreaPoint(m_cliparea.pos1, m_cliparea.pos2, pos1, True)
                    If no = 0 AndAlso mark = 1 Then
                        pos1 = DrawOrignScaleChange(pos1, disx, disy)
                        g_print.TAO_String("*" & markname & res1.ToString, pos1.X, pos1.Y, StringAlignment.Center, StringAlignment.Center, 0, False)
                    End If
                End If
            Next i

        End If
        PenWidthPop()
        g_print.tao_LineStyle = style
    End Sub
    ''' <summary>
    ''' Draws the axis-aligned rectangle with opposite corners pos1 and pos2 as four separately
    ''' clipped edges, so a rectangle partly outside the area keeps its visible sides. For corners
    ''' (0,0) and (4,2) the edges are (0,0)–(4,0), (4,0)–(4,2), (0,2)–(4,2) and (0,0)–(0,2).
    ''' </summary>
    Private Sub Rect2ClipingDraw(ByVal pos1 As PointF, ByVal pos2 As PointF,
                ByVal mark As String, ByVal disx As Single, ByVal disy As Single)
        Dim rpos1, rpos2 As PointF
        Dim cpos1, cpos2 As PointF
        Dim res As Boolean
        rpos1 = pos1
        rpos2.X = pos2.X
        rpos2.Y = rpos1.Y
        res = zenteNix.taogrfx.LineCliping(m_cliparea.pos1, m_cliparea.pos2, rpos1, rpos2, cpos1, cpos2)
        If res = True Then ClipLineDraw(cpos1, cpos2, disx, disy)
        ' rpos1 keeps pos1.Y, giving the vertical edge from (pos2.X, pos1.Y) to pos2.
        rpos1.X = pos2.X
        rpos2 = pos2
        res = zenteNix.taogrfx.LineCliping(m_cliparea.pos1, m_cliparea.pos2, rpos1, rpos2, cpos1, cpos2)
        If res = True Then ClipLineDraw(cpos1, cpos2, disx, disy)

        ' rpos2 is still pos2 from the previous edge, giving the edge from (pos1.X, pos2.Y) to
        ' pos2.
        rpos1.X = pos1.X
        rpos1.Y = pos2.Y
        res = zenteNix.taogrfx.LineCliping(m_cliparea.pos1, m_cliparea.pos2, rpos1, rpos2, cpos1, cpos2)
        If res = True Then ClipLineDraw(cpos1, cpos2, disx, disy)
        rpos1 = pos1
        rpos2.X = pos1.X
        rpos2.Y = pos2.Y
        res = zenteNix.taogrfx.LineCliping(m_cliparea.pos1, m_cliparea.pos2, rpos1, rpos2, cpos1, cpos2)
        If res = True Then ClipLineDraw(cpos1, cpos2, disx, disy)
        ' When a mark is given, the diagonal pos1–pos2 is clipped and drawn too. Because
        ' ClipLineDraw writes page coordinates back into cpos1 and cpos2, the midpoint used for
        ' the mark is already in page space.
        If mark <> "" Then
            res = zenteNix.taogrfx.LineCliping(m_cliparea.pos1, m_cliparea.pos2, pos1, pos2, cpos1, cpos2)
            If res = True Then
                ClipLineDraw(cpos1, cpos2, disx, disy)
                g_print.TAO_String(mark, (cpos1.X + cpos2.X) / 2, (cpos1.Y + cpos2.Y) / 2, StringAlignment.Center, StringAlignment.Center, 0, False)
            End If
        End If
    End Sub
    ''' <summary>
    ''' Draws the edges between consecutive points only, so a closed outline needs its last point to
    ''' repeat the first. A list with fewer than two points draws nothing.
    ''' </summary>
    Private Sub PolyClipingDraw(ByVal poly() As PointF, ByVal disx As Single, ByVal disy As Single)
        Dim pos1, pos2 As PointF
        Dim rpos1, rpos2 As PointF
        Dim res As Boolean
        For i = 0 To poly.Length - 2
            pos1 = poly(i)
            pos2 = poly(i + 1)
            res = zenteNix.taogrfx.LineCliping(m_cliparea.pos1, m_cliparea.pos2,
                            pos1, pos2, rpos1, rpos2)
            If res = True Then
                DrawOrignScaleChange(rpos1, rpos2, disx, disy)
                g_print.TAO_Line(rpos1, rpos2)
            End If
        Next
    End Sub
    ''' <summary>
    ''' Transforms a clipped segment to page coordinates, draws it, and writes the page coordinates
    ''' back through the ByRef parameters. Rect2ClipingDraw and JisinVerticalOut rely on that to
    ''' place their labels.
    ''' </summary>
    Private Sub ClipLineDraw(ByRef pos1 As PointF, ByRef pos2 As PointF,
                ByVal disx As Single, ByVal disy As Single)
        Dim rpos1 = pos1
        Dim rpos2 = pos2
        DrawOrignScaleChange(rpos1, rpos2, disx, disy)
        g_print.TAO_Line(rpos1, rpos2)
        pos1 = rpos1
        pos2 = rpos2
    End Sub
    ''' <summary>
    ''' Maps two world points to page coordinates. It subtracts the disx/disy offset and
    ''' m_modulex/m_moduley, multiplies by m_scale, adds m_originx to X, and subtracts Y from
    ''' m_originy so that world Y grows upward on the page. For example, with no offset, module
    ''' (10,5), scale 2 and origin (20,100), the point (15,8) becomes (5,3), then (10,6), then
    ''' (30,94) before To45Adust.
    ''' </summary>
    Private Sub DrawOrignScaleChange(ByRef pos1 As PointF, ByRef pos2 As PointF,
                                     ByVal disx As Single, ByVal disy As Single)
        Dim rpos1 = pos1
        Dim rpos2 = pos2
        If disx <> 0 Then
            rpos1.X -= disx
            rpos2.X -= disx
        End If
        If disy <> 0 Then
            rpos1.Y -= disy
            rpos2.Y -= disy
        End If

        rpos1.X -= m_modulex
        rpos1.Y -= m_moduley
        rpos2.X -= m_modulex
        rpos2.Y -= m_moduley
        rpos1.X *= m_scale
        rpos2.X *= m_scale
        rpos1.Y *= m_scale
        rpos2.Y *= m_scale
        rpos1.X += m_originx
        rpos2.X += m_originx
        rpos1.Y = m_originy - rpos1.Y
        rpos2.Y = m_originy - rpos2.Y
        pos1 = zenteNix.taovalue.To45Adust(rpos1, 4)
        pos2 = zenteNix.taovalue.To45Adust(rpos2, 4)
    End Sub
    ''' <summary>
    ''' Draws each row of the floor as a clipped line at pen width 0.3. When no is True, the row's
    ''' label, loadname plus the 1-based row number, is placed along the visible part using the page
    ''' coordinates ClipLineDraw wrote back, with far alignment.
    ''' </summary>
    Private Sub JisinVerticalOut(ByVal kaino As Integer, ByVal member As TaoMember,
                ByVal disx As Single, ByVal disy As Single, Optional ByVal no As Boolean = True)
        Dim ind = kaino - g_MemberProp(member).FirstKai
        If ind < 0 Then Exit Sub
        Dim pos1, pos2 As PointF
        Dim markname As String = g_MemberProp(member).loadname
        Dim data = LoadMemberData(member)
        PenWidthPush(0.3)
        Dim rpos1, rpos2 As PointF
        Dim res As Boolean
        For i = 0 To data.GetLength(1) - 1
            If data(ind, i).Pos1.X = 0 Then Exit For
            pos1 = data(ind, i).Pos1
            pos2 = data(ind, i).Pos2
            res = zenteNix.taogrfx.LineCliping(m_cliparea.pos1, m_cliparea.pos2, pos1, pos2, rpos1, rpos2)
            If res = True Then
                ClipLineDraw(rpos1, rpos2, disx, disy)
                If no = True Then
                    g_print.TAO_String(markname & (i + 1).ToString, rpos1, rpos2, False, StringAlignment.Far)
                End If
            End If
        Next i
        PenWidthPop()
    End Sub
#Region "文字印刷"
#Region "一般"
    ''' <summary>
    ''' Returns the height set aside for a print type's legend: 10 for Fusezu, EwallValue and
    ''' EwallPlan, 35 for EarthWeight, 30 for QuaterValue, and 0 for every other type.
    ''' </summary>
    Private Function FusezuHanreiHei(ByVal job As Printitemlist) As Single
        Dim hei As Single = 0
        Select Case job.printitem
            Case Printtype.Fusezu : hei = 10
            Case Printtype.EwallValue, Printtype.EwallPlan : hei = 10
            Case Printtype.EarthWeight : hei = 35
            Case Printtype.QuaterValue : hei = 30
        End Select
        Return hei
    End Function
    ''' <summary>
    ''' Picks the legend drawer for the print type. ZEHRei moves down 3, prints a heading, then
    ''' reuses the EarthWeight legend. KisoFuse prints a single note and moves down 5. Types not
    ''' listed draw nothing.
    ''' </summary>
    Private Sub FusezuHanrei(ByVal job As Printitemlist)
        Select Case job.printitem
            Case Printtype.Fusezu : FusezuHanrei()
            Case Printtype.EwallValue : ReiEwallHanrei()
            Case Printtype.QuaterValue : QuaterValueHanrei()
            Case Printtype.EarthWeight : EarthWeightHanrei()
            Case Printtype.ZEHRei
                g_print.taoCurrentYadd(3)
                g_print.TAO_String("地震力用重量の算定", 5)
                EarthWeightHanrei()
            Case Printtype.Horizon : HorizonCalcHanrei()
            Case Printtype.HorizonRatio : HorizonRatioHanrei()
            Case Printtype.KisoReAction : KisoReactionHanrei()
            Case Printtype.KisoFuse
                Dim txt As String = "○内は柱番号"
                g_print.TAO_String(txt, 5)
                g_print.taoCurrentYadd(5)
        End Select
    End Sub
    ''' <summary>
    ''' Draws two legend rows starting at the current Y. The first row holds the module size,
    ''' g_module × 1000 with no decimals (0.91 gives "910"), and symbol samples at x = 25, 60, 85,
    ''' 120 and 145. The second row, 5 below, shows a dashed sample at 25–45, a dash-dot-dot sample
    ''' at 60–90 and a text at 125. tao_CurrentY ends 5 below the second row.
    ''' </summary>
    Private Sub FusezuHanrei()
        Dim sy = g_print.tao_CurrentY
        Dim sx As Single = 25
        Dim txt As String = "モジュール：" & (g_module * 1000).ToString("0")
        Dim d0 As Single = 35
        Dim al = StringAlignment.Near
        Dim angle = StringAlignment.Center

        g_print.TAO_String(txt, sx, sy, al, angle)
        txt = "当階柱"
        sx += d0
        g_print.TAO_Circle(sx, sy, 1.5)
        g_print.TAO_String(txt, sx + 2, sy, al, angle)
        txt = "× 上階柱"
        sx += 25
        g_print.TAO_String(txt, sx + 2, sy, al, angle)
        txt = "通し柱"
        sx += d0
        g_print.TAO_Circle(sx, sy, 1.5)
        ' The box half-size of 1.7 is a little larger than the circle radius of 1.5, so the square
        ' encloses the circle.
        g_print.TAO_Box(sx - 1.7, sy - 1.7, sx + 1.7, sy + 1.7)
        g_print.TAO_String(txt, sx + 2, sy, al, angle)

        txt = "束"
        sx += 25
        g_print.TAO_Circle(sx, sy, 0.6)
        g_print.TAO_String(txt, sx + 1.5, sy, al, angle)
        txt = "母屋"
        sx = 25
        sy += 5
        PenWidthPush(0.2)
        Dim styh = g_print.tao_LineStyle
        g_print.tao_LineStyle = DashStyle.Dash
        g_print.TAO_Line(sx, sy, sx + 20, sy)
        g_print.TAO_String(txt, sx + 22, sy, al, angle)
        txt = "棟木(垂木省略)"
        g_print.tao_LineStyle = DashStyle.DashDotDot
        sx += d0
        g_print.TAO_Line(sx, sy, sx + 30, sy)
        g_print.TAO_String(txt, sx + 32, sy, al, angle)
        sx += d0 + 30
        txt = "矢印：根太(床板)方向"
        g_print.TAO_String(txt, sx, sy, al, angle)
        ' Both the pen width and the line style set for the sample lines are restored before the
        ' cursor is moved.
        PenWidthPop()
        g_print.tao_LineStyle = styh
        g_print.tao_CurrentY = sy + 5
    End Sub

#End Region
#End Region
#End Region
End Module
