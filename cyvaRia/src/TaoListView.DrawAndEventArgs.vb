' Owner-draws the embedded list view's subitems. Rows listed in m_indexes get a selection fill,
' chosen by single or multi mode and covering either the whole row or only column
' m_subselectindex; other rows get fills from the item-index sets. Each cell's text is then drawn
' according to a one-letter alignment code taken from m_align by column index, while headers keep
' default drawing. The file also shows status messages in lblmsg that can block the calling thread
' for two seconds, and declares the control's event delegate types and the small EventArgs classes
' that carry a hit-test result, a string, an integer, strings or lists.
Imports System
Imports System.Drawing
Imports System.Drawing.Drawing2D
Imports System.Drawing.Imaging
Imports System.Drawing.Text
Imports System.Runtime.CompilerServices
Imports System.Threading
Imports System.Windows.Forms
Imports System.Windows.Forms.VisualStyles
Partial Public Class TaoListView
    Inherits System.Windows.Forms.UserControl

    ''' <summary>
    ''' Runs once per subitem: it paints the background first, then the text, so the text lands on
    ''' top of whatever fill was chosen.
    ''' </summary>
    Private Sub ListView1_DrawSubItem(ByVal sender As Object, ByVal e As System.Windows.Forms.DrawListViewSubItemEventArgs) Handles ListView1.DrawSubItem
        Dim brshs As SolidBrush
        Dim brs As SolidBrush

        ' With no items there is no row to read text from, so nothing is drawn.
        If Me.ListView1.Items.Count = 0 Then
            Exit Sub
        End If

        Dim index As Integer = e.ItemIndex
        Dim colindex As Integer = e.ColumnIndex

        ' Only the brush for the current mode is created, chosen by m_multi, and only for a cell
        ' that is filled. The Using block that fills with it disposes it afterwards.
        Dim selcell As Boolean = Not Me.m_indexes Is Nothing AndAlso m_indexes.Contains(index) AndAlso (m_fullselect OrElse colindex = m_subselectindex)
        If selcell AndAlso m_multi = False Then
            brs = New SolidBrush(_SINGLECLR)
        ElseIf selcell Then
            brshs = New SolidBrush(_MULUTICLR)
        End If

        'change the background color
        If Not Me.m_indexes Is Nothing AndAlso m_indexes.Contains(index) Then
            If m_fullselect Then
                If Me.m_multi = False Then
                    Using brs
                        e.Graphics.FillRectangle(brs, e.Bounds)
                    End Using
                Else
                    Using brshs
                        e.Graphics.FillRectangle(brshs, e.Bounds)
                    End Using
                End If
            Else
                If colindex = m_subselectindex Then
                    ' In single mode only brs was created, so it is copied into brshs and the one
                    ' Using block below fills and disposes it in both modes.
                    If Me.m_multi = False Then brshs = brs
                    Using brshs
                        e.Graphics.FillRectangle(brshs, e.Bounds)
                    End Using
                End If
            End If
        Else
            ' Rows outside the selection take their colour from the item-index sets instead.
            Call SubItemBackColor(e)
        End If

        ' Columns with no alignment code, or every column when there are no codes at all, fall
        ' back to the list view's default text drawing.
        If m_align.Length = 0 OrElse colindex >= m_align.Length Then
            e.DrawText()
            Exit Sub
        End If

        'Align
        '----------------------------------------
        Dim sf As New StringFormat
        ' The code is read by column index, so entry 0 governs the first column.
        Dim align As String = m_align(colindex)
        Dim val As String = Me.ListView1.Items(index).SubItems(colindex).Text

        Using sf
            'horizontal alignment
            If m_align.Length > 0 Then
                ' Codes "t" and "l" align left, "s", "i" and "r" align right, and "c" centres; any
                ' other code also aligns right.
                Select Case align
                    Case "t", "l"
                        sf.Alignment = StringAlignment.Near
                    Case "s", "i", "r"
                        sf.Alignment = StringAlignment.Far
                    Case "c"
                        sf.Alignment = StringAlignment.Center
                    Case Else
                        sf.Alignment = StringAlignment.Far
                End Select

                ' A non-empty "s" cell is converted to Single and reformatted with three decimals,
                ' so "2.5" is shown as "2.500". Text that cannot be converted makes CType throw,
                ' and the conversion follows the current culture.
                If align = "s" AndAlso val <> "" Then
                    Dim votemos As Single
                    votemos = CType(val, Single)
                    val = votemos.ToString("0.000")
                    sf.Alignment = StringAlignment.Far
                End If
            End If

            ' When check boxes are shown, column 0 takes e.Item.Text rather than the subitem text
            ' read above.
            If m_checkboxes AndAlso colindex = 0 Then
                val = e.Item.Text
            End If

            'render the text
            If align = "t" Then
                ' "t" columns use default drawing with an ellipsis for text that is too wide, so
                ' val and sf are not used; leaving through Exit Sub inside Using still disposes
                ' sf.
                e.DrawText(TextFormatFlags.EndEllipsis)
                Exit Sub
            End If

            ' The rectangle is narrowed by 5 pixels, and left-aligned text is also shifted right
            ' by 5. With bounds X=100 and width 80, left text spans 105 to 180, while right or
            ' centred text spans 100 to 175, leaving the 5-pixel margin on the right.
            Dim newrect As Rectangle = e.Bounds
            newrect.Width = newrect.Width - 5

            If sf.Alignment = StringAlignment.Near Then
                newrect.X += 5
            End If

            ' Text is always drawn in black with the control's Font, whatever fill lies beneath
            ' it.
            e.Graphics.DrawString(val, Font, Brushes.Black, newrect, sf)
        End Using
    End Sub


    ''' <summary>
    ''' The sets are checked in a fixed order (gray, pink, yellow, green) and each match fills the
    ''' whole cell. A row in several sets therefore shows the last one: a row in both grayitems and
    ''' greenitems appears green.
    ''' </summary>
    Private Sub SubItemBackColor(ByVal e As System.Windows.Forms.DrawListViewSubItemEventArgs)
        If grayitems.Contains(e.ItemIndex) Then
            Dim brs As New SolidBrush(Color.LightGray)
            Using brs
                SubItemsBackColor(e, brs)
            End Using
        End If
        If backcoloritems.Contains(e.ItemIndex) Then
            e.Graphics.FillRectangle(Brushes.LightPink, e.Bounds)
        End If
        If coloritems.Contains(e.ItemIndex) Then
            e.Graphics.FillRectangle(Brushes.Yellow, e.Bounds)
        End If
        If greenitems.Contains(e.ItemIndex) Then
            e.Graphics.FillRectangle(Brushes.LightGreen, e.Bounds)
        End If
    End Sub

    ''' <summary>
    ''' Fills the cell bounds with the brush it is given; the caller owns the brush and disposes it.
    ''' </summary>
    Private Sub SubItemsBackColor(ByVal e As System.Windows.Forms.DrawListViewSubItemEventArgs, ByVal brs As Brush)
        e.Graphics.FillRectangle(brs, e.Bounds)
    End Sub

    ''' <summary>
    ''' OwnerDraw のときヘッダーは標準の描画に任せる
    ''' </summary>
    Private Sub ListView1_DrawColumnHeader(ByVal sender As Object, ByVal e As System.Windows.Forms.DrawListViewColumnHeaderEventArgs) Handles ListView1.DrawColumnHeader
        ' Only the headers fall back to system drawing; subitems are still painted by the handler
        ' above.
        e.DrawDefault = True
    End Sub

    'indexs color change
    Public Sub ItemsSelectedColor(ByVal indexs As System.Collections.ArrayList)
        ' Sets the BackColor of each listed item to m_seleccolor. A Nothing list does nothing, and
        ' indexes below 0 or at or past the item count are skipped without error.
        If indexs Is Nothing Then Exit Sub
        Dim index As Integer

        ' Despite its name, columncount holds the number of items, which is the upper bound for
        ' the indexes.
        Dim columncount As Integer = Me.ListView1.Items.Count
        For i As Integer = 0 To indexs.Count - 1
            ' Each element is converted with CType, so an element that is not convertible to
            ' Integer throws.
            index = CType(indexs(i), Integer)
            If index < 0 OrElse index >= columncount Then
            Else
                Me.ListView1.Items(index).BackColor = m_seleccolor
            End If

        Next

    End Sub

    'lblmsg
    ''' <summary>
    ''' Shows msg in blue. With wait 0 it returns at once and the text stays; any other value beeps,
    ''' keeps the text for 2 seconds, then clears it.
    ''' </summary>
    Public Sub TaoLabelMsg(ByVal msg As String, Optional ByVal wait As Integer = 0)
        lblmsg.ForeColor = Color.Blue
        lblmsg.Text = msg
        ' Update repaints the label at once, which is needed because the Thread.Sleep below blocks
        ' the thread and no paint message would be processed during the wait.
        lblmsg.Update()
        If wait = 0 Then
            Exit Sub
        End If
        Beep()
        ' The calling thread, normally the UI thread, is frozen for the full two seconds, so the
        ' form does not respond while the message is shown.
        Thread.Sleep(2000)
        lblmsg.Text = ""
        lblmsg.Update()
    End Sub

    '警告信息
    Public Sub TaoWarnigMsg(ByVal msg As String)

        ' Unlike TaoLabelMsg, this always beeps, shows red text for two seconds and then clears
        ' it; there is no option to keep the text.
        lblmsg.ForeColor = Color.Red
        lblmsg.Text = msg
        lblmsg.Update()
        Beep()
        Thread.Sleep(2000)
        lblmsg.Text = ""
        lblmsg.Update()
    End Sub

    Private Sub TaoListView_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        ' Requests a full repaint once the control has loaded, so the owner-drawn cells are
        ' painted with the current state.
        Invalidate()
    End Sub

    ''' <summary>
    ''' Delegate signatures for the control's events; several pass a plain Integer, Boolean, String
    ''' or index collection instead of an EventArgs object.
    ''' </summary>
    Public Delegate Sub ButtonMouseEnterEventHandler(ByVal sender As Object, ByVal e As System.EventArgs)
    Public Delegate Sub ButtonMouseLeaveEventHandler(ByVal sender As Object, ByVal e As System.EventArgs)
    Public Delegate Sub ButtonMouseUpEventHandler(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs)
    Public Delegate Sub ListViewMouseDownEventHandler(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs)
    Public Delegate Sub ListViewMouseEnterEventHandler(ByVal sender As Object, ByVal e As System.EventArgs)
    Public Delegate Sub ListViewMouseLeaveEventHandler(ByVal sender As Object, ByVal e As System.EventArgs)
    Public Delegate Sub ListViewMouseUpEventHandler(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs)
    Public Delegate Sub PreviewKeyDownEventHandler(ByVal sender As Object, ByVal e As System.Windows.Forms.PreviewKeyDownEventArgs)
    Public Delegate Sub TaoAddClickEventHandler(ByVal sender As Object, ByVal e As System.EventArgs)
    Public Delegate Sub TaoButtonAClickEventHandler(ByVal sender As Object, ByVal e As System.EventArgs)
    Public Delegate Sub TaoButtonAMouseUpEventHandler(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs)
    Public Delegate Sub TaoButtonBClickEventHandler(ByVal sender As Object, ByVal e As System.EventArgs)
    Public Delegate Sub TaoButtonBMouseUpEventHandler(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs)
    Public Delegate Sub TaoButtonCClickEventHandler(ByVal sender As Object, ByVal e As System.EventArgs)
    Public Delegate Sub TaoButtonCMouseUpEventHandler(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs)
    Public Delegate Sub TaoButtonDClickEventHandler(ByVal sender As Object, ByVal e As System.EventArgs)
    Public Delegate Sub TaoButtonDMouseUpEventHandler(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs)
    Public Delegate Sub TaoButtonEClickEventHandler(ByVal sender As Object, ByVal e As System.EventArgs)
    Public Delegate Sub TaoButtonEMouseUpEventHandler(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs)
    Public Delegate Sub TaoColumnSelectEventHandler(ByVal sender As Object, ByVal column As Integer)
    Public Delegate Sub TaoDeleteClickEventHandler(ByVal sender As Object, ByVal e As System.EventArgs)
    Public Delegate Sub TaoEditClickEventHandler(ByVal sender As Object, ByVal e As System.EventArgs)
    Public Delegate Sub TaoFullRowSelectCheckedChangeEventHandler(ByVal sender As Object, ByVal e As Boolean)
    Public Delegate Sub TaoInsertClickEventHandler(ByVal sender As Object, ByVal e As System.EventArgs)
    Public Delegate Sub TaoItemDeleteEventHandler(ByVal sender As Object, ByVal e As TaolistviewSelectDataArgs)
    Public Delegate Sub TaoItemsSelectClearEventHandler(ByVal sender As Object, ByVal e As System.EventArgs)
    Public Delegate Sub TaoListViewModifyEventHandler(ByVal sender As Object, ByVal e As Boolean)
    Public Delegate Sub TaoMouseUpColmnIndexEventHandler(ByVal sender As Object, ByVal index As Integer)
    Public Delegate Sub TaoMouseUpRowIndexEventHandler(ByVal sender As Object, ByVal index As Integer)
    Public Delegate Sub TaoMulutiSelectCheckedChangeEventHandler(ByVal sender As Object, ByVal e As Boolean)
    Public Delegate Sub TaoRedoBackDataEventHandler(ByVal sender As Object, ByVal s As String, ByVal index As Integer)
    Public Delegate Sub TaoRedoClickEventHandler(ByVal sender As Object, ByVal e As System.EventArgs)
    Public Delegate Sub TaoRowDownEventHandler(ByVal sender As Object, ByVal e As Integer)
    Public Delegate Sub TaoRowUpEventHandler(ByVal sender As Object, ByVal e As Integer)
    Public Delegate Sub TaoSelectedChangeEventHandler(ByVal sender As Object, ByVal index As Integer())
    Public Delegate Sub TaoSelectedDataEventHandler(ByVal sender As Object, ByVal e As TaolistviewSelectDataArgs)
    Public Delegate Sub TaoSelectedEventHandler(ByVal sender As Object, ByVal selected As Boolean)
    Public Delegate Sub TaoSelectedItemIndexEventHandler(ByVal sender As Object, ByVal ItemIndex As Integer)
    Public Delegate Sub TaoSortedEventHandler(ByVal sender As Object, ByVal e As System.EventArgs)
    Public Delegate Sub TaoSubItemSelectIndexEventHandler(ByVal sender As Object, ByVal e As taolistviewIntegerArgs)
    Public Delegate Sub TaoUndoBackDataEventHandler(ByVal sender As Object, ByVal s As String, ByVal index As Integer)
    Public Delegate Sub TaoUndoClickEventHandler(ByVal sender As Object, ByVal e As System.EventArgs)
    Public Delegate Sub UndoRedoDataEventHandler(ByVal sender As Object, ByVal e As String)
    Public Delegate Sub taoItemCheckedEventHandler(ByVal sender As Object, ByVal e As System.Windows.Forms.ItemCheckedEventArgs)
    Public Delegate Sub taoItemDeleteIndexEventHandler(ByVal sender As Object, ByVal e As System.Windows.Forms.ListView.SelectedIndexCollection)
    Public Delegate Sub taoItemsSelectedIndexCollectionEventHandler(ByVal sender As Object, ByVal indexs As System.Windows.Forms.ListView.SelectedIndexCollection)

End Class

''' <summary>
''' Carries a ListViewHitTestInfo, which stays Nothing until a caller sets TestInfo.
''' </summary>
Public Class taoListViewHitTestInfoArgs
    Inherits EventArgs

    Private m_info As ListViewHitTestInfo

    Public Sub New()
        MyBase.New()
        Me.m_info = Nothing
    End Sub

    Public Property TestInfo() As ListViewHitTestInfo
        Get
            Return Me.m_info
        End Get
        Set(ByVal Value As ListViewHitTestInfo)
            Me.m_info = Value
        End Set
    End Property

