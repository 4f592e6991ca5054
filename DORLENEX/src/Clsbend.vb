Option Compare Text
Option Explicit On
Imports zenteNix
Imports zenteNix.taogrfx
Imports zenteNix.taovalue
Imports TAO_PRINT

''' <summary>
''' Finds bearing and partial walls that stand on beams with no column or wall under one end, finds
''' the beams below them, groups walls that share a line, and computes column axial forces, beam
''' deflections and the rigidity reduction factor Cr for each group. BendWallInit, run by both
''' constructors, loads the settings. BendEwallSet, run by Calc, fills walls, beams and group data
''' in a fixed order. BendBeamCalc can deepen beams until Cr passes the limit, and BendBeamWallOut
''' prints the results.
''' </summary>
Public Class Clsbend
    Implements IDisposable

    ''' <summary>
    ''' Heading text that BendWallHanrei prints first, naming the reference book whose formulas the
    ''' printed explanation follows.
    ''' </summary>
    Private Const W_CENTER_BOOK = "参考図書：(財)日本住宅・木材技術センター発行「木造軸組工法住宅の許容応力度設計」(2017年版)"

    ''' <summary>
    ''' Walls that bend a beam, grown one entry at a time by BendWallAdd. Only entries 0 to
    ''' m_bendwallcount - 1 are valid, and other arrays refer to them by this 0-based index.
    ''' </summary>
    Private m_bendewall() As BendWall
    ''' <summary>
    ''' Stays -1 until BendEwallSet runs.
    ''' </summary>
    Private m_bendwallcount As Integer = -1
    ''' <summary>
    ''' Primary beams crossed by the walls, added by AddBendGerd without duplicates. The wall fields
    ''' bendgirdindex1 and bendgirdindex2, and the group beam lists, hold indices into this array.
    ''' </summary>
    Private m_bendgird() As BendGird
    Private m_bendgirdcount As Integer
    ''' <summary>
    ''' One entry per wall group. MakeData sizes it from m_calccount, and it is first filled in
    ''' group order (group number minus 1). BendBeamWallOut later reorders it with CalcDataSort.
    ''' </summary>
    Private m_bendcalcdata() As BendCalcData
    Private m_calccount As Integer
    ''' <summary>
    ''' Secondary beams found at the ends of each group's support list. The combined index used by
    ''' BendGirdPropSet, BendGirdData and GerdSelectDraw places them after the m_bendgirdcount
    ''' primary beams.
    ''' </summary>
    Private m_secongird() As SecondGerd
    Private m_secondgirdcount As Integer
    ''' <summary>
    ''' Indices of walls whose Cr is 1 in both directions, gathered by GerdRigitySet. BendWallData
    ''' hands this same list object to its caller, and only BendWallInit clears it.
    ''' </summary>
    Private m_ewallrigity As New ArrayList
    ''' <summary>
    ''' Indices of beams that carry at least one such wall, filled by GerdRigitySet and handed to
    ''' callers of BendGirdData as the same list object.
    ''' </summary>
    Private m_gerdrigity As New ArrayList
    Private mCalcFlag As Integer    '再計算フラグ
    ''' <summary>
    ''' Holds the sum of mEP0 and mEp1. The checks in this class test mEP0 + mEp1 directly, and a
    ''' positive sum turns on the partial-wall scans.
    ''' </summary>
    Private mEp As Integer
    ''' <summary>
    ''' Both settings are read from g_appdata in BendWallInit. When either is positive,
    ''' BendEwallSet, BendTrue and UnderHinWall also consider partial walls.
    ''' </summary>
    Private mEP0 As Integer
    Private mEp1 As Integer
    ''' <summary>
    ''' Lowest floor that BendEwallSet scans, set in BendWallInit to WoodStartKai() + 1.
    ''' </summary>
    Private m_startkai As Integer   '1Fまたは2F
    Private mUnderCheck As Integer
    Private mBHCalc As Integer      '柱軸力計算式出力
    Private mK120 As Integer        'K120式の使用
    Private mK120H As Integer       'K120 h2=h1-1とする

    ''' <summary>
    ''' When this is 1, UnderWall accepts only walls whose board value from BendEWallTrue is
    ''' positive. UnderHinWall then accepts only partial walls whose window height from
    ''' BendPWallTrue is 0.
    ''' </summary>
    Friend m_bendwall As Integer = g_appdata.g_bendwall    '出力値１のとき曲げある
    ''' <summary>
    ''' BendWallInit replaces this value with g_bendmin.
    ''' </summary>
    Friend m_minck As Single = 0.5        '剛性低減係数最小値
    ''' <summary>
    ''' Reloaded from g_bendallout by BendWallInit. When it is 1, BendBeamWallOut also prints groups
    ''' with status 2, and BendWallHanrei leaves out the note about skipped continuous walls.
    ''' </summary>
    Friend m_bendall As Integer = 0     '全出力

    'タイトル図面出力
    Private Const ZU_LEFT As Single = 10
    Private Const B2L_LEFT As Single = 70
    Private Const B2R_LEFT As Single = 130

    Private m_owner As Form = Nothing

    ''' <summary>
    ''' One wall that bends a beam. Walls are built by BendWallAdd, linked to beams by
    ''' BendWallSupportGerd, grouped by BendWallGroup, and given their ratios and rigity by
    ''' RigityReductionCalc.
    ''' </summary>
    Public Structure BendWall
        Public kaino As Integer
        Public ewall As Integer         '通し壁のとき，1から始まる
        Public pwall As Integer         '通し壁のとき，1から始まる
        Public pos1 As PointF
        Public pos2 As PointF
        Public group As Integer         'グルーピング番号
        Public value1 As Single         '単純梁係数
        Public value2 As Single         '   同上
        Public rigity As Boolean        '単純梁係数による剛性低減
        Public ratio1 As Single         '剛性低減係数
        Public ratio2 As Single         '剛性低減係数
        Public ratiosiki1 As String     '低減係数計算式
        Public ratiosiki2 As String     '低減係数計算式
        ''' <summary>
        ''' Both beam indices stay 0 when no beam is found under the wall, so 0 is also the value
        ''' read for such a wall.
        ''' </summary>
        Public bendgirdindex1 As Integer    '梁上壁を支えている梁のインデックス
        Public bendgirdindex2 As Integer    '　　　　〃　　　　　右側

        ''' <summary>
        ''' Builds a comma-separated row. A "*" after the group number marks a wall with no
        ''' reduction.
        ''' </summary>
        Friend Function BendWallData() As String
            Dim sdata As String

            sdata = Me.kaino.ToString("0") + ","
            sdata += Me.ewall.ToString("0") + ","
            sdata += Me.pwall.ToString("0") + ","
            ' Each end is written as two grid-line names, X first and then Y, taken from JikuNameX
            ' and JikuNameY.
            Dim sjikuname As String = JikuNameX(Me.pos1.X)
            sdata += sjikuname + ","
            sjikuname = JikuNameY(Me.pos1.Y)
            sdata += sjikuname + ","
            sjikuname = JikuNameX(Me.pos2.X)
            sdata += sjikuname + ","
            sjikuname = JikuNameY(Me.pos2.Y)
            sdata += sjikuname + ","
            ' The column order is floor, bearing wall number, partial wall number, four grid
            ' names, value1, value2, ratio1, ratio2 and group. The numbers use three decimals.
            sdata += Me.value1.ToString("0.000") + ","
            sdata += Me.value2.ToString("0.000") + ","
            sdata += Me.ratio1.ToString("0.000") + ","
            sdata += Me.ratio2.ToString("0.000")
            sdata += "," + Me.group.ToString
            If Me.rigity = False Then
                sdata += "*"
            End If
            Return sdata
        End Function
    End Structure

    ''' <summary>
    ''' One primary beam under a bending wall. index is the beam number plus 1, and gb, gd and
    ''' jyusyu are copied from the member table. ei and young are refreshed by GroupGirdProperty,
    ''' and BendGerdHeiUp raises gd and ei.
    ''' </summary>
    Public Structure BendGird
        Public kaino As Integer
        Public member As TaoMember
        Public pos1 As PointF
        Public pos2 As PointF
        Public index As Integer
        Public sup1 As Support
        Public sup2 As Support
        Public gb As Integer
        Public gd As Integer
        Public jyusyu As Integer
        Public ei As Single
        Public young As Single
        ''' <summary>
        ''' BendGirdOnWallList first stores bearing walls as plain indices and partial-only walls as
        ''' -(index + 1). BendGerdOnWall later replaces the whole list with plain indices taken from
        ''' the wall-to-beam links.
        ''' </summary>
        Public bendwall() As Integer        'インデックス　壁の値とは1づれ
        Public gsup() As Support            '梁上の仕口
        Public group As Integer             'グルーピング番号
        Public rigity As Boolean            '単純梁係数による剛性低減
        ''' <summary>
        ''' Builds one comma-separated row in the same column layout as SecondGerd.GirdData, plus
        ''' the wall list and the group number. A "*" is appended when rigity is False.
        ''' </summary>
        Public Function GirdData() As String
            Dim sdata As String
            Dim swalldata As String = ""
            Dim sjikuname As String

            ' A missing or empty wall list leaves the wall column empty, but the row keeps its
            ' comma, so every row has the same number of columns.
            If Not Me.bendwall Is Nothing Then
                If Me.bendwall.Length > 0 Then
                    Dim stemp(Me.bendwall.Length - 1) As String
                    Dim t As Integer

                    For t = 0 To Me.bendwall.Length - 1
                        ' Wall indices are printed from 1.
                        stemp(t) = (Me.bendwall(t) + 1).ToString
                    Next
                    swalldata = Join(stemp, " ")
                End If
            End If
            sdata = Me.kaino.ToString("0") + ","
            sdata += Me.index.ToString("0") + ","
            sjikuname = JikuNameX(Me.pos1.X)
            sdata += sjikuname + ","
            sjikuname = JikuNameY(Me.pos1.Y)
            sdata += sjikuname + ","
            sjikuname = JikuNameX(Me.pos2.X)
            sdata += sjikuname + ","
            sjikuname = JikuNameY(Me.pos2.Y)
            sdata += sjikuname + ","
            sdata += Me.gb.ToString("0") + ","
            sdata += Me.gd.ToString("0") + ","
            sdata += Me.jyusyu.ToString("0") + ","
            ' The member enum is written as its numeric code, not its name.
            sdata += CInt(Me.member).ToString + ","
            sdata += swalldata
            sdata += "," + Me.group.ToString
            If Me.rigity = False Then
                sdata += "*"
            End If
            Return sdata
        End Function
    End Structure

    '曲げスパンの荷重条件と柱軸力
    Public Structure BendCalcData
        ''' <summary>
        ''' Set from the first wall of the group, both in GroupWallSet and in GroupColmPos, so a
        ''' group holds walls of one floor.
        ''' </summary>
        Public kaino As Integer
        ''' <summary>
        ''' Holds Integer indices into m_bendewall. GroupColmPos rebuilds it from the walls whose
        ''' group matches, and CType with ToArray turns it back into an array where needed.
        ''' </summary>
        Public bendwall As ArrayList    '梁上耐力壁
        ''' <summary>
        ''' Holds Integer indices into m_bendgird for the beams whose group matches, written by
        ''' GroupGirdProperty.
        ''' </summary>
        Public gerd As ArrayList        '剛性低減計算対象梁
        ''' <summary>
        ''' The distinct supports of the group's beams, in collection order. pos1 and pos2 are
        ''' copies of the first and last positions.
        ''' </summary>
        Public sup() As Support         '荷重条件
        ''' <summary>
        ''' Entries appear in order of first appearance and are not sorted. colmn1, colmn2, delta1,
        ''' delta2, deltasiki1 and deltasiki2 share these indices.
        ''' </summary>
        Public colmpos() As Single      '柱座標(スパン始点までの距離 mm)
        Public sujikai As Boolean       '正負使い分け
        ''' <summary>
        ''' colmn1 holds each column's force for loading in the positive direction, and colmn2 holds
        ''' it for the reverse direction. Both are filled by ColmNAns through ColmNValueCalc.
        ''' </summary>
        Public colmn1() As Single       '柱軸力集中荷重 N単位
        Public colmn2() As Single
        ''' <summary>
        ''' Filled per span by TawamiCalc: direction 1 writes delta1 from colmn1, and direction 2
        ''' writes delta2 from colmn2. A column on a shared support keeps the value from the later
        ''' span.
        ''' </summary>
        Public delta1() As Single       '梁のたわみ
        Public delta2() As Single
        Public deltasiki1() As String   '計算式文字列
        Public deltasiki2() As String
        Public pos1 As PointF
        Public pos2 As PointF
        Public toori As String          '通り名
        Public icomment As String       '低減係数根拠
        Public nonrigity As Integer
        ''' <summary>
        ''' The smallest Cr over all walls and both directions, written by RigityReductionCalc.
        ''' BendBeamCalc compares it with the limit.
        ''' </summary>
        Public minrigit As Single       '単純梁係数の最小値

        ''' <summary>
        ''' Builds a multi-line text of the group's wall and beam indices, support positions, column
        ''' distances and end points, without changing the group.
        ''' </summary>
        Public Function BendCalcDataString() As String
            Dim s As String
            Dim sg() As String, sallg As String

            sg = TaoValue.IntegerArray2Strings(Me.bendwall)
            sallg = Join(sg, " ")
            s = Me.kaino.ToString + "F  bendwall=" + sallg + vbCrLf
            sallg = Join(TaoValue.IntegerArray2Strings(Me.gerd), " ")
            s += "gerd=" + sallg + vbCrLf
            sallg = ""
            Dim i As Integer
            For i = 0 To Me.sup.Length - 1
                sallg += Me.sup(i).pos.ToString + " "
            Next
            s += "Support=" + sallg + vbCrLf
            sallg = TaoValue.SingleArr2String(Me.colmpos, " ")
            s += "colmpos=" + sallg + vbCrLf
            s += "始点=" + Me.pos1.ToString + vbCrLf
            s += "終点=" + Me.pos2.ToString + vbCrLf
            Return s
        End Function
    End Structure

    '２次梁(単純梁で解く梁）
    Public Structure SecondGerd
        ''' <summary>
        ''' A beam that appears as the first or last support of a group's support list. It is added
        ''' by SecondGerdAdd and keyed by floor, member and stored index.
        ''' </summary>
        Public kaino As Integer
        Public member As TaoMember
        Public pos1 As PointF
        Public pos2 As PointF
        Public index As Integer
        Public gb As Integer
        Public gd As Integer
        Public jyusyu As Integer
        Public ei As Single
        Public firstnoa() As Integer        '始点側1次梁番号
        Public firstnob() As Integer        '終点側1次梁番号
        ''' <summary>
        ''' Each position is the point of a group's support list that lies on this beam. A position
        ''' is added once, even when several groups end on it.
        ''' </summary>
        Public suppos As ArrayList          '基点座標(1次梁スパン内)
        Public sup1 As Support
        Public sup2 As Support

        ''' <summary>
        ''' Uses the same layout as BendGird.GirdData, but the wall column is always empty and no
        ''' group column follows, so the row ends with a comma.
        ''' </summary>
        Public Function GirdData() As String
            Dim sdata As String
            Dim swalldata As String = ""
            Dim sjikuname As String

            sdata = Me.kaino.ToString("0") + ","
            sdata += Me.index.ToString("0") + ","
            sjikuname = JikuNameX(Me.pos1.X)
            sdata += sjikuname + ","
            sjikuname = JikuNameY(Me.pos1.Y)
            sdata += sjikuname + ","
            sjikuname = JikuNameX(Me.pos2.X)
            sdata += sjikuname + ","
            sjikuname = JikuNameY(Me.pos2.Y)
            sdata += sjikuname + ","
            sdata += Me.gb.ToString("0") + ","
            sdata += Me.gd.ToString("0") + ","
            sdata += Me.jyusyu.ToString("0") + ","
            sdata += CInt(Me.member).ToString + ","
            sdata += swalldata
            sdata += ","
            Return sdata
        End Function
    End Structure

    'ローカル関数
    Public Function BendEwallSet() As Integer
        ' Scans the floors for walls with an unsupported end, finds the beams that cross them,
        ' gives those beams their supports, and builds the group data. It returns the wall count,
        ' or minus that count when walls exist but no beam was found under them; MakeBendCalcData
        ' is then skipped. With no walls it still runs MakeBendCalcData, which then produces no
        ' groups.
        Dim kai As Integer      '階
        Dim i As Integer        '変数
        Dim leftcno As Integer      '柱位置あり
        Dim rightcno As Integer
        Dim p1 As PointF
        Dim p2 As PointF
        Dim index As Integer

        Dim startkai As Integer = g_totalkaisuu
        ' BendWallInit sets -1 for "not yet run"; from here on, 0 means no wall was found.
        m_bendwallcount = 0
        'まず梁上下の有り無し壁を検索
        m_bendgirdcount = 0
        ' Floors run from the top floor down to m_startkai. On each floor the bearing walls are
        ' listed before the partial walls.
        For kai = g_totalkaisuu To m_startkai Step -1  '最下階の壁はない,2012.03.05 if 1にすると2FL専用になる
            '耐力壁が連床のときコーナーのみ梁があることがある'2012.04.10
            For i = 0 To g_ewall.GetLength(1) - 1
                With g_ewall(kai - 1, i)
                    ' The first entry with Pos1.X = 0 ends the used rows for this floor.
                    If .Pos1.X = 0 Then
                        Exit For
                    End If
                    p1 = .Pos1
                    p2 = .Pos2
                    ' BendTrue writes both end results through its ByRef arguments. A negative
                    ' value means that end has neither a column nor an accepted wall below it.
                    index = BendTrue(kai, p1, p2, leftcno, rightcno)
                    ' A wall is taken when either end lacks support; the value BendTrue returns is
                    ' not used.
                    If leftcno < 0 Or rightcno < 0 Then
                        BendWallAdd(kai, TaoMember.EWALL, i, p1, p2)
                    End If
                End With
            Next
            ' Partial walls are scanned only when a partial-wall setting is on.
            If mEP0 + mEp1 > 0 Then
                For i = 0 To g_pewall.GetLength(1) - 1
                    With g_pewall(kai - 1, i)
                        If .Pos1.X = 0 Then
                            Exit For
                        End If
                        p1 = .Pos1
                        p2 = .Pos2
                        index = BendTrue(kai, p1, p2, leftcno, rightcno)
                        If leftcno < 0 Or rightcno < 0 Then
                            ' A partial wall on the same line as a bearing wall already listed for
                            ' this floor is merged into that entry's pwall. This needs the bearing
                            ' wall loop for the floor to run first.
                            Dim ei As Integer = HinwallSameEwall(kai, p1, p2)
                            If ei = -1 Then
                                BendWallAdd(kai, TaoMember.PEWALL, i, p1, p2)
                            Else
                                BendHinWallAdd(kai, ei, i)
                            End If
                        End If
                    End With
                Next
            End If
        Next
        If m_bendwallcount > 0 Then
            ' BendWallGird returns the number of primary beams found. For example, three walls
            ' with no beam under any of them give a return value of -3.
            If BendWallGird() <= 0 Then
                Return -1 * m_bendwallcount
            End If
            ' Fills each beam's wall list and support list, and trims the supports to the wall
            ' range. The beam array must already be complete.
            BendGirdSupport()
        End If
        '曲げを受ける耐力壁の集計
        MakeBendCalcData() '2FL用も作る
        Return m_bendwallcount
    End Function

    ''' <summary>
    ''' ewall and pwall are stored from 1, so 0 means "not this kind". The array grows by one per
    ''' call.
    ''' </summary>
    Private Sub BendWallAdd(ByVal kaino As Integer, ByVal member As TaoMember, ByVal index As Integer, ByVal p1 As PointF, ByVal p2 As PointF)

        ' m_bendwallcount is the next free slot here, so BendEwallSet has to reset it from -1 to 0
        ' before the first add.
        ReDim Preserve m_bendewall(m_bendwallcount)
        With m_bendewall(m_bendwallcount)
            .kaino = kaino
            If member = TaoMember.EWALL Then
                .ewall = index + 1
            ElseIf member = TaoMember.PEWALL Then
                .pwall = index + 1
            End If
            .pos1 = p1
            .pos2 = p2
        End With
        m_bendwallcount += 1
    End Sub

    ''' <summary>
    ''' Returns the entry index, or -1 when no entry on that floor has the bearing wall eindex.
    ''' </summary>
    Private Function BendHinWallAdd(ByVal kaino As Integer, ByVal eindex As Integer, ByVal hinindex As Integer) As Integer
        ' If more than one partial wall merges into the same bearing entry, the last one's number
        ' replaces the earlier ones.
        Dim ubw As BendWall
        Dim i As Integer

        For i = 0 To m_bendwallcount - 1
            ubw = m_bendewall(i)
            If ubw.kaino = kaino Then
                If ubw.ewall - 1 = eindex Then
                    m_bendewall(i).pwall = hinindex + 1
                    Return i
                End If
            End If
        Next
        Return -1
    End Function

    '梁上耐力壁が曲げ関係ある耐力壁かの判定  2009.04.08
    Private Function BendTrue(ByVal kaino As Integer, ByVal p1 As PointF, ByVal p2 As PointF, ByRef leftcno As Integer, ByRef rightcno As Integer) As Integer
        ' Decides for each end of a wall whether something carries it from below. An end counts as
        ' carried when a column is found under it or when an accepted wall below contains that
        ' point; a carried end is set to 0 unless it already holds a column number. The function
        ' returns 1 only when both ends are carried, and the callers act on the ByRef results.
        Dim underno As Integer  '下部壁

        '位置の直上下に柱があるか
        leftcno = SearchColmUpperPos(kaino - 1, p1)
        rightcno = SearchColmUpperPos(kaino - 1, p2)
        If leftcno < 0 Then
            underno = UnderWall(kaino - 2, p1)
            If underno >= 0 Then
                ' On the third floor of a wooden structure, a wall on the second floor counts only
                ' when a wall also stands at the same point on the first floor.
                If kaino = 3 AndAlso g_appdata.g_mixstruct = MIXSTRUCT.WOOD Then
                    underno = UnderWall(0, p1)
                    If underno >= 0 Then
                        leftcno = 0
                    End If
                Else
                    leftcno = 0
                End If
            ElseIf mEP0 + mEp1 > 0 Then
                If kaino = 3 AndAlso g_appdata.g_mixstruct = MIXSTRUCT.WOOD Then
                    underno = UnderHinWall(0, p1)
                    If underno >= 0 Then
                        leftcno = 0
                    End If
                Else
                    leftcno = 0
                End If
            End If
        ElseIf kaino = 3 Then
            leftcno = SearchColmUpperPos(1, p1)
            If leftcno = -1 Then
                underno = UnderWall(0, p1)
                If underno >= 0 Then
                    leftcno = 0
                Else
                    If mEP0 + mEp1 > 0 Then
                        underno = UnderHinWall(0, p1)
                        If underno >= 0 Then
                            leftcno = 0
                        End If
                    End If
                End If
            End If
        End If
        If rightcno < 0 Then
            underno = UnderWall(kaino - 2, p2)
            If underno >= 0 Then
                If kaino = 3 AndAlso g_appdata.g_mixstruct = MIXSTRUCT.WOOD Then
                    underno = UnderWall(0, p2)
                    If underno >= 0 Then
                        rightcno = 0
                    End If
                Else
                    rightcno = 0
                End If
            ElseIf mEP0 + mEp1 > 0 Then
                If kaino = 3 AndAlso g_appdata.g_mixstruct = MIXSTRUCT.WOOD Then
                    underno = UnderHinWall(0, p2)
                    If underno >= 0 Then
                        rightcno = 0
                    End If
                Else
                    rightcno = 0
                End If
            End If
        ElseIf kaino = 3 Then
            rightcno = SearchColmUpperPos(1, p2)
            If rightcno = -1 Then
                underno = UnderWall(0, p2)
                If underno >= 0 Then
                    rightcno = 0
                Else
                    If mEP0 + mEp1 > 0 Then
                        underno = UnderHinWall(0, p2)
                        If underno >= 0 Then
                            rightcno = 0
                        End If
                    End If
                End If
            End If
        End If
        If leftcno >= 0 AndAlso rightcno >= 0 Then
            Return 1
        Else
            Return 0
        End If
    End Function

    '曲げる影響を受ける梁を求める
    Public Function BendWallGird() As Integer
        ' Collects the primary beams under every listed wall through FirstBendGerd and returns how
        ' many were gathered. With no walls it returns 0 at once.
        Dim i As Integer
        Dim kaino As Integer
        Dim eno As Integer, pno As Integer

        If m_bendwallcount = 0 Then
            Return 0
        End If
        For i = 0 To m_bendwallcount - 1
            kaino = m_bendewall(i).kaino
            eno = m_bendewall(i).ewall
            pno = m_bendewall(i).pwall
            ' AddBendGerd drops a beam that was already added, so walls that share a beam add it
            ' only once.
            FirstBendGerd(kaino, eno, pno)
        Next
        Return m_bendgirdcount
    End Function

    '曲げ影響を受ける梁１次梁分　2009.06.30 
    Private Sub FirstBendGerd(ByVal kaino As Integer, ByVal eno As Integer, ByVal pno As Integer)
        ' Looks up the wall's member data from the bearing-wall or partial-wall table.
        ' LineLoadmemberSearch then lists the members that cross its line, and each one is handed
        ' to AddBendGerd.
        Dim loadstruct As TaoLoadMember
        Dim memberlist As ArrayList = New ArrayList
        Dim scount As Integer
        Dim start As Integer

        ' eno and pno start at 1, and 0 means absent.
        If eno > 0 Then
            loadstruct = g_ewall(kaino - 1, eno - 1)
        ElseIf pno > 0 Then
            loadstruct = g_pewall(kaino - 1, pno - 1)
        Else
            Exit Sub
        End If
        scount = LineLoadmemberSearch(loadstruct, kaino, memberlist)
        ' The search is skipped when it reports zero hits or returns fewer than two items.
        If scount = 0 OrElse memberlist.Count < 2 Then
            '単純梁を横切る梁がない
            Exit Sub
        End If
        ' memberlist is read as triples; only the member and the number of each triple are used.
        For start = 0 To memberlist.Count - 1 Step 3
            AddBendGerd(kaino, CInt(memberlist(start)), CInt(memberlist(start + 1)))
        Next
    End Sub

    ''' <summary>
    ''' Sorts in four passes: by load direction, by position across the primary axis, by floor with
    ''' the higher floor first, then by position along the secondary axis. Each pass swaps the entry
    ''' at start with the last later entry that should come before it. houkoulist is swapped in step
    ''' so it stays aligned. After this sort m_bendcalcdata(i) no longer matches group number i + 1,
    ''' so code that indexes by group - 1 must run before it.
    ''' </summary>
    Private Sub CalcDataSort()

        Dim kaino As Integer
        Dim index As Integer
        Dim count As Integer
        Dim simen As Integer
        Dim i As Integer
        ' Holds the direction code from Houkou for each group. It is swapped together with the
        ' groups so that both stay aligned.
        Dim houkoulist(m_calccount - 1) As Integer 'タイプの配列
        Dim spos As Single
        Dim sg As String

        count = m_calccount
        For i = 0 To m_calccount - 1
            houkoulist(i) = Houkou(m_bendcalcdata(i).pos1, m_bendcalcdata(i).pos2)
        Next

        '主方向で並び替え
        Dim start As Integer, ii As Integer
        ' In this pass index tracks the smallest direction code seen so far, so the codes end up
        ' in ascending order. For example, codes 2, 1, 2 become 1, 2, 2.
        For start = 0 To count - 2

            simen = houkoulist(start)
            index = start
            For ii = start + 1 To count - 1
                If houkoulist(index) > houkoulist(ii) Then
                    index = ii  'インデックスのスワップ　'2012.02.01
                End If
            Next
            If index > start Then
                Swap(houkoulist(start), houkoulist(index))
                SwapCalcData(m_bendcalcdata(start), m_bendcalcdata(index))
            End If
        Next

        '主方向が同じで位置順に並び替え
        For start = 0 To count - 2
            simen = houkoulist(start)
            index = start
            If simen = 1 Then
                ' Direction 1 orders by X and any other direction by Y; the fourth pass uses the
                ' other axis.
                spos = m_bendcalcdata(start).pos1.X
            Else
                spos = m_bendcalcdata(start).pos1.Y
            End If
            For ii = start + 1 To count - 1
                If simen = houkoulist(ii) Then
                    If simen = 1 Then
                        If SingleCompare(spos, m_bendcalcdata(ii).pos1.X) = 1 Then
                            index = ii
                        End If
                    Else
                        If SingleCompare(spos, m_bendcalcdata(ii).pos1.Y) = 1 Then
                            index = ii
                        End If
                    End If
                End If
            Next
            If index > start Then
                Swap(houkoulist(start), houkoulist(index))
                SwapCalcData(m_bendcalcdata(start), m_bendcalcdata(index))
            End If
        Next

        '主方向位置が同じで主階順に並び替え
        For start = 0 To count - 2
            kaino = m_bendcalcdata(start).kaino
            index = start
            simen = houkoulist(start)
            sg = m_bendcalcdata(start).toori
            For ii = start + 1 To count - 1
                If simen = houkoulist(ii) AndAlso sg = m_bendcalcdata(ii).toori Then
                    ' A higher floor moves forward within the same direction and line.
                    If kaino < m_bendcalcdata(ii).kaino Then
                        index = ii
                    End If
                End If
            Next
            If index > start Then
                Swap(houkoulist(start), houkoulist(index))
                SwapCalcData(m_bendcalcdata(start), m_bendcalcdata(index))
            End If
        Next

        '副方向で挿入　2012.02.01
        For start = 0 To count - 2
            kaino = m_bendcalcdata(start).kaino
            simen = houkoulist(start)
            sg = m_bendcalcdata(start).toori
            If simen = 1 Then
                spos = m_bendcalcdata(start).pos1.Y
            Else
                spos = m_bendcalcdata(start).pos1.X
            End If
            index = start
            For ii = start + 1 To count - 1
                If simen = houkoulist(ii) AndAlso _
                    kaino = m_bendcalcdata(ii).kaino AndAlso sg = m_bendcalcdata(ii).toori Then
                    If simen = 1 Then
                        If SingleCompare(spos, m_bendcalcdata(ii).pos1.Y) = 1 Then
                            index = ii
                        End If
                    Else
                        If SingleCompare(spos, m_bendcalcdata(ii).pos1.X) = 1 Then
                            index = ii
                        End If
                    End If
                End If
            Next
            If index > start Then
                Swap(houkoulist(start), houkoulist(index))
                SwapCalcData(m_bendcalcdata(start), m_bendcalcdata(index))
            End If
        Next
    End Sub

    ''' <summary>
    ''' Swaps the whole structures. The array and ArrayList fields move as references, so nothing
    ''' inside them is copied.
    ''' </summary>
    Private Sub SwapCalcData(ByRef Agird As BendCalcData, ByRef Bgird As BendCalcData)
        Dim savegird As BendCalcData

        savegird = Agird
        Agird = Bgird
        Bgird = savegird
    End Sub


    ''' <summary>
    ''' Adds a beam that crosses a wall unless an entry with the same floor, member and number
    ''' exists. Returns the new count, -1 for a duplicate, and 0 for other members or a failed
    ''' lookup.
    ''' </summary>
    Private Function AddBendGerd(ByVal kaino As Integer, ByVal member As TaoMember, ByVal gno As Integer) As Integer
        ' Checks that the member is a wooden or RC beam that the member table knows, then adds it
        ' with stored index gno + 1 unless the same floor, member and stored index is already
        ' present.
        Dim i As Integer
        Dim gerdstruct As TaoLoadMember
        Dim gerdindex As Integer    '0から始まる
        Dim kaiindex As Integer

        Select Case member
            Case TaoMember.HARI
                ' For a wooden beam, gno is already the 0-based table index; the stored index adds
                ' 1 to it.
                gerdindex = gno
                kaiindex = kaino - 1
            Case TaoMember.RCHARI
                ' RC beam numbers from 1000 up carry an offset that is removed for the lookup. RC
                ' beams are read one floor index lower than wooden beams.
                If gno >= 1000 Then
                    gerdindex = gno - 1000
                Else
                    gerdindex = gno
                End If
                kaiindex = kaino - 2
            Case Else
                Exit Function
        End Select
        ' LoadMemberData has to return the index it was asked for. Any other value means the
        ' lookup failed, and the function ends with its default result of 0.
        If LoadMemberData(member, kaiindex, gerdindex, gerdstruct) <> gerdindex Then
            Exit Function
        End If
        If m_bendgirdcount > 0 Then
            For i = 0 To m_bendgirdcount - 1
                If m_bendgird(i).kaino = kaino Then
                    If m_bendgird(i).member = member Then
                        ' The stored index is gno + 1, so the duplicate test compares against gno
                        ' + 1.
                        If m_bendgird(i).index = gno + 1 Then
                            Return -1
                        End If
                    End If
                End If
            Next
        End If
        ReDim Preserve m_bendgird(m_bendgirdcount)
        With m_bendgird(m_bendgirdcount)
            .kaino = kaino
            .member = member
            ' The stored index is the number plus 1.
            .index = gno + 1
            If member = TaoMember.RCHARI Then
                ' An RC beam keeps only its B value; its width and depth are 0.
                .jyusyu = gerdstruct.B
                .gb = 0
                .gd = 0
            Else
                .jyusyu = gerdstruct.A
                .gb = gerdstruct.B
                .gd = gerdstruct.C
            End If
            .pos1 = gerdstruct.Pos1
            .pos2 = gerdstruct.Pos2
        End With
        m_bendgirdcount += 1
        Return m_bendgirdcount
    End Function

    '剛性低減する梁の基点を求める
    Private Sub BendGirdSupport()
        ' For every primary beam, reads its supports from the member data, collects the walls
        ' whose ends lie on the line between its first and last supports, and trims the support
        ' list to the range those walls cover.
        Dim i As Integer
        Dim kaino As Integer
        Dim member As TaoMember
        Dim gerdno As Integer
        Dim supportstruct() As Support

        For i = 0 To m_bendgirdcount - 1
            kaino = m_bendgird(i).kaino
            member = m_bendgird(i).member
            gerdno = m_bendgird(i).index
            ' This is the stored index, that is the number plus 1. GetBendMemberSupport removes
            ' the 1 again.
            supportstruct = GetBendMemberSupport(kaino, member, gerdno)
            m_bendgird(i).bendwall = BendGirdOnWallList(i, supportstruct)
            ' gsup stays Nothing for a beam with fewer than two supports.
            If supportstruct.Length > 1 Then
                m_bendgird(i).gsup = supportstruct
                ' The array element is passed ByRef, so the trimmed list is written straight into
                ' m_bendgird(i).gsup.
                ValiedBendGirdSupport(m_bendgird(i))
            End If
        Next
    End Sub

    ''' <summary>
    ''' Returns an empty array for other members or a failed lookup.
    ''' </summary>
    Private Function GetBendMemberSupport(ByVal kaino As Integer, ByVal member As TaoMember, ByVal gno As Integer) As Support()
        ' Turns a stored beam index back into a table index. For example, an RC beam stored as
        ' 1005 becomes gno 1004 and table index 4, read at floor index kaino - 2.
        Dim loadstruct As TaoLoadMember
        Dim gerdindex As Integer
        Dim kaiindex As Integer
        Dim supportstruct() As Support

        supportstruct = New Support() {}
        Select Case member
            Case TaoMember.HARI
                gerdindex = gno - 1
                kaiindex = kaino - 1
            Case TaoMember.RCHARI
                gno -= 1
                If gno >= 1000 Then
                    gerdindex = gno - 1000
                Else
                    gerdindex = gno
                End If
                kaiindex = kaino - 2
            Case Else
                Return supportstruct
        End Select
        If LoadMemberData(member, kaiindex, gerdindex, loadstruct) = gerdindex Then
            supportstruct = MemberSupport(kaino, loadstruct, member)
            ' Only third-floor lists are filtered against what stands below.
            If kaino = 3 Then
                SupportValied(supportstruct)
            End If
        End If
        Return supportstruct
    End Function

    ''' <summary>
    ''' Drops column supports of a third-floor beam when no column continues at floor index 1 and no
    ''' wall stands below at index 0. count only tells whether a rebuild pass is needed; the rebuild
    ''' keeps every entry not marked NONMEM.
    ''' </summary>
    Private Sub SupportValied(ByRef sup() As Support)
        Dim count As Integer = sup.Length
        Dim pos As Integer
        Dim i As Integer
        Dim vsup() As Support

        For i = 0 To sup.Length - 1
            If sup(i).member = TaoMember.HASIRA Then
                ' Floor index 1 is the second floor. For example, a middle column support with no
                ' column at index 1 and no wall at index 0 is marked NONMEM and left out of the
                ' rebuilt list.
                pos = SearchColmUpperPos(1, sup(i).pos)
                If pos = -1 Then
                    pos = UnderWall(0, sup(i).pos)
                    If pos = -1 Then
                        sup(i).member = TaoMember.NONMEM
                    End If
                    count -= 1
                End If
            End If
        Next
        If count < sup.Length Then
            vsup = New Support() {}
            Dim j As Integer = 0
            For i = 0 To sup.Length - 1
                If sup(i).member <> TaoMember.NONMEM Then
                    ReDim Preserve vsup(j)
                    vsup(j) = sup(i)
                    j += 1
                End If
            Next
            sup = vsup
        End If
    End Sub

    '2次梁を求める２F用　2010.06.03
    Private Sub SecondBendGerd()
        ' For each group, the first and last supports that are wooden or RC beams become secondary
        ' beams. This reads the sup lists, so it runs after MakeData and needs every group's sup
        ' to be set.
        Dim bcd As BendCalcData
        Dim sup() As Support
        Dim lastindex As Integer
        Dim kaino As Integer
        Dim i As Integer

        For i = 0 To m_calccount - 1
            bcd = m_bendcalcdata(i)
            sup = bcd.sup
            lastindex = sup.Length - 1
            kaino = bcd.kaino
            Select Case sup(0).member
                Case TaoMember.HARI, TaoMember.RCHARI
                    SecondGerdAdd(sup(0), kaino)
            End Select
            Select Case sup(lastindex).member
                Case TaoMember.HARI, TaoMember.RCHARI
                    SecondGerdAdd(sup(lastindex), kaino)
            End Select
        Next
    End Sub

    '2次梁（単純梁として扱う梁）を求める ２F用　2010.06.03
    Private Sub SecondGerdAdd(ByVal sup As Support, ByVal kaino As Integer)
        ' sup.index is used as the beam number. For RC beams the 1000 offset is removed only for
        ' the table lookup, while the stored index is sup.index + 1 with the offset kept.
        Dim gerdstruct As TaoLoadMember
        Dim member As TaoMember
        Dim gerdno As Integer
        Dim kaiindex As Integer
        Dim gerdindex As Integer

        member = sup.member
        gerdindex = sup.index
        '2009.07.02
        Select Case member
            Case TaoMember.HARI
                gerdno = gerdindex
                kaiindex = kaino - 1
            Case TaoMember.RCHARI
                If gerdindex >= 1000 Then
                    gerdno = gerdindex - 1000
                Else
                    gerdno = gerdindex
                End If
                kaiindex = kaino - 2
            Case Else
                Exit Sub
        End Select
        If LoadMemberData(member, kaiindex, gerdno, gerdstruct) <> gerdno Then
            Exit Sub
        End If
        Dim i As Integer, j As Integer
        If m_secondgirdcount > 0 Then
            For i = 0 To m_secondgirdcount - 1
                If m_secongird(i).kaino = kaino AndAlso m_secongird(i).member = member AndAlso _
                    m_secongird(i).index = gerdindex + 1 Then
                    ' An existing entry only gains the new support position.
                    If m_secongird(i).suppos.Contains(sup.pos) = False Then
                        m_secongird(i).suppos.Add(sup.pos)
                    End If
                    Exit Sub
                End If
            Next
        End If
        ReDim Preserve m_secongird(m_secondgirdcount)
        With m_secongird(m_secondgirdcount)
            .suppos = New ArrayList
            .suppos.Add(sup.pos)
            .kaino = kaino
            .member = member
            .index = gerdindex + 1
            If member = TaoMember.RCHARI Then
                .jyusyu = gerdstruct.B
                .gb = 0
                .gd = 0
            Else
                .jyusyu = gerdstruct.A
                .gb = gerdstruct.B
                .gd = gerdstruct.C
            End If
            .pos1 = gerdstruct.Pos1
            .pos2 = gerdstruct.Pos2
        End With
        m_secondgirdcount += 1
    End Sub

    '2Fの梁反力計算
    Private Sub GirdReaction()

    End Sub

    '剛性低減計算のための物件初期設定
    Friend Sub BendGirdPropSet(ByVal index As Integer, ByVal b As Integer, ByVal h As Integer, _
                               ByVal jyusyu As Integer)
        ' index is the combined index, with primary beams first and secondary beams after them.
        ' For example, with four primary beams, index 5 addresses secondary entry 1. The local
        ' copy is updated first, and GerdPropSet then writes the global member table.
        BendGirdDataGirdB(index) = b
        BendGirdDataGirdH(index) = h
        BendGirdDataGirdJyusyu(index) = jyusyu
        GerdPropSet(index, b, h, jyusyu)
    End Sub

    ''' <summary>
    ''' The combined index addresses primary beams below m_bendgirdcount and secondary beams above
    ''' it.
    ''' </summary>
    Private Sub GerdPropSet(ByVal index As Integer, ByVal b As Integer, ByVal h As Integer, _
                            ByVal jyusyu As Integer)
        Dim kaino As Integer
        Dim member As TaoMember
        Dim gno As Integer

        ' Both branches turn the stored floor and index back to 0-based values before the global
        ' tables are written.
        If index < m_bendgirdcount Then
            With m_bendgird(index)
                kaino = .kaino - 1
                member = .member
                gno = .index - 1
            End With
        Else
            With m_secongird(index - m_bendgirdcount)
                kaino = .kaino - 1
                member = .member
                gno = .index - 1
            End With
        End If
        ' kaino here is a floor index; floor index 0 is never written.
        If kaino > 0 AndAlso gno >= 0 Then
            Select Case member
                Case TaoMember.HARI
                    ' A wooden beam takes the material in A, the width in B and the depth in C,
                    ' the same fields AddBendGerd reads.
                    g_gerd(kaino, gno).A = jyusyu
                    g_gerd(kaino, gno).B = b
                    g_gerd(kaino, gno).C = h

                Case TaoMember.RCHARI
                    ' RC beams are stored one floor index lower, as in AddBendGerd.
                    g_rchari(kaino - 1, gno).B = jyusyu
            End Select
        End If
    End Sub

    ''' <summary>
    ''' Reads or writes the width through the combined primary-then-secondary index used by
    ''' BendGirdPropSet.
    ''' </summary>
    Private Property BendGirdDataGirdB(ByVal index As Integer) As Integer
        Get
            If index < m_bendgirdcount Then
                Return m_bendgird(index).gb
            Else
                Return m_secongird(index - m_bendgirdcount).gb
            End If
        End Get
        Set(ByVal value As Integer)
            If index < m_bendgirdcount Then
                m_bendgird(index).gb = value
            Else
                m_secongird(index - m_bendgirdcount).gb = value
            End If
        End Set
    End Property

    Private Property BendGirdDataGirdH(ByVal index As Integer) As Integer
        Get
            If index < m_bendgirdcount Then
                Return m_bendgird(index).gd
            Else
                Return m_secongird(index - m_bendgirdcount).gd
            End If
        End Get
        Set(ByVal value As Integer)
            If index < m_bendgirdcount Then
                m_bendgird(index).gd = value
            Else
                m_secongird(index - m_bendgirdcount).gd = value
            End If
        End Set
    End Property

    Private Property BendGirdDataGirdJyusyu(ByVal index As Integer) As Integer
        Get
            If index < m_bendgirdcount Then
                Return m_bendgird(index).jyusyu
            Else
                Return m_secongird(index - m_bendgirdcount).jyusyu
            End If
        End Get
        Set(ByVal value As Integer)
            If index < m_bendgirdcount Then
                m_bendgird(index).jyusyu = value
            Else
                m_secongird(index - m_bendgirdcount).jyusyu = value
            End If
        End Set
    End Property

    '指定座標の等時下位置耐力壁
    'kaiindex : 0から（階数 - 1 ) 0は1階部
    Public Function UnderWall(ByVal kaiindex As Integer, ByVal pos As PointF) As Integer
        ' Returns the row of the first wall on floor index kaiindex whose line contains pos,
        ' judged by LineAndPoint results from 2 to 6, or -1. Rows stop at the first row whose
        ' Pos1.X is 0.
        Dim kabeno As Integer
        Dim ptn As TaoLINEPOINT

        If kaiindex < 0 Then
            Return -1
        End If
        For kabeno = 0 To g_ewall.GetLength(1) - 1
            With g_ewall(kaiindex, kabeno)
                If .Pos1.X = 0 Then
                    Exit For
                End If
                ptn = LineAndPoint(.Pos1, .Pos2, pos)
                If ptn >= 2 AndAlso ptn <= 6 Then
                    ' With m_bendwall = 1, only a wall whose board value is positive counts as
                    ' standing below.
                    If m_bendwall = 1 Then
                        Dim bn As Integer
                        bn = BendEWallTrue(g_ewall(kaiindex, kabeno).A)
                        If bn > 0 Then
                            Return kabeno
                        End If
                    Else
                        Return kabeno
                    End If
                End If
            End With
        Next
        Return -1
    End Function


    '指定座標の等時下位置柱
    'kaiindex : 0から（階数 - 1 ) 0は1階部
    Public Function UnderHinWall(ByVal kaiindex As Integer, ByVal pos As PointF) As Integer
        ' Searches the partial-wall table in the same way. With m_bendwall = 1, a partial wall
        ' counts only when its window height from BendPWallTrue is 0.
        Dim ppos As Single, kabeno As Integer
        Dim ptn As TaoLINEPOINT

        If kaiindex < 0 Then
            Return -1
        End If
        For kabeno = 0 To g_pewall.GetLength(1) - 1
            With g_pewall(kaiindex, kabeno)
                If .Pos1.X = 0 Then
                    Exit For
                End If
                ptn = LineAndPoint(.Pos1, .Pos2, pos)
                If ptn >= 2 AndAlso ptn <= 6 Then
                    If m_bendwall = 1 Then
                        ppos = BendPWallTrue(g_pewall(kaiindex, kabeno).A)
                        If ppos = 0 Then
                            Return kabeno
                        End If
                    Else
                        Return kabeno
                    End If
                End If
            End With
        Next
        Return -1
    End Function

    '曲げの影響を受ける耐力壁ならTrue 2016.04.14
    Private Function BendEWallTrue(ByVal a As Integer) As Integer

        ' Returns the board value of wall type a from the bearing-wall settings; UnderWall accepts
        ' the wall only when this value is positive.
        Dim index As Integer
        index = g_appdata.g_clsewall.Board(a)
        Return index
    End Function

    '曲げの影響を受ける下部柱なら高さを返す 2016.04.14
    Private Function BendPWallTrue(ByVal a As Integer) As Single

        Dim hei As Single

        ' Returns the window height of partial-wall type a; UnderHinWall accepts the partial wall
        ' only when it is 0.
        hei = g_appdata.g_clshinwall.WindowHei(a)
        Return hei
    End Function

    '剛性低減係数計算------------------------------------------
    Friend ReadOnly Property BendWallCount() As Integer
        Get
            ' Is -1 before BendEwallSet runs, and afterwards the number of walls found.
            Return m_bendwallcount
        End Get
    End Property

    ''' <summary>
    ''' Writes the floor, the wall list and the beam list of one group into slot group - 1. The beam
    ''' list comes from both beam links of each member wall, so it has to run while the slots still
    ''' follow group numbers, before CalcDataSort.
    ''' </summary>
    Private Sub GroupWallSet(ByVal group As Integer)
        Dim i As Integer
        Dim bw As BendWall
        Dim wlist As New ArrayList
        Dim glist As New ArrayList
        Dim kaino As Integer = 0

        For i = 0 To m_bendwallcount - 1
            bw = m_bendewall(i)
            If bw.group = group Then
                If kaino = 0 Then
                    kaino = bw.kaino
                End If
                wlist.Add(i)
                If glist.Contains(bw.bendgirdindex1) = False Then
                    glist.Add(bw.bendgirdindex1)
                End If
                If glist.Contains(bw.bendgirdindex2) = False Then
                    glist.Add(bw.bendgirdindex2)
                End If
            End If
        Next
        m_bendcalcdata(group - 1).kaino = kaino
        m_bendcalcdata(group - 1).bendwall = wlist
        m_bendcalcdata(group - 1).gerd = glist
    End Sub

    '指定梁に載るグループ可能壁を乗せる
    'EW代表符号　+1 = 連続壁,0 = 附壁,-1 = 通し柱による壁
    Private Function BendGirdOnWallList(ByVal bendgirdindex As Integer, ByVal sup() As Support) As Integer()
        ' Lists the walls on the beam's floor that run in the same direction as the line from its
        ' first to its last support and have either end on that line. A bearing wall i is entered
        ' as i, and a partial-only wall as -(i + 1). For example, partial wall entry 0 becomes -1,
        ' so it cannot be mistaken for bearing entry 0.
        Dim supco As Integer = 0
        Dim ghoukou As Integer
        Dim ptn As TaoLINEPOINT
        Dim p1 As PointF, p2 As PointF
        Dim bularraylist As New ArrayList
        Dim lastno As Integer
        Dim hou As Integer
        Dim kai As Integer

        With m_bendgird(bendgirdindex)
            lastno = sup.Length - 1
            p1 = sup(0).pos
            p2 = sup(lastno).pos
            ghoukou = Houkou(p1, p2)
            kai = .kaino
            For supco = 0 To m_bendwallcount - 1
                With m_bendewall(supco)
                    hou = Houkou(m_bendewall(supco).pos1, m_bendewall(supco).pos2)
                    If kai = .kaino AndAlso ghoukou = hou Then
                        'ポイントオンラインなら 2016.04.17
                        ptn = LineAndPoint(p1, p2, m_bendewall(supco).pos2)
                        If ptn >= 2 AndAlso ptn <= 6 Then
                            ' Both ends are tested, and the Contains checks keep a wall from being
                            ' listed twice when both of its ends lie on the beam.
                            If bularraylist.Contains(supco) = False Then
                                If .ewall > 0 Then
                                    bularraylist.Add(supco)
                                Else
                                    If bularraylist.Contains(-(supco + 1)) = False Then
                                        bularraylist.Add(-(supco + 1))
                                    End If
                                End If
                            End If
                        End If
                        ptn = LineAndPoint(p1, p2, m_bendewall(supco).pos1)
                        If ptn >= 2 AndAlso ptn <= 6 Then
                            If bularraylist.Contains(supco) = False Then
                                If .ewall > 0 Then
                                    bularraylist.Add(supco)
                                Else
                                    If bularraylist.Contains(-(supco + 1)) = False Then
                                        bularraylist.Add(-(supco + 1))
                                    End If
                                End If
                            End If
                        End If
                    End If
                End With
            Next
        End With
        ' The ArrayList is converted to a typed Integer array to fit the BendGird.bendwall field.
        Dim tarr() As Integer = CType(bularraylist.ToArray(GetType(Integer)), Integer())
        Return tarr
    End Function

    '梁上荷重条件の始まりと終わりを耐力壁柱の範囲にリセットする 2016.05.15
    Private Sub ValiedBendGirdSupport(ByRef bg As BendGird)

        ' Keeps only the beam supports that span the walls on it. For example, column supports at
        ' 0, 1.82, 3.64 and 5.46 with walls covering 1.82 to 3.64 give ts = 1.82 and tos = 3.64,
        ' so icp = 1 and lastno = 2, and gsup becomes the supports at 1.82 and 3.64.
        Dim sup() As Support
        Dim cno As Integer
        Dim wallry As Integer
        Dim girdsp As Integer
        Dim psup() As Support
        Dim zl As Single
        Dim icp As Integer
        Dim pno As Integer
        Dim lastno As Integer
        Dim i As Integer
        Dim sos As Single   '始点側の梁座標
        Dim eos As Single   '終点側の梁座標
        Dim wallcolmindex As ArrayList
        Dim p As PointF '仕口座標
        Dim ts As Single
        Dim t As Integer
        Dim tos As Single
        Dim zs As Single

        sup = bg.gsup
        girdsp = sup.Length
        ' A beam with two supports, with three supports and a free end, or with four supports and
        ' both ends free is left as it is.
        Select Case girdsp
            Case 2
                Exit Sub
            Case 3
                If sup(0).member = TaoMember.FREE OrElse _
                    sup(girdsp - 1).member = TaoMember.FREE Then
                    Exit Sub
                End If
            Case 4
                If sup(0).member = TaoMember.FREE AndAlso _
                    sup(girdsp - 1).member = TaoMember.FREE Then
                    Exit Sub
                End If
            Case Else
        End Select
        wallcolmindex = New ArrayList
        '梁上暦柱のインデックス作成
        For cno = 0 To bg.bendwall.Length - 1
            wallry = bg.bendwall(cno)
            ' Negative entries are partial-wall indices stored as -(index + 1).
            If wallry < 0 Then
                wallry = -wallry - 1
            End If
            ' Boxed PointF values are compared with Equals, so only ends with exactly the same
            ' coordinates count as one.
            If wallcolmindex.Contains(m_bendewall(wallry).pos1) = False Then
                wallcolmindex.Add(m_bendewall(wallry).pos1)
            End If
            If wallcolmindex.Contains(m_bendewall(wallry).pos2) = False Then
                wallcolmindex.Add(m_bendewall(wallry).pos2)
            End If
        Next
        '耐力壁梁上荷重の両端で連床部分があればはずす
        p = bg.pos1
        ' bg.bendwall must hold at least one wall. ts and tos use the first and last ends in list
        ' order, not the nearest and farthest ends.
        ts = PointPointLength(p, CType((wallcolmindex(0)), PointF))
        tos = PointPointLength(p, CType((wallcolmindex(wallcolmindex.Count - 1)), PointF))
        '梁上仕口で最初にかかっているインデックスを得る
        For pno = 0 To sup.Length - 1
            If sup(pno).member = TaoMember.HASIRA Then
                zs = PointPointLength(p, sup(pno).pos)
                t = SingleCompare(ts, zs)
                ' If ts lies on this column, the column is kept. If ts falls short of it, the trim
                ' steps back one support. A free first end with the first column at index 1 keeps
                ' the free end.
                If t <= 0 Then
                    If pno = 1 AndAlso sup(0).member = TaoMember.FREE Then
                        icp = 0
                    Else
                        If t = -1 Then
                            icp = pno - 1
                        Else
                            icp = pno
                        End If
                    End If
                    Exit For
                End If
            End If
        Next
        '梁上仕口の最終位置を求める
        For pno = icp + 1 To sup.Length - 1
            zs = PointPointLength(p, sup(pno).pos)
            t = SingleCompare(zs, tos)
            If t = 0 Then
                lastno = pno
                Exit For
            ElseIf t = 1 Then
                lastno = pno
                Exit For
            End If
        Next
        ' Nothing lies outside the wall range, so the list stays as it is.
        If icp = 0 AndAlso lastno = sup.Length - 1 Then
            Exit Sub
        End If
        psup = New Support() {}
        Dim sno As Integer = 0
        For t = icp To lastno
            ReDim Preserve psup(sno)
            psup(sno) = sup(t)
            sno += 1
        Next
        bg.gsup = psup
    End Sub

    Friend Sub MakeBendCalcData()
        ' MakeData has to finish first, because SecondBendGerd reads the sup lists it builds.
        MakeData()
        SecondBendGerd()
    End Sub

    ''' <summary>
    ''' The order is required. First come the wall-to-beam links, the beam wall lists, the wall
    ''' groups and the beam groups. Then m_bendcalcdata is sized by m_calccount, followed by
    ''' supports, column positions, axial forces, deflections and Cr, and last the flags that read
    ''' Cr.
    ''' </summary>
    Private Sub MakeData()

        BendWallSupportGerd()
        BendGerdOnWall()    '梁の上にある耐力壁
        BendWallGroup()     'グルーピング
        BendGirdGroup()     '梁もグルーピング
        ' With no groups, m_calccount is 0 and this gives an empty array.
        ReDim m_bendcalcdata(m_calccount - 1)
        GroupGirdProperty()
        GroupColmPos()
        ColmNCalc()
        RigityCalc()
        GerdRigitySet()
    End Sub

    ''' <summary>
    ''' By now BendGerdOnWall has replaced the signed lists with plain wall indices, so wallno is
    ''' never negative. rigity becomes False only when the beam is added to m_gerdrigity during this
    ''' call.
    ''' </summary>
    Private Sub GerdRigitySet()
        Dim i As Integer
        Dim j As Integer
        Dim wallno As Integer

        For i = 0 To m_bendgirdcount - 1
            '梁ごとに壁を処理
            m_bendgird(i).rigity = True
            For j = 0 To m_bendgird(i).bendwall.Length - 1
                wallno = m_bendgird(i).bendwall(j)
                ' A wall's rigity is False when RigityReductionCalc printed "Cr = 1" for both
                ' directions, which means there is no reduction at all.
                If m_bendewall(wallno).rigity = False Then
                    If m_gerdrigity.Contains(i) = False Then
                        m_bendgird(i).rigity = False
                        m_gerdrigity.Add(i)
                    End If
                    If m_ewallrigity.Contains(wallno) = False Then
                        m_ewallrigity.Add(wallno)
                    End If
                End If
            Next
        Next
    End Sub

    '梁上壁の下の梁の確認
    Private Sub BendWallSupportGerd()
        ' Stores, for every wall, the first and last primary beams found under its two ends.
        ' BendGerdOnWall and the grouping steps that follow rely on these links.
        Dim bw As BendWall
        Dim i As Integer
        Dim arr As ArrayList

        For i = 0 To m_bendwallcount - 1
            bw = m_bendewall(i)
            arr = BendWallSupportGerd(bw)
            ' A non-empty list gives its first and last entries. When no beam is found, both indices keep
            ' their current value, which is 0 on a new entry.
            If arr.Count > 0 Then
                m_bendewall(i).bendgirdindex1 = CInt(arr(0))
                m_bendewall(i).bendgirdindex2 = CInt(arr(arr.Count - 1))
            End If
        Next
    End Sub

    '梁上壁の下にある梁を求める
    '上にあれば通りで左右端のポジションがいるはず，でも谷があったらどうする?
    '通り中で小全梁上まで同一として扱う
    Private Function BendWallSupportGerd(ByVal bw As BendWall) As ArrayList
        ' Scans beams on the same floor and in the same direction. The wall start must give a
        ' LineAndPoint result from 2 to 5 on a beam, and the wall end a result from 3 to 6. Once
        ' one beam is listed, the first beam that holds the end is added and the list is returned.
        ' For example, a wall whose two ends lie on the same beam i gives the list {i, i}.
        Dim kaino As Integer = bw.kaino
        Dim bg As BendGird
        Dim list As ArrayList = New ArrayList
        Dim p1 As PointF = bw.pos1
        Dim p2 As PointF = bw.pos2
        Dim ptn As TaoLINEPOINT
        Dim hoh As TaoHoukou
        Dim hou As TaoHoukou

        hou = Houkou(p1, p2)
        For i = 0 To m_bendgirdcount - 1
            bg = m_bendgird(i)
            hoh = Houkou(bg.pos1, bg.pos2)
            If kaino = bg.kaino AndAlso hou = hoh Then
                ptn = LineAndPoint(bg.pos1, bg.pos2, p1)
                If ptn >= 2 AndAlso ptn < 6 Then
                    If Not list.Contains(i) Then
                        list.Add(i)
                    End If
                End If
                ptn = LineAndPoint(bg.pos1, bg.pos2, p2)
                If ptn > 2 AndAlso ptn <= 6 Then
                    If list.Count = 1 Then

                        list.Add(i)
                        Return list
                    End If

                End If
            End If
        Next
        Return list
    End Function

    '梁上にある壁を求める
    Private Sub BendGerdOnWall()
        ' Replaces each beam's signed wall list from BendGirdOnWallList with the walls whose
        ' bendgirdindex1 or bendgirdindex2 points to that beam. This must run after
        ' BendWallSupportGerd.
        Dim dataary() As Integer
        Dim i As Integer

        For i = 0 To m_bendgirdcount - 1
            dataary = BendGerdOnWallIndex(i)
            m_bendgird(i).bendwall = dataary
        Next
    End Sub

    Private Function BendGerdOnWallIndex(ByVal gerdindex As Integer) As Integer()
        Dim kaino As Integer
        Dim bw As BendWall
        Dim i As Integer
        Dim arr As ArrayList = New ArrayList
        Dim tota() As Integer

        ' Only walls on the beam's floor are considered, and a wall linked through both indices is
        ' listed once.
        kaino = m_bendgird(gerdindex).kaino
        For i = 0 To m_bendwallcount - 1
            bw = m_bendewall(i)
            If bw.kaino = kaino Then
                If bw.bendgirdindex1 = gerdindex Then
                    If arr.Contains(i) = False Then
                        arr.Add(i)
                    End If
                End If
                If bw.bendgirdindex2 = gerdindex Then
                    If arr.Contains(i) = False Then
                        arr.Add(i)
                    End If
                End If
            End If
        Next
        tota = CType(arr.ToArray(GetType(Integer)), Integer())
        Return tota
    End Function

    Private Sub GroupInit()
        Dim i As Integer
        ' Resets the group counter and puts every wall back into group 0, which means "not yet
        ' grouped", before BendWallGroup numbers them again.
        m_calccount = 0
        For i = 0 To m_bendwallcount - 1
            m_bendewall(i).group = 0
        Next
    End Sub

    '剛性低減するグルーピングする
    Private Sub BendWallGroup()

        ' Group numbers start at 1, and m_calccount ends as the number of groups; m_bendcalcdata
        ' is later sized and indexed by group - 1. Walls before i are already grouped, so
        ' SameGroupSet adds only later walls.
        Dim i As Integer
        Dim bendw As BendWall
        Dim list As New ArrayList

        GroupInit()
        For i = 0 To m_bendwallcount - 1
            bendw = m_bendewall(i)
            ' Each wall still in group 0 opens a new group, whose number is the incremented
            ' m_calccount.
            If bendw.group = 0 Then
                m_calccount += 1
                m_bendewall(i).group = m_calccount
                SameGroupSet(bendw, i)

            End If
        Next
    End Sub

    ''' <summary>
    ''' Collects walls of the same floor and direction into the current group. A wall joins when its
    ''' start lies exactly at the chain's current end, or when its first beam is one of the seed
    ''' wall's beams; the chain end then moves to its pos2. Walls are visited once in index order,
    ''' so a continuation is found only if it comes after the wall it continues. The beam list is
    ''' built from the seed wall alone.
    ''' </summary>
    Private Sub SameGroupSet(ByVal bendw As BendWall, ByVal index As Integer)

        Dim nw As BendWall
        Dim tposi As PointF = bendw.pos2
        Dim same As Single
        Dim glist As ArrayList
        Dim ss As TaoHoukou
        Dim o As TaoHoukou

        ' The beam list starts with the seed wall's first beam and adds its second beam only when
        ' that beam is different.
        glist = New ArrayList From {bendw.bendgirdindex1}
        With glist
            If .Contains(bendw.bendgirdindex2) = False Then
                .Add(bendw.bendgirdindex2)
            End If
        End With
        ss = Houkou(bendw.pos1, tposi)
        For i = 0 To m_bendwallcount - 1
            If i <> index Then
                nw = m_bendewall(i)
                If nw.group = 0 AndAlso bendw.kaino = nw.kaino Then
                    o = Houkou(nw.pos1, nw.pos2)
                    If ss = o Then
                        same = PointPointLength(tposi, nw.pos1)
                        ' Only an exact zero distance chains; any gap breaks the chain unless the
                        ' beam test below joins the wall.
                        If same = 0 Then
                            m_bendewall(i).group = m_calccount
                            tposi = nw.pos2
                        Else
                            If glist.Contains(nw.bendgirdindex1) Then
                                m_bendewall(i).group = m_calccount
                                tposi = nw.pos2
                            End If
                        End If
                    End If

                End If
            End If
        Next
    End Sub

    '単純梁係数によらない剛性低減係数最小値 2016.05.13
    Friend Sub BendBeamCalc()

        ' For each group, recomputes the column forces, then repeats deflection and Cr with deeper
        ' primary beams until the smallest Cr is above the limit or stops changing. The axial
        ' force text from ColmNAns is not kept here.
        Dim bc As BendCalcData
        Dim tempstr As String = ""
        Dim i As Integer
        Dim minck As Single = m_minck
        Dim ret As Integer
        Dim minrate As Single

        ' The application setting g_bendmin replaces m_minck as the limit here.
        If minck <> g_appdata.g_bendmin Then
            minck = g_appdata.g_bendmin
        End If

        For i = 0 To m_calccount - 1
            bc = m_bendcalcdata(i)
            ret = ColmNAns(bc, tempstr)
            ' The loop ends when the smallest Cr of the group rises above minck or stops changing.
            ' Each pass deepens beams through BendGerdHeiUp. If UpperHei returns the same
            ' depth for every span, the deflections and Cr stay the same from pass to pass.
            Dim prevrate As Single = -1
            Do
                TawamiCalc(bc)
                '剛性低減係数計算
                RigityReductionCalc(bc)
                minrate = bc.minrigit
                ' A Cr equal to the limit does not pass; it has to be strictly greater.
                If SingleCompare(minrate, minck) = 1 Then
                    Exit Do
                End If
                If SingleCompare(minrate, prevrate) = 0 Then
                    Exit Do
                End If
                prevrate = minrate
                BendGerdHeiUp(bc)
            Loop Until SingleCompare(minrate, minck) = 1
            ' bc is a copy of the structure, so the new deflections and minrigit reach the group
            ' only through this write back.
            m_bendcalcdata(i) = bc
        Next
    End Sub

    '一次梁の梁せいをあげる
    Private Sub BendGerdHeiUp(ByRef bc As BendCalcData)
        ' Raises, for every span of the group, the depth of the primary beam found by
        ' BendBeamIndex one step through UpperHei, and recomputes ei from the current width and
        ' the new depth.
        Dim i As Integer
        Dim index As Integer
        Dim gerdhei As Integer
        Dim upperhei As Integer
        Dim b As Integer

        For i = 0 To bc.sup.Length - 2
            '全スパン梁せい変換 '2013.07.02
            index = BendBeamIndex(bc, i)
            If index >= 0 Then
                ' The raised depth and the new ei are kept only in m_bendgird, and young is left
                ' as it was. g_gerd changes only through BendGirdPropSet.
                With m_bendgird(index)
                    gerdhei = .gd
                    upperhei = Me.UpperHei(gerdhei)
                    If upperhei > gerdhei Then
                        .gd = upperhei
                        b = .gb
                        .ei = BDSecondMoment(b, upperhei)
                    End If
                End With
            End If
        Next

    End Sub

    ''' <summary>
    ''' The list of beam depths from GerdHeightList, loaded in BendWallInit. UpperHei steps through
    ''' it in list order.
    ''' </summary>
    Private m_gerdHlist() As Integer

    '梁せいを上げる
    Private Function UpperHei(ByVal h As Integer) As Integer
        ' Returns the entry after h in the list. For example, with {150, 180, 210}, 180 gives 210,
        ' while 210 (the last entry) and a depth not in the list are returned unchanged.
        Dim index As Integer
        index = Array.IndexOf(m_gerdHlist, h) + 1
        If index = 0 OrElse index = m_gerdHlist.Length Then
            Return h
        End If
        Return m_gerdHlist(index)
    End Function

    '単純梁係数によらない剛性低減係数最小値　たわみから計算する 2016.05.16 検証
    '全座標の端部間たわみと軸力による計算値
    '＊＊＊信頼性確認＊＊＊四号耐力壁の剛性低減の検討
    '
    Friend Function MinReductionCalc(ByRef bc As BendCalcData) As Single
        ' Recomputes the forces and deflections of bc in place, then takes Cr wall by wall from
        ' the direction-1 deflections at the wall's two columns. It stops at the first wall whose
        ' Cr is below m_minck and returns the last Cr computed, or 0 when no wall matches a
        ' column.
        Dim wallcount As Integer
        Dim tempstr As String = ""
        Dim i As Integer
        Dim wallno As Integer
        Dim bw As BendWall
        Dim mri As Integer
        Dim wallw As Single
        Dim nasw As Single      '中立点の長さ
        Dim tawawal As Single   '単位長さに対するたわみ mm/mm
        Dim gankaic As Single   'Ec
        Dim bendwallindex() As Integer
        Dim w As Integer
        Dim ewall() As TaoLoadMember
        Dim wallcr As Single
        Dim gerdcra As Single = 0
        Dim gerdcrb As Single = 0
        Dim ratiosiki As String

        wallcount = ColmNAns(bc, tempstr)
        TawamiCalc(bc)
        bendwallindex = CType(bc.bendwall.ToArray(GetType(Integer)), Integer())
        Dim cra As Single = 0
        Dim crb As Single = 0
        Dim delta1() As Single = bc.delta1
        Dim delta2() As Single = bc.delta2
        Dim index As Integer
        Dim wallsu(bendwallindex.Length - 1) As Integer
        Dim kaiindex As Integer = 0

        For w = 0 To bendwallindex.Length - 1
            bw = m_bendewall(bendwallindex(w))
            mri = BendWallTawamiIndex(bw, bc)
            If mri >= 0 Then
                wallw = PointPointLength(bw.pos1, bw.pos2)
                '梁間隔を単位長さ cm　「梁上の壁を検討する時，（梁間隔は１ｍとする」'2016.05.15
                wallw = wallw * 100
                nasw = delta1(mri + 1) - delta1(mri)
                tawawal = nasw / wallw
                wallcr = RigityReduction(delta1(mri), delta1(mri + 1), wallw, gerdcra, gerdcrb, ratiosiki)
                If SingleCompare(wallcr, m_minck) < 0 Then
                    Exit For
                End If
            End If
        Next
        Return wallcr
    End Function

    'グループの引き継ぎ
    Private Sub BendGirdGroup()
        ' Copies each wall's group number to the beams under its two ends, but only when the first
        ' beam is on the wall's floor. A beam under walls of different groups keeps the group of
        ' the later wall, and beams under no wall keep group 0.
        Dim i As Integer
        Dim bw As BendWall
        Dim bg As BendGird
        Dim gcl As New ArrayList
        Dim groupno As Integer
        Dim g1 As Integer, g2 As Integer

        For i = 0 To m_bendwallcount - 1
            bw = m_bendewall(i)
            groupno = bw.group
            g1 = bw.bendgirdindex1
            ' bendgirdindex1 is 0 when no beam was found under the wall, so beam 0 is read then.
            bg = m_bendgird(g1)
            If bw.kaino = bg.kaino Then
                m_bendgird(g1).group = groupno
                g2 = bw.bendgirdindex2
                If Not g1 = g2 Then
                    m_bendgird(g2).group = groupno
                End If
            End If
        Next
    End Sub

    ''' <summary>
    ''' Supports are collected in beam order and then support order, without sorting by position;
    ''' duplicates are dropped by structure equality. The group's pos1 and pos2 are the first and
    ''' last collected supports, so its beams must be listed in order along the line.
    ''' </summary>
    Private Sub GroupGirdProperty()

        ' For each group, collects the member beams and the distinct supports of those beams, then
        ' sets the group's sup, pos1, pos2 and beam list.
        Dim bg As BendGird
        Dim i As Integer

        Dim preslist As New ArrayList
        Dim discount As Integer
        Dim gerdlist As ArrayList
        Dim gerdyoung As Single
        Dim gerdei As Single

        For i = 0 To m_calccount - 1
            preslist = New ArrayList
            gerdlist = New ArrayList
            Dim disname As String = ""
            For j = 0 To m_bendgirdcount - 1
                bg = m_bendgird(j)
                ' jyusyu starts at 1 while WoodYoung is indexed from 0. The division by 1000 is
                ' the same scaling MemberData prints as kN/cm^2.
                gerdyoung = g_appdata.g_clsjyusyu.WoodYoung(bg.jyusyu - 1) / 1000
                ' ei is recomputed from the current gb and gd, so a depth raised earlier carries
                ' over.
                gerdei = BDSecondMoment(bg.gb, bg.gd)
                ' Every beam's ei and young are refreshed inside the loop over groups, so beams
                ' outside a group also get current values.
                m_bendgird(j).ei = gerdei
                m_bendgird(j).young = gerdyoung
                If bg.group - 1 = i Then
                    If gerdlist.Contains(j) = False Then
                        gerdlist.Add(j)
                    End If
                    ' A beam without gsup adds no supports; BendGirdSupport leaves it Nothing for a
                    ' beam with fewer than two supports.
                    If Not bg.gsup Is Nothing Then
                        For k = 0 To bg.gsup.Length - 1
                            '基点リスト
                            If preslist.Contains(bg.gsup(k)) = False Then
                                preslist.Add(bg.gsup(k))
                            End If
                        Next
                    End If
                End If
            Next
            discount = preslist.Count
            ' With no supports, sup stays Nothing and GroupColmPos fails at sup(0).
            If discount > 0 Then
                m_bendcalcdata(i).sup = CType(preslist.ToArray(GetType(Support)), Support())
                m_bendcalcdata(i).pos1 = m_bendcalcdata(i).sup(0).pos
                m_bendcalcdata(i).pos2 = m_bendcalcdata(i).sup(discount - 1).pos
            End If
            m_bendcalcdata(i).gerd = gerdlist
        Next
    End Sub

    'グループから座標リストを求める
    Private Sub GroupColmPos()

        ' For each group, gathers the distances from the first support to every end of its walls.
        ' Exact duplicates are stored once. For example, walls from 0.91 to 2.73 and from 2.73 to
        ' 4.55 give colmpos {0.91, 2.73, 4.55}. The force, deflection and formula arrays are then
        ' sized to match.
        Dim bw As BendWall
        Dim bpos As PointF
        Dim x As Single
        Dim i As Integer
        Dim j As Integer

        Dim gerdcount As Integer
        Dim kaino As Integer = 0
        Dim poslist As ArrayList
        Dim indexlist As ArrayList
        Dim colmcount As Integer
        '各グループの柱座標
        For i = 0 To m_calccount - 1
            bpos = m_bendcalcdata(i).sup(0).pos
            poslist = New ArrayList
            indexlist = New ArrayList
            For j = 0 To m_bendwallcount - 1
                bw = m_bendewall(j)
                If bw.group - 1 = i Then
                    If kaino = 0 Then
                        kaino = bw.kaino
                    End If
                    If indexlist.Contains(j) = False Then
                        indexlist.Add(j)
                    End If
                    x = PointPointLength(bpos, bw.pos1)
                    If Not poslist.Contains(x) Then
                        poslist.Add(x)
                    End If
                    x = PointPointLength(bpos, bw.pos2)
                    If Not poslist.Contains(x) Then
                        poslist.Add(x)
                    End If
                End If
            Next
            If poslist.Count > 0 Then
                m_bendcalcdata(i).colmpos = CType(poslist.ToArray(GetType(Single)), Single())
                colmcount = poslist.Count - 1
            Else
                colmcount = -1
            End If
            ' With no walls, all six arrays become empty (upper bound -1).
            ReDim m_bendcalcdata(i).colmn1(colmcount), m_bendcalcdata(i).colmn2(colmcount), _
                m_bendcalcdata(i).delta1(colmcount), m_bendcalcdata(i).delta2(colmcount), _
                m_bendcalcdata(i).deltasiki1(colmcount), m_bendcalcdata(i).deltasiki2(colmcount)
            ' From here on the group's wall list holds plain wall indices for the groups
            ' ColmNWallList and RigityReductionCalc read.
            m_bendcalcdata(i).bendwall = indexlist
            m_bendcalcdata(i).kaino = kaino

            gerdcount = m_bendcalcdata(i).sup.Length
            Dim p1 As PointF, p2 As PointF
            p1 = m_bendcalcdata(i).sup(0).pos
            p2 = m_bendcalcdata(i).sup(gerdcount - 1).pos
            ' The line name comes from the first and last supports, and CalcDataSort uses it to
            ' compare groups.
            m_bendcalcdata(i).toori = TooriName(p1, p2) + "通"
            ' kaino is reset so the next group takes its floor from its own first wall.
            kaino = 0
        Next

    End Sub

    ''' <summary>
    ''' Prints the beam data of a group. For example, a group with three supports (two spans) and
    ''' two beams prints one line per beam, each prefixed with the grid names of its ends.
    ''' </summary>
    Private Function MemberData(ByRef bc As BendCalcData) As String
        Dim mdata As String = ""
        Dim spancount As Integer
        Dim gcount As Integer
        Dim bg As BendGird
        Dim gno As Integer
        Dim ho As JikuXY

        spancount = bc.sup.Length
        gcount = bc.gerd.Count
        ' With a single span or a single beam, only the first beam is printed.
        If spancount = 2 OrElse gcount = 1 Then
            gno = CInt(bc.gerd(0))
            bg = m_bendgird(gno)
            mdata = MemberData(bg)
            mdata += vbCrLf + vbCrLf
            Return mdata
        Else
            For i = 0 To bc.gerd.Count - 1
                gno = CInt(bc.gerd(i))
                bg = m_bendgird(gno)
                ho = HoukouTime2XYJiku(bg.pos1, bg.pos2)
                mdata += JikuName(ho, bg.pos1) + "-" + JikuName(ho, bg.pos2) + "  "
                mdata += MemberData(bg) + vbCrLf
            Next
            Return mdata + vbCrLf
        End If
    End Function

    Private Function MemberData(ByVal bg As BendGird) As String
        Dim mdata As String
        Dim jindex As Integer
        Dim wood_E As Single
        Dim gerdei As Single
        Dim gname As String

        jindex = bg.jyusyu - 1
        wood_E = g_appdata.g_clsjyusyu.WoodYoung(jindex)
        wood_E = wood_E / 1000
        gerdei = BDSecondMoment(bg.gb, bg.gd)
        gname = g_appdata.g_clsjyusyu(jindex)
        mdata = gname + vbCrLf
        mdata += "  BxD = " + bg.gb.ToString + "x" + bg.gd.ToString
        mdata += "  I = " + gerdei.ToString + " cm^4"
        mdata += "  E = " + CStr(wood_E) + " kN/cm^2"
        Return mdata

    End Function

    '全階の柱軸力
    Private Sub ColmNCalc()
        ' Fills the column forces and the one-sided brace flag of every group in place through the
        ' ByRef element. The printed text is thrown away.
        Dim tempstr As String = ""
        Dim i As Integer

        For i = 0 To m_calccount - 1
            ColmNAns(m_bendcalcdata(i), tempstr)
        Next
    End Sub

    '指定位置の柱にかかる荷重wallindex は０から始まる
    '戻り値　区間の柱数
    Private Function ColmNAns(ByRef bc As BendCalcData, ByRef nans As String) As Integer
        ' Fills colmn1 and colmn2 for every colmpos entry and builds the printed axial force text.
        ' The return value is a status, not a count. It is 1 for an even number of columns with no
        ' one-sided brace, 2 for an odd number whose odd-position forces sum to 0, and 0
        ' otherwise. BendBeamWallOut skips status 2 unless every group is wanted.
        Dim ashi As String
        Dim wallcount As Integer
        Dim n1nanst() As String
        Dim n2nanst As String
        Dim nidatest As String = ""
        Dim memberdata As String = ""
        Dim n1() As Integer
        Dim n2() As String
        Dim n1val As Single, n2val As Single
        Dim nallval As Single = 0
        Dim nallval2 As Single = 0
        Dim kaisu As Integer
        Dim hei As Single
        Dim teigaku As Single   '二乗計算のための定額
        Dim tei As Integer
        Dim jo As Integer
        Dim sujikai As Boolean = False

        wallcount = bc.colmpos.Length - 1
        ' colmpos must already be set by GroupColmPos.
        ReDim bc.colmn1(wallcount), bc.colmn2(wallcount)
        kaisu = bc.kaino
        hei = g_height(kaisu)
        ' tei is 1 for an odd number of columns. With three columns only N2 (jo = 1), the middle
        ' column shared by two walls, is summed.
        tei = bc.colmpos.Length Mod 2
        ' For example, two walls of equal rating give three columns, so tei = 1 and only N2 is
        ' summed. The end of the first wall adds 1.96 * v * h and the start of the second
        ' subtracts the same amount, so nallval is 0 and the status is 2.
        For jo = 0 To wallcount
            n1 = ColmNWallList(bc, jo)
            n1nanst = ColmNValueCalc(n1, kaisu, n1val, n2val, sujikai)
            bc.colmn1(jo) = n1val
            bc.colmn2(jo) = n2val
            If tei = 0 Then
                nallval += n1val
                nallval2 += n2val
            Else
                If jo Mod 2 = 1 Then
                    nallval += n1val
                End If
            End If
            ' nidatest gathers the lines for the positive direction and memberdata those for the
            ' reverse direction, both numbered N1, N2 and so on in colmpos order.
            nidatest += ("N" + (jo + 1).ToString + " = " + n1nanst(0) + " = " + n1val.ToString("0.000") + " kN " + vbCrLf)
            memberdata += ("N" + (jo + 1).ToString + " = " + n1nanst(1) + " = " + n2val.ToString("0.000") + " kN " + vbCrLf)

        Next
        ' With a one-sided brace, both directions are printed under separate headings; otherwise
        ' only the positive list is printed.
        If sujikai Then
            ashi = "正方向加力柱軸力" + vbCrLf + nidatest
            ashi += vbCrLf + "逆方向加力柱軸力" + vbCrLf + memberdata + vbCrLf
        Else
            ashi = "柱軸力" + vbCrLf + nidatest + vbCrLf
        End If
        nans = ashi
        bc.sujikai = sujikai
        If tei = 0 Then
            If sujikai = False Then
                Return 1
            End If
        Else
            If nallval = 0 Then
                Return 2
            End If
        End If
        Return 0
    End Function


    '指定位置に影響する耐力壁の位置を返す
    Private Function ColmNWallList(ByVal bc As BendCalcData, ByVal colmindex As Integer) As Integer()
        ' A wall's start is entered as -(index + 1) and its end as +(index + 1). The offset keeps
        ' wall 0 distinguishable in both signs. A column shared by two walls gets one entry from
        ' each.
        Dim list As ArrayList = bc.bendwall
        Dim bpos As PointF = bc.pos1
        Dim colmpos As Single = bc.colmpos(colmindex)
        Dim kabeno As Integer, p1 As PointF, d As Single
        Dim templist() As Integer = {}
        Dim i As Integer = 0


        ' For example, with wall 0 from 0 to 1.82 and wall 1 from 1.82 to 3.64, the column at 1.82
        ' gets {1, -2}: the end of wall 0 and then the start of wall 1.
        For jo = 0 To list.Count - 1
            kabeno = CInt(list(jo))
            p1 = m_bendewall(kabeno).pos1
            d = PointPointLength(bpos, p1)
            If SingleCompare(colmpos, d) = 0 Then
                ReDim Preserve templist(i)
                templist(i) = -(kabeno + 1)
                i += 1
            End If
            p1 = m_bendewall(kabeno).pos2
            d = PointPointLength(bpos, p1)
            If SingleCompare(colmpos, d) = 0 Then
                ReDim Preserve templist(i)
                templist(i) = kabeno + 1
                i += 1
            End If
        Next
        Return templist
    End Function

    ''' <summary>
    ''' 柱に取り付く耐力壁の軸力 N = 1960 * 壁倍率 * 階高(m) を集計する(kN)
    ''' walllist は ColmNWallList の値(-:壁の始点 +:壁の終点)。
    ''' 正方向加力で始点側は上向き(負)、終点側は下向き(正)。戻り値は(0)正方向、(1)逆方向の式
    ''' 正逆で壁倍率が異なる壁(片筋かい)があるとき sujikai = True
    ''' </summary>
    Private Function ColmNValueCalc(ByVal walllist() As Integer, ByVal kaino As Integer, ByRef n1val As Single, ByRef n2val As Single, ByRef sujikai As Boolean) As String()
        Dim siki(1) As String
        Dim hei As Single = g_height(kaino)
        Dim kabeno As Integer, sign As Integer
        Dim bw As BendWall
        Dim v1, v2 As Single
        Dim arr As ArrayList
        n1val = 0 : n2val = 0
        siki(0) = "" : siki(1) = ""
        For i As Integer = 0 To walllist.Length - 1
            kabeno = walllist(i)
            If kabeno < 0 Then
                kabeno = -kabeno - 1 : sign = -1
            Else
                kabeno = kabeno - 1 : sign = 1
            End If
            bw = m_bendewall(kabeno)
            v1 = 0 : v2 = 0
            ' For a bearing wall, pwall - 1 is -1 when no partial wall is merged into the entry.
            ' The first two values returned are the forward and reverse ratings; with fewer than
            ' two values both stay 0.
            If bw.ewall > 0 Then
                arr = BearingWallValue(bw.kaino, g_ewall(bw.kaino - 1, bw.ewall - 1), bw.pwall - 1)
                If arr.Count > 1 Then v1 = CSng(arr(0)) : v2 = CSng(arr(1))
            ElseIf bw.pwall > 0 Then
                ' A partial-only wall has one rating, so both directions use it and it never sets
                ' sujikai.
                v1 = PEwallValue(bw.kaino, bw.pwall - 1) : v2 = v1
            End If
            If SingleCompare(v1, v2) <> 0 Then sujikai = True
            ' For example, a wall start (sign -1) with rating 2.5 and height 2.8 gives n1val
            ' -13.72 and n2val +13.72. The reverse direction always carries the opposite sign.
            n1val += sign * 1.96F * v1 * hei
            n2val -= sign * 1.96F * v2 * hei
            siki(0) = ColmNSikiAdd(siki(0), sign, v1, hei)
            siki(1) = ColmNSikiAdd(siki(1), -sign, v2, hei)
        Next
        If siki(0) = "" Then siki(0) = "0"
        If siki(1) = "" Then siki(1) = "0"
        Return siki
    End Function
    Private Function ColmNSikiAdd(ByVal siki As String, ByVal sign As Integer, ByVal value As Single, ByVal hei As Single) As String
        ' For example, an empty text with sign 1, rating 2.5 and height 2.8 gives "1.96 * 2.50 *
        ' 2.800". A later term with sign -1 appends " - 1.96 * …", and a negative first term
        ' starts with " - ".
        Dim s As String = "1.96 * " & value.ToString("0.00") & " * " & hei.ToString("0.000")
        If sign < 0 Then
            s = " - " & s
        ElseIf siki <> "" Then
            s = " + " & s
        End If
        Return siki & s
    End Function

    'たわみ計算-----------------------------------------
    Private Sub TawamiCalc()
        ' Computes the deflections of every group in place. RigityCalc runs this before computing
        ' any Cr.
        Dim i As Integer
        For i = 0 To m_calccount - 1
            TawamiCalc(m_bendcalcdata(i))
        Next
    End Sub

    ''' <summary>
    ''' Prints one line per column, δ1, δ2 and so on, in the same order as N1, N2. It adds a second
    ''' block for the reverse direction only when the group has a one-sided brace.
    ''' </summary>
    Private Function TawamiAns(ByVal bc As BendCalcData) As String
        Dim siki1 As String
        Dim delta1() As Single
        Dim i As Integer

        If bc.sujikai Then
            siki1 = "正方向たわみ　　" + bc.icomment + vbCrLf
        Else
            siki1 = "たわみ　　" + bc.icomment + vbCrLf
        End If
        delta1 = bc.delta1
        For i = 0 To delta1.Length - 1
            siki1 += ("δ" + (i + 1).ToString + " = " + bc.deltasiki1(i) + " cm" + vbCrLf)
        Next
        If bc.sujikai Then
            siki1 += vbCrLf
            siki1 += "逆方向たわみ" + vbCrLf
            delta1 = bc.delta2
            For i = 0 To delta1.Length - 1
                siki1 += ("δ" + (i + 1).ToString + " = " + bc.deltasiki2(i) + " cm" + vbCrLf)
            Next

        End If
        siki1 += vbCrLf
        Return siki1
    End Function

    ''' <summary>
    ''' Each span is solved twice: direction 1 fills delta1 from colmn1 and direction 2 fills delta2
    ''' from colmn2. SpanInColm includes columns on both span ends, so a column on an inner support
    ''' keeps the value from the later span.
    ''' </summary>
    Private Sub TawamiCalc(ByRef bc As BendCalcData)
        Dim i As Integer
        Dim lda() As Single

        For i = 0 To bc.sup.Length - 2
            ' Direction 1 and direction 2 are solved for the same span one after the other, and
            ' both write into bc through ByRef.
            lda = TawamiCalc(bc, i, 1)
            lda = TawamiCalc(bc, i, 2)
        Next

    End Sub

    '梁上の座標によるたわみ
    Private Function TawamiCalc(ByRef bc As BendCalcData, ByVal spanindex As Integer, _
                                ByVal phoukou As Integer) As Single()

        Dim p1 As PointF, p2 As PointF
        Dim simen As Single
        Dim a() As Single
        Dim colmindex() As Integer
        Dim colmsu As Integer
        Dim ktawa1() As Single, ktawa2() As Single
        Dim girdindex As Integer
        Dim gb As Integer
        Dim gh As Integer
        Dim gd As Single
        Dim gei As Single
        Dim gfactor As Single
        Dim gyoung As Single
        Dim k As Integer
        Dim delta As Single
        Dim tawasiki As String
        Dim comment As String
        Dim slist As String
        Dim tawari As Single

        p1 = bc.sup(spanindex).pos
        ' NONMEM supports are skipped to find the span end. p2 stays at its default when every
        ' later support is NONMEM.
        If Not bc.sup(spanindex + 1).member = TaoMember.NONMEM Then
            p2 = bc.sup(spanindex + 1).pos
        Else
            For i = spanindex + 2 To bc.sup.Length - 1
                If bc.sup(i).member <> TaoMember.NONMEM Then
                    p2 = bc.sup(i).pos
                    Exit For
                End If
            Next
        End If
        ' simen is the span length between p1 and p2, and the column positions in a are measured
        ' from p1.
        simen = PointPointLength(p1, p2)
        a = New Single() {}
        colmindex = SpanInColm(bc, spanindex, a)
        colmsu = colmindex.Length - 1
        ReDim ktawa1(colmsu), ktawa2(colmsu)
        ' The beam is found from the span's own two supports, while p2 above may come from a later
        ' support when the next one is NONMEM.
        girdindex = BendBeamIndex(bc, spanindex)
        comment = ""
        ' With no beam over the span, gh, gei and gyoung stay 0.
        If girdindex >= 0 Then
            gh = m_bendgird(girdindex).gd
            gei = m_bendgird(girdindex).ei
            gyoung = m_bendgird(girdindex).young
        End If
        ' The factor call also writes the text kept in icomment. Only the last span's text remains
        ' for TawamiAns to print.
        gfactor = GerdImomentFactor(bc.kaino, p1, p2, gh, comment)
        bc.icomment = comment
        tawasiki = "/({0}*{1}*{2})={3}"
        '柱の荷重をセットする：たわみはすべて加力方向に兆線が向くものとして o
        For k = 0 To colmsu
            If phoukou = 1 Then
                ktawa2(k) = bc.colmn1(colmindex(k))
            Else
                ktawa2(k) = bc.colmn2(colmindex(k))
            End If
        Next k
        slist = ""
        For k = 0 To colmsu
            If phoukou = 1 Then
                'たわみ計算	
                ktawa1(k) = SimplePXtawami(simen, ktawa2, a, a(k), slist)
                ' A zero simple-beam result or a zero factor gives no deflection, and the formula
                ' is printed as "0".
                If ktawa1(k) = 0 Or gfactor = 0 Then
                    tawari = 0
                Else
                    ' The factor 1000 * 1000 matches the "*10^6" printed in the formula.
                    tawari = ktawa1(k) * 1000 * 1000 / (gei * gyoung * gfactor)
                End If
                bc.delta1(colmindex(k)) = tawari
                If tawari <> 0 Then
                    ' Multi-line expressions are wrapped in braces before the divisor is appended.
                    If slist.IndexOf(vbCrLf) > 0 Then
                        slist = "{" + slist + "}"
                    End If
                    bc.deltasiki1(colmindex(k)) = slist + "*10^6" + _
                        String.Format(tawasiki, gei.ToString("0"), gyoung.ToString("0"), gfactor, tawari.ToString("0.000"))
                Else
                    bc.deltasiki1(colmindex(k)) = "0"
                End If
            Else
                ktawa1(k) = SimplePXtawami(simen, ktawa2, a, a(k), slist)
                If ktawa1(k) = 0 Or gfactor = 0 Then
                    tawari = 0
                Else
                    tawari = ktawa1(k) * 1000 * 1000 / (gei * gyoung * gfactor)
                End If
                bc.delta2(colmindex(k)) = tawari
                If tawari <> 0 Then
                    If slist.IndexOf(vbCrLf) > 0 Then
                        slist = "{" + slist + "}"
                    End If
                    bc.deltasiki2(colmindex(k)) = slist + "*10^6" + _
                        String.Format(tawasiki, gei.ToString("0"), gyoung.ToString("0"), gfactor, tawari.ToString("0.000"))
                Else
                    bc.deltasiki2(colmindex(k)) = "0"
                End If
            End If
        Next
        Return ktawa1
    End Function

    ''' <summary>
    ''' Returns the colmpos indices that lie within the span, ends included, and fills a with their
    ''' distances from the span start, rounded to 3 places. Example: a span starting 1.82 from
    ''' bc.pos1 and a column at 2.73 give a = 0.91.
    ''' </summary>
    Private Function SpanInColm(ByVal bc As BendCalcData, ByVal spanindex As Integer, ByRef a() As Single) As Integer()
        Dim bpos As PointF = bc.pos1
        Dim sup() As Support = bc.sup
        Dim m As Integer = sup.Length - 1
        Dim colmco As Single, dist1 As Single, dist2 As Single
        Dim colm() As Integer = New Integer() {}
        Dim ret As Integer
        Dim colmindex As Integer = 0

        dist1 = PointPointLength(bpos, sup(spanindex).pos)
        dist2 = PointPointLength(bpos, sup(spanindex + 1).pos)
        For i = 0 To bc.colmpos.Length - 1
            colmco = bc.colmpos(i)
            ret = SingleCompare(colmco, dist1)
            If ret >= 0 Then
                ret = SingleCompare(colmco, dist2)
                If ret <= 0 Then
                    ReDim Preserve colm(colmindex), a(colmindex)
                    colm(colmindex) = i
                    a(colmindex) = colmco - dist1
                    a(colmindex) = Math.Round(a(colmindex), 3)
                    colmindex += 1
                End If
            End If
        Next
        Return colm
    End Function

    '指定支点間でたわみを計算する梁のインデックスを求める
    Private Function BendBeamIndex(ByVal bc As BendCalcData, ByVal spanindex As Integer) As Integer
        ' Returns the first primary beam on the group's floor that contains the span start
        ' (LineAndPoint from 2 to 5) and the span end (from 3 to 6), or -1. This is the same test
        ' BendWallSupportGerd uses for walls.
        Dim kaino As Integer = bc.kaino
        Dim sup() As Support = bc.sup
        Dim p1 As PointF = sup(spanindex).pos
        Dim p2 As PointF = sup(spanindex + 1).pos

        With bc
            Dim bg As BendGird
            Dim ret As TaoLINEPOINT

            For i = 0 To m_bendgirdcount - 1
                bg = m_bendgird(i)
                If kaino = bg.kaino Then
                    ret = LineAndPoint(bg.pos1, bg.pos2, p1)
                    If ret >= 2 AndAlso ret < 6 Then
                        ret = LineAndPoint(bg.pos1, bg.pos2, p2)
                        If ret > 2 AndAlso ret <= 6 Then
                            Return i
                        End If
                    End If
                End If
            Next
        End With
        Return -1
    End Function

    '剛性低減係数計算==============================================
    Private Sub RigityCalc()
        ' The deflections of all groups are computed first, because each Cr reads delta1 and
        ' delta2.
        TawamiCalc()
        Dim i As Integer
        For i = 0 To m_calccount - 1
            RigityReductionCalc(m_bendcalcdata(i))
        Next
    End Sub

    Friend Function RigityReductionCalc(ByRef bc As BendCalcData) As String
        ' For each wall of the group, finds the column at its start, takes the deflections at that
        ' column and at the next colmpos index, and computes Cr for both directions. It stores the
        ' ratios, formulas and rigity back into m_bendewall, sets minrigit, and returns the
        ' printed text.
        Dim bwindex() As Integer
        Dim bw As BendWall
        Dim delta1() As Single, delta2() As Single
        Dim wall As Integer
        Dim wallw As Single
        Dim gerda As Single = 0
        Dim gerdb As Single = 0
        Dim kaino As Integer = bc.kaino
        Dim siki As String
        Dim ratiosiki As String = ""
        Dim wallcr As Single
        Dim allcr As Single = 1

        bwindex = CType(bc.bendwall.ToArray(GetType(Integer)), Integer())
        delta1 = bc.delta1
        delta2 = bc.delta2
        For i = 0 To bwindex.Length - 1
            bw = m_bendewall(bwindex(i))
            ' BendWallTawamiIndex returns -1 when the wall start matches no column, and such a
            ' wall is skipped.
            wall = BendWallTawamiIndex(bw, bc)
            If wall >= 0 Then
                ' The wall length is multiplied by 100, the same scaling MinReductionCalc uses, so
                ' that length and deflection share one unit.
                wallw = PointPointLength(bw.pos1, bw.pos2) * 100
                siki = delta1(wall + 1) - delta1(wall)
                ' gerda and gerdb stay 0 here, so only the difference between the wall's two
                ' column deflections enters Cr.
                wallcr = RigityReduction(delta1(wall), delta1(wall + 1), wallw, gerda, gerdb, ratiosiki)
                bw.ratio1 = wallcr
                bw.ratiosiki1 = ratiosiki
                ' allcr starts at 1 and keeps the smallest Cr over both load directions and all
                ' walls of the group. It becomes bc.minrigit.
                allcr = Math.Min(allcr, wallcr)
                '===================================================UNDER2012.02.01
                siki = delta2(wall + 1) - delta2(wall)
                wallcr = RigityReduction(delta2(wall), delta2(wall + 1), wallw, gerda, gerdb, ratiosiki)
                bw.ratio2 = wallcr
                bw.ratiosiki2 = ratiosiki
                allcr = Math.Min(allcr, wallcr)
                '===================================================2012.02.01
                If bw.ratiosiki1 = "Cr = 1" AndAlso bw.ratiosiki2 = "Cr = 1" Then
                    bw.rigity = False
                Else
                    bw.rigity = True
                End If
                m_bendewall(bwindex(i)) = bw

            End If
        Next
        siki = "剛性低減係数" + vbCrLf
        ' A group with one wall prints its formula directly, while several walls are numbered 壁1,
        ' 壁2 and so on in group order.
        If bwindex.Length = 1 Then
            If bc.sujikai Then
                siki += "正方向：" + m_bendewall(bwindex(0)).ratiosiki1 + vbCrLf
                siki += "逆方向：" + m_bendewall(bwindex(0)).ratiosiki2 + vbCrLf
            Else
                siki += m_bendewall(bwindex(0)).ratiosiki1 + vbCrLf
            End If
        Else
            For i = 0 To bwindex.Length - 1
                siki += ("壁" + (i + 1).ToString + vbCrLf)
                bw = m_bendewall(bwindex(i))
                If bc.sujikai Then
                    siki += ("　正方向：" + bw.ratiosiki1 + vbCrLf)
                    siki += ("　逆方向：" + bw.ratiosiki2 + vbCrLf + vbCrLf)
                Else
                    siki += ("　" + bw.ratiosiki1 + vbCrLf)
                End If
            Next
        End If
        bc.minrigit = allcr
        Return siki
    End Function

    '各柱間隔を求める
    Private Function BendWallTawamiIndex(ByVal bw As BendWall, ByVal bc As BendCalcData) As Integer
        ' Compares the distance from the group start to the wall's start with each column distance
        ' and returns the first index that matches, or -1.
        Dim bp As PointF = bw.pos1
        Dim cp As PointF = bc.pos1
        Dim colmpos() As Single = bc.colmpos
        Dim dis As Single

        For i = 0 To colmpos.Length - 1
            dis = PointPointLength(cp, bp)
            If SingleCompare(dis, colmpos(i)) = 0 Then
                Return i
            End If
        Next
        Return -1
    End Function

    '単純梁係数による低減計算
    Friend Function RigityReduction(ByVal delta1 As Single, ByVal delta2 As Single, ByVal width As Single, _
                ByVal gerdcra As Single, ByVal gerdcrb As Single, _
                ByRef siki As String) As Single
        Dim delta As Single 'はね率
        Dim wallcr As Single

        ' For example, delta1 0.1, delta2 0.4 and width 182 give 0.3 / 182 = 0.00165. Then 1 + 150
        ' * 0.00165 = 1.247, so Cr = 0.80, printed as "Cr = 1 / [ 1 + 150 * ｜0.400 - 0.100| /
        ' 182.0 ] = 0.80".
        delta = Math.Abs(delta2 - delta1) / width
        wallcr = 1 + 150 * (delta + gerdcra + gerdcrb)
        wallcr = 1 / wallcr
        ' The "Cr = 1" text is chosen when the terms of the formula above sum to zero.
        If delta + gerdcra + gerdcrb = 0 Then
            siki = "Cr = 1"
            Return wallcr
        Else
            siki = "Cr = 1 / [ 1 + 150 * "
            If delta2 >= 0 Then
                siki += "｜" + delta2.ToString("0.000")
            ElseIf delta2 < 0 Then
                siki += "| -" + (-delta2).ToString("0.000")
            End If
            If delta1 >= 0 Then
                siki += " - " + delta1.ToString("0.000")
            ElseIf delta1 < 0 Then
                siki += " + " + (-delta1).ToString("0.000")
            End If
            siki += "| / " + width.ToString("0.0")
            siki += " ] = " + wallcr.ToString("0.00")
            ' Only a negative girder term can push the result above 1; it is capped at 1.
            If wallcr > 1 Then
                siki += " > 1　　Cr = 1"
                wallcr = 1
            End If
            Return wallcr
        End If

    End Function


    '壁のはね率 小数で返す
    Friend Function WallPremium(ByVal deltaa As Single, ByVal deltab As Single, ByVal width As Single) As Single
        ' Unlike RigityReduction, the sign is kept. For example, 0.1, 0.4 and 182 give +0.00165,
        ' and swapping the first two gives -0.00165.
        Dim delta As Single
        delta = (deltab - deltaa) / width
        Return delta
    End Function

    'はりのはね率 小数で返す
    Friend Function GerdPremium(ByVal delta As Single, ByVal firstgerdspan As Single) As Single
        Dim girderma As Single

        ' The beam deflection divided by the primary span length, as a plain ratio.
        girderma = delta / firstgerdspan
        Return girderma
    End Function

    '壁倍率低下計-------------------------------

    '曲げを影響を受ける耐力壁の判定資料作成
    Friend Function BendWallHanrei() As String
        ' Builds the printed legend that explains the symbols, the Cr formula, the axial force
        ' rule and the sign convention, followed by a note that depends on m_bendall.
        Dim ashi As String

        ashi = W_CENTER_BOOK + vbCrLf
        ashi += ("の「" + "梁上耐力壁の剛性低減の考え方と算定式の誘導" + "」の項の式により剛性低減係数を算定する。" + vbCrLf)
        ashi += "参考図書の剛性低減係数の各式を耐力壁柱位置のたわみで計算する下の式に置き換える" + vbCrLf
        ashi += vbCrLf
        ashi += ("δo : 梁の曲げを考えない頂部水平変位(1/150rad)　各タイプのδo式はすべて δo=H/150に置き換えられる" + vbCrLf)
        ashi += "δc : 耐力壁左右柱位置のたわみの差による水平成分増加分(たわみ差/壁長)" + vbCrLf
        ashi += "δg : 1次梁左右支点たわみの差による水平成分増加分(梁たわみ差/1次梁スパン)" + vbCrLf
        ashi += "δiを耐力壁・1次梁の水平成分増加分とするとδoのHの項が消去され" + vbCrLf
        ashi += "剛性低減係数 = δo / ( δo + δi ) ] = 1 / [ 1 + 150 * ( δc + δg ) ] " + vbCrLf
        ashi += vbCrLf
        ashi += ("Niは、耐力壁柱の軸力　δi はその柱位置のたわみ(単位　cm)" + vbCrLf)
        ashi += "壁倍率は傾斜軸組のときsinθを乗じる 壁記号名に「傾」を付す" + vbCrLf
        ashi += "斜め耐力壁(平面)はその面内スパンで検討する" + vbCrLf
        ' Example of the printed rule: a rating of 2.5 and a storey height of 2.8 m give 1960 *
        ' 2.5 * 2.8 = 13720 N.
        ashi += "耐力壁の軸力 N = 1960 * 壁倍率 * 階高(m)" + vbCrLf
        ashi += "たわみは、1次梁2次梁とも片持梁を除き単純梁として算定する(柱またぎも区間ごとの単純梁)" + vbCrLf
        ashi += "スパン中間の仕口等による断面二次モーメントの低減率を考慮する" + vbCrLf
        ashi += "軸力の正値は、下向の力を示す　負値は上向きの力を示す(単位N)" + vbCrLf
        ashi += "耐力壁の剛性は1/150radを基準して木ずり壁・土壁等の場合 1/150rad換算として壁倍率を0.8掛けする" + vbCrLf
        ashi += "階高と壁高さが異なるとき階高換算する" + vbCrLf
        ashi += vbCrLf
        ashi += vbCrLf
        ashi += "片筋かいを含む場合、左から右または下から上方向の加力方向を「正方向」とする" + vbCrLf
        ashi += vbCrLf
        ashi += "片持梁のたわみは、控え長さを考慮したたわみとする" + vbCrLf
        ashi += "片持梁の控え部分に耐力壁が載る場合、安全側の処理として片持梁に載る耐力壁のみで検討する" + vbCrLf
        ashi += "控え部分に載る耐力壁は控えスパンの単純梁として検討する" + vbCrLf
        ashi += vbCrLf
        ' This note matches the status 2 groups that BendBeamWallOut leaves out.
        If m_bendall = 0 Then
            ashi += "連続壁で中間柱の左右壁倍率差のないものは出力しない" + vbCrLf
        End If
        Return ashi
    End Function

    '梁上耐力壁設定データ出力
    Friend Function BendWallData(ByRef rigity As ArrayList) As String()
        ' Returns one row per wall from BendWall.BendWallData. The caller's rigity variable then
        ' refers to the same list object as m_ewallrigity.
        Dim list(m_bendwallcount - 1) As String
        Dim i As Integer

        For i = 0 To m_bendwallcount - 1
            list(i) = BendWallData(i)
        Next

        rigity = m_ewallrigity
        Return list
    End Function
    '指定インデックス位置の壁の内容
    Friend Function BendWallData(ByVal index As Integer) As String
        Dim stre As String = ""

        ' An index outside the wall range gives an empty string.
        If index >= 0 AndAlso index < m_bendwallcount Then
            stre = m_bendewall(index).BendWallData
        End If
        Return stre
    End Function

    '指定階の指定荷重方向の耐力壁の剛性低減係数数値比 2016.05.06
    Friend ReadOnly Property BendWallRatio(ByVal kaino As Integer, ByVal wallno As Integer, _
                ByVal phoukou As ForceDirection) As Single
        Get
            ' Returns the smaller of ratio1 and ratio2 for the first entry on the floor whose
            ' bearing number equals wallno. For an entry without a bearing wall, the partial
            ' number is matched instead. wallno is compared with the 1-based stored numbers. For
            ' example, ratios 0.8 and 0.75 return 0.75.
            Dim bew As BendWall
            Dim i As Integer
            Dim bewlist As New ArrayList
            Dim kai As Integer
            Dim ratio1 As Single
            Dim ratio2 As Single

            For i = 0 To m_bendwallcount - 1
                If m_bendewall(i).kaino = kaino Then
                    kai = m_bendewall(i).ewall
                    If kai = wallno Then
                        ratio1 = m_bendewall(i).ratio1
                        ratio2 = m_bendewall(i).ratio2
                        If SingleCompare(ratio1, ratio2) <= 0 Then
                            Return ratio1
                        End If
                        Return ratio2
                    ElseIf kai = 0 Then
                        If m_bendewall(i).pwall = wallno Then
                            ratio1 = m_bendewall(i).ratio1
                            ratio2 = m_bendewall(i).ratio2
                            If SingleCompare(ratio1, ratio2) <= 0 Then
                                Return ratio1
                            End If
                            Return ratio2
                        End If
                    End If
                End If
            Next
            Return 1        '問題：曲げ影響を受けないときは１
        End Get
    End Property

    '梁のスパンと集計　荷重情報＆梁情報
    'はり番号　１から始まる
    Friend Function BendGirdData(ByRef rigity As ArrayList) As String()
        ' Rows for primary beams come first and rows for secondary beams after them, so row i
        ' matches the combined index taken by BendGirdPropSet and GerdSelectDraw.
        Dim list(m_bendgirdcount + m_secondgirdcount - 1) As String
        Dim i As Integer

        For i = 0 To m_bendgirdcount - 1
            list(i) = m_bendgird(i).GirdData
        Next
        For i = 0 To m_secondgirdcount - 1
            list(i + m_bendgirdcount) = m_secongird(i).GirdData
        Next
        rigity = m_gerdrigity
        Return list
    End Function
    '梁の集計データ選択表示
    Friend Function GerdSelectDraw(ByVal index As Integer) As String
        ' Highlights the beam of the combined index when the current floor and member type are
        ' beams; otherwise it returns a message naming the floor and number or asking for the beam
        ' member. A secondary index out of range leaves the floor at 0.
        Dim kaino As Integer = 0, gindex As Integer = 0, member As TaoMember
        Dim mess As String

        If index < m_bendgirdcount Then
            With m_bendgird(index)
                kaino = .kaino
                gindex = .index
                member = .member
            End With
        Else
            gindex = index - m_bendgirdcount
            If gindex >= 0 AndAlso gindex < m_secondgirdcount Then
                With m_secongird(gindex)
                    kaino = .kaino
                    gindex = .index
                    member = .member
                End With
            End If
        End If
        mess = ""
        If kaino = g_curkai AndAlso (g_curmember = TaoMember.HARI OrElse g_curmember = TaoMember.RCHARI) Then
            TempRefresh()
            If member = TaoMember.HARI Then
                ' Stored beam indices start at 1.
                TempSelectDraw(g_gerd(kaino - 1, gindex - 1), TaoMember.HARI)
            Else
                ' RC beams are read one floor index lower, as in AddBendGerd.
                TempSelectDraw(g_rchari(kaino - 2, gindex - 1), TaoMember.RCHARI)
            End If
        Else
            If Not kaino = g_curkai Then
                mess = kaino.ToString + "階　No." + CStr(gindex)
            Else
                If Not (g_curmember = TaoMember.HARI OrElse g_curmember = TaoMember.RCHARI) Then
                    mess = "部材を梁としてください"
                End If
            End If
        End If
        Return mess
    End Function


    '片側が曲げ対象梁なら
    Public Function BendGirdTrue(ByVal kaino As Integer, ByVal gno As Integer, ByRef pos1 As Support, ByRef pos2 As Support) As Boolean
        ' gno is compared with the stored 1-based index. If the beam belongs to a group on that
        ' floor, the group's first and last supports are returned through pos1 and pos2.
        Dim i As Integer
        Dim gindex As Integer = -1
        Dim ti As Integer
        Dim found As Boolean = False
        Dim bc As BendCalcData
        Dim spcount As Integer

        For i = 0 To m_bendgirdcount - 1
            With m_bendgird(i)
                If .kaino = kaino Then
                    If .index = gno Then
                        found = True
                        gindex = i
                        Exit For
                    End If
                End If
            End With
        Next
        If found = False Then
            Return found
        End If

        found = False

        ' The group array is walked by its length, and a group is matched when its beam list holds
        ' the beam's array position.
        For i = 0 To m_bendcalcdata.Length - 1
            bc = m_bendcalcdata(i)
            If bc.kaino = kaino Then
                If bc.gerd.Contains(gindex) Then
                    found = True
                    pos1 = bc.sup(0)
                    spcount = bc.sup.Length
                    pos2 = bc.sup(spcount - 1)
                    Exit For
                End If
            End If
        Next
        Return found
    End Function

    '曲げ影響のある耐力壁の印刷
    Friend Function BendBeamWallOut() As Single
        ' Prints the legend and then every group in sorted order: the title, the wall and beam
        ' figure, the member data, the axial forces, the deflections and Cr. Forces, deflections
        ' and Cr are recomputed for each printed group and written back into the group array.
        Dim ypos As Single
        Dim ashi As String
        Dim bcd As BendCalcData
        Dim nanslen As Integer
        Dim wantall As Boolean = (m_bendall = 1)

        ypos = g_print.tao_CurrentY + 5
        If m_bendwallcount = 0 Then
            ashi = "曲げ影響を受ける耐力壁はありません"
            g_print.TAO_String(ashi, 5, ypos, 0)
            ypos = g_print.taoCurrentYadd(5)
            Return ypos
        Else
            ashi = BendWallHanrei()
            ypos = g_print.TAO_String(ashi, 5, ypos, 0)
            ypos += 5
            Dim nans As String = ""
            ' Sorting happens in place on every call, so any later code that indexes groups by
            ' group number minus 1 no longer lines up.
            CalcDataSort()
            For i = 0 To m_calccount - 1
                bcd = m_bendcalcdata(i)
                nanslen = ColmNAns(bcd, nans)
                ' Status 2 marks a continuous wall whose inner column forces sum to zero; it is
                ' printed only when all output is wanted.
                If wantall OrElse nanslen <> 2 Then

                    ' Starts a new page when less than 50 units remain.
                    If ypos + 50 > g_print.tao_PrintableHeight Then
                        g_print.TAO_EndPage(0)
                        ypos = 3
                    End If
                    ashi = bcd.toori + "　" + CStr(bcd.kaino) + "階"
                    ypos = g_print.TAO_String(ashi, 5, ypos, 0)
                    ' WallZu and BeamDraw draw with ypos as their base line, and the 35 units
                    ' added here leave room for the figure between the title and that line.
                    ypos += 35
                    BendBeamWallOut(bcd, ypos)
                    ashi = MemberData(bcd)
                    ypos = g_print.taoCurrentYadd(5)
                    ypos = g_print.TAO_String(ashi, ZU_LEFT, ypos, 0)
                    ashi = nans
                    ypos = g_print.TAO_String(ashi, ZU_LEFT, ypos, 0)

                    TawamiCalc(bcd)
                    ashi = TawamiAns(bcd)

                    ypos = g_print.TAO_String(ashi, ZU_LEFT, ypos, 0)
                    ashi = RigityReductionCalc(bcd)
                    ' bcd is a copy of the structure, so the recomputed deflections and minrigit
                    ' reach the group only through this write back.
                    m_bendcalcdata(i) = bcd
                    g_print.TAO_String(ashi, ZU_LEFT, ypos, 0)
                    ypos = g_print.taoCurrentYadd(5)
                End If
            Next
            Return ypos
        End If
    End Function


    'パースに梁とその上に乗る壁の出力
    Friend Function BendBeamWallOut(ByVal bc As BendCalcData, ByVal ypos As Single) As Single
        ' Draws the walls of the group, then the beam and its supports from the group's start
        ' point, and returns the value from BeamDraw.
        Dim zas As Single
        Dim gpos As JikuXY
        Dim ret As Single

        gpos = HoukouTime2XYJiku(bc.pos1, bc.pos2)
        WallZu(ypos, bc.bendwall, bc.pos1, bc.kaino, bc.colmpos)
        ret = BeamDraw(bc.sup, New PointF(ZU_LEFT, ypos), gpos)
        Return ret
    End Function

    '壁図印刷　２０１５　12
    Private Sub WallZu(ByVal ypos As Single, ByVal walllist As ArrayList, ByVal gpos As PointF, ByVal kaino As Integer, _
                       ByVal colmpos() As Single)
        ' Draws each wall as a box with its brace lines and names, then one force arrow per
        ' column. Positions use a scale of ZU_LEFT drawing units per unit of length, offset by
        ' ZU_LEFT. For example, a wall end 1.82 from the group start is drawn at x = 28.2.
        Dim unya As Single
        Dim sp As Single
        Dim ss As String
        Dim c As Integer            '柱の位置
        Dim gsaki As Single
        Dim gowari As Single
        Dim ewall As TaoLoadMember
        Dim e As Integer            '柱の位置
        Dim bw As BendWall
        Dim hsp As Single
        Dim bw2 As BendWall
        Dim oldpw As Single
        Dim i As Integer

        unya = g_height(kaino) * ZU_LEFT
        For i = 0 To walllist.Count - 1
            ' The signed encoding is accepted too: -(i + 1) is turned back into i.
            c = CInt(walllist(i))
            If c < 0 Then
                c = -(c + 1)
            End If
            bw = m_bendewall(c)
            gsaki = ZU_LEFT + PointPointLength(gpos, bw.pos1) * ZU_LEFT
            gowari = ZU_LEFT + PointPointLength(gpos, bw.pos2) * ZU_LEFT
            e = bw.ewall
            If e > 0 Then
                ewall = g_ewall(kaino - 1, e - 1)
                sp = ypos - (unya - ewall.C * ZU_LEFT)
                g_print.TAO_Box(gsaki, sp, gowari, ypos, 0, -1, TAOPrint.taoLineStyle.FULL_SOLID)
                ' A is the wall type whose name is printed, and B chooses the brace lines below.
                ss = g_appdata.g_clsewall.Name(CInt(ewall.A))
                ' B = 1 and B = 2 draw a single brace in opposite directions; B = 3 draws both.
                Select Case CInt(ewall.B)
                    Case 1
                        g_print.TAO_Line(gsaki, ypos, gowari, sp, -1, TAOPrint.taoLineStyle.FULL_SOLID)
                    Case 2
                        g_print.TAO_Line(gsaki, sp, gowari, ypos, -1, TAOPrint.taoLineStyle.FULL_SOLID)
                    Case 3
                        g_print.TAO_Line(gsaki, ypos, gowari, sp, -1, TAOPrint.taoLineStyle.FULL_SOLID)
                        g_print.TAO_Line(gsaki, sp, gowari, ypos, -1, TAOPrint.taoLineStyle.FULL_SOLID)
                End Select
                g_print.TAO_String(ss, (gsaki + gowari) / 2, ypos - 5, StringAlignment.Center, StringAlignment.Far, 0, False)

                ' A partial wall merged into the bearing entry only adds its name, placed at sp +
                ' 5.
                e = bw.pwall
                If e > 0 Then
                    ss = HinWallName(kaino - 1, e - 1)
                    If Not ss = "" Then
                        g_print.TAO_String(ss, (gsaki + gowari) / 2, sp + 5, StringAlignment.Center, StringAlignment.Near, 0, False)
                    End If
                End If
            Else
                e = bw.pwall
                If e > 0 Then
                    ewall = g_pewall(kaino - 1, e - 1)
                    sp = ypos - (unya - ewall.C * ZU_LEFT)
                    g_print.TAO_Box(gsaki, sp, gowari, ypos, 0, -1, TAOPrint.taoLineStyle.FULL_SOLID)
                    ss = HinWallName(kaino - 1, e - 1)
                    If Not ss = "" Then
                        g_print.TAO_String(ss, (gsaki + gowari) / 2, sp + 5, StringAlignment.Center, StringAlignment.Near, 0, False)
                    End If

                End If
            End If
            oldpw = bw.pos2.X
        Next
        hsp = g_print.tao_PenWidth
        ' Uses a thin pen for the force arrows and restores the previous width afterwards.
        g_print.tao_PenWidth = 0.3
        sp = ypos - 4
        ' Each column gets an arrow labelled N1, N2 and so on, in the same order as the axial
        ' force lines.
        For i = 0 To colmpos.Length - 1
            ss = ""
            gsaki = ZU_LEFT + colmpos(i) * ZU_LEFT
            g_print.TAO_ArrowLine(gsaki, sp, gsaki, ypos, 2, -1, TAOPrint.taoLineStyle.FULL_SOLID)
            g_print.TAO_String("N" + (i + 1).ToString, gsaki + 2, sp, 0)
        Next
        g_print.tao_PenWidth = hsp
    End Sub

    ''' <summary>
    ''' Positive entries go through m_bendewall to a bearing wall. Other entries are decoded as -(n
    ''' + 1), and n is read directly as a partial wall row. Entry 0 decodes to -1 and is skipped.
    ''' </summary>
    Private Function EwallColmPos(ByVal sup() As Support, ByVal kaino As Integer, ByVal walllist() As Integer, ByRef ewall() As TaoLoadMember) As Single()
        Dim lastno As Integer = walllist.Length - 1
        Dim wallno As Integer, wallw As Single
        Dim sp1 As PointF = sup(0).pos
        Dim colmco As ArrayList = New ArrayList

        ReDim ewall(lastno)
        For i = 0 To lastno
            wallno = walllist(i)
            If wallno > 0 Then
                wallno = m_bendewall(wallno).ewall - 1
                ewall(i) = LoadMemberData(TaoMember.EWALL, kaino - 1, wallno)
            Else
                wallno = -wallno - 1
                If Not wallno < 0 Then
                    ewall(i) = LoadMemberData(TaoMember.PEWALL, kaino - 1, wallno)
                End If
            End If
            If Not wallno < 0 Then
                wallw = PointPointLength(sp1, ewall(i).Pos1)
                If Not colmco.Contains(wallw) Then
                    colmco.Add(wallw)
                End If
                wallw = PointPointLength(sp1, ewall(i).Pos2)
                If Not colmco.Contains(wallw) Then
                    colmco.Add(wallw)
                End If
            End If
        Next
        ' The distances come back in order of first appearance, with exact duplicates removed.
        Dim xtemp(colmco.Count - 1) As Single
        For i = 0 To colmco.Count - 1
            xtemp(i) = CSng(colmco(i))
        Next
        Return xtemp
    End Function


#Region " IDisposable Support "
    ''' <summary>
    ''' Set by Dispose so that a repeated call is noticed.
    ''' </summary>
    Private disposedValue As Boolean    ' 重複する呼び出しを検出するには

    ''' <summary>
    ''' Only loads the settings. The wall scan runs later, through Calc or BendEwallSet.
    ''' </summary>
    Public Sub New()
        Me.BendWallInit()
    End Sub
    Public Sub New(ByVal owner As Form)
        ' The owner form is stored after the settings are loaded.
        Me.BendWallInit()
        m_owner = owner
    End Sub

    ''' <summary>
    ''' Reads g_appdata, so the application data must be loaded before construction. m_startkai is
    ''' the lowest floor that BendEwallSet scans.
    ''' </summary>
    Public Sub BendWallInit()
        m_bendwallcount = -1
        m_bendgirdcount = 0
        m_secondgirdcount = 0
        ' Erase leaves the three arrays as Nothing. They are rebuilt with ReDim Preserve as walls
        ' and beams are added.
        Erase m_bendewall, m_bendgird, m_secongird
        m_ewallrigity.Clear()
        m_gerdrigity.Clear()
        mCalcFlag = 0
        mEP0 = g_appdata.g_calcpewall
        mEp1 = g_appdata.g_calckosikabe
        mEp = mEP0 + mEp1
        m_calccount = 0
        ' m_minck and m_bendall are reloaded from the application settings on every call, which
        ' replaces their field initial values.
        m_minck = g_appdata.g_bendmin
        m_bendall = g_appdata.g_bendallout
        m_startkai = WoodStartKai() + 1
        ' The list of depths that UpperHei uses when BendBeamCalc deepens beams.
        m_gerdHlist = GerdHeightList()

    End Sub

    Public Sub Calc()
        ' Each run starts with BendWallInit, so walls, beams and the rigity lists of an earlier
        ' run are discarded before the scan.
        BendWallInit()
        Dim tonan As Integer

        tonan = BendEwallSet()
        If m_bendwallcount = 0 Then
            Exit Sub
        End If
    End Sub

    ' リソースを解放します
    Protected Overridable Sub Dispose(ByVal disposing As Boolean)
        ' Only records that disposal happened; a second call finds the flag already set.
        If Not Me.disposedValue Then
            If disposing Then
            End If
        End If
        Me.disposedValue = True
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        Dispose(True)
    End Sub

#End Region
End Class
