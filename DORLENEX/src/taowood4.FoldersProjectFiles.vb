' Option Compare Text makes every = comparison and Select Case string match in this module
' case-insensitive, which FormLoaded and SiyouFileTrue rely on. The module gathers helpers for
' several jobs: size lists for combo boxes, undo strings for members, default folders under
' g_apppath, the project and template lists kept in g_appini, and saved form bounds. It also
' builds TaoLine outlines from poly, load and rect members, which GetEyukaLines and GetEyaneLines
' merge and de-duplicate. A string from MemberPreviousData is meant to be read back by
' UndoMemberIndex to find the same entry again by its coordinates. Floor numbers are turned into
' array rows by subtracting g_MemberProp(member).FirstKai.
Option Compare Text
Imports zenteNix
Imports cyvaRia
Partial Public Module taowood4
#Region "Macro Command Sample"
#End Region

#Region "Global taowood4 Value"
#End Region

#Region "Make Jww file"
#Region "Function"
#End Region
#End Region

#Region "Widthlist,heightlist"
    ''' <summary>
    ''' combbox_width widthlistの作成
    ''' </summary>
    ''' <param name="comb"></param>
    ''' <remarks></remarks>
    Friend Sub GerdWidthList(ByVal comb As ComboBox)
        ' Clearing first lets the sub be called again on the same box without adding the items
        ' twice.
        comb.Items.Clear()
        Dim list() As String = {"105", "120", "135", "150"}
        comb.Items.AddRange(list)
    End Sub
    ''' <summary>
    ''' combbox_height heightlistの作成
    ''' </summary>
    ''' <param name="comb"></param>
    ''' <remarks></remarks>
    Friend Sub GerdHeightList(ByVal comb As ComboBox)
        comb.Items.Clear()
        ' The first four values step by 15 (105 to 150), as in the width list; after that they
        ' step by 30 up to 450.
        Dim list() As String = {"105", "120", "135", "150", "180", "210", "240", "270", "300", "330",
                                "360", "390", "420", "450"}
        For i As Integer = 0 To list.Length - 1
            comb.Items.Add(list(i))
        Next
    End Sub
    ''' <summary>
    ''' height値のリストを作る
    ''' </summary>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Friend Function GerdHeightList() As Integer()
        ' Integer form of the same heights as the ComboBox overload; the two arrays must be kept
        ' in step by hand.
        Dim list() As Integer = {105, 120, 135, 150, 180, 210, 240, 270, 300, 330, 360, 390,
                                420, 450}

        Return list
    End Function
#End Region

#Region "BackupUndo"
    Friend Function MemberPreviousData(ByVal member As TaoMember, ByVal kaino As Integer,
                                       ByVal index As Integer) As String
        ' DrawTool decides which data accessor and which SaveData format are used below.
        Dim mtype As TaoMemberType = g_MemberProp(member).DrawTool
        Dim rtn As String = ""
        ' The row index is relative to the member's first floor: for example, kaino 3 with
        ' FirstKai 1 gives kai 2.
        Dim kai As Integer = kaino - g_MemberProp(member).FirstKai
        Select Case mtype
            Case TaoMemberType.LINE, TaoMemberType.LINERECT
                Dim ld As New TaoLoadMember
                ' SaveData is taken only when the accessor returns the requested index; otherwise
                ' rtn stays empty and no prefix is added.
                If LoadMemberData(member, kai, index, ld) = index Then
                    rtn = ld.SaveData
                End If
            Case TaoMemberType.POINT
                Dim clm As New TaoColm
                If ColmMemberData(member, kai, index, clm) = index Then
                    rtn = clm.SaveData
                End If
            Case TaoMemberType.RECT
                Dim rct As New TaoRectMember
                If RectMemberData(member, kai, index, rct) = index Then
                    rtn = rct.Savedata
                End If
            Case TaoMemberType.POLY
                Dim poly As New TaoPolyLoad
                If PolyMemberData(member, kai, index, poly) = index Then
                    rtn = poly.Savedata
                End If
        End Select
        ' The undo string has the form member/kaino/savedata. For example, member value 4 on floor
        ' 2 with save data "10,20,30,40" gives "4/2/10,20,30,40", which UndoMemberIndex splits on
        ' "/".
        If rtn <> "" Then rtn = member & "/" & kaino & "/" & rtn

        Return rtn
    End Function
    Friend Function UndoMemberIndex(ByVal undodata As String, ByRef member As TaoMember,
                                    ByRef kaino As Integer, ByRef mtype As TaoMemberType) As Integer
        ' An empty undo string yields -1 and leaves the ByRef outputs unchanged.
        If undodata = "" Then UndoMemberIndex = -1 : Exit Function
        ' Only data(2) is passed on, so any text after a further "/" in the save data is ignored.
        Dim data() As String = Split(undodata, "/")
        ' The parts are converted implicitly from string to the enum and to Integer, so a
        ' non-numeric part raises a conversion exception.
        member = data(0)
        kaino = data(1)
        mtype = g_MemberProp(member).DrawTool

        UndoMemberIndex = UndoMemberIndex(member, kaino, data(2))
    End Function
    Friend Function UndoMemberIndex(ByVal member As TaoMember, ByVal kaino As Integer,
                                    ByVal data As String) As Integer
        Dim mtype As TaoMemberType = g_MemberProp(member).DrawTool
        ' The save data is read as comma-separated coordinates: x1,y1 first, then x2,y2 for
        ' two-point types.
        Dim value() As String = Split(data, ",")
        Dim p1, p2 As PointF
        Dim index As Integer = -1
        ' Fewer than two fields cannot hold a point, so -1 is returned.
        If value.Length < 2 Then Return index
        ' This parses as (mtype = POLY) = False, so every type except POLY takes its first point
        ' from fields 0 and 1.
        If mtype = TaoMemberType.POLY = False Then
            p1.X = value(0) : p1.Y = value(1)
        Else
            index = index
        End If
        Select Case mtype
            Case TaoMemberType.POINT
                index = SearchColmTypeMember(kaino, member, p1, False)
            Case TaoMemberType.LINE
                ' LINE, LINERECT and RECT need at least four fields; with only two or three,
                ' value(2) or value(3) throws an index exception.
                p2.X = value(2) : p2.Y = value(3)
                index = SearchLineMember(kaino, member, p1, p2, False)
            Case TaoMemberType.LINERECT
                p2.X = value(2) : p2.Y = value(3)
                index = SearchLineRectMember(kaino, member, p1, p2, False)
            Case TaoMemberType.RECT
                p2.X = value(2) : p2.Y = value(3)
                index = SearchRectMember(kaino, member, p1, p2, False)
            Case TaoMemberType.POLY
                '最終数のポイントで比較
                If value.Length = 6 Then
                    p1.X = value(4) : p1.Y = value(5)
                Else
                    p1.X = value(1) : p1.Y = value(2)
                End If
                index = SearchPolyMember(kaino, member, p1, False)
        End Select
        UndoMemberIndex = index
    End Function
    Friend Function UndoMemberIndex(ByVal member As TaoMember, ByVal kaino As Integer,
                                    ByVal pos As PointF) As Integer
        ' This overload finds an entry from a point alone. POINT and POLY use the search helpers,
        ' while LINE, LINERECT and RECT scan the floor's row for an entry whose Pos1 is exactly
        ' pos.
        Dim mtype As TaoMemberType = g_MemberProp(member).DrawTool
        Dim index As Integer = -1, kai As Integer = kaino - g_MemberProp(member).FirstKai
        Select Case mtype
            Case TaoMemberType.POINT
                index = SearchColmTypeMember(kaino, member, pos, False)
            Case TaoMemberType.LINE, TaoMemberType.LINERECT
                Dim ld(,) As TaoLoadMember = LoadMemberData(member)
                ' GetLength(1) is the number of slots per floor. The first slot at distance 0
                ' wins, and index stays -1 when none matches.
                For i = 0 To ld.GetLength(1) - 1
                    If PointPointLength(pos, ld(kai, i).Pos1) = 0 Then
                        index = i : Exit For
                    End If
                Next
            Case TaoMemberType.RECT
                Dim rct(,) As TaoRectMember = RectMemberData(member)
                For i = 0 To rct.GetLength(1) - 1
                    If PointPointLength(pos, rct(kai, i).Pos1) = 0 Then
                        index = i : Exit For
                    End If
                Next
            Case TaoMemberType.POLY
                index = SearchPolyMember(kaino, member, pos, False)
        End Select
        UndoMemberIndex = index
    End Function
#End Region

#Region "Folder"
    ''' <summary>
    ''' 新しいフォルダーを作成し、全てのディレクトリとサブディレクトリを作成する。異常時は長さ0の文字を返す
    ''' </summary>
    ''' <param name="folder">フォルダ名</param>
    ''' <returns></returns>
    Friend Function MakeFolder(ByVal folder As String) As String
        Dim rtn As String
        Try
            ' CreateDirectory also creates any missing parent folders and does not fail when the
            ' folder already exists. Any exception makes the function return "".
            Dim info As System.IO.DirectoryInfo = System.IO.Directory.CreateDirectory(folder)
            rtn = folder
        Catch ex As Exception
            rtn = ""
        End Try
        Return rtn
    End Function

    ''' <summary>
    ''' Each file type maps to a fixed subfolder of g_apppath, and taoPropfile and taoSiyou share
    ''' the database folder. A type not listed here returns "".
    ''' </summary>
    Friend Function DefaultFolder(ByVal folder As TaoFileType) As String
        Dim rtn As String = ""
        Dim app As String = g_apppath
        Select Case folder
            Case TaoFileType.taoProject
                rtn = app & "\sample"
            Case TaoFileType.taoPropfile
                rtn = app & "\database"
            Case TaoFileType.taoSiyou
                rtn = app & "\database"
            Case TaoFileType.taoBackupfile
                rtn = app & "\backup"
            Case TaoFileType.taoJWcad
                rtn = app & "\jww"
                Dim batfile As String = rtn & "\tw-jw.bat"
                ' The jww folder is returned only when tw-jw.bat exists inside it; otherwise the
                ' result is "".
                If taofilesys.FileExists(batfile) = False Then rtn = ""
            Case TaoFileType.taoDrawfile
                rtn = app & "\drawdata"
            Case TaoFileType.taoWorkFile
                rtn = app & "\work"
            Case TaoFileType.taoDataFile
                rtn = app & "\data"
        End Select
        Return rtn
    End Function

