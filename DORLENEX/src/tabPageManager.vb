''' <summary>
''' Keeps a snapshot of a TabControl's pages so that pages can be hidden and shown again, enabled or
''' disabled, and found by name or by their original position. The constructor records every page
''' and its name in order, and all later indexes refer to that order, not to the control's current
''' TabPages. Changing visibility rebuilds the control's page list from the snapshot and recounts
''' the visible pages. TabPageDrawItem is an owner-draw handler that paints each tab header.
''' </summary>
Friend Class tabPageManager
    Implements IDisposable

    ''' <summary>
    ''' Holds every page captured at construction, including hidden ones, in their original order; a
    ''' page's index here never changes when pages are hidden.
    ''' </summary>
    Private _tabPageInfos As TabPageInfo() = Nothing
    Private _tabControl As TabControl = Nothing
    Private _tabPagesCount As Integer = 0
    Private m_visiblecount As Integer
    ''' <summary>
    ''' Names are copied once, so TabPageNameIndex keeps returning original positions even while a
    ''' page is hidden.
    ''' </summary>
    Private _tabPageNameList As String()

    Public Sub New(crl As TabControl)
        _tabControl = crl
        _tabPagesCount = _tabControl.TabPages.Count
        ' With zero pages, ReDim to -1 gives empty arrays, and every loop below then does nothing.
        ReDim _tabPageInfos(_tabPagesCount - 1)
        
        ReDim _tabPageNameList(_tabPagesCount - 1)
        For i As Integer = 0 To _tabPagesCount - 1
            _tabPageInfos(i) = New TabPageInfo(_tabControl.TabPages(i), True, True)
            _tabPageNameList(i) = _tabControl.TabPages(i).Name
        Next

        m_visiblecount = _tabPagesCount
    End Sub

    Public Sub ChangeTabPageVisible(index As Integer, v As Boolean)

        ' Returns early when the state is unchanged, so the control is not rebuilt for nothing.
        If _tabPageInfos(index).Visible = v Then Return

        _tabPageInfos(index).Visible = v

        _tabControl.SuspendLayout()
        ' Clearing and re-adding only the visible pages keeps the original order; for pages A, B,
        ' C, hiding B and then showing it gives A, B, C again rather than A, C, B.
        _tabControl.TabPages.Clear()

        m_visiblecount = 0

        For i As Integer = 0 To _tabPageInfos.Length - 1
            If _tabPageInfos(i).Visible Then
                _tabControl.TabPages.Add(_tabPageInfos(i).TabPage)
                m_visiblecount += 1
            End If
        Next

        _tabControl.ResumeLayout()

    End Sub

    Public Sub ChangeTabPageVisible(pagename As String, v As Boolean)
        Dim index As Integer = TabPageNameIndex(pagename)
        ' An unknown name gives -1 and is ignored without error.
        If index >= 0 Then ChangeTabPageVisible(index, v)
    End Sub

    Public Sub ChangeTabPageEnabled(index As Integer, v As Boolean)
        ' Takes the original index, so it also works on a page that is currently hidden.
        _tabPageInfos(index).TabPage.Enabled = v
    End Sub

    Public Sub ChangeTabPageEnabled(pagename As String, v As Boolean)
        Dim index As Integer = TabPageNameIndex(pagename)
        If index >= 0 Then ChangeTabPageEnabled(index, v)
    End Sub
    Public ReadOnly Property TabPagesCount As Integer
        Get
            Return _tabPagesCount
        End Get
    End Property
    Public ReadOnly Property TabVisiblePagesCount As Integer
        Get
            Return m_visiblecount
        End Get
    End Property

    ''' <summary>
    ''' Default property, so manager(i) reads the visibility of original page i.
    ''' </summary>
    Default Public ReadOnly Property TabPageVisible(index As Integer) As Boolean
        Get
            Return _tabPageInfos(index).Visible
        End Get
    End Property

    Public ReadOnly Property TabPageName(index As Integer) As String
        Get
            Return _tabPageInfos(index).TabPage.Name
        End Get
    End Property

    Public Function TabIndexPagename(index As Integer) As String
        If index >= 0 AndAlso index < _tabPageNameList.Length Then
            Return _tabPageNameList(index)
        Else
            ' An out-of-range index gives an empty string instead of throwing.
            Return ""
        End If
    End Function

    ''' <summary>
    ''' 在没用删除的情况下,对应的都没有变,只是还是隐藏了
    ''' </summary>
    Public Function TabPageNameIndex(name As String) As Integer
        For i = 0 To _tabPageNameList.Length - 1
            ' Matching ignores case under the current culture; if two names are equal, the lower
            ' index wins.
            If _tabPageNameList(i).Equals(name, StringComparison.CurrentCultureIgnoreCase) Then
                Return i
            End If
        Next

        Return -1
    End Function

    ''' <summary>
    ''' 选项卡颜色代码
    ''' </summary>
    Public Sub TabPageDrawItem(sender As Object, e As DrawItemEventArgs)
        Dim ForeBrush As SolidBrush
        Dim BackBrush As SolidBrush
        ' e.Index counts only the tabs currently shown, which matches SelectedIndex and
        ' TabPages(e.Index) but not the snapshot's indexes.
        If _tabControl.SelectedIndex = e.Index Then
            BackBrush = New SolidBrush(Color.LightGoldenrodYellow)  '选中背景色
            ForeBrush = New SolidBrush(Color.Black)
        Else
            BackBrush = New SolidBrush(SystemColors.Control)    '未选中背景色
            ForeBrush = New SolidBrush(Color.Black)
        End If
        ' Moves the text down 6 pixels, while the background fill below still uses the unshifted
        ' bounds.
        Dim TabRect As New RectangleF(e.Bounds.X, e.Bounds.Y + 6, e.Bounds.Width, e.Bounds.Height)   '设定矩形外形
        Dim FormatText As New StringFormat
        FormatText.Alignment = StringAlignment.Center
        e.Graphics.FillRectangle(BackBrush, e.Bounds)
        e.Graphics.DrawString(_tabControl.TabPages(e.Index).Text, _tabControl.Font, ForeBrush, TabRect, FormatText)
        ' The brushes and format are created again for each tab drawn, so they are disposed at the
        ' end of every call.
        FormatText.Dispose()
        ForeBrush.Dispose()
        BackBrush.Dispose()
    End Sub


    Private Class TabPageInfo
        Public TabPage As TabPage
        Public Visible As Boolean
        Public Enabled As Boolean

        Public Sub New(page As TabPage, v As Boolean, e As Boolean)
            TabPage = page
            Visible = v
            Enabled = e
        End Sub
    End Class

#Region "IDisposable Support"
    Private disposedValue As Boolean ' 检测冗余的调用

    ' IDisposable
    Protected Overridable Sub Dispose(disposing As Boolean)
        If Not Me.disposedValue Then
            If disposing Then
            End If
        End If
        Me.disposedValue = True
    End Sub

    ' 我在添加此代码的目的是，正确实现可处置模式。
    Public Sub Dispose() Implements IDisposable.Dispose
        ' 请勿更改此代码。请将清理代码放入上面的 Dispose(bool 正在处置) 中。
        Me.Dispose(True)
    End Sub
#End Region


End Class
