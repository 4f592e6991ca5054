' Lets the user change the span between one grid axis and the next, in the X or Y module
' coordinate arrays chosen by optX. On OK, JikuSet converts the typed axis number to an array
' index and shifts either the next coordinate alone or every coordinate after the axis. It then
' records what changed in m_result, which the caller reads through Result after the dialog closes.
' When chkJiku is checked and g_appdata exists, HouseMove is also called.
Option Compare Text
Option Explicit On
Imports zenteNix
Public Class frmjiku
    Private msg As String = "チェック付きのとき、基準軸以降の部材データ座標を変更します" & vbCrLf &
                "付かないとき、軸間のみ変更します"
    Private m_result As String = ""
    Private Sub cmdOK_Click(sender As Object, e As EventArgs) Handles cmdOK.Click
        JikuSet()
        Me.DialogResult = DialogResult.OK
        Me.Close()
    End Sub
    Private Sub JikuSet()
        ' If either box is empty, nothing changes and m_result stays empty, but cmdOK_Click still
        ' returns OK.
        If txtJikuNo.Text = "" OrElse txtJikuSpan.Text = "" Then Exit Sub
        Dim intJikuNo As Integer, sgnjikuSpan As Single, sgnold As Single
        Dim sgnnew As Single, sgndiff As Single, i As Integer
        intJikuNo = CInt(txtJikuNo.Text)
        ' The typed number is offset by g_xybase minus 3, so it can differ from the array index.
        intJikuNo = intJikuNo - (g_xybase - 3)
        sgnjikuSpan = CSng(txtJikuSpan.Text)
        Dim boXY As Boolean = False
        Dim intJikuNoG As Integer, intJikuNoL As Integer
        Dim sgndiffG As Single = 0, sgndiffL As Single = 0
        Dim sgnjiku As Single
        If Me.optX.Checked Then
            sgnjiku = g_xmodule(intJikuNo)
            sgnold = g_xmodule(intJikuNo + 1) - sgnjiku
            sgndiff = sgnjikuSpan - sgnold
            ' Rounding to three decimals keeps float noise from counting as a change. For example,
            ' a coordinate of 0 followed by 900 with 910 typed gives a difference of 10.
            sgndiff = Math.Round(sgndiff, 3)
            If sgndiff <> 0 Then
                sgnnew = g_xmodule(intJikuNo + 1) - sgnjiku - sgndiff
                '101206
                If Me.chkJiku.Checked Then '軸座標変更チェック
                    ' In the example, every coordinate after the axis gains 10, so all later spans
                    ' keep their size.
                    For i = intJikuNo + 1 To g_xmodule.Length - 1
                        g_xmodule(i) = g_xmodule(i) + sgndiff
                    Next
                Else
                    ' Here only the next coordinate moves, to 910, so the following span shrinks
                    ' by 10.
                    g_xmodule(intJikuNo + 1) = g_xmodule(intJikuNo + 1) + sgndiff
                End If
                intJikuNoG = intJikuNo + g_xybase
                intJikuNoL = intJikuNoG + 1
                boXY = True
                ' Only one of sgndiffG and sgndiffL is set per run; the other stays 0 when passed
                ' to HouseMove.
                sgndiffG = sgndiff
            End If
        Else
            sgnjiku = g_ymodule(intJikuNo)
            sgnold = g_ymodule(intJikuNo + 1) - sgnjiku
            sgndiff = sgnjikuSpan - sgnold
            sgndiff = Math.Round(sgndiff, 3)
            If sgndiff <> 0 Then
                sgnnew = g_ymodule(intJikuNo + 1) - sgnjiku - sgndiff
                '101206
                If Me.chkJiku.Checked Then
                    For i = intJikuNo + 1 To g_ymodule.Length - 1
                        g_ymodule(i) = g_ymodule(i) + sgndiff
                    Next
                Else
                    g_ymodule(intJikuNo + 1) = g_ymodule(intJikuNo + 1) + sgndiff
                End If
                intJikuNoG = intJikuNo + g_xybase
                intJikuNoL = intJikuNoG + 1
                boXY = True
                sgndiffL = sgndiff
            End If
        End If
        If boXY Then
            ' If chkJiku is checked but g_appdata is Nothing, m_result stays empty.
            If Me.chkJiku.Checked Then '160607
                If g_appdata IsNot Nothing Then
                    '180910 部材座標、通り芯、後づけ部材座標変更
                    HouseMove(sgndiffG, sgndiffL, sgnjiku, intJikuNo)
                    m_result = "housemove:" & sgndiffG.ToString & "/" & sgndiffL.ToString &
                        "/" & sgnjiku.ToString & "/" & intJikuNo
                End If
            Else
                If Me.optX.Checked Then
                    m_result = "xmodule:" & intJikuNo.ToString & "/"
                Else
                    m_result = "ymodule:" & intJikuNo.ToString & "/"
                End If
                ' The rounded difference is appended after the slash, for example "xmodule:5/10".
                m_result &= sgndiff
            End If
        End If
    End Sub
    Friend ReadOnly Property Result As String
        Get
            Return m_result
        End Get
    End Property
    Private Sub frmjiku_Load(sender As Object, e As EventArgs) Handles Me.Load
        Me.txtJikuSpan.Focus()
    End Sub
    ''' <summary>
    ''' LoadIni is called from the constructor, so styling and handlers are applied before Load
    ''' runs.
    ''' </summary>
    Friend Sub LoadIni()
        Call FormLabelTitleBackColor(Me.lbltitle)
        FormFontSet(Me, 0, 0)
        FormSizeSet(Me)
        Me.lblmsg.Text = msg
        txtJikuNo.BackColor = intColor
        txtJikuSpan.BackColor = sngColor

        SingleTextBoxHandlerSet({txtJikuSpan}) '110910

    End Sub
    Sub New()

        ' この呼び出しは、Windows フォーム デザイナで必要です。
        InitializeComponent()

        ' InitializeComponent() 呼び出しの後で初期化を追加します。
        LoadIni()
    End Sub
End Class
