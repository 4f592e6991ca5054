' Provides the TaoListView user control's designer-visible settings and its column and row loading
' routines. Most Boolean properties store the value in an m_ field and push the same value onto a
' toolbar button, separator or TableLayoutPanel1 row, so their getters report the stored flag
' rather than the control's live state. TaoHeaderInitSet builds the columns from parallel header,
' align and textlen arrays and sizes them through ColumnWidthCalc; it must run before TaoDataSet
' or TaoDataUndoSet fill rows through ItemsAdd. TaoDataUndoSet records the item data before and
' after a reload as one history entry, which goes into m_undo or, when there is none, out through
' the UndoRedoData event.
Imports System.ComponentModel
Imports zenteNix

Partial Public Class TaoListView
    Inherits System.Windows.Forms.UserControl

#Region "Property"

    '-------------------------------------------------------------------------------
    '　プロパティ
    '-------------------------------------------------------------------------------
    '表示・ラベルテキスト・選択項目色・左右オフセット

    <Category("taoListView"), Description("メッセージパネルの表示・非表示設定"), DefaultValue(False)>
    Public Property TaoLableMsgVisible() As Boolean
        Get
            Return (m_lblmsgvisible)
        End Get
        Set(ByVal value As Boolean)
            m_lblmsgvisible = value
            ' Row 0 of TableLayoutPanel1 holds the message panel, and visibility is made by row
            ' height: 26 pixels shows it and 0 pixels collapses it, without changing any panel's
            ' Visible flag.
            If value = True Then
                TableLayoutPanel1.RowStyles(0) = New RowStyle(SizeType.Absolute, 26)
            Else
                TableLayoutPanel1.RowStyles(0) = New RowStyle(SizeType.Absolute, 0)
            End If
        End Set
    End Property

    'キーUPDNEnabled
    <Category("taoListView"), Description("方向キーHomeキーの無効設定"), DefaultValue(False)>
    Public Property TaoKeyUpDownEnabled() As Boolean
        Get
            Return (m_keyupdn)
        End Get
        Set(ByVal value As Boolean)
            ' The setter only stores the flag and changes no control, so its effect depends
            ' entirely on code that reads m_keyupdn.
            m_keyupdn = value
        End Set
    End Property

    <Category("taoListView"), Description("追加ボタンの表示・非表示設定"), DefaultValue(True)>
    Public Property TaoAddButtonVisible() As Boolean
        Get
            Return (m_addbuttonvisible)
        End Get
        Set(ByVal value As Boolean)
            ' The button is updated first and the flag second, so the getter and the button agree
            ' after every set made through this property.
            addButton.Visible = value
            m_addbuttonvisible = value
        End Set
    End Property

    <Category("taoListView"), Description("追加ボタンテキスト"), DefaultValue("追加")>
    Public Property TaoAddButtonText() As String
        Get
            Return (addButton.Text)
        End Get
        Set(ByVal value As String)
            ' The getter reads the button's Text directly, so there is no backing field and text
            ' set on AddButtonObj shows up here too.
            addButton.Text = value
            ' A text with '[' at any position, or ']' after the first character, paints the button
            ' LightCyan; for example "[F2]Add" qualifies. The setter only ever sets that colour,
            ' so a later text without brackets leaves it cyan.
            If value.IndexOf("[") >= 0 OrElse value.IndexOf("]") > 0 Then
                addButton.BackColor = Color.LightCyan
            End If
        End Set
    End Property

    ''' <summary>
    ''' Returns the live ToolStripButton, so callers can change it directly, including its Visible,
    ''' without going through the m_ flag kept by TaoAddButtonVisible.
    ''' </summary>
    <Category("taoListView"), Description("追加ボタンオブジェクト"), DefaultValue(True)>
    Public ReadOnly Property AddButtonObj() As ToolStripButton
        Get
            Return (addButton)
        End Get
    End Property

    ''' <summary>
    ''' Like AddButtonObj, each of these Obj properties hands out the control itself, not a copy of
    ''' its settings.
    ''' </summary>
    <Category("taoListView"), Description("Upボタンオブジェクト"), DefaultValue(True)>
    Public ReadOnly Property ButtonUpObj() As ToolStripButton
        Get
            Return (upButton)
        End Get
    End Property

    <Category("taoListView"), Description("Downボタンオブジェクト"), DefaultValue(True)>
    Public ReadOnly Property ButtonDownObj() As ToolStripButton
        Get
            Return (dnButton)
        End Get
    End Property

    <Category("taoListView"), Description("追加ボタンオブジェクト"), DefaultValue(True)>
    Public ReadOnly Property ButtonUndoObj() As ToolStripButton
        Get
            Return (undoButton)
        End Get
    End Property

    <Category("taoListView"), Description("追加ボタンオブジェクト"), DefaultValue(True)>
    Public ReadOnly Property ButtonRedoObj() As ToolStripButton
        Get
            Return (redoButton)
        End Get
    End Property

    <Category("taoListView"), Description("編集ボタンの表示・非表示設定"), DefaultValue(True)>
    Public Property TaoEditButtonVisible() As Boolean
        Get
            Return (m_editbuttonvisible)
        End Get
        Set(ByVal value As Boolean)
            ' Same pattern as the add button: the ToolStripButton and m_editbuttonvisible are set
            ' together so the getter matches what is shown.
            editButton.Visible = value
            m_editbuttonvisible = value
        End Set
    End Property

    <Category("taoListView"), Description("編集ボタンテキスト"), DefaultValue("編集")>
    Public Property TaoEditButtonText() As String
        Get
            Return (editButton.Text)
        End Get
        Set(ByVal value As String)
            editButton.Text = value
            ' Same bracket rule as the add button text: '[' at any index or ']' past index 0 turns
            ' the edit button LightCyan.
            If value.IndexOf("[") >= 0 OrElse value.IndexOf("]") > 0 Then
                editButton.BackColor = Color.LightCyan
            End If
        End Set
    End Property

    <Category("taoListView"), Description("編集ボタンオブジェクト"), DefaultValue("編集")>
    Public ReadOnly Property EditButtonObj() As ToolStripButton
        Get
            Return (editButton)
        End Get
    End Property

    <Category("taoListView"), Description("削除ボタンの有効設定"), DefaultValue(True)>
    Public Property DelButtonVisible() As Boolean
        Get
            Return (m_delbuttonvisible)
        End Get
        Set(ByVal value As Boolean)
            ' Here the flag is stored before the button changes; the order has no effect because
            ' nothing runs between the two assignments.
            m_delbuttonvisible = value
            delButton.Visible = value
        End Set
    End Property

    <Category("taoListView"), Description("削除ボタンテキスト"), DefaultValue("削除")>
    Public Property DelButtonText() As String
        Get
            Return (delButton.Text)
        End Get
        Set(ByVal value As String)
            delButton.Text = value
            ' Same bracket rule as the other button texts, applied to delButton.
            If value.IndexOf("[") >= 0 OrElse value.IndexOf("]") > 0 Then
                delButton.BackColor = Color.LightCyan
            End If
        End Set
    End Property

    <Category("taoListView"), Description("削除ボタンオブジェクト"), DefaultValue(True)>
    Public ReadOnly Property DelButtonObj() As ToolStripButton
        Get
            Return (delButton)
        End Get
    End Property

    'Aボタン
    <Category("taoListView"), Description("Aボタンの有効設定"), DefaultValue(False)>
    Public Property ButtonAVisible() As Boolean
        Get
            Return (m_button_a_visible)
        End Get
        Set(ByVal value As Boolean)
            ' The five extra buttons A to E each follow one pattern: a Visible flag kept in an
            ' m_button_x_visible field, Text with the bracket colour rule, Enabled read straight
            ' from the button, the button object, and BackColor.
            m_button_a_visible = value
            ButtonA.Visible = value
        End Set
    End Property

    <Category("taoListView"), Description("Aボタンテキスト"), DefaultValue("Aボタン")>
    Public Property ButtonAText() As String
        Get
            Return (ButtonA.Text)
        End Get
        Set(ByVal value As String)
            ButtonA.Text = value
            If value.IndexOf("[") >= 0 OrElse value.IndexOf("]") > 0 Then
                ButtonA.BackColor = Color.LightCyan
            End If
        End Set
    End Property

    <Category("taoListView"), Description("AボタンEnabled"), DefaultValue(True)>
    Public Property ButtonAEnabled() As Boolean
        Get
            ' No backing field: the value is always the button's current Enabled state.
            Return (ButtonA.Enabled)
        End Get
        Set(ByVal value As Boolean)
            ButtonA.Enabled = value
        End Set
    End Property

    Public ReadOnly Property ButtonAObj() As ToolStripButton
        Get
            Return (ButtonA)
        End Get
    End Property

    <Category("taoListView"), Description("AボタンBackColor")>
    Public Property ButtonABackColor() As System.Drawing.Color
        Get
            Return ButtonA.BackColor
        End Get
        Set(ByVal aColor As System.Drawing.Color)
            ' Invalidate repaints the whole user control after the colour change; the C, D and E
            ' colour setters do not call it.
            ButtonA.BackColor = aColor
            Me.Invalidate()
        End Set
    End Property

    'Bボタン
    <Category("taoListView"), Description("Bボタンの有効設定"), DefaultValue(False)>
    Public Property ButtonBVisible() As Boolean
        Get
            Return (m_button_b_visible)
        End Get
        Set(ByVal value As Boolean)
            m_button_b_visible = value
            ButtonB.Visible = value
            ' Button B is the only extra button whose Visible setter also invalidates the control.
            Me.Invalidate()
        End Set
    End Property

    <Category("taoListView"), Description("Bボタンテキスト"), DefaultValue("Bボタン")>
    Public Property ButtonBText() As String
        Get
            Return (ButtonB.Text)
        End Get
        Set(ByVal value As String)
            ButtonB.Text = value
            If value.IndexOf("[") >= 0 OrElse value.IndexOf("]") > 0 Then
                ButtonB.BackColor = Color.LightCyan
                ' For B the repaint happens only when the bracket rule changes the colour.
                Me.Invalidate()
            End If
        End Set
    End Property

    <Category("taoListView"), Description("BボタンEnabled"), DefaultValue(True)>
    Public Property ButtonBEnabled() As Boolean
        Get
            Return (ButtonB.Enabled)
        End Get
        Set(ByVal value As Boolean)
            ButtonB.Enabled = value
        End Set
    End Property

    Public ReadOnly Property ButtonBObj() As ToolStripButton
        Get
            Return (ButtonB)
        End Get
    End Property

    <Category("taoListView"), Description("BボタンBackColor")>
    Public Property ButtonBBackColor() As System.Drawing.Color
        Get
            Return ButtonB.BackColor
        End Get
        Set(ByVal aColor As System.Drawing.Color)
            ButtonB.BackColor = aColor
        End Set
    End Property

    'Cボタン
    <Category("taoListView"), Description("Cボタンの有効設定"), DefaultValue(False)>
    Public Property ButtonCVisible() As Boolean
        Get
            Return (m_button_c_visible)
        End Get
        Set(ByVal value As Boolean)
            m_button_c_visible = value
            ButtonC.Visible = value
        End Set
    End Property

    <Category("taoListView"), Description("Cボタンテキスト"), DefaultValue("Cボタン")>
    Public Property ButtonCText() As String
        Get
            Return (ButtonC.Text)
        End Get
        Set(ByVal value As String)
            ButtonC.Text = value
            If value.IndexOf("[") >= 0 OrElse value.IndexOf("]") > 0 Then
                ' Same bracket rule as the other button texts, applied to ButtonC.
                ButtonC.BackColor = Color.LightCyan
            End If
        End Set
    End Property

    <Category("taoListView"), Description("CボタンEnabled"), DefaultValue(True)>
    Public Property ButtonCEnabled() As Boolean
        Get
            Return (ButtonC.Enabled)
        End Get
        Set(ByVal value As Boolean)
            ButtonC.Enabled = value
        End Set
    End Property

    Public ReadOnly Property ButtonCObj() As ToolStripButton
        Get
            Return (ButtonC)
        End Get
    End Property

    <Category("taoListView"), Description("BボタンBackColor")>
    Public Property ButtonCBackColor() As System.Drawing.Color
        Get
            Return ButtonC.BackColor
        End Get
        Set(ByVal aColor As System.Drawing.Color)
            ButtonC.BackColor = aColor
        End Set
    End Property

    'Dボタン
    <Category("taoListView"), Description("Dボタンの有効設定"), DefaultValue(False)>
    Public Property ButtonDVisible() As Boolean
        Get
            Return (m_button_d_visible)
        End Get
        Set(ByVal value As Boolean)
            m_button_d_visible = value
            ButtonD.Visible = value
        End Set
    End Property

    <Category("taoListView"), Description("Dボタンテキスト"), DefaultValue("Dボタン")>
    Public Property ButtonDText() As String
        Get
            Return (ButtonD.Text)
        End Get
        Set(ByVal value As String)
            ButtonD.Text = value
            If value.IndexOf("[") >= 0 OrElse value.IndexOf("]") > 0 Then
                ' Same bracket rule as the other button texts, applied to ButtonD.
                ButtonD.BackColor = Color.LightCyan
            End If
        End Set
    End Property

    <Category("taoListView"), Description("DボタンEnabled"), DefaultValue(True)>
    Public Property ButtonDEnabled() As Boolean
        Get
            Return (ButtonD.Enabled)
        End Get
        Set(ByVal value As Boolean)
            ButtonD.Enabled = value
        End Set
    End Property


    Public ReadOnly Property ButtonDObj() As ToolStripButton
        Get
            Return (ButtonD)
        End Get
    End Property

    <Category("taoListView"), Description("DボタンBackColor")>
    Public Property ButtonDBackColor() As System.Drawing.Color
        Get
            Return ButtonD.BackColor
        End Get
        Set(ByVal aColor As System.Drawing.Color)
            ButtonD.BackColor = aColor
        End Set
    End Property

    'Eボタン
    <Category("taoListView"), Description("Eボタンの有効設定"), DefaultValue(False)>
    Public Property ButtonEVisible() As Boolean
        Get
            Return (m_button_e_visible)
        End Get
        Set(ByVal value As Boolean)
            m_button_e_visible = value
            ButtonE.Visible = value
        End Set
    End Property

    <Category("taoListView"), Description("Eボタンテキスト"), DefaultValue("Eボタン")>
    Public Property ButtonEText() As String
        Get
            Return (ButtonE.Text)
        End Get
        Set(ByVal value As String)
            ButtonE.Text = value
            If value.IndexOf("[") >= 0 OrElse value.IndexOf("]") > 0 Then
                ' Same bracket rule as the other button texts, applied to ButtonE.
                ButtonE.BackColor = Color.LightCyan
            End If
        End Set
    End Property

    <Category("taoListView"), Description("EボタンEnabled"), DefaultValue(True)>
    Public Property ButtonEEnabled() As Boolean
        Get
            Return (ButtonE.Enabled)
        End Get
        Set(ByVal value As Boolean)
            ButtonE.Enabled = value
        End Set
    End Property

    Public ReadOnly Property ButtonEObj() As ToolStripButton
        Get
            Return (ButtonE)
        End Get
    End Property

    <Category("taoListView"), Description("EボタンBackColor")>
    Public Property ButtonEBackColor() As System.Drawing.Color
        Get
            Return ButtonE.BackColor
        End Get
        Set(ByVal aColor As System.Drawing.Color)
            ButtonE.BackColor = aColor
        End Set
    End Property

    <Category("taoListView"), Description("アップダウンボタンの表示・非表示設定"), DefaultValue(True)>
    Public Property TaoUpDnButtonVisible() As Boolean
        Get
            Return (m_updnbuttonvisible)
        End Get
        Set(ByVal value As Boolean)
            ' Up, down and their Separator2 are shown or hidden together, so the toolbar never
            ' keeps a separator with no buttons beside it.
            upButton.Visible = value
            dnButton.Visible = value
            Separator2.Visible = value
            m_updnbuttonvisible = value
        End Set
    End Property

    <Category("taoListView"), Description("アップダウンボタンの表示・非表示設定"), DefaultValue(True)>
    Public Property TaoUpDnButtonEnabled() As Boolean
        Get
            Return (m_updnbuttonenable)
        End Get
        Set(ByVal value As Boolean)
            ' Enabled is stored in m_updnbuttonenable and applied to both arrow buttons at once;
            ' the two cannot be set apart through this property.
            m_updnbuttonenable = value
            upButton.Enabled = value
            dnButton.Enabled = value
        End Set
    End Property

    <Category("taoListView"), Description("選択ボタンの表示・非表示設定　非表示のとき全サブアイテム選択・1行選択とする"), DefaultValue(True)>
    Public Property TaoSelectButtonVisible() As Boolean
        Get
            Return (m_selecbuttonvisible)
        End Get
        Set(ByVal value As Boolean)
            ' Hides or shows the full-line and multi-select buttons with Separator3 in one step;
            ' among the flags only m_selecbuttonvisible is changed, the per-button flags keep
            ' their values.
            m_selecbuttonvisible = value
            fulllineButton.Visible = value
            mulutiButton.Visible = value
            Separator3.Visible = value
        End Set
    End Property
    Public Property FullLineEnabled() As Boolean
        Get
            ' Reads and writes fulllineButton.Enabled directly, with no backing field.
            Return (fulllineButton.Enabled)
        End Get
        Set(ByVal value As Boolean)
            fulllineButton.Enabled = value
        End Set
    End Property

    <Category("taoListView"), Description("全列選択ボタンの表示・非表示設定　非表示のとき全サブアイテム選択・1行選択とする"), DefaultValue(True)>
    Public Property TaoFullLineButtonVisible() As Boolean
        Get
            Return (m_fulllinebuttonvisible)
        End Get
        Set(ByVal value As Boolean)
            m_fulllinebuttonvisible = value
            fulllineButton.Visible = value
            ' Separator3 stays visible while either selection button is visible: hiding the
            ' full-line button while the multi button shows keeps it, hiding both removes it.
            If value = False Then
                If m_mulutilinebuttonvisible = False Then
                    Separator3.Visible = False
                Else
                    Separator3.Visible = True
                End If
            Else
                ' Showing the full-line button also switches ListView1 to FullRowSelect; hiding it
                ' leaves FullRowSelect as it was.
                ListView1.FullRowSelect = True
                Separator3.Visible = True
            End If
        End Set
    End Property
    <Category("taoListView"), Description("複数行選択ボタンの表示・非表示設定　非表示のとき全サブアイテム選択・1行選択とする"), DefaultValue(True)>
    Public Property TaoMulutiLineButtonVisible() As Boolean
        Get
            Return (m_mulutilinebuttonvisible)
        End Get
        Set(ByVal value As Boolean)
            m_mulutilinebuttonvisible = value
            mulutiButton.Visible = value
            ' Mirror of the full-line rule: hiding this button keeps Separator3 only while the
            ' full-line button is still visible, and showing it always shows the separator.
            If value = False Then
                If m_fulllinebuttonvisible = False Then
                    Separator3.Visible = value
                Else
                    Separator3.Visible = True
                End If
            Else
                Separator3.Visible = value
            End If
        End Set
    End Property


    <Category("taoListView"), Description("全サブアイテム選択"), DefaultValue(True)>
    Public Property TaoFullRowSelectChecked() As Boolean
        Get
            Return m_fullselect
        End Get
        Set(ByVal value As Boolean)
            ' Sets only the button's check state and m_fullselect, not ListView1.FullRowSelect,
            ' and raises TaoFullRowSelectCheckedChange on every set, even when the value is
            ' unchanged.
            fulllineButton.Checked = value
            m_fullselect = value
            RaiseEvent TaoFullRowSelectCheckedChange(Me, m_fullselect)
        End Set
    End Property
    <Category("taoListView"), Description("複数行選択"), DefaultValue(False)>
    Public Property TaoMulutiSelectChecked() As Boolean
        Get
            Return m_multi
        End Get
        Set(ByVal value As Boolean)
            ' ListView1.MultiSelect, the button check and m_multi are updated before the event is
            ' raised, so handlers of TaoMulutiSelectCheckedChange see the new state.
            ListView1.MultiSelect = value
            mulutiButton.Checked = value
            m_multi = value
            RaiseEvent TaoMulutiSelectCheckedChange(Me, m_multi)
            ' When multi-select is switched off while m_indexes holds entries, TaoItemsSelectClear
            ' is raised before the selection is cleared, so handlers can still read the old
            ' selection; switching it on never clears anything.
            If m_indexes.Count > 0 Then
                If Not value Then
                    RaiseEvent TaoItemsSelectClear(Me, New EventArgs)
                    TaoSelectedClear()
                End If
            End If
        End Set
    End Property

    <Category("taoListView"), Description("ソートボタンの表示・非表示設定"), DefaultValue(True)>
    Public Property TaoSortButtonVisible() As Boolean
        Get
            Return (m_sortbuttonvisible)
        End Get
        Set(ByVal value As Boolean)
            sortButton.Visible = value
            Separator4.Visible = value
            m_sortbuttonvisible = value
        End Set
    End Property

    <Category("taoListView"), Description("UndoRedoボタンの表示・非表示設定"), DefaultValue(True)>
    Public Property TaoUndoRedoButtonVisible() As Boolean
        Get
            Return (m_undoredovisible)
        End Get
        Set(ByVal value As Boolean)
            ' Whatever the value, both buttons end up disabled; after showing them they stay grey
            ' until UndoSyncro or TaoUndoButtonEnabled/TaoRedoButtonEnabled enable them.
            m_undoredovisible = value
            undoButton.Visible = value
            redoButton.Visible = value
            undoButton.Enabled = False
            redoButton.Enabled = False
            Separator1.Visible = value
        End Set
    End Property
    Public Property TaoUndoButtonEnabled() As Boolean
        Get
            ' These two properties read and write the buttons' Enabled directly, so they override
            ' what UndoSyncro last set.
            Return undoButton.Enabled
        End Get
        Set(ByVal value As Boolean)
            undoButton.Enabled = value
        End Set
    End Property

    Public Property TaoRedoButtonEnabled() As Boolean
        Get
            Return redoButton.Enabled
        End Get
        Set(ByVal value As Boolean)
            redoButton.Enabled = value
        End Set
    End Property


    <Category("taoListView"), Description("表示行数")>
    Public Property TaoShowItemsCount() As Integer
        Get
            Return m_showitemscount
        End Get
        Set(ByVal value As Integer)
            ' Only stored; the setter changes no control.
            m_showitemscount = value
        End Set
    End Property

    <Category("taoListView"), Description("行間隔の設定　単位ピクセル"), DefaultValue(12)>
    Public Property TaoLinePit() As Integer
        Get
            Return m_linepit
        End Get
        Set(ByVal value As Integer)
            m_linepit = value
            ' The new pitch is applied at once through LinePitSet, so changing it after rows are
            ' loaded still changes their spacing.
            LinePitSet()
        End Set
    End Property
    ''' <summary>
    ''' ListView row height follows the height of its SmallImageList images, so a blank 1-pixel-wide
    ''' list of height m_linepit times m_fontscale sets the row spacing; for example a pitch of 12
    ''' and a scale of 1.5 give 18-pixel rows.
    ''' </summary>
    Private Sub LinePitSet()
        Dim imglist As New ImageList
        Dim height As Integer = CInt(m_linepit * m_fontscale)
        imglist.ImageSize = New Size(1, height)
        ' The old list is detached before it is disposed, so ListView1 never holds a disposed
        ' ImageList.
        Dim oldlist As ImageList = ListView1.SmallImageList
        ListView1.SmallImageList = imglist
        If oldlist IsNot Nothing Then oldlist.Dispose()
    End Sub
    <Category("taoListView"), Description("登録アイテム数")>
    Public ReadOnly Property TaoItemsCount() As Integer
        Get
            ' Counts the rows actually in ListView1, not the data lines passed to TaoDataSet.
            Return ListView1.Items.Count
        End Get
    End Property
    ''' <summary>
    ''' Default property, so callers can write lv(row, column). Reads of an out-of-range row or
    ''' column return "" instead of throwing.
    ''' </summary>
    Default Public Property TaoSubItemData(itemindex As Integer, subitemindex As Integer) As String
        Get
            If itemindex < 0 OrElse itemindex >= ListView1.Items.Count Then
                Return ""
            End If
            If subitemindex < 0 OrElse subitemindex >= ListView1.Columns.Count Then
                Return ""
            End If


            Return ListView1.Items(itemindex).SubItems(subitemindex).Text

        End Get
        Set(ByVal value As String)
            ' Writes are ignored silently when the row is out of range or the column is 0 or past
            ' the last column, so the first column's text cannot be changed this way. A valid
            ' write is wrapped in a one-element row array and goes through SubItemDataEdit, the
            ' same path as edits of several rows.
            If Not (itemindex < 0 OrElse itemindex >= ListView1.Items.Count) Then
                If subitemindex > 0 AndAlso subitemindex < ListView1.Columns.Count Then
                    Dim itemindexes(0) As Integer
                    itemindexes(0) = itemindex
                    SubItemDataEdit(itemindexes, subitemindex, value)
                End If
            End If
        End Set
    End Property

    <Category("taoListView"), Description("ListViewのみ"), DefaultValue(False)>
    Public Property ListViewOnly() As Boolean
        Get
            Return m_listviewonly
        End Get
        Set(ByVal value As Boolean)
            ' Collapses rows 0 and 2 of TableLayoutPanel1 so only the list remains. Turning it off
            ' sets both rows to 25 pixels, whatever TaoLableMsgVisible held, and that setter
            ' itself uses 26 for row 0.
            If value Then
                TableLayoutPanel1.RowStyles(0) = New RowStyle(SizeType.Absolute, 0)
                TableLayoutPanel1.RowStyles(2) = New RowStyle(SizeType.Absolute, 0)
            Else
                TableLayoutPanel1.RowStyles(0) = New RowStyle(SizeType.Absolute, 25)
                TableLayoutPanel1.RowStyles(2) = New RowStyle(SizeType.Absolute, 25)
            End If
            m_listviewonly = value
        End Set
    End Property

    <Category("taoListView"), Description("CheckBoxes表示・非表示設定"), DefaultValue(False)>
    Public Property taoCheckBoxes() As Boolean
        Get
            Return m_checkboxes
        End Get
        Set(ByVal value As Boolean)
            ' Only stored; ListView1.CheckBoxes is not changed here but by TaoHeaderInitSet when
            ' the first header starts with "□".
            m_checkboxes = value
        End Set
    End Property

    Public ReadOnly Property taoItems() As ListView.ListViewItemCollection
        Get
            ' Returns ListView1's live item collection, so changes through it bypass the history
            ' kept by TaoDataUndoSet.
            Return ListView1.Items
        End Get
    End Property

    Public ReadOnly Property TaoListViewWidth() As Integer
        Get
            ' The sum of the measured widths of all columns from the last ColumnWidthCalc, taken
            ' before zero-length columns are set to 0 and before stretch columns are resized.
            Return m_listviewwidth
        End Get
    End Property

    ''' <summary>
    ''' リストビューの表示幅(ストレッチ列の配分先)
    ''' </summary>
    Private ReadOnly Property ListViewWidth() As Integer
        Get
            Return ListView1.ClientSize.Width
        End Get
    End Property

    ''' <summary>
    ''' リストビューの先頭表示行のインデックス(行がないときは0)
    ''' </summary>
    Public ReadOnly Property TopItemIndex() As Integer
        Get
            ' TopItem is Nothing when the list has no rows, so 0 is returned in that case.
            If ListView1.TopItem Is Nothing Then Return 0
            Return ListView1.TopItem.Index
        End Get
    End Property

    <Category("taoListView"), Description("列幅の固定"), DefaultValue(False)>
    Public Property ColumnWidthFix() As Boolean
        Get
            Return m_columnfix
        End Get
        Set(ByVal value As Boolean)
            m_columnfix = value
        End Set
    End Property

    Private Sub ListView1_ColumnWidthChanging(sender As Object, e As ColumnWidthChangingEventArgs) Handles ListView1.ColumnWidthChanging
        ' 列幅固定のときは利用者による列幅変更を取り消す
        If m_columnfix Then
            ' Besides cancelling, NewWidth is set back to the column's current width so the column
            ' keeps that width during the drag.
            e.Cancel = True
            e.NewWidth = ListView1.Columns(e.ColumnIndex).Width
        End If
    End Sub

    ''' <summary>
    ''' 履歴(Undo/Redo)を新しくする。Trueで空の履歴を作り、Falseで履歴を持たない
    ''' </summary>
    Public Sub TaoListViewUndoNew(ByVal undonew As Boolean)
        ' With True a fresh history is created and initialised; with False m_undo becomes Nothing
        ' and TaoDataUndoSet sends its entries out through the UndoRedoData event instead.
        If undonew Then
            m_undo = New clshistory
            m_undo.Init()
        Else
            m_undo = Nothing
        End If
    End Sub

    ''' <summary>
    ''' 外部の履歴(Undo/Redoスタック)に同期する。Undo/Redoボタンの有効・無効をその件数に合わせる
    ''' </summary>
    Public Sub UndoSyncro(ByVal undostack As Stack, ByVal redostack As Stack)
        ' Only the two counts are read: each button is enabled when its stack is non-empty, and
        ' neither stack is kept.
        undoButton.Enabled = (undostack.Count > 0)
        redoButton.Enabled = (redostack.Count > 0)
    End Sub

    ''' <summary>
    ''' 選択をすべて解除する
    ''' </summary>
    Public Sub TaoSelectedClear()
        ListView1.SelectedItems.Clear()
    End Sub


