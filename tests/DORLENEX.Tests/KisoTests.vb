Imports System.IO
Imports Xunit
Imports DORLENEX

''' <summary>
''' Foundation form frmkiso: the sample house's foundation calculated through the form's KisoCalc.
''' Run under xvfb-run with MONO_IOMAP=all (the form is shown).
''' </summary>
Public Class KisoTests


    ''' <summary>
    ''' Opens the sample house (foundation beams: floor-1 GERD rows under its perimeter walls,
    ''' 7.28 m x 5.46 m), runs its support checks and the column axial forces as Calc → vertical N
    ''' does, and opens the form of Calc → foundation.
    ''' </summary>
    Private Shared Function OpenKiso(kisotypeindex As Integer) As frmkiso
        CalcTests.OpenSample()               ' the main window's start, then the sample house
        taowood4.g_workdir = taowood4.g_apppath   ' and the work folder
        CalcTests.MakeRoofPlanes()           ' Aid → 屋根面作成 (the sample's file layout holds none)
        If taowood4.g_appdata.g_clskiso Is Nothing Then taowood4.g_appdata.g_clskiso = New clskiso
        ' Calc → member (foundation) is enabled after Calc → vertical and horizontal N, which the
        ' program runs as below (Mnucalcpnn_Click: support checks, then the calc).
        taoerrcheck.g_clserr = New clstaoError
        Assert.Equal("", taodatacheck.AllMemberSupportCheck() & taodatacheck.GerdSecCheck())
        If taowood4.g_appdata.g_clscalc Is Nothing Then taowood4.g_appdata.g_clscalc = New Clscalc
        taowood4.g_appdata.g_clscalc.CalcPnn()
        Assert.True(taowood4.g_appdata.g_clscalc.CalcEwallP())
        taowood4.g_appdata.g_clskiso.g_kisotypeindex = kisotypeindex

        Dim frm As New frmkiso
        frm.Show()                           ' Load fills the form and runs KisoCalc
        Return frm
    End Function

    ''' <summary>
    ''' Strip footing of the foundation beam on wall line Y = 2.73 (Y1) that starts at the corner (2.73, 2.73),
    ''' length L, by hand: base B = 500, upstand 150 x 400 → 24 × 0.15 × 0.40 = 1.44 kN/m;
    ''' σ = (N × 1.1 + 1.44 × L) / (L × 0.5), N the columns on the beam (ends halved).
    ''' Base bar: L = (500 − 150) / 20 = 17.5 cm, M = σ/100 × 17.5² / 2, d = (180 − 70) / 10 = 11 cm,
    ''' ft = 195 / 10 (SD295A long term): for any σ below about 290 kN/㎡ at stays under 2.36 c㎡ → D10@300.
    ''' An edit, undo or redo recalculates the row (NunoReCalc) and the print writes its σe line by the
    ''' same rule. The self-weight line adds the 1F floor load to the foundation's own weight.
    ''' </summary>
    <Fact>
    Public Sub StripFootingOfSampleWallLineWorkedByHand()
        Using frm As frmkiso = OpenKiso(1)
            Dim lv As cyvaRia.TaoListView = frm.TaoListViewNuno
            Dim kiso As clskiso = taowood4.g_appdata.g_clskiso
            Assert.Equal(kiso.NunoDataCount, lv.TaoItemsCount)
            Dim i As Integer = 0
            Do Until kiso.NunoData(i).pos1 = New PointF(2.73F, 2.73F) AndAlso kiso.NunoData(i).pos2.Y = 2.73F
                i += 1
            Loop
            Dim nuno As NunoKiso = kiso.NunoData(i)
            Dim len As Single = nuno.pos2.X - 2.73F
            Assert.Equal(len, nuno.length, 3)
            Assert.Equal("500", lv.GetSubItemData(i, lv.SubTextIndex("布巾(mm)")))
            Dim n As Single = taowood4.g_appdata.g_clscalc.ColmListTotalN(1, VloadType.GP1LOAD, nuno.columlist, "")
            Assert.True(n > 0)
            Dim sigma As Single = (n * 1.1F + 1.44F * len) / (len * 0.5F)
            Assert.Equal(sigma, nuno.stress, 2)
            Assert.Equal("D10@300", lv.GetSubItemData(i, lv.SubTextIndex("底版配筋")))
            kiso.NunoReCalc(i)
            Assert.Equal(sigma, kiso.NunoData(i).stress, 2)
            Assert.Equal(sigma / kiso.NunoValideFe(), kiso.NunoData(i).ratio, 4)
            Assert.Contains(" / 0.500 = " & sigma.ToString("0.00") & " kN/㎡", kiso.NunoDataAns(i))
            Dim ws As String = ""
            Dim w As Single = kiso.NunoKisoWeight(ws)
            kiso.g_kiso1fcheck = 1
            kiso.g_kiso1fwei = 1.9F
            kiso.NunoKisoWeight(ws)
            Assert.Contains("単位面積当り基礎自重　" & w.ToString("0.00") & " + 1.90 = " & (w + 1.9F).ToString("0.00"), ws)
        End Using
    End Sub

    ''' <summary>
    ''' Slab foundation: the single panel inside the perimeter beams, 7.28 x 5.46 m, every edge on
    ''' the outline → 4 edges pinned (type 5): Mx1 = 0, My2 = w × Lx² / 27 with the short span Lx = 5.46.
    ''' (The panel search walks the floor-1 beams in the program's sorted order, Y beams first, each
    ''' beam running to the next crossing beam.)
    ''' A custom row (the panel's own thickness 200 and a footing beam's own section), as read from the
    ''' house file, comes back when the form calculates (its Load does so); the bars use that thickness,
    ''' each line's at under its own moment.
    ''' </summary>
    <Fact>
    Public Sub SlabPanelMomentOfSampleHouse()
        Using frm As frmkiso = OpenKiso(2)
            Dim lv As cyvaRia.TaoListView = frm.TaoListViewBeta
            Assert.Equal(1, lv.TaoItemsCount)
            Assert.Equal("5", lv.GetSubItemData(0, lv.SubTextIndex("固定")))
            Dim kiso As clskiso = taowood4.g_appdata.g_clskiso
            Dim w As Single = kiso.BetaPropData(0).glweistress
            Dim stress As clsslab.SlabStress
            kiso.BetaStress(0, stress)
            Assert.Equal(0.0F, stress.mx1)
            Assert.Equal(w * 5.46F * 5.46F / 27, stress.my2, 3)
            Dim f() As String = Split(kiso.BetaPropData(0).ListViewData, ",")
            f(7) = "200"
            kiso.CustomBeta = {Join(f, ",")}
            kiso.CustomVt = {String.Join(",", Split(kiso.NunoData(0).ListViewData, ","), 0, 5) & ",200,700,500"}
            frm.KisoCalc()
            Assert.Equal("200", lv.GetSubItemData(0, lv.SubTextIndex("底版厚(mm)")))
            Assert.Equal(1, lv.TaoCheckedDataes.Length)
            Assert.Equal(200.0F, kiso.gerdtype(kiso.NunoData(0).kisofgtype).gerdb)
            Dim lines() As String = Split(kiso.BetaStress(0, stress), vbCrLf)
            Assert.Contains("底版 D = 20.0cm", lines(1))
            Dim k As Integer = Array.FindIndex(lines, Function(t) t.Contains("Mx2"))
            Assert.StartsWith("　at = " & (stress.mx2 * 100).ToString("0.0") & " /", lines(k + 1))
        End Using
    End Sub

    ''' <summary>
    ''' The weight factor typed on the form (1.1 → 1.2) is the one the strip footing bears:
    ''' σ = (N × 1.2 + 1.44 × L) / (L × 0.5) after the form calculates.
    ''' </summary>
    <Fact>
    Public Sub EditedWeightFactorIsUsedByTheCalculation()
        Using frm As frmkiso = OpenKiso(1)
            Dim kiso As clskiso = taowood4.g_appdata.g_clskiso
            Dim nuno As NunoKiso = kiso.NunoData(0)
            Dim n As Single = taowood4.g_appdata.g_clscalc.ColmListTotalN(1, VloadType.GP1LOAD, nuno.columlist, "")
            frm.txtKisoFactor.Text = "1.2"
            frm.KisoCalc()
            Dim len As Single = kiso.NunoData(0).length
            Assert.Equal((n * 1.2F + 1.44F * len) / (len * 0.5F), kiso.NunoData(0).stress, 2)
        End Using
    End Sub

    ''' <summary>
    ''' A strip row saved with its own width (布巾 600, read back from the house file) bears on that
    ''' width when the form calculates: the same load over 600 instead of 500, σe × 500 / 600.
    ''' </summary>
    <Fact>
    Public Sub SavedStripWidthBearsOnItsOwnArea()
        Using frm As frmkiso = OpenKiso(1)
            Dim kiso As clskiso = taowood4.g_appdata.g_clskiso
            Dim sigma As Single = kiso.NunoData(0).stress
            Dim f() As String = Split(frm.TaoListViewNuno.GetOneLineData(0), ",")
            f(6) = "600"
            kiso.CustomNuno = {Join(f, ",")}
            frm.KisoCalc()
            Assert.Equal(sigma * 500 / 600, kiso.NunoData(0).stress, 2)
        End Using
    End Sub

    ''' <summary>
    ''' A footing beam's saved section (read back from the house file) is shown and marked on its row
    ''' when the beam list is filled (プレビュー), so an edit of another beam keeps it saved.
    ''' </summary>
    <Fact>
    Public Sub SavedFootingBeamSectionKeptOnEditOfAnotherBeam()
        Using frm As frmkiso = OpenKiso(1)
            Dim kiso As clskiso = taowood4.g_appdata.g_clskiso
            Dim lv As cyvaRia.TaoListView = frm.TaoListNunoVt
            Dim fg1 As String = String.Join(",", Split(kiso.NunoData(0).ListViewData, ","), 0, 5) & ",200,760,760"
            kiso.CustomVt = {fg1}
            lv.ButtonAObj.PerformClick()
            Assert.Equal("200", lv.GetSubItemData(0, 6))
            lv.taoItems(1).Selected = True
            frm.txtNunoVtB.Text = "250"
            lv.EditButtonObj.PerformClick()
            Assert.Equal(2, kiso.CustomVt.Length)
            Assert.StartsWith(fg1, kiso.CustomVt(0))
        End Using
    End Sub

    ''' <summary>
    ''' Footing beam FG1 of the sample (150 x 760, 曲げせい 760, its moments) with a long-term shear of
    ''' 60 kN: τ = 60000 / (15 × 60.38) = 66.26 > 60 N/cm², so no stirrup is named on that line nor
    ''' in the beam's あばら筋, though the short-term shear (18.289 kN) passes with D10@300.
    ''' </summary>
    <Fact>
    Public Sub FailedLongTermShearNamesNoStirrup()
        CalcTests.OpenSample()
        Dim bars() As String = Nothing
        Dim ans As String = taowood4.g_appdata.g_clskiso.FgVtCalc({150, 760, 760, 3.387, 3.387, 11.562, 11.562, 60, 18.289}, bars)
        Dim lines() As String = Split(ans, vbCrLf)
        Assert.EndsWith(" > 60.00 N/cm^2　", lines(Array.FindIndex(lines, Function(t) t.StartsWith("長期せん断力")) + 2))
        Assert.EndsWith("OK　　D10@300", lines(Array.FindIndex(lines, Function(t) t.StartsWith("短期せん断力")) + 2))
        Assert.Equal("", bars(2))
    End Sub

    ''' <summary>
    ''' Crossing beams of the beam on Y1 (2.73 → 10.01) after a footing beam is added on X = 6.37
    ''' (Y1 to Y7, stored after the four perimeter beams): the crossings come sorted along Y1, each
    ''' with its own beam (0 at X 2.73, 4 at X 6.37, 1 at X 10.01), spans 3.64 and 3.64.
    ''' </summary>
    <Fact>
    Public Sub CrossingBeamsListedInTheirOrderAlongTheBeam()
        CalcTests.OpenSample()
        taowood4.TaoLoadMemberAdd(taowood4.TaoMember.FG, 1, taowood4.MaketaoLoadMember(New PointF(6.37F, 2.73F), New PointF(6.37F, 8.19F), {150, 400}))
        Dim glist() As Integer = Nothing
        Dim cross() As PointF = Nothing
        Dim span() As Single = taowood4.g_appdata.g_clskiso.NejiriSpan(2, glist, cross)
        Assert.Equal({New PointF(2.73F, 2.73F), New PointF(6.37F, 2.73F), New PointF(10.01F, 2.73F)}, cross)
        Assert.Equal({0, 4, 1}, glist)
        Assert.Equal(3.64F, span(0), 3)
        Assert.Equal(3.64F, span(1), 3)
    End Sub

    ''' <summary>
    ''' 基礎の重量と重心 of the sample with 40 more footing beams (0.91 m each, on X4 to X5 at Y 3.0,
    ''' 3.1, ...): the weight table of 44 rows runs past the foot of the first page, and goes on
    ''' on the next page under its header printed again.
    ''' </summary>
    <Fact>
    Public Sub FoundationWeightTableLongerThanAPageGoesOnOnTheNextPage()
        Using frm As frmkiso = OpenKiso(1)
            For k As Integer = 0 To 39
                Dim y As Single = 3.0F + k * 0.1F
                taowood4.TaoLoadMemberAdd(taowood4.TaoMember.FG, 1, taowood4.MaketaoLoadMember(New PointF(4.55F, y), New PointF(5.46F, y), {150, 400}))
            Next
            frm.KisoCalc()
            Assert.Equal(44, taowood4.g_appdata.g_clskiso.NunoDataCount)
            frm.cmdKisoWeight.PerformClick()
            Dim pages = taowood4print.g_print.Pages
            Assert.Equal(2, pages.Where(Function(p) p.Contains("重量 W")).Count)
        End Using
    End Sub

    ''' <summary>
    ''' The foundation prints wrap a column-load formula at " + " (taostring.StringCut) to the
    ''' line length: a formula of three or more lines keeps every term, in order.
    ''' </summary>
    <Fact>
    Public Sub LoadFormulaWrappedOverThreeLinesKeepsEveryTerm()
        Dim terms As New List(Of String)
        For k As Integer = 1 To 14
            terms.Add("12.012(" & k.ToString & ")")
        Next
        Dim s As String = Global.zenteNix.taostring.StringCut("長期柱軸力：" & String.Join(" + ", terms) & " = 168.168 kN", 60, " + ")
        Assert.True(Split(s, vbCrLf).Length >= 3)
        Assert.Equal("長期柱軸力：" & String.Join(" + ", terms) & " = 168.168 kN", s.Replace(vbCrLf, ""))
    End Sub

    ''' <summary>
    ''' The material editor (積載荷重 and the foundation materials): a row added with Enter, a bare LF
    ''' in the multiline box, is a row of its own.
    ''' </summary>
    <Fact>
    Public Sub MaterialEditorKeepsARowAddedWithEnter()
        Dim t As New Timer With {.Interval = 200}
        AddHandler t.Tick, Sub()
                               Dim f As Form = Application.OpenForms.Cast(Of Form).LastOrDefault(Function(o) o.Modal)
                               If f Is Nothing Then Return
                               t.Stop()
                               f.Controls.OfType(Of TextBox).First.Text = "SD295A,295" & vbLf & "SD345,345"
                               f.Controls.OfType(Of Button).First(Function(b) b.Text = "OK").PerformClick()
                           End Sub
        t.Start()
        Assert.Equal({"SD295A,295", "SD345,345"}, frmkiso.KisoMaterialEdit("鉄筋の種類", {"SD295A,295"}, Nothing))
    End Sub

    ''' <summary>
    ''' 布基礎の重量と重心 with the secondary moment option on: the table of moments about the figure
    ''' centre is the last thing on its page, and the print cursor is left on its bottom rule (the
    ''' lowest ink of the page, drawn at 10 px/mm), not above it where the next output would overlap it.
    ''' </summary>
    <Fact>
    Public Sub StripSecondaryMomentTableMovesThePrintCursorBelowIt()
        Using frm As frmkiso = OpenKiso(1)
            Dim kiso As clskiso = taowood4.g_appdata.g_clskiso
            Dim p As TAO_PRINT.TAOPrint = taowood4print.g_print
            kiso.g_secondarymo = 1
            p.TAO_StartDoc("", "")
            kiso.FundationWeightCalc(0)
            Dim y As Single = p.tao_CurrentY
            p.TAO_EndPage()
            Dim render = CType(GetType(TAO_PRINT.TAOPrint).GetMethod("PageRenderer", Reflection.BindingFlags.Instance Or Reflection.BindingFlags.NonPublic).Invoke(p, Nothing), Action(Of Graphics, Integer))
            Using bmp As New Bitmap(2100, 2970)
                bmp.SetResolution(254, 254)
                Using g As Graphics = Graphics.FromImage(bmp)
                    g.Clear(Color.White)
                    render(g, p.Pages.Count - 1)
                End Using
                ' Printable area: 20 mm from the left, 17 mm from the top, p.tao_PrintableHeight high.
                Dim row As Integer = CInt((17 + p.tao_PrintableHeight) * 10)
                Do Until Enumerable.Range(200, 1800).Any(Function(x) bmp.GetPixel(x, row).R < 160)
                    row -= 1
                Loop
                Assert.InRange(row / 10.0F - 17, y - 0.3F, y + 0.3F)
            End Using
        End Using
    End Sub

    ''' <summary>
    ''' A strip row saved eccentric (偏心量 read back from the house file) cantilevers the full
    ''' projection to whichever side it is eccentric: 175 and -175 give the same base bar formula,
    ''' L = (500 - 150) / 10 = 35.0 cm.
    ''' </summary>
    <Fact>
    Public Sub NegativeEccentricityCantileversTheFullProjection()
        Using frm As frmkiso = OpenKiso(1)
            Dim kiso As clskiso = taowood4.g_appdata.g_clskiso
            Dim f() As String = Split(frm.TaoListViewNuno.GetOneLineData(0), ",")
            f(8) = "175"
            kiso.CustomNuno = {Join(f, ",")}
            frm.KisoCalc()
            Dim ans As String = kiso.NunoAtCalc(0)
            Assert.Contains("L = 35.00 cm", ans)
            f(8) = "-175"
            kiso.CustomNuno = {Join(f, ",")}
            frm.KisoCalc()
            Assert.Equal(ans, kiso.NunoAtCalc(0))
        End Using
    End Sub

    ''' <summary>
    ''' An eccentric footing beam that no other beam ends on: FG5 added on X = 6.37 from Y1 to Y7 ends on
    ''' the middles of FG3 and FG4, so it has no crossing beam and no span between supports. Its torsion
    ''' and crossing beam prints run (FG1, eccentric too, keeps its two crossing beams FG3 and FG4,
    ''' which are not listed again under FG5); so do they when one beam, from the middle of FG1,
    ''' ends on FG5.
    ''' </summary>
    <Fact>
    Public Sub EccentricBeamWithNoBeamEndingOnItPrints()
        Using frm As frmkiso = OpenKiso(1)
            Dim kiso As clskiso = taowood4.g_appdata.g_clskiso
            taowood4.TaoLoadMemberAdd(taowood4.TaoMember.FG, 1, taowood4.MaketaoLoadMember(New PointF(6.37F, 2.73F), New PointF(6.37F, 8.19F), {150, 400}))
            frm.KisoCalc()
            Dim rows As New List(Of String)
            For Each i As Integer In {0, 4}
                Dim f() As String = Split(frm.TaoListViewNuno.GetOneLineData(i), ",")
                f(8) = "175"
                rows.Add(Join(f, ","))
            Next
            kiso.CustomNuno = rows.ToArray
            frm.KisoCalc()
            Dim glist() As Integer = Nothing
            Dim cross() As PointF = Nothing
            Assert.Empty(kiso.NejiriSpan(4, glist, cross))
            Assert.Empty(glist)
            Assert.Equal("", kiso.NejiriMoment(4))
            Assert.Contains("最大スパン", kiso.HensinKisoOut())
            Dim s As String = kiso.CrossFgCalc()
            Dim k As Integer = s.IndexOf("FG5")
            Assert.Equal(2, Split(s.Substring(0, k), "直交梁").Length - 1)
            Assert.DoesNotContain("直交梁", s.Substring(k))

            taowood4.TaoLoadMemberAdd(taowood4.TaoMember.FG, 1, taowood4.MaketaoLoadMember(New PointF(2.73F, 5.46F), New PointF(6.37F, 5.46F), {150, 400}))
            Assert.Empty(kiso.NejiriSpan(4, glist, cross))
            Assert.Equal({5}, glist)
            Assert.Equal("", kiso.NejiriMoment(4))
            s = kiso.CrossFgCalc()
            Assert.DoesNotContain("直交梁", s.Substring(s.IndexOf("FG5")))
        End Using
    End Sub

    ''' <summary>
    ''' 基礎自重を精算する with one strip row saved 600 wide (the others 500): the self weight is worked
    ''' for each base width in the table, 0.50 and then 0.60 (base 0.60 × 0.18 × 24 = 2.59 kN/m).
    ''' </summary>
    <Fact>
    Public Sub DetailedSelfWeightIsWorkedForEachBaseWidth()
        Using frm As frmkiso = OpenKiso(1)
            Dim kiso As clskiso = taowood4.g_appdata.g_clskiso
            Dim f() As String = Split(frm.TaoListViewNuno.GetOneLineData(0), ",")
            f(6) = "600"
            kiso.CustomNuno = {Join(f, ",")}
            frm.KisoCalc()
            kiso.g_kisoweicheck = 1
            Dim ws As String = ""
            kiso.NunoKisoWeight(ws)
            Dim lines() As String = Split(ws, vbCrLf)
            Assert.Equal({"ベース巾　　 B = 0.50", "ベース巾　　 B = 0.60"}, lines.Where(Function(t) t.StartsWith("ベース巾")).ToArray)
            Assert.Contains("ベース重量　 B = 0.60 * 0.18 * 24 = 2.59 kN/m", lines)
        End Using
    End Sub

    ''' <summary>
    ''' A strip row saved with its own base thickness (底版厚 150, read back from the house file) has its
    ''' base bars worked on that thickness: dt = (150 - 70) / 10 = 8.0 cm, not the common 180's 11.0 cm.
    ''' </summary>
    <Fact>
    Public Sub SavedBaseThicknessIsUsedForTheBaseBars()
        Using frm As frmkiso = OpenKiso(1)
            Dim kiso As clskiso = taowood4.g_appdata.g_clskiso
            Dim f() As String = Split(frm.TaoListViewNuno.GetOneLineData(0), ",")
            f(7) = "150"
            kiso.CustomNuno = {Join(f, ",")}
            frm.KisoCalc()
            Assert.Contains("　dt = (150 - 70) / 10 = 8.0 cm", kiso.NunoAtCalc(0))
        End Using
    End Sub

End Class
