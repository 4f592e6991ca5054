' Defines the key names and tag values used in the project's Shift-JIS key=value text files, and
' holds the module routines that read and write those files. Readers load text with TextFileRead
' or FileTopLines and take each value with TaoKeyData's regular expression. ProjectSave first lets
' Taowood4GeneSave create or overwrite the file, then appends the [HojyoMem]/[WindMituke] and
' [Member] sections in that order. Member data lives in global two-dimensional arrays, one row per
' floor counted from the member's FirstKai and one column per entry. TaoMemberRead rebuilds these
' arrays from "-F" keys and collects each floor's distinct X and Y values into g_posxarray and
' g_posyarray. Option Compare Text makes the string "=", "<>" and Select Case comparisons below
' case-insensitive.
Option Compare Text
Imports zenteNix
Imports zenteNix.taomsg
Imports zenteNix.taovalue

Module taowooddata
    ''' <summary>
    ''' Application tag values. ProjFileAppTag checks a file's tag against them, and only certain
    ''' tags are accepted for each extension; AppName maps an APPTYPE back to one of these strings.
    ''' </summary>
    Public Const APPTOP_TW As String = "TWWOOD" '2017/01　ＴAOアプリバージョン設定
    Public Const APPTOP_JW As String = "J-WOOD"
    Public Const APPTOP_ZAI As String = "TWZAIRAI"
    Public Const APPTOP_HIN As String = "TWHINKAKU" '2021/05
    ''' <summary>
    ''' A file whose [Project] ID equals this value passes EditMachineCheck on any machine. Under
    ''' Option Compare Text the comparison ignores case.
    ''' </summary>
    Friend Const tao4sno As String = "2CD4E2A6"    'taowood4シリアルNO
    ''' <summary>
    ''' Joins FinishKeys and splits the TOPPAGE value into fields, where field 0 is read as the
    ''' project name and field 2 as the memo.
    ''' </summary>
    Public Const DBSEP As String = "," 'データベース内部セパレータ
    Public Const KEYsep As String = " =" 'キー　セパレータ
    ''' <summary>
    ''' Separates the fields of every member entry line. Para2* functions split on it and read field
    ''' 0 as the floor and field 1 as the 1-based entry number.
    ''' </summary>
    Public Const PARASEP As String = "," 'パラメータセパレータ　2015/6 WORKへ
    '********************************************************************************
    ' キーワード Project KEY 名
    '********************************************************************************
    Public Const KEY_APPTAG As String = "TAOWOOD4"
    Public Const KEY_MEMO As String = "MEMO"
    Public Const KEY_VERSION As String = "VERSION"
    ''' <summary>
    ''' Holds the serial that EditMachineCheck compares with this machine's serial and with tao4sno.
    ''' </summary>
    Public Const KEY_ID As String = "ID"
    ''' <summary>
    ''' Older tag key, read only when KEY_APPTAG gives an empty value.
    ''' </summary>
    Public Const KEY_OLDAPP As String = "TWWOOD"
    ''' <summary>
    ''' Its comma fields supply the project name (field 0) and memo (field 2) when PROJECTNAME or
    ''' MEMO is absent.
    ''' </summary>
    Public Const KEY_TOP As String = "TOPPAGE"
    Public Const KEY_OFFSET As String = "OFFSET"

    '***********************************************************
    'キーワード Gene Data
    '***********************************************************
    Public Const KEY_PROJECTNAME As String = "PROJECTNAME" '工事名　一般事項新キーワード
    Public Const KEY_DESIGNER As String = "DESIGNER" '設計者名　一般事項
    Public Const KEY_OFFICE As String = "OFFICE" '事務所名　一般事業　やはり追加が必要？
    Public Const KEY_COVERDESIGNER As String = "COVERDESIGNER"  'カバー表示設計者（未作成）
    Public Const KEY_COVERDAY As String = "COVERDAY" 'カバー表示日付（現在はカバー表示日付として全角）
    Public Const KEY_DESIGNERLIST As String = "DESIGNERLIST" '（新キーワードとして採用？).... 未完
    Public Const KEY_COVERTITLE As String = "COVERTITLE" '表紙タイトル
    Public Const KEY_STRUCT As String = "STRUCT" '建物構造
    Public Const KEY_JYUNTAIKA As String = "JYUNTAIKA" '準耐火/耐火(準耐火＝True)
    Public Const KEY_YANE As String = "YANE" '屋根種
    Public Const KEY_HEIGHT As String = "HEIGHT" '軒高　m 入力文字列データに単位"m"が入っている
    Public Const KEY_CALCHEIGHT As String = "CALCHEIGHT" '振分用軒高　m 文字列"String=" "ではない"（Tao4.7.0 2021　6）
    Public Const KEY_KOKUJI593 As String = "KOKUJI593" '告示建物はTrue（追加しないとFalseになる）
    Public Const KEY_PENTHOUSE As String = "PENTHOUSE" '塔屋はTrue（追加しないとFalseになる）
    Public Const KEY_HOUSEADDRESS As String = "HOUSEADRESS" ''住所 Tao4-7-1より(Tao4ユーザー用）未使用
    Public Const KEY_EZONE As String = "EZONE" '地域係数 2013/8 「String=」であれば地域入力にする
    Public Const KEY_WZONE As String = "WZONE" '基本風速（国交省） 18m/s など
    Public Const KEY_SZONE As String = "SZONE" '基本積雪量（国交省） 30Cm単位　Tao6より
    Public Const KEY_EZONESPECIAL As String = "EZONESPECIAL" '地域特定の場合　Falseで地域自動振分  2013/8 
    '***********************************************************
    'キーワード Member　荷重 　近似式入力
    '***********************************************************
    Public Const KEY_FLOR As String = "FLOR" 'うち床荷重
    Public Const KEY_ROOF As String = "ROOF" '屋根荷重
    Public Const KEY_BALC As String = "BALC" 'バルコニー荷重
    Public Const KEY_CEILING As String = "CEILING" '天井荷重
    Public Const KEY_MEMLOAD As String = "MEMLOAD" '１㎡荷重
    Public Const KEY_WALL As String = "WALL" '壁荷重
    Public Const KEY_INWALL As String = "INWALL" '間仕切壁
    Public Const KEY_WLOAD As String = "WLOAD" '壁荷重
    Public Const KEY_PLOAD As String = "PLOAD" 'P荷重
    Public Const KEY_MIXGIRD As String = "MIXGIRD" 'BG混合チェック
    Public Const KEY_MIXCOLM As String = "MIXCOLM" '柱混合
    Public Const KEY_NOTE As String = "NOTE" '注記
    Public Const KEY_NOTECOMMENT As String = "NOTECOMMENT" '注記
    Public Const KEY_WOODBUI As String = "WOODBUI" '建設省告示(棟数）
    Public Const KEY_WOODALLOW As String = "WOODALLOW" '許容応力度
    '***********************************************************
    'キーワード Kiso
    '***********************************************************
    Public Const KEY_KISOFVALUE As String = "KISOF" '基礎データ（材料）
    Public Const KEY_CONCRETEVALUE As String = "CONCRETE" 'コンクリート入力欄　追加　2013/05/07
    Public Const KEY_BARVALUENAME As String = "STEELBAR" 'スチール筋入力欄　追加　2013/05/07
    Public Const KEY_BASEBAR As String = "BASEBAR" '基礎筋
    Public Const KEY_FGBAR As String = "FGBAR" '主筋
    Public Const KEY_SHEARBAR As String = "SHEARBAR" 'あばら筋
    Public Const KEY_KISODIM As String = "KISODIM" '基礎寸法
    Public Const KEY_KISOBETA As String = "KISODIMBETA" '基礎存在壁量
    Public Const KEY_KISOCALC As String = "KISOCALC" '基礎配筋計算
    Public Const KEY_KISO As String = "KISO" '鉄筋コンクリート基礎
    Public Const KEY_KISOCS As String = "KISOCS" '基礎コンクリート強度
    Public Const KEY_KISOBARINDEX As String = "BARINDEX" 'キーワードであってカスタムに有
    Public Const KEY_KISOCUSTOMNUNO As String = "KISOCUSTOMNUNO" '基礎配筋カスタムNO
    Public Const KEY_KISOCUSTOMBETA As String = "KISOCUSTOMBETA" '基礎配筋カスタムBETA
    Public Const KEY_KISOCUSTOMVT As String = "KISOCUSTOMVT" '基礎配筋カスタムVT
    Public Const KEY_KISONUNOWIDTH As String = "KISONUNOWIDTH" '基礎布幅　"NO"")　（キーワードでない）
    Public Const KEY_KISOHENSIN As String = "KISOHENSIN" '基礎変針
    Public Const KEY_KISOCUSTOMFG As String = "KISOCUSTOMFG" '基礎布幅　"FG"")　（キーワードでない）
    Public Const KEY_CALCKANAMONO As String = "CALCKANAMONO" ' 剛性壁量計算必用金物　Tao6より 
    Public Const KEY_RANK As String = "RANK" 'kiso独自
    '***********************************************************
    '浴室筋違　MEMBERのキーワードは　Member側へ
    '***********************************************************
    Public Const KEY_BRACELIST As String = "BRACELIST"
    ''' <summary>
    ''' Readers turn the alternate spelling "SUGUTILIST" in file text into this value before
    ''' searching, so both spellings load under this key.
    ''' </summary>
    Public Const KEY_COLMJOINT As String = "SIGUTILIST"
    Public Const KEY_HINBRACE As String = "HINBRACELIST"
    Public Const KEY_HORIZON As String = "HORIZONLIST"
    Public Const KEY_JYUSYU As String = "WOODJYUSYU"
    '***********************************************************
    '浴室筋違　MEMBERのキーワードは　Member側へ
    '***********************************************************
    Public Const KEY_LL As String = "LL" 'LL
    Public Const KEY_DSIGN_ZAIHIN As String = "DSIGN_ZAIHIN" '材料指定
    Public Const KEY_DSIGN_REI46 As String = "DSIGN_REI46" '令６１－４６検討
    Public Const KEY_DSIGN_MITUKE As String = "DSIGN_MITUKE" '実験による検討
    Public Const KEY_DSIGN_SNOW As String = "DSIGN_SNOW" '垂直荷重時
    Public Const KEY_DSIGN_LAYOUT As String = "DSIGN_LAYOUT" '配置バランス
    Public Const KEY_DSIGN_VERTICAL As String = "DSIGN_VERTICAL" '保有水平耐力
    Public Const KEY_DSIGN_PWALL As String = "DSIGN_PWALL" 'ポーチ壁
    Public Const KEY_DSIGN_JISIN As String = "DSIGN_JISIN" '耐震金物
    Public Const KEY_DSIGN_EWALLCALC As String = "DSIGN_EWALLCALC" 'ewalll検討
    Public Const KEY_DSIGN_COLMJOINT As String = "DSIGN_COLMJOINT" '接合指定
    Public Const KEY_DSIGN_HORIZON As String = "DSIGN_HORIZON" '令４６
    Public Const KEY_DSIGN_GERDLOSS As String = "DSIGN_GERDLOSS" '軸組欠損
    Public Const KEY_DSIGN_GERDRATIO As String = "DSIGN_GERDRATIO" '軸組欠損
    Public Const KEY_DSIGN_DELTA As String = "DSIGN_DELTA"  '隅柱・端柱
    Public Const KEY_DSIGN_HOJOZAI As String = "DSIGN_HOJOZAI" '横補助
    Public Const KEY_DSIGN_MERIKOMI As String = "DSIGN_MERIKOMI" 'めり込み
    Public Const KEY_DSIGN_SPECIALZONE As String = "DSIGN_SPECIALZONE" '地域区分
    Public Const KEY_DSIGN_SPECIALREI As String = "DSIGN_SPECIALREI" 'かるまる除外規定追加等
    Public Const KEY_DSIGN_REILIGHT As String = "DSIGN_REILIGHT" '軽い壁（新規小屋組等）
    Public Const KEY_DSIGN_REIHEAVY As String = "DSIGN_REIHEAVY" '重い壁（特定屋根等）
    Public Const KEY_DSIGN_SKIP As String = "DSIGN_SKIP" 'skip可能
    Public Const KEY_DSIGN_PRINT1 As String = "DSIGN_PRINT1"
    Public Const KEY_DSIGN_PRINTMARGIN As String = "DSIGN_PRINTMARGIN"
    Public Const KEY_DSIGN_PRINT2VLOAD As String = "DSIGN_PRINT2VLOAD" '垂直荷重時検討
    Public Const KEY_DSIGN_PRINT2HLOAD As String = "DSIGN_PRINT2HLOAD" '地震時検討
    Public Const KEY_DSIGN_PRINT2MIX As String = "DSIGN_PRINT2MIX" '同時入力検討
    Public Const KEY_DSIGN_ROOMNAME As String = "DSIGN_ROOMNAME" '室名表示
    Public Const KEY_DSIGN_ROOMOUT As String = "DSIGN_ROOMOUT" '室名表示
    Public Const KEY_DSIGN_LOADNO As String = "DSIGN_LOADNO" '荷重伝達表示
    '***********************************************************
    'REIMITUKE
    '***********************************************************
    Public Const KEY_REIWIND As String = "REIWIND"
    Public Const KEY_REIMITUKESIKI As String = "REIMITUKESIKI"
    Public Const KEY_XBMP As String = "MITUKE_XBMP"
    Public Const KEY_YBMP As String = "MITUKE_YBMP"
    '***********************************************************
    'WIND　NEW　BMP
    '***********************************************************
    Public Const KEY_WINDNEWSDATA As String = "WINDNEWSDATA"
    '***********************************************************
    '寸法線関連　PRINTERにて作成 
    '***********************************************************
    Public Const KEY_XMODULE As String = "XMODULE"
    Public Const KEY_YMODULE As String = "YMODULE"
    Public Const KEY_XYBASE As String = "XYBASE"
    '***********************************************************
    '原紙データ　(マイナーキー）DATA　マイナーデータ 
    '***********************************************************
    Public Const KEY_NEDACALC As String = "NEDACALC"
    Public Const KEY_TARUKICALC As String = "TARUKICALC"
    Public Const KEY_MOYACALC As String = "MOYACALC"
    '***********************************************************
    'COLM・GERD　DATAのKEY_WORD 
    '***********************************************************
    Public Const KEY_KAICOLM As String = "KAICOLM"
    Public Const KEY_COLMNG As String = "COLMNG"
    Public Const KEY_COLMCUSTOM As String = "COLMCUSTOM"
    Public Const KEY_COLMREG As String = "COLMREG"
    Public Const KEY_KAIGERD As String = "KAIGERD"
    Public Const KEY_GERDREGDATA As String = "GERDREGDATA"
    Public Const KEY_GERDWIND As String = "GERDWIND"

    Public g_CR As String = "`" 'キャリッジリターン

#Region "Data変数初期設定と終了時メッセージ"
    Friend user As String = ""
#End Region

#Region "    'プロジェクト操作------------------------------------------------------------------------------------------"
    '*******************************************************************************
    '   プロジェクト操作
    '
    '
    '*******************************************************************************
    ''' <summary>
    ''' 編集可能かどうかチェックメッセージ出力
    ''' </summary>
    ''' <param name="filename"></param>
    ''' <param name="editsno"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Friend Function ProjectEditMachine(ByVal filename As String, ByRef editsno As String) As Boolean
        ' The result comes straight from EditMachineCheck. editsno is filled only when the file ID
        ' matched one of the two serials.
        Dim ret As Boolean
        ret = EditMachineCheck(filename, editsno)
        Return ret
    End Function
    ''' <summary>
    ''' 編集可能かどうか
    ''' </summary>
    ''' <param name="filename"></param>
    ''' <param name="editsno"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Private Function EditMachineCheck(ByVal filename As String, ByRef editsno As String) As Boolean
        Dim thissno As String
        Dim filesno As String
        ' Serial of this machine for drive C:, taken from the license object.
        thissno = Taomainin.m_taolicence.GetSerialNumber("C:")
        ' Cleared first, so a file accepted for lacking a [Project] section, or a refused file,
        ' hands back an empty editsno.
        editsno = ""
        ' ID read from the file's [Project] section, with an empty default when the key is absent.
        filesno = g_appini.GetIniString("Project", KEY_ID, "", filename)
        ' Order matters: the fixed serial is tried first, then this machine's serial. Either match
        ' returns True and reports the ID.
        If tao4sno = filesno Then
            editsno = filesno
            Return True
        End If
        ' A file whose ID matches this machine's serial can be edited here.
        If thissno = filesno Then
            editsno = filesno
            Return True
        End If
        ' A file with no [Project] section is accepted. A file that has the section but whose ID
        ' matched neither serial is refused.
        If g_appini.IsSection("Project", filename) = False Then
            Return True
        Else
            Return False
        End If
    End Function

    ''' <summary>
    ''' Filter string for the project save dialog. Only TW and JW app types get one; any other type
    ''' gets an empty filter.
    ''' </summary>
    Public Function ApptypeFilter() As String
        Select Case g_apptype
            Case taowood4.APPTYPE.APPTW, taowood4.APPTYPE.APPJW
                Return "TWWOOD(J-WOOD)プロジェクトファイル(*.twh)|*.twh"
            Case Else
                Return ""
        End Select
    End Function

    ''' <summary>
    ''' TAOできる全てのファイルのTAOTAGを返す
    ''' </summary>
    ''' <param name="FileName"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Function ProjFileAppTag(ByVal FileName As String) As APPTYPE
        '2013/03/22変更
        Dim filetag As String
        Dim taotag As APPTYPE
        Dim inistr As String
        ' APPNON is the answer for every path below that finds no matching tag.
        taotag = APPTYPE.APPNON
        ' An empty name or a missing file returns early and leaves g_tao4data unchanged.
        If FileName = "" Then
            Return APPTYPE.APPNON

        End If
        If System.IO.File.Exists(FileName) = False Then

            Return APPTYPE.APPNON

        End If
        Dim Ext As String = System.IO.Path.GetExtension(FileName)
        ' Only .twh, .zah and .twi go on. LCase makes ".TWH" pass; every other extension returns
        ' APPNON.
        If LCase(Ext) <> ".twh" AndAlso LCase(Ext) <> ".zah" Then
            If LCase(Ext) <> ".twi" Then
                Return APPTYPE.APPNON
            End If
        End If

        '2017/01/27変更　TAOID方式に変更
        Dim sect As Boolean = g_appini.IsSection("Project", FileName)
        filetag = FileAppTag(FileName)
        inistr = KeyDataRead(FileName, "EASYZH")
        ' The tag must fit the extension. .twh accepts TW or JW, .zah only ZAI, .twi any of the
        ' four. For example, a .zah tagged TWWOOD gives APPNON.
        Select Case Strings.LCase(Ext)
            Case ".twh"   'TAOWOODデータ
                If filetag = "TWWOOD" Then
                    taotag = APPTYPE.APPTW
                ElseIf filetag = APPTOP_JW Then
                    taotag = APPTYPE.APPJW
                End If
            Case ".zah"
                If filetag = APPTOP_ZAI Then
                    taotag = APPTYPE.APPZAI
                End If
            Case ".twi"
                Select Case filetag
                    Case "TWWOOD"
                        taotag = APPTYPE.APPTW
                    Case APPTOP_JW
                        taotag = APPTYPE.APPJW
                    Case APPTOP_ZAI
                        taotag = APPTYPE.APPZAI
                    Case APPTOP_HIN
                        taotag = APPTYPE.APPHIN
                End Select
        End Select
        ' Set only when the function reaches this point, so it reflects the file most recently
        ' checked here.
        g_tao4data = sect
        Return taotag
    End Function

    ''' <summary>
    ''' TAOデータの1 ～ 3行を読み取り文字列に変換して戻す(全ての場合にファイル指定)
    ''' </summary>
    ''' <param name="FileName"></param>
    ''' <param name="Memo">行２のデータ引数に設定返し　MEMO文（入らない場合があるので）</param>
    ''' <returns>1行目（TAOTAG)のデータ　大文字で返す</returns>
    ''' <remarks></remarks>
    Public Function IsFileTop(ByVal FileName As String, ByRef Memo As String) As String
        Dim data, memor As String
        Dim pos As Integer = 0
        Dim tr As System.IO.StreamReader
        'TAOSIYO　TAGが先頭なのでFILETYPE確認後それに
        tr = New System.IO.StreamReader(FileName, System.Text.Encoding.GetEncoding("shift_jis"))
        Try
            pos = 0
            data = ""
            memor = ""
            data = tr.ReadLine()
            ' An empty first line, or an empty file (ReadLine gives Nothing, which equals "" in
            ' VB), returns "" and leaves Memo as it was.
            If data = "" Then
                tr.Close()
                Return ""
            End If
            ' Second line, read as the memo line; it may be Nothing when the file has a single
            ' line.
            memor = tr.ReadLine()
            tr.Close()
            ' The tag is the text after the first "=", trimmed. A first line without "=" yields an
            ' empty tag.
            pos = data.IndexOf("=")
            If pos < 0 Then
                data = ""
            Else
                data = data.Substring(pos + 1)
                data = data.Trim
            End If

            ' A memo line without "=" becomes "0". An empty or missing second line is passed back
            ' unchanged.
            If memor <> "" Then
                pos = memor.IndexOf("=")
                If pos < 0 Then
                    memor = "0"
                Else
                    memor = memor.Substring(pos + 1)
                    memor = memor.Trim
                End If
            End If
            Memo = memor
            ' Upper-cased for the caller. For example, the line "TAOWOOD4 = twwood" returns
            ' "TWWOOD".
            Return UCase(data)
        Catch ex As Exception
            ' Any exception gives "" and leaves Memo unchanged.
            Return ""
        Finally
            ' Close runs again here after the explicit closes; closing a StreamReader that is
            ' already closed has no effect.
            tr.Close()
        End Try
    End Function

    ''' <summary>
    '''  キーワードがデータファイルに存在するかどうか
    ''' </summary>
    ''' <param name="filename"></param>
    ''' <param name="key"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Function FileInKey(ByVal filename As String, ByVal key As String) As Boolean
        Dim data As String
        Dim pos As Integer
        ' Whole file text. A file that cannot be read gives "", and then no key is found.
        data = TextFileRead(filename)
        ' Plain substring search ignoring case, so the key also matches inside values or longer
        ' key names.
        pos = data.IndexOf(key, StringComparison.OrdinalIgnoreCase)
        ' A match at offset 0, the file's first character, gives False.
        Return pos > 0
    End Function
    Public Function AppName(ByVal atype As taowood4.APPTYPE) As String
        Dim ntype As String = ""
        ' Maps each of the four app types to its tag. Any other value, APPNON included, gives "".
        Select Case atype
            Case APPTYPE.APPZAI
                ntype = APPTOP_ZAI
            Case APPTYPE.APPHIN
                ntype = APPTOP_HIN
            Case APPTYPE.APPJW
                ntype = APPTOP_JW
            Case APPTYPE.APPTW
                ntype = APPTOP_TW
        End Select
        Return ntype
    End Function
    Public Function AppTypeChange(ByVal filename As String, ByVal newapptag As String, ByVal newfilename As String, ByVal memo As String, ByVal owner As Form) As Boolean
        Dim s As String
        ' No [Project] section: the file is loaded into a new project object placed in g_appdata,
        ' retagged and written out under the new name. g_appdata is cleared afterwards, so any
        ' project it held before is replaced.
        If g_appini.IsSection("Project", filename) = False Then
            g_appdata = New clstaoproject(filename)
            g_appdata.g_appname = newapptag

            ' The tag string goes in as dtype. Since it is not ".twi", ProjectSave also writes the
            ' member sections.
            ProjectSave(newfilename, newapptag)
            g_appdata = Nothing
        Else

            ' A file that has the section is copied unchanged. FileCopy returns a message text on
            ' failure, which is shown before returning False.
            s = zenteNix.taofilesys.FileCopy(filename, newfilename)
            If s <> "" Then
                taomsg.WarningMsgShow(s, "", "閉じる", owner)
                Return False
            End If

        End If

        s = g_appini.GetIniString("Project", KEY_APPTAG, "", newfilename)
        ' Both paths end here: the new tag and memo are written into the [Project] section of the
        ' new file.
        g_appini.WriteIniString("Project", KEY_APPTAG, newapptag, newfilename)
        g_appini.WriteIniString("Project", KEY_MEMO, memo, newfilename) '2020/08/24MEMOチェック
        Return True
    End Function
    ''' <summary>
    ''' タオデータファイルデータ読み込み
    ''' </summary>
    ''' <param name="FileName"></param>
    ''' <param name="KeyList"></param>
    ''' <param name="KeyData"></param>
    ''' <remarks>key=datas</remarks>
    Public Sub TaoDataRead(ByVal FileName As String, ByVal KeyList As String(), ByRef KeyData As String())
        Dim FileData As String
        'ファイルデータ読み込み
        FileData = TextFileRead(FileName)
        If FileData = "" Then Return
        ' Fills KeyData so that each slot holds the value of the key at the same index in KeyList.
        GetKeysDataFromFileData(FileData, KeyList, KeyData)
    End Sub
    ''' <summary>
    ''' ファイルから読み込んだデータを引数に追加
    ''' </summary>
    ''' <param name="filedata"></param>
    ''' <param name="KeyList"></param>
    ''' <param name="KeyData"></param>
    ''' <remarks></remarks>
    Public Sub GetKeysDataFromFileData(ByVal filedata As String, ByVal KeyList As String(), ByRef KeyData As String())
        Dim KeyCount As Integer
        Dim No As Integer
        Dim keyvalue As String
        ' KeyData is resized to the key count, so it always has one slot per key even when keys
        ' are missing.
        KeyCount = KeyList.Length
        ReDim KeyData(KeyCount - 1)
        ' Converts the alternate spelling of the joint key before any search, whatever keys were
        ' asked for.
        filedata = Replace(filedata, "SUGUTILIST", KEY_COLMJOINT, 1, -1, CompareMethod.Text)
        For No = 0 To KeyCount - 1
            keyvalue = TaoKeyData(filedata, KeyList(No))
            KeyData(No) = keyvalue
        Next
    End Sub
    ''' <summary>
    ''' データからキーの値を取得
    ''' </summary>
    ''' <param name="Source"></param>
    ''' <param name="KeyName"></param>
    ''' <returns></returns>
    ''' <remarks>^ *KEYNAME *=.+\r\n)+の形</remarks>
    Friend Function TaoKeyData(ByVal Source As String, ByVal KeyName As String) As String
        Dim RegPat As String
        Dim MatchPat As String
        Dim retstr As String
        ' An empty key name would make the pattern match any "=" line, so it returns at once.
        If KeyName = "" Then
            Return ""
        End If
        ' The key, with optional leading spaces, must be followed by one or more segments of
        ' optional spaces, "=", text and CRLF. The later segments are continuation lines: the
        ' saver writes "KISOCUSTOMNUNO=a" CRLF " =b" CRLF, which matches as two segments. A
        ' segment without a trailing CRLF is not matched. The key goes into the pattern as given.
        RegPat = "(?<=^ *" & KeyName & " *)( *=.+\r\n)+" '変更COLM4対応　最後に,+を付加
        ' Matches the "=" prefix of a segment together with its spaces; TextSearch receives it
        ' along with the main pattern.
        MatchPat = "^ *= *" '変更COLM4対応
        retstr = TaoRegular.TextSearch(Source, RegPat, MatchPat)
        Return retstr
    End Function
    ''' <summary>
    ''' ファイル名とキーワードからキーデータ抜き出し
    ''' </summary>
    ''' <param name="filename"></param>
    ''' <param name="keyname"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Friend Function FileKeyData(ByVal filename As String, ByVal keyname As String) As String
        ' Reads the whole file. Unlike KeyDataRead, it does not convert the alternate joint key
        ' spelling.
        Dim data As String
        data = TextFileRead(filename)
        Return TaoKeyData(data, keyname)
    End Function
    ''' <summary>
    ''' 「KEY_APPTAG」キーワードの検索
    ''' </summary>
    ''' <param name="FileName"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Function FileAppTag(ByVal FileName As String) As String
        Dim appdata As String
        If FileName = "" Then
            Return ""
        End If

        Dim linedata As String()
        ' Only the first five lines are searched, so the tag must be written near the top, as
        ' Taowood4GeneSave does. Join puts no CRLF after the last line, so a key on that line does
        ' not fit the pattern.
        linedata = FileTopLines(FileName, 5)
        appdata = "" '2015/07 NO=TYPEで440
        If linedata.Length > 0 Then
            Dim data As String
            Dim AppTag As String
            data = Join(linedata, vbCrLf)
            AppTag = TaoKeyData(data, KEY_APPTAG)
            ' Older files carry the tag under TWWOOD instead.
            If AppTag = "" Then
                AppTag = TaoKeyData(data, KEY_OLDAPP)
            End If
            appdata = AppTag
        End If
        Return appdata
    End Function

    ''' <summary>
    ''' データファイルからプロジェクト名を取り出す
    ''' </summary>
    ''' <param name="FileName"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Function FileProjectName(ByVal FileName As String) As String
        Dim filedata As String()
        Dim FileTopdata As String
        Dim project As String
        ' First ten lines only. FileTopLines opens the file without checking, so a missing file
        ' raises an exception.
        filedata = FileTopLines(FileName, 10)
        project = "" '2015/07 NO=TYPEで440
        FileTopdata = Join(filedata, vbCrLf)
        'TAOプロジェクト名にある場合
        project = TaoKeyData(FileTopdata, KEY_PROJECTNAME)
        ' Without PROJECTNAME, field 0 of TOPPAGE is used. For example, "TOPPAGE=House A,x,note"
        ' gives "House A".
        If project = "" Then '設定ファイルはTOPページの２番目　対応
            project = TaoKeyData(FileTopdata, KEY_TOP)
            If project <> "" Then
                Dim topfields As String()
                topfields = Strings.Split(project, DBSEP)
                project = topfields(0)
            End If
        End If
        Return project
    End Function
    ''' <summary>
    ''' KEY_MEMOでメモデータ抽出
    ''' </summary>
    ''' <param name="FileName"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Friend Function FileMemo(ByVal FileName As String) As String
        Dim filedata As String()
        Dim FileTopdata As String
        Dim memo As String = ""
        Dim i As Integer
        ' A missing file gives "" before any read is tried.
        If zenteNix.taofilesys.FileExists(FileName) = False Then
            Return ""
        End If
        ' An empty file gives a zero-length array and returns "".
        filedata = FileTopLines(FileName, 10)
        If filedata.Length <= 0 Then
            Return ""
        End If

        FileTopdata = Join(filedata, vbCrLf)
        'TAOプロジェクト名にある場合
        memo = TaoKeyData(FileTopdata, KEY_MEMO)
        ' Without MEMO, field 2 of TOPPAGE is used, so that value must have at least three comma
        ' fields.
        If memo = "" Then '設定ファイルはTOPページの2行目　対応
            FileTopdata = TaoKeyData(FileTopdata, KEY_TOP)
            If FileTopdata <> "" Then
                Dim topfields As String()
                topfields = Strings.Split(FileTopdata, DBSEP)
                memo = topfields(2)
            Else
                'KEY等がない場合 memoはTOPから空白でないよう２ｂｙｔｅｓ目以降　20191115修正
                For i = 0 To filedata.Length - 1
                    If filedata(i).Length > 5 Then
                        memo = filedata(i)
                        Exit For
                    End If
                Next
            End If
        End If
        Return memo
    End Function
    ''' <summary>
    ''' プロジェクト名とメモを取得
    ''' </summary>
    ''' <param name="filename"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Friend Function GetProjectNameMemo(ByVal filename As String) As ProjectData
        Dim filedata As String()
        Dim FileTopdata As String
        Dim project As String = ""
        Dim memo As String
        ' Same ten-line window as FileProjectName and FileMemo. Both values are looked up in one
        ' joined text.
        filedata = FileTopLines(filename, 10)
        FileTopdata = Join(filedata, vbCrLf)
        'TAOプロジェクト名にある場合 以前
        project = TaoKeyData(FileTopdata, KEY_PROJECTNAME)
        ' Without PROJECTNAME, field 0 of TOPPAGE is used. With neither key, projname keeps the
        ' structure's default.
        If project = "" Then '設定ファイルはTOPページの２番目　
            project = TaoKeyData(FileTopdata, KEY_TOP)
            If project <> "" Then
                Dim topfields As String()
                topfields = Strings.Split(project, DBSEP)
                GetProjectNameMemo.projname = topfields(0)
            End If
        Else
            GetProjectNameMemo.projname = project
        End If
        'MEMO
        memo = TaoKeyData(FileTopdata, KEY_MEMO)
        If memo = "" Then '設定ファイルはTOPページの2行目
            FileTopdata = TaoKeyData(FileTopdata, KEY_TOP)
            If FileTopdata <> "" Then
                Dim topfields As String()
                topfields = Strings.Split(FileTopdata, DBSEP)
                GetProjectNameMemo.projmemo = topfields(2)
            End If
        Else
            GetProjectNameMemo.projmemo = memo
        End If
        ' The structure is returned through the function name, with the file name added.
        GetProjectNameMemo.filename = filename
    End Function
    ''' <summary>
    ''' ファイルの上位行を読み取る
    ''' </summary>
    ''' <param name="FileName"></param>
    ''' <param name="linecount"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Friend Function FileTopLines(ByVal FileName As String, ByVal linecount As Integer) As String()
        Dim ts As System.IO.StreamReader
        ' Opens without an existence check, so a missing file throws from the constructor.
        ts = New System.IO.StreamReader(FileName, System.Text.Encoding.GetEncoding("shift_jis"))
        Dim s As String
        Dim ret As String()
        Dim i As Integer
        Dim rr As String()
        rr = {}
        i = 0
        ' Peek returns -1 at end of file, so an empty file returns an empty array.
        Do While ts.Peek() > -1
            s = ts.ReadLine()
            ' The array grows by one line per read, keeping earlier lines.
            ReDim Preserve rr(i)
            rr(i) = s
            i = i + 1
            ' Stops after linecount lines. A linecount of 0 or less never equals i after the
            ' increment, so the whole file is read.
            If i = linecount Then
                Exit Do
            End If
        Loop
        ts.Close()
        ret = rr
        Return ret
    End Function
    ''' <summary>
    ''' 指定キーワードデータの抜き出し
    ''' </summary>
    ''' <param name="filename"></param>
    ''' <param name="keyname"></param>
    ''' <returns></returns>
    ''' <remarks>keyname = valuedata</remarks>
    Friend Function KeyDataRead(ByVal filename As String, ByVal keyname As String) As String
        Dim filedata As String
        Dim datahs As String
        filedata = TextFileRead(filename)
        ' The alternate spelling is converted only when the joint key is requested.
        If keyname = KEY_COLMJOINT Then
            filedata = Replace(filedata, "SUGUTILIST", KEY_COLMJOINT, 1, -1, CompareMethod.Text) '2020/04/26追加
        End If
        datahs = TaoKeyData(filedata, keyname)
        Return datahs
    End Function