#Region "Project"
    ''' <summary>
    ''' Reads the SEC_PROJ entries, or the sample names when that section is missing or empty, and
    ''' parses each "name,file,memo" string. An entry is kept only if its file, with a leading "..."
    ''' resolved, exists and passes ProJectFileTrue. The result can be an empty array.
    ''' </summary>
    Private Function GetProjectData() As ProjectData()
        '登録されたProjectData
        Dim s As String = SEC_PROJ
        Dim arr() As String = {}
        If g_appini.IsSection(s) Then arr = g_appini.GetSecsionDataes(s)
        If arr.Length = 0 Then
            arr = SampleProjectFileName()
        End If
        Dim inum As Integer = arr.Length
        Dim ar() As ProjectData = {}
        Dim num As Integer = 0
        For i As Integer = 0 To inum - 1
            Dim pd As ProjectData = projregdata2Projectdata(arr(i))
            Dim kfile As String = pd.filename
            ' A file name starting with "..." is stored relative to the application, so it is
            ' expanded before the existence check, while pd keeps the stored form.
            If kfile.IndexOf("...") = 0 Then kfile = taofile.taoRelative2FullPath(pd.filename)
            If taofilesys.FileExists(kfile) Then
                If ProJectFileTrue(kfile) = True Then
                    ' The array grows by one slot for each accepted entry, so ar holds exactly num
                    ' items.
                    ReDim Preserve ar(num)
                    ar(num) = pd
                    num += 1
                End If
            End If
        Next
        GetProjectData = ar
    End Function
    ''' <summary>
    ''' Appends to the registered list each sample project that SameProject does not find there.
    ''' Matched samples are marked by blanking their filename, and knum counts how many are left to
    ''' add.
    ''' </summary>
    Friend Function ProjectFileList() As ProjectData()
        Dim org As ProjectData() = GetProjectData()
        Dim chk() As ProjectData = SampleProjectFile()
        Dim knum As Integer = chk.Length
        For i As Integer = 0 To chk.Length - 1
            If SameProject(org, chk(i)) = True Then
                chk(i).filename = ""
                knum -= 1
            End If
        Next
        ' When every sample is already registered, org is returned as GetProjectData built it.
        If knum > 0 Then
            Dim num As Integer = org.Length
            For i As Integer = 0 To chk.Length - 1
                If chk(i).filename <> "" Then
                    ReDim Preserve org(num)
                    org(num) = chk(i)
                    num += 1
                End If
            Next
        End If
        ProjectFileList = org
    End Function
    Private Function SameProject(ByVal pd() As ProjectData, ByVal check As ProjectData) As Boolean
        SameProject = False
        Dim kfile As String = taofile.taoRelative2FullPath(check.filename)
        For i As Integer = 0 To pd.Length - 1
            Dim myfile As String = taofile.taoRelative2FullPath(pd(i).filename)
            ' String.IndexOf(String) is a case-sensitive culture comparison that Option Compare
            ' does not change. A registered path that merely contains the sample's full path also
            ' counts as the same project.
            If myfile.IndexOf(kfile) >= 0 Then
                Return True
            End If
        Next
    End Function
    Friend Function ProjectListData() As String()
        Dim ar() As ProjectData = GetProjectData()
        ' With no projects, num - 1 is -1 and rtn is a zero-length array.
        Dim num As Integer = ar.Count
        Dim rtn(num - 1) As String
        For i As Integer = 0 To num - 1
            ' Rebuilds the same "name,file,memo" layout that projregdata2Projectdata parses.
            rtn(i) = ar(i).projname & "," & ar(i).filename & "," & ar(i).projmemo
        Next
        Return rtn
    End Function
