' Declares the designer half of a user control that shows a details-mode ListView, with a message
' label above it and a toolstrip of editing, ordering, selection-mode and sort commands below it.
' All three sit in one single-column TableLayoutPanel. The class also holds private state for undo
' history, per-column sort settings, column widths and positions, the selected indexes, colors and
' a remembered top index. It declares a large set of public events that hosts can subscribe to.
' InitializeComponent builds every child control and wires up the layout, and Dispose releases the
' components container before the base class tears down the children.
Imports System.ComponentModel
<Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Public Class TaoListView
    Inherits System.Windows.Forms.UserControl

#Region "パブリック宣言"
#End Region

#Region "変数・定数"
    ''' <summary>
    ''' アンドゥリドゥ用クラス配列
    ''' </summary>
    ''' <remarks></remarks>
    Private WithEvents m_undo As clshistory
    ''' <summary>
    ''' リストビューソートモード配列
    ''' </summary>
    ''' <remarks></remarks>
    Private m_sortrowmode() As Boolean
    ''' <summary>
    ''' リストビューソートタイプ配列
    ''' </summary>
    ''' <remarks></remarks>
    Private m_sorttype() As ListViewItemComparer.sorttype
    ''' <summary>
    ''' ソートメニュー配列
    ''' </summary>
    ''' <remarks></remarks>
    Private m_sortmenu() As ToolStripMenuItem
    ''' <summary>
    ''' 列幅配列
    ''' </summary>
    ''' <remarks></remarks>
    Private m_columnwidth() As Integer
    ''' <summary>
    ''' 文字数
    ''' </summary>
    ''' <remarks></remarks>
    Private m_txtlen() As Integer
    ''' <summary>
    ''' 列開始位置
    ''' </summary>
    ''' <remarks></remarks>
    Private m_colmnx() As Integer
    ''' <summary>
    ''' 選択インデックスコレクション
    ''' </summary>
    ''' <remarks></remarks>
    Private m_indexes As ListView.SelectedIndexCollection

    ''' <summary>
    ''' 項目なしの背景色
    ''' </summary>
    ''' <remarks></remarks>
    Private _backcolor As Color

    ''' <summary>
    ''' 単独選択・複数選択色
    ''' </summary>
    ''' <remarks></remarks>
    Private m_seleccolor As Color

#Region "ボタンの可視プロパティ"

#End Region

    ''' <summary>
    ''' 列番号
    ''' </summary>
    ''' <remarks></remarks>
    Private m_mouseupclm As Integer
    ''' <summary>
    ''' トップインデックスの記憶
    ''' </summary>
    ''' <remarks></remarks>
    Private m_topkeep As Boolean
    ''' <summary>
    ''' カレントの先頭インデックス
    ''' </summary>
    ''' <remarks></remarks>
    Private m_topindex As Integer
#End Region

