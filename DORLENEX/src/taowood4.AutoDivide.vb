Imports TAOWOOD4.taowood4
Imports zenteNix
Partial Public Module taowood4
    '
#Region "多角形入力"
    '
    Public Function AutoDevide(ByVal poly As PointF(), ByRef lmember As TaoLoadMember(), ByRef pmember As TaoPolyLoad(), ByVal owner As Form) As Integer
        '
        AutoDevide = 0
        Dim area As Single
        ' A concave outline is split into convex parts, and each part is divided by the recursive
        ' call. The count added up from the parts is then replaced by the overlap-check result.
        If PolyOutotu(poly) >= 0 Then
            '
            '凹多角形を凸多角形に分割--
            '
            Dim arrayl As ArrayList = PolyInCornerCut(poly)
            If arrayl.Count = 0 Then
                Dim msg As String = "凹多角形を凸多角形に分割できませんでした"
                Call InformationMsgShow(msg, "自動分割データ作成", "閉じる", owner)
                Return 0
            End If
            '
            '--回転方向
            '
            area = PolyDirection(poly)
            '
            Dim pary As ArrayList
            '分割した凸多角形の数だけループ
            For ii As Integer = 0 To arrayl.Count - 1
                pary = arrayl(ii)
                Dim poly2 As PointF() = ArrayList2PointF(pary, 0)
                '
                AutoDevide += AutoDevide(poly2, lmember, pmember, owner)
            Next
            '
            '重なりチェック
            AutoDevide = AutoDivideLapCheck(lmember, pmember, area, owner)
            Return AutoDevide
        End If

        '範囲内にある仮想支持材　処理＊＊
        Dim supm() As SuportClipMember = PolyAreaMemberSearch(poly, g_curmember, g_curkai)      '現在の種類
        Dim moya_cnt As Boolean = (g_moya.GetLength(1) > 0)
        ' Overlapping supports are removed only when purlin data holds columns.
        If moya_cnt Then supm = AutoDevideMoyaLapDel(supm)
        '
        If supm.Length = 0 Then Return 0        '部材がなければ終わり
        '
        If poly.Length = 4 Then
            TriangleMemberDel(poly(2), supm)
        End If
        '
        '支持材を入力多角形の起点から順に並び変える
        supm = AutoSupportSort(poly, supm)
        '
        '入力多角形の範囲を求める
        Dim minp As PointF
        Dim maxp As PointF
        ' PolyMinMax fills the bounding box through the X and Y fields; AutoDivideLoadLine passes
        ' these bounds on to PolyInside.
        Call PolyMinMax(poly, minp.X, minp.Y, maxp.X, maxp.Y)
        '
        Dim ltline As TaoLine() = AutoDivideLoadLine(poly, supm, minp, maxp)
        ' An empty ltline means fewer than two supports, because AutoDivideLoadLine only pairs
        ' neighbours. supm can be empty here even after the earlier check, because
        ' TriangleMemberDel may have removed members from it by reference.
        If ltline.Length = 0 Then
            '梁がない場合-->支持材があるか調べ
            If supm.Length = 0 Then
                Dim msg As String = "支持材が不明です" & vbCrLf & "非割付入力をお試しください"
                Call WarningMsgShow(msg, "自動分割データ作成", "閉じる", owner)
                Return 0
            End If
        End If
        '
        '自動分割梁の追加
        Dim arrydivide As ArrayList = AutoDivideLoad(poly, supm, ltline, minp, maxp)
        '
        '点から梁データ作成
        Dim divideary As Single() = taoundoredo.m_propfrm.MemberProp
        ' An empty property array is treated as a failed read of the member properties, and
        ' nothing is built.
        If divideary.Length > 0 Then
            AutoDivideArray2Member(arrydivide, divideary, lmember, pmember)
            ' Inside a recursive call this is the area of one convex piece. The outer call later
            ' checks again against the whole outline.
            area = PolyDirection(poly)
            ' Duplicates are marked in lmember and pmember. The result is the count of the
            ' remaining entries, or 0 if every entry is a duplicate or the user answers No.
            Return AutoDivideLapCheck(lmember, pmember, area, owner)        '重複チェック
        Else
            Call WarningMsgShow("プロパティの取得に失敗しました", "自動分割データ作成", "閉じる", owner)
            Return 0
        End If
    End Function
#End Region
End Module
