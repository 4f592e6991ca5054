' Lists the roof-surface members of the current floor, highlights the chosen member on the canvas,
' and passes a chosen member to a roof-load division routine. On load the form sets its font and
' position, then builds the list, which fills m_mem and m_kaiindex; the selection handler reads
' both.
Option Strict On
Option Explicit On

Imports zentenix
Imports cyvaria
Public Class frmyanemenlist
    ''' <summary>
    ''' Row of m_mem for the current floor, g_curKai minus the member type's FirstKai; e.g. floor 3
    ''' with FirstKai 2 gives row 1.
    ''' </summary>
    Private m_kaiindex As Integer               '物件の開のindex

    Private m_mem(,) As TaoPolyLoad             '屋根面部材

    ''' <summary>
    ''' 部材リストセット
    ''' </summary>
    ''' <remarks></remarks>
    Private Sub YanememListSet()
        Me.ListBox1.Items.Clear()

        '２）部材データのセット
        '部材リストセット前の処理###############################'
        m_mem = PolyMemberData(TaoMember.YANEMEN)
        m_kaiindex = g_curKai - g_MemberProp(TaoMember.YANEMEN).FirstKai

        '３）部材データー－＞部材リストへ '----------------------------------------------
        For i = 0 To m_mem.GetLength(1) - 1
            ' A zero area ends the list, so members after the first empty slot are not shown.
            If m_mem(m_kaiindex, i).Area = 0.0 Then
                Exit For
            End If
            ' Items are added in order, so list position i is member column i, as both handlers
            ' assume.
            Me.ListBox1.Items.Add("No." & CStr(i + 1))
        Next
    End Sub

    ''' <summary>
    ''' 屋根荷重自動集計→荷重データへ転送ボタン
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    ''' <remarks></remarks>
    Private Sub cmdyanedivide_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdyanedivide.Click
        Dim index As Integer

        index = Me.ListBox1.SelectedIndex
        ' -1 means nothing is selected, so no division runs.
        If index = -1 Then Exit Sub

        Taomainin.YaneMenDevideYane(index)

    End Sub

    ''' <summary>
    ''' フォームロード
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    ''' <remarks></remarks>
    Private Sub frmyanemenlist_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Dim sp As Point

        Call FormFontSet(Me, 0, 0)

        sp = FormShowPosCalc(Me.Owner, Me, FormShowPos.CenterOnScreen)
        Me.Location = sp

        '初期表示->部材リストセット
        YanememListSet()

    End Sub

    ''' <summary>
    ''' 部材リスト選択->キャンバスへの選択描画
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    ''' <remarks></remarks>
    Private Sub ListBox1_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ListBox1.SelectedIndexChanged

        Dim memindex As Integer

        memindex = Me.ListBox1.SelectedIndex
        If memindex = -1 Then Exit Sub

        'キャンバス描画
        CanvasRefresh()
        ' Drawn after the canvas refresh, so it lands on the redrawn canvas.
        TempSelectDraw(m_mem(m_kaiindex, memindex))
    End Sub

    Private Sub ListBox1_DrawItem(sender As Object, e As DrawItemEventArgs) Handles ListBox1.DrawItem
        ListBoxSelectDraw(sender, e)
    End Sub
End Class
