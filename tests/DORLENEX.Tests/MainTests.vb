Imports System.Reflection
Imports Xunit
Imports DORLENEX

''' <summary>
''' Main window Taomainin: File → New (J-WOOD) with frmgene's OK, then a column and a bearing wall
''' drawn by mouse clicks on PicDraw (clsmouse → DataInPutJob → the member add routines), and the
''' undo/redo buttons (taoUndoRedoJob) taking the column away and back.
''' Run under xvfb-run with MONO_IOMAP=all (the window is shown).
''' </summary>
Public Class MainTests

    Private Shared Sub Click(frm As Taomainin, x As Single, y As Single)
        Dim p As Point = taodrawdata.ClientValue(New PointF(x, y), 3)
        Dim a As New MouseEventArgs(MouseButtons.Left, 1, p.X, p.Y, 0)
        For Each name In {"OnMouseDown", "OnMouseUp"}
            GetType(Control).GetMethod(name, BindingFlags.Instance Or BindingFlags.NonPublic).Invoke(frm.PicDraw, {a})
        Next
    End Sub

    Private Shared Function AllText(c As Control) As String
        Dim s = c.Text & "|"
        For Each x As Control In c.Controls : s &= AllText(x) : Next
        Return s
    End Function

    <Fact>
    Public Sub NewHouseColumnWallUndoRedo()
        ' as at the program's start (no project yet; other tests may have left one) and as
        ' OnCreateMainForm does: the default instance, which the code also reaches as Taomainin.X
        taowood4.g_appdata = Nothing
        Dim frm As Taomainin = Global.DORLENEX.My.MyProject.Forms.Taomainin
            ' MyAppPath took the test host's folder: point it at the one holding database\ and sample\
            taowood4.g_apppath = IO.Path.GetDirectoryName(New Uri(GetType(MainTests).Assembly.CodeBase).LocalPath)
            taowood4.g_appinifile = taowood4.g_apppath & "\DORLENEX.ini"
            taowood4.g_appini = New clsIniProf(taowood4.g_appinifile)
            frm.Show()
            Application.DoEvents()
            ' frmgene opens modally inside New: press its OK once it is up
            Dim shown As String = ""
            Dim t As New Timer With {.Interval = 300}
            AddHandler t.Tick, Sub()
                                   Dim f As Form = Application.OpenForms.Cast(Of Form).LastOrDefault(Function(o) o.Modal)
                                   If TypeOf f Is frmgene Then
                                       CType(f, frmgene).mnuFileOK.PerformClick()
                                   ElseIf f IsNot Nothing Then
                                       ' any other dialog is a fault: close it so the test fails instead of hanging
                                       shown &= f.GetType.Name & " " & AllText(f) : f.Close()
                                   End If
                               End Sub
            t.Start()
            frm.mnuNewJW.PerformClick()
            Assert.True(shown = "", shown)
            Assert.Equal(1, taowood4.g_curkai)
            Dim colms As Integer = taowood4.TaoMemberKaiCount(taowood4.TaoMember.HASIRA, 1)

            frm.memhasira.PerformClick()
            Click(frm, 5.46!, 5.46!)
            Assert.Equal(colms + 1, taowood4.TaoMemberKaiCount(taowood4.TaoMember.HASIRA, 1))

            frm.undo.PerformClick()
            Assert.Equal(colms, taowood4.TaoMemberKaiCount(taowood4.TaoMember.HASIRA, 1))
            frm.redo.PerformClick()
            Assert.Equal(colms + 1, taowood4.TaoMemberKaiCount(taowood4.TaoMember.HASIRA, 1))

            ' a bearing wall (1.82 m: over 2.5 m is refused) by two clicks, with columns added at its ends
            frm.memewall.PerformClick()
            Click(frm, 5.46!, 7.28!)
            Click(frm, 7.28!, 7.28!)
            Assert.Equal(1, taowood4.TaoMemberKaiCount(taowood4.TaoMember.EWALL, 1))
            Assert.Equal(colms + 3, taowood4.TaoMemberKaiCount(taowood4.TaoMember.HASIRA, 1))
            t.Stop()
            Assert.True(shown = "", shown)
            taowood4.g_appdata.g_modify = False
    End Sub

    <Fact>
    Public Sub MemberButtonsDrawTheirOwnMemberPolygonTwinsTheirBase()
        ' TaoMemberDrawTool draws PareMember of the clicked button: purlin and strut are their own
        ' parents; only the polygon twins (nine above EYUKA to KAIDAN) go down by nine
        Assert.Equal(taowood4.TaoMember.MOYA, taowood4.PareMember(taowood4.TaoMember.MOYA))
        Assert.Equal(taowood4.TaoMember.TUKA, taowood4.PareMember(taowood4.TaoMember.TUKA))
        Assert.Equal(taowood4.TaoMember.EYUKA, taowood4.PareMember(taowood4.TaoMember.EYUKA3))
        Assert.Equal(taowood4.TaoMember.KAIDAN, taowood4.PareMember(taowood4.TaoMember.KAIDAN3))
    End Sub

End Class
