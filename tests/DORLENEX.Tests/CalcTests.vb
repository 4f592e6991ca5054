Imports System.IO
Imports System.Text.RegularExpressions
Imports Xunit
Imports DORLENEX


''' <summary>
''' Calculations of the Calc menu on the sample house (two floors, 7.28 m x 5.46 m, four 1.82 m
''' plywood bearing walls (multiplier 2.5) per direction and floor, slate roof 900 N/㎡ over
''' 8.19 m x 6.37 m), each through its own print item as the menu runs it (JobCalc, then the
''' report laid on the TAO_PRINT stand-in's pages). Run under xvfb-run with MONO_IOMAP=all.
''' </summary>
Public Class CalcTests

    Friend Shared Function SampleHouse() As String
        Dim d As String = AppDomain.CurrentDomain.BaseDirectory
        Do While d IsNot Nothing
            Dim f As String = Path.Combine(d, "DORLENEX", "src", "sample", "sample_2.twh")
            If File.Exists(f) Then Return f
            d = Path.GetDirectoryName(d)
        Loop
        Throw New FileNotFoundException("sample_2.twh")
    End Function

    ''' <summary>
    ''' the main window's start first, with no house open (EndDoc calls the window; made with a
    ''' project open it redraws): the window and a fresh error list; then the sample house
    ''' </summary>
    Friend Shared Sub OpenSample()
        taowood4.g_appdata = Nothing
        taoerrcheck.ErrclsInit()
        Dim dir As String = Path.Combine(Path.GetTempPath(), "dorlenex_" & Guid.NewGuid.ToString("N"))
        Directory.CreateDirectory(dir)
        taowood4.g_apppath = dir
        taowood4.g_appini = New clsIniProf(Path.Combine(dir, "DORLENEX.ini"))
        Dim filename As String = SampleHouse()
        taowood4.g_apptype = taowooddata.ProjFileAppTag(filename)
        taowood4.g_appdata = New clstaoproject(filename)
        taowood4.g_appdata.NewJob(filename)
        taowooddata.TaoMemberRead(filename)
    End Sub

    ''' <summary>prints one item as the Calc menu does and returns the text of all its pages</summary>
    Friend Shared Function PrintText(ty As taowood4print.Printtype, title As String) As String
        Dim item As taowood4print.Printitemlist = taowood4print.MakePrintFusezuItem(ty, title)
        item.errcmd = title
        taowood4print.ItemsPrint(title, {item}, New Form)
        Return PagesText()
    End Function

    ''' <summary>the text of all the pages the last print laid out</summary>
    Friend Shared Function PagesText() As String
        Return String.Join(vbLf, taowood4print.g_print.Pages.SelectMany(Function(p) p))
    End Function

    ''' <summary>
    ''' Bearing-wall length present (Clscalc.EWallLenCalc): per floor and direction two wall lines,
    ''' each 2 walls × 1.82 m × 2.5 = 9.100, total 18.200.
    ''' </summary>
    <Fact>
    Public Sub BearingWallLengthPerDirection()
        OpenSample()
        Dim text As String = PrintText(taowood4print.Printtype.EwallValue, "耐力壁長さ計算")
        Dim line As String = (2.5 * 1.82 * 2).ToString("0.000")
        Dim total As String = (2 * 2.5 * 1.82 * 2).ToString("0.000")
        Assert.Contains("2.50 * 1.820 * 2", text)
        Assert.Contains("=   " & line, text)
        ' X and Y direction on each of the two floors
        Assert.Equal(4, System.Text.RegularExpressions.Regex.Matches(text, "-{100}\s+" & total.Replace(".", "\.")).Count)
    End Sub

    ''' <summary>
    ''' Eccentricity (Clscalc): the sample house is symmetric, so with the wall lines and the centre
    ''' of gravity measured from the same origin the centres coincide and Re = 0 in both directions.
    ''' </summary>
    <Fact>
    Public Sub EccentricityOfSymmetricHouseIsZero()
        OpenSample()
        Dim text As String = PrintText(taowood4print.Printtype.EwallValue, "耐力壁長さ計算")
        Assert.Contains("Rex = |gy-Ly|/rex = 0.000 /", text)
        Assert.Contains("Rey = |gx-Lx|/rey = 0.000 /", text)
    End Sub

    ''' <summary>
    ''' Seismic weight (Clsjisin): 2F = roof 8.19 × 6.37 × 900 = 46953 plus the upper halves of the
    ''' 2F perimeter walls (2.7 m) 2 × (7.28 + 5.46) × 1.35 × 1200; 1F = the entrance canopy roof
    ''' 1.82 × 0.455 × 900 = 745 and the floor 7.28 × 5.46 × 1200 plus the lower halves of the 2F walls
    ''' and the upper halves of the 1F walls (2.8 m, × 1.4).
    ''' </summary>
    <Fact>
    Public Sub SeismicWeightOfBothFloors()
        OpenSample()
        Dim text As String = PrintText(taowood4print.Printtype.EarthWeight, "地震重量の算定")
        ' each row is rounded before the sum
        Dim walls2 As Integer = 2 * CInt(Math.Round(7.28 * 1.35 * 1200)) + 2 * CInt(Math.Round(5.46 * 1.35 * 1200))
        Dim walls1 As Integer = 2 * CInt(Math.Round(7.28 * 1.4 * 1200)) + 2 * CInt(Math.Round(5.46 * 1.4 * 1200))
        Dim w2 As Integer = CInt(Math.Round(8.19 * 6.37 * 900)) + walls2
        Dim w1 As Integer = CInt(Math.Round(1.82 * 0.455 * 900)) + CInt(Math.Round(7.28 * 5.46 * 1200)) + walls2 + walls1
        Assert.Matches("2F\s+" & w2 & "\s", text)
        Assert.Matches("1F\s+" & w1 & "\s", text)
        Assert.Matches("\s" & (w1 + w2) & "\s", text)
    End Sub

    ''' <summary>
    ''' Bending about the width (wind beams, AllowFb_Y) of the sample's first wood, a sawn 無等級 wood
    ''' whose table row holds no y_Fb: Fb × 100 × 2/3, the value its formula text prints.
    ''' </summary>
    <Fact>
    Public Sub YAxisBendingAllowanceOfSawnWood()
        OpenSample()
        Dim wood As clswooddb = taowood4.g_appdata.g_clsjyusyu
        Assert.Equal(taowood4.TaoWoodKikaku.Mutoukyu, wood.JyusyuKikaku(0))
        Dim fb As Single = wood.WoodFb(0) * 100 * 2 / 3
        Assert.Equal(fb, wood.AllowFb_Y(0, 105), 1)
        Assert.EndsWith(" = " & fb.ToString("0.0") & " N/cm2", wood.AllowFb_YSiki(0, 105))
    End Sub

    ''' <summary>
    ''' Seismic weight (Clsjisin), a 2F wall (2.7 m storey, mid-height 1.35) whose ends lie on both
    ''' sides of mid-height, 5.46 long, 1200 N/㎡: 0.35 to 3.35 high, the part above mid-height is a
    ''' triangle 2 high over the far 2/3, 2 × 5.46 × 2/3 / 2 × 1200 = 4368, its centroid 1/3 of that
    ''' base from the high end, y = 8.19 − 1.213 − 2.73 = 4.247; the other way round (3.35 to 0.35)
    ''' the same weight with y = 2.73 + 1.213 − 2.73 = 1.213.
    ''' </summary>
    <Fact>
    Public Sub SeismicWeightOfWallCrossingMidHeight()
        OpenSample()
        taowood4.g_wall(1, 0).B = 0.35!
        taowood4.g_wall(1, 0).C = 3.35!
        taowood4.g_wall(1, 1).B = 3.35!
        taowood4.g_wall(1, 1).C = 0.35!
        Dim text As String = PrintText(taowood4print.Printtype.EarthWeight, "地震重量の算定")
        Assert.Matches("5\.460\s+-1\.000\s+2\.000\s+4368\s+0\.000\s+0\s+4\.247\s", text)
        Assert.Matches("5\.460\s+2\.000\s+-1\.000\s+4368\s+7\.280\s+\d+\s+1\.213\s", text)
    End Sub

    ''' <summary>
    ''' Column N-value (N-value method): a top-floor corner column with a 2.5 wall on each side,
    ''' A·B = 2.5 × 0.8 = 2.00, L = 0.4, N = 1.60 → hardware ほ; a wall-end column on a side,
    ''' 2.5 × 0.5 = 1.25, L = 0.6, N = 0.65 → ろ.
    ''' </summary>
    <Fact>
    Public Sub ColumnNValueOfTopFloor()
        OpenSample()
        Dim text As String = PrintText(taowood4print.Printtype.Colm_NValue, "N値法柱金物")
        Assert.Matches("No\. 1\s+2\.00\s+0\.4\s+1\.60\s+ほ", text)
        Assert.Matches("No\. 5\s+1\.25\s+0\.6\s+0\.65\s+ろ", text)
    End Sub

    ''' <summary>
    ''' the roof planes as Aid → 屋根面作成 makes them on the seismic roof's outline: every eave at the
    ''' design slope 4/10, eaves on the storey below (the sample's old file layout cannot hold them);
    ''' gable: every other eave flat, as a user sets it in the form's list
    ''' </summary>
    Friend Shared Sub MakeRoofPlanes(Optional gable As Boolean = False)
        For kai As Integer = 2 To 3
            Dim outline As ArrayList = taowind.MakeYaneOutLine(kai - 2)
            If TypeName(outline(0)) <> "PointF" Then outline = outline(0)
            Dim ys As New Clsyanemen
            Dim eaves As Integer = ys.GroupDataSet(outline, taowood4.g_appdata.g_yanekoubai)
            For i As Integer = 1 To If(gable, eaves - 1, 0) Step 2
                ys.NokiKoubai(i) = 0
            Next
            ys.StanderdLevel = 0
            ys.YanemenCalc()
            For i As Integer = 0 To ys.YanemenCount - 1
                Dim yan As Clsyanemen.Yanemen = ys.YanemenData(i)
                Dim data As New taowood4.TaoPolyLoad
                data.pos = If(yan.pos(0) = yan.pos.Last, yan.pos, yan.pos.Concat({yan.pos(0)}).ToArray)   ' closed once, as the form does
                data.B = yan.koubai
                data.C = yan.nokilevel
                data.E = yan.yanetype
                data.F = 1
                taowood4.YanemenLevelCalc(data)
                taowood4.TaoPolyMemberAdd(taowood4.TaoMember.YANEMEN, kai, data)
            Next
        Next
    End Sub

    ''' <summary>
    ''' Wind pressure area (Clswind), X direction, 2F east face: the hip end of the roof, a triangle
    ''' 6.37 wide and 3.185 × 0.4 = 1.274 high, 6.37 × 1.274 / 2 = 4.058, plus the upper half of the
    ''' 2F wall, 5.46 × 2.7 / 2 = 7.371: ΣA = 11.429.
    ''' </summary>
    <Fact>
    Public Sub WindPressureAreaOfTopFloor()
        OpenSample()
        MakeRoofPlanes()
        Dim item As taowood4print.Printitemlist = taowood4print.WindValueItem("")
        taowood4print.ItemsPrint(item.title, {item}, New Form)
        Dim text As String = PagesText()
        Assert.Contains("6.370 * 1.274 / 2", text)
        Assert.Matches("2F\s+22\.858\s+\d+\s+東面ΣA = 11\.429", text)
    End Sub

    ''' <summary>
    ''' the same on gable roofs as 屋根面作成 leaves them, with no eave thickness: the verge strips
    ''' have no area and add no entry; Y direction, 2F south face: the gable face 8.19 wide and
    ''' 1.274 high, 10.434, plus the upper half of the 2F wall, 7.28 × 1.35 = 9.828: ΣA = 20.262.
    ''' </summary>
    <Fact>
    Public Sub WindPressureAreaOfGableRoofWithoutEaveThickness()
        OpenSample()
        MakeRoofPlanes(gable:=True)
        Dim item As taowood4print.Printitemlist = taowood4print.WindValueItem("")
        taowood4print.ItemsPrint(item.title, {item}, New Form)
        Dim text As String = PagesText()
        Assert.Contains("8.190 * 1.274", text)
        Assert.Matches("2F\s+40\.524\s+\d+\s+南面ΣA = 20\.262", text)
    End Sub

    ''' <summary>
    ''' Horizontal diaphragm, detail method (Calc → 水平構面の検討, clshorizoncalc), 2F X direction, one span Y1–Y7:
    ''' the floor is 1.96 kN/m up to Y = 5.46 and 3.92 beyond, so the Y1 end has Qa = 1.96 × 7.28 = 14.269 and the
    ''' Y7 end 3.92 × 7.28 = 28.538; each end's Qe is checked against its own Qa.
    ''' </summary>
    <Fact>
    Public Sub DiaphragmShearOfEachEndAgainstItsOwnCapacity()
        OpenSample()
        MakeRoofPlanes()
        taowood4.g_appdata.g_clshorizon.Add({"床合板24,1,1.96,", "床合板24川,1,3.92,"})
        Dim upper As taowood4.TaoRectMember = taowood4.g_gousei(0, 0)
        upper.Pos1.Y = 5.46F : upper.A = 3.92F : upper.B = 2
        taowood4.g_gousei(0, 0).Pos2.Y = 5.46F
        taowood4.TaoRectMemberAdd(taowood4.TaoMember.GOUSEI, 2, upper)
        taoerrcheck.g_clserr = New clstaoError
        taowood4.g_appdata.g_calchorizon = 0
        Dim text As String = PrintText(taowood4print.Printtype.Horizon, "水平構面の検討")
        text = text.Substring(text.IndexOf("2階　水平構面区分番号図　X方向"))
        Assert.Matches("Qa +\|14\.269 +28\.538\|", text)
        Dim qe As Match = Regex.Match(text, "Qe +\|([\d.]+) +-([\d.]+)\|")
        Assert.Contains("Qe/Qa |" & (CDbl(qe.Groups(1).Value) / 14.269).ToString("0.00") & "(OK)    " &
                        (CDbl(qe.Groups(2).Value) / 28.538).ToString("0.00") & "(OK)|", text)
    End Sub

    ''' <summary>error path: a floor without bearing walls is reported and lists no wall line</summary>
    <Fact>
    Public Sub FloorWithoutBearingWallIsReported()
        OpenSample()
        For i As Integer = 0 To taowood4.g_ewall.GetLength(1) - 1
            taowood4.g_ewall(1, i) = New taowood4.TaoLoadMember        ' 2F: no bearing wall
        Next
        Dim msg As String = taodatacheck.JobCalcDataCheck(taowood4print.Printtype.EwallValue)
        Assert.Contains("2F", msg)
    End Sub

    ''' <summary>
    ''' 耐力壁直下率 (EwallDirectlyUnder), 2F over 1F: a 1F wall cut into two halves still lies
    ''' wholly under its 2F wall, so the ratio stays as it was.
    ''' </summary>
    <Fact>
    Public Sub BearingWallOverTwoLowerWallsIsWhollyDirectlyOver()
        OpenSample()
        Dim ans As String = ""
        Dim before As Single = taodatacheck.EwallDirectlyUnder(2, ans)
        Dim n As Integer = taowood4.TaoMemberKaiCount(taowood4.TaoMember.EWALL, 1)
        Dim w As taowood4.TaoLoadMember = taowood4.g_ewall(0, 0)
        Dim mid As New PointF((w.Pos1.X + w.Pos2.X) / 2, (w.Pos1.Y + w.Pos2.Y) / 2)
        taowooddata.TaoMemberPreserveDim(taowood4.TaoMember.EWALL, taowood4.g_ewall.GetLength(1))
        taowood4.g_ewall(0, n) = w
        taowood4.g_ewall(0, n).Pos1 = mid
        taowood4.g_ewall(0, 0).Pos2 = mid
        Assert.Equal(before, taodatacheck.EwallDirectlyUnder(2, ans))
    End Sub

    ''' <summary>
    ''' Wind factor Kz (WindKzCalc) with a penthouse storey: the storeys below it and the roof keep
    ''' the factors they have without one, all taken against the earth height.
    ''' </summary>
    <Fact>
    Public Sub WindKzWithPenthouseTakesTheEarthHeight()
        OpenSample()
        Dim kz As Single() = taowood4.WindKzCalc()
        taowood4.g_phkaisuu = 1
        taowood4.g_totalkaisuu = taowood4.g_kaisuu + taowood4.g_phkaisuu
        Dim kzph As Single() = taowood4.WindKzCalc()
        taowood4.g_phkaisuu = 0
        taowood4.g_totalkaisuu = taowood4.g_kaisuu
        Assert.Equal(kz, kzph.Take(kz.Length).ToArray)
    End Sub

    ''' <summary>
    ''' 梁上耐力壁 (Calc → 曲げ影響を受ける耐力壁) data check: each floor's bearing walls are looked up
    ''' with the beams above and below them; one wall fewer on 1F than on 2F is no fault, and a 2F
    ''' wall with no 3F beam above is reported.
    ''' </summary>
    <Fact>
    Public Sub BearingWallBeamsLookedUpPerFloor()
        OpenSample()
        taowood4.g_ewall(0, 7) = New taowood4.TaoLoadMember          ' 1F: 7 walls, 2F: 8
        Assert.Equal("", taodatacheck.BendCalcCheck())
        taowood4.g_gerd(3 - taowood4.g_MemberProp(taowood4.TaoMember.HARI).FirstKai, 0) = New taowood4.TaoLoadMember   ' no 3F beams
        Assert.Contains("耐力壁の2F No.1 上梁が見つかりません", taodatacheck.LineMemberCheck(taowood4.TaoMember.EWALL))
    End Sub

    ''' <summary>
    ''' Column axial forces (Calc → 鉛直柱軸力, Clscalc.CalcPnn), dead load: the 2F columns carry the
    ''' whole roof 8.19 × 6.37 × 900 = 46953 (eaves 0.455 past the end columns too) and the 2F walls
    ''' 2 × (7.28 + 5.46) × 2.7 × 1200 = 82555; the house is symmetric, so on both floors the corner
    ''' columns on Y7 and Y1 carry the same (roof and floor reach both beam lines).
    ''' </summary>
    <Fact>
    Public Sub VerticalLoadsReachColumns()
        OpenSample()
        taowood4.g_workdir = taowood4.g_apppath
        taoerrcheck.g_clserr = New clstaoError
        Dim calc As New Clscalc
        taowood4.g_appdata.g_clscalc = calc
        calc.CalcPnn()
        Dim n2 As Integer = Enumerable.Range(0, taowood4.g_colm.GetLength(1)).Sum(Function(i) calc.ColmG(1, i))
        Assert.InRange(n2, 46953 + 82555 - 5, 46953 + 82555 + 5)
        For k As Integer = 0 To 1
            Assert.InRange(calc.ColmG(k, 3) - calc.ColmG(k, 0), -2, 2)   ' No.4 (X1-Y7), No.1 (X1-Y1)
        Next
    End Sub

    ''' <summary>
    ''' column search (SearchColmTypeMember) one floor above the column array's top row, as the
    ''' roof loads ask for the struts of the floor above: nothing is found there, -1
    ''' </summary>
    <Fact>
    Public Sub ColumnSearchAboveTheTopRowFindsNone()
        OpenSample()
        Dim kaino As Integer = taowood4.g_MemberProp(taowood4.TaoMember.HASIRA).FirstKai + taowood4.g_colm.GetLength(0)
        Assert.Equal(-1, taowood4.SearchColmTypeMember(kaino, taowood4.TaoMember.HASIRA, taowood4.g_colm(0, 0).Pos))
    End Sub

    ''' <summary>
    ''' split levels (ZoneLowLevel, ZoneHiLevel): a mask of zones 1 and 3 (2 + 8), levels 0.3 and
    ''' 0.5 (zone 2, not in the mask, -0.2): the lowest is 0.3, the highest 0.5
    ''' </summary>
    <Fact>
    Public Sub LowAndHighLevelOfTwoZones()
        Dim skip As Integer = taowood4.g_skipflor
        taowood4.g_skipflor = 2
        taowood4.g_zoning = New taowood4.TaoRectMember(0, 3) {}
        Dim levels As Single() = {0, 0.3!, -0.2!, 0.5!}
        For i As Integer = 0 To 3
            taowood4.g_zoning(0, i).Pos1 = New PointF(1, 1)
            taowood4.g_zoning(0, i).A = levels(i)
        Next
        Dim low As Single = taowood4.ZoneLowLevel(2 + 8, 0)
        Dim high As Single = taowood4.ZoneHiLevel(2 + 8, 0)
        taowood4.g_skipflor = skip
        Assert.Equal({0.3!, 0.5!}, {low, high})
    End Sub

    ''' <summary>
    ''' Beam section calculation (clsgerdcalc, as Calc → 部材計算 → 梁 opens frmgerd), 2F beam No.1 on
    ''' wall line X = 2.73 (X1) from Y = 2.73 to 4.55, parallel to the floor joists: a simple span L = 1.82 m
    ''' under the wall, w = 1200 N/㎡ × 2.8 m = 3360 N/m (long term G+P1). M = w·L²/8 = 139120 N·cm,
    ''' すぎ無等級 105 × 240: Z = 10.5 × 24² / 6 = 1008 cm³ (no notch), fb = 22.2 × 1.1/3 = 8.14 N/mm²
    ''' = 814 N/c㎡: σb/fb = 139120 / (1008 × 814) = 0.17.
    ''' </summary>
    <Fact>
    Public Sub BendingRatioOf2FBeamUnderWall()
        OpenSample()
        taowood4.g_workdir = taowood4.g_apppath
        MakeRoofPlanes()
        taoerrcheck.g_clserr = New clstaoError
        Assert.Equal("", taodatacheck.AllMemberSupportCheck() & taodatacheck.GerdSecCheck())
        taowood4.g_appdata.g_clscalc = New Clscalc
        taowood4.g_appdata.g_clscalc.CalcPnn()               ' Calc → vertical N: the loads the beams read
        taowood4.g_appdata.g_clsgerdcalc = New clsgerdcalc
        Using frm As New frmgerd(0)
            frm.Show()                                       ' Load runs the calculation
            Dim m As Double = 3360 * 1.82 ^ 2 / 8 * 100
            Dim z As Double = 10.5 * 24 ^ 2 / 6
            Dim fb As Double = 2220 * 1.1 / 3
            Dim text As String = taowood4.g_appdata.g_clsgerdcalc.GerdOneCalcB(1, 0, 0)
            Dim hit As Match = Regex.Match(text, "σb = (\d+) / \( (\d+) \* 1\.00 \* (\d+) \) = ([\d.]+)")
            Assert.True(hit.Success, text)
            Assert.InRange(CDbl(hit.Groups(1).Value), m - 1, m + 1)
            Assert.Equal(z.ToString("0"), hit.Groups(2).Value)
            Assert.Equal(fb.ToString("0"), hit.Groups(3).Value)
            Assert.Equal((m / (z * fb)).ToString("0.00"), hit.Groups(4).Value)
        End Using
    End Sub

    ''' <summary>
    ''' Cantilever used by the girder deflection run (clstaocmq.CantyBeamCalc, free end at x = 0, fixed at x = 3,
    ''' EI = 1): a triangle falling from w = 1 at the free end to zero at x = 2, 1 m short of the fixed end. With a
    ''' unit load at the free end, δ = ∫0..2 (x³/2 - x⁴/12) dx + ∫2..3 (x - 2/3)·x dx = 1.4667 + 4.6667 = 6.1333.
    ''' </summary>
    <Fact>
    Public Sub CantileverDeflectionUnderTriangleShortOfTheFixedEnd()
        Dim w() As clstaocmq.DistributedLoadPara = {New clstaocmq.DistributedLoadPara With {.w1 = 1, .w2 = 0, .a = 0, .b = 2}}
        Dim bd As clstaocmq.BeamData = New clstaocmq().CantyBeamCalc(3, w, {}, clstaocmq.BeamSupport.Beam_FreeFix)
        Assert.InRange(bd.beamstress.deltamax, 6.13, 6.14)
    End Sub

    ''' <summary>
    ''' Rafters (Calc → 垂木, frmtaruki, Clstaruki): the menu's check wants a roof on every storey from 2F
    ''' (the entrance canopy and the main roof); the standard rafter すぎ 45 × 90 @ 0.455 over L = 0.91 m
    ''' under the slate roof, long term: w = 900 × 0.455 = 409.5 N/m, M = w·L²/8 = 42.39 N·m,
    ''' Z = 4.5 × 9² / 6 = 60.75 cm³, fb = 814 N/c㎡: σb/fb = 4239 / (60.75 × 814) = 0.09.
    ''' </summary>
    <Fact>
    Public Sub RafterOfSampleRoof()
        OpenSample()
        Assert.False(taowood4.TopYanemenExist())      ' no roof planes yet: the menu's own message
        Assert.Equal("", taodatacheck.TaoMemberCount(taowood4.TaoMember.YANE))
        Using frm As New frmtaruki(taowood4.TaoMember.TARUKI)
            frm.Show()
            CType(frm.Controls.Find("cmdcalc", True)(0), Button).PerformClick()
        End Using
        Dim text As String = PagesText()
        Dim m As Double = 900 * 0.455 * 0.91 ^ 2 / 8
        Assert.Contains("M = 409.5 * 0.910^2 / 8 = " & m.ToString("0.00"), text)
        Assert.Contains("σb/fb = " & (m * 100).ToString("0") & " / ( 60.8 * 814.0 ) = " & (m * 100 / (60.75 * 814)).ToString("0.00"), text)
    End Sub

    ''' <summary>
    ''' Sill species group for the anchor-bolt table (Clscalc.DodaiJyusyuGroup): べいつが is group 2, although its name
    ''' holds the group-1 name つが.
    ''' </summary>
    <Fact>
    Public Sub HemlockSillIsGroupTwo()
        OpenSample()
        Dim name As String = "べいつが"
        Assert.Equal(2, New Clscalc().DodaiJyusyuGroup(name))
        Assert.Equal("べいつが", name)
    End Sub

    ''' <summary>
    ''' Finish load list (twwallload, lines "name,frame load,quake load,note,kind" read from the house file or the
    ''' finish form): the same line again is refused, a line of the same name with other loads is taken.
    ''' </summary>
    <Fact>
    Public Sub WallLoadListRefusesTheSameLineAndTakesOtherLoads()
        Dim list As New twwallload
        Assert.True(list.Add("外壁,600,400,,1"))
        Assert.False(list.Add("外壁,600,400,,1"))
        Assert.True(list.Add("外壁,700,600,,1"))
        Assert.Equal(2, list.Count)
    End Sub

    ''' <summary>
    ''' Wall finishes (仕上げ仕様, twwallload) as the plan and outline code asks for them (DamyData, KABE): the sample's
    ''' number 1 (外壁 1200/1200) has its loads and comes back as 1; a second entry without loads, a dummy wall, comes
    ''' back as 0.
    ''' </summary>
    <Fact>
    Public Sub WallFinishNumberIsCheckedOnItsOwnLoads()
        OpenSample()
        Assert.True(taowood4.g_appdata.g_wallload.Add("仮想壁,0,0,,0"))
        Assert.Equal(1, taowood4.DamyData(taowood4.TaoMember.KABE, 1))
        Assert.Equal(0, taowood4.DamyData(taowood4.TaoMember.KABE, 2))
    End Sub

    ''' <summary>
    ''' the sample with its 2F floor and the floor's diaphragm carried 0.91 past Y1 (a left cantilever span below
    ''' Y1), 1F bearing walls 0.91 long added on the lines ys, and the detail report (Calc → 水平構面の検討 → 詳細計算)
    ''' of 2F, X direction
    ''' </summary>
    Private Shared Function OverhangDiaphragmReport(ys As Single()) As String
        OpenSample()
        MakeRoofPlanes()
        taowood4.g_eyuka(1, 0).Pos1.Y = 1.82F
        taowood4.g_gousei(0, 0).Pos1.Y = 1.82F
        Dim n As Integer = taowood4.TaoMemberKaiCount(taowood4.TaoMember.EWALL, 1)
        taowooddata.TaoMemberPreserveDim(taowood4.TaoMember.EWALL, n + ys.Length)
        For i As Integer = 0 To ys.Length - 1
            Dim w As taowood4.TaoLoadMember = taowood4.g_ewall(0, 4)
            w.Pos1 = New PointF(4.55F, ys(i))
            w.Pos2 = New PointF(5.46F, ys(i))
            taowood4.g_ewall(0, n + i) = w
        Next
        taoerrcheck.g_clserr = New clstaoError
        taowood4.g_appdata.g_calchorizon = 0
        Dim text As String = PrintText(taowood4print.Printtype.Horizon, "水平構面の検討")
        text = text.Substring(text.IndexOf("2階　水平構面区分番号図　X方向"))
        Return text.Substring(0, text.IndexOf("2階　水平構面区分番号図　Y方向"))
    End Function

    ''' <summary>the numbers of one row (label as printed, before the first "|") of a detail table</summary>
    Private Shared Function RowValues(table As String, label As String) As Double()
        Dim row As String = table.Split({vbLf, vbCr}, StringSplitOptions.RemoveEmptyEntries).First(Function(l) l.StartsWith(label.PadRight(6) & "|"))
        Return row.Substring(6).Split({"|"c, " "c}, StringSplitOptions.RemoveEmptyEntries).Select(Function(v) CDbl(v)).ToArray
    End Function

    ''' <summary>
    ''' Horizontal diaphragm, detail method: the left cantilever span carries its whole quake load We as w = We / L,
    ''' so its moment at the supported end is Me = -We·L/2, as the printed Me2 = Me1 + (Qe1 + Qe2)·L/2 gives with
    ''' Qe1 = 0 and Qe2 = -We (and as the rough Moe' = We·L/2 has it).
    ''' </summary>
    <Fact>
    Public Sub DiaphragmQuakeMomentOfLeftCantilever()
        Dim text As String = OverhangDiaphragmReport({})
        Dim span As Double = CDbl(Regex.Match(text, "L +\| +\(([\d.]+)\) +\|").Groups(1).Value)
        Dim we As Double = RowValues(text, "We")(0)
        Assert.Equal(-we, RowValues(text, "Qe")(1), 3)
        Assert.Equal((-we * span / 2).ToString("0.000"), RowValues(text, "Me")(1).ToString("0.000"))
    End Sub

    ''' <summary>
    ''' Horizontal diaphragm, detail method, seven spans (the left cantilever and six of 0.91 between 1F bearing
    ''' walls): the second page's correction shear spreads the end moment M0 over that page's two supported spans,
    ''' Qe' = Qe - M0 / ΣL with ΣL = 1.82, so that Me' comes to 0 at the right end.
    ''' </summary>
    <Fact>
    Public Sub DiaphragmCorrectionShearOnSecondPageAfterLeftCantilever()
        Dim text As String = OverhangDiaphragmReport({3.64F, 4.55F, 5.46F, 6.37F, 7.28F})
        Dim tables As String() = Regex.Split(text, "(?m)^軸 ")
        Assert.Equal(3, tables.Length)
        Dim page2 As String = tables(2)
        Dim spans As Double() = RowValues(page2, "L")
        Dim m0 As Double = RowValues(page2, "Me").Last
        Dim qe As Double() = RowValues(page2, "Qe")
        Dim qe2 As Double() = RowValues(page2, "Qe'")
        Assert.Equal(2, spans.Length)
        For i As Integer = 0 To 3
            Assert.Equal(qe(i) - m0 / spans.Sum, qe2(i), 2)
        Next
        Assert.Equal(0, RowValues(page2, "Me'").Last, 3)
    End Sub

    ''' <summary>
    ''' Simple beam (clstaocmq.SimpleBeamCalc, as the beam check runs it), span 10, w = 1 over the whole span and
    ''' P = 4 at x = 2: Ra = 5 + 4 × 8 / 10 = 8.2, the shear 8.2 - x left of the load and 4.2 - x right of it, zero
    ''' at x = 4.2 between the grid points 4 and 5: Mmax = 8.2 × 4.2 - 4.2² / 2 - 4 × 2.2 = 16.82.
    ''' </summary>
    <Fact>
    Public Sub SimpleBeamMaximumMomentRightOfPointLoad()
        Dim w() As clstaocmq.DistributedLoadPara = {New clstaocmq.DistributedLoadPara With {.w1 = 1, .w2 = 1, .a = 0, .b = 10}}
        Dim p() As clstaocmq.PointLoadPara = {New clstaocmq.PointLoadPara With {.p = 4, .a = 2}}
        Dim bd As clstaocmq.BeamData = New clstaocmq().SimpleBeamCalc(10, w, p)
        Assert.InRange(bd.beamstress.shearzeropos, 4.1, 4.3)
        Assert.InRange(bd.beamstress.momentmax, 16.8, 16.83)
    End Sub

    ''' <summary>
    ''' Simple beam, span 10, w = 1 over the whole span and a moment load m = 5 at x = 8, which the grid values give
    ''' as -m·x/10 left of it (10.0 at x = 4 and at x = 5): the shear 4.5 - x is zero at x = 4.5 and Mmax =
    ''' 4.5 × 4.5 - 4.5² / 2 = 10.125.
    ''' </summary>
    <Fact>
    Public Sub SimpleBeamMaximumMomentWithMomentLoad()
        Dim bd As clstaocmq.BeamData
        bd.Dimention()
        bd.span = 10
        bd.wload = {New clstaocmq.DistributedLoadPara With {.w1 = 1, .w2 = 1, .a = 0, .b = 10}}
        bd.mload = {New clstaocmq.MomentLoadPara With {.m = 5, .a = 8}}
        Dim cmq As New clstaocmq
        cmq.SimpleBeamCalc(bd)
        Assert.Equal(10.0, bd.beamstress.view(Array.IndexOf(bd.viewpos, 4.0F)).moment, 3)
        Assert.InRange(bd.beamstress.shearzeropos, 4.4, 4.6)
        Assert.InRange(bd.beamstress.momentmax, 10.12, 10.13)
    End Sub
End Class
