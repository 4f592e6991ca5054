Option Compare Text

''' <summary>
''' 作図データ（JW-CAD 外部変形テキスト / DXF）
''' The lines and texts of the framing plans and elevations, made from the house data (g_colm,
''' g_gerd, g_ewall ...). Plan coordinates are in metres. Two kinds of text come out:
''' "x1,y1,x2,y2" lines in metres (jwwLineData turns them into JW-CAD/DXF lines) and
''' "X1 Y1 X2 Y2" lines already in millimetres, written straight into the drawing.
''' </summary>
Public Module taocaddata

    ''' <summary>
    ''' 作図対象. The values index the 14 drawing properties of clsdxf and clscaddata.
    ''' </summary>
    Public Enum DrawObj As Integer
        HASIRA = 0
        HARI = 1
        EWALL = 2
        NEDA = 3
        TUKA = 4
        MOYA = 5
        YANEMEN = 6
        SHD = 7
        ANCHOR = 8
        HANREI = 9
        AXIS = 10
        KISO = 11
        JIKU = 12
        PAPER = 13
    End Enum

    ''' <summary>用紙サイズ(mm) A3</summary>
    Public PaperWidth As Single = 420.0F
    Public PaperHeight As Single = 297.0F
    ''' <summary>伏図・軸組図の原点オフセット(m)。平面座標から差し引く</summary>
    Public FuseOffSetValue As Single = 0.0F
    ''' <summary>軸組図の土台天端下(GL)の高さ位置(m)。FloorLevel で通り芯寸法の上に置く</summary>
    Public JikuOffSet As Single = 0.0F
    ''' <summary>軸組図の柱幅(m)。0 は柱を1本線で描く</summary>
    Public ColmWidth As Single = 0.0F

    ''' <summary>各階の床高さ(m)。0=GL, 1=土台天端, 2=2F ...</summary>
    Private m_floorlevel() As Single = {}

    ''' <summary>
    ''' The invariant culture always writes "." as the decimal separator, whatever the user's
    ''' locale.
    ''' </summary>
    Private ReadOnly m_ci As Globalization.CultureInfo = Globalization.CultureInfo.InvariantCulture
    ''' <summary>
    ''' In mm for the plan boxes; UnderColm uses COLMSIZE/2000, which is a half size of 0.06 m.
    ''' </summary>
    Private Const COLMSIZE As Single = 120.0F   '柱見付(mm)
    Private Const TUKAR As Single = 50.0F       '束の半径(mm)

