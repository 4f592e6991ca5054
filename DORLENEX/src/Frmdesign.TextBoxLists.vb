' Drives a design-settings dialog. Edits go into the working copy m_gene, and OK commits it to
' g_appdata only after the current tab passes validation; Cancel closes without committing. Three
' list builders put the form's text boxes into single-precision, integer and string arrays, attach
' a two-element ArrayList to most numeric boxes' Tag, and pass each array to taoeventhandler. Tab
' changes are guarded: SelectedIndexChanged records the current tab's name and text, and
' Deselecting and OK both use that state through DeselectingCheck. Option Compare Text makes the
' string = and <> tests here text-based rather than binary.
Option Compare Text
Imports zenteNix
Imports zenteNix.ZenteNix
Partial Public Class Frmdesign
    Inherits System.Windows.Forms.Form

    Private Sub ButOK_Click(sender As Object, e As EventArgs) Handles butOK.Click
        ' DeselectingCheck has already shown the warning when it returns True, so OK just returns
        ' and the dialog stays open with the faulty tab selected.
        If Me.DeselectingCheck() = True Then Exit Sub
        ' ProjectDataSet runs before the result flags are set and before g_appdata is replaced by
        ' m_gene.
        Call ProjectDataSet()
        m_Return = DialogResult.OK
        m_close = True
        If m_gene.g_modify = True Then g_appdata.g_modify = True
        ' g_appdata is replaced as a whole by the working copy.
        g_appdata = m_gene
        Me.Close()
    End Sub

    Private Sub ButCancel_Click(sender As Object, e As EventArgs) Handles butCancel.Click
        ' No validation runs on Cancel, so the dialog closes even while a tab holds invalid input,
        ' and g_appdata is left as it was.
        m_Return = DialogResult.Cancel
        m_close = True
        Me.Close()
    End Sub

    Private Sub AppTabVisibel()
        ' An upper bound of -1 gives an empty array, so for any app type not listed below the loop
        ' runs zero times and no page is hidden.
        Dim tabpagename(-1) As String
        Select Case g_apptype
            Case APPTYPE.WOODTYPE3, APPTYPE.WOODTYPE4
                ' For WOODTYPE3 and WOODTYPE4 these four named pages are hidden through the tab
                ' page manager.
                tabpagename = {"page0", "zaihin", "jisin", "zone"}
        End Select
        For i As Integer = 0 To tabpagename.Length - 1
            _tabPageManager.ChangeTabPageVisible(tabpagename(i), False)
        Next
    End Sub

    Private Sub AppTabEnaled()
        Dim jisin As Boolean
        jisin = (g_apptype >= APPTYPE.WOODTYPE2)
        ' Enabling relies on the APPTYPE values being ordered, so every type from WOODTYPE3 upward
        ' enables the bending-wall group.
        GroupControlsEnabled(grpbendwall, g_apptype >= APPTYPE.WOODTYPE3)
        ' The mixed-structure group follows g_appdata, not the working copy m_gene.
        GroupControlsEnabled(grpmixstruct, g_appdata.g_mixstruct)
    End Sub

    Private Sub SngTextBoxList()
        Dim i As Integer
        Dim j As Integer
        ' j is the last index of the fixed part of the array, so the first ReDim makes 28 slots
        ' (0–27).
        j = 27
        ReDim m_singletextbox(j)
        Dim ar As ArrayList
        Dim ar1 As ArrayList
        ar1 = New ArrayList
        ar1.Add(0.0F) '下限
        ' The upper entry is the negated story height; with g_height(1) = 2.8 the Tag becomes
        ' {0.0, -2.8}.
        ar1.Add(-g_height(1)) '上限
        ' ar is only another reference to ar1, so each Tag gets the list just built.
        ar = ar1
        txtceling1.Tag = ar
        m_singletextbox(0) = txtceling1
        m_singletextbox(1) = txtceling2
        m_singletextbox(2) = txtceling3
        m_singletextbox(3) = txtceling4
        ' g_totalkaisuu is the story count. Ceiling boxes beyond it are disabled and get no Tag
        ' here; with 2 stories, boxes 3 and 4 are disabled.
        If g_totalkaisuu > 1 Then '2階建
            ar1 = New ArrayList
            ar1.Add(0.0F) '下限
            ar1.Add(-g_height(2)) '上限
            ar = ar1
            txtceling2.Tag = ar
            If g_totalkaisuu > 2 Then '3階建
                ar1 = New ArrayList
                ar1.Add(0.0F) '下限
                ar1.Add(-g_height(3)) '上限
                ar = ar1
                txtceling3.Tag = ar
                If g_totalkaisuu > 3 Then '4階建
                    ar1 = New ArrayList
                    ar1.Add(0.0F) '下限
                    ar1.Add(-g_height(4)) '上限
                    ar = ar1
                    txtceling4.Tag = ar
                Else
                    m_singletextbox(3).Enabled = False
                End If
            Else
                m_singletextbox(2).Enabled = False
                m_singletextbox(3).Enabled = False
            End If
        Else '平家
            m_singletextbox(1).Enabled = False
            m_singletextbox(2).Enabled = False
            m_singletextbox(3).Enabled = False
        End If
        'zaihin
        'mituke
        ar1 = New ArrayList
        ar1.Add(0.0F) '下限
        ' From here on, the comments label the two entries long side and short side instead of
        ' lower and upper limit.
        ar1.Add(0.3F) '上限
        ar = ar1
        txtmituke.Tag = ar
        m_singletextbox(4) = txtmituke
        'reil_33
        ar1 = New ArrayList
        ar1.Add(0.18F) '長辺
        ar1.Add(0.18F) '短辺
        ar = ar1
        txtreil33.Tag = ar
        m_singletextbox(5) = txtreil33
        'reil_32
        ar1 = New ArrayList
        ar1.Add(0.34F) '長辺
        ar1.Add(0.34F) '短辺
        ar = ar1
        txtreil32.Tag = ar
        m_singletextbox(6) = txtreil32
        'reil_31
        ar1 = New ArrayList
        ar1.Add(0.46F) '長辺
        ar1.Add(0.46F) '短辺
        ar = ar1
        txtreil31.Tag = ar
        m_singletextbox(7) = txtreil31
        'reil_22
        ar1 = New ArrayList
        ar1.Add(0.15F) '長辺
        ar1.Add(0.15F) '短辺
        ar = ar1
        txtreil22.Tag = ar
        m_singletextbox(8) = txtreil22
        'reil_21
        ar1 = New ArrayList
        ar1.Add(0.29F) '長辺
        ar1.Add(0.29F) '短辺
        ar = ar1
        txtreil21.Tag = ar
        m_singletextbox(9) = txtreil21
        'reil_11
        ar1 = New ArrayList
        ar1.Add(0.11F) '長辺
        ar1.Add(0.11F) '短辺
        ar = ar1
        txtreil11.Tag = ar
        m_singletextbox(10) = txtreil11
        'reih_33
        ar1 = New ArrayList
        ar1.Add(0.24F) '長辺
        ar1.Add(0.24F) '短辺
        ar = ar1
        txtreih33.Tag = ar
        m_singletextbox(11) = txtreih33
        'reih_32
        ar1 = New ArrayList
        ar1.Add(0.39F) '長辺
        ar1.Add(0.39F) '短辺
        ar = ar1
        txtreih32.Tag = ar
        m_singletextbox(12) = txtreih32
        'reih_31
        ar1 = New ArrayList
        ar1.Add(0.5F) '長辺
        ar1.Add(0.5F) '短辺
        ar = ar1
        txtreih31.Tag = ar
        m_singletextbox(13) = txtreih31
        'reih_22
        ar1 = New ArrayList
        ar1.Add(0.21F) '長辺
        ar1.Add(0.21F) '短辺
        ar = ar1
        txtreih22.Tag = ar
        m_singletextbox(14) = txtreih22
        'reih_21
        ar1 = New ArrayList
        ar1.Add(0.33F) '長辺
        ar1.Add(0.33F) '短辺
        ar = ar1
        txtreih21.Tag = ar
        m_singletextbox(15) = txtreih21
        'reih_11
        ar1 = New ArrayList
        ar1.Add(0.15F) '長辺
        ar1.Add(0.15F) '短辺
        ar = ar1
        txtreih11.Tag = ar
        m_singletextbox(16) = txtreih11
        'zone
        'ezonevalue
        ar1 = New ArrayList
        ar1.Add(1.0F) '長辺
        ar1.Add(1.0F) '短辺
        ar = ar1
        txtezonevalue.Tag = ar
        m_singletextbox(17) = txtezonevalue
        'buildfactor
        txtbuildfactor.Tag = ar
        m_singletextbox(18) = txtbuildfactor
        'gerdloss1
        ar1 = New ArrayList
        ar1.Add(0.1F) '長辺
        ar1.Add(0.1F) '短辺
        ar = ar1
        txtgerdloss1.Tag = ar
        m_singletextbox(19) = txtgerdloss1
        'gerdloss2
        ar1 = New ArrayList
        ar1.Add(0.25F) '長辺
        ar1.Add(0.25F) '短辺
        ar = ar1
        txtgerdloss2.Tag = ar
        m_singletextbox(20) = txtgerdloss2
        'gerdloss3
        ar1 = New ArrayList
        ar1.Add(0.15F) '長辺
        ar1.Add(0.15F) '短辺
        ar = ar1
        txtgerdloss3.Tag = ar
        m_singletextbox(21) = txtgerdloss3
        'gerdratiobend
        ar1 = New ArrayList
        ar1.Add(0.0F) '長辺
        ar1.Add(1.0F) '短辺
        ar = ar1
        txtgerdratiobend.Tag = ar
        m_singletextbox(22) = txtgerdratiobend
        'gerdratioshear
        txtgerdratioshear.Tag = ar
        m_singletextbox(23) = txtgerdratioshear
        'gerdratiodelta
        txtgerdratiodelta.Tag = ar
        m_singletextbox(24) = txtgerdratiodelta
        'gerdratioshortbend
        txtgerdratioshortbend.Tag = ar
        m_singletextbox(25) = txtgerdratioshortbend
        'gerdratioshortshear
        txtgerdratioshortshear.Tag = ar
        m_singletextbox(26) = txtgerdratioshortshear
        'gerdratioshortdelta
        txtgerdratioshortdelta.Tag = ar
        m_singletextbox(27) = txtgerdratioshortdelta
        ' i is set to j here, so the i + 1 below gives 28 > 27 and the extended block always runs.
        i = 27

        'strct
        i = i + 1
        If i > j Then
            ' ReDim Preserve grows the array one slot at a time and keeps every entry assigned so
            ' far.
            ReDim Preserve m_singletextbox(i)
            ar1 = New ArrayList
            ' These entries are boxed Integer values, while the lists above hold Single; a reader
            ' of Tag sees mixed element types.
            ar1.Add(50) '初期値
            ar1.Add(75) '間隔
            ar = ar1
            txtreiwindln.Tag = ar
            m_singletextbox(i) = txtreiwindln
            'ze-snowlpercent
            i = i + 1
            ReDim Preserve m_singletextbox(i)
            ar1 = New ArrayList
            ar1.Add(70) '長
            ar1.Add(70) '短
            ar = ar1
            txtSnowLpersent.Tag = ar
            m_singletextbox(i) = txtSnowLpersent
            'ze-snowspercent
            i = i + 1
            ReDim Preserve m_singletextbox(i)
            ar1 = New ArrayList
            ar1.Add(35) '長
            ar1.Add(35) '短
            ar = ar1
            txtSnowSpersent.Tag = ar
            m_singletextbox(i) = txtSnowSpersent
            'snowyanefactor
            i = i + 1
            ReDim Preserve m_singletextbox(i)
            ar1 = New ArrayList
            ar1.Add(0) '長
            ar1.Add(0) '短
            ar = ar1
            txtSnowYaneFactor.Tag = ar
            m_singletextbox(i) = txtSnowYaneFactor
            'balcsnowhei
            i = i + 1
            ReDim Preserve m_singletextbox(i)
            ' Both balcony snow boxes reuse the {0, 0} list that was built for txtSnowYaneFactor.
            txtbalcsnowhei.Tag = ar
            m_singletextbox(i) = txtbalcsnowhei
            'snowwid
            i = i + 1
            ReDim Preserve m_singletextbox(i)
            txtbalcsnowwei.Tag = ar
            m_singletextbox(i) = txtbalcsnowwei
            'nejire
            i = i + 1
            ReDim Preserve m_singletextbox(i)
            ar1 = New ArrayList
            ar1.Add(0) '初期値
            ' 0.3 has no F suffix, so this entry is a Double next to an Integer in the same list.
            ar1.Add(0.3) '間隔
            ar = ar1
            txtNejire.Tag = ar
            m_singletextbox(i) = txtNejire
            'sujikai
            i = i + 1
            ReDim Preserve m_singletextbox(i)
            ar1 = New ArrayList
            ar1.Add(0) '初期値
            ar1.Add(3) '間隔
            ar = ar1
            txtsujikai.Tag = ar
            m_singletextbox(i) = txtsujikai

            'minbend
            i = i + 1
            ReDim Preserve m_singletextbox(i)
            ar1 = New ArrayList
            ' Again a Double (0.4) paired with an Integer (1).
            ar1.Add(0.4) '初期値
            ar1.Add(1) '間隔
            ar = ar1
            txtminbend.Tag = ar
            m_singletextbox(i) = txtminbend
            'colmgh
            i = i + 1
            ReDim Preserve m_singletextbox(i)
            ar1 = New ArrayList
            ar1.Add(0) '長
            ar1.Add(450) '短
            ar = ar1
            txtcolmgh.Tag = ar
            m_singletextbox(i) = txtcolmgh
            'gerddeltagll
            i = i + 1
            ReDim Preserve m_singletextbox(i)
            ar1 = New ArrayList
            ar1.Add(300) '長
            ar1.Add(300) '短
            ar = ar1
            txtgerddeltagll.Tag = ar
            m_singletextbox(i) = txtgerddeltagll
            'gerd_deltagl7s
            i = i + 1
            ReDim Preserve m_singletextbox(i)
            ' Shares the {300, 300} list with txtgerddeltagll.
            txtgerddeltagl7s.Tag = ar
            m_singletextbox(i) = txtgerddeltagl7s
            'gerd_deltagls
            i = i + 1
            ReDim Preserve m_singletextbox(i)
            ar1 = New ArrayList
            ar1.Add(225) '長
            ar1.Add(225) '短
            ar = ar1
            txtgerddeltagls.Tag = ar
            m_singletextbox(i) = txtgerddeltagls
            'tarukideltagll
            i = i + 1
            ReDim Preserve m_singletextbox(i)
            ar1 = New ArrayList
            ar1.Add(200) '長
            ar1.Add(200) '短
            ar = ar1
            txttarukideltagll.Tag = ar
            m_singletextbox(i) = txttarukideltagll
            'tarukidetals
            i = i + 1
            ReDim Preserve m_singletextbox(i)
            ' Shares the {200, 200} list with txttarukideltagll.
            txttarukidetals.Tag = ar
            m_singletextbox(i) = txttarukidetals
            'tarukiss
            i = i + 1
            ReDim Preserve m_singletextbox(i)
            ar1 = New ArrayList
            ar1.Add(150) '長
            ar1.Add(150) '短
            ar = ar1
            txttarukiss.Tag = ar
            m_singletextbox(i) = txttarukiss
            'kanamonoB1
            i = i + 1
            ' The list is built before the ReDim here; the order does not matter, because ReDim
            ' only resizes the array and the box is stored after it.
            ar1 = New ArrayList
            ar1.Add(0.5F) '長
            ar1.Add(0.5F) '短
            ar = ar1
            txtkanamonoB1.Tag = ar
            ReDim Preserve m_singletextbox(i)
            m_singletextbox(i) = txtkanamonoB1
            'kanamonoB2
            i = i + 1
            ar1 = New ArrayList
            ar1.Add(0.8F) '長
            ar1.Add(0.8F) '短
            ar = ar1
            txtkanamonoB2.Tag = ar
            ReDim Preserve m_singletextbox(i)
            m_singletextbox(i) = txtkanamonoB2
            'kanamonoB3
            i = i + 1
            ar1 = New ArrayList
            ar1.Add(1.0F) '長
            ar1.Add(1.0F) '短
            ar = ar1
            ReDim Preserve m_singletextbox(i)
            txtkanamonoB3.Tag = ar
            m_singletextbox(i) = txtkanamonoB3

        End If
        ' By this point the array ends at index 46, holding 47 boxes: 28 fixed entries plus 19
        ' added in the block.
        taoeventhandler.SingleTextBoxHandlerSet(m_singletextbox)
    End Sub

    Private Sub IntTextBoxList()
        Dim i As Integer
        Dim j As Integer
        Dim ar As ArrayList
        Dim ar1 As ArrayList
        ' Two fixed entries (indices 0 and 1) before the extended part.
        j = 1
        'zaihin
        ReDim m_integertextbox(j)

        ar1 = New ArrayList
        ar1.Add(0) '下限
        ar1.Add(0) '上限
        ar = ar1
        txtzainvalue.Tag = ar
        m_integertextbox(0) = txtzainvalue
        'colmjoint
        txtcolmjoint.Tag = ar
        m_integertextbox(1) = txtcolmjoint

        i = 1

        'strct
        i = i + 1

        ' i was set to j + 1 just above, so this condition is always True and indices 2 to 7 are
        ' always added.
        If i > j Then
            ar1 = New ArrayList
            ar1.Add(0) '下限
            ar1.Add(0) '上限
            ar = ar1
            ReDim Preserve m_integertextbox(i)
            txthozob.Tag = ar
            m_integertextbox(i) = txthozob

            i = i + 1
            ReDim Preserve m_integertextbox(i)
            ' txthozod reuses txthozob's {0, 0} list.
            txthozod.Tag = ar
            m_integertextbox(i) = txthozod

            i = i + 1
            ReDim Preserve m_integertextbox(i)
            ar1 = New ArrayList
            ar1.Add(0) '下限
            ar1.Add(30) '上限
            ar = ar1
            txtrogowidth.Tag = ar
            m_integertextbox(i) = txtrogowidth

            i = i + 1
            ReDim Preserve m_integertextbox(i)
            ar1 = New ArrayList
            ar1.Add(0) '下限
            ar1.Add(10) '上限
            ar = ar1
            txtrogoheight.Tag = ar
            m_integertextbox(i) = txtrogoheight

            i = i + 1
            ReDim Preserve m_integertextbox(i)
            ar1 = New ArrayList
            ar1.Add(0) '下限
            ar1.Add(200) '上限
            ar = ar1
            txtdeadgosa.Tag = ar
            m_integertextbox(i) = txtdeadgosa

            i = i + 1
            ReDim Preserve m_integertextbox(i)
            ar1 = New ArrayList
            ar1.Add(0) '下限
            ar1.Add(0) '上限
            ar = ar1
            txtcolmmind.Tag = ar
            m_integertextbox(i) = txtcolmmind

        End If
        ' The handler receives 8 boxes (indices 0–7).
        taoeventhandler.IntegerTextBoxHandlerSet(m_integertextbox)
    End Sub

    Private Sub StringTextBoxList()
        Dim j As Integer
        j = 3
        ' Four string boxes with no Tag lists, unlike the numeric arrays.
        ReDim m_stringtextbox(j)
        m_stringtextbox(0) = txtezonename
        m_stringtextbox(1) = txtbuildname
        m_stringtextbox(2) = txtcovertitle
        m_stringtextbox(3) = txtrogofile
        Call taoeventhandler.StringTextBoxHandlerSet(m_stringtextbox)
    End Sub

    Private Sub TabControl1_DrawItem(sender As Object, e As DrawItemEventArgs) Handles TabControl1.DrawItem
        ' Tab drawing is delegated to the manager that also hides pages in AppTabVisibel.
        Call _tabPageManager.TabPageDrawItem(sender, e)
    End Sub

    Private Sub chkgousei_CheckedChanged(sender As Object, e As EventArgs) Handles chkgousei.CheckedChanged
        ' Checking chkgousei forces chksoukan on; unchecking it leaves chksoukan as it is.
        If chkgousei.Checked = True Then chksoukan.Checked = True
    End Sub

    Private Sub chksoukan_CheckedChanged(sender As Object, e As EventArgs) Handles chksoukan.CheckedChanged
        If chksoukan.Checked = True Then
        End If
    End Sub

    Private Sub Cmdimage_Click(sender As Object, e As EventArgs) Handles cmdimage.Click
        '物理列挙体へ変換による複数拡張子選択の自己記述
        '自己記述型列挙体の生成{拡張子、表示名、フィルター番号}
        Dim fextype As New taofile.Appfiletype
        ' The filter lists five pairs in the same order as the filterindex values 1 to 5 assigned
        ' below.
        fextype.filter = "BMPファイル(*.bmp)|*.bmp|JPGファイル(*.jpg)|*.jpg|GIFファイル(*.gif)|*.gif|PNGファイル(*.png)|*.png|ICOファイル(*.ico)|*.ico"
        '拡張子配列の生成
        Dim exttype(4) As taofile.Appfiletype
        fextype.ext = "*.bmp"
        fextype.name = "BMPファイル(*.bmp)"
        fextype.filterindex = 1
        exttype(0) = fextype
        fextype.name = "JPGファイル(*.jpg)"
        fextype.ext = "*.jpg"
        fextype.filterindex = 2
        exttype(1) = fextype
        fextype.name = "GIFファイル(*.gif)"
        fextype.ext = "*.gif"
        fextype.filterindex = 3
        exttype(2) = fextype
        fextype.name = "PNGファイル(*.png)"
        fextype.ext = "*.png"
        fextype.filterindex = 4
        exttype(3) = fextype
        fextype.name = "ICOファイル(*.ico)"
        fextype.ext = "*.ico"
        fextype.filterindex = 5
        exttype(4) = fextype
        Dim msg As String = "ロゴ画像のファイルを選択ください"
        Dim Ac As New clsopensave
        Dim originalfilename As String = txtrogofile.Text
        ' ShowDialogA is given the owner form, a prompt, open mode and the extension table, and
        ' returns the chosen path as a string.
        Dim str As String = Ac.ShowDialogA(Me, msg, taofile.GetFileMode._OPEN, exttype, False, False)
        ' The text is overwritten when the box was blank or a path came back. Cancelling therefore
        ' keeps an existing logo path, but it writes the returned value into a blank box.
        If originalfilename = "" OrElse str <> "" Then txtrogofile.Text = str
        ' Ac is disposed once the returned path has been used.
        Ac.Dispose()
    End Sub


    'tabcontrol1.selectindexchange--------------------------------------------------
    Private Sub TabControl1_SelectedIndexChanged(sender As Object, e As EventArgs) Handles TabControl1.SelectedIndexChanged
        ' SelectedTab can be Nothing, for example while no page is shown, and the last recorded
        ' tab is then kept.
        If TabControl1.SelectedTab IsNot Nothing Then
            ' The name selects what TabPageCheck validates, and the text is used in the warning
            ' caption.
            m_currenttabname = TabControl1.SelectedTab.Name
            m_currenttabtext = TabControl1.SelectedTab.Text
        End If
    End Sub
    'tabcontrol1.deselecting--------------------------------------------------------
    Private Sub TabControl1_Deselecting(sender As Object, e As TabControlCancelEventArgs) Handles TabControl1.Deselecting
        Dim i As Boolean
        i = DeselectingCheck()
        ' Setting Cancel keeps the user on the current tab until its errors are corrected.
        e.Cancel = i
    End Sub
    Private Function DeselectingCheck() As Boolean
        Dim ernarray As String = ""
        ' TabPageCheck runs only after a tab has been recorded, and any text it returns is treated
        ' as the error message.
        If m_currenttabname <> "" Then ernarray = TabPageCheck()
        If ernarray <> "" Then
            ' The caption is the current tab's text followed by タブ, with the dialog as the owner.
            taomsg.WarningMsgShow(ernarray, m_currenttabtext + "タブ", "", Me)
        End If
        ' True means errors were found; both the Deselecting handler and ButOK_Click stop on True.
        Return (ernarray <> "")
    End Function


End Class
