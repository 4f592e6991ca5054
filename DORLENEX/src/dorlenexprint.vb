' Prints axis rulers, dotted axis grids and per-floor plan drawings with their result text, paging
' all output through g_print. JobFusezuOut runs one print job: it sets the scale, then for most
' types walks the floors from g_totalkaisuu down to 1, calling FusezuKaiOut to draw each floor and
' JobAnsOut to print its text when job.calc is set. FusezuRepeatOut splits a floor that is wider
' or taller than the printable area into overlapping axis ranges and hands each range to
' KaiFusezu, which draws the grid and the members for the job type. The routines share m_scale,
' m_axisposy and g_print.tao_CurrentY: each step reads the current y, draws, and leaves the next
' free y behind, so the call order fixes the page layout. Font size and pen width are changed
' through paired Push and Pop calls.
Option Compare Text
Option Strict Off
Option Explicit On
Imports System.Drawing.Drawing2D
Imports TAO_PRINT.TAOPrint
Imports zenteNix.taovalue
Imports zenteNix.taogrfx
Imports DORLENEX.dorlenexprint
Partial Module taowood4print
    ''' <summary>
    ''' Draws a horizontal axis ruler along y starting at x: a name above each axis position, a tick
    ''' down to y+1, the span label under the span's middle when m_scale exceeds 5, and one
    ''' baseline. When startjiku is greater than lastjiku the indexes are walked downward, but each
    ''' span still advances to the right. Example with m_scale 10 and spans 0.91 then 0.455 from x
    ''' 30: ticks at 30, 39.1 and 43.65, span labels 910 and 455.
    ''' </summary>
    Private Sub AxisX(x As Single, y As Single, startjiku As Integer, lastjiku As Integer)
        Dim nx As Single
        Dim lx As Single
        Dim ax As Single
        Dim jstr As String
        Dim jcmstr As String

        Dim istart As Integer = startjiku
        Dim iend As Integer = lastjiku
        ' itilt is the loop step: 1 for an ascending run, -1 when startjiku is greater than
        ' lastjiku.
        Dim itilt = 1
        If istart > iend Then itilt = -1

        ' A stub one scaled module long is drawn left of x when the ruler does not begin at the
        ' first axes: ascending from an index above 5, or descending from an index below
        ' m_projmaxjikux.
        If itilt = 1 AndAlso startjiku > 5 Then
            nx = x - g_module * m_scale
            g_print.TAO_Line(nx, y, x, y)
        ElseIf itilt = -1 AndAlso startjiku < m_projmaxjikux Then
            nx = x - g_module * m_scale
            g_print.TAO_Line(nx, y, x, y)
        End If
        nx = x
        lx = x

        ' Font size and pen width pushed here are popped at the end, so every path through the
        ' method must reach both Pop calls.
        FontSizePush(7)
        PenWidthPush(0.1)
        For ii = istart To iend Step itilt
            ax = JikuSpanX(ii)
            ' The label is built before scaling, so it shows the span times 1000 rounded to a
            ' whole number; 0.91 gives 910.
            jcmstr = (ax * 1000).ToString("0")
            ax *= m_scale
            jstr = JikuNameX(ii)
            g_print.TAO_String(jstr, nx, y, StringAlignment.Center, StringAlignment.Far)
            If m_scale > 5 Then
                g_print.TAO_String(jcmstr, nx + ax / 2, y + 0.2, StringAlignment.Center, StringAlignment.Near)
            End If
            g_print.TAO_Line(nx, y, nx, y + 1)
            nx += ax
            lx += ax
        Next ii
        ' A descending run gets no closing tick or extra name; if it ends at index 3 or lower, the
        ' last span is taken back off lx so the baseline stops at the last drawn tick.
        If itilt = -1 Then
            If iend <= 3 Then
                lx -= ax
            End If
        Else
            ' On an ascending run the loop leaves nx one span past the last index, so a closing
            ' tick and the name of index lastjiku + 1 go there, and iend now holds that index.
            g_print.TAO_Line(nx, y, nx, y + 1)
            iend += itilt
            jstr = JikuNameX(iend)
            g_print.TAO_String(jstr, nx, y, StringAlignment.Center, StringAlignment.Far)
        End If

        ' The baseline runs one scaled module past the closing tick when that closing index is
        ' still below m_projmaxjikux.
        If itilt = 1 AndAlso iend < m_projmaxjikux Then
            lx += g_module * m_scale
        End If
        g_print.TAO_Line(x, y, lx, y)
        PenWidthPop()
        FontSizePop()
    End Sub
    ''' <summary>
    ''' Lays out the same horizontal ruler as AxisX but from the Y-direction span and name tables,
    ''' so ny and ly hold x coordinates here. The left stub is drawn only for ascending runs that
    ''' start above index 3. A descending run lowers iend by one before its cut-off test; with
    ''' lastjiku 3, iend becomes 2 and the last span is removed, which for whole indexes is the same
    ''' cut-off as AxisX.
    ''' </summary>
    Private Sub JikugumiAxisY(x As Single, y As Single, startjiku As Integer, lastjiku As Integer)
        Dim ny As Single
        Dim ly As Single
        Dim ay As Single
        Dim jstr As String
        Dim jcmstr As String

        Dim istart As Integer = startjiku
        Dim iend As Integer = lastjiku
        Dim itilt = 1
        If istart > iend Then itilt = -1

        If itilt = 1 AndAlso startjiku > 3 Then
            ny = x - g_module * m_scale
            g_print.TAO_Line(ny, y, x, y)
        End If
        ny = x
        ly = x

        FontSizePush(7)
        PenWidthPush(0.1)
        For ii = istart To iend Step itilt
            ay = JikuSpanY(ii)
            jcmstr = (ay * 1000).ToString("0")
            ay *= m_scale
            jstr = JikuNameY(ii)
            g_print.TAO_String(jstr, ny, y, StringAlignment.Center, StringAlignment.Far)
            If m_scale > 5 Then
                g_print.TAO_String(jcmstr, ny + ay / 2, y + 0.2, StringAlignment.Center, StringAlignment.Near)
            End If
            g_print.TAO_Line(ny, y, ny, y + 1)
            ny += ay
            ly += ay
        Next ii
        If itilt = -1 Then
            iend -= 1
            If iend < 3 Then
                ly -= ay
            End If
        Else
            g_print.TAO_Line(ny, y, ny, y + 1)
            iend += 1
            jstr = JikuNameY(iend)
            g_print.TAO_String(jstr, ny, y, StringAlignment.Center, StringAlignment.Far)
        End If

        ' iend is lastjiku + 1 after the ascending branch, so the one-module extension is added
        ' only when that closing axis is below m_projmaxjikuy.
        If itilt = 1 AndAlso iend < m_projmaxjikuy Then
            ly += g_module * m_scale
        End If
        g_print.TAO_Line(x, y, ly, y)
        PenWidthPop()
        FontSizePop()
    End Sub
    ''' <summary>
    ''' Draws a vertical ruler at x running upward from y; screen y falls as the index rises, so ny
    ''' and ly are reduced by each span. Names are right-aligned to sit left of x, ticks reach x+1,
    ''' and span labels (only when m_scale exceeds 5) sit just right of x at mid-span. With
    ''' startjiku above lastjiku the loop body is skipped and only the closing tick and name are
    ''' drawn at y.
    ''' </summary>
    Private Sub AxisY(x As Single, y As Single, startjiku As Integer, lastjiku As Integer)
        Dim ny As Single
        Dim ly As Single
        Dim ay As Single
        Dim jstr As String
        Dim jcmstr As String
        ' A stub one scaled module long hangs below y when the ruler starts above index 3, clipped
        ' so its end stays at least 5 units above m_prnheight.
        If startjiku > 3 Then
            ny = y + g_module * m_scale
            If ny > m_prnheight - 5 Then ny = m_prnheight - 5
            g_print.TAO_Line(x, ny, x, y)
        End If
        ny = y
        ly = y

        FontSizePush(7)
        PenWidthPush(0.1)
        For ii = startjiku To lastjiku
            ay = JikuSpanY(ii)
            jcmstr = (ay * 1000).ToString("0")
            ay *= m_scale
            jstr = JikuNameY(ii)
            g_print.TAO_String(jstr, x, ny, StringAlignment.Far, StringAlignment.Center)
            If m_scale > 5 Then
                g_print.TAO_String(jcmstr, x + 0.2, ny - ay / 2, StringAlignment.Near, StringAlignment.Center)
            End If
            g_print.TAO_Line(x, ny, x + 1, ny)
            ny -= ay
            ly -= ay
        Next ii
        ' After the loop ny is the top of the last span, where the closing tick and the name of
        ' lastjiku + 1 are drawn.
        g_print.TAO_Line(x, ny, x + 1, ny)
        jstr = JikuNameY(lastjiku + 1)
        g_print.TAO_String(jstr, x, ny, StringAlignment.Far, StringAlignment.Center)
        ' When more axes follow, the baseline goes one scaled module further up, but never more
        ' than 10 units past the closing tick: a scaled module of 9.1 extends fully, one of 12 is
        ' cut to 10.
        If lastjiku + 1 < m_projmaxjikuy Then
            ly -= g_module * m_scale
            If ly < ny - 10 Then ly = ny - 10
        End If
        g_print.TAO_Line(x, y, x, ly)
        PenWidthPop()
        FontSizePop()
    End Sub
    ''' <summary>
    ''' Draws the dotted grid for indexes startx..lastx and starty..lasty with its origin at (x, y),
    ''' y being the lowest horizontal line, and returns the lower end of the vertical lines. Lines
    ''' overhang by 10 units on each side, clipped to the page: the left end stays at 20 or more and
    ''' the top end no higher than y0 + 10. The right end is stored in m_axisposx.
    ''' </summary>
    Private Function JikuGrid(x As Single, y As Single, startx As Integer, lastx As Integer,
                              starty As Integer, lasty As Integer, y0 As Single) As Single
        Dim gx, gy As Single
        Dim addx = 10
        Dim sx As Single = x - addx
        If sx < 20 Then sx = 20
        Dim ex As Single = x + (g_xmodule(lastx) - g_xmodule(startx)) * m_scale + addx
        ' An ex beyond m_prnwidth is pulled back to 10 inside the edge; a value between m_prnwidth
        ' - 10 and m_prnwidth is left as is.
        If ex > m_prnwidth Then ex = m_prnwidth - 10

        m_axisposx = ex
        Dim sy As Single = y + addx
        If sy > m_prnheight Then sy = m_prnheight - 10
        Dim ey As Single = y - (g_ymodule(lasty) - g_ymodule(starty)) * m_scale - addx
        If ey < y0 + 10 Then ey = y0 + 10
        ' The line style is saved here and restored after drawing so the dotted style does not
        ' carry over to later lines.
        Dim backstyle = g_print.tao_LineStyle
        PenWidthPush(0.1)
        g_print.tao_LineStyle = DashStyle.Dot
        gx = x
        ' One vertical line per index, placed at the start of its span: startx 3, lastx 5 gives
        ' three lines, at x, x + span(3) and x + span(3) + span(4), spans times m_scale.
        For ix = startx To lastx
            g_print.TAO_Line(gx, sy, gx, ey)
            gx += JikuSpanX(ix) * m_scale
        Next
        gy = y
        For iy = starty To lasty
            g_print.TAO_Line(sx, gy, ex, gy)
            gy -= JikuSpanY(iy) * m_scale
        Next
        g_print.tao_LineStyle = backstyle
        PenWidthPop()
        Return sy
    End Function
    ''' <summary>
    ''' Prints one plan per floor, top floor first, over the project's maximum area at
    ''' ScaleSet(150), then restores the caller's m_scale. A pos2.X of 0 is taken to mean the
    ''' project area has not been computed, so ProjMaxArea is called first.
    ''' </summary>
    Friend Sub DrawPlan()
        Dim maxline As zenteNix.taogrfx.TaoLine
        If g_projmaxarea.pos2.X = 0 Then
            ProjMaxArea()
        End If
        Dim j1x, j2x As Integer
        Dim j1y, j2y As Integer
        Dim osx, osy As Single
        Dim ybtm As Single
        Dim outscale As Single
        Dim kkx, kky As Single
        Dim ystr As String
        Dim opscale As Single
        Dim opsizey As Single

        maxline = g_projmaxarea
        ' Axis indexes of the area's two corners bound the grid, so every floor is drawn on the
        ' same grid.
        j1x = JikuNoX(maxline.pos1.X)
        j1y = JikuNoY(maxline.pos1.Y)
        j2x = JikuNoX(maxline.pos2.X)
        j2y = JikuNoY(maxline.pos2.Y)
        osx = maxline.pos2.X - maxline.pos1.X
        osy = maxline.pos2.Y - maxline.pos1.Y
        ' ybtm is the lowest y a plan may reach, 50 units above m_prnheight.
        ybtm = m_prnheight - 50

        outscale = m_scale
        ScaleSet(150)
        opscale = m_scale

        ' kkx and kky are the model distances from axis 3 to the area's first axes, passed to the
        ' member output routines as offsets in the same way KaiFusezu passes ox and oy.
        kkx = g_xmodule(j1x) - g_xmodule(3)
        kky = g_ymodule(j1y) - g_ymodule(3)

        ystr = "[ 概略平面図 {0} 階 ]"

        For ka = g_totalkaisuu To 1 Step -1
            Dim tmp As String = String.Format(ystr, ka.ToString)
            g_print.TAO_String(tmp, 10)
            ' The grid starts 5 units below the title just printed.
            opsizey = g_print.taoCurrentYadd(5)
            AxisGrid(30, opsizey, j1x, j2x, j1y, j2y)
            JisinHorizonOut(ka, TaoMember.EYUKA, kkx, kky, 2)
            JisinVerticalOut(ka, TaoMember.KABE, kkx, kky)
            ' Floors above the first also get the EBALC and EYANE horizontal parts and the TESURI
            ' vertical parts.
            If ka > 1 Then
                JisinHorizonOut(ka, TaoMember.EBALC, kkx, kky)
                JisinHorizonOut(ka, TaoMember.EYANE, kkx, kky)
                JisinVerticalOut(ka, TaoMember.TESURI, kkx, kky)
            End If
            ' m_axisposy is read as the bottom of this floor's plan. If another plan of height osy
            ' times the plan scale would pass ybtm, the page ends; otherwise the next title starts
            ' 10 lower. Bottom 150, plan height 90, ybtm 247: 240 fits, so the next floor stays on
            ' this page.
            opsizey = m_axisposy
            If opsizey + osy * opscale > ybtm Then
                g_print.TAO_EndPage()
            Else
                g_print.tao_CurrentY = opsizey + 10
            End If
        Next ka
        m_scale = outscale
    End Sub
    Friend Sub JobFusezuOut(ByRef job As Printitemlist)
        FusezuScaleSet(job)
        ContentsFusezuFeedOut(job)
        ' Horizon jobs end after ContentsFusezuFeedOut, before FusezuHanrei and any floor drawing.
        If job.printitem = Printtype.Horizon Then Return
        FusezuHanrei(job)

        Select Case job.printitem
            Case Printtype.KisoReAction
                FusezuKaiOut(1, job)
                If job.calc Then
                    g_print.taoCurrentYadd(3)
                    JobAnsOut(job, 1)
                End If
            Case Printtype.KisoFuse
                Dim nyy = FusezuKaiOut(1, job)
                ' The following text starts 3 units below the drawing; g_kisotypeindex 1 selects
                ' the Nuno variant, any other value the Beta variant.
                nyy = g_print.taoCurrentYadd(3)
                If g_appdata.g_clskiso.g_kisotypeindex = 1 Then
                    g_appdata.g_clskiso.NunoValideFeOut(nyy)
                Else
                    g_appdata.g_clskiso.BetaValideFeOut(nyy)
                End If
            Case Else
                Dim nyy As Single
                Dim maxsa As Single
                Dim katasujistr As String
                ' For EwallValue with g_katasujikai equal to 1, the KatasujiCheck text is printed
                ' first at x 5 and the current y moved 5 units below the y TAO_String returns.
                If job.printitem = Printtype.EwallValue Then
                    If g_appdata.g_katasujikai = 1 Then
                        katasujistr = KatasujiCheck(maxsa)
                        nyy = g_print.TAO_String(katasujistr, 5)
                        g_print.tao_CurrentY = nyy + 5
                    End If
                End If
                ' Every other type draws all floors from the top down, each followed by its result
                ' text when job.calc is set.
                For ka = g_totalkaisuu To 1 Step -1
                    FusezuKaiOut(ka, job)
                    nyy = g_print.taoCurrentYadd(3)
                    If job.calc Then JobAnsOut(job, ka)
                Next ka
        End Select
        Return
    End Sub
    ''' <summary>
    ''' 【印刷】帖繰り返し部分印刷
    ''' </summary>
    Friend Function FusezuKaiOut(ByVal kaino As Integer, ByRef job As Printitemlist) As Single
        ' Returns the y below the last piece FusezuRepeatOut drew, after any page breaks it made.
        Dim nyy = FusezuRepeatOut(kaino, job)
        Return nyy
    End Function
    ''' <summary>
    ''' Draws one floor, split into several axis ranges when it does not fit the printable area, and
    ''' returns the next free y. maxedjikux and maxedjikuy do double duty: 0 means that direction
    ''' fitted in the current pass, any other value means more pieces are needed. The loop exits
    ''' only on a pass where both are 0.
    ''' </summary>
    Private Function FusezuRepeatOut(ByVal kaino As Integer, ByRef job As Printitemlist) As Single
        Dim nextY As Single
        Dim printentry = CurentPrintArea(job, nextY)
        Dim fusezusizeY = KaiFusezuHei(kaino)
        ' HorizonRatio reserves 10 units more height than KaiFusezuHei reports.
        If job.printitem = Printtype.HorizonRatio Then
            fusezusizeY += 10
        End If
        ' If the floor's full height does not fit the remaining area, a new page is started and
        ' the area read again.
        If printentry.Height < fusezusizeY Then
            g_print.TAO_EndPage()
            printentry = CurentPrintArea(job, nextY)
        End If
        Dim repeatno As Integer = 0

        ' The project-wide corner axes decide whether a floor starts near the first axes and let a
        ' fitting range reach the project edge.
        Dim Maxarea = g_projmaxarea
        Dim maxedjikux = JikuNoX(Maxarea.pos2.X)
        Dim maxedjikuy = JikuNoY(Maxarea.pos2.Y)
        Dim maxsjikux = JikuNoX(Maxarea.pos1.X)
        Dim maxsjikuy = JikuNoY(Maxarea.pos1.Y)
        '集計帖図出力帖面積     
        Maxarea = KaiMaxArea(kaino)
        ' Maxarea now holds this floor's area, which is also where the loop reloads the end axes
        ' from.
        Dim kaimaxedjikux = JikuNoX(Maxarea.pos2.X)
        Dim kaimaxedjikuy = JikuNoY(Maxarea.pos2.Y)
        Dim kaimaxsjikux = JikuNoX(Maxarea.pos1.X)
        Dim kaimaxsjikuy = JikuNoY(Maxarea.pos1.Y)
        Dim sjikux, sjikuy As Integer
        Dim ejikux, ejikuy As Integer
        Dim realfusezuW As Single
        Dim ygrid As Single
        ' Index gap between the project's and the floor's last axes; a gap of exactly 1 lets a
        ' fitting range end at the project's last axis.
        Dim sjikumarginx = maxedjikux - kaimaxedjikux
        Dim sjikumarginy = maxedjikuy - kaimaxedjikuy
        Do
            '開始軸設定
            If kaimaxsjikux < 4 AndAlso maxsjikux < 4 Then
                ' When both the floor and the project start below index 4, the range starts at
                ' axis 3. Otherwise it starts at the floor's first axis, moved 3 back when the
                ' floor's axis count times one scaled module fits the width: start 8, end 14,
                ' scaled module 9.1 and width 180 give 54.6, so the range starts at axis 5.
                sjikux = 3
            Else
                sjikux = kaimaxsjikux
                If (kaimaxedjikux - kaimaxsjikux) * g_module * m_scale < printentry.Width Then
                    sjikux = kaimaxsjikux - 3
                End If
            End If
            ' realfusezuW is the scaled model width from the chosen start to the floor's last
            ' axis, compared with the page width through SingleCompare.
            realfusezuW = g_xmodule(kaimaxedjikux) - g_xmodule(sjikux)
            realfusezuW *= m_scale
            ' When it fits, the range ends at the floor's last axis, or the project's when that is
            ' one further, and X is marked done by zeroing maxedjikux.
            If SingleCompare(realfusezuW, printentry.Width) <= 0 Then
                '範囲内
                ejikux = kaimaxedjikux
                If sjikumarginx > 0 AndAlso sjikumarginx < 2 Then
                    ejikux = maxedjikux
                End If
                maxedjikux = 0
            Else
                'x方向枚数オーバー
                ejikux = LastJikuIndex(XYTooRi.Ytoori, sjikux, printentry.Width)
                ' On overflow the end comes from LastJikuIndex for the page width, and the next
                ' start is set 3 axes before this end so neighbouring pieces overlap.
                kaimaxsjikux = ejikux - 3
            End If
            '高さ方向の検討
            Dim kaimaxheight As Single
            ' The height test uses the floor's whole Y range, not the range from sjikuy, so it
            ' gives the same answer on every pass.
            kaimaxheight = g_ymodule(kaimaxedjikuy) - g_ymodule(kaimaxsjikuy)
            kaimaxheight *= m_scale
            If kaimaxsjikuy < 4 AndAlso maxsjikuy < 4 Then
                sjikuy = 3
            Else
                sjikuy = kaimaxsjikuy
            End If
            ' Y follows the same fit-or-split rule as X and marks completion by zeroing
            ' maxedjikuy.
            If SingleCompare(kaimaxheight, printentry.Height) <= 0 Then
                '範囲内
                ejikuy = kaimaxedjikuy
                If sjikumarginy > 0 AndAlso sjikumarginy < 2 Then
                    ejikuy = maxedjikuy
                End If
                maxedjikuy = 0
            Else
                ejikuy = LastJikuIndex(XYTooRi.Xtoori, sjikuy, printentry.Height)
                kaimaxsjikuy = ejikuy - 3
            End If
            ' If the floor's full height exceeds the area, a new page is started before drawing
            ' and the area re-read.
            ygrid = g_print.tao_CurrentY
            If fusezusizeY > printentry.Height Then
                g_print.TAO_EndPage()
                ygrid = 0
                printentry = CurentPrintArea(job, nextY)
            End If
            ' On the first pass repeatno becomes 1 when either direction still needs pieces, so a
            ' split floor's titles count from 1 while an unsplit floor passes 0 to FusezuTitle.
            If repeatno = 0 Then
                If maxedjikux > 0 OrElse maxedjikuy > 0 Then
                    repeatno += 1
                End If
            End If
            Dim lbl As String = FusezuTitle(job.printitem, kaino, repeatno)
            ' An empty title prints nothing and leaves the current y unchanged.
            If lbl <> "" Then
                g_print.TAO_String(lbl, 10, ygrid, 0)
                g_print.taoCurrentYadd(5)
            End If
            ' KaiFusezu draws this piece and returns the y just below it.
            ygrid = KaiFusezu(kaino, job, sjikux, sjikuy, ejikux, ejikuy)
            ' For an unfinished X direction, a page break is forced when the floor is wider than
            ' the page and the height reset to a full page less nextY; the next X start is 3 axes
            ' before this piece's end.
            If maxedjikux > 0 Then
                If SingleCompare(realfusezuW, printentry.Width) = 1 Then
                    g_print.TAO_EndPage()
                    printentry.Height = m_prnheight - nextY
                End If
                kaimaxsjikux = ejikux - 3
            End If
            ' For an unfinished Y direction, the remaining height is what lies below the piece
            ' just drawn; if the floor is taller, a new page starts and the height resets. The
            ' next Y start is 2 axes before this end, replacing the 3 set above.
            If maxedjikuy > 0 Then
                printentry.Height = m_prnheight - ygrid - nextY
                If SingleCompare(kaimaxheight, printentry.Height) = 1 Then
                    g_print.TAO_EndPage()
                    printentry.Height = m_prnheight - nextY
                End If
                kaimaxsjikuy = ejikuy - 2
            End If
            '終了　一度図示するとOKとする
            If maxedjikux = 0 AndAlso maxedjikuy = 0 Then Exit Do
            ' A direction that already fitted is re-armed from the floor's last axis; its start
            ' index was not moved, so the next pass draws that direction's same range alongside
            ' the next piece of the other.
            If maxedjikux = 0 Then maxedjikux = JikuNoX(Maxarea.pos2.X)
            If maxedjikuy = 0 Then maxedjikuy = JikuNoY(Maxarea.pos2.Y)
            repeatno += 1
        Loop
        ' If ygrid is within 40 units of tao_PrintableHeight, a new page is started and 5 is
        ' returned.
        If g_print.tao_PrintableHeight - 40 < ygrid Then
            g_print.TAO_EndPage()
            ygrid = 5
        End If
        Return ygrid
    End Function
    ''' <summary>
    ''' Draws one piece of a floor for axes sjikux..ejikux and sjikuy..ejikuy with the grid at x 30
    ''' and the current y, then draws members by job type. ox and oy are model distances from axis 3
    ''' to the piece's first axes, handed to each member routine as the shift for this piece. Most
    ''' types leave the current y at m_axisposy + addlineY and return it; the Quater and
    ''' HorizonJisin types return earlier with their own y.
    ''' </summary>
    Private Function KaiFusezu(kaino As Integer, job As Printitemlist, sjikux As Integer, sjikuy As Integer, ejikux As Integer, ejikuy As Integer) As Single
        Dim ygrid = g_print.tao_CurrentY
        Dim ox As Single = g_xmodule(sjikux) - g_xmodule(3)
        Dim oy As Single = g_ymodule(sjikuy) - g_ymodule(3)
        Dim addlineY As Single = 5
        ' m_modulex and m_moduley are both set to three modules before drawing.
        m_modulex = 3 * g_module
        m_moduley = 3 * g_module

        AxisGrid(30, ygrid, sjikux, ejikux, sjikuy, ejikuy)

        Select Case job.printitem
            Case Printtype.Fusezu
                ' Members indexed kaino + 1 are drawn on this floor's plan together with the
                ' columns of kaino.
                ColumnDraw(kaino, False, ox, oy)
                UpperColmOut(kaino + 1, ox, oy)
                GirdOut(kaino + 1, ox, oy, False)
                TukaOut(kaino + 1, ox, oy, False)
                NedaOut(kaino + 1, ox, oy)
                MoyaOut(kaino + 1, ox, oy)
                YaneMenLinesOut(kaino + 1, ox, oy)
            Case Printtype.YukaMemseki
                JisinHorizonOut(kaino, TaoMember.EYUKA, ox, oy)
                JisinVerticalOut(kaino, TaoMember.KABE, ox, oy, False)
            Case Printtype.EwallValue, Printtype.EwallPlan
                EwallOut(kaino, ox, oy)
            Case Printtype.Colm_NValue
                ColumnDraw(kaino, True, ox, oy)
                EwallOut(kaino, ox, oy, 0)
            Case Printtype.QuaterValueX, Printtype.QuaterValueY
                QuaterHatchDraw(job, kaino, ox, oy)
                ' Quater types skip the m_axisposy step; the next y is 5 units below the current
                ' y.
                ygrid = g_print.taoCurrentYadd(5)
                Return ygrid
            Case Printtype.EarthWeight
                JisinLoadOut(kaino, ox, oy)
            Case Printtype.EwallRatio
                EwallOut(kaino, ox, oy)
            Case Printtype.KisoFuse
                KisoFusezu(ox, oy)
            Case Printtype.KisoReAction
                KisoFusezu(ox, oy)
                KisoRatioOut(ox, oy)
                g_print.tao_CurrentY = m_axisposy + 5
            Case Printtype.HorizonJisinX
                ' Text from HorizonJisinKubunZu goes 5 units below the grid bottom, then a heading
                ' with the KukanYukaQa values, then HorizonWindKubun's output, whose returned y is
                ' the result; taoload.m_scale is set to 10 before returning.
                Dim str As String = HorizonJisinKubunZu(kaino, ox, oy, XYHoukou.XHoukou)
                ygrid = m_axisposy
                ygrid = g_print.TAO_String(str, 10, ygrid + 5)
                g_print.taoCurrentYadd(5)
                str = "耐力壁線両端部　短期許容せん断耐力" & vbCrLf
                str &= g_appdata.g_clshorizoncalc.KukanYukaQa(kaino, XYHoukou.XHoukou)
                g_print.TAO_String(str, 10, ygrid + 5)
                g_print.taoCurrentYadd(5)
                ygrid = HorizonWindKubun(kaino, XYHoukou.XHoukou)

                taoload.m_scale = 10
                Return ygrid
            Case Printtype.HorizonJisinY
                Dim str As String = HorizonJisinKubunZu(kaino, ox, oy, XYHoukou.YHoukou)
                ygrid = m_axisposy
                g_print.TAO_String(str, 10, ygrid + 5)
                ygrid = g_print.taoCurrentYadd(5)
                str = "耐力壁線両端部　短期許容せん断耐力" & vbCrLf
                str &= g_appdata.g_clshorizoncalc.KukanYukaQa(kaino, XYHoukou.YHoukou)
                g_print.TAO_String(str, 10, ygrid + 5)
                g_print.taoCurrentYadd(5)
                ygrid = HorizonWindKubun(kaino, XYHoukou.YHoukou)
                taoload.m_scale = 10

                Return ygrid
            Case Printtype.HorizonPlan
                HorizonOut(kaino + 1, ox, oy)
            Case Printtype.ColmPlan, Printtype.GerdNoFusezu, Printtype.TukaNoFusezu, Printtype.YukaNoFusezu,
                 Printtype.YaneNoFusezu
                ' Member-number plans map the job type through PrinttypeJob and pass the piece's
                ' start axes instead of ox and oy.
                Dim partsjob = PrinttypeJob(job.printitem)
                FusezuMemberNo(kaino, partsjob, sjikux, sjikuy)
            Case Printtype.HorizonRatio
                HorizonOut(kaino + 1, ox, oy)
                HorizonRatioOut(kaino, ox, oy)
                ' HorizonRatio leaves 20 units below the grid instead of 5.
                addlineY = 20
            Case Printtype.GenePlan
                JisinHorizonOut(kaino, TaoMember.EYUKA, ox, oy, 2)
                JisinVerticalOut(kaino, TaoMember.KABE, ox, oy)
                If kaino > 1 Then
                    JisinHorizonOut(kaino, TaoMember.EBALC, ox, oy)
                    JisinHorizonOut(kaino, TaoMember.EYANE, ox, oy)
                    JisinVerticalOut(kaino, TaoMember.TESURI, ox, oy)
                End If
        End Select
        ygrid = m_axisposy + addlineY
        g_print.tao_CurrentY = ygrid
        Return ygrid
    End Function
    ''' <summary>
    ''' GenePlan, YukaMemseki and EarthWeight use ScaleSet(150), the same as DrawPlan; all other
    ''' types use ScaleSet(100).
    ''' </summary>
    Private Sub FusezuScaleSet(job As Printitemlist)
        Select Case job.printitem
            Case Printtype.GenePlan, Printtype.YukaMemseki, Printtype.EarthWeight
                ScaleSet(150)
            Case Else
                ScaleSet(100)
        End Select
    End Sub
    ''' <summary>
    ''' Draws one floor, leaves 3 units, and when job.calc is set prints the result text and 5 more
    ''' units; returns that y.
    ''' </summary>
    Private Function FusezuKaiAnsOut(ByVal kaino As Integer, ByRef job As Printitemlist) As Single
        FusezuKaiOut(kaino, job)
        Dim nextY = g_print.taoCurrentYadd(3)
        If job.calc Then
            JobAnsOut(job, kaino)
            nextY = g_print.taoCurrentYadd(5)
        End If
        Return nextY
    End Function
    ''' <summary>
    ''' Prints one floor's result text below the current y. Some types print through their own
    ''' routines and leave ansstr empty, so the shared placement at the end runs only for types that
    ''' build a string. miny is the least remaining height at which a string that does not fit is
    ''' still started on the current page.
    ''' </summary>
    Private Sub JobAnsOut(ByRef job As Printitemlist, kaino As Integer)
        Dim ansstr As String = ""
        Dim ansx As Single = 10
        Dim ansy As Single = g_print.tao_CurrentY
        Dim lastspace As Single
        Dim miny As Single = 70
        Select Case job.printitem
            Case Printtype.Fusezu
                ' Fusezu prints no text and only leaves 20 units of space.
                g_print.taoCurrentYadd(20)
                Return
            Case Printtype.YukaMemseki
                ansstr = g_appdata.g_clsrei46.KaiAreaSiki(kaino)
                ansx = 30
            Case Printtype.EwallValue
                AnsReiEwalllen(kaino)
                ansstr = ""
            Case Printtype.Colm_NValue
                ColmNValueOut(kaino)
                ansstr = ""
            Case Printtype.QuaterValueX, Printtype.QuaterValueY
                QuaterValueOut(job, kaino)
                ansstr = ""
            Case Printtype.EarthWeight
                ansx = 0
                ansstr = g_appdata.g_clsjisin.JisinKaiWeightAns(kaino)
                ' Floor 1 also gets the Jisin1FKaiWeightAns text on a new line when that text is
                ' not empty.
                If kaino = 1 Then
                    Dim tstr As String = g_appdata.g_clsjisin.Jisin1FKaiWeightAns
                    If tstr <> "" Then
                        ansstr &= vbCrLf
                        ansstr &= tstr
                    End If
                End If
                miny = 60
            Case Printtype.EwallRatio
                EwallRatioOut(kaino)
                ' EwallRatioOut prints first, so ansy is re-read to place the answer text below
                ' it.
                ansy = g_print.tao_CurrentY
                ansstr = g_appdata.g_clscalc.EwallRatioAns(kaino)
            Case Printtype.HorizonJisinX
                ' g_calchorizon 0 selects DetailKaiAns, any other value RoughQaAns; the font size
                ' is pushed to 8 here and popped after the text is printed below.
                If g_appdata.g_calchorizon = 0 Then
                    ansstr = g_appdata.g_clshorizoncalc.DetailKaiAns(kaino, XYHoukou.XHoukou)
                Else
                    ansstr = g_appdata.g_clshorizoncalc.RoughQaAns(kaino, XYHoukou.XHoukou)
                End If
                FontSizePush(8)
                ansx = 5
                ansy += 5
            Case Printtype.HorizonJisinY
                If g_appdata.g_calchorizon = 0 Then
                    ansstr = g_appdata.g_clshorizoncalc.DetailKaiAns(kaino, XYHoukou.YHoukou)
                Else
                    ansstr = g_appdata.g_clshorizoncalc.RoughQaAns(kaino, XYHoukou.YHoukou)
                End If
                FontSizePush(8)
                ansy += 5
                ansx = 5
            ' HorizonJoint builds no text, so nothing is printed.
            Case Printtype.HorizonJoint

            Case Printtype.HorizonRatio
                ansstr = ""
            Case Printtype.KisoReAction
                If g_appdata.g_clskiso.g_kisotypeindex = 1 Then
                    ansstr = g_appdata.g_clskiso.FeNuno()
                Else
                    ansstr = g_appdata.g_clskiso.FeBeta()
                End If
        End Select
        If ansstr <> "" Then
            ' dy is the room from ansy to m_prnheight. Text that fits is printed in place; text
            ' that does not fit still goes on this page unless dy is below miny, which starts a
            ' new page at y 3. dy 65 with text height 80: most types break (65 < 70), EarthWeight
            ' (miny 60) prints here.
            Dim dy = m_prnheight - ansy
            lastspace = g_print.taoTextHeight(ansstr)
            If dy > lastspace Then
                g_print.TAO_String(ansstr, ansx, ansy)
            Else
                If dy < miny Then
                    g_print.TAO_EndPage()
                    ansy = 3
                End If
                g_print.TAO_String(ansstr, ansx, ansy)
            End If
            ansy = g_print.tao_CurrentY
            g_print.tao_CurrentY = ansy
            ' The next output starts 5 units below the printed text.
            g_print.taoCurrentYadd(5)
            If job.printitem = Printtype.HorizonJisinX OrElse job.printitem = Printtype.HorizonJisinY Then FontSizePop()
        End If
    End Sub
    ''' <summary>
    ''' Prints the X block, the Y block and the HensinrituAns text in turn with 3 units between
    ''' them; each moves to a new page at y 3 if it would pass tao_PrintableHeight. With m_powercalc
    ''' set, each direction lists variants 0 and 1 under arrow headings; otherwise only variant 0.
    ''' </summary>
    Private Sub AnsReiEwalllen(kaino As Integer)
        Dim x As Single = 10
        Dim y As Single = g_print.tao_CurrentY + 5
        Dim xstr, ystr As String
        Dim powercalc = g_appdata.g_clscalc.m_powercalc
        If powercalc Then
            xstr = "X 方向→" & vbCrLf
            xstr &= g_appdata.g_clscalc.EwallLenAns(kaino, XYHoukou.XHoukou, 0) & vbCrLf
            xstr &= "X 方向←" & vbCrLf
            xstr &= g_appdata.g_clscalc.EwallLenAns(kaino, XYHoukou.XHoukou, 1)

            ystr = "Y 方向↑" & vbCrLf
            ystr &= g_appdata.g_clscalc.EwallLenAns(kaino, XYHoukou.YHoukou, 0) & vbCrLf
            ystr &= "Y 方向↓" & vbCrLf
            ystr &= g_appdata.g_clscalc.EwallLenAns(kaino, XYHoukou.YHoukou, 1)
        Else
            xstr = "X 方向" & vbCrLf
            xstr &= g_appdata.g_clscalc.EwallLenAns(kaino, XYHoukou.XHoukou, 0)
            ystr = "Y 方向" & vbCrLf
            ystr &= g_appdata.g_clscalc.EwallLenAns(kaino, XYHoukou.YHoukou, 0)
        End If
        Dim lastspace = g_print.taoTextHeight(xstr)
        If y + lastspace > g_print.tao_PrintableHeight Then
            g_print.TAO_EndPage()
            y = 3
        End If
        ' The y returned by TAO_String is taken as the position below the printed block.
        y = g_print.TAO_String(xstr, x, y)
        y += 3
        lastspace = g_print.taoTextHeight(ystr)
        If y + lastspace > g_print.tao_PrintableHeight Then
            g_print.TAO_EndPage()
            y = 3
        End If
        y = g_print.TAO_String(ystr, x, y)
        y += 3
        xstr = g_appdata.g_clscalc.HensinrituAns(kaino, 0)
        lastspace = g_print.taoTextHeight(xstr)
        If y + lastspace > g_print.tao_PrintableHeight Then
            g_print.TAO_EndPage()
            y = 3
        End If
        g_print.TAO_String(xstr, x, y)
        g_print.taoCurrentYadd(3)
    End Sub
    ''' <summary>
    ''' Prints the NValueAns text at x 30, 5 units below the current y, starting a new page at y 2
    ''' first when the current y is past 220; empty text prints nothing.
    ''' </summary>
    Private Sub ColmNValueOut(kaino As Integer)
        Dim x As Single = 30
        Dim y As Single = g_print.tao_CurrentY
        Dim str As String

        str = g_appdata.g_clscalc.NValueAns(kaino)
        If str <> "" Then
            If y > 220 Then
                g_print.TAO_EndPage()
                y = 2
            End If
            y += 5
            g_print.TAO_TextOut(str, x, y)
            g_print.taoCurrentYadd(5)
        End If
    End Sub
    ''' <summary>
    ''' Selects the X or Y direction text by job type and prints it at x 10, 5 units below the
    ''' current y, then leaves 5 more units; any other type or empty text prints nothing.
    ''' </summary>
    Private Sub QuaterValueOut(ByRef job As Printitemlist, kaino As Integer)
        Dim x As Single
        Dim y As Single = g_print.tao_CurrentY
        Dim str As String = ""
        Select Case job.printitem
            Case Printtype.QuaterValueX
                str = g_appdata.g_clsrei46.KaiQuaterCalcAns(kaino, XYHoukou.XHoukou)
            Case Printtype.QuaterValueY
                str = g_appdata.g_clsrei46.KaiQuaterCalcAns(kaino, XYHoukou.YHoukou)
        End Select
        If str <> "" Then
            x = 10
            y += 5
            g_print.TAO_String(str, x, y)
            g_print.taoCurrentYadd(5)
        End If
    End Sub
End Module
