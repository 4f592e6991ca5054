' Computes the column axial forces caused by bearing walls and brace walls, and prints them as a
' paged table of axial forces per column. For each wall, OneEWallCalc or OnePEWallCalc turns the
' wall rating and height into a head force. The force is split by direction and by load sense,
' then passed to EwallTension (directly or through EwallMerikomi). EwallTension shares each end's
' portion, adds it into m_ewalln indexed by mode m, direction, sense, floor and column, and writes
' a breakdown record. EWallColmNTable and its helpers later read m_ewalln back: mode 0 for
' pull-out, mode 2 for embedment and mode 3 for the foundation row.
Imports dorlenex.dorlenex
Imports dorlenex.dorlenexprint
Imports dorlenex.taocaddata
Imports zenteNix.taogrfx
Imports zenteNix.taovalue
Imports zenteNix.taofilesys

Partial Public Class Clscalc
    Implements IDisposable
#Region "변수선언"
#Region "인스턴스 변수 선언"
#End Region

#End Region

#Region "High:[BearingWall]耐力壁の力 2010/05/22"
#Region "計算:Module内と解に戻す"
    ''' <summary>
    ''' Applies the head force of one bearing wall to the columns at both of its ends. m selects the
    ''' result slot in m_ewalln and the splitting rule. alphx and alphy are the reduction factors
    ''' for X and Y when m is not 2.
    ''' </summary>
    Private Sub OneEWallCalc(ByVal kaino As Integer, ByVal poly As PointF(), ByVal e As TaoLoadMember, ByVal index As Integer, ByVal m As Integer, ByVal alphx As Single, ByVal alphy As Single)
        Dim beta1 As Single, beta2 As Single    '柱頭の支持力度に対する割り返し係数
        Dim EW As Xyew                      '青焼き用の壁情報

        '計算
        Dim kakudo As Single = 1            'XY方向へのわりかえしよう
        Dim kakudo2 As Single = 1
        Dim rad As Single
        ' c is 1 or 2 for walls that follow an axis and 3 or 4 for diagonal walls. Only diagonal
        ' walls get the cos²/sin² split.
        Dim c As Integer = Houkou(e.Pos1, e.Pos2)
        If c > 2 Then
            rad = Point2Angle(e.Pos1, e.Pos2, False)
            ' Squaring splits the force so the X and Y shares add up to 1. For example, a wall at
            ' 30 degrees gives kakudo 0.75 and kakudo2 0.25.
            kakudo = Math.Cos(rad) : kakudo2 = Math.Sin(rad) : kakudo *= kakudo : kakudo2 *= kakudo2
        End If

        '既存ノ壁jからの登録の場合は、材端条件は入れない!!(同一の高さがあるかもしれないので、Beta)
        Dim hinno As Integer = -1
        ' hinno stays -1 unless the setting asks to look up a matching existing wall. The value is
        ' stored as hinno+1, so 0 in the record means none was found.
        If g_appdata.g_calcpewall = 1 Then hinno = EwallSameHinwall(kaino, e.Pos1, e.Pos2)

        '柱脚からの土台までの高さと、壁高寸法を確定
        Dim height As Single = g_height(kaino) + e.C
        '壁の壁倍率＝ｗall()-筋違を選択した場合は、金物倍率も算定
        'ここで求めた柱頭の荷重は45度の値を変換している
        Dim ewall As ArrayList : ewall = BearingWallValue(kaino, e, hinno)
        ' An empty result means the wall has no rating, so no column is loaded and no record is
        ' written.
        If ewall.Count = 0 Then Return     '倍率のない堀面は計算しない 150120
        ' The two ratings are used for the forward sense (Non) and the reverse sense (Reverse)
        ' respectively.
        Dim xew As Single = ewall(0) : Dim yew As Single = ewall(1)

        '柱位置に応じた負担長の仮定(壁端部にある柱から壁中での納まりを確認する必要がある時のみ使用)
        Dim c1 As Integer = SearchColm(kaino - 1, e.Pos1)
        Dim c2 As Integer = SearchColm(kaino - 1, e.Pos2)
        ' Mode 3 ignores the column's position in the floor outline and gives half the force to
        ' each end. Other modes take the share from the corner test in ColmPosBeta.
        If m <> 3 Then
            ColmPosBeta(poly, e.Pos1, beta1) : ColmPosBeta(poly, e.Pos2, beta2)
        Else
            Select Case m
                Case 1
                Case 2
                Case 3 : beta1 = 1 / 2 : beta2 = 1 / 2
            End Select
        End If

        '柱軸力の追加(３：チェックのみ確認 panelBearing Strength表示)
        EW.kaino = kaino : EW.member = TaoMember.EWALL : EW.memberno = index + 1
        EW.hinno = hinno + 1 : EW.wallheight = height
        ' Column numbers are stored from 1. A column that is not found (-1) becomes 0, and
        ' EwallTension then skips adding to that end.
        EW.cno1 = c1 + 1 : EW.cno2 = c2 + 1 : EW.beta1 = beta1 : EW.beta2 = beta2

        '壁の45度に対する長さの修正(2) Meth は 1.45/1.414=1.0254016
        xew = To45Adust(xew, 2) : yew = To45Adust(yew, 2)
        ' Head force is rating × 1960 × height, rounded to an Integer. For example, a rating of 2
        ' after adjustment and a height of 2.7 give 10584.
        Dim tpn1x As Integer = xew * 1960 * height : Dim tpn2x As Integer = yew * 1960 * height
        ' Each direction is applied twice. The forward sense pushes +force at end 1 and -force at
        ' end 2, and the reverse sense flips both signs.
        Select Case c
            Case 1
                EW.xy = XYHoukou.YHoukou : EW.ph = ForceDirection.Non : EW.ewvalue = xew
                If m = 2 Then
                    Dim li As Integer = EwalllineIndex(kaino - 1, c, XYHoukou.YHoukou, e.Pos1, e.Pos2)
                    EwallMerikomi(tpn1x, -tpn1x, beta1, beta2, li, EW, m)
                Else : EwallTension(tpn1x, -tpn1x, beta1, beta2, alphy, EW, m)
                End If
                ' The reverse sense uses the second rating, so the two senses can differ when
                ' BearingWallValue returns different values.
                EW.ph = ForceDirection.Reverse : EW.ewvalue = yew
                If m = 2 Then
                    Dim li As Integer = EwalllineIndex(kaino - 1, c, XYHoukou.YHoukou, e.Pos1, e.Pos2)
                    EwallMerikomi(-tpn2x, tpn2x, beta1, beta2, li, EW, m)
                Else : EwallTension(-tpn2x, tpn2x, beta1, beta2, alphy, EW, m)
                End If
            Case 2
                EW.xy = XYHoukou.XHoukou : EW.ph = ForceDirection.Non : EW.ewvalue = xew
                If m = 2 Then
                    Dim li As Integer = EwalllineIndex(kaino - 1, c, XYHoukou.XHoukou, e.Pos1, e.Pos2)
                    EwallMerikomi(tpn1x, -tpn1x, beta1, beta2, li, EW, m)
                Else : EwallTension(tpn1x, -tpn1x, beta1, beta2, alphx, EW, m)
                End If
                EW.ph = ForceDirection.Reverse : EW.ewvalue = yew
                If m = 2 Then
                    Dim li As Integer = EwalllineIndex(kaino - 1, c, XYHoukou.XHoukou, e.Pos1, e.Pos2)
                    EwallMerikomi(-tpn2x, tpn2x, beta1, beta2, li, EW, m)
                Else : EwallTension(-tpn2x, tpn2x, beta1, beta2, alphx, EW, m)
                End If
            ' A diagonal wall loads both the X and the Y slots, each scaled by its squared share.
            ' The forward and reverse pattern is the same as for walls that follow an axis.
            Case 3, 4 'レ点 ORハ点
                Dim tpnx, tpny As Integer
                Dim center As PointF = CenterPos(e.Pos1, e.Pos2)
                'X方向
                EW.xy = XYHoukou.XHoukou : EW.ph = ForceDirection.Non : EW.ewvalue = xew
                ''ここがくせものだ(分布荷重から、点荷重の壁を計算する時は考慮が必要)
                tpnx = xew * 1960 * height * kakudo  '雑壁法ここ
                EW.pn1 = tpnx * beta1 * alphx : EW.pn2 = -tpnx * beta2 * alphx  ''分布荷重の時
                If m = 2 Then
                    Dim li As Integer = EwalllineIndex(kaino - 1, c, XYHoukou.XHoukou, e.Pos1, e.Pos2)
                    EwallMerikomi(tpnx, -tpnx, beta1, beta2, li, EW, m)
                Else : EwallTension(tpnx, -tpnx, beta1, beta2, alphx, EW, m)
                End If
                tpny = yew * 1960 * height * kakudo
                EW.ph = ForceDirection.Reverse : EW.ewvalue = yew
                If m = 2 Then
                    Dim li As Integer = EwalllineIndex(kaino - 1, c, XYHoukou.XHoukou, e.Pos1, e.Pos2)
                    EwallMerikomi(-tpny, tpny, beta1, beta2, li, EW, m)
                Else : EwallTension(-tpny, tpny, beta1, beta2, alphx, EW, m)
                End If
                'Y方向
                tpnx = xew * 1960 * height * kakudo2
                ' The Y pass reuses EW, so xy must be reset here before calling, or the Y share
                ' would be added into the X slot.
                EW.xy = XYHoukou.YHoukou : EW.ph = ForceDirection.Non : EW.ewvalue = xew
                If m = 2 Then
                    Dim li As Integer = EwalllineIndex(kaino - 1, c, XYHoukou.YHoukou, e.Pos1, e.Pos2)
                    EwallMerikomi(tpnx, -tpnx, beta1, beta2, li, EW, m)
                Else : EwallTension(tpnx, -tpnx, beta1, beta2, alphy, EW, m)
                End If
                tpny = yew * 1960 * height * kakudo2
                EW.ph = ForceDirection.Reverse : EW.ewvalue = yew
                If m = 2 Then
                    Dim li As Integer = EwalllineIndex(kaino - 1, c, XYHoukou.YHoukou, e.Pos1, e.Pos2)
                    EwallMerikomi(-tpny, tpny, beta1, beta2, li, EW, m)
                Else : EwallTension(-tpny, tpny, beta1, beta2, alphy, EW, m)
                End If
        End Select
    End Sub

    ''' <summary>
    ''' Embedment mode replaces the direction reduction factor with a ratio found for the wall's
    ''' line. The ratio stays 1 when the setting is off or no line index was found (negative).
    ''' </summary>
    Private Sub EwallMerikomi(ByVal v1 As Integer, ByVal v2 As Integer, ByVal beta1 As Single, ByVal beta2 As Single _
                              , ByVal ewallline As Integer, ByVal ew As Xyew, ByVal m As Integer)
        Dim ratio As Single = 1                  'XY方向毎の壁長さの合計に対する単位壁長さの比率
        If g_appdata.g_merikomivalue = 1 Then
            If ewallline >= 0 Then ratio = EwallLineMaxRatio(ew.kaino - 1, ew.xy, ewallline, ew.ph)
        End If
        ' The ratio takes the place of alpha, so in mode 2 alphx and alphy play no part.
        EwallTension(v1, v2, beta1, beta2, ratio, ew, m)
    End Sub

    ''' <summary>
    ''' 壁端部の柱に軸力を加算し、内訳用にレコードを書き出す
    ''' v1, v2 は壁頭部の力(正は引抜き)、beta は柱位置による負担率、alpha は低減率
    ''' </summary>
    Private Sub EwallTension(ByVal v1 As Integer, ByVal v2 As Integer, ByVal beta1 As Single, ByVal beta2 As Single _
                              , ByVal alpha As Single, ByVal ew As Xyew, ByVal m As Integer)
        ' The alpha used is kept in the record so the breakdown can show it.
        ew.alph = alpha
        ' Each end's share is force × beta × alpha, rounded. For example, 10584 × 0.5 × 0.8 gives
        ' 4234, and -10584 × 1 × 0.8 gives -8467.
        ew.pn1 = CInt(v1 * beta1 * alpha)
        ew.pn2 = CInt(v2 * beta2 * alpha)
        Dim kaiindex As Integer = ew.kaino - 1
        '柱no.は1から(0は柱なし)
        If ew.cno1 > 0 Then m_ewalln(m, ew.xy, ew.ph, kaiindex, ew.cno1 - 1) += ew.pn1
        If ew.cno2 > 0 Then m_ewalln(m, ew.xy, ew.ph, kaiindex, ew.cno2 - 1) += ew.pn2
        ' The record is written even when neither end has a column, so the breakdown still lists
        ' the wall.
        PutXyew(ew)
    End Sub

    ''' <summary>
    ''' Same flow as OneEWallCalc, but for brace walls. The rating is the sum of the two braces A
    ''' and B, and the end columns are found by column type.
    ''' </summary>
    Private Sub OnePEWallCalc(ByVal kaino As Integer, ByVal poly As PointF(), ByVal e As TaoLoadMember, ByVal index As Integer, ByVal m As Integer _
                              , ByVal alphx As Single, ByVal alphy As Single)
        Dim wallvalue As Single = g_appdata.g_clshinwall.BraceValue(kaino, e.A, index, "") + g_appdata.g_clshinwall.BraceValue(kaino, e.B, index, "")
        ' A total brace rating of zero means no forces and no record.
        If wallvalue = 0 Then Return    '筋違倍率のない筋違は計算しない150120
        Dim c As Integer = Houkou(e.Pos1, e.Pos2)
        Dim kakudo As Single = 1 : Dim kakudo2 As Single = 1
        If c > 2 Then
            Dim rad As Single = Point2Angle(e.Pos1, e.Pos2, False)
            kakudo = Math.Cos(rad) : kakudo2 = Math.Sin(rad)
            kakudo *= kakudo : kakudo2 *= kakudo2
        End If
        '柱脚からの土台までの高さと、壁高寸法を確定
        Dim height As Single = g_height(kaino) + e.C
        Dim length As Single = PointPointLength(e.Pos1, e.Pos2)
        '柱の種類から、端部支持力を決定
        Dim dn1Hn As Integer = SearchColmTypeMember(kaino, TaoMember.HASIRA, e.Pos1, True)
        Dim dn2Hn As Integer = SearchColmTypeMember(kaino, TaoMember.HASIRA, e.Pos2, True)
        '中間柱負担率の決定
        Dim beta1 As Single, beta2 As Single
        Dim ret As Integer = ColmPosBeta(poly, e.Pos1, beta1)
        ret = ColmPosBeta(poly, e.Pos2, beta2)
        ' The position test still runs in mode 3, but its shares are replaced by one half each.
        If m = 3 Then beta1 = 1 / 2 : beta2 = 1 / 2
        Dim tpn1, tpn2 As Integer
        Dim pn1, pn2 As Single
        pn1 = wallvalue : pn2 = wallvalue
        '柱の軸力を計算
        'ここは、筋違値を直接割り付ける為、ブレース傾斜の何も考える必要がない?ハズ(XY一本計算)
        'PN=0(部材軸力)を計算
        Dim EW As Xyew
        Dim index2 As Integer
        EW.kaino = kaino : EW.member = TaoMember.PEWALL : EW.memberno = index + 1
        EW.wallheight = height
        EW.cno1 = dn1Hn + 1 : EW.cno2 = dn2Hn + 1 : EW.beta1 = beta1 : EW.beta2 = beta2
        '壁の45度に対する長さの修正(2)
        pn1 = To45Adust(pn1, 2) : pn2 = To45Adust(pn2, 2)

        ' Both senses start from the same summed brace rating. The head force uses the same rating
        ' × 1960 × height formula as bearing walls.
        Dim NT1 As Integer = pn1 * 1960 * height
        Dim NT2 As Integer = pn2 * 1960 * height

        ' Directions and senses are split exactly as for bearing walls. The X share of a diagonal
        ' uses kakudo and the Y share uses kakudo2.
        Select Case c
            Case 1
                EW.xy = XYHoukou.YHoukou : EW.ph = ForceDirection.Non : EW.ewvalue = pn1
                If m = 2 Then
                    index2 = EwalllineIndex(kaino - 1, c, XYHoukou.YHoukou, e.Pos1, e.Pos2)
                    EwallMerikomi(NT1, -NT1, beta1, beta2, index2, EW, m)
                Else : EwallTension(NT1, -NT1, beta1, beta2, alphy, EW, m)
                End If
                EW.ewvalue = pn2 : EW.ph = ForceDirection.Reverse
                If m = 2 Then
                    index2 = EwalllineIndex(kaino - 1, c, XYHoukou.YHoukou, e.Pos1, e.Pos2)
                    EwallMerikomi(-NT2, NT2, beta1, beta2, index2, EW, m)
                Else : EwallTension(-NT2, NT2, beta1, beta2, alphy, EW, m)
                End If
            Case 2
                EW.xy = XYHoukou.XHoukou : EW.ph = ForceDirection.Non : EW.ewvalue = pn1
                If m = 2 Then
                    index2 = EwalllineIndex(kaino - 1, c, XYHoukou.XHoukou, e.Pos1, e.Pos2)
                    EwallMerikomi(NT1, -NT1, beta1, beta2, index2, EW, m)
                Else : EwallTension(NT1, -NT1, beta1, beta2, alphx, EW, m)
                End If
                EW.ewvalue = pn2 : EW.ph = ForceDirection.Reverse
                If m = 2 Then
                    index2 = EwalllineIndex(kaino - 1, c, XYHoukou.XHoukou, e.Pos1, e.Pos2)
                    EwallMerikomi(-NT2, NT2, beta1, beta2, index2, EW, m)
                Else : EwallTension(-NT2, NT2, beta1, beta2, alphx, EW, m)
                End If
            Case 3, 4 'ハ点(レ点)
                Dim center As PointF = CenterPos(e.Pos1, e.Pos2)
                Dim ntx As Integer
                Dim nty As Integer
                ' The X share is taken from the already rounded NT1, so a diagonal brace is
                ' rounded twice.
                ntx = NT1 * kakudo

                'X方向
                EW.xy = XYHoukou.XHoukou : EW.ph = ForceDirection.Non : EW.ewvalue = pn1
                If m = 2 Then
                    index2 = EwalllineIndex(kaino - 1, c, XYHoukou.XHoukou, e.Pos1, e.Pos2)
                    EwallMerikomi(ntx, -ntx, beta1, beta2, index2, EW, m)
                Else : EwallTension(ntx, -ntx, beta1, beta2, alphx, EW, m)
                End If
                ntx = NT2 * kakudo
                EW.ewvalue = pn2 : EW.ph = ForceDirection.Reverse
                If m = 2 Then
                    index2 = EwalllineIndex(kaino - 1, c, XYHoukou.XHoukou, e.Pos1, e.Pos2)
                    EwallMerikomi(-ntx, ntx, beta1, beta2, index2, EW, m)
                Else : EwallTension(-ntx, ntx, beta1, beta2, alphx, EW, m)
                End If
                'Y方向
                nty = NT1 * kakudo2
                ' xy is switched to Y before the Y calls, so these shares go to the Y slots of
                ' m_ewalln.
                EW.xy = XYHoukou.YHoukou : EW.ph = ForceDirection.Non : EW.ewvalue = pn1
                If m = 2 Then
                    index2 = EwalllineIndex(kaino - 1, c, XYHoukou.YHoukou, e.Pos1, e.Pos2)
                    EwallMerikomi(nty, -nty, beta1, beta2, index2, EW, m)
                Else : EwallTension(nty, -nty, beta1, beta2, alphy, EW, m)
                End If
                nty = NT2 * kakudo2
                EW.ph = ForceDirection.Reverse : EW.ewvalue = pn2
                If m = 2 Then
                    index2 = EwalllineIndex(kaino - 1, c, XYHoukou.YHoukou, e.Pos1, e.Pos2)
                    EwallMerikomi(-nty, nty, beta1, beta2, index2, EW, m)
                Else : EwallTension(-nty, nty, beta1, beta2, alphy, EW, m)
                End If
        End Select
    End Sub
    '中間柱の荷重負担率の決定
    Friend Overloads Function ColmPosBeta(ByVal kaino As Integer, ByVal pos As PointF) As Single
        ' Builds the outline of the given floor (numbered from 1), then returns only the share
        ' from the overload below, not the corner code.
        Dim poly As PointF() = KaiOutline2Poly(kaino - 1)
        Dim beta As Single = 1
        Dim ret As Integer = ColmPosBeta(poly, pos, beta)
        Return beta
    End Function
    ''' <summary>
    ''' Sets beta from how pos lies relative to the outline polygon and returns Corner's code. A
    ''' corner column takes 0.8 and a column at the same position takes 1. Inside, on an edge,
    ''' outside, or any other code gives one half.
    ''' </summary>
    Private Overloads Function ColmPosBeta(ByVal poly As PointF(), ByVal pos As PointF, ByRef beta As Single) As Integer
        Dim ret As Integer = Corner(poly, pos), beta2 As Single = 1 / 2
        Select Case ret
            Case 0 : beta2 = 1 / 2 '壁の中にある時
            Case 1 : beta2 = 0.8 '壁隅にある時
            Case 2 : beta2 = 1 / 2 '壁に乗る時
            Case 3 : beta2 = 1 '同じ位置にある時
            Case 4 : beta2 = 1 / 2 '壁の外にある時
        End Select
        ' beta is always assigned, so callers can rely on it even for an unexpected Corner code.
        beta = beta2
        Return ret
    End Function
