' Builds a user control around an inner ListView and ToolStrip. The fields hold its defaults for
' colors, separators, headers, selection modes and button visibility. The constructor runs
' designer setup and then InitLayout, which copies the control's font and flags onto the child
' controls. The framework calls InitLayout again when the control is added to a container, so
' NewInit can run more than once. The remaining members swap the toolbar renderer, toggle owner
' drawing, look up toolbar items by name and expose the inner ListView.
Imports System.ComponentModel

Partial Public Class TaoListView
    Inherits System.Windows.Forms.UserControl

    Private backcoloritems As New ArrayList
    Private coloritems As New ArrayList
    Public grayitems As New ArrayList
    Private greenitems As New ArrayList

    Private m_lblmsgvisible As Boolean = False
    Private m_sep As String = ","
    ''' <summary>
    ''' The undo separator is the non-printing character 2, which keeps it distinct from the comma
    ''' in m_sep.
    ''' </summary>
    Private m_undosep As String = ChrW(2)
    Private m_syncro As Boolean = False
    Private m_sortindex() As Integer = {}
    ''' <summary>
    ''' The default header has two columns: "No." and an unnamed one.
    ''' </summary>
    Private m_header() As String = {"No.", ""}
    Private m_align() As String = {}
    Private m_columncount As Integer = 0
    Private m_colmcolor() As Color = {}
    Private m_headerhei As Integer = 24
    Private m_fullselect As Boolean = True
    Private m_multi As Boolean = False
    Private m_subeditindex As New ArrayList
    ''' <summary>
    ''' -1 means no sub-item is selected.
    ''' </summary>
    Private m_subselectindex As Integer = -1
    Private WithEvents m_editbox As TextBox

    ''' <summary>
    ''' Light cyan is the single-select color; NewInit makes it the starting m_seleccolor.
    ''' </summary>
    Private _SINGLECLR As Color = Color.FromArgb(200, 240, 240)
    Private _MULUTICLR As Color = Color.FromName("MistyRose")
    Private _ZEROONLY As Color = Color.FromName("lightyellow")

    Private m_keyupdn As Boolean = True
    Private m_showitemscount As Integer = 5
    Private m_linepit As Integer = 12
    Private m_fontscale As Single = 1
    Private m_columnfix As Boolean = False
    Private m_addbuttonvisible As Boolean = True
    Private m_editbuttonvisible As Boolean = True
    Private m_delbuttonvisible As Boolean = True
    Private m_button_a_visible As Boolean = False
    Private m_button_b_visible As Boolean = False
    Private m_button_c_visible As Boolean = False
    Private m_button_d_visible As Boolean = False
    Private m_button_e_visible As Boolean = False

    Private m_updnbuttonvisible As Boolean = True
    Private m_updnbuttonenable As Boolean = True
    Private m_selecbuttonvisible As Boolean = True
    Private m_sortbuttonvisible As Boolean = True
    Private m_listviewonly As Boolean = False
    Private m_undoredovisible As Boolean = True
    Private m_fulllinebuttonvisible As Boolean = True
    Private m_mulutilinebuttonvisible As Boolean = True
    Private m_checkboxes As Boolean = False
    Private m_markcheckfalse As String = "□"
    Private m_markchecktrue As String = "■"

    Private m_listviewwidth As Integer = 0
    Private m_mouseuprow As Integer = 0

    Private m_OwnerDraw As Boolean = True
    Private m_UseItemStyle As Boolean = True
    ''' <summary>
    ''' -1 means no row is selected for the up and down moves.
    ''' </summary>
    Private updnselect As Integer = -1

    Public Sub New()
        InitializeComponent()
        InitLayout()
        ' The renderer is set here, again in ButtonCustomRenderer, and already once inside
        ' NewInit, so the last assignment is the one that stays.
        ToolStrip1.Renderer = New CustomRenderer(ToolStrip1)
        ButtonCustomRenderer()
    End Sub

    Public Sub ButtonCustomRenderer()
        ToolStrip1.Renderer = New CustomRenderer(ToolStrip1)
    End Sub

    ''' <summary>
    ''' Replaces the renderer with one built from the given buttons and colors instead of from the
    ''' whole ToolStrip.
    ''' </summary>
    Public Sub ButtonCustomRenderer(buttons() As ToolStripButton, clr() As Color)
        ToolStrip1.Renderer = New CustomRenderer(buttons, clr)
    End Sub

    Protected Overrides Sub InitLayout()
        ' The base layout runs first, so the child controls exist before NewInit sets them up.
        MyBase.InitLayout()
        Call NewInit()
    End Sub

    Private Sub NewInit()
        ToolStrip1.Font = Me.Font
        lblmsg.Font = Me.Font
        ListView1.Font = Me.Font
        ' This holds the ListView's own SelectedIndices collection, which reflects later selection
        ' changes rather than a snapshot.
        m_indexes = ListView1.SelectedIndices
        TaoFullRowSelectChecked = m_fullselect
        TaoMulutiSelectChecked = m_multi
        TaoLableMsgVisible = m_lblmsgvisible

        sortAscending.Checked = True
        ListView1.FullRowSelect = m_fullselect
        m_seleccolor = _SINGLECLR
        EnableDoubleBuffering(ListView1)
        ListView1.BorderStyle = BorderStyle.FixedSingle
        LinePitSet()
        ' Undo and redo start disabled because there is no history yet.
        undoButton.Enabled = False
        redoButton.Enabled = False
        ToolStrip1.Renderer = New CustomRenderer(ToolStrip1)
        ' Going through the property also sets ListView1.OwnerDraw.
        Me.OwnerDraw = True
        Me.UseItemStyle = True
    End Sub

    Public Shared Sub EnableDoubleBuffering(ByVal control As Control)
        ' DoubleBuffered is a protected property, so it is set through reflection with NonPublic
        ' and SetProperty flags.
        control.[GetType]().InvokeMember("DoubleBuffered", System.Reflection.BindingFlags.SetProperty Or System.Reflection.BindingFlags.Instance Or System.Reflection.BindingFlags.NonPublic, Nothing, control, New Object() {True})
    End Sub

    ''' <summary>
    ''' Each list is replaced, not cleared, so any outside reference to the public grayitems keeps
    ''' the old contents.
    ''' </summary>
    Public Sub LineBackColorNew()
        backcoloritems = New ArrayList
        coloritems = New ArrayList
        grayitems = New ArrayList
        greenitems = New ArrayList

    End Sub

    Public Property TopIndexKeep As Boolean
        Get
            Return m_topkeep
        End Get
        Set(value As Boolean)
            m_topkeep = value
        End Set
    End Property

    Public Property OwnerDraw As Boolean
        Get
            Return m_OwnerDraw
        End Get
        Set(value As Boolean)
            m_OwnerDraw = value
            ListView1.OwnerDraw = value
        End Set
    End Property
    Public Property UseItemStyle As Boolean
        Get
            Return m_UseItemStyle
        End Get
        Set(value As Boolean)
            m_UseItemStyle = value
        End Set
    End Property
    Public Property StripButton(ByVal name As String) As ToolStripButton
        Get
            Return SearchStripButton(name)
        End Get
        Set(value As ToolStripButton)
            SearchStripButton(name)
        End Set
    End Property

    ''' <summary>
    ''' Compares each toolbar item's Name to the given name without regard to case and returns the
    ''' first match, or Nothing if none matches.
    ''' </summary>
    Private Function SearchStripButton(ByVal name As String) As ToolStripButton
        For Each btn As ToolStripItem In ToolStrip1.Items
            If String.Equals(btn.Name, name, StringComparison.CurrentCultureIgnoreCase) Then Return btn
        Next
        Return Nothing
    End Function

    ''' <summary>
    ''' Returns the inner ListView itself, so callers can change it directly.
    ''' </summary>
    Public ReadOnly Property ListViewObj As ListView
        Get
            Return ListView1
        End Get
    End Property
End Class