#End Region

    Public Function TaoDataSet(header() As String, align() As String, textlen() As Integer, data() As String) As Integer
        ' Always rebuilds the columns with clear True, so any earlier rows are removed before the
        ' new data is loaded.
        TaoHeaderInitSet(header, align, textlen, True)
        Return TaoDataSet(data)
    End Function
    ''' <summary>
    ''' Resizes the existing columns to fit their titles: each column gets the value of
    ''' taostring.LenB for its header plus 2 as a character count, measured by ColumnWidthCalc. All
    ''' counts are positive, so no column is treated as stretch. ListView1 must already have at
    ''' least header.Length columns.
    ''' </summary>
    Private Sub HeaderWidthReSet(header() As String)
        If header.Length = 0 Then Exit Sub
        Dim lastindex As Integer = header.Length - 1
        Dim colmtextlen(lastindex) As Integer
        For i As Integer = 0 To lastindex
            colmtextlen(i) = taostring.LenB(header(i)) + 2
        Next

        Dim textlen() As Integer = ColumnWidthCalc(colmtextlen)
        For i As Integer = 0 To lastindex
            ListView1.Columns(i).Width = textlen(i)
        Next

    End Sub

    Public Sub TaoHeaderInitSet(header() As String, align() As String, textlen() As Integer,
                                Optional clear As Boolean = True)
        ' The arrays are kept as given; SubTextIndex and ColumnBackColor later read m_header, so
        ' they need this call first.
        m_header = header
        m_align = align
        m_txtlen = textlen
        ' Widths are computed before the columns are cleared. textlen and align must have at least
        ' as many entries as header, because both are indexed up to header.Length - 1.
        Dim colmtextlen() As Integer = ColumnWidthCalc(textlen)

        m_columncount = header.Length
        Dim lastindex As Integer = header.Length - 1

        ListView1.Columns.Clear()
        For i As Integer = 0 To lastindex   'ヘッダーデータ取得
            ' Align codes are case-insensitive: "t" and "l" align left; "i", "r", "s" and any
            ' unknown code align right; "c" and "cc" center.
            Select Case LCase(align(i))
                Case "t", "l"
                    ListView1.Columns.Add(header(i), colmtextlen(i), HorizontalAlignment.Left)
                Case "i", "r"
                    ListView1.Columns.Add(header(i), colmtextlen(i), HorizontalAlignment.Right)
                Case "s"            '数字右表示
                    ListView1.Columns.Add(header(i), colmtextlen(i), HorizontalAlignment.Right)
                Case "c"
                    ListView1.Columns.Add(header(i), colmtextlen(i), HorizontalAlignment.Center)
                Case "cc"
                    ListView1.Columns.Add(header(i), colmtextlen(i), HorizontalAlignment.Center)
                Case Else
                    ListView1.Columns.Add(header(i), colmtextlen(i), HorizontalAlignment.Right)
            End Select
        Next
        ' A first header that begins with "□" turns CheckBoxes on; this method never turns them
        ' off again.
        If ListView1.CheckBoxes = False Then
            If header(0).IndexOf("□") = 0 Then
                ListView1.CheckBoxes = True
            End If
        End If

        ' m_colmnx holds the cumulative right edge of each column; widths 50, 80 and 40 give 50,
        ' 130 and 170.
        ReDim m_colmnx(colmtextlen.Length - 1)
        Dim x As Integer = 0
        For i As Integer = 0 To colmtextlen.Length - 1
            x += colmtextlen(i)
            m_colmnx(i) = x
        Next
        ' With clear False the columns are rebuilt over the existing rows, and m_subeditindex is
        ' kept; it is reset only when the rows are cleared.
        If clear = True Then
            ListView1.Items.Clear()
            m_subeditindex = New ArrayList
        End If
    End Sub
    ''' <summary>
    ''' Copies as many colours as there are both headers and colours: 5 headers and 3 colours give
    ''' m_colmcolor three entries, and extra colours are ignored. If either count is 0 the array
    ''' ends up empty.
    ''' </summary>
    Public Sub ColumnBackColor(clr() As Color)
        Dim imax As Integer = m_header.Length
        Dim jmax As Integer = clr.Length
        Dim lastindex As Integer = Math.Min(imax, jmax)

        ReDim m_colmcolor(lastindex - 1)

        For i As Integer = 0 To lastindex - 1
            m_colmcolor(i) = clr(i)

        Next
    End Sub

    ''' <summary>
    ''' Compares with String.Equals, which is exact and case-sensitive, and returns the first
    ''' matching header index, or -1 when no header matches.
    ''' </summary>
    Public Function SubTextIndex(columntext As String) As Integer
        For ix As Integer = 0 To m_header.Length - 1
            If columntext.Equals(m_header(ix)) Then
                Return ix
            End If
        Next

        Return -1
    End Function
    ''' <summary>
    ''' Result positions match the input names, and an unknown name yields -1 at its position.
    ''' </summary>
    Public Function SubTextIndexList(clmtext() As String) As Integer()
        Dim l As Integer = clmtext.Length - 1
        Dim lstindex(l) As Integer
        For ix As Integer = 0 To l
            lstindex(ix) = SubTextIndex(clmtext(ix))
        Next

        Return lstindex
    End Function

    ''' <summary>
    ''' Picks entries from the array GetOneLineDataes returns for itemindex, in the order given by
    ''' subindex; each subindex must lie inside that array, so a -1 from SubTextIndexList throws
    ''' here.
    ''' </summary>
    Public Function SubIndexValueList(itemindex As Integer, subindex() As Integer) As String()
        Dim l As Integer = subindex.Length - 1
        Dim sbvl(l) As String
        Dim lst() As String = GetOneLineDataes(itemindex)
        For ix As Integer = 0 To l
            sbvl(ix) = lst(subindex(ix))

        Next
        Return sbvl


    End Function

    ''' <summary>
    ''' Turns character counts into pixel widths. The absolute value of each count becomes that many
    ''' 'x' characters measured in ListView1's font, plus 1 pixel; a count of 0 gives a hidden
    ''' column of width 0; a negative count marks a stretch column whose width may be reduced below.
    ''' </summary>
    Private Function ColumnWidthCalc(textlen() As Integer) As Integer()
        Dim lastindex As Integer = textlen.Length - 1
        Dim colmlen(lastindex) As Integer
        ' An empty input returns an empty array before any Graphics object is created.
        If lastindex < 0 Then Return colmlen
        Dim strs(lastindex) As String
        Dim gra As Drawing.Graphics = ListView1.CreateGraphics()
        gra.PageUnit = GraphicsUnit.Pixel
        ' Reset here and summed in the loop, so TaoListViewWidth always reflects the most recent
        ' call.
        m_listviewwidth = 0
        For ix As Integer = 0 To lastindex
            strs(ix) = New String("x"c, Math.Abs(textlen(ix)))
            Dim sz As SizeF = gra.MeasureString(strs(ix), ListView1.Font)
            colmlen(ix) = CInt(sz.Width + 1)
            m_listviewwidth += colmlen(ix)
        Next
        Dim totalwidth As Integer = 0
        Dim textwidth(lastindex) As Integer
        For ix As Integer = 0 To lastindex
            If textlen(ix) <> 0 Then
                textwidth(ix) = colmlen(ix)
                totalwidth += textwidth(ix)
            Else
                colmlen(ix) = 0
                textwidth(ix) = 0
            End If

        Next
        ' Stretch columns are resized only when the columns together are wider than the client
        ' width minus 25. The room left after the non-negative columns is shared among the
        ' negative ones by their counts. Example: room 300, counts 20, -30, -10 with widths 140,
        ' 210, 70; the remaining 160 is split 160/40×30−1 = 119 and 160/40×10−1 = 39, while the
        ' first column keeps 140.
        If totalwidth > ListViewWidth - 25 Then  'ヘッダー文字
            Dim lvwidth As Integer = ListViewWidth - 25

            Dim minscount As Integer = 0
            For ix As Integer = 0 To lastindex
                If textlen(ix) < 0 Then
                    minscount += -textlen(ix)
                Else
                    lvwidth -= colmlen(ix)
                End If
            Next
            ' When the fixed columns alone use up all the room, the stretch columns keep their
            ' measured widths.
            If lvwidth > 0 Then
                For ix As Integer = 0 To lastindex
                    If textlen(ix) < 0 Then
                        textwidth(ix) = CInt(-lvwidth / minscount * textlen(ix) - 1)
                    End If
                Next
            End If
        End If
        gra.Dispose()
        Return textwidth
    End Function
    Public Function TaoDataSet(data() As String) As Integer
        ' Rows and backcoloritems are reset before the input is checked, so Nothing or an empty
        ' array leaves an empty list and returns 0.
        ListView1.Items.Clear()
        backcoloritems = New ArrayList
        If data Is Nothing OrElse data.Length = 0 Then Return 0
        If ListView1.Items.Count > 0 Then
            Dim topindex As Integer = ListView1.TopItem.Index
        End If

        ' BeginUpdate and EndUpdate wrap the load so ListView1 repaints once, and the selection is
        ' cleared before the repaint.
        ListView1.BeginUpdate()
        ItemsAdd(data)
        TaoSelectedClear()

        ListView1.EndUpdate()
        Return ListView1.Items.Count

    End Function

    Public Function TaoDataUndoSet(data() As String) As Integer
        ' An empty array changes neither the rows nor the history and returns 0.
        If data.Length = 0 Then Return 0
        ' With m_topkeep the current top row is saved before the reload and restored at the end.
        If m_topkeep Then m_topindex = TopItemIndex
        ' The history entry has the form "tvadds", separator, rows before, separator, rows after;
        ' the rows before are captured here, before anything is cleared.
        Dim undodata As String = "tvadds" & m_undosep & GetItemData() & m_undosep

        Dim topindex As Integer = 0
        ' The top row is taken before Clear, because after Clear TopItem no longer refers to a
        ' row.
        If ListView1.Items.Count > 0 Then
            topindex = ListView1.TopItem.Index
        End If
        ListView1.Items.Clear()
        backcoloritems = New ArrayList
        ListView1.BeginUpdate()

        ItemsAdd(data)
        TopIndexSet(topindex)

        ListView1.EndUpdate()
        ' The rows after are read only after ReNumber has run, so the entry holds the data as it
        ' finally appears.
        ReNumber()
        undodata &= GetItemData()
        ' A stored history takes the entry; with no history, listeners of UndoRedoData receive the
        ' same string instead.
        If m_undo IsNot Nothing Then
            m_undo.Add(undodata)
        Else
            RaiseEvent UndoRedoData(Me, undodata)
        End If

        Dim itemcount As Integer = ListView1.Items.Count
        ' Restores the top row saved under m_topkeep, overriding the earlier TopIndexSet call.
        If m_topkeep Then TopIndexSet(m_topindex)

        Return itemcount
    End Function
    Public Sub taoAutoResizeColumns()
        ' Sizes every column to its header text, replacing the widths set by ColumnWidthCalc.
        ListView1.Refresh()
        ListView1.AutoResizeColumns(ColumnHeaderAutoResizeStyle.HeaderSize)
    End Sub

    Public Sub TopIndexSet(topindex As Integer)
        ' Out-of-range indexes are ignored. Scrolling first to the last row and then up to
        ' topindex leaves that row at the top when enough rows follow it; with 100 rows and
        ' topindex 40, the list jumps to row 99 and then scrolls up until row 40 is the first one
        ' shown.
        If topindex >= 0 AndAlso topindex < ListView1.Items.Count Then
            ListView1.EnsureVisible(ListView1.Items.Count - 1)
            ListView1.EnsureVisible(topindex)
        End If
    End Sub



End Class