#End Region

    Friend Function GetExtension(ByVal filename As String) As String
        Dim rtn As String = System.IO.Path.GetExtension(filename)
        Return rtn
    End Function

    Friend Function ProJectFileTrue(ByVal filename As String) As Boolean
        Dim ext As String = GetExtension(filename)
        Dim project As String = ".twh"
        ' The check is a case-insensitive substring test on the extension, so ".TWH" passes, and
        ' the file must also exist.
        If ext.IndexOf(project, StringComparison.OrdinalIgnoreCase) >= 0 Then
            If taofilesys.FileExists(filename) = True Then Return True
        End If

        Return False
    End Function
    Friend Function IniFileTrue(ByVal filename As String) As Boolean
        Dim ext As String = GetExtension(filename)
        Dim inifile As String = ".twi"
        If ext.IndexOf(inifile, StringComparison.OrdinalIgnoreCase) >= 0 Then
            If taofilesys.FileExists(filename) = True Then Return True
        End If

        Return False
    End Function
    Friend Function SiyouFileTrue(ByVal filename As String, ByVal siyouname As String) As Boolean
        Dim rtn As Boolean = False
        Dim ext As String = GetExtension(filename)
        Dim siyou As String
        ' Thanks to Option Compare Text, siyouname matches taoSiyouName(1) to taoSiyouName(7)
        ' regardless of case. An unknown name returns False without touching the file system.
        Select Case siyouname
            Case taoSiyouName(1)
                siyou = ".fnh"
            Case taoSiyouName(2)
                siyou = ".twe"
            Case taoSiyouName(3)
                siyou = ".hin"
            Case taoSiyouName(4)
                siyou = ".twj"
            Case taoSiyouName(5)
                siyou = ".hor"
            Case taoSiyouName(6)
                siyou = ".wjs"
            Case taoSiyouName(7)
                siyou = ".twg"
            Case Else
                Return rtn
        End Select
        ' As in ProJectFileTrue, the extension test is a case-insensitive substring match followed
        ' by an existence check.
        If ext.IndexOf(siyou, StringComparison.OrdinalIgnoreCase) >= 0 Then
            If taofilesys.FileExists(filename) = True Then rtn = True
        End If

        Return rtn
    End Function
