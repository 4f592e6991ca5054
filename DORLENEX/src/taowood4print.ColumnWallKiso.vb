' Draws the structural plan overlays for printed drawings onto the shared g_print surface: column
' markers, girders with labels, foundation outlines and footing names, bearing walls with brace
' marks, quasi-bearing walls and their names, wall ratio tables, horizontal force ratios and
' footing stress labels. Most routines read one floor's row from a global table (g_colm, g_gerd,
' g_ewall, g_pewall) or from g_appdata, stop at the first entry whose first X is zero, skip what
' lies outside m_cliparea, convert model points to print points with DrawOrignScaleChange using
' disx and disy, and then draw. Pen width and font size are pushed and popped, and the line style
' is saved and restored, so the print state is unchanged on return. Dispatchers such as
' KisoFusezu, KisoRatioOut and EwallOut choose among the per-item helpers, and several of them
' call ColumnDraw first.
Partial Module taowood4print

#Region " 宣言 "

#End Region

#Region " 伏図印字 "

    '========================================================================================
    '機能      : 柱表示
    '引数      : 
    '返り値    : 
    '機能説明  : 
    '備考      : 
    '　    		Date        1998/01/25
    '					Update      1998/09/03
    '　　　別構造平面図印刷の為に解体 19980903
    '========================================================================================
    Private Sub ColumnDraw(kaino As Integer, noout As Boolean, disx As Single, disy As Single)
        Dim index As Integer
        ' g_colm rows start at the first floor that has columns, so the row is the floor number
        ' minus that floor; with FirstKai 1, floor 2 reads row 1.
        index = kaino - g_MemberProp(TaoMember.HASIRA).FirstKai
        ' A floor below the first column floor has no row, so nothing is drawn and no print state
        ' is pushed.
        If index < 0 Then Exit Sub

        Dim pos1 As PointF
        ' rb is the marker size: 2.0 when numbers are printed (noout True), 1.5 when plain circles
        ' are drawn.
        Dim rb As Single = 2.0F
        Dim or1 As Integer
        If noout = False Then
            rb = 1.5F
        End If
        ' Pen width, font size and line style are set here and restored after the loop, so the
        ' caller's print state survives.
        PenWidthPush(0.2F)
        Dim linestyle As System.Drawing.Drawing2D.DashStyle = g_print.tao_LineStyle
        g_print.tao_LineStyle = Drawing2D.DashStyle.Solid

        FontSizePush(7.0F)
        Dim n As Integer
        ' Entries are packed from index 0, and an X of zero marks the first unused slot, which
        ' ends the scan.
        For n = 0 To g_colm.GetLength(1) - 1
            If g_colm(index, n).Pos.X = 0 Then
                Exit For
            End If
            ' A nonzero AreaPoint result skips the column, so only points the clip test accepts
            ' are printed.
            or1 = zenteNix.taogrfx.AreaPoint(m_cliparea.pos1, m_cliparea.pos2, g_colm(index, n).Pos)
            If or1 <> 0 Then
                Continue For
            End If
            pos1 = DrawOrignScaleChange(g_colm(index, n).Pos, disx, disy)
            ' With noout True the one-based entry number is printed (the third entry prints 3);
            ' otherwise a circle of radius rb marks the column.
            If noout = True Then
                g_print.TAO_StringNo(pos1.X, pos1.Y, n + 1, 2.0F, rb)
            Else
                g_print.TAO_Circle(pos1.X, pos1.Y, rb)
            End If
        Next
        g_print.tao_LineStyle = linestyle
        PenWidthPop()
        FontSizePop()

    End Sub

    '機能      : 上階の柱表示
    '引数      : np 階の番号
    '返り値    : 
    '機能説明  : 
    '備考      : 
    '　    		Date        1999/11/15

    Private Sub UpperColmOut(kaino As Integer, disx As Single, disy As Single)

        Dim pos1 As System.Drawing.PointF
        Dim pos1x As Single
        Dim pos1y As Single
        Dim pos2x As Single
        Dim pos2y As Single
        Dim n As Integer
        Dim or1 As Integer
        ' kaino must be at or above g_MemberProp(TaoMember.HASIRA).FirstKai to give a valid row index.
        Dim kaiindex As Integer = kaino - g_MemberProp(TaoMember.HASIRA).FirstKai
        ' Each column is marked by a cross whose arms reach rb on each side; a column at print
        ' point (100, 50) gives lines from (99, 49) to (101, 51) and from (99, 51) to (101, 49).
        Dim rb As Single = 1.0F

        PenWidthPush(0.2F)
        Dim linestyle As System.Drawing.Drawing2D.DashStyle = g_print.tao_LineStyle
        g_print.tao_LineStyle = Drawing2D.DashStyle.Solid
        ' The zero-X end marker and the clip skip work as in ColumnDraw; unlike ColumnDraw, no
        ' font size is pushed here.
        For n = 0 To g_colm.GetLength(1) - 1
            If g_colm(kaiindex, n).Pos.X = 0 Then
                Exit For
            End If
            or1 = zenteNix.taogrfx.AreaPoint(m_cliparea.pos1, m_cliparea.pos2, g_colm(kaiindex, n).Pos)
            If or1 <> 0 Then
                Continue For
            End If
            pos1 = DrawOrignScaleChange(g_colm(kaiindex, n).Pos, disx, disy)
            pos1x = pos1.X - rb
            pos1y = pos1.Y - rb
            pos2x = pos1.X + rb
            pos2y = pos1.Y + rb
            g_print.TAO_Line(pos1x, pos1y, pos2x, pos2y)
            g_print.TAO_Line(pos1x, pos2y, pos2x, pos1y)
        Next
        PenWidthPop()
        g_print.tao_LineStyle = linestyle
    End Sub

    '========================================================================================
    '機能      :  Grid の出力
    '引数      :  
    '戻り値    :  なし
    '機能説明  :  
    '備考      :  
    '        Date    1998/02/16
    '        Update  1998/09/18(+FirstKai)
    '　　　別構造平面図印刷の為に解体 19980904
    '========================================================================================
    Private Sub GirdOut(kaino As Integer, disx As Single, disy As Single, Optional noout As Boolean = False)

        Dim index As Integer
        ' Girder rows are offset by the girder table's own first floor, which can differ from the
        ' column table's.
        index = kaino - g_MemberProp(TaoMember.HARI).FirstKai
        Dim pos1 As PointF
        Dim pos2 As PointF
        Dim pos3 As PointF
        Dim pos4 As PointF
        Dim or1 As Boolean
        Dim n As Integer
        Dim j As Integer
        Dim tempP() As PointF
        ' Labels are this prefix plus the one-based entry number, so the fifth girder prints G5.
        Dim gname As String = "G"

        FontSizePush(7.0F)
        PenWidthPush(0.2F)
        Dim linestyle As System.Drawing.Drawing2D.DashStyle = g_print.tao_LineStyle
        g_print.tao_LineStyle = Drawing2D.DashStyle.Solid
        For n = 0 To g_gerd.GetLength(1) - 1
            If g_gerd(index, n).Pos1.X = 0 Then
                Exit For
            End If
            pos1 = g_gerd(index, n).Pos1
            pos2 = g_gerd(index, n).Pos2
            ' A nonzero F is passed as an integer mode to RaberLine with -0.075, and the first two
            ' returned points replace the girder ends before clipping.
            If g_gerd(index, n).F <> 0 Then
                j = CInt(g_gerd(index, n).F)
                tempP = zenteNix.taogrfx.RaberLine(pos1, pos2, -0.075F, j)
                pos1 = tempP(0)
                pos2 = tempP(1)
            End If
            ' A True result means part of the girder lies in the clip area; pos3 and pos4 receive
            ' the ends of that part.
            or1 = zenteNix.taogrfx.LineCliping(m_cliparea.pos1, m_cliparea.pos2, pos1, pos2, pos3, pos4)
            If or1 Then
                ' j records which ends survived clipping: 1 when the start is unchanged, 2 when
                ' the end is unchanged, 3 when the whole girder is inside. It is passed as the
                ' mode to RaberLine below.
                j = 0
                If zenteNix.taovalue.PointPointLength(pos1, pos3) = 0 Then j = j + 1
                If zenteNix.taovalue.PointPointLength(pos2, pos4) = 0 Then j = j + 2
                ' pos3 and pos4 are converted to print coordinates in place, so every later step
                ' works in print space.
                DrawOrignScaleChange(pos3, pos4, disx, disy)
                tempP = zenteNix.taogrfx.RaberLine(pos3, pos4, 0.075F * taoload.m_scale, j)
                ' Two lines at +0.5 and -0.5 from the adjusted centre line form the girder's
                ' double outline; pos1 and pos2 are reused as ParaLine outputs, so the model ends
                ' are no longer held after this point.
                zenteNix.taogrfx.ParaLine(tempP(0), tempP(1), 0.5F, pos1, pos2)
                g_print.TAO_Line(pos1, pos2)
                zenteNix.taogrfx.ParaLine(tempP(0), tempP(1), -0.5F, pos1, pos2)
                g_print.TAO_Line(pos1, pos2)

                ' With noout True a leader is added: a line offset 2.5 from the girder, two lines
                ' joining its ends to the clipped ends, and the G label along it.
                If noout = True Then
                    tempP = zenteNix.taogrfx.RaberLine(pos3, pos4, 2.5F, j)
                    zenteNix.taogrfx.ParaLine(tempP(0), tempP(1), 2.5F, pos1, pos2)
                    g_print.TAO_Line(pos1, pos2)
                    g_print.TAO_Line(pos1, pos3)
                    g_print.TAO_Line(pos2, pos4)
                    g_print.TAO_String(gname + (n + 1).ToString, pos1, pos2, True, StringAlignment.Far)
                End If
            End If
        Next
        g_print.tao_LineStyle = linestyle
        PenWidthPop()
        FontSizePop()

    End Sub

#End Region

#Region " 基礎矩計図 "

        'SubName     :  KisoFusezu
        '機能    : 基礎（矩計図）の描画
        '引数    : disx  : disy  :
    Private Sub KisoFusezu(disx As Single, disy As Single)

        ' Index 1 takes the continuous footing path, which itself starts from BetaOutLine; every
        ' other value draws the slab outline and its names.
        Select Case g_appdata.g_clsKiso.g_KisoTypeIndex
            Case 1
                NunoOutLine(disx, disy)

            Case Else
                BetaOutLine(disx, disy)
                BetaNameOut(disx, disy)

        End Select

    End Sub

        'Sub Name     : NunoCantyOut
        '機能        : 布基礎の出力
        '引数        : なし
        '戻り値      : なし
        '機能説明    : 
        '備考        : 
    Friend Sub NunoCantyOut(disx As Single, disy As Single)

    End Sub

        'Sub Name     :  NunoOutLine
        '機能        : 布基礎の床部分の描画
        '引数        : disx  : disy  :
    Private Sub NunoOutLine(disx As Single, disy As Single)
        Dim rb As Single

        ' The floor and slab outlines plus the first-floor column numbers from BetaOutLine are
        ' drawn first, and the footing outlines are then laid over them.
        BetaOutLine(disx, disy)

        Dim slist As ArrayList
        Dim oldslist As ArrayList
        Dim spply() As PointF
        Dim oldspoly() As PointF
        Dim n As Integer
        Dim or1 As Boolean
        Dim pos1 As PointF

        ' rb is half the footing width g_NunoB divided by 1000; a width of 150 gives 0.075.
        rb = g_appdata.g_clsKiso.g_NunoB / 2000

        ' Each first-floor outline list is turned into a point array and offset by +rb, while the
        ' slab areas below are offset by -rb, so the two sets move in opposite senses.
        slist = KaiYukaOutline(1)

        For n = 0 To slist.Count - 1
            oldslist = DirectCast(slist.Item(n), ArrayList)
            oldspoly = zenteNix.taovalue.ArrayList2PointF(oldslist, 0)
            spply = zenteNix.taogrfx.OffSetPoly(oldspoly, rb)
            PolyClipingDraw(spply, disx, disy)
        Next

        Dim nc As Integer = g_appdata.g_clsKiso.BetaAreaCount

        For n = 0 To nc - 1
            oldspoly = g_appdata.g_clsKiso.BetaAreaPoly(n)
            spply = zenteNix.taogrfx.OffSetPoly(oldspoly, -rb)
            PolyClipingDraw(spply, disx, disy)
        Next

        ' Type index 2 stops here, before the footing labels are printed.
        If g_appdata.g_clsKiso.g_KisoTypeIndex = 2 Then Exit Sub

        Dim index As Integer
        Dim d As NunoKiso
        Dim pos2 As PointF
        Dim pos3 As PointF
        Dim rb2, or2 As Single
        Dim kname As String

        kname = "FG"
        FontSizePush(8)
        ' Each footing is labelled FG plus its one-based index, placed along its line after it is
        ' shifted sideways by half its own width.
        For index = 0 To g_appdata.g_clsKiso.NunoCount - 1
            d = g_appdata.g_clsKiso.NunoData(index)
            pos1 = d.pos1
            pos2 = d.pos2
            rb2 = d.width / 2000
            zenteNix.taogrfx.ParaLine(pos1, pos2, rb2, pos1, pos2)
            pos3 = pos1
            pos2 = pos2
            ' The shifted start is copied to pos3 so that the clipped ends can be written back
            ' into pos1 and pos2.
            or1 = zenteNix.taogrfx.LineCliping(m_cliparea.pos1, m_cliparea.pos2, pos3, pos2, pos1, pos2)
            If or1 = True Then
                DrawOrignScaleChange(pos1, pos2, disx, disy)
                g_print.TAO_String(kname + (index + 1).ToString, pos1, pos2, True)
            End If

        Next
        FontSizePop()

    End Sub

        'Sub Name     : BetaOutLine
        '機能        :
        '引数        : なし
        '戻り値      : なし
        '機能説明    : 
        '備考        : 
        '
        '　　　=　1998/07/20
    Private Sub BetaOutLine(disx As Single, disy As Single)

        Dim slist As ArrayList
        Dim oldslist As ArrayList
        Dim spply() As PointF
        Dim oldpoly() As PointF
        Dim rb As Single
        ' ofs is the fixed offset for this outline; floor outlines move by +ofs and slab areas by
        ' -ofs.
        Dim ofs As Single = 0.1F

        Dim n As Integer
        rb = g_appdata.g_clsKiso.g_NunoB / 2000
        PenWidthPush(0.2F)

        slist = KaiYukaOutline(1)

        '外.社
        For n = 0 To slist.Count - 1
            oldslist = DirectCast(slist.Item(n), ArrayList)
            oldpoly = zenteNix.taovalue.ArrayList2PointF(oldslist, 0)
            spply = zenteNix.taogrfx.OffSetPoly(oldpoly, ofs)
            PolyClipingDraw(spply, disx, disy)
        Next

        Dim nc As Integer = g_appdata.g_clsKiso.BetaAreaCount

        For n = 0 To nc - 1
            oldpoly = g_appdata.g_clsKiso.BetaAreaPoly(n)
            spply = zenteNix.taogrfx.OffSetPoly(oldpoly, -ofs)
            PolyClipingDraw(spply, disx, disy)
        Next

        ' First-floor column numbers are printed under the same pen width, which is popped only
        ' afterwards.
        ColumnDraw(1, True, disx, disy)

        PenWidthPop()

    End Sub

#End Region

#Region " 立面図部分 "

        'sub        EwallOut
        '機能       :
        '引数       : 
        '機能説明   : 
        '備考       : 1999/11/22
        ' 	        
    Private Sub EwallOut(kaino As Integer, disx As Single, disy As Single, Optional radius As Single = 1)

        ' Wall rows are indexed by floor number minus 1, not by the first column floor as in
        ' ColumnDraw.
        Dim index As Integer = kaino - 1
        Dim pos1 As PointF
        Dim pos2 As PointF
        Dim ename As String
        Dim rb As Single
        Dim nsw As Integer

        ' The first outline of the floor is the polygon LineNews tests each wall against; its
        ' result is compared in EwallOneDraw with the wall's own direction to pick the side for
        ' brace marks and names.
        Dim l As ArrayList = MakeKaiOutLine(kaino)

        '開口部の輪郭線データの作成
        Dim poly As PointF() = zenteNix.taovalue.ArrayList2PointF(CType(l.Item(0), ArrayList), 0)
        ' When quasi-bearing walls are calculated (g_calcPEwall = 1), they are printed after the
        ' bearing walls and wall names are pushed further from the wall line.
        Dim hindflg As Boolean = (g_appdata.g_calcPEwall = 1)

        ' A positive radius also draws the column circles and uses 1.5 as the end adjustment
        ' passed to EwallOneDraw; otherwise 2.0 is used and no columns are drawn.
        If radius > 0 Then
            ColumnDraw(kaino, False, disx, disy)
            rb = 1.5F

        Else
            rb = 2.0F
        End If

        PenWidthPush(3 * 0.1F)
        Dim linestyle As System.Drawing.Drawing2D.DashStyle = g_print.tao_LineStyle
        g_print.tao_LineStyle = Drawing2D.DashStyle.Solid
        Dim na As Integer
        Dim jk As Integer

        FontSizePush(7.0F)
        For na = 0 To g_ewall.GetLength(1) - 1
            If g_ewall(index, na).Pos1.X = 0 Then
                Exit For
            End If
            ' Field A indexes the wall name list and field B is the brace code that EwallOneDraw
            ' passes on to SujikaiDraw.
            ename = g_appdata.g_clsEwall.Name(CInt(g_ewall(index, na).A))
            nsw = CInt(g_ewall(index, na).B)
            pos1 = g_ewall(index, na).Pos1
            pos2 = g_ewall(index, na).Pos2
            jk = taoDrawData.LineNews(pos1, pos2, poly)

            EwallOneDraw(pos1, pos2, ename, nsw, rb, jk, hindflg, disx, disy)
        Next

        '一般壁の印刷
        If hindflg = True OrElse g_appdata.g_calcPEwall = 1 Then
            HinwallOut(kaino, disx, disy)

        End If
        PenWidthPop()
        g_print.tao_LineStyle = linestyle
        FontSizePop()

    End Sub

        'sub        EwallLineOut
        '機能       :  
        '引数       : 
        '機能説明   : 断面リスト用(1999/02/24)
        '備考       :
    Private Sub EwallLineOut(kaino As Integer, disx As Single, disy As Single)
        Dim na As Integer
        Dim nsw As Integer
        Dim index As Integer = kaino - 1
        Dim pos1 As PointF
        Dim pos2 As PointF
        Dim pos3 As PointF
        Dim pos4 As PointF
        Dim or1 As Boolean

        Dim rb As Single = 1.5F

        ' Column circles are drawn first, then each bearing wall as an arrow line whose style
        ' comes from its brace code nsw.
        ColumnDraw(kaino, False, disx, disy)
        PenWidthPush(0.3F)
        Dim linestyle As System.Drawing.Drawing2D.DashStyle = g_print.tao_LineStyle
        g_print.tao_LineStyle = Drawing2D.DashStyle.Solid
        For na = 0 To g_ewall.GetLength(1) - 1
            pos1 = g_ewall(index, na).Pos1
            If pos1.X = 0 Then
                Exit For
            End If
            pos2 = g_ewall(index, na).Pos2
            nsw = CInt(g_ewall(index, na).B)
            ' The clipping and end flags (1 start kept, 2 end kept) follow the same steps as
            ' GirdOut before RaberLine adjusts the ends.
            or1 = zenteNix.taogrfx.LineCliping(m_cliparea.pos1, m_cliparea.pos2, pos1, pos2, pos3, pos4)
            If or1 = True Then
                Dim or3 As Integer = 0
                If zenteNix.taovalue.PointPointLength(pos1, pos3) = 0 Then or3 += 1
                If zenteNix.taovalue.PointPointLength(pos2, pos4) = 0 Then or3 += 2
                DrawOrignScaleChange(pos3, pos4, disx, disy)
                Dim m() As PointF = zenteNix.taogrfx.RaberLine(pos3, pos4, rb, or3)
                g_print.TAO_ArrowLine(m(0), m(1), nsw)
            End If
        Next
        ' Quasi-bearing walls are added as plain lines only when g_calcPEwall is positive.
        Dim npw As Integer = g_appdata.g_calcPEwall
        If npw > 0 Then
            For na = 0 To g_pewall.GetLength(1) - 1
                pos1 = g_pewall(index, na).Pos1
                If pos1.X = 0 Then
                    Exit For
                End If
                pos2 = g_pewall(index, na).Pos2
                or1 = zenteNix.taogrfx.LineCliping(m_cliparea.pos1, m_cliparea.pos2, pos1, pos2, pos3, pos4)
                If or1 = True Then
                    Dim or3 As Integer = 0
                    If zenteNix.taovalue.PointPointLength(pos1, pos3) = 0 Then or3 += 1
                    If zenteNix.taovalue.PointPointLength(pos2, pos4) = 0 Then or3 += 2
                    DrawOrignScaleChange(pos3, pos4, disx, disy)
                    Dim m() As PointF = zenteNix.taogrfx.RaberLine(pos3, pos4, rb, or3)
                    g_print.TAO_Line(m(0), m(1))
                End If
            Next
        End If
        PenWidthPop()
        g_print.tao_LineStyle = linestyle
    End Sub

    '機能      : 開口部の印刷
    '引数      : sc スケール
    '返り値    : なし
    '機能説明  : 
    '備考      : JLC4に移植 1994.06.06
    ' Update    1999/11/15 左右壁の判定を角度に変更

    Private Sub EwallOneDraw(pos1 As PointF, pos2 As PointF, ename As String, _
                             arrow As Integer, rb As Single, news As Integer, _
                             hindraw As Boolean, disx As Single, disy As Single)

        Dim or1 As Boolean
        Dim pos3 As PointF
        Dim pos4 As PointF
        Dim n As Integer
        ' Nothing is drawn when no part of the wall lies inside the clip area.
        or1 = zenteNix.taogrfx.LineCliping(m_cliparea.pos1, m_cliparea.pos2, pos1, pos2, pos3, pos4)
        If or1 = True Then
            ' The wall's direction from Houkou is compared with news from LineNews: when equal,
            ' brace marks go to the negative side and the name is placed on the negative offset
            ' aligned Near; otherwise both go to the positive side, aligned Far.
            Dim newz As Integer = CInt(Houkou(pos1, pos2))

            n = 0
            If zenteNix.taovalue.PointPointLength(pos1, pos3) = 0 Then n = n + 1
            If zenteNix.taovalue.PointPointLength(pos2, pos4) = 0 Then n = n + 2
            DrawOrignScaleChange(pos3, pos4, disx, disy)
            Dim m() As PointF = zenteNix.taogrfx.RaberLine(pos3, pos4, rb, n)
            g_print.TAO_Line(m(0), m(1))

            If arrow > 0 Then
                If newz = news Then
                    ' m(0) and m(1) are passed by reference, so SujikaiDraw moves them to its
                    ' outermost brace line and the name below is offset from that line.
                    SujikaiDraw(m(0), m(1), arrow, -1)
                Else
                    SujikaiDraw(m(0), m(1), arrow, 1)
                End If
            End If

            Dim mp1 As PointF
            Dim mp2 As PointF
            ' rb1 is one tenth of the print scale; at scale 10 the name sits 1.0 from the line, or
            ' 3.0 on the negative side when quasi-bearing walls are drawn.
            Dim rb1 As Single = 0.1F * taoload.m_scale

            If newz = news Then
                If hindraw = True Then
                    zenteNix.taogrfx.ParaLine(m(0), m(1), -rb1 * 3, mp1, mp2)
                Else
                    zenteNix.taogrfx.ParaLine(m(0), m(1), -rb1, mp1, mp2)
                End If
                m(0) = mp1
                m(1) = mp2
                g_print.TAO_String(ename, m(0), m(1), False, StringAlignment.Near)
            Else
                zenteNix.taogrfx.ParaLine(m(0), m(1), rb1, mp1, mp2)
                m(0) = mp1
                m(1) = mp2
                g_print.TAO_String(ename, m(0), m(1), False, StringAlignment.Far)

            End If

        End If

    End Sub

        'Sub Name     : SujikaiDraw
        '機能        : 筋交いの描画
        '引数        : pos1  : pos2  : arrow : news  :
        '戻り値      : なし
        '機能説明    : 
        '備考        : 
        '　　　=　1998/09/21,1999/04/28,1999/05/23
    Private Sub SujikaiDraw(ByRef pos1 As PointF, ByRef pos2 As PointF, arrow As Integer, news As Integer)

        Dim p1 As PointF
        Dim p2 As PointF
        Dim p3 As PointF
        Dim p4 As PointF
        ' rb is one tenth of the print scale; at scale 5, news 1 puts the two parallel lines at
        ' 0.5 and 1.0 from the wall.
        Dim rb As Single = taoload.m_scale * 0.1F

        ' On the negative side the pairs are swapped, so p1-p2 is always the line farthest out;
        ' with g_calcPEwall = 1 both lines move a further 0.25 times the scale outward.
        If news = 1 Then
            zenteNix.taogrfx.ParaLine(pos1, pos2, rb, p1, p2)
            zenteNix.taogrfx.ParaLine(pos1, pos2, rb * 2, p3, p4)
        Else
            '柱表示させた時の補正
            If g_appdata.g_calcPEwall = 1 Then
                Dim offsetr As Single = -0.25F * taoload.m_scale

                zenteNix.taogrfx.ParaLine(pos1, pos2, offsetr - rb, p3, p4)
                zenteNix.taogrfx.ParaLine(pos1, pos2, offsetr - rb * 2, p1, p2)
            Else
                zenteNix.taogrfx.ParaLine(pos1, pos2, -rb, p3, p4)
                zenteNix.taogrfx.ParaLine(pos1, pos2, -rb * 2, p1, p2)
            End If

        End If
        PenWidthPush(0.2F)
        ' p1-p2 is always drawn; code 1 adds lines through p4, code 2 through p3, code 3 through
        ' both, and any other code leaves only that line.
        g_print.TAO_Line(p1, p2)
        Select Case arrow
            Case 1
                g_print.TAO_Line(p1, p4)
                g_print.TAO_Line(p4, p2)
            Case 2
                g_print.TAO_Line(p1, p3)
                g_print.TAO_Line(p3, p2)
            Case 3
                g_print.TAO_Line(p1, p4)
                g_print.TAO_Line(p4, p2)
                g_print.TAO_Line(p1, p3)
                g_print.TAO_Line(p3, p2)
        End Select
        ' The ByRef ends are replaced by the outermost line (p3-p4 for news 1, p1-p2 otherwise),
        ' which the caller uses to place the wall name.
        If news = 1 Then
            pos1 = p3
            pos2 = p4
        Else
            pos1 = p1
            pos2 = p2
        End If
        PenWidthPop()
    End Sub

        'sub        HinwallOut
        '機能       : ホゾ壁の印刷
        '引数       : 
        '機能説明   : 
        '備考       :
    Private Sub HinwallOut(kaino As Integer, disx As Single, disy As Single)

        Dim index As Integer = kaino - 1
        Dim pos1 As PointF
        Dim pos2 As PointF
        Dim ia As Integer
        Dim ib As Integer
        Dim pname As String
        ' rb is the end adjustment passed to RaberLine for every quasi-bearing wall.
        Dim rb As Single = 1.5F
        Dim na As Integer

        Dim linestyle As System.Drawing.Drawing2D.DashStyle = g_print.tao_LineStyle
        ' Quasi-bearing walls are dotted; the saved style is restored after the loop, and the pen
        ' width is left as the caller set it.
        g_print.tao_LineStyle = Drawing2D.DashStyle.Dot

        For na = 0 To g_pewall.GetLength(1) - 1
            If g_pewall(index, na).Pos1.X = 0 Then
                Exit For
            End If
            pname = HinWallName(index, na)
            pos1 = g_pewall(index, na).Pos1
            pos2 = g_pewall(index, na).Pos2
            ia = CInt(g_pewall(index, na).A)
            ib = CInt(g_pewall(index, na).B)
            HinwallOneDraw(pos1, pos2, pname, rb, ia, ib, disx, disy)

        Next
        g_print.tao_LineStyle = linestyle

    End Sub

    '機能      : ホゾ壁の印刷
    '引数      : sc スケール
    '　　      : dir         1-X方向 2-Y方向 3-（）4-<>
    '　　      : line_no    345線
    '返り値    : なし
    '機能説明  : 
    '備考      : JLC4に移植 1994.06.06
    '          : Update   1999/10/11
    Private Sub HinwallOneDraw(pos1 As PointF, pos2 As PointF, pname As String, rb As Single, _
                               ia As Integer, ib As Integer, disx As Single, disy As Single)
        Dim or1 As Boolean
        Dim pos3 As PointF
        Dim pos4 As PointF
        Dim n As Integer

        or1 = zenteNix.taogrfx.LineCliping(m_cliparea.pos1, m_cliparea.pos2, pos1, pos2, pos3, pos4)
        If or1 = True Then
            n = 0
            If zenteNix.taovalue.PointPointLength(pos1, pos3) = 0 Then n = n + 1
            If zenteNix.taovalue.PointPointLength(pos2, pos4) = 0 Then n = n + 2
            DrawOrignScaleChange(pos3, pos4, disx, disy)
            Dim m() As PointF = zenteNix.taogrfx.RaberLine(pos3, pos4, rb, n)

            Dim mp1 As PointF
            Dim mp2 As PointF
            If ia > 0 Then
                zenteNix.taogrfx.ParaLine(m(0), m(1), 0.4F, mp1, mp2)
                g_print.TAO_Line(mp1, mp2)
            End If

            ' The -0.4 line is always computed, even when B is zero, because the name is always
            ' placed along it.
            zenteNix.taogrfx.ParaLine(m(0), m(1), -0.4F, mp1, mp2)
            If ib > 0 Then
                g_print.TAO_Line(mp1, mp2)
            End If

            g_print.TAO_String(pname, mp1, mp2, True, StringAlignment.Near)
        End If

    End Sub

    '機能      : 一般壁名の取得
    '引数      :
    '　　      :
    '返り値    : 
    '機能説明  : 
    '備考      :  Data     1999/04/22
    '　　　　  :  Update   1999/07/23
    '　　　　  :  (梁に柱と同じ名前の梁がある為Kaeuindexをin加)
    Friend Function HinWallName(kaiindex As Integer, index As Integer) As String
        Dim ia As Integer
        Dim ib As Integer
        Dim bar1 As Single
        Dim bar2 As Single
        Dim str As String = ""

        ' g_pewall holds only quasi-bearing walls (type 1), and each gets its name.
        Select Case 1

            Case 1
                ia = CInt(g_pewall(kaiindex, index).A)
                ib = CInt(g_pewall(kaiindex, index).B)
                ' A wall with neither side set gets an empty name.
                If ia = 0 AndAlso ib = 0 Then
                    Return str
                End If

                Dim brace As String = ""
                ' The floor number is kaiindex + 1; a positive brace value gives round brackets
                ' and a zero or negative one gives angle brackets.
                bar1 = g_appdata.g_clsHinwall.BraceValue(kaiindex + 1, ia, index, brace)
                Dim label1 As String = g_appdata.g_clsHinwall.Name(ia)
                bar2 = g_appdata.g_clsHinwall.BraceValue(kaiindex + 1, ib, index, brace)
                Dim label2 As String = g_appdata.g_clsHinwall.Name(ib)

                ' The same type on both sides prints it doubled, so type "A" with a positive brace
                ' value gives (A*2); different types are joined with a plus, and the bracket
                ' choice then uses the sum of both values.
                If ia = ib Then
                    If bar1 > 0 Then
                        str = "(" + label1 + "*2)"
                    Else
                        str = "<" + label1 + "*2>"
                    End If
                Else
                    If ia > 0 AndAlso ib = 0 Then
                        If bar1 > 0 Then
                            str = "(" + label1 + ")"
                        Else
                            str = "<" + label1 + ">"
                        End If
                    ElseIf ia = 0 AndAlso ib > 0 Then
                        If bar2 > 0 Then
                            str = "(" + label2 + ")"
                        Else
                            str = "<" + label2 + ">"
                        End If
                    Else
                        If bar1 + bar2 > 0 Then
                            str = "(" + label1 + "+" + label2 + ")"
                        Else
                            str = "<" + label1 + "+" + label2 + ">"
                        End If
                    End If
                End If
        End Select
        Return str
    End Function

    ''' <summary>
    ''' Prints, for one floor, the wall stress and ratio pairs along each gridline in both
    ''' directions, in the form stress(ratio) with the ratio rounded to two places, so 12 and 0.456
    ''' print as 12(0.46); cases 0 and 1 are printed on either side of the same point. All four
    ''' arrays of a direction are read with the index of its position array, so they must be at
    ''' least as long.
    ''' </summary>
    Private Sub EwallRatioOut(kaino As Integer)

        Dim xpos() As Single

        xpos = g_appdata.g_clsCalc.EwallToriPos(kaino, XYHoukou.YHoukou)
        Dim ypos() As Single

        ypos = g_appdata.g_clsCalc.EwallToriPos(kaino, XYHoukou.XHoukou)
        Dim yratio() As Single

        yratio = g_appdata.g_clsCalc.EwallToriRatio(kaino, XYHoukou.YHoukou, 0)
        Dim xratio() As Single

        xratio = g_appdata.g_clsCalc.EwallToriRatio(kaino, XYHoukou.XHoukou, 0)
        Dim yratio2() As Single

        yratio2 = g_appdata.g_clsCalc.EwallToriRatio(kaino, XYHoukou.YHoukou, 1)
        Dim xratio2() As Single

        xratio2 = g_appdata.g_clsCalc.EwallToriRatio(kaino, XYHoukou.XHoukou, 1)
        Dim ystress() As Integer

        ystress = g_appdata.g_clsCalc.EwallToriStress(kaino, XYHoukou.YHoukou, 0)
        Dim xstress() As Integer

        xstress = g_appdata.g_clsCalc.EwallToriStress(kaino, XYHoukou.XHoukou, 0)
        Dim ystress2() As Integer

        ystress2 = g_appdata.g_clsCalc.EwallToriStress(kaino, XYHoukou.YHoukou, 1)
        Dim xstress2() As Integer

        xstress2 = g_appdata.g_clsCalc.EwallToriStress(kaino, XYHoukou.XHoukou, 1)

        Dim xpos1 As Single
        Dim ypos1 As Single = m_axisposy

        Dim name As String
        Dim n As Integer
        For n = 0 To xpos.Length - 1
            ' Model X becomes print X as (pos - m_modulex) * scale + m_originx; pos 3.0, module
            ' 1.0, scale 10 and origin 20 give 40.
            xpos1 = (xpos(n) - m_modulex) * taoload.m_scale + m_originx
            name = ystress(n).ToString + "(" + yratio(n).ToString("0.00") + ")"
            g_print.TAO_String(name, xpos1, ypos1, StringAlignment.Far, StringAlignment.Far, -90.0F)
            name = ystress2(n).ToString + "(" + yratio2(n).ToString("0.00") + ")"
            g_print.TAO_String(name, xpos1, ypos1, StringAlignment.Far, StringAlignment.Near, -90.0F)
        Next

        xpos1 = m_axisposx + 5
        For n = 0 To ypos.Length - 1
            ' Print Y runs opposite to model Y, so the scaled distance is subtracted from
            ' m_originy.
            ypos1 = (m_originy - (ypos(n) - m_moduley) * taoload.m_scale)
            name = xstress(n).ToString + "(" + xratio(n).ToString("0.00") + ")"
            g_print.TAO_String(name, xpos1, ypos1)
            name = xstress2(n).ToString + "(" + xratio2(n).ToString("0.00") + ")"
            g_print.TAO_String(name, xpos1, ypos1, StringAlignment.Near, StringAlignment.Near)
        Next

        ' Within 70 of the page height the page is ended; otherwise the print cursor moves 25
        ' below the axis row.
        If m_axisposy > (m_prnheight - 70) Then
            g_print.TAO_EndPage()
        Else
            g_print.tao_CurrentY = m_axisposy + 25
        End If

    End Sub


#End Region

#Region " 水平力比 "

    ''' <summary>
    ''' Draws each horizontal force ratio band as a two-headed arrow (style 3) with a three-line
    ''' label of qe, qw and the ratio, Y-direction bands as horizontal arrows and X-direction bands
    ''' as vertical arrows, and returns the Y where following output can continue.
    ''' </summary>
    Private Function HorizonRatioOut(kaino As Integer, disx As Single, disy As Single) As Single

        Dim xinfo As clshorizoncalc.RatioData(,)
        Dim yinfo As clshorizoncalc.RatioData(,)
        Dim index As Integer
        Dim ns As Integer
        Dim x, x2 As Single
        Dim npx As Single
        Dim na As Integer

        xinfo = g_appdata.g_clsHorizonCalc.Xratio
        yinfo = g_appdata.g_clsHorizonCalc.Yratio
        index = kaino - 1

        FontSizePush(7.0F)
        ns = yinfo.GetLength(1) - 1
        Dim y, y2 As Single
        Dim pos1 As PointF
        Dim pos2 As PointF
        Dim ratio As Single
        Dim forc1 As Single
        Dim forc2 As Single
        Dim ypos As Single = m_axisposy + 10
        Dim zstr, namey As String
        ' A pos2 of zero ends the bands; a band with qe 1.25, qw 0.98 and ratio 0.781 is labelled
        ' 1.250, 0.980 and 0.78 on three lines.
        For na = 0 To ns
            y = yinfo(index, na).pos1
            y2 = yinfo(index, na).pos2
            If y2 = 0 Then
                Exit For
            End If
            pos1.X = y
            pos1.Y = ypos
            pos2.X = y2
            pos2.Y = ypos
            ' Only the converted X values are kept; ypos itself stays at m_axisposy + 10 for the
            ' label and the arrow.
            DrawOrignScaleChange(pos1, pos2, disx, disy)
            y = pos1.X
            y2 = pos2.X
            forc1 = yinfo(index, na).qe
            forc2 = yinfo(index, na).qw
            ratio = yinfo(index, na).ratio
            ' The label sits 3 to the right of the band's midpoint.
            npx = (y + y2) / 2 + 3
            namey = forc1.ToString("0.000") + vbCrLf + forc2.ToString("0.000") + vbCrLf + ratio.ToString("0.00")
            g_print.TAO_String(namey, npx, ypos, StringAlignment.Far, StringAlignment.Far, 0, False)
            g_print.TAO_ArrowLine(y, ypos, y2, ypos, 3)
        Next
        ns = xinfo.GetLength(1) - 1
        Dim xpos As Single
        xpos = m_axisposx + 15.0F
        For na = 0 To ns
            x = xinfo(index, na).pos1
            x2 = xinfo(index, na).pos2
            If x2 = 0 Then
                Exit For
            End If
            pos1.X = xpos
            pos1.Y = x
            pos2.X = xpos
            pos2.Y = x2
            DrawOrignScaleChange(pos1, pos2, disx, disy)
            x = pos1.Y
            x2 = pos2.Y
            forc1 = xinfo(index, na).qe
            forc2 = xinfo(index, na).qw
            ratio = xinfo(index, na).ratio
            npx = (x + x2) / 2
            zstr = forc1.ToString("0.000") + vbCrLf + forc2.ToString("0.000") + vbCrLf + ratio.ToString("0.00")
            g_print.TAO_String(zstr, xpos, npx, StringAlignment.Far, StringAlignment.Center, 0, False)
            g_print.TAO_ArrowLine(xpos, x, xpos, x2, 3)
        Next

        FontSizePop()
        ' The returned Y is 15 below the axis row, whatever was drawn.
        Return m_axisposy + 15.0F
    End Function

#End Region

#Region " 基礎リスト "
    Private Sub KisoRatioOut(disx As Single, disy As Single)

        ' Continuous footings (type 1) get per-footing labels; any other type goes to
        ' BetaRatioOut.
        If g_appdata.g_clsKiso.g_KisoTypeIndex = 1 Then
            NunoRatioOut(disx, disy)
            Return
        End If
        BetaRatioOut(disx, disy)

    End Sub

    Private Sub NunoRatioOut(disx As Single, disy As Single)
        ' The print cursor is saved and restored, so these labels do not move later output.
        Dim ypos As Single = g_print.tao_CurrentY

        FontSizePush(7.0F)
        Dim nc As Integer = g_appdata.g_clsKiso.NunoDataCount
        Dim n As Integer
        Dim d As NunoKiso
        For n = 0 To nc - 1
            d = g_appdata.g_clsKiso.NunoData(n)
            NunoRatioOut(d, disx, disy)
        Next
        FontSizePop()
        g_print.tao_CurrentY = ypos

    End Sub

    Private Sub NunoRatioOut(nuno As NunoKiso, disx As Single, disy As Single)
        Dim or1 As Boolean
        Dim pos3 As PointF
        Dim pos4 As PointF
        Dim pos1 As PointF
        Dim pos2 As PointF

        ' Footings no longer than g_module are skipped and get no label.
        If nuno.length <= g_module Then
            Exit Sub
        End If
        pos1 = nuno.pos1
        pos2 = nuno.pos2

        or1 = zenteNix.taogrfx.LineCliping(m_cliparea.pos1, m_cliparea.pos2, pos1, pos2, pos3, pos4)
        If or1 = False Then
            Exit Sub
        End If
        ' The label has two lines, the ground weight to three places and the stress to two, placed
        ' along a line offset 3 from the clipped footing line and aligned Far.
        Dim gz As String = nuno.glweight.ToString("0.000")
        Dim n As String = nuno.stress.ToString("0.00")
        Dim l As String = gz & vbCrLf & n
        DrawOrignScaleChange(pos3, pos4, disx, disy)
        Dim pos5 As PointF
        Dim pos6 As PointF
        zenteNix.taogrfx.ParaLine(pos3, pos4, 3, pos5, pos6)
        g_print.TAO_String(l, pos5, pos6, True, StringAlignment.Far)
    End Sub


#End Region

End Module
