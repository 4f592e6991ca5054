' Converts world coordinates (metres, Y increasing upward) into pixel positions on one PictureBox
' and draws lines, rectangles, polygons, points, text, a dot grid and a ruler there. A constructor
' records the box size, obtains the main Graphics through NewAutoGraphics, which reads the DPI and
' stores the box, and then calls SetScale so the visible world extents are known before anything
' is drawn. Every drawing method runs its input through ClientValue, which depends on the shared
' fields m_scaleleft, m_scaletop, m_scalex and m_scaley. The Temp and Tmp methods draw on a second
' Graphics taken from CreateGraphics, where the next Refresh wipes them; the Tmp methods refresh
' first so only the newest shape stays. Resize must be called after the box changes size so that
' both Graphics objects and the extents are rebuilt.
Imports System.ComponentModel
Public Class clsdraw : Implements IDisposable
    ''' <summary>
    ''' Job mode codes 0 to 9; m_jobmode starts at JOB_INPUT.
    ''' </summary>
    Friend Const JOB_INPUT As Integer = 0
    Friend Const JOB_SEARCH As Integer = 1
    Friend Const JOB_SEARCHADD As Integer = 2
    Friend Const JOB_SEARCHDEL As Integer = 3
    Friend Const JOB_ORIGNSET As Integer = 4
    Friend Const JOB_DEFORMSET As Integer = 5
    Friend Const JOB_COPY As Integer = 6
    Friend Const JOB_MOVE As Integer = 7
    Friend Const JOB_PARAMETRIC As Integer = 8
    Friend Const JOB_DEFORMRUN As Integer = 9

    ''' <summary>
    ''' Graphics for permanent drawing, replaced by Resize and released in Dispose.
    ''' </summary>
    Private grfx As Graphics
    ''' <summary>
    ''' Graphics from CreateGraphics that paints straight onto the control surface; rubber bands,
    ''' crosshairs and temporary shapes go here and disappear on the next Refresh.
    ''' </summary>
    Private ingrfx As Graphics
    Private m_picdraw As PictureBox
    Private m_jobmode As Integer = JOB_INPUT

    ''' <summary>
    ''' DPI read from the Graphics in NewAutoGraphics; SetScale leaves the scale untouched while
    ''' m_dpix is still zero.
    ''' </summary>
    Private m_dpix As Single
    Private m_dpiy As Single
    Private m_scale As Single = 100

    Private Const INCHMETER As Single = 0.0254
    ''' <summary>
    ''' World units per pixel, worked out as INCHMETER * scale / dpi; at scale 100 and 96 dpi this
    ''' is 0.0254 * 100 / 96, about 0.02646, so one world unit is about 37.8 pixels.
    ''' </summary>
    Private m_scalex As Single
    Private m_scaley As Single
    ''' <summary>
    ''' Visible world extents. Top is greater than bottom, because pixel Y runs downward while world
    ''' Y runs upward.
    ''' </summary>
    Private m_scaleleft As Single = 0
    Private m_scaletop As Single
    Private m_scaleright As Single
    Private m_scalebottom As Single = 0
    Private m_scalewidth As Single
    Private m_scaleheight As Single

    ''' <summary>
    ''' Size of the PictureBox, copied in PictuboxSize; left and top are always reset to 0.
    ''' </summary>
    Friend m_picwidth As Integer
    Friend m_picheight As Integer
    Friend m_picleft As Integer
    Friend m_pictop As Integer

    ' 入力時の変数
    Private m_clickcount As Integer = 0
    ''' <summary>
    ''' Pixel points clicked so far in polygon input; RaberPoly reads entries 0 to m_clickcount - 1.
    ''' </summary>
    Private m_inpos() As Point
    Private m_leftup_count As Integer

    'ゴムバンド用変数
    Private m_linemode As taodrawdata.LineMode = taodrawdata.LineMode.Normal
    Private m_raber_type As TaoMemberType
    ''' <summary>
    ''' Pen for rubber-band lines and rectangles on ingrfx; it is released in Dispose.
    ''' </summary>
    Private m_raberdashpen As New Pen(Color.Blue, 2)
    ''' <summary>
    ''' First anchor point of the rubber band; an X of 0 counts as "no anchor yet".
    ''' </summary>
    Private m_raberpos1 As Point
    Private m_crossview As Boolean = True
    Private m_raber_rect As Rectangle

    'フォントサイズ変更用
    Private m_font As Font = zenteNix.taostring.MSGothicFont(9)
    Private m_fontsize As Single = 9
#Region "Main Draw"
#Region "Line Draw"
    ''' <summary>
    ''' 直線描画 
    ''' </summary>
    ''' <param name="pos1">開始座標(JOBと時代が異なる時があるので参照を取らない)</param>
    ''' <param name="pos2">四角の頂点位置(JOBと時代が異なる時があるので参照を取らない)</param>
    ''' <param name="clr">描画色</param>
    ''' <param name="pnwidth">線幅</param>
    ''' <remarks></remarks>
    Friend Sub LineDraw(ByVal pos1 As PointF, ByVal pos2 As PointF, ByVal clr As Color, ByVal pnwidth As Integer)
        ' Both ends go through ClientValue with 3 digits, so the line joins two rounded pixel
        ' points; the pen is disposed on exit.
        Using pn As New Pen(clr, pnwidth)
            Dim cpos0 = ClientValue(pos1, 3)
            Dim cpos2 = ClientValue(pos2, 3)
            grfx.DrawLine(pn, cpos0, cpos2)
        End Using
    End Sub
    ''' <summary>
    ''' Works the same way as the plain overload but sets DashPattern before drawing, so the array
    ''' must hold positive dash and gap lengths.
    ''' </summary>
    Friend Sub LineDraw(pos1 As PointF, pos2 As PointF, ByVal clr As Color, ByVal pnwidth As Integer, ByVal dashpattern() As Single)
        Using pn As New Pen(clr, pnwidth)
            pn.DashPattern = dashpattern
            Dim cpos0 = ClientValue(pos1, 3)
            Dim cpos2 = ClientValue(pos2, 3)
            grfx.DrawLine(pn, cpos0, cpos2)
        End Using
    End Sub

    ''' <summary>
    ''' 直線描画 
    ''' </summary>
    ''' <param name="x1">開始座標のX値</param>
    ''' <param name="y1">開始座標のY値</param>
    ''' <param name="x2">終点座標のX値</param>
    ''' <param name="y2">終点座標のY値</param>
    ''' <param name="clr">描画色</param>
    ''' <param name="pnwidth">線幅</param>
    ''' <remarks></remarks>
    Friend Sub LineDraw(ByVal x1 As Single, y1 As Single, x2 As Single, y2 As Single, ByVal clr As Color, ByVal pnwidth As Integer)
        ' Packs the four world values into PointF and hands off to the PointF overload.
        Dim pos1 As New PointF(x1, y1)
        Dim pos2 As New PointF(x2, y2)
        LineDraw(pos1, pos2, clr, pnwidth)
    End Sub
    Friend Sub LineDraw(ByVal x1 As Single, y1 As Single, x2 As Single, y2 As Single, ByVal clr As Color, ByVal pnwidth As Integer, ByVal dashpattern() As Single)
        Dim pos1 As New PointF(x1, y1)
        Dim pos2 As New PointF(x2, y2)
        LineDraw(pos1, pos2, clr, pnwidth, dashpattern)
    End Sub