#End Region

#Region "NameConventer"
    Friend Function GetAppPath() As String
        ' Location is the full path of the running assembly, so this returns its folder.
        GetAppPath = System.IO.Path.GetDirectoryName(
            System.Reflection.Assembly.GetExecutingAssembly().Location)
    End Function

#End Region

#Region "ProjectData"
    Private Function projregdata2Projectdata(ByVal d As String) As ProjectData
        ' The string must have at least three comma fields or value(2) throws. A memo containing
        ' commas keeps only its first piece.
        Dim value() As String = Split(d, ",")
        Dim pd As ProjectData
        pd.projname = value(0)
        pd.filename = value(1)
        pd.projmemo = value(2)
        Return pd
    End Function
    ''' <summary>
    ''' Converts the ArrayList to strings, drops duplicates once "..." is expanded, rewrites the
    ''' section, and returns how many entries were written.
    ''' </summary>
    Friend Function SetProjectReg(ByVal arr As ArrayList) As Integer
        Dim d() As String = ProjectData2StringArr(arr)
        d = SameFileDel(d)
        Return SetProjectReg(d)
    End Function
    Friend Function ProjectData2StringArr(ByVal arr As ArrayList) As String()
        ' For an empty ArrayList num is -1 and both arrays are zero-length.
        Dim num As Integer = arr.Count - 1
        Dim pd(num) As ProjectData
        Dim rtn(num) As String
        For i As Integer = 0 To num
            ' Every item must be a boxed ProjectData, or this assignment fails with a cast
            ' exception.
            pd(i) = arr(i)
            rtn(i) = pd(i).projname & ","
            rtn(i) &= pd(i).filename & ","
            rtn(i) &= pd(i).projmemo
        Next
        Return rtn
    End Function
    '接続で同じファイルの時はたたない
    Friend Function SameFileDel(ByVal d() As String) As String()
        Dim arr As New ArrayList
        Dim kstr As String
        For i As Integer = 0 To d.Length - 1
            ' Replace swaps every "..." in the whole string for g_apppath, so a relative entry and
            ' its absolute form collapse to one. For example, "A,...\sample\x.twh,m" becomes "A,"
            ' & g_apppath & "\sample\x.twh,m".
            kstr = Replace(d(i), "...", g_apppath)
            ' ArrayList.Contains uses String.Equals, so entries differing only in case are both
            ' kept.
            If arr.Contains(kstr) = False Then arr.Add(kstr)
        Next
        Dim result() As String = arr.Cast(Of String).ToArray()
        SameFileDel = result
    End Function
    '接続モードはappini書き替え
    Friend Function SetProjectReg(ByVal d() As String) As Integer
        Dim s As String = SEC_PROJ
        Dim key As String = s, datas As String
        Dim arr As New ArrayList

        ' The whole section is deleted first so that keys left over from a longer earlier list do
        ' not survive. Keys are the section name plus a 1-based index, for example SEC_PROJ & "1".
        g_appini.IniSectionKeyDel(s)
        For i As Integer = 0 To d.Count - 1
            datas = d(i)
            ' The "..." expansion is repeated so that callers passing strings directly also store
            ' absolute paths.
            datas = Replace(datas, "...", g_apppath)
            If arr.Contains(datas) = False Then arr.Add(datas)
        Next
        For i As Integer = 0 To arr.Count - 1
            datas = arr(i)
            g_appini.WriteIniString(s, key & (i + 1).ToString, datas, g_appinifile)
        Next
        Return arr.Count
    End Function
