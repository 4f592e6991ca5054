Option Compare Text
Imports zenteNix

''' <summary>
''' 樹種仕様の編集（耐力壁仕様と同じ画面）
''' </summary>
Public Class frmjyusyu
    Inherits frmewall

    Public Sub New()
        ' Sets the inherited m_siyou to TaoSiyou.WOOD; everything else comes from frmewall.
        m_siyou = TaoSiyou.WOOD
    End Sub
End Class
