' Lets the user pick a folder, either from a list or by typing, browsing or creating one, and
' reports the choice through taoFileSelectChange and m_folder. On Load, LoadJob picks the mode and
' fills the list. AppFolderInit builds the list once from the app data folders merged with
' SankouFolderList and caches it in m_appfolder. Row selection, OK and Cancel each raise the
' event. OK and Cancel set m_close, which lets FormClosing allow the close.
Option Compare Text
Imports zenteNix
Public Class frmfolder

    Friend m_title As String = "" 'タイトル
    ''' <summary>
    ''' Also set from the hidden state of txtselect in LoadJob, so a form without the text box can
    ''' always be closed.
    ''' </summary>
    Private m_close As Boolean = False 'クローズ可（初期値：false、終了時はtrueになる）
    Private m_optonly As Boolean = False 'フォルダー記録に登録しない（初期値：false、登録する）

    Friend m_appfolder() As String = {} '登録フォルダーデータ
    Private m_header() As String = {"No", "フォルダ名"} 'リストビュー項目名配列
    Private m_align() As String = {"l", "t"} ' 項目位置
    Private m_width() As Integer = {4, -1000} ' 項目幅

    ''' <summary>
    ''' 選択されたフォルダー名 [ /abcd ]
    ''' </summary>
    Public Event taoFileSelectChange(ByVal sender As Object, ByVal e As String)
    Friend m_folder As String = ""

    ''' <summary>
    ''' 初期設定
    ''' </summary>
    Friend Sub LoadJob()

        '背景色等設定
        Call FormLabelTitleBackColor(lbltitle)
        'フォントと大きさ等
        Call FormFontSet(Me, 0, 0)

        '表題
        If Me.m_title <> "" Then
            Me.Text = Me.m_title
        End If

        ' Owner must be assigned before the form is shown, because this reads Owner.Location and
        ' the form is placed on the owner's top-left corner.
        Dim p As Point = Me.Owner.Location
        Me.Location = p
        'フォームの開始方法
        m_close = Not txtselect.Visible
        ' A hidden text box or FolderOption set to True both force registered-only mode, and
        ' m_optonly then stays True for later reads of FolderOption.
        If m_close OrElse m_optonly Then
            m_optonly = True
            lbltitle.Text = "登録フォルダー選択"
        Else
            m_optonly = False
            lbltitle.Text = "フォルダー選択"
        End If

        'リストビュー初期化
        Call TaoListfolder.TaoListViewUndoNew(True)
        Call Me.TaoListfolder.TaoHeaderInitSet(m_header, m_align, m_width, True)
        Call AppFolderInit()
    End Sub

    ''' <summary>
    ''' ファイル記録
    ''' </summary>
    Private Sub AppFolderInit()

        ' The list is built only while m_appfolder is empty. Later calls reuse the cached array,
        ' so folders added with DataAdd are not written back here.
        Dim appfolder() As String = m_appfolder
        If appfolder.Length = 0 Then
            'appdataファイル内のフォルダー
            appfolder = AppDataFileExistFolders()
            'サンコウファイル
            Dim d As String() = SankouFolderList()
            If d.Length > 0 Then
                ' Merging happens only when SankouFolderList returns entries. Otherwise the app
                ' data folders are used as they are.
                appfolder = taoStringArrayMerge(appfolder, d)
            End If
            m_appfolder = appfolder
        End If
        Me.TaoListfolder.TaoDataSet(appfolder)

    End Sub

    '区分の選択
    Private Sub TaoListfolder_taoItemsSelectedIndexCollection(ByVal sender As Object, ByVal indexs As System.Windows.Forms.ListView.SelectedIndexCollection) Handles TaoListfolder.taoItemsSelectedIndexCollection

        ' Each selection change copies the row into the text box and m_folder and raises the event
        ' at once, before OK is pressed.
        Dim d As String = Me.TaoListfolder.GetSelectedData
        Me.txtselect.Text = d
        m_folder = d
        RaiseEvent taoFileSelectChange(Me, Me.txtselect.Text)

    End Sub

    '新しいフォルダー作成
    Private Sub cmdnewfolder_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdnewfolder.Click
        Dim d As String = Me.txtselect.Text
        ' MakeDir returns an empty string on success, and the new folder is then added to the
        ' list. Any other text is shown as the warning.
        Dim m As String = MakeDir(d)
        If m = "" Then
            Me.TaoListfolder.DataAdd(d)
        Else
            WarningMsgShow(m, "新しいフォルダー作成", "閉じる", Me)
        End If
    End Sub

    'OK
    Private Sub cmdOK_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdOK.Click
        m_folder = Me.txtselect.Text
        RaiseEvent taoFileSelectChange(Me, m_folder)
        m_close = True
        Me.Close()
    End Sub
    'キャンセル
    Private Sub cmdCancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdCancel.Click
        ' Cancel reports an empty string, so handlers can tell it from a chosen folder.
        m_folder = ""
        RaiseEvent taoFileSelectChange(Me, m_folder)
        m_close = True
        Me.Close()
    End Sub

    ''' <summary>
    ''' ネットワークフォルダー
    ''' </summary>
    Private Sub cmdnetworkdrive_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdnetworkdrive.Click
        Dim d As String = GetFolder("フォルダー選択", "")
        Me.txtselect.Text = d
        ' An empty result from GetFolder still clears the text box but adds nothing to the list.
        If d <> "" Then
            Me.TaoListfolder.DataAdd(d)
        End If
    End Sub

    Private Sub frmfolder_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Call LoadJob()
    End Sub

    Private Sub frmfolder_FormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles MyBase.FormClosing
        '　終了する時関連 =true
        If Not m_close AndAlso FormClosingReason(e) Then
            ' The close is cancelled only while m_close is False and FormClosingReason returns
            ' True for this event.
            e.Cancel = True
        End If
    End Sub

    ''' <summary>
    ''' 登録しない
    ''' </summary>
    Friend Property FolderOption() As Boolean
        Get
            Return m_optonly
        End Get
        Set(ByVal value As Boolean)
            m_optonly = value
        End Set
    End Property

End Class
