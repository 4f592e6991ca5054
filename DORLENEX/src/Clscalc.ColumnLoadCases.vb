' Computes column axial load combinations per floor level and prepares beam span load listings.
' EColmPCalc takes the column forces stored in m_ewalln for columns that EwallGerdMidOn finds
' inside a beam span, splits each force into two end shears by the lever rule, and stores them
' through PutXyew. The column helpers add slots of m_colmvn and m_ewalln into combined values, and
' the per-level max scans stop at the first column whose Pos.X is 0; ColmKaiMaxData gathers every
' combination's maximum and its column number. GerdDataInit must run before GerdSpanGLData or
' GerdSpanData, because those read records through the file numbers in m_fileno and the level
' boundaries in m_kairecode that GerdCalcFileOpen fills.
Imports zenteNix
Imports System.Drawing
Imports taowood4.TaoConst

Partial Public Class Clscalc
    Implements IDisposable
    ''' <summary>
    ''' For level kaino and first m_ewalln index m, turns each qualifying column's X and Y forces
    ''' into beam end shears. A column is handled only if a beam on the same level contains it
    ''' strictly inside a span between two consecutive supports. The shears follow the simple-beam
    ''' lever rule: with span 4.0, a = 1.0, b = 3.0 and kx = 1000, Qa = 1000*3/4 = 750 and Qb =
    ''' 1000*1/4 = 250.
    ''' </summary>
    Private Sub EColmPCalc(kaino As Integer, m As Integer)          'EvalCの柱の中央部の接線力計算  kaino:0開始　m:1開始
        Dim ewlist As ArrayList = EwallGerdMidOn(kaino)        '梁の中央部に位置する柱（張間方向）
        Dim colindex As Integer, gerdindex As Integer
        Dim starpos As PointF
        Dim line As taogrfx.TaoLINEPOINT
        Dim s() As Support
        Dim gerdlen As Single, gerda As Single, gerdb As Single
        Dim wx As Xyew
        Dim kx As Integer, ky As Integer
        Dim lastpowerCalc As ForceDirection
        If m_powercalc Then
            lastpowerCalc = ForceDirection.Reverse
        Else
            lastpowerCalc = ForceDirection.Non
        End If
        ' When m_powercalc is False only ForceDirection.Non is processed; otherwise every
        ' direction from Non through Reverse is processed.
        For powerindex As ForceDirection = ForceDirection.Non To lastpowerCalc

            For i As Integer = 0 To ewlist.Count - 1
                colindex = CInt(ewlist.Item(i))
                If colindex >= 0 Then                          '片持ち柱は除く
                    kx = m_ewalln(m, 0, powerindex, kaino, colindex)
                    ky = m_ewalln(m, 1, powerindex, kaino, colindex)
                    starpos = g_colm(kaino, colindex).Pos
                    If kx <> 0 OrElse ky <> 0 Then
                        ' EwallGerdMidOn returns only column indexes, so the beam that contains
                        ' the column is looked up again from its position.
                        gerdindex = GerdMidOn(kaino, starpos)
                        If gerdindex >= 0 Then                  'X方向の外壁の時梁はない
                            s = MemberSupport(kaino + 1, g_gerd(kaino, gerdindex), TaoMember.HARI)
                            ' Walks consecutive support pairs; with fewer than two supports the
                            ' loop body never runs and nothing is stored.
                            For j As Integer = 0 To s.Length - 2
                                line = taogrfx.LineAndPoint(s(j).pos, s(j + 1).pos, starpos)
                                ' A column lying exactly on a support is not taken as inside that
                                ' span, so no shear split is made for it there.
                                If line > taogrfx.TaoLINEPOINT.LEFTEND AndAlso line < taogrfx.TaoLINEPOINT.RIGHTEND Then       '线の上の时
                                    gerdlen = taovalue.PointPointLength(s(j).pos, s(j + 1).pos)   '梁スパン
                                    gerda = taovalue.PointPointLength(s(j).pos, starpos)         '梁始点から柱中心まで
                                    gerdb = gerdlen - gerda                                  '梁終点から柱中心まで

                                    ' The same wx is written for X and then Y, so the Y record
                                    ' keeps every field of the X record except pn1, xy, ph, Qa and
                                    ' Qb.
                                    wx.span = gerdlen
                                    wx.a = gerda
                                    wx.kaino = kaino : wx.member = TaoMember.HASIRA
                                    wx.memberno = colindex + 1
                                    wx.isupmember = s(j).member : wx.isupindex = s(j).index
                                    wx.isupx = s(j).pos.X : wx.isupy = s(j).pos.Y
                                    wx.jsupmember = s(j + 1).member : wx.jsupindex = s(j + 1).index
                                    wx.jsupx = s(j + 1).pos.X : wx.jsupy = s(j + 1).pos.Y
                                    If kx <> 0 Then
                                        wx.pn1 = kx : wx.xy = XYHoukou.XHoukou : wx.ph = powerindex
                                        ' CInt rounds halves to the even integer, so Qa + Qb can
                                        ' differ from the force by one: kx = 5 at midspan gives
                                        ' 2.5 and 2.5, which round to 2 and 2.
                                        wx.Qa = CInt(kx * gerdb / gerdlen)         'j側のQ
                                        wx.Qb = CInt(kx * gerda / gerdlen)
                                        PutXyew(wx)
                                    End If
                                    If ky <> 0 Then
                                        wx.pn1 = ky : wx.xy = XYHoukou.YHoukou : wx.ph = powerindex
                                        wx.Qa = CInt(ky * gerdb / gerdlen)
                                        wx.Qb = CInt(ky * gerda / gerdlen)
                                        PutXyew(wx)
                                    End If
                                    ' Only the first span found for the column receives the
                                    ' shears.
                                    Exit For
                                End If
                            Next
                        End If
                    End If
                End If
            Next
        Next
    End Sub
    ''' <summary>
    ''' Returns the indexes of columns on level clmkai that pass ColmhnTrue, have no column at the
    ''' same position on level clmkai - 1 (SearchColm returns a negative value), and lie strictly
    ''' inside a beam on level clmkai. The result may be empty, and EColmPCalc then stores nothing.
    ''' </summary>
    Private Function EwallGerdMidOn(clmkai As Integer) As ArrayList
        Dim al As New ArrayList
        Dim pos As PointF
        Dim kaiindex As Integer = clmkai, kx As Integer
        For clmindex As Integer = 0 To g_colm.GetLength(1) - 1
            pos = g_colm(clmkai, clmindex).Pos
            ' The scan ends at the first column entry whose X coordinate is 0.
            If pos.X = 0 Then Exit For
            If ColmhnTrue(clmkai, clmindex) Then
                If SearchColm(clmkai - 1, pos) < 0 Then
                    kx = GerdMidOn(kaiindex, pos)           'clmkaiと同じ階の梁
                    If -1 < kx Then
                        al.Add(clmindex)
                    End If
                End If
            End If
        Next
        Return al
    End Function
    ''' <summary>
    ''' Returns the index of the first beam on the level whose segment Pos1 to Pos2 contains pos
    ''' strictly between its ends, or -1 when no beam does. The scan ends at the first beam whose
    ''' Pos1.X is 0.
    ''' </summary>
    Private Function GerdMidOn(gkaiindex As Integer, pos As PointF) As Integer
        Dim pos1 As PointF, pos2 As PointF
        Dim line As taogrfx.TaoLINEPOINT
        For i As Integer = 0 To g_gerd.GetLength(1) - 1
            pos1 = g_gerd(gkaiindex, i).Pos1
            If pos1.X = 0 Then Exit For
            pos2 = g_gerd(gkaiindex, i).Pos2
            line = taogrfx.LineAndPoint(pos1, pos2, pos)
            If line > taogrfx.TaoLINEPOINT.LEFTEND AndAlso line < taogrfx.TaoLINEPOINT.RIGHTEND Then
                Return i
            End If
        Next
        Return -1
    End Function
    ''' <summary>
    ''' Returns a new four-element array holding slots 0 to 3 of m_colmvn for the column. Slots 4
    ''' and 5 are read only through ColmP1 and ColmP2.
    ''' </summary>
    Friend ReadOnly Property ColmN(kaiindex As Integer, colmindex As Integer) As Integer()
        Get
            Dim al(3) As Integer
            For i As Integer = 0 To 3
                al(i) = m_colmvn(i, kaiindex, colmindex)
            Next
            Return al
        End Get
    End Property
    Friend ReadOnly Property ColmG(kaiindex As Integer, colmindex As Integer) As Integer
        Get
            Return m_colmvn(0, kaiindex, colmindex)
        End Get
    End Property
    Friend ReadOnly Property ColmP1(kaiindex As Integer, colmindex As Integer) As Integer
        Get
            Return m_colmvn(4, kaiindex, colmindex)
        End Get
    End Property
    Friend ReadOnly Property ColmP2(kaiindex As Integer, colmindex As Integer) As Integer
        Get
            Return m_colmvn(5, kaiindex, colmindex)
        End Get
    End Property
    Friend ReadOnly Property ColmS(kaiindex As Integer, colmindex As Integer) As Integer
        Get
            Return m_colmvn(3, kaiindex, colmindex)
        End Get
    End Property
    ''' <summary>
    ''' Adds slots 0 and 1 of m_colmvn; for example 1200 + 800 gives 2000.
    ''' </summary>
    Private Function ColmGP1(kaiindex As Integer, colmindex As Integer) As Integer 'max値
        Dim hn As Integer
        hn = m_colmvn(0, kaiindex, colmindex)
        hn += m_colmvn(1, kaiindex, colmindex)
        Return hn
    End Function
    ''' <summary>
    ''' Same as ColmGP1, but adds slot 2 in place of slot 1.
    ''' </summary>
    Private Function ColmGP2(kaiindex As Integer, colmindex As Integer) As Integer 'max値
        Dim hn As Integer
        hn = m_colmvn(0, kaiindex, colmindex)
        hn += m_colmvn(2, kaiindex, colmindex)
        Return hn
    End Function
    ''' <summary>
    ''' ColmGP1 plus the unscaled slot 3.
    ''' </summary>
    Private Function ColmGPS(kaiindex As Integer, colmindex As Integer) As Integer 'max値
        Dim hn As Integer
        hn = ColmGP1(kaiindex, colmindex)
        hn += m_colmvn(3, kaiindex, colmindex)
        Return hn
    End Function
    ''' <summary>
    ''' Slot 3 is scaled by m_snow7 and rounded by CInt before it is added to ColmGP1.
    ''' </summary>
    Private Function ColmGP07S(kaiindex As Integer, colmindex As Integer) As Integer 'snow積雪時
        Dim hn As Integer
        hn = ColmGP1(kaiindex, colmindex)
        hn += CInt(m_colmvn(3, kaiindex, colmindex) * m_snow7)
        Return hn
    End Function
    ''' <summary>
    ''' Uses the ColmGP2 base (slots 0 and 2), while ColmGP135S uses the ColmGP1 base (slots 0 and
    ''' 1); both add slot 3 scaled by m_snow35.
    ''' </summary>
    Friend Function ColmGP235S(kaiindex As Integer, colmindex As Integer) As Integer   'snow積雪時
        Dim hn As Integer
        hn = ColmGP2(kaiindex, colmindex)
        hn += CInt(m_colmvn(3, kaiindex, colmindex) * m_snow35)
        Return hn
    End Function
    Friend Function ColmGP135S(kaiindex As Integer, colmindex As Integer) As Integer   'snow積雪時 損傷制御の時
        Dim hn As Integer
        hn = ColmGP1(kaiindex, colmindex)
        hn += CInt(m_colmvn(3, kaiindex, colmindex) * m_snow35)
        Return hn
    End Function
    ''' <summary>
    ''' Subtracts each signed X value of m_ewalln (first index 0, third index 0 and 1) from ColmGP2
    ''' and keeps the larger result. For example, ColmGP2 = 3000 with +500 and -400 gives 2500 and
    ''' 3400, so 3400 is returned.
    ''' </summary>
    Private Function ColmGPKX(kaiindex As Integer, colmindex As Integer) As Integer
        Dim gpkx As Integer, hn1 As Integer, hn2 As Integer
        gpkx = ColmGP2(kaiindex, colmindex)
        hn1 = gpkx - m_ewalln(0, 0, 0, kaiindex, colmindex)
        hn2 = gpkx - m_ewalln(0, 0, 1, kaiindex, colmindex)
        hn1 = Math.Max(hn1, hn2)
        Return hn1
    End Function
    ''' <summary>
    ''' Elements 0 and 1 hold the X values for third index 0 and 1, and elements 2 and 3 hold the Y
    ''' values. When m_powercalc is False, elements 1 and 3 stay at the array default of 0.
    ''' </summary>
    Friend ReadOnly Property ColmKXKY(kaiindex As Integer, colmindex As Integer) As Integer()
        Get
            Dim al(3) As Integer
            If m_powercalc Then
                al(0) = m_ewalln(0, 0, 0, kaiindex, colmindex)
                al(1) = m_ewalln(0, 0, 1, kaiindex, colmindex)
                al(2) = m_ewalln(0, 1, 0, kaiindex, colmindex)
                al(3) = m_ewalln(0, 1, 1, kaiindex, colmindex)
            Else
                al(0) = m_ewalln(0, 0, 0, kaiindex, colmindex)
                al(2) = m_ewalln(0, 1, 0, kaiindex, colmindex)
            End If
            Return al
        End Get
    End Property
    ''' <summary>
    ''' Same as ColmGPKX, using the Y values (second index 1).
    ''' </summary>
    Private Function ColmGPKY(kaiindex As Integer, colmindex As Integer) As Integer
        Dim gpkx As Integer, hn1 As Integer, hn2 As Integer
        gpkx = ColmGP2(kaiindex, colmindex)
        hn1 = gpkx - m_ewalln(0, 1, 0, kaiindex, colmindex)
        hn2 = gpkx - m_ewalln(0, 1, 1, kaiindex, colmindex)
        hn1 = Math.Max(hn1, hn2)
        Return hn1
    End Function
    ''' <summary>
    ''' ColmGPKX plus slot 3 scaled by m_snow35 and rounded by CInt.
    ''' </summary>
    Private Function ColmGP2SKX(kaiindex As Integer, colmindex As Integer) As Integer   'snow積雪時
        Dim hn As Integer

        hn = ColmGPKX(kaiindex, colmindex)
        hn += CInt(m_colmvn(3, kaiindex, colmindex) * m_snow35)
        Return hn
    End Function
    ''' <summary>
    ''' ColmGPKY plus slot 3 scaled by m_snow35 and rounded by CInt.
    ''' </summary>
    Private Function ColmGP2SKY(kaiindex As Integer, colmindex As Integer) As Integer   'snow積雪時
        Dim hn As Integer
        hn = ColmGPKY(kaiindex, colmindex)
        hn += CInt(m_colmvn(3, kaiindex, colmindex) * m_snow35)
        Return hn
    End Function
    Private Function MerikomiGP1(kaiindex As Integer, colmindex As Integer) As Integer 'max値='ColmGP1
        Return ColmGP1(kaiindex, colmindex)
    End Function
    ''' <summary>
    ''' Unlike ColmGPKX, this adds the absolute X values to ColmGP2 and keeps the larger result. The
    ''' first m_ewalln index is 2 when g_appdata.g_merikomivalue is 1, and 0 otherwise. For example,
    ''' ColmGP2 = 3000 with +500 and -700 gives 3500 and 3700, so 3700 is returned.
    ''' </summary>
    Private Function MerikomiGPKX(kaiindex As Integer, colmindex As Integer) As Integer 'max値  QU小での絶対値
        Dim gkn As Integer, kx(1) As Integer, index As Integer = 0
        gkn = ColmGP2(kaiindex, colmindex)
        If g_appdata.g_merikomivalue = 1 Then index = 2
        kx(0) = m_ewalln(index, 0, 0, kaiindex, colmindex)          '＋方向
        kx(1) = m_ewalln(index, 0, 1, kaiindex, colmindex)
        kx(0) = MerikomiGKValue(gkn, kx(0), kx(1))
        Return kx(0)
    End Function
    ''' <summary>
    ''' Adds gn to the magnitude of each value and returns the larger sum, so the sign of either
    ''' input has no effect.
    ''' </summary>
    Private Function MerikomiGKValue(gn As Integer, hn1 As Integer, hn2 As Integer) As Integer
        If hn1 < 0 Then hn1 = -hn1
        If hn2 < 0 Then hn2 = -hn2
        hn1 += gn
        hn2 += gn
        Return Math.Max(hn1, hn2)
    End Function
    ''' <summary>
    ''' Y counterpart of MerikomiGPKX, reading second index 1.
    ''' </summary>
    Private Function MerikomiGPKY(kaiindex As Integer, colmindex As Integer) As Integer 'max値  QU小での絶対値
        Dim gkn As Integer, kx(1) As Integer, index As Integer = 0
        gkn = ColmGP2(kaiindex, colmindex)
        If g_appdata.g_merikomivalue = 1 Then index = 2
        kx(0) = m_ewalln(index, 1, 0, kaiindex, colmindex)          '＋方向
        kx(1) = m_ewalln(index, 1, 1, kaiindex, colmindex)
        kx(0) = MerikomiGKValue(gkn, kx(0), kx(1))
        Return kx(0)
    End Function

    ''' <summary>
    ''' Computes the same value as ColmGP07S.
    ''' </summary>
    Private Function MerikomiMGP7S(kaiindex As Integer, colmindex As Integer) As Integer 'snow積雪時
        Dim hn As Integer
        hn = ColmGP1(kaiindex, colmindex)
        hn += CInt(m_colmvn(3, kaiindex, colmindex) * m_snow7)
        Return hn
    End Function
    ''' <summary>
    ''' Computes the same value as ColmGPS.
    ''' </summary>
    Private Function MerikomiGPS(kaiindex As Integer, colmindex As Integer) As Integer
        Dim gkn As Integer
        gkn = ColmGP1(kaiindex, colmindex)
        gkn = gkn + m_colmvn(3, kaiindex, colmindex)
        Return gkn
    End Function

    ''' <summary>
    ''' MerikomiGPKX plus slot 3 scaled by m_snow35.
    ''' </summary>
    Private Function MerikomiGP2SKX(kaiindex As Integer, colmindex As Integer) As Integer   'snow積雪時
        Dim hn As Integer
        hn = MerikomiGPKX(kaiindex, colmindex)
        hn += CInt(m_colmvn(3, kaiindex, colmindex) * m_snow35)
        Return hn
    End Function
    Private Function MerikomiGP2SKY(kaiindex As Integer, colmindex As Integer) As Integer
        Dim hn As Integer
        hn = MerikomiGPKY(kaiindex, colmindex)
        hn += CInt(m_colmvn(3, kaiindex, colmindex) * m_snow35)
        Return hn
    End Function
    ''' <summary>
    ''' Fills, for one level, each stress type from GP up to enum value 18 with the largest column
    ''' value of its combination. It also writes the 1-based column number behind that value to
    ''' standermaxcno(kaiindex, type). Because maxno is passed ByRef from one case to the next, and
    ''' each max function writes it only when it finds a value above 0, a case with no positive
    ''' value inherits the previous case's number. A value in the range that has no Case leaves its
    ''' stressdata untouched but still records the current maxno.
    ''' </summary>
    Friend Sub ColmKaiMaxData(kaiindex As Integer, ByRef standerddata As Clscolmcalc.ColmCalcdata, ByRef standermaxcno(,) As Integer)
        Dim maxno As Integer = 0
        For StressType As ColmStressType = ColmStressType.GP To CType(18, ColmStressType)
            Select Case StressType
                Case ColmStressType.GP
                    standerddata.data(StressType).stressdata = ColmGPmax(kaiindex, maxno)                       'Max値ｎｏは覚える
                Case ColmStressType.GP7S
                    standerddata.data(StressType).stressdata = ColmGP07Smax(kaiindex, maxno)
                Case ColmStressType.GPS
                    standerddata.data(StressType).stressdata = ColmGPSmax(kaiindex, maxno)
                Case ColmStressType.GPWM
                    ' Resetting maxno to 0 before the call makes 0 the recorded number when no
                    ' column is positive, instead of the number left by an earlier case.
                    maxno = 0
                    standerddata.data(StressType).stressdata = ColmGPmax(kaiindex, maxno)
                Case ColmStressType.GPWQ
                    maxno = 0
                    standerddata.data(StressType).stressdata = ColmGPmax(kaiindex, maxno)
                Case ColmStressType.GPKX
                    standerddata.data(StressType).stressdata = ColmKaiGPKxmax(kaiindex, maxno)
                Case ColmStressType.GPKY
                    standerddata.data(StressType).stressdata = ColmKaiGPKymax(kaiindex, maxno)
                Case ColmStressType.GPXS
                    standerddata.data(StressType).stressdata = ColmGPSKxmax(kaiindex, maxno)
                Case ColmStressType.GPYS
                    standerddata.data(StressType).stressdata = ColmGPSKymax(kaiindex, maxno)
                Case ColmStressType.GP35S
                    standerddata.data(StressType).stressdata = ColmGP35SMax(kaiindex, maxno)
                Case ColmStressType.GPWMS
                    maxno = 0
                    standerddata.data(StressType).stressdata = ColmGP35SMax(kaiindex, maxno)

                Case ColmStressType.MGP
                    standerddata.data(StressType).stressdata = MerikomiColmGPmax(kaiindex, maxno)
                Case ColmStressType.MGPKX
                    standerddata.data(StressType).stressdata = MerikomiKaiGPKxmax(kaiindex, maxno)
                Case ColmStressType.MGPKY
                    standerddata.data(StressType).stressdata = MerikomiKaiGPKymax(kaiindex, maxno)
                Case ColmStressType.MGP7S
                    standerddata.data(StressType).stressdata = MerikomiGP07Smax(kaiindex, maxno)
                Case ColmStressType.MGPS
                    standerddata.data(StressType).stressdata = MerikomiGPSmax(kaiindex, maxno)
                Case ColmStressType.MGPKXS
                    standerddata.data(StressType).stressdata = MerikomiGP2SKxmax(kaiindex, maxno)
                Case ColmStressType.MGPKYS
                    standerddata.data(StressType).stressdata = MerikomiGP2SKymax(kaiindex, maxno)
            End Select

            ' The stored number is the column index plus one, so 0 means no column gave a value
            ' above 0.
            standermaxcno(kaiindex, StressType) = maxno          'colmnoを一つずらし
        Next
    End Sub
    ''' <summary>
    ''' Scans the used columns of the level and keeps the strictly largest ColmGP1 value. Ties keep
    ''' the first column, and when every value is 0 or below the function returns 0 and leaves
    ''' colmno as it was.
    ''' </summary>
    Friend Function ColmGPmax(kaiindex As Integer, ByRef colmno As Integer) As Integer '柱のGP最大値を求める
        Dim max As Integer, cn As Integer
        max = 0
        For i As Integer = 0 To g_colm.GetLength(1) - 1
            If g_colm(kaiindex, i).Pos.X = 0 Then Exit For
            cn = ColmGP1(kaiindex, i)
            If cn > max Then max = cn : colmno = i + 1
        Next
        Return max
    End Function
    ''' <summary>
    ''' Same scan as ColmGPmax, using ColmGP07S.
    ''' </summary>
    Friend Function ColmGP07Smax(kaiindex As Integer, ByRef colmno As Integer) As Integer
        Dim max As Integer, cn As Integer
        max = 0
        For i As Integer = 0 To g_colm.GetLength(1) - 1
            If g_colm(kaiindex, i).Pos.X = 0 Then Exit For
            cn = ColmGP07S(kaiindex, i)
            If cn > max Then max = cn : colmno = i + 1
        Next
        Return max
    End Function
    ''' <summary>
    ''' Same scan as ColmGPmax, using ColmGPS.
    ''' </summary>
    Friend Function ColmGPSmax(kaiindex As Integer, ByRef colmno As Integer) As Integer '柱のGP最大値を求める  snow考慮
        Dim max As Integer, cn As Integer
        max = 0
        For i As Integer = 0 To g_colm.GetLength(1) - 1
            If g_colm(kaiindex, i).Pos.X = 0 Then Exit For
            cn = ColmGPS(kaiindex, i)
            If cn > max Then max = cn : colmno = i + 1
        Next
        Return max
    End Function
    ''' <summary>
    ''' Same scan as ColmGPmax, using ColmGPKX.
    ''' </summary>
    Friend Function ColmKaiGPKxmax(kaiindex As Integer, ByRef colmno As Integer) As Integer
        Dim max As Integer, cn As Integer
        max = 0
        For i As Integer = 0 To g_colm.GetLength(1) - 1
            If g_colm(kaiindex, i).Pos.X = 0 Then Exit For
            cn = ColmGPKX(kaiindex, i)
            If cn > max Then max = cn : colmno = i + 1
        Next
        Return max
    End Function
    ''' <summary>
    ''' Same scan as ColmGPmax, using ColmGPKY.
    ''' </summary>
    Friend Function ColmKaiGPKymax(kaiindex As Integer, ByRef colmno As Integer) As Integer
        Dim max As Integer, cn As Integer
        max = 0
        For i As Integer = 0 To g_colm.GetLength(1) - 1
            If g_colm(kaiindex, i).Pos.X = 0 Then Exit For
            cn = ColmGPKY(kaiindex, i)
            If cn > max Then max = cn : colmno = i + 1
        Next
        Return max
    End Function
    ''' <summary>
    ''' Same scan as ColmGPmax, using ColmGP2SKX.
    ''' </summary>
    Friend Function ColmGPSKxmax(kaiindex As Integer, ByRef colmno As Integer) As Integer  'Snow時
        Dim max As Integer, cn As Integer
        max = 0
        For i As Integer = 0 To g_colm.GetLength(1) - 1
            If g_colm(kaiindex, i).Pos.X = 0 Then Exit For
            cn = ColmGP2SKX(kaiindex, i)
            If cn > max Then max = cn : colmno = i + 1
        Next
        Return max
    End Function
    ''' <summary>
    ''' Same scan as ColmGPmax, using ColmGP2SKY.
    ''' </summary>
    Friend Function ColmGPSKymax(kaiindex As Integer, ByRef colmno As Integer) As Integer  'Snow時
        Dim max As Integer, cn As Integer
        max = 0
        For i As Integer = 0 To g_colm.GetLength(1) - 1
            If g_colm(kaiindex, i).Pos.X = 0 Then Exit For
            cn = ColmGP2SKY(kaiindex, i)
            If cn > max Then max = cn : colmno = i + 1
        Next
        Return max
    End Function
    ''' <summary>
    ''' Scans with ColmGP135S, not ColmGP235S, so the base is slots 0 and 1.
    ''' </summary>
    Friend Function ColmGP35SMax(kaiindex As Integer, ByRef colmno As Integer) As Integer
        Dim max As Integer, cn As Integer
        max = 0
        For i As Integer = 0 To g_colm.GetLength(1) - 1
            If g_colm(kaiindex, i).Pos.X = 0 Then Exit For
            cn = ColmGP135S(kaiindex, i)
            If cn > max Then max = cn : colmno = i + 1
        Next
        Return max
    End Function
    ''' <summary>
    ''' Produces the same value and column number as ColmGPmax.
    ''' </summary>
    Friend Function MerikomiColmGPmax(kaiindex As Integer, ByRef colmno As Integer) As Integer '柱のGP最大値を求める
        Dim max As Integer, cn As Integer
        max = 0
        For i As Integer = 0 To g_colm.GetLength(1) - 1
            If g_colm(kaiindex, i).Pos.X = 0 Then Exit For
            cn = ColmGP1(kaiindex, i)
            If cn > max Then max = cn : colmno = i + 1
        Next
        Return max
    End Function
    ''' <summary>
    ''' Must be called before any beam span query, since those read through m_fileno and
    ''' m_kairecode.
    ''' </summary>
    Friend Sub GerdDataInit()
        GerdCalcFileOpen()
    End Sub
    ''' <summary>
    ''' Gathers the load records for every span of one beam into q, indexed as (span, load slot,
    ''' record). Interior spans run between consecutive supports. gerd.F = 1 adds a leading span
    ''' from Pos1 to the first support, 2 adds a trailing span from the last support to Pos2, and 3
    ''' adds both. For example, three supports with F = 3 give four spans: q(0) is Pos1 to s(0),
    ''' q(1) and q(2) are interior, and q(3) is s(2) to Pos2.
    ''' </summary>
    Friend Function GerdSpanGLData(gkaiindex As Integer, gindex As Integer, ByRef q(,,) As Xyq) As String()
        Dim gerd As TaoLoadMember = g_gerd(gkaiindex, gindex)
        Dim s() As Support = MemberSupport(gkaiindex + 1, gerd, TaoMember.HARI)
        Dim maxcount As Integer = 0
        Dim spancount As Integer = s.Length - 1
        Dim lastsup As Integer = spancount
        If gerd.F = 1 OrElse gerd.F = 2 Then
            spancount += 1
        ElseIf gerd.F = 3 Then
            spancount += 2
        End If
        ' With maxcount 0, the record dimension starts with length 1 and grows below as longer
        ' spans are found.
        ReDim q(spancount - 1, 3, maxcount)
        Dim xq(,) As Xyq
        Dim qcount As Integer
        Dim startno As Integer = 0
        Dim data(spancount - 1) As String
        If gerd.F = 1 OrElse gerd.F = 3 Then
            xq = GerdSpanXyqData(gkaiindex, gerd.Pos1, s(0).pos)
            qcount = xq.GetLength(1) - 1
            If qcount >= 0 Then
                If qcount > maxcount Then
                    ' ReDim Preserve may change only the last dimension, so only the record count
                    ' grows, and rows already filled are kept.
                    ReDim Preserve q(spancount - 1, 3, qcount)
                    maxcount = qcount
                End If
                For j As Integer = 0 To qcount
                    For k As Integer = 0 To 2
                        q(0, k, j) = xq(k, j)
                    Next
                Next
                data(0) = GerdGLLoadData(xq, 0)
                ' Interior spans move up by one when the leading span produced records.
                startno = 1
            End If
        End If
        ' lastsup is the index of the last support, so this loop visits the pairs s(0)-s(1)
        ' through s(lastsup-1)-s(lastsup).
        For i As Integer = 0 To lastsup - 1
            xq = GerdSpanXyqData(gkaiindex, s(i).pos, s(i + 1).pos)
            qcount = xq.GetLength(1) - 1
            If qcount >= 0 Then
                If qcount > maxcount Then
                    ReDim Preserve q(spancount - 1, 3, qcount)
                    maxcount = qcount
                End If
                For j As Integer = 0 To qcount
                    For k As Integer = 0 To 2
                        q(i + startno, k, j) = xq(k, j)
                    Next
                Next
            End If
        Next
        If gerd.F = 2 OrElse gerd.F = 3 Then
            xq = GerdSpanXyqData(gkaiindex, s(lastsup).pos, gerd.Pos2)
            qcount = xq.GetLength(1) - 1
            If qcount >= 0 Then
                If qcount > maxcount Then
                    ReDim Preserve q(spancount - 1, 3, qcount)
                    maxcount = qcount
                End If
                For j As Integer = 0 To qcount
                    For k As Integer = 0 To 2
                        q(spancount - 1, k, j) = xq(k, j)
                    Next
                Next
            End If
        End If
        Return data
    End Function
    ''' <summary>
    ''' Reads one span's records between pos1 and pos2 and formats them as text; loadtype follows
    ''' the rule in GerdGLLoadData.
    ''' </summary>
    Friend Function GerdSpanData(kaino As Integer, pos1 As PointF, pos2 As PointF, loadtype As Integer) As String
        Dim xq(,) As Xyq = GerdSpanXyqData(kaino, pos1, pos2)
        Dim str As String = GerdGLLoadData(xq, loadtype)
        Return str
    End Function
    ''' <summary>
    ''' Builds one text line per record and load slot. A loadtype of 0 formats slots 0 to 2,
    ''' labelled G, P1 and P2; any other value formats only slot 3, labelled S. Area-type members
    ''' give a "W" line showing unit times the mean of h1 and h2, the member name, number and
    ''' formula, and then a, b and c. For example, unit 600 with h1 2.4 and h2 2.8 gives 600 * 2.6 =
    ''' 1560. Column, beam, PLOAD and TUKA members give a "P" line with unit, name and a, and every
    ''' other member is skipped.
    ''' </summary>
    Private Function GerdGLLoadData(q(,) As Xyq, loadtype As Integer) As String
        Dim data As String = ""
        Dim str As String
        Dim unitload As Integer
        Dim xq As Xyq
        Dim loadkind As String = ""
        Dim noname As String
        Dim startp As Integer, endp As Integer
        If loadtype = 0 Then
            startp = 0
            endp = 2
        Else
            startp = 3
            endp = 3
        End If
        For j As Integer = 0 To q.GetLength(1) - 1
            For p As Integer = startp To endp
                xq = q(p, j)
                Select Case p
                    Case 0
                        loadkind = "(G) = "
                    Case 1
                        loadkind = "(P1) = "
                    Case 2
                        loadkind = "(P2) = "
                    Case 3
                        loadkind = "(S) = "
                End Select
                noname = "No." & (xq.memberindex + 1).ToString()
                Select Case xq.member
                    Case TaoMember.KABE, TaoMember.TESURI, TaoMember.INWALL, TaoMember.TUMAKABE, TaoMember.WLOAD,
                         TaoMember.YUKA, TaoMember.BALC, TaoMember.YANE, TaoMember.YUKA3, TaoMember.BALC3, TaoMember.YANE3
                        unitload = CInt(xq.unit * (xq.h1 + xq.h2) / 2.0F)
                        str = "W" & loadkind & unitload.ToString()
                        data &= taostring.LeftAdjust(str, 24)
                        ' Member values above 31 are looked up 9 entries lower in g_MemberProp.
                        If CInt(xq.member) > 31 Then
                            str = g_MemberProp(CInt(xq.member) - 9).loadname
                        Else
                            str = g_MemberProp(CInt(xq.member)).loadname
                        End If
                        str &= noname
                        str = str & "(" & xq.unit.ToString() & "*" & ((xq.h1 + xq.h2) / 2.0F).ToString("0.000") & ")"
                        data &= taostring.LeftAdjust(str, 24)
                        data &= taostring.LeftAdjust(xq.a.ToString("0.000"), 12)
                        data &= taostring.LeftAdjust(xq.b.ToString("0.000"), 12)
                        data = data & taostring.LeftAdjust(xq.c.ToString("0.000"), 12) & vbCrLf
                        Continue For
                    ' This Case is empty, so these members leave the Select and fall through to
                    ' the "P" formatting below.
                    Case TaoMember.HASIRA, TaoMember.HARI, TaoMember.PLOAD, TaoMember.TUKA
                    Case Else
                        Continue For
                End Select
                str = "P" & loadkind & xq.unit.ToString()
                data &= taostring.LeftAdjust(str, 24)
                str = g_MemberProp(CInt(xq.member)).loadname
                data &= taostring.LeftAdjust(str, 24)
                data = data & taostring.LeftAdjust(xq.a.ToString("0.000"), 12) & vbCrLf
            Next
        Next
        Return data
    End Function
    ''' <summary>
    ''' Collects, for each of the four load files, the records of level kaino whose supports are
    ''' columns or beams and whose i and j support points match pos1 and pos2. Row i of the result
    ''' belongs to file i, and the column count grows to the longest row, so shorter rows keep
    ''' default entries. With no match the empty array is returned, and callers detect it when
    ''' GetLength(1) - 1 is -1.
    ''' </summary>
    Private Function GerdSpanXyqData(kaino As Integer, pos1 As PointF, pos2 As PointF) As Xyq(,)
        Dim startrecode As Integer, endrecode As Integer
        Dim xq As Xyq
        Dim fileno As Integer
        Dim qdata(-1, -1) As Xyq
        Dim count As Integer
        For i As Integer = 0 To 3
            startrecode = 1
            endrecode = m_kairecode(i, kaino)
            ' Records run from the top level down, each level's block ending at its marker record,
            ' so a lower level starts just after the next higher level's marker. For example,
            ' markers at 10 for level 2 and 25 for level 1 make level 1 read records 11 to 25. The
            ' top level (kaino = m_kaisuu) starts at record 1.
            If kaino < m_kaisuu Then startrecode = m_kairecode(i, kaino + 1) + 1
            fileno = m_fileno(i)
            ' count restarts for each file, so every file fills its own row from column 0.
            count = 0
            For recno As Integer = startrecode To endrecode
                xq = FileGetXyq(fileno, recno)
                If XyQGerdTrue(xq) Then
                    If GerdPosTrue(xq, pos1, pos2) Then
                        ' Adds one column whenever a row reaches the current width.
                        If Not count < qdata.GetLength(1) Then ReDim Preserve qdata(3, count)
                        qdata(i, count) = xq
                        count += 1
                    End If
                End If
            Next
        Next
        Return qdata
    End Function
    ''' <summary>
    ''' Matches only when the i support equals pos1 and the j support equals pos2 exactly, so a
    ''' record stored in the opposite orientation is not matched.
    ''' </summary>
    Private Function GerdPosTrue(mxyq As Xyq, pos1 As PointF, pos2 As PointF) As Boolean
        If taovalue.PointPointLength(mxyq.isupx, mxyq.isupy, pos1.X, pos1.Y) = 0 Then
            If taovalue.PointPointLength(mxyq.jsupx, mxyq.jsupy, pos2.X, pos2.Y) = 0 Then Return True
        End If
        Return False
    End Function
    Private Function XyQGerdTrue(mxyq As Xyq) As Boolean
        Dim ret As Boolean = False
        If mxyq.isupmember = TaoMember.HASIRA OrElse mxyq.isupmember = TaoMember.HARI Then
            If mxyq.jsupmember = TaoMember.HASIRA OrElse mxyq.jsupmember = TaoMember.HARI Then ret = True
        End If
        Return ret
    End Function
    ''' <summary>
    ''' Opens one random-access file per entry of longtimeload, named from g_workdir, and records in
    ''' m_kairecode the record number of each level's marker. A marker is a record whose kaino is
    ''' negative; the level is the absolute value of kaino. The ReDim clears all earlier markers,
    ''' and a level without a marker stays 0.
    ''' </summary>
    Private Sub GerdCalcFileOpen()
        Dim filename(3) As String
        ReDim m_kairecode(3, m_kaisuu)
        Dim recno As Integer
        Dim xq As Xyq
        For i As Integer = 0 To longtimeload.Length - 1
            filename(i) = g_workdir & "\nql.10" & i.ToString()
            ' FreeFile returns the next unused file number, so it is called for each file just
            ' before that file is opened.
            m_fileno(i) = FreeFile()
            ' The record length is the size of one Xyq, so record numbers map directly to stored
            ' structures.
            FileOpen(m_fileno(i), filename(i), OpenMode.Random, OpenAccess.Default, OpenShare.Default, Len(xq))
            recno = 1
            Do While Not EOF(m_fileno(i))
                xq = FileGetXyq(m_fileno(i), recno)
                ' If a level has several markers, the last one wins.
                If xq.kaino < 0 Then m_kairecode(i, -xq.kaino) = recno
                recno += 1
            Loop
        Next
    End Sub
    Private Function FileGetXyq(fileno As Integer, recodeno As Integer) As Xyq
        Dim xq As Xyq
        FileGet(fileno, xq, recodeno)
        Return xq
    End Function
End Class