#Region "システムデータから特定項目のデータを読み込み"
    ''' <summary>
    ''' TAOシステムディレクトリのデータファイルから文字列を戻す
    ''' </summary>
    ''' <param name="FileName"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Friend Function TaoSiyouFileDataRead(ByVal FileName As String) As String
        Dim datastr As String
        ' Only these extensions are read. Any other returns "" without opening the file.
        Select Case Strings.LCase(System.IO.Path.GetExtension(FileName))
            Case ".twe", ".twj", ".hor", ".hin", ".wjs", ".fnh"
            Case Else
                Return ""
        End Select
        ' Returns the body of the [Data] section.
        datastr = zenteNix.TaoRegular.SecsionData(FileName, "Data")
        Return datastr
    End Function
    ''' <summary>
    ''' tao_hinなどのsiyouファイルの特定セクション読み込み
    ''' </summary>
    ''' <param name="filename"></param>
    ''' <param name="secname"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Friend Function SectionRead(ByVal filename As String, ByVal secname As String) As String
        Dim tr As System.IO.StreamReader
        Dim str As String
        Dim s As String
        Dim sec As String
        Dim pos As Integer
        tr = New System.IO.StreamReader(filename, System.Text.Encoding.GetEncoding("shift_jis"))
        ' The whole file is read and then searched as one string.
        str = tr.ReadToEnd
        tr.Close()
        sec = "[" & secname & "]"
        ' Case-sensitive ordinal search for "[name]". Option Compare Text does not affect
        ' String.IndexOf.
        pos = str.IndexOf(sec)
        If pos = -1 Then Return ""
        ' The body starts right after the header and is trimmed at both ends.
        pos = pos + sec.Length
        s = str.Substring(pos)
        s = s.Trim 'Trim
        ' The body ends at the next "[" anywhere, even inside a value. For example, "[A]" CRLF
        ' "x=1" CRLF "[B]" read for A gives "x=1" followed by CRLF.
        pos = s.IndexOf("[")
        If pos = -1 Then
            Return s
        Else
            s = s.Substring(0, pos)
            Return s
        End If
    End Function
    ''' <summary>
    ''' システムデータから読み込みデータをセット読み込めない場合空の配列を返す
    ''' </summary>
    ''' <param name="filename"></param>
    ''' <param name="siyou"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Friend Function SiyouDataRead(ByVal filename As String, ByVal siyou As TaoSiyou) As String()
        Dim retstr(-1) As String
        Dim kstr As String()
        ' Only JOINT is mapped to a key list. Every other value returns the empty array.
        Select Case siyou
            Case TaoSiyou.JOINT
                kstr = {KEY_COLMJOINT}
                Return SiyouDataRead(filename, kstr)
        End Select
        Return retstr
    End Function
    ''' <summary>
    ''' 指定データファイル及びセクションから複数の指定キーワードデータ文字列を戻す
    ''' </summary>
    ''' <param name="filename">データファイル名</param>
    ''' <param name="key">キーワード指定・セクション指定</param>
    ''' <returns></returns>
    ''' <remarks>セクション指定は、SECTIONを[]に含める</remarks>
    Friend Function SiyouDataRead(ByVal filename As String, ByVal key As String()) As String()
        Dim taofiletype As taowood4.TaoFileType
        Dim data As String
        Dim retstr(-1) As String
        ' The file kind comes from the extension alone.
        taofiletype = DataFileName2FileType(filename) 'System-INIか否か
        Select Case taofiletype
            ' Key-based files are read through TaoDataRead, which resizes keydata to one slot per
            ' key.
            Case TaoFileType.taoDataFile, TaoFileType.taoProject, TaoFileType.taoPropfile
                Dim kcnt As Integer
                Dim keydata(-1) As String
                kcnt = key.Length
                ReDim keydata(kcnt - 1)
                TaoDataRead(filename, key, keydata)
                ' With one key, its value is split into lines. For example, a value "a" CRLF "b"
                ' gives {"a","b"}, and an empty value gives the empty array.
                If kcnt = 1 Then
                    If keydata(0) <> "" Then
                        retstr = Strings.Split(keydata(0), vbCrLf)
                    End If
                Else
                    ' With several keys, each slot holds a key's raw value, still containing CRLF
                    ' between lines.
                    retstr = keydata
                End If

            ' Files of the siyou kind have their [Data] section split into lines, whatever keys
            ' were passed.
            Case TaoFileType.taoSiyou
                '[Data]=data
                data = zenteNix.TaoRegular.SecsionData(filename, "Data")
                retstr = Strings.Split(data, vbCrLf)
        End Select
        Return retstr
    End Function
    ''' <summary>
    ''' 読み込みデータファイルタイプが「SIYOU」かどうかを判定する
    ''' </summary>
    ''' <param name="filename"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Friend Function DataFileName2FileType(ByVal filename As String) As TaoFileType
        Dim ret As TaoFileType = Nothing
        ' Unlisted extensions, such as .fnh, leave ret at the enum's zero value.
        Select Case Strings.LCase(System.IO.Path.GetExtension(filename))
            Case ".zah", ".twh"
                ret = TaoFileType.taoProject
            Case ".twe", ".twj", ".hor", ".hin", ".wjs"
                ret = TaoFileType.taoSiyou
            Case ".twi"
                ret = TaoFileType.taoPropfile
        End Select
        Return ret
    End Function
#End Region
#End Region


    Friend Function SiyouEditFormShow(ByVal siyou As taowood4.TaoSiyou, ByVal edittype As Integer, ByVal owner As Form) As String()
        'NEW ,EDIT ,DELETE INIT
        Dim dpfrm As Form
        Dim modify As Boolean
        ' Returned empty when the form reports no change or the siyou has no case below.
        Dim retstr(-1) As String
        ' Every case follows the same steps: set the edit type, show the form modally, read
        ' m_modify, take the list rows only if modified, then dispose the form.
        Select Case siyou
            Case TaoSiyou.FINISH
                dpfrm = New frmfinish
                CType(dpfrm, frmfinish).m_edittype = edittype
                dpfrm.ShowDialog(owner)
                modify = CType(dpfrm, frmfinish).m_modify
                If modify = True Then
                    retstr = CType(dpfrm, frmfinish).TaoListView1.GetItemDataes
                End If
                dpfrm.Dispose()

            Case TaoSiyou.EWALL
                dpfrm = New frmewall
                CType(dpfrm, frmewall).m_edittype = edittype
                dpfrm.ShowDialog(owner)
                modify = CType(dpfrm, frmewall).m_modify
                If modify = True Then
                    retstr = CType(dpfrm, frmewall).TaoListView1.GetItemDataes
                End If
                dpfrm.Dispose()

            Case TaoSiyou.HINWALL
                dpfrm = New frmhinwall
                CType(dpfrm, frmhinwall).m_edittype = edittype
                dpfrm.ShowDialog(owner)
                modify = CType(dpfrm, frmhinwall).m_modify
                If modify = True Then
                    retstr = CType(dpfrm, frmhinwall).TaoListView1.GetItemDataes
                End If
                dpfrm.Dispose()
            Case TaoSiyou.HORIZON
                dpfrm = New frmhorizon
                CType(dpfrm, frmhorizon).m_edittype = edittype
                dpfrm.ShowDialog(owner)
                modify = CType(dpfrm, frmhorizon).m_modify
                If modify = True Then
                    retstr = CType(dpfrm, frmhorizon).TaoListView1.GetItemDataes
                End If
                dpfrm.Dispose()
            Case TaoSiyou.JOINT
                dpfrm = New frmcolmjoint
                CType(dpfrm, frmcolmjoint).m_edittype = edittype
                dpfrm.ShowDialog(owner)
                modify = CType(dpfrm, frmcolmjoint).m_modify
                If modify = True Then
                    retstr = CType(dpfrm, frmcolmjoint).TaoListView1.GetItemDataes
                End If
                dpfrm.Dispose()
            Case TaoSiyou.WOOD
                dpfrm = New frmjyusyu
                CType(dpfrm, frmjyusyu).m_edittype = edittype
                dpfrm.ShowDialog(owner)
                modify = CType(dpfrm, frmjyusyu).m_modify
                If modify = True Then
                    retstr = CType(dpfrm, frmjyusyu).TaoListView1.GetItemDataes
                End If
                dpfrm.Dispose()
        End Select
        Return retstr
    End Function

#Region "仕様データ編集"
    ''' <summary>
    ''' 仕様編集フォームの表題（編集対象を示す）
    ''' </summary>
    Friend Function SiyouEditTitle(ByVal siyou As TaoSiyou, ByVal edittype As Integer) As String
        ' Edit type 1 with an open project edits the project's data. Otherwise the title names the
        ' configured siyou file.
        If edittype = 1 AndAlso g_appdata IsNot Nothing Then
            Return taoSiyouTitle(siyou) & "（プロジェクト）"
        End If
        Return taoSiyouTitle(siyou) & "（" & taofile.OptionSiyouFile(siyou) & "）"
    End Function
    ''' <summary>
    ''' 仕様編集フォームのリストに見出しと行データを設定
    ''' </summary>
    Friend Sub SiyouEditListSet(ByVal siyou As TaoSiyou, ByVal edittype As Integer, ByVal lv As cyvaRia.TaoListView)
        ' The align and width arrays run parallel to the header, one entry per column.
        Dim header() As String = SiyouEditHeader(siyou)
        Dim align(header.Length - 1) As String
        Dim width(header.Length - 1) As Integer
        ' Every column starts left-aligned with width 8, before the first and last columns are
        ' changed below.
        For i As Integer = 0 To header.Length - 1
            align(i) = "l"
            width(i) = 8
        Next
        ' Narrow first column for the row number. For WOOD's 13 columns the widths become 4, then
        ' eleven 8s, then -1000.
        width(0) = 4
        ' 仕様（説明）の欄は残りの幅
        align(header.Length - 1) = "t"
        width(header.Length - 1) = -1000
        ' Rows come from SiyouEditRows, so the edit type decides whether project or file data is
        ' shown.
        lv.TaoDataSet(header, align, width, SiyouEditRows(siyou, edittype))
    End Sub
    ''' <summary>
    ''' 仕様編集フォームのリスト見出し
    ''' </summary>
    Friend Function SiyouEditHeader(ByVal siyou As TaoSiyou) As String()
        ' Column sets per siyou type. They must fit the fields of the rows that SiyouEditRows
        ' returns for that type.
        Select Case siyou
            Case TaoSiyou.EWALL
                Return {"No", "略称", "壁倍率", "筋かい等", "方向", "ボード類", "仕様", "1/120壁倍率"}
            Case TaoSiyou.HINWALL
                Return {"No", "略称", "壁倍率", "区分", "開口高", "下地高", "横架材内法高", "仕様"}
            Case TaoSiyou.HORIZON
                Return {"No", "略称", "区分", "⊿Qa", "仕様"}
            Case TaoSiyou.JOINT
                Return {"No", "略称", "Nの値", "許容引張耐力", "告示区分", "仕様"}
            Case TaoSiyou.WOOD
                Return {"No", "樹種名", "Fc", "Ft", "Fb", "Fs", "Fm", "E", "規格", "樹種区分", "強度等級", "樹種名", "y_Fb"}
        End Select
        ' FINISH and any other type get a plain two-column layout.
        Return {"No", "データ"}
    End Function
    ''' <summary>
    ''' 仕様編集の行データ。edittype 1 はプロジェクトの仕様、それ以外は仕様ファイルの仕様
    ''' </summary>
    Friend Function SiyouEditRows(ByVal siyou As TaoSiyou, ByVal edittype As Integer) As String()
        Dim rows(-1) As String
        ' Edit type 1 with an open project takes the rows straight from the project's siyou
        ' objects. No file is read.
        If edittype = 1 AndAlso g_appdata IsNot Nothing Then
            Select Case siyou
                Case TaoSiyou.EWALL
                    rows = g_appdata.g_clsewall.EwallData
                Case TaoSiyou.HINWALL
                    rows = g_appdata.g_clshinwall.HinWallData
                Case TaoSiyou.HORIZON
                    rows = g_appdata.g_clshorizon.SiyouSaveData
                Case TaoSiyou.JOINT
                    rows = g_appdata.g_clscolmjoint.ColmJointData
                Case TaoSiyou.WOOD
                    rows = g_appdata.g_clsjyusyu.WoodDataes
            End Select
            Return rows
        End If
        ' Otherwise the configured siyou file is used. An unset or missing file gives no rows.
        Dim filename As String = taofile.OptionSiyouFile(siyou)
        ' The empty rows array is returned rather than Nothing, so callers can always take its
        ' Length.
        If filename = "" OrElse IO.File.Exists(filename) = False Then Return rows
        Dim filedata As String = TaoSiyouFileDataRead(filename)
        If filedata = "" Then Return rows
        ' The [Data] lines go into a temporary object of the matching class, which parses them and
        ' gives back formatted rows. Project and file rows therefore share one format.
        Dim data() As String = Split(filedata, vbCrLf)
        Select Case siyou
            Case TaoSiyou.EWALL
                ' Each temporary object is disposed once its rows are taken.
                Dim cls As New clsewall
                cls.Add(data)
                rows = cls.EwallData
                cls.Dispose()
            Case TaoSiyou.HINWALL
                Dim cls As New clshinwall
                cls.Add(data)
                rows = cls.HinWallData
                cls.Dispose()
            Case TaoSiyou.HORIZON
                Dim cls As New clshorizon
                cls.Add(data)
                rows = cls.SiyouSaveData
                cls.Dispose()
            Case TaoSiyou.JOINT
                Dim cls As New clscolmjoint
                cls.Add(data)
                rows = cls.ColmJointData
                cls.Dispose()
            Case TaoSiyou.WOOD
                Dim cls As New clswooddb
                cls.Add(data)
                rows = cls.WoodDataes
                cls.Dispose()
        End Select
        Return rows
    End Function
    ''' <summary>
    ''' 仕様編集の保存。edittype 1 はプロジェクトの仕様を置き換え、それ以外は仕様ファイルへ書き込む
    ''' </summary>
    Friend Function SiyouEditSave(ByVal siyou As TaoSiyou, ByVal edittype As Integer, ByVal rows() As String, ByVal owner As Form) As Boolean
        ' Edit type 1 with an open project puts the rows back into the project's objects. Nothing
        ' is written to disk until the project is saved.
        If edittype = 1 AndAlso g_appdata IsNot Nothing Then
            Select Case siyou
                Case TaoSiyou.EWALL
                    g_appdata.g_clsewall.Add(rows)
                Case TaoSiyou.HINWALL
                    g_appdata.g_clshinwall.Add(rows)
                Case TaoSiyou.HORIZON
                    g_appdata.g_clshorizon.Add(rows)
                Case TaoSiyou.JOINT
                    g_appdata.g_clscolmjoint.Add(rows)
                Case TaoSiyou.WOOD
                    g_appdata.g_clsjyusyu.Add(rows)
                ' A type with no project object returns False and leaves the modified flag alone.
                Case Else
                    Return False
            End Select
            ' Marks the project as changed, so SaveCheck later asks to save it.
            g_appdata.g_modify = True
            Return True
        End If
        ' The configured file, or a name picked in a dialog. An empty name stops the save.
        Dim filename As String = SiyouEditFileName(siyou, owner)
        If filename = "" Then Return False
        ' The existing [Header] memo is read first so that it is written again with the new rows.
        Dim memo As String = SiyouFileMemo(filename)
        Dim ret As Boolean = False
        ' The rows are loaded into a temporary object whose Save writes the file. A type without a
        ' case returns False.
        Select Case siyou
            Case TaoSiyou.EWALL
                Dim cls As New clsewall
                cls.Add(rows)
                ret = cls.Save(filename, memo)
                cls.Dispose()
            Case TaoSiyou.HINWALL
                Dim cls As New clshinwall
                cls.Add(rows)
                ret = cls.Save(filename, memo)
                cls.Dispose()
            Case TaoSiyou.HORIZON
                Dim cls As New clshorizon
                cls.Add(rows)
                ret = cls.Save(filename, memo)
                cls.Dispose()
            Case TaoSiyou.JOINT
                Dim cls As New clscolmjoint
                cls.Add(rows)
                ret = cls.Save(filename, memo)
                cls.Dispose()
            Case TaoSiyou.WOOD
                Dim cls As New clswooddb
                cls.Add(rows)
                ret = cls.Save(filename, memo)
                cls.Dispose()
        End Select
        Return ret
    End Function
    ''' <summary>
    ''' 保存先の仕様ファイル。設定が無い時はファイル選択で指定する
    ''' </summary>
    Friend Function SiyouEditFileName(ByVal siyou As TaoSiyou, ByVal owner As Form) As String
        ' A configured file name is used without a dialog, even if the file does not exist yet.
        Dim filename As String = taofile.OptionSiyouFile(siyou)
        If filename <> "" Then Return filename
        ' Dialog settings built from the siyou type's title and extension.
        Dim fsp As taofile.Appfiletype = Nothing
        fsp.ext = taofile.SiyouFileExt(siyou)
        fsp.filter = taoSiyouTitle(siyou) & "ファイル(*" & fsp.ext & ")|*" & fsp.ext
        fsp.filterindex = 1
        fsp.initdir = taofile.OptionFolder(TaoFileType.taoSiyou)
        fsp.title = taoSiyouTitle(siyou) & "の保存ファイル名を設定してください"
        fsp.name = taoSiyouTitle(siyou)
        ' Save-mode dialog; whatever name it returns becomes the save target.
        Return taofile.GetFileTypeFileName(owner, fsp, taofile.GetFileMode._SAVE, False, False)
    End Function
    ''' <summary>
    ''' 仕様ファイルの [Header] Memo
    ''' </summary>
    Friend Function SiyouFileMemo(ByVal filename As String) As String
        ' A missing file gives an empty memo. Otherwise the Memo value from [Header] is read.
        If IO.File.Exists(filename) = False Then Return ""
        Return g_appini.GetIniString("Header", "Memo", "", filename)
    End Function
