' Drives the foundation tab of the kiso form. It fills the dropdowns and text boxes from
' g_appdata.g_clskiso, switches between the nuno and beta input groups and tab pages by foundation
' type, and writes edited values back. TabKisoSet loads the lists and stored values and selects
' cmbKiso last, so the type handler reads text boxes that are already filled. TabKisoDataCheck
' later copies every control back and reports whether anything differed. The list-view handlers
' preview a row's line on the drawing, recompute a row with a new width, thickness or
' eccentricity, and keep the checked rows in CustomNuno.
Imports zenteNix
Imports taoPrint
Imports cyvaRia.TaoListView
Partial Public Class frmkiso
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Index 1 and 2 use the beta inputs and enable the beta tabs, while every other index,
    ''' including 0, uses the nuno inputs. After the swap, the type text is stored and KisoSection
    ''' pushes the section's text boxes into g_clskiso; for index 2 KisoSection matches no case and
    ''' pushes nothing.
    ''' </summary>
    Private Sub cmbKiso_SelectedIndexChanged(sender As Object, e As EventArgs) Handles cmbKiso.SelectedIndexChanged
        Dim index As Integer = cmbKiso.SelectedIndex
        ' With no selection (-1), the groups, tab pages and stored type stay as they were.
        If index = -1 Then Return
        Select Case index
            Case 1, 2

                grpboxNuno.Visible = False
                grpBoxBeta.Visible = True
                _tabPageManager.ChangeTabPageEnabled("Tabnuno", False)
                _tabPageManager.ChangeTabPageEnabled("TabNunoFgerd", False)
                _tabPageManager.ChangeTabPageEnabled("Tabbeta", True)
                _tabPageManager.ChangeTabPageEnabled("TabBetaFgerd", True)

                ' Choosing a beta type turns the 1F-load option on in both the check box and
                ' g_kiso1fcheck, so the two agree before TabKisoDataCheck runs. The nuno branch
                ' leaves the option as it was.
                chk1FLoad.Checked = True
                g_appdata.g_clskiso.g_kiso1fcheck = 1
            Case Else
                grpBoxBeta.Visible = False
                grpboxNuno.Visible = True

                _tabPageManager.ChangeTabPageEnabled("Tabnuno", True)
                _tabPageManager.ChangeTabPageEnabled("TabNunoFgerd", True)
                _tabPageManager.ChangeTabPageEnabled("Tabbeta", False)
                _tabPageManager.ChangeTabPageEnabled("TabBetaFgerd", False)
        End Select
        g_appdata.g_clskiso.g_kisotype = cmbKiso.Text
        KisoSection(index)
    End Sub

