Option Compare Text
Imports cyvaRia
Imports zenteNix.taocommon
Imports zenteNix.taoeventhandler

Public Class frmgerd

    '**************************************************************************
    '   梁の断面算定　（clsgerdcalc の結果を表示し、個別算定の登録・断面の登録・印刷をする）
    '**************************************************************************
    Private m_minkai As Integer
    ''' <summary>
    ''' Registered spans, one line each in the GerdCustomData form: floor + 1, span index, beam
    ''' number (the first three fields of a GetGerdSpanData row).
    ''' </summary>
    Private m_reglist As New List(Of String)
    Private m_regmodify As Boolean = False
    Private m_modify As Boolean = False

    Private m_header() As String = {"No", "登録", "階", "区間", "Gno", "支持", "X1", "Y1", "X2", "Y2", "スパン", "Z低減", "荷重",
                                    "樹種", "B", "D", "計算D", "たわみ", "判定", "x1", "y1", "x2", "y2"}
    Private m_align() As String = {"l", "c", "r", "r", "r", "r", "l", "l", "l", "l", "r", "r", "r",
                                   "r", "r", "r", "r", "r", "l", "r", "r", "r", "r"}
    Private m_width() As Integer = {4, 4, 3, 4, 4, 4, 4, 4, 4, 4, 7, 5, 7,
                                    4, 5, 5, 6, 18, 16, 0, 0, 0, 0}

    ''' <summary>
    ''' calcmode is the depth mode (clsgerdcalc.CalcMemberD): 0 the smallest depth that passes,
    ''' 2 the given depth.
    ''' </summary>
    Friend Sub New(ByVal calcmode As Integer)
        InitializeComponent()
        g_appdata.g_clsgerdcalc.CheckMinDCalc = CType(calcmode, clsgerdcalc.CalcMemberD)
    End Sub

    ''' <summary>
    ''' True once the calculated sections have been written back to the beams (g_gerd).
    ''' </summary>
    Friend ReadOnly Property Modify As Boolean
        Get
            Return m_modify
        End Get
    End Property

    Private ReadOnly Property Calc As clsgerdcalc
        Get
            Return g_appdata.g_clsgerdcalc
        End Get
    End Property

    Private Sub frmgerd_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        FormLabelTitleBackColor(lbltitle)
        FormFontSet(Me, 0, 0)
        FormSizeSet(Me)

        TaoListView1.TaoHeaderInitSet(m_header, m_align, m_width, False)

        For Each s As String In Split(g_appdata.GerdCustomData, vbCrLf)
            If s <> "" Then m_reglist.Add(s)
        Next

        Me.Cursor = Cursors.WaitCursor
        Calc.Calc()
        Me.Cursor = Cursors.Default
        Calc.ErrorCheck()
        lblmsg.Text = Calc.ErrorMsg()

        m_minkai = WoodStartKai()
        cmbkai.Items.Clear()
        For kaino As Integer = m_minkai To g_totalkaisuu
            cmbkai.Items.Add((kaino + 1).ToString & "階")
        Next
        If cmbkai.Items.Count > 0 Then cmbkai.SelectedIndex = cmbkai.Items.Count - 1
    End Sub

    Private Function RegKey(ByVal row As String) As String
        Dim f() As String = Split(row, ",")
        Return f(0) & "," & f(1) & "," & f(2)
    End Function

    Private Sub SpanListSet()
        If cmbkai.SelectedIndex < 0 Then Exit Sub
        Dim kaino As Integer = m_minkai + cmbkai.SelectedIndex
        Dim rows() As String = Calc.GetGerdSpanData(kaino)
        For i As Integer = 0 To rows.Length - 1
            rows(i) = If(m_reglist.Contains(RegKey(rows(i))), "○", "") & "," & rows(i)
        Next
        TaoListView1.TaoDataSet(rows)
    End Sub

    Private Sub cmbkai_SelectedIndexChanged(sender As Object, e As EventArgs) Handles cmbkai.SelectedIndexChanged
        SpanListSet()
    End Sub

    Private Sub RegChange(ByVal reg As Boolean)
        Dim indexs As ArrayList = TaoListView1.SelectedIndexes2Array
        If indexs.Count = 0 Then Exit Sub
        For Each idx As Integer In indexs
            ' The first field of a listed row is the registration mark.
            Dim row As String = TaoListView1.GetOneLineData(idx)
            Dim key As String = RegKey(row.Substring(row.IndexOf(",") + 1))
            If reg Then
                If Not m_reglist.Contains(key) Then m_reglist.Add(key)
            Else
                m_reglist.Remove(key)
            End If
        Next
        m_regmodify = True
        SpanListSet()
    End Sub

    Private Sub cmdreg_Click(sender As Object, e As EventArgs) Handles cmdreg.Click
        RegChange(True)
    End Sub

    Private Sub cmdunreg_Click(sender As Object, e As EventArgs) Handles cmdunreg.Click
        RegChange(False)
    End Sub

    ''' <summary>
    ''' Writes the calculated width and depth back to the beams where they are larger.
    ''' </summary>
    Private Sub cmdsecreg_Click(sender As Object, e As EventArgs) Handles cmdsecreg.Click
        Calc.MaterialRegstory()
        m_modify = True
    End Sub

    Private Sub RegSave()
        If Not m_regmodify Then Exit Sub
        g_appdata.GerdCustomData = String.Join(vbCrLf, m_reglist.ToArray)
        g_appdata.g_modify = True
        ' Reloads the class's registered list from GerdCustomData for GerdCalcOut.
        Calc.SaveDataCheckData()
        m_regmodify = False
    End Sub

    ''' <summary>
    ''' Same output as the batch print: the beam ratio table, then the registered spans and the
    ''' wind beams.
    ''' </summary>
    Private Sub cmdpreview_Click(sender As Object, e As EventArgs) Handles cmdpreview.Click
        RegSave()
        If taowood4print.StartDoc("梁の断面算定") < 0 Then Exit Sub
        taowood4print.GerdMemberTable()
        g_print.TAO_EndPage()
        Calc.GerdCalcOut()
        taowood4print.EndDoc(Me)
        SpanListSet()
    End Sub

    Private Sub cmdexit_Click(sender As Object, e As EventArgs) Handles cmdexit.Click
        Me.Close()
    End Sub

    Private Sub frmgerd_FormClosing(sender As Object, e As FormClosingEventArgs) Handles MyBase.FormClosing
        RegSave()
    End Sub

End Class
