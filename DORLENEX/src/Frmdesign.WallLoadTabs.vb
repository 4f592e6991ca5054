' Copies saved calculation settings from the shared m_gene object into the design form's tab
' controls and keeps related controls consistent as the user toggles them. Each Tab routine turns
' integer flags into checkbox states and numbers into formatted text. CheckedChanged handlers then
' pass states on to dependent controls. The undo and redo buttons forward to edit_undo, whose
' events set the buttons' Enabled state. Tabmituke can also write values back into m_gene.
Imports TaoWoodDan
Imports zenteNix.TaoFileDirectoryInfo
Imports taoprint
Imports tao_modman

Partial Public Class Frmdesign
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Declared WithEvents so the UndoEnabled and RedoEnabled Handles clauses bind to it. It must
    ''' be assigned before either button is clicked, because the click handlers call it without a
    ''' check.
    ''' </summary>
    Private WithEvents edit_undo As ClsEditUndo

#Region "Undo・Redo"
    Private Sub cmdundo_Click(sender As Object, e As EventArgs) Handles cmdundo.Click
        edit_undo.UndoJob()
    End Sub

    Private Sub cmdredo_Click(sender As Object, e As EventArgs) Handles cmdredo.Click
        edit_undo.RedoJob()
    End Sub

    ''' <summary>
    ''' The button state follows whatever edit_undo raises, so the form keeps no count of undo or
    ''' redo steps itself.
    ''' </summary>
    Private Sub edit_undo_UndoEnabled(e As Boolean) Handles edit_undo.UndoEnabled
        cmdundo.Enabled = e
    End Sub

    Private Sub edit_undo_RedoEnabled(e As Boolean) Handles edit_undo.RedoEnabled
        cmdredo.Enabled = e
    End Sub
#End Region

    ''' <summary>
    ''' A flag counts as on only when it equals 1, so 0, 2 or any other value leaves the box
    ''' unchecked. ZaiWindControlSet runs after chkzaiwindcalc is set, so its dependent controls
    ''' match the loaded wind flag.
    ''' </summary>
    Private Sub Tabzaihin()
        chkzaijisincalc.Checked = m_gene.g_zaijisin = 1
        chkzaihensin.Checked = m_gene.g_zaihensin = 1
        chkzaiwindcalc.Checked = m_gene.g_zaiwind = 1
        ZaiWindControlSet(chkzaiwindcalc.Checked)
        txtzainvalue.Text = m_gene.g_zaicolmplus.ToString
        chkzaifggerd.Checked = m_gene.g_zaifggerd = 1
        chkzaipeall.Checked = m_gene.g_zaipewall = 1
        chkcolmmind.Checked = m_gene.g_colmmincheck = 1
        txtcolmmind.Text = m_gene.g_colmmind.ToString
    End Sub

    Private Sub chkzaijisincalc_CheckedChanged(sender As Object, e As EventArgs) Handles chkzaijisincalc.CheckedChanged
        Dim isengaged As Boolean = chkzaijisincalc.Checked
        ' Setting Checked to a new value in code also raises this event. Loading the tab in
        ' Tabzaihin can therefore show or hide the "snow" and "gousei" pages.
        _tabPageManager.ChangeTabPageVisible("snow", isengaged)
        _tabPageManager.ChangeTabPageVisible("gousei", isengaged)
    End Sub

    Private Sub Tabrei46()
        chkjisinln.Checked = m_gene.g_jisinln1541 = 1
        chkjisinlnyane60.Checked = m_gene.g_jisinln60 = 1
        chkbalcquater.Checked = m_gene.g_balcquater = 1
        chkzaibrace.Checked = m_gene.g_zaibrace = 1
        ' The "0" format rounds to a whole number, so 12.6 shows as "13".
        txtreiwindln.Text = m_gene.g_wzonelength.ToString("0")
        Select Case g_appdata.g_reicalc
        End Select
    End Sub

    Private Sub Tabmituke()
        chkmitukeauto.Checked = m_gene.g_mitukeauto = 1
        chkmituke.Checked = m_gene.g_kabethichcheck = 1
        ' Three decimals are shown, so 0.91 appears as "0.910".
        txtmituke.Text = m_gene.g_mitukewidth.ToString("0.000")
        chknokiura.Checked = m_gene.g_nokiura = 1
        chkwindhoukou.Checked = m_gene.g_windhoukou = 1
        ' When g_apptype is 3 or more, or the wind flag is 1, the saved values are shown.
        ' Otherwise both m_gene flags are reset to 0, and the boxes are cleared and disabled.
        ' Loading this tab can therefore change the stored data.
        If g_apptype >= 3 OrElse m_gene.g_zaiwind = 1 Then
            chkwindhensin.Checked = m_gene.g_hensinwind = 1
            chkHensinReiWind.Checked = m_gene.g_hensinreiwind = 1
        Else
            m_gene.g_hensinwind = 0
            m_gene.g_hensinreiwind = 0
            chkwindhensin.Checked = m_gene.g_hensinwind = 1
            chkHensinReiWind.Checked = m_gene.g_hensinreiwind = 1
            chkwindhensin.Enabled = False
            chkHensinReiWind.Enabled = False
        End If
        chkKz.Checked = m_gene.g_windkz = 1
    End Sub

    ''' <summary>
    ''' Clearing this box also clears chkHensinReiWind. Checking it leaves the dependent box
    ''' unchanged.
    ''' </summary>
    Private Sub chkwindhensin_CheckedChanged(sender As Object, e As EventArgs) Handles chkwindhensin.CheckedChanged
        If chkwindhensin.Checked = False Then
            chkHensinReiWind.Checked = False
        End If
    End Sub

    Private Sub TabSnow()
        txtSnowLpersent.Text = m_gene.g_snowlongvalue.ToString("0.0")
        txtSnowSpersent.Text = m_gene.g_snowshortvalue.ToString("0.0")
        chksnowLpercent.Checked = m_gene.g_snowlcheck = 1
        chksnowSpercent.Checked = m_gene.g_snowscheck = 1
        ' The value 1.5 displays as "1.50".
        txtSnowYaneFactor.Text = m_gene.g_snowyanevalue.ToString("0.00")

        chksnowroof60.Checked = m_gene.g_snowroof60 = 1
        chksnowroofbd.Checked = m_gene.g_snowroofbd = 1
        txtbalcsnowhei.Text = m_gene.g_balcsnowhei.ToString("0")
        txtbalcsnowwei.Text = m_gene.g_balcsnowwei.ToString("0")
    End Sub

    Private Sub TabGousei()
        Dim nejiindex As Integer
        nejiindex = m_gene.g_ewallcalcmethod
        ' A method value outside 0 to 2 checks none of the three option buttons.
        Select Case nejiindex
            Case 0
                optewallcalc0.Checked = True
            Case 1
                optewallcalc1.Checked = True
            Case 2
                optewallcalc2.Checked = True
        End Select
        ' Method 0 enables grphensin, method 1 enables grpquater, and method 2 enables neither.
        grphensin.Enabled = (nejiindex = 0)
        grpquater.Enabled = (nejiindex = 1)

        ' Both groups read g_nejireindex: 0 to 4 select opthensin0 to 4, and 5 to 6 select
        ' optquater0 to 1. Forcing -1 for a disabled group skips its buttons. Example: with method
        ' 1 and index 5, the first Select matches nothing, and the second checks optquater0.
        nejiindex = m_gene.g_nejireindex
        If grphensin.Enabled = False Then nejiindex = -1
        Select Case nejiindex
            Case 0
                opthensin0.Checked = True
            Case 1
                opthensin1.Checked = True
            Case 2
                opthensin2.Checked = True
            Case 3
                opthensin3.Checked = True
            Case 4
                opthensin4.Checked = True
        End Select

        nejiindex = m_gene.g_nejireindex
        If grpquater.Enabled = False Then nejiindex = -1
        Select Case nejiindex
            Case 5
                optquater0.Checked = True
            Case 6
                optquater1.Checked = True
        End Select

        chksujikai.Checked = m_gene.g_katasujikai = 1
        txtsujikai.Text = m_gene.g_katasujikaivalue.ToString("0.00")
        ' When checked, the default format replaces the two-decimal text, so 2.5 shows as "2.5"
        ' rather than "2.50".
        If chksujikai.Checked = True Then txtsujikai.Text = m_gene.g_katasujikaivalue.ToString

        chk_kokuji1791.Checked = m_gene.g_sujikaiwarimasi = 1
    End Sub

    Private Sub TabVertical()
        chkewallvalue7.Checked = m_gene.g_calcewallvalue7 = 1
        chkbendwall.Checked = m_gene.g_bendwall = 1
        txtminbend.Text = m_gene.g_bendmin.ToString("0.00")
        chkbendall.Checked = m_gene.g_bendallout = 1
        chksoukan.Checked = m_gene.g_calcsoukan = 1
        chkgousei.Checked = m_gene.g_calcgouseiritu = 1

        ' The mixed-structure boxes are loaded only while grpmixstruct is enabled. Otherwise they
        ' keep their current state.
        If grpmixstruct.Enabled = True Then

            chkmixbend.Checked = m_gene.g_calcbendmix = 1
            chkmixwoodflor.Checked = m_gene.g_mixflorwood = 1
        End If
    End Sub

    Private Sub TabPwall()
        chkhinwall.Checked = m_gene.g_calcpewall = 1
        chkkosikabe.Checked = m_gene.g_calckosikabe = 1
        chkquater.Checked = m_gene.g_pewallquater = 1
        CheckBox2.Checked = m_gene.g_pewallclmjoint = 1
        ' g_ceilinghei is read at indices 0 to 3, so it needs at least four elements.
        txtceling1.Text = m_gene.g_ceilinghei(0).ToString("0.000")
        txtceling2.Text = m_gene.g_ceilinghei(1).ToString("0.000")
        txtceling3.Text = m_gene.g_ceilinghei(2).ToString("0.000")
        txtceling4.Text = m_gene.g_ceilinghei(3).ToString("0.000")
    End Sub

    ''' <summary>
    ''' Unchecking clears the three dependent boxes. Checking again reloads them from m_gene, not
    ''' from their previous on-screen state.
    ''' </summary>
    Private Sub chkhinwall_CheckedChanged(sender As Object, e As EventArgs) Handles chkhinwall.CheckedChanged
        Dim TRUE_FALSE As Boolean
        TRUE_FALSE = True
        Dim ischecked As Boolean = chkhinwall.Checked
        If ischecked = False Then
            chkkosikabe.Checked = ischecked
            chkquater.Checked = ischecked
            CheckBox2.Checked = ischecked
            Exit Sub
        End If
        If ischecked = TRUE_FALSE Then
            chkhinwall.Checked = ischecked
            chkkosikabe.Checked = m_gene.g_calckosikabe = 1
            chkquater.Checked = m_gene.g_pewallquater = 1
            CheckBox2.Checked = m_gene.g_pewallclmjoint = 1
        End If
    End Sub

End Class
