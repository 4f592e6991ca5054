' Holds a list of roof members of one kind, parsed from 12-field comma-separated lines or added
' directly, and prints a strength check for each member through g_print. Calc refreshes the roof
' heights and the formula selector, then runs CalcOne on every member, or on a generated standard
' member when the list is empty. CalcOne prints a header, the material text and a beam drawing,
' then one block for each load case flagged in loadtype. Each block gets its line load w from
' YaneLoad, RoofSnowLoad or WindLoadWeight, which read shared settings from g_appdata, and passes
' w to StressOut. AllSaveData and DataList turn the list back into text lines.
Option Compare Text
Imports zenteNix.taovalue
Imports zenteNix.taogrfx
Imports dorlenexprint.g_print

Public Class Clstaruki
    Implements IDisposable
    ''' <summary>
    ''' m_count, not m_data.Length, is the number of valid entries, because Add(data()) resets it
    ''' without shrinking m_data; every loop and Names go by m_count.
    ''' </summary>
    Private m_count As Integer = 0
    Private m_data() As TaoTarukiMember = {}

    '屋根高さ
    Private m_roofhei() As Single = {}
    '材の種類
    Private m_member As TaoMember
    '使用公式
    Private m_sys As Integer

    ''' <summary>
    ''' m_sys is 0 for any kind other than TaoMember.TARUKI; Calc sets it again the same way, so a
    ''' later change to g_tarukicalcsys still takes effect.
    ''' </summary>
    Friend Sub New(member As TaoMember)
        m_member = member
        If member = TaoMember.TARUKI Then
            m_sys = g_appdata.g_tarukicalcsys
        Else
            m_sys = 0
        End If
    End Sub

    'データ追加
    Friend Sub Add(ByVal data() As String)
        ' Replaces the list: the count restarts at 0 and the first accepted line resizes m_data
        ' down to one slot; if no line is accepted, the old slots stay but are hidden by Count.
        m_count = 0
        For ii As Integer = 0 To data.Length - 1
            Call Add(data(ii))
        Next
    End Sub
    Friend Sub Add(ByVal data As String)
        Dim vstr() As String = Split(data, ",")
        ' A line without exactly 12 comma fields is dropped silently, with no error and no change
        ' to the count.
        If vstr.Length <> 12 Then Exit Sub

        ' Grows the array by exactly one slot for each entry, so Add costs a copy of the whole
        ' array every time.
        ReDim Preserve m_data(m_count)
        m_data(m_count) = String2taoTarukiMember(vstr)
        m_count += 1
    End Sub
    Friend Sub Add(ByVal data As TaoTarukiMember)
        ReDim Preserve m_data(m_count)
        m_data(m_count) = data
        m_count += 1
    End Sub
    ''' <summary>
    ''' Fields map by position: name, kai, span, cantyspan, pit, koubai, load, b, d, woodno,
    ''' beamtype, loadtype; taoCInt and taoCSng do the numeric conversion.
    ''' </summary>
    Private Function String2taoTarukiMember(ByVal list() As String) As TaoTarukiMember
        Dim rtn As New TaoTarukiMember
        rtn.name = list(0)
        rtn.kai = taoCInt(list(1))
        rtn.span = taoCSng(list(2))
        rtn.cantyspan = taoCSng(list(3))
        rtn.pit = taoCSng(list(4))
        rtn.koubai = taoCSng(list(5))
        rtn.load = taoCInt(list(6))
        rtn.b = taoCInt(list(7))
        rtn.d = taoCInt(list(8))
        rtn.woodno = taoCInt(list(9))
        rtn.beamtype = taoCInt(list(10))
        rtn.loadtype = taoCInt(list(11))
        Return rtn
    End Function
    Friend ReadOnly Property Count As Integer
        Get
            Return m_count
        End Get
    End Property
    Friend ReadOnly Property Names As String()
        Get
            ' With m_count = 0 this declares rtn(-1), an empty array, so Names returns no items
            ' instead of Nothing.
            Dim rtn(m_count - 1) As String
            If m_count > 0 Then
                For ii As Integer = 0 To m_count - 1
                    rtn(ii) = m_data(ii).name
                Next
            End If
            Return rtn
        End Get
    End Property
    ''' <summary>
    ''' The index is 1-based: Data(1) is m_data(0), and 0 or anything above Count raises an index
    ''' error.
    ''' </summary>
    Default Friend Property Data(no As Integer) As TaoTarukiMember
        Get
            Return m_data(no - 1)
        End Get
        Set(value As TaoTarukiMember)
            m_data(no - 1) = value
        End Set
    End Property

    '保存
    Friend Function AllSaveData(ByVal keyname As String) As String
        Dim list() As String = DataList()
        ' Each entry after the first starts its own line with "="; for key K and entries A and B
        ' the result is "K=A", CrLf, "=B", CrLf. An empty list gives "K=" plus CrLf.
        Dim rtn As String = Join(list, vbCrLf & "=") & vbCrLf
        Return keyname & "=" & rtn
    End Function

    Friend Function DataList() As String()
        Dim rtn(m_count - 1) As String
        For ii As Integer = 0 To m_count - 1
            rtn(ii) = m_data(ii).SaveData
        Next
        Return rtn
    End Function
    '-----------------------------------------------------------------
    '標準データ
    Friend Function StanderdData() As TaoTarukiMember
        ' Builds a member from the global settings when none are stored; span and pitch differ by
        ' member kind, and the TARUKI pitch is allow.Pit divided by 1000.
        Dim rtn As New TaoTarukiMember
        Dim allow As WoodBuiType
        If m_member = TaoMember.TARUKI Then
            rtn.name = "標準垂木"
            allow = g_appdata.g_clsjyusyu.WoodBuiTypeData(WoodBuiNo.Bui_Taruki)
            rtn.span = g_module
            rtn.pit = allow.Pit / 1000
        Else
            rtn.name = "標準母屋"
            allow = g_appdata.g_clsjyusyu.WoodBuiTypeData(WoodBuiNo.Bui_Moya)
            rtn.span = g_module * 2
            rtn.pit = g_module
        End If
        ' kai is later used as a 0-based index into m_roofhei, so it is one below g_kaisuu.
        rtn.kai = g_kaisuu - 1
        rtn.cantyspan = 0
        rtn.koubai = g_appdata.g_yanekoubai
        ' allow.BD must contain an "x": "45x90" gives b = 45 and d = 90, and a value without "x"
        ' fails on vstr(1).
        Dim vstr() As String = Split(allow.BD, "x")
        rtn.b = taoCInt(vstr(0))
        rtn.d = taoCInt(vstr(1))
        rtn.woodno = allow.Wood

        Dim loadtype As Integer
        ' Either snow setting equal to 1 gives 111 + 1000 = 1111; otherwise 1 + 1000 = 1001.
        ' CalcOne reads this value through BinaryTrue to choose its load-case blocks.
        If g_appdata.g_snowzone = 1 OrElse g_appdata.g_snowbd = 1 Then
            loadtype = 111
        Else
            loadtype = 1
        End If
        loadtype += 1000
        rtn.loadtype = loadtype
        rtn.load = 1
        rtn.beamtype = 0
        Return rtn
    End Function
    '-----------------------------------------------------------------
    '計算
    Friend Function Calc() As Single
        ' m_roofhei must be filled here before CalcOne runs, because WindLoadWeight indexes it by
        ' kai and the field starts empty.
        m_roofhei = WindKzHeight()
        If m_member = TaoMember.TARUKI Then
            m_sys = g_appdata.g_tarukicalcsys
        Else
            m_sys = 0
        End If

        Dim rtn As Single

        ' With no stored members, the standard member is checked and printed instead, but it is
        ' not added to the list.
        If m_count = 0 Then
            Dim sdata As TaoTarukiMember = StanderdData()
            rtn = CalcOne(sdata)
        Else
            For ii As Integer = 0 To m_count - 1
                rtn = CalcOne(m_data(ii))
            Next
        End If

        ' After the loop, rtn is the print Y that the last CalcOne left, so the caller gets the
        ' position where output ended.
        Return rtn
    End Function
    ''' <summary>
    ''' Prints one member and returns g_print.tao_CurrentY; fb, fs and lmt are reloaded for each
    ''' load case, while area, ix and ze are set once by MaterialData.
    ''' </summary>
    Private Function CalcOne(d As TaoTarukiMember) As Single

        Dim fb As Single
        Dim fs As Single
        Dim young As Single = g_appdata.g_clsjyusyu.WoodYoung(d.woodno - 1)
        Dim area As Single, ix As Single, ze As Single
        Dim dv As String

        ' woodno is 1-based, so woodno 1 selects wood entry 0 here and in WoodYoung above.
        Dim wno As Integer = d.woodno - 1
        Dim load As Integer
        Dim w As Single
        Dim swm As String = ""
        Dim pos As Single = g_print.tao_CurrentY
        ' Past Y 200 a new page starts and printing resumes at Y 3, so a member header is not
        ' split from its body.
        If pos > 200 Then
            Call g_print.TAO_EndPage()
            pos = 3
        End If
        '●材料定数
        Dim Sdv As String = "[ " & d.name & " ]"
        pos = g_print.TAO_String(Sdv, 10, pos)
        ' MaterialData fills its ByRef a, z, i in that order, so ix receives the z slot and ze the
        ' i slot; StressOut takes them in the same order, so the values line up only while both
        ' orders stay matched.
        Dim mzai As String = MaterialData(d, area, ix, ze)
        Dim mzai_pos As Single = g_print.TAO_String(mzai, 10 + 30, pos + 3)
        pos = DrawBeam(pos + 5, d)

        ' The material text sits beside the beam drawing, so the long-term block starts below
        ' whichever of the two ends lower.
        mzai_pos = Math.Max(mzai_pos, pos)

        '●荷重
        load = d.loadtype
        Dim yaneload As Integer = Me.YaneLoad(d.load)
        '長期
        If BinaryTrue(load, 0) Then
            ' Long-term case: allowable bending depends on the depth d and on m_sys, while
            ' allowable shear depends only on the wood and the stress time.
            fb = g_appdata.g_clsjyusyu.AllowFb(wno, StressTime.longtime, d.d, m_sys)
            fs = g_appdata.g_clsjyusyu.AllowFs(wno, StressTime.longtime)
            Dim lmt As Single = g_appdata.g_delta_taruki_GL

            dv = "[ 長期 ]" & vbCrLf
            dv &= "屋根荷重　" & g_appdata.g_yaneload(d.load)
            dv &= "　　" & yaneload.ToString("0") & " N/㎡" & vbCrLf
            dv &= MaterialAllow(wno, 0, d.d, m_sys)
            Dim vv As String
            vv = Me.YaneLoad(d.load, d.pit, w)
            dv &= vv
            ' Only the long-term block is placed at mzai_pos; the later blocks print at the
            ' current Y left by the block before them.
            Call g_print.TAO_String(dv, 10, mzai_pos)
            Call g_print.taoCurrentYadd(3)
            Call StressOut(d, w, fb, fs, young, area, ix, ze, lmt)
            Call g_print.taoCurrentYadd(3)
        End If
        '長期積雪
        If BinaryTrue(load, 1) Then
            fb = g_appdata.g_clsjyusyu.AllowFb(wno, StressTime.longsnow, d.d, m_sys)
            fs = g_appdata.g_clsjyusyu.AllowFs(wno, StressTime.longsnow)
            Dim lmt As Single = g_appdata.g_delta_taruki_07S
            dv = "[ 長期積雪 ]" & vbCrLf
            dv &= MaterialAllow(d.woodno - 1, 1, d.d, m_sys)
            dv &= RoofSnowLoad(d.load, d.koubai, 1, d.pit, w)
            Call g_print.TAO_String(dv, 10)
            Call g_print.taoCurrentYadd(3)
            Call StressOut(d, w, fb, fs, young, area, ix, ze, lmt)
            Call g_print.taoCurrentYadd(3)
        End If
        '短期積雪
        If BinaryTrue(load, 2) Then
            fb = g_appdata.g_clsjyusyu.AllowFb(wno, StressTime.shortsnow, d.d, m_sys)
            fs = g_appdata.g_clsjyusyu.AllowFs(wno, StressTime.shortsnow)
            Dim lmt As Single = g_appdata.g_delta_taruki_GPS
            dv = "[ 短期積雪 ]" & vbCrLf
            dv &= MaterialAllow(d.woodno - 1, 2, d.d, m_sys)
            dv &= RoofSnowLoad(d.load, d.koubai, 2, d.pit, w)
            Call g_print.TAO_String(dv, 10)
            Call g_print.taoCurrentYadd(3)
            Call StressOut(d, w, fb, fs, young, area, ix, ze, lmt)
            Call g_print.taoCurrentYadd(3)
        End If
        '短期風
        If BinaryTrue(load, 3) Then
            fb = g_appdata.g_clsjyusyu.AllowFb(wno, StressTime.shorttime, d.d, m_sys)
            fs = g_appdata.g_clsjyusyu.AllowFs(wno, StressTime.shorttime)
            Dim lmt As Single = g_appdata.g_delta_taruki_GPW
            Dim q As Integer
            Dim w2 As Single
            ' WindLoadWeight returns the uplift text and sets w for uplift, w2 for the downward
            ' case and swm for the downward text.
            dv = WindLoadWeight(d, q, w, w2, swm)
            Call g_print.TAO_String(dv, 10)
            Call g_print.taoCurrentYadd(3)
            ' Uplift load is usually negative, because wind suction exceeds the roof weight, so
            ' its size is taken before StressOut checks it.
            w = Math.Abs(w)
            Call StressOut(d, w, fb, fs, young, area, ix, ze, lmt)
            Call g_print.taoCurrentYadd(3)
            Call g_print.TAO_String(swm, 10)
            Call g_print.taoCurrentYadd(3)
            w2 = Math.Abs(w2)
            Call StressOut(d, w2, fb, fs, young, area, ix, ze, lmt)
            Call g_print.taoCurrentYadd(3)
        End If

        Return g_print.tao_CurrentY
    End Function
    '梁表示
    Private Function DrawBeam(pos As Single, d As TaoTarukiMember) As Single
        Dim beamtype As Integer = d.beamtype
        Dim kainame As Single = d.koubai
        Dim span As Single = d.span
        Dim cantspan As Single = d.cantyspan
        ' BeamDraw's type code is beamtype + 1, and spans are scaled by 10 for the drawing.
        Dim t As Integer = beamtype + 1
        Dim npos As Single = pos
        If kainame > 0 Then
            npos = npos + (span + cantspan) * 5
        End If

        Dim bpos As New PointF(10, pos)
        ' The Y returned by BeamDraw replaces npos, and CalcOne uses it as the point below the
        ' drawing.
        npos = BeamDraw(bpos, span * 10, cantspan * 10, t)
        Return npos
    End Function
    '材料データ
    Private Function MaterialData(d As TaoTarukiMember,
                                  ByRef a As Single, ByRef z As Single, ByRef i As Single) As String
        Dim rtn As String = ""
        Dim span As Single = d.span
        ' Beamtype 0 prints the span, 1 the cantilever span and 2 both; any other beamtype prints
        ' no span line.
        Select Case d.beamtype
            Case 0
                rtn &= "スパン L = " & span.ToString("0.000") & " m" & vbCrLf
            Case 1
                rtn &= "片持スパン L = " & d.cantyspan.ToString("0.000") & " m" & vbCrLf
            Case 2
                rtn &= "スパン L = " & span.ToString("0.000") & " m"
                rtn &= "　　片持スパン L = " & d.cantyspan.ToString("0.000") & " m" & vbCrLf
        End Select
        If m_member = TaoMember.TARUKI Then
            rtn &= "垂木間隔 @ = "
        Else
            rtn &= "母屋間隔 @ = "
        End If
        rtn &= d.pit.ToString("0.000") & " m" & vbCrLf

        Dim wno As Integer = d.woodno - 1
        ' WoodBDSiki fills a, z and i from b and d through ByRef; the text is laid out as spacing,
        ' wood name, section text and then slope or snow data.
        Dim style As String = WoodBDSiki(d.b, d.d, a, z, i) & vbCrLf & vbCrLf
        Dim wood As String = g_appdata.g_clsjyusyu.UseWoodName(wno, m_sys) & vbCrLf
        Dim snow As String = SnowYaneData(d.koubai) & vbCrLf
        Dim rtv As String = rtn & wood & style & snow
        Return rtv
    End Function

    '-----------------------------------------------------------------
    '計算
    Private Function LoadWeight(d As TaoTarukiMember,
                                ByRef w As Single) As String

        Dim dv As String = ""
        ' Chooses by the exact loadtype value 0, 1 or 2, not by flags; any other value returns ""
        ' and leaves w unchanged.
        Select Case d.loadtype
            Case 0
                dv = "[ 長期 ]" & vbCrLf
                dv &= YaneLoad(d.load, d.pit, w)
            Case 1
                dv &= "[ 長期積雪 ]" & vbCrLf
                dv &= RoofSnowLoad(d.load, d.koubai, 1, d.pit, w)

            Case 2
                dv &= "[ 短期積雪 ]" & vbCrLf
                dv &= RoofSnowLoad(d.load, d.koubai, 2, d.pit, w)
        End Select
        Return dv
    End Function
    '屋根荷重
    Private Function YaneLoad(siyouno As Integer) As Integer
        Dim rtn As Integer
        Dim kaiload As Integer = g_appdata.g_yaneload.SlabLoad(siyouno)
        Dim llload As Integer = g_appdata.g_yaneload.LLLoad(siyouno)
        ' The roof live load is passed through LLSlab before it is added, so the result is dead
        ' load plus adjusted live load, in N/㎡.
        llload = g_appdata.g_liveload.LLSlab(llload)
        rtn = kaiload + llload
        Return rtn
    End Function
    Private Function YaneLoad(siyouno As Integer, pit As Single, ByRef w As Single) As String
        Dim kaiload As Integer = YaneLoad(siyouno)
        ' Area load times spacing gives the line load: 1000 N/㎡ at pitch 0.455 m gives w = 455.0
        ' N/m.
        w = kaiload * pit
        Dim rtn As String = "w = G + L = " & kaiload.ToString("0") & " * " & pit.ToString("0.000")
        rtn &= " = " & w.ToString("0.0") & " N/m" & vbCrLf
        Return rtn
    End Function

    '風圧
    Private Function WindLoadWeight(d As TaoTarukiMember, ByRef q As Integer, ByRef w As Single,
                                    ByRef ww As Single, ByRef plusw As String) As String

        Dim rtn As String = "[ 風圧力 ]" & vbCrLf
        Dim dv As String = ""
        Dim index As Integer = g_appdata.g_wzoneindex
        Dim eat As Single = g_appdata.g_earthhei
        Dim v As Single = g_appdata.g_wzonevo
        ' Depends on Calc having filled m_roofhei, and kai must lie inside that array.
        Dim hei As Single = m_roofhei(d.kai)
        Dim z As Single = WindKz(index, eat, hei)

        Dim Cpe As Single
        Dim pluscpe As Single
        Dim kb As Single = d.koubai
        Dim beamtype As Integer = d.beamtype
        Dim pit As Single = d.pit
        Dim yaneload As Integer = Me.YaneLoad(d.load)
        Dim angle As Single = YaneKoubai2Angle(kb, 1)
        Dim Cos_R As Single = DegreeCos(angle)
        Cos_R = To45Adust(Cos_R, 3)

        If g_appdata.g_windpeak = 1 Then
            rtn &= "風圧力は告示1458のピーク外圧係数で検討する" & vbCrLf
        End If
        ' The slope line is added only when loadtype has neither the long-term snow flag nor the
        ' short-term snow flag.
        If Not BinaryTrue(d.loadtype, 1) AndAlso
           Not BinaryTrue(d.loadtype, 2) Then
            rtn &= "屋根勾配：" & kb.ToString("0.0") & "寸" & " ( " & angle.ToString("0.0") & "°" & ")  cos = " & Cos_R.ToString("0.000")
            rtn &= vbCrLf
        End If
        Dim pmrtn As String = ""
        If g_appdata.g_windpeak = 0 Then
            '基本風圧力

            q = WindQ(index, eat, v, dv)
            rtn &= dv
            'Cpe
            rtn &= vbCrLf & "< 風圧力吹上 >" & vbCrLf
            Cpe = TarukiCpe(kb, beamtype, z, dv)
            rtn &= "風上負の風力係数：" & dv
            '風圧力=Yaneload-q*Cpe/COS
            w = (yaneload + q * Cpe / Cos_R) * pit
            w = To45Adust(w, 1)
            rtn &= "水平面荷重　　　：( " & yaneload.ToString("0") & " - "
            rtn &= q.ToString("0") & " * " & Math.Abs(Cpe).ToString("0.00") & " / " & Cos_R.ToString("0.000")
            rtn &= " )  * " & pit.ToString("0.000") & " = " & w.ToString("0.0") & " N/m" & vbCrLf
            '+風圧
            pluscpe = TarukiPlusCpe(kb, dv)
            ' Downward case: the positive coefficient adds to the roof load, so ww stays positive.
            ww = (yaneload + q * pluscpe / Cos_R) * pit
            ww = To45Adust(ww, 1)
            pmrtn &= "< 風圧力吹下 >" & vbCrLf
            pmrtn &= "風上正の風力係数：" & dv
            pmrtn &= "水平面荷重　　　：( " & yaneload.ToString("0") & " + "
            pmrtn &= q.ToString("0") & " * " & pluscpe.ToString("0.00") & " / " & Cos_R.ToString("0.000")
            pmrtn &= " ) * " & pit.ToString("0.000") & " = " & ww.ToString("0.0") & " N/m" & vbCrLf
            '返し
            plusw = pmrtn
        Else
            ' With peak coefficients switched on, only headings are written, and q, w, ww and
            ' plusw are not assigned here.
            rtn &= "速度圧"
            rtn &= "< 風圧力吹上 >" & vbCrLf
            rtn &= "風力係数：" & vbCrLf
            rtn &= "< 風圧力吹下 >" & vbCrLf
            rtn &= "風力係数：" & vbCrLf
        End If
        Return rtn
    End Function

    '積雪荷重
    Private Function RoofSnowLoad(siyouno As Integer, koubai As Single, loadtype As Integer,
                                  pit As Single, ByRef w As Single) As String
        Dim rtn As String = ""
        Dim kaiload As Integer = g_appdata.g_yaneload.SlabLoad(siyouno)
        Dim llload As Integer = g_appdata.g_yaneload.LLLoad(siyouno)
        llload = g_appdata.g_liveload.LLSlab(llload)

        ' The product of snow depth and unit weight is stored as an Integer, so any fraction is
        ' rounded away.
        Dim snowload As Integer = g_appdata.g_snowhei * g_appdata.g_snowweight
        Dim pl As Single = g_appdata.g_snowlongvalue / 100
        Dim ps As Single = g_appdata.g_snowshortvalue / 100
        Dim ps1 As Single = 1
        ' ps1 is read only when g_snowroof60 is 0; otherwise it stays 1, and the shape factor ps2
        ' also stays 1.
        If g_appdata.g_snowroof60 = 0 Then
            ps1 = SnowYaneValue(koubai)
        End If

        Dim rdaq As Single = To45Adust(YaneKoubai2Angle(koubai, 1), 2)

        Dim rdas As Single = DegreeToRadian(rdaq)
        Dim ps2 As Single = 1
        If ps1 < 1 Then
            ' Shape factor is sqrt(cos(1.5 θ)): a 30° roof gives sqrt(cos 45°), about 0.841.
            ps2 = Math.Sqrt(Math.Cos(1.5F * rdas))
            ps2 = To45Adust(ps2, 3)
        End If
        rtn &= "積雪荷重 S = " & g_appdata.g_snowhei.ToString("0") & " * " & g_appdata.g_snowweight.ToString("0")
        rtn &= " = " & snowload.ToString("0") & vbCrLf

        rtn &= "w = G + L + "
        Dim pp As Single
        Select Case loadtype
            Case 1
                ' A nonzero check setting forces the factor to 1 and omits it from the text; a
                ' loadtype other than 1 or 2 leaves pp at 0, which removes snow from w.
                If g_appdata.g_snowlcheck = 0 Then
                    rtn &= pl.ToString("0.00")
                    pp = pl
                Else
                    pp = 1
                End If
            Case 2
                If g_appdata.g_snowscheck = 0 Then
                    rtn &= ps.ToString("0.00")
                    pp = ps
                Else
                    pp = 1
                End If
        End Select
        rtn &= "S = ( " & (kaiload + llload).ToString("0") & "+" & snowload.ToString("0")
        If pp < 1 Then
            rtn &= "*" & pp.ToString("0.00")
        End If
        If ps1 < 1 Then
            rtn &= "*" & ps2.ToString("0.000")
        End If

        rtn &= " )*" & pit.ToString("0.000")
        rtn &= "="
        ' Snow 600 with pp 0.7, ps2 1, G + L 600 and pitch 0.455 gives (600 + 420) * 0.455 = 464.1
        ' N/m.
        w = (kaiload + llload + snowload * pp * ps2) * pit
        w = To45Adust(w, 1)
        rtn &= w.ToString("0.0") & " N/m" & vbCrLf
        Return rtn
    End Function
    ''' <summary>
    ''' Repeats the ps1 and ps2 steps of RoofSnowLoad for the header text, so the two must be
    ''' changed together to keep the text and the numbers in agreement.
    ''' </summary>
    Private Function SnowYaneData(koubai As Single) As String
        Dim ps1 As Single = 1
        If g_appdata.g_snowroof60 = 0 Then
            ps1 = SnowYaneValue(koubai)
        End If
        Dim rdaq As Single = To45Adust(YaneKoubai2Angle(koubai, 1), 2)
        Dim rdas As Single = DegreeToRadian(rdaq)
        Dim coss As Single = Math.Cos(rdas)
        Dim ps2 As Single
        Dim rtn As String = ""
        rtn &= "屋根勾配：" & koubai.ToString("0.0") & "寸" & " ( " & rdaq.ToString("0.00") & "°"
        rtn &= "  cos = " & coss.ToString("0.000") & ")"
        If ps1 < 1 Then
            ps2 = Math.Sqrt(Math.Cos(1.5F * rdas))
            ps2 = To45Adust(ps2, 3)
            rtn &= "　屋根形状係数 = Sqr(Cos(1.5*" & rdaq.ToString("0.00") & "))="
            rtn &= ps2.ToString("0.000")
        Else
            rtn &= "屋根形状係数：考慮しない"
        End If
        rtn &= vbCrLf
        Return rtn
    End Function
    '-----------------------------------------------------------------
    '応力
    Private Sub StressOut(d As TaoTarukiMember,
                          w As Single,
                          fb As Single, fs As Single,
                          young As Single,
                          a As Single, z As Single, i As Single,
                          dlimit As Single)
        '判定値
        Dim dv As String = ""
        ' w arrives by value, so rounding it here does not change the caller's value.
        w = To45Adust(w, 1)
        Dim rv1 As Single, rv2 As Single, rv3 As Single, rv4 As Single
        ' Beamtypes 0 and 3 are checked as simple spans, 1 and 4 as cantilevers, and 2 and 5 as
        ' both; any other value leaves dv empty, and nothing is printed.
        Select Case d.beamtype
            Case 0, 3

                dv = SimpleStressOut(d.span, w, fb, fs, young, a, z, i, dlimit, rv1, rv2)

            Case 1, 4

                dv = CantyStressOut(d.cantyspan, w, fb, fs, young, a, z, i, dlimit, rv1, rv2)

            Case 2, 5
                dv = "単純梁部分" & vbCrLf
                dv &= SimpleStressOut(d.span, w, fb, fs, young, a, z, i, dlimit, rv1, rv2)
                dv &= vbCrLf
                dv &= "片持ち梁部分" & vbCrLf
                dv &= CantyStressOut(d.cantyspan, w, fb, fs, young, a, z, i, dlimit, rv3, rv4)

        End Select
        If dv <> "" Then
            Call g_print.TAO_String(dv, 10, g_print.tao_CurrentY)
        End If

    End Sub
    '-----------------------------------------------------------------
    Protected Overridable Sub Dispose(disposing As Boolean)
        ' The class holds no unmanaged resources, so the method only records that it has run.
        If Not Me.disposedValue Then
            If disposing Then
            End If
        End If
        disposedValue = True
    End Sub

    ' このコードは、破棄可能なパターンを正しく実装できるように Visual Basic によって追加されました。
    Public Sub Dispose() Implements IDisposable.Dispose
        ' このコードを変更しないでください。クリーンアップ コードを上の Dispose(disposing As Boolean) に記述します。
        Dispose(True)
    End Sub
#Region " IDisposable Support "
    Private disposedValue As Boolean ' 重複する呼び出しを検出するには

#End Region

End Class
