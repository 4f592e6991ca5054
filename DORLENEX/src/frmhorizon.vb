Option Compare Text
Imports zenteNix

''' <summary>
''' 水平構面仕様の編集（耐力壁仕様と同じ画面）
''' </summary>
Public Class frmhorizon
    Inherits frmewall

    Public Sub New()
        ' Sets the inherited m_siyou to TaoSiyou.HORIZON; everything else comes from frmewall.
        m_siyou = TaoSiyou.HORIZON
    End Sub
End Class
