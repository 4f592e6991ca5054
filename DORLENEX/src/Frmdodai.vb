' Shows anchor bolt check results for the X and Y directions in two list views, beside two
' schematic sketches of a sill, column and ground line with Ld dimensions, and a note on M12/M16
' placement. On load, both list headers are set from the three parallel column arrays before any
' rows are filled. Then the sketches are drawn, the note is set, and each list is filled from
' AnchorBoltList for its direction. The preview button wraps AnchorBoltOut between StartDoc and
' EndDoc so that its output goes into one titled document.
Option Compare Text
Option Explicit On
Option Strict On

Imports zenteNix

Public Class Frmdodai

    Private Sub DodaiADraw()
        picdodai1.Image = Nothing
        Dim g As Graphics = taogrfx.AutoGraphics(picdodai1)
        g.PageUnit = GraphicsUnit.Pixel

        Dim pen As New Pen(Color.Black, 2.0F)
        Dim fnt As Font = taostring.MSGothicFont(10.0F)

        ' pWidth holds the picture's height and pHeigth its width, so pWidth drives vertical
        ' positions and pHeigth horizontal ones. With a height of 200, ccy is 100 and the ground
        ' line gy sits at 160.
        Dim pWidth As Integer = picdodai1.Height
        Dim pHeigth As Integer = picdodai1.Width
        Dim x As Integer = 80
        Dim xx As Integer = 120
        Dim ccy As Integer = pWidth \ 2
        Dim gy As Integer = ccy + 60

        ' The ground line and the anchor line below use the 2-pixel pen; the width drops to 1
        ' right after, so only these two strokes are heavy.
        g.DrawLine(pen, 10, gy, pHeigth - 10, gy)

        g.DrawLine(pen, xx, ccy - 3, xx, gy - 10)
        pen.Width = 1.0F
        ' Two verticals 20 pixels apart around x=80 outline the column above the sill, whose edges
        ' at ccy and ccy+20 follow.
        g.DrawLine(pen, x - 10, 20, x - 10, ccy)
        g.DrawLine(pen, x + 10, 20, x + 10, ccy)
        g.DrawLine(pen, x - 40, ccy, 200, ccy)
        g.DrawLine(pen, x - 40, ccy + 20, 200, ccy + 20)

        ' The centre line at x and the anchor line at xx are joined at the bottom to mark the Ld
        ' span. Its label is centred at (80+120)\2 = 100 with far line alignment, so the text sits
        ' just above that bottom line.
        g.DrawLine(pen, x, 10, x, pWidth - 10)
        g.DrawLine(pen, xx, gy + 5, xx, pWidth - 10)
        g.DrawLine(pen, x, pWidth - 10, xx, pWidth - 10)
        Dim sf As New StringFormat
        sf.Alignment = StringAlignment.Center
        sf.LineAlignment = StringAlignment.Far
        g.DrawString("Ld", fnt, Brushes.Black, (x + xx) \ 2, pWidth - 10, sf)

        g.DrawString("土台", fnt, Brushes.Black, x - 40, ccy, sf)
        g.DrawString("柱", fnt, Brushes.Black, x + 25, ccy - 50, sf)
        g.DrawString("GL", fnt, Brushes.Black, x - 40, gy, sf)

        g.Dispose()
        pen.Dispose()
        fnt.Dispose()
        sf.Dispose()

    End Sub

    Private Sub DodaiBDraw()
        picdodai2.Image = Nothing
        Dim g As Graphics = taogrfx.AutoGraphics(picdodai2)
        g.PageUnit = GraphicsUnit.Pixel

        Dim pen As New Pen(Color.Black, 2.0F)
        Dim fnt As Font = taostring.MSGothicFont(10.0F)

        Dim pWidth As Integer = picdodai2.Height
        Dim pHeigth As Integer = picdodai2.Width
        ' ccx centres this sketch horizontally, and the two anchors sit x = 40 pixels either side
        ' of the column centre line.
        Dim ccx As Integer = pHeigth \ 2
        Dim x As Integer = 40
        Dim ccy As Integer = pWidth \ 2
        Dim gy As Integer = ccy + 60

        g.DrawLine(pen, 10, gy, pHeigth - 10, gy)


        g.DrawLine(pen, ccx - x, ccy - 3, ccx - x, gy - 10)
        g.DrawLine(pen, ccx + x, ccy - 3, ccx + x, gy - 10)

        pen.Width = 1.0F
        g.DrawLine(pen, ccx - 10, 20, ccx - 10, ccy)
        g.DrawLine(pen, ccx + 10, 20, ccx + 10, ccy)
        g.DrawLine(pen, 30, ccy, pHeigth - 10, ccy)
        g.DrawLine(pen, 30, ccy + 20, pHeigth - 10, ccy + 20)

        g.DrawLine(pen, ccx - x, gy + 5, ccx - x, pWidth - 10)
        g.DrawLine(pen, ccx + x, gy + 5, ccx + x, pWidth - 10)
        g.DrawLine(pen, ccx - x, pWidth - 10, ccx + x, pWidth - 10)

        g.DrawLine(pen, ccx, 10, ccx, pWidth - 10)
        Dim sf As New StringFormat
        sf.Alignment = StringAlignment.Center
        sf.LineAlignment = StringAlignment.Far
        ' Integer division binds tighter than subtraction, so this is ccx - 20, midway between the
        ' left anchor at ccx - 40 and the centre line; Ld2 likewise lands at ccx + 20.
        g.DrawString("Ld1", fnt, Brushes.Black, ccx - x \ 2, pWidth - 10, sf)
        g.DrawString("Ld2", fnt, Brushes.Black, ccx + x \ 2, pWidth - 10, sf)

        g.DrawString("土台", fnt, Brushes.Black, 20, ccy, sf)
        g.DrawString("柱", fnt, Brushes.Black, ccx + 25, 20, sf)
        g.DrawString("GL", fnt, Brushes.Black, 20, gy, sf)

        g.Dispose()
        pen.Dispose()
        fnt.Dispose()
        sf.Dispose()

    End Sub

    ''' <summary>
    ''' The header, width and alignment arrays are index-aligned with nine entries each, so changing
    ''' a column means editing all three at the same index.
    ''' </summary>
    Private m_header As String() = {"No.", "通り", "位置", "Pa", "M12", "M16", "許容耐力", "検定比", "検定"}
    Private m_width As Integer() = {5, 6, 8, 6, 6, 6, 12, 10, 10}
    Private m_align As String() = {"l", "r", "r", "r", "r", "r", "r", "c", "c"}

    Private Sub frmdodai_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        taoeventhandler.FormLabelTitleBackColor(lbltitle)
        taocommon.FormFontSet(Me, 0, 0)
        FormSizeSet(Me)
        taowooddata.FormPosSet(Me, 5)
        TaoListView1.TaoHeaderInitSet(m_header, m_align, m_width, True)
        TaoListView2.TaoHeaderInitSet(m_header, m_align, m_width, True)

        TaoListView1.TaoListViewUndoNew(True)
        TaoListView2.TaoListViewUndoNew(True)

        DodaiADraw()
        DodaiBDraw()

        LblMsgSet()

        ' X direction rows go to the first list and Y direction rows to the second, after both
        ' headers were initialised above.
        Dim str As String() = g_appdata.g_clscalc.AnchorBoltList(XYHoukou.XHoukou, False)
        TaoListView1.TaoDataSet(str)
        str = g_appdata.g_clscalc.AnchorBoltList(XYHoukou.YHoukou, False)
        TaoListView2.TaoDataSet(str)

    End Sub

    Private Sub cmdpreview_Click(sender As Object, e As EventArgs) Handles cmdpreview.Click
        ' StartDoc must run before AnchorBoltOut and EndDoc after it, so the output lands in the
        ' document titled for the anchor bolt check.
        StartDoc("アンカーボルトの検定")
        Dim ret As Single = g_appdata.g_clscalc.AnchorBoltOut(True)
        EndDoc(Me)

    End Sub


    Private Sub LblMsgSet()
        Dim msg As String = "アンカーボルトの配置" & vbCrLf
        msg &= "・柱引き抜き力が10kNを超える場合はM16、引き抜き力が10kN未満、その他土台端部もしくは耐力壁付き柱にはM12を配置する"
        msg &= vbCrLf & vbCrLf

        lblmsg.Text = msg

    End Sub

    Private Sub TaoListView1_TaoAddClick(sender As Object, e As EventArgs) Handles TaoListView1.TaoAddClick

    End Sub

    Private Sub TaoListView1_TaoEditClick(sender As Object, e As EventArgs) Handles TaoListView1.TaoEditClick

    End Sub
    Private Sub TaoListView1_taoItemsSelectedIndexCollection(sender As Object, indexs As ListView.SelectedIndexCollection) Handles TaoListView1.taoItemsSelectedIndexCollection
        Dim str As String = TaoListView1.GetItemData()
        Dim strary As String() = Split(str, ",")

    End Sub
End Class
