Imports Xunit
Imports DORLENEX

''' <summary>
''' The print stand-in through the program's own print routine (ItemsPrint) for one short report,
''' the floor area: its pages and the text laid on them, recorded by TAO_PRINT.TAOPrint.Pages.
''' Run under xvfb-run with MONO_IOMAP=all (the preview is shown).
''' </summary>
Public Class PrintTests

    ''' <summary>
    ''' Floor area of the sample house: one page with both floors (7.280 × 5.460 = 39.749 each),
    ''' the house name as header and "Page 1" in the footer, then the contents page.
    ''' </summary>
    <Fact>
    Public Sub FloorAreaReportPages()
        CalcTests.OpenSample()
        CalcTests.PrintText(taowood4print.Printtype.YukaMemseki, "床面積の算定")
        Dim pages = taowood4print.g_print.Pages
        Assert.Equal(2, pages.Count)
        Dim first As String = String.Join(vbLf, pages(0))
        Assert.Contains("床面積の算定", first)
        Assert.Contains("[ 2階 ]", first)
        Assert.Contains("[ 1階 ]", first)
        Assert.Matches("ﾕｶ\(1\)\s+7\.280\s+5\.460\s+39\.749", first)
        Assert.Contains(taowood4.g_appdata.g_housename, pages(0))
        Assert.Contains(pages(0), Function(t) t.StartsWith("TAOWOOD4") AndAlso t.EndsWith("Page 1"))
        Assert.Contains("目　次", pages(1))
        Assert.Contains(pages(1), Function(t) t.EndsWith("Page 2"))
    End Sub

    ''' <summary>
    ''' File → 一覧印刷 (Frmtaoprint): every listed item of the sample house (roof planes made) runs from
    ''' StartDoc to EndDoc; the foundation items read the material tables of the house file.
    ''' </summary>
    <Fact>
    Public Sub BatchPrintOfAllItems()
        CalcTests.OpenSample()
        CalcTests.MakeRoofPlanes()
        Dim items = taowood4print.PrintItemSet()
        taowood4print.ItemsPrint(taowood4.g_appdata.g_housename, items, New Form)
        Dim pages = taowood4print.g_print.Pages
        ' the contents page last, through the foundation beams (8.5), whose check sits on a page before it
        Assert.Contains("目　次", pages(pages.Count - 1))
        Assert.Contains(pages(pages.Count - 1), Function(t) t.Contains("8.5 基礎ばり"))
        Assert.Contains(pages, Function(p) p.Any(Function(t) t.Contains("短期せん断力")))
    End Sub

    ''' <summary>
    ''' A 2F wall taken away (MemberDel, as 外壁の高さと屋根面のレベル does before it writes the walls
    ''' again) leaves the frame the plan prints take (KaiMaxArea): columns and beams still stand on
    ''' X1 and Y1, and a wall stored after the emptied slot still stands at X 5.0.
    ''' </summary>
    <Fact>
    Public Sub DeletedWallKeepsThePlanFrame()
        CalcTests.OpenSample()
        taowood4.TaoLoadMemberAdd(taowood4.TaoMember.KABE, 2, taowood4.MaketaoLoadMember(New Drawing.PointF(5.0F, 3.0F), New Drawing.PointF(5.0F, 4.0F), {1.0F}))
        Dim frame = taowood4.KaiMaxArea(2)
        taowood4.MemberDel(taowood4.TaoMember.KABE, 2 - taowood4.g_MemberProp(taowood4.TaoMember.KABE).FirstKai, 0)
        Assert.Equal(frame, taowood4.KaiMaxArea(2))
        Assert.Contains(5.0F, taowood4.g_posxarray(2))
    End Sub
End Class
