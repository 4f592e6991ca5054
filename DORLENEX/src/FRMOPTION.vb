' Shows and edits the program's option settings: data folders, settings files per application,
' specification files, reference folders, designers, font and backup values, and the printer. Load
' fills each list view with rows of comma-joined text such as "name,path", read from the option
' and ini modules. The combo box and text box pairs beside each list build rows for the list's Add
' and Edit events, and selecting a row splits it back into those boxes. FormClosing writes each
' list back only if that list reports a change, while the font, backup, browser and printer values
' are written on every close. Option Compare Text makes the string comparisons here ignore case,
' including the Select Case in cmdsiyou_Click and the setting-file tag check in cmdtwifile_Click.
Option Compare Text
Imports dorlenex.taocommon
Imports zenteNix.taostring
Imports zenteNix.taovalue
Imports dorlenex.taofile
Imports zenteNix.taofile
Imports telnetradata
Imports dorlenex.taoinifile
Imports zenteNix.taoeventhandler
Imports dorlenex.telnetradata
Imports TAO_PRINT.TAOFONT
Imports TAO_PRINT.TAOPAGESET
Imports zenteNix.taomsgbox
Imports dorlenexprint
Imports System.ComponentModel

Public Class Frmoption
    ''' <summary>
    ''' Created in Load before any tab is drawn, because TabControl1_DrawItem passes every tab paint
    ''' to it; Load also uses it to hide the tab at index 3.
    ''' </summary>
    Dim _tabPageManager As tabPageManager

    ''' <summary>
    ''' Parallel column arrays for the folder list, one entry per column (header, alignment code,
    ''' width), passed together to TaoDataSet; the two lists below follow the same layout.
    ''' </summary>
    Dim folderheader() As String = {"No.", "データ種別", "フォルダー名"}
    Dim folderalign() As String = {"l", "l", "t"}
    Dim folderwidth() As Integer = {4, 22, -100}

    Dim twiheader() As String = {"No.", "アプリケーション", "ファイル名"}
    Dim twialign() As String = {"l", "l", "t"}
    Dim twiwidth() As Integer = {4, 25, -100}

    Dim siyouheader() As String = {"No.", "仕様", "ファイル名"}
    Dim siyoualign() As String = {"l", "l", "t"}
    Dim siyouwidth() As Integer = {4, 16, -100}

    Friend m_clsdesigner As clsdesigner
    ''' <summary>
    ''' Designer rows hold four comma-separated fields (name, licence, registration, number), in the
    ''' order EditData joins them and EditDataSet reads them back.
    ''' </summary>
    Dim m_header() As String = {"No", "氏名", "資格", "登録先", "登録番号"}
    Dim m_align() As String = {"l", "l", "l", "l", "l"}
    Dim m_width() As Integer = {4, -1000, 20, 20, 20}

    Sub New()
        ' この呼び出しは、Windows フォーム デザイナで必要です。
        InitializeComponent()

        ' InitializeComponent() 呼び出しの後で初期化を追加します。
    End Sub
    ''' <summary>
    ''' Builds one "folder type name,relative path" row for each TaoFileType from taoProject through
    ''' taoTehai. The name is read at ft - 1, so taofolderName is indexed one below the enum value.
    ''' </summary>
    Private Sub FolderListSet()
        Dim st() As String = {}
        Dim i As Integer = 0
        For ft As TaoFileType = TaoFileType.taoProject To TaoFileType.taoTehai
            Dim f As String = taofile.OptionFolder(ft)
            f = taofile.taoRelativePath(f)
            ' Grows the array by one slot on each pass so that it ends with exactly one row per
            ' file type.
            ReDim Preserve st(i)
            st(i) = taofolderName(ft - 1) & "," & f
            i = i + 1
        Next
        TaoListViewFolder.TaoListViewUndoNew(True)
        TaoListViewFolder.TaoDataSet(folderheader, folderalign, folderwidth, st)
    End Sub
    Private Sub CombFolderSet()
        combfolder.Items.Clear()
        For i As Integer = 0 To taofolderName.Length - 1
            combfolder.Items.Add(taofolderName(i))
        Next
    End Sub
    ''' <summary>
    ''' Skips saving when the list reports no change, so a folder list that was not touched is not
    ''' rewritten on close.
    ''' </summary>
    Private Sub FolderListIniSet()
        Dim st() As String
        If TaoListViewFolder.GettaoModify = False Then Exit Sub
        st = TaoListViewFolder.GetItemDataes
        ' データを保存
        SaveFolderList(st)
    End Sub
    ''' <summary>
    ''' Replaces only the first selected row, and only when a folder type is chosen and a path is
    ''' entered; otherwise the list is left as it is.
    ''' </summary>
    Private Sub TaoListViewFolder_TaoEditClick(sender As Object, e As EventArgs) Handles TaoListViewFolder.TaoEditClick
        Dim i As Integer
        Dim list As ArrayList
        Dim s As String
        If combfolder.SelectedIndex = -1 Then Exit Sub
        If txtfolder.Text = "" Then Exit Sub
        list = TaoListViewFolder.SelectedIndexes2Array
        If list Is Nothing Then Exit Sub
        If list.Count = 0 Then Exit Sub
        i = list(0)
        s = combfolder.Text & "," & txtfolder.Text
        TaoListViewFolder.DataEdit(s, i)
    End Sub

    ''' <summary>
    ''' The loop exits on its first pass and always reads Item(0), so only the first selected row
    ''' fills the editors. FindString matches the start of the item text; when nothing matches, the
    ''' combo keeps its current selection.
    ''' </summary>
    Private Sub TaoListViewFolder_taoItemsSelectedIndexCollection(sender As Object, indexs As ListView.SelectedIndexCollection) Handles TaoListViewFolder.taoItemsSelectedIndexCollection
        For i As Integer = 0 To indexs.Count - 1
            Dim index As Integer = indexs.Item(0)
            Dim s As String = TaoListViewFolder.GetOneLineData(index)
            Dim st() As String = Split(s, ",")
            Dim ind As Integer = combfolder.FindString(st(0))
            If Not ind < 0 Then combfolder.SelectedIndex = ind
            txtfolderdata.Text = st(0)
            txtfolder.Text = st(1)
            Exit For
        Next

    End Sub

    ''' <summary>
    ''' The dialog title is built from the data type name; an empty return is treated as a cancel
    ''' and leaves the path box unchanged.
    ''' </summary>
    Private Sub cmdfolder_Click(sender As Object, e As EventArgs) Handles cmdfolder.Click
        Dim ti As String = txtfolderdata.Text
        ti = ti & "のフォルダを指定してください。"
        Dim s = GetFolder(ti, "")
        If s = "" Then Exit Sub
        txtfolder.Text = s
    End Sub

    ''' <summary>
    ''' Add takes the type name from txtfolderdata, which is filled either by the combo box or by
    ''' selecting a row, rather than reading the combo box directly.
    ''' </summary>
    Private Sub TaoListViewFolder_TaoAddClick(sender As Object, e As EventArgs) Handles TaoListViewFolder.TaoAddClick
        If txtfolderdata.Text = "" Then Exit Sub
        If txtfolder.Text = "" Then Exit Sub
        Dim s As String = txtfolderdata.Text & ","
        s = s & txtfolder.Text
        TaoListViewFolder.DataAdd(s)
    End Sub

    Private Sub combfolder_SelectedIndexChanged(sender As Object, e As EventArgs) Handles combfolder.SelectedIndexChanged
        txtfolderdata.Text = combfolder.Text
    End Sub

    ''' <summary>
    ''' Builds one "application name,relative ini file" row for each APPTYPE from APPJW through
    ''' APPUP, in the same way as FolderListSet.
    ''' </summary>
    Private Sub TwiFileSet()
        Dim appt As APPTYPE
        Dim cnt As Integer = 0
        Dim st() As String = {}
        For appt = APPTYPE.APPJW To APPTYPE.APPUP
            Dim s As String = taoAppTypeName(appt)
            Dim addst As String = dorlenex.OptionIniFile(appt)
            addst = taofile.taoRelativePath(addst)
            ReDim Preserve st(cnt)
            st(cnt) = s & "," & addst
            cnt = cnt + 1
        Next
        TaoListViewTwi.TaoListViewUndoNew(True)
        TaoListViewTwi.TaoDataSet(twiheader, twialign, twiwidth, st)
    End Sub
    Private Sub CombTwiSet()
        Dim appt As APPTYPE
        cmbtwi.Items.Clear()
        For appt = APPTYPE.APPJW To APPTYPE.APPUP
            cmbtwi.Items.Add(taoAppTypeName(appt))
        Next
        cmbtwi.Visible = True
    End Sub
    Private Sub TwiFileIniSet()
        Dim st() As String
        If TaoListViewTwi.GettaoModify = False Then Exit Sub
        st = TaoListViewTwi.GetItemDataes
        ' データを保存
        SaveTwiFile(st)
    End Sub
    Private Sub TaoListViewTwi_TaoEditClick(sender As Object, e As EventArgs) Handles TaoListViewTwi.TaoEditClick
        Dim i As Integer
        Dim list As ArrayList
        Dim s As String
        If cmbtwi.SelectedIndex = -1 Then Exit Sub
        If txttwifile.Text = "" Then Exit Sub
        list = TaoListViewTwi.SelectedIndexes2Array
        If list Is Nothing Then Exit Sub
        If list.Count = 0 Then Exit Sub
        i = list(0)
        s = cmbtwi.Text & "," & txttwifile.Text
        TaoListViewTwi.DataEdit(s, i)
    End Sub

    Private Sub TaoListViewTwi_taoItemsSelectedIndexCollection(sender As Object, indexs As ListView.SelectedIndexCollection) Handles TaoListViewTwi.taoItemsSelectedIndexCollection
        For i As Integer = 0 To indexs.Count - 1
            Dim index As Integer = indexs.Item(0)
            Dim s As String = TaoListViewTwi.GetOneLineData(index)
            Dim st() As String = Split(s, ",")
            Dim ind As Integer = cmbtwi.FindString(st(0))
            If Not ind < 0 Then cmbtwi.SelectedIndex = ind
            txttwi.Text = st(0)
            txttwifile.Text = st(1)
            Exit For
        Next
    End Sub

    ''' <summary>
    ''' Takes the reference folder count before and after the file dialog, and reloads the reference
    ''' list only if that count changed while the dialog was open. The chosen file is accepted only
    ''' when its application tag equals the selected application name; this comparison ignores case
    ''' because of Option Compare Text.
    ''' </summary>
    Private Sub cmdtwifile_Click(sender As Object, e As EventArgs) Handles cmdtwifile.Click
        If cmbtwi.SelectedIndex = -1 Then Exit Sub
        Dim cnt As Integer = taoinifile.SankouFolderCount
        Dim t As String = txttwi.Text
        Dim folder As String = taofile.OptionFolder(TaoFileType.taoPropfile)
        Dim an As Appfiletype
        an = New Appfiletype
        an.ext = ".twi"
        an.filter = "TELNETRA設定ファイル(*.twi)|*.twi"
        an.filterindex = 1
        an.initdir = folder
        an.name = t
        Dim filename As String = GetFileTypeFileName(Me, an, GetFileMode._OPEN, False, False)
        If filename = "" Then Exit Sub
        Dim cnt2 As Integer = taoinifile.SankouFolderCount
        Dim s As String = FileAppTag(filename)
        If s = t Then
            txttwifile.Text = filename
        Else
            MsgBox(filename & "は" & t & "の設定ファイルではありません")
        End If
        ' When the count is unchanged the reference list is not rebuilt.
        If cnt = cnt2 Then Exit Sub
        SankouFolderListViewSet()
    End Sub

    Private Sub TaoListViewTwi_TaoAddClick(sender As Object, e As EventArgs) Handles TaoListViewTwi.TaoAddClick
        Dim s As String = txttwi.Text
        Dim f As String = txttwifile.Text
        If s = "" Then Exit Sub
        If f = "" Then Exit Sub
        Dim s2 = s & "," & f
        TaoListViewTwi.DataAdd(s2)

    End Sub

    Private Sub cmbtwi_SelectedIndexChanged(sender As Object, e As EventArgs) Handles cmbtwi.SelectedIndexChanged
        txttwi.Text = cmbtwi.Text
    End Sub

    ''' <summary>
    ''' Each specification type is stored at index tstType - 1 of a six-slot array, and the loop
    ''' leaves before GERDTABLE. The types before GERDTABLE must therefore map onto slots 0 to 5
    ''' after one is subtracted.
    ''' </summary>
    Private Sub SiyouFileSet()
        Dim tstType As TaoSiyou
        Dim nocnt As Integer = 6
        Dim st(nocnt - 1) As String
        For tstType = TaoSiyou.FINISH To TaoSiyou.GERDTABLE
            If tstType = TaoSiyou.GERDTABLE Then Exit For
            Dim s As String = taoSiyouTitle(tstType)
            Dim addst As String = taofile.OptionSiyouFile(tstType)
            addst = taofile.taoRelativePath(addst)
            st(tstType - 1) = s & "," & addst
        Next
        TaoListViewSiyou.TaoListViewUndoNew(True)
        TaoListViewSiyou.TaoDataSet(siyouheader, siyoualign, siyouwidth, st)
    End Sub

    ''' <summary>
    ''' The combo box lists the types from FINISH through JUSYU; its text is what cmdsiyou_Click
    ''' matches to pick a file filter.
    ''' </summary>
    Private Sub CombSiyouSet()
        Dim tstType As TaoSiyou
        cmbsiyou.Items.Clear()
        For tstType = TaoSiyou.FINISH To TaoSiyou.JUSYU
            cmbsiyou.Items.Add(taoSiyouTitle(tstType))
        Next
    End Sub
    Private Sub SiyouFileIniSet()
        Dim st() As String
        If TaoListViewSiyou.GettaoModify = False Then Exit Sub
        st = TaoListViewSiyou.GetItemDataes
        ' データを保存
        SaveSiyouFile(st)
    End Sub

    Private Sub TaoListViewSiyou_TaoEditClick(sender As Object, e As EventArgs) Handles TaoListViewSiyou.TaoEditClick
        Dim i As Integer
        Dim list As ArrayList
        Dim s As String
        If cmbsiyou.SelectedIndex = -1 Then Exit Sub
        If txtfilename.Text = "" Then Exit Sub
        list = TaoListViewSiyou.SelectedIndexes2Array
        If list Is Nothing Then Exit Sub
        If list.Count = 0 Then Exit Sub
        i = list(0)
        s = cmbsiyou.Text & "," & txtfilename.Text
        TaoListViewSiyou.DataEdit(s, i)
    End Sub

    Private Sub TaoListViewSiyou_taoItemsSelectedIndexCollection(sender As Object, indexs As ListView.SelectedIndexCollection) Handles TaoListViewSiyou.taoItemsSelectedIndexCollection
        For i As Integer = 0 To indexs.Count - 1
            Dim index As Integer = indexs.Item(0)
            Dim s As String = TaoListViewSiyou.GetOneLineData(index)
            Dim st() As String = Split(s, ",")
            Dim ind As Integer = cmbsiyou.FindString(st(0))
            If Not ind < 0 Then cmbsiyou.SelectedIndex = ind
            txtsiyouname.Text = st(0)
            txtfilename.Text = st(1)
            Exit For
        Next
    End Sub

    ''' <summary>
    ''' Picks the dialog filter and default extension by comparing the combo box text with each
    ''' type's title. For example, the JUSYU title gives the filter "*.wjs" and the extension
    ''' ".wjs". Text that matches no title exits without opening a dialog.
    ''' </summary>
    Private Sub cmdsiyou_Click(sender As Object, e As EventArgs) Handles cmdsiyou.Click
        Dim fl As String
        Dim de As String
        Dim t As String = cmbsiyou.Text
        Select Case t
            Case taoSiyouTitle(dorlenex.TaoSiyou.FINISH)
                fl = "仕上げ仕様ファイル(*.fnh)|*.fnh"
                de = ".fnh"
            Case taoSiyouTitle(dorlenex.TaoSiyou.TAIRYOKUHEKI)
                fl = "耐力壁仕様ファイル(*.twe)|*.twe"
                de = ".twe"
            Case taoSiyouTitle(dorlenex.TaoSiyou.JYUNTAIRYOKUHEKI)
                fl = "準耐力壁仕様ファイル(*.hin)|*.hin"
                de = ".hin"
            Case taoSiyouTitle(dorlenex.TaoSiyou.KANAMONO)
                fl = "金物仕様仕様ファイル(*.twj)|*.twj"
                de = ".twj"
            Case taoSiyouTitle(dorlenex.TaoSiyou.HORIZON)
                fl = "水平構面仕様ファイル(*.hor)|*.hor"
                de = ".hor"
            Case taoSiyouTitle(dorlenex.TaoSiyou.JUSYU)
                fl = "樹種仕様ファイル(*.wjs)|*.wjs"
                de = ".wjs"
            Case taoSiyouTitle(dorlenex.TaoSiyou.GERDTABLE)
                fl = "梁許容荷重表(*.twg)|*.twg"
                de = ".twg"
            Case Else
                Exit Sub
        End Select
        ' The count taken before the dialog opens, compared after it to tell whether the reference
        ' folders changed.
        Dim cnt As Integer = taoinifile.SankouFolderCount

        Dim folder As String = taofile.OptionFolder(TaoFileType.taoSiyou)
        Dim af As Appfiletype = Nothing
        af.ext = de
        af.filter = fl
        af.filterindex = 1
        af.initdir = folder
        af.name = t
        Dim filename As String = GetFileTypeFileName(Me, af, GetFileMode._OPEN, False, False)
        If filename = "" Then Exit Sub
        txtfilename.Text = filename
        ' 参考フォルダーの変更確認
        Dim cnt2 As Integer = taoinifile.SankouFolderCount
        If cnt = cnt2 Then Exit Sub
        SankouFolderListViewSet()
    End Sub

    Private Sub TaoListViewSiyou_TaoAddClick(sender As Object, e As EventArgs) Handles TaoListViewSiyou.TaoAddClick

        Dim s As String = txtsiyouname.Text
        Dim f As String = txtfilename.Text
        If s = "" Then Exit Sub
        If f = "" Then Exit Sub
        Dim s2 = s & "," & f
        TaoListViewSiyou.DataAdd(s2)
    End Sub

    Private Sub cmbsiyou_SelectedIndexChanged(sender As Object, e As EventArgs) Handles cmbsiyou.SelectedIndexChanged
        txtsiyouname.Text = cmbsiyou.Text
    End Sub

    ''' <summary>
    ''' Resets the header and reloads the rows from the ini each time it runs, so after a dialog it
    ''' shows the current reference folders.
    ''' </summary>
    Private Sub SankouFolderListViewSet()
        Dim st() As String = taoinifile.SankouFolderList
        Dim header() As String = {"No.", "仕様ファイル参考データフォルダー名"}
        Dim width() As Integer = {4, -1000}
        Dim align() As String = {"l", "t"}
        TaoListViewsankou.TaoHeaderInitSet(header, align, width, True)
        TaoListViewsankou.TaoDataSet(st)
    End Sub

    ''' <summary>
    ''' An empty m_folder after the dialog closes means no folder was chosen, and the text box keeps
    ''' its value. The dialog is disposed only after m_folder has been read.
    ''' </summary>
    Private Sub cmdgetfolder_Click(sender As Object, e As EventArgs) Handles cmdgetfolder.Click
        Dim title As String = "参考ファイルのフォルダーを選択ください"
        Dim f As New frmfolder
        f.m_title = title
        f.ShowDialog(Me)
        Dim folder As String = f.m_folder
        If folder <> "" Then txtsankoufolder.Text = folder
        f.Dispose()
    End Sub
    ''' <summary>
    ''' The paths are converted to relative form before they are stored; rows added in this form
    ''' keep the text exactly as typed until this point.
    ''' </summary>
    Private Sub SankouFolderSave()
        Dim st() As String = TaoListViewsankou.GetItemDataes
        st = taofile.taoRelativePath(st)
        taoinifile.SetSankouFolder(st)
    End Sub
    ''' <summary>
    ''' Loads the designer rows from the ini. Load has already passed cmbLicence to
    ''' ComboBoxEventHandler in CombBoxList, and this passes it once more.
    ''' </summary>
    Private Sub DesinerSet()
        Dim st() As String = taoinifile.GetDesigner
        TaoListViewdesiner.TaoListViewUndoNew(True)
        TaoListViewdesiner.TaoDataSet(m_header, m_align, m_width, st)
        taoeventhandler.ComboBoxEventHandler(cmbLicence)
    End Sub
    Private Sub DesinerSave()
        Dim st() As String = TaoListViewdesiner.GetItemDataes
        taoinifile.SaveDesigner(st)
    End Sub
    ''' <summary>
    ''' Add needs two things: the check against the name box and list must pass, and EditData must
    ''' return a row, which it does only when a licence is entered.
    ''' </summary>
    Private Sub TaoListViewdesiner_TaoAddClick(sender As Object, e As EventArgs) Handles TaoListViewdesiner.TaoAddClick
        Dim b As Boolean = DesignerCheck()
        If b = False Then Exit Sub
        Dim s As String = EditData()
        If s <> "" Then TaoListViewdesiner.DataAdd(s)
    End Sub
    Private Function DesignerCheck() As Boolean
        Dim c As Boolean = taoeventhandler.taoEditDataCheck(0, txtDesigner, TaoListViewdesiner, 1)
        Return c

    End Function
    ''' <summary>
    ''' Returns "" when no licence is entered; both Add and Edit read that as "nothing to do".
    ''' Example: name "X", licence "L", an empty registration and number "12" join to "X,L,,12",
    ''' which Split turns back into four fields for EditDataSet.
    ''' </summary>
    Private Function EditData() As String
        Dim lic As String = cmbLicence.Text
        If lic = "" Then Return ""
        Dim s As String() = {txtDesigner.Text, lic, txtDesignerReg.Text, txtDesignerNo.Text}
        Dim rt As String = Join(s, ",")
        Return rt
    End Function

    ''' <summary>
    ''' Expects at least four fields, in the order EditData writes them.
    ''' </summary>
    Private Sub EditDataSet(d As String())
        txtDesigner.Text = d(0)
        cmbLicence.Text = d(1)
        txtDesignerReg.Text = d(2)
        txtDesignerNo.Text = d(3)
    End Sub

    Private Sub TaoListViewdesiner_TaoEditClick(sender As Object, e As EventArgs) Handles TaoListViewdesiner.TaoEditClick
        Dim s As String = EditData()
        If s = "" Then Exit Sub
        Dim list As ArrayList = TaoListViewdesiner.SelectedIndexes2Array
        If list Is Nothing Then Exit Sub
        If list.Count = 0 Then Exit Sub
        Dim i As Integer = list(0)
        TaoListViewdesiner.DataEdit(s, i)
    End Sub

    ''' <summary>
    ''' Undo and redo hand back the affected row's text, and it is put into the editors so they show
    ''' the restored row.
    ''' </summary>
    Private Sub TaoListViewdesiner_TaoUndoBackData(sender As Object, s As String, index As Integer) Handles TaoListViewdesiner.TaoUndoBackData
        Dim st() As String = Split(s, ",")
        EditDataSet(st)
    End Sub

    Private Sub TaoListViewdesiner_TaoRedoBackData(sender As Object, s As String, index As Integer) Handles TaoListViewdesiner.TaoRedoBackData
        Dim st() As String = Split(s, ",")
        EditDataSet(st)
    End Sub

    Private Sub TaoListViewdesiner_taoItemsSelectedIndexCollection(sender As Object, indexs As ListView.SelectedIndexCollection) Handles TaoListViewdesiner.taoItemsSelectedIndexCollection
        For i As Integer = 0 To indexs.Count - 1
            Dim index As Integer = indexs.Item(0)
            Dim s As String = TaoListViewdesiner.GetOneLineData(index)
            Dim st() As String = Split(s, ",")
            EditDataSet(st)
            Exit For
        Next
    End Sub

    ''' <summary>
    ''' Fills the combo box with printers and then puts the default printer entry at index 0. Index
    ''' 0 therefore always means "use the default printer", and an empty saved name selects it.
    ''' </summary>
    Private Sub PrinterSet()
        Dim p As TAO_PRINT.TAOPrint = g_print
        Call p.taoPrinterSet(cmbprinter, "")
        cmbprinter.Items.Insert(0, "既定プリンター")
        If m_printername = "" Then
            cmbprinter.SelectedIndex = 0
        Else
            cmbprinter.Text = m_printername
        End If
        Dim s As String = g_print.DefaultPrinterName
        lblprinter.Text = s
    End Sub

    ''' <summary>
    ''' The list in the Tag holds the lower and upper limit (5 to 60) for the backup interval box,
    ''' read by the value check handler.
    ''' </summary>
    Private Sub IntegerTextBox()
        Dim ar As New ArrayList
        ar.Add(5)
        ar.Add(60)
        txtbackuppit.Tag = ar
        ' An empty list: IntegerValueCheck reads the Tag as a list and skips the range for an empty one.
        txtdiffdayes.Tag = New ArrayList
        Call taoeventhandler.IntegerTextBoxHandlerSet({txtbackuppit, txtdiffdayes})
        Call taoeventhandler.IntegerValueCheckHandlerSet({txtbackuppit, txtdiffdayes})
    End Sub

    ''' <summary>
    ''' The font size range 8 to 15 is stored in the Tag for SingleValueCheck, which
    ''' txtfontsize_Validating calls.
    ''' </summary>
    Private Sub sngTextBox()
        Dim ar As New ArrayList
        ar.Add(8.0F)
        ar.Add(15.0F)
        txtfontsize.Tag = ar
        Call taoeventhandler.SingleTextBoxHandlerSet({txtfontsize})
    End Sub
    ''' <summary>
    ''' Copies the stored font, backup and browser settings into their boxes; Load calls this before
    ''' the number handlers are attached.
    ''' </summary>
    Private Sub GetEtcData()
        Dim s As Single = taoinifile.GetFontSize
        txtfontsize.Text = s.ToString
        Dim b As Boolean = taoinifile.GetFontBold
        chkBold.Checked = b
        Dim i As Integer = taoinifile.GetBackUpPit
        txtbackuppit.Text = i.ToString
        i = taoinifile.GetBackUpDayes
        txtdiffdayes.Text = i.ToString

        txtbrowserpath.Text = taoinifile.GetBrowserPath
    End Sub
    ''' <summary>
    ''' An empty font size is treated as "9.75". A size outside 8 to 15 is not written, so the
    ''' stored value stays. A size in range goes through FontSize25 and is saved with two decimals.
    ''' </summary>
    Private Sub SetEtcData()
        Dim s As String = txtfontsize.Text
        If s = "" Then s = "9.75"
        Dim d As Single = CSng(s)
        If d >= 8 AndAlso d <= 15 Then
            d = zenteNix.taostring.FontSize25(d)
            s = d.ToString("0.00")
            taoinifile.SetFontSize(s)
        End If
        Call taoinifile.SetFontBold(chkBold.Checked)

        Call taoinifile.SetFontBold(chkBold.Checked)
        ' An empty backup box is skipped, so the stored value for it stays.
        If txtbackuppit.Text <> "" Then
            Call taoinifile.SetBackUpPit(txtbackuppit.Text)
        End If
        If txtdiffdayes.Text <> "" Then
            Call taoinifile.SetBackUpDayes(txtdiffdayes.Text)
        End If

        taoinifile.SetBrowserPathSet(txtbrowserpath.Text)
    End Sub

    ''' <summary>
    ''' Runs on every close: each list save runs only when that list reports a change, while the
    ''' other settings and the printer name are always written.
    ''' </summary>
    Private Sub frmoption_FormClosing(sender As Object, e As FormClosingEventArgs) Handles Me.FormClosing
        FolderListIniSet()
        TwiFileIniSet()
        SiyouFileIniSet()
        SetEtcData()
        If TaoListViewsankou.GettaoModify = True Then
            SankouFolderSave()
        End If

        If TaoListViewdesiner.GettaoModify = True Then
            DesinerSave()
        End If
        ' Index 0 is the default-printer entry added in PrinterSet, so choosing it stores an empty
        ' name.
        If cmbprinter.SelectedIndex > 0 Then
            m_printername = cmbprinter.Text
        Else
            m_printername = ""
        End If
        ' Writes the printer name to the application ini under section "Printer", key
        ' "PrinterName"; the next PrinterSet uses m_printername to pick the entry.
        g_appini.WriteIniString("Printer", "PrinterName", m_printername, g_appinifile)

    End Sub

    ''' <summary>
    ''' Owner-draw mode and the tab page manager are set up first because the tab DrawItem handler
    ''' relies on the manager. Each list is filled before its combo box, and the reference list's
    ''' undo reset is done only here, not in SankouFolderListViewSet, which the file dialogs call
    ''' again later.
    ''' </summary>
    Private Sub frmoption_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        TabControl1.DrawMode = TabDrawMode.OwnerDrawFixed
        _tabPageManager = New tabPageManager(TabControl1)
        _tabPageManager.ChangeTabPageVisible(3, False)

        Call FormFontSet(Me, 0, 0)
        dorlenex.FormSizeSet(Me)
        taowooddata.FormPosSet(Me, 5)

        CombBoxList()
        lblmsg.Text = ""
        FolderListSet()
        CombFolderSet()
        TwiFileSet()
        CombTwiSet()
        SiyouFileSet()
        CombSiyouSet()
        TaoListViewsankou.TaoListViewUndoNew(True)
        SankouFolderListViewSet()
        GetEtcData()
        sngTextBox()
        IntegerTextBox()
        DesinerSet()
        PrinterSet()
    End Sub
    Private Sub CombBoxList()
        Dim v() As ComboBox = {combfolder, cmbtwi, cmbsiyou, cmbLicence, cmbprinter}
        taoeventhandler.ComboBoxEventHandler(v)
    End Sub
    ''' <summary>
    ''' SingleValueCheck returns an error message, or "" when the value is valid. On an error the
    ''' message is shown and Cancel keeps the focus in the box. A valid value is rewritten through
    ''' FontSize25 with two decimals, for example "10" becomes "10.00" if FontSize25 leaves it
    ''' unchanged.
    ''' </summary>
    Private Sub txtfontsize_Validating(sender As Object, e As CancelEventArgs) Handles txtfontsize.Validating
        Dim s As String
        s = taoeventhandler.SingleValueCheck(txtfontsize)
        If s <> "" Then
            taoeventhandler.LabelErrorSet(txtfontsize, s)
            e.Cancel = True
        Else
            Dim d As Single = taoCSng(txtfontsize.Text)
            d = zenteNix.taostring.FontSize25(d)
            txtfontsize.Text = d.ToString("0.00")
        End If

    End Sub

    ''' <summary>
    ''' Reference folders are added exactly as typed; they become relative only in SankouFolderSave.
    ''' </summary>
    Private Sub TaoListView1_TaoAddClick(sender As Object, e As EventArgs) Handles TaoListViewsankou.TaoAddClick
        If txtsankoufolder.Text = "" Then Exit Sub
        TaoListViewsankou.DataAdd(txtsankoufolder.Text)
    End Sub

    ''' <summary>
    ''' Replaces the first selected reference row with the text in the box, and does nothing when
    ''' the box is empty or no row is selected.
    ''' </summary>
    Private Sub TaoListView1_TaoEditClick(sender As Object, e As EventArgs) Handles TaoListViewsankou.TaoEditClick
        If txtsankoufolder.Text = "" Then Exit Sub
        Dim i As Integer
        Dim list As ArrayList
        list = TaoListViewsankou.SelectedIndexes2Array
        If list Is Nothing Then Exit Sub
        If list.Count = 0 Then Exit Sub
        i = list(0)
        TaoListViewsankou.DataEdit(txtsankoufolder.Text, i)
    End Sub

    Private Sub lblnetdrv_MouseLeave(sender As Object, e As EventArgs)
        lblmsg.Text = ""
    End Sub

    ''' <summary>
    ''' The printer combo box is owner-drawn, and each item is painted by ComboSelectColor.
    ''' </summary>
    Private Sub cmbprinter_DrawItem(sender As Object, e As DrawItemEventArgs) Handles cmbprinter.DrawItem
        ComboSelectColor(sender, e)
    End Sub

    ''' <summary>
    ''' Tab headers are owner-drawn (set in Load), and painting goes through the tab page manager.
    ''' </summary>
    Private Sub TabControl1_DrawItem(sender As Object, e As DrawItemEventArgs) Handles TabControl1.DrawItem
        _tabPageManager.TabPageDrawItem(sender, e)
    End Sub

End Class
