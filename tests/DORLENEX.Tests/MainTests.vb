Imports System.Reflection
Imports Xunit
Imports DORLENEX

''' <summary>
''' Main window Taomainin: File → New (J-WOOD) with frmgene's OK, then a column and a bearing wall
''' drawn by mouse clicks on PicDraw (clsmouse → DataInPutJob → the member add routines), and the
''' undo/redo buttons (taoUndoRedoJob) taking the column away and back; the wall cut (iconcut);
''' the coordinate table's edit and its undo on the sample house.
''' Run under xvfb-run with MONO_IOMAP=all (the window is shown).
''' </summary>
Public Class MainTests

    Private Shared Sub Click(frm As Taomainin, x As Single, y As Single)
        Dim p As Point = taodrawdata.ClientValue(New PointF(x, y), 3)
        Dim a As New MouseEventArgs(MouseButtons.Left, 1, p.X, p.Y, 0)
        For Each name In {"OnMouseDown", "OnMouseUp"}
            GetType(Control).GetMethod(name, BindingFlags.Instance Or BindingFlags.NonPublic).Invoke(frm.PicDraw, {a})
        Next
    End Sub

    Private Shared Function AllText(c As Control) As String
        Dim s = c.Text & "|"
        For Each x As Control In c.Controls : s &= AllText(x) : Next
        Return s
    End Function

    ''' <summary>
    ''' as at the program's start (no project yet; other tests may have left one) and as
    ''' OnCreateMainForm does: the default instance, which the code also reaches as Taomainin.X
    ''' </summary>
    Friend Shared Function MainWindow() As Taomainin
        taowood4.g_appdata = Nothing
        Dim frm As Taomainin = Global.DORLENEX.My.MyProject.Forms.Taomainin
        ' MyAppPath took the test host's folder: point it at the one holding database\ and sample\
        taowood4.g_apppath = IO.Path.GetDirectoryName(New Uri(GetType(MainTests).Assembly.CodeBase).LocalPath)
        taowood4.g_appinifile = taowood4.g_apppath & "\DORLENEX.ini"
        taowood4.g_appini = New clsIniProf(taowood4.g_appinifile)
        frm.Show()
        Application.DoEvents()
        Return frm
    End Function

    <Fact>
    Public Sub NewHouseColumnWallUndoRedo()
        Dim frm As Taomainin = MainWindow()
            ' frmgene opens modally inside New: press its OK once it is up
            Dim shown As String = ""
            Dim t As New Timer With {.Interval = 300}
            AddHandler t.Tick, Sub()
                                   Dim f As Form = Application.OpenForms.Cast(Of Form).LastOrDefault(Function(o) o.Modal)
                                   If TypeOf f Is frmgene Then
                                       CType(f, frmgene).mnuFileOK.PerformClick()
                                   ElseIf f IsNot Nothing Then
                                       ' any other dialog is a fault: close it so the test fails instead of hanging
                                       shown &= f.GetType.Name & " " & AllText(f) : f.Close()
                                   End If
                               End Sub
            t.Start()
            frm.mnuNewJW.PerformClick()
            Assert.True(shown = "", shown)
            Assert.Equal(1, taowood4.g_curkai)
            Dim colms As Integer = taowood4.TaoMemberKaiCount(taowood4.TaoMember.HASIRA, 1)

            frm.memhasira.PerformClick()
            Click(frm, 5.46!, 5.46!)
            Assert.Equal(colms + 1, taowood4.TaoMemberKaiCount(taowood4.TaoMember.HASIRA, 1))

            frm.undo.PerformClick()
            Assert.Equal(colms, taowood4.TaoMemberKaiCount(taowood4.TaoMember.HASIRA, 1))
            frm.redo.PerformClick()
            Assert.Equal(colms + 1, taowood4.TaoMemberKaiCount(taowood4.TaoMember.HASIRA, 1))

            ' a bearing wall (1.82 m: over 2.5 m is refused) by two clicks, with columns added at its ends
            frm.memewall.PerformClick()
            Click(frm, 5.46!, 7.28!)
            Click(frm, 7.28!, 7.28!)
            Assert.Equal(1, taowood4.TaoMemberKaiCount(taowood4.TaoMember.EWALL, 1))
            Assert.Equal(colms + 3, taowood4.TaoMemberKaiCount(taowood4.TaoMember.HASIRA, 1))

            ' cut (iconcut): the wall picked at its mid mark, then cut at 6.37 into two walls; undo
            ' puts the one wall back
            frm.iconcut.PerformClick()
            Click(frm, 6.37!, 7.28!)
            Click(frm, 6.37!, 7.28!)
            Assert.Equal(2, taowood4.TaoMemberKaiCount(taowood4.TaoMember.EWALL, 1))
            Dim k As Integer = 1 - taowood4.g_MemberProp(taowood4.TaoMember.EWALL).FirstKai
            Dim w = taowood4.LoadMemberData(taowood4.TaoMember.EWALL)
            Assert.Equal("5.4600,7.2800,6.3700,7.2800 6.3700,7.2800,7.2800,7.2800", w(k, 0).PosData & " " & w(k, 1).PosData)
            frm.undo.PerformClick()
            Assert.Equal(1, taowood4.TaoMemberKaiCount(taowood4.TaoMember.EWALL, 1))
            t.Stop()
            Assert.True(shown = "", shown)
            taowood4.g_appdata.g_modify = False
    End Sub

    ''' <summary>
    ''' Coordinate table (作図 → 座標データ, Frmpos) on the sample house (no [Project] section, the
    ''' older file layout): 2F column 1 moved from X1 to X2 with [変更], then 元に戻す. The undo
    ''' record is written by SaveData in the current layout and must be read back in it.
    ''' </summary>
    <Fact>
    Public Sub SampleColumnCoordinateEditUndo()
        Dim frm As Taomainin = MainWindow()
        Assert.Equal(0, frm.NewProjectJob(CalcTests.SampleHouse()))
        Assert.False(taowood4.g_tao4data)
        frm.iconf2.PerformClick()
        frm.memhasira.PerformClick()
        Dim k As Integer = 2 - taowood4.g_MemberProp(taowood4.TaoMember.HASIRA).FirstKai
        Dim colms = taowood4.ColmMemberData(taowood4.TaoMember.HASIRA)
        Dim before As String = String.Join(" ", Enumerable.Range(0, 14).Select(Function(i) colms(k, i).SaveData))
        frm.mnuDrawOffSet.PerformClick()
        Dim pos As Frmpos = taoundoredo.m_posform
        ' a click on row 0 (column 1) fills the coordinate boxes
        Dim lv As ListView = GetType(TaoListView).GetProperty("ListView1", BindingFlags.Instance Or BindingFlags.NonPublic).GetValue(pos.TaoListView1)
        lv.Items(0).Selected = True
        Dim b As Rectangle = lv.Items(0).Bounds
        GetType(Control).GetMethod("OnMouseUp", BindingFlags.Instance Or BindingFlags.NonPublic).Invoke(lv, {New MouseEventArgs(MouseButtons.Left, 1, b.X + 2, b.Y + 2, 0)})
        pos.txtabsx1.Text = "3.64"
        GetType(TaoListView).GetMethod("RaiseEditClick", BindingFlags.Instance Or BindingFlags.NonPublic).Invoke(pos.TaoListView1, Nothing)
        ' the table lists the columns as they now are (the moved one once, in its sorted place)
        colms = taowood4.ColmMemberData(taowood4.TaoMember.HASIRA)
        Assert.Equal(Enumerable.Range(0, 14).Select(Function(i) colms(k, i).PosData), pos.TaoListView1.GetItemDataes)
        frm.undo.PerformClick()
        colms = taowood4.ColmMemberData(taowood4.TaoMember.HASIRA)
        Assert.Equal(before, String.Join(" ", Enumerable.Range(0, 14).Select(Function(i) colms(k, i).SaveData)))
        pos.Close()
        taowood4.g_appdata.g_modify = False
    End Sub

    ''' <summary>
    ''' Coordinate table on the sample house's 1F seismic floor with two polygons added after its
    ''' one rectangle: the second polygon (row 2) has a vertex moved twice through the vertex
    ''' list's edit; both edits stay on it and the first polygon is left as it was.
    ''' </summary>
    <Fact>
    Public Sub SamplePolygonFloorVertexEditedTwiceStaysOnIt()
        Dim frm As Taomainin = MainWindow()
        Assert.Equal(0, frm.NewProjectJob(CalcTests.SampleHouse()))
        frm.iconf1.PerformClick()
        frm.memeyuka.PerformClick()
        Dim k As Integer = 1 - taowood4.g_MemberProp(taowood4.TaoMember.EYUKA3).FirstKai
        For Each x In {0.5!, 11.0!}
            Dim pl As New taowood4.TaoPolyLoad With {.Z = New Single(4) {}}
            pl.pos = {New PointF(x, 0.5!), New PointF(x + 1, 0.5!), New PointF(x + 1, 1.5!), New PointF(x, 1.5!), New PointF(x, 0.5!)}
            pl.Area = Global.zenteNix.taogrfx.PolyArea(pl.pos, pl.Gx, pl.Gy)
            taowood4.TaoPolyMemberAdd(taowood4.TaoMember.EYUKA3, 1, pl)
        Next
        Dim first As String = taowood4.PolyMemberData(taowood4.TaoMember.EYUKA3)(k, 0).SaveData
        frm.mnuDrawOffSet.PerformClick()
        Dim pos As Frmpos = taoundoredo.m_posform
        Dim lv As ListView = GetType(TaoListView).GetProperty("ListView1", BindingFlags.Instance Or BindingFlags.NonPublic).GetValue(pos.TaoListView1)
        lv.Items(2).Selected = True
        Dim b As Rectangle = lv.Items(2).Bounds
        GetType(Control).GetMethod("OnMouseUp", BindingFlags.Instance Or BindingFlags.NonPublic).Invoke(lv, {New MouseEventArgs(MouseButtons.Left, 1, b.X + 2, b.Y + 2, 0)})
        For Each y In {"1.6", "1.7"}
            pos.TaoListView2.DataEdit("12," & y & ",0", 2)
            GetType(TaoListView).GetMethod("RaiseEditClick", BindingFlags.Instance Or BindingFlags.NonPublic).Invoke(pos.TaoListView2, Nothing)
        Next
        Dim p = taowood4.PolyMemberData(taowood4.TaoMember.EYUKA3)
        Assert.Equal(first, p(k, 0).SaveData)
        Assert.Equal(1.7!, p(k, 1).pos(2).Y)
        pos.Close()
        taowood4.g_appdata.g_modify = False
    End Sub

    ''' <summary>
    ''' Coordinate table on the sample house's 1F seismic floor in polygon input, where the current
    ''' member is the polygon twin: the floor's rectangle (row 0) moved with [変更] keeps its spec
    ''' number, and 元に戻す brings it back as it was.
    ''' </summary>
    <Fact>
    Public Sub SampleFloorRectangleEditedInPolygonInputKeepsItsData()
        Dim frm As Taomainin = MainWindow()
        Assert.Equal(0, frm.NewProjectJob(CalcTests.SampleHouse()))
        frm.iconf1.PerformClick()
        frm.memeyuka.PerformClick()
        frm.iconpoly.PerformClick()
        Assert.Equal(taowood4.TaoMember.EYUKA3, taowood4.g_curmember)
        Dim k As Integer = 1 - taowood4.g_MemberProp(taowood4.TaoMember.EYUKA).FirstKai
        Dim rect As taowood4.TaoRectMember = taowood4.RectMemberData(taowood4.TaoMember.EYUKA)(k, 0)
        Dim before As String = rect.SaveData
        frm.mnuDrawOffSet.PerformClick()
        Dim pos As Frmpos = taoundoredo.m_posform
        Dim lv As ListView = GetType(TaoListView).GetProperty("ListView1", BindingFlags.Instance Or BindingFlags.NonPublic).GetValue(pos.TaoListView1)
        lv.Items(0).Selected = True
        Dim b As Rectangle = lv.Items(0).Bounds
        GetType(Control).GetMethod("OnMouseUp", BindingFlags.Instance Or BindingFlags.NonPublic).Invoke(lv, {New MouseEventArgs(MouseButtons.Left, 1, b.X + 2, b.Y + 2, 0)})
        pos.txtabsx2.Text = "10.92"
        GetType(TaoListView).GetMethod("RaiseEditClick", BindingFlags.Instance Or BindingFlags.NonPublic).Invoke(pos.TaoListView1, Nothing)
        Dim edited As taowood4.TaoRectMember = taowood4.RectMemberData(taowood4.TaoMember.EYUKA)(k, 0)
        Assert.Equal(10.92!, edited.Pos2.X)
        Assert.Equal(rect.A, edited.A)
        frm.undo.PerformClick()
        Assert.Equal(before, taowood4.RectMemberData(taowood4.TaoMember.EYUKA)(k, 0).SaveData)
        pos.Close()
        frm.iconrect.PerformClick()
        taowood4.g_appdata.g_modify = False
    End Sub

    ''' <summary>
    ''' Coordinate table open on the sample house's 2F handrails (2F is their first floor), then the
    ''' view goes down to 1F (the two-storey house falls back to the seismic roof, also from 2F) and
    ''' an axis span is set there through a right click on the X scale: the table refreshes, with no
    ''' handrail rows on 1F.
    ''' </summary>
    <Fact>
    Public Sub HandrailTableKeptOpenDownTo1FRefreshesAfterASpanChange()
        Dim frm As Taomainin = MainWindow()
        Assert.Equal(0, frm.NewProjectJob(CalcTests.SampleHouse()))
        frm.iconf2.PerformClick()
        frm.memtesuri.PerformClick()
        Click(frm, 2.73!, 8.19!)
        Click(frm, 4.55!, 8.19!)
        Assert.Equal(1, taowood4.TaoMemberKaiCount(taowood4.TaoMember.TESURI, 2))
        frm.mnuDrawOffSet.PerformClick()
        Dim pos As Frmpos = taoundoredo.m_posform
        frm.iconf1.PerformClick()
        Dim shown As String = ""
        Dim t As New Timer With {.Interval = 300}
        AddHandler t.Tick, Sub()
                               Dim f As Form = Application.OpenForms.Cast(Of Form).LastOrDefault(Function(o) o.Modal)
                               If TypeOf f Is frmjiku Then
                                   CType(f, frmjiku).txtJikuSpan.Text = "1.82"
                                   CType(f, frmjiku).cmdOK.PerformClick()
                               ElseIf f IsNot Nothing Then
                                   shown &= f.GetType.Name & " " & AllText(f) : f.Close()
                               End If
                           End Sub
        t.Start()
        Dim x As Integer = taodrawdata.ClientValue(New PointF(5.0!, 0!), 3).X
        Dim a As New MouseEventArgs(MouseButtons.Right, 1, x, frm.PicDraw.Height - 15, 0)
        Try
            GetType(Control).GetMethod("OnMouseUp", BindingFlags.Instance Or BindingFlags.NonPublic).Invoke(frm.PicDraw, {a})
        Finally
            t.Stop()
        End Try
        Assert.True(shown = "", shown)
        Assert.True(frm.undo.Enabled)
        Assert.Empty(pos.TaoListView1.GetItemDataes)
        frm.iconf2.PerformClick()
        pos.Close()
        taowood4.g_appdata.g_modify = False
    End Sub

    ''' <summary>
    ''' a right click on the sample house's X scale strip, zoomed out until 100 m shows, at 100 m:
    ''' past the last axis (91 m) there is no span, and nothing opens
    ''' </summary>
    <Fact>
    Public Sub RightClickOnScalePastTheLastAxisDoesNothing()
        Dim frm As Taomainin = MainWindow()
        Assert.Equal(0, frm.NewProjectJob(CalcTests.SampleHouse()))
        For i As Integer = 1 To 8 : frm.iconsmall.PerformClick() : Next
        Dim x As Integer = taodrawdata.ClientValue(New PointF(100.0!, 0!), 3).X
        Assert.InRange(x, 31, frm.PicDraw.Width - 1)
        Dim shown As String = ""
        Dim t As New Timer With {.Interval = 300}
        AddHandler t.Tick, Sub()
                               Dim f As Form = Application.OpenForms.Cast(Of Form).LastOrDefault(Function(o) o.Modal)
                               If f IsNot Nothing Then shown &= f.GetType.Name & " " : f.Close()
                           End Sub
        t.Start()
        Dim a As New MouseEventArgs(MouseButtons.Right, 1, x, frm.PicDraw.Height - 15, 0)
        Try
            GetType(Control).GetMethod("OnMouseUp", BindingFlags.Instance Or BindingFlags.NonPublic).Invoke(frm.PicDraw, {a})
        Finally
            t.Stop()
            frm.mnunormal.PerformClick()
        End Try
        Assert.True(shown = "", shown)
    End Sub

    ''' <summary>
    ''' a click (PosRound) on the sample house's 1F at its far corner, the last member coordinate
    ''' of each axis, zoomed in once and panned three steps: the pixel there reads X = 10.0103, on
    ''' the last X (10.01) within its tolerance; it snaps to that corner (run on its own thread,
    ''' so a search that never ends fails the test)
    ''' </summary>
    <Fact>
    Public Sub ClickOnTheFarCornerSnapsThere()
        Dim frm As Taomainin = MainWindow()
        Assert.Equal(0, frm.NewProjectJob(CalcTests.SampleHouse()))
        Assert.Equal(1, taowood4.g_curkai)
        frm.iconenlarge.PerformClick()                 ' scale 80
        For i As Integer = 1 To 3 : frm.mnuleftmove.PerformClick() : Next   ' left edge at 8.19
        Dim corner As New PointF(taowood4.g_posxarray(1).Last, taowood4.g_posyarray(1).Last)
        Dim p As Point = taodrawdata.ClientValue(corner, 3)
        Dim snapped As PointF
        Dim job = Threading.Tasks.Task.Run(Sub() taodrawdata.PosRound(p, snapped))
        Dim ended As Boolean = job.Wait(5000)
        frm.mnunormal.PerformClick()                   ' the view as other cases expect it
        Assert.True(ended, "PosRound did not end")
        Assert.Equal(corner, snapped)
    End Sub

    ''' <summary>
    ''' Two 2F columns deleted in one step, as the property list's delete does (indexes from the
    ''' back), then 元に戻す and やり直し: each item of the undo record carries its member and floor.
    ''' </summary>
    <Fact>
    Public Sub SampleTwoColumnsDeleteUndoRedo()
        Dim frm As Taomainin = MainWindow()
        Assert.Equal(0, frm.NewProjectJob(CalcTests.SampleHouse()))
        frm.iconf2.PerformClick()
        Dim colms As Integer = taowood4.TaoMemberKaiCount(taowood4.TaoMember.HASIRA, 2)
        taoundoredo.UndoDelSet(taowood4.TaoMember.HASIRA, New ArrayList({1, 0}), taowood4.TaoMember.HASIRA, New ArrayList)
        Assert.Equal(colms - 2, taowood4.TaoMemberKaiCount(taowood4.TaoMember.HASIRA, 2))
        frm.undo.PerformClick()
        Assert.Equal(colms, taowood4.TaoMemberKaiCount(taowood4.TaoMember.HASIRA, 2))
        frm.redo.PerformClick()
        Assert.Equal(colms - 2, taowood4.TaoMemberKaiCount(taowood4.TaoMember.HASIRA, 2))
        taowood4.g_appdata.g_modify = False
    End Sub

    ''' <summary>
    ''' 座標チェック (frmXYcheck) on the sample house: 1F X 6.37 (columns 7 and 8) and [修正] moves
    ''' both columns to the nearest listed X, and the row leaves the list.
    ''' </summary>
    <Fact>
    Public Sub CoordinateCheckFixMovesTheMembersOnIt()
        Dim frm As Taomainin = MainWindow()
        Assert.Equal(0, frm.NewProjectJob(CalcTests.SampleHouse()))
        Dim chk As New frmXYcheck
        chk.Show(frm)
        Dim lv As ListView = GetType(TaoListView).GetProperty("ListView1", BindingFlags.Instance Or BindingFlags.NonPublic).GetValue(chk.TaoListViewX)
        lv.Items.Cast(Of ListViewItem).First(Function(r) r.SubItems(1).Text = "6.3700").Selected = True
        GetType(TaoListView).GetMethod("ButtonB_Click", BindingFlags.Instance Or BindingFlags.NonPublic).Invoke(chk.TaoListViewX, {Nothing, EventArgs.Empty})
        Dim k As Integer = 1 - taowood4.g_MemberProp(taowood4.TaoMember.HASIRA).FirstKai
        Dim colms = taowood4.ColmMemberData(taowood4.TaoMember.HASIRA)
        Assert.Equal({8.19!, 8.19!}, {colms(k, 6).Pos.X, colms(k, 7).Pos.X})
        Assert.DoesNotContain(lv.Items.Cast(Of ListViewItem), Function(r) r.SubItems(1).Text = "6.3700")
        chk.Close()
        taowood4.g_appdata.g_modify = False
    End Sub

    ''' <summary>
    ''' A house opened after another was edited (its edit left unsaved) is itself unedited: the
    ''' first one's undo history does not mark it modified.
    ''' </summary>
    <Fact>
    Public Sub ProjectOpenedAfterAnEditedOneIsNotModified()
        Dim frm As Taomainin = MainWindow()
        Assert.Equal(0, frm.NewProjectJob(CalcTests.SampleHouse()))
        Dim saved As String = IO.Path.Combine(IO.Path.GetTempPath(), "dorlenex_" & Guid.NewGuid.ToString("N") & ".twh")
        Assert.True(taowooddata.ProjectSave(saved, ".twh"))
        frm.memhasira.PerformClick()
        Click(frm, 5.46!, 5.46!)
        Assert.True(frm.undo.Enabled)
        Assert.Equal(0, frm.NewProjectJob(saved))
        Assert.False(taowood4.g_appdata.g_modify)
        IO.File.Delete(saved)
    End Sub

    ''' <summary>
    ''' 部材検索 (frmsearch) on the sample house: a found 1F column is added to the selection,
    ''' [削除] then takes it out on the same find, and with the selection empty a find adds again.
    ''' </summary>
    <Fact>
    Public Sub SearchDeleteButtonTakesFoundMembersOut()
        Dim frm As Taomainin = MainWindow()
        Assert.Equal(0, frm.NewProjectJob(CalcTests.SampleHouse()))
        frm.mnuSearchJob.PerformClick()
        Dim srch As frmsearch = taoundoredo.m_searchform
        Dim found As taowood4.TaoSeachedMember
        found.member = taowood4.TaoMember.HASIRA
        found.kaino = 1
        found.kaiindex = 1 - taowood4.g_MemberProp(taowood4.TaoMember.HASIRA).FirstKai
        found.index = 0
        found.membertype = taowood4.TaoMemberType.POINT
        found.pos = taowood4.ColmMemberData(taowood4.TaoMember.HASIRA)(found.kaiindex, 0).Pos
        found.flag = New ArrayList({3})
        srch.SearchDataSet({found})
        Assert.True(srch.cmddatadel.Enabled)
        srch.cmddel.PerformClick()
        srch.SearchDataSet({found})
        Assert.False(srch.cmddatadel.Enabled)
        srch.SearchDataSet({found})
        Assert.True(srch.cmddatadel.Enabled)
        srch.Close()
    End Sub

    ''' <summary>
    ''' adding a braced bearing wall (区分 1 to 5) 0.455 m long on the sample house's 1F: refused by
    ''' the input check (90 cm at least), though it meets no other wall
    ''' </summary>
    <Fact>
    Public Sub ShortBracedBearingWallIsRefused()
        CalcTests.OpenSample()
        taowood4.g_curkai = 1
        taowood4.g_curmember = taowood4.TaoMember.EWALL
        Dim d As New taowood4.TaoLoadMember With {.Pos1 = New PointF(3.64!, 2.73!), .Pos2 = New PointF(4.095!, 2.73!)}
        d.A = Enumerable.Range(1, 50).First(Function(i) taowood4.g_appdata.g_clsewall.BraceType(i) > 0)
        Assert.Equal("筋かいは 90cm 以上としてください", taodatacheck.InPutCheck(d))
    End Sub

    <Fact>
    Public Sub MemberButtonsDrawTheirOwnMemberPolygonTwinsTheirBase()
        ' TaoMemberDrawTool draws PareMember of the clicked button: purlin and strut are their own
        ' parents; only the polygon twins (nine above EYUKA to KAIDAN) go down by nine
        Assert.Equal(taowood4.TaoMember.MOYA, taowood4.PareMember(taowood4.TaoMember.MOYA))
        Assert.Equal(taowood4.TaoMember.TUKA, taowood4.PareMember(taowood4.TaoMember.TUKA))
        Assert.Equal(taowood4.TaoMember.EYUKA, taowood4.PareMember(taowood4.TaoMember.EYUKA3))
        Assert.Equal(taowood4.TaoMember.KAIDAN, taowood4.PareMember(taowood4.TaoMember.KAIDAN3))
    End Sub

    ''' <summary>
    ''' The save prompt of an edited house closed with the window's close box, not a button, is a
    ''' cancel: File → New goes no further and the edit stays in the open house, still unsaved.
    ''' </summary>
    <Fact>
    Public Sub SavePromptClosedWithoutAButtonCancels()
        Dim frm As Taomainin = MainWindow()
        Assert.Equal(0, frm.NewProjectJob(CalcTests.SampleHouse()))
        frm.memhasira.PerformClick()
        Click(frm, 5.46!, 5.46!)
        Dim house As clstaoproject = taowood4.g_appdata
        Assert.True(house.g_modify)
        Dim shown As String = ""
        Dim t As New Timer With {.Interval = 300}
        AddHandler t.Tick, Sub()
                               Dim f As Form = Application.OpenForms.Cast(Of Form).LastOrDefault(Function(o) o.Modal)
                               If TypeOf f Is frmtaomsgbox Then
                                   f.Close()
                               ElseIf f IsNot Nothing Then
                                   shown &= f.GetType.Name & " " : f.Close()
                               End If
                           End Sub
        t.Start()
        frm.mnuNewJW.PerformClick()
        t.Stop()
        Assert.True(shown = "", shown)
        Assert.Same(house, taowood4.g_appdata)
        Assert.True(taowood4.g_appdata.g_modify)
        taowood4.g_appdata.g_modify = False
    End Sub
End Class