#End Region
#Region "Rect Draw"
    ''' <summary>
    ''' Rect Draw (実寸X,Yで入力=>Pixcelに変換してグラフイック入力)
    ''' </summary>
    ''' <param name="pos1">四角の頂点位置(JOBと時代が異なる時があるので参照を取らない)</param>
    ''' <param name="pos2">四角の頂点位置(JOBと時代が異なる時があるので参照を取らない)</param>
    ''' <param name="clr">四角描画色</param>
    ''' <param name="pnwidth">線幅</param>
    ''' <remarks></remarks>
    Friend Sub RectDraw(ByVal pos1 As PointF, ByVal pos2 As PointF, ByVal clr As Color, ByVal pnwidth As Integer)
        ' The world corners become a pixel rectangle with positive width and height, so either
        ' opposite pair of corners gives the same rectangle.
        Dim rect = MakeRectAngle(pos1, pos2)
        Using pn As New Pen(clr, pnwidth)
            grfx.DrawRectangle(pn, rect)
        End Using
    End Sub
    Friend Sub RectDraw(pos1 As PointF, pos2 As PointF, clr As System.Drawing.Color, pnwidth As Integer, dashpattern() As Single)
        Dim rect = MakeRectAngle(pos1, pos2)
        Using pn As New Pen(clr, pnwidth)
            pn.DashPattern = dashpattern
            grfx.DrawRectangle(pn, rect)
        End Using
    End Sub
    ''' <summary>
    ''' World corners go to pixels through ClientValue, then to the integer overload that orders the
    ''' corners.
    ''' </summary>
    Friend Function MakeRectAngle(pos1 As PointF, pos2 As PointF) As Drawing.Rectangle
        Dim pt0 = ClientValue(pos1, 3)
        Dim pt2 = ClientValue(pos2, 3)
        Dim rect0 = MakeRectAngle(pt0.X, pt0.Y, pt2.X, pt2.Y)
        Return rect0
    End Function
    ''' <summary>
    ''' Pixel-point overload, used by RaberRectDraw for rubber-band rectangles.
    ''' </summary>
    Private Function MakeRectAngle(pos1 As Point, pos2 As Point) As Drawing.Rectangle
        Dim rect0 = MakeRectAngle(pos1.X, pos1.Y, pos2.X, pos2.Y)
        Return rect0
    End Function
    ''' <summary>
    ''' Each corner is converted with ClientValue(x, y), which has no digit adjustment, before the
    ''' corners are ordered.
    ''' </summary>
    Friend Function MakeRectAngle(ByVal x1 As Single, y1 As Single, x2 As Single, y2 As Single) As Drawing.Rectangle
        Dim pt0 = ClientValue(x1, y1)
        Dim pt2 = ClientValue(x2, y2)
        Dim rect0 = MakeRectAngle(pt0, pt2)
        Return rect0
    End Function
    ''' <summary>
    ''' Gives a Rectangle whose top-left is the smaller X and Y and whose size is the absolute
    ''' difference; for example (10, 5, 4, 9) becomes X 4, Y 5, width 6, height 4.
    ''' </summary>
    Private Function MakeRectAngle(ByVal x1 As Integer, y1 As Integer, x2 As Integer, y2 As Integer) As Drawing.Rectangle
        Dim w = x2 - x1
        Dim h = y2 - y1
        Dim sx, sy As Integer
        ' A zero difference takes the Else branch, where sx = x2 = x1 and the width stays 0.
        If w > 0 Then
            sx = x1
        Else
            sx = x2
            w = -w
        End If
        If h > 0 Then
            sy = y1
        Else
            sy = y2
            h = -h
        End If
        Dim rect0 As New Rectangle(sx, sy, w, h)
        Return rect0
    End Function
#End Region
#Region "Polygon Draw"
    ''' <summary>
    ''' 四角形描画(実寸X,Yで入力=>Pixcelに変換してグラフイック入力)
    ''' </summary>
    ''' <param name="poly">座標(JOBと時代が異なる時があるので参照を取らない)</param>
    ''' <param name="clr">四角描画色</param>
    ''' <param name="pnwidth">描画線幅</param>
    ''' <remarks></remarks>
    Friend Sub PolygonDraw(ByVal poly() As PointF, ByVal clr As Color, ByVal pnwidth As Integer, no As Integer)
        ' Every vertex is converted to pixels; DrawPolygon closes the outline from the last vertex
        ' back to the first.
        Dim polypos = ClientValue(poly, 3)
        Using pn As New Pen(clr, pnwidth)
            grfx.DrawPolygon(pn, polypos)
            ' Vertex numbers are drawn only when no is positive.
            If no > 0 Then
                PolygonNoDraw(polypos)
            End If
        End Using
    End Sub
    Friend Sub PolygonDraw(ByVal poly() As PointF, ByVal clr As Color, ByVal pnwidth As Integer, no As Integer, ByVal dashpattern() As Single)
        Dim polypos() As Point = ClientValue(poly, 3)
        Using pn As Pen = New Pen(clr, pnwidth)
            pn.DashPattern = dashpattern
            grfx.DrawPolygon(pn, polypos)
            If no > 0 Then
                PolygonNoDraw(polypos)
            End If
        End Using
    End Sub

    ''' <summary>
    ''' Writes the numbers 1, 2, ... beside the vertices, 6 pixels right and below each one, in
    ''' m_font; it needs at least one point, because poly(0) is read.
    ''' </summary>
    Private Sub PolygonNoDraw(ByVal poly() As Point)
        '　ポリゴン線番(測定品用)
        Dim ic As Integer = poly.Length - 1
        ' Numbers every vertex except the last one.
        For i = 0 To ic - 1
            grfx.DrawString((i + 1).ToString, m_font, Brushes.Black, poly(i).X + 6, poly(i).Y + 6)
        Next
        ' The last vertex gets a number only when it lies apart from the first; for a closed
        ' 5-point outline whose last point repeats the first, only 1 to 4 appear.
        If zenteNix.taovalue.PointPointLength(poly(0), poly(ic)) > 0 Then
            grfx.DrawString((ic + 1).ToString, m_font, Brushes.Black, poly(ic).X + 6, poly(ic).Y + 6)
        End If
    End Sub

    ''' <summary>
    ''' Converts world vertices to pixels, then labels them on the permanent canvas.
    ''' </summary>
    Friend Sub PolygonNoDraw(ByVal poly() As PointF)
        '　ポリゴン線番(測定品用)
        Dim cpoly() As Point = ClientValue(poly, 3)
        PolygonNoDraw(cpoly)
    End Sub
#End Region
#Region "Point Draw"
    ''' <summary>
    ''' Point Draw
    ''' </summary>
    ''' <param name="pos">描画ポイントの座標(JOBと時代が異なる時があるので参照を取らない)</param>
    ''' <param name="ppen">ポイント描画色</param>
    ''' <remarks></remarks>
    Friend Sub PointDraw(ByVal pos As PointF, ByVal ppen As Pen)
        ' The half-size of the ellipse is twice the world-per-pixel factor, used as a pixel length
        ' around the converted centre.
        Dim dx As Single = m_scalex * 2
        Dim dy As Single = m_scaley * 2
        Dim cpos = ClientValue(pos, 3)
        grfx.DrawEllipse(ppen, cpos.X - dx, cpos.Y - dy, dx * 2, dy * 2)
    End Sub
#End Region
#Region "Fill Draw"
    ''' <summary>
    ''' RectFill
    ''' </summary>
    ''' <param name="pos1">四角の頂点位置(JOBと時代が異なる時があるので参照を取らない)</param>
    ''' <param name="pos2">四角の頂点位置(JOBと時代が異なる時があるので参照を取らない)</param>
    ''' <param name="clr">四角描画色</param>
    ''' <remarks></remarks>
    Friend Sub RectFill(ByVal pos1 As PointF, ByVal pos2 As PointF, ByVal clr As Color)
        ' Pen-less fill of the ordered pixel rectangle built from the two world corners.
        Dim rect = MakeRectAngle(pos1, pos2)
        Using brs As New SolidBrush(clr)
            grfx.FillRectangle(brs, rect)
        End Using
    End Sub

    ''' <summary>
    ''' Fills a rectangle, outlines it when a pen is given, and, when mark is set, draws the
    ''' diagonal and the numbered selection marker.
    ''' </summary>
    Private Sub RectFill(ByVal pos1 As PointF, ByVal pos2 As PointF, ByVal brs As Brush, ByVal pn As Pen, ByVal No As Integer, ByVal mark As Boolean)
        Dim cpos0 = ClientValue(pos1, 3)
        Dim cpos2 = ClientValue(pos2, 3)
        ' The branch keeps the height positive by starting at the smaller pixel Y; in both
        ' branches the width is cpos2.X - cpos0.X.
        If cpos0.Y < cpos2.Y Then
            grfx.FillRectangle(brs, cpos0.X, cpos0.Y, (cpos2.X - cpos0.X), (cpos2.Y - cpos0.Y))
            If Not pn Is Nothing Then
                grfx.DrawRectangle(pn, cpos0.X, cpos0.Y, (cpos2.X - cpos0.X), (cpos2.Y - cpos0.Y))
                '線がマ－クされていればラインを描く
                If mark Then
                    grfx.DrawLine(pn, cpos0.X, cpos0.Y, cpos2.X, cpos2.Y)
                End If
            End If
        Else
            grfx.FillRectangle(brs, cpos0.X, cpos2.Y, (cpos2.X - cpos0.X), (cpos0.Y - cpos2.Y))
            If Not pn Is Nothing Then
                grfx.DrawRectangle(pn, cpos0.X, cpos2.Y, (cpos2.X - cpos0.X), (cpos0.Y - cpos2.Y))
                '線がマ－クされていればラインを描く
                If mark Then
                    grfx.DrawLine(pn, cpos0.X, cpos0.Y, cpos2.X, cpos2.Y)
                End If
            End If
        End If
        '選択部材のマ－クを表示
        If mark Then
            ' The marker sits at the integer midpoint of the two pixel corners; for example
            ' corners (10, 20) and (31, 40) give (20, 30).
            Call SearchMarkDraw((cpos0.X + cpos2.X) \ 2, (cpos0.Y + cpos2.Y) \ 2, No)
        End If
    End Sub
