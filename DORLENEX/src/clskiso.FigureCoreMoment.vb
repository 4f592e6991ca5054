' Computes weight centroids, area centroids and second moments of area for strip entries
' (m_nunodata) and mat entries (m_betadata), with every position measured from a given origin.
' Each table comes back as rows of seven space-separated fields plus a totals row, and the
' printable working goes into ByRef strings. The mat path shares state in a fixed order:
' BetaFigureCore stores the centroid in g_betaFigureCenter, BetaSecondaryMoment stores g_betaIx
' and g_betaIy, SectionModulus divides those by edge distances into g_betaZx and g_betaZy, and
' BetaSigumaF divides the overturning moments by them. KisoFgOut walks m_nunodata beam by beam
' through FgHorizonOutOne, collecting one comma-separated result row per beam into m_NunoVtstress
' or m_BetaVtstress, which the properties expose.
Option Compare Text
Option Strict Off
Option Explicit On

Imports zenteNix.taovalue
Imports cyvaRia.taoList
Imports zenteNix.CadMath2
Imports cyvaRia

Imports TAO_PRINT.TAOPrint


Partial Public Class clskiso
    Implements IDisposable

    '←origin : 構造エリアの左下点を原点とする座標変換のポイント

    '-----------------------------------------------------------------------------------------
    Private Function NunoFundationWeight(ByVal origin As PointF,
                                   ByRef totalwei As Single, ByRef gx As Single, ByRef gy As Single,
                                   ByRef calcdata As String, ByRef calcans As String, ByRef clmweight As String) As String()
        '総面積・総重量・計算過程データ・集計データ及び重心位置の算定
        '戻り値:重量計算表データ(String())
        '総面積・総重量・重心X・重心Y  (71.311 71999.186 28.128 49.416)
        '基礎用重量などは、clscaldataで求めておく（基礎用重量 ： 275.037 ton）
        '↑クラス内部変数に登録
        Dim ncount As Integer

        ' ncount is the last index of m_nunodata; the loop runs 0 To ncount and the totals go into
        ' the extra slot at ncount + 1. An empty array gives ncount = -1, so the loop is skipped
        ' and only the totals row is written.
        ncount = m_nunodata.Length - 1

        Dim i As Integer
        Dim curarea As Single
        Dim wx As Single, wy As Single
        Dim basewei As Single
        Dim kabepos As Single
        Dim kabehei As Single
        Dim kabeweit As Single
        Dim Xmoment As Single, Ymoment As Single
        Dim aryStr(6) As String
        Dim ansdata(ncount + 1) As String
        Dim pnt As PointF

        ' Base weight per unit area is g_nunod divided by 1000, times 24, passed to To45Adust with
        ' 3. The same value is printed in calcdata, so the printed formula and the value used
        ' agree; e.g. g_nunod = 150 gives 0.15 * 24 = 3.6.
        basewei = To45Adust(g_nunod / 1000 * 24, 3)
        ' The wall height is the sum of g_nunof and g_nunoh, and kabehei is that sum divided by
        ' 1000.
        kabepos = g_nunof + g_nunoh
        kabehei = kabepos / 1000
        ' Wall weight per unit length is g_nunot * kabehei / 1000 * 24; e.g. g_nunot = 150 with a
        ' height sum of 600 gives 150 * 0.6 / 1000 * 24 = 2.16.
        kabeweit = To45Adust(g_nunot * kabehei / 1000 * 24, 3)

        ' Each calcdata line ends in vbCr & vbLf, so each formula prints on its own line.
        calcdata = "ベース重量　 B = " & (g_nunod / 1000).ToString("0.000") & " * 24 = " & basewei.ToString("0.000") & vbCr & vbLf
        calcdata &= "立上がり重量 G = " & (g_nunot / 1000).ToString("0.000") & " * " & kabehei.ToString("0.000") & " * 24 = " & kabeweit.ToString("0.000") & vbCr & vbLf
        calcdata &= "重量 W = 面積 * B + 長さ * G" & vbCr & vbLf
        calcdata &= vbCr & vbLf

        calcdata &= "下表基礎用重量等は「地震用重量」参照" & vbCr & vbLf
        'Xmomentは簡易応力度算定クラスの中で集計する欄
        Xmoment = gx * totalwei
        Ymoment = gy * totalwei

        ' clmweight is a separate seven-field row for that incoming weight; its columns 3 and 4
        ' carry the centroid instead of the area and length that the strip rows show there.
        aryStr(0) = "基礎用重量"
        aryStr(1) = ""
        aryStr(2) = totalwei.ToString("0.000")
        aryStr(3) = gx.ToString("0.000")
        aryStr(4) = gy.ToString("0.000")
        aryStr(5) = (Xmoment).ToString("0.000")
        aryStr(6) = (Ymoment).ToString("0.000")
        clmweight = Join(aryStr, " ")
        'wx, wy は全体図心に対する値

        For i = 0 To ncount
            ' Row weight W = area * B + length * G, matching the formula line in calcdata; e.g.
            ' area 2.0, length 4.0, B 3.6 and G 2.16 give 7.2 + 8.64 = 15.84.
            curarea = m_nunodata(i).area * basewei + kabeweit * m_nunodata(i).length
            pnt = CenterPos(m_nunodata(i).pos1, m_nunodata(i).pos2)
            ' The point is shifted by origin, so the moments and the final centroid are measured
            ' from origin rather than from drawing coordinates.
            pnt.X -= origin.X
            pnt.Y -= origin.Y
            wx = curarea * pnt.X  'Xmomentは万位まで
            wy = curarea * pnt.Y

            ' totalwei is ByRef, so the caller's variable grows by each strip weight; passing an
            ' already accumulated value counts the strips again.
            totalwei += curarea

            Xmoment += wx
            Ymoment += wy
            'LVXデータはここでは不要

            aryStr(0) = m_nunodata(i).area.ToString("0.000")
            aryStr(1) = m_nunodata(i).length.ToString("0.000")
            aryStr(2) = curarea.ToString("0.000")
            aryStr(3) = pnt.X.ToString("0.000")  '図心座標もpointデータ
            aryStr(4) = pnt.Y.ToString("0.000")  '図心座標もpointデータ
            aryStr(5) = wx.ToString("0.000")
            aryStr(6) = wy.ToString("0.000")

            ansdata(i) = Join(aryStr, " ")

        Next
        ' The totals row blanks the area, length and coordinate columns and keeps only ΣW, ΣW*X
        ' and ΣW*Y.
        aryStr(0) = ""
        aryStr(1) = ""
        aryStr(2) = totalwei.ToString("0.000")
        aryStr(3) = ""
        aryStr(4) = ""
        aryStr(5) = (Xmoment).ToString("0.000")
        aryStr(6) = (Ymoment).ToString("0.000")
        ansdata(ncount + 1) = Join(aryStr, " ")
        'gx,gyは全体図心に対する値
        gx = Xmoment / totalwei
        gy = Ymoment / totalwei

        calcans = "重心　X　　ΣW*X / W = " & Xmoment.ToString("0.000") & " / " & totalwei.ToString("0.000")
        calcans &= " = " & gx.ToString("0.000") & vbCr & vbLf
        calcans &= "重心　Y　　ΣW*Y / W = " & Ymoment.ToString("0.000") & " / " & totalwei.ToString("0.000")
        calcans &= " = " & gy.ToString("0.000") & vbCr & vbLf

        Return ansdata
    End Function
    '----------NunoFigureCore-----------------------------------------------------
    Private Function NunoFigureCore(ByVal origin As PointF, ByRef area As Single, ByRef gx As Single, ByRef gy As Single,
                                 ByRef calcdata As String, ByRef calcans As String) As String()
        '布基礎面積の算定
        Dim ncount As Integer

        ' The same indexing applies here: one row per strip plus a totals row, and an empty array
        ' leaves only the totals row.
        ncount = m_nunodata.Length - 1

        Dim i As Integer
        Dim curarea As Single, width As Single, length As Single
        Dim wx As Single, wy As Single
        Dim Xmoment As Single, Ymoment As Single
        Dim TotalArea As Single = 0
        Dim TotalXmoment As Single = 0
        Dim TotalYmoment As Single = 0
        Dim aryStr(6) As String
        Dim ansdata(ncount + 1) As String
        Dim pnt As PointF

        ' calcdata is returned empty; only calcans carries the centroid working.
        calcdata = ""

        For i = 0 To ncount
            ' Each row is weighted by plain area rather than by weight, so the result is the area
            ' centroid of the strips, not the weight centroid.
            curarea = m_nunodata(i).area
            pnt = CenterPos(m_nunodata(i).pos1, m_nunodata(i).pos2)
            pnt.X -= origin.X
            pnt.Y -= origin.Y
            wx = curarea * pnt.X
            wy = curarea * pnt.Y
            '小計データ
            TotalArea += curarea
            TotalXmoment += wx
            TotalYmoment += wy
            'LVXデータ
            width = m_nunodata(i).width
            length = m_nunodata(i).length
            aryStr(0) = width.ToString("0.000")
            aryStr(1) = length.ToString("0.000")
            aryStr(2) = curarea.ToString("0.000")
            aryStr(3) = pnt.X.ToString("0.000")
            aryStr(4) = pnt.Y.ToString("0.000")
            aryStr(5) = wx.ToString("0.000")
            aryStr(6) = wy.ToString("0.000")

            ansdata(i) = Join(aryStr, " ")
        Next
        Xmoment = TotalXmoment
        Ymoment = TotalYmoment
        aryStr(0) = ""
        aryStr(1) = ""
        aryStr(2) = TotalArea.ToString("0.000")
        aryStr(3) = ""
        aryStr(4) = ""
        aryStr(5) = (TotalXmoment).ToString("0.000")
        aryStr(6) = (TotalYmoment).ToString("0.000")
        ansdata(ncount + 1) = Join(aryStr, " ")


        '配列m_nunodataへの計算結果書き込み無し
        area = TotalArea
        ' gx = ΣA*X / ΣA; e.g. two strips of area 1 at X 0 and 4 give 4 / 2 = 2. A zero total area
        ' yields NaN or infinity.
        gx = Xmoment / TotalArea
        gy = Ymoment / TotalArea

        calcans = "図心　X = " & Xmoment.ToString("0.000") & " / " & TotalArea.ToString("0.000")
        calcans &= " = " & gx.ToString("0.000") & vbCr & vbLf
        calcans &= "図心　Y = " & Ymoment.ToString("0.000") & " / " & TotalArea.ToString("0.000")
        calcans &= " = " & gy.ToString("0.000") & vbCr & vbLf

        Return ansdata
    End Function
    '-------------------------------------------------------------------------
    Private Function NunoSecondaryMoment(ByVal origin As PointF, ByVal gx As Single, ByVal gy As Single,
                                        ByRef ix As Single, ByRef iy As Single,
                                        ByRef calcdata As String, ByRef calcans As String) As String()
        '布基礎の断面二次モーメント　Ix,Iy の算定　＋　断面定数　Zx1,Zx2,Zy1,Zy2
        '戻り値：入力断面係数データ
        '    入力断面係数(13)；1.5 ， 150 ， 1.2 ， 737.18 ， 1562.1 ， 2683.63 ， 4885.86 ， 1428.13 ， 3470.9
        Dim ncount As Integer

        ncount = m_nunodata.Length - 1

        Dim i As Integer
        Dim curarea As Single, width As Single, length As Single
        Dim wx As Single, wy As Single
        Dim Xmoment As Single, Ymoment As Single
        Dim aryStr(6) As String
        Dim ansdata(ncount + 1) As String
        Dim pnt As PointF
        Dim sx As Single, sy As Single
        Dim g_dx As Single, g_dy As Single
        Dim dx As Single, dy As Single

        ' gx and gy are passed through To45Adust with 3 first, so the centroid printed in calcdata
        ' is exactly the one the offsets below are measured from.
        gx = To45Adust(gx, 3)
        gy = To45Adust(gy, 3)
        calcdata = "布基礎全体の図心　GX = " & gx.ToString("0.000") & "  GY = " & gy.ToString("0.000") & vbCr & vbLf
        calcdata &= "Ix ：各底版の図心X軸における底版の断面二次モーメント" & vbCr & vbLf
        calcdata &= "     Ix = Y巾*X巾^3/12 + (FY-GY)^2*A" & vbCr & vbLf
        calcdata &= "Iy ：各底版の図心Y軸における底版の断面二次モーメント" & vbCr & vbLf
        calcdata &= "     Iy = X巾*Y巾^3/12 + (FX-GX)^2*A" & vbCr & vbLf

        ' ix and iy are ByRef accumulators; zeroing them discards whatever the caller passed in.
        ix = 0
        iy = 0
        For i = 0 To ncount
            ' The direction decides which dimension lies along X: an XHoukou entry runs its length
            ' along X, a YHoukou entry runs its width along X.
            Select Case m_nunodata(i).xy
                Case XYHoukou.XHoukou
                    dx = m_nunodata(i).length
                    dy = m_nunodata(i).width
                Case XYHoukou.YHoukou
                    dx = m_nunodata(i).width
                    dy = m_nunodata(i).length
            End Select
            curarea = m_nunodata(i).area
            pnt = CenterPos(m_nunodata(i).pos1, m_nunodata(i).pos2)
            pnt.X -= origin.X
            pnt.Y -= origin.Y
            'LVXデータもここで算定

            g_dy = pnt.Y - gy
            ' Ix uses the parallel-axis rule: the entry's own dx*dy^3/12 plus its area times the
            ' squared Y offset from the overall centroid. Example: dx 4, dy 0.5, A 2 and offset 1
            ' give 0.5/12 + 2 ≈ 2.042.
            sx = dx * dy * dy * dy / 12 + g_dy * g_dy * curarea

            g_dx = pnt.X - gx
            ' Iy mirrors Ix with the roles swapped: dy*dx^3/12 plus the area times the squared X
            ' offset.
            sy = dy * dx * dx * dx / 12 + g_dx * g_dx * curarea
            '小計データ
            ix += sx
            iy += sy

            aryStr(0) = dx.ToString("0.000")
            aryStr(1) = dy.ToString("0.000")
            aryStr(2) = curarea.ToString("0.000")
            aryStr(3) = pnt.X.ToString("0.000")
            aryStr(4) = pnt.Y.ToString("0.000")
            aryStr(5) = sx.ToString("0.000")
            aryStr(6) = sy.ToString("0.000")

            ansdata(i) = Join(aryStr, " ")
        Next
        ' A fresh array leaves columns 0 to 4 as Nothing, which Join writes as empty fields, so
        ' the totals row carries only Ix and Iy.
        aryStr = New String(6) {}
        aryStr(5) = ix.ToString("0.000")
        aryStr(6) = iy.ToString("0.000")
        ansdata(ncount + 1) = Join(aryStr, " ")
        ' calcans is returned empty because the formula text already went into calcdata.
        calcans = ""
        Return ansdata
    End Function

    '----------BetaFundationWeight------------------------------------------------
    Private Function BetaFundationWeight(ByVal origin As PointF,
                                   ByRef totalwei As Single, ByRef gx As Single, ByRef gy As Single,
                                   ByRef calcdata As String, ByRef calcans As String, ByRef clmweight As String) As String()
        '総面積・総重量・計算過程データ・集計データ及び重心位置の算定
        '戻り値:重量計算表データ(String())
        '総面積・総重量・重心X・重心Y  (71.311 71999.186 28.128 49.416)
        '基礎用重量などは、clscaldataで求めておく（基礎用重量 ： 275.037 ton）
        '↑クラス内部変数に登録
        Dim ncount As Integer

        ncount = m_nunodata.Length - 1

        Dim i As Integer
        Dim curarea As Single
        Dim wx As Single, wy As Single
        Dim basewei As Single
        Dim kabehei As Single
        Dim kabeweit As Single
        Dim Xmoment As Single, Ymoment As Single
        Dim aryStr(6) As String
        ' This array has no totals slot. The strip rows come first, and the single totals row is
        ' appended to ansdata2 after the mat rows.
        Dim ansdata(ncount) As String
        Dim pnt As PointF
        Dim ox As Single
        Dim oy As Single

        ox = origin.X
        oy = origin.Y
        ' The wall height is (g_betagh + g_betafh) / 1000. The wall weight per unit length is
        ' g_betagb / 1000 * height * 24, passed to To45Adust with 3.
        kabehei = (g_betagh + g_betafh) / 1000
        kabeweit = To45Adust(g_betagb * kabehei / 1000 * 24, 3)
        calcdata = "立上がり重量 G = " & (g_betagb / 1000).ToString("0.000") & " * " & kabehei.ToString("0.000") & " * 24 = " & kabeweit.ToString("0.000") & vbCr & vbLf
        calcdata &= "重量 W = 立上がり長さ * G" & vbCr & vbLf & vbCr & vbLf

        ' The base weight per unit area is g_betad / 1000 * 24; the floor load is added to it only
        ' after both values have been printed separately.
        basewei = g_betad / 1000 * 24
        calcdata &= "ベース重量　B = " & (g_betad / 1000).ToString("0.000") & " * 24 = " & basewei.ToString("0.000") & vbCr & vbLf
        calcdata &= "1階床荷重   F = " & g_kiso1fwei.ToString("0.000") & vbCr & vbLf
        calcdata &= "重量 W = X * Y * (B + F) " & vbCr & vbLf
        calcdata &= vbCr & vbLf

        'Xmomentは簡易応力度算定クラスの中で集計する欄
        calcdata &= "下表基礎用重量等は「地震用重量」参照" & vbCr & vbLf
        ' As in the strip routine, totalwei, gx and gy must carry the incoming foundation-use
        ' weight and centroid, whose moments seed the sums.
        Xmoment = gx * totalwei
        Ymoment = gy * totalwei

        aryStr(0) = "基礎用重量"
        aryStr(1) = ""
        aryStr(2) = totalwei.ToString("0.000")
        aryStr(3) = gx.ToString("0.000")
        aryStr(4) = gy.ToString("0.000")
        aryStr(5) = Xmoment.ToString("0.000")
        aryStr(6) = Ymoment.ToString("0.000")
        clmweight = Join(aryStr, " ")

        For i = 0 To ncount
            ' For a mat foundation, the strip rows count only wall weight times length; the base
            ' slab is counted separately over m_betadata.
            curarea = kabeweit * m_nunodata(i).length
            pnt = CenterPos(m_nunodata(i).pos1, m_nunodata(i).pos2)
            pnt.X -= ox
            pnt.Y -= oy
            wx = curarea * pnt.X
            wy = curarea * pnt.Y

            totalwei += curarea

            Xmoment += wx
            Ymoment += wy
            'LVXデータはここでは不要

            '面積チェック無し

            aryStr(0) = m_nunodata(i).length.ToString("0.000")
            aryStr(1) = ""
            aryStr(2) = curarea.ToString("0.000")
            aryStr(3) = pnt.X.ToString("0.000")  '図心座標もpointデータ
            aryStr(4) = pnt.Y.ToString("0.000")  '図心座標もpointデータ
            aryStr(5) = wx.ToString("0.000")
            aryStr(6) = wy.ToString("0.000")

            ansdata(i) = Join(aryStr, " ")
        Next
        ' Adding g_kiso1fwei after the text is written makes each mat area below weigh B + F, as
        ' in "W = X * Y * (B + F)"; e.g. B 4.8 and F 1.2 give 6.0, and an area of 10 gives 60.
        basewei += g_kiso1fwei
        '
        'ベタ基礎部分の面積・ベース部重量算定
        ncount = m_betadata.Length - 1
        ' ncount is reused for m_betadata, and ansdata2 has one row per mat entry plus the
        ' combined totals row at its end.
        Dim ansdata2(ncount + 1) As String

        For i = 0 To ncount
            curarea = basewei * m_betadata(i).area
            pnt = CenterPos(m_betadata(i).pos1, m_betadata(i).pos2)
            pnt.X -= ox
            pnt.Y -= oy
            wx = curarea * pnt.X
            wy = curarea * pnt.Y

            totalwei += curarea

            Xmoment += wx
            Ymoment += wy
            'LVXデータはここでは不要

            '面積チェック無し

            aryStr(0) = m_betadata(i).width.ToString("0.000")
            aryStr(1) = m_betadata(i).height.ToString("0.000")
            aryStr(2) = curarea.ToString("0.000")
            aryStr(3) = pnt.X.ToString("0.000")  '図心座標もpointデータ
            aryStr(4) = pnt.Y.ToString("0.000")  '図心座標もpointデータ
            aryStr(5) = wx.ToString("0.000")
            aryStr(6) = wy.ToString("0.000")

            ansdata2(i) = Join(aryStr, " ")
        Next
        aryStr(0) = ""
        aryStr(1) = ""
        aryStr(2) = totalwei.ToString("0.000")
        aryStr(3) = ""
        aryStr(4) = ""
        aryStr(5) = (Xmoment).ToString("0.000")
        aryStr(6) = (Ymoment).ToString("0.000")
        ansdata2(ncount + 1) = Join(aryStr, " ")

        'gx,gyは全体図心に対する値
        gx = Xmoment / totalwei
        gy = Ymoment / totalwei

        calcans = "重心　X　　ΣW*X / W = " & Xmoment.ToString("0.000") & " / " & totalwei.ToString("0.000")
        calcans &= " = " & gx.ToString("0.000") & vbCr & vbLf
        calcans &= "重心　Y　　ΣW*Y / W = " & Ymoment.ToString("0.000") & " / " & totalwei.ToString("0.000")
        calcans &= " = " & gy.ToString("0.000") & vbCr & vbLf

        ' Both tables are joined with CRLF and split back into one array, giving strip rows, then
        ' mat rows, then the totals row. aryStr(0) only holds the joined text here. When
        ' m_nunodata is empty, its Join is an empty string, which leaves one empty row at the
        ' front.
        aryStr(0) = Join(ansdata, vbCrLf) & vbCrLf & Join(ansdata2, vbCrLf)
        ansdata = Split(aryStr(0), vbCrLf)
        Return ansdata
    End Function
    '----------BetaFigureCore-----------------------------------------------------
    Private Function BetaFigureCore(ByVal origin As PointF, ByRef area As Single, ByRef gx As Single, ByRef gy As Single,
                                 ByRef calcdata As String, ByRef calcans As String) As String()
        'ベタ基礎面積の算定
        Dim ncount As Integer

        ' Only m_betadata counts here, so the mat area centroid leaves the strip entries out.
        ncount = m_betadata.Length - 1
        'm_KisoNunoDataデータの数～ベース数
        Dim i As Integer
        Dim curarea As Single, width As Single, height As Single
        Dim wx As Single, wy As Single
        Dim Xmoment As Single, Ymoment As Single
        Dim TotalArea As Single = 0
        Dim TotalXmoment As Single = 0
        Dim TotalYmoment As Single = 0
        Dim aryStr(6) As String
        Dim ansdata(ncount + 1) As String
        Dim pnt As PointF

        calcdata = ""

        For i = 0 To ncount
            ' Rows are weighted by area alone, as in NunoFigureCore.
            curarea = m_betadata(i).area
            pnt = CenterPos(m_betadata(i).pos1, m_betadata(i).pos2)
            pnt.X -= origin.X
            pnt.Y -= origin.Y
            wx = curarea * pnt.X
            wy = curarea * pnt.Y
            '小計データ
            TotalArea += curarea
            TotalXmoment += wx
            TotalYmoment += wy
            'LVXデータ
            width = m_betadata(i).width
            height = m_betadata(i).height
            aryStr(0) = width.ToString("0.000")
            aryStr(1) = height.ToString("0.000")
            aryStr(2) = curarea.ToString("0.000")
            aryStr(3) = pnt.X.ToString("0.000")
            aryStr(4) = pnt.Y.ToString("0.000")
            aryStr(5) = wx.ToString("0.000")
            aryStr(6) = wy.ToString("0.000")

            ansdata(i) = Join(aryStr, " ")
        Next
        Xmoment = TotalXmoment
        Ymoment = TotalYmoment
        aryStr(0) = ""
        aryStr(1) = ""
        aryStr(2) = TotalArea.ToString("0.000")
        aryStr(3) = ""
        aryStr(4) = ""
        aryStr(5) = (TotalXmoment).ToString("0.000")
        aryStr(6) = (TotalYmoment).ToString("0.000")
        ansdata(ncount + 1) = Join(aryStr, " ")


        '配列m_KisoNunoDataへの計算結果書き込み無し
        area = TotalArea
        ' gx = ΣA*X / ΣA over the mat entries; a zero total area yields NaN or infinity.
        gx = Xmoment / TotalArea
        gy = Ymoment / TotalArea

        calcans = "図心　X = " & Xmoment.ToString("0.000") & " / " & TotalArea.ToString("0.000")
        calcans &= " = " & gx.ToString("0.000") & vbCr & vbLf
        calcans &= "図心　Y = " & Ymoment.ToString("0.000") & " / " & TotalArea.ToString("0.000")
        calcans &= " = " & gy.ToString("0.000") & vbCr & vbLf
        'clskisoのメンバーに格納しておく
        g_betaFigureCenter = New PointF(gx, gy)
        Return ansdata
    End Function
    '----------BetaSecondaryMoment---------------------------------------------------
    Private Function BetaSecondaryMoment(ByVal origin As PointF, ByVal gx As Single, ByVal gy As Single,
                                  ByRef ix As Single, ByRef iy As Single, ByRef calcdata As String) As String()
        'ベタ基礎の断面二次モーメント　Ix,Iy の算定
        '戻り値：入力断面係数データ
        '    入力断面係数(13)；1.5 ， 150 ， 1.2 ， 737.18 ， 1562.1 ， 2683.63 ， 4885.86 ， 1428.13 ， 3470.9
        Dim ncount As Integer

        ncount = m_betadata.Length - 1

        Dim i As Integer
        Dim curarea As Single, width As Single, length As Single
        Dim wx As Single, wy As Single
        Dim Xmoment As Single, Ymoment As Single
        Dim aryStr(6) As String
        Dim ansdata(ncount + 1) As String
        Dim pnt As PointF
        Dim sx As Single, sy As Single
        Dim g_dx As Single, g_dy As Single
        Dim dx As Single, dy As Single

        ' Any incoming ix and iy values are discarded before accumulation.
        ix = 0
        iy = 0
        For i = 0 To ncount
            ' There is no direction switch here: width and height come straight from the entry,
            ' and height is held in the variable length.
            width = m_betadata(i).width
            length = m_betadata(i).height
            curarea = m_betadata(i).area
            pnt = CenterPos(m_betadata(i).pos1, m_betadata(i).pos2)
            pnt.X -= origin.X
            pnt.Y -= origin.Y
            'LVXデータもここで算定

            g_dx = pnt.X - gx
            ' sx = length*width^3/12 + A*(X - gx)^2, using the X offset from gx. Example: width 2,
            ' height 3, A 6 and X offset 1 give 24/12 + 6 = 8.
            sx = length * width * width * width / 12 + g_dx * g_dx * curarea

            g_dy = pnt.Y - gy
            ' sy = width*length^3/12 + A*(Y - gy)^2, using the Y offset from gy.
            sy = width * length * length * length / 12 + g_dy * g_dy * curarea
            '小計データ
            ix += sx
            iy += sy

            aryStr(0) = width.ToString("0.000")
            aryStr(1) = length.ToString("0.000")
            aryStr(2) = curarea.ToString("0.000")
            aryStr(3) = pnt.X.ToString("0.000")
            aryStr(4) = pnt.Y.ToString("0.000")
            aryStr(5) = sx.ToString("0.000")
            aryStr(6) = sy.ToString("0.000")

            ansdata(i) = Join(aryStr, " ")
        Next
        aryStr = New String(6) {}
        aryStr(5) = ix.ToString("0.000")
        aryStr(6) = iy.ToString("0.000")
        ansdata(ncount + 1) = Join(aryStr, " ")
        ' The summary in calcdata uses two decimals, while the table rows use three.
        calcdata = "断面2次モーメント" & vbCrLf
        calcdata &= "Ix = " & ix.ToString("0.00") & vbCrLf
        calcdata &= "Iy = " & iy.ToString("0.00") & vbCrLf
        ' These totals are kept for SectionModulus, which divides them by the edge distances, so
        ' this must run before that.
        g_betaIx = ix
        g_betaIy = iy
        Return ansdata
    End Function

    ''' <summary>
    ''' Prints the second-moment table, then the section modulus text, then the soil reaction text.
    ''' SectionModulus runs before BetaSigumaF because the latter reads the g_betaZx and g_betaZy
    ''' values the former fills.
    ''' </summary>
    Private Sub BetaSecondaryMomentTable(data As String(), calcdata As String)
        '断面二次モーメント算定表の出力
        'calculationの中にある"断面２次モーメント算定表：BetaSecondaryMomentTable"参照のこと
        Dim arytitle As String() = {
            "X 巾", "Y 巾", "面積 A", "区画中心X", "区画中心Y", "Ix", "Iy"}
        Dim prnStr As String
        Dim tbtitle As String = "ベタ基礎の図心に対する２次モーメント"
        Dim taoY As Single

        'タイトル
        g_print.TAO_String(tbtitle, 10, )
        ' The table starts three units below the title, and TableDataOut returns the Y after the
        ' table.
        taoY = g_print.taoCurrentYadd(3)
        '表の出力
        taoY = TableDataOut(taoY, arytitle, data, calcdata)

        'add 20180910  ３次スラブ計算書（ベタ用）へ
        '断面係数　Z　及び　フーチングの地反力度　σ
        '断面係数　Z　→　clskisoの中に記述している
        'フーチングの地反力度　σ　→　clskisoの中に記述している
        '
        g_print.tao_CurrentY = taoY
        taoY = g_print.taoCurrentYadd(8)
        ' If fewer than 70 units remain below taoY, the page is ended before the modulus section
        ' starts.
        If taoY + 70 > g_print.tao_PrintableHeight Then
            'ページの挿入
            g_print.TAO_EndPage()
        End If

        tbtitle = "断面係数の算定"
        ' TAO_String returns the Y after its text. Storing that Y in tao_CurrentY before each
        ' taoCurrentYadd measures every gap from the item printed last.
        taoY = g_print.TAO_String(tbtitle, 10, )
        g_print.tao_CurrentY = taoY
        taoY = g_print.taoCurrentYadd(8)
        g_print.tao_CurrentY = taoY

        ' Besides returning text, SectionModulus fills g_betaZx and g_betaZy, which the
        ' BetaSigumaF call below depends on.
        prnStr = SectionModulus()
        taoY = g_print.TAO_String(prnStr, 10, )
        g_print.tao_CurrentY = taoY
        taoY = g_print.taoCurrentYadd(5)

        g_print.tao_CurrentY = taoY
        prnStr = Me.BetaSigumaF()
        taoY = g_print.TAO_String(prnStr, 10, )
        g_print.tao_CurrentY = taoY
    End Sub

    Private Function SectionModulus() As String
        'フーチングの断面係数　Z　及び　フーチングの地反力度　σ
        '断面係数　Z　→　clskisoの中に記述している

        Dim ox As Single
        Dim oy As Single
        Dim maxx As Single
        Dim maxy As Single
        Dim gx As Single
        Dim gy As Single
        Dim _dx As Single
        Dim _ex As Single
        Dim _dy As Single
        Dim _ey As Single

        ' ox and oy are the outer polygon's lower-left corner relative to origin, and maxx and
        ' maxy are the polygon's extent. Together with the centroid they give the distance to each
        ' outer edge.
        ox = m_outpolymin.X - origin.X
        oy = m_outpolymin.Y - origin.Y
        maxx = m_outpolymax.X - m_outpolymin.X
        maxy = m_outpolymax.Y - m_outpolymin.Y
        gx = g_betaFigureCenter.X
        gy = g_betaFigureCenter.Y
        ' For the X sides the distances are gx - ox and maxx - gx; e.g. ox 0, maxx 10 and gx 4
        ' give 4 and 6. The Y sides follow the same pattern.
        _dx = gx - ox
        _ex = maxx - gx
        _dy = gy - oy
        _ey = maxy - gy
        '断面係数
        Dim DDx() As Single = {_dx, _ex}
        Dim DDy() As Single = {_dy, _ey}
        For i As Integer = 0 To 1
            ' Z = I / distance for each side: Zx pairs Ix with the X distances and Zy pairs Iy
            ' with the Y distances. g_betaZx and g_betaZy must already have two slots. Example: Ix
            ' 120 with distances 4 and 6 gives 30 and 20, and a zero distance gives infinity.
            g_betaZx(i) = g_betaIx / DDx(i)
            g_betaZy(i) = g_betaIy / DDy(i)
        Next

        Dim ans As String

        ans = "ベタ基礎の図心　　"
        ans &= "X = " & gx.ToString("0.000")
        ans &= "  Y = " & gy.ToString("0.000") & vbCrLf & vbCrLf
        ans &= "図心からの基礎外端距離" & vbCrLf
        ans &= "x1 = " & gx.ToString("0.000")
        ' The subtraction is printed only when the polygon starts beyond origin; at ox = 0, x1
        ' shows gx alone, which then equals _dx.
        If ox > 0 Then

            ans &= " - " & (m_outpolymin.X - origin.X).ToString("0.000")
            ans &= " = " & _dx.ToString("0.000")
        End If
        ans &= vbCrLf
        ans &= "x2 = " & maxx.ToString("0.000")
        ans &= " - " & gx.ToString("0.000")
        ans &= " = " & _ex.ToString("0.000") & vbCrLf
        ans &= "y1 = " & gy.ToString("0.000")
        If oy > 0 Then
            ans &= " - " & (m_outpolymin.Y - origin.Y).ToString("0.000")
            ans &= " = " & _dy.ToString("0.000")
        End If
        ans &= vbCrLf
        ans &= "y2 = " & maxy.ToString("0.000")
        ans &= " - " & gy.ToString("0.000")
        ans &= " = " & _ey.ToString("0.000") & vbCrLf & vbCrLf
        ans &= "断面係数" & vbCrLf
        ' Each modulus line repeats the division just stored, so the printed figures match the
        ' values BetaSigumaF uses.
        ans &= "Zx1 = " & g_betaIx.ToString("0.000") & " / "
        ans &= DDx(0).ToString("0.000") & " = " & g_betaZx(0).ToString("0.000") & vbCrLf
        ans &= "Zx2 = " & g_betaIx.ToString("0.000") & " / "
        ans &= DDx(1).ToString("0.000") & " = " & g_betaZx(1).ToString("0.000") & vbCrLf
        ans &= "Zy1 = " & g_betaIy.ToString("0.000") & " / "
        ans &= DDy(0).ToString("0.000") & " = " & g_betaZy(0).ToString("0.000") & vbCrLf
        ans &= "Zy2 = " & g_betaIy.ToString("0.000") & " / "
        ans &= DDy(1).ToString("0.000") & " = " & g_betaZy(1).ToString("0.000") & vbCrLf

        Return ans
    End Function
    '------------------------------------------------------------------------------
    Private Function BetaSigumaF() As String
        'フーチングの地反力度　σ　地震転倒モーメントによる軸力の算定(地震時、風圧時)
        'coreクラス　σe　→＊上部木造の場合　PE　、　＊上部ＳＲＣの場合　a　に相当
        Dim ZX() As Single = g_betaZx
        Dim ZY() As Single = g_betaZy
        Dim ans As String
        Dim sige1 As Single
        Dim jisinMc() As Single
        Dim windMc() As Single
        Dim sigaWind As Single

        ans = "地震力転倒モーメントによる地反力度" & vbCrLf & vbCrLf
        ans &= "　X方向" & vbCrLf
        For i As Integer = 0 To 1
            ' σe = g_jisinmo / Z for each side, and the same moment serves both the X and the Y
            ' direction; e.g. 60 / 30 = 2.
            sige1 = g_jisinmo / ZX(i)
            ans &= "　σe" & (i + 1).ToString & " = " & g_jisinmo.ToString("0.000")
            ans &= " / " & ZX(i).ToString("0.000") & " = " & sige1.ToString("0.000") & vbCrLf
        Next
        ans &= "　Y方向" & vbCrLf
        For i As Integer = 0 To 1
            sige1 = g_jisinmo / ZY(i)
            ans &= "　σe" & (i + 1).ToString & " = " & g_jisinmo.ToString("0.000")
            ans &= " / " & ZY(i).ToString("0.000") & " = " & sige1.ToString("0.000") & vbCrLf
        Next
        ans &= vbCrLf

        ans &= "風圧力転倒モーメントによる地反力度" & vbCrLf & vbCrLf
        ' The wind moments go into jisinMc, with index 0 for the X direction and index 1 for the Y
        ' direction.
        jisinMc = New Single() {g_windmox, g_windmoy}
        ans &= "　X方向" & vbCrLf
        For i As Integer = 0 To 1
            ' σ = X wind moment / Zx for each X side; e.g. 45 / 30 = 1.5.
            sigaWind = jisinMc(0) / ZX(i)
            ans &= "　σe" & (i + 1).ToString & " = " & jisinMc(0).ToString("0.000")
            ans &= " / " & ZX(i).ToString("0.000") & " = " & sigaWind.ToString("0.000") & vbCrLf
        Next
        ans &= "　Y方向" & vbCrLf
        For i As Integer = 0 To 1
            ' The Y wind moment is divided by each Zy in the same way.
            sigaWind = jisinMc(1) / ZY(i)
            ans &= "　σe" & (i + 1).ToString & " = " & jisinMc(1).ToString("0.000")
            ans &= " / " & ZY(i).ToString("0.000") & " = " & sigaWind.ToString("0.000") & vbCrLf
        Next

        Return ans

    End Function

    ''' <summary>
    ''' Prints the legend, then runs FgHorizonOutOne for every m_nunodata entry. The non-empty
    ''' result rows are kept in order and filed under the strip or mat list according to kisoindex.
    ''' It returns the Y after the last beam.
    ''' </summary>
    Friend Function KisoFgOut(kisoindex As Integer) As Single
        '基礎梁の断面検討表の中の各梁ごとのフランジ比とウェブ比及びせん断検討表の出力
        Dim taoY As Single = g_print.tao_CurrentY
        Dim prnStr As String

        prnStr = FgHorizonHanrei()  'プリントする凡例文字列
        g_print.TAO_String(prnStr, 10, taoY, 0)
        g_print.taoCurrentYadd(3)

        Dim strVtstress() As String = {}
        Dim vtcount As Integer = 0
        Dim vtstress As String = ""
        Dim ncount As Integer = m_nunodata.Length - 1
        'Vtstress　の配列　構造床開口ごと
        For i As Integer = 0 To ncount
            ' Only the last returned Y is kept; with no entries, taoY stays at the starting
            ' tao_CurrentY.
            taoY = FgHorizonOutOne(i, vtstress, kisoindex)
            If vtstress <> "" Then
                ' The list grows by one only when a beam produced a row, so list positions need
                ' not match m_nunodata indices once a beam is skipped.
                ReDim Preserve strVtstress(vtcount)
                strVtstress(vtcount) = vtstress
                vtcount += 1
            End If
        Next
        ' kisoindex 1 stores to the strip list, and any other value stores to the mat list.
        If kisoindex = 1 Then
            m_NunoVtstress = strVtstress
        Else
            m_BetaVtstress = strVtstress
        End If
        Return taoY
    End Function

    ''' <summary>
    ''' vtstress stays empty unless FgHorizonCalc returns a positive value. Otherwise the steps run
    ''' in a fixed order: print the input, build the stress data that fills the eight lists, print
    ''' the shear table, take the maxima, and build the summary row.
    ''' </summary>
    Friend Function FgHorizonOutOne(index As Integer, ByRef vtstress As String, kisoindex As Integer) As Single
        'はりの断面設計
        '     H20.9.2
        '基礎梁の断面設計のプリントと短期せん断力の算定と断面検討(なし)表に用いる基礎梁の長期設計応力度の算定を行う
        '         短期Ｑ　と　長期Ｑ　から応力度Ｑ１~Ｑ８を求める
        '         最大応力Ｑ（Ｑ１～Ｑ８）を選択する
        '         最大応力によるせん断検討表をプリントする。
        '         短期Ｑ１～Ｑ８の最大応力QMaxをプリントする
        'index : 0 - m_nunodata.Length
        Dim WdQ As Single
        Dim maxvalue(-1) As Single
        Dim strdata As String
        Dim maxdata(7) As ArrayList

        vtstress = ""
        ' Eight ArrayLists are created fresh per beam, so values from an earlier beam never reach
        ' MaxStress, which reads items from each list.
        If FgHorizonCalc(index) > 0 Then
            For i As Integer = 0 To maxdata.Length - 1
                maxdata(i) = New ArrayList
            Next
            'ここで入力データをプリントする
            FgHorizonOut(index)
            'WdQ：スパン中央の短期Ｑ
            ColmNListdata(m_nunodata(index), WdQ)
            '断面算定データの計算
            strdata = NunoStressData(index, WdQ, maxdata)
            'せん断算定データの中身のプリント
            FgShortStressOut(index, strdata)
            '断面算定結果及び斜め筋の集計結果(Short)をプリント
            Dim maxans() As String = MaxStress(maxdata)
            Dim atans As String = ""
            ' atans is filled inside VtStressList by FgVtCalc and is printed next by FgAtAns.
            vtstress = VtStressList(index, strdata, maxans, atans, kisoindex)

            FgAtAns(atans)

        End If
        ' The current Y is returned whether or not anything was printed for this beam.
        Return g_print.tao_CurrentY
    End Function

    Friend ReadOnly Property NunoVtStress(index As Integer) As String
        Get
            Dim ans As String = ""
            ' Indices outside 0 to Length - 1 return an empty string; the stored array must not be
            ' Nothing here.
            If index >= 0 AndAlso index < m_NunoVtstress.Length Then
                ans = m_NunoVtstress(index)
            End If
            Return ans
        End Get
    End Property
    Friend ReadOnly Property BetaVtStress(index As Integer) As String
        Get
            Dim ans As String = ""
            ' An empty string also comes back when no mat list has been stored yet.
            If m_BetaVtstress IsNot Nothing AndAlso index >= 0 AndAlso index < m_BetaVtstress.Length Then
                ans = m_BetaVtstress(index)
            End If
            Return ans
        End Get
    End Property
    ''' <summary>
    ''' Get and Set pass the array object itself, so setting it replaces what KisoFgOut stored and
    ''' what NunoVtStress reads.
    ''' </summary>
    Friend Property NunoViewVtData As String()
        Get
            Return m_NunoVtstress
        End Get
        Set(ByVal value As String())
            m_NunoVtstress = value
        End Set
    End Property
    Friend Property BetaViewVtData As String()
        Get
            Return m_BetaVtstress
        End Get
        Set(ByVal value As String())
            m_BetaVtstress = value
        End Set
    End Property

    ''' <summary>
    ''' Reduces the eight lists to six strings with three decimals: the maxima of lists 0 and 1, the
    ''' signed extreme of lists 2 and 3, the larger maximum of lists 4 and 5, and the larger maximum
    ''' of lists 6 and 7.
    ''' </summary>
    Private Function MaxStress(maxdata() As ArrayList) As String()

        Dim formatString As String = "0.000"
        Dim ansdata(5) As String
        Dim v1 As Single
        Dim v2 As Single
        Dim v3 As Single
        Dim v4 As Single
        Dim cnt As Integer

        For i As Integer = 0 To maxdata.Length - 1
            ' Sorting happens in place, so the caller's lists are left sorted ascending, and lists
            ' 0, 1, 6 and 7 are also left reversed.
            maxdata(i).Sort()
        Next
        '下端2列
        cnt = maxdata(0).Count - 1
        ' After a sorted list is reversed, item 0 is its largest value.
        maxdata(0).Reverse()
        v1 = CSng(maxdata(0)(0))
        ansdata(0) = v1.ToString(formatString)
        maxdata(1).Reverse()
        v1 = CSng(maxdata(1)(0))
        ansdata(1) = v1.ToString(formatString)

        '上・下端2列
        v1 = CSng(maxdata(2)(0))
        v2 = CSng(maxdata(2)(cnt))
        v3 = Math.Abs(v1)
        v4 = Math.Abs(v2)
        If v3 > v4 Then
            ansdata(2) = v1.ToString(formatString)
        Else
            ansdata(2) = v2.ToString(formatString)
        End If
        v1 = CSng(maxdata(3)(0))
        v2 = CSng(maxdata(3)(cnt))
        v3 = Math.Abs(v1)
        v4 = Math.Abs(v2)
        If v3 > v4 Then
            ansdata(3) = v1.ToString(formatString)
        Else
            ansdata(3) = v2.ToString(formatString)
        End If

        ' Item cnt is the largest of each sorted list, and the larger of the two becomes entry 4.
        v1 = CSng(maxdata(4)(cnt))
        v2 = CSng(maxdata(5)(cnt))
        If v1 > v2 Then
            ansdata(4) = v1.ToString(formatString)
        Else
            ansdata(4) = v2.ToString(formatString)
        End If
        '腹筋　Max(Qk)
        maxdata(6).Reverse()
        maxdata(7).Reverse()
        v1 = CSng(maxdata(6)(0))
        v2 = CSng(maxdata(7)(0))
        If v1 > v2 Then
            ansdata(5) = v1.ToString(formatString)
        Else
            ansdata(5) = v2.ToString(formatString)
        End If

        Return ansdata
    End Function
    ''' <summary>
    ''' Builds a 17-field comma-separated row: beam number and four axis labels, three section
    ''' dimensions chosen by kisotype, the six MaxStress strings, and three fields from FgVtCalc.
    ''' </summary>
    Private Function VtStressList(index As Integer, shortdata As String, stress As String(), ByRef atans As String, kisotype As Integer) As String
        '断面検討・短期、長期応力
        Dim ansdata(16) As String
        Dim d_short() As String

        d_short = Split(shortdata, "*")
        ansdata(0) = m_nunodata(index).gno.ToString
        ansdata(1) = m_nunodata(index).xjiku1
        ansdata(2) = m_nunodata(index).yjiku1
        ansdata(3) = m_nunodata(index).xjiku2
        ansdata(4) = m_nunodata(index).yjiku2
        Dim vt(8) As Single
        Dim fgindex As Integer = m_nunodata(index).kisofgtype
        ' kisotype 1 takes the strip dimensions. Any other value takes the mat ones, whose second
        ' value is the sum of g_betagl and g_betafh.
        If kisotype = 1 Then
            vt(0) = g_nunot
            vt(1) = g_nunogh
            vt(2) = g_nunogmh
        Else
            vt(0) = g_betagb
            vt(1) = g_betagl + g_betafh
            vt(2) = g_betagmh
        End If

        ' The dimensions use ToString without a format, while the stress fields keep the
        ' three-decimal text MaxStress produced.
        ansdata(5) = vt(0).ToString
        ansdata(6) = vt(1).ToString
        ansdata(7) = vt(2).ToString

        ' The stress strings are parsed back to Single for FgVtCalc, and the original text goes
        ' into the row so the printed digits stay unchanged.
        vt(3) = CSng(stress(0))  '全断面引張応力検討度
        ansdata(8) = stress(0)
        vt(4) = CSng(stress(1))
        ansdata(9) = stress(1)
        vt(5) = CSng(stress(2))          '全断面
        ansdata(10) = stress(2)
        vt(6) = CSng(stress(3))          '全断面
        ansdata(11) = stress(3)
        vt(7) = CSng(stress(4))
        ansdata(12) = stress(4)
        vt(8) = CSng(stress(5))
        ansdata(13) = stress(5)

        Dim stop1(-1) As String
        ' stop1 starts empty and is read at indices 0 to 2 afterwards, so FgVtCalc must replace it
        ' with at least three items; their leading spaces are trimmed.
        atans = FgVtCalc(vt, stop1)
        ansdata(14) = LTrim(stop1(0))
        ansdata(15) = LTrim(stop1(1))
        ansdata(16) = LTrim(stop1(2))
        Return Join(ansdata, ",")
    End Function


End Class
