Option Compare Text
Imports cyvaRia
Imports zenteNix.taocommon
Imports zenteNix.taoeventhandler
Imports zenteNix.taovalue
Imports zenteNix.taomsg

Public Class frmreiwind

    '**************************************************************************
    '   見付面積　（Clswind の階別見付面積を表示し、g_reiXarea / g_reiYarea に登録する）
    '   g_mitukeauto = 0 : 立面データから Clswind で計算
    '   それ以外        : 登録済みの面積・算定式を編集
    '**************************************************************************
    Private m_header() As String = {"No", "階", "X方向(㎡)", "Y方向(㎡)"}
    Private m_align() As String = {"l", "l", "r", "r"}
    Private m_width() As Integer = {4, 6, 12, 12}

    Private Function AutoCalc() As Boolean
        Return g_appdata.g_mitukeauto = 0
    End Function

    Private Sub frmreiwind_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        FormLabelTitleBackColor(lbltitle)
        FormFontSet(Me, 0, 0)
        FormSizeSet(Me)

        TaoListView1.TaoHeaderInitSet(m_header, m_align, m_width, False)
        Dim singl() As TextBox = {txtxarea, txtyarea}
        SingleTextBoxHandlerSet(singl)

        Dim xarea As String
        Dim yarea As String
        If AutoCalc() Then
            ' A new Clswind builds the elevations and the storey areas from the current data.
            Me.Cursor = Cursors.WaitCursor
            g_appdata.g_clswind = New Clswind()
            Me.Cursor = Cursors.Default
            xarea = g_appdata.g_clswind.ReiAreaValue(taowind.WindNews.東面)
            yarea = g_appdata.g_clswind.ReiAreaValue(taowind.WindNews.南面)
            txtsikix.Text = g_appdata.g_clswind.ReiAreaSiki(taowind.WindNews.東面)
            txtsikiy.Text = g_appdata.g_clswind.ReiAreaSiki(taowind.WindNews.南面)
        Else
            xarea = g_appdata.g_reiXarea
            yarea = g_appdata.g_reiYarea
            txtsikix.Text = Replace(g_appdata.g_reiXAreaSiki, taowooddata.g_CR, vbCrLf)
            txtsikiy.Text = Replace(g_appdata.g_reiYAreaSiki, taowooddata.g_CR, vbCrLf)
        End If
        ' Computed areas are shown only; entered ones can be changed.
        txtsikix.ReadOnly = AutoCalc()
        txtsikiy.ReadOnly = AutoCalc()
        txtxarea.Enabled = Not AutoCalc()
        txtyarea.Enabled = Not AutoCalc()
        cmdedit.Enabled = Not AutoCalc()

        AreaListSet(Split(xarea, ","), Split(yarea, ","))
    End Sub

    ''' <summary>
    ''' The stored lists hold one value per floor, floor 1 first; the list shows the top floor
    ''' first.
    ''' </summary>
    Private Sub AreaListSet(ByVal xarea() As String, ByVal yarea() As String)
        Dim rows(g_kaisuu - 1) As String
        For kai As Integer = g_kaisuu To 1 Step -1
            Dim x As String = If(kai - 1 < xarea.Length, xarea(kai - 1), "")
            Dim y As String = If(kai - 1 < yarea.Length, yarea(kai - 1), "")
            rows(g_kaisuu - kai) = kai.ToString & "階," & x & "," & y
        Next
        TaoListView1.TaoDataSet(rows)
    End Sub

    ''' <summary>
    ''' Returns the areas of one direction (1 = X, 2 = Y) in stored order, floor 1 first.
    ''' </summary>
    Private Function AreaList(ByVal col As Integer) As String
        Dim rows() As String = TaoListView1.GetItemDataes()
        Dim area(rows.Length - 1) As String
        For i As Integer = 0 To rows.Length - 1
            area(rows.Length - 1 - i) = Split(rows(i), ",")(col)
        Next
        Return Join(area, ",")
    End Function

    Private Sub TaoListView1_taoItemsSelectedIndexCollection(sender As Object, indexs As ListView.SelectedIndexCollection) Handles TaoListView1.taoItemsSelectedIndexCollection
        If indexs.Count = 0 Then Exit Sub
        Dim d() As String = Split(TaoListView1.GetOneLineData(indexs(0)), ",")
        txtxarea.Text = d(1)
        txtyarea.Text = d(2)
    End Sub

    Private Sub cmdedit_Click(sender As Object, e As EventArgs) Handles cmdedit.Click
        Dim indexs As ArrayList = TaoListView1.SelectedIndexes2Array
        If indexs.Count = 0 Then Exit Sub
        Dim idx As Integer = indexs(0)
        If taoCSng(txtxarea.Text) <= 0 OrElse taoCSng(txtyarea.Text) <= 0 Then
            WarnigLabel("見付面積を確認ください", Cursor.Position, Me)
            Exit Sub
        End If
        Dim d() As String = Split(TaoListView1.GetOneLineData(idx), ",")
        d(1) = taoCSng(txtxarea.Text).ToString("0.000")
        d(2) = taoCSng(txtyarea.Text).ToString("0.000")
        TaoListView1.DataEdit(d, idx)
    End Sub

    ''' <summary>
    ''' Stores the areas and the formula text in the project; line breaks in the text are kept as
    ''' g_CR markers, as the project file reads them back.
    ''' </summary>
    Private Sub DataSave()
        g_appdata.g_reiXarea = AreaList(1)
        g_appdata.g_reiYarea = AreaList(2)
        g_appdata.g_reiXAreaSiki = Replace(txtsikix.Text, vbCrLf, taowooddata.g_CR)
        g_appdata.g_reiYAreaSiki = Replace(txtsikiy.Text, vbCrLf, taowooddata.g_CR)
        g_appdata.g_modify = True
    End Sub

    Private Sub cmdpreview_Click(sender As Object, e As EventArgs) Handles cmdpreview.Click
        If Not AutoCalc() Then DataSave()
        ' The print takes the X-direction text from Clswind in either mode.
        If g_appdata.g_clswind Is Nothing Then g_appdata.g_clswind = New Clswind()
        If taowood4print.StartDoc("見付面積の算定") < 0 Then Exit Sub
        taowood4print.Rei46Mituke("")
        taowood4print.EndDoc(Me)
    End Sub

    Private Sub cmdok_Click(sender As Object, e As EventArgs) Handles cmdok.Click
        DataSave()
        Me.DialogResult = DialogResult.OK
        Me.Close()
    End Sub

    Private Sub cmdcancel_Click(sender As Object, e As EventArgs) Handles cmdcancel.Click
        Me.DialogResult = DialogResult.Cancel
        Me.Close()
    End Sub

End Class
