' Works out per-floor dead loads for rectangular and polygonal area members from unit weights, and
' runs a set of input-data checks that return Japanese error text. UnitWeight is the shared
' lookup: the two dead-load functions call it with load case 0, and it reads the g_appdata load
' tables by member family and load case. Member data arrays are two-dimensional, indexed by (floor
' index, item). The floor index is the floor number minus the member's FirstKai. Each row ends at
' the first entry whose Pos1.X or Area is zero. Each check builds a message string that callers
' join with vbCrLf, and an empty string means nothing was found.
Option Compare Text
Option Strict Off
Option Explicit On

Imports System.Drawing
Imports System.Windows.Forms
Imports zenteNix
Imports zenteNix.TaoValue


Partial Module taodatacheck
    ''' <summary>
    ''' Sums unit weight times area over every rectangle on floor kaino, using frame load case 0 and
    ''' the rectangle's A field as the load specification number. For example, two rectangles of
    ''' area 10 and 5 with unit weights 300 and 200 give 3000 + 1000 = 4000.
    ''' </summary>
    Private Function RectMemberDeadLoad(kaino As Integer, member As TaoMember) As Integer
        Dim index As Integer = kaino - g_MemberProp(member).FirstKai
        Dim tw1 As Integer = 0
        ' Floors below the member's first floor have no row in the array, so they contribute zero
        ' load.
        If index < 0 Then Return 0
        Dim rect(,) As TaoRectMember = RectMemberData(member)
        For j = 0 To rect.GetLength(1) - 1
            ' Pos1.X of zero marks the end of the used entries in this floor's row, so later slots
            ' are never read.
            If rect(index, j).Pos1.X = 0 Then Exit For
            Dim unit As Integer = UnitWeight(member, rect(index, j).A, 0)
            Dim w As Integer = unit * rect(index, j).Area
            tw1 += w
        Next
        Return tw1
    End Function
    ''' <summary>
    ''' Same total as RectMemberDeadLoad but for polygons: the A specification gives the slab load,
    ''' and a non-zero B adds a member load over the same area.
    ''' </summary>
    Private Function PolyMemberDeadLoad(kaino As Integer, member As TaoMember) As Integer
        Dim index As Integer = kaino - g_MemberProp(member).FirstKai
        Dim tw1 As Integer = 0
        If index < 0 Then Return 0
        Dim poly(,) As TaoPolyLoad = PolyMemberData(member)
        Dim memcount As Integer = g_appdata.g_memload.Count
        For j = 0 To poly.GetLength(1) - 1
            ' In polygon rows, a zero Area marks the end of the used entries.
            If poly(index, j).Area = 0 Then Exit For
            Dim unit As Integer = UnitWeight(member, poly(index, j).A, 0)
            Dim ma As Single = poly(index, j).Area
            ' Area is a Single, so the product is rounded to an Integer per polygon before
            ' summing. The B term below is rounded the same way through the implicit conversion
            ' allowed by Option Strict Off.
            Dim w As Integer = CInt(unit * ma)
            tw1 += w
            ' The member-load term is skipped when the member-load table is empty or B is zero or
            ' negative, so B = 0 means the polygon carries no extra member load.
            If memcount > 0 AndAlso poly(index, j).B > 0 Then
                unit = UnitWeight(TaoMember.MEMLOAD, poly(index, j).B, 0)
                w = unit * poly(index, j).Area
                tw1 += w
            End If
        Next
        Return tw1
    End Function
    ''' <summary>
    ''' Returns the unit load for one load specification number (memprop) of a member family under
    ''' one load case. Case 0 is the frame load. Cases 1 and 2 are the live load for frames and for
    ''' seismic use, found through the specification's LLLoad index into g_liveload. Case 3 is snow
    ''' for balconies and roofs and the seismic load for wall-type and point members. Case 4 is the
    ''' seismic load plus seismic live load, plus snow for balconies and roofs. Any family or case
    ''' not listed returns 0.
    ''' </summary>
    Friend Function UnitWeight(ByVal member As TaoMember, ByVal memprop As Integer, ByVal loadindex As Integer) As Integer
        Dim isset As Boolean
        Dim tanka As Integer = 0
        Dim i As Integer
        Select Case member
            Case TaoMember.EYUKA, TaoMember.YUKA, TaoMember.EYUKA3, TaoMember.YUKA3
                ' For floors, case 4 adds two tables: with JisinLoad 600 and an LLJisin entry of
                ' 800, the result is 1400. Case 3 is not listed, so floors return 0 for it.
                Select Case loadindex
                    Case 0
                        tanka = g_appdata.g_yukaload.FrameLoad(memprop)
                    Case 1
                        i = g_appdata.g_yukaload.LLLoad(memprop)
                        ' A negative LLLoad index means no live load is assigned to this
                        ' specification, and the result stays 0.
                        If i >= 0 Then
                            tanka = g_appdata.g_liveload.LLFrame(i)
                        End If
                    Case 2
                        i = g_appdata.g_yukaload.LLLoad(memprop)
                        If i >= 0 Then
                            tanka = g_appdata.g_liveload.LLJisin(i)
                        End If
                    Case 4
                        tanka = g_appdata.g_yukaload.JisinLoad(memprop)
                        i = g_appdata.g_yukaload.LLLoad(memprop)
                        If i >= 0 Then
                            tanka += g_appdata.g_liveload.LLJisin(i)
                        End If
                End Select
            Case TaoMember.EBALC, TaoMember.BALC, TaoMember.EBALC3, TaoMember.BALC3
                Select Case loadindex
                    Case 0
                        tanka = g_appdata.g_balcload.FrameLoad(memprop)
                    Case 1
                        i = g_appdata.g_balcload.LLLoad(memprop)
                        tanka = g_appdata.g_liveload.LLFrame(i)
                    Case 2
                        i = g_appdata.g_balcload.LLLoad(memprop)
                        tanka = g_appdata.g_liveload.LLJisin(i)
                    Case 3
                        ' Balcony snow passes 0 as the third argument to g_appdata.SnowWeight,
                        ' where the roof branch passes the roof slope g_yanekoubai.
                        tanka = g_appdata.SnowWeight(1, member, 0) '*単位水平面積当たりの雪荷重　積雪量より
                    Case 4
                        tanka = g_appdata.g_balcload.JisinLoad(memprop)
                        i = g_appdata.g_balcload.LLLoad(memprop)
                        tanka += g_appdata.g_liveload.LLJisin(i)
                        ' The snow part of case 4 comes from the module-level SnowWeight(member),
                        ' not from g_appdata.SnowWeight used in case 3.
                        Dim snow As Integer = SnowWeight(member)
                        tanka += snow
                    Case 5
                        '屋根ブレース用地震荷重
                End Select
            Case TaoMember.EYANE, TaoMember.YANE, TaoMember.EYANE3, TaoMember.YANE3
                Select Case loadindex
                    Case 0
                        tanka = g_appdata.g_yaneload.FrameLoad(memprop)
                    Case 1
                        i = g_appdata.g_yaneload.LLLoad(memprop)
                        If i >= 0 Then
                            tanka = g_appdata.g_liveload.LLFrame(i)
                        End If
                    Case 2
                        i = g_appdata.g_yaneload.LLLoad(memprop)
                        If i >= 0 Then
                            tanka = g_appdata.g_liveload.LLJisin(i)
                        End If
                    Case 3
                        ' Roof snow per unit horizontal area depends on g_yanekoubai, so changing
                        ' the roof slope changes the case 3 result.
                        tanka = g_appdata.SnowWeight(1, member, g_appdata.g_yanekoubai) '*単位水平面積当たりの雪荷重　積雪量より
                    Case 4
                        tanka = g_appdata.g_yaneload.JisinLoad(memprop)
                        i = g_appdata.g_yaneload.LLLoad(memprop)
                        If i >= 0 Then
                            tanka += g_appdata.g_liveload.LLJisin(i)
                        End If
                        Dim snow As Integer = SnowWeight(member)
                        tanka += snow
                    Case 5
                        '屋根ブレース用地震荷重
                End Select
            Case TaoMember.KABE, TaoMember.TESURI
                Select Case loadindex
                    Case 0
                        tanka = g_appdata.g_wallload.FrameLoad(memprop)
                    ' Walls and handrails carry no live load or snow, so cases 3 and 4 both return
                    ' the wall's seismic load.
                    Case 3, 4
                        tanka = g_appdata.g_wallload.JisinLoad(memprop)
                End Select
            Case TaoMember.INWALL
                ' An empty table returns 0 for every load case without indexing into it.
                If g_appdata.g_inwallload.Count > 0 Then
                    Select Case loadindex
                        Case 0
                            tanka = g_appdata.g_inwallload.FrameLoad(memprop)
                        Case 3, 4
                            tanka = g_appdata.g_inwallload.JisinLoad(memprop)
                    End Select
                End If
            Case TaoMember.PLOAD
                If g_appdata.g_syuutyuload.Count > 0 Then
                    Select Case loadindex
                        Case 0
                            tanka = g_appdata.g_syuutyuload.FrameLoad(memprop)
                        Case 3, 4
                            tanka = g_appdata.g_syuutyuload.JisinLoad(memprop)
                    End Select
                End If

            Case TaoMember.RCHARI
                If g_appdata.g_mixhari.Count > 0 Then
                    Select Case loadindex
                        Case 0
                            tanka = g_appdata.g_mixhari.FrameLoad(memprop)
                        Case 3, 4
                            tanka = g_appdata.g_mixhari.JisinLoad(memprop)
                    End Select
                End If

            Case TaoMember.RCHASIRA
                If g_appdata.g_mixhasira.Count > 0 Then
                    Select Case loadindex
                        Case 0
                            tanka = g_appdata.g_mixhasira.FrameLoad(memprop)
                        Case 3, 4
                            tanka = g_appdata.g_mixhasira.JisinLoad(memprop)
                    End Select
                End If

            Case TaoMember.TUMAKABE
                If g_appdata.g_wallload.Count > 0 Then
                    Select Case loadindex
                        Case 0
                            tanka = g_appdata.g_wallload.FrameLoad(memprop)
                        Case 3, 4
                            tanka = g_appdata.g_wallload.JisinLoad(memprop)
                    End Select
                End If

            Case TaoMember.WLOAD
                If g_appdata.g_bunpuload.Count > 0 Then
                    Select Case loadindex
                        Case 0
                            tanka = g_appdata.g_bunpuload.FrameLoad(memprop)
                        Case 3, 4
                            tanka = g_appdata.g_bunpuload.JisinLoad(memprop)
                    End Select
                End If

            Case TaoMember.MEMLOAD
                If g_appdata.g_memload.Count > 0 Then
                    Select Case loadindex
                        Case 0
                            tanka = g_appdata.g_memload.FrameLoad(memprop)
                        Case 1
                            i = g_appdata.g_memload.LLLoad(memprop)
                            If i >= 0 Then
                                tanka = g_appdata.g_liveload.LLFrame(i)
                            End If
                        Case 2
                            i = g_appdata.g_memload.LLLoad(memprop)
                            If i >= 0 Then
                                tanka = g_appdata.g_liveload.LLJisin(i)
                            End If
                        ' For member loads, case 3 is an explicit empty branch and yields 0. Case
                        ' 4 combines the seismic load and the seismic live load, as in the floor
                        ' branch.
                        Case 3
                        Case 4
                            tanka = g_appdata.g_memload.JisinLoad(memprop)
                            i = g_appdata.g_memload.LLLoad(memprop)
                            If i >= 0 Then
                                tanka += g_appdata.g_liveload.LLJisin(i)
                            End If
                    End Select
                End If
        End Select
        Return tanka
    End Function
    ''' <summary>
    ''' Repeats the member-load branch of UnitWeight without the g_memload.Count guard, so callers
    ''' must pass a specification number that exists in g_memload.
    ''' </summary>
    Friend Function UnitWeightAddLoad(ByVal memprop As Integer, ByVal loadindex As Integer) As Integer
        Dim isset As Boolean
        Dim tanka As Integer = 0
        Dim i As Integer
        Select Case loadindex
            Case 0
                tanka = g_appdata.g_memload.FrameLoad(memprop)
            Case 1
                i = g_appdata.g_memload.LLLoad(memprop)
                If i >= 0 Then
                    tanka = g_appdata.g_liveload.LLFrame(i)
                End If
            Case 2
                i = g_appdata.g_memload.LLLoad(memprop)
                If i >= 0 Then
                    tanka = g_appdata.g_liveload.LLJisin(i)
                End If
            Case 3
            Case 4
                tanka = g_appdata.g_memload.JisinLoad(memprop)
                i = g_appdata.g_memload.LLLoad(memprop)

                If i >= 0 Then
                    tanka += g_appdata.g_liveload.LLJisin(i)
                End If
        End Select
        Return tanka
    End Function
    Friend Function LineMemberCheck() As String
        Dim errstr As String = ""
        ' When g_apptype is below 3, no line-member checks run and the empty string means no
        ' errors.
        If g_apptype < 3 Then
            Return errstr
        End If
        ' Each of these nine line-type members is checked in turn by the per-member overload.
        ' Non-empty results are joined with vbCrLf, and the beam cross-level check is appended
        ' last.
        Dim lm() As TaoMember = {TaoMember.HARI, TaoMember.EWALL, TaoMember.INWALL, TaoMember.KABE, TaoMember.PEWALL,
            TaoMember.PLOAD, TaoMember.TESURI, TaoMember.TUMAKABE, TaoMember.WLOAD}
        Dim str As String
        For i = 0 To lm.Length - 1
            str = LineMemberCheck(lm(i))
            If str <> "" Then
                errstr += str & vbCrLf

            End If
        Next
        str = GerdCrossLevelCheck()
        If str <> "" Then
            errstr += str & vbCrLf
        End If
        Return errstr
    End Function
    ''' <summary>
    ''' Chooses the checks for one line member. Bearing walls get both an upper-beam and a
    ''' lower-beam check (flg and fa). Handrails, gable walls, point loads and distributed loads get
    ''' only the lower-beam check. Beams get only GerdSupportCheck.
    ''' </summary>
    Friend Function LineMemberCheck(ByVal member As TaoMember) As String
        Dim load(,) As TaoLoadMember = LoadMemberData(member)
        Dim flg As Integer, fa As Integer

        Dim checkstr As String = ""
        Select Case member
            Case TaoMember.EWALL, TaoMember.KABE, TaoMember.INWALL, TaoMember.PEWALL
                flg = 1
                fa = 1
            Case TaoMember.TESURI, TaoMember.TUMAKABE, TaoMember.PLOAD, TaoMember.WLOAD
                fa = 1
            Case TaoMember.HARI
                checkstr = GerdSupportCheck()
        End Select
        ' Bearing walls (EWALL, PEWALL) are handled only by this branch, so their flg/fa settings
        ' above have no effect. The result of EwallGerdLevelCheck replaces, rather than extends,
        ' checkstr, and the view is redrawn after these two checks.
        Select Case member
            Case TaoMember.EWALL, TaoMember.PEWALL
                checkstr = EwallGerdLevelCheck(member)
                checkstr += VerticalEwallCheck()
                ReDrawJob()
            Case Else
                If flg = 1 Then
                    checkstr += UpperGerdCheck(member)
                End If
                If fa = 1 Then
                    checkstr += LowerGerdCheck(member)
                End If
        End Select
        Return checkstr
    End Function
    '---------------------------------------------------------------------
    Friend Function TaoMemberCount(ByVal member As TaoMember) As String
        ' Only YUKA and YANE are checked, and every other member returns an empty string. For
        ' these two, each floor must hold at least one entry of the member or of its paired member
        ' from Member2PareMember.
        Dim errstr As String = ""
        Dim memkaisuu As Integer
        Dim kaisuu As Integer
        Dim kai As Integer = g_MemberProp(member).FirstKai
        Dim yukacount As Integer, paremembercount As Integer, memstr As String
        Dim pare As TaoMember
        memstr = g_MemberProp(member).Name
        Select Case member

            Case TaoMember.YUKA, TaoMember.YANE
                'member数が二つある　ex.)YUKA,PEWALL
                Dim lmem(,) As TaoLoadMember
                Dim pmem(,) As TaoPolyLoad
                pare = Member2PareMember(member)
                lmem = LoadMemberData(member)
                pmem = PolyMemberData(pare)
                ' When neither the line data nor the paired polygon data exists, one message is
                ' returned instead of one message per floor.
                If lmem Is Nothing AndAlso pmem Is Nothing Then
                    errstr = memstr & "データが設定されていません" & vbCrLf
                    Return errstr
                End If
                ' The check runs from floor 2 up to g_totalkaisuu. Roofs also include the level
                ' above the top floor: with g_totalkaisuu = 2, YANE checks floors 2 and 3, while
                ' YUKA checks only floor 2.
                kaisuu = 2
                memkaisuu = g_totalkaisuu
                If member = TaoMember.YANE Then
                    memkaisuu += 1
                End If
                For fai = kaisuu To memkaisuu
                    kai = fai
                    yukacount = TaoMemberKaiCount(member, kai)
                    paremembercount = TaoMemberKaiCount(pare, kai)

                    ' A message is produced only when both counts on the floor are zero, so data
                    ' from either member alone satisfies the check.
                    If yukacount + paremembercount = 0 Then
                        errstr += kai.ToString & "Fに" & memstr & "データが設定されていません" & vbCrLf
                    End If
                Next
        End Select
        Return errstr
    End Function
    ''' <summary>
    ''' Runs the column check for each bearing wall on each floor index from 0 to g_totalkaisuu - 1,
    ''' stopping each row at the Pos1.X = 0 end marker.
    ''' </summary>
    Friend Function EwallColmCheck() As String
        Dim errstr As String = ""
        For i = 0 To g_totalkaisuu - 1
            For j = 0 To g_ewall.GetLength(1) - 1
                If g_ewall(i, j).Pos1.X = 0 Then Exit For
                errstr += EwallColmCheck(i, j)
            Next
        Next
        Return errstr
    End Function
    ''' <summary>
    ''' Compares the bearing wall's E value, which the messages call the slope dimension, with the
    ''' column at each end, with the matching quasi-bearing wall, and with the outer wall on the
    ''' same line. Missing columns and mismatches are reported as 'xF' lines that name the wall by
    ''' its 1-based number.
    ''' </summary>
    Private Function EwallColmCheck(kaiindex As Integer, index As Integer) As String
        Dim ew As TaoLoadMember = g_ewall(kaiindex, index)
        ' The direction from Houkou decides which column or wall field is compared: C for columns
        ' and D for walls when h = 1, otherwise D for columns and E for walls.
        Dim h As Integer = Houkou(ew.Pos1, ew.Pos2)
        Dim w As Single = ew.E
        ' EwallSameHinwall takes a floor number, hence kaiindex + 1. A negative result means there
        ' is no matching quasi-bearing wall, and the quasi-wall comparison is skipped.
        Dim ni As Integer = EwallSameHinwall(kaiindex + 1, ew.Pos1, ew.Pos2)
        Dim strew As String = "耐力壁No." & (index + 1).ToString
        Dim strpew As String = ""
        If ni >= 0 Then strpew = "準耐力壁No." & (ni + 1).ToString
        Dim str As String = ""
        Dim kaistr As String = (kaiindex + 1).ToString & "F "
        Dim m As String = kaistr & "{0}の{1}に柱がない" & vbCrLf
        Dim m1 As String = kaistr & "{0}の傾斜寸法と{1}柱頭位置が一致しない" & vbCrLf
        Dim m2 As String = kaistr & "{0}と{1}の傾斜寸法が一致しない" & vbCrLf

        ' SearchColm returns -1 when no column stands at the wall's start point, which produces
        ' the "no column" message instead of a comparison.
        Dim iclm As Integer = SearchColm(kaiindex, ew.Pos1)
        Dim cv As Single
        Dim npew As TaoLoadMember
        If ni >= 0 Then npew = g_pewall(kaiindex, ni)
        If iclm = -1 Then
            str += String.Format(m, strew, "始点")
        Else
            If h = 1 Then
                cv = g_colm(kaiindex, iclm).C
            Else
                cv = g_colm(kaiindex, iclm).D
            End If
            ' SingleCompare is used instead of "=" to compare the Single dimensions, and any
            ' non-zero result counts as a mismatch.
            If SingleCompare(w, cv) <> 0 Then
                str += String.Format(m1, strew, "始点")
            End If
        End If
        iclm = SearchColm(kaiindex, ew.Pos2)
        If iclm = -1 Then
            str += String.Format(m, strew, "終点")
        Else
            If h = 1 Then
                cv = g_colm(kaiindex, iclm).C
            Else
                cv = g_colm(kaiindex, iclm).D
            End If
            If SingleCompare(w, cv) <> 0 Then
                str += String.Format(m1, strew, "終点")
            End If
        End If
        If ni >= 0 Then
            If SingleCompare(w, npew.E) <> 0 Then
                str += String.Format(m2, strew, strpew)
            End If
        End If
        '-----外壁------
        Dim wallstr As String
        ' Only the first outer wall whose line overlaps this wall is compared, and a -1 result
        ' skips the outer-wall check.
        Dim iw As Integer = LineDataSearch(TaoMember.KABE, kaiindex, ew.Pos1, ew.Pos2)
        If iw >= 0 Then
            If h = 1 Then
                cv = g_wall(kaiindex, iw).D
            Else
                cv = g_wall(kaiindex, iw).E
            End If
            If SingleCompare(w, cv) <> 0 Then
                wallstr = "外壁No." & (iw + 1).ToString
                str += String.Format(m2, strew, wallstr)
            End If
        End If
        Return str
    End Function
    ''' <summary>
    ''' Returns the index of the first entry on floor kaiindex whose segment overlaps pos1-pos2, as
    ''' judged by a non-zero result from taogrfx.LineOverLap, or -1 when none does.
    ''' </summary>
    Friend Function LineDataSearch(member As TaoMember, kaiindex As Integer, pos1 As PointF, pos2 As PointF) As Integer
        Dim load(,) As TaoLoadMember = LoadMemberData(member)
        Dim c1, c2 As PointF
        Dim b As Integer
        For i = 0 To load.GetLength(1) - 1
            c1 = load(kaiindex, i).Pos1
            If c1.X = 0 Then Exit For
            c2 = load(kaiindex, i).Pos2

            b = taogrfx.LineOverLap(c1, c2, pos1, pos2)
            If b <> 0 Then Return i
        Next
        Return -1
    End Function

    ''' <summary>
    ''' Checks the polygon shapes of the polygon floor, roof and balcony members and joins their
    ''' messages.
    ''' </summary>
    Friend Function PolyLoadHoukouCheck() As String
        Dim errstr As String = ""
        Dim ma() As TaoMember = {TaoMember.YUKA3, TaoMember.YANE3, TaoMember.BALC3}
        For i = 0 To ma.Length - 1
            errstr += PolyLoadHoukouCheck(ma(i))
        Next
        Return errstr
    End Function
    Friend Function PolyLoadHoukouCheck(ByVal member As TaoMember) As String
        Dim errstr As String = ""
        Dim pdata(,) As TaoPolyLoad = PolyMemberData(member)
        ' Row kaii of the polygon array is floor kaii + FirstKai, and the reported specification
        ' number is the 1-based column index.
        Dim kai As Integer = g_MemberProp(member).FirstKai
        Dim str As String = g_MemberProp(member).Name
        For kaii = 0 To pdata.GetLength(0) - 1
            For j = 0 To pdata.GetLength(1) - 1
                If pdata(kaii, j).Area = 0 Then Exit For

                errstr += PolyLoadHoukouCheck(pdata(kaii, j), kaii + kai, j + 1, str)
            Next
        Next

        Return errstr
    End Function
    ''' <summary>
    ''' Classifies the polygon through taogrfx.PolyType and returns a one-line message for the
    ''' shapes that are not accepted, or an empty string for accepted ones.
    ''' </summary>
    Friend Function PolyLoadHoukouCheck(ByVal pmem As TaoPolyLoad, kaino As Integer, no As Integer, name As String) As String
        Dim errstr As String = ""
        Dim p() As PointF = pmem.pos
        Dim h As Integer = Houkou(p(0), p(1))

        Dim [type] As taogrfx.TaoPolyType = taogrfx.PolyType(p)
        Dim str As String = "{0}F {1} 仕様番号No.{2} の多角形の形状が {3}となっています"
        ' Trapezoids, triangles, rectangles and the ZERO_OR_TWO_P4 type pass silently. The two
        ' parallelogram types and unclassifiable polygons each produce their own wording.
        Select Case [type]
            Case taogrfx.TaoPolyType.TRAPEZOID, taogrfx.TaoPolyType.TRIANGLE, taogrfx.TaoPolyType.TRAPEZOID2
            Case taogrfx.TaoPolyType.ZERO_OR_TWO_P4
            Case taogrfx.TaoPolyType.PARALLELOGRAM_TYPE1
                errstr = String.Format(str, {kaino, name, no, "第2線第4線平行の台形"}) & vbCrLf
            Case taogrfx.TaoPolyType.RECT
            Case taogrfx.TaoPolyType.PARALLELOGRAM_TYPE2
                errstr = String.Format(str, {kaino, name, no, "傾斜平行四辺形"}) & vbCrLf
            Case taogrfx.TaoPolyType.NONE, taogrfx.TaoPolyType.Unknown
                errstr = String.Format(str, {kaino, name, no, "形状不明多角形"}) & vbCrLf
        End Select

        Return errstr
    End Function
    ''' <summary>
    ''' Like LineMemberCheck, this returns an empty string when g_apptype is below 3. Otherwise it
    ''' runs the support check for floors, roofs and balconies.
    ''' </summary>
    Friend Function MemLoadMemberCheck() As String
        Dim checkstr As String = ""
        If g_apptype < 3 Then
            Return checkstr
        End If
        Dim ma() As TaoMember = {TaoMember.YUKA, TaoMember.YANE, TaoMember.BALC}
        Dim str As String
        For i = 0 To ma.Length - 1
            str = MemLoadMemberCheck(ma(i))
            If str <> "" Then
                checkstr += str & vbCrLf

            End If
        Next
        Return checkstr
    End Function
    ''' <summary>
    ''' Each line (rectangle) member and each polygon member of the matching "3" type must have at
    ''' least one supporting member. Any entry with none found is reported with its floor and
    ''' 1-based number, and polygon entries are marked with a leading "*".
    ''' </summary>
    Friend Function MemLoadMemberCheck(ByVal member As TaoMember) As String
        Dim checkstr As String = ""
        ' The empty (-1, -1) arrays make both loops run zero times for a member not listed in the
        ' Select.
        Dim lmem(-1, -1) As TaoLoadMember
        Dim pmem(-1, -1) As TaoPolyLoad
        Dim lname As String = ""
        Dim kai As Integer
        Dim tf As Integer
        Dim newmember As TaoMember
        Select Case member
            Case TaoMember.BALC
                lname = g_MemberProp(member).Name
                lmem = LoadMemberData(member)
                newmember = TaoMember.BALC3
                pmem = PolyMemberData(newmember)
                kai = g_MemberProp(member).FirstKai

            Case TaoMember.YANE

                lname = g_MemberProp(member).Name
                lmem = LoadMemberData(member)
                newmember = TaoMember.YANE3
                pmem = PolyMemberData(newmember)
                kai = g_MemberProp(member).FirstKai
            Case TaoMember.YUKA
                lname = g_MemberProp(member).Name
                lmem = LoadMemberData(member)
                newmember = TaoMember.YUKA3
                pmem = PolyMemberData(newmember)
                kai = g_MemberProp(member).FirstKai
        End Select
        Dim pl As TaoPolyLoad
        Dim suport() As SuportClipMember
        Dim str As String = "{0}F {1}　No.{2} の支持材がありません"
        Dim polytype As taogrfx.TaoPolyType

        ' Rows are floor indices offset by the line member's FirstKai. The same kai is also used
        ' for the polygon loop below.
        For kaii = 0 To lmem.GetLength(0) - 1
            tf = kaii + kai
            For j = 0 To lmem.GetLength(1) - 1
                If lmem(kaii, j).Pos1.X = 0 Then Exit For
                ' Line entries are turned into polygons so that the same PolyLoadMemberSearch used
                ' for polygon members can find their supports.
                pl = LineRect2PolyLoad(lmem(kaii, j))
                suport = PolyLoadMemberSearch(pl, newmember, tf)
                If suport.Length = 0 Then
                    checkstr += String.Format(str, {tf, lname, j + 1}) & vbCrLf
                End If

            Next
        Next
        ' polytype is reset once before the loop and changes only for roofs, so floors and
        ' balconies always go to PolyLoadMemberSearch.
        polytype = taogrfx.TaoPolyType.Unknown
        For kaii = 0 To pmem.GetLength(0) - 1
            tf = kaii + kai
            For j = 0 To pmem.GetLength(1) - 1
                If pmem(kaii, j).Area = 0 Then Exit For
                If member = TaoMember.YANE Then
                    polytype = PolyMemberPolyType(pmem(kaii, j))
                End If
                ' Roof polygons classed as triangles count as supported by posts at their corners
                ' instead of by the general member search.
                If polytype = taogrfx.TaoPolyType.TRIANGLE Then
                    suport = TriangleYaneSuport(pmem(kaii, j), kaii)
                Else
                    suport = PolyLoadMemberSearch(pmem(kaii, j), newmember, tf)
                End If

                If suport.Length = 0 Then
                    checkstr += String.Format(str, {tf, "*" & lname, j + 1}) & vbCrLf
                End If

            Next
        Next


        Return checkstr
    End Function

    ''' <summary>
    ''' Returns one entry for each of the first three polygon points that matches a post position on
    ''' floor index kaiindex exactly, giving 0 to 3 entries. Only the index field of each entry is
    ''' filled.
    ''' </summary>
    Private Function TriangleYaneSuport(polymem As TaoPolyLoad, kaiindex As Integer) As SuportClipMember()
        Dim suports(-1) As SuportClipMember
        Dim w As PointF, t As PointF
        Dim co As Integer = 0
        For i = 0 To 2
            w = polymem.pos(i)

            For j = 0 To g_tuka.GetLength(1) - 1
                t = g_tuka(kaiindex, j).Pos
                If t.X = 0 Then Exit For
                ' A match needs a distance of exactly zero, and the scan for that vertex stops at
                ' the first post found.
                If PointPointLength(w, t) = 0 Then
                    ReDim Preserve suports(co)
                    suports(co).index = j
                    co += 1
                    Exit For
                End If
            Next
        Next

        Return suports
    End Function
    ''' <summary>
    ''' Classifies a polygon by point count only: a four-point array counts as TRIANGLE, and any
    ''' other count as Unknown.
    ''' </summary>
    Friend Function PolyMemberPolyType(polymem As TaoPolyLoad) As taogrfx.TaoPolyType
        Dim polytype As taogrfx.TaoPolyType
        If polymem.pos.Length = 4 Then
            polytype = taogrfx.TaoPolyType.TRIANGLE
        Else
            polytype = taogrfx.TaoPolyType.Unknown
        End If

        Return polytype
    End Function
    ''' <summary>
    ''' Finds the beams that support a line member. The beam floor index is raised by one for walls,
    ''' inner walls, gable walls and distributed loads. For example, with kaino = 2 and the HARI
    ''' FirstKai = 2, a handrail uses beam index 0 and a wall uses beam index 1.
    ''' </summary>
    Function LineLoadSuportMember(linemember As TaoLoadMember, member As TaoMember, kaino As Integer) As SuportClipMember()
        Dim gerdmember As TaoMember = TaoMember.HARI
        Dim flg As Integer = 0
        Select Case member
            Case TaoMember.KABE, TaoMember.INWALL, TaoMember.TUMAKABE, TaoMember.WLOAD
                flg = 1
            Case TaoMember.TESURI
        End Select


        Dim kaiindex As Integer = kaino + flg - g_MemberProp(gerdmember).FirstKai
        Dim clipmem() As SuportClipMember = LineSuportMember(linemember, kaiindex)
        Return clipmem
    End Function
    ''' <summary>
    ''' Lists every beam on the given floor index that overlaps the line member. Each entry records
    ''' the beam index, the floor index and the overlapping segment returned by LineOverLapClip.
    ''' </summary>
    Function LineSuportMember(linemember As TaoLoadMember, gerdkaiindex As Integer) As SuportClipMember()

        Dim clip As TaoLoadMember
        Dim overlap As Boolean
        Dim co As Integer = 0
        Dim suportmem(-1) As SuportClipMember
        Dim tukamember As TaoMember = TaoMember.HARI
        For i = 0 To g_gerd.GetLength(1) - 1
            If g_gerd(gerdkaiindex, i).Pos1.X = 0 Then Exit For

            ' LineOverLapClip reports whether the beam and the line overlap and fills clip with
            ' the shared segment. That segment is copied into the result's clipline.
            overlap = LineOverLapClip(g_gerd(gerdkaiindex, i), linemember, clip)
            If overlap Then
                ReDim Preserve suportmem(co)
                suportmem(co).member = tukamember
                suportmem(co).index = i
                suportmem(co).kaiindex = gerdkaiindex
                suportmem(co).clipline.pos1 = clip.Pos1
                suportmem(co).clipline.pos2 = clip.Pos2
                co += 1


            End If

        Next
        Return suportmem
    End Function
    ''' <summary>
    ''' Returns the indices of the beams in direction gerdhoukou that clip against p1-p2 and form
    ''' one continuous chain in array order. After the first beam found, each further beam is
    ''' accepted only if its start point equals the previous accepted beam's end point.
    ''' </summary>
    Function RectSuportMember(p1 As PointF, p2 As PointF, gerdkaiindex As Integer, gerdhoukou As Integer) As Integer()
        Dim clip1 As PointF, clip2 As PointF
        Dim suportmem(-1) As Integer
        Dim co As Integer = 0
        Dim pcu As PointF, pm As PointF, lineover As Boolean
        Dim lastp As PointF
        For i = 0 To g_gerd.GetLength(1) - 1
            pcu = g_gerd(gerdkaiindex, i).Pos1
            If pcu.X = 0 Then Exit For
            pm = g_gerd(gerdkaiindex, i).Pos2
            If LoadMemberHoukou(g_gerd(gerdkaiindex, i)) = gerdhoukou Then
                lineover = taogrfx.LineCliping(p1, p2, pcu, pm, clip1, clip2)
                If lineover Then
                    ' With beams A (0,0)-(0,5) and B (0,5)-(0,10), both are accepted. A later beam
                    ' starting at (0,12) is skipped even if it overlaps, and lastp stays at
                    ' (0,10).
                    If co > 0 Then
                        If PointPointLength(lastp, pcu) > 0 Then lineover = False
                    End If
                    If lineover Then
                        ReDim Preserve suportmem(co)
                        suportmem(co) = i

                        co += 1
                        ' The chain continues from the end point of the last accepted beam, so a
                        ' rejected beam does not move the chain.
                        lastp = pm
                    End If

                End If
            End If

        Next
        Return suportmem
    End Function
End Module