#End Region
#End Region


#Region "No Graphics Draw"
    ''' <summary>
    ''' ポリゴンへの塗りつぶし
    ''' </summary>
    ''' <param name="poly">塗りつぶすポリゴン座標</param>
    ''' <param name="clr">塗りつぶす色</param>
    ''' <remarks></remarks>
    Friend Sub PolygonFill(ByVal poly() As PointF, ByVal clr As Color)
        ' An empty array returns at once without drawing.
        If poly.Length = 0 Then Exit Sub
        Dim polypos() As Point
        polypos = ClientValue(poly, 3)
        Using br As New SolidBrush(clr)
            grfx.FillPolygon(br, polypos)
        End Using
    End Sub

    '''――探索部材の表示　実寸値（単位：mm)
    Private Sub SearchMarkDraw(ByVal Pos As PointF)
        ' The side of the square is 5 * m_scalex pixels, centred on the converted point.
        Dim clength As Single = 5 * m_scalex
        Dim cpos = ClientValue(Pos, 3)
        grfx.FillRectangle(Brushes.HotPink, cpos.X - clength / 2, cpos.Y - clength / 2, clength, clength)
    End Sub
    Private Sub SearchMarkDraw(x As Integer, y As Integer, no As Integer)
        ' Draws a 6-pixel blue square centred on (x, y), with the number written 6 pixels right
        ' and below it.
        grfx.FillRectangle(Brushes.Blue, x - 3, y - 3, 6, 6)
        grfx.DrawString(no, m_font, Brushes.Black, x + 6, y + 6)

    End Sub
#End Region
    Friend Property FontSize As Single
        Get
            Return m_fontsize
        End Get
        Set(value As Single)
            ' The old font is disposed before the new one is built, so anything still holding the
            ' previous m_font must not use it afterward.
            m_fontsize = value
            m_font.Dispose()
            m_font = zenteNix.taostring.MSGothicFont(value)
        End Set
    End Property
#Region "Text Draw"
    ''' <summary>
    ''' 品名等文字
    ''' </summary>
    ''' <param name="txt">文字列</param>
    ''' <param name="x">描画実寸位置</param>
    ''' <param name="y">描画実寸位置</param>
    ''' <remarks></remarks>
    Friend Sub TextDraw(ByVal txt As String, ByVal x As Single, ByVal y As Single)
        ' A negative y is measured down from the top edge; with m_scaletop 10, y = -1 lands at
        ' world 9.
        If y < 0 Then y += m_scaletop
        Dim cpos = ClientValue(x, y)
        '文字実寸に合わせて倍率を変更
        grfx.DrawString(txt, m_font, Brushes.Black, cpos)
    End Sub
    ''' <summary>
    ''' 品名等文字
    ''' </summary>
    ''' <param name="txt">文字列</param>
    ''' <param name="x">描画実寸位置</param>
    ''' <param name="y">描画実寸位置</param>
    ''' <remarks></remarks>
    Friend Sub TextDraw(ByVal txt As String, ByVal x As Single, ByVal y As Single, ByVal fontsize As Single)
        ' Unlike the other overloads, y = 0 is also moved here, so it draws at the top edge and
        ' not at world 0.
        If y <= 0 Then y += m_scaletop
        ' A temporary font of the requested size is derived from m_font and disposed after
        ' drawing, which leaves the shared font untouched.
        Dim myfont = zenteNix.taostring.FontSizeChange(m_font, fontsize)
        Dim cpos = ClientValue(x, y)
        grfx.DrawString(txt, myfont, Brushes.Black, cpos)
        myfont.Dispose()
    End Sub

    ''' <summary>
    ''' 文字描画
    ''' </summary>
    ''' <param name="txt">文字表現</param>
    ''' <param name="x">実寸位置</param>
    ''' <param name="y">実寸位置</param>
    ''' <param name="h">水平 StringAlignment.Far ,StringAlignment.Center,StringAlignment.Near</param>
    ''' <param name="v">垂直 StringAlignment.Far ,StringAlignment.Center,StringAlignment.Near</param>
    ''' <remarks></remarks>
    Friend Sub TextDraw(ByVal txt As String, ByVal x As Single, ByVal y As Single, ByVal h As StringAlignment, ByVal v As StringAlignment)
        If y < 0 Then y += m_scaletop
        Dim cpos = ClientValue(x, y)
        ' The alignments decide which part of the text box is placed at the converted point; for
        ' example Center and Far centre the text horizontally with its bottom at the point.
        Using fm As New StringFormat
            fm.Alignment = h
            fm.LineAlignment = v
            grfx.DrawString(txt, m_font, Brushes.Black, cpos, fm)
        End Using
    End Sub
    Friend Sub TextDraw(ByVal txt As String, ByVal x As Single, ByVal y As Single, ByVal fontsize As Single, ByVal h As StringAlignment, ByVal v As StringAlignment)
        If y < 0 Then y += m_scaletop
        Dim myfont = zenteNix.taostring.FontSizeChange(m_font, fontsize)
        Dim cpos = ClientValue(x, y)
        Dim fm As New StringFormat
        fm.Alignment = h
        fm.LineAlignment = v
        grfx.DrawString(txt, myfont, Brushes.Black, cpos, fm)
        myfont.Dispose()
        fm.Dispose()
    End Sub

    ''' <summary>
    ''' The caller owns fmt and its alignment; y is used as given, with no adjustment for negative
    ''' values.
    ''' </summary>
    Friend Sub TextDraw(ByVal txt As String, ByVal x As Single, ByVal y As Single, ByVal fmt As StringFormat)
        Dim cpos = ClientValue(x, y)
        grfx.DrawString(txt, m_font, Brushes.Black, cpos, fmt)
    End Sub
