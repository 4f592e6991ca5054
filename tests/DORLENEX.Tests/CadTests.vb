Imports System.IO
Imports Xunit
Imports DORLENEX

''' <summary>
''' Drawing export (DXF / JW-CAD). The Tools menu opens frmsakuzu only with the drawing licence;
''' the test calls the form's export routine directly. Run under xvfb-run with MONO_IOMAP=all.
''' </summary>
Public Class CadTests


    <Fact>
    Public Sub FramingPlanExportsAsWellFormedDxfWithAxesColumnsAndWalls()
        Dim dir As String = Path.Combine(Path.GetTempPath(), "dorlenex_cad_" & Guid.NewGuid.ToString("N"))
        Directory.CreateDirectory(dir)
        taowood4.g_apppath = dir
        taowood4.g_appini = New clsIniProf(Path.Combine(dir, "DORLENEX.ini"))
        Dim twh As String = CalcTests.SampleHouse()
        taowood4.g_apptype = taowooddata.ProjFileAppTag(twh)
        taowood4.g_appdata = New clstaoproject(twh)
        taowood4.g_appdata.NewJob(twh)
        taowooddata.TaoMemberRead(twh)

        Dim file As String = Path.Combine(dir, "fusezu1.dxf")
        Using frm As New frmsakuzu
            Assert.True(frm.SakuzuWrite(file, 1, True))
        End Using
        Dim lines() As String = System.IO.File.ReadAllLines(file, System.Text.Encoding.GetEncoding("shift_jis"))

        ' group code / value pairs, sections opened and closed, EOF last
        Assert.Equal(0, lines.Length Mod 2)
        Dim code As Integer
        For i As Integer = 0 To lines.Length - 1 Step 2
            Assert.True(Integer.TryParse(lines(i).Trim, code), "line " & (i + 1).ToString & ": " & lines(i))
        Next
        Dim open As Integer = 0
        Dim sections As New List(Of String)
        Dim layers As New List(Of String)
        Dim lineLayer As New Dictionary(Of String, Integer)
        Dim texts As New List(Of String)
        Dim ent As String = ""
        For i As Integer = 0 To lines.Length - 2 Step 2
            Dim c As String = lines(i).Trim
            Dim v As String = lines(i + 1)
            If c = "0" Then
                ent = v
                If v = "SECTION" Then open += 1 : sections.Add(lines(i + 3))
                If v = "ENDSEC" Then open -= 1
            ElseIf c = "2" AndAlso ent = "LAYER" Then
                layers.Add(v)
            ElseIf c = "8" AndAlso ent = "LINE" Then
                lineLayer(v) = If(lineLayer.ContainsKey(v), lineLayer(v), 0) + 1
            ElseIf c = "1" AndAlso ent = "TEXT" Then
                texts.Add(v)
            End If
        Next
        Assert.Equal(0, open)
        Assert.Equal(New String() {"HEADER", "TABLES", "ENTITIES"}, sections.ToArray)
        Assert.Equal("EOF", lines(lines.Length - 1))

        ' the house's columns, walls and axes, each on its own layer
        Assert.Contains("HASIRA1F", layers)
        Assert.Contains("EWALL1F", layers)
        Assert.Contains("AXIS1F", layers)
        Dim colms As Integer = 0
        For Each c As taowood4.TaoColm In taowood4.ColmMemberData(taowood4.TaoMember.HASIRA)
            If c.Pos.X <> 0 Then colms += 1
        Next
        Assert.True(colms > 0)
        Dim ind As Integer = 1 - taowood4.g_MemberProp(2).FirstKai
        Dim n1 As Integer = 0
        For n As Integer = 0 To taowood4.g_colm.GetLength(1) - 1
            If taowood4.g_colm(ind, n).Pos.X = 0 Then Exit For
            n1 += 1
        Next
        Assert.Equal(4 * n1, lineLayer("HASIRA1F"))
        Assert.True(lineLayer("EWALL1F") > 0)
        Assert.True(lineLayer("AXIS1F") > 0)
        Dim xname As String = taowood4.JikuNameX(taowood4.JikuNoX(taowood4.g_projmaxarea.pos1.X))
        Assert.Contains(xname, texts)
    End Sub

    ''' <summary>
    ''' JW-CAD text of the sample's 2F plan: every line is a command, with no template line left
    ''' holding its "{0} {1}" placeholders and no bare "ci" from a storey without posts.
    ''' </summary>
    <Fact>
    Public Sub FramingPlanExportsAsJwwTextWithoutBogusCommands()
        Dim dir As String = Path.Combine(Path.GetTempPath(), "dorlenex_cad_" & Guid.NewGuid.ToString("N"))
        Directory.CreateDirectory(dir)
        taowood4.g_apppath = dir
        taowood4.g_appini = New clsIniProf(Path.Combine(dir, "DORLENEX.ini"))
        Dim twh As String = CalcTests.SampleHouse()
        taowood4.g_apptype = taowooddata.ProjFileAppTag(twh)
        taowood4.g_appdata = New clstaoproject(twh)
        taowood4.g_appdata.NewJob(twh)
        taowooddata.TaoMemberRead(twh)

        Dim text As String
        Using frm As New frmsakuzu
            text = frm.SakuzuData(2, False)
        End Using
        Dim lines() As String = text.Split({vbCrLf}, StringSplitOptions.None)
        Assert.Contains(lines, Function(l) l.StartsWith("pt "))
        Assert.DoesNotContain(lines, Function(l) l.Contains("{0}") OrElse l.Trim = "ci")
    End Sub

    ''' <summary>
    ''' 入力支援 → 選択部材重複部分削除 on the sample's 1F 地震床 rectangle (X1–X9, Y1–Y7) under a
    ''' polygon 地震床 over X7–X9 and beyond: the overlap is cut, the rectangle becomes the polygon
    ''' X1–X7 (5.46 × 5.46) beside the other one (3.64 × 5.46)
    ''' </summary>
    <Fact>
    Public Sub OverlapCutOfRectangleKeepsThePolygonItMeets()
        Dim frm As Taomainin = MainTests.MainWindow()
        Assert.Equal(0, frm.NewProjectJob(CalcTests.SampleHouse()))
        Dim poly As PointF() = {New PointF(8.19, 2.73), New PointF(11.83, 2.73), New PointF(11.83, 8.19), New PointF(8.19, 8.19), New PointF(8.19, 2.73)}
        taowood4.TaoPolyMemberAdd(taowood4.TaoMember.EYUKA3, 1, taowood4.MakeTaoPolymember(poly, {1}))
        frm.iconf1.PerformClick()
        frm.memeyuka.PerformClick()
        frm.m_deformmember = taowood4.TaoMember.EYUKA
        frm.m_deformindex = 0
        frm.mnuaidxor.PerformClick()
        Dim k As Integer = 1 - taowood4.g_MemberProp(taowood4.TaoMember.EYUKA3).FirstKai
        Dim p = taowood4.PolyMemberData(taowood4.TaoMember.EYUKA3)
        Dim areas = Enumerable.Range(0, p.GetLength(1)).Select(Function(i) Math.Round(p(k, i).Area, 3)).Where(Function(a) a > 0)
        Assert.Equal({19.874, 29.812}, areas.OrderBy(Function(a) a))
        taowood4.g_appdata.g_modify = False
    End Sub
End Class
