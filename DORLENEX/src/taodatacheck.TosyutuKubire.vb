' Tests polygons given as PointF arrays by cutting a run of vertices between two indices off as
' its own piece and judging that piece by its area and by length ratios. Each test copies the
' chosen vertices into a fresh array and closes it, either by repeating the start vertex or by
' inserting a crossing point found with LineCrossPoint. It then measures the piece with PolyArea,
' To45Adust and PointPointLength. PolyTosyutu and PolyUKubire return 1 when the adjusted area
' passes a threshold of 14 and a short length is under half of two reference lengths, and 0
' otherwise. The caller's array is only read, and no state is shared between calls.
Imports zenteNix
Imports zenteNix.taovalue
Imports zenteNix.taogrfx
Imports zenteNix.taomsg

Imports taowood4
Imports Microsoft.Win32
Imports System.Runtime.InteropServices
Imports cyvaRia
Imports System.Math
Partial Module taodatacheck
    ''' <summary>
    ''' Members carry explicit values 0 through 16, so code that stores or compares them as integers
    ''' sees exactly these numbers.
    ''' </summary>
    Friend Enum gGerdFemale
        Non = 0
        NonColm = 1
        MidCross = 2
        Colm2Suport = 3
        KudaTousi = 4
        TousiKuda = 5
        Tousi2 = 6
        RezokuKuda = 7
        RezokuTousi = 8
        KudaRezoku = 9
        TousiRenzoku = 10
        CantyRenzoku = 11
        RenzokuCanty = 12
        KudaGerd = 13
        TousiGerd = 14
        GerdKuda = 15
        GerdTousi = 16
    End Enum

    ''' <summary>
    ''' Copies poly(index) through poly(cpindex), appends cp, then repeats the first copied point so
    ''' the result is closed. For index 2 and cpindex 4 it returns poly(2), poly(3), poly(4), cp,
    ''' poly(2). ReDim Preserve grows the array one slot per point, and the input array is left
    ''' untouched.
    ''' </summary>
    Private Function TosyutuPoly(poly() As PointF, index As Integer, cpindex As Integer, cp As PointF) As PointF()
        Dim tpoly() As PointF
        Dim n As Integer = 0
        For i = index To cpindex
            ReDim Preserve tpoly(n)
            tpoly(n) = poly(i)
            n += 1
        Next
        ReDim Preserve tpoly(n)
        tpoly(n) = cp
        n += 1
        ReDim Preserve tpoly(n)
        tpoly(n) = tpoly(0)
        Return tpoly
    End Function
    ''' <summary>
    ''' Returns 1 or 0 from a three-way split on where C lies relative to line A-B, as LineAndPoint
    ''' classifies it. Every branch builds a closed piece starting at poly(index1) and returns 0
    ''' when its adjusted area is below 14. It returns 1 only when Lab is under half of both Lak and
    ''' Lcd. Needs index1 &gt;= 1 and index2 + 1 inside the array, plus index2 + 2 for the branch
    ''' taken on codes above 20.
    ''' </summary>
    Function PolyTosyutu(poly() As PointF, index1 As Integer, index2 As Integer) As Integer

        '              |    |    |CK>CF   1     PolyTosyutu =1
        '         FED  \CK  CK|CF|    2     
        '              |    |    |CK<CF
        Dim A As PointF = poly(index1 - 1)
        Dim B As PointF = poly(index1)
        Dim C As PointF = poly(index2)
        Dim D As PointF = poly(index2 + 1)
        Dim Lab, Lcd, Lak As Single
        Dim LP As TaoLINEPOINT = LineAndPoint(A, B, C)
        If LP = TaoLINEPOINT.Cross Then
            Dim tpoly() As PointF
            Dim n As Integer = 0
            ' The piece is poly(index1) through poly(index2), closed by repeating poly(index1).
            For i = index1 To index2
                ReDim Preserve tpoly(n)
                tpoly(n) = poly(i)
                n += 1
            Next
            ReDim Preserve tpoly(n)
            tpoly(n) = poly(index1)

            Dim area As Single = PolyArea(tpoly, True)
            area = To45Adust(area, 3)
            ' An adjusted area of exactly 14 passes here; only smaller pieces return 0.
            If SingleCompare(area, 14) = -1 Then Return 0
            Dim tpt As TaoPolyType = PolyType(tpoly)
            Lak = PointPointLength(A, D)
            Lab = PointPointLength(B, C)
            Lcd = PointPointLength(A, poly(index1 + 1))
            ' For pieces that PolyType does not report as DrawPoly, Lcd becomes a mean width, area
            ' divided by Lab. For example, area 40 and Lab 4 give Lcd 10.
            If tpt <> TaoPolyType.DrawPoly Then Lcd = area / Lab
            ' Lab 2, Lak 5 and Lcd 10 give ratios 0.4 and 0.2, both under 0.5, so the result is 1.
            ' Lab 3 with Lak 5 gives 0.6 and falls through to 0.
            If SingleCompare(Lab / Lak, 0.5) = -1 Then
                If SingleCompare(Lab / Lcd, 0.5) = -1 Then
                    Return 1
                End If
            End If


            'CKが凹状の時の処理　20220727

        ElseIf CInt(LP) > 20 Then
            Dim oldcp As PointF
            ' Crosses the segment after D, poly(index2+1) to poly(index2+2), with line A-B. The
            ' crossing point is written into oldcp, and only codes 3 to 5 go on.
            LP = LineCrossPoint(poly(index2 + 1), poly(index2 + 2), A, B, oldcp, 4)




            If CInt(LP) > 2 And CInt(LP) < 6 Then
                Dim n As Integer = 0
                Dim tpoly() As PointF
                ' This piece keeps vertices through index2+1 and closes via oldcp back to
                ' poly(index1).
                For i = index1 To index2 + 1
                    ReDim Preserve tpoly(n)
                    tpoly(n) = poly(i)
                    n += 1
                Next
                ReDim Preserve tpoly(n)
                tpoly(n) = oldcp
                n += 1
                ReDim Preserve tpoly(n)
                tpoly(n) = tpoly(0)

                Dim area As Single = PolyArea(tpoly, True)
                area = To45Adust(area, 3)
                If SingleCompare(area, 14) = -1 Then Return 0
                Lak = PointPointLength(A, oldcp)
                Lab = PointPointLength(B, oldcp)
                ' Unlike the other branches, Lcd here is always area divided by Lab, with no
                ' PolyType check.
                Lcd = area / Lab
                If SingleCompare(Lab / Lak, 0.5) = -1 Then
                    If SingleCompare(Lab / Lcd, 0.5) = -1 Then
                        Return 1
                    End If
                End If
            End If
        Else

            Dim oldcp As PointF
            ' Here the crossing is taken on the segment ending at C, poly(index2-1) to
            ' poly(index2), so the piece stops at index2-1 before oldcp.
            LP = LineCrossPoint(poly(index2 - 1), poly(index2), A, B, oldcp, 4)
            If CInt(LP) > 2 And CInt(LP) < 6 Then
                Dim tpoly() As PointF
                Dim n As Integer = 0
                For i = index1 To index2 - 1
                    ReDim Preserve tpoly(n)
                    tpoly(n) = poly(i)
                    n += 1
                Next
                ReDim Preserve tpoly(n)
                tpoly(n) = oldcp
                n += 1
                ReDim Preserve tpoly(n)
                tpoly(n) = tpoly(0)

                Dim area As Single = PolyArea(tpoly, True)
                area = To45Adust(area, 3)
                If SingleCompare(area, 14) = -1 Then Return 0
                Dim tpt As TaoPolyType = PolyType(tpoly)
                Lak = PointPointLength(A, oldcp)
                Lab = PointPointLength(B, oldcp)
                Lcd = PointPointLength(A, poly(index1 + 1))
                ' Lcd is derived from Lab as the distance from B to oldcp before the next line
                ' replaces Lab with the length from B to poly(index1+1). The ratio tests then use
                ' that replaced value, so moving this line below the reassignment changes the
                ' result.
                If tpt <> TaoPolyType.DrawPoly Then Lcd = area / Lab
                Lab = PointPointLength(B, poly(index1 + 1))


                If SingleCompare(Lab / Lak, 0.5) = -1 Then
                        If SingleCompare(Lab / Lcd, 0.5) = -1 Then
                            Return 1
                        End If
                    End If

            End If

        End If
        Return 0
    End Function
    ''' <summary>
    ''' Extends edge A-B at index1, and the edge at index2, forward until each meets a later
    ''' segment. It cuts two pieces off at those crossings and tests only the smaller one: its
    ''' adjusted area must exceed 14, so exactly 14 gives 0 here, and two length ratios must be
    ''' under 0.5. Returns 0 when the first extension meets no segment.
    ''' </summary>
    Function PolyUKubire(poly() As PointF, index1 As Integer, index2 As Integer) As Integer
        Dim A As PointF = poly(index1 - 1)
        Dim B As PointF = poly(index1)
        Dim D As PointF
        Dim LP As TaoLINEPOINT
        Dim LP2 As TaoLINEPOINT
        Dim index As Integer = -1
        Dim tpoly() As PointF
        Dim n As Integer = 0
        Dim AreaA, AreaB, Lab, lbc, Lcd, Lbe As Single
        ' The scan stops at Length-2 so poly(i+1) stays in range. The first segment whose crossing
        ' code is 3 to 5, and whose crossing point LineAndPoint rates as Cross against A-B, wins
        ' and leaves that point in D.
        For i = index1 + 1 To poly.Length - 2
            LP = LineCrossPoint(poly(i), poly(i + 1), A, B, D, 4)
            If CInt(LP) > 2 And CInt(LP) < 6 Then
                LP = LineAndPoint(A, B, D)
                If LP = TaoLINEPOINT.Cross Then
                    index = i
                    Exit For
                End If
            End If
        Next
        If index > 0 Then
            ' AreaA's piece keeps everything outside the cut: the vertices before index1, the
            ' crossing D, then the vertices after the crossed segment.
            For i = 0 To index1 - 1
                ReDim Preserve tpoly(n)
                tpoly(n) = poly(i)
                n += 1
            Next
            ReDim Preserve tpoly(n)
            tpoly(n) = D
            n += 1
            For i = index + 1 To poly.Length - 1
                ReDim Preserve tpoly(n)
                tpoly(n) = poly(i)
                n += 1
            Next
            AreaA = PolyArea(tpoly, True)

            Lab = PointPointLength(B, D)
            lbc = PointPointLength(A, D)
            ' index is reset so that a second scan with no hit leaves it at -1.
            index = -1

            A = poly(index2)
            B = poly(index2 + 1)
            For i = index2 + 2 To poly.Length - 2
                LP = LineCrossPoint(poly(i), poly(i + 1), A, B, D, 4)
                If CInt(LP) > 2 And CInt(LP) < 6 Then
                    LP = LineAndPoint(A, B, D)
                    If LP = TaoLINEPOINT.Cross Then
                        index = i
                        Exit For
                    End If
                End If
            Next
            n = 0
            ' AreaB's piece runs from poly(index2+1) through the start of the crossed segment and
            ' ends at D.
            For i = index2 + 1 To index
                ReDim Preserve tpoly(n)
                tpoly(n) = poly(i)
                n += 1
            Next
            ReDim Preserve tpoly(n)
            tpoly(n) = D
            AreaB = PolyArea(tpoly, True)

            Lcd = PointPointLength(A, D)
            Lbe = PointPointLength(B, D)
            Dim Lkd1 As Single = 0
            Dim Lkd As Single = 0
            A = poly(index1)
            B = poly(index2)
            ' Crossings of later segments with the chord poly(index1)-poly(index2) fill Lkd
            ' (measured from A, when the point is Cross) and Lkd1 (measured from B, when it is
            ' Left). Later hits overwrite earlier ones until both are nonzero.
            For i = index2 + 1 To poly.Length - 2
                LP = LineCrossPoint(poly(i), poly(i + 1), A, B, D, 4)
                If CInt(LP) > 2 And CInt(LP) < 6 Then
                    LP2 = LineAndPoint(A, B, D)
                    If LP2 = TaoLINEPOINT.Cross Then
                        Lkd = PointPointLength(A, D)
                    ElseIf LP2 = TaoLINEPOINT.Left Then
                        Lkd1 = PointPointLength(B, D)
                    End If
                    If Lkd1 > 0 AndAlso Lkd > 0 Then
                        Exit For
                    End If
                End If
            Next
            ' In the AreaA branch, Lab 1, lbc 4 and Lkd1 3 give ratios 0.25 and 0.33, so the
            ' result is 1 when the adjusted area is above 14.
            If SingleCompare(AreaA, AreaB) <= 0 Then 'small area move
                AreaA = To45Adust(AreaA, 3)
                If SingleCompare(AreaA, 14) = 1 Then
                    If SingleCompare(Lab / lbc, 0.5) = -1 Then
                        If SingleCompare(Lab / Lkd1, 0.5) = -1 Then
                            Return 1
                        End If
                    End If
                End If
            Else
                AreaB = To45Adust(AreaB, 3)
                If SingleCompare(AreaB, 14) = 1 Then
                    If SingleCompare(Lcd / Lbe, 0.5) = -1 Then
                        If SingleCompare(Lcd / Lkd, 0.5) = -1 Then
                            Return 1
                        End If
                    End If
                End If
            End If
        End If
        Return 0
    End Function

    ''' <summary>
    ''' When D = poly(index2) is rated Cross against line A-B, splits the ring at index1 and index2
    ''' into two closed pieces and measures each with PolyArea and PolySize.
    ''' </summary>
    Function PolyZKubire(poly() As PointF, index1 As Integer, index2 As Integer) As Integer
        Dim A As PointF = poly(index1 - 1)
        Dim B As PointF = poly(index1)
        Dim C As PointF = poly(index2 - 1)
        Dim D As PointF = poly(index2)
        Dim LP As TaoLINEPOINT = LineAndPoint(A, B, D)
        Dim tpoly() As PointF
        Dim n As Integer = 0
        Dim AreaA As Single
        Dim AreaB As Single
        If LP = TaoLINEPOINT.Cross Then
            Dim lbd As Single = PointPointLength(B, D)
            For i = index1 To index2
                ReDim Preserve tpoly(n)
                tpoly(n) = poly(i)
                n += 1
            Next
            ReDim Preserve tpoly(n)
            tpoly(n) = poly(index1)

            AreaA = PolyArea(tpoly, True)
            Dim sizea As SizeF = PolySize(tpoly)

            ' n is reset so tpoly is refilled from slot 0; ReDim Preserve then resizes it to the
            ' new count, discarding the first piece.
            n = 0
            ' The second piece wraps around the array end: from index2 to Length-2, then from 0 to
            ' index1-1, closed with poly(index2). poly(Length-1) is not copied.
            For i = index2 To poly.Length - 2
                ReDim Preserve tpoly(n)
                tpoly(n) = poly(i)
                n += 1
            Next
            For i = 0 To index1 - 1
                ReDim Preserve tpoly(n)
                tpoly(n) = poly(i)
                n += 1
            Next
            ReDim Preserve tpoly(n)
            tpoly(n) = poly(index2)
            AreaB = PolyArea(tpoly, True)
            Dim sizeb As SizeF = PolySize(tpoly)

            If SingleCompare(AreaA, AreaB) <= 0 Then 'small area move
                AreaA = To45Adust(AreaA, 3)
                If SingleCompare(AreaA, 14) = 1 Then
                End If
            Else
                AreaB = To45Adust(AreaB, 3)
                If SingleCompare(AreaB, 14) = 1 Then
                End If
            End If
        End If
    End Function


    ''' <summary>
    ''' Shows a three-button prompt whose labels read save, don't save and cancel, and returns
    ''' whatever DialogResult InformationMsgShow gives. When no owner is passed, Taomainin is used
    ''' as the owner.
    ''' </summary>
    Friend Function SaveCheckMsgShow(Optional caption As String = "保存確認",
                            Optional msg As String = "変更を保存しますか？",
                           Optional owner As Form = Nothing) As DialogResult
        Dim b() As String = {"保存する", "保存しない", "キャンセル"}
        If owner Is Nothing Then
            Return InformationMsgShow(msg, caption, b, Taomainin)
        Else
            Return InformationMsgShow(msg, caption, b, owner)
        End If
    End Function


    Friend Structure PolyPlan
        Dim Lh As Single
        Dim Lf As Single
        Dim Ll As Single
        Dim area As Single
    End Structure

    Private Structure Gerdsup
        Dim leftmem As TaoMember
        Dim leftindex As Integer
        Dim rightmem As TaoMember
        Dim rightindex As Integer
        Dim supn As Integer 'Gerd.Sup
        Dim colmn As Integer 'Gerd.Column
        Dim centercreoss1 As Integer
    End Structure
End Module
