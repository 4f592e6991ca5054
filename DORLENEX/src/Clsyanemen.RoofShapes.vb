' Turns an outline whose edge k has endpoints from NokiPos and a slope m_koubai(k) into polygon
' faces in m_yanemen. Slope2YaneType classifies the outline by how many slopes are nonzero, and
' YanemenCalc dispatches to OneSlopeYanemen, KiritumaYanemen or YosemuneYanemen. The two-slope
' path builds a dividing line from the first two sloped edges and m_level1/m_level2, assigns every
' edge to one side of it, closes each side into polygons and stores area, slope and direction per
' face. Cut helpers trim a line at zero-slope edges, either those of the first outline (indices up
' to m_outpointn(0)) or the later ones.
Option Strict Off
Option Explicit On
Imports zenteNix.taogrfx
Imports zenteNix
Imports zenteNix.taomath
Imports zenteNix.taovalue
Imports System.Math
Partial Public Class Clsyanemen
    Implements IDisposable

    ''' <summary>
    ''' Cuts yose where it meets zero-slope edges 0 to m_outpointn(0) and keeps alternate pieces
    ''' starting at p1, returning how many were kept. Each piece is a copy of yose with only p1 and
    ''' p2 replaced.
    ''' </summary>
    Private Function MuneOutLineCut(ByVal yose As Yoseline, _
                                        ByRef cutlines As ArrayList) As Integer
        Dim p1 As PointF = yose.p1
        Dim p2 As PointF = yose.p2

        Dim tp1, tp2, cppos As PointF
        Dim lpos As TaoLINEPOINT
        Dim i, n As Integer
        Dim crosspoints(-1) As Crosspos
        ' Both ends are seeded first so that, after sorting, the list runs from p1 to p2 with the
        ' cut points between them.
        i = 0
        ReDim Preserve crosspoints(i)
        crosspoints(i).cp = p1
        crosspoints(i).pospoint = 0
        i = i + 1
        ReDim Preserve crosspoints(i)
        crosspoints(i).cp = p2
        crosspoints(i).pospoint = 0
        i = i + 1

        ' cutlines is replaced, so any list passed in by the caller is discarded rather than
        ' appended to.
        cutlines = New ArrayList
        Dim yosetemp As Yoseline
        Dim addline As New ArrayList
        n = m_outpointn(0)
        For k As Integer = 0 To n
            ' Edges with a nonzero slope never cut the line; only flat edges split it.
            If m_koubai(k) <> 0 Then Continue For

            NokiPos(k, tp1, tp2)
            lpos = LineCrossPoint(tp1, tp2, p1, p2, cppos)
            If lpos >= TaoLINEPOINT.LINE_Line Then
                If lpos < TaoLINEPOINT.LINEP2_NT Then
                    lpos = LineAndPoint(p1, p2, cppos)
                    ' A crossing is kept only when LineAndPoint classifies it strictly between
                    ' p1_LINE and p2_LINE, so a hit at either end does not duplicate p1 or p2.
                    If lpos > TaoLINEPOINT.p1_LINE And lpos < TaoLINEPOINT.p2_LINE Then
                        ReDim Preserve crosspoints(i)
                        crosspoints(i).cp = cppos
                        crosspoints(i).pospoint = lpos
                        i = i + 1
                    End If
                End If
            ElseIf lpos = TaoLINEPOINT.LINEP2_T Then
                lpos = LineAndPoint(p1, p2, tp1)
                If lpos > TaoLINEPOINT.p1_LINE And lpos < TaoLINEPOINT.p2_LINE Then
                    ReDim Preserve crosspoints(i)
                    crosspoints(i).cp = tp1
                    crosspoints(i).pospoint = lpos
                    i = i + 1
                End If
            End If
        Next
        If i > 0 OrElse addline.Count > 0 Then
            ' After sorting from p1, pairs (0,1), (2,3) and so on become pieces. With one crossing
            ' c the order is p1, c, p2 and i = 3, so only p1–c is kept; with two crossings c1, c2
            ' the pieces are p1–c1 and c2–p2, and a trailing unpaired point is dropped.
            CrossPosSort(crosspoints, p1)
            yosetemp = yose
            Dim j As Integer
            For j = 0 To i - 2 Step 2
                yosetemp.p1 = crosspoints(j).cp
                yosetemp.p2 = crosspoints(j + 1).cp
                cutlines.Add(yosetemp)
            Next
        End If
        Return cutlines.Count
    End Function
    ''' <summary>
    ''' Adds to m_yaneline every zero-slope edge of the first outline whose LineCrossPoint result
    ''' with mune is LINEP2_T, P1_p1P2 or P2_P1p2; each added entry carries only that edge's two
    ''' endpoints.
    ''' </summary>
    Private Function MuneNoCutOutNoki(ByVal mune As Yoseline) As Integer
        Dim mune1 As PointF = mune.p1
        Dim mune2 As PointF = mune.p2

        Dim tp1, tp2, cppos As PointF
        Dim lpos As TaoLINEPOINT
        Dim i, n As Integer
        Dim nokip As Yoseline
        nokip = New Yoseline
        n = m_outpointn(0)
        For k As Integer = 0 To n
            If m_koubai(k) <> 0 Then Continue For

            NokiPos(k, tp1, tp2)
            lpos = LineCrossPoint(tp1, tp2, mune1, mune2, cppos)
            If lpos = TaoLINEPOINT.LINEP2_T OrElse _
                lpos = TaoLINEPOINT.P1_p1P2 OrElse lpos = TaoLINEPOINT.P2_P1p2 Then
                nokip.p1 = tp1
                nokip.p2 = tp2
                m_yaneline.Add(nokip)
            End If
        Next
        Return i
    End Function
    ''' <summary>
    ''' Finds zero-slope edges after the first outline that contain both ends of mune strictly
    ''' inside them, returning a flat list of pairs: the edge index followed by mune itself.
    ''' </summary>
    Private Function LapNakaNoki(ByVal mune As Yoseline) As ArrayList
        Dim nokis%, nokie%
        nokis = m_outpointn(0) + 1
        nokie = m_koubai.Length - 1

        Dim tp1, tp2, cppos As PointF
        Dim lpos As TaoLINEPOINT
        Dim lapnoki As New ArrayList

        Dim mune1 As PointF = mune.p1
        Dim mune2 As PointF = mune.p2

        For k% = nokis To nokie
            If m_koubai(k) <> 0 Then Continue For

            NokiPos(k, tp1, tp2)
            lpos = LineCrossPoint(tp1, tp2, mune1, mune2, cppos)
            ' lpos is reused as a flag: any failed test sets it to 0, and 0 skips the edge.
            If lpos = TaoLINEPOINT.LINEP2_T Then
                lpos = LineAndPoint(tp1, tp2, mune1)
                If lpos > TaoLINEPOINT.p1_LINE AndAlso lpos < TaoLINEPOINT.p2_LINE Then
                    lpos = LineAndPoint(tp1, tp2, mune2)
                    If lpos <= TaoLINEPOINT.p1_LINE OrElse lpos >= TaoLINEPOINT.p2_LINE Then
                        lpos = 0
                    End If
                Else
                    lpos = 0
                End If
            Else
                lpos = 0
            End If
            If lpos = 0 Then Continue For
            lapnoki.Add(k)
            lapnoki.Add(mune)
        Next
        Return lapnoki
    End Function
    ''' <summary>
    ''' Runs LapNakaNoki over every m_yaneline entry and concatenates the results, so the
    ''' index-then-line pairing is kept; a Count above 1 means at least one pair was found for that
    ''' entry.
    ''' </summary>
    Private Function LapNakaNoki() As ArrayList
        Dim yose As Yoseline
        Dim lapnoki As ArrayList
        Dim newlapnoki As New ArrayList
        For i% = 0 To m_yaneline.Count - 1
            yose = m_yaneline(i)
            lapnoki = LapNakaNoki(yose)
            If lapnoki.Count > 1 Then
                For j% = 0 To lapnoki.Count - 1
                    newlapnoki.Add(lapnoki(j))
                Next
            End If
        Next
        Return newlapnoki
    End Function
    ''' <summary>
    ''' Returns a two-element array: the first zero-slope edge holding mune.p1 strictly inside it
    ''' and the first holding mune.p2, each -1 when none does. The scan stops once both are found,
    ''' and one edge can fill both slots.
    ''' </summary>
    Private Function KiritumaMuneNoki(ByVal mune As Yoseline) As Integer()
        Dim tp1, tp2 As PointF
        Dim lpos As TaoLINEPOINT
        Dim s(1) As Integer
        s(0) = -1
        s(1) = -1
        Dim mune1 As PointF = mune.p1
        Dim mune2 As PointF = mune.p2
        Dim k As Integer
        For k = 0 To m_koubai.Length - 1
            If m_koubai(k) = 0 Then
                NokiPos(k, tp1, tp2)
                If s(0) = -1 Then
                    lpos = LineAndPoint(tp1, tp2, mune1)
                    If lpos > TaoLINEPOINT.p1_LINE AndAlso lpos < TaoLINEPOINT.p2_LINE Then
                        s(0) = k
                    End If
                End If
                If s(1) = -1 Then
                    lpos = LineAndPoint(tp1, tp2, mune2)
                    If lpos > TaoLINEPOINT.p1_LINE AndAlso lpos < TaoLINEPOINT.p2_LINE Then
                        s(1) = k
                    End If
                End If
            End If
            If s(0) >= 0 AndAlso s(1) >= 0 Then Exit For
        Next
        Return s
    End Function
    ''' <summary>
    ''' Same cutting scheme as MuneOutLineCut, but against zero-slope edges after index
    ''' m_outpointn(0), and pairing starts at the index NakaIn(p1) returns. With p1, c1, c2, p2
    ''' sorted, a start of 0 keeps p1–c1 and c2–p2, while a start of 1 keeps only c1–c2.
    ''' </summary>
    Private Function MuneNakaCut(ByVal yose As Yoseline, _
                                        ByRef cutlines As ArrayList) As Integer
        Dim p1 As PointF = yose.p1
        Dim p2 As PointF = yose.p2

        Dim tp1, tp2, cppos As PointF
        Dim lpos As TaoLINEPOINT
        Dim i, n As Integer

        Dim crosspoints(-1) As Crosspos
        i = 0
        ReDim Preserve crosspoints(i)
        crosspoints(i).cp = p1
        crosspoints(i).pospoint = 0
        i = i + 1
        ReDim Preserve crosspoints(i)
        crosspoints(i).cp = p2
        crosspoints(i).pospoint = 0
        i = i + 1

        cutlines = New ArrayList
        Dim yosetemp As Yoseline
        Dim addline As New ArrayList
        n = m_outpointn(0) + 1
        For k As Integer = n To m_koubai.Length - 1
            If m_koubai(k) <> 0 Then Continue For

            NokiPos(k, tp1, tp2)
            lpos = LineCrossPoint(tp1, tp2, p1, p2, cppos)
            If lpos >= TaoLINEPOINT.LINE_Line Then
                If lpos < TaoLINEPOINT.LINEP2_NT Then
                    lpos = LineAndPoint(p1, p2, cppos)
                    If lpos > TaoLINEPOINT.p1_LINE And lpos < TaoLINEPOINT.p2_LINE Then
                        ReDim Preserve crosspoints(i)
                        crosspoints(i).cp = cppos
                        crosspoints(i).pospoint = lpos
                        i = i + 1
                    End If
                End If
            ElseIf lpos = TaoLINEPOINT.LINEP2_T Then
                lpos = LineAndPoint(p1, p2, tp1)
                If lpos > TaoLINEPOINT.p1_LINE And lpos < TaoLINEPOINT.p2_LINE Then
                    ReDim Preserve crosspoints(i)
                    crosspoints(i).cp = tp1
                    crosspoints(i).pospoint = lpos
                    i = i + 1
                End If
            End If
        Next
        If i > 1 OrElse addline.Count > 0 Then
            CrossPosSort(crosspoints, p1)
            Dim s% = NakaIn(p1)
            yosetemp = yose
            For j As Integer = s To i - 2 Step 2
                yosetemp.p1 = crosspoints(j).cp
                yosetemp.p2 = crosspoints(j + 1).cp
                cutlines.Add(yosetemp)
            Next
        End If
        Return cutlines.Count
    End Function

    ''' <summary>
    ''' Two-slope entry point: builds the dividing line, splits the edges into two sides and turns
    ''' each side into faces.
    ''' </summary>
    Friend Sub KiritumaYanemen()
        Dim noki As Integer() = {}
        Dim i%
        Dim mune As Yoseline
        mune = KiritumaMune()
        ' A ridge whose two ends coincide is taken as failure, because KiritumaMune returns an
        ' unset Yoseline when it cannot build the ridge.
        If mune.p1 = mune.p2 Then
            Dim errormess$
            errormess = "２つの軒先による棟線の作成に失敗しました"
            RaiseEvent MuneMakeError(Me, errormess$)
            Exit Sub
        End If
        Dim leftline As New ArrayList
        Dim rightline As New ArrayList
        ' KiritumaNokiCut assigns fresh lists to both ByRef arguments, so the New lists here only
        ' give them an initial value.
        KiritumaNokiCut(mune, leftline, rightline)

        KiritumaYanemen(leftline, rightline, mune)
        ' Once faces exist, any lines in m_kariline are discarded by swapping in an empty list; it
        ' is left untouched when nothing was built.
        If m_yanemen.Length > 0 Then
            i% = m_kariline.Count
            If i% > 0 Then
                m_kariline = New List(Of Yoseline)
            End If
        End If
    End Sub
    ''' <summary>
    ''' Validates and stores the two levels for the first two sloped edges. When the levels differ,
    ''' edges meeting end to end (tp1 on tp4 or tp2 on tp3) are refused and nothing is stored; equal
    ''' levels are accepted. At least two sloped edges must exist, since noki(0) and noki(1) are
    ''' read unconditionally.
    ''' </summary>
    Friend Function KiritumaCheck(ByVal level1 As Single, ByVal level2 As Single) As Boolean
        Dim noki As Integer() = {}
        Dim count As Integer = SlopeCount(noki)
        Dim tp1, tp2, tp3, tp4 As PointF
        NokiPos(noki(0), tp1, tp2)
        NokiPos(noki(1), tp3, tp4)
        If level1 <> level2 Then
            If PointPointLength(tp1, tp4) = 0 Then Return False
            If PointPointLength(tp2, tp3) = 0 Then Return False
        End If
        m_level1 = level1
        m_level2 = level2
        Return True
    End Function
    ''' <summary>
    ''' Setting writes both levels, so KiritumaMune then takes its equal-level path; reading returns
    ''' only m_level1.
    ''' </summary>
    Friend Property StanderdLevel As Single
        Get
            Return m_level1
        End Get
        Set(ByVal value As Single)
            m_level1 = value
            m_level2 = value
        End Set
    End Property
    ''' <summary>
    ''' Rebuilds m_yanemen from scratch. Each side's segments are joined by Lines2Poly into
    ''' polygons, which become faces carrying the slope, direction and index of the edge named by
    ''' mune.leftno or mune.rightno. LevelCalc(mune) runs only after both sides are added and
    ''' NakaNukeInOutLine has run.
    ''' </summary>
    Private Sub KiritumaYanemen(ByVal leftline As ArrayList, _
                                    ByVal rightline As ArrayList, _
                                    ByVal mune As Yoseline)
        ReDim m_yanemen(-1)
        Dim line(-1) As TaoLine
        Dim arlist As New ArrayList
        Dim koubai! = m_koubai(mune.leftno)
        Dim noki As TaoLine
        NokiPos(mune.leftno, noki.pos1, noki.pos2)
        Dim news% = Houkou(noki.pos1, noki.pos2)

        ' An empty side gives ReDim line(-1), an empty array.
        ReDim line(leftline.Count - 1)
        For i As Integer = 0 To leftline.Count - 1
            line(i) = leftline(i)
        Next
        Lines2Poly(line, arlist, True)
        KiritumaYanemen(arlist, noki.pos1, koubai, news, mune.leftno)

        koubai = m_koubai(mune.rightno)
        NokiPos(mune.rightno, noki.pos1, noki.pos2)
        news = Houkou(noki.pos1, noki.pos2)
        ReDim line(rightline.Count - 1)
        For i As Integer = 0 To rightline.Count - 1
            line(i) = rightline(i)
        Next
        Lines2Poly(line, arlist, True)
        KiritumaYanemen(arlist, noki.pos1, koubai, news, mune.rightno)
        NakaNukeInOutLine()
        m_yanetype = YaneType.切り妻
        LevelCalc(mune)
    End Sub
    ''' <summary>
    ''' Appends one face per polygon in arr to the end of m_yanemen, so faces from the left call
    ''' stay ahead of those from the right. Polygons that exactly match an entry of m_naka are
    ''' skipped.
    ''' </summary>
    Private Sub KiritumaYanemen(ByVal arr As ArrayList, ByVal nokipos As PointF, _
                        ByVal koubai As Single, ByVal news As Integer, ByVal nokino As Integer)
        Dim pos() As PointF
        Dim same As Boolean
        Dim yan As New Yanemen
        Dim np As Integer = m_yanemen.Length
        Dim area As Single
        Dim gx, gy As Single
        For i As Integer = 0 To arr.Count - 1
            pos = ArrayList2PointF(arr, i)
            same = NakanukeSame(pos)
            If same Then Continue For
            ' PolyRotate is applied with the edge start point before PolyArea, which returns the
            ' area and fills gx and gy.
            PolyRotate(pos, nokipos)
            yan.pos = pos
            area = PolyArea(pos, gx, gy)
            yan.area = area
            yan.gx = gx
            yan.gy = gy
            yan.koubai = koubai
            yan.news = news
            yan.yanetype = YaneType.切り妻
            yan.nokino = nokino
            ReDim Preserve m_yanemen(np)
            m_yanemen(np) = yan
            np = np + 1
        Next
    End Sub
    ''' <summary>
    ''' True when PolyInclusion reports MATCH between poly and any polygon in m_naka; an empty
    ''' m_naka gives False.
    ''' </summary>
    Private Function NakanukeSame(ByVal poly() As PointF) As Boolean
        Dim np As Integer
        Dim arr As ArrayList
        Dim pos() As PointF
        For i As Integer = 0 To m_naka.Count - 1
            arr = m_naka(i)
            pos = ArrayList2PointF(arr)
            np = PolyInclusion(poly, pos)
            If np = TaoInclusion.MATCH Then
                Return True
            End If
        Next
        Return False
    End Function
    ''' <summary>
    ''' Gives each vertex the base level plus To45Adust of its distance from the edge line times
    ''' koubai / 10. For koubai 4 and a vertex 2000 from the edge, up is 800 before To45Adust, or
    ''' -800 when LineAndPoint puts the vertex at code 20 or above.
    ''' </summary>
    Private Function KiritumaLevel(ByVal noki As TaoLine, _
                                    ByVal koubai As Single, _
                                    ByVal pos() As PointF, _
                                    ByVal level As Single) As Single()
        Dim lvl(pos.Length - 1) As Single
        Dim np1, np2, gp As PointF
        Dim up As Single
        Dim keta As Single = koubai / 10
        Dim pstate As TaoLINEPOINT
        np1 = noki.pos1
        np2 = noki.pos2

        For i% = 0 To pos.Length - 1
            lvl(i) = level
            up = PerpendicularPoint(np1, np2, pos(i), gp)
            pstate = LineAndPoint(np1, np2, pos(i))
            If pstate >= 20 Then
                up = -up
            End If
            up = up * keta
            lvl(i) += To45Adust(up)
        Next
        Return lvl
    End Function
    ''' <summary>
    ''' Sorts every edge, sloped or not, to the left or right of mune. LineAndPoint codes divided by
    ''' 10 give a side class, 1 for left and 2 for right; an edge with ends in classes 1 and 2 is
    ''' split at its crossing gp, each piece going to the side of its own end.
    ''' </summary>
    Private Sub KiritumaNokiCut(ByVal mune As Yoseline, _
                                    ByRef leftline As ArrayList, _
                           ByRef rightline As ArrayList)
        Dim mune1 As PointF = mune.p1
        Dim mune2 As PointF = mune.p2

        Dim tp1, tp2, gp As PointF
        Dim lpos1, lpos2 As TaoLINEPOINT
        Dim nokit As TaoLine
        Dim nks, nke As Integer
        Dim cutline As TaoLine

        leftline = New ArrayList
        rightline = New ArrayList
        For k% = 0 To m_koubai.Length - 1
            NokiPos(k, tp1, tp2)
            nokit.pos1 = tp1
            nokit.pos2 = tp2
            lpos1 = LineAndPoint(mune1, mune2, tp1)
            lpos2 = LineAndPoint(mune1, mune2, tp2)
            ' Integer division: codes 13 and 25 give nks = 1 and nke = 2, so that edge is split.
            nks = lpos1 \ 10
            nke = lpos2 \ 10

            If nks > 0 AndAlso nke > 0 Then
                If nks = nke Then
                    If nks = 1 Then
                        leftline.Add(nokit)
                    Else
                        rightline.Add(nokit)
                    End If
                Else
                    lpos1 = LineCrossPoint(tp1, tp2, mune1, mune2, gp, 0)
                    ' If LineCrossPoint finds no crossing, the straddling edge is dropped from
                    ' both sides.
                    If lpos1 > 0 Then
                        If nks = 1 Then
                            cutline.pos1 = tp1
                            cutline.pos2 = gp
                            leftline.Add(cutline)
                            cutline.pos1 = gp
                            cutline.pos2 = tp2
                            rightline.Add(cutline)
                        Else
                            cutline.pos1 = tp1
                            cutline.pos2 = gp
                            rightline.Add(cutline)
                            cutline.pos1 = gp
                            cutline.pos2 = tp2
                            leftline.Add(cutline)
                        End If
                    End If
                End If
            Else
                ' When either class is not positive, the edge goes left if either end is in class
                ' 1, else right if either is in class 2, and otherwise to neither list.
                If nks = 1 OrElse nke = 1 Then
                    leftline.Add(nokit)
                ElseIf nks = 2 OrElse nke = 2 Then
                    rightline.Add(nokit)
                End If
            End If
        Next
        ' The loose ends left by splitting are then joined by OpenPosLineAdd, so each side's
        ' segments can be closed up.
        OpenPosLineAdd(mune, leftline, rightline)
    End Sub
    ''' <summary>
    ''' Links the ends of each side's segments that no other segment shares. Every endpoint is
    ''' listed, any point found at least twice loses two copies, and the rest is sorted from mune.p1
    ''' and joined in consecutive pairs. For A–B, B–C, C–D the list A,B,B,C,C,D shrinks to A,D and
    ''' the segment A–D is added.
    ''' </summary>
    Private Sub OpenPosLineAdd(ByVal mune As Yoseline, ByRef leftline As ArrayList, _
                           ByRef rightline As ArrayList)
        Dim pos As New ArrayList
        Dim nokit As TaoLine
        For i% = 0 To leftline.Count - 1
            nokit = leftline(i)
            pos.Add(nokit.pos1)
            pos.Add(nokit.pos2)
        Next
        Dim s, t As Integer
        Dim bpos As PointF
        Dim arpos() As PointF
        For i% = 0 To leftline.Count - 1
            nokit = leftline(i)
            bpos = nokit.pos1
            ' IndexOf and Remove compare boxed PointF values with Equals, so ends must match
            ' exactly; each Remove drops only the first occurrence.
            s = pos.IndexOf(bpos)
            If s >= 0 Then
                t = pos.IndexOf(bpos, s + 1)
                If t >= 0 Then
                    pos.Remove(bpos)
                    pos.Remove(bpos)
                End If
            End If
            bpos = nokit.pos2
            s = pos.IndexOf(bpos)
            If s >= 0 Then
                t = pos.IndexOf(bpos, s + 1)
                If t >= 0 Then
                    pos.Remove(bpos)
                    pos.Remove(bpos)
                End If
            End If
        Next
        ReDim arpos(-1)
        ' With an odd number of leftovers the last sorted point has no partner and is not used.
        If pos.Count > 0 Then
            arpos = ArrayList2PointF(pos)
            PointFSort(arpos, mune.p1)
            For k% = 0 To arpos.Length - 2 Step 2
                nokit.pos1 = arpos(k)
                nokit.pos2 = arpos(k + 1)
                leftline.Add(nokit)
            Next
        End If

        pos = New ArrayList
        For i% = 0 To rightline.Count - 1
            nokit = rightline(i)
            pos.Add(nokit.pos1)
            pos.Add(nokit.pos2)
        Next
        For i% = 0 To rightline.Count - 1
            nokit = rightline(i)
            bpos = nokit.pos1
            s = pos.IndexOf(bpos)
            If s >= 0 Then
                t = pos.IndexOf(bpos, s + 1)
                If t >= 0 Then
                    pos.Remove(bpos)
                    pos.Remove(bpos)
                End If
            End If
            bpos = nokit.pos2
            s = pos.IndexOf(bpos)
            If s >= 0 Then
                t = pos.IndexOf(bpos, s + 1)
                If t >= 0 Then
                    pos.Remove(bpos)
                    pos.Remove(bpos)
                End If
            End If
        Next
        If pos.Count > 0 Then
            arpos = ArrayList2PointF(pos)
            PointFSort(arpos, mune.p1)
            For k% = 0 To arpos.Length - 2 Step 2
                nokit.pos1 = arpos(k)
                nokit.pos2 = arpos(k + 1)
                rightline.Add(nokit)
            Next
        End If
    End Sub
    ''' <summary>
    ''' Builds the dividing line from the first two sloped edges in index order using the stored
    ''' levels; when m_nakanuke is nonzero the result goes through OutLineExtent once more.
    ''' </summary>
    Private Function KiritumaMune() As Yoseline
        Dim noki(-1) As Integer
        SlopeCount(noki)
        Dim noki1% = noki(0)
        Dim noki2% = noki(1)
        Dim kmune As Yoseline
        kmune = KiritumaMune(noki1, noki2, m_level1, m_level2)
        If m_nakanuke = 0 Then Return kmune
        OutLineExtent(kmune)
        Return kmune
    End Function
    ''' <summary>
    ''' Offsets noki1 by the run matching the level difference, builds the line against noki2 with
    ''' ParallelKariline, extends it and records which edge lies on which side. An unset Yoseline is
    ''' returned when unequal levels meet at np1 = np4, which the caller treats as failure.
    ''' </summary>
    Private Function KiritumaMune(ByVal noki1 As Integer, ByVal noki2 As Integer, _
            Optional ByVal level1 As Single = 0, Optional ByVal level2 As Single = 0) As Yoseline
        Dim kmune As New Yoseline
        Dim np1, np2, np3, np4 As PointF
        NokiPos(noki1, np1, np2)
        NokiPos(noki2, np3, np4)
        Dim crossp As PointF
        If level1 <> level2 Then
            If PointPointLength(np1, np4) = 0 Then Return kmune
            Dim na As TaoLINEPOINT = LineCrossPoint(np1, np2, np3, np4, crossp)
            ' When the edges are not in the LINEP2_T relation, the call repeats with both levels
            ' defaulted to 0, that is, as equal levels.
            If na <> TaoLINEPOINT.LINEP2_T Then Return KiritumaMune(noki1, noki2)
        End If
        Dim noki! = m_koubai(noki1)
        Dim setleveldiff! = level1 - level2
        ' koubai acts as rise per 10 of run, so a level difference of 300 with slope 4 gives
        ' ketadiff = 300 * 10 / 4 = 750, while equal levels give 0 and no offset. From
        ' KiritumaMune() noki1 is a sloped edge, so the divisor is nonzero.
        Dim ketadiff! = setleveldiff * 10 / noki
        Dim paraline1, paraline2 As PointF
        ParaLine(np1, np2, ketadiff, paraline1, paraline2)
        kmune = ParallelKariline(paraline1, paraline2, _
                                    np3, np4, noki1, noki2)
        OutLineExtent(kmune)
        Dim state%
        ' np4 is the side probe unless the line starts exactly on it, in which case np3 is used; a
        ' code above 20 makes noki1 the left edge, and any other code, 20 included, makes noki2
        ' the left edge.
        If PointPointLength(kmune.p1, np4) = 0 Then
            state = LineAndPoint(kmune.p1, kmune.p2, np3)
        Else
            state = LineAndPoint(kmune.p1, kmune.p2, np4)
        End If
        If state > 20 Then
            kmune.leftno = noki1
            kmune.rightno = noki2
        Else
            kmune.leftno = noki2
            kmune.rightno = noki1
        End If
        Return kmune
    End Function

    ''' <summary>
    ''' Builds the single face for the flat or one-slope case, then runs NakaNukeInOutLine and
    ''' LevelCalc. SlopeReverse must follow LevelCalc because it reads the face's level array; a
    ''' one-slope face with negative slope is turned to fall from the opposite edge.
    ''' </summary>
    Friend Sub OneSlopeYanemen()
        Dim yanetype As YaneType = SlopeCountYaneType()
        If yanetype = YaneType.フラット Then
            FlatYane()
        ElseIf yanetype = YaneType.片流れ Then
            KatanagareYane()
        End If
        NakaNukeInOutLine()
        LevelCalc()
        If yanetype = YaneType.片流れ Then
            If m_yanemen(0).koubai < 0 Then
                SlopeReverse(m_yanemen(0))
            End If
        End If
    End Sub
    ''' <summary>
    ''' Finds the first edge other than poly(0)–poly(1) running opposite to it, makes that the
    ''' reference edge with positive slope and recomputes the levels from its start. Its level from
    ''' before rotation becomes nokilevel. With no opposite edge the face is left unchanged.
    ''' </summary>
    Private Sub SlopeReverse(ByRef ymem As Yanemen)
        Dim poly() As PointF
        poly = ymem.pos
        Dim p1 As PointF = poly(0)
        Dim p2 As PointF = poly(1)
        Dim news% = Houkou(p1, p2)
        Dim index% = KatanagareOppo(poly, 0, news)
        If index >= 0 Then
            p1 = poly(index)
            p2 = poly(index + 1)
            ymem.news = Houkou(p1, p2)
        Else
            Exit Sub
        End If
        Dim ll() As Single
        ll = ymem.level
        PolyRotate(poly, index)
        ymem.pos = poly
        ymem.nokino = 0
        ymem.nokilevel = ymem.level(index)
        ymem.koubai = -ymem.koubai
        YanemenLevelCalc(poly, ymem.koubai, ymem.nokilevel, p1, ll)
        ymem.level = ll
    End Sub
    ''' <summary>
    ''' One face covering m_outpoly with zero slope; the class type becomes フラット while the face's
    ''' own type is 不明.
    ''' </summary>
    Private Sub FlatYane()
        ReDim m_yanemen(0)
        m_yanemen(0).pos = m_outpoly
        m_yanemen(0).koubai = 0
        m_yanemen(0).nokino = 0
        m_yanemen(0).news = 0
        m_yanetype = YaneType.フラット
        m_yanemen(0).yanetype = YaneType.不明
    End Sub
    ''' <summary>
    ''' Uses the first edge with a nonzero slope as the face's reference edge. At least one such
    ''' edge is required; otherwise noki stays -1 and m_koubai(noki) is out of range.
    ''' </summary>
    Private Sub KatanagareYane()
        Dim noki% = -1
        For i% = 0 To m_koubai.Length - 1
            If m_koubai(i) <> 0 Then
                noki = i
                Exit For
            End If
        Next
        ReDim m_yanemen(0)

        m_yanemen(0).nokino = noki
        m_yanemen(0).koubai = m_koubai(noki)
        Dim nop1, nop2 As PointF
        NokiPos(noki, nop1, nop2)
        Dim news% = Houkou(nop1, nop2)
        Dim poly() As PointF = m_outpoly
        PolyRotate(poly, noki)
        m_yanemen(0).pos = poly
        m_yanemen(0).news = news
        m_yanemen(0).yanetype = YaneType.片流れ
        m_yanetype = YaneType.片流れ
    End Sub
    ''' <summary>
    ''' Returns the first index i other than index where the step poly(i) to poly(i+1) runs opposite
    ''' to ho per OppsiteTrue, or -1. Only consecutive array pairs are checked, with no step from
    ''' the last point back to the first.
    ''' </summary>
    Private Function KatanagareOppo(ByVal poly() As PointF, ByVal index As Integer, _
                                        ByVal ho As Integer) As Integer
        Dim i%
        Dim p, p2 As PointF
        Dim ho2%
        For i = 0 To poly.Length - 2
            If i <> index Then
                p = poly(i)
                p2 = poly(i + 1)
                ho2 = Houkou(p, p2)
                If OppsiteTrue(ho, ho2) Then
                    Return i
                End If
            End If
        Next
        Return -1
    End Function
    ''' <summary>
    ''' Types without a case, such as 不明, build nothing here.
    ''' </summary>
    Friend Sub YanemenCalc()
        Select Case SlopeCountYaneType()
            Case YaneType.片流れ, YaneType.フラット
                OneSlopeYanemen()
            Case YaneType.切り妻
                KiritumaYanemen()
            Case YaneType.寄棟
                YosemuneYanemen()
        End Select
    End Sub
    Friend Sub YosemuneYanemen()
        StepRunStart()
        YaneLineMake()
        MakeYanemen()
    End Sub
    ''' <summary>
    ''' Collects indices of edges with a nonzero slope, in ascending order, into a new array for
    ''' noki and returns their count; with none, noki becomes empty and 0 is returned.
    ''' </summary>
    Private Function SlopeCount(ByRef noki() As Integer) As Integer
        Dim count% = 0
        Dim nokis(-1) As Integer
        For i% = 0 To m_koubai.Length - 1
            If m_koubai(i) <> 0 Then
                ReDim Preserve nokis(count)
                nokis(count) = i
                count += 1
            End If
        Next
        noki = nokis
        Return count
    End Function
    ''' <summary>
    ''' Maps the sloped-edge count to a type: 0 フラット, 1 片流れ, 2 切り妻, 3 or more 寄棟. m_yanetype is
    ''' reset to 不明 first, so when two slopes have different levels and Slope2SameEnd fails, the
    ''' type stays 不明.
    ''' </summary>
    Friend Sub Slope2YaneType()
        Dim noki() As Integer = {}
        Dim count As Integer = SlopeCount(noki)
        Dim ytype As YaneType = YaneType.不明
        m_yanetype = ytype
        If count = 2 AndAlso m_level1 <> m_level2 Then
            If Not Slope2SameEnd() Then
                Exit Sub
            End If
        End If

        Select Case count
            Case 0
                ytype = YaneType.フラット
            Case 1
                ytype = YaneType.片流れ
            Case 2
                ytype = YaneType.切り妻
            Case Else
                ytype = YaneType.寄棟
        End Select
        m_yanetype = ytype
    End Sub

End Class