#End Region
#Region "Graphics Set"
    '描画クラス側で必要なPICBOXのグラフィック宣言をする
    Friend Function NewAutoGraphics(ByVal picSource As PictureBox) As Graphics
        ' The old image is cleared first; the DPI of the new Graphics then sets m_scalex and
        ' m_scaley from the current m_scale, and the box is stored for Refresh and CreateGraphics.
        picSource.Image = Nothing
        Dim grfx0 = zenteNix.taogrfx.AutoGraphics(picSource)
        m_dpix = grfx0.DpiX
        m_dpiy = grfx0.DpiY
        ' m_scalex uses DpiX and m_scaley uses DpiY.
        m_scalex = INCHMETER * m_scale / m_dpix
        m_scaley = INCHMETER * m_scale / m_dpiy
        m_picdraw = picSource
        Return grfx0
    End Function

    'システム作成用
    Friend Sub CanvasClear()
        ' Clears the permanent canvas to the box's background colour.
        grfx.Clear(m_picdraw.BackColor)
    End Sub
    Friend Sub CanvasRefresh()
        m_picdraw.Refresh()
    End Sub
    '左底座標指定と縮尺によるコンストラクタ処理
    '縮尺はmm=>pixcel変換するときの両xy方向に掛ける数値（単位 m)
    ''' <summary>
    ''' Set Draw Scale 
    ''' </summary>
    ''' <param name="left_x">左座標</param>
    ''' <param name="bottom_y">底座標</param>
    ''' <param name="PicBox">描画ボックス</param>
    ''' <param name="drawScale">描画縮尺</param>
    ''' <remarks></remarks>
    Friend Sub SetScale(ByVal left_x As Single, ByVal bottom_y As Single, ByVal PicBox As PictureBox, ByVal drawScale As Single)
        ' Leaves every extent unchanged when either the DPI or the scale is zero, because both
        ' values are divisors in the conversions.
        If m_dpix * drawScale = 0 Then Exit Sub
        ' Both factors here are taken from m_dpix.
        m_scalex = INCHMETER * drawScale / m_dpix
        m_scaley = INCHMETER * drawScale / m_dpix

        m_scaleleft = left_x
        m_scalebottom = bottom_y
        ' The extents follow from the pixel size; an 800x600 box at scale 100 and 96 dpi spans
        ' about 21.17 by 15.875 world units.
        m_scaleheight = PicBox.Height * m_scaley
        m_scalewidth = PicBox.Width * m_scalex
        ' The bottom-left corner is fixed, and top and right are derived from it.
        m_scaletop = bottom_y + m_scaleheight
        m_scaleright = left_x + m_scalewidth
        m_scale = drawScale
    End Sub
    ''' <summary>
    ''' The world origin is put at the centre of the picture box, and m_scale is not updated. Here
    ''' m_scaletop is the larger value and m_scalebottom the smaller.
    ''' </summary>
    Friend Sub SetScale(ByVal PicBox As PictureBox, ByVal drawScaleX As Single, ByVal drawScaleY As Single)
        ' Returns early when the DPI or either scale factor is zero.
        If m_dpix * drawScaleX * drawScaleY = 0 Then Exit Sub
        m_scalex = INCHMETER * drawScaleX / m_dpix
        m_scaley = INCHMETER * drawScaleY / m_dpiy

        m_scalewidth = PicBox.Width * m_scalex
        m_scaleheight = PicBox.Height * m_scaley

        ' Centres the world origin on the box, so an 800-pixel width of 21.17 units runs from
        ' -10.58 to 10.58.
        m_scaleleft = -m_scalewidth / 2
        m_scaletop = m_scaleheight / 2
        m_scaleright = m_scaleleft + m_scalewidth
        m_scalebottom = m_scaletop - m_scaleheight

    End Sub

    Friend Sub Resize()
        ' The order matters here: the size is recorded, the canvas Graphics is rebuilt (which
        ' resets the factors from m_scale), the extents are recalculated, and only then is the
        ' surface Graphics replaced.
        PictuboxSize(m_picdraw)
        If grfx IsNot Nothing Then grfx.Dispose()
        grfx = NewAutoGraphics(m_picdraw)
        ' Keeps the current left and bottom and grows top and right to fit the new pixel size.
        Call SetScale()
        If ingrfx IsNot Nothing Then ingrfx.Dispose()
        ' The old surface Graphics belongs to the previous size, so it is released and a new one
        ' is taken.
        ingrfx = m_picdraw.CreateGraphics()
    End Sub

    Private Sub SetScale()
        ' Uses the stored left and bottom with the current factors, so the bottom-left world point
        ' stays anchored when the box is resized.
        m_scaleheight = m_picdraw.Height * m_scaley
        m_scalewidth = m_picdraw.Width * m_scalex
        m_scaletop = m_scalebottom + m_scaleheight
        m_scaleright = m_scaleleft + m_scalewidth
    End Sub

    Friend ReadOnly Property ScaleBottom As Single
        Get
            Return m_scalebottom
        End Get
    End Property
    Friend ReadOnly Property ScaleLeft As Single
        Get
            Return m_scaleleft
        End Get
    End Property

    Friend ReadOnly Property ScaleRight As Single
        Get
            Return m_scaleright
        End Get
    End Property
    Friend ReadOnly Property ScaleTop As Single
        Get
            Return m_scaletop
        End Get
    End Property

    'Pictureboxサイズ変更処理
    Private Sub PictuboxSize(ByVal PicBox As PictureBox)
        m_picwidth = PicBox.Width
        m_picheight = PicBox.Height
        m_picleft = 0
        m_pictop = 0
    End Sub

    Friend Sub PictureBoxCenterMove(ByVal Pos As Point, ByVal PicBox As PictureBox)
        ' Converts the pixel point to world coordinates with 4 digits, then centres on it.
        Dim spos = ScaleValue(Pos, 4)
        PictureBoxCenterMove(spos, PicBox)
    End Sub

    Friend Sub PictureBoxCenterMove(ByVal Pos As PointF, ByVal PicBox As PictureBox)
        ' Works out the new left and bottom so that Pos lands in the middle; with a width of 20
        ' and Pos.X 50, the left edge becomes 40.
        Dim x As Single = Pos.X - (m_scalewidth / 2)
        Dim xr As Single = x + m_scalewidth
        Dim y As Single = Pos.Y + (m_scaleheight / 2)
        Dim yb As Single = y - m_scaleheight
        ' Keeps the current m_scale, so only the visible window moves.
        Call SetScale(x, yb, PicBox, m_scale)
    End Sub
