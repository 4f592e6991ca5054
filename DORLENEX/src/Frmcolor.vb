' Color picker form that keeps four ARGB trackbars, four numeric boxes, a preview picture and a
' hex text box in step. A change in either set of controls goes through ARGB. ARGB refreshes the
' text fields, preview and hex string, then copies the values into the other set. That set's
' ValueChanged handler then calls ARGB back. Choosing a named color sets the label's back color,
' whose handler feeds the numeric boxes and so joins the same path.
Option Compare Text

Imports System.ComponentModel

Public Class Frmcolor

    Private Sub TrackBar1_ValueChanged(sender As Object, e As EventArgs) Handles TrackBar1.ValueChanged, TrackBar2.ValueChanged, TrackBar3.ValueChanged, TrackBar0.ValueChanged
        Dim r As Integer = TrackBar1.Value
        Dim g As Integer = TrackBar2.Value
        Dim b As Integer = TrackBar3.Value
        Dim a As Integer = TrackBar0.Value
        ' Target 1 makes ARGB push these values into the numeric boxes.
        ARGB(a, r, g, b, 1)

    End Sub

    Private Sub NumericUpDown1_ValueChanged(sender As Object, e As EventArgs) Handles NumericUpDownRed.ValueChanged, NumericUpDownGreen.ValueChanged, NumericUpDownBlue.ValueChanged, NumericUpDownA.ValueChanged
        Dim a As Integer = CType(NumericUpDownA.Value, Integer)
        Dim r As Integer = CType(NumericUpDownRed.Value, Integer)
        Dim g As Integer = CType(NumericUpDownGreen.Value, Integer)
        Dim b As Integer = CType(NumericUpDownBlue.Value, Integer)
        ' Target 2 pushes them into the trackbars instead, so each set updates the other.
        ARGB(a, r, g, b, 2)

    End Sub
    ''' <summary>
    ''' ARGB値を変更する
    ''' </summary>
    ''' <param name="a"></param>
    ''' <param name="r"></param>
    ''' <param name="g"></param>
    ''' <param name="b"></param>
    ''' <param name="target">変更するコントロール　１：NumericUpDown  2:TrackBar</param>
    Private Sub ARGB(ByVal a As Integer, ByVal r As Integer, ByVal g As Integer, ByVal b As Integer, target As Integer)
        TextBox0.Text = a.ToString  '  A
        txtcolorR.Text = r.ToString  '  R
        txtcolorG.Text = g.ToString  '  G
        txtcolorB.Text = b.ToString  '  B
        ' Color.FromArgb throws if any component is outside 0 to 255.
        PictureBox1.BackColor = Color.FromArgb(a, r, g, b)
        ' Setting a control to the value it already holds raises no ValueChanged event, which ends
        ' the round trip between the two handlers.
        If target = 1 Then
            NumericUpDownA.Value = a
            NumericUpDownRed.Value = r
            NumericUpDownGreen.Value = g
            NumericUpDownBlue.Value = b
        Else
            TrackBar0.Value = a
            TrackBar1.Value = r
            TrackBar2.Value = g
            TrackBar3.Value = b
        End If
        ' Alpha is left out of the hex string, which holds only red, green and blue.
        Dim clrhtml As String = Rgb2HtmlColor(r, g, b)
        txthtmlcolor.Text = clrhtml

    End Sub

    Private Sub Frmcolor_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        taocommon.FormFontSet(Me, 0, 0)
        ' If 255 differs from the red trackbar's current value, this fires its ValueChanged
        ' handler, so the other fields are filled from the trackbars.
        TrackBar1.Value = 255
        ShowColors()


    End Sub
    ''' <summary>
    ''' 色を表示
    ''' </summary>
    ''' <remarks></remarks>
    Private Sub ShowColors()
        ' The Color converter's standard values are the named colors; each is stored as its
        ' KnownColor value, so the selection handler can turn an item back into a Color.
        For Each kcolor As Color In TypeDescriptor.GetConverter(GetType(Color)).GetStandardValues()
            ListBox1.Items.Add(kcolor.ToKnownColor)
        Next
    End Sub
    ''' <summary>
    ''' 色の名前が選択された時、その色をprictureboxに設定する
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    ''' <remarks></remarks>
    Private Sub ListBox1_SelectedIndexChanged(sender As Object, e As EventArgs) Handles ListBox1.SelectedIndexChanged
        lblcolor.Text = ListBox1.Text
        ' SelectedItem is an Object holding a KnownColor and is converted late-bound. Setting
        ' lblcolor.BackColor next runs its change handler, which loads the numeric boxes and,
        ' through them, the trackbars and hex text.
        Dim color2 As Color = Color.FromKnownColor(ListBox1.SelectedItem)
        lblcolor.BackColor = color2
        txtcolorname.Text = ListBox1.Text
        PictureBox1.BackColor = color2

    End Sub
    ''' <summary>
    ''' RGB(int)からRGB(#16進数)へ
    ''' </summary>
    ''' <param name="r"></param>
    ''' <param name="g"></param>
    ''' <param name="b"></param>
    ''' <returns></returns>
    Private Function Rgb2HtmlColor(ByVal r As Integer, ByVal g As Integer, ByVal b As Integer) As String
        Dim htmlcolor As String = "#"
        ' Each channel adds two lowercase hex digits; for example 200, 128, 0 gives #c88000.
        htmlcolor += Int16(r)
        htmlcolor += Int16(g)
        htmlcolor += Int16(b)
        Return htmlcolor
    End Function
    ''' <summary>
    ''' 10進数->16進数へ変換　２桁に
    ''' </summary>
    ''' <param name="rgb"></param>
    ''' <returns></returns>
    Private Function Int16(ByVal rgb As Integer) As String
        ' For 0 to 255 the quotient and remainder are each one hex digit: 200 gives 12 and 8,
        ' written c8.
        Dim t1 As Integer = rgb \ 16
        Dim t2 As Integer = rgb Mod 16
        Dim rgb16 As String = t1.ToString("x") + t2.ToString("x")
        Return rgb16
    End Function
    ''' <summary>
    ''' HTMLカラーからrgbカラーへ
    ''' </summary>
    ''' <param name="htmlcolor"></param>
    ''' <returns></returns>
    Private Function HtmlColor2Rgb(ByVal htmlcolor As String) As Integer()
        Dim RgbColor(2) As Integer
        ' Every "#" is removed, not only a leading one; "#FF8000" then splits into FF, 80, 00,
        ' giving 255, 128, 0.
        Dim t1 As String = Replace(htmlcolor, "#", "")
        ' Any length other than six after removing "#" leaves the result at 0,0,0. A non-hex
        ' character also leaves the result at 0,0,0.
        If t1.Length = 6 Then
            Dim t2 As String = t1.Substring(0, 2)
            Dim t3 As String = t1.Substring(2, 2)
            Dim t4 As String = t1.Substring(4, 2)
            Try
                RgbColor(0) = Convert.ToInt32(t2, 16)
                RgbColor(1) = Convert.ToInt32(t3, 16)
                RgbColor(2) = Convert.ToInt32(t4, 16)
            Catch ex As FormatException
                Array.Clear(RgbColor, 0, RgbColor.Length)
            End Try
        End If
        Return RgbColor
    End Function

    Private Sub lblcolor_BackColorChanged(sender As Object, e As EventArgs) Handles lblcolor.BackColorChanged
        Dim clr As Color = lblcolor.BackColor
        ' Each assignment that changes a value runs the numeric handler and ARGB.
        NumericUpDownRed.Value = clr.R
        NumericUpDownGreen.Value = clr.G
        NumericUpDownBlue.Value = clr.B
        NumericUpDownA.Value = clr.A

    End Sub

    Private Sub cmdhtml2rgb_Click(sender As Object, e As EventArgs) Handles cmdhtml2rgb.Click
        Dim htmlcolor As String = txthtmlcolor.Text
        Dim Rgbcolor() As Integer = HtmlColor2Rgb(htmlcolor)
        ' Only red, green and blue are set, and alpha keeps its value. Each changed box runs ARGB,
        ' which rewrites txthtmlcolor, so the text was read into htmlcolor first.
        NumericUpDownRed.Value = Rgbcolor(0)
        NumericUpDownGreen.Value = Rgbcolor(1)
        NumericUpDownBlue.Value = Rgbcolor(2)
    End Sub
End Class
