Imports System.IO
Imports Xunit
Imports DORLENEX

''' <summary>
''' General settings form frmgene: OK writes the controls back into the project, Cancel leaves it.
''' Run under xvfb-run with MONO_IOMAP=all (the form is shown).
''' </summary>
Public Class GeneTests

    Private Shared Sub OpenSample(Optional folder As String = "sample", Optional name As String = "sample_2.twh")
        ' the main window first, with no house open, as CalcTests.OpenSample does (the form's Load asks it for the font)
        taowood4.g_appdata = Nothing
        taoerrcheck.ErrclsInit()
        Dim dir As String = Path.Combine(Path.GetTempPath(), "dorlenex_" & Guid.NewGuid.ToString("N"))
        Directory.CreateDirectory(dir)
        taowood4.g_apppath = dir
        taowood4.g_appini = New clsIniProf(Path.Combine(dir, "DORLENEX.ini"))
        Dim d As String = AppDomain.CurrentDomain.BaseDirectory
        Dim f As String = ""
        Do While d IsNot Nothing
            f = Path.Combine(d, "DORLENEX", "src", folder, name)
            If File.Exists(f) Then Exit Do
            d = Path.GetDirectoryName(d)
        Loop
        taowood4.g_apptype = taowooddata.ProjFileAppTag(f)
        taowood4.g_appdata = New clstaoproject(f)
        taowood4.g_appdata.NewJob(f)
        taowood4.g_appdata.g_modify = False
    End Sub

    ''' <summary>name on the 一般事項 tab, floors and module on the 規模・構造 tab</summary>
    Private Shared Function EditAndClose(ok As Boolean) As DialogResult
        Using frm As New frmgene
            frm.m_gene = taowood4.g_appdata
            frm.GeneEditType = 1
            frm.Show()
            frm.txtHouseName.Text = "テスト邸"
            frm.cmbKaisuu.SelectedIndex = 2
            frm.txtModule.Text = "1.000"
            If ok Then frm.mnuFileOK.PerformClick() Else frm.mnuFileCancel.PerformClick()
            Return frm.Result
        End Using
    End Function

    <Fact>
    Public Sub OkWritesTheChangedValuesIntoTheProject()
        OpenSample()
        Assert.Equal(DialogResult.OK, EditAndClose(True))
        Assert.Equal("テスト邸", taowood4.g_appdata.g_housename)
        Assert.Equal(3, taowood4.g_kaisuu)
        Assert.Equal(1.0!, taowood4.g_module)
        Assert.True(taowood4.g_appdata.g_modify)
    End Sub

    <Fact>
    Public Sub CancelLeavesTheProjectAsItWas()
        OpenSample()
        Dim name As String = taowood4.g_appdata.g_housename
        Dim floors As Integer = taowood4.g_kaisuu
        Dim md As Single = taowood4.g_module
        Assert.Equal(DialogResult.Cancel, EditAndClose(False))
        Assert.Equal(name, taowood4.g_appdata.g_housename)
        Assert.Equal(floors, taowood4.g_kaisuu)
        Assert.Equal(md, taowood4.g_module)
        Assert.False(taowood4.g_appdata.g_modify)
    End Sub

    ''' <summary>
    ''' A new house from the J-WOOD template: OK without touching anything changes nothing, neither the
    ''' general lines (the zone lines are as the form writes them) nor the foundation values the
    ''' 基礎 tab fills and keeps.
    ''' </summary>
    <Fact>
    Public Sub OkWithoutChangesLeavesANewHouseAsRead()
        OpenSample("database", "sample_2.twi")
        Dim p As clstaoproject = taowood4.g_appdata
        Dim before As String = p.GeneSaveData() & p.g_clskiso.KisoDimentionData() & p.g_clskiso.KisoCalcData()
        Using frm As New frmgene
            frm.m_gene = p
            frm.GeneEditType = 1
            frm.Show()
            frm.mnuFileOK.PerformClick()
            Assert.Equal(DialogResult.OK, frm.Result)
        End Using
        Assert.Equal(before, p.GeneSaveData() & p.g_clskiso.KisoDimentionData() & p.g_clskiso.KisoCalcData())
        Assert.False(p.g_modify)
    End Sub

    ''' <summary>設計条件 (Frmdesign): OK without touching the 令46条 tab keeps 「バルコニーを四分割法に含める」 on</summary>
    <Fact>
    Public Sub DesignOkKeepsTheBalconyInTheQuarterMethod()
        OpenSample()
        Assert.Equal(1, taowood4.g_appdata.g_balcquater)
        Using frm As New Frmdesign
            frm.m_gene = taowood4.g_appdata
            frm.Show()
            frm.butOK.PerformClick()
            Assert.Equal(DialogResult.OK, frm.Result)
        End Using
        Assert.Equal(1, taowood4.g_appdata.g_balcquater)
    End Sub

    ''' <summary>設計条件 (Frmdesign): 地震地域係数（下限 1）の欄を空にして離れると、範囲のメッセージで止まる</summary>
    <Fact>
    Public Sub DesignEmptiedZoneFactorAsksForItsLowerLimit()
        OpenSample()
        Using frm As New Frmdesign
            frm.m_gene = taowood4.g_appdata
            frm.Show()
            frm.txtezonevalue.Text = ""
            Dim e As New System.ComponentModel.CancelEventArgs
            GetType(Control).GetMethod("OnValidating", Reflection.BindingFlags.Instance Or Reflection.BindingFlags.NonPublic).Invoke(frm.txtezonevalue, {e})
            Assert.True(e.Cancel)
            Assert.Equal("1 以上の値としてください", taoeventhandler.FormError())
        End Using
    End Sub
End Class