#End Region

#Region "フォーム操作　初期・Close時フォーム移動とメッセージ"
    '*******************************************************************************
    '   フォーム操作　初期・Close時フォーム移動とメッセージ
    '
    '
    '*******************************************************************************
    ''' <summary>
    ''' フォーム位置と表示サイズの設定
    ''' </summary>
    ''' <param name="frm"></param>
    ''' <param name="pos"></param>
    ''' <remarks></remarks>
    Friend Sub FormPosSet(ByVal frm As Form, ByVal pos As Integer)
        Dim mf As Form
        Dim frect As Rectangle
        Dim wmrect As Rectangle
        Dim mrect As Rectangle
        Dim ppos As Point
        Dim yo As Integer
        Dim xx As Integer, yy As Integer
        'form位置の設定
        mf = frm.Owner
        frect = frm.Bounds
        ' Work area of the screen the form is on. Used below to keep the form inside it.
        wmrect = zenteNix.ZenteNix.GetWorkBounds(frm)
        ' With an owner but no open project, the form is centered on the owner and pos is ignored.
        If mf IsNot Nothing Then
            mrect = mf.Bounds
            If g_appdata Is Nothing Then
                ppos.X = mrect.X + (mrect.Width - frect.Width) \ 2
                ppos.Y = mrect.Y + (mrect.Height - frect.Height) \ 2
                frm.Location = ppos
                Exit Sub
            End If
        Else
            ' Without an owner, positions are taken within the work area.
            mrect = wmrect
        End If
        ' pos picks a cell in a 3 by 3 grid: the column is pos Mod 3 (left, center, right) and the
        ' row is pos \ 3 (top, middle, bottom). For example, pos 5 gives right column, middle row.
        ' pos 9 or more matches no row case, so Y stays 0.
        xx = pos Mod 3
        yy = pos \ 3
        Select Case xx 'pos数 0-->x=1-->(右) pos=0　-->m=1　-->(下)
            Case 0
                ppos.X = mrect.X
            Case 1
                ppos.X = mrect.X + (mrect.Width - frect.Width) \ 2
            Case 2
                ppos.X = mrect.X + mrect.Width - frect.Width
        End Select
        ' Row choice, aligned like the column choice to the top, middle or bottom edge.
        Select Case yy
            Case 0
                ppos.Y = mrect.Y
            Case 1
                ppos.Y = mrect.Y + (mrect.Height - frect.Height) \ 2
            Case 2
                ppos.Y = mrect.Y + mrect.Height - frect.Height
        End Select
        ' Shifts up when the bottom edge would pass the work area's height. For example, height
        ' 1000, Y 900 and form height 200 give yo -100, so Y becomes 800.
        yo = wmrect.Height - (ppos.Y + frect.Height)
        If yo < 0 Then
            ppos.Y = ppos.Y + yo
        End If
        ' Same correction for the right edge against the work area's width.
        yo = wmrect.Width - (ppos.X + frect.Width)
        If yo < 0 Then
            ppos.X = ppos.X + yo
        End If
        ' Last, no coordinate is left negative, even if the form is larger than the work area.
        If ppos.X < 0 Then
            ppos.X = 0
        End If

        If ppos.Y < 0 Then
            ppos.Y = 0
        End If
        frm.Location = ppos
    End Sub
    ''' <summary>
    ''' SIYOUデータセーブチェック結果
    ''' （keyname="保存確認,Cancel"）
    ''' </summary>
    ''' <param name="siyou"></param>
    ''' <param name="edittype"></param>
    ''' <param name="filename"></param>
    ''' <param name="owner"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Friend Function taoDataSaveResult(ByVal siyou As TaoSiyou, ByVal edittype As Integer, ByVal filename As String, ByVal owner As Form) As TaoMsgSaveResult
        Dim msg As String
        Dim result As TaoMsgSaveResult = Nothing
        Dim resnum As Integer
        ' {0} is replaced by the siyou title.
        msg = "{0} が変更されています" & vbCrLf & "保存しますか？"
        msg = String.Format(msg, taoSiyouTitle(siyou))
        ' The edit type chooses the button set; with no project open, set 0 is used.
        resnum = DataSaveCheckMsgResult(filename, edittype, owner, msg)

        ' Button numbers 1 to 5 map to SAVE, NOSAVE, SAVEAS, ALLEXIT and EXIT. Any other number
        ' leaves the result at the enum's zero value.
        Select Case resnum
            Case 1
                result = TaoMsgSaveResult.SAVE
            Case 2
                result = TaoMsgSaveResult.NOSAVE
            Case 3
                result = TaoMsgSaveResult.SAVEAS
            Case 4
                result = TaoMsgSaveResult.ALLEXIT
            Case 5
                result = TaoMsgSaveResult.EXIT
        End Select
        Return result
    End Function
    ''' <summary>
    ''' SIYOUデータセーブチェック
    ''' （キーネームが"保存確認"であればこのメソッド）
    ''' </summary>
    ''' <param name="filename"></param>
    ''' <param name="owner"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Friend Function DataSaveCheckMsgResult(ByVal filename As String, ByVal savetype As Integer, ByVal owner As Form, ByVal msg As String) As Integer
        Dim resultbtn As Integer
        Dim keyname As String = "保存確認"
        ' No open project gives button set 0; otherwise the caller's savetype is used.
        If g_appdata Is Nothing Then
            resultbtn = 0
        Else
            resultbtn = savetype
        End If
        ' The dialog's result number goes back as is, for taoDataSaveResult to map.
        Return SaveMsgShow(msg, keyname, filename, resultbtn, owner)
    End Function
    ''' <summary>
    ''' データ変更後の保存メッセージ
    ''' </summary>
    ''' <param name="owner"></param>
    ''' <param name="msg"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Function DataModifyCheck(ByVal owner As Form, Optional ByVal msg As String = "", Optional ByVal title As String = "") As DialogResult
        ' Empty arguments are replaced by the default message and title.
        If msg = "" Then
            msg = "データ が変更されています" & vbCrLf & "保存しますか？"
        End If
        If title = "" Then
            title = "保存確認"
        End If
        ' Three choices: save, don't save, cancel.
        Dim selection As String() = {"保存", "保存しない", "キャンセル"}
        Return InformationMsgShow(msg, title, selection, owner)
    End Function

#End Region


    ''' <summary>
    ''' Writes in two stages. Taowood4GeneSave creates or overwrites the file; then calculation
    ''' data, wind data and members are appended. dtype is an extension, and ".twi" settings files
    ''' stop after the first stage. The result is False if the first stage fails, otherwise the
    ''' member stage's result.
    ''' </summary>
    Public Function ProjectSave(ByVal filename As String, ByVal dtype As String) As Boolean '2017/01/27
        Dim ret As Boolean
        ' Must run first, because the later writers open the file in append mode.
        ret = Taowood4GeneSave(filename)
        If ret = True Then
            ' Any dtype other than ".twi" gets the appended sections, including tag strings passed
            ' by AppTypeChange.
            If dtype <> ".twi" Then '設定ファイルでないならは部材saveほか
                HojoMen_WindSave(filename)
                ret = taoMemberSave(filename)
            End If
        End If
        Return ret
    End Function
    ''' <summary>
    ''' 16/03/14新関数
    ''' </summary>
    ''' <param name="filename"></param>
    ''' <remarks></remarks>
    Private Sub HojoMen_WindSave(ByVal filename As String)
        Dim tw As System.IO.StreamWriter
        ' Opens in append mode (True), so it adds to the file Taowood4GeneSave has just written.
        tw = New System.IO.StreamWriter(filename, True, System.Text.Encoding.GetEncoding("shift_jis"))
        Dim datah As String
        ' [HojyoMem] is written only when at least one calculation object produced text.
        datah = CalcDataSave()
        If datah <> "" Then
            tw.Write("[HojyoMem]" & vbCrLf)
            tw.Write(datah)
        End If
        ' [WindMituke] is written only when the project has wind data.
        datah = g_appdata.WindMisukeData
        If datah <> "" Then
            tw.Write("[WindMituke]" & vbCrLf)
            tw.Write(datah)
        End If
        tw.Close()
    End Sub

    Public Function BackUpSave() As Boolean

        If g_appdata Is Nothing Then
            Return False
        Else
            If g_appdata.g_modify = False Then
                Return False
            End If
        End If

        Return False
    End Function
    Public Function MakeBackUp(Optional ByVal backup As Boolean = False) As Boolean
        Dim atype As String
        Dim bfile As String
        ' Needs an open project. An unchanged project is backed up only when backup is True.
        If g_appdata Is Nothing Then
            Return False
        Else
            If g_appdata.g_modify = False Then
                If backup = False Then
                    Return False
                End If
            End If
        End If
        ' An empty backup name ends with False before anything is written.
        bfile = taofile.BackUpFileName
        If bfile = "" Then
            Return False
        End If
        ' The backup's extension is passed as dtype, so a ".twi" backup skips the member sections.
        atype = zenteNix.taofilesys.GetFileExtension(bfile)
        ProjectSave(bfile, atype)
        Return True
    End Function
    Public Function SaveCheckResult(ByVal msg As String, ByVal datafile As String, ByVal owner As Form, Optional ByVal caption As String = "保存確認") As TaoMsgSaveResult
        ' Always uses button set 1 and passes the caller's caption as the dialog key.
        Return SaveMsgShow(msg, caption, datafile, 1, owner)
    End Function
    ''' <summary>
    ''' データが変更されている場合　保存確認メッセージ２JWW2タイプ呼び出し
    ''' </summary>
    ''' <param name="datafile"></param>
    ''' <param name="owner">onwer Form名</param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Friend Function SaveCheck(ByRef datafile As String, ByVal owner As Form) As zenteNix.taomsg.TaoMsgSaveResult
        Dim result As TaoMsgSaveResult
        Dim msg As String
        ' No project or no changes returns the enum's zero value without showing a dialog.
        If g_appdata Is Nothing Then
            Return Nothing
        End If
        If g_appdata.g_modify = False Then
            Return Nothing
        Else
            Dim title As String
            ' The message starts with the file name, or "無題" when there is none. A rename hint is
            ' added when the project has no stored data file name.
            If datafile <> "" Then
                msg = datafile & " ： " & vbCrLf
                If g_appdata.g_datafile = "" Then
                    msg = msg & "ファイル名変更を推奨します" & vbCrLf
                End If
            Else
                msg = "無題 ： " & vbCrLf
            End If
            title = "保存確認"
            msg = msg & vbCrLf & "変更を保存しますか?"
            result = SaveCheckResult(msg, datafile, owner, title)
            ' EXIT and ALLEXIT go back to the caller without saving.
            If result = TaoMsgSaveResult.EXIT Then 'キャンセル
                Return result
            End If
            If result = TaoMsgSaveResult.ALLEXIT Then 'キャンセル
                Return result
            End If
            Dim orgfile As String = datafile
            ' NOSAVE clears the name, so ProjectDataSaveAs below asks for a new file name.
            If result = TaoMsgSaveResult.NOSAVE Then
                datafile = ""
            End If
            ' A save that did not happen (file dialog cancelled or write failed) answers as Cancel
            ' and keeps the name the house had.
            If ProjectDataSaveAs(datafile, owner) = False Then
                datafile = orgfile
                Return TaoMsgSaveResult.CancelButton
            End If
        End If
        ' Returned only after a save that succeeded; datafile then holds the name that was used.
        Return result
    End Function
    '********************************************************************************
    'ファイルの保存方式
    'ある場合　空白
    '　ファイル名が空白　ファイNameなし
    '********************************************************************************
    ''' <summary>
    ''' プロジェクトデータファイル名を取得して保存。
    ''' </summary>
    ''' <param name="FileName"></param>
    ''' <returns></returns>
    ''' <remarks>"SAVE_AS"名前を付けて保存 ｇ_datafileにファイル名を設定する</remarks>
    Friend Function ProjectDataSaveAs(ByRef FileName As String, ByVal owner As Form) As Boolean
        Dim fname As String
        fname = FileName
        Dim dtype As String
        ' The project's data type (an extension) chooses the dialog filter and is passed to
        ' ProjectSave.
        dtype = g_appdata.g_datatype
        ' An empty name opens a save dialog; a given name is used as is.
        If fname = "" Then
            Dim fsp As taofile.Appfiletype
            fsp = Nothing
            ' Types other than ".twi", ".zah" and ".twh" leave filter and folder empty.
            Select Case dtype 'filetype　設定ファイルはシステムファイルの出る場所に
                Case ".twi" 'Tao設定ファイル
                    fsp.filter = "TAOWOOD設定ファイル(*.twi)|*.twi"
                    fsp.initdir = taofile.OptionFolder(TaoFileType.taoPropfile)
                    fsp.title = "設定ファイルの保存ファイル名を設定してください"
                    fsp.name = "設定ファイル"
                Case ".zah", ".twh"  'プロジェクトデータファイルなど
                    fsp.filter = ApptypeFilter()
                    fsp.initdir = taofile.OptionFolder(TaoFileType.taoProject)
                    fsp.title = "プロジェクトファイルの保存ファイル名を設定してください"
                    fsp.name = "プロジェクトファイル"
            End Select
            fsp.filterindex = 1
            fsp.ext = dtype
            ' The dialog result becomes the target; an empty result skips the save and returns
            ' False.
            fname = taofile.GetFileTypeFileName(owner, fsp, taofile.GetFileMode._SAVE, False, False)
        End If
        '2013/3/19変更
        '指定ファイル保存後　一度カレントディレクトリを変更して
        Dim midname As String
        Dim retb As Boolean = False
        If fname <> "" Then
            ' The data is first written to a temporary file, so the target is replaced only once
            ' ProjectSave has returned True.
            midname = taofile.ProjectTempFile(fname)
            retb = ProjectSave(midname, dtype)
            If retb = True Then
                ' Moves the finished temporary file over the target.
                taofile.FileMove(midname, fname, True)
                ' The caller's name is updated only on success.
                FileName = fname
            End If
        End If
        Return retb
    End Function

    Public Function Taowood4GeneSave(ByVal FileName As String) As Boolean '2017/01/27変更
        Dim twrite As System.IO.StreamWriter
        ' Append is False, so this creates the file or truncates an existing one. It must be the
        ' first writer in ProjectSave.
        twrite = New System.IO.StreamWriter(FileName, False, System.Text.Encoding.GetEncoding("shift_jis"))
        Dim ret As Boolean = False
        Try
            Dim writedata As String
            ' Section order: [Project], [Gene], [Siyou], [Load], then [Design] only when it has
            ' data. Readers find keys by name, so the order serves the appending writers that
            ' follow.
            writedata = "[Project]" & vbCrLf
            twrite.Write(writedata)
            'PROJECT
            writedata = g_appdata.FileTopData()
            twrite.Write(writedata)
            '一般事項
            writedata = "[Gene]" & vbCrLf
            twrite.Write(writedata)
            writedata = g_appdata.GeneSaveData
            twrite.Write(writedata)

            '使用部材
            writedata = "[Siyou]" & vbCrLf
            twrite.Write(writedata)
            ' [Siyou] and [Load] are each followed by an extra CRLF.
            writedata = g_appdata.SiyouData & vbCrLf
            twrite.Write(writedata)

            ' data書き込み 'LOAD
            writedata = "[Load]" & vbCrLf
            twrite.Write(writedata)
            writedata = g_appdata.LoadData & vbCrLf
            twrite.Write(writedata)

            'DESIGN 設計等
            writedata = g_appdata.DesignSaveData
            If writedata <> "" Then
                twrite.Write("[Design]" & vbCrLf)
                twrite.Write(writedata)
            End If
            'Taoワード付きにて書き込み
            If g_apptype >= APPTYPE.APPJW Then
                Dim kaistr As String
                Dim kstr As String()
                '柱
                If g_appdata.g_colmstanderd.Length > 0 Then
                    kstr = g_appdata.g_colmstanderd
                    kaistr = Strings.Join(kstr, vbCrLf)
                    writedata = KEY_KAICOLM & "=" & kaistr & vbCrLf
                    twrite.Write(writedata)
                End If
                ' Each remaining part is written as one KEY=value line only when its text is not
                ' empty.
                kaistr = g_appdata.ColmRegData()
                If kaistr <> "" Then
                    writedata = KEY_COLMREG & "=" & kaistr & vbCrLf
                    twrite.Write(writedata)
                End If
                kaistr = g_appdata.ColmCustomData()
                If kaistr <> "" Then
                    writedata = KEY_COLMCUSTOM & "=" & kaistr & vbCrLf
                    twrite.Write(writedata)
                End If

                '原紙軸組寸法登録データ
                writedata = g_appdata.GerdCustomData()
                If writedata <> "" Then
                    writedata = KEY_GERDREGDATA & "=" & writedata & vbCrLf
                    twrite.Write(writedata)
                End If
                kaistr = g_appdata.GerdWindData()
                If kaistr <> "" Then
                    writedata = KEY_GERDWIND & "=" & kaistr & vbCrLf
                    twrite.Write(writedata)
                End If

                ' The foundation parts are written as sections only when each has data.
                writedata = g_appdata.g_clskiso.KisoMaterialSaveData
                If writedata <> "" Then
                    twrite.Write("[KisoMaterial]" & vbCrLf)
                    twrite.Write(writedata)
                End If

                writedata = g_appdata.g_clskiso.KisoDimentionData()
                If writedata <> "" Then
                    twrite.Write("[KisoDimention]" & vbCrLf)
                    twrite.Write(writedata)
                End If

                writedata = g_appdata.g_clskiso.KisoCalcData()
                If writedata <> "" Then
                    twrite.Write("[KisoCalcData]" & vbCrLf)
                    twrite.Write(writedata)
                End If

                Dim kstr2 As String() '2020/04/28
                Dim imzstr As String
                kstr2 = g_appdata.g_clskiso.CustomNuno
                If kstr2.Length > 0 Then
                    ' Items are joined with CRLF and " =" so that each becomes a continuation
                    ' segment for TaoKeyData. For example, {"a","b"} gives "KISOCUSTOMNUNO=a" CRLF
                    ' " =b" CRLF.
                    imzstr = Join(kstr2, vbCrLf & " =")
                    writedata = KEY_KISOCUSTOMNUNO & "=" & imzstr & vbCrLf
                    twrite.Write(writedata)
                End If

                kstr2 = g_appdata.g_clskiso.CustomBeta
                If kstr2.Length > 0 Then
                    imzstr = Join(kstr2, vbCrLf & " =")
                    writedata = KEY_KISOCUSTOMBETA & "=" & imzstr & vbCrLf
                    twrite.Write(writedata)
                End If
                kstr2 = g_appdata.g_clskiso.CustomVt
                If kstr2.Length > 0 Then
                    imzstr = Join(kstr2, vbCrLf & " =")
                    writedata = KEY_KISOCUSTOMVT & "=" & imzstr & vbCrLf
                    twrite.Write(writedata)
                End If

                ' Live-load data is written as an "LL =" line when there is any.
                writedata = tao4etcdb() 'LL等
                If writedata <> "" Then
                    twrite.Write(writedata)
                End If
            End If
            ret = True
        Catch ex As Exception
            Dim msg As String
            msg = ex.Message
            taomsg.WarningMsgShow(msg, "一般事項データ保存にてエラー", "閉じる", Taomainin)
        End Try
        ' Closed whether or not an exception occurred.
        twrite.Close()
        Return ret
    End Function
    Private Function tao4etcdb() As String '2020/08/28
        Dim rstr As String = ""
        Dim datastr As String
        ' Empty live-load data yields "", so no LL line is written.
        datastr = g_appdata.g_liveload.AllSaveData
        If datastr <> "" Then
            rstr = rstr & "LL =" & datastr & vbCrLf
        End If
        Return rstr
    End Function


    Private Function CalcDataSave() As String
        Dim rstr As String
        Dim lstr As String
        rstr = ""
        ' Each calculation object may be Nothing and is then skipped. Each passes its own key
        ' name, and their texts are joined in order.
        If g_appdata.g_clsneda IsNot Nothing Then
            lstr = g_appdata.g_clsneda.ProjectSaveData(KEY_NEDACALC)
            If lstr <> "" Then
                rstr = rstr & lstr
            End If
        End If
        If g_appdata.g_clstaruki IsNot Nothing Then
            lstr = g_appdata.g_clstaruki.AllSaveData(KEY_TARUKICALC)
            If lstr <> "" Then
                rstr = rstr & lstr
            End If
        End If
        If g_appdata.g_clsmoya IsNot Nothing Then
            lstr = g_appdata.g_clsmoya.AllSaveData(KEY_MOYACALC)
            If lstr <> "" Then
                rstr = rstr & lstr
            End If
        End If
        ' An empty result tells HojoMen_WindSave to leave out [HojyoMem].
        Return rstr
    End Function
    Friend Function TextFileSave(ByVal filename As String, ByVal data As String) As Boolean
        Dim ret As Boolean = False
        Dim tw As System.IO.StreamWriter
        ' Overwrites the file in Shift-JIS. The writer is created before the Try, so only write
        ' errors are caught here.
        tw = New System.IO.StreamWriter(filename, False, System.Text.Encoding.GetEncoding("shift_jis"))
        ' A write error is swallowed and shows up only as a False result.
        Try
            tw.Write(data)
            ret = True
        Catch ex As Exception
        End Try
        tw.Close()
        Return ret
    End Function
    Friend Function TextFileRead(ByVal filename As String) As String
        Dim retstr As String = ""
        ' Every failure, a missing file included, gives "". Callers treat "" as "no data".
        Try
            Dim tr As System.IO.StreamReader
            tr = New System.IO.StreamReader(filename, System.Text.Encoding.GetEncoding("shift_jis"))
            retstr = tr.ReadToEnd
            tr.Close()
        Catch ex As Exception
        End Try
        ' Whole file content as one string with its own line breaks.
        Return retstr
    End Function

    Friend Function MemberKeyIndex() As TaoMember()
        ' The 21 members every app type has. This order fixes the order of the [Member] records
        ' and of the "-F" keys TaoMemberRead asks for.
        Dim arrycolm As TaoMember() = {TaoMember.HASIRA, TaoMember.EYUKA, TaoMember.EYUKA3, TaoMember.EBALC, TaoMember.EBALC3, TaoMember.EYANE _
                                       , TaoMember.EYANE3, TaoMember.EWALL, TaoMember.KABE, TaoMember.TESURI, TaoMember.INWALL, TaoMember.TUMAKABE, TaoMember.PLOAD,
                                        TaoMember.WLOAD, TaoMember.EV, TaoMember.HARI, TaoMember.YANEMEN, TaoMember.NOKIKOUBAI, TaoMember.TEMPPOINT, TaoMember.TEMPLINE, TaoMember.ZONING}
        Dim carrycolm As TaoMember()

        ' App types ordered above APPZAI add five members and those above APPHIN add eight more. A
        ' type above both ends with 21 + 5 + 8 = 34.
        If g_apptype > APPTYPE.APPZAI Then
            carrycolm = {TaoMember.PEWALL, TaoMember.GOUSEI, TaoMember.GOUSEI3, TaoMember.KAIDAN, TaoMember.KAIDAN3}
            arrycolm = TaoMemberArrayMerge(arrycolm, carrycolm)
        End If
        If g_apptype > APPTYPE.APPHIN Then
            carrycolm = {TaoMember.YUKA, TaoMember.YUKA3, TaoMember.BALC, TaoMember.BALC3, TaoMember.YANE, TaoMember.YANE3, TaoMember.MOYA, TaoMember.TUKA}
            arrycolm = TaoMemberArrayMerge(arrycolm, carrycolm)
        End If
        ' APPTW adds the two RC members at the end.
        Select Case g_apptype
            Case APPTYPE.APPTW
                carrycolm = {TaoMember.RCHARI, TaoMember.RCHASIRA}
                arrycolm = TaoMemberArrayMerge(arrycolm, carrycolm)
        End Select
        Return arrycolm
    End Function
    Public Function TaoMemberArrayMerge(ByVal ar1 As TaoMember(), ByVal ar2 As TaoMember()) As TaoMember()
        Dim mar As TaoMember()
        ' The result holds ar1 followed by ar2. For example, 21 and 5 items give 26.
        ReDim mar(ar1.Length + ar2.Length - 1)
        ' Copies ar1 to the start; ar2's items follow at index ar1.Length.
        Array.Copy(ar1, mar, ar1.Length)
        Array.Copy(ar2, 0, mar, ar1.Length, ar2.Length)
        Return mar
    End Function
    Friend Function MemberKey2KeyName(ByVal memberkey As TaoMember()) As String()
        Dim i, ind As Integer
        ' One key per member, at the same index as the input, so TaoMemberRead can pair keydata(i)
        ' with memarray(i).
        Dim keystr(0 To memberkey.Length - 1) As String
        ind = memberkey.Length - 1
        For i = 0 To ind
            ' The member's KeyName plus "-F", the key form the save routines write.
            keystr(i) = g_MemberProp(memberkey(i)).KeyName & "-F"
        Next
        Return keystr
    End Function

    Private Function taoMemberSave(ByVal FileName As String) As Boolean
        Dim member As TaoMember
        Dim memberkey As TaoMember()
        Dim index As Integer
        Dim memberdata As String
        '*********************************************************************************************************
        Dim twrite As System.IO.StreamWriter
        ' Append mode, after Taowood4GeneSave and HojoMen_WindSave have written their parts.
        twrite = New System.IO.StreamWriter(FileName, True, System.Text.Encoding.GetEncoding("shift_jis"))
        Dim ret As Boolean = False
        Try
            ' Each member's block follows this header; "[MemberEnd]" closes the list.
            memberdata = "[Member]" & vbCrLf 'Where文始まりタグ
            twrite.Write(memberdata)
            ' Same member order as the reader uses.
            memberkey = MemberKeyIndex()
            For index = 0 To memberkey.Length - 1
                member = memberkey(index)
                ' The member's draw tool decides which array type holds its data and which save
                ' routine formats it.
                Select Case g_MemberProp(member).DrawTool
                    Case TaoMemberType.LINE, TaoMemberType.LINERECT
                        memberdata = taoLoadMemberSave(member)
                    Case TaoMemberType.RECT
                        memberdata = taoRectMemberSave(member)
                    Case TaoMemberType.POINT
                        memberdata = taoColmMemberSave(member)
                    Case TaoMemberType.POLY
                        memberdata = taoPolyMemberSave(member)
                End Select
                If memberdata <> "" Then
                    twrite.Write(memberdata)
                End If
            Next
            ' Written without a trailing CRLF as the last text in the file.
            memberdata = "[MemberEnd]"
            twrite.Write(memberdata)
            ret = True
        Catch ex As Exception
            taomsg.WarningMsgShow("部材データ保存にてエラー", "データ保存", "閉じる", Taomainin)
        End Try
        twrite.Close()
        Return ret
    End Function

    Private Function taoColmMemberSave(ByVal member As TaoMember) As String
        Dim mfilename As String
        Dim keyname As String
        Dim colmmem As TaoColm(,)
        Dim datakai As Integer
        Dim index As Integer
        Dim koffset As Integer
        Dim retdata As String
        Dim lastkai As Integer
        Dim lastn As Integer
        Dim lastindex As Integer
        Dim kdline As String

        '********************************************************************************************************************************
        mfilename = g_MemberProp(member).KeyName
        ' Rows count floors from FirstKai, so the floor number is the row index plus FirstKai. For
        ' example, FirstKai 1 and row 0 give floor 1.
        koffset = g_MemberProp(member).FirstKai
        keyname = g_MemberProp(member).KeyName & "-F" '2020/05変更
        colmmem = ColmMemberData(member)
        retdata = ""
        lastn = 0
        ' Dimension 0 is the floor row and dimension 1 the entry slot.
        For index = 0 To colmmem.GetLength(0) - 1
            lastkai = 0
            datakai = index + koffset 'datakai
            For lastindex = 0 To colmmem.GetLength(1) - 1
                ' A slot with X = 0 ends the floor's list, so entries must fill slots from 0
                ' onward with no empty slot between them.
                If colmmem(index, lastindex).Pos.X = 0 Then
                    Exit For
                End If
                ' Line format "=floor,entry,data" with a 1-based entry number. For example, floor
                ' 2's second column starts "=2,2,".
                kdline = "=" & datakai.ToString & "," & (lastindex + 1).ToString & ","
                kdline = kdline & colmmem(index, lastindex).SaveData 'memberdata
                retdata = retdata & kdline & vbCrLf
                lastkai = lastkai + 1
            Next
            ' lastn becomes the largest entry count on any floor. It is zero only when no line was
            ' written.
            If lastn < lastkai Then
                lastn = lastkai
            End If
        Next
        ' The key is put once before the first line, giving "<KeyName>-F=1,1,..." CRLF "=1,2,..."
        ' CRLF, which TaoKeyData reads back as one multi-line value.
        If lastn > 0 Then
            If retdata <> "" Then
                retdata = keyname & retdata
                Return retdata
            End If
        End If
        Return ""
    End Function
    Private Function taoLoadMemberSave(ByVal member As TaoMember) As String
        Dim mfilename As String
        Dim keyname As String
        Dim colmmem As TaoLoadMember(,)
        Dim datakai As Integer
        Dim index As Integer
        Dim koffset As Integer
        Dim retdata As String
        Dim lastkai As Integer
        Dim lastn As Integer
        Dim lastindex As Integer
        Dim kdline As String
        '********************************************************************************************************************************
        mfilename = g_MemberProp(member).KeyName
        ' Same floor numbering and line format as taoColmMemberSave, for line-shaped members.
        koffset = g_MemberProp(member).FirstKai
        keyname = g_MemberProp(member).KeyName & "-F" '2020/05変更
        colmmem = LoadMemberData(member)
        retdata = ""
        lastn = 0
        For index = 0 To colmmem.GetLength(0) - 1
            lastkai = 0
            datakai = index + koffset 'datakai
            For lastindex = 0 To colmmem.GetLength(1) - 1
                ' A first point with X = 0 marks an empty slot and ends this floor's entries.
                If colmmem(index, lastindex).Pos1.X = 0 Then
                    Exit For
                End If
                kdline = "=" & datakai.ToString & "," & (lastindex + 1).ToString & ","
                kdline = kdline & colmmem(index, lastindex).SaveData 'memberdata
                retdata = retdata & kdline & vbCrLf
                lastkai = lastkai + 1
            Next
            If lastn < lastkai Then
                lastn = lastkai
            End If
        Next
        If lastn > 0 Then
            If retdata <> "" Then
                retdata = keyname & retdata
                Return retdata
            End If
        End If
        Return ""
    End Function
    Private Function taoRectMemberSave(ByVal member As TaoMember) As String
        Dim mfilename As String
        Dim keyname As String
        Dim colmmem As TaoRectMember(,)
        Dim datakai As Integer
        Dim index As Integer
        Dim koffset As Integer
        Dim retdata As String
        Dim lastkai As Integer
        Dim lastn As Integer
        Dim lastindex As Integer
        Dim kdline As String
        '********************************************************************************************************************************
        mfilename = g_MemberProp(member).KeyName
        koffset = g_MemberProp(member).FirstKai
        ' Rectangle members use the same "-F" key and "=floor,entry,data" lines.
        keyname = g_MemberProp(member).KeyName & "-F"
        colmmem = RectMemberData(member)
        retdata = ""
        lastn = 0
        For index = 0 To colmmem.GetLength(0) - 1
            lastkai = 0
            datakai = index + koffset 'datakai
            For lastindex = 0 To colmmem.GetLength(1) - 1
                If colmmem(index, lastindex).Pos1.X = 0 Then
                    Exit For
                End If
                kdline = "=" & datakai.ToString & "," & (lastindex + 1).ToString & ","
                kdline = kdline & colmmem(index, lastindex).SaveData 'memberdata
                retdata = retdata & kdline & vbCrLf
                lastkai = lastkai + 1
            Next
            If lastn < lastkai Then
                lastn = lastkai
            End If
        Next
        If lastn > 0 Then
            If retdata <> "" Then
                retdata = keyname & retdata
                Return retdata
            End If
        End If
        Return ""
    End Function
    Private Function taoPolyMemberSave(ByVal member As TaoMember) As String
        'NokiKoubai
        Dim mfilename As String
        Dim keyname As String
        Dim colmmem As TaoPolyLoad(,)
        Dim datakai As Integer
        Dim index As Integer
        Dim koffset As Integer
        Dim retdata As String
        Dim lastkai As Integer
        Dim lastn As Integer
        Dim lastindex As Integer
        Dim kdline As String
        '********************************************************************************************************************************
        retdata = ""
        ' A member with no array writes nothing.
        colmmem = PolyMemberData(member)
        If colmmem Is Nothing Then
            Return retdata
        End If
        mfilename = g_MemberProp(member).KeyName
        koffset = g_MemberProp(member).FirstKai
        keyname = g_MemberProp(member).KeyName & "-F"
        lastn = 0
        For index = 0 To colmmem.GetLength(0) - 1
            lastkai = 0
            datakai = index + koffset 'datakai
            For lastindex = 0 To colmmem.GetLength(1) - 1
                ' A zero area marks an empty slot and ends the floor's list.
                If colmmem(index, lastindex).Area = 0 Then
                    Exit For
                End If
                ' Entries with Gx not above 0 are skipped without ending the floor. Their numbers
                ' are not reused, so saved entry numbers can have gaps. A negative area (a polygon
                ' drawn clockwise) is written as it is.
                If colmmem(index, lastindex).Gx > 0 Then
                    kdline = "=" & datakai.ToString & "," & (lastindex + 1).ToString & ","
                    Dim datahst As String
                    datahst = colmmem(index, lastindex).SaveData
                    ' An entry with no save text is also skipped, and its number is not reused.
                    If datahst <> "" Then
                        retdata = retdata & kdline & datahst & vbCrLf
                        lastkai = lastkai + 1
                    End If
                End If
            Next
            If lastn < lastkai Then
                lastn = lastkai
            End If
        Next
        ' The key is added only when at least one entry line was written.
        If lastn > 0 Then
            If retdata <> "" Then
                retdata = keyname & retdata
                Return retdata
            End If
        End If
        Return ""

    End Function
    '2020/08/31追加
    Friend Sub TaoMemberRead(ByVal FileName As String)
        Dim member As TaoMember
        Dim datainilist As String()
        Dim keydata(-1) As String
        Dim iniindex As Integer
        Dim memarray As TaoMember()
        '********************************************************************************************************************************
        '部材データの全初期化 
        TaoMemberReDim()
        ' Same member order as taoMemberSave, so keys and data slots line up by index.
        memarray = MemberKeyIndex()
        '"-F"のキーワードのkeyname取得
        datainilist = MemberKey2KeyName(memarray)
        'ファイルデータから全ての部材のstringデータを取得
        TaoDataRead(FileName, datainilist, keydata)
        For iniindex = 0 To memarray.Length - 1
            member = memarray(iniindex)
            'キーワード：=第ｉ梁番号,第ｊ点目"&データ読み込み
            Select Case g_MemberProp(member).DrawTool
                Case TaoMemberType.LINE, TaoMemberType.LINERECT
                    LMemberDataSet(member, keydata(iniindex))
                Case TaoMemberType.RECT
                    RectMemberDataSet(member, keydata(iniindex))
                Case TaoMemberType.POINT
                    CMemberDataSet(member, keydata(iniindex))
                Case TaoMemberType.POLY
                    PMemberDataSet(member, keydata(iniindex))
            End Select
        Next
        Dim i As Integer
        ' PosDataSet appends values in read order; sorting leaves every floor's X and Y lists
        ' ascending.
        For i = 0 To g_posxarray.Length - 1
            g_posxarray(i).Sort()
            g_posyarray(i).Sort()
        Next

    End Sub
    ''' <summary>
    ''' Empty data leaves the member's array as reset by TaoMemberReDim.
    ''' </summary>
    Friend Sub LMemberDataSet(ByVal member As TaoMember, ByVal data As String) '2020/09/03
        If data = "" Then
            Return
        End If
        ' Each member names its own global array. The array is passed ByRef, so after
        ' TaoMemberPreserveDim resizes that global, g_mem refers to the resized array.
        Select Case member
            Case TaoMember.EWALL 'ewall
                TaoLoadMemberDataSet(member, data, g_ewall)
            Case TaoMember.KABE
                TaoLoadMemberDataSet(member, data, g_wall)
            Case TaoMember.INWALL
                TaoLoadMemberDataSet(member, data, g_inwall)
            Case TaoMember.YUKA
                TaoLoadMemberDataSet(member, data, g_yuka)
            Case TaoMember.YANE
                TaoLoadMemberDataSet(member, data, g_yane)
            Case TaoMember.BALC
                TaoLoadMemberDataSet(member, data, g_balc)
            Case TaoMember.HARI
                TaoLoadMemberDataSet(member, data, g_gerd)
            Case TaoMember.TUMAKABE
                TaoLoadMemberDataSet(member, data, g_hojyokabe)
            Case TaoMember.TESURI
                TaoLoadMemberDataSet(member, data, g_tesuri)
            Case TaoMember.PEWALL
                TaoLoadMemberDataSet(member, data, g_pewall)
            Case TaoMember.MOYA
                TaoLoadMemberDataSet(member, data, g_moya)
            Case TaoMember.TEMPLINE
                TaoLoadMemberDataSet(member, data, g_templine)
            Case TaoMember.WLOAD
                TaoLoadMemberDataSet(member, data, g_wload)
            Case TaoMember.RCHARI
                TaoLoadMemberDataSet(member, data, g_rchari)
            ' Cases from here on have no body, so their data is not stored by this routine.
            Case TaoMember.HASIRA

            Case TaoMember.FG

            Case TaoMember.PLOAD

            Case TaoMember.EV

            Case TaoMember.MUNE

            Case TaoMember.YANEMEN

            Case TaoMember.TEMPPOINT

            Case TaoMember.ZONING

            Case TaoMember.TUKA

            Case TaoMember.TARUKI

        End Select

    End Sub
    ''' <summary>
    ''' Rectangle members. The cases with no body (MEMLOAD, YUKA, BALC, YANE) store nothing here.
    ''' </summary>
    Private Sub RectMemberDataSet(ByVal member As TaoMember, ByVal data As String) '2020/09/03
        If data = "" Then
            Return
        End If
        Select Case member
            Case TaoMember.EYUKA 'Eyuka
                TaoRectMemberDataSet(member, data, g_eyuka)
            Case TaoMember.EYANE
                TaoRectMemberDataSet(member, data, g_eyane)
            Case TaoMember.EBALC
                TaoRectMemberDataSet(member, data, g_ebalc)
            Case TaoMember.KAIDAN
                TaoRectMemberDataSet(member, data, g_kaidan)
            Case TaoMember.GOUSEI
                TaoRectMemberDataSet(member, data, g_gousei)
            Case TaoMember.EV
                TaoRectMemberDataSet(member, data, g_ev)
            Case TaoMember.ZONING
                TaoRectMemberDataSet(member, data, g_zoning)
            Case TaoMember.MEMLOAD
            Case TaoMember.YUKA
            Case TaoMember.BALC
            Case TaoMember.YANE
        End Select
    End Sub
    Friend Sub CMemberDataSet(ByVal member As TaoMember, ByVal data As String) '2020/09/03
        If data = "" Then
            Return
        End If
        ' Point members; any other member passed here is ignored.
        Select Case member
            Case TaoMember.HASIRA 'colm
                TaoColmMemberDataSet(member, data, g_colm)
            Case TaoMember.TUKA
                TaoColmMemberDataSet(member, data, g_tuka)
            Case TaoMember.TEMPPOINT
                TaoColmMemberDataSet(member, data, g_temppoint)
            Case TaoMember.RCHASIRA
                TaoColmMemberDataSet(member, data, g_rchasira)
            Case TaoMember.PLOAD
                TaoColmMemberDataSet(member, data, g_pload)
        End Select
    End Sub
    ''' <summary>
    ''' Polygon members; any member without a case is ignored.
    ''' </summary>
    Friend Sub PMemberDataSet(ByVal member As TaoMember, ByVal data As String) '2021/04/15-POLY
        If data = "" Then
            Return
        End If
        Select Case member
            Case TaoMember.EYUKA3
                TaoPolyMemberDataSet(member, data, g_e3yuka)
            Case TaoMember.EYANE3
                TaoPolyMemberDataSet(member, data, g_e3yane)
            Case TaoMember.EBALC3
                TaoPolyMemberDataSet(member, data, g_e3balc)
            Case TaoMember.YANEMEN
                TaoPolyMemberDataSet(member, data, g_yanemen)
            Case TaoMember.YUKA3
                TaoPolyMemberDataSet(member, data, g_3yuka)
            Case TaoMember.YANE3
                TaoPolyMemberDataSet(member, data, g_3yane)
            Case TaoMember.BALC3
                TaoPolyMemberDataSet(member, data, g_3balc)
            Case TaoMember.KAIDAN3
                TaoPolyMemberDataSet(member, data, g_kaidan3)
            Case TaoMember.GOUSEI3
                TaoPolyMemberDataSet(member, data, g_gousei3)
            Case TaoMember.NOKIKOUBAI 'g_nokipoly
                TaoPolyMemberDataSet(member, data, g_nokipoly)
        End Select
    End Sub

    ''' <summary>
    ''' 変数の初期値
    ''' </summary>
    ''' <remarks></remarks>
    Friend Sub TaoMemberReDim()
        '変数の初期値
        g_colm = New TaoColm(3, -1) {}
        g_ewall = New TaoLoadMember(3, -1) {}
        g_ebalc = New TaoRectMember(3, -1) {}
        g_e3balc = New TaoPolyLoad(3, -1) {} 'e3balc
        g_eyane = New TaoRectMember(3, -1) {}
        g_e3yane = New TaoPolyLoad(3, -1) {} 'e3yane
        g_wall = New TaoLoadMember(3, -1) {}
        g_tesuri = New TaoLoadMember(3, -1) {}
        g_inwall = New TaoLoadMember(3, -1) {}
        ' Five rows for this member, matching its resize in TaoMemberPreserveDim.
        g_hojyokabe = New TaoLoadMember(4, -1) {}
        g_ev = New TaoRectMember(3, -1) {}
        g_yanemen = New TaoPolyLoad(3, -1) {}
        g_nokipoly = New TaoPolyLoad(3, -1) {}
        ' A single row for zoning.
        g_zoning = New TaoRectMember(0, -1) {}

        ' These members get five floor rows, not four.
        g_eyuka = New TaoRectMember(4, -1) {}
        g_e3yuka = New TaoPolyLoad(4, -1) {}
        g_pload = New TaoColm(4, -1) {}

        g_wload = New TaoLoadMember(4, -1) {}
        g_gerd = New TaoLoadMember(4, -1) {}
        g_cgrd = New TaoLoadMember(4, -1) {}
        g_temppoint = New TaoColm(4, -1) {}
        g_templine = New TaoLoadMember(4, -1) {}
        g_pewall = New TaoLoadMember(3, -1) {}
        g_gousei = New TaoRectMember(3, -1) {}
        g_kaidan = New TaoRectMember(3, -1) {}
        g_gousei3 = New TaoPolyLoad(3, -1) {} 'g_gousei3
        g_kaidan3 = New TaoPolyLoad(3, -1) {} 'g_kaidan3
        g_balc = New TaoLoadMember(3, -1) {}
        g_yane = New TaoLoadMember(3, -1) {}
        g_moya = New TaoLoadMember(3, -1) {}
        g_tuka = New TaoColm(3, -1) {}
        g_3balc = New TaoPolyLoad(3, -1) {}
        g_3yane = New TaoPolyLoad(3, -1) {}
        g_yuka = New TaoLoadMember(4, -1) {}
        g_3yuka = New TaoPolyLoad(4, -1) {}

        ' Two rows for the RC members.
        g_rchari = New TaoLoadMember(1, -1) {}
        g_rchasira = New TaoColm(1, -1) {}
        '2割り付け座標用ArrayList枠準備
        PosDataDim()
    End Sub
    Friend Sub TaoMemberPreserveDim(ByVal Member As TaoMember, ByVal MaxIndex As Integer)
        ' Only the entry dimension grows to MaxIndex, keeping existing entries. ReDim Preserve can
        ' change only the last dimension, so each first bound here must equal the one
        ' TaoMemberReDim sets.
        Select Case Member
            Case TaoMember.EYUKA
                ReDim Preserve g_eyuka(4, MaxIndex)
            Case TaoMember.EYUKA3 'EYUKA3
                ReDim Preserve g_e3yuka(4, MaxIndex)
            Case TaoMember.HASIRA
                ReDim Preserve g_colm(3, MaxIndex)
            Case TaoMember.EWALL
                ReDim Preserve g_ewall(3, MaxIndex)
            Case TaoMember.EBALC
                ReDim Preserve g_ebalc(3, MaxIndex)
            Case TaoMember.EBALC3
                ReDim Preserve g_e3balc(3, MaxIndex)
            Case TaoMember.EYANE
                ReDim Preserve g_eyane(3, MaxIndex)
            Case TaoMember.EYANE3
                ReDim Preserve g_e3yane(3, MaxIndex)
            Case TaoMember.KABE
                ReDim Preserve g_wall(3, MaxIndex)
            Case TaoMember.INWALL
                ReDim Preserve g_inwall(3, MaxIndex)
            Case TaoMember.TESURI
                ReDim Preserve g_tesuri(3, MaxIndex)

            Case TaoMember.TUMAKABE
                ReDim Preserve g_hojyokabe(4, MaxIndex)

            Case TaoMember.EV
                ReDim Preserve g_ev(3, MaxIndex)
            Case TaoMember.YANEMEN
                ReDim Preserve g_yanemen(3, MaxIndex)
            ' HARI and FG share the girder array.
            Case TaoMember.HARI, TaoMember.FG
                ReDim Preserve g_gerd(4, MaxIndex)
            Case TaoMember.WLOAD
                ReDim Preserve g_wload(4, MaxIndex)
            Case TaoMember.PLOAD
                ReDim Preserve g_pload(4, MaxIndex)
            Case TaoMember.TEMPLINE
                ReDim Preserve g_templine(4, MaxIndex)
            Case TaoMember.TEMPPOINT
                ReDim Preserve g_temppoint(4, MaxIndex)
            Case TaoMember.PEWALL
                ReDim Preserve g_pewall(3, MaxIndex)
            Case TaoMember.GOUSEI3
                ReDim Preserve g_gousei3(3, MaxIndex)
            Case TaoMember.GOUSEI
                ReDim Preserve g_gousei(3, MaxIndex)
            Case TaoMember.KAIDAN
                ReDim Preserve g_kaidan(3, MaxIndex)
            Case TaoMember.KAIDAN3
                ReDim Preserve g_kaidan3(3, MaxIndex)
            Case TaoMember.YUKA
                ReDim Preserve g_yuka(4, MaxIndex)
            Case TaoMember.YUKA3
                ReDim Preserve g_3yuka(4, MaxIndex)
            Case TaoMember.BALC
                ReDim Preserve g_balc(3, MaxIndex)
            Case TaoMember.BALC3
                ReDim Preserve g_3balc(3, MaxIndex)
            Case TaoMember.YANE
                ReDim Preserve g_yane(3, MaxIndex)
            Case TaoMember.YANE3
                ReDim Preserve g_3yane(3, MaxIndex)
            Case TaoMember.MOYA
                ReDim Preserve g_moya(3, MaxIndex)
            Case TaoMember.TUKA
                ReDim Preserve g_tuka(3, MaxIndex)
            Case TaoMember.RCHARI
                ReDim Preserve g_rchari(1, MaxIndex)
            Case TaoMember.RCHASIRA
                ReDim Preserve g_rchasira(1, MaxIndex)
            Case TaoMember.ZONING
                ReDim Preserve g_zoning(0, MaxIndex)
            Case TaoMember.NOKIKOUBAI
                ReDim Preserve g_nokipoly(3, MaxIndex)
        End Select

    End Sub