#End Region

#Region "Templete Data"
    Friend Function GetTempleteData() As String()
        Dim s As String = SEC_TEMPLETE
        ' Returns the section's raw entries with no sample fallback, unlike GetProjectData.
        Dim arr() As String = g_appini.GetSecsionDataes(s)
        Return arr
    End Function
    '接続モードはappini書き替え
    Friend Function SetTempleteReg(ByVal d() As String) As Integer
        Dim s As String = SEC_TEMPLETE
        Dim key As String = s, datas As String
        Dim arr As New ArrayList

        ' Same rewrite-and-deduplicate scheme as SetProjectReg, but entries are stored exactly as
        ' given, with no "..." expansion.
        g_appini.IniSectionKeyDel(s)
        For i As Integer = 0 To d.Count - 1
            datas = d(i)
            If arr.Contains(datas) = False Then arr.Add(datas)
        Next
        For i As Integer = 0 To arr.Count - 1
            datas = arr(i)
            g_appini.WriteIniString(s, key & (i + 1).ToString, datas, g_appinifile)
        Next
        Return arr.Count
    End Function
#End Region

    Function ProjectData2String(pd As ArrayList) As ArrayList
        Dim arr As New ArrayList, pdd As ProjectData
        For i As Integer = 0 To pd.Count - 1
            pdd = pd(i)
            ' Each item is cast to ProjectData, so the ArrayList may hold only that type.
            arr.Add(pdd.Projregdata)
        Next
        Return arr
    End Function

#Region "FormSize"
    Friend Sub SetFormSize(frm As Form)
        Dim work As Size = zenteNix.ZenteNix.GetWorkArea(frm)
        Dim key, s As String
        key = frm.Name
        s = SEC_FORMSIZE
        ' Bounds are stored per form Name as "x,y,width,height", the format SaveFormSize writes.
        ' With no entry the form keeps its designer bounds.
        Dim datas As String = g_appini.GetIniString(s, key)
        If datas <> "" Then
            Dim rct As New Rectangle
            Dim darr() As String = Split(datas, ",")
            ' The fields are converted implicitly from string to Integer, so a malformed entry
            ' throws here.
            rct.X = darr(0) : rct.Y = darr(1)
            rct.Width = darr(2) : rct.Height = darr(3)
            zenteNix.ZenteNix.FormSizeSetShow(frm, rct)
        End If
    End Sub
    Friend Sub SaveFormSize(frm As Form)
        ' A minimized form is skipped so that its minimized position does not overwrite the last
        ' usable bounds.
        If frm.WindowState = FormWindowState.Minimized Then Exit Sub
        Dim key, s As String
        key = frm.Name
        s = SEC_FORMSIZE
        Dim arr(3) As String
        arr(0) = frm.Location.X.ToString
        arr(1) = frm.Location.Y.ToString
        arr(2) = frm.Width.ToString
        arr(3) = frm.Height.ToString
        Dim datas As String = Join(arr, ",")
        g_appini.WriteIniString(s, key, datas, g_appinifile)
    End Sub
