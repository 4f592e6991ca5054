''' <summary>
''' Attaches shared Windows Forms event handlers that filter and validate text-box input, owner-draw
''' combo and list items, recolor buttons, show hover help text and resize form fonts. Numeric boxes
''' filter keys in KeyPress and check limits taken from their Tag in Validating. A failed check
''' shows a temporary label through LabelErrorSet, records the message for FormError and cancels the
''' focus change. Most registration routines remove a handler before adding it, so repeating a call
''' leaves a single subscription. The error message, help label and help list live in module fields,
''' so every form that uses them shares them.
''' </summary>
Public Module taoeventhandler

    ''' <summary>
    ''' Holds the last message shown by LabelErrorSet. FormError reads it and
    ''' TextBoxValidatedHandler clears it.
    ''' </summary>
    Private m_errmsg As String
    ''' <summary>
    ''' Holds the label from the latest ControlMessageSet call. The next call replaces it for every
    ''' form.
    ''' </summary>
    Private lblmsg As Label
    ''' <summary>
    ''' Fill brush for highlighted combo items and selected list items, built once from
    ''' TaoColor.sngColor.
    ''' </summary>
    Friend _SINGLEBRU As New System.Drawing.SolidBrush(TaoColor.sngColor)
    ''' <summary>
    ''' Pairs a control with the help text shown while the mouse is over it.
    ''' </summary>
    Public Structure controlmsg
        Public _control As Control
        Public msg As String
    End Structure
    ''' <summary>
    ''' Holds the control list from the latest ControlMessageSet call. It starts empty, so the mouse
    ''' handlers find nothing before that call.
    ''' </summary>
    Private m_ctl() As controlmsg = {}
