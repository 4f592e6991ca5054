' Declares only the form's fields: designer-made labels, text boxes, a button, a tab page and a
' list view, each WithEvents so that Handles clauses can bind their events, plus private column
' settings for each list and text box arrays that keep state between calls.
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()>
Partial Public Class frmkiso
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Designer container for the non-visual components the form owns; it is Nothing until
    ''' something assigns it.
    ''' </summary>
    Private components As System.ComponentModel.IContainer

    Friend WithEvents Label61 As System.Windows.Forms.Label
    Friend WithEvents txtNunobendH As System.Windows.Forms.TextBox
    Friend WithEvents Label62 As System.Windows.Forms.Label
    Friend WithEvents lblhensin As System.Windows.Forms.Label
    Friend WithEvents Label51 As System.Windows.Forms.Label
    Friend WithEvents Label52 As System.Windows.Forms.Label
    Friend WithEvents Label53 As System.Windows.Forms.Label
    Friend WithEvents Label54 As System.Windows.Forms.Label
    Friend WithEvents Label55 As System.Windows.Forms.Label
    Friend WithEvents Label56 As System.Windows.Forms.Label
    Friend WithEvents Button1 As System.Windows.Forms.Button
    Friend WithEvents TabBetaFgerd As System.Windows.Forms.TabPage
    Friend WithEvents txtBetaBendH As System.Windows.Forms.TextBox
    Friend WithEvents Label13 As System.Windows.Forms.Label
    Friend WithEvents txtBetaVtB As System.Windows.Forms.TextBox
    Friend WithEvents Label16 As System.Windows.Forms.Label
    Friend WithEvents txtBetaVtH As System.Windows.Forms.TextBox
    Friend WithEvents Label17 As System.Windows.Forms.Label
    Friend WithEvents lblBetaVtmsg As System.Windows.Forms.Label
    Friend WithEvents TaoListBetaVt As cyvaRia.TaoListView
    Private _tabPageManager As tabPageManager
    Private m_nunostanderd As String
    ''' <summary>
    ''' These array fields are declared without a size, so each one stays Nothing until an array is
    ''' assigned, and any code that reads them must allow for that.
    ''' </summary>
    Private m_nunoheader() As String
    Private m_nunoalign() As String
    Private m_nunowidth() As Integer
    Private m_betastanderd As String
    Private m_betaheader() As String
    Private m_betaalign() As String
    Private m_betawidth() As Integer
    '-----------------------------------------------------------------
    ' 縦筋付加曲げ割増
    '-----------------------------------------------------------------
    Private m_vtheader, m_vtwidth As Object
    Private m_vtstanderd As String
    '-----------------------------------------------------------------
    ' フランジ曲げ
    '-----------------------------------------------------------------
    Private m_fgheader As Object
    ''' <summary>
    ''' Only the width is typed as an array here, while the matching header stays Object.
    ''' </summary>
    Private m_fgwidth() As Integer
    '-----------------------------------------------------------------
    ' 柱傾斜時偏心ねじりモーメント
    '-----------------------------------------------------------------
    Private m_towerratio As Single
    Private m_fe As Single
    '-----------------------------------------------------------------
    ' タオリストビュー名前密に使用する
    '-----------------------------------------------------------------
    Private m_nunominwidth As Single
    Private m_nunoselectdata As String
    Private m_integer() As TextBox
    Private m_single() As TextBox
    Private m_string() As TextBox

End Class
