' Draws building members, which are stored in two-dimensional arrays indexed by kai row and slot,
' onto a PictureBox, and converts between pixel positions and drawing coordinates through
' module-level scale state. SetScale and NewAutoGraphics fill g_scalex, g_scaley and the
' g_scaleleft/bottom/top/right window, and ClientValue, ScaleValue and the drawing routines all
' read them, so a scale change has to come before a redraw. ReDraw builds a frame in layers:
' filled areas, then the current member's outlines, overlap shading, columns, line members and
' index marks. ScaleDraw and GridDot add the axis band and the grid dots. PosRound,
' TaoMemberCrossPoint and MarkSearch find nearby coordinates, edge crossings and marks so the
' pointer can snap to them. The Temp routines draw short-lived feedback on grfx or ingrfx.
Imports System.Math
Imports System.Drawing
Imports System.Drawing.Drawing2D
Imports Taowood4

Module taodrawdata
    ''' <summary>
    ''' grfx is the surface that ReDraw, ScaleDraw, GridDot and most Temp routines paint on. ingrfx
    ''' receives the selection highlights from SelectMemberDraw, TempSelect*, TempLine and
    ''' TempLines. drawcanvas is the PictureBox whose size and Refresh these routines use, and
    ''' NewAutoGraphics and ReDrawJob reassign it.
    ''' </summary>
    Public grfx, ingrfx As Graphics
    Public drawcanvas As PictureBox


    ''' <summary>
    ''' The members take the default values 0 to 3 in declaration order, so any stored integer form
    ''' of this enum depends on that order.
    ''' </summary>
    Public Enum LineMode

        Normal
        Horizon
        Vetical
        Quater

    End Enum

    ''' <summary>
    ''' The values run 0 to 6 in declaration order: Free 0, Normal 1, Horizon 2, Vetical 3, Cross 4,
    ''' CrossH 5, CroosV 6. Non is declared equal to Free, so the two names are one value and
    ''' comparisons cannot tell them apart, and Enum.ToString for 0 may return either name.
    ''' </summary>
    Public Enum SnapMode

        Free
        Normal

        Horizon
        Vetical
        Cross
        CrossH
        CroosV
        Non = Free   'スナップなし

    End Enum

    Friend Const DSIZE_COLM As Integer = 6
    Friend Const DSIZE_RCCOLM As Integer = 7
    ''' <summary>
    ''' Device resolution of the drawing surface, read in NewAutoGraphics. Two of the SetScale
    ''' overloads return early while these are zero.
    ''' </summary>
    Friend g_dpix, g_dpiy As Single
    'For Metric System
    Friend Const INCHMETER As Single = 2.54 / 100
    ''' <summary>
    ''' Scale denominator used in the units-per-pixel formula g_scalex = INCHMETER * g_scale / dpi.
    ''' At 96 dpi and the default 100 that is 0.0254 * 100 / 96 ≈ 0.02646 drawing units per pixel,
    ''' so one unit spans about 37.8 pixels. Symbol sizes written as 600 / g_scale shrink as it
    ''' grows.
    ''' </summary>
    Friend g_scale As Single = 100
    ''' <summary>
    ''' Drawing units per screen pixel on each axis. Multiplying a pixel offset by these gives
    ''' drawing units (ScaleValue), and dividing a drawing offset by them gives pixels
    ''' (ClientValue).
    ''' </summary>
    Friend g_scalex, g_scaley As Single
    ''' <summary>
    ''' Visible window in drawing units, with Y growing upward: g_scaletop = g_scalebottom +
    ''' g_scaleheight. ClientValue counts pixel rows down from g_scaletop, so client Y 0 is the top
    ''' edge of the window.
    ''' </summary>
    Friend g_scaletop, g_scaleright, g_scalewidth, g_scaleheight As Single
    ''' <summary>
    ''' Lower-left corner of the window. MoveReDraw and PictureBoxCenterMove clamp both values at
    ''' zero before passing them on.
    ''' </summary>
    Friend g_scaleleft As Single = 0
    Friend g_scalebottom As Single = 0
    ''' <summary>
    ''' Last size and location of the PictureBox, captured by PictuboxSize. The aspect-fitting
    ''' SetScale reads g_picwidth and g_picheight.
    ''' </summary>
    Friend g_picwidth, g_picheight As Integer
    Friend g_picleft, g_pictop As Integer
    ''' <summary>
    ''' Extent pair reported by DataClipBounds. DataInit sets g_minpos to Single.MinValue and
    ''' g_maxpos to Single.MaxValue on both axes.
    ''' </summary>
    Friend g_minpos, g_maxpos As PointF

    Friend g_penno As Integer = 3
    Friend g_blackpen As Pen = Pens.Black
    ''' <summary>
    ''' Red pen used for the current member's box outlines and for the diagonals drawn by
    ''' taoRectLine.
    ''' </summary>
    Friend g_redpen As New Pen(Color.Red, 1)
    Friend g_bluepen As Pen = Pens.Blue
    ''' <summary>
    ''' Red pen whose DashPattern the aspect-fitting SetScale sets to a dash and a gap of 5 *
    ''' g_scalex each.
    ''' </summary>
    Friend g_dashpen As New Pen(Color.Red, 1)
    ''' <summary>
    ''' Outline pen for box members that are not the current member or its partner.
    ''' </summary>
    Friend g_lightgraypen As New Pen(Color.Gray, 1)
    ''' <summary>
    ''' Label font shared by mark numbers, vertex numbers and axis labels. It is created once and
    ''' reused for every label.
    ''' </summary>
    Friend g_font As Font = zenteNix.taostring.MSGothicFont(10, FontStyle.Bold)
    ''' <summary>
    ''' Number of grid steps per module span on X and Y. GridDot, GridRoundX/Y and PosRound divide
    ''' each span by these counts, and PointSearch turns snapping off when either count is zero.
    ''' </summary>
    Friend g_gridnx As Integer = 2
    Friend g_gridny As Integer = 2


#Region "Post Data Set"

    ''' <summary>
    ''' Collects the vertex coordinates of the given member's entries in the current kai into
    ''' g_posxarray and g_posyarray, which PosRound later searches for snap targets. The row is
    ''' g_curkai minus the member's FirstKai. Each row is scanned up to its first empty slot, which
    ''' is X = 0 for points, lines and rectangles and Area = 0 for polygons. Both lists are sorted
    ''' once, after all additions, so PosRound's neighbour lookup sees them in ascending order.
    ''' </summary>
    Friend Sub PosChangePointAdd(ByVal member As TaoMember)

        Dim tool As TaoMemberType = g_MemberProp(member).DrawTool
        Dim fkai As Integer = g_curkai - g_MemberProp(member).FirstKai
        ' The snap lists are indexed by storey number, independent of the member's FirstKai.
        Dim curkaiindex As Integer = g_curkai

        Select Case tool
            Case TaoMemberType.POINT
                Dim member_data(,) As TaoColm = ColmMemberData(member)
                Dim x As Integer
                For x = 0 To member_data.GetLength(1) - 1
                    ' X = 0 is the end-of-data marker in these arrays, so entries after the first
                    ' such slot are ignored.
                    If member_data(fkai, x).Pos.X = 0 Then Exit For
                    PosArrayAdd(member_data(fkai, x).Pos, curkaiindex)
                Next
            Case TaoMemberType.POLY

                Dim member_data(,) As TaoPolyLoad = PolyMemberData(member)
                Dim pos() As PointF
                Dim i As Integer
                Dim x As Integer
                For x = 0 To member_data.GetLength(1) - 1
                    ' Polygons use Area = 0 as their end marker. Each vertex of pos is offered to
                    ' PosArrayAdd, which drops coordinate values that are already present.
                    If member_data(fkai, x).Area = 0 Then Exit For
                    pos = member_data(fkai, x).Pos
                    For i = 0 To pos.Length - 1
                        PosArrayAdd(pos(i), curkaiindex)
                    Next
                Next
            Case TaoMemberType.LINE, TaoMemberType.LINERECT
                Dim member_data(,) As TaoLoadMember = LoadMemberData(member)
                Dim x As Integer
                For x = 0 To member_data.GetLength(1) - 1
                    ' Line and line-rect entries contribute both endpoints.
                    If member_data(fkai, x).Pos1.X = 0 Then Exit For
                    PosArrayAdd(member_data(fkai, x).Pos1, curkaiindex)
                    PosArrayAdd(member_data(fkai, x).Pos2, curkaiindex)
                Next
            Case TaoMemberType.RECT
                Dim member_data(,) As TaoRectMember = RectMemberData(member)
                Dim x As Integer
                For x = 0 To member_data.GetLength(1) - 1
                    ' Rectangles contribute only their two stored corners. The other two corners
                    ' reuse these same X and Y values, so the lists still receive every corner
                    ' coordinate.
                    If member_data(fkai, x).Pos1.X = 0 Then Exit For
                    PosArrayAdd(member_data(fkai, x).Pos1, curkaiindex)
                    PosArrayAdd(member_data(fkai, x).Pos2, curkaiindex)
                Next
        End Select

        ' Sorting comes after all additions, so the per-value Contains checks run on the unsorted
        ' lists and the sort runs once per call.
        g_posxarray(curkaiindex).Sort()
        g_posyarray(curkaiindex).Sort()

    End Sub

    ''' <summary>
    ''' Adds X and Y independently, each only if that exact value is not already in this kai's list,
    ''' so the lists hold distinct coordinate values rather than points. Example: adding (5,3) and
    ''' then (5,7) leaves the X list {5} and the Y list {3,7}.
    ''' </summary>
    Private Sub PosArrayAdd(ByVal pos As PointF, ByVal kai As Integer)


        If Not g_posxarray(kai).Contains(pos.X) Then g_posxarray(kai).Add(pos.X)
        If Not g_posyarray(kai).Contains(pos.Y) Then g_posyarray(kai).Add(pos.Y)

    End Sub

#End Region


