' Declares part of the frmgene form: its designer-managed controls and the private state the rest
' of the class works with, including the project object, the module value, arrays of combo boxes,
' check boxes and text boxes, and the undo and reference-form objects.
Imports System.ComponentModel
Imports dorlenex.fileChange
Imports System.Windows
Imports cyvaRia

<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Public Class frmgene
    Inherits System.Windows.Forms.Form

    'Windows フォーム デザイナーで必要です。

    Friend WithEvents GroupBox6 As System.Windows.Forms.GroupBox
    Friend WithEvents optyanekind3 As System.Windows.Forms.RadioButton
    Friend WithEvents cmdbuisankou As System.Windows.Forms.Button
    Friend WithEvents chkpowerwall As System.Windows.Forms.CheckBox
    Friend WithEvents Button1 As System.Windows.Forms.Button
    Friend WithEvents Label6 As System.Windows.Forms.Label
    Friend WithEvents lblshearbar As Label
    Friend WithEvents cmdshearbaredit As Button
    Friend WithEvents cmbshearbar As ComboBox
    Friend WithEvents Label60 As Label
    Friend WithEvents chkfileadd As CheckBox

#Region " Class Member Variables"
    ''' <summary>
    ''' ReadOnly, so it can only be assigned here or in a constructor.
    ''' </summary>
    Private ReadOnly m_check As Control
    Private _tabPageManager As tabPageManager

    ''' <summary>
    ''' Friend, so other code in the same assembly can read or replace it.
    ''' </summary>
    Friend m_gene As clstaoproject
    Private m_apptype As APPTYPE
    Friend m_module As Single
    Private oldmodule As Single
    ''' <summary>
    ''' These arrays stay Nothing until code assigns them, so they must be filled before they are
    ''' looped over.
    ''' </summary>
    Private m_combbox As ComboBox()
    Private m_checkbox As CheckBox()
    Private m_inttextbox As TextBox()
    Private m_singletextbox As TextBox()
    Private m_textbox As TextBox()
    Private m_clsdesigner As clsdesigner

#End Region


#Region "レコード編集関係"
    ''' <summary>
    ''' WithEvents lets Handles clauses in this class react to events this object raises.
    ''' </summary>
    Friend WithEvents edit_undo As ClsEditUndo

    Friend WithEvents sankoufrm As frmsankou

#End Region
End Class