#Region "テキストボックス制御"
    Public Sub IntegerTextBoxHandlerSet(ByRef txtbox As TextBox())
        For ix As Integer = 0 To txtbox.Length - 1
            IntegerTextBoxHandlerSet(txtbox(ix))
        Next
    End Sub
    ''' <summary>
    ''' With ShortcutsEnabled False the box offers no shortcut or context-menu paste, so typed text
    ''' passes through the KeyPress filters.
    ''' </summary>
    Public Sub IntegerTextBoxHandlerSet(ByRef txtbox As TextBox)
        txtbox.BackColor = TaoColor.intColor
        txtbox.ImeMode = System.Windows.Forms.ImeMode.Off
        txtbox.ShortcutsEnabled = False
        IntegerTextBoxAddHander(txtbox)
    End Sub
    Private Sub IntegerTextBoxAddHander(ByRef txtbox As TextBox)

        ' Removing before adding keeps one subscription of each handler when this runs again on
        ' the same box. Both KeyPress handlers run, so a comma is rejected with a beep by
        ' StrtxtKeyPress and again by IntegerKeyPress.
        RemoveHandler txtbox.KeyPress, AddressOf StrtxtKeyPress
        RemoveHandler txtbox.Enter, AddressOf TxtNonSelect
        RemoveHandler txtbox.KeyPress, AddressOf IntegerKeyPress

        AddHandler txtbox.KeyPress, AddressOf StrtxtKeyPress
        AddHandler txtbox.Enter, AddressOf TxtNonSelect
        AddHandler txtbox.KeyPress, AddressOf IntegerKeyPress

        ' The Validating range check is hooked only when Tag is set. Tag must then hold an
        ' ArrayList, because the check casts it with CType.
        If Not txtbox.Tag Is Nothing Then
            IntegerValueCheckHandlerSet(txtbox)
        End If

    End Sub
    ''' <summary>
    ''' A minus passes only with the caret at position 0. Digits and Backspace pass. Every other key
    ''' is discarded by setting Handled.
    ''' </summary>
    Private Sub IntegerKeyPress(ByVal sender As Object, ByVal e As KeyPressEventArgs)
        Dim tbox As TextBox = CType(sender, TextBox)
        Select Case e.KeyChar
            Case "-"c
                If tbox.SelectionStart > 0 Then
                    e.Handled = True
                End If
            Case ControlChars.Back, "0"c To "9"c

            Case Else
                e.Handled = True
        End Select
    End Sub

    ''' <summary>
    ''' Tagに定義されている最小最大値にて入力値の範囲判定を設定
    ''' </summary>
    ''' <param name="txtbox">判定を設定するコントロールTextBox配列</param>
    ''' <remarks></remarks>
    Public Sub IntegerValueCheckHandlerSet(ByVal txtbox As TextBox())
        For ix As Integer = 0 To txtbox.Length - 1
            IntegerValueCheckHandlerSet(txtbox(ix))
        Next
    End Sub

    ''' <summary>
    ''' Tagに定義されている最小最大値にて入力値の範囲判定を設定
    ''' </summary>
    ''' <param name="txtbox">判定を設定するコントロールTextBox</param>
    ''' <remarks></remarks>
    Public Sub IntegerValueCheckHandlerSet(ByVal txtbox As TextBox)
        RemoveHandler txtbox.Validating, AddressOf IntegerValueCheck
        AddHandler txtbox.Validating, AddressOf IntegerValueCheck

    End Sub

    ''' <summary>
    ''' Cancelling Validating keeps focus in the box until the value passes.
    ''' </summary>
    Private Sub IntegerValueCheck(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs)
        Dim txtbox As TextBox = CType(sender, TextBox)
        Dim msg As String = IntegerValueCheck(txtbox)

        If msg <> "" Then
            LabelErrorSet(txtbox, msg)
            e.Cancel = True
        End If

    End Sub

    ''' <summary>
    ''' 正常時、"" を返し、エラー時は表示するエラーメッセージを返す
    ''' </summary>
    ''' <param name="txtbox"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Function IntegerValueCheck(ByVal txtbox As TextBox) As String
        ' An empty box yields the label-derived message from NullCheckMsg. When no matching label
        ' is found, the empty box goes on into the Tag rules.
        Dim emsg As String = NullCheckMsg(txtbox)
        If emsg <> "" Then Return emsg
        Dim ctltag As ArrayList = CType(txtbox.Tag, ArrayList)
        ' A Tag with no entries, or a disabled box, passes without any check.
        If ctltag.Count = 0 OrElse txtbox.Enabled = False Then Return emsg

        '最大最小値の定義が不備
        If ctltag.Count < 2 Then
            emsg = "最小・最大値が不明"
            Return emsg
        End If

        ' With two entries, the rule depends on how min compares with max. When they are equal and
        ' min is negative, any value of zero or less fails. Otherwise the value must be at least
        ' max: Tag {5,5} with 3 gives the "5 以上" message. min < max gives an inclusive range, so
        ' {1,12} rejects 13. When min > max only max matters: a negative max sets an upper limit
        ' of -max, so {0,-100} rejects 150. A max of zero or more rejects only empty text.
        If ctltag.Count = 2 Then
            Dim min As Integer = CType(ctltag(0), Integer)
            Dim max As Integer = CType(ctltag(1), Integer)
            Dim val As Integer = taovalue.taoCInt(txtbox.Text)
            If min = max Then
                If val <= 0 AndAlso min < 0 Then
                    emsg = "正の値としてください"
                ElseIf val < max Then
                    emsg = CType(max, String) & "" & " 以上の値としてください"
                End If
            ElseIf min < max Then
                If val < min OrElse val > max Then

                    emsg = CType(min, String) & " 以上 " & CType(max, String) & " 以下の値としてください"
                End If
            Else
                If max < 0 Then
                    'True条件でなければエラー
                    If val > -max Then
                        emsg = CType(-max, String) & " 以下の値としてください"
                    End If
                ElseIf txtbox.Text = "" Then
                    emsg = "適正な数値を入力ください"
                End If
            End If
        ElseIf txtbox.Text = "" Then
            ' With more than two entries, the only rule is that the text is not empty.
            emsg = "適正な数値を入力ください"
        End If

        Return emsg
    End Function

    Public Sub SingleTextBoxHandlerSet(ByRef txtbox As TextBox())
        For ix As Integer = 0 To txtbox.Length - 1
            SingleTextBoxHandlerSet(txtbox(ix))
        Next
    End Sub
    Public Sub SingleTextBoxHandlerSet(ByRef txtbox As TextBox)
        txtbox.BackColor = TaoColor.sngColor
        txtbox.ImeMode = System.Windows.Forms.ImeMode.Off
        txtbox.ShortcutsEnabled = False
        SingleTextBoxAddHandler(txtbox)
    End Sub
    ''' <summary>
    ''' This uses GotFocus rather than Enter for TxtNonSelect, unlike the integer boxes.
    ''' </summary>
    Private Sub SingleTextBoxAddHandler(ByRef txtbox As TextBox)
        RemoveHandler txtbox.GotFocus, AddressOf TxtNonSelect
        RemoveHandler txtbox.KeyPress, AddressOf SingleKeyPress
        AddHandler txtbox.GotFocus, AddressOf TxtNonSelect
        AddHandler txtbox.KeyPress, AddressOf SingleKeyPress
        If Not txtbox.Tag Is Nothing Then
            SingleValueCheckHandlerSet(txtbox)
        End If

    End Sub
    ''' <summary>
    ''' The key rules match IntegerKeyPress, plus a single decimal point. A period is discarded once
    ''' WordCount reports one already in the text.
    ''' </summary>
    Public Sub SingleKeyPress(ByVal sender As Object, ByVal e As KeyPressEventArgs)
        Dim tbox As TextBox = CType(sender, TextBox)
        Select Case e.KeyChar
            Case "-"c
                If tbox.SelectionStart > 0 Then
                    e.Handled = True
                End If
            Case "."c
                If WordCount(tbox.Text, ".") > 0 Then
                    e.Handled = True
                End If
            Case ControlChars.Back, "0"c To "9"c

            Case Else
                e.Handled = True
        End Select
    End Sub

    Private Sub SingleValueCheckHandlerSet(ByVal txtbox As TextBox)
        RemoveHandler txtbox.Validating, AddressOf SingleValueCheck
        AddHandler txtbox.Validating, AddressOf SingleValueCheck
    End Sub
    Public Sub SingleValueCheck(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs)
        Dim txtbox As TextBox = CType(sender, TextBox)
        Dim msg As String = SingleValueCheck(txtbox)

        If msg <> "" Then
            LabelErrorSet(txtbox, msg)
            e.Cancel = True
        End If

    End Sub

    ''' <summary>
    ''' 正常時、"" を返し、エラー時は表示するエラーメッセージを返す
    ''' </summary>
    ''' <param name="txtbox"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Function SingleValueCheck(ByVal txtbox As TextBox) As String
        ' Unlike IntegerValueCheck, empty text is not routed through NullCheckMsg. A missing Tag
        ' passes, and disabled boxes are still checked.
        Dim emsg As String = ""
        Dim ctltag As ArrayList = CType(txtbox.Tag, ArrayList)
        If ctltag Is Nothing OrElse ctltag.Count = 0 Then Return emsg

        '最大最小値の定義が不備
        If ctltag.Count < 2 Then
            emsg = "最小・最大値が不明"
            Return emsg
        End If

        If ctltag.Count = 2 Then
            Dim min As Single = CType(ctltag(0), Single)
            Dim max As Single = CType(ctltag(1), Single)
            ' Text that does not convert to Single is taken as 0; the Tag rules are the same as in
            ' IntegerValueCheck.
            Dim val As Single = 0
            Single.TryParse(txtbox.Text, val)
            If min = max Then
                If val <= 0 AndAlso min < 0 Then
                    emsg = "正の値としてください"
                ElseIf val < max Then
                    emsg = CType(max, String) & "" & " 以上の値としてください"
                End If
            ElseIf min < max Then
                If val < min OrElse val > max Then

                    emsg = CType(min, String) & " 以上 " & CType(max, String) & " 以下の値としてください"
                End If
            Else
                If max < 0 Then
                    'True条件でなければエラー
                    If val > -max Then
                        emsg = CType(-max, String) & " 以下の値としてください"
                    End If
                ElseIf txtbox.Text = "" Then
                    emsg = "適正な数値を入力ください"
                End If
            End If
        End If

        Return emsg

    End Function

    ''' <summary>
    ''' Returns the last message set by LabelErrorSet. It stays set until TextBoxValidatedHandler
    ''' clears it.
    ''' </summary>
    Public Function FormError() As String
        Return m_errmsg
    End Function

    ''' <summary>
    ''' The label is added to the box's parent, so txtbox must have a Parent.
    ''' </summary>
    Public Sub LabelErrorSet(ByVal txtbox As TextBox, ByVal msg As String)
        System.Media.SystemSounds.Beep.Play()
        Dim obj As Control = txtbox.Parent
        Dim lbl As New Label

        lbl.BackColor = Color.FromArgb(255, 235, 255)
        lbl.Font = txtbox.Font
        lbl.AutoSize = True
        lbl.Text = msg

        Dim sz As SizeF
        Using g As Graphics = txtbox.CreateGraphics()
            sz = g.MeasureString(msg, lbl.Font)
        End Using
        Dim w As Integer = CInt(sz.Width)
        Dim f As Int32 = obj.ClientSize.Width
        Dim ptOffset As Point = txtbox.Location
        ' This keeps the label inside the parent's client area. With width 300, box X 250 and text
        ' width 100, the sum 350 exceeds 300, so X becomes 300 − 100 − 5 = 195.
        If ptOffset.X + w > f Then
            ptOffset.X = f - w - 5
        End If
        lbl.Location = ptOffset

        obj.Controls.Add(lbl)
        lbl.Visible = True
        lbl.BringToFront()
        ' Refresh paints the label at once, because the Sleep below blocks the UI thread for two
        ' seconds. Disposing the label afterwards removes it from the parent.
        lbl.Refresh()
        m_errmsg = msg
        Threading.Thread.Sleep(2000)   '2秒間停止 ms単位  1000 = 1sec
        lbl.Dispose()
    End Sub
    ''' <summary>
    ''' Null値を返す場合
    ''' </summary>
    ''' <param name="txtbox"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Function NullCheckMsg(ByVal txtbox As TextBox) As String
        ' The message names the field by its caption: the Label whose TabIndex is one less than
        ' the box's. The search covers the controls GetControls returns for the parent, then one
        ' container level down. For example, a box with TabIndex 5 looks for a Label with TabIndex
        ' 4. If none is found the result is "", so the empty box is not reported.
        If txtbox.Text <> "" Then Return ""
        Dim errmsg As String = ""
        Dim stop_tabindex As Integer = txtbox.TabIndex
        Dim tctl() As Control = GetControls(txtbox.Parent)
        Dim labidx As Integer = LabelInControls(tctl, stop_tabindex - 1)
        If labidx < 0 Then
            For Each ctl As Control In tctl
                If ctl.HasChildren Then
                    Dim tctl1() As Control = GetControls(ctl)
                    labidx = LabelInControls(tctl1, stop_tabindex - 1)
                    If labidx >= 0 Then
                        errmsg = AccessKeyRemove(tctl1(labidx).Text) & "　を設定ください"
                        Exit For
                    End If
                End If
            Next
        Else
            errmsg = AccessKeyRemove(tctl(labidx).Text) & "　を設定ください"
        End If

        Return errmsg

    End Function
    ''' <summary>
    ''' Returns the index of the first Label with the given TabIndex, or -1 when there is none.
    ''' </summary>
    Private Function LabelInControls(ByVal c() As Control, ByVal tabindex As Integer) As Integer
        For ix As Integer = 0 To c.Length - 1
            If TypeOf c(ix) Is Label Then
                If c(ix).TabIndex = tabindex Then
                    Return ix
                End If
            End If
        Next
        Return -1

    End Function
    ''' <summary>
    ''' Returns the direct child of hParent that is c or contains c at any depth, or Nothing.
    ''' Controls with children are only searched into, never compared, so c itself matches only when
    ''' it has no children.
    ''' </summary>
    Public Function FindParentControl(ByVal hParent As Control, ByVal c As Control) As Control
        Dim ctl As Control
        For Each ctl In hParent.Controls
            If ctl.HasChildren = True Then
                Dim a As Control = FindParentControl(ctl, c)
                If a Is Nothing = False Then
                    Return ctl
                End If
            Else
                If c.Equals(ctl) = True Then
                    Return ctl
                End If
            End If
        Next
        Return Nothing
    End Function
    ''' <summary>
    ''' Commas are discarded with a beep in every box that carries this handler.
    ''' </summary>
    Public Sub StrtxtKeyPress(ByVal sender As Object, ByVal e As KeyPressEventArgs)
        If e.KeyChar = ","c Then
            e.Handled = True
            Beep()
        End If

    End Sub
    ''' <summary>
    ''' Puts the caret after the last character with nothing selected, so entering the box does not
    ''' select its existing text.
    ''' </summary>
    Public Sub TxtNonSelect(ByVal sender As Object, ByVal e As EventArgs)
        Dim tbox As TextBox = CType(sender, TextBox)
        Dim s As Integer = tbox.Text.Length
        If s = 0 Then
        Else
            tbox.Select(s, 0)
        End If
    End Sub
