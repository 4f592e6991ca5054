''' <summary>
''' Sets a form's font from the application font and shrinks it when the form would not fit its
''' area. GetAppFont takes the size and bold flag from the ini settings and applies them to
''' Taomainin's font. FormFontSet applies that font first, measures the form, and only then
''' rescales.
''' </summary>
Module taocommon
    ''' <summary>ﾌｫｰﾑのﾌｫﾝﾄﾄを補正する</summary>
    Friend Sub FormFontSet(ByVal frm As Form, Optional ByVal wid As Integer = 0, Optional ByVal hei As Integer = 0)
        Dim mediumhei As Integer = frm.Height

        Dim wallsize As Size = zenteNix.ZenteNix.GetWorkArea(frm)
        ' A zero or negative wid or hei keeps the measured work-area value.
        If hei > 0 Then wallsize.Height = hei
        If wid > 0 Then wallsize.Width = wid

        Dim sysFont As Font = frm.Font
        Dim defaultfont As Font = GetAppFont()

        zenteNix.ZenteNix.FormFontChange(frm, defaultfont)   'ｼｽﾃﾑﾌｫﾝﾄから変換
        ' The form is left as it is only when both height and width are strictly smaller than the
        ' area.
        If frm.Height < wallsize.Height AndAlso frm.Width < wallsize.Width Then Exit Sub

        Dim hrate As Single = CSng(frm.Height / wallsize.Height)
        Dim wrate As Single = CSng(frm.Width / wallsize.Width)
        Dim rate As Single = Math.Max(hrate, wrate)
        ' The larger overflow ratio wins. For example, with a 12pt font, a form 1200 high in a
        ' 1000 area and a width ratio of 0.9, the rate is 1.2 and the new size is 10.
        rate = defaultfont.Size / rate
        defaultfont = zenteNix.taostring.FontSizeChange(defaultfont, rate)
        zenteNix.ZenteNix.FormFontChange(frm, defaultfont)   'ｼｽﾃﾑﾌｫﾝﾄから変換
    End Sub

    ''' <summary>ｱﾌﾟﾘｹｰｼｮﾝのﾌｫﾝﾄを返す</summary>
    Friend Function GetAppFont() As Font
        ''ﾌｫｰﾑのフォントを取得
        Dim fontsz As Single = taoIniFile.GetFontSize()
        Dim fontbold As Boolean = taoIniFile.GetFontBold()
        Dim fontName As String = Taomainin.Font.Name
        Dim defaultfont As Font = zenteNix.taostring.FontSizeChange(Taomainin.Font, fontsz)

        ''太字の設定追加(Boldの追加のみ。削除はしない)
        If fontbold AndAlso defaultfont.Style <> FontStyle.Bold Then
            defaultfont = zenteNix.taostring.FontStyleAdd(defaultfont, FontStyle.Bold)
        End If

        Return defaultfont
    End Function

    ''' <summary>ﾜｰｷﾝｸﾞｴﾘｱを返す</summary>
    Public Function WorkingSize() As Rectangle
        Dim monitorsize As Rectangle = Screen.PrimaryScreen.WorkingArea
        Return monitorsize
    End Function

End Module