#Region "タオリストビューコンポーネントのデリゲート"
    ''' <summary>
    ''' リストビューの書き込み、削除が終了し、ビュー全体に影響がある場合に発生する
    ''' </summary>
    ''' <remarks></remarks>
    Public Event UndoRedoData As UndoRedoDataEventHandler
    ''' <summary>
    ''' リストビューの項目選択時にクリアされた場合に発生する
    ''' </summary>
    ''' <remarks></remarks>
    Public Event TaoItemsSelectClear As TaoItemsSelectClearEventHandler
    ''' <summary>
    ''' リストビューのキーを受け取ったレベル
    ''' </summary>
    ''' <remarks></remarks>
    Public Event PreviewKeyDown As PreviewKeyDownEventHandler
    ''' <summary>
    ''' リストビューの選択インデックスコレクション
    ''' </summary>
    ''' <remarks></remarks>
    Public Event taoItemsSelectedIndexCollection As taoItemsSelectedIndexCollectionEventHandler
    ''' <summary>
    ''' SelectedIndexChangedイベント
    ''' </summary>
    ''' <remarks></remarks>
    Public Event TaoSelectedChange As TaoSelectedChangeEventHandler
    ''' <summary>
    ''' リストビュー選択時に発生する
    ''' </summary>
    ''' <remarks></remarks>
    Public Event TaoSelected As TaoSelectedEventHandler
    ''' <summary>
    ''' リストビュー選択時に発生する
    ''' </summary>
    ''' <remarks></remarks>
    Public Event TaoSelectedData As TaoSelectedDataEventHandler
    ''' <summary>
    ''' タオのリストビュー内の項目が削除された場合に発生する
    ''' </summary>
    ''' <remarks></remarks>
    Public Event TaoItemDelete As TaoItemDeleteEventHandler
    ''' <summary>
    ''' タオのリストビュー内の項目が削除された場合に発生する
    ''' </summary>
    ''' <remarks></remarks>
    Public Event taoItemDeleteIndex As taoItemDeleteIndexEventHandler
    ''' <summary>
    ''' ボタンAddをクリックしたときに発生します
    ''' </summary>
    ''' <remarks></remarks>
    Public Event TaoAddClick As TaoAddClickEventHandler
    ''' <summary>
    ''' ボタンInsertをクリックしたときに発生します
    ''' </summary>
    ''' <remarks></remarks>
    Public Event TaoInsertClick As TaoInsertClickEventHandler
    ''' <summary>
    ''' ボタンEditをクリックしたときに発生します
    ''' </summary>
    ''' <remarks></remarks>
    Public Event TaoEditClick As TaoEditClickEventHandler
    ''' <summary>
    ''' ボタンDeleteをクリックしたときに発生します
    ''' </summary>
    ''' <remarks></remarks>
    Public Event TaoDeleteClick As TaoDeleteClickEventHandler
    ''' <summary>
    ''' ボタンAをクリックしたときに発生します
    ''' </summary>
    ''' <remarks></remarks>
    Public Event TaoButtonAClick As TaoButtonAClickEventHandler
    ''' <summary>
    ''' ボタンBをクリックしたときに発生します
    ''' </summary>
    ''' <remarks></remarks>
    Public Event TaoButtonBClick As TaoButtonBClickEventHandler
    ''' <summary>
    ''' ボタンCをクリックしたときに発生します
    ''' </summary>
    ''' <remarks></remarks>
    Public Event TaoButtonCClick As TaoButtonCClickEventHandler
    ''' <summary>
    ''' ボタンDをクリックしたときに発生します
    ''' </summary>
    ''' <remarks></remarks>
    Public Event TaoButtonDClick As TaoButtonDClickEventHandler
    ''' <summary>
    ''' ボタンEをクリックしたときに発生します
    ''' </summary>
    ''' <remarks></remarks>
    Public Event TaoButtonEClick As TaoButtonEClickEventHandler
    ''' <summary>
    ''' ボタンAからマウスアップしたときに発生します
    ''' </summary>
    ''' <remarks></remarks>
    Public Event TaoButtonAMouseUp As TaoButtonAMouseUpEventHandler
    ''' <summary>
    ''' ボタンBからマウスアップしたときに発生します
    ''' </summary>
    ''' <remarks></remarks>
    Public Event TaoButtonBMouseUp As TaoButtonBMouseUpEventHandler
    ''' <summary>
    ''' ボタンCからマウスアップしたときに発生します
    ''' </summary>
    ''' <remarks></remarks>
    Public Event TaoButtonCMouseUp As TaoButtonCMouseUpEventHandler
    ''' <summary>
    ''' ボタンDからマウスアップしたときに発生します
    ''' </summary>
    ''' <remarks></remarks>
    Public Event TaoButtonDMouseUp As TaoButtonDMouseUpEventHandler
    ''' <summary>
    ''' ボタンEからマウスアップしたときに発生します
    ''' </summary>
    ''' <remarks></remarks>
    Public Event TaoButtonEMouseUp As TaoButtonEMouseUpEventHandler
    ''' <summary>
    ''' Undoをクリックした場合に発生します
    ''' </summary>
    ''' <remarks></remarks>
    Public Event TaoUndoClick As TaoUndoClickEventHandler
    ''' <summary>
    ''' Redoをクリックした場合に発生します
    ''' </summary>
    ''' <remarks></remarks>
    Public Event TaoRedoClick As TaoRedoClickEventHandler
    ''' <summary>
    ''' Undo時にバックデータを返します
    ''' </summary>
    ''' <remarks></remarks>
    Public Event TaoUndoBackData As TaoUndoBackDataEventHandler
    ''' <summary>
    ''' Redo時にバックデータを返します
    ''' </summary>
    ''' <remarks></remarks>
    Public Event TaoRedoBackData As TaoRedoBackDataEventHandler
    ''' <summary>
    ''' リストビュー選択時のインデックスを返します
    ''' </summary>
    ''' <remarks></remarks>
    Public Event TaoSelectedItemIndex As TaoSelectedItemIndexEventHandler
    ''' <summary>
    ''' サブアイテム選択時のインデックスを返します
    ''' </summary>
    ''' <remarks></remarks>
    Public Event TaoSubItemSelectIndex As TaoSubItemSelectIndexEventHandler
    ''' <summary>
    ''' 全列選択ボタンのチェックイベント
    ''' </summary>
    ''' <remarks></remarks>
    Public Event TaoFullRowSelectCheckedChange As TaoFullRowSelectCheckedChangeEventHandler
    ''' <summary>
    ''' 複数行選択ボタンのチェックイベント
    ''' </summary>
    ''' <remarks></remarks>
    Public Event TaoMulutiSelectCheckedChange As TaoMulutiSelectCheckedChangeEventHandler
    ''' <summary>
    ''' 列選択メニューの選択インデックスを返します
    ''' </summary>
    ''' <remarks></remarks>
    Public Event TaoColumnSelect As TaoColumnSelectEventHandler
    ''' <summary>
    ''' ソートした場合に発生します
    ''' </summary>
    ''' <remarks></remarks>
    Public Event TaoSorted As TaoSortedEventHandler
    ''' <summary>
    ''' リストビュー内の内容が編集された場合に発生する
    ''' </summary>
    ''' <remarks></remarks>
    Public Event TaoListViewModify As TaoListViewModifyEventHandler
    ''' <summary>
    ''' ボタンマウスエンター(隠蔽)
    ''' </summary>
    ''' <remarks></remarks>
    Public Event ButtonMouseEnter As ButtonMouseEnterEventHandler
    ''' <summary>
    ''' ボタンマウスリーブ(隠蔽)
    ''' </summary>
    ''' <remarks></remarks>
    Public Event ButtonMouseLeave As ButtonMouseLeaveEventHandler
    ''' <summary>
    ''' ボタンマウスアップ(隠蔽)
    ''' </summary>
    ''' <remarks></remarks>
    Public Event ButtonMouseUp As ButtonMouseUpEventHandler
    ''' <summary>
    ''' アイテムチェックイベント
    ''' </summary>
    ''' <remarks></remarks>
    Public Event taoItemChecked As taoItemCheckedEventHandler
    ''' <summary>
    ''' リストビュー行マウスアップ
    ''' </summary>
    ''' <remarks></remarks>
    Public Event TaoMouseUpRowIndex As TaoMouseUpRowIndexEventHandler
    ''' <summary>
    ''' リストビュー列マウスアップ
    ''' </summary>
    ''' <remarks></remarks>
    Public Event TaoMouseUpColmnIndex As TaoMouseUpColmnIndexEventHandler
    ''' <summary>
    ''' リストビューマウスエンター
    ''' </summary>
    ''' <remarks></remarks>
    Public Event ListViewMouseEnter As ListViewMouseEnterEventHandler
    ''' <summary>
    ''' リストビューマウスリーブ
    ''' </summary>
    ''' <remarks></remarks>
    Public Event ListViewMouseLeave As ListViewMouseLeaveEventHandler
    ''' <summary>
    ''' リストビューマウスアップ
    ''' </summary>
    ''' <remarks></remarks>
    Public Event ListViewMouseUp As ListViewMouseUpEventHandler
    ''' <summary>
    ''' リストビューマウスダウン
    ''' </summary>
    ''' <remarks></remarks>
    Public Event ListViewMouseDown As ListViewMouseDownEventHandler
    ''' <summary>
    ''' リストビュー行下降
    ''' </summary>
    ''' <remarks></remarks>
    Public Event TaoRowDown As TaoRowDownEventHandler
    ''' <summary>
    ''' リストビュー行上昇
    ''' </summary>
    ''' <remarks></remarks>
    Public Event TaoRowUp As TaoRowUpEventHandler
