' Places Windows Forms windows and walks control trees. The placement routines compute a Location
' from the owner's rectangle or from the screen's working area. They then keep the right and
' bottom edges inside the corner cached in workbottomright, and the left and top edges at or above
' zero. GetWorkArea fills that corner; FormCenterShown, FormShown and FormShowPosCalc call it
' while X is still zero, but FormShownPos reads the corner as it stands. The other members gather
' or search child controls, set Enabled or Font over a whole tree, and map small codes to sounds
' or close reasons.
Option Strict On
Option Explicit On
Imports System.Windows.Forms

Public Module ZenteNix
    ''' <summary>
    ''' worktopleft is never assigned and stays (0,0). workbottomright is filled by GetWorkArea and
    ''' holds the working area's bottom-right corner in screen coordinates.
    ''' </summary>
    Private worktopleft As New Point()
    Private workbottomright As New Point()
    ''' <summary>
    ''' The dialog's own InputBoxShow returns the entered text, and the dialog is disposed before
    ''' that text is handed back.
    ''' </summary>
    Public Function InputBoxShow(msg As String, title As String, owner As Form) As String
        Dim dlg As New frminputbox
        Dim t As String = dlg.InputBoxShow(msg, title, owner)
        dlg.Dispose()
        Return t
    End Function


    ''' <summary>
    ''' A form without an owner is left where it is. Example: owner bounds at (100,100) sized
    ''' 800x600 and a 400x300 form give (300,250).
    ''' </summary>
    Public Sub FormCenterShown(frm As Form)

        'ownerの中央
        If frm.Owner Is Nothing Then
            Return
        End If

        Dim ownerrect As Rectangle = frm.Owner.Bounds
        Dim pt As New Point(ownerrect.X + (ownerrect.Width - frm.Width) \ 2, _
                            ownerrect.Y + (ownerrect.Height - frm.Height) \ 2)
        ' Nothing for an Integer is 0, so the corner is filled only on first use. Later calls
        ' reuse it, even for a form on another screen.
        If workbottomright.X = Nothing Then
            GetWorkArea(frm)
        End If

        ' Right and bottom are fixed before left and top, so a form larger than the working area
        ' ends with its top-left edge at zero.
        If pt.X + frm.Width > workbottomright.X Then
            pt.X = workbottomright.X - frm.Width
        End If

        If pt.Y + frm.Height > workbottomright.Y Then

            pt.Y = workbottomright.Y - frm.Height
        End If
        If pt.X < 0 Then
            pt.X = 0
        End If
        If pt.Y < 0 Then
            pt.Y = 0
        End If

        frm.Location = pt
    End Sub

    ''' <summary>
    ''' Values 0 to 8 form a 3x3 grid read row by row: column = value Mod 3 and row = value \ 3. So
    ''' RightBottom (8) is column 2, row 2, and CenterOnScreen equals CenterCenter (4).
    ''' </summary>
    Public Enum FormShowPos
        LeftTop = 0
        CenterTop
        RightTop
        LeftCenter
        CenterCenter
        RightCenter
        LeftBottom
        CenterBottom
        RightBottom
        CenterOnScreen = CenterCenter
    End Enum

    ''' <summary>
    ''' Besides returning the working area's size, stores that area's Right and Bottom in
    ''' workbottomright for the placement routines.
    ''' </summary>
    Public Function GetWorkArea(frm As Form) As Size
        ' タスクバーを除いたスクリーンの高さと幅

        Dim sz As New Size(CInt(Screen.GetWorkingArea(frm).Width), CInt(Screen.GetWorkingArea(frm).Height))

        workbottomright = New Point(Screen.GetWorkingArea(frm).Right, Screen.GetWorkingArea(frm).Bottom)
        '        自身を含むモニターの境界
        Dim sa As Rectangle = Screen.GetBounds(frm)

        Return sz
    End Function
    ''' <summary>
    ''' Only the size is carried; X and Y stay 0 whatever the area's real position.
    ''' </summary>
    Public Function GetWorkBounds(frm As Form) As Rectangle
        Dim sz As New Size(CInt(Screen.GetWorkingArea(frm).Width), CInt(Screen.GetWorkingArea(frm).Height))
        Dim rect As New Rectangle
        rect.Width = sz.Width
        rect.Height = sz.Height
        Return rect
    End Function
    Public Function HorizontalScrollBarHeight() As Integer
        Return SystemInformation.HorizontalScrollBarHeight
    End Function
    Public Function VerticalScrollBarWidth() As Integer
        Return SystemInformation.VerticalScrollBarWidth
    End Function
    Public Function CaptionHeight() As Integer
        Return SystemInformation.CaptionHeight
    End Function
    Public Function BorderSize() As Size
        Return SystemInformation.BorderSize
    End Function
    Public Function MenuBarHeight() As Integer
        Return SystemInformation.MenuHeight
    End Function
    Public Function UserName() As String
        Return SystemInformation.UserName
    End Function
    ''' <summary>
    ''' Offsets frm by (250,30) from pos; an edge that would pass the cached corner is set flush
    ''' with it instead. Example: pos.X 1700, width 300, corner X 1920: 2250 exceeds 1920, so X
    ''' becomes 1620. No floor at zero is applied here.
    ''' </summary>
    Public Sub FormShownPos(frm As Form, pos As Point)
        Dim pt As Point = frm.Location
        Dim rbmax As Point = New Point(pos.X + 250 + frm.Width, pos.Y + 30 + frm.Height)
        If rbmax.X > workbottomright.X Then
            pt.X = workbottomright.X - frm.Width
        Else
            pt.X = pos.X + 250
        End If
        If rbmax.Y > workbottomright.Y Then
            pt.Y = workbottomright.Y - frm.Height
        Else
            pt.Y = pos.Y + 30
        End If
        frm.Location = pt

    End Sub
    ''' <summary>
    ''' Without an owner the form stays where it is, though the corner is still filled.
    ''' </summary>
    Public Sub FormShown(frm As Form)
        If workbottomright.X = Nothing Then
            GetWorkArea(frm)
        End If
        If frm.Owner IsNot Nothing Then
            Dim pos As Point = frm.Owner.Location
            FormShownPos(frm, pos)

        End If
    End Sub

    ''' <summary>
    ''' A zero rect.Width selects 80 percent of the working area, centered: a 1920x1040 area gives
    ''' 1536x832 at (192,104). Otherwise the rectangle is cut to the area's size and slid back
    ''' inside it. Positions count from (0,0), not from the area's real origin.
    ''' </summary>
    Public Sub FormSizeSetShow(frm As Form, rect As Rectangle)
        Dim rectwork As Size = GetWorkArea(frm)
        If rect.Width = Nothing Then
            rect.Width = CInt(rectwork.Width * 0.8)
            rect.Height = CInt(rectwork.Height * 0.8)
            rect.X = (rectwork.Width - rect.Width) \ 2
            rect.Y = (rectwork.Height - rect.Height) \ 2
            frm.SetDesktopBounds(rect.X, rect.Y, rect.Width, rect.Height)
        Else
            If rect.Height > rectwork.Height Then
                rect.Height = rectwork.Height
                rect.Y = 0
            End If
            If rect.Height + rect.Y > rectwork.Height Then
                rect.Y = rectwork.Height - rect.Height
            End If
            If rect.Width > rectwork.Width Then
                rect.Width = rectwork.Width
                rect.X = 0
            End If
            If rect.Width + rect.X > rectwork.Width Then
                rect.X = rectwork.Width - rect.Width
            End If
            frm.SetDesktopBounds(rect.X, rect.Y, rect.Width, rect.Height)

        End If


    End Sub
    ''' <summary>
    ''' Without an owner, the box runs from worktopleft (0,0) to the cached corner. Example: corner
    ''' (1920,1040), a 400x300 form and RightBottom give (1520,740).
    ''' </summary>
    Public Function FormShowPosCalc(owner As Form, frm As Form, showpos As FormShowPos) As Point
        Dim xn As Integer = showpos Mod 3
        Dim yn As Integer = showpos \ 3
        If workbottomright.X = Nothing Then
            GetWorkArea(frm)
        End If
        Dim ownerlefttop As Point
        Dim ownerwidth, ownerheight As Integer
        If owner Is Nothing Then
            ownerlefttop = worktopleft
            ownerwidth = workbottomright.X - worktopleft.X
            ownerheight = workbottomright.Y - worktopleft.Y
        Else
            ownerlefttop = owner.Location
            ownerwidth = owner.Width
            ownerheight = owner.Height
        End If
        Dim pt As New Point
        Select Case xn
            Case 0 'left

                pt.X = ownerlefttop.X
            Case 1 'center

                pt.X = ownerlefttop.X + (ownerwidth - frm.Width) \ 2
            Case 2 'right

                pt.X = ownerlefttop.X + ownerwidth - frm.Width


        End Select
        Select Case yn
            Case 0 'top

                pt.Y = ownerlefttop.Y
            Case 1 'center

                pt.Y = ownerlefttop.Y + (ownerheight - frm.Height) \ 2
            Case 2 'bottom

                pt.Y = ownerlefttop.Y + ownerheight - frm.Height


        End Select
        ' An overflow is pulled back with an extra 10-pixel gap; the zero floors below apply
        ' afterwards.
        If pt.X + frm.Width > workbottomright.X Then
            pt.X = workbottomright.X - frm.Width - 10
        End If
        If pt.Y + frm.Height > workbottomright.Y Then

            pt.Y = workbottomright.Y - frm.Height - 10
        End If

        If pt.X < 0 Then
            pt.X = 0
        End If
        If pt.Y < 0 Then
            pt.Y = 0
        End If
        Return pt
    End Function

    Public Sub OwnerCenterShown(frm As Form)
        Dim pt As Point = FormShowPosCalc(frm.Owner, frm, FormShowPos.CenterCenter)
        frm.Location = pt
    End Sub

    ''' <summary>
    ''' Climbs Parent recursively. Returns o if it is a Form, otherwise the first Form ancestor, or
    ''' Nothing when the chain ends. o itself must not be Nothing, because its Parent is read.
    ''' </summary>
    Public Function ToplevelForm(o As Control) As Control
        If TypeOf (o) Is Form Then
            Return o
        End If

        Dim pare As Control = o.Parent

        Dim top As Control
        If TypeOf (pare) Is Form Then
            top = pare
        Else
            If Not pare Is Nothing Then
                top = ToplevelForm(pare)

            Else
                top = pare
            End If
        End If
        Return top
    End Function
    ''' <summary>
    ''' Depth-first: each control is followed by its own descendants, and top itself is excluded.
    ''' </summary>
    Public Function GetAllControls(ByVal top As Control) As Control()
        Dim myControls As New ArrayList
        For Each ctl As Control In top.Controls
            myControls.Add(ctl)
            myControls.AddRange(GetAllControls(ctl))
        Next

        Return CType(myControls.ToArray(GetType(Control)), Control())
    End Function
    Public Function GetControls(ByVal top As Control) As Control()
        Dim myControls As New ArrayList
        For Each ctl As Control In top.Controls
            myControls.Add(ctl)

        Next

        Return CType(myControls.ToArray(GetType(Control)), Control())
    End Function
    ''' <summary>
    ''' Controls内にある、NameプロパティがstrNameであるコントロールを返す
    ''' </summary>
    ''' <param name="hParent">検索の開始地点とするコントロール</param>
    ''' <param name="stName">検索するコントロールのName</param>
    ''' <returns>見付かったコントロール、見つからなかった時はNothing</returns>
    Public Function FindControl(ByVal hParent As Control, _
     ByVal stName As String) _
     As Control

        ' A child's subtree is searched before the child's own Name is compared. So a match nested
        ' in an earlier child wins over that child and over later siblings; the result is Nothing
        ' when none matches.
        For Each con As Control In hParent.Controls

            If con.HasChildren Then
                Dim conFind As Control =
                    FindControl(con, stName)
                If Not conFind Is Nothing Then
                    Return conFind
                End If
            End If
            If con.Name = stName Then
                Return con
            End If

        Next
        Return Nothing
    End Function

    ''' <summary>
    ''' Sets every descendant and top itself, overwriting each child's own Enabled value.
    ''' </summary>
    Public Sub GroupControlsEnabled(top As Control, b As Boolean)
        Dim octrls() As Control = GetAllControls(top)
        For i = 0 To octrls.Length - 1
            octrls(i).Enabled = b
        Next
        top.Enabled = b
    End Sub
    Public Sub FormFontChange(top As Form, fnt As Font)

        top.Font = fnt
        Dim octrls() As Control = GetAllControls(top)
        For i = 0 To octrls.Length - 1
            octrls(i).Font = fnt
        Next

    End Sub
    ''' <summary>
    ''' Codes 1 to 5 pick Asterisk, Beep, Exclamation, Hand and Question; any other value plays
    ''' nothing.
    ''' </summary>
    Public Sub BeepSound(sound As Integer)
        Select Case sound
            Case 1
                System.Media.SystemSounds.Asterisk.Play()
            Case 2
                System.Media.SystemSounds.Beep.Play()

            Case 3
                System.Media.SystemSounds.Exclamation.Play()

            Case 4
                System.Media.SystemSounds.Hand.Play()

            Case 5
                System.Media.SystemSounds.Question.Play()

            Case Else

        End Select
    End Sub
    ''' <summary>
    ''' Select Case does not fall through, so the empty cases keep flg False and only UserClosing
    ''' returns True.
    ''' </summary>
    Public Function FormClosingReason(e As FormClosingEventArgs) As Boolean
        Dim flg As Boolean = False
        Select Case e.CloseReason
            Case (CloseReason.ApplicationExitCall)
            Case (CloseReason.FormOwnerClosing)
            Case (CloseReason.MdiFormClosing)
            Case (CloseReason.None)
            Case (CloseReason.TaskManagerClosing)
            Case (CloseReason.UserClosing)
                flg = True
            Case (CloseReason.WindowsShutDown)
        End Select
        Return flg

    End Function

End Module