#Region "文字テキストボックス制御"
    ''' <summary>
    ''' 文字列用テキストボックスを登録(NULL許容)
    ''' </summary>
    ''' <param name="txtbox">登録するフォーム上のテキストボックス</param>
    ''' <remarks></remarks>
    Public Sub StringTextBoxHandlerSet(ByRef txtbox As TextBox())
        ' Earlier subscriptions are cleared first so that repeated calls do not stack handlers.
        StringTextBoxHandlerRemove(txtbox)
        For ix As Integer = 0 To txtbox.Length - 1
            AddHandler txtbox(ix).KeyPress, AddressOf StrtxtKeyPress
            AddHandler txtbox(ix).GotFocus, AddressOf TxtNonSelect
        Next
    End Sub
    ''' <summary>
    ''' 文字列テキストボックスのNULLチェック機能登録
    ''' </summary>
    ''' <param name="txtbox">NULLチェックを行いテキストボックス配列</param>
    ''' <remarks></remarks>
    Public Sub StringTextNullHandlerSet(ByRef txtbox As TextBox())
        StringTextNullHandlerRemove(txtbox)
        For ix As Integer = 0 To txtbox.Length - 1
            AddHandler txtbox(ix).Validating, AddressOf StringTextBoxNullCheckHandler
        Next
    End Sub
    Public Sub StringTextNullHandlerRemove(ByRef txtbox As TextBox())
        For ix As Integer = 0 To txtbox.Length - 1
            RemoveHandler txtbox(ix).Validating, AddressOf StringTextBoxNullCheckHandler
        Next
    End Sub

    Public Sub StringTextBoxHandlerRemove(ByRef txtbox As TextBox())
        For ix As Integer = 0 To txtbox.Length - 1
            RemoveHandler txtbox(ix).KeyPress, AddressOf StrtxtKeyPress
            RemoveHandler txtbox(ix).Enter, AddressOf TxtNonSelect
        Next
    End Sub

    ''' <summary>
    ''' Callers read ActiveControl from the result, so the box's top-level control must be a Form.
    ''' </summary>
    Private Function TextBoxTopLevelForm(ByVal sender As Object) As Form
        Dim ctl As Control = CType(sender, TextBox).TopLevelControl
        Dim tfrm As Form = CType(ctl, Form)
        Return tfrm
    End Function
    Private Sub TextBoxValidatedHandler(ByVal sender As Object, ByVal e As EventArgs)
        Dim actctl As Control = TextBoxTopLevelForm(sender).ActiveControl
        ' When an error was recorded, focus returns to the form's active control and the message
        ' is cleared, so the next check starts fresh.
        If m_errmsg <> "" Then
            actctl.Focus()
            m_errmsg = ""
        End If

    End Sub
    Private Sub StringTextBoxNullCheckHandler(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs)
        Dim ctl As TextBox = CType(sender, TextBox)
        Dim actctl As Control = TextBoxTopLevelForm(sender).ActiveControl
        Dim emsg As String = ""
        ' A box with text always passes. The check is also skipped while the form's active control
        ' is still this box.
        If ctl.Text = "" And actctl Is ctl = False Then
            '自分自身から抜ける場合
            emsg = NullCheckMsg(ctl)
        End If
        If emsg <> "" Then
            LabelErrorSet(ctl, emsg)
            e.Cancel = True
        End If

    End Sub
#End Region
#End Region
#Region "コンボボックス制御"
    Public Sub ComboBoxEventHandler(ByRef comb As ComboBox())
        For ix As Integer = 0 To comb.Length - 1
            ComboBoxEventHandler(comb(ix))
        Next
    End Sub
    Public Sub ComboBoxEventHandler(ByRef comb As ComboBox)

        ' DropDownList stops free typing. Owner drawing is switched on only when DrawMode is
        ' Normal, so an existing owner-draw mode is kept, and cmbDrawItem then paints the items.
        If comb.DropDownStyle <> ComboBoxStyle.DropDownList Then comb.DropDownStyle = ComboBoxStyle.DropDownList

        If comb.DrawMode = DrawMode.Normal Then comb.DrawMode = DrawMode.OwnerDrawFixed
        RemoveHandler comb.DrawItem, AddressOf cmbDrawItem
        AddHandler comb.DrawItem, AddressOf cmbDrawItem
        RemoveHandler comb.KeyDown, AddressOf cmbKeyDown
        AddHandler comb.KeyDown, AddressOf cmbKeyDown
    End Sub

    Private Sub cmbDrawItem(ByVal sender As Object, ByVal e As System.Windows.Forms.DrawItemEventArgs)
        ComboSelectColor(sender, e)
    End Sub
    ''' <summary>
    ''' Up and Down arrow presses are marked handled in KeyDown.
    ''' </summary>
    Private Sub cmbKeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs)
        If e.KeyCode = Keys.Down Or e.KeyCode = Keys.Up Then
            e.Handled = True
        End If

    End Sub
    ''' <summary>
    ''' ドロップダウンメニュー表示色を変更
    ''' </summary>
    ''' <param name="sender">操作をするコントロールオブジェクト</param>
    ''' <param name="e">描画イベント</param>
    Public Sub ComboSelectColor(ByVal sender As Object, ByVal e As System.Windows.Forms.DrawItemEventArgs)
        e.DrawBackground()
        Dim combtemp As ComboBox
        combtemp = CType(sender, ComboBox)
        ' The highlighted item is found by comparing the color's ToString text with that of the
        ' Highlight known color. An equal ARGB value under another name would therefore not match.
        ' A matching item is painted with _SINGLEBRU instead of the system highlight.
        If e.BackColor.ToString = Color.FromKnownColor(KnownColor.Highlight).ToString Then
            e.Graphics.FillRectangle(_SINGLEBRU, New RectangleF(e.Bounds.X, e.Bounds.Y, e.Bounds.Width, e.Bounds.Height))
        End If
        Dim s As String
        ' When Index is -1 there is no item to draw, so the combo's Text is shown.
        If e.Index > -1 Then
            s = combtemp.Items(e.Index).ToString
        Else
            s = combtemp.Text
        End If
        Dim brs = New SolidBrush(Color.Black)
        ' This centers the text vertically: a 20-pixel row with text 14 pixels high gives an
        ' offset of 3.
        Dim m As Single = (e.Bounds.Height - e.Graphics.MeasureString(s, combtemp.Font).Height) / 2
        e.Graphics.DrawString(s, combtemp.Font, brs, e.Bounds.X, e.Bounds.Y + m)

        brs.Dispose()

        e.DrawFocusRectangle()

    End Sub

    Private Sub CombDrawItem(ByVal sender As Object, ByVal e As System.Windows.Forms.DrawItemEventArgs)
        ComboSelectColor(sender, e)
    End Sub
    Public Sub ListBoxSelectDraw(ByVal sender As Object, ByVal e As System.Windows.Forms.DrawItemEventArgs)
        e.DrawBackground()
        Dim LB As ListBox
        LB = CType(sender, ListBox)
        ' Selection is read from the Selected state flag here. The text is drawn at the top-left
        ' of the row without vertical centering.
        If (e.State And DrawItemState.Selected) <> 0 Then
            e.Graphics.FillRectangle(_SINGLEBRU, New RectangleF(e.Bounds.X, e.Bounds.Y, e.Bounds.Width, e.Bounds.Height))
        End If
        Dim s As String
        If e.Index > -1 Then
            s = LB.Items(e.Index).ToString
        Else
            s = LB.Text
        End If
        Dim brs = New SolidBrush(Color.Black)
        Dim siz As SizeF = e.Graphics.MeasureString(s, e.Font)
        e.Graphics.DrawString(s, e.Font, brs, e.Bounds.X, e.Bounds.Y)

        brs.Dispose()

        e.DrawFocusRectangle()

    End Sub
#End Region
#Region "ListBox操作"
    ''' <summary>
    ''' index must be the list's current SelectedIndex, because the moved item is read from
    ''' SelectedItem rather than Items(index). For example, with three items and index 2, the item
    ''' moves to 1 and stays selected there.
    ''' </summary>
    Public Function ListBoxSelectUp(ByVal ListBox1 As ListBox, ByVal index As Integer) As Boolean
        '一番上の項目が選択されている時は何もしない
        If index <= 0 Then
            Return False
        End If

        '選択された項目を一つ上に移動する
        Dim itemData As Object = ListBox1.SelectedItem
        ListBox1.Items.RemoveAt(index)
        ListBox1.Items.Insert(index - 1, itemData)
        ListBox1.SelectedIndex = index - 1
        Return True

    End Function
    ''' <summary>
    ''' With four items, index 3 is the last row and returns False, while index 2 moves to 3 and
    ''' stays selected.
    ''' </summary>
    Public Function ListBoxSelectDn(ByVal ListBox1 As ListBox, ByVal index As Integer) As Boolean
        'ListBoxの項目数取得
        Dim itemNum As Integer = ListBox1.Items.Count

        '一番下の項目が選択されている時は何もしない
        If index < 0 OrElse index >= itemNum - 1 Then
            Return False
        End If

        '選択された項目を一つ下に移動する
        Dim itemData As Object = ListBox1.SelectedItem
        ListBox1.Items.RemoveAt(index)
        ListBox1.Items.Insert(index + 1, itemData)
        ListBox1.SelectedIndex = index + 1
        Return True

    End Function