#Region "定着関連設定Tab0 データセット・データチェック"

    ''' <summary>
    ''' Copies the option flags, 1F load, bousitu weight, short-fe choice and comment from g_clskiso
    ''' into the controls. A flag of 1 checks its box and any other value unchecks it.
    ''' </summary>
    Private Sub Tab0Set()
        Dim itemp As Integer
        itemp = g_appdata.g_clskiso.g_kisoweicheck
        chkKisoWeight.Checked = itemp = 1
        itemp = g_appdata.g_clskiso.g_kiso1fcheck
        chk1FLoad.Checked = itemp = 1
        Dim scal As Single
        scal = g_appdata.g_clskiso.g_kiso1fwei
        txt1FLoad.Text = scal.ToString
        itemp = g_appdata.g_clskiso.g_kisowccheck
        chkKisoBousitu.Checked = itemp = 1
        scal = g_appdata.g_clskiso.g_kisowcwei
        txtBousitu.Text = scal.ToString
        itemp = g_appdata.g_clskiso.g_kisovtcheck
        chkVtFGCalcType.Checked = itemp = 1
        ' g_kisoshortfe selects one of three radio buttons, and a value outside 0 to 2 leaves all
        ' three unchecked.
        itemp = g_appdata.g_clskiso.g_kisoshortfe
        optfe0.Checked = itemp = 0
        optfe1.Checked = itemp = 1
        optfe2.Checked = itemp = 2
        Dim stemp As String = g_appdata.g_clskiso.g_kisocomment
        txtcomment.Text = stemp

    End Sub

    ''' <summary>
    ''' All three radio buttons share this handler. A switch raises CheckedChanged on both the old
    ''' and the new button, and because the chain reads whichever is checked now, both calls store
    ''' the same value. If none is checked, the stored value is kept.
    ''' </summary>
    Private Sub optfe0_CheckedChanged(sender As Object, e As EventArgs) Handles optfe0.CheckedChanged, optfe1.CheckedChanged, optfe2.CheckedChanged
        If optfe0.Checked = True Then
            g_appdata.g_clskiso.g_kisoshortfe = 0
        ElseIf optfe1.Checked = True Then
            g_appdata.g_clskiso.g_kisoshortfe = 1
        ElseIf optfe2.Checked = True Then
            g_appdata.g_clskiso.g_kisoshortfe = 2
        End If
    End Sub
#End Region

#Region "他のTAB配筋方法の地中梁情報"

    ''' <summary>
    ''' Order matters here. Each list is filled before its stored index is selected, and cmbKiso is
    ''' selected last because its change handler calls KisoSection, which reads the nuno and beta
    ''' text boxes filled below.
    ''' </summary>
    Private Sub TabKisoSet()
        Dim cc() As ComboBox = {cmbKiso, cmbKisoF, cmbConcrete,
        cmbBar, cmbMainBar, cmbBaseBar, cmbshearbar}
        taoeventhandler.ComboBoxEventHandler(cc)
        KisoFListSet()
        ConcreteListSet()
        BarListSet()
        FGBarListSet()
        BaseBarListSet()
        ShearBarListSet()
        With g_appdata.g_clskiso
            ' Stored indices are 1-based. A stored 0 becomes -1, which leaves the combo with no
            ' selection, and TabKisoDataCheck turns -1 back into 0.
            cmbKisoF.SelectedIndex = .g_kisofindex - 1
            cmbConcrete.SelectedIndex = .g_concretindex - 1
            cmbBar.SelectedIndex = .g_barindex - 1

            cmbMainBar.SelectedIndex = .g_fgbarindex - 1
            cmbBaseBar.SelectedIndex = .g_basebarindex - 1
            cmbshearbar.SelectedIndex = .g_shearbarindex - 1

            txtKisoB.Text = .g_nunob.ToString
            txtKisoBd.Text = .g_nunod.ToString
            txtKisoTb.Text = .g_nunot.ToString
            txtKisoNh.Text = .g_nunof.ToString
            txtKisoTh.Text = .g_nunoh.ToString
            txtKisoGmh.Text = .g_nunogmh.ToString
            ' Example: B 450 and Bd 150 give "450,150,0". NunoCustomMark searches list rows for
            ' this text and, on a right-click reset, splits it back into three column values.
            m_nunostanderd = txtKisoB.Text & "," & txtKisoBd.Text & ",0"

            txtBetaMh.Text = .g_betagl.ToString
            txtBetaD.Text = .g_betad.ToString
            txtBetaTb.Text = .g_betagb.ToString
            txtBetaTh.Text = .g_betagh.ToString
            txtBetaFh.Text = .g_betafh.ToString
            txtBeta3W.Text = .g_betab.ToString
            txtBetaGmh.Text = .g_betagmh.ToString
            ' Only the beta depth is kept as m_betastanderd, unlike the three-part nuno string.
            m_betastanderd = txtBetaD.Text

            txtKisoFactor.Text = .g_kisofalph.ToString

            chkKisoWeight.Checked = (.g_kisoweicheck = 1)
            chkKisoBousitu.Checked = (.g_kisowccheck = 1)
            ' A checked bousitu option with a weight of 0 is given 1 directly in g_clskiso, so the
            ' box never shows 0 while checked. This write does not make TabKisoDataCheck report a
            ' change.
            If chkKisoBousitu.Checked Then
                If .g_kisowcwei = 0 Then .g_kisowcwei = 1
            End If
            txtBousitu.Text = .g_kisowcwei.ToString
            chk1FLoad.Checked = (.g_kiso1fcheck = 1)


            ' This runs after chk1FLoad is set but before cmbKiso is selected, so its type test
            ' sees the combo's earlier index.
            Base1FLoadSet()
            chkVtFGCalcType.Checked = (.g_kisovtcheck = 1)
            cmbKiso.SelectedIndex = .g_kisotypeindex - 1

        End With

    End Sub
    ''' <summary>
    ''' Passes the section text boxes as strings to g_clskiso and registers the type as 1-based: six
    ''' nuno values for type 0 or seven beta values for type 1. The array order is the order those
    ''' setters receive. Any other type returns the zero-length array from Dim msg(-1).
    ''' </summary>
    Private Function KisoSection(kisotype As Integer) As String()

        Dim msg(-1) As String
        Select Case kisotype
            Case 0
                msg = {txtKisoB.Text, txtKisoBd.Text, txtKisoTb.Text,
                txtKisoNh.Text, txtKisoTh.Text, txtKisoGmh.Text}
                g_appdata.g_clskiso.NunoSectionSet(msg)
                g_appdata.g_clskiso.KisoTypeGerdSet(kisotype + 1)
            Case 1
                msg = {txtBetaMh.Text, txtBetaD.Text, txtBetaTb.Text,
               txtBetaTh.Text, txtBetaFh.Text, txtBeta3W.Text, txtBetaGmh.Text}
                g_appdata.g_clskiso.BetaSectionSet(msg)
                g_appdata.g_clskiso.KisoTypeGerdSet(kisotype + 1)
        End Select
        Return msg
    End Function
    ''' <summary>
    ''' Fills a default 1F load only when the option applies (the box is checked or a non-nuno type
    ''' is chosen) and no load is stored yet. A nonzero stored value is never replaced here.
    ''' </summary>
    Private Sub Base1FLoadSet()
        If chk1FLoad.Checked = True Or cmbKiso.SelectedIndex > 0 Then

            If g_appdata.g_clskiso.g_kiso1fwei = 0 Then
                Dim scal As Single
                scal = UnitWeight(TaoMember.EYUKA, 1, 0)
                scal += UnitWeight(TaoMember.EYUKA, 1, 1)
                ' Example: unit weights of 3500 and 2500 sum to 6000, which is stored and shown as
                ' 6.
                g_appdata.g_clskiso.g_kiso1fwei = scal / 1000
                txt1FLoad.Text = g_appdata.g_clskiso.g_kiso1fwei.ToString
            End If

        End If

    End Sub
    ''' <summary>
    ''' The item order fixes the meaning of the 1-based g_kisofindex. The defaults are written back
    ''' to g_clskiso, as for the other lists, since KisoFe reads them from there.
    ''' </summary>
    Private Sub KisoFListSet()
        Dim s() As TwNameAndValue
        ' A stored list takes priority, and the defaults are built only when the stored count is
        ' zero.
        If g_appdata.g_clskiso.KisoFCount > 0 Then

            s = g_appdata.g_clskiso.KisoFAllData
        Else
            ReDim s(4)

            s(0).Name = "70 kN/m^2 ( 長期 )"
            s(0).Value = 70

            s(1).Name = "50 kN/m^2 ( 長期 )"
            s(1).Value = 50

            s(2).Name = "40 kN/m^2 ( 長期 )"
            s(2).Value = 40

            s(3).Name = "30 kN/m^2 ( 長期 )"
            s(3).Value = 30

            s(4).Name = "20 kN/m^2 ( 長期 )"
            s(4).Value = 20
            g_appdata.g_clskiso.KisoFAllData = s
        End If
        cmbKisoF.Items.Clear()
        For i As Integer = 0 To s.Length - 1
            cmbKisoF.Items.Add(s(i))
        Next
    End Sub
    ''' <summary>
    ''' This follows the same pattern as KisoFListSet. g_concretindex 1 to 3 map to 18, 21 and 13.5
    ''' in list order, not in order of size.
    ''' </summary>
    Private Sub ConcreteListSet()
        Dim s() As TwNameAndValue

        If g_appdata.g_clskiso.ConcreteCount > 0 Then

            s = g_appdata.g_clskiso.ConcreteAllData
        Else
            ReDim s(2)
            s(0).Name = "18 N/mm^2"
            s(0).Value = 18
            s(1).Name = "21 N/mm^2"
            s(1).Value = 21
            s(2).Name = "13.5 N/mm^2"
            s(2).Value = 13.5
            g_appdata.g_clskiso.ConcreteAllData = s
        End If
        cmbConcrete.Items.Clear()
        For i As Integer = 0 To s.Length - 1
            cmbConcrete.Items.Add(s(i))
        Next
    End Sub
    ''' <summary>
    ''' The default list has one entry, so until a list is stored the only index that selects an
    ''' item is 1.
    ''' </summary>
    Private Sub BarListSet()
        Dim s() As TwNameAndValue

        If g_appdata.g_clskiso.BarCount > 0 Then

            s = g_appdata.g_clskiso.BarAllData
        Else
            ReDim s(0)
            s(0).Name = "SD295A"
            s(0).Value = 295
            g_appdata.g_clskiso.BarAllData = s
        End If
        cmbBar.Items.Clear()
        For i As Integer = 0 To s.Length - 1
            cmbBar.Items.Add(s(i))
        Next

    End Sub
    ''' <summary>
    ''' Entries carry a name and two numbers, ValueA and ValueB, and the combo order fixes the
    ''' meaning of g_fgbarindex.
    ''' </summary>
    Private Sub FGBarListSet()
        Dim s() As TwNameAnd2Value

        If g_appdata.g_clskiso.FGbarCount > 0 Then

            s = g_appdata.g_clskiso.FGbarAllData
        Else
            ReDim s(3)
            s(0).Name = "1-D13"
            s(0).ValueA = 1.27
            s(0).ValueB = 4

            s(1).Name = "1-D16"
            s(1).ValueA = 1.99
            s(1).ValueB = 5

            s(2).Name = "2-D13"
            s(2).ValueA = 2.54
            s(2).ValueB = 8

            s(3).Name = "2-D16"
            s(3).ValueA = 3.98
            s(3).ValueB = 10
            g_appdata.g_clskiso.FGbarAllData = s

        End If
        cmbMainBar.Items.Clear()
        For i As Integer = 0 To s.Length - 1
            cmbMainBar.Items.Add(s(i))
        Next

    End Sub
    ''' <summary>
    ''' These defaults match those of ShearBarListSet entry for entry but are stored under a
    ''' separate property, so each list is read back from its own data.
    ''' </summary>
    Private Sub BaseBarListSet()
        Dim s() As TwNameAnd2Value

        If g_appdata.g_clskiso.BasebarCount > 0 Then

            s = g_appdata.g_clskiso.BaseBarAllData
        Else
            ReDim s(3)
            s(0).Name = "D10@300"
            s(0).ValueA = 2.36
            s(0).ValueB = 10

            s(1).Name = "D10@200"
            s(1).ValueA = 3.57
            s(1).ValueB = 15

            s(2).Name = "D13@300"
            s(2).ValueA = 4.23
            s(2).ValueB = 13.3

            s(3).Name = "D13@200"
            s(3).ValueA = 6.35
            s(3).ValueB = 20
            g_appdata.g_clskiso.BaseBarAllData = s
        End If
        cmbBaseBar.Items.Clear()
        For i As Integer = 0 To s.Length - 1
            cmbBaseBar.Items.Add(s(i))
        Next

    End Sub
    Private Sub ShearBarListSet()
        Dim s() As TwNameAnd2Value

        If g_appdata.g_clskiso.ShearBarCount > 0 Then

            s = g_appdata.g_clskiso.ShearBarAllData
        Else
            ReDim s(3)
            s(0).Name = "D10@300"
            s(0).ValueA = 2.36
            s(0).ValueB = 10

            s(1).Name = "D10@200"
            s(1).ValueA = 3.57
            s(1).ValueB = 15

            s(2).Name = "D13@300"
            s(2).ValueA = 4.23
            s(2).ValueB = 13.3

            s(3).Name = "D13@200"
            s(3).ValueA = 6.35
            s(3).ValueB = 20
            g_appdata.g_clskiso.ShearBarAllData = s

        End If
        cmbshearbar.Items.Clear()
        For i As Integer = 0 To s.Length - 1
            cmbshearbar.Items.Add(s(i))
        Next

    End Sub
    ''' <summary>
    ''' Copies every control back, comparing each with its stored value, and returns True if at
    ''' least one stored value changed. Both the nuno and beta fields are compared whatever type is
    ''' chosen, so edits in the hidden group also count.
    ''' </summary>
    Private Function TabKisoDataCheck() As Boolean
        Dim isetdata As Integer
        Dim scal As Single
        Dim bchanged = False
        With g_appdata.g_clskiso

            ' A SelectedIndex of -1 is stored as 0, the inverse of the -1 offset in TabKisoSet.
            isetdata = cmbKiso.SelectedIndex
            If .g_kisotypeindex <> (isetdata + 1) Then
                .g_kisotypeindex = isetdata + 1
                bchanged = True
            End If
            isetdata = cmbKisoF.SelectedIndex
            If .g_kisofindex <> (isetdata + 1) Then
                .g_kisofindex = isetdata + 1
                bchanged = True
            End If
            isetdata = cmbConcrete.SelectedIndex
            If .g_concretindex <> (isetdata + 1) Then
                .g_concretindex = isetdata + 1
                bchanged = True
            End If
            isetdata = cmbBar.SelectedIndex
            If .g_barindex <> (isetdata + 1) Then
                .g_barindex = isetdata + 1
                bchanged = True
            End If


            isetdata = cmbMainBar.SelectedIndex
            If .g_fgbarindex <> (isetdata + 1) Then
                .g_fgbarindex = isetdata + 1
                bchanged = True
            End If
            isetdata = cmbBaseBar.SelectedIndex
            If .g_basebarindex <> (isetdata + 1) Then
                .g_basebarindex = isetdata + 1
                bchanged = True
            End If
            isetdata = cmbshearbar.SelectedIndex
            If .g_shearbarindex <> (isetdata + 1) Then
                .g_shearbarindex = isetdata + 1
                bchanged = True
            End If
            ' Text is converted with taoCSng and compared exactly as Single, so any difference in
            ' the converted value counts as a change.
            scal = taovalue.taoCSng(txtKisoB.Text)
            If .g_nunob <> scal Then
                .g_nunob = scal
                bchanged = True
            End If
            scal = taovalue.taoCSng(txtKisoBd.Text)
            If .g_nunod <> scal Then
                .g_nunod = scal
                bchanged = True
            End If
            scal = taovalue.taoCSng(txtKisoTb.Text)
            If .g_nunot <> scal Then
                .g_nunot = scal
                bchanged = True
            End If
            scal = taovalue.taoCSng(txtKisoNh.Text)
            If .g_nunof <> scal Then
                .g_nunof = scal
                bchanged = True
            End If
            scal = taovalue.taoCSng(txtKisoTh.Text)
            If .g_nunoh <> scal Then
                .g_nunoh = scal
                bchanged = True
            End If
            scal = taovalue.taoCSng(txtKisoGmh.Text)
            If .g_nunogmh <> scal Then
                .g_nunogmh = scal
                bchanged = True
            End If

            scal = taovalue.taoCSng(txtBetaMh.Text)
            If .g_betagl <> scal Then
                .g_betagl = scal
                bchanged = True
            End If

            scal = taovalue.taoCSng(txtBetaFh.Text)
            If .g_betafh <> scal Then
                .g_betafh = scal
                bchanged = True
            End If
            scal = taovalue.taoCSng(txtBeta3W.Text)
            If .g_betab <> scal Then
                .g_betab = scal
                bchanged = True
            End If
            scal = taovalue.taoCSng(txtBetaD.Text)
            If .g_betad <> scal Then
                .g_betad = scal
                bchanged = True
            End If
            scal = taovalue.taoCSng(txtBetaTh.Text)
            If .g_betagh <> scal Then
                .g_betagh = scal
                bchanged = True
            End If
            scal = taovalue.taoCSng(txtBetaTb.Text)
            If .g_betagb <> scal Then
                .g_betagb = scal
                bchanged = True
            End If
            scal = taovalue.taoCSng(txtBetaGmh.Text)
            If .g_betagmh <> scal Then
                .g_betagmh = scal
                bchanged = True
            End If

            ' Check boxes are stored as 1/0 flags, matching the "= 1" tests in Tab0Set and
            ' TabKisoSet.
            If chkKisoWeight.Checked Then isetdata = 1 Else isetdata = 0
            If .g_kisoweicheck <> isetdata Then
                .g_kisoweicheck = isetdata
                bchanged = True
            End If
            If chkKisoBousitu.Checked Then isetdata = 1 Else isetdata = 0
            If .g_kisowccheck <> isetdata Then
                .g_kisowccheck = isetdata
                bchanged = True

            End If
            If chk1FLoad.Checked Then isetdata = 1 Else isetdata = 0
            If .g_kiso1fcheck <> isetdata Then
                .g_kiso1fcheck = isetdata
                bchanged = True
            End If

            If chkVtFGCalcType.Checked Then isetdata = 1 Else isetdata = 0
            If .g_kisovtcheck <> isetdata Then
                .g_kisovtcheck = isetdata
                bchanged = True
            End If
            ' This also picks up any default that Base1FLoadSet wrote into txt1FLoad.
            scal = taovalue.taoCSng(txt1FLoad.Text)
            If .g_kiso1fwei <> scal Then
                .g_kiso1fwei = scal
                bchanged = True
            End If
            scal = taovalue.taoCSng(txtBousitu.Text)
            If .g_kisowcwei <> scal Then
                .g_kisowcwei = scal
                bchanged = True
            End If
            scal = taovalue.taoCSng(txtKisoFactor.Text)
            If .g_kisofalph <> scal Then
                .g_kisofalph = scal
                bchanged = True
            End If
        End With
        Return bchanged
    End Function