#End Region

    ''' <summary>
    ''' 実行中のアセンブリからアセンブリ情報を取得
    ''' </summary>
    ''' <remarks></remarks>
    Friend Function GetAssemblyTile() As String
        ' アセンブリ情報を取得
        Dim aname As Reflection.AssemblyTitleAttribute =
            CType(Attribute.GetCustomAttribute(
            Reflection.Assembly.GetExecutingAssembly(),
            GetType(Reflection.AssemblyTitleAttribute)),
             Reflection.AssemblyTitleAttribute)
        ' This requires an AssemblyTitle attribute on the running assembly; without one aname is
        ' Nothing and reading Title throws.
        Return (aname.Title)
    End Function
    Friend Function FormLoaded(ByVal s As String) As Boolean
        ' Because of Option Compare Text, the form Name match is case-insensitive.
        For Each M As Form In System.Windows.Forms.Application.OpenForms
            If M.Name = s Then
                Return True
            End If
        Next
        Return False
    End Function
#Region "Poly Members Lines"
    ''' <summary>
    ''' taoPolyからx/y座標あり、指定値以外のポイント座標数＝ラインデータを作る
    ''' </summary>
    ''' <param name="PolyData"></param>
    ''' <param name="Lines"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Function MakePolyLines(ByVal PolyData As TaoPolyLoad,
                                  ByRef Lines() As TaoLine) As Integer
        Dim num As Integer = 0
        ' An X of 0 marks an unused point: a first point at X 0 means an empty poly, and a later
        ' one ends the walk.
        If PolyData.pos(0).X = 0 Then Return 0
        Dim i As Integer
        For i = 0 To PolyData.pos.Length - 2
            If PolyData.pos(i).X = 0 Then Exit For
            ' Segment num joins pos(i) to pos(i+1). Lines is resized as segments are added, so it
            ' may still hold segments when 0 is returned.
            ReDim Preserve Lines(num)
            Lines(num).pos1 = PolyData.pos(i)
            Lines(num).pos2 = PolyData.pos(i + 1)
            Lines(num).prop = 1
            num += 1
        Next
        If num = 3 Then num = num
        ' Only an outline of three or more segments counts; fewer returns 0.
        If num > 2 Then
            Return num
        Else
            Return 0
        End If
    End Function
    ''' <summary>
    ''' taoPoly内にポイントがあるか
    ''' </summary>
    ''' <param name="taopoly"></param>
    ''' <param name="pos"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Function taoPolyInside(ByVal taopoly As TaoPolyLoad, ByVal pos As PointF) As Integer
        Dim rtn As Integer, pnts() As PointF = taopoly.pos
        Dim min, max As PointF
        ' The bounding box is computed first and passed with the points to PolyInside, whose
        ' result is returned as is.
        PolyMinMax(pnts, min.X, min.Y, max.X, max.Y)
        rtn = PolyInside(pnts, pos, min, max)
        Return rtn
    End Function
    ''' <summary>
    ''' polya内にpolybが重なるかどうか
    ''' </summary>
    ''' <param name="polymem1"></param>
    ''' <param name="polymem2"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Function taoPolyPolyLap(ByVal polymem1 As TaoPolyLoad, ByVal polymem2 As TaoPolyLoad) As Boolean
        Dim p1() As PointF = polymem1.pos
        Dim p2() As PointF = polymem2.pos
        Return PolyPolyLap(p1, p2)
    End Function
#End Region

#Region "LoadMember Lines"
    ''' <summary>
    ''' LoadMemberからTaolineをつくる
    ''' </summary>
    ''' <param name="value"></param>
    ''' <param name="lines"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Function MakeLoadMemberLines(ByVal value As TaoLoadMember,
                          ByRef lines() As TaoLine) As Integer
        ' A Pos1.X of 0 means an empty member; 0 is returned and lines is left untouched.
        If value.Pos1.X = 0 Then Return 0
        ' Always four edges, in the order top (y1), right (x2), bottom (y2), left (x1). For
        ' example, corners (100,200) and (300,400), after To45Adust, give (100,200)-(300,200),
        ' (300,200)-(300,400), (100,400)-(300,400) and (100,200)-(100,400).
        ReDim lines(3)

        Dim x1, y1, x2, y2 As Single
        x1 = To45Adust(value.Pos1.X)
        y1 = To45Adust(value.Pos1.Y)
        x2 = To45Adust(value.Pos2.X)
        y2 = To45Adust(value.Pos2.Y)
        '横
        lines(0).pos1.X = x1 : lines(0).pos1.Y = y1
        lines(0).pos2.X = x2 : lines(0).pos2.Y = y1
        lines(0).prop = 1
        lines(1).pos1.X = x2 : lines(1).pos1.Y = y1
        lines(1).pos2.X = x2 : lines(1).pos2.Y = y2

        lines(1).prop = 1

        lines(2).pos1.X = x1 : lines(2).pos1.Y = y2
        lines(2).pos2.X = x2 : lines(2).pos2.Y = y2
        lines(2).prop = 1
        lines(3).pos1.X = x1 : lines(3).pos1.Y = y1
        lines(3).pos2.X = x1 : lines(3).pos2.Y = y2
        lines(3).prop = 1

        ' Always 4 when the member is not empty.
        Return lines.Length
    End Function
