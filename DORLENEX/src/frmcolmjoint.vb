Option Compare Text
Imports zenteNix

''' <summary>
''' 柱接合金物仕様の編集（耐力壁仕様と同じ画面）
''' </summary>
Public Class frmcolmjoint
    Inherits frmewall

    ''' <summary>
    ''' Sets the spec type before frmewall_Load reads m_siyou for the title and the rows.
    ''' </summary>
    Public Sub New()
        m_siyou = TaoSiyou.JOINT
    End Sub
End Class
