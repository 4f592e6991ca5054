' Declares a Windows form's controls as WithEvents fields, so handlers can bind to them through
' Handles clauses. It also holds fixed Japanese message texts and private fields for project,
' tab-page and text-box state. The controls are check boxes, radio buttons, text boxes, labels,
' group boxes and two cyvaRia list views. No field has an initializer.
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Public Class Frmdesign
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Has no initializer, so it is Nothing until some code assigns a container.
    ''' </summary>
    Private components As System.ComponentModel.IContainer
    ''' <summary>
    ''' With WithEvents, assigning a new control to one of these fields moves its Handles-bound
    ''' handlers to the new instance, and setting the field to Nothing detaches them.
    ''' </summary>
    Friend WithEvents chkwindhoukou As System.Windows.Forms.CheckBox
    Friend WithEvents Label89 As System.Windows.Forms.Label
    Friend WithEvents Label93 As System.Windows.Forms.Label
    Friend WithEvents GroupBox28 As System.Windows.Forms.GroupBox
    Friend WithEvents txtroomzai As System.Windows.Forms.TextBox
    Friend WithEvents Label95 As System.Windows.Forms.Label
    ''' <summary>
    ''' This is a cyvaRia type rather than a Windows Forms control. Its events still bind
    ''' through WithEvents in the same way.
    ''' </summary>
    Friend WithEvents TaoListView2 As cyvaRia.TaoListView
    Friend WithEvents chkroomzai As System.Windows.Forms.CheckBox
    Friend WithEvents Label96 As System.Windows.Forms.Label
    Friend WithEvents Label106 As System.Windows.Forms.Label
    Friend WithEvents Label107 As System.Windows.Forms.Label
    Friend WithEvents chkewallcolm2 As System.Windows.Forms.CheckBox
    Friend WithEvents Label110 As System.Windows.Forms.Label
    Friend WithEvents Label109 As System.Windows.Forms.Label
    Friend WithEvents Label108 As System.Windows.Forms.Label
    Friend WithEvents opthozo4 As System.Windows.Forms.RadioButton
    Friend WithEvents txtcomment As System.Windows.Forms.TextBox
    Friend WithEvents Label98 As System.Windows.Forms.Label
    Friend WithEvents txtotherfactor As System.Windows.Forms.TextBox
    Friend WithEvents Label11 As System.Windows.Forms.Label
    Friend WithEvents Label99 As System.Windows.Forms.Label
    Friend WithEvents chkcrossclm As System.Windows.Forms.CheckBox
    Friend WithEvents GroupBox41 As System.Windows.Forms.GroupBox
    Friend WithEvents GroupBox42 As System.Windows.Forms.GroupBox
    Friend WithEvents optyanekind2 As System.Windows.Forms.RadioButton
    Friend WithEvents optyanekind1 As System.Windows.Forms.RadioButton
    Friend WithEvents optyanekind3 As System.Windows.Forms.RadioButton
    Friend WithEvents optreilen3 As System.Windows.Forms.RadioButton
    Friend WithEvents optreilen2 As System.Windows.Forms.RadioButton
    Friend WithEvents optreilen1 As System.Windows.Forms.RadioButton
    Friend WithEvents chk_kokuji1791 As System.Windows.Forms.CheckBox
    Friend WithEvents grpquater As System.Windows.Forms.GroupBox
    Friend WithEvents optquater1 As System.Windows.Forms.RadioButton
    Friend WithEvents optquater0 As System.Windows.Forms.RadioButton
    Friend WithEvents optewallcalc2 As System.Windows.Forms.RadioButton
    Friend WithEvents grphensin As System.Windows.Forms.GroupBox
    Friend WithEvents opthensin3 As System.Windows.Forms.RadioButton
    Friend WithEvents opthensin0 As System.Windows.Forms.RadioButton
    Friend WithEvents opthensin2 As System.Windows.Forms.RadioButton
    Friend WithEvents opthensin1 As System.Windows.Forms.RadioButton
    Friend WithEvents chkmitukeauto As System.Windows.Forms.CheckBox
    Friend WithEvents chkzaipeall As System.Windows.Forms.CheckBox
    Friend WithEvents chkKz As System.Windows.Forms.CheckBox
    Friend WithEvents GroupBox40 As System.Windows.Forms.GroupBox
    Friend WithEvents Label97 As System.Windows.Forms.Label
    Friend WithEvents txtroomname As System.Windows.Forms.TextBox
    Friend WithEvents Label20 As System.Windows.Forms.Label
    Friend WithEvents TaoListView1 As cyvaRia.TaoListView
    Friend WithEvents chkroomname As System.Windows.Forms.CheckBox
    Friend WithEvents GroupBox6 As System.Windows.Forms.GroupBox
    Friend WithEvents chkprnloadno As System.Windows.Forms.CheckBox
    Friend WithEvents txtcolmmind As System.Windows.Forms.TextBox
    Friend WithEvents chkcolmmind As System.Windows.Forms.CheckBox
    Friend WithEvents CheckBox2 As System.Windows.Forms.CheckBox
    Friend WithEvents chkquater As System.Windows.Forms.CheckBox
    Friend WithEvents chkprntukano As System.Windows.Forms.CheckBox
    Friend WithEvents chkprngerdno As System.Windows.Forms.CheckBox
    Friend WithEvents Label36 As System.Windows.Forms.Label
    Friend WithEvents Label7 As System.Windows.Forms.Label
    Friend WithEvents opthensin4 As System.Windows.Forms.RadioButton

    ''' <summary>
    ''' The text asks for zone-wise seismic gravity, seismic force and vertical-plane stress and
    ''' check-ratio output beyond the selected items. It also asks to confirm that minimum over
    ''' maximum check ratio per floor and direction is at least 0.75; for example, 0.6 over 0.8
    ''' gives exactly 0.75 and passes.
    ''' </summary>
    Private Const MSG_ZONE As String = "選択項目以外にゾーン別「地震力用重力」「地震力」「鉛直構面応力図・検定比」を出力し、特殊形状に対するまとめとして各階・方向別に最小検定比/最大検定比が 0.75 以上を確認する"

    ''' <summary>
    ''' The vbCrLf-joined notice allows BMP, JPG, GIF, PNG or ICO logos and keeps their aspect
    ''' ratio. It puts them about 10 mm high in headers and prints them on the cover only when
    ''' designer output is specified.
    ''' </summary>
    Private Const IMAGETYPE As String = "ロゴ画像に使用できる画像ファイルの形式は、" & vbCrLf &
                                        "BMP JPG GIF PNG ICO としますが、表示サイズが小さいので画像が荒れることがあります" & vbCrLf &
                                        "ロゴサイズの縦横比は変更しません" & vbCrLf &
                                        "ヘッダーではロゴの高さは10mm前後とします" & vbCrLf &
                                        "表紙では設計者出力指定のある場合のみ指定サイズで出力します"

    Private Const MSG_HORIZON_0 As String = ""

    ''' <summary>
    ''' Gives the default assumption: 1.6 kN/㎡ unit weight for floor and roof diaphragms, and 3.4
    ''' kN/m wind load from velocity pressure times wind coefficient times projected height.
    ''' </summary>
    Private Const MSG_HORIZON_1 As String = "床水平構面単位面積当たり重量　　⊿W = 1.6 kN/㎡" & vbCrLf &
                                            "屋根水平構面単位面積当たり重量　⊿W = 1.6 kN/㎡" & vbCrLf &
                                            "風圧力に対して　Ww = 速度圧 * 風力係数 * 見付高さ = 3.4 kN/m" & vbCrLf &
                                            "の計算仮定(2.4.6 解説)による"

    ''' <summary>
    ''' Instead, ⊿W and Ww are worked out for the actual case. For example, ⊿W = 1.6 and h = 2 give
    ''' We = 0.96, and α = 1 with l = 4 then gives Qe = 1.92.
    ''' </summary>
    Private Const MSG_HORIZON_2 As String = "上記計算仮定(2.4.6 解説)にならい実情に応じ ⊿W および Ww を算定し" & vbCrLf &
                                                "We = 0.3 * ⊿W * h (2.4.6.8式)　地震用せん断力 Qe = α * We * l / 2　(2.4.6.9式)" & vbCrLf &
                                                "風圧力用せん断力 Qw = α * Ww * l / 2　(2.4.6.12式)により検討する"

    Private Const MSG_HORIZON_CALC As String = "横架材接合部の引抜力の計算は、水平構面の検定方法に準ずる"

    Private Const MSG_HORIZON_JOINT As String = "継手・仕口は、鎌継ぎ、蟻掛けに羽子板ボルト又は短冊金物(短期許容引張耐力 10.1kN)" & vbCrLf &
                                                    "により緊結する"

    ''' <summary>
    ''' Excludes from the stress increase an open well that is enclosed by bearing wall lines and
    ''' has a diaphragm outside them.
    ''' </summary>
    Private Const MSG_HORIZON_FUKINUKE As String = "2017年版QA(No12)吹抜が耐力壁線に囲まれ、その耐力壁線の外側に水平構面があるようなケースについては、応力割増しの対象外"

#Region " variable "
    'close return

    '関連クラス
    Friend m_gene As clstaoproject
    ''' <summary>
    ''' Private and unassigned here, so it stays Nothing until the form's own code creates one.
    ''' </summary>
    Private _tabPageManager As tabPageManager

    'TabPage
    Private m_tabpage() As String
    Private m_currenttabtext As String

    'TextBox用配列
    Private m_singletextbox() As TextBox
    ''' <summary>
    ''' These arrays are declared without bounds, so each stays Nothing until assigned, and indexing
    ''' or For Each over one before then throws.
    ''' </summary>
    Private m_integertextbox() As TextBox
    Private m_stringtextbox() As TextBox

    'OpenForm

    'Undo/Redo

    'For Calc Pe/Pn
#End Region

End Class