#Region "taorectmember"
#Region "sub：:TaoColm"
    '********************************************************************************
    '        
    '********************************************************************************
    ''' <summary>
    ''' TaoColmに指定データを読み込みセット（ArrayListへも位置設定を行う)
    ''' </summary>
    ''' <param name="mem">メンバーキーarray</param>
    ''' <param name="data">データ配列</param>
    ''' <remarks></remarks>
    Public Sub TaoColmMemberDataSet(ByVal mem As TaoMember, ByVal data As String, ByRef g_mem(,) As TaoColm)
        If data = "" Then
            Return
        End If

        Dim strarray As String()
        Dim taomem As TaoColm
        Dim kaimem As Integer
        ' One entry per line; blank lines are skipped below.
        strarray = Split(data, vbCrLf)
        Dim i, j As Integer
        Dim firstkai As Integer
        ' One object is reused as the output for every line's parse.
        taomem = New TaoColm
        firstkai = g_MemberProp(mem).FirstKai
        For j = 0 To strarray.Length - 1
            If strarray(j) <> "" Then
                ' The parse returns the 1-based entry number and sets kaimem to the floor.
                i = Para2taoColmMember(strarray(j), taomem, kaimem)
                i = i - 1
                ' Grows the entry dimension when the index is past the end. For example, with no
                ' slots and entry 3, i is 2, so the array is resized to slots 0 to 2.
                If i >= g_mem.GetLength(1) Then
                    TaoMemberPreserveDim(mem, i)
                End If
                ' The row is the floor minus FirstKai, so the floor must lie within FirstKai and
                ' FirstKai plus the row count minus 1.
                g_mem(kaimem - firstkai, i) = taomem
                ' Records the point in the floor's X and Y lists, which are indexed by floor
                ' number 0 to 4.
                PosDataSet(kaimem, taomem.Pos)
            End If
        Next
    End Sub
    ''' <summary>
    ''' taoLoadMemberに指定データを読み込みセット（ArrayListへも位置設定を行う)
    ''' </summary>
    ''' <param name="mem">メンバーキーarray</param>
    ''' <param name="data">データ配列</param>
    ''' <remarks></remarks>
    Public Sub TaoLoadMemberDataSet(ByVal mem As TaoMember, ByVal data As String, ByRef g_mem(,) As TaoLoadMember)
        If data = "" Then
            Return
        End If
        Dim strarray As String()
        Dim taomem As TaoLoadMember
        Dim kaimem As Integer
        Dim g_memindex As Integer
        strarray = Split(data, vbCrLf)
        Dim i, j As Integer
        Dim firstkai As Integer
        firstkai = g_MemberProp(mem).FirstKai
        For j = 0 To strarray.Length - 1
            If strarray(j) <> "" Then
                ' The member is passed along so that older data can have A rescaled.
                i = Para2taoLoadMember(strarray(j), taomem, kaimem, mem)
                i = i - 1
                If i >= g_mem.GetLength(1) Then
                    TaoMemberPreserveDim(mem, i)
                End If
                ' Row from floor number, as in TaoColmMemberDataSet.
                g_memindex = kaimem - firstkai
                g_mem(g_memindex, i) = taomem
                ' Both end points go into the floor's coordinate lists.
                PosDataSet(kaimem, taomem.Pos1)
                PosDataSet(kaimem, taomem.Pos2)
            End If
        Next
    End Sub
    ''' <summary>
    ''' TaoRectMemberに指定データを読み込みセット（ArrayListへも位置設定を行う)
    ''' </summary>
    ''' <param name="mem">メンバーキーarray</param>
    ''' <param name="data">データ配列</param>
    ''' <remarks></remarks>
    Public Sub TaoRectMemberDataSet(ByVal mem As TaoMember, ByVal data As String, ByRef g_mem(,) As TaoRectMember)
        If data = "" Then Return

        Dim strarray As String()
        Dim taomem As TaoRectMember
        Dim kaimem As Integer
        Dim g_memindex As Integer
        strarray = Split(data, vbCrLf)
        Dim i, j As Integer
        Dim firstkai As Integer
        firstkai = g_MemberProp(mem).FirstKai
        For j = 0 To strarray.Length - 1
            If strarray(j) <> "" Then
                ' Same steps as the line reader, for rectangle entries.
                i = Para2taoRectMember(strarray(j), taomem, kaimem, mem)
                i = i - 1
                If i >= g_mem.GetLength(1) Then
                    TaoMemberPreserveDim(mem, i)
                End If
                ' The row is the floor minus FirstKai; both corners are recorded.
                g_memindex = kaimem - firstkai
                g_mem(g_memindex, i) = taomem
                PosDataSet(kaimem, taomem.Pos1)
                PosDataSet(kaimem, taomem.Pos2)
            End If
        Next
    End Sub
    ''' <summary>
    ''' TaoPolyLoadに指定データを読み込みセット（ArrayListへも位置設定を行う)
    ''' </summary>
    ''' <param name="mem">メンバーキーarray</param>
    ''' <param name="data">データ配列</param>
    ''' <remarks></remarks>
    Public Sub TaoPolyMemberDataSet(ByVal mem As TaoMember, ByVal data As String, ByRef g_mem(,) As TaoPolyLoad)

        If data = "" Then
            Return
        End If

        Dim strarray As String()
        Dim kaimem, g_memindex As Integer
        Dim basekai As Integer = g_MemberProp(mem).FirstKai
        Dim i, j As Integer
        ' A single polygon object receives each parsed line.
        Dim tao3poly As New TaoPolyLoad
        strarray = Split(data, vbCrLf)
        For j = 0 To strarray.Length - 1
            If strarray(j) <> "" Then
                ' A line whose polygon has zero area comes back as -1.
                i = Para2taoPolyLoadMember(strarray(j), tao3poly, kaimem, mem)
                ' Only lines with an entry number above 0 are stored, so zero-area polygons are
                ' dropped.
                If i > 0 Then
                    i = i - 1
                    If i >= g_mem.GetLength(1) Then
                        TaoMemberPreserveDim(mem, i)
                    End If
                    ' The row is the floor minus FirstKai, as for the other member kinds.
                    g_memindex = kaimem - basekai
                    g_mem(g_memindex, i) = tao3poly
                    ' Every vertex is recorded in the floor's coordinate lists.
                    PosDataSet(kaimem, tao3poly.pos)
                End If
            End If
        Next
    End Sub

    ''' <summary>
    ''' <paramref name="para"/>を"," セパレートでsplitし、<paramref name="mem"/>の各項目にセット。
    ''' </summary>
    ''' <param name="para"></param>
    ''' <param name="mem"></param>
    ''' <param name="kaino"></param>
    ''' <returns></returns>
    Public Function Para2taoColmMember(ByVal para As String, ByRef mem As TaoColm, ByRef kaino As Integer) As Integer
        ' An empty line gives -1 and leaves kaino and mem unchanged.
        If para = "" Then
            Return -1
        End If
        Dim splitdata As String()
        ' Field 0 is the floor and field 1 the 1-based entry number, as the save routines write
        ' them. For example, fields 2, 3, a, b give kaino 2, entry 3 and member data {a, b}.
        splitdata = Split(para, PARASEP)
        kaino = taoCInt(splitdata(0))
        Dim lastno As Integer
        lastno = taoCInt(splitdata(1))
        Dim targetdata As String()
        targetdata = splitdata
        ' The two removals drop the floor and entry fields, leaving only member data.
        StringArrayRemove(targetdata, 0)
        StringArrayRemove(targetdata, 0)
        ' The member is built from the remaining fields; the entry number is returned for
        ' placement.
        mem = MaketaoColmMember(targetdata)
        Return lastno
    End Function

    ''' <summary>
    ''' String積載　リマブ版
    ''' </summary>
    ''' <param name="para"></param>
    ''' <param name="memload"></param>
    ''' <param name="kaino"></param>
    ''' <returns></returns>
    Public Function Para2taoLoadMember(ByVal para As String, ByRef memload As TaoLoadMember, ByRef kaino As Integer, ByVal mem As TaoMember) As Integer
        If para = "" Then
            Return -1
        End If
        Dim splitdata As String()
        splitdata = Split(para, PARASEP)
        kaino = taoCInt(splitdata(0))
        Dim lastno As Integer
        lastno = taoCInt(splitdata(1)) '数字以外ででエラー240-> あり東北補正
        Dim targetdata As String()
        targetdata = splitdata
        StringArrayRemove(targetdata, 0)
        StringArrayRemove(targetdata, 0)
        ' The load member is built from the fields after the floor and entry number.
        memload = MaketaoLoadMember(targetdata)
        ' g_tao4data is False when ProjFileAppTag found no [Project] section. Such data has its A
        ' value passed through Tao3LoadA.
        If g_tao4data = False Then 'scaleの読み込み
            memload.A = Tao3LoadA(mem, memload.A)
        End If
        Return lastno
    End Function