#Region "図形"
    Public Function CenterPos(ByVal pos1 As PointF, ByVal pos2 As PointF) As PointF
        Return zenteNix.taogrfx.CenterPos(pos1, pos2)
    End Function

    ''' <summary>
    ''' Mt gives metres with one to four decimals, so 2 gives "2.0" and 1.23456 gives "1.2346"; Mm
    ''' gives at most one decimal, so 1234.56 gives "1234.6" and 1000 gives "1000".
    ''' </summary>
    Private Function Mt(v As Single) As String
        Return v.ToString("0.0###", m_ci)
    End Function
    Private Function Mm(v As Single) As String
        Return v.ToString("0.#", m_ci)
    End Function

    ''' <summary>線 "x1 y1 x2 y2"（mm）</summary>
    Public Function LineData(ByVal pos1 As PointF, ByVal pos2 As PointF, ByVal sep As String) As String
        Return Mm(pos1.X) & sep & Mm(pos1.Y) & sep & Mm(pos2.X) & sep & Mm(pos2.Y)
    End Function

    ''' <summary>左下 (x,y)、幅 w、高さ h の四角の4辺（mm）</summary>
    Public Function BoxData(ByVal x As Single, ByVal y As Single, ByVal w As Single, ByVal h As Single, ByVal sep As String) As String
        ' The corners run counter-clockwise from the lower left, and (i+1) Mod 4 makes the fourth
        ' side return to the first corner.
        Dim p() As PointF = {New PointF(x, y), New PointF(x + w, y), New PointF(x + w, y + h), New PointF(x, y + h)}
        Dim ln(3) As String
        For i As Integer = 0 To 3
            ln(i) = LineData(p(i), p((i + 1) Mod 4), sep)
        Next
        Return Join(ln, vbCrLf)
    End Function

    ''' <summary>円 "x y r"（mm）</summary>
    Public Function CircleData(ByVal cp As PointF, ByVal r As Single) As String
        Return Mm(cp.X) & " " & Mm(cp.Y) & " " & Mm(r)
    End Function

    ''' <summary>
    ''' 筋かい記号: pos1-pos2 の線と、pos1 側（柱脚）に angle 度で開く三角形。cnt=2 は両端。
    ''' </summary>
    Public Function AngleLines(ByVal pos1 As PointF, ByVal pos2 As PointF, ByVal angle As Single, ByVal cnt As Integer, ByVal sep As String) As String
        Dim ln As New ArrayList
        ln.Add(LineData(pos1, pos2, sep))
        ' Each triangle's legs are a quarter of the brace length; th is the brace direction in
        ' radians, turned by PI at the second end so that triangle points back along the brace.
        Dim len As Single = zenteNix.taovalue.PointPointLength(pos1, pos2) / 4
        Dim th As Single = zenteNix.taogrfx.Point2Angle(pos1, pos2, False)
        Dim a As Single = CSng(angle * Math.PI / 180)
        Dim ends() As PointF = {pos1, pos2}
        ' t lies len away at the opened angle and u lies len along the brace, so b-t and t-u,
        ' together with the brace, form the triangle. For example, (0,0) to (4,0) at 30 degrees
        ' gives t=(0.866,0.5) and u=(1,0). A cnt above 2 is treated as 2, and 0 or less draws only
        ' the line.
        For k As Integer = 0 To Math.Min(cnt, 2) - 1
            Dim b As PointF = ends(k)
            Dim dir As Single = If(k = 0, th, th + CSng(Math.PI))
            Dim t As New PointF(b.X + len * CSng(Math.Cos(dir + a)), b.Y + len * CSng(Math.Sin(dir + a)))
            Dim u As New PointF(b.X + len * CSng(Math.Cos(dir)), b.Y + len * CSng(Math.Sin(dir)))
            ln.Add(LineData(b, t, sep))
            ln.Add(LineData(t, u, sep))
        Next
        Return zenteNix.taovalue.Array2String(ln)
    End Function

    ''' <summary>
    ''' "x1,y1,x2,y2" lines in metres to "X1 Y1 X2 Y2" lines in mm (JW-CAD text). Blank lines and
    ''' lines with fewer than four fields are dropped.
    ''' </summary>
    Public Function jwwLineData(ByVal sd As String) As String
        If sd Is Nothing OrElse sd = "" Then Return ""
        Dim outl As New List(Of String)
        For Each l As String In Split(sd, vbCrLf)
            Dim p() As String = Split(l, ",")
            ' Fields past the fourth, such as a name, are dropped; a non-numeric field among the
            ' first four makes CSng throw.
            If p.Length < 4 Then Continue For
            Dim v(3) As String
            For i As Integer = 0 To 3
                ' Metres are scaled to mm, so "1.5,2,3,4" becomes "1500 2000 3000 4000".
                v(i) = Mm(CSng(p(i)) * 1000)
            Next
            outl.Add(Join(v, " "))
        Next
        Return String.Join(vbCrLf, outl)
    End Function

    Private Function MLine(p1 As PointF, p2 As PointF) As String
        Return Mt(p1.X) & "," & Mt(p1.Y) & "," & Mt(p2.X) & "," & Mt(p2.Y)
    End Function
    Private Function Ofs(p As PointF) As PointF
        Return New PointF(p.X - FuseOffSetValue, p.Y - FuseOffSetValue)
    End Function
    ''' <summary>
    ''' The offset is removed and the result scaled to mm; for example, offset 1 turns (3.5,2) into
    ''' (2.5,1) and then (2500,1000).
    ''' </summary>
    Private Function MmPos(p As PointF) As PointF
        Dim q As PointF = Ofs(p)
        Return New PointF(q.X * 1000, q.Y * 1000)
    End Function
    Private Function TaoLinesJww(ln() As zenteNix.taogrfx.TaoLine) As String
        Dim sl As New List(Of String)
        For Each t As zenteNix.taogrfx.TaoLine In ln
            sl.Add(LineData(MmPos(t.pos1), MmPos(t.pos2), " "))
        Next
        Return String.Join(vbCrLf, sl)
    End Function
    Private Function Poly2Lines(p() As PointF) As zenteNix.taogrfx.TaoLine()
        Dim ln As New List(Of zenteNix.taogrfx.TaoLine)
        If p Is Nothing OrElse p.Length < 2 Then Return ln.ToArray
        Dim t As zenteNix.taogrfx.TaoLine
        ' Each point is joined to the next, and the last to the first; zero-length edges are
        ' skipped, so {A,B,C,A} gives AB, BC and CA only.
        For i As Integer = 0 To p.Length - 1
            Dim q As PointF = p((i + 1) Mod p.Length)
            If p(i) = q Then Continue For
            t.pos1 = p(i)
            t.pos2 = q
            ln.Add(t)
        Next
        Return ln.ToArray
    End Function
    Private Function RowOk(arr As Array, index As Integer) As Boolean
        ' Only the first dimension, the floor row, is checked; column indexes are bounded by each
        ' loop.
        Return arr IsNot Nothing AndAlso index >= 0 AndAlso index < arr.GetLength(0)
    End Function
#End Region

