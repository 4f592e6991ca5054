Imports System.IO
Imports Xunit
Imports DORLENEX

''' <summary>
''' Foundation form frmkiso: the sample house's foundation calculated through the form's KisoCalc.
''' Run under xvfb-run with MONO_IOMAP=all (the form is shown).
''' </summary>
Public Class KisoTests

    Private Shared Function SampleHouse() As String
        Dim d As String = AppDomain.CurrentDomain.BaseDirectory
        Do While d IsNot Nothing
            Dim f As String = Path.Combine(d, "003_DORLENEX", "src", "sample", "sample_2.twh")
            If File.Exists(f) Then Return f
            d = Path.GetDirectoryName(d)
        Loop
        Throw New FileNotFoundException("sample_2.twh")
    End Function

    ''' <summary>
    ''' Opens the sample house, lays foundation beams (g_gerd row 0) under its perimeter walls
    ''' (7.28 m x 5.46 m), runs the column axial forces (vertical and horizontal) and opens the form of Calc → foundation.
    ''' </summary>
    Private Shared Function OpenKiso(kisotypeindex As Integer) As frmkiso
        Dim dir As String = Path.Combine(Path.GetTempPath(), "dorlenex_" & Guid.NewGuid.ToString("N"))
        Directory.CreateDirectory(dir)
        taowood4.g_apppath = dir
        taowood4.g_appini = New clsIniProf(Path.Combine(dir, "DORLENEX.ini"))
        taowood4.g_workdir = dir             ' the main window's start (before any house is open):
        taoerrcheck.ErrclsInit()             ' work folder and error list
        Dim filename As String = SampleHouse()
        taowood4.g_apptype = taowooddata.ProjFileAppTag(filename)
        taowood4.g_appdata = New clstaoproject(filename)
        taowood4.g_appdata.NewJob(filename)
        taowooddata.TaoMemberRead(filename)
        ' Until the sample is mended: its floor finish 1 has slab load 0 (a dummy finish) and its
        ' outline floors B = 2.4 (a height entry), so the house has no floor outline.
        taowood4.g_appdata.g_yukaload.SlabLoad(1) = 600
        taowood4.g_eyuka(0, 0).B = 0 : taowood4.g_eyuka(1, 0).B = 0

        ReDim taowood4.g_gerd(4, 9)         ' the sample has no beams
        Dim fg(,) As Single = {{0.91, 0.91, 8.19, 0.91}, {8.19, 0.91, 8.19, 6.37},
                               {0.91, 6.37, 8.19, 6.37}, {0.91, 0.91, 0.91, 6.37}}
        For i As Integer = 0 To 3
            taowood4.g_gerd(0, i).Pos1 = New PointF(fg(i, 0), fg(i, 1))
            taowood4.g_gerd(0, i).Pos2 = New PointF(fg(i, 2), fg(i, 3))
        Next
        sortswap.MemberSort(TaoMember.FG, 1)  ' as after each member input: by direction, then place
        If taowood4.g_appdata.g_clskiso Is Nothing Then taowood4.g_appdata.g_clskiso = New clskiso
        ' Calc → member (foundation) is enabled after Calc → vertical and horizontal N, which the
        ' program runs as below (Mnucalcpnn_Click: support checks, then the calc).
        ' TODO when the sample is a whole house (beams, floors): Assert.Equal("",
        ' AllMemberSupportCheck() & GerdSecCheck()). Now only what the check builds, the floor outline.
        taowind.MakeYukaOutLine()
        If taowood4.g_appdata.g_clscalc Is Nothing Then taowood4.g_appdata.g_clscalc = New Clscalc
        taowood4.g_appdata.g_clscalc.CalcPnn()
        Assert.True(taowood4.g_appdata.g_clscalc.CalcEwallP())
        taowood4.g_appdata.g_clskiso.g_kisotypeindex = kisotypeindex

        Dim frm As New frmkiso
        frm.Show()                           ' Load fills the form and runs KisoCalc
        Return frm
    End Function

    ''' <summary>
    ''' Strip footing under wall line Y = 0.91 (X 0.91–8.19, L = 7.28 m), by hand: base B = 500,
    ''' upstand 150 x 400 → 24 × 0.15 × 0.40 = 1.44 kN/m; σ = (N × 1.1 + 1.44 × 7.28) / (7.28 × 0.5).
    ''' Base bar: L = (500 − 150) / 20 = 17.5 cm, M = σ/100 × 17.5² / 2, d = (180 − 70) / 10 = 11 cm,
    ''' ft = 195 / 10 (SD295A long term): for any σ below about 290 kN/㎡ at stays under 2.36 c㎡ → D10@300.
    ''' </summary>
    <Fact>
    Public Sub StripFootingOfSampleWallLineWorkedByHand()
        Using frm As frmkiso = OpenKiso(1)
            Dim lv As cyvaRia.TaoListView = frm.TaoListViewNuno
            Assert.Equal(4, lv.TaoItemsCount)
            Dim kiso As clskiso = taowood4.g_appdata.g_clskiso
            Dim nuno As NunoKiso = kiso.NunoData(2)   ' sorted: the two Y beams, then Y = 0.91
            Assert.Equal(7.28F, nuno.length, 3)
            Assert.Equal("500", lv.GetSubItemData(2, lv.SubTextIndex("布巾(mm)")))
            Dim n As Single = taowood4.g_appdata.g_clscalc.ColmListTotalN(1, VloadType.GP1LOAD, nuno.columlist, "")
            Assert.Equal(3, nuno.columlist.Count)
            Dim sigma As Single = (n * 1.1F + 1.44F * 7.28F) / (7.28F * 0.5F)
            Assert.Equal(sigma, nuno.stress, 2)
            Assert.Equal("D10@300", lv.GetSubItemData(2, lv.SubTextIndex("底版配筋")))
        End Using
    End Sub

    ''' <summary>
    ''' Slab foundation: the single panel inside the perimeter beams, 7.28 x 5.46 m, every edge on
    ''' the outline → 4 edges pinned (type 5): Mx1 = 0, My2 = w × Lx² / 27 with the short span Lx = 5.46.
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
        End Using
    End Sub
End Class
