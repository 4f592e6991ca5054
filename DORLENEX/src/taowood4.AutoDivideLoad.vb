Imports TAOWOOD4.taowood4
Imports zenteNix
Partial Public Module taowood4

    '自動分割梁データの追加
    Private Function AutoDivideLoad(ByVal poly As PointF(), ByVal sup As SuportClipMember(), ByVal tline As TaoLine(), ByVal minp As PointF, ByVal maxp As PointF) As ArrayList
        '
        Dim ptr As New ArrayList
        '
        '--開口を取り込むので既存のPolyremove機能は使わない
        '
        Dim lc As Integer = tline.Length
        ' With no load lines and other than a single support the empty list is returned, so the caller gets no divided areas.
        If lc <= 0 AndAlso sup.Length <> 1 Then Return ptr
        '
        Dim sc As Integer = sup.Length
        ' Each entry added to rary is one ArrayList of PointF forming a closed piece whose first
        ' point is repeated at the end. This list of pieces is what the function returns, and
        ' AutoDivideArray2Member turns each piece into a member.
        Dim rary As New ArrayList
        '壁がない場合
        If tline.Length = 0 AndAlso sup.Length = 1 Then
            ' With no load lines and exactly one support, the whole outline is copied point by
            ' point as the only piece. This differs from the guard above, which returns an empty
            ' list rather than a list of pieces.
            For ii As Integer = 0 To poly.Length - 1
                ptr.Add(poly(ii))
            Next
            rary.Add(ptr)
            Return rary
        End If
        '
        Dim p1 As PointF
        Dim p2 As PointF
        Dim p3 As PointF
        Dim p4 As PointF
        '
        Dim ip As PointF
        '
        Dim ip1 As Integer
        Dim ip2 As Integer
        '
        Dim il1 As Integer
        Dim il2 As Integer
        Dim ilp As Integer
        Dim ilp2 As Integer
        '
        Dim poly_p1 As PointF
        Dim poly_p2 As PointF
        '
        il2 = Houkou(poly(0), poly(1))
        ' The first strip lies between the outline edge poly(0)-poly(1) and the first load line,
        ' so that line's ends are read here.
        p1 = tline(0).pos1
        p2 = tline(0).pos2
        '
        il1 = Houkou(p1, p2)
        '
        '頂点はポリゴンの内にあるか－－
        ip1 = PolyInside(poly, p1, minp, maxp)       '内側100
        ' PolyInside returns 100 or more for a point inside the outline, and the tests below treat
        ' anything under 100 as not inside.
        ip2 = PolyInside(poly, p2, minp, maxp)
        '
        poly_p1 = poly(0)
        poly_p2 = poly(1)
        '
        '頂点はポリゴン辺上にある。
        If ip1 < 100 Then       '外側
            ' An end that is not inside is replaced by its perpendicular foot on the edge through
            ' poly_p1 and poly_p2. After the first replacement the second projection still uses
            ' the same edge line, because the foot lies on it.
            PerpendicularPoint(poly_p1, poly_p2, p1, ip)
            poly_p1 = ip
        End If
        '
        If ip2 < 100 Then
            PerpendicularPoint(poly_p1, poly_p2, p2, ip)
            poly_p2 = ip
        End If
        '
        If il2 = il1 Then
            ptr.Add(poly_p1)
            ptr.Add(poly_p2)
            ptr.Add(p2)
            ptr.Add(p1)
            ptr.Add(poly_p1)
            rary.Add(ptr)
            ptr = New ArrayList
        Else
            '
            ptr.Add(poly_p1)
            ptr.Add(poly_p2)
            ptr.Add(p1)
            ptr.Add(p2)
            ptr.Add(poly_p1)
            rary.Add(ptr)
            ptr = New ArrayList
        End If
        '
        For ii As Integer = 0 To lc - 2
            p1 = tline(ii).pos1
            p2 = tline(ii).pos2
            p3 = tline(ii + 1).pos1
            p4 = tline(ii + 1).pos2
            '
            ip1 = PolyInside(poly, p1, minp, maxp)       '内側100
            ip2 = PolyInside(poly, p2, minp, maxp)       '内側100
            '
            ilp = PolyInside(poly, p3, minp, maxp)
            ilp2 = PolyInside(poly, p4, minp, maxp)
            ' When both starts are inside, only the current line's ends move, and only towards a
            ' next-line end that PolyInside marks as 1.
            If ip1 >= 100 AndAlso ilp >= 100 Then
                ' When all four ends are inside, neither line is changed.
                If ilp >= 100 AndAlso ilp2 >= 100 Then
                Else
                    If ilp = 1 Then
                        ' The foot of the next line's start on the current line replaces the
                        ' current start p1.
                        PerpendicularPoint(p1, p2, p3, ip)
                        p1 = ip
                    End If
                    If ilp2 = 1 Then
                        PerpendicularPoint(p1, p2, p4, ip)
                        p2 = ip
                    End If
                End If
            Else
                ' An end marked 1 is moved to its perpendicular foot on the neighbouring line. The
                ' foot is used only when SingleCompare of the line length against the distance to
                ' the foot returns 1, so a foot at the far end is refused.
                If ip1 = 1 Then
                    '次の線に対する垂点を求めて
                    PerpendicularPoint(p3, p4, p1, ip)
                    '垂点が始点終点と同じ長さならば駄目
                    Dim l As Single = PointPointLength(p3, p4)
                    Dim ls As Single = PointPointLength(p3, ip)
                    If SingleCompare(l, ls) = 1 Then
                        p3 = ip
                    End If
                End If
                '
                If ip2 = 1 Then
                    ' The far-end test for p2 measures from p4, where the test for p1 measured
                    ' from p3.
                    PerpendicularPoint(p3, p4, p2, ip)
                    '垂点が始点終点と同じ長さならば駄目
                    Dim l As Single = PointPointLength(p3, p4)
                    Dim ls As Single = PointPointLength(p4, ip)
                    If SingleCompare(l, ls) = 1 Then
                        p4 = ip
                    End If
                End If
                '
                If ilp = 1 Then
                    ' After the next line's ends may have moved, the current line's ends are
                    ' adjusted towards the next line by the same test.
                    PerpendicularPoint(p1, p2, p3, ip)
                    '垂点が始点終点と同じ長さならば駄目
                    Dim l As Single = PointPointLength(p1, p2)
                    Dim ls As Single = PointPointLength(p1, ip)
                    If SingleCompare(l, ls) = 1 Then
                        p1 = ip
                    End If
                End If
                '
                If ilp2 = 1 Then
                    PerpendicularPoint(p1, p2, p4, ip)
                    '垂点が始点終点と同じ長さならば駄目
                    Dim l As Single = PointPointLength(p1, p2)
                    Dim ls As Single = PointPointLength(p2, ip)
                    If SingleCompare(l, ls) = 1 Then
                        p2 = ip
                    End If
                End If
            End If

            ' il1 is computed once from tline(0) and is never updated. All strips therefore use
            ' the point order chosen for the first load line.
            If il2 = il1 Then
                ptr.Add(p1)
                ptr.Add(p2)
                ptr.Add(p4)
                ptr.Add(p3)
                ptr.Add(p1)
            Else
                ptr.Add(p2)
                ptr.Add(p1)
                ptr.Add(p3)
                ptr.Add(p4)
                ptr.Add(p2)
            End If
            ' Each middle strip holds five points: four corners plus the closing repeat.
            rary.Add(ptr)
            ptr = New ArrayList
        Next
        '
        Dim sc1 As Integer = poly.Length - PolyMaxLength(poly)
        If sc1 = 3 Then
            If il2 = il1 Then
                ' Here the last load line's ends are used as stored, without the foot adjustment
                ' made in the other branch. The piece is the quad between that line and the last
                ' support's clip line.
                ptr.Add(tline(lc - 1).pos1)
                ptr.Add(tline(lc - 1).pos2)
                ptr.Add(sup(sc - 1).clipline.pos2)
                ptr.Add(sup(sc - 1).clipline.pos1)
                ptr.Add(tline(lc - 1).pos1)
                rary.Add(ptr)
                ptr = New ArrayList
                '
                ptr.Add(sup(sc - 1).clipline.pos1)
                ptr.Add(sup(sc - 1).clipline.pos2)
                ptr.Add(poly(2))
                ptr.Add(sup(sc - 1).clipline.pos1)
                rary.Add(ptr)
            Else
                ptr.Add(tline(lc - 1).pos2)
                ptr.Add(tline(lc - 1).pos1)
                ptr.Add(sup(sc - 1).clipline.pos1)
                ptr.Add(sup(sc - 1).clipline.pos2)
                ptr.Add(tline(lc - 1).pos2)
                rary.Add(ptr)
                ptr = New ArrayList
                '
                ptr.Add(sup(sc - 1).clipline.pos2)
                ptr.Add(sup(sc - 1).clipline.pos1)
                ptr.Add(poly(2))
                ptr.Add(sup(sc - 1).clipline.pos2)
                rary.Add(ptr)
            End If
        Else
            ' The last strip runs from the last load line to the edge poly(2)-poly(3). Its ends
            ' are adjusted by the same foot test.
            p1 = tline(lc - 1).pos1
            p2 = tline(lc - 1).pos2
            p3 = poly(2)
            p4 = poly(3)
            '
            ip1 = PolyInside(poly, p1, minp, maxp)       '内側100
            ip2 = PolyInside(poly, p2, minp, maxp)       '内側100
            If ip1 = 1 Then
                PerpendicularPoint(p3, p4, p1, ip)      '
                '垂点が始点終点と同じ長さならば駄目
                Dim l As Single = PointPointLength(p3, p4)
                Dim ls As Single = PointPointLength(p3, ip)
                If SingleCompare(l, ls) = 1 Then
                    ' The foot of p1 replaces p4 and the foot of p2 replaces p3. This matches the
                    ' p2-p3 and p4-p1 sides in the point order below.
                    p4 = ip
                End If
            End If
            If ip2 = 1 Then
                PerpendicularPoint(p3, p4, p2, ip)      '
                '垂点が始点終点と同じ長さならば駄目
                Dim l As Single = PointPointLength(p3, p4)
                Dim ls As Single = PointPointLength(p4, ip)
                If SingleCompare(l, ls) = 1 Then
                    p3 = ip
                End If
            End If
            '
            If il2 = il1 Then
                ptr.Add(p1)
                ptr.Add(p2)
                ptr.Add(p3)
                ptr.Add(p4)
                ptr.Add(p1)     '開口を考慮
            Else
                ptr.Add(p2)
                ptr.Add(p1)
                ptr.Add(p3)
                ptr.Add(p4)
                ptr.Add(p2)
            End If
            rary.Add(ptr)
        End If
        '
        Return rary
    End Function
    '
    Private Sub AutoDivideArray2Member(ByVal dividearr As ArrayList, ByVal prop As Single(), ByRef lmember As TaoLoadMember(), ByRef pmember As TaoPolyLoad())
        '
        Dim LoadLc As Integer = lmember.Length
        Dim polyc As Integer = pmember.Length
        '
        Dim dary As ArrayList
        Dim parr As PointF()
        For ii As Integer = 0 To dividearr.Count - 1
            dary = dividearr(ii)
            ' Each piece from AutoDivideLoad still has its closing repeated point when it is
            ' converted to an array.
            parr = ArrayList2PointF(dary, 0)
            ' PolyType 1 pieces are stored as a line load from the opposite corners parr(0) and
            ' parr(2). All other shapes become polygon loads.
            Dim pt As TaoPolyType = PolyType(parr)
            If pt = 1 Then
                '矩形の処理
                ReDim Preserve lmember(LoadLc)
                ' Every line load made here gets the same prop values.
                lmember(LoadLc) = MaketaoLoadMember(parr(0), parr(2), prop)
                LoadLc += 1
            Else
                '多角形
                '上が＋なら向きは反対(Y値大きいほうに行く点から反時計回り)
                Dim area As Single
                Dim gx As Single
                Dim gy As Single
                ' PolyArea returns the signed area and fills gx and gy through its ByRef
                ' arguments. These are stored with the polygon below.
                area = PolyArea(parr, gx, gy)
                ' A negative signed area is reversed, so every stored polygon has the same winding
                ' and a positive Area.
                If area < 0 Then
                    Call ReversalRotate(parr)
                    area = -area
                End If
                '多角形をリストに変換
                Dim x_ary As New ArrayList
                Dim y_ary As New ArrayList
                Dim z_ary As New ArrayList
                Call PointF2ArrayList(parr, x_ary, y_ary, z_ary)
                '多角形材配列拡張
                ReDim Preserve pmember(polyc)
                'Z値は初期値をセット
                Dim z(parr.Length - 1) As Single
                ' polyc is advanced only after the new slot is filled, so it always equals
                ' pmember.Length.
                pmember(polyc) = MakeTaoPolymember(prop, area, gx, gy, parr, z)
                polyc += 1
            End If
        Next
    End Sub
End Module
