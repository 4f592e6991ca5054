' Declares the state of a Windows Forms window for drawing and entering building members: menu
' items declared WithEvents, integer codes for the input job in progress, and the mouse,
' rubber-band, deform, snap, selection and licence fields that the form's methods share. m_jobmode
' is an Integer, so the compiler will not stop it from holding a value outside the JOB_ constants.
' The click count and the point arrays hold the coordinates entered so far. Because the class is
' Partial and carries the designer attribute, these declarations merge at compile time with every
' other part of the same class.
Imports System.Management
Imports TaoLibrary.mainLibrary
Imports TaoLibrary.Office
Imports DORLENEX.dorlenex
Imports DORLENEX.mainroutine
Imports DORLENEX.Taodraw
Imports TaoDataForm
Imports DORLENEX.TaoPrint
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Public Class Taomainin
    Inherits System.Windows.Forms.Form

    'Windows フォーム デザイナーで必要です。
    Private components As System.ComponentModel.IContainer

    ''' <summary>
    ''' WithEvents lets any method of this class attach to these items' events with a Handles
    ''' clause, and assigning a new object to a field moves those handlers to that object.
    ''' </summary>
    Friend WithEvents mnuprintvn As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuprinthn As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuprintstress As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuprintcolmstress As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuprintgerdstress As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnucalcewallratio As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnucalcsoukan As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnutestCMQ As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuGerdMcalc As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuGerdDcalc As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnudrawinmode As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnudrawselect As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnudatainmode As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnudrawmove As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripSeparator9 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents mnustanderin As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnupolyin As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnunormal As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuleftmove As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnurightmove As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuUpmove As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuDnmove As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuaidparaline As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuSearchType As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuSearchJob As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnucheckwallyanemen As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuaidOffset As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuDrawPos As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuLevelReCalc As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnucheckplan As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnutestcolor As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnutestdatabase As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuaidyanehakama As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuhelpmail As System.Windows.Forms.ToolStripMenuItem

    ''' <summary>
    ''' Each job constant needs its own value. In this list, 3, 4 and 11 to 15 are not taken by any
    ''' constant. Being Private Const, these values cannot be seen from other classes.
    ''' </summary>
    Private Const JOB_INPUT As Integer = 0 '通常入力
    Private Const JOB_SEARCH As Integer = 1 '対象部材選択
    Private Const JOB_ORIGIN As Integer = 2 '原点入力
    Private Const JOB_DEFORMSET As Integer = 5 '部材変形（選択入力）
    Private Const JOB_EWALLCOPY As Integer = 6 '外壁複写入力
    Private Const JOB_MOVE As Integer = 7 '部材の移動
    Private Const JOB_PARAMETRIC As Integer = 8 'パラメトリック入力
    Private Const JOB_DEFORMRUN As Integer = 9 '部材変形（選択入力）
    Private Const JOB_SEARCHCOPY As Integer = 16 '選択された部材の複写
    Private Const JOB_SEARCHDEL As Integer = 17 '選択された部材の削除
    Private Const JOB_LINE As Integer = 18 '線分入力
    Private Const JOB_PARAREL As Integer = 19
    ''' <summary>
    ''' JOB_CUT is listed last but takes 10, so a new job code must avoid 0 to 2, 5 to 10 and 16 to
    ''' 19 to keep every value distinct.
    ''' </summary>
    Private Const JOB_CUT As Integer = 10 'カット位置の入力（iconcut で選んだ線部材）
    ''' <summary>
    ''' ArrayList stores elements as Object, so anything read from m_project, m_selectmember or
    ''' m_selectno has to be cast back to its real type.
    ''' </summary>
    Private m_project As ArrayList
    Private m_mnuproj() As ToolStripMenuItem
    ''' <summary>
    ''' Friend, unlike the neighbouring Private fields, lets other types in this assembly read and
    ''' set gesture handling directly.
    ''' </summary>
    Friend m_gestureEnabled As Boolean
    Private m_dragrun As Boolean

    Private m_jobmode As Integer            'マウスの更新（入力主モード）
    Private m_inputpoly As Boolean          '間柱、継ぎ手の開始段階(1point 入力？）
    Private m_drawtype As TaoMemberType
    Private m_leftup_count As Integer       'マウス左ボタンアップのカウント(フォーカス対策）
    Private m_clickcount As Integer         'マウスクリックカウント
    ''' <summary>
    ''' Point holds whole-number pixel positions, while m_inposf uses PointF, whose X and Y are
    ''' Single rather than Double.
    ''' </summary>
    Private m_inpos() As Point              '入力された座標
    Private m_inposf() As PointF            '時として、double 値が必要！
    Private m_raber_type As TaoMemberType   'rubber band の種類
    Private m_raber_rect As Rectangle       'rubber band の領域
    Private m_crossview As Boolean          'クロスカーソル
    Private m_raberpos1 As Point
    ''' <summary>
    ''' The rubber band's kind, area and current state sit in three separate fields, so each must be
    ''' updated on its own.
    ''' </summary>
    Private m_raber As Integer              'rubber band の状態
    Private m_deformtype As TaoMemberType   '変形部材のタイプ
    Private m_degormorg1 As Point           '変形始点
    Private m_degormorg2 As Point           '変形終点
    Private m_defpoly() As Point            'poly (横架材）変形
    Private m_defpolyindex As Integer       'poly の変形頂点インデックス
    ''' <summary>
    ''' ReadOnly fields can be assigned only in their declaration or in a constructor of this class,
    ''' and they stay fixed after construction.
    ''' </summary>
    Private ReadOnly DRAG_CANCEL As Integer
    Private ReadOnly DRAG_MOVE As Integer

    Private m_linemode As taodrawdata.LineMode 'Line 入力中
    Private m_datafile As String
    Private m_backfile As String

    ''' <summary>
    ''' Friend makes the search area type and search command visible to other classes of the
    ''' assembly, which can change them without going through this form.
    ''' </summary>
    Friend m_searchmode As SearchAreaType 'search spの種類
    Friend m_searchjob As Integer 'search job（コマンド）
    Private m_selectmember As ArrayList
    Private m_selectno As ArrayList
    Private m_snapmode As taodrawdata.SnapMode
    Private m_oldsnap As taodrawdata.SnapMode
    Private m_snapcrossjob As CrossJob
    Private m_pastemode As Integer
    ''' <summary>
    ''' m_deformmember and m_deformindex are Friend, so code outside this class can also read or
    ''' replace the member being deformed.
    ''' </summary>
    Friend m_deformmember As TaoMember  '変形入力中の部材
    Friend m_deformindex As Integer
    Private m_regapp As String          'vbsc.exe
    Private m_regapptype As Integer     '8　Office2007以降
    Private m_drawlicence As Boolean
    Private m_inmember As TaoMember  'data 入力された若しくは最後に設計された部材
    Private m_btn() As ToolStripButton  'log ボタン
    Private m_btnmem() As TaoMember     'Log Memberへの参照
    Private m_markjob As Integer
    Private m_paralen As Single         'paralel input
    ''' <summary>
    ''' The licence object is Friend, whereas m_drawlicence is a Private Boolean that only code in
    ''' this class can read.
    ''' </summary>
    Friend m_taolicence As taolicence
End Class
