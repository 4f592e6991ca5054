Option Compare Text
Imports zenteNix
Imports zenteNix.printSetting
Imports cyvaRia
Imports cyvaRia.clsListViewItemData
''' <summary>
''' Keeps one entry collection per finish category, eleven in all, and converts them to and from the
''' "KEY=text" lines of a .fnh file, printable specification text and list-view rows. Each category
''' has a token (ROOF, FLOR, BALC, MEMLOAD, WALL, INWALL, CEILING, WLOAD, PLOAD, MIXCOLM, MIXGIRD)
''' and a TaoFinish value. Every per-category method maps these by hand, so adding a category means
''' touching each Select Case.
''' </summary>
Public Class clsfinish
    Implements IDisposable
    ''' <summary>
    ''' Header block written at the top of a saved file. String.Format puts the memo into the single
    ''' placeholder, and each header line ends in CRLF so the following "[Data]" starts on its own
    ''' line.
    ''' </summary>
    Private Const header As String = "[Header]" & vbCrLf & _
"FileKey=FINISHLIST" & vbCrLf & _
"Memo={0}" & vbCrLf
    ''' <summary>
    ''' The collection fields are public and created in New, so the other methods call them without
    ''' null checks. A caller that assigns Nothing to one breaks those methods.
    ''' </summary>
    Public g_yukaload As twplanload
    Public g_balcload As twplanload
    Public g_yaneload As twplanload
    ''' <summary>
    ''' Ceiling uses a different collection type, but the class uses only the same members on it as
    ''' on the others: CountClear, Add, Count, AllSaveData, ListData and PrintData.
    ''' </summary>
    Public g_ceilingload As twceiling
    Public g_memload As twplanload
    Public g_wallload As twwallload
    Public g_inwallload As twwallload
    Public g_bunpuload As twwallload
    Public g_syuutyuload As twwallload
    Public g_mixhasira As twwallload
    Public g_mixhari As twwallload
    ''' <summary>
    ''' Set only by HeaderSet. ClsDataToListView, DataListViewSet and DataFileRead all write through
    ''' it, so HeaderSet must run before any of them.
    ''' </summary>
    Friend TaoListView1 As TaoListView
    ''' <summary>
    ''' Five column titles. The row text from ToListViewData supplies four comma-separated fields,
    ''' matching the last four titles: category name, entry name, data and numeric category.
    ''' </summary>
    Private m_projheader As String() = {"No", "仕上げ区分", "名称", "データ", "TaoFinish"}
    Private m_projalign As String() = {"l", "l", "l", "t", "l"}
    ''' <summary>
    ''' Column widths, one per entry in m_projheader, passed with the titles and alignments to
    ''' TaoHeaderInitSet.
    ''' </summary>
    Private m_projwidth As Integer() = {4, 12, 20, -1000, 0}
    Friend lstviewscale As Single = 1.0!

    ''' <summary>
    ''' Replaces the contents of one category: it clears the collection, then adds the
    ''' CRLF-separated lines as an array and returns the new Count. UCase makes the tag
    ''' case-insensitive, so "wall" and "WALL" both reach the wall collection. Empty data or an
    ''' unknown tag returns 0 and leaves every collection unchanged.
    ''' </summary>
    Friend Function KeyDataSet(tag As String, data As String) As Integer
        If data = "" Then Return 0
        ' A trailing CRLF in data yields an empty last element, and Add receives it like any other
        ' line.
        Dim str1() As String = Split(data, vbCrLf)
        Dim str2(-1) As String
        Dim ret As Integer = 0
        Select Case UCase(tag)
            Case "WALL"
                g_wallload.CountClear()
                g_wallload.Add(str1)
                ret = g_wallload.Count
            Case "INWALL"
                g_inwallload.CountClear()
                g_inwallload.Add(str1)
                ret = g_inwallload.Count
            Case "ROOF"
                g_yaneload.CountClear()
                g_yaneload.Add(str1)
                ret = g_yaneload.Count
            Case "FLOR"
                g_yukaload.CountClear()
                g_yukaload.Add(str1)
                ret = g_yukaload.Count
            Case "BALC"
                g_balcload.CountClear()
                g_balcload.Add(str1)
                ret = g_balcload.Count
            Case "MEMLOAD"
                g_memload.CountClear()
                g_memload.Add(str1)
                ret = g_memload.Count
            Case "CEILING"
                g_ceilingload.CountClear()
                g_ceilingload.Add(str1)
                ret = g_ceilingload.Count
            Case "WLOAD"
                g_bunpuload.CountClear()
                g_bunpuload.Add(str1)
                ret = g_bunpuload.Count
            Case "PLOAD"
                g_syuutyuload.CountClear()
                g_syuutyuload.Add(str1)
                ret = g_syuutyuload.Count
            Case "MIXCOLM"
                g_mixhasira.CountClear()
                g_mixhasira.Add(str1)
                ret = g_mixhasira.Count
            Case "MIXGIRD"
                g_mixhari.CountClear()
                g_mixhari.Add(str1)
                ret = g_mixhari.Count
        End Select
        Return ret
    End Function

    ''' <summary>
    ''' Returns the eleven tokens joined by commas. DataFileRead and DataFile2ClsAdd split this back
    ''' and pair each key with the read text by index, so this order also sets the row order in
    ''' DataFileRead.
    ''' </summary>
    Friend Function FinishKeys() As String
        Dim keys() As String = {"ROOF", "FLOR", "BALC", "MEMLOAD", "WALL", "INWALL", "CEILING", "WLOAD", "PLOAD", "MIXCOLM", "MIXGIRD"}
        Dim ret As String = Join(keys, ",")
        Return ret
    End Function

    ''' <summary>
    ''' Creates every collection up front, so the counts, save data and list data are all available,
    ''' though empty, immediately after construction.
    ''' </summary>
    Public Sub New()
        g_yukaload = New twplanload
        g_balcload = New twplanload
        g_yaneload = New twplanload
        g_ceilingload = New twceiling
        g_memload = New twplanload

        g_wallload = New twwallload
        g_inwallload = New twwallload
        g_bunpuload = New twwallload
        g_syuutyuload = New twwallload
        g_mixhasira = New twwallload
        g_mixhari = New twwallload
    End Sub
    ''' <summary>
    ''' Builds one "KEY=text" line per category. ROOF, FLOR and WALL are always written, even when
    ''' empty. The other categories appear only when they hold at least one entry, so the result is
    ''' never an empty string.
    ''' </summary>
    Friend Function FinishSaveData() As String
        Dim ret As String = ""
        ret &= "ROOF=" & g_yaneload.AllSaveData() & vbCrLf
        ret &= "FLOR=" & g_yukaload.AllSaveData() & vbCrLf
        If g_balcload.Count > 0 Then ret &= "BALC=" & g_balcload.AllSaveData() & vbCrLf
        If g_memload.Count > 0 Then ret &= "MEMLOAD=" & g_memload.AllSaveData() & vbCrLf
        ret &= "WALL=" & g_wallload.AllSaveData() & vbCrLf
        If g_inwallload.Count > 0 Then ret &= "INWALL=" & g_inwallload.AllSaveData() & vbCrLf
        If g_ceilingload.Count > 0 Then ret &= "CEILING=" & g_ceilingload.AllSaveData() & vbCrLf
        If g_bunpuload.Count > 0 Then ret &= "WLOAD=" & g_bunpuload.AllSaveData() & vbCrLf
        If g_syuutyuload.Count > 0 Then ret &= "PLOAD=" & g_syuutyuload.AllSaveData() & vbCrLf
        If g_mixhasira.Count > 0 Then ret &= "MIXCOLM=" & g_mixhasira.AllSaveData() & vbCrLf
        If g_mixhari.Count > 0 Then ret &= "MIXGIRD=" & g_mixhari.AllSaveData() & vbCrLf
        Return ret
    End Function
    ''' <summary>
    ''' Maps a TaoFinish value to its collection's Count. A value not listed here returns 0.
    ''' </summary>
    Friend Function FinishDataCount(Finish As TaoFinish) As Integer
        Dim cnt As Integer = 0
        Select Case Finish
            Case TaoFinish.FinishRoof
                cnt = g_yaneload.Count
            Case TaoFinish.FinishFlor
                cnt = g_yukaload.Count
            Case TaoFinish.FinishBalc
                cnt = g_balcload.Count
            Case TaoFinish.FinishWall
                cnt = g_wallload.Count
            Case TaoFinish.FinishInwall
                cnt = g_inwallload.Count
            Case TaoFinish.FinishCeiling
                cnt = g_ceilingload.Count
            Case TaoFinish.FinishWload
                cnt = g_bunpuload.Count
            Case TaoFinish.FinishPLoad
                cnt = g_syuutyuload.Count
            Case TaoFinish.FinishMixGird
                cnt = g_mixhari.Count
            Case TaoFinish.FinishMixColm
                cnt = g_mixhasira.Count
            Case TaoFinish.FinishMemLoad
                cnt = g_memload.Count
        End Select
        Return cnt
    End Function
    ''' <summary>
    ''' Builds a one-line summary such as "&lt;name&gt;(3) " for each category, with a trailing
    ''' space after each entry. It relies on the numeric order of TaoFinish: it starts at FinishRoof
    ''' and steps by one while the value is at most 7. The mixed girder and column counts are
    ''' appended only when g_appdata.g_mixstruct is set.
    ''' </summary>
    Friend Function FinishDataCount() As String
        Dim cnt As Integer
        Dim Name As String
        Dim ret As String = ""
        Dim Finish As TaoFinish = TaoFinish.FinishRoof
        Do
            cnt = FinishDataCount(Finish)
            Name = TaoFinishName(Finish)
            ret &= Name & "(" & cnt.ToString & ") "
            ' Adding to an enum variable increments its underlying integer, so the next category
            ' is whatever TaoFinish value follows numerically.
            Finish += 1
        Loop While Finish <= 7
        If g_appdata.g_mixstruct Then
            Finish = TaoFinish.FinishMixGird
            cnt = FinishDataCount(Finish)
            Name = TaoFinishName(Finish)
            ret &= Name & "(" & cnt.ToString & ") "

            Finish = TaoFinish.FinishMixColm
            cnt = FinishDataCount(Finish)
            Name = TaoFinishName(Finish)
            ret &= Name & "(" & cnt.ToString & ") "
        End If
        Return ret
    End Function
    ''' <summary>
    ''' Returns the ListData lines of one category. A value outside the listed cases returns the
    ''' empty array created by ret(-1).
    ''' </summary>
    Friend Function FinishData(Finish As TaoFinish) As String()
        Dim ret(-1) As String
        Select Case Finish
            Case TaoFinish.FinishRoof
                ret = g_yaneload.ListData
            Case TaoFinish.FinishFlor
                ret = g_yukaload.ListData
            Case TaoFinish.FinishBalc
                ret = g_balcload.ListData
            Case TaoFinish.FinishMemLoad
                ret = g_memload.ListData
            Case TaoFinish.FinishWall
                ret = g_wallload.ListData
            Case TaoFinish.FinishInwall
                ret = g_inwallload.ListData
            Case TaoFinish.FinishCeiling
                ret = g_ceilingload.ListData
            Case TaoFinish.FinishWload
                ret = g_bunpuload.ListData
            Case TaoFinish.FinishPLoad
                ret = g_syuutyuload.ListData
            Case TaoFinish.FinishMixGird
                ret = g_mixhari.ListData
            Case TaoFinish.FinishMixColm
                ret = g_mixhasira.ListData
        End Select
        Return ret
    End Function

    ''' <summary>
    ''' Writes only when the extension is .fnh, compared case-insensitively. Any other extension
    ''' returns False without touching the disk. The file contains the header, "[Data]", the
    ''' "KEY=text" lines and a final "EOF" with no line break after it. The file is overwritten in
    ''' Shift_JIS. The result is True only if Write completed.
    ''' </summary>
    Friend Function Save(filename As String, memo As String) As Boolean
        Dim data As String = FinishSaveData()
        If data = "" Then Return False
        Dim alldata As String
        Dim ret As Boolean = False
        Dim ext As String = System.IO.Path.GetExtension(filename)
        If String.Equals(ext, ".fnh", StringComparison.OrdinalIgnoreCase) Then
            alldata = String.Format(header, memo)
            alldata &= "[Data]" & vbCrLf
            alldata &= data
            alldata &= "EOF"

            ' False means overwrite rather than append. An exception from opening the file is not
            ' caught here and reaches the caller.
            Dim objFso As New System.IO.StreamWriter(filename, False, System.Text.Encoding.GetEncoding("shift_jis"))
            Try
                objFso.Write(alldata)
                ret = True
            Catch ex As Exception
                ' A write exception is swallowed here, so ret stays False and the Close below
                ' still runs.
                ex = ex
            End Try
            objFso.Close()
        End If
        Return ret
    End Function


    ''' <summary>
    ''' Print text for entry number siyouno of one category. Callers pass 1-based numbers (i + 1).
    ''' An unlisted category returns "".
    ''' </summary>
    Friend Function FinishPrintData(Finish As TaoFinish, siyouno As Integer) As String
        Dim data As String = ""
        Select Case Finish
            Case TaoFinish.FinishRoof
                data = g_yaneload.PrintData(siyouno)
            Case TaoFinish.FinishFlor
                data = g_yukaload.PrintData(siyouno)
            Case TaoFinish.FinishBalc
                data = g_balcload.PrintData(siyouno)
            Case TaoFinish.FinishWall
                data = g_wallload.PrintData(siyouno)
            Case TaoFinish.FinishInwall
                data = g_inwallload.PrintData(siyouno)
            Case TaoFinish.FinishCeiling
                data = g_ceilingload.PrintData(siyouno)
            Case TaoFinish.FinishWload
                data = g_bunpuload.PrintData(siyouno)
            Case TaoFinish.FinishPLoad
                data = g_syuutyuload.PrintData(siyouno)
            Case TaoFinish.FinishMixGird
                data = g_mixhari.PrintData(siyouno)
            Case TaoFinish.FinishMixColm
                data = g_mixhasira.PrintData(siyouno)
            Case TaoFinish.FinishMemLoad
                data = g_memload.PrintData(siyouno)
        End Select
        Return data
    End Function
    ''' <summary>
    ''' Prints each category block at x = 10, starting from the printer's current y. Each TAO_String
    ''' call returns the y for the next block, and the last y is returned so the caller can continue
    ''' below.
    ''' </summary>
    Friend Function SiyouPrint(Optional useonly As Boolean = False) As Single
        Dim xpoint As Single = 10 '仕様用左x座標
        Dim y As Single = g_print.tao_CurrentY
        Dim data() As String = SiyouPrintData(useonly)
        Dim i As Integer
        For i = 0 To data.Length - 1
            y = g_print.TAO_String(data(i), xpoint, y, 0)
        Next
        Return y
    End Function
    ''' <summary>
    ''' Collects the block text of each category from FinishRoof up to value 10, stepping by one.
    ''' Categories with no text are left out, so an empty array means nothing to print.
    ''' </summary>
    Friend Function SiyouPrintData(Optional useonly As Boolean = False) As String()
        Dim data As String
        Dim retdata(-1) As String
        Dim retcnt As Integer = 0
        Dim Finish As TaoFinish = TaoFinish.FinishRoof
        Do
            data = SiyouPrintData(Finish, useonly)
            If data <> "" Then
                ReDim Preserve retdata(retcnt)
                retdata(retcnt) = data
                retcnt += 1
            End If

            Finish += 1
        Loop While Finish <= 10
        Return retdata
    End Function
    ''' <summary>
    ''' Builds one category block: the category name, a blank line, then the print text of each
    ''' entry. With useonly, only entries whose number UseCheck finds in the placed members are
    ''' kept, but ceiling entries are always kept. For example, with entries 1 to 3 where only 2 is
    ''' used, only entry 2's text appears.
    ''' </summary>
    Friend Function SiyouPrintData(Finish As TaoFinish, Optional useonly As Boolean = False) As String
        Dim str As String
        Dim retstr As String = ""
        ' Starts True so that when useonly is False every entry passes the test below without
        ' calling UseCheck.
        Dim used As Boolean = True

        Dim cnt As Integer = FinishDataCount(Finish)
        For i = 0 To cnt - 1
            If useonly = True Then
                used = UseCheck(Finish, i + 1)
            End If
            If used = True OrElse Finish = TaoFinish.FinishCeiling Then
                str = FinishPrintData(Finish, i + 1)
                If str <> "" Then retstr &= str & vbCrLf
            End If
        Next
        If retstr <> "" Then
            ' Puts two full-width spaces after every line break so the entries after the first are
            ' indented. The prefix below indents the first entry the same way.
            str = Replace(retstr, vbCrLf, vbCrLf & "　　")
            str = Trim(str)
            retstr = TaoFinishName(Finish) & vbCrLf & vbCrLf & "　　" & str
        End If
        Return retstr
    End Function
    ''' <summary>
    ''' Tells whether spec number siyouno is referenced by field A of any placed member in the
    ''' taowood4 arrays for this category. MemLoad and Wall use their own checks. Arrays a category
    ''' does not assign stay empty and their loops run zero times, so Ceiling and any unlisted value
    ''' return False.
    ''' </summary>
    Private Function UseCheck(Finish As TaoFinish, siyouno As Integer) As Boolean
        If Finish = TaoFinish.FinishMemLoad Then
            Dim ret As Boolean = MemLoadUseCheck(siyouno)
            Return ret
        End If
        If Finish = TaoFinish.FinishWall Then
            Return WallLoadUseCheck(siyouno)
        End If

        ' Bounds of -1 give zero length in both dimensions, so GetLength returns 0 for any array
        ' the Select below leaves untouched.
        Dim g_yane(-1, -1) As TaoLoadMember
        Dim g_3yane(-1, -1) As TaoPolyLoad
        Dim g_eyane(-1, -1) As TaoRectMember
        Dim g_e3yane(-1, -1) As TaoPolyLoad
        Dim g_rchasira(-1, -1) As TaoColm

        Select Case Finish
            Case TaoFinish.FinishRoof
                g_yane = taowood4.g_yane
                g_3yane = taowood4.g_3yane
                g_eyane = taowood4.g_eyane
                g_e3yane = taowood4.g_e3yane
            Case TaoFinish.FinishFlor
                g_yane = taowood4.g_yuka
                g_3yane = taowood4.g_3yuka
                g_eyane = taowood4.g_eyuka
                g_e3yane = taowood4.g_e3yuka
            Case TaoFinish.FinishBalc
                g_yane = taowood4.g_balc
                g_3yane = taowood4.g_3balc
                g_eyane = taowood4.g_ebalc
                g_e3yane = taowood4.g_e3balc
            Case TaoFinish.FinishWall
                g_yane = taowood4.g_wall
            Case TaoFinish.FinishInwall
                g_yane = taowood4.g_inwall
            Case TaoFinish.FinishWload
                g_yane = taowood4.g_wload
            Case TaoFinish.FinishPLoad
                g_rchasira = taowood4.g_pload
            Case TaoFinish.FinishMixGird
                g_yane = taowood4.g_rchari
            Case TaoFinish.FinishMixColm
                g_rchasira = taowood4.g_rchasira
        End Select
        ' The first index is a row and the second an entry within it. A member whose Pos1.X is 0
        ' ends that row, and Exit For leaves only the inner loop, so scanning resumes with the
        ' next row.
        Dim x, y As Integer
        For x = 0 To g_eyane.GetLength(0) - 1
            For y = 0 To g_eyane.GetLength(1) - 1
                If g_eyane(x, y).Pos1.X = 0 Then Exit For
                If g_eyane(x, y).A = siyouno Then
                    Return True
                End If
            Next
        Next

        For x = 0 To g_e3yane.GetLength(0) - 1
            For y = 0 To g_e3yane.GetLength(1) - 1
                ' Polygon entries use Area = 0 rather than a position as the end-of-row mark.
                If g_e3yane(x, y).Area = 0 Then Exit For
                If g_e3yane(x, y).A = siyouno Then
                    Return True
                End If
            Next
        Next
        For x = 0 To g_rchasira.GetLength(0) - 1
            For y = 0 To g_rchasira.GetLength(1) - 1
                ' Column-type entries mark the end of a row with Pos.X = 0.
                If g_rchasira(x, y).Pos.X = 0 Then Exit For
                If g_rchasira(x, y).A = siyouno Then
                    Return True
                End If
            Next
        Next
        For x = 0 To g_yane.GetLength(0) - 1
            For y = 0 To g_yane.GetLength(1) - 1
                If g_yane(x, y).Pos1.X = 0 Then Exit For
                If g_yane(x, y).A = siyouno Then
                    Return True
                End If
            Next
        Next

        For x = 0 To g_3yane.GetLength(0) - 1
            For y = 0 To g_3yane.GetLength(1) - 1
                If g_3yane(x, y).Area = 0 Then Exit For
                If g_3yane(x, y).A = siyouno Then
                    Return True
                End If
            Next
        Next

        Return False
    End Function
    ''' <summary>
    ''' Looks for spec number siyouno among roof, floor and balcony members, including polygon ones.
    ''' Roof members are matched on field C, while floor and balcony members are matched on field A.
    ''' For example, 2 counts as used if a roof member has C = 2 or a floor member has A = 2.
    ''' </summary>
    Private Function MemLoadUseCheck(siyouno As Integer) As Boolean
        Dim g_yane(-1, -1) As TaoLoadMember
        Dim g_3yane(-1, -1) As TaoPolyLoad
        Dim i As Integer
        For i = 0 To 2
            Select Case i
                Case 0
                    g_yane = taowood4.g_yane
                    g_3yane = taowood4.g_3yane
                Case 1
                    g_yane = taowood4.g_yuka
                    g_3yane = taowood4.g_3yuka
                Case 2
                    g_yane = taowood4.g_balc
                    g_3yane = taowood4.g_3balc
            End Select
            Dim x, y As Integer
            For x = 0 To g_yane.GetLength(0) - 1
                For y = 0 To g_yane.GetLength(1) - 1
                    If g_yane(x, y).Pos1.X = 0 Then Exit For
                    If i = 0 Then
                        If g_yane(x, y).C = siyouno Then
                            Return True
                        End If
                    Else
                        If g_yane(x, y).A = siyouno Then
                            Return True
                        End If
                    End If
                Next
            Next

            For x = 0 To g_3yane.GetLength(0) - 1
                For y = 0 To g_3yane.GetLength(1) - 1
                    If g_3yane(x, y).Area = 0 Then Exit For
                    If i = 0 Then
                        If g_3yane(x, y).C = siyouno Then
                            Return True
                        End If
                    Else
                        If g_3yane(x, y).A = siyouno Then
                            Return True
                        End If
                    End If
                Next
            Next
        Next
        Return False
    End Function
    ''' <summary>
    ''' A wall spec counts as used if field A of any member in g_wall or in g_tesuri equals siyouno.
    ''' Each row is scanned up to its first member with Pos1.X = 0.
    ''' </summary>
    Private Function WallLoadUseCheck(siyouno As Integer) As Boolean
        Dim g_yane(,) As TaoLoadMember = taowood4.g_wall
        Dim x, y As Integer
        For x = 0 To g_yane.GetLength(0) - 1
            For y = 0 To g_yane.GetLength(1) - 1
                If g_yane(x, y).Pos1.X = 0 Then Exit For
                If g_yane(x, y).A = siyouno Then
                    Return True
                End If
            Next
        Next

        g_yane = taowood4.g_tesuri
        For x = 0 To g_yane.GetLength(0) - 1
            For y = 0 To g_yane.GetLength(1) - 1
                If g_yane(x, y).Pos1.X = 0 Then Exit For
                If g_yane(x, y).A = siyouno Then
                    Return True
                End If
            Next
        Next
        Return False
    End Function

    ''' <summary>
    ''' Returns the FinishLoadData of each in-use entry: roof first, then floor, balcony and
    ''' member-load entries. Unused entries are skipped, so the array can be shorter than the total
    ''' count or empty.
    ''' </summary>
    Friend Function HorizonLoadData() As String()
        Dim retdata(-1) As String
        Dim retcnt As Integer = 0
        Dim used As Boolean
        Dim i As Integer
        For i = 0 To g_yaneload.Count - 1
            used = UseCheck(TaoFinish.FinishRoof, i + 1)
            If used = True Then
                ReDim Preserve retdata(retcnt)
                retdata(retcnt) = g_yaneload.FinishLoadData(i + 1)
                retcnt += 1
            End If
        Next
        For i = 0 To g_yukaload.Count - 1
            used = UseCheck(TaoFinish.FinishFlor, i + 1)
            If used = True Then
                ReDim Preserve retdata(retcnt)
                retdata(retcnt) = g_yukaload.FinishLoadData(i + 1)
                retcnt += 1
            End If
        Next

        For i = 0 To g_balcload.Count - 1
            used = UseCheck(TaoFinish.FinishBalc, i + 1)
            If used = True Then
                ReDim Preserve retdata(retcnt)
                retdata(retcnt) = g_balcload.FinishLoadData(i + 1)
                retcnt += 1
            End If
        Next

        For i = 0 To g_memload.Count - 1
            ' Calls MemLoadUseCheck directly, which is the same check UseCheck would make for
            ' FinishMemLoad.
            used = MemLoadUseCheck(i + 1)
            If used = True Then
                ReDim Preserve retdata(retcnt)
                retdata(retcnt) = g_memload.FinishLoadData(i + 1)
                retcnt += 1
            End If
        Next

        Return retdata
    End Function
    ''' <summary>
    ''' Concatenates the records of categories from FinishRoof up to value 10, stepping by one. The
    ''' first non-empty result is taken as is, and each later one is appended by copying both arrays
    ''' into a new one of the combined length.
    ''' </summary>
    Friend Function GetFinishTypeData() As FinishTypeData()
        Dim retdata(-1) As FinishTypeData
        Dim data As FinishTypeData()
        Dim Finish As TaoFinish = TaoFinish.FinishRoof
        Do
            data = GetFinishTypeData(Finish)
            If data.Length > 0 Then
                If retdata.Length = 0 Then
                    retdata = data
                Else
                    Dim tmp(retdata.Length + data.Length - 1) As FinishTypeData
                    Array.Copy(retdata, tmp, retdata.Length)
                    Array.Copy(data, 0, tmp, retdata.Length, data.Length)
                    retdata = tmp
                End If
            End If
            Finish += 1
        Loop While Finish <= 10
        Return retdata
    End Function

    Friend Function GetFinishTypeData(finish As TaoFinish) As FinishTypeData()
        Dim retdata() As FinishTypeData = FinishData2TypeData(finish)

        Return retdata
    End Function

    ''' <summary>
    ''' Makes one record per ListData line, holding the category, the whole line and the name (the
    ''' text before the first comma, or the whole line if it has none). With no lines, cnt is -1 and
    ''' the returned array is empty.
    ''' </summary>
    Friend Function FinishData2TypeData(finish As TaoFinish) As FinishTypeData()
        Dim data() As String = FinishData(finish)
        Dim cnt As Integer = data.Length - 1
        Dim retdata(cnt) As FinishTypeData
        For i = 0 To cnt
            retdata(i).finishtype = finish
            retdata(i).data = data(i)
            Dim alldata() As String = Split(data(i), ",")
            ' Split on an empty line still returns one empty element, so index 0 is always
            ' present.
            retdata(i).name = alldata(0)
        Next
        Return retdata
    End Function
    ''' <summary>
    ''' Get returns the array itself, not a copy. Set takes effect only at the next HeaderSet call,
    ''' because that is where the titles reach the list view.
    ''' </summary>
    Public Property FinishHeader As String()
        Get
            Return m_projheader
        End Get
        Set(value As String())
            m_projheader = value
        End Set
    End Property

    Public Property FinishAlign As String()
        Get
            Return m_projalign
        End Get
        Set(value As String())
            m_projalign = value
        End Set
    End Property
    ''' <summary>
    ''' Binds the list view and sends the titles, alignments and widths. It must run before any
    ''' method that fills the list.
    ''' </summary>
    Sub HeaderSet(lv As TaoListView)
        TaoListView1 = lv
        TaoListView1.TaoHeaderInitSet(m_projheader, m_projalign, m_projwidth, True)

    End Sub

    ''' <summary>
    ''' Shows every category's records. When there are none, the list receives a single empty row
    ''' string instead.
    ''' </summary>
    Sub ClsDataToListView()
        Dim group = GetFinishTypeData()
        If group.Length > 0 Then
            DataListViewSet(group)
        Else
            Dim str(0) As String
            str(0) = ""
            ProjectDataListViewSet(str)
        End If

    End Sub
    ''' <summary>
    ''' Converts each record to one row string. An empty input gives a zero-length array, which is
    ''' still passed to the list view.
    ''' </summary>
    Friend Sub DataListViewSet(fd As FinishTypeData())
        Dim cnt As Integer = fd.Length - 1
        Dim str(cnt) As String

        For i = 0 To cnt
            str(i) = ToListViewData(fd(i))
        Next
        ProjectDataListViewSet(str)

    End Sub
    Private Sub ProjectDataListViewSet(data() As String)
        TaoListView1.TaoDataSet(data)
    End Sub
    ''' <summary>
    ''' Row text is the category name, the entry name, the data and the numeric category, joined by
    ''' commas. Commas inside the data become semicolons so the data stays in one column: a record
    ''' named "Tile" with data "Tile,12" gives "&lt;category name&gt;,Tile,Tile;12,&lt;number&gt;".
    ''' </summary>
    Private Function ToListViewData(fd As FinishTypeData) As String
        Dim type As Integer = fd.finishtype
        Dim data As String = fd.data
        Dim ret As String = TaoFinishName(type) & "," & fd.name & "," & data.Replace(",", ";")
        ret &= "," & type.ToString
        Return ret
    End Function
    ''' <summary>
    ''' Shows a file's contents in the list without changing any collection. TaoDataRead receives
    ''' the key list and an array of the same length, and datastr(i) is treated as the text for
    ''' keystr(i). Empty sections are skipped. An exception while filling the list is swallowed.
    ''' </summary>
    Friend Sub DataFileRead(datafile As String)
        Dim keystr() As String = Split(FinishKeys(), ",")
        Dim datastr(keystr.Length - 1) As String
        taowooddata.TaoDataRead(datafile, keystr, datastr)
        Dim tcf As TaoFinish
        Dim tfd() As FinishTypeData
        Dim retfd(-1) As FinishTypeData
        For i = 0 To keystr.Length - 1
            If keystr(i) = "MEMLOAD" Then
                tcf = tcf
            End If
            If datastr(i) = "" Then Continue For
            ' Under Option Compare Text this string Select Case is case-insensitive. The keys come
            ' from FinishKeys and always match one of these cases.
            Select Case keystr(i)
                Case "FLOR"
                    tcf = TaoFinish.FinishFlor
                Case "ROOF"
                    tcf = TaoFinish.FinishRoof
                Case "BALC"
                    tcf = TaoFinish.FinishBalc
                Case "MEMLOAD"
                    tcf = TaoFinish.FinishMemLoad
                Case "CEILING"
                    tcf = TaoFinish.FinishCeiling
                Case "WALL"
                    tcf = TaoFinish.FinishWall
                Case "INWALL"
                    tcf = TaoFinish.FinishInwall
                Case "WLOAD"
                    tcf = TaoFinish.FinishWload
                Case "PLOAD"
                    tcf = TaoFinish.FinishPLoad
                Case "MIXGIRD"
                    tcf = TaoFinish.FinishMixGird
                Case "MIXCOLM"
                    tcf = TaoFinish.FinishMixColm
            End Select
            ' Each CRLF-separated line of the section becomes one record, appended after those of
            ' the earlier keys.
            tfd = ToFinishTypeData(tcf, datastr(i))
            If retfd.Length = 0 Then
                retfd = tfd
            Else
                Dim tmp(retfd.Length + tfd.Length - 1) As FinishTypeData
                Array.Copy(retfd, tmp, retfd.Length)
                Array.Copy(tfd, 0, tmp, retfd.Length, tfd.Length)
                retfd = tmp
            End If
        Next
        Try
            DataListViewSet(retfd)
        Catch ex As Exception
            ex = ex
        End Try

    End Sub
    ''' <summary>
    ''' Appends a file's sections to the collections. No CountClear is called, so existing entries
    ''' are kept, unlike KeyDataSet. Each section is passed to Add as one string, whereas KeyDataSet
    ''' passes its lines as an array.
    ''' </summary>
    Friend Sub DataFile2ClsAdd(datafile As String)
        Dim keystr() As String = Split(FinishKeys(), ",")
        Dim datastr(keystr.Length - 1) As String
        taowooddata.TaoDataRead(datafile, keystr, datastr)
        Dim retfd(-1) As FinishTypeData
        For i = 0 To keystr.Length - 1
            If datastr(i) = "" Then Continue For
            Select Case keystr(i)
                Case "FLOR"
                    g_yukaload.Add(datastr(i))
                Case "ROOF"
                    g_yaneload.Add(datastr(i))
                Case "BALC"
                    g_balcload.Add(datastr(i))
                Case "MEMLOAD"
                    g_memload.Add(datastr(i))
                Case "CEILING"
                    g_ceilingload.Add(datastr(i))
                Case "WALL"
                    g_wallload.Add(datastr(i))
                Case "INWALL"
                    g_inwallload.Add(datastr(i))
                Case "WLOAD"
                    g_bunpuload.Add(datastr(i))
                Case "PLOAD"
                    g_syuutyuload.Add(datastr(i))
                Case "MIXGIRD"
                    g_mixhari.Add(datastr(i))
                Case "MIXCOLM"
                    g_mixhasira.Add(datastr(i))
            End Select
        Next
    End Sub
    ''' <summary>
    ''' Splits raw section text on CRLF into records, setting the name to the text before the first
    ''' comma. "A,1" &amp; vbCrLf &amp; "B,2" gives two records named A and B. A trailing CRLF adds
    ''' a final record with empty data and name.
    ''' </summary>
    Function ToFinishTypeData(finish As TaoFinish, data As String) As FinishTypeData()
        Dim alldata() As String = Split(data, vbCrLf)
        Dim cnt As Integer = alldata.Length - 1
        Dim retdata(cnt) As FinishTypeData
        For i = 0 To cnt
            retdata(i).finishtype = finish
            retdata(i).data = alldata(i)
            Dim wkstr() As String = Split(alldata(i), ",")
            retdata(i).name = wkstr(0)
        Next
        Return retdata
    End Function

#Region "IDisposable Support"
    ''' <summary>
    ''' Set by Dispose. The class holds nothing to release, so disposing only records that it
    ''' happened.
    ''' </summary>
    Private disposedValue As Boolean ' 重複する呼び出しを検出するには

    ' IDisposable
    Protected Overridable Sub Dispose(disposing As Boolean)
        ' Nothing is freed in either branch. Repeated calls just set the flag again.
        If Not Me.disposedValue Then
            If disposing Then
            End If
        End If
        Me.disposedValue = True
    End Sub

    ' このコードは、破棄可能なパターンを正しく実装できるように Visual Basic によって追加されました。
    Public Sub Dispose() Implements IDisposable.Dispose
        ' このコードを変更しないでください。クリーンアップ コードを上の Dispose(disposing As Boolean) に記述します。
        Dispose(True)
    End Sub
#End Region

End Class
