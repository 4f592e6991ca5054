' Distributes line loads on a floor into support reactions and records each reaction through
' xyqPut. CalcPnnKaiB sums CalcPnnLineLoad over five member types. CalcPnnLineLoad runs the first
' LCalc on each member of a floor row. That LCalc finds the supporting members, merges their
' support points with SuportMemSuports, and keeps the points along the member with SupportValide.
' The second LCalc then walks the spans between those points and calls QabW to split each span's
' load into Qa and Qb. PnnError checks each total against LineMemberDeadLoad and keeps the largest
' gap in m_pnnGosa; PolyCantyCalc, CantiLoad and PCalc2 handle polygon overhangs and point loads
' the same way.
Imports zenteNix
Imports zenteNix.taogrfx
Partial Public Class Clscalc
    Implements IDisposable


    ''' <summary>
    ''' Marks HARI entries of sup as NONMEM by where both ends of each member fall against poly,
    ''' then replaces sup in place with the result of SuportClipMemberClean. Entries of other member
    ''' types are left unchanged.
    ''' </summary>
    Private Sub PolyInMemberDel(ByVal poly() As PointF, ByRef sup() As SuportMember)

        Dim supclean() As SuportMember
        Dim trg As PointF, trg2 As PointF
        Dim spnt1 As Integer, spnt2 As Integer
        Dim dvline As PointF
        Dim mem As TaoLoadMember

        ' Gets the bounding box of poly once, so every PolyInside call below can reuse it.
        poly.PolyMinMax(trg.X, trg.Y, trg2.X, trg2.Y)


        '非同一線脚点を削除

        supclean = NonSameLine(sup)
        If supclean.Length = 0 Then
        End If

        For i As Integer = 0 To sup.Length - 1

            mem = LoadMemberData(sup(i).member, sup(i).kaiindex, sup(i).index)
            If sup(i).member = TaoMember.HARI Then
                dvline = mem.Pos1
                spnt1 = poly.PolyInside(dvline, trg, trg2)
                spnt2 = poly.PolyInside(mem.Pos2, trg, trg2)
                ' Both end codes below 100 means neither end scored in the 100+ or 1000+ bands, so
                ' the member is marked NONMEM and its remaining tests are skipped.
                If spnt1 < 100 AndAlso spnt2 < 100 Then
                    sup(i).member = TaoMember.NONMEM
                    Continue For
                End If
                ' A member is also dropped when its first end has a code of 1000 or more and the
                ' second end has exactly the same code.
                If spnt1 >= 1000 Then
                    If spnt2 = spnt1 Then
                        sup(i).member = TaoMember.NONMEM
                    End If
                End If

                If spnt1 >= 1000 OrElse spnt2 >= 1000 Then
                    spnt1 = spnt1 Mod 100
                    spnt2 = spnt2 Mod 100
                    If spnt1 = spnt2 OrElse spnt1 - 1 = spnt2 OrElse spnt2 = spnt1 - 1 Then
                        Continue For
                    End If
                End If
            End If
        Next
        sup = sup.SuportClipMemberClean
    End Sub

    ''' <summary>
    ''' Walks sprt in order and collects the supports that lie on or next to the segment pos1–pos2.
    ''' Each support is classed with LineAndPoint, and the collected ones come back in their
    ''' original order. ex widens the selection: it lets a preceding support be added earlier, and
    ''' it lets the last support be added after the segment ends.
    ''' </summary>
    Private Function SupportValide(ByVal sprt() As Support, ByVal pos1 As PointF, ByVal pos2 As PointF _
 , ByVal kaiindex As Integer, Optional ByVal ex As Boolean = False) As Support()
        Dim lr As TaoHoukou
        Dim res As TaoLINEPOINT
        Dim has As Boolean
        Dim sprtres() As Support
        Dim memno As Integer
        Dim helin As Integer
        Dim supin As Integer, supie As Integer

        ' lr is the segment's direction; it is compared below with the direction of the g_gerd
        ' member that each flagged support refers to.
        lr = Houkou(pos1, pos2)
        Dim suparray As New ArrayList
        supin = sprt.Length - 1
        supie = -1
        helin = -1
        For i As Integer = 0 To supin
            res = pos1.LineAndPoint(pos2, sprt(i).pos)
            ' Covers the LINELEFT to LINERIGHT range, ends included, meaning supports on the
            ' segment or at its ends.
            If res >= TaoLINEPOINT.LINELEFT AndAlso res <= TaoLINEPOINT.LINERIGHT Then
                If sprt(i).arr IsNot Nothing Then

                    memno = sprt(i).index
                    memno = CInt(LoadMemberHoukou(g_gerd(kaiindex, memno)))
                    ' A support whose member runs in another direction loses its arr flag. The
                    ' element is changed inside the caller's array, so later reads of arr(0), such
                    ' as the checks in the second LCalc, no longer see it.
                    If lr <> memno Then
                        sprt(i).arr = Nothing
                        suparray.Add(sprt(i))
                    Else
                        suparray.Add(sprt(i))
                    End If
                    has = True
                Else
                    If supie = -1 Then
                        If res > TaoLINEPOINT.LINELEFT AndAlso res < TaoLINEPOINT.LINERIGHT Then
                            ' AndAlso binds tighter than OrElse, so this reads i > 1 OrElse (ex
                            ' AndAlso i >= 1). When the first plain support is strictly inside the
                            ' segment, the support before it is also added so the span holding
                            ' pos1 stays closed.
                            If i > 1 OrElse ex AndAlso i >= 1 Then
                                suparray.Add(sprt(i - 1))
                                suparray.Add(sprt(i))
                                supie = i
                            Else
                                suparray.Add(sprt(i))
                                supie = i
                            End If
                        ElseIf res >= TaoLINEPOINT.LINELEFT AndAlso res <= TaoLINEPOINT.LINERIGHT Then
                            suparray.Add(sprt(i))
                            supie = i
                        End If
                    Else
                        suparray.Add(sprt(i))
                        supie = i
                        ' After the first plain support, every later one on the segment is added,
                        ' and the scan stops at the one sitting at the segment's right end.
                        If res = TaoLINEPOINT.LINERIGHT Then Exit For
                    End If
                End If
            Else

                Select Case res
                    ' A support before pos1 is taken only when a flagged support was already found
                    ' and no plain support has been taken yet.
                    Case TaoLINEPOINT.OUTLINEP1
                        If has AndAlso supie = -1 Then
                            suparray.Add(sprt(i))
                            supie = i
                        End If
                    ' The first support past pos2 closes the last span and ends the scan. Without
                    ' a flagged support, it is kept only if it is not the final element, unless ex
                    ' is set.
                    Case TaoLINEPOINT.OUTLINEP2
                        If has Then
                            suparray.Add(sprt(i))
                        Else
                            If i < supin OrElse ex AndAlso i <= supin Then
                                suparray.Add(sprt(i))
                            End If
                        End If
                        Exit For
                End Select
            End If
        Next
        If supie >= 0 Then
        End If
        If suparray.Count = 1 Then
            supie = supie
        End If

        ReDim sprtres(suparray.Count - 1)
        For i As Integer = 0 To suparray.Count - 1
            sprtres(i) = CType(suparray(i), Support)
        Next

        Return sprtres
    End Function

    ''' <summary>
    ''' Logs one line for floor kaino in the form kaino, "F", the padded member name, wei, onewei
    ''' and their difference, then keeps the largest absolute difference so far in m_pnnGosa.
    ''' Example: wei 1200 and onewei 1185 give a difference of 15, and m_pnnGosa becomes at least
    ''' 15.
    ''' </summary>
    Private Sub PnnError(ByVal cmd As String, ByVal kaino As Integer, ByVal member As TaoMember, ByVal wei As Integer, ByVal onewei As Long)
        Dim fm As String
        Dim s As String
        Dim memberstr As String
        Dim sa As Integer
        fm = "{0}F  {1}   {2}   {3}   {4}"
        sa = CInt(wei - onewei)
        memberstr = LeftAdjust(member.ToString, 8)
        s = String.Format(fm, kaino.ToString, memberstr, RightAdjust(wei.ToString, 10), RightAdjust(onewei.ToString, 10), RightAdjust(sa.ToString, 8))
        g_clserr.MessageSet(cmd, s)
        sa = Math.Abs(sa)
        m_pnnGosa = Math.Max(sa, m_pnnGosa)
    End Sub


    ''' <summary>
    ''' Merges the support points of the HARI members listed in gerdlist, adding a point only if no
    ''' point already collected has exactly the same position.
    ''' </summary>
    Private Function GerdSupport(ByVal gerdlist() As Integer, ByVal gerdkaino As Integer) As Support()
        Dim sprt() As Support
        Dim pos As PointF
        Dim ismatch As Integer
        Dim Kai As Integer
        Dim gerd(-1) As Support
        Kai = 0
        For i As Integer = 0 To gerdlist.Length - 1
            ' g_gerd is read at row gerdkaino - 1 here, while MemberSupport gets gerdkaino itself.
            sprt = MemberSupport(gerdkaino, g_gerd(gerdkaino - 1, gerdlist(i)), TaoMember.HARI)
            ' This tests Kai, not i, so a member that returns no supports leaves the next member's
            ' list to be taken whole. Duplicates inside that first list are not removed.
            If Kai = 0 Then
                gerd = sprt
                Kai = gerd.Length
            Else
                For j As Integer = 0 To sprt.Length - 1
                    pos = sprt(j).pos
                    ismatch = 0
                    For k As Integer = 0 To Kai - 1
                        If PointPointLength(pos, gerd(k).pos) = 0 Then
                            ismatch = 1
                            Exit For
                        End If
                    Next
                    If ismatch = 0 Then
                        ReDim Preserve gerd(Kai)
                        gerd(Kai) = sprt(j)
                        Kai += 1
                    End If
                Next

            End If
        Next
        Return gerd
    End Function

    ''' <summary>
    ''' Gathers the support points of every clip member in sup into one list without repeated
    ''' positions, using the ByRef overload below.
    ''' </summary>
    Private Function SuportMemSuports(ByVal sup() As SuportClipMember) As Support()
        Dim kaino As Integer
        Dim member As TaoMember
        Dim memberindex As Integer
        Dim supmem As TaoLoadMember
        Dim scnt1 As Integer
        Dim cnt As Integer
        Dim sprt(-1) As Support
        cnt = sup.Length
        For i As Integer = 0 To cnt - 1

            member = sup(i).member
            ' The absolute floor is the member's row index plus the first floor of its type in
            ' g_MemberProp. LoadMemberData still takes the row index.
            kaino = sup(i).kaiindex + g_MemberProp(member).FirstKai
            memberindex = sup(i).index
            supmem = LoadMemberData(member, sup(i).kaiindex, sup(i).index)
            scnt1 = SuportMemSuports(supmem, kaino, member, sprt)
        Next
        Return sprt
    End Function

    ''' <summary>
    ''' Appends the supports of one member to sprt and returns the new count. When sprt is empty it
    ''' simply takes rsup as the result.
    ''' </summary>
    Private Function SuportMemSuports(ByVal suportmem As TaoLoadMember, ByVal memkaino As Integer, ByVal memtype As TaoMember, ByRef sprt() As Support) As Integer
        Dim rsup() As Support
        Dim pos As PointF
        Dim island As Integer
        rsup = MemberSupport(memkaino, suportmem, memtype)
        Dim cnt As Integer = sprt.Length
        If cnt = 0 Then
            sprt = rsup
        Else
            For j As Integer = 0 To rsup.Length - 1
                pos = rsup(j).pos
                island = 0
                For k As Integer = 0 To cnt - 1
                    ' Only a distance of exactly 0 counts as the same point, so points that differ
                    ' by rounding are both kept.
                    If PointPointLength(pos, sprt(k).pos) = 0 Then
                        island = 1
                        Exit For
                    End If
                Next
                If island = 0 Then
                    ReDim Preserve sprt(cnt)
                    sprt(cnt) = rsup(j)
                    cnt += 1
                End If
            Next
        End If
        Return sprt.Length
    End Function

    ''' <summary>
    ''' Trims the segment p1–p2 to the polygon edges poly(1)–poly(2) and poly(3)–poly(4). A crossing
    ''' with the first edge replaces p2, and a crossing with the second edge replaces p1. poly needs
    ''' at least five points.
    ''' </summary>
    Private Sub PolyLinePos(ByVal poly() As PointF, ByRef p1 As PointF, ByRef p2 As PointF)
        Dim cpnt As PointF
        Dim res As TaoLINEPOINT
        Dim sp1 As PointF
        Dim sp2 As PointF
        sp1 = p1
        sp2 = p2
        ' Both crossing tests use the original p1 and p2. The results go into sp1 and sp2, so the
        ' first trim cannot change the second test.
        res = poly(1).LineCrossPoint(poly(2), p1, p2, cpnt, 4)
        If res >= TaoLINEPOINT.LINELEFT AndAlso res <= TaoLINEPOINT.LINERIGHT Then
            sp2 = cpnt
        End If
        res = poly(3).LineCrossPoint(poly(4), p1, p2, cpnt, 4)
        If res >= TaoLINEPOINT.LINELEFT AndAlso res <= TaoLINEPOINT.LINERIGHT Then
            sp1 = cpnt
        End If
        p1 = sp1
        p2 = sp2
    End Sub

    ''' <summary>
    ''' For each pair j &lt; k, tests Pos1 of member k against the line through member j. Member k
    ''' is added once for every earlier member whose line it fails, so the result can hold repeats.
    ''' It is empty when sup has fewer than two entries.
    ''' </summary>
    Private Function NonSameLine(ByVal sup() As SuportMember) As SuportMember()

        Dim pos1 As PointF
        Dim pos2 As PointF
        Dim mem As TaoLoadMember
        Dim res As TaoLINEPOINT
        Dim hele As Integer
        Dim supmem() As SuportMember
        ReDim supmem(-1)
        hele = 0
        For j As Integer = 0 To sup.Length - 2
            mem = LoadMemberData(sup(j).member, sup(j).kaiindex, sup(j).index)
            pos1 = mem.Pos1
            pos2 = mem.Pos2
            For k As Integer = j + 1 To sup.Length - 1
                mem = LoadMemberData(sup(k).member, sup(k).kaiindex, sup(k).index)
                res = pos1.LineAndPoint(pos2, mem.Pos1)
                ' Only classifications ranked above OUTLINEP2 count here; on-segment and
                ' beyond-end results do not.
                If res > TaoLINEPOINT.OUTLINEP2 Then
                    ReDim Preserve supmem(hele)
                    supmem(hele) = sup(k)
                    hele += 1
                End If
            Next
        Next
        Return supmem
    End Function
    ''' <summary>
    ''' Computes the overhang loads of polygon po at both end supports of sprt. Each load is
    ''' recorded through CantiLoad and QabW, and the sum of their Qa values is returned. hs and he
    ''' return the polygon's total width, taken across the support line, at the first and last
    ''' support.
    ''' </summary>
    Private Function PolyCantyCalc(ByVal po() As PointF, ByVal sprt() As Support, ByVal xq As Xyq, ByRef hs As Single, ByRef he As Single) As Integer
        Dim lr1 As TaoHoukou
        Dim lr2 As TaoHoukou
        Dim pnt1 As Integer
        Dim pnt2 As Integer
        Dim snt1 As Integer
        Dim h1 As Single
        Dim h2 As Single
        Dim here As Single
        Dim herb As Single
        Dim sa As Integer
        Dim cantysita As Single
        Dim cantysitb As Single
        Dim dpo1 As PointF
        Dim dpo2 As PointF
        Dim dq As Xyq

        dq = xq
        lr1 = Houkou(po(0), po(1))
        snt1 = sprt.Length - 1
        lr2 = Houkou(sprt(0).pos, sprt(snt1).pos)
        ' Picks which two corners of po lie at the sprt(0) end. Corners 0 and 3 are used when the
        ' polygon's first edge runs the same way as the support line; otherwise corners 1 and 2.
        If lr1 = lr2 Then
            pnt1 = 0
            pnt2 = 3
        Else
            pnt1 = 1
            pnt2 = 2
        End If

        ' h1 and h2 are the corners' distances from the support line. dpo1 and dpo2 are their
        ' feet, and here and herb measure from those feet back to the support.
        h1 = PerpendicularPoint(sprt(0).pos, sprt(snt1).pos, po(pnt1), dpo1)
        h2 = PerpendicularPoint(sprt(0).pos, sprt(snt1).pos, po(pnt2), dpo2)
        hs = h1 + h2
        here = PointPointLength(dpo1, sprt(0).pos)
        herb = PointPointLength(dpo2, sprt(0).pos)

        sa = 0
        cantysita = To45Adust(h1 * here, 3)
        cantysitb = To45Adust(h2 * herb, 3)

        ' When both corner products are positive, each corner adds a triangle (case 3,
        ' unit*w*h/2). Example: unit 100, here 1.2, h1 0.9 gives 54.
        If cantysita > 0 AndAlso cantysitb > 0 Then
            sa += CantiLoad(sprt(0), xq, here, h1, 3)
            sa += CantiLoad(sprt(0), xq, herb, -h2, 3)
        Else
            If cantysita > 0 AndAlso herb = 0 Then
                sa += CantiLoad(sprt(0), xq, here, h1, 3)
            End If
            If cantysitb > 0 AndAlso here = 0 Then
                sa += CantiLoad(sprt(0), xq, herb, h2, 3)
            End If

            ' When both feet are off the support, the part between them goes in as a trapezoid
            ' (case 6). Because span is set to -h, case 6 gives h*(here+herb)/2*unit. Example: h1
            ' 0.5, here 1, herb 2, unit 100 gives 75.
            If here > 0 AndAlso herb > 0 Then
                If h1 > 0 Then
                    dq.span = -h1
                Else
                    dq.span = -h2
                End If
                sa += CantiLoad(sprt(0), dq, here, herb, 6)
            End If
        End If

        ' The same steps are repeated at sprt(snt1) with the other pair of corners.
        If lr1 = lr2 Then
            pnt1 = 1
            pnt2 = 2
        Else
            pnt1 = 0
            pnt2 = 3
        End If
        h1 = PerpendicularPoint(sprt(0).pos, sprt(snt1).pos, po(pnt1), dpo1)
        h2 = PerpendicularPoint(sprt(0).pos, sprt(snt1).pos, po(pnt2), dpo2)
        he = h1 + h2
        here = PointPointLength(dpo1, sprt(snt1).pos)
        herb = PointPointLength(dpo2, sprt(snt1).pos)
        cantysita = To45Adust(h1 * here, 3)
        cantysitb = To45Adust(h2 * herb, 3)
        If cantysita > 0 AndAlso cantysitb > 0 Then
            sa += CantiLoad(sprt(snt1), xq, here, h1, 3)
            sa += CantiLoad(sprt(snt1), xq, herb, -h2, 3)
        Else
            If cantysita > 0 AndAlso herb = 0 Then
                sa += CantiLoad(sprt(snt1), xq, here, h1, 3)
            End If
            If cantysitb > 0 AndAlso here = 0 Then
                sa += CantiLoad(sprt(snt1), xq, herb, h2, 3)
            End If

            If here > 0 AndAlso herb > 0 Then
                If h1 > 0 Then
                    dq.span = -h1
                Else
                    dq.span = -h2
                End If
                sa += CantiLoad(sprt(snt1), dq, here, herb, 6)
            End If
        End If

        Return sa
    End Function

    ''' <summary>
    ''' Writes support sprt into the i slot of a copy of xq and clears the j slot. It puts w and h
    ''' into h1 and h2, so QabW(canty) computes and records an overhang load held by one support.
    ''' </summary>
    Private Function CantiLoad(ByVal sprt As Support, ByVal xq As Xyq _
, ByVal w As Single, ByVal h As Single, ByVal canty As Integer) As Integer
        Dim suport As Xyq
        suport = xq
        suport.isupmember = sprt.member
        suport.isupindex = sprt.index
        suport.isupx = sprt.pos.X
        suport.isupy = sprt.pos.Y
        suport.h1 = w
        suport.h2 = h
        suport.jsupmember = TaoMember.NONMEM
        suport.jsupindex = -1
        suport.jsupx = 0
        suport.jsupy = 0

        Return QabW(suport, canty)


    End Function

    ''' <summary>
    ''' Puts point load pn at pos onto the first support pair whose segment holds pos. A point
    ''' strictly between two supports is split by the lever rule; a point on a support gives that
    ''' support the whole load. pn is returned whether or not a pair matched.
    ''' </summary>
    Private Function PCalc2(ByVal kaino As Integer, ByVal member As TaoMember, ByVal memindex As Integer _
 , ByVal pos As PointF, ByVal pn As Integer, ByVal sprt() As Support, ByVal saiki As Integer _
 , ByVal saikilr As Integer) As Long
        Dim res As TaoLINEPOINT
        Dim span As Single
        Dim spana As Single
        Dim spanb As Single
        Dim qa As Integer
        Dim qb As Integer
        Dim snt1 As Integer

        Dim suport As New Xyq
        snt1 = sprt.Length - 1
        For i As Integer = 0 To snt1 - 1

            res = sprt(i).pos.LineAndPoint(sprt(i + 1).pos, pos)
            If res > TaoLINEPOINT.LINELEFT AndAlso res < TaoLINEPOINT.LINERIGHT Then
                span = PointPointLength(sprt(i).pos, sprt(i + 1).pos)
                spana = PointPointLength(pos, sprt(i).pos)
                spanb = span - spana
                ' The nearer support takes the larger share. Qb is the remainder, so Qa + Qb
                ' always equals pn. Example: span 4, spana 1, pn 1000 gives Qa 750 and Qb 250.
                qa = CInt((pn * spanb) / span)
                qb = pn - qa
                suport.kaino = kaino
                suport.member = member
                suport.memberindex = memindex
                suport.isupmember = sprt(i).member
                suport.isupindex = sprt(i).index
                suport.isupx = sprt(i).pos.X
                suport.isupy = sprt(i).pos.Y
                suport.jsupmember = sprt(i + 1).member
                suport.jsupindex = sprt(i + 1).index
                suport.jsupx = sprt(i + 1).pos.X
                suport.jsupy = sprt(i + 1).pos.Y
                suport.unit = pn
                suport.h1 = 0
                suport.h2 = 0
                suport.a = spana
                suport.b = spanb
                suport.c = 0
                suport.span = span
                suport.Qa = qa
                suport.Qb = qb
                suport.colmno = 0
                suport.saikiNo = saiki
                suport.saikilr = saikilr
                xyqPut(suport)
                Exit For
            End If
            ' pos sits on sprt(i), so the whole load is recorded there with the j slot empty and
            ' the span set to zero.
            If res = TaoLINEPOINT.LINELEFT Then
                suport.kaino = kaino
                suport.member = member
                suport.memberindex = memindex
                suport.isupmember = sprt(i).member
                suport.isupindex = sprt(i).index
                suport.isupx = sprt(i).pos.X
                suport.isupy = sprt(i).pos.Y
                suport.jsupmember = TaoMember.NONMEM
                suport.jsupindex = 0
                suport.jsupx = 0
                suport.jsupy = 0
                suport.unit = pn
                suport.h1 = 0
                suport.h2 = 0
                suport.a = 0
                suport.b = 0
                suport.c = 0
                suport.span = 0
                suport.Qa = 0
                suport.Qb = 0
                suport.colmno = 0
                suport.saikiNo = saiki
                suport.saikilr = saikilr
                xyqPut(suport)
                Exit For
            End If
            ' pos sits on sprt(i + 1), so that support alone takes pn.
            If res = TaoLINEPOINT.LINERIGHT Then
                suport.kaino = kaino
                suport.member = member
                suport.memberindex = memindex
                suport.isupmember = sprt(i + 1).member
                suport.isupindex = sprt(i + 1).index
                suport.isupx = sprt(i + 1).pos.X
                suport.isupy = sprt(i + 1).pos.Y
                suport.jsupmember = TaoMember.NONMEM
                suport.jsupindex = 0
                suport.jsupx = 0
                suport.jsupy = 0
                suport.unit = pn
                suport.h1 = 0
                suport.h2 = 0
                suport.a = 0
                suport.b = 0
                suport.c = 0
                suport.span = 0
                suport.Qa = 0
                suport.Qb = 0
                suport.colmno = 0
                suport.saikiNo = saiki
                suport.saikilr = saikilr
                xyqPut(suport)
                Exit For
            End If
        Next
        Return pn
    End Function

    ''' <summary>
    ''' Computes an overhang load held by one support; canty chooses the formula from q.span,
    ''' q.unit, h1 and h2. It stores the result as Qa with Qb 0 and records q only when the result
    ''' is non-zero. A canty outside 1 to 6 gives 0, so nothing is recorded.
    ''' </summary>
    Private Function QabW(ByVal q As Xyq, ByVal canty As Integer) As Integer
        Dim span As Single
        Dim a As Single
        Dim b As Single
        Dim c As Single
        Dim s1 As Single
        Dim s2 As Single
        span = q.span
        a = q.a
        b = q.b
        c = q.c
        s1 = q.h1
        s2 = q.h2
        Dim kai As Integer

        Select Case canty
            Case 1
                kai = CInt(-span * q.unit * s1 / 2)
            Case 2
                kai = CInt(-span * q.unit * s2)
            Case 3
                kai = CInt(q.unit * s1 * s2 / 2)
            Case 4
                kai = CInt(q.unit * s1 * s2)
            Case 5
                kai = CInt(s1 * q.unit / 3)
            Case 6
                ' Callers pass a negative span, so this returns the positive value
                ' |span|*(h1+h2)/2*unit.
                kai = CInt(-span * (s1 + s2) / 2 * q.unit)
        End Select
        q.Qa = kai
        q.Qb = 0
        q.saikiNo = 0
        q.saikilr = 0
        q.canty = canty
        If kai <> 0 Then
            xyqPut(q)
        End If
        Return kai

    End Function

    ''' <summary>
    ''' Splits a trapezoid load between two supports span apart by statics. The load runs from
    ''' distance a to a+b measured from the i support, with strength h1 at its start and h2 at its
    ''' end. With h1 and h2 both 0, the whole unit goes to Qa as a point load.
    ''' </summary>
    Private Function QabW(ByVal q As Xyq) As Integer
        Dim kai As Integer
        Dim span As Single
        Dim a As Single
        Dim b As Single
        Dim c As Single
        Dim s1 As Single
        Dim s2 As Single

        span = q.span
        a = q.a
        b = q.b
        c = q.c
        s1 = q.h1
        s2 = q.h2

        If s1 = 0 AndAlso s2 = 0 Then
            kai = q.unit
            q.Qa = kai
            q.Qb = 0
        Else

            ' The total load is the trapezoid area times unit.
            kai = CInt((s1 + s2) * b * q.unit / 2)
            ' Qb is the j reaction, taken from the load's moment about the i support; Qa is the
            ' rest, so Qa + Qb equals kai exactly. Example: a 0, b = span = 4, h1 = h2 = 1, unit
            ' 100 gives 400, split 200 and 200.
            q.Qb = CInt((3 * a * b * (s1 + s2) + (s1 + 2 * s2) * b * b) * q.unit / (6 * span))
            q.Qa = kai - q.Qb
        End If
        q.saikiNo = 0
        q.saikilr = 0
        If kai <> 0 Then
            xyqPut(q)
        End If

        Return kai
    End Function


    ''' <summary>
    ''' Sets only the i support of q. The j slot is cleared to NONMEM, -1 and 0,0, which marks a
    ''' load held by one support.
    ''' </summary>
    Private Sub XyQSuportSetI(ByRef q As Xyq, ByVal sup As Support)
        q.isupmember = sup.member
        q.isupindex = sup.index
        q.isupx = sup.pos.X
        q.isupy = sup.pos.Y
        q.jsupmember = TaoMember.NONMEM
        q.jsupindex = -1
        q.jsupx = 0
        q.jsupy = 0
    End Sub

    ''' <summary>
    ''' Mirror of XyQSuportSetI: only the j support is set and the i slot is cleared.
    ''' </summary>
    Private Sub XyQSuportSetJ(ByRef q As Xyq, ByVal sup As Support)
        q.isupmember = TaoMember.NONMEM
        q.isupindex = -1
        q.isupx = 0
        q.isupy = 0
        q.jsupmember = sup.member
        q.jsupindex = sup.index
        q.jsupx = sup.pos.X
        q.jsupy = sup.pos.Y
    End Sub

    Private Sub XyQSuportSet(ByRef q As Xyq, ByVal sup1 As Support, ByVal sup2 As Support)
        q.isupmember = sup1.member
        q.isupindex = sup1.index
        q.isupx = sup1.pos.X
        q.isupy = sup1.pos.Y
        q.jsupmember = sup2.member
        q.jsupindex = sup2.index
        q.jsupx = sup2.pos.X
        q.jsupy = sup2.pos.Y
    End Sub

    ''' <summary>
    ''' Sums the line loads of floor kaino over the types KABE, INWALL, TESURI, TUMAKABE and WLOAD,
    ''' in that order.
    ''' </summary>
    Private Function CalcPnnKaiB(ByVal kaino As Integer) As Integer
        Dim memarray As New ArrayList(New TaoMember() {TaoMember.KABE, TaoMember.INWALL, TaoMember.TESURI, _
TaoMember.TUMAKABE, TaoMember.WLOAD})
        Dim member As TaoMember
        Dim sum As Integer
        Dim newsum As Integer
        sum = 0
        For i As Integer = 0 To memarray.Count - 1
            member = CType(memarray(i), TaoMember)
            newsum = CalcPnnLineLoad(kaino, member)
            sum += newsum
        Next
        Return sum
    End Function

    ''' <summary>
    ''' Runs LCalc on each member of one floor row of type member and returns the total. The total
    ''' is logged against LineMemberDeadLoad through PnnError.
    ''' </summary>
    Friend Function CalcPnnLineLoad(ByVal kaino As Integer, ByVal member As TaoMember) As Integer

        Dim memdim(,) As TaoLoadMember
        Dim cnt0 As Integer
        Dim idx As Integer
        Dim newsum As Integer
        Dim sum As Integer
        Dim member1 As TaoLoadMember
        Dim numb As Integer

        memdim = LoadMemberData(member)
        sum = 0
        cnt0 = 0

        Select Case member
            ' These three types are read one row higher, and their supports are searched one floor
            ' higher through underkai.
            Case TaoMember.TESURI, TaoMember.TUMAKABE, TaoMember.WLOAD
                cnt0 = 1
        End Select

        ' Example: kaino 1, TESURI, FirstKai 1 gives row 1. A negative row skips the loop, so the
        ' sum stays 0.
        idx = kaino + cnt0 - g_MemberProp(member).FirstKai

        If idx >= 0 Then
            For i As Integer = 0 To memdim.GetLength(1) - 1
                ' A member whose Pos1.X is 0 ends the row, so the entries after it are never read.
                If memdim(idx, i).Pos1.X = 0 Then
                    Exit For
                End If
                If kaino = 2 AndAlso member = TaoMember.KABE Then
                    member1 = memdim(1, i)
                End If
                newsum = LCalc(kaino, member, 0, memdim(idx, i), i, cnt0)
                sum += newsum

            Next
        End If
        numb = LineMemberDeadLoad(kaino + cnt0, member)
        PnnError("部材別", kaino, member, numb, sum)

        Return sum

    End Function

    Private Function LCalc(ByVal kaino As Integer, ByVal member As TaoMember, ByVal loadindex As Integer _
 , ByVal mem As TaoLoadMember, ByVal memberindex As Integer, ByVal underkai As Integer) As Integer
        Dim sprt() As Support
        Dim has As Single
        Dim spnClip() As SuportClipMember
        Dim w1 As Single
        Dim w2 As Single
        Dim sa As Integer
        Dim suport As Xyq
        Dim rsp() As Support

        ' sa is the load per unit area. A type or index with no weight returns 0 before any
        ' support search.
        sa = UnitWeight(member, CInt(mem.A), loadindex)
        If sa = 0 Then Return 0

        spnClip = LineLoadSuportMember(mem, member, kaino + underkai)

        If spnClip.Length = 0 Then
            Return 0
        End If


        has = PointPointLength(mem.Pos1, mem.Pos2)

        Select Case member
            ' w1 and w2 are the load strengths at Pos1 and Pos2. Types without a case here keep 0
            ' for both.
            Case TaoMember.KABE : w1 = mem.B : w2 = mem.C
            Case TaoMember.INWALL : w1 = mem.B : w2 = mem.C
            Case TaoMember.RCHARI : w1 = 1 : w2 = 1
            Case TaoMember.TESURI : w1 = mem.B : w2 = w1
            Case TaoMember.TUMAKABE : w1 = mem.B - mem.D : w2 = mem.C - mem.E
            Case TaoMember.WLOAD : w1 = mem.B : w2 = mem.C
            Case TaoMember.HARI
            Case TaoMember.FG
            Case TaoMember.PEWALL
            Case TaoMember.PLOAD
        End Select

        ' Despite its name, span is the change in strength per unit length. Example: w1 2, w2 3
        ' and length 4 give 0.25.
        Dim span As Single = (w2 - w1) / has
        suport.kaino = kaino
        suport.member = member
        suport.memberindex = memberindex
        suport.unit = sa
        suport.h1 = w1
        suport.h2 = w2
        suport.saikiNo = 0
        suport.saikilr = 0
        rsp = SuportMemSuports(spnClip)

        If loadindex = 0 AndAlso member = TaoMember.KABE Then
            If kaino = 1 AndAlso (memberindex = 6 OrElse memberindex = 7) Then
                memberindex = memberindex
            End If
            If kaino = 2 AndAlso (memberindex = 2 OrElse memberindex = 3) Then
                memberindex = memberindex
            End If
        End If
        If kaino = 1 AndAlso member = TaoMember.TESURI AndAlso memberindex <= 1 Then
            memberindex = memberindex
        End If
        ' A sloped load (w1 <> w2) sets ex, so SupportValide may keep one more support at either
        ' end.
        Dim ex As Boolean = Not (w1 = w2)
        sprt = SupportValide(rsp, mem.Pos1, mem.Pos2, spnClip(0).kaiindex, ex)
        ' At least two supports are needed to form a span; otherwise the member adds nothing.
        If sprt.Length < 2 Then Return 0

        Dim sa2 As Integer = LCalc(suport, sprt, mem.Pos1, mem.Pos2, span)
        Dim s12 As Single = PointPointLength(mem.Pos1, mem.Pos2)
        Dim l2 As Single = (w1 + w2) * s12 / 2
        Dim sa3 As Integer = CInt(l2 * sa)
        If Math.Abs(sa3 - sa2) > 5 Then
            sa3 = sa3
        End If
        Return sa2
    End Function

    ''' <summary>
    ''' Spreads the trapezoid load from p1 to p2 over the spans between the supports in sprt and
    ''' returns the sum of recorded totals. The strength at distance d from p1 is xq.h1 + ha*d. End
    ''' spans are handled first, and each one handled moves bhelin or supin inward so the closing
    ''' loop does not count it twice.
    ''' </summary>
    Private Function LCalc(ByVal xq As Xyq, ByVal sprt() As Support, ByVal p1 As PointF _
                                , ByVal p2 As PointF, ByVal ha As Single) As Integer
        Dim sa As Integer
        Dim span As Single
        Dim heresum As Single
        Dim suport As Xyq
        Dim gerda As Support
        Dim bhelin As Integer
        Dim supin As Integer
        Dim gerdb As Support
        Dim res As TaoLINEPOINT

        sa = 0
        suport = xq
        supin = sprt.Length - 1
        bhelin = 0
        gerda = sprt(0)
        gerdb = sprt(supin)
        ' A first support flagged with arr(0) = 100 and p1 inside its first span makes that span a
        ' case 6 load. bhelin then starts the loop at the second support.
        If sprt(0).arr IsNot Nothing AndAlso CInt(sprt(0).arr(0)) = 100 Then
            res = sprt(0).pos.LineAndPoint(sprt(1).pos, p1)
            If res >= TaoLINEPOINT.LINELEFT AndAlso res < TaoLINEPOINT.LINERIGHT Then
                span = PointPointLength(sprt(0).pos, sprt(1).pos)
                If ha <> 0 Then
                    heresum = PointPointLength(p1, sprt(1).pos)
                    suport.h2 = suport.h1 + ha * heresum
                End If
                suport.span = -span
                suport.a = PointPointLength(sprt(0).pos, p1)
                suport.b = PointPointLength(p1, sprt(1).pos)
                suport.c = span - (suport.a + suport.b)
                XyQSuportSet(suport, sprt(0), sprt(1))
                sa += QabW(suport, 6)
                bhelin = 1
            End If
        End If

        ' Same treatment at the last support flagged 100; supin drops so the loop stops one span
        ' early.
        If sprt(supin).arr IsNot Nothing AndAlso CInt(sprt(supin).arr(0)) = 100 Then
            res = sprt(supin - 1).pos.LineAndPoint(sprt(supin).pos, p2)
            If res > TaoLINEPOINT.LINELEFT AndAlso res <= TaoLINEPOINT.LINERIGHT Then
                span = PointPointLength(sprt(supin - 1).pos, sprt(supin).pos)
                If ha <> 0 Then
                    heresum = PointPointLength(p1, sprt(supin - 1).pos)
                    suport.h1 = xq.h1 + ha * heresum
                    suport.h2 = suport.h1 + ha * span
                End If
                suport.span = -span
                suport.a = PointPointLength(sprt(supin).pos, p2)
                suport.b = PointPointLength(p2, sprt(supin - 1).pos)
                suport.c = span - (suport.a + suport.b)
                XyQSuportSet(suport, sprt(supin - 1), sprt(supin))
                sa += QabW(suport, 6)
                supin -= 1
            End If
        End If

        ' The copy is reset to xq, so the end-span results above do not carry into the partial and
        ' full spans below.
        suport = xq
        res = p1.LineAndPoint(p2, sprt(0).pos)
        ' When the first support lies before p1, the load covers only the part of the first span
        ' from p1 to sprt(1). That part is b = span - a long, where a is the distance from sprt(0)
        ' to p1.
        If res = TaoLINEPOINT.OUTLINEP1 AndAlso bhelin = 0 Then
            span = PointPointLength(sprt(0).pos, sprt(1).pos)
            suport.span = span
            suport.a = PointPointLength(p1, sprt(0).pos)
            suport.b = span - suport.a
            suport.c = 0
            suport.h1 = xq.h1
            suport.h2 = suport.h1 + ha * suport.b
            XyQSuportSet(suport, sprt(0), sprt(1))
            sa += QabW(suport)
            bhelin = 1
        End If
        res = p1.LineAndPoint(p2, sprt(supin).pos)
        ' When the last support lies past p2, only the part from sprt(supin - 1) to p2 is loaded.
        ' It ends at xq.h2, the strength at p2.
        If res = TaoLINEPOINT.OUTLINEP2 Then
            span = PointPointLength(sprt(supin - 1).pos, sprt(supin).pos)
            suport.span = span
            suport.a = 0
            suport.b = PointPointLength(p2, sprt(supin - 1).pos)
            suport.c = 0
            heresum = PointPointLength(p1, sprt(supin - 1).pos)
            suport.h1 = xq.h1 + ha * heresum
            suport.h2 = xq.h2
            XyQSuportSet(suport, sprt(supin - 1), sprt(supin))
            sa += QabW(suport)
            supin -= 1
        End If

        ' The remaining spans are fully loaded. Example: uniform strength 1, unit 100, supports at
        ' 0, 4 and 10 with p1 at 0 and p2 at 10 give 400 and 600, for 1000 in all.
        For i As Integer = bhelin To supin - 1
            span = PointPointLength(sprt(i).pos, sprt(i + 1).pos)
            ' Spans of zero length, from two supports at one point, are skipped, so QabW never
            ' divides by 0 here.
            If span > 0 Then
                suport.span = span
                heresum = PointPointLength(p1, sprt(i).pos)
                ' With ha 0 the strengths are not recalculated, since the load is uniform and h1
                ' and h2 already hold its strength.
                If ha <> 0 Then
                    suport.h1 = xq.h1 + ha * heresum
                    suport.h2 = suport.h1 + ha * span
                End If
                suport.a = 0
                suport.b = span
                XyQSuportSet(suport, sprt(i), sprt(i + 1))

                sa += QabW(suport)
            Else
                span = span
            End If
        Next
        Return sa
    End Function

End Class
