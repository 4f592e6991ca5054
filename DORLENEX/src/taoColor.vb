' Holds the shared fill colours, solid brushes and hatch brushes used for drawing, all created
' once when the module is first used and then reused. The deep wall, balcony and roof colours are
' kept as Color fields so that their brushes and the roof-backed hatch brushes are built from the
' same values. MemberBrs turns an index into one of these shared brushes, so callers get the same
' instance each time for known indices.
Imports System.Drawing.Drawing2D
Imports zenteNix

Public Module TaoColor
    ''' <summary>
    ''' Changing one of these three colours also changes its matching gbrs_ brush, and for the roof
    ''' colour also the background of the temp_ hatch brushes.
    ''' </summary>
    Public gclr_eyuka As Color = Color.FromArgb(255, 255, 0)        '濃い壁色の塗り潰し色
    Public gclr_ebalc As Color = Color.FromArgb(128, 255, 128)      '濃いバルコニー壁色の塗り潰し色
    Public gclr_eyane As Color = Color.FromArgb(128, 255, 255)      '濃い屋根の塗り潰し色

    Public g_graybrs As Brush = New SolidBrush(Color.Silver)
    Public gbrs_eyuka As Brush = New SolidBrush(gclr_eyuka)				'濃い壁色の塗り潰し色
    Public gbrs_yuka As Brush = New SolidBrush(Color.FromArgb(255, 255, 225))	'淡い壁色の塗り潰し色
    Public gbrs_ebalc As Brush = New SolidBrush(gclr_ebalc)				'濃いバルコニー壁色の塗り潰し色
    Public gbrs_balc As Brush = New SolidBrush(Color.FromArgb(192, 255, 192))	'淡いバルコニー壁色の塗り潰し色
    Public gbrs_eyane As Brush = New SolidBrush(gclr_eyane)			'濃い屋根の塗り潰し色
    Public gbrs_yane As Brush = New SolidBrush(Color.FromArgb(192, 255, 255))	'淡い屋根の塗り潰し色
    Public gbrs_memload As Brush = New SolidBrush(Color.FromArgb(160, 255, 180))	'荷重の塗り潰し色
    Public gbrs_lap As Brush = New SolidBrush(Color.FromArgb(255, 220, 220))		'重ね部分の塗り潰し色

    ''' <summary>
    ''' A transparent background means only the black lines are painted, so an earlier fill
    ''' underneath stays visible.
    ''' </summary>
    Public hatch_vertical As HatchBrush = New HatchBrush(Drawing2D.HatchStyle.Vertical, Color.Black, Color.Transparent)
    Public hatch_horizon As HatchBrush = New HatchBrush(Drawing2D.HatchStyle.Horizontal, Color.Black, Color.Transparent)
    Public hatch_flat As HatchBrush = New HatchBrush(Drawing2D.HatchStyle.Percent20, Color.Black, Color.Transparent)

    ''' <summary>
    ''' Unlike the plain hatches, these paint the deep roof colour between the lines, so no separate
    ''' fill is needed.
    ''' </summary>
    Public temp_hatchvertical As HatchBrush = New HatchBrush(Drawing2D.HatchStyle.Vertical, Color.Black, gclr_eyane)
    Public temp_hatchhorizon As HatchBrush = New HatchBrush(Drawing2D.HatchStyle.Horizontal, Color.Black, gclr_eyane)
    Public temp_hatchflat As HatchBrush = New HatchBrush(Drawing2D.HatchStyle.Percent20, Color.Black, gclr_eyane)

    ''' <summary>
    ''' intColor has the same RGB as the light wall brush on gbrs_yuka.
    ''' </summary>
    Public intColor As Color = Color.FromArgb(255, 255, 225)
    Public sngColor As Color = Color.FromArgb(200, 255, 255)
    Public readOnlyColor As Color = Color.FromArgb(235, 235, 235)
    Public warningcolor As Color = Color.FromArgb(255, 240, 255)

    ''' <summary>ﾒﾝﾊﾞｰの色設定</summary>
    Public Function MemberBrs(ByVal BrushNo As Integer) As Brush
        Dim tmpBrs As Brush
        ' Pairs run deep then light: 0/1 wall, 2/3 balcony, 4/5 roof, and 6 is load; gbrs_lap and
        ' g_graybrs cannot be reached from here.
        Select Case BrushNo
            Case 0 : tmpBrs = gbrs_eyuka
            Case 1 : tmpBrs = gbrs_yuka
            Case 2 : tmpBrs = gbrs_ebalc
            Case 3 : tmpBrs = gbrs_balc
            Case 4 : tmpBrs = gbrs_eyane
            Case 5 : tmpBrs = gbrs_yane
            Case 6 : tmpBrs = gbrs_memload
            ' Any other index, for example 7 or -1, gets a new white brush on every call.
            Case Else : tmpBrs = New SolidBrush(Color.White)
        End Select
        ' Indices 0 to 6 return the module's shared brush, so disposing it would affect every
        ' later drawing that uses it.
        Return tmpBrs
    End Function
End Module
