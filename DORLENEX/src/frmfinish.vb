Option Compare Text
Imports zenteNix

''' <summary>
''' 仕上げ仕様（荷重）の編集。m_edittype 1 はプロジェクトの仕上げ、0 は仕上げ仕様ファイル（プロジェクト無し）
''' 行は「仕上げ区分,名称,データ（コンマは;）,TaoFinish番号」
''' </summary>
Public Class frmfinish
    Inherits frmewall
    ''' <summary>
    ''' In project mode this is the project's own g_finishcls, so edits go straight into it.
    ''' Otherwise it is a fresh instance filled from the finish spec file.
    ''' </summary>
    Private m_finish As clsfinish

    Public Sub New()
        m_siyou = TaoSiyou.FINISH
    End Sub

    Protected Overrides Sub RowsLoad()
        ' Project mode needs g_appdata. Without it, the spec file is edited even when m_edittype
        ' is 1.
        If m_edittype = 1 AndAlso g_appdata IsNot Nothing Then
            m_finish = g_appdata.g_finishcls
        Else
            m_finish = New clsfinish
            Dim filename As String = taofile.OptionSiyouFile(TaoSiyou.FINISH)
            ' A missing or unset spec file leaves the new instance empty.
            If filename <> "" AndAlso IO.File.Exists(filename) Then m_finish.DataFile2ClsAdd(filename)
        End If
        m_finish.HeaderSet(TaoListView1)
        m_finish.ClsDataToListView()
    End Sub

    ''' <summary>
    ''' リストの行を仕上げ区分ごとに仕上げクラスへ戻す
    ''' </summary>
    Private Sub FinishRowsSet(rows() As String)
        ' Every category from FinishRoof to FinishMixColm is cleared and refilled, so a category
        ' with no rows in the list ends up empty.
        For f As Integer = TaoFinish.FinishRoof To TaoFinish.FinishMixColm
            Dim list As New List(Of String)
            For Each r As String In rows
                Dim a() As String = Split(r, ",")
                ' Rows with fewer than four fields are skipped.
                If a.Length < 4 Then Continue For
                ' The category number is read from the last field and the data from the third.
                ' Rows with empty data are dropped. For example, the row "区分,名称,10;20,N" adds
                ' "10,20" to category N.
                If a(2) = "" OrElse taovalue.taoCInt(a(a.Length - 1)) <> f Then Continue For
                ' Data is kept with ";" inside list rows, so the commas are restored before the
                ' row is handed back to the class.
                list.Add(Replace(a(2), ";", ","))
            Next
            Dim d() As String = list.ToArray
            Select Case CType(f, TaoFinish)
                Case TaoFinish.FinishRoof
                    ' CountClear before Add replaces the category's entries instead of appending
                    ' to them.
                    m_finish.g_yaneload.CountClear() : m_finish.g_yaneload.Add(d)
                Case TaoFinish.FinishFlor
                    m_finish.g_yukaload.CountClear() : m_finish.g_yukaload.Add(d)
                Case TaoFinish.FinishBalc
                    m_finish.g_balcload.CountClear() : m_finish.g_balcload.Add(d)
                Case TaoFinish.FinishWall
                    m_finish.g_wallload.CountClear() : m_finish.g_wallload.Add(d)
                Case TaoFinish.FinishInwall
                    m_finish.g_inwallload.CountClear() : m_finish.g_inwallload.Add(d)
                Case TaoFinish.FinishCeiling
                    m_finish.g_ceilingload.CountClear() : m_finish.g_ceilingload.Add(d)
                Case TaoFinish.FinishWload
                    m_finish.g_bunpuload.CountClear() : m_finish.g_bunpuload.Add(d)
                Case TaoFinish.FinishPLoad
                    m_finish.g_syuutyuload.CountClear() : m_finish.g_syuutyuload.Add(d)
                Case TaoFinish.FinishMemLoad
                    m_finish.g_memload.CountClear() : m_finish.g_memload.Add(d)
                Case TaoFinish.FinishMixGird
                    m_finish.g_mixhari.CountClear() : m_finish.g_mixhari.Add(d)
                Case TaoFinish.FinishMixColm
                    m_finish.g_mixhasira.CountClear() : m_finish.g_mixhasira.Add(d)
            End Select
        Next
    End Sub

    Protected Overrides Function RowsSave(rows() As String) As Boolean
        FinishRowsSet(rows)
        ' In project mode only the project's modified flag is set, and no file is written.
        If m_edittype = 1 AndAlso g_appdata IsNot Nothing Then
            g_appdata.g_modify = True
            Return True
        End If
        Dim filename As String = SiyouEditFileName(TaoSiyou.FINISH, Me)
        ' An empty file name returns False without calling Save, so cmdOK_Click keeps the form
        ' open with its message.
        Return filename <> "" AndAlso m_finish.Save(filename, SiyouFileMemo(filename))
    End Function
End Class
