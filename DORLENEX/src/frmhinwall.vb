Option Compare Text
Imports zenteNix

''' <summary>
''' 準耐力壁仕様の編集（耐力壁仕様と同じ画面）
''' </summary>
Public Class frmhinwall
    Inherits frmewall

    Public Sub New()
        ' Sets the inherited m_siyou to TaoSiyou.HINWALL; everything else comes from frmewall.
        m_siyou = TaoSiyou.HINWALL
    End Sub
End Class
