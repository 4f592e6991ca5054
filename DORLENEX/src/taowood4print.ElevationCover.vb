' Prints pages of a structural calculation report through the shared g_print object: an elevation
' for one wind face, a cover page, a general design summary, a design-basis note and
' allowable-stress tables for timber, reinforcing bar and concrete. The routines share module
' state: m_originx and m_originy place drawings, m_prnheight limits tables, and
' g_print.tao_CurrentY carries the running vertical position from one block to the next.
' GeneMaterial runs the timber table, the bar/concrete table and GeneJoint in that order, and the
' wrappers set tao_CurrentY below each table before the next one starts. A table that would pass
' the page bottom ends the page and redraws itself from the top.
Option Compare Text
Option Strict Off
Option Explicit On

Imports TAO_PRINT
Imports zenteNix.MyGeneralLib
Imports taoHOUSEDATA
Imports VB = Microsoft.VisualBasic

Partial Module taowood4print

    ''' <summary>
    ''' Every routine here draws through g_print, so it must be set before any of them run.
    ''' </summary>
    '*******************************************************
    'Chap４上  立面図
    '*******************************************************
    Friend Function ElevationOut(news As taowind.WindNews, ByRef disx As Single, ByRef disy As Single, _
        Optional half As Integer = 0) As Single
        '描画準備
        ProjMaxArea()
        ' disx and disy are ByRef, so the caller gets back the offsets handed to
        ' DrawOrignScaleChange and FlorLevelOut. disy starts at the stored maximum height, falls
        ' back to MaxHeight() when that is zero, then drops by two g_module steps; with g_maxhei 8
        ' and g_module 0.91 it becomes 8 - 1.82 = 6.18.
        disx = 0
        disy = g_appdata.g_maxhei
        If disy = 0 Then disy = MaxHeight()
        disy -= (2 * g_module)

        ' The drawing is placed 10 below whatever is already printed. axis keeps the original
        ' current Y so the grid-axis labels go at axis + 5, between that text and the drawing.
        m_originx = 30
        Dim axis As Single = g_print.tao_CurrentY
        m_originy = axis + 10

        '立面形状を描画
        Dim col As ArrayList = g_appdata.g_clswind(news)
        ' Items are re-checked against news even though the collection was fetched for that face,
        ' so only matching items are drawn.
        For i = 0 To col.Count - 1
            Dim citem As Clswind.Tao_mituke = CType(col(i), Clswind.Tao_mituke)
            Dim member As TaoMember = citem.member
            If citem.news = news Then
                Dim poly As PointF()
                ' For a first-floor wall an extra closed outline is drawn first: X comes from the
                ' item's first two points, points 0 and 1 keep the Y of 0 a new PointF array
                ' starts with, points 2 and 3 take g_height(0), and point 4 repeats point 0 to
                ' close the shape.
                If citem.kaino = 1 AndAlso citem.member = TaoMember.KABE AndAlso citem.news = news Then
                    poly = New PointF(4) {}
                    poly(2).Y = g_height(0)
                    poly(3).Y = poly(2).Y
                    poly(0).X = citem.poly(0).X
                    poly(1).X = citem.poly(1).X
                    poly(2).X = poly(1).X
                    poly(3).X = poly(0).X
                    poly(4) = poly(0)
                    DrawOrignScaleChange(poly, disx, disy)
                    g_print.TAO_Polygon(poly)
                End If

                ' Working on a copy keeps citem.poly unchanged if DrawOrignScaleChange rewrites
                ' the points in place.
                poly = MitukePolyCopy(citem.poly)

                DrawOrignScaleChange(poly, disx, disy)
                g_print.TAO_Polygon(poly)
            End If
        Next
        Dim pos1 As Single
        Dim pos2 As Single
        Dim fno As Integer
        Dim tno As Integer
        ' East and west faces take their extent and axis numbers along Y, all other faces along X.
        ' The west and north branches pass the range reversed (tno, fno) so the axis labels run
        ' the other way from the east and south views.
        Select Case news
            Case taowind.WindNews.東面, taowind.WindNews.西面
                pos1 = g_projmaxarea.pos1.Y
                pos2 = g_projmaxarea.pos2.Y

                fno = JikuNoY(pos1)
                ' Any start axis number below 5 becomes 3; for example 0 or 4 gives 3, while 5
                ' stays 5.
                If fno < 5 Then fno = 3
                tno = JikuNoY(pos2)
                ' pos1 is reused as the left X of the axis row; pos2 still holds the far model
                ' extent and is used again below.
                pos1 = m_originx
                If news = taowind.WindNews.東面 Then
                    JikugumiAxisY(pos1, axis + 5, fno, tno)
                Else
                    JikugumiAxisY(pos1, axis + 5, tno, fno)
                End If
            Case Else
                pos1 = g_projmaxarea.pos1.X
                pos2 = g_projmaxarea.pos2.X

                fno = JikuNoX(pos1)
                If fno < 5 Then fno = 3
                tno = JikuNoX(pos2)
                pos1 = m_originx
                If news = taowind.WindNews.南面 Then
                    AxisX(pos1, axis + 5, fno, tno)
                Else
                    AxisX(pos1, axis + 5, tno, fno)
                End If
        End Select
        ' Two units are added past the far extent so the floor-level labels sit to the right of
        ' the drawing. With pos2 10, m_scale 2 and m_originx 30, FlorLevelOut gets X = 12 * 2 + 30
        ' = 54.
        pos2 += 2

        ' The X position FlorLevelOut returns is this function's result.
        Dim pos3 As Single = FlorLevelOut(disy, pos2 * taoload.m_scale + m_originx, True, half)
        Return pos3

    End Function
    ''' <summary>
    ''' Copies element by element into a new array of the same length. PointF is a structure, so the
    ''' copied points are independent of the source. A zero-length input gives ReDim newpoly(-1), an
    ''' empty array, and the loop does not run.
    ''' </summary>
    Friend Function MitukePolyCopy(poly As PointF()) As PointF()
        Dim cou As Integer = poly.Length - 1
        Dim newpoly As PointF()
        ReDim newpoly(cou)
        For j = 0 To cou
            newpoly(j) = poly(j)
        Next
        Return newpoly
    End Function

    '*********************************************
    'P.4上 表紙の出力
    '*********************************************
    Friend Sub CoverOut()
        ' The larger font applies to the title only. Header and footer text are blanked for the
        ' cover and saved in locals so they can be restored after the page ends.
        FontSizePush(15)
        Dim oldheadtext As String = g_print.tao_HeaderText
        Dim oldfoottext As String = g_print.tao_FooterText
        g_print.tao_HeaderText = ""
        g_print.tao_FooterText = ""


        Dim title As String = g_appdata.g_covertitle
        ' An empty stored title falls back to the built-in default heading.
        If title = "" Then title = "構　造　計　算　書"
        ' The title and house name are centred on half the printable width, at Y 50 and 70.
        Dim centerx As Single = g_print.tao_PrintableWidth / 2
        Dim posy As Single = 50
        g_print.TAO_String(title, centerx, posy, StringAlignment.Center, StringAlignment.Near)

        FontSizePop()
        ' A thin border is drawn around the full m_prnwidth by m_prnheight area, between a push
        ' and pop so the pen width does not leak into later drawing.
        PenWidthPush(0.3)
        g_print.TAO_Box(0, 0, m_prnwidth, m_prnheight)
        PenWidthPop()

        Dim housename As String = g_appdata.g_housename
        posy += 20
        g_print.TAO_String(housename, centerx, posy, StringAlignment.Center, StringAlignment.Near)
        Dim daystr As String = CoverDayString()

        Dim strwidth As Single
        Dim strheight As Single

        Dim rogow As Integer = g_appdata.g_rogowidth
        Dim rogoh As Integer = g_appdata.g_rogoheigh
        Dim desigrname As String = g_appdata.g_coverdesigner

        ' Fits the logo inside the stored box while keeping the image's aspect ratio. A 400x200
        ' image (h1 = 2) in a 60x40 box (h2 = 1.5) keeps width 60 and gets height 60 / 2 = 30. A
        ' 100x200 image (h1 = 0.5) keeps height 40 and gets width 20. The results are stored back
        ' into the Integer variables.
        If g_appdata.g_rogocover = 1 AndAlso g_appdata.g_rogofile <> "" Then
            Dim imageSize As System.Drawing.Size = g_print.ImageSize(g_appdata.g_rogofile)
            Dim h1 As Single = imageSize.Width / imageSize.Height
            Dim h2 As Single = rogow / rogoh
            If h1 > h2 Then
                rogoh = rogow / h1
            Else
                rogow = rogoh * h1
            End If
        End If

        Dim desigrwidth As Single
        ' The designer text may hold g_CR line markers, which become real line breaks before
        ' measuring. The text width plus rogow + 5 is centred as one block, with the text to the
        ' right of the logo slot and its bottom 20 above the printable bottom. With width 180,
        ' text 60 and rogow 30: the block is 95 wide, the left edge is 42.5 and the text starts at
        ' 77.5.
        If desigrname <> "" Then
            desigrname = Replace(desigrname, g_CR, vbCrLf)
            g_print.taoTextSize(desigrname, desigrwidth, strheight)
            strwidth = desigrwidth
            strwidth += rogow + 5
            centerx = (g_print.tao_PrintableWidth - strwidth) / 2
            centerx += rogow + 5
            posy = g_print.tao_PrintableHeight - strheight - 20
            g_print.TAO_String(desigrname, centerx, posy)

            ' The logo goes back to the block's left edge, level with the top of the designer
            ' text.
            If g_appdata.g_rogocover = 1 AndAlso g_appdata.g_rogofile <> "" Then
                centerx -= (rogow + 5)
                g_print.TAO_ImageOut(g_appdata.g_rogofile, centerx, posy, rogow, rogoh)
            End If

            ' With a designer block, the centred date goes 20 above it. Without one (below), it
            ' goes 50 below the house name, at Y 120.
            If daystr <> "" Then
                g_print.taoTextSize(daystr, strwidth, strheight)
                centerx = (g_print.tao_PrintableWidth - strwidth) / 2
                posy -= 20
                g_print.TAO_String(daystr, centerx, posy)
            End If
        Else
            If daystr <> "" Then
                g_print.taoTextSize(daystr, strwidth, strheight)
                centerx = (g_print.tao_PrintableWidth - strwidth) / 2
                posy += 50
                g_print.TAO_String(daystr, centerx, posy)

            End If
        End If

        ' The page must end before the saved header and footer are restored, or the cover would
        ' print with them.
        g_print.TAO_EndPage()
        g_print.tao_HeaderText = oldheadtext
        g_print.tao_FooterText = oldfoottext

    End Sub

    ''' <summary>
    ''' g_coverday chooses the format: 0 gives an empty string, 1 and 2 give an era year with month
    ''' (and day for 2), and 3 and 4 give the calendar year in the same way. Any other value falls
    ''' through the Select with no match and returns an empty string. The date is always the current
    ''' clock, not a stored date.
    ''' </summary>
    Private Function CoverDayString() As String
        '提出日を表紙に表形式で表示
        Dim daystr As String = ""
        Dim dayform As Integer = g_appdata.g_coverday
        If dayform = 0 Then
            Return daystr
        Else
            Dim today As Date = Now
            Dim year As Integer = today.Year
            Dim month As Integer = today.Month
            Dim day As Integer = today.Day
            Select Case dayform
                Case 1
                    ' Subtracting 2018 turns the calendar year into the era year, so the year
                    ' after 2018 prints as 1.
                    year -= 2018 '年度表記
                    daystr = "令和 " & year.ToString & " 年 " & month.ToString & " 月"
                Case 2
                    year -= 2018 '年度表記
                    daystr = "令和 " & year.ToString & " 年 " & month.ToString & " 月 " & day.ToString & " 日"
                Case 3
                    daystr = year.ToString & " 年 " & month.ToString & " 月"
                Case 4
                    daystr = year.ToString & " 年 " & month.ToString & " 月 " & day.ToString & " 日"
            End Select
            Return daystr
        End If
    End Function

    '*********************************************
    'P.5 設計当操
    '*********************************************
    Private Function GenePrint1() As String
        ' A composite format template with slots {0} to {6} is built first and filled in one
        ' String.Format call. g_height(0) fills the sill-height slot and g_height(1..g_kaisuu)
        ' follow.
        Dim opstr As String = ""
        opstr &= "建築物の名称　: {0}" & vbCrLf & vbCrLf
        opstr &= "1) 用途　　   : {1}" & vbCrLf & vbCrLf
        opstr &= "2) 階数　　   : {2}階建て" & vbCrLf & vbCrLf
        opstr &= "3) 構造　　   : {3}" & vbCrLf & vbCrLf
        opstr &= "　　　　　　　　軒 高 　　:　{4} m" & vbCrLf & vbCrLf
        opstr &= "　　　　　　　　最高高さ　:　{5} m" & vbCrLf & vbCrLf
        opstr &= "　　　　　　　　階 高 　　: 土台天端　GL+{6} m　"

        Dim mixstruct As String = taoStructureName(g_appdata.g_mixstruct)
        Dim outstr As String = String.Format(opstr, g_appdata.g_housename, g_appdata.g_use, g_kaisuu, mixstruct, _
                g_appdata.g_nokihei.ToString("0.000"), g_appdata.g_maxhei.ToString("0.000"), g_height(0).ToString("0.000"))
        Dim afterstr As String
        opstr = "　{0}階　{1} m　"
        ' Appends one floor-height segment per floor on the same line, three decimals each; with
        ' g_kaisuu 2 it adds two segments, and with 0 it adds none.
        For i = 1 To g_kaisuu
            afterstr = String.Format(opstr, i, g_height(i).ToString("0.000"))
            outstr &= afterstr
        Next i
        outstr &= vbCrLf
        outstr &= "　　　　　　　　各階横架材天端間間隔m" & vbCrLf & vbCrLf
        outstr &= vbCrLf
        ' Each finish name is taken from element 1 of its load array, and the roof pitch is shown
        ' with one decimal.
        opstr = "4) 仕上げ　　: 　屋根　　　:　{0}　{1}寸勾配" & vbCrLf & vbCrLf
        opstr &= "　　　　　　　　　 外壁　　　:　{2} " & vbCrLf & vbCrLf
        opstr &= "　　　　　　　　　 床　　　　:　{3} " & vbCrLf & vbCrLf
        opstr &= "　　　　　　　　　 バルコニー:　{4} " & vbCrLf & vbCrLf
        opstr &= "　　　　　　　　　 天井　　　:　{5} " & vbCrLf & vbCrLf
        outstr &= String.Format(opstr, g_appdata.g_yaneload(1), g_appdata.g_yanekoubai.ToString("0.0"), g_appdata.g_wallload(1), _
                g_appdata.g_yukaload(1), g_appdata.g_balcload(1), g_appdata.g_ceilingload(1))
        outstr &= vbCrLf
        opstr = "5) 建設地　　: 　建築場所　:　{0}" & vbCrLf & vbCrLf
        opstr &= "　　　　　　　　　 地震地域　:　{1} " & vbCrLf & vbCrLf
        opstr &= "　　　　　　　　　 風圧力地表面祖度区分　:　{2}　　Vo = {3} m/s" & vbCrLf & vbCrLf
        opstr &= "　　　　　　　　　 積雪地域　:　{4}　　積雪高さ {5} cm　単位重量 {6} N/㎡/cm" & vbCrLf & vbCrLf
        Dim sstr As String
        ' Only g_snowzone 1 selects the heavy-snow label; every other value prints the
        ' general-area label.
        If g_appdata.g_snowzone = 1 Then
            sstr = "多雪地域"
        Else
            sstr = "一般地域"
        End If
        outstr &= String.Format(opstr, g_appdata.g_houseaddress, g_appdata.g_ezonename, g_appdata.g_wzonename, _
                        g_appdata.g_wzonevo, sstr, g_appdata.g_snowhei, g_appdata.g_snowweight)
        outstr &= vbCrLf
        ' The ground and foundation lines appear only for application types at or above Wood48 in
        ' the enum order. When no clskiso exists yet, a new one is created and kept in g_appdata
        ' so its properties can be read.
        If g_apptype >= HouseType.Wood48 Then
            If g_appdata.g_clskiso Is Nothing Then
                g_appdata.g_clskiso = New clskiso()
            End If
            Dim kisoF As String = g_appdata.g_clskiso.KisoFValue.ToString   ' "{0} kN/㎡" takes the value (the names carry their own unit); an empty table gets the defaults
            Dim kisoK As String = g_appdata.g_clskiso.KisoTypeName
            opstr = "6) 地盤　　　: 　{0} kN/㎡" & vbCrLf & vbCrLf
            opstr &= "7) 地業　　　: 　{1}" & vbCrLf & vbCrLf
            outstr &= String.Format(opstr, kisoF, kisoK)
        End If
        Return outstr
    End Function

    ''' <summary>
    ''' Builds one text block: a fixed heading, the reference book names joined by line breaks when
    ''' g_notecount is above 0, then the user note or the DesignComment() text when that note is
    ''' empty. It prints at job.startx and moves the current Y down 5.
    ''' </summary>
    Private Sub GeneDesign(ByRef job As Printitemlist)
        '設計用通則　基準法等
        Dim title As String = "建築基準法・同施行令及び日本建築学会諸規準に準拠ずる" & vbCrLf & vbCrLf
        Dim book As String
        If g_appdata.g_notecount > 0 Then
            book = Join(g_appdata.g_notename, vbCrLf)
            title &= "参考図書" & vbCrLf & book & vbCrLf & vbCrLf
        End If

        Dim comment As String = g_appdata.g_notecomment
        If comment = "" Then
            comment = DesignComment()
        End If
        title &= comment

        Dim posx As Single = job.startx
        g_print.TAO_String(title, posx)
        g_print.taoCurrentYadd(5)
    End Sub

    Private Sub GeneMaterial(ByRef job As Printitemlist)
        '材料
        GeneWoodMaterial(job)
        GeneBarCon()
        GeneJoint()
    End Sub

    ''' <summary>
    ''' Lists the species name for sill, column and beam always, and for joist, rafter and purlin
    ''' only when their calc flag is 0. The allowable-stress table starts 5 below the list, and the
    ''' current Y is left 5 below the table.
    ''' </summary>
    Private Sub GeneWoodMaterial(ByRef job As Printitemlist)

        '使用材料表
        Dim outstr As String = ""
        Dim allowstr As String

        outstr &= "土台　：　"
        allowstr = g_appdata.g_clsjyusyu.BuiJyusyuName(WoodBuiNo.Bui_Dodai)
        outstr &= allowstr & vbCrLf

        outstr &= "柱　　：　"
        allowstr = g_appdata.g_clsjyusyu.BuiJyusyuName(WoodBuiNo.Bui_Hasira)
        outstr &= allowstr & vbCrLf

        outstr &= "梁　　：　"
        allowstr = g_appdata.g_clsjyusyu.BuiJyusyuName(WoodBuiNo.Bui_Hari)
        outstr &= allowstr & vbCrLf

        If g_appdata.g_nedacalc = 0 Then
            outstr &= "根太　：　"
            allowstr = g_appdata.g_clsjyusyu.BuiJyusyuName(WoodBuiNo.Bui_Neda)
            outstr &= allowstr & vbCrLf
        End If

        If g_appdata.g_tarukicalc = 0 Then
            outstr &= "垂木　：　"
            allowstr = g_appdata.g_clsjyusyu.BuiJyusyuName(WoodBuiNo.Bui_Taruki)
            outstr &= allowstr & vbCrLf
        End If

        If g_appdata.g_moyacalc = 0 Then
            outstr &= "母屋　：　"
            allowstr = g_appdata.g_clsjyusyu.BuiJyusyuName(WoodBuiNo.Bui_Moya)
            outstr &= allowstr & vbCrLf
        End If
        Dim posx As Single = job.startx
        Dim posy As Single = g_print.tao_CurrentY
        g_print.TAO_String(outstr, posx, posy)

        posy = g_print.tao_CurrentY + 5
        Dim windex As Integer() = g_appdata.g_clsjyusyu.BuiJyusyuIndex
        posy = WoodAllowTable(posy, windex)

        g_print.tao_CurrentY = posy + 5
    End Sub
    ''' <summary>
    ''' Column X positions are fixed; ycol holds the table top, the header bottom (3 * step1 = 22.5)
    ''' and the bottom at step2 * (species count + 2). For 3 species the bottom is originy + 50. The
    ''' title prints at pos, 5 above the table top.
    ''' </summary>
    Private Function WoodAllowTable(ByVal pos As Single, windex As Integer()) As Single
        Dim title As String = "　(i) 木材"

        Dim rowcount As Integer = windex.Length + 2
        Dim originy As Single = pos + 5
        Dim step1 As Single = 7.5
        Dim step2 As Single = 10
        Dim xcol As Single() = {0, 55, 65, 75, 85, 95, 105, 115, 125, 135, 145, 155, 175}
        Dim ycol As Single() = {0, step1 * 3, step2 * rowcount}
        Dim i As Integer

        '対象範囲の位置
        For i = 0 To ycol.Length - 1
            ycol(i) += originy
        Next i
        '対象範囲の底辺のY位置
        Dim bottomy As Single = ycol(ycol.Length - 1)
        ' On overflow the page ends and the table is redrawn from Y 0. The recursive call's bottom
        ' becomes the current Y and is returned right away, so this call draws nothing itself.
        If bottomy > m_prnheight Then
            g_print.TAO_EndPage()
            bottomy = WoodAllowTable(0, windex)
            g_print.tao_CurrentY = bottomy
            Return bottomy
        End If
        g_print.TAO_String(title, 0, pos)
        Dim firstx As Single
        Dim secondy As Single
        secondy = ycol(ycol.Length - 1)
        ' Columns 0, 1, 6, 11 and 12 are the outer edges and group separators and run the full
        ' height. The other columns run only between the line under the group titles and the line
        ' above the footer row.
        For i = 0 To xcol.Length - 1
            firstx = xcol(i)
            Select Case i
                Case 0, 1, 6, 11, 12
                    g_print.TAO_Line(firstx, ycol(0), firstx, secondy)
                Case 2, 3, 4, 5, 7, 8, 9, 10
                    g_print.TAO_Line(firstx, ycol(0) + step1, firstx, secondy - step1)
            End Select
        Next i
        g_print.TAO_Line(xcol(0), ycol(0), xcol(xcol.Length - 1), ycol(0))
        g_print.TAO_Line(xcol(1), ycol(0) + step1, xcol(11), ycol(0) + step1)
        g_print.TAO_Line(xcol(0), ycol(1), xcol(12), ycol(1))
        g_print.TAO_Line(xcol(1), secondy - step1, xcol(11), secondy - step1)
        g_print.TAO_Line(xcol(0), secondy, xcol(12), secondy)

        Dim posy As Single
        Dim halfH As StringAlignment = StringAlignment.Center
        Dim halfV As StringAlignment = StringAlignment.Center
        posy = ycol(0) + step1 * 1.5
        g_print.TAO_String("樹　　種", (xcol(0) + xcol(1)) * 0.5, posy, halfH, halfV)
        posy = ycol(0) + step1 * 0.5
        g_print.TAO_String("長期許容応力度 (N/cm^2)", (xcol(1) + xcol(6)) * 0.5, posy, halfH, halfV)
        g_print.TAO_String("短期許容応力度 (N/cm^2)", (xcol(6) + xcol(11)) * 0.5, posy, halfH, halfV)
        g_print.TAO_String("ヤング係数", (xcol(11) + xcol(12)) * 0.5, posy, halfH, halfV)

        posy = bottomy - step1 * 0.5
        g_print.TAO_String("積雪荷重に対して 1.3掛け", (xcol(1) + xcol(6)) * 0.5, posy, halfH, halfV)
        g_print.TAO_String("積雪荷重に対して 0.8掛け", (xcol(6) + xcol(11)) * 0.5, posy, halfH, halfV)

        Dim colstr As String() = {"圧縮", "引張", "曲げ", "せん断", "めり込", "x1000"}
        Dim rowstr As String() = {"fc", "ft", "fb", "fs", "fm", "(N/cm^2)"}
        posy = ycol(0) + step1 * 1.5
        firstx = (xcol(1) + xcol(2)) * 0.5
        ' The long-term group labels five columns (Length - 2). The short-term loop uses all six
        ' labels, so its sixth label pair falls in the last column, under the Young's modulus
        ' heading.
        For i = 0 To colstr.Length - 2
            g_print.TAO_String(colstr(i), (xcol(i + 1) + xcol(i + 2)) * 0.5, posy, halfH, halfV)
            g_print.TAO_String(rowstr(i), (xcol(i + 1) + xcol(i + 2)) * 0.5, posy + step1, halfH, halfV)
        Next i

        For i = 0 To colstr.Length - 1
            g_print.TAO_String(colstr(i), (xcol(i + 6) + xcol(i + 7)) * 0.5, posy, halfH, halfV)
            g_print.TAO_String(rowstr(i), (xcol(i + 6) + xcol(i + 7)) * 0.5, posy + step1, halfH, halfV)
        Next i

        halfH = StringAlignment.Far
        posy = ycol(1) + 1
        Dim colno As Integer = 10
        Dim allowval As Single()
        Dim j As Integer
        Dim wname As String
        Dim barallow As Single
        ' windex values are 1-based, hence the - 1. Names are cut to width 52. The first 10 values
        ' go right-aligned just left of the right edges xcol(2) to xcol(11), and element 10 goes
        ' in the last column, so each value array needs at least 11 entries.
        For i = 0 To windex.Length - 1
            wname = g_appdata.g_clsjyusyu(windex(i) - 1)
            wname = g_print.TextWidthCut(wname, 52)
            g_print.TAO_String(wname, 2, posy, StringAlignment.Near, StringAlignment.Near)
            allowval = g_appdata.g_clsjyusyu.JyusyuAllowValue(windex(i) - 1, 0)
            For j = 0 To colno - 1
                barallow = allowval(j)
                g_print.TAO_String(barallow.ToString("0"), xcol(j + 2) - 1, posy + 2, halfH, halfV)
            Next j
            g_print.TAO_String(allowval(colno).ToString("0"), xcol(12) - 3, posy + 2, halfH, halfV)
            posy += step1
        Next i
        ' The table bottom is returned rather than the last row position, so the caller always
        ' continues below the full frame.
        Return bottomy
    End Function

    ''' <summary>
    ''' Bar and concrete counts come from g_clskiso. The current Y is set 5 below the returned table
    ''' bottom.
    ''' </summary>
    Friend Sub GeneBarCon()
        Dim posy As Single = g_print.tao_CurrentY
        Dim barcount As Integer = g_appdata.g_clskiso.BarCount
        Dim concount As Integer = g_appdata.g_clskiso.ConcreteCount
        posy = BarConTable(posy, barcount, concount)
        g_print.tao_CurrentY = posy + 5
    End Sub


    ''' <summary>
    ''' The header is four step1 rows; the data rows number barcount + concount + 1 at step2 each.
    ''' With 2 bars and 1 concrete there are 4 rows, and the bottom is originy + 30 + 40 = originy +
    ''' 70. Overflow is handled as in WoodAllowTable.
    ''' </summary>
    Private Function BarConTable(ByVal pos As Single, barcount As Integer, concount As Integer) As Single

        Dim title As String = "　(ii) 鉄筋　および　コンクリート"
        Dim originy As Single = pos + 5
        Dim step1 As Single = 7.5
        Dim xcol As Single() = {0, 25, 40, 55, 70, 85, 100, 115, 130, 145, 160, 175}
        Dim step2 As Single = 10
        Dim rowcount As Integer = barcount + concount + 1
        Dim ycol As Single() = {0, step1, step1 * 2, step1 * 3, step1 * 4, step1 * 4 + step2 * rowcount}
        Dim i As Integer

        '対象範囲の位置
        For i = 0 To ycol.Length - 1
            ycol(i) += originy
        Next i
        '対象範囲の底辺のY位置
        Dim bottomy As Single = ycol(ycol.Length - 1)
        If bottomy > m_prnheight Then
            g_print.TAO_EndPage()
            bottomy = BarConTable(0, barcount, concount)
            g_print.tao_CurrentY = bottomy
            Return bottomy
        End If
        g_print.TAO_String(title, 0, pos)
        Dim secondy As Single = bottomy
        Dim newx As Single
        ' Columns 0, 1, 6 and 11 run the full height. Columns 2 to 4 and 7 to 9 start under the
        ' group titles. Columns 5 and 10 start one row lower and split each bond column into its
        ' two sub-columns.
        For i = 0 To xcol.Length - 1
            newx = xcol(i)
            Select Case i
                Case 0, 1, 6, 11
                    g_print.TAO_Line(newx, ycol(0), newx, secondy)
                Case 2, 3, 4, 7, 8, 9
                    g_print.TAO_Line(newx, ycol(1), newx, secondy)
                Case 5, 10
                    g_print.TAO_Line(newx, ycol(2), newx, secondy)
            End Select
        Next i
        g_print.TAO_Line(xcol(0), ycol(0), xcol(xcol.Length - 1), ycol(0))
        g_print.TAO_Line(xcol(1), ycol(1), xcol(xcol.Length - 1), ycol(1))
        g_print.TAO_Line(xcol(4), ycol(2), xcol(6), ycol(2))
        g_print.TAO_Line(xcol(9), ycol(2), xcol(11), ycol(2))
        g_print.TAO_Line(xcol(0), ycol(4), xcol(11), ycol(4))
        g_print.TAO_Line(xcol(0), bottomy, xcol(11), bottomy)
        ' The diagonal splits the top-left header cell; its upper-right and lower-left labels are
        ' printed next.
        g_print.TAO_Line(xcol(0), ycol(0), xcol(1), ycol(4))


        Dim posy As Single
        Dim halfH As StringAlignment = StringAlignment.Center
        Dim halfV As StringAlignment = StringAlignment.Center
        posy = ycol(0) + step1 * 0.5
        g_print.TAO_String("長期許容応力度 (N/mm^2)", (xcol(1) + xcol(6)) * 0.5, posy, halfH, halfV)
        g_print.TAO_String("短期許容応力度 (N/mm^2)", (xcol(6) + xcol(11)) * 0.5, posy, halfH, halfV)
        g_print.TAO_String("許　容", xcol(1) - 2, posy, StringAlignment.Far, halfV)
        g_print.TAO_String("応力度", xcol(1) - 2, posy + 5, StringAlignment.Far, halfV)

        posy = ycol(0) + step1 * 3.5
        g_print.TAO_String("材　料", xcol(0) + 2, posy, StringAlignment.Near, halfV)

        Dim colstr As String() = {"圧縮", "引張", "せん断"}
        Dim rowstr As String() = {"rfc", "rft", "rfs"}
        Dim rowstr2 As String() = {"fc", "ft", "fs"}
        posy = ycol(0) + step1 * 2.5
        For i = 0 To 2
            g_print.TAO_String(colstr(i), (xcol(i + 1) + xcol(i + 2)) * 0.5, posy - 5, halfH, halfV)
            g_print.TAO_String(rowstr(i), (xcol(i + 1) + xcol(i + 2)) * 0.5, posy, halfH, halfV)
            g_print.TAO_String(rowstr2(i), (xcol(i + 1) + xcol(i + 2)) * 0.5, posy + 5, halfH, halfV)

            g_print.TAO_String(colstr(i), (xcol(i + 6) + xcol(i + 7)) * 0.5, posy - 5, halfH, halfV)
            g_print.TAO_String(rowstr(i), (xcol(i + 6) + xcol(i + 7)) * 0.5, posy, halfH, halfV)
            g_print.TAO_String(rowstr2(i), (xcol(i + 6) + xcol(i + 7)) * 0.5, posy + 5, halfH, halfV)
        Next i
        posy = ycol(0) + step1 * 1.5
        g_print.TAO_String("付着 fa", (xcol(4) + xcol(6)) * 0.5, posy, halfH, halfV)
        g_print.TAO_String("付着 fa", (xcol(9) + xcol(11)) * 0.5, posy, halfH, halfV)
        g_print.TAO_String("曲げ材", (xcol(4) + xcol(5)) * 0.5, posy + step1, halfH, halfV)
        g_print.TAO_String("曲げ材", (xcol(9) + xcol(10)) * 0.5, posy + step1, halfH, halfV)
        g_print.TAO_String("上端筋", (xcol(4) + xcol(5)) * 0.5, posy + step1 * 2, halfH, halfV)
        g_print.TAO_String("上端筋", (xcol(9) + xcol(10)) * 0.5, posy + step1 * 2, halfH, halfV)
        g_print.TAO_String("その他", (xcol(5) + xcol(6)) * 0.5, posy + step1 * 1.5, halfH, halfV)
        g_print.TAO_String("その他", (xcol(10) + xcol(11)) * 0.5, posy + step1 * 1.5, halfH, halfV)

        Dim barallow As Single()
        Dim conallow As Single()
        posy = ycol(0) + step1 * 5
        Dim k As Integer
        Dim tensilename As String = ""
        ' Bar values 0 to 2 fill the long-term compression, tension and shear columns. From index
        ' 3 the column index jumps by 4, so values 3 to 5 land in the short-term compression,
        ' tension and shear columns, and the bond columns stay empty unless more values exist.
        For i = 0 To barcount - 1
            tensilename = "鉄筋" & vbCrLf & g_appdata.g_clskiso(i)
            barallow = g_appdata.g_clskiso.BarAllowValue(i)
            g_print.TAO_String(tensilename, xcol(0) + 2, posy, StringAlignment.Near, halfV)
            For k = 0 To barallow.Length - 1
                If k < 3 Then
                    g_print.TAO_String(barallow(k).ToString("0.0"), xcol(k + 2) - 2, posy, StringAlignment.Far, halfV)
                Else
                    g_print.TAO_String(barallow(k).ToString("0.0"), xcol(k + 4) - 2, posy, StringAlignment.Far, halfV)
                End If
            Next k
            posy += step2
        Next i
        ' Concrete values fill the columns in order from xcol(2), with two decimals against one
        ' for bars.
        For i = 0 To concount - 1
            tensilename = "コンクリート" & vbCrLf & g_appdata.g_clskiso.ConName(i)
            conallow = g_appdata.g_clskiso.ConAllowValue(i)
            g_print.TAO_String(tensilename, xcol(0) + 2, posy, StringAlignment.Near, halfV)
            For k = 0 To conallow.Length - 1
                tensilename = conallow(k).ToString("0.00")
                g_print.TAO_String(tensilename, xcol(k + 2) - 2, posy, StringAlignment.Far, halfV)
            Next k
            posy += step2
        Next i
        ' The current Y is set here and also returned. GeneBarCon then adds its own 5 of spacing.
        g_print.tao_CurrentY = bottomy
        Return bottomy
    End Function

End Module
