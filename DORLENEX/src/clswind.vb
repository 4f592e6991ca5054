Option Compare Text
Imports zenteNix

''' <summary>
''' Clswind turns the global plan data (walls, rails, roof faces, gable walls and storey heights)
''' into elevation polygons for the four faces. It clips those polygons into storey bands and
''' derives per-storey areas, wind forces, shears and report text from them. New runs Init and then
''' MemberMitukeData, so the area data is ready once the object exists. The force tables stay empty
''' until WindPowerCalc or WindNewsDataCalc runs.
''' </summary>
Public Class Clswind
    Implements IDisposable

    ''' <summary>
    ''' One projected member polygon in an elevation. poly X is the plan Y for east/west faces and
    ''' the plan X for south/north faces; poly Y is height. A roof entry with koubai 0 is an eave or
    ''' verge strip, not a sloped face. ab records which wall band the piece came from: MitukeB is
    ''' above floor + 1.35, MitukeA is below it.
    ''' </summary>
    Friend Structure Tao_mituke
        ''' <summary>
        ''' 1-based storey the entry is charged to. Rails are added under the storey below the one
        ''' they stand on. MakeMitukeArea also moves the lower band of a wall down one storey.
        ''' </summary>
        Dim kaino As Integer
        ''' <summary>
        ''' Member kind. It selects the clipping rule in MakeMitukeArea, the fill colour in
        ''' ElevationDraw and the coefficient rule in FuuryokuKeisuu.
        ''' </summary>
        Dim member As TaoMember
        ''' <summary>
        ''' The builders for walls, rails, gable walls and strips close the polygon by repeating the
        ''' first point as the fifth. Roof faces keep whatever point list the roof slot holds.
        ''' </summary>
        Dim poly() As PointF
        ''' <summary>
        ''' Face of the entry. The raw entries for both faces of an axis share one list in
        ''' m_mitukedata, so every reader filters on this field.
        ''' </summary>
        Dim news As taowind.WindNews
        ''' <summary>
        ''' Roof slope, copied from the roof face's B. It stays 0 for walls, rails, gable walls and
        ''' eave or verge strips, and later code relies on that to tell a strip from a sloped face.
        ''' </summary>
        Dim koubai As Single
        ''' <summary>
        ''' Filled only on clipped pieces, after To45Adust. Raw entries keep 0.
        ''' </summary>
        Dim area As Single '--壁面積
        Dim gxy As Single '重心X-Y
        Dim areasiki As String
        Dim ab As MitukeAB
        Dim drawonly As Boolean
        ''' <summary>
        ''' Slot number in g_yanemen for roof entries. Only the roof overload of MitukeDataAdd sets
        ''' it, together with yanetype, and only MitukeAreaWallCutAdd carries both onto clipped
        ''' pieces.
        ''' </summary>
        Dim index As Integer
        Dim yanetype As Clsyanemen.YaneType
        Public Overrides Function ToString() As String
            ' One-line summary (storey, member display name, face and point count), joined with
            ' commas.
            Return Join(New Object() {kaino, dorlenex.g_MemberProp(member).Name, news, poly.Length}, ",")
        End Function
        ''' <summary>
        ''' Commas inside the point list become spaces, so the whole list stays one comma-separated
        ''' field at the end of the record.
        ''' </summary>
        Public Function SaveData() As String
            Dim membername As String = dorlenex.g_MemberProp(member).Name
            Dim psave As String = PointFArr2String(poly)
            psave = Replace(psave, ",", " ")
            ' Field order is storey, member name, face, slope (2 decimals), area and centroid X (3
            ' decimals), formula, band, slot index, roof type, then the points. This layout
            ' differs from WindYaneNewsData's, which is the one String2Mituke reads back.
            Dim a As String() = {kaino.ToString, membername, news.ToString, koubai.ToString("0.00"), area.ToString("0.000"), gxy.ToString("0.000"), areasiki, ab.ToString, index.ToString, yanetype.ToString, psave}
            Dim sd As String = Join(a, ",")
            Return sd
        End Function

    End Structure
    ''' <summary>
    ''' MitukeB is the part of a wall above its floor + 1.35. MitukeA is the lower part, which is
    ''' charged to the storey below.
    ''' </summary>
    Public Enum MitukeAB
        MitukeA = 0
        MitukeB = 1
    End Enum
    ''' <summary>
    ''' Plan bounds copied from g_projmaxarea by ProjectArea. MitukeCutPoly pads them by 2.0 on each
    ''' side to set the horizontal extent of every storey band, so members near the plan edge still
    ''' fall inside the bands.
    ''' </summary>
    Dim m_minx As Single
    Dim m_miny As Single

    Dim m_maxx As Single
    Dim m_maxy As Single

    Dim m_maxjikux As Single
    Dim m_maxjikuy As Single

    ''' <summary>
    ''' Storey count, copied from g_kaisuu in Init. Most per-storey arrays here are indexed storey -
    ''' 1, and most loops run from m_kaisuu down to 1.
    ''' </summary>
    Dim m_kaisuu As Integer
    ''' <summary>
    ''' Assigning an array variable shares the array, so this sees later changes to g_height's
    ''' elements. MitukeCutPoly reads m_height(kaino) as the height of storey kaino.
    ''' </summary>
    Dim m_height() As Single = dorlenex.g_height

    ''' <summary>
    ''' Per storey (0-based), a list of floor outlines, each an ArrayList of points. Most code here
    ''' reads only outline 0 of a storey.
    ''' </summary>
    Dim m_eyukaoutline() As ArrayList = New ArrayList(-1) {}
    ''' <summary>
    ''' Bounding corners of each storey's first floor outline, filled by KaiWallMinMax. CutPoly and
    ''' MitukeCutPoly take the wall-zone edges from these.
    ''' </summary>
    Dim m_wallmin() As PointF = New PointF(-1) {}
    Dim m_wallmax() As PointF = New PointF(-1) {}
    ''' <summary>
    ''' Roof and balcony outlines per storey. TesuriNewsData reads the balcony set with index storey
    ''' - 2, which matches the rail rows.
    ''' </summary>
    Dim m_eyaneoutline() As ArrayList = New ArrayList(-1) {}
    Dim m_ebalcoutline() As ArrayList = New ArrayList(-1) {}

    ''' <summary>
    ''' Raw elevation polygons before clipping. Index 0 holds the east/west entries and index 1 the
    ''' south/north entries.
    ''' </summary>
    Dim m_mitukedata() As ArrayList = New ArrayList(-1) {}
    ''' <summary>
    ''' Clipped pieces per face value, filled by MakeMitukeArea. The area tables, the report text
    ''' and the wind data are all built from these four lists.
    ''' </summary>
    Dim m_mitukenewsarea() As ArrayList = New ArrayList(-1) {}

    ''' <summary>
    ''' One summary entry per storey for each face, produced by NewsAreaCalc. Its areasiki field
    ''' holds the storey's report block.
    ''' </summary>
    Dim m_windnewsarea() As ArrayList = New ArrayList(-1) {}
    ''' <summary>
    ''' Half of g_mitukewidth when the wall-thickness check is on, otherwise 0. Each wall end is
    ''' lengthened or shortened by this much at corners.
    ''' </summary>
    Dim m_mitukewidth As Single = 0.0!

    ''' <summary>
    ''' Filled by MitukeAreaCalc: for each storey index, the four face totals in face-value order.
    ''' </summary>
    Dim m_mitukearea() As ArrayList = New ArrayList(-1) {}
    ''' <summary>
    ''' Added to by KaiWindPowerCalc for each entry, in the slot for its pass, storey index and
    ''' face.
    ''' </summary>
    Dim m_kaimitukearea(-1, -1, -1) As Single  '--房向き,階数,新規ウインド
    ''' <summary>
    ''' Cumulative levels filled by FlorLevel. Element 0 is storey 1's floor and element m_kaisuu is
    ''' the roof level.
    ''' </summary>
    Dim m_florlevel() As Single

    '--Wind power

    Dim m_reiwindlnx() As Single
    Dim m_reiwindlny() As Single

    ''' <summary>
    ''' 1 selects soffit mode. In that mode eave strips get a flat bottom and gable verges get an
    ''' extra triangle under the overhang.
    ''' </summary>
    Dim m_nokiura As Integer = 0

    ''' <summary>
    ''' Elevation position of the first axis line. Adding it to the largest axis value gives the
    ''' mirror shift used for north and west views.
    ''' </summary>
    Dim OFFXY As Single = g_module * 3.0!

    ''' <summary>
    ''' Column widths for the NewsAreaKaiCalc report: member label, formula and area. SikiNameLen
    ''' exposes the label width to other code.
    ''' </summary>
    Dim NAME_N As Integer = 10
    Dim SIKI_N As Integer = 70
    Dim AREA_N As Integer = 7
    Const EQ As String = " ="
    Const EQ_N As Integer = 2
    ''' <summary>
    ''' TOTAL_AN = 70 + 2 + 7 = 79. Storey totals are right-aligned to that width, under a rule of
    ''' 70 spaces and 9 dashes, so they sit under the area column.
    ''' </summary>
    Dim TOTAL_N As Integer = EQ_N + AREA_N
    Dim TOTAL_SN As Integer = SIKI_N
    Dim TOTAL_AN As Integer = TOTAL_SN + TOTAL_N
    ''' <summary>
    ''' Serialised area lines in WindYaneNewsData format, in east, west, south, north order. Empty
    ''' means not built yet.
    ''' </summary>
    Dim m_windnewsdata As String = ""

    Dim m_reiXarea(,) As Single
    Dim m_reiYarea(,) As Single
    Dim m_reiXsiki(,) As String
    Dim m_reiYsiki(,) As String

    ''' <summary>
    ''' These field initialisers read g_appdata only once, at construction. Later changes to slope,
    ''' zone or base wind speed need a new instance.
    ''' </summary>
    Dim m_koubai As Single = g_appdata.g_yanekoubai
    ''' <summary>
    ''' Roof angle for the standard slope, printed in the WindPowerHanrei header.
    ''' </summary>
    Dim m_yaneangle As Single = YaneKoubai2Angle(m_koubai, 1)
    Dim m_cpe As Single = 0.0!    '軒先面の風圧係数
    Dim m_windq As Integer = 0  '軒先面の速度圧
    Dim m_sodokubun As Integer = g_appdata.g_wzoneindex '速度区分
    Dim m_vo As Single = g_appdata.g_wzonevo     '基準風速
    ''' <summary>
    ''' Building height H from EarthHeight. It enters both the velocity pressure and kz.
    ''' </summary>
    Dim m_buildhei As Single = EarthHeight()

    ''' <summary>
    ''' Per wind pass and axis, indexed by storey - 1. kaiarea and kaipower are the storey's own
    ''' values. area and shear include the storey above. gxy is moment / force.
    ''' </summary>
    Public Structure WindP
        Dim kaiarea() As Single
        ''' <summary>
        ''' The storey's own forces in newtons, each the sum of per-entry values already rounded by
        ''' CInt.
        ''' </summary>
        Dim kaipower() As Integer
        ''' <summary>
        ''' The storey's own sum of Qw times position. Each product is rounded by CInt before it is
        ''' added.
        ''' </summary>
        Dim kaipowergxy() As Integer
        Dim area() As Single
        Dim shear() As Integer
        Dim gxy() As Single
        ''' <summary>
        ''' Report block for the storey, which WindPowerX or WindPowerY prints.
        ''' </summary>
        Dim siki() As String
        ''' <summary>
        ''' ReDim(n) gives n + 1 slots, so callers pass storey count - 1.
        ''' </summary>
        Sub Init(ByVal kaisuu As Integer)
            ReDim kaiarea(kaisuu)
            ReDim area(kaisuu)
            ReDim kaipower(kaisuu)
            ReDim kaipowergxy(kaisuu)
            ReDim shear(kaisuu)
            ReDim gxy(kaisuu)
            ReDim siki(kaisuu)
        End Sub
    End Structure
    ''' <summary>
    ''' Stays empty until WindNewsDataCalc runs. WindpCalcFlag and the shear properties test its
    ''' Length for that.
    ''' </summary>
    Dim m_windp(-1, -1) As WindP

    ''' <summary>
    ''' Dash rule whose length WindNewsDataCalc sets from the column widths. KaiWindPowerCalc also
    ''' right-aligns the gx/gy line to its length.
    ''' </summary>
    Dim m_sepline As String
    ''' <summary>
    ''' String.Format pattern for the total lines. Its indent and number of placeholders differ
    ''' between the two layouts.
    ''' </summary>
    Dim m_totalformat As String
    Dim m_xtitle As String = ""
    Dim m_ytitle As String = ""
    ''' <summary>
    ''' Column widths for the rows of the force table. MitukeWindPower and KaiWindPowerCalc index
    ''' into this array, so its length must match the layout chosen.
    ''' </summary>
    Dim m_cn() As Integer = {}

    ''' <summary>
    ''' Heights from WindKzHeight, printed in the height column of each force row.
    ''' </summary>
    Dim m_hei() As Single = WindKzHeight()
    ''' <summary>
    ''' Per-storey kz values, filled by WindNewsDataCalc or on first read by KaiKz.
    ''' </summary>
    Dim m_kz() As Single

    ''' <summary>
    ''' An eave segment in plan with its end levels. thick 0 marks a suppressed segment and a zero
    ''' pos1 marks a cleared one; NokisakiAdd skips both.
    ''' </summary>
    Public Structure Nokisaki
        ''' <summary>
        ''' Plan ends of the eave line. level1 and level2 are the absolute heights of its top at
        ''' those ends.
        ''' </summary>
        Dim pos1 As PointF
        Dim level1 As Single
        Dim pos2 As PointF
        Dim level2 As Single
        Dim thick As Single
        ''' <summary>
        ''' Roof group number, taken from the face's F. NokisakiOtherDel compares it with the other
        ''' groups.
        ''' </summary>
        Dim group As Integer
    End Structure


    ''' <summary>
    ''' Element count of m_windp. It is 0 until WindNewsDataCalc has run, then two per wind pass.
    ''' </summary>
    Friend Function WindpCalcFlag() As Integer
        Return m_windp.Length
    End Function
    ''' <summary>
    ''' The order matters. Walls, rails, roofs and gable walls first fill m_mitukedata with raw
    ''' elevation polygons. MakeMitukeArea then clips them into storey bands, using the wall bounds
    ''' and floor levels set by Init. WindMitukeNewsData serialises the result for WindPowerCalc,
    ''' and ReiMitukeCalc builds the per-storey area tables.
    ''' </summary>
    Public Sub MemberMitukeData()
        ' Read again here, so a repeated call uses the current thickness and soffit settings
        ' rather than those seen by Init.
        If g_appdata.g_kabethichcheck = 1 Then
            m_mitukewidth = g_appdata.g_mitukewidth / 2.0!
        Else
            m_mitukewidth = 0.0!
        End If
        m_nokiura = g_appdata.g_nokiura

        ' Index 0 holds X-direction (east/west) entries and index 1 Y-direction (south/north),
        ' matching the XYHoukou value used in MitukeDataAdd. Calling this again starts from empty
        ' lists.
        ReDim m_mitukedata(1)
        m_mitukedata(0) = New ArrayList
        m_mitukedata(1) = New ArrayList

        MakeKabeMituke()
        MakeTesuriMituke()
        MakeYaneMituke()
        MakeHojyoKabe()
        ' ProjectArea runs again after the members are projected, so m_minx to m_maxy are current
        ' when MakeMitukeArea builds its bands.
        ProjectArea()
        MakeMitukeArea()
        WindMitukeNewsData()

        ReiMitukeCalc()
    End Sub

    ''' <summary>
    ''' Returns the stored list itself, not a copy, and it holds both faces of the axis. Callers
    ''' have to filter on news, and any change they make alters this instance's data.
    ''' </summary>
    Default Friend ReadOnly Property MitukeData(ByVal news As taowind.WindNews) As ArrayList
        Get

            If news = taowind.WindNews.東面 OrElse news = taowind.WindNews.西面 Then
                Return m_mitukedata(0)
            Else
                Return m_mitukedata(1)
            End If
        End Get
    End Property


    ''' <summary>
    ''' Element 0 is the top storey. X returns the east-face column and Y the south-face column
    ''' (face values 0 and 1).
    ''' </summary>
    Friend ReadOnly Property MitukeArea(ByVal xy As XYHoukou) As Single()
        Get
            ' Example: with 3 storeys, area(0) reads storey 3's row and area(2) reads storey 1's.
            Dim area(m_kaisuu - 1) As Single
            Dim i As Integer
            For i = m_kaisuu To 1 Step -1
                If xy = XYHoukou.XHoukou Then
                    area(m_kaisuu - i) = m_reiXarea(i - 1, 0)
                Else
                    area(m_kaisuu - i) = m_reiYarea(i - 1, 1)
                End If
            Next i
            Return area
        End Get
    End Property
    ''' <summary>
    ''' Cumulative from the top: each element adds the one above. Example: storey areas 10, 12, 15
    ''' (top to bottom) give {10, 22, 37}.
    ''' </summary>
    Friend ReadOnly Property MitukeKaiArea(ByVal xy As XYHoukou) As Single()
        Get
            Dim area(m_kaisuu - 1) As Single
            Dim i As Integer
            For i = m_kaisuu To 1 Step -1
                area(m_kaisuu - i) = ReiKaiArea(i, xy)
                ' The top storey is taken first and has nothing above it. Only lower storeys add
                ' the element before them.
                If i < m_kaisuu Then
                    area(m_kaisuu - i) += area(m_kaisuu - i - 1)
                End If
            Next i
            Return area
        End Get
    End Property

    ''' <summary>
    ''' kaino is 1-based. Only the columns of the face's own axis are ever filled.
    ''' </summary>
    Friend ReadOnly Property MitukeArea(ByVal kaino As Integer, ByVal news As taowind.WindNews) As Single
        Get
            ' The face value is used directly as the column index. A value outside the four faces
            ' matches no case and returns 0.
            Dim area As Single
            Select Case news
                Case taowind.WindNews.東面, taowind.WindNews.西面
                    area = m_reiXarea(kaino - 1, news)
                Case taowind.WindNews.南面, taowind.WindNews.北面
                    area = m_reiYarea(kaino - 1, news)
            End Select
            Return area
        End Get
    End Property


    ''' <summary>
    ''' MaxJikuXY runs first. Then pos1 of g_projmaxarea supplies the minimum and pos2 the maximum
    ''' that MitukeCutPoly pads.
    ''' </summary>
    Private Sub ProjectArea()
        MaxJikuXY()

        m_minx = g_projmaxarea.pos1.X
        m_miny = g_projmaxarea.pos1.Y

        m_maxx = g_projmaxarea.pos2.X
        m_maxy = g_projmaxarea.pos2.Y

    End Sub
    ''' <summary>
    ''' Builds the floor, roof and balcony outlines and copies them into this instance, then derives
    ''' the wall bounds from the floor set. Every path returns True.
    ''' </summary>
    Private Function MakeOutLine() As Boolean
        Dim ans As Boolean = True

        MakeEmemOutLine()

        m_eyukaoutline = EyukaOutLine
        m_eyaneoutline = EyaneOutLine
        m_ebalcoutline = EbalcOutLine
        KaiWallMinMax()

        Return ans
    End Function
    ''' <summary>
    ''' Uses only the first outline of each storey. m_maxjikux/y start at 0 and take the largest
    ''' wall extent over all storeys; mirroring and axis drawing rely on them.
    ''' </summary>
    Private Sub KaiWallMinMax()
        ReDim m_wallmin(m_kaisuu - 1)
        ReDim m_wallmax(m_kaisuu - 1)

        m_maxjikux = 0.0!
        m_maxjikuy = 0.0!
        Dim mwall As ArrayList

        Dim k As Integer
        For k = 0 To m_kaisuu - 1
            mwall = m_eyukaoutline(k)(0)
            Dim poly() As PointF = ArrayList2PointF(mwall, 0)
            PolyMinMax(poly, m_wallmin(k).X, m_wallmin(k).Y, m_wallmax(k).X, m_wallmax(k).Y)
            m_maxjikux = Math.Max(m_maxjikux, m_wallmax(k).X)
            m_maxjikuy = Math.Max(m_maxjikuy, m_wallmax(k).Y)

        Next k
    End Sub

    ''' <summary>
    ''' poly is stored as given, not copied. The callers pass arrays that WallMitukeData,
    ''' TesuriMitukeData or HojyoMitukeData create fresh on each call, so entries do not share
    ''' points. Slope stays 0, and index and roof type keep their defaults.
    ''' </summary>
    Private Sub MitukeDataAdd(ByVal xy As XYHoukou, ByVal kaino As Integer, ByVal member As TaoMember, ByVal poly() As PointF, ByVal news As taowind.WindNews)
        Dim mit As Tao_mituke
        mit = New Tao_mituke
        mit.member = member
        mit.news = news
        mit.poly = poly
        mit.kaino = kaino
        mit.koubai = 0.0!
        m_mitukedata(xy).Add(mit)
    End Sub
    ''' <summary>
    ''' Slope (B) and roof type (E) are copied from the roof face slot, so index must point to the
    ''' same face that poly was built from.
    ''' </summary>
    Private Sub MitukeDataAdd(ByVal xy As XYHoukou, ByVal kaino As Integer, ByVal index As Integer, ByVal news As taowind.WindNews, ByVal poly() As PointF)
        ' g_yanemen is indexed by storey - 1 here, so index must name a filled slot of that
        ' storey.
        Dim yaground As TaoPolyLoad = g_yanemen(kaino - 1, index)
        Dim ytype As Clsyanemen.YaneType = yaground.E
        Dim koubai As Single = yaground.B
        Dim wari As Integer = yaground.A

        Dim mit As Tao_mituke
        mit = New Tao_mituke
        mit.member = TaoMember.YANEMEN
        mit.kaino = kaino
        mit.index = index
        mit.poly = poly
        mit.news = news

        mit.koubai = koubai
        mit.yanetype = ytype
        m_mitukedata(xy).Add(mit)
    End Sub
    '--kaiの外壁見附面積
    Friend Function KaiMikukeAreaData(ByVal kaino As Integer, ByVal news As taowind.WindNews, ByRef area As Single) As ArrayList

        ' m_mitukenewsarea is indexed by face value, so this reads the clipped pieces of one face
        ' and keeps those of storey kaino. area is reset to 0 and comes back as their sum.
        Dim mituke As ArrayList = m_mitukenewsarea(news)
        Dim c As Integer = mituke.Count - 1
        Dim me1 As Tao_mituke

        Dim mekabe As ArrayList
        mekabe = New ArrayList
        area = 0.0!
        For mi As Integer = 0 To c
            me1 = mituke(mi)
            If me1.kaino = kaino Then
                If me1.news = news Then
                    mekabe.Add(me1)
                    area += me1.area
                End If
            End If
        Next mi
        Return mekabe
    End Function

    ''' <summary>
    ''' Maps a face to its elevation axis: east and west to X, south and north to Y. Any other value
    ''' leaves xy at its default.
    ''' </summary>
    Private Function News2XYhoukou(ByVal news As taowind.WindNews) As XYHoukou
        Dim xy As XYHoukou
        Select Case news
            Case taowind.WindNews.北面
                xy = XYHoukou.YHoukou
            Case taowind.WindNews.南面
                xy = XYHoukou.YHoukou
            Case taowind.WindNews.東面
                xy = XYHoukou.XHoukou
            Case taowind.WindNews.西面
                xy = XYHoukou.XHoukou
        End Select
        Return xy
    End Function
    ''' <summary>
    ''' Maps the direction code of an outline edge to the face that edge shows. The three up codes
    ''' give east, the three down codes west, right gives south and left north. Any other code
    ''' returns the enum default. TesuriNewsData uses this to pick the rail edges of one face.
    ''' </summary>
    Private Function Houkou2News(ByVal h As Integer) As taowind.WindNews
        Dim news As taowind.WindNews
        Select Case h
            Case TaoHoukou.HoukouUP, TaoHoukou.HoukouUPRIGHT, TaoHoukou.HoukouUPLeft
                news = taowind.WindNews.東面
            Case TaoHoukou.HoukouDNRight, TaoHoukou.HoukouDN, TaoHoukou.HoukouDNLeft
                news = taowind.WindNews.西面
            Case TaoHoukou.HoukouRight
                news = taowind.WindNews.南面
            Case TaoHoukou.HoukouLeft
                news = taowind.WindNews.北面
        End Select

        Return news
    End Function
    ''' <summary>
    ''' The result is a flag (1 or 0), not a slot index.
    ''' </summary>
    Private Function DormerRoofIndex(ByVal kaiindex As Integer, ByVal index As Integer, ByVal pos1 As PointF, ByVal pos2 As PointF) As Integer
        Dim j As Integer
        Dim physicarea As Single
        Dim outpos() As PointF

        ' An empty slot (Area 0) ends the list. Returns 1 when pos1-pos2 overlaps edge 2-3 of
        ' another 5-point face on the same storey.
        For j = 0 To g_yanemen.GetLength(1) - 1
            physicarea = g_yanemen(kaiindex, j).Area
            If physicarea = 0.0! Then Exit For
            If j <> index Then
                outpos = g_yanemen(kaiindex, j).pos
                If outpos.Length = 5 Then
                    If LineOverLapTrue(pos1, pos2, outpos(2), outpos(3)) Then Return 1
                End If

            End If
        Next j
        Return 0
    End Function

    '--軒先ラインに対して一番近い壁ラインとの交点を求める
    Private Function KerabaKabeCrossPos(ByVal kaino As Integer, ByVal pos1 As PointF, ByVal pos2 As PointF) As PointF
        Dim kap As ArrayList = m_eyukaoutline(kaino)
        Dim outp() As PointF
        Dim l As TaoLINEPOINT
        Dim j As Integer
        Dim p As PointF
        For i As Integer = 0 To kap.Count - 1
            outp = ArrayList2PointF(kap, i)
            For j = 0 To outp.Length - 2
                l = LineCrossPoint(pos1, pos2, outp(j), outp(j + 1), p, 4)
                If l > 2 AndAlso l < 6 Then
                    l = LineAndPoint(outp(j), outp(j + 1), p)
                    Select Case l
                        Case 1, 2, 6, 7
                            Return p
                    End Select
                End If
            Next j
        Next
        Return New PointF()
    End Function
    ''' <summary>
    ''' Builds a closed verge strip between the two ends, from the roof line down by thick. The ends
    ''' are reordered so z1 &lt;= z2. An area under 0.001 returns an empty array.
    ''' </summary>
    Private Function KiritumaKeraba(ByVal xy As XYHoukou, ByVal pos1 As PointF, ByVal pos2 As PointF, ByVal z1 As Single, ByVal z2 As Single _
                             , ByVal thick As Single, ByVal canty As Single, ByVal koubai As Single, ByVal news As taowind.WindNews) As PointF()
        Dim ppos(4) As PointF
        Dim d As Single = canty - m_mitukewidth

        Dim lap As Integer = 0
        Dim p1 As PointF
        Dim p2 As PointF
        ' SingleCompare returning 1 means z1 is higher, so the ends are exchanged together with
        ' their heights.
        If SingleCompare(z1, z2) = 1 Then
            p1 = pos2
            p2 = pos1
            Swap(z1, z2)
        Else
            p1 = pos1
            p2 = pos2
        End If

        Select Case xy
            Case XYHoukou.XHoukou
                ' The X elevation uses plan Y as its horizontal. With lap 0 the points run: top at
                ' the lower end, bottom at the lower end, bottom at the upper end, top at the
                ' upper end, then back to the start. Example: z1 3.0, z2 4.2 and thick 0.25 give
                ' heights 3.0, 2.75, 3.95 and 4.2.
                ppos(0).X = p1.Y
                ppos(0).Y = z1

                ppos(1).X = p1.Y
                ppos(1).Y = z1 - thick
                If lap = 1 Then
                    If news = taowind.WindNews.北面 Then
                        ppos(2).X = p1.Y - d
                        ppos(3).X = ppos(2).X
                    Else
                        ppos(2).X = p1.Y + d
                        ppos(3).X = ppos(2).X
                    End If
                    ppos(2).Y = ppos(1).Y
                    ppos(3).Y = ppos(0).Y + d * koubai / 10.0! - thick
                    ppos(4) = ppos(0)
                Else
                    ppos(2).X = p2.Y
                    ppos(2).Y = z2 - thick

                    ppos(3).X = p2.Y
                    ppos(3).Y = z2
                    ppos(4) = ppos(0)
                End If

            Case XYHoukou.YHoukou

                ppos(0).X = p1.X
                ppos(0).Y = z1

                ppos(1).X = p1.X
                ppos(1).Y = z1 - thick
                If lap = 1 Then
                    If news = taowind.WindNews.西面 Then
                        ppos(2).X = p1.X + d
                        ppos(3).X = ppos(2).X
                    Else
                        ppos(2).X = p1.X - d
                        ppos(3).X = ppos(2).X
                    End If
                    ppos(2).Y = ppos(1).Y
                    ppos(3).Y = ppos(0).Y + d * koubai / 10.0! - thick
                    ppos(4) = ppos(0)
                Else
                    ppos(2).X = p2.X
                    ppos(2).Y = z2 - thick

                    ppos(3).X = p2.X
                    ppos(3).Y = z2
                    ppos(4) = ppos(0)
                End If

        End Select
        Dim a As Single
        Dim t As Integer
        ' A strip whose area is below 0.001 in size, such as one with thick 0 or with both ends at
        ' the same point, becomes an empty array, which KerabaDataAdd ignores.
        a = PolyArea(ppos)
        t = PolyType(ppos)
        If Math.Abs(a) < 0.001 Then ppos = {}
        Return ppos
    End Function
    ''' <summary>
    ''' Triangle under a gable overhang. It starts at z1 - thick and runs d = canty - m_mitukewidth
    ''' toward the eave face, rising d * koubai / 10. Example: d 0.6 and slope 4 give a rise of
    ''' 0.24. news is the eave's face, not the verge's, and it decides the sign of d.
    ''' </summary>
    Private Function CantyKeraba(ByVal xy As XYHoukou, ByVal pos1 As PointF, ByVal pos2 As PointF, ByVal z1 As Single, ByVal z2 As Single _
                             , ByVal thick As Single, ByVal canty As Single, ByVal koubai As Single, ByVal news As taowind.WindNews) As PointF()
        Dim ppos(3) As PointF
        Dim d As Single = canty - m_mitukewidth

        Dim p1 As PointF

        ' Only the lower end's point and height are needed, so only p1 is kept after the
        ' comparison.
        If SingleCompare(z1, z2) = 1 Then
            p1 = pos2
            Swap(z1, z2)
        Else
            p1 = pos1
        End If

        Select Case xy
            Case XYHoukou.XHoukou
                ppos(0).X = p1.Y
                ppos(0).Y = z1 - thick

                ' In the X elevation a north eave sends the triangle toward smaller plan Y, and
                ' any other eave face sends it toward larger. In the Y branch, west is the face
                ' that sends it toward larger X.
                If news = taowind.WindNews.北面 Then
                    ppos(1).X = p1.Y - d
                    ppos(2).X = ppos(1).X
                Else
                    ppos(1).X = p1.Y + d
                    ppos(2).X = ppos(1).X
                End If
                ppos(1).Y = ppos(0).Y
                ppos(2).Y = ppos(0).Y + d * koubai / 10.0!
                ppos(3) = ppos(0)
            Case XYHoukou.YHoukou
                ppos(0).X = p1.X
                ppos(0).Y = z1 - thick

                If news = taowind.WindNews.西面 Then
                    ppos(1).X = p1.X + d
                    ppos(2).X = ppos(1).X
                Else
                    ppos(1).X = p1.X - d
                    ppos(2).X = ppos(1).X
                End If
                ppos(1).Y = ppos(0).Y
                ppos(2).Y = ppos(0).Y + d * koubai / 10.0!
                ppos(3) = ppos(0)
        End Select

        Return ppos
    End Function
    ''' <summary>
    ''' Eave strip between two points. In soffit mode the bottom is flat at min(z1, z2) - thick.
    ''' Example: z1 6.2, z2 6.5, thick 0.3 gives 5.9 at both ends. Otherwise the bottom runs
    ''' parallel to the top. An area under 0.001 returns an empty array.
    ''' </summary>
    Private Function KerabaPoly(ByVal xy As XYHoukou, ByVal pos1 As PointF, ByVal pos2 As PointF, ByVal z1 As Single, ByVal z2 As Single _
                             , ByVal thick As Single) As PointF()
        Dim poly(4) As PointF
        Dim level As Single = 0.0!
        ' SingleCompare returning 1 means z1 is higher, so level takes the lower end's height
        ' before thick is subtracted.
        If m_nokiura = 1 Then
            If SingleCompare(z1, z2) = 1 Then
                level = z2
            Else
                level = z1
            End If
            level -= thick
        End If

        Select Case xy
            Case XYHoukou.XHoukou
                ' Vertex order: top at pos1, bottom at pos1, bottom at pos2, top at pos2, then the
                ' first point again.
                poly(0).X = pos1.Y
                poly(0).Y = z1
                poly(1).X = pos1.Y
                poly(2).X = pos2.Y
                poly(3).X = pos2.Y
                poly(3).Y = z2
                poly(4) = poly(0)
                If level = 0 Then
                    poly(1).Y = z1 - thick
                    poly(2).Y = z2 - thick
                Else
                    poly(1).Y = level
                    poly(2).Y = level
                End If
            Case XYHoukou.YHoukou
                poly(0).X = pos1.X
                poly(0).Y = z1
                poly(1).X = pos1.X
                poly(2).X = pos2.X
                poly(3).X = pos2.X
                poly(3).Y = z2
                If m_nokiura = 0 Then
                    poly(1).Y = z1 - thick
                    poly(2).Y = z2 - thick
                Else
                    poly(1).Y = level
                    poly(2).Y = level
                End If
                poly(4) = poly(0)
        End Select
        ' The area is tested by absolute value, so either winding passes.
        Dim a As Single = PolyArea(poly)
        Dim t As Integer = PolyType(poly)

        a = Math.Abs(a)
        If a < 0.001 Then poly = {}
        Return poly
    End Function
    ''' <summary>
    ''' koubai 0 marks the entry as an eave or verge strip. Reports label it 軒先, and it takes the
    ''' 0.8/0.4 coefficients instead of the roof Cpe.
    ''' </summary>
    Private Sub KerabaDataAdd(ByVal xy As XYHoukou, ByVal kaino As Integer, ByVal news As taowind.WindNews, ByVal poly() As PointF)
        ' KiritumaKeraba hands an empty strip when it has no area (no eave thickness).
        If poly.Length = 0 Then Exit Sub
        Dim mit As Tao_mituke
        mit = New Tao_mituke
        mit.member = TaoMember.YANEMEN
        mit.kaino = kaino
        mit.news = news
        mit.koubai = 0.0!
        mit.poly = poly
        m_mitukedata(xy).Add(mit)
    End Sub
    ''' <summary>
    ''' Wraps both segments as TaoLine values, gets their overlap code and lets DivideLine (mode 0)
    ''' work on p. The possibly changed ends are written back through the ByRef parameters.
    ''' </summary>
    Private Sub NonLapLine(ByRef p1 As PointF, ByRef p2 As PointF, ByVal op1 As PointF, ByVal op2 As PointF)
        Dim p As TaoLine = New TaoLine
        Dim op As TaoLine = New TaoLine
        p.pos1 = p1
        p.pos2 = p2
        op.pos1 = op1
        op.pos2 = op2

        Dim overlap As Integer = LineOverLap(p, op)
        DivideLine(p, op, overlap, 0)
        p1 = p.pos1
        p2 = p.pos2

    End Sub
    ''' <summary>
    ''' z must have the same length as poly. Heights are z(i) + zo.
    ''' </summary>
    Private Function YaneMitukeData(ByVal poly() As PointF, ByVal z() As Single, ByVal zo As Single, ByVal xy As XYHoukou) As PointF()
        Dim newpoly() As PointF

        ' The output has the same point count as the input, so a closing point in the roof list is
        ' kept.
        Dim c As Integer = poly.Length - 1
        ReDim newpoly(c)
        Select Case xy
            Case XYHoukou.XHoukou
                For i As Integer = 0 To c
                    newpoly(i).X = poly(i).Y
                    newpoly(i).Y = z(i) + zo
                Next
            Case XYHoukou.YHoukou
                For i As Integer = 0 To c
                    newpoly(i).X = poly(i).X
                    newpoly(i).Y = z(i) + zo
                Next
        End Select
        Return newpoly
    End Function
    ''' <summary>
    ''' Level strip between p1 and p2, with its top at z1 and its bottom at z1 - thick, closed to
    ''' five points. Example: z1 6.0 and thick 0.2 give a band from 5.8 to 6.0. It is returned even
    ''' when its area is zero.
    ''' </summary>
    Private Function NokisakiPoly(ByVal p1 As PointF, ByVal p2 As PointF, ByVal z1 As Single _
                                 , ByVal thick As Single, ByVal xy As XYHoukou) As PointF()
        Dim poly(4) As PointF
        Select Case xy

            Case XYHoukou.XHoukou
                poly(0).X = p1.Y
                poly(0).Y = z1
                poly(1).X = p1.Y
                poly(1).Y = z1 - thick
                poly(2).X = p2.Y
                poly(2).Y = poly(1).Y
                poly(3).X = p2.Y
                poly(3).Y = z1
            Case XYHoukou.YHoukou
                poly(0).X = p1.X
                poly(0).Y = z1
                poly(1).X = p1.X
                poly(1).Y = z1 - thick
                poly(2).X = p2.X
                poly(2).Y = poly(1).Y
                poly(3).X = p2.X
                poly(3).Y = z1
        End Select
        poly(4) = poly(0)
        Return poly
    End Function

    ''' <summary>
    ''' Passes the point coordinates on to the scalar overload.
    ''' </summary>
    Private Function XYTrue(ByVal xy As XYHoukou, ByVal pos1 As PointF, ByVal pos2 As PointF, ByRef news As taowind.WindNews) As Boolean
        Return XYTrue(xy, pos1.X, pos1.Y, pos2.X, pos2.Y, news)
    End Function
    ''' <summary>
    ''' An edge shows in the X (east/west) elevation only if its ends differ in Y. The face is east
    ''' when Y increases from pos1 to pos2 and west when it decreases. For the Y elevation,
    ''' increasing X gives south and decreasing X gives north. The winding direction of an edge
    ''' therefore decides its face. A diagonal edge is true for both axes and appears in both
    ''' elevations. news is left untouched when the result is False.
    ''' </summary>
    Private Function XYTrue(ByVal xy As XYHoukou, ByVal x1 As Single, ByVal y1 As Single, ByVal x2 As Single _
                            , ByVal y2 As Single, ByRef news As taowind.WindNews) As Boolean
        ' xi and yi act as the signs of x2 - x1 and y2 - y1: 1 when the second value is larger, -1
        ' when smaller, 0 when equal.
        Dim xi As Integer = SingleCompare(x2, x1)
        Dim yi As Integer = SingleCompare(y2, y1)
        Dim w As Boolean
        Select Case xy
            Case XYHoukou.XHoukou
                If yi <> 0 Then
                    If yi = 1 Then
                        news = taowind.WindNews.東面
                    Else
                        news = taowind.WindNews.西面
                    End If
                End If
                w = Not (yi = 0)
            Case XYHoukou.YHoukou
                If xi <> 0 Then
                    If xi = 1 Then
                        news = taowind.WindNews.南面
                    Else
                        news = taowind.WindNews.北面
                    End If
                End If
                w = Not (xi = 0)
        End Select
        Return w
    End Function

    Private Function XYnews(ByRef pos1 As PointF, ByRef pos2 As PointF, ByRef xy As XYHoukou) As taowind.WindNews
        Dim cf As Boolean
        Dim news As taowind.WindNews
        Dim foundnews As taowind.WindNews
        ' For an X-direction edge, the ByRef points come back with X and Y exchanged. If neither
        ' axis applies, the default enum value is returned and xy is not set.
        cf = XYTrue(XYHoukou.XHoukou, pos1, pos2, foundnews)
        If cf Then
            xy = XYHoukou.XHoukou
            ' Example: an edge from (2, 5) to (2, 9) runs along Y, so it counts as X-direction and
            ' comes back as (5, 2) to (9, 2).
            Dim x As Single = pos1.X
            Dim y As Single = pos1.Y
            Swap(x, y)
            pos1.Y = y
            pos1.X = x
            ' pos2 goes through the same exchange with the local names used the other way round.
            ' The net effect is still that X and Y are swapped.
            y = pos2.X
            x = pos2.Y
            Swap(y, x)
            pos2.Y = x
            pos2.X = y
            Return foundnews
        Else
            cf = XYTrue(XYHoukou.YHoukou, pos1, pos2, foundnews)
            If cf Then
                xy = XYHoukou.YHoukou
                Return foundnews
            End If
        End If
        Return news
    End Function

    ''' <summary>
    ''' z0 is the floor level of the storey being processed. It starts at g_height(0), the level
    ''' under storey 1.
    ''' </summary>
    Private Sub MakeKabeMituke()
        Dim z0 As Single = g_height(0)

        Dim zpos(4) As PointF
        Dim news As taowind.WindNews
        Dim l As Integer
        Dim eyukap As ArrayList
        Dim outp() As PointF
        Dim cr1 As Integer
        Dim cr2 As Integer

        Dim m_w As Single = m_mitukewidth
        For k As Integer = 0 To g_totalkaisuu - 1
            eyukap = m_eyukaoutline(k)
            outp = ArrayList2PointF(eyukap, 0)
            For j As Integer = 0 To g_wall.GetLength(1) - 1
                With g_wall(k, j)
                    ' Walls fill the slots of a storey from 0, and the first slot with Pos1.X 0
                    ' ends the list.
                    If g_wall(k, j).Pos1.X = 0.0! Then Exit For
                    Dim p1 As PointF = .Pos1
                    Dim p2 As PointF = .Pos2
                    ' Corner codes only matter when walls are lengthened or shortened. With zero
                    ' width they are not recomputed, and WallMitukeData skips the adjustment.
                    If m_w > 0.0! Then
                        cr1 = Corner(outp, p1)
                        cr2 = Corner(outp, p2)
                    End If

                    ' WallNews may swap the local p1 and p2 so they follow the outline winding,
                    ' and that order decides the face. The polygon itself is built from the stored
                    ' ends, so its winding can go either way; the area code re-winds negative
                    ' pieces later.
                    l = WallNews(p1, p2, outp)

                    ' A wall that is diagonal in plan passes both tests and is added to both
                    ' elevations.
                    If XYTrue(XYHoukou.XHoukou, p1, p2, news) Then
                        WallMitukeData(.Pos1, .Pos2, .B, .C, z0, 1, zpos, m_w, cr1, cr2)
                        MitukeDataAdd(XYHoukou.XHoukou, k + 1, TaoMember.KABE, zpos, news)
                    End If
                    If XYTrue(XYHoukou.YHoukou, p1, p2, news) Then
                        WallMitukeData(.Pos1, .Pos2, .B, .C, z0, 2, zpos, m_w, cr1, cr2)
                        MitukeDataAdd(XYHoukou.YHoukou, k + 1, TaoMember.KABE, zpos, news)
                    End If

                End With
            Next j
            ' Moves z0 up to the next storey's floor. Example: heights {0.5, 2.9, 2.8} put storey
            ' 1 walls at 0.5 and storey 2 walls at 3.4.
            z0 += g_height(k + 1)
        Next k
    End Sub
    ''' <summary>
    ''' If an outline edge overlaps the wall but runs the other way, p1 and p2 are swapped so the
    ''' wall follows the outline winding and XYTrue gives the outward face. Returns 0 and leaves the
    ''' points as they are when no outline edge overlaps.
    ''' </summary>
    Private Function WallNews(ByRef p1 As PointF, ByRef p2 As PointF, ByVal outpoly() As PointF) As Integer

        Dim r As Integer
        Dim h As Integer
        ' Houkou's direction codes are only compared for equality here, never interpreted.
        Dim newsr As Integer = Houkou(p1, p2)
        For k As Integer = 0 To outpoly.Length - 2
            r = LineOverLap(outpoly(k), outpoly(k + 1), p1, p2)
            If r <> 0 Then
                h = Houkou(outpoly(k), outpoly(k + 1))
                If h <> newsr Then
                    Swap(p1, p2)
                End If
                Exit For
            End If
        Next
        Return h
    End Function
    ''' <summary>
    ''' Bottom edge sits at z0 for both ends. The top is z0 + b at p1 and z0 + c at p2, so a wall
    ''' with different end heights gets a sloped top. hule is the sign of travel along the elevation
    ''' axis, which WallThickPosSet needs to know which way is outward.
    ''' </summary>
    Private Function WallMitukeData(ByVal p1 As PointF, ByVal p2 As PointF, ByVal b As Single, ByVal c As Single, ByVal z0 As Single, ByVal xy As Integer, ByRef poly() As PointF _
                                         , ByVal thick As Single, ByVal cr1 As Integer, ByVal cr2 As Integer) As Integer
        Dim newpoly(4) As PointF
        Dim hule As Integer
        Select Case xy
            Case 1
                ' Vertex order: bottom at p1, bottom at p2, top at p2, top at p1. Example: p1.Y
                ' 1.0, p2.Y 4.64, b = c = 2.7 and z0 0.5 give (1.0, 0.5), (4.64, 0.5), (4.64,
                ' 3.2), (1.0, 3.2).
                newpoly(0).X = p1.Y
                newpoly(0).Y = z0

                newpoly(1).X = p2.Y
                newpoly(1).Y = z0
                newpoly(2).X = p2.Y
                newpoly(2).Y = z0 + c

                newpoly(3).X = p1.Y
                newpoly(3).Y = z0 + b
                hule = SingleCompare(p2.Y, p1.Y)
            Case 2
                newpoly(0).X = p1.X
                newpoly(0).Y = z0

                newpoly(1).X = p2.X
                newpoly(1).Y = z0
                newpoly(2).X = p2.X
                newpoly(2).Y = z0 + c

                newpoly(3).X = p1.X
                newpoly(3).Y = z0 + b
                hule = SingleCompare(p2.X, p1.X)

        End Select
        If thick > 0.0! Then
            newpoly = WallThickPosSet(newpoly, thick, hule, cr1, cr2)
        End If
        newpoly(4) = newpoly(0)
        poly = newpoly
        ' The return value is always 5, the closed point count.
        Return newpoly.Length
    End Function
    ''' <summary>
    ''' Changes the X of both ends in the array it was given, since newpos is the same array as pos.
    ''' Corner code 1 moves that end away from the other end by thick, lengthening the wall. Code 2
    ''' moves it inward. Example: a 3.64 wall with code 1 at both ends and g_mitukewidth 0.12 (thick
    ''' 0.06) becomes 3.76. h = 0 leaves the points unchanged.
    ''' </summary>
    Private Function WallThickPosSet(ByVal pos() As PointF, ByVal thick As Single, ByVal h As Integer, ByVal cr1 As Integer, ByVal cr2 As Integer) As PointF()
        Dim newpos() As PointF = pos
        Select Case h

            ' h = -1 means the wall runs toward smaller X. Lengthening its start end therefore
            ' adds thick, and lengthening its far end subtracts it. Case 1 mirrors every sign.
            Case -1

                If cr1 = 1 Then
                    newpos(0).X += thick
                    newpos(3).X += thick
                ElseIf cr1 = 2 Then
                    newpos(0).X -= thick
                    newpos(3).X -= thick
                End If
                If cr2 = 1 Then
                    newpos(1).X -= thick
                    newpos(2).X -= thick
                ElseIf cr2 = 2 Then
                    newpos(1).X += thick
                    newpos(2).X += thick

                End If
            Case 1
                If cr1 = 1 Then
                    newpos(0).X -= thick
                    newpos(3).X -= thick
                ElseIf cr1 = 2 Then
                    newpos(0).X += thick
                    newpos(3).X += thick
                End If
                If cr2 = 1 Then
                    newpos(1).X += thick
                    newpos(2).X += thick
                ElseIf cr2 = 2 Then
                    newpos(1).X -= thick
                    newpos(2).X -= thick
                End If
        End Select
        Return newpos
    End Function
    '--てすり見附け計算
    Private Sub MakeTesuriMituke()
        ' Starts at storey 2's floor level, because rails begin at storey 2 (g_tesuri row k - 2).
        ' A rail on storey k is charged to storey k - 1.
        Dim z0 As Single = g_height(0) + g_height(1)

        Dim zpos(4) As PointF
        Dim news As taowind.WindNews
        Dim eyukap As ArrayList
        Dim outp() As PointF
        Dim cr1 As Integer
        Dim cr2 As Integer

        Dim m_w As Single = m_mitukewidth
        Dim outyuka() As PointF = {}
        Dim ec As Integer
        Dim p1, p2 As PointF
        Dim ol As Integer
        Dim min, max As PointF
        For k As Integer = 2 To m_kaisuu

            ' Each rail row of the storey is checked once per balcony outline. Direction and
            ' corners are judged against that outline.
            ec = KaiBalcOutLineCount(k)
            If m_w > 0.0! Then
                ' The floor outline and wall bounds for the inside test come from KaiYukaOutline(k
                ' - 1) and from index k - 1 of the bounds arrays.
                eyukap = KaiYukaOutline(k - 1)

                outyuka = ArrayList2PointF(eyukap, 0)
                min = m_wallmin(k - 1)
                max = m_wallmax(k - 1)
            End If
            For n As Integer = 0 To ec - 1
                eyukap = KaiBalcOutLine(k, n)
                outp = ArrayList2PointF(eyukap, 0)
                For j As Integer = 0 To g_tesuri.GetLength(1) - 1
                    With g_tesuri(k - 2, j)
                        If g_tesuri(k - 2, j).Pos1.X = 0.0! Then Exit For
                        p1 = .Pos1
                        p2 = .Pos2

                        ' WallNews reorders p1 and p2 against balcony outline n, and that order
                        ' decides which face XYTrue reports.
                        ol = WallNews(p1, p2, outp)
                        If m_w > 0.0! Then
                            cr1 = Corner(outp, p1)
                            cr2 = Corner(outp, p2)


                            ' A rail end flagged 1 that lies inside outyuka is changed to 2, so
                            ' that end is shortened instead of extended.
                            If cr1 = 1 AndAlso PolyInside(outyuka, p1, min, max) > 0 Then
                                cr1 = 2
                            End If
                            If cr2 = 1 AndAlso PolyInside(outyuka, p2, min, max) > 0 Then
                                cr2 = 2
                            End If
                        End If
                        If XYTrue(XYHoukou.XHoukou, p1, p2, news) Then

                            TesuriMitukeData(p1, p2, .B, .C, z0, XYHoukou.XHoukou, zpos _
                                            , m_w, cr1, cr2)
                            MitukeDataAdd(XYHoukou.XHoukou, k - 1, TaoMember.TESURI, zpos, news)
                        End If
                        If XYTrue(XYHoukou.YHoukou, p1, p2, news) Then

                            TesuriMitukeData(p1, p2, .B, .C, z0, XYHoukou.YHoukou, zpos _
                                            , m_w, cr1, cr2)
                            MitukeDataAdd(XYHoukou.YHoukou, k - 1, TaoMember.TESURI, zpos, news)

                        End If
                    End With
                Next j

            Next n
            ' Raises z0 to the next storey's floor. Example: heights {0.5, 2.9, 2.8} put storey 2
            ' rails on 3.4, then move z0 to 6.2.
            z0 += g_height(k)
        Next k
    End Sub

    ''' <summary>
    ''' Looks for a wall of storey kaino on face news that LineOverLapTrue reports as overlapping,
    ''' and returns news + 4 for the first such wall. With no match it returns east.
    ''' </summary>
    Private Function TesuriWallLap(ByVal kaino As Integer, ByRef pos1 As PointF, ByRef pos2 As PointF, ByVal news As taowind.WindNews) As taowind.WindNews
        Dim cnt As Integer = TaoMemberKaiCount(TaoMember.KABE, kaino)
        Dim xy As XYHoukou
        Dim newsw As taowind.WindNews
        For k As Integer = 0 To cnt - 1
            With g_wall(kaino - 1, k)
                newsw = XYnews(.Pos1, .Pos2, xy)
                If newsw = news Then
                    If LineOverLapTrue(.Pos1, pos2, pos1, pos2) Then
                        newsw = news + 4
                        Return newsw

                    End If
                End If

            End With
        Next k
        Return taowind.WindNews.東面
    End Function
    ''' <summary>
    ''' The band runs from z0 - c to z0 + (b - c), so b is the total height and c how far it hangs
    ''' below the floor. Example: b 1.1, c 0.2, z0 3.0 gives 2.8 to 3.9.
    ''' </summary>
    Private Function TesuriMitukeData(ByVal p1 As PointF, ByVal p2 As PointF, ByVal b As Single, ByVal c As Single, ByVal z0 As Single, ByVal xy As XYHoukou, ByRef poly() As PointF _
                                         , ByVal thick As Single, ByVal cr1 As Integer, ByVal cr2 As Integer) As Integer
        Dim newpoly(4) As PointF

        Dim hule As Integer
        ' c2 is the part of the rail band that lies above z0.
        Dim c2 As Single = b - c
        Select Case xy
            Case XYHoukou.XHoukou
                newpoly(0).X = p1.Y
                newpoly(0).Y = z0 - c
                newpoly(1).X = p2.Y
                newpoly(1).Y = z0 - c
                newpoly(2).X = p2.Y
                newpoly(2).Y = z0 + c2

                newpoly(3).X = p1.Y
                newpoly(3).Y = z0 + c2
                hule = SingleCompare(p2.Y, p1.Y)
            Case XYHoukou.YHoukou
                newpoly(0).X = p1.X
                newpoly(0).Y = z0 - c
                newpoly(1).X = p2.X
                newpoly(1).Y = z0 - c
                newpoly(2).X = p2.X
                newpoly(2).Y = z0 + c2

                newpoly(3).X = p1.X
                newpoly(3).Y = z0 + c2
                hule = SingleCompare(p2.X, p1.X)

        End Select
        If thick > 0.0! Then
            newpoly = WallThickPosSet(newpoly, thick, hule, cr1, cr2)
        End If
        newpoly(4) = newpoly(0)
        poly = newpoly
        Return newpoly.Length
    End Function
    Private Sub MakeYaneMituke()
        Dim gene As Integer
        ' Number of slots per storey. The loop below stops at the first empty slot.
        Dim yanemen As Integer = g_yanemen.GetLength(1)
        Dim z0 As Single = g_height(0)
        For kaiindex As Integer = 1 To m_kaisuu
            gene = YaneGroupCount(kaiindex)

            ' z0 moves to the top of this storey before its roofs are placed. Roof levels are
            ' relative to that.
            z0 += g_height(kaiindex)

            For i As Integer = 0 To yanemen - 1

                If g_yanemen(kaiindex - 1, i).Area = 0.0! Then Exit For
                ' Roof types other than these three get no face polygons here, but their eaves are
                ' still made by MakeNokisaki.
                Select Case CType(g_yanemen(kaiindex - 1, i).E, Clsyanemen.YaneType)
                    Case Clsyanemen.YaneType.寄棟
                        KaiYosemune(kaiindex, i, z0)
                    Case Clsyanemen.YaneType.切り妻
                        KaiKirituma(kaiindex, i, z0)
                    Case Clsyanemen.YaneType.片流れ
                        KatanagareMituke(kaiindex, i, z0)
                End Select
            Next i
            ' Eave strips are made once per storey, after all its faces, at the same top-of-storey
            ' level.
            MakeNokisaki(kaiindex, z0)

        Next kaiindex

    End Sub
    ''' <summary>
    ''' Hip roof face. The direction of edge 0-1 decides the face, and the whole face is projected.
    ''' Its eave strips come from MakeNokisaki, not from here.
    ''' </summary>
    Private Sub KaiYosemune(ByVal kaino As Integer, ByVal index As Integer, ByVal kailevel As Single)
        Dim outpos() As PointF = {}
        Dim nz() As Single
        Dim canty As Single
        Dim pos1 As PointF
        Dim pos2 As PointF
        Dim news As taowind.WindNews
        Dim newpos() As PointF = {}
        Dim zc As Single

        With g_yanemen(kaino - 1, index)
            canty = .C
            outpos = .pos
            nz = .Z
            zc = kailevel
            pos1 = outpos(0)
            pos2 = outpos(1)

            If XYTrue(XYHoukou.XHoukou, pos1, pos2, news) Then
                newpos = YaneMitukeData(outpos, nz, zc, XYHoukou.XHoukou)
                MitukeDataAdd(XYHoukou.XHoukou, kaino, index, news, newpos)
            End If
            If XYTrue(XYHoukou.YHoukou, pos1, pos2, news) Then
                newpos = YaneMitukeData(outpos, nz, zc, XYHoukou.YHoukou)
                MitukeDataAdd(XYHoukou.YHoukou, kaino, index, news, newpos)
            End If
        End With
    End Sub
    ''' <summary>
    ''' A gable face yields the face itself, a fascia strip along edge 0-1, and verge strips on
    ''' edges 1-2 and ct-1..ct. Verges run across the eave, so they appear in the other elevation.
    ''' In soffit mode each verge also gets a CantyKeraba triangle sized from NokisakiSpan.
    ''' </summary>
    Private Sub KaiKirituma(ByVal kaino As Integer, ByVal index As Integer, ByVal kailevel As Single)
        Dim outpos() As PointF = {}
        Dim nz() As Single
        Dim pos1 As PointF
        Dim pos2 As PointF
        Dim newspos As taowind.WindNews
        Dim newsdummy As taowind.WindNews
        Dim newpos() As PointF = {}

        Dim canty As Single
        Dim thick As Single
        Dim ct As Integer
        Dim z0 As Single
        Dim z1 As Single
        Dim z2 As Single

        Dim nokisaki As Single = 0.0!
        Dim koubai As Single = 0.0!
        With g_yanemen(kaino - 1, index)
            koubai = .B
            thick = .D
            canty = .C
            outpos = .pos
            ' ct is the last point index. For a closed five-point face, the second verge test uses
            ' edge 3-4.
            ct = outpos.Length - 1
            nz = .Z
            z0 = kailevel
            pos1 = outpos(0)
            pos2 = outpos(1)
            If XYTrue(XYHoukou.XHoukou, pos1, pos2, newspos) Then
                If m_nokiura = 1 Then
                    ' The soffit overhang is measured once per eave edge and then reused by every
                    ' verge helper on that axis.
                    nokisaki = NokisakiSpan(kaino, pos1, pos2)
                End If
                newpos = YaneMitukeData(outpos, nz, z0, XYHoukou.XHoukou)
                MitukeDataAdd(XYHoukou.XHoukou, kaino, index, newspos, newpos)
                ' Fascia strip along edge 0-1. Its top sits at the storey top plus C and it hangs
                ' down by D.
                newpos = NokisakiPoly(outpos(0), outpos(1), z0 + canty, thick, XYHoukou.XHoukou)
                MitukeDataAdd(XYHoukou.XHoukou, kaino, index, newspos, newpos)
                ' Verge edges run across the eave, so they are tested on the other axis. newsdummy
                ' receives the verge's own face. newspos, the eave face, decides which way
                ' CantyKeraba's triangle runs.
                If XYTrue(XYHoukou.YHoukou, outpos(1), outpos(2), newsdummy) Then
                    z1 = nz(1) + z0
                    z2 = nz(2) + z0
                    newpos = KiritumaKeraba(XYHoukou.YHoukou, outpos(1), outpos(2), z1, z2, thick, nokisaki, koubai, newspos)
                    KerabaDataAdd(XYHoukou.YHoukou, kaino, newsdummy, newpos)
                    If m_nokiura = 1 Then
                        newpos = CantyKeraba(XYHoukou.YHoukou, outpos(1), outpos(2), z1, z2, thick, nokisaki, koubai, newspos)
                        KerabaDataAdd(XYHoukou.YHoukou, kaino, newsdummy, newpos)

                    End If

                End If
                If XYTrue(XYHoukou.YHoukou, outpos(ct - 1), outpos(ct), newsdummy) Then
                    z1 = nz(ct - 1) + z0
                    z2 = nz(ct) + z0
                    newpos = KiritumaKeraba(XYHoukou.YHoukou, outpos(ct - 1), outpos(ct), z1, z2, thick, nokisaki, koubai, newspos)
                    KerabaDataAdd(XYHoukou.YHoukou, kaino, newsdummy, newpos)
                    If m_nokiura = 1 Then
                        newpos = CantyKeraba(XYHoukou.YHoukou, outpos(ct - 1), outpos(ct), z1, z2, thick, nokisaki, koubai, newspos)
                        KerabaDataAdd(XYHoukou.YHoukou, kaino, newsdummy, newpos)

                    End If
                End If
            End If

            ' Same sequence for an eave edge along Y: the face and fascia go into the Y elevation
            ' and the verges into the X elevation.
            If XYTrue(XYHoukou.YHoukou, pos1, pos2, newspos) Then
                If m_nokiura = 1 Then
                    nokisaki = NokisakiSpan(kaino, pos1, pos2)
                End If
                newpos = YaneMitukeData(outpos, nz, z0, XYHoukou.YHoukou)
                MitukeDataAdd(XYHoukou.YHoukou, kaino, index, newspos, newpos)
                newpos = NokisakiPoly(outpos(0), outpos(1), z0 + canty, thick, XYHoukou.YHoukou)
                MitukeDataAdd(XYHoukou.YHoukou, kaino, index, newspos, newpos)
                If XYTrue(XYHoukou.XHoukou, outpos(1), outpos(2), newsdummy) Then
                    z1 = nz(1) + z0
                    z2 = nz(2) + z0

                    newpos = KiritumaKeraba(XYHoukou.XHoukou, outpos(1), outpos(2), z1, z2, thick, nokisaki, koubai, newspos)
                    KerabaDataAdd(XYHoukou.XHoukou, kaino, newsdummy, newpos)
                    If m_nokiura = 1 Then
                        newpos = CantyKeraba(XYHoukou.XHoukou, outpos(1), outpos(2), z1, z2, thick, nokisaki, koubai, newspos)
                        KerabaDataAdd(XYHoukou.XHoukou, kaino, newsdummy, newpos)

                    End If
                End If
                If XYTrue(XYHoukou.XHoukou, outpos(ct - 1), outpos(ct), newsdummy) Then
                    z1 = nz(ct - 1) + z0
                    z2 = nz(ct) + z0
                    newpos = KiritumaKeraba(XYHoukou.XHoukou, outpos(ct - 1), outpos(ct), z1, z2, thick, nokisaki, koubai, newspos)
                    KerabaDataAdd(XYHoukou.XHoukou, kaino, newsdummy, newpos)
                    If m_nokiura = 1 Then
                        newpos = CantyKeraba(XYHoukou.XHoukou, outpos(ct - 1), outpos(ct), z1, z2, thick, nokisaki, koubai, newspos)
                        KerabaDataAdd(XYHoukou.XHoukou, kaino, newsdummy, newpos)

                    End If

                End If

            End If

        End With
    End Sub
    ''' <summary>
    ''' Smallest perpendicular distance from the eave start to a matching floor-outline edge. Only
    ''' values below 5.0 are returned; otherwise 0.
    ''' </summary>
    Private Function NokisakiSpan(ByVal kaino As Integer, ByVal nokip1 As PointF, ByVal nokip2 As PointF) As Single
        Dim kaiyuka As ArrayList = m_eyukaoutline(kaino - 1)
        Dim outpos() As PointF
        Dim p1 As PointF
        Dim p2 As PointF
        Dim p As PointF
        Dim ov As Integer
        Dim nokisaki As Single
        ' Starts at 100, so that with no qualifying edge the test below returns 0.
        Dim len As Single = 100.0!
        For i As Integer = 0 To kaiyuka.Count - 1
            outpos = ArrayList2PointF(kaiyuka, i)
            For j As Integer = 0 To outpos.Length - 2
                p1 = outpos(j)
                p2 = outpos(j + 1)
                ' Only edges for which LineCrossPoint returns -3 are measured, using the
                ' perpendicular from nokip1 to the edge.
                ov = LineCrossPoint(p1, p2, nokip1, nokip2, p, 4)
                If ov = -3 Then
                    nokisaki = PerpendicularPoint(p1, p2, nokip1, p)
                    If len > nokisaki Then len = nokisaki
                End If

            Next j
        Next i
        If len < 5.0! Then Return len
        Return 0.0!
    End Function
    Private Sub MakeHojyoKabe()
        Dim z0 As Single = g_height(0)
        ' Row 0 of g_hojyokabe is never read. Gable walls in row k stand on the top of storey k
        ' and are charged to storey k.
        For k As Integer = 1 To g_hojyokabe.GetLength(0) - 1
            ' Example: heights {0.5, 2.9, 2.8} give level 3.4 for row 1 and 6.2 for row 2.
            z0 += g_height(k)

            HojyokabeKai(k, z0)
        Next k
    End Sub
    Private Sub HojyokabeKai(ByVal kaiindex As Integer, ByVal kailevel As Single)
        Dim pos1 As PointF
        Dim pos2 As PointF
        Dim ho As Integer

        For i As Integer = 0 To g_hojyokabe.GetLength(1) - 1
            pos1 = g_hojyokabe(kaiindex, i).Pos1
            ' Slots fill from 0. The first empty Pos1 ends the storey, so later slots are never
            ' read.
            If pos1.X = 0.0! Then Exit Sub
            pos2 = g_hojyokabe(kaiindex, i).Pos2
            ho = HojyokabeNews(kaiindex, i, pos1, pos2)


            HojyoKabePoly(kaiindex, i, ho, kailevel)
        Next i
    End Sub
    Private Sub HojyoKabePoly(ByVal kaiindex As Integer, ByVal index As Integer, ByVal ho As Integer, ByVal kailevel As Single)
        Dim pos1 As PointF = g_hojyokabe(kaiindex, index).Pos1
        Dim pos2 As PointF = g_hojyokabe(kaiindex, index).Pos2
        Dim pos_ho As Integer = Houkou(pos1, pos2)
        Dim level(3) As Single
        ' B and C are the bottom heights at Pos1 and Pos2. D and E are the top heights at Pos1 and
        ' Pos2.
        level(0) = g_hojyokabe(kaiindex, index).B
        level(1) = g_hojyokabe(kaiindex, index).C
        level(2) = g_hojyokabe(kaiindex, index).D
        level(3) = g_hojyokabe(kaiindex, index).E

        Dim news As taowind.WindNews
        Dim d() As PointF
        For i As Integer = 0 To 3
            level(i) += kailevel
        Next i
        ' When the direction has to be reversed, the ends and their paired levels swap together,
        ' so each height stays with its end.
        If pos_ho <> ho Then
            SwapPointf(pos1, pos2)
            Swap(level(0), level(1))
            Swap(level(2), level(3))

        End If
        If XYTrue(XYHoukou.XHoukou, pos1, pos2, news) Then
            d = HojyoMitukeData(pos1, pos2, level, 1)
            MitukeDataAdd(XYHoukou.XHoukou, kaiindex, TaoMember.TUMAKABE, d, news)

        End If
        If XYTrue(XYHoukou.YHoukou, pos1, pos2, news) Then
            d = HojyoMitukeData(pos1, pos2, level, 2)
            MitukeDataAdd(XYHoukou.YHoukou, kaiindex, TaoMember.TUMAKABE, d, news)

        End If

    End Sub
    Private Function HojyoMitukeData(ByVal pos1 As PointF, ByVal pos2 As PointF, ByVal level() As Single, ByVal xy As Integer) As PointF()
        Dim newpoly(4) As PointF
        Select Case xy
            Case 1
                ' Vertex order: bottom at pos1, bottom at pos2, top at pos2, top at pos1. Example
                ' at level 6.2 with B 0, C 0, D 0.3 and E 1.5: heights 6.2, 6.2, 7.7 and 6.5.
                newpoly(0).X = pos1.Y
                newpoly(0).Y = level(0)
                newpoly(1).X = pos2.Y
                newpoly(1).Y = level(1)
                newpoly(2).X = pos2.Y
                newpoly(2).Y = level(3)
                newpoly(3).X = pos1.Y
                newpoly(3).Y = level(2)
            Case 2
                newpoly(0).X = pos1.X
                newpoly(0).Y = level(0)
                newpoly(1).X = pos2.X
                newpoly(1).Y = level(1)
                newpoly(2).X = pos2.X
                newpoly(2).Y = level(3)
                newpoly(3).X = pos1.X
                newpoly(3).Y = level(2)

        End Select
        newpoly(4) = newpoly(0)
        Return newpoly

    End Function
    ''' <summary>
    ''' The first other gable wall sharing an endpoint decides the direction. Returns 0 when none
    ''' shares one.
    ''' </summary>
    Private Function HojyokabeNews(ByVal kaiindex As Integer, ByVal index As Integer, ByVal pos1 As PointF, ByVal pos2 As PointF) As Integer
        Dim ho As Integer
        Dim p3 As PointF
        Dim p4 As PointF
        Dim l As TaoLINEPOINT
        Dim newsho As Integer = Houkou(pos1, pos2)
        For i As Integer = 0 To g_hojyokabe.GetLength(1) - 1
            p3 = g_hojyokabe(kaiindex, i).Pos1
            If p3.X = 0.0! Then Exit For
            p4 = g_hojyokabe(kaiindex, i).Pos2
            If i <> index Then
                ' All four endpoint pairings are tried, and exact point equality is required. A
                ' LineAndPoint code of 20 or more reverses the direction, 10 to 19 keeps it, and
                ' lower codes fall through to the next pairing.
                If PointPointLength(p3, pos2) = 0 Then
                    l = LineAndPoint(pos1, pos2, p4)
                    If l >= 20 Then
                        ho = Houkou(pos2, pos1)
                        Return ho
                    ElseIf l >= 10 Then
                        Return newsho
                    End If
                End If
                If PointPointLength(p4, pos1) = 0 Then
                    l = LineAndPoint(pos1, pos2, p3)
                    If l >= 20 Then
                        ho = Houkou(pos2, pos1)
                        Return ho
                    ElseIf l >= 10 Then
                        Return newsho
                    End If

                End If
                If PointPointLength(p4, pos2) = 0 Then
                    l = LineAndPoint(pos1, pos2, p3)
                    If l >= 20 Then
                        ho = Houkou(pos2, pos1)
                        Return ho
                    ElseIf l >= 10 Then
                        Return newsho
                    End If

                End If
                If PointPointLength(p3, pos1) = 0 Then
                    l = LineAndPoint(pos1, pos2, p4)
                    If l >= 20 Then
                        ho = Houkou(pos2, pos1)
                        Return ho
                    ElseIf l >= 10 Then
                        Return newsho
                    End If

                End If
            End If
        Next i
        Return 0
    End Function
    ''' <summary>
    ''' Classifies an edge by the PolyInside codes of its two ends. SameGroupNokisaki acts only on
    ''' results 1, 2 and -2.
    ''' </summary>
    Friend Function NokisakiType(ByVal r1 As Integer, ByVal r2 As Integer) As Integer
        ' Examples: (1, anything) gives 0, (101, 103) gives 1, (101, 1002) gives 2, (1002, 101)
        ' gives -2, (1002, 1002) gives 3, (1002, 1003) gives 4 and (0, 0) gives 5.
        If r1 = 1 OrElse r2 = 1 Then Return 0
        If r1 >= 100 AndAlso r1 < 1000 AndAlso r2 >= 100 AndAlso r2 < 1000 Then
            Return 1
        End If
        If r1 >= 100 AndAlso r1 < 1000 AndAlso r2 >= 1000 Then
            Return 2
        End If
        If r2 >= 100 AndAlso r2 < 1000 AndAlso r1 >= 1000 Then
            Return -2
        End If
        If r1 >= 1000 AndAlso r2 >= 1000 Then
            If r1 = r2 Then
                Return 3
            Else
                Return 4
            End If
        End If
        Return 5
    End Function

    ''' <summary>
    ''' Collects the eave segments of every roof group on the storey into one list, suppresses those
    ''' hidden by other groups, then turns the rest into strips.
    ''' </summary>
    Private Sub MakeNokisaki(ByVal kaino As Integer, ByVal kailevel As Single)
        Dim gene As Integer
        Dim ct As Integer = g_yanemen.GetLength(1)
        Dim noki() As Nokisaki
        Dim nokiarr As New ArrayList

        Dim k As Integer = kaino - 1
        Dim group As Integer
        Dim newpos() As PointF = {}
        Dim eysp() As PointF

        ' k is the 0-based storey index used for g_yanemen and the group outlines.
        Dim nokigroup() As Integer = YaneGroup(k, False)

        gene = nokigroup.Length
        If gene = 0 Then Exit Sub

        For i As Integer = 0 To gene - 1
            group = nokigroup(i)
            Dim eyuka As ArrayList = GroupYaneOutline(k, group)
            If eyuka.Count > 0 Then
                eysp = ArrayList2PointF(eyuka, 0)
                MakeNokisaki(ct, k, kailevel, group, eysp, nokiarr)
            End If
        Next i
        If nokiarr.Count > 0 Then
            ' ToArray with the structure type gives a typed copy. NokisakiOtherDel can change it
            ' in place before NokisakiAdd reads it.
            noki = nokiarr.ToArray(GetType(Nokisaki))

            ' Eaves covered by other roof groups are removed only when the storey has more than
            ' one group.
            If nokigroup.Length > 1 Then NokisakiOtherDel(k, noki)
            NokisakiAdd(kaino, noki)
        End If
    End Sub

    ''' <summary>
    ''' n is the slot count. The scan ends at the first empty slot, and only faces whose F equals
    ''' group contribute.
    ''' </summary>
    Private Sub MakeNokisaki(ByVal n As Integer, ByVal kaiindex As Integer, ByVal kailevel As Single, ByVal group As Integer, ByVal grouppoly() As PointF _
                             , ByRef nokiarr As ArrayList)
        Dim yaneinside As Integer
        Dim a As PointF
        Dim b As PointF
        PolyMinMax(grouppoly, a, b)
        Dim outpos() As PointF = {}
        Dim yanetype As Clsyanemen.YaneType
        For index As Integer = 0 To n - 1
            If g_yanemen(kaiindex, index).Area = 0.0! Then Exit Sub
            yanetype = g_yanemen(kaiindex, index).E
            outpos = g_yanemen(kaiindex, index).pos
            yaneinside = g_yanemen(kaiindex, index).F
            If group = yaneinside Then
                SameGroupNokisaki(kaiindex, grouppoly, kailevel, g_yanemen(kaiindex, index), nokiarr)

            End If
        Next index
    End Sub
    Private Sub SameGroupNokisaki(ByVal kaiindex As Integer, ByVal grouppoly() As PointF, ByVal kailevel As Single _
                                  , ByVal yanemen As TaoPolyLoad, ByRef nokiarr As ArrayList)
        Dim outpos() As PointF = yanemen.pos

        Dim nz() As Single = yanemen.Z
        Dim thick As Single = yanemen.D
        Dim canty As Single = yanemen.C
        Dim kandk As Single = yanemen.B
        Dim yanetype As Clsyanemen.YaneType = yanemen.E

        Dim a As PointF
        Dim b As PointF
        PolyMinMax(grouppoly, a, b)
        Dim pi1 As Integer
        Dim pi2 As Integer
        Dim lap As Integer
        Dim op4() As PointF = {}
        Dim noki1 As Nokisaki

        Dim yanezure As Integer = yanemen.F
        Dim z1 As Single
        Dim z2 As Single
        ' Each edge from point n to n + 1 is classified by where its two ends lie against the
        ' group outline.
        For n As Integer = 0 To outpos.Length - 2
            pi1 = PolyInside(grouppoly, outpos(n), a, b)
            pi2 = PolyInside(grouppoly, outpos(n + 1), a, b)
            lap = NokisakiType(pi1, pi2)
            Dim bl As Boolean
            Select Case lap
                Case 1
                    Select Case yanetype
                        ' With both ends on the group outline, hip roofs keep only level edges
                        ' (eaves), gable roofs keep only sloped edges (verges), and other types
                        ' keep every edge.
                        Case Clsyanemen.YaneType.寄棟
                            bl = nz(n) = nz(n + 1)
                        Case Clsyanemen.YaneType.切り妻
                            bl = nz(n) <> nz(n + 1)

                        Case Else
                            bl = True
                    End Select
                    If bl Then
                        z1 = kailevel + nz(n)
                        z2 = kailevel + nz(n + 1)
                        noki1 = NokiTypeNoki(outpos(n), outpos(n + 1), z1, z2, thick, yanezure)
                        ' Contains compares structures field by field. A segment shared by two
                        ' faces is added once only if both list it in the same direction with
                        ' equal levels.
                        If Not nokiarr.Contains(noki1) Then nokiarr.Add(noki1)

                    End If
                Case 2

                    ' Types 2 and -2 have one end off the outline. The part overlapping a wall or
                    ' rail of the storey above becomes a cut-end strip.
                    Dim ct As Integer = WallNokiLap(kaiindex + 1, outpos(n), outpos(n + 1), op4)
                    If ct > 0 Then
                        Dim newsxy As XYHoukou
                        Dim hule As Integer
                        ' The parentheses pass copies, so XYnews' exchange of X and Y does not
                        ' reach outpos.
                        Dim news As taowind.WindNews = XYnews((outpos(n)), (outpos(n + 1)), newsxy)
                        hule = PolyInside(grouppoly, op4(0), a, b)
                        ' kaiindex + 1 is the 1-based storey number that CutNokiMake stores on the
                        ' strip. C goes in as the height above the storey level and B as the
                        ' slope.
                        CutNokiMake(kaiindex + 1, op4(0), op4(1), hule, canty, kailevel, thick, kandk)
                    End If
                Case -2
                    Dim ct As Integer = WallNokiLap(kaiindex + 1, outpos(n), outpos(n + 1), op4)
                    If ct > 0 Then
                        Dim newsxy As XYHoukou
                        Dim hule As Integer
                        Dim news As taowind.WindNews = XYnews((outpos(n)), (outpos(n + 1)), newsxy)
                        hule = PolyInside(grouppoly, op4(0), a, b)
                        CutNokiMake(kaiindex + 1, op4(0), op4(1), hule, canty, kailevel, thick, kandk)
                    End If

            End Select

        Next n
    End Sub
    Private Function NokiTypeNoki(ByVal pos1 As PointF, ByVal pos2 As PointF _
                                  , ByVal level1 As Single, ByVal level2 As Single _
                                  , ByVal thick As Single, ByVal group As Integer) As Nokisaki
        Dim noki As New Nokisaki
        noki.pos1 = pos1
        noki.pos2 = pos2
        noki.level1 = level1
        noki.level2 = level2
        noki.thick = thick
        noki.group = group
        Return noki
    End Function
    ''' <summary>
    ''' Builds a strip at the cut end: top at kailevel + yanez, down by thick, across len = length -
    ''' m_mitukewidth, rising len * koubai / 10. Example: len 0.9 and slope 4 give 0.36. pos1pos is
    ''' the PolyInside code of the first point and decides which end the strip starts from.
    ''' </summary>
    Private Sub CutNokiMake(ByVal kaino As Integer, ByVal pos1 As PointF, ByVal pos2 As PointF, ByVal pos1pos As Integer _
                                , ByVal yanez As Single, ByVal kailevel As Single, ByVal thick As Single, ByVal koubai As Single)
        Dim news As taowind.WindNews
        Dim newpos(4) As PointF
        ' Example: a cut of length 1.0 with m_mitukewidth 0.06 gives len 0.94.
        Dim len As Single = PointPointLength(pos1, pos2) - m_mitukewidth

        If XYTrue(XYHoukou.XHoukou, pos1, pos2, news) Then
            ' East face: code 101 keeps the order and any other code swaps the ends. West face:
            ' code 103 starts at pos1; otherwise the strip starts at pos2 without a swap.
            If news = taowind.WindNews.東面 Then
                If pos1pos = 101 Then

                    newpos(0).X = pos1.Y
                    newpos(1).X = pos1.Y
                    newpos(2).X = pos2.Y - m_mitukewidth
                    newpos(3).X = newpos(2).X

                Else
                    Swap(pos1, pos2)
                    newpos(0).X = pos1.Y
                    newpos(1).X = pos1.Y
                    newpos(2).X = pos2.Y + m_mitukewidth
                    newpos(3).X = newpos(2).X

                End If
            Else
                If pos1pos = 103 Then

                    newpos(0).X = pos1.Y
                    newpos(1).X = pos1.Y
                    newpos(2).X = pos2.Y + m_mitukewidth
                    newpos(3).X = newpos(2).X

                Else
                    newpos(0).X = pos2.Y
                    newpos(1).X = pos2.Y
                    newpos(2).X = pos1.Y - m_mitukewidth
                    newpos(3).X = newpos(2).X

                End If
            End If

            ' Example: kailevel 6.2, yanez 0.45, thick 0.2, len 0.9 and slope 4 give a top from
            ' 6.65 rising to 7.01, and a bottom from 6.45 to 6.81, or flat at 6.45 in soffit mode.
            newpos(0).Y = kailevel + yanez
            newpos(1).Y = newpos(0).Y - thick
            If m_nokiura = 1 Then
                newpos(2).Y = newpos(1).Y
            Else
                newpos(2).Y = newpos(1).Y + len * koubai / 10.0!
            End If
            newpos(3).Y = newpos(0).Y + len * koubai / 10.0!
            newpos(4) = newpos(0)

            KerabaDataAdd(XYHoukou.XHoukou, kaino, news, newpos)

        Else

            If XYTrue(XYHoukou.YHoukou, pos1, pos2, news) Then
                If news = taowind.WindNews.南面 Then
                    ' In the Y elevation both faces use the same rule: a code under 1000 keeps the
                    ' order, and otherwise the ends are swapped.
                    If pos1pos < 1000 Then

                        newpos(0).X = pos1.X
                        newpos(1).X = pos1.X
                        newpos(2).X = pos2.X - m_mitukewidth
                        newpos(3).X = newpos(2).X
                    Else
                        Swap(pos1, pos2)
                        newpos(0).X = pos1.X
                        newpos(1).X = pos1.X
                        newpos(2).X = pos2.X + m_mitukewidth
                        newpos(3).X = newpos(2).X
                    End If
                Else
                    If pos1pos < 1000 Then
                        newpos(0).X = pos1.X
                        newpos(1).X = pos1.X
                        newpos(2).X = pos2.X - m_mitukewidth
                        newpos(3).X = newpos(2).X
                    Else
                        Swap(pos1, pos2)
                        newpos(0).X = pos1.X
                        newpos(1).X = pos1.X
                        newpos(2).X = pos2.X + m_mitukewidth
                        newpos(3).X = newpos(2).X
                    End If
                End If
                newpos(0).Y = kailevel + yanez
                newpos(1).Y = newpos(0).Y - thick
                If m_nokiura = 1 Then
                    newpos(2).Y = newpos(1).Y
                Else
                    newpos(2).Y = newpos(1).Y + len * koubai / 10.0!
                End If
                newpos(3).Y = newpos(0).Y + len * koubai / 10.0!
                newpos(4) = newpos(0)

                KerabaDataAdd(XYHoukou.YHoukou, kaino, news, newpos)

            End If
        End If

    End Sub
    ''' <summary>
    ''' A segment is suppressed (thick 0) when it touches a face of another group on this storey, or
    ''' when both its ends lie inside another group's outline on any storey.
    ''' </summary>
    Private Sub NokisakiOtherDel(ByVal kaiindex As Integer, ByRef noki() As Nokisaki)
        Dim yc As Integer
        Dim outpos() As PointF
        Dim p1 As PointF

        Dim p2 As PointF
        Dim i As Integer
        Dim min As PointF
        Dim max As PointF
        ' First pass: segments touching a face of another group on this storey. The second pass
        ' covers every storey's groups and catches segments lying inside another group's outline.
        For i = 0 To noki.Length - 1
            If noki(i).thick > 0.0! Then
                NokiLapYanemen(noki(i), kaiindex)
            End If
        Next i
        For k As Integer = 1 To m_kaisuu
            yc = YaneGroupCount(k)
            ' Group numbers run from 1 to the storey's group count and are compared with each
            ' segment's group.
            For n As Integer = 1 To yc
                outpos = YaneGroupPoly(k - 1, n)
                PolyMinMax(outpos, min, max)

                For m As Integer = 0 To noki.Length - 1
                    If noki(m).thick > 0.0! Then

                        If noki(m).group <> n Then
                            p1 = noki(m).pos1
                            i = PolyInside(outpos, p1, min, max)
                            If i = 1 Then

                                p2 = noki(m).pos2
                                i = PolyInside(outpos, p2, min, max)
                                If i = 1 Then

                                    noki(m).thick = 0.0!
                                End If
                            End If
                        End If
                    End If
                Next m
            Next n
        Next k
    End Sub
    ''' <summary>
    ''' Scans the storey's filled slots. The first edge of a face from another group for which
    ''' LineLapType is nonzero sets thick to 0 and ends the scan.
    ''' </summary>
    Private Sub NokiLapYanemen(ByRef noki As Nokisaki, ByVal kaiindex As Integer)
        Dim nokigroup As Integer = noki.group
        Dim group As Integer
        Dim p1 As PointF = noki.pos1
        Dim p2 As PointF = noki.pos2
        For index As Integer = 0 To g_yanemen.GetLength(1) - 1
            If g_yanemen(kaiindex, index).Area = 0.0! Then Exit Sub
            group = g_yanemen(kaiindex, index).F
            If nokigroup <> group Then
                Dim poly() As PointF = g_yanemen(kaiindex, index).pos
                For i As Integer = 0 To poly.Length - 2
                    Dim a As TaoLapType = LineLapType(p1, p2, poly(i), poly(i + 1))
                    If a Then
                        noki.thick = 0.0!
                        Exit Sub

                    End If
                Next i

            End If

        Next index
    End Sub
    ''' <summary>
    ''' kaino is the roof's 1-based storey, which as a 0-based g_wall index is the storey above. The
    ''' top storey therefore returns 0. Returns 1 for a same-direction overlap, 2 when direction
    ''' codes differ by 4, and -1 when they overlap but cannot be divided. Rails are checked after
    ''' walls.
    ''' </summary>
    Private Function WallNokiLap(ByVal kaino As Integer, ByVal pos1 As PointF, ByVal pos2 As PointF, ByRef po() As PointF) As Integer
        Dim m_flg As Integer
        Dim k As Integer = kaino
        ' po is reset first, so callers see an empty array when nothing overlaps.
        po = {}
        If kaino > m_kaisuu Then Return 0
        Dim cf As TaoLapType
        Dim p3 As PointF
        Dim p4 As PointF
        Dim newsw As Integer
        Dim newsho As Integer = Houkou(pos1, pos2)
        For i As Integer = 0 To g_wall.GetLength(1) - 1
            p3 = g_wall(k, i).Pos1
            If p3.X = 0.0! Then Exit For
            p4 = g_wall(k, i).Pos2
            newsw = Houkou(p3, p4)

            ' A wall running the same way is tested as stored. Direction codes that differ by 4
            ' are taken as opposite, and such a wall's ends are reversed before testing.
            If newsho = newsw Then
                cf = LineLapType(pos1, pos2, p3, p4)
                If cf Then
                    m_flg = LineLapTypeDivide(pos1, pos2, p3, p4, cf, po)
                    If m_flg > 0 Then Return 1
                    Return -1

                End If
            Else
                If Math.Abs(newsw - newsho) = 4 Then
                    cf = LineLapType(pos1, pos2, p4, p3)
                    If cf Then
                        m_flg = LineLapTypeDivide(pos1, pos2, p4, p3, cf, po)
                        If m_flg > 0 Then Return 2
                        Return -1

                    End If

                End If
            End If
        Next i
        ' Example: with FirstKai 2, kaino 2 reads rail row 0. A kaino below FirstKai skips the
        ' rail check.
        k = kaino - g_MemberProp(TaoMember.TESURI).FirstKai
        If k >= 0 Then
            m_flg = TesuriNokiLap(k, pos1, pos2, po)
            If m_flg <> 0 Then Return m_flg

        End If

        Return 0
    End Function
    ''' <summary>
    ''' Same tests as the wall loop in WallNokiLap, run against rail row kaiindex. The first empty
    ''' slot ends the scan.
    ''' </summary>
    Private Function TesuriNokiLap(ByVal kaiindex As Integer, ByVal pos1 As PointF, ByVal pos2 As PointF, ByRef po() As PointF) As Integer
        Dim cf As TaoLapType
        Dim p3 As PointF
        Dim p4 As PointF
        Dim m_flg As Integer
        Dim newsw As Integer

        Dim newsho As Integer = Houkou(pos1, pos2)
        For i As Integer = 0 To g_tesuri.GetLength(1) - 1
            p3 = g_tesuri(kaiindex, i).Pos1
            If p3.X = 0.0! Then Exit For
            p4 = g_tesuri(kaiindex, i).Pos2

            newsw = Houkou(p3, p4)

            If newsho = newsw Then
                cf = LineLapType(pos1, pos2, p3, p4)
                If cf Then
                    m_flg = LineLapTypeDivide(pos1, pos2, p3, p4, cf, po)
                    If m_flg > 0 Then Return 1
                    Return -1

                End If
            Else
                If Math.Abs(newsw - newsho) = 4 Then
                    cf = LineLapType(pos1, pos2, p4, p3)
                    If cf Then
                        m_flg = LineLapTypeDivide(pos1, pos2, p4, p3, cf, po)
                        If m_flg > 0 Then Return 2
                        Return -1

                    End If

                End If
            End If


        Next i
        Return 0
    End Function
    ''' <summary>
    ''' Segments cleared (pos1.X 0) or suppressed (thick 0) are skipped.
    ''' </summary>
    Private Sub NokisakiAdd(ByVal kaino As Integer, ByVal noki() As Nokisaki)
        Dim nc As Integer = noki.Length

        Dim p1 As PointF
        Dim p2 As PointF
        Dim zl1 As Single
        Dim zl2 As Single
        Dim thick As Single
        Dim news As taowind.WindNews
        Dim poly() As PointF
        For i As Integer = 0 To nc - 1

            p1 = noki(i).pos1
            If p1.X > 0.0! Then
                p2 = noki(i).pos2
                zl1 = noki(i).level1
                zl2 = noki(i).level2
                thick = noki(i).thick
                If thick > 0.0! Then

                    ' A diagonal segment passes both tests and gives a strip in each elevation.
                    If XYTrue(XYHoukou.XHoukou, p1, p2, news) Then
                        poly = KerabaPoly(XYHoukou.XHoukou, p1, p2, zl1, zl2, thick)
                        KerabaDataAdd(XYHoukou.XHoukou, kaino, news, poly)

                    End If
                    If XYTrue(XYHoukou.YHoukou, p1, p2, news) Then
                        poly = KerabaPoly(XYHoukou.YHoukou, p1, p2, zl1, zl2, thick)
                        KerabaDataAdd(XYHoukou.YHoukou, kaino, news, poly)

                    End If
                End If
            End If
        Next i
    End Sub

    ''' <summary>
    ''' Shed roof. The face goes on the side its first edge points to. The underside is added on the
    ''' opposite face, limited to the overhang outside the walls by KerabaUra.
    ''' </summary>
    Private Sub KatanagareMituke(ByVal kaino As Integer, ByVal index As Integer, ByVal kailevel As Single)
        Dim outpos() As PointF = g_yanemen(kaino - 1, index).pos
        Dim p1 As PointF = outpos(0)
        Dim p2 As PointF = outpos(1)
        ' i and j are the signs of edge 0-1 along X and Y, and they alone decide which elevations
        ' get the face.
        Dim i As Integer = SingleCompare(p2.X, p1.X)
        Dim j As Integer = SingleCompare(p2.Y, p1.Y)
        Dim nz() As Single = g_yanemen(kaino - 1, index).Z
        Dim k As Integer = SingleCompare(nz(2), nz(1))

        Dim t As Integer = g_yanemen(kaino - 1, index).A
        Dim thick As Single = g_yanemen(kaino - 1, index).D
        Dim gx As Single = g_yanemen(kaino - 1, index).Gx
        Dim gy As Single = g_yanemen(kaino - 1, index).Gy
        Dim nokiura As Integer = g_appdata.g_nokiura
        Dim newsw As taowind.WindNews
        Dim xy As XYHoukou
        Dim kaiz As Single
        Dim newpos() As PointF
        Dim ura() As PointF

        kaiz = kailevel
        ' An edge along X with X increasing puts the face on south and its underside on north.
        ' Decreasing X swaps the two.
        If i <> 0 Then

            xy = XYHoukou.YHoukou
            If i = 1 Then

                newsw = taowind.WindNews.南面
            Else

                newsw = taowind.WindNews.北面
            End If
            newpos = YaneMitukeData(outpos, nz, kaiz, xy)
            MitukeDataAdd(xy, kaino, index, newsw, newpos)

            If i = 1 Then
                newsw = taowind.WindNews.北面
            Else
                newsw = taowind.WindNews.南面
            End If
            ' The underside uses YaneMenPoly, whose point list is rotated before KerabaUra clips
            ' it.
            ura = YaneMenPoly(outpos, nz, kaiz, xy)
            KerabaUra(kaino, index, ura, XYHoukou.YHoukou, newsw)

        End If
        If j <> 0 Then
            xy = XYHoukou.XHoukou

            ' For an edge along Y, increasing Y gives east for the face and west for the
            ' underside.
            If j = 1 Then
                newsw = taowind.WindNews.東面
            ElseIf j = -1 Then
                newsw = taowind.WindNews.西面
            End If
            newpos = YaneMitukeData(outpos, nz, kaiz, xy)
            MitukeDataAdd(xy, kaino, index, newsw, newpos)

            If j = 1 Then
                newsw = taowind.WindNews.西面
            Else
                newsw = taowind.WindNews.東面
            End If

            ura = YaneMenPoly(outpos, nz, kaiz, xy)
            KerabaUra(kaino, index, ura, XYHoukou.XHoukou, newsw)

        End If

    End Sub
    ''' <summary>
    ''' Same projection as YaneMitukeData. The points are then rotated so the list begins at the
    ''' index PolyMinPosIndex returns.
    ''' </summary>
    Private Function YaneMenPoly(ByVal poly() As PointF, ByVal level() As Single, ByVal kaiz As Single, ByVal xy As XYHoukou) As PointF()
        Dim c As Integer = poly.Length - 1
        Dim newpoly(c) As PointF
        Dim newz As Integer
        Select Case xy
            Case XYHoukou.XHoukou
                For i As Integer = 0 To c
                    newpoly(i).X = poly(i).Y
                    newpoly(i).Y = level(i) + kaiz
                Next
            Case XYHoukou.YHoukou
                For i As Integer = 0 To c
                    newpoly(i).X = poly(i).X
                    newpoly(i).Y = level(i) + kaiz
                Next
        End Select
        newz = PolyMinPosIndex(newpoly)
        PolyRotate(newpoly, newz)
        Return newpoly
    End Function
    ''' <summary>
    ''' Only the parts of the underside inside the two CutPoly bands are kept, left and right of the
    ''' storey's walls. Pieces with fewer than 4 points are dropped.
    ''' </summary>
    Private Sub KerabaUra(ByVal kaino As Integer, ByVal index As Integer, ByVal poly() As PointF, ByVal xy As XYHoukou, ByVal news As taowind.WindNews)
        Dim cpstep As Integer
        Dim cutpoly() As PointF
        Dim nm As ArrayList
        Dim newpoly() As PointF
        Dim ap As ArrayList
        For cpstep = 0 To 1
            cutpoly = Me.CutPoly(kaino, xy, cpstep)
            ' PolygonIntersect returns the pieces as a list, each piece an ArrayList of points.
            nm = PolygonIntersect(poly, cutpoly)
            For j As Integer = 0 To nm.Count - 1
                ap = nm(j)
                newpoly = ArrayList2PointF(ap, 0)
                If newpoly.Length > 3 Then
                    MitukeDataAdd(xy, kaino, index, news, newpoly)
                End If
            Next j
        Next cpstep
    End Sub
    Private Function CutPoly(ByVal kaino As Integer, ByVal xy As XYHoukou, ByVal pos As Integer) As PointF()
        Dim poly(4) As PointF

        Dim ku As Integer = kaino - 1
        ' A quarter of g_mitukewidth, since m_mitukewidth is already half of it.
        Dim w As Single = m_mitukewidth / 2
        Select Case xy
            Case XYHoukou.XHoukou

                If pos = 0 Then

                    ' pos 0 gives the band from 0 to the storey's wall minimum less w. pos 1 runs
                    ' from the wall maximum plus w to 4.0 past that maximum. Example: wall minimum
                    ' 1.0 and m_mitukewidth 0.06 give band 0 from 0 to 0.97.
                    poly(0).X = 0.0!
                    poly(1).X = m_wallmin(ku).Y - w
                    poly(2).X = poly(1).X
                    poly(3).X = poly(0).X
                Else
                    poly(0).X = m_wallmax(ku).Y + w
                    poly(1).X = m_wallmax(ku).Y + 4.0!
                    poly(2).X = poly(1).X
                    poly(3).X = poly(0).X

                End If
            Case XYHoukou.YHoukou
                If pos = 0 Then

                    poly(0).X = 0.0!
                    poly(1).X = m_wallmin(ku).X - w
                    poly(2).X = poly(1).X
                    poly(3).X = poly(0).X
                Else
                    poly(0).X = m_wallmax(ku).X + w
                    poly(1).X = m_wallmax(ku).X + 4.0!
                    poly(2).X = poly(1).X
                    poly(3).X = poly(0).X

                End If
        End Select

        ' The band starts at this storey's floor and is 5.0 high.
        poly(0).Y = m_florlevel(kaino - 1)
        poly(1).Y = poly(0).Y
        poly(2).Y = poly(0).Y + 5.0!
        poly(3).Y = poly(2).Y
        poly(4) = poly(0)

        Return poly
    End Function
    Private Sub MakeMitukeArea()
        ' Each face starts with empty lists, so a rebuild does not add to old pieces.
        ReDim m_mitukenewsarea(3)
        ReDim m_windnewsarea(3)
        Dim mituke As ArrayList
        For news As taowind.WindNews = 0 To 3
            m_mitukenewsarea(news) = New ArrayList
            m_windnewsarea(news) = New ArrayList
        Next

        ' Each face reads the raw list of its axis. The per-storey pass keeps only entries of that
        ' face.
        For news As taowind.WindNews = 0 To 3
            If news = taowind.WindNews.東面 OrElse news = taowind.WindNews.西面 Then
                mituke = m_mitukedata(0)
            Else
                mituke = m_mitukedata(1)
            End If
            MakeMitukeArea(news, mituke)
            NewsAreaCalc(news)
        Next news


    End Sub

    ''' <summary>
    ''' Reads g_appdata.g_clswind rather than this instance.
    ''' </summary>
    Friend ReadOnly Property WindAreaAns(ByVal news As taowind.WindNews) As String
        Get
            Dim wa As String = g_appdata.g_clswind.ReiAreaSiki(news)
            Return wa
        End Get

    End Property
    Private Sub MakeMitukeArea(ByVal news As taowind.WindNews, ByVal mituke As ArrayList)
        Dim outpoly() As PointF = {}
        Dim cutb() As PointF = {}
        Dim cutc() As PointF = {}
        Dim walla() As PointF = {}
        Dim wallb() As PointF = {}
        Dim wallc() As PointF = {}

        Dim tm As Tao_mituke
        ' Storeys are processed from the top down. Roofs and gable walls on the top storey are
        ' clipped by cutc alone. On lower storeys the part behind the upper storey's wall zone
        ' (wallc) is also removed. Rails are always handled like lower roofs.
        For kaino As Integer = m_kaisuu To 1 Step -1
            ' MitukeCutPoly fills this storey's bands for the face. Its own comments give their
            ' heights.
            outpoly = MitukeCutPoly(kaino, news, cutb, cutc, walla, wallb, wallc)
            For i As Integer = 0 To mituke.Count - 1
                tm = mituke(i)

                If tm.news = news Then
                    ' Entries flagged drawonly are shown in the elevation but never enter the area
                    ' totals. Nothing in this file sets the flag.
                    If Not tm.drawonly Then
                        Select Case tm.member
                            Case TaoMember.YANEMEN
                                If tm.kaino = kaino Then
                                    If kaino = m_kaisuu Then
                                        MitukeAreaAdd(news, kaino, tm, cutc, MitukeAB.MitukeA)
                                    Else
                                        MitukeAreaWallCutAdd(news, kaino, tm, cutc, wallc, MitukeAB.MitukeA)

                                    End If
                                End If
                            Case TaoMember.KABE
                                If tm.kaino = kaino Then
                                    ' A wall is split at its floor + 1.35. The upper part stays
                                    ' with its own storey as MitukeB. The lower part is charged to
                                    ' the storey below as MitukeA, so storey 1's lower band is not
                                    ' counted at all.
                                    MitukeAreaAdd(news, kaino, tm, wallb, MitukeAB.MitukeB)
                                    If kaino > 1 Then
                                        MitukeAreaAdd(news, kaino - 1, tm, walla, MitukeAB.MitukeA)
                                    End If
                                End If
                            Case TaoMember.TESURI
                                If tm.kaino = kaino Then
                                    MitukeAreaWallCutAdd(news, kaino, tm, cutc, wallc, MitukeAB.MitukeA)

                                End If
                            Case TaoMember.TUMAKABE
                                If tm.kaino = kaino Then
                                    If kaino = m_kaisuu Then
                                        MitukeAreaAdd(news, kaino, tm, cutc, MitukeAB.MitukeA)
                                    Else
                                        MitukeAreaWallCutAdd(news, kaino, tm, cutc, wallc, MitukeAB.MitukeA)
                                    End If

                                End If
                            Case TaoMember.INWALL
                        End Select

                    End If
                End If

            Next i

        Next kaino

    End Sub
    ''' <summary>
    ''' Each separate piece of the intersection becomes its own entry. A piece with negative signed
    ''' area is re-wound first, so PolyCutArea always sees the same orientation. Pieces whose area
    ''' comes out as 0 are discarded.
    ''' </summary>
    Private Sub MitukeAreaAdd(ByVal news As taowind.WindNews, ByVal kaino As Integer, ByVal d As Tao_mituke _
                              , ByVal cutpoly() As PointF, ByVal ab As MitukeAB)
        ' d.poly is copied vertex by vertex through To45Adust, so the stored raw polygon is left
        ' unchanged.
        Dim c As Integer = d.poly.Length
        Dim dpoly(c - 1) As PointF
        Dim newcutpoly() As PointF
        For j As Integer = 0 To c - 1
            dpoly(j) = To45Adust(d.poly(j), 4)
        Next j
        Dim kaipoly As New ArrayList
        c = PolygonIntersect(cutpoly, dpoly, kaipoly)
        Dim mit As Tao_mituke
        Dim cpoly As ArrayList
        Dim a As Single
        Dim areasiki As String
        Dim gxy As PointF
        For i3 As Integer = 0 To c - 1
            cpoly = kaipoly(i3)
            newcutpoly = ArrayList2PointF(cpoly, 0)
            areasiki = ""
            ' The first PolyArea call gives the signed area and the centroid. The second, after
            ' re-winding, gives the formula text and the area that is stored.
            a = PolyArea(newcutpoly, gxy.X, gxy.Y)
            If a < 0 Then
                PolyAntiRotate(newcutpoly)
            End If
            a = PolyArea(newcutpoly, areasiki)
            If a <> 0 Then
                a = To45Adust(a, 3)
                If areasiki = "" Then

                    ' When PolyCutArea gives no formula, the rounded area itself stands as the
                    ' formula, e.g. "( 2.345 )".
                    areasiki = "( " & a.ToString("0.000") & " )"
                End If
                mit.kaino = kaino
                mit.member = d.member
                mit.news = d.news
                mit.area = a
                ' gxy keeps only the centroid's X, which is the horizontal position along the
                ' elevation. It feeds the eccentricity moment Qw*gx/gy.
                mit.gxy = gxy.X
                mit.areasiki = areasiki
                mit.poly = newcutpoly
                mit.ab = ab
                mit.koubai = d.koubai
                NewsAreaAdd(news, mit)
            End If
        Next i3

    End Sub
    ''' <summary>
    ''' Each clipped piece is classified against wallc. Inclusion 0 keeps the piece whole. Codes 3,
    ''' 6 and 7 have wallc subtracted. Every other code drops the piece.
    ''' </summary>
    Private Sub MitukeAreaWallCutAdd(ByVal news As taowind.WindNews, ByVal kaino As Integer, ByVal d As Tao_mituke _
                                     , ByVal cutpoly() As PointF, ByVal wallc() As PointF _
                                     , ByVal ab As MitukeAB)
        Dim c As Integer = d.poly.Length
        Dim dpoly(c - 1) As PointF
        Dim newcutpoly() As PointF
        For j As Integer = 0 To c - 1
            dpoly(j) = To45Adust(d.poly(j), 4)
        Next j
        Dim kaipoly As New ArrayList
        Dim newwallcutp As New ArrayList

        Dim outpoly As ArrayList
        Dim tcount As Integer
        Dim a As Single
        Dim areasiki As String = ""
        ' The polygon is clipped to cutc first. wallc is then applied to each piece separately.
        c = PolygonIntersect(cutpoly, dpoly, kaipoly)
        Dim inclusion As TaoInclusion
        Dim mit As Tao_mituke

        Dim gxy As PointF
        Dim newsw As taowind.WindNews = d.news

        For i3 As Integer = 0 To c - 1
            outpoly = kaipoly(i3)

            newcutpoly = ArrayList2PointF(outpoly, 0)
            ' PolyInclusion compares the piece with wallc, and its code picks one of the paths
            ' below.
            inclusion = PolyInclusion(wallc, newcutpoly)

            Select Case inclusion
                Case 0
                    a = PolyArea(newcutpoly, gxy.X, gxy.Y)
                    If (a < 0) Then PolyAntiRotate(newcutpoly)
                    a = PolyArea(newcutpoly, areasiki)

                    If a <> 0 Then

                        a = To45Adust(a, 3)
                        If areasiki = "" Then
                            areasiki = "( " & a.ToString("0.000") & " )"

                        End If

                        mit.kaino = kaino
                        mit.member = d.member
                        mit.news = newsw
                        mit.area = a
                        mit.gxy = gxy.X
                        mit.areasiki = areasiki
                        mit.poly = newcutpoly
                        mit.ab = ab
                        mit.koubai = d.koubai
                        NewsAreaAdd(news, mit)
                    End If
                    Continue For
                Case 3, 6, 7

                Case Else

                    Continue For

            End Select
            ' A sloped roof face (koubai > 0) that only partly overlaps wallc is dropped here
            ' instead of trimmed. Only eave and verge strips (koubai 0) go on to be trimmed.
            If d.member = TaoMember.YANEMEN AndAlso d.koubai > 0 Then
                Continue For
            End If
            ' PolygonExclude_A removes wallc from the piece. The remaining parts are collected in
            ' newwallcutp.
            tcount = PolygonExclude_A(newcutpoly, wallc, newwallcutp)

            For j3 As Integer = 0 To tcount - 1
                outpoly = newwallcutp(j3)
                newcutpoly = ArrayList2PointF(outpoly, 0)
                ' Roof pieces above storey 1 also pass through TesuriExclude, so a rail polygon
                ' covering the piece removes it.
                If kaino > 1 Then
                    If d.member = TaoMember.YANEMEN Then
                        newcutpoly = TesuriExclude(newcutpoly, kaino, d.news)

                    End If
                End If
                ' Here a negative area is re-wound and made positive before the zero test.
                a = PolyArea(newcutpoly, gxy.X, gxy.Y)
                If a < 0 Then
                    PolyAntiRotate(newcutpoly)
                    a = Math.Abs(a)
                End If
                If a <> 0 Then

                    a = PolyArea(newcutpoly, areasiki)
                    a = To45Adust(a, 3)
                    If areasiki = "" Then

                        areasiki = "( " & a.ToString("0.000") & " )"

                    End If

                    mit.kaino = kaino
                    mit.member = d.member
                    mit.news = newsw
                    mit.area = a
                    mit.gxy = gxy.X
                    mit.areasiki = areasiki
                    mit.poly = newcutpoly
                    mit.ab = ab
                    mit.koubai = d.koubai
                    mit.yanetype = d.yanetype
                    mit.index = d.index
                    NewsAreaAdd(news, mit)
                End If
            Next j3

        Next i3
    End Sub
    ''' <summary>
    ''' Any rail polygon giving inclusion 2 against poly makes the result an empty array. Otherwise
    ''' poly is returned as given.
    ''' </summary>
    Private Function TesuriExclude(ByVal poly() As PointF, ByVal kaino As Integer, ByVal news As taowind.WindNews) As PointF()
        Dim head As ArrayList
        Dim newspoly() As PointF
        Dim newwallcutp As New ArrayList
        ' Rail polygons for this storey and face, built the same way as the rail entries.
        Dim ts As ArrayList = TesuriNewsData(kaino, news)
        If ts.Count = 0 Then Return poly
        Dim inc As TaoInclusion
        Dim k As Integer
        For i As Integer = 0 To ts.Count - 1
            head = ts(i)
            newspoly = ArrayList2PointF(head, 0)
            inc = PolyInclusion(newspoly, poly)
            Select Case inc

                Case 2
                    newspoly = {}
                    Return newspoly

                Case 3, 6, 7

                Case Else
                    Continue For

            End Select
            k = PolygonExclude_A(poly, newspoly, newwallcutp)


        Next i
        Return poly
    End Function

    Private Function TesuriNewsData(ByVal kaino As Integer, ByVal news As taowind.WindNews) As ArrayList
        Dim tesuri As New ArrayList
        Dim newh As ArrayList
        Dim eaout() As PointF
        Dim h As Integer
        Dim xyn As XYHoukou = News2XYhoukou(news)
        Dim newsh As taowind.WindNews
        Dim k As Integer
        Dim cp1 As Integer
        Dim cp2 As Integer
        Dim newspoly As ArrayList
        ' kaino must be 2 or more, because the rail rows start at storey 2.
        For j As Integer = 0 To m_ebalcoutline(kaino - 2).Count - 1
            newh = m_ebalcoutline(kaino - 2)(j)
            eaout = ArrayList2PointF(newh, 0)

            For i As Integer = 0 To eaout.Length - 2


                h = Houkou(eaout(i), eaout(i + 1))

                ' Each balcony outline edge is mapped to a face, and only edges of the requested
                ' face are kept.
                newsh = Houkou2News(h)
                If news = newsh Then
                    ' The edge must match a rail row exactly, in either direction, to give a
                    ' polygon.
                    k = TesuriIndex(kaino, eaout(i), eaout(i + 1))
                    If k >= 0 Then
                        If m_mitukewidth > 0.0! Then
                            cp1 = Corner(eaout, eaout(i))
                            cp2 = Corner(eaout, eaout(i + 1))
                        End If
                        newspoly = TesuriPoly(kaino, k, eaout(i), eaout(i + 1), cp1, cp2, xyn)
                        If newspoly.Count > 0 Then

                            tesuri.Add(newspoly)
                        End If

                    End If
                End If
            Next i
        Next j
        Return tesuri
    End Function
    Private Function TesuriPoly(ByVal kaino As Integer, ByVal index As Integer, ByVal pos1 As PointF, ByVal pos2 As PointF _
                                , ByVal cr1 As Integer, ByVal cr2 As Integer, ByVal xy As XYHoukou) As ArrayList
        Dim newpoly(-1) As PointF
        ' Row kaino - 2 holds the rails standing on storey kaino, whose floor is m_florlevel(kaino
        ' - 1). Example: B 1.1, C 0.2 and floor 3.4 give a band from 3.2 to 4.3.
        Dim b As Single = g_tesuri(kaino - 2, index).B
        Dim c As Single = g_tesuri(kaino - 2, index).C
        Dim d As Single = m_florlevel(kaino - 1)
        Dim head As ArrayList = New ArrayList
        TesuriMitukeData(pos1, pos2, b, c, d, xy, newpoly, m_mitukewidth, cr1, cr2)
        If newpoly.Length = 5 Then
            head = PointF2ArrayList(newpoly)
        End If
        Return head
    End Function
    ''' <summary>
    ''' Matches a rail in either direction by exact endpoint equality. Returns -1 when none matches.
    ''' </summary>
    Private Function TesuriIndex(ByVal kaino As Integer, ByVal pos1 As PointF, ByVal pos2 As PointF) As Integer
        Dim k As Integer = kaino - 2
        Dim outpos As PointF
        Dim outpos2 As PointF

        For i As Integer = 0 To g_tesuri.GetLength(1) - 1
            outpos = g_tesuri(k, i).Pos1
            If outpos.X = 0.0! Then Exit For
            outpos2 = g_tesuri(k, i).Pos2
            If PointPointLength(outpos, pos1) = 0 Then
                If PointPointLength(outpos2, pos2) = 0 Then

                    Return i
                End If
            Else
                If PointPointLength(outpos, pos2) = 0 Then
                    If PointPointLength(outpos2, pos1) = 0 Then

                        Return i
                    End If
                End If
            End If
        Next i
        Return -1
    End Function
    Private Sub NewsAreaAdd(ByVal news As taowind.WindNews, ByVal mituke As Tao_mituke)
        m_mitukenewsarea(news).Add(mituke)
    End Sub
    '--はじめに見付け部分の外形を求める
    Private Function MitukeCutPoly(ByVal kaino As Integer, ByVal news As taowind.WindNews _
                                   , ByRef cutbzone() As PointF, ByRef cutc() As PointF _
                                   , ByRef walla() As PointF, ByRef wallb() As PointF _
                                   , ByRef wallc() As PointF) As PointF()
        Dim poly(4) As PointF
        Dim wpoly(4) As PointF
        Dim nextkai As Single
        Dim kaiz As Single
        Dim kt As Single

        ReDim cutc(4)

        ReDim walla(4)
        ReDim wallb(4)
        ReDim wallc(4)

        Select Case news
            Case taowind.WindNews.東面, taowind.WindNews.西面
                ' Every band spans the padded plan extent along the elevation axis, which is plan
                ' Y for east and west.
                poly(0).X = m_miny - 2.0!
                poly(1).X = m_maxy + 2.0!
                poly(2).X = poly(1).X
                poly(3).X = poly(0).X
                ' wallc spans the walls of the storey above, or this storey's own walls on the top
                ' storey. Roof, rail and gable pieces on lower storeys have this zone cut away in
                ' MitukeAreaWallCutAdd.
                If kaino = m_kaisuu Then
                    wallc(0).X = m_wallmin(kaino - 1).Y
                    wallc(1).X = m_wallmax(kaino - 1).Y
                Else
                    wallc(0).X = m_wallmin(kaino).Y
                    wallc(1).X = m_wallmax(kaino).Y

                End If
                wallc(2).X = wallc(1).X
                wallc(3).X = wallc(0).X


            Case Else
                poly(0).X = m_minx - 2.0!
                poly(1).X = m_maxx + 2.0!
                poly(2).X = poly(1).X
                poly(3).X = poly(0).X
                If kaino = m_kaisuu Then
                    wallc(0).X = m_wallmin(kaino - 1).X
                    wallc(1).X = m_wallmax(kaino - 1).X
                Else
                    wallc(0).X = m_wallmin(kaino).X
                    wallc(1).X = m_wallmax(kaino).X

                End If
                wallc(2).X = wallc(1).X
                wallc(3).X = wallc(0).X

        End Select
        poly(4) = poly(0)
        ' Example: with floors {0.5, 3.4, 6.2}, wallc for storey 1 runs from 0.5 to 5.5.
        wallc(0).Y = m_florlevel(kaino - 1)
        wallc(1).Y = wallc(0).Y
        wallc(2).Y = wallc(0).Y + 5.0!
        wallc(3).Y = wallc(2).Y
        wallc(4) = wallc(0)

        ' Example with floors {0.5, 3.4, 6.2} and storey 1 of 2: this band runs from 3.4, the
        ' storey top, to 4.75.
        kaiz = m_florlevel(kaino)
        If kaino < m_kaisuu Then
            nextkai = kaiz + 1.35!
        Else
            nextkai = 15.0!
        End If
        poly(0).Y = kaiz
        poly(1).Y = kaiz
        poly(2).Y = nextkai
        poly(3).Y = nextkai
        poly(4) = poly(0)

        For i As Integer = 0 To 4
            wpoly(i) = poly(i)
        Next i
        nextkai = kaiz
        ' The 1.35 split height appears here, in walla and wallb, and in FlorLevelDraw's dashed
        ' line. Change all of them together.
        kaiz = m_florlevel(kaino - 1) + 1.35!
        wpoly(0).Y = kaiz
        wpoly(1).Y = kaiz
        wpoly(2).Y = nextkai
        wpoly(3).Y = nextkai
        wpoly(4) = wpoly(0)

        wpoly = To45Adust(wpoly, 4)
        cutbzone = wpoly

        poly = To45Adust(poly, 4)


        ' kt lowers cutc's bottom to this storey's floor + 1.35. Continuing the example: kt = 2.9
        ' - 1.35 = 1.55, so cutc runs from 1.85 to 4.75. That is this storey's upper wall band
        ' plus the lower band of the storey above.
        kt = m_height(kaino) - 1.35!

        For i As Integer = 0 To 4
            cutc(i) = poly(i)
        Next i
        cutc(0).Y = poly(0).Y - kt
        cutc(1).Y = cutc(0).Y
        cutc(4).Y = cutc(0).Y

        cutc = To45Adust(cutc, 4)

        For i As Integer = 0 To 4
            walla(i) = wpoly(i)
            wallb(i) = wpoly(i)
        Next i
        ' walla runs from the floor to floor + 1.35 (0.5 to 1.85 in the example). wallb runs from
        ' floor + 1.35 to the storey top (1.85 to 3.4), or up to 15.0 on the top storey.
        walla(0).Y = m_florlevel(kaino - 1)
        walla(1).Y = walla(0).Y
        walla(2).Y = walla(0).Y + 1.35!
        walla(3).Y = walla(2).Y
        walla(4).Y = walla(0).Y


        wallb(0).Y = m_florlevel(kaino - 1) + 1.35!
        wallb(1).Y = wallb(0).Y
        If kaino = m_kaisuu Then
            wallb(2).Y = 15.0!
        Else
            wallb(2).Y = m_florlevel(kaino)
        End If

        wallb(3).Y = wallb(2).Y
        wallb(4).Y = wallb(0).Y

        walla = To45Adust(walla, 4)
        wallb = To45Adust(wallb, 4)


        Return poly
    End Function
    Private Sub NewsAreaCalc(ByVal news As taowind.WindNews)
        Dim ct As Integer = m_mitukenewsarea(news).Count
        If ct = 0 Then Exit Sub
        Dim kaiarea As Tao_mituke

        For i As Integer = m_kaisuu To 1 Step -1

            ' Storeys are visited top down, so each face's summary list starts with the top
            ' storey.
            If NewsAreaKaiCalc(i, news, kaiarea) = 1 Then
                m_windnewsarea(news).Add(kaiarea)
            End If
        Next i

    End Sub
    ''' <summary>
    ''' Walls, and anything on the top storey, count whole. Other members on lower storeys keep only
    ''' the part outside the storey's plan box (newsp); lower roofs use the box of the storey above
    ''' (newsp2). Returns 1 and fills w only when some line was produced.
    ''' </summary>
    Private Function NewsAreaKaiCalc(ByVal kaino As Integer, ByVal news As taowind.WindNews, ByRef w As Tao_mituke) As Integer
        Dim newsa As ArrayList = m_mitukenewsarea(news)

        Dim ct As Integer = newsa.Count
        If ct = 0 Then Return 0

        Dim m_area As Single = 0.0!
        Dim m_gxy As Single = 0.0!
        Dim newsp(4) As PointF
        Dim newsp2(4) As PointF

        Dim membername As String
        Dim areasiki As String
        Dim tot As String
        Dim mituke As Tao_mituke

        Dim area As Single
        Dim max As PointF
        Dim min As PointF
        Dim onemen As ArrayList
        Dim onepoly() As PointF
        Dim gxy As PointF
        Dim cutpoly As ArrayList = New ArrayList
        Dim shokihalf As ArrayList = New ArrayList
        Dim koharf As ArrayList = New ArrayList
        Dim kaimitukehalf As ArrayList = New ArrayList
        Dim ibalc As ArrayList = New ArrayList
        Dim juki As ArrayList = New ArrayList

        Dim newsn As String = ""
        KaiMinMaxPoint(kaino, min.X, min.Y, max.X, max.Y)
        ' The box is the floor outline padded by 0.1, from height 0 to 15.0.
        If news = taowind.WindNews.東面 OrElse news = taowind.WindNews.西面 Then
            newsp(0).X = min.Y
            newsp(1).X = max.Y
            newsp(2).X = max.Y
            newsp(2).Y = 15.0!
            newsp(3).X = min.Y
            newsp(3).Y = 15.0!
            newsp(4) = newsp(0)
        Else
            newsp(0).X = min.X
            newsp(1).X = max.X
            newsp(2).X = max.X
            newsp(2).Y = 15.0!
            newsp(3).X = min.X
            newsp(3).Y = 15.0!
            newsp(4) = newsp(0)

        End If
        newsp = To45Adust(newsp, 4)
        ' Lower roofs are trimmed against the box of the storey above instead of their own.
        If kaino < m_kaisuu Then
            KaiMinMaxPoint(kaino + 1, min.X, min.Y, max.X, max.Y)
            If news = taowind.WindNews.東面 OrElse news = taowind.WindNews.西面 Then
                newsp2(0).X = min.Y
                newsp2(1).X = max.Y
                newsp2(2).X = max.Y
                newsp2(2).Y = 15.0!
                newsp2(3).X = min.Y
                newsp2(3).Y = 15.0!
                newsp2(4) = newsp2(0)
            Else
                newsp2(0).X = min.X
                newsp2(1).X = max.X
                newsp2(2).X = max.X
                newsp2(2).Y = 15.0!
                newsp2(3).X = min.X
                newsp2(3).Y = 15.0!
                newsp2(4) = newsp2(0)
            End If
            newsp2 = To45Adust(newsp2, 4)

        End If

        For k As Integer = 0 To ct - 1
            mituke = newsa(k)

            If Not mituke.drawonly AndAlso mituke.news = news AndAlso mituke.kaino = kaino Then
                tot = ""
                ' The test reduces to: a wall, or any member on the top storey.
                If mituke.member = TaoMember.KABE OrElse (mituke.member <> TaoMember.KABE AndAlso mituke.kaino = m_kaisuu) Then
                    m_area += mituke.area
                    m_gxy += mituke.area * mituke.gxy
                    membername = g_MemberProp(mituke.member).loadname
                    ' The label letters are the reverse of the band names: MitukeB gets "A" and
                    ' MitukeA gets "B". A roof in the lower band also gets the storey below.
                    ' Example: a storey 3 roof in MitukeA is labelled loadname & "B2F".
                    If mituke.ab = MitukeAB.MitukeB Then
                        membername &= "A"
                    Else
                        membername &= "B"
                        If mituke.member = TaoMember.YANEMEN Then
                            membername &= (kaino - 1).ToString & "F"
                        End If

                    End If
                    membername = LeftAdjust(membername, NAME_N)
                    areasiki = mituke.areasiki
                    areasiki = TextFormatting(areasiki, SIKI_N, " + ", NAME_N)
                    tot = membername & areasiki & EQ & " "
                    tot &= RightAdjust(mituke.area.ToString("0.000"), AREA_N)
                Else
                    Dim a As Integer
                    If mituke.member = TaoMember.YANEMEN AndAlso kaino < m_kaisuu Then
                        a = PolygonExclude_A(mituke.poly, newsp2, cutpoly)
                    Else
                        ' Other members keep only the parts outside the box, and a is the number
                        ' of such parts.
                        a = PolygonExclude_A(mituke.poly, newsp, cutpoly)
                    End If
                    Dim wri As Single = 0.0!
                    areasiki = ""
                    If a > 0 Then
                        membername = g_MemberProp(mituke.member).loadname
                        If mituke.ab = MitukeAB.MitukeB Then
                            membername &= "A"
                        Else
                            membername &= "B"
                            If mituke.member = TaoMember.YANEMEN Then
                                membername &= (kaino - 1).ToString & "F"
                            End If

                        End If
                        membername = LeftAdjust(membername, NAME_N)
                        tot = membername


                        Dim siki(a - 1) As String
                        For i As Integer = 0 To a - 1
                            onemen = cutpoly(i)
                            onepoly = ArrayList2PointF(onemen, 0)

                            area = PolyArea(onepoly, siki(i), gxy)
                            wri += area

                            ' The centroid X of every kept part adds into the storey's moment.
                            m_gxy += area * gxy.X

                        Next i
                        If a > 1 Then
                            areasiki = Join(siki, " + ")
                        Else
                            areasiki = siki(0)
                        End If
                        If areasiki <> "" Then
                            tot &= TextFormatting(areasiki, SIKI_N, " + ", NAME_N)


                            tot &= " = "
                            tot &= RightAdjust(wri.ToString("0.000"), AREA_N)
                        End If
                    End If
                    mituke.area = wri
                    mituke.areasiki = areasiki
                    m_area += wri
                End If
                If tot <> "" Then


                    ' Lines are grouped by member and band so that each storey block prints in a
                    ' fixed order.
                    If mituke.member = TaoMember.KABE Then
                        If mituke.ab = MitukeAB.MitukeB Then

                            shokihalf.Add(tot)
                        Else
                            kaimitukehalf.Add(tot)
                        End If
                    ElseIf mituke.member = TaoMember.YANEMEN Then
                        If mituke.ab = MitukeAB.MitukeB Then

                            ibalc.Add(tot)
                        Else
                            juki.Add(tot)
                        End If


                    ElseIf mituke.member = TaoMember.TESURI Then
                        koharf.Add(tot)

                    End If

                End If

            End If
        Next k
        ' Report order within a storey is: roof B lines, roof A lines, wall B, rails, wall A.
        If ibalc.Count > 0 Then
            Dim mitukearrow() As String = ibalc.ToArray(GetType(String))
            tot = Join(mitukearrow, vbCrLf)
            newsn &= tot & vbCrLf

        End If
        If juki.Count > 0 Then
            Dim mitukearrow() As String = juki.ToArray(GetType(String))
            tot = Join(mitukearrow, vbCrLf)
            newsn &= tot & vbCrLf

        End If
        If shokihalf.Count > 0 Then
            Dim mitukearrow() As String = shokihalf.ToArray(GetType(String))
            tot = Join(mitukearrow, vbCrLf)
            newsn &= tot & vbCrLf

        End If
        If koharf.Count > 0 Then
            Dim mitukearrow() As String = koharf.ToArray(GetType(String))
            tot = Join(mitukearrow, vbCrLf)
            newsn &= tot & vbCrLf

        End If
        If kaimitukehalf.Count > 0 Then
            Dim mitukearrow() As String = kaimitukehalf.ToArray(GetType(String))
            tot = Join(mitukearrow, vbCrLf)
            newsn &= tot & vbCrLf

        End If

        If newsn <> "" Then
            ' Block layout: a storey heading "n階", the grouped lines, the rule, then the storey
            ' total.
            newsn = kaino.ToString & "階" & vbCrLf & newsn

            tot = RepeatString(" ", TOTAL_SN) & RepeatString("-", TOTAL_N)
            newsn &= tot & vbCrLf

            tot = RightAdjust(m_area.ToString("0.000"), TOTAL_AN)
            newsn &= tot & vbCrLf

            w.area = m_area
            ' w.gxy is the area-weighted mean position.
            w.gxy = m_gxy / m_area
            w.kaino = kaino
            w.areasiki = newsn
            w.member = mituke.member
            Return 1
        Else
            Return 0
        End If

    End Function
    ''' <summary>
    ''' Starts from 1000 and 0, so coordinates are expected between 0 and 1000. The result is padded
    ''' by 0.1 on every side.
    ''' </summary>
    Private Sub KaiMinMaxPoint(ByVal kaino As Integer, ByRef minx As Single, ByRef miny As Single, ByRef maxx As Single, ByRef maxy As Single)
        Dim ch As ArrayList = KaiYukaOutline(kaino)
        Dim l As Integer
        Dim cp() As PointF = ArrayList2PointF(ch, 0)
        minx = 1000.0!
        miny = 1000.0!
        maxx = 0.0!
        maxy = 0.0!

        For i As Integer = 0 To cp.Length - 1
            ' SingleCompare(minx, x) = 1 means x is smaller, so minx moves down. The max tests use
            ' -1 in the same way.
            l = SingleCompare(minx, cp(i).X)
            If l = 1 Then
                minx = cp(i).X
            End If
            l = SingleCompare(miny, cp(i).Y)
            If l = 1 Then
                miny = cp(i).Y
            End If
            l = SingleCompare(maxx, cp(i).X)
            If l = -1 Then
                maxx = cp(i).X
            End If
            l = SingleCompare(maxy, cp(i).Y)
            If l = -1 Then
                maxy = cp(i).Y
            End If

        Next i

        minx -= 0.1!
        maxx += 0.1!
        miny -= 0.1!
        maxy += 0.1!


    End Sub
    ''' <summary>
    ''' Sums the per-storey summary areas of each face into m_mitukearea: one list of four face
    ''' totals per storey index.
    ''' </summary>
    Private Sub MitukeAreaCalc()
        ReDim m_mitukearea(m_kaisuu - 1)
        Dim arrayall As Tao_mituke
        Dim newsrayarea As ArrayList
        For kaino As Integer = m_kaisuu To 1 Step -1
            m_mitukearea(kaino - 1) = New ArrayList
            For news As Integer = 0 To 3
                Dim ta As Single = 0.0!

                newsrayarea = m_windnewsarea(news)
                For i As Integer = 0 To newsrayarea.Count - 1
                    arrayall = newsrayarea(i)
                    If kaino = arrayall.kaino Then
                        ta += arrayall.area
                    End If
                Next
                m_mitukearea(kaino - 1).Add(ta)
            Next

        Next kaino

    End Sub
    ''' <summary>
    ''' Tables are [storey - 1, face value]. Only the columns of each table's own axis are filled.
    ''' </summary>
    Friend Sub ReiMitukeCalc()

        ReDim m_reiXarea(m_kaisuu - 1, 3)
        ReDim m_reiYarea(m_kaisuu - 1, 3)
        ReDim m_reiXsiki(m_kaisuu - 1, 3)
        ReDim m_reiYsiki(m_kaisuu - 1, 3)
        Dim newsarea As Single
        Dim newsa As String
        For kaino As Integer = m_kaisuu To 1 Step -1
            For news As taowind.WindNews = 0 To 3
                ' ReiAreaCalc returns the text and sets newsarea through ByRef.
                newsa = ReiAreaCalc(kaino, news, newsarea)
                Select Case news

                    Case taowind.WindNews.東面, taowind.WindNews.西面
                        m_reiXarea(kaino - 1, news) = newsarea
                        m_reiXsiki(kaino - 1, news) = newsa
                    Case taowind.WindNews.南面, taowind.WindNews.北面
                        m_reiYarea(kaino - 1, news) = newsarea
                        m_reiYsiki(kaino - 1, news) = newsa

                End Select

            Next
        Next
    End Sub
    Private Function ReiAreaCalc(ByVal kaino As Integer, ByVal news As taowind.WindNews, ByRef area As Single) As String
        ' Works on a sorted copy, so the lines follow MitukeNewsDataSort's member order.
        Dim newsa As ArrayList = MitukeNewsDataSort(m_mitukenewsarea(news))

        Dim ct As Integer = newsa.Count
        Dim mituke As Tao_mituke
        Dim membername As String
        Dim a As Single
        Dim sh As String
        Dim areastr As String
        Dim titile As String = ""
        titile &= kaino.ToString & " 階" & vbCrLf
        area = 0.0!
        For k As Integer = 0 To ct - 1
            mituke = newsa(k)
            If mituke.kaino = kaino Then
                If mituke.news = news Then

                    membername = g_MemberProp(mituke.member).Name
                    a = mituke.area
                    area += a
                    areastr = a.ToString("0.000")
                    areastr = RightAdjust(areastr, 10)
                    sh = mituke.areasiki
                    Select Case mituke.member
                        Case TaoMember.YANEMEN
                            ' A roof entry with slope 0 is an eave or verge strip and is labelled
                            ' 軒先.
                            If mituke.koubai = 0.0! Then
                                membername = "軒先"
                            End If


                        Case TaoMember.KABE
                            ' Here the wall letter matches the band name, unlike the labels in
                            ' NewsAreaKaiCalc.
                            If mituke.ab = MitukeAB.MitukeA Then
                                membername &= " A"
                            ElseIf mituke.ab = MitukeAB.MitukeB Then
                                membername &= " B"
                            End If

                        Case TaoMember.TESURI

                    End Select
                    membername = LeftAdjust(membername, 10)
                    sh = membername & ": " & sh
                    ' Label and formula are padded to 69 columns, then "=" and the area in 10,
                    ' giving 80. The rule and total are right-aligned to 80 as well.
                    sh = LeftAdjust(sh, 69) & "=" & areastr
                    titile &= sh & vbCrLf
                End If
            End If
        Next
        sh = "----------"
        sh = RightAdjust(sh, 80)
        titile &= sh & vbCrLf

        sh = area.ToString("0.000")
        sh = RightAdjust(sh, 80)
        titile &= sh & vbCrLf & vbCrLf

        Return titile
    End Function

    ''' <summary>
    ''' Also stores the text in g_appdata.g_reiXAreaSiki or g_reiYAreaSiki. Each call replaces what
    ''' the last call for that axis stored.
    ''' </summary>
    Friend ReadOnly Property ReiAreaSiki(ByVal news As taowind.WindNews) As String
        Get
            Dim s As String = ""
            ' Top storey first. A face value outside the four skips every storey and returns "".
            For kaino As Integer = m_kaisuu To 1 Step -1
                Select Case news
                    Case taowind.WindNews.東面, taowind.WindNews.西面
                        s &= m_reiXsiki(kaino - 1, news) & vbCrLf
                    Case taowind.WindNews.南面
                        s &= m_reiYsiki(kaino - 1, news) & vbCrLf
                    Case taowind.WindNews.北面
                        s &= m_reiYsiki(kaino - 1, news) & vbCrLf
                    Case Else
                        Continue For
                End Select
            Next

            Select Case news
                Case taowind.WindNews.東面, taowind.WindNews.西面
                    g_appdata.g_reiXAreaSiki = s
                Case taowind.WindNews.南面, taowind.WindNews.北面
                    g_appdata.g_reiYAreaSiki = s
            End Select

            Return s

        End Get
    End Property
    ''' <summary>
    ''' Element i is storey i + 1, bottom first, unlike MitukeArea, which lists the top storey
    ''' first.
    ''' </summary>
    Friend ReadOnly Property ReiAreaValue(ByVal news As taowind.WindNews) As String
        Get
            Dim reixa(m_kaisuu - 1) As String
            For kaiarea As Integer = m_kaisuu To 1 Step -1
                Select Case news
                    Case taowind.WindNews.東面, taowind.WindNews.西面
                        ' Example: areas 10 and 12 for storeys 1 and 2 give "10.000,12.000".
                        reixa(kaiarea - 1) = m_reiXarea(kaiarea - 1, news).ToString("0.000")
                    Case taowind.WindNews.南面, taowind.WindNews.北面
                        reixa(kaiarea - 1) = m_reiYarea(kaiarea - 1, news).ToString("0.000")
                End Select
            Next

            Return Join(reixa, ",")

        End Get
    End Property

    '--reiareaの配列
    Friend ReadOnly Property ReiKaiArea(ByVal kaino As Integer, ByVal xy As XYHoukou) As Single
        Get
            Dim area As Single = 0.0!
            ' Storey 0 or a storey above the top gives 0. The result is rounded to 4 decimals.
            If kaino > m_kaisuu OrElse kaino = 0 Then Return area
            Select Case xy
                Case XYHoukou.XHoukou
                    ' X reads column 0 (east) and Y reads column 1 (south).
                    area = m_reiXarea(kaino - 1, 0)
                Case XYHoukou.YHoukou
                    area = m_reiYarea(kaino - 1, 1)
            End Select
            area = Math.Round(area, 4)
            Return area

        End Get

    End Property

    ''' <summary>
    ''' kaino is a 0-based index into m_eyukaoutline. Returns the first nonzero Corner code over
    ''' that storey's outlines, or 0.
    ''' </summary>
    Private Function KaiKabeCorner(ByVal kaino As Integer, ByVal pos As PointF) As Integer
        Dim outp() As PointF
        Dim r As Integer

        Dim ch As ArrayList = m_eyukaoutline(kaino)
        For k As Integer = 0 To ch.Count - 1
            outp = ArrayList2PointF(ch, k)
            r = Corner(outp, pos)
            If r Then Return r
        Next
        Return r
    End Function

    ''' <summary>
    ''' kaino is 1-based here. Returns True as soon as any roof outline edge of the storey overlaps
    ''' pos1-pos2.
    ''' </summary>
    Private Function EYaneOutLineTrue(ByVal kaino As Integer, ByVal pos1 As PointF, ByVal pos2 As PointF) As Boolean
        Dim kaiyane As ArrayList = m_eyaneoutline(kaino - 1)
        Dim outpos() As PointF
        Dim bl As Boolean
        For i As Integer = 0 To kaiyane.Count - 1
            outpos = ArrayList2PointF(kaiyane, i)
            For j As Integer = 0 To outpos.Length - 2
                bl = LineOverLapTrue(outpos(j), outpos(j + 1), pos1, pos2)
                If bl Then Return True
            Next j
        Next i
        Return False
    End Function

    ''' <summary>
    ''' For each floor-outline edge of storey kaino (1-based) that overlaps p1-p2, NonLapLine trims
    ''' the points. The first trim that leaves p1.X above 0 returns at once, with the trimmed ends
    ''' in the ByRef parameters.
    ''' </summary>
    Private Function KabeOutLineLap(ByVal kaino As Integer, ByRef p1 As PointF, ByRef p2 As PointF) As Boolean

        Dim m_bl As Integer
        Dim outpos() As PointF
        Dim kapp As ArrayList = m_eyukaoutline(kaino - 1)

        Dim count As Integer
        Dim m_overl As Boolean = False
        count = 0
        For k As Integer = 0 To kapp.Count - 1
            outpos = ArrayList2PointF(kapp, k)
            For n As Integer = 0 To outpos.Length - 2
                m_bl = LineOverLap(outpos(n), outpos(n + 1), p1, p2)
                If m_bl <> 0 Then

                    NonLapLine(p1, p2, outpos(n), outpos(n + 1))
                    If p1.X > 0.0! Then
                        Return True
                    End If
                    m_overl = True
                    count += 1

                End If


            Next n
        Next k
        If count > 0 Then
            Return m_overl
        End If
        Return True
    End Function

    Private Function KabeYaneOverLap(ByVal kaino As Integer, ByVal roofp1 As PointF, ByVal roofp2 As PointF) As Boolean
        Dim newp1 As PointF
        Dim newp2 As PointF

        Dim cp1 As PointF
        Dim cp2 As PointF
        Dim cf As Integer
        Dim ecod As Integer
        Dim ene As Integer

        Dim outpos() As PointF
        Dim kapp As ArrayList = m_eyukaoutline(kaino)
        Dim bl As Boolean = False

        For k As Integer = 0 To kapp.Count - 1
            outpos = ArrayList2PointF(kapp, k)
            For n As Integer = 0 To outpos.Length - 2
                cp1 = outpos(n)
                cp2 = outpos(n + 1)
                HoukouChange(cp1, cp2, True)
                HoukouChange(roofp1, roofp2, True)

                cf = LineOverLap(cp1, cp2, newp1, newp2)
                ' The overlap code is split into the last digit of its absolute value and the
                ' digits above it. Example: -43 gives 4 and 3, which passes both tests and sets
                ' bl.
                If cf <> 0 Then
                    ecod = Math.Abs(cf)
                    ene = ecod Mod 10
                    ecod = ecod \ 10
                    If ene >= 2 Then
                        If ecod <= 6 Then
                            bl = True
                        End If
                    End If

                End If
                If bl Then Exit For

            Next n
            If bl Then Exit For

        Next k
        Return bl

    End Function
    Friend Sub ElevationDraw(ByVal drawcls As clsdraw, ByVal news As taowind.WindNews)
        drawcls.CanvasClear()
        Dim mituke As ArrayList
        ' The raw, unclipped list is drawn, so every member shows whole, whatever storey band it
        ' was charged to.
        If news = taowind.WindNews.東面 OrElse news = taowind.WindNews.西面 Then
            mituke = m_mitukedata(0)
        Else
            mituke = m_mitukedata(1)
        End If

        Dim mit As Tao_mituke

        Dim poly() As PointF

        Dim fillcolor As System.Drawing.Color
        Dim m As TaoMember
        For k As Integer = 0 To mituke.Count - 1
            mit = mituke(k)

            '--色設定
            m = mit.member
            ' Gable walls share the wall colour.
            Select Case m
                Case TaoMember.KABE
                    fillcolor = gclr_eyuka
                Case TaoMember.TESURI
                    fillcolor = gclr_ebalc
                Case TaoMember.YANEMEN
                    fillcolor = gclr_eyane
                Case TaoMember.TUMAKABE
                    fillcolor = gclr_eyuka
                Case TaoMember.INWALL
            End Select

            poly = mit.poly
            If poly.Length > 3 Then
                If mit.news = news Then
                    ' North and west views are mirrored so they read as seen from outside.
                    ' Polygons with 3 points or fewer are not drawn.
                    If news = taowind.WindNews.北面 OrElse news = taowind.WindNews.西面 Then
                        ' Clone copies the point values, so the mirroring affects only what is
                        ' drawn.
                        poly = CType(poly.Clone(), PointF())
                        PolyChange(poly, news)
                    End If
                    drawcls.PolygonFill(poly, fillcolor)
                    drawcls.PolygonDraw(poly, Color.Black, 1, 0)
                End If
            End If

        Next k
        ' Drawn after the members so the foundation strip, floor lines and axis lines sit on top.
        DodaiDraw(drawcls, news)
        FlorLevelDraw(drawcls)
        TouriJiku(drawcls, news)

        drawcls.CanvasRefresh()
    End Sub
    ''' <summary>
    ''' Draws a foundation strip from 0 to g_height(0) under each storey-1 wall of this face.
    ''' </summary>
    Private Sub DodaiDraw(ByVal drawcls As clsdraw, ByVal news As taowind.WindNews)
        Dim linecolor As System.Drawing.Color = Color.Silver
        Dim mituke As ArrayList
        If news = taowind.WindNews.東面 OrElse news = taowind.WindNews.西面 Then
            mituke = m_mitukedata(0)
        Else
            mituke = m_mitukedata(1)
        End If
        Dim mit As Tao_mituke
        Dim wallsita(4) As PointF
        ' Points 0 and 1 keep Y 0, so each strip runs from the ground to g_height(0) under the
        ' wall's bottom corners poly(0) and poly(1).
        wallsita(2).Y = g_height(0)
        wallsita(3).Y = wallsita(2).Y
        For i As Integer = 0 To mituke.Count - 1
            mit = mituke(i)
            If mit.kaino = 1 Then
                If mit.member = TaoMember.KABE AndAlso mit.news = news Then
                    wallsita(0).X = mit.poly(0).X
                    wallsita(1).X = mit.poly(1).X
                    wallsita(2).X = wallsita(1).X
                    wallsita(3).X = wallsita(0).X
                    wallsita(4) = wallsita(0)
                    drawcls.PolygonFill(wallsita, linecolor)
                    drawcls.PolygonDraw(wallsita, Color.Black, 1, 0)


                End If
            End If
        Next i
    End Sub

    Private Sub TouriJiku(ByVal drawcls As clsdraw, ByVal news As taowind.WindNews)
        ' Axis lines run from -0.5 to 13.0 with the dash pattern in thick. The names are drawn
        ' centred at the bottom end.
        Dim y0 As Single = -0.5!
        Dim y1 As Single = 13.0!
        Dim thick() As Single = {40.0!, 4.0!, 4.0!, 4.0!}
        Dim jikuname As String
        Dim str As New StringFormat
        Dim vl As Single
        str.Alignment = StringAlignment.Center

        str.LineAlignment = StringAlignment.Near
        Select Case news
            Case taowind.WindNews.東面

                vl = OFFXY
                jikuname = JikuNameY(vl)
                drawcls.LineDraw(vl, y0, vl, y1, Color.Black, 1, thick)
                drawcls.TextDraw(jikuname, vl, y0, str)
                vl = m_maxjikuy
                jikuname = JikuNameY(vl)
                drawcls.LineDraw(vl, y0, vl, y1, Color.Black, 1, thick)
                drawcls.TextDraw(jikuname, vl, y0, str)

            Case taowind.WindNews.南面
                vl = OFFXY
                jikuname = JikuNameX(vl)

                drawcls.LineDraw(vl, y0, vl, y1, Color.Black, 1, thick)
                drawcls.TextDraw(jikuname, vl, y0, str)
                vl = m_maxjikux
                jikuname = JikuNameX(vl)
                drawcls.LineDraw(vl, y0, vl, y1, Color.Black, 1, thick)
                drawcls.TextDraw(jikuname, vl, y0, str)
            ' The view is mirrored, so the first axis's name is drawn at m_maxjikux and the last
            ' one's at OFFXY.
            Case taowind.WindNews.北面
                vl = OFFXY
                jikuname = JikuNameX(vl)

                vl = m_maxjikux
                drawcls.LineDraw(vl, y0, vl, y1, Color.Black, 1, thick)
                drawcls.TextDraw(jikuname, vl, y0, str)
                vl = m_maxjikux
                jikuname = JikuNameX(vl)
                vl = g_module * 3.0!
                drawcls.LineDraw(vl, y0, vl, y1, Color.Black, 1, thick)
                drawcls.TextDraw(jikuname, vl, y0, str)
            ' Same exchange as the north view, using the Y axis names and m_maxjikuy.
            Case taowind.WindNews.西面
                vl = OFFXY
                jikuname = JikuNameY(vl)

                vl = m_maxjikuy
                drawcls.LineDraw(vl, y0, vl, y1, Color.Black, 1, thick)
                drawcls.TextDraw(jikuname, vl, y0, str)
                vl = m_maxjikuy
                jikuname = JikuNameY(vl)
                vl = OFFXY
                drawcls.LineDraw(vl, y0, vl, y1, Color.Black, 1, thick)
                drawcls.TextDraw(jikuname, vl, y0, str)

        End Select

    End Sub
    ''' <summary>
    ''' m_florlevel(i) is the sum of g_height(0..i), so g_height needs m_kaisuu + 1 entries.
    ''' Example: {0.5, 2.9, 2.8} gives {0.5, 3.4, 6.2}.
    ''' </summary>
    Private Sub FlorLevel()
        ReDim m_florlevel(m_kaisuu)
        Dim lev As Single = 0.0!
        For i As Integer = 0 To m_kaisuu
            lev += g_height(i)
            m_florlevel(i) = lev
        Next i
    End Sub
    Private Sub FlorLevelDraw(ByVal drawcls As clsdraw)
        ' The level lines stop 2.0 short of the canvas's right edge.
        Dim wx As Single = drawcls.ScaleRight - 2.0!
        Dim linecolor As System.Drawing.Color = Color.Black
        Dim vx As Single = 1.0!
        Dim py2 As Single = 0.0!

        Dim py1 As Single
        Dim buildhei As Single
        Dim cen As Single
        Dim str As New StringFormat

        Dim thick() As Single = {40.0!, 4.0!, 4.0!, 4.0!}
        str.Alignment = StringAlignment.Near

        str.LineAlignment = StringAlignment.Center
        ' Ground line at 0. Each step then draws the next level line and a vertical from the
        ' previous level.
        drawcls.LineDraw(vx, py2, wx, py2, linecolor, 1)

        For i As Integer = 0 To m_kaisuu
            buildhei = g_height(i)
            ' Example: heights {0.5, 2.9, 2.8} give lines at 0.5, 3.4 and 6.2, with "1F" near 0.6,
            ' "2F" near 3.5 and "RF" near 6.3.
            py1 = py2 + buildhei
            drawcls.LineDraw(vx, py1, wx, py1, linecolor, 1)
            If i < m_kaisuu Then
                ' Dashed line at each floor + 1.35, the wall split height used by MitukeCutPoly.
                ' It is not drawn for the top level.
                drawcls.LineDraw(1.5!, py1 + 1.35!, wx, py1 + 1.35!, linecolor, 1, thick)
            End If
            drawcls.LineDraw(vx, py2, vx, py1, linecolor, 1)
            If i > 0 Then
                cen = py2 + buildhei / 2.0! + 0.1!
                drawcls.TextDraw(buildhei.ToString("0.000"), 0.0!, cen, str)
                drawcls.TextDraw(i.ToString & "F", 0.0!, py2 + 0.1!, str)
            Else
                cen = py2 + buildhei / 2.0!
                drawcls.TextDraw(buildhei.ToString("0.000"), 0.0!, cen, str)

            End If
            py2 = py1
        Next i
        drawcls.TextDraw("RF", 0.0!, py2 + 0.1!, str)
        ' An extra level for the roof's highest point is drawn above RF, but only when that height
        ' is positive.
        buildhei = g_appdata.g_yanemaxhei
        If buildhei > 0.0! Then
            py1 = py2 + buildhei
            drawcls.LineDraw(vx, py2, vx, py1, linecolor, 1)
            drawcls.LineDraw(vx, py1, wx, py1, linecolor, 1)
            cen = py2 + buildhei / 2.0!
            drawcls.TextDraw(buildhei.ToString("0.000"), 0.0!, cen, str)

        End If

    End Sub
    ''' <summary>
    ''' x' = (max axis + OFFXY) - x, so OFFXY and the max axis swap places.
    ''' </summary>
    Private Sub PolyChange(ByRef poly() As PointF, ByVal news As taowind.WindNews)
        Dim max As Integer = poly.Length - 1
        Dim shift As Single
        If news = taowind.WindNews.北面 Then
            ' Example: max axis 10.0 and OFFXY 3.0 give shift 13.0, so x 3.0 maps to 10.0 and 10.0
            ' maps to 3.0.
            shift = m_maxjikux + OFFXY
        Else
            shift = m_maxjikuy + OFFXY
        End If
        For k As Integer = 0 To max
            poly(k).X = shift - poly(k).X
        Next k

    End Sub
    Friend Function MitukeSaveData(ByVal xy As XYHoukou) As String
        Dim c As Integer
        Dim mituke As ArrayList
        Dim tm As Tao_mituke
        ' xy is used as the list index, 0 or 1. An empty list gives c = -1 and a zero-length
        ' array, which joins to "".
        mituke = m_mitukedata(xy)
        c = mituke.Count - 1
        Dim sd(c) As String
        For c1 As Integer = 0 To c
            tm = mituke(c1)
            sd(c1) = tm.SaveData
        Next

        Return Join(sd, vbCrLf)
    End Function
    ''' <summary>
    ''' Faces go in east, west, south, north order. Each face is sorted by MitukeNewsDataSort before
    ''' joining.
    ''' </summary>
    Friend Function WindMitukeNewsData() As String()

        Dim d As Tao_mituke
        '東
        Dim news As taowind.WindNews = taowind.WindNews.東面
        ' An empty face gives a zero-length array and adds no lines.
        Dim newsa As ArrayList = MitukeNewsDataSort(m_mitukenewsarea(news))

        Dim kazu As Integer = newsa.Count - 1
        Dim newsdata(kazu) As String
        Dim nsd() As String
        For i As Integer = 0 To kazu
            d = newsa(i)
            newsdata(i) = WindYaneNewsData(d)

        Next
        nsd = newsdata

        '西
        news = taowind.WindNews.西面
        newsa = MitukeNewsDataSort(m_mitukenewsarea(news))

        kazu = newsa.Count - 1
        ReDim newsdata(kazu)
        For i As Integer = 0 To kazu
            d = newsa(i)
            newsdata(i) = WindYaneNewsData(d)

        Next

        nsd = taoStringArrayMerge(nsd, newsdata)
        '南
        news = taowind.WindNews.南面
        newsa = MitukeNewsDataSort(m_mitukenewsarea(news))

        kazu = newsa.Count - 1
        ReDim newsdata(kazu)
        For i As Integer = 0 To kazu
            d = newsa(i)
            newsdata(i) = WindYaneNewsData(d)

        Next

        nsd = taoStringArrayMerge(nsd, newsdata)
        '北
        news = taowind.WindNews.北面
        newsa = MitukeNewsDataSort(m_mitukenewsarea(news))

        kazu = newsa.Count - 1
        ReDim newsdata(kazu)
        For i As Integer = 0 To kazu
            d = newsa(i)
            newsdata(i) = WindYaneNewsData(d)

        Next
        nsd = taoStringArrayMerge(nsd, newsdata)
        ' Kept in m_windnewsdata, which WindNewsDataCalc splits back into entries.
        m_windnewsdata = Join(nsd, vbCrLf)
        Return nsd

    End Function

    ''' <summary>
    ''' Same format for a single face. The result is not stored.
    ''' </summary>
    Friend Function WindNewsData(ByVal news As taowind.WindNews) As String
        Dim d As Tao_mituke
        Dim newsa As ArrayList = MitukeNewsDataSort(m_mitukenewsarea(news))

        Dim kazu As Integer = newsa.Count - 1
        Dim newsdata(kazu) As String
        For i As Integer = 0 To kazu
            d = newsa(i)
            newsdata(i) = WindYaneNewsData(d)

        Next
        Return Join(newsdata, vbCrLf)
    End Function
    ''' <summary>
    ''' Reads the WindYaneNewsData layout, not SaveData. Fields: axis (ignored), storey, member
    ''' name, area, A/B, formula, coefficient column, gxy, face character. Lines are split on
    ''' commas, so the formula and member name must contain none. poly is always empty on the
    ''' result.
    ''' </summary>
    Private Function String2Mituke(ByVal s As String) As Tao_mituke
        Dim d As Tao_mituke
        Dim c() As String = Split(s, ",")
        d.poly = {}
        ' c(0), the axis letter, is not read.
        d.kaino = CInt(c(1))
        d.member = MemberNameMember(c(2))
        d.area = CSng(c(3))
        Select Case c(4)
            Case "A"
                d.ab = MitukeAB.MitukeA
            Case "B"
                d.ab = MitukeAB.MitukeB
        End Select
        d.areasiki = c(5)
        ' For roofs this is the slope as written with one decimal, so a slope of 4.26 is read back
        ' as 4.3. For eaves it reads 0, which selects the eave coefficients.
        d.koubai = CSng(c(6))
        d.gxy = CSng(c(7))
        ' WindYaneNewsData writes the first character of the face name, so these four characters
        ' are the only values that set a face.
        Select Case c(8)
            Case "東"
                d.news = taowind.WindNews.東面
            Case "西"
                d.news = taowind.WindNews.西面
            Case "南"
                d.news = taowind.WindNews.南面
            Case "北"
                d.news = taowind.WindNews.北面
        End Select
        Return d
    End Function
    ''' <summary>
    ''' Option Compare Text at the top of the file makes this Select Case match names without regard
    ''' to case. Unknown names give NONMEM.
    ''' </summary>
    Private Function MemberNameMember(ByVal membername As String) As TaoMember
        Select Case membername
            Case g_MemberProp(TaoMember.YANEMEN).Name
                Return TaoMember.YANEMEN
            Case g_MemberProp(TaoMember.KABE).Name
                Return TaoMember.KABE
            Case g_MemberProp(TaoMember.TESURI).Name
                Return TaoMember.TESURI
            Case g_MemberProp(TaoMember.TUMAKABE).Name
                Return TaoMember.TUMAKABE
            Case Else
                Return TaoMember.NONMEM

        End Select
    End Function
    Friend Sub WindNewsDataCalc()
        ' Each line becomes one entry. poly stays empty because the text carries no points.
        Dim news() As String = Split(m_windnewsdata, vbCrLf)
        Dim newsc As Integer = news.Length - 1
        Dim mituke(newsc) As Tao_mituke
        Dim mitukeyanehalf() As Tao_mituke
        Dim hstring() As Tao_mituke
        For i As Integer = 0 To newsc
            mituke(i) = String2Mituke(news(i))

        Next

        ' kz is filled before any row is built, because FuuryokuKeisuu reads it for walls, rails
        ' and gable walls.
        m_kz = WindKzCalc()
        ' WindPowerHanrei sets m_windq. It has to run before KaiWindPowerCalc, which multiplies by
        ' it.
        WindPowerHanrei()
        Dim hens As Integer = g_appdata.g_hensinwind
        Dim ct As Integer
        ' Eccentricity layout (g_hensinwind 1): the columns add position and Qw*g. Otherwise a
        ' wider seven-column layout is used.
        If hens = 1 Then

            m_xtitle = "面　区分     高さ    c     Aw     Qw     gy   Qw*gy　 面積式"
            m_ytitle = "面　区分     高さ    c     Aw     Qw     gx   Qw*gx　 面積式"

            m_cn = {4, 7, 7, 7, 7, 7, 7, 7, 2}


        Else
            m_xtitle = "面　区分            高さ       c        Aw         Qw　 面積式"

            m_ytitle = m_xtitle

            m_cn = {4, 10, 10, 10, 10, 10, 2}


        End If

        Dim tc As Integer = 0
        For i As Integer = 0 To m_cn.Length - 1
            tc += m_cn(i)
        Next

        ' Separator width is the column-width sum minus 2. With the eccentricity layout that is 4
        ' + 7*7 + 2 - 2 = 53 dashes; without it, 4 + 10*5 + 2 - 2 = 54.
        m_sepline = RepeatString("-", tc - 2)
        If hens = 1 Then

            ' Indent of the total lines: 18 spaces with four placeholders, or 24 spaces with
            ' three.
            m_totalformat = RepeatString(" ", 18) & "{0}{1}{2}       {3}"
        Else
            m_totalformat = RepeatString(" ", 24) & "{0}{1}{2}"
        End If
        ' g_windhoukou 0 gives one wind pass. 1 gives two, where index 1 is the reversed
        ' direction. The second dimension of m_windp is the axis: 0 = X, 1 = Y.
        Dim houkoucount As Integer = g_appdata.g_windhoukou
        ' Resizing zeroes the per-face sums, so each run of this method starts from zero.
        ReDim m_kaimitukearea(houkoucount, m_kaisuu - 1, 3)

        ReDim m_windp(houkoucount, 1)
        For i As Integer = 0 To houkoucount
            m_windp(i, 0).Init(m_kaisuu - 1)
            m_windp(i, 1).Init(m_kaisuu - 1)
        Next
        ReDim hstring(-1)
        ReDim mitukeyanehalf(-1)

        For power As Integer = 0 To houkoucount
            ' Storeys must run top down, because KaiWindPowerCalc adds in the totals of the storey
            ' above.
            For kaino As Integer = m_kaisuu To 1 Step -1
                ct = 0
                Dim tsc As Integer = 0
                ReDim hstring(-1)
                ReDim mitukeyanehalf(-1)
                ' Entries are split by axis: east and west into the X set, south and north into
                ' the Y set. ReDim Preserve grows each set by one.
                For i As Integer = 0 To newsc
                    Dim k As Integer = mituke(i).kaino
                    Dim nw As taowind.WindNews = mituke(i).news
                    If k = kaino Then
                        Select Case nw
                            Case taowind.WindNews.東面, taowind.WindNews.西面
                                ReDim Preserve hstring(ct)
                                hstring(ct) = mituke(i)
                                ct += 1
                            Case taowind.WindNews.南面, taowind.WindNews.北面
                                ReDim Preserve mitukeyanehalf(tsc)
                                mitukeyanehalf(tsc) = mituke(i)
                                tsc += 1


                        End Select

                    End If


                Next i

                ' Results go to m_windp(power, 0) for X and m_windp(power, 1) for Y, the slots
                ' that WindPowerX and WindPowerY read.
                KaiWindPowerCalc(kaino, XYHoukou.XHoukou, power, hstring, hens)
                KaiWindPowerCalc(kaino, XYHoukou.YHoukou, power, mitukeyanehalf, hens)

            Next kaino
        Next

    End Sub
    ''' <summary>
    ''' Per storey, top down: roof A, roof B, wall A, rails, wall B, gable walls. Members of any
    ''' other type are left out.
    ''' </summary>
    Private Function MitukeNewsDataSort(ByVal newsdata As ArrayList) As ArrayList

        Dim ta As New ArrayList
        Dim md As Tao_mituke
        Dim c As Integer = newsdata.Count - 1
        For kaino As Integer = m_kaisuu To 1 Step -1
            For k As Integer = 0 To c
                md = newsdata(k)
                If md.kaino = kaino AndAlso md.member = TaoMember.YANEMEN AndAlso md.ab = MitukeAB.MitukeA Then
                    ta.Add(md)
                End If
            Next
            For k As Integer = 0 To c
                md = newsdata(k)
                If md.kaino = kaino AndAlso md.member = TaoMember.YANEMEN AndAlso md.ab = MitukeAB.MitukeB Then
                    ta.Add(md)
                End If
            Next
            For k As Integer = 0 To c
                md = newsdata(k)
                If md.kaino = kaino AndAlso md.member = TaoMember.KABE AndAlso md.ab = MitukeAB.MitukeA Then
                    ta.Add(md)
                End If
            Next
            For k As Integer = 0 To c
                md = newsdata(k)
                If md.kaino = kaino AndAlso md.member = TaoMember.TESURI Then
                    ta.Add(md)
                End If
            Next
            For k As Integer = 0 To c
                md = newsdata(k)
                If md.kaino = kaino AndAlso md.member = TaoMember.KABE AndAlso md.ab = MitukeAB.MitukeB Then
                    ta.Add(md)
                End If
            Next
            For k As Integer = 0 To c
                md = newsdata(k)
                If md.kaino = kaino AndAlso md.member = TaoMember.TUMAKABE Then
                    ta.Add(md)
                End If
            Next

        Next
        Return ta

    End Function
    ''' <summary>
    ''' Field order must match String2Mituke. For walls, rails and gable walls the slope column
    ''' carries the windward/leeward coefficient (0.8 for east/south, 0.4 otherwise). For roofs it
    ''' carries the slope, or 0 for an eave.
    ''' </summary>
    Private Function WindYaneNewsData(ByVal a As Tao_mituke) As String
        ' Nine fields: axis, storey, member name, area, band, formula, coefficient or slope,
        ' centroid X, face character.
        Dim s As String = "{0},{1},{2},{3},{4},{5},{6},{7},{8}"
        Dim membername As String = g_MemberProp(a.member).Name
        Dim area As String = a.area.ToString("0.000")
        Dim siki As String = a.areasiki
        Dim koubai As String = "-"
        Select Case a.member
            Case TaoMember.TESURI, TaoMember.KABE, TaoMember.TUMAKABE
                If a.news = taowind.WindNews.東面 OrElse a.news = taowind.WindNews.南面 Then
                    koubai = "0.8"
                Else
                    koubai = "0.4"
                End If
                membername = g_MemberProp(a.member).Name
            Case TaoMember.YANEMEN
                If a.koubai > 0.0! Then
                    koubai = a.koubai.ToString("0.0")
                Else
                    koubai = "0"
                End If

        End Select

        Dim h As String = a.gxy.ToString("0.000")
        ' The face character is the first letter of the enum name, which String2Mituke maps back.
        Dim nw As String = a.news.ToString.Substring(0, 1)
        Dim xy As String
        If a.news = taowind.WindNews.東面 OrElse a.news = taowind.WindNews.西面 Then
            xy = "X"
        Else
            xy = "Y"
        End If
        Dim ab As String
        If a.ab = MitukeAB.MitukeA Then
            ab = "A"
        Else
            ab = "B"
        End If

        ' Example line for an east wall piece: X,2,name,5.500,A,( 5.500 ),0.8,3.120,東.
        Dim mitsukeftring As String = String.Format(s, xy, a.kaino.ToString, membername, area, ab, siki, koubai, h, nw)
        Return mitsukeftring
    End Function
    Friend Function WindPowerX() As String

        Dim mado As String
        Dim houkoucount As Integer = g_appdata.g_windhoukou
        Dim txt As String = "X方向"
        ' With two passes, headings with arrows mark the normal and the reversed direction.
        If houkoucount = 1 Then
            txt &= "風向き正方向　←" & vbCrLf

        End If
        For power As Integer = 0 To houkoucount
            mado = ""
            For kaino As Integer = m_kaisuu To 1 Step -1
                mado &= kaino.ToString & " 階" & vbCrLf & vbCrLf
                mado &= m_xtitle & vbCrLf & vbCrLf
                ' ChrW(1) is appended after each storey block as a separator character in the
                ' text.
                mado &= m_windp(power, 0).siki(kaino - 1) & vbCrLf & vbCrLf & ChrW(1)

            Next kaino
            txt &= mado

            If houkoucount = 1 AndAlso power = 0 Then
                txt &= vbCrLf & vbCrLf
                txt &= "風向き逆方向　→" & vbCrLf
            End If

        Next
        Return txt
    End Function
    Friend ReadOnly Property WindKaiPowerX(ByVal kaino As Integer, ByVal power As Integer) As Integer
        Get
            ' Returns 0 before the force tables exist. kaino is 1-based.
            If m_windp.Length = 0 Then Return 0
            Return m_windp(power, 0).kaipower(kaino - 1)
        End Get
    End Property
    ''' <summary>
    ''' kaiindex is 0-based. With two passes the larger shear wins unless power is 1. With one pass,
    ''' pass 0 is returned.
    ''' </summary>
    Friend ReadOnly Property WindKaiShearX(ByVal kaiindex As Integer, Optional ByVal power As Integer = 0) As Integer
        Get
            If m_windp.Length = 0 Then Return 0
            Dim s As Integer = m_windp(0, 0).shear(kaiindex)
            ' UBound of the first dimension is 1 only when there are two passes.
            If UBound(m_windp, 1) = 1 Then
                If power <> 1 Then
                    Dim ns As Integer = m_windp(1, 0).shear(kaiindex)
                    If ns > s Then
                        s = ns
                    End If


                End If

            End If
            Return s
        End Get

    End Property
    Friend ReadOnly Property WindKaiShearY(ByVal kaiindex As Integer, Optional ByVal power As Integer = 0) As Integer
        Get
            If m_windp.Length = 0 Then Return 0
            Dim s As Integer = m_windp(0, 1).shear(kaiindex)
            If UBound(m_windp, 1) = 1 Then
                If power <> 1 Then
                    Dim ns As Integer = m_windp(1, 1).shear(kaiindex)
                    If ns > s Then
                        s = ns
                    End If


                End If
            End If
            Return s

        End Get

    End Property
    Friend Function WindPowerY() As String

        Dim mado As String
        Dim houkoucount As Integer = g_appdata.g_windhoukou
        Dim txt As String = "Y方向"
        If houkoucount = 1 Then
            txt &= "風向き正方向　↑" & vbCrLf

        End If

        For power As Integer = 0 To houkoucount
            mado = ""

            For kaino As Integer = m_kaisuu To 1 Step -1
                mado &= kaino.ToString & " 階" & vbCrLf & vbCrLf
                mado &= m_ytitle & vbCrLf & vbCrLf
                mado &= m_windp(power, 1).siki(kaino - 1) & vbCrLf & vbCrLf & ChrW(1)

            Next kaino
            txt &= mado

            If houkoucount = 1 AndAlso power = 0 Then
                txt &= vbCrLf & vbCrLf
                txt &= "風向き逆方向　↓" & vbCrLf
            End If
        Next
        Return txt


    End Function

    Friend ReadOnly Property WindKaiPowerY(ByVal kaino As Integer, ByVal power As Integer) As Integer
        Get
            ' Needs WindNewsDataCalc to have run. Unlike the X property, nothing checks for empty
            ' data first.
            Return m_windp(power, 1).kaipower(kaino - 1)
        End Get
    End Property
    ''' <summary>
    ''' Needs two passes. On a tie, direction 0 is reported.
    ''' </summary>
    Friend Function WindPowerMaxY(ByVal kaino As Integer, ByRef houkou As Integer) As Integer
        Dim power As Integer = WindKaiPowerY(kaino, 0)
        Dim power2 As Integer = WindKaiPowerY(kaino, 1)
        If power < power2 Then
            houkou = 1
            Return power2
        Else
            houkou = 0
            Return power
        End If

    End Function
    Friend Function WindPowerHanrei() As String
        Dim ht As String
        Dim cpstr As String

        ' Header line with the standard slope and its roof angle.
        Dim hanrei As String = "標準屋根勾配 {0}寸　　θ = {1}°"
        ht = String.Format(hanrei, m_koubai.ToString("0.00"), m_yaneangle.ToString("0.00")) & vbCrLf
        ' Sets m_cpe and m_windq as side effects. Wind-resistance rank 2 raises q by 1.2, rounded
        ' to an integer by CInt. Example: 1000 becomes 1200.
        m_cpe = RoofCpe(m_koubai, cpstr)
        ht &= "屋根風力係数ΣC = 風上 + 風下 = " & cpstr & vbCrLf
        ht &= "壁面風力係数ΣC = 風上 + 風下 = 0.8 * kz + 0.4" & vbCrLf & vbCrLf

        m_windq = WindQ(m_sodokubun, m_buildhei, m_vo, cpstr)


        ' The kz text is either the fixed 1.0 note or one formula line per level from WindKzSiki.
        If g_appdata.g_windkz = 1 Then
            ht &= "安全側対応として各階 kz = 1.0 とする" & vbCrLf
        Else
            ht &= WindKzSiki(m_sodokubun, m_buildhei) & vbCrLf
        End If
        If g_appdata.g_rankwind = 2 Then

            Dim es As String = m_windq.ToString
            m_windq = CInt(m_windq * 1.2!)
            cpstr = Replace(cpstr, es, m_windq.ToString)
            cpstr &= "　　耐風等級 2　割増 1.2"

        End If
        ht &= cpstr & vbCrLf & vbCrLf
        ' Legend. The eccentricity layout adds the origin used for positions: X0-Y0 or X1-Y1,
        ' chosen by g_xybase.
        ht &= "記号説明"
        If g_appdata.g_hensinwind = 1 Then
            ht &= "　　重心原点"
            If g_xybase = 0 Then
                ht &= " X0-Y0"
            Else
                ht &= " X1-Y1"
            End If
        End If
        ht &= vbCrLf
        ht &= "c:風力係数(風上/風下)　　W:見付巾(m)　　Aw:面積(m^2)　　Qw:風圧力(N)"
        If g_appdata.g_hensinwind = 1 Then
            ht &= "　　gx/gy:重心位置(m)"
        End If
        ht &= vbCrLf

        Return ht
    End Function

    Public Function WindKzSiki(ByVal zone As Integer, ByVal buildhei As Single) As String
        Dim hei() As Single = WindKzHeight()
        Dim e As Integer = hei.Length - 1
        Dim kt As String = "kz" & vbCrLf
        Dim zb As Single
        Dim alph As Single
        ' WindZoneZbAlph gives Zb and α for the zone. Levels are listed top first as "nF  h =
        ' ...".
        WindZoneZbAlph(zone, zb, alph)
        Dim kz As Single
        For ki As Integer = e To 0 Step -1
            kt &= (ki + 1).ToString & "F" & "  " & "h = " _
                & hei(ki).ToString("0.000") & "　　"
            kt &= KzSiki(buildhei, zb, alph, hei(ki), kz) & vbCrLf

        Next
        Return kt
    End Function

    ''' <summary>
    ''' kz = 1.0 when H &lt;= Zb. Otherwise kz = (max(h, Zb) / H)^(2α). Example: Zb 5, H 8, α 0.15,
    ''' h 3 gives 0.625^0.3, about 0.868.
    ''' </summary>
    Private Function KzSiki(ByVal buildhei As Single, ByVal zb As Single, ByVal alph As Single, ByVal hei As Single, ByRef kz As Single) As String

        Dim t As String
        If buildhei <= zb Then
            t = "H <= Zb　∴kz = 1.0"
            kz = 1.0!
        Else

            Dim s As String
            If hei <= zb Then
                kz = (zb / buildhei) ^ (2.0! * alph)
                s = "h <= Zb　∴kz = {0} / {1}^(2*{2}) = {3} "
                t = String.Format(s _
                                   , zb.ToString("0.0"), buildhei.ToString("0.000") _
                                   , alph.ToString("0.00"), kz.ToString("0.000"))
            Else

                kz = (hei / buildhei) ^ (2.0! * alph)
                s = "h > Zb　∴kz = {0} / {1}^(2*{2}) = {3} "
                t = String.Format(s _
                                    , hei.ToString("0.000"), buildhei.ToString("0.000") _
                                    , alph.ToString("0.00"), kz.ToString("0.000"))

            End If

        End If
        ' The text is built before To45Adust is applied, so it shows kz before that adjustment.
        kz = To45Adust(kz, 3)
        Return t
    End Function
    Friend ReadOnly Property SikiNameLen As Integer
        Get
            Return NAME_N

        End Get

    End Property
    Friend Sub WindPowerCalc()
        ' An empty m_windnewsdata would still split into one blank line, which String2Mituke
        ' cannot parse, so calculation stops when rebuilding leaves it empty.
        If m_windnewsdata = "" Then
            WindMitukeNewsData()

            If m_windnewsdata = "" Then Return
        End If
        WindNewsDataCalc()
    End Sub
    Private Sub MitukeWindP(ByVal mituke As Tao_mituke, ByVal power As Integer, ByRef c As Single, ByRef qw As Integer)

        ' c comes back through ByRef, so the caller prints the same coefficient that produced the
        ' force.
        c = FuuryokuKeisuu(mituke, power)
        ' Qw = c * q * A, rounded to a whole newton by CInt. Example: 0.8 * 1000 * 5.5 = 4400.
        qw = CInt(c * m_windq * mituke.area)
    End Sub

    ''' <summary>
    ''' In pass 0, east and south are windward and north and west are leeward. Pass 1 swaps them.
    ''' </summary>
    Private Function FuuryokuKeisuu(ByVal mituke As Tao_mituke, ByVal power As Integer) As Single
        ' Example: if RoofCpe gives 0.3 for a slope, the windward face of that slope gets c =
        ' -0.2.
        Dim c As Single
        Dim kaino As Integer = mituke.kaino
        Dim kz As Single
        Select Case mituke.member
            Case TaoMember.YANEMEN
                If mituke.koubai > 0.0! Then
                    If power = 0 Then
                        Select Case mituke.news
                            Case taowind.WindNews.東面, taowind.WindNews.南面
                                ' A sloped roof takes RoofCpe(slope) - 0.5 on the windward side
                                ' and 0.5 on the leeward side.
                                c = RoofCpe(mituke.koubai, "") - 0.5!
                            Case taowind.WindNews.北面, taowind.WindNews.西面
                                c = 0.5!
                        End Select

                    Else
                        Select Case mituke.news
                            Case taowind.WindNews.東面, taowind.WindNews.南面
                                c = 0.5!
                            Case taowind.WindNews.北面, taowind.WindNews.西面
                                c = RoofCpe(mituke.koubai, "") - 0.5!
                        End Select

                    End If
                Else
                    ' Eave and verge strips (roof entries with koubai 0) use the wall pair 0.8 and
                    ' 0.4, without kz.
                    If power = 0 Then
                        Select Case mituke.news
                            Case taowind.WindNews.東面, taowind.WindNews.南面
                                c = 0.8!
                            Case taowind.WindNews.北面, taowind.WindNews.西面
                                c = 0.4!
                        End Select

                    Else
                        Select Case mituke.news
                            Case taowind.WindNews.東面, taowind.WindNews.南面
                                c = 0.4!
                            Case taowind.WindNews.北面, taowind.WindNews.西面
                                c = 0.8!
                        End Select

                    End If

                End If

            Case Else
                If power = 0 Then
                    Select Case mituke.news

                        Case taowind.WindNews.東面, taowind.WindNews.南面
                            c = 0.8!
                            ' Windward walls, rails and gable walls use 0.8 * kz. kz is forced to
                            ' 1.0 when g_windkz is set. Example: kz 0.868 gives c = 0.694.
                            If g_appdata.g_windkz = 0 Then
                                kz = m_kz(kaino - 1)
                            Else
                                kz = 1.0!
                            End If
                            c *= kz
                        Case taowind.WindNews.北面, taowind.WindNews.西面
                            c = 0.4!
                    End Select

                Else
                    Select Case mituke.news
                        Case taowind.WindNews.東面, taowind.WindNews.南面
                            c = 0.4!
                        Case taowind.WindNews.北面, taowind.WindNews.西面
                            c = 0.8!
                            If g_appdata.g_windkz = 0 Then
                                kz = m_kz(kaino - 1)
                            Else
                                kz = 1.0!
                            End If
                            c *= kz
                    End Select

                End If
        End Select
        Return c
    End Function

    ''' <summary>
    ''' Needs to be called from the top storey down. The storey above must already have its kaipower
    ''' and area filled in, because those values are added into this storey's totals.
    ''' </summary>
    Private Sub KaiWindPowerCalc(ByVal kaino As Integer, ByVal xy As XYHoukou, ByVal power As Integer _
                                 , ByVal mituke() As Tao_mituke, ByVal hensin As Integer)
        Dim mjn As Integer
        ' Row arrays have mjn + 1 slots. The slot before the last holds two spaces and the last
        ' holds the formula.
        If hensin = 1 Then
            mjn = 9
        Else
            mjn = 7
        End If
        Dim kikan(mjn) As String
        kikan(mjn - 1) = "  "
        Dim mit As Tao_mituke
        Dim ch As Integer
        Dim gxy As Single
        Dim qwg As Integer

        Dim kaiarea As Single = 0.0!
        Dim kaishear As Integer = 0
        Dim kaishearg As Integer = 0
        Dim strbody As String = ""
        Dim k As Integer = kaino - 1
        '風向きごとに全体面積を求める
        For i As Integer = 0 To mituke.Length - 1
            mit = mituke(i)
            ' The per-face sums land in m_kaimitukearea(power, storey, face). They are only ever
            ' added to, so running this twice for the same pass doubles them.
            m_kaimitukearea(power, k, mit.news) += mit.area
            ' MitukeWindPower builds one row and returns Qw and Qw*g through ByRef.
            kikan = MitukeWindPower(kaino, mit, power, hensin, ch, qwg)
            kaiarea += mit.area
            kaishear += ch
            kaishearg += qwg

            strbody &= Join(kikan, "") & vbCrLf
        Next i
        ' The storey's own total line follows the rule.
        strbody &= m_sepline & vbCrLf
        If hensin = 1 Then
            strbody &= String.Format(m_totalformat, RightAdjust(kaino.ToString & "F", m_cn(3)) _
                  , RightAdjust(kaiarea.ToString("0.000"), m_cn(4)) _
                  , RightAdjust(kaishear.ToString("0"), m_cn(5)) _
                  , RightAdjust(kaishearg.ToString("0"), m_cn(7))) & "  "
        Else
            strbody &= String.Format(m_totalformat, RightAdjust(kaino.ToString & "F", m_cn(3)) _
                  , RightAdjust(kaiarea.ToString("0.000"), m_cn(4)) _
                  , RightAdjust(kaishear.ToString("0"), m_cn(5))) & "  "
        End If
        ' Per-face sums for this pass and storey: X shows east (slot 0) and west (slot 3), Y shows
        ' south (1) and north (2).
        If xy = XYHoukou.XHoukou Then
            strbody &= "東面ΣA = " & m_kaimitukearea(power, k, 0).ToString("0.000")
            strbody &= "　　西面ΣA = " & m_kaimitukearea(power, k, 3).ToString("0.000")

        Else
            strbody &= "南面ΣA = " & m_kaimitukearea(power, k, 1).ToString("0.000")
            strbody &= "　　北面ΣA = " & m_kaimitukearea(power, k, 2).ToString("0.000")

        End If
        strbody &= vbCrLf

        ' The storey's own values are stored before the storey above is added, so kaipower and
        ' kaipowergxy never include upper storeys.
        m_windp(power, xy).kaiarea(kaino - 1) = kaiarea
        m_windp(power, xy).kaipower(kaino - 1) = kaishear
        m_windp(power, xy).kaipowergxy(kaino - 1) = kaishearg
        ' gxy here is the storey's own moment divided by its own force.
        gxy = kaishearg / kaishear
        If kaino < m_kaisuu Then
            ' Cumulative area and shear of the storey above. These are valid because that storey
            ' was done first.
            Dim ar As Single = m_windp(power, xy).area(kaino)
            Dim psx As Integer = m_windp(power, xy).shear(kaino)
            Dim psxg As Integer = 0
            ' Sum of the own Qw*g of every storey above. Example: 12000 on storey 3 and 16000 on
            ' storey 2 give 28000 when storey 1 is reached.
            For i As Integer = kaino To m_kaisuu - 1
                psxg += m_windp(power, xy).kaipowergxy(i)
            Next i
            If hensin = 1 Then
                strbody &= String.Format(m_totalformat, RightAdjust((kaino + 1).ToString & "F", m_cn(3)) _
                                , RightAdjust(ar.ToString("0.000"), m_cn(4)) _
                                , RightAdjust(psx.ToString("0"), m_cn(5)) _
                                , RightAdjust(psxg.ToString("0"), m_cn(7))) & vbCrLf
            Else
                strbody &= String.Format(m_totalformat, RightAdjust((kaino + 1).ToString & "F", m_cn(3)) _
                                , RightAdjust(ar.ToString("0.000"), m_cn(4)) _
                                , RightAdjust(psx.ToString("0"), m_cn(5))) & vbCrLf

            End If
            ' This adds the storey above's cumulative area (area) and its cumulative force (shear).
            ' Example: top storey 8000 N, storey below own 6000 N gives 14000 N.
            kaiarea += ar
            kaishear += psx
            kaishearg += psxg
            If hensin = 1 Then


                strbody &= String.Format(m_totalformat, RightAdjust(kaino.ToString & "F 計", m_cn(3)) _
                                  , RightAdjust(kaiarea.ToString("0.000"), m_cn(4)) _
                                  , RightAdjust(kaishear.ToString("0"), m_cn(5)) _
                                  , RightAdjust(kaishearg.ToString("0"), m_cn(7))) & vbCrLf
            Else
                strbody &= String.Format(m_totalformat, RightAdjust(kaino.ToString & "F 計", m_cn(3)) _
                                  , RightAdjust(kaiarea.ToString("0.000"), m_cn(4)) _
                                  , RightAdjust(kaishear.ToString("0"), m_cn(5))) & vbCrLf

            End If
            ' gx/gy = Σ(Qw*g) / ΣQw over this storey and the storeys above. Example: 28000 / 14000 =
            ' 2.000.
            gxy = kaishearg / kaishear
            If hensin = 1 Then
                If xy = XYHoukou.YHoukou Then
                    kikan(0) = "gx = "
                Else
                    kikan(0) = "gy = "
                End If
                kikan(0) &= kaishearg.ToString("0") & " / " & kaishear.ToString("0") & " = " _
                    & gxy.ToString("0.000")
                strbody &= RightAdjust(kikan(0), m_sepline.Length)
            End If

        End If


        ' Cumulative values for this storey. The storey below and the shear properties read them.
        m_windp(power, xy).area(kaino - 1) = kaiarea
        m_windp(power, xy).shear(kaino - 1) = kaishear
        m_windp(power, xy).gxy(kaino - 1) = gxy


        ' The whole text block, rows and totals, is kept per storey for the report.
        m_windp(power, xy).siki(kaino - 1) = strbody

    End Sub

    Private Function MitukeWindPower(ByVal kaino As Integer, ByVal a As Tao_mituke, ByVal power As Integer _
                                     , ByVal hensin As Integer, ByRef qw As Integer, ByRef qwg As Integer _
                                     ) As String()
        Dim mjn As Integer
        If hensin = 1 Then
            mjn = 9
        Else
            mjn = 7
        End If
        Dim s(mjn) As String
        s(mjn - 1) = "  "
        Dim c As Single
        Dim hei As Single
        c = FuuryokuKeisuu(a, power)
        If a.member = TaoMember.YANEMEN Then
            ' The height column uses m_hei(kaino) for roofs and m_hei(kaino - 1) for other
            ' members.
            hei = m_hei(kaino)
        Else
            hei = m_hei(kaino - 1)
        End If

        MitukeWindP(a, power, c, qw)
        Dim gxy As Single = a.gxy
        ' Example: Qw 4400 at position 3.12 gives 13728.
        qwg = CInt(qw * gxy)
        Select Case a.news
            Case taowind.WindNews.東面
                s(0) = "東　"
            Case taowind.WindNews.西面
                s(0) = "西　"
            Case taowind.WindNews.南面
                s(0) = "南　"
            Case taowind.WindNews.北面
                s(0) = "北　"
        End Select
        If a.member = TaoMember.YANEMEN Then
            If a.koubai > 0.0! Then
                ' Sloped roofs print the member name, and strips print 軒先.
                s(1) = LeftAdjust(g_MemberProp(a.member).Name, m_cn(1))

            Else
                s(1) = LeftAdjust("軒先", m_cn(1))
            End If
        Else
            s(1) = LeftAdjust(g_MemberProp(a.member).Name, m_cn(1))
        End If
        s(2) = RightAdjust(hei.ToString("0.000"), m_cn(2))
        s(3) = RightAdjust(c.ToString("0.000"), m_cn(3))
        s(4) = RightAdjust(a.area.ToString("0.000"), m_cn(4))
        s(5) = RightAdjust(qw.ToString("0"), m_cn(5))
        If hensin = 1 Then
            s(6) = RightAdjust(gxy.ToString("0.000"), m_cn(6))
            s(7) = RightAdjust(qwg.ToString("0"), m_cn(7))
        End If
        s(mjn) = a.areasiki
        Return s

    End Function
    Friend ReadOnly Property MeWindQ() As Integer
        Get
            ' Recomputed on every read, and it overwrites m_windq.
            m_windq = WindQ(m_sodokubun, m_buildhei, m_vo, "")
            If g_appdata.g_rankwind = 2 Then
                m_windq = CInt(m_windq * 1.2!)

            End If
            Return m_windq
        End Get
    End Property

    Friend ReadOnly Property KaiKz(ByVal kaino As Integer) As Single
        Get
            ' Computed on first read if WindNewsDataCalc has not filled it yet. kaino is 1-based.
            If m_kz Is Nothing OrElse m_kz.Length = 0 Then
                m_kz = WindKzCalc()
            End If

            Return m_kz(kaino - 1)
        End Get
    End Property

    ''' <summary>
    ''' m_kaisuu has to be set before FlorLevel and MakeOutLine, which size their arrays from it.
    ''' MakeOutLine needs the floor outlines that KaiWallMinMax reads.
    ''' </summary>
    Public Sub Init()
        m_kaisuu = g_kaisuu
        GroupLevelCheck()
        WallHeightCheck()
        ProjectArea()
        YaneMaxHeight()
        FlorLevel()


        ' MemberMitukeData sets this again before building.
        If g_appdata.g_kabethichcheck = 1 Then

            m_mitukewidth = g_appdata.g_mitukewidth / 2.0!
        Else
            m_mitukewidth = 0.0!
        End If

        MakeOutLine()


        m_nokiura = g_appdata.g_nokiura
    End Sub

    ''' <summary>
    ''' g_wall, g_yanemen, g_tesuri, g_hojyokabe, g_height and g_appdata must all be populated
    ''' before construction. The whole projection is built here.
    ''' </summary>
    Public Sub New()
        Init()
        MemberMitukeData()
    End Sub
    ''' <summary>
    ''' Nothing is released. The flag only records that Dispose ran.
    ''' </summary>
    Protected Overridable Overloads Sub Dispose(ByVal disposing As Boolean)
        If Not Me.disposedValue Then
            If disposing Then
            End If
        End If
        Me.disposedValue = True
    End Sub

    Public Overloads Sub Dispose() Implements IDisposable.Dispose
        Dispose(True)
    End Sub

    Private disposedValue As Boolean

    Private Function WallLapNokisaki(ByVal poly() As PointF, ByVal level() As Single _
                              , ByVal k As Integer, ByVal w() As PointF, ByVal kailevel As Single, ByVal yanez As Single, ByVal group As Integer _
                                     , ByVal koubai As Single) As Nokisaki
        ' Levels at w(0) and w(1) are interpolated linearly along edge k. Example: levels 0 and
        ' 0.4 over length 2.0 give 0.1 at 0.5 along.
        Dim pointlen As Single = PointPointLength(poly(k), poly(k + 1))
        Dim newlist As Single = level(k + 1) - level(k)
        Dim newsiki As Single = PointPointLength(poly(k), w(0))
        Dim newlevel As Single = level(k) + newlist / pointlen * newsiki
        Dim nokip As Nokisaki
        newsiki = PointPointLength(poly(k), w(1))
        Dim newlevel2 As Single = level(k) + newlist / pointlen * newsiki
        nokip.pos1 = w(0)
        nokip.pos2 = w(1)
        newsiki = PointPointLength(w(0), w(1))

        ' yanez is added at both ends, and the far end also rises by the w(0)-w(1) distance times
        ' koubai / 10. Example: distance 1.0 and slope 4 add 0.4 more at level2.
        nokip.level1 = kailevel + newlevel + yanez
        nokip.level2 = kailevel + newlevel2 + yanez + newsiki * koubai / 10.0!


        nokip.group = group
        Return nokip


    End Function
    ''' <summary>
    ''' Builds one level segment, with both ends at kailevel + level + yanez, and returns it as a
    ''' one-item list.
    ''' </summary>
    Private Function NokiTypeOneNoki(ByVal p1 As PointF, ByVal p2 As PointF, ByVal kailevel As Single, ByVal yanez As Single, ByVal level As Single, ByVal thick As Single, ByVal group As Integer) As ArrayList
        Dim noki As New Nokisaki
        noki.pos1 = p1
        noki.pos2 = p2
        noki.level1 = kailevel + level + yanez
        noki.level2 = noki.level1
        noki.thick = thick
        noki.group = group
        Dim nokiarr As New ArrayList
        nokiarr.Add(noki)
        Return nokiarr
    End Function

    ''' <summary>
    ''' Checks the filled wall slots of row kaino, then rail row kaino - FirstKai. It returns 0 as
    ''' soon as a member's Pos1 lies at or before pos1 and its Pos2 at or before pos2, on an axis
    ''' along which the segment changes. Otherwise it returns 1.
    ''' </summary>
    Private Function WallNokiCliping(ByVal kaino As Integer, ByVal pos1 As PointF, ByVal pos2 As PointF) As Integer
        Dim m_kaiindex As Integer = kaino
        Dim outpos1 As PointF
        Dim outpos2 As PointF
        Dim kx As Integer = SingleCompare(pos2.X, pos1.X)
        Dim ky As Integer = SingleCompare(pos2.Y, pos1.Y)
        For i As Integer = 0 To g_wall.GetLength(1) - 1
            outpos1 = g_wall(m_kaiindex, i).Pos1
            If outpos1.X = 0.0! Then Exit For
            outpos2 = g_wall(m_kaiindex, i).Pos2
            If kx Then
                If Not (SingleCompare(outpos1.X, pos1.X) > 0 OrElse SingleCompare(pos2.X, outpos2.X) < 0) Then Return 0
            End If
            If ky Then
                If Not (SingleCompare(outpos1.Y, pos1.Y) > 0 OrElse SingleCompare(pos2.Y, outpos2.Y) < 0) Then Return 0
            End If

        Next i
        m_kaiindex = kaino - g_MemberProp(TaoMember.TESURI).FirstKai
        If m_kaiindex >= 0 Then

            For i As Integer = 0 To g_tesuri.GetLength(1) - 1
                outpos1 = g_tesuri(m_kaiindex, i).Pos1

                If outpos1.X = 0.0! Then Exit For
                outpos2 = g_tesuri(m_kaiindex, i).Pos2
                If kx Then
                    If Not (SingleCompare(outpos1.X, pos1.X) > 0 OrElse SingleCompare(pos2.X, outpos2.X) < 0) Then Return 0
                End If
                If ky Then
                    If Not (SingleCompare(outpos1.Y, pos1.Y) > 0 OrElse SingleCompare(pos2.Y, outpos2.Y) < 0) Then Return 0
                End If

            Next i
        End If

        Return 1

    End Function
    Private Function WallLap(ByVal kaino As Integer, ByVal pos1 As PointF, ByVal pos2 As PointF) As PointF()
        Dim outpos1 As PointF
        Dim outpos2 As PointF
        ' A negative count from MemberKaiMaxIndex is used as its magnitude.
        Dim c As Integer = MemberKaiMaxIndex(TaoMember.KABE, kaino)
        If c < 0 Then

            c = -c
        End If

        Dim h As Integer = HoukouChange(pos1, pos2, True)
        Dim cf As TaoLapType
        Dim newpos() As PointF = {}

        For i As Integer = 0 To c - 1
            outpos1 = g_wall(kaino, i).Pos1
            If outpos1.X = 0.0! Then Exit For
            outpos2 = g_wall(kaino, i).Pos2
            ' The result holds only what the last matching wall set. Code 0 keeps the whole
            ' segment, 7 keeps outpos2 to pos2, 19 and 20 keep pos1 to outpos1, and 21 gives two
            ' pieces as four points. Other codes leave the result unchanged.
            cf = LineLapType(pos1, pos2, outpos1, outpos2)
            Select Case cf
                Case 0
                    ReDim newpos(1)
                    newpos(0) = pos1
                    newpos(1) = pos2
                    Continue For

                Case 1, 2, 3, 4, 6
                    Continue For
                Case 7
                    ReDim newpos(1)
                    newpos(0) = outpos2
                    newpos(1) = pos2
                    Continue For
                Case 5
                    Continue For

                Case 19, 20
                    ReDim newpos(1)
                    newpos(0) = pos1
                    newpos(1) = outpos1
                    Continue For

                Case 21
                    ReDim newpos(3)
                    newpos(0) = pos1
                    newpos(1) = outpos1
                    newpos(2) = outpos2
                    newpos(3) = pos2
            End Select

        Next i
        Return newpos

    End Function

    ''' <summary>
    ''' Stops after the first segment it clears.
    ''' </summary>
    Private Sub NokisakiLapDel(ByVal kaino As Integer, ByRef noki() As Nokisaki)
        ' Walls of row kaino. The count is taken for storey kaino + 1, the same storey by its
        ' 1-based number.
        Dim mx As Integer = MemberKaiCount(TaoMember.KABE, kaino + 1)

        Dim p1 As PointF
        Dim p2 As PointF
        Dim np1 As PointF
        Dim np2 As PointF
        Dim bl As Boolean
        For i As Integer = 0 To mx - 1
            p1 = g_wall(kaino, i).Pos1
            p2 = g_wall(kaino, i).Pos2
            For j As Integer = 0 To noki.Length - 1

                np1 = noki(j).pos1
                np2 = noki(j).pos2
                bl = LineOverLapTrue(p1, p2, np1, np2)
                If bl Then
                    ' Empty points mark the segment as cleared, and NokisakiAdd skips cleared
                    ' segments.
                    noki(j).pos1 = New PointF
                    noki(j).pos2 = New PointF
                    Exit For
                End If
            Next

            If bl Then Exit For
        Next i
    End Sub
    Private Sub NokisakiKabeLapDel(ByVal kaino As Integer, ByRef noki() As Nokisaki)

        Dim mx As Integer = MemberKaiCount(TaoMember.KABE, kaino + 1)

        Dim p1 As PointF
        Dim p2 As PointF
        Dim np1 As PointF
        Dim np2 As PointF
        Dim bl As Boolean
        Dim cf1 As TaoLINEPOINT
        Dim cf2 As TaoLINEPOINT
        For j As Integer = 0 To noki.Length - 1


            np1 = noki(j).pos1
            np2 = noki(j).pos2
            For i As Integer = 0 To mx - 1
                p1 = g_wall(kaino, i).Pos1
                p2 = g_wall(kaino, i).Pos2
                ' A segment is cleared when both its ends give LineAndPoint codes 2 to 6 against
                ' one wall. Only the first such segment is cleared.
                cf1 = LineAndPoint(p1, p2, np1)
                If cf1 >= 2 AndAlso cf1 <= 6 Then


                    cf2 = LineAndPoint(p1, p2, np2)
                    If cf2 >= 2 AndAlso cf2 <= 6 Then
                        bl = True
                    End If
                End If
                If bl Then
                    noki(j).pos1 = New PointF
                    noki(j).pos2 = New PointF
                    Exit For
                End If

            Next i
            If bl Then Exit For
        Next j
    End Sub

    ''' <summary>
    ''' Returns the opposite face. Any other value is returned unchanged.
    ''' </summary>
    Private Function OtherNews(ByVal news As taowind.WindNews) As taowind.WindNews
        Dim [on] As taowind.WindNews = news
        Select Case news
            Case taowind.WindNews.北面
                [on] = taowind.WindNews.南面
            Case taowind.WindNews.南面
                [on] = taowind.WindNews.北面
            Case taowind.WindNews.東面
                [on] = taowind.WindNews.西面
            Case taowind.WindNews.西面
                [on] = taowind.WindNews.東面
        End Select
        Return [on]
    End Function

End Class
