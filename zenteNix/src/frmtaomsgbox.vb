''' <summary>
''' Shows a modal message box that draws an optional system icon, a coloured caption bar, a message
''' panel and one to seven buttons, and reports which button closed it. Each public entry point
''' follows the same path: IconDraw paints the icon, FormInit sizes the message pane and lays out
''' the buttons, and MeShowDialog shows the form and maps the clicked button to a result. The button
''' Click handlers record the button number in m_clickbtnno before closing, and the result mapping
''' reads that field after ShowDialog returns. Dragging the caption bar moves the borderless window
''' through the shared m_mousepoint anchor.
''' </summary>
Public Class frmtaomsgbox
    ''' <summary>
    ''' Grab offset inside the caption bar, recorded on left-button down and used by MouseMove to
    ''' shift the form by the pointer's movement.
    ''' </summary>
    Private m_mousepoint As Point
    ''' <summary>
    ''' Yes/No/Cancel labels used when a caller passes an empty label array; they map to results 1–3
    ''' in MeShowDialog.
    ''' </summary>
    Private m_infodefault() As String = {"はい (&Y)", "いいえ (&N)", "キャンセル (&C)"}
    ''' <summary>
    ''' Five labels whose positions match the TaoMsgSaveResult cases 1–5 that SaveMsgShow maps.
    ''' </summary>
    Private m_savecaption() As String = {"上書き保存 (&S)", "名前を付けて保存 (&A)", "プロジェクト保存 (&P)", "保存しない (&N)", "キャンセル (&C)"}
    ''' <summary>
    ''' One-based number of the button that closed the form; it stays 0 if the form closes without a
    ''' button click, which the result mappings turn into None or TaoMsgCancel.
    ''' </summary>
    Private m_clickbtnno As Integer = 0
    Public Sub New()
        ' この呼び出しはデザイナーで必要です。
        InitializeComponent()
        ' InitializeComponent() 呼び出しの後で初期化を追加します。
        Button2.Visible = False
        Button3.Visible = False
        Button4.Visible = False
        Button5.Visible = False
        Button6.Visible = False
        Button7.Visible = False
        TopMost = True
    End Sub
    ''' <summary>
    ''' Shows the information dialog centred on the owner, without the seven-button cap the font
    ''' overload applies.
    ''' </summary>
    Friend Function InformationMsgShow(ByVal msg As String, ByVal caption As String, ByVal buttontext() As String, ByVal owner As Form) As DialogResult
        If buttontext.Length = 0 Then
            buttontext = m_infodefault
        End If
        IconDraw(SystemIcons.Information)
        FormInit(msg, caption, buttontext)
        InformationMsgShow = MeShowDialog(owner)
        Me.Dispose()
    End Function

    Public Function InformationMsgShow(ByVal msg As String, ByVal caption As String, ByVal buttontext() As String) As DialogResult
        ' Passes the form's current font, so the layout branch of the font overload always runs on
        ' this path.
        InformationMsgShow = InformationMsgShow(msg, caption, buttontext, Me.Font)
        Me.Dispose()
    End Function

    Public Function InformationMsgShow(ByVal msg As String, ByVal caption As String, ByVal buttontext() As String, ByVal fnt As Font) As DialogResult
        If buttontext.Length = 0 Then
            buttontext = m_infodefault
        End If
        IconDraw(SystemIcons.Information)
        ' Labels beyond the seventh are dropped because only Button1 through Button7 exist.
        If buttontext.Length > 7 Then
            ReDim Preserve buttontext(6)
        End If
        If fnt IsNot Nothing Then
            FormInit(msg, caption, buttontext)
            ' The font is applied after FormInit, so text is measured and buttons are sized with
            ' taomsg._Font rather than with fnt.
            Me.Font = fnt
        End If
        InformationMsgShow = MeShowDialog(Nothing)
        Me.Dispose()
    End Function

    Private Sub FormInit(ByVal msg As String, ByVal caption As String, ByVal buttontext() As String)
        Me.Font = taomsg._Font
        ' White bold caption text is used only when the bar's colour is exactly blue or red.
        If lblcolorbar.BackColor = Color.Blue OrElse lblcolorbar.BackColor = Color.Red Then
            lblcolorbar.ForeColor = Color.White
            lblcolorbar.Font = New Font(lblcolorbar.Font, FontStyle.Bold)
        End If
        lblcolorbar.Text = caption
        ' Raised to the top of the z-order so it stays above the panels that share its area.
        lblcolorbar.BringToFront()

        Dim msgsize As Size
        Dim panelwidth As Integer

        msgsize = MessagePaneSize(msg)
        ' The button area spans the message pane plus the icon panel, so buttons are laid out
        ' across the full form width.
        panelwidth = msgsize.Width + panelimage.Width

        ' Up to four labels are placed side by side; five or more are stacked vertically.
        If buttontext.Length < 5 Then
            ButtonPanelSize(buttontext, panelwidth)
        Else
            Button5PanelSize(buttontext, panelwidth)
        End If
        Refresh()
    End Sub

    Private Function MessagePaneSize(ByVal msg As String) As Size
        lblmsg.AutoSize = True
        ' Two trailing line breaks add empty space below the text inside the auto-sized label.
        lblmsg.Text = msg & vbCrLf & vbCrLf

        MessagePaneSize = lblmsg.Size

        Dim panelwidth As Integer = lblmsg.Left * 2 + MessagePaneSize.Width
        Dim panelheight As Integer = (MessagePaneSize.Height + lblmsg.Location.Y * 2)

        ' Widest pane allowed is the form's maximum width minus the icon panel.
        Dim m_maxPaneWidth As Integer = Me.MaximumSize.Width - panelimage.Width

        If panelwidth > m_maxPaneWidth Then
            panelwidth = m_maxPaneWidth - lblmsg.Left * 2
            lblmsg.AutoSize = False
            lblmsg.Width = panelwidth
            ' Height 0 in the proposed size leaves the height unconstrained, so the label reports
            ' the height needed to wrap the text at the fixed width.
            lblmsg.Height = lblmsg.GetPreferredSize(New Size(panelwidth, 0)).Height
            panelheight = lblmsg.Height + lblmsg.Location.Y * 2
            ' Only the width is clamped; the returned height is still the auto-sized height of the
            ' unwrapped label.
            MessagePaneSize.Width = m_maxPaneWidth
        Else
            MessagePaneSize.Width = panelwidth
        End If
        ' Scrolling is enabled only when the label plus its top and bottom margins is taller than
        ' the fixed message panel.
        If panelheight > panelmsg.Height Then
            panelmsg.AutoScroll = True
        Else
            panelmsg.AutoScroll = False
        End If
    End Function
    Private Function ButtonPanelSize(ByVal buttontext() As String, ByVal panelwidth As Integer) As Size
        Dim buttoncount As Integer = buttontext.Length
        Dim drpButton() As Button = {Button1, Button2, Button3, Button4, Button5}
        Dim btnSize As Size
        ' Vertical offset that centres a button inside the button panel.
        Dim marginBtn As Integer = (panelbutton.Height - Button1.Height) \ 2
        Dim sumbuttonwidth As Integer = 0
        Dim margin As Integer
        Dim leftright As Integer

        'テキスト所得とボタンサイズ変更
        For cnt As Integer = 0 To buttoncount - 1
            drpButton(cnt).AutoSize = True
            drpButton(cnt).Text = buttontext(cnt)
            btnSize = MsgTextSize(buttontext(cnt))
            ' MsgTextSize already adds 20, so each button is the measured text width plus 50.
            drpButton(cnt).Width = btnSize.Width + 30
            sumbuttonwidth += drpButton(cnt).Width
            drpButton(cnt).Top = marginBtn
            drpButton(cnt).Visible = True
            drpButton(cnt).Refresh()

        Next
        'ボタン過不足
        For cnt As Integer = buttoncount To drpButton.Length - 1
            ' Nothing converts to False here, hiding the buttons left over from a previous label
            ' count.
            drpButton(cnt).Visible = Nothing
        Next

        'パネルサイズ
        margin = 30
        ' The form grows past the message width only when the buttons plus a 30-pixel gap before,
        ' between and after them do not fit.
        If sumbuttonwidth + (buttoncount + 1) * margin > panelwidth Then
            'パネルより 大きい
            btnSize.Width = sumbuttonwidth + (buttoncount + 1) * margin
        Else
            'パネルより 小さい
            btnSize.Width = panelwidth
        End If
        btnSize.Height = panelbutton.Height

        Width = btnSize.Width
        'ボタン配置
        leftright = Me.Width \ 2
        If buttoncount = 1 Then
            margin = leftright - drpButton(0).Width \ 2
            drpButton(0).Left = margin
        ElseIf buttoncount = 2 Then
            ' Example with two buttons 100 and 120 wide on a 400-wide form: the centre is 200, the
            ' half gap is 15, so the lefts are 200−15−100=85 and 200+15=215.
            margin = margin \ 2
            drpButton(0).Left = leftright - margin - drpButton(0).Width
            drpButton(1).Left = leftright + margin
        ElseIf buttoncount = 3 Then
            ' With three buttons the middle one is centred and the outer two sit a full 30-pixel
            ' gap beyond its edges.
            drpButton(0).Left = leftright - margin - drpButton(0).Width - drpButton(1).Width \ 2
            drpButton(1).Left = leftright - drpButton(1).Width \ 2
            drpButton(2).Left = leftright + drpButton(1).Width \ 2 + margin
        ElseIf buttoncount = 4 Then
            ' With four buttons the pairs meet at the centre with a 15-pixel half gap on each side
            ' and 30 pixels between the buttons of each pair.
            drpButton(0).Left = leftright - margin - margin \ 2 - drpButton(0).Width - drpButton(1).Width
            drpButton(1).Left = drpButton(0).Left + margin + drpButton(0).Width
            drpButton(2).Left = leftright + margin \ 2
            drpButton(3).Left = drpButton(2).Left + margin + drpButton(2).Width
        End If


        Width = btnSize.Width
        Return btnSize

    End Function
    Private Function Button5PanelSize(ByVal buttontext() As String, ByVal panelwidth As Integer) As Size
        Dim buttoncount As Integer = buttontext.Length
        Dim dropButton() As Button = {Button1, Button2, Button3, Button4, Button5, Button6, Button7}
        Dim MaxButtonwidth As Integer = 0

        Dim BtnSize As Size
        ' The first button's top offset serves as both the top margin and the gap between stacked
        ' rows.
        Dim toptop As Integer = dropButton(0).Top
        ' Row step: for a top of 8 and a height of 24, each row is 32 apart, so five buttons make
        ' a panel of 32×5+8=168 and button k sits at 8+32k.
        Dim btnheight As Integer = dropButton(0).Height + toptop
        Dim leftright As Integer
        For cnt As Integer = 0 To buttoncount - 1
            dropButton(cnt).Text = buttontext(cnt)
            BtnSize = MsgTextSize(buttontext(cnt))
            dropButton(cnt).Width = BtnSize.Width + 30

            ' The widest label sets a common width, applied to every button in the second loop so
            ' the column lines up.
            MaxButtonwidth = System.Math.Max(MaxButtonwidth, dropButton(cnt).Width)
        Next

        BtnSize.Width = panelwidth
        BtnSize.Height = btnheight * buttoncount + toptop

        panelbutton.Height = BtnSize.Height

        'パネル内：左位置：中央に配置
        leftright = (panelimage.Width + panelwidth - MaxButtonwidth) \ 2

        For cnt As Integer = 0 To buttoncount - 1
            dropButton(cnt).Width = MaxButtonwidth
            dropButton(cnt).Visible = True
            dropButton(cnt).Left = leftright
            dropButton(cnt).Top = toptop + btnheight * cnt
        Next
        ' The form's height is rebuilt from the message panel, the stacked buttons and the caption
        ' bar, because the button panel height changed.
        Me.Height = panelmsg.Height + BtnSize.Height + lblcolorbar.Height
        Me.Width = panelwidth
        Return BtnSize

    End Function
    Private Function MeShowDialog(ByVal owner As Form) As DialogResult
        'フォームサイズ
        Dim posScreen As Rectangle = Me.Bounds
        ' CenterParent takes effect only when an owner is passed to ShowDialog; otherwise the form
        ' opens at the default position.
        StartPosition = FormStartPosition.CenterParent
        TopMost = True
        If owner Is Nothing Then
            ' ShowDialog blocks until a Click handler sets m_clickbtnno and closes the form.
            Me.ShowDialog()
        Else
            ' With an owner, the owner's font replaces the one used for layout just before
            ' display.
            Font = owner.Font
            Me.ShowDialog(owner)
        End If

        Dim dgresult As DialogResult = DialogResult.None
        ' Button numbers 1–7 map to Yes, No, Cancel, OK, Abort, Retry and Ignore in that order.
        Select Case m_clickbtnno
            Case 1
                dgresult = DialogResult.Yes
            Case 2
                dgresult = DialogResult.No
            Case 3
                dgresult = DialogResult.Cancel
            Case 4
                dgresult = DialogResult.OK
            Case 5
                dgresult = DialogResult.Abort
            Case 6
                dgresult = DialogResult.Retry
            Case 7
                dgresult = DialogResult.Ignore
        End Select
        Me.Dispose()
        Return dgresult
    End Function

    Friend Sub InformationMsgShow(ByVal msg As String, ByVal caption As String, ByVal buttontext As String, ByVal owner As Form)
        ' An empty label falls back to a single close button.
        If buttontext = "" Then buttontext = "閉じる(&X)"
        MsgShow(msg, caption, buttontext, owner, SystemIcons.Information)
    End Sub
    Friend Sub WarningMsgShow(ByVal msg As String, ByVal caption As String)

        MsgShow(msg, caption, "閉じる(&X)", Nothing, SystemIcons.Warning)
    End Sub
    Friend Sub MsgShow(ByVal msg As String, ByVal caption As String, ByVal owner As Form)

        ' A Nothing icon makes IconDraw hide the picture box, so this box shows no icon.
        MsgShow(msg, caption, "閉じる(&X)", owner, Nothing)
    End Sub
    Friend Sub MsgShow(ByVal msg As String, ByVal caption As String)

        ' Nothing binds to the icon parameter of the four-argument overload, so this box also has
        ' no icon and no owner.
        MsgShow(msg, caption, "閉じる(&X)", Nothing)
    End Sub



    Friend Sub QuestionMsgShow(ByVal msg As String, ByVal caption As String, ByVal buttontext As String, ByVal owner As Form)
        If buttontext = "" Then buttontext = "閉じる(&X)"
        MsgShow(msg, caption, buttontext, owner, SystemIcons.Question)
    End Sub
    Friend Sub QuestionMsgShow(ByVal msg As String, ByVal caption As String, ByVal buttontext As String)
        If buttontext = "" Then buttontext = "閉じる(&X)"
        MsgShow(msg, caption, buttontext, SystemIcons.Question)
    End Sub

    Friend Sub AnswerMsgShow(ByVal msg As String, ByVal caption As String, ByVal buttontext As String, ByVal owner As Form)
        If buttontext = "" Then buttontext = "閉じる(&X)"
        MsgShow(msg, caption, buttontext, owner, Nothing)
    End Sub

    Friend Sub WarningMsgShow(ByVal msg As String, ByVal caption As String, ByVal buttontext As String, ByVal owner As Form)
        If buttontext = "" Then buttontext = "閉じる(&X)"
        MsgShow(msg, caption, buttontext, owner, SystemIcons.Warning)
    End Sub

    Friend Sub ErrorMsgShow(ByVal msg As String, ByVal caption As String, ByVal buttontext As String, ByVal owner As Form)
        If buttontext = "" Then buttontext = "閉じる(&X)"
        MsgShow(msg, caption, buttontext, owner, SystemIcons.Error)
    End Sub
    Friend Sub ProgramErrorShow(ByVal msg As String, ByVal owner As Form)
        MsgShow(msg, "プログラムエラー", "閉じる", owner, SystemIcons.Warning)
    End Sub
    Private Sub IconDraw(ByVal ico As Icon)

        ' Hiding the box is how callers request a message without an icon.
        If ico Is Nothing Then
            PictureBox1.Visible = False
            Exit Sub
        End If
        Dim w As Integer = PictureBox1.Width
        Dim h As Integer = PictureBox1.Height

        ' The icon is drawn at the top-left of a bitmap the size of the picture box, and any area
        ' the icon does not cover stays transparent.
        Dim bmp As New Bitmap(w, h)
        Dim g As Graphics = Graphics.FromImage(bmp)
        g.DrawIcon(ico, 0, 0)
        PictureBox1.Image = bmp
        g.Dispose()
    End Sub


    Friend Function SaveMsgShow(ByVal msg As String, ByVal caption As String, ByVal filename As String, ByVal savetype As Integer, ByVal owner As Form) As taomsg.TaoMsgSaveResult
        Dim btn() As String = m_savecaption
        IconDraw(SystemIcons.Information)
        ' Overwrite-save needs an existing file name; project save additionally needs a non-zero
        ' save type.
        Button1.Enabled = (filename <> "")
        Button3.Enabled = (filename <> "") AndAlso (savetype <> 0)
        ' Enter triggers Save As when there is no file name, project save when a type is given,
        ' and otherwise overwrite-save.
        If filename = "" Then
            AcceptButton = Button2
        ElseIf savetype <> 0 AndAlso filename <> "" Then
            AcceptButton = Button3
        ElseIf filename <> "" Then
            AcceptButton = Button1
        End If
        ' Escape performs Button5's click, which records 5 and maps to TaoMsgCancel.
        CancelButton = Button5
        FormInit(msg, caption, btn)
        MeShowDialog(owner)
        ' If no button was clicked, the result falls back to TaoMsgCancel.
        Dim tmr As taomsg.TaoMsgSaveResult = taomsg.TaoMsgSaveResult.TaoMsgCancel
        Select Case m_clickbtnno
            Case 1
                tmr = taomsg.TaoMsgSaveResult.TaoMsgSave
            Case 2
                tmr = taomsg.TaoMsgSaveResult.TaoMsgSaveAs
            Case 3
                tmr = taomsg.TaoMsgSaveResult.TaoMsgSaveProj
            Case 4
                tmr = taomsg.TaoMsgSaveResult.taoMsgSaveNo
            Case 5
                tmr = taomsg.TaoMsgSaveResult.TaoMsgCancel
        End Select
        Me.Dispose()
        Return tmr
    End Function
    Private Function MsgTextSize(ByVal msg As String) As Size
        Dim g As Graphics = Me.CreateGraphics()
        ' Text is measured with a wrap width equal to the message label's width, so long labels
        ' wrap and grow taller instead of wider.
        Dim strSize As SizeF = g.MeasureString(msg, Me.Font, lblmsg.Width)
        Dim sampleSz As Size = New Size(CType(strSize.Width, Integer) + 20, CType(strSize.Height, Integer) + 20)
        g.Dispose()
        Return sampleSz

    End Function
    Friend Sub MsgShow(ByVal msg As String, ByVal caption As String, ByVal buttontext As String, ByVal owner As Form, ByVal ico As Icon)
        IconDraw(ico)
        ' Enter activates the single button, closing the box with result 1.
        AcceptButton = Button1
        If buttontext = "" Then buttontext = "閉じる(&X)"
        FormInit(msg, caption, {buttontext})
        MeShowDialog(owner)
        Me.Dispose()
    End Sub
    Friend Sub MsgShow(ByVal msg As String, ByVal caption As String, ByVal buttontext As String, ByVal ico As Icon)
        If buttontext = "" Then buttontext = "閉じる(&X)"
        IconDraw(ico)
        AcceptButton = Button1
        FormInit(msg, caption, {buttontext})
        MeShowDialog(Nothing)
        Me.Dispose()
    End Sub

    Private Sub Button1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button1.Click
        ' Each handler records its button number before closing, because MeShowDialog reads the
        ' number only after ShowDialog returns.
        m_clickbtnno = 1
        Me.Close()
    End Sub

    Private Sub Button2_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button2.Click
        m_clickbtnno = 2
        Me.Close()
    End Sub
    Private Sub Button3_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button3.Click
        m_clickbtnno = 3
        Me.Close()
    End Sub
    Private Sub Button4_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button4.Click
        m_clickbtnno = 4
        Me.Close()
    End Sub
    Private Sub Button5_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button5.Click
        m_clickbtnno = 5
        Me.Close()
    End Sub
    Private Sub Button6_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button6.Click
        m_clickbtnno = 6
        Me.Close()
    End Sub
    Private Sub Button7_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button7.Click
        m_clickbtnno = 7
        Me.Close()
    End Sub

    Private Sub frmtaomsgbox_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles Me.MouseDown, lblcolorbar.MouseDown

        If (e.Button And System.Windows.Forms.MouseButtons.Left) = System.Windows.Forms.MouseButtons.Left Then
            ' The anchor is recorded only for presses within the caption bar's height, measured in
            ' the coordinates of the control that raised the event.
            If e.Y <= lblcolorbar.Height Then
                m_mousepoint = New Point(e.X, e.Y)
            End If
        End If
    End Sub

    Private Sub frmtaomsgbox_MouseMove(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles Me.MouseMove, lblcolorbar.MouseMove
        If (e.Button And System.Windows.Forms.MouseButtons.Left) = System.Windows.Forms.MouseButtons.Left Then
            ' Moving the form by the pointer's offset from the anchor keeps the grabbed point
            ' under the cursor, because the form follows the pointer each time.
            Me.Left += (e.X - m_mousepoint.X)
            Me.Top += (e.Y - m_mousepoint.Y)
        End If
    End Sub



    Private Sub frmtaomsgbox_Load(sender As Object, e As EventArgs) Handles Me.Load
        ' Runs when the form loads and applies taomsg._Font to the form through FormFontChange.
        ZenteNix.FormFontChange(Me, taomsg._Font)
    End Sub
End Class
