' Loads project settings from m_gene and g_appdata (and print margins from dorlenexprint) into the
' form's radio buttons, check boxes and text boxes through the Tab* methods and ColmJointSet, and
' writes them back through the Project* methods. Tab methods map stored integer codes onto radio
' groups and 1/0 flags onto check boxes; Project methods do the reverse, writing a field only when
' the control disagrees with it and collecting that in a local Modify flag. When anything changed,
' a Project method sets m_gene.g_modify and, for settings that affect the results, m_CalcPeEnabled
' or m_CalcPnEnabled so a recalculation can follow. Two CheckedChanged handlers stop the user from
' clearing two print options. Option Compare Text makes the string comparisons below ignore letter
' case.
Option Compare Text

Imports zenteNix

Partial Public Class Frmdesign
    Inherits System.Windows.Forms.Form


    '***Warimasi***
    Private Sub TabWarimasi()
        Dim intData As Integer

        ' g_nejireindex packs the method group and its sub-option into one code 0–7: 0–4 pick
        ' optewallcalc0 plus opthensin0–4, 5 and 6 pick optewallcalc1 plus optquater0/1, and 7
        ' picks optewallcalc2, which has no sub-option. For example 6 checks optewallcalc1 and
        ' optquater1. A code outside 0–7 leaves every button as it was.
        intData = m_gene.g_nejireindex
        Select Case intData
            Case 0, 1, 2, 3, 4
                optewallcalc0.Checked = True
            Case 5, 6
                optewallcalc1.Checked = True
            Case 7
                optewallcalc2.Checked = True
        End Select
        Select Case intData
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
            Case 5
                optquater0.Checked = True
            Case 6
                optquater1.Checked = True
            Case 7
                ' Code 7 has no second-level button, so the same method button is checked again.
                optewallcalc2.Checked = True
        End Select
        chksujikai.Checked = (m_gene.g_katasujikai = 1)
        ' The text box is filled only while the option is on; otherwise it keeps its earlier text,
        ' and ProjectWarimasi still reads that text on save.
        If chksujikai.Checked = True Then
            txtsujikai.Text = m_gene.g_katasujikaivalue.ToString
        End If
        ' This flag lives in g_appdata, not in the project data m_gene.
        chk_kokuji1791.Checked = (g_appdata.g_sujikaiwarimasi = 1)
    End Sub
    '***Column***
    Private Sub TabColmCalc()
        Dim intData As Integer
        Dim Data As Single

        intData = m_gene.g_colmcalc
        ' Only 0 selects optcolmcalc1; every other stored value shows as optcolmcalc2, and
        ' ProjectColmCalc writes back just 0 or 1.
        Select Case intData
            Case 0
                optcolmcalc1.Checked = True
            Case Else
                optcolmcalc2.Checked = True
        End Select
        chkcolmzakutu.Checked = (m_gene.g_colmzakutu = 1)
        chkzakutuhei.Checked = (m_gene.g_zakutuhei = 1)
        Data = m_gene.g_colmgh
        ' The height is shown rounded to a whole number, so a stored fraction such as 2.6 appears
        ' as "3", and on save the parsed text may differ from the stored Single and replace it.
        txtcolmgh.Text = Data.ToString("0")
    End Sub
    '****Column Joint****
    Private Sub ColmJointSet()
        ' Codes 0–3 select one of four joint options; any other code leaves the group unchanged.
        Select Case m_gene.g_calckanamono
            Case 0
                optcolmjoint0.Checked = True
            Case 1
                optcolmjoint1.Checked = True
            Case 2
                optcolmjoint2.Checked = True
            Case 3
                optcolmjoint3.Checked = True
        End Select
        ' Shown as a whole number and read back with taoCInt in ProjectColmJoint.
        txtcolmjoint.Text = (m_gene.g_jwcolmjointplus).ToString("0")
        chkjointratio.Checked = (m_gene.g_jwcolmjointratio = 1)
        chkjointewall.Checked = (m_gene.g_jointewall = 1)
        '金物
        chkKanamono.Checked = (m_gene.g_kanamonocheck = 1)
        ' The three factors are shown with two decimals; ProjectColmJoint compares the parsed text
        ' with the stored Single, so a value with more decimals can come back different and also
        ' raise m_CalcPeEnabled.
        txtkanamonoB1.Text = (m_gene.g_kanamonobeta1).ToString("0.00")
        txtkanamonoB2.Text = (m_gene.g_kanamonobeta2).ToString("0.00")
        txtkanamonoB3.Text = (m_gene.g_kanamonobeta3).ToString("0.00")

    End Sub
    '*****横架材（羽子板）*************************
    Private Sub TabHorizon()
        ' Code 0 or 1 selects the horizon option; ProjectHorizon forces g_horizoncheck to 0 when
        ' code 0 is saved.
        Select Case m_gene.g_calchorizon
            Case 0
                opthorizon.Checked = True
            Case 1
                opthorizon_1.Checked = True
        End Select
        '羽子板ボルト
        chkhorizon.Checked = (m_gene.g_horizoncheck = 1)
        ' The sense is inverted: the box is checked when the stored flag is 0, and ProjectHorizon
        ' stores 0 for a checked box.
        chkhorizonfukinuke.Checked = (m_gene.g_horizonfukinuke = 0)
    End Sub
    '***Gerd***
    Private Sub TabGerd()

        txtgerdloss1.Text = (m_gene.g_gerdlossneda).ToString("0.00")
        txtgerdloss2.Text = (m_gene.g_gerdlossari).ToString("0.00")
        txtgerdloss3.Text = (m_gene.g_gerdlosshozo).ToString("0.00")

        ' Codes 0–3 map to optgerdzloss0–3 in order; other codes change nothing.
        Select Case m_gene.g_gerdzloss
            Case 0
                optgerdzloss0.Checked = True
            Case 1
                optgerdzloss1.Checked = True
            Case 2
                optgerdzloss2.Checked = True
            Case 3
                optgerdzloss3.Checked = True
        End Select

        ' Long-term ratio limits are shown with one decimal.
        txtgerdratiobend.Text = (m_gene.g_gerdbend).ToString("0.0")
        txtgerdratioshear.Text = (m_gene.g_gerdshear).ToString("0.0")
        txtgerdratiodelta.Text = (m_gene.g_gerddelta).ToString("0.0")

        ' The txtgerdratioshort* boxes get the second set of ratio limits, also with one decimal.
        txtgerdratioshortbend.Text = (m_gene.g_gerd_sbend).ToString("0.0")
        txtgerdratioshortshear.Text = (m_gene.g_gerd_sshear).ToString("0.0")
        txtgerdratioshortdelta.Text = (m_gene.g_gerd_sdelta).ToString("0.0")

    End Sub
    '***Tawami***
    Private Sub TabTawami()
        ' All six deflection limits are shown rounded to whole numbers.
        txtgerddeltagll.Text = (m_gene.g_haritawami).ToString("0")
        txtgerddeltagl7s.Text = (m_gene.g_haritawamisnow).ToString("0")
        txtgerddeltagls.Text = (m_gene.g_haritawamishort).ToString("0")
        txttarukideltagll.Text = (m_gene.g_moyatawami).ToString("0")
        txttarukidetals.Text = (m_gene.g_moyatawamisnow).ToString("0")
        txttarukiss.Text = (m_gene.g_moyatawamishort).ToString("0")
    End Sub
    '****************************
    Private Sub TabNeda()
        '***根太***
        chknedacalc.Checked = (g_appdata.g_nedacalc)
        ' The stored code is zero based while the button names start at 1: 0, 1, 2 select
        ' optneda1, optneda2, optneda3.
        Select Case g_appdata.g_nedacalcsys
            Case 0
                optneda1.Checked = True
            Case 1
                optneda2.Checked = True
            Case 2
                optneda3.Checked = True
        End Select
        '***垂木***
        chktarukicalc.Checked = (g_appdata.g_tarukicalc)
        ' Same offset as above: codes 0–2 select opttaruki1–3.
        Select Case g_appdata.g_tarukicalcsys
            Case 0
                opttaruki1.Checked = True
            Case 1
                opttaruki2.Checked = True
            Case 2
                opttaruki3.Checked = True
        End Select
        '***野地板***
        chkmoyacalc.Checked = (g_appdata.g_moyacalc)
        '***外装材***
        chkwindpeak.Checked = (g_appdata.g_windpeak = 1)
    End Sub
    '**********************************
    '   開口まわり付加*
    '
    '************************************
    Private Sub TabMerikomi()

        '****登録******
        chkewallcolm2.Checked = (g_appdata.g_merikomivalue = 1)
        '３ｘ６材登録
        Select Case g_appdata.g_merikomi
            ' 0 selects opthozo0 and 1 selects opthozo1; other values leave the pair unchanged.
            Case 0
                opthozo0.Checked = True
            Case 1
                opthozo1.Checked = True
        End Select

        '***チェック***
        Select Case g_appdata.g_merikomicheck
            ' The order is not sequential: 0 selects opthozo4, 1 selects opthozo2 and 2 selects
            ' opthozo3.
            Case 0
                opthozo4.Checked = True
            Case 1
                opthozo2.Checked = True
            Case 2
                opthozo3.Checked = True
        End Select
        '***G+Pチェック***
        Dim intdata As Integer
        ' intdata is reused for two independent 1/0 flags.
        intdata = g_appdata.g_gerdmerikomi
        chkfmgerd.Checked = (intdata = 1)
        '***固定荷重チェック***
        intdata = g_appdata.g_dodaimerikomi
        chkfmdodai.Checked = (intdata = 1)
    End Sub

    '**********************************
    '*特殊プログラム6・14**************
    '*****************************
    '****特殊プログラム**
    Private Sub TabSpecial()
        ' Name and comment strings are copied as they are, without formatting.
        txtezonename.Text = (m_gene.g_ezonespecialname)
        txtezonevalue.Text = (m_gene.g_ezonespecialvalue).ToString("0.00")
        txtbuildfactor.Text = (m_gene.g_ezonebuildfactor).ToString("0.00")
        txtbuildname.Text = (m_gene.g_ezonebuildname)
        txtcomment.Text = (m_gene.g_ezonecomment)
        ' Unlike the two factors above, this value uses ToString with no format, so it shows at
        ' full precision.
        txtotherfactor.Text = (m_gene.g_ezoneotherfactor.ToString)
        '***壁長一覧***
        '4.6地域の壁長計算
        chkreispecial.Checked = (m_gene.g_rei46special = 1)
        '***Ln
        txtreil33.Text = m_gene.g_rei46l3(2).ToString("0.00")
        ' Each box shows the array element one below its suffix, e.g. txtreil32 shows
        ' g_rei46l3(1); g_rei46l3, g_rei46l2 and g_rei46l1 need at least 3, 2 and 1 elements or
        ' indexing throws.
        txtreil32.Text = m_gene.g_rei46l3(1).ToString("0.00")
        txtreil31.Text = m_gene.g_rei46l3(0).ToString("0.00")
        txtreil22.Text = m_gene.g_rei46l2(1).ToString("0.00")
        txtreil21.Text = m_gene.g_rei46l2(0).ToString("0.00")
        txtreil11.Text = m_gene.g_rei46l1(0).ToString("0.00")
        '***Mn
        txtreih33.Text = m_gene.g_rei46h3(2).ToString("0.00")
        ' Same layout for the h arrays: txtreih3N shows g_rei46h3(N-1).
        txtreih32.Text = m_gene.g_rei46h3(1).ToString("0.00")
        txtreih31.Text = m_gene.g_rei46h3(0).ToString("0.00")
        txtreih22.Text = m_gene.g_rei46h2(1).ToString("0.00")
        txtreih21.Text = m_gene.g_rei46h2(0).ToString("0.00")
        txtreih11.Text = m_gene.g_rei46h1(0).ToString("0.00")

    End Sub
    '変形計算省略***
    Private Sub TabDeformPlan()
        Select Case m_gene.g_skipflor
            ' Codes 0, 1, 2 select optplan0, optplan1 and optskip; other codes leave the group
            ' unchanged.
            Case 0
                optplan0.Checked = True
            Case 1
                optplan1.Checked = True
            Case 2
                optskip.Checked = True
        End Select
        chkdeformarea.Checked = (m_gene.g_skiparea = 1)
        chkdeformmituke.Checked = (m_gene.g_skipmituke = 1)
        chkdeformrei46.Checked = (m_gene.g_skiprei46 = 1)
    End Sub

    '*******************'印刷チェック初期設定
    Private Sub TabPrint1()
        txtcovertitle.Text = (m_gene.g_covertitle)
        txtrogofile.Text = (m_gene.g_rogofile)
        chkrogocover.Checked = (m_gene.g_rogocover = 1)
        chkrogoheader.Checked = (m_gene.g_rogoheader = 1)
        ' Logo size is shown as whole numbers.
        txtrogowidth.Text = (m_gene.g_rogowidth).ToString("0")
        txtrogoheight.Text = (m_gene.g_rogoheigh).ToString("0")
        ' Margins come from the print settings in dorlenexprint, not from the project, and are
        ' shown with one decimal.
        txtleftmargin.Text = (dorlenexprint.g_leftmargin).ToString("0.0")
        txtrightmargin.Text = (dorlenexprint.g_rightmargin).ToString("0.0")
        txttopmargin.Text = (dorlenexprint.g_topmargin).ToString("0.0")
        txtbottommargin.Text = (dorlenexprint.g_bottommargin).ToString("0.0")
    End Sub
    '**********************************
    '*印刷チェック初期設定・荷重関連*******
    '*荷重、地耐力、垂木、G+P、横架材、梁
    Private Sub TabPrint2()


        Dim intData() As Integer
        Dim i As Integer

        ' Elements 0–3 of g_printutiwake drive four check boxes by position; extra elements are
        ' ignored, a shorter array leaves the remaining boxes untouched, and a Nothing array
        ' throws at Length.
        intData = m_gene.g_printutiwake
        '積雪
        For i = 0 To intData.Length - 1
            Select Case i
                Case 0
                    ' Loading a 0 here fires chkprintg_CheckedChanged if the box was checked, so
                    ' the box is turned back on with a warning.
                    chkprintg.Checked = (intData(i) = 1)
                Case 1
                    chkprintp1.Checked = (intData(i) = 1)
                Case 2
                    chkprintp2.Checked = (intData(i) = 1)
                Case 3
                    chkprintsnow.Checked = (intData(i) = 1)
            End Select
        Next
        '地耐力差
        chkdeadgosa.Checked = (m_gene.g_printdeadcheck = 1)
        ' The maximum is shown with no format, at full precision.
        txtdeadgosa.Text = (m_gene.g_printdeadmax).ToString
        '梁上端
        Dim intdata2 As Integer
        intdata2 = m_gene.g_printhorizon
        chkprinthorizon.Checked = (intdata2 = 1)

        '***G+getmixs

        Select Case m_gene.g_printharistress
            ' g_printharistress codes 0–2 select optgerdstress0–2; other codes change nothing.
            Case 0
                optgerdstress0.Checked = True
            Case 1
                optgerdstress1.Checked = True
            Case 2
                optgerdstress2.Checked = True
        End Select
        ' intData is reused for g_prnmixstress, whose elements 0–5 map by position onto six check
        ' boxes; extra elements are ignored.
        intData = m_gene.g_prnmixstress
        For i = 0 To intData.Length - 1
            Select Case i
                Case 0
                    chkgerdgp.Checked = (intData(i) = 1)
                Case 1
                    chkgerdgp7s.Checked = (intData(i) = 1)
                Case 2
                    chkgerdgps.Checked = (intData(i) = 1)
                Case 3
                    chkgerdgpk.Checked = (intData(i) = 1)
                Case 4
                    chkgerdgpsk.Checked = (intData(i) = 1)
                Case 5
                    chkgerdgpsw.Checked = (intData(i) = 1)
            End Select
        Next
        '荷重集計--
        chkprnloadno.Checked = (m_gene.g_prnloadno = 1)

        '***対応計算
        chkprngerdno.Checked = (m_gene.g_prngerdno = 1)
        '***根太番号***
        chkprntukano.Checked = (m_gene.g_prntukano = 1)
    End Sub


    ''' <summary>
    ''' Unchecking is undone: a beep and a warning label at the mouse position, then the box is
    ''' checked again. The re-check raises this event once more, but with Checked True it does
    ''' nothing, so there is no loop.
    ''' </summary>
    Private Sub chkprintg_CheckedChanged(sender As Object, e As EventArgs) Handles chkprintg.CheckedChanged
        If chkprintg.Checked = False Then
            Beep()
            taomsg.WarnigLabel("固定荷重は必須", Cursor.Position, Me)
            chkprintg.Checked = True
        End If
    End Sub

    ''' <summary>
    ''' Same guard as chkprintg: the G+P print option cannot be cleared.
    ''' </summary>
    Private Sub chkgerdgp_CheckedChanged(sender As Object, e As EventArgs) Handles chkgerdgp.CheckedChanged
        If chkgerdgp.Checked = False Then
            Beep()
            taomsg.WarnigLabel("G+Pは必須", Cursor.Position, Me)
            chkgerdgp.Checked = True
        End If
    End Sub

    '**********************************************
    '*（７）　対象材のみ表示　　　　　　　
    '**********************************************
    Private Sub ProjectZaiHin()
        ' Each block below uses the same test: (box.Checked = (flag = 1)) = False is true only
        ' when the box and the stored flag disagree. A stored value other than 1 counts as off, so
        ' a stored 2 with the box unchecked is left as 2.
        Dim Modify As Boolean = False
        '***地震力算出---------------*
        If (chkzaijisincalc.Checked = (m_gene.g_zaijisin = 1)) = False Then
            If (chkzaijisincalc.Checked = True) Then
                m_gene.g_zaijisin = 1
            Else
                m_gene.g_zaijisin = 0
            End If
            Modify = True
        End If
        If (chkzaihensin.Checked = (m_gene.g_zaihensin = 1)) = False Then
            If (chkzaihensin.Checked = True) Then
                m_gene.g_zaihensin = 1
            Else
                m_gene.g_zaihensin = 0
            End If
            Modify = True
        End If
        '***風圧力計算--------------*
        If (chkzaiwindcalc.Checked = (m_gene.g_zaiwind = 1)) = False Then
            If (chkzaiwindcalc.Checked = True) Then
                m_gene.g_zaiwind = 1
            Else
                m_gene.g_zaiwind = 0
            End If
            Modify = True
        End If
        '***加減--------------------*
        If txtzainvalue.Text <> m_gene.g_zaicolmplus.ToString Then
            m_gene.g_zaicolmplus = taovalue.taoCInt(txtzainvalue.Text)
            Modify = True
        End If
        '***軸力G+Pチェック
        If (chkzaifggerd.Checked = (m_gene.g_zaifggerd = 1)) = False Then
            If (chkzaifggerd.Checked = True) Then
                m_gene.g_zaifggerd = 1
            Else
                m_gene.g_zaifggerd = 0
            End If
            Modify = True
        End If
        '***ルーム名***5.3************************

        Dim txtAll As String = TaoListView2.GetItemData()
        ' The list items come back separated by CRLF and are stored as one comma-separated string;
        ' under Option Compare Text a change in letter case alone is not saved.
        txtAll = Replace(txtAll, vbCrLf, ",")
        If txtAll <> m_gene.g_roomnamelist Then
            m_gene.g_roomnamelist = txtAll
            Modify = True
        End If
        '***ルーム名照り合わせ***
        Dim intData As Integer = 0
        ' The check box becomes 1 or 0 before comparing with the stored integer.
        If chkroomzai.Checked = True Then intData = 1
        If intData <> m_gene.g_roomprint Then
            m_gene.g_roomprint = intData
            Modify = True
        End If


        '***間取計算用最小***6.28
        If chkcolmmind.Checked = (m_gene.g_colmmincheck = 1) = False Then
            ' The text box value is stored only when the check state changes; editing the number
            ' while the box stays checked leaves g_colmmind as it was. Unchecking stores 0.
            If (chkcolmmind.Checked = True) Then
                m_gene.g_colmmincheck = 1
                m_gene.g_colmmind = txtcolmmind.Text
            Else
                m_gene.g_colmmincheck = 0
                m_gene.g_colmmind = 0
            End If
            Modify = True
        End If

        ' g_modify is only ever set to True here, never cleared, so earlier changes are not lost
        ' by a later call with nothing changed.
        If (Modify = True) Then
            m_gene.g_modify = True
        End If
    End Sub

    ''' <summary>
    ''' Saves the seismic, balcony, brace and wind-length settings with the same compare-then-write
    ''' pattern; it sets g_modify but requests no recalculation.
    ''' </summary>
    Private Sub ProjectRei46()
        Dim dataSingle As Single
        Dim Modify As Boolean = False
        '***地震係数*jisin123 5 natural-----------*
        If (chkjisinln.Checked = (m_gene.g_jisinln1541 = 1)) = False Then
            If (chkjisinln.Checked = True) Then
                m_gene.g_jisinln1541 = 1
            Else
                m_gene.g_jisinln1541 = 0
            End If
            Modify = True
        End If
        '***地震係数、屋根60度-----------*
        If (chkjisinlnyane60.Checked = (m_gene.g_jisinln60 = 1)) = False Then
            If (chkjisinlnyane60.Checked = True) Then
                m_gene.g_jisinln60 = 1
            Else
                m_gene.g_jisinln60 = 0
            End If
            Modify = True
        End If

        '***バルコニー--------------------*
        If (chkbalcquater.Checked = (m_gene.g_balcquater = 1)) = False Then
            If (chkbalcquater.Checked = True) Then
                m_gene.g_balcquater = 1
            Else
                m_gene.g_balcquater = 0
            End If

            Modify = True
        End If
        '****4.6間取設定****6・14
        If (chkzaibrace.Checked = (m_gene.g_zaibrace = 1)) = False Then
            If (chkzaibrace.Checked = True) Then
                m_gene.g_zaibrace = 1
            Else
                m_gene.g_zaibrace = 0
            End If
            Modify = True
        End If

        '***風圧力計算***5.2
        dataSingle = taovalue.taoCSng(txtreiwindln.Text)
        ' Exact Single inequality: any difference between the parsed text and the stored length
        ' counts as a change.
        If (dataSingle <> m_gene.g_wzonelength) Then
            m_gene.g_wzonelength = dataSingle
            Modify = True
        End If

        If (Modify = True) Then
            m_gene.g_modify = True
        End If
    End Sub

    ''' <summary>
    ''' Saves wall-comparison, wall-position and display settings; it sets g_modify but no
    ''' recalculation flag.
    ''' </summary>
    Private Sub ProjectMituke()
        Dim dataSingle As Single
        Dim Modify As Boolean = False

        '***壁量比較***
        If (chkmitukeauto.Checked = (m_gene.g_mitukeauto = 1)) = False Then
            If (chkmitukeauto.Checked = True) Then
                m_gene.g_mitukeauto = 1
            Else
                m_gene.g_mitukeauto = 0
            End If
            Modify = True
        End If
        '****壁面位置***
        If (chkmituke.Checked = (m_gene.g_kabethichcheck = 1)) = False Then
            If (chkmituke.Checked = True) Then
                m_gene.g_kabethichcheck = 1
            Else
                m_gene.g_kabethichcheck = 0
            End If
            Modify = True
        End If

        '***間口比***
        dataSingle = taovalue.taoCSng(txtmituke.Text)
        ' The parsed width replaces the stored one on any exact difference.
        If (dataSingle <> m_gene.g_mitukewidth) Then
            m_gene.g_mitukewidth = dataSingle
            Modify = True
        End If

        '***表示***********************************
        '***開口隅***
        If (chknokiura.Checked = (m_gene.g_nokiura = 1)) = False Then
            If (chknokiura.Checked = True) Then
                m_gene.g_nokiura = 1
            Else
                m_gene.g_nokiura = 0
            End If
            Modify = True
        End If
        '***風圧用結果表示***
        If chkwindhoukou.Checked = (m_gene.g_windhoukou = 1) = False Then
            ' Without inner parentheses this still groups left to right, as (Checked = (flag = 1))
            ' = False, like the other tests.
            If (chkwindhoukou.Checked = True) Then
                m_gene.g_windhoukou = 1
            Else
                m_gene.g_windhoukou = 0
            End If
            Modify = True
        End If
        '***分類風***
        If (chkwindhensin.Checked = (m_gene.g_hensinwind = 1)) = False Then
            If (chkwindhensin.Checked = True) Then
                m_gene.g_hensinwind = 1
            Else
                m_gene.g_hensinwind = 0
                ' Turning off g_hensinwind also clears g_hensinreiwind, but the next block
                ' compares chkHensinReiWind with the cleared flag: if that box is still checked it
                ' sets the flag back to 1, so the reset only sticks when that box is unchecked.
                m_gene.g_hensinreiwind = 0
            End If
            Modify = True
        End If
        '***分類風***
        If (chkHensinReiWind.Checked = (m_gene.g_hensinreiwind = 1)) = False Then
            If (chkHensinReiWind.Checked = True) Then
                m_gene.g_hensinreiwind = 1
            Else
                m_gene.g_hensinreiwind = 0
            End If
            Modify = True
        End If

        '***分類風***
        If (chkKz.Checked = (m_gene.g_windkz = 1)) = False Then
            If (chkKz.Checked = True) Then
                m_gene.g_windkz = 1
            Else
                m_gene.g_windkz = 0
            End If
            Modify = True
        End If


        If (Modify = True) Then
            m_gene.g_modify = True
        End If

    End Sub

    Private Sub ProjectSnow()
        Dim Modify As Boolean = False
        Dim dataSingle As Single

        '***標準積雪***
        dataSingle = taovalue.taoCSng(txtSnowLpersent.Text)
        ' Each snow value is parsed and stored on any exact difference from the stored Single.
        If (dataSingle <> m_gene.g_snowlongvalue) Then
            m_gene.g_snowlongvalue = dataSingle
            Modify = True
        End If
        dataSingle = taovalue.taoCSng(txtSnowSpersent.Text)
        If (dataSingle <> m_gene.g_snowshortvalue) Then
            m_gene.g_snowshortvalue = dataSingle
            Modify = True
        End If

        If (chksnowLpercent.Checked = (m_gene.g_snowlcheck = 1)) = False Then
            If (chksnowLpercent.Checked = True) Then
                m_gene.g_snowlcheck = 1
            Else
                m_gene.g_snowlcheck = 0
            End If
            Modify = True
        End If
        If (chksnowSpercent.Checked = (m_gene.g_snowscheck = 1)) = False Then
            If (chksnowSpercent.Checked = True) Then
                m_gene.g_snowscheck = 1
            Else
                m_gene.g_snowscheck = 0
            End If
            Modify = True
        End If
        '***ルーフファクター***
        dataSingle = taovalue.taoCSng(txtSnowYaneFactor.Text)
        If (dataSingle <> m_gene.g_snowyanevalue) Then
            m_gene.g_snowyanevalue = dataSingle
            Modify = True
        End If
        '***雪勾配***
        If (chksnowroof60.Checked = (m_gene.g_snowroof60 = 1)) = False Then
            If (chksnowroof60.Checked = True) Then
                m_gene.g_snowroof60 = 1
            Else
                m_gene.g_snowroof60 = 0
            End If
            Modify = True
        End If
        If (chksnowroofbd.Checked = (m_gene.g_snowroofbd = 1)) = False Then
            If (chksnowroofbd.Checked = True) Then
                m_gene.g_snowroofbd = 1
            Else
                m_gene.g_snowroofbd = 0
            End If
            Modify = True
        End If

        '***バルコニー***
        dataSingle = taovalue.taoCSng(txtbalcsnowhei.Text)
        ' Only positive results are taken; zero or negative values leave the stored balcony height
        ' and weight as they were.
        If dataSingle > 0 Then
            If (dataSingle <> m_gene.g_balcsnowhei) Then
                m_gene.g_balcsnowhei = dataSingle
                Modify = True
            End If
        End If
        dataSingle = taovalue.taoCSng(txtbalcsnowwei.Text)
        If dataSingle > 0 Then
            If (dataSingle <> m_gene.g_balcsnowwei) Then
                m_gene.g_balcsnowwei = dataSingle
                Modify = True
            End If
        End If

        '***積雪再計算***
        If (Modify = True) Then
            m_gene.g_modify = Modify
            ' Any snow change also sets m_CalcPnEnabled, which no other method in this file
            ' touches.
            m_CalcPnEnabled = True
        End If

    End Sub

    Private Sub ProjectVertical()
        Dim Modify As Boolean = False
        Dim dataSingle As Single

        '***P壁***--------------------------*
        If (chkewallvalue7.Checked = (m_gene.g_calcewallvalue7 = 1)) = False Then
            If (chkewallvalue7.Checked = True) Then
                m_gene.g_calcewallvalue7 = 1
            Else
                m_gene.g_calcewallvalue7 = 0
            End If
            Modify = True
        End If
        If (chkbendwall.Checked = (m_gene.g_bendwall = 1)) = False Then
            If (chkbendwall.Checked = True) Then
                m_gene.g_bendwall = 1
            Else
                m_gene.g_bendwall = 0
            End If
            Modify = True
        End If
        ' Only the first two options set m_CalcPeEnabled; changes further down raise Modify but
        ' not this flag. It is only ever set to True here.
        If Modify Then m_CalcPeEnabled = Modify
        dataSingle = taovalue.taoCSng(txtminbend.Text)
        If (dataSingle <> m_gene.g_bendmin) Then
            m_gene.g_bendmin = dataSingle
            Modify = True
        End If
        If (chkbendall.Checked = (m_gene.g_bendallout = 1)) = False Then
            If (chkbendall.Checked = True) Then
                m_gene.g_bendallout = 1
            Else
                m_gene.g_bendallout = 0
            End If
            Modify = True
        End If
        If (chksoukan.Checked = (m_gene.g_calcsoukan = 1)) = False Then
            If (chksoukan.Checked = True) Then
                m_gene.g_calcsoukan = 1
            Else
                m_gene.g_calcsoukan = 0
            End If
            Modify = True
        End If
        If (chkgousei.Checked = (m_gene.g_calcgouseiritu = 1)) = False Then
            If (chkgousei.Checked = True) Then
                m_gene.g_calcgouseiritu = 1
            Else
                m_gene.g_calcgouseiritu = 0
            End If
            Modify = True
        End If
        '*Di計算、床材混在-----------*

        If grpmixstruct.Enabled = True Then
            ' The mixed-structure options are saved only while their group is enabled; otherwise
            ' the stored values stay as they are whatever the boxes show.
            If (chkmixbend.Checked = (m_gene.g_calcbendmix = 1)) = False Then
                If (chkmixbend.Checked = True) Then
                    m_gene.g_calcbendmix = 1
                Else
                    m_gene.g_calcbendmix = 0
                End If

                Modify = True
            End If
            If (chkmixwoodflor.Checked = (m_gene.g_mixflorwood = 1)) = False Then
                If (chkmixwoodflor.Checked = True) Then
                    m_gene.g_mixflorwood = 1
                Else
                    m_gene.g_mixflorwood = 0
                End If

                Modify = True
            End If
        End If

        If (Modify = True) Then
            m_gene.g_modify = Modify
        End If
    End Sub

    '**************************************************
    'Pwall設定値より仕様変更初期設定
    '種類変更
    '**************************************************
    Private Sub ProjectPwall()
        Dim Modify As Boolean = False
        Dim dataSingle As Single

        ' Saves the P-wall options and ceiling heights; every change sets g_modify, and
        ' m_CalcPeEnabled only when chkhinwall is checked.
        If (chkhinwall.Checked = (m_gene.g_calcpewall = 1)) = False Then
            If (chkhinwall.Checked = True) Then
                m_gene.g_calcpewall = 1
            Else
                m_gene.g_calcpewall = 0
            End If
            Modify = True
        End If
        '***腰壁***--------------------------------
        If (chkkosikabe.Checked = (m_gene.g_calckosikabe = 1)) = False Then
            If (chkkosikabe.Checked = True) Then
                m_gene.g_calckosikabe = 1
            Else
                m_gene.g_calckosikabe = 0
            End If
            Modify = True
        End If
        '1/4壁----------------------------
        If (chkquater.Checked = (m_gene.g_pewallquater = 1)) = False Then
            If (chkquater.Checked = True) Then
                m_gene.g_pewallquater = 1
            Else
                m_gene.g_pewallquater = 0
            End If
            Modify = True
        End If
        '***clmjoint-----------------
        If (CheckBox2.Checked = (m_gene.g_pewallclmjoint = 1)) = False Then
            ' CheckBox2 holds the column-joint flag for P-walls.
            If (CheckBox2.Checked = True) Then
                m_gene.g_pewallclmjoint = 1
            Else
                m_gene.g_pewallclmjoint = 0
            End If
            Modify = True
        End If

        '****天井高さ***5.12*
        '1.5
        dataSingle = taovalue.taoCSng(txtceling1.Text)
        ' g_ceilinghei needs at least three elements; txtceling1–3 map to indexes 0–2.
        If (dataSingle <> m_gene.g_ceilinghei(0)) Then
            m_gene.g_ceilinghei(0) = dataSingle
            Modify = True
        End If
        '1.6
        dataSingle = taovalue.taoCSng(txtceling2.Text)
        If (dataSingle <> m_gene.g_ceilinghei(1)) Then
            m_gene.g_ceilinghei(1) = dataSingle
            Modify = True
        End If
        '1.8
        dataSingle = taovalue.taoCSng(txtceling3.Text)
        If (dataSingle <> m_gene.g_ceilinghei(2)) Then
            m_gene.g_ceilinghei(2) = dataSingle
            Modify = True
        End If

        If (Modify = True) Then
            m_gene.g_modify = Modify
            ' Any change in this method requests the Pe recalculation, but only while chkhinwall
            ' is checked at save time.
            If chkhinwall.Checked Then m_CalcPeEnabled = Modify
        End If

    End Sub
    '*********************************
    Private Sub ProjectWarimasi()
        Dim Modify As Boolean = False
        Dim intData As Integer
        Dim dataSingle As Single

        ' Rebuilds the 0–7 code that TabWarimasi splits apart: the first checked button wins. If
        ' the checked group has no checked sub-option, or no method button is checked, intData
        ' stays 0.
        Select Case True
            Case optewallcalc0.Checked
                Select Case True
                    Case opthensin0.Checked
                        intData = 0
                    Case opthensin1.Checked
                        intData = 1
                    Case opthensin2.Checked
                        intData = 2
                    Case opthensin3.Checked
                        intData = 3
                    Case opthensin4.Checked
                        intData = 4
                End Select

            Case optewallcalc1.Checked
                Select Case True
                    Case optquater0.Checked
                        intData = 5
                    Case optquater1.Checked
                        intData = 6
                End Select
            Case optewallcalc2.Checked
                intData = 7
        End Select

        If (intData <> m_gene.g_nejireindex) Then
            m_gene.g_nejireindex = intData
            Modify = True
        End If


        '***每度変更**
        Select Case intData
            '***Ewall方法
            Case 0, 1, 2, 3, 4
                ' The calculation method is derived from the code every time: 0–4 give 0, 5–6 give
                ' 1, and 7 gives 2.
                If (m_gene.g_ewallcalcmethod <> 0) Then
                    m_gene.g_ewallcalcmethod = 0
                    Modify = True
                End If
            Case 5, 6
                If (m_gene.g_ewallcalcmethod <> 1) Then
                    m_gene.g_ewallcalcmethod = 1
                    Modify = True
                End If
            Case 7
                If (m_gene.g_ewallcalcmethod <> 2) Then
                    m_gene.g_ewallcalcmethod = 2
                    Modify = True
                End If
                '***Standerd.Poly
                If (CSng(m_gene.g_standerdco) < 0.3) Then
                    m_gene.g_standerdco = 0.3
                    Modify = True
                End If
        End Select
        '***Standerd.Poly
        If (intData < 7) Then
            If (CSng(m_gene.g_standerdco) >= 0.3) Then
                m_gene.g_standerdco = 0.2
                Modify = True
            End If
        End If

        '***方杖使用***-------------------*
        If (chksujikai.Checked = (m_gene.g_katasujikai = 1)) = False Then
            If (chksujikai.Checked = True) Then
                m_gene.g_katasujikai = 1
            Else
                m_gene.g_katasujikai = 0
            End If
            Modify = True
        End If

        ' The text is read whether or not chksujikai is checked, so an unchecked option can still
        ' change the stored value.
        dataSingle = taovalue.taoCSng(txtsujikai.Text)

        '***方杖値*-----------------------*
        If (CSng(dataSingle) <> m_gene.g_katasujikaivalue) Then
            m_gene.g_katasujikaivalue = dataSingle
            Modify = True
        End If

        ' This flag is stored in g_appdata, not in m_gene.
        If (chk_kokuji1791.Checked = (g_appdata.g_sujikaiwarimasi = 1)) = False Then
            If (chk_kokuji1791.Checked = True) Then
                g_appdata.g_sujikaiwarimasi = 1
            Else
                g_appdata.g_sujikaiwarimasi = 0
            End If
            Modify = True
        End If

        If (Modify = True) Then
            m_gene.g_modify = True
            ' Any change to these settings requests the Pe recalculation.
            m_CalcPeEnabled = Modify
        End If
    End Sub
    '****Column****
    Private Sub ProjectColmCalc()
        Dim Modify As Boolean = False
        Dim intData As Integer
        Dim dataSingle As Single

        ' If neither button is checked, the code defaults to 0.
        Select Case True
            Case optcolmcalc1.Checked
                intData = 0
            Case optcolmcalc2.Checked
                intData = 1
        End Select
        If (intData <> m_gene.g_colmcalc) Then
            m_gene.g_colmcalc = intData
            Modify = True
        End If

        If (chkcolmzakutu.Checked = (m_gene.g_colmzakutu = 1)) = False Then
            If (chkcolmzakutu.Checked = True) Then
                m_gene.g_colmzakutu = 1
            Else
                m_gene.g_colmzakutu = 0
            End If
            Modify = True
            ' Only the zakutu option and g_colmgh affect g_modify; of these only the zakutu change
            ' requests the Pe recalculation.
            m_CalcPeEnabled = Modify
        End If
        '****座屈*****
        If (chkzakutuhei.Checked = (m_gene.g_zakutuhei = 1)) = False Then
            If (chkzakutuhei.Checked = True) Then
                m_gene.g_zakutuhei = 1
            Else
                m_gene.g_zakutuhei = 0
            End If
            Modify = True
        End If

        dataSingle = taovalue.taoCSng(txtcolmgh.Text)
        If (dataSingle <> m_gene.g_colmgh) Then
            m_gene.g_colmgh = dataSingle
            Modify = True
        End If
        If (Modify = True) Then
            m_gene.g_modify = Modify
        End If


    End Sub

    Private Sub ProjectColmJoint()
        Dim Modify As Boolean = False
        Dim intData As Integer
        Dim dataSingle As Single

        ' The first checked of the four buttons gives codes 0–3; with none checked the code stays
        ' 0.
        Select Case True
            Case optcolmjoint0.Checked
                intData = 0
            Case optcolmjoint1.Checked
                intData = 1
            Case optcolmjoint2.Checked
                intData = 2
            Case optcolmjoint3.Checked
                intData = 3
        End Select
        If (intData <> m_gene.g_calckanamono) Then
            m_gene.g_calckanamono = intData
            Modify = True
        End If
        ' The text is parsed with taoCInt and stored on any difference.
        intData = taovalue.taoCInt(txtcolmjoint.Text)
        If (intData <> (m_gene.g_jwcolmjointplus)) Then
            m_gene.g_jwcolmjointplus = intData
            Modify = True
        End If
        '***比計算***
        If (chkjointratio.Checked = (m_gene.g_jwcolmjointratio = 1)) = False Then
            If (chkjointratio.Checked = True) Then
                m_gene.g_jwcolmjointratio = 1
            Else
                m_gene.g_jwcolmjointratio = 0
            End If
            Modify = True
            ' The ratio option and each of the three beta factors request the Pe recalculation;
            ' the other settings here only set g_modify.
            m_CalcPeEnabled = Modify
        End If
        '***jointewall***
        If (chkjointewall.Checked = (m_gene.g_jointewall = 1)) = False Then
            If (chkjointewall.Checked = True) Then
                m_gene.g_jointewall = 1
            Else
                m_gene.g_jointewall = 0
            End If
            Modify = True
        End If

        '****金物
        If (chkKanamono.Checked = (m_gene.g_kanamonocheck = 1)) = False Then
            If (chkKanamono.Checked = True) Then
                m_gene.g_kanamonocheck = 1
            Else
                m_gene.g_kanamonocheck = 0
            End If
            Modify = True
        End If

        dataSingle = taovalue.taoCSng(txtkanamonoB1.Text)
        If (dataSingle <> m_gene.g_kanamonobeta1) Then
            m_gene.g_kanamonobeta1 = dataSingle
            Modify = True
            m_CalcPeEnabled = Modify
        End If
        dataSingle = taovalue.taoCSng(txtkanamonoB2.Text)
        If (dataSingle <> m_gene.g_kanamonobeta2) Then
            m_gene.g_kanamonobeta2 = dataSingle
            Modify = True
            m_CalcPeEnabled = Modify
        End If
        dataSingle = taovalue.taoCSng(txtkanamonoB3.Text)
        If (dataSingle <> m_gene.g_kanamonobeta3) Then
            m_gene.g_kanamonobeta3 = dataSingle
            Modify = True
            m_CalcPeEnabled = Modify
        End If
        '***金物施工範囲
        If (chkcrossclm.Checked = (m_gene.g_kanamonovlcheck = 1)) = False Then
            ' chkcrossclm maps to g_kanamonovlcheck.
            If (chkcrossclm.Checked = True) Then
                m_gene.g_kanamonovlcheck = 1
            Else
                m_gene.g_kanamonovlcheck = 0
            End If
            Modify = True
        End If

        If (Modify = True) Then
            m_gene.g_modify = True
        End If
    End Sub

    '*****横架材（羽子板）****************************
    '設定値より・種類変更後の初期設定
    Private Sub ProjectHorizon()
        Dim Modify As Boolean = False
        Dim intData As Integer
        Select Case True
            Case opthorizon.Checked
                intData = 0
            Case opthorizon_1.Checked
                intData = 1
        End Select
        If (intData <> m_gene.g_calchorizon) Then
            m_gene.g_calchorizon = intData
            Modify = True
        End If
        ' With horizon option 0 the bolt check is forced off whatever chkhorizon shows; only
        ' option 1 takes the box's state.
        If (intData = 0) Then
            If (m_gene.g_horizoncheck = 1) Then
                m_gene.g_horizoncheck = 0
                Modify = True
            End If
        Else
            If (chkhorizon.Checked = (m_gene.g_horizoncheck = 1)) = False Then
                m_gene.g_horizoncheck = If(chkhorizon.Checked, 1, 0)
                Modify = True
            End If
        End If
        '***復元力***
        If (chkhorizonfukinuke.Checked = True) Then
            ' The numeric flag is tested as a Boolean, so any nonzero value with the box checked
            ' becomes 0. With the box unchecked only 0 becomes 1; another nonzero value such as 2
            ' is left unchanged.
            If (m_gene.g_horizonfukinuke) Then
                m_gene.g_horizonfukinuke = 0
                Modify = True
            End If
        Else
            If (m_gene.g_horizonfukinuke = 0) Then
                m_gene.g_horizonfukinuke = 1
                Modify = True
            End If
        End If
        ' As in the other Project methods, g_modify is only ever raised, never cleared.
        If (Modify = True) Then
            m_gene.g_modify = True
        End If
    End Sub

End Class
