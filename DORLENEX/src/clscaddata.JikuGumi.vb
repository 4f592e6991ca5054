Option Compare Text

Partial Public Class clscaddata

    ''' <summary>
    ''' Grid line k goes to group k\16 and layer k Mod 16, so k=17 lands on layer 1 of group
    ''' "軸組図-2". A grid line with no members is skipped but still uses up its layer number.
    ''' </summary>
    Friend Function JikuGumiData(jikudata() As Clsjikugumi.Taojiku) As String
        Dim gp As String = ""
        Dim jwdraw, dx As String
        Dim middlegroup As Integer
        Dim layerno As Integer
        ' The -1 start makes the first grid line that has members write a group header. After
        ' that, a header is written only when kaino\16 moves to a higher group.
        Dim middlegroupmax As Integer = -1
        Dim colm, hari, tuka, fbase As String
        Dim hp As String
        colm = ""
        hari = ""
        tuka = ""
        fbase = ""
        ' Member lines use line type 1 and colour 2. The axis and floor text that follows each
        ' view switches to colour 1 and the AXIS font.
        Dim lineP As String = lineprop(1, 2)
        Dim textP As String = lineprop(1, 1) & DrawTextProp(taocaddata.DrawObj.AXIS)

        For kaino As Integer = 0 To jikudata.Length - 1
            dx = JikuMember(jikudata(kaino), colm, fbase, tuka, hari)
            If dx <> "" Then
                gp &= lineP
                dx = jwwLineData(dx) & vbCrLf
                dx &= ZuTitle(jikudata(kaino).name & " 通 軸組図") & vbCrLf
                jwdraw = ""
                middlegroup = kaino \ 16
                If middlegroup > middlegroupmax Then
                    ' Group and layer numbers are written in hex, so kaino 26 gives group "lg1"
                    ' and layer "lyA".
                    hp = "lg" & middlegroup.ToString("X") & vbCrLf
                    hp &= "lgn" & "軸組図-" & (middlegroup + 1).ToString & vbCrLf
                    jwdraw = hp
                    middlegroupmax = middlegroup
                End If
                layerno = kaino Mod 16
                hp = "ly" & layerno.ToString("X") & vbCrLf
                hp &= "lyn" & jikudata(kaino).name & "通り" & vbCrLf

                gp &= jwdraw & hp & dx
                ' Column names are set beside the member with align 1. Foundation names use align
                ' 4, which centres them on the line.
                If colm <> "" Then
                    gp &= MemberNameOut(colm, 1) & vbCrLf
                End If
                If fbase <> "" Then
                    gp &= MemberNameOut(fbase, 4) & vbCrLf
                End If
                If tuka <> "" Then
                    ' Post data goes through jwwLineData and is appended only when that still
                    ' leaves text.
                    tuka = jwwLineData(tuka)
                    If tuka <> "" Then gp &= tuka & vbCrLf
                End If
                gp &= textP
                'データ作成
                dx = JikuAxisFlor(jikudata(kaino))
                gp &= dx & vbCrLf
            End If
        Next
        ' Trim removes the line break left after the last view.
        Return Trim(gp)
    End Function
    ''' <summary>
    ''' 通りの軸組図の寸法と通り芯及び床線作成
    ''' </summary>
    Private Function JikuAxisFlor(jiku As Clsjikugumi.Taojiku) As String
        Dim jw, dl, fl, xf As String
        jw = ""
        dl = ""
        fl = ""
        Dim flen As Single
        Dim fname As String = ""
        ' X grid lines take the floor length from the project's maximum Y, and Y grid lines from
        ' its maximum X. Any other xy leaves both the axis data and flen empty.
        Select Case jiku.xy
            Case Taowood4.XYTooRi.Xtoori
                dl = AxisData(-2, jw)
                flen = g_projmaxarea.pos2.Y
            Case Taowood4.XYTooRi.Ytoori
                dl = AxisData(1, jw)
                flen = g_projmaxarea.pos2.X
        End Select
        Dim jikuj As String = jwwLineData(dl) & vbCrLf
        jikuj &= DimData(jw) & vbCrLf
        jikuj &= JikuName(jw, 1) & vbCrLf
        dl = FlorData(g_module * 2, 1.5F, flen, jw, fl, fname)
        ' Floor lines are drawn in colour 1. The floor name lines that follow switch to colour 2.
        jikuj &= "lc1" & vbCrLf
        jikuj &= jwwLineData(dl)
        xf = "lc2" & vbCrLf
        jikuj &= xf
        fname = jwwLineData(fname) & vbCrLf
        jikuj &= fname
        jikuj &= DimData(jw) & vbCrLf
        jikuj &= FlorName(fl)
        Return jikuj
    End Function

    ''' <param name="xy">１ｘ軸　２y軸</param>
    Private Function JikuName(jiku As String, xy As Integer) As String
        ' Each line of jiku is "x,y,name", with coordinates multiplied by 1000.
        If jiku = "" Then Return jiku
        Dim posc() As String = Split(jiku, vbCrLf)
        Dim docoma() As String
        Dim pos(posc.Length - 1) As PointF
        Dim namea(posc.Length - 1) As String
        Dim xs, ys As Single
        Dim fd As String
        ' With xy 1 the label sits 2·scale below its point with alignment 7, otherwise 2·scale to
        ' the left with alignment 5. For example, "3.64,0,X2" at scale 50 gives ch 3640 -100 1000
        ' 0 "X2.
        If xy = 1 Then
            xs = 0
            ys = -2 * m_scale
            fd = "cc7" & vbCrLf
        Else
            xs = -2 * m_scale
            ys = 0
            fd = "cc5" & vbCrLf
        End If
        Dim cvl As ArrayList = New ArrayList
        Dim fm As String = "ch {0} {1} 1000 0 " & Chr(34) & "{2}"
        Dim ms As String
        For c As Integer = 0 To posc.Length - 1
            docoma = Split(posc(c), ",")
            pos(c).X = CSng(docoma(0)) * 1000 + xs
            pos(c).Y = CSng(docoma(1)) * 1000 + ys
            If c = posc.Length - 1 Then
                xs = xs
            End If
            namea(c) = docoma(2)
            ms = String.Format(fm, pos(c).X, pos(c).Y, namea(c))
            cvl.Add(ms)
        Next
        ms = zenteNix.taovalue.Array2String(cvl)
        fd &= ms
        Return fd
    End Function
    ''' <summary>
    ''' 床座標を表示
    ''' </summary>
    Private Function FlorName(fname As String) As String
        ' There is no empty check here, so every line of fname must hold x,y,name.
        Dim posc() As String = Split(fname, vbCrLf)
        Dim docoma() As String
        Dim pos(posc.Length - 1) As PointF
        Dim namea(posc.Length - 1) As String
        Dim fd As String
        fd = "cn3" & vbCrLf & "cc2" & vbCrLf
        Dim cvl As ArrayList = New ArrayList
        Dim fm As String = "ch {0} {1} 1000 0 " & Chr(34) & "{2}"
        Dim ms As String
        For c As Integer = 0 To posc.Length - 1
            docoma = Split(posc(c), ",")
            pos(c).X = CSng(docoma(0)) * 1000
            ' Floor labels are raised m_scale above their point and use font 3 with alignment 2.
            pos(c).Y = CSng(docoma(1)) * 1000 + m_scale
            namea(c) = docoma(2)
            ms = String.Format(fm, pos(c).X, pos(c).Y, namea(c))
            cvl.Add(ms)
        Next
        ms = zenteNix.taovalue.Array2String(cvl)
        fd &= ms
        Return fd
    End Function

End Class
