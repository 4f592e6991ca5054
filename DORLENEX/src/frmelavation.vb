' Shows the building elevation for the wind direction chosen in cmbnews and can send it to print.
' Load prepares the drawing object and the shared g_appdata.g_clswind. It then selects the first
' direction, which fires Cmbnews_SelectedIndexChanged and redraws through ElevationDraw.
Imports zentenix
Public Class Frmelavation

    Private m_clsdraw As clsdraw

    Private Sub Frmelavation_Load(sender As Object, e As EventArgs) Handles MyBase.Load

        FormLabelTitleBackColor(lbltitle)

        FormFontSet(Me, 0, 0)
        FormSizeSet(Me)
        taowooddata.FormPosSet(Me, 5)


        Label1.Visible = False
        CmbWindNewsSet()
        If g_projmaxarea.pos1.X = 0 Then
            ProjMaxArea()
        End If

        Dim w As Single = -2
        Dim h As Single = -2

        m_clsdraw = New clsdraw(picdraw, w, h)
        m_clsdraw.FontSize = 12


        ' g_clswind must exist before SelectedIndex is set below, because that assignment triggers
        ' the redraw that calls into it.
        If g_appdata.g_clswind Is Nothing Then
            g_appdata.g_clswind = New Clswind
        End If
        Me.cmbnews.SelectedIndex = 0

        MeMove()
        cmbjikugumi.Visible = False

    End Sub

    Private Sub MeMove()
        Dim w As Integer = Me.Width

        ' Aligns this form's right edge and top with its owner's, so Owner must be set before Load
        ' runs.
        Dim l As Integer = Me.Owner.Left + Me.Owner.Width - w
        Dim t As Integer = Me.Owner.Top
        Me.Left = l
        Me.Top = t

    End Sub

    Private Sub CmbWindNewsSet()
        ComboBoxEventHandler({cmbnews})

        taowind.CombWindNewsSet(cmbnews)


    End Sub

    Private Sub ElevationDraw()
        Dim idx As Integer = cmbnews.SelectedIndex
        If idx < 0 Then
            Exit Sub
        End If
        Dim w As Single = -2
        Dim h As Single = -2

        m_clsdraw = New clsdraw(picdraw, w, h)
        m_clsdraw.FontSize = 12
        ' The combo index is converted directly to WindNews, so the combo's item order has to
        ' follow that enum's values.
        Dim wndnews As taowind.WindNews = idx
        g_appdata.g_clswind.ElevationDraw(m_clsdraw, wndnews)
    End Sub

    Private Sub Cmbnews_SelectedIndexChanged(sender As Object, e As EventArgs) Handles cmbnews.SelectedIndexChanged
        ElevationDraw()

    End Sub

    Private Sub cmdElevationout_Click(sender As Object, e As EventArgs)
        Dim idx As Integer = cmbnews.SelectedIndex
        If idx < 0 Then
            Exit Sub
        End If

        ' A negative result from StartDoc ends the output before anything is printed.
        Dim startret As Integer = StartDoc("立面図")
        If startret < 0 Then
            Exit Sub
        End If
        ScaleSet(200)
        Dim windnews As taowind.WindNews = idx
        g_print.TAO_String(windnews.ToString, 5, 5, 0)
        ElevationOut(windnews, 1)
        SectionPaper5()
        EndDoc(Me)

    End Sub

    Private Sub cmdreiwindout_Click(sender As Object, e As EventArgs)
        Dim idx As Integer = cmbnews.SelectedIndex
        If idx < 0 Then
            Exit Sub
        End If
        Dim windnews As taowind.WindNews = idx
        Dim retstr As String = g_appdata.g_clswind.ReiAreaSiki(windnews)

    End Sub
End Class
