' Configures and shows a modal file open/save selection form and returns the chosen file name,
' optionally followed by a comma and the file's memo. Callers use ShowDialogA for an explicit
' filter list or ShowDialogB for a project, property or siyou file type. Both set ShowMode before
' MulutiSelect, because MulutiSelect reads m_opensave, and then call ShowDialog. The write-only
' properties push the selected kind into both this object's fields and m_form, and each kind
' setter clears the other kinds. ShowDialog disposes m_form after showing it, so each instance
' shows one dialog.
Option Compare Text
Option Strict On

Imports System.Linq.Enumerable
Imports VB = Microsoft.VisualBasic

Public Class clsopensave
    Implements IDisposable

    ''' <summary>
    ''' The open or save mode last accepted by ShowMode; MulutiSelect forces single selection unless
    ''' this is _OPEN.
    ''' </summary>
    Dim m_opensave As taofile.GetFileMode = taofile.GetFileMode._OPEN

    Dim m_muluti As Boolean = False

    ''' <summary>
    ''' Default title, kept when Title is given an empty string.
    ''' </summary>
    Dim m_title As String = "データファイルを選択ください"

    Dim m_siyou As TaoSiyou = TaoSiyou.NON
    Dim m_apptype As APPTYPE = APPTYPE.APPNON
    Dim m_filetype As TaoFileType = CType(0, TaoFileType)

    Dim m_filter As taofile.Appfiletype() = {}

    Dim m_filename As String = ""
    Dim m_filememo As String = ""

    ''' <summary>
    ''' Created with this object and disposed at the end of ShowDialog; it is never recreated.
    ''' </summary>
    Dim m_form As New frmfileselect

    Friend Function ShowDialogA(owner As Form,
                               prompt As String,
                               mode As taofile.GetFileMode,
                               filter As taofile.Appfiletype(),
                               withmemo As Boolean,
                               Optional muluti As Boolean = False) As String

        ShowMode = mode
        Me.Title = prompt

        ' Save mode allows one file only, whatever muluti says, though the raw muluti is still
        ' passed to ShowDialog, which assigns it to m_form.MulutiSelect.
        If mode = taofile.GetFileMode._SAVE Then
            MulutiSelect = False
        Else
            MulutiSelect = muluti
        End If

        FilterType = filter

        Dim rtn As String = ShowDialog(owner, mode, withmemo, muluti)

        Return rtn

    End Function

    ''' <summary> 標準ファイルの場合 </summary>
    ''' <param name="owner">呼び出し元</param>
    ''' <param name="prompt">title</param>
    ''' <param name="mode">GetFileMode</param>
    ''' <param name="filetype">taoFileType</param>
    ''' <param name="stype">TaoSiyou</param>
    Friend Function ShowDialogB(owner As Form,
                                prompt As String,
                                mode As taofile.GetFileMode,
                                filetype As TaoFileType,
                                stype As TaoSiyou,
                                withmemo As Boolean,
                                Optional muluti As Boolean = False) As String

        ShowMode = mode
        Me.Title = prompt
        MulutiSelect = muluti

        ' Project dialogs take the app type from g_apptype, not from a parameter. Other filetype
        ' values leave the kind settings as they were, and no filter is set on this path.
        Select Case filetype
            Case TaoFileType.taoProject
                ProjectType = g_apptype
            Case TaoFileType.taoPropfile
                IniFileType = filetype
            Case TaoFileType.taoSiyou
                SiyouType = stype
        End Select

        Return ShowDialog(owner, mode, withmemo, muluti)

    End Function


    Friend Function ShowDialog(owner As Form,
                               mode As taofile.GetFileMode,
                               withmemo As Boolean,
                               Optional muluti As Boolean = False) As String

        ' Apptype and m_filetype are written to the form again after LoadJob; m_siyou and m_filter
        ' were pushed by the setters beforehand.
        m_form.LoadJob()

        m_form.MulutiSelect = muluti

        m_form.OpenSave = mode

        m_form.Apptype = m_apptype
        m_form.m_filetype = m_filetype

        m_form.ShowDialog(owner)

        ' The local copy shadows the field. An empty name leaves any earlier stored name and memo
        ' untouched and returns an empty string.
        Dim m_filename As String = m_form.m_filename

        If m_filename <> "" Then

            Me.m_filename = m_filename

            Me.m_filememo = m_form.m_filememo

            ' Example: name data1 with memo test returns data1,test; m_filememo here is the field
            ' just copied from the form.
            If withmemo Then
                m_filename += "," & m_filememo
            End If

        End If

        ' After this, a further ShowDialog on the same instance would use a disposed form, so use
        ' a new clsopensave for each dialog.
        m_form.Dispose()

        Return m_filename

    End Function

    Friend WriteOnly Property ShowMode As taofile.GetFileMode
        Set(value As taofile.GetFileMode)
            ' Values other than _OPEN and _SAVE leave m_opensave unchanged but are still written
            ' to frmfileselect.OpenSave below, which is set on the type name, not on m_form.
            Select Case value
                Case taofile.GetFileMode._OPEN, taofile.GetFileMode._SAVE
                    frmfileselect.OpenSave = value
                    m_opensave = value
                    If value = taofile.GetFileMode._OPEN Then
                        m_form.TaoListView1.TaoMulutiSelectChecked = m_muluti
                    Else
                        m_form.TaoListView1.TaoMulutiSelectChecked = False
                    End If
                Case Else
            End Select

            frmfileselect.OpenSave = value

        End Set

    End Property

    WriteOnly Property MulutiSelect As Boolean
        Set(value As Boolean)

            If m_opensave = taofile.GetFileMode._OPEN Then
                m_muluti = value
                m_form.TaoListView1.TaoMulutiSelectChecked = m_muluti
            Else
                m_muluti = False
                m_form.TaoListView1.TaoMulutiSelectChecked = False
            End If

        End Set

    End Property
    WriteOnly Property Title As String
        Set(value As String)
            If value <> "" Then
                m_title = value
            End If

            m_form.Text = m_title

        End Set

    End Property

    WriteOnly Property SiyouType As TaoSiyou
        Set(value As TaoSiyou)

            ' Only siyou values 1 to 7 are accepted. An accepted value clears the app type and
            ' file type here and on the form; any other value changes nothing.
            If 1 <= value AndAlso value <= 7 Then
                m_siyou = value

                m_form.m_siyou = value
                m_form.Apptype = APPTYPE.APPNON
                m_form.m_filetype = CType(0, TaoFileType)
                m_apptype = APPTYPE.APPNON
                m_filetype = CType(0, TaoFileType)

            End If

        End Set

    End Property


    WriteOnly Property ProjectType As APPTYPE
        Set(value As APPTYPE)
            ' Accepts 1 to 4, then sets the file type to taoProject and clears siyou.
            If 0 < value AndAlso value <= 4 Then

                m_apptype = value

                m_form.m_siyou = TaoSiyou.NON
                m_filetype = TaoFileType.taoProject

                m_siyou = TaoSiyou.NON

                m_form.Apptype = m_apptype
                m_form.m_filetype = m_filetype

            End If

        End Set

    End Property

    WriteOnly Property IniFileType As TaoFileType
        Set(value As TaoFileType)
            ' Any file type other than taoPropfile is ignored.
            If value = TaoFileType.taoPropfile Then

                m_filetype = value

                m_form.m_filetype = value
                m_form.m_siyou = TaoSiyou.NON
                m_form.Apptype = APPTYPE.APPNON

                m_siyou = TaoSiyou.NON
                m_apptype = APPTYPE.APPNON

            End If

        End Set

    End Property
    Friend WriteOnly Property FileType As TaoFileType
        Set(value As TaoFileType)
            ' Stored before dispatching, so unmatched types reach the form only through
            ' ShowDialog. For taoSiyou the current m_siyou is reapplied, and if it is 1 to 7,
            ' SiyouType resets m_filetype back to 0.
            m_filetype = value

            Select Case m_filetype
                Case TaoFileType.taoProject
                    ProjectType = g_apptype
                Case TaoFileType.taoPropfile
                    IniFileType = value
                Case TaoFileType.taoSiyou
                    SiyouType = m_siyou
            End Select
        End Set

    End Property

    Friend WriteOnly Property FilterType As taofile.Appfiletype()
        Set(value As taofile.Appfiletype())

            ' An empty array keeps the previous filter, and Nothing throws when Length is read.
            If value.Length > 0 Then
                m_filter = value
                m_form.m_filter = value
            End If
        End Set
    End Property


#Region " IDisposable Support "
    Private disposedValue As Boolean ' 重複する呼び出しを検出するには

    ' IDisposable
    Protected Overridable Sub Dispose(ByVal disposing As Boolean)
        If Not Me.disposedValue Then
            If disposing Then
            End If

        End If
        Me.disposedValue = True
    End Sub

    ' このコードは、破棄可能なパターンを正しく実装できるように Visual Basic によって追加されました。
    Public Sub Dispose() Implements IDisposable.Dispose
        ' このコードを変更しないでください。クリーンアップ コードを上の Dispose(ByVal disposing As Boolean) に入れます。
        Dispose(True)
        ' Also disposes m_form, which ShowDialog may already have disposed.
        m_form.Dispose()
    End Sub
#End Region

End Class
