' Builds one Taojiku record for every distinct grid coordinate found in the g_ewall and g_pewall
' tables, and draws an elevation of any one of them onto a clsdraw canvas. The constructor runs
' the search. JikuToori collects sorted X and Y coordinates, taoJikuSearch makes one record per
' coordinate with X lines first, and JikuArea fills each record, for every kai index, with index
' lists from g_gerd, SearchEwalls, SearchPEwalls, SearchColms and GerdSection. JikugumiDraw stores
' the canvas in m_drawcls before calling the private drawing helpers, which all depend on it. It
' then draws member lines and labels from taocaddata.JikuMember, then the level lines, then the
' axis dimensions.
Option Compare Text

Public Class Clsjikugumi
    Implements IDisposable

    ''' <summary>
    ''' Holds X-direction records first, then Y-direction records, in ascending coordinate order
    ''' within each group. The index passed to JikugumiDraw uses this order.
    ''' </summary>
    Private m_taojiku() As Taojiku
    ''' <summary>
    ''' Set only by JikugumiDraw. LineDraw, FlorLevelDraw and AxisDraw use it without a null check,
    ''' so they must not run before JikugumiDraw.
    ''' </summary>
    Private m_drawcls As clsdraw

    ''' <summary>
    ''' One grid line: its direction, its coordinate in pos (X for X lines, Y for Y lines), the
    ''' extent found along it in minpos and maxpos, a display name, and per-kai lists of member
    ''' indices.
    ''' </summary>
    Public Structure Taojiku
        Public xy As XYTooRi
        Public pos As PointF
        Public minpos As Single
        Public maxpos As Single
        Public name As String
        ''' <summary>
        ''' JikuArea sizes gerd and gerdsec with g_totalkaisuu+1 slots and the three wall and column
        ''' arrays with g_totalkaisuu slots, so the last kai index exists only in gerd and gerdsec.
        ''' </summary>
        Public gerd() As ArrayList      'Z¦÷
        Public ewall() As ArrayList     'internal•Ç
        Public pewall() As ArrayList    'external•Ç
        Public colm() As ArrayList      '¹
        Public gerdsec() As ArrayList   'z¦÷»Ê

        ''' <summary>
        ''' Returning name lets list controls show the grid line's name directly.
        ''' </summary>
        Public Overrides Function ToString() As String
            Return name
        End Function
    End Structure

    Private Sub taoJikuSearch()
        Dim tx As New ArrayList
        Dim ty As New ArrayList
        Dim lcount As Integer
        Dim Jiku As Taojiku
        Dim xyindex As Integer = 0

        'Œˆ’èÏ‚Æ»Ê‚ÌŒğ“_ƒŠƒXƒgUŸ‚ª‚ ‚é”’n‚ğ’Tõ‚·‚é
        lcount = JikuToori(tx, ty)

        Jiku = New Taojiku

        '‚Ü‚¸XÈ‚ğ’Tõ‚·‚é
        For ix As Integer = 0 To tx.Count - 1
            Jiku.xy = XYTooRi.Xtoori
            Jiku.pos.X = tx(ix)
            JikuArea(Jiku)
            ' Preserve grows the array by one slot per line. This relies on the constructor having
            ' first created an empty array rather than leaving it Nothing.
            ReDim Preserve m_taojiku(xyindex) ' XÈ‚Ì”’n”‚Ì”zñ‚ğg’£
            m_taojiku(xyindex) = Jiku
            xyindex += 1
            ' Resetting to the default structure stops the previous line's arrays, name and the
            ' other pos component from carrying into the next record.
            Jiku = Nothing
        Next

        '‚Ü‚½‚ÍYÈ‚ğ’Tõ‚·‚é
        For iy As Integer = 0 To ty.Count - 1
            Jiku.xy = XYTooRi.Ytoori
            Jiku.pos.Y = ty(iy)
            JikuArea(Jiku)

            ReDim Preserve m_taojiku(xyindex) ' YÈ‚Ì”’n”‚Ì”zñ‚ğg’£
            m_taojiku(xyindex) = Jiku
            xyindex += 1
            Jiku = Nothing
        Next

        If lcount > 0 Then

        End If

    End Sub
    ''' <summary>
    ''' Fills one record in place through ByRef. The extent starts at the project area from
    ''' g_projmaxarea and is widened by every same-direction g_gerd segment lying on the line.
    ''' Because minpos and maxpos are not reset between kai indices, the widening accumulates across
    ''' them. Each pass then uses the current extent as the segment Kp to Kp2 for the wall, column
    ''' and GerdSection searches of that kai.
    ''' </summary>
    Private Sub JikuArea(ByRef jiku As Taojiku)
        Dim Kp As PointF
        Dim Kp2 As PointF
        Dim gerdpos1 As PointF
        Dim gerdpos2 As PointF
        Dim Jzahyou As Single   '•K—vÈ‚ÌˆÊ’u
        Dim housen As Integer
        Dim gjbun As Integer
        Dim cjbun As Integer
        Dim gerdtno As Integer

        ' Must run first, because the initial extent and the fallback end points below read
        ' g_projmaxarea.
        ProjMaxArea()
        'ÈˆÊ’u—Ìˆæ¶İ”»’è
        jiku.minpos = Single.MaxValue
        jiku.maxpos = Single.MinValue
        '‚Ü‚¸Eˆ¹“Ì™‚Ìè³AÜ‚è•Ô‚µ‚ª”‰z‚µ‚Ü‚Ü‚°‚½R©‚ªŒğ“_‚ğA
        '‚©‚Ü•Ç‚Ì¢C“à‘¤ü“à‚±‚Æ‚É•—ˆÊ’uÈI“_‚ğ•ª—Ş‚·‚é
        '•K—v‚Å‚ ‚ê‚ÎAÈ‚Ì¬Œğ“_‚ª•K—v‚É‚È‚é
        If jiku.xy = XYTooRi.Xtoori Then
            Jzahyou = jiku.pos.X
            housen = 1
            ' For an X line the extent runs along Y. It starts with minpos from pos2.Y and maxpos
            ' from pos1.Y of the project area.
            jiku.name = JikuNameX(Jzahyou)
            jiku.minpos = g_projmaxarea.pos2.Y
            jiku.maxpos = g_projmaxarea.pos1.Y
        Else
            Jzahyou = jiku.pos.Y
            housen = 2
            jiku.name = JikuNameY(Jzahyou)
            jiku.minpos = g_projmaxarea.pos2.X
            jiku.maxpos = g_projmaxarea.pos1.X
            If Jzahyou >= 13 Then
                housen = housen
            End If
        End If
        ' gerd and gerdsec need one more slot than the others, because the final kai pass fills
        ' only those two.
        ReDim jiku.gerd(g_totalkaisuu)
        ReDim jiku.ewall(g_totalkaisuu - 1)
        ReDim jiku.colm(g_totalkaisuu - 1)
        ReDim jiku.gerdsec(g_totalkaisuu)
        ReDim jiku.pewall(g_totalkaisuu - 1)

        For kai As Integer = 0 To g_totalkaisuu
            jiku.gerd(kai) = New ArrayList
            For ix As Integer = 0 To g_gerd.GetLength(1) - 1
                gerdpos1 = g_gerd(kai, ix).Pos1
                ' A row of g_gerd ends at the first entry whose Pos1.X is 0, so entries after it
                ' are never visited.
                If gerdpos1.X = 0 Then Exit For
                gerdpos2 = g_gerd(kai, ix).Pos2
                '}ó‚»‚Ì‚Ü‚Ü•¡»‚·‚é‚½‚ß
                gjbun = Houkou(gerdpos1, gerdpos2)
                ' Only segments whose Houkou result matches this line's direction code (1 for X, 2
                ' for Y) are tested.
                If housen = gjbun Then
                    Select Case housen
                        Case 1
                            'xonŞÈ
                            If zenteNix.taovalue.SingleCompare(Jzahyou, gerdpos1.X) = 0 Then
                                cjbun = zenteNix.taovalue.SingleCompare(jiku.minpos, gerdpos1.Y)
                                If cjbun = 1 Then jiku.minpos = gerdpos1.Y
                                cjbun = zenteNix.taovalue.SingleCompare(jiku.maxpos, gerdpos2.Y)
                                If cjbun = -1 Then jiku.maxpos = gerdpos2.Y
                                ' Stored indices are 1-based, and Contains keeps each index once
                                ' per kai.
                                gerdtno = ix + 1
                                If Not jiku.gerd(kai).Contains(gerdtno) Then jiku.gerd(kai).Add(gerdtno)
                            End If
                        Case 2
                            'yonŞÈ
                            If zenteNix.taovalue.SingleCompare(Jzahyou, gerdpos1.Y) = 0 Then
                                cjbun = zenteNix.taovalue.SingleCompare(jiku.minpos, gerdpos1.X)
                                If cjbun = 1 Then jiku.minpos = gerdpos1.X
                                cjbun = zenteNix.taovalue.SingleCompare(jiku.maxpos, gerdpos2.X)
                                If cjbun = -1 Then jiku.maxpos = gerdpos2.X
                                gerdtno = ix + 1
                                If Not jiku.gerd(kai).Contains(gerdtno) Then jiku.gerd(kai).Add(gerdtno)
                            End If
                    End Select
                End If
            Next
            ' On the final kai, which has no wall or column slot, only gerdsec is filled. It uses
            ' the Kp and Kp2 left from the previous pass, or default points if g_totalkaisuu is 0.
            If kai = g_totalkaisuu Then

                jiku.gerdsec(kai) = GerdSection(kai, Kp, Kp2)

                Exit For
            End If
            ' Caps the start of the extent at g_module*3. For example, with g_module 0.91 a minpos
            ' of 5 becomes 2.73.
            If jiku.minpos > g_module * 3 Then jiku.minpos = g_module * 3
            If jiku.xy = XYTooRi.Xtoori Then
                Kp.X = Jzahyou
                Kp.Y = jiku.minpos
                Kp2.X = Jzahyou
                ' A non-positive maxpos, such as when no segment widened it, falls back to the
                ' project area's pos2 coordinate.
                If jiku.maxpos > 0 Then
                    Kp2.Y = jiku.maxpos
                Else
                    Kp2.Y = g_projmaxarea.pos2.Y
                End If

            Else
                Kp.Y = Jzahyou
                Kp.X = jiku.minpos
                Kp2.Y = Jzahyou
                If jiku.maxpos > 0 Then
                    Kp2.X = jiku.maxpos
                Else
                    Kp2.X = g_projmaxarea.pos2.X
                End If
            End If

            Dim gerdarray As New ArrayList
            '‚±‚±‚©‚ç“à‘¤•ÇŒ”—p
            '•ÇŒ”—p
            jiku.ewall(kai) = SearchEwalls(kai, Kp, Kp2)
            jiku.pewall(kai) = SearchPEwalls(kai, Kp, Kp2)

            '•n”—p
            jiku.colm(kai) = SearchColms(kai, Kp, Kp2, gerdarray)

            '÷––Ê—p
            jiku.gerdsec(kai) = GerdSection(kai, Kp, Kp2)
        Next
    End Sub
    ''' <summary>
    ''' Scans g_ewall and then g_pewall for kai indices 0 to g_totalkaisuu-1. X-direction members
    ''' add their Pos1.X to the X list, and Y-direction members add their Pos1.Y to the Y list.
    ''' Contains on boxed Singles matches only exact values, so 1.82 and 1.8200001 become separate
    ''' lines. Both diagonal kinds only raise the returned count.
    ''' </summary>
    Private Function JikuToori(ByRef xjiku As ArrayList, ByRef yjiku As ArrayList) As Integer
        Dim tx As New ArrayList
        Dim ty As New ArrayList
        Dim lcount As Integer = 0
        Dim Kp As PointF

        For kai As Integer = 0 To g_totalkaisuu - 1
            'ÊíŒŒŒü‚«•ÇŒ”—p
            For ix As Integer = 0 To g_ewall.GetLength(1) - 1
                Kp = g_ewall(kai, ix).Pos1
                ' The first entry with Pos1.X equal to 0 ends the row, the same convention as
                ' g_gerd.
                If Kp.X = 0 Then Exit For
                Select Case LoadMemberHoukou(g_ewall(kai, ix))
                    Case XYTooRi.Xtoori
                        If Not tx.Contains(Kp.X) Then tx.Add(Kp.X)
                    Case XYTooRi.Ytoori
                        If Not ty.Contains(Kp.Y) Then ty.Add(Kp.Y)
                    Case XYTooRi.XYSASHI_NAGA, XYTooRi.XYSASHI_MIZIKA
                        lcount += 1
                End Select
            Next

            'ŒŒˆ—‚Ì‚Ì“à‘¤•ÇŒ”—p
            For ix As Integer = 0 To g_pewall.GetLength(1) - 1
                Kp = g_pewall(kai, ix).Pos1
                If Kp.X = 0 Then Exit For
                Select Case LoadMemberHoukou(g_pewall(kai, ix))
                    Case XYTooRi.Xtoori
                        If Not tx.Contains(Kp.X) Then tx.Add(Kp.X)
                    Case XYTooRi.Ytoori
                        If Not ty.Contains(Kp.Y) Then ty.Add(Kp.Y)
                    Case XYTooRi.XYSASHI_NAGA, XYTooRi.XYSASHI_MIZIKA
                        lcount += 1
                End Select
            Next

        Next
        ' Sorting ascending fixes the order of m_taojiku.
        tx.Sort()
        ty.Sort()
        xjiku = tx
        yjiku = ty
        JikuToori = lcount
    End Function

    ''' <summary>
    ''' Returns 1-based indices of g_gerd segments on kaiindex that the segment pos1 to pos2
    ''' crosses. After them come negated 1-based indices of g_cgrd segments from kaiindex-1. The
    ''' accepted LineCrossPoint kinds differ slightly by direction: 2 to 5 when Houkou gives 1, and
    ''' 3 to 6 otherwise.
    ''' </summary>
    Private Function GerdSection(ByVal kaiindex As Integer, ByVal pos1 As PointF, ByVal pos2 As PointF) As ArrayList
        Dim CrossKind As zenteNix.taogrfx.TaoLINEPOINT
        Dim GerdKouten As ArrayList
        Dim CgerdKouten As New ArrayList
        Dim housen As Integer
        Dim CgerdInt As Integer
        Dim CgerdHoukou As Integer
        Dim gerdpos1 As PointF
        Dim gerdpos2 As PointF
        Dim kp As PointF

        GerdKouten = New ArrayList

        housen = Houkou(pos1, pos2)

        'xyŸ‚Ì‰Šú‰»
        For ix As Integer = 0 To g_gerd.GetLength(1) - 1
            gerdpos1 = g_gerd(kaiindex, ix).Pos1
            If gerdpos1.X = 0 Then Exit For
            gerdpos2 = g_gerd(kaiindex, ix).Pos2
            CrossKind = zenteNix.taogrfx.LineCrossPoint(gerdpos1,
                gerdpos2, pos1, pos2, kp, 4)

            If housen = 1 Then
                '’¼Œğ‚ÌÈ‚ÆZ¦÷‚Ì:cross_kindÈ
                If CrossKind >= 2 _
                    And CrossKind < 6 _
                        Then GerdKouten.Add(ix + 1)
            Else
                If CrossKind > 2 _
                    And Not CrossKind > 6 _
                        Then GerdKouten.Add(ix + 1)
            End If
        Next
        'xyŸ‚Ì‰Šú‰»------------------------------------------------------------------
        CgerdInt = kaiindex - 1
        ' At kaiindex 0 there is no lower row, so only g_gerd entries are returned.
        If CgerdInt >= 0 Then
            For ix As Integer = 0 To g_cgrd.GetLength(1) - 1
                gerdpos1 = g_cgrd(CgerdInt, ix).Pos1
                If gerdpos1.X = 0 Then Exit For
                gerdpos2 = g_cgrd(CgerdInt, ix).Pos2
                CgerdHoukou = Houkou(gerdpos1, gerdpos2)
                ' Segments whose Houkou exceeds 4 pass through HoukouChange before the crossing
                ' test.
                If CgerdHoukou > 4 Then
                    ' s±‚ÌË¯ÄÊ²İAŠp“x‚ª0`180“x‚Ég‚¤
                    zenteNix.taogrfx.HoukouChange(gerdpos1, gerdpos2, True)
                End If
                CrossKind = zenteNix.taogrfx.LineCrossPoint(gerdpos1,
                gerdpos2, pos1, pos2, kp, 4)
                If CrossKind > 2 _
                    And Not CrossKind > 6 _
                    Then CgerdKouten.Add(-(ix + 1))
            Next
        End If
        ' Positive indices end up ascending, and negative ones are appended from the sorted list
        ' in reverse. For example, g_gerd hits [5, 2] and g_cgrd hits [-1, -3] give [2, 5, -1,
        ' -3].
        GerdKouten.Sort()
        CgerdKouten.Sort()
        For ix As Integer = CgerdKouten.Count - 1 To 0 Step -1
            GerdKouten.Add(CgerdKouten(ix))
        Next
        GerdSection = GerdKouten
    End Function

    ''' <summary>
    ''' Draws the record at index. The canvas is cleared first. If JikuMember returns an empty line
    ''' string, nothing else is drawn. Otherwise the member lines, the three label strings, the
    ''' sdkazu lines, the level lines up to maxpos and the axis dimensions are drawn, in that order.
    ''' </summary>
    Friend Sub JikugumiDraw(ByVal drawcls As clsdraw, ByVal index As Integer)
        ' Stored before any helper runs, because the helpers draw through m_drawcls.
        m_drawcls = drawcls
        Dim sd As String
        Dim tannyukazu As String = ""
        Dim tatekazu As String = ""
        Dim sdkazu As String = ""
        Dim memberkazu As String = ""

        Dim jiku As Taojiku = m_taojiku(index)
        drawcls.CanvasClear()
        sd = taocaddata.JikuMember(jiku, tannyukazu, tatekazu, sdkazu, memberkazu)
        If sd = "" Then Exit Sub
        LineDraw(sd)
        If tannyukazu <> "" Then MemberNameOut(tannyukazu)
        If tatekazu <> "" Then MemberNameOut(tatekazu)
        If memberkazu <> "" Then MemberNameOut(memberkazu)
        LineDraw(sdkazu)
        FlorLevelDraw(jiku.maxpos)
        AxisDraw(jiku.xy, jiku.minpos, jiku.maxpos)
    End Sub
    ''' <summary>
    ''' sd holds records separated by CRLF, each with at least four comma fields x1,y1,x2,y2,
    ''' converted implicitly to Single. A field that is not numeric, or a record with fewer than
    ''' four fields such as an empty last line, throws.
    ''' </summary>
    Private Sub LineDraw(ByVal sd As String)
        Dim sbuff As String()
        Dim d As Single()
        ReDim d(3)

        If sd = "" Then Exit Sub

        Dim dbuff() As String = Split(sd, vbCrLf)
        For ix As Integer = 0 To dbuff.Length - 1
            sbuff = Split(dbuff(ix), ",")
            For index As Integer = 0 To 3
                d(index) = sbuff(index)
            Next

            m_drawcls.LineDraw(d(0), d(1), d(2), d(3), Color.Black, 1)
        Next
    End Sub
    ''' <summary>
    ''' Records are like those of LineDraw but with the text in a fifth field. The text is centred
    ''' horizontally on the segment's midpoint and set above it. For example, "0,0,2,1,A" puts A at
    ''' (1, 0.5).
    ''' </summary>
    Private Sub MemberNameOut(ByVal sd As String)
        Dim sbuff As String()
        Dim x1 As Single
        Dim y1 As Single
        Dim x2 As Single
        Dim y2 As Single
        Dim angle As Single

        If sd = "" Then Exit Sub
        If m_drawcls Is Nothing Then
            Exit Sub
        End If
        Dim format As New System.Drawing.StringFormat
        format.Alignment = StringAlignment.Center
        format.LineAlignment = StringAlignment.Far
        Dim dbuff() As String = Split(sd, vbCrLf)
        For ix As Integer = 0 To dbuff.Length - 1
            sbuff = Split(dbuff(ix), ",")
            x1 = sbuff(0)
            y1 = sbuff(1)
            x2 = sbuff(2)
            y2 = sbuff(3)
            angle = zenteNix.taogrfx.Point2Angle(x1, y1, x2, y2, False)
            x1 = (x1 + x2) / 2
            y1 = (y1 + y2) / 2

            m_drawcls.TextDraw(sbuff(4), x1, y1, format)
        Next
    End Sub
    ''' <summary>
    ''' Draws level lines from x -1 to maxpos+2, stacking g_height values upward from y 0 for
    ''' indices 0 to g_totalkaisuu. Index 0 gets a fixed label and index ix gets (ix+1)&amp;"F", so
    ''' index 1 reads 2F. Each band is labelled with its height times 1000, formatted "#,000", so
    ''' 2.85 gives 2,850 and 0.05 gives 050.
    ''' </summary>
    Private Sub FlorLevelDraw(ByVal maxpos As Single)
        Dim x2 As Single = maxpos + 2   'Ü‚èüˆÊ’u
        Dim linecolor As System.Drawing.Color = Color.Black
        Dim x1 As Single = -1 'ÊŒó•â‚Ìü‚ÌX1
        Dim y1 As Single    'ÊŒó•â‚Ìü‚ÌY1
        Dim y2 As Single    'ÊŒó•â‚Ìü‚ÌY2
        Dim floarlevel As Single   'ÊŒó•â‚Ì“à–¼Ì
        Dim namepos As Single
        Dim format As New System.Drawing.StringFormat
        Dim formatgh As New System.Drawing.StringFormat
        Dim height = New Single() {40, 4, 4, 4}
        format.Alignment = StringAlignment.Near
        format.LineAlignment = StringAlignment.Center
        formatgh.Alignment = StringAlignment.Near
        formatgh.LineAlignment = StringAlignment.Far

        m_drawcls.LineDraw(x1, y1, x2, y1, linecolor, 1)
        For ix As Integer = 0 To g_totalkaisuu
            floarlevel = g_height(ix)

            y2 = y1 + floarlevel
            If ix = 0 Then
                m_drawcls.TextDraw("土台天端", x1 + 1, y2, formatgh)
            Else
                m_drawcls.TextDraw((ix + 1).ToString + "F", x1 + 1, y2, formatgh)
            End If
            m_drawcls.LineDraw(x1, y2, x2, y2, linecolor, 1)
            m_drawcls.LineDraw(x1, y1, x1, y2, linecolor, 1)
            namepos = y1 + floarlevel / 2
            m_drawcls.TextDraw((floarlevel * 1000).ToString("#,000"), x1, namepos, format)
            ' Each band starts where the previous one ended, so levels are cumulative.
            y1 = y2
        Next

    End Sub

    ''' <summary>
    ''' Draws a dimension chain at y -1, with ticks up to -0.5. It runs from minpos through the grid
    ''' numbers given by JikuNoY or JikuNoX, stepping by each span. For example, spans 0.91 and 1.82
    ''' from x 2.73 put ticks at 2.73, 3.64 and 5.46, labelled 910 and 1,820.
    ''' </summary>
    Private Sub AxisDraw(ByVal xy As Integer, ByVal minpos As Single, ByVal maxpos As Single)
        Dim y1 As Single = -1 '   ‰º‘¤Ÿ~
        Dim y2 As Single = y1 + 0.5
        Dim x As Single
        Dim startix As Integer
        Dim maxix As Integer
        Dim name As String
        Dim linecolor As System.Drawing.Color = Color.Black
        Dim span As Single
        Dim format As New System.Drawing.StringFormat
        Dim formatsp As New System.Drawing.StringFormat

        format.Alignment = StringAlignment.Center
        format.LineAlignment = StringAlignment.Near
        formatsp.Alignment = StringAlignment.Center
        formatsp.LineAlignment = StringAlignment.Far
        ' A zero start is moved to g_module*3, the same cap JikuArea applies.
        If minpos = 0 Then minpos = g_module * 3 '0‚Ìê‡Aˆê‰ÈˆÚ“®•ª(‚»‚ÌƒtƒƒA‚Ì—ÌˆæŠO)‚ÍQÊ•ª‰º‚°‚Ä‚é
        ' xy 1 pairs JikuNoY and JikuNameY with JikuSpanX, and any other value uses the opposite
        ' set.
        If xy = 1 Then  'YÈ‚Ì‹æ“à‚ÌŠJnÈ‚ÆÅI‹æ“à‚ÌÈ
            startix = JikuNoY(minpos)
            maxix = JikuNoY(maxpos)
        Else
            startix = JikuNoX(minpos)
            maxix = JikuNoX(maxpos)
        End If
        Dim bottomtes As Single = m_drawcls.ScaleBottom
        '"‰¼"›Ê•—Ş’Ê‚Ü‚ÅŒÅ’èˆÊ’uÈ¸Ù”Ô12‚Ì•Ç‚Ì’†S‚Ü‚Å‚ğˆø‚­
        '1@±‚ÅA1800‚ğˆø‚­ğŒ“‚ª‚¶‚­Š„‚èæ‚è‚È‚ÌÈ3¶Ä¸Ÿ“à‘¤‚ª2070‚Å
        'x=x1‚Í‘O‚ª‚Ì1930‚È‚Ì‚É‚±‚±‚ğx(=minpos)‚ªˆê‰ÈÈˆÊ’uÈ¸Ù”Ô9‚É‚È‚é
        x = minpos
        For ix As Integer = startix To maxix - 1
            '’¼üÈ
            m_drawcls.LineDraw(x, y1, x, y2, linecolor, 1)
            If xy = 1 Then
                span = JikuSpanX(ix)
                name = JikuNameY(x)
            Else
                span = JikuSpanY(ix)
                name = JikuNameX(x)
            End If
            m_drawcls.LineDraw(x, y1, x + span, y1, linecolor, 1)
            m_drawcls.TextDraw(name, x, y1, format)
            m_drawcls.TextDraw((span * 1000).ToString("#,000"), x + span / 2, y1, formatsp)
            x += span
        Next

        ' The closing tick and name are drawn even when the loop runs zero times, giving a single
        ' tick at minpos.
        m_drawcls.LineDraw(x, y1, x, y2, linecolor, 1)
        If xy = 1 Then
            name = JikuNameY(x)
        Else
            name = JikuNameX(x)
        End If
        m_drawcls.TextDraw(name, x, y1, format)

    End Sub
    ''' <summary>
    ''' Returns the array itself, not a copy, so a caller's changes to its elements are visible
    ''' here.
    ''' </summary>
    Friend ReadOnly Property JikuTooriList() As Clsjikugumi.Taojiku()
        Get
            Return m_taojiku
        End Get
    End Property

    ''' <summary>
    ''' Creates an empty array so that ReDim Preserve and JikuTooriList work when no line is found.
    ''' The search then runs, followed by taocaddata.FloorLevel.
    ''' </summary>
    Public Sub New()
        ReDim m_taojiku(-1)
        '•Ç’Tõ
        taoJikuSearch()
        taocaddata.FloorLevel()
    End Sub


#Region "IDisposable γTx"

    Private disposedValue As Boolean

    ' IDisposable
    Protected Overridable Sub Dispose(disposing As Boolean)
        ' The flag keeps the guarded block to the first call. Later calls only set it again.
        If Not Me.disposedValue Then
            If disposing Then
                ' ‚±‚±‚Éƒ}ƒlƒ[ƒWƒƒ‚Ìó‘ÔiƒI[ƒvƒ“‚Èƒtƒ@ƒCƒ‹ƒXƒgƒŠ[ƒ€AŠ®‘S‚ÈƒtƒB[ƒ‹ƒhAİ’è‚ğ’²‚×‚é‘äj‚ğ‰ğ•ú‚µ‚Ü‚·B
            End If

            ' ‚±‚±‚É”ñƒ}ƒlƒ[ƒWƒƒ‚Ì‰ğ•úˆ—ioŒÅ—LƒƒbƒZ[ƒWƒuƒƒbƒNAç‚éƒNƒ‰ƒXj‚ğ’Ç‰Á‚µ‚Ü‚·B
            ' ‚±‚±‚Å‹¾Œâ‚È’l‚ğƒNƒƒ[ƒYAİ’è‚µ‚Ü‚·B
        End If
        Me.disposedValue = True
    End Sub

    ' «¤®š‚±‚±‚Éİ’è‚³‚ê‚Ä‚¢‚é Dispose ‚Ì‚İd‘Ê‚µ‚Ü‚·B
    Public Sub Dispose() Implements IDisposable.Dispose
        ' Passes True to take the disposing path. The shown code releases no resources there.
        Dispose(True)
    End Sub
#End Region

End Class
