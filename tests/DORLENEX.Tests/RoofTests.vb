Imports System.Collections
Imports System.Drawing
Imports Xunit

''' <summary>
''' 屋根面作成(Clsyanemen)。外周 10m×6m の長方形、勾配4/10。
''' 切妻: 南北の軒だけ勾配 → 10×3 = 30㎡ の面が2つ。
''' 寄棟: 全軒に勾配 → 南北の台形 (10+4)/2×3 = 21㎡ が2つ、東西の三角形 6×3/2 = 9㎡ が2つ。
''' </summary>
Public Class RoofTests
    Private Shared Function Rect() As ArrayList
        Return New ArrayList From {New PointF(0, 0), New PointF(10, 0), New PointF(10, 6), New PointF(0, 6), New PointF(0, 0)}
    End Function

    Private Shared Function Areas(ys As DORLENEX.Clsyanemen) As Single()
        Dim a(ys.YanemenCount - 1) As Single
        For i As Integer = 0 To a.Length - 1
            a(i) = CSng(Math.Round(ys.YanemenData(i).area, 3))
        Next
        Array.Sort(a)
        Return a
    End Function

    <Fact>
    Public Sub GableRectangleMakesTwoPlanes()
        Dim ys As New DORLENEX.Clsyanemen
        Dim n As Integer = ys.GroupDataSet(Rect(), 0)
        Assert.Equal(4, n)
        ys.NokiKoubai(0) = 4
        ys.NokiKoubai(2) = 4
        ys.StanderdLevel = 0
        ys.YanemenCalc()
        Assert.Equal(DORLENEX.Clsyanemen.YaneType.切り妻, ys.SlopeCountYaneType)
        Assert.Equal(2, ys.YanemenCount)
        Assert.Equal(New Single() {30, 30}, Areas(ys))
        For i As Integer = 0 To 1
            Assert.Equal(DORLENEX.Clsyanemen.YaneType.切り妻, ys.YanemenData(i).yanetype)
        Next
    End Sub

    <Fact>
    Public Sub HipRectangleMakesFourPlanes()
        Dim ys As New DORLENEX.Clsyanemen
        ys.GroupDataSet(Rect(), 4)
        ys.StanderdLevel = 0
        ys.YanemenCalc()
        Assert.Equal(DORLENEX.Clsyanemen.YaneType.寄棟, ys.SlopeCountYaneType)
        Assert.Equal(4, ys.YanemenCount)
        Assert.Equal(New Single() {9, 9, 21, 21}, Areas(ys))
        For i As Integer = 0 To 3
            Assert.Equal(DORLENEX.Clsyanemen.YaneType.寄棟, ys.YanemenData(i).yanetype)
        Next
    End Sub

    ''' <summary>屋根面作成 twice on the sample house: the second finds each face (PolyMemberlap) and adds none</summary>
    <Fact>
    Public Sub MakingRoofPlanesTwiceAddsNoFace()
        CalcTests.OpenSample()
        CalcTests.MakeRoofPlanes()
        Assert.True(DORLENEX.taowood4.TopYanemenExist())
        CalcTests.MakeRoofPlanes()
        Dim row As Integer = 3 - DORLENEX.taowood4.g_MemberProp(DORLENEX.taowood4.TaoMember.YANEMEN).FirstKai
        Assert.Equal(4, Enumerable.Range(0, DORLENEX.taowood4.g_yanemen.GetLength(1)).Count(Function(i) DORLENEX.taowood4.g_yanemen(row, i).Area > 0))
    End Sub

    ''' <summary>
    ''' 軸間 (frmjiku): X6–X7 (7.28–8.19) widened to 1.82 with the later axes; the 3F roof planes' east
    ''' eave 10.465 goes to 11.375. 元に戻す puts every roof-plane vertex back, and やり直し widens again.
    ''' </summary>
    <Fact>
    Public Sub WideningAnXSpanMovesRoofPlanesBeyondItAndUndoRedoFollow()
        Dim main As DORLENEX.Taomainin = MainTests.MainWindow()
        Assert.Equal(0, main.NewProjectJob(CalcTests.SampleHouse()))
        CalcTests.MakeRoofPlanes()
        Dim vertices = Function() String.Join(" ", DORLENEX.taowood4.PolyMemberData(DORLENEX.taowood4.TaoMember.YANEMEN).Cast(Of DORLENEX.taowood4.TaoPolyLoad).Where(Function(f) f.Area > 0).SelectMany(Function(f) f.pos).Select(Function(p) Math.Round(p.X, 3) & "," & Math.Round(p.Y, 3)))
        Dim before As String = vertices()
        Using frm As New DORLENEX.frmjiku
            frm.optX.Checked = True
            frm.chkJiku.Checked = True
            frm.txtJikuNo.Text = (DORLENEX.taowood4.JikuNoX(7.28!) + DORLENEX.taowood4.g_xybase - 3).ToString
            frm.txtJikuSpan.Text = "1.820"
            frm.Show()
            frm.cmdOK.PerformClick()
            DORLENEX.taoundoredo.UndoRedoAdd(frm.Result)
        End Using
        Dim row As Integer = 3 - DORLENEX.taowood4.g_MemberProp(DORLENEX.taowood4.TaoMember.YANEMEN).FirstKai
        Dim faces = Enumerable.Range(0, DORLENEX.taowood4.g_yanemen.GetLength(1)).Select(Function(i) DORLENEX.taowood4.g_yanemen(row, i)).Where(Function(f) f.Area > 0)
        Assert.Equal(11.375, Math.Round(faces.Max(Function(f) f.pos.Max(Function(p) p.X)), 3))
        Dim widened As String = vertices()
        main.undo.PerformClick()
        Assert.Equal(before, vertices())
        main.redo.PerformClick()
        Assert.Equal(widened, vertices())
        DORLENEX.taowood4.g_appdata.g_modify = False
    End Sub

    ''' <summary>
    ''' 屋根面レベル 全階 +0.5 on the sample's roof planes: each face keeps its roof type (E), its eave
    ''' level (C) rises by 0.5, and working the heights out again from C keeps them raised; the roof's
    ''' top (3F ridge 1.274) rises by 0.5, not by twice that.
    ''' </summary>
    <Fact>
    Public Sub RoofLevelChangeRaisesTheEaveAndKeepsTheRoofType()
        CalcTests.OpenSample()
        CalcTests.MakeRoofPlanes()
        Dim faces = Function() DORLENEX.taowood4.PolyMemberData(DORLENEX.taowood4.TaoMember.YANEMEN).Cast(Of DORLENEX.taowood4.TaoPolyLoad).Where(Function(f) f.Area > 0).ToArray
        Dim before = faces()
        Dim top As Single = DORLENEX.taowood4.YaneMaxHeight()
        DORLENEX.taowood4.YanemenLevelChange(0, 0.5!)
        Assert.Equal(Math.Round(top + 0.5, 3), Math.Round(DORLENEX.taowood4.YaneMaxHeight(), 3))
        Dim after = faces()
        For i As Integer = 0 To before.Length - 1
            Assert.Equal(before(i).E, after(i).E)
            Assert.Equal(before(i).C + 0.5!, after(i).C)
            Dim z() As Single = after(i).Z
            DORLENEX.taowood4.YanemenLevelCalc(after(i))
            Assert.Equal(z, after(i).Z)
        Next
    End Sub

    ''' <summary>
    ''' 屋根面レベル再計算 on the sample's 2F, which holds no roof planes, after an unsaved edit: no
    ''' plane is worked out again and the house is still marked as changed
    ''' </summary>
    <Fact>
    Public Sub RoofLevelRecalcOnAFloorWithoutRoofPlanesKeepsTheHouseChanged()
        Dim main As DORLENEX.Taomainin = MainTests.MainWindow()
        Assert.Equal(0, main.NewProjectJob(CalcTests.SampleHouse()))
        DORLENEX.taowood4.g_appdata.g_modify = True
        Dim t As New Timer With {.Interval = 300}
        AddHandler t.Tick, Sub() Application.OpenForms.Cast(Of Form).LastOrDefault(Function(o) o.Modal)?.Close()
        t.Start()
        DORLENEX.taowind.YanemenLevelReCalc(2)
        t.Stop()
        Assert.True(DORLENEX.taowood4.g_appdata.g_modify)
        DORLENEX.taowood4.g_appdata.g_modify = False
    End Sub

    ''' <summary>
    ''' the group level check (風圧力 and 立面図 run it first) on the sample's 3F hip roof in two
    ''' groups, the seismic roof given a group-2 piece beside it: the south face and the east hip in
    ''' group 2, the north face and the west hip in group 1, each hip's heights raised 0.1. Each hip's
    ''' corners shared with the face before it come back to that face's heights (eave 0, ridge 1.274)
    ''' in both groups.
    ''' </summary>
    <Fact>
    Public Sub GroupLevelCheckLevelsEachGroupWhenTheFirstFaceIsOfAnother()
        Dim y = TwoRoofGroupsOn3F()
        For i As Integer = 0 To 3
            y(1, i).F = If(i < 2, 2, 1)
        Next
        y(1, 1).Z = y(1, 1).Z.Select(Function(z) z + 0.1!).ToArray
        y(1, 3).Z = y(1, 3).Z.Select(Function(z) z + 0.1!).ToArray
        DORLENEX.taowind.GroupLevelCheck()
        Assert.Equal({0, 1.274}, {Height(y(1, 1), 10.465!, 2.275!), Height(y(1, 1), 7.28!, 5.46!)})
        Assert.Equal({0, 1.274}, {Height(y(1, 3), 2.275!, 8.645!), Height(y(1, 3), 5.46!, 5.46!)})
    End Sub

    ''' <summary>
    ''' the same check with one face of a group on another eave level: the sample's 3F east hip
    ''' raised 0.1 as 屋根面レベル moves a face (its eave level C and every height Z up 0.1, Z holding
    ''' C). Its corners shared with the south face come back to that face's heights, eave 0 and ridge
    ''' 1.274, not 0.1 below them.
    ''' </summary>
    <Fact>
    Public Sub GroupLevelCheckMatchesHeightsOfFacesOnOtherEaveLevels()
        Dim y = TwoRoofGroupsOn3F()
        DORLENEX.taowood4.YanemenLevelChange(1, 1, 0.1!)
        DORLENEX.taowind.GroupLevelCheck()
        Assert.Equal({0, 1.274}, {Height(y(1, 1), 10.465!, 2.275!), Height(y(1, 1), 7.28!, 5.46!)})
    End Sub

    ''' <summary>
    ''' 吹抜け on the sample's 3F, the seismic roof in two groups: group 1's own roof planes lie in
    ''' its outline, which is no void; a plane of group 2 there is one
    ''' </summary>
    <Fact>
    Public Sub RoofVoidIsAPlaneOfAnotherGroupInsideTheOutline()
        Dim y = TwoRoofGroupsOn3F()
        Assert.False(DORLENEX.taowind.FukinukeYane(1, 1))
        y(1, 0).F = 2
        Assert.True(DORLENEX.taowind.FukinukeYane(1, 1))
    End Sub

    ''' <summary>
    ''' the seismic roof outlines of the sample (2 storeys, seismic roof on 2F and on 3F above the top
    ''' storey): both floors hold seismic roof and both give an outline, so the check is true
    ''' </summary>
    <Fact>
    Public Sub RoofOutlineCheckCountsTheRoofAboveTheTopStorey()
        CalcTests.OpenSample()
        DORLENEX.taowind.MakeYaneOutLine()
        Assert.True(DORLENEX.taowind.YaneOutLineEnabled)
    End Sub

    ''' <summary>the sample's 3F roof planes (屋根面作成, group 1), and a group-2 piece of seismic roof beside the 3F one</summary>
    Private Shared Function TwoRoofGroupsOn3F() As DORLENEX.taowood4.TaoPolyLoad(,)
        CalcTests.OpenSample()
        CalcTests.MakeRoofPlanes()
        Dim piece As DORLENEX.taowood4.TaoRectMember = DORLENEX.taowood4.g_eyane(1, 0)
        piece.Pos1.X += 10
        piece.Pos2.X += 10
        piece.C = 2
        DORLENEX.taowood4.TaoRectMemberAdd(DORLENEX.taowood4.TaoMember.EYANE, 3, piece)
        Return DORLENEX.taowood4.g_yanemen
    End Function

    ''' <summary>a roof plane's height Z at its corner (x, y)</summary>
    Private Shared Function Height(face As DORLENEX.taowood4.TaoPolyLoad, x As Single, y As Single) As Double
        Return Math.Round(face.Z(Array.FindIndex(face.pos, Function(p) Math.Abs(p.X - x) + Math.Abs(p.Y - y) < 0.001)), 3)
    End Function

    ''' <summary>軸間 on X1–X2 and Y1–Y2 of the sample (1.82 each), then the saved form (XMODULE/YMODULE) read back: the same axes</summary>
    <Fact>
    Public Sub WidenedSpansReadBackFromTheirSavedForm()
        CalcTests.OpenSample()
        For Each x As Boolean In {True, False}
            Using frm As New DORLENEX.frmjiku
                frm.optX.Checked = x
                frm.optY.Checked = Not x
                frm.chkJiku.Checked = True
                frm.txtJikuNo.Text = "1"
                frm.txtJikuSpan.Text = "1.820"
                frm.Show()
                frm.cmdOK.PerformClick()
            End Using
        Next
        Dim axes = Function() DORLENEX.taowood4.g_xmodule.Concat(DORLENEX.taowood4.g_ymodule).Select(Function(v) Math.Round(v, 3)).ToArray
        Dim widened = axes()
        DORLENEX.taowood4.XmoduleSet(DORLENEX.taowood4.XmoduleData())
        DORLENEX.taowood4.YmoduleSet(DORLENEX.taowood4.YmoduleData())
        Assert.Equal(widened, axes())
    End Sub

    ''' <summary>
    ''' はかま腰屋根 on the sample's 2F hip canopy (centre X4 / Y1−0.455, radius 0.455): the hakama triangle
    ''' lies beside the west hip triangle, so cutting it out leaves that face whole
    ''' </summary>
    <Fact>
    Public Sub CuttingTheHakamaOutOfAFaceBesideItKeepsTheFace()
        Dim face As PointF() = {New PointF(4.55, 2.73), New PointF(4.55, 2.275), New PointF(4.7775, 2.5025), New PointF(4.55, 2.73)}
        Dim hakama As PointF() = {New PointF(5.005, 2.275), New PointF(5.915, 2.275), New PointF(5.46, 2.73), New PointF(5.005, 2.275)}
        Dim pieces As ArrayList = DORLENEX.taopolygon.PolygonExclude_A(face, hakama)
        Assert.Equal(0.052, Math.Round(zenteNix.taogrfx.PolyArea(zenteNix.taovalue.ArrayList2PointF(pieces, 0)), 3))
    End Sub

    ''' <summary>
    ''' 中抜け: a 2×2 square inside an 8×8 one makes one group of the two, each polygon with only its
    ''' own five vertices, in the group and in the list handed in
    ''' </summary>
    <Fact>
    Public Sub HollowGroupKeepsThePolygonsVertices()
        Dim outer As New ArrayList From {New PointF(1, 1), New PointF(9, 1), New PointF(9, 9), New PointF(1, 9), New PointF(1, 1)}
        Dim inner As New ArrayList From {New PointF(3, 3), New PointF(5, 3), New PointF(5, 5), New PointF(3, 5), New PointF(3, 3)}
        Dim groups As ArrayList = DORLENEX.taowind.GroupNakanukeOutLine(New ArrayList From {outer, inner})
        Assert.Equal(1, groups.Count)
        Dim group As ArrayList = groups(0)
        Assert.Equal(2, group.Count)
        Assert.Equal({5, 5}, {CType(group(0), ArrayList).Count, CType(group(1), ArrayList).Count})
        Assert.Equal(5, inner.Count)
    End Sub
End Class