#End Region
    '********************************************************************************
    'Version3.0データ項目の復元 データベースとスケールの違い 2013/03/01
    '********************************************************************************
    Friend Function Tao3LoadA(ByVal mem As TaoMember, ByVal paraa As Single) As Single
        ' Only the listed members are adjusted; all others return A unchanged.
        Select Case mem
            Case TaoMember.WLOAD, TaoMember.KABE, TaoMember.TUMAKABE _
                    , TaoMember.PLOAD, TaoMember.INWALL, TaoMember.THUKAB, TaoMember.TUKA, TaoMember.HASIRA, TaoMember.RCHASIRA, TaoMember.RCARI, TaoMember.RCHARI
                ' For listed members, A above 100 becomes 1.0. For example, 150 gives 1.0, while
                ' 100 and 0.8 stay as they are.
                If paraa > 100.0 Then
                    Return 1.0
                Else
                    Return paraa
                End If
            Case Else
                Return paraa
        End Select
    End Function

#Region "sub：:TaoRectMember"

    Public Function Para2taoRectMember(ByVal para As String, ByRef memrect As TaoRectMember, ByRef kaino As Integer, ByVal mem As TaoMember) As Integer
        If para = "" Then
            Return -1
        End If
        Dim splitdata As String()
        splitdata = Split(para, PARASEP)
        kaino = taoCInt(splitdata(0))
        Dim lastno As Integer
        lastno = taoCInt(splitdata(1)) '数字以外ででエラー240-> あり東北補正
        Dim targetdata As String()
        targetdata = splitdata
        StringArrayRemove(targetdata, 0)
        StringArrayRemove(targetdata, 0)
        ' Same layout as the other parsers: floor, entry number, then member fields.
        memrect = MakeRectMember(targetdata)
        ' Older data gets the same A adjustment as load members.
        If g_tao4data = False Then 'scaleの読み込み
            memrect.A = Tao3LoadA(mem, memrect.A)
        End If
        Return lastno
    End Function
    ''' <summary>
    ''' String積載　リマブ版
    ''' </summary>
    ''' <param name="para"></param>
    ''' <param name="mempoly"></param>
    ''' <param name="kaino"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Function Para2taoPolyLoadMember(ByVal para As String, ByRef mempoly As TaoPolyLoad, ByRef kaino As Integer, ByVal mem As TaoMember) As Integer
        If para = "" Then
            Return -1
        End If
        Dim splitdata As String()
        splitdata = Split(para, PARASEP)
        kaino = taoCInt(splitdata(0))
        Dim lastno As Integer
        lastno = taoCInt(splitdata(1)) '数字以外ででエラー240-> あり東北補正
        Dim targetdata As String()
        targetdata = splitdata
        StringArrayRemove(targetdata, 0)
        StringArrayRemove(targetdata, 0)
        ' Polygon built from the remaining fields.
        mempoly = MakeTaoPolymember(targetdata)
        ' A zero area means no usable polygon, and the caller skips the line.
        If mempoly.Area = 0 Then
            Return -1
        End If
        Return lastno
    End Function

