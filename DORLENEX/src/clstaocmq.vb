' Computes reactions, shear, bending moment, slope and deflection of a single beam under point
' loads, linearly varying distributed loads and moment loads, for a simply supported beam or a
' cantilever, and formats the results as fixed-width text tables. Slope and deflection are never
' divided by a stiffness, so they come out multiplied by EI. Each calculation first builds a
' sorted list of sample positions with ViewPos and sizes BeamData.beamstress.view to match. It
' then evaluates closed-form formulas for each load and adds every load's ViewStress array into
' the shared totals, so viewpos and the view arrays are parallel by index. Peak values are found
' afterwards, by StressMax with bisection between samples for simple beams or by CantyStressMax
' for cantilevers. For Beam_FixFree, load positions are mirrored before the calculation and the
' result arrays are reversed after it.
Option Compare Text

Imports zenteNix

Public Class clstaocmq
    Implements IDisposable
    ''' <summary>
    ''' Width used for most columns of the fixed-width text made by the Parameter functions and the
    ''' report builders of BeamData.
    ''' </summary>
    Private Const PARACHRN1 As Integer = 15
    ''' <summary>
    ''' Indexed directly by a BeamSupport value in BeamData.hk, so its ten entries must stay in the
    ''' same order as the ten BeamSupport members; a support value outside 0 to 9 makes hk throw.
    ''' </summary>
    Public Shared BeamSupportName() As String = {"単純梁",
                                                 "両端固定梁",
                                                 "左端固定右支持梁",
                                                 "左端支持右固定梁",
                                                 "左端固定片持梁",
                                                 "右端固定片持梁",
                                                 "支持支持片持梁",
                                                 "片持支持支持梁",
                                                 "固定支持片持梁",
                                                 "片持支持固定梁"}

    ''' <summary>
    ''' Entries follow the LoadType member order, so a LoadType value can index this array.
    ''' </summary>
    Public LoadTypeName() As String = {"荷重なし", "集中荷重", "分布荷重", "モーメント荷重"}
    ''' <summary>
    ''' Entries follow the StressType member order, so a StressType value can index this array.
    ''' </summary>
    Public StressTypeName() As String = {"反力", "せん断力", "曲げモーメント", "たわみ角", "たわみ"}

    ''' <summary>
    ''' Values arrive as integers, from the second comma field of the input text (via CInt in
    ''' ParameterSet and CantyBeamCalc) or from the canty argument, so the numeric order is part of
    ''' the input format. The simple-beam region computes Beam_Simple, the cantilever region handles
    ''' Beam_FixFree and Beam_FreeFix, and SupportChange derives end moments for Beam_Fixed,
    ''' Beam_FixPin and Beam_PinFix from simple-beam end slopes.
    ''' </summary>
    Public Enum BeamSupport
        Beam_Simple
        Beam_Fixed
        Beam_FixPin
        Beam_PinFix
        Beam_FixFree
        Beam_FreeFix
        Beam_PinPinFree
        Beam_FreePinPin
        Beam_FixPinFree
        Beam_FreePinFix
    End Enum

    ''' <summary>
    ''' ParameterSet reads the second ';' field of each load entry as this value: 1 is a point load,
    ''' 2 a distributed load and 3 a moment load; 0 or any other number matches no Case, and the
    ''' entry is skipped.
    ''' </summary>
    Public Enum LoadType
        NonLoad
        PointLoad
        DistributedLoad
        MomentLoad
    End Enum

    ''' <summary>
    ''' Names the result quantities; the last two are reported multiplied by EI because no stiffness
    ''' enters the formulas.
    ''' </summary>
    Public Enum StressType
        Reaction
        Shear
        Moment
        DeflectonAngle
        Deflecton
    End Enum

    ''' <summary>
    ''' One concentrated load p at distance a from the left end of the calculation frame; after
    ''' mirroring, a is measured from the other end. Parameter returns one report row: the name at
    ''' width 15, p as an integer at width 15, and a with three decimals right-adjusted at width 30.
    ''' </summary>
    Public Structure PointLoadPara
        Public p As Single   '荷重
        Public a As Single   '距離
        Public loadname As String
        Function Parameter() As String
            Dim s As String
            s = taostring.LeftAdjust(loadname, PARACHRN1)
            s &= taostring.RightAdjust(p.ToString("0"), PARACHRN1)
            s &= taostring.RightAdjust(a.ToString("0.000"), 30)
            Parameter = s
        End Function

    End Structure

    ''' <summary>
    ''' A load varying linearly from w1 at position a to w2 at position a + b; b is a length,
    ''' because ParameterSet stores end minus start. Parameter writes the name, w1 and w2 as
    ''' integers, and a and b with three decimals, each at width 15.
    ''' </summary>
    Public Structure DistributedLoadPara
        Public w1 As Single
        Public w2 As Single
        Public a As Single
        Public b As Single
        Public loadname As String
        Function Parameter() As String
            Dim s As String
            s = taostring.LeftAdjust(loadname, PARACHRN1)
            s &= taostring.RightAdjust(w1.ToString("0"), PARACHRN1)
            s &= taostring.RightAdjust(w2.ToString("0"), PARACHRN1)
            s &= taostring.RightAdjust(a.ToString("0.000"), PARACHRN1)
            s &= taostring.RightAdjust(b.ToString("0.000"), PARACHRN1)
            Parameter = s
        End Function
    End Structure

    ''' <summary>
    ''' A concentrated moment m applied at position a; Parameter uses the same row layout as
    ''' PointLoadPara.
    ''' </summary>
    Public Structure MomentLoadPara
        Public m As Single
        Public a As Single
        Public loadname As String
        Function Parameter() As String
            Dim s As String
            s = taostring.LeftAdjust(loadname, PARACHRN1)
            s &= taostring.RightAdjust(m.ToString("0"), PARACHRN1)
            s &= taostring.RightAdjust(a.ToString("0.000"), 30)
            Parameter = s
        End Function

    End Structure

    ''' <summary>
    ''' Result set for one group of loads or for all loads together: reactions, end slopes, peak
    ''' values with their positions, and view, whose entries run parallel to BeamData.viewpos.
    ''' </summary>
    Structure Stress
        Dim ra As Single '反力
        Dim rb As Single
        Dim shearzeropos As Single
        Dim momentmax As Single
        Dim sitaa As Single
        Dim sitab As Single
        Dim sitazeropos As Single
        Dim deltamax As Single
        Dim shearmax As Single
        Dim shearmaxpos As Single
        '各位置における応力
        Dim view() As ViewStress  '0は剛体位置
        ''' <summary>
        ''' Adds vs element by element into view; view must already be sized and vs must have at
        ''' least as many entries, or the loop throws. Because Stress is a structure, a copy still
        ''' holds the same view array reference, so adding through a copy changes the shared array.
        ''' </summary>
        Sub ViewStressAdd(vs() As ViewStress)
            Dim i As Integer
            For i = 0 To view.Length - 1
                view(i).shear += vs(i).shear
                view(i).moment += vs(i).moment
                view(i).sita += vs(i).sita
                view(i).delta += vs(i).delta
            Next
        End Sub
        ''' <summary>
        ''' ReDim takes the upper bound, so Dimention(n) gives n + 1 zeroed entries, matching a
        ''' viewpos of length n + 1.
        ''' </summary>
        Sub Dimention(n As Integer)
            ReDim view(n)
        End Sub
    End Structure

    ''' <summary>
    ''' One segment between two neighbouring division positions, holding load values and end results
    ''' at both of its ends; DevidePosData fills pos1, pos2 and the load fields.
    ''' </summary>
    Public Structure SectionData
        Dim ltype As LoadType '分布荷重の場合は集中荷重に
        Dim pos1 As Single    '位置１
        Dim pos2 As Single    '位置２
        Dim power1 As Single  'pos1での荷重の大きさ
        Dim power2 As Single  'pos2での荷重の大きさ
        Dim epa As Single     '左端分布荷重  (RA) パラボラのとき0
        Dim epb As Single     '右端分布荷重  (RB) パラボラのとき0
        Dim moshear1 As Single 'モーメント荷重によるpos1の位置のせん断力
        Dim moshear2 As Single
        Dim shear1 As Single  'pos1でのせん断力
        Dim shear2 As Single  'pos2でのせん断力
        Dim moment1 As Single  'pos1での曲げモーメント
        Dim momentepa As Single
        Dim momentepb As Single
        Dim moment2 As Single  'pos2での曲げモーメント
        Dim sita1 As Single   'pos1でのたわみ角
        Dim sita2 As Single   'pos2でのたわみ角
        Dim deltashear As Single
        Dim delta As Single   'たわみ
        ''' <summary>
        ''' Clears only the edge loads and the end shear, moment and slope values; load type,
        ''' positions, powers, moment-load shears, momentepa, momentepb and delta keep their values.
        ''' </summary>
        Sub SecDataInit()
            epa = 0
            epb = 0
            shear1 = 0
            shear2 = 0
            moment1 = 0
            moment2 = 0
            sita1 = 0
            sita2 = 0
        End Sub
    End Structure

    ''' <summary>
    ''' Division positions along the beam and the segments between them; Dimention keeps pos and
    ''' secdata consistent.
    ''' </summary>
    Structure DevidePosData
        Dim pos() As Single  '剛体全長での定数の部分ごと
        Dim secdata() As SectionData
        Dim ra As Single   'RA から計算し 左から右へ
        Dim rb As Single   'せん断力計算
        ''' <summary>
        ''' For p with k positions this creates k − 1 segments: p = {0, 2, 5} gives secdata(0) from
        ''' 0 to 2 and secdata(1) from 2 to 5, each reset to NonLoad with zero powers. pos holds the
        ''' caller's array reference, not a copy of it.
        ''' </summary>
        Sub Dimention(p() As Single)
            Dim n As Integer
            n = p.Length - 1
            pos = p
            ReDim secdata(n - 1)
            SecDataPosSet(p)
        End Sub

        ''' <summary>
        ''' p must have exactly one entry more than secdata, which Dimention ensures before calling
        ''' this.
        ''' </summary>
        Sub SecDataPosSet(p() As Single)
            Dim i As Integer
            For i = 0 To p.Length - 2
                secdata(i).pos1 = p(i)
                secdata(i).pos2 = p(i + 1)
                secdata(i).ltype = LoadType.NonLoad
                secdata(i).power1 = 0
                secdata(i).power2 = 0
            Next
        End Sub
    End Structure

    ''' <summary>
    ''' Everything about one beam: the input loads, the sample positions, the results per load kind
    ''' and in total, and the text and curve builders that read them. Being a structure, it is
    ''' passed ByRef to the calculation routines so that their writes reach the caller.
    ''' </summary>
    Public Structure BeamData
        '基本データ
        Dim name As String            '名称 及び 付帯条件
        Dim span As Single            'スパン
        Dim support As BeamSupport       '梁支点状態
        Dim pload() As PointLoadPara   '集中荷重
        Dim pdload() As PointLoadPara  '荷重点の位置が梁内にあれば表示用に長さを0とする。
        Dim wload() As DistributedLoadPara '分布荷重  並べる順序　左を先に
        Dim wdload() As DistributedLoadPara  '表示用 梁内荷重を２本にしない
        Dim mload() As MomentLoadPara  '荷重点の位置が梁内にあれば表示用に長さを0とする。
        Dim mdload() As MomentLoadPara  '表示用 梁内荷重を２本にしない
        Dim beamstress As Stress '梁に作用する応力
        Dim pstress As Stress '集中荷重による応力
        Dim wstress As Stress '分布荷重による応力
        Dim mstress As Stress 'モーメント荷重による応力
        Dim devide As DevidePosData '計算用のデータ
        Dim pdevide As DevidePosData
        Dim wdevide As DevidePosData
        Dim mdevide As DevidePosData
        ''' <summary>
        ''' After ViewPos sorts this array, a repeated value sits at adjacent indices, and the shear
        ''' and moment routines read the second copy as the value just right of the load.
        ''' </summary>
        Dim viewpos() As Single '応力を求める位置 集中荷重の作用する位置で正負
        ''' <summary>
        ''' ReDim x(-1) leaves zero-length arrays, so later Length checks see no loads instead of
        ''' Nothing. The four Stress fields are cleared, while viewpos, the devide data, name, span
        ''' and support are left as they are.
        ''' </summary>
        Sub Dimention()
            ReDim pload(-1)
            ReDim wload(-1)
            ReDim mload(-1)
            beamstress = Nothing
            pstress = Nothing
            wstress = Nothing
            mstress = Nothing
        End Sub
        ''' <summary>
        ''' Adds a precomputed ViewStress array into the running totals; vs must be at least as long
        ''' as beamstress.view, which callers ensure by sizing both from the same viewpos.
        ''' </summary>
        Sub BeamStressAdd(vs() As ViewStress)
            Dim i As Integer
            For i = 0 To beamstress.view.Length - 1
                beamstress.view(i).shear += vs(i).shear
                beamstress.view(i).moment += vs(i).moment
                beamstress.view(i).sita += vs(i).sita
                beamstress.view(i).delta += vs(i).delta
            Next
        End Sub
        '応力を加算する
        Sub BeamStressAdd(sc As StressCurve)
            ' Only the Y values of the four curves are added; the X values are not read, and
            ' TrapezoidStressCurve takes them from the same viewpos array.
            Dim i As Integer
            For i = 0 To beamstress.view.Length - 1
                beamstress.view(i).shear += sc.shearcurve(i).Y
                beamstress.view(i).moment += sc.momentcurve(i).Y
                beamstress.view(i).sita += sc.sitacurve(i).Y
                beamstress.view(i).delta += sc.deltacurve(i).Y
            Next
        End Sub
        ''' <summary>
        ''' Reverses the order of the view entries: with n = 2, [A, B, C] becomes [C, B, A]. viewpos
        ''' and the scalar fields of beamstress are not touched.
        ''' </summary>
        Sub StressReverse()
            Dim i As Integer
            Dim n As Integer
            Dim retview() As ViewStress
            n = beamstress.view.Length - 1
            ReDim retview(n)
            For i = 0 To n
                retview(n - i) = beamstress.view(i)
            Next
            beamstress.view = retview
        End Sub
        '応力を鏡像に組み替えます
        Sub StressMirror()
            ' Reverses the view array exactly as StressReverse does; CantyBeamCalc calls it to
            ' bring mirrored results back into input order, leaving viewpos and the signs of the
            ' values as they were computed.
            Dim i As Integer
            Dim n As Integer
            Dim retview() As ViewStress
            n = beamstress.view.Length - 1
            ReDim retview(n)
            For i = 0 To n
                retview(n - i) = beamstress.view(i)
            Next
            beamstress.view = retview
        End Sub
        '条件、データ及び応力状態などのデータを出力します。
        Function StressAns() As String
            ' Builds the header, the load table and the peak table, each ending with its own CR LF
            ' and followed by one more, so a blank line separates the parts.
            Dim s1 As String = hk() & Chr(13) & Chr(10)
            Dim s2 As String = Me.ParameterData() & Chr(13) & Chr(10)
            Dim s3 As String = Me.MaxStressAns() & Chr(13) & Chr(10)
            StressAns = s1 & Chr(13) & Chr(10) & s2 & Chr(13) & Chr(10) & s3 & Chr(13) & Chr(10)
        End Function
        '応力計算結果
        Function CalcAns() As String
            ' The full report is StressAns followed by the per-position table from ViewAns.
            Dim s1 As String = StressAns()
            Dim s2 As String = Me.ViewAns()
            CalcAns = s1 & Chr(13) & Chr(10) & s2 & Chr(13) & Chr(10)
        End Function
        '最大応力データ
        Function MaxStressAns() As String
            ' s collects the heading row and the function value collects the data row, and the two
            ' are joined at the end. The peak moment is printed with shearzeropos as its position,
            ' and the peak deflection with sitazeropos; for example, a shearmax of -12.5 at 0 is
            ' written as -12.500(0.000), right-adjusted at width 35.
            Dim s As String
            Dim v As Single
            Dim p As Single
            s = taostring.LeftAdjust("最大応力(位置)", 20)
            s &= taostring.RightAdjust("せん断力", PARACHRN1)
            s &= taostring.RightAdjust("曲げモーメント", 30)
            s &= taostring.RightAdjust("たわみ(EI)", 30)

            v = beamstress.shearmax
            p = beamstress.shearmaxpos
            MaxStressAns = taostring.RightAdjust(v.ToString("0.000") & "(" & p.ToString("0.000") & ")", 35)
            v = beamstress.momentmax
            p = beamstress.shearzeropos
            MaxStressAns &= taostring.RightAdjust(v.ToString("0.000") & "(" & p.ToString("0.000") & ")", 30)
            v = beamstress.deltamax
            p = beamstress.sitazeropos
            MaxStressAns &= taostring.RightAdjust(v.ToString("0.000") & "(" & p.ToString("0.000") & ")", 30)

            s &= Chr(13) & Chr(10)
            MaxStressAns = s & MaxStressAns
        End Function
        '応力データを戻す
        Function ViewAns() As String
            ' Writes one row per view index, numbered from 1, taking the position from viewpos(i);
            ' viewpos must be at least as long as beamstress.view.
            Dim s As String = ""
            Dim t As String
            ' Each row starts with the literal No., then the left-adjusted row number, then the
            ' five right-adjusted columns.
            Dim f As String = "No.{0}{1}{2}{3}{4}{5}"
            Dim i As Integer
            Dim c1 As String  '位置
            Dim c2 As String  'せん断力
            Dim c3 As String  '曲げモーメント
            Dim c4 As String  'たわみ角
            Dim c5 As String  'たわみ(ei)
            ViewAns = ""
            'タイトル
            t = ""
            t &= taostring.LeftAdjust("No.", 10)
            t &= taostring.RightAdjust("位置", 8)
            t &= taostring.RightAdjust("せん断力", 14)
            t &= taostring.RightAdjust("曲げモーメント", 20)
            t &= taostring.RightAdjust("たわみ角(EI)", PARACHRN1)
            t &= taostring.RightAdjust("たわみ(EI)", PARACHRN1)

            For i = 0 To beamstress.view.Length - 1
                c1 = taostring.RightAdjust(viewpos(i).ToString("0.000"), 10)
                c2 = taostring.RightAdjust(beamstress.view(i).shear.ToString("0.000"), 13)
                c3 = taostring.RightAdjust(beamstress.view(i).moment.ToString("0.000"), 16)
                c4 = taostring.RightAdjust(beamstress.view(i).sita.ToString("0.000"), 17)
                c5 = taostring.RightAdjust(beamstress.view(i).delta.ToString("0.000"), 16)
                s &= String.Format(f, taostring.LeftAdjust(((i + 1).ToString), 5), c1, c2, c3, c4, c5) & Chr(13) & Chr(10)
            Next
            ViewAns = t & Chr(13) & Chr(10) & s
        End Function
        'ヘッダー
        Function hk() As String
            ' The support name is looked up by its enum value, so support must be in the range 0
            ' to 9.
            Dim s As String
            s = name & "　スパン " & span.ToString("0.000") & "　"
            s &= clstaocmq.BeamSupportName(support)
            hk = s
        End Function
        'パラメーター表示
        Function ParameterData() As String
            ' Rows list distributed loads first, then point loads, then moment loads, each row
            ' coming from that load's own Parameter function.
            Dim t As String
            Dim s As String = ""
            Dim i As Integer
            t = taostring.LeftAdjust("荷重名称", PARACHRN1)
            t &= taostring.RightAdjust("P w1", 16)
            t &= taostring.RightAdjust("w2", 14)
            t &= taostring.RightAdjust("a", 13)
            t &= taostring.RightAdjust("b", PARACHRN1)
            t &= taostring.RightAdjust("c", PARACHRN1)
            For i = 0 To wload.Length - 1
                s &= wload(i).Parameter & Chr(13) & Chr(10)
            Next
            For i = 0 To pload.Length - 1
                s &= pload(i).Parameter & Chr(13) & Chr(10)
            Next
            For i = 0 To mload.Length - 1
                s &= mload(i).Parameter & Chr(13) & Chr(10)
            Next
            ParameterData = t & Chr(13) & Chr(10) & s
        End Function
        'せん断力曲線座標セットアップ
        Function ShearCurve() As PointF()
            ' Pairs each viewpos entry with the total shear there for plotting; the three curve
            ' builders below follow the same pattern for moment, slope and deflection.
            Dim vshear() As PointF
            Dim i As Integer
            ReDim vshear(beamstress.view.Length - 1)
            For i = 0 To beamstress.view.Length - 1
                vshear(i).X = viewpos(i)
                vshear(i).Y = beamstress.view(i).shear
            Next
            ShearCurve = vshear
        End Function
        '曲げモーメント曲線座標セットアップ
        Function MomentCurve() As PointF()
            Dim vmoment() As PointF
            Dim i As Integer
            ReDim vmoment(beamstress.view.Length - 1)
            For i = 0 To beamstress.view.Length - 1
                vmoment(i).X = viewpos(i)
                vmoment(i).Y = beamstress.view(i).moment
            Next
            MomentCurve = vmoment
        End Function
        'たわみ角曲線座標セットアップ
        Function SitaCurve() As PointF()
            Dim vsita() As PointF
            Dim i As Integer
            ReDim vsita(beamstress.view.Length - 1)
            For i = 0 To beamstress.view.Length - 1
                vsita(i).X = viewpos(i)
                vsita(i).Y = beamstress.view(i).sita
            Next
            SitaCurve = vsita
        End Function
        ''' <summary>
        ''' Indexes the total slope directly, so posindex must lie within view.
        ''' </summary>
        Function SitaPosValue(posindex As Integer) As Single
            SitaPosValue = beamstress.view(posindex).sita
        End Function
        'たわみ曲線座標セットアップ
        Function DeltaCurve() As PointF()
            Dim vdelta() As PointF
            Dim i As Integer
            ReDim vdelta(beamstress.view.Length - 1)
            For i = 0 To beamstress.view.Length - 1
                vdelta(i).X = viewpos(i)
                vdelta(i).Y = beamstress.view(i).delta
            Next
            DeltaCurve = vdelta
        End Function

    End Structure  'beamdata end

    ''' <summary>
    ''' Four curves sharing the same X positions, produced for a single distributed load by
    ''' TrapezoidStressCurve and added to the totals by BeamStressAdd(StressCurve).
    ''' </summary>
    Public Structure StressCurve
        Dim pos() As Single
        Dim shearcurve() As PointF
        Dim momentcurve() As PointF
        Dim sitacurve() As PointF
        Dim deltacurve() As PointF
        ''' <summary>
        ''' Gives each curve n + 1 points.
        ''' </summary>
        Sub Dimention(n As Integer)
            ReDim shearcurve(n)
            ReDim momentcurve(n)
            ReDim sitacurve(n)
            ReDim deltacurve(n)
        End Sub
        ''' <summary>
        ''' Uses the same layout as BeamData.ViewAns, but takes positions from the X values of
        ''' shearcurve and the row count from its length.
        ''' </summary>
        Function StressCurveAns() As String
            Dim s As String = ""
            Dim t As String
            Dim f As String = "No.{0}{1}{2}{3}{4}{5}"
            Dim i As Integer
            Dim c1 As String  '位置
            Dim c2 As String  'せん断力
            Dim c3 As String  '曲げモーメント
            Dim c4 As String  'たわみ角
            Dim c5 As String  'たわみ(ei)

            'タイトル
            t = taostring.LeftAdjust("No.", 10)
            t &= taostring.RightAdjust("位置", 8)
            t &= taostring.RightAdjust("せん断力", 14)
            t &= taostring.RightAdjust("曲げモーメント", 20)
            t &= taostring.RightAdjust("たわみ角(EI)", PARACHRN1)
            t &= taostring.RightAdjust("たわみ(EI)", PARACHRN1)

            For i = 0 To shearcurve.Length - 1
                c1 = taostring.RightAdjust(shearcurve(i).X.ToString("0.000"), 10)
                c2 = taostring.RightAdjust(shearcurve(i).Y.ToString("0.000"), 13)
                c3 = taostring.RightAdjust(momentcurve(i).Y.ToString("0.000"), 16)
                c4 = taostring.RightAdjust(sitacurve(i).Y.ToString("0.000"), 17)
                c5 = taostring.RightAdjust(deltacurve(i).Y.ToString("0.000"), 16)
                s &= String.Format(f, taostring.LeftAdjust(((i + 1).ToString), 5), c1, c2, c3, c4, c5) & Chr(13) & Chr(10)
            Next
            StressCurveAns = t & Chr(13) & Chr(10) & s
        End Function
    End Structure

    ''' <summary>
    ''' The four results at one sample position; the fields start at zero, so the Add routines can
    ''' accumulate into fresh arrays.
    ''' </summary>
    Public Structure ViewStress
        Dim shear As Single
        Dim moment As Single
        Dim sita As Single
        Dim delta As Single
    End Structure

#Region "単純梁"

    'ParameterSet()を呼ばずテスト用
    Function SimpleBeamCalc(span As Single, wload() As DistributedLoadPara, pload() As PointLoadPara) As BeamData
        ' Builds a BeamData straight from arrays, without the text parser. Dimention leaves mload
        ' empty, so moment loads take no part; wload and pload must be arrays (empty is fine),
        ' because the ByRef overload reads their Length.
        Dim b As BeamData
        b.Dimention()
        b.support = BeamSupport.Beam_Simple
        b.span = span
        b.wload = wload
        b.pload = pload
        Call SimpleBeamCalc(b)
        SimpleBeamCalc = b
    End Function

    ''' <summary>
    ''' Runs the simple-beam calculation in place: sample positions, zeroed result arrays,
    ''' superposition of distributed, point and moment loads into beamstress, end slopes, and the
    ''' peak search. wload, pload and mload must all be non-Nothing.
    ''' </summary>
    Friend Sub SimpleBeamCalc(ByRef bd As BeamData)

        Dim pos() As Single
        Dim n As Integer

        ' ViewPos must run first, because every load routine reads bd.viewpos and sizes its arrays
        ' from it.
        pos = ViewPos(bd)
        n = pos.Length - 1
        bd.viewpos = pos
        ' ReDim without Preserve creates fresh zeroed entries, so a repeated call starts the
        ' totals from zero instead of adding on top of the previous run.
        ReDim bd.beamstress.view(n)
        bd.support = BeamSupport.Beam_Simple
        If bd.wload.Length > 0 Then
            ReDim bd.wstress.view(n)
            Call WloadViewStress(bd)
        End If
        If bd.pload.Length > 0 Then
            ReDim bd.pstress.view(n)
            Call PloadViewStress(bd)
        End If
        If bd.mload.Length > 0 Then
            ReDim bd.mstress.view(n)
            Call MloadViewStress(bd)
        End If
        ' ViewPos always includes 0 and span, and sorting puts them at the two ends, so these are
        ' the slopes at the supports that SupportChange reads.
        bd.beamstress.sitaa = bd.beamstress.view(0).sita
        bd.beamstress.sitab = bd.beamstress.view(n).sita

        '最大応力、応力ポイントのセットアップ
        Call StressMax(bd)

    End Sub

    'ParameterSet()を呼ばずテスト用
    Function SimpleBeamCalc(stressname As String, span As Single, wload() As DistributedLoadPara, pload() As PointLoadPara) As BeamData
        ' Builds the same BeamData as the first overload and runs the ByRef calculation on it.
        Dim b As BeamData
        b.Dimention()
        b.support = BeamSupport.Beam_Simple
        b.span = span
        b.wload = wload
        b.pload = pload
        Call SimpleBeamCalc(b)
        SimpleBeamCalc = b
    End Function

    '最大応力、応力ポイントの位置
    Private Sub StressMax(ByRef bd As BeamData)

        ' s is a structure copy whose view still refers to the same array, so reads through s see
        ' the summed values while results are written to bd.beamstress. The routine finds the
        ' largest absolute shear, then the peak moment where shear crosses zero, then the peak
        ' deflection where slope crosses zero.
        Dim s As Stress = bd.beamstress
        Dim n As Integer = s.view.Length - 1
        Dim i As Integer
        Dim shearvalue As Single
        Dim maxshear As Single = 0
        Dim minshear As Single = 100000
        Dim mshearpos As Single   'せん断力最大の位置
        Dim maxdeltapos As Integer
        Dim vpos() As Single = bd.viewpos
        Dim spn As Single = bd.span

        ' n * 2 lies beyond every index and marks that no non-negative shear has been found yet.
        maxdeltapos = n * 2

        For i = 0 To n
            shearvalue = s.view(i).shear
            ' Because the test is SingleCompare(maxshear, |v|) <= 0, an equal value replaces the
            ' earlier one, so among ties the rightmost sample wins; the signed shear is stored,
            ' not its absolute value.
            If SingleCompare(maxshear, Math.Abs(shearvalue)) <= 0 Then
                maxshear = Math.Abs(shearvalue)
                mshearpos = bd.viewpos(i)
                bd.beamstress.shearmax = shearvalue
                bd.beamstress.shearmaxpos = mshearpos
            End If
            'せん断力がゼロになるindex
            If shearvalue >= 0 Then
                ' Only non-negative shears qualify, so for a shear line falling from left to right
                ' the chosen index is the last sample before the shear turns negative. Example:
                ' shears 5, 3, 1, -1, -3 give shearmax 5 at index 0 and maxdeltapos 2.
                If SingleCompare(minshear, shearvalue) >= 0 Then
                    minshear = shearvalue
                    maxdeltapos = i
                End If
            End If
        Next

        '最大曲げモーメント
        If maxdeltapos >= n Then '最大曲げモーメントがスパン中央に
            ' If no shear was non-negative, or the candidate is at or past the last sample, there
            ' is no interval to bisect, so the peak moment becomes the sample with the largest
            ' absolute moment, ties again going to the right.
            maxshear = 0
            For i = 0 To n
                If SingleCompare(maxshear, Math.Abs(s.view(i).moment)) <= 0 Then
                    maxshear = Math.Abs(s.view(i).moment)
                    maxdeltapos = i
                End If
            Next
            bd.beamstress.shearzeropos = bd.viewpos(maxdeltapos)
            bd.beamstress.momentmax = s.view(maxdeltapos).moment
        Else
            ' When To45Adust(minshear, 5) returns 0, the sample itself is taken as the zero-shear
            ' point; otherwise the zero lies between maxdeltapos and the next sample, which exists
            ' because maxdeltapos is below n here. With the shears above, the search runs between
            ' index 2 and index 3.
            If To45Adust(minshear, 5) = 0 Then
                bd.beamstress.shearzeropos = bd.viewpos(maxdeltapos)
                bd.beamstress.momentmax = s.view(maxdeltapos).moment
            Else
                Call ShearZeroPosCalc(bd, maxdeltapos)
            End If
        End If

        'たわみ角最大
        minshear = 100000
        ' Runs the same search on slope to find the deflection peak, but only at interior samples,
        ' because deflection is zero at the supports. minshear is reset, while maxdeltapos keeps
        ' its value from the moment stage if no interior slope qualifies.
        For i = 0 To n
            If s.view(i).sita >= 0 Then
                If vpos(i) = 0 OrElse vpos(i) = spn Then 'ゼロ、スパン末端は含まない
                Else
                    If SingleCompare(minshear, s.view(i).sita) >= 0 Then
                        minshear = s.view(i).sita
                        maxdeltapos = i
                    End If
                End If
            End If
        Next
        ' As with shear, a zero from To45Adust takes the sample directly; otherwise
        ' SitaZeroPosCalc bisects from maxdeltapos to the next sample.
        If To45Adust(minshear, 5) = 0 Then
            bd.beamstress.sitazeropos = bd.viewpos(maxdeltapos)
            bd.beamstress.deltamax = s.view(maxdeltapos).delta
        Else
            Call SitaZeroPosCalc(bd, maxdeltapos)
        End If

    End Sub

    'せん断力ゼロ応力最大曲げモーメント位置を求める
    Private Sub ShearZeroPosCalc(ByRef bd As BeamData, ByVal index As Integer)
        ' Bisects for the zero of shear between viewpos(index) and viewpos(index + 1), evaluating
        ' ViewPosShear at arbitrary points; on exit, the moment there from ViewPosMoment becomes
        ' momentmax.
        Dim lpos As Single = bd.viewpos(index)
        Dim rpos As Single = bd.viewpos(index + 1)
        Dim lp As Single = lpos
        Dim rp As Single = rpos
        Dim posvalue As Single   'その位置
        Dim sval As Single     'その位置のせん断力
        Dim signum As Integer

        Dim shv As Single = bd.beamstress.view(index).shear
        Dim shva As Single = bd.beamstress.view(index + 1).shear
        Dim i As Integer = 0
        ' When the two samples already differ in sign, the left sample is stored first as a
        ' provisional result, which the loop below overwrites once it converges.
        If Math.Sign(shv) = Math.Sign(shva) Then
        Else
            posvalue = lpos
            bd.beamstress.shearzeropos = posvalue
            bd.beamstress.momentmax = ViewPosMoment(bd, posvalue)
        End If

        While True
            posvalue = (rp + lp) / 2
            '左右算出
            sval = ViewPosShear(bd, posvalue)
            signum = SingleCompare(Math.Abs(sval), 0.00001)
            ' Stops when |shear| is at most 1e-5 or the bracket is narrower than 0.1. Example: a
            ' bracket from 2 to 3 has width 1, then 0.5, 0.25, 0.125 and 0.0625, so the fifth
            ' midpoint is accepted.
            If signum <= 0 OrElse Math.Abs(rp - lp) < 0.1 Then
                bd.beamstress.shearzeropos = posvalue
                bd.beamstress.momentmax = ViewPosMoment(bd, posvalue)
                Exit Sub
            End If
            ' Positive shear at the midpoint moves the left bound and negative shear moves the
            ' right one, which assumes the shear falls across the bracket.
            If sval > 0 Then '右は増加傾向
                lp = posvalue
            Else
                rp = posvalue
            End If
            i = i + 1
            ' After 21 midpoints without convergence the routine leaves without storing anything,
            ' so shearzeropos and momentmax keep whatever values they held before.
            If i > 20 Then '20回数えてダメなら
                Exit Sub
            End If
        End While

    End Sub

    'SitaZeroPosCalc
    Private Sub SitaZeroPosCalc(ByRef bd As BeamData, ByVal index As Integer)
        ' Applies the same bisection to slope from ViewPosSita and stores the deflection there,
        ' from ViewPosDelta, as deltamax; the tolerances and the 21-step limit are the same.
        Dim lpos As Single = bd.viewpos(index)
        Dim rpos As Single = bd.viewpos(index + 1)
        Dim lp As Single = lpos
        Dim rp As Single = rpos
        Dim posvalue As Single   'その位置
        Dim sval As Single     'その位置のたわみ角
        Dim signum As Integer
        Dim i As Integer = 0
        While True
            posvalue = (rp + lp) / 2
            '左右算出
            sval = ViewPosSita(bd, posvalue)
            signum = SingleCompare(Math.Abs(sval), 0.00001)
            If signum <= 0 OrElse Math.Abs(rp - lp) < 0.1 Then
                bd.beamstress.sitazeropos = posvalue
                bd.beamstress.deltamax = ViewPosDelta(bd, posvalue)

                Exit Sub
            End If
            ' Positive slope moves the left bound, so the bracket is assumed to have slope falling
            ' from left to right.
            If sval > 0 Then '右は増加傾向
                lp = posvalue
            Else
                rp = posvalue
            End If
            i = i + 1
            If i > 20 Then '20回数えてダメなら
                Exit Sub
            End If
        End While

    End Sub

    'その位置におけるせん断力
    Private Function ViewPosShear(ByVal bd As BeamData, ByVal pos As Single) As Single
        ' Rebuilds the shear at any position from all loads by superposition, not from the sampled
        ' arrays, so the bisection can evaluate between samples; at a point load's exact position
        ' the left-side value is used. Example: p = 10 at a = 2 on span 5 gives ra = 6, so
        ' position 3 yields 6 − 10 = −4.
        Dim rareas() As DistributedLoadPara = bd.wload
        Dim devidenum As Integer = rareas.Length - 1
        Dim i As Integer
        Dim l As Single      '左端からの距離
        Dim r As Single
        Dim rsita As Single   '単位長さ当たりの荷重
        Dim posvalue As Single   'その位置における値
        Dim ra As Single
        Dim areanum As Single
        Dim span As Single = bd.span

        For i = 0 To devidenum
            l = rareas(i).a
            r = rareas(i).b
            rsita = rareas(i).w1
            areanum = rareas(i).w2
            ' Each distributed load's reaction is recomputed on every call, although it does not
            ' depend on pos.
            ra = TrapezoidReactionRa(rsita, areanum, l, r, span)
            '左下がりのとき 右から左へ引く梯形荷重と右下がりの左へ引く荷重
            'rsita は左から右へ増える
            posvalue += TrapezoidLoadQx(rsita, areanum, l, r, ra, pos)
        Next
        Dim ploads() As PointLoadPara = bd.pload
        devidenum = ploads.Length - 1
        For i = 0 To devidenum
            '点荷重
            rsita = ploads(i).p   '荷重の大きさ
            l = ploads(i).a
            ra = PloadRa(rsita, span, l)
            ' SingleCompare returns 1 only strictly right of the load, so the load is subtracted
            ' only past a.
            If SingleCompare(pos, l) = 1 Then
                ra -= rsita
            End If
            posvalue += ra
        Next
        Dim mloads() As MomentLoadPara = bd.mload
        devidenum = mloads.Length - 1
        For i = 0 To devidenum
            'モーメント荷重
            rsita = mloads(i).m 'モーメント
            ' A moment load adds a constant shear of −m/span along the whole span, the same value
            ' MloadRa gives.
            ra = -rsita / span
            posvalue += ra
        Next

        ViewPosShear = posvalue

    End Function

    '台形分布荷重による支点反力 w1からw2に増える分布荷重
    '反力RAが求まります。
    Private Function TrapezoidReactionRa(ByVal w1 As Single, ByVal w2 As Single, ByVal a As Single, ByVal b As Single, ByVal span As Single) As Single
        ' Left reaction for a load rising linearly from w1 to w2 over length b starting at a, with
        ' c = span − a − b to the right support: RA = b[(2w1 + w2)(b + c) + (w1 + 2w2)c]/(6·span).
        ' Example: w1 = w2 = 2 over the whole span 10 gives c = 0, ws3 = 6·10 = 60 and RA =
        ' 60·10/60 = 10, half of the total 20.
        Dim c As Single
        c = span - a - b
        Dim ws1 As Single, ws2 As Single, ws3 As Single
        ws1 = 2 * w1 + w2
        ws2 = w1 + 2 * w2
        ws3 = ws1 * (b + c) + ws2 * c
        ws3 = ws3 * (b / 6 / span)
        TrapezoidReactionRa = ws3
    End Function

    'その位置までの台形荷重によるせん断力
    Private Function TrapezoidLoadQx(ByVal w1 As Single, ByVal w2 As Single, ByVal a As Single, ByVal b As Single, ByVal ra As Single, x As Single) As Single
        ' Shear for one trapezoidal load: RA up to a; RA minus the load accumulated from a to x
        ' inside the load; RA minus the whole load (w1 + w2)b/2 beyond it. Example: w1 = w2 = 2
        ' from 0 to 10 with RA = 10 gives 10 − 2·5 = 0 at x = 5.
        Dim v As Single
        Dim ws As Integer
        ws = SingleCompare(x, a)
        If ws <= 0 Then
            TrapezoidLoadQx = ra
            Exit Function
        End If
        ws = SingleCompare(x, a + b)

        If ws <= 0 Then
            ' This is the integral of w1 + (w2 − w1)t/b for t from 0 to x − a; the division by b
            ' is reached only when x lies inside the load.
            v = w1 * (x - a) + (w2 - w1) * (x - a) ^ 2 / (2 * b)
            TrapezoidLoadQx = ra - v
        Else
            v = (w1 + w2) * b / 2
            TrapezoidLoadQx = ra - v
        End If
    End Function

    ''' <summary>
    ''' Computes the moment at any position by superposition, for ShearZeroPosCalc's momentmax. A
    ''' moment load contributes −m·pos/span to its left and that value plus m to its right, so at
    ''' pos = a the left value is used.
    ''' </summary>
    Private Function ViewPosMoment(ByVal bd As BeamData, ByVal pos As Single) As Single
        Dim rareas() As DistributedLoadPara = bd.wload
        Dim devidenum As Integer = rareas.Length - 1
        Dim i As Integer
        Dim l As Single      '左端からの距離
        Dim r As Single
        Dim rsita As Single   '単位長さ当たりの荷重
        Dim posvalue As Single = 0   'その位置における値
        Dim ra As Single
        Dim areanum As Single
        Dim span As Single = bd.span

        For i = 0 To devidenum
            l = rareas(i).a
            r = rareas(i).b
            rsita = rareas(i).w1
            areanum = rareas(i).w2
            ra = TrapezoidReactionRa(rsita, areanum, l, r, span)
            '左下がりのとき 右から左へ引く梯形荷重と右下がりの左へ引く荷重
            'rsita は左から右へ増える
            posvalue += TrapezoidLoadMx(rsita, areanum, l, r, span, ra, pos)
        Next
        Dim ploads() As PointLoadPara = bd.pload
        devidenum = ploads.Length - 1
        For i = 0 To devidenum
            '点荷重
            rsita = ploads(i).p   '荷重の大きさ
            l = ploads(i).a       '位置
            ra = PloadRa(rsita, span, l)
            posvalue += PloadViewMoment(rsita, l, ra, pos)
        Next
        Dim mloads() As MomentLoadPara = bd.mload
        devidenum = mloads.Length - 1
        For i = 0 To devidenum
            'モーメント荷重
            rsita = mloads(i).m 'モーメント
            l = mloads(i).a     '位置
            '左支点と荷重位置  荷重位置と右支点
            ra = -rsita * pos / span
            If SingleCompare(pos, l) = 1 Then
                ra += rsita
            End If
            posvalue += ra
        Next

        ViewPosMoment = posvalue

    End Function

    'その位置までの台形荷重による曲げモーメント
    Private Function TrapezoidLoadMx(ByVal w1 As Single, ByVal w2 As Single, ByVal a As Single, ByVal b As Single, ByVal span As Single, ByVal ra As Single, ByVal x As Single) As Single
        ' Moment for one trapezoidal load: RA·x up to a; inside the load, RA·x minus the first
        ' moment of the load so far; beyond it, the right reaction RB = W − RA times (span − x).
        ' Example: w1 = w2 = 2 over span 10 with RA = 10 at x = 5 gives 50 − 2·25/2 = 25, which is
        ' wL²/8.
        Dim busign As Integer
        Dim v1 As Single         '荷重以前の曲げモーメント量
        Dim v2 As Single
        busign = SingleCompare(x, a)
        If busign <= 0 Then
            v1 = ra * x
            TrapezoidLoadMx = v1
            Exit Function
        End If
        busign = SingleCompare(x, a + b)
        If busign <= 0 Then
            v1 = ra * x
            v2 = w1 * (x - a) ^ 2 / 2 + (w2 - w1) * (x - a) ^ 3 / (6 * b)
            v1 -= v2
        Else
            Dim rb As Single
            rb = (w1 + w2) * b / 2 - ra
            v1 = rb * (span - x)
        End If
        TrapezoidLoadMx = v1
    End Function

    'その位置のたわみ角を求める
    Private Function ViewPosSita(ByVal bd As BeamData, ByVal pos As Single) As Single
        ' Computes the slope at any position by superposition for SitaZeroPosCalc, using the same
        ' per-load functions as the sampled calculation, so both agree at the sample points.
        Dim rareas() As DistributedLoadPara = bd.wload
        Dim devidenum As Integer = rareas.Length - 1
        Dim i As Integer
        Dim l As Single      '左端からの距離
        Dim r As Single, w1 As Single, w2 As Single
        Dim ra As Single
        Dim posvalue As Single = 0   'その位置における値
        Dim sitaa As Single, ss As Single
        Dim span As Single = bd.span

        For i = 0 To devidenum
            l = rareas(i).a
            r = rareas(i).b
            w1 = rareas(i).w1
            w2 = rareas(i).w2
            ra = TrapezoidReactionRa(w1, w2, l, r, span)
            sitaa = TrapezoidLoadSitaA(w1, w2, l, r, ra, span)
            ss = TrapezoidLoadSitaX(w1, w2, l, r, span, sitaa, ra, pos)
            posvalue += ss
        Next
        Dim ploads() As PointLoadPara = bd.pload
        devidenum = ploads.Length - 1
        For i = 0 To devidenum
            '点荷重
            w1 = ploads(i).p   '荷重の大きさ
            l = ploads(i).a       '位置
            posvalue += PloadViewSita(w1, l, span, pos)
        Next
        Dim mloads() As MomentLoadPara = bd.mload
        devidenum = mloads.Length - 1
        For i = 0 To devidenum
            'モーメント荷重
            w1 = mloads(i).m 'モーメント
            l = mloads(i).a       '位置
            posvalue += MloadViewSita(w1, l, span, pos)
        Next
        ViewPosSita = posvalue

    End Function

    'たわみを求める
    Private Function ViewPosDelta(ByVal bd As BeamData, ByVal pos As Single) As Single
        ' Computes the deflection at any position by superposition; SitaZeroPosCalc evaluates it
        ' once, at the point it finds.
        Dim rareas() As DistributedLoadPara = bd.wload
        Dim devidenum As Integer = rareas.Length - 1
        Dim i As Integer
        Dim l As Single      '左端からの距離
        Dim r As Single, w1 As Single, w2 As Single
        Dim ra As Single
        Dim posvalue As Single = 0   'その位置における値
        Dim sitaa As Single, maxdelta As Single
        Dim span As Single = bd.span

        For i = 0 To devidenum
            l = rareas(i).a
            r = rareas(i).b
            w1 = rareas(i).w1
            w2 = rareas(i).w2
            ra = TrapezoidReactionRa(w1, w2, l, r, span)
            sitaa = TrapezoidLoadSitaA(w1, w2, l, r, ra, span)
            maxdelta = TrapezoidLoadDeltaX(w1, w2, l, r, span, sitaa, ra, pos)
            posvalue += maxdelta
        Next
        Dim ploads() As PointLoadPara = bd.pload
        devidenum = ploads.Length - 1
        For i = 0 To devidenum
            '点荷重
            w1 = ploads(i).p   '荷重の大きさ
            l = ploads(i).a       '位置
            posvalue += PloadViewDelta(w1, l, span, pos)
        Next
        Dim mloads() As MomentLoadPara = bd.mload
        devidenum = mloads.Length - 1
        For i = 0 To devidenum
            'モーメント荷重
            w1 = mloads(i).m 'モーメント
            l = mloads(i).a       '位置
            posvalue += MloadViewDelta(w1, l, span, pos)
        Next
        ViewPosDelta = posvalue

    End Function

    '分布荷重による応力
    Private Sub WloadViewStress(ByRef bd As BeamData)
        ' Computes one StressCurve per distributed load over viewpos and adds its values into
        ' beamstress.
        Dim rareas() As DistributedLoadPara = bd.wload
        Dim devidenum As Integer = rareas.Length - 1
        Dim span As Single = bd.span
        Dim pos() As Single = bd.viewpos
        Dim w1 As Single, w2 As Single
        Dim l As Single, r As Single
        Dim sc As StressCurve

        For i As Integer = 0 To devidenum
            l = rareas(i).a
            r = rareas(i).b
            w1 = rareas(i).w1
            w2 = rareas(i).w2
            sc = TrapezoidStressCurve(w1, w2, l, r, span, pos)
            bd.BeamStressAdd(sc)
        Next
    End Sub

    '台形荷重による各位置の応力曲線
    Public Function TrapezoidStressCurve(ByVal w1 As Single, ByVal w2 As Single, ByVal a As Single, ByVal b As Single, ByVal span As Single, ByVal pos() As Single) As StressCurve
        ' RA and the left-end slope depend only on the load and the span, so they are computed
        ' once and passed to the evaluation at every position.
        Dim n As Integer = pos.Length - 1
        Dim ra As Single = TrapezoidReactionRa(w1, w2, a, b, span)
        Dim sitaa As Single = TrapezoidLoadSitaA(w1, w2, a, b, ra, span)
        Dim sc As StressCurve
        sc.pos = pos
        sc.Dimention(n)
        For i As Integer = 0 To n
            sc.shearcurve(i).X = pos(i)
            sc.momentcurve(i).X = pos(i)
            sc.sitacurve(i).X = pos(i)
            sc.deltacurve(i).X = pos(i)
            sc.shearcurve(i).Y = TrapezoidLoadQx(w1, w2, a, b, ra, pos(i))
            sc.momentcurve(i).Y = TrapezoidLoadMx(w1, w2, a, b, span, ra, pos(i))
            sc.sitacurve(i).Y = TrapezoidLoadSitaX(w1, w2, a, b, span, sitaa, ra, pos(i))
            sc.deltacurve(i).Y = TrapezoidLoadDeltaX(w1, w2, a, b, span, sitaa, ra, pos(i))
        Next
        TrapezoidStressCurve = sc
    End Function

    'たわみ角を求める
    Private Function TrapezoidLoadSitaA(ByVal w1 As Single, ByVal w2 As Single, ByVal a As Single, ByVal b As Single, ByVal ra As Single, ByVal span As Single) As Single
        ' Left-end slope times EI for one trapezoidal load, found as RA·span²/6 minus a load term
        ' divided by 24·span. Example: uniform w over the whole span L gives RA = wL/2, c = 0 and
        ' sitav = wL³, so the result is wL³/12 − wL³/24 = wL³/24.
        Dim sitaa As Single
        Dim sitav As Single, c As Single
        sitaa = ra * span ^ 2 / 6
        c = span - a - b
        sitav = (4 * w1 + w2) * b ^ 3 / 5
        sitav += (3 * w1 + w2) * b ^ 2 * c
        sitav += (4 * w1 + 2 * w2) * b * c ^ 2
        sitav += 2 * (w1 + w2) * c ^ 3
        sitaa -= b * sitav / (24 * span)
        TrapezoidLoadSitaA = sitaa

    End Function

    'たわみ角を求める
    Private Function TrapezoidLoadSitaX(ByVal w1 As Single, ByVal w2 As Single, ByVal a As Single, ByVal b As Single, ByVal span As Single, ByVal sa As Single, ByVal ra As Single, ByVal x As Single) As Single
        ' Slope for one trapezoidal load, found by integrating the moment: the left-end slope
        ' minus RA·x²/2, plus the load terms inside the load. Beyond the load it is the slope at a
        ' + b minus the area under the straight moment line from Ma there down to zero at span.
        ' Example: uniform w over L at x = L/2 gives wL³/24 − wL³/16 + wL³/48 = 0.
        Dim sd As Single
        Dim vsign As Integer

        vsign = SingleCompare(x, a)
        ' When a is 0 the left branch is skipped; the inside formula then gives the same value at
        ' x = 0, because every load term vanishes there.
        If a > 0 Then
            If vsign <= 0 Then
                sd = ra * x ^ 2 / 2
                TrapezoidLoadSitaX = sa - sd
                Exit Function
            End If
        End If

        vsign = SingleCompare(x, a + b)
        If vsign <= 0 Then
            sd = ra * x ^ 2 / 2
            sa -= sd
            sd = w1 * (x - a) ^ 3 / 6 + (w2 - w1) * (x - a) ^ 4 / (24 * b)
            TrapezoidLoadSitaX = sa + sd
        Else
            ' Value of the inside-load integral at x = a + b, so the beyond branch continues from
            ' where the inside branch ends.
            sd = ra * (a + b) ^ 2 / 2 - w1 * b ^ 3 / 6 - (w2 - w1) * b ^ 3 / 24
            sa -= sd
            Dim Ma As Single, c As Single, r As Single
            Ma = TrapezoidLoadMx(w1, w2, a, b, span, ra, a + b)
            c = span - a - b
            ' TrapezoidXA with w1 = Ma and w2 = 0 over length c gives the area of the moment
            ' triangle from a + b up to x.
            r = TrapezoidXA(Ma, 0, c, x - a - b)
            sa -= r
            TrapezoidLoadSitaX = sa

        End If

    End Function

    'たわみを求める
    Private Function TrapezoidLoadDeltaX(ByVal w1 As Single, ByVal w2 As Single, ByVal a As Single, ByVal b As Single, ByVal span As Single, ByVal sa As Single, ByVal ra As Single, ByVal x As Single) As Single
        ' Deflection for one trapezoidal load, found by integrating the slope once more. Example:
        ' uniform w over L at x = L/2 gives wL⁴/48 − wL⁴/96 + wL⁴/384 = 5wL⁴/384.
        Dim fval As Single, vsign As Integer
        Dim maxdelta As Single = 0

        vsign = SingleCompare(x, a)
        ' Deflection is zero at and beyond both supports, so those positions return 0 without
        ' evaluating the polynomials.
        If x <= 0 OrElse x >= span Then
            Return maxdelta
        End If

        If a > 0 Then
            If vsign <= 0 Then
                fval = ra * x ^ 3 / 6
                maxdelta = (sa * x - fval)
                Return maxdelta
            End If
        End If

        vsign = SingleCompare(x, a + b)
        If vsign <= 0 Then
            fval = ra * x ^ 3 / 6
            maxdelta = (sa * x - fval)
            fval = w1 * (x - a) ^ 4 / 24 + (w2 - w1) * (x - a) ^ 5 / (120 * b)
            Return maxdelta + fval
        Else
            'デルタ最大検討
            maxdelta = sa * x - ra * x ^ 3 / 6
            Dim sal As Single
            sal = x - a - b
            ' Beyond the load, the closed form in sal = x − a − b combines the terms for both end
            ' intensities, each weighted by b/24.
            fval = w1 * b / 24 * (2 * sal ^ 3 + 4 * sal ^ 2 * b + 3 * sal * b ^ 2 + 4 * b ^ 3 / 5)
            Dim fval2 As Single = w2 * b / 24 * (b ^ 3 / 5 + b ^ 2 * sal + 2 * b * sal ^ 2 + 2 * sal ^ 3)
            maxdelta += fval
            maxdelta += fval2
        End If
        Return maxdelta
    End Function

    ''' <summary>
    ''' For each point load, adds the reactions and end slopes into pstress, and its per-position
    ''' values into both pstress.view and beamstress; the caller must have sized both views to
    ''' viewpos.
    ''' </summary>
    Private Sub PloadViewStress(ByRef bd As BeamData)
        Dim pos() As Single = bd.viewpos
        Dim ploadlist() As PointLoadPara = bd.pload
        Dim num As Integer = ploadlist.Length - 1
        Dim p As Single, l As Single
        Dim ra As Single, rb As Single
        Dim span As Single
        Dim sa As Single, sb As Single
        Dim vs() As ViewStress

        span = bd.span
        For i = 0 To num
            p = ploadlist(i).p
            l = ploadlist(i).a
            ra = PloadRa(p, span, l)
            rb = PloadRb(p, span, l)
            bd.pstress.ra += ra
            bd.pstress.rb += rb
            sa = PloadSitaA(ploadlist(i).p, span, ploadlist(i).a)
            sb = PloadSitaB(ploadlist(i).p, span, ploadlist(i).a)
            bd.pstress.sitaa += sa
            bd.pstress.sitab += sb
            vs = PloadViewStress(p, l, ra, span, pos)
            bd.pstress.ViewStressAdd(vs)
            bd.BeamStressAdd(vs)
        Next

    End Sub

    'PloadViewStress
    Private Function PloadViewStress(ByVal p As Single, ByVal a As Single, ByVal ra As Single, span As Single, ByVal pos() As Single) As ViewStress()
        ' Evaluates the four results of one point load at every sample; the shear helper gets the
        ' index so that repeated positions can be told apart.
        Dim n As Integer = pos.Length - 1
        Dim vs(n) As ViewStress
        Dim i As Integer
        For i = 0 To n
            vs(i).shear = PloadViewShear(p, a, ra, i, pos)
            vs(i).moment = PloadViewMoment(p, a, ra, pos(i))
            vs(i).sita = PloadViewSita(p, a, span, pos(i))
            vs(i).delta = PloadViewDelta(p, a, span, pos(i))
        Next

        PloadViewStress = vs

    End Function

    '集中荷重によるせん断力
    Private Function PloadViewShear(ByVal p As Single, ByVal a As Single, ByVal ra As Single, posindex As Integer, ByVal pos() As Single) As Single
        ' At a position repeated in viewpos, the first copy gives the value just left of the load
        ' (RA) and the second the value just right of it (RA − p). Example: p = 10 at 2 on span 5,
        ' with viewpos ..., 2, 2, ..., gives 6 then −4; index 0 at the load position gives RA.
        Dim posvalue As Single   'その位置における値
        Dim busign As Integer
        '集中荷重のはかりかた
        '荷重のすぐ左と根元で値が変わる
        Dim vpos As Single
        vpos = pos(posindex)

        busign = SingleCompare(vpos, a)
        Select Case busign
            Case 0 '一致
                If posindex = 0 Then '剛体始点
                    posvalue = ra
                Else
                    ' Exact equality works here because ViewPos adds the identical Single value
                    ' twice.
                    If pos(posindex) = pos(posindex - 1) Then
                        '値変化の根元
                        posvalue = ra - p
                    Else '値ゼロの根元
                        posvalue = ra
                    End If
                End If
            Case -1 '<
                posvalue = ra
            Case 1 '>
                posvalue = ra - p
        End Select

        PloadViewShear = posvalue
    End Function

    '集中荷重による剛体上の各点での曲げモーメントを求める
    Private Function PloadViewMoment(ByVal p As Single, ByVal a As Single, ByVal ra As Single, pos As Single) As Single
        ' RA·x, less p(x − a) from the load position on; both branches agree at x = a. Example: RA
        ' = 6 with a = 2 gives 12 there.
        Dim busign As Integer, posvalue As Single
        busign = SingleCompare(pos, a)
        posvalue = ra * pos
        If busign < 0 Then
            Return posvalue
        Else
            '荷重位置より右
            Return posvalue - p * (pos - a)
        End If

    End Function

    '集中荷重によるたわみ角を求める
    Private Function PloadViewSita(ByVal p As Single, ByVal a As Single, ByVal span As Single, ByVal pos As Single) As Single
        ' Left of or at the load, the slope is p·b(L² − b² − 3x²)/(6L); to the right, the same
        ' form uses the distance to the right end and the opposite sign. Example: p = 10, a = 2, L
        ' = 5 gives 10·3·16/30 = 16 at x = 0 and −10·2·21/30 = −14 at x = L, the values PloadSitaA
        ' and PloadSitaB return.
        Dim busign As Integer
        Dim posvalue As Single
        Dim b As Single
        busign = SingleCompare(pos, a)
        If busign <= 0 Then
            b = span - a
            posvalue = p * b * (span ^ 2 - b ^ 2 - 3 * pos ^ 2)
        Else
            b = span - pos
            posvalue = -p * a * (span ^ 2 - a ^ 2 - 3 * b ^ 2)
        End If
        posvalue /= (6 * span)
        Return posvalue
    End Function

    '集中荷重によるたわみを求める
    Private Function PloadViewDelta(ByVal p As Single, ByVal a As Single, ByVal span As Single, ByVal pos As Single) As Single
        ' Zero at the supports; inside, p·b·x(a(a + 2b) − x²)/(6L) left of the load and the
        ' mirrored form to its right. Example: a central load, a = b = L/2, gives p·L³/48 at x =
        ' L/2.
        Dim busign As Integer
        Dim posvalue As Single
        Dim b As Single
        busign = SingleCompare(pos, a)
        b = span - a
        posvalue = 0
        If pos <= 0 OrElse pos >= span Then
            Return posvalue
        End If
        If busign <= 0 Then
            posvalue = p * b * pos * (-pos ^ 2 + a * (a + 2 * b))
        Else
            posvalue = p * a * (span - pos) * (-(span - pos) ^ 2 + b * (2 * a + b))
        End If
        posvalue /= (6 * span)
        Return posvalue
    End Function

    ''' <summary>
    ''' For each moment load, adds the reactions into mstress and the per-position values into both
    ''' mstress.view and beamstress.
    ''' </summary>
    Private Sub MloadViewStress(ByRef bd As BeamData)
        Dim pos() As Single = bd.viewpos
        Dim momentloadlist() As MomentLoadPara = bd.mload
        Dim num As Integer = momentloadlist.Length - 1
        Dim m As Single, ra As Single, rb As Single
        Dim span As Single
        Dim vs() As ViewStress

        span = bd.span
        For i = 0 To num
            ra = MloadRa(momentloadlist(i).m, span)
            rb = MloadRb(momentloadlist(i).m, span)
            bd.mstress.ra += ra
            bd.mstress.rb += rb
            m = momentloadlist(i).m
            vs = MloadViewStress(m, momentloadlist(i).a, ra, span, i, pos)
            bd.mstress.ViewStressAdd(vs) 'モーメント荷重による応力を加算
            bd.BeamStressAdd(vs)
        Next

    End Sub

    'MloadRa
    Private Function MloadRa(m As Single, span As Single) As Single
        ' Equal and opposite support reactions forming the couple that balances m. Example: m = 10
        ' on span 5 gives RA = −2 and RB = 2.
        Dim s As Single
        s = -m / span
        Return s
    End Function

    'MloadRb
    Private Function MloadRb(m As Single, span As Single) As Single
        Dim s As Single
        s = m / span
        Return s
    End Function

    ''' <summary>
    ''' Shear is the constant −m/span at every sample; moment, slope and deflection come from the
    ''' helpers below.
    ''' </summary>
    Private Function MloadViewStress(ByVal m As Single, ByVal a As Single, ByVal ra As Single, span As Single, posindex As Integer, ByVal pos() As Single) As ViewStress()
        Dim n As Integer = pos.Length - 1
        Dim vs(n) As ViewStress
        Dim i As Integer
        Dim bm As Single = 0, bp As Single = 0
        For i = 0 To n
            vs(i).shear = -m / span
            vs(i).moment = MloadViewMoment(m, a, span, i, bm, bp, pos)
            vs(i).sita = MloadViewSita(m, a, span, pos(i))
            vs(i).delta = MloadViewDelta(m, a, span, pos(i))
        Next
        MloadViewStress = vs
    End Function

    ''' <summary>
    ''' Moment from one moment load: −m·x/span left of a and m(1 − x/span) right of it. At a
    ''' repeated position, the first copy takes the left value and the second adds m to get the
    ''' right value; at index 0 the value is m. Example: m = 10 on span 5 at a = 2 gives −4 just
    ''' left and 6 just right, a jump of 10.
    ''' </summary>
    Private Function MloadViewMoment(ByVal m As Single, ByVal a As Single, ByVal span As Single, posindex As Integer, bm As Single, bpos As Single, pos() As Single) As Single
        Dim vpos As Single, vsign As Integer
        Dim mv As Single = 0
        vpos = pos(posindex)
        vsign = SingleCompare(vpos, a)
        Select Case vsign
            Case -1 '荷重位置の左
                mv = -m * vpos / span
            Case 0
                '荷重位置
                If posindex > 0 Then
                    mv = -m * vpos / span
                    If SingleCompare(pos(posindex - 1), vpos) = 0 Then 'この荷重が次に作用している場合
                        'この荷重による断面で値が差引される
                        mv -= -m
                    End If

                Else '剛体の左端点  MA=M
                    mv = m
                End If
            Case 1 '荷重位置の右
                mv = -m * (vpos / span - 1)
        End Select

        MloadViewMoment = mv
    End Function

    'モーメント荷重によるたわみ角
    Private Function MloadViewSita(ByVal m As Single, ByVal a As Single, ByVal span As Single, ByVal pos As Single) As Single
        ' Slope from one moment load: m·x²/(2L) left of a and m(L − x)²/(2L) right of it, each
        ' plus the branch constant from MloadSitaC, which switches on the same comparison.
        Dim busign As Integer
        Dim posvalue As Single
        Dim b As Single, sc As Single
        sc = MloadSitaC(m, a, span, pos)
        busign = SingleCompare(pos, a)
        If busign <= 0 Then
            posvalue = m * pos ^ 2 / (2 * span) + sc
        Else
            b = span - pos
            posvalue = m * b ^ 2 / (2 * span) + sc
        End If
        MloadViewSita = posvalue
    End Function

    'MLoadの各種C
    Private Function MloadSitaC(ByVal m As Single, ByVal a As Single, ByVal span As Single, ByVal pos As Single) As Single
        ' Integration constants for MloadViewSita and MloadViewDelta, with b = L − a: −m(a² + 2ab
        ' − 2b²)/(6L) on the left and m(2a² − 2ab − b²)/(6L) on the right.
        Dim busign As Integer
        Dim posvalue As Single
        Dim b As Single
        b = span - a
        busign = SingleCompare(pos, a)
        If busign <= 0 Then
            posvalue = -m * (a ^ 2 + 2 * a * b - 2 * b ^ 2) / (6 * span)
        Else
            posvalue = m * (2 * a ^ 2 - 2 * a * b - b ^ 2) / (6 * span)
        End If
        MloadSitaC = posvalue
    End Function

    'モーメント荷重によるたわみ
    Private Function MloadViewDelta(ByVal m As Single, ByVal a As Single, ByVal span As Single, ByVal pos As Single) As Single
        ' Deflection from one moment load: m·x³/(6L) + C·x on the left and −m(L − x)³/(6L) + C(x −
        ' L) on the right. Both ends give zero: at x = 0 every term vanishes, and at x = L the C
        ' terms cancel.
        Dim busign As Integer
        Dim posvalue As Single
        Dim b As Single, sc As Single
        sc = MloadSitaC(m, a, span, pos)
        busign = SingleCompare(pos, a)
        If busign <= 0 Then
            posvalue = m * pos ^ 3 / (6 * span) + sc * pos
        Else
            b = span - pos
            posvalue = -m * b ^ 3 / (6 * span) + sc * pos - sc * span
        End If
        MloadViewDelta = posvalue
    End Function

#End Region

#Region "片持梁"

    ''' <summary>
    ''' Text entry point for cantilevers: parses s with ParameterSet, mirroring positions when the
    ''' support is Beam_FixFree, computes, reverses the results back, and returns the report from
    ''' CalcAns. The formulas work in a frame with the free end at 0 and the fixed end at span. For
    ''' a uniform load over the whole length, the moment −w·pos²/2 vanishes at 0, and the deflection
    ''' wL⁴/8 at 0 falls to zero at span.
    ''' </summary>
    Function CantyBeamCalc(ByVal s As String) As String
        Dim str() As String = Split(s, ",")
        ' The second comma field is read here only to choose mirroring; ParameterSet reads it
        ' again to set b.support.
        Dim canty As BeamSupport = CInt(str(1))
        Dim mirror As Integer = 1
        Dim b As BeamData
        Dim pos() As Single
        '左端固定右端自由でない場合、全ての応力点を鏡像関係に移し、計算後元に戻す
        If canty = BeamSupport.Beam_FixFree Then
            ' Mirroring is chosen for Beam_FixFree only; every other value is computed in the
            ' frame as given.
            mirror = -1
        End If
        b = ParameterSet(s, mirror)
        pos = ViewPos(b)
        Dim n As Integer = pos.Length - 1
        b.viewpos = pos
        ReDim b.beamstress.view(n)
        ' Length checks are enough here, because ParameterSet starts from Dimention, which leaves
        ' all three load arrays empty rather than Nothing.
        If b.wload.Length > 0 Then
            ReDim b.wstress.view(n)
            Call CantyWloadStress(b)
        End If
        If b.pload.Length > 0 Then
            ReDim b.pstress.view(n)
            Call CantyPloadStress(b)
        End If
        If b.mload.Length > 0 Then
            ReDim b.mstress.view(n)
            Call CantyMloadStress(b, mirror)
        End If
        ' Taken before the reversal below, so sitaa and sitab hold the end values of the
        ' calculation frame.
        b.beamstress.sitaa = b.beamstress.view(0).sita
        b.beamstress.sitab = b.beamstress.view(n).sita

        ' Reversing view restores the input's end order, and CantyStressMax then reads the ends by
        ' index.
        If mirror = -1 Then '鏡像関係の解除
            b.StressMirror()
        End If
        Call CantyStressMax(b)
        CantyBeamCalc = b.CalcAns

    End Function

    'CantyBeamCalc
    Function CantyBeamCalc(span As Single, wload() As DistributedLoadPara, pload() As PointLoadPara, canty As Integer) As BeamData
        ' Array entry point for cantilevers. b.pload and b.wload refer to the caller's arrays, so
        ' mirroring in place also changes the caller's positions and swaps its w1 and w2. mload
        ' stays Nothing, which the Nothing checks in the ByRef overload accept.
        Dim mirror As Integer = 1
        Dim b As BeamData
        Dim c As BeamSupport = CType(canty, BeamSupport)
        If c = BeamSupport.Beam_FixFree Then
            mirror = -1
        End If
        b.support = c
        b.span = span
        b.wload = wload
        b.pload = pload
        '左端固定右端自由でない場合、全ての応力点を鏡像関係に移し、計算後元に戻す
        If mirror = -1 Then
            Dim n As Integer

            n = b.pload.Length - 1
            For i As Integer = 0 To n
                ' Point positions are reflected about the ends: a load at 2 on span 5 moves to 3.
                b.pload(i).a = span - b.pload(i).a
            Next
            n = b.wload.Length - 1
            For i As Integer = 0 To n
                ' Only the start is reflected and w1 and w2 exchanged; the length b keeps its
                ' value.
                b.wload(i).a = span - (b.wload(i).a)
                Swap(b.wload(i).w1, b.wload(i).w2)
            Next
            If Not b.mload Is Nothing Then
                n = b.mload.Length - 1
                For i As Integer = 0 To n
                    b.mload(i).a = span - b.mload(i).a
                Next
            End If

        End If
        ' The ByRef overload gets the mirror flag so it can adjust moment-load signs and reverse
        ' the views.
        Call CantyBeamCalc(b, mirror)
        CantyBeamCalc = b
    End Function

    ''' <summary>
    ''' Steps shared by both array entry points: sample positions, zeroed totals, superposition of
    ''' each load kind, end slopes, reversal when mirrored, and the end-value peaks. Each load array
    ''' may be Nothing or empty.
    ''' </summary>
    Private Sub CantyBeamCalc(ByRef bd As BeamData, mirror As Integer)
        Dim pos() As Single

        pos = ViewPos(bd)
        Dim n As Integer = pos.Length - 1
        bd.viewpos = pos
        ReDim bd.beamstress.view(n)
        If Not bd.wload Is Nothing Then
            If bd.wload.Length > 0 Then
                ReDim bd.wstress.view(n)
                Call CantyWloadStress(bd)
            End If
        End If
        If Not bd.pload Is Nothing Then
            If bd.pload.Length > 0 Then
                ReDim bd.pstress.view(n)
                Call CantyPloadStress(bd)
            End If
        End If
        If Not bd.mload Is Nothing Then
            If bd.mload.Length > 0 Then
                ReDim bd.mstress.view(n)
                Call CantyMloadStress(bd, mirror)
            End If
        End If
        bd.beamstress.sitaa = bd.beamstress.view(0).sita
        bd.beamstress.sitab = bd.beamstress.view(n).sita

        ' Reversal comes after the end slopes are read and before CantyStressMax, which expects
        ' the views in input order.
        If mirror = -1 Then '鏡像関係の解除
            bd.StressMirror()
        End If
        Call CantyStressMax(bd)
    End Sub

    'CantyBeamCalc
    Function CantyBeamCalc(stressname As String, span As Single, wload() As DistributedLoadPara, pload() As PointLoadPara, canty As Integer) As BeamData
        ' Builds and mirrors the BeamData exactly as the overload above does, then runs the same
        ' ByRef calculation.
        Dim mirror As Integer = 1
        Dim b As BeamData
        Dim c As BeamSupport = CType(canty, BeamSupport)
        If c = BeamSupport.Beam_FixFree Then
            mirror = -1
        End If
        b.support = c
        b.span = span
        b.wload = wload
        b.pload = pload
        '左端固定右端自由でない場合、全ての応力点を鏡像関係に移し、計算後元に戻す
        If mirror = -1 Then
            Dim n As Integer

            n = b.pload.Length - 1
            For i As Integer = 0 To n
                b.pload(i).a = span - (b.pload(i).a)
            Next
            n = b.wload.Length - 1
            For i As Integer = 0 To n
                b.wload(i).a = span - (b.wload(i).a)
                Swap(b.wload(i).w1, b.wload(i).w2)
            Next
            If Not b.mload Is Nothing Then
                n = b.mload.Length - 1
                For i As Integer = 0 To n
                    b.mload(i).a = span - b.mload(i).a
                Next
            End If

        End If
        Call CantyBeamCalc(b, mirror)
        CantyBeamCalc = b
    End Function

    '片持梁の最大応力
    Private Sub CantyStressMax(ByRef bd As BeamData)
        ' Reads a cantilever's peaks from the two ends of the reversed view: for Beam_FixFree, the
        ' moment at index 0 and the deflection at the last index; for Beam_FreeFix, the opposite
        ' ends. Other supports leave these fields unchanged, and shearmax is not set here.
        Dim b As BeamSupport = bd.support
        Dim n As Integer = bd.beamstress.view.Length - 1
        Select Case b
            Case BeamSupport.Beam_FixFree
                '片持梁　モーメント　先端
                bd.beamstress.momentmax = bd.beamstress.view(0).moment
                'せん断力ゼロの位置
                bd.beamstress.shearzeropos = 0
                'たわみ最大位置
                bd.beamstress.deltamax = bd.beamstress.view(n).delta
                'たわみ角ゼロの位置
                bd.beamstress.sitazeropos = bd.viewpos(n)
            Case BeamSupport.Beam_FreeFix
                bd.beamstress.momentmax = bd.beamstress.view(n).moment
                'せん断力ゼロの位置
                bd.beamstress.shearzeropos = bd.viewpos(n)
                'たわみ最大位置
                bd.beamstress.deltamax = bd.beamstress.view(0).delta
                'たわみ角ゼロの位置
                bd.beamstress.sitazeropos = bd.viewpos(0)
        End Select

    End Sub

    '片持梁の分布荷重による応力度
    Private Sub CantyWloadStress(ByRef bd As BeamData)
        ' For each distributed load, a is the start and rarea0i the distance from its end to span.
        ' Uniform loads use the rectangle formulas; otherwise the load is split into a triangle
        ' falling from w1 to zero and one rising from zero to w2, whose sum is the original line.
        ' Example: for w1 = 2 and w2 = 6, at a fraction t along the load the two give 2(1 − t) +
        ' 6t.
        Dim rarea() As DistributedLoadPara = bd.wload
        'ViewPos()参照 ; ここでは台形荷重に対して、
        '          並び順が0から右、左に分け
        'このためrarea(0) はfix 端近く
        Dim devidenum As Integer = rarea.Length - 1
        Dim span As Single = bd.span  '全長
        Dim pos() As Single = bd.viewpos
        Dim vs() As ViewStress   'その位置における値
        Dim w1 As Single
        Dim w2 As Single        '荷重　台形荷重の場合固定点側
        Dim b As Single
        Dim a As Single
        Dim rarea0i As Single  '荷重区間から先端までの長さ

        For i = 0 To devidenum
            a = rarea(i).a 'fix 端との距離
            b = rarea(i).b
            rarea0i = span - a - rarea(i).b
            w1 = rarea(i).w1
            w2 = rarea(i).w2
            ' Exact equality selects the rectangle case; any difference, however small, goes to
            ' the two-triangle split.
            If w1 = w2 Then
                vs = CantyWloadViewStress(w1, a, b, rarea0i, pos)
                bd.wstress.ViewStressAdd(vs)
                bd.BeamStressAdd(vs)
            Else
                ' A zero end intensity needs no triangle, so w1 = 0 or w2 = 0 leaves a single
                ' triangle.
                If w1 <> 0 Then
                    vs = CantyRight0ViewStress(w1, a, b, rarea0i, pos)
                    bd.wstress.ViewStressAdd(vs)
                    bd.BeamStressAdd(vs)
                End If
                If w2 <> 0 Then
                    vs = CantyLeft0ViewStress(w2, a, b, rarea0i, pos)
                    bd.wstress.ViewStressAdd(vs)
                    bd.BeamStressAdd(vs)
                End If
            End If
        Next
    End Sub

    '片持梁直方形分布荷重の応力状態
    Private Function CantyWloadViewStress(ByVal w As Single, ByVal a As Single, ByVal b As Single, ByVal c As Single, pos() As Single) As ViewStress()
        ' Rectangle load of intensity w, starting at a with length b, and c from its end to span.
        ' sitaca and deltaca are the slope and deflection at the load start, and sitacb and
        ' deltacb are the constants for the part beyond the load. The helpers receive these three
        ' lengths under the names a0, a and b.
        Dim n As Integer = pos.Length - 1
        Dim vs(n) As ViewStress
        Dim sitaca As Single '基点での値
        Dim sitacb As Single
        Dim deltaca As Single
        Dim deltacb As Single
        Dim sita As Single
        sita = b - a
        sitaca = -w * b * (b ^ 2 + 3 * b * c + 3 * c ^ 2) / 6
        sitacb = -w * b * (b * c + c ^ 2) / 2
        deltaca = w * b * (3 * b ^ 3 + 12 * b ^ 2 * c + 18 * b * c ^ 2 + 8 * c ^ 3) / 24
        Dim lbc As Single = b + c
        deltacb = w * b ^ 2 * lbc ^ 2 / 4 + w * b * c * lbc ^ 2 / 2 - w * b * lbc ^ 3 / 6

        For i = 0 To n
            vs(i).shear = CantyWloadViewShear(w, a, b, c, pos(i))
            vs(i).moment = CantyWloadViewMoment(w, a, b, c, pos(i))
            vs(i).sita = CantyWloadViewSita(w, a, b, c, pos(i), sitaca, sitacb)
            vs(i).delta = CantyWloadViewDelta(w, a, b, c, pos(i), sitaca, sitacb, deltaca, deltacb)
        Next
        CantyWloadViewStress = vs
    End Function

    '片持梁直方形分布荷重のせん断力
    Private Function CantyWloadViewShear(ByVal w As Single, ByVal a0 As Single, ByVal a As Single, ByVal b As Single, ByVal pos As Single) As Single
        ' Shear from a rectangle load: zero up to the start, −w·(pos − a0) inside the load, and −w
        ' times the whole length beyond it.
        Dim s As Integer
        Dim v As Single = 0
        s = SingleCompare(pos, a0)
        If s = 1 Then
            s = SingleCompare(pos, a0 + a)
            If s <= 0 Then
                v = w * (pos - a0)
            Else
                v = w * a
            End If
        End If
        Return -v
    End Function

    'CantyWloadViewMoment
    Private Function CantyWloadViewMoment(ByVal w As Single, ByVal a0 As Single, ByVal a As Single, ByVal b As Single, ByVal pos As Single) As Single
        ' Moment from a rectangle load: −w·(pos − a0)²/2 inside the load; beyond it, the resultant
        ' w·a acting at the load's middle gives −(w·a(pos − a0) − w·a²/2).
        Dim s As Integer
        Dim v As Single = 0
        s = SingleCompare(pos, a0)
        If s = 1 Then
            s = SingleCompare(pos, a0 + a)
            If s <= 0 Then
                v = w * (pos - a0) ^ 2 / 2
            Else
                v = w * a * (pos - a0) - w * a ^ 2 / 2
            End If
        End If
        Return -v
    End Function

    'CantyWloadViewSita
    Private Function CantyWloadViewSita(ByVal w As Single, ByVal a0 As Single, ByVal a As Single, ByVal b As Single, ByVal pos As Single _
                                        , sitaca As Single _
                                        , sitacb As Single _
                                        ) As Single
        ' No moment acts before the load, so the slope there is the constant sitaca; inside and
        ' beyond the load it is the integrated moment plus the matching constant.
        Dim s As Integer

        s = SingleCompare(pos, a0)
        If s = 1 Then
            s = SingleCompare(pos, a0 + a)
            If s <= 0 Then
                CantyWloadViewSita = w * (pos - a0) ^ 3 / 6 + sitaca
            Else
                CantyWloadViewSita = w * a * (pos - a0) ^ 2 / 2 - w * a ^ 2 * (pos - a0) / 2 + sitacb
            End If
        Else
            CantyWloadViewSita = sitaca
        End If
    End Function

    'CantyWloadViewDelta
    Private Function CantyWloadViewDelta(ByVal w As Single, ByVal a0 As Single, ByVal a As Single, ByVal b As Single, ByVal pos As Single _
                                         , sitaca As Single _
                                         , sitacb As Single _
                                         , deltaca As Single _
                                         , deltacb As Single _
                                         ) As Single
        ' Before the load the deflection is linear, deltaca − (a0 − pos)·sitaca, continuing the
        ' straight line through the load start.
        Dim s As Integer
        Dim cf As Single
        s = SingleCompare(pos, a0)
        If s = 1 Then
            cf = pos - a0
            s = SingleCompare(pos, a0 + a)
            If s <= 0 Then
                CantyWloadViewDelta = w * cf ^ 4 / 24 + sitaca * cf + deltaca
            Else
                CantyWloadViewDelta = w * a * cf ^ 3 / 6 - w * a ^ 2 * cf ^ 2 / 4 + sitacb * cf + deltacb
            End If
        Else
            CantyWloadViewDelta = deltaca - (a0 - pos) * sitaca
        End If
    End Function

    ''' <summary>
    ''' Triangle falling from w at the start to zero at the end of length b; the constants play the
    ''' same roles as in CantyWloadViewStress.
    ''' </summary>
    Private Function CantyRight0ViewStress(ByVal w As Single, ByVal a As Single, ByVal b As Single, ByVal c As Single, pos() As Single) As ViewStress()
        Dim n As Integer = pos.Length - 1
        Dim vs(n) As ViewStress
        Dim sitaca As Single '基点での値
        Dim sitacb As Single
        Dim deltaca As Single
        Dim deltacb As Single
        sitaca = -w * b * (3 * b ^ 2 + 8 * b * c + 6 * c ^ 2) / 24
        sitacb = -w * b * (4 * b ^ 2 + 4 * b * c + 3 * c ^ 2) / 12
        deltaca = w * b * (11 * b ^ 3 + 40 * b ^ 2 * c + 50 * b * c ^ 2 + 20 * c ^ 3) / 120
        deltacb = w * b * (2 * b ^ 3 + 4 * b ^ 2 * c + 5 * b * c ^ 2 + 2 * c ^ 3) / 12
        For i = 0 To n
            vs(i).shear = CantyRight0ViewShear(w, a, b, c, pos(i))
            vs(i).moment = CantyRight0ViewMoment(w, a, b, c, pos(i))
            vs(i).sita = CantyRight0ViewSita(w, a, b, c, pos(i), sitaca, sitacb)
            vs(i).delta = CantyRight0ViewDelta(w, a, b, c, pos(i), sitaca, sitacb, deltaca, deltacb)
        Next
        CantyRight0ViewStress = vs
    End Function

    ''' <summary>
    ''' Triangle rising from zero at the start to w at the end; the parameters arrive as a0 (start),
    ''' a (length) and b (remaining length), and the constants play the same roles as for the
    ''' rectangle.
    ''' </summary>
    Private Function CantyLeft0ViewStress(ByVal w As Single, ByVal a0 As Single, ByVal a As Single, ByVal b As Single, pos() As Single) As ViewStress()
        Dim n As Integer = pos.Length - 1
        Dim vs(n) As ViewStress
        Dim sitaca As Single '基点での値
        Dim sitacb As Single
        Dim deltaca As Single
        Dim deltacb As Single
        sitaca = -w * a * (a ^ 2 + 4 * a * b + 6 * b ^ 2) / 24
        sitacb = -w * a * (2 * a ^ 2 + 2 * a * b + 3 * b ^ 2) / 12
        deltaca = w * a * (a ^ 3 + 5 * a ^ 2 * b + 10 * a * b ^ 2 + 5 * b ^ 3) / 30
        deltacb = w * a * (a ^ 3 + 2 * a ^ 2 * b + 4 * a * b ^ 2 + 2 * b ^ 3) / 12
        For i = 0 To n
            vs(i).shear = CantyLeft0ViewShear(w, a0, a, b, pos(i))
            vs(i).moment = CantyLeft0ViewMoment(w, a0, a, b, pos(i))
            vs(i).sita = CantyLeft0ViewSita(w, a0, a, b, pos(i), sitaca, sitacb)
            vs(i).delta = CantyLeft0ViewDelta(w, a0, a, b, pos(i), sitaca, sitacb, deltaca, deltacb)
        Next
        CantyLeft0ViewStress = vs

    End Function

    ''' <summary>
    ''' Accumulated load of the falling triangle: w·cf − w·cf²/(2a) inside the load, and the whole
    ''' w·a/2 beyond it.
    ''' </summary>
    Private Function CantyRight0ViewShear(ByVal w As Single, ByVal a0 As Single, ByVal a As Single, ByVal b As Single, ByVal pos As Single) As Single
        Dim s As Integer
        Dim v As Single = 0
        s = SingleCompare(pos, a0)
        If s = 1 Then
            Dim cf As Single
            cf = pos - a0
            s = SingleCompare(pos, a0 + a)
            If s <= 0 Then
                v = w * cf - w * cf ^ 2 / (2 * a)
            Else
                v = w * a / 2
            End If
        End If
        Return -v
    End Function

    ''' <summary>
    ''' Beyond the load, the resultant w·a/2 acts a/3 from the start, so the moment magnitude is
    ''' (w·a/2)(cf − a/3), which equals w·a²/3 + w·a(cf − a)/2.
    ''' </summary>
    Private Function CantyRight0ViewMoment(ByVal w As Single, ByVal a0 As Single, ByVal a As Single, ByVal b As Single, ByVal pos As Single) As Single
        Dim s As Integer
        Dim v As Single = 0
        s = SingleCompare(pos, a0)
        If s = 1 Then
            Dim cf As Single
            cf = pos - a0
            s = SingleCompare(pos, a0 + a)
            If s <= 0 Then
                v = w * cf ^ 2 / 2 - w * cf ^ 3 / (6 * a)
            Else
                v = w * a ^ 2 / 3 + w * a * (cf - a) / 2
            End If
        End If
        Return -v
    End Function

    ''' <summary>
    ''' The integral of the moment plus sitaca inside the load, a form using sitacb beyond it, and
    ''' the constant sitaca before it.
    ''' </summary>
    Private Function CantyRight0ViewSita(ByVal w As Single, ByVal a0 As Single, ByVal a As Single, ByVal b As Single, ByVal pos As Single _
                                        , sitaca As Single _
                                        , sitacb As Single _
                                        ) As Single
        Dim s As Integer
        Dim cf As Single
        s = SingleCompare(pos, a0)
        If s = 1 Then
            cf = pos - a0
            s = SingleCompare(pos, a0 + a)
            If s <= 0 Then
                CantyRight0ViewSita = w * cf ^ 3 / 6 - w * cf ^ 4 / (24 * a) + sitaca
            Else
                CantyRight0ViewSita = w * a ^ 2 * cf / 3 + w * a * (cf - a) ^ 2 / 4 + sitacb
            End If
        Else
            CantyRight0ViewSita = sitaca
        End If
    End Function

    ''' <summary>
    ''' Inside and beyond the load, the slope integrated once more plus the matching constants;
    ''' before the load, the straight line through the load start with slope sitaca.
    ''' </summary>
    Private Function CantyRight0ViewDelta(ByVal w As Single, ByVal a0 As Single, ByVal a As Single, ByVal b As Single, ByVal pos As Single _
                                         , sitaca As Single _
                                         , sitacb As Single _
                                         , deltaca As Single _
                                         , deltacb As Single _
                                         ) As Single
        Dim s As Integer
        Dim cf As Single
        s = SingleCompare(pos, a0)
        If s = 1 Then
            cf = pos - a0
            s = SingleCompare(pos, a0 + a)
            If s <= 0 Then
                CantyRight0ViewDelta = w * cf ^ 4 / 24 - w * cf ^ 5 / (120 * a) + sitaca * cf + deltaca
            Else
                CantyRight0ViewDelta = w * a ^ 2 * cf ^ 2 / 6 + w * a * (cf - a) ^ 3 / 12 + sitacb * cf + deltacb
            End If
        Else
            CantyRight0ViewDelta = deltaca - (a0 - pos) * sitaca
        End If

    End Function

    ''' <summary>
    ''' Accumulated load of the rising triangle: w·cf²/(2a) inside the load and w·a/2 beyond it.
    ''' </summary>
    Private Function CantyLeft0ViewShear(ByVal w As Single, ByVal a0 As Single, ByVal a As Single, ByVal b As Single, ByVal pos As Single) As Single
        Dim s As Integer
        Dim v As Single = 0
        s = SingleCompare(pos, a0)
        If s = 1 Then
            s = SingleCompare(pos, a0 + a)
            If s <= 0 Then
                v = w * (pos - a0) ^ 2 / (2 * a)
            Else
                v = w * a / 2
            End If
        End If
        Return -v
    End Function

    ''' <summary>
    ''' Beyond the load, the resultant w·a/2 acts 2a/3 from the start, so the magnitude is
    ''' (w·a/2)(cf − 2a/3), which equals w·a²/6 + w·a(cf − a)/2.
    ''' </summary>
    Private Function CantyLeft0ViewMoment(ByVal w As Single, ByVal a0 As Single, ByVal a As Single, ByVal b As Single, ByVal pos As Single) As Single
        Dim s As Integer
        Dim v As Single = 0
        s = SingleCompare(pos, a0)
        If s = 1 Then
            s = SingleCompare(pos, a0 + a)
            Dim cf As Single
            cf = pos - a0
            If s <= 0 Then
                v = w * cf ^ 3 / (6 * a)
            Else
                v = w * a ^ 2 / 6 + w * a * (cf - a) / 2
            End If
        End If
        Return -v
    End Function

    ''' <summary>
    ''' Same three-piece layout as the falling triangle, using the rising triangle's integrals.
    ''' </summary>
    Private Function CantyLeft0ViewSita(ByVal w As Single, ByVal a0 As Single, ByVal a As Single, ByVal b As Single, ByVal pos As Single _
                                        , sitaca As Single _
                                        , sitacb As Single _
                                        ) As Single
        Dim s As Integer
        s = SingleCompare(pos, a0)
        If s = 1 Then
            s = SingleCompare(pos, a0 + a)
            Dim cf As Single
            cf = pos - a0
            If s <= 0 Then
                CantyLeft0ViewSita = w * cf ^ 4 / (24 * a) + sitaca
            Else
                CantyLeft0ViewSita = w * a ^ 2 * cf / 6 + w * a * (cf - a) ^ 2 / 4 + sitacb
            End If
        Else
            CantyLeft0ViewSita = sitaca
        End If

    End Function

    ''' <summary>
    ''' Same three-piece layout for deflection; before the load, the straight line through the load
    ''' start is used.
    ''' </summary>
    Private Function CantyLeft0ViewDelta(ByVal w As Single, ByVal a0 As Single, ByVal a As Single, ByVal b As Single, ByVal pos As Single _
                                         , sitaca As Single _
                                         , sitacb As Single _
                                         , deltaca As Single _
                                         , deltacb As Single _
                                         ) As Single
        Dim s As Integer
        s = SingleCompare(pos, a0)
        If s = 1 Then
            s = SingleCompare(pos, a0 + a)
            Dim cf As Single
            cf = pos - a0
            If s <= 0 Then
                CantyLeft0ViewDelta = w * cf ^ 5 / (120 * a) + sitaca * cf + deltaca
            Else
                CantyLeft0ViewDelta = w * a ^ 2 * cf ^ 2 / 12 + w * a * (cf - a) ^ 3 / 12 + sitacb * cf + deltacb
            End If
        Else
            CantyLeft0ViewDelta = deltaca - (a0 - pos) * sitaca
        End If

    End Function

    ''' <summary>
    ''' For each point load, passes b = span − a, the distance from the load to the fixed end at
    ''' span, and adds the results into pstress.view and beamstress.
    ''' </summary>
    Private Sub CantyPloadStress(ByRef bd As BeamData)
        Dim pos() As Single = bd.viewpos
        Dim ploadlist() As PointLoadPara = bd.pload
        Dim num As Integer = ploadlist.Length - 1
        Dim p As Single, a As Single
        Dim span As Single
        Dim vs() As ViewStress

        span = bd.span
        For i = 0 To num
            p = ploadlist(i).p
            a = ploadlist(i).a

            vs = CantyPloadStress(p, a, span - a, pos)
            bd.pstress.ViewStressAdd(vs)
            bd.BeamStressAdd(vs)

        Next

    End Sub

    '片持梁１集中荷重 基点固定 load作用端自由
    Private Function CantyPloadStress(ByVal p As Single, ByVal a As Single, ByVal b As Single, pos() As Single) As ViewStress()
        ' sitaca and deltaca are the slope and deflection of the unloaded part between the free
        ' end and the load. Example: at pos = a both branches of CantyPloadDelta give p·b³/3, and
        ' at pos = span the loaded branch gives zero.
        Dim sitaca As Single = -p * b ^ 2 / 2
        Dim deltaca As Single = p * b ^ 2 * (3 * a + 2 * b) / 6
        Dim i As Integer
        Dim n As Integer = pos.Length - 1
        Dim vs(n) As ViewStress

        For i = 0 To n
            vs(i).shear = CantyPloadShear(p, a, i, pos)
            vs(i).moment = CantyPloadMoment(p, a, pos(i))
            vs(i).sita = CantyPloadSita(p, a, sitaca, pos(i))
            vs(i).delta = CantyPloadDelta(p, a, b, sitaca, deltaca, pos(i))
        Next
        CantyPloadStress = vs
    End Function

    '集中荷重せん断力
    Private Function CantyPloadShear(ByVal p As Single, ByVal a As Single, index As Integer, pos() As Single) As Single
        ' Shear is −p past the load and zero before it; at a repeated position only the second
        ' copy takes −p.
        Dim l As Integer = SingleCompare(pos(index), a)
        Dim v As Single = 0
        If l > 0 Then
            v = p
        ElseIf l = 0 Then
            If index > 0 Then
                If SingleCompare(pos(index - 1), pos(index)) = 0 Then
                    v = p
                End If
            End If
        End If
        Return -v
    End Function

    '集中荷重による曲げモーメント
    Private Function CantyPloadMoment(ByVal p As Single, ByVal a As Single, ByVal pos As Single) As Single
        ' Zero on the free-end side of the load, and −p(pos − a) from the load towards the fixed
        ' end.
        Dim l As Integer = SingleCompare(pos, a)
        Dim v As Single = 0
        If l < 0 Then
        Else
            v = -p * (pos - a)
        End If
        Return v
    End Function

    '集中荷重によるたわみ角
    Private Function CantyPloadSita(ByVal p As Single, ByVal a As Single, ByVal sitac As Single, ByVal pos As Single) As Single
        ' The constant sitac before the load, plus p(pos − a)²/2 from the load on.
        Dim l As Integer = SingleCompare(pos, a)
        Dim v As Single = sitac
        If l >= 0 Then
            v = p * (pos - a) ^ 2 / 2 + sitac
        End If
        Return v
    End Function

    '集中荷重によるたわみ
    Private Function CantyPloadDelta(ByVal p As Single, ByVal a As Single, ByVal b As Single, ByVal sitac As Single, ByVal deltac As Single, ByVal pos As Single) As Single
        ' Before the load, the straight line p·b³/3 + (pos − a)·sitac; from the load on, the cubic
        ' whose value at span is zero.
        Dim l As Integer = SingleCompare(pos, a)
        Dim v As Single
        If l >= 0 Then
            v = (p * (pos - a) ^ 3) / 6 + sitac * pos + deltac
        Else
            v = (p * (b ^ 3)) / 3 + (pos - a) * sitac
        End If
        Return v
    End Function

    ''' <summary>
    ''' For each moment load, passes b = span − a and the mirror sign, and adds the results into
    ''' mstress.view and beamstress.
    ''' </summary>
    Private Sub CantyMloadStress(ByRef bd As BeamData, mirror As Integer)
        Dim pos() As Single = bd.viewpos
        Dim mlist() As MomentLoadPara = bd.mload
        Dim num As Integer = mlist.Length - 1
        Dim m As Single, a As Single  'a : beamの左端から
        Dim span As Single
        Dim vs() As ViewStress

        span = bd.span
        For i = 0 To num
            '左端固定右端自由の片持梁
            m = mlist(i).m
            a = mlist(i).a
            vs = CantyMloadStress(m, a, (span - a), pos, mirror)

            bd.mstress.ViewStressAdd(vs)
            bd.BeamStressAdd(vs)
        Next

    End Sub

    '左固定右自由
    Private Function CantyMloadStress(ByVal m As Single, ByVal a As Single, ByVal b As Single, pos() As Single, mirror As Integer) As ViewStress()
        ' With sitac = m·b and deltac = −m·b²/2 the deflection is zero at span, since −m·b²/2 +
        ' m·b² − m·b²/2 = 0. Shear is zero everywhere, and the moment and deflection are
        ' multiplied by mirror, so they change sign in the mirrored case while the slope does not.
        Dim sitac As Single = m * b
        Dim deltac As Single = -m * b ^ 2 / 2
        Dim i As Integer
        Dim n As Integer = pos.Length - 1
        Dim vs(n) As ViewStress

        '応力状態を求める
        Dim mo As Single
        For i = 0 To n
            vs(i).shear = 0
            mo = CantyMloadMoment(m, a, i, pos)
            vs(i).moment = mo * mirror
            mo = CantyMloadSita(m, a, sitac, pos(i))
            vs(i).sita = mo
            mo = CantyMloadDelta(m, a, b, sitac, deltac, pos(i))
            vs(i).delta = mo * mirror
        Next
        CantyMloadStress = vs

    End Function

    'モーメント荷重による曲げモーメントを求める
    Private Function CantyMloadMoment(ByVal m As Single, ByVal a As Single, index As Integer, pos() As Single) As Single
        ' The moment is m from the load towards span; at a repeated position only the second copy
        ' takes m.
        Dim l As Integer = SingleCompare(pos(index), a)
        Dim v As Single = 0
        If l > 0 Then
            v = m
        ElseIf l = 0 Then
            If index > 0 Then
                If SingleCompare(pos(index - 1), pos(index)) = 0 Then
                    v = m
                End If
            End If
        End If
        Return v
    End Function

    'モーメント荷重によるたわみ角を求める
    Private Function CantyMloadSita(ByVal m As Single, ByVal a As Single, ByVal sitac As Single, ByVal pos As Single) As Single
        ' The constant sitac before the load, then falling by m per unit length.
        Dim l As Integer = SingleCompare(pos, a)
        Dim v As Single = sitac
        If l >= 0 Then
            v = -m * (pos - a) + sitac
        End If

        Return v
    End Function

    'モーメント荷重によるたわみを求める
    Private Function CantyMloadDelta(ByVal m As Single, ByVal a As Single, ByVal b As Single, ByVal sitac As Single, ByVal deltac As Single, ByVal pos As Single) As Single
        ' Linear before the load and quadratic from it on; both branches give deltac at pos = a.
        Dim l As Integer = SingleCompare(pos, a)
        Dim v As Single
        If l >= 0 Then
            v = (-m * (pos - a) ^ 2) / 2 + sitac * (pos - a) + deltac
        Else
            v = (pos - a) * sitac + deltac
        End If
        Return v
    End Function

#End Region

#Region "その他"

    ''' <summary>
    ''' Turns a simple-beam result into one with restrained ends, by adding end moments derived from
    ''' the simple-beam end slopes sitaa and sitab, so it must run after those are set. Example: a
    ''' uniform load gives sitaa = wL³/24 and sitab = −wL³/24, so for Beam_Fixed m1 = −2(wL³/12 −
    ''' wL³/24)/L = −wL²/12 and m2 = wL²/12. Other supports leave m1 and m2 at zero.
    ''' </summary>
    Private Sub SupportChange(ByRef bd As BeamData, ByVal sup As BeamSupport)
        If sup = BeamSupport.Beam_Simple Then
            Exit Sub
        End If
        Dim span As Single = bd.span
        Dim sita1 As Single = bd.beamstress.sitaa
        Dim sita2 As Single = bd.beamstress.sitab
        Dim m1 As Single = 0
        Dim m2 As Single = 0
        Dim v As Stress
        Select Case sup
            Case BeamSupport.Beam_Fixed
                m1 = -2 * (2 * sita1 + sita2) / span
                m2 = -2 * (2 * sita2 + sita1) / span
            Case BeamSupport.Beam_FixPin
                m1 = -3 * sita1 / span
            Case BeamSupport.Beam_PinFix
                m2 = -3 * sita2 / span
        End Select
        Dim pos() As Single = bd.viewpos
        ' The reactions, end slopes and per-position values of the end moments are added onto
        ' beamstress.
        v = SupportChangeMload(m1, m2, span, pos)
        bd.beamstress.ra += v.ra
        bd.beamstress.rb += v.rb
        bd.beamstress.sitaa += v.sitaa
        bd.beamstress.sitab += v.sitab
        bd.beamstress.ViewStressAdd(v.view)
    End Sub

    ''' <summary>
    ''' Applies m1 at the left support and m2 at the right support as moment loads on the simple
    ''' beam, collecting reactions, end slopes and per-position values into one Stress sized to pos.
    ''' </summary>
    Private Function SupportChangeMload(ByVal m1 As Single, ByVal m2 As Single, span As Single, pos() As Single) As Stress
        Dim ra As Single, rb As Single
        Dim sa As Single, sb As Single
        Dim vs() As ViewStress
        Dim n As Integer = pos.Length - 1
        Dim v As Stress
        v.Dimention(n)

        'm1の作用
        If m1 <> 0 Then
            ' A zero end moment is skipped, so Beam_FixPin and Beam_PinFix each add only the one
            ' end they restrain.
            ra = MloadRa(m1, span)
            rb = MloadRb(m1, span)
            sa = MomentSitaA(m1, span, 0)
            sb = MomentSitaA(m1, span, 0)
            vs = SupportChangeMload(ra, -m1, 0, span, pos)
            v.ViewStressAdd(vs)
            v.ra += ra
            v.rb += rb
            v.sitaa += sa
            v.sitab += sb
        End If

        'm2の作用
        If m2 <> 0 Then
            ra = MloadRa(m2, span)
            rb = MloadRb(m2, span)
            sa = MomentSitaA(m2, span, span)
            sb = MomentSitaB(m2, span, span)
            vs = SupportChangeMload(ra, 0, -m2, span, pos)
            v.ViewStressAdd(vs)
            v.ra += ra
            v.rb += rb
            v.sitaa += sa
            v.sitab += sb
        End If

        SupportChangeMload = v

    End Function

    'MomentSitaA
    Private Function MomentSitaA(m As Single, span As Single, a As Single) As Single
        ' End slope at the left support from a moment load at a: −m(L² − 3b²)/(6L) with b = L − a.
        ' Example: a = 0 gives m·L/3, and a = L gives −m·L/6.
        Dim b As Single
        b = span - a
        Dim c As Single
        c = -m * (span ^ 2 - 3 * b ^ 2) / (6 * span)
        Return c
    End Function

    'MomentSitaB
    Private Function MomentSitaB(m As Single, span As Single, a As Single) As Single
        ' End slope at the right support: −m(L² − 3a²)/(6L), which is m·L/3 at a = L and −m·L/6 at
        ' a = 0.
        Dim c As Single
        c = -m * (span ^ 2 - 3 * a ^ 2) / (6 * span)
        Return c
    End Function

    ''' <summary>
    ''' Per-position values of the two end moments: a constant shear ra, a moment varying linearly
    ''' between the ends via PosValue, and slope and deflection from MloadViewSita and
    ''' MloadViewDelta. The m1 and m2 received here were already negated by the caller, and they are
    ''' negated once more for those two helpers.
    ''' </summary>
    Private Function SupportChangeMload(ByVal ra As Single, ByVal m1 As Single, m2 As Single, span As Single, ByVal pos() As Single) As ViewStress()
        Dim n As Integer = pos.Length - 1
        Dim vs(n) As ViewStress
        Dim i As Integer
        Dim sitad As Single
        Dim deltad As Single
        For i = 0 To n
            vs(i).shear = ra
            sitad = 0
            deltad = 0
            vs(i).moment = PosValue(m1, m2, pos(i), span)
            If m1 <> 0 Then
                sitad = MloadViewSita(-m1, 0, span, pos(i))
                deltad = MloadViewDelta(-m1, 0, span, pos(i))
            End If
            If m2 <> 0 Then
                sitad += MloadViewSita(-m2, span, span, pos(i))
                deltad += MloadViewDelta(-m2, span, span, pos(i))
            End If
            vs(i).sita = sitad
            vs(i).delta = deltad
        Next
        SupportChangeMload = vs
    End Function

    ''' <summary>
    ''' A straight line from −w1 at 0 to w2 at span. When the caller passes −m1 and 0, the value is
    ''' m1 at the left support and falls to 0 at span; with 0 and −m2, it runs from 0 to −m2.
    ''' </summary>
    Private Function PosValue(ByVal w1 As Single, ByVal w2 As Single, ByVal pos As Single, span As Single) As Single
        Dim v As Single
        v = -w1 / span * (span - pos)
        v += w2 / span * pos
        PosValue = v
    End Function

    ''' <summary>
    ''' Collects the sample positions: both ends of each distributed load, each point or moment load
    ''' strictly inside the span (twice), the nine tenth points, then 0 and span, and sorts them.
    ''' Example: span 10 with a uniform load from 0 to 10 and a point load at 3 gives 0, 1, 2, 3, 3,
    ''' 4, 5, 6, 7, 8, 9, 10.
    ''' </summary>
    Private Function ViewPos(ByVal bd As BeamData) As Single()

        Dim retpos As New ArrayList
        Dim span As Single = bd.span
        Dim wnum As Integer
        Dim devidenum As Integer
        Dim mloadnum As Integer
        Dim rareas() As DistributedLoadPara = bd.wload
        ' Nothing and empty arrays both give no positions, so callers that never set a load array
        ' are accepted.
        If rareas Is Nothing Then
            wnum = 0
        Else
            wnum = rareas.Length
        End If
        '  ★分布荷重の両端
        For i As Integer = 0 To wnum - 1
            Dim l As Single
            Dim r As Single
            l = rareas(i).a
            r = l + rareas(i).b
            ' ArrayList.Contains compares boxed values with Equals, so a match needs the same
            ' Single value; a position already listed is not added again.
            If Not retpos.Contains(l) Then
                retpos.Add(l)
            End If
            If Not retpos.Contains(r) Then
                retpos.Add(r)
            End If
        Next

        '  ★集中荷重の発生位置を求め配列に加える
        Dim ploads() As PointLoadPara = bd.pload
        If ploads Is Nothing Then
            devidenum = 0
        Else
            devidenum = ploads.Length
        End If
        For i As Integer = 0 To devidenum - 1
            Dim l As Single
            l = ploads(i).a
            ' Positions at 0, at span or outside add nothing here; the ends come from the final
            ' step.
            If l > 0 AndAlso l < span Then
                ' A point or moment load at a position already listed is not doubled, so only
                ' loads at new positions get the left/right pair that the shear and moment
                ' routines look for.
                If Not retpos.Contains(l) Then  '追加されていない場合（複数荷重の分割点追加）
                    retpos.Add(l)
                    retpos.Add(l)  'ploadの連続
                End If
            End If
        Next
        '  ★モーメント荷重の発生点を求め配列に追加
        Dim mloads() As MomentLoadPara = bd.mload
        If mloads Is Nothing = False Then
            mloadnum = mloads.Length - 1
            For i As Integer = 0 To mloadnum
                Dim l As Single
                l = mloads(i).a
                If l > 0 AndAlso l < span Then
                    If Not retpos.Contains(l) Then  '追加されていない場合（複数荷重の分割点追加）
                        retpos.Add(l)
                        retpos.Add(l)  'mloadの連続
                    End If
                End If
            Next
        End If
        Dim d As Single
        ' Tenth points are computed as dc·i, so span 10 gives 1 to 9; values equal to an existing
        ' entry are skipped.
        Dim dc As Single = span / 10
        For i = 1 To 9
            d = dc * i
            If Not retpos.Contains(d) Then
                retpos.Add(d)
            End If
        Next

        ' 0.0F keeps the boxed type Single; an Integer 0 would neither match a stored Single nor
        ' sort with them, since ArrayList.Sort needs mutually comparable elements.
        If Not retpos.Contains(0.0F) Then
            retpos.Add(0.0F)
        End If
        If Not retpos.Contains(span) Then
            retpos.Add(span)
        End If
        ' Sorting places duplicate positions next to each other, which the index-based shear and
        ' moment routines depend on.
        retpos.Sort()
        Return ArrayList2SingleArray(retpos)

    End Function

#End Region

#Region "入出力の処理"

    'ParameterParse
    Private Function ParameterSet(ByVal s As String, Optional mirror As Integer = 1) As BeamData
        ' The input is name,support,span,loads: loads are separated by /, and each is written
        ' name;type;values with the values separated by spaces. Example: beam,0,6,P1;1;10 2 5 4
        ' gives span 6 with point loads of 10 at 2 and 5 at 4. When mirror is −1, every position
        ' is reflected about span as it is read.
        Dim parastr() As String = Split(s, ",")
        Dim loadparastr() As String, paranullstr() As String
        Dim pc As Integer, llist As Integer 'p load count
        Dim pspos As Single
        Dim pdpos As Single
        Dim b As BeamData
        Dim bg As Single
        b.Dimention()
        b.name = parastr(0)
        ' The text field is converted to BeamSupport with CInt, so a non-numeric field throws.
        b.support = CInt(parastr(1))
        bg = taoCSng(parastr(2))
        b.span = bg
        loadparastr = Split(parastr(3), "/")
        Dim n As Integer = loadparastr.Length - 1
        Dim wpara As String, [type] As LoadType
        For i = 0 To n
            paranullstr = Split(loadparastr(i), ";")
            wpara = paranullstr(0)
            ' The load type comes from the second ';' field and the values from the third, split
            ' on single spaces.
            [type] = CInt(paranullstr(1))
            Dim pst() As String = Split(paranullstr(2), " ")
            Select Case [type]
                Case LoadType.PointLoad
                    llist = b.pload.Length
                    ' Values are read in pairs, magnitude then position; an empty token, such as
                    ' one left by a trailing space, ends the list.
                    For pc = 0 To pst.Length - 2 Step 2
                        If pst(pc) = "" Then
                            Exit For
                        End If
                        ReDim Preserve b.pload(llist)
                        b.pload(llist).p = taoCSng(pst(pc))
                        b.pload(llist).a = taoCSng(pst(pc + 1))
                        b.pload(llist).loadname = wpara
                        ' Point positions are reflected as they are read, so the calculation sees
                        ' them measured from the other end.
                        If mirror = -1 Then
                            b.pload(llist).a = bg - b.pload(llist).a
                        End If
                        llist += 1
                    Next
                ' The values are w1, start, w2 and end, and the stored b is end minus start.
                ' Mirroring makes the new start span minus the old end and swaps w1 and w2,
                ' keeping b. Example: 2 0 4 3 on span 6, mirrored, becomes a = 3, b = 3, w1 = 4,
                ' w2 = 2.
                Case LoadType.DistributedLoad
                    llist = b.wload.Length
                    ReDim Preserve b.wload(llist)
                    b.wload(llist).w1 = taoCSng(pst(0))
                    pspos = taoCSng(pst(1))
                    b.wload(llist).a = pspos
                    b.wload(llist).w2 = taoCSng(pst(2))
                    pdpos = taoCSng(pst(3))
                    b.wload(llist).b = pdpos - pspos
                    b.wload(llist).loadname = wpara
                    If mirror = -1 Then
                        pdpos = bg - pdpos
                        b.wload(llist).a = pdpos
                        Swap(b.wload(llist).w1, b.wload(llist).w2)
                    End If
                    llist += 1
                    ' Six values describe two adjoining segments sharing the middle point: 2 0 4 3
                    ' 0 6 gives 2 to 4 over 0 to 3, and 4 to 0 over 3 to 6.
                    If pst.Length = 6 Then
                        If pst(4) <> "" Then
                            '三角荷重が２本ある場合
                            ReDim Preserve b.wload(llist)
                            b.wload(llist).w1 = taoCSng(pst(2))
                            pspos = taoCSng(pst(3))
                            b.wload(llist).a = pspos
                            b.wload(llist).w2 = taoCSng(pst(4))
                            pdpos = taoCSng(pst(5))
                            b.wload(llist).b = pdpos - pspos
                            b.wload(llist).loadname = wpara
                            If mirror = -1 Then
                                pdpos = bg - pdpos
                                b.wload(llist).a = pdpos
                                Swap(b.wload(llist).w1, b.wload(llist).w2)
                            End If
                        End If
                    End If
                Case LoadType.MomentLoad
                    llist = b.mload.Length
                    ' Moment loads use the same magnitude–position pairs as point loads.
                    For pc = 0 To pst.Length - 2 Step 2
                        If pst(pc) = "" Then
                            Exit For
                        End If
                        ReDim Preserve b.mload(llist)
                        b.mload(llist).m = taoCSng(pst(pc))
                        b.mload(llist).a = taoCSng(pst(pc + 1))
                        b.mload(llist).loadname = wpara
                        If mirror = -1 Then
                            b.mload(llist).a = bg - b.mload(llist).a
                        End If
                        llist += 1
                    Next
            End Select
        Next
        ParameterSet = b
    End Function

    'PloadRa
    Private Function PloadRa(ByVal p As Single, span As Single, a As Single) As Single
        ' Left reaction p·b/span, with b the distance to the right support. Example: 10 at 2 on
        ' span 5 gives 6.
        Dim b As Single = span - a
        Return p * b / span
    End Function

    'PloadRb
    Private Function PloadRb(ByVal p As Single, span As Single, a As Single) As Single
        ' Right reaction with this code's negative sign: the same load gives −4, so RA − RB equals
        ' the load.
        Return -p * a / span
    End Function

    'PloadSitaA
    Private Function PloadSitaA(ByVal p As Single, span As Single, a As Single) As Single
        ' Left-end slope p·b(L² − b²)/(6L), equal to PloadViewSita at x = 0: 16 for a load of 10
        ' at 2 on span 5.
        Dim sa As Single
        Dim b As Single
        b = span - a
        sa = p * b * (span ^ 2 - b ^ 2) / (6 * span)

        Return sa

    End Function

    'PloadSitaB
    Private Function PloadSitaB(ByVal p As Single, span As Single, a As Single) As Single
        ' Right-end slope p·a(a² − L²)/(6L), equal to PloadViewSita at x = L: −14 for the same
        ' load.
        Dim sb As Single
        sb = p * a * (a ^ 2 - span ^ 2) / (6 * span)

        Return sb

    End Function

    ''' <summary>
    ''' Area under the straight line from w1 at 0 to w2 at span, between 0 and x, as the trapezoid
    ''' (w1 + w(x))·x/2. Example: w1 = 12, w2 = 0, span 4 and x = 2 give w(2) = 6 and an area of 18.
    ''' </summary>
    Private Function TrapezoidXA(ByVal w1 As Single, ByVal w2 As Single, ByVal span As Single, ByVal x As Single) As Single

        Dim wx As Single '値
        Dim v As Single, m As Single
        wx = TrapezoidXP(w1, w2, span, x)
        v = (w1 + wx) * x / 2
        m = v

        TrapezoidXA = m
    End Function

    ''' <summary>
    ''' Linear interpolation of the intensity at x between w1 at 0 and w2 at span.
    ''' </summary>
    Private Function TrapezoidXP(ByVal w1 As Single, ByVal w2 As Single, ByVal span As Single, ByVal x As Single) As Single
        Return w1 + (w2 - w1) / span * x
    End Function

#End Region


    ''' <summary>
    ''' Disposal pattern: records the disposal in disposedValue; the disposing branch holds no
    ''' statements.
    ''' </summary>
    Protected Overridable Sub Dispose(disposing As Boolean)
        If Not Me.disposedValue Then
            If disposing Then
            End If
        End If
        Me.disposedValue = True
    End Sub

    ''' <summary>
    ''' IDisposable entry point that forwards to Dispose(True).
    ''' </summary>
    Public Sub Dispose() Implements IDisposable.Dispose
        Me.Dispose(True)
    End Sub

    ''' <summary>
    ''' Set by Dispose(Boolean) so that the body under its guard runs only on the first call.
    ''' </summary>
    Private disposedValue As Boolean

End Class
