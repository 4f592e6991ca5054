' Handles the form's toolbar and menu clicks: snap and line-input modes, zoom, test reports,
' calculation-route text, help and external processes. It also cuts a roof bump out of the roof
' faces of the floor two below the current one (g_yanemen row g_curkai - 2). HakamaKosiYane calls
' HakamaYane, which uses YanemenCircleCrosss to cross a circle with the roof outline and
' HakamaYaneLevel to set heights. The faces are then clipped, moved to g_curkai and recorded for
' undo. ProcessStart minimizes the form and P_Exited restores it when the launched process ends.
' Option Compare Text makes string = and Select Case comparisons, such as the button-name matches,
' ignore case.
Option Compare Text

Imports taowood4.taodrawdata
Imports taowood4.taoMenuName


Imports taowood4.taoundoredo

Imports zenteNix.taogrfx
Imports zenteNix.taovalue

Imports zenteNix
Partial Public Class Taomainin
    Inherits Form

    ''' <summary>
    ''' Returns the first index in m_project whose filename equals Pd.filename, ignoring case, or -1
    ''' when none matches. Each later match is set to Nothing, so the list keeps one entry per file:
    ''' for entries a, b, A and Pd = a it returns 0 and clears index 2.
    ''' </summary>
    Private Function RecentIndex(Pd As ProjectData) As Integer
        Dim Pdtemp As ProjectData
        Dim int1, ptrint As Integer
        Dim str1, str2 As String
        int1 = -1
        str2 = Pd.filename
        For ptrint = 0 To m_project.Count - 1

            Pdtemp = m_project(ptrint)
            str1 = Pdtemp.filename
            If String.Compare(str1, str2, True) = 0 Then
                If int1 = -1 Then
                    int1 = ptrint
                Else
                    m_project(ptrint) = Nothing
                End If
            End If
        Next
        RecentIndex = int1
    End Function
    ''' <summary>
    ''' Needs m_inposf(0) and m_inposf(1) to be set before the call. Each face of the lower floor is
    ''' clipped by the bump, moved to the current floor and written to one undo record.
    ''' </summary>
    Private Sub HakamaKosiYane()
        '梁をカットする時の冶綿の調整

        Dim hakamapoly As TaoPolyLoad
        hakamapoly = HakamaYane()
        ' A polygon without points means no bump was found (HakamaYane gives a polygon only for
        ' exactly two distinct crossings), so nothing changes.
        If hakamapoly.pos Is Nothing Then Exit Sub
        Dim sSV, sIndex As String

        Dim gposf As PointF
        Dim yane() As TaoPolyLoad
        ' Sized one past the face count, so the index GetLength(1) - 1 used below is always in
        ' range.
        ReDim yane(g_yanemen.GetLength(1))
        Dim ci As Integer
        sSV = ""
        ' Faces are packed from index 0, and the first one with zero area ends the list.
        For ci = 0 To g_yanemen.GetLength(1) - 1

            yane(ci) = g_yanemen(g_curkai - 2, ci)
            If yane(ci).Area = 0 Then Exit For
            If ci < g_yanemen.GetLength(1) - 1 Then
                ' sSV collects the faces' data before the cut, separated by "/", for undo. The
                ' separator is left out only after the last column, so a list that ends early at a
                ' zero-area face ends in "/".
                sSV = sSV & yane(ci).SaveData & "/"
            Else
                sSV = sSV & yane(ci).SaveData
            End If
            Dim posarrayf As PointF()
            posarrayf = yane(ci).pos
            ' The face's first vertex is kept from before the cut and passed to PolyRotate
            ' together with the clipped points.
            gposf = posarrayf(0)
            Dim tmplis As ArrayList
            tmplis = PolygonExclude_A(posarrayf, hakamapoly.pos)
            posarrayf = ArrayList2PointF(tmplis, 0)
            PolyRotate(posarrayf, gposf)
            yane(ci).pos = posarrayf
            ' A different vertex count means the cut added or removed corners, so the Z levels are
            ' recalculated to match the new points.
            If posarrayf.Length <> yane(ci).Z.Length Then
                YanemenLevelCalc(yane(ci))
            End If


        Next
        sIndex = ""
        ' Second pass: each clipped face is deleted from the lower floor and added to the current
        ' floor. sIndex collects the new data with a "/" after each face.
        For ci = 0 To g_yanemen.GetLength(1) - 1
            If yane(ci).Area = 0 Then Exit For
            MemberDel(TaoMember.YANEMEN, g_curkai - 2, ci)
            TaoPolyMemberAdd(TaoMember.YANEMEN, g_curkai, yane(ci))
            sIndex = sIndex & yane(ci).SaveData & "/"
        Next

        ' The bump polygon itself is added to the current floor as one more roof face.
        TaoPolyMemberAdd(TaoMember.YANEMEN, g_curkai, hakamapoly)

        Dim ptrdam As Integer
        ' TaoPMemberKaiMaxIndex may give a negative value, so its absolute value is taken. The
        ' entry before that index, read from the lower floor, fills the last slot of yane, and its
        ' data closes sIndex.
        ptrdam = TaoPMemberKaiMaxIndex(TaoMember.YANEMEN, g_curkai)
        If ptrdam < 0 Then ptrdam = -ptrdam

        yane(g_yanemen.GetLength(1) - 1) = PolyMemberData(TaoMember.YANEMEN, g_curkai - 2, ptrdam - 1)
        sIndex = sIndex & yane(g_yanemen.GetLength(1) - 1).SaveData

        MemberSort(TaoMember.YANEMEN, g_curkai)

        Dim undots As String
        ' The undo record is "hakama:", the floor number, "\", the old faces, a CRLF and then the
        ' new faces.
        undots = "hakama:" & g_curkai.ToString & "\" & sSV & vbCrLf
        undots = undots & sIndex
        UndoRedoAdd(undots)
        m_propfrm.DataReSet()
    End Sub
    ''' <summary>
    ''' Returns the distinct crossing points of the circle with the roof outline, followed by
    ''' radiouspos. The radius is the distance from center to radiouspos. For two crossings P and Q
    ''' the result is {P, Q, radiouspos}.
    ''' </summary>
    Private Function YanemenCircleCrosss(kaiindex As Integer, center As PointF, radiouspos As PointF) As PointF()
        '与えられたポイント radiouspos が、center を中心に　円とする場合
        'この円と屋根外形の交点を返す
        Dim count, ci, cc As Integer
        Dim length As Single
        Dim plist As ArrayList
        Dim posarrayf As PointF()
        Dim walf As PointF()

        Dim availcode As TaoLINEPOINT

        length = PointPointLength(center, radiouspos)


        ' The outline is read as a chain of points, and segment ci runs from point ci to point ci
        ' + 1.
        plist = MakeYaneOutLine(kaiindex)
        posarrayf = ArrayList2PointF(plist, 0)
        ReDim walf(-1)
        Dim availlist As New ArrayList
        For ci = 0 To posarrayf.Length - 2

            ' CircleLineCross fills walf and returns the number of crossings. Only segments that
            ' give two or more crossings are looked at.
            count = CircleLineCross(center, length, posarrayf(ci), posarrayf(ci + 1), walf)
            If count > 1 Then
                For cc = 0 To count - 1
                    availcode = LineAndPoint(posarrayf(ci), posarrayf(ci + 1), walf(cc))
                    If availcode > 2 AndAlso availcode < 6 Then
                        '端点、線内を除く
                        If availlist.Contains(walf(cc)) = False Then
                            availlist.Add(walf(cc))

                        End If
                    End If
                Next
            End If
        Next
        ' The radius point always comes last, which is why HakamaYane uses index 0 and 1 for the
        ' direction.
        availlist.Add(radiouspos)
        Dim polyf As PointF()

        polyf = ArrayList2PointF(availlist, 0)
        YanemenCircleCrosss = polyf
    End Function
    ''' <summary>
    ''' Builds the bump polygon from the two crossings and the radius point, closed back to its
    ''' first point. It returns Nothing unless exactly three points come back. Area, centroid and
    ''' direction are computed, and the other properties are copied from the first roof face of the
    ''' lower floor.
    ''' </summary>
    Private Function HakamaYane() As TaoPolyLoad
        '梁　凸　の場合の凸部を戻す関数
        '屋根がある場合ない場合共通関数
        Dim poly As TaoPolyLoad
        Dim hakamapoly As PointF()
        Dim kaiindex As Integer
        kaiindex = g_curkai - 2
        hakamapoly = YanemenCircleCrosss(kaiindex, m_inposf(0), m_inposf(1))
        poly = New TaoPolyLoad
        If hakamapoly.Length = 3 Then
            ' Closing the triangle gives four points. Z gets the same four slots so
            ' HakamaYaneLevel can fill them by index.
            ReDim Preserve hakamapoly(3)
            hakamapoly(3) = hakamapoly(0)
            poly.pos = hakamapoly
            ReDim poly.Z(3)

            HakamaYaneLevel(poly, kaiindex)
        Else
            Return Nothing
        End If
        Dim macropolydata As TaoPolyLoad

        '一枚目はないかもしれないが、同じ部材で扱ってよい

        macropolydata = g_yanemen(g_curkai - 2, 0).Clone

        Dim area, gx, gy As Single
        ' PolyArea returns the area and writes the centroid into gx and gy by reference.
        area = PolyArea(poly.pos, gx, gy)
        poly.Area = area
        poly.Gx = gx
        poly.Gy = gy
        ' A is the direction of the line between the two outline crossings.
        poly.A = Houkou(hakamapoly(0), hakamapoly(1))
        poly.B = macropolydata.B
        poly.D = macropolydata.D
        poly.E = macropolydata.E
        poly.F = macropolydata.F
        HakamaYane = poly
    End Function
    ''' <summary>
    ''' Sets each bump vertex's Z by linear interpolation along the roof-face edge it lies on.
    ''' Example: on an edge of length 10 with Z going from 0 to 2, a point 4 from the start gets 0 +
    ''' 2 / 10 * 4 = 0.8.
    ''' </summary>
    Private Sub HakamaYaneLevel(ByRef hakama As TaoPolyLoad, kaiindex As Integer)
        '冶綿凸部の要素ポジションは、冶綿存在、なしいづれの場合も
        '外形座標系のままである、これを、Zレベルの値ともどもセットするルーチン

        Dim ptfs As PointF()
        Dim lvls() As Single
        Dim avail As TaoLINEPOINT
        Dim i1, i2, i3 As Integer
        Dim length1, length2, level As Single
        Dim pos As PointF


        For i1 = 0 To g_yanemen.GetLength(1) - 1

            ' Faces are packed, so the first zero-area face ends the whole routine.
            If g_yanemen(kaiindex, i1).Area = 0 Then Exit Sub
            ptfs = g_yanemen(kaiindex, i1).pos
            lvls = g_yanemen(kaiindex, i1).Z
            For i2 = 0 To ptfs.Length - 2
                For i3 = 0 To hakama.pos.Length - 1

                    pos = hakama.pos(i3)
                    avail = LineAndPoint(ptfs(i2), ptfs(i2 + 1), pos)

                    ' Only LineAndPoint codes 3 to 5 take a level. A vertex that matches no edge
                    ' keeps its previous Z, and a later face that matches overwrites an earlier
                    ' one.
                    If avail > 2 AndAlso avail < 6 Then

                        length1 = PointPointLength(ptfs(i2), ptfs(i2 + 1))
                        length2 = PointPointLength(ptfs(i2), pos)
                        level = lvls(i2) + (lvls(i2 + 1) - lvls(i2)) / length1 * length2
                        hakama.Z(i3) = level
                    End If
                Next
            Next
        Next

    End Sub
    ''' <summary>
    ''' Clears the three snap buttons and checks the one for the new mode. iconcross is not cleared
    ''' here, it is only checked for Cross. Any other value leaves m_snapmode unchanged.
    ''' </summary>
    Private Sub SnapModeChange(snap As SnapMode)
        Dim item() As ToolStripButton = {icongridsnap, iconxsnap, iconysnap}
        For gridind As Integer = 0 To item.Length - 1
            item(gridind).Checked = False
        Next
        Select Case snap
            Case SnapMode.Normal
                icongridsnap.Checked = True
            Case SnapMode.Vetical
                iconxsnap.Checked = True
            Case SnapMode.Horizon
                iconysnap.Checked = True
            Case SnapMode.Cross
                iconcross.Checked = True
            Case Else
                Exit Sub
        End Select

        m_snapmode = snap
    End Sub
    ''' <summary>
    ''' iconPoint selects in-mode 1 and iconinmode selects 0. Both re-enable picture box events.
    ''' </summary>
    Private Sub IconPoint_Click(sender As Object, e As EventArgs) Handles iconPoint.Click, iconinmode.Click
        Select Case True
            Case sender Is iconPoint
                MenuSelectInMode(1)
                PictureBoxEvent(True)
            Case sender Is iconinmode
                MenuSelectInMode(0)
                PictureBoxEvent(True)
        End Select
    End Sub
    Private Sub icongridsnap_Click(sender As Object, e As EventArgs) Handles icongridsnap.Click, iconxsnap.Click, iconysnap.Click
        'ペン　and グリッド　マウスの動作  
        Dim item() As ToolStripButton = {icongridsnap, iconxsnap, iconysnap, iconcross}
        Dim btn As ToolStripButton
        btn = DirectCast(sender, ToolStripButton)

        Dim snappen As SnapMode

        ' The sender is matched by Name. iconcross has its own handler, so only the three
        ' grid-snap modes reach SnapModeChange from here.
        Select Case btn.Name
            Case icongridsnap.Name
                snappen = SnapMode.Normal
            Case iconxsnap.Name
                snappen = SnapMode.Vetical
            Case iconysnap.Name
                snappen = SnapMode.Horizon
            Case Else
                Exit Sub
        End Select
        SnapModeChange(snappen)


    End Sub
    Private Sub Iconenlarge_Click(sender As Object, e As EventArgs) Handles iconenlarge.Click
        '　画面を５同じと縮小する
        Dim tmpscale As Single
        ' The new scale is ten times ToRoundUp of 8% of g_scale. For g_scale 100 this gives 8 * 10
        ' = 80, about 0.8 of the old scale.
        tmpscale = ToRoundUp(g_scale * 0.08F, 0) * 10
        SetScale(tmpscale)

    End Sub

    Private Sub Iconsmall_Click(sender As Object, e As EventArgs) Handles iconsmall.Click


        '　画面を５倍と縮小する
        Dim tmpscale As Single
        ' Same as Iconenlarge_Click but with 12%: g_scale 100 gives 12 * 10 = 120, about 1.2 of
        ' the old scale.
        tmpscale = ToRoundUp(g_scale * 0.12F, 0) * 10
        SetScale(tmpscale)
    End Sub

    Private Sub Iconnomaldraw_Click(sender As Object, e As EventArgs) Handles iconnormaldraw.Click
        NormalReDraw()
    End Sub
    Private Sub icon45_Click(sender As Object, e As EventArgs) Handles icon45.Click
        ' The check state is toggled first, so the new state decides which line menu gets clicked.
        icon45.Checked = Not icon45.Checked
        If icon45.Checked Then
            mnudrawlineangle.PerformClick()
        Else
            mnudrawlinestanderd.PerformClick()
        End If
    End Sub

    Private Sub iconcut_Click(sender As Object, e As EventArgs) Handles iconcut.Click
        '　梁で使用
        Select Case g_curtype
            Case TaoMemberType.LINE
                ' Only for line members when m_jobmode is not 1 does this enter cut picking. It
                ' checks the icon, switches to in-mode 1 and prompts in the status bar. Job mode 1
                ' and openings do nothing.
                If m_jobmode = 1 Then

                Else
                    iconcut.Checked = True
                    MenuSelectInMode(1)
                    Statusmousejob.Text = "カットする部材を指示ください"
                End If

            Case TaoMemberType.OPENING

        End Select
    End Sub
    Private Sub iconcross_Click(sender As Object, e As EventArgs) Handles iconcross.Click
        '十字カーソルか　ベタ矢印か
        iconcross.Checked = Not iconcross.Checked
    End Sub
    ''' <summary>
    ''' Does nothing until a calculation object exists. It shows the NQLfileOut text, as
    ''' mnutestnudata_Click does, under a different title.
    ''' </summary>
    Private Sub mnutestnedata_Click(sender As Object, e As EventArgs) Handles mnutestnedata.Click
        '長期軸力の算定データを出力
        If g_appdata.g_clscalc Is Nothing Then Exit Sub
        Dim st As String
        st = g_appdata.g_clscalc.NQLfileOut()
        MessageFormShow("水平時柱軸力算定データ", st, Me, False)
    End Sub
    Private Sub mnutestnudata_Click(sender As Object, e As EventArgs) Handles mnutestnudata.Click
        '長期軸力の算定をだす

        If g_appdata.g_clscalc Is Nothing Then Exit Sub

        Dim st As String
        st = g_appdata.g_clscalc.NQLfileOut()
        MessageFormShow("長期柱軸力算定データ", st, Me, False)
    End Sub
    ''' <summary>
    ''' Lists every floor from 0 to g_kaisuu inclusive, shown as 1 F onward. Each floor gets its X
    ''' and Y grid positions, numbered from 1, and the corners of KaiMaxArea for that floor.
    ''' g_kaisuu = 1 gives sections "1 F" and "2 F".
    ''' </summary>
    Private Sub mnutestPosarray_Click(sender As Object, e As EventArgs) Handles mnutestPosarray.Click
        Dim str As String
        Dim ci, cj As Integer
        Dim tl As TaoLine
        str = ""
        For ci = 0 To g_kaisuu
            str = str & (ci + 1).ToString & " F" & vbCrLf
            str = str & "X" & vbCrLf
            For cj = 0 To g_posxarray(ci).Count - 1
                str = str & "No." & (cj + 1).ToString & ":" & g_posxarray(ci)(cj).ToString & vbCrLf
            Next
            str = str & "Y" & vbCrLf

            For cj = 0 To g_posyarray(ci).Count - 1
                str = str & "No." & (cj + 1).ToString & ":" & g_posyarray(ci)(cj).ToString & vbCrLf
            Next
            tl = KaiMaxArea(ci + 1)

            str = str & "KaiMaxArea:" & tl.pos1.ToString & "  " & tl.pos2.ToString & vbCrLf
        Next
        ' ProjMaxArea is called before g_projmaxarea is read, so the report shows the refreshed
        ' value.
        ProjMaxArea()

        str = str & "ProjMaxArea:" & g_projmaxarea.pos1.ToString & "  " & g_projmaxarea.pos2.ToString
        MessageFormShow("PosArray", str, Me, False)

    End Sub
    Private Sub mnutestcolor_Click(sender As Object, e As EventArgs) Handles mnutestcolor.Click


        ' Picture box events are off while the modal color dialog is open and are turned back on
        ' after it is disposed.
        PictureBoxEvent(False)
        Dim add As Form
        add = New Frmcolor
        add.ShowDialog(Me)
        add.Dispose()

        PictureBoxEvent(True)
    End Sub
    ''' <summary>
    ''' Checks only the menu item that is the sender, compared by reference, and sets m_linemode to
    ''' match. A sender that is not one of the four leaves m_linemode unchanged and checks the
    ''' standard item, because index stays 0.
    ''' </summary>
    Private Sub MenuLineInputMode(sender As Object)
        '線入力モード　menuチェックのみ　新規
        Dim linemenus() As System.Windows.Forms.ToolStripMenuItem = _
            {mnudrawlinestanderd, mnudrawlinehorizon, mnudrawlinevertical, mnudrawlineangle}
        Dim index As Integer

        index = 0
        For Each mnu As ToolStripMenuItem In linemenus
            mnu.Checked = False
            If Object.ReferenceEquals(mnu, sender) Then

                Select Case mnu.Name
                    Case mnudrawlinestanderd.Name
                        m_linemode = LineMode.Normal
                        index = 0

                    Case mnudrawlinehorizon.Name
                        m_linemode = LineMode.Horizon
                        index = 1

                    Case mnudrawlinevertical.Name
                        m_linemode = LineMode.Vetical
                        index = 2

                    Case mnudrawlineangle.Name
                        m_linemode = LineMode.Quater
                        index = 3

                End Select
            End If
        Next
        linemenus(index).Checked = True
    End Sub
    ' Mono raises EnabledChanged on every toolbar item when a modal dialog disables and enables
    ' the window again: only a change of undo itself counts.
    Private m_undoenabled As Boolean
    Private Sub undo_EnabledChanged(sender As Object, e As EventArgs) Handles undo.EnabledChanged
        Dim undodisabled As Boolean
        ' Nothing happens while ToolStrip2 is disabled.
        If Not ToolStrip2.Enabled OrElse undo.Enabled = m_undoenabled Then Exit Sub
        m_undoenabled = undo.Enabled
        undodisabled = Not undo.Enabled

        ' When undo becomes enabled, which means data has been edited, the member calculation menu
        ' is disabled. Disabling undo changes nothing here.
        If Not undodisabled Then

            mnucalcmember.Enabled = undodisabled

        End If

    End Sub
    ''' <summary>
    ''' Items that need only pn follow pn, items that need only pe follow pe, and items that need
    ''' both use pn And pe. The two stress print items are always disabled here; mnucalchari_Click
    ''' enables the beam one.
    ''' </summary>
    Private Sub CalcPnPeEnabled(pn As Boolean, pe As Boolean)
        Dim calc As Boolean = pn And pe

        mnuprintcolmj.Enabled = calc

        mnuprintcolumnvlist.Enabled = pn
        mnuprintcolumnhlist.Enabled = pe
        mnuprintcolmmixlist.Enabled = calc

        mnuprintvn.Enabled = pn
        mnuprinthn.Enabled = pe
        mnuprintstress.Enabled = calc

        mnuprintcolmstress.Enabled = False
        mnuprintgerdstress.Enabled = False

        mnucalcmember.Enabled = calc
        mnucalchasira.Enabled = calc
        mnucalchari.Enabled = calc

    End Sub
    ''' <summary>
    ''' Builds a print item of kind EarthWeight with the earth-weight title through
    ''' MakePrintFusezuItem.
    ''' </summary>
    Private Sub mnucalcewallratio_Click(sender As Object, e As EventArgs)
        '地震重量印刷
        Dim item As Printitemlist
        Dim title As String
        Dim kind As Printtype
        title = "地震重量の算定"

        kind = Printtype.EarthWeight
        item = MakePrintFusezuItem(kind, title)

    End Sub
    Private Sub Taomainin_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        LoadJob()

    End Sub
    Private Sub mnueditoption_Click(sender As Object, e As EventArgs) Handles mnueditoption.Click
        taoOption()

    End Sub
    ''' <summary>
    ''' Shows calculation-route text read from sections of database\k-20.dat under g_apppath, and
    ''' warns and stops if the file is missing. Routes 1 to 5 start with a header and the K-20
    ''' section. Routes 1 to 4 then append a main section with placeholders such as &lt;SIYOU&gt;
    ''' replaced by the sections of the same name. Route 0 shows only the ROOT section.
    ''' </summary>
    Private Sub RootDataPrint(root As Integer)

        Dim f1 As String
        Dim str As String
        Dim key As String
        f1 = g_apppath & "\database\k-20.dat"
        If FileExists(f1) = False Then
            str = f1 & " が見つかりません"
            WarningMsgShow(str, "計算ルート", "閉じる", Me)
            Exit Sub

        End If
        If root < 6 AndAlso root > 0 Then
            str = "法20条の建築物の区分による計算ルート" & vbCrLf & vbCrLf

            key = "K-20"
            str = str & SectionRead(f1, key) & vbCrLf
        Else
            str = ""
        End If
        Dim str1, str2, section, subkey, fn As String
        Select Case root
            Case 0
                fn = mnurootprint1.Text

                key = "ROOT"
                ' Route 0 replaces str, which is empty at this point, with the ROOT section.
                str = SectionRead(f1, key)
            Case 1

                fn = mnurootprint2.Text
                key = "K20-0"

                ' Each <NAME> placeholder in the main section is replaced by the text of section
                ' NAME from the same file.
                str1 = SectionRead(f1, key)
                str2 = "<SIYOU>"
                subkey = "SIYOU"
                section = SectionRead(f1, subkey)
                str1 = Replace(str1, str2, section)
                str2 = "<WOOD>"
                subkey = "WOOD"
                section = SectionRead(f1, subkey)
                str1 = Replace(str1, str2, section)
                str2 = "<REI6-4>"
                subkey = "REI6-4"
                section = SectionRead(f1, subkey)
                str1 = Replace(str1, str2, section)
                str = str + str1
            Case 2
                fn = mnurootprint3.Text
                key = "K20-2"
                str1 = SectionRead(f1, key)
                str2 = "<SIYOU>"
                subkey = "SIYOU"
                section = SectionRead(f1, subkey)
                str1 = Replace(str1, str2, section)
                str2 = "<R82-6>"
                subkey = "R82-6"
                section = SectionRead(f1, subkey)
                str1 = Replace(str1, str2, section)
                str2 = "<MIX>"
                subkey = "MIX"
                section = SectionRead(f1, subkey)
                str1 = Replace(str1, str2, section)
                str = str + str1
            Case 3
                fn = mnurootprint4.Text
                key = "K20-3"
                str1 = SectionRead(f1, key)
                str2 = "<SIYOU>"
                subkey = "SIYOU"
                section = SectionRead(f1, subkey)
                str1 = Replace(str1, str2, section)
                str2 = "<R81-3>"
                subkey = "R81-3"
                section = SectionRead(f1, subkey)
                str1 = Replace(str1, str2, section)
                str2 = "<MIX>"
                subkey = "MIX"
                section = SectionRead(f1, subkey)
                str1 = Replace(str1, str2, section)
                str = str + str1

            Case 4
                fn = mnurootprint5.Text

                key = "K20-4"
                str1 = SectionRead(f1, key)
                str2 = "<SIYOU>"
                subkey = "SIYOU"
                section = SectionRead(f1, subkey)
                str1 = Replace(str1, str2, section)
                str2 = "<R81-3>"
                subkey = "R81-3"
                section = SectionRead(f1, subkey)
                str1 = Replace(str1, str2, section)
                str = str + str1
            Case 5
                '第四号建築物
                fn = mnurootprint6.Text
            Case Else
                ' A root outside 0 to 5 shows nothing.
                Exit Sub
        End Select

        MessageFormShow(fn, str, Me, False)

    End Sub
    ''' <summary>
    ''' Maps the six route menu items to roots 0 to 5 in menu order.
    ''' </summary>
    Private Sub mnurootprint1_Click(sender As Object, e As EventArgs) Handles mnurootprint1.Click, mnurootprint2.Click, mnurootprint3.Click, mnurootprint4.Click, mnurootprint5.Click, mnurootprint6.Click
        Dim index As Integer
        Select Case DirectCast(sender, ToolStripMenuItem).Name
            Case mnurootprint1.Name
                index = 0
            Case mnurootprint2.Name
                index = 1
            Case mnurootprint3.Name
                index = 2
            Case mnurootprint4.Name
                index = 3
            Case mnurootprint5.Name
                index = 4
            Case mnurootprint6.Name
                index = 5
            Case Else
                Exit Sub
        End Select
        RootDataPrint(index)

    End Sub
    Private Sub mnurootprint7_Click(sender As Object, e As EventArgs) Handles mnurootprint7.Click
        Dim filename As String
        filename = g_apppath & "\database\tao4checklist.txt"


        Dim str As String
        str = "構造計算チェックリスト"
        ' StartDoc has to be called before the text file is printed and EndDoc after it, as
        ' tao4checklist also does.
        StartDoc(str)
        g_print.TAO_TextFile(filename)
        EndDoc(Me)
    End Sub
    Private Sub mnuTao4checklist_Click(sender As Object, e As EventArgs) Handles mnuTao4checklist.Click
        tao4checklist()
    End Sub
    Private Sub tao4checklist()
        'ヘルプのオムニバス

        Dim filename As String
        filename = g_apppath & "\database\tao4checklist.txt"


        Dim str As String
        str = "構造計算チェックリスト"
        StartDoc(str)
        g_print.TAO_TextFile(filename)
        EndDoc(Me)
    End Sub

    Private Sub Mnuheptaowood_Click(sender As Object, e As EventArgs) Handles mnuhelptaowood.Click
        '構造計算プログラムメニュー　ヘルプ
        help.PerformClick()


    End Sub
    Private Sub help_Click(sender As Object, e As EventArgs) Handles help.Click

        Dim filename As String
        filename = g_apppath & "\doc\taowood4.chm"

        ' Uses the default ownermin True, so the form minimizes until the help process ends.
        ProcessStart(filename)

    End Sub
    ''' <summary>
    ''' Blocks the UI thread until the started process exits.
    ''' </summary>
    Private Sub ProsessWait(file As String)
        PictureBoxEvent(False)
        Dim p As System.Diagnostics.Process = System.Diagnostics.Process.Start(file)
        'プロセス終了まで待機する
        p.WaitForExit()
    End Sub
    ''' <summary>
    ''' Starts the file without waiting. When the process exits or is disposed, P_Exited re-enables
    ''' the picture box and restores the window.
    ''' </summary>
    Private Sub ProcessStart(ByVal file As String, Optional ownermin As Boolean = True)
        PictureBoxEvent(False)

        Dim p As New System.Diagnostics.Process()
        p.StartInfo.FileName = file

        '待機せず追跡する
        '追跡するプロセスの「同期して呼び出すメソッドおよびイベント ハンドラーを実行するために使用するオブジェクト」を指定する
        p.SynchronizingObject = Me
        '「プロセスが終了した時」のイベントハンドラを追加
        AddHandler p.Exited, AddressOf P_Exited
        AddHandler p.Disposed, AddressOf P_Exited

        ' Exited is raised only when EnableRaisingEvents is True.
        p.EnableRaisingEvents = True
        ' IndexOf > 0 matches "first.html" only when it does not start the string. With the
        ' default ownermin this branch always runs.
        If ownermin = True OrElse file.IndexOf("first.html") > 0 Then

            Me.WindowState = FormWindowState.Minimized
            '反映 
            Application.DoEvents()

        End If
        p.Start()
    End Sub
    ''' <summary>
    ''' Reverses what ProcessStart did: picture box events back on and a minimized window restored.
    ''' </summary>
    Private Sub P_Exited(sender As Object, e As EventArgs)
        PictureBoxEvent(True)

        If Me.WindowState = FormWindowState.Minimized Then Me.WindowState = FormWindowState.Normal

    End Sub

    Private Sub Mnuhelphp_Click(sender As Object, e As EventArgs) Handles mnuhelphp.Click
        HomePageShow()

    End Sub
    Private Sub HomePageShow()
        Dim filename As String

        filename = "https://homepage.example/index.html"

        ' Opens the page through ProcessStart, so the form stays minimized until that process
        ' ends.
        ProcessStart(filename)
    End Sub


    ''' <summary>
    ''' Compares today's date with a fixed date. The result is below 0 before it, 0 on it and above
    ''' 0 after it.
    ''' </summary>
    Private Function DateCompare() As Integer
        Dim dt As Date
        dt = #11/1/2025#

        DateCompare = Now.Date.CompareTo(dt)
    End Function

    ''' <summary>
    ''' Minimizes without tracking the process, so nothing restores the window afterward. An empty
    ''' exepath opens the file directly; otherwise file is passed as the argument to exepath.
    ''' </summary>
    Private Sub ProcessStart(ByVal exepath As String, ByVal file As String)
        Me.WindowState = FormWindowState.Minimized
        If exepath = "" Then
            System.Diagnostics.Process.Start(file)
        Else

            System.Diagnostics.Process.Start(exepath, file)

        End If

    End Sub

    Private Sub Mnuhelpvertion_Click(sender As Object, e As EventArgs) Handles mnuhelpvertion.Click

        Dim add As frmversion
        PictureBoxEvent(False)
        add = New frmversion
        add.ShowDialog(Me)
        add.Dispose()

        ' After the version dialog closes, registration data is read again and the caption is
        ' reset with the current data file.
        GetRegApp()

        MeCaptionSet(m_datafile)
        PictureBoxEvent(True)
    End Sub


    Private Sub mnutest1_Click(sender As Object, e As EventArgs) Handles mnutest1.Click

    End Sub

    Private Sub mnucalchari_Click(sender As Object, e As EventArgs) Handles mnucalchari.Click

        Dim errmsg As String
        '断面の　チェック

        errmsg = GerdSecCheck()

        If errmsg <> "" Then

            WarningMsgShow(errmsg, "梁断面算定")
            Exit Sub
        End If
        PictureBoxEvent(False)

        ' The beam calculation object is created once and reused.
        If g_appdata.g_clsgerdcalc Is Nothing Then

            g_appdata.g_clsgerdcalc = New clsgerdcalc
        End If
        Dim bk As frmgerd
        bk = New frmgerd(0)
        ' frmgerd is modeless. When it closes after a change on an upper floor with beams
        ' selected, the property form and the drawing are refreshed.
        AddHandler bk.FormClosed, Sub()
                                      If bk.Modify = True AndAlso g_curkai > 1 AndAlso g_curmember = TaoMember.HARI Then
                                          m_propfrm.KaiMemberChange(g_curkai, g_curmember)
                                          ReDrawJob()
                                      End If
                                  End Sub
        AddHandler bk.FormClosed, AddressOf modoreless_FormClosed
        bk.Show()

        Dim modi As Boolean
        ' Show returns at once, so Modify is read here while the form is still open.
        modi = bk.Modify
        mnuprintgerdstress.Enabled = True

        PictureBoxEvent(True)


        If modi = True Then
            If g_curkai > 1 AndAlso g_curmember = TaoMember.HARI Then
                m_propfrm.KaiMemberChange(g_curkai, g_curmember)
                ReDrawJob()
            End If
        End If


    End Sub

    Private Sub mnuaidyanehakama_Click(sender As Object, e As EventArgs) Handles mnuaidyanehakama.Click
        '補助　梁用
        m_jobmode = JOB_LINE
        m_drawtype = TaoMemberType.LINE
        g_curtype = TaoMemberType.LINE


    End Sub

    Private Sub mnuhelpmail_Click(sender As Object, e As EventArgs) Handles mnuhelpmail.Click

        Dim fm As frmsendmail
        ' Picture box events are off while the modal mail form is open and are turned back on
        ' after it is disposed.
        PictureBoxEvent(False)
        fm = New frmsendmail
        fm.ShowDialog(Me)

        fm.Dispose()
        PictureBoxEvent(True)

    End Sub

    ''' <summary>
    ''' Shows frmbend modeless without blocking the UI. The TaskCompletionSource completes on
    ''' FormClosed, and only then does Using dispose the form.
    ''' </summary>
    Private Async Sub frmbendShow()
        Dim tcs As New TaskCompletionSource(Of Object)()
        Using frm As New frmbend
            AddHandler frm.FormClosed, Sub() tcs.TrySetResult(Nothing)
            frm.Show(Me)
            Await tcs.Task
        End Using
    End Sub

    ''' <summary>
    ''' Integer-backed values. An unset variable of this type is Non, which is 0.
    ''' </summary>
    Friend Enum CrossJob As Integer
        Non = 0
        Cut = 1
        Yane = 2
    End Enum

    ''' <summary>
    ''' Integer-backed values. An unset variable of this type is SearchNon, which is 0.
    ''' </summary>
    Friend Enum SearchAreaType As Integer
        SearchNon = 0
        SearchMem = 1
        SearchArea = 2
        SearchPoly = 3
    End Enum

End Class
