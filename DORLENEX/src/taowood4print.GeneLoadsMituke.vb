' Prints the loads section of a structural report through the shared g_print object: a hardware
' note, the fixed-load block with an optional design-load table, then snow, seismic and wind
' blocks, a wind-pressure diagram, and projected-area elevation pages. Each Gene function takes a
' starting Y, ends the page when its block would not fit, and returns the Y just below what it
' drew. GeneLoad chains them this way, adding 5 between blocks, and stores the final Y in
' g_print.tao_CurrentY. DesignCommentJTW builds the design-policy text from g_appdata flags.
' DrawOrignScaleChange maps model points to page coordinates using module-level scale and origin
' fields.
Option Compare Text
Imports TAO_PRINT
Partial Module taowood4print
    Friend Sub GeneJoint()
        ' Ends the page when fewer than 20 units remain, so the heading and its note stay on the
        ' same page.
        If g_print.tao_CurrentY > g_print.tao_PrintableHeight - 20 Then
            g_print.TAO_EndPage()
        End If
        Dim str As String = "　　(iii) 金物" & vbCrLf & vbCrLf
        g_print.TAO_String(str)
        str = "Zマーク　Cマーク金物を使用する"
        ' Uses the overload without a Y, so the note is printed at g_print's current Y, indented
        ' by 10.
        g_print.TAO_String(str, 10)
        g_print.taoCurrentYadd(5)
    End Sub
    Friend Sub GeneLoad()
        Dim str As String = "　　(i) 固定荷重　　　( )内は　床用を示す　　　N/m^2" & vbCrLf & vbCrLf
        Dim posy As Single
        ' The value returned by SiyouPrint(True) becomes the Y where the following blocks start,
        ' so the current Y set by this heading is not reused.
        g_print.TAO_String(str, 0, g_print.tao_CurrentY)

        posy = g_appdata.g_finishcls.SiyouPrint(True)
        ' Relies on the enum order: the design-load table is added only for application types at
        ' or above 耐震診断.
        If g_apptype >= ApplicationIndex.耐震診断 Then
            Dim laod() As String = g_appdata.g_finishcls.HorizonLoadData
            posy += 5
            posy = GeneLoadTable(posy, laod)
        End If
        posy = posy + 5
        posy = GeneSnowLoad(posy)

        posy = posy + 5
        posy = GeneJisinLoad(posy)

        posy = posy + 5
        posy = GeneWindLoad(posy)

        g_print.tao_CurrentY = posy + 5
    End Sub
    Friend Function GeneLoadTable(ByVal pos As Single, ByVal data() As String) As Single
        Dim str As String
        ' The heading carries the (ii) number only for application types above 新規.
        If g_apptype > ApplicationIndex.新規 Then
            str = "　　(ii) 屋根　および　床の設計荷重　　　N/m^2"
        Else
            str = "　　 屋根　および　床の設計荷重　　　N/m^2"
        End If
        ' Reserves 5 data rows below the two header rows. With pos = 100: posy = 105 and yspos =
        ' {105, 112.5, 120, 157.5}, where the last value is the table bottom.
        Dim comstr As Integer = 5 'コメント行数
        Dim posy As Single
        posy = pos + 5
        Dim yheight As Single = 7.5
        ' Column edges: xd(0) to xd(1) = 62.5 is the name column. The rest forms three groups of
        ' three 12.5-wide columns: 62.5–100, 100–137.5 and 137.5–175.
        Dim xd() As Single = {0, 125 / 2, 75, 87.5, 100, 112.5, 125, 137.5, 150, 162.5, 175}
        Dim yspos() As Single = {0, yheight, yheight * 2, yheight * 2 + comstr * yheight}
        Dim i As Integer

        For i = 0 To yspos.Length - 1
            yspos(i) += posy
        Next
        Dim yend As Single = yspos(yspos.Length - 1)
        ' When the reserved bottom passes m_prnheight, a new page is started and the whole table
        ' is drawn again from Y = 0. The recursive result is returned instead of drawing here.
        If yend > m_prnheight Then
            g_print.TAO_EndPage()
            yend = GeneLoadTable(0, data)
            Return yend
        End If
        ' The heading goes at pos, and the table grid starts 5 units below it.
        g_print.TAO_String(str, 0, pos)
        Dim x As Single
        Dim y As Single
        y = yspos(yspos.Length - 1)
        ' Group boundaries (indices 0, 1, 4, 7, 10) run the full height. Inner column lines start
        ' at the second row, so each group title spans its three columns.
        For i = 0 To xd.Length - 1
            x = xd(i)
            Select Case i
                Case 0, 1, 4, 7, 10
                    g_print.TAO_Line(x, yspos(0), x, y)
                Case 2, 3, 5, 6, 8, 9
                    g_print.TAO_Line(x, yspos(1), x, y)
            End Select
        Next
        g_print.TAO_Line(xd(0), yspos(0), xd(xd.Length - 1), yspos(0))
        ' This line starts at xd(1), leaving the top-left cell undivided for the diagonal drawn
        ' below.
        g_print.TAO_Line(xd(1), yspos(1), xd(xd.Length - 1), yspos(1))
        g_print.TAO_Line(xd(0), yspos(2), xd(xd.Length - 1), yspos(2))
        g_print.TAO_Line(xd(0), yend, xd(xd.Length - 1), yend)
        ' The diagonal splits the top-left cell, which spans two rows. The upper-right label is
        ' 荷重区分 and the lower-left label is 荷重名.
        g_print.TAO_Line(xd(0), yspos(0), xd(1), yspos(2))
        Dim stal As StringAlignment = StringAlignment.Center
        Dim stav As StringAlignment = StringAlignment.Center
        Dim tit1() As String = {"床　版　用", "柱梁基礎用", "地　震　用"}
        Dim tit2() As String = {"DL", "LL", "TL"}
        y = yspos(0) + yheight / 2
        g_print.TAO_String(tit1(0), (xd(1) + xd(4)) / 2, y, stal, stav)
        g_print.TAO_String(tit1(1), (xd(4) + xd(7)) / 2, y, stal, stav)
        g_print.TAO_String(tit1(2), (xd(7) + xd(10)) / 2, y, stal, stav)
        g_print.TAO_String("荷重区分", xd(1) - 2, y, StringAlignment.Far, stav)

        y += yheight
        g_print.TAO_String("荷重名", xd(0) + 2, y, StringAlignment.Near, stav)
        Dim j As Integer
        ' Group j covers xd(3j+1) to xd(3j+4). For example, j = 1 gives i = 3, so DL is centred at
        ' (100 + 112.5) / 2 = 106.25.
        For j = 0 To 2
            i = j * 3
            g_print.TAO_String(tit2(0), (xd(i + 1) + xd(i + 2)) / 2, y, stal, stav)
            g_print.TAO_String(tit2(1), (xd(i + 2) + xd(i + 3)) / 2, y, stal, stav)
            g_print.TAO_String(tit2(2), (xd(i + 3) + xd(i + 4)) / 2, y, stal, stav)
        Next
        y += yheight
        Dim dat() As String
        ' Each data string is comma-separated. Field 0 is printed left-aligned in the name column.
        ' Field i is right-aligned 2 units left of xd(i+1), so field 1 ends at 73 inside the first
        ' DL column.
        For j = 0 To data.Length - 1
            dat = Split(data(j), ",")
            For i = 0 To dat.Length - 1
                If i = 0 Then
                    g_print.TAO_String(dat(0), xd(0) + 2, y, StringAlignment.Near, stav)
                Else
                    x = xd(i + 1) - 2
                    g_print.TAO_String(dat(i), x, y, StringAlignment.Far, stav)

                End If

            Next
            y += yheight
        Next
        ' Returns the reserved bottom, whatever the number of data rows.
        Return yend
    End Function
    Friend Function GeneSnowLoad(ByVal pos As Single) As Single
        Dim str As String
        If g_apptype >= ApplicationIndex.耐震診断 Then
            str = "　(iii) 積雪荷重"
        Else
            str = "　 積雪荷重"
        End If

        Dim sno As String = "積雪深さ　　{0} cm　　　単位重量　　{1} N/m^2/cm"
        Dim sno2 As String = "積雪荷重　　{0} * {1} * {2} = {3} N/m^2"
        ' PageFeedCheck receives the block height (35) and returns the Y at which the block
        ' starts.
        Dim pox As Single = PageFeedCheck(pos, 35)
        g_print.TAO_String(str, 0, pox)
        pox += 5
        Dim depth As Single = g_appdata.g_snowhei
        Dim weight As Single = g_appdata.g_snowweight
        str = String.Format(sno, depth.ToString, weight.ToString)
        g_print.TAO_String(str, 10, pox)
        ' The following lines are printed without an explicit Y, so they use g_print's current Y,
        ' advanced by 3 between lines.
        g_print.taoCurrentYadd(3)

        Dim kousu As Single = g_appdata.g_yanekoubai
        str = SnowYaneValueSiki(kousu)
        Dim kei As Single = SnowYaneValue(kousu)
        g_print.TAO_String(str, 10)
        g_print.taoCurrentYadd(3)
        ' The load is depth times unit weight times the roof factor. For example, 30 × 20 × 0.9 =
        ' 540. The factor is printed with 3 decimals and the load is rounded to a whole number.
        Dim weightx As Single = depth * weight * kei
        str = String.Format(sno2, depth.ToString, weight.ToString, kei.ToString("0.000"), weightx.ToString("0"))
        g_print.TAO_String(str, 10)
        g_print.taoCurrentYadd(3)
        ' The note saying snow is excluded from seismic loads is printed only when g_snowjisin is
        ' 0.
        If g_appdata.g_snowjisin = 0 Then
            str = "地震荷重に積雪を考慮しない"
            g_print.TAO_String(str, 10)
        End If
        ' The Y returned by taoCurrentYadd becomes the start of the next block.
        pox = g_print.taoCurrentYadd(5)
        Return pox
    End Function
    Friend Function GeneJisinLoad(ByVal pos As Single) As Single
        Dim str As String
        If g_apptype >= (ApplicationIndex.耐震診断) Then
            str = "　(iv) 地震力"
        Else
            str = "　 地震力"
        End If
        Dim jisinsiki(6) As String
        jisinsiki(0) = "地域係数　　　　　　　　　　　　 Z = {0}  ({1})"
        jisinsiki(1) = "設計用一次固有周期　　　　　　　 H : 建築物の高さと軒の高さとの平均 (m)"
        jisinsiki(2) = "　　　　　　　　　　　　　　　　 T = 0.03 * H"
        jisinsiki(3) = "振動特性係数　　　　　　　　　　Rt = 1.0"
        jisinsiki(4) = "地震層せん断力係数の分布係数　　Ai = 1 + ( 1/SQR(αi) - αi ) * 2 * T / ( 1 + 3 * T )"
        jisinsiki(5) = "標準せん断力係数　　　　　　　　Co = 0.20"
        jisinsiki(6) = "地震層せん断力係数　　　　　　　Ci = Z * Rt * Ai * Co"

        Dim astr As Integer = g_appdata.g_ezoneindex
        Dim z As Single = g_appdata.g_ezonevalue
        Dim zname As String = g_appdata.g_ezonename
        jisinsiki(0) = String.Format(jisinsiki(0), z.ToString("0.0"), zname)

        ' Reserves 45 units for the heading plus seven lines at 5 units each.
        Dim posy As Single = PageFeedCheck(pos, 45)
        g_print.TAO_String(str, 0, posy)
        posy += 5
        Dim i As Integer
        For i = 0 To 6
            g_print.TAO_String(jisinsiki(i), 10, posy)
            posy += 5
        Next
        ' Also stores the Y in g_print, so callers that read the current Y see the end of this
        ' block.
        g_print.tao_CurrentY = posy
        Return posy
    End Function
    Friend Function GeneWindLoad(ByVal pos As Single) As Single
        Dim str As String
        If g_apptype >= (ApplicationIndex.耐震診断) Then
            str = "　(v) 風圧力"
        Else
            str = "　 風圧力"
        End If
        Dim baseh As Single = EarthHeight()
        Dim hei() As Single
        Dim Kz() As Single
        Dim callcz() As String
        Dim i As Integer
        hei = WindKzHeight()
        Kz = WindKzCalc()
        i = hei.Length - 1
        Dim fmt As String = "{0}　　　kz = {1}"
        ' callcz has one entry per hei entry. Entry 0 is the roof, using the last Kz, and the
        ' floors follow from top to bottom. With 3 heights: roof = Kz(2), 2 階 = Kz(1), 1 階 =
        ' Kz(0).
        ReDim callcz(i)
        callcz(0) = String.Format(fmt, "屋根", Kz(i).ToString("0.000"))
        Dim j As Integer = 1
        For i = i - 1 To 0 Step -1
            callcz(j) = String.Format(fmt, (i + 1).ToString & " 階", Kz(i).ToString("0.000"))
            j += 1
        Next

        Dim posy As Single = PageFeedCheck(pos, 45)
        g_print.TAO_String(str, 0, posy)
        posy += 5
        Dim yanekoub As Single
        Dim yanekei As Single
        Dim strz As String = "屋根勾配　　{0} 寸　　　θ = {1}°"
        yanekoub = g_appdata.g_yanekoubai
        ' Converts the slope stored in g_yanekoubai to the angle printed after θ.
        yanekei = zenteNix.taogrfx.YaneKoubai2Angle(yanekoub, 1)
        str = String.Format(strz, yanekoub.ToString("0.0"), yanekei.ToString("0.00"))
        g_print.TAO_String(str, 10, posy)
        posy += 5

        For i = 0 To hei.Length - 1
            g_print.TAO_String(callcz(i), 20, posy)
            posy += 5
        Next
        str = "風力係数　　平成12年建設省告示第1454号第3に規定する式に基づき算出"
        ' TAO_String returns the Y below the printed text, which is used as the next position.
        posy = g_print.TAO_String(str, 20, posy)
        posy += 5
        posy = WindKzZu(posy, hei)
        posy += 5
        g_print.tao_CurrentY = posy
        Return posy
    End Function
    Private Function WindKzZu(ByVal pos As Single, ByVal hei() As Single) As Single
        Dim yheight As Single = 12 'kaiheight
        Dim yunder As Single = 3
        Dim arowh As Single = 10
        ' y0 is the ground line: pos plus 12 per storey, 3 below the first floor, and 10 for the
        ' roof. For example, pos = 100 with 2 storeys gives y0 = 137.
        Dim y0 As Single = pos + yheight * g_kaisuu + yunder + arowh
        ' If the figure would pass the page bottom, a new page is started and the figure is drawn
        ' from Y = 5 through a recursive call.
        If y0 + 5 > m_prnheight Then
            g_print.TAO_EndPage()
            y0 = WindKzZu(5, hei)
            Return y0
        End If

        ' The thin pen covers the frames and arrows up to PenWidthPop. The height dimension lines
        ' drawn after that use the restored width.
        PenWidthPush(0.1)
        g_print.TAO_Line(5, y0, 100, y0)
        g_print.TAO_Line(110, y0, 175, y0)
        Dim y As Single = pos + arowh

        ' Walls at x = 50 and 90 form the left figure, and walls at x = 120 and 165 form the right
        ' one.
        g_print.TAO_Line(50, y0, 50, y)
        g_print.TAO_Line(90, y0, 90, y)
        g_print.TAO_Line(120, y0, 120, y)
        g_print.TAO_Line(165, y0, 165, y)
        y = y0 - yunder
        Dim i As Integer
        ' Floor lines go upward from 3 above the ground, 12 apart. After the loop, y is the eave
        ' level.
        For i = 1 To g_kaisuu
            g_print.TAO_Line(50, y, 90, y)
            g_print.TAO_Line(120, y, 165, y)
            y -= yheight
        Next
        ' Eaves overhang the walls by 5 on each side. The left figure gets a gable peak at x = 70,
        ' and the right figure gets a flat box of height 10.
        g_print.TAO_Line(45, y, 95, y)
        g_print.TAO_Line(115, y, 170, y)

        g_print.TAO_Line(45, y, 70, y - arowh)
        g_print.TAO_Line(70, y - arowh, 95, y)
        g_print.TAO_Line(115, y, 115, y - arowh)
        g_print.TAO_Line(170, y, 170, y - arowh)
        g_print.TAO_Line(115, y - arowh, 170, y - arowh)

        FontSizePush(8)

        Dim stal As StringAlignment = StringAlignment.Center
        Dim stav As StringAlignment = StringAlignment.Center
        ' One row of arrows per storey at its mid-height: 0.8kz on the windward side and 0.4 on
        ' the leeward side of both figures.
        y = y0 - yheight / 2 - yunder
        For i = 1 To g_kaisuu
            g_print.TAO_ArrowLine(45, y, 50, y, 2)
            g_print.TAO_ArrowLine(90, y, 95, y, 2)
            g_print.TAO_ArrowLine(115, y, 120, y, 2)
            g_print.TAO_ArrowLine(165, y, 170, y, 2)

            g_print.TAO_String("0.8kz", 45, y, StringAlignment.Far, stav)
            g_print.TAO_String("0.4", 95, y, StringAlignment.Near, stav)
            g_print.TAO_String("0.8kz", 115, y, StringAlignment.Far, stav)
            g_print.TAO_String("0.4", 170, y, StringAlignment.Near, stav)
            y -= yheight
        Next
        ' y is now half the roof height above the eave line, where the roof-pressure arrows are
        ' drawn.
        y = y0 - yunder - arowh / 2 - yheight * g_kaisuu

        ' The arrow direction uses a fixed slope of 4, not the model's roof slope. Sine and cosine
        ' of the angle scale the 5-unit arrow components.
        Dim yanekou As Single = 4
        Dim kaku As Single
        Dim kakuxa As Single
        Dim kakuya As Single
        kaku = zenteNix.taogrfx.YaneKoubai2Angle(yanekou, 0)
        kakuxa = Math.Sin(kaku) * 5
        kakuya = Math.Cos(kaku) * 5

        g_print.TAO_ArrowLine(57.5 - kakuxa, y - kakuya, 57.5, y, 2)
        g_print.TAO_ArrowLine(82.5, y, 82.5 + kakuxa, y - kakuya, 2)
        g_print.TAO_String("Cpe", 57.5 - kakuxa, y - kakuya, stal, StringAlignment.Far)
        g_print.TAO_String("0.4", 82.5 + kakuxa, y - kakuya, stal, StringAlignment.Far)
        PenWidthPop()

        ' Height dimensions: the first line, at x = 10, reaches the roof arrow level and is
        ' labelled hei(g_kaisuu). Each storey below gets its own line, shifted 5 further right, at
        ' that storey's mid-height and labelled hei(i-1). This needs hei to hold g_kaisuu + 1
        ' values.
        g_print.TAO_Line(10, y0, 10, y)
        g_print.TAO_Line(10, y, 35, y)
        g_print.TAO_String(hei(g_kaisuu).ToString("0.000"), 35, y, StringAlignment.Far, StringAlignment.Far)
        y += arowh / 2 + yheight / 2
        Dim xs As Single = 15
        For i = g_kaisuu To 1 Step -1
            g_print.TAO_Line(xs, y0, xs, y)
            g_print.TAO_Line(xs, y, 35, y)
            g_print.TAO_String(hei(i - 1).ToString("0.000"), 35, y, StringAlignment.Far, StringAlignment.Far)
            xs += 5
            y += yheight
        Next
        FontSizePop()

        ' Returns the ground line y0, not the lowest printed label.
        Return y0
    End Function
    Friend Function DesignComment() As String
        Dim str As String = ""
        ' Returns an empty string unless the application type is at or above 耐震診断.
        If g_apptype >= ApplicationIndex.耐震診断 Then
            str = DesignCommentJTW()
        End If
        Return str
    End Function
    Friend Function DesignCommentJTW() As String
        Dim itemx As Single
        ' The text is a series of bullet lines, each ending in vbCrLf. Every flag is compared with
        ' exactly 1 (or 0), so any other value leaves its line out.
        Dim str As String = "・特記なき限り「木造軸組工法住宅の許容応力度設計」(2017年版)の標準計算法による" & vbCrLf
        str &= "・釣り合い良い耐力壁の配置の検討は、"
        ' g_ewallcalcmethod 0 prints the eccentricity limit from g_nejirevalue with 2 decimals.
        ' Any other value prints the quarter-division criterion.
        If g_appdata.g_ewallcalcmethod = 0 Then
            itemx = g_appdata.g_nejirevalue
            str &= "偏心率の計算により " & itemx.ToString("0.00") & " 以下を確認する" & vbCrLf
            str = str & ""
        Else
            str &= "四分割法により両側端部の壁量充足率が１以上または壁率比が0.5以上を確認する " & vbCrLf
        End If

        If g_appdata.g_katasujikai = 1 Then
            itemx = g_appdata.g_katasujikaivalue
            str &= "・片筋かいの加力方向別壁倍率＊壁長の差が全階で " & itemx.ToString("0.00") & " 以下の場合"
            str &= "XY方向とも正方向加力としてのみ検討する" & vbCrLf
        End If

        If g_appdata.g_sujikaiwarimasi = 1 Then
            str &= "・筋かい比率βによる地震力の割増をする" & vbCrLf
        End If
        If g_appdata.g_calcewallvalue7 = 1 Then
            str &= "・令46壁量計算を除き最大壁倍率を 7.0 とする(令46は 5.0)" & vbCrLf
        End If

        ' The beam-supported wall stiffness line is always included. The line after it is added
        ' only when g_bendwall is 1.
        str &= "・梁上耐力壁の剛性低減を考慮する" & vbCrLf
        If g_appdata.g_bendwall = 1 Then
            str &= "・上階の耐力壁端部の柱が下階の「筋かいのみの壁または横架材に届かない準耐力壁」" & _
            "の中間にある場合、" & vbCrLf & "　梁上耐力壁とみなす" & vbCrLf

        End If


        If g_appdata.g_calcpewall = 1 Then
            str &= "・準耐力壁"
            ' The waist and hanging wall wording matters only when g_calcpewall is 1.
            If g_appdata.g_calckosikabe = 1 Then
                str &= "、腰壁、垂壁を考慮する" & vbCrLf
            Else
                str &= "を考慮する" & vbCrLf
            End If
        End If
        str &= "・地震力に対する鉛直構面の検討は、"
        ' Index 5, and any value outside 0–6, adds nothing after the heading. The line break that
        ' follows still closes the line.
        Select Case g_appdata.g_nejireindex
            Case 0
                str &= "　偏心率 0.15 以下でもねじり補正率(1未満は1)で検討する"
            Case 1
                str &= "　偏心率が 0.15 を超えるとき、ねじり補正率(1未満は1)で検討する"
            Case 2
                str &= "　Ce = 0.5 + 10/3*偏心率のCeによる"
            Case 3
                str &= "　四分割法両側側端部壁量充足率が１超はCe=1 それ以外はCe=2-壁率比　のCeによる"
            Case 4
                str &= "　四分割法両側側端部壁量充足率が１超でも Ce=2-壁率比　のCeによる"
            Case 5
                str &= ""
            Case 6
                str &= "　標準せん断力係数を0.3以上とし割増率=1.0とする"
        End Select
        str &= vbCrLf

        If g_appdata.g_calcsoukan = 1 Then '0: なし 1: あり
            str &= "・層間変形角の計算による耐力壁の剛性は 1/150 radとして計算する。" & vbCrLf
        End If
        If g_appdata.g_zakutuhei = 1 Then '0: なし 1: あり
            itemx = g_appdata.g_colmgh
            str = str & "・柱の座屈長さは階高より階最小梁せい " & itemx.ToString("0") & " を控除する" & vbCrLf
        End If
        If g_appdata.g_colmcalc = 1 Then

            str &= "・柱断面算定で標準検討でNGのない場合、個別検討を省略する" & vbCrLf

        End If
        If g_appdata.g_jwcolmjointratio = 1 Then
            str &= "・柱脚柱頭接合部の引抜力は、上階層せん断力検定比の割合で低減する" & vbCrLf
        End If
        If g_appdata.g_jointewall = 1 Then
            str &= "・柱接合部の引抜力が下部横架材に届く無開口面材仕様壁の中間に作用する場合はその引抜力を無視する" & vbCrLf
        End If

        Return str
    End Function

    Private Sub Rei46Mituke()
        ' Saves m_scale and sets the drawing scale to 200 for the elevations. The saved value is
        ' written back at the end.
        Dim posy As Single = g_print.tao_CurrentY

        Dim pos As Single = posy
        Dim scale As Single
        Dim xdis As Single

        Dim str As String = "　　X方向見付面積"
        g_print.TAO_String(str, 0, pos)

        scale = m_scale
        ScaleSet(200)


        Dim newd As WindNews = WindNews.東面
        str = g_appdata.g_clswind.ReiAreaSiki(newd)
        pos = ElevationOut(newd, 1)

        ' xdis is the height of the X elevation block plus 15. It estimates whether the Y block,
        ' assumed similar in size, still fits. For example, posy = 50 and an elevation ending at
        ' 130 give xdis = 95.
        xdis = pos - posy + 15
        pos = pos + 5
        pos = g_print.TAO_String(str, 15, pos)
        pos = pos + 5

        If g_print.tao_PrintableHeight - pos < xdis Then
            g_print.TAO_EndPage()
            pos = 5
        End If

        str = "　　Y方向見付面積"
        newd = WindNews.南面
        Dim siki As String = g_appdata.g_clswind.ReiAreaSiki(newd)

        g_print.TAO_String(str, 0, pos)
        pos = ElevationOut(newd, 1)
        pos += 5
        ' A second check against a fixed Y of 200 starts a new page before the formula text.
        If pos > 200 Then
            g_print.TAO_EndPage()
            pos = 5
        End If

        pos = g_print.TAO_String(siki, 15, pos)
        pos = pos + 5
        g_print.tao_CurrentY = pos

        m_scale = scale
    End Sub
    Friend Function Rei46Mituke(ByVal title As String) As Single
        Dim posy As Single = g_print.tao_CurrentY
        ' An empty title is replaced by the default 見付面積の算定.
        If title = "" Then
            title = "見付面積の算定"
        End If
        g_print.TAO_String(title, 0, posy)

        Dim pos As Single = posy + 5
        Dim str As String = "　　X方向見付面積"
        g_print.TAO_String(str, 0, pos)
        Dim scale As Single
        Dim xdis As Single

        scale = m_scale
        ScaleSet(200)

        Dim newd As WindNews = WindNews.東面

        ' g_mitukeauto 0 draws the elevation with ElevationOut. Any other value draws nothing and
        ' reserves 60 units below the current Y.
        If g_appdata.g_mitukeauto = 0 Then
            str = g_appdata.g_clswind.ReiAreaSiki(newd)
            pos = ElevationOut(newd, 1)

        Else
            str = g_appdata.g_clswind.ReiAreaSiki(newd)
            pos = g_print.tao_CurrentY + 60
        End If

        xdis = pos - posy + 15
        pos = pos + 5
        pos = g_print.TAO_String(str, 15, pos)
        pos = pos + 5

        ' Two page checks: one on the remaining height compared with the X block size, and one on
        ' a fixed Y of 200.
        If g_print.tao_PrintableHeight - pos < xdis Then
            g_print.TAO_EndPage()
            pos = 5
        End If
        If pos > 200 Then
            g_print.TAO_EndPage()
            pos = 5
        End If
        str = "　　Y方向見付面積"
        newd = WindNews.南面
        g_print.TAO_String(str, 0, pos)
        If g_appdata.g_mitukeauto = 0 Then
            str = g_appdata.g_clswind.ReiAreaSiki(newd)
            pos = ElevationOut(newd, 1)

        Else
            ' In the non-drawn case, the Y formula comes from the stored g_reiYAreaSiki, with g_CR
            ' separators turned into CRLF line breaks.
            str = g_appdata.g_reiYAreaSiki
            str = Replace(str, g_CR, vbCrLf)
            pos = g_print.tao_CurrentY + 60
        End If
        pos += 5


        pos = g_print.TAO_String(str, 15, pos)
        pos = pos + 5
        ' The end Y is both stored in g_print and returned.
        g_print.tao_CurrentY = pos

        m_scale = scale
        Return pos

    End Function
    Private Function MitukeZu(ByVal news As taowind.WindNews, ByRef disx As Single, ByRef disy As Single, Optional ByVal zutitle As String = "") As Single
        Dim pos As Single
        Dim scale As Single
        Dim str As String


        pos = g_print.tao_CurrentY
        ' Estimates the figure height as maximum height × 5 + 25, using MaxHeight() when g_maxhei
        ' is 0. For example, a height of 8 needs 65 units, and the page is ended if they do not
        ' fit.
        scale = g_appdata.g_maxhei
        If scale = 0 Then
            scale = MaxHeight()
        End If
        scale *= 5
        scale += 25

        If pos + scale > g_print.tao_PrintableHeight Then
            g_print.TAO_EndPage()
            pos = 5
        End If
        If zutitle = "" Then
            ' East and west faces get the X-direction title, and every other face gets the
            ' Y-direction title.
            If news = WindNews.東面 OrElse news = WindNews.西面 Then
                str = "　　X方向見付面積"
            Else
                str = "　　Y方向見付面積"
            End If
        Else
            str = zutitle
        End If

        g_print.TAO_String(str, 0, pos)

        ScaleSet(200)
        ' The offsets disx and disy are passed on to this ElevationOut overload. Its returned Y is
        ' this function's result.
        pos = ElevationOut(news, disx, disy, 1)
        Return pos

    End Function
    Private Function DrawOrignScaleChange(ByVal pos As PointF, ByVal disx As Single, ByVal disy As Single) As PointF
        Dim po As PointF = pos
        ' Subtracts the offsets, then the module origin, scales the result, and adds the page
        ' origin. Y is flipped because page Y grows downward. For example, (1000, 500) with no
        ' offsets, module origin (0, 0), scale 0.01 and page origin (20, 150) gives (30, 145)
        ' before the final adjustment.
        If disx <> 0 Then po.X = po.X - disx
        If disy <> 0 Then po.Y = po.Y - disy

        po.X = po.X - m_modulex
        po.Y = po.Y - m_moduley
        po.X *= m_scale
        po.Y *= m_scale
        po.X += m_originx
        po.Y = m_originy - po.Y
        po = zenteNix.taovalue.To45Adust(po, 4)
        Return po
    End Function
    Private Sub DrawOrignScaleChange(ByRef po() As PointF, ByVal disx As Single, ByVal disy As Single)
        Dim i As Integer

        ' Converts each element in place. The array itself is not replaced.
        For i = 0 To po.Length - 1
            po(i) = DrawOrignScaleChange(po(i), disx, disy)
        Next
    End Sub

End Module