#End Region
#Region "Mouse Gesture Draw"
    Private Sub MouseGestureInit(ByVal AllInit As Boolean)
        ' Resets all input state for a fresh gesture; the Refresh wipes any rubber band already
        ' drawn on the surface.
        m_leftup_count = 0
        m_picdraw.Refresh()
        ' ReDim leaves a single empty element in place of the clicked points.
        ReDim m_inpos(0)
        m_clickcount = 0
        m_raber_rect = Nothing
        m_raberpos1 = Nothing
    End Sub

    Friend Sub RaberDraw(Pos As Point)
        m_picdraw.Refresh()
        CrossRaberDraw(Pos)
    End Sub
#Region "Raber & Crosswire Draw"
    Friend Sub CrossRaberDraw(ByVal pos As Point)
        ' Repaints the box, then draws full-width and full-height green lines through the pixel
        ' cursor on the surface Graphics.
        CanvasRefresh()
        Dim sp As New Point(0, pos.Y)
        Dim ep As New Point(m_picdraw.Width, pos.Y)
        Dim sp0 As New Point(pos.X, 0)
        Dim ep0 As New Point(pos.X, m_picdraw.Height)
        TempLineDraw(sp, ep, Color.Green, 1)
        TempLineDraw(sp0, ep0, Color.Green, 1)
    End Sub

    'InputModeのRaberDraw
    Private Sub InPutModeRaberDraw(Pos As Point)
        ' Chooses the rubber-band shape from the member type; the LINE, LINERECT and RECT cases
        ' draw only after an anchor with a positive X has been set.
        Select Case m_raber_type
            Case TaoMemberType.LINE
                If m_raberpos1.X > 0 Then
                    ' Only LINE snaps the cursor before drawing; LINERECT follows the raw
                    ' position.
                    SnapModeRaberPos(Pos)
                    RaberLineDraw(Pos, m_raberpos1)
                End If
            Case TaoMemberType.LINERECT
                If m_raberpos1.X > 0 Then
                    RaberLineDraw(Pos, m_raberpos1)
                End If
            Case TaoMemberType.RECT
                If m_raberpos1.X > 0 Then
                    RaberRectDraw(Pos, m_raberpos1)
                End If
            Case TaoMemberType.POLY
                RaberPoly(Pos)
        End Select
    End Sub
    Private Sub RaberLineDraw(ByVal Pos As Point, ByVal Pos0 As Point)
        ' An anchor X of 0 means nothing has been set yet, so nothing is drawn.
        If Pos0.X = 0 Then Exit Sub
        ingrfx.DrawLine(m_raberdashpen, Pos0, Pos)
    End Sub
    Private Sub RaberRectDraw(ByVal Pos As Point, ByVal Pos0 As Point)
        ' The anchor and cursor are ordered into a proper rectangle, so the user can drag in any
        ' direction.
        Dim ptn0 = MakeRectAngle(Pos0, Pos)
        ingrfx.DrawRectangle(m_raberdashpen, ptn0)
    End Sub

    Private Sub RaberPoly(ByVal Pos As Point)
        Dim i As Integer = 0
        ' Nothing is drawn until at least one point has been clicked.
        If m_clickcount < 1 Then
            Exit Sub
        End If
        ' Joins the clicked points in order; with m_clickcount 3 it draws 0-1 and 1-2 and leaves i
        ' at 2.
        For i = 0 To m_clickcount - 2
            ingrfx.DrawLine(m_raberdashpen, m_inpos(i).X, m_inpos(i).Y, m_inpos(i + 1).X, m_inpos(i + 1).Y)
        Next
        'ラインモード別のクリック後のポインタの移動先位置の取得
        If m_leftup_count >= 1 Then
            SnapModeRaberPos(Pos)
        End If

        ' The last segment runs from the last clicked point, m_inpos(m_clickcount - 1), to the
        ' cursor; when only one point exists the loop is skipped and i stays 0.
        ingrfx.DrawLine(m_raberdashpen, m_inpos(i).X, m_inpos(i).Y, Pos.X, Pos.Y)
    End Sub
    Private Sub SnapModeRaberPos(ByRef pos As Point)
        ' Changes pos in place relative to m_raberpos1: Horizon locks Y, Vetical locks X, Normal
        ' leaves it free.
        Select Case m_linemode
            Case Is = taodrawdata.LineMode.Normal
            Case Is = taodrawdata.LineMode.Horizon
                pos.Y = m_raberpos1.Y
            Case Is = taodrawdata.LineMode.Vetical
                pos.X = m_raberpos1.X
            Case Is = taodrawdata.LineMode.Quater
                ' A cursor within 10 pixels of the anchor's X or Y snaps onto that axis; this
                ' check also makes sure dy is not zero at the division.
                Dim dx As Integer = pos.X - m_raberpos1.X
                If Math.Abs(dx) < 10 Then
                    pos.X = m_raberpos1.X
                    Exit Select
                End If
                Dim dy As Integer = pos.Y - m_raberpos1.Y
                If Math.Abs(dy) < 10 Then
                    pos.Y = m_raberpos1.Y
                    Exit Select
                End If
                ' A ratio between 0.9 and 1.1 counts as 45 degrees; anything else stays free.
                Dim tanval As Single = Math.Abs(dx / dy)
                If 0.9 < tanval AndAlso tanval < 1.1 Then
                    '45度判定 値が大きい方に合わせる
                    If Math.Abs(dx) > Math.Abs(dy) Then
                        ' The larger offset wins; for anchor (100, 100) and cursor (150, 146), dx
                        ' is 50 and the ratio is about 1.09, so Y becomes 150.
                        pos.Y = m_raberpos1.Y + Math.Sign(dy) * Math.Abs(dx)
                    Else
                        pos.X = m_raberpos1.X + Math.Sign(dx) * Math.Abs(dy)
                    End If
                End If
        End Select
    End Sub
