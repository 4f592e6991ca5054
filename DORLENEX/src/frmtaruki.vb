Option Compare Text
Imports cyvaRia
Imports zenteNix.taocommon
Imports zenteNix.taoeventhandler
Imports zenteNix.taovalue
Imports zenteNix.taomsg

''' <summary>
''' Rows are edited in the list only; the shared calculation object gets them for a calculation and
''' keeps them only when the user answers Yes on closing.
''' </summary>
Public Class frmtaruki

    '**************************************************************************
    '   垂木・母屋の応力計算　（Clstaruki を表示・計算する）
    '**************************************************************************
    Private msg As String = ""
    ''' <summary>
    ''' 垂木（TARUKI）か母屋（MOYA）か。計算クラスは g_clstaruki / g_clsmoya。
    ''' </summary>
    Private m_member As TaoMember
    ''' <summary>
    ''' Points at the shared g_clstaruki or g_clsmoya, so m_cls.Add changes the project's data
    ''' directly.
    ''' </summary>
    Private m_cls As Clstaruki
    ''' <summary>
    ''' header, align and m_width are parallel per column; after "No" the columns follow
    ''' TaoTarukiMember.DataList.
    ''' </summary>
    Private header() As String = {"No", "計算名称", "階", "スパン", "片持", "間隔", "勾配", "荷重", "B", "D", "樹種", "支持", "検討"}
    Private align() As String = {"l", "t", "r", "r", "r", "r", "r", "r", "r", "r", "r", "r", "r"}
    Private m_width() As Integer = {4, -100, 4, 6, 6, 6, 5, 5, 5, 5, 5, 5, 6}

    Friend Sub New(ByVal member As TaoMember)
        InitializeComponent()
        m_member = member
        If member = TaoMember.TARUKI Then
            ' Each class is created on first use and then reused, so later openings show the same
            ' rows.
            If g_appdata.g_clstaruki Is Nothing Then g_appdata.g_clstaruki = New Clstaruki(TaoMember.TARUKI)
            m_cls = g_appdata.g_clstaruki
        Else
            If g_appdata.g_clsmoya Is Nothing Then g_appdata.g_clsmoya = New Clstaruki(TaoMember.MOYA)
            m_cls = g_appdata.g_clsmoya
        End If
    End Sub

    Private Function MemberTitle() As String
        If m_member = TaoMember.TARUKI Then Return "垂木の計算"
        Return "母屋の計算"
    End Function

    '----------------------------------------------------------------
    Private Sub frmtaruki_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        Me.Text = MemberTitle()
        lbltitle.Text = MemberTitle()
        FormLabelTitleBackColor(lbltitle)
        FormFontSet(Me, 0, 0)
        FormSizeSet(Me)

        TaoListView1.TaoHeaderInitSet(header, align, m_width, True)

        'コンボ選択肢
        g_appdata.g_clsjyusyu.CombDataSet(cmbjyusyu)
        ' Stored load and wood numbers are the combo index plus one.
        g_appdata.g_yaneload.CombDataSet(cmbload, "")
        ' kai is the index into the roof heights, floor 1 = 0.
        cmbkai.Items.Clear()
        ' The combo index is the stored kai, so floor 1 is 0.
        For kai As Integer = 1 To g_kaisuu
            cmbkai.Items.Add(kai.ToString & "階")
        Next
        cmbbeamtype.Items.Clear()
        cmbbeamtype.Items.AddRange(New String() {"単純梁", "片持梁", "片持付単純梁"})

        Dim txtlist() As TextBox = {txtname}
        StringTextBoxHandlerSet(txtlist)
        Dim singl() As TextBox = {txtspan, txtcanty, txtpit, txtkoubai}
        SingleTextBoxHandlerSet(singl)
        Dim integ() As TextBox = {txtb, txtd}
        IntegerTextBoxHandlerSet(integ)

        TaoListView1.TaoListViewUndoNew(True)
        DataListSet()
    End Sub

    '----------------------------------------------------------------
    Private Sub DataListSet()
        ' When the list starts from the standard member, that row is not yet in the class, so the
        ' list begins modified only if TaoDataSet marks it.
        Dim member() As String = m_cls.DataList()
        ' With no stored member the standard one is listed, as Calc would use it.
        If member.Length = 0 Then
            Dim item As TaoTarukiMember = m_cls.StanderdData()
            Data2Control(item.DataList())
            member = {item.SaveData()}
        End If
        TaoListView1.TaoDataSet(member)
    End Sub

    '----------------------------------------------------------------
    ''' <summary>
    ''' d is in TaoTarukiMember.DataList order. loadtype digits are, from the right, long-term,
    ''' long-term snow, short-term snow and wind (BinaryTrue bits 0 to 3).
    ''' </summary>
    Private Sub Data2Control(ByVal d() As String)
        txtname.Text = d(0)
        ' An out-of-range floor clears the selection, so CotrolCheck rejects the row until a floor
        ' is chosen.
        Dim ichi As Integer = taoCInt(d(1))
        cmbkai.SelectedIndex = If(ichi >= 0 AndAlso ichi < cmbkai.Items.Count, ichi, -1)
        txtspan.Text = d(2)
        txtcanty.Text = d(3)
        txtpit.Text = d(4)
        txtkoubai.Text = d(5)
        ichi = taoCInt(d(6))
        ' Stored values are 1-based: "3" selects index 2, and 0 or a value past the list clears
        ' the selection.
        cmbload.SelectedIndex = If(ichi > 0 AndAlso ichi <= cmbload.Items.Count, ichi - 1, -1)
        txtb.Text = d(7)
        txtd.Text = d(8)
        ichi = taoCInt(d(9))
        cmbjyusyu.SelectedIndex = If(ichi > 0 AndAlso ichi <= cmbjyusyu.Items.Count, ichi - 1, -1)
        ichi = taoCInt(d(10))
        ' Support type is 0-based: 0 simple, 1 cantilever, 2 simple with a cantilever.
        cmbbeamtype.SelectedIndex = If(ichi >= 0 AndAlso ichi < cmbbeamtype.Items.Count, ichi, -1)
        Dim load As Integer = taoCInt(d(11))
        chklong.Checked = BinaryTrue(load, 0)
        chklongsnow.Checked = BinaryTrue(load, 1)
        chkshortsnow.Checked = BinaryTrue(load, 2)
        chkwind.Checked = BinaryTrue(load, 3)
    End Sub

    '----------------------------------------------------------------
    Private Function CotrolCheck(ByVal edit As Integer) As String
        Dim msg As String = ""
        If txtname.Text = "" Then Return "名称を入力ください"
        ' The duplicate-name check runs only on add.
        If edit = 0 Then
            ' Looks for the entered name in column 1, the name column, and returns a message if it
            ' is found.
            msg = TaoListView1.DataCheck(1, txtname.Text)
            If msg <> "" Then Return msg
        End If
        If cmbkai.SelectedIndex < 0 Then Return "階を確認ください"
        If cmbbeamtype.SelectedIndex < 0 Then Return "支持条件を確認ください"
        ' A simple span needs a span, a cantilever a cantilever span, and type 2 both.
        If cmbbeamtype.SelectedIndex <> 1 AndAlso taoCSng(txtspan.Text) <= 0 Then Return "スパンを確認ください"
        If cmbbeamtype.SelectedIndex <> 0 AndAlso taoCSng(txtcanty.Text) <= 0 Then Return "片持スパンを確認ください"
        If taoCSng(txtpit.Text) <= 0 Then Return "間隔を確認ください"
        If cmbload.SelectedIndex < 0 Then Return "屋根荷重を確認ください"
        If taoCInt(txtb.Text) <= 0 Then Return "部材巾を確認ください"
        If taoCInt(txtd.Text) <= 0 Then Return "部材せいを確認ください"
        If cmbjyusyu.SelectedIndex < 0 Then Return "樹種を確認ください"
        ' At least one load case must be ticked.
        If LoadTypeValue() = 0 Then Return "検討荷重を確認ください"
        Return msg
    End Function

    ''' <summary>
    ''' Each check sets one decimal digit, e.g. long-term snow and wind give 10 + 1000 = 1010; no
    ''' check gives 0.
    ''' </summary>
    Private Function LoadTypeValue() As Integer
        Dim rtn As Integer = 0
        If chklong.Checked Then rtn += 1
        If chklongsnow.Checked Then rtn += 10
        If chkshortsnow.Checked Then rtn += 100
        If chkwind.Checked Then rtn += 1000
        Return rtn
    End Function

    '----------------------------------------------------------------
    ''' <summary>
    ''' Builds the row through TaoTarukiMember so the list holds the same text Clstaruki saves.
    ''' </summary>
    Private Function EditData() As String()
        Dim item As New TaoTarukiMember
        item.name = txtname.Text
        item.kai = cmbkai.SelectedIndex
        item.span = taoCSng(txtspan.Text)
        item.cantyspan = taoCSng(txtcanty.Text)
        item.pit = taoCSng(txtpit.Text)
        item.koubai = taoCSng(txtkoubai.Text)
        ' Adds one back to the 0-based combo indexes, the reverse of Data2Control.
        item.load = cmbload.SelectedIndex + 1
        item.b = taoCInt(txtb.Text)
        item.d = taoCInt(txtd.Text)
        item.woodno = cmbjyusyu.SelectedIndex + 1
        item.beamtype = cmbbeamtype.SelectedIndex
        item.loadtype = LoadTypeValue()
        ' DataList uses the order Data2Control reads, so selecting a saved row fills the controls
        ' again.
        Return item.DataList()
    End Function

    '----------------------------------------------------------------
    Private Sub TaoListView1_TaoAddClick(sender As Object, e As EventArgs) Handles TaoListView1.TaoAddClick
        ' The result goes into the form-level msg, which the warning label then shows.
        msg = CotrolCheck(0)
        If msg = "" Then
            TaoListView1.DataAdd(EditData())
        Else
            WarnigLabel(msg, Cursor.Position, Me)
        End If
    End Sub

    Private Sub TaoListView1_TaoEditClick(sender As Object, e As EventArgs) Handles TaoListView1.TaoEditClick
        Dim indexs As ArrayList = TaoListView1.SelectedIndexes2Array
        If indexs.Count = 0 Then Exit Sub
        Dim idx As Integer = indexs(0)
        msg = CotrolCheck(1)
        If msg = "" AndAlso idx >= 0 Then
            TaoListView1.DataEdit(EditData(), idx)
        Else
            WarnigLabel(msg, Cursor.Position, Me)
        End If
    End Sub

    Private Sub TaoListView1_taoItemsSelectedIndexCollection(sender As Object, indexs As ListView.SelectedIndexCollection) Handles TaoListView1.taoItemsSelectedIndexCollection
        If indexs.Count = 0 Then Exit Sub
        Dim onedata As String = TaoListView1.GetOneLineData(indexs(0))
        Dim data() As String = Split(onedata, ",")
        ' Rows that do not split into 12 fields leave the controls unchanged.
        If data.Length = 12 Then Data2Control(data)
    End Sub

    '----------------------------------------------------------------
    Private Sub cmdcalc_Click(sender As Object, e As EventArgs) Handles cmdcalc.Click
        ' The rows as listed are copied into the class first, so unsaved rows are included.
        Dim saved() As String = m_cls.DataList()
        m_cls.Add(TaoListView1.GetItemDataes())
        ' Calc runs between StartDoc and EndDoc, which open and close the print document for its
        ' output.
        taowood4print.StartDoc(MemberTitle())
        m_cls.Calc()
        taowood4print.EndDoc(Me)
        ' The stored rows are put back so only SaveCheck keeps list changes.
        m_cls.Add(saved)
    End Sub

    Private Sub cmdexit_Click(sender As Object, e As EventArgs) Handles cmdexit.Click
        Me.Close()
    End Sub

    ''' <summary>
    ''' Returns True to stop the close. Yes copies the rows into the class and sets g_modify.
    ''' </summary>
    Private Function SaveCheck() As Boolean
        ' A list with no changes closes without asking.
        If Not TaoListView1.GettaoModify Then Return False
        Dim yn As DialogResult = SaveCheckMsgShow("保存確認", "変更を保存しますか？", Me)
        ' Cancel keeps the form open, and No closes it, dropping the list changes.
        If yn = DialogResult.Cancel Then Return True
        If yn = DialogResult.Yes Then
            m_cls.Add(TaoListView1.GetItemDataes())
            g_appdata.g_modify = True
        End If
        Return False
    End Function

    Private Sub frmtaruki_FormClosing(sender As Object, e As FormClosingEventArgs) Handles MyBase.FormClosing
        ' Setting e.Cancel to True stops the close, as SaveCheck returns on Cancel.
        e.Cancel = SaveCheck()
    End Sub

End Class