#End Region
#Region "ボタン制御"
    Public Sub ButtonEnabledEventHandler(ByRef btn As Button())
        For ix As Integer = 0 To btn.Length - 1
            ButtonEnabledEventHandler(btn(ix))
        Next
    End Sub
    Public Sub ButtonEnabledEventHandler(ByRef btn As Button)
        RemoveHandler btn.EnabledChanged, AddressOf ButtonEnabledChanged
        AddHandler btn.EnabledChanged, AddressOf ButtonEnabledChanged

    End Sub

    Public Sub ButtonEnabledChanged(ByVal sender As Object, ByVal e As System.EventArgs)
        Dim button As Button = CType(sender, Button)

        ' A disabled button gets the Window color. Re-enabling restores the visual-style
        ' background when visual styles render, otherwise the Control system color.
        If button.Enabled = False Then
            button.BackColor = Color.FromKnownColor(KnownColor.Window)
        Else
            If Application.RenderWithVisualStyles Then
                button.UseVisualStyleBackColor = True
            Else
                button.BackColor = Color.FromKnownColor(KnownColor.Control)
            End If
        End If

    End Sub
#End Region

    ''' <summary>
    ''' フォーム上のコントロール上でのマウスを用いた操作にて
    ''' 宣言されたメッセージを表示
    ''' </summary>
    ''' <param name="ctl">操作判定を行い各コントロールの情報</param>
    ''' <param name="msgcontrol">メッセージを表示するControl</param>
    Public Sub ControlMessageSet(ByVal ctl() As controlmsg, ByVal msgcontrol As Label)
        ' The array and label go into module fields shared by all forms, and each call replaces
        ' the previous set. ControlMouseLeave writes to lblmsg, so this must run before any of
        ' these handlers fires.
        m_ctl = ctl
        lblmsg = msgcontrol
        For ix As Integer = 0 To ctl.Length - 1
            RemoveHandler ctl(ix)._control.MouseEnter, AddressOf ControlMouseEnter
            AddHandler ctl(ix)._control.MouseEnter, AddressOf ControlMouseEnter
            RemoveHandler ctl(ix)._control.MouseLeave, AddressOf ControlMouseLeave
            AddHandler ctl(ix)._control.MouseLeave, AddressOf ControlMouseLeave
        Next
    End Sub
    Public Sub ControlMouseEnter(ByVal sender As Object, ByVal e As System.EventArgs)
        Dim ctl As Control = CType(sender, Control)

        For ix As Integer = 0 To m_ctl.Length - 1
            ' The first entry whose control equals the sender supplies the text. A control not in
            ' the list leaves the label unchanged.
            If m_ctl(ix)._control.Equals(ctl) Then
                lblmsg.Text = m_ctl(ix).msg
                Exit For
            End If
        Next

    End Sub
    Public Sub ControlMouseLeave(ByVal sender As Object, ByVal e As System.EventArgs)

        lblmsg.Text = ""

    End Sub

    ''' <summary>
    ''' pos is tested against each control's Bounds, which are in its parent's client coordinates,
    ''' so pos must use those same coordinates. The first containing entry wins, and "" is returned
    ''' when none does. The label is updated only after ControlMessageSet has set it.
    ''' </summary>
    Public Function ControlMessege(ByVal ctl() As controlmsg, ByVal pos As Point) As String
        Dim msg As String = ""
        Dim rect As Rectangle
        For ix As Integer = 0 To ctl.Length - 1
            rect = ctl(ix)._control.Bounds
            If rect.Contains(pos) Then
                msg = ctl(ix).msg
                Exit For
            End If
        Next
        If Not lblmsg Is Nothing Then lblmsg.Text = msg
        Return msg
    End Function
#Region "フォントツールの制御"

    Public Sub ControlMouseUpHandlerSet(ByVal cont As Control)
        RemoveHandler cont.MouseUp, AddressOf ControlMouseUp
        AddHandler cont.MouseUp, AddressOf ControlMouseUp
    End Sub
    ''' <summary>
    ''' A left click enlarges the form's font by one point and a right click shrinks it. Other
    ''' buttons do nothing.
    ''' </summary>
    Private Sub ControlMouseUp(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs)
        Dim pfrm As Form = TopParentForm(CType(sender, Control))
        If Not pfrm Is Nothing Then
            Select Case e.Button
                Case Windows.Forms.MouseButtons.Left
                    MeFontSizeChange(pfrm, 1)
                Case Windows.Forms.MouseButtons.Right
                    MeFontSizeChange(pfrm, 2)
            End Select
        End If
    End Sub
    ''' <summary>
    ''' The search starts from the parent, so it returns the nearest ancestor Form and never cont
    ''' itself. It returns Nothing when there is none.
    ''' </summary>
    Private Function TopParentForm(ByVal cont As Control) As Form
        Dim pc As Control = cont.Parent
        Do While Not pc Is Nothing
            If TypeOf pc Is Form Then
                Return CType(pc, Form)
            Else
                pc = pc.Parent
            End If
        Loop
        Return Nothing
    End Function

#End Region
    Public Sub MeFontSizeChange(ByVal pa As Form, ByVal f As Integer)
        Dim Pa_fontname As String = pa.Font.Name
        Dim Pa_fontsize As Single = pa.Font.Size
        ' f = 1 grows the size and any other value shrinks it. The change applies only while the
        ' result stays within 8 to 15 points: 15 → 16 is skipped, 9 → 8 is applied. The new Font
        ' keeps the family name but uses the regular style.
        If f = 1 Then
            Pa_fontsize = Pa_fontsize + 1
            If Pa_fontsize <= 15 Then
                Dim f1 As New System.Drawing.Font(Pa_fontname, Pa_fontsize)
                FormFontChange(pa, f1)
            End If

        Else
            Pa_fontsize = Pa_fontsize - 1
            If Pa_fontsize >= 8 Then
                Dim f1 As New System.Drawing.Font(Pa_fontname, Pa_fontsize)
                FormFontChange(pa, f1)
            End If

        End If
    End Sub
#Region "フォームのタイトル・入力チェック"
    ''' <summary>
    ''' フォームのタイトルラベルの背景色（各フォームのタイトルと同じ LightCyan）
    ''' </summary>
    Public Sub FormLabelTitleBackColor(ByVal lbl As Label)
        lbl.BackColor = Color.LightCyan
    End Sub
    ''' <summary>
    ''' 一覧(TaoListView)に追加する前の入力チェック。txtが空白、またはmode=1(追加)で
    ''' 一覧のcolumn列に同じ文字があればメッセージを出してFalseを返す。
    ''' </summary>
    Public Function taoEditDataCheck(ByVal column As Integer, ByVal txt As TextBox, ByVal list As Object, ByVal mode As Integer) As Boolean
        ' The entered text and each listed value are both trimmed, then compared exactly and
        ' case-sensitively.
        Dim s As String = Trim(txt.Text)
        Dim msg As String = ""
        If s = "" Then
            msg = "入力されていません"
        ElseIf mode = 1 Then
            ' list is late-bound, so at run time it must provide GetItemDataes and
            ' GetOneLineDataes. Only the length of the first result is used, as the row count.
            ' Rows too short for column are skipped.
            Dim lines() As String = list.GetItemDataes()
            For i As Integer = 0 To lines.Length - 1
                Dim d() As String = list.GetOneLineDataes(i)
                If column < d.Length AndAlso Trim(d(column)) = s Then
                    msg = s & " は既に登録されています"
                    Exit For
                End If
            Next
        End If
        If msg = "" Then Return True
        ' On failure, the warning is shown over the text box's form and focus returns to the box.
        taomsg.WarningMsgShow(msg, "入力チェック", "", txt.FindForm())
        txt.Focus()
        Return False
    End Function
#End Region
End Module
