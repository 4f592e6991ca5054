' Builds strip-footing records, one per ground-beam segment in g_gerd, and checks each one for
' soil pressure and base-slab reinforcement. Where a footing is eccentric, it also checks torsion
' in the ground beam and moment in the crossing beams. MakeNunoData fills m_nunodata from the beam
' table, applies user-specified sizes through Custom2Nuno, and then NunoDataSet attaches column
' loads, average soil pressure and its ratio to the effective bearing capacity. The report
' functions read these records, and FgNunoOne and NunoReCalc write stress, area and ratio back
' into m_nunodata. Eccentric segments are found either by a non-zero hensin field in m_nunodata
' or, through HensinIndex, by a non-zero ninth field in the comma-separated m_CustomNuno entries.
Option Compare Text
Option Strict Off
Option Explicit On

Imports zenteNix.taovalue
Imports zenteNix.taogrfx
Imports zenteNix.taostring

Partial Public Class clskiso : Implements System.IDisposable

                                                                                '(上下2段での賄い検討時の上り段鉄筋中心までの長さ)

    Private Sub MakeNunoData()
        ' Clears the table so a rebuild never appends to records from an earlier run.
        ReDim m_nunodata(-1)
        ' Self-weight per metre of the upstand in kN/m, from height and thickness in mm times 24
        ' kN/m3. For example, g_nunoh 600 and g_nunot 150 give 24 * 0.6 * 0.15 = 2.16 kN/m.
        ' NunoDataSet and NunoReCalc multiply this value by segment length.
        g_nunokisowei = 24 * g_nunoh / 1000 * g_nunot / 1000                 '布基礎の単位長さ（１ｍ）当りの荷重　高さG1/1000*Ｔ1/1000*24KN/m3
        Dim gindex As Integer
        'まず大梁処理を行う
        For gindex = 0 To g_gerd.GetLength(1) - 1
            ' An entry whose Pos1.X is 0 marks the end of the used beam entries, so later columns
            ' of g_gerd are never turned into footings.
            If g_gerd(0, gindex).Pos1.X = 0 Then
                Exit For
            End If
            ' Appends one record per beam, so record index equals beam index for every entry
            ' before the terminator.
            MakeNunoData(gindex)
        Next
        ' User-specified widths and eccentricities are transferred before the common calculation
        ' below reads the records.
        Custom2Nuno()           '布基礎寸法ユーザー指定をテーブルへ転記する（偏心時の布基礎幅とユーザー指定で偏心距離指定がある時の転記) 

        ' Must run last, because it needs the column lists, lengths and areas set by the per-beam
        ' pass.
        NunoDataSet()                                               '共通の計算項目のセット
    End Sub

    'この関数はg_gerdの梁区間一つに対して１つの布基礎データを作成する
    Private Sub MakeNunoData(ByVal gindex As Integer)
        ' The new record goes at the current end of the array, which is grown by one with ReDim
        ' Preserve below.
        Dim index As Integer = m_nunodata.Length
        Dim kuiki As NunoKiso
        Dim width As Single
        Dim pos1, pos2 As PointF
        width = g_gerd(0, gindex).F
        ' A beam with no positive width of its own takes the default footing width g_nunob.
        If width <= 0 Then width = g_nunob
        pos1 = g_gerd(0, gindex).Pos1
        pos2 = g_gerd(0, gindex).Pos2
        kuiki = New NunoKiso
        kuiki.gno = gindex + 1
        kuiki.length = PointPointLength(pos1, pos2)                     '梁区間長さ
        kuiki.width = width                                             '基礎梁巾
        ' A record that arrives with no depth gets the default depth g_nunod.
        If kuiki.based = 0 Then kuiki.based = g_nunod                   '基礎梁せい(cm)
        ' Area in square metres, from length in metres and width in mm. For example, 3.64 m * 450
        ' mm / 1000 = 1.638 before To45Adust is applied with 3 digits.
        kuiki.area = To45Adust(kuiki.length * width / 1000, 3)
        kuiki.xjiku1 = JikuNameX(pos1.X)                                'Pos1のX事Y軸名称
        kuiki.yjiku1 = JikuNameY(pos1.Y)
        kuiki.xjiku2 = JikuNameX(pos2.X)                                'Pos2のX事Y軸名称
        kuiki.yjiku2 = JikuNameY(pos2.Y)
        kuiki.pos1 = pos1
        kuiki.pos2 = pos2
        ReDim Preserve m_nunodata(index)
        m_nunodata(index) = kuiki
    End Sub

    '梁交差でのスパンの計算(偏芯時の計算に使用）  Indexは計算するgerd()のインデックス
    Friend Function NejiriSpan(ByVal index As Integer, ByRef glist() As Integer, ByRef cross() As PointF) As Single()
        ' Finds the points where other beams end on beam index, sorts them along it and returns
        ' the distances between neighbouring points. The ByRef glist and cross arrays receive the
        ' matching beam indices and points in the same sorted order.
        Dim pos1, pos2, pos3, pos4 As PointF
        Dim crossp As PointF
        Dim maxgindex As Integer
        Dim slist() As Single
        Dim point As TaoLINEPOINT
        Dim spanpos As Integer

        pos1 = g_gerd(0, index).Pos1
        pos2 = g_gerd(0, index).Pos2
        maxgindex = g_gerd.GetLength(1)
        ' Both output arrays are reset here, so callers may pass in arrays left over from an
        ' earlier segment.
        ReDim cross(-1)
        ReDim glist(-1)
        spanpos = 0
        For j As Integer = 0 To maxgindex - 1
            pos3 = g_gerd(0, j).Pos1
            ' Same end-of-list marker as in MakeNunoData: the scan stops at the first entry whose
            ' Pos1.X is 0.
            If pos3.X = 0 Then Exit For
            pos4 = g_gerd(0, j).Pos2
            If j <> index Then
                ' The final argument 4 is passed to LineCrossPoint with the two segments; crossp
                ' receives the intersection.
                point = LineCrossPoint(pos1, pos2, pos3, pos4, crossp, 4)
                ' Keeps only results classified from Pos1 through CROSSP2. The intersection is
                ' then tested against the other beam.
                If point >= TaoLINEPOINT.Pos1 AndAlso point <= TaoLINEPOINT.CROSSP2 Then                    '包含点の時は除く
                    point = LineAndPoint(pos3, pos4, crossp)
                    ' Records a crossing only when it falls on an end of beam j, so beams that
                    ' pass straight through this segment do not count as supports.
                    If point = TaoLINEPOINT.Pos1 OrElse point = TaoLINEPOINT.CROSSP2 Then              '対象ラインの端部で交点の時
                        ReDim Preserve cross(spanpos)
                        ReDim Preserve glist(spanpos)
                        cross(spanpos) = crossp
                        glist(spanpos) = j
                        spanpos += 1
                    End If
                End If
            End If
        Next
        ' A copy of the unsorted points is taken first, because PointFSort reorders cross in place
        ' and glist has to follow the same permutation.
        Dim found() As PointF = CType(cross.Clone(), PointF())
        PointFSort(cross)                                               '交点座標の並べ替え
        ' glist follows its crossing point to the sorted place (equal points take the same key).
        Dim sorted() As PointF = cross
        ' Each original point is keyed by its position in the sorted array, and Array.Sort moves
        ' glist by those keys. For example, unsorted points B, A, C get keys 1, 0, 2, so glist
        ' becomes the beam for A, then B, then C.
        Array.Sort(Array.ConvertAll(found, Function(p) Array.IndexOf(sorted, p)), glist)
        'スパンを求める（交点が2つ未満の時はスパンなし）
        ReDim slist(Math.Max(spanpos - 2, -1))
        For l As Integer = 0 To spanpos - 2
            slist(l) = PointPointLength(cross(l), cross(l + 1))
        Next
        Return slist
    End Function

    ''' <summary>
    ''' Returns the largest span and writes its position to spanindex. Because the comparison is
    ''' strict, the first of equal maxima wins. If every span is 0 or the array is empty, the result
    ''' is 0 and spanindex keeps the caller's value.
    ''' </summary>
    Private Function MaxSpan(ByVal span() As Single, ByRef spanindex As Integer) As Single
        Dim maxvalue As Single = 0
        For i As Integer = 0 To span.Length - 1
            If span(i) > maxvalue Then
                maxvalue = span(i)
                spanindex = i
            End If
        Next
        MaxSpan = maxvalue
    End Function

    '区間における偏心値の計算
    Friend Function NunoHensinValueSet(ByVal index As Integer) As Single
        Dim width As Single
        Dim kindex As Integer
        Dim gerdb As Single
        Dim hensin As Single
        width = m_nunodata(index).width
        kindex = m_nunodata(index).kisofgtype
        gerdb = gerdtype(kindex).gerdb
        ' This equals (width - gerdb) / 2, the offset of the footing centre from the beam centre
        ' when one edge is flush. For example, width 600 and gerdb 150 give 600 - 375 = 225.
        hensin = width - (width + gerdb) / 2
        m_nunodata(index).hensin = hensin
        ' Besides setting the record field, the value is registered in the eccentricity list
        ' through NunoHensinListAdd.
        NunoHensinListAdd(hensin, index)
        Return hensin
    End Function

    '偏芯個所のindexエリアを求める（２重配筋等の時に使用)
    Friend Function NunoHensinIndex() As Integer()
        ' Collects the indices of records whose hensin is non-zero, in ascending order. The result
        ' is an empty array when none are eccentric.
        Dim maxbase As Integer = m_nunodata.Length
        Dim hensinindex() As Integer = {}
        Dim i As Integer = 0
        For index As Integer = 0 To maxbase - 1
            If m_nunodata(index).hensin = 0 Then Continue For
            ReDim Preserve hensinindex(i)
            hensinindex(i) = index
            i += 1
        Next
        Return hensinindex
    End Function


    '   引数で渡される基礎幅と偏芯距離がデーダーテーブルと異なっていればテーブル値を再設定する関数
    ' 戻り値：Ture-変更なし    False-設定し直した。
    Friend Function NunoPropSet(ByVal index As Integer, ByVal nunow As Single, ByVal nunod As Single, ByVal hensin As Single) As Boolean
        ' If any of width, depth or eccentricity differs, all three are overwritten and False is
        ' returned. True means the record already matched and nothing was written.
        If m_nunodata(index).width <> nunow Then GoTo NEXTSTEP
        If m_nunodata(index).based <> nunod Then GoTo NEXTSTEP
        If m_nunodata(index).hensin <> hensin Then GoTo NEXTSTEP
        Return True
NEXTSTEP:
        m_nunodata(index).width = nunow
        m_nunodata(index).based = nunod
        m_nunodata(index).hensin = hensin
        Return False
    End Function

    '基礎データの基礎幅、基礎深さ、偏芯　によるエラー情報を作成
    Friend Function NunoPropCheck(ByVal basewidth As Single, ByVal basedepth As Single, ByVal hensin As Single) As Boolean
        ' Returns True when any of width, depth or eccentricity differs from the defaults g_nunob,
        ' g_nunod and 0. The test uses exact Single equality, so a value off by rounding counts as
        ' different.
        Dim fnResult As Boolean
        fnResult = (basewidth = g_nunob)
        fnResult = fnResult And (basedepth = g_nunod)
        fnResult = fnResult And (hensin = 0)
        Return Not fnResult
    End Function

    'NunoDataの共通項目の計算を行う
    Private Sub NunoDataSet()
        Dim valide As Single                            '有効地耐力度
        Dim index As Integer
        ' The effective bearing capacity is computed once and shared by every record. As a side
        ' effect, NunoValideFe also refreshes g_nunowei and g_nunoweisiki.
        valide = NunoValideFe()                                         '布基礎の自重を地耐力度から引いた地耐力度を計算
        For index = 0 To m_nunodata.Length - 1
            ' The array element is passed ByRef, so the overload below updates m_nunodata in
            ' place.
            NunoDataSet(m_nunodata(index), valide)
        Next
    End Sub

    '共通の布基礎項目をセットする
    Private Sub NunoDataSet(ByRef nuno As NunoKiso, ByVal fe As Single)
        Dim columlist As ArrayList
        Dim keylist As New ArrayList
        Dim pos1, pos2 As PointF
        Dim ratio As Single
        Dim str1 As String

        pos1 = nuno.pos1
        pos2 = nuno.pos2
        ' Collects the columns lying along the segment between pos1 and pos2. That list is kept on
        ' the record for the later load report in FgNunoOne.
        columlist = SearchColms(0, pos1, pos2, keylist)                         '柱リストの作成
        nuno.columlist = columlist
        '長期柱軸力の計算
        str1 = ""
        ' All three load totals reuse str1 for the formula text; the text is discarded here and
        ' only the numbers are kept.
        nuno.glweight = g_appdata.g_clscalc.ColmListTotalN(1, VloadType.GP1LOAD, columlist, str1)
        'ＧＬ１７積雪時
        nuno.longsnowwei = g_appdata.g_clscalc.ColmListTotalN(1, VloadType.GP17S, columlist, str1)
        'ＧＬ１３，５積雪時
        nuno.shortsnowwei = g_appdata.g_clscalc.ColmListTotalN(1, VloadType.GP135S, columlist, str1)
        ' The perpendicular direction is chosen from the beam direction. If neither axis is
        ' returned, ewalln1 and ewalln2 are left as they were.
        Select Case HoukouTime2XYJiku(nuno.pos1, nuno.pos2)
            Case JikuXY.XJiku                                                                       '梁の方向X軸方向
                nuno.ewalln1 = g_appdata.g_clscalc.FgColmHn(columlist, XYHoukou.YHoukou, 0)         '1段目直交方向に存在する柱の幅の合計値を求める1段目の時
                nuno.ewalln2 = g_appdata.g_clscalc.FgColmHn(columlist, XYHoukou.YHoukou, 1)         '2段目の時
            Case JikuXY.YJiku                                                                       '梁の方向がｙ方向
                nuno.ewalln1 = g_appdata.g_clscalc.FgColmHn(columlist, XYHoukou.XHoukou, 0)         '1段目直交方向に存在する柱の幅の合計値を求める1段目の時
                nuno.ewalln2 = g_appdata.g_clscalc.FgColmHn(columlist, XYHoukou.XHoukou, 1)         '2段目の時
        End Select
        '基礎自重計算  fe'=fe-基礎自重
        Dim fgweight As Single
        ' Upstand weight for the segment, g_nunokisowei times length in metres.
        fgweight = g_nunokisowei * nuno.length                          '基礎区間立ち上り部体積による重量
        ' Only the column load is scaled by g_kisofalph; the upstand weight is added unscaled.
        Dim w As Single = nuno.glweight * g_kisofalph + fgweight
        ' Average soil pressure in kN/m2. For example, column load 50 kN, g_kisofalph 1.1 and
        ' upstand 2.16 * 4 = 8.64 kN give w = 63.64 kN, and over an area of 1.8 m2 that is 35.36
        ' kN/m2.
        nuno.stress = w / nuno.area                                     '平均地反力 w/(B*L)
        ' Ratio to the effective bearing capacity; above 1 means the pressure exceeds it. A zero
        ' fe gives an infinite Single, not an exception.
        ratio = nuno.stress / fe                                        '地反力度
        nuno.ratio = ratio
        ' The upstand weight is folded into all three totals only after stress has been computed,
        ' so it is not counted twice. NunoReCalc removes it again from glweight.
        nuno.glweight += fgweight
        nuno.longsnowwei += fgweight
        nuno.shortsnowwei += fgweight
    End Sub

    ''' <summary>
    ''' Recomputes area, stress and ratio for one record after its width has changed, taking the
    ''' bearing capacity from KisoFe minus the footing weight from NunoKisoWeight.
    ''' </summary>
    Friend Sub NunoReCalc(ByVal index As Integer)
        With m_nunodata(index)
            Dim glweight As Single = .glweight
            Dim fe As Single = KisoFe
            Dim valide As Single
            Dim str1 As String = ""
            Dim kisoweight As Single = NunoKisoWeight(str1)
            Dim width As Single = .width / 1000
            Dim stress As Single
            valide = fe - kisoweight
            fe = valide
            ' Width is converted from mm to m before the area is rounded by To45Adust with 3
            ' digits, matching the units used in MakeNunoData.
            .area = To45Adust(.length * width, 3)
            ' glweight here already contains the upstand weight added by NunoDataSet, so this must
            ' run after NunoDataSet; as there, only the column load is scaled by g_kisofalph.
            stress = ((glweight - g_nunokisowei * .length) * g_kisofalph + g_nunokisowei * .length) / .area
            ' For example, glweight 58.64 kN over length 4 m removes 8.64 kN of upstand, scales 50
            ' kN by 1.1 and adds 8.64 back, giving 63.64 kN over the new area.
            .stress = stress
            .ratio = stress / fe
        End With
    End Sub

    '布基礎幅の種類を昇順の一覧にする
    Friend Function NunoWidthTypeCount() As Single()
        ' Returns each distinct footing width once, sorted ascending. Duplicates are found by
        ' ArrayList.Contains on the boxed Single values.
        Dim index As Integer
        Dim max As Integer = m_nunodata.Length - 1
        Dim kisolist As New ArrayList
        Dim ogerdlist() As Single
        Dim width As Single
        For index = 0 To max
            width = m_nunodata(index).width
            If kisolist.Contains(width) = False Then kisolist.Add(width)
        Next
        kisolist.Sort()
        ogerdlist = ArrayList2SingleArray(kisolist)
        Return ogerdlist
    End Function


    ''' <summary>
    ''' 1階大梁(布基礎)ごとの布巾と偏心量
    ''' </summary>
    Friend Structure NunoWidthHensin
        Dim width As Single
        Dim hensin As Single
    End Structure

    '布基礎区間より　基礎幅の水平型の大梁と偏心のある大梁がいくつ存在するか？ 
    Friend Function GetNunoWidthHensin() As NunoWidthHensin()
        ' Indices come from the user list in m_CustomNuno, not from hensin values stored in
        ' m_nunodata.
        Dim hensinlist As ArrayList = HensinIndex()
        ' Math.Abs guards the count. The array holds one entry per beam up to that count, and
        ' every index from HensinIndex must lie below it or the assignment throws.
        Dim max As Integer = Math.Abs(MemberKaiMaxIndex(TaoMember.HARI, 1))
        Dim maxh As Integer = hensinlist.Count - 1
        Dim kindex As Integer
        Dim hensin As Single
        Dim nunowh(max - 1) As NunoWidthHensin
        For i As Integer = 0 To max - 1
            ' Width here is the raw beam value F, without the default substitution done in
            ' MakeNunoData.
            nunowh(i).width = g_gerd(0, i).F
        Next
        For index As Integer = 0 To maxh
            kindex = hensinlist(index)
            hensin = HensinValue(kindex)
            nunowh(kindex).hensin = hensin
        Next
        Return nunowh
    End Function

    ''' <summary>
    ''' Finds the concentric record with the given width that has the largest ratio. Because
    ''' SingleCompare &gt;= 0 accepts ties, the last of equal maxima wins. If no record matches, the
    ''' result is 0.
    ''' </summary>
    Friend Function NunoRatioMaxIndex(ByVal width As Single) As Integer
        Dim maxratio As Single = 0
        Dim ratio As Single
        Dim compare As Integer
        Dim fnResult As Integer
        For i As Integer = 0 To m_nunodata.Length - 1
            If m_nunodata(i).hensin <> 0 Then Continue For                          '偏心あり
            If m_nunodata(i).width <> width Then Continue For                       '幅が異なる
            ratio = m_nunodata(i).ratio
            compare = SingleCompare(ratio, maxratio)
            If compare >= 0 Then
                maxratio = ratio
                fnResult = i
            End If
        Next
        Return fnResult                                                          '地反力度最大のindex
    End Function

    '基礎の基礎幅別地反力最大値での算定とその記載
    Friend Function NunoBaseCalc() As String
        Dim wlist() As Integer
        Dim fnResult As String
        Dim index As Integer
        Dim width As Single
        Dim str1 As String
        Dim hensinlist As ArrayList
        ' One section is written per entry of NunoWidthIndex, headed by the record number
        ' (1-based) and its width in mm.
        wlist = NunoWidthIndex()
        fnResult = "布巾別最大地反力による検討" & vbCrLf
        For index = 0 To wlist.Length - 1
            width = m_nunodata(wlist(index)).width
            str1 = "布基礎 " & (wlist(index) + 1).ToString
            str1 = str1 & "   布巾 = " & width.ToString & " mm" & vbCrLf
            str1 = str1 & NunoAtCalc(wlist(index), width) & vbCrLf & vbCrLf
            fnResult = fnResult & str1
        Next
        '偏心布基礎の時
        hensinlist = HensinIndex()
        If hensinlist.Count > 0 Then
            fnResult = fnResult & "偏芯基礎底版配筋" & vbCrLf & vbCrLf
            For index = 0 To hensinlist.Count - 1
                Dim nunoindex As Integer = hensinlist(index)
                width = m_nunodata(nunoindex).width
                str1 = NunoAtCalc(nunoindex, width) & vbCrLf & vbCrLf
                fnResult = fnResult & str1
            Next
        End If
        Return fnResult
    End Function

    '偏芯基礎による基礎梁へのねじりモーメント
    Friend Function HensinKisoOut() As String
        ' Builds the torsion report for every segment in the user eccentricity list.
        Dim hensinlist As ArrayList = HensinIndex()
        Dim ans1 As String = ""
        Dim str1 As String
        Dim str2 As String
        For i As Integer = 0 To hensinlist.Count - 1
            Dim nindex As Integer = hensinlist(i)
            ' The segment heading is added even when NejiriMoment returns nothing, as happens for
            ' a zero eccentricity or no supporting crossings.
            ans1 = ans1 & HensinKukanName(nindex)
            str1 = "　偏心基礎によるねじりモーメント" & vbCrLf
            str2 = NejiriMoment(nindex)
            str1 = str1 & str2
            If str2 <> "" Then ans1 = ans1 & str1
        Next
        Return ans1
    End Function

    Private Function HensinKukanName(ByVal index As Integer) As String
        ' Heading made of the beam number gno and the axis names at both ends, in the form (x1 ,
        ' y1) - (x2 , y2).
        Dim fnResult As String = "●偏芯基礎区間  FG" & m_nunodata(index).gno.ToString
        Dim str As String
        str = "  (" & m_nunodata(index).xjiku1 & " , " & m_nunodata(index).yjiku1
        str = str & ") - (" & m_nunodata(index).xjiku2 & " , " & m_nunodata(index).yjiku2 & ")"
        fnResult = fnResult & str & vbCrLf
        Return fnResult
    End Function

    '偏芯未記入は除く
    Friend Function HensinIndex() As ArrayList
        ' Reads each comma-separated custom entry: field 8 is the eccentricity and field 0 the
        ' 1-based beam number. For example, an entry with field 0 "3" and field 8 "125" adds index
        ' 2. Entries with eccentricity 0 are skipped.
        Dim fnResult As New ArrayList
        Dim custom() As String
        Dim hensin As Single
        Dim index As Integer
        For i As Integer = 0 To m_CustomNuno.Length - 1
            custom = Split(m_CustomNuno(i), ",")
            hensin = taoCSng(custom(8))
            If hensin = 0 Then Continue For
            index = CInt(custom(0)) - 1
            fnResult.Add(index)
        Next i
        Return fnResult
    End Function

    ''' <summary>
    ''' Returns only the bar designation for the slab reinforcement, with no formula text.
    ''' </summary>
    Friend Function NunoAtBar(ByVal index As Integer) As String
        Dim nuno As NunoKiso = m_nunodata(index)
        If nuno.based = 0 Then nuno.based = g_nunod
        Dim hensin As Single = Math.Abs(nuno.hensin)                    '偏心量（符号は偏心の向き）
        Dim width As Single = nuno.width
        '----偏心個所の時  (10p179 F5)
        Dim L As Single
        ' Cantilever length in cm: half the projection (width - upstand thickness), converted from
        ' mm, plus the eccentricity converted from mm to cm. For example, width 600, T 150 and e
        ' 100 give 22.5 + 10 = 32.5 cm.
        L = (width - g_nunot) / 20 + hensin / 10
        Dim fe As Single = nuno.stress
        ' fe / 100 turns kN/m2 on a 1 m strip into kN per cm, so the moment comes out in kN·cm per
        ' metre.
        Dim momo As Single = fe / 100 * L * L / 2
        ' Effective depth in cm, from the footing depth less m_dt2, both in mm.
        Dim dt As Single = (nuno.based - m_dt2) / 10
        ' Dividing by 10 converts N/mm2 to kN/cm2, which keeps at = M / (dt * fc * 7/8) in cm2.
        Dim fc As Single = BarAllowFc(g_barindex - 1, StressTime.longtime) / 10
        Dim at As Single = momo / (dt * fc * 7 / 8)
        Dim atbar As String = BaseBarString(at)
        Return atbar
    End Function

    ''' <summary>
    ''' 布基礎設計用のAt計算式とその戻り値計算結果を返す関数              
    ''' 基礎幅は引数で渡されるが無い時は布基礎データーを使う
    ''' </summary>
    Friend Function NunoAtCalc(ByVal index As Integer, Optional width As Single = 0) As String
        ' Returns the formula text and result of the slab reinforcement check. A positive width
        ' argument replaces the stored width for this calculation only.
        Dim fnResult As String
        Dim nuno As NunoKiso = m_nunodata(index)
        If nuno.based = 0 Then nuno.based = g_nunod
        Dim hensin As Single = Math.Abs(nuno.hensin)                    '偏心量（符号は偏心の向き）
        Dim kisow As Single = nuno.width
        If width > 0 Then
            kisow = width
            nuno.width = kisow
        End If
        Dim L As Single
        ' A concentric footing cantilevers half the projection. An eccentricity to either side uses
        ' the full projection (width - T) / 10 instead.
        L = (kisow - g_nunot) / 20
        ' For example, width 600 and T 150 give L = 22.5 cm for a concentric footing and 45 cm
        ' when eccentric.
        If hensin > 0 Then
            L = (kisow - g_nunot) / 10
        End If
        Dim fe As Single = nuno.stress
        ' For example, fe 40 kN/m2 and L 22.5 cm give 40 / 100 * 506.25 / 2 = 101.25 kN·cm/m.
        Dim momo As Single = fe / 100 * L * L / 2
        Dim dt As Single = (nuno.based - m_dt2) / 10
        Dim fc As Single = BarAllowFc(g_barindex - 1, StressTime.longtime) / 10
        Dim at As Single = momo / (dt * fc * 7 / 8)
        Dim atbar As String = BaseBarString(at)

        ' Placeholders 0 to 4 are filled below with the moment, dt, fc, at and the bar string.
        fnResult = "　at = {0} / ({1} * {2} * 7 / 8) = {3} c㎡  {4}"

        Dim siki As String = ""
        ' Eccentric footings also get the segment heading and the inputs w, width and L printed
        ' before the moment line.
        If hensin > 0 Then
            siki = HensinKukanName(index)
            siki = siki & "　布巾別最大地反力 w = " & fe.ToString("0.00") & "kN/㎡"
            siki = siki & "　　布巾 = " & kisow.ToString("0") & " mm"
            siki = siki & "　     L = " & L.ToString("0.00") & " cm" & vbCrLf
        End If
        siki = siki & "　底版の最大モーメント M = " & fe.ToString("0.00")
        siki = siki & " * " & L.ToString("0.0") & "^2 / 2 = " & momo.ToString("0.00") & " kN・cm/m" & vbCrLf
        siki = siki & "　dt = (" & nuno.based.ToString & " - " & m_dt2.ToString & ") / 10 = " & dt.ToString("0.0") & " cm" & vbCrLf
        fnResult = siki & String.Format(fnResult, momo.ToString("0.00"), dt.ToString("0.0"), fc.ToString("0.0"), at.ToString("0.00"), atbar)
        Return fnResult
    End Function

    ''' <summary>
    '        ここでいうB及びＬは建物サイズに置き換え厳しい上端
    ''' </summary>
    Friend Function NejiriMoment(ByVal index As Integer) As String
        Dim fnResult As String
        ' Torsion check for one eccentric segment. It finds the longest span between crossing
        ' beams, computes torsion Me from that span, and compares it with the concrete limit Mea.
        ' When Me/Mea is at most 1, it also checks shear Q against gQ and the combined ratio.
        With m_nunodata(index)                                          '布基礎項目データー取得
            Dim hensin As Single = Math.Abs(.hensin)                    '偏心量
            ' A concentric segment produces no text at all.
            If hensin = 0 Then Return ""
            Dim k As Integer = .kisofgtype                              '使用する梁の断面性能
            Dim span() As Single                                        'スパン
            Dim glist() As Integer                                      '基礎の梁符号
            Dim cross() As PointF                                       '交点
            Dim maxlength As Single                                     '最大のスパン
            Dim spanindex As Integer
            Dim spanstr As String
            Dim str1 As String
            Dim fe, fgb, fgh As Single
            Dim momo1 As Single
            Dim cfs As Single
            Dim allowmo As Single
            Dim ratio As Single
            Dim kosai As Integer
            Dim allowfs As Single
            Dim Q, qa, ratbar As Single

            'この基礎を使う梁のスパンの算定
            ReDim glist(-1)
            ReDim cross(-1)
            ' glist and cross are filled with the supporting beams and their points in sorted
            ' order, and span holds the distances between them.
            span = NejiriSpan(index, glist, cross)
            ' With fewer than two crossing beams ending on it there is no span between supports.
            If span.Length = 0 Then Return ""

            ' spanindex starts at 0, so if every span is 0 the first span is named.
            maxlength = MaxSpan(span, spanindex)                        '最大のスパンのインデックスを求める
            ' Names the longest span from its two end points in cross for the report.
            spanstr = SpanName(cross, spanindex)
            str1 = "　最大スパン　" & spanstr
            str1 = str1 & "   L = " & maxlength.ToString("0.000") & "m" & vbCrLf
            '基礎梁のねじりモーメントの計算  ===(2.6.4.8)式
            fe = .stress                                        '接地圧
            fgb = gerdtype(k).gerdb                             '基礎梁巾
            ' The footing width in metres is what enters the formulas as B, both in FgNejiriMoment
            ' and FgNejiriShear, even though the variable is named for depth.
            fgh = .width / 1000                                        '梁せい　==基礎幅
            momo1 = 0
            str1 = str1 & FgNejiriMoment(maxlength, hensin, fe, fgh, momo1)
            'コンクリート曲げによる長期許容曲げモーメントMa                           ===許容値(2.6.5.3)式
            cfs = gerdtype(k).gerdh / 1000                                       '断面せい(m)
            ' The concrete index is stored 1-based and converted to 0-based before the allowable
            ' shear stress and Mea are looked up.
            kosai = g_concretindex - 1                                              'コンクリートの線コードを求める
            allowfs = ConAllowFs(kosai, StressTime.longtime)                    'コンクリートの許容せん断応力度を求める
            allowmo = 0
            str1 = str1 & AllowMomoment(fgb, cfs, kosai, allowmo)
            ' allowmo is set through the ByRef argument of AllowMomoment on the line above.
            ratio = momo1 / allowmo
            str1 = str1 & "　Me/Mea比 = " & momo1.ToString("0") & " / " & allowmo.ToString("0") & " = " & ratio.ToString("0.00")
            str1 = str1 & vbCrLf

            ' When Me exceeds Mea, NejiriShearMax appends further text and the ratio is tested
            ' again. If it is still above 1, the text ends there. Otherwise it falls through with
            ' no shear or combined check added.
            If ratio > 1 Then
                str1 = str1 & " NG"
                str1 = str1 & NejiriShearMax(fe, fgh, maxlength, fgb, cfs, allowfs, momo1, allowmo, ratio)
                If ratio > 1 Then
                    Return str1
                End If
            Else
                ' Q and qa are returned ByRef from FgNejiriShear and used for the shear ratio
                ' below.
                str1 = str1 & FgNejiriShear(maxlength, fe, fgh, allowfs, fgb, cfs, Q, qa)
                str1 = str1 & vbCrLf
                ratbar = Q / qa
                str1 = str1 & "　Q / gQ = " & Q.ToString("0.00")
                str1 = str1 & " / " & qa.ToString("0.00")
                str1 = str1 & " = " & ratbar.ToString("0.00") & vbCrLf

                ' Combined check (Me/Mea)^2 + (Q/gQ)^2 against 1. For example, ratios 0.6 and 0.7
                ' give 0.36 + 0.49 = 0.85, which is OK.
                Dim aa As Single = ratio * ratio + ratbar * ratbar
                str1 = str1 & "　(Me / Mea)^2 +(Q / gQ)^2 = "
                str1 = str1 & ratio.ToString("0.00") & "^2 + "
                str1 = str1 & ratbar.ToString("0.00") & "^2 = "
                str1 = str1 & aa.ToString("0.00")
                If aa <= 1 Then
                    str1 = str1 & " <= 1  OK"
                Else
                    str1 = str1 & " > 1 NG"
                End If
                str1 = str1 & " (2.6.4.8)式" & vbCrLf & vbCrLf
            End If
            fnResult = str1
        End With
        Return fnResult
    End Function

    '基礎の単体スパンでのねじりモーメントの計算==(2.6.4.1)式()
    Friend Function FgNejiriMoment(ByVal L As Single, ByVal hensin As Single, ByVal fe As Single, ByVal bw As Single, ByRef mo As Single) As String
        Dim ans1 As String
        ' kN/m2 times m times mm times m gives kN·mm. For example, 40 * 0.6 * 225 * 3.64 / 2 =
        ' 9828 kN·mm, before To45Adust is applied with 0 digits.
        mo = fe * bw * hensin * L / 2
        mo = To45Adust(mo, 0)
        ans1 = ""
        ans1 = ans1 & "　接地圧 σe = " & fe.ToString("0.00") & " kN/m^2    "
        ans1 = ans1 & "底版巾   B = " & bw.ToString("0.000") & " m    "
        ans1 = ans1 & "偏心距離 e = " & hensin.ToString("0") & " mm    "
        ans1 = ans1 & "支点間隔 L = " & L.ToString("0.000") & " m " & vbCrLf
        ans1 = ans1 & "　ねじりモーメント  Me = σe * B * e * L / 2 = " & mo.ToString("0") & " kN・mm" & vbCrLf
        ans1 = ans1 & vbCrLf
        Return ans1
    End Function

    '地反力による基礎梁のせん断力の計算(kN)==式(2.6.4.1)とその長期許容加力耐力を求める式(2.6.4.4)
    Friend Function FgNejiriShear(ByVal L As Single,
                                  ByVal fe As Single,
                                  ByVal bw As Single,
                                  ByVal fs As Single,
                                  ByVal gb As Single,
                                  ByVal gh As Single,
                                  ByRef lq As Single,
                                  ByRef qa As Single) As String
        Dim ftaxt As String
        ' Shear in kN from soil pressure over footing width B and half the span.
        lq = fe * bw * L / 2
        ftaxt = ""
        ftaxt = ftaxt & "　長期せん断力　Q = σe * B * L / 2 = " & lq.ToString("0.00") & " kN"
        ftaxt = ftaxt & " (2.6.4.1)式"
        ftaxt = ftaxt & vbCrLf
        ' Width b is in mm and depth D in m, converted to mm, less a 70 mm allowance; fs is in
        ' N/mm2, and dividing by 1000 gives kN. For example, 150 * (600 - 70) * 7/8 * 0.7 / 1000 =
        ' 48.69 kN.
        qa = gb * (gh * 1000 - 70) * 7 / 8 * fs / 1000
        ftaxt = ftaxt & "　基礎梁の長期許容せん断耐力" & vbCrLf
        ftaxt = ftaxt & "　gQ = b * (D*1000 - 70)*7/8 * fs /1000 = " & qa.ToString("0.00") & " kN"
        ftaxt = ftaxt & " (2.6.4.4)式  α=1 Pw=0.002"
        Return ftaxt
    End Function


    '許容モーメントの計算  gb:基礎梁巾  gh:梁せい   (2.6.4.3)式
    Friend Function AllowMomoment(ByVal gb As Single, ByVal gh As Single, ByVal conindex As Integer, ByRef allowmo As Single) As String
        Dim fnResult As String
        Dim fs As Single = ConAllowFs(conindex, StressTime.longtime)                            'コンクリートの許容せん断応力度
        ' b in mm, D in m and fs in N/mm2 give N·m, which equals kN·mm as labelled. For example,
        ' 150^2 * 0.6 * 0.7 * 1.15 / 3 = 3622.5.
        allowmo = gb * gb * gh * fs * 1.15 / 3
        allowmo = To45Adust(allowmo, 0)
        fnResult = "　コンクリートせん断による長期許容ねじりモーメント Mea" & vbCrLf
        fnResult = fnResult & "　基礎梁巾   b = " & gb.ToString & " mm     "
        fnResult = fnResult & "基礎梁せい D = " & gh.ToString("0.000") & " m" & vbCrLf
        fnResult = fnResult & "　コンクリート長期許容せん断応力度 fs = " & fs.ToString & " N/mm^2" & vbCrLf
        fnResult = fnResult & "　Mea = b^2 * D * fs * 1.15 / 3 = " & allowmo.ToString("0") & " kN・mm" & vbCrLf
        fnResult = fnResult & vbCrLf
        Return fnResult
    End Function

    'ねじりモーメントとせん断力の複合応力検討==(2.6.4.2)式
    Friend Function MomentShear(ByVal moe As Single, ByVal moa As Single, ByVal qmax As Single, ByVal qa As Single, ByRef ratio As Single) As String
        Dim fnResult As String
        ' Sum of squared moment and shear ratios. A sum above 1 also records a fatal error through
        ' ErrorMsgSet, besides marking the text NG.
        Dim aa As Single = moe / moa               '応力度比
        Dim bb As Single = aa * aa
        Dim cc As Single = qmax / qa
        Dim dd As Single = cc * cc
        ratio = bb + dd
        fnResult = "ねじりモーメントとせん断力の複合応力検討" & vbCrLf
        fnResult = fnResult & "  (2.6.4.6)式ねじりモーメント Me = " & moe.ToString & " N・m" & vbCrLf
        fnResult = fnResult & "　(2.6.4.7)コンクリートせん断による長期許容ねじりモーメント Mea = " & moa.ToString & " N・m" & vbCrLf
        fnResult = fnResult & "　(Me / Mea)^2 + (Q / Qa)^2 = " & aa.ToString("0.00") & "^2 + " & cc.ToString("0.00") & "^2 "
        If ratio <= 1 Then
            fnResult = fnResult & "<= " & ratio.ToString("0.00") & " OK"
            fnResult = fnResult & vbCrLf
        Else
            fnResult = fnResult & "> " & ratio.ToString("0.00") & " NG"
            fnResult = fnResult & vbCrLf
            Dim str As String = "ねじりモーメントとせん断力の複合応力"
            ErrorMsgSet("MomentShear", clstaoError.ERRTYPE.FATALERR, str)
        End If
        fnResult = fnResult & vbCrLf
        Return fnResult
    End Function

    Private Function CrossFgCalc(ByVal glist() As Integer, ByVal span() As Single, ByVal fe As Single, ByVal bw As Single, ByVal e As Single, ByVal gh As Single) As String
        ' glist has one entry per crossing and span one fewer, so n is the last crossing index and
        ' span(n - 1) is the last span.
        Dim n As Integer = glist.Length - 1
        Dim in1 As Integer
        Dim l As Single
        Dim mo As Single
        Dim ans1 As String = ""
        Dim conans As String
        Dim fs As Single = BarAllowFt(g_barindex - 1, StressTime.longtime) / 10                     '許容引張応力度の単位は1/mm^2→1/cm^2へ
        For in1 = 0 To n
            ' Tributary length for each crossing beam: the end crossings take half of their one
            ' adjacent span, and inner ones take half of both neighbours. For example, spans 3.0
            ' and 2.0 give 1.5, 2.5 and 1.0 m.
            If in1 = 0 Then
                l = span(in1)
            ElseIf in1 = n Then
                l = span(in1 - 1)
            Else
                l = span(in1 - 1) + span(in1)
            End If
            l = l / 2
            ' Moment carried by the crossing beam, σe * B * e * L in kN·mm, without the halving
            ' used for torsion.
            mo = fe * bw * e * l
            mo = To45Adust(mo, 0)
            conans = "直交梁 FG" & (glist(in1) + 1).ToString
            conans = conans & "  σe = " & fe.ToString("0.00") & " kN/m^2    "
            conans = conans & "  B = " & bw.ToString("0.000") & " m    "
            conans = conans & "  e = " & e.ToString("0") & " mm    "
            conans = conans & "  負担巾L = " & l.ToString("0.000") & " m" & vbCrLf
            conans = conans & "  負担モーメント M = σe * B * e * L  = " & mo.ToString("0") & " kN・mm" & vbCrLf
            conans = conans & CrossFgAt(mo, gh)               '      引張鉄筋Atの検討
            ans1 = ans1 & conans & vbCrLf
        Next
        Return ans1
    End Function

    Private Function CrossFgAt(ByVal mo As Single, ByVal gh As Single) As String
        Dim ans1 As String
        ' Allowable tensile stress in kN/cm2, from N/mm2 divided by 10.
        Dim Ft As Single = BarAllowFt(g_barindex - 1, StressTime.longtime) / 10
        Dim dgerd As Single
        Dim j As Single
        Dim At As Single
        Dim bar As String
        Dim dt As Single = m_dt1
        ' Effective depth from beam depth in mm less cover m_dt1, with lever arm j = 7/8 d.
        dgerd = gh - dt
        j = dgerd * 7 / 8
        ' kN·mm / (mm * kN/cm2) gives cm2. For example, 9828 / (463.75 * 19.5) = 1.09 cm2 for d =
        ' 530 mm.
        At = mo / (j * Ft)
        ' The required area is matched to a beam bar entry by GerdBarIndex, and GerdBarString
        ' below prints it.
        Dim bindex As Integer = GerdBarIndex(At)
        ans1 = ""
        ans1 = ans1 & "　d = " & gh.ToString & " - " & dt.ToString & " = " & dgerd.ToString & " mm"
        ans1 = ans1 & "　　j = (" & dgerd.ToString & " * 7 / 8 = " & j.ToString("0.0") & " mm" & vbCrLf
        ans1 = ans1 & "　at = " & mo.ToString("0") & " / ("
        ans1 = ans1 & j.ToString("0.00") & " * " & Ft.ToString("0.00") & " ) = " & At.ToString("0.00") & " cm^2   "
        bar = GerdBarString(bindex)
        ans1 = ans1 & bar & vbCrLf
        Return ans1
    End Function

    Friend Function CrossFgCalc() As String
        ' Reports the moment in each beam crossing an eccentric segment. Every listed segment gets
        ' a heading, and those with fewer than two crossings get nothing else.
        Dim hensinlist As ArrayList = HensinIndex()
        Dim glist() As Integer = {}                                         '使用する梁のインデックス
        Dim cross() As PointF = {}
        Dim span() As Single                                                'スパン
        Dim str1 As String = "  σe = 接地圧　B = 底版巾　e = 偏心距離" & vbCrLf & vbCrLf
        Dim sstr As String
        For i As Integer = 0 To hensinlist.Count - 1
            Dim index As Integer = hensinlist(i)                            'この基礎を使う梁のスパンの算定
            str1 = str1 & HensinKukanName(index) & vbCrLf
            ' glist and cross are reset inside NejiriSpan, so reusing them across loop passes is
            ' safe.
            span = NejiriSpan(index, glist, cross)
            If span.Length = 0 Then Continue For                            '支点間のスパンなし
            Dim nuno As NunoKiso = m_nunodata(index)
            Dim fe As Single = nuno.stress                                  '接地圧
            Dim bw As Single = nuno.width / 1000                            '底版巾
            Dim e As Single = Math.Abs(nuno.hensin)                         '偏心距離
            Dim k As Integer = nuno.kisofgtype                                          '使用する梁の断面性能
            Dim gh As Single = gerdtype(k).gerdh                            '梁成

            sstr = CrossFgCalc(glist, span, fe, bw, e, gh)
            str1 = str1 & sstr
        Next
        Return str1
    End Function

    Friend Function NunoValideFe() As Single
        Dim valide As Single
        ' Bearing capacity from KisoFe, less the footing weight. The weight and its formula text
        ' are also stored in g_nunowei and g_nunoweisiki for the report functions.
        valide = KisoFe                                         '基礎梁による梁への地耐力度を求める基礎地耐力度(最大のFe)
        g_nunowei = NunoKisoWeight(g_nunoweisiki)
        valide -= g_nunowei                                     '基礎の単位重量分を減じた有効地耐力度   Fe'=Fe-W
        Return valide                                   '基礎自重によるGLー地耐力度を得る
    End Function

    Friend Function NunoValideFeSiki() As String
        Dim valide As Single
        Dim ans1 As String
        Dim ans2 As String
        valide = KisoFe                                         '布基礎の長期許容地耐力度
        g_nunowei = NunoKisoWeight(g_nunoweisiki)                                      '布基礎による地耐力への自重計算式(値はGL-地耐力へ)
        ans1 = g_nunoweisiki & vbCrLf
        ans2 = "長期有効地耐力度 fe' = " & valide.ToString("0.00") & " - "
        ans2 = ans2 & g_nunowei.ToString("0.00") & " = "
        ans2 = ans2 & (valide - g_nunowei).ToString("0.00") & " kN/m^2" & vbCrLf
        ' The short-term value doubles the long-term capacity before the same weight is
        ' subtracted. For example, Fe 50 and W 4 give 46 long-term and 96 short-term.
        valide *= 2
        ans2 = ans2 & "短期有効地耐力度 fe' = " & valide.ToString("0.00") & " - "
        ans2 = ans2 & g_nunowei.ToString("0.00") & " = "
        ans2 = ans2 & (valide - g_nunowei).ToString("0.00") & " kN/m^2"
        ans1 = ans1 & ans2
        Return ans1
    End Function

    Friend Function NunoValideFeOut(ByVal pos As Single) As Single
        Dim ans1 As String
        Dim ypos As Single
        ' Prints the heading at pos, draws the footing section below it, then prints the formula
        ' text from NunoValideFeSiki. The Y position reached is returned so the caller can
        ' continue below it.
        g_print.TAO_String("布基礎", 5, pos, 0)
        ypos = g_print.taoCurrentYadd(3)
        NunoKisoDraw(ypos)
        g_print.taoCurrentYadd(3)
        ans1 = NunoValideFeSiki()
        g_print.TAO_String(ans1, 10)
        g_print.taoCurrentYadd(10)
        Return g_print.tao_CurrentY
    End Function

    Friend Function NunoKisoLengthCalc(ByRef siki As String) As Single
        Dim fnResult As Single                                                  '布巾の長さの合計
        Dim l As Single
        Dim maxg As Integer
        Dim g As Integer
        Dim kisosiki As New ArrayList
        ' Sums the lengths of every beam before the terminator entry and skips zero-length ones.
        ' The total and its formula text are stored in g_nunolen and g_nunosiki as well as
        ' returned through siki.
        maxg = g_gerd.GetLength(1) - 1
        fnResult = 0
        For g = 0 To maxg
            If g_gerd(0, g).Pos1.X = 0 Then
                Exit For
            End If
            l = PointPointLength(g_gerd(0, g).Pos1, g_gerd(0, g).Pos2)
            If l > 0 Then
                kisosiki.Add(l.ToString("0.000"))
                fnResult = fnResult + l
            End If
        Next
        siki = ArrayList2String(kisosiki, " + ")
        siki = siki & " = " & fnResult.ToString("0.000")
        g_nunolen = fnResult
        g_nunosiki = siki
        Return fnResult
    End Function

    Friend ReadOnly Property NunoCount() As Integer
        Get
            ' Count on an array gives the same value as Length, the number of footing records.
            Return m_nunodata.Count
        End Get
    End Property

    Friend ReadOnly Property NunoData(ByVal index As Integer) As NunoKiso
        Get
            Return m_nunodata(index)
        End Get
    End Property

    Friend Function NunoDataAns(ByVal index As Integer, Optional ByRef chrn As Integer = 0) As String
        Dim nuno As NunoKiso
        Dim ans1 As String
        Dim Aspanwidth As Single
        ' A chrn of 0 means the caller gave no line width. It is then derived from the printable
        ' width less 5 and written back through ByRef so the caller can reuse it.
        If chrn = 0 Then
            Aspanwidth = g_print.tao_PrintableWidth - 5
            chrn = g_print.taoStringWidthLength(Aspanwidth)
        End If
        nuno = m_nunodata(index)
        ' The 1-based number passed here lets FgNunoOne store its results back into the same slot,
        ' no - 1.
        ans1 = FgNunoOne(nuno, index + 1, chrn)
        Return ans1
    End Function

    Friend ReadOnly Property NunoLine(ByVal index As Integer) As TaoLine
        Get
            Dim fnResult As New TaoLine
            ' An index outside the table returns an empty TaoLine rather than throwing.
            If index >= 0 AndAlso index < m_nunodata.Length Then
                fnResult.pos1 = m_nunodata(index).pos1
                fnResult.pos2 = m_nunodata(index).pos2
            End If
            Return fnResult
        End Get
    End Property


    ''' <summary>
    ''' Each call recalculates every record through FgNunoOne, so it also rewrites stress, area and
    ''' ratio in m_nunodata. An empty table yields an empty string.
    ''' </summary>
    Friend Function FeNuno() As String
        Dim maxbase As Integer
        Dim index As Integer
        Dim alllist() As String
        Dim result As String
        maxbase = m_nunodata.Length - 1
        ReDim alllist(maxbase)
        For index = 0 To maxbase
            alllist(index) = NunoDataAns(index)
        Next
        result = Join(alllist, vbCrLf)
        Return result
    End Function

    ''' <summary>
    ''' Builds the soil pressure text for one footing and recomputes its upstand weight, area,
    ''' stress and ratio. The updated record is written back into m_nunodata. Unlike NunoDataSet, it
    ''' leaves glweight unchanged.
    ''' </summary>
    Private Function FgNunoOne(ByRef nuno As NunoKiso, ByVal no As Integer, ByVal chrn As Integer) As String
        Dim fnResult As String
        Dim workstr As String = ""
        Dim fnweight As Single
        Dim ans1 As String
        Dim conans As String
        Dim longweight As Single
        Dim wasiki As String
        Dim area As Single
        Dim ratio As Single
        Dim valide As Single
        ans1 = "FG" & no.ToString & "：[ " & nuno.xjiku1 & "-" & nuno.yjiku1 & " } -- "
        ans1 = ans1 & "[ " & nuno.xjiku2 & "-" & nuno.yjiku2 & " }"
        ans1 = ans1 & "　　L =" & nuno.length.ToString("0.000") & "　B =" & nuno.width.ToString("0.000") & vbCrLf
        fnResult = ans1
        '立上り部分自重の算定
        fnweight = 24 * g_nunoh / 1000 * g_nunot / 1000 * nuno.length                                                             '  24 kN/m3       W=高さＨ*幅Ｔ*比重24
        conans = "　立上り部分自重：" & (24 * g_nunoh / 1000 * g_nunot / 1000).ToString("0.00") & " * " & nuno.length.ToString("0.000")
        conans = conans & " = " & fnweight.ToString("0.000") & " kN" & vbCrLf
        '長期柱軸力の合計算出==幅、面積=が必要==
        longweight = g_appdata.g_clscalc.ColmListTotalN(1, VloadType.GP1LOAD, nuno.columlist, workstr)
        wasiki = "　長期柱軸力：" & workstr & " = " & longweight.ToString("0.000") & " kN"
        ' Long column-load formulas are wrapped at chrn characters, breaking at the " + "
        ' separators.
        wasiki = StringCut(wasiki, chrn, " + ")
        ' The upstand line is printed only when its weight is positive.
        If fnweight > 0 Then ans1 = ans1 & conans
        ans1 = ans1 & wasiki & vbCrLf
        '全体荷重・基礎荷重・地反力の算定
        valide = longweight * g_kisofalph + fnweight
        ans1 = ans1 & "　W = " & longweight.ToString("0.000")
        ans1 = ans1 & " * " & g_kisofalph.ToString("0.00") & " + "
        ans1 = ans1 & fnweight.ToString("0.000") & " = "
        ans1 = ans1 & valide.ToString("0.000") & " kN" & vbCrLf
        nuno.fgwei = fnweight
        Dim width As Single = nuno.width / 1000                                                  '→(Ｍ)
        ans1 = ans1 & "　σe = " & valide.ToString("0.000")
        ans1 = ans1 & " / " & nuno.length.ToString("0.000")
        ans1 = ans1 & " / " & width.ToString("0.000") & " = "
        ' Area here is length times width without the To45Adust step used in MakeNunoData, so the
        ' stored area can differ slightly.
        area = nuno.length * width
        nuno.area = area
        nuno.stress = valide / area                                          '曲げモーメント計算用に使用する
        ans1 = ans1 & nuno.stress.ToString("0.00") & " kN/㎡"
        '有効地耐力算定
        valide = NunoValideFe()
        '地反力度計算
        ratio = nuno.stress / valide                                            'σe = w/(B*l)  Ratio =σe / fe'
        ' A ratio of exactly 1 is printed with " > ".
        If ratio < 1 Then
            ans1 = ans1 & " < "
        Else
            ans1 = ans1 & " > "
        End If
        ans1 = ans1 & "　fe' = " & valide.ToString("0.00") & " kN/㎡" & vbCrLf
        nuno.ratio = ratio
        m_nunodata(no - 1) = nuno
        fnResult = ans1
        Return fnResult
    End Function

    Friend Function HensinCount() As Integer
        Dim fnResult As Integer
        ' The count comes from the user entries in m_CustomNuno, not from the hensin fields stored
        ' in m_nunodata.
        fnResult = HensinIndex.Count
        Return fnResult
    End Function

End Class
