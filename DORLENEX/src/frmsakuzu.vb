Option Compare Text

''' <summary>
''' 作図: 伏図・軸組図を DXF または JW-CAD（外部変形テキスト）のファイルに書き出す。
''' The Tools menu's mnutoolsakuzu opens it, only with the drawing licence.
''' </summary>
Public Class frmsakuzu

    ''' <summary>
    ''' The combo index is passed unchanged as the kind to SakuzuData, so the items must stay in
    ''' this order: with g_totalkaisuu = 2 they are 0 基礎伏図, 1 and 2 the floors, 3 全階 and 4 軸組図.
    ''' </summary>
    Private Sub frmsakuzu_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        cmbkind.Items.Clear()
        cmbkind.Items.Add("基礎伏図")
        For k As Integer = 1 To g_totalkaisuu
            cmbkind.Items.Add(k.ToString & "階 伏図")
        Next
        cmbkind.Items.Add("全階 伏図")
        cmbkind.Items.Add("軸組図")
        ' The list always has at least three items, so index 1 is selected: floor 1 when there are
        ' floors, otherwise 全階.
        cmbkind.SelectedIndex = Math.Min(1, cmbkind.Items.Count - 1)
        cmbscale.Items.Clear()
        cmbscale.Items.AddRange(New Object() {"1/50", "1/100"})
        cmbscale.SelectedIndex = 0
        rbdxf.Checked = True
        ' The path box is still empty here, so FileNameSet builds the default path in the drawing
        ' folder.
        FileNameSet()
    End Sub

    ''' <summary>
    ''' 作図データ. kind: 0 基礎伏図, 1..g_totalkaisuu その階の伏図, g_totalkaisuu+1 全階の伏図,
    ''' それより大きい値は軸組図. dxf=False は JW-CAD のテキスト.
    ''' </summary>
    Friend Function SakuzuData(ByVal kind As Integer, ByVal dxf As Boolean, Optional ByVal scale As Single = 50) As String
        ' Any kind past the all-floors entry is the frame drawing; with g_totalkaisuu = 2, kind 4
        ' gives jiku = True.
        Dim jiku As Boolean = kind > g_totalkaisuu + 1
        If dxf Then
            Using cad As New clsdxf
                cad.DrawScale = scale
                If jiku Then
                    Using cj As New Clsjikugumi
                        ' A Return inside Using still disposes both objects; plan drawings go on
                        ' to FusezuData below only when jiku is False.
                        Return cad.JikugumiData(cj.JikuTooriList)
                    End Using
                End If
                Return cad.FusezuData(kind)
            End Using
        Else
            Using cad As New clscaddata
                cad.DrawScale = scale
                If jiku Then
                    Using cj As New Clsjikugumi
                        Return cad.JikuGumiData(cj.JikuTooriList)
                    End Using
                End If
                Return cad.FusezuData(kind)
            End Using
        End If
    End Function

    ''' <summary>作図データをファイル（Shift-JIS）に書く。データが無ければ False</summary>
    Friend Function SakuzuWrite(ByVal filename As String, ByVal kind As Integer, ByVal dxf As Boolean, Optional ByVal scale As Single = 50) As Boolean
        Dim sd As String = SakuzuData(kind, dxf, scale)
        ' No data means no file is written, and cmdok shows the "no data" warning instead.
        If sd = "" Then Return False
        If Not sd.EndsWith(vbCrLf) Then sd &= vbCrLf
        ' WriteAllText replaces an existing file, and a write error is thrown on to the Try in
        ' cmdok_Click.
        System.IO.File.WriteAllText(filename, sd, System.Text.Encoding.GetEncoding("shift_jis"))
        Return True
    End Function

    Private Function FileExt() As String
        Return If(rbdxf.Checked, ".dxf", ".txt")
    End Function

    Private Sub FileNameSet()
        Dim fn As String = txtfile.Text
        ' The default name follows the kind index, e.g. fusezu2 for index 2 or jikugumi for the
        ' frame drawing.
        Dim name As String = If(cmbkind.SelectedIndex > g_totalkaisuu + 1, "jikugumi", "fusezu" & cmbkind.SelectedIndex.ToString)
        If fn = "" Then
            fn = System.IO.Path.Combine(DrawFolder(), name & FileExt())
        Else
            ' A path that is already entered keeps its folder and name; only the extension follows
            ' the chosen format.
            fn = System.IO.Path.ChangeExtension(fn, FileExt())
        End If
        txtfile.Text = fn
    End Sub

    Private Function DrawFolder() As String
        Dim fd As String = ""
        Try
            fd = taofile.OptionFolder(TaoFileType.taoDrawfile)
        Catch ex As Exception
            fd = ""
        End Try
        ' Falls back from the registered drawing folder to drawdata under the program folder, and
        ' then to the temp folder, so the default path names a folder that exists.
        If fd = "" OrElse Not System.IO.Directory.Exists(fd) Then fd = System.IO.Path.Combine(g_apppath, "drawdata")
        If Not System.IO.Directory.Exists(fd) Then fd = System.IO.Path.GetTempPath
        Return fd
    End Function

    Private Sub rbdxf_CheckedChanged(sender As Object, e As EventArgs) Handles rbdxf.CheckedChanged, rbjww.CheckedChanged
        ' Both format buttons share this handler, so one toggle may run it twice, once per button.
        If txtfile.Text <> "" Then FileNameSet()
    End Sub

    Private Sub cmdref_Click(sender As Object, e As EventArgs) Handles cmdref.Click
        Using dlg As New SaveFileDialog
            If rbdxf.Checked Then
                dlg.Filter = "DXF (*.dxf)|*.dxf"
            Else
                dlg.Filter = "JW-CAD テキスト (*.txt)|*.txt"
            End If
            dlg.FileName = System.IO.Path.GetFileName(txtfile.Text)
            dlg.InitialDirectory = System.IO.Path.GetDirectoryName(txtfile.Text)
            If dlg.ShowDialog(Me) = DialogResult.OK Then txtfile.Text = dlg.FileName
        End Using
    End Sub

    Private Sub cmdok_Click(sender As Object, e As EventArgs) Handles cmdok.Click
        If txtfile.Text = "" OrElse cmbkind.SelectedIndex < 0 Then Return
        ' Index 1 gives 1/100 and any other index 1/50.
        Dim scale As Single = If(cmbscale.SelectedIndex = 1, 100.0F, 50.0F)
        Try
            ' The Try also catches a failed write, showing its message and leaving the form open.
            If SakuzuWrite(txtfile.Text, cmbkind.SelectedIndex, rbdxf.Checked, scale) Then
                zenteNix.taomsg.InformationMsgShow(txtfile.Text & " を作成しました", Me.Text, "閉じる", Me)
                Me.DialogResult = DialogResult.OK
                Me.Close()
            Else
                zenteNix.taomsg.WarningMsgShow("作図するデータがありません", Me.Text, "閉じる", Me)
            End If
        Catch ex As Exception
            zenteNix.taomsg.ErrorMsgShow(ex.Message, Me.Text, "閉じる", Me)
        End Try
    End Sub

    Private Sub cmdcancel_Click(sender As Object, e As EventArgs) Handles cmdcancel.Click
        Me.DialogResult = DialogResult.Cancel
        Me.Close()
    End Sub
End Class
