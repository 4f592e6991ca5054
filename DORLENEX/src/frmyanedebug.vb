' Debug window that drives a Clsyanemen roof-face calculation step by step and shows its progress.
' The owner passes the object in through DebugYanemen before any button is used, because every
' handler uses it directly. cmdmakekariline starts a stepped run, and Cmdsteprun advances it; once
' no temporary lines remain, Cmdsteprun builds the roof faces and redraws the canvas. Line lists
' are filled for the group picked by the radio buttons, and selecting rows draws those lines in
' red. Closing is blocked unless m_close has been set first.
Imports zenteNix
Imports cyvaRia

Public Class frmyanedebug
    '屋根面デバッグ フォーム
    Private _clsyosemune As Clsyanemen

    'ヘッダーデータ
    '見出し
    Private yanemenheader() As String = {"No", "X", "Y", "Z"}
    '位置
    Private yanemenalign() As String = {"l", "r", "r", "r", "c"}
    'テキスト長
    Private yanementxtlen() As Integer = {4, -200, -200, -200}


    '線分ヘッダー
    Private yanelineheader() As String = {"No", "X", "Y", "L-R"}
    'テキスト長さ
    Private yanetxtlen() As Integer = {4, 14, 14, -300}
    '仮線の位置
    Private yanealign() As String = {"l", "r", "r", "t"}

    Dim m_level As Single

    ''' <summary>
    ''' Set only by DebugClose, cmdexit and FormCloseProp, so a close with this still False goes
    ''' through the reason check in FormClosing.
    ''' </summary>
    Private m_close As Boolean = False

    ''' <summary>
    ''' Runs one step and then shows both counts. For example, if two temporary lines remain,
    ''' nothing else happens, and the step that brings the count to 0 also builds the faces.
    ''' </summary>
    Private Sub Cmdsteprun_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdsteprun.Click
        Dim n As Integer
        _clsyosemune.StepRun()
        n = _clsyosemune.KariLineCount

        txtkarin.Text = n.ToString
        txtyanen.Text = _clsyosemune.YaneLineCount.ToString

        ' A count of 0 means the stepped run is finished. MakeYanemen and CanvasRefresh then run
        ' on this click, so the user does not have to press cmdyane.
        If n = 0 Then
            _clsyosemune.MakeYanemen()
            taodrawdata.CanvasRefresh()
        Else
        End If

    End Sub

    ''' <summary>
    ''' 屋根面クラス　セット
    ''' </summary>
    ''' <remarks></remarks>
    Friend WriteOnly Property DebugYanemen() As Clsyanemen
        Set(ByVal Value As Clsyanemen)
            _clsyosemune = Value
        End Set
    End Property


    Private Sub cmdmakekariline_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdmakekariline.Click
        _clsyosemune.StepRunStart()
        txtkarin.Text = _clsyosemune.KariLineCount.ToString
        txtyanen.Text = _clsyosemune.YaneLineCount.ToString
    End Sub

    Private Sub cmdremain_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdremain.Click
        _clsyosemune.RemainCalc()
        txtkarin.Text = _clsyosemune.KariLineCount.ToString
        txtyanen.Text = _clsyosemune.YaneLineCount.ToString

    End Sub


    Private Sub YaneLineListSet(ByVal d() As String)
        TaoListViewYaneline.TaoDataSet(yanelineheader, yanealign, yanetxtlen, d)
    End Sub
    ''' <summary>
    ''' 屋根線データをリストに出力
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    ''' <remarks></remarks>
    Private Sub Cmdyanelinelist_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdyanelinelist.Click
        Dim ln As Integer
        Dim glist() As String

        ' The first checked radio button sets the group index 0, 1 or 2. If none is checked, ln
        ' keeps its default of 0.
        Select Case True
            Case RadioButton1.Checked
                ln = 0
            Case RadioButton2.Checked
                ln = 1
            Case RadioButton3.Checked
                ln = 2
        End Select
        glist = _clsyosemune.YaneLineData(ln)

        YaneLineListSet(glist)

    End Sub

    Private Sub frmyanedebug_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load

        taocommon.FormFontSet(Me, 0, 0)

        ' The undo setting and header layout are applied here, on load. YaneLineListSet instead
        ' passes its headers with each data set.
        TaoListViewYanemen.TaoListViewUndoNew(True)

        TaoListViewYanemen.TaoHeaderInitSet(yanemenheader, yanemenalign, yanementxtlen, True)

        ' Lines up this form's right edge with the owner's right edge, 30 pixels below the owner's
        ' top. This needs Owner to be set when the form is shown.
        Me.Left = Me.Owner.Left + Me.Owner.Width - Me.Width
        Me.Top = Me.Owner.Top + 30

    End Sub

    Private Sub frmyanedebug_FormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles MyBase.FormClosing
        If m_close = False Then
            If ZenteNix.FormClosingReason(e) Then
                e.Cancel = True
            End If
        End If

    End Sub

    Friend Property FormCloseProp() As Boolean
        Get
            Return Me.m_close
        End Get
        Set(ByVal Value As Boolean)
            Me.m_close = Value
        End Set
    End Property

    ''' <summary>
    ''' Setting m_close before Close lets FormClosing pass the close through instead of checking the
    ''' reason and cancelling it.
    ''' </summary>
    Friend Sub DebugClose()

        m_close = True
        Me.Close()

    End Sub


    Private Sub TaoListViewYanemen_taoItemsSelectedIndexCollection(ByVal sender As Object, ByVal indexs As System.Windows.Forms.ListView.SelectedIndexCollection) Handles TaoListViewYanemen.taoItemsSelectedIndexCollection
    End Sub

    Private Sub TaoListViewYaneline_taoItemsSelectedIndexCollection(ByVal sender As Object, ByVal indexs As System.Windows.Forms.ListView.SelectedIndexCollection) Handles TaoListViewYaneline.taoItemsSelectedIndexCollection
        Dim lineno As Integer
        Dim i As Integer
        Dim gline As taogrfx.TaoLine

        ' This handler exits when no radio button is checked, unlike the list button, which falls
        ' back to group 0.
        Select Case True
            Case RadioButton1.Checked
                lineno = 0
            Case RadioButton2.Checked
                lineno = 1
            Case RadioButton3.Checked
                lineno = 2
            Case Else
                Exit Sub
        End Select

        ' Each selected row index is used as the line number within the chosen group. This assumes
        ' the list still holds that group's data.
        For i = 0 To indexs.Count - 1
            Dim ind As Integer
            ind = indexs.Item(i)

            gline = _clsyosemune.GetLine(ind, lineno)
            taodrawdata.TempLine(gline.pos1, gline.pos2, System.Drawing.Color.Red, 2, True)

        Next i

    End Sub

    Private Sub cmdyane_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdyane.Click
        _clsyosemune.MakeYanemen()
    End Sub

    Private Sub cmdexit_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdexit.Click
        m_close = True
        Me.Close()
    End Sub

End Class