End Class

''' <summary>
''' Carries one string, which starts empty rather than Nothing.
''' </summary>
Public Class taolistviewStringArgs
    Inherits EventArgs

    Private m_data As String

    Public Sub New()
        MyBase.New()
        Me.m_data = ""
    End Sub

    Public Property ArgData() As String
        Get
            Return Me.m_data
        End Get
        Set(ByVal Value As String)
            Me.m_data = Value
        End Set
    End Property

End Class

''' <summary>
''' Carries one integer index, which starts at 0, so an unset value cannot be told apart from the
''' first row.
''' </summary>
Public Class taolistviewIntegerArgs
    Inherits EventArgs

    Private m_index As Integer

    Public Sub New()
        MyBase.New()
        Me.m_index = 0
    End Sub

    Public Property Index() As Integer
        Get
            Return Me.m_index
        End Get
        Set(ByVal Value As Integer)
            Me.m_index = Value
        End Set
    End Property

End Class

''' <summary>
''' Carries the selected data both as a string array and as an ArrayList. Both start empty rather
''' than Nothing, but the setters accept any value, Nothing included.
''' </summary>
Public Class TaolistviewSelectDataArgs
    Inherits EventArgs

    Private m_selectdata As String()
    Private m_arraylist As ArrayList

    Public Sub New()
        MyBase.New()
        Me.m_selectdata = New String() {}
        m_selectdata = New String() {}
        m_arraylist = New ArrayList
    End Sub

    Public Property SelectData() As String()
        Get
            Return Me.m_selectdata
        End Get
        Set(ByVal Value As String())
            Me.m_selectdata = Value
        End Set
    End Property

    Public Property ArgsArray() As ArrayList
        Get
            Return Me.m_arraylist
        End Get
        Set(ByVal Value As ArrayList)
            Me.m_arraylist = Value
        End Set
    End Property

End Class

''' <summary>
''' Carries a list together with a subitem index. The index starts at -1, which lies outside every
''' valid column, until a caller sets it.
''' </summary>
Public Class TaolistviewSubItemSelectArgs

    Inherits EventArgs
    Private m_arraylist As ArrayList
    Private m_subitemindex As Integer

    Public Sub New()
        MyBase.New()
        Me.m_arraylist = New ArrayList
        Me.m_subitemindex = -1
    End Sub

    Public Property ArgsArray() As ArrayList
        Get
            Return Me.m_arraylist
        End Get
        Set(ByVal Value As ArrayList)
            Me.m_arraylist = Value
        End Set
    End Property

    Public Property SubItemIndex() As Integer
        Get
            Return Me.m_subitemindex
        End Get
        Set(ByVal Value As Integer)
            Me.m_subitemindex = Value
        End Set
    End Property

End Class


''' <summary>
''' Carries a single ArrayList, created empty so readers can enumerate it before anything is added.
''' </summary>
Public Class taolistviewArrayListEventArgs
    Inherits EventArgs

    Private m_arraylist As ArrayList

    Public Sub New()
        MyBase.New()
        Me.m_arraylist = New ArrayList
    End Sub

    Public Property ArgsArray() As ArrayList
        Get
            Return Me.m_arraylist
        End Get
        Set(ByVal Value As ArrayList)
            Me.m_arraylist = Value
        End Set
    End Property

End Class
