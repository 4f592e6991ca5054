' Validates the design-settings form tab by tab before it is accepted, and handles the room-name
' lists and the checkboxes and options that enable, disable or prefill related inputs.
' TabPagesCheck walks the managed tabs and stores each tab's name in m_currenttabname before
' calling TabPageCheck. TabPageCheck reads that field to choose which controls to test, and
' returns a message, or an empty string when the tab passes. Room names flow from the
' comma-separated m_gene.g_roomnamelist into one of two list views, picked by g_apptype. Option
' Compare Text makes every string comparison here case-insensitive, including the tab-name Select
' Case.
Option Compare Text
Imports zenteNix
Partial Public Class Frmdesign
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Returns the first validation message for the tab named in m_currenttabname, or "" when the
    ''' tab passes or has no rules. Most cases return at the first failing field, but rei46,
    ''' colmjoint and the wall-amount part of spesial collect several messages before returning.
    ''' Tabs with empty cases, and names not listed at all, fall through to the final Return with
    ''' "".
    ''' </summary>
    Private Function TabPageCheck() As String
        Dim retstr As String = ""
        Dim ival As Integer
        Dim fval As Single


        Select Case m_currenttabname
            Case "zaihin"
                ' Rejects values below 10, so 9 fails and 10 passes.
                ival = taovalue.taoCInt(txtzainvalue.Text)
                If ival < 10 Then
                    retstr = "余裕N値は10以上"
                    Return retstr
                End If
            Case "rei46"
                ival = taovalue.taoCInt(txtreiwindln.Text)
                If ival < 50 Then
                    retstr &= "風圧力に対する必要壁量は50以上" & vbCrLf
                End If
                If retstr <> "" Then
                    Return retstr
                End If

            Case "mituke"
                ' The thickness is only checked while its checkbox is on. The accepted range is
                ' above 0 and at most 0.3, so 0 fails and 0.3 passes.
                If chkmituke.Checked Then
                    fval = taovalue.taoCSng(txtmituke.Text)
                    If fval <= 0 OrElse fval > 0.3 Then
                        retstr = "外壁厚み考慮の場合、0 以上 0.3 以下を設定ください"
                        Return retstr
                    End If
                End If
            Case "snow", "gousei", "vertical"
            Case "pewall"
                ' Each ceiling height must be at least 2.1 and no more than that floor's entry in
                ' g_height. With g_height(2) at 2.8, a value of 2.4 passes, while 2.9 and 2.0
                ' fail. The 3F and 2F boxes are tested only while enabled, and 1F is always
                ' tested.
                If txtceling3.Enabled Then
                    fval = taovalue.taoCSng(txtceling3.Text)
                    If fval < 2.1 OrElse fval > g_height(3) Then
                        retstr = "3F天井高さは2.1以上" & g_height(3).ToString("0.00") & "未満"
                        Return retstr
                    End If
                End If
                If txtceling2.Enabled Then
                    fval = taovalue.taoCSng(txtceling2.Text)
                    If fval < 2.1 OrElse fval > g_height(2) Then
                        retstr = "2F天井高さは2.1以上" & g_height(2).ToString("0.00") & "未満"
                        Return retstr
                    End If
                End If
                fval = taovalue.taoCSng(txtceling1.Text)
                If fval < 2.1 OrElse fval > g_height(1) Then
                    retstr = "1F天井高さは2.1以上" & g_height(1).ToString("0.00") & "未満"
                    Return retstr
                End If
            Case "jisin"
            Case "column"
                ' The minimum beam depth is only enforced while chkzakutuhei is checked, so 104
                ' fails and 105 passes.
                If chkzakutuhei.Checked Then
                    fval = taovalue.taoCSng(txtcolmgh.Text)
                    If fval < 105 Then
                        retstr = "最小梁せい、105 以上 設定ください"
                        Return retstr
                    End If
                End If

            Case "colmjoint"
                ival = taovalue.taoCInt(txtcolmjoint.Text)
                If ival < 50 Then
                    retstr = "余裕引き抜き力は 50 以上　"
                    Return retstr
                End If

                ' All three column factors are checked before returning, so one message can name
                ' several columns. The first assignment starts the text, later ones append, and a
                ' shared closing phrase is added once at the end. For example, B2 at 0.7 and B1 at
                ' 0.4 produce both the corner-column and other-column parts.
                fval = taovalue.taoCSng(txtkanamonoB2.Text)
                If fval < 0.8 Then
                    retstr = "出隅柱は、0.8 以上　"
                End If
                fval = taovalue.taoCSng(txtkanamonoB3.Text)
                If fval < 1 Then
                    retstr &= "独立耐力壁柱は、1 以上　"
                End If
                fval = taovalue.taoCSng(txtkanamonoB1.Text)
                If fval < 0.5 Then
                    retstr &= "その他の柱は、0.5 以上　"
                End If
                If retstr <> "" Then
                    retstr &= "としてください"
                    Return retstr
                End If

            Case "horizon"
            Case "gerdbd"
                ' Each of the six check ratios must be 1.0 or below, and any single value above 1
                ' rejects the tab with one shared message.
                If taovalue.taoCSng(txtgerdratiobend.Text) > 1 OrElse
                    taovalue.taoCSng(txtgerdratioshear.Text) > 1 OrElse
                    taovalue.taoCSng(txtgerdratiodelta.Text) > 1 OrElse
                    taovalue.taoCSng(txtgerdratioshortbend.Text) > 1 OrElse
                    taovalue.taoCSng(txtgerdratioshortshear.Text) > 1 OrElse
                    taovalue.taoCSng(txtgerdratioshortdelta.Text) > 1 Then
                    retstr &= "最小断面検定比は 1.0 以下としてください"
                    Return retstr
                End If

            Case "delta"
                ' Deflection limits are checked in a fixed order, and only the first one below its
                ' minimum is reported. The minimums are 300 for the two long-term beam limits, 225
                ' for the short-term beam limit, 200 for the two long-term rafter limits and 150
                ' for the short-term rafter limit.
                ival = taovalue.taoCInt(txtgerddeltagll.Text)
                If ival < 300 Then
                    retstr = "梁・根太の長期のたわみ制限は300以上"
                    Return retstr
                End If
                ival = taovalue.taoCInt(txtgerddeltagl7s.Text)
                If ival < 300 Then
                    retstr = "梁・根太の長期積雪のたわみ制限は300以上"
                    Return retstr
                End If
                ival = taovalue.taoCInt(txtgerddeltagls.Text)
                If ival < 225 Then
                    retstr = "梁・根太の短期積雪のたわみ制限は225以上"
                    Return retstr
                End If
                ival = taovalue.taoCInt(txttarukideltagll.Text)
                If ival < 200 Then
                    retstr = "垂木・母屋の長期のたわみ制限は200以上"
                    Return retstr
                End If
                ival = taovalue.taoCInt(txttarukidetals.Text)
                If ival < 200 Then
                    retstr = "垂木・母屋の長期積雪のたわみ制限は200以上"
                    Return retstr
                End If
                ival = taovalue.taoCInt(txttarukiss.Text)
                If ival < 150 Then
                    retstr = "垂木・母屋の短期積雪のたわみ制限は150以上"
                    Return retstr
                End If

            Case "neda"
            Case "merikomi"
                ' When opthozo0 is selected, both txthozob and txthozod must be above 0. When it
                ' is not selected, HozoOption sets them to 0 and nothing is checked here.
                If opthozo0.Checked Then
                    ival = taovalue.taoCInt(txthozob.Text)
                    If ival <= 0 OrElse taovalue.taoCInt(txthozod.Text) <= 0 Then
                        retstr = "ほぞ断面を設定ください"
                        Return retstr
                    End If
                End If
            Case "spesial"
                ' The zone coefficient, zone name, use factor and use name are only required when
                ' g_appdata.g_ezoneindex is above 4. Each is checked in turn, and the first
                ' failure returns.
                If g_appdata.g_ezoneindex > 4 Then
                    fval = taovalue.taoCSng(txtezonevalue.Text)
                    If fval < 1 Then
                        retstr = "特殊地域の地域係数は 1 以上"
                        Return retstr
                    End If
                    If txtezonename.Text = "" Then
                        retstr = "地域名称を入力"
                        Return retstr
                    End If
                    fval = taovalue.taoCSng(txtbuildfactor.Text)
                    If fval < 1 Then
                        retstr = "特殊地域の用途係数は 1 以上"
                        Return retstr
                    End If
                    If txtbuildname.Text = "" Then
                        retstr = "用途名称を入力"
                        Return retstr
                    End If


                End If
                ' Clears the message so the wall-amount checks below start accumulating from
                ' empty.
                retstr = ""
                If chkreispecial.Checked = True Then
                    ' Minimum wall amounts are held per storey count and indexed by floor, so
                    ' reiln(i) is the minimum for floor i+1. Every shortfall adds one line: a
                    ' light-roof three-storey 2F value of 0.30 against 0.34 adds a line naming 2F
                    ' and 0.34. Checking then continues for all other floors and roof weights.
                    Dim reiln() As Single = {0.46, 0.34, 0.16}
                    Dim reil3() As Single = {taovalue.taoCSng(txtreil31.Text), taovalue.taoCSng(txtreil32.Text), taovalue.taoCSng(txtreil33.Text)}
                    For i = 0 To reiln.Length - 1
                        If reil3(i) < reiln(i) Then
                            retstr &= "軽い屋根 3階建　" & (i + 1).ToString & "F 壁量　" & reiln(i).ToString("0.00") & "以上" & vbCrLf
                        End If
                    Next
                    ' reiln is reassigned for each building height, and its length drives the
                    ' loop, so it must be as long as the input array it is compared with.
                    reiln = {0.29, 0.15}
                    Dim reil2() As Single = {taovalue.taoCSng(txtreil21.Text), taovalue.taoCSng(txtreil22.Text)}
                    For i = 0 To reiln.Length - 1
                        If reil2(i) < reiln(i) Then
                            retstr &= "軽い屋根 2階建　" & (i + 1).ToString & "F 壁量　" & reiln(i).ToString("0.00") & "以上" & vbCrLf
                        End If
                    Next
                    reiln = {0.11}
                    Dim reil1() As Single = {taovalue.taoCSng(txtreil11.Text)}
                    If reil1(0) < reiln(0) Then
                        retstr &= "軽い屋根 1階建　1F 壁量　" & reiln(0).ToString("0.00") & "以上" & vbCrLf
                    End If

                    ' The same checks repeat for heavy roofs, with larger minimums.
                    reiln = {0.5, 0.39, 0.24}
                    reil3 = {taovalue.taoCSng(txtreih31.Text), taovalue.taoCSng(txtreih32.Text), taovalue.taoCSng(txtreih33.Text)}
                    For i = 0 To reiln.Length - 1
                        If reil3(i) < reiln(i) Then
                            retstr &= "重い屋根 3階建　" & (i + 1).ToString & "F 壁量　" & reiln(i).ToString("0.00") & "以上" & vbCrLf
                        End If
                    Next
                    reiln = {0.33, 0.21}
                    reil2 = {taovalue.taoCSng(txtreih21.Text), taovalue.taoCSng(txtreih22.Text)}
                    For i = 0 To reiln.Length - 1
                        If reil2(i) < reiln(i) Then
                            retstr &= "重い屋根 2階建　" & (i + 1).ToString & "F 壁量　" & reiln(i).ToString("0.00") & "以上" & vbCrLf
                        End If
                    Next
                    reiln = {0.15}
                    reil1 = {taovalue.taoCSng(txtreih11.Text)}
                    If reil1(0) < reiln(0) Then
                        retstr &= "重い屋根 1階建　1F 壁量　" & reiln(0).ToString("0.00") & "以上" & vbCrLf
                    End If
                    ' Returns only after every light-roof and heavy-roof value has been checked,
                    ' so all shortfalls are reported together.
                    If retstr <> "" Then
                        Return retstr
                    End If

                End If
            Case "zone"

            Case "print1"
                ' A cover title is always required. A logo file is required only when the logo is
                ' set to appear on the cover or in the header.
                If txtcovertitle.Text = "" Then
                    retstr = "表紙タイトルを入力"
                    Return retstr
                End If
                If chkrogocover.Checked OrElse chkrogoheader.Checked Then
                    If txtrogofile.Text = "" Then
                        retstr = "ロゴ画像ファイルの設定"
                        Return retstr
                    End If
                End If
            Case "print2"

        End Select

        Return retstr

    End Function

    ''' <summary>
    ''' Blocks closing while m_close is False and FormClosingReason returns true for the event, and
    ''' tells the user to close with the OK button instead. Once m_close is True, the close proceeds
    ''' without this check.
    ''' </summary>
    Private Sub Frmdesign_FormClosing(
           ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) _
           Handles Me.FormClosing
        If m_close = False Then
            If FormClosingReason(e) Then
                e.Cancel = True
                WarningMsgShow("OKボタンで終了してください", "FormClosing", "", Me)
                Exit Sub
            End If
        End If
    End Sub

    ''' <summary>
    ''' Runs TabPageCheck for each tab whose _tabPageManager entry is True, setting m_currenttabname
    ''' first because TabPageCheck decides what to check from it. It stops at the first tab that
    ''' returns a message and passes that message on; "" means every managed tab passed. The tab's
    ''' Name, not its caption, is the key matched against the cases.
    ''' </summary>
    Private Function TabPagesCheck() As String
        For i = 0 To TabControl1.TabCount - 1
            If _tabPageManager(i) = False Then
                Continue For
            End If
            m_currenttabname = TabControl1.TabPages(i).Name
            Dim retstr As String = TabPageCheck()
            If retstr <> "" Then
                Return retstr
            End If
        Next
        Return ""
    End Function

    ''' <summary>
    ''' Sets the two-column header on the list view for the current application type (TaoListView2
    ''' for APPTYPE.APPZAI, TaoListView1 otherwise). The header is set before the list is filled.
    ''' </summary>
    Private Sub RoomNameSet()
        Dim hstr() As String = {"No", "室名"}
        Dim tstr() As String = {"l", "t"}
        Dim sizes() As Integer = {4, -100}
        Select Case g_apptype
            Case APPTYPE.APPZAI
                TaoListView2.TaoListViewUndoNew(True)
                TaoListView2.TaoHeaderInitSet(hstr, tstr, sizes, True)
            Case Else
                TaoListView1.TaoListViewUndoNew(True)
                TaoListView1.TaoHeaderInitSet(hstr, tstr, sizes, True)

        End Select

        RoomDataListSet()
    End Sub

    Private Sub RoomDataListSet()
        ' The list is stored as one comma-separated string, and Split turns it into one row per
        ' name; an empty string gives a single empty row. The print checkbox is checked only when
        ' g_roomprint equals 1.
        Dim rooms() As String = Split(m_gene.g_roomnamelist, ",")
        Select Case g_apptype
            Case APPTYPE.APPZAI
                TaoListView2.TaoDataSet(rooms)
                chkroomzai.Checked = (m_gene.g_roomprint = 1)
            Case Else
                TaoListView1.TaoDataSet(rooms)
                chkroomname.Checked = (m_gene.g_roomprint = 1)
        End Select

    End Sub

    ''' <summary>
    ''' The sender's Name decides which text box supplies the new room and which list view receives
    ''' it. Empty names are ignored, and a name is added only when IndexOf on
    ''' g_appdata.g_roomnamelist returns -1.
    ''' </summary>
    Private Sub TaoListView1_TaoAddClick(sender As Object, e As EventArgs) Handles TaoListView2.TaoAddClick
        Dim name As String = DirectCast(sender, cyvaRia.TaoListView).Name

        If name = TaoListView1.Name Then
            Dim newroom As String = txtroomname.Text
            If newroom <> "" Then
                Dim idx As Integer = g_appdata.g_roomnamelist.IndexOf(newroom)
                If idx = -1 Then
                    TaoListView1.DataAdd(newroom)
                End If
            End If
        ElseIf name = TaoListView2.Name Then
            Dim newroom As String = txtroomzai.Text
            If newroom <> "" Then
                Dim idx As Integer = g_appdata.g_roomnamelist.IndexOf(newroom)
                If idx = -1 Then
                    TaoListView2.DataAdd(newroom)
                End If
            End If
        End If
    End Sub
    ''' <summary>
    ''' Replaces the first selected row of the sending list view with its text box value. With no
    ''' selection or empty text, nothing changes.
    ''' </summary>
    Private Sub TaoListView1_TaoEditClick(sender As Object, e As EventArgs) Handles TaoListView2.TaoEditClick
        Dim name As String = DirectCast(sender, cyvaRia.TaoListView).Name

        If name = TaoListView1.Name Then
            Dim clsArray As ArrayList = TaoListView1.SelectedIndexes2Array()
            If clsArray.Count = 0 Then
                Exit Sub
            End If
            Dim newroom As String = txtroomname.Text
            If newroom <> "" Then
                ' Only the first selected index is used, even when several rows are selected.
                Dim idx As Integer = CType(clsArray.Item(0), Integer)
                If idx >= 0 Then
                    TaoListView1.DataEdit(newroom, idx)
                End If
            End If
        ElseIf name = TaoListView2.Name Then
            Dim clsArray As ArrayList = TaoListView2.SelectedIndexes2Array()
            If clsArray.Count = 0 Then
                Exit Sub
            End If
            Dim newroom As String = txtroomzai.Text
            If newroom <> "" Then
                Dim idx As Integer = CType(clsArray.Item(0), Integer)
                If idx >= 0 Then
                    TaoListView2.DataEdit(newroom, idx)
                End If
            End If
        End If
    End Sub

    Private Sub opthozo0_CheckedChanged(sender As Object, e As EventArgs) Handles opthozo0.CheckedChanged
        HozoOption()

    End Sub

    ''' <summary>
    ''' When opthozo0 is selected, the stored g_hozob and g_hozod are shown, with 30 and 90 used in
    ''' place of any stored value of 0. Otherwise both boxes are set to 0.
    ''' </summary>
    Private Sub HozoOption()
        Select Case opthozo0.Checked
            Case True
                If g_appdata.g_hozob = 0 Then
                    txthozob.Text = "30"
                Else
                    txthozob.Text = g_appdata.g_hozob.ToString("0")
                End If
                If g_appdata.g_hozod = 0 Then
                    txthozod.Text = "90"
                Else
                    txthozod.Text = g_appdata.g_hozod.ToString("0")
                End If

            Case Else
                txthozob.Text = "0"
                txthozod.Text = "0"
        End Select
    End Sub

    Private Sub optewallcalc0_CheckedChanged(sender As Object, e As EventArgs) Handles optewallcalc0.CheckedChanged
        ' Exactly one of the two groups is enabled at a time, depending on whether optewallcalc0
        ' is checked.
        Select Case optewallcalc0.Checked
            Case True
                grpquater.Enabled = False
                grphensin.Enabled = True

            Case Else
                grpquater.Enabled = True
                grphensin.Enabled = False
        End Select

    End Sub

    Private Sub chkzaiwindcalc_CheckedChanged(sender As Object, e As EventArgs) Handles chkzaiwindcalc.CheckedChanged
        Dim flag As Boolean = chkzaiwindcalc.Checked
        ZaiWindControlSet(flag)
    End Sub

    ''' <summary>
    ''' When disabling, the dependent checkboxes are unchecked first, so no option stays on while it
    ''' cannot be changed. Enabling leaves their checked state as it was. txtmituke follows the same
    ''' enabled state.
    ''' </summary>
    Private Sub ZaiWindControlSet(b As Boolean)
        If b = False Then
            chkmituke.Checked = b
            chknokiura.Checked = b
            chkwindhoukou.Checked = b
            chkHensinReiWind.Checked = b
            chkwindhensin.Checked = b
        End If
        chkmituke.Enabled = b
        chknokiura.Enabled = b
        chkwindhoukou.Enabled = b
        chkHensinReiWind.Enabled = b
        chkwindhensin.Enabled = b
        txtmituke.Enabled = b
    End Sub
End Class
