Imports System.IO
Imports Xunit
Imports DORLENEX

' The program keeps its project in module globals (g_appdata, g_apppath, g_MemberProp...), so
' tests that open projects must not run at the same time.
<Assembly: CollectionBehavior(CollectionBehavior.CollectionPerAssembly, DisableTestParallelization:=True)>

''' <summary>
''' Project files and settings: project save/open, INI read/write, relative paths.
''' Run under xvfb-run with MONO_IOMAP=all (ProjectSave stamps the ID through the main form's licence object).
''' </summary>
Public Class FileTests

    Private Shared Function TempDir() As String
        ' The folder name is the temp folder plus a GUID in "N" format (32 hex digits, no
        ' hyphens), so each test gets a fresh folder of its own.
        Dim d As String = Path.Combine(Path.GetTempPath(), "dorlenex_" & Guid.NewGuid.ToString("N"))
        Directory.CreateDirectory(d)
        Return d
    End Function


    ''' <summary>
    ''' Counts only the entries whose position X is not 0. The tests compare these counts before and
    ''' after a save rather than against fixed numbers.
    ''' </summary>
    Private Shared Function CountColm(member As taowood4.TaoMember) As Integer
        Dim n As Integer = 0
        For Each c As taowood4.TaoColm In taowood4.ColmMemberData(member)
            If c.Pos.X <> 0 Then n += 1
        Next
        Return n
    End Function

    ''' <summary>
    ''' Works the same way as CountColm, but for line members, judged by the first end point's X.
    ''' </summary>
    Private Shared Function CountLine(member As taowood4.TaoMember) As Integer
        Dim n As Integer = 0
        For Each l As taowood4.TaoLoadMember In taowood4.LoadMemberData(member)
            If l.Pos1.X <> 0 Then n += 1
        Next
        Return n
    End Function

    ''' <summary>
    ''' The app type is taken from the file before the project object is made. The member list is
    ''' read last, after NewJob, from the same file. Every call replaces the global project, which
    ''' is how a test reopens its own save.
    ''' </summary>
    Private Shared Sub OpenProject(filename As String)
        taowood4.g_apptype = taowooddata.ProjFileAppTag(filename)
        taowood4.g_appdata = New clstaoproject(filename)
        taowood4.g_appdata.NewJob(filename)
        taowooddata.TaoMemberRead(filename)
    End Sub

    ''' <summary>
    ''' the main form with its licence object made first, as in the program, then the sample opened
    ''' with a temporary folder as the application folder; returns that folder
    ''' </summary>
    Private Shared Function SampleOpenedInATempFolder() As String
        ' The global project is cleared before the main form is touched, so the form comes up with
        ' no house open.
        taowood4.g_appdata = Nothing
        ' The My.Forms default instance is created on first access and shared by every test, so a
        ' new licence object is set on it each time.
        Dim main As Taomainin = Global.DORLENEX.My.MyProject.Forms.Taomainin
        main.m_taolicence = New zenteNix.taoLicence
        Dim dir As String = TempDir()
        taowood4.g_apppath = dir
        taowood4.g_appini = New clsIniProf(Path.Combine(dir, "DORLENEX.ini"))
        ' The same sample is opened while the application and INI paths point into the temp
        ' folder.
        OpenProject(CalcTests.SampleHouse())
        Return dir
    End Function

    <Fact>
    Public Sub ProjectSavedAndOpenedAgainKeepsMembersAndSettings()
        ' As in the program, the main form (whose licence object stamps the save) is made before
        ' any project is open, and its Load (LoadJob) gives it the licence object.
        taowood4.g_appdata = Nothing
        ' These steps are the same as SampleOpenedInATempFolder, written out here so the machine
        ' check can run before the sample is opened.
        Dim main As Taomainin = Global.DORLENEX.My.MyProject.Forms.Taomainin
        main.m_taolicence = New zenteNix.taoLicence
        Dim dir As String = TempDir()
        taowood4.g_apppath = dir
        taowood4.g_appini = New clsIniProf(Path.Combine(dir, "DORLENEX.ini"))
        ' the shipped sample has no [Project] section: any machine may open it
        Assert.True(taowooddata.ProjectEditMachine(CalcTests.SampleHouse(), ""))
        OpenProject(CalcTests.SampleHouse())
        Dim name As String = taowood4.g_appdata.g_housename
        Assert.NotEqual("", name)
        Dim floors As Integer = taowood4.g_kaisuu
        Dim ewallspec As Integer = taowood4.g_appdata.g_clsewall.Count
        Dim colms As Integer = CountColm(taowood4.TaoMember.HASIRA)
        Dim walls As Integer = CountLine(taowood4.TaoMember.EWALL)
        Assert.True(colms > 0 AndAlso walls > 0)
        ' Both foundation indexes are set before saving and checked after reopening, so they must
        ' be written to and read from the file.
        taowood4.g_appdata.g_clskiso.g_fgbarindex = 3       ' foundation 主筋 2-D13, ベース配筋 D10@200
        taowood4.g_appdata.g_clskiso.g_basebarindex = 2
        ' One point load of 5.0 goes on floor 1 at (1.82, 1.82). The reopened project must hold
        ' exactly one, so the sample itself has none with a nonzero X.
        taowood4.TaoColmMemberAdd(taowood4.TaoMember.PLOAD, 1, taowood4.MaketaoColmMember(New Drawing.PointF(1.82F, 1.82F), {5.0F}))   ' a 1F 集中荷重

        Dim saved As String = Path.Combine(dir, "saved.twh")
        Assert.True(taowooddata.ProjectSave(saved, ".twh"))

        OpenProject(saved)
        ' A .twh file written by ProjectSave reads back as the APPJW type.
        Assert.Equal(taowood4.APPTYPE.APPJW, taowood4.g_apptype)
        Assert.Equal(name, taowood4.g_appdata.g_housename)
        Assert.Equal(floors, taowood4.g_kaisuu)
        Assert.Equal(ewallspec, taowood4.g_appdata.g_clsewall.Count)
        Assert.Equal(colms, CountColm(taowood4.TaoMember.HASIRA))
        Assert.Equal(walls, CountLine(taowood4.TaoMember.EWALL))
        Assert.Equal(1, CountColm(taowood4.TaoMember.PLOAD))
        Assert.Equal(3, taowood4.g_appdata.g_clskiso.g_fgbarindex)
        Assert.Equal(2, taowood4.g_appdata.g_clskiso.g_basebarindex)
    End Sub

    <Fact>
    Public Sub CoverTitleAndWindNotesOfManyLinesSurviveSaveAndOpen()
        Dim dir As String = SampleOpenedInATempFolder()
        taowood4.g_appdata.g_covertitle = "耐震診断書"
        ' The CRLF inside the value checks that a value of several lines comes back whole, not cut
        ' at its first line.
        taowood4.g_appdata.g_windnewsdata = "一行目" & vbCrLf & "二行目"

        Dim saved As String = Path.Combine(dir, "saved.twh")
        Assert.True(taowooddata.ProjectSave(saved, ".twh"))

        OpenProject(saved)
        Assert.Equal("耐震診断書", taowood4.g_appdata.g_covertitle)
        Assert.Equal("一行目" & vbCrLf & "二行目", taowood4.g_appdata.g_windnewsdata)
    End Sub

    <Fact>
    Public Sub ClockwisePolygonFloorSurvivesSaveAndOpen()
        Dim dir As String = SampleOpenedInATempFolder()
        ' a 1F seismic floor polygon clicked clockwise: its signed area is negative
        Dim poly As Drawing.PointF() = {New Drawing.PointF(15.47F, 12.74F), New Drawing.PointF(18.2F, 12.74F),
                                        New Drawing.PointF(18.2F, 10.01F), New Drawing.PointF(15.47F, 10.01F)}
        ' These points are clockwise in Y-up axes. The square is 2.73 × 2.73, so its signed area
        ' is about −7.45.
        taowood4.TaoPolyMemberAdd(taowood4.TaoMember.EYUKA3, 1, taowood4.MakeTaoPolymember(poly, {1.0F}))
        Assert.True(taowood4.g_e3yuka(0, 0).Area < 0)

        Dim saved As String = Path.Combine(dir, "saved.twh")
        Assert.True(taowooddata.ProjectSave(saved, ".twh"))

        OpenProject(saved)
        Assert.Equal(1, taowood4.g_e3yuka.GetLength(1))
        Assert.Equal(4, taowood4.g_e3yuka(0, 0).pos.Length)
        ' The vertex order must be kept. A reversed list starting at the same corner would put
        ' 15.47 at index 1, not 18.2.
        Assert.Equal(18.2F, taowood4.g_e3yuka(0, 0).pos(1).X)
    End Sub

    <Fact>
    Public Sub ProjectWithUpperCaseExtensionAndZaiProjectAreKnown()
        Dim dir As String = TempDir()
        taowood4.g_appini = New clsIniProf(Path.Combine(dir, "DORLENEX.ini"))
        ' This checks that the extension is recognised in upper case.
        Dim upper As String = Path.Combine(dir, "HOUSE.TWH")
        File.Copy(CalcTests.SampleHouse(), upper)
        Assert.Equal(taowood4.APPTYPE.APPJW, taowooddata.ProjFileAppTag(upper))
        Dim zai As String = Path.Combine(dir, "house.zah")
        ' A hand-written project is saved in code page 932. Its [Project] tag alone decides the
        ' type.
        File.WriteAllText(zai, "[Project]" & vbCrLf & "TAOWOOD4=TWZAIRAI" & vbCrLf & "MEMO=t" & vbCrLf & "[Gene]" & vbCrLf,
                          Text.Encoding.GetEncoding(932))
        Assert.Equal(taowood4.APPTYPE.APPZAI, taowooddata.ProjFileAppTag(zai))
    End Sub

    <Fact>
    Public Sub HouseWithColumnsOnlyOn1FHasMembers()
        Dim dir As String = TempDir()
        taowood4.g_apppath = dir
        taowood4.g_appini = New clsIniProf(Path.Combine(dir, "DORLENEX.ini"))
        ' the sample up to its first 1F column, then the member list ends
        Dim lines As New List(Of String)
        For Each l As String In File.ReadAllLines(CalcTests.SampleHouse(), Text.Encoding.GetEncoding(932))
            lines.Add(l)
            ' The matching COLM-F line is added before the loop exits, so exactly one column stays
            ' in the list.
            If l.StartsWith("COLM-F=") Then Exit For
        Next
        lines.Add("[MemberEnd]")
        Dim house As String = Path.Combine(dir, "one.twh")
        File.WriteAllText(house, String.Join(vbCrLf, lines) & vbCrLf, Text.Encoding.GetEncoding(932))
        OpenProject(house)
        Assert.Equal(1, CountColm(taowood4.TaoMember.HASIRA))
        Assert.True(taowood4.TaoMemberExist())
    End Sub

    <Fact>
    Public Sub HouseWithOnlyA1FSeismicFloorHasMembers()
        Dim dir As String = TempDir()
        taowood4.g_apppath = dir
        taowood4.g_appini = New clsIniProf(Path.Combine(dir, "DORLENEX.ini"))
        ' the sample up to its member list, which holds only the 1F seismic floor
        Dim lines As New List(Of String)
        For Each l As String In File.ReadAllLines(CalcTests.SampleHouse(), Text.Encoding.GetEncoding(932))
            ' The [Member] header line is added too, because the check runs before it is in the
            ' list. After that, only EYUKA-F lines pass.
            If l.StartsWith("EYUKA-F=") OrElse lines.Contains("[Member]") = False Then lines.Add(l)
        Next
        lines.Add("[MemberEnd]")
        Dim house As String = Path.Combine(dir, "floor.twh")
        File.WriteAllText(house, String.Join(vbCrLf, lines) & vbCrLf, Text.Encoding.GetEncoding(932))
        OpenProject(house)
        ' A highest index of 0 means exactly one seismic floor was read.
        Assert.Equal(0, taowood4.TaoMemberMaxIndex(taowood4.TaoMember.EYUKA))
        Assert.True(taowood4.TaoMemberExist())
    End Sub

    <Fact>
    Public Sub IniValueWrittenIsReadBackAndOtherLinesStay()
        Dim dir As String = TempDir()
        Dim ini As String = Path.Combine(dir, "a.ini")
        ' The line "=continued" has an empty key. The test checks below that the rewrite leaves it
        ' in place.
        File.WriteAllText(ini, "[Project]" & vbCrLf & "TAOWOOD4=J-WOOD" & vbCrLf & "=continued" & vbCrLf & "[Gene]" & vbCrLf & "PROJECTNAME=x" & vbCrLf,
                          Text.Encoding.GetEncoding(932))
        Dim p As New clsIniProf(ini)
        p.WriteIniString("Project", "MEMO", "軽い屋根", "")
        ' The section and key are given in lower case here, yet they find the upper-case entries,
        ' so lookup ignores case.
        Assert.Equal("軽い屋根", p.GetIniString("project", "memo", "", ""))
        Assert.Equal("J-WOOD", p("Project", "TAOWOOD4"))
        Assert.Equal("x", p.GetIniString("Gene", "PROJECTNAME"))
        ' the new key goes into its own section, the continuation line is kept
        Dim lines() As String = File.ReadAllLines(ini, Text.Encoding.GetEncoding(932))
        ' MEMO is added at the end of [Project], before [Gene], not at the end of the file.
        Assert.Equal({"[Project]", "TAOWOOD4=J-WOOD", "=continued", "MEMO=軽い屋根", "[Gene]", "PROJECTNAME=x"}, lines)
        ' A missing key gives back the default of 7.
        Assert.Equal(7, p.GetIniInteger("Project", "none", 7, ""))
        p.IniSectionKeyDel("Project")
        Assert.False(p.IsSection("Project"))
    End Sub

    <Fact>
    Public Sub RelativeAndFullPathTurnIntoEachOther()
        ' The application folder is a fixed Windows-style path, so the expected strings below can
        ' be literal.
        taowood4.g_apppath = "C:\app"
        ' The application folder part of the path is replaced by "...".
        Assert.Equal("...\sample\a.twh", taofile.taoRelativePath("C:\app\sample\a.twh"))
        Assert.Equal("C:\app\sample\a.twh", taofile.taoRelative2FullPath("...\sample\a.twh"))
        ' a path outside the application folder stays as it is, both ways
        Assert.Equal("C:\application\a.twh", taofile.taoRelativePath("C:\application\a.twh"))
        Assert.Equal("D:\x.twh", taofile.taoRelative2FullPath("D:\x.twh"))
    End Sub

    <Fact>
    Public Sub BackupNameStampReadsBackAsTheTimeItWasMade()
        Dim dir As String = TempDir()
        taowood4.g_apppath = dir
        taowood4.g_appini = New clsIniProf(Path.Combine(dir, "DORLENEX.ini"))
        taowood4.g_appdata = Nothing
        Dim t As Date = Now
        ' The time is cut to whole seconds because the name stamp carries no fraction. Without
        ' this, the parsed time could fall before t.
        Dim before As New Date(t.Year, t.Month, t.Day, t.Hour, t.Minute, t.Second)
        Dim name As String = taofile.BackUpFileName()
        Dim stamp As String = name.Substring(name.LastIndexOf("_") + 1).Replace(".twh", "")
        ' DateStringToDateTime and SameBackUp5 are private shared members of taowood4, so they are
        ' reached through reflection.
        Dim flags = Reflection.BindingFlags.Static Or Reflection.BindingFlags.NonPublic
        Dim d As Date = CDate(GetType(taowood4).GetMethod("DateStringToDateTime", flags).Invoke(Nothing, {stamp}))
        Assert.InRange(d, before, Now)
        ' six backups of one project: the five newest are kept, found by the same stamp
        Dim files(5) As String
        For i As Integer = 0 To 5
            files(i) = dir & "\backup\a_20240517 10000" & i & ".twh"
        Next
        Dim kept() As String = CType(GetType(taowood4).GetMethod("SameBackUp5", flags).Invoke(Nothing, {files}), String())
        ' The five newest come back newest first. The 100000 file, the oldest, is dropped.
        Assert.Equal({files(5), files(4), files(3), files(2), files(1)}, kept)
    End Sub

    <Fact>
    Public Sub BackupsOfTwoProjectsAreBothKept()
        ' Both names share one stamp but differ before the underscore, so each counts as its own
        ' project with one backup. Both are returned in the order given.
        Dim files() As String = {"C:\backup\a_20240517 100000.twh", "C:\backup\b_20240517 100000.twh"}
        Dim flags = Reflection.BindingFlags.Static Or Reflection.BindingFlags.NonPublic
        Dim kept() As String = CType(GetType(taowood4).GetMethod("SameBackUp5", flags).Invoke(Nothing, {files}), String())
        Assert.Equal(files, kept)
    End Sub

End Class