#End Region

#Region "_____________部材座標経緯データ処理関数設定________________"
    '********************************************************************************
    'Version3　到達座標ポイントの設定
    'g_posxarray(kaino, )にListBoxを設定　posdata(座標値）位置設定
    '********************************************************************************
    Friend Sub PosDataDim()
        ' Five lists each for X and Y, indexes 0 to 4, indexed directly by floor number.
        ReDim g_posxarray(4)
        ReDim g_posyarray(4)
        Dim i As Integer
        ' Each floor gets new empty lists, dropping earlier values.
        For i = 0 To 4
            g_posxarray(i) = New List(Of Single)
            g_posyarray(i) = New List(Of Single)
        Next
    End Sub
    ''' <summary>
    ''' 第ｋ階の座標データを設定
    ''' </summary>
    ''' <param name="kaino"></param>
    ''' <param name="pos"></param>
    ''' <remarks></remarks>
    Public Sub PosDataSet(ByVal kaino As Integer, ByVal pos As PointF)
        ' A point with a zero X or Y is ignored, since zero marks an unused slot throughout this
        ' module.
        If pos.X = 0 Or pos.Y = 0 Then
            Return
        End If
        'まず座標のOBJECTがあるかチェック
        If g_posxarray(kaino).Contains(pos.X) = False Then
            g_posxarray(kaino).Add(pos.X)
        End If
        If g_posyarray(kaino).Contains(pos.Y) = False Then
            g_posyarray(kaino).Add(pos.Y)
        End If
    End Sub
    ''' <summary>
    ''' PointF配列　pos(i)を一つづつ読み第kaino階の座標データに設定
    ''' </summary>
    ''' <param name="kaino"></param>
    ''' <param name="pos"></param>
    ''' <remarks></remarks>
    Public Sub PosDataSet(ByVal kaino As Integer, ByVal pos As PointF())
        Dim i As Integer
        ' Records each vertex in turn under the same floor.
        For i = 0 To pos.Length - 1
            PosDataSet(kaino, pos(i))
        Next
    End Sub
    '********************************************************************************
    'Version3　到達座標ポイントの設定
    'g_posxarray(kaino, )にListBoxを設定　posdata(座標値）位置設定
    '********************************************************************************
    ''' <summary>
    ''' 第kaino階の全ての部材に対して座標データをプロジェクトデータから引き出す
    ''' </summary>
    ''' <param name="kaino"></param>
    ''' <remarks>ＮＯ０を指定した場合は、全てを行う</remarks>
    Public Sub PosDataArraySet(Optional ByVal kaino As Integer = 0)
        Dim sk, ek, i As Integer
        Dim mems As TaoMember()
        Dim keystr As TaoMemberType()
        ' With 0, all lists are rebuilt for floors 1 to g_totalkaisuu + 1. For example, 2 floors
        ' scan floors 1 to 3, which must stay within the list indexes 0 to 4.
        If kaino = 0 Then
            PosDataDim() '全てリセツト
            sk = 1
            ek = g_totalkaisuu + 1
        Else
            ' A single floor has only its own two lists replaced before rescanning.
            g_posxarray(kaino) = New List(Of Single)
            g_posyarray(kaino) = New List(Of Single)
            sk = kaino
            ek = kaino
        End If
        ' Every draw tool is scanned. Values are appended in scan order; unlike TaoMemberRead,
        ' this routine does not sort them.
        keystr = {TaoMemberType.POINT, TaoMemberType.LINE, TaoMemberType.RECT, TaoMemberType.LINERECT, TaoMemberType.POLY}
        For i = 0 To keystr.Length - 1
            ' Members whose draw tool matches the current kind.
            mems = MemberTypeList(keystr(i))
            Select Case keystr(i)
                Case TaoMemberType.LINE, TaoMemberType.LINERECT
                    LineTypePosSet(mems, sk, ek)
                Case TaoMemberType.RECT
                    RectTypePosSet(mems, sk, ek)
                Case TaoMemberType.POINT
                    PointTypePosSet(mems, sk, ek)
                Case TaoMemberType.POLY
                    PolyTypePosSet(mems, sk, ek)
            End Select
        Next
    End Sub
    ''' <summary>
    ''' TaoloadMemberのmem()にpos座標データが入っている場合<paramref name="sk"/> ～ek
    ''' 階の座標データを復元する。
    ''' </summary>
    ''' <param name="mem"></param>
    ''' <param name="sk"></param>
    ''' <param name="ek"></param>
    ''' <remarks></remarks>
    Private Sub LineTypePosSet(ByVal mem As TaoMember(), ByVal sk As Integer, ByVal ek As Integer)
        Dim memberdata As TaoLoadMember(,)
        ' Each member's array is read once, then scanned for every floor from sk to ek.
        For i As Integer = 0 To mem.Length - 1
            memberdata = LoadMemberData(mem(i))
            For j As Integer = sk To ek
                LoadMemerPosSet(mem(i), memberdata, j)
            Next
        Next
    End Sub
    ''' <summary>
    ''' member[kaino,index]が存在すれば、pos,pos2座標データをセット
    ''' </summary>
    ''' <param name="mem"></param>
    ''' <param name="lmem"></param>
    ''' <param name="kaino"></param>
    ''' <remarks></remarks>
    Private Sub LoadMemerPosSet(ByVal mem As TaoMember, ByVal lmem As TaoLoadMember(,), ByVal kaino As Integer)
        Dim fkai As Integer 'kaino
        Dim datacount, j As Integer
        Dim pos1, pos2 As PointF
        ' A member with no array adds nothing.
        If lmem Is Nothing Then
            Return 'NOTHING
        End If
        fkai = g_MemberProp(mem).FirstKai
        ' Row index for the floor, counted from the member's FirstKai.
        datacount = kaino - fkai
        ' Floors below the member's FirstKai and above its last row have no row.
        If datacount < 0 OrElse datacount > UBound(lmem, 1) Then
            Return
        End If
        ' Every slot on the row is checked.
        For j = 0 To UBound(lmem, 2)
            pos1 = lmem(datacount, j).Pos1
            ' An empty slot is skipped and the scan goes on, unlike the save and search routines,
            ' which stop at the first empty slot.
            If pos1.X = 0 Then
                Continue For
            End If
            pos2 = lmem(datacount, j).Pos2

            PosDataSet(kaino, pos1)
            PosDataSet(kaino, pos2)
        Next
    End Sub

    ''' <summary>
    ''' TaoColm点名と座標が利入力の場合の座標値復元Sub
    ''' </summary>
    ''' <param name="mem"></param>
    ''' <param name="sk"></param>
    ''' <param name="ek"></param>
    ''' <remarks>Colm部材</remarks>
    Private Sub PointTypePosSet(ByVal mem As TaoMember(), ByVal sk As Integer, ByVal ek As Integer)
        Dim memberdata As TaoColm(,)
        For i As Integer = 0 To mem.Length - 1
            memberdata = ColmMemberData(mem(i))
            For j As Integer = sk To ek
                ColmMemberPosSet(mem(i), memberdata, j)
            Next
        Next
    End Sub
    Private Sub ColmMemberPosSet(ByVal mem As TaoMember, ByVal cmem As TaoColm(,), ByVal kaino As Integer)
        Dim fkai, datacount, j As Integer
        Dim pos As PointF
        fkai = g_MemberProp(mem).FirstKai 'kaino
        datacount = kaino - fkai
        ' Floors outside the member's rows add nothing.
        If datacount < 0 OrElse datacount > UBound(cmem, 1) Then
            Return
        End If
        ' Each filled point on the floor's row is recorded; empty slots are skipped.
        For j = 0 To UBound(cmem, 2)  'datacount
            pos = cmem(datacount, j).Pos
            If pos.X = 0 Then
                Continue For
            End If
            PosDataSet(kaino, pos)
        Next
    End Sub
    Private Sub RectTypePosSet(ByVal mem As TaoMember(), ByVal sk As Integer, ByVal ek As Integer)
        Dim memberdata As TaoRectMember(,)
        For i As Integer = 0 To mem.Length - 1
            memberdata = RectMemberData(mem(i))
            For j As Integer = sk To ek
                RectMemberPosSet(mem(i), memberdata, j)
            Next
        Next
    End Sub
    Private Sub RectMemberPosSet(ByVal mem As TaoMember, ByVal rmem As TaoRectMember(,), ByVal kaino As Integer)
        Dim fkai, datacount, j As Integer
        Dim pos1, pos2 As PointF
        fkai = g_MemberProp(mem).FirstKai 'kaino
        datacount = kaino - fkai
        ' Floors outside the member's rows add nothing.
        If datacount < 0 OrElse datacount > UBound(rmem, 1) Then
            Return
        End If
        For j = 0 To UBound(rmem, 2)
            pos1 = rmem(datacount, j).Pos1
            ' A slot with first corner X = 0 is skipped and the scan continues.
            If pos1.X = 0 Then
                Continue For
            End If
            pos2 = rmem(datacount, j).Pos2
            PosDataSet(kaino, pos1)
            PosDataSet(kaino, pos2)
        Next
    End Sub
    Private Sub PolyTypePosSet(ByVal mem As TaoMember(), ByVal sk As Integer, ByVal ek As Integer)
        Dim memberdata As TaoPolyLoad(,)
        For i As Integer = 0 To mem.Length - 1
            memberdata = PolyMemberData(mem(i))
            For j As Integer = sk To ek
                PolyMemberPosSet(mem(i), memberdata, j)
            Next
        Next
    End Sub
    Private Sub PolyMemberPosSet(ByVal mem As TaoMember, ByVal pmem As TaoPolyLoad(,), ByVal kaino As Integer)
        Dim fkai, datacount, j As Integer
        Dim pos As PointF()
        fkai = g_MemberProp(mem).FirstKai
        datacount = kaino - fkai
        ' Floors outside the member's rows add nothing.
        If datacount < 0 OrElse datacount > UBound(pmem, 1) Then
            Return
        End If
        For j = 0 To UBound(pmem, 2) 'datacount　2015/12 Ubound(0)をLoop回数として採用確定
            ' Zero-area slots are skipped rather than ending the row.
            If pmem(datacount, j).Area = 0 Then
                Continue For
            End If
            ' Every vertex of the polygon is recorded.
            pos = pmem(datacount, j).pos
            PosDataSet(kaino, pos)
        Next
    End Sub
#End Region
#End Region


    Friend Function FinishKeys() As String
        ' Eleven finish-load keys, indexes 0 to 10.
        Dim pkeys(10) As String
        pkeys(0) = KEY_ROOF
        pkeys(1) = KEY_FLOR
        pkeys(2) = KEY_BALC
        pkeys(3) = KEY_WALL
        pkeys(4) = KEY_INWALL
        pkeys(5) = KEY_CEILING
        pkeys(6) = KEY_WLOAD
        pkeys(7) = KEY_PLOAD
        pkeys(8) = KEY_MEMLOAD
        pkeys(9) = KEY_MIXGIRD
        pkeys(10) = KEY_MIXCOLM

        ' Joined with commas:
        ' "ROOF,FLOR,BALC,WALL,INWALL,CEILING,WLOAD,PLOAD,MEMLOAD,MIXGIRD,MIXCOLM".
        Return Join(pkeys, DBSEP)
    End Function
    ''' <summary>
    ''' フォルダー名の取得
    ''' </summary>
    ''' <param name="title"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Function GetFolder(ByVal title As String, Optional ByVal SelectedPath As String = "") As String
        'フォルダダイヤログオブジェクト
        Dim fldr_d As New System.Windows.Forms.FolderBrowserDialog
        Dim ret As DialogResult
        Dim titledata As String
        'ダイヤログの表示
        titledata = title
        ' An empty title is replaced by the default prompt.
        If titledata = "" Then
            titledata = "フォルダを指定してください。"
        End If
        fldr_d.Description = titledata
        ' Starts at C:\ when no path is given or the given folder does not exist.
        If SelectedPath = "" Then
            fldr_d.SelectedPath = "C:\"
        ElseIf zenteNix.taofilesys.DirExist(SelectedPath) = True Then
            fldr_d.SelectedPath = SelectedPath
        Else
            fldr_d.SelectedPath = "C:\"
        End If
        'フォルダブラウザを表示し、ダイアログボックスの戻り値を取得
        fldr_d.ShowNewFolderButton = True
        Dim dirtitle As String = ""
        ' Shown without an owner form.
        ret = fldr_d.ShowDialog()
        ' Anything but OK returns "".
        If ret = DialogResult.OK Then
            dirtitle = fldr_d.SelectedPath
        End If
        fldr_d.Dispose()

        Return dirtitle
    End Function
    'VER.05 2007 11/04変更
    Friend Function PosXYCount(ByVal kaiindex As Integer, ByVal pos As Single, ByVal xy As Integer) As Integer
        Dim member As TaoMember
        ' kaiindex is 0-based here: the type counters read row kaiindex + 1 - FirstKai, while the
        ' search routines take a floor number.
        Dim memkindex As TaoMember() = MemberKeyIndex()
        'KabePieceMemberなど　追加　2013/02/03
        Dim countindex As Integer
        Dim membercount As Integer
        Dim lastcount As Integer
        lastcount = 0
        ' Members are checked in MemberKeyIndex order, and their counts are added up.
        For countindex = 0 To memkindex.Length - 1
            member = memkindex(countindex)
            Select Case g_MemberProp(member).DrawTool
                Case TaoMemberType.POINT
                    membercount = ColmTypeXYCount(kaiindex, member, pos, xy)
                Case TaoMemberType.LINE
                    membercount = LineTypeXYCounnt(kaiindex, member, pos, xy)
                Case TaoMemberType.LINERECT
                    membercount = LineTypeXYCounnt(kaiindex, member, pos, xy)
                Case TaoMemberType.POLY
                    membercount = PolyTypeXYCount(kaiindex, member, pos, xy)
                Case TaoMemberType.RECT
                    membercount = RectTypeXYCount(kaiindex, member, pos, xy)
            End Select
            '*****************************************************************
            lastcount = lastcount + membercount
            ' Counting stops once the total passes 10, so a larger result only means "more than
            ' 10". For example, counts 6 then 5 give 11, and the remaining members are not
            ' checked.
            If lastcount > 10 Then
                Exit For
            End If
        Next
        Return lastcount
    End Function
    '*************************************************************************************************************
    'PosXYCount
    ''' <summary>
    ''' POLY部材のxyで座標指定した場合の該当する座標数を戻す
    ''' </summary>
    ''' <param name="kaiindex"></param>
    ''' <param name="mem"></param>
    ''' <param name="pos"></param>
    ''' <param name="xy"></param>
    ''' <returns></returns>
    Friend Function PolyTypeXYCount(ByVal kaiindex As Integer, ByVal mem As TaoMember, ByVal pos As Single, ByVal xy As Integer) As Integer
        Dim pmem As TaoPolyLoad(,) = PolyMemberData(mem)
        Dim fkai As Integer
        Dim lowerKai As Integer
        Dim lastcount As Integer
        Dim Maxdata As Integer
        Dim pointnum As Integer
        Dim ppos As PointF
        Dim resultxy As Integer
        If pmem Is Nothing Then
            Return 0 'NOTHING
        End If
        fkai = g_MemberProp(mem).FirstKai
        ' For example, kaiindex 0 with FirstKai 1 reads row 0.
        lowerKai = kaiindex + 1 - fkai  'dindex
        ' Floors this member does not reach count as 0.
        If lowerKai < 0 OrElse lowerKai > UBound(pmem, 1) Then
            Return 0 '該当階なし
        End If
        lastcount = 0
        '部材数 
        Maxdata = pmem.GetLength(1) - 1
        For kabebunno As Integer = 0 To Maxdata
            ' A zero-area slot ends the floor's entries.
            If pmem(lowerKai, kabebunno).Area = 0 Then
                Exit For
            End If
            ' Each vertex is compared against pos.
            pointnum = pmem(lowerKai, kabebunno).pos.Count
            For i As Integer = 0 To pointnum - 1
                ppos = pmem(lowerKai, kabebunno).pos(i)
                ' xy 1 compares X and xy 2 compares Y; any other value counts nothing.
                ' SingleCompare giving 0 counts as a match.
                Select Case xy
                    Case 1
                        resultxy = SingleCompare(pos, ppos.X)
                        If resultxy = 0 Then
                            lastcount = lastcount + 1
                        End If
                    Case 2
                        resultxy = SingleCompare(pos, ppos.Y)
                        If resultxy = 0 Then
                            lastcount = lastcount + 1
                        End If
                End Select
            Next
            ' Stops once more than 10 matches are found, the same limit PosXYCount uses.
            If lastcount > 10 Then
                Exit For
            End If
        Next
        Return lastcount
    End Function
    ''' <summary>
    ''' Rect指定　TaoRectMemberのmemberについてdataをsearchしkaino以下の
    ''' posがdataと一致した数を戻す
    ''' </summary>
    ''' <param name="kaiindex"></param>
    ''' <param name="mem"></param>
    ''' <param name="pos"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Friend Function RectTypeXYCount(ByVal kaiindex As Integer, ByVal mem As TaoMember, ByVal pos As Single, ByVal xy As Integer) As Integer
        Dim rectmem As TaoRectMember(,) = RectMemberData(mem)
        Dim fkai As Integer
        Dim lowerKai As Integer
        Dim lastcount As Integer
        Dim Maxdata As Integer
        Dim pos1, pos2 As PointF
        Dim resultxy As Integer
        If rectmem Is Nothing Then
            Return 0 'NOTHING
        End If
        fkai = g_MemberProp(mem).FirstKai
        ' Same 0-based floor index as the other counters.
        lowerKai = kaiindex + 1 - fkai  'dindex
        If lowerKai < 0 OrElse lowerKai > UBound(rectmem, 1) Then
            Return 0 '該当階なし
        End If
        lastcount = 0
        '部材数 
        Maxdata = rectmem.GetLength(1) - 1
        For kabebunno As Integer = 0 To Maxdata
            ' Both corners are compared, so a rectangle whose two corners share the value counts
            ' twice.
            With rectmem(lowerKai, kabebunno)
                pos1 = .Pos1
                If pos1.X = 0 Then
                    Exit For
                End If
                pos2 = .Pos2
                ' xy 1 compares X values and xy 2 compares Y values of both corners.
                Select Case xy
                    Case 1
                        resultxy = SingleCompare(pos, pos1.X)
                        If resultxy = 0 Then
                            lastcount = lastcount + 1
                        End If
                        resultxy = SingleCompare(pos, pos2.X)
                        If resultxy = 0 Then
                            lastcount = lastcount + 1
                        End If
                    Case 2
                        resultxy = SingleCompare(pos, pos1.Y)
                        If resultxy = 0 Then
                            lastcount = lastcount + 1
                        End If
                        resultxy = SingleCompare(pos, pos2.Y)
                        If resultxy = 0 Then
                            lastcount = lastcount + 1
                        End If
                End Select
            End With
            If lastcount > 10 Then
                Exit For
            End If
        Next
        Return lastcount
    End Function
    ''' <summary>
    ''' Line指定　TaoLoadMemberのmemberについてdataをsearchしkaino以下の
    ''' posがdataと一致した数を戻す
    ''' </summary>
    ''' <param name="kaiindex"></param>
    ''' <param name="mem"></param>
    ''' <param name="pos"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Friend Function LineTypeXYCounnt(ByVal kaiindex As Integer, ByVal mem As TaoMember, ByVal pos As Single, ByVal xy As Integer) As Integer
        Dim loadmem As TaoLoadMember(,) = LoadMemberData(mem)
        Dim fkai As Integer
        Dim lowerKai As Integer
        Dim lastcount As Integer
        Dim Maxdata As Integer 'Object陣列
        Dim pos1, pos2 As PointF
        Dim resultxy As Integer
        If loadmem Is Nothing Then
            Return 0 'NOTHING
        End If
        fkai = g_MemberProp(mem).FirstKai
        ' Row from the 0-based floor index, as in the other counters.
        lowerKai = kaiindex + 1 - fkai  'dindex
        If lowerKai < 0 OrElse lowerKai > UBound(loadmem, 1) Then
            Return 0 '該当階なし
        End If
        lastcount = 0
        '部材数 
        Maxdata = loadmem.GetLength(1) - 1
        For kabebunno As Integer = 0 To Maxdata
            With loadmem(lowerKai, kabebunno)
                pos1 = .Pos1
                ' A slot with first point X = 0 ends the floor's entries.
                If pos1.X = 0 Then
                    Exit For
                End If
                pos2 = .Pos2

                Select Case xy
                    Case 1
                        resultxy = SingleCompare(pos, pos1.X)
                        If resultxy = 0 Then
                            lastcount = lastcount + 1
                        End If
                        resultxy = SingleCompare(pos, pos2.X)
                        If resultxy = 0 Then
                            lastcount = lastcount + 1
                        End If
                    Case 2
                        resultxy = SingleCompare(pos, pos1.Y)
                        If resultxy = 0 Then
                            lastcount = lastcount + 1
                        End If
                        resultxy = SingleCompare(pos, pos2.Y)
                        If resultxy = 0 Then
                            lastcount = lastcount + 1
                        End If
                End Select
            End With
            If lastcount > 10 Then
                Exit For
            End If
        Next
        Return lastcount
    End Function
    ''' <summary>
    ''' Colm指定　TaoLoadColmのmemberについてdataをsearchしkaino以下の
    ''' posがdataと一致した数を戻す
    ''' </summary>
    ''' <param name="kaiindex"></param>
    ''' <param name="mem"></param>
    ''' <param name="pos"></param>
    ''' <param name="xy"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Friend Function ColmTypeXYCount(ByVal kaiindex As Integer, ByVal mem As TaoMember, ByVal pos As Single, ByVal xy As Integer) As Integer
        Dim loadmem As TaoColm(,) = ColmMemberData(mem)
        Dim fkai As Integer
        Dim lowerKai As Integer
        Dim lastcount As Integer
        Dim Maxdata As Integer 'Object陣列
        Dim ppos As PointF
        Dim resultxy As Integer
        If loadmem Is Nothing Then
            Return 0 'NOTHING
        End If
        fkai = g_MemberProp(mem).FirstKai
        ' Same row calculation as the other counters.
        lowerKai = kaiindex + 1 - fkai  'dindex
        If lowerKai < 0 OrElse lowerKai > UBound(loadmem, 1) Then
            Return 0 '該当階なし
        End If
        lastcount = 0
        '部材数 
        Maxdata = loadmem.GetLength(1) - 1
        ' One point per entry, so each entry adds at most 1.
        For kabebunno As Integer = 0 To Maxdata
            ppos = loadmem(lowerKai, kabebunno).Pos
            If ppos.X = 0 Then
                Exit For
            End If
            Select Case xy
                Case 1
                    resultxy = SingleCompare(pos, ppos.X)
                    If resultxy = 0 Then
                        lastcount = lastcount + 1
                    End If
                Case 2
                    resultxy = SingleCompare(pos, ppos.Y)
                    If resultxy = 0 Then
                        lastcount = lastcount + 1
                    End If
            End Select
            If lastcount > 10 Then
                Exit For
            End If
        Next
        Return lastcount
    End Function
    ''' <summary>
    ''' 全部材についてdataをsearchしkaino以下の
    ''' posがdataと一致した部材一覧を戻す
    ''' </summary>
    ''' <param name="kaino"></param>
    ''' <param name="pos"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Friend Function PosXYSearch(ByVal kaino As Integer, ByVal pos As Single, ByVal xy As Integer) As String
        Dim mem As TaoMember
        Dim memkindex As TaoMember()
        Dim poslist As String = ""
        ' One string per member that has matches.
        Dim memplist(-1) As String
        Dim memplistcount As Integer = 0
        'KabePieceMemberなど　追加　2013/02/03
        Dim countindex As Integer
        memkindex = MemberKeyIndex()
        ' Members are searched in MemberKeyIndex order.
        For countindex = 0 To memkindex.Length - 1
            mem = memkindex(countindex)
            Select Case g_MemberProp(mem).DrawTool
                Case TaoMemberType.POINT
                    poslist = ColmTypeXYSearch(kaino, mem, pos, xy)
                Case TaoMemberType.LINE
                    poslist = LineTypeXYSearch(kaino, mem, pos, xy)
                Case TaoMemberType.LINERECT
                    poslist = LineTypeXYSearch(kaino, mem, pos, xy)
                Case TaoMemberType.POLY
                    poslist = PolyTypeXYSearch(kaino, mem, pos, xy)
                Case TaoMemberType.RECT
                    poslist = RectTypeXYSearch(kaino, mem, pos, xy)
            End Select
            ' Only members with at least one match are added.
            If poslist <> "" Then
                ReDim Preserve memplist(memplistcount)
                memplist(memplistcount) = poslist
                memplistcount = memplistcount + 1
            End If
            ' Stops after five members with matches. The result joins their strings with spaces,
            ' for example "3/2/1 3/4/2 7/1".
            If memplistcount >= 5 Then
                Exit For
            End If
        Next
        ' An empty result means no member has a coordinate equal to pos on that floor.
        Return Join(memplist, " ")
    End Function
    '*************************************************************************************************************
    'PosXYSearch
    ''' <summary>
    ''' POLY部材のxyで座標指定した場合の該当する座標一覧を戻す
    ''' </summary>
    ''' <param name="kaino"></param>
    ''' <param name="mem"></param>
    ''' <param name="pos"></param>
    ''' <param name="xy"></param>
    ''' <returns></returns>
    Friend Function PolyTypeXYSearch(ByVal kaino As Integer, ByVal mem As TaoMember, ByVal pos As Single, ByVal xy As Integer) As String
        Dim pmem As TaoPolyLoad(,) 'POLYのtaomember
        Dim fkai As Integer 'POLYのBASE KAI No
        Dim lowerKai As Integer 'POLYのBASE KAI Index
        Dim memindex As String() = {} 'list
        Dim listcount As Integer
        ' Token format: member enum number / 1-based entry / 1-based vertex. PolyTYpePosChange
        ' takes the vertex number in this form.
        Dim mdata As String = "{0}/{1}/{2}"
        Dim ppos As PointF
        Dim pointnum As Integer
        Dim resultxy As Integer 'SingleCompare
        fkai = g_MemberProp(mem).FirstKai
        ' Floors below the member's first floor return "" before the array is read.
        If fkai > kaino Then
            Return ""
        End If
        pmem = PolyMemberData(mem)
        listcount = 0
        ' Floors above the array's rows, or no array, give an empty list.
        If pmem Is Nothing OrElse kaino - fkai > UBound(pmem, 1) Then
            Return Join(memindex, " ")
        End If
        ' kaino is the floor number and the row is kaino minus FirstKai.
        lowerKai = kaino - fkai  'dindex
        For kabebunno As Integer = 0 To pmem.GetLength(1) - 1
            ' A zero-area slot ends the floor's entries.
            If pmem(lowerKai, kabebunno).Area = 0 Then
                Exit For
            End If
            pointnum = pmem(lowerKai, kabebunno).pos.Count
            For i As Integer = 0 To pointnum - 1
                ppos = pmem(lowerKai, kabebunno).pos(i)
                Select Case xy
                    Case 1
                        resultxy = SingleCompare(pos, ppos.X)
                        If resultxy = 0 Then
                            ReDim Preserve memindex(listcount)
                            ' Entry and vertex numbers are stored 1-based.
                            memindex(listcount) = String.Format(mdata, CInt(mem), kabebunno + 1, i + 1)
                            listcount = listcount + 1
                        End If
                    Case 2
                        resultxy = SingleCompare(pos, ppos.Y)
                        If resultxy = 0 Then
                            ReDim Preserve memindex(listcount)
                            memindex(listcount) = String.Format(mdata, CInt(mem), kabebunno + 1, i + 1)
                            listcount = listcount + 1
                        End If
                End Select
            Next
            ' Checked only after a whole entry, so the list can pass five. For example, 3 matches
            ' and then an entry with 4 more give 7 tokens.
            If listcount >= 5 Then
                Exit For
            End If
        Next
        Return Join(memindex, " ")
    End Function
    ''' <summary>
    ''' Rect指定　TaoRectMemberのmemberについてdataをsearchしkaino以下の
    ''' posがdataと一致した部材一覧を戻す
    ''' </summary>
    ''' <param name="kaino"></param>
    ''' <param name="mem"></param>
    ''' <param name="pos"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Friend Function RectTypeXYSearch(ByVal kaino As Integer, ByVal mem As TaoMember, ByVal pos As Single, ByVal xy As Integer) As String
        Dim rectmem As TaoRectMember(,)
        Dim fkai As Integer
        Dim lowerkai As Integer
        Dim memindex() As String = {}
        Dim listcount As Integer
        ' The third field is 1 or 2, naming the first or second corner as the p argument of
        ' RectTypePosChange expects.
        Dim mstr As String = "{0}/{1}/{2}"
        Dim pos1, pos2 As PointF
        Dim resultxy As Integer
        fkai = g_MemberProp(mem).FirstKai
        ' Floors below FirstKai return "". kaino is a floor number, not a 0-based index.
        If fkai > kaino Then
            Return ""
        End If
        rectmem = RectMemberData(mem)
        listcount = 0
        If rectmem Is Nothing OrElse kaino - fkai > UBound(rectmem, 1) Then
            Return Join(memindex, " ")
        End If
        lowerkai = kaino - fkai 'dindex
        For kabebunno As Integer = 0 To rectmem.GetLength(1) - 1
            pos1 = rectmem(lowerkai, kabebunno).Pos1
            If pos1.X = 0 Then
                Exit For
            End If
            pos2 = rectmem(lowerkai, kabebunno).Pos2
            Select Case xy
                Case 1
                    resultxy = SingleCompare(pos, pos1.X)
                    If resultxy = 0 Then
                        ReDim Preserve memindex(listcount)
                        ' A match on the first corner gives corner number 1; a match on the second
                        ' gives 2.
                        memindex(listcount) = String.Format(mstr, CInt(mem), kabebunno + 1, 1)
                        listcount = listcount + 1
                    End If
                    resultxy = SingleCompare(pos, pos2.X)
                    If resultxy = 0 Then
                        ReDim Preserve memindex(listcount)
                        memindex(listcount) = String.Format(mstr, CInt(mem), kabebunno + 1, 2)
                        listcount = listcount + 1
                    End If
                Case 2
                    resultxy = SingleCompare(pos, pos1.Y)
                    If resultxy = 0 Then
                        ReDim Preserve memindex(listcount)
                        memindex(listcount) = String.Format(mstr, CInt(mem), kabebunno + 1, 1)
                        listcount = listcount + 1
                    End If
                    resultxy = SingleCompare(pos, pos2.Y)
                    If resultxy = 0 Then
                        ReDim Preserve memindex(listcount)
                        memindex(listcount) = String.Format(mstr, CInt(mem), kabebunno + 1, 2)
                        listcount = listcount + 1
                    End If
            End Select
            If listcount >= 5 Then
                Exit For
            End If
        Next
        Return Join(memindex, " ")
    End Function
    ''' <summary>
    ''' Line指定　TaoLoadMemberのmemberについてdataをsearchしkaino以下の
    ''' posがdataと一致した部材一覧を戻す
    ''' </summary>
    ''' <param name="kaino"></param>
    ''' <param name="mem"></param>
    ''' <param name="pos"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Friend Function LineTypeXYSearch(ByVal kaino As Integer, ByVal mem As TaoMember, ByVal pos As Single, ByVal xy As Integer) As String
        Dim loadmem As TaoLoadMember(,)
        Dim listcount As Integer
        Dim fkai, lowerkai As Integer
        Dim memindex() As String = {}
        ' Same token form as for rectangles; the third field picks end point 1 or 2.
        Dim mstr As String = "{0}/{1}/{2}"
        Dim pos1, pos2 As PointF
        Dim resultxy As Integer
        fkai = g_MemberProp(mem).FirstKai
        If fkai > kaino Then
            Return ""
        End If
        loadmem = LoadMemberData(mem)
        listcount = 0
        If loadmem Is Nothing OrElse kaino - fkai > UBound(loadmem, 1) Then
            Return Join(memindex, " ")
        End If
        lowerkai = kaino - fkai 'dindex
        For kabebunno As Integer = 0 To loadmem.GetLength(1) - 1
            pos1 = loadmem(lowerkai, kabebunno).Pos1
            If pos1.X = 0 Then
                Exit For
            End If
            pos2 = loadmem(lowerkai, kabebunno).Pos2
            Select Case xy
                Case 1
                    resultxy = SingleCompare(pos, pos1.X)
                    If resultxy = 0 Then
                        ReDim Preserve memindex(listcount)
                        memindex(listcount) = String.Format(mstr, CInt(mem), kabebunno + 1, 1)
                        listcount = listcount + 1
                    End If
                    resultxy = SingleCompare(pos, pos2.X)
                    If resultxy = 0 Then
                        ReDim Preserve memindex(listcount)
                        memindex(listcount) = String.Format(mstr, CInt(mem), kabebunno + 1, 2)
                        listcount = listcount + 1
                    End If
                Case 2
                    resultxy = SingleCompare(pos, pos1.Y)
                    If resultxy = 0 Then
                        ReDim Preserve memindex(listcount)
                        memindex(listcount) = String.Format(mstr, CInt(mem), kabebunno + 1, 1)
                        listcount = listcount + 1
                    End If
                    resultxy = SingleCompare(pos, pos2.Y)
                    If resultxy = 0 Then
                        ReDim Preserve memindex(listcount)
                        memindex(listcount) = String.Format(mstr, CInt(mem), kabebunno + 1, 2)
                        listcount = listcount + 1
                    End If
            End Select
            If listcount >= 5 Then
                Exit For
            End If
        Next
        Return Join(memindex, " ")
    End Function
    ''' <summary>
    ''' Colm指定　TaoLoadColmのmemberについてdataをsearchしkaino以下の
    ''' posがdataと一致した部材一覧を戻す
    ''' </summary>
    ''' <param name="kaino"></param>
    ''' <param name="mem"></param>
    ''' <param name="pos"></param>
    ''' <param name="xy"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Friend Function ColmTypeXYSearch(ByVal kaino As Integer, ByVal mem As TaoMember, ByVal pos As Single, ByVal xy As Integer) As String
        Dim colmmem As TaoColm(,)
        Dim listcount As Integer
        Dim fkai, lowerkai As Integer
        Dim memindex() As String = {}
        ' Points have no sub-point, so tokens carry only member number and 1-based entry.
        Dim mstr = "{0}/{1}"
        Dim ppos As PointF
        Dim resultxy As Integer
        fkai = g_MemberProp(mem).FirstKai
        If fkai > kaino Then
            Return ""
        End If
        colmmem = ColmMemberData(mem)
        listcount = 0
        If colmmem Is Nothing OrElse kaino - fkai > UBound(colmmem, 1) Then
            Return Join(memindex, " ")
        End If
        lowerkai = kaino - fkai 'dindex
        For kabebunno As Integer = 0 To colmmem.GetLength(1) - 1
            ppos = colmmem(lowerkai, kabebunno).Pos
            If ppos.X = 0 Then
                Exit For
            End If
            Select Case xy
                Case 1
                    resultxy = SingleCompare(pos, ppos.X)
                    If resultxy = 0 Then
                        ReDim Preserve memindex(listcount)
                        ' Entry numbers are 1-based in the token.
                        memindex(listcount) = String.Format(mstr, CInt(mem), kabebunno + 1)
                        listcount = listcount + 1
                    End If
                Case 2
                    resultxy = SingleCompare(pos, ppos.Y)
                    If resultxy = 0 Then
                        ReDim Preserve memindex(listcount)
                        memindex(listcount) = String.Format(mstr, CInt(mem), kabebunno + 1)
                        listcount = listcount + 1
                    End If
            End Select
            If listcount >= 5 Then
                Exit For
            End If
        Next
        Return Join(memindex, " ")
    End Function
    ''' <summary>
    '''  member部材mem(kaiindex,index)　のxy座標<paramref name="xy"/>の点をpos(X,Y)に移動
    ''' </summary>
    ''' <param name="member"></param>
    ''' <param name="kaiindex"></param>
    ''' <param name="index"></param>
    ''' <param name="xy"></param>
    ''' <param name="pos"></param>
    ''' <param name="p">座標番号</param>
    ''' <remarks></remarks>
    Friend Sub PosXYchange(ByVal member As TaoMember, ByVal kaiindex As Integer, ByVal index As Integer, ByVal xy As Single, ByVal pos As Single, ByVal p As Integer)
        ' Dispatches by draw tool. p takes the same 1-based numbering as the third field of the
        ' search tokens; points need no p.
        Select Case g_MemberProp(member).DrawTool
            Case TaoMemberType.POINT
                ColmTypePosChange(member, kaiindex, index, xy, pos)
            Case TaoMemberType.LINE
                LineTypePosChange(member, kaiindex, index, xy, pos, p)
            Case TaoMemberType.LINERECT
                LineTypePosChange(member, kaiindex, index, xy, pos, p)
            Case TaoMemberType.POLY
                PolyTYpePosChange(member, kaiindex, index, xy, pos, p)
            Case TaoMemberType.RECT
                RectTypePosChange(member, kaiindex, index, xy, pos, p)
        End Select
    End Sub
    ''' <summary>
    ''' member(kaiindex,index)のPoly部材をポイント番号p(i)のxy座標をxyで送り値にする
    ''' </summary>
    ''' <param name="member"></param>
    ''' <param name="kaiindex"></param>
    ''' <param name="index"></param>
    ''' <param name="xy"></param>
    ''' <param name="pos"></param>
    ''' <param name="p"></param>
    ''' <remarks></remarks>
    Friend Sub PolyTYpePosChange(ByVal member As TaoMember, ByVal kaiindex As Integer, ByVal index As Integer, ByVal xy As Single, ByVal pos As Single, ByVal p As Integer)
        ' The polygon entry is taken from the member's array, and its vertex array is edited
        ' directly.
        Dim polym As TaoPolyLoad = PolyMemberData(member, kaiindex, index)
        '2015/12追加
        Dim bound As Integer
        ' Last valid vertex index.
        bound = polym.pos.Length - 1
        ' For polygons, p is the point number as listed (counted from 1); values outside the array are ignored.
        p -= 1
        If p < 0 Then
            Return
        End If
        If p > bound Then
            Return
        End If
        ' xy exactly 1.0 sets X; any other value sets Y.
        If xy = 1.0 Then
            polym.pos(p).X = pos
        Else
            polym.pos(p).Y = pos
        End If
    End Sub
    ''' <summary>
    ''' member(kaiindex,index)のRECT部材をP1～p2座標をxyで送り座標にする
    ''' </summary>
    ''' <param name="member"></param>
    ''' <param name="kaiindex"></param>
    ''' <param name="index"></param>
    ''' <param name="xy"></param>
    ''' <param name="pos"></param>
    ''' <param name="p"></param>
    ''' <remarks></remarks>
    Friend Sub RectTypePosChange(ByVal member As TaoMember, ByVal kaiindex As Integer, ByVal index As Integer, ByVal xy As Single, ByVal pos As Single, ByVal p As Integer)
        ' The rectangle is read, one corner coordinate is changed, and the result is written back.
        Dim RectMem As TaoRectMember = RectMemberData(member, kaiindex, index)
        If xy = 1.0 Then
            ' p 1 changes the first corner; any other p changes the second.
            If p = 1 Then
                RectMem.Pos1.X = pos
            Else
                RectMem.Pos2.X = pos
            End If
        Else
            If p = 1 Then
                RectMem.Pos1.Y = pos
            Else
                RectMem.Pos2.Y = pos
            End If
        End If
        ' Writes back through the four-argument setter in taowood4. The coordinate lists are not
        ' updated here.
        taowood4.RectMemberDataSet(member, kaiindex, index, RectMem)
    End Sub
    ''' <summary>
    ''' member(kaiindex,index)のLINEまたはLINERECT部材をP1～p2座標をxyで送り座標にする
    ''' </summary>
    ''' <param name="member"></param>
    ''' <param name="kaiindex"></param>
    ''' <param name="index"></param>
    ''' <param name="xy"></param>
    ''' <param name="pos"></param>
    ''' <param name="p"></param>
    ''' <remarks></remarks>
    Friend Sub LineTypePosChange(ByVal member As TaoMember, ByVal kaiindex As Integer, ByVal index As Integer, ByVal xy As Single, ByVal pos As Single, ByVal p As Integer)
        ' The line member is read, edited and written back the same way as a rectangle.
        Dim loadmem As TaoLoadMember = LoadMemberData(member, kaiindex, index)
        If xy = 1.0 Then
            If p = 1 Then
                loadmem.Pos1.X = pos
            Else
                loadmem.Pos2.X = pos
            End If
        Else
            If p = 1 Then
                loadmem.Pos1.Y = pos
            Else
                loadmem.Pos2.Y = pos
            End If
        End If
        ' Writes the edited member back to its slot.
        LoadMemberDataSet(member, kaiindex, index, loadmem)
    End Sub
    ''' <summary>
    ''' member(kaiindex,index)をセットしているTaoLoadColmの座標xy成分を設定
    ''' </summary>
    ''' <param name="member"></param>
    ''' <param name="kaiindex"></param>
    ''' <param name="index"></param>
    ''' <param name="xy"></param>
    ''' <param name="pos"></param>
    ''' <remarks></remarks>
    Friend Sub ColmTypePosChange(ByVal member As TaoMember, ByVal kaiindex As Integer, ByVal index As Integer, ByVal xy As Single, ByVal pos As Single)
        ' A point has one position; xy 1.0 sets X, any other value sets Y.
        Dim colmmem As TaoColm = ColmMemberData(member, kaiindex, index)
        If xy = 1.0 Then
            colmmem.Pos.X = pos
        Else
            colmmem.Pos.Y = pos
        End If
        ' Writes the edited point back to its slot.
        ColmMemberDataSet(member, kaiindex, index, colmmem)
    End Sub

End Module