#End Region
#Region "Scale Draw"
    'Scale描画処理
    Friend Sub GridDot()
        ' Draws a dot every 0.5 world units over the visible extents; a width of 21.17 gives 43
        ' columns.
        Dim pn As New Pen(Color.Gray, 1)
        Dim cx As Integer = 0
        Dim cy As Integer
        Dim i, j As Single
        ' Single steps add up floating-point error, so the last column or row can fall just short
        ' of the edge.
        For i = m_scaleleft To m_scaleright Step 0.5
            cx = ClientX(i)
            For j = m_scalebottom To m_scaletop Step 0.5
                cy = ClientY(j)
                zenteNix.taogrfx.DrawDot(grfx, cx, cy, pn)
            Next
        Next
        pn.Dispose()
    End Sub

    '右上のメニューボタンと重ならないようにY座標設定
    '左上座標を基準にすると、原点が右上になてしまう。(workの原点は左下表示の場所はPCのY座標と同じ）
    Friend Sub ScaleDraw()
        ' The vertical axis sits one world unit inside the left edge, so the labels fit between it
        ' and the edge.
        Dim left0 As Single = m_scaleleft + 1
        Dim bottom0 As Single = m_scalebottom
        Dim top0 As Single = m_scaletop
        Dim right0 As Single = m_scaleright
        Dim hfmt As New System.Drawing.StringFormat

        ' Draws the vertical axis line from bottom to top.
        LineDraw(left0, bottom0, left0, top0, Color.Black, 1)
        '縦大にして横表方向のセンタリング
        hfmt.LineAlignment = StringAlignment.Far
        hfmt.Alignment = StringAlignment.Center

        left0 = m_scaleleft
        right0 = left0 + 1

        Dim i As Single
        Dim ppos As Point
        ' Major ticks and labels go at whole-unit steps above bottom + 1, with a half-unit tick
        ' between each pair.
        For i = (m_scalebottom + 1) To m_scaletop
            LineDraw(left0, i, right0, i, Color.Black, 1)
            LineDraw(left0 + 0.5F, i + 0.5F, right0, i + 0.5F, Color.Black, 1)
            TextDraw(i.ToString("0.0"), left0 + 0.5F, i, hfmt)
        Next

        ' The horizontal axis starts one unit in from the left so it does not overlap the vertical
        ' ruler.
        left0 += 1
        right0 = m_scaleright

        bottom0 = m_scalebottom
        top0 = bottom0 + 1
        LineDraw(left0, top0, right0, top0, Color.Black, 1)
        ' Each step draws a full tick from bottom to top, a half-height tick 0.5 units on, and a
        ' label centred there.
        For i = left0 To right0
            LineDraw(i, bottom0, i, top0, Color.Black, 1)
            LineDraw(i + 0.5F, bottom0 + 0.5F, i + 0.5F, top0, Color.Black, 1)
            ' The label sits at bottom0 with Far alignment, so it draws just above the lower edge,
            ' inside the ruler band.
            ppos = ClientValue(i + 0.5F, bottom0)
            grfx.DrawString(i.ToString("0.0"), m_font, Brushes.Black, ppos, hfmt)
        Next
    End Sub
