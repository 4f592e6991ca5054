' Computes per-level areas from the rectangle rows of g_eyuka and the polygon rows of g_e3yuka. It
' builds a formatted calculation text beside each number, adds members with a positive height B as
' a weighted extra area, and reports failures through g_clserr.FatalErrorSet. For the quarter-band
' check it cuts each level's bounding box into four edge bands and clips member polygons into
' them. It then stores per-band areas, existing length from g_appdata.g_clscalc, required length
' from m_zehlen and their ratio in m_quater. The constructor runs Init to size the per-level
' arrays from g_kaisuu; Calc or QuaterCalc fill them, and the accessors read the results
' afterwards.
Option Compare Text
Imports zenteNix
Public Class clsrei46
    Implements IDisposable


    ''' <summary>
    ''' Per-level, per-band record held in m_quater. Each of area, monooki, balc and overhangarea
    ''' has a number, a formatted text and a list of clipped polygons. len and lenstr are the
    ''' existing length, necelen and necelenstr the required length, and ratio is len / necelen.
    ''' kaisuu counts the levels stacked over the band, and zonepoly is the band rectangle the
    ''' clipping uses.
    ''' </summary>
    Structure Quater
        Public area As Single
        Public areasiki As String
        Public areaarray As ArrayList
        Public monooki As Single
        Public monookisiki As String
        Public monookiarray As ArrayList
        Public balc As Single
        Public balcsiki As String
        Public balcarray As ArrayList
        Public overhangarea As Single
        Public oversiki As String
        Public overarray As ArrayList
        Public len As Single
        Public lenstr As String
        Public zoneans As String
        Public necelen As Single
        Public necelenstr As String
        Public ratio As Single
        Public ratiostr As String
        Public kaisuu As Integer
        Public zonepoly() As PointF
        ''' <summary>
        ''' The four lists start as Nothing in a fresh structure, so init must run before any Add.
        ''' It leaves zonepoly and the numeric fields untouched, which keeps the band rectangles
        ''' that KaiQuaterCutArea set before QuaterArea calls init.
        ''' </summary>
        Public Sub init()
            areaarray = New ArrayList
            monookiarray = New ArrayList
            balcarray = New ArrayList
            overarray = New ArrayList
            areasiki = ""
            monookisiki = ""
            balcsiki = ""
            oversiki = ""
            lenstr = ""
            zoneans = ""
            necelenstr = ""
            ratiostr = ""
        End Sub
    End Structure
    ''' <summary>
    ''' The values 0 to 3 are the second index of m_quater. Every loop runs yleft To xtop to visit
    ''' all four bands, and the accessors reject zones outside Case 0 To 3.
    ''' </summary>
    Enum quaterzone
        yleft
        yright
        xbottom
        xtop
    End Enum

    ''' <summary>
    ''' Copied from g_kaisuu in Init; every per-level loop and bound check uses this copy, not the
    ''' global.
    ''' </summary>
    Private m_kaisuu As Integer
    ''' <summary>
    ''' Indexed by level number minus one: the area of members with B = 0 that pass DamyData, as
    ''' returned by YukaKaiAreaCalc.
    ''' </summary>
    Private m_area() As Single
    ''' <summary>
    ''' Starts as m_area and is raised by MookiAddYukaArea with weighted height areas; JisinLnCalc
    ''' and KaiJisinArea read this value rather than m_area.
    ''' </summary>
    Private m_validarea() As Single
    Private m_areasiki() As String
    ''' <summary>
    ''' Slot k - 1 holds the height-member area read from data row k + 1 and credited to level k, as
    ''' arranged by YukaAreaCalc.
    ''' </summary>
    Private m_monooki() As Single
    ''' <summary>
    ''' Weighted height area, monooki * height / 2.1, which MookiAddYukaArea writes only when the
    ''' area falls between one eighth and one half of the level area.
    ''' </summary>
    Private m_validmonooki() As Single
    Private m_monookisiki() As String
    ''' <summary>
    ''' Largest B found among the height members counted into the matching m_monooki slot; 0 when
    ''' there are none.
    ''' </summary>
    Private m_monomaxhei() As Single
    ''' <summary>
    ''' Outline list per level from KaiYukaOutline; KaiMinMaxPos reads element 0 for the bounding
    ''' box, and OverHangArray reads neighbouring levels.
    ''' </summary>
    Private m_outline() As ArrayList
    ''' <summary>
    ''' Bounding-box corners per level, from PolyMinMax in KaiMinMaxPos, before any widening to the
    ''' level above.
    ''' </summary>
    Private m_kaiminpos() As PointF
    Private m_kaimaxpos() As PointF
    ''' <summary>
    ''' True when KaiQuaterCutArea had to widen the level's box to cover the level above; it gates
    ''' overhang clipping and KaiOverHangArr.
    ''' </summary>
    Private m_overhang() As Boolean
    Private m_overhangarr() As ArrayList
    ''' <summary>
    ''' First index is level number minus one and second is a quaterzone value; QuaterArea
    ''' re-creates it with ReDim on each run, which discards earlier band results.
    ''' </summary>
    Private m_quater(,) As Quater
    ''' <summary>
    ''' Declared with upper bound -1, so it is an empty array until JisinLnCalc re-dimensions it to
    ''' one slot per level.
    ''' </summary>
    Private m_jisinln(-1) As Single
    ''' <summary>
    ''' Three slots, indices 0 to 2, written per level index by ZEHNecessaryLenCalc and read by
    ''' index in JisinLnCalc and KaiQuaterNeccLenCalc, so those paths cover at most three levels.
    ''' </summary>
    Private m_zehlen(2) As Single
    ''' <summary>
    ''' Runs the area step alone; the quarter-band path goes through QuaterCalc instead.
    ''' </summary>
    Friend Sub Calc()
        YukaAreaCalc()
    End Sub
    ''' <summary>
    ''' Level i fills slot i - 1 of m_area, and the height result read for level i fills slot i - 2
    ''' of m_monooki. With two levels, for example, m_monooki(0) comes from row 2 and m_monooki(1)
    ''' from row 3. MookiAddYukaArea then builds m_validarea from these.
    ''' </summary>
    Friend Sub YukaAreaCalc()
        Dim siki As String = ""
        Dim kaiarea As Single
        Dim maxhei As Single
        For i = 1 To m_kaisuu
            kaiarea = YukaKaiAreaCalc(i, siki)
            m_area(i - 1) = kaiarea
            m_areasiki(i - 1) = siki
            If i > 1 Then
                siki = ""
                kaiarea = MonookiKaiAreaCalc(i, siki, maxhei)
                m_monooki(i - 2) = kaiarea
                m_monookisiki(i - 2) = siki
                Me.m_monomaxhei(i - 2) = maxhei
            End If
        Next
        siki = ""
        ' After the loop, reads the height members one row past the top level, so the top level
        ' also gets its m_monooki and m_monomaxhei slot.
        kaiarea = MonookiKaiAreaCalc(m_kaisuu + 1, siki, maxhei)
        m_monooki(m_kaisuu - 1) = kaiarea
        m_monookisiki(m_kaisuu - 1) = siki
        Me.m_monomaxhei(m_kaisuu - 1) = maxhei
        MookiAddYukaArea()
    End Sub
    ''' <summary>
    ''' Returns the sum of the counted areas and passes back through siki a column-formatted listing
    ''' that ends in a dashed rule and the total. An entry is counted when DamyData returns more
    ''' than 0 and B is 0; rectangle areas come from their corner differences and polygon areas from
    ''' the Area field.
    ''' </summary>
    Friend Function YukaKaiAreaCalc(ByVal kaino As Integer, ByRef siki As String) As Single

        Dim kaiindex As Integer = kaino - 1
        Dim lx As Single
        Dim ly As Single
        Dim kaiarea As Single
        Dim totalarea As Single
        Dim str As String
        Dim retstr As String
        retstr = taostring.RightAdjust("Lx", 20) & taostring.RightAdjust("Ly", 10) & taostring.RightAdjust("A", 8) & vbCrLf
        totalarea = 0
        Dim allarea As Single = 0
        Dim anum As Integer = 0
        Dim dummynum = 0
        Dim i As Integer
        For i = 0 To g_eyuka.GetLength(1) - 1
            ' A rectangle whose Pos1.X is 0 ends the scan of this row, so entries after it are
            ' never read.
            If g_eyuka(kaiindex, i).Pos1.X = 0 Then Exit For
            lx = g_eyuka(kaiindex, i).Pos2.X - g_eyuka(kaiindex, i).Pos1.X
            ly = g_eyuka(kaiindex, i).Pos2.Y - g_eyuka(kaiindex, i).Pos1.Y
            kaiarea = lx * ly
            anum += 1
            ' anum counts every entry read and dummynum counts entries passing DamyData, even
            ' those with B > 0. So anum - dummynum is the number that failed DamyData.
            If DamyData(TaoMember.EYUKA, g_eyuka(kaiindex, i).A) > 0 Then
                If g_eyuka(kaiindex, i).B = 0 Then
                    str = taostring.LeftAdjust("ﾕｶ(" & (i + 1).ToString & ")", 10)
                    str = str & taostring.RightAdjust(lx.ToString("0.000"), 10)
                    str = str & taostring.RightAdjust(ly.ToString("0.000"), 10)
                    str = str & taostring.RightAdjust(kaiarea.ToString("0.000"), 10)
                    retstr = retstr & str & vbCrLf
                    totalarea = totalarea + kaiarea
                End If
                dummynum += 1
            End If
            ' allarea adds every entry, counted or not, so height members and failing entries
            ' lower the share checked below.
            allarea = allarea + kaiarea
        Next
        ' Polygon rows end at the first entry whose Area is 0, and their listing lines are marked
        ' with a leading asterisk.
        For i = 0 To g_e3yuka.GetLength(1) - 1
            If g_e3yuka(kaiindex, i).Area = 0 Then Exit For
            kaiarea = g_e3yuka(kaiindex, i).Area
            anum += 1
            If DamyData(TaoMember.EYUKA, g_e3yuka(kaiindex, i).A) > 0 Then
                If g_e3yuka(kaiindex, i).B = 0 Then
                    str = taostring.LeftAdjust("*ﾕｶ(" & (i + 1).ToString & ")", 10)
                    str = str & taostring.RightAdjust(kaiarea.ToString("0.000"), 30)
                    retstr = retstr & str & vbCrLf
                    totalarea = totalarea + kaiarea
                End If
                dummynum += 1
            End If
            allarea = allarea + kaiarea
        Next
        str = taostring.RepeatString("-", 40)
        retstr = retstr & str & vbCrLf
        str = taostring.RightAdjust(totalarea.ToString("0.000"), 40)
        retstr = retstr & str & vbCrLf & vbCrLf
        ' A zero total is reported and the listing is cleared; this branch also keeps the division
        ' below away from a zero divisor.
        If totalarea = 0 Then
            Dim msg As String
            msg = kaino.ToString & " F の床面積が０です"
            g_clserr.FatalErrorSet(msg)
            retstr = ""
        Else
            Dim rate As Single
            rate = totalarea / allarea
            ' Example: counted areas 10 and 10 with one more entry of 5 failing DamyData give 20 /
            ' 25 = 0.8, which is not below 0.8. One failing entry is also not more than 4, so
            ' nothing is reported.
            If rate < 0.8F OrElse anum - dummynum > 4 Then
                Dim msg As String
                msg = kaino.ToString & " F のダミー床面積割合が大きい"
                g_clserr.FatalErrorSet(msg)
            End If
        End If
        siki = retstr
        Return totalarea

    End Function
    ''' <summary>
    ''' Same scan as YukaKaiAreaCalc but it keeps entries passing DamyData with B &gt; 0, treating B
    ''' as the height. It returns their area sum, passes back their listing, and returns the largest
    ''' B through maxhei. The row is kaino minus the FirstKai of EMONOOKI2, and when nothing matches
    ''' both siki and maxhei come back empty or 0.
    ''' </summary>
    Private Function MonookiKaiAreaCalc(ByVal kaino As Integer, ByRef siki As String, ByRef maxhei As Single) As Single
        Dim kaiindex As Integer = kaino - g_MemberProp(TaoMember.EMONOOKI2).FirstKai
        Dim lx As Single
        Dim ly As Single
        Dim kaiarea As Single
        Dim str As String
        Dim retstr As String
        Dim totalarea As Single
        retstr = ""
        totalarea = 0
        Dim maxhei1 As Single = 0
        ' kakuno numbers the listed entries one after another across the rectangle and polygon
        ' lists, unlike the row positions used by YukaKaiAreaCalc.
        Dim kakuno = 0
        Dim i As Integer
        Dim mokihei As Single
        For i = 0 To g_eyuka.GetLength(1) - 1
            If g_eyuka(kaiindex, i).Pos1.X = 0 Then Exit For
            If DamyData(TaoMember.EYUKA, g_eyuka(kaiindex, i).A) > 0 Then
                mokihei = g_eyuka(kaiindex, i).B
                If mokihei > 0 Then
                    lx = g_eyuka(kaiindex, i).Pos2.X - g_eyuka(kaiindex, i).Pos1.X
                    ly = g_eyuka(kaiindex, i).Pos2.Y - g_eyuka(kaiindex, i).Pos1.Y
                    kaiarea = lx * ly
                    kakuno += 1
                    str = taostring.LeftAdjust("ﾓﾉｵｷ(" & kakuno.ToString & ")", 10)
                    str = str & taostring.RightAdjust(lx.ToString("0.000"), 10)
                    str = str & taostring.RightAdjust(ly.ToString("0.000"), 10)
                    str = str & taostring.RightAdjust(kaiarea.ToString("0.000"), 10)
                    ' SingleCompare returning 1 is taken as the first value being larger, so
                    ' maxhei1 keeps the running maximum of B.
                    If taovalue.SingleCompare(mokihei, maxhei1) = 1 Then
                        maxhei1 = mokihei
                    End If
                    str = str & " ( H = " & mokihei.ToString("0.000") & ")"
                    retstr = retstr & str & vbCrLf
                    totalarea = totalarea + kaiarea
                End If
            End If
        Next
        For i = 0 To g_e3yuka.GetLength(1) - 1
            If g_e3yuka(kaiindex, i).Area = 0 Then Exit For
            If DamyData(TaoMember.EYUKA, g_e3yuka(kaiindex, i).A) > 0 Then
                mokihei = g_e3yuka(kaiindex, i).B
                If mokihei > 0 Then
                    kaiarea = g_e3yuka(kaiindex, i).Area
                    kakuno += 1
                    str = taostring.LeftAdjust("*ﾓﾉｵｷ(" & kakuno.ToString & ")", 10)
                    str = str & taostring.RightAdjust(kaiarea.ToString("0.000"), 30)
                    totalarea = totalarea + kaiarea
                    If taovalue.SingleCompare(mokihei, maxhei1) = 1 Then
                        maxhei1 = mokihei
                    End If
                    str = str & " ( H = " & mokihei.ToString("0.000") & ")"
                    retstr = retstr & str & vbCrLf
                End If
            End If
        Next
        ' The dashed rule and total line are added only when something was counted, so an empty
        ' result gives an empty listing that callers test with <> "".
        If totalarea > 0 Then
            str = taostring.RepeatString("-", 53)
            retstr = retstr & str & vbCrLf
            str = taostring.RightAdjust(totalarea.ToString("0.000"), 40)
            str = str & " ( H = " & maxhei1.ToString("0.000") & ")"
            retstr = retstr & str & vbCrLf
        End If
        siki = retstr
        maxhei = maxhei1
        Return totalarea
    End Function

    ''' <summary>
    ''' Each level's value is m_validarea times m_zehlen at the same index, divided by 100; for
    ''' example 50 * 30 / 100 = 15. It needs m_validarea from YukaAreaCalc first, and it returns
    ''' m_jisinln itself.
    ''' </summary>
    Friend Function JisinLnCalc() As Single()
        Dim necarray() As Single = m_zehlen
        ReDim m_jisinln(m_kaisuu - 1)
        For i = 0 To m_kaisuu - 1
            m_jisinln(i) = m_validarea(i) * necarray(i) / 100
        Next
        Return m_jisinln
    End Function
    ''' <summary>
    ''' Returns a reversed copy, so index 0 holds the top level; with three levels, ary(0) =
    ''' m_jisinln(2).
    ''' </summary>
    Friend ReadOnly Property JisinLn() As Single()
        Get
            Dim ary(m_kaisuu - 1) As Single
            For i = 0 To m_kaisuu - 1
                ary(i) = m_jisinln(m_kaisuu - 1 - i)
            Next
            Return ary
        End Get
    End Property

    ''' <summary>
    ''' Copies all three m_zehlen entries through the default property, whatever m_kaisuu is.
    ''' </summary>
    Friend Function NecessaryLen() As Single()
        Dim u As Integer = m_zehlen.Length - 1
        Dim ary(u) As Single
        For i = 0 To u
            ary(i) = Me(i)
        Next
        Return ary
    End Function
    ''' <summary>
    ''' Returns a fixed table chosen by rooftype and kaisuu; a combination not listed returns the
    ''' empty array from the declaration.
    ''' </summary>
    Friend Function ReiNecessaryLen(ByVal kaisuu As Integer, ByVal rooftype As Integer) As Single()
        Dim ary() As Single = {}
        ' When g_reicalc is 1 the rooftype argument is ignored and case 4 is taken.
        If g_appdata.g_reicalc = 1 Then
            rooftype = 4
        End If
        Select Case rooftype
            Case 1  'S造　平６
                Select Case kaisuu
                    Case 1 : ary = {11}
                    Case 2 : ary = {29, 15}
                    Case 3 : ary = {46, 34, 18}
                End Select
            Case 2  'S造　その他
                Select Case kaisuu
                    Case 1 : ary = {15}
                    Case 2 : ary = {33, 21}
                    Case 3 : ary = {50, 39, 24}
                End Select
            Case 3  'RC/S造
                Select Case kaisuu
                    Case 1 : ary = {25}
                    Case 2 : ary = {53, 31}
                    Case 3 : ary = {81, 62, 25}
                End Select
            ' Returns the m_zehlen array itself, so a caller that changes its elements changes
            ' this object's stored values.
            Case 4
                ary = m_zehlen
        End Select
        Return ary
    End Function
    ''' <summary>
    ''' Default property, so Me(i) in this class reads and writes m_zehlen(i) by zero-based level
    ''' index.
    ''' </summary>
    Default Friend Property ZEHNecessaryLen(ByVal kaiindex As Integer) As Single
        Get
            Return m_zehlen(kaiindex)
        End Get
        Set(ByVal value As Single)
            m_zehlen(kaiindex) = value
        End Set
    End Property
    ''' <summary>
    ''' Creates the shared Clsjisin on first use and has it recompute weights, then stores one
    ''' required value per level from the top level down.
    ''' </summary>
    Friend Sub ZEHNecessaryLenCalc()
        If g_appdata.g_clsjisin Is Nothing Then
            g_appdata.g_clsjisin = New Clsjisin
        End If
        g_appdata.g_clsjisin.JisinWeightCalc()
        Dim kaiwei As Integer
        Dim totalwei As Integer
        Dim ai As Single
        Dim area As Single
        Dim necelen As Single
        For kai = g_kaisuu To 1 Step -1
            kaiwei = g_appdata.g_clsjisin.KaiWei(kai - 1)
            totalwei = g_appdata.g_clsjisin.KaiTotalWei(kai - 1)
            ai = g_appdata.g_clsjisin.KaiJisinAi(kai - 1)
            ' The area comes from the instance held in g_appdata.g_clsrei46 through KaiJisinArea,
            ' that is its m_validarea, while the result is written into this instance.
            area = g_appdata.g_clsrei46.KaiJisinArea(kai)
            ' Example: ai 1, totalwei 980, area 50 gives 1 * 0.2 * 980 / (19.6 * 50) = 196 / 980 =
            ' 0.2.
            necelen = ai * 0.2F * totalwei / (19.6F * area)
            Me(kai - 1) = necelen
        Next
    End Sub
    ''' <summary>
    ''' True when no level has a zero entry in m_zehlen.
    ''' </summary>
    Friend ReadOnly Property ZENlenCalcTrue() As Boolean
        Get
            For i = 0 To m_kaisuu - 1
                If m_zehlen(i) = 0 Then Return False
            Next
            Return True
        End Get
    End Property
    ''' <summary>
    ''' The order is required: band required lengths use m_zehlen, band areas need m_validarea and
    ''' the band rectangles, and the ratio check reads every band's ratio.
    ''' </summary>
    Friend Sub QuaterCalc()
        '必要壁量算定
        ZEHNecessaryLenCalc()
        '柱と壁の存在量算定
        QuaterArea()
        '壁率比のチェック
        QuaterRatioCheck()
    End Sub
    ''' <summary>
    ''' For each level it compares the two opposite bands in X (bottom against top) and in Y (left
    ''' against right). It reports when the smaller ratio divided by the larger is 0.5 or less.
    ''' </summary>
    Private Sub QuaterRatioCheck()
        Dim ratea As Single
        Dim rateb As Single
        Dim ratio As Single
        Dim msg As String
        Dim format As String = "{0}F {1}方向 {2}側端部壁量充足率={3} {4}側端部壁量充足率={5}　壁率比={6}"
        Dim strlt As String
        Dim strlb As String
        For kai = 0 To m_kaisuu - 1
            'X方向
            strlt = m_quater(kai, quaterzone.xbottom).ratiostr
            ' ratiostr is set only when KaiQuaterRatioCalc found both lengths nonzero, so a band
            ' it had to report is skipped here instead of being checked with a stale ratio.
            strlb = m_quater(kai, quaterzone.xtop).ratiostr
            If strlt <> "" AndAlso strlb <> "" Then
                ratea = m_quater(kai, quaterzone.xbottom).ratio
                rateb = m_quater(kai, quaterzone.xtop).ratio
                ' The pair is checked only when at least one band is 1 or below; for example 1.2
                ' and 3.0 pass unchecked even though 1.2 / 3.0 is 0.4.
                If ratea <= 1 OrElse rateb <= 1 Then
                    If taovalue.SingleCompare(ratea, rateb) = -1 Then
                        ratio = ratea / rateb
                    Else
                        ratio = rateb / ratea
                    End If
                    ' Example: 0.6 and 1.5 give 0.6 / 1.5 = 0.4, which is 0.5 or less, so the
                    ' message is raised.
                    If taovalue.SingleCompare(ratio, 0.5) <= 0 Then
                        msg = String.Format(format, kai + 1, "X", "下", ratea.ToString("0.00"), "上", rateb.ToString("0.00"), ratio.ToString("0.00"))
                        g_clserr.FatalErrorSet(msg)
                    End If
                End If
            End If
            'Y方向
            strlt = m_quater(kai, quaterzone.yleft).ratiostr
            strlb = m_quater(kai, quaterzone.yright).ratiostr
            If strlt <> "" AndAlso strlb <> "" Then
                ratea = m_quater(kai, quaterzone.yleft).ratio
                rateb = m_quater(kai, quaterzone.yright).ratio
                If ratea <= 1 OrElse rateb <= 1 Then
                    If taovalue.SingleCompare(ratea, rateb) = -1 Then
                        ratio = ratea / rateb
                    Else
                        ratio = rateb / ratea
                    End If
                    If taovalue.SingleCompare(ratio, 0.5) <= 0 Then
                        msg = String.Format(format, kai + 1, "Y", "左", ratea.ToString("0.00"), "右", rateb.ToString("0.00"), ratio.ToString("0.00"))
                        g_clserr.FatalErrorSet(msg)
                    End If
                End If
            End If

        Next

    End Sub
    ''' <summary>
    ''' Recomputes the areas, bounding boxes and band rectangles, prepares the Clscalc and Clsbend
    ''' instances, and runs EWallLenCalc. It then fills each level's bands from the top down, and
    ''' only after every level is filled counts the stacked levels and computes required lengths and
    ''' ratios.
    ''' </summary>
    Private Sub QuaterArea()
        YukaAreaCalc()
        KaiMinMaxPos()
        ' Re-created before KaiQuaterCutArea writes the band rectangles, so results from an
        ' earlier run are dropped.
        ReDim m_quater(m_kaisuu - 1, 3)
        KaiQuaterCutArea()
        If g_appdata.g_clscalc Is Nothing Then
            g_appdata.g_clscalc = New Clscalc
        End If
        ' Clsbend.Calc runs only when the instance is newly created here; an existing instance is
        ' reused as it is.
        If g_appdata.g_clsbend Is Nothing Then
            g_appdata.g_clsbend = New Clsbend
            g_appdata.g_clsbend.Calc()
        End If
        If g_appdata.g_clscalc Is Nothing Then
            g_appdata.g_clscalc = New Clscalc
        End If
        g_appdata.g_clscalc.EWallLenCalc()
        Dim kai As Integer
        ' init clears each band's lists just before that level is clipped, so the rectangle from
        ' KaiQuaterCutArea is kept.
        For kai = m_kaisuu To 1 Step -1
            For zone As quaterzone = quaterzone.yleft To quaterzone.xtop
                m_quater(kai - 1, zone).init()
            Next
            QuaterKaiArea(kai)
            QuaterELenSet(kai)
        Next

        ' ZoneKaisuu compares a band's polygons with those of every higher level, so it needs all
        ' levels' areaarray filled by the loop above.
        ZoneKaisuu()
        For kai = 1 To m_kaisuu
            KaiQuaterNeccLenCalc(kai)
            KaiQuaterRatioCalc(kai)
        Next

    End Sub

    ''' <summary>
    ''' Clips members and balconies into each of the four bands, then turns the collected polygons
    ''' into band areas.
    ''' </summary>
    Private Sub QuaterKaiArea(ByVal kaino As Integer)
        '1/4ｾｸｼｮﾝ内の耐力壁等の数を求める
        Dim zone As quaterzone
        For zone = quaterzone.yleft To quaterzone.xtop
            QuaterZoneYuka(kaino, zone)
            QuaterZoneBalc(kaino, zone)
        Next
        'オーバーハングは物置と一体で計算
        QuaterKaiAreaCalc(kaino)
    End Sub
    ''' <summary>
    ''' Asks Clscalc for the existing length inside each band. Y-direction bands pass their X range
    ''' and X-direction bands their Y range, taking the range from points 0 and 2 of the band
    ''' rectangle as opposite corners.
    ''' </summary>
    Private Sub QuaterELenSet(ByVal kaino As Integer, Optional ByVal power As Integer = 0)
        Dim kaiindex As Integer = kaino - 1
        Dim zone As quaterzone
        Dim ewlen As Clscalc.Ewalllen
        Dim xmin As Single
        Dim xmax As Single
        Dim pos() As System.Drawing.PointF
        zone = quaterzone.yleft
        pos = m_quater(kaiindex, zone).zonepoly
        xmin = pos(0).X
        xmax = pos(2).X
        ewlen = g_appdata.g_clscalc.QuaterEwallLen(kaino, XYHoukou.YHoukou, power, xmin, xmax)
        m_quater(kaiindex, zone).len = ewlen.len
        m_quater(kaiindex, zone).lenstr = ewlen.lenstr

        zone = quaterzone.yright
        pos = m_quater(kaiindex, zone).zonepoly
        xmin = pos(0).X
        xmax = pos(2).X
        ewlen = g_appdata.g_clscalc.QuaterEwallLen(kaino, XYHoukou.YHoukou, power, xmin, xmax)
        m_quater(kaiindex, zone).len = ewlen.len
        m_quater(kaiindex, zone).lenstr = ewlen.lenstr

        zone = quaterzone.xbottom
        pos = m_quater(kaiindex, zone).zonepoly
        xmin = pos(0).Y
        xmax = pos(2).Y
        ewlen = g_appdata.g_clscalc.QuaterEwallLen(kaino, XYHoukou.XHoukou, power, xmin, xmax)
        m_quater(kaiindex, zone).len = ewlen.len
        m_quater(kaiindex, zone).lenstr = ewlen.lenstr

        zone = quaterzone.xtop
        pos = m_quater(kaiindex, zone).zonepoly
        xmin = pos(0).Y
        xmax = pos(2).Y
        ewlen = g_appdata.g_clscalc.QuaterEwallLen(kaino, XYHoukou.XHoukou, power, xmin, xmax)
        m_quater(kaiindex, zone).len = ewlen.len
        m_quater(kaiindex, zone).lenstr = ewlen.lenstr
    End Sub
    ''' <summary>
    ''' Required length per band: (area + height area + overhang + 0.4 * balcony) times a
    ''' coefficient from m_zehlen divided by 100. Balcony area counts only when g_balcquater is 1.
    ''' </summary>
    Private Sub KaiQuaterNeccLenCalc(ByVal kaino As Integer)
        Dim kaiindex As Integer = kaino - 1
        Dim necarray() As Single = m_zehlen

        Dim format As String = "{0} * {1} = {2}"
        Dim fortmat2 As String = "{0} * ( {1} + 0.4 * {2} ) = {3}"
        Dim str As String
        Dim ans As Single
        Dim area As Single
        Dim balcarea As Single
        Dim kaitenji As Single
        Dim kaisuu As Integer
        Dim zone As quaterzone
        For zone = quaterzone.yleft To quaterzone.xtop
            area = m_quater(kaiindex, zone).area
            area = area + m_quater(kaiindex, zone).monooki
            area = area + m_quater(kaiindex, zone).overhangarea
            kaisuu = m_quater(kaiindex, zone).kaisuu
            ' The coefficient index is m_kaisuu minus the band's stacked-level count; with two
            ' levels and a band count of 2 it is index 0.
            Dim Index As Integer = m_kaisuu - kaisuu
            If g_appdata.g_balcquater = 1 Then
                balcarea = m_quater(kaiindex, zone).balc
            Else
                balcarea = 0
            End If
            kaitenji = necarray(Index) / 100
            ' Example: coefficient 30 / 100 = 0.30, area 20 and balcony 5 give 0.30 * (20 + 0.4 *
            ' 5) = 6.6.
            ans = kaitenji * (area + 0.4F * balcarea)
            If balcarea = 0 Then
                str = String.Format(format, kaitenji.ToString("0.00"), area.ToString("0.000"), ans.ToString("0.000"))
            Else
                str = String.Format(fortmat2, kaitenji.ToString("0.00"), area.ToString("0.000"), balcarea.ToString("0.000"), ans.ToString("0.000"))
            End If
            m_quater(kaiindex, zone).necelen = ans
            m_quater(kaiindex, zone).necelenstr = str
        Next

    End Sub

    ''' <summary>
    ''' Sums PolyArea over each collected polygon of every band and joins the per-polygon texts with
    ''' " + " before the total. A band with no polygons gets area 0 and empty text, and balcony,
    ''' overhang and height areas follow.
    ''' </summary>
    Private Sub QuaterKaiAreaCalc(ByVal kaino As Integer)
        Dim kaiindex As Integer = kaino - 1
        Dim polydata() As PointF
        Dim area As Single
        Dim siki As String
        Dim zone As quaterzone
        Dim arrarr As ArrayList
        Dim resultsiki As String = ""
        For zone = quaterzone.yleft To quaterzone.xtop
            arrarr = m_quater(kaiindex, zone).areaarray
            Dim totalarea As Single
            totalarea = 0
            siki = ""
            If arrarr.Count > 0 Then
                For i As Integer = 0 To arrarr.Count - 1
                    ' PolyArea returns the area and passes back its own text in resultsiki, which
                    ' is appended to siki.
                    polydata = taovalue.ArrayList2PointF(arrarr(i), 0)
                    area = taogrfx.PolyArea(polydata, resultsiki)
                    totalarea = totalarea + area
                    If siki = "" Then
                        siki = resultsiki
                    Else
                        siki = siki & " + " & resultsiki
                    End If
                Next
                siki = taostring.TextSameFormatting(siki, " + ")
                siki = siki & " = " & totalarea.ToString("0.000")
                siki = taostring.TextFormatting(siki, " = ", 90, " + ", 12, False) & vbCrLf
            End If

            m_quater(kaiindex, zone).area = totalarea
            m_quater(kaiindex, zone).areasiki = siki

        Next
        If g_appdata.g_balcquater = 1 Then
            QuaterBalcAreaCalc(kaino)
        End If
        QuaterOverHungAreaCalc(kaino)
        QuaterMonookiAreaCalc(kaino)


    End Sub
    ''' <summary>
    ''' Same summation as QuaterKaiAreaCalc for the balcony polygons, without the text wrapping; it
    ''' runs only when g_balcquater is 1.
    ''' </summary>
    Private Sub QuaterBalcAreaCalc(ByVal kaino As Integer)
        Dim kaiindex As Integer = kaino - 1
        Dim polydata() As PointF
        Dim area As Single
        Dim siki As String
        Dim zone As quaterzone
        Dim arrarr As ArrayList
        Dim resultsiki As String = ""

        For zone = quaterzone.yleft To quaterzone.xtop
            arrarr = m_quater(kaiindex, zone).balcarray
            Dim totalarea As Single
            totalarea = 0
            siki = ""
            If arrarr.Count > 0 Then
                For i As Integer = 0 To arrarr.Count - 1
                    polydata = taovalue.ArrayList2PointF(arrarr(i), 0)
                    area = taogrfx.PolyArea(polydata, resultsiki)
                    totalarea = totalarea + area
                    If siki = "" Then
                        siki = resultsiki
                    Else
                        siki = siki & " + " & resultsiki
                    End If
                Next
                siki = siki & " = " & totalarea.ToString("0.000") & vbCrLf
            End If

            m_quater(kaiindex, zone).balc = totalarea
            m_quater(kaiindex, zone).balcsiki = siki
        Next


    End Sub
    ''' <summary>
    ''' Clips the parts of the level above that lie outside this level's outline into each band and
    ''' sums their areas per band. A level without the overhang flag keeps the overhang fields from
    ''' init.
    ''' </summary>
    Private Sub QuaterOverHungAreaCalc(ByVal kaino As Integer)
        '物置とオーバーハングを同時に計算

        Dim kaiindex As Integer = kaino - 1
        ' Also keeps OverHangArray from reading m_outline(kaino) past the top level, because
        ' KaiQuaterCutArea never sets the flag on the top level.
        If m_overhang(kaiindex) = False Then
            Exit Sub
        End If
        Dim ary As ArrayList = OverHangArray(kaino)

        m_overhangarr(kaiindex) = ary
        If ary.Count = 0 Then
            Return
        End If
        Dim totalarea As Single
        Dim siki As String
        Dim polydata() As PointF
        Dim resultsiki As String = ""

        Dim zonepoly() As PointF
        Dim resultaray As New ArrayList
        Dim crosscount As Integer
        Dim crossdata() As PointF
        Dim zone As quaterzone
        Dim area As Single

        For zone = quaterzone.yleft To quaterzone.xtop
            zonepoly = m_quater(kaiindex, zone).zonepoly
            totalarea = 0
            siki = ""

            For i = 0 To ary.Count - 1
                polydata = taovalue.ArrayList2PointF(ary(i), 0)
                ' crosscount is the number of pieces written to resultaray, and every piece is
                ' added into the band total.
                crosscount = PolygonIntersect(zonepoly, polydata, resultaray)
                If crosscount > 0 Then
                    m_quater(kaiindex, zone).overarray.Add(resultaray)
                    For j As Integer = 0 To crosscount - 1
                        crossdata = taovalue.ArrayList2PointF(resultaray(j), 0)
                        area = taogrfx.PolyArea(crossdata, resultsiki)
                        If siki = "" Then
                            siki = resultsiki
                        Else
                            siki = siki & " + " & resultsiki
                        End If
                        totalarea = totalarea + area
                    Next

                End If
            Next
            If siki <> "" Then
                siki = siki & " = " & totalarea.ToString("0.000") & vbCrLf
            End If
            m_quater(kaiindex, zone).overhangarea = totalarea
            m_quater(kaiindex, zone).oversiki = siki

        Next

    End Sub
    ''' <summary>
    ''' Passes the outline of the level above (index kaino) first and this level's outline (index
    ''' kaino - 1) second, taking element 0 of each, and returns the resulting polygon list.
    ''' </summary>
    Private Function OverHangArray(ByVal kaino As Integer) As ArrayList
        Dim ary1() As PointF = taovalue.ArrayList2PointF(m_outline(kaino), 0)
        Dim ary2() As PointF = taovalue.ArrayList2PointF(m_outline(kaino - 1), 0)
        Dim retary As ArrayList = PolygonExclude_A(ary1, ary2)
        Return retary
    End Function

    ''' <summary>
    ''' Clips the collected height-member polygons against the band and scales their summed area by
    ''' the level's largest height over 2.1. For example, a clipped area of 4 with height 1.4 gives
    ''' 4 * 1.4 / 2.1 = 2.667.
    ''' </summary>
    Private Sub QuaterMonookiAreaCalc(ByVal kaino As Integer)
        '柱と壁
        Dim kaiindex As Integer = kaino - 1
        Dim zonepoly() As PointF
        Dim resultaray As ArrayList
        Dim polydata() As PointF
        Dim resultsiki As String = ""
        Dim crosspoly As New ArrayList
        Dim crosscount As Integer
        Dim crossdata() As PointF
        Dim moki As Single = m_monomaxhei(kaino - 1)
        Dim area As Single
        Dim totalarea As Single
        Dim siki As String
        Dim zone As quaterzone
        For zone = quaterzone.yleft To quaterzone.xtop
            zonepoly = m_quater(kaiindex, zone).zonepoly
            resultaray = m_quater(kaiindex, zone).monookiarray
            totalarea = 0
            siki = ""
            If resultaray.Count > 0 Then
                ' The For bound is evaluated once, so pieces appended to monookiarray inside this
                ' loop are not clipped again in this pass.
                For i = 0 To resultaray.Count - 1
                    polydata = taovalue.ArrayList2PointF(resultaray(i), 0)
                    crosscount = PolygonIntersect(zonepoly, polydata, crosspoly)
                    If crosscount > 0 Then
                        m_quater(kaiindex, zone).monookiarray.Add(crosspoly)
                        For j As Integer = 0 To crosscount - 1
                            crossdata = taovalue.ArrayList2PointF(crosspoly.Item(j), 0)
                            area = taogrfx.PolyArea(crossdata, resultsiki)
                            totalarea = totalarea + area
                            If siki = "" Then
                                siki = resultsiki
                            Else
                                siki = siki & " + " & resultsiki
                            End If
                        Next
                    End If
                Next
                ' Brackets the sum only when it has more than one term, so the multiplication in
                ' the text applies to the whole sum.
                If siki.IndexOf("+") > 0 Then
                    siki = "(" & siki & ")"
                End If
                siki = siki & " * " & moki.ToString("0.000") & " / 2.1 = "
                totalarea = totalarea * (moki / 2.1F)
                siki = siki & totalarea.ToString("0.000") & vbCrLf
            End If
            m_quater(kaiindex, zone).monooki = totalarea
            m_quater(kaiindex, zone).monookisiki = siki
        Next

    End Sub

    ''' <summary>
    ''' Clips this level's counted members (B = 0, passing DamyData) into areaarray, reading
    ''' rectangles from RectMemberData and polygons from PolyMemberData. The upper argument
    ''' suppresses only the rectangle additions.
    ''' </summary>
    Private Sub QuaterZoneYuka(ByVal kaino As Integer, ByVal zone As quaterzone, Optional ByVal upper As Integer = 0)
        Dim zonepoly() As PointF
        zonepoly = m_quater(kaino - 1, zone).zonepoly
        Dim resultaray As New ArrayList
        Dim rectmember(,) As TaoRectMember = RectMemberData(TaoMember.EYUKA)
        Dim eyukapoly() As PointF
        Dim crosscount As Integer
        Dim kai As Integer
        Dim i As Integer
        kai = kaino - 1
        For i = 0 To rectmember.GetLength(1) - 1
            If rectmember(kai, i).Pos1.X = 0 Then Exit For
            If rectmember(kai, i).B = 0 AndAlso
               DamyData(TaoMember.EYUKA, rectmember(kai, i).A) > 0 Then
                eyukapoly = taogrfx.Point2Poly(rectmember(kai, i).Pos1, rectmember(kai, i).Pos2)
                crosscount = PolygonIntersect(zonepoly, eyukapoly, resultaray)
                If crosscount > 0 Then
                    If upper = 0 Then
                        m_quater(kai, zone).areaarray.Add(resultaray)
                    End If

                End If
            End If

        Next
        Dim polymember(,) As TaoPolyLoad = PolyMemberData(TaoMember.EYUKA3)

        Dim polypoly() As PointF
        For i = 0 To polymember.GetLength(1) - 1
            If polymember(kai, i).Area = 0 Then Exit For
            If polymember(kai, i).B = 0 AndAlso
                   DamyData(TaoMember.EYUKA3, polymember(kai, i).A) > 0 Then
                polypoly = polymember(kai, i).pos
                crosscount = PolygonIntersect(zonepoly, polypoly, resultaray)
                If crosscount > 0 Then
                    m_quater(kai, zone).areaarray.Add(resultaray)
                End If
            End If
        Next

        '物置を計算
        kai = kaino
        ' Uses the data row at index kaino, one above this level's row, and files members with B >
        ' 0 under this level's monookiarray, matching the pairing used for m_monooki.
        For i = 0 To rectmember.GetLength(1) - 1
            If rectmember(kai, i).Pos1.X = 0 Then Exit For
            If rectmember(kai, i).B > 0 AndAlso
               DamyData(TaoMember.EYUKA, rectmember(kai, i).A) > 0 Then
                eyukapoly = taogrfx.Point2Poly(rectmember(kai, i).Pos1, rectmember(kai, i).Pos2)
                crosscount = PolygonIntersect(zonepoly, eyukapoly, resultaray)
                If crosscount > 0 Then
                    If upper = 0 Then
                        m_quater(kai - 1, zone).monookiarray.Add(resultaray)
                    End If
                End If
            End If

        Next

        For i = 0 To polymember.GetLength(1) - 1
            ' Exit Sub ends the whole method at the first empty polygon entry, which is harmless
            ' only because this is the last loop.
            If polymember(kai, i).Area = 0 Then Exit Sub
            If polymember(kai, i).B > 0 AndAlso
                   DamyData(TaoMember.EYUKA3, polymember(kai, i).A) > 0 Then
                polypoly = polymember(kai, i).pos
                crosscount = PolygonIntersect(zonepoly, polypoly, resultaray)
                If crosscount > 0 Then
                    m_quater(kai - 1, zone).monookiarray.Add(resultaray)
                End If
            End If
        Next

    End Sub
    ''' <summary>
    ''' Clips every balcony rectangle and polygon into the band without a DamyData or B test. The
    ''' data row is kaino + 1 minus the FirstKai of EBALC.
    ''' </summary>
    Private Sub QuaterZoneBalc(ByVal kaino As Integer, ByVal zone As quaterzone)
        Dim kaiindex As Integer = kaino - 1
        Dim zonepoly() As PointF
        zonepoly = m_quater(kaino - 1, zone).zonepoly
        Dim retaray As New ArrayList

        Dim balcmember(,) As TaoRectMember = RectMemberData(TaoMember.EBALC)
        Dim balcpoly() As PointF
        Dim crosscount As Integer
        Dim kai As Integer = kaino + 1 - g_MemberProp(TaoMember.EBALC).FirstKai
        Dim i As Integer
        For i = 0 To balcmember.GetLength(1) - 1
            If balcmember(kai, i).Pos1.X = 0 Then Exit For
            balcpoly = taogrfx.Point2Poly(balcmember(kai, i).Pos1, balcmember(kai, i).Pos2)
            crosscount = PolygonIntersect(zonepoly, balcpoly, retaray)
            If crosscount > 0 Then
                m_quater(kaiindex, zone).balcarray.Add(retaray)
            End If
        Next

        Dim polymember(,) As TaoPolyLoad = PolyMemberData(TaoMember.EBALC3)
        Dim balc3poly() As PointF
        For i = 0 To polymember.GetLength(1) - 1
            If polymember(kai, i).Area = 0 Then Exit Sub
            balc3poly = polymember(kaiindex, i).pos
            crosscount = PolygonIntersect(zonepoly, balc3poly, retaray)
            If crosscount > 0 Then
                m_quater(kaiindex, zone).balcarray.Add(retaray)
            End If
        Next
    End Sub

    ''' <summary>
    ''' Works from the top level down and widens each lower level's box to cover the box of the
    ''' level directly above, setting m_overhang when any side moves. It then builds four band
    ''' rectangles on the widened box.
    ''' </summary>
    Private Sub KaiQuaterCutArea()
        Dim xmin, ymin As Single
        Dim xmax, ymax As Single
        Dim kaikensaku As Boolean
        Dim kai As Integer
        For kai = m_kaisuu - 1 To 0 Step -1
            xmin = m_kaiminpos(kai).X
            ymin = m_kaiminpos(kai).Y
            xmax = m_kaimaxpos(kai).X
            ymax = m_kaimaxpos(kai).Y
            kaikensaku = False
            ' Compares with the unwidened box of the level above, so a level two storeys up does
            ' not widen this one unless it also widens the level in between.
            If kai < m_kaisuu - 1 Then
                Dim hikaku As Integer
                hikaku = taovalue.SingleCompare(xmin, m_kaiminpos(kai + 1).X)
                If hikaku = 1 Then
                    xmin = m_kaiminpos(kai + 1).X
                    kaikensaku = True
                End If

                hikaku = taovalue.SingleCompare(xmax, m_kaimaxpos(kai + 1).X)
                If hikaku = -1 Then
                    xmax = m_kaimaxpos(kai + 1).X
                    kaikensaku = True
                End If

                hikaku = taovalue.SingleCompare(ymin, m_kaiminpos(kai + 1).Y)
                If hikaku = 1 Then
                    ymin = m_kaiminpos(kai + 1).Y
                    kaikensaku = True
                End If

                hikaku = taovalue.SingleCompare(ymax, m_kaimaxpos(kai + 1).Y)
                If hikaku = -1 Then
                    ymax = m_kaimaxpos(kai + 1).Y
                    kaikensaku = True
                End If
            End If
            Dim geo As PointF
            Dim geo2 As PointF
            Dim width, height As Single
            width = xmax - xmin
            height = ymax - ymin
            Dim poly() As PointF
            m_overhang(kai) = kaikensaku
            For zone As quaterzone = quaterzone.yleft To quaterzone.xtop
                Select Case zone
                    Case quaterzone.yleft
                        ' Each band spans a quarter of the box and extends 3 beyond the outer
                        ' sides, except the left edge of yleft, which extends 1. Example: with
                        ' xmin 0 and xmax 8, yleft covers x -1 to 2 and yright covers x 6 to 11.
                        geo.X = xmin
                        geo.Y = ymin - 3
                        geo2.X = geo.X + width / 4
                        geo.X = geo.X - 1
                        geo2.Y = ymax + 3
                        poly = taogrfx.Point2Poly(geo, geo2)
                        m_quater(kai, zone).zonepoly = poly
                    Case quaterzone.yright
                        geo.X = xmin + width * 0.75F
                        geo.Y = ymin - 3
                        geo2.X = xmax + 3
                        geo2.Y = ymax + 3
                        poly = taogrfx.Point2Poly(geo, geo2)
                        m_quater(kai, zone).zonepoly = poly
                    Case quaterzone.xbottom
                        geo.X = xmin - 3
                        geo.Y = ymin - 3

                        geo2.X = xmax + 3
                        geo2.Y = ymin + height * 0.25F

                        poly = taogrfx.Point2Poly(geo, geo2)
                        m_quater(kai, zone).zonepoly = poly
                    Case quaterzone.xtop
                        geo.X = xmin - 3
                        geo.Y = ymin + height * 0.75F
                        geo2.X = xmax + 3
                        geo2.Y = ymax + 3
                        poly = taogrfx.Point2Poly(geo, geo2)
                        m_quater(kai, zone).zonepoly = poly
                End Select
            Next

        Next
    End Sub

    ''' <summary>
    ''' Stores the stacked-level count for each band of each level; KaiQuaterNeccLenCalc and the
    ''' report headers read it.
    ''' </summary>
    Private Sub ZoneKaisuu()
        Dim kaisuu As Integer
        For zone As quaterzone = quaterzone.yleft To quaterzone.xtop
            For kaiindex = 0 To m_kaisuu - 1
                kaisuu = ZoneKaisuu(kaiindex, zone)
                m_quater(kaiindex, zone).kaisuu = kaisuu
            Next
        Next
    End Sub
    ''' <summary>
    ''' Starts at 1 and takes this band's polygons in turn. For each higher level it adds 1 when
    ''' that level has any polygon overlapping the current one, then stops after the first polygon
    ''' that found an overlap. Example: with three levels, a level 1 polygon overlapping polygons on
    ''' levels 2 and 3 gives 3.
    ''' </summary>
    Private Function ZoneKaisuu(ByVal kaiindex As Integer, ByVal zone As quaterzone) As Integer
        Dim polydata() As PointF
        Dim overlap As Integer
        Dim kaisuu As Integer = 1
        Dim areaarray As ArrayList = m_quater(kaiindex, zone).areaarray
        Dim uparray As ArrayList
        Dim poly As ArrayList
        Dim uppoly As ArrayList
        Dim found As Integer
        For i = 0 To areaarray.Count - 1
            poly = areaarray(i)
            polydata = taovalue.ArrayList2PointF(areaarray(i), 0)
            found = 0
            For kai = kaiindex + 1 To m_kaisuu - 1
                uparray = m_quater(kai, zone).areaarray
                For j = 0 To uparray.Count - 1
                    uppoly = uparray(j)
                    overlap = taogrfx.PolyOverlap(poly, uppoly)
                    ' Exit For leaves only the loop over the higher level's polygons, so the outer
                    ' loop moves on and can count the next level too.
                    If overlap <> 0 Then
                        kaisuu += 1
                        found = 1
                        Exit For
                    End If
                Next
            Next
            If found = 1 Then Exit For
        Next
        Return kaisuu
    End Function
    ''' <summary>
    ''' Returns the live list from m_quater, so changes by the caller reach the stored band data.
    ''' </summary>
    Friend ReadOnly Property QuaterXYZonePoly(ByVal kaino As Integer, ByVal zone As quaterzone) As ArrayList
        Get
            Return m_quater(kaino - 1, zone).areaarray
        End Get
    End Property
    Friend ReadOnly Property QuaterXYZoneBalcPoly(ByVal kaino As Integer, ByVal zone As quaterzone) As ArrayList
        Get
            Return m_quater(kaino - 1, zone).balcarray
        End Get
    End Property
    Friend ReadOnly Property KaiOverHangTrue(ByVal kaino As Integer) As Boolean
        Get
            Return m_overhang(kaino - 1)
        End Get
    End Property
    Friend ReadOnly Property QuaterXYZoneOverHangPoly(ByVal kaino As Integer, ByVal zone As quaterzone) As ArrayList
        Get
            Return m_quater(kaino - 1, zone).overarray
        End Get
    End Property
    ''' <summary>
    ''' Returns a new empty list when the level has no overhang, and the stored list otherwise.
    ''' </summary>
    Friend ReadOnly Property KaiOverHangArr(ByVal kaino As Integer) As ArrayList
        Get
            Dim ary As New ArrayList
            If m_overhang(kaino - 1) Then
                ary = m_overhangarr(kaino - 1)
            End If
            Return ary
        End Get
    End Property
    ''' <summary>
    ''' Returns this level's box widened to the box of the level above, by the same rule
    ''' KaiQuaterCutArea uses; the top level returns its own box.
    ''' </summary>
    Friend ReadOnly Property QuaterZoneKaiMaxSize(ByVal kaino As Integer) As taogrfx.TaoLine
        Get
            Dim line As taogrfx.TaoLine
            line.pos1 = m_kaiminpos(kaino - 1)
            line.pos2 = m_kaimaxpos(kaino - 1)
            If kaino < m_kaisuu Then
                Dim upminpos As PointF = m_kaiminpos(kaino)
                Dim upmaxpos As PointF = m_kaimaxpos(kaino)
                Dim hikaku As Integer = taovalue.SingleCompare(line.pos1.X, upminpos.X)
                If hikaku = 1 Then line.pos1.X = upminpos.X
                hikaku = taovalue.SingleCompare(line.pos1.Y, upminpos.Y)
                If hikaku = 1 Then line.pos1.Y = upminpos.Y
                hikaku = taovalue.SingleCompare(line.pos2.X, upmaxpos.X)
                If hikaku = -1 Then line.pos2.X = upmaxpos.X
                hikaku = taovalue.SingleCompare(line.pos2.Y, upmaxpos.Y)
                If hikaku = -1 Then line.pos2.Y = upmaxpos.Y
            End If
            Return line
        End Get
    End Property
    ''' <summary>
    ''' Fills the bounding box of each level from the first polygon of its outline; PolyMinMax
    ''' writes straight into the array elements' X and Y fields.
    ''' </summary>
    Private Sub KaiMinMaxPos()
        Dim outline As ArrayList
        Dim poly() As PointF
        For kai = m_kaisuu - 1 To 0 Step -1
            outline = m_outline(kai)
            poly = taovalue.ArrayList2PointF(outline(0), 0)
            taogrfx.PolyMinMax(poly, m_kaiminpos(kai).X, m_kaiminpos(kai).Y, m_kaimaxpos(kai).X, m_kaimaxpos(kai).Y)
        Next
    End Sub
    Friend ReadOnly Property KaiArea(ByVal kaino As Integer) As Single
        Get
            Return m_area(kaino - 1)
        End Get
    End Property
    ''' <summary>
    ''' Returns m_validarea, which includes any height areas that MookiAddYukaArea added, not the
    ''' plain m_area.
    ''' </summary>
    Friend ReadOnly Property KaiJisinArea(ByVal kaino As Integer) As Single
        Get
            Return m_validarea(kaino - 1)
        End Get

    End Property
    ''' <summary>
    ''' Joins the area listing, the height-member listing and the text from MookiAddYukaArea with
    ''' blank lines between them.
    ''' </summary>
    Friend Function KaiAreaSiki(ByVal kaino As Integer) As String
        Dim siki As String
        siki = m_areasiki(kaino - 1)
        Dim monooki As Single = m_monooki(kaino - 1)
        If m_monookisiki(kaino - 1) <> "" Then
            siki = siki & vbCrLf & vbCrLf & m_monookisiki(kaino - 1)
        End If
        ' Calling this recomputes m_validarea for the level, so a text request also refreshes that
        ' value.
        Dim kaisiki As String = MookiAddYukaArea(kaino)
        If kaisiki <> "" Then
            siki = siki & vbCrLf & vbCrLf & kaisiki
        End If
        Return siki
    End Function
    Private Sub MookiAddYukaArea()
        For kai = 1 To m_kaisuu
            MookiAddYukaArea(kai)
        Next
    End Sub
    ''' <summary>
    ''' Resets the level's valid area to the plain area, then adds weighted height areas and returns
    ''' the text that explains the result. Upper-level weighted amounts are added for levels 1 and 2
    ''' when there are more than two levels.
    ''' </summary>
    Private Function MookiAddYukaArea(ByVal kaino As Integer) As String

        Dim area As Single = m_area(kaino - 1)
        m_validarea(kaino - 1) = area
        Dim monooki As Single = m_monooki(kaino - 1)
        Dim monomaxhei As Single = m_monomaxhei(kaino - 1)
        ' The one-eighth and one-half limits set the rule. Example: for area 80 the limits are 10
        ' and 40, and height area 12 at height 1.4 adds 12 * 1.4 / 2.1 = 8, giving 88. Height area
        ' of 40 or more is reported, and 10 or less is left out.
        Dim maxarea As Single = area / 8
        Dim maxarea2 As Single = area / 2
        Dim strformat As String = "{0} / 8 = {1} {2} {3}"
        Dim str As String = ""
        If monooki > 0 Then
            str = "物置を考慮した {0}階の床面積"
            str = String.Format(str, kaino) & vbCrLf
        End If
        Dim validtotal As Single
        If taovalue.SingleCompare(monooki, maxarea) = 1 Then
            If taovalue.SingleCompare(monooki, maxarea2) = -1 Then
                validtotal = area + monooki * monomaxhei / 2.1F
                m_validmonooki(kaino - 1) = monooki * monomaxhei / 2.1F
                str = str & String.Format(strformat, area.ToString("0.000"), maxarea.ToString("0.000"), "<", monooki.ToString("0.000"))
                str = str & vbCrLf
                strformat = "{0} + {1} * {2} / 2.1 = {3} "

                str = str & String.Format(strformat, area.ToString("0.000"), monooki.ToString("0.000"), monomaxhei.ToString("0.000"), validtotal.ToString("0.000"))
                str = str & vbCrLf
                m_validarea(kaino - 1) = validtotal
            Else
                Dim msg As String
                msg = kaino.ToString & "F 床面積の1/2以上の物置は、認められません"
                g_clserr.FatalErrorSet(msg)
            End If
        Else
            If monooki > 0 Then
                str = str & String.Format(strformat, area.ToString("0.000"), maxarea.ToString("0.000"), ">", monooki.ToString("0.000"))
                str = str & vbCrLf
                str = str & "物置を算入しない" & vbCrLf
            End If
        End If

        ' The top level has no level above, so its text ends here.
        If kaino = m_kaisuu Then Return str
        ' With more than two levels, level 2 adds the weighted height area stored for level 3,
        ' which is m_validmonooki(kaino).
        If kaino = 2 AndAlso m_kaisuu > 2 Then
            If m_monooki(kaino) > 0 Then
                str = str & vbCrLf
                str = str & "上階物置を考慮した " & kaino.ToString & "階の床面積"
                str = str & vbCrLf
                validtotal = m_validmonooki(kaino) + area
                str = str & m_validmonooki(kaino).ToString("0.000") & " + " & area.ToString("0.000") & " = " & validtotal.ToString("0.000")
                str = str & vbCrLf
                m_validarea(kaino - 1) = validtotal
            End If
        End If
        ' Level 1 adds the weighted amounts of levels 2 and 3 and prints only the nonzero terms;
        ' for example 8 and 0 with area 80 print "8.000 + 80.000 = 88.000".
        If kaino = 1 Then
            If m_kaisuu > 2 AndAlso (m_monooki(kaino) > 0 OrElse m_monooki(kaino + 1) > 0) Then
                str = str & vbCrLf
                str = str & "上階物置を考慮した " & kaino.ToString & "階の床面積"
                str = str & vbCrLf
                validtotal = m_validmonooki(kaino) + m_validmonooki(kaino + 1) + area
                If m_validmonooki(kaino + 1) > 0 Then
                    str = str & m_validmonooki(kaino + 1).ToString("0.000")
                    If m_validmonooki(kaino) > 0 Then
                        str = str & " + " & m_validmonooki(kaino).ToString("0.000")
                    End If
                Else
                    If m_validmonooki(kaino) > 0 Then
                        str = str & m_validmonooki(kaino).ToString("0.000")
                    End If

                End If
                str = str & " + " & area.ToString("0.000") & " = " & validtotal.ToString("0.000")
                str = str & vbCrLf
                m_validarea(kaino - 1) = validtotal
            End If
        End If
        Return str
    End Function
    ''' <summary>
    ''' Returns 0 for a zone outside 0 to 3 or a level outside 1 to m_kaisuu, instead of raising an
    ''' index error.
    ''' </summary>
    Friend ReadOnly Property KaiQuaterArea(ByVal kaino As Integer, zone As quaterzone) As Single
        Get
            Select Case zone
                Case 0 To 3
                Case Else
                    Return 0
            End Select
            If kaino < 1 OrElse kaino > m_kaisuu Then Return 0
            Return m_quater(kaino - 1, zone).area
        End Get
    End Property
    ''' <summary>
    ''' Builds the report for one direction: for each of the two bands, the header, area, existing
    ''' length, required length and ratio texts, then the comparison text from
    ''' KaiQuaterJyuusokuRitu.
    ''' </summary>
    Friend Function KaiQuaterCalcAns(ByVal kaino As Integer, xy As XYHoukou) As String
        Dim strret As String = ""
        Select Case xy
            Case XYHoukou.YHoukou
                strret = "左ゾーン  階数：" & m_quater(kaino - 1, quaterzone.yleft).kaisuu & vbCrLf
                strret = strret & KaiQuaterAreaSiki(kaino, quaterzone.yleft)
                strret = strret & KaiQuaterElenSiki(kaino, quaterzone.yleft) & vbCrLf
                strret = strret & KaiQuaterNecessaryLenSiki(kaino, quaterzone.yleft) & vbCrLf
                strret = strret & KaiQuaterRatioSiki(kaino, quaterzone.yleft) & vbCrLf & vbCrLf
                strret = strret & "右ゾーン  階数：" & m_quater(kaino - 1, quaterzone.yright).kaisuu & vbCrLf
                strret = strret & KaiQuaterAreaSiki(kaino, quaterzone.yright)
                strret = strret & KaiQuaterElenSiki(kaino, quaterzone.yright) & vbCrLf
                strret = strret & KaiQuaterNecessaryLenSiki(kaino, quaterzone.yright) & vbCrLf
                strret = strret & KaiQuaterRatioSiki(kaino, quaterzone.yright) & vbCrLf & vbCrLf
                strret = strret & KaiQuaterJyuusokuRitu(kaino, xy)
                strret = strret & vbCrLf
                strret = strret & vbCrLf
            Case XYHoukou.XHoukou
                strret = "上ゾーン  階数：" & m_quater(kaino - 1, quaterzone.xtop).kaisuu & vbCrLf
                strret = strret & KaiQuaterAreaSiki(kaino, quaterzone.xtop)
                strret = strret & KaiQuaterElenSiki(kaino, quaterzone.xtop) & vbCrLf
                strret = strret & KaiQuaterNecessaryLenSiki(kaino, quaterzone.xtop) & vbCrLf
                strret = strret & KaiQuaterRatioSiki(kaino, quaterzone.xtop) & vbCrLf & vbCrLf
                strret = strret & "下ゾーン  階数：" & m_quater(kaino - 1, quaterzone.xbottom).kaisuu & vbCrLf
                strret = strret & KaiQuaterAreaSiki(kaino, quaterzone.xbottom)
                strret = strret & KaiQuaterElenSiki(kaino, quaterzone.xbottom) & vbCrLf
                strret = strret & KaiQuaterNecessaryLenSiki(kaino, quaterzone.xbottom) & vbCrLf
                strret = strret & KaiQuaterRatioSiki(kaino, quaterzone.xbottom) & vbCrLf & vbCrLf
                strret = strret & KaiQuaterJyuusokuRitu(kaino, xy)
        End Select

        Return strret
    End Function
    ''' <summary>
    ''' Builds the text comparing two opposite bands' ratios and raises an error for a failing pair,
    ''' so building the report can itself add errors.
    ''' </summary>
    Private Function KaiQuaterJyuusokuRitu(ByVal kaino As Integer, xy As XYHoukou) As String
        Dim kaberitu As Single
        Dim ritu1 As Single
        Dim ritu2 As Single

        Dim str1 As String = ""
        Dim str2 As String = ""
        Dim str3 As String = ""
        Select Case xy
            Case XYHoukou.YHoukou
                ritu1 = m_quater(kaino - 1, quaterzone.yleft).ratio
                If ritu1 <= 1 Then
                    str1 = "左ゾーン壁量充足率 = " & ritu1.ToString("0.00")
                End If

                ritu2 = m_quater(kaino - 1, quaterzone.yright).ratio
                If ritu2 <= 1 Then
                    str2 = "右ゾーン壁量充足率 = " & ritu2.ToString("0.00")
                End If
                ' When both bands are 1 or below, the second message replaces the first, so str3
                ' names one band.
                If str1 <> "" Then
                    str3 = "Y方向　" & str1 & vbCrLf
                End If
                If str2 <> "" Then
                    str3 = "Y方向　" & str2 & vbCrLf
                End If
            Case XYHoukou.XHoukou
                ritu1 = m_quater(kaino - 1, quaterzone.xtop).ratio
                If ritu1 <= 1 Then
                    str1 = "上ゾーン壁量充足率 = " & ritu1.ToString("0.00")
                End If
                ritu2 = m_quater(kaino - 1, quaterzone.xbottom).ratio
                If ritu2 <= 1 Then
                    str2 = "下ゾーン壁量充足率 = " & ritu2.ToString("0.00")
                End If
                If str1 <> "" Then
                    str3 = "X方向　" & str1 & vbCrLf
                End If
                If str2 <> "" Then
                    str3 = "X方向　" & str2 & vbCrLf
                End If
        End Select

        Dim format1 As String = "壁率比　　：{0} / {1} = {2}"
        Dim str As String
        ' The smaller ratio is divided by the larger and rounded to three places by To45Adust.
        ' Example: 0.8 and 2.0 give 0.400, which is below 0.5, and since 0.8 is 1 or below the
        ' pair is reported.
        If ritu1 < ritu2 Then
            kaberitu = taovalue.To45Adust(ritu1 / ritu2, 3)
            str = String.Format(format1, ritu1.ToString("0.000"), ritu2.ToString("0.000"), kaberitu.ToString("0.000"))
        Else
            kaberitu = taovalue.To45Adust(ritu2 / ritu1, 3)
            str = String.Format(format1, ritu2.ToString("0.000"), ritu1.ToString("0.000"), kaberitu.ToString("0.000"))
        End If
        If kaberitu < 0.5 Then
            str = str & " < 0.5"
            If ritu1 > 1 AndAlso ritu2 > 1 Then
                str = str & "　　両側端部とも壁量充足率 > 1.0　OK"
            ElseIf ritu1 <= 1 AndAlso ritu2 <= 1 Then
                str3 = str3 & "両側端部とも壁量充足率 <= 1.0　NG"
                str = str & "　　" & str3
            ElseIf ritu1 <= 1 Then
                str3 = str3 & str1 & "部の壁量充足率 <= 1.0　NG"
                str = str & "　　" & str3
            ElseIf ritu2 <= 1 Then
                str3 = str3 & str2 & "部の壁量充足率 <= 1.0　NG"
                str = str & "　　" & str3
            End If
        Else
            str = str & " >= 0.5　OK"
            str3 = ""
        End If
        ' Only failing cases leave str3 non-empty, because the OK branches either clear it or
        ' never fill it.
        If str3 <> "" Then
            str3 = kaino.ToString & " F：" & str3
            g_clserr.FatalErrorSet(str3)

        End If
        Return str
    End Function
    ''' <summary>
    ''' Smaller of the two ratios divided by the larger, by zero-based level index; no rounding is
    ''' applied here.
    ''' </summary>
    Friend Function KaberituHi(ByVal kaiindex As Integer, xy As XYHoukou) As Single
        Dim ritu1 As Single
        Dim ritu2 As Single
        Select Case xy
            Case XYHoukou.XHoukou
                ritu1 = m_quater(kaiindex, quaterzone.xtop).ratio
                ritu2 = m_quater(kaiindex, quaterzone.xbottom).ratio
            Case XYHoukou.YHoukou
                ritu1 = m_quater(kaiindex, quaterzone.yleft).ratio
                ritu2 = m_quater(kaiindex, quaterzone.yright).ratio
        End Select
        If taovalue.SingleCompare(ritu1, ritu2) > 0 Then
            Return ritu2 / ritu1
        Else
            Return ritu1 / ritu2
        End If
    End Function
    Private ReadOnly Property KaiQuaterAreaSiki(ByVal kaino As Integer, ByVal zone As quaterzone) As String
        Get
            Dim resultstr As String = ""
            ' Fixed at 2, so the balcony text is appended whenever a balcony listing exists.
            Dim kaisentakuhouhou As Integer = 2
            Select Case zone
                Case 0 To 3
                Case Else
                    Return ""
            End Select
            If kaino < 1 OrElse kaino > m_kaisuu Then Return ""
            resultstr = "ゾーン面積：" & m_quater(kaino - 1, zone).areasiki
            Dim str1 As String
            str1 = m_quater(kaino - 1, zone).monookisiki
            If str1 <> "" Then
                resultstr = resultstr & "　　　　　　物置 " & str1
            End If
            str1 = m_quater(kaino - 1, zone).oversiki
            If str1 <> "" Then
                resultstr = resultstr & "　　　　　　オーバーハング " & str1
            End If
            str1 = m_quater(kaino - 1, zone).balcsiki
            If str1 <> "" Then
                If kaisentakuhouhou = 2 Then
                    resultstr = resultstr & "　　　　　　バルコニー " & str1
                End If
            End If
            Return resultstr
        End Get
    End Property
    Private ReadOnly Property KaiQuaterElenSiki(ByVal kaino As Integer, ByVal zone As quaterzone) As String
        Get

            Dim str As String = ""
            Select Case zone
                Case 0 To 3
                Case Else
                    Return ""
            End Select
            If kaino < 1 OrElse kaino > m_kaisuu Then Return ""
            str = "存在壁量　：" & m_quater(kaino - 1, zone).lenstr
            Return str
        End Get
    End Property
    Private ReadOnly Property KaiQuaterNecessaryLenSiki(ByVal kaino As Integer, ByVal zone As quaterzone) As String
        Get
            Dim str As String
            Select Case zone
                Case 0 To 3
                Case Else
                    Return ""
            End Select
            If kaino < 1 OrElse kaino > m_kaisuu Then Return ""
            str = "必要壁量　：" & m_quater(kaino - 1, zone).necelenstr
            Return str
        End Get
    End Property

    ''' <summary>
    ''' For each band, ratio = round(existing / required, 3) when both are nonzero. Example: 7.28 /
    ''' 6.6 gives 1.103. A zero on either side is reported instead, and ratio and ratiostr keep
    ''' their previous values.
    ''' </summary>
    Private Sub KaiQuaterRatioCalc(ByVal kaino As Integer)
        Dim kaiindex As Integer = kaino - 1
        Dim len, ele, ratio As Single
        Dim format As String = "{0} / {1} = {2}"
        Dim str As String
        Dim strben1 As String = "{0}F {1}"
        Dim bstr As String = ""
        len = m_quater(kaiindex, quaterzone.yleft).len
        ele = m_quater(kaiindex, quaterzone.yleft).necelen
        ' Both zero conditions are gathered into one message per band, separated by a line break.
        If len = 0 Then bstr = String.Format(strben1, kaino.ToString, "Y方向左ゾーン存在壁量が０です")
        If ele = 0 Then
            If bstr <> "" Then
                bstr = bstr & vbCrLf
            End If
            bstr = bstr & String.Format(strben1, kaino.ToString, "Y方向左ゾーン必要壁量が０です")
        End If
        If bstr = "" Then
            ratio = taovalue.To45Adust(len / ele, 3)
            str = String.Format(format, len.ToString("0.000"), ele.ToString("0.000"), ratio.ToString("0.000"))
            m_quater(kaiindex, quaterzone.yleft).ratio = ratio
            m_quater(kaiindex, quaterzone.yleft).ratiostr = str
        Else
            g_clserr.FatalErrorSet(bstr)
            ' Cleared so the next band starts with no message.
            bstr = ""
        End If

        len = m_quater(kaiindex, quaterzone.yright).len
        ele = m_quater(kaiindex, quaterzone.yright).necelen
        If len = 0 Then bstr = String.Format(strben1, kaino.ToString, "Y方向右ゾーン存在壁量が０です")
        If ele = 0 Then
            If bstr <> "" Then
                bstr = bstr & vbCrLf
            End If
            bstr = bstr & String.Format(strben1, kaino.ToString, "Y方向右ゾーン必要壁量が０です")
        End If
        If bstr = "" Then
            ratio = taovalue.To45Adust(len / ele, 3)
            str = String.Format(format, len.ToString("0.000"), ele.ToString("0.000"), ratio.ToString("0.000"))
            m_quater(kaiindex, quaterzone.yright).ratio = ratio
            m_quater(kaiindex, quaterzone.yright).ratiostr = str
        Else
            g_clserr.FatalErrorSet(bstr)
            bstr = ""
        End If

        len = m_quater(kaiindex, quaterzone.xtop).len
        ele = m_quater(kaiindex, quaterzone.xtop).necelen
        If len = 0 Then bstr = String.Format(strben1, kaino.ToString, "X方向上ゾーン存在壁量が０です")
        If ele = 0 Then
            If bstr <> "" Then
                bstr = bstr & vbCrLf
            End If
            bstr = bstr & String.Format(strben1, kaino.ToString, "X方向上ゾーン必要壁量が０です")
        End If
        If bstr = "" Then
            ratio = taovalue.To45Adust(len / ele, 3)
            str = String.Format(format, len.ToString("0.000"), ele.ToString("0.000"), ratio.ToString("0.000"))
            m_quater(kaiindex, quaterzone.xtop).ratio = ratio
            m_quater(kaiindex, quaterzone.xtop).ratiostr = str
        Else
            g_clserr.FatalErrorSet(bstr)
            bstr = ""
        End If


        len = m_quater(kaiindex, quaterzone.xbottom).len
        ele = m_quater(kaiindex, quaterzone.xbottom).necelen
        If len = 0 Then bstr = String.Format(strben1, kaino.ToString, "X方向下ゾーン存在壁量が０です")
        If ele = 0 Then
            If bstr <> "" Then
                bstr = bstr & vbCrLf
            End If
            bstr = bstr & String.Format(strben1, kaino.ToString, "X方向下ゾーン必要壁量が０です")
        End If
        If bstr = "" Then
            ratio = taovalue.To45Adust(len / ele, 3)
            str = String.Format(format, len.ToString("0.000"), ele.ToString("0.000"), ratio.ToString("0.000"))
            m_quater(kaiindex, quaterzone.xbottom).ratio = ratio
            m_quater(kaiindex, quaterzone.xbottom).ratiostr = str
        Else
            g_clserr.FatalErrorSet(bstr)
        End If

    End Sub
    ''' <summary>
    ''' Returns the smaller of the two opposite bands' ratios by zero-based level index.
    ''' </summary>
    Friend ReadOnly Property JyuusokuRatio(ByVal kaiindex As Integer, ByVal xy As XYHoukou) As Single
        Get
            Dim ratiox As Single
            Dim ratioy As Single
            Select Case xy
                Case XYHoukou.XHoukou
                    ratiox = m_quater(kaiindex, quaterzone.xtop).ratio
                    ratioy = m_quater(kaiindex, quaterzone.xbottom).ratio
                Case XYHoukou.YHoukou
                    ratiox = m_quater(kaiindex, quaterzone.yleft).ratio
                    ratioy = m_quater(kaiindex, quaterzone.yright).ratio
            End Select
            If taovalue.SingleCompare(ratiox, ratioy) > 0 Then
                Return ratioy
            Else
                Return ratiox
            End If
        End Get
    End Property
    Private ReadOnly Property KaiQuaterRatioSiki(ByVal kaino As Integer, ByVal zone As quaterzone) As String
        Get
            Dim str As String = ""
            Select Case zone
                Case 0 To 3
                Case Else
                    Return ""
            End Select
            If kaino < 1 OrElse kaino > m_kaisuu Then Return ""
            str = "壁量充足率：" & m_quater(kaino - 1, zone).ratiostr
            Return str
        End Get
    End Property


    ''' <summary>
    ''' Sizes the per-level arrays from g_kaisuu. It builds the shared outlines once when none exist
    ''' and copies each level's outline list.
    ''' </summary>
    Friend Sub Init()
        m_kaisuu = g_kaisuu
        ' When g_phkaisuu is nonzero the area arrays get one extra slot beyond m_kaisuu; the
        ' outline and box arrays keep m_kaisuu slots.
        If g_phkaisuu = 0 Then
            ReDim m_area(m_kaisuu - 1)
            ReDim m_validarea(m_kaisuu - 1)
            ReDim m_areasiki(m_kaisuu - 1)
            ReDim m_monooki(m_kaisuu - 1)
            ReDim m_validmonooki(m_kaisuu - 1)
            ReDim m_monookisiki(m_kaisuu - 1)
            ReDim m_monomaxhei(m_kaisuu - 1)
        Else
            ReDim m_area(m_kaisuu)
            ReDim m_validarea(m_kaisuu)
            ReDim m_areasiki(m_kaisuu)
            ReDim m_monooki(m_kaisuu)
            ReDim m_validmonooki(m_kaisuu)
            ReDim m_monookisiki(m_kaisuu)
            ReDim m_monomaxhei(m_kaisuu)

        End If
        ReDim m_outline(m_kaisuu - 1)
        ReDim m_kaiminpos(m_kaisuu - 1)
        ReDim m_kaimaxpos(m_kaisuu - 1)
        ReDim m_overhang(m_kaisuu - 1)
        ReDim m_overhangarr(m_kaisuu - 1)
        If YukaOutlineCount = 0 Then
            MakeYukaOutLine()
        End If
        For i = 0 To m_kaisuu - 1
            m_outline(i) = KaiYukaOutline(i + 1)
        Next
    End Sub

    ''' <summary>
    ''' Init runs at construction, so the level count and member data it reads must exist before the
    ''' object is created.
    ''' </summary>
    Public Sub New()
        Init()
    End Sub


#Region " IDisposable Support "
    Private disposedValue As Boolean ' 重複する呼び出しを検出するには

    ' IDisposable
    Protected Overridable Sub Dispose(ByVal disposing As Boolean)
        ' No resources are released in either branch; the flag only records that Dispose has run.
        If Not Me.disposedValue Then
            If disposing Then
            End If
        End If
        Me.disposedValue = True
    End Sub

#End Region

    Public Sub Dispose() Implements IDisposable.Dispose
        ' このコードを変更しないでください。クリーンアップ コードを上の Dispose(disposing As Boolean) に記述します。
        Dispose(True)
    End Sub

End Class
