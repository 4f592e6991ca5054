' Shows the walls and beams of the stiffness-reduction calculation held in g_appdata.g_clsbend,
' lets the user edit beam width, depth and species in the beam list, and reruns the calculation
' and printout. Load copies global settings into the controls and fills both lists from g_clsbend.
' Edits first land in the list rows; GerdDataReSet then copies row fields 6 to 8 back into
' g_clsbend, so it has to run before Calc for those edits to count. Closing asks about unsaved
' list changes, then writes the checkboxes and minimum coefficient back to the globals, setting
' g_modify only for values that changed.
Option Compare Text
Public Class frmbend
    ''' <summary>
    ''' 表示データ編集用
    ''' </summary>
    ''' <remarks></remarks>
    Dim m_gerdeditdata() As String
    ''' <summary>
    ''' Chooses how the bulk edit works: -1 requires both width and depth, 7 applies only the width
    ''' and 8 applies only the depth.
    ''' </summary>
    Dim m_subselectindex As Integer = -1
    ''' <summary>
    ''' Passed to TaoListViewGerd.SubEditIndexListSet and rebuilt on every GerdListSet call.
    ''' </summary>
    Dim m_subeditindex As New ArrayList
    ''' <summary>
    ''' Set by GerdDataEditSet and cleared by GerdDataReSet; when it is still True at close, the
    ''' list rows are written back to g_clsbend.
    ''' </summary>
    Dim m_memberchange As Boolean = False
    ''' <summary>
    ''' 壁一覧の表示
    ''' </summary>
    ''' <remarks></remarks>
    Private Sub BendWallSet()
        Dim nonrigid As ArrayList = New ArrayList
        ' BendWallData fills nonrigid, which WallListSet hands to the list as its grayitems.
        Dim walldata() As String = g_appdata.g_clsbend.BendWallData(nonrigid)
        '
        ''壁リストの設定
        WallListSet(walldata, nonrigid)
    End Sub
    ''' <summary>
    ''' 梁一覧の表示
    ''' </summary>
    ''' <remarks></remarks>
    Private Sub BendGirdSet()
        Dim nonrigid As ArrayList = New ArrayList
        Dim gerddata() As String = g_appdata.g_clsbend.BendGirdData(nonrigid)
        '
        ''梁リストの設定
        GerdListSet(gerddata, nonrigid)
    End Sub
    ''' <summary>
    ''' 梁一覧の最後がリセットされている場合に自動更新する
    ''' </summary>
    ''' <remarks></remarks>
    Private Sub BendGirdReSet()
        ' The rows currently shown are compared with fresh data from g_clsbend, and the list is
        ' reloaded only when they differ.
        Dim oldgerds() As String = TaoListViewGerd.GetItemDataes
        Dim nonrigid As ArrayList = New ArrayList
        Dim curgerds() As String = g_appdata.g_clsbend.BendGirdData(nonrigid)
        ' Joining with spaces turns each set into one string; under Option Compare Text the
        ' comparison ignores case.
        If Join(oldgerds, " ") <> Join(curgerds, " ") Then
            ' TaoDataUndoSet is used here rather than GerdListSet, so the column setup and undo
            ' configuration are not rebuilt.
            TaoListViewGerd.TaoDataUndoSet(curgerds)
        End If
    End Sub

    Private Sub CombBoxList()
        Dim cmbs() As ComboBox = {cmbwoodb, cmbwoodd, cmbwoodname}
        ' The width, depth and species combos share one event handler setup.
        Call zenteNix.taoeventhandler.ComboBoxEventHandler(cmbs)
    End Sub
    Private Sub Init()
        ''コンボボックスイベント設定
        CombBoxList()
        ''樹種
        g_appdata.g_clsjyusyu.CombDataSet(cmbwoodname)
        ''梁巾
        Call taowood4.GerdWidthList(cmbwoodb)
        ''梁せい
        Call taowood4.GerdHeightList(cmbwoodd)
        lblmsg.Text = ""

        ' mixgerdb refers to the same ArrayList as mixrange, and the text box Tag holds {0, 3000}
        ' when the integer handler is attached.
        Dim mixrange As New ArrayList
        mixrange.Add(0)
        mixrange.Add(3000)
        Dim mixgerdb As ArrayList = mixrange
        txtmixgerd.Tag = mixgerdb
        Call zenteNix.taoeventhandler.IntegerTextBoxHandlerSet(txtmixgerd)
        '
    End Sub
    ''' <summary>
    ''' フォームロード
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    ''' <remarks></remarks>
    Private Sub Frmbend_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Me.Load
        Call taoeventhandler.FormLabelTitleBackColor(lbltitle)
        ' The coefficient is shown with two decimals, for example 0.5 becomes "0.50".
        txtminrigit.Text = g_appdata.g_bendmin.ToString("0.00")
        '
        chkcalconly.Checked = g_appdata.g_bendallout = 1
        ' Setting Checked raises CheckedChanged when the value changes, and that handler also
        ' copies the flag into g_clsbend.
        chkbendwall.Checked = g_appdata.g_bendwall = 1

        ''フォームのdpi対応
        ''フォントサイズ　クライアントサイズ設定
        Call taocommon.FormFontSet(Me, 0, 0)
        ' Font and size are set before the position, so FormPosSet works with the final size.
        Call taowood4.FormSizeSet(Me)
        ''位置設定
        Call taowooddata.FormPosSet(Me, 2)
        '    
        ''初期化
        Init()
        ''壁一覧の表示
        BendWallSet()
        ''梁一覧の表示
        BendGirdSet()
        '
        chkcalconly.Checked = (g_appdata.g_bendallout = 1)
        '' フォームの表示位置を移動
        ''入力中の長計算書に重ならないように移動
        Dim pt As Point = Taomainin.Location
        ' Right-aligns this form with Taomainin, for example main X=100, width 1200 and this width
        ' 500 give X=800.
        pt.X = pt.X + (Taomainin.Width - Width)
        Location = pt
    End Sub
    ''' <summary>
    ''' 閉じる(&X)
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    ''' <remarks></remarks>
    Private Sub Cmdexit_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdexit.Click
        Me.Close()
    End Sub
    Private Sub frmbend_FormClosing(sender As Object, e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing
        ' SaveCheck returns True only when the user cancels, which keeps the form open.
        e.Cancel = SaveCheck()
        If Not e.Cancel Then
            ' Bulk edits from TaoEditClick are pushed to g_clsbend here even if SaveCheck did not
            ' write them.
            If m_memberchange Then
                ''ヘッダーに表示している梁リストを更新する
                Call GerdDataReSet()
            End If
            '' プレビュー内容を変更しているか
            If chkcalconly.Checked <> (g_appdata.g_bendallout = 1) Then
                If chkcalconly.Checked Then
                    g_appdata.g_bendallout = 1
                Else
                    g_appdata.g_bendallout = 0
                End If
                g_appdata.g_modify = True
            End If
            '' 準耐力壁を自動計算にいれるか
            If chkbendwall.Checked <> (g_appdata.g_bendwall = 1) Then
                If chkbendwall.Checked Then
                    g_appdata.g_bendwall = 1
                Else
                    g_appdata.g_bendwall = 0
                End If
                g_appdata.g_modify = True
            End If
            '' 最小低減係数を変更しているか??
            Dim cmin As Single = zenteNix.taovalue.taoCSng(txtminrigit.Text)
            If g_appdata.g_bendmin <> cmin Then
                g_appdata.g_bendmin = cmin
                g_appdata.g_modify = True
            End If
        End If
    End Sub
    ''' <summary>
    ''' One owner-draw handler serves all three combos.
    ''' </summary>
    Private Sub Cmbwoodname_DrawItem(ByVal sender As Object, ByVal e As System.Windows.Forms.DrawItemEventArgs) Handles cmbwoodb.DrawItem, cmbwoodd.DrawItem, cmbwoodname.DrawItem
        '選択されているもの？
        Call zenteNix.taoeventhandler.ComboSelectColor(sender, e)
    End Sub
    ''' <summary>
    ''' Order matters: the list rows are written to g_clsbend, the options are set, Calc runs, and
    ''' BendBeamWallOut prints between StartDoc and EndDoc, with both lists refreshed before EndDoc.
    ''' </summary>
    Private Sub Cmdbendcalc_Click(sender As System.Object, e As System.EventArgs) Handles cmdbendcalc.Click
        ''取り外した梁をリセットする
        Call GerdDataReSet()
        '' 梁断面設定をクラスに設定
        If chkcalconly.Checked Then
            g_appdata.g_clsbend.m_bendall = 1
        Else
            g_appdata.g_clsbend.m_bendall = 0
        End If
        ''準耐力壁を自動計算にいれるか
        If chkbendwall.Checked Then
            g_appdata.g_clsbend.m_bendwall = 1
        Else
            g_appdata.g_clsbend.m_bendwall = 0
        End If
        ''最小低減係数を設定
        Dim cmin As Single = zenteNix.taovalue.taoCSng(txtminrigit.Text)
        g_appdata.g_clsbend.m_minck = cmin
        ' g_modify is checked before the assignment, because the comparison needs the old value.
        If g_appdata.g_bendmin <> cmin Then g_appdata.g_modify = True
        g_appdata.g_bendmin = cmin
        '' 計算
        g_appdata.g_clsbend.Calc()
        ''計算書の表示
        Call taowood4print.StartDoc("耐力壁支持梁図")
        g_appdata.g_clsbend.BendBeamWallOut()

        ''出力用壁データの更新
        BendWallSet()
        ''梁一覧の表示
        ''プレビューの後データが元に戻ったら再設定（最後の表示用データでの判断）
        BendGirdReSet()
        '
        taowood4print.EndDoc(Me)
    End Sub
    ''' <summary>
    ''' 対象壁のリストを設定する
    ''' </summary>
    ''' <remarks></remarks>
    Private Sub WallListSet(walldata() As String, nonrigid As ArrayList)
        ' The column names, type codes and widths are parallel arrays of 13 entries each and must
        ' stay the same length.
        Dim lstcolnames() As String = {"No", "階", "耐力壁", "準耐力壁", "X1", "Y1", "X2", "Y2", _
                                       "倍率1", "倍率2", "正方向", "逆方向", "グループ"}
        Dim lsttypes() As String = {"l", "i", "i", "i", "t", "t", "t", "t", _
                                    "s", "s", "s", "s", "i"}
        Dim lstwidths() As Integer = {4, 3, 8, 8, 8, 8, 8, 8, _
                                      8, 8, 8, 8, 8}
        TaoListViewEw.grayitems = nonrigid
        TaoListViewEw.TaoDataSet(lstcolnames, lsttypes, lstwidths, walldata)
    End Sub
    Private Sub GerdListSet(gerddata() As String, nonrigid As ArrayList)
        ' The same 13-entry rule applies here; column 10 (梁種別) is the one read in TaoColumnSelect
        ' to skip RCHARI rows.
        Dim lstcolnames() As String = {"No", "階", "梁No", "X1", "Y1", "X2", "Y2", _
                                       "梁巾", "梁せい", "樹種", "梁種別", "壁リスト", "グループ"}
        Dim lsttypes() As String = {"l", "i", "i", "t", "t", "t", "t", _
                                    "i", "i", "i", "i", "t", "i"}
        Dim lstwidths() As Integer = {4, 3, 5, 8, 8, 8, 8, _
                                      8, 6, 14, 0, -30, 8}
        ''Undo対応
        m_subeditindex = New ArrayList From {-1, -1, -1, -1, -1, -1, 1, 1, 1, -1, -1}
        Call TaoListViewGerd.SubEditIndexListSet(m_subeditindex)
        ''ListView内の履歴の使用設定
        Call TaoListViewGerd.TaoListViewUndoNew(True)
        TaoListViewGerd.grayitems = nonrigid
        TaoListViewGerd.TaoDataSet(lstcolnames, lsttypes, lstwidths, gerddata)
    End Sub
    ''' <summary>
    ''' 梁一覧の全行選択で梁巾、梁せい、樹種を一度に編集する
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    ''' <remarks></remarks>
    Private Sub TaoListViewGerd_TaoEditClick(sender As System.Object, e As System.EventArgs) Handles TaoListViewGerd.TaoEditClick
        Dim indexs As ArrayList = TaoListViewGerd.SelectedIndexes2Array
        ' Nothing is done with no selection.
        If indexs Is Nothing OrElse indexs.Count = 0 Then
            Exit Sub
        End If

        Dim newgerdb As String = cmbwoodb.Text
        Dim newgerdd As String = cmbwoodd.Text
        If m_subselectindex = -1 Then
            ' In both-fields mode an empty combo stops the whole edit before any row changes.
            If newgerdb = "" Then
                Call zenteNix.taomsg.QuestionMsgShow("梁巾を選択ください", "剛性低減係数計算", "閉じる", Me)
                Exit Sub
            End If
            If newgerdd = "" Then
                Call zenteNix.taomsg.QuestionMsgShow("梁せいを選択ください", "剛性低減係数計算", "閉じる", Me)
                Exit Sub
            End If
        Else
            ' In single-column mode the other value is blanked, so GerdDataEditSet keeps that
            ' field unchanged in each row.
            If m_subselectindex <> 7 Then newgerdb = ""
            If m_subselectindex <> 8 Then newgerdd = ""
        End If

        ''一度に複数編集の場合
        Dim index As Integer
        ' Each row is written to both the list and g_clsbend inside the loop; Calc runs only once
        ' afterward.
        For i As Integer = 0 To indexs.Count - 1
            index = indexs(i)
            Call GerdDataEditSet(index, newgerdb, newgerdd)
        Next
        ''再計算
        g_appdata.g_clsbend.Calc()
        '
        ''出力用壁データの更新
        BendWallSet()
    End Sub
    ''' <summary>
    ''' 梁一覧の項目選択とデータ編集コントロール設定
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="column"></param>
    ''' <remarks></remarks>
    Private Sub TaoListViewGerd_TaoColumnSelect(sender As System.Object, column As System.Int32) Handles TaoListViewGerd.TaoColumnSelect
        Dim newtext As String = ""
        ' Column numbers count the No column, so list column 7 is row field 6.
        Select Case column
            Case 7  '' 梁巾
                newtext = cmbwoodb.Text
                If newtext = "" Then
                    zenteNix.taomsg.WarningMsgShow("梁巾を選択ください", "梁巾変更", "閉じる", Me)
                Else
                    TaoListViewGerd.SubItemDataEdit(column, newtext)
                End If

            Case 8  ' 梁せい
                newtext = cmbwoodd.Text
                If newtext = "" Then
                    Call zenteNix.taomsg.WarningMsgShow("梁せいを選択ください", "梁せい変更", "閉じる", Me)
                Else
                    TaoListViewGerd.SubItemDataEdit(column, newtext)
                End If

            Case 9  ' 樹種
                If chkmix.Checked = False Then
                    If (cmbwoodname.SelectedIndex >= 0) Then
                        ' The species code stored is the combo index plus one, for example index 2
                        ' is stored as "3"; the selection handler reverses this.
                        newtext = (cmbwoodname.SelectedIndex + 1).ToString
                    End If
                Else
                    ' With chkmix checked, the EI text from txtmixgerd goes into the species
                    ' column instead of a combo code.
                    newtext = txtmixgerd.Text
                End If
                If newtext = "" Then
                    If chkmix.Checked = False Then
                        zenteNix.taomsg.WarningMsgShow("樹種を選択ください", "樹種変更", "閉じる", Me)
                    Else
                        zenteNix.taomsg.WarningMsgShow("混構造梁剛性EIを設定ください", "混構造梁剛性EI変更", "閉じる", Me)
                    End If
                    Exit Sub
                End If

                '' 樹種は壁リストが連動
                Dim lst As New ArrayList
                Dim type As TaoMember
                ' The species applies to every row whose column 10 type is not RCHARI, not just to
                ' the selected rows.
                For i As Integer = 0 To TaoListViewGerd.taoItems.Count - 1
                    type = TaoListViewGerd.GetSubItemData(i, 10)
                    If type <> TaoMember.RCHARI Then lst.Add(i)
                Next
                Dim gerdindexs() As Integer = zenteNix.taovalue.ArrayList2IntegerArray(lst)
                Call TaoListViewGerd.SubItemDataEdit(gerdindexs, column, newtext)
        End Select
    End Sub
    Private Function SaveCheck() As Boolean
        ' saveresult stays False, so the function returns True only for Cancel.
        Dim saveresult As Boolean = False
        If TaoListViewGerd.GettaoModify Then
            Dim ret As DialogResult = taodatacheck.SaveCheckMsgShow("剛性低減係数計算", "変更を保存しますか？", Me)
            If ret = Windows.Forms.DialogResult.Cancel Then
                Return True
            End If
            ' Yes writes the list rows into g_clsbend and marks the data modified; No does neither
            ' here.
            If ret = Windows.Forms.DialogResult.Yes Then
                ''実際に梁を取り外し
                Call GerdDataReSet()
                g_appdata.g_modify = True
            End If
        End If
        Return saveresult
    End Function

    Private Sub TaoListViewGerd_TaoUndoClick(sender As System.Object, e As System.EventArgs) Handles TaoListViewGerd.TaoUndoClick
        ' After the list undoes its change, the restored rows are pushed to g_clsbend and
        ' recalculated so the wall list matches.
        Call taoundoredo.taoUndoRedoJob(Clshistory.Job.UndoJob)
        ''実際に梁を取り外し
        Call GerdDataReSet()
        ''再計算
        g_appdata.g_clsbend.Calc()
        '
        ''出力用壁データの更新
        BendWallSet()
    End Sub
    Private Sub TaoListViewGerd_TaoRedoClick(sender As System.Object, e As System.EventArgs) Handles TaoListViewGerd.TaoRedoClick
        ' This mirrors the undo handler, with RedoJob.
        Call taoundoredo.taoUndoRedoJob(Clshistory.Job.RedoJob)
        ''実際に梁を取り外し
        Call GerdDataReSet()
        '' 再計算
        g_appdata.g_clsbend.Calc()
        ''出力用壁データの更新
        BendWallSet()
    End Sub
    ''' <summary>
    ''' 梁上耐力壁とみなすチェックが変わったとき
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    ''' <remarks></remarks>
    Private Sub chkbendwall_CheckedChanged(sender As System.Object, e As System.EventArgs) Handles chkbendwall.CheckedChanged
        ' Only g_clsbend changes here; g_appdata.g_bendwall is updated when the form closes.
        If chkbendwall.Checked Then
            g_appdata.g_clsbend.m_bendwall = 1
        Else
            g_appdata.g_clsbend.m_bendwall = 0
        End If
    End Sub
    ''' <summary>
    ''' グレー表示壁ともチェックが入ったとき
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    ''' <remarks></remarks>
    Private Sub chkcalconly_CheckedChanged(sender As System.Object, e As System.EventArgs) Handles chkcalconly.CheckedChanged
        ' Only g_clsbend changes here; g_appdata.g_bendallout is updated when the form closes.
        If chkcalconly.Checked Then
            g_appdata.g_clsbend.m_bendall = 1
        Else
            g_appdata.g_clsbend.m_bendall = 0
        End If
    End Sub
    ''' <summary>
    ''' 選択された行の梁を表示
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="indexs"></param>
    ''' <remarks></remarks>
    Private Sub TaoListViewGerd_taoItemsSelectedIndexCollection(sender As Object, indexs As System.Windows.Forms.ListView.SelectedIndexCollection) Handles TaoListViewGerd.taoItemsSelectedIndexCollection
        If indexs.Count = 0 Then
            Exit Sub
        End If
        ' Only the first selected row fills the edit controls.
        Dim index As Integer = indexs(0)
        Dim gerdline As String = TaoListViewGerd.GetOneLineData(index)
        ' Row fields are comma separated, with 6 for width, 7 for depth and 8 for species.
        Dim gerds() As String = Split(gerdline, ",")
        '' 梁巾（サブは0開始なので＋）
        cmbwoodb.Text = gerds(6)
        ''梁せい
        cmbwoodd.Text = gerds(7)
        ''樹種
        Dim textint As Integer = CInt(Val(gerds(8)))
        ' Val returns 0 for text that is not numeric, so the species combo is left as it is; "2"
        ' selects index 1.
        If textint > 0 Then
            '' 一覧表はコンボ一覧より１数字が大きい
            cmbwoodname.SelectedIndex = textint - 1
        End If
    End Sub
    ''' <summary>
    ''' 梁一覧の梁巾・梁せい・樹種を梁データに戻す
    ''' </summary>
    ''' <remarks></remarks>
    Private Sub GerdDataReSet()
        Dim gerds() As String
        Dim b, h, jyusyu As Integer
        ' The row position i is passed as the beam index, so the list order must match the beam
        ' order in g_clsbend.
        For i As Integer = 0 To TaoListViewGerd.taoItems.Count - 1
            ''行データ(0:階 1:梁No 2～5:座標 6:梁巾 7:梁せい 8:樹種)
            gerds = TaoListViewGerd.GetOneLineDataes(i)
            b = zenteNix.taovalue.taoCInt(gerds(6))
            h = zenteNix.taovalue.taoCInt(gerds(7))
            jyusyu = zenteNix.taovalue.taoCInt(gerds(8))
            g_appdata.g_clsbend.BendGirdPropSet(i, b, h, jyusyu)
        Next
        ' After this write-back, closing does not write the list back again.
        m_memberchange = False
    End Sub
    ''' <summary>
    ''' 梁一覧の指定行の梁巾・梁せいを変更する(空文字は変更しない)
    ''' </summary>
    ''' <remarks></remarks>
    Private Sub GerdDataEditSet(index As Integer, newgerdb As String, newgerdd As String)
        ' An empty new value keeps the existing field.
        Dim gerds() As String = TaoListViewGerd.GetOneLineDataes(index)
        If newgerdb <> "" Then gerds(6) = newgerdb
        If newgerdd <> "" Then gerds(7) = newgerdd
        TaoListViewGerd.DataEdit(gerds, index)
        ' Species is passed from the row unchanged, and values are converted with taoCInt as in
        ' GerdDataReSet.
        g_appdata.g_clsbend.BendGirdPropSet(index, zenteNix.taovalue.taoCInt(gerds(6)), zenteNix.taovalue.taoCInt(gerds(7)), zenteNix.taovalue.taoCInt(gerds(8)))
        m_memberchange = True
    End Sub
End Class