#End Region

#Region "Rect Members Lines"
    ''' <summary>
    ''' Rect　membersからTaolineデーターをつくる
    ''' </summary>
    ''' <param name="Value"></param>
    ''' <param name="Lines"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Function MakeRectMemberLines(ByRef Value As TaoRectMember,
                                     ByRef Lines() As TaoLine) As Integer
        ' Same four-edge construction as MakeLoadMemberLines, applied to a rect member; the two
        ' must change together. Value is not modified despite ByRef.
        If Value.Pos1.X = 0 Then Return 0
        ReDim Lines(3)

        Dim x1, y1, x2, y2 As Single
        x1 = To45Adust(Value.Pos1.X)
        y1 = To45Adust(Value.Pos1.Y)
        x2 = To45Adust(Value.Pos2.X)
        y2 = To45Adust(Value.Pos2.Y)
        '横
        Lines(0).pos1.X = x1 : Lines(0).pos1.Y = y1
        Lines(0).pos2.X = x2 : Lines(0).pos2.Y = y1
        Lines(0).prop = 1
        Lines(1).pos1.X = x2 : Lines(1).pos1.Y = y1
        Lines(1).pos2.X = x2 : Lines(1).pos2.Y = y2
        Lines(1).prop = 1

        Lines(2).pos1.X = x1 : Lines(2).pos1.Y = y2
        Lines(2).pos2.X = x2 : Lines(2).pos2.Y = y2
        Lines(2).prop = 1

        Lines(3).pos1.X = x1 : Lines(3).pos1.Y = y1
        Lines(3).pos2.X = x1 : Lines(3).pos2.Y = y2
        Lines(3).prop = 1

        Return Lines.Length
    End Function
#End Region

#Region "index or proptype Eyuka Lines Layer"
    ''' <summary>
    ''' widthindexとlayer=proptypeから絵遣り線をつくる
    ''' </summary>
    ''' <param name="kaino"></param>
    ''' <param name="kabedesumi"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Function GetEyukaLines(ByVal kaino As Integer,
                                  ByVal kabedesumi As Integer) As TaoLine()
        ' Walks the floor's rect entries in g_eyuka and then its poly entries in g_e3yuka. The
        ' sign of DamyData decides each entry: a positive result takes entries with B = 0, a
        ' negative one takes entries with D = 1 only when kabedesumi is not 1, and 0 skips the
        ' entry. From APPTYPE.C upward, negative entries also need EyukaOutlineGerd to find an
        ' outline.
        Dim knum As Integer, allnum As Integer = 0, snum As Integer, kai As Integer
        Dim eyukalines() As TaoLine = {}, alllines() As TaoLine = {}
        kai = kaino - g_MemberProp(TaoMember.EYUKA).FirstKai
        knum = g_eyuka.GetLength(1)
        Dim index As Integer
        For i = 0 To knum - 1
            ' The first slot with Pos1.X = 0 ends the row.
            If g_eyuka(kai, i).Pos1.X = 0 Then Exit For
            '寸法要素生成
            snum = 0
            index = DamyData(TaoMember.EYUKA, g_eyuka(kai, i).A)
            If index > 0 Then
                '長さのデーターはいらない
                If g_eyuka(kai, i).B = 0 Then
                    '高さパラメータ以外
                    snum = MakeRectMemberLines(g_eyuka(kai, i), eyukalines)
                End If
            ElseIf index < 0 Then
                '刻み位置絵遣りの時の加工
                If kabedesumi <> 1 AndAlso g_eyuka(kai, i).D = 1 Then
                    '2mwから。　床高系の壁の時必要
                    If g_apptype >= APPTYPE.C Then
                        '外枠データーが必要
                        Dim dpos() As PointF = Point2Poly(g_eyuka(kai, i).Pos1,
                                                          g_eyuka(kai, i).Pos2)
                        Dim onum As Integer
                        onum = EyukaOutlineGerd(dpos, kai)
                        If onum > 0 Then snum = MakeRectMemberLines(g_eyuka(kai, i), eyukalines)
                    Else
                        snum = MakeRectMemberLines(g_eyuka(kai, i), eyukalines)
                    End If
                End If
            End If
            ' The first contribution is copied into alllines; later ones are appended with
            ' AddLines, whose return value is the new total.
            If snum > 0 Then
                If allnum > 0 Then
                    allnum = AddLines(alllines, eyukalines)
                Else
                    ReDim alllines(snum - 1)
                    For m = 0 To snum - 1
                        alllines(m) = eyukalines(m)
                    Next
                    allnum = snum
                End If

            End If
        Next
        knum = g_e3yuka.GetLength(1)
        For i = 0 To knum - 1
            ' Poly rows end at the first entry with an Area of 0 rather than an X of 0.
            If g_e3yuka(kai, i).Area = 0 Then Exit For
            '寸法要素生成
            snum = 0
            index = DamyData(TaoMember.EYUKA3, g_e3yuka(kai, i).A)
            If index > 0 Then
                '長さのデーターはいらない
                If g_e3yuka(kai, i).B = 0 Then
                    '高さパラメータ以外
                    snum = MakePolyLines(g_e3yuka(kai, i), eyukalines)
                End If
            ElseIf index < 0 Then
                '刻み位置絵遣りの時の加工
                If kabedesumi <> 1 AndAlso g_e3yuka(kai, i).D = 1 Then
                    '2mwから。　床高系の壁の時必要
                    If g_apptype >= APPTYPE.C Then
                        '外枠データーが必要
                        Dim dpos() As PointF = g_e3yuka(kai, i).pos
                        Dim onum As Integer
                        onum = EyukaOutlineGerd(dpos, kai)
                        If onum > 0 Then snum = MakePolyLines(g_e3yuka(kai, i), eyukalines)
                    Else
                        snum = MakePolyLines(g_e3yuka(kai, i), eyukalines)
                    End If
                End If
            End If
            If snum > 0 Then
                If allnum > 0 Then
                    allnum = AddLines(alllines, eyukalines)
                Else
                    ReDim alllines(snum - 1)
                    For m = 0 To snum - 1
                        alllines(m) = eyukalines(m)
                    Next
                    allnum = snum
                End If
            End If
        Next
        ' Rect and poly outlines can share edges, so duplicates are removed once both passes are
        ' done.
        OverLapLineDel(alllines) '重複線削除

        Return alllines
    End Function