#End Region

    'UserControl はコンポーネント一覧をクリーンアップするために dispose をオーバーライドします。
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        ' The Try/Finally makes sure the base Dispose still runs when disposing the container
        ' throws, so the control and its children are released either way.
        Try
            ' Managed components are released only on explicit disposal, when disposing is True,
            ' not from a finalizer. InitializeComponent never assigns components, so the Nothing
            ' check is what keeps this line from failing.
            If disposing AndAlso components IsNot Nothing Then
                ' Disposing the container disposes every component that was added to it.
                components.Dispose()
            End If
        Finally
            ' The base Control.Dispose also disposes the child controls in Controls, which means
            ' TableLayoutPanel1 and, through it, ListView1, ToolStrip1 and lblmsg.
            MyBase.Dispose(disposing)
        End Try
    End Sub

    'Windows フォーム デザイナーで必要です。
    Private components As System.ComponentModel.IContainer

    'メモ: 以下のプロシージャは Windows フォーム デザイナーで必要です。
    'Windows フォーム デザイナーを使用して変更できます。  
    'コード エディターを使って変更しないでください。
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(TaoListView))
        Me.ListView1 = New System.Windows.Forms.ListView()
        Me.ToolStrip1 = New System.Windows.Forms.ToolStrip()
        Me.undoButton = New System.Windows.Forms.ToolStripButton()
        Me.redoButton = New System.Windows.Forms.ToolStripButton()
        Me.Separator1 = New System.Windows.Forms.ToolStripSeparator()
        Me.upButton = New System.Windows.Forms.ToolStripButton()
        Me.dnButton = New System.Windows.Forms.ToolStripButton()
        Me.Separator2 = New System.Windows.Forms.ToolStripSeparator()
        Me.fulllineButton = New System.Windows.Forms.ToolStripButton()
        Me.mulutiButton = New System.Windows.Forms.ToolStripButton()
        Me.Separator3 = New System.Windows.Forms.ToolStripSeparator()
        Me.sortButton = New System.Windows.Forms.ToolStripDropDownButton()
        Me.sortMenuItem1 = New System.Windows.Forms.ToolStripMenuItem()
        Me.sortNone = New System.Windows.Forms.ToolStripMenuItem()
        Me.sortAscending = New System.Windows.Forms.ToolStripMenuItem()
        Me.sortDescending = New System.Windows.Forms.ToolStripMenuItem()
        Me.sortRows = New System.Windows.Forms.ToolStripMenuItem()
        Me.Separator4 = New System.Windows.Forms.ToolStripSeparator()
        Me.addButton = New System.Windows.Forms.ToolStripButton()
        Me.editButton = New System.Windows.Forms.ToolStripButton()
        Me.delButton = New System.Windows.Forms.ToolStripButton()
        Me.ButtonA = New System.Windows.Forms.ToolStripButton()
        Me.ButtonB = New System.Windows.Forms.ToolStripButton()
        Me.ButtonC = New System.Windows.Forms.ToolStripButton()
        Me.ButtonD = New System.Windows.Forms.ToolStripButton()
        Me.ButtonE = New System.Windows.Forms.ToolStripButton()
        Me.TableLayoutPanel1 = New System.Windows.Forms.TableLayoutPanel()
        Me.lblmsg = New System.Windows.Forms.Label()
        Me.ToolStrip1.SuspendLayout()
        Me.TableLayoutPanel1.SuspendLayout()
        Me.SuspendLayout()
        '
        'ListView1
        '
        Me.ListView1.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.ListView1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.ListView1.HideSelection = False
        Me.ListView1.LabelWrap = False
        Me.ListView1.Location = New System.Drawing.Point(0, 25)
        Me.ListView1.Margin = New System.Windows.Forms.Padding(0)
        Me.ListView1.Name = "ListView1"
        Me.ListView1.ShowItemToolTips = True
        Me.ListView1.Size = New System.Drawing.Size(680, 108)
        Me.ListView1.TabIndex = 0
        Me.ListView1.UseCompatibleStateImageBehavior = False
        Me.ListView1.View = System.Windows.Forms.View.Details
        '
        'ToolStrip1
        '
        Me.ToolStrip1.AutoSize = False
        Me.ToolStrip1.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.ToolStrip1.Font = New System.Drawing.Font("ＭＳ ゴシック", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.ToolStrip1.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.undoButton, Me.redoButton, Me.Separator1, Me.upButton, Me.dnButton, Me.Separator2, Me.fulllineButton, Me.mulutiButton, Me.Separator3, Me.sortButton, Me.Separator4, Me.addButton, Me.editButton, Me.delButton, Me.ButtonA, Me.ButtonB, Me.ButtonC, Me.ButtonD, Me.ButtonE})
        Me.ToolStrip1.Location = New System.Drawing.Point(0, 133)
        Me.ToolStrip1.Name = "ToolStrip1"
        Me.ToolStrip1.Size = New System.Drawing.Size(680, 25)
        Me.ToolStrip1.TabIndex = 1
        Me.ToolStrip1.Text = "ToolStrip2"
        '
        'undoButton
        '
        Me.undoButton.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.undoButton.Image = CType(resources.GetObject("undoButton.Image"), System.Drawing.Image)
        Me.undoButton.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.undoButton.Name = "undoButton"
        Me.undoButton.Size = New System.Drawing.Size(23, 22)
        Me.undoButton.Text = "ToolStripButton1"
        Me.undoButton.ToolTipText = "元に戻す"
        '
        'redoButton
        '
        Me.redoButton.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.redoButton.Image = CType(resources.GetObject("redoButton.Image"), System.Drawing.Image)
        Me.redoButton.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.redoButton.Name = "redoButton"
        Me.redoButton.Size = New System.Drawing.Size(23, 22)
        Me.redoButton.Text = "ToolStripButton2"
        Me.redoButton.ToolTipText = "やり直し"
        '
        'Separator1
        '
        Me.Separator1.Name = "Separator1"
        Me.Separator1.Size = New System.Drawing.Size(6, 25)
        '
        'upButton
        '
        Me.upButton.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Text
        Me.upButton.Image = CType(resources.GetObject("upButton.Image"), System.Drawing.Image)
        Me.upButton.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.upButton.Name = "upButton"
        Me.upButton.Size = New System.Drawing.Size(25, 22)
        Me.upButton.Text = "↑"
        Me.upButton.ToolTipText = "1行アップ"
        '
        'dnButton
        '
        Me.dnButton.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Text
        Me.dnButton.Image = CType(resources.GetObject("dnButton.Image"), System.Drawing.Image)
        Me.dnButton.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.dnButton.Name = "dnButton"
        Me.dnButton.Size = New System.Drawing.Size(25, 22)
        Me.dnButton.Text = "↓"
        Me.dnButton.ToolTipText = "1行ダウン"
        '
        'Separator2
        '
        Me.Separator2.Name = "Separator2"
        Me.Separator2.Size = New System.Drawing.Size(6, 25)
        '
        'fulllineButton
        '
        Me.fulllineButton.CheckOnClick = True
        Me.fulllineButton.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Text
        Me.fulllineButton.Image = CType(resources.GetObject("fulllineButton.Image"), System.Drawing.Image)
        Me.fulllineButton.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.fulllineButton.Name = "fulllineButton"
        Me.fulllineButton.Size = New System.Drawing.Size(67, 22)
        Me.fulllineButton.Text = "全列選択"
        Me.fulllineButton.ToolTipText = "全サブアイテム選択編集"
        '
        'mulutiButton
        '
        Me.mulutiButton.CheckOnClick = True
        Me.mulutiButton.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Text
        Me.mulutiButton.Image = CType(resources.GetObject("mulutiButton.Image"), System.Drawing.Image)
        Me.mulutiButton.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.mulutiButton.Name = "mulutiButton"
        Me.mulutiButton.Size = New System.Drawing.Size(81, 22)
        Me.mulutiButton.Text = "複数行選択"
        Me.mulutiButton.ToolTipText = "複数行選択・個別項目編集"
        '
        'Separator3
        '
        Me.Separator3.Name = "Separator3"
        Me.Separator3.Size = New System.Drawing.Size(6, 25)
        '
        'sortButton
        '
        Me.sortButton.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Text
        Me.sortButton.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.sortMenuItem1, Me.sortRows})
        Me.sortButton.Image = CType(resources.GetObject("sortButton.Image"), System.Drawing.Image)
        Me.sortButton.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.sortButton.Name = "sortButton"
        Me.sortButton.Size = New System.Drawing.Size(62, 22)
        Me.sortButton.Text = "ソート"
        '
        'sortMenuItem1
        '
        Me.sortMenuItem1.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.sortNone, Me.sortAscending, Me.sortDescending})
        Me.sortMenuItem1.Name = "sortMenuItem1"
        Me.sortMenuItem1.Size = New System.Drawing.Size(144, 22)
        Me.sortMenuItem1.Text = "ソート方法"
        '
        'sortNone
        '
        Me.sortNone.Name = "sortNone"
        Me.sortNone.Size = New System.Drawing.Size(158, 22)
        Me.sortNone.Text = "ソートしない"
        '
        'sortAscending
        '
        Me.sortAscending.Name = "sortAscending"
        Me.sortAscending.Size = New System.Drawing.Size(158, 22)
        Me.sortAscending.Text = "昇順ソート"
        '
        'sortDescending
        '
        Me.sortDescending.Name = "sortDescending"
        Me.sortDescending.Size = New System.Drawing.Size(158, 22)
        Me.sortDescending.Text = "降順ソート"
        '
        'sortRows
        '
        Me.sortRows.Name = "sortRows"
        Me.sortRows.Size = New System.Drawing.Size(144, 22)
        Me.sortRows.Text = "ソート列"
        '
        'Separator4
        '
        Me.Separator4.Name = "Separator4"
        Me.Separator4.Size = New System.Drawing.Size(6, 25)
        '
        'addButton
        '
        Me.addButton.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Text
        Me.addButton.Image = CType(resources.GetObject("addButton.Image"), System.Drawing.Image)
        Me.addButton.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.addButton.Name = "addButton"
        Me.addButton.Size = New System.Drawing.Size(39, 22)
        Me.addButton.Text = "追加"
        '
        'editButton
        '
        Me.editButton.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Text
        Me.editButton.Image = CType(resources.GetObject("editButton.Image"), System.Drawing.Image)
        Me.editButton.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.editButton.Name = "editButton"
        Me.editButton.Size = New System.Drawing.Size(39, 22)
        Me.editButton.Text = "編集"
        '
        'delButton
        '
        Me.delButton.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Text
        Me.delButton.Image = CType(resources.GetObject("delButton.Image"), System.Drawing.Image)
        Me.delButton.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.delButton.Name = "delButton"
        Me.delButton.Size = New System.Drawing.Size(39, 22)
        Me.delButton.Text = "削除"
        '
        'ButtonA
        '
        Me.ButtonA.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Text
        Me.ButtonA.Image = CType(resources.GetObject("ButtonA.Image"), System.Drawing.Image)
        Me.ButtonA.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.ButtonA.Name = "ButtonA"
        Me.ButtonA.Size = New System.Drawing.Size(60, 22)
        Me.ButtonA.Text = "ButtonA"
        Me.ButtonA.Visible = False
        '
        'ButtonB
        '
        Me.ButtonB.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Text
        Me.ButtonB.Image = CType(resources.GetObject("ButtonB.Image"), System.Drawing.Image)
        Me.ButtonB.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.ButtonB.Name = "ButtonB"
        Me.ButtonB.Size = New System.Drawing.Size(60, 22)
        Me.ButtonB.Text = "ButtonB"
        Me.ButtonB.Visible = False
        '
        'ButtonC
        '
        Me.ButtonC.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Text
        Me.ButtonC.Image = CType(resources.GetObject("ButtonC.Image"), System.Drawing.Image)
        Me.ButtonC.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.ButtonC.Name = "ButtonC"
        Me.ButtonC.Size = New System.Drawing.Size(60, 22)
        Me.ButtonC.Text = "ButtonC"
        Me.ButtonC.Visible = False
        '
        'ButtonD
        '
        Me.ButtonD.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Text
        Me.ButtonD.Image = CType(resources.GetObject("ButtonD.Image"), System.Drawing.Image)
        Me.ButtonD.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.ButtonD.Name = "ButtonD"
        Me.ButtonD.Size = New System.Drawing.Size(60, 22)
        Me.ButtonD.Text = "ButtonD"
        Me.ButtonD.Visible = False
        '
        'ButtonE
        '
        Me.ButtonE.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Text
        Me.ButtonE.Image = CType(resources.GetObject("ButtonE.Image"), System.Drawing.Image)
        Me.ButtonE.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.ButtonE.Name = "ButtonE"
        Me.ButtonE.Size = New System.Drawing.Size(60, 22)
        Me.ButtonE.Text = "ButtonE"
        Me.ButtonE.Visible = False
        '
        'TableLayoutPanel1
        '
        Me.TableLayoutPanel1.ColumnCount = 1
        Me.TableLayoutPanel1.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 100.0!))
        Me.TableLayoutPanel1.Controls.Add(Me.ToolStrip1, 0, 2)
        Me.TableLayoutPanel1.Controls.Add(Me.ListView1, 0, 1)
        Me.TableLayoutPanel1.Controls.Add(Me.lblmsg, 0, 0)
        Me.TableLayoutPanel1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.TableLayoutPanel1.Location = New System.Drawing.Point(0, 0)
        Me.TableLayoutPanel1.Name = "TableLayoutPanel1"
        Me.TableLayoutPanel1.RowCount = 3
        Me.TableLayoutPanel1.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 25.0!))
        Me.TableLayoutPanel1.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 100.0!))
        Me.TableLayoutPanel1.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 25.0!))
        Me.TableLayoutPanel1.Size = New System.Drawing.Size(680, 158)
        Me.TableLayoutPanel1.TabIndex = 3
        '
        'lblmsg
        '
        Me.lblmsg.BackColor = System.Drawing.SystemColors.Window
        Me.lblmsg.Dock = System.Windows.Forms.DockStyle.Top
        Me.lblmsg.ForeColor = System.Drawing.Color.Blue
        Me.lblmsg.Location = New System.Drawing.Point(3, 0)
        Me.lblmsg.Name = "lblmsg"
        Me.lblmsg.Size = New System.Drawing.Size(674, 25)
        Me.lblmsg.TabIndex = 2
        Me.lblmsg.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'TaoListView
        '
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Inherit
        Me.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.Controls.Add(Me.TableLayoutPanel1)
        Me.Font = New System.Drawing.Font("ＭＳ ゴシック", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.Margin = New System.Windows.Forms.Padding(0, 0, 3, 0)
        Me.Name = "TaoListView"
        Me.Size = New System.Drawing.Size(680, 158)
        Me.ToolStrip1.ResumeLayout(False)
        Me.ToolStrip1.PerformLayout()
        Me.TableLayoutPanel1.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub

    ''' <summary>
    ''' The list fills the middle layout row, and its designed height of 108 is 158 minus two
    ''' 25-pixel rows. HideSelection is False, so the selected rows stay highlighted while focus is
    ''' on a toolstrip button. ShowItemToolTips lets items display their tooltip text.
    ''' </summary>
    Friend WithEvents ListView1 As ListView
    ''' <summary>
    ''' AutoSize is False and the height is fixed at 25 to match the absolute-size bottom row. The
    ''' order of the AddRange array is the left-to-right order of the buttons, so inserting an item
    ''' means placing it in that array.
    ''' </summary>
    Friend WithEvents ToolStrip1 As ToolStrip
    ''' <summary>
    ''' Undo and redo show only an image, loaded by resource name from the control's resources.
    ''' Renaming either button means renaming its resource key as well.
    ''' </summary>
    Friend WithEvents undoButton As ToolStripButton
    Friend WithEvents redoButton As ToolStripButton
    ''' <summary>
    ''' Separator1 to Separator4 split the toolstrip into groups: history, row movement, selection
    ''' modes, sort, and then the command buttons.
    ''' </summary>
    Friend WithEvents Separator1 As ToolStripSeparator
    ''' <summary>
    ''' The up and down buttons are set to DisplayStyle Text, so they show their arrow characters
    ''' and their resource images are loaded but never drawn.
    ''' </summary>
    Friend WithEvents upButton As ToolStripButton
    Friend WithEvents dnButton As ToolStripButton
    Friend WithEvents Separator2 As ToolStripSeparator
    ''' <summary>
    ''' With CheckOnClick, every click toggles Checked, so the button's state survives until it is
    ''' clicked again or set from code.
    ''' </summary>
    Friend WithEvents fulllineButton As ToolStripButton
    ''' <summary>
    ''' This is a CheckOnClick toggle like fulllineButton, with its tooltip describing multi-row
    ''' selection with per-item editing.
    ''' </summary>
    Friend WithEvents mulutiButton As ToolStripButton
    Friend WithEvents Separator3 As ToolStripSeparator
    ''' <summary>
    ''' The sort drop-down holds exactly two entries: the sort-method submenu and sortRows.
    ''' </summary>
    Friend WithEvents sortButton As ToolStripDropDownButton
    ''' <summary>
    ''' This submenu groups the three sort-method items. None of them has CheckOnClick, so any check
    ''' mark on them has to be set from code.
    ''' </summary>
    Friend WithEvents sortMenuItem1 As ToolStripMenuItem
    Friend WithEvents sortNone As ToolStripMenuItem
    Friend WithEvents sortAscending As ToolStripMenuItem
    Friend WithEvents sortDescending As ToolStripMenuItem
    ''' <summary>
    ''' sortRows is created here with no drop-down items of its own, so any column choices under it
    ''' are not built in InitializeComponent.
    ''' </summary>
    Friend WithEvents sortRows As ToolStripMenuItem
    Friend WithEvents Separator4 As ToolStripSeparator
    ''' <summary>
    ''' Add, edit and delete are text-only buttons that follow Separator4, in that order.
    ''' </summary>
    Friend WithEvents addButton As ToolStripButton
    Friend WithEvents editButton As ToolStripButton
    Friend WithEvents delButton As ToolStripButton
    ''' <summary>
    ''' The panel has one 100 percent column and three rows: 25 pixels for lblmsg, 100 percent for
    ''' ListView1 and 25 pixels for ToolStrip1. At the designed 158-pixel height that leaves 158
    ''' minus 50, or 108 pixels, for the list. Changing either fixed row changes the list height by
    ''' the same amount.
    ''' </summary>
    Friend WithEvents TableLayoutPanel1 As TableLayoutPanel
    ''' <summary>
    ''' The label docks to the top row with blue text on the window background. No text is set here,
    ''' so it stays empty until assigned.
    ''' </summary>
    Friend WithEvents lblmsg As Label
    ''' <summary>
    ''' ButtonA to ButtonE start with Visible False at a width of 60. They take up no toolstrip
    ''' space until they are made visible, and they then appear after delButton in A to E order.
    ''' </summary>
    Friend WithEvents ButtonA As ToolStripButton
    Friend WithEvents ButtonB As ToolStripButton
    Friend WithEvents ButtonC As ToolStripButton
    Friend WithEvents ButtonD As ToolStripButton
    Friend WithEvents ButtonE As ToolStripButton
End Class