#Region "Client Value"

    ''' <summary>
    ''' Millimeter to Pixcel
    ''' </summary>
    Friend Function Milli2Pixcel(ByVal Pos As PointF) As Point

        ' Offsets are measured from the window's left edge and down from its top edge, then
        ' divided by units per pixel. The implicit Single-to-Integer conversion rounds to the
        ' nearest integer, with ties to even. Example: g_scalex 0.02646, g_scaleleft 0 and Pos.X
        ' 10 give 10 / 0.02646 ≈ 377.9, stored as 378.
        Dim x As Integer = (Pos.X - g_scaleleft) / g_scalex
        Dim y As Integer = (g_scaletop - Pos.Y) / g_scaley
        Milli2Pixcel = New Point(x, y)

    End Function
    ''' <summary>
    ''' Millimeter to Pixcel
    ''' </summary>
    Friend Function Milli2Pixcel(ByVal x As Single, ByVal y As Single) As Point

        ' Packs x and y into a PointF and applies the same mapping.
        Milli2Pixcel = Milli2Pixcel(New PointF(x, y))

    End Function
    ''' <summary>
    ''' Millimeter to Pixcel
    ''' </summary>
    Friend Function Milli2Pixcel(ByVal fsize As SizeF) As Size

        ' A size has no origin, so only the division by units per pixel applies. The height stays
        ' positive because no Y flip is involved.
        Milli2Pixcel = New Size(fsize.Width / g_scalex, fsize.Height / g_scaley)

    End Function

    ''' <summary>
    ''' Same mapping as Milli2Pixcel(PointF), with no rounding step before the Integer conversion.
    ''' GridDot, OffSetLine and MarkSearchPoly use this overload.
    ''' </summary>
    Friend Function ClientValue(ByVal x As Single, ByVal y As Single) As Point

        Dim cx, cy As Integer

        cx = (x - g_scaleleft) / g_scalex
        cy = (g_scaletop - y) / g_scaley

        ClientValue = New Point(cx, cy)

    End Function

    ''' <summary>
    ''' Passes each pixel value through To45Adust with digits before the Integer conversion, so the
    ''' final pixel depends on both steps. Most drawing routines call this overload with the default
    ''' of 3.
    ''' </summary>
    Friend Function ClientValue(ByVal Pos As PointF, Optional ByVal digits As Integer = 3) As Point

        Dim cx, cy As Integer

        cx = zenteNix.taovalue.To45Adust((Pos.X - g_scaleleft) / g_scalex, digits)
        cy = zenteNix.taovalue.To45Adust((g_scaletop - Pos.Y) / g_scaley, digits)

        Dim cpos As New Point(cx, cy)
        Return cpos

    End Function

    ''' <summary>
    ''' Maps the array point by point with the same digits. An empty input gives an empty result,
    ''' because leng is -1 and crds(-1) declares a zero-length array.
    ''' </summary>
    Friend Function ClientValue(ByVal Pos() As PointF, Optional ByVal digits As Integer = 3) As Point()

        Dim leng As Integer = Pos.Length - 1
        Dim crds(leng) As Point
        Dim x As Integer

        For x = 0 To leng

            crds(x) = ClientValue(Pos(x), digits)

        Next

        ClientValue = crds

    End Function

    ''' <summary>
    ''' x and y are parallel ArrayLists, combined into points by ArrayList2PointF before conversion.
    ''' </summary>
    Friend Function ClientValue(ByVal x As ArrayList, ByVal y As ArrayList, Optional ByVal digits As Integer = 3) As Point()

        Dim Pos() As PointF = zenteNix.taovalue.ArrayList2PointF(x, y)
        ClientValue = ClientValue(Pos, digits)

    End Function

    ''' <summary>
    ''' Returns the two endpoints as pixels, with element 0 from Pos1 and element 1 from Pos2.
    ''' ArrowLineMember relies on this order to put the arrowhead at Pos2.
    ''' </summary>
    Friend Function Client2Point(ByVal member As TaoLoadMember) As Point()

        Dim Pos(1) As Point

        Pos(0) = ClientValue(member.Pos1)
        Pos(1) = ClientValue(member.Pos2)

        Return Pos

    End Function

    ''' <summary>
    ''' The rectangle's X,Y are mapped as a point, so callers must pass the top-left corner in
    ''' drawing units (the larger Y), as RectMemberRect does. Width and height are scaled without
    ''' any flip.
    ''' </summary>
    Friend Function ClientValue(ByVal rectf As RectangleF, Optional ByVal digits As Integer = 3) As Rectangle


        Dim Pos As New PointF(rectf.X, rectf.Y)
        Dim Pos1 As Point = ClientValue(Pos, digits)
        Dim w As Integer = zenteNix.taovalue.To45Adust(rectf.Width / g_scalex, digits)
        Dim h As Integer = zenteNix.taovalue.To45Adust(rectf.Height / g_scaley, digits)

        Dim rect As New Rectangle(Pos1.X, Pos1.Y, w, h)
        Return rect

    End Function

    ''' <summary>
    ''' Inverse of ClientValue: X = pixel * g_scalex + g_scaleleft and Y = g_scaletop - pixel *
    ''' g_scaley. Example: pixel (378, 0) with g_scalex 0.02646, left 0 and top 50 gives about
    ''' (10.0, 50).
    ''' </summary>
    Friend Function Pixcel2MM(ByVal Pos As Point, Optional ByVal digits As Integer = 3) As PointF

        Dim fx As Single = zenteNix.taovalue.To45Adust(Pos.X * g_scalex + g_scaleleft, digits)
        Dim fy As Single = zenteNix.taovalue.To45Adust(g_scaletop - Pos.Y * g_scaley, digits)
        Pixcel2MM = New PointF(fx, fy)

    End Function

    ''' <summary>
    ''' Same inverse mapping as Pixcel2MM, but with 4 digits by default. PointSearch and PosRound
    ''' use it on pointer positions, and the zoom overload of SetScale uses it to find the drawing
    ''' point under the pointer.
    ''' </summary>
    Friend Function ScaleValue(ByVal Pos As Point, Optional ByVal digits As Integer = 4) As PointF

        Dim fx As Single = zenteNix.taovalue.To45Adust(Pos.X * g_scalex + g_scaleleft, digits)
        Dim fy As Single = zenteNix.taovalue.To45Adust(g_scaletop - Pos.Y * g_scaley, digits)
        Dim spos As New PointF(fx, fy)
        Return spos

    End Function

    ''' <summary>
    ''' The pixel rectangle's top-left maps to the drawing-space top edge, so the result's Y is that
    ''' top minus the height, which makes Y the bottom edge. Example: top-left pixel (0,0),
    ''' g_scaletop 50 and a pixel height of 378 at 0.02646 give h ≈ 10 and Y ≈ 40.
    ''' </summary>
    Friend Function ScaleValue(ByVal rect As Rectangle, Optional ByVal digits As Integer = 3) As RectangleF

        Dim pos As New Point(rect.X, rect.Y)
        Dim pos1 As PointF = ScaleValue(pos, digits)
        Dim w As Single = zenteNix.taovalue.To45Adust(rect.Width * g_scalex, digits)
        Dim h As Single = zenteNix.taovalue.To45Adust(rect.Height * g_scaley, digits)

        Dim rectf As New RectangleF(pos1.X, pos1.Y - h, w, h)

        Return rectf

    End Function

#End Region

#Region "Graphics"

    ''' <summary>
    ''' Replaces grfx with a new surface for drawcanvas, using Taomainin.PicDraw when no box is
    ''' passed. The old surface is cleared to the back color before it is disposed, and
    ''' NewAutoGraphics also resets dpi and units per pixel. Exceptions are caught and ignored.
    ''' </summary>
    Friend Sub GraphicsStart(ByVal drawcanvas As PictureBox)
        Try
            If drawcanvas Is Nothing Then drawcanvas = Taomainin.PicDraw

            If grfx IsNot Nothing Then grfx.Clear(drawcanvas.BackColor)
            If grfx IsNot Nothing Then grfx.Dispose()

            grfx = NewAutoGraphics(drawcanvas)

        Catch ex As Exception

        End Try

    End Sub

    ''' <summary>
    ''' Full repaint onto the current grfx: the axis band first, then the members, then the grid
    ''' dots over them. Nothing is drawn until g_appdata exists. markdraw is handed on to ReDraw to
    ''' turn index marks on or off.
    ''' </summary>
    Friend Sub FusezeDraw(Optional ByVal markdraw As Boolean = True)

        If g_appdata Is Nothing Then Exit Sub

        ScaleDraw(drawcanvas, g_font)
        ReDraw(grfx, g_curkai, markdraw)
        GridDot()

    End Sub

#End Region

#Region "Member Draw"


    ''' <summary>
    ''' Draws one kai's view in a fixed layer order: filled area members, the layer chosen by
    ''' g_curmember, overlap shading, column symbols including those of the kai below, outer walls,
    ''' TUKA, roof hatching, beam and line members, and finally index marks on top. Kinds already
    ''' drawn in the Select are skipped afterwards by the g_curmember checks, so they are not
    ''' painted twice.
    ''' </summary>
    Friend Sub ReDraw(ByVal grfx As Graphics, ByVal kai As Integer, Optional ByVal markdraw As Boolean = True)

        If g_appdata Is Nothing Then Exit Sub

        AreaMemberDraw(grfx, kai)

        Select Case g_curmember

            Case TaoMember.YUKA, TaoMember.BALC, TaoMember.YANE, TaoMember.YUKA3, TaoMember.BALC3, TaoMember.YANE3

                ' For paired kinds, PareMember gives the partner, and the swap leaves the smaller
                ' enum value in mem. mem's data is then drawn as filled boxes and pmember's data
                ' as filled polygons.
                Dim mem = g_curmember
                Dim pmember = PareMember(mem)
                If mem > pmember Then SwapTaoMember(mem, pmember)
                BoxMemberFillDraw(grfx, kai, mem)
                PolyMemberFillDraw(kai, pmember)

            ' These kinds get outlines only, with no fill.
            Case TaoMember.EV, TaoMember.ZONING

                BoxMemberLineDraw(grfx, kai, g_curmember)

            ' The polygon partner is outlined before the rectangles of the smaller member, so the
            ' rectangle outlines end up on top.
            Case TaoMember.EYUKA, TaoMember.GOUSEI, TaoMember.KAIDAN, TaoMember.EYUKA3, TaoMember.GOUSEI3, TaoMember.KAIDAN3

                Dim mem = g_curmember
                Dim pmember = PareMember(mem)
                If mem > pmember Then SwapTaoMember(mem, pmember)
                PolyMemberLineDraw(grfx, kai, pmember)
                RectMemberLineDraw(grfx, kai, mem)

            Case TaoMember.EWALL

                EwallMemberDraw(grfx, kai)

            ' KABE, INWALL and MOYA are drawn after the Select by LineMemberDraw, and PEWALL by
            ' Line2MemberDraw. This case adds nothing of its own.
            Case TaoMember.KABE, TaoMember.INWALL, TaoMember.PEWALL, TaoMember.MUNE, TaoMember.MOYA

            Case TaoMember.HASIRA, TaoMember.RCHASIRA

                ColmMemberDraw(grfx, kai, g_curmember)

            Case TaoMember.TUKA

                ' TUKA columns are drawn here only when kai is above 1.
                If kai > 1 Then ColmMemberDraw(grfx, kai, g_curmember)

            Case TaoMember.YANEMEN

                ' Above kai 1, the EYANE and EYANE3 outlines are shown as a reference. Their marks
                ' use row kai - 2 directly rather than kai minus FirstKai, and they appear only
                ' while MemberKaiMaxIndex reports 0 for YANEMEN on this kai.
                If kai > 1 Then
                    PolyMemberLineDraw(grfx, kai, TaoMember.EYANE3)
                    RectMemberLineDraw(grfx, kai, TaoMember.EYANE)

                    If markdraw AndAlso MemberKaiMaxIndex(TaoMember.YANEMEN, kai) = 0 Then
                        RectMemberMark(TaoMember.EYANE, kai - 2)
                        PolyMemberMark(TaoMember.EYANE3, kai - 2)
                    End If

                    PolyMemberLineDraw(grfx, kai, TaoMember.YANEMEN)

                End If

        End Select

        ' Overlap shading is drawn after the member fills, so the shared areas stay visible over
        ' them.
        LapDraw() '重なりマーク

        ' For kai - 1, ColmMemberDraw draws gray circles shifted by each column's C and D offsets
        ' whenever kai is g_curkai. The current kai's columns follow as red squares unless the
        ' HASIRA case has already drawn them.
        ColmMemberDraw(grfx, kai - 1, TaoMember.HASIRA)
        If g_curmember <> TaoMember.HASIRA Then ColmMemberDraw(grfx, kai, TaoMember.HASIRA)
        If g_curmember <> TaoMember.EWALL Then EwallMemberDraw(grfx, kai)

        If g_curmember <> TaoMember.TUKA Then ColmMemberDraw(grfx, kai, TaoMember.TUKA)

        ' Roof-face hatching is drawn only above kai 1 and only when YANEMEN or TUMAKABE is
        ' current. YanemenDraw reads g_curkai, not the kai argument.
        If kai > 1 AndAlso (g_curmember = TaoMember.YANEMEN _
            OrElse g_curmember = TaoMember.TUMAKABE) Then YanemenDraw()

        'Line Draw
        Line2MemberDraw(grfx)
        LineMemberDraw(grfx)

        ' Marks are drawn last so their blue squares and numbers are not covered by later drawing.
        If markdraw Then CurrentMemberMarkDraw()

    End Sub

    Private Sub LapDraw()
        LapDraw(g_curmember)
    End Sub

    ''' <summary>
    ''' Resolves mem and its partner so that member holds the smaller enum value. It then shades
    ''' overlaps among member's rectangles, among the partner's polygons, and between the two sets.
    ''' Polygon shading runs only when the partner differs from member. YANEMEN additionally shades
    ''' EYANE overlaps. The row comes from g_curkai, and the routine exits when that member starts
    ''' above the current kai.
    ''' </summary>
    Private Sub LapDraw(ByVal mem As TaoMember)

        Dim member As TaoMember = mem
        Dim pmem As TaoMember = PareMember(member)
        If member > pmem Then SwapTaoMember(member, pmem)

        Dim index As Integer = g_curkai - g_MemberProp(member).FirstKai
        If index < 0 Then Exit Sub

        Dim rmember(,) As TaoRectMember = RectMemberData(member)
        If rmember IsNot Nothing Then LapDraw(rmember, index)

        If pmem > member Then
            Dim pmember(,) As TaoPolyLoad = PolyMemberData(pmem)
            If pmember IsNot Nothing Then
                LapDraw(pmember, index)
                If rmember IsNot Nothing Then
                    LapDraw(rmember, pmember, index)
                End If
            End If
        End If

        If mem = TaoMember.YANEMEN Then LapDraw(TaoMember.EYANE)

    End Sub

    ''' <summary>
    ''' Compares each used rectangle with every later one in the same row, so each pair is tested
    ''' once. Their Region intersection is filled with gbrs_lap, and an empty intersection fills
    ''' nothing. The first empty slot seen by the outer loop ends the whole routine.
    ''' </summary>
    Private Sub LapDraw(ByVal member(,) As TaoRectMember, ByVal kaiindex As Integer)

        'Rect - Rect
        Dim rec1, rec2 As TaoRectMember
        Dim rect1, rect2 As Rectangle
        Dim reg As Region


        For i As Integer = 0 To member.GetLength(1) - 2

            rec1 = member(kaiindex, i)
            If rec1.Pos1.X = 0 Then Exit Sub
            rect1 = RectMemberRect(rec1)

            For j As Integer = i + 1 To member.GetLength(1) - 1
                rec2 = member(kaiindex, j)
                If rec2.Pos1.X = 0 Then Exit For
                rect2 = RectMemberRect(rec2)

                ' A new Region is built and disposed for each pair, so no region object outlives
                ' one iteration.
                reg = New Region(rect1)
                reg.Intersect(rect2)
                grfx.FillRegion(gbrs_lap, reg)
                reg.Dispose()

            Next
        Next


    End Sub

    ''' <summary>
    ''' Bounding boxes from PolyMinMax are tested with RectLap first, so PolygonIntersect runs only
    ''' for pairs whose extents overlap. The intersection pieces come back in aresult and are filled
    ''' with gbrs_lap when the returned count is positive.
    ''' </summary>
    Private Sub LapDraw(ByVal member(,) As TaoPolyLoad, ByVal kaiindex As Integer)

        'Poly - Poly
        Dim pos1(), pos2() As PointF
        Dim aresult As New ArrayList
        Dim min1, max1, min2, max2 As PointF


        For i As Integer = 0 To member.GetLength(1) - 2
            If member(kaiindex, i).Area = 0 Then Exit Sub
            pos1 = member(kaiindex, i).pos
            zenteNix.taogrfx.PolyMinMax(pos1, min1.X, min1.Y, max1.X, max1.Y)

            For j As Integer = i + 1 To member.GetLength(1) - 1
                If member(kaiindex, j).Area = 0 Then Exit For
                pos2 = member(kaiindex, j).pos
                zenteNix.taogrfx.PolyMinMax(pos2, min2.X, min2.Y, max2.X, max2.Y)

                If zenteNix.taogrfx.RectLap(min1, max1, min2, max2) Then
                    If taopolygon.PolygonIntersect(pos1, pos2, aresult) > 0 Then _
                        ArrayPolygonFillDraw(aresult, gbrs_lap)
                End If

            Next
        Next

    End Sub

    ''' <summary>
    ''' Tests each used polygon against each used rectangle of the same row. The rectangle's stored
    ''' corners serve directly as its extent for RectLap, and Point2Poly turns the rectangle into a
    ''' polygon for PolygonIntersect. The first empty polygon slot ends the routine, while the first
    ''' empty rectangle slot ends only the inner loop.
    ''' </summary>
    Private Sub LapDraw(ByVal lmember(,) As TaoRectMember, ByVal pmember(,) As TaoPolyLoad, ByVal kaiindex As Integer)

        'poly - rect
        Dim pos1(), pos2() As PointF
        Dim min2, max2 As PointF
        Dim aresult As New ArrayList

        For i As Integer = 0 To pmember.GetLength(1) - 1
            If pmember(kaiindex, i).Area = 0 Then Exit Sub
            pos2 = pmember(kaiindex, i).pos
            zenteNix.taogrfx.PolyMinMax(pos2, min2.X, min2.Y, max2.X, max2.Y)

            For j As Integer = 0 To lmember.GetLength(1) - 1
                If lmember(kaiindex, j).Pos1.X = 0 Then Exit For
                If zenteNix.taogrfx.RectLap(min2, max2, lmember(kaiindex, j).Pos1, lmember(kaiindex, j).Pos2) Then
                    pos1 = zenteNix.taogrfx.Point2Poly(lmember(kaiindex, j).Pos1, lmember(kaiindex, j).Pos2)
                    If taopolygon.PolygonIntersect(pos1, pos2, aresult) > 0 Then _
                    ArrayPolygonFillDraw(aresult, gbrs_lap)
                End If
            Next
        Next


    End Sub

    ''' <summary>
    ''' arr holds one ArrayList of PointF per ring, and each ring is converted to pixels and
    ''' outlined separately. ToArray(GetType(PointF)) throws InvalidCastException if a ring holds
    ''' anything other than PointF.
    ''' </summary>
    Friend Sub ArrayPolygonLineDraw(ByVal arr As ArrayList, ByVal pn As Pen)

        'ArrayList内のレイヤーを描く
        Dim po() As PointF
        Dim crds() As Point
        Dim al As ArrayList
        Dim x As Integer = 0
        For x = 0 To arr.Count - 1

            al = arr.Item(x)
            po = al.ToArray(GetType(PointF))
            crds = ClientValue(po)
            grfx.DrawPolygon(pn, crds)

        Next

    End Sub

    ''' <summary>
    ''' Same ring layout as ArrayPolygonLineDraw. Each ring is filled on its own, so overlapping
    ''' rings are painted twice with the brush rather than merged.
    ''' </summary>
    Friend Sub ArrayPolygonFillDraw(ByVal arr As ArrayList, ByVal brs As Brush)

        'ArrayList内のレイヤーを描く
        Dim po() As PointF
        Dim crds() As Point
        Dim al As ArrayList

        For i As Integer = 0 To arr.Count - 1

            al = arr.Item(i)
            po = al.ToArray(GetType(PointF))
            crds = ClientValue(po)
            grfx.FillPolygon(brs, crds)

        Next

    End Sub

    ''' <summary>
    ''' Chooses the mark style from g_curmember's draw tool. For line and rectangle kinds, the
    ''' smaller member of the pair gets its own marks and the partner's polygons get centroid marks
    ''' as well. Point and polygon kinds mark g_curmember directly. The row is computed from
    ''' g_curmember's FirstKai and reused for the partner.
    ''' </summary>
    Private Sub CurrentMemberMarkDraw()

        Dim kaiindex As Integer = g_curkai - g_MemberProp(g_curmember).FirstKai
        If kaiindex < 0 Then Exit Sub

        Dim member As TaoMember = g_curmember
        Dim pmember As TaoMember = PareMember(member)
        If member > pmember Then SwapTaoMember(member, pmember)

        Select Case g_MemberProp(g_curmember).DrawTool
            Case TaoMemberType.LINE, TaoMemberType.LINERECT

                LoadMemberMark(member, kaiindex)
                If member <> pmember Then PolyMemberMark(pmember, kaiindex)

            Case TaoMemberType.RECT

                RectMemberMark(member, kaiindex)
                If member <> pmember Then PolyMemberMark(pmember, kaiindex)

            Case TaoMemberType.POINT

                ColmMemberMark(g_curmember, kaiindex)

            Case TaoMemberType.POLY

                PolyMemberMark(g_curmember, kaiindex)

        End Select

    End Sub

    ''' <summary>
    ''' For each used rectangle, draws the Pos1-Pos2 diagonal in red and a numbered mark from
    ''' SearchMarkDraw, numbering from 1 in slot order. The first empty slot ends the routine.
    ''' </summary>
    Private Sub RectMemberMark(ByVal member As TaoMember, ByVal kaiindex As Integer)

        Dim rmember(,) As TaoRectMember = RectMemberData(member)
        If rmember Is Nothing Then Exit Sub

        For x As Integer = 0 To rmember.GetLength(1) - 1

            If rmember(kaiindex, x).Pos1.X = 0 Then Exit Sub

            taoRectLine(rmember(kaiindex, x).Pos1, rmember(kaiindex, x).Pos2)
            SearchMarkDraw(grfx, rmember(kaiindex, x).Pos1, rmember(kaiindex, x).Pos2, x + 1)

        Next


    End Sub

    ''' <summary>
    ''' Outlines each used polygon with a red pen and labels its centroid (Gx, Gy) with its 1-based
    ''' slot number plus an asterisk. The asterisk distinguishes these labels from the plain numbers
    ''' given to rectangle and line marks.
    ''' </summary>
    Private Sub PolyMemberMark(ByVal member As TaoMember, ByVal kaiindex As Integer)

        Dim pmember(,) As TaoPolyLoad = PolyMemberData(member)
        Dim po As PointF
        Dim pen As Pen = New Pen(Color.Red, 1)

        Using pen

            For z As Integer = 0 To pmember.GetLength(1) - 1

                If pmember(kaiindex, z).Area = 0 Then Exit For
                PolyMemberLineDraw(grfx, pmember(kaiindex, z), pen, 0)
                po.X = pmember(kaiindex, z).Gx
                po.Y = pmember(kaiindex, z).Gy
                SearchMarkDraw(grfx, po, po, z + 1, "*")

            Next

        End Using

    End Sub


    ''' <summary>
    ''' Uses a red pen when member is g_curmember and gray when a partner is being marked. HARI and
    ''' RCHARI entries are not redrawn as single lines, because Line2MemberDraw already shows them
    ''' as parallel pairs. Every used entry still gets its numbered mark.
    ''' </summary>
    Private Sub LoadMemberMark(ByVal member As TaoMember, ByVal kaiindex As Integer)

        Dim lmember(,) As TaoLoadMember = LoadMemberData(member)
        If lmember Is Nothing Then Exit Sub

        Dim pen As Pen
        If member = g_curmember Then
            pen = New Pen(Color.Red, 1)
        Else
            pen = New Pen(Color.Gray, 1)
        End If

        Using pen

            For x As Integer = 0 To lmember.GetLength(1) - 1

                If lmember(kaiindex, x).Pos1.X = 0 Then Exit For
                If member <> TaoMember.HARI AndAlso member <> TaoMember.RCHARI Then
                    LineMemberDraw(lmember(kaiindex, x), pen)
                End If
                SearchMarkDraw(grfx, lmember(kaiindex, x).Pos1, lmember(kaiindex, x).Pos2, x + 1)

            Next

        End Using

    End Sub


    ''' <summary>
    ''' Writes each used column's 1-based slot number below and to the right of its pixel position
    ''' (offset 4, 3). Columns get no square mark.
    ''' </summary>
    Private Sub ColmMemberMark(ByVal member As TaoMember, ByVal kaiindex As Integer)

        Dim colm(,) As TaoColm = ColmMemberData(member)
        Dim crds As Point

        For x As Integer = 0 To colm.GetLength(1) - 1

            If colm(kaiindex, x).Pos.X = 0 Then Exit Sub
            crds = ClientValue(colm(kaiindex, x).Pos)
            grfx.DrawString(x + 1, g_font, Brushes.Black, crds.X + 4, crds.Y + 3)

        Next

    End Sub

    ''' <summary>
    ''' Writes s at a drawing-space position, using the same 4, 3 pixel offset as column numbers.
    ''' </summary>
    Public Sub DrawText(ByVal pos As PointF, ByVal s As String)

        Dim crds As Point
        crds = ClientValue(pos)
        grfx.DrawString(s, g_font, Brushes.Black, crds.X + 4, crds.Y + 3)

    End Sub

#End Region

#Region "Member Draw Tool"

#Region "Plate Box Member"

    ''' <summary>
    ''' 板Member
    ''' </summary>
    Friend Sub BoxMemberFillDraw(ByVal grfx As Graphics, ByVal kaino As Integer, ByVal mem As TaoMember)

        ' The row is kaino minus the member's FirstKai. Members that start above kaino are
        ' skipped.
        Dim kaiindex As Integer = kaino - g_MemberProp(mem).FirstKai
        If kaiindex < 0 Then Exit Sub
        If kaino = 2 AndAlso mem = TaoMember.YUKA Then kaiindex = kaiindex

        Dim brushno As Integer = g_MemberProp(mem).BrushNo
        Dim brs As Brush = MemberBrs(brushno)
        Dim lpn As Pen

        ' The outline is red when mem is g_curmember, or when mem equals g_curmember minus _PLUS3;
        ' otherwise it is light gray.
        If mem = g_curmember OrElse g_curmember - _PLUS3 = mem Then
            lpn = g_redpen
        Else
            lpn = g_lightgraypen
        End If


        ' Fill and outline go through BoxMemberDraw, and the diagonal mark is requested only when
        ' mem itself is current. Missing or empty data arrays end the call.
        Select Case g_MemberProp(mem).DrawTool
            Case TaoMemberType.LINERECT
                Dim member(,) As TaoLoadMember = LoadMemberData(mem)
                If member Is Nothing OrElse member.Length = 0 Then Exit Sub
                BoxMemberDraw(grfx, member, kaiindex, brs, lpn, mem = g_curmember, mem)
            Case TaoMemberType.RECT
                Dim rectmember(,) As TaoRectMember = RectMemberData(mem)
                If rectmember Is Nothing OrElse rectmember.Length = 0 Then Exit Sub
                BoxMemberDraw(grfx, rectmember, kaiindex, brs, lpn, mem = g_curmember, mem)
        End Select

    End Sub

    ''' <summary>
    ''' Draws on the module's grfx with marks off. It picks rectangle data when mem's enum value is
    ''' below YUKA and line-rect data otherwise, instead of checking DrawTool.
    ''' </summary>
    Friend Sub BoxMemberFillDraw(ByVal kaino As Integer, ByVal mem As TaoMember)

        Dim kaiindex As Integer = kaino - g_MemberProp(mem).FirstKai
        If kaiindex < 0 Then Exit Sub

        Dim brushno As Integer = g_MemberProp(mem).BrushNo
        Dim brs As Brush = MemberBrs(brushno)
        Dim lpn As Pen

        If mem = g_curmember OrElse g_curmember - _PLUS3 = mem Then
            lpn = g_redpen
        Else
            lpn = g_lightgraypen
        End If

        If mem < TaoMember.YUKA Then
            'RECT Member
            Dim rmember(,) As TaoRectMember = RectMemberData(mem)
            If rmember Is Nothing OrElse rmember.Length = 0 Then Exit Sub
            BoxMemberDraw(grfx, rmember, kaiindex, brs, lpn, False, mem)
        Else
            'Line RECT Member
            Dim lmember(,) As TaoLoadMember = LoadMemberData(mem)
            If lmember Is Nothing OrElse lmember.Length = 0 Then Exit Sub
            BoxMemberDraw(grfx, lmember, kaiindex, brs, lpn, False, mem)
        End If

    End Sub

    ''' <summary>
    ''' Fills each used polygon of the row with the member's brush. pared is True when PareMember
    ''' returns mem itself; such members get a red outline and centroid marks, and the others a gray
    ''' outline without marks. Drawing goes to the module's grfx.
    ''' </summary>
    Friend Sub PolyMemberFillDraw(ByVal kai As Integer, ByVal mem As TaoMember)


        Dim firstkai As Integer = g_MemberProp(mem).FirstKai
        Dim kaiindex As Integer = kai - firstkai
        If kaiindex < 0 Then Exit Sub

        Dim member(,) As TaoPolyLoad = PolyMemberData(mem)
        If member Is Nothing Then Exit Sub
        If member.Length = 0 Then Exit Sub

        Dim lpn As Pen
        Dim pared As Boolean = (mem = PareMember(mem))
        If pared Then
            lpn = New Pen(Color.Red, 1)
        Else
            lpn = New Pen(Color.Gray, 1)
        End If

        If kai = 4 AndAlso mem = TaoMember.EYANE3 Then kaiindex = kaiindex

        Dim brushno As Integer = g_MemberProp(mem).BrushNo
        Dim brs As Brush = MemberBrs(brushno)
        Using lpn
            PolyMemberDraw(grfx, member, kaiindex, brs, lpn, pared, mem)
        End Using

    End Sub

    ''' <summary>
    ''' Outlines each used rectangle of the row, with a 2-pixel red pen for g_curmember and a
    ''' 1-pixel gray pen otherwise. It returns early when the row's first slot is empty or kai is
    ''' not below the array's first dimension.
    ''' </summary>
    Private Sub BoxMemberLineDraw(ByVal grfx As Graphics, ByVal kai As Integer, ByVal mem As TaoMember)

        Dim kaiindex As Integer = kai - g_MemberProp(mem).FirstKai
        If kaiindex < 0 Then Exit Sub

        Dim member(,) As TaoRectMember = RectMemberData(mem)
        If member Is Nothing OrElse member.Length = 0 OrElse
            member(kaiindex, 0).Pos1.X = 0 Then Exit Sub

        If kai >= member.GetLength(0) Then Exit Sub

        Dim pen As Pen
        If mem = g_curmember Then
            pen = New Pen(Color.Red, 2)
        Else
            pen = New Pen(Color.Gray, 1)
        End If

        Dim x As Integer

        Using pen

            For x = 0 To member.GetLength(1) - 1

                If member(kaiindex, x).Pos1.X = 0 Then Exit For
                BoxMemberLineDraw(grfx, member(kaiindex, x), pen)

            Next

        End Using

    End Sub

    ''' <summary>
    ''' Outlines the row's polygons without fill, since the brush is Nothing. Centroid marks appear
    ''' when mem is g_curmember or g_curmember + _PLUS3.
    ''' </summary>
    Private Sub PolyMemberLineDraw(ByVal grfx As Graphics, ByVal kai As Integer, ByVal mem As TaoMember)

        Dim kaiindex As Integer = kai - g_MemberProp(mem).FirstKai
        If kaiindex < 0 Then Exit Sub

        Dim member(,) As TaoPolyLoad = PolyMemberData(mem)
        If member Is Nothing OrElse member.Length = 0 OrElse
            member(kaiindex, 0).Area = 0 Then Exit Sub

        If kai > member.GetLength(0) Then Exit Sub

        Dim lpn As Pen
        If mem = g_curmember Then
            lpn = New Pen(Color.Red, 1)
        Else
            lpn = New Pen(Color.Gray, 1)
        End If

        Using lpn
            PolyMemberDraw(grfx, member, kaiindex, Nothing, lpn, mem = g_curmember OrElse mem = g_curmember + _PLUS3, mem)
        End Using

    End Sub

    ''' <summary>
    ''' The pen choice matches BoxMemberLineDraw. Walking the row and drawing are left to the
    ''' overloads below, which place each rectangle through RectMemberRect.
    ''' </summary>
    Private Sub RectMemberLineDraw(ByVal grfx As Graphics, ByVal kai As Integer, ByVal mem As TaoMember)

        Dim kaiindex As Integer = kai - g_MemberProp(mem).FirstKai
        If kaiindex < 0 Then Exit Sub

        Dim member(,) As TaoRectMember = RectMemberData(mem)
        If member Is Nothing OrElse member.Length = 0 Then Exit Sub

        Dim pn As Pen
        If mem = g_curmember Then
            pn = New Pen(Color.Red, 2)
        Else
            pn = New Pen(Color.Gray, 1)
        End If

        Using pn
            RectMemberLineDraw(grfx, kaiindex, member, pn)
        End Using

    End Sub

    ''' <summary>
    ''' Stops at the first rectangle whose Pos1.X is 0.
    ''' </summary>
    Friend Sub RectMemberLineDraw(ByVal grfx As Graphics, ByVal kaiindex As Integer, ByVal member(,) As TaoRectMember, ByVal pn As Pen)

        For x As Integer = 0 To member.GetLength(1) - 1

            If member(kaiindex, x).Pos1.X = 0 Then Exit Sub
            RectMemberLineDraw(grfx, member(kaiindex, x), pn)

        Next

    End Sub

    Friend Sub RectMemberLineDraw(ByVal grfx As Graphics, ByVal member As TaoRectMember, ByVal pn As Pen)

        Dim rect As Rectangle = RectMemberRect(member)
        grfx.DrawRectangle(pn, rect)

    End Sub

    ''' <summary>
    ''' Builds a drawing-space rectangle anchored at (Pos1.X, Pos2.Y) with size Pos2 - Pos1. Pos1
    ''' must therefore be the lower-left and Pos2 the upper-right corner for ClientValue to get the
    ''' top-left corner and positive sizes. Example: Pos1 (1,1) and Pos2 (3,2) give X 1, Y 2, width
    ''' 2, height 1.
    ''' </summary>
    Friend Function RectMemberRect(ByVal member As TaoRectMember) As Rectangle

        Dim w As Single = member.Pos2.X - member.Pos1.X
        Dim h As Single = member.Pos2.Y - member.Pos1.Y
        Dim rectf As New RectangleF
        With rectf
            .Width = w
            .Height = h
            .X = member.Pos1.X
            .Y = member.Pos2.Y
        End With

        Dim rect As Rectangle = ClientValue(rectf)
        Return rect

    End Function

    ''' <summary>
    ''' Draws a marker beside a pixel segment. ParaLine places parallels at offsets 5 and 10, and
    ''' the near one is always drawn. sujikai 1 joins both ends of the near line to spos2, 2 joins
    ''' them to spos1, and 3 draws both. 0 draws nothing at all, and any other value draws only the
    ''' near line.
    ''' </summary>
    Private Sub SujikaiDraw(ByVal po() As Point, ByVal sujikai As Integer)

        If sujikai = 0 Then Exit Sub

        Dim fpos1, fpos2 As Point
        zenteNix.taogrfx.ParaLine(po(0), po(1), 5, fpos1, fpos2)
        Dim spos1, spos2 As Point
        zenteNix.taogrfx.ParaLine(po(0), po(1), 10, spos1, spos2)
        Dim lpn As Pen = Pens.Black

        grfx.DrawLine(lpn, fpos1, fpos2)
        Select Case sujikai
            Case 1
                grfx.DrawLine(lpn, fpos1, spos2)
                grfx.DrawLine(lpn, fpos2, spos2)
            Case 2
                grfx.DrawLine(lpn, fpos1, spos1)
                grfx.DrawLine(lpn, spos1, fpos2)
            Case 3
                grfx.DrawLine(lpn, fpos1, spos2)
                grfx.DrawLine(lpn, fpos2, spos2)
                grfx.DrawLine(lpn, fpos1, spos1)
                grfx.DrawLine(lpn, spos1, fpos2)
        End Select

    End Sub

    ''' <summary>
    ''' Scans the outline's consecutive vertex pairs in order and returns the Houkou value of the
    ''' first edge that LineOverLapTrue reports as overlapping p1-p2. It returns 0 when no edge
    ''' overlaps.
    ''' </summary>
    Public Function LineNews(ByVal p1 As PointF, ByVal p2 As PointF, ByVal outpoly() As PointF) As Integer

        Dim hk As Integer = 0
        Dim pos As Integer = Houkou(p1, p2)
        Dim x As Integer

        For x = 0 To outpoly.Length - 2
            If zenteNix.taogrfx.LineOverLapTrue(outpoly(x), outpoly(x + 1), p1, p2) Then
                hk = Houkou(outpoly(x), outpoly(x + 1))
                Exit For
            End If
        Next

        Return hk

    End Function


