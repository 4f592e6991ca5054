' Defines the colors and brushes used for item backgrounds, hatched selection frames and input-box
' backgrounds, and maps a small number to one of these brushes. Each one is built once, when the
' module is first used, and callers share it. Code that uses these brushes does not own them.
Option Explicit On

Imports System.Drawing
Imports System.Drawing.Drawing2D

Public Module TaoColor

    ''' <summary>
    ''' These colors are declared before the brushes because module fields initialize in declaration
    ''' order. Moving them below would build gbrs_eyuka and the others from Color.Empty.
    ''' </summary>
    Public gclr_eyuka As Color =       Color.FromArgb(255, 255, 0)
    Public gclr_ebalc As Color =       Color.FromArgb(128,255,128)
    Public gclr_eyane As Color =       Color.FromArgb(128, 255, 255)
    '項目背景色
    Public g_graybrs As Brush = New SolidBrush(Color.Silver)
    Public gbrs_eyuka As Brush = New SolidBrush(gclr_eyuka)
    Public gbrs_yuka As Brush = New SolidBrush(Color.FromArgb(255, 255,225))            'LightYellow
    Public gbrs_ebalc As Brush = New SolidBrush(gclr_ebalc)
    Public gbrs_balc As Brush = New SolidBrush(Color.FromArgb(192, 255, 192))      'LightGreen
    Public gbrs_eyane As Brush = New SolidBrush(gclr_eyane)
    Public gbrs_yane As Brush = New SolidBrush(Color.FromArgb(192, 255, 255))
    Public gbrs_lap As Brush = New SolidBrush(Color.FromArgb(255, 220, 220))


    ''' <summary>
    ''' The plain hatches draw black lines over a transparent background, so what was painted
    ''' underneath stays visible. The temp_ versions below fill their background with gclr_eyane
    ''' instead.
    ''' </summary>
    Public hatch_vertical As New HatchBrush(HatchStyle.Vertical, Color.Black, Color.Transparent)   '縦線のみ
    Public hatch_horizon As New HatchBrush(HatchStyle.Horizontal, Color.Black, Color.Transparent)    '横線のみ
    Public hatch_flat As New HatchBrush(HatchStyle.Percent20, Color.Black, Color.Transparent)        '薄い網点
    Public temp_hatchvertical As New HatchBrush(HatchStyle.Vertical, Color.Black, gclr_eyane) '仮選択枠縦線
    Public temp_hatchhorizon As New HatchBrush(HatchStyle.Horizontal, Color.Black, gclr_eyane) '仮選択枠横線
    Public temp_hatchflat As New HatchBrush(HatchStyle.Percent20, Color.Black, gclr_eyane) '仮選択枠全面


    ''' <summary>
    ''' taoeventhandler uses intColor as the background of integer input boxes and sngColor for
    ''' decimal input boxes.
    ''' </summary>
    Public intColor As Color = Color.FromArgb(255, 255, 225)  'LightYellow
    Public sngColor As Color = Color.FromArgb(200, 255, 255)  'Cyan
    Public readOnlyColor As Color = Color.FromArgb(235, 235, 235)
    Public warningcolor As Color = Color.FromArgb(255, 240, 255)  '背景色：薄ピンク

    ''' <summary>
    ''' 指定された番号のブラシを返す
    ''' </summary>
    ''' <param name="BrushNo"></param>
    ''' <returns></returns>
    Public Function MemberBrs(ByVal BrushNo As Integer) As Brush
        ' Any BrushNo outside 0 to 5 falls through and returns this white brush. Codes 0 and 1
        ' return a new brush on each call. Codes 2 to 5 return the shared module brushes, so
        ' disposing a result for 2 to 5 disposes the shared brush.
        Dim ReturnBrs As Brush = New SolidBrush(Color.White)
        Select Case BrushNo
            Case 0
                ReturnBrs = New SolidBrush(Color.FromArgb(255, 255, 0))    ' Yellow
            Case 1
                ReturnBrs = New SolidBrush(Color.FromArgb(255, 255, 225))  'LightYellow
            Case 2
                ReturnBrs = gbrs_ebalc
            Case 3
                ReturnBrs = gbrs_balc      'LightGreen
            Case 4
                ReturnBrs = gbrs_eyane
            Case 5
                ReturnBrs = gbrs_yane
        End Select
        Return ReturnBrs
    End Function

End Module
