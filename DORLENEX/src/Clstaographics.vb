''' <summary>
''' Draws shapes and text onto a bitmap held by a PictureBox through one GDI+ Graphics object, in
''' two unit systems. Integer overloads pass pixel coordinates straight to the Graphics. Single
''' overloads take lengths in drawing units and convert them with the factors m_x2pixel and
''' m_y2pixel, which equal dpi / (0.0254 * drawing scale). NewGraphics must run first: it creates
''' the bitmap and Graphics, records the pixel extents around the chosen origin, and calls
''' ScaleUnitSet to derive the conversion factors and the extents in drawing units. Rotated
''' overloads save the Graphics state, translate to the anchor, rotate, draw at (0,0) and restore,
''' so the rotation never outlives the call.
''' </summary>
Public Class Clstaographics
    Implements IDisposable
    Public Enum TaoPageUnit
        Millimeter
        Centimeter
        Meter
    End Enum
    ''' <summary>
    ''' Meters per inch, used to turn dpi (pixels per inch) into pixels per meter.
    ''' </summary>
    Friend Const INCHMETER As Single = 0.0254
    Private m_grfx As Drawing.Graphics
    Private m_picwidth As Integer
    Private m_picheight As Integer
    ''' <summary>
    ''' Pixel extents of the picture box measured from the origin; with origin (100,50) on a 400x300
    ''' box they become left -100, top -50, right 300, bottom 250.
    ''' </summary>
    Private m_left As Integer
    Private m_top As Integer
    Private m_right As Integer
    Private m_bottom As Integer
    ''' <summary>
    ''' The same extents expressed in drawing units, obtained by multiplying the pixel extents by
    ''' m_pixelX2M or m_pixelY2M.
    ''' </summary>
    Private m_scaleleft As Single
    Private m_scaletop As Single
    Private m_scaleright As Single
    Private m_scalebottom As Single
    ''' <summary>
    ''' Drawing scale ratio; with 100, one unit of drawing length is drawn at one hundredth of its
    ''' physical size on the device.
    ''' </summary>
    Private m_drawscalex As Single = 100
    Private m_drawscaley As Single = 100
    Private m_scalex As Single
    Private m_scaley As Single
    ''' <summary>
    ''' Pixels per drawing unit, used by every Single overload; zero until ScaleUnitSet has run, so
    ''' Single drawing before NewGraphics collapses to the origin.
    ''' </summary>
    Private m_x2pixel As Single
    Private m_y2pixel As Single
    ''' <summary>
    ''' Drawing units per pixel, the reciprocal of the factors above.
    ''' </summary>
    Private m_pixelX2M As Single
    Private m_pixelY2M As Single
    ''' <summary>
    ''' Single saved-state slot shared by GraphcsSave, GraphcsRestore and DrawScaleXSet; each save
    ''' overwrites the previous one.
    ''' </summary>
    Private grfxstate As Drawing.Drawing2D.GraphicsState
    ''' <summary>
    ''' Factor derived by the last DrawScaleXSet call, with the pixel count and length it was given.
    ''' </summary>
    Private m_xscaletransform As Single
    Private m_xscalepixel As Integer
    Private m_xscalemeter As Single
    '只能使用整数来操作
    Public Sub DrawPoly(ByVal poly() As Point)
        ' Pixel coordinates, drawn under whatever translate and scale transforms m_grfx currently
        ' carries.
        m_grfx.DrawPolygon(Pens.Black, poly)
    End Sub
    Public Sub DrawPoly(ByVal pn As Pen, ByVal poly() As Point)
        m_grfx.DrawPolygon(pn, poly)
    End Sub
    Public Sub DrawLine(ByVal x1 As Integer, ByVal y1 As Integer, ByVal x2 As Integer, ByVal y2 As Integer)
        m_grfx.DrawLine(Pens.Black, x1, y1, x2, y2)
    End Sub
    Public Sub DrawLine(ByVal pn As Pen, ByVal x1 As Integer, ByVal y1 As Integer, ByVal x2 As Integer, ByVal y2 As Integer)
        m_grfx.DrawLine(pn, x1, y1, x2, y2)
    End Sub
    Public Sub DrawRect(ByVal pn As Pen, ByVal rect As Rectangle)
        m_grfx.DrawRectangle(pn, rect)
    End Sub
    Public Sub DrawRect(ByVal rect As Rectangle)
        m_grfx.DrawRectangle(Pens.Black, rect)
    End Sub
    Public Sub DrawRect(ByVal x As Integer, ByVal y As Integer, ByVal width As Integer, ByVal height As Integer)
        m_grfx.DrawRectangle(Pens.Black, x, y, width, height)
    End Sub
    Public Sub DrawRect(ByVal pn As Pen, ByVal x As Integer, ByVal y As Integer, ByVal width As Integer, ByVal height As Integer)
        m_grfx.DrawRectangle(pn, x, y, width, height)
    End Sub
    ''' <summary>
    ''' Rotates about the rectangle's top-left corner; positive angles in degrees turn clockwise on
    ''' screen because GDI+ y grows downward.
    ''' </summary>
    Public Sub DrawRect(ByVal rect As Rectangle, ByVal angle As Single)
        Dim grfxstate As Drawing.Drawing2D.GraphicsState
        grfxstate = m_grfx.Save
        m_grfx.TranslateTransform(rect.X, rect.Y)
        m_grfx.RotateTransform(angle)
        Call DrawRect(0, 0, rect.Width, rect.Height)
        m_grfx.Restore(grfxstate)
    End Sub
    Public Sub DrawRect(ByVal pn As Pen, ByVal rect As Rectangle, ByVal angle As Single)
        Dim grfxstate As Drawing.Drawing2D.GraphicsState
        grfxstate = m_grfx.Save
        m_grfx.TranslateTransform(rect.X, rect.Y)
        m_grfx.RotateTransform(angle)
        Call DrawRect(pn, 0, 0, rect.Width, rect.Height)
        m_grfx.Restore(grfxstate)
    End Sub
    Public Sub DrawRect(ByVal x As Integer, ByVal y As Integer, ByVal width As Integer, ByVal height As Integer, ByVal angle As Single)
        Dim grfxstate As Drawing.Drawing2D.GraphicsState
        grfxstate = m_grfx.Save
        m_grfx.TranslateTransform(x, y)
        m_grfx.RotateTransform(angle)
        Call DrawRect(0, 0, width, height)
        m_grfx.Restore(grfxstate)
    End Sub
    Public Sub DrawRect(ByVal pn As Pen, ByVal x As Integer, ByVal y As Integer, ByVal width As Integer, ByVal height As Integer, ByVal angle As Single)
        Dim grfxstate As Drawing.Drawing2D.GraphicsState
        grfxstate = m_grfx.Save
        m_grfx.TranslateTransform(x, y)
        m_grfx.RotateTransform(angle)
        Call DrawRect(pn, 0, 0, width, height)
        m_grfx.Restore(grfxstate)
    End Sub
    '圆心坐标
    Public Sub DrawCircle(ByVal x As Integer, ByVal y As Integer, ByVal r As Integer)
        ' x and y are the centre, so the bounding box starts one radius up and left; centre
        ' (10,20) with r 5 gives the box (5,15,10,10).
        m_grfx.DrawArc(Pens.Black, x - r, y - r, r * 2, r * 2, 0, 360)
    End Sub
    Public Sub DrawCircle(ByVal pn As Pen, ByVal x As Integer, ByVal y As Integer, ByVal r As Integer)
        m_grfx.DrawArc(pn, x - r, y - r, r * 2, r * 2, 0, 360)
    End Sub

    ''' <summary>
    ''' Same centre-and-radius bounding box as DrawCircle, drawing only the sweep from startangle.
    ''' </summary>
    Public Sub DrawArc(ByVal x As Integer, ByVal y As Integer, ByVal r As Integer, ByVal startangle As Single, ByVal sweepangle As Single)
        m_grfx.DrawArc(Pens.Black, x - r, y - r, r * 2, r * 2, startangle, sweepangle)
    End Sub
    Public Sub DrawArc(ByVal pn As Pen, ByVal x As Integer, ByVal y As Integer, ByVal r As Integer, ByVal startangle As Single, ByVal sweepangle As Single)
        m_grfx.DrawArc(pn, x - r, y - r, r * 2, r * 2, startangle, sweepangle)
    End Sub

    Public Sub DrawPolyFill(ByVal brs As Brush, ByVal poly() As Point)
        m_grfx.FillPolygon(brs, poly)
    End Sub
    Public Sub DrawRectFill(ByVal brs As Brush, ByVal x As Integer, ByVal y As Integer, ByVal width As Integer, ByVal height As Integer)
        m_grfx.FillRectangle(brs, x, y, width, height)
    End Sub
    ''' <summary>
    ''' The fill turns about its top-left corner, as in the rotated DrawRect overloads.
    ''' </summary>
    Public Sub DrawRectFill(ByVal brs As Brush, ByVal x As Integer, ByVal y As Integer, ByVal width As Integer, ByVal height As Integer, ByVal angle As Single)
        Dim grfxstate As Drawing.Drawing2D.GraphicsState
        grfxstate = m_grfx.Save
        m_grfx.TranslateTransform(x, y)
        m_grfx.RotateTransform(angle)
        Call m_grfx.FillRectangle(brs, 0, 0, width, height)
        m_grfx.Restore(grfxstate)
    End Sub
    Public Sub DrawRectFill(ByVal brs As Brush, ByVal rect As Rectangle)
        Call m_grfx.FillRectangle(brs, rect)
    End Sub
    Public Sub DrawRectFill(ByVal brs As Brush, ByVal rect As Rectangle, ByVal angle As Single)
        Dim grfxstate As Drawing.Drawing2D.GraphicsState
        grfxstate = m_grfx.Save

        m_grfx.TranslateTransform(rect.X, rect.Y)
        m_grfx.RotateTransform(angle)
        Call m_grfx.FillRectangle(brs, 0, 0, rect.Width, rect.Height)
        m_grfx.Restore(grfxstate)
    End Sub
    Public Sub DrawString(ByVal s As String, ByVal x As Integer, ByVal y As Integer, ByVal fnt As Font)
        m_grfx.DrawString(s, fnt, Brushes.Black, x, y)
    End Sub
    ''' <summary>
    ''' (x,y) becomes an anchor whose meaning follows the alignments; Center and Center put the
    ''' middle of the text on the point.
    ''' </summary>
    Public Sub DrawString(ByVal s As String, ByVal x As Integer, ByVal y As Integer, ByVal fnt As Font, ByVal halign As StringAlignment, ByVal valign As StringAlignment)
        Dim sf As New StringFormat

        sf.Alignment = halign
        sf.LineAlignment = valign
        m_grfx.DrawString(s, fnt, Brushes.Black, x, y, sf)
        ' The StringFormat is created per call and disposed right after drawing.
        sf.Dispose()
    End Sub
    ''' <summary>
    ''' Text is rotated about its top-left anchor, since it is drawn at (0,0) after translating to
    ''' (x,y).
    ''' </summary>
    Public Sub DrawString(ByVal s As String, ByVal x As Integer, ByVal y As Integer, ByVal angle As Single, ByVal fnt As Font)
        Dim grfxstate As Drawing.Drawing2D.GraphicsState
        grfxstate = m_grfx.Save
        m_grfx.TranslateTransform(x, y)
        m_grfx.RotateTransform(angle)
        m_grfx.DrawString(s, fnt, Brushes.Black, 0, 0)
        m_grfx.Restore(grfxstate)
    End Sub
    ''' <summary>
    ''' Alignment is applied inside the rotated frame, so centred text turns about its own centre
    ''' rather than its corner.
    ''' </summary>
    Public Sub DrawString(ByVal s As String, ByVal x As Integer, ByVal y As Integer, ByVal angle As Single, ByVal fnt As Font, ByVal halign As StringAlignment, ByVal valign As StringAlignment)
        Dim sf As New StringFormat
        Dim grfxstate As Drawing.Drawing2D.GraphicsState

        sf.Alignment = halign
        sf.LineAlignment = valign
        grfxstate = m_grfx.Save
        m_grfx.TranslateTransform(x, y)
        m_grfx.RotateTransform(angle)
        m_grfx.DrawString(s, fnt, Brushes.Black, 0, 0, sf)
        sf.Dispose()
        m_grfx.Restore(grfxstate)
    End Sub

    ''' <summary>
    ''' PointF overloads treat coordinates as drawing units and convert the whole array through
    ''' PointF2Point before drawing.
    ''' </summary>
    Public Sub DrawPoly(ByVal poly() As PointF)
        Dim polyi() As Point
        polyi = PointF2Point(poly)
        m_grfx.DrawPolygon(Pens.Black, polyi)
    End Sub
    Public Sub DrawPoly(ByVal pn As Pen, ByVal poly() As PointF)
        Dim polyi() As Point
        polyi = PointF2Point(poly)
        m_grfx.DrawPolygon(pn, polyi)
    End Sub
    Public Sub DrawLines(ByVal pos() As PointF)
        Dim posi() As Point
        posi = PointF2Point(pos)
        m_grfx.DrawLines(Pens.Black, posi)
    End Sub
    Public Sub DrawLines(ByVal pn As Pen, ByVal pos() As PointF)
        Dim posi() As Point
        posi = PointF2Point(pos)
        m_grfx.DrawLines(pn, posi)
    End Sub
    ''' <summary>
    ''' Drawing units are converted inline with the same factors Xsingle2Integer and Ysingle2Integer
    ''' use, then passed to the pixel overload.
    ''' </summary>
    Public Sub DrawLine(ByVal x1 As Single, ByVal y1 As Single, ByVal x2 As Single, ByVal y2 As Single)
        Dim ix1 As Integer, ix2 As Integer, iy1 As Integer, iy2 As Integer
        ix1 = x1 * m_x2pixel
        ix2 = x2 * m_x2pixel
        iy1 = y1 * m_y2pixel
        iy2 = y2 * m_y2pixel
        Call DrawLine(Pens.Black, ix1, iy1, ix2, iy2)
    End Sub
    Public Sub DrawLine(ByVal pn As Pen, ByVal x1 As Single, ByVal y1 As Single, ByVal x2 As Single, ByVal y2 As Single)
        Dim ix1 As Integer, ix2 As Integer, iy1 As Integer, iy2 As Integer
        ix1 = x1 * m_x2pixel
        ix2 = x2 * m_x2pixel
        iy1 = y1 * m_y2pixel
        iy2 = y2 * m_y2pixel
        Call DrawLine(pn, ix1, iy1, ix2, iy2)
    End Sub
    ''' <summary>
    ''' Width and height are lengths in drawing units and are converted with the same factors as the
    ''' position.
    ''' </summary>
    Public Sub DrawRect(ByVal x As Single, ByVal y As Single, ByVal width As Single, ByVal height As Single)
        Dim ix As Integer, iy As Integer, iwidth As Integer, iheight As Integer
        ix = Me.Xsingle2Integer(x)
        iy = Me.Ysingle2Integer(y)
        iwidth = Me.Xsingle2Integer(width)
        iheight = Me.Ysingle2Integer(height)
        m_grfx.DrawRectangle(Pens.Black, ix, iy, iwidth, iheight)
    End Sub
    Public Sub DrawRect(ByVal pn As Pen, ByVal x As Single, ByVal y As Single, ByVal width As Single, ByVal height As Single)
        Dim ix As Integer, iy As Integer, iwidth As Integer, iheight As Integer
        ix = Me.Xsingle2Integer(x)
        iy = Me.Ysingle2Integer(y)
        iwidth = Me.Xsingle2Integer(width)
        iheight = Me.Ysingle2Integer(height)
        m_grfx.DrawRectangle(pn, ix, iy, iwidth, iheight)
    End Sub
    Public Sub DrawRect(ByVal rect As RectangleF)
        Dim ir As Rectangle
        ir = RectF2Rect(rect)
        m_grfx.DrawRectangle(Pens.Black, ir)
    End Sub
    ''' <summary>
    ''' Converts to pixels first, so the rotated pixel overload turns the shape about the converted
    ''' corner.
    ''' </summary>
    Public Sub DrawRect(ByVal x As Single, ByVal y As Single, ByVal width As Single, ByVal height As Single, ByVal angle As Single)
        Dim ix As Integer, iy As Integer, iwidth As Integer, iheight As Integer
        ix = Me.Xsingle2Integer(x)
        iy = Me.Ysingle2Integer(y)
        iwidth = Me.Xsingle2Integer(width)
        iheight = Me.Ysingle2Integer(height)
        Call DrawRect(ix, iy, iwidth, iheight, angle)
    End Sub
    Public Sub DrawRect(ByVal pn As Pen, ByVal x As Single, ByVal y As Single, ByVal width As Single, ByVal height As Single, ByVal angle As Single)
        Dim ix As Integer, iy As Integer, iwidth As Integer, iheight As Integer
        ix = Me.Xsingle2Integer(x)
        iy = Me.Ysingle2Integer(y)
        iwidth = Me.Xsingle2Integer(width)
        iheight = Me.Ysingle2Integer(height)
        Call DrawRect(pn, ix, iy, iwidth, iheight, angle)
    End Sub
    ''' <summary>
    ''' The radius is converted with the x factor only, so the circle stays round in pixels even
    ''' when the x and y scales differ.
    ''' </summary>
    Public Sub DrawCircle(ByVal x As Single, ByVal y As Single, ByVal r As Single)
        Dim ix As Integer, iy As Integer, ir As Integer
        ix = Me.Xsingle2Integer(x)
        iy = Me.Ysingle2Integer(y)
        ir = Me.Xsingle2Integer(r)
        Call DrawCircle(Pens.Black, ix, iy, ir)
    End Sub
    Public Sub DrawCircle(ByVal pn As Pen, ByVal x As Single, ByVal y As Single, ByVal r As Single)
        Dim ix As Integer, iy As Integer, ir As Integer
        ix = Me.Xsingle2Integer(x)
        iy = Me.Ysingle2Integer(y)
        ir = Me.Xsingle2Integer(r)
        Call DrawCircle(pn, ix, iy, ir)
    End Sub

    Public Sub DrawArc(ByVal x As Single, ByVal y As Single, ByVal r As Single, ByVal startangle As Single, ByVal sweepangle As Single)
        Dim ix As Integer, iy As Integer, ir As Integer
        ix = Me.Xsingle2Integer(x)
        iy = Me.Ysingle2Integer(y)
        ir = Me.Xsingle2Integer(r)
        Call m_grfx.DrawArc(Pens.Black, ix - ir, iy - ir, ir * 2, ir * 2, startangle, sweepangle)
    End Sub
    Public Sub DrawArc(ByVal pn As Pen, ByVal x As Single, ByVal y As Single, ByVal r As Single, ByVal startangle As Single, ByVal sweepangle As Single)
        Dim ix As Integer, iy As Integer, ir As Integer
        ix = Me.Xsingle2Integer(x)
        iy = Me.Ysingle2Integer(y)
        ir = Me.Xsingle2Integer(r)
        Call m_grfx.DrawArc(pn, ix - ir, iy - ir, ir * 2, ir * 2, startangle, sweepangle)
    End Sub
    ''' <summary>
    ''' w and h act as half-axes: the ellipse box spans 2w by 2h pixels centred on (x,y), unlike the
    ''' width and height of the rectangle overloads.
    ''' </summary>
    Public Sub DrawArc(ByVal pn As Pen, ByVal x As Single, ByVal y As Single, ByVal w As Single, ByVal h As Single, ByVal startangle As Single, ByVal sweepangle As Single)
        Dim ix As Integer, iy As Integer, iw As Integer, ih As Integer

        ix = Me.Xsingle2Integer(x)
        iy = Me.Ysingle2Integer(y)
        iw = Me.Xsingle2Integer(w)
        ih = Me.Ysingle2Integer(h)
        Call m_grfx.DrawArc(pn, ix - iw, iy - ih, iw * 2, ih * 2, startangle, sweepangle)
    End Sub
    Public Sub DrawPolyFill(ByVal brs As Brush, ByVal poly() As PointF)
        Dim polyi() As Point

        polyi = PointF2Point(poly)
        Call m_grfx.FillPolygon(brs, polyi)
    End Sub
    Public Sub DrawRectFill(ByVal brs As Brush, ByVal x As Single, ByVal y As Single, ByVal width As Single, ByVal height As Single)
        Dim ix As Integer, iy As Integer, iwidth As Integer, iheight As Integer
        ix = Me.Xsingle2Integer(x)
        iy = Me.Ysingle2Integer(y)
        iwidth = Me.Xsingle2Integer(width)
        iheight = Me.Ysingle2Integer(height)
        Call m_grfx.FillRectangle(brs, ix, iy, iwidth, iheight)
    End Sub
    ''' <summary>
    ''' Conversion happens before the state save, so the translate uses pixel values and the fill is
    ''' drawn in pixels from the rotated corner.
    ''' </summary>
    Public Sub DrawRectFill(ByVal brs As Brush, ByVal x As Single, ByVal y As Single, ByVal width As Single, ByVal height As Single, ByVal angle As Single)
        Dim ix As Integer, iy As Integer, iwidth As Integer, iheight As Integer
        Dim grfxstate As Drawing.Drawing2D.GraphicsState
        ix = Me.Xsingle2Integer(x)
        iy = Me.Ysingle2Integer(y)
        iwidth = Me.Xsingle2Integer(width)
        iheight = Me.Ysingle2Integer(height)
        grfxstate = m_grfx.Save
        m_grfx.TranslateTransform(ix, iy)
        m_grfx.RotateTransform(angle)
        m_grfx.FillRectangle(brs, 0, 0, iwidth, iheight)
        m_grfx.Restore(grfxstate)
    End Sub
    ''' <summary>
    ''' RectF2Rect converts position and size together before the rotate-and-fill sequence.
    ''' </summary>
    Public Sub DrawRectFill(ByVal brs As Brush, ByVal rect As RectangleF, ByVal angle As Single)
        Dim irect As Rectangle
        Dim grfxstate As Drawing.Drawing2D.GraphicsState

        irect = Me.RectF2Rect(rect)
        grfxstate = m_grfx.Save
        m_grfx.TranslateTransform(irect.X, irect.Y)
        m_grfx.RotateTransform(angle)
        Call m_grfx.FillRectangle(brs, 0, 0, irect.Width, irect.Height)
        m_grfx.Restore(grfxstate)
    End Sub
    ''' <summary>
    ''' Only the anchor is converted; font size stays in the font's own units whatever the drawing
    ''' scale.
    ''' </summary>
    Public Sub DrawString(ByVal s As String, ByVal x As Single, ByVal y As Single, ByVal fnt As Font)
        Dim ix As Integer, iy As Integer

        ix = Xsingle2Integer(x)
        iy = Ysingle2Integer(y)
        Call DrawString(s, ix, iy, fnt)
    End Sub
    Public Sub DrawString(ByVal s As String, ByVal x As Single, ByVal y As Single, ByVal fnt As Font, ByVal halign As StringAlignment, ByVal valign As StringAlignment)
        Dim ix As Integer, iy As Integer

        ix = Xsingle2Integer(x)
        iy = Ysingle2Integer(y)
        Call DrawString(s, ix, iy, fnt, halign, valign)
    End Sub
    Public Sub DrawString(ByVal s As String, ByVal x As Single, ByVal y As Single, ByVal angle As Single, ByVal fnt As Font)
        Dim ix As Integer, iy As Integer

        ix = Xsingle2Integer(x)
        iy = Ysingle2Integer(y)
        Call DrawString(s, ix, iy, angle, fnt)
    End Sub

    Public Sub DrawString(ByVal s As String, ByVal x As Single, ByVal y As Single, ByVal angle As Single, ByVal fnt As Font, ByVal halign As StringAlignment, ByVal valign As StringAlignment)
        Dim ix As Integer, iy As Integer

        ix = Xsingle2Integer(x)
        iy = Ysingle2Integer(y)
        Call DrawString(s, ix, iy, angle, fnt, halign, valign)
    End Sub

    ''' <summary>
    ''' The Single-to-Integer conversion rounds to nearest; at 96 dpi and scale 100 the factor is
    ''' about 37.8, so 1.0 gives 38 pixels and 0.5 gives 19.
    ''' </summary>
    Public Function Xsingle2Integer(ByVal x As Single) As Integer
        Return x * m_x2pixel
    End Function
    Public Function Ysingle2Integer(ByVal y As Single) As Integer
        Return y * m_y2pixel
    End Function
    Public Function Xinteger2Single() As Single

    End Function
    ''' <summary>
    ''' Each field is scaled and rounded on its own, so the right edge can land one pixel away from
    ''' rounding x + width together.
    ''' </summary>
    Public Function RectF2Rect(ByVal rect As RectangleF) As Rectangle
        Dim ir As Rectangle

        ir.X = rect.X * m_x2pixel
        ir.Y = rect.Y * m_y2pixel
        ir.Width = rect.Width * m_x2pixel
        ir.Height = rect.Height * m_y2pixel
        Return ir
    End Function
    ''' <summary>
    ''' Builds a new array of the same length; an empty input yields an empty array because the
    ''' upper bound becomes -1.
    ''' </summary>
    Public Function PointF2Point(ByVal poly() As PointF) As Point()
        Dim ipoly(poly.Length - 1) As Point
        For i As Integer = 0 To poly.Length - 1
            ipoly(i).X = poly(i).X * m_x2pixel
            ipoly(i).Y = poly(i).Y * m_y2pixel
        Next
        Return ipoly
    End Function
    ''' <summary>
    ''' Clearing Image makes AutoGraphics create a fresh bitmap sized to the control, and the
    ''' translate puts pixel (0,0) on the given origin.
    ''' </summary>
    Public Function NewGraphics(ByVal picbox As PictureBox, ByVal origin As Point) As Drawing.Graphics
        m_picwidth = picbox.Width
        m_picheight = picbox.Height
        picbox.Image = Nothing
        m_left = -origin.X
        m_top = -origin.Y
        m_right = picbox.Width - origin.X
        m_bottom = picbox.Height - origin.Y
        ' m_grfx has to be assigned before ScaleUnitSet, which reads its dpi and does nothing
        ' while it is Nothing.
        m_grfx = Me.AutoGraphics(picbox)
        m_grfx.TranslateTransform(origin.X, origin.Y)
        Call ScaleUnitSet()
        Return m_grfx
    End Function
    ''' <summary>
    ''' The origin stays at the top-left corner, so the pixel extents are simply 0 to the picture
    ''' box size.
    ''' </summary>
    Public Function NewGraphics(ByVal picbox As PictureBox) As Drawing.Graphics
        '设置没有原点的坐标系
        m_picwidth = picbox.Width
        m_picheight = picbox.Height
        picbox.Image = Nothing
        m_left = 0
        m_top = 0
        m_right = m_picwidth
        m_bottom = m_picheight
        m_grfx = Me.AutoGraphics(picbox)
        ScaleUnitSet()
        Return m_grfx
    End Function
    ''' <summary>
    ''' Reuses an existing image and only creates a bitmap when none is set; the Graphics comes from
    ''' the image, so drawing changes the bitmap, not the screen directly.
    ''' </summary>
    Public Function AutoGraphics(ByVal picSource As PictureBox) As Drawing.Graphics
        If picSource.Image Is Nothing Then
            '注意，new image bitmap 不能直接 new，必须加下属
            picSource.Image = New Bitmap(picSource.ClientRectangle.Width, picSource.ClientRectangle.Height)
        End If
        Dim CtrGr As Drawing.Graphics = Drawing.Graphics.FromImage(picSource.Image)
        Return CtrGr
    End Function
    ''' <summary>
    ''' Disposes the bitmap before detaching it, so a later NewGraphics starts from an empty image.
    ''' </summary>
    Public Sub PictureBoxClear(ByVal PicBox As PictureBox)
        If PicBox.Image IsNot Nothing Then
            PicBox.Image.Dispose()
            PicBox.Image = Nothing
        End If
    End Sub
    Public ReadOnly Property MeGraphcs() As Drawing.Graphics
        Get
            Return m_grfx
        End Get
    End Property
    ''' <summary>
    ''' Device pixels per inch divided by the X drawing scale.
    ''' </summary>
    Public ReadOnly Property Xpixel() As Single
        Get
            Return m_grfx.DpiX / m_drawscalex
        End Get
    End Property
    ''' <summary>
    ''' Recomputes both conversion directions and the extents in drawing units from the current
    ''' pixel extents, dpi and drawing scales.
    ''' </summary>
    Private Sub ScaleUnitSet()
        If m_grfx IsNot Nothing Then
            ' Length per pixel, used for the scale extents. At 96 dpi and scale 100 this is 0.0254 *
            ' 100 / 96 ≈ 0.0265.
            m_pixelX2M = INCHMETER * m_drawscalex / m_grfx.DpiX
            m_pixelY2M = INCHMETER * m_drawscaley / m_grfx.DpiY

            ' At 96 dpi and scale 100 this is 96 / 2.54, about 37.8 pixels per drawing unit.
            m_x2pixel = m_grfx.DpiX / (INCHMETER * m_drawscalex)
            m_y2pixel = m_grfx.DpiY / (INCHMETER * m_drawscaley)

            ' With m_left at -100 and about 0.0265 units per pixel, m_scaleleft becomes about
            ' -2.65.
            m_scaleleft = m_left * m_pixelX2M
            m_scaletop = m_top * m_pixelY2M
            m_scaleright = m_right * m_pixelX2M
            m_scalebottom = m_bottom * m_pixelY2M
        End If
    End Sub
    ''' <summary>
    ''' Recomputes the recorded extents for a new origin from the stored box size; it does not add a
    ''' transform to the Graphics, which only OriginMove and TranslateTransform do.
    ''' </summary>
    Public Sub OriginSet(ByVal origin As Point)
        If m_grfx Is Nothing Then Exit Sub
        m_left = -origin.X
        m_top = -origin.Y
        m_right = m_picwidth - origin.X
        m_bottom = m_picheight - origin.Y
        Call ScaleUnitSet()
    End Sub
    ''' <summary>
    ''' The offset is in drawing units, is rounded to whole pixels, and adds to any translation
    ''' already applied.
    ''' </summary>
    Public Sub OriginMove(ByVal origin As PointF)
        Dim iorig As Point
        If m_grfx Is Nothing Then Exit Sub
        iorig.X = origin.X * m_x2pixel
        iorig.Y = origin.Y * m_y2pixel
        m_grfx.TranslateTransform(iorig.X, iorig.Y)
    End Sub

    ''' <summary>
    ''' The setter only stores the value; the x factors pick it up the next time ScaleUnitSet runs
    ''' from NewGraphics or OriginSet.
    ''' </summary>
    Public Property DrawScaleX() As Single
        Set(ByVal value As Single)
            If m_grfx Is Nothing Then Exit Property
            m_drawscalex = value
        End Set
        Get
            Return m_drawscalex
        End Get
    End Property
    ''' <summary>
    ''' Unlike DrawScaleX, this recomputes the y factors and vertical extents straight away.
    ''' </summary>
    Public Property DrawScaleY() As Single
        Set(ByVal value As Single)
            If m_grfx Is Nothing Then Exit Property
            m_drawscaley = value
            m_pixelY2M = INCHMETER * m_drawscaley / m_grfx.DpiY
            m_y2pixel = m_grfx.DpiY / (INCHMETER * m_drawscaley)
            m_scaletop = m_top * m_pixelY2M
            m_scalebottom = m_bottom * m_pixelY2M
        End Set
        Get
            Return m_drawscaley
        End Get
    End Property
    ''' <summary>
    ''' Stretches x so that the given pixel count spans xmeter units; at 96 dpi, scale 100, pixel
    ''' 100 and xmeter 1, the length is about 2.646, giving xscale 2.646 and a drawing scale of
    ''' about 264.6.
    ''' </summary>
    Public Sub DrawScaleXSet(ByVal pixel As Integer, ByVal xmeter As Single)
        Dim xscale As Single, lenabs As Single

        If m_grfx Is Nothing Then Exit Sub

        lenabs = pixel * m_pixelX2M
        xscale = lenabs / xmeter
        m_drawscalex *= xscale
        ' The state is saved before the scale transform, so GraphcsRestore afterwards returns to
        ' the unstretched transform.
        grfxstate = m_grfx.Save
        m_grfx.ScaleTransform(xscale, 1)
        m_scaleright = m_right * m_pixelX2M
        m_xscaletransform = xscale
        m_xscalepixel = pixel
        m_xscalemeter = xmeter
    End Sub
    ''' <summary>
    ''' Y counterpart of DrawScaleXSet; it refuses a zero length and keeps no saved state.
    ''' </summary>
    Public Sub DrawScaleYSet(ByVal pixel As Integer, ByVal ymeter As Single)
        Dim yscale As Single, lenabs As Single
        If m_grfx Is Nothing Then Exit Sub
        If ymeter = 0 Then Exit Sub
        lenabs = pixel * m_pixelY2M
        yscale = lenabs / ymeter
        m_drawscaley *= yscale
        m_grfx.ScaleTransform(1, yscale)
        m_scalebottom = m_bottom * m_pixelY2M
    End Sub
    ''' <summary>
    ''' Moves the horizontal window while keeping its width; with left 0 and right 10, setting 2
    ''' gives right 12, and the pixel extents follow.
    ''' </summary>
    Public Property ScaleLeft() As Single
        Set(ByVal value As Single)
            Dim delta As Single
            delta = value - m_scaleleft
            m_scaleleft = value
            m_scaleright += delta
            m_left = m_scaleleft * m_x2pixel
            m_right = m_scaleright * m_x2pixel
        End Set
        Get
            Return m_scaleleft
        End Get
    End Property
    ''' <summary>
    ''' Shifts the left edge by the same delta, so ScaleWidth is unchanged.
    ''' </summary>
    Public Property ScaleRight() As Single
        Set(ByVal value As Single)
            Dim delta As Single
            delta = value - m_scaleright
            m_scaleright = value
            m_scaleleft += delta
            m_left = m_scaleleft * m_x2pixel
            m_right = m_scaleright * m_x2pixel
        End Set
        Get
            Return m_scaleright
        End Get
    End Property
    Public ReadOnly Property ScaleWidth() As Single
        Get
            Return m_scaleright - m_scaleleft
        End Get
    End Property
    ''' <summary>
    ''' Vertical counterpart of ScaleLeft: the bottom moves with the top, keeping ScaleHeight.
    ''' </summary>
    Public Property ScaleTop() As Single
        Set(ByVal value As Single)
            Dim delta As Single
            delta = value - m_scaletop
            m_scaletop = value
            m_scalebottom += delta
            m_top = m_scaletop * m_y2pixel
            m_bottom = m_scalebottom * m_y2pixel
        End Set
        Get
            Return m_scaletop
        End Get
    End Property
    ''' <summary>
    ''' Shifts the top by the same delta, keeping ScaleHeight.
    ''' </summary>
    Public Property ScaleBottom() As Single
        Set(ByVal value As Single)
            Dim delta As Single
            delta = value - m_scalebottom
            m_scalebottom = value
            m_scaletop += delta
            m_top = m_scaletop * m_y2pixel
            m_bottom = m_scalebottom * m_y2pixel
        End Set
        Get
            Return m_scalebottom
        End Get
    End Property
    Public ReadOnly Property ScaleHeight() As Single
        Get
            Return m_scalebottom - m_scaletop
        End Get
    End Property
    ''' <summary>
    ''' Builds a text dump of the clip bounds, pixel extents, dpi and extents in drawing units; it
    ''' reads m_grfx and so needs NewGraphics first.
    ''' </summary>
    Public Function OriginData() As String
        Dim orgdata As String, gfxrect As RectangleF
        gfxrect = m_grfx.VisibleClipBounds
        orgdata = gfxrect.ToString & vbCrLf
        orgdata &= "left = " & m_left & "  top = " & m_top & "  right = " & m_right & "  bottom = " & m_bottom & vbCrLf
        orgdata &= "dpix=" & m_grfx.DpiX & "  dpiy=" & m_grfx.DpiY & vbCrLf
        orgdata &= "scaleleft = " & m_scaleleft & "  top = " & m_scaletop & "  right = " & m_scaleright & "  bottom = " & m_scalebottom & vbCrLf
        Return orgdata
    End Function
    ''' <summary>
    ''' Uses the Graphics passed in rather than m_grfx and draws a 1x1 ellipse as a single dot.
    ''' </summary>
    Public Sub DrawDot(ByVal grfx As Drawing.Graphics, ByVal Pos As Point, ByVal DotPen As Pen)
        grfx.DrawEllipse(DotPen, Pos.X, Pos.Y, 1, 1)
    End Sub
    ''' <summary>
    ''' Only one state is kept, so nested save calls cannot be unwound one by one.
    ''' </summary>
    Public Sub GraphcsSave()
        grfxstate = m_grfx.Save
    End Sub
    Public Sub GraphcsRestore()
        m_grfx.Restore(grfxstate)
    End Sub
    ''' <summary>
    ''' Pixel offsets passed straight through, adding to the current transform.
    ''' </summary>
    Public Sub TranslateTransform(ByVal x As Single, ByVal y As Single)
        m_grfx.TranslateTransform(x, y)
    End Sub
    ' IDisposable
    Private disposedValue As Boolean ' 檢測多餘的呼叫

    ' IDisposable
    Protected Overridable Sub Dispose(ByVal disposing As Boolean)
        ' Only the Graphics is disposed; the bitmap stays with the PictureBox until
        ' PictureBoxClear.
        If Not Me.disposedValue Then
            If disposing Then
                If m_grfx IsNot Nothing Then m_grfx.Dispose()
            End If
        End If
        ' Setting the flag makes later calls do nothing, so disposing twice is harmless.
        Me.disposedValue = True
    End Sub

#Region " IDisposable Support "
    ' 加入此處以正確實作 Disposable 模式。
    Public Sub Dispose() Implements IDisposable.Dispose
        ' 請勿變更此程式碼。將清除程式碼放入上方的 Dispose(disposing As Boolean) 中。
        Dispose(True)
    End Sub
#End Region

End Class
