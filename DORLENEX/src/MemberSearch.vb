' Finds MOYA and HARI members of a floor that support a given shape, reading them from the shared
' per-floor arrays g_moya and g_gerd. In these arrays each row ends at the first entry whose
' Pos1.X is 0. SuportMemberSeach clips members against a polygon and collects the pieces as
' SuportClipMember entries, then thins them with MoyaLapGerdDel and MoyaBetweenGerd.
' RectMoyaSearch and RectGerdSearch instead test one line against whole members of a given
' direction, and MoyaGerdDel thins that result. Entries are dropped by first setting member to
' NONMEM and then copying the rest; MoyaSearchTest runs the line search over every YANE line and
' shows the answers.
Option Strict Off
Option Explicit On
Imports zenteNix
Imports zenteNix.taogrfx
Module MemberSearch

    ''' <summary>
    ''' 支持材クリップ検索
    ''' </summary>
    ''' <param name="poly">軸組線による屋根の形状座標点列</param>
    ''' <param name="loadtype">検索する軸組線タイプ</param>
    ''' <param name="kaino">階数</param>
    ''' <returns>TAOWOOD4.SuportClipMember(),  有ればそれを返し,　無ければLength=0を返す　</returns>
    ''' <remarks>軸組線による屋根の形状座標点列と部材軸組線が全体で交わったものをクリップラインとして返す</remarks>
    Public Function SuportMemberSeach(ByVal poly() As PointF, ByVal loadtype As TaoMember, ByVal kaino As Integer) As SuportClipMember()

        ' Member types to search, in order: MOYA only when loadtype is YANE3 or YANE, then HARI
        ' every time. When both types are searched, the HARI search also checks each member
        ' against the floor outline.
        Dim al As New ArrayList
        If loadtype = TaoMember.YANE3 OrElse loadtype = TaoMember.YANE Then al.Add(TaoMember.MOYA)
        al.Add(TaoMember.HARI)

        ' Outline of floor kaino - 1, converted to points; GerdSearch uses it only when it has
        ' more than 3 points.
        Dim outlinear As ArrayList = taowind.KaiYukaOutline(kaino - 1)
        Dim outline() As PointF = taovalue.ArrayList2PointF(outlinear, 0)
        Dim memberval As TaoMember
        Dim kaiindex, moyaval, gerdval As Integer
        Dim minp, maxp As PointF
        ' Bounding box of poly, passed unchanged to every PolyLineCliping call in both searches.
        PolyMinMax(poly, minp.X, minp.Y, maxp.X, maxp.Y)
        Dim su() As SuportClipMember = {}
        'タイプが母屋、桁の順番のとき、カット処理が必要になる場合がある
        Dim ismoyagerdkire = al.Count = 2

        For i As Integer = 0 To al.Count - 1 'タイプ切り替え
            memberval = CType(al(i), TaoMember)
            ' Each member type has its own first floor, so the row into g_moya or g_gerd is kaino
            ' minus that FirstKai; e.g. kaino 2 with FirstKai 1 gives row 1.
            kaiindex = kaino - g_MemberProp(memberval).FirstKai
            Select Case memberval
                Case TaoMember.MOYA
                    ' Both searches append to su through ByRef and return su's length afterwards,
                    ' so gerdval also counts any MOYA entries found before it.
                    moyaval = MoyaSearch(poly, kaiindex, minp, maxp, su)
                Case TaoMember.HARI
                    gerdval = GerdSearch(poly, kaiindex, minp, maxp, su, outline, ismoyagerdkire)
            End Select
        Next
        '母屋,桁の会社条件による部材の選択
        If moyaval > 0 AndAlso gerdval > 0 Then su = MoyaLapGerdDel(su)
        '母屋-桁-母屋の時は桁を削除
        su = MoyaBetweenGerd(su)
        ' By this point, HARI pieces overlapping a MOYA piece have been removed (only when both
        ' searches returned a positive count), as have HARI entries lying between MOYA entries.
        Return su
    End Function
    ''' <summary>
    ''' Clips each MOYA member of row kaiindex against poly and appends one SuportClipMember per
    ''' clipped piece, recording the row, the member's column and the piece. The direction of poly's
    ''' first edge chooses which members qualify: AW or BE counts as AW, and AN or BS counts as AN.
    ''' Any other direction returns 0 without touching sup; otherwise the result is sup's length
    ''' after appending, including entries already there.
    ''' </summary>
    Private Function MoyaSearch(ByVal poly() As PointF, ByVal kaiindex As Integer, ByVal minp As PointF, ByVal maxp As PointF, ByRef sup() As SuportClipMember) As Integer
        Dim finp, ffinp As PointF
        Dim fhoukou As Integer = Houkou(poly(0), poly(1))
        If fhoukou = CInt(TaoHouko.AW) OrElse fhoukou = CInt(TaoHouko.BE) Then
            fhoukou = TaoHouko.AW
        ElseIf fhoukou = CInt(TaoHouko.AN) OrElse fhoukou = CInt(TaoHouko.BS) Then
            fhoukou = TaoHouko.AN
        Else
            Return 0
        End If

        Dim suc, shoukou As Integer
        Dim clipLines() As TaoLine = {}
        Dim sup_idx As Integer
        sup_idx = sup.Length
        Dim t As TaoMember = TaoMember.MOYA
        For i As Integer = 0 To g_moya.GetLength(1) - 1
            finp = g_moya(kaiindex, i).Pos1
            ' A Pos1.X of 0 marks the end of the used columns in this row, so later columns are
            ' never read.
            If finp.X = 0 Then Exit For
            ffinp = g_moya(kaiindex, i).Pos2
            suc = LoadMemberHoukou(g_moya(kaiindex, i))
            Select Case fhoukou
                Case TaoHouko.AW, TaoHouko.BE
                    ' For an AW edge, a member qualifies if its own direction is AW or if its two
                    ' ends differ in X.
                    If suc = TaoHouko.AW OrElse finp.X <> ffinp.X Then
                        shoukou = PolyLineCliping(poly, finp, ffinp, minp, maxp, clipLines)
                        If shoukou > 0 Then
                            For k As Integer = 0 To clipLines.Length - 1
                                ' The array grows by one element per piece, so sup_idx is both the
                                ' next free slot and the running count.
                                ReDim Preserve sup(sup_idx)
                                sup(sup_idx).kaiindex = kaiindex
                                sup(sup_idx).member = t
                                sup(sup_idx).index = i
                                sup(sup_idx).clipline = clipLines(k)
                                sup_idx += 1
                            Next
                        End If
                    End If
                Case TaoHouko.AN, TaoHouko.BS
                    ' Mirror of the AW case: a member qualifies if its direction is AN or if its
                    ' ends differ in Y.
                    If suc = TaoHouko.AN OrElse finp.Y <> ffinp.Y Then
                        shoukou = PolyLineCliping(poly, finp, ffinp, minp, maxp, clipLines)
                        If shoukou > 0 Then
                            For k As Integer = 0 To clipLines.Length - 1
                                ReDim Preserve sup(sup_idx)
                                sup(sup_idx).kaiindex = kaiindex
                                sup(sup_idx).member = t
                                sup(sup_idx).index = i
                                sup(sup_idx).clipline = clipLines(k)
                                sup_idx += 1
                            Next
                        End If
                    End If
                Case Else
            End Select
        Next
        Return sup_idx
    End Function

    ''' <summary>
    ''' Runs the same clipping search as MoyaSearch over g_gerd, but a HARI member qualifies only
    ''' when its direction equals the normalized direction of poly's first edge. When outonly is set
    ''' and outline has more than 3 points, PolyLineLap is checked against the member's whole line,
    ''' not the clipped piece. A result of 0 drops every piece of that member.
    ''' </summary>
    Private Function GerdSearch(ByVal poly() As PointF, ByVal kaiindex As Integer, ByVal minp As PointF, ByVal maxp As PointF, ByRef sup() As SuportClipMember, ByVal outline() As PointF, Optional ByVal outonly As Boolean = False) As Integer
        Dim finp, ffinp As PointF
        Dim fhoukou As Integer = Houkou(poly(0), poly(1))
        If fhoukou = CInt(TaoHouko.AW) OrElse fhoukou = CInt(TaoHouko.BE) Then
            fhoukou = TaoHouko.AW
        ElseIf fhoukou = CInt(TaoHouko.AN) OrElse fhoukou = CInt(TaoHouko.BS) Then
            fhoukou = TaoHouko.AN
        Else
            Return 0
        End If

        Dim suc, shoukou As Integer
        Dim clipLines() As TaoLine = {}
        Dim sup_idx As Integer
        sup_idx = sup.Length
        Dim t As TaoMember = TaoMember.HARI
        For i As Integer = 0 To g_gerd.GetLength(1) - 1
            finp = g_gerd(kaiindex, i).Pos1
            If finp.X = 0 Then Exit For
            ffinp = g_gerd(kaiindex, i).Pos2
            suc = LoadMemberHoukou(g_gerd(kaiindex, i))

            If fhoukou = suc Then
                shoukou = PolyLineCliping(poly, finp, ffinp, minp, maxp, clipLines)
                If shoukou > 0 Then
                    If outonly AndAlso outline.Length > 3 Then
                        If PolyLineLap(outline, finp, ffinp) = 0 Then shoukou = 0
                    End If
                End If
                If shoukou > 0 Then
                    For k As Integer = 0 To clipLines.Length - 1
                        ReDim Preserve sup(sup_idx)
                        sup(sup_idx).kaiindex = kaiindex
                        sup(sup_idx).member = t
                        sup(sup_idx).index = i
                        sup(sup_idx).clipline = clipLines(k)
                        sup_idx += 1
                    Next
                End If
            End If
        Next
        Return sup_idx
    End Function

    ''' <summary>
    ''' 小屋の部材と支持部材を検索する。支持部材が複数の場合は母屋が優先,、母屋が見つかった場合は桁は削除
    ''' </summary>
    ''' <param name="p1">芯々から三和土面を求めた座標</param>
    ''' <param name="p2">芯々から三和土面を求めた座標</param>
    ''' <param name="kaino">具体的な階数　１階は１</param>
    ''' <returns>支持部材</returns>
    Public Function RectMoyaSearch(ByVal p1 As PointF, ByVal p2 As PointF, _
                ByVal kaino As Integer, ByVal memhoukou As Integer) As SuportMember()
        ' Tests the line p1-p2 against each MOYA member of row kaiindex whose direction equals
        ' memhoukou. Every member that LineCliping reports as crossing is added with its full line
        ' in linemember; the crossing points are not kept.
        Dim finp, ffinp, crp1, crp2 As PointF
        Dim res As Boolean
        Dim supp() As Integer = {}
        Dim sup As SuportMember
        Dim suplist() As SuportMember = {}
        Dim sup_idx As Integer = 0
        Dim kaiindex As Integer = kaino - g_MemberProp(TaoMember.MOYA).FirstKai
        For i As Integer = 0 To g_moya.GetLength(1) - 1
            finp = g_moya(kaiindex, i).Pos1
            If finp.X = 0 Then Exit For
            ffinp = g_moya(kaiindex, i).Pos2
            '向きのチェック
            If LoadMemberHoukou(g_moya(kaiindex, i)) = memhoukou Then
                res = LineCliping(p1, p2, finp, ffinp, crp1, crp2)
                If res Then
                    sup.index = i
                    sup.member = TaoMember.MOYA
                    sup.kaiindex = kaiindex
                    sup.linemember = g_moya(kaiindex, i)
                    ReDim Preserve suplist(sup_idx)
                    suplist(sup_idx) = sup
                    sup_idx += 1
                End If
            End If
        Next
        '母屋が見つからなかったら桁を検索
        If suplist.Length = 0 Then suplist = RectGerdSearch(p1, p2, kaino, memhoukou)
        '母屋,桁の会社条件による部材の選択
        suplist = MoyaGerdDel(suplist)
        ' HARI members are searched only when no MOYA member matched, so the list given to
        ' MoyaGerdDel holds a single member type.
        Return suplist
    End Function
    ''' <summary>
    ''' 小屋の部材と支持部材を検索する。指定された向きの桁を検索する
    ''' </summary>
    ''' <param name="p1">芯々から三和土面を求めた座標</param>
    ''' <param name="p2">芯々から三和土面を求めた座標</param>
    ''' <param name="kaino">具体的な階数　１階は１</param>
    ''' <returns>支持部材</returns>
    Public Function RectGerdSearch(ByVal p1 As PointF, ByVal p2 As PointF, _
                ByVal kaino As Integer, ByVal memhoukou As Integer) As SuportMember()
        ' Runs the same test as RectMoyaSearch over the g_gerd row for kaino minus the HARI
        ' FirstKai, and returns an empty array when nothing matches.
        Dim finp, ffinp, crp1, crp2 As PointF
        Dim res As Boolean
        Dim supp() As Integer = {}
        Dim sup As SuportMember
        Dim suplist() As SuportMember = {}
        Dim sup_idx As Integer = 0
        Dim kaiindex As Integer = kaino - g_MemberProp(TaoMember.HARI).FirstKai
        For i As Integer = 0 To g_gerd.GetLength(1) - 1
            finp = g_gerd(kaiindex, i).Pos1
            If finp.X = 0 Then Exit For
            ffinp = g_gerd(kaiindex, i).Pos2
            '向きのチェック
            If LoadMemberHoukou(g_gerd(kaiindex, i)) = memhoukou Then
                res = LineCliping(p1, p2, finp, ffinp, crp1, crp2)
                If res Then
                    sup.index = i
                    sup.member = TaoMember.HARI
                    sup.kaiindex = kaiindex
                    sup.linemember = g_gerd(kaiindex, i)
                    ReDim Preserve suplist(sup_idx)
                    suplist(sup_idx) = sup
                    sup_idx += 1
                End If
            End If
        Next
        Return suplist
    End Function

    ''' <summary>
    ''' Marks each HARI entry NONMEM when LineOverLap finds its clipped piece overlapping the piece
    ''' of any MOYA entry. It then copies the survivors, in their original order, into a new array.
    ''' The marks also land in the caller's array elements, since only the array reference is passed
    ''' by value.
    ''' </summary>
    Private Function MoyaLapGerdDel(ByVal spm() As SuportClipMember) As SuportClipMember()
        Dim hp1, hp2, mp1, mp2 As PointF
        For i As Integer = 0 To spm.Length - 1
            If spm(i).member = TaoMember.HARI Then
                hp1 = spm(i).clipline.pos1
                hp2 = spm(i).clipline.pos2
                For j As Integer = 0 To spm.Length - 1
                    If i <> j Then
                        If spm(j).member = TaoMember.MOYA Then
                            mp1 = spm(j).clipline.pos1
                            mp2 = spm(j).clipline.pos2
                            If LineOverLap(hp1, hp2, mp1, mp2) Then
                                spm(i).member = TaoMember.NONMEM
                            End If
                        End If
                    End If
                Next
            End If
        Next

        '廃部材を取り除いたテンポラリーリスト
        Dim su() As SuportClipMember = {}
        Dim su_idx As Integer = 0
        For i As Integer = 0 To spm.Length - 1
            If spm(i).member <> TaoMember.NONMEM Then
                ReDim Preserve su(su_idx)
                su(su_idx) = spm(i)
                su_idx += 1
            End If
        Next
        Return su
    End Function
    ''' <summary>
    ''' 母屋間に桁があれは削除
    ''' </summary>
    Friend Function MoyaBetweenGerd(ByVal spm() As SuportClipMember) As SuportClipMember()
        ' n is the last index, and the outer loop stops one short of it. After each MOYA, only the
        ' first HARI directly followed by a MOYA is marked, and j stops at n - 1 so that j + 1
        ' stays in range. Example: MOYA, HARI, MOYA gives n = 2, and i = 0 finds the HARI at j = 1
        ' with a MOYA at 2, so that HARI is marked. An empty array skips both loops.
        Dim n As Integer = spm.Length - 1
        For i As Integer = 0 To n - 1
            If spm(i).member = TaoMember.MOYA Then
                '次の母屋を探す
                For j As Integer = i + 1 To n - 1
                    If spm(j).member = TaoMember.HARI Then
                        '次が母屋ならしきり
                        If spm(j + 1).member = TaoMember.MOYA Then
                            spm(j).member = TaoMember.NONMEM
                            Exit For
                        End If
                    End If
                Next

            End If
        Next
        ' SuportClipMemberClean turns the marked array into the returned result.
        Dim su As SuportClipMember() = SuportClipMemberClean(spm)
        Return su
    End Function
    ''' <summary>
    ''' 母屋、桁の会社条件による部材の選択
    ''' </summary>
    Friend Function MoyaGerdDel(ByVal sup() As SuportMember) As SuportMember()
        ' When both MOYA and HARI entries are present, every HARI entry is marked NONMEM; e.g. two
        ' MOYA and one HARI leave only the two MOYA.
        Dim moyascunt As Integer = 0
        Dim gerdcount As Integer = 0
        '母屋部材が存在するときは桁を削除
        For i As Integer = 0 To sup.Length - 1
            Select Case sup(i).member
                Case TaoMember.MOYA
                    moyascunt += 1
                Case TaoMember.HARI
                    gerdcount += 1
            End Select
        Next
        If moyascunt > 0 AndAlso gerdcount > 0 Then
            For i As Integer = 0 To sup.Length - 1
                If sup(i).member = TaoMember.HARI Then
                    sup(i).member = TaoMember.NONMEM
                End If
            Next
        End If
        '廃部材を取り除いて終了
        Dim su() As SuportMember
        ' Compaction runs only when at least one HARI entry was counted; otherwise sup is returned
        ' as it is, including any entries already marked NONMEM.
        If gerdcount > 0 Then
            Dim su_idx As Integer = 0
            For i As Integer = 0 To sup.Length - 1
                If sup(i).member <> TaoMember.NONMEM Then
                    ReDim Preserve su(su_idx)
                    su(su_idx) = sup(i)
                    su_idx += 1
                End If
            Next
            sup = su
        End If
        Return sup
    End Function
    ''' <summary>
    ''' デバック用
    ''' </summary>
    Public Sub MoyaSearchTest(ByVal kaino As Integer)
        ' g_yane rows are indexed from floor kaino + 1, the same floor number passed to the
        ' searches below.
        Dim kaiindex As Integer = kaino + 1 - g_MemberProp(TaoMember.YANE).FirstKai
        Dim finp, ffinp As PointF
        Dim fhoukou As Integer
        Dim suplist() As SuportMember

        Dim txt1 As String = ""
        Dim txt2 As String
        For i As Integer = 0 To g_yane.GetLength(1) - 1
            finp = g_yane(kaiindex, i).Pos1
            If finp.X = 0 Then Exit For
            ffinp = g_yane(kaiindex, i).Pos2
            '向きのチェック
            fhoukou = Houkou(finp, ffinp)
            ' Lines whose direction is HoukouUPRIGHT search AW members; every other direction
            ' searches AN.
            If fhoukou = TaoHoukou.HoukouUPRIGHT Then
                fhoukou = TaoHouko.AW
            Else
                fhoukou = TaoHouko.AN
            End If
            suplist = RectMoyaSearch(finp, ffinp, kaino + 1, fhoukou)
            If suplist.Length = 0 Then suplist = RectGerdSearch(finp, ffinp, kaino + 1, fhoukou)
            ' Each line's result is labelled with its 1-based column number, followed by one
            ' ToString line per member found.
            txt2 = "YANE" & (i + 1).ToString & " : " & SuportMemberAns(suplist)
            txt1 = txt1 & txt2
        Next

        MessageFormShow(kaino.ToString & "F 屋根支持材", txt1, My.Forms.Taomainin, False)
    End Sub
    ''' <summary>
    ''' Joins each member's ToString with a CRLF after every item; an empty array gives an empty
    ''' string.
    ''' </summary>
    Private Function SuportMemberAns(ByVal spm() As SuportMember) As String
        Dim answer As String = ""
        For i As Integer = 0 To spm.Length - 1
            answer = answer & spm(i).ToString & vbCrLf
        Next
        Return answer
    End Function
End Module
