' Holds the settings of one structural-calculation project as public fields, fills them from a
' keyed data file, and turns them back into KEY=value text. Loading starts in the constructor,
' which records the file name and extension, and continues in NewJob: header keys, fresh defaults
' and helper objects, general keys, spec lists, and then either the design and calc keys or the
' older-format keys. Each reader builds an ordered key array, has TaoDataRead fill a parallel data
' array, and passes every key/value pair to a Set routine. That routine splits the value into
' lines and then commas and assigns fields by position. Saving is split over FileTopData,
' GeneSaveData, WindMisukeData, DesignSaveData, SiyouData and LoadData, each returning one text
' fragment in the same positional layouts, while Dispose releases the helper objects.
Option Compare Text
Option Strict Off
Imports zenteNix
Imports zenteNix.taovalue
Imports TAOWOOD4.taowood4

''' <summary>
''' Other modules read and write the g_ fields directly, so each field's default is also its value
''' when a key is absent from the file. The branches here depend on g_apptype and g_tao4data, which
''' this class reads but never assigns, so both must be set before NewJob. Helper objects created
''' here are released through ClsDispose when the project is disposed.
''' </summary>
Public Class clstaoproject
    Implements IDisposable

    ''' <summary>
    ''' Set only by the constructor and never changed afterwards inside this class.
    ''' </summary>
    Public g_datafile As String = ""            'オープンファイル名

    ''' <summary>
    ''' Holds the lower-cased extension of g_datafile, including its leading dot, as set in New.
    ''' </summary>
    Public g_datatype As String = ""            '作成対象が１度のファイルOPENで複数のアプリを作成する場合に使用
    ''' <summary>
    ''' Filled from the first header key on load; FileTopData replaces an empty value with
    ''' taoAppTypeName(g_apptype) before writing it.
    ''' </summary>
    Public g_appname As String = ""             '基本的には g_apptype の文字列が入る
    ''' <summary>
    ''' Keeps the version read from the VERSION header; FileTopData writes g_appversion rather than
    ''' this field, so the two can differ after a save.
    ''' </summary>
    Public g_datavertion As String = ""         'ファイルを作成したTAOWOODのバージョン
    ''' <summary>
    ''' Holds the ID header as read; on save FileTopData writes the licence serial number instead.
    ''' </summary>
    Public g_fileid As String = ""              'ファイル作成時のID記録　できればハードを特定するのが良い

    ''' <summary>
    ''' Replaced by a new instance in ModuleValueInit on every NewJob, and disposed in ClsDispose if
    ''' set.
    ''' </summary>
    Public g_ezone As twezone               'E地域構造用クラス
    ''' <summary>
    ''' Receives the LL lines through SiyouDataSet; it is recreated in ModuleValueInit before any
    ''' reading.
    ''' </summary>
    Public g_liveload As clsLLload        'LL用クラス
    ''' <summary>
    ''' Comma-separated list taken whole from DSIGN_ROOMNAME and written back unchanged; RoomName
    ''' indexes into it.
    ''' </summary>
    Public g_roomnamelist As String = ""
    ''' <summary>
    ''' Set to the number of comma-separated pieces when DSIGN_ROOMNAME is read; "a,b,c" gives 3.
    ''' </summary>
    Public g_roomnamecount As Integer = 0
    ''' <summary>
    ''' Read from and written to DSIGN_ROOMOUT as a single integer.
    ''' </summary>
    Public g_roomprint As Integer = 0
    '----------共通　有効
    Public g_clsrei46 As clsrei46           '令46条関連クラス
    ''' <summary>
    ''' Not created here either; ClsDispose disposes it only when it is set.
    ''' </summary>
    Public g_clscalc As Clscalc             '固定荷重・積載荷重
    Public g_clsjisin As Clsjisin           '地震荷重
    ''' <summary>
    ''' Not created here; ClsDispose disposes it only when it is set.
    ''' </summary>
    Public g_clswind As clswind             '風荷重
    ''' <summary>
    ''' Created in ModuleValueInit; the KISO* general keys pass their split fields or whole line
    ''' arrays into it.
    ''' </summary>
    Public g_clskiso As clskiso             '基礎マニュアル
    ''' <summary>
    ''' Created in ModuleValueInit; it receives WOODJYUSYU lines and WOODBUI lines, the latter from
    ''' both the general and the spec reader.
    ''' </summary>
    Public g_clsjyusyu As clswooddb         '樹種関連

    '----------共通 検触
    Public g_clsewall As clsewall           '筋かい配列　→一般用
    ''' <summary>
    ''' Filled from SIGUTILIST and saved through SiyouColmJoint.
    ''' </summary>
    Public g_clscolmjoint As clscolmjoint   '接合部・柱脚部→一般用
    '----------一般・特定
    Public g_clshinwall As clshinwall       '壁倍率　耐震等計算対象壁
    ''' <summary>
    ''' Filled from HORIZONLIST and always written under that key by SiyouHorizon.
    ''' </summary>
    Public g_clshorizon As clshorizon      '水平構面
    ''' <summary>
    ''' Not created in this class; ClsDispose releases it when set.
    ''' </summary>
    Public g_clshorizoncalc As clshorizoncalc   '水平構面計算用

    Public g_housename As String = ""            '工事名
    Public g_designer As String = ""             '設計者
    Public g_designerlicence As String = ""      '建築士番号
    Public g_designerreg As String = ""          '建築士登録地
    Public g_designerno As String = ""           '事務所登録番号
    Public g_designeroffice As String = ""       '事務所名
    Public g_coverdesigner As String = ""        '表紙を描く人　主に設計者だが、EXCELや他の人の場合も
    ''' <summary>
    ''' Stored as an integer and round-tripped through ToString and taoCInt under COVERDAY.
    ''' </summary>
    Public g_coverday As Integer = 0            '表紙の日付

    ''' <summary>
    ''' Read from the MEMO header key, and in older-format files from the third TOPPAGE field.
    ''' </summary>
    Public g_projectmemo As String = ""          '現在のプロジェクトのメモ　計算書には関係しない　ファイルの中に入る　20/12/03
    ''' <summary>
    ''' Field 0 of STRUCT, saved and read as plain text.
    ''' </summary>
    Public g_use As String = "住宅"                  '用途
    Public g_structure As String = "木造軸組工法"    '構造
    ''' <summary>
    ''' Written as the enum member name in STRUCT field 2 and parsed back with Enum.Parse, so a name
    ''' that MIXSTRUCT lacks makes the read throw.
    ''' </summary>
    Public g_mixstruct As MIXSTRUCT = MIXSTRUCT.WOOD    '混構造
    ''' <summary>
    ''' Has its own JYUNTAIKA key, and is also taken from STRUCT field 5 when g_tao4data is set;
    ''' whichever key is processed later wins.
    ''' </summary>
    Public g_jyuntaika As Integer = 0                '住宅性能評価の際に必要となる、准耐火建物の選択
    ''' <summary>
    ''' Read from and written to KOKUJI593 as one integer.
    ''' </summary>
    Public g_kokuji593 As Integer = 0           '平成28年国交省告示593号第三に対応

    '第二章１の三　小屋裏構造
    Public g_yanekoubai As Single = 4!
    ''' <summary>
    ''' YANE field 2, after slope (field 0) and kind (field 1).
    ''' </summary>
    Public g_yanemaxhei As Single    'g_height(4) = g_maxhei をﾘﾀｰﾝすればいい。
    Public g_yanekind As Integer = 1    '軸組勾配15/100以下の工法
    ''' <summary>
    ''' CALCHEIGHT stores four values in the order nokihei, maxhei, earthhei and woodhei, each
    ''' written with three decimals.
    ''' </summary>
    Public g_nokihei As Single              'g_height(0) = g_nokihei
    Public g_maxhei As Single               'g_height(4) = g_maxhei 建物最高高さ
    Public g_earthhei As Single             'g_height(1) = g_earthhei
    Public g_woodhei As Single              'g_height(3) = g_woodhei
    ''' <summary>
    ''' Written as YANE field 3, but reading YANE sets it to 0 whatever the stored value is.
    ''' </summary>
    Public g_reicalc As Integer = 0              '令46条４項
    ''' <summary>
    ''' YANE field 4, read with taoCInt.
    ''' </summary>
    Public g_powerwall As Integer = 0        '令47条　高さ9m超の筋かい補強
    '第二章２の二　地震地域係数
    Public g_houseaddress As String = ""         '建設場所記述
    ''' <summary>
    ''' Appears in both EZONE layouts; in the seven-field layout it is field 1, and in the
    ''' four-field layout it is field 0.
    ''' </summary>
    Public g_ezonename As String = "一般地域"      'そのままデータベースの文字列に
    ''' <summary>
    ''' An index of 6 is the only case in which DesignSaveData writes the DSIGN_SPECIALZONE line.
    ''' </summary>
    Public g_ezoneindex As Integer = 1          '地域区分のインデックス一般地域＝1　地震地域係数がなくなるまで、一般地域というスタートが基本
    ''' <summary>
    ''' EZONE field 2 in both layouts, written with two decimals.
    ''' </summary>
    Public g_ezonevalue As Single = 1!           '地震地域係数Zsの値　一般１　　特殊の場合は特殊に埋められる　例外は６号
    Public g_standerdco As Single = 0.2!          '標準せん断力係数のCo
    ''' <summary>
    ''' EZONE fields 4 to 6 (this flag, the ground name and the ground value) exist only in the
    ''' seven-field layout; a four-field line leaves them at their defaults.
    ''' </summary>
    Public g_nanjyaku As Integer = 0            '表層地盤による１品質は必要ない　ただし、液状化軟弱地盤時は１あり
    Public g_nanjyakuname As String = "第3種地盤"           '地盤種類　地盤種類1-3をそのまま文字列に
    Public g_nanjyakuvalue As Single = 1.5!          '地盤種類による数値　3種地盤は1.5

    ''' <summary>
    ''' Can come from EZONESPECIAL field 1 or DSIGN_SPECIALZONE field 0; design keys are read after
    ''' general keys in NewJob, so DSIGN_SPECIALZONE wins when both are present.
    ''' </summary>
    Public g_ezonespecialname As String = ""    '2021.05.21　Ｚsの特殊　6号の時の名前.
    Public g_ezonespecialvalue As Single = 1!    '　同　数値上場合によっては0.9等　ある
    ''' <summary>
    ''' EZONESPECIAL field 2 and DSIGN_SPECIALZONE field 2, saved with two decimals.
    ''' </summary>
    Public g_ezonebuildfactor As Single = 1!        '建物個別の地震低減係数がある場合用
    Public g_ezonebuildname As String = ""      '地震低減係数がある場合用
    ''' <summary>
    ''' The last field of DSIGN_SPECIALZONE; a comma inside it would be split off on the next read.
    ''' </summary>
    Public g_ezonecomment As String = ""        '2021.8.21 特殊決定及び地盤調査の事項をいれる

    ''' <summary>
    ''' EZONESPECIAL field 4 and DSIGN_SPECIALZONE field 4.
    ''' </summary>
    Public g_ezoneotherfactor As Single = 1.0! '地震地域係数以外にZsを場合により低減する場合　20/01/28
    '第二章４ 風圧力及び地震力
    Public g_wzonename As String = "Ⅲ"      '風地域名
    Public g_wzoneindex As Integer = 3      '風地域インデックス
    Public g_wzonevo As Single = 34!         '基準風速　m/s
    ''' <summary>
    ''' DSIGN_REI46 field 4 also assigns this, and that key is read after WZONE, so its value
    ''' replaces the WZONE one.
    ''' </summary>
    Public g_wzonelength As Single = 50!    '基本短期風圧力を建物高さに適応したときに適用する高さの数値　ｍ単位

    '八条第３項　建設地令８６条二項　　多雪区域内
    Public g_snowhei As Single = 20!     '積雪の深さをそのまま文字列にする　cm単位
    Public g_snowweight As Single = 20!   '１cmごとの積雪単位荷重　kg/cm/mm でかまわない
    ''' <summary>
    ''' SZONE field 2 in the eight-field layout and field 3 in the seven-field layout.
    ''' </summary>
    Public g_snowzone As Integer = 0        '多雪地域の積雪が１ｍ以上の場合を選択　0-2 ただし、７S固定
    '稀に積雪荷重による対象建物を確認
    '稀に積雪荷重によることによる地震荷重の検討をしなければならない

    Public g_snowjisin As Integer = 0       '稀に積雪荷重による地震荷重の検討を進めるためのフラグ
    ''' <summary>
    ''' Present only in the eight-field SZONE layout, as field 4.
    ''' </summary>
    Public g_snowbd As Integer = 0          '地震荷重重量に載せた場合の表示
    ''' <summary>
    ''' Read from SZONE, and for app types from APPJW upward also from DSIGN_SNOW field 0, which is
    ''' read later and therefore overrides.
    ''' </summary>
    Public g_snowlongvalue As Single = 70! '一般地域の積雪寒冷地の場合に　通常より大きな積雪単位重量を使用する場合にはこのフラグで処理
    ''' <summary>
    ''' Same source order as g_snowlongvalue, with DSIGN_SNOW field 1 being the later source.
    ''' </summary>
    Public g_snowshortvalue As Single = 35! '短期積雪時の70% 一般的第一法
    ''' <summary>
    ''' A value of 0 makes SnowWeight derive the roof factor from the slope through SnowYaneValue
    ''' instead of using this value.
    ''' </summary>
    Public g_snowyanevalue As Single = 0!    '鋼板かスレートの場合に短期積雪時の25% 通常雪下ろしをしないと金額的に合わない。
    ''' <summary>
    ''' DSIGN_SNOW field 2; it is assigned from the text without taoCInt, so the conversion comes
    ''' from Option Strict Off.
    ''' </summary>
    Public g_snowlcheck As Integer = 0      '勾配が１５度以下の場合には長期積雪時を２０度基準とみなす。それ以下ならいらない
    ''' <summary>
    ''' DSIGN_SNOW field 3.
    ''' </summary>
    Public g_snowscheck As Integer = 0        '60度でゼロにならなければ　パラペット等が必要　　それを感知するフラグ
    ''' <summary>
    ''' DSIGN_SNOW fields 5 and 6 carry this flag and g_snowroofbd.
    ''' </summary>
    Public g_snowroof60 As Integer = 0      '60度以下の屋根面　　仕上げの強度以下　必要な検討事項に加える
    Public g_snowroofbd As Integer = 0      '60度以下の屋根面　　仕上げの強度以下　で短期によることができない場合　到達階数等に必要な荷重を付け加える
    ''' <summary>
    ''' DSIGN_SNOW fields 7 and 8 carry this value and g_balcsnowwei.
    ''' </summary>
    Public g_balcsnowhei As Single = 20!     'バルコニーの仕上げ重量
    Public g_balcsnowwei As Single = 20!        'バルコニーの上の積雪量も通常地域で考えればいい。

    ''' <summary>
    ''' Owns the load lists; FinishCls2ProjLoad copies its list references into the g_*load fields
    ''' below, so both names refer to the same objects.
    ''' </summary>
    Public g_finishcls As clsfinish       '仕上げ3基本部材　荷重　通常は荷重集計からの読み込み

    ''' <summary>
    ''' Shares its object with g_finishcls.g_yukaload; the FLOR key clears it with CountClear and
    ''' adds every line of the value.
    ''' </summary>
    Public g_yukaload As twplanload       '床荷重　ブレース用の床荷重
    ''' <summary>
    ''' Shares its object with g_finishcls.g_balcload and is refilled from BALC.
    ''' </summary>
    Public g_balcload As twplanload       'バルコニー用の床荷重
    ''' <summary>
    ''' Shares its object with g_finishcls.g_yaneload and is refilled from ROOF.
    ''' </summary>
    Public g_yaneload As twplanload      '屋根荷重　　特殊な場合に仕様する　
    ''' <summary>
    ''' Shares its object with g_finishcls.g_memload and is refilled from MEMLOAD.
    ''' </summary>
    Public g_memload As twplanload      '仕上げ以外の部材重量

    ''' <summary>
    ''' Shares its object with g_finishcls.g_ceilingload and is refilled from CEILING.
    ''' </summary>
    Public g_ceilingload As twceiling     '天井荷重　場所別と仕上げは一つで
    ''' <summary>
    ''' Refilled from WALL; INWALL, WLOAD and PLOAD fill the next three fields in the same
    ''' clear-then-add way.
    ''' </summary>
    Public g_wallload As twwallload        '外壁荷重　場所と幅で　ブレースは片側バルコニーならバルコニー分だけの幅
    Public g_inwallload As twwallload      '内壁荷重を記録する
    Public g_bunpuload As twwallload      '等分布荷重についてはつまり、位置、長さではっきりしない荷重
    Public g_syuutyuload As twwallload      '集中荷重はつまり、位置、長さではっきりしない荷重

    ''' <summary>
    ''' Number of accepted names in g_notename; NoteAdd resets it to 0 before rebuilding the list.
    ''' </summary>
    Public g_notecount As Integer = 0        '追加計算振興のカウント
    ''' <summary>
    ''' Grown one slot at a time by NoteAdd with ReDim Preserve; NoteDataList returns the array
    ''' itself.
    ''' </summary>
    Public g_notename() As String = {}          '追加計算書名を記録する
    ''' <summary>
    ''' Read from and written to NOTECOMMENT, and written only when it is not empty.
    ''' </summary>
    Public g_notecomment As String = ""     '追加計算書のコメント

    ''' <summary>
    ''' CALCKANAMONO holds five fields: this flag, the three beta ratios and g_kanamonovlcheck.
    ''' </summary>
    Public g_kanamonocheck As Integer = 1   '2020.02.21　金物の計算を行う21/12/11　1に変更
    Public g_kanamonobeta1 As Single = 0.5!    '食い違い　羽子板以外の短期基準耐力比、接合難度等を想定
    Public g_kanamonobeta2 As Single = 0.8!    '食い違い　羽子板の短期基準耐力比、接合難度等を想定
    Public g_kanamonobeta3 As Single = 1.0!    '横架材との接合部　強度比　1-α1
    Public g_kanamonovlcheck As Integer = 0    '緊結金物を選択した場合のほぞ孔欠損の検討をするかしないか
    ''' <summary>
    ''' Saved alone on the DSIGN_SPECIALREI line and read back from its first field.
    ''' </summary>
    Public g_rei46special As Integer = 0      '令46条の特殊ケースを選択
    ''' <summary>
    ''' DSIGN_REILIGHT writes six values in the order l1(0), l2(0), l2(1), l3(0), l3(1), l3(2);
    ''' reading fills those existing slots without resizing these arrays.
    ''' </summary>
    Public g_rei46l3() As Single = {0.46, 0.34, 0.18}         'L3の通常時の基準短期基準耐力
    Public g_rei46l2() As Single = {0.29, 0.15}         'Ｌ２の通常時の基準短期基準耐力
    Public g_rei46l1() As Single = {0.11}         'L1の通常時の基準短期基準耐力
    ''' <summary>
    ''' DSIGN_REIHEAVY uses the same six-value order for the h arrays as DSIGN_REILIGHT uses for the
    ''' l arrays.
    ''' </summary>
    Public g_rei46h3() As Single = {0.5, 0.39, 0.24}     'H3の通常時の基準短期基準耐力
    Public g_rei46h2() As Single = {0.33, 0.21}          'Ｈ２の通常時の基準短期基準耐力
    Public g_rei46h1() As Single = {0.15}         'Ｈ１の通常時の基準短期基準耐力
    Public g_nokithick As Single = 0.15             '令46条２項による
    ''' <summary>
    ''' With g_tao4data set, REIWIND holds X and Y separated by ";". Older files hold 2×g_kaisuu
    ''' comma items instead: with g_kaisuu = 2, "a,b,c,d" gives X "a,b" and Y "c,d".
    ''' </summary>
    Public g_reiXarea As String = ""         'X方向の地震の日本語構文
    Public g_reiYarea As String = ""         'y方向の地震の日本語構文
    ''' <summary>
    ''' Saved under REIMITUKESIKI_X only when not empty; the Y twin uses REIMITUKESIKI_Y.
    ''' </summary>
    Public g_reiXAreaSiki As String = ""         '地震の差分構造のX方向
    Public g_reiYAreaSiki As String = ""         '地震の差分構造のy方向
    ''' <summary>
    ''' Line breaks are swapped for g_CR on save and back to vbCrLf on read, so the text fits on one
    ''' KEY= line.
    ''' </summary>
    Public g_windnewsdata As String = ""
    ''' <summary>
    ''' DSIGN_LAYOUT stores this method, g_katasujikai, g_katasujikaivalue and g_nejirevalue in that
    ''' order.
    ''' </summary>
    Public g_ewallcalcmethod As Integer = 0         '壁倍率等の計算方法   0 一般　１　コンプレックスタイプ
    Public g_balcquater As Integer = 1         '令46条の規定を寝室等に適用するときの勾配
    Public g_katasujikai As Integer = 0       '片流れ屋根の傾斜方向と長期積雪の方向　含まれる積雪が方形の場合は考慮しない
    Public g_katasujikaivalue As Single = 2!     '片流れ長期積雪の場合
    Public g_calchensin As Integer = 1      '騙し計算最大断面用　現在計算中

    Public g_nejirevalue As Single = 0.15!      'ねじれ正剛性0.15
    ''' <summary>
    ''' DSIGN_JISIN field 0, saved only for app types from APPJW upward.
    ''' </summary>
    Public g_nejireindex As Integer = 0      'ねじれ正剛性のインデックス
    Public g_nejireco As Single = 0.3!      '積雪量を０．３とすると　
    ''' <summary>
    ''' In DSIGN_SKIP, a value above 0 makes all four skip flags be saved, while 0 or less saves
    ''' only this one, so the other three keep their current values on the next read.
    ''' </summary>
    Public g_skipflor As Integer = 0        '三次元計算性　みんなスキップするように今は変更
    Public g_skiparea As Integer = 0        '面積チェック　資料作りの際はスキップしない　妥当性確認の時だけセット
    Public g_skipmituke As Integer = 0      '密着周りの隅金物代　強度はない　
    Public g_skiprei46 As Integer = 0       '令46条の等記号　スキップ
    ''' <summary>
    ''' DSIGN_VERTICAL holds eight values starting with this one; it is read only for APPJW and
    ''' APPTW, and saved for any type from APPJW up.
    ''' </summary>
    Public g_calcewallvalue7 As Integer = 0 '壁倍率*0.7の検討計算
    Public g_bendwall As Integer = 1
    ''' <summary>
    ''' Saved with two decimals inside DSIGN_VERTICAL.
    ''' </summary>
    Public g_bendmin As Single = 0.5
    Public g_bendallout As Integer = 1
    ''' <summary>
    ''' DSIGN_PWALL holds this flag, g_calckosikabe, the four ceiling heights and the two pewall
    ''' flags.
    ''' </summary>
    Public g_calcpewall As Integer = 0 '構面等を追加する基礎枠組み壁計算の追加
    Public g_calckosikabe As Integer = 0 '小壁審と天井面の騙し計算　2020.04.20
    Public g_pewallquater As Integer = 0 '木造２階パラペット使用時　屋根の設計用地震時の床→天井の水平構面時もこれを使う方が良い
    Public g_pewallclmjoint As Integer = 0 '基礎枠組み壁の時　接続柱がある　片側一般の時
    ''' <summary>
    ''' Must keep four slots, because DSIGN_PWALL reads into indexes 0 to 3 and DesignSaveData
    ''' writes all four with three decimals.
    ''' </summary>
    Public g_ceilinghei() As Single = {2.4, 2.4, 2.4, 2.4} '天井高さ　鉄骨梁の場合　2020.04.20
    Public g_calcbendmix As Integer = 0 '曲げ応力度に混構造及び自然災害は考慮しない
    Public g_mixflorwood As Integer = 0 '木-鉄のバルコニーで木造部床からの上部のバルコニー等でブレース計算結果が安全側になるものの補正するか

    ''' <summary>
    ''' DSIGN_ZAIHIN holds nine fields and is read and written only when g_apptype is above 0 and
    ''' below APPJW.
    ''' </summary>
    Public g_zaicolmplus As Integer = 0 '木構造部の柱断面の増加率　2020.03.16
    ''' <summary>
    ''' Assigned from DSIGN_ZAIHIN fields 1 and 4 and from DSIGN_REI46 field 3; DesignDataRead reads
    ''' DSIGN_REI46 after DSIGN_ZAIHIN, so that value is the one kept.
    ''' </summary>
    Public g_zaibrace As Integer = 0 '特殊壁の強度評価方法を記録
    Public g_zaijisin As Integer = 0  '地震強度を増分
    Public g_zaihensin As Integer = 0  '地震強度を増分
    Public g_zaiwind As Integer = 0  '風強度を増分
    Public g_zaifggerd As Integer = 0  '風強度を増分
    Public g_zaipewall As Integer = 0
    Public g_colmmincheck As Integer = 0 '2021.07.31 柱の最小寸法の仕様をチェック
    Public g_colmmind As Integer = 0 '2021.09.28 直下の軸部材を考慮するか否か
    'キング形に応力の伝達が行かないような指定は　単独重量として現れる

    Public g_mitukeauto As Integer = 0      '密着面の自動設定 0の時は１層目のみチェック
    Public g_hensinwind As Integer = 0      'うねり角度比の１層目
    Public g_hensinreiwind As Integer = 0      'うねり角度比の１層目　令46条
    Public g_kabethichcheck As Integer = 0  '屋根材強度自動化のため
    Public g_mitukewidth As Single = 0!      '密着部の開口部有効幅
    Public g_nokiura As Integer = 0         '軒裏の表示指定切り妻用
    Public g_windhoukou As Integer = 0      '風向き　表示用
    Public g_windkz As Integer = 0          '風圧の負担壁面



    ''' <summary>
    ''' DSIGN_REI46 field 5; the line also carries the three flags above, g_zaibrace and
    ''' g_wzonelength.
    ''' </summary>
    Public g_rei46calc As Integer = 1       '令46条の計算を行うか行わないか
    Public g_mitukexpic As String = ""      '自動計算Ｘ方向建物外壁図面
    Public g_mitukeypic As String = ""      '自動計算Ｙ方向建物外壁図面

    Public g_jisinln1541 As Integer = 0 '　保有耐力を計算するのかしないのか
    Public g_jisinln60 As Integer = 0 '　判断によるか会長基準で行くかどうか
    Public g_sujikaiwarimasi As Integer = 0

    ''' <summary>
    ''' RANK holds the two quake grades, the wind grade and the snow grade in that order.
    ''' </summary>
    Public g_rankjisin1 As Integer = 1             '耐震の場合に計算のグレードを分ける
    Public g_rankjisin2 As Integer = 1             '耐震の場合に計算のグレードを分ける
    Public g_rankwind As Integer = 1               '風圧を計算するときにグレードを分ける
    Public g_ranksnow As Integer = 1               '降雪時多雪の時に継手や鉄骨梁等除雪方式に必要な検討をするかしないか

    ''' <summary>
    ''' Has no initializer, so it stays Nothing until a COLMNG value is read.
    ''' </summary>
    Private m_colmng As String            '柱の基準NG部分　ver 04 以降　2020.06.1
    ''' <summary>
    ''' Raw multi-line text from COLMCUSTOM; ColmCustomArray splits it into lines on demand.
    ''' </summary>
    Private m_colmcustom As String = ""        '柱の基準　カスタム項データ
    Private m_colmregdata As String = ""            '柱の基準の規定下強度に対する設計用応力度指定

    ''' <summary>
    ''' Raw multi-line text from GERDREGDATA, which GerdCustomArray splits into lines.
    ''' </summary>
    Private m_gerdcustom As String = ""             '2020.07.09　桁のカスタムデータ入力
    Private m_gerdwind As String = ""              '2020.07.17　桁の風圧データ

    '第２章２木材
    Public g_calcgouseiritu As Integer = 0          '合成率と欠損率を求めて接合部の検討をするかどうか　JW型専用
    Public g_calcsoukan As Integer = 0           '曲げ剛性に与える影響を考慮するかしないか

    ''' <summary>
    ''' DSIGN_COLMJOINT field 4; that line is read and written only for app types from APPJW upward.
    ''' </summary>
    Public g_calckanamono As Integer = 0    '金物検討をするかしないか
    Public g_jwcolmjointplus As Integer = 0        '頭つなぎ梁の鉄骨の全面高さ
    Public g_jwcolmjointratio As Integer = 0        '柱同士の柱重ね強度の比率
    Public g_jointewall As Integer = 0      '筋かいプレートの全面高の変化
    ''' <summary>
    ''' DSIGN_COLMJOINT starts with this value and is followed by g_colmzakutu, g_zakutuhei and
    ''' g_colmgh.
    ''' </summary>
    Public g_colmcalc As Integer = 0        '柱の検定において方杖の譲渡曲げについて曲げ計算の考慮を入れるかどうか
    ''' <summary>
    ''' Replaced by the whole line array of KAICOLM in CalcDataSet.
    ''' </summary>
    Public g_colmstanderd() As String = {}        '柱の長いまま低減不要とするかどうかの部分　柱頭又は柱脚がせい以内の場合
    Public g_colmzakutu As Integer = 0       '座屈長さを考慮するのかしないのか　施工基準的仕様による
    Public g_zakutuhei As Integer = 0       '座屈長さを考慮する場合の高さ寸法　cmまでの整数値
    Public g_colmgh As Single = 0!       '接合部の場合の距離　少数１
    '第２章４ 風圧力及び地震力
    Public g_calchorizon As Integer = 0     '床等の面内剛性と変位
    Public g_horizoncheck As Integer = 0    '最大変位の計算
    Public g_horizonfukinuke As Integer = 0     '負担面積比率を採用

    ''' <summary>
    ''' DSIGN_GERDLOSS stores this flag followed by the four loss ratios in declaration order.
    ''' </summary>
    Public g_gerdzloss As Integer = 0      'Ｚ桁の軒線と桁円の部分の欠損控除率を行うか否か
    Public g_gerdlossneda As Single = 0.10!   '↑の場合の値　通常の製材
    Public g_gerdlossari As Single = 0.25!        '↑の場合の値　アリ欠損
    Public g_gerdlosshozo As Single = 0.15!       '↑の場合の値　ほぞ欠き
    Public g_gerdlossshear As Single = 0.50!      '↑の場合の値　せん断
    ''' <summary>
    ''' DSIGN_GERDRATIO stores the six ratios from here to g_gerd_sdelta, each with two decimals.
    ''' </summary>
    Public g_gerdbend As Single = 1!      '↑の場合の値　曲げ
    Public g_gerdshear As Single = 1!      '↑の場合の値　せん断
    Public g_gerddelta As Single = 1!      '↑の場合の値　変形
    Public g_gerd_sbend As Single = 1!      '↑の場合の値　曲げ短期
    Public g_gerd_sshear As Single = 1!      '↑の場合の値　せん断　短期
    Public g_gerd_sdelta As Single = 1!      '↑の場合の値　変形　短期
    '第二章５ 木以下の部材の変形を棟線と屋根勾配で検討
    Public g_haritawami As Single = 300.0!
    Public g_haritawamisnow As Single = 300.0!   '2020.06.10　積雪時地震時に緩和規定を適用できない場合
    Public g_haritawamishort As Single = 225.0!  '2020.06.10　積雪時地震時に緩和規定を適用できない場合

    Public g_moyatawami As Single = 200.0!
    Public g_moyatawamisnow As Single = 200.0! '2020.06.10　積雪時地震時に緩和規定を適用できない場合
    Public g_moyatawamishort As Single = 150.0!  '2020.06.10　積雪時地震時に緩和規定を適用できない場合

    ''' <summary>
    ''' ModuleValueInit creates this object and the next three only for app types from APPJW upward.
    ''' </summary>
    Public g_clsbend As Clsbend
    Public g_clsneda As Clsneda
    Public g_clstaruki As Clstaruki
    ''' <summary>
    ''' Typed as Clstaruki but created with TaoMember.MOYA, while g_clstaruki is created with
    ''' TaoMember.TARUKI.
    ''' </summary>
    Public g_clsmoya As Clstaruki
    ''' <summary>
    ''' CalcDataRead recreates this and g_clsgerdcalc after the neda, taruki and moya data have been
    ''' read.
    ''' </summary>
    Public g_clscolmcalc As Clscolmcalc
    Public g_clsgerdcalc As clsgerdcalc

    ''' <summary>
    ''' DeltaValueSet assigns this field and the next eight in declaration order; this class neither
    ''' saves nor reads them from the file.
    ''' </summary>
    Public g_delta_GL As Integer = 300
    Public g_delta_07S As Integer = 300
    Public g_delta_GPS As Integer = 225
    Public g_delta_GPK As Integer = 300
    Public g_delta_35S As Integer = 225
    Public g_delta_taruki_GL As Integer = 200
    Public g_delta_taruki_07S As Integer = 200
    Public g_delta_taruki_GPS As Integer = 150
    Public g_delta_taruki_GPW As Integer = 150

    Public g_windpeak As Integer = 0 '風圧のピークを採用　特殊のピーク時の集中荷重用
    ''' <summary>
    ''' These three neda limits are not touched by DeltaValueSet or by the file readers shown here.
    ''' </summary>
    Public g_delta_neda_GL As Integer = 300
    Public g_delta_neda_07S As Integer = 300
    Public g_delta_neda_GPS As Integer = 225
    ''' <summary>
    ''' DSIGN_HOJOZAI holds neda, neda sys, taruki, taruki sys, moya and then g_windpeak.
    ''' </summary>
    Public g_nedacalc As Integer = 0        '補助根太を計算する？
    Public g_tarukicalc As Integer = 0      '垂木を計算する？
    Public g_moyacalc As Integer = 0        '母屋を計算する？
    Public g_nedacalcsys As Integer = 0
    Public g_tarukicalcsys As Integer = 0

    'ばら倍率によるねじれ低減の計算を行うかどうか
    Public g_merikomivalue As Integer = 0   '現在は0だけ　ばら倍率による低減を行わない
    ''' <summary>
    ''' Changed only through the g_merikomi property, which accepts 0 and 1 and ignores any other
    ''' value.
    ''' </summary>
    Private m_merikomi As Integer = 0        '0 は計算をしない 1する　2022.01
    ''' <summary>
    ''' DSIGN_MERIKOMI fields 3 and 4, read with taoCInt.
    ''' </summary>
    Public g_hozob As Integer = 30     '基本　30
    Public g_hozod As Integer = 90     '基本　90
    '═========================================================================================================
    Public g_merikomicheck As Integer = 0   '計算書に記載する
    Public g_gerdmerikomi As Integer = 0    'ばら倍率の計算を行うか
    Public g_dodaimerikomi As Integer = 0
    ''' <summary>
    ''' DSIGN_MERIKOMI field 7, saved with two decimals.
    ''' </summary>
    Public g_colmregratio As Single = 0.9!
    ''' <summary>
    ''' These Friend values are the positional tail of DSIGN_MERIKOMI, fields 8 to 12 in declaration
    ''' order.
    ''' </summary>
    Friend m_merikomi_b As Single = 30!
    Friend m_merikomi_n As Integer = 1
    Friend m_merikomi_s As Single = 400!
    Friend m_merikomi_t As Single = 12!
    Friend m_merikomi_L As Single = 30!
    '━==========================================================================================================

    '木桁と柱の建物ごとの樹種
    Public g_gerdjyusyu() As Integer = {}     '計算上の木桁の樹種


    '計算書に関する設定
    Public g_printutiwake() As Integer = {1, 0, 0, 0}   '材料重量内訳の計算書を作成するか　するすべてか別途

    ''' <summary>
    ''' DSIGN_PRINT2VLOAD field 4.
    ''' </summary>
    Public g_printdeadcheck As Integer = 0         '部材重量に壁仕上げ等のをいれるか
    ''' <summary>
    ''' DSIGN_PRINT2VLOAD field 5.
    ''' </summary>
    Public g_printdeadmax As Integer = 100         '全てを出力しない時X重量壁面以上を表示

    ''' <summary>
    ''' Saved alone on the DSIGN_PRINT2HLOAD line.
    ''' </summary>
    Public g_printhorizon As Integer = 1           '水平構面計算の表示方法　1は詳細図を示す　2は略図で
    ''' <summary>
    ''' DSIGN_PRINT2MIX field 0; fields 1 to 6 go to g_prnmixstress slots 0 to 5.
    ''' </summary>
    Public g_printharistress As Integer = 1        ' 応力度計算で鉄骨梁がある場合に入れるのかどうか
    ''' <summary>
    ''' Reset to six zero slots when DSIGN_PRINT2MIX is read, so slots that the line lacks become 0
    ''' rather than these defaults.
    ''' </summary>
    Public g_prnmixstress() As Integer = {1, 0, 0, 1, 0, 0}         '鉄骨梁@柱・梁部分
    ''' <summary>
    ''' DSIGN_LOADNO writes this value and the next two as three comma-separated integers.
    ''' </summary>
    Public g_prnloadno As Integer = 0
    Public g_prngerdno As Integer = 0
    Public g_prntukano As Integer = 0

    ''' <summary>
    ''' Linked to g_finishcls's objects only when g_apptype is APPTW; MixColmMsgData and
    ''' MixGerdMsgData use them through their default indexer.
    ''' </summary>
    Public g_mixhasira, g_mixhari As twwallload  '→mixarray(4)は外壁　5及び6＝→「構造用単板用

    ''' <summary>
    ''' Read from and written to WOODALLOW as the first line only.
    ''' </summary>
    Public g_woodallowvaluefile As String = ""      '梁を指定ようにした場合のrefファイルをセットする名前

    Public g_covertitle As String = "構　造　計　算　書"     '表紙
    ''' <summary>
    ''' Saved as MITUKE_XBMP only when both bitmap names are set.
    ''' </summary>
    Public g_xbitmap As String = ""            'ビットマップ名前の記録
    Public g_ybitmap As String = ""              'ビットマップ名前の記録2018.04.13
    Public g_rei46out As Integer = 0          '令46条の検討を出力するための指標 2018.04.13
    ''' <summary>
    ''' DSIGN_PRINT1 holds the file name followed by four integers: cover flag, header flag, width
    ''' and height.
    ''' </summary>
    Public g_rogofile As String = ""         'ロゴの画像ファイル
    Public g_rogocover As Integer = 0          '１　の時表紙にロゴを出す
    Public g_rogoheader As Integer = 0          '２　の時ヘッダーにロゴを出す
    Public g_rogowidth As Integer = 10          'ロゴの幅
    Public g_rogoheigh As Integer = 10          'ロゴの高さ

    ''' <summary>
    ''' Backing store for g_modify; nothing in this class sets it, so other modules own it.
    ''' </summary>
    Private m_modify As Boolean = False
    Public Property g_modify As Boolean
        Get
            Return m_modify
        End Get
        Set(value As Boolean)
            m_modify = value
        End Set
    End Property

    Public Property g_merikomi As Integer
        Get
            Return m_merikomi
        End Get
        Set(value As Integer)
            ' Any value other than 0 or 1, for example 2 read from DSIGN_MERIKOMI, leaves the
            ' current value unchanged.
            If value = 0 OrElse value = 1 Then
                m_merikomi = value
            End If
        End Set
    End Property

    ''' <summary>
    ''' Receives the COLMNG text after CalcDataSet has removed its "=" characters.
    ''' </summary>
    Friend Property ColmNGdata As String
        Get
            Return m_colmng
        End Get
        Set(value As String)
            m_colmng = value
        End Set
    End Property
    Friend Property ColmCustomData As String
        Get
            Return m_colmcustom
        End Get
        Set(value As String)
            m_colmcustom = value
        End Set
    End Property
    Friend Property ColmRegData As String
        Get
            Return m_colmregdata
        End Get
        Set(value As String)
            m_colmregdata = value
        End Set
    End Property

    ''' <summary>
    ''' Returns the lines of m_colmcustom split on vbCrLf; each call builds a new array.
    ''' </summary>
    Friend ReadOnly Property ColmCustomArray As String()
        Get
            Dim rtn As String() = Split(m_colmcustom, vbCrLf)
            Return rtn
        End Get
    End Property
    Friend Property GerdCustomData As String
        Get
            Return m_gerdcustom
        End Get
        Set(value As String)
            m_gerdcustom = value
        End Set
    End Property
    Friend Property GerdWindData As String
        Get
            Return m_gerdwind
        End Get
        Set(value As String)
            m_gerdwind = value
        End Set
    End Property
    ''' <summary>
    ''' Same line split as ColmCustomArray, applied to m_gerdcustom.
    ''' </summary>
    Friend ReadOnly Property GerdCustomArray As String()
        Get
            Dim rtn As String() = Split(m_gerdcustom, vbCrLf)
            Return rtn
        End Get
    End Property
    ''' <summary>
    ''' Numbering starts at 1: "a,b" gives "a" for 1 and "b" for 2, while 0 or below, or an empty
    ''' list, gives "". The list is split again on every call.
    ''' </summary>
    Default Friend ReadOnly Property RoomName(no As Integer) As String
        Get
            If g_roomnamelist = "" OrElse no <= 0 Then Return ""
            Dim mlist As String() = Split(g_roomnamelist, ",")
            Return mlist(no - 1)
        End Get
    End Property

    ''' <summary>
    ''' FileTopSet matches these exact key strings, so a change here must be made in both places.
    ''' </summary>
    Private Function FileTopKey() As String()
        Return {"TAOWOOD4", "MEMO", "VERSION", "ID"}
    End Function
    ''' <summary>
    ''' Each data(i) is passed to FileTopSet together with key(i), so the two arrays stay in step.
    ''' </summary>
    Private Sub FileTopRead(filename As String)
        Dim key As String() = FileTopKey()
        Dim data As String() = {""}
        TaoDataRead(filename, key, data)
        Dim i As Integer
        For i = 0 To key.Length - 1
            FileTopSet(key(i), data(i))
        Next
    End Sub
    ''' <summary>
    ''' Keys it does not recognize are ignored.
    ''' </summary>
    Private Sub FileTopSet(key As String, data As String)
        Select Case key
            Case "TAOWOOD4"
                g_appname = data
            Case "MEMO"
                g_projectmemo = data
            Case "VERSION"
                g_datavertion = data
            Case "ID"
                g_fileid = data
        End Select
    End Sub
    ''' <summary>
    ''' Builds the four header lines; ID is whatever GetSerialNumber returns for drive C: at save
    ''' time.
    ''' </summary>
    Friend Function FileTopData() As String
        If g_appname = "" Then g_appname = taoAppTypeName(g_apptype)
        Dim rtn As String = "TAOWOOD4=" + g_appname + vbCrLf
        rtn += "MEMO=" + g_projectmemo + vbCrLf
        rtn += "VERSION=" + g_appversion + vbCrLf
        Dim lincence = Taomainin.m_taolicence.GetSerialNumber("C:")
        rtn += "ID=" + lincence + vbCrLf
        Return rtn
    End Function
    ''' <summary>
    ''' The order of these keys is the order in which GeneKeyDataSet processes them, so later keys
    ''' such as HEIGHT and XMODULE take effect after STRUCT.
    ''' </summary>
    Private Function GeneTabKey() As String
        Dim rtn As String = GeneTab1Key()
        rtn += "," + GeneTab2Key()
        rtn += "," + GeneTab3Key()
        rtn += "," + FinishKeys()
        rtn += "," + GeneTab5Key()
        ' Foundation and wood keys (tabs 6 and 7) are requested only for app types from APPJW
        ' upward.
        If g_apptype >= APPTYPE.APPJW Then
            rtn += "," + GeneTab6Key()
            rtn += "," + GeneTab7Key()
        End If
        rtn += "," + GeneTab8Key()
        rtn += "," + GetEtcKey()
        Return rtn
    End Function
    Private Function GeneTab1Key() As String
        Dim ary As String() = {"PROJECTNAME", "DESIGNER", "OFFICE", "COVERDESIGNER", "COVERDAY", "COVERTITLE"}
        Return Join(ary, ",")
    End Function
    Private Function GeneTab2Key() As String
        Dim ary As String() = {"STRUCT", "JYUNTAIKA", "YANE", "HEIGHT", "CALCHEIGHT", "KOKUJI593", "PENTHOUSE"}
        Return Join(ary, ",")
    End Function
    Private Function GeneTab3Key() As String
        Dim ary As String() = {"HOUSEADRESS", "EZONE", "WZONE", "SZONE"}
        Return Join(ary, ",")
    End Function
    Private Function GeneTab5Key() As String
        Dim ary As String() = {"NOTE", "NOTECOMMENT"}
        Return Join(ary, ",")
    End Function
    Private Function GeneTab6Key() As String
        Dim ary As String() = {"WOODBUI", "WOODALLOW"}
        Return Join(ary, ",")
    End Function
    Private Function GeneTab7Key() As String
        Dim ary As String() = {"KISODIM", "KISODIMBETA", "KISOCALC", "KISO", "KISOCS", "KISOF", "CONCRETE", "STEELBAR", "FGBAR", "BASEBAR", "SHEARBAR", "BARINDEX", "KISOCUSTOMBETA", "KISOCUSTOMVT", "KISOCUSTOMNUNO", "KISONUNOWIDTH", "KISOHENSIN", "KISOCUSTOMFG"}
        Return Join(ary, ",")
    End Function
    Private Function GeneTab8Key() As String
        Dim ary As String() = {"CALCKANAMONO", "RANK"}
        Return Join(ary, ",")
    End Function
    ''' <summary>
    ''' LL is requested for every app type; the brace, joint and wood lists depend on g_apptype.
    ''' </summary>
    Private Function SiyouKey() As String
        Dim ary As String() = {}
        Select Case g_apptype
            Case APPTYPE.APPZAI
                ary = {"BRACELIST", "SIGUTILIST", "WOODJYUSYU", "WOODBUI"}
            Case APPTYPE.APPJW, APPTYPE.APPTW
                ary = {"BRACELIST", "SIGUTILIST", "HINBRACELIST", "HORIZONLIST", "WOODJYUSYU"}
        End Select
        Dim rtn As String = Join(ary, ",") + ",LL"
        Return rtn
    End Function
    ''' <summary>
    ''' Each entry already starts with a comma, ready to be appended after another list.
    ''' </summary>
    Private Function GetEtcKey() As String
        Dim rtn As String = ""
        rtn += ",REIWIND"
        rtn += ",REIMITUKESIKI_X"
        rtn += ",REIMITUKESIKI_Y"
        rtn += ",WINDNEWSDATA"
        rtn += "," + "XMODULE"
        rtn += "," + "YMODULE"
        rtn += "," + "XYBASE"
        rtn += "," + "MITUKE_XBMP"
        rtn += "," + "MITUKE_YBMP"
        Return rtn
    End Function
    ''' <summary>
    ''' The key string is split on commas, and each data slot is passed to GeneKeyDataSet with the
    ''' key at the same index.
    ''' </summary>
    Private Sub GeneDataRead(filename As String)
        Dim aryTab() As String = Split(GeneTabKey(), ",")
        Dim Index As Integer = aryTab.Length - 1
        Dim data(Index) As String
        TaoDataRead(filename, aryTab, data)
        Index = aryTab.Length - 1
        Dim i As Integer
        For i = 0 To Index
            GeneKeyDataSet(aryTab(i), data(i))
        Next
    End Sub
    ''' <summary>
    ''' An empty value is skipped, so absent keys keep their defaults. Split of non-empty text
    ''' always yields at least one element, so dlist(0) is safe for each case below.
    ''' </summary>
    Private Sub GeneKeyDataSet(tag As String, data As String)
        If data = "" Then Exit Sub
        Dim dlist() As String = Split(data, vbCrLf)
        Dim lst() As String
        Dim i As Integer
        Select Case UCase(tag)
            Case "PROJECTNAME"
                g_housename = dlist(0)
            Case "DESIGNER"
                g_designer = dlist(0)
            Case "OFFICE"
                g_designeroffice = dlist(0)
            Case "COVERDESIGNER"
                g_coverdesigner = dlist(0)
            Case "COVERDAY"
                g_coverday = taoCInt(dlist(0))
            Case "COVERTITLE"
                g_covertitle = dlist(0)

            ' Field 5 holds the jyuntaika flag in files read with g_tao4data and the penthouse
            ' floor count otherwise; extra fields beyond 5 are ignored.
            Case "STRUCT"
                lst = Split(dlist(0), ",")
                Dim index As Integer = lst.Length - 1
                For i = 0 To index
                    Select Case i
                        Case 0
                            g_use = lst(0)
                        Case 1
                            g_kaisuu = taoCInt(lst(1))
                        Case 2
                            g_mixstruct = [Enum].Parse(GetType(MIXSTRUCT), lst(2))
                        Case 3
                            g_module = taoCSng(lst(3))
                        Case 4
                            g_gllevel = taoCSng(lst(4))
                        Case 5
                            If g_tao4data Then
                                g_phkaisuu = 0
                                g_jyuntaika = taoCInt(lst(5))
                            Else
                                g_phkaisuu = taoCInt(lst(5))
                            End If
                    End Select
                Next
                ' g_height is resized to the total floor count, which clears it, and both modules
                ' are reset with empty data. HEIGHT, XMODULE and YMODULE come later in the key
                ' order and refill them.
                g_totalkaisuu = g_kaisuu + g_phkaisuu
                ReDim g_height(g_totalkaisuu)
                XmoduleSet("")
                YmoduleSet("")
            Case "JYUNTAIKA"
                g_jyuntaika = taoCInt(dlist(0))
            Case "YANE"
                ' Only the fields present are assigned, so a short YANE line leaves the later
                ' fields as they were.
                lst = Split(dlist(0), ",")
                Dim index As Integer = lst.Length - 1
                For i = 0 To index
                    Select Case i
                        Case 0
                            g_yanekoubai = taoCSng(lst(0))
                        Case 1
                            g_yanekind = taoCInt(lst(1))
                        Case 2
                            g_yanemaxhei = taoCSng(lst(2))
                        Case 3
                            g_reicalc = 0
                        Case 4
                            g_powerwall = taoCInt(lst(4))
                    End Select
                Next

            Case "HEIGHT"
                lst = Split(dlist(0), ",")
                ' Resized to five slots (0 to 4) before filling, which undoes the size set by
                ' STRUCT; the line is expected to hold at most five values.
                ReDim g_height(4)
                For i = 0 To lst.Length - 1
                    g_height(i) = taoCSng(lst(i))
                Next
            Case "CALCHEIGHT"
                If dlist(0) <> "" Then
                    lst = Split(dlist(0), ",")
                    For i = 0 To lst.Length - 1
                        Select Case i
                            Case 0
                                g_nokihei = taoCSng(lst(0))
                            Case 1
                                g_maxhei = taoCSng(lst(1))
                            Case 2
                                g_earthhei = taoCSng(lst(2))
                            Case 3
                                g_woodhei = taoCSng(lst(3))
                        End Select
                    Next
                End If
            Case "KOKUJI593"
                g_kokuji593 = taoCInt(dlist(0))
            ' PENTHOUSE is requested but its value is deliberately not applied.
            Case "PENTHOUSE"
                Exit Sub
            Case "HOUSEADRESS"
                g_houseaddress = dlist(0)
            Case "EZONE"
                lst = Split(dlist(0), ",")
                ' Only the seven-field and four-field layouts are accepted; any other field count
                ' leaves every earthquake-zone field unchanged.
                If lst.Length = 7 Then
                    g_ezoneindex = taoCInt(lst(0))
                    g_ezonename = lst(1)
                    g_ezonevalue = taoCSng(lst(2))
                    g_standerdco = taoCSng(lst(3))
                    g_nanjyaku = taoCInt(lst(4))
                    g_nanjyakuname = lst(5)
                    g_nanjyakuvalue = taoCSng(lst(6))
                ElseIf lst.Length = 4 Then
                    g_ezonename = lst(0)
                    g_ezoneindex = taoCInt(lst(1))
                    g_ezonevalue = taoCSng(lst(2))
                    g_standerdco = taoCSng(lst(3))
                End If
            Case "WZONE"
                If dlist(0) <> "" Then
                    lst = Split(dlist(0), ",")
                    For i = 0 To lst.Length - 1
                        Select Case i
                            Case 0
                                g_wzonename = lst(0)
                            Case 1
                                g_wzoneindex = taoCInt(lst(1))
                            Case 2
                                g_wzonevo = taoCSng(lst(2))
                            Case 3
                                g_wzonelength = taoCSng(lst(3))
                        End Select
                    Next
                End If
            Case "SZONE"
                If dlist(0) <> "" Then
                    lst = Split(dlist(0), ",")
                    ' A line with a field count other than 8 or 7 is ignored.
                    If lst.Length = 8 Then
                        g_snowhei = taoCSng(lst(0))
                        g_snowweight = taoCSng(lst(1))
                        g_snowzone = taoCInt(lst(2))
                        g_snowjisin = taoCInt(lst(3))
                        g_snowbd = taoCInt(lst(4))
                        g_snowlongvalue = taoCSng(lst(5))
                        g_snowshortvalue = taoCSng(lst(6))
                        g_snowyanevalue = taoCSng(lst(7))
                    ElseIf lst.Length = 7 Then
                        g_snowjisin = taoCInt(lst(0))
                        g_snowhei = taoCSng(lst(1))
                        g_snowweight = taoCSng(lst(2))
                        g_snowzone = taoCInt(lst(3))
                        g_snowlongvalue = taoCSng(lst(4))
                        g_snowshortvalue = taoCSng(lst(5))
                        g_snowyanevalue = taoCSng(lst(6))
                    End If
                End If
            ' Reads the special-zone values in a different order from DSIGN_SPECIALZONE: here the
            ' value comes first and the name second.
            Case "EZONESPECIAL"
                If dlist(0) <> "" Then
                    lst = Split(dlist(0), ",")
                    For i = 0 To lst.Length - 1
                        Select Case i
                            Case 0
                                g_ezonespecialvalue = taoCSng(lst(0))
                            Case 1
                                g_ezonespecialname = lst(1)
                            Case 2
                                g_ezonebuildfactor = taoCSng(lst(2))
                            Case 3
                                g_ezonebuildname = lst(3)
                            Case 4
                                g_ezoneotherfactor = taoCSng(lst(4))
                            Case 5
                                g_ezonecomment = lst(5)
                        End Select
                    Next
                End If

            Case "ROOF"
                ' Each load list is emptied with CountClear and then given every line of the
                ' value, so a read replaces the list instead of extending it.
                g_yaneload.CountClear()
                g_yaneload.Add(dlist)
            Case "FLOR"
                g_yukaload.CountClear()
                g_yukaload.Add(dlist)
            Case "BALC"
                g_balcload.CountClear()
                g_balcload.Add(dlist)
            Case "WALL"
                g_wallload.CountClear()
                g_wallload.Add(dlist)
            Case "INWALL"
                g_inwallload.CountClear()
                g_inwallload.Add(dlist)
            Case "CEILING"
                g_ceilingload.CountClear()
                g_ceilingload.Add(dlist)
            Case "WLOAD"
                g_bunpuload.CountClear()
                g_bunpuload.Add(dlist)
            Case "PLOAD"
                g_syuutyuload.CountClear()
                g_syuutyuload.Add(dlist)
            Case "MIXGIRD"
                g_mixhari.CountClear()
                g_mixhari.Add(dlist)
            Case "MIXCOLM"
                g_mixhasira.CountClear()
                g_mixhasira.Add(dlist)
            Case "MEMLOAD"
                g_memload.CountClear()
                g_memload.Add(dlist)
            Case "NOTE"
                ' NoteAdd rebuilds the note list from these lines, dropping duplicates and entries
                ' that contain commas.
                NoteAdd(dlist)
            Case "NOTECOMMENT"
                g_notecomment = dlist(0)
            Case "WOODBUI"
                g_clsjyusyu.WoodBuiAdd(dlist)
            Case "WOODALLOW"
                g_woodallowvaluefile = dlist(0)
            ' The empty-first-line check here and on the next two KISO keys keeps an empty section
            ' from being passed to g_clskiso.
            Case "KISODIM"
                If dlist(0) <> "" Then
                    lst = Split(dlist(0), ",")
                    g_clskiso.NunoSectionSet(lst)
                End If

            Case "KISODIMBETA"
                If dlist(0) <> "" Then
                    lst = Split(dlist(0), ",")
                    g_clskiso.BetaSectionSet(lst)
                End If
            Case "KISOCALC"
                If dlist(0) <> "" Then
                    lst = Split(dlist(0), ",")
                    g_clskiso.KisoCalcSet(lst)
                End If
            Case "KISO"
                ' KISO and KISOCS pass the split first line without checking that it is empty.
                lst = Split(dlist(0), ",")
                g_clskiso.KisoTypeSet(lst)
            Case "KISOCS"
                lst = Split(dlist(0), ",")
                g_clskiso.KisoConBarSet(lst)


            ' These KISO keys and the bar keys below hand the whole line array to g_clskiso.
            Case "KISOF"
                g_clskiso.KisoFValueSet(dlist)


            Case "CONCRETE"
                g_clskiso.ConcreteSet(dlist)
            Case "STEELBAR"
                g_clskiso.SteelBarSet(dlist)
            Case "FGBAR"
                g_clskiso.FgBarSet(dlist)
            Case "BASEBAR"
                g_clskiso.BaseBarSet(dlist)
            Case "SHEARBAR"
                g_clskiso.ShearBarSet(dlist)

            Case "BARINDEX"
                g_clskiso.KisoBarSet(Split(dlist(0), ","))
            ' The custom lists are assigned as whole line arrays rather than split into fields.
            Case "KISOCUSTOMNUNO"
                g_clskiso.CustomNuno = dlist
            Case "KISONUNOWIDTH"
                g_clskiso.NunoWidthList = dlist
            Case "KISOHENSIN"
                g_clskiso.NunoHensinList = dlist
            Case "KISOCUSTOMBETA"
                g_clskiso.CustomBeta = dlist
            Case "KISOCUSTOMVT"
                g_clskiso.CustomVt = dlist
            ' The ";" form is the one WindMisukeData writes; with a count other than 2 the fields
            ' stay unchanged.
            Case "REIWIND"
                If g_tao4data Then
                    lst = Split(dlist(0), ";")
                    If lst.Length = 2 Then
                        g_reiXarea = lst(0)
                        g_reiYarea = lst(1)
                    End If
                Else
                    'old data から new data は変動なし
                    Dim mary(g_kaisuu - 1) As String
                    lst = Split(dlist(0), ",")
                    For i = 0 To g_kaisuu - 1
                        mary(i) = lst(i)
                    Next
                    g_reiXarea = Join(mary, ",")
                    For i = 0 To g_kaisuu - 1
                        mary(i) = lst(i + g_kaisuu)
                    Next
                    g_reiYarea = Join(mary, ",")
                End If
            Case "REIMITUKESIKI_X"
                g_reiXAreaSiki = dlist(0)
            Case "REIMITUKESIKI_Y"
                g_reiYAreaSiki = dlist(0)
            Case "WINDNEWSDATA"
                ' Restores the line breaks that WindMisukeData replaced with g_CR.
                g_windnewsdata = Replace(dlist(0), g_CR, vbCrLf)
            Case "MITUKE_XBMP"
                g_xbitmap = dlist(0)
            Case "MITUKE_YBMP"
                g_ybitmap = dlist(0)
            Case "CALCKANAMONO"
                'まず接合部なりのカスタムデータ整理
                If dlist(0) <> "" Then
                    lst = Split(dlist(0), ",")
                    For i = 0 To lst.Length - 1
                        Select Case i
                            Case 0
                                g_kanamonocheck = taoCInt(lst(0))
                            Case 1
                                g_kanamonobeta1 = taoCSng(lst(1))
                            Case 2
                                g_kanamonobeta2 = taoCSng(lst(2))
                            Case 3
                                g_kanamonobeta3 = taoCSng(lst(3))
                            Case 4
                                g_kanamonovlcheck = taoCInt(lst(4))
                        End Select
                    Next
                End If
            Case "RANK"
                If dlist(0) <> "" Then
                    lst = Split(dlist(0), ",")
                    For i = 0 To lst.Length - 1
                        Select Case i
                            Case 0
                                g_rankjisin1 = taoCInt(lst(0))
                            Case 1
                                g_rankjisin2 = taoCInt(lst(1))
                            Case 2
                                g_rankwind = taoCInt(lst(2))
                            Case 3
                                g_ranksnow = taoCInt(lst(3))
                        End Select
                    Next
                End If

            ' XYBASE and the module keys come after STRUCT, so the modules reset by STRUCT are
            ' filled here.
            Case "XYBASE"
                g_xybase = taoCInt(dlist(0))

            Case "XMODULE"
                XmoduleSet(dlist(0))
            Case "YMODULE"
                YmoduleSet(dlist(0))
        End Select
    End Sub

    ''' <summary>
    ''' Follows the same key-array pattern as GeneDataRead, but uses the spec keys that SiyouKey
    ''' chooses for the app type.
    ''' </summary>
    Private Sub ClsDataRead(filename As String)       '20/08/02　筋かい金物の一覧する
        Dim aryTab() As String = Split(SiyouKey(), ",")
        Dim Index As Integer = aryTab.Length - 1
        Dim data(Index) As String
        TaoDataRead(filename, aryTab, data)
        Index = aryTab.Length - 1
        Dim i As Integer
        For i = 0 To Index
            SiyouDataSet(aryTab(i), data(i))
        Next
    End Sub

    ''' <summary>
    ''' Every list is passed whole to its owner's Add; empty values are skipped, so absent lists
    ''' stay as created in ModuleValueInit.
    ''' </summary>
    Private Sub SiyouDataSet(tag As String, data As String)
        If data = "" Then Exit Sub
        Dim dlist() As String = Split(data, vbCrLf)
        Select Case UCase(tag)
            Case "BRACELIST"
                g_clsewall.Add(dlist)
            Case "SIGUTILIST"
                g_clscolmjoint.Add(dlist)
            Case "HINBRACELIST"
                g_clshinwall.Add(dlist)
            Case "HORIZONLIST"
                g_clshorizon.Add(dlist)
            Case "WOODJYUSYU"
                g_clsjyusyu.Add(dlist)
            Case "LL"
                g_liveload.Add(dlist)
            Case "WOODBUI"
                g_clsjyusyu.WoodBuiAdd(dlist)
        End Select
    End Sub

    ''' <summary>
    ''' Called from NewJob only when g_tao4data is set, and only after GeneDataRead, so its values
    ''' replace any values read there.
    ''' </summary>
    Private Sub DesignDataRead(filename As String)
        Dim aryTab() As String = DesignKey()
        Dim Index As Integer = aryTab.Length - 1
        Dim data(Index) As String
        TaoDataRead(filename, aryTab, data)
        Index = aryTab.Length - 1
        Dim i As Integer
        For i = 0 To Index
            DesignDataSet(aryTab(i), data(i))
        Next
    End Sub

    ''' <summary>
    ''' Fields assigned without taoCInt or taoCSng rely on Option Strict Off conversion, so
    ''' non-numeric text in those positions raises a cast error instead of giving a default.
    ''' </summary>
    Private Sub DesignDataSet(tag As String, data As String)
        If data = "" Then Exit Sub
        Dim dlist() As String = Split(data, vbCrLf)
        Dim lst() As String
        Dim i As Integer
        Select Case UCase(tag)
            Case "DSIGN_ZAIHIN"
                ' DSIGN_ZAIHIN is applied only for app types above 0 and below APPJW, matching the
                ' condition DesignSaveData writes it under.
                If g_apptype < APPTYPE.APPJW AndAlso g_apptype > 0 Then
                    lst = Split(dlist(0), ",")
                    For i = 0 To lst.Length - 1
                        Select Case i
                            Case 0
                                g_zaicolmplus = taoCInt(lst(0))
                            Case 1
                                g_zaibrace = lst(1)
                            Case 2
                                g_zaijisin = lst(2)
                            Case 3
                                g_zaiwind = lst(3)
                            Case 4
                                g_zaibrace = taoCInt(lst(i))
                            Case 5
                                g_zaifggerd = taoCInt(lst(i))
                            Case 6
                                g_zaipewall = taoCInt(lst(i))
                            Case 7
                                g_colmmincheck = taoCInt(lst(i))
                            Case 8
                                g_colmmind = taoCInt(lst(i))
                        End Select
                    Next
                End If
            Case "DSIGN_REI46"
                lst = Split(dlist(0), ",")
                For i = 0 To lst.Length - 1
                    Select Case i
                        Case 0
                            g_jisinln1541 = lst(i)
                        Case 1
                            g_jisinln60 = lst(i)
                        Case 2
                            g_balcquater = lst(i)
                        Case 3
                            g_zaibrace = lst(i)
                        Case 4
                            g_wzonelength = lst(i)
                        Case 5
                            g_rei46calc = lst(i)
                    End Select
                Next
            Case "DSIGN_MITUKE"
                lst = Split(dlist(0), ",")
                For i = 0 To lst.Length - 1
                    Select Case i
                        Case 0
                            g_mitukeauto = taoCInt(lst(i))
                        Case 1
                            g_hensinwind = taoCInt(lst(i))
                        Case 2
                            g_hensinreiwind = taoCInt(lst(i))
                        Case 3
                            g_kabethichcheck = taoCInt(lst(i))
                        Case 4
                            g_mitukewidth = taoCSng(lst(i))
                        Case 5
                            g_mitukexpic = lst(i)
                        Case 6
                            g_mitukeypic = lst(i)
                        Case 7
                            g_nokiura = taoCInt(lst(i))
                        Case 8
                            g_windhoukou = taoCInt(lst(i))
                        Case 9
                            g_windkz = taoCInt(lst(i))
                    End Select
                Next
            Case "DSIGN_SNOW"
                If g_apptype >= APPTYPE.APPJW Then
                    lst = Split(dlist(0), ",")
                    For i = 0 To lst.Length - 1
                        Select Case i
                            Case 0
                                g_snowlongvalue = taoCSng(lst(i))
                            Case 1
                                g_snowshortvalue = taoCSng(lst(i))
                            Case 2
                                g_snowlcheck = lst(i)
                            Case 3
                                g_snowscheck = lst(i)
                            Case 4
                                g_snowyanevalue = taoCSng(lst(i))
                            Case 5
                                g_snowroof60 = lst(i)
                            Case 6
                                g_snowroofbd = lst(i)
                            Case 7
                                g_balcsnowhei = taoCSng(lst(i))
                            Case 8
                                g_balcsnowwei = taoCSng(lst(i))
                        End Select
                    Next
                End If
            Case "DSIGN_LAYOUT"
                lst = Split(dlist(0), ",")
                For i = 0 To lst.Length - 1
                    Select Case i
                        Case 0
                            g_ewallcalcmethod = lst(i)
                        Case 1
                            g_katasujikai = lst(i)
                        Case 2
                            g_katasujikaivalue = lst(i)
                        Case 3
                            g_nejirevalue = lst(i)
                    End Select
                Next
            Case "DSIGN_VERTICAL"
                'もし二種なら
                If g_apptype = APPTYPE.APPJW OrElse g_apptype = APPTYPE.APPTW Then
                    lst = Split(dlist(0), ",")
                    For i = 0 To lst.Length - 1
                        Select Case i
                            Case 0
                                g_calcewallvalue7 = lst(0)
                            Case 1
                                g_bendwall = lst(i)
                            Case 2
                                g_bendmin = lst(i)
                            Case 3
                                g_bendallout = lst(i)
                            Case 4
                                g_calcsoukan = lst(i)
                            Case 5
                                g_calcgouseiritu = lst(i)
                            Case 6
                                g_calcbendmix = lst(i)
                            Case 7
                                g_mixflorwood = lst(i)
                        End Select
                    Next
                End If
            Case "DSIGN_PWALL"
                lst = Split(dlist(0), ",")
                For i = 0 To lst.Length - 1
                    Select Case i
                        Case 0
                            g_calcpewall = lst(i)
                        Case 1
                            g_calckosikabe = lst(i)

                        Case 2
                            g_ceilinghei(0) = taoCSng(lst(i))

                        Case 3
                            g_ceilinghei(1) = taoCSng(lst(i))
                        Case 4
                            g_ceilinghei(2) = taoCSng(lst(i))
                        Case 5
                            g_ceilinghei(3) = taoCSng(lst(i))
                        Case 6
                            g_pewallquater = lst(i)
                        Case 7
                            g_pewallclmjoint = lst(i)
                    End Select
                Next
            Case "DSIGN_JISIN"
                lst = Split(dlist(0), ",")
                For i = 0 To lst.Length - 1
                    Select Case i
                        Case 0
                            g_nejireindex = lst(i)
                        Case 1
                            g_sujikaiwarimasi = lst(i)
                    End Select
                Next
            Case "DSIGN_COLMJOINT"
                If g_apptype >= APPTYPE.APPJW Then
                    lst = Split(dlist(0), ",")
                    For i = 0 To lst.Length - 1
                        Select Case i
                            Case 0
                                g_colmcalc = lst(i)     ' 柱の検定の時に
                            Case 1
                                g_colmzakutu = lst(i)
                            Case 2
                                g_zakutuhei = lst(i)
                            Case 3
                                g_colmgh = lst(i)
                            Case 4
                                g_calckanamono = lst(i)
                            Case 5
                                g_jwcolmjointplus = lst(i)
                            Case 6
                                g_jwcolmjointratio = lst(i)
                            Case 7
                                g_jointewall = lst(i)
                        End Select
                    Next
                End If
            Case "DSIGN_HORIZON"
                lst = Split(dlist(0), ",")
                For i = 0 To lst.Length - 1
                    Select Case i
                        Case 0
                            g_calchorizon = lst(i)
                        Case 1
                            g_horizoncheck = lst(i)
                        Case 2
                            g_horizonfukinuke = lst(i)
                    End Select
                Next
            Case "DSIGN_GERDLOSS"
                If g_apptype >= APPTYPE.APPJW Then
                    lst = Split(dlist(0), ",")
                    For i = 0 To lst.Length - 1
                        Select Case i
                            Case 0
                                g_gerdzloss = taoCInt(lst(i))
                            Case 1
                                g_gerdlossneda = taoCSng(lst(i))
                            Case 2
                                g_gerdlossari = taoCSng(lst(i))
                            Case 3
                                g_gerdlosshozo = taoCSng(lst(i))
                            Case 4
                                g_gerdlossshear = taoCSng(lst(i))
                        End Select
                    Next
                End If
            Case "DSIGN_GERDRATIO"
                If g_apptype >= APPTYPE.APPJW Then
                    lst = Split(dlist(0), ",")
                    For i = 0 To lst.Length - 1
                        Select Case i
                            Case 0
                                g_gerdbend = taoCSng(lst(i))
                            Case 1
                                g_gerdshear = taoCSng(lst(i))
                            Case 2
                                g_gerddelta = taoCSng(lst(i))
                            Case 3
                                g_gerd_sbend = taoCSng(lst(i))
                            Case 4
                                g_gerd_sshear = taoCSng(lst(i))
                            Case 5
                                g_gerd_sdelta = taoCSng(lst(i))
                        End Select
                    Next
                End If
            Case "DSIGN_DELTA"
                If g_apptype >= APPTYPE.APPJW Then
                    lst = Split(dlist(0), ",")
                    For i = 0 To lst.Length - 1
                        Select Case i
                            Case 0
                                g_haritawami = taoCSng(lst(i))
                            Case 1
                                g_haritawamisnow = taoCSng(lst(i))
                            Case 2
                                g_haritawamishort = taoCSng(lst(i))
                            Case 3
                                g_moyatawami = taoCSng(lst(i))
                            Case 4
                                g_moyatawamisnow = taoCSng(lst(i))
                            Case 5
                                g_moyatawamishort = taoCSng(lst(i))
                        End Select
                    Next
                End If
            Case "DSIGN_HOJOZAI"
                If g_apptype >= APPTYPE.APPJW Then
                    lst = Split(dlist(0), ",")
                    For i = 0 To lst.Length - 1
                        Select Case i
                            Case 0
                                g_nedacalc = lst(i)
                            Case 1
                                g_nedacalcsys = lst(i)
                            Case 2
                                g_tarukicalc = lst(i)
                            Case 3
                                g_tarukicalcsys = lst(i)
                            Case 4
                                g_moyacalc = lst(i)
                            Case 5
                                g_windpeak = lst(i)
                        End Select
                    Next
                End If
            Case "DSIGN_MERIKOMI"
                If g_apptype >= APPTYPE.APPJW Then
                    lst = Split(dlist(0), ",")
                    For i = 0 To lst.Length - 1
                        Select Case i
                            Case 0
                                g_merikomivalue = lst(i)
                            Case 1
                                ' Goes through the property, so a stored value other than 0 or 1
                                ' is ignored.
                                g_merikomi = lst(i)
                            Case 2
                                g_merikomicheck = lst(i)
                            Case 3
                                g_hozob = taoCInt(lst(i))
                            Case 4
                                g_hozod = taoCInt(lst(i))
                            Case 5
                                g_gerdmerikomi = taoCInt(lst(i))
                            Case 6
                                g_dodaimerikomi = taoCInt(lst(i))
                            Case 7
                                g_colmregratio = taoCSng(lst(i))
                            Case 8
                                m_merikomi_b = taoCSng(lst(i))
                            Case 9
                                m_merikomi_n = taoCInt(lst(i))
                            Case 10
                                m_merikomi_s = taoCSng(lst(i))
                            Case 11
                                m_merikomi_t = taoCSng(lst(i))
                            Case 12
                                m_merikomi_L = taoCSng(lst(i))
                        End Select
                    Next
                End If
            ' Unlike the other design keys this one is read for any app type, but it is written
            ' only when g_ezoneindex is 6.
            Case "DSIGN_SPECIALZONE"
                lst = Split(dlist(0), ",")
                For i = 0 To lst.Length - 1
                    Select Case i
                        Case 0
                            g_ezonespecialname = lst(i)
                        Case 1
                            g_ezonespecialvalue = lst(i)
                        Case 2
                            g_ezonebuildfactor = lst(i)
                        Case 3
                            g_ezonebuildname = lst(i)
                        Case 4
                            g_ezoneotherfactor = lst(i)
                        Case 5
                            g_ezonecomment = lst(i)
                    End Select
                Next

            Case "DSIGN_SPECIALREI"
                lst = Split(dlist(0), ",")
                For i = 0 To lst.Length - 1
                    Select Case i
                        Case 0
                            g_rei46special = lst(i)
                    End Select
                Next
            Case "DSIGN_REILIGHT"
                lst = Split(dlist(0), ",")
                For i = 0 To lst.Length - 1
                    Select Case i
                        Case 0
                            g_rei46l1(0) = taoCSng(lst(i))
                        Case 1
                            g_rei46l2(0) = taoCSng(lst(i))
                        Case 2
                            g_rei46l2(1) = taoCSng(lst(i))
                        Case 3
                            g_rei46l3(0) = taoCSng(lst(i))
                        Case 4
                            g_rei46l3(1) = taoCSng(lst(i))
                        Case 5
                            g_rei46l3(2) = taoCSng(lst(i))
                    End Select
                Next
            Case "DSIGN_REIHEAVY"
                lst = Split(dlist(0), ",")
                For i = 0 To lst.Length - 1
                    Select Case i
                        Case 0
                            g_rei46h1(0) = taoCSng(lst(i))
                        Case 1
                            g_rei46h2(0) = taoCSng(lst(i))
                        Case 2
                            g_rei46h2(1) = taoCSng(lst(i))
                        Case 3
                            g_rei46h3(0) = taoCSng(lst(i))
                        Case 4
                            g_rei46h3(1) = taoCSng(lst(i))
                        Case 5
                            g_rei46h3(2) = taoCSng(lst(i))
                    End Select
                Next
            Case "DSIGN_SKIP"
                lst = Split(dlist(0), ",")
                For i = 0 To lst.Length - 1
                    Select Case i
                        Case 0
                            g_skipflor = taoCInt(lst(i))
                        Case 1
                            g_skiparea = taoCInt(lst(i))
                        Case 2
                            g_skipmituke = taoCInt(lst(i))
                        Case 3
                            g_skiprei46 = taoCInt(lst(i))
                    End Select
                Next
            Case "DSIGN_PRINT1"
                lst = Split(dlist(0), ",")
                For i = 0 To lst.Length - 1
                    Select Case i
                        Case 0
                            g_rogofile = lst(i)
                        Case 1
                            g_rogocover = taoCInt(lst(i))
                        Case 2
                            g_rogoheader = taoCInt(lst(i))
                        Case 3
                            g_rogowidth = taoCInt(lst(i))
                        Case 4
                            g_rogoheigh = taoCInt(lst(i))
                    End Select
                Next
            Case "DSIGN_PRINTMARGIN"
                ' 印刷原点・右・上　値を付け加える　2020.07.09
                lst = Split(dlist(0), ",")
                ' All four margin fields are indexed directly, so the line must hold at least four
                ' values; PrinterMarginSet then receives the new margins.
                g_leftmargin = taoCSng(lst(0))
                g_rightmargin = taoCSng(lst(1))
                g_topmargin = taoCSng(lst(2))
                g_bottommargin = taoCSng(lst(3))
                PrinterMarginSet()

            Case "DSIGN_PRINT2VLOAD"
                lst = Split(dlist(0), ",")
                ' Reset before reading, so a short line leaves zeros in the slots it does not
                ' reach.
                ReDim g_printutiwake(3)
                For i = 0 To lst.Length - 1
                    Select Case i
                        ' Values at positions 0 to 3 fill g_printutiwake in place; positions 4 and
                        ' 5 follow them.
                        Case 0, 1, 2, 3 '今後　6方向に増えても後ろに追記すればいい
                            g_printutiwake(i) = lst(i)
                        Case 4
                            g_printdeadcheck = lst(i)
                        Case 5
                            g_printdeadmax = lst(i)
                    End Select
                Next
            Case "DSIGN_PRINT2HLOAD"
                lst = Split(dlist(0), ",")
                For i = 0 To lst.Length - 1
                    Select Case i
                        Case 0
                            g_printhorizon = lst(i)
                    End Select
                Next
            Case "DSIGN_PRINT2MIX"
                lst = Split(dlist(0), ",")
                ReDim g_prnmixstress(5)
                For i = 0 To lst.Length - 1
                    Select Case i
                        Case 0
                            g_printharistress = lst(i)
                        Case 1
                            g_prnmixstress(0) = lst(i)
                        Case 2
                            g_prnmixstress(1) = lst(i)
                        Case 3
                            g_prnmixstress(2) = lst(i)
                        Case 4
                            g_prnmixstress(3) = lst(i)
                        Case 5
                            g_prnmixstress(4) = lst(i)
                        Case 6
                            g_prnmixstress(5) = lst(i)
                    End Select
                Next

            Case "DSIGN_ROOMNAME"
                ' Stores the whole line and counts its comma pieces; the RoomName indexer splits
                ' it again when used.
                g_roomnamelist = dlist(0)
                lst = Split(dlist(0), ",")
                g_roomnamecount = lst.Length
            Case "DSIGN_ROOMOUT"
                g_roomprint = taoCInt(dlist(0))
            Case "DSIGN_LOADNO"
                lst = Split(dlist(0), ",")
                For i = 0 To lst.Length - 1
                    Select Case i
                        Case 0
                            g_prnloadno = lst(i)
                        Case 1
                            g_prngerdno = lst(i)
                        Case 2
                            g_prntukano = lst(i)
                    End Select
                Next

        End Select
    End Sub
    ''' <summary>
    ''' The order here sets the read order in DesignDataRead; DSIGN_ZAIHIN precedes DSIGN_REI46,
    ''' which matters because both assign g_zaibrace.
    ''' </summary>
    Private Function DesignKey() As String()
        Dim keylist As New ArrayList
        keylist.Add("DSIGN_ZAIHIN")
        keylist.Add("DSIGN_REI46")
        keylist.Add("DSIGN_MITUKE")       '建物設計時の項目
        keylist.Add("DSIGN_LAYOUT")
        keylist.Add("DSIGN_SNOW")      '多雪地域検討事項　雪荷重を地震荷重の重量に含めることができるかできないか
        keylist.Add("DSIGN_VERTICAL")
        keylist.Add("DSIGN_JISIN")
        keylist.Add("DSIGN_PWALL")
        keylist.Add("DSIGN_COLMJOINT")
        keylist.Add("DSIGN_HORIZON")
        keylist.Add("DSIGN_GERDLOSS")     'ゲタバキ欠損控除係数のデフォルトセット
        keylist.Add("DSIGN_GERDRATIO")       '太梁の影響計数のデフォルト値
        keylist.Add("DSIGN_DELTA")     'たわみの判定
        keylist.Add("DSIGN_HOJOZAI") '根太類を計算するのかしないのか
        keylist.Add("DSIGN_MERIKOMI")
        keylist.Add("DSIGN_SPECIALZONE") '特殊地震地域係数
        keylist.Add("DSIGN_SPECIALREI")
        keylist.Add("DSIGN_REILIGHT")
        keylist.Add("DSIGN_REIHEAVY")
        keylist.Add("DSIGN_SKIP")
        keylist.Add("DSIGN_PRINT1")
        keylist.Add("DSIGN_PRINTMARGIN")
        keylist.Add("DSIGN_PRINT2VLOAD")
        keylist.Add("DSIGN_PRINT2HLOAD")
        keylist.Add("DSIGN_PRINT2MIX")
        keylist.Add("DSIGN_ROOMNAME")
        keylist.Add("DSIGN_ROOMOUT")
        keylist.Add("DSIGN_LOADNO")
        Dim tabs As String() = taoValue.Array2StringArray(keylist)
        Return tabs
    End Function

    ''' <summary>
    ''' Rebuilds g_notename from slot 0 without clearing it first. For {"A","B,1","A",""} the result
    ''' is one entry "A" and a count of 1.
    ''' </summary>
    Friend Sub NoteAdd(NewList() As String)
        g_notecount = 0

        Dim i As Integer
        Dim mList(-1) As String
        For i = 0 To NewList.Length - 1
            If NoteDataCheck(NewList(i), mList) Then
                ReDim Preserve g_notename(g_notecount)
                g_notename(g_notecount) = mList(0)
                g_notecount += 1
            End If
        Next
    End Sub

    ''' <summary>
    ''' Returns the array itself, so callers that change it change the project's list.
    ''' </summary>
    Friend Function NoteDataList() As String()
        Return g_notename
    End Function

    ''' <summary>
    ''' Returns True only for a non-empty, comma-free line that does not match a name already
    ''' accepted in this rebuild; mList returns the split pieces.
    ''' </summary>
    Private Function NoteDataCheck(DataList As String, ByRef mList() As String) As Boolean
        If DataList = "" Then Return False
        mList = Split(DataList, ",")
        Dim data As Integer = mList.Length
        If data = 1 Then
            Dim i As Integer
            For i = 0 To g_notecount - 1
                If g_notename(i) = mList(0) Then Return False
            Next
            Return True
        Else
            Return False
        End If
    End Function

    ''' <summary>
    ''' Reads the two keys used by older-format files; NewJob calls it only when g_tao4data is not
    ''' set.
    ''' </summary>
    Private Sub GeneOldDataRead(filename As String)
        'ファイルの必要部分を取り出し、文字列を切り離す
        Dim aryTab() As String = {"TOPPAGE", "OFFSET"}
        Dim Index As Integer = aryTab.Length - 1
        Dim data(Index) As String
        TaoDataRead(filename, aryTab, data)
        Index = aryTab.Length - 1
        Dim i As Integer
        For i = 0 To Index
            KeyOldDataSet(aryTab(i), data(i))
        Next
    End Sub

    ''' <summary>
    ''' There is no empty-value guard here: an empty TOPPAGE splits to one empty field and sets
    ''' g_housename to "".
    ''' </summary>
    Private Sub KeyOldDataSet(tag As String, data As String)
        Dim dlist() As String = Split(data, vbCrLf)
        Dim lst() As String
        Dim i As Integer

        Select Case tag
            Case "TOPPAGE"
                lst = Split(dlist(0), ",")
                For i = 0 To lst.Length - 1
                    Select Case i
                        Case 0
                            g_housename = lst(0)
                        Case 1
                            g_covertitle = lst(1)
                        Case 2
                            g_projectmemo = lst(2)
                        Case 3
                            g_coverdesigner = lst(3)
                            ' Replaces the digit form of the licence grade with its kanji form in
                            ' the cover designer text.
                            If g_coverdesigner.IndexOf("1級") >= 0 Then g_coverdesigner = Replace(g_coverdesigner, "1級", "一級")
                    End Select
                Next
            Case "OFFSET"
                If dlist(0) <> "" Then
                    lst = Split(dlist(0), ",")
                    For i = 0 To lst.Length - 1
                        Select Case i
                            Case 0
                                ' OFFSET assigns X and Y only for the fields present.
                                g_offset.X = taoCSng(lst(0))
                            Case 1
                                g_offset.Y = taoCSng(lst(1))
                        End Select
                    Next
                End If
        End Select
    End Sub

    '保存は3種類　
    Friend Function GeneSaveData() As String
        ' Joins the general fragments in tab order; each fragment already ends with vbCrLf.
        Dim rtn As String = GeneTab1SaveData()
        rtn += GeneTab2SaveData()
        rtn += GeneTab3SaveData()
        rtn += GeneTab5SaveData()
        rtn += Genetab8SaveData()
        rtn += GeneEtcSaveData()
        Return rtn
    End Function

    Private Function GeneTab1SaveData() As String
        Dim rtn As String = "PROJECTNAME=" + g_housename + vbCrLf
        rtn += "DESIGNER=" + g_designer + vbCrLf
        rtn += "OFFICE=" + g_designeroffice + vbCrLf
        rtn += "COVERDESIGNER=" + g_coverdesigner + vbCrLf
        rtn += "COVERDAY=" + g_coverday.ToString() + vbCrLf
        rtn += "COVERTITLE=" + g_covertitle + vbCrLf
        Return rtn
    End Function

    Private Function GeneTab2SaveData() As String
        ' The six STRUCT fields follow the reader's order, with g_phkaisuu in slot 5, which the
        ' reader interprets through g_tao4data.
        Dim ary As String() = {g_use, g_kaisuu.ToString(), g_mixstruct.ToString(), g_module.ToString(), g_gllevel.ToString(), g_phkaisuu.ToString()}
        Dim rtn As String = "STRUCT=" + Join(ary, ",") + vbCrLf  '「構造」
        rtn += "JYUNTAIKA=" + CStr(g_jyuntaika) + vbCrLf  '「構造」
        ary = {g_yanekoubai.ToString(), g_yanekind.ToString(), g_yanemaxhei.ToString(), g_reicalc.ToString(), g_powerwall.ToString()}
        rtn += "YANE=" + Join(ary, ",") + vbCrLf    '「屋根」
        Dim i As Integer
        ReDim ary(4)
        ' Requires g_height to have at least five slots, which ModuleValueInit and the HEIGHT
        ' reader provide; each value gets three decimals.
        For i = 0 To 4
            ary(i) = g_height(i).ToString("0.000")
        Next
        rtn += "HEIGHT=" + Join(ary, ",") + vbCrLf       '「設定建物高さ」
        ary = {g_nokihei.ToString("0.000"), g_maxhei.ToString("0.000"), g_earthhei.ToString("0.000"), g_woodhei.ToString("0.000")}
        rtn += "CALCHEIGHT=" + Join(ary, ",") + vbCrLf       '「設定建物高さ」
        Return rtn
    End Function

    Private Function GeneTab3SaveData() As String
        Dim rtn As String = "HOUSEADRESS=" + g_houseaddress + vbCrLf '「建設地」
        ' Writes the seven-field EZONE layout, the one that also carries the ground fields.
        Dim ary As String() = {g_ezoneindex.ToString(), g_ezonename, g_ezonevalue.ToString("0.00"), g_standerdco.ToString("0.00"), g_nanjyaku.ToString(), g_nanjyakuname _
                               , g_nanjyakuvalue.ToString("0.00")}
        rtn += "EZONE=" + Join(ary, ",") + vbCrLf   '「地震地域係数」
        ary = {g_wzonename, g_wzoneindex.ToString(), g_wzonevo.ToString(), g_wzonelength.ToString()}
        rtn += "WZONE=" + Join(ary, ",") + vbCrLf   '「風圧力」
        ' Writes the eight-field SZONE layout, which starts with snow depth.
        ary = {g_snowhei.ToString(), g_snowweight.ToString(), g_snowzone.ToString(), g_snowjisin.ToString(), g_snowbd.ToString(), _
                            g_snowlongvalue.ToString(), g_snowshortvalue.ToString(), g_snowyanevalue.ToString()}
        rtn += "SZONE=" + Join(ary, ",") + vbCrLf
        Return rtn
    End Function
    ''' <summary>
    ''' Delegates to g_finishcls.FinishSaveData, so the load lists are saved through the finish
    ''' object that shares them.
    ''' </summary>
    Private Function KeyGeneTab4Data() As String
        Dim rtn As String = g_finishcls.FinishSaveData()
        Return rtn
    End Function
    Private Function GeneTab5SaveData() As String
        Dim rtn As String = ""
        '「追加計算書」
        If g_notename.Length > 0 Then
            ' Additional names go on new lines, each prefixed with "="; nothing is written when
            ' the list is empty.
            rtn = Join(g_notename, vbCrLf + "=")
            rtn = "NOTE=" + rtn + vbCrLf
        End If
        If g_notecomment <> "" Then rtn += "NOTECOMMENT=" + g_notecomment + vbCrLf '「追加振興コメント
        Return rtn
    End Function
    '特定計算内容　2020.06.15 save
    Private Function Genetab8SaveData() As String
        Dim rtn As String = ""
        Dim ary As String() = {g_kanamonocheck.ToString(), g_kanamonobeta1.ToString(), g_kanamonobeta2.ToString(), g_kanamonobeta3.ToString(), g_kanamonovlcheck.ToString()}
        rtn += "CALCKANAMONO=" + Join(ary, ",") + vbCrLf
        ary = {g_rankjisin1.ToString(), g_rankjisin2.ToString(), g_rankwind.ToString(), g_ranksnow.ToString()}
        rtn += "RANK=" + Join(ary, ",") + vbCrLf
        Return rtn
    End Function
    Private Function GeneEtcSaveData() As String
        Dim rtn As String = ""
        rtn += "XMODULE=" + XmoduleData() + vbCrLf
        rtn += "YMODULE=" + YmoduleData() + vbCrLf
        rtn += "XYBASE=" + g_xybase.ToString + vbCrLf
        ' The two bitmap names are written together only when both are set, so a single name is
        ' not saved.
        If g_xbitmap <> "" AndAlso g_ybitmap <> "" Then
            rtn += "MITUKE_XBMP=" + g_xbitmap + vbCrLf
            rtn += "MITUKE_YBMP=" + g_ybitmap + vbCrLf
        End If
        Return rtn
    End Function

    ''' <summary>
    ''' Writes the REIWIND line only when both X and Y are set, in the ";" form that the g_tao4data
    ''' reader expects.
    ''' </summary>
    Friend Function WindMisukeData() As String
        Dim rtn As String = ""
        If g_reiXarea <> "" AndAlso g_reiYarea <> "" Then rtn = "REIWIND=" + g_reiXarea + ";" + g_reiYarea + vbCrLf
        If g_reiXAreaSiki <> "" Then rtn += "REIMITUKESIKI_X=" + g_reiXAreaSiki + vbCrLf
        If g_reiYAreaSiki <> "" Then rtn += "REIMITUKESIKI_Y=" + g_reiYAreaSiki + vbCrLf
        If g_windnewsdata <> "" Then rtn += "WINDNEWSDATA=" + Replace(g_windnewsdata, vbCrLf, g_CR) + vbCrLf
        Return rtn
    End Function

    ''' <summary>
    ''' Each line's condition matches the condition under which DesignDataSet applies it, except
    ''' DSIGN_VERTICAL, which is written for every type from APPJW upward.
    ''' </summary>
    Friend Function DesignSaveData() As String
        Dim rtn As String = ""
        If g_apptype < APPTYPE.APPJW AndAlso g_apptype > 0 Then
            Dim cmd As String = "DSIGN_ZAIHIN="
            Dim ary As String() = {g_zaicolmplus.ToString(), g_zaibrace.ToString(), g_zaijisin.ToString(), g_zaiwind.ToString(), g_zaibrace.ToString(), _
                                   g_zaifggerd.ToString(), g_zaipewall.ToString(), g_colmmincheck.ToString(), g_colmmind.ToString()}
            rtn += cmd + Join(ary, ",") + vbCrLf
        End If
        Dim cmd46 As String = "DSIGN_REI46="
        Dim ary46() As String = {g_jisinln1541.ToString(), g_jisinln60.ToString(), g_balcquater.ToString(), g_zaibrace.ToString(), g_wzonelength.ToString(), g_rei46calc.ToString()}
        rtn += cmd46 + Join(ary46, ",") + vbCrLf

        Dim cmdmitukw As String = "DSIGN_MITUKE="
        Dim arymituke() As String = {g_mitukeauto.ToString(), g_hensinwind.ToString(), g_hensinreiwind.ToString(), g_kabethichcheck.ToString(), g_mitukewidth.ToString(), _
                                     g_mitukexpic, g_mitukeypic, g_nokiura.ToString(), g_windhoukou.ToString(), g_windkz.ToString()}
        rtn += cmdmitukw + Join(arymituke, ",") + vbCrLf
        Dim cmdLayout As String = "DSIGN_LAYOUT="
        Dim aryLayout() As String = {g_ewallcalcmethod.ToString(), g_katasujikai.ToString(), g_katasujikaivalue.ToString(), g_nejirevalue.ToString()}
        rtn += cmdLayout + Join(aryLayout, ",") + vbCrLf

        If g_apptype >= APPTYPE.APPJW Then
            Dim cmdsnow As String = "DSIGN_SNOW="        '2020.06.28
            Dim arysnow() As String = {g_snowlongvalue.ToString(), g_snowshortvalue.ToString(), g_snowlcheck.ToString(), g_snowscheck.ToString(),
            g_snowyanevalue.ToString(), _
                                  g_snowroof60.ToString(), g_snowroofbd.ToString(), g_balcsnowhei.ToString(), g_balcsnowwei.ToString()}
            rtn += cmdsnow + Join(arysnow, ",") + vbCrLf

            Dim cmdver As String = "DSIGN_VERTICAL="        '2020.06.13
            Dim aryver() As String = {g_calcewallvalue7.ToString(), g_bendwall.ToString(), g_bendmin.ToString("0.00"), g_bendallout.ToString(), g_calcsoukan.ToString(), g_calcgouseiritu.ToString(),
            g_calcbendmix.ToString(), g_mixflorwood.ToString()}
            rtn += cmdver + Join(aryver, ",") + vbCrLf
            Dim cmdjisin As String = "DSIGN_JISIN="        '2021.3.25
            Dim aryjisin() As String = {g_nejireindex.ToString(), g_sujikaiwarimasi.ToString()}
            rtn += cmdjisin + Join(aryjisin, ",") + vbCrLf
        End If
        Dim cmdPWALL As String = "DSIGN_PWALL="        '2020.04.20

        Dim pwallary() As String = {g_calcpewall.ToString(), g_calckosikabe.ToString(), g_ceilinghei(0).ToString("0.000"), g_ceilinghei(1).ToString("0.000"),
            g_ceilinghei(2).ToString("0.000"), g_ceilinghei(3).ToString("0.000"), g_pewallquater.ToString(), g_pewallclmjoint.ToString()}
        rtn += cmdPWALL + Join(pwallary, ",") + vbCrLf

        If g_apptype >= APPTYPE.APPJW Then
            Dim cmdColmjoint As String = "DSIGN_COLMJOINT="        '2020.04.20
            Dim aryColmJoint() As String = {g_colmcalc.ToString(), g_colmzakutu.ToString(), g_zakutuhei.ToString(), g_colmgh.ToString(),
           g_calckanamono.ToString(), g_jwcolmjointplus.ToString(), g_jwcolmjointratio.ToString(), g_jointewall.ToString()}
            rtn += cmdColmjoint + Join(aryColmJoint, ",") + vbCrLf

            Dim cmdHorizon As String = "DSIGN_HORIZON="
            Dim aryHorizon() As String = {g_calchorizon.ToString(), g_horizoncheck.ToString(), g_horizonfukinuke.ToString()}
            rtn += cmdHorizon + Join(aryHorizon, ",") + vbCrLf

            Dim gerdzgeta As String = "DSIGN_GERDLOSS="
            Dim arygerdzgeta() As String = {g_gerdzloss.ToString(), g_gerdlossneda.ToString(), g_gerdlossari.ToString(), g_gerdlosshozo.ToString(), g_gerdlossshear.ToString()}
            rtn += gerdzgeta + Join(arygerdzgeta, ",") + vbCrLf

            Dim gerdramda As String = "DSIGN_GERDRATIO="
            Dim arygerdramda() As String = {g_gerdbend.ToString("0.00"), g_gerdshear.ToString("0.00"), g_gerddelta.ToString("0.00"), g_gerd_sbend.ToString("0.00"), g_gerd_sshear.ToString("0.00"), g_gerd_sdelta.ToString("0.00")}
            rtn += gerdramda + Join(arygerdramda, ",") + vbCrLf

            Dim cmdDelta As String = "DSIGN_DELTA="
            Dim arydelta() As String = {g_haritawami.ToString(), g_haritawamisnow.ToString(), g_haritawamishort.ToString(), g_moyatawami.ToString(), g_moyatawamisnow.ToString(), g_moyatawamishort.ToString()}
            rtn += cmdDelta + Join(arydelta, ",") + vbCrLf

            Dim cmdHojonedapitch As String = "DSIGN_HOJOZAI="
            Dim aryHojoPitch() As String = {g_nedacalc.ToString(), g_nedacalcsys.ToString(), g_tarukicalc.ToString(), g_tarukicalcsys.ToString(), g_moyacalc.ToString(), g_windpeak.ToString()}
            rtn += cmdHojonedapitch + Join(aryHojoPitch, ",") + vbCrLf
            Dim cmddmerikomi As String = "DSIGN_MERIKOMI="
            Dim arymerikomi() As String = {g_merikomivalue.ToString(), g_merikomi.ToString(), g_merikomicheck.ToString(), g_hozob.ToString(), g_hozod.ToString(), g_gerdmerikomi.ToString(), g_dodaimerikomi.ToString(), g_colmregratio.ToString("0.00"),
                m_merikomi_b.ToString(), m_merikomi_n.ToString(), m_merikomi_s.ToString(), m_merikomi_t.ToString(), m_merikomi_L.ToString()}
            rtn += cmddmerikomi + Join(arymerikomi, ",") + vbCrLf
        End If

        ' Special-zone values are saved only when the earthquake-zone index is 6, so for other
        ' zones they do not survive a save and reload.
        If g_ezoneindex = 6 Then
            Dim cmdSpzone As String = "DSIGN_SPECIALZONE="
            Dim arySpzone() As String = {g_ezonespecialname, g_ezonespecialvalue.ToString("0.00"), g_ezonebuildfactor.ToString("0.00"), _
                                         g_ezonebuildname, g_ezoneotherfactor.ToString("0.00"), g_ezonecomment}
            rtn += cmdSpzone + Join(arySpzone, ",") + vbCrLf
        End If

        Dim cmdSpecial = "DSIGN_SPECIALREI="
        rtn += cmdSpecial + g_rei46special.ToString() + vbCrLf
        cmdSpecial = "DSIGN_REILIGHT="
        Dim arySpecial() As String = {g_rei46l1(0).ToString(), g_rei46l2(0).ToString(), g_rei46l2(1).ToString(), g_rei46l3(0).ToString(), g_rei46l3(1).ToString(), g_rei46l3(2).ToString()}
        rtn += cmdSpecial + Join(arySpecial, ",") + vbCrLf
        cmdSpecial = "DSIGN_REIHEAVY="
        arySpecial = {g_rei46h1(0).ToString(), g_rei46h2(0).ToString(), g_rei46h2(1).ToString(), g_rei46h3(0).ToString(), g_rei46h3(1).ToString(), g_rei46h3(2).ToString()}
        rtn += cmdSpecial + Join(arySpecial, ",") + vbCrLf
        cmdSpecial = "DSIGN_SKIP="
        ' When floor skipping is off, only the first DSIGN_SKIP field is written.
        If g_skipflor > 0 Then
            arySpecial = {g_skipflor.ToString("0"), g_skiparea.ToString("0"), _
                                g_skipmituke.ToString("0"), g_skiprei46.ToString("0")}
        Else
            arySpecial = {g_skipflor.ToString("0")}
        End If
        rtn += cmdSpecial + Join(arySpecial, ",") + vbCrLf

        Dim cmdprint As String = "DSIGN_PRINT1="
        Dim aryPrint() As String = {g_rogofile, g_rogocover.ToString("0"), g_rogoheader.ToString("0"), g_rogowidth.ToString("0"), g_rogoheigh.ToString("0")}
        rtn += cmdprint + Join(aryPrint, ",") + vbCrLf

        Dim cmdMargin As String = "DSIGN_PRINTMARGIN="
        Dim aryMargin As String() = {g_leftmargin.ToString("0.0"), g_rightmargin.ToString("0.0"), g_topmargin.ToString("0.0"), g_bottommargin.ToString("0.0")}
        rtn += cmdMargin + Join(aryMargin, ",") + vbCrLf
        If g_apptype >= APPTYPE.APPJW Then
            cmdprint = "DSIGN_PRINT2VLOAD="
            aryPrint = {g_printutiwake(0).ToString(), g_printutiwake(1).ToString(), _
                            g_printutiwake(2).ToString(), g_printutiwake(3).ToString(), g_printdeadcheck.ToString(), g_printdeadmax.ToString()}
            rtn += cmdprint + Join(aryPrint, ",") + vbCrLf
            cmdprint = "DSIGN_PRINT2HLOAD=" + g_printhorizon.ToString()
            rtn += cmdprint + vbCrLf
            cmdprint = "DSIGN_PRINT2MIX="
            aryPrint = {g_printharistress.ToString(), g_prnmixstress(0).ToString(), g_prnmixstress(1).ToString(), g_prnmixstress(2).ToString(), g_prnmixstress(3).ToString(), _
                        g_prnmixstress(4).ToString(), g_prnmixstress(5).ToString()}
            rtn += cmdprint + Join(aryPrint, ",") + vbCrLf
        End If

        cmdprint = "DSIGN_ROOMNAME="
        rtn += cmdprint + g_roomnamelist + vbCrLf

        cmdprint = "DSIGN_ROOMOUT="
        rtn += cmdprint + g_roomprint.ToString() + vbCrLf

        ' DSIGN_LOADNO is built across three lines, ending in vbCrLf like every other line.
        cmdprint = "DSIGN_LOADNO="
        rtn += cmdprint + g_prnloadno.ToString()
        rtn += "," + g_prngerdno.ToString()
        rtn += "," + g_prntukano.ToString() + vbCrLf
        Return rtn
    End Function

    ''' <summary>
    ''' Multiplies depth by unit weight and then, for the four roof member types, by a roof factor.
    ''' With depth 20 and unit weight 20 the base is 400, and a factor of 0.75 gives 300. Other
    ''' types keep a factor of 1, and the Single result is converted to Integer on return.
    ''' </summary>
    Public Function SnowWeight(snowtime As Integer, loadtype As TaoMember, ByVal koubai As Single) As Integer
        Dim rtn As Single
        rtn = g_snowhei * g_snowweight

        Dim dd As Single = 1
        Select Case loadtype
            Case TaoMember.EYANE, TaoMember.YANE, TaoMember.EYANE3, TaoMember.YANE3
                If g_snowyanevalue = 0! Then
                    dd = SnowYaneValue(koubai)
                Else
                    dd = g_snowyanevalue
                End If
        End Select
        rtn *= dd
        Return rtn
    End Function

    ''' <summary>
    ''' Takes the message from g_appdata's g_clshinwall, not from this instance's own field.
    ''' </summary>
    Friend Function HinEwallMsgData(Index As Integer) As String
        Dim rtn As String = g_appdata.g_clshinwall.DataMsg(Index)
        Return rtn
    End Function
    Friend Function HorizonMsgData(Index As Integer) As String
        Dim rtn As String = g_clshorizon.DataMsg(Index)
        Return rtn
    End Function
    ''' <summary>
    ''' Converts the strings and assigns them by position into the nine delta fields; values beyond
    ''' the ninth are ignored.
    ''' </summary>
    Friend Sub DeltaValueSet(data As String())
        Dim mList As Integer() = StringArray2IntegerArray(data)
        For i As Integer = 0 To data.Length - 1
            Select Case i
                Case 0
                    g_delta_GL = mList(i)
                Case 1
                    g_delta_07S = mList(i)
                Case 2
                    g_delta_GPS = mList(i)
                Case 3
                    g_delta_GPK = mList(i)
                Case 4
                    g_delta_35S = mList(i)
                Case 5
                    g_delta_taruki_GL = mList(i)
                Case 6
                    g_delta_taruki_07S = mList(i)
                Case 7
                    g_delta_taruki_GPS = mList(i)
                Case 8
                    g_delta_taruki_GPW = mList(i)
            End Select
        Next
    End Sub
    ''' <summary>
    ''' Uses the g_mixhasira default indexer and FrameLoad; the object is linked only when g_apptype
    ''' is APPTW.
    ''' </summary>
    Friend Function MixColmMsgData(Index As Integer) As String
        Dim rtn As String = g_mixhasira(Index) & vbCrLf
        rtn &= "重量：" & g_mixhasira.FrameLoad(Index)
        Return rtn
    End Function
    ''' <summary>
    ''' Adds the weight line and the EI line from JisinLoad to the g_mixhari text at Index.
    ''' </summary>
    Friend Function MixGerdMsgData(Index As Integer) As String
        Dim rtn As String = g_mixhari(Index) & vbCrLf
        rtn &= "重量：" & g_mixhari.FrameLoad(Index) & vbCrLf
        rtn &= "剛性EI：" & g_mixhari.JisinLoad(Index) & vbCrLf
        Return rtn
    End Function
    ''' <summary>
    ''' Writes the spec lists plus WOODBUI and WOODALLOW in the layout that ClsDataRead and
    ''' GeneKeyDataSet read back.
    ''' </summary>
    Public Function SiyouData() As String
        Dim rtn As String = SiyouEwall()
        rtn += SiyouColmJoint()
        rtn += SiyouPEwall()
        rtn += SiyouHorizon()
        rtn += SiyouJyusyu() + vbCrLf
        rtn += "WOODBUI=" + g_clsjyusyu.WoodBuiAllSaveData() + vbCrLf
        rtn += "WOODALLOW=" + g_woodallowvaluefile + vbCrLf
        Return rtn
    End Function
    Private Function SiyouEwall() As String
        Dim rtn As String = "BRACELIST=" + g_clsewall.ProjectSaveData()
        Return rtn
    End Function
    Private Function SiyouColmJoint() As String
        Dim rtn As String = "SIGUTILIST=" + g_clscolmjoint.ProjectSaveData()
        Return rtn
    End Function
    ''' <summary>
    ''' Returns "" when no hinwall entries exist, so the key is then left out.
    ''' </summary>
    Private Function SiyouPEwall() As String
        Dim rtn As String = ""
        If g_clshinwall.Count > 0 Then rtn = "HINBRACELIST=" + g_clshinwall.ProjectSaveData()
        Return rtn
    End Function
    Private Function SiyouHorizon() As String
        Dim rtn As String = "HORIZONLIST=" + g_clshorizon.ProjectSaveData()
        Return rtn
    End Function
    Private Function SiyouJyusyu() As String
        Dim rtn As String = "WOODJYUSYU=" + g_clsjyusyu.WoodSaveData()
        Return rtn
    End Function
    ''' <summary>
    ''' Returns only the finish-load text; the other fragments come from the other save functions.
    ''' </summary>
    Friend Function LoadData() As String
        Dim rtn As String = KeyGeneTab4Data()
        Return rtn
    End Function


    '★　ファイルを読み込んだ時の処理　New()の時に決まっている変数を再度代入
    Public Sub New(filename As String)      'taoproject作成時にセット
        ' Only the name and extension are recorded here; for "a.DAT" g_datatype becomes ".dat".
        ' NewJob does the reading.
        g_datafile = filename
        g_datatype = IO.Path.GetExtension(filename)
        g_datatype = LCase(g_datatype)
    End Sub

    ''' <summary>
    ''' ModuleValueInit must run before GeneDataRead, because the load keys call CountClear on lists
    ''' that it creates. Design and calc keys are read only when g_tao4data is set; otherwise the
    ''' older keys are read.
    ''' </summary>
    Friend Sub NewJob(filename As String)
        FileTopRead(filename)
        ModuleValueInit()
        GeneDataRead(filename)
        ClsDataRead(filename)
        If g_tao4data Then
            DesignDataRead(filename)
            CalcDataRead(filename)
        Else
            GeneOldDataRead(filename)
        End If
    End Sub
    ''' <summary>
    ''' Reads in two batches: the neda, taruki and moya lists first, then the column and beam data
    ''' after fresh calc objects are created.
    ''' </summary>
    Friend Sub CalcDataRead(filename As String)
        Dim aryTab() As String = {"NEDACALC", "TARUKICALC", "MOYACALC"}
        Dim Index As Integer = aryTab.Length - 1
        Dim data(Index) As String
        TaoDataRead(filename, aryTab, data)
        For i As Integer = 0 To aryTab.Length - 1
            CalcDataSet(aryTab(i), data(i))
        Next
        g_clscolmcalc = New Clscolmcalc
        g_clsgerdcalc = New clsgerdcalc

        aryTab = {"KAICOLM", "COLMNG", "COLMREG", "COLMCUSTOM", "KAIGERD", "GERDREGDATA", "GERDWIND"}
        Index = aryTab.Length - 1
        ReDim data(Index)
        TaoDataRead(filename, aryTab, data)
        For i As Integer = 0 To aryTab.Length - 1
            CalcDataSet(aryTab(i), data(i))
        Next
    End Sub
    ''' <summary>
    ''' When the first "=" is past index 0, every "=" in the value is removed; a value starting with
    ''' "=" is left unchanged.
    ''' </summary>
    Private Sub CalcDataSet(tag As String, data As String)
        If data = "" Then Exit Sub
        Dim index As Integer = data.IndexOf("=")
        If index > 0 Then data = Replace(data, "=", "")
        Dim dlist() As String = Split(data, vbCrLf)
        Dim lst() As String
        Select Case UCase(tag)
            Case "NEDACALC"
                ' These lists are filled only with g_tao4data set and a non-empty first line; the
                ' target objects exist only for app types from APPJW upward.
                If g_tao4data AndAlso dlist(0) <> "" Then g_clsneda.Add(dlist)
            Case "MOYACALC"
                If g_tao4data AndAlso dlist(0) <> "" Then g_clsmoya.Add(dlist)
            Case "TARUKICALC"
                If g_tao4data AndAlso dlist(0) <> "" Then g_clstaruki.Add(dlist)
            Case "KAICOLM"
                g_colmstanderd = dlist

            ' These keys keep the whole text after "=" removal rather than split lines.
            Case "COLMNG"
                ColmNGdata = data
            Case "COLMREG"
                ColmRegData = data
            Case "COLMCUSTOM"
                ColmCustomData = data

            Case "KAIGERD"
                lst = Split(dlist(0), ",")
                g_gerdjyusyu = StringArray2IntegerArray(lst)
            Case "GERDREGDATA"
                GerdCustomData = data
            Case "GERDWIND"
                GerdWindData = data

        End Select
    End Sub

    ''' <summary>
    ''' Resets the heights to five default slots and the module to its default, then recreates every
    ''' helper object, so nothing from a previously loaded file survives.
    ''' </summary>
    Private Sub ModuleValueInit()
        ReDim g_height(4)

        g_height(0) = 0.52
        g_height(1) = 2.8
        g_height(2) = 2.7
        g_height(3) = 2.7
        g_height(4) = 2.7
        g_module = 0.91
        g_ezone = New twezone
        g_liveload = New clsLLload
        g_finishcls = New clsfinish
        ' Runs right after g_finishcls is created so that the project's load fields point into the
        ' new object before any load keys are read.
        FinishCls2ProjLoad()

        g_clsewall = New clsewall
        g_clscolmjoint = New clscolmjoint
        g_clshinwall = New clshinwall
        g_clshorizon = New clshorizon
        g_clskiso = New clskiso  '基礎
        g_clsjyusyu = New clswooddb   '樹種関連
        If g_apptype >= APPTYPE.APPJW Then
            g_clsbend = New Clsbend
            g_clsneda = New Clsneda
            g_clstaruki = New Clstaruki(TaoMember.TARUKI)
            g_clsmoya = New Clstaruki(TaoMember.MOYA)
        End If

        TaoMemberPropInit()
    End Sub
    ''' <summary>
    ''' Makes each project load field refer to the finish object's list; the mixed beam and column
    ''' lists are linked only for APPTW.
    ''' </summary>
    Friend Sub FinishCls2ProjLoad()
        g_yukaload = g_finishcls.g_yukaload
        g_balcload = g_finishcls.g_balcload
        g_yaneload = g_finishcls.g_yaneload
        g_ceilingload = g_finishcls.g_ceilingload
        g_memload = g_finishcls.g_memload
        g_wallload = g_finishcls.g_wallload
        g_inwallload = g_finishcls.g_inwallload
        g_bunpuload = g_finishcls.g_bunpuload
        g_syuutyuload = g_finishcls.g_syuutyuload
        If g_apptype = APPTYPE.APPTW Then
            g_mixhasira = g_finishcls.g_mixhasira
            g_mixhari = g_finishcls.g_mixhari
        End If
    End Sub

    ''' <summary>
    ''' Disposes each helper that is set; g_clsgerdcalc's clscmq is disposed before g_clsgerdcalc
    ''' itself.
    ''' </summary>
    Private Sub ClsDispose()
        If Not g_ezone Is Nothing Then g_ezone.Dispose()
        If Not g_liveload Is Nothing Then g_liveload.Dispose()

        If Not g_clsrei46 Is Nothing Then g_clsrei46.Dispose()
        If Not g_clscalc Is Nothing Then g_clscalc.Dispose()
        If Not g_clswind Is Nothing Then g_clswind.Dispose()
        If Not g_clskiso Is Nothing Then g_clskiso.Dispose()
        If Not g_clsjyusyu Is Nothing Then g_clsjyusyu.Dispose()
        If Not g_clsewall Is Nothing Then g_clsewall.Dispose()
        If Not g_clscolmjoint Is Nothing Then g_clscolmjoint.Dispose()
        If Not g_clshinwall Is Nothing Then g_clshinwall.Dispose()

        If Not g_clshorizon Is Nothing Then g_clshorizon.Dispose()

        If Not g_finishcls Is Nothing Then g_finishcls.Dispose()
        If Not g_yukaload Is Nothing Then g_yukaload.Dispose()
        If Not g_balcload Is Nothing Then g_balcload.Dispose()
        If Not g_yaneload Is Nothing Then g_yaneload.Dispose()

        If Not g_ceilingload Is Nothing Then g_ceilingload.Dispose()
        If Not g_wallload Is Nothing Then g_wallload.Dispose()
        If Not g_inwallload Is Nothing Then g_inwallload.Dispose()
        If Not g_bunpuload Is Nothing Then g_bunpuload.Dispose()
        If Not g_syuutyuload Is Nothing Then g_syuutyuload.Dispose()
        If Not g_clsbend Is Nothing Then g_clsbend.Dispose()
        If Not g_clsneda Is Nothing Then g_clsneda.Dispose()
        If Not g_clstaruki Is Nothing Then g_clstaruki.Dispose()
        If Not g_clsmoya Is Nothing Then g_clsmoya.Dispose()
        If Not g_clscolmcalc Is Nothing Then g_clscolmcalc.Dispose()
        If Not g_clsgerdcalc Is Nothing Then
            If Not g_clsgerdcalc.clscmq Is Nothing Then g_clsgerdcalc.clscmq.Dispose()
            g_clsgerdcalc.Dispose()
        End If
        If Not g_mixhasira Is Nothing Then g_mixhasira.Dispose()
        If Not g_mixhari Is Nothing Then g_mixhari.Dispose()
        If Not g_clshorizoncalc Is Nothing Then g_clshorizoncalc.Dispose()
        If Not g_clsjisin Is Nothing Then g_clsjisin.Dispose()
    End Sub

#Region "IDisposable Support"
    ''' <summary>
    ''' Set after the first Dispose call so that ClsDispose runs once.
    ''' </summary>
    Private disposedValue As Boolean ' 重複する呼び出しを検出するには

    ' IDisposable
    Protected Overridable Sub Dispose(disposing As Boolean)
        ' ClsDispose runs whatever the value of disposing; the only caller shown passes True.
        If Not Me.disposedValue Then
            If disposing Then
            End If

            ClsDispose()
        End If
        Me.disposedValue = True
    End Sub

    ' このコードは、破棄可能なパターンを正しく実装できるように Visual Basic によって追加されました。
    Public Sub Dispose() Implements IDisposable.Dispose
        ' このコードを変更しないでください。クリーンアップ コードを上の Dispose(disposing As Boolean) に記述します。
        Dispose(True)
    End Sub
#End Region

End Class