#End Region

    ''' <summary>
    ''' Gathers EYANE and EYANE3 lines for the floor and merges and de-duplicates them. It then
    ''' drops every line that LineOverLap finds overlapping a wall line from MakeKabeLines, and
    ''' de-duplicates again.
    ''' </summary>
    Friend Function GetEyaneLines(ByVal kaino As Integer) As TaoLine()
        Dim nanko1num As Integer,
            nanko2num As Integer
        Dim kai As Integer = kaino - g_MemberProp(TaoMember.EYANE).FirstKai
        Dim nanko1lines() As TaoLine = {},
        nanko2lines() As TaoLine = {}

        nanko1num = GetLines(kaino, TaoMember.EYANE, nanko1lines, 0)
        nanko2num = GetLines(kaino, TaoMember.EYANE3, nanko2lines, 0)
        Dim num As Integer = nanko1num + nanko2num
        ' When neither source has lines, the empty array is returned right away.
        If num = 0 Then Return nanko1lines
        '線データー大枠
        If (nanko1num * nanko2num) > 0 Then AddLines(nanko1lines, nanko2lines)
        If nanko1num = 0 Then nanko1lines = nanko2lines
        nanko1num = OverLapLineDel(nanko1lines)

        '壁範囲はずし
        Dim kabelines() As TaoLine = {},
        knum As Integer, tline As Integer
        knum = MakeKabeLines(kaino, kabelines)
        For i = 0 To nanko1num - 1
            For j = 0 To knum - 1

                tline = LineOverLap(nanko1lines(i), kabelines(j))
                If LineOverLapTrue(tline) = True Then
                    ' An overlapping line is marked by resetting pos1 to the default (0,0) point,
                    ' and one overlapping wall line is enough.
                    nanko1lines(i).pos1 = Nothing
                    Exit For
                End If
            Next
        Next
        nanko1num = OverLapLineDel(nanko1lines)
        ' A count of 0 after the second pass returns a fresh empty array.
        If nanko1num = 0 Then nanko1lines = {}
        Return nanko1lines
    End Function

End Module
