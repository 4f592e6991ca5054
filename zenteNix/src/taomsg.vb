' Message and notification front end over frmtaomsgbox. Each dialog routine builds a new
' frmtaomsgbox, colors its lblcolorbar by kind and hands the text to the form's matching method.
' The colors are yellow for information, red for warning, green for question, blue for answer and
' save, violet for error and gray for program error. The label routines instead paint a temporary
' Label onto an existing control and beep. They then block the calling thread for two seconds with
' Thread.Sleep before taking it down, so they must run on that control's UI thread. _Font, exposed
' through myFont, is the font WarningMsgShow applies.
Option Strict On
Option Explicit On

Imports System.Threading
Imports System.Windows.Forms
Imports System.Drawing

Public Module taomsg
    ''' <summary>
    ''' Aliases take the value of the member on the right, so NOSAVE is 2 and SAVEAS is 3;
    ''' comparisons go by these numbers.
    ''' </summary>
    Public Enum TaoMsgSaveResult
        TaoMsgSave = 1
        TaoMsgSaveAs = 2
        TaoMsgSaveProj = 3
        taoMsgSaveNo = 4
        TaoMsgCancel = 5
        ' DORLENEXで使う名前（SaveMsgShowの押したボタン順）
        SAVE = TaoMsgSave
        NOSAVE = TaoMsgSaveAs
        SAVEAS = TaoMsgSaveProj
        ALLEXIT = taoMsgSaveNo
        TaoMsgNotSave = taoMsgSaveNo
        [EXIT] = TaoMsgCancel
        CancelButton = TaoMsgCancel
        msg_cancel = TaoMsgCancel
    End Enum

    Friend _Font As New Font("ＭＳ ゴシック", 9.75)
    Public Property myFont() As Font
        Get
            Return _Font
        End Get
        Set(ByVal value As Font)
            _Font = value
        End Set
    End Property

    ''' <summary>
    ''' Numbers the common results as Yes=1, No=2, Cancel=3, OK=4, Abort=5, Retry=6 and Ignore=7.
    ''' None and any other value give 0.
    ''' </summary>
    Public Function ClickButtonNo(r As System.Windows.Forms.DialogResult) As Integer
        Dim p As Integer = 0
        Select Case r
            Case Windows.Forms.DialogResult.Yes
                p = 1
            Case Windows.Forms.DialogResult.No
                p = 2
            Case Windows.Forms.DialogResult.Cancel
                p = 3
            Case Windows.Forms.DialogResult.OK
                p = 4
            Case Windows.Forms.DialogResult.Abort
                p = 5
            Case Windows.Forms.DialogResult.Retry
                p = 6
            Case Windows.Forms.DialogResult.Ignore
                p = 7
            Case Else

        End Select
        Return p
    End Function
    ''' <summary>
    ''' Cancel maps to TaoMsgCancel (5) and Yes to TaoMsgSaveProj (3). Every other result, No and OK
    ''' included, maps to taoMsgSaveNo (4).
    ''' </summary>
    Public Function DialogResultToSaveReslt(r As System.Windows.Forms.DialogResult) As TaoMsgSaveResult
        Dim p As taoMsgSaveResult
        Select Case r
            Case Windows.Forms.DialogResult.Cancel
                p = TaoMsgSaveResult.TaoMsgCancel
            Case Windows.Forms.DialogResult.Yes
                p = TaoMsgSaveResult.TaoMsgSaveProj

            Case Else
                p = TaoMsgSaveResult.taoMsgSaveNo
        End Select
        Return p
    End Function

    Public Function InformationMsgShow(ByVal msg As String, ByVal caption As String, ByVal buttontext As String(), owner As Form) As DialogResult
        ' An empty message returns Cancel without creating a dialog.
        If msg = "" Then
            Return DialogResult.Cancel
        End If
        Dim f As New frmtaomsgbox
        f.lblcolorbar.BackColor = Color.Yellow
        Return f.InformationMsgShow(msg, caption, buttontext, owner)
    End Function
    Public Function InformationMsgShow(ByVal msg As String, ByVal caption As String, ByVal buttontext As String()) As DialogResult
        Dim f As New frmtaomsgbox
        f.lblcolorbar.BackColor = Color.Yellow
        Return f.InformationMsgShow(msg, caption, buttontext)
    End Function
    Public Sub InformationMsgShow(ByVal msg As String, ByVal caption As String, Optional ByVal buttontext As String = "", _
                                  Optional ByVal owner As Form = Nothing)
        Dim f As New frmtaomsgbox
        f.lblcolorbar.BackColor = Color.Yellow
        f.InformationMsgShow(msg, caption, buttontext, owner)
    End Sub
    ''' <summary>
    ''' A call with exactly three String arguments binds here rather than to the overload with an
    ''' optional owner, because VB prefers the candidate that omits no optional parameters. An empty
    ''' buttontext becomes the default close caption, and the dialog is disposed once it returns.
    ''' </summary>
    Public Sub InformationMsgShow(ByVal msg As String, ByVal caption As String, ByVal buttontext As String)
        Dim btntext(0) As String
        If buttontext = "" Then
            btntext(0) = "閉じる(&X)"
        Else
            btntext(0) = buttontext
        End If
        Dim f As New frmtaomsgbox
        f.lblcolorbar.BackColor = Color.Yellow
        f.InformationMsgShow(msg, caption, btntext)
        f.Dispose()

    End Sub
    ''' <summary>
    ''' Empty input returns 0. Other text goes through CSng, which uses the current culture and
    ''' throws InvalidCastException when the text is not a number.
    ''' </summary>
    Public Function SingleInputBox(msg As String, title As String, owner As Form) As Single
        Dim srt As String = ZenteNix.InputBoxShow(msg, title, owner)
        If srt = "" Then
            Return 0
        End If

        Return CSng(srt)

    End Function
    Public Sub MsgShow(ByVal msg As String, ByVal caption As String, _
                   ByVal owner As Form)

        Dim f As New frmtaomsgbox
        f.lblcolorbar.BackColor = TaoColor.sngColor
        f.MsgShow(msg, caption, owner)
    End Sub
    Public Sub MsgShow(ByVal msg As String, ByVal caption As String)

        Dim f As New frmtaomsgbox
        f.lblcolorbar.BackColor = TaoColor.sngColor
        f.MsgShow(msg, caption)
    End Sub
    Public Sub QuestionMsgShow(ByVal msg As String, ByVal caption As String, ByVal buttontext As String, _
                               ByVal owner As Form)
        Dim f As New frmtaomsgbox
        f.lblcolorbar.BackColor = Color.Green
        f.MsgShow(msg, caption, buttontext, owner, SystemIcons.Question)

    End Sub
    Public Sub QuestionMsgShow(ByVal msg As String, ByVal caption As String, ByVal buttontext As String)
        Dim f As New frmtaomsgbox
        f.lblcolorbar.BackColor = Color.Green
        f.MsgShow(msg, caption, buttontext, SystemIcons.Question)

    End Sub
    Public Sub AnswerMsgShow(ByVal msg As String, ByVal caption As String, ByVal buttontext As String, _
                             ByVal owner As Form)
        Dim f As New frmtaomsgbox
        f.lblcolorbar.BackColor = Color.Blue
        f.MsgShow(msg, caption, buttontext, owner, Nothing)
    End Sub
    ''' <summary>
    ''' A blank or whitespace-only message shows nothing; any other message is forwarded with the
    ''' default button text and no owner.
    ''' </summary>
    Public Sub WarningMsgShow(ByVal msg As String, ByVal caption As String)
        If Trim(msg) = "" Then
            Return
        End If
        WarningMsgShow(msg, caption, "", Nothing)
    End Sub
    Public Sub WarningMsgShow(ByVal msg As String, ByVal caption As String, Optional ByVal buttontext As String = "", _
                            Optional ByVal owner As Form = Nothing)
        If Trim(msg) = "" Then
            Return
        End If
        Dim f As New frmtaomsgbox
        ' The shared font is set on each warning dialog, so a change made through myFont affects
        ' warnings shown afterwards.
        f.Font = _Font
        f.lblcolorbar.BackColor = Color.Red
        If buttontext = "" Then
            f.MsgShow(msg, caption, "閉じる(&X)", owner, SystemIcons.Warning)
        Else
            f.MsgShow(msg, caption, buttontext, owner, SystemIcons.Warning)
        End If
    End Sub
    Public Sub ErrorMsgShow(ByVal msg As String, ByVal caption As String, ByVal buttontext As String, _
                           ByVal owner As Form)
        Dim f As New frmtaomsgbox
        f.lblcolorbar.BackColor = Color.Violet
        f.MsgShow(msg, caption, buttontext, owner, SystemIcons.Error)

    End Sub

    Public Sub ProgramErrorShow(ByVal msg As String, ByVal owner As Form)
        Dim f As New frmtaomsgbox
        f.lblcolorbar.BackColor = Color.Gray
        f.ProgramErrorShow(msg, owner)
    End Sub
    Public Function SaveMsgShow(ByVal msg As String, ByVal caption As String, ByVal filename As String, _
                                ByVal savetype As Integer, ByVal owner As Form) As TaoMsgSaveResult
        Dim f As New frmtaomsgbox
        f.lblcolorbar.BackColor = Color.Blue
        Return f.SaveMsgShow(msg, caption, filename, savetype, owner)

    End Function
    ''' <summary>
    ''' Builds an auto-sized label at pos in owner's client coordinates and moves it to fit through
    ''' LabelLocation. It then adds the label on top of owner's controls; the caller removes and
    ''' disposes it.
    ''' </summary>
    Private Function MakeLabelMsg(ByVal msg As String, ByVal clr As System.Drawing.Color, pos As Point, owner As Control) As Label
        Dim lbl As New Label
        lbl.Visible = True
        lbl.Font = owner.Font
        lbl.ForeColor = clr
        lbl.AutoSize = True
        lbl.Text = msg

        'オーナー内に収める
        lbl.Location = pos
        lbl.Location = LabelLocation(lbl, owner)

        'オーナーに追加する
        owner.Controls.Add(lbl)
        lbl.BringToFront()
        Return lbl
    End Function
    ''' <summary>
    ''' Measures the text with a 1000-pixel wrap width and replaces a negative coordinate with 10.
    ''' It then shifts the label left or up when its far edge passes owner.Width - 40 across or
    ''' owner.Height down. Example: owner 400 wide, label 200 wide at X 250: 450 exceeds 360, so X
    ''' becomes 160.
    ''' </summary>
    Private Function LabelLocation(lbl As Label, owner As Control) As Point
        Dim sf As New StringFormat
        Dim g As Graphics = lbl.CreateGraphics
        g.PageUnit = GraphicsUnit.Pixel
        Dim sz As SizeF = g.MeasureString(lbl.Text, lbl.Font, 1000, sf)


        Dim szi As Size = New Size(CInt(sz.Width), CInt(sz.Height))
        Dim pt As Point = lbl.Location
        If pt.X < 0 Then
            pt.X = 10
        End If
        If pt.Y < 0 Then
            pt.Y = 10
        End If

        'pt.Yはラベルの最上部の位置座標
        '+ szi.Height：ラベルの高さ
        'pt.Xはラベルの左端の位置座標
        '+ Size.Width：ラベルの幅
        Dim bottomright As New Point(pt.X + szi.Width, pt.Y + szi.Height)
        'オーナーの右下の最大位置を取得
        Dim rightbottombz As New Point(owner.Width - 40, owner.Height)

        If bottomright.X > rightbottombz.X Then
            bottomright.X = rightbottombz.X - szi.Width
            pt.X = bottomright.X
        End If
        If bottomright.Y > rightbottombz.Y Then
            bottomright.Y = rightbottombz.Y - szi.Height
            pt.Y = bottomright.Y
        End If

        g.Dispose()
        sf.Dispose()

        Return pt
    End Function
    Public Sub WarnigLabel(ByVal msg As String, pos As Point, owner As Control)
        If Trim(msg) = "" Then
            Return
        End If
        ' ラベルを作る
        Dim pt As Point = owner.PointToClient(pos)
        Dim lbl As Label = MakeLabelMsg(msg, Color.Red, pt, owner)
        ZenteNix.BeepSound(1)
        ' Refresh paints the label now, because Sleep stops the message loop from running during
        ' the two-second wait.
        lbl.Refresh()
        System.Threading.Thread.Sleep(2000)
        owner.Controls.Remove(lbl)
        lbl.Dispose()


    End Sub
    Public Sub WarnigLabel(ByVal msg As String, pos As Point, fnt As Font)
        If Trim(msg) = "" Then
            Return
        End If
        ' ラベルを作る
        Dim lbl As New Label()
        lbl.Visible = True
        lbl.Font = fnt
        lbl.ForeColor = Color.Red
        lbl.AutoSize = True
        lbl.Text = msg
        lbl.Location = pos
        ' The label goes on the active form, at pos in its client coordinates.
        Dim owner As Form = Form.ActiveForm
        ' With no active form the label is never added, but the beep and the two-second wait still
        ' happen.
        If owner IsNot Nothing Then owner.Controls.Add(lbl)
        lbl.BringToFront()
        ' 2秒待つ
        ZenteNix.BeepSound(1)
        lbl.Refresh()
        System.Threading.Thread.Sleep(2000)
        If owner IsNot Nothing Then owner.Controls.Remove(lbl)
        lbl.Dispose()

    End Sub
    ''' <summary>
    ''' Shows msg in red on an existing label for two seconds. It then clears the text and restores
    ''' only the original color; the previous text is not restored.
    ''' </summary>
    Public Sub WarnigLabel(ByVal msg As String, lbl As Label)
        If Trim(msg) = "" Then
            Return
        End If
        ZenteNix.BeepSound(1)
        Dim clr As Color = lbl.ForeColor
        lbl.ForeColor = Color.Red
        lbl.Text = msg
        lbl.Refresh()
        System.Threading.Thread.Sleep(2000)
        lbl.Text = ""
        lbl.Refresh()
        lbl.ForeColor = clr


    End Sub
    ''' <summary>
    ''' Unlike the warning versions, a blank msg is not skipped and there is no beep. pos is used as
    ''' given, in owner's client coordinates.
    ''' </summary>
    Public Sub InformationLable(ByVal msg As String, pos As Point, owner As Control)
        Dim lbl As Label = MakeLabelMsg(msg, Color.Blue, pos, owner)
        lbl.Refresh()
        System.Threading.Thread.Sleep(2000)
        owner.Controls.Remove(lbl)
        lbl.Dispose()
    End Sub


End Module