#End Region

#Region "壁の軸力計算"
    ''' <summary>
    ''' Reads every fixed-length record of the random-access file evn.200 in the work folder. It
    ''' returns one text line per record, numbered from 1, or an empty string when the file has no
    ''' records.
    ''' </summary>
    Friend Function EwqfileOut() As String                            '80,Ewq file を表示 150717
        Dim w As Ewq : With w
            ' FileGet fills a boxed ValueType, so each record is read into vt and copied back into
            ' w before formatting.
            Dim vt As ValueType = w, o As String
            Dim p As String = g_workdir & "\evn.200"
            Dim e As Integer = FreeFile()                           'データファイル読み出し
            ' The record length comes from Len of the structure, so the file layout must match Ewq
            ' exactly.
            FileOpen(e, p, OpenMode.Random, , , Len(w))
            Dim i As Integer = 1 : EwqfileOut = ""
            While Not EOF(e)
                FileGet(e, vt, i) : w = vt
                o = .ToString
                EwqfileOut &= "No" & i.ToString & " : " & o & vbCrLf
                i += 1
            End While
            FileClose(e)
        End With
    End Function
    '耐力壁の壁量ファイル名
    Friend Overloads Property EwallColmValueFile() As String()
        Get
            '検討用法適用条件
            Dim cnt As Integer = 0 : Dim vt As Integer() = {1, g_appdata.g_jwcolmjointratio, g_appdata.g_merikomivalue, g_appdata.g_clskiso.g_kisovtcheck}
            ' Starting from an empty array lets the property return zero files without Nothing.
            Dim files As String() = New String() {}
            Dim p As String = g_workdir & "\hql.20" : Dim fn As String
            ' Index i maps to file hql.20i. Entry 0 is always included when it exists. Entries 1
            ' to 3 are included only when their setting is 1 and the file exists.
            For i As Integer = 0 To vt.Length - 1
                If vt(i) = 1 Then
                    fn = p & i.ToString : If FileExists(fn) Then
                        ReDim Preserve files(cnt) : files(cnt) = fn : cnt += 1
                    End If
                End If
            Next
            ' (the array is built in a local: EwallColmValueFile(cnt) called the getter again)
            EwallColmValueFile = files
        End Get
        Set(ByVal value As String())
        End Set
    End Property
    '柱軸力表作成
    Friend Sub EWallColmNTable(Optional ByVal title As Boolean = True)
        ' In the detailed mode the table shows both senses per direction, 9 columns in all.
        ' Otherwise it shows one value per direction, 5 columns. x holds the right edge of each
        ' column, ending at 180.
        Dim pc As Boolean = m_powercalc
        Dim t As String() : Dim x As Single() : Dim xl, xr As Single : Dim xw As Single = 180
        g_print.tao_PenWidth = 0.1
        If pc Then
            t = New String() {"柱 No", "X　→", "X　←", "Y　↑", "Y　↓", "X　→", "X　←", "Y　↑", "Y　↓"}
            x = New Single() {20, 40, 60, 80, 100, 120, 140, 160, xw}
            xl = 0 : xr = 5
        Else
            t = New String() {"柱 No", "X方向", "Y方向", "X方向", "Y方向"}
            x = New Single() {40, 75, 110, 145, xw}
            xl = 10 : xr = 15
        End If
        ' Drawing starts at the printer's current position, and the title, when wanted, goes above
        ' the header.
        Dim y As Single = g_print.tao_CurrentY

        '編表題出力
        If title Then
            g_print.TAO_String("耐力壁による柱軸力一覧表", 0, y, 0)
            y = g_print.tao_CurrentY + 2
        End If
        ' yy keeps the top of the table on the current page so the vertical rules can be drawn
        ' down to the end. EWallColmNTableNew resets it after a page break.
        Dim yy As Single = y
        ' The header takes two rows of 8 units, so adding 20 leaves a small gap before the first
        ' body row.
        EWallColmNTableHeader(y, x, t, xl, xw) : y += 20    'ID : 20 150724
        '表本文出力
        Dim tn, ts As String() : ts = New String() {}
        ' Floors are listed from the top floor down to the lowest one.
        For kai As Integer = m_kaisuu - 1 To m_kaimin - 1 Step -1
            '改ページの必要あり？
            If y + 15 > g_print.tao_PrintableHeight Then
                ' A break closes the current page and redraws the header at 0. y is set to 20 to
                ' skip the new header.
                EWallColmNTableNew(yy, x, t, xl, xw) : y = 20
            End If
            g_print.TAO_String((kai + 1).ToString & "階", xr, y, 0) : y += 5
            For col As Integer = 0 To g_colm.GetLength(1) - 1
                ' A column with X position 0 ends the column list for this floor.
                If g_colm(kai, col).Pos.X = 0 Then Exit For
                ' ts is shared across rows. EwallColmN refills it only when the foundation check
                ' is on, and then it becomes the second line of the row.
                tn = EwallColmN(kai, col, ts)
                '改ページの必要あり？
                If y + 15 > g_print.tao_PrintableHeight Then
                    EWallColmNTableNew(yy, x, t, xl, xw) : y = 20
                End If
                ' The next row starts where the printer left off, which is below the second line
                ' when one was printed.
                EwallValueListOut(y, xr, x, tn, ts) : y = g_print.tao_CurrentY
            Next
            y += 10
        Next
        ' Pulls back part of the gap after the last floor, then closes the table with vertical
        ' rules and a bottom line.
        y -= 5 : EwallTableColumnLine(yy, y, x)
        g_print.TAO_Line(xl, y, xw, y, -1, 9) : g_print.tao_CurrentY = y + 5
        ' Ends the page early when less than about 50 units remain, so later output does not begin
        ' too near the bottom.
        If y + 5 > g_print.tao_PrintableHeight - 50 Then
            g_print.TAO_EndPage(0) : g_print.tao_CurrentY = 5
        End If
    End Sub
    ''' <summary>
    ''' Closes the current page's table at the printable bottom, starts a new page and draws the
    ''' header there. top is reset through ByRef so the caller's rules start at 0.
    ''' </summary>
    Private Sub EWallColmNTableNew(ByRef top As Single, ByVal x() As Single, ByVal t() As String _
                                   , ByVal xleft As Single, ByVal xright As Single)
        Dim y As Single = g_print.tao_PrintableHeight
        EwallTableColumnLine(top, y, x)
        g_print.TAO_Line(xleft, y, xright, y, -1, 9)
        g_print.TAO_EndPage(0) : y = 0 : EWallColmNTableHeader(y, x, t, xleft, xright) : top = 0
    End Sub
    '各柱の柱軸力取得(主にの検討用法による)
    Private Function EwallColmN(ByVal kaiindex As Integer, ByVal cindex As Integer, ByRef td As String()) As String()
        ' Builds one table row of formatted sums from m_ewalln. The second index maps to X or Y,
        ' and the third to the forward or reverse sense.
        Dim colmn As String()
        ' In the detailed mode, columns 1 to 4 are the pull-out sums (mode 0) for X→, X←, Y↑ and
        ' Y↓. Columns 5 to 8 are the embedment sums (mode 2).
        If m_powercalc Then
            colmn = New String(8) {}
            colmn(1) = m_ewalln(0, 0, 0, kaiindex, cindex).ToString("0")
            colmn(2) = m_ewalln(0, 0, 1, kaiindex, cindex).ToString("0")
            colmn(3) = m_ewalln(0, 1, 0, kaiindex, cindex).ToString("0")
            colmn(4) = m_ewalln(0, 1, 1, kaiindex, cindex).ToString("0")
            ' The foundation line (mode 3) is filled only when that check is on. Otherwise td
            ' keeps whatever the caller passed in.
            If g_appdata.g_clskiso.g_kisovtcheck = 1 Then
                ReDim td(4)
                td(1) = m_ewalln(3, 0, 0, kaiindex, cindex).ToString("0")
                td(2) = m_ewalln(3, 0, 1, kaiindex, cindex).ToString("0")
                td(3) = m_ewalln(3, 1, 0, kaiindex, cindex).ToString("0")
                td(4) = m_ewalln(3, 1, 1, kaiindex, cindex).ToString("0")
            End If
            If g_appdata.g_merikomivalue = 1 Then
                colmn(5) = m_ewalln(2, 0, 0, kaiindex, cindex).ToString("0")
                colmn(6) = m_ewalln(2, 0, 1, kaiindex, cindex).ToString("0")
                colmn(7) = m_ewalln(2, 1, 0, kaiindex, cindex).ToString("0")
                colmn(8) = m_ewalln(2, 1, 1, kaiindex, cindex).ToString("0")

            Else
                ' With embedment checking off, the embedment columns repeat the pull-out values,
                ' so every cell has text.
                colmn(5) = colmn(1) : colmn(6) = colmn(2)
                colmn(7) = colmn(3) : colmn(8) = colmn(4)
            End If
        Else
            ' The plain mode shows only the forward sense of each direction.
            colmn = New String(4) {}
            colmn(1) = m_ewalln(0, 0, 0, kaiindex, cindex).ToString("0")
            colmn(2) = m_ewalln(0, 1, 0, kaiindex, cindex).ToString("0")
            If g_appdata.g_clskiso.g_kisovtcheck = 1 Then
                ReDim td(2)
                td(1) = m_ewalln(3, 0, 0, kaiindex, cindex).ToString("0")
                td(2) = m_ewalln(3, 1, 0, kaiindex, cindex).ToString("0")

            End If
            If g_appdata.g_merikomivalue = 1 Then
                colmn(3) = m_ewalln(2, 0, 0, kaiindex, cindex).ToString("0")
                colmn(4) = m_ewalln(2, 1, 0, kaiindex, cindex).ToString("0")
            Else
                colmn(3) = colmn(1)
                colmn(4) = colmn(2)
            End If
        End If
        ' Slot 0 is the row label, with the column number counted from 1.
        colmn(0) = "No. " & (cindex + 1).ToString   'ない?異常 150528
        Return colmn
    End Function
    ''' <summary>
    ''' Prints the label at cpos and each value right-aligned 3 units inside its column's right edge
    ''' x(i). With the foundation check on, it then prints td on the next line under the same
    ''' columns, skipping td(0).
    ''' </summary>
    Private Sub EwallValueListOut(ByVal y As Single, ByVal cpos As Single, ByVal x() As Single, ByVal t() As String, ByVal td() As String)
        g_print.TAO_String(t(0), cpos, y, StringAlignment.Near, StringAlignment.Near, 0, False)
        For i As Integer = 1 To t.Length - 1
            g_print.TAO_String(t(i), (x(i)) - 3, y, StringAlignment.Far, StringAlignment.Near, 0, False)
        Next
        If g_appdata.g_clskiso.g_kisovtcheck = 1 Then
            Dim yy As Single = g_print.tao_CurrentY
            For i As Integer = 1 To td.Length - 1
                g_print.TAO_String(td(i), x(i) - 3, yy, StringAlignment.Far, StringAlignment.Near, 0, False)
            Next
        End If
    End Sub
    ''' <summary>
    ''' Rules between columns inside a group start 8 units down, below the group title row. Rules at
    ''' x(0) and at the boundary between groups run the full height.
    ''' </summary>
    Private Sub EwallTableColumnLine(ByVal topy As Single, ByVal bottom As Single, ByVal x() As Single)
        g_print.TAO_Line(x(0), topy, x(0), bottom, -1, 9)
        If m_powercalc Then
            For i As Integer = 1 To 3
                g_print.TAO_Line(x(i), topy + 8, x(i), bottom, -1, 9)
            Next
            ' x(4) separates the pull-out group from the embedment group in the detailed mode, as
            ' x(2) does in the plain mode.
            g_print.TAO_Line(x(4), topy, x(4), bottom, -1, 9)
            For i As Integer = 5 To 7
                g_print.TAO_Line(x(i), topy + 8, x(i), bottom, -1, 9)
            Next
        Else
            g_print.TAO_Line(x(1), topy + 8, x(1), bottom, -1, 9)
            g_print.TAO_Line(x(2), topy, x(2), bottom, -1, 9)
            g_print.TAO_Line(x(3), topy + 8, x(3), bottom, -1, 9)
        End If
    End Sub
    'top は呼び出し元、この項目内で指定する必要なし
    '２ページ以降の場合は呼び戻し先に変更
    Friend Sub EWallColmNTableHeader(ByVal y As Single, ByVal x() As Single, ByVal t() As String _
                                   , ByVal xleft As Single, ByVal xright As Single)
        ' Draws a header of two rows, each 8 units tall. y is passed by value, so the caller must
        ' advance its own position.
        Dim xt As Single = x(x.Length - 1)
        'タイトル位置関連をよろしく
        g_print.TAO_Line(xleft, y, xright, y, -1, 9)
        ' The middle line starts at x(0), so the column-number cell spans both rows and its label
        ' is centred at y+8.
        g_print.TAO_Line(x(0), y + 8, xright, y + 8, -1, 9)
        g_print.TAO_Line(xleft, y + 16, xright, y + 16, -1, 9)
        g_print.TAO_String(t(0), (xleft + x(0)) / 2, y + 8, StringAlignment.Center, StringAlignment.Center, 0, False)
        If m_powercalc Then
            '柱頭柱脚－表題
            If g_appdata.g_clskiso.g_kisovtcheck = 1 Then
                ' Group titles are centred on the middle boundary of each group. For example, in
                ' the detailed mode the first group spans 20 to 100, so its centre is x(2) = 60,
                ' and the second group spans 100 to 180, so its centre is x(6) = 140.
                g_print.TAO_String("上段：引抜力用　下段：基礎引抜力用", x(2), y + 4, StringAlignment.Center, StringAlignment.Center, 0, False)
            Else : g_print.TAO_String("引抜力用", x(2), y + 4, StringAlignment.Center, StringAlignment.Center, 0, False)
            End If
            g_print.TAO_String("めり込み用", x(6), y + 4, StringAlignment.Center, StringAlignment.Center, 0, False)
            ' Column titles are centred between x(i-1) and x(i), the same bounds the values use
            ' for right alignment.
            y += 12
            For i As Integer = 1 To t.Length - 1
                g_print.TAO_String(t(i), (x(i - 1) + (x(i))) / 2, y, StringAlignment.Center, StringAlignment.Center, 0, False)
            Next
        Else
            '柱頭柱脚－表題
            If g_appdata.g_clskiso.g_kisovtcheck = 1 Then
                g_print.TAO_String("上段：引抜力用　下段：基礎引抜力用", x(1), y + 4, StringAlignment.Center, StringAlignment.Center, 0, False)
            Else : g_print.TAO_String("引抜力用", x(1), y + 4, StringAlignment.Center, StringAlignment.Center, 0, False)
            End If
            g_print.TAO_String("めり込み用", x(3), y + 4, StringAlignment.Center, StringAlignment.Center, 0, False)
            y += 12
            For i As Integer = 1 To t.Length - 1
                g_print.TAO_String(t(i), (x(i - 1) + (x(i))) / 2, y, StringAlignment.Center, StringAlignment.Center, 0, False)
            Next
        End If
    End Sub
#End Region
#End Region
End Class
