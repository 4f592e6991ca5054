' Keeps a growing array of TaoNedaMember records, filled from comma-separated lines or whole
' records, and writes them back out as save text. Calc runs CalcOne on each stored record, or on a
' default record from StanderdData when the list is empty. CalcOne assembles load, span and
' allowable-stress text, passes the values to BeamWStress for the check, then prints a heading, a
' beam sketch and the results through g_print. Surface loads come from Weight, which adds slab,
' live and, for balconies, snow load from the shared g_appdata tables.
Option Compare Text
Imports zenteNix

Public Class Clsneda : Implements IDisposable

    ''' <summary>
    ''' Number of used slots in m_data; the array is grown to exactly m_count entries on every add.
    ''' </summary>
    Private m_count As Integer = 0
    Private m_data() As TaoNedaMember = {}

    Friend Sub Add(data As String())
        ' Restarting the count means the incoming lines overwrite earlier records from slot 0
        ' instead of appending to them.
        m_count = 0
        For i = 0 To data.Length - 1
            Call Add(data(i))
        Next
    End Sub
    Friend Sub Add(data As String)
        Dim strs() As String = Split(data, ",")
        ' A line must split into exactly 11 fields, one per TaoNedaMember field in
        ' String2taoNedaMember; anything else is skipped without notice and the count is
        ' unchanged.
        If strs.Length <> 11 Then Exit Sub
        ' ReDim Preserve copies the array to grow it by one slot, so adding n records costs n
        ' reallocations.
        ReDim Preserve m_data(m_count)
        m_data(m_count) = String2taoNedaMember(strs)
        m_count += 1
    End Sub
    Friend Sub Add(data As TaoNedaMember)
        ReDim Preserve m_data(m_count)
        m_data(m_count) = data
        m_count += 1
    End Sub

    ''' <summary>
    ''' The field order here fixes the column layout a saved line must follow: name, span, pit,
    ''' member, weight, load, b, d, woodno, canty, loadtype.
    ''' </summary>
    Private Function String2taoNedaMember(list() As String) As TaoNedaMember
        Dim neda As New TaoNedaMember
        neda.name = list(0)
        neda.span = taovalue.taoCSng(list(1))
        neda.pit = taovalue.taoCInt(list(2))
        Dim mem As Integer = taovalue.taoCInt(list(3))
        neda.member = mem
        neda.weight = list(4)
        neda.load = taovalue.taoCInt(list(5))
        neda.b = taovalue.taoCInt(list(6))
        neda.d = taovalue.taoCInt(list(7))
        neda.woodno = taovalue.taoCInt(list(8))
        neda.canty = taovalue.taoCInt(list(9))
        neda.loadtype = taovalue.taoCInt(list(10))
        Return neda
    End Function
    ''' <summary>
    ''' Builds the record used when no members are stored: span from g_module, spacing and wood from
    ''' the shared wood table entry for WoodBuiNo.Bui_Neda, a floor member with no cantilever and
    ''' loadtype 0.
    ''' </summary>
    Friend Function StanderdData() As TaoNedaMember
        Dim neda As New TaoNedaMember
        Dim span As Single = g_module
        Dim woodtype As WoodBuiType = g_appdata.g_clsjyusyu.WoodBuiTypeData(WoodBuiNo.Bui_Neda)
        ' BD holds width and depth joined by "x", so "45x105" gives b = 45 and d = 105; a value
        ' without "x" makes strs(1) fail.
        Dim strs() As String = Split(woodtype.BD, "x")
        Dim m_wood As Integer = woodtype.Wood
        neda = New TaoNedaMember() With {
            .name = "標準床根太",
            .span = span,
            .pit = woodtype.Pit,
            .member = TaoMember.YUKA,
            .weight = Weight(1, 0, 0),
            .load = 1,
            .b = strs(0),
            .d = strs(1),
            .woodno = woodtype.Wood,
            .canty = 0,
            .loadtype = 0
        }
        Return neda
    End Function
    Friend ReadOnly Property Count() As Integer
        Get
            Return m_count
        End Get
    End Property
    Friend ReadOnly Property Names() As String()
        Get
            ' With m_count = 0 this declares str(-1), an empty array, so the getter returns an
            ' empty list rather than Nothing.
            Dim str(m_count - 1) As String
            If m_count > 0 Then
                For i = 0 To m_count - 1
                    str(i) = m_data(i).name
                Next
            End If
            Return str
        End Get
    End Property
    ''' <summary>
    ''' The index is 1-based: Data(1) is m_data(0).
    ''' </summary>
    Default Friend Property Data(no As Integer) As TaoNedaMember
        Get
            Return m_data(no - 1)
        End Get
        Set(value As TaoNedaMember)
            m_data(no - 1) = value
        End Set
    End Property
    Friend Function ProjectSaveData(keyname As String) As String
        Dim strs() As String = NedaDataList()
        ' Each record after the first starts with "=", so two records give "key=rec1" & vbCrLf &
        ' "=rec2" & vbCrLf.
        Dim str As String = Join(strs, vbCrLf & "=") & vbCrLf

        Return keyname & "=" & str
    End Function

    Friend Function NedaDataList() As String()

        Dim strs(m_count - 1) As String
        For i = 0 To m_count - 1
            strs(i) = m_data(i).SaveData
        Next
        Return strs
    End Function
    ''' <summary>
    ''' Returns the print y position left by the last CalcOne call; the results for each member go
    ''' to g_print as a side effect.
    ''' </summary>
    Friend Function Calc() As Single
        Dim y As Single
        If m_count > 0 Then
            For no = 0 To m_count - 1
                y = CalcOne(m_data(no))
            Next
        Else
            Dim neda As TaoNedaMember = StanderdData()
            y = CalcOne(neda)
        End If
        Return y
    End Function
    Private Function CalcOne(neda As TaoNedaMember) As Single
        Dim txt As String = "[ " & neda.name & " ]" & vbCrLf & vbCrLf

        Dim [rem] As String
        ' The load index picks a row from the floor table for YUKA members and from the balcony
        ' table for any other member.
        If neda.member = TaoMember.YUKA Then
            [rem] = "床荷重　" & g_appdata.g_yukaload(neda.load)
        Else
            [rem] = "バルコニー荷重　" & g_appdata.g_balcload(neda.load)
        End If
        [rem] &= "　　" & neda.weight.ToString("0") & " N/㎡"
        txt &= [rem] & vbCrLf
        'スパン
        Dim len As Single
        len = neda.span
        txt &= "スパン L = " & len.ToString("0.000") & " m" & vbCrLf
        '根太ピッチ
        txt &= "根太間隔 @ = " & (neda.pit / 1000.0).ToString("0.000") & " m" & vbCrLf
        '荷重
        Dim load As Integer = neda.weight
        Dim cansel As Integer = neda.canty
        Dim kikaku As Integer = g_appdata.g_nedacalcsys
        ' Weight is per square metre and pit is in millimetres, so 1800 N/m² at pit 303 gives w =
        ' 1800 × 0.303 = 545.4 N/m.
        Dim w As Single = neda.weight * neda.pit / 1000.0

        Dim fb As Single
        Dim fs As Single
        Dim esel As Single
        Dim delta_l As Single

        Dim m_sikiB As String
        ' woodno is 1-based in the record, while the wood tables take a 0-based index.
        Dim main As Integer = neda.woodno - 1

        Dim kikrak As TaoWoodKikaku = g_appdata.g_clsjyusyu.JyusyuKikaku(main)
        Dim m_sikiA As Single
        Dim m_sikiZY As Single
        Dim m_sikiZX As Single

        Dim kyouyou As Single
        Dim yourei As Single
        Dim E As Single = g_appdata.g_clsjyusyu.WoodYoung(main)

        Dim B As Single
        Dim D As Single
        Dim A As Single
        Dim Zyx As Single
        Dim Zxx As Single
        m_sikiB = WoodBDSiki(neda.b, neda.d, B, D, A) & vbCrLf & vbCrLf

        Dim woodtype As String = g_appdata.g_clsjyusyu.UseWoodName(main, kikaku) & vbCrLf
        ' loadtype 0, 1 and 2 choose the stress duration and deflection limit for long-term,
        ' long-term snow and short-term snow; any other value leaves fb, fs and delta_l at zero.
        Select Case neda.loadtype
            Case 0
                fb = g_appdata.g_clsjyusyu.AllowFb(main, StressTime.longtime, neda.d, kikaku)
                fs = g_appdata.g_clsjyusyu.AllowFs(main, StressTime.longtime)
                delta_l = g_appdata.g_delta_neda_GL
                woodtype &= "長期 " & g_appdata.g_clsjyusyu.AllowFbSiki(main, StressTime.longtime, neda.d, kikaku, True) & vbCrLf
                woodtype &= "長期 " & g_appdata.g_clsjyusyu.AllowFsSiki(main, StressTime.longtime, True) & vbCrLf
            Case 1
                fb = g_appdata.g_clsjyusyu.AllowFb(main, StressTime.longsnow, neda.d, kikaku)
                fs = g_appdata.g_clsjyusyu.AllowFs(main, StressTime.longsnow)
                delta_l = g_appdata.g_delta_neda_07S
                woodtype &= "長期積雪 " & g_appdata.g_clsjyusyu.AllowFbSiki(main, StressTime.longsnow, neda.d, kikaku, True) & vbCrLf
                woodtype &= "長期積雪 " & g_appdata.g_clsjyusyu.AllowFsSiki(main, StressTime.longsnow, True) & vbCrLf
            Case 2
                fb = g_appdata.g_clsjyusyu.AllowFb(main, StressTime.shortsnow, neda.d, kikaku)
                fs = g_appdata.g_clsjyusyu.AllowFs(main, StressTime.shortsnow)
                delta_l = g_appdata.g_delta_neda_GPS
                woodtype &= "短期積雪 " & g_appdata.g_clsjyusyu.AllowFbSiki(main, StressTime.shortsnow, neda.d, kikaku, True) & vbCrLf
                woodtype &= "短期積雪 " & g_appdata.g_clsjyusyu.AllowFsSiki(main, StressTime.shortsnow, True) & vbCrLf
        End Select
        woodtype &= "E = " & E.ToString("0") & " N/cm^2" & vbCrLf & vbCrLf

        Dim loadtext As String _
        = "w = " & neda.weight.ToString("0") & " * " & (neda.pit / 1000.0).ToString("0.000")
        loadtext &= " = " & w.ToString("0.0") & " N/m" & vbCrLf
        Dim siki As String = ""
        ' The rounding runs after loadtext is built, so the printed w is the unrounded value while
        ' BeamWStress gets the adjusted one.
        w = zenteNix.taovalue.To45Adust(w, 1)
        Dim ret As Integer = BeamWStress(len, w, neda.canty, fb, fs, E, B, D, A, kyouyou, yourei, Zyx, Zxx, esel, siki, delta_l)

        Dim y As Single = g_print.tao_CurrentY
        ' Starts a new page when the current y is past 200, restarting the block at y = 5.
        If y > 200 Then
            g_print.TAO_EndPage()
            y = 5.0F
        End If
        y = g_print.TAO_String(txt, 10, y)
        y += 5.0F
        Dim p As PointF = New PointF(10.0F, y)
        Dim pp As Integer
        ' A record with canty 0 is drawn with style 1, any nonzero canty with style 2.
        If cansel = 0 Then
            pp = 1
        Else
            pp = 2
        End If
        ' The span in metres is scaled by 10 for the drawing, so a 3.64 m span becomes a length of
        ' 36.4.
        y = BeamDraw(p, len * 10.0F, 0.0F, pp)

        Dim texts As String = woodtype & m_sikiB & loadtext & siki
        g_print.TAO_String(texts, 10, y)

        ' Adds a 3-unit gap under the printed text and returns the new y for the caller.
        y = g_print.taoCurrentYadd(3.0F)
        Return y

    End Function
    ''' <summary>
    ''' member 0 reads the floor tables and any other value the balcony tables; snow is added only
    ''' when member is exactly 1.
    ''' </summary>
    Friend Function Weight(siyouno As Integer, member As Integer, loadtype As Integer) As Integer


        Dim wk As Integer
        Dim ll As Integer
        If member = 0 Then
            wk = g_appdata.g_yukaload.SlabLoad(siyouno)
            ll = g_appdata.g_yukaload.LLLoad(siyouno)
        Else
            wk = g_appdata.g_balcload.SlabLoad(siyouno)
            ll = g_appdata.g_balcload.LLLoad(siyouno)
        End If
        ' The live-load index from the table is turned into a value through the shared live-load
        ' table.
        ll = g_appdata.g_liveload.LLSlab(ll)

        Dim snow As Integer
        If member = 1 Then
            Select Case loadtype
                Case 0
                    snow = 0
                Case 1
                    snow = g_appdata.SnowWeight(1, TaoMember.BALC, 0)
                Case 2
                    snow = g_appdata.SnowWeight(0, TaoMember.BALC, 0)
            End Select
        Else
            snow = 0
        End If

        ' Sum of slab, live and snow load, e.g. 600 + 1800 + 0 = 2400 for a floor member.
        Dim sum As Integer = wk + ll + snow

        Return sum
    End Function

#Region "IDisposable Support"
    Private disposedValue As Boolean ' 重複する呼び出しを検出するには

    ' IDisposable
    Protected Overridable Sub Dispose(disposing As Boolean)
        ' No resources are held, so disposing only sets the flag, and repeated calls do nothing
        ' further.
        If Not Me.disposedValue Then
            If disposing Then
            End If

        End If
        Me.disposedValue = True
    End Sub

    ' Visual Basic がこのクラスを適切に実装できるように追加されたコード
    Public Sub Dispose() Implements IDisposable.Dispose
        ' このコードを変更しないでください。クリーンアップ コードを上の Dispose(disposing As Boolean) に記述します。
        Dispose(True)
    End Sub
#End Region


End Class