#End Region
#Region "布基礎 「布巾(mm)」 「底版厚(mm)」 「偏心量(mm)」"
    ''' <summary>
    ''' 布基礎計算TaoListViewにデータ表示
    ''' </summary>
    Private Sub NunoListSet()
        txtnunoans.Text = ""
        ' CustomNuno2NunoKiso(True) returns the row indices to mark. The rows must be loaded by
        ' TaoDataSet before TaoCheckedMark can flag them.
        Dim msg = g_appdata.g_clskiso.CustomNuno2NunoKiso(True)
        Dim s As String() = g_appdata.g_clskiso.GetNunoData()
        TaoListViewNuno.TaoDataSet(s)
        Dim index As Integer
        For i As Integer = 0 To msg.Count - 1
            index = msg(i)
            TaoListViewNuno.TaoCheckedMark(index, True)
        Next
    End Sub
    ''' <summary>
    ''' Recomputes the selected row from txtnunob, txtnunod and txtnunohensin. bChaned ends up True
    ''' when the row differs from the stored section, and the list's checked rows are then saved to
    ''' CustomNuno.
    ''' </summary>
    Private Sub TaoListViewNuno_TaoEditClick(sender As Object, e As EventArgs) Handles TaoListViewNuno.TaoEditClick
        Dim index As Integer = TaoListViewNuno.GetSelectedIndex()
        If index = -1 Then
            TaoListViewNuno.TaoWarnigMsg("布巾変更再計算する行を選択ください")
            Return
        End If


        Dim scal As Single, smsg As String
        ' Recalculation is refused with a warning when m_fe is below 30, before any input is read.
        If m_fe < 30 Then
            smsg = ("地盤許容応力度30kN/m^2未満は基礎杭を用いた構造とするべきのため検討を省略します")
            taomsg.WarningMsgShow(smsg, "布基礎巾計算")
            Return
        End If
        Dim bChaned As Boolean

        Dim nunob, nunod, nunohensin As Single

        nunob = taovalue.taoCSng(txtnunob.Text)
        ' Example: with m_nunominwidth at 450, an entry of 400 is rejected with the formatted
        ' message and nothing is stored.
        If nunob < m_nunominwidth Then
            smsg = ("布巾は、{0} 以上必要です")
            smsg = String.Format(smsg, m_nunominwidth)
            taomsg.WarningMsgShow(smsg, "布巾変更")
            Return
        End If
        bChaned = nunob <> g_appdata.g_clskiso.g_nunob

        '偏心量
        nunohensin = taovalue.taoCSng(txtnunohensin.Text)
        ' A nonzero entered eccentricity is replaced by the value NunoHensinValueSet returns for
        ' the row and always counts as a change. An entry of zero stays zero.
        If nunohensin <> 0 Then
            scal = g_appdata.g_clskiso.NunoHensinValueSet(index)
            If nunohensin <> scal Then
                nunohensin = scal
            End If
            bChaned = True
        End If

        nunod = taovalue.taoCSng(txtnunod.Text)
        ' NunoPropCheck's result is ORed in, so a change already found from the width or
        ' eccentricity is not lost.
        bChaned = bChaned Or g_appdata.g_clskiso.NunoPropCheck(nunob, nunod, nunohensin)

        ' The order is set, recalculate, then read back, so GetNunoData and NunoDataAns see the
        ' recalculated row.
        g_appdata.g_clskiso.NunoPropSet(index, nunob, nunod, nunohensin)
        g_appdata.g_clskiso.NunoReCalc(index)
        Dim sdata As String = g_appdata.g_clskiso.GetNunoData(index)

        TaoListViewNuno.DataEdit(sdata, index)
        TaoListViewNuno.TaoCheckedMark(index, bChaned)

        Dim ss As String = g_appdata.g_clskiso.NunoDataAns(index, 0)
        txtnunoans.Text = ss
        g_appdata.g_clskiso.CustomNuno = TaoListViewNuno.TaoCheckedDataes()


    End Sub


    ''' <summary>
    ''' Clicks that hit no item return at once. IndexOf gives -1 when no sub-item was hit, and only
    ''' first-column clicks reach NunoCustomMark.
    ''' </summary>
    Private Sub TaoListViewNuno_ListViewMouseDown(sender As Object, e As MouseEventArgs) Handles TaoListViewNuno.ListViewMouseDown
        Dim objLvHti As ListViewHitTestInfo
        objLvHti = TaoListViewNuno.ListViewObj.HitTest(e.X, e.Y)
        If objLvHti.Item Is Nothing Then Return


        Dim index, subindex As Integer
        index = objLvHti.Item.Index
        subindex = objLvHti.Item.SubItems.IndexOf(objLvHti.SubItem)
        If subindex = 0 Then
            NunoCustomMark(index, e.Button, subindex)
        End If
    End Sub
    ''' <summary>
    ''' A row counts as standard when its text contains m_nunostanderd at an offset above 0. On a
    ''' standard row, only a left click in the first column checks it. On other rows a left click
    ''' checks it, and any other button unchecks it and writes the standard values back.
    ''' </summary>
    Private Sub NunoCustomMark(index As Integer, btn As MouseButtons, subindex As Integer)

        Dim slinedata As String = TaoListViewNuno.GetOneLineData(index)
        Dim Offset As Integer = slinedata.IndexOf(m_nunostanderd)
        Dim bstandmark As Boolean
        If Offset > 0 Then
            bstandmark = True
        Else
            bstandmark = False
        End If
        If bstandmark Then

            If btn = MouseButtons.Left AndAlso subindex = 0 Then
                TaoListViewNuno.TaoCheckedMark(index, True)
            Else
                TaoListViewNuno.TaoCheckedMark(index, False)

            End If


        Else
            If btn = MouseButtons.Left Then
                TaoListViewNuno.TaoCheckedMark(index, True)

            Else
                TaoListViewNuno.TaoCheckedMark(index, False)

                ' Example: "450,150,0" splits into "450", "150" and "0", which overwrite sub-items
                ' 7, 8 and 9 of the row.
                Dim msg() As String = Split(m_nunostanderd, ",", , CompareMethod.Text)
                Dim indexs() As Integer = {7, 8, 9}
                TaoListViewNuno.SubIndexDataesEdit(index, indexs, msg)


            End If
        End If

    End Sub

    ''' <summary>
    ''' Only the first selected index is used.
    ''' </summary>
    Private Sub TaoListViewNuno_taoItemsSelectedIndexCollection(sender As Object, indexs As ListView.SelectedIndexCollection) Handles TaoListViewNuno.taoItemsSelectedIndexCollection
        If indexs.Count = 0 Then Return
        Dim index As Integer = indexs(0)

        Dim sline As taogrfx.TaoLine = g_appdata.g_clskiso.NunoLine(index)
        ' Earlier temporary drawing is cleared before the selected row's line is drawn in blue at
        ' width 2.
        taodrawdata.TempRefresh()
        taodrawdata.TempLine(sline.pos1, sline.pos2, Color.Blue, 2, True)

        ' Columns are found by their header text rather than by fixed positions.
        Dim iindex As Integer = TaoListViewNuno.SubTextIndex("布巾(mm)")
        Dim snunob As Single = TaoListViewNuno.GetSubItemData(index, iindex)
        iindex = TaoListViewNuno.SubTextIndex("底版厚(mm)")
        Dim snunod As Single = TaoListViewNuno.GetSubItemData(index, iindex)
        iindex = TaoListViewNuno.SubTextIndex("偏心量(mm)")
        Dim snunohen As Single = TaoListViewNuno.GetSubItemData(index, iindex)

        ' Only rows with a nonzero eccentricity enable button D. The row text is kept in
        ' m_nunoselectdata and the index in Tag, and both are cleared or disabled otherwise.
        If snunohen <> 0 Then

            TaoListViewNuno.ButtonDEnabled = True

            m_nunoselectdata = TaoListViewNuno.GetOneLineData(index)
            Me.TaoListViewNuno.Tag = index
        Else

            TaoListViewNuno.ButtonDEnabled = False
            m_nunoselectdata = ""

        End If

        ' Selecting a row writes its listed width, thickness and eccentricity into g_clskiso
        ' before NunoDataAns is asked, so the answer reflects the row as listed. The text boxes
        ' are then prefilled for an edit.
        g_appdata.g_clskiso.NunoPropSet(index, snunob, snunod, snunohen)

        Dim result = g_appdata.g_clskiso.NunoDataAns(index, 0)
        txtnunob.Text = snunob
        txtnunod.Text = snunod
        txtnunohensin.Text = snunohen
        txtnunoans.Text = result

    End Sub
#End Region
End Class
