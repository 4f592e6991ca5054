' Edits and runs joist (根太) stress calculations in a list-based form. Each list row is an
' eleven-field comma-separated record: name, span, pitch, member code, load, load choice, width,
' depth, species, cantilever flag and load-term choice. EditData builds a record from the
' controls, and Data2Control spreads a selected row back into them. Changing the member radio, the
' load choice or a load-term radio reloads or recomputes the load through LoadChange and
' WeightSet, and picking a species fills the Fb, Fs and E boxes. List rows reach
' g_appdata.g_clsneda only on a confirmed save at closing; calculation swaps them in for the run
' and then restores the stored rows.
Option Compare Text
Imports cyvaRia
Imports zenteNix.taocommon
Imports zenteNix.taoeventhandler
Imports zenteNix.taovalue
Imports zenteNix.taofile
Imports zenteNix.taostring
Imports zenteNix.taoListSubs
Imports zenteNix.taodatacheck
Imports zenteNix.taomsg

Public Class Frmneda

    '**************************************************************************
    '   根太の応力計算
    '**************************************************************************
    Private msg As String = ""
    ''' <summary>
    ''' The header, align and m_width arrays are index-matched, one entry per list column; the
    ''' twelve headers are one more than the eleven fields EditData writes, and the extra leading
    ''' one is labelled No.
    ''' </summary>
    Private header() As String = {"No", "計算名称", "スパン", "ピッチ", "床/バ", "荷重", "仕様", "B", "D", "樹種", "片持", "長短"}
    Private align() As String = {"l", "t", "r", "r", "r", "r", "r", "r", "r", "r", "r", "r"}
    Private m_width() As Integer = {4, -100, 6, 6, 0, 6, 6, 6, 6, 6, 6, 6}

    '----------------------------------------------------------------
    Private Sub init()
        'コンボ選択肢
        g_appdata.g_clsjyusyu.CombDataSet(cmbjyusyu)
        ' Starts with no species chosen, and cmbjyusyu_SelectedIndexChanged exits on -1, so the
        ' Fb, Fs and E boxes stay empty until a species is picked; LoadChange(0) below starts in
        ' floor mode with floor loads and the balcony-only radios disabled.
        cmbjyusyu.SelectedIndex = -1

        'テキストボックスのイベントハンドラーをセット
        TextBoxEventHandlerSet()

        '荷重種別のロード
        LoadChange(0)

        TaoListView1.TaoListViewUndoNew(True)

        DataListSet()
    End Sub

    '----------------------------------------------------------------
    Private Sub DataListSet()
        Dim member() As String = g_appdata.g_clsneda.NedaDataList()

        ' With no stored rows, one standard record is shown instead, and StanderdDataSet also
        ' loads that record into the edit controls.
        If member.Length = 0 Then
            member = StanderdDataSet()
        End If
        '個人のTaoListeviewに表示
        TaoListView1.TaoDataSet(member)

    End Sub
    '----------------------------------------------------------------
    Private Function StanderdDataSet() As String()
        Dim item As TaoNedaMember

        item = g_appdata.g_clsneda.StanderdData()

        ' The list row comes from the record's own SaveData, not from EditData, so it does not
        ' depend on the control values set below.
        Dim data As String = item.SaveData()

        txtname.Text = item.name
        txtspan.Text = item.span.ToString("0.000")
        txtpit.Text = item.pit.ToString
        optflor.Checked = (item.member = TaoMember.YUKA)
        txtweight.Text = item.weight.ToString
        txtb.Text = item.b.ToString
        txtd.Text = item.d.ToString
        Dim idx = item.woodno
        ' woodno is 1-based and the combo index 0-based, so woodno 3 selects index 2; the
        ' selection change fills Fb, Fs and E through WoodStressSet.
        cmbjyusyu.SelectedIndex = idx - 1
        chkcanty.Checked = (item.canty = 1)
        ' Only loadtype 0 sets a radio here; other values leave the load-term radios as they are.
        optlonggl.Checked = (item.loadtype = 0)
        ' Resetting to -1 first makes the next assignment raise SelectedIndexChanged even when the
        ' index is unchanged, so WeightSet rewrites txtweight from the load table.
        cmbload.SelectedIndex = -1
        cmbload.SelectedIndex = item.load - 1


        Return {data}


    End Function
    '----------------------------------------------------------------
    Private Sub cmbjyusyu_DrawItem(sender As Object, e As DrawItemEventArgs) Handles cmbjyusyu.DrawItem
        ' With OwnerDrawFixed this fires for each item as it is drawn, including dropdown rows, so
        ' it only draws the item text. e.Index is -1 when there is nothing to draw.
        Dim index As Integer = e.Index
        e.DrawBackground()
        If index >= 0 Then
            TextRenderer.DrawText(e.Graphics, cmbjyusyu.GetItemText(cmbjyusyu.Items(index)), e.Font, e.Bounds, e.ForeColor, TextFormatFlags.Left Or TextFormatFlags.VerticalCenter)
        End If
        e.DrawFocusRectangle()
    End Sub

    ''' <summary>
    ''' index is the 0-based species position; a negative index clears the three boxes.
    ''' </summary>
    Private Sub WoodStressSet(ByVal index As Integer)
        'コンボの選択に基づきFb,Fs,Eを表示ボックスに設定
        If index >= 0 Then
            ' Fb and Fs are shown with one decimal, E as a whole number.
            txtfb.Text = g_appdata.g_clsjyusyu.WoodFb(index).ToString("0.0")
            txtfs.Text = g_appdata.g_clsjyusyu.WoodFs(index).ToString("0.0")
            txtyoung.Text = g_appdata.g_clsjyusyu.WoodYoung(index).ToString("0")
        Else
            txtfb.Text = ""
            txtfs.Text = ""
            txtyoung.Text = ""
        End If

    End Sub
    '----------------------------------------------------------------
    Private Sub frmneda_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        'ラベルタイトルの色指定
        FormLabelTitleBackColor(lbltitle)

        '　コントロールのフォント指定
        FormFontSet(Me, 0, 0)

        '　フォームリサイズ
        FormSizeSet(Me)

        'リストビューヘッダセット
        TaoListView1.TaoHeaderInitSet(header, align, m_width, True)

        init()

        CombBoxList()
        DataListSet()


    End Sub

    '----------------------------------------------------------------
    Private Sub CombBoxList()
        Dim cmbli() As ComboBox = {cmbjyusyu, cmbload}

        ComboBoxEventHandler(cmbli)
    End Sub
    '----------------------------------------------------------------
    Private Sub WeightSet(ByVal siyouno As Integer)
        ' member 0 is floor and 1 balcony; canty picks the load term and is set only for balcony:
        ' long-term radio 0, optlonggls 1, optshort 2.
        Dim member As Integer = 0
        Dim canty As Integer = 0

        If optbalc.Checked Then
            member = 1
            If optlonggls.Checked Then
                canty = 1
            ElseIf optshort.Checked Then
                canty = 2
            End If
        End If
        '荷重
        Dim kajuu As Integer = g_appdata.g_clsneda.Weight(siyouno, member, canty)
        ' Example: balcony with optshort checked and load choice 2 shows Weight(2, 1, 2); a floor
        ' row always passes member 0 and canty 0.
        txtweight.Text = kajuu.ToString
    End Sub
    '----------------------------------------------------------------
    ' 部材の種別による荷重選択による荷重のロード
    '----------------------------------------------------------------
    Private Sub LoadChange(ByVal member As Integer)
        ' Clearing the items resets SelectedIndex to -1, so a load must be chosen again after
        ' every member switch.
        cmbload.Items.Clear()
        If member = 1 Then
            g_appdata.g_balcload.CombDataSet(cmbload, "")
            optlonggls.Enabled = True
            optshort.Enabled = True
            optbalc.Checked = True
        Else
            g_appdata.g_yukaload.CombDataSet(cmbload, "")
            optlonggls.Enabled = False
            optshort.Enabled = False
            ' Floor loads use only the long-term radio, so it is forced back on while the two
            ' balcony radios are disabled.
            optlonggl.Checked = True
            optflor.Checked = True
        End If
    End Sub

    '----------------------------------------------------------------
    Private Sub optbalc_CheckedChanged(sender As Object, e As EventArgs) Handles optbalc.CheckedChanged
        ' Runs on both check and uncheck, so leaving balcony mode reloads the floor loads.
        If optbalc.Checked Then
            LoadChange(1)
        Else
            LoadChange(0)
        End If
    End Sub

    '----------------------------------------------------------------
    Private Sub optlonggl_CheckedChanged(sender As Object, e As EventArgs) Handles optlonggls.CheckedChanged, optlonggl.CheckedChanged, optshort.CheckedChanged
        ' l is the 1-based load number; 0 means no load is chosen and nothing is recomputed. Each
        ' radio that changes state raises this handler, so one click can recompute twice.
        Dim l As Integer = cmbload.SelectedIndex + 1
        If l > 0 Then
            WeightSet(l)
        End If
    End Sub

    '----------------------------------------------------------------
    Private Sub cmbjyusyu_SelectedIndexChanged(sender As Object, e As EventArgs) Handles cmbjyusyu.SelectedIndexChanged
        Dim index As Integer = cmbjyusyu.SelectedIndex
        ' A -1 selection leaves the Fb, Fs and E boxes holding their previous values.
        If index < 0 Then Exit Sub
        WoodStressSet(index)
    End Sub
    '----------------------------------------------------------------
    Private Sub Data2Control(ByVal d() As String)

        ' Field order must match EditData, from d(0) name through d(10) load-term choice.
        txtname.Text = d(0)
        txtspan.Text = taoCSng(d(1)).ToString("0.000")
        txtpit.Text = taoCSng(d(2)).ToString("0")
        ' A member code equal to TaoMember.YUKA selects floor and any other selects balcony; a
        ' change of optbalc reloads cmbload through its handler.
        Dim ichi As Integer = d(3)
        If ichi = TaoMember.YUKA Then
            optflor.Checked = True
        Else
            optbalc.Checked = True
        End If
        txtweight.Text = taoCSng(d(4)).ToString("0")
        ichi = d(5)
        ' Set after the member radio because a member switch clears and refills cmbload; when the
        ' index changes, cmbload_SelectedIndexChanged rewrites txtweight from the load table,
        ' replacing the value set just above.
        cmbload.SelectedIndex = ichi - 1
        txtb.Text = taoCSng(d(6)).ToString("0")
        txtd.Text = taoCSng(d(7)).ToString("0")
        ichi = d(8)
        ' A stored species number of 0 gives -1, which leaves the stress boxes unchanged.
        cmbjyusyu.SelectedIndex = ichi - 1
        Dim canty As Integer = d(9)
        chkcanty.Checked = (canty = 1)
        ' Values other than 0, 1 or 2 leave the load-term radios untouched.
        Select Case CInt(d(10))
            Case 0
                optlonggl.Checked = True
            Case 1
                optlonggls.Checked = True
            Case 2
                optshort.Checked = True
        End Select
    End Sub
    '----------------------------------------------------------------
    Private Function CotrolCheck(ByVal edit As Integer) As String
        ' Returns the first failing check's message, or an empty string when all pass; edit 0
        ' means a new row.
        Dim msg As String = ""
        If txtname.Text = "" Then
            msg = "名称を入力ください"
            Return msg
        End If
        ' Only new rows are checked for a duplicate name through DataCheck, so an edited row can
        ' keep its own name.
        If edit = 0 Then
            msg = TaoListView1.DataCheck(1, txtname.Text)
            If msg <> "" Then
                Return msg
            End If
        End If

        '　スパン
        Dim sp As Single = taoCSng(txtspan.Text)
        If sp <= 0 Then
            msg = "スパンを確認ください"
            Return msg
        End If
        '　ピッチ
        Dim l As Integer = taoCInt(txtpit.Text)
        If l <= 0 Then
            msg = "間隔を確認ください"
            Return msg
        End If
        l = taoCInt(txtweight.Text)
        If l <= 0 Then
            msg = "荷重を確認ください"
            Return msg
        End If
        l = taoCInt(txtb.Text)
        If l <= 0 Then
            msg = "部材巾を確認ください"
            Return msg
        End If
        l = taoCInt(txtd.Text)
        If l <= 0 Then
            msg = "部材せいを確認ください"
            Return msg
        End If
        ' A species must be chosen; the load choice in cmbload is not checked, so EditData can
        ' store 0 for it.
        l = cmbjyusyu.SelectedIndex
        If l < 0 Then
            msg = "樹種を確認ください"
            Return msg
        End If


        Return msg
    End Function
    '----------------------------------------------------------------
    Private Function EditData() As String()
        ' data(10) gives eleven fields, written in the order Data2Control reads them.
        Dim data(10) As String
        data(0) = txtname.Text '名称
        data(1) = txtspan.Text
        data(2) = txtpit.Text
        If optflor.Checked Then
            ' The member code is written as a fixed number: 28 for floor, 29 for balcony.
            data(3) = "28"
        Else
            data(3) = "29"
        End If
        data(4) = txtweight.Text
        ' Combo positions are stored 1-based, so no selection is written as 0.
        Dim l As Integer = cmbload.SelectedIndex + 1
        data(5) = l.ToString
        data(6) = txtb.Text
        data(7) = txtd.Text
        l = cmbjyusyu.SelectedIndex + 1
        data(8) = l.ToString
        If chkcanty.Checked Then
            data(9) = "1"
        Else
            data(9) = "0"
        End If
        ' Select Case True takes the first checked radio; if none is checked, data(10) stays
        ' Nothing.
        Select Case True
            Case optlonggl.Checked
                data(10) = "0"
            Case optlonggls.Checked
                data(10) = "1"
            Case optshort.Checked
                data(10) = "2"
        End Select
        Return data
    End Function

    '----------------------------------------------------------------
    Private Sub TaoListView1_TaoAddClick(sender As Object, e As EventArgs) Handles TaoListView1.TaoAddClick
        '新規の時の検査
        msg = CotrolCheck(0)
        ' msg is the form-level field, shared with the edit handler.
        If msg = "" Then
            Dim arydata() As String = EditData()
            'データー追加
            TaoListView1.DataAdd(arydata)
        Else
            WarnigLabel(msg, Cursor.Position, Me)
        End If
    End Sub

    '----------------------------------------------------------------
    Private Sub TaoListView1_TaoEditClick(sender As Object, e As EventArgs) Handles TaoListView1.TaoEditClick
        Dim indexs As ArrayList = TaoListView1.SelectedIndexes2Array
        If indexs.Count = 0 Then Exit Sub
        ' Only the first selected row is edited.
        Dim idx As Integer = indexs(0)

        '　変更時の検査
        msg = CotrolCheck(1)
        ' Edit mode skips the duplicate-name check, and the row at idx is replaced.
        If msg = "" AndAlso idx >= 0 Then
            Dim arydata() As String = EditData()
            'データー変更
            TaoListView1.DataEdit(arydata, idx)
        Else
            WarnigLabel(msg, Cursor.Position, Me)
        End If

    End Sub
    '----------------------------------------------------------------
    Private Sub cmdexit_Click(sender As Object, e As EventArgs) Handles cmdexit.Click
        Me.Close()

    End Sub

    ''' <summary>
    ''' Returns True to cancel closing. With no list changes it closes without asking; Cancel keeps
    ''' the form open; Yes writes all list rows to g_clsneda and sets g_modify; No closes and drops
    ''' the list changes.
    ''' </summary>
    Private Function SaveCheck() As Boolean

        If Not TaoListView1.GettaoModify Then Return False
        Dim yn As System.Windows.Forms.DialogResult = SaveCheckMsgShow("保存確認",
                                          "変更を保存しますか？", Me)
        If yn = DialogResult.Cancel Then Return True
        If yn = DialogResult.Yes Then
            Dim data() As String = TaoListView1.GetItemDataes()
            g_appdata.g_clsneda.Add(data)
            g_appdata.g_modify = True
        End If

        Return False

    End Function
    ''' <summary>
    ''' SelectedIndex -1, as after LoadChange clears the items, is skipped; otherwise the 1-based
    ''' load number goes to WeightSet.
    ''' </summary>
    Private Sub cmbload_SelectedIndexChanged(sender As Object, e As EventArgs) Handles cmbload.SelectedIndexChanged
        Dim l As Integer = cmbload.SelectedIndex
        If l = -1 Then Exit Sub
        WeightSet(l + 1)
    End Sub
    '----------------------------------------------------------------
    Private Sub TextBoxEventHandlerSet()

        ' Name takes string input, span and pitch single-precision input, and load, width and
        ' depth integer input.
        Dim txtlist() As TextBox = {txtname}
        StringTextBoxHandlerSet(txtlist)
        Dim singl() As TextBox = {txtspan, txtpit}
        SingleTextBoxHandlerSet(singl)
        Dim integ() As TextBox = {txtweight, txtb, txtd}
        IntegerTextBoxHandlerSet(integ)

    End Sub

    Private Sub Frmneda_FormClosing(sender As Object, e As FormClosingEventArgs) Handles MyBase.FormClosing
        ' SaveCheck returning True cancels the close.
        e.Cancel = SaveCheck()

    End Sub

    Private Sub cmdcalc_Click(sender As Object, e As EventArgs) Handles cmdcalc.Click
        ' The stored rows are kept so the calculation can run on the current list rows without
        ' making them the saved data.
        Dim saved() As String = g_appdata.g_clsneda.NedaDataList()
        Dim data() As String = TaoListView1.GetItemDataes()
        g_appdata.g_clsneda.Add(data)

        Try
            taowood4print.StartDoc("根太")
            ' If StartDoc or Calc throws, EndDoc is skipped, but the Finally block still restores
            ' the stored rows.
            g_appdata.g_clsneda.Calc()
            taowood4print.EndDoc(Me)
        Finally
            ' The stored rows are put back so only SaveCheck keeps list changes.
            g_appdata.g_clsneda.Add(saved)
        End Try
    End Sub

    Private Sub TaoListView1_taoItemsSelectedIndexCollection(sender As Object, indexs As ListView.SelectedIndexCollection) Handles TaoListView1.taoItemsSelectedIndexCollection
        Dim data() As String

        ' l is the last selected position; -1 means nothing is selected.
        Dim l As Integer = indexs.Count - 1
        If l < 0 Then Exit Sub

        Dim n As Integer = indexs(0)

        Dim onedata As String = TaoListView1.GetOneLineData(n)

        ' The row text is split on commas into the fields Data2Control expects.
        data = Split(onedata, ",")

        'コントロールにデータセット
        Data2Control(data)
    End Sub

End Class