#End Region

#Region "Colm"

    ''' <summary>
    ''' Draws column symbols for one kai. TUKA is drawn as circles. Other columns are squares on
    ''' g_curkai and circles on any other kai, shifted by each column's C and D offsets. The pen is
    ''' gray below g_curkai and red otherwise. The routine exits when the row is out of range or its
    ''' first slot is empty.
    ''' </summary>
    Private Sub ColmMemberDraw(ByVal grfx As Graphics, ByVal kai As Integer, ByVal mem As TaoMember)

        Dim firstkai As Integer = g_MemberProp(mem).FirstKai
        Dim kaiindex As Integer = kai - firstkai
        If kaiindex < 0 Then Exit Sub
        ' TUKA symbols appear only on g_curkai.
        If mem = TaoMember.TUKA AndAlso kai <> g_curkai Then Exit Sub

        Dim member(,) As TaoColm = ColmMemberData(mem)
        If member.Length = 0 OrElse member(kaiindex, 0).Pos.X = 0 Then Exit Sub

        If kai > member.GetLength(0) Then Exit Sub

        Dim lpn As Pen
        Dim x As Integer
        Dim pos As Point
        ' Base half-size in pixels: 600 / g_scale, which is 6 at scale 100. TUKA uses sr - 2 (4),
        ' current-kai squares sr - 3 (3, a 6-pixel square), and other-kai circles sr + 2 (8). br
        ' keeps the unadjusted value for the ring.
        Dim sr As Integer = 600 / g_scale
        Dim br As Integer = sr
        Dim hpos As PointF
        Dim flag As Boolean = False
        If mem = TaoMember.TUKA Then
            sr = sr - 2
        Else
            If kai = g_curkai Then
                sr = sr - 3
            Else
                sr = sr + 2
                flag = True
            End If
        End If


        If kai < g_curkai Then
            lpn = New Pen(Color.Gray, 1)
        Else
            lpn = New Pen(Color.Red, 2)
        End If

        Using lpn
            For x = 0 To member.GetLength(1) - 1
                hpos = member(kaiindex, x).Pos
                If hpos.X = 0 Then Exit For

                ' Columns on other kai are drawn at Pos shifted by C and D, so they appear
                ' displaced from the current kai's squares.
                If flag Then
                    hpos.X = hpos.X + member(kaiindex, x).C
                    hpos.Y = hpos.Y + member(kaiindex, x).D
                End If

                pos = ClientValue(hpos)
                If mem = TaoMember.TUKA Then
                    grfx.DrawEllipse(lpn, pos.X - sr, pos.Y - sr, sr * 2, sr * 2)
                Else
                    If kai = g_curkai Then
                        grfx.DrawRectangle(lpn, pos.X - sr, pos.Y - sr, sr * 2, sr * 2)
                    Else
                        grfx.DrawEllipse(lpn, pos.X - sr, pos.Y - sr, sr * 2, sr * 2)
                    End If

                    ' With HASIRA current, each column whose A is non-zero, of either sign, gets
                    ' an extra red ring of radius br.
                    If g_curmember = TaoMember.HASIRA Then
                        If kaiindex = 0 AndAlso x = 40 Then mem = mem
                        If member(kaiindex, x).A < 0 Then
                            grfx.DrawEllipse(Pens.Red, pos.X - br, pos.Y - br, br * 2, br * 2)
                        ElseIf member(kaiindex, x).A > 0 Then
                            grfx.DrawEllipse(Pens.Red, pos.X - br, pos.Y - br, br * 2, br * 2)
                        End If
                    End If
                End If
            Next
        End Using

    End Sub


#End Region