#Region "伏図の部材"
    ''' <summary>柱: 120角の四角（mm）、circle なら "x y r"</summary>
    Public Function cadColmMember(ByVal index As Integer, ByVal circle As Boolean) As String
        If Not RowOk(g_colm, index) Then Return ""
        Dim sl As New List(Of String)
        Dim h As Single = COLMSIZE / 2
        For n As Integer = 0 To g_colm.GetLength(1) - 1
            ' In each floor row, the first entry whose X is 0 ends the data, so no member can sit
            ' at X=0.
            If g_colm(index, n).Pos.X = 0 Then Exit For
            Dim p As PointF = MmPos(g_colm(index, n).Pos)
            If circle Then
                sl.Add(CircleData(p, h))
            Else
                ' The box is centred on the column, 60 mm to each side; the circle form uses the
                ' same 60 mm as its radius.
                sl.Add(BoxData(p.X - h, p.Y - h, COLMSIZE, COLMSIZE, " "))
            End If
        Next
        Return String.Join(vbCrLf, sl)
    End Function

    ''' <summary>下階の柱: × 印 "x1,y1,x2,y2"（m）</summary>
    Public Function UnderColm(ByVal index As Integer) As String
        If Not RowOk(g_colm, index) Then Return ""
        Dim sl As New List(Of String)
        Dim h As Single = COLMSIZE / 2000
        For n As Integer = 0 To g_colm.GetLength(1) - 1
            If g_colm(index, n).Pos.X = 0 Then Exit For
            Dim p As PointF = Ofs(g_colm(index, n).Pos)
            ' The two diagonals cross at the column, each running 0.06 m out from it.
            sl.Add(MLine(New PointF(p.X - h, p.Y - h), New PointF(p.X + h, p.Y + h)))
            sl.Add(MLine(New PointF(p.X - h, p.Y + h), New PointF(p.X + h, p.Y - h)))
        Next
        Return String.Join(vbCrLf, sl)
    End Function

    ''' <summary>梁: 線（mm）。namedata に "x1,y1,x2,y2,G番号"（m）</summary>
    Public Function cadGerdMember(ByVal index As Integer, ByRef namedata As String) As String
        namedata = ""
        If Not RowOk(g_gerd, index) Then Return ""
        Dim sl As New List(Of String)
        Dim nl As New List(Of String)
        For n As Integer = 0 To g_gerd.GetLength(1) - 1
            If g_gerd(index, n).Pos1.X = 0 Then Exit For
            sl.Add(LineData(MmPos(g_gerd(index, n).Pos1), MmPos(g_gerd(index, n).Pos2), " "))
            ' The label line repeats the beam in metres with its number "G" plus the 1-based
            ' position in the row.
            nl.Add(MLine(Ofs(g_gerd(index, n).Pos1), Ofs(g_gerd(index, n).Pos2)) & ",G" & (n + 1).ToString)
        Next
        namedata = String.Join(vbCrLf, nl)
        Return String.Join(vbCrLf, sl)
    End Function

    ''' <summary>耐力壁: 線（mm）。namedata に "x1,y1,x2,y2,壁の略称"（m）</summary>
    Public Function EwallMember(ByVal index As Integer, ByRef namedata As String) As String
        namedata = ""
        If Not RowOk(g_ewall, index) Then Return ""
        Dim sl As New List(Of String)
        Dim nl As New List(Of String)
        Dim ename As String
        For n As Integer = 0 To g_ewall.GetLength(1) - 1
            If g_ewall(index, n).Pos1.X = 0 Then Exit For
            sl.Add(LineData(MmPos(g_ewall(index, n).Pos1), MmPos(g_ewall(index, n).Pos2), " "))
            ename = g_appdata.g_clsewall.Name(CInt(g_ewall(index, n).A))
            ' Walls whose type has no name are still drawn but get no label line.
            If ename <> "" Then nl.Add(MLine(Ofs(g_ewall(index, n).Pos1), Ofs(g_ewall(index, n).Pos2)) & "," & ename)
        Next
        namedata = String.Join(vbCrLf, nl)
        Return String.Join(vbCrLf, sl)
    End Function

    ''' <summary>束: "x y r"（mm）</summary>
    Public Function TukaMember(ByVal index As Integer) As String
        If Not RowOk(g_tuka, index) Then Return ""
        Dim sl As New List(Of String)
        For n As Integer = 0 To g_tuka.GetLength(1) - 1
            If g_tuka(index, n).Pos.X = 0 Then Exit For
            sl.Add(CircleData(MmPos(g_tuka(index, n).Pos), TUKAR))
        Next
        Return String.Join(vbCrLf, sl)
    End Function

    ''' <summary>母屋: 線（mm）</summary>
    Public Function MoyaMember(ByVal index As Integer) As String
        If Not RowOk(g_moya, index) Then Return ""
        Dim sl As New List(Of String)
        For n As Integer = 0 To g_moya.GetLength(1) - 1
            If g_moya(index, n).Pos1.X = 0 Then Exit For
            sl.Add(LineData(MmPos(g_moya(index, n).Pos1), MmPos(g_moya(index, n).Pos2), " "))
        Next
        Return String.Join(vbCrLf, sl)
    End Function

    ''' <summary>根太: kaino 階の床・バルコニーの根太線（m）</summary>
    Public Function NedaLine(ByVal kaino As Integer) As zenteNix.taogrfx.TaoLine()
        Dim ln As New List(Of zenteNix.taogrfx.TaoLine)
        ' The floor number is turned into a row by subtracting the member's FirstKai only for the
        ' check; NedaArea receives the floor number itself.
        If RowOk(g_yuka, kaino - g_MemberProp(TaoMember.YUKA).FirstKai) Then ln.AddRange(taowood4print.NedaArea(kaino, TaoMember.YUKA))
        If RowOk(g_balc, kaino - g_MemberProp(TaoMember.BALC).FirstKai) Then ln.AddRange(taowood4print.NedaArea(kaino, TaoMember.BALC))
        Return ln.ToArray
    End Function
    ''' <summary>根太: 線（mm）</summary>
    Public Function NedaMember(ByVal kaino As Integer) As String
        Return TaoLinesJww(NedaLine(kaino))
    End Function

    ''' <summary>屋根面: kaino 階の屋根面の輪郭線（m）</summary>
    Public Function YaneMenLines(ByVal kaino As Integer) As zenteNix.taogrfx.TaoLine()
        Dim ln As New List(Of zenteNix.taogrfx.TaoLine)
        Dim ind As Integer = kaino - g_MemberProp(TaoMember.YANEMEN).FirstKai
        If Not RowOk(g_yanemen, ind) Then Return ln.ToArray
        For i As Integer = 0 To g_yanemen.GetLength(1) - 1
            Dim p() As PointF = g_yanemen(ind, i).pos
            ' The first face without at least two points ends the scan of the row.
            If p Is Nothing OrElse p.Length < 2 Then Exit For
            ln.AddRange(Poly2Lines(p))
        Next
        Dim arr() As zenteNix.taogrfx.TaoLine = ln.ToArray
        If arr.Length > 1 Then zenteNix.taogrfx.OverLapLineDel(arr)
        Return arr
    End Function
    ''' <summary>屋根面: 線（mm）</summary>
    Public Function YaneMember(ByVal kaino As Integer) As String
        Return TaoLinesJww(YaneMenLines(kaino))
    End Function

    ''' <summary>屋根荷重: 長方形荷重(YANE)と多角形荷重(YANE3)の輪郭線（m）</summary>
    Public Function YaneLoadLines(ByVal kaino As Integer) As zenteNix.taogrfx.TaoLine()
        Dim ln As New List(Of zenteNix.taogrfx.TaoLine)
        ' Rectangle loads end at the first Pos1.X of 0, and polygon loads at the first Area of 0.
        Dim ymen = LoadMemberData(TaoMember.YANE)
        Dim ind As Integer = kaino - g_MemberProp(TaoMember.YANE).FirstKai
        If RowOk(ymen, ind) Then
            For i As Integer = 0 To ymen.GetLength(1) - 1
                If ymen(ind, i).Pos1.X = 0 Then Exit For
                ln.AddRange(YaneLoadLine(kaino, TaoMember.YANE, i))
            Next
        End If
        Dim ysan = PolyMemberData(TaoMember.YANE3)
        ind = kaino - g_MemberProp(TaoMember.YANE3).FirstKai
        If RowOk(ysan, ind) Then
            For i As Integer = 0 To ysan.GetLength(1) - 1
                If ysan(ind, i).Area = 0 Then Exit For
                ln.AddRange(YaneLoadLine(kaino, TaoMember.YANE3, i))
            Next
        End If
        Return ln.ToArray
    End Function
    ''' <summary>屋根荷重 1つの輪郭線（m）。YANE は Pos1-Pos2 の長方形、YANE3 は多角形</summary>
    Public Function YaneLoadLine(ByVal kaino As Integer, ByVal member As TaoMember, ByVal index As Integer) As zenteNix.taogrfx.TaoLine()
        Dim ind As Integer = kaino - g_MemberProp(member).FirstKai
        If member = TaoMember.YANE3 Then
            Dim ysan = PolyMemberData(member)
            ' A bad floor or index returns an empty array rather than throwing.
            If Not RowOk(ysan, ind) OrElse index < 0 OrElse index >= ysan.GetLength(1) Then Return New zenteNix.taogrfx.TaoLine() {}
            Return Poly2Lines(ysan(ind, index).pos)
        End If
        Dim ymen = LoadMemberData(member)
        If Not RowOk(ymen, ind) OrElse index < 0 OrElse index >= ymen.GetLength(1) Then Return New zenteNix.taogrfx.TaoLine() {}
        Dim a As PointF = ymen(ind, index).Pos1
        Dim b As PointF = ymen(ind, index).Pos2
        ' The opposite corners a and b are expanded to four corners; for example, a=(0,0) and
        ' b=(2,1) give (0,0), (2,0), (2,1) and (0,1).
        Return Poly2Lines({a, New PointF(b.X, a.Y), b, New PointF(a.X, b.Y)})
    End Function

    ''' <summary>
    ''' 柱頭柱脚金物: "x,y,金物"（m）。0 は基礎伏図のアンカー（1階の柱脚）
    ''' </summary>
    Public Function SHDdata(ByVal kaino As Integer) As String
        ' Floor 0, the foundation plan, reads the first-floor columns, so column-base hardware is
        ' drawn there as anchors.
        Dim index As Integer = Math.Max(kaino, 1) - g_MemberProp(TaoMember.HASIRA).FirstKai
        If Not RowOk(g_colm, index) Then Return ""
        Dim sl As New List(Of String)
        For n As Integer = 0 To g_colm.GetLength(1) - 1
            If g_colm(index, n).Pos.X = 0 Then Exit For
            Dim km As String = g_colm(index, n).kanamono
            ' Columns without hardware are skipped, and commas in the hardware name become spaces
            ' so each row keeps exactly three fields.
            If km Is Nothing OrElse km.Trim = "" Then Continue For
            Dim p As PointF = Ofs(g_colm(index, n).Pos)
            sl.Add(Mt(p.X) & "," & Mt(p.Y) & "," & km.Replace(",", " "))
        Next
        Return String.Join(vbCrLf, sl)
    End Function
#End Region

#Region "通り芯・床高"
    ''' <summary>
    ''' 通り芯 "x1,y1,x2,y2"（m）。xy=1 X通りを縦線、2 Y通りを横線、-2 Y通りを縦線（X通りの軸組図）。
    ''' dimdata に寸法線上の点 "x,y,通り名"（m）。
    ''' </summary>
    Public Function AxisData(ByVal xy As Integer, ByRef dimdata As String) As String
        dimdata = ""
        ' ProjMaxArea is called before g_projmaxarea is read below.
        ProjMaxArea()
        Dim ar() As Single
        Dim pmin, pmax As Single
        If xy = 1 Then
            ar = g_xmodule
            pmin = g_projmaxarea.pos1.X
            pmax = g_projmaxarea.pos2.X
        Else
            ar = g_ymodule
            pmin = g_projmaxarea.pos1.Y
            pmax = g_projmaxarea.pos2.Y
        End If
        If ar Is Nothing OrElse ar.Length = 0 Then Return ""
        ' The first and last axis indexes come from the project extents, clamped to the module
        ' array; if the range turns out reversed, nothing is drawn.
        Dim si As Integer = If(xy = 1, JikuNoX(pmin), JikuNoY(pmin))
        Dim ei As Integer = If(xy = 1, JikuNoX(pmax), JikuNoY(pmax))
        si = Math.Max(si, 0)
        ei = Math.Min(ei, ar.Length - 1)
        If ei < si Then Return ""
        '寸法線の位置と通り芯の長さ
        Dim dpos As Single = g_module - FuseOffSetValue
        Dim top As Single
        ' xy=2 draws horizontal lines out to the plan's right edge; any other value (1 or -2)
        ' draws vertical lines up to the higher of the plan top and the elevation top,
        ' JikuOffSet+FloorTop. Both ends are extended by one module.
        If xy = 2 Then
            top = g_projmaxarea.pos2.X
        Else
            top = Math.Max(g_projmaxarea.pos2.Y, JikuOffSet + FloorTop())
        End If
        top = top - FuseOffSetValue + g_module
        Dim sl As New List(Of String)
        Dim dl As New List(Of String)
        Dim v As Single
        Dim nm As String
        For i As Integer = si To ei
            v = ar(i) - FuseOffSetValue
            nm = If(xy = 1, JikuNameX(i), JikuNameY(i))
            If xy = 2 Then
                sl.Add(MLine(New PointF(dpos, v), New PointF(top, v)))
                ' Each dimension point sits where its axis meets the dimension line, carrying the
                ' axis name.
                dl.Add(Mt(dpos) & "," & Mt(v) & "," & nm)
            Else
                sl.Add(MLine(New PointF(v, dpos), New PointF(v, top)))
                dl.Add(Mt(v) & "," & Mt(dpos) & "," & nm)
            End If
        Next
        dimdata = String.Join(vbCrLf, dl)
        Return String.Join(vbCrLf, sl)
    End Function

    ''' <summary>
    ''' 各階の床高さを g_height から積み上げる: 0=GL, 1=土台天端, 2=2F ... 軸組図は通り芯寸法の上に
    ''' 置くので JikuOffSet を3モジュールにする。
    ''' </summary>
    Public Sub FloorLevel()
        Dim n As Integer = If(g_height Is Nothing, 0, g_height.Length)
        ' At most g_totalkaisuu+1 heights are used, and the array gets one more entry than that.
        n = Math.Min(n, g_totalkaisuu + 1)
        ReDim m_floorlevel(n)
        m_floorlevel(0) = 0
        For i As Integer = 0 To n - 1
            ' Heights accumulate: with g_height {0.5,2.9,2.8} and two storeys, the levels are
            ' {0,0.5,3.4,6.2}, later named GL, 土台天端, 2F and 3F.
            m_floorlevel(i + 1) = m_floorlevel(i) + g_height(i)
        Next
        JikuOffSet = g_module * g_OFFSETN
    End Sub
    Private Function FloorTop() As Single
        ' FloorTop, LevelY, FlorData and JikuMember build the levels only when the array is empty,
        ' so FloorLevel must be called again after the heights change.
        If m_floorlevel.Length = 0 Then FloorLevel()
        Return m_floorlevel(m_floorlevel.Length - 1)
    End Function
    Private Function LevelY(i As Integer) As Single
        If m_floorlevel.Length = 0 Then FloorLevel()
        ' Out-of-range floors are clamped; for example, LevelY(10) with four levels returns the
        ' top level.
        i = Math.Max(0, Math.Min(i, m_floorlevel.Length - 1))
        Return JikuOffSet + m_floorlevel(i)
    End Function

    ''' <summary>
    ''' 軸組図の床レベル線 "x1,y1,x2,y2"（m）: floorh から通り芯の右端（無ければ maxlen）+axish まで。
    ''' florname に "x,y,名称"（GL, 土台天端, 2F ...）、levdim に階高の寸法線。
    ''' </summary>
    Public Function FlorData(ByVal floorh As Single, ByVal axish As Single, ByVal maxlen As Single, ByVal axisdim As String,
                             ByRef florname As String, ByRef levdim As String) As String
        If m_floorlevel.Length = 0 Then FloorLevel()
        ' The right end starts at maxlen in drawing coordinates, is raised to the largest x among
        ' the axis dimension points, and then grows by axish; for example, maxlen 10, a largest
        ' axis x of 12.5 and axish 1 give 13.5.
        Dim xe As Single = maxlen - FuseOffSetValue
        If axisdim IsNot Nothing AndAlso axisdim <> "" Then
            For Each l As String In Split(axisdim, vbCrLf)
                Dim p() As String = Split(l, ",")
                If p.Length >= 2 AndAlso p(0) <> "" Then xe = Math.Max(xe, CSng(p(0)))
            Next
        End If
        xe += axish
        Dim xs As Single = floorh
        Dim sl As New List(Of String)
        Dim nl As New List(Of String)
        Dim gl As New List(Of String)
        Dim y, y0 As Single
        Dim nm As String
        For i As Integer = 0 To m_floorlevel.Length - 1
            y = LevelY(i)
            sl.Add(MLine(New PointF(xs, y), New PointF(xe, y)))
            Select Case i
                Case 0 : nm = "GL"
                Case 1 : nm = "土台天端"
                Case Else : nm = i.ToString & "F"
            End Select
            nl.Add(Mt(xs) & "," & Mt(y) & "," & nm)
            ' The storey-height dimension is a vertical segment at xs between each level and the
            ' one below it; y0 carries the previous level.
            If i > 0 Then gl.Add(MLine(New PointF(xs, y0), New PointF(xs, y)))
            y0 = y
        Next
        florname = String.Join(vbCrLf, nl)
        levdim = String.Join(vbCrLf, gl)
        Return String.Join(vbCrLf, sl)
    End Function
#End Region

#Region "軸組図"
    Private Function Along(jiku As Clsjikugumi.Taojiku, p As PointF) As Single
        ' On an X line, the position along the line is the plan Y; on any other line it is the
        ' plan X.
        If jiku.xy = XYTooRi.Xtoori OrElse jiku.xy = XYTooRi.Xnaname Then Return p.Y - FuseOffSetValue
        Return p.X - FuseOffSetValue
    End Function

    ''' <summary>
    ''' 通りの軸組図: 梁（各床高さの横線）、柱（縦線、ColmWidth&gt;0 なら2本）、耐力壁（筋かいの斜線）の
    ''' "x1,y1,x2,y2"（m、x は通りに沿った位置、y は JikuOffSet+高さ）。
    ''' colmname: 柱名 "x1,y1,x2,y2,C番号"、ewallname: 耐力壁名、gerdsec: 直交する梁の断面（四角）、
    ''' pewallname: 内側耐力壁名。
    ''' </summary>
    Public Function JikuMember(ByVal jiku As Clsjikugumi.Taojiku, ByRef colmname As String, ByRef ewallname As String,
                               ByRef gerdsec As String, ByRef pewallname As String) As String
        colmname = ""
        ewallname = ""
        gerdsec = ""
        pewallname = ""
        If m_floorlevel.Length = 0 Then FloorLevel()
        Dim ln As New List(Of String)
        Dim cn As New List(Of String)
        Dim en As New List(Of String)
        Dim sn As New List(Of String)
        Dim pn As New List(Of String)
        Dim y1, y2, a, b As Single
        Dim kai As Integer
        '梁
        If jiku.gerd IsNot Nothing Then
            For kai = 0 To jiku.gerd.Length - 1
                If jiku.gerd(kai) Is Nothing Then Continue For
                ' The beams in row kai are drawn at level kai+1, so row 0 lies on 土台天端.
                y1 = LevelY(kai + 1)
                For Each no As Object In jiku.gerd(kai)
                    ' Beam numbers in the line are 1-based, while column and wall numbers below
                    ' are used directly as 0-based indexes.
                    Dim g As TaoLoadMember = g_gerd(kai, CInt(no) - 1)
                    ln.Add(MLine(New PointF(Along(jiku, g.Pos1), y1), New PointF(Along(jiku, g.Pos2), y1)))
                Next
            Next
        End If
        '直交梁の断面
        If jiku.gerdsec IsNot Nothing Then
            ' Each cross beam is a 0.12 m square hanging below the floor line: its top is at y1
            ' and its bottom at y1-0.12.
            Dim h As Single = 0.06F
            For kai = 0 To jiku.gerdsec.Length - 1
                If jiku.gerdsec(kai) Is Nothing Then Continue For
                y1 = LevelY(kai + 1)
                For Each no As Object In jiku.gerdsec(kai)
                    Dim ni As Integer = CInt(no)
                    Dim g As TaoLoadMember
                    ' Positive numbers are 1-based beams on the same floor; negative numbers point
                    ' into g_cgrd one floor below, so -3 reads g_cgrd(kai-1, 2).
                    If ni > 0 Then
                        g = g_gerd(kai, ni - 1)
                    Else
                        g = g_cgrd(kai - 1, -ni - 1)
                    End If
                    Dim cp As PointF = CrossPos(jiku, g.Pos1, g.Pos2)
                    a = Along(jiku, cp)
                    sn.Add(MLine(New PointF(a - h, y1), New PointF(a + h, y1)))
                    sn.Add(MLine(New PointF(a + h, y1), New PointF(a + h, y1 - 2 * h)))
                    sn.Add(MLine(New PointF(a + h, y1 - 2 * h), New PointF(a - h, y1 - 2 * h)))
                    sn.Add(MLine(New PointF(a - h, y1 - 2 * h), New PointF(a - h, y1)))
                Next
            Next
        End If
        '柱
        If jiku.colm IsNot Nothing Then
            For kai = 0 To jiku.colm.Length - 1
                If jiku.colm(kai) Is Nothing Then Continue For
                y1 = LevelY(kai + 1)
                ' A column in row kai spans from level kai+1 up to level kai+2.
                y2 = LevelY(kai + 2)
                For Each no As Object In jiku.colm(kai)
                    Dim ci As Integer = CInt(no)
                    a = Along(jiku, g_colm(kai, ci).Pos)
                    ' With a width, the column is drawn as two lines half the width either side;
                    ' for example, 0.12 puts them at a-0.06 and a+0.06. The label line always uses
                    ' the centre.
                    If ColmWidth > 0 Then
                        ln.Add(MLine(New PointF(a - ColmWidth / 2, y1), New PointF(a - ColmWidth / 2, y2)))
                        ln.Add(MLine(New PointF(a + ColmWidth / 2, y1), New PointF(a + ColmWidth / 2, y2)))
                    Else
                        ln.Add(MLine(New PointF(a, y1), New PointF(a, y2)))
                    End If
                    cn.Add(MLine(New PointF(a, y1), New PointF(a, y2)) & ",C" & (ci + 1).ToString)
                Next
            Next
        End If
        '耐力壁
        WallLines(jiku, jiku.ewall, g_ewall, ln, en, False)
        ' Inner walls are passed with reverse set, so their diagonals lean the other way from the
        ' bearing walls.
        WallLines(jiku, jiku.pewall, g_pewall, ln, pn, True)
        colmname = String.Join(vbCrLf, cn)
        ewallname = String.Join(vbCrLf, en)
        gerdsec = String.Join(vbCrLf, sn)
        pewallname = String.Join(vbCrLf, pn)
        Return String.Join(vbCrLf, ln)
    End Function

    Private Sub WallLines(jiku As Clsjikugumi.Taojiku, walls() As ArrayList, data(,) As TaoLoadMember,
                          ln As List(Of String), nm As List(Of String), reverse As Boolean)
        If walls Is Nothing Then Exit Sub
        Dim y1, y2, a, b As Single
        Dim ename As String
        For kai As Integer = 0 To walls.Length - 1
            If walls(kai) Is Nothing Then Continue For
            y1 = LevelY(kai + 1)
            y2 = LevelY(kai + 2)
            For Each no As Object In walls(kai)
                ' Walls are indexed by their number as given, with no -1, like columns.
                Dim w As TaoLoadMember = data(kai, CInt(no))
                a = Along(jiku, w.Pos1)
                b = Along(jiku, w.Pos2)
                If reverse Then
                    ln.Add(MLine(New PointF(b, y1), New PointF(a, y2)))
                Else
                    ln.Add(MLine(New PointF(a, y1), New PointF(b, y2)))
                End If
                ename = g_appdata.g_clsewall.Name(CInt(w.A))
                ' The label line runs across the wall at mid-height between the two levels.
                If ename <> "" Then nm.Add(MLine(New PointF(a, (y1 + y2) / 2), New PointF(b, (y1 + y2) / 2)) & "," & ename)
            Next
        Next
    End Sub

    Private Function CrossPos(jiku As Clsjikugumi.Taojiku, p1 As PointF, p2 As PointF) As PointF
        Dim cp As PointF
        If jiku.xy = XYTooRi.Xtoori OrElse jiku.xy = XYTooRi.Xnaname Then
            cp.X = jiku.pos.X
            ' On an X line, x is fixed at the line and y is interpolated along p1-p2; for example,
            ' (0,0)-(4,2) crossing x=1 gives y=0.5. A segment parallel to the line uses p1's y.
            cp.Y = If(p1.X = p2.X, p1.Y, p1.Y + (p2.Y - p1.Y) * (cp.X - p1.X) / (p2.X - p1.X))
        Else
            cp.Y = jiku.pos.Y
            cp.X = If(p1.Y = p2.Y, p1.X, p1.X + (p2.X - p1.X) * (cp.Y - p1.Y) / (p2.Y - p1.Y))
        End If
        Return cp
    End Function
#End Region

#Region "基礎伏図"
    ''' <summary>布基礎の立上り外側: 1階の床輪郭を基礎幅の半分外へ（mm の線）</summary>
    Public Function NunoOutLine() As String
        ' The foundation width in mm is halved and turned into metres; for example, 150 becomes
        ' 0.075.
        Dim rb As Single = g_appdata.g_clskiso.g_NunoB / 2000
        Dim sl As New List(Of String)
        For Each o As Object In taowind.KaiYukaOutline(1)
            Dim p() As PointF = zenteNix.taovalue.ArrayList2PointF(DirectCast(o, ArrayList), 0)
            ' A positive offset moves the outline outward here, while NunoInsideLine passes the
            ' negative value to move it inward.
            sl.Add(TaoLinesJww(Poly2Lines(zenteNix.taogrfx.OffSetPoly(p, rb))))
        Next
        Return String.Join(vbCrLf, sl)
    End Function

    ''' <summary>布基礎の立上り内側: 土間（べた）範囲を基礎幅の半分内へ（mm の線）</summary>
    Public Function NunoInsideLine() As String
        Dim rb As Single = g_appdata.g_clskiso.g_NunoB / 2000
        Dim sl As New List(Of String)
        For n As Integer = 0 To g_appdata.g_clskiso.BetaAreaCount - 1
            Dim p() As PointF = g_appdata.g_clskiso.BetaAreaPoly(n)
            sl.Add(TaoLinesJww(Poly2Lines(zenteNix.taogrfx.OffSetPoly(p, -rb))))
        Next
        Return String.Join(vbCrLf, sl)
    End Function

    ''' <summary>基礎梁(FG)の片側の線: 芯から幅の半分（mm の線）</summary>
    Public Function KisoFGline() As String
        Return FGLines(1)
    End Function
    ''' <summary>基礎梁(FG)のもう片側の線（mm の線）</summary>
    Public Function FGInsideLine() As String
        Return FGLines(-1)
    End Function
    Private Function FGLines(side As Integer) As String
        Dim sl As New List(Of String)
        Dim p1, p2 As PointF
        For n As Integer = 0 To g_appdata.g_clskiso.NunoCount - 1
            Dim d As NunoKiso = g_appdata.g_clskiso.NunoData(n)
            ' Each footing line is shifted sideways by half its width, using +1 for KisoFGline and
            ' -1 for FGInsideLine.
            zenteNix.taogrfx.ParaLine(d.pos1, d.pos2, side * d.width / 2000, p1, p2)
            sl.Add(LineData(MmPos(p1), MmPos(p2), " "))
        Next
        Return String.Join(vbCrLf, sl)
    End Function

    ''' <summary>
    ''' べた基礎の外周: 床輪郭 ar を基礎の立上り厚 density(mm) の半分外へ、"x1,y1,x2,y2"（m）
    ''' </summary>
    Public Function BetaOutLine(ByVal ar As ArrayList, ByVal density As Single) As String
        If ar Is Nothing Then Return ""
        Dim rb As Single = density / 2000
        Dim sl As New List(Of String)
        For Each o As Object In ar
            Dim p() As PointF = zenteNix.taovalue.ArrayList2PointF(DirectCast(o, ArrayList), 0)
            For Each t As zenteNix.taogrfx.TaoLine In Poly2Lines(zenteNix.taogrfx.OffSetPoly(p, rb))
                ' Unlike NunoOutLine, the result stays in metres with the offset removed, and is
                ' meant for jwwLineData.
                sl.Add(MLine(Ofs(t.pos1), Ofs(t.pos2)))
            Next
        Next
        Return String.Join(vbCrLf, sl)
    End Function
#End Region

End Module
