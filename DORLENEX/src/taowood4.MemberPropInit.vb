' Builds the global descriptor table `g_MemberProp`, with one entry for each kind of drawable
' member, and fills the two four-entry print title arrays. Each entry holds the kind's display
' name, its key string, its draw tool, the brush and pen numbers for area kinds, the first storey
' (`FirstKai`) and a label string, `loadname`. It also holds a comma-separated property list in
' `PropName` and per-property arrays in the same order: `help`, `editabled` and `value`.
' `TaoMemberPropInit` must run before any code reads these tables. Each call discards the previous
' tables and rebuilds them from scratch.
Option Strict Off
Option Explicit On

Partial Public Module taowood4
    ''' <summary>
    ''' Fills each slot by indexing `g_MemberProp` with a `TaoMember` value, or with `_MAXMEM` or
    ''' `_MEMMAX`, and setting its fields inside a `With` block. Every index used must lie between 0
    ''' and 41, or the assignment throws `IndexOutOfRangeException`. The blocks do not depend on
    ''' each other, so their order only matters if two blocks wrote the same index.
    ''' </summary>
    Friend Sub TaoMemberPropInit()
        ' `ReDim` without `Preserve` gives 42 fresh slots (0 to 41) and drops any earlier
        ' contents. Fields a block does not set keep whatever `ReDim` produced; for example, line
        ' kinds never set `BrushNo` or `PenNo`.
        ReDim g_MemberProp(41)

        ' Property position `i` in `PropName` lines up with `help(i)`, `editabled(i)` and
        ' `value(i)`. Here "仕様番号" is position 0, so its help text is "仕様番号入力", its `editabled`
        ' flag is 1 and its type is `vTypeInteger`.
        With g_MemberProp(TaoMember.EYUKA)
            .Name = "地震床"
            .KeyName = "EYUKA"
            .DrawTool = TaoMemberType.RECT
            .BrushNo = 0
            .PenNo = 3
            .FirstKai = 1
            .PropName = "仕様番号,天井高(m),室名番号,出隅"
            ' `comblist` is positional as well: the empty middle slot stands for "天井高(m)", so only
            ' positions 0 and 2 name a list.
            .comblist = "仕様,,室名番号"
            .loadname = "ﾕｶ"
            .help = New String() {"仕様番号入力", "通常：0　物置=1.4m以下", "室名番号", "通常：0　凹部出隅を出隅と判定させないとき= 1"}
            ' A new `ArrayList` for each kind, so no two kinds share the same flag list object.
            .editabled = New ArrayList
            .editabled.add(1)
            .editabled.add(0)
            .editabled.add(0)
            .editabled.add(0)
            ' The fourth property uses `vtype01` here, while the polygon variant in the next block
            ' types the same property as `vTypeInteger`.
            .value = New VType() {VType.vTypeInteger, VType.vTypeSingle, VType.vTypeInteger, VType.vtype01}
        End With

        ' Polygon counterpart of `EYUKA`: it has the same labels and help, but is drawn with
        ' `POLY`. Its `loadname` is the rectangular one with a leading "*", a pattern repeated for
        ' the other polygon variants below.
        With g_MemberProp(TaoMember.EYUKA3)
            .Name = "多角形地震床"
            .KeyName = "EYUKA3"
            .DrawTool = TaoMemberType.POLY
            .BrushNo = 0
            .PenNo = 3
            .FirstKai = 1
            .PropName = "仕様番号,天井高(m),室名番号,出隅"
            .comblist = "仕様,,室名番号"
            .loadname = "*ﾕｶ"
            .help = New String() {"仕様番号入力", "通常：0　物置=1.4m以下", "室名番号", "通常：0　凹部出隅を出隅と判定させないとき= 1"}
            .editabled = New ArrayList
            .editabled.add(1)
            .editabled.add(0)
            .editabled.add(0)
            .editabled.add(0)
            .value = New VType() {VType.vTypeInteger, VType.vTypeSingle, VType.vTypeInteger, VType.vTypeInteger}
        End With

        With g_MemberProp(TaoMember.EBALC)
            .Name = "地震バルコニー"
            .KeyName = "EBALC"
            .DrawTool = TaoMemberType.RECT
            .BrushNo = 2
            .PenNo = 3
            ' `FirstKai` is 2 for balcony, roof and floor kinds, and 1 for kinds such as walls,
            ' columns and beams. Only the values 1 and 2 appear in this table.
            .FirstKai = 2
            .PropName = "仕様番号,片持ち,出隅判定"
            .comblist = "仕様"
            .loadname = "ﾊﾞﾙｺﾆｰ"
            .help = New String() {"仕様番号入力", "片持ち：0　下部支持=1", "通常 0 下部支持の出隅判定に考慮する場合：1"}
            .editabled = New ArrayList
            .editabled.add(1)
            .editabled.add(0)
            .editabled.add(0)
            ' The first property is `vtypecomb` here, but `vTypeInteger` in `EBALC3`. Both the
            ' help texts and the value types for the last two properties also differ between the
            ' two balcony variants.
            .value = New VType() {VType.vtypecomb, VType.vtype01, VType.vtype01}
        End With

        With g_MemberProp(TaoMember.EBALC3)
            .Name = "多角形地震バルコニー"
            .KeyName = "EBALC3"
            .DrawTool = TaoMemberType.POLY
            .BrushNo = 2
            .PenNo = 3
            .FirstKai = 2
            .PropName = "仕様番号,片持ち,出隅判定"
            .comblist = "仕様"
            .loadname = "*ﾊﾞﾙｺﾆｰ"
            .editabled = New ArrayList
            .editabled.add(1)
            .editabled.add(0)
            .editabled.add(0)
            ' Assigning `help` after `editabled` makes no difference; each field is set on its
            ' own.
            .help = New String() {"仕様番号入力", "片持ち：0　その他=1", "出隅判定に考慮する場合：1　しない：0"}
            .value = New VType() {VType.vTypeInteger, VType.vTypeInteger, VType.vTypeInteger}
        End With

        With g_MemberProp(TaoMember.EYANE)
            .Name = "地震屋根"
            .KeyName = "EYANE"
            .DrawTool = TaoMemberType.RECT
            .BrushNo = 4
            .PenNo = 3
            .FirstKai = 2
            .PropName = "仕様番号,レベル(m),グループ"
            .comblist = "仕様"
            .loadname = "ﾔﾈ"
            .editabled = New ArrayList
            .editabled.add(1)
            .editabled.add(0)
            ' The group property here is flagged 1, unlike the level property before it. Its help
            ' text asks for group numbers of 1 or more in ascending order.
            .editabled.add(1)
            .help = New String() {"リスト選択", "レベル(m)", "グループ番号(1以上昇順)"}
            .value = New VType() {VType.vTypeInteger, VType.vTypeSingle, VType.vTypeInteger}
        End With

        With g_MemberProp(TaoMember.EYANE3)
            .Name = "多角形地震屋根"
            .KeyName = "EYANE3"
            .DrawTool = TaoMemberType.POLY
            .BrushNo = 4
            .PenNo = 3
            .FirstKai = 2
            .PropName = "仕様番号,レベル(m),グループ"
            .comblist = "仕様"
            .loadname = "*ﾔﾈ"
            .editabled = New ArrayList
            .editabled.add(1)
            .editabled.add(0)
            .editabled.add(1)
            .value = New VType() {VType.vTypeInteger, VType.vTypeSingle, VType.vTypeInteger}
            .help = New String() {"リスト選択", "レベル(m)", "グループ番号(1以上昇順)"}
        End With

        With g_MemberProp(TaoMember.EWALL)
            .Name = "耐力壁"
            .KeyName = "EWALL"
            ' A line kind: `BrushNo` and `PenNo` are not set, unlike the area kinds above.
            .DrawTool = TaoMemberType.LINE
            .FirstKai = 1
            .PropName = "耐力壁番号,筋かい方向,階高差(m),傾斜軸組,傾斜寸法(m)"
            .comblist = "仕様"
            .loadname = "*Eｶﾍﾞ"
            .help = New String() {"リスト選択", "(未定義仕様) 1=始点側が下 2=終点側が下 3=たすき掛け", "低い場合負値入力", "通常=0 立面傾斜=1(平面傾斜のとき不可)", "通常=0 柱頭移動量 m単位"}
            .editabled = New ArrayList
            ' A first flag of -1 appears only for `EWALL`, `YANEMEN`, `GOUSEI` and `GOUSEI3`. The
            ' other flags in this table are 0 or 1.
            .editabled.add(-1)
            .editabled.add(1)
            .editabled.add(0)
            .editabled.add(0)
            .editabled.add(0)
            .value = New VType() {VType.vTypeInteger, VType.vTypeInteger, VType.vTypeSingle, VType.vTypeInteger, VType.vTypeSingle}
        End With

        With g_MemberProp(TaoMember.PEWALL)
            .Name = "準耐力壁"
            .KeyName = "PEWALL"
            .DrawTool = TaoMemberType.LINE
            .PropName = "上準耐力壁,下準耐力壁,階高差(m),傾斜軸組,傾斜寸法(m)"
            .FirstKai = 1
            ' Two list names fill `comblist`, matching the first two properties, which both use
            ' list selection per `help`.
            .comblist = "上準耐力壁,下準耐力壁"
            .loadname = "準耐"
            .editabled = New ArrayList
            .editabled.add(1)
            .editabled.add(1)
            .editabled.add(0)
            .editabled.add(0)
            .editabled.add(0)
            .value = New VType() {VType.vTypeInteger, VType.vTypeInteger, VType.vTypeSingle, VType.vTypeInteger, VType.vTypeSingle}
            .help = New String() {"リスト選択", "リスト選択", "低い場合負値入力", "通常=0 立面傾斜=1(平面傾斜のとき不可)", "通常=0 柱頭移動量 m単位"}
        End With

        With g_MemberProp(TaoMember.HASIRA)
            .Name = "柱"
            ' `KeyName` need not match the enum member's name: `HASIRA` is keyed "COLM", `HARI`
            ' "GERD", `KABE` "WALL", `TESURI` "BWALL", `YUKA` "FLOR" and `YANE` "ROOF". Any lookup
            ' by key must use these strings.
            .KeyName = "COLM"
            .DrawTool = TaoMemberType.POINT
            .FirstKai = 1
            .PropName = "通し柱,天端ﾚﾍﾞﾙ(m),柱頭位置X(m),柱頭位置Y(m)"
            .comblist = ""
            .loadname = "ﾊｼﾗ"
            .editabled = New ArrayList
            .editabled.add(0)
            .editabled.add(0)
            .editabled.add(0)
            .editabled.add(0)
            .value = New VType() {VType.vTypeInteger, VType.vTypeSingle, VType.vTypeSingle, VType.vTypeSingle}
            ' The help texts say X and Y head shifts may not both be set; nothing in this table
            ' enforces that.
            .help = New String() {"上階との通し柱設定 = 1 通し柱解除 = 0", "通常 = 0 上階レベルとの差入力(m)", "通常 = 0　X方向差(m)　XY同時設定不可", "通常 = 0　Y方向差(m)　XY同時設定不可"}
        End With

        With g_MemberProp(TaoMember.EV)
            .Name = "エレベータ"
            .KeyName = "EEV"
            .DrawTool = TaoMemberType.RECT
            .PropName = "重量"
            .FirstKai = 1
            .comblist = ""
            .loadname = "EV"
            ' Weight is typed `vTypeInteger` and its help gives the unit as N.
            .help = New String() {"重量 N"}
            .editabled = New ArrayList
            .editabled.add(1)
            .value = New VType() {VType.vTypeInteger}
        End With

        With g_MemberProp(TaoMember.HARI)
            .Name = "梁"
            .KeyName = "GERD"
            .DrawTool = TaoMemberType.LINE
            .FirstKai = 1
            .PropName = "樹種番号,梁巾B(mm),梁背D(mm),始点ﾚﾍﾞﾙ(m),終点ﾚﾍﾞﾙ(m),片持"
            .comblist = "樹種番号,梁巾,梁背"
            .loadname = "ﾊﾘ"
            .editabled = New ArrayList
            .editabled.add(1)
            .editabled.add(1)
            .editabled.add(1)
            .editabled.add(0)
            .editabled.add(0)
            .editabled.add(0)
            ' The last property holds a cantilever code: 0 for a normal beam, 1 for the start, 2
            ' for the end, 3 for both ends. It is an integer, and its help marks it as
            ' automatically judged.
            .value = New VType() {VType.vTypeInteger, VType.vTypeInteger, VType.vTypeInteger, VType.vTypeSingle, VType.vTypeSingle, VType.vTypeInteger}
            .help = New String() {"樹種リスト選択", "梁巾リスト選択または入力(mm)", "梁背リスト選択または入力(mm)", "始点ﾚﾍﾞﾙ入力(m)", "終点ﾚﾍﾞﾙ入力(m)", "片持(自動判定 0:通常梁  1:始点 2:終点 3:両端)"}
        End With

        With g_MemberProp(TaoMember.FG)
            .Name = "地中梁"
            .KeyName = "FG"
            .DrawTool = TaoMemberType.LINE
            .FirstKai = 1
            .PropName = "梁巾B(mm),梁背D(mm),始点ﾚﾍﾞﾙ(m),終点ﾚﾍﾞﾙ(m),片持,布ベース巾(mm)"
            .comblist = ""
            .loadname = "ｷｿﾊﾘ"
            .editabled = New ArrayList
            .editabled.add(1)
            .editabled.add(0)
            .editabled.add(0)
            .editabled.add(0)
            .editabled.add(1)
            .editabled.add(1)
            ' Widths and depths are integers in mm, and levels are singles in m. The base width is
            ' a single, where 0 means the strip footing's set width.
            .value = New VType() {VType.vTypeInteger, VType.vTypeInteger, VType.vTypeSingle, VType.vTypeSingle, VType.vTypeInteger, VType.vTypeSingle}
            .help = New String() {"梁巾入力(mm)", "梁背入力(mm)", "始点ﾚﾍﾞﾙ入力(m)", "終点ﾚﾍﾞﾙ入力(m)", "片持(自動判定 1:始点 2:終点 3:両端)", "布ベース巾(mm)　０は布基礎設定巾"}
        End With

        With g_MemberProp(TaoMember.KABE)
            .Name = "外壁"
            .KeyName = "WALL"
            .DrawTool = TaoMemberType.LINE
            .FirstKai = 1
            .PropName = "仕様番号,始点H(m),終点H(m),X移動量(m),Y移動量(m)"
            .comblist = "仕様"
            .loadname = "ｶﾍﾞ"
            .editabled = New ArrayList
            .editabled.add(1)
            .editabled.add(1)
            .editabled.add(1)
            .editabled.add(0)
            .editabled.add(0)
            .value = New VType() {VType.vTypeInteger, VType.vTypeSingle, VType.vTypeSingle, VType.vTypeSingle, VType.vTypeSingle}
            .help = New String() {"仕様リスト選択", "始点H(m)", "終点H(m)", "柱頭X移動量(m)　XY同時設定不可", "柱頭Y移動量(m)　XY同時設定不可"}
        End With

        With g_MemberProp(TaoMember.INWALL)
            .Name = "内壁"
            .KeyName = "INWALL"
            .DrawTool = TaoMemberType.LINE
            .FirstKai = 1
            .PropName = "仕様番号,始点H(m),終点H(m)"
            .comblist = "仕様"
            .loadname = "ｳﾁｶﾍﾞ"
            .editabled = New ArrayList
            .editabled.add(1)
            .editabled.add(1)
            .editabled.add(1)
            .value = New VType() {VType.vTypeInteger, VType.vTypeSingle, VType.vTypeSingle}
            .help = New String() {"仕様リスト選択", "始点H(m)", "終点H(m)"}
        End With

        With g_MemberProp(TaoMember.TESURI)
            .Name = "手摺"
            .KeyName = "BWALL"
            .DrawTool = TaoMemberType.LINE
            .FirstKai = 2
            .PropName = "仕様番号,全高(m),下端(m)"
            .comblist = "仕様"
            .loadname = "ﾃｽﾘ"
            .editabled = New ArrayList
            .editabled.add(1)
            .editabled.add(1)
            .editabled.add(1)
            .value = New VType() {VType.vTypeInteger, VType.vTypeSingle, VType.vTypeSingle}
            .help = New String() {"仕様リスト選択", "全高(m)", "階基準レベルからの下端寸法(m)　正値入力"}
        End With

        With g_MemberProp(TaoMember.YUKA)
            .Name = "床"
            .KeyName = "FLOR"
            ' `LINERECT` is used only for the floor, balcony and roof kinds. Their polygon
            ' variants and the seismic area kinds use `POLY` or `RECT` instead.
            .DrawTool = TaoMemberType.LINERECT
            .BrushNo = 1
            .PenNo = 1
            .PropName = "仕様番号,追加仕様"
            .FirstKai = 2
            .comblist = "仕様,追加仕様"
            ' `loadname` is not unique. "ﾕｶ" is shared with `EYUKA`, "*ﾕｶ" with `EYUKA3`, and the
            ' balcony and roof kinds pair up the same way, so `loadname` alone does not identify a
            ' kind.
            .loadname = "ﾕｶ"
            .editabled = New ArrayList
            .editabled.add(1)
            .editabled.add(0)
            .value = New VType() {VType.vTypeInteger, VType.vTypeInteger}
            .help = New String() {"仕様リスト選択", "追加仕様選択"}
        End With

        With g_MemberProp(TaoMember.YUKA3)
            .Name = "多角形床"
            .KeyName = "YUKA3"
            .DrawTool = TaoMemberType.POLY
            .BrushNo = 1
            .PenNo = 1
            .PropName = "仕様番号,追加仕様"
            .FirstKai = 2
            .comblist = "仕様,追加仕様"
            .loadname = "*ﾕｶ"
            .editabled = New ArrayList
            .editabled.add(1)
            .editabled.add(0)
            .value = New VType() {VType.vTypeInteger, VType.vTypeInteger}
            .help = New String() {"仕様リスト選択", "追加仕様選択"}
        End With

        With g_MemberProp(TaoMember.BALC)
            .Name = "バルコニー"
            .KeyName = "BALC"
            .DrawTool = TaoMemberType.LINERECT
            .BrushNo = 3
            .PenNo = 1
            .PropName = "仕様番号,追加仕様"
            .FirstKai = 2
            .comblist = "仕様,追加仕様"
            .loadname = "ﾊﾞﾙｺﾆｰ"
            .editabled = New ArrayList
            .editabled.add(1)
            .editabled.add(1)
            .value = New VType() {VType.vTypeInteger, VType.vTypeInteger}
            .help = New String() {"仕様リスト選択", "追加仕様選択"}
        End With

        With g_MemberProp(TaoMember.BALC3)
            .Name = "多角形バルコニー"
            .KeyName = "BALC3"
            .DrawTool = TaoMemberType.POLY
            .BrushNo = 3
            .PenNo = 1
            .PropName = "仕様番号,追加仕様"
            .FirstKai = 2
            .comblist = "仕様,追加仕様"
            .loadname = "*ﾊﾞﾙｺﾆｰ"
            .editabled = New ArrayList
            .editabled.add(1)
            .editabled.add(1)
            .value = New VType() {VType.vTypeInteger, VType.vTypeInteger}
            .help = New String() {"仕様リスト選択", "追加仕様選択"}
        End With

        With g_MemberProp(TaoMember.YANE)
            .Name = "屋根"
            .KeyName = "ROOF"
            .DrawTool = TaoMemberType.LINERECT
            .BrushNo = 5
            .PenNo = 1
            .PropName = "仕様番号,追加仕様,算入階"
            .FirstKai = 2
            .comblist = "仕様,追加仕様"
            .loadname = "ﾔﾈ"
            ' `str` is scoped to this `With` block, which is why the `YANE3` block can declare its
            ' own `str`.
            Dim str As String
            ' The inclusion-storey value is 0 normally, 1 to count it in the upper storey, and -1
            ' for the lower storey.
            str = "算入階：通常：0　上階に算入 = 1　下階に算入 = -1"
            .help = New String() {"仕様リスト選択", "追加仕様選択", str}
            .editabled = New ArrayList
            .editabled.add(1)
            .editabled.add(0)
            .editabled.add(0)
            .value = New VType() {VType.vTypeInteger, VType.vTypeInteger, VType.vTypeInteger}
        End With

        With g_MemberProp(TaoMember.YANE3)
            .Name = "多角形屋根"
            .KeyName = "YANE3"
            .DrawTool = TaoMemberType.POLY
            .BrushNo = 5
            .PenNo = 1
            .PropName = "仕様番号,追加仕様,算入階"
            .FirstKai = 2
            .comblist = "仕様,追加仕様"
            .loadname = "*ﾔﾈ"
            Dim str As String
            str = "算入階：通常：0　上階に算入 = 1　下階に算入 = -1"
            .help = New String() {"仕様リスト選択", "追加仕様選択", str}
            .editabled = New ArrayList
            .editabled.add(1)
            .editabled.add(0)
            .editabled.add(0)
            ' Same three properties and flags as `YANE`, so the two roof kinds are edited the same
            ' way.
            .value = New VType() {VType.vTypeInteger, VType.vTypeInteger, VType.vTypeInteger}
        End With

        With g_MemberProp(TaoMember.PLOAD)
            .Name = "集中荷重"
            .KeyName = "PLOAD"
            .DrawTool = TaoMemberType.POINT
            .FirstKai = 1
            .PropName = "仕様番号"
            .comblist = "仕様"
            .loadname = "ｼｭｳﾁｭｳ"
            .editabled = New ArrayList
            .editabled.add(1)
            .value = New VType() {VType.vTypeInteger}
            .help = New String() {"仕様リスト選択"}
        End With

        With g_MemberProp(TaoMember.TUMAKABE)
            .Name = "補助壁"
            .KeyName = "TUMAKABE"
            .DrawTool = TaoMemberType.LINE
            .FirstKai = 1
            .PropName = "仕様番号,始点上ﾚﾍﾞﾙ(m),終点上ﾚﾍﾞﾙ(m),始点下ﾚﾍﾞﾙ(m),終点下ﾚﾍﾞﾙ(m)"
            .comblist = "仕様"
            .loadname = "ﾎｼﾞｮｶﾍﾞ"
            .editabled = New ArrayList
            .editabled.add(1)
            .editabled.add(1)
            .editabled.add(1)
            .editabled.add(1)
            .editabled.add(1)
            ' All four levels are singles measured from the storey's base level, and all five
            ' properties are flagged 1.
            .value = New VType() {VType.vTypeInteger, VType.vTypeSingle, VType.vTypeSingle, VType.vTypeSingle, VType.vTypeSingle}
            .help = New String() {"仕様リスト選択", "階基準レベルからの始点上ﾚﾍﾞﾙ(m)", "階基準レベルからの終点上ﾚﾍﾞﾙ(m)", "階基準レベルからの始点下ﾚﾍﾞﾙ(m)", "階基準レベルからの終点下ﾚﾍﾞﾙ(m)"}
        End With

        With g_MemberProp(TaoMember.WLOAD)
            .Name = "分布荷重"
            .KeyName = "WLOAD"
            .DrawTool = TaoMemberType.LINE
            .FirstKai = 1
            .PropName = "仕様番号,左荷重倍率,右荷重倍率"
            .comblist = "仕様"
            .loadname = "ﾌﾞﾝﾌﾟ"
            .editabled = New ArrayList
            .editabled.add(1)
            .editabled.add(1)
            .editabled.add(1)
            ' The left and right load multipliers are singles, so fractional factors are kept.
            .value = New VType() {VType.vTypeInteger, VType.vTypeSingle, VType.vTypeSingle}
            .help = New String() {"仕様リスト選択", "左荷重倍率", "右荷重倍率"}
        End With

        With g_MemberProp(TaoMember.YANEMEN)
            .Name = "屋根面"
            .KeyName = "YANEMEN"
            .DrawTool = TaoMemberType.POLY
            ' Six properties. The shape code (形状) is 1 to 4 per `help`: hipped, gabled,
            ' single-pitch and flat. The group number follows the same rule as the `EYANE` kinds.
            .PropName = "ﾔﾈ面方向,勾配(寸),基準レベル,軒先厚み(m),形状,グループ"
            .FirstKai = 2
            .comblist = "仕様"
            .loadname = "ﾔﾈﾒﾝ"
            .editabled = New ArrayList
            .editabled.add(-1)
            .editabled.add(1)
            .editabled.add(1)
            .editabled.add(1)
            .editabled.add(1)
            .editabled.add(1)
            .value = New VType() {VType.vTypeInteger, VType.vTypeSingle, VType.vTypeSingle, VType.vTypeSingle, VType.vTypeInteger, VType.vTypeInteger}
            .help = New String() {"ﾔﾈ面方向リスト選択", "勾配(寸)", "階基準レベルからの軒先レベル", "軒先厚み(m)　全周軒先(切り妻ケラバ含む)に考慮", "寄棟=1　切妻=2　片流=3　フラット=4", "グループ番号(1以上昇順)"}
        End With

        With g_MemberProp(TaoMember.TEMPLINE)
            .Name = "仮線"
            .KeyName = "TEMPLINE"
            .DrawTool = TaoMemberType.LINE
            .FirstKai = 1
            .PropName = "仮線,下端レベル(m), 高さ(m)"
            .comblist = ""
            .loadname = "ｶﾘｾﾝ"
            .editabled = New ArrayList
            .editabled.add(0)
            .editabled.add(0)
            .editabled.add(0)
            .value = New VType() {VType.vTypeInteger, VType.vTypeSingle, VType.vTypeSingle}
            ' The first property switches the line between a plain temporary line (0) and a bay
            ' window (1). The other two properties give its bottom level and height in m.
            .help = New String() {"仮線=0 出窓=1", "下端レベル(m)", "高さ(m)"}
        End With

        With g_MemberProp(TaoMember.TEMPPOINT)
            .Name = "仮点"
            .KeyName = "TEMPPOINT"
            .DrawTool = TaoMemberType.POINT
            .FirstKai = 1
            .PropName = ""
            .comblist = ""
            .loadname = "ｶﾘﾃﾝ"
            ' Empty `PropName` with an empty `help` array; `editabled` and `value` are not
            ' assigned for this kind.
            .help = {}
        End With

        With g_MemberProp(TaoMember.MEMLOAD)
            .Name = "追加荷重"
            .KeyName = "MEMLOAD"
            .DrawTool = TaoMemberType.RECT
            .BrushNo = 6
            .PenNo = 1
            .FirstKai = 1
            .PropName = "仕様番号"
            .comblist = "仕様"
            .loadname = "ﾂｲｶ"
            .editabled = New ArrayList
            .editabled.add(1)
            .value = New VType() {VType.vTypeInteger}
            .help = New String() {"仕様リスト選択"}
        End With

        ' Area kind with `BrushNo` 6 and a single spec property chosen from the "仕様" list.
        With g_MemberProp(TaoMember.ZONING)
            .Name = "ゾーニング"
            .KeyName = "ZONING"
            .DrawTool = TaoMemberType.RECT
            .FirstKai = 1
            ' One property label, but this block sets no `help`, `editabled` or `value`.
            .PropName = "同一番号"
            .comblist = ""
            .loadname = "ｿﾞｰﾆﾝｸﾞ"
        End With

        With g_MemberProp(TaoMember.GOUSEI)
            .Name = "剛性"
            .KeyName = "YUKAGOUSEI"
            .DrawTool = TaoMemberType.RECT
            ' Three properties: a single followed by two integers chosen from lists. The help for
            ' the first says it is set automatically from the list selection.
            .PropName = "⊿Qa,床(ﾔﾈ)No,火打No"
            .FirstKai = 2
            .comblist = "床剛性,屋根剛性,火打"
            .loadname = "ﾕｶｺﾞｳｾｲ"
            .editabled = New ArrayList
            .editabled.add(-1)
            .editabled.add(1)
            .editabled.add(1)
            .value = New VType() {VType.vTypeSingle, VType.vTypeInteger, VType.vTypeInteger}
            .help = New String() {"仕様リスト選択による自動設定", "床,屋根剛性仕様リスト選択", "火打剛性仕様リスト選択"}
        End With

        With g_MemberProp(TaoMember.GOUSEI3)
            .Name = "多角形床剛性"
            .KeyName = "GOUSEI3"
            .DrawTool = TaoMemberType.POLY
            .PropName = "⊿Qa,床(ﾔﾈ)No,火打No"
            .FirstKai = 2
            ' The list names here ("床,屋根,火打") differ from the ones the rectangular `GOUSEI` entry
            ' uses.
            .comblist = "床,屋根,火打"
            .loadname = "*ﾕｶｺﾞｳｾｲ"
            .editabled = New ArrayList
            .editabled.add(-1)
            .editabled.add(1)
            .editabled.add(1)
            .value = New VType() {VType.vTypeSingle, VType.vTypeInteger, VType.vTypeInteger}
            .help = New String() {"仕様リスト選択による自動設定", "床,屋根剛性仕様リスト選択", "火打剛性仕様リスト選択"}
        End With


        ' Stored at index `_MAXMEM` rather than at a `TaoMember` value. It has no properties, and
        ' its key is "KAIDAN".
        With g_MemberProp(_MAXMEM)
            .Name = "吹抜・階段"
            .KeyName = "KAIDAN"
            .DrawTool = TaoMemberType.RECT
            .PropName = ""
            .FirstKai = 2
            .comblist = ""
            .loadname = "ｶｲﾀﾞﾝ"
        End With

        ' Polygon variant of the entry above, with the same empty property list and a "*"-prefixed
        ' `loadname`.
        With g_MemberProp(TaoMember.KAIDAN3)
            .Name = "多角形吹抜・階段"
            .KeyName = "KAIDAN3"
            .DrawTool = TaoMemberType.POLY
            .PropName = ""
            .FirstKai = 2
            .comblist = ""
            .loadname = "*ｶｲﾀﾞﾝ"
        End With

        ' Line kind with no properties, starting from storey 2.
        With g_MemberProp(TaoMember.MOYA)
            .Name = "母屋"
            .KeyName = "MOYA"
            .DrawTool = TaoMemberType.LINE
            .PropName = ""
            .FirstKai = 2
            .comblist = ""
            .loadname = "ﾓﾔ"
        End With

        ' Point kind with no properties, starting from storey 2.
        With g_MemberProp(TaoMember.TUKA)
            .Name = "束"
            .KeyName = "TUKA"
            .DrawTool = TaoMemberType.POINT
            .PropName = ""
            .FirstKai = 2
            .comblist = ""
            .loadname = "ﾂｶ"
        End With

        With g_MemberProp(TaoMember.RCHARI)
            .Name = "混構造梁"
            .KeyName = "RCHARI"
            .DrawTool = TaoMemberType.LINE
            .FirstKai = 2
            .PropName = "重量,剛性EI (kNcm^2/10^6)"
            .comblist = ""
            .loadname = "mixﾊﾘ"
            ' The help texts state the ranges for these two integers: weight 50 N/m or more, and
            ' stiffness EI up to 30000 in kNcm^2/10^6.
            .help = New String() {"重量 50N/m以上", "剛性EI 単位(kNcm^2/10^6) 30000以下"}
            .editabled = New ArrayList
            .editabled.add(1)
            .value = New VType() {VType.vTypeInteger, VType.vTypeInteger}
        End With

        With g_MemberProp(TaoMember.RCHASIRA)
            .Name = "混構造柱"
            .KeyName = "RCHASIRA"
            .DrawTool = TaoMemberType.POINT
            .FirstKai = 1
            .PropName = "重量"
            .comblist = ""
            .loadname = "mixﾊｼﾗ"
            ' The single weight property is an integer, with the same stated minimum of 50 N/m as
            ' the mixed-structure beam.
            .help = New String() {"重量 50N/m以上"}
            .editabled = New ArrayList
            .editabled.add(1)
            .value = New VType() {VType.vTypeInteger}
        End With

        ' Stored at index `_MEMMAX`. It is a polygon kind with one single-valued roof pitch
        ' property; `editabled` is not assigned.
        With g_MemberProp(_MEMMAX)
            .Name = "軒先勾配"
            .KeyName = "NOKINOKIKOUBAI"
            .DrawTool = TaoMemberType.POLY
            .FirstKai = 2
            .PropName = "屋根勾配(寸)"
            .comblist = ""
            .loadname = "ﾉｷｺｳﾊﾞｲ"
            .value = New VType() {VType.vTypeSingle}
            .help = New String() {"屋根勾配(寸)"}
        End With

        ' Four load-case titles, in a fixed order: dead load G (index 0), live load P1 for the
        ' frame (1), live load P2 for seismic (2) and snow load S (3).
        ReDim g_prnlloadtitle(3)
        g_prnlloadtitle(0) = "( 固定荷重 G )"
        g_prnlloadtitle(1) = "( 架構用LL P1 )"
        g_prnlloadtitle(2) = "( 地震用LL P2 )"
        g_prnlloadtitle(3) = "( 積雪荷重 S )"

        ' Two pairs of titles, one for hardware calculation and one for column sections. Within
        ' each pair, the even index carries the →↑ direction and the odd index the ←↓ direction.
        ReDim g_prnsloadtitle(3)
        g_prnsloadtitle(0) = "( 金物算定用 →↑ )"
        g_prnsloadtitle(1) = "( 金物算定用 ←↓ )"
        g_prnsloadtitle(2) = "( 柱断面用 →↑ )"
        g_prnsloadtitle(3) = "( 柱断面用 ←↓ )"

    End Sub
End Module
