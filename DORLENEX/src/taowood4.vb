' Holds the program's shared state as module-level fields (section key strings, name tables
' indexed by enum value, per-floor two-dimensional member arrays whose first index is a floor row
' and second an entry, and application settings) together with helpers that read that state. The
' stress helpers build ordered ColmStressType lists by walking enum ranges, join them with
' ColmStressTypeArrayMerge, and turn them into display names through CStressName, with snow
' factors taken from g_appdata. The counting helpers look up a member's DrawTool in g_MemberProp,
' fetch the matching array, and scan one floor row for the first slot whose X or area is zero,
' which marks the end of the used entries. g_appdata and g_MemberProp must therefore be assigned
' before any of these helpers run. Under Option Compare Text, the = and <> string comparisons in
' this module are case-insensitive and follow the system locale.
Option Compare Text
Option Strict Off
Option Explicit On
Imports zenteNix.taogrfx
Imports zenteNix.taopos
Imports System.Math
Imports System.IO
Partial Public Module taowood4
    Public Const _MAXMEM As Integer = 31
    Public Const _MEMMAX As Integer = 41
    Public Const _PLUS3 As Integer = 9
    Public Const SEC_PROJ As String = "Project"
    Public Const SEC_FOLDER As String = "Folder"
    Public Const SEC_TEMPLETE As String = "Templete"
    Public Const SEC_FORMSIZE As String = "FormSize"
    Public Const SEC_SIYOU As String = "Siyou"
    Public Const SEC_TWI As String = "TWI"
    Public Const SEC_SANKOUFOLDER As String = "SankouFolder"
    ''' <summary>
    ''' Index 0 holds an empty string, so the four names start at 1 here, while taoAppTopName holds
    ''' the same four names starting at 0; entry i of taoAppTopName equals entry i + 1 of this
    ''' array.
    ''' </summary>
    Public taoAppTypeName() As String = {"", "TWZAIRAI", "TWHINKAKU", "J-WOOD", "TWWOOD"}
    Public taoAppTopName() As String = {"TWZAIRAI", "TWHINKAKU", "J-WOOD", "TWWOOD"}
    Public taoStructureName() As String = {"木造軸組工法", "1階鉄骨造2階(3階)木造", "1階鉄骨造2階鉄骨造3階木造", _
                                            "1階RC造2階(3階)木造", "1階RC造2階鉄骨造3階木造", "1階RC造2階RC造3階木造"}
    Public taoSiyouTitle() As String = {"ファイル", "仕上げ", "耐力壁", "準耐力壁", "柱接合金物", "水平構面", "樹種", _
                                        "梁許容荷重表", "設計者", "参考図書", "積載荷重", "許容地耐力度", "コンクリート", _
                                        "鉄筋", "ベース配筋", "地中梁主筋", "たわみ制限", "剛性設計面材定数", "根太・垂木定数", _
                                        "火打ち定数", "部位別木材"}
    Public taoSiyouName() As String = {"File", "Finish", "Ewall", "HinWall", "Joint", "Horizon", "Jyusyu", "GerdTable"}
    Public WoodBuiNoName() As String = {"", "土台", "柱", "梁", "根太", "垂木", "母屋"}
    Public taoWoodKikakuName() As String = {"構造用製材目視等級", "構造用製材機械等級", "無等級材", _
                                            "対称異等級集成材", "非対称異等級集成材", "同一等級集成材", "特定対称異等級集成材", "化粧ばり構造用集成柱"}
    Public taoStressTimeName() As String = {"長期", "短期", "長期積雪", "短期積雪"}
    Public taoStressTypeName() As String = {"圧縮", "曲げ", "せん断", "めり込み", "引張", "ヤング係数"}
    ''' <summary>
    ''' Indexed directly by ColmStressType value in StressNameList and ColmStressName, so its order
    ''' must match the enum's numeric order. Entries carrying the ﾒﾘｺﾐ marker are stripped or
    ''' bracketed by StressNameList, and the 0.7 and 0.35 factors are rewritten by ColmStressName.
    ''' </summary>
    Friend CStressName() As String = {"G+P1", "G+P2", "G+P2+X", "G+P2+Y", "G+P1+S", "曲げ圧縮", "せん断", _
                                    "G+P1+0.7S", "G+P2+X+0.35S", "G+P2+Y+0.35S", "曲げ圧縮+0.35S", "せん断+0.35S", _
                                    "ﾒﾘｺﾐG+P1", "ﾒﾘｺﾐG+P2+X", "ﾒﾘｺﾐG+P2+Y", "ﾒﾘｺﾐG+P1+S", "ﾒﾘｺﾐG+P1+0.7S", "ﾒﾘｺﾐG+P2+X+0.35S", _
                                   "ﾒﾘｺﾐG+P2+Y+0.35S"}
    ''' <summary>
    ''' Indexed by GerdStressType value and read only through GerdStressName, which rewrites the 0.7
    ''' and 0.35 factors from the project's snow settings.
    ''' </summary>
    Private GStressName() As String = {"長期 G+P1", "短期 G+P2+X(正)", "短期 G+P2+X(逆)", "短期 G+P2+Y(正)", "短期 G+P2+Y(逆)", _
                                       "長期積雪 G+P1+0.7S", "短期積雪 G+P1+S", _
                                       "短期積雪 G+P2+X(正)+0.35S", "短期積雪 G+P2+X(逆)+0.35S", "短期積雪 G+P2+Y(正)+0.35S", "短期積雪 G+P2+Y(逆)+0.35S"}
    Public taoFolderKey() As String = {"Project", "Propfile", "Siyou", "Backupfile", "JWcad", "Drawfile", "WorkFile", "DataFile"}
    Public taoFolderName() As String = {"プロジェクト", "設定ファイル", "仕様ファイル", "バックアップファイル", "JWCAD", "DXFファイル", "作業データ", "データファイル"}
    ''' <summary>
    ''' The position of each name is its TaoFinish value, because TaoFinishName2TaoFinish casts the
    ''' matching index straight to TaoFinish.
    ''' </summary>
    Public TaoFinishName() As String = {"屋根", "床", "バルコニー", "外壁", "内壁", "天井", "分布荷重", "集中荷重", "面分布荷重", "混構造梁", "混構造柱"}
    Friend g_appini As clsIniProf
    Public g_curkai As Integer = 1
    Public g_startkai As Integer = 1
    Public g_curmember As TaoMember = TaoMember.EYUKA
    Public g_curtype As TaoMemberType = TaoMemberType.RECT
    ''' <summary>
    ''' Arrays declared with bounds (-1, -1) exist with zero length in both dimensions rather than
    ''' being Nothing, so GetLength and UBound work on them before any data is loaded.
    ''' </summary>
    Public g_colm(-1, -1) As TaoColm
    ''' <summary>
    ''' These three have no bounds and stay Nothing until assigned, so g_rchasira must be assigned
    ''' before TaoCMemberKaiMaxIndex or TaoMemberUBound reach it through ColmMemberData.
    ''' </summary>
    Public g_rchasira(,) As TaoColm
    Public g_rchari(,) As TaoLoadMember
    Public g_nokipoly(,) As TaoPolyLoad
    Public g_gerd(-1, -1) As TaoLoadMember
    Public g_cgrd(-1, -1) As TaoLoadMember
    Public g_ewall(-1, -1) As TaoLoadMember
    Public g_eyuka(-1, -1) As TaoRectMember
    Public g_ebalc(-1, -1) As TaoRectMember
    Public g_eyane(-1, -1) As TaoRectMember
    Public g_e3yuka(-1, -1) As TaoPolyLoad
    Public g_e3balc(-1, -1) As TaoPolyLoad
    Public g_e3yane(-1, -1) As TaoPolyLoad
    Public g_wall(-1, -1) As TaoLoadMember
    Public g_inwall(-1, -1) As TaoLoadMember
    Public g_tesuri(-1, -1) As TaoLoadMember
    Public g_hojyokabe(-1, -1) As TaoLoadMember
    Public g_wload(-1, -1) As TaoLoadMember
    Public g_pload(-1, -1) As TaoColm
    Public g_yanemen(-1, -1) As TaoPolyLoad
    Public g_zoning(-1, -1) As TaoRectMember
    Public g_zoninghei(-1, -1) As Single
    Public g_templine(-1, -1) As TaoLoadMember
    Public g_temppoint(-1, -1) As TaoColm
    Public g_ev(-1, -1) As TaoRectMember
    Public g_pewall(-1, -1) As TaoLoadMember

    Public g_gousei(-1, -1) As TaoRectMember
    Public g_gousei3(-1, -1) As TaoPolyLoad
    Public g_kaidan(-1, -1) As TaoRectMember
    Public g_kaidan3(-1, -1) As TaoPolyLoad

    Public g_yuka(-1, -1) As TaoLoadMember
    Public g_balc(-1, -1) As TaoLoadMember
    Public g_yane(-1, -1) As TaoLoadMember
    Public g_3yuka(-1, -1) As TaoPolyLoad
    Public g_3balc(-1, -1) As TaoPolyLoad
    Public g_3yane(-1, -1) As TaoPolyLoad

    Public g_moya(-1, -1) As TaoLoadMember
    Public g_tuka(-1, -1) As TaoColm
    Public g_mixhasira As twwallload = New twwallload
    Public g_mixhari As twwallload = New twwallload
    Public g_skipflor As Integer = 0
    ''' <summary>
    ''' Must be assigned before the stress helpers run. A value of 1 in g_snowzone or g_snowbd
    ''' switches on the snow combinations, and g_snowshortvalue and g_snowlongvalue are read as
    ''' hundredths, so 35 is shown as 0.35.
    ''' </summary>
    Public g_appdata As clstaoproject
    Public g_appinifile As String = ""
    Public g_apptitle As String = ""
    Public g_tao4data As Boolean = True
    Public g_appfontsize As Single = 9.75
    Public g_module As Single = 0.91
    Public g_xybase As Integer = 1
    Public g_xmodule(-1) As Single
    Public g_ymodule(-1) As Single
    Public g_apppath As String = ""
    Public g_appversion As String = ""
    Public g_workdir As String = ""
    Public g_apptype As APPTYPE = APPTYPE.APPNON
    Public g_finishbui(-1) As TwFinishBui
    Public Const MEMMAX_KAI As Integer = 3
    Public g_prnlloadtitle() As String
    Public g_prnsloadtitle() As String
    Public g_posxarray() As List(Of Single)
    Public g_posyarray() As List(Of Single)
    Public g_projmaxarea As TaoLine
    Public g_offset As PointF
    Public Const g_OFFSETN As Integer = 3
    ''' <summary>
    ''' Indexed by TaoMember in LineMemberTrue and in all the counting helpers, which read DrawTool
    ''' and FirstKai from it, so it must hold an entry for every member they are asked about.
    ''' </summary>
    Public g_MemberProp() As Tao_MemberProp
    Friend g_kaioutline() As ArrayList


    Public g_kaisuu As Integer = 2
    Public g_phkaisuu As Integer = 0
    ''' <summary>
    ''' A field initializer runs once when the module starts, so this holds 2 + 0 and does not
    ''' follow later changes to g_kaisuu or g_phkaisuu.
    ''' </summary>
    Public g_totalkaisuu As Integer = g_kaisuu + g_phkaisuu
    Public g_gllevel As Single = 0.0!
    Public g_height(-1) As Single
    Public g_SkipCalc As Integer = 0
    Public g_zoneindex As Integer = 0

    Public ReadOnly Property Plus3Member(ByVal member As TaoMember) As Boolean
        Get
            ' Any member outside the two ranges below keeps this False.
            Plus3Member = False
            Select Case member
                ' This relies on the TaoMember order: the rectangle members whose polygon twin is
                ' nine higher (EYUKA to GOUSEI and YUKA to KAIDAN) count.
                Case TaoMember.EYUKA To TaoMember.GOUSEI, TaoMember.YUKA To TaoMember.KAIDAN
                    Plus3Member = True
            End Select
        End Get
    End Property
    Public ReadOnly Property LineMemberTrue(ByVal member As TaoMember) As Boolean
        Get
            ' Only LINE counts here; LINERECT gives False, although the counting helpers treat
            ' LINERECT the same as LINE.
            Dim drawtool As TaoMemberType
            drawtool = g_MemberProp(member).DrawTool
            LineMemberTrue = (drawtool = TaoMemberType.LINE)
        End Get
    End Property

    ''' <summary>
    ''' Chooses between two StressTypeList compositions. With snow switched on it returns list 4:
    ''' the general combinations without GP2, then the snow ones, then the merikomi and snow
    ''' merikomi ones. Otherwise it returns list 1: the general combinations without GP2, followed
    ''' by the merikomi ones.
    ''' </summary>
    Public Function AppStressTypeList() As ColmStressType()
        Dim stlist() As ColmStressType
        If g_appdata.g_snowzone = 1 OrElse g_appdata.g_snowbd = 1 Then
            stlist = StressTypeList(4, True)
        Else
            stlist = StressTypeList(1, True)
        End If
        Return stlist
    End Function

    ''' <summary>
    ''' With snow switched on, returns the merikomi range followed by the snow merikomi range
    ''' (ColmStressTypeList 4). Otherwise it returns only the merikomi range (ColmStressTypeList 2).
    ''' </summary>
    Friend Function MerikomiTypeList() As ColmStressType()
        Dim stlist() As ColmStressType
        If g_appdata.g_snowzone = 1 OrElse g_appdata.g_snowbd = 1 Then
            stlist = ColmStressTypeList(4)
        Else
            stlist = ColmStressTypeList(2)
        End If
        Return stlist
    End Function

    ''' <summary>
    ''' Both working arrays start empty, so case 5 and any unlisted stype fall through to a merge of
    ''' two empty arrays and return an empty list. Case 3 reuses case 1 by recursion and appends the
    ''' snow combinations.
    ''' </summary>
    Friend Function ColmStressTypeList(ByVal stype As Integer) As ColmStressType()
        Dim ary1(-1) As ColmStressType
        Dim ary2(-1) As ColmStressType
        Dim stlist() As ColmStressType
        Select Case stype
            Case 1
                ary1 = GeneStressTypeList()
                Dim alist As New ArrayList(ary1)
                ' ArrayList.Remove drops only the first entry equal to GP2 and does nothing if GP2
                ' is absent, so the result is the range with GP2 taken out.
                alist.Remove(ColmStressType.GP2)
                ary1 = CType(alist.ToArray(GetType(ColmStressType)), ColmStressType())
            Case 2
                ary1 = GeneMerikomiStressTypeList()
            Case 3
                ary1 = ColmStressTypeList(1)
                ary2 = SnowStressTypeList()
            Case 4
                ary1 = GeneMerikomiStressTypeList()
                ary2 = SnowMerikomiStressTypeList()
            Case 5
        End Select
        stlist = ColmStressTypeArrayMerge(ary1, ary2)
        Return stlist
    End Function

    ''' <summary>
    ''' Builds lists by composition. Type 1 is the general range without GP2, followed by the
    ''' merikomi range when merikomi is True. Type 2 is type 1 without merikomi plus the snow list.
    ''' Type 3 is the merikomi range plus the snow merikomi range. Type 4 is type 2 followed by type
    ''' 3. The merikomi flag only matters for type 1, and any other stype yields an empty array.
    ''' </summary>
    Friend Function StressTypeList(ByVal stype As Integer, Optional ByVal merikomi As Boolean = True) As ColmStressType()
        Dim ary1(-1) As ColmStressType
        Dim ary2(-1) As ColmStressType
        Dim stlist() As ColmStressType
        Select Case stype
            Case 1
                ary1 = GeneStressTypeList()
                Dim alist As New ArrayList(ary1)
                alist.Remove(ColmStressType.GP2)
                ary1 = CType(alist.ToArray(GetType(ColmStressType)), ColmStressType())
                If merikomi Then ary2 = GeneMerikomiStressTypeList()
            Case 2
                ary1 = StressTypeList(1, False)
                ary2 = SnowStressTypeList()
            Case 3
                ary1 = GeneMerikomiStressTypeList()
                ary2 = SnowMerikomiStressTypeList()
            Case 4
                ' The order of type 4 is therefore: general without GP2, snow, merikomi, snow
                ' merikomi. Callers that index the result rely on this order.
                ary1 = StressTypeList(2, True)
                ary2 = StressTypeList(3, True)
        End Select
        stlist = ColmStressTypeArrayMerge(ary1, ary2)
        Return stlist
    End Function

    ''' <summary>
    ''' Relies on the numeric order of ColmStressType and takes every value from GP through GPWQ
    ''' inclusive, including any that lie between them. Each ReDim Preserve grows the array by one
    ''' slot.
    ''' </summary>
    Friend Function GeneStressTypeList() As ColmStressType()
        Dim cnt As Integer = 0
        Dim stlist(-1) As ColmStressType
        For st As ColmStressType = ColmStressType.GP To ColmStressType.GPWQ
            ReDim Preserve stlist(cnt)
            stlist(cnt) = st
            cnt += 1
        Next st
        Return stlist
    End Function

    Friend Function GeneMerikomiStressTypeList() As ColmStressType()
        Dim cnt As Integer = 0
        Dim stlist(-1) As ColmStressType
        For st As ColmStressType = ColmStressType.MGP To ColmStressType.MGPS
            ReDim Preserve stlist(cnt)
            stlist(cnt) = st
            cnt += 1
        Next st
        Return stlist
    End Function

    ''' <summary>
    ''' GP7S is placed first, ahead of the contiguous range GPXS through GPWQS, so the snow list
    ''' opens with the long-term snow combination.
    ''' </summary>
    Friend Function SnowStressTypeList() As ColmStressType()
        Dim cnt As Integer = 0
        Dim stlist(-1) As ColmStressType
        ReDim Preserve stlist(cnt)
        stlist(cnt) = ColmStressType.GP7S
        cnt += 1
        For st As ColmStressType = ColmStressType.GPXS To ColmStressType.GPWQS
            ReDim Preserve stlist(cnt)
            stlist(cnt) = st
            cnt += 1
        Next st
        Return stlist
    End Function

    ''' <summary>
    ''' Takes every ColmStressType value from MGP7S through MGPKYS in enum order.
    ''' </summary>
    Friend Function SnowMerikomiStressTypeList() As ColmStressType()
        Dim cnt As Integer = 0
        Dim stlist(-1) As ColmStressType
        For st As ColmStressType = ColmStressType.MGP7S To ColmStressType.MGPKYS
            ReDim Preserve stlist(cnt)
            stlist(cnt) = st
            cnt += 1
        Next st
        Return stlist
    End Function

    ''' <summary>
    ''' Copies ary1 first and then ary2 right after it. With two empty inputs the bound is -1 and a
    ''' zero-length array comes back. Both inputs must be arrays, not Nothing, which every caller
    ''' here ensures by starting them as (-1).
    ''' </summary>
    Friend Function ColmStressTypeArrayMerge(ByVal ary1() As ColmStressType, ByVal ary2() As ColmStressType) As ColmStressType()
        Dim merged(ary1.Length + ary2.Length - 1) As ColmStressType
        Array.Copy(ary1, merged, ary1.Length)
        Array.Copy(ary2, 0, merged, ary1.Length, ary2.Length)
        Return merged
    End Function

    ''' <summary>
    ''' Names come from CStressName by enum value. A name carrying the ﾒﾘｺﾐ marker loses it and is
    ''' wrapped in angle brackets, so ﾒﾘｺﾐG+P1 is shown as &lt;G+P1&gt;. The snow factors are not
    ''' rewritten here.
    ''' </summary>
    Friend Function StressNameList(ByVal stype As Integer) As String()
        Dim stlist() As ColmStressType = StressTypeList(stype, True)
        Dim maxindex As Integer = stlist.Length - 1
        Dim names(maxindex) As String
        Dim st As ColmStressType
        For i As Integer = 0 To maxindex
            st = stlist(i)
            names(i) = CStressName(st)
            If names(i).IndexOf("ﾒﾘｺﾐ") >= 0 Then
                names(i) = Replace(names(i), "ﾒﾘｺﾐ", "")
                names(i) = "<" & names(i) & ">"
            End If
        Next i
        Return names
    End Function

    ''' <summary>
    ''' Works like the stype overload but on a list the caller supplies. With cut set to True the
    ''' marker is still removed but no brackets are added, so ﾒﾘｺﾐG+P1 becomes G+P1.
    ''' </summary>
    Friend Function StressNameList(ByVal st() As ColmStressType, Optional ByVal cut As Boolean = False) As String()
        Dim maxindex As Integer = st.Length - 1
        Dim names(maxindex) As String
        Dim stype As ColmStressType
        For i As Integer = 0 To maxindex
            stype = st(i)
            names(i) = CStressName(stype)
            If names(i).IndexOf("ﾒﾘｺﾐ") >= 0 Then
                names(i) = Replace(names(i), "ﾒﾘｺﾐ", "")
                If Not cut Then names(i) = "<" & names(i) & ">"
            End If
        Next i
        Return names
    End Function

    Friend Function ColmStressName(ByVal st As ColmStressType) As String
        Dim stname As String = CStressName(st)
        Dim pos As Integer
        ' Values are stored in hundredths and formatted to two decimals; for example 50 becomes
        ' 0.50 and 7 becomes 0.07.
        Dim shortval As String = (g_appdata.g_snowshortvalue / 100.0!).ToString("0.00")
        Dim longval As String = (g_appdata.g_snowlongvalue / 100.0!).ToString("0.00")
        Select Case st
            Case ColmStressType.GP7S, ColmStressType.MGP7S
                ' Replace changes every occurrence of 0.7 in the name. With a long-term value of
                ' 50, a name ending in 0.7S ends in 0.50S instead; the default of 70 leaves the
                ' name untouched.
                If longval <> "0.70" Then stname = Replace(stname, "0.7", longval)
            Case ColmStressType.GPXS, ColmStressType.GPYS
                If shortval <> "0.35" Then
                    pos = stname.IndexOf("0.35S")
                    stname = Replace(stname, "0.35", shortval)
                End If
            ' GPWM and GPWQ keep their CStressName text and gain the same suffix, while GPWMS
            ' replaces its name entirely with a literal prefix plus the short-term factor, for
            ' example the prefix followed by G+P1+W+0.35S at the value 35.
            Case ColmStressType.GPWM
                stname &= " G+P1+W"
            Case ColmStressType.GPWQ
                stname &= " G+P1+W"
            Case ColmStressType.GPWMS
                stname = "曲圧 G+P1+W+" & shortval & "S"
        End Select
        Return stname
    End Function

    ''' <summary>
    ''' Maps each combination to its load duration. Any ColmStressType not listed in a case below
    ''' keeps the longtime default.
    ''' </summary>
    Friend Function StressType2StressTime(ByVal st As ColmStressType) As StressTime
        Dim stime As StressTime = StressTime.longtime
        Select Case st
            Case ColmStressType.GP, ColmStressType.MGP
                stime = StressTime.longtime
            Case ColmStressType.GP7S, ColmStressType.MGP7S
                stime = StressTime.longsnow
            Case ColmStressType.GPKX, ColmStressType.GPKY, ColmStressType.MGPKX, ColmStressType.MGPKY
                stime = StressTime.shorttime
            Case ColmStressType.GPS, ColmStressType.GPXS, ColmStressType.GPYS, _
                 ColmStressType.MGPS, ColmStressType.MGPKXS, ColmStressType.MGPKYS
                stime = StressTime.shortsnow
            Case ColmStressType.GPWM
                stime = StressTime.shorttime
            Case ColmStressType.GPWMS
                stime = StressTime.shortsnow
            Case ColmStressType.GPWQ
                stime = StressTime.shorttime
        End Select
        Return stime
    End Function

    ''' <summary>
    ''' The range case relies on GerdStressType order, so every value from GPXS through GPYRS has
    ''' 0.35 replaced by the short-term factor when that factor differs from 0.35.
    ''' </summary>
    Friend Function GerdStressName(ByVal st As GerdStressType) As String
        Dim stname As String = GStressName(st)
        Dim shortval As String = (g_appdata.g_snowshortvalue / 100.0!).ToString("0.00")
        Dim longval As String = (g_appdata.g_snowlongvalue / 100.0!).ToString("0.00")
        Select Case st
            Case GerdStressType.GP7S
                If longval <> "0.70" Then stname = Replace(stname, "0.7", longval)
            Case GerdStressType.GPXS To GerdStressType.GPYRS
                If shortval <> "0.35" Then stname = Replace(stname, "0.35", shortval)
        End Select
        Return stname
    End Function

    ''' <summary>
    ''' A linear search whose = comparison follows Option Compare Text. A name that matches no entry
    ''' returns TaoFinish.Non.
    ''' </summary>
    Public Function TaoFinishName2TaoFinish(ByVal name As String) As TaoFinish
        For i As Integer = 0 To TaoFinishName.Length - 1
            If TaoFinishName(i) = name Then Return CType(i, TaoFinish)
        Next i
        Return TaoFinish.Non
    End Function

    ''' <summary>
    ''' Counts the set bits among the four lowest bits of fixtype. For example, 5 (binary 0101)
    ''' gives 2, 15 gives 4, and 16 gives 0, because bits above the fourth are never tested.
    ''' </summary>
    Friend Function BetaPin(ByVal fixtype As Integer) As Integer
        Dim cnt As Integer = 0
        Dim bit As Integer
        For i As Integer = 0 To 3
            bit = CInt(2 ^ i)
            If (fixtype And bit) = bit Then cnt += 1
        Next i
        Return cnt
    End Function

    ''' <summary>
    ''' Visits only the form's direct Controls, so TextBoxes placed inside panels or group boxes are
    ''' not changed. TypeName gives the runtime class name, so a class derived from TextBox with a
    ''' different name does not match.
    ''' </summary>
    Public Sub InitializedFormElement(ByVal frmRunning As Form)
        Dim ctl As Control
        For Each ctl In frmRunning.Controls
            Dim ctty As String = TypeName(ctl)
            If ctty = "TextBox" Then
                ctl.Height -= 30
                ctl.BackColor = Color.AliceBlue
            End If
        Next
    End Sub

    Friend Function TaoCMemberKaiMaxIndex(member As TaoMember, kaino As Integer) As Integer
        ' Rows count from the member's first floor. With FirstKai = 1, floor 2 reads row 1. A
        ' floor below FirstKai or past the row upper bound yields 0.
        Dim maxkai As Integer = kaino - g_MemberProp(member).FirstKai
        If maxkai < 0 Then Return 0
        Dim drawtool As TaoMemberType
        drawtool = g_MemberProp(member).DrawTool
        Dim colm(,) As TaoColm
        Dim maxindex As Integer
        Dim i As Integer
        If drawtool = TaoMemberType.POINT Then
            colm = ColmMemberData(member)
            If maxkai > colm.GetUpperBound(0) Then Return 0
            maxindex = colm.GetLength(1)
            ' An entry dimension of length zero is handed to TaoMemberPreserveDim with 0 before 0
            ' is returned, so callers see no entries.
            If maxindex = 0 Then
                TaoMemberPreserveDim(member, 0)
                Return 0
            End If
            ' The first slot whose X is exactly 0 ends the used entries, and its index is returned
            ' as the count. For example, X values 1.5, 3.0, 0, 0 give 2. A full row returns the
            ' negated row length, so four filled slots give -4. An entry really placed at X = 0
            ' also ends the scan.
            For i = 0 To maxindex - 1
                If colm(maxkai, i).Pos.X = 0.0! Then
                    Return i
                End If
            Next i
            Return -maxindex
        Else
            Return 0
        End If
    End Function
    ''' <summary>
    ''' Dispatches on the member's DrawTool and keeps the sign convention of the helper it calls
    ''' (negative when the row is full). Any other draw tool gives 0.
    ''' </summary>
    Friend Function MemberKaiMaxIndex(member As TaoMember, kaino As Integer) As Integer
        Dim drawtool As TaoMemberType
        drawtool = g_MemberProp(member).DrawTool
        Dim maxindex As Integer = 0
        Select Case drawtool
            Case TaoMemberType.LINE, TaoMemberType.LINERECT : maxindex = TaoLMemberKaiMaxIndex(member, kaino)
            Case TaoMemberType.RECT : maxindex = TaoRectMemberKaiMaxIndex(member, kaino)
            Case TaoMemberType.POINT : maxindex = TaoCMemberKaiMaxIndex(member, kaino)
            Case TaoMemberType.POLY : maxindex = TaoPMemberKaiMaxIndex(member, kaino)
        End Select
        Return maxindex
    End Function
    ''' <summary>
    ''' Same rules as TaoCMemberKaiMaxIndex, applied to load members, with Pos1.X as the end marker.
    ''' A floor below FirstKai or past the last row gives 0.
    ''' </summary>
    Private Function TaoLMemberKaiMaxIndex(ByVal member As TaoMember, kaino As Integer) As Integer
        Dim maxkai As Integer = kaino - g_MemberProp(member).FirstKai
        If maxkai < 0 Then Return 0
        Dim drawtool As TaoMemberType
        drawtool = g_MemberProp(member).DrawTool
        Dim temp(,) As TaoLoadMember
        Dim maxindex As Integer
        Dim i As Integer
        If drawtool = TaoMemberType.LINE OrElse _
            drawtool = TaoMemberType.LINERECT Then
            temp = LoadMemberData(member)
            If maxkai > temp.GetUpperBound(0) Then Return 0
            maxindex = temp.GetLength(1)
            If maxindex = 0 Then
                TaoMemberPreserveDim(member, 0)
                Return 0
            End If
            For i = 0 To maxindex - 1
                If temp(maxkai, i).Pos1.X = 0.0! Then
                    Return i
                End If
            Next i
            Return -maxindex
        Else
            Return 0
        End If
    End Function
    ''' <summary>
    ''' Turns the helper's negative full-row result into a positive count, so both cases read as the
    ''' number of entries; for example -4 becomes 4 and 2 stays 2.
    ''' </summary>
    Friend Function TaoMemberKaiCount(ByVal member As TaoMember, kaino As Integer) As Integer
        Dim maxcnt As Integer
        maxcnt = MemberKaiMaxIndex(member, kaino)
        If maxcnt < 0 Then
            maxcnt = -maxcnt
        End If
        Return maxcnt
    End Function

    ''' <summary>
    ''' Adds the counts of a member and its PareMember partner on the same floor. When the partner
    ''' is the member itself, it is counted once rather than twice.
    ''' </summary>
    Friend Function TaoPareMemberKaiCount(ByVal member As TaoMember, kaino As Integer) As Integer
        Dim member1 As TaoMember = member
        Dim member2 As TaoMember = PareMember(member1)
        If member1 > member2 Then
            sortswap.SwapTaoMember(member1, member2)
        End If
        Dim maxcnt As Integer
        maxcnt = TaoMemberKaiCount(member1, kaino)
        If member1 <> member2 Then
            maxcnt = maxcnt + TaoMemberKaiCount(member2, kaino)
        End If
        Return maxcnt
    End Function

    ''' <summary>
    ''' Unlike the line and point versions, this does not check maxkai against the array's first
    ''' dimension, so kaino must map to an existing row.
    ''' </summary>
    Private Function TaoRectMemberKaiMaxIndex(ByVal member As TaoMember, kaino As Integer) As Integer
        Dim maxkai As Integer = kaino - g_MemberProp(member).FirstKai
        If maxkai < 0 Then Return 0
        Dim drawtool As TaoMemberType
        drawtool = g_MemberProp(member).DrawTool
        Dim temp(,) As TaoRectMember
        Dim maxindex As Integer
        Dim i As Integer
        If drawtool = TaoMemberType.RECT Then
            temp = RectMemberData(member)
            maxindex = temp.GetLength(1)
            If maxindex = 0 Then
                TaoMemberPreserveDim(member, 0)
                Return 0
            End If
            For i = 0 To maxindex - 1
                If temp(maxkai, i).Pos1.X = 0.0! Then
                    Return i
                End If
            Next i
            Return -maxindex
        Else
            Return 0
        End If
    End Function

    ''' <summary>
    ''' Returns the upper bound of the first dimension (the floor rows), not of the entries. Arrays
    ''' declared (-1, -1) and unlisted draw tools both give -1, and an array with three floor rows
    ''' gives 2.
    ''' </summary>
    Friend Function TaoMemberUBound(member As TaoMember) As Integer
        Dim drawtool As TaoMemberType = g_MemberProp(member).DrawTool
        Dim drawindex As Integer = -1

        Select Case drawtool
            Case TaoMemberType.LINE, TaoMemberType.LINERECT
                Dim lmem(,) As TaoLoadMember
                lmem = LoadMemberData(member)
                drawindex = UBound(lmem, 1)

            Case TaoMemberType.POINT
                Dim cmem(,) As TaoColm
                cmem = ColmMemberData(member)
                drawindex = UBound(cmem, 1)

            Case TaoMemberType.POLY
                Dim pmem(,) As TaoPolyLoad
                pmem = PolyMemberData(member)
                drawindex = UBound(pmem, 1)

            Case TaoMemberType.RECT

                Dim rmem(,) As TaoRectMember
                rmem = RectMemberData(member)
                drawindex = UBound(rmem, 1)
        End Select

        Return drawindex
    End Function
    ''' <summary>
    ''' Uses an Area of exactly 0 as the end marker instead of X, and otherwise follows the same
    ''' return rules as the other helpers. Like the rectangle version, it does not check maxkai
    ''' against the row bound.
    ''' </summary>
    Friend Function TaoPMemberKaiMaxIndex(ByVal member As TaoMember, kaino As Integer) As Integer
        Dim maxkai As Integer = kaino - g_MemberProp(member).FirstKai
        If maxkai < 0 Then Return 0
        Dim drawtool As TaoMemberType
        drawtool = g_MemberProp(member).DrawTool
        Dim temp(,) As TaoPolyLoad
        Dim maxindex As Integer
        Dim menseki As Single
        Dim i As Integer
        If drawtool = TaoMemberType.POLY Then
            temp = PolyMemberData(member)
            maxindex = temp.GetLength(1)
            If maxindex = 0 Then
                TaoMemberPreserveDim(member, 0)
                Return 0
            End If
            For i = 0 To maxindex - 1
                menseki = temp(maxkai, i).Area
                If menseki = 0 Then Return i
            Next i
            Return -maxindex
        Else
            Return 0
        End If
    End Function
    ''' <summary>
    ''' Returns the module array itself, so writes through the result change the shared data.
    ''' Members not listed below give Nothing.
    ''' </summary>
    Friend Function ColmMemberData(ByVal member As TaoMember) As TaoColm(,)
        Dim colmdata(,) As TaoColm
        Select Case member
            Case TaoMember.HASIRA
                colmdata = g_colm

            Case TaoMember.TUKA
                colmdata = g_tuka

            Case TaoMember.RCHASIRA
                colmdata = g_rchasira

            Case TaoMember.TEMPPOINT
                colmdata = g_temppoint

            Case TaoMember.PLOAD
                colmdata = g_pload
            Case Else
                Return Nothing

        End Select
        ColmMemberData = colmdata
    End Function
    ''' <summary>
    ''' Copies one entry into member and returns index on success. An unlisted member, or any
    ''' exception such as an out-of-range index or an array that is still Nothing, returns -1 and
    ''' leaves member as it was passed in.
    ''' </summary>
    Friend Function ColmMemberData(ByVal mem As TaoMember, kaiindex As Integer, index As Integer, _
                                ByRef member As TaoColm) As Integer
        Try
            Select Case mem
                Case TaoMember.HASIRA
                    member = g_colm(kaiindex, index)
                Case TaoMember.TUKA
                    member = g_tuka(kaiindex, index)
                Case TaoMember.RCHASIRA
                    member = g_rchasira(kaiindex, index)
                Case TaoMember.TEMPPOINT
                    member = g_temppoint(kaiindex, index)
                Case TaoMember.PLOAD
                    member = g_pload(kaiindex, index)
                Case Else
                    Return -1
            End Select
        Catch ex As Exception
            Return -1
        End Try
        Return index
    End Function

    ''' <summary>
    ''' The -1 result of the lookup is discarded, so on failure the newly created TaoColm is
    ''' returned unchanged and callers cannot tell a miss from a real entry.
    ''' </summary>
    Friend Function ColmMemberData(ByVal mem As TaoMember, kaiindex As Integer, index As Integer) As TaoColm
        Dim cm As New TaoColm
        ColmMemberData(mem, kaiindex, index, cm)
        Return cm
    End Function


End Module