#Region "YANE"

    ''' <summary>
    ''' Hatches each used YANEMEN polygon of g_curkai through YanemenHatchDraw, stopping at the
    ''' first slot with Area = 0.
    ''' </summary>
    Private Sub YanemenDraw()

        Dim mem As TaoMember = TaoMember.YANEMEN
        Dim kaiindex As Integer = g_curkai - g_MemberProp(mem).FirstKai
        If kaiindex < 0 Then Exit Sub

        Dim member(,) As TaoPolyLoad = PolyMemberData(mem)
        Dim pos() As PointF

        For x As Integer = 0 To member.GetLength(1) - 1
            If member(kaiindex, x).Area = 0 Then Exit Sub
            pos = member(kaiindex, x).pos

            YanemenHatchDraw(pos)

        Next

    End Sub

    ''' <summary>
    ''' Picks the hatch from the slope of the first edge, pos(0) to pos(1): ss = |dy/dx|, with a
    ''' vertical edge counted as 1. Below 1 the vertical hatch is used, otherwise the horizontal
    ''' one, and temp switches to the temp_ brushes. Example: (0,0) to (10,2) gives ss 0.2 and
    ''' vertical hatching, while a 45-degree edge gives 1 and horizontal hatching. pos needs at
    ''' least two points.
    ''' </summary>
    Friend Sub YanemenHatchDraw(ByVal pos() As PointF, Optional ByVal temp As Boolean = False)


        Dim sx As Single = zenteNix.taovalue.To45Adust((pos(1).X - pos(0).X), 4)
        Dim sy As Single = zenteNix.taovalue.To45Adust((pos(1).Y - pos(0).Y), 4)
        Dim ss As Single

        If sx <> 0 Then
            ss = Abs(sy / sx)
        Else
            ss = 1
        End If

        If ss < 1 Then
            If Not temp Then
                TempFill(hatch_vertical, pos)
            Else
                TempFill(temp_hatchvertical, pos)
            End If
            TempDraw(pos, Color.Blue, 1)
        Else
            If Not temp Then
                TempFill(hatch_horizon, pos)
            Else
                TempFill(temp_hatchhorizon, pos)
            End If
            TempDraw(pos, Color.Blue, 1)
        End If

    End Sub

    ''' <summary>
    ''' Fills with hatch_flat, or temp_hatchflat when temp is set, whatever the slope, then outlines
    ''' in blue.
    ''' </summary>
    Friend Sub YanemenFlatDraw(ByVal pos() As PointF, Optional ByVal temp As Boolean = False)

        If Not temp Then
            TempFill(hatch_flat, pos)
        Else
            TempFill(temp_hatchflat, pos)
        End If
        TempDraw(pos, Color.Blue, 1)

    End Sub

    ''' <summary>
    ''' Paints the polygon white and outlines it in blue, covering anything drawn beneath its
    ''' interior.
    ''' </summary>
    Friend Sub YanemenNakaNuke(ByVal pos() As PointF)

        TempFill(Brushes.White, pos)
        TempDraw(pos, Color.Blue, 1)

    End Sub

#End Region

#Region "Hari"

    ''' <summary>
    ''' Draws each used line of the row as offset parallels. RaberLine gives a base pair from the
    ''' pixel endpoints, and ParaLine shifts it by ±(mw + 1) for HARI and ±mw for RCHARI. For PEWALL
    ''' it shifts only to the sides whose A or B value is positive. A line is drawn only when
    ''' ParaLine returns a positive value. The row must lie within the array's first dimension.
    ''' </summary>
    Private Sub Line2MemberDraw(ByVal grfx As Graphics, ByVal kai As Integer, ByVal mem As TaoMember, ByVal pn As Pen)

        Dim firstkai As Integer = g_MemberProp(mem).FirstKai
        Dim kaiindex As Integer = kai - firstkai
        If kaiindex < 0 Then Exit Sub

        Dim member(,) As TaoLoadMember = LoadMemberData(mem)
        If member Is Nothing OrElse kaiindex > member.GetLength(0) - 1 Then Exit Sub

        ' Base widths in pixels are lw 6 and mw 3. PEWALL drops both to 2 when it is not current,
        ' and RCHASIRA sets both to 3.
        Dim lw As Integer = 6
        Dim mw As Integer = 3
        Dim x As Integer

        If mem = TaoMember.PEWALL Then
            If g_curmember <> mem Then
                lw = 2
                mw = lw
            End If
        End If

        If mem = TaoMember.RCHASIRA Then
            lw = 3
            mw = lw
        End If

        ' Scaling example: at g_scale 50, lw 6 becomes 12 and mw 3 becomes 6. At 200, mw becomes
        ' 1.5, which the Integer assignment rounds to 2 (ties to even).
        lw = lw * 100 / g_scale
        mw = mw * 100 / g_scale

        Dim flag As Boolean = (mem = g_curmember)
        Dim lpn As Pen
        If kai = g_curkai Then
            lpn = New Pen(Color.Red, 3)
        Else
            lpn = New Pen(Color.Gray, 3)
        End If

        Dim pos As Point
        Dim bos As Point
        Dim spos() As Point

        For x = 0 To member.GetLength(1) - 1
            With member(kaiindex, x)
                If .Pos1.X = 0 Then Exit For
                pos = ClientValue(.Pos1)
                bos = ClientValue(.Pos2)
            End With

            ' pos and bos are overwritten below as ParaLine's outputs; only spos carries the base
            ' line into the offsets.
            spos = zenteNix.taogrfx.RaberLine(pos, bos, lw, 3)

            Select Case mem
                Case TaoMember.HARI
                    If zenteNix.taogrfx.ParaLine(spos(0), spos(1), mw + 1, pos, bos) > 0 Then grfx.DrawLine(pn, pos, bos)
                    If zenteNix.taogrfx.ParaLine(spos(0), spos(1), -(mw + 1), pos, bos) > 0 Then grfx.DrawLine(pn, pos, bos)
                Case TaoMember.PEWALL
                    If member(kaiindex, x).A > 0 Then
                        If zenteNix.taogrfx.ParaLine(spos(0), spos(1), mw, pos, bos) > 0 Then grfx.DrawLine(pn, pos, bos)
                    End If

                    If member(kaiindex, x).B > 0 Then
                        If zenteNix.taogrfx.ParaLine(spos(0), spos(1), -mw, pos, bos) > 0 Then grfx.DrawLine(pn, pos, bos)
                    End If

                Case TaoMember.RCHARI
                    If zenteNix.taogrfx.ParaLine(spos(0), spos(1), mw, pos, bos) > 0 Then grfx.DrawLine(pn, pos, bos)
                    If zenteNix.taogrfx.ParaLine(spos(0), spos(1), -mw, pos, bos) > 0 Then grfx.DrawLine(pn, pos, bos)
            End Select
        Next

        lpn.Dispose()

    End Sub

#End Region

#Region "Member Area Draw"

    ''' <summary>
    ''' Background fills for the frame. Above kai 1, row kaino - 2 of EYUKA and EYUKA3 is drawn
    ''' first in gray with black outlines, using that row directly rather than subtracting FirstKai.
    ''' Then the EYUKA, EBALC and EYANE rectangles and their polygon counterparts for kaino are
    ''' filled with their member brushes.
    ''' </summary>
    Private Sub AreaMemberDraw(ByVal grfx As Graphics, ByVal kaino As Integer)

        Dim i As Integer
        Dim members() As TaoMember
        Dim kaiindex As Integer

        If kaino > 1 Then
            kaiindex = kaino - 2
            BoxMemberDraw(grfx, RectMemberData(TaoMember.EYUKA), kaiindex, g_graybrs, g_blackpen, False, TaoMember.EYUKA)
            PolyMemberDraw(grfx, PolyMemberData(TaoMember.EYUKA3), kaiindex, g_graybrs, g_blackpen, False, TaoMember.EYUKA3)
        End If

        members = New TaoMember() {TaoMember.EYUKA, TaoMember.EBALC, TaoMember.EYANE}

        For i = 0 To members.Length - 1

            BoxMemberFillDraw(grfx, kaino, members(i))

        Next

        members = New TaoMember() {TaoMember.EYUKA3, TaoMember.EBALC3, TaoMember.EYANE3}
        For i = 0 To members.Length - 1

            PolyMemberFillDraw(kaino, members(i))

        Next


    End Sub

#End Region

#Region "Common Member"

    ''' <summary>
    ''' 板Member描画 (Common Rect)
    ''' </summary>
    Private Sub BoxMemberDraw(ByVal grfx As Graphics, ByVal member(,) As TaoRectMember, ByVal kaiindex As Integer, _
        ByVal brs As Brush, ByVal pn As Pen, ByVal mark As Boolean, ByVal mem As TaoMember)

        ' Fills a used rectangle only when DamyData returns a positive value for the member and
        ' the entry's A. Other entries are skipped entirely.
        For x As Integer = 0 To member.GetLength(1) - 1

            If member(kaiindex, x).Pos1.X = 0 Then Exit For
            If DamyData(mem, member(kaiindex, x).A) > 0 Then
                taoRectFill(grfx, member(kaiindex, x).Pos1, member(kaiindex, x).Pos2, brs, pn, mark)
            End If

        Next

    End Sub

    ''' <summary>
    ''' 板Member描画 (Load Member　ただし、長方形しか印刷しない）
    ''' </summary>
    Private Sub BoxMemberDraw(ByVal grfx As Graphics, ByVal member(,) As TaoLoadMember, ByVal kaiindex As Integer, _
        ByVal brs As Brush, ByVal pn As Pen, ByVal mark As Boolean, ByVal mem As TaoMember)

        ' Line-rect variant. Entries that pass DamyData are filled, and the rest get only a red
        ' Pos1-Pos2 diagonal from taoRectLine, which draws on the module's grfx rather than the
        ' grfx parameter.
        For x As Integer = 0 To member.GetLength(1) - 1

            If member(kaiindex, x).Pos1.X = 0 Then Exit For
            If DamyData(mem, member(kaiindex, x).A) > 0 Then
                taoRectFill(grfx, member(kaiindex, x).Pos1, member(kaiindex, x).Pos2, brs, pn, mark)
            Else
                taoRectLine(member(kaiindex, x).Pos1, member(kaiindex, x).Pos2, mark)
            End If

        Next

    End Sub

    ''' <summary>
    ''' Polygon Member
    ''' </summary>
    Private Sub PolyMemberDraw(ByVal grfx As Graphics, ByVal member(,) As TaoPolyLoad, ByVal kai As Integer,
        ByVal brs As Brush, ByVal pn As Pen, ByVal mark As Boolean, ByVal mem As TaoMember)

        ' For each used polygon, converts vertices to pixels up to the first one whose X is not
        ' positive, then fills, outlines and optionally marks the centroid with its 1-based slot
        ' number. Filling needs a positive DamyData and a brush, and outlining needs a pen. crds
        ' is reused across polygons: resetting leng and using ReDim Preserve sizes it to the
        ' current vertex count.
        If member Is Nothing Then Exit Sub

        Dim i, j As Integer
        Dim crds() As Point = New Point(-1) {}
        Dim pos As PointF
        Dim leng As Integer
        Dim polypos() As PointF
        Dim member1 As TaoPolyLoad

        For i = 0 To member.GetLength(1) - 1

            If member(kai, i).Area = 0 Then Exit Sub

            With member(kai, i)
                polypos = .pos
            End With

            leng = 0
            For j = 0 To polypos.Length - 1
                ' A vertex with X ≤ 0 ends the outline, so trailing unused vertices are not drawn.
                If polypos(j).X > 0 Then
                    ReDim Preserve crds(leng)
                    crds(leng) = ClientValue(polypos(j), 3)
                    leng = leng + 1
                Else
                    Exit For
                End If
            Next

            If leng > 0 Then
                If DamyData(mem, member(kai, i).A) > 0 Then
                    'Brush
                    If brs IsNot Nothing Then grfx.FillPolygon(brs, crds)
                End If
                'Pen
                If pn IsNot Nothing Then grfx.DrawPolygon(pn, crds)
                'Mark
                If mark Then
                    member1 = member(kai, i)
                    pos = New PointF(member1.Gx, member1.Gy)
                    SearchMarkDraw(grfx, pos, pos, i + 1)
                End If
            End If

        Next

    End Sub

    ''' <summary>
    ''' Either brush or pen may be Nothing to skip that step.
    ''' </summary>
    Friend Sub PolygonFillDraw(ByVal poly() As PointF, ByVal brs As Brush, ByVal pn As Pen)

        Dim crds() As Point = ClientValue(poly, 3)
        If brs IsNot Nothing Then grfx.FillPolygon(brs, crds)
        If pn IsNot Nothing Then grfx.DrawPolygon(pn, crds)

    End Sub

#End Region


#End Region


#Region "Scale Draw"


    ''' <summary>
    ''' Plots a dot at each grid subdivision of the module spans in view, plus three extra spans
    ''' beyond the right and top edges. Each span from g_xmodule(x) to g_xmodule(x + 1) is cut into
    ''' g_gridnx steps, and Y likewise into g_gridny. Example: a span from 0 to 1000 with g_gridnx 2
    ''' gives dots at 0 and 500, and the next span supplies 1000. Nothing is drawn when either
    ''' module array is empty or either grid count is 0.
    ''' </summary>
    Friend Sub GridDot()

        If g_xmodule.Length = 0 OrElse g_ymodule.Length = 0 OrElse g_gridnx = 0 OrElse g_gridny = 0 Then Exit Sub

        Dim gridlinew As Integer = 1
        Dim x, y, mnx, mxx, mny, mxy, i, j As Integer
        Dim fwx, fnx, fwy, fny As Single
        Dim crds As Point
        ' While the window's left edge lies within g_module * 3, the loop starts from index 0.
        ' Further right it starts from JikuNoX of the left edge. Y follows the same rule with the
        ' bottom edge.
        If g_scaleleft < g_module * 3 Then
            mnx = 0
        Else
            mnx = JikuNoX(g_scaleleft)
        End If
        mxx = JikuNoX(g_scaleright) + 3

        If g_scalebottom < g_module * 3 Then
            mny = 0
        Else
            mny = JikuNoY(g_scalebottom)
        End If
        mxy = JikuNoY(g_scaletop) + 3

        For y = mny To mxy
            fny = g_ymodule(y)
            fwy = (g_ymodule(y + 1) - g_ymodule(y)) / g_gridny
            For j = 0 To g_gridny - 1
                For x = mnx To mxx
                    fnx = g_xmodule(x)
                    fwx = (g_xmodule(x + 1) - g_xmodule(x)) / g_gridnx
                    For i = 0 To g_gridnx - 1
                        crds = ClientValue(fnx, fny)
                        zenteNix.taogrfx.DrawDot(grfx, crds, gridlinew)
                        fnx = fnx + fwx
                    Next
                Next
                fny = fny + fwy
            Next
        Next

    End Sub

    ''' <summary>
    ''' Draws the axis band: a 30-pixel strip along the bottom, a cyan square at the bottom-left
    ''' corner, ruler lines at x 0 and sw - 1, X ticks and labels at g_xmodule positions, and Y
    ''' ticks and labels across the left strip. OffSetLine follows. Labels are numbered index +
    ''' g_xybase - 3; for example, with g_xybase 1, index 3 prints X1 and index 5 prints X3.
    ''' </summary>
    Friend Sub ScaleDraw(ByVal picBox As PictureBox, ByVal fnt As Font)

        Dim lpn As Pen = New Pen(Color.Black, 1)
        Dim x, y, mnx, mxx, mny, mxy As Integer

        ' While the left edge lies within g_module * 3, labelling starts at index 3, so indices 0
        ' to 2 never get an X label. The same holds for Y.
        If g_scaleleft < g_module * 3 Then
            mnx = 3
        Else
            mnx = JikuNoX(g_scaleleft)
        End If

        mxx = JikuNoX(g_scaleright) + 3

        If g_scalebottom < g_module * 3 Then
            mny = 3
        Else
            mny = JikuNoY(g_scalebottom)
        End If

        mxy = JikuNoY(g_scaletop) + 3

        Const sw As Integer = 30
        Const hsw As Integer = sw \ 2
        Dim pw As Integer = drawcanvas.Width
        Dim ph As Integer = drawcanvas.Height
        Dim crds As Point

        grfx.FillRectangle(Brushes.Cyan, 0, ph - sw, sw, sw)
        grfx.DrawLine(lpn, 0, ph - sw, pw, ph - sw)
        grfx.DrawLine(lpn, 0, 0, 0, ph)
        grfx.DrawLine(lpn, sw - 1, 0, sw - 1, ph)

        Dim fx As Single = 0
        Dim ph1 As Integer

        Dim strformat As New StringFormat
        ph1 = picBox.Height

        With strformat
            .LineAlignment = StringAlignment.Center
            .Alignment = StringAlignment.Near
        End With

        Using strformat

            For x = mnx To mxx
                ' Only X matters for an X tick, so fx (0) is passed as Y. Ticks rise sw pixels
                ' from the canvas bottom, and labels are vertically centred in the strip.
                crds = ClientValue(g_xmodule(x), fx)
                grfx.DrawLine(lpn, crds.X, ph, crds.X, ph - sw)
                grfx.DrawString("X" & (x + g_xybase - 3).ToString, fnt, Brushes.Black, crds.X, ph - hsw, strformat)
            Next

            ' Y labels are centred horizontally in the left strip and sit just above their tick
            ' line because LineAlignment is Far.
            strformat.LineAlignment = StringAlignment.Far
            strformat.Alignment = StringAlignment.Center

            For y = mny To mxy
                crds = ClientValue(fx, g_ymodule(y))
                grfx.DrawLine(lpn, 0, crds.Y, sw, crds.Y)
                grfx.DrawString("Y" & (y + g_xybase - 3).ToString, fnt, Brushes.Black, hsw, crds.Y, strformat)
            Next

        End Using

        OffSetLine()
        lpn.Dispose()

    End Sub

    ''' <summary>
    ''' Draws gray reference lines at drawing coordinate g_module * 3 on both axes, spanning the
    ''' visible window.
    ''' </summary>
    Private Sub OffSetLine()

        Dim crds1, crds2 As Point
        Dim pn2 As Pen = New Pen(Color.Gray, 1)
        crds1 = ClientValue(g_module * 3, g_scalebottom)
        crds2 = ClientValue(g_module * 3, g_scaletop)
        grfx.DrawLine(pn2, crds1, crds2)

        crds1 = ClientValue(g_scaleleft, g_module * 3)
        crds2 = ClientValue(g_scaleright, g_module * 3)
        grfx.DrawLine(pn2, crds1, crds2)
        pn2.Dispose()

    End Sub

#End Region


#Region "Common Draw Tools"

    ''' <summary>
    ''' Fills, and optionally outlines, the rectangle between two drawing-space corners. Because Y
    ''' flips, the branch takes whichever corner is higher on screen as the top. The width is
    ''' crds2.X - crds1.X, so pos1 must be the left corner for a positive width. mark adds the
    ''' pos1-pos2 diagonal with the outline pen, and only when a pen is given.
    ''' </summary>
    Private Sub taoRectFill(ByVal grfx As Graphics, ByVal pos1 As PointF, ByVal pos2 As PointF, _
        ByVal brs As Brush, ByVal pn As Pen, ByVal mark As Boolean)

        Dim crds1, crds2 As Point

        crds1 = ClientValue(pos1)
        crds2 = ClientValue(pos2)
        If crds1.Y < crds2.Y Then
            grfx.FillRectangle(brs, crds1.X, crds1.Y, crds2.X - crds1.X, crds2.Y - crds1.Y)
            If pn IsNot Nothing Then
                grfx.DrawRectangle(pn, crds1.X, crds1.Y, crds2.X - crds1.X, crds2.Y - crds1.Y)
                If mark Then grfx.DrawLine(pn, crds1.X, crds1.Y, crds2.X, crds2.Y)
            End If

        Else
            grfx.FillRectangle(brs, crds1.X, crds2.Y, crds2.X - crds1.X, crds1.Y - crds2.Y)
            If pn IsNot Nothing Then
                grfx.DrawRectangle(pn, crds1.X, crds2.Y, crds2.X - crds1.X, crds1.Y - crds2.Y)
                If mark Then grfx.DrawLine(pn, crds1.X, crds1.Y, crds2.X, crds2.Y)
            End If
        End If

    End Sub

    ''' <summary>
    ''' Draws the pos1-pos2 diagonal with g_redpen on the module's grfx. With mark set, the same
    ''' line is drawn a second time.
    ''' </summary>
    Private Sub taoRectLine(ByVal pos1 As PointF, ByVal pos2 As PointF, Optional ByVal mark As Boolean = False)

        Dim crds1, crds2 As Point

        crds1 = ClientValue(pos1)
        crds2 = ClientValue(pos2)
        grfx.DrawLine(g_redpen, crds1.X, crds1.Y, crds2.X, crds2.Y)
        If mark Then grfx.DrawLine(g_redpen, crds1.X, crds1.Y, crds2.X, crds2.Y)

    End Sub

    ''' <summary>
    ''' Draws a square of half-size 600 / g_scale pixels (6 at scale 100) centred on the column,
    ''' without the offsets or rings of the row version.
    ''' </summary>
    Private Sub ColmMemberDraw(ByVal grfx As Graphics, ByVal member As TaoColm, ByVal pn As Pen)

        Dim crds As Point
        Dim sr As Integer

        crds = ClientValue(member.Pos)
        sr = 600 / g_scale
        grfx.DrawRectangle(pn, crds.X - sr, crds.Y - sr, sr * 2, sr * 2)

    End Sub


    ''' <summary>
    ''' Draws the single-line kinds INWALL, KABE, MOYA, TEMPLINE, TESURI and TUMAKABE for g_curkai.
    ''' </summary>
    Private Sub LineMemberDraw(ByVal grfx As Graphics)

        Dim members() As TaoMember = New TaoMember() {TaoMember.INWALL, TaoMember.KABE, _
            TaoMember.MOYA, TaoMember.TEMPLINE, TaoMember.TESURI, TaoMember.TUMAKABE}
        Dim i As Integer

        For i = 0 To members.Length - 1

            LineMemberDraw(grfx, members(i))

        Next

    End Sub


    ''' <summary>
    ''' kai 0 means g_curkai; any other value picks that row. The current member is drawn red at 2
    ''' pixels, others gray at 1 pixel, and the first Pos1.X = 0 slot ends the row.
    ''' </summary>
    Private Sub LineMemberDraw(ByVal grfx As Graphics, ByVal mem As TaoMember, Optional ByVal kai As Integer = 0)

        Dim kaiindex As Integer
        If kai = 0 Then
            kaiindex = g_curkai - g_MemberProp(mem).FirstKai
        Else
            kaiindex = kai - g_MemberProp(mem).FirstKai
        End If
        If kaiindex < 0 Then Exit Sub

        Dim member(,) As TaoLoadMember = LoadMemberData(mem)
        Dim lpn As Pen

        If mem = g_curmember Then
            lpn = New Pen(Color.Red, 2)
        Else
            lpn = New Pen(Color.Gray, 1)
        End If

        Dim pos, bos As Point
        Using lpn
            For i As Integer = 0 To member.GetLength(1) - 1
                With member(kaiindex, i)
                    If .Pos1.X = 0 Then Exit For
                    pos = ClientValue(.Pos1)
                    bos = ClientValue(.Pos2)
                    grfx.DrawLine(lpn, pos, bos)
                End With

            Next

        End Using

    End Sub

    ''' <summary>
    ''' Pen rule: the current member is red, at 1 pixel for PEWALL and 2 for HARI and RCHARI; others
    ''' are gray at 1 pixel. PEWALL is dashed whether current or not. Each pen is disposed after its
    ''' kind is drawn for g_curkai.
    ''' </summary>
    Private Sub Line2MemberDraw(ByVal grfx As Graphics)

        Dim members() As TaoMember = New TaoMember() {TaoMember.HARI, TaoMember.PEWALL, _
            TaoMember.RCHARI}
        Dim i As Integer
        Dim lpn As Pen


        For i = 0 To members.Length - 1
            If members(i) = g_curmember Then
                If members(i) = TaoMember.PEWALL Then
                    lpn = New Pen(Color.Red, 1)
                Else
                    lpn = New Pen(Color.Red, 2)
                End If
            Else
                lpn = New Pen(Color.Gray, 1)
            End If
            If members(i) = TaoMember.PEWALL Then lpn.DashStyle = DashStyle.Dash
            Using lpn
                Line2MemberDraw(grfx, g_curkai, members(i), lpn)
            End Using

        Next

    End Sub

    ''' <summary>
    ''' Draws HARI entries of kai as arrows. When kai is above 1, it also draws the kai - 1 entries
    ''' as gray parallel pairs.
    ''' </summary>
    Private Sub HariDraw(ByVal grfx As Graphics, ByVal kai As Integer)

        ArrowLineMember(grfx, kai, TaoMember.HARI)
        'Old Line
        If kai > 1 Then
            Dim lpn As New Pen(Color.Gray, 1)
            Using lpn
                Line2MemberDraw(grfx, kai - 1, TaoMember.HARI, lpn)
            End Using
        End If

    End Sub

    ''' <summary>
    ''' Draws each used line from Pos1 to Pos2 with an AdjustableArrowCap(3, 4) end cap, so the
    ''' arrowhead marks Pos2. The pen is red at 3 pixels for the current member and gray at 2
    ''' otherwise. The routine returns early when the array is Nothing or kai is not below its first
    ''' dimension.
    ''' </summary>
    Private Sub ArrowLineMember(ByVal grfx As Graphics, ByVal kai As Integer, ByVal mem As TaoMember)

        Dim kaiindex As Integer = kai - g_MemberProp(mem).FirstKai
        If kaiindex < 0 Then Exit Sub

        Dim member(,) As TaoLoadMember = LoadMemberData(mem)
        If member Is Nothing OrElse kai >= member.GetLength(0) Then Exit Sub

        Dim lpn As Pen
        Dim x As Integer
        Dim pos() As Point

        If mem = g_curmember Then
            lpn = New Pen(Color.Red, 3)
        Else
            lpn = New Pen(Color.Gray, 2)
        End If


        lpn.CustomEndCap = (New AdjustableArrowCap(3, 4))

        Using lpn
            For x = 0 To member.GetLength(1) - 1
                If member(kaiindex, x).Pos1.X = 0 Then Exit For
                pos = Client2Point(member(kaiindex, x))
                grfx.DrawLine(lpn, pos(0), pos(1))
            Next
        End Using


    End Sub


    ''' <summary>
    ''' Draws on the module's grfx; the overload below takes the surface as a parameter.
    ''' </summary>
    Private Sub LineMemberDraw(ByVal member As TaoLoadMember, ByVal pn As Pen)

        Dim crds1, crds2 As Point
        crds1 = ClientValue(member.Pos1)
        crds2 = ClientValue(member.Pos2)
        grfx.DrawLine(pn, crds1.X, crds1.Y, crds2.X, crds2.Y)

    End Sub

    Private Sub LineMemberDraw(ByVal grfx As Graphics, ByVal member As TaoLoadMember, ByVal pn As Pen)

        Dim crds1, crds2 As Point
        crds1 = ClientValue(member.Pos1)
        crds2 = ClientValue(member.Pos2)
        grfx.DrawLine(pn, crds1.X, crds1.Y, crds2.X, crds2.Y)

    End Sub

    ''' <summary>
    ''' Outlines one rectangle from its two corners, taking whichever corner is higher on screen as
    ''' the top. An entry with Pos1.X = 0 counts as empty and is skipped.
    ''' </summary>
    Private Sub BoxMemberLineDraw(ByVal grfx As Graphics, ByVal member As TaoRectMember, ByVal pn As Pen)

        If member.Pos1.X = 0 Then Exit Sub

        Dim pos1, pos2 As Point

        pos1 = ClientValue(member.Pos1)
        pos2 = ClientValue(member.Pos2)

        If pos1.Y < pos2.Y Then
            grfx.DrawRectangle(pn, pos1.X, pos1.Y, pos2.X - pos1.X, pos2.Y - pos1.Y)
        Else
            grfx.DrawRectangle(pn, pos1.X, pos2.Y, pos2.X - pos1.X, pos1.Y - pos2.Y)
        End If

    End Sub

    ''' <summary>
    ''' Outlines one polygon in pixels, doing nothing when Area is 0. When no is positive, each
    ''' vertex except the last is labelled No1, No2, and so on in red.
    ''' </summary>
    Private Sub PolyMemberLineDraw(ByVal grfx As Graphics, ByVal member As TaoPolyLoad, ByVal pn As Pen, ByVal no As Integer)

        If member.Area = 0 Then Exit Sub

        Dim po() As PointF = member.pos
        Dim crds() As Point = ClientValue(po, 3)
        Dim pos As Point

        grfx.DrawPolygon(pn, crds)
        If no > 0 Then
            For i As Integer = 0 To crds.Length - 2
                pos = crds(i)
                grfx.DrawString("No" & (i + 1).ToString, g_font, Brushes.Red, pos.X + 6, pos.Y + 6)
            Next
        End If

    End Sub


#End Region

#Region "EWall"

    ''' <summary>
    ''' Draws each used outer-wall line through RaberLine with width 6 on its pixel endpoints. When
    ''' EWALL is current, SujikaiDraw adds the marker chosen by the entry's B value beside it.
    ''' </summary>
    Private Sub EwallMemberDraw(ByVal grfx As Graphics, ByVal kai As Integer)

        Dim firstkai As Integer = g_MemberProp(TaoMember.EWALL).FirstKai
        Dim kaiindex As Integer = kai - firstkai
        If kaiindex < 0 Then Exit Sub

        Dim member(,) As TaoLoadMember = LoadMemberData(TaoMember.EWALL)
        If member Is Nothing OrElse kai >= member.GetLength(0) Then Exit Sub

        Dim lpn As Pen
        If TaoMember.EWALL = g_curmember Then
            lpn = New Pen(Color.Red, 2)
        Else
            lpn = New Pen(Color.Gray, 2)
        End If


        Dim x As Integer
        Dim pos() As Point

        Using lpn
            For x = 0 To member.GetLength(1) - 1
                If member(kaiindex, x).Pos1.X = 0 Then Exit For
                pos = Client2Point(member(kaiindex, x))
                pos = zenteNix.taogrfx.RaberLine(pos(0), pos(1), 6, 3)
                grfx.DrawLine(lpn, pos(0), pos(1))
                If TaoMember.EWALL = g_curmember Then
                    SujikaiDraw(pos, member(kaiindex, x).B)
                End If
            Next
        End Using


    End Sub

#End Region

#Region "Member Data Set Draw"

    ''' <summary>
    ''' memberlist and nolist are parallel lists of member kind and slot index. Entries whose member
    ''' value is 0 or less are skipped, and the rest are outlined in 3-pixel blue for g_curkai.
    ''' </summary>
    Friend Sub MemberListDraw(ByVal memberlist As ArrayList, ByVal nolist As ArrayList)

        Dim lpn As Pen = New Pen(Color.Blue, 3)
        Dim member As TaoMember
        Dim no As Integer

        Using lpn

            For i As Integer = 0 To memberlist.Count - 1
                member = memberlist(i)
                If member > 0 Then
                    no = nolist(i)
                    MemberTypeLineDraw(member, g_curkai, no, lpn)
                End If
            Next

        End Using

    End Sub

    ''' <summary>
    ''' LINERECT and RECT both go through taoRectMemberDraw, which reads rectangle data for either.
    ''' </summary>
    Private Sub MemberTypeLineDraw(ByVal member As TaoMember, ByVal kaino As Integer, ByVal index As Integer, ByVal pn As Pen)


        Select Case g_MemberProp(member).DrawTool
            Case TaoMemberType.LINE
                taoLoadMemberDraw(member, kaino, index, pn)
            Case TaoMemberType.LINERECT
                taoRectMemberDraw(grfx, member, kaino, index, pn)
            Case TaoMemberType.POINT
                taoColmMemberDraw(grfx, member, kaino, index, pn)
            Case TaoMemberType.POLY
                taoPolyMemberDraw(grfx, member, kaino, index, pn)
            Case TaoMemberType.RECT
                taoRectMemberDraw(grfx, member, kaino, index, pn)
        End Select

    End Sub

    ''' <summary>
    ''' Draws only when LoadMemberData returns the requested index itself; any other return counts
    ''' as not found.
    ''' </summary>
    Private Sub taoLoadMemberDraw(ByVal member As TaoMember, ByVal kaino As Integer, ByVal index As Integer, ByVal pn As Pen)

        Dim kaiindex As Integer = kaino - g_MemberProp(member).FirstKai
        Dim dmember As TaoLoadMember
        If index <> LoadMemberData(member, kaiindex, index, dmember) Then Exit Sub

        LineMemberDraw(dmember, pn)

    End Sub

    ''' <summary>
    ''' Unlike taoLoadMemberDraw, this does not consult the lookup's return value. BoxMemberLineDraw
    ''' itself skips an entry whose Pos1.X is 0.
    ''' </summary>
    Private Sub taoRectMemberDraw(ByVal grfx As Graphics, ByVal member As TaoMember, ByVal kaino As Integer, ByVal index As Integer, ByVal pn As Pen)

        Dim kaiindex As Integer = kaino - g_MemberProp(member).FirstKai
        Dim dmember As TaoRectMember
        RectMemberData(member, kaiindex, index, dmember)

        BoxMemberLineDraw(grfx, dmember, pn)

    End Sub

    Private Sub taoPolyMemberDraw(ByVal grfx As Graphics, ByVal member As TaoMember, ByVal kaino As Integer, ByVal index As Integer, ByVal pn As Pen)

        Dim kaiindex As Integer = kaino - g_MemberProp(member).FirstKai
        Dim dmember As New TaoPolyLoad
        PolyMemberData(member, kaiindex, index, dmember)
        PolyMemberLineDraw(grfx, dmember, pn, 0)

    End Sub

    Private Sub taoColmMemberDraw(ByVal grfx As Graphics, ByVal member As TaoMember, ByVal kaino As Integer, ByVal index As Integer, ByVal pn As Pen)

        Dim kaiindex As Integer = kaino - g_MemberProp(member).FirstKai
        Dim dmember As New TaoColm
        ColmMemberData(member, kaiindex, index, dmember)
        ColmMemberDraw(grfx, dmember, pn)

    End Sub

    ''' <summary>
    ''' Highlights one entry of g_curkai in 3-pixel blue on the given surface, and a negative lookup
    ''' result exits without drawing. LINE and LINERECT both draw the straight line between the
    ''' stored points.
    ''' </summary>
    Friend Sub SelectMemberDraw(ByVal grfx As Graphics, ByVal mem As TaoMember, ByVal index As Integer)

        Dim kaiindex As Integer = g_curkai - g_MemberProp(mem).FirstKai
        If kaiindex < 0 Then Exit Sub

        Dim result As Integer
        Dim lpn As New Pen(Color.Blue, 3)
        Dim tool As TaoMemberType = g_MemberProp(mem).DrawTool

        Using lpn
            Select Case tool
                Case TaoMemberType.LINE
                    Dim dmember As TaoLoadMember
                    result = LoadMemberData(mem, kaiindex, index, dmember)
                    If result < 0 Then Exit Sub
                    LineMemberDraw(grfx, dmember, lpn)

                Case TaoMemberType.LINERECT
                    Dim dmember As TaoLoadMember
                    result = LoadMemberData(mem, kaiindex, index, dmember)
                    If result < 0 Then Exit Sub
                    LineMemberDraw(grfx, dmember, lpn)

                Case TaoMemberType.RECT
                    Dim dmember As TaoRectMember
                    result = RectMemberData(mem, kaiindex, index, dmember)
                    If result < 0 Then Exit Sub
                    BoxMemberLineDraw(grfx, dmember, lpn)

                Case TaoMemberType.POLY
                    Dim dmember As New TaoPolyLoad
                    result = PolyMemberData(mem, kaiindex, index, dmember)
                    If result < 0 Then Exit Sub
                    PolyMemberLineDraw(grfx, dmember, lpn, 0)

                Case TaoMemberType.POINT
                    Dim dmember As New TaoColm
                    result = ColmMemberData(mem, kaiindex, index, dmember)
                    If result < 0 Then Exit Sub
                    ColmMemberDraw(grfx, dmember, lpn)

            End Select
        End Using

    End Sub

    ''' <summary>
    ''' Returns the entry's SaveData text for the given kai and slot. It returns an empty string
    ''' when the member starts above kaino or the lookup gives a negative result.
    ''' </summary>
    Friend Function MemberSaveData(ByVal mem As TaoMember, ByVal kaino As Integer, ByVal index As Integer) As String

        Dim kaiindex As Integer = kaino - g_MemberProp(mem).FirstKai
        If kaiindex < 0 Then Return ""

        Dim tool As TaoMemberType = g_MemberProp(mem).DrawTool
        Dim result As Integer
        Dim s As String = ""

        Select Case tool
            Case TaoMemberType.LINE
                Dim dmember As TaoLoadMember
                result = LoadMemberData(mem, kaiindex, index, dmember)
                If result < 0 Then Exit Select
                s = dmember.SaveData
            Case TaoMemberType.LINERECT
                Dim dmember As TaoLoadMember
                result = LoadMemberData(mem, kaiindex, index, dmember)
                If result < 0 Then Exit Select
                s = dmember.SaveData
            Case TaoMemberType.RECT
                Dim dmember As TaoRectMember
                result = RectMemberData(mem, kaiindex, index, dmember)
                If result < 0 Then Exit Select
                s = dmember.SaveData
            Case TaoMemberType.POLY
                Dim dmember As New TaoPolyLoad
                result = PolyMemberData(mem, kaiindex, index, dmember)
                If result < 0 Then Exit Select
                s = dmember.SaveData
            Case TaoMemberType.POINT
                Dim dmember As New TaoColm
                result = ColmMemberData(mem, kaiindex, index, dmember)
                If result < 0 Then Exit Select
                s = dmember.SaveData
        End Select

        Return s

    End Function

    ''' <summary>
    ''' Same as the overload above, with kaino fixed to g_curkai.
    ''' </summary>
    Friend Function MemberSaveData(ByVal mem As TaoMember, ByVal index As Integer) As String

        Dim kaiindex As Integer = g_curkai - g_MemberProp(mem).FirstKai
        If kaiindex < 0 Then Return ""

        Dim tool As TaoMemberType = g_MemberProp(mem).DrawTool
        Dim result As Integer
        Dim s As String = ""

        Select Case tool
            Case TaoMemberType.LINE
                Dim dmember As TaoLoadMember
                result = LoadMemberData(mem, kaiindex, index, dmember)
                If result < 0 Then Exit Select
                s = dmember.SaveData
            Case TaoMemberType.LINERECT
                Dim dmember As TaoLoadMember
                result = LoadMemberData(mem, kaiindex, index, dmember)
                If result < 0 Then Exit Select
                s = dmember.SaveData
            Case TaoMemberType.RECT
                Dim dmember As TaoRectMember
                result = RectMemberData(mem, kaiindex, index, dmember)
                If result < 0 Then Exit Select
                s = dmember.SaveData
            Case TaoMemberType.POLY
                Dim dmember As New TaoPolyLoad
                result = PolyMemberData(mem, kaiindex, index, dmember)
                If result < 0 Then Exit Select
                s = dmember.SaveData
            Case TaoMemberType.POINT
                Dim dmember As New TaoColm
                result = ColmMemberData(mem, kaiindex, index, dmember)
                If result < 0 Then Exit Select
                s = dmember.SaveData
        End Select

        Return s

    End Function

    ''' <summary>
    ''' Sends the highlight to ingrfx.
    ''' </summary>
    Friend Sub SelectMemberDraw(ByVal member As TaoMember, ByVal index As Integer)

        SelectMemberDraw(ingrfx, member, index)

    End Sub

    ''' <summary>
    ''' Highlights one polygon of g_curkai on ingrfx and labels its vertices No1, No2, and so on,
    ''' since no is 1.
    ''' </summary>
    Friend Sub SelectPolyMemberDraw(ByVal member As TaoMember, ByVal index As Integer)

        Dim kaiindex As Integer = g_curkai - g_MemberProp(member).FirstKai
        If kaiindex < 0 Then Exit Sub

        Dim dmember As New TaoPolyLoad
        Dim result As Integer

        result = PolyMemberData(member, kaiindex, index, dmember)
        If result < 0 Then Exit Sub

        Dim lpn As New Pen(Color.Blue, 3)
        Using lpn
            PolyMemberLineDraw(ingrfx, dmember, lpn, 1)
        End Using


    End Sub


#End Region

#Region "Member Data Select"

    ''' <summary>
    ''' Outlines a drawing-space polygon in 3-pixel blue on ingrfx.
    ''' </summary>
    Friend Sub SelectDataDraw(ByVal pos() As PointF)

        Dim lpn As New Pen(Color.Blue, 3)
        Using lpn
            Dim crds() As Point = ClientValue(pos)
            ingrfx.DrawPolygon(lpn, crds)
        End Using


    End Sub

    ''' <summary>
    ''' 方向マーク
    ''' </summary>
    Private Sub SearchMarkDraw(ByVal grfx As Graphics, ByVal pos1 As PointF, ByVal pos2 As PointF, ByVal index As Integer, Optional ByVal poly As String = "")

        ' Puts a 6-pixel blue square at CenterPos of pos1 and pos2 and writes index plus the
        ' optional suffix beside it. Label placement follows Houkou of the segment: HoukouUP puts
        ' it to the right and vertically centred, HoukouRight centres it below, and any other
        ' value draws it to the right from the square's centre.
        Dim hk As TaoHoukou = Houkou(pos1, pos2)
        Dim pos As New PointF
        pos = CenterPos(pos1, pos2)

        Dim bpos As Point = ClientValue(pos)
        grfx.FillRectangle(Brushes.Blue, bpos.X - 3, bpos.Y - 3, 6, 6)

        Dim strformat As New StringFormat
        Dim s As String
        s = index.ToString & poly

        Using strformat

            Select Case hk
                Case TaoHoukou.HoukouUP

                    strformat.Alignment = StringAlignment.Near
                    strformat.LineAlignment = StringAlignment.Center
                    grfx.DrawString(s, g_font, Brushes.Black, bpos.X + 5, bpos.Y, strformat)

                Case TaoHoukou.HoukouRight
                    strformat.Alignment = StringAlignment.Center
                    strformat.LineAlignment = StringAlignment.Near
                    grfx.DrawString(s, g_font, Brushes.Black, bpos.X, bpos.Y + 5, strformat)
                Case Else
                    grfx.DrawString(s, g_font, Brushes.Black, bpos.X + 5, bpos.Y)
            End Select

        End Using

    End Sub

#End Region

#Region "Member Value Draw"

    ''' <summary>
    ''' Clears the PictureBox's Image, gets a drawing surface from AutoGraphics, records its dpi,
    ''' and recomputes units per pixel from the current g_scale. drawcanvas is set to this box as a
    ''' side effect.
    ''' </summary>
    Friend Function NewAutoGraphics(ByVal picSource As PictureBox) As Graphics

        picSource.Image = Nothing
        Dim mygrfx As Graphics = zenteNix.taogrfx.AutoGraphics(picSource)

        g_dpix = mygrfx.DpiX
        g_dpiy = mygrfx.DpiY

        g_scalex = INCHMETER * g_scale / g_dpix
        g_scaley = INCHMETER * g_scale / g_dpiy

        drawcanvas = picSource

        Return mygrfx

    End Function

    Friend Sub CanvasRefresh()

        drawcanvas.Refresh()

    End Sub

    ''' <summary>
    ''' Changes the scale while keeping the window's left and bottom fixed, recomputes width,
    ''' height, top and right from the canvas size, and redraws. Example: at 96 dpi a scale of 200
    ''' gives 0.0254 * 200 / 96 ≈ 0.0529 units per pixel, so a 960-pixel-wide canvas spans about
    ''' 50.8 units.
    ''' </summary>
    Friend Sub SetScale(ByVal drawScale As Single)

        g_scalex = INCHMETER * drawScale / g_dpix
        g_scaley = INCHMETER * drawScale / g_dpix
        g_scaleheight = drawcanvas.Height * g_scaley
        g_scalewidth = drawcanvas.Width * g_scalex
        g_scaletop = g_scalebottom + g_scaleheight
        g_scaleright = g_scaleleft + g_scalewidth
        g_scale = drawScale

        ReDrawJob()

    End Sub

    ''' <summary>
    ''' Puts the window's lower-left corner at (left_x, bottom_y) at the given scale, after
    ''' recording the PictureBox's size. It returns without change when g_dpix or drawScale is 0.
    ''' Each call that gets past that check ends in ReDrawJob.
    ''' </summary>
    Friend Sub SetScale(ByVal left_x As Single, ByVal bottom_y As Single, ByVal PicBox As PictureBox, ByVal drawScale As Single)

        PictuboxSize(PicBox)

        If g_dpix * drawScale = 0 Then Exit Sub
        g_scalex = INCHMETER * drawScale / g_dpix
        g_scaley = INCHMETER * drawScale / g_dpix
        g_scaleleft = left_x
        g_scalebottom = bottom_y
        g_scaleheight = PicBox.Height * g_scaley
        g_scalewidth = PicBox.Width * g_scalex
        g_scaletop = bottom_y + g_scaleheight
        g_scaleright = left_x + g_scalewidth
        g_scale = drawScale

        ReDrawJob()

    End Sub

    ''' <summary>
    ''' Fits a drawing-space box into the PictureBox while keeping the pixel aspect ratio. If
    ''' SingleCompare returns -1, the width is recomputed from the height; if it returns 1, the
    ''' height is recomputed from the width. g_scale is then derived from the width through
    ''' To45Adust with one digit. This overload does not redraw.
    ''' </summary>
    Friend Sub SetScale(ByVal left_x As Single, ByVal right_x As Single, ByVal top_y As Single, ByVal bottom_y As Single, ByVal PicBox As PictureBox)

        Dim caspectratio As Single
        Dim boxwmm As Single
        Dim boxhmm As Single
        Dim pictureboxw As Single
        Dim pictureboxh As Single


        Dim xstrechfactor As Single
        Dim ystrechfactor As Single

        If g_dpix = 0 OrElse g_dpiy = 0 Then Exit Sub
        PictuboxSize(PicBox)

        ' Example: a 960 x 480 pixel box at 96 dpi measures 0.254 x 0.127 units with aspect 2.
        ' Fitting a 10 x 10 area gives stretch factors of about 39.4 and 78.7. On the -1 branch
        ' the width becomes 10 * 2 = 20, and g_scale ≈ 20 / 0.254 ≈ 78.7 before To45Adust.
        boxwmm = g_picwidth * INCHMETER / g_dpix
        boxhmm = g_picheight * INCHMETER / g_dpiy
        caspectratio = g_picwidth / g_picheight

        pictureboxw = right_x - left_x
        pictureboxh = top_y - bottom_y

        xstrechfactor = pictureboxw / boxwmm
        ystrechfactor = pictureboxh / boxhmm

        Dim sa() As Single
        Select Case zenteNix.taovalue.SingleCompare(xstrechfactor, ystrechfactor)
            Case -1
                pictureboxw = pictureboxh * caspectratio
            Case 1
                pictureboxh = pictureboxw / caspectratio
        End Select

        g_scale = zenteNix.taovalue.To45Adust(pictureboxw / boxwmm, 1)
        g_scaleheight = pictureboxh
        g_scalewidth = pictureboxw
        g_scaleleft = left_x
        g_scaletop = bottom_y + g_scaleheight
        g_scalebottom = bottom_y
        g_scaleright = left_x + g_scalewidth

        g_scalex = INCHMETER * g_scale / g_dpix
        g_scaley = INCHMETER * g_scale / g_dpiy

        ' The dash and the gap are each 5 * g_scalex long, so the pattern follows the new scale.
        sa = New Single(1) {}
        sa(0) = 5 * g_scalex
        sa(1) = 5 * g_scalex
        g_dashpen.DashPattern = sa

    End Sub

    ''' <summary>
    ''' Set Scale Value ( Draw Pixcel Size changed use)
    ''' </summary>
    Private Sub PixelToScale(ByVal scale As Single)

        ' Updates only the scale and both units-per-pixel factors; the caller must recompute the
        ' window extents.
        g_scale = scale
        g_scalex = INCHMETER * g_scale / g_dpix
        g_scaley = INCHMETER * g_scale / g_dpiy

    End Sub

    ''' <summary>
    ''' Draw Area Change for Pixel draw
    ''' </summary>
    Friend Sub SetScale(ByVal pos As Point, ByVal scale As Single, ByVal picbox As PictureBox)

        ' The pixel is converted with the old scale before PixelToScale changes it, so pinput is
        ' the drawing point under the pointer. The window is then resized for the new scale and
        ' re-centred on that point. Reversing these two steps would centre on a different point.
        Dim pinput As PointF = ScaleValue(pos)
        PixelToScale(scale)
        g_scalewidth = picbox.Width * g_scalex
        g_scaleheight = picbox.Height * g_scaley

        PictureBoxCenterMove(pinput, picbox)

    End Sub

    ''' <summary>
    ''' Re-centres on the given pixel without changing the scale.
    ''' </summary>
    Friend Sub MoveReDraw(ByVal pos As Point, ByVal picbox As PictureBox)

        SetScale(pos, g_scale, picbox)

    End Sub

    ''' <summary>
    ''' Pans by offsets in drawing units, clamping the new left and bottom at 0 before SetScale
    ''' applies them.
    ''' </summary>
    Friend Sub MoveReDraw(ByVal mX As Single, ByVal mY As Single, ByVal picbox As PictureBox)

        Dim lx As Single = g_scaleleft + mX
        Dim by As Single = g_scalebottom + mY

        If lx < 0 Then lx = 0
        If by < 0 Then by = 0
        SetScale(lx, by, picbox, g_scale)
        ReDrawJob()

    End Sub

#End Region

#Region "Screen Draw"

    ''' <summary>
    ''' Rebuilds grfx for Taomainin.PicDraw after disposing the previous one, which also refreshes
    ''' the dpi-based factors. It then draws the members first, and the axis band and grid dots over
    ''' them.
    ''' </summary>
    Public Sub ReDrawJob()

        If grfx IsNot Nothing Then grfx.Dispose()
        grfx = NewAutoGraphics(Taomainin.PicDraw)
        drawcanvas = Taomainin.PicDraw
        ReDraw(grfx, g_curkai)
        ScaleDraw(drawcanvas, g_font)
        GridDot()

    End Sub

    ''' <summary>
    ''' Zooms in around pos, which is treated as a screen position and converted to client
    ''' coordinates; both are shown in a message box first. The new scale is ToRoundUp(g_scale *
    ''' 0.08, 0) * 10. For g_scale 100 that is 8 * 10 = 80, fewer units per pixel, so the view
    ''' enlarges about that point.
    ''' </summary>
    Friend Sub EnlargementDraw(ByVal picbox As PictureBox, ByVal pos As Point)

        Dim cursorpos As Point
        Dim bpos As Point
        Dim s As String

        cursorpos = pos
        bpos = picbox.PointToClient(cursorpos)
        Dim NewScale As Single = zenteNix.taovalue.ToRoundUp(g_scale * 0.08, 0) * 10
        s = "Cursor=" & cursorpos.X.ToString & "-" & cursorpos.Y.ToString & vbCrLf
        s = s & "Client=" & bpos.X.ToString & "-" & bpos.Y.ToString

        MsgBox(s)
        SetScale(bpos, NewScale, picbox)


    End Sub

    ''' <summary>
    ''' Zooms out around the current cursor position. g_scale * 0.12 goes through ToRoundUp and is
    ''' multiplied by 10, so 100 becomes 120 and each pixel covers more drawing units.
    ''' </summary>
    Friend Sub ReductionDraw(ByVal picbox As PictureBox)

        Dim cursorpos As Point
        Dim bpos As Point
        cursorpos = Cursor.Position
        bpos = picbox.PointToClient(cursorpos)
        Dim NewScale As Single = zenteNix.taovalue.ToRoundUp(g_scale * 0.12, 0) * 10

        SetScale(bpos, NewScale, picbox)

    End Sub

    ''' <summary>
    ''' Records the box's size and position for the aspect-fitting SetScale.
    ''' </summary>
    Friend Sub PictuboxSize(ByVal PicBox As PictureBox)

        g_picwidth = PicBox.Width 'Size of Picturebox Width 
        g_picheight = PicBox.Height ' Size of Picturebox Height 
        g_picleft = PicBox.Left
        g_pictop = PicBox.Top

    End Sub

#End Region

#Region " Center Draw location"

    ''' <summary>
    ''' Converts a pixel position with the current scale and re-centres the window there.
    ''' </summary>
    Friend Sub PictureBoxCenterMove(ByVal Pos As Point, ByVal PicBox As PictureBox)

        Dim fpos As PointF = ScaleValue(Pos)
        PictureBoxCenterMove(fpos, PicBox)

    End Sub

    ''' <summary>
    ''' Moves the window so that Pos sits at its centre: the new left is Pos.X - width / 2 and the
    ''' new bottom is Pos.Y - height / 2, each clamped at 0. Example: width 10 and Pos.X 3 give -2,
    ''' which is clamped to 0, so points near the origin end up left of centre. SetScale then
    ''' redraws at the unchanged scale.
    ''' </summary>
    Friend Sub PictureBoxCenterMove(ByVal Pos As PointF, ByVal PicBox As PictureBox)


        Dim pw = g_scalewidth
        Dim ph = g_scaleheight
        Dim mx1 As Single = g_scaleleft + (pw / 2) - Pos.X
        Dim my1 As Single = g_scalebottom + (ph / 2) - Pos.Y
        Dim left As Single = g_scaleleft - mx1
        Dim bottom As Single = g_scalebottom - my1
        If left < 0 Then left = 0
        If bottom < 0 Then bottom = 0
        SetScale(left, bottom, PicBox, g_scale)


    End Sub

#End Region

#Region "Member Search & Data Draw"

    ''' <summary>
    ''' Looks for a crossing of member edges near pos: line members first, then rectangle edges,
    ''' then polygon edges. Each stage needs at least two candidate edges within g_module / 5 before
    ''' taolinesCross is asked for a crossing. The same tlinearray keeps growing across stages, so
    ''' later stages also see earlier candidates. With no result and kaino above 0, it retries with
    ''' kaino - 1, and kaino 0 means g_curkai to the search routines. It returns 1 with crosspos
    ''' set, or 0 with crosspos unchanged.
    ''' </summary>
    Friend Function TaoMemberCrossPoint(ByVal pos As PointF, ByRef crosspos As PointF, Optional ByVal kaino As Integer = 0) As Integer

        Dim crosspos1 As PointF
        Dim tlinearray As New ArrayList
        Dim result As Integer
        result = LineMemberSearch(pos, tlinearray, kaino)
        If result >= 2 Then
            crosspos1 = taolinesCross(tlinearray, pos)
            ' taolinesCross signals no crossing with X = 0, so only a positive X counts as found.
            If crosspos1.X > 0 Then
                crosspos = crosspos1
                Return 1
            End If
        End If

        result = RectMemberSearch(pos, tlinearray, kaino)
        If result >= 2 Then
            crosspos1 = taolinesCross(tlinearray, pos)
            If crosspos1.X > 0 Then
                crosspos = crosspos1
                Return 1
            End If
        End If

        result = PolyMemberSearch(pos, tlinearray, kaino)
        If result >= 2 Then
            crosspos1 = taolinesCross(tlinearray, pos)
            If crosspos1.X > 0 Then
                crosspos = crosspos1
                Return 1
            End If
        End If

        result = 0
        If kaino > 0 Then result = TaoMemberCrossPoint(pos, crosspos, kaino - 1)
        If result = 1 Then
            Return 1
        End If

        Return 0

    End Function

    ''' <summary>
    ''' Finds where tline meets a member edge near pos. Each stage starts a new candidate list and
    ''' needs only one candidate, and the first stage giving a crossing with positive X wins. The
    ''' default kaino of -1 makes the search routines use g_curkai.
    ''' </summary>
    Friend Function TaoMemberCrossPoint(ByVal pos As PointF, ByVal tline As zenteNix.taogrfx.TaoLine, ByRef crosspos As PointF, Optional ByVal kaino As Integer = -1) As Integer

        Dim tlinearray As New ArrayList
        Dim result As Integer
        Dim crosspos1 As PointF

        result = LineMemberSearch(pos, tlinearray, kaino)
        If result > 0 Then
            crosspos1 = taolinesCross(tlinearray, tline, pos)
            If crosspos1.X > 0 Then
                crosspos = crosspos1
                Return 1
            End If
        End If

        tlinearray = New ArrayList
        result = RectMemberSearch(pos, tlinearray, kaino)
        If result > 0 Then
            crosspos1 = taolinesCross(tlinearray, tline, pos)
            If crosspos1.X > 0 Then
                crosspos = crosspos1
                Return 1
            End If
        End If

        tlinearray = New ArrayList
        result = PolyMemberSearch(pos, tlinearray, kaino)
        If result > 0 Then
            crosspos1 = taolinesCross(tlinearray, tline, pos)
            If crosspos1.X > 0 Then
                crosspos = crosspos1
                Return 1
            End If
        End If

        Return 0

    End Function

    ''' <summary>
    ''' Intersects tline with each candidate edge and keeps the crossing nearest pos among those
    ''' that LineCrossPoint reports with a code from 1 to 9. The nearest one is returned only if it
    ''' lies closer than g_module / 5; otherwise an empty PointF with X = 0 comes back. The starting
    ''' minimum of 1000 also caps the distance considered.
    ''' </summary>
    Friend Function taolinesCross(ByVal tlinearray As ArrayList, ByVal tline As zenteNix.taogrfx.TaoLine, ByVal pos As PointF) As PointF

        Dim ca() As zenteNix.taogrfx.TaoLine = tlinearray.ToArray(GetType(zenteNix.taogrfx.TaoLine))
        Dim result As zenteNix.taogrfx.TaoLINEPOINT
        Dim crosspos1, pos1, pos2 As PointF
        pos1 = tline.pos1
        pos2 = tline.pos2
        Dim dis As Single
        Dim min As Single = 1000
        Dim crosspos As PointF

        For i As Integer = 0 To ca.Length - 1

            result = zenteNix.taogrfx.LineCrossPoint(ca(i).pos1, ca(i).pos2, pos1, pos2, crosspos1)

            If result > 0 AndAlso result < 10 Then
                dis = zenteNix.taovalue.PointPointLength(pos, crosspos1)
                Select Case zenteNix.taovalue.SingleCompare(min, dis)
                    Case 1
                        min = dis
                        crosspos = crosspos1
                End Select
            End If

        Next

        If zenteNix.taovalue.SingleCompare(g_module / 5, min) = 1 Then
            Return crosspos
        Else
            Return New PointF
        End If

    End Function

    ''' <summary>
    ''' Intersects every pair of candidate edges (i &lt; j). A single crossing is returned whatever
    ''' its distance from pos. With several, the one nearest pos and closer than g_module / 5 is
    ''' returned. When there are none, or none close enough, the result has X = 0.
    ''' </summary>
    Friend Function taolinesCross(ByVal tlinearray As ArrayList, ByVal pos As PointF) As PointF

        Dim ca() As zenteNix.taogrfx.TaoLine = tlinearray.ToArray(GetType(zenteNix.taogrfx.TaoLine))
        Dim result As zenteNix.taogrfx.TaoLINEPOINT
        Dim crosspos1 As PointF
        Dim leng As Integer = 0
        Dim crosspos(-1) As PointF

        For i As Integer = 0 To ca.Length - 2
            For j As Integer = i + 1 To ca.Length - 1

                result = zenteNix.taogrfx.LineCrossPoint(ca(i).pos1, ca(i).pos2, ca(j).pos1, ca(j).pos2, crosspos1)

                If result > 0 AndAlso result < 10 Then
                    ReDim Preserve crosspos(leng)
                    crosspos(leng) = crosspos1
                    leng = leng + 1
                End If
            Next
        Next

        If leng = 1 Then Return crosspos(0)

        Dim min As Single = g_module / 5
        Dim dis As Single
        crosspos1.X = 0

        For i As Integer = 0 To leng - 1

            dis = zenteNix.taovalue.PointPointLength(pos, crosspos(i))

            Select Case zenteNix.taovalue.SingleCompare(dis, min)
                Case -1
                    min = dis
                    crosspos1 = crosspos(i)
            End Select

        Next

        Return crosspos1

    End Function

    ''' <summary>
    ''' Adds to tlinearray each line edge of the listed kinds whose PerpendicularPoint distance to
    ''' pos is below g_module / 5, skipping edges already in the list. It returns the list's total
    ''' count, including entries the caller added before.
    ''' </summary>
    Friend Function LineMemberSearch(ByVal pos As PointF, ByRef tlinearray As ArrayList, Optional ByVal kaino As Integer = 0) As Integer

        Dim members() As TaoMember = New TaoMember() {TaoMember.KABE, TaoMember.HARI, _
            TaoMember.INWALL, TaoMember.TUMAKABE, TaoMember.TESURI, _
                TaoMember.TEMPLINE, TaoMember.RCHARI, TaoMember.MOYA}

        For i As Integer = 0 To members.Length - 1

            LineMemberSearch(pos, tlinearray, members(i), kaino)
        Next

        Return tlinearray.Count

    End Function

    ''' <summary>
    ''' kaino 0 or less means g_curkai. A row outside the array returns 0 without touching the list.
    ''' </summary>
    Friend Function LineMemberSearch(ByVal pos As PointF, ByRef tlinearray As ArrayList, ByVal member As TaoMember, Optional ByVal kaino As Integer = 0) As Integer

        Dim dmember(,) As TaoLoadMember = LoadMemberData(member)
        If dmember Is Nothing Then Return 0
        Dim kaiindex As Integer
        Dim mpos1, mpos2, crosspos As PointF
        Dim dis1, min As Single
        Dim tline As New zenteNix.taogrfx.TaoLine

        If kaino > 0 Then
            kaiindex = kaino - g_MemberProp(member).FirstKai
        Else
            kaiindex = g_curkai - g_MemberProp(member).FirstKai
        End If
        min = g_module / 5

        If kaiindex < 0 OrElse kaiindex > dmember.GetLength(0) - 1 Then Return 0

        For i As Integer = 0 To dmember.GetLength(1) - 1
            mpos1 = dmember(kaiindex, i).Pos1
            If mpos1.X = 0 Then Exit For
            mpos2 = dmember(kaiindex, i).Pos2
            dis1 = zenteNix.taogrfx.PerpendicularPoint(mpos1, mpos2, pos, crosspos)
            Select Case zenteNix.taovalue.SingleCompare(dis1, min)
                Case -1
                    tline.pos1 = mpos1
                    tline.pos2 = mpos2
                    If Not tlinearray.Contains(tline) Then
                        tlinearray.Add(tline)
                    End If
            End Select

        Next

        Return tlinearray.Count

    End Function

    ''' <summary>
    ''' Returns the slot of the first line in kaino whose distance to pos is below g_module / 5. It
    ''' returns -1 when no line qualifies, the array is missing or the row is out of range. Unlike
    ''' the list overloads, kaino is used exactly as given.
    ''' </summary>
    Friend Function LineMemberSearch(ByVal pos As PointF, ByVal member As TaoMember, ByVal kaino As Integer) As Integer

        Dim dmember(,) As TaoLoadMember = LoadMemberData(member)
        If dmember Is Nothing Then Return -1
        Dim kaiindex As Integer
        Dim mpos1, mpos2, crosspos As PointF
        Dim dis1, min As Single

        kaiindex = kaino - g_MemberProp(member).FirstKai
        min = g_module / 5

        If kaiindex < 0 OrElse kaiindex > dmember.GetLength(0) - 1 Then Return -1

        For i As Integer = 0 To dmember.GetLength(1) - 1
            mpos1 = dmember(kaiindex, i).Pos1
            If mpos1.X = 0 Then Exit For
            mpos2 = dmember(kaiindex, i).Pos2
            dis1 = zenteNix.taogrfx.PerpendicularPoint(mpos1, mpos2, pos, crosspos)
            Select Case zenteNix.taovalue.SingleCompare(dis1, min)
                Case -1
                    Return i
            End Select

        Next

        Return -1

    End Function

    ''' <summary>
    ''' Returns the single nearest line edge across the listed kinds on g_curkai. The threshold
    ''' starts at g_module / 5 and tightens to each better distance found. When no edge is close
    ''' enough, the returned TaoLine keeps its initial values.
    ''' </summary>
    Friend Function LineMemberSearch(ByVal pos As PointF) As zenteNix.taogrfx.TaoLine

        Dim members() As TaoMember = New TaoMember() {TaoMember.KABE, TaoMember.HARI, _
            TaoMember.INWALL, TaoMember.TUMAKABE, TaoMember.TESURI, _
            TaoMember.TEMPLINE, TaoMember.RCHARI, TaoMember.MOYA}
        Dim dmember(,) As TaoLoadMember
        Dim kaiindex As Integer
        Dim mpos1, mpos2, crosspos As PointF
        Dim dis1, min As Single

        min = g_module / 5
        Dim tline As New zenteNix.taogrfx.TaoLine

        For i As Integer = 0 To members.Length - 1

            kaiindex = g_curkai - g_MemberProp(members(i)).FirstKai
            If kaiindex < 0 Then Continue For
            dmember = LoadMemberData(members(i))
            If kaiindex > dmember.GetLength(0) - 1 Then Continue For
            For j As Integer = 0 To dmember.GetLength(1) - 1

                mpos1 = dmember(kaiindex, j).Pos1
                If mpos1.X = 0 Then Exit For
                mpos2 = dmember(kaiindex, j).Pos2
                dis1 = zenteNix.taogrfx.PerpendicularPoint(mpos1, mpos2, pos, crosspos)

                Select Case zenteNix.taovalue.SingleCompare(dis1, min)
                    Case -1
                        tline.pos1 = mpos1
                        tline.pos2 = mpos2
                        min = dis1
                End Select

            Next

        Next

        Return tline

    End Function

    ''' <summary>
    ''' Collects rectangle edges near pos for EBALC, EYANE, EYUKA and GOUSEI, stopping as soon as
    ''' one member's call leaves the running count at 2. That count includes candidates already in
    ''' tlinearray.
    ''' </summary>
    Friend Function RectMemberSearch(ByVal pos As PointF, ByRef tlinearray As ArrayList, Optional ByVal kaino As Integer = 0) As Integer


        Dim members() As TaoMember = New TaoMember() {TaoMember.EBALC, TaoMember.EYANE, TaoMember.EYUKA, TaoMember.GOUSEI}
        Dim i As Integer
        Dim result As Integer = 0

        For i = 0 To members.Length - 1

            result = RectMemberSearch(pos, tlinearray, members(i), kaino)
            If result = 2 Then Exit For

        Next

        Return result

    End Function

    ''' <summary>
    ''' Point2Poly turns each used rectangle into a vertex list, and PolyLineSearch tests its edges
    ''' against its own g_module / 5 threshold. kaino 0 or less means g_curkai.
    ''' </summary>
    Friend Function RectMemberSearch(ByVal pos As PointF, ByRef tlinearray As ArrayList, ByVal member As TaoMember, Optional ByVal kaino As Integer = 0) As Integer

        Dim dmember(,) As TaoRectMember = RectMemberData(member)
        If dmember Is Nothing Then Return 0
        Dim kaiindex As Integer
        Dim min As Single = g_module / 5
        Dim poly() As PointF

        If kaino > 0 Then
            kaiindex = kaino - g_MemberProp(member).FirstKai
        Else
            kaiindex = g_curkai - g_MemberProp(member).FirstKai
        End If

        If kaiindex < 0 OrElse kaiindex > dmember.GetLength(0) - 1 Then Return 0

        For i As Integer = 0 To dmember.GetLength(1) - 1

            If dmember(kaiindex, i).Pos1.X = 0 Then Exit For
            poly = zenteNix.taogrfx.Point2Poly(dmember(kaiindex, i).Pos1, dmember(kaiindex, i).Pos2)
            PolyLineSearch(poly, pos, tlinearray)
        Next

        Return tlinearray.Count

    End Function

    ''' <summary>
    ''' Same pattern for the polygon kinds, stopping when one member's call leaves the running count
    ''' at 1.
    ''' </summary>
    Friend Function PolyMemberSearch(ByVal pos As PointF, ByRef tlinearray As ArrayList, Optional ByVal kaino As Integer = 0) As Integer

        Dim members() As TaoMember = New TaoMember() {TaoMember.EBALC3, TaoMember.EYANE3, TaoMember.EYUKA3, TaoMember.YANEMEN, TaoMember.GOUSEI3}
        Dim i As Integer
        Dim result As Integer = 0

        For i = 0 To members.Length - 1

            result = PolyMemberSearch(pos, tlinearray, members(i), kaino)
            If result = 1 Then Exit For

        Next

        Return result

    End Function


    ''' <summary>
    ''' Tests the edges of each used polygon in the row through PolyLineSearch. The first Area = 0
    ''' slot ends the row.
    ''' </summary>
    Friend Function PolyMemberSearch(ByVal pos As PointF, ByRef tlinearray As ArrayList, ByVal member As TaoMember, Optional ByVal kaino As Integer = 0) As Integer

        Dim dmember(,) As TaoPolyLoad = PolyMemberData(member)
        If dmember Is Nothing Then Return 0
        Dim kaiindex As Integer
        Dim min As Single = g_module / 5
        Dim poly() As PointF

        If kaino > 0 Then
            kaiindex = kaino - g_MemberProp(member).FirstKai
        Else
            kaiindex = g_curkai - g_MemberProp(member).FirstKai
        End If

        If kaiindex < 0 OrElse kaiindex > dmember.GetLength(0) - 1 Then Return 0

        For i As Integer = 0 To dmember.GetLength(1) - 1

            If dmember(kaiindex, i).Area = 0 Then Exit For
            poly = dmember(kaiindex, i).pos
            PolyLineSearch(poly, pos, tlinearray)

        Next

        Return tlinearray.Count


    End Function

    ''' <summary>
    ''' Tests each consecutive vertex pair, poly(j) to poly(j + 1). No edge is formed from the last
    ''' vertex back to the first, so a closed outline must repeat its first vertex for that side to
    ''' be tested. Qualifying edges are added once, and the list's total count is returned.
    ''' </summary>
    Friend Function PolyLineSearch(ByVal poly() As PointF, ByVal pos As PointF, ByRef tlinearray As ArrayList) As Integer

        Dim hpos As PointF
        Dim dis As Single
        Dim min As Single = g_module / 5
        Dim tline As New zenteNix.taogrfx.TaoLine

        For j As Integer = 0 To poly.Length - 2

            dis = zenteNix.taogrfx.PerpendicularPoint(poly(j), poly(j + 1), pos, hpos)

            Select Case zenteNix.taovalue.SingleCompare(dis, min)
                Case -1
                    tline.pos1 = poly(j)
                    tline.pos2 = poly(j + 1)
                    If Not tlinearray.Contains(tline) Then
                        tlinearray.Add(tline)
                    End If
            End Select

        Next

        Return tlinearray.Count

    End Function

    ''' <summary>
    ''' outline is a list of rings, each an ArrayList converted by ArrayList2PointF, and every
    ''' ring's edges are tested into the same list.
    ''' </summary>
    Friend Function PolyLineSearch(ByVal outline As ArrayList, ByVal pos As PointF, ByRef tlinearray As ArrayList) As Integer

        Dim po() As PointF
        Dim al As ArrayList
        For i As Integer = 0 To outline.Count - 1

            al = outline.Item(i)
            po = zenteNix.taovalue.ArrayList2PointF(al, 0)
            PolyLineSearch(po, pos, tlinearray)

        Next

        Return tlinearray.Count

    End Function

    ''' <summary>
    ''' Finds where the segment pos1-pos2 crosses a member edge near pos, trying line, rectangle and
    ''' polygon members in that order. It returns 1 at the first success and 0 when none succeeds.
    ''' </summary>
    Friend Function TaoMemberCrossPoint(ByVal pos As PointF, ByVal pos1 As PointF, ByVal pos2 As PointF, ByRef crosspos As PointF, Optional ByVal kaino As Integer = 0) As Integer

        Dim crosspos1 As PointF
        Dim result As Integer
        result = LineMemberCrossPoint(pos, pos1, pos2, crosspos1, kaino)
        If result = 1 Then
            crosspos = crosspos1
            Return 1
        End If

        result = RectMemberCrossPoint(pos, pos1, pos2, crosspos1, kaino)
        If result = 1 Then
            crosspos = crosspos1
            Return 1
        End If

        result = PolyMemberCrossPoint(pos, pos1, pos2, crosspos1, kaino)
        If result = 1 Then
            crosspos = crosspos1
            Return 1
        End If

        Return 0

    End Function

    ''' <summary>
    ''' Tries each listed line kind in turn and stops at the first one that reports a crossing.
    ''' </summary>
    Friend Function LineMemberCrossPoint(ByVal pos As PointF, ByVal pos1 As PointF, ByVal pos2 As PointF, ByRef crosspos As PointF, Optional ByVal kaino As Integer = 0) As Integer

        Dim members() As TaoMember = New TaoMember() {TaoMember.HARI, TaoMember.KABE, TaoMember.INWALL, _
                    TaoMember.TUMAKABE, TaoMember.TESURI, _
                    TaoMember.TEMPLINE, TaoMember.RCHARI, TaoMember.MOYA}
        Dim i As Integer
        Dim result As Integer = 0

        For i = 0 To members.Length - 1

            result = LineMemberCrossPoint(pos, pos1, pos2, crosspos, members(i), kaino)
            If result = 1 Then Exit For

        Next

        Return result

    End Function

    ''' <summary>
    ''' Among crossings of pos1-pos2 with the row's lines (LineCrossPoint codes 1 to 9), tracks the
    ''' one nearest pos within g_module / 2, then accepts it only if it lies within g_module / 5.
    ''' Example: with g_module 1000, a crossing 300 from pos is tracked but rejected, while one 150
    ''' away is returned.
    ''' </summary>
    Friend Function LineMemberCrossPoint(ByVal pos As PointF, ByVal pos1 As PointF, ByVal pos2 As PointF, ByRef crosspos As PointF, ByVal member As TaoMember, Optional ByVal kaino As Integer = 0) As Integer

        Dim dmember(,) As TaoLoadMember = LoadMemberData(member)
        If dmember Is Nothing Then Return 0
        Dim kaiindex As Integer
        Dim mpos1, mpos2, crosspos1, nearpos As PointF
        Dim dis1, min As Single
        Dim result1 As zenteNix.taogrfx.TaoLINEPOINT

        min = g_module / 2

        If kaino > 0 Then
            kaiindex = kaino - g_MemberProp(member).FirstKai
        Else
            kaiindex = g_curkai - g_MemberProp(member).FirstKai
        End If

        If kaiindex < 0 OrElse kaiindex > dmember.GetLength(0) - 1 Then Exit Function

        For i As Integer = 0 To dmember.GetLength(1) - 1

            If dmember(kaiindex, i).Pos1.X = 0 Then Exit For
            mpos1 = dmember(kaiindex, i).Pos1
            mpos2 = dmember(kaiindex, i).Pos2
            result1 = zenteNix.taogrfx.LineCrossPoint(pos1, pos2, mpos1, mpos2, crosspos1)

            If result1 > 0 AndAlso result1 < 10 Then
                dis1 = zenteNix.taovalue.PointPointLength(pos, crosspos1)
                Select Case zenteNix.taovalue.SingleCompare(dis1, min)
                    Case -1
                        min = dis1
                        nearpos = crosspos1
                End Select
            End If

        Next


        Select Case zenteNix.taovalue.SingleCompare(min, g_module / 5)
            Case -1
                crosspos = nearpos
                Return 1
        End Select

        Return 0

    End Function

    Friend Function RectMemberCrossPoint(ByVal pos As PointF, ByVal pos1 As PointF, ByVal pos2 As PointF, ByRef crosspos As PointF, Optional ByVal kaino As Integer = 0) As Integer

        Dim members() As TaoMember = New TaoMember() {TaoMember.EBALC, TaoMember.EYANE, TaoMember.EYUKA, TaoMember.GOUSEI}
        Dim i, result As Integer

        For i = 0 To members.Length - 1

            result = RectMemberCrossPoint(pos, pos1, pos2, crosspos, members(i), kaino)
            If result = 1 Then Exit For

        Next

        Return result

    End Function

    ''' <summary>
    ''' Tests all four sides of each used rectangle, going round the corners mpos1 (Pos1), mpos
    ''' (Pos2.X, Pos1.Y), mpos2 (Pos2) and mpos3 (Pos1.X, Pos2.Y). min carries over from one
    ''' rectangle to the next, and the routine returns as soon as min drops below g_module / 5, so
    ''' the first rectangle to qualify wins.
    ''' </summary>
    Friend Function RectMemberCrossPoint(ByVal pos As PointF, ByVal pos1 As PointF, ByVal pos2 As PointF, _
        ByRef crosspos As PointF, ByVal member As TaoMember, Optional ByVal kaino As Integer = 0) As Integer

        Dim dmember(,) As TaoRectMember = RectMemberData(member)
        If dmember Is Nothing Then Return 0
        Dim kaiindex As Integer
        Dim mpos1, mpos2, mpos, mpos3, crosspos1, nearpos As PointF
        Dim dis1, min As Single
        Dim result1 As zenteNix.taogrfx.TaoLINEPOINT

        min = g_module / 2

        If kaino > 0 Then
            kaiindex = kaino - g_MemberProp(member).FirstKai
        Else
            kaiindex = g_curkai - g_MemberProp(member).FirstKai
        End If

        If kaiindex < 0 OrElse kaiindex > dmember.GetLength(0) - 1 Then Return 0


        For i As Integer = 0 To dmember.GetLength(1) - 1

            mpos1 = dmember(kaiindex, i).Pos1
            If mpos1.X = 0 Then Exit For
            mpos2 = dmember(kaiindex, i).Pos2
            mpos = New PointF(mpos2.X, mpos1.Y)
            mpos3 = New PointF(mpos1.X, mpos2.Y)

            result1 = zenteNix.taogrfx.LineCrossPoint(pos1, pos2, mpos1, mpos, crosspos1)

            If result1 > 0 AndAlso result1 < 10 Then
                dis1 = zenteNix.taovalue.PointPointLength(pos, crosspos1)
                Select Case zenteNix.taovalue.SingleCompare(dis1, min)
                    Case -1
                        min = dis1
                        nearpos = crosspos1
                End Select
            End If

            result1 = zenteNix.taogrfx.LineCrossPoint(pos1, pos2, mpos, mpos2, crosspos1)

            If result1 > 0 AndAlso result1 < 10 Then
                dis1 = zenteNix.taovalue.PointPointLength(pos, crosspos1)
                Select Case zenteNix.taovalue.SingleCompare(dis1, min)
                    Case -1
                        min = dis1
                        nearpos = crosspos1
                End Select
            End If

            result1 = zenteNix.taogrfx.LineCrossPoint(pos1, pos2, mpos2, mpos3, crosspos1)

            If result1 > 0 AndAlso result1 < 10 Then
                dis1 = zenteNix.taovalue.PointPointLength(pos, crosspos1)
                Select Case zenteNix.taovalue.SingleCompare(dis1, min)
                    Case -1
                        min = dis1
                        nearpos = crosspos1
                End Select
            End If

            result1 = zenteNix.taogrfx.LineCrossPoint(pos1, pos2, mpos3, mpos1, crosspos1)

            If result1 > 0 AndAlso result1 < 10 Then
                dis1 = zenteNix.taovalue.PointPointLength(pos, crosspos1)

                Select Case zenteNix.taovalue.SingleCompare(dis1, min)
                    Case -1
                        min = dis1
                        nearpos = crosspos1
                End Select
            End If

            Select Case zenteNix.taovalue.SingleCompare(min, g_module / 5)
                Case -1
                    crosspos = nearpos
                    Return 1
            End Select

        Next

        Return 0

    End Function

    ''' <summary>
    ''' Tries each listed polygon kind in turn and stops at the first one that reports a crossing.
    ''' </summary>
    Friend Function PolyMemberCrossPoint(ByVal pos As PointF, ByVal pos1 As PointF, ByVal pos2 As PointF, ByRef crosspos As PointF, Optional ByVal kaino As Integer = 0) As Integer

        Dim members() As TaoMember = New TaoMember() {TaoMember.EBALC3, TaoMember.EYANE3, TaoMember.EYUKA3, TaoMember.YANEMEN, TaoMember.GOUSEI3}
        Dim i, result As Integer

        For i = 0 To members.Length - 1

            result = PolyMemberCrossPoint(pos, pos1, pos2, crosspos, members(i), kaino)
            If result = 1 Then Exit For

        Next

        Return result

    End Function

    ''' <summary>
    ''' Walks the consecutive vertex pairs of each used polygon, tracking the crossing nearest pos
    ''' within g_module / 2. After all polygons are done, it accepts that crossing only if it lies
    ''' closer than g_module / 5.
    ''' </summary>
    Friend Function PolyMemberCrossPoint(ByVal pos As PointF, ByVal pos1 As PointF, ByVal pos2 As PointF, ByRef crosspos As PointF, ByVal member As TaoMember, Optional ByVal kaino As Integer = 0) As Integer

        Dim dmember(,) As TaoPolyLoad = PolyMemberData(member)
        If dmember Is Nothing Then Return 0
        Dim kaiindex As Integer
        Dim mpos(), crosspos1, nearpos As PointF
        Dim dis1, min As Single
        Dim result1 As zenteNix.taogrfx.TaoLINEPOINT

        min = g_module / 2
        If kaino > 0 Then
            kaiindex = kaino - g_MemberProp(member).FirstKai
        Else
            kaiindex = g_curkai - g_MemberProp(member).FirstKai
        End If

        If kaiindex < 0 OrElse kaiindex > dmember.GetLength(0) - 1 Then Exit Function
        For i As Integer = 0 To dmember.GetLength(1) - 1

            If dmember(kaiindex, i).Area = 0 Then Exit For
            mpos = dmember(kaiindex, i).pos

            For j As Integer = 0 To mpos.Length - 2

                result1 = zenteNix.taogrfx.LineCrossPoint(pos1, pos2, mpos(j), mpos(j + 1), crosspos1)

                If result1 > 0 AndAlso result1 < 10 Then
                    dis1 = zenteNix.taovalue.PointPointLength(pos, crosspos1)

                    Select Case zenteNix.taovalue.SingleCompare(dis1, min)
                        Case -1
                            min = dis1
                            nearpos = crosspos1
                    End Select
                End If

            Next

        Next

        Select Case zenteNix.taovalue.SingleCompare(min, g_module / 5)
            Case -1
                crosspos = nearpos
                Return 1
        End Select

        Return 0

    End Function

    ''' <summary>
    ''' Snaps a pixel position for the current kai. With no collected coordinates, it falls back to
    ''' grid rounding and stores the result through PosDataSet. Otherwise it finds the neighbouring
    ''' member coordinates on each axis, and if their lower corner (mx1, my1) is within g_module / 5
    ''' it returns that corner. Failing that, each axis separately takes whichever is closer: the
    ''' nearer member coordinate or the grid-rounded value. It returns 0 when the lists do not exist
    ''' and 1 otherwise.
    ''' </summary>
    Friend Function PosRound(ByVal Pos As Point, ByRef SearchPos As PointF, Optional ByVal digits As Integer = 4) As Integer

        If g_posxarray Is Nothing Then Exit Function
        Dim kai As Integer = g_curkai
        Dim apos As PointF = ScaleValue(Pos, digits)
        Dim cpos As PointF

        If g_posxarray(kai).Count = 0 OrElse g_posyarray(kai).Count = 0 Then

            cpos = GridRound(apos, g_gridnx, g_gridny, digits)
            SearchPos = cpos
            PosDataSet(kai, cpos)
            Return 1

        End If

        Dim pox() As Single = zenteNix.taovalue.List2SingleArray(g_posxarray(kai))
        Dim poy() As Single = zenteNix.taovalue.List2SingleArray(g_posyarray(kai))
        Dim px, py As Integer
        px = NearBinarySearch(pox, apos.X)
        py = NearBinarySearch(poy, apos.Y)

        'Marge の頭とGrid原点の一致チェック

        Dim gpos As PointF
        Dim x1, y1, x, y, dx1, dx2, dy1, dy2 As Single
        Dim hk1 As Integer
        Dim leng As Integer

        Dim mx1, mx2, my1, my2 As Single
        ' px is the lower of two neighbouring member coordinates, so px + 1 must also exist. On or
        ' past the last coordinate, the upper neighbour is taken as one grid step further, g_module /
        ' g_gridnx.
        If px >= 0 AndAlso px < pox.Length - 1 Then
            mx1 = g_posxarray(kai).Item(px)
            mx2 = g_posxarray(kai).Item(px + 1)
        Else
            leng = g_posxarray(kai).Count - 1
            mx1 = g_posxarray(kai).Item(leng)
            mx2 = mx1 + g_module / g_gridnx
        End If

        If py >= 0 AndAlso py < poy.Length - 1 Then
            my1 = g_posyarray(kai).Item(py)
            my2 = g_posyarray(kai).Item(py + 1)
        Else
            leng = g_posyarray(kai).Count - 1
            my1 = g_posyarray(kai).Item(leng)
            my2 = my1 + g_module / g_gridny
        End If

        gpos = New PointF(mx1, my1)

        If zenteNix.taovalue.PointPointLength(gpos, apos) <= g_module / 5 Then
            SearchPos = gpos
            Return 1
        End If
        Dim l1 As Single = zenteNix.taovalue.PointPointLength(gpos, apos)

        ' Example: neighbours 100 and 200 with pointer X 180 give dx1 = 80 and dx2 = 20. If
        ' SingleCompare returns 1 for that, mx2 = 200 becomes the member candidate x1.
        dx1 = System.Math.Abs(mx1 - apos.X)
        dx2 = System.Math.Abs(mx2 - apos.X)
        hk1 = zenteNix.taovalue.SingleCompare(dx1, dx2)

        If hk1 = 1 Then
            x1 = mx2
        Else
            x1 = mx1
        End If

        dy1 = System.Math.Abs(my1 - apos.Y)
        dy2 = System.Math.Abs(my2 - apos.Y)
        hk1 = zenteNix.taovalue.SingleCompare(dy1, dy2)

        If hk1 = 1 Then
            y1 = my2
        Else
            y1 = my1
        End If

        ' The grid candidate comes from GridRoundX. An x1 of 0 or less counts as no member
        ' candidate, and the grid value is used.
        x = GridRoundX(apos.X, g_gridnx, digits)
        If x1 > 0 Then
            dx1 = System.Math.Abs(x - apos.X)
            dx2 = System.Math.Abs(x1 - apos.X)
            hk1 = zenteNix.taovalue.SingleCompare(dx1, dx2)
            If hk1 = 1 Then
                SearchPos.X = x1
            Else
                SearchPos.X = x
            End If
        Else
            SearchPos.X = x
        End If

        y = GridRoundY(apos.Y, g_gridny, digits)
        If y1 > 0 Then
            dy1 = System.Math.Abs(y - apos.Y)
            dy2 = System.Math.Abs(y1 - apos.Y)
            hk1 = zenteNix.taovalue.SingleCompare(dy1, dy2)

            If hk1 = 1 Then
                SearchPos.Y = y1
            Else
                SearchPos.Y = y
            End If
        Else
            SearchPos.Y = y
        End If

        Return 1

    End Function

#Region "Grid"

    ''' <summary>
    ''' Rounds pos to a grid step inside the module span that contains it. The span starts at
    ''' g_xmodule(index), is JikuSpanX wide, and is cut into gridN steps. moves = Fix(2 * space /
    ''' gridspan) counts half steps and is bumped when odd. Example: span start 0, gridspan 0.5 and
    ''' pos 0.3 give 1.2 → 1 → 2 half steps → 0.5, while pos 0.2 gives 0.8 → 0 → 0.
    ''' </summary>
    Friend Function GridRoundX(ByVal pos As Single, ByVal gridN As Integer, Optional ByVal digits As Integer = 4) As Single

        Dim index As Integer = JikuNoX(pos)
        ' When JikuNoX returns -1, the span starts at 0 and g_xmodule(0) is its width; any index
        ' below -1 returns 0.
        If index < -1 Then Return 0
        Dim mz As Single = 0
        Dim m As Single
        Dim gd As Single

        If index = -1 Then
            gd = g_xmodule(0)
        Else
            mz = g_xmodule(index)
            gd = JikuSpanX(pos)
        End If

        ' A gridN of 0 is treated as 1 so the division by it is defined. gridspan keeps one more
        ' digit than the final result.
        If gridN = 0 Then gridN = 1
        Dim gridspan As Single = zenteNix.taovalue.To45Adust(gd / gridN, digits + 1)
        Dim space As Single = pos - mz
        Dim moves As Integer = CInt(Fix(2 * space / gridspan))
        If moves Mod 2 = 1 Then moves = moves + 1
        m = mz + moves * gridspan / 2
        m = zenteNix.taovalue.To45Adust(m, digits)

        Return m

    End Function

    ''' <summary>
    ''' Y counterpart of GridRoundX, using JikuNoY and JikuSpanY, without the special case for index
    ''' -1.
    ''' </summary>
    Friend Function GridRoundY(ByVal pos As Single, ByVal gridN As Integer, Optional ByVal digits As Integer = 4) As Single

        Dim index As Integer = JikuNoY(pos)
        Dim mz As Single = g_ymodule(index)
        Dim m As Single
        Dim gd As Single = JikuSpanY(pos)

        If gridN = 0 Then gridN = 1
        Dim gridspan As Single = zenteNix.taovalue.To45Adust(gd / gridN, digits + 1)
        Dim space As Single = pos - mz
        Dim moves As Integer = CInt(Fix(2 * space / gridspan))
        If moves Mod 2 = 1 Then moves = moves + 1
        m = mz + moves * gridspan / 2
        m = zenteNix.taovalue.To45Adust(m, digits)

        Return m

    End Function

    ''' <summary>
    ''' An axis whose grid count is 0 or less passes through unchanged.
    ''' </summary>
    Friend Function GridRound(ByVal Pos As PointF, ByVal gridNx As Integer, ByVal gridNy As Integer, Optional ByVal digits As Integer = 4) As PointF

        Dim x As Single = Pos.X
        If gridNx > 0 Then
            x = GridRoundX(x, gridNx, digits)
        End If

        Dim y As Single = Pos.Y

        If gridNy > 0 Then
            y = GridRoundY(y, gridNy, digits)
        End If

        Return New PointF(x, y)

    End Function

#End Region

#End Region

#Region "Member Properties"

    Friend Function taoMemberToMembertype(ByVal member As TaoMember) As TaoMemberType
        Return g_MemberProp(member).DrawTool
    End Function

#End Region


#Region "Mark Search and New Data"

    ''' <summary>
    ''' Finds the index mark within 5 pixels of pos for the member's draw tool, also checking the
    ''' paired data. A rectangle or line-rect miss is retried on member + _PLUS3 as polygons, and a
    ''' polygon miss on member - _PLUS3 as rectangles or line-rects. When the partner matches, the
    ''' ByRef member is replaced by it so the caller knows which data the index refers to. It
    ''' returns -1 when nothing matches.
    ''' </summary>
    Friend Function MarkSearch(ByVal pos As Point, ByRef member As TaoMember) As Integer

        Dim index As Integer = -1

        Select Case g_MemberProp(member).DrawTool
            Case TaoMemberType.LINE
                index = MarkSearchLine(member, pos)
            Case TaoMemberType.LINERECT
                index = MarkSearchLine(member, pos)
                If index < 0 Then
                    Dim mem1 As TaoMember = member + _PLUS3
                    index = MarkSearchPoly(pos, mem1)
                    If index >= 0 Then member = mem1
                End If
            Case TaoMemberType.POINT
                index = MarkSearchColm(pos)
            Case TaoMemberType.POLY
                index = MarkSearchPoly(pos, member)
                If index = -1 Then
                    Dim mem2 As TaoMember = member - _PLUS3
                    If g_MemberProp(mem2).DrawTool = TaoMemberType.RECT Then
                        index = MarkSearchRect(pos, mem2)
                    ElseIf g_MemberProp(mem2).DrawTool = TaoMemberType.LINERECT Then
                        index = MarkSearchLine(mem2, pos)
                    End If

                    If index >= 0 Then member = mem2
                End If
            Case TaoMemberType.RECT
                index = MarkSearchRect(pos, member)
                If index < 0 Then
                    Dim mem1 As TaoMember = member + _PLUS3
                    index = MarkSearchPoly(pos, mem1)
                    If index >= 0 Then member = mem1
                End If
        End Select


        Return index

    End Function

    ''' <summary>
    ''' Compares the pointer with the pixel position of each used rectangle's corner midpoint and
    ''' returns the first slot within 5 pixels.
    ''' </summary>
    Private Function MarkSearchRect(ByVal pos As Point, ByVal member As TaoMember) As Integer

        Dim dmember(,) As TaoRectMember = RectMemberData(member)
        Dim kaiindex As Integer = g_curkai - g_MemberProp(member).FirstKai
        Dim dis As Integer
        Dim cpos As New PointF
        Dim bpos As Point

        For i As Integer = 0 To dmember.GetLength(1) - 1

            If dmember(kaiindex, i).Pos1.X = 0 Then Exit For

            cpos.X = (dmember(kaiindex, i).Pos1.X + dmember(kaiindex, i).Pos2.X) / 2
            cpos.Y = (dmember(kaiindex, i).Pos1.Y + dmember(kaiindex, i).Pos2.Y) / 2

            bpos = ClientValue(cpos)
            dis = zenteNix.taovalue.PointPointLength(pos, bpos)

            If dis <= 5 Then Return i

        Next

        Return -1

    End Function

    ''' <summary>
    ''' Same midpoint test for line entries, using the midpoint of Pos1 and Pos2.
    ''' </summary>
    Private Function MarkSearchLine(ByVal mem As TaoMember, ByVal pos As Point) As Integer

        Dim dmember(,) As TaoLoadMember = LoadMemberData(mem)
        Dim kaiindex As Integer = g_curkai - g_MemberProp(mem).FirstKai

        Dim dis As Integer
        Dim cpos As New PointF
        Dim bpos As Point

        For i As Integer = 0 To dmember.GetLength(1) - 1

            If dmember(kaiindex, i).Pos1.X = 0 Then Exit For
            cpos.X = (dmember(kaiindex, i).Pos1.X + dmember(kaiindex, i).Pos2.X) / 2
            cpos.Y = (dmember(kaiindex, i).Pos1.Y + dmember(kaiindex, i).Pos2.Y) / 2
            bpos = ClientValue(cpos)
            dis = zenteNix.taovalue.PointPointLength(pos, bpos)
            If dis <= 5 Then Return i
        Next


        Return -1

    End Function

    ''' <summary>
    ''' Uses g_curmember's column data, since MarkSearch passes no member, and tests each column's
    ''' own position.
    ''' </summary>
    Private Function MarkSearchColm(ByVal pos As Point) As Integer

        Dim dmember(,) As TaoColm = ColmMemberData(g_curmember)
        Dim kaiindex As Integer = g_curkai - g_MemberProp(g_curmember).FirstKai
        Dim dis As Integer
        Dim cpos As Point

        For i As Integer = 0 To dmember.GetLength(1) - 1

            If dmember(kaiindex, i).Pos.X = 0 Then Exit For

            cpos = ClientValue(dmember(kaiindex, i).Pos)
            dis = zenteNix.taovalue.PointPointLength(pos, cpos)

            If dis <= 5 Then
                Return i
            End If
        Next

        Return -1

    End Function

    ''' <summary>
    ''' Matches against the polygon centroid (Gx, Gy), which is where PolyMemberDraw and
    ''' PolyMemberMark put their labels.
    ''' </summary>
    Private Function MarkSearchPoly(ByVal pos As Point, ByVal member As TaoMember) As Integer

        Dim dmember(,) As TaoPolyLoad = PolyMemberData(member)
        Dim kaiindex As Integer = g_curkai - g_MemberProp(member).FirstKai
        Dim cpos As Point
        Dim dis As Integer

        For i As Integer = 0 To dmember.GetLength(1) - 1

            If dmember(kaiindex, i).Area = 0 Then Exit For
            cpos = ClientValue(dmember(kaiindex, i).Gx, dmember(kaiindex, i).Gy)
            dis = zenteNix.taovalue.PointPointLength(pos, cpos)

            If dis <= 5 Then
                Return i
            End If
        Next

        Return -1

    End Function

    ''' <summary>
    ''' When either grid count is 0, the pointer is not snapped: the pixel is returned unchanged,
    ''' with its drawing position from ScaleValue. Otherwise PosRound snaps in drawing units, and
    ''' the pixel result is mapped back from the snapped point. Both paths return 1; PosRound's own
    ''' result is not passed on.
    ''' </summary>
    Friend Function PointSearch(ByVal Pos As Point, ByRef SearchPos As Point, ByRef SearchPosF As PointF) As Integer

        Dim cpos As PointF

        If g_gridnx = 0 OrElse g_gridny = 0 Then
            SearchPos = Pos
            SearchPosF = ScaleValue(Pos, 4)
            Return 1
        End If

        Dim result As Integer = PosRound(Pos, cpos, 4)
        SearchPos = ClientValue(cpos)
        SearchPosF = cpos
        Return 1

    End Function

#End Region

#Region "Search Member Draw"


    ''' <summary>
    ''' Draws each search hit on g_curkai and returns, among the points those draws report, the one
    ''' closest to the drawing origin (0, 0). (0, 0) comes back when no hit is on g_curkai.
    ''' </summary>
    Friend Function SearchMemberDraw(ByVal search() As TaoSeachedMember) As PointF

        Dim zm As Single = Single.MaxValue
        Dim z As Single
        Dim apos As New PointF
        Dim zpos As PointF

        For i As Integer = 0 To search.Length - 1

            If search(i).kaino = g_curkai Then
                zpos = SearchMemberDraw(search(i))
                z = zenteNix.taovalue.PointPointLength(New PointF, zpos)
                If zenteNix.taovalue.SingleCompare(zm, z) = 1 Then
                    zm = z
                    apos = zpos
                End If
            End If

        Next


        Return apos

    End Function

    ''' <summary>
    ''' Draws one search hit on grfx and returns its point nearest the origin. kaiindex, member and
    ''' index come straight from the search record. For polygons and rectangles, flag(0) = -1 draws
    ''' the whole outline, and any other value has SearchMemberDraw(points, flag) draw only the
    ''' flagged edges.
    ''' </summary>
    Friend Function SearchMemberDraw(ByVal search As TaoSeachedMember) As PointF


        Dim kaiindex As Integer = search.kaiindex
        Dim member As TaoMember = search.member
        Dim index As Integer = search.index
        Dim res As Integer

        Dim zm As Single = Single.MaxValue
        Dim z As Single
        Dim apos As New PointF


        Select Case search.membertype
            Case TaoMemberType.LINE
                Dim dmember As TaoLoadMember = LoadMemberData(member, kaiindex, index)
                TempDraw(dmember)
                z = zenteNix.taovalue.PointPointLength(New PointF, dmember.Pos1)
                If zenteNix.taovalue.SingleCompare(zm, z) = 1 Then
                    zm = z
                    apos = dmember.Pos1
                End If

                z = zenteNix.taovalue.PointPointLength(New PointF, dmember.Pos2)
                If zenteNix.taovalue.SingleCompare(zm, z) = 1 Then
                    apos = dmember.Pos2
                End If


            Case TaoMemberType.LINERECT
                Dim dmember As TaoLoadMember = LoadMemberData(member, kaiindex, index)
                TempDraw(dmember)
                z = zenteNix.taovalue.PointPointLength(New PointF, dmember.Pos1)
                If zenteNix.taovalue.SingleCompare(zm, z) = 1 Then
                    zm = z
                    apos = dmember.Pos1
                End If

                z = zenteNix.taovalue.PointPointLength(New PointF, dmember.Pos2)
                If zenteNix.taovalue.SingleCompare(zm, z) = 1 Then
                    apos = dmember.Pos2
                End If
            Case TaoMemberType.POINT
                Dim dmember As TaoColm = ColmMemberData(member, kaiindex, index)
                TempDraw(dmember)
                z = zenteNix.taovalue.PointPointLength(New PointF, dmember.Pos)
                If zenteNix.taovalue.SingleCompare(zm, z) = 1 Then
                    apos = dmember.Pos
                End If

            Case TaoMemberType.POLY
                Dim dmember() As PointF = PolyMemberData(member, kaiindex, index).pos
                res = CInt(search.flag(0))
                If res = -1 Then
                    TempDraw(dmember, Color.Blue, 2)
                Else
                    SearchMemberDraw(dmember, search.flag)
                End If
                ' Only vertices 0 to Length - 2 are compared; the last vertex is left out.
                For i As Integer = 0 To dmember.Length - 2
                    z = zenteNix.taovalue.PointPointLength(New PointF, dmember(i))
                    If zenteNix.taovalue.SingleCompare(zm, z) = 1 Then
                        zm = z
                        apos = dmember(i)
                    End If
                Next

            Case TaoMemberType.RECT

                res = CInt(search.flag(0))
                Dim mem As TaoRectMember = RectMemberData(member, kaiindex, index)
                Dim pol() As PointF = zenteNix.taogrfx.Point2Poly(mem.Pos1, mem.Pos2)
                If res = -1 Then
                    TempDraw(pol, Color.Blue, 2)
                Else
                    SearchMemberDraw(pol, search.flag)
                End If
                z = zenteNix.taovalue.PointPointLength(New PointF, mem.Pos1)
                If zenteNix.taovalue.SingleCompare(zm, z) = 1 Then
                    zm = z
                    apos = mem.Pos1
                End If

                z = zenteNix.taovalue.PointPointLength(New PointF, mem.Pos2)
                If zenteNix.taovalue.SingleCompare(zm, z) = 1 Then
                    apos = mem.Pos2
                End If

        End Select

        Return apos

    End Function

    ''' <summary>
    ''' Draws edge i, from vertex i to i + 1, when either endpoint index is in the list. When the
    ''' list holds only -1, every edge is drawn.
    ''' </summary>
    Private Sub SearchMemberDraw(ByVal p() As PointF, ByVal search As ArrayList)

        For i As Integer = 0 To p.Length - 2
            If search.Contains(i) OrElse search.Contains(i + 1) OrElse
                (search.Count = 1 AndAlso CInt(search(0)) = -1) Then
                TempDraw(p(i), p(i + 1), Color.Blue, 2)
            End If
        Next

    End Sub

    ''' <summary>
    ''' flag 3 outlines the whole polygon, 2 draws the three edges p0-p1, p1-p2 and p2-p3, and 1
    ''' draws only the closing edge p3-p0. Flags 1 and 2 need at least four points.
    ''' </summary>
    Private Sub SearchRectMemberDraw(ByVal p() As PointF, ByVal flag As Integer)

        If flag = 3 Then TempDraw(p, Color.Blue, 2)
        If flag = 2 Then
            TempDraw(p(0), p(1), Color.Blue, 2)
            TempDraw(p(1), p(2), Color.Blue, 2)
            TempDraw(p(2), p(3), Color.Blue, 2)
        End If
        If flag = 1 Then
            TempDraw(p(3), p(0), Color.Blue, 2)
        End If

    End Sub

#End Region

#Region "Data Copy"

    ''' <summary>
    ''' Sets the widest possible extents on both axes; DataClipBounds turns them into a RectangleF.
    ''' </summary>
    Friend Sub DataInit()

        g_minpos.X = Single.MinValue
        g_minpos.Y = Single.MinValue
        g_maxpos.X = Single.MaxValue
        g_maxpos.Y = Single.MaxValue

    End Sub

    ''' <summary>
    ''' Splits off the text before the first SepChar and removes both that text and the separator
    ''' from DataString. Example: ("ab,cd", ",") returns "ab" and leaves "cd". With no separator,
    ''' the whole string is returned and DataString becomes empty.
    ''' </summary>
    Public Function TaoToken(ByRef DataString As String, ByVal SepChar As String) As String

        Dim pos As Integer = DataString.IndexOf(SepChar)
        Dim Result As String = DataString

        If pos >= 0 Then
            Result = DataString.Substring(0, pos)
            DataString = DataString.Remove(0, pos + SepChar.Length)
        Else
            DataString = ""
        End If

        Return Result

    End Function

    ''' <summary>
    ''' Builds the rectangle with g_minpos as its corner and size g_maxpos - g_minpos, and returns 1
    ''' every time.
    ''' </summary>
    Friend Function DataClipBounds(ByRef dataBounds As RectangleF) As Integer

        Dim left As Single = g_minpos.X
        Dim bottom As Single = g_minpos.Y
        Dim width As Single = g_maxpos.X - left
        Dim height As Single = g_maxpos.Y - bottom
        dataBounds = New RectangleF(left, bottom, width, height)
        Return 1

    End Function


#End Region

#Region "Base Member Draw"

    Friend Sub TempRefresh()
        drawcanvas.Refresh()
    End Sub

    ''' <summary>
    ''' The TempSelect routines highlight on ingrfx; the TempDraw routines further down mostly paint
    ''' on grfx.
    ''' </summary>
    Friend Sub TempSelectDraw(ByVal mem As TaoColm)

        Dim lpn As New Pen(Color.Blue, 2)
        Using lpn
            ColmMemberDraw(ingrfx, mem, lpn)
        End Using

    End Sub

    Friend Sub TempSelectDraw(ByVal lmem As TaoLoadMember)

        TempSelectDraw(lmem.Pos1, lmem.Pos2, Color.Blue, 2)

    End Sub

    ''' <summary>
    ''' HARI and RCHARI get a width of 6 * 100 / g_scale pixels (6 at scale 100, 3 at 200) to cover
    ''' their parallel pair; other members get 3 pixels.
    ''' </summary>
    Friend Sub TempSelectDraw(ByVal lmem As TaoLoadMember, ByVal member As TaoMember)

        Dim pw As Integer = 3
        If member = TaoMember.HARI OrElse member = TaoMember.RCHARI Then
            pw = 6
            pw = pw * 100 / g_scale
        End If
        TempSelectDraw(lmem.Pos1, lmem.Pos2, Color.Blue, pw)

    End Sub

    Friend Sub TempSelectDraw(ByVal lmem() As TaoLoadMember)

        For i As Integer = 0 To lmem.Length - 1
            TempSelectDraw(lmem(i))
        Next

    End Sub

    Friend Sub TempSelectDraw(ByVal mem As TaoPolyLoad)

        Dim lpn As New Pen(Color.Blue, 2)
        Using lpn
            PolyMemberLineDraw(ingrfx, mem, lpn, 0)
        End Using


    End Sub

    Friend Sub TempSelectDraw(ByVal mem() As TaoPolyLoad)

        For i As Integer = 0 To mem.Length - 1
            TempSelectDraw(mem(i))
        Next

    End Sub


    Friend Sub TempSelectDraw(ByVal mem As TaoRectMember)

        TempSelectRectDraw(mem.Pos1, mem.Pos2, Color.Blue, 2)

    End Sub

    ''' <summary>
    ''' Outlines the polygon on ingrfx and labels vertices No1 to No(n-1) in red, leaving the last
    ''' vertex unlabelled.
    ''' </summary>
    Friend Sub TempSelectDraw(ByVal poly() As PointF, ByVal clr As Color, ByVal pnwidth As Integer)

        Dim crds() As Point = ClientValue(poly)
        Using pn As New Pen(clr, pnwidth)
            ingrfx.DrawPolygon(pn, crds)
        End Using

        Dim pos As Point
        For i As Integer = 0 To crds.Length - 2
            pos = crds(i)
            ingrfx.DrawString("No" & (i + 1).ToString, g_font, Brushes.Red, pos.X + 6, pos.Y + 6)
        Next

    End Sub

    Friend Sub TempSelectDraw(ByVal pos1 As PointF, ByVal pos2 As PointF, ByVal clr As Color, ByVal pnwidth As Integer)

        Using pn As New Pen(clr, pnwidth)

            Dim bos1, bos2 As Point
            bos1 = ClientValue(pos1)
            bos2 = ClientValue(pos2)
            ingrfx.DrawLine(pn, bos1, bos2)
        End Using

    End Sub

    ''' <summary>
    ''' Normalises the two pixel corners so that X and Y are the smaller values and both sizes are
    ''' positive, since the Y flip can reverse either pair. Example: corners (40, 10) and (10, 30)
    ''' give X 10, Y 10, width 30, height 20.
    ''' </summary>
    Friend Sub TempSelectRectDraw(ByVal pos1 As PointF, ByVal pos2 As PointF, ByVal clr As Color, ByVal pnwidth As Integer)

        Dim crds1, crds2 As Point
        Dim rec As New Rectangle

        crds1 = ClientValue(pos1)
        crds2 = ClientValue(pos2)
        If crds1.X < crds2.X Then
            rec.X = crds1.X
            rec.Width = crds2.X - crds1.X
        Else
            rec.X = crds2.X
            rec.Width = crds1.X - crds2.X
        End If

        If crds1.Y < crds2.Y Then
            rec.Y = crds1.Y
            rec.Height = crds2.Y - crds1.Y
        Else
            rec.Y = crds2.Y
            rec.Height = crds1.Y - crds2.Y
        End If

        Using pn As New Pen(clr, pnwidth)
            ingrfx.DrawRectangle(pn, rec)
        End Using

    End Sub

    ''' <summary>
    ''' Draws a blue 2-pixel column square on grfx.
    ''' </summary>
    Friend Sub TempDraw(ByVal mem As TaoColm)

        Dim lpn As New Pen(Color.Blue, 2)
        Using lpn
            ColmMemberDraw(grfx, mem, lpn)
        End Using

    End Sub

    Friend Sub TempDraw(ByVal mem As TaoPolyLoad)

        Dim lpn As New Pen(Color.Blue, 2)
        Using lpn
            PolyMemberLineDraw(grfx, mem, lpn, 0)
        End Using

    End Sub

    Friend Sub TempDraw(ByVal mem As TaoPolyLoad, ByVal clr As Color)

        Dim lpn As New Pen(clr, 2)
        Using lpn
            PolyMemberLineDraw(grfx, mem, lpn, 0)
        End Using


    End Sub

    Friend Sub TempDraw(ByVal mem() As TaoPolyLoad)

        For i As Integer = 0 To mem.Length - 1
            TempDraw(mem(i))
        Next

    End Sub


    Friend Sub TempDraw(ByVal mem As TaoRectMember)

        Dim lpn As New Pen(Color.Blue, 2)
        Using lpn
            BoxMemberLineDraw(grfx, mem, lpn)
        End Using


    End Sub

    ''' <summary>
    ''' Unlike the other TempDraw overloads, this one draws on ingrfx.
    ''' </summary>
    Friend Sub TempDraw(ByVal mem As TaoRectMember, ByVal clr As Color)

        Dim lpn As New Pen(clr, 2)
        Using lpn
            BoxMemberLineDraw(ingrfx, mem, lpn)
        End Using

    End Sub

    Friend Sub TempDraw(ByVal mem As TaoLoadMember)

        Using lpn As New Pen(Color.Blue, 2)
            LineMemberDraw(mem, lpn)
        End Using

    End Sub

    Friend Sub TempDraw(ByVal mem() As TaoLoadMember)

        For i As Integer = 0 To mem.Length - 1
            TempDraw(mem(i))
        Next

    End Sub

    ''' <summary>
    ''' Draws the line in red at 3 pixels on grfx.
    ''' </summary>
    Friend Sub TempDraw(ByVal mem As zenteNix.taogrfx.TaoLine)

        Using lpn As New Pen(Color.Red, 3)

            Dim bos1, bos2 As Point
            bos1 = ClientValue(mem.pos1)
            bos2 = ClientValue(mem.pos2)
            grfx.DrawLine(lpn, bos1, bos2)
        End Using

    End Sub

    Friend Sub TempDraw(ByVal pos1 As PointF, ByVal pos2 As PointF, ByVal clr As Color, ByVal pnwidth As Integer)

        Using pn As New Pen(clr, pnwidth)

            Dim bos1, bos2 As Point
            bos1 = ClientValue(pos1)
            bos2 = ClientValue(pos2)
            grfx.DrawLine(pn, bos1, bos2)
        End Using

    End Sub

    ''' <summary>
    ''' r is a radius in pixels and is not scaled with g_scale.
    ''' </summary>
    Friend Sub TempDrawCircle(ByVal pos As PointF, ByVal r As Integer, ByVal clr As Color, ByVal pnwidth As Integer)

        Using pn As New Pen(clr, pnwidth)

            Dim bos As Point
            bos = ClientValue(pos)
            grfx.DrawEllipse(pn, bos.X - r, bos.Y - r, r * 2, r * 2)
        End Using

    End Sub


    Friend Sub TempDraw(ByVal mem() As zenteNix.taogrfx.TaoLine, ByVal clr As Color)

        Using lpn As New Pen(clr, 3)

            Dim bos1, bos2 As Point
            For x As Integer = 0 To mem.Length - 1
                bos1 = ClientValue(mem(x).pos1)
                bos2 = ClientValue(mem(x).pos2)
                grfx.DrawLine(lpn, bos1, bos2)
            Next

        End Using

    End Sub

    ''' <summary>
    ''' With no positive, vertices 1 to n-1 are numbered, and the last vertex gets number n only
    ''' when it differs in position from the first. An outline that repeats its start point
    ''' therefore shows each corner once; for example, a 5-point square ending on its start gets
    ''' labels 1 to 4.
    ''' </summary>
    Friend Sub TempDraw(ByVal poly() As PointF, ByVal no As Integer)

        Dim crds() As Point = ClientValue(poly)
        Using pn As New Pen(Color.Blue, 2)
            grfx.DrawPolygon(pn, crds)
            If no > 0 Then
                Dim pos As Point

                For i As Integer = 0 To poly.Length - 2
                    pos = ClientValue(poly(i))
                    grfx.DrawString(CStr(i + 1), g_font, Brushes.Black, pos.X + 6, pos.Y + 6)
                Next
                If zenteNix.taovalue.PointPointLength(poly(0), poly(poly.Length - 1)) > 0 Then
                    pos = ClientValue(poly(poly.Length - 1))
                    grfx.DrawString(CStr(poly.Length), g_font, Brushes.Black, pos.X + 6, pos.Y + 6)
                End If
            End If
        End Using


    End Sub

    ''' <summary>
    ''' Writes s at a drawing-space position, offset 6 pixels right and down, on grfx.
    ''' </summary>
    Friend Sub TempDrawNo(ByVal pos As PointF, ByVal s As String)

        Dim bos As Point
        bos = ClientValue(pos)
        grfx.DrawString(s, g_font, Brushes.Black, bos.X + 6, bos.Y + 6)


    End Sub

    ''' <summary>
    ''' Fills with a fixed RGB(192, 255, 255) brush that is created and disposed on each call.
    ''' </summary>
    Friend Sub TempFill(ByVal poly() As PointF)

        Dim crds() As Point = ClientValue(poly)
        Using brs As New SolidBrush(Color.FromArgb(192, 255, 255))
            grfx.FillPolygon(brs, crds)
        End Using

    End Sub

    Friend Sub TempFill(ByVal brs As Brush, ByVal poly() As PointF)

        Dim crds() As Point = ClientValue(poly)
        grfx.FillPolygon(brs, crds)

    End Sub

    ''' <summary>
    ''' Uses the member's brush, chosen by its BrushNo through MemberBrs.
    ''' </summary>
    Friend Sub TempFill(ByVal mem As TaoMember, ByVal poly() As PointF)

        Dim brushno As Integer = g_MemberProp(mem).BrushNo
        Dim brs As Brush = MemberBrs(brushno)

        TempFill(brs, poly)


    End Sub


    Friend Sub TempDraw(ByVal poly() As PointF, ByVal clr As Color, ByVal pnwidth As Integer)

        Dim crds() As Point = ClientValue(poly)
        TempDraw(crds, clr, pnwidth)

    End Sub

    ''' <summary>
    ''' Pixel-space polygon outline on grfx; the PointF overload above converts its points to pixels
    ''' and calls this one.
    ''' </summary>
    Friend Sub TempDraw(ByVal poly() As Point, ByVal clr As Color, ByVal pnwidth As Integer)

        Using pn As New Pen(clr, pnwidth)
            grfx.DrawPolygon(pn, poly)
        End Using


    End Sub

    ''' <summary>
    ''' Same numbering rule as TempDraw(poly, no), but in red: labels 1 to n-1, plus n for the last
    ''' vertex only if it differs from the first.
    ''' </summary>
    Friend Sub PolyNoDraw(ByVal poly() As PointF)

        Dim pos As Point
        Dim leng As Integer = poly.Length - 1

        For i As Integer = 0 To leng - 1
            pos = ClientValue(poly(i))
            grfx.DrawString((i + 1).ToString, g_font, Brushes.Red, pos.X + 6, pos.Y + 6)
        Next
        If zenteNix.taovalue.PointPointLength(poly(0), poly(leng)) > 0 Then
            pos = ClientValue(poly(leng))
            grfx.DrawString((leng + 1).ToString, g_font, Brushes.Red, pos.X + 6, pos.Y + 6)
        End If

    End Sub

#End Region


#Region "Temp Draw"

    ''' <summary>
    ''' Draws on grfx, then CanvasRefresh repaints the PictureBox.
    ''' </summary>
    Public Sub LineDraw(ByVal pos1 As PointF, ByVal pos2 As PointF, ByVal clr As Color, ByVal pnwidth As Integer)

        Using pn As New Pen(clr, pnwidth)

            Dim bos1, bos2 As Point
            bos1 = ClientValue(pos1)
            bos2 = ClientValue(pos2)
            grfx.DrawLine(pn, bos1, bos2)
        End Using
        CanvasRefresh()

    End Sub

    ''' <summary>
    ''' Draws a line on ingrfx. With b True the canvas is refreshed first, so the repaint happens
    ''' before the new line is drawn rather than after.
    ''' </summary>
    Friend Sub TempLine(ByVal pos1 As PointF, ByVal pos2 As PointF, ByVal clr As Color, ByVal pnwidth As Integer, Optional ByVal b As Boolean = True)

        If b Then
            CanvasRefresh()
        End If

        Using pn As New Pen(clr, pnwidth)

            Dim bos1, bos2 As Point
            bos1 = ClientValue(pos1)
            bos2 = ClientValue(pos2)
            ingrfx.DrawLine(pn, bos1, bos2)
        End Using


    End Sub

    ''' <summary>
    ''' Refreshes the canvas on every call, then draws all the lines with one pen on ingrfx.
    ''' </summary>
    Friend Sub TempLines(ByVal mem() As zenteNix.taogrfx.TaoLine, ByVal clr As Color, ByVal pnwidth As Integer)

        CanvasRefresh()

        Using pn As New Pen(clr, pnwidth)

            Dim bos1, bos2 As Point
            For x As Integer = 0 To mem.Length - 1
                bos1 = ClientValue(mem(x).pos1)
                bos2 = ClientValue(mem(x).pos2)
                ingrfx.DrawLine(pn, bos1, bos2)
            Next

        End Using

    End Sub

#End Region


End Module
