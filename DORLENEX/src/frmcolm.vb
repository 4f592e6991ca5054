Option Compare Text
Imports cyvaRia
Imports zenteNix.taocommon
Imports zenteNix.taoeventhandler

Public Class frmcolm

    '**************************************************************************
    '   柱の断面算定　（Clscolmcalc の標準検討・個別検討を表示し印刷する）
    '**************************************************************************
    Private m_minkai As Integer
    Private m_modify As Boolean = False

    Private m_sheader() As String = {"No", "項目"}
    Private m_salign() As String = {"l", "l"}
    Private m_swidth() As Integer = {4, 20}

    Private m_cheader() As String = {"No", "登録", "B", "D", "柱樹種", "受材高", "受材樹種", "ほぞB", "ほぞD", "受材巾", "めり込", "負担巾", "最大検定比"}

    Private ReadOnly Property Calc As Clscolmcalc
        Get
            Return g_appdata.g_clscolmcalc
        End Get
    End Property

    Private Sub frmcolm_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        FormLabelTitleBackColor(lbltitle)
        FormFontSet(Me, 0, 0)
        FormSizeSet(Me)

        If g_appdata.g_clscolmcalc Is Nothing Then g_appdata.g_clscolmcalc = New Clscolmcalc
        ' The same calculation as the batch print's column design job.
        Me.Cursor = Cursors.WaitCursor
        Calc.StanderdCalc()
        Calc.ColmCalc(True)
        Me.Cursor = Cursors.Default

        m_minkai = WoodStartKai()
        StanderdListSet()

        cmbkai.Items.Clear()
        For kai As Integer = m_minkai To g_totalkaisuu
            cmbkai.Items.Add(kai.ToString & "階")
        Next
        ColumnHeaderSet()
        If cmbkai.Items.Count > 0 Then cmbkai.SelectedIndex = cmbkai.Items.Count - 1

        lblmsg.Text = Calc.ErrorMsg()
    End Sub

    ''' <summary>
    ''' One column per floor from the lowest calculated floor up, as StanderdCalcListData writes.
    ''' </summary>
    Private Sub StanderdListSet()
        Dim n As Integer = g_totalkaisuu - m_minkai + 2
        ReDim Preserve m_sheader(n)
        ReDim Preserve m_salign(n)
        ReDim Preserve m_swidth(n)
        For i As Integer = 2 To n
            m_sheader(i) = (m_minkai + i - 2).ToString & "階"
            m_salign(i) = "r"
            m_swidth(i) = 18
        Next
        TaoListView1.TaoHeaderInitSet(m_sheader, m_salign, m_swidth, False)
        Dim rows() As String = Split(Calc.StanderdCalcListData(), vbCrLf)
        TaoListView1.TaoDataSet(rows)
    End Sub

    ''' <summary>
    ''' The stress columns follow AppStressTypeList, the order AppStressResult writes them in,
    ''' followed by the column position.
    ''' </summary>
    Private Sub ColumnHeaderSet()
        Dim st() As ColmStressType = AppStressTypeList()
        Dim hd As New List(Of String)(m_cheader)
        For Each s As ColmStressType In st
            hd.Add(ColmStressName(s))
        Next
        hd.Add("X")
        hd.Add("Y")
        Dim header() As String = hd.ToArray
        Dim align(header.Length - 1) As String
        Dim width(header.Length - 1) As Integer
        For i As Integer = 0 To header.Length - 1
            align(i) = "r"
            width(i) = 6
        Next
        align(1) = "c"
        width(0) = 4
        width(12) = 14
        For i As Integer = 13 To header.Length - 3
            width(i) = 14
        Next
        TaoListView2.TaoHeaderInitSet(header, align, width, True)
    End Sub

    Private Function SelectedKai() As Integer
        Return m_minkai + cmbkai.SelectedIndex
    End Function

    ''' <summary>
    ''' Rows are the floor's columns in g_colm order, so row index = column index.
    ''' </summary>
    Private Sub ColumnListSet()
        If cmbkai.SelectedIndex < 0 Then Exit Sub
        Dim kaino As Integer = SelectedKai()
        Dim ans() As String = Split(Calc.KaiColmCalcAns(kaino), vbCrLf)
        Dim reg As ArrayList = Calc.KaiColmRegIndexList(kaino)
        Dim rows As New List(Of String)
        For i As Integer = 0 To ans.Length - 1
            If ans(i) = "" Then Continue For
            rows.Add(If(reg.Contains(i), "○", "") & "," & ans(i))
        Next
        TaoListView2.TaoDataSet(rows.ToArray)
    End Sub

    Private Sub cmbkai_SelectedIndexChanged(sender As Object, e As EventArgs) Handles cmbkai.SelectedIndexChanged
        ColumnListSet()
    End Sub

    ''' <summary>
    ''' KaiColmRegSet keeps failing columns and columns off the floor standard registered.
    ''' </summary>
    Private Sub RegChange(ByVal reg As Boolean)
        If cmbkai.SelectedIndex < 0 Then Exit Sub
        Dim indexs As ArrayList = TaoListView2.SelectedIndexes2Array
        If indexs.Count = 0 Then Exit Sub
        Dim kaino As Integer = SelectedKai()
        For Each idx As Integer In indexs
            Calc.KaiColmRegSet(kaino, idx, reg)
        Next
        m_modify = True
        ColumnListSet()
    End Sub

    Private Sub cmdreg_Click(sender As Object, e As EventArgs) Handles cmdreg.Click
        RegChange(True)
    End Sub

    Private Sub cmdunreg_Click(sender As Object, e As EventArgs) Handles cmdunreg.Click
        RegChange(False)
    End Sub

    ''' <summary>
    ''' Same output as the batch print: standard check, registered columns, section list and ratio
    ''' table.
    ''' </summary>
    Private Sub cmdpreview_Click(sender As Object, e As EventArgs) Handles cmdpreview.Click
        DataSave()
        If taowood4print.StartDoc("柱の断面算定") < 0 Then Exit Sub
        Calc.StanderdCalcOut()
        If Calc.ColmRegCount > 0 Then Calc.ColmCalcOut()
        g_print.TAO_EndPage()
        Calc.ColmBDList()
        g_print.TAO_EndPage()
        Calc.ColmNListTable()
        taowood4print.EndDoc(Me)
    End Sub

    ''' <summary>
    ''' Writes the registered columns and the custom materials to the project when registration
    ''' changed; standard materials made by this run are kept as well.
    ''' </summary>
    Private Sub DataSave()
        If g_appdata.g_colmstanderd.Length = 0 Then
            Calc.StanderdMaterialSave()
            g_appdata.g_modify = True
        End If
        If Not m_modify Then Exit Sub
        Calc.RegDataSave()
        Calc.CustomDataSave()
        g_appdata.g_modify = True
        m_modify = False
    End Sub

    Private Sub cmdexit_Click(sender As Object, e As EventArgs) Handles cmdexit.Click
        Me.Close()
    End Sub

    Private Sub frmcolm_FormClosing(sender As Object, e As FormClosingEventArgs) Handles MyBase.FormClosing
        DataSave()
        Calc.ErrorMsg()
    End Sub

End Class