#End Region
#Region "Temp Draw"
    '描画ラインPositionの点線表示
    Friend Sub TempLineDraw(ByVal pos1 As PointF, ByVal pos2 As PointF, ByVal clr As Color, ByVal pnwidth As Integer)
        ' Draws on the surface Graphics without refreshing, so repeated calls pile up until
        ' something repaints the box.
        Using pn As New Pen(clr, pnwidth)
            Dim cpos0 = ClientValue(pos1, 3)
            Dim cpos2 = ClientValue(pos2, 3)
            ingrfx.DrawLine(pn, cpos0, cpos2)
        End Using
    End Sub
    ''' <summary>
    ''' Takes pixel coordinates directly, with no world conversion; CrossRaberDraw uses this.
    ''' </summary>
    Friend Sub TempLineDraw(pos1 As Point, pos2 As Point, ByVal clr As Color, ByVal pnwidth As Integer)
        Using pn As New Pen(clr, pnwidth)
            ingrfx.DrawLine(pn, pos1, pos2)
        End Using
    End Sub


    Friend Sub TempLineDraw(ByVal x1 As Single, y1 As Single, x2 As Single, y2 As Single, ByVal clr As Color, ByVal pnwidth As Integer)
        Dim pos1 As New PointF(x1, y1)
        Dim pos2 As New PointF(x2, y2)
        TempLineDraw(pos1, pos2, clr, pnwidth)
    End Sub

    Friend Sub TempLineDraw(pos1 As PointF, pos2 As PointF, ByVal clr As Color, ByVal pnwidth As Integer, ByVal dashpattern() As Single)
        Using pn As New Pen(clr, pnwidth)
            pn.DashPattern = dashpattern
            Dim cpos0 = ClientValue(pos1, 3)
            Dim cpos2 = ClientValue(pos2, 3)
            ingrfx.DrawLine(pn, cpos0, cpos2)
        End Using
    End Sub
    Friend Sub TempLineDraw(ByVal x1 As Single, ByVal y1 As Single, x2 As Single, y2 As Single, ByVal clr As Color, ByVal pnwidth As Integer, ByVal dashpattern() As Single)
        Dim pos1 As New PointF(x1, y1)
        Dim pos2 As New PointF(x2, y2)
        TempLineDraw(pos1, pos2, clr, pnwidth, dashpattern)
    End Sub
    Friend Sub TempRectDraw(pos1 As PointF, pos2 As PointF, ByVal clr As Color, ByVal pnwidth As Integer)
        Dim rect = MakeRectAngle(pos1, pos2)
        Using pn As New Pen(clr, pnwidth)
            ingrfx.DrawRectangle(pn, rect)
        End Using
    End Sub

    Friend Sub TempPolygonDraw(ByVal poly() As PointF, ByVal clr As Color, ByVal pnwidth As Integer)
        Dim polypos() As Point
        polypos = ClientValue(poly, 3)
        Using pn As Pen = New Pen(clr, pnwidth)
            ingrfx.DrawPolygon(pn, polypos)
        End Using
    End Sub
#End Region
#Region "Tmp Draw"
    '一時的なライン表示
    Friend Sub TmpLineDraw(ByVal pos1 As PointF, ByVal pos2 As PointF, ByVal clr As Color, ByVal pnwidth As Integer)
        ' The Refresh first removes whatever earlier temporary shape is on the surface, so each
        ' Tmp call leaves only its own shape.
        m_picdraw.Refresh()
        Using pn As New Pen(clr, pnwidth)
            Dim cpos0 = ClientValue(pos1, 3)
            Dim cpos2 = ClientValue(pos2, 3)
            ingrfx.DrawLine(pn, cpos0, cpos2)
        End Using
    End Sub
    Friend Sub TmpLineDraw(ByVal pos1 As PointF, ByVal pos2 As PointF, ByVal clr As Color, ByVal pnwidth As Integer, dashpattern() As Single)
        m_picdraw.Refresh()
        Using pn As New Pen(clr, pnwidth)
            pn.DashPattern = dashpattern
            Dim cpos0 = ClientValue(pos1, 3)
            Dim cpos2 = ClientValue(pos2, 3)
            ingrfx.DrawLine(pn, cpos0, cpos2)
        End Using
    End Sub
    Friend Sub TmpLineDraw(ByVal x1 As Single, y1 As Single, x2 As Single, y2 As Single, ByVal clr As Color, ByVal pnwidth As Integer)
        Dim pos1 As New PointF(x1, y1)
        Dim pos2 As New PointF(x2, y2)
        TmpLineDraw(pos1, pos2, clr, pnwidth)
    End Sub
    Friend Sub TmpLineDraw(ByVal x1 As Single, y1 As Single, x2 As Single, y2 As Single, ByVal clr As Color, ByVal pnwidth As Integer, dashpattern() As Single)
        Dim pos1 As New PointF(x1, y1)
        Dim pos2 As New PointF(x2, y2)
        TmpLineDraw(pos1, pos2, clr, pnwidth, dashpattern)
    End Sub
    Friend Sub TmpRectDraw(pos1 As PointF, pos2 As PointF, ByVal clr As Color, ByVal pnwidth As Integer)
        m_picdraw.Refresh()
        Dim rect = MakeRectAngle(pos1, pos2)
        Using pn As New Pen(clr, pnwidth)
            ingrfx.DrawRectangle(pn, rect)
        End Using
    End Sub
    Friend Sub TmpRectDraw(pos1 As PointF, pos2 As PointF, ByVal clr As Color, ByVal pnwidth As Integer, ByVal dashpattern() As Single)
        m_picdraw.Refresh()
        Dim rect = MakeRectAngle(pos1, pos2)
        Using pn As New Pen(clr, pnwidth)
            pn.DashPattern = dashpattern
            ingrfx.DrawRectangle(pn, rect)
        End Using
    End Sub
    Friend Sub TmpRectFill(ByVal pos1 As PointF, ByVal pos2 As PointF, ByVal clr As Color)
        m_picdraw.Refresh()
        Dim rect As Drawing.Rectangle = MakeRectAngle(pos1, pos2)
        Using brs As New SolidBrush(clr)
            ingrfx.FillRectangle(brs, rect)
        End Using
    End Sub
    Friend Sub TmpPolygonDraw(ByVal poly() As PointF, ByVal clr As Color, ByVal pnwidth As Integer, no As Integer)
        m_picdraw.Refresh()
        Dim polypos() As Point
        polypos = ClientValue(poly, 3)
        Using pn As Pen = New Pen(clr, pnwidth)
            ingrfx.DrawPolygon(pn, polypos)
            If no > 0 Then
                TmpPolygonNoDraw(polypos)
            End If
        End Using
    End Sub

    Friend Sub TmpPolygonDraw(ByVal poly() As PointF, ByVal clr As Color, ByVal pnwidth As Integer, no As Integer, ByVal dashpattern() As Single)
        m_picdraw.Refresh()
        Dim polypos() As Point
        polypos = ClientValue(poly, 3)
        Using pn As Pen = New Pen(clr, pnwidth)
            pn.DashPattern = dashpattern
            ingrfx.DrawPolygon(pn, polypos)
            If no > 0 Then
                TmpPolygonNoDraw(polypos)
            End If
        End Using
    End Sub

    ''' <summary>
    ''' Same vertex numbering as PolygonNoDraw, but drawn on the surface Graphics, so the next
    ''' Refresh erases it.
    ''' </summary>
    Private Sub TmpPolygonNoDraw(ByVal poly() As Point)
        '　ポリゴン線番(測定品用)
        Dim ic As Integer = poly.Length - 1
        For i = 0 To ic - 1
            ingrfx.DrawString((i + 1).ToString, m_font, Brushes.Black, poly(i).X + 6, poly(i).Y + 6)
        Next
        ' The closing number is skipped when the last point meets the first.
        If zenteNix.taovalue.PointPointLength(poly(0), poly(ic)) > 0 Then
            ingrfx.DrawString((ic + 1).ToString, m_font, Brushes.Black, poly(ic).X + 6, poly(ic).Y + 6)
        End If
    End Sub
    '一時的なポリゴン表示（塗りつぶし）
    Friend Sub TmpPolygonFill(ByVal poly() As PointF, ByVal clr As Color)
        m_picdraw.Refresh()
        Dim polypos() As Point
        polypos = ClientValue(poly, 3)
        Using br As SolidBrush = New SolidBrush(clr)
            ingrfx.FillPolygon(br, polypos)
        End Using
    End Sub
    Friend Sub TmpPointDraw(ByVal pos As PointF, ByVal ppen As Pen)
        m_picdraw.Refresh()
        Dim dx As Single = m_scalex * 2
        Dim dy As Single = m_scaley * 2
        Dim cpos = ClientValue(pos, 3)
        ingrfx.DrawEllipse(ppen, cpos.X - dx, cpos.Y - dy, dx * 2, dy * 2)
    End Sub
#End Region
#End Region

#Region "---Pixcel 実寸値 相互変換"
    Friend Function Milli2Pixcel(Pos As PointF) As Point
        ' Same transform as ClientValue(x, y): subtract the left edge and flip Y against the top,
        ' then divide by the factor; CInt rounds to the nearest integer.
        Dim cx As Integer = CInt((Pos.X - m_scaleleft) / m_scalex)
        Dim cy As Integer = CInt((m_scaletop - Pos.Y) / m_scaley)
        Dim ppos As New Point(cx, cy)
        Return ppos
    End Function
    Friend Function Milli2Pixcel(x As Single, y As Single) As Point
        Return Milli2Pixcel(New PointF(x, y))
    End Function

    Friend Function Milli2Pixcel(fsize As SizeF) As Size
        ' Sizes are only scaled, never offset; 1 by 1 world unit at 0.02646 comes to 38 by 38
        ' pixels.
        Dim dsize = New Size(CInt(fsize.Width / m_scalex), CInt(fsize.Height / m_scaley))
        Return dsize
    End Function
    '単位m->pixcel変換
    '縦を基準にして変換
    '引き数はspos=>mに変換済み 
    Friend Function ClientValue(x As Single, ByVal y As Single) As Point
        ' Worked case: left 0, x 1, factor 0.02646 gives 37.8, which becomes 38; with top 10 and y
        ' 9, the pixel Y is also 38, counting down from the top.
        Dim cx As Integer = CInt((x - m_scaleleft) / m_scalex)
        Dim cy As Integer = CInt((m_scaletop - y) / m_scaley)
        Dim cpos As New Point(cx, cy)
        Return cpos
    End Function
    Friend Function ClientX(ByVal x As Single) As Integer
        Return CInt((x - m_scaleleft) / m_scalex)
    End Function
    Friend Function ClientY(ByVal y As Single) As Integer
        Dim cy As Integer = CInt((m_scaletop - y) / m_scaley)
        Return cy
    End Function

    ''' <summary>
    ''' 単位Milli座標=> Pixcel座標　変換時の誤差を許容する厚みに丸める
    ''' </summary>
    ''' <param name="Pos">Pixcel座標 Milli座標 => 4桁位まで丸めておく Pixcel座標は除算で小数点以下表示領域の設定ができない</param>
    ''' <returns>Pixcel座標</returns>
    ''' <remarks></remarks>
    Friend Function ClientValue(Pos As PointF, Optional digits As Integer = 3) As Point
        ' The quotient goes through To45Adust with the given digits before CInt, so every drawing
        ' routine that uses this overload converts in the same way.
        Dim cx As Integer = CInt(zenteNix.taovalue.To45Adust((Pos.X - m_scaleleft) / m_scalex, digits))
        Dim cy As Integer = CInt(zenteNix.taovalue.To45Adust((m_scaletop - Pos.Y) / m_scaley, digits))
        Dim cpos As New Point(cx, cy)
        Return cpos
    End Function

    ''' <summary>
    ''' 座標なりの一括変換
    ''' </summary>
    ''' <param name="Pos">Milli座標 小数点以下 4桁 丸めて除算 Pixcel座標は除算で小数点以下表示領域の設定ができない</param>
    ''' <returns>Pixcel座標</returns>
    ''' <remarks></remarks>
    Friend Function ClientValue(Pos() As PointF, Optional digits As Integer = 3) As Point()
        ' Converts each point on its own into an array of the same length; an empty input gives an
        ' empty array.
        Dim imax As Integer = Pos.Length - 1
        Dim cpos(imax) As Point
        For i = 0 To imax
            cpos(i) = ClientValue(Pos(i), digits)
        Next
        Return cpos
    End Function
    Friend Function ClientValue(rectf As RectangleF, Optional digits As Integer = 3) As Rectangle
        ' Only the (X, Y) corner is treated as a point and flipped; width and height are scaled by
        ' the factors alone.
        Dim rectF0 As New System.Drawing.PointF(rectf.X, rectf.Y)
        Dim rect0 = ClientValue(rectF0, digits)
        Dim w As Integer = CInt(zenteNix.taovalue.To45Adust(rectf.Width / m_scalex, digits))
        Dim h As Integer = CInt(zenteNix.taovalue.To45Adust(rectf.Height / m_scaley, digits))
        Dim rect1 As New Rectangle(rect0.X, rect0.Y, w, h)
        Return rect1
    End Function
    '単位pixcel->m変換
    Friend Function Pixcel2MM(Pos As Point, Optional digits As Integer = 3) As PointF
        ' The inverse of ClientValue: pixel X times the factor plus left, and top minus pixel Y
        ' times the factor, each passed through To45Adust.
        Dim mx As Single = zenteNix.taovalue.To45Adust(Pos.X * m_scalex + m_scaleleft, digits)
        Dim my As Single = zenteNix.taovalue.To45Adust(m_scaletop - (Pos.Y) * m_scaley, digits)
        Dim pos0 As New PointF(mx, my)
        Return pos0
    End Function

    'System用
    Friend Function ScaleValue(Pos As Point, Optional digits As Integer = 4) As PointF
        ' Same formula as Pixcel2MM, but with 4 digits by default.
        Dim mx As Single = zenteNix.taovalue.To45Adust(Pos.X * m_scalex + m_scaleleft, digits)
        Dim my As Single = zenteNix.taovalue.To45Adust(m_scaletop - (Pos.Y) * m_scaley, digits)
        Dim pos0 As New PointF(mx, my)
        Return pos0
    End Function
    Friend Function ScaleValue(rect As Rectangle, Optional digits As Integer = 3) As RectangleF
        Dim pt As New Point(rect.X, rect.Y)
        Dim ptf = ScaleValue(pt, digits)
        Dim w As Single = zenteNix.taovalue.To45Adust(rect.Width * m_scalex, digits)
        Dim hh As Single = zenteNix.taovalue.To45Adust(rect.Height * m_scaley, digits)
        ' The pixel top-left corner becomes the world top edge, so Y is lowered by the height to
        ' give the lower edge; pixel (0, 0, 38, 38) with top 10 comes out near (0, 9, 1, 1).
        Dim rect0 = New RectangleF(ptf.X, ptf.Y - hh, w, hh)
        Return rect0
    End Function
#End Region

    Sub New(ByVal picdraw As PictureBox)
        ' PictuboxSize comes first; NewAutoGraphics must come before SetScale, because it sets the
        ' DPI and m_picdraw that SetScale and CreateGraphics depend on.
        PictuboxSize(picdraw)
        grfx = NewAutoGraphics(picdraw)
        ' The world origin is placed at the bottom-left, with the default scale of 100.
        SetScale(0, 0, picdraw, m_scale)
        ingrfx = m_picdraw.CreateGraphics()
    End Sub

    ''' <summary>
    ''' Same order of steps as the first constructor, with a chosen world point at the bottom-left.
    ''' </summary>
    Sub New(ByVal picdraw As PictureBox, ByVal left As Single, ByVal bottom As Single)
        PictuboxSize(picdraw)
        grfx = NewAutoGraphics(picdraw)
        SetScale(left, bottom, picdraw, m_scale)
        ingrfx = m_picdraw.CreateGraphics()
    End Sub
    Sub New(ByVal picdraw As PictureBox, rect As RectangleF)
        grfx = NewAutoGraphics(picdraw)
        Dim sx As Single = rect.Width * m_dpix / (picdraw.Width * INCHMETER)
        Dim sy As Single = rect.Height * m_dpiy / (picdraw.Height * INCHMETER)
    End Sub
#Region "IDisposable Support"
    Private disposedValue As Boolean ' 重複する呼び出しを検出するには

    ' IDisposable
    Protected Overridable Sub Dispose(disposing As Boolean)
        ' Releases both Graphics objects, the rubber-band pen and the shared font; disposedValue
        ' makes later calls do nothing.
        If Not Me.disposedValue Then
            If disposing Then
                If grfx IsNot Nothing Then grfx.Dispose()
                If ingrfx IsNot Nothing Then ingrfx.Dispose()
                m_raberdashpen.Dispose()
                m_font.Dispose()
            End If
        End If
        Me.disposedValue = True
    End Sub

    '  このコードは、破棄可能なパターンを正しく実装できるように Visual Basic によって追加されました。

    Public Sub Dispose() Implements IDisposable.Dispose
        ' このコードを変更しないでください。クリーンアップ コードを上の Dispose(disposing As Boolean) に記述します。
        Dispose(True)

    End Sub
#End Region
End Class
