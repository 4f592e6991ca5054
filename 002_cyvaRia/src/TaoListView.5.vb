Option Strict On
Option Explicit On
Option Infer Off
Imports System.ComponentModel.Design
Imports cyvaRia.taoBasic
Partial Public Class TaoListView
    Inherits UserControl

    '实现自定义事件TaoInsertClick，并引发之。使用户可以像使用  ListView的click事件一样使用插入事件
    ''' <summary>
    ''' Sender is this control, not the inner button, so hosts can handle it like a ListView Click.
    ''' RaiseEvent does nothing when no handler is attached.
    ''' </summary>
    Private Sub RaiseInsertClick()
        RaiseEvent TaoInsertClick(Me, New System.EventArgs())
    End Sub
    '编辑事件
    Private Sub RaiseEditClick()
        RaiseEvent TaoEditClick(Me, New System.EventArgs())
    End Sub
    '删除事件

    ''' <summary>
    ''' Unlike the click events, mouse-up forwards the inner button as sender and passes its
    ''' MouseEventArgs through unchanged. The coordinates are therefore relative to that button.
    ''' </summary>
    Private Sub ButtonA_MouseUp(sender As Object, e As MouseEventArgs) Handles ButtonA.MouseUp
        RaiseEvent TaoButtonAMouseUp(sender, e)
    End Sub
    Private Sub ButtonB_MouseUp(sender As Object, e As MouseEventArgs) Handles ButtonB.MouseUp
        RaiseEvent TaoButtonBMouseUp(sender, e)
    End Sub
    Private Sub ButtonC_MouseUp(sender As Object, e As MouseEventArgs) Handles ButtonC.MouseUp
        RaiseEvent TaoButtonCMouseUp(sender, e)
    End Sub
    Private Sub ButtonD_MouseUp(sender As Object, e As MouseEventArgs) Handles ButtonD.MouseUp
        RaiseEvent TaoButtonDMouseUp(sender, e)
    End Sub
    Private Sub ButtonE_MouseUp(sender As Object, e As MouseEventArgs) Handles ButtonE.MouseUp
        RaiseEvent TaoButtonEMouseUp(sender, e)
    End Sub

    '左箭头单击事件
    '右箭头单击事件

    '先进行"撤销"操作，然后将撤消了的记录返回。


    Private Sub RaiseItemSelectIndex(ByVal itemindex As Integer)
        RaiseEvent TaoSelectedItemIndex(Me, itemindex)
    End Sub
    Private Sub RaiseSubItemSelectIndex(ByVal index As Integer)
        ' A fresh args object is built on each raise, so a handler keeping it never sees a later
        ' selection.
        Dim args As New taolistviewIntegerArgs()
        args.Index = index
        RaiseEvent TaoSubItemSelectIndex(Me, args)

    End Sub


    '-------------------------------------------整行选择checked属性改变------------2017.3.10-------------------------

End Class
