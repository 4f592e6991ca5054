' Builds the ordered list of print items for a structural calculation report covering framing
' members and foundations, then drives printing of that list. The section builders append
' Printitemlist entries to a caller-owned array with ReDim Preserve, number titles as N., N.M and
' (n), and set each entry's order, calc category and errcmd; flags in g_appdata decide which
' entries appear. ItemsPrint walks the array in index order between StartDoc and EndDoc, while
' ContentsOut, JobTitleContents and the page-feed helpers choose page breaks from g_print's
' current Y and register contents entries, and JobPrintOut sends each item to its output routine
' by Outtype. The state they share is g_print, g_appdata, g_clserr and taoload.m_scale, which
' JobScaleSet writes through ScaleSet before floor-plan heights are measured.
Option Compare Text
Option Explicit On
Imports System.Drawing
Imports System.Windows
Imports TAO_PRINT
Imports taoDraw.DOC_DEF
Imports taoMyLib.DxfBase
Imports taoMyLib.EQALANGLE
Imports taoMyLib.HTMLOBJ

Partial Module taowood4print

#Region "print 内部変数"

#End Region

#Region "ITEM設定"
    '================================================================================
    ' 機能      : TW４構造計算書部材設計計算設定
    ' 返り値    :
    ' 機能説明  ：印刷項目に軸組設計項目を追加する
    ' 備考      :
    '================================================================================
    Private Function TWsec7Set(ByVal secno As Integer, ByRef items As Printitemlist()) As Integer
        ' Appends the member-design section to items and returns the new length, so callers can
        ' chain section builders. items must already be an array, possibly empty, because its
        ' Length is read directly here, unlike TWsec8Set. Every entry follows the same steps:
        ' build it with a MakePrint*Item helper, set order (0 on the N. heading, 1 on N.M
        ' subsections, 2 on (n) sub-items), grow the array by one and store it.
        Dim itemindex As Integer = items.Length
        Dim itemedit As Printitemlist
        Dim ptype As Printtype
        Dim titletext As String
        ' Numbers the (n) sub-items; it is reset to 0 at each new N.M subsection so that numbering
        ' restarts there.
        Dim tanum As Integer = 0
        '----------------------------------------------------
        '構造計算説明文書構造作成
        ' ４．部材設計
        ptype = Printtype.Member
        titletext = String.Format("{0}. 各部の設計", secno)
        itemedit = MakePrintContentItem(ptype, titletext)
        itemedit.order = 0
        itemedit.calc = Calcitem.Non
        itemedit.errcmd = "各部"
        ' ReDim Preserve up to index itemindex makes room for exactly one more entry and keeps the
        ' earlier ones; each append below repeats this grow-then-store pair.
        ReDim Preserve items(itemindex)
        items(itemindex) = itemedit

        itemindex += 1  ' Item追加設定
        ' Subsection counter, incremented after each subsection's items: with secno 4 the
        ' axial-force block is 4.1, columns 4.2 and beams 4.3.
        Dim secno1 As Integer = 1
        '４．１  軸力の算定
        ptype = Printtype.MemberJikuN
        titletext = String.Format("{0}.{1} 軸力の算定", secno, secno1)
        itemedit = MakePrintContentItem(ptype, titletext)
        itemedit.order = 1
        itemedit.calc = Calcitem.Non
        itemedit.errcmd = "軸力"
        ReDim Preserve items(itemindex)
        items(itemindex) = itemedit
        itemindex += 1

        '(1) 鉛直荷重時柱軸力の算定
        tanum += 1
        ptype = Printtype.ColmVerticalN
        titletext = String.Format("({0}) 鉛直荷重時柱軸力の算定", tanum)
        itemedit = MakePrintTextItem(ptype, titletext)
        itemedit.calc = Calcitem.Calc
        itemedit.order = 2
        itemedit.out = Outtype.text
        itemedit.errcmd = "鉛直荷重時柱軸力算定"
        ReDim Preserve items(itemindex)
        items(itemindex) = itemedit
        itemindex += 1

        ' 鉛直荷重時柱軸力一覧表
        tanum += 1
        ptype = Printtype.ColmVNtable
        titletext = String.Format("({0}) 鉛直荷重時柱軸力一覧表", tanum)
        itemedit = MakePrintTableItem(ptype, titletext)
        itemedit.order = 2
        itemedit.errcmd = "鉛直荷重時柱軸力"

        ReDim Preserve items(itemindex)
        items(itemindex) = itemedit
        itemindex += 1

        '(2) 水平荷重時柱軸力の算定
        tanum += 1
        ptype = Printtype.ColmHorizonN
        titletext = String.Format("({0}) 水平荷重時柱軸力の算定", tanum)
        itemedit = MakePrintTextItem(ptype, titletext)
        itemedit.order = 2
        itemedit.calc = Calcitem.Calc
        itemedit.out = Outtype.text
        itemedit.errcmd = "水平荷重時柱軸力算定"
        ReDim Preserve items(itemindex)
        items(itemindex) = itemedit
        itemindex += 1


        ' 水平荷重時柱軸力一覧表
        tanum += 1
        ptype = Printtype.ColmHNtable
        titletext = String.Format("({0}) 水平荷重時柱軸力一覧表", tanum)
        itemedit = MakePrintTableItem(ptype, titletext)
        itemedit.order = 2

        ReDim Preserve items(itemindex)
        items(itemindex) = itemedit
        itemindex += 1
        secno1 += 1


        '------------------------------------------------------------------------------
        '4.2  柱の設計
        tanum = 0
        ptype = Printtype.ColmDesign
        titletext = String.Format("{0}.{1} 柱の設計", secno, secno1)
        itemedit = MakePrintContentItem(ptype, titletext)
        ' Only this subsection heading carries Calcitem.Colm; the column sub-items keep whatever
        ' calc their Make helper set.
        itemedit.calc = Calcitem.Colm
        itemedit.order = 1
        itemedit.errcmd = "柱"
        ReDim Preserve items(itemindex)
        items(itemindex) = itemedit
        itemindex += 1

        ' 標準検討
        tanum += 1
        ptype = Printtype.ColmStanderd
        titletext = String.Format("({0}) 標準検討", tanum)
        itemedit = MakePrintTextItem(ptype, titletext)
        itemedit.order = 2
        itemedit.errcmd = "柱標準検討"
        ReDim Preserve items(itemindex)
        items(itemindex) = itemedit
        itemindex += 1

        '断面詳細検討
        tanum += 1
        ptype = Printtype.ColmDetail
        titletext = String.Format("({0}) 柱詳細検討", tanum)
        itemedit = MakePrintTextItem(ptype, titletext)
        itemedit.order = 2
        itemedit.errcmd = "柱詳細検討"
        ReDim Preserve items(itemindex)
        items(itemindex) = itemedit
        itemindex += 1

        '　(4) 断面表
        tanum += 1
        ptype = Printtype.ColmBDList
        titletext = String.Format("({0}) 柱断面表(最大検定比)一覧表", tanum)
        itemedit = MakePrintTextItem(ptype, titletext)
        itemedit.order = 2
        itemedit.errcmd = "柱断面表"
        ReDim Preserve items(itemindex)
        items(itemindex) = itemedit
        itemindex += 1

        '(5)  検定比
        tanum += 1
        ptype = Printtype.ColmRatioList
        titletext = String.Format("({0}) 柱設計軸力(検定比)一覧表", tanum)
        itemedit = MakePrintTextItem(ptype, titletext)
        itemedit.order = 2
        itemedit.errcmd = "柱検定比"
        ReDim Preserve items(itemindex)
        items(itemindex) = itemedit
        itemindex += 1

        ' (6) 柱の軸組みの応力・検定比
        tanum += 1
        ptype = Printtype.ColmJikuRatio
        titletext = String.Format("({0}) 柱応力図・検定比図", tanum)
        ' JobPrintOut maps ColmJikuRatio to JikuGumiStressOut for columns when the item's out is
        ' jikugumi, and GirdRatio below to the beam version.
        itemedit = MakePrintJikuItem(ptype, titletext)
        itemedit.order = 2
        itemedit.errcmd = "柱応力図"
        ReDim Preserve items(itemindex)
        items(itemindex) = itemedit
        itemindex += 1
        secno1 += 1

        '----------------------------------------------------------------
        ' (3) 梁の設計 
        tanum = 0
        ptype = Printtype.GirdDesign
        titletext = String.Format("{0}.{1} 梁の設計", secno, secno1)
        itemedit = MakePrintContentItem(ptype, titletext)
        itemedit.order = 1
        itemedit.errcmd = "梁"
        ReDim Preserve items(itemindex)
        items(itemindex) = itemedit
        itemindex += 1

        tanum += 1
        ptype = Printtype.GirdMember
        titletext = String.Format("({0}) 梁部材断面表・検定比表", tanum)
        itemedit = MakePrintTextItem(ptype, titletext)
        itemedit.order = 2
        itemedit.errcmd = "梁検定比"
        ReDim Preserve items(itemindex)
        items(itemindex) = itemedit
        itemindex += 1


        '      (3) 個別断面算定
        tanum += 1
        ptype = Printtype.GirdDetail
        titletext = String.Format("({0}) 個別断面算定", tanum)
        itemedit = MakePrintTextItem(ptype, titletext)
        itemedit.order = 2
        itemedit.errcmd = "梁個別算定"
        ReDim Preserve items(itemindex)
        items(itemindex) = itemedit
        itemindex += 1

        '   (4) 検定比
        tanum += 1
        ptype = Printtype.GirdRatio
        titletext = String.Format("({0}) 梁応力図・検定比図", tanum)
        itemedit = MakePrintJikuItem(ptype, titletext)
        itemedit.order = 2
        itemedit.errcmd = "梁応力図"
        ReDim Preserve items(itemindex)
        items(itemindex) = itemedit
        itemindex += 1


        ' The allowable-load table entry is added only when an allowable-value file name is set;
        ' when it is, it takes the next (n) after the beam diagrams, which is (4).
        If g_appdata.g_woodallowvaluefile <> "" Then        '梁の許容荷重表
            tanum += 1
            ptype = Printtype.GirdAllowTable
            titletext = String.Format("({0}) 梁の許容荷重表", tanum)
            itemedit = MakePrintTextItem(ptype, titletext)      '許容荷重表追加(4/18)
            itemedit.order = 2
            itemedit.errcmd = "許容荷重表"
            ReDim Preserve items(itemindex)
            items(itemindex) = itemedit
            itemindex += 1
        End If

        ' Joist, rafter and purlin subsections are each included only when their flag is 0, and
        ' secno1 advances only for those included, so numbers stay contiguous: with all three
        ' flags 0 and secno 4 they are 4.4, 4.5 and 4.6 and the tension check becomes 4.7; with
        ' none included the tension check is 4.4.
        If g_appdata.g_nedacalc = 0 Then
            secno1 += 1
            '------------------------------------------------------------------------------
            '   (5)   根太の設計  Printtype.NedaCalc
            ptype = Printtype.NedaCalc
            titletext = String.Format("{0}.{1} 根太の設計", secno, secno1)
            itemedit = MakePrintCalcItem(ptype, titletext)
            itemedit.order = 1
            itemedit.errcmd = "根太"
            ReDim Preserve items(itemindex)
            items(itemindex) = itemedit
            itemindex += 1
        End If

        '------------------------------------------------------------------------------
        '   (6)   垂木の設計  Printtype.TarukiCalc
        If g_appdata.g_tarukicalc = 0 Then
            secno1 += 1
            ptype = Printtype.TarukiCalc
            titletext = String.Format("{0}.{1} 垂木の設計", secno, secno1)
            itemedit = MakePrintCalcItem(ptype, titletext)
            itemedit.order = 1
            itemedit.errcmd = "垂木"
            ReDim Preserve items(itemindex)
            items(itemindex) = itemedit
            itemindex += 1
        End If
        '------------------------------------------------------------------------------
        '   (4)   母屋の設計  Printtype.MoyaCalc
        If g_appdata.g_moyacalc = 0 Then
            secno1 += 1
            ptype = Printtype.MoyaCalc
            titletext = String.Format("{0}.{1} 母屋の設計", secno, secno1)
            itemedit = MakePrintCalcItem(ptype, titletext)
            itemedit.order = 1
            itemedit.errcmd = "母屋"
            ReDim Preserve items(itemindex)
            items(itemindex) = itemedit
            itemindex += 1
        End If

        '------------------------------------------------------------------------------
        ' 「５．継手及び仕口等の設計」   "５．継手及び仕口等の設計"
        secno1 += 1
        tanum = 0
        ' "(1)引抜力の検討"
        '    Printtype.ColmTension
        ptype = Printtype.ColmTension
        titletext = String.Format("{0}.{1} 柱頭柱脚接合部の引抜力の検討", secno, secno1)
        itemedit = MakePrintCalcItem(ptype, titletext)
        itemedit.order = 1
        itemedit.errcmd = "柱の引抜力"
        ReDim Preserve items(itemindex)
        items(itemindex) = itemedit
        itemindex += 1

        tanum += 1
        ' 土台接合金物一覧表
        ptype = Printtype.ColmSHD
        titletext = String.Format("({0}) 引抜力の算定と接合部金物", tanum)
        itemedit = MakePrintTableItem(ptype, titletext)
        itemedit.order = 2
        itemedit.errcmd = "柱金物選定"
        ReDim Preserve items(itemindex)
        items(itemindex) = itemedit
        itemindex += 1
        secno1 += 1

        '　(2) 土台・アンカ－ボルトの検討
        ptype = Printtype.Dodai
        titletext = String.Format("{0}.{1} 土台・アンカーボルトの検討", secno, secno1)
        itemedit = MakePrintCalcItem(ptype, titletext)
        itemedit.order = 1
        itemedit.errcmd = "土台"
        ReDim Preserve items(itemindex)
        items(itemindex) = itemedit
        itemindex += 1

        ' The returned count equals items.Length after all appends.
        Return itemindex
    End Function
    '================================================================================
    ' 機能      : TW４構造計算書基礎の設計設定
    ' 返り値    :
    ' 機能説明  ：印刷項目に基礎設計項目を追加する
    ' 備考      :
    '================================================================================
    Friend Function TWsec8Set(ByVal secno As Integer, ByRef items As Printitemlist()) As Integer
        Dim ptype As Printtype
        Dim titletext As String
        Dim itemedit As Printitemlist
        ' Unlike TWsec7Set, a Nothing array is accepted and starts at index 0; ReDim Preserve then
        ' creates the array.
        Dim itemindex As Integer = If(items Is Nothing, 0, items.Length)

        '----------------------------------------------------
        ' 基礎の設計
        '----------------------------------------------------
        ptype = Printtype.Kiso
        titletext = String.Format("{0}. 基礎の設計", secno)
        itemedit = MakePrintTextItem(ptype, titletext)
        itemedit.order = 0
        itemedit.errcmd = "基礎"
        itemedit.calc = Calcitem.Kiso
        ReDim Preserve items(itemindex)
        items(itemindex) = itemedit
        itemindex += 1

        ' (1) 基礎伏図
        Dim kaisuu As Integer
        kaisuu += 1
        ptype = Printtype.KisoFuse
        titletext = String.Format("{0}.{1} 基礎伏図", secno, kaisuu)
        itemedit = MakePrintFusezuItem(ptype, titletext)
        itemedit.order = 1
        itemedit.errcmd = "基礎伏図"
        ReDim Preserve items(itemindex)
        items(itemindex) = itemedit

        itemindex += 1

        ' (2) 長期接地圧
        kaisuu += 1
        ptype = Printtype.KisoReAction
        titletext = String.Format("{0}.{1} 長期接地圧", secno, kaisuu)
        itemedit = MakePrintFusezuItem(ptype, titletext)
        itemedit.order = 1
        itemedit.errcmd = "地反力"
        itemedit.calc = Calcitem.Kiso

        ReDim Preserve items(itemindex)
        items(itemindex) = itemedit
        itemindex += 1

        '転倒に対する短期接地圧の検定
        If g_appdata.g_clskiso.g_kisotmcheck = 0 Then

            kaisuu += 1
            ptype = Printtype.KisoTentou
            titletext = String.Format("{0}.{1} 転倒に対する短期接地圧の検定", secno, kaisuu)
            itemedit = MakePrintCalcItem(ptype, titletext)
            itemedit.out = Outtype.text
            itemedit.order = 1
            itemedit.errcmd = "転倒モーメント"
            itemedit.calc = Calcitem.Kiso
            ReDim Preserve items(itemindex)
            items(itemindex) = itemedit
            itemindex += 1
        Else
            kaisuu += 1
            ptype = Printtype.KisoWeight
            titletext = String.Format("{0}.{1} 基礎重量と重心", secno, kaisuu)
            itemedit = MakePrintTableItem(ptype, titletext)
            itemedit.order = 1
            itemedit.errcmd = "基礎重量"
            itemedit.calc = Calcitem.Kiso
            ReDim Preserve items(itemindex)
            items(itemindex) = itemedit
            itemindex += 1
        End If

        ' The base slab and foundation beam entries are always added, numbered 4 and 5 after the
        ' three entries above.
        kaisuu += 1
        ptype = Printtype.KisoBase
        titletext = String.Format("{0}.{1} 底版断面算定", secno, kaisuu)
        itemedit = MakePrintCalcItem(ptype, titletext)
        itemedit.out = Outtype.text
        itemedit.order = 1
        itemedit.errcmd = "底版"
        itemedit.calc = Calcitem.Kiso
        ReDim Preserve items(itemindex)
        items(itemindex) = itemedit
        itemindex += 1

        ' 基礎ばりの長期及び短期の曲げとせん断に対する検討
        kaisuu += 1
        ptype = Printtype.KisoFg
        Dim titlevalue As String = "基礎ばりの長期及び短期の曲げとせん断に対する検討"
        titletext = String.Format("{0}.{1} " & titlevalue, secno, kaisuu)
        itemedit = MakePrintTextItem(ptype, titletext)
        itemedit.out = Outtype.text
        itemedit.order = 1
        itemedit.errcmd = "地中梁"
        itemedit.calc = Calcitem.Kiso
        ReDim Preserve items(itemindex)
        items(itemindex) = itemedit
        itemindex += 1

        ' The two torsion entries are added together, and only for foundation type index 1 with
        ' HensinCount above 0, becoming N.6 and N.7; otherwise the section ends at N.5.
        If g_appdata.g_clskiso.g_kisotypeindex = 1 Then 'リプレスの場合ねじりモーメントの検討
            Dim hensinval As Integer = g_appdata.g_clskiso.HensinCount()
            If hensinval > 0 Then
                kaisuu += 1
                ptype = Printtype.NunoNejire
                titletext = String.Format("{0}.{1} 偏芯基礎によるねじりモーメントの検討", secno, kaisuu)
                itemedit = MakePrintTextItem(ptype, titletext)
                itemedit.out = Outtype.text
                itemedit.order = 1
                itemedit.errcmd = "ねじりモーメント"
                itemedit.calc = Calcitem.Kiso
                ReDim Preserve items(itemindex)
                items(itemindex) = itemedit
                itemindex += 1

                kaisuu += 1
                ptype = Printtype.KisoCrossFg
                titletext = String.Format("{0}.{1} ねじりモーメントによる直交梁主筋の検定", secno, kaisuu)
                itemedit = MakePrintTextItem(ptype, titletext)
                itemedit.out = Outtype.text
                itemedit.order = 1
                itemedit.errcmd = "直交梁"
                itemedit.calc = Calcitem.Kiso
                ReDim Preserve items(itemindex)
                items(itemindex) = itemedit
                itemindex += 1
            End If
        End If
        ' Returned value is the new length of items.
        Return itemindex
    End Function
#End Region

#Region "PRINTJOB 確認"
    '================================================================================
    '  機能      : 各アイテムの印刷オブジェクトを作成する
    '  返り値    : Printitemlist
    '  機能説明  : 
    '  備考      :
    '================================================================================
    Friend Function MakePrintItem(pt As Printtype, title As String) As Printitemlist
        ' Only EwallValue and QuaterValue produce a configured item; any other Printtype returns
        ' job at its initial Nothing value, so callers have to handle that result.
        Dim job As Printitemlist = Nothing

        Select Case pt
            Case Printtype.EwallValue   '「令46条4項による壁量の検討」を追加
                job = MakePrintFusezuItem(pt, title)
                job.order = 1
                job.errcmd = "令46耐力壁"
            Case Printtype.QuaterValue
                job = MakePrintFusezuItem(pt, title)
                ' Setting out to multi makes JobPrintOut print this item through MultiJobPrint,
                ' and order 0 is the same value the N. section headings use for their contents
                ' entry.
                job.out = Outtype.multi
                job.order = 0
                job.errcmd = "壁率比"
        End Select

        Return job
    End Function

    '================================================================================
    '  機能      : 計算書印刷ファイル設定関数
    '  返り値    :
    '  機能説明  : 印刷ファイル設定
    '  備考      :
    '================================================================================
    Friend Function PrintItemSet() As Printitemlist()
        ' Only APP_TAOWOOD4 and APP_TW4ZAI get a report; any other g_apptype gets an empty array,
        ' on which ItemsPrint returns before StartDoc.
        Select Case g_apptype
            Case APPTYPE.APP_TAOWOOD4, APPTYPE.APP_TW4ZAI
                Return PrintItemTWSet()
            Case Else
                Return {}
        End Select
    End Function

    '================================================================================
    '  機能      : 印刷を実行する
    '  返り値    :  
    '  機能説明  :
    '  備考      :
    '================================================================================
    Friend Sub ItemsPrint(docname As String, items As Printitemlist(), owner As Windows.Forms.Form)
        ' itemcount is the last index; an empty array gives -1, and the sub returns before an
        ' error collector is created or a document is started.
        Dim itemcount As Integer = items.Length - 1
        If itemcount < 0 Then Exit Sub
        ' A fresh error collector per run means CalcErrorMsgShow after EndDoc reports only errors
        ' raised by these items; it is disposed once they have been shown.
        g_clserr = New clstaoError

        StartDoc(docname)
        '印刷設定を行う

        '印刷項目実行
        For i = 0 To itemcount
            ' Items print strictly in array order, so the order in which the section builders
            ' appended them is the order on paper.
            AppJobPrint(items(i))
        Next

        EndDoc(owner)
        CalcErrorMsgShow(docname)
        g_clserr.Dispose()          'エラーコマンドのクリア
    End Sub

    ''' <summary>
    ''' Stores 1000 / drawscale in taoload.m_scale: scale 100 gives 10 and 150 gives about 6.667;
    ''' because "/" is floating-point division, 0 yields Infinity rather than an exception.
    ''' </summary>
    Friend Sub ScaleSet(drawscale As Single)
        taoload.m_scale = 1000 / drawscale
    End Sub
#End Region

#Region "PrintContents"
    'ページ送りの計算と改頁の設定(pos:現在のYの位置　txthei:テキスト高さ(mm)　ページ送り後の位置を返す)
    '2.00以降
    '================================================================================
    '  機能      : 残りのページ数で必要な行数が取れないときに次のページへ送る
    '  返り値    : 送られた後のY位置
    '  機能説明  : 
    '  備考      :
    '================================================================================
    Private Function PageFeedCheck(pos As Single, txthei As Single) As Single
        ' The page is broken only when the text would run past m_prnheight; ending exactly on it
        ' stays on the page. Example: pos 265, txthei 10, height 270 gives 275 > 270, so
        ' TAO_EndPage runs and the new page's current Y is returned instead of 265.
        Dim feedpos As Single = pos
        If feedpos + txthei > m_prnheight Then          '必要な行数がとれない
            g_print.TAO_EndPage()                       '改ページ
            feedpos = g_print.tao_CurrentY         '位置を設定
        End If
        Return feedpos
    End Function

    ''' <summary>
    ''' Decides whether a floor-plan item fits the rest of the current print area: header height,
    ''' legend height and the height of all floors (KaiFusezuHei of g_totalkaisuu) are summed and
    ''' compared with the area's height, and the page is ended when the sum is larger. Returns the
    ''' current Y after that decision.
    ''' </summary>
    Private Function ContentsFusezuFeedOut(ByRef job As Printitemlist) As Single
        Dim rec As RectangleF
        Dim headerheight As Single
        rec = CurentPrintArea(job, headerheight)            '現在の高さを取得

        Dim hanreiheight As Single = FusezuHanreiHei(job)  '凡例用高さ取得
        ' The job's drawing scale is set here, before KaiFusezuHei is called.
        JobScaleSet(job)

        Dim kaiheights As Single = KaiFusezuHei(g_totalkaisuu)

        Dim kigoucheck As Single = hanreiheight + kaiheights + headerheight
        If kigoucheck > rec.Height Then
            g_print.TAO_EndPage()                       '改ページ
        End If
        Return g_print.tao_CurrentY
    End Function

    ''' <summary>
    ''' Chooses scale 150 for the general plan, floor area and earth weight items and 100 for every
    ''' other item, then passes it to ScaleSet, giving m_scale about 6.667 or 10.
    ''' </summary>
    Friend Sub JobScaleSet(job As Printitemlist)
        Dim scale As Single = 100
        Select Case job.printitem
            Case Printtype.GenePlan, Printtype.YukaMemseki, Printtype.EarthWeight
                scale = 150
        End Select
        ScaleSet(scale)

    End Sub
    '================================================================================
    '  機能      : フェイズによってプリントを出力する
    '  返り値    : 現在のY位置
    '  機能説明  :
    '  備考      :
    '================================================================================
    Const ROOMHEIGHT As Single = 80
    ''' <summary>
    ''' Prepares the page before a job prints: chooses a page break by the job's Outtype, then
    ''' prints the title and registers its contents entry through JobTitleContents. CalcEffect jobs
    ''' return 0 with no title at all. The value returned is the Y read on entry, captured before
    ''' any page break or title.
    ''' </summary>
    Private Function ContentsOut(ByRef job As Printitemlist) As Single
        If job.printitem = Printtype.CalcEffect Then
            Return 0
        End If
        Dim currentypos As Single = g_print.tao_CurrentY
        ' restpage is measured against m_prnheight from the Y read before any break below.
        Dim restpage As Single = m_prnheight - currentypos          '残り高さ
        Dim feedpos As Single                                       'ページ送り座標
        If job.feedpos > 0 Then
            feedpos = job.feedpos                                   'ジョブでページ送りの設定がされていた場合
        End If

        Dim fusanalyheight As Single
        'ページ送りの計算　fusezuページ送りは別に処理する
        Select Case job.out
            ' Floor-plan jobs, and text jobs whose Printtype is Fusezu, use the full height check
            ' in ContentsFusezuFeedOut instead of a fixed threshold.
            Case Outtype.fusezu
                ContentsFusezuFeedOut(job)
            Case Outtype.text
                If job.printitem = Printtype.Fusezu Then        '一覧表印刷は別処理を行う必要あり(1.90)
                    ContentsFusezuFeedOut(job)
                End If
            Case Outtype.table
                If restpage < ROOMHEIGHT Then
                    g_print.TAO_EndPage()                       '改ページ
                End If
            Case Outtype.jikugumi
                ' Framing diagrams need g_nokihei × 10 + 25: for g_nokihei 6 that is 85, so with
                ' 80 left the page is ended.
                fusanalyheight = g_appdata.g_nokihei * 10 + 25
                If restpage < fusanalyheight Then
                    g_print.TAO_EndPage()                       '改ページ
                End If
            Case Outtype.elevation
                ' Elevations take g_maxhei, or MaxHeight() from the nodes when it is 0, times 5
                ' plus 25: a height of 12 needs 85.
                fusanalyheight = g_appdata.g_maxhei             '高さが設定されている場合
                If fusanalyheight = 0 Then
                    fusanalyheight = MaxHeight()                '設定されていない場合節点より算出
                End If
                fusanalyheight *= 5      '縮尺5/100
                fusanalyheight += 25                     '余裕（mm)
                If restpage < fusanalyheight Then
                    g_print.TAO_EndPage()                       '改ページ
                End If
            Case Outtype.content
                If job.out = Outtype.fusezu Then            '目次出力時に図面の場合
                    If job.printitem = Printtype.Horizon Then
                        ContentsFusezuFeedOut(job)
                        currentypos = g_print.tao_CurrentY
                        Return currentypos
                    End If
                End If
        End Select

        'タイトル作成
        JobTitleContents(job)
        Return currentypos
    End Function

    ''' <summary>
    ''' Ends the page when the space under the current Y (tao_PrintableHeight minus tao_CurrentY) is
    ''' less than the floor heights for g_totalkaisuu floors plus the legend height plus a margin of
    ''' 30.
    ''' </summary>
    Private Sub FusezuEndPage(job As Printitemlist)
        '現在の伏図が印刷できるスペースがあるか確認後、改ページ
        Dim fusezuheight As Single = KaiFusezuHei(g_totalkaisuu)
        Dim hanreiheight As Single = FusezuHanreiHei(job)
        Dim restheight As Single = g_print.tao_PrintableHeight - g_print.tao_CurrentY
        Select Case job.printitem
            Case Printtype.ZEHRei
                restheight += 0
        End Select

        '配置とスラブ割付図
        If restheight < fusezuheight + hanreiheight + 30 Then
            g_print.TAO_EndPage()
        End If

    End Sub




    'タイトル印刷関数(タイトル文字を印刷終了位置を返す)
    Private Function JobTitleContents(ByRef job As Printitemlist) As Single
        ' Draws the job's title and records it in the contents. QuaterValueY and CalcEffect return
        ' at once with nothing drawn or recorded; Cover records a contents entry and page number
        ' but draws no title text.
        Dim currentypos As Single = g_print.tao_CurrentY
        If job.title.IndexOf("梁部材断面表") > 0 Then           'デバッグ用
            currentypos += 0
        End If
        Dim drawstring As Boolean = True
        Select Case job.printitem
            Case Printtype.QuaterValueY
                Return currentypos
            Case Printtype.Cover
                drawstring = False
            Case Printtype.CalcEffect
                Return currentypos
        End Select

        ' The printed text comes from job.ToString rather than job.title; an empty result skips
        ' both drawing and the contents entry.
        Dim titlestr As String = job.ToString
        If titlestr = "" Then

        Else
            If drawstring Then
                g_print.TAO_String(titlestr, 0, currentypos, 0)           'タイトル文字印刷(1.90)
                ' A drawn title moves the current Y down by 3 so the body starts below it.
                g_print.taoCurrentYadd(3)     'Y位置変更
            End If
            ' Any order of 0 or more adds a contents entry with that order, and the page number
            ' TAO_Contents returns is stored on the job; job is ByRef, so the caller's item keeps
            ' it.
            If job.order >= 0 Then
                job.pageno = g_print.TAO_Contents(titlestr, job.order)              '目次項目追加
            End If
        End If
        ' Returns the Y after drawing, unlike ContentsOut, which returns the Y from before.
        currentypos = g_print.tao_CurrentY             'Y位置設定
        Return currentypos
    End Function

#End Region


#Region "一般事項設定"

    '================================================================================
    '  機能      : 一般事項の設定作成
    '  返り値    : Printitemlist()
    '  機能説明  : 一般事項項目表登録
    '  備考      :
    '================================================================================
    Friend Function GeneTWPrintItem(secno As Integer) As Printitemlist()
        ' Builds a fresh array rather than appending to one: a heading with order 0 followed by
        ' five order-1 items numbered (1) to (5), six entries in all.
        Dim itemedit As Printitemlist
        Dim ptype As Printtype
        Dim titletext As String
        Dim itemindex As Integer = 0        'PRINTITEM DATAの全体位置を示すINDEX

        ' items(-1) declares an empty array, so the first ReDim Preserve gives it length 1.
        Dim items(-1) As taowood4print.Printitemlist
        ptype = Printtype.Gene
        titletext = String.Format("{0}. 一般事項", secno)
        itemedit = MakePrintTextItem(ptype, titletext)
        itemedit.order = 0
        ReDim Preserve items(itemindex)
        items(itemindex) = itemedit
        itemindex += 1


        Dim secno1 As Integer = 1
        ' 「１．一般事項」 "１．一般事項"
        ' (1) 概略平面図
        ptype = Printtype.GenePlan
        titletext = String.Format("({0}) 概略平面図", secno1)
        itemedit = MakePrintFusezuItem(ptype, titletext)
        itemedit.order = 1
        ReDim Preserve items(itemindex)
        items(itemindex) = itemedit
        itemindex += 1

        secno1 += 1
        ' (2) 建物概要
        ptype = Printtype.Gene1
        titletext = String.Format("({0}) 建物概要", secno1)
        itemedit = MakePrintTextItem(ptype, titletext)
        itemedit.order = 1
        ReDim Preserve items(itemindex)
        items(itemindex) = itemedit
        itemindex += 1

        secno1 += 1
        '  (3) 設計方針
        ptype = Printtype.Design
        titletext = String.Format("({0}) 設計方針", secno1)
        itemedit = MakePrintTextItem(ptype, titletext)
        itemedit.order = 1
        ReDim Preserve items(itemindex)
        items(itemindex) = itemedit
        itemindex += 1

        secno1 += 1
        ' (4) 使用材料および許容応力度
        ptype = Printtype.Material
        titletext = String.Format("({0}) 使用材料および許容応力度", secno1)
        itemedit = MakePrintTextItem(ptype, titletext)
        itemedit.order = 1
        ReDim Preserve items(itemindex)
        items(itemindex) = itemedit
        itemindex += 1

        secno1 += 1
        '   (5) 仮定荷重
        ptype = Printtype.Load
        titletext = String.Format("({0}) 仮定荷重", secno1)
        itemedit = MakePrintTextItem(ptype, titletext)
        itemedit.order = 1
        ReDim Preserve items(itemindex)
        items(itemindex) = itemedit
        ' The last item is stored without incrementing itemindex, because the array is returned
        ' directly and its Length already counts it.
        Return items
    End Function

    ''' <summary>
    ''' Returns a one-entry array holding the general item that taoPrintItem.PrintGene builds for
    ''' argument 1.
    ''' </summary>
    Friend Function GeneZaiPrintItem() As Printitemlist()
        Dim itemedit As Printitemlist      '表示アイテム
        Dim itemindex As Integer = 0        'PRINTITEM DATAの全体位置を示すINDEX
        Dim items(-1) As Printitemlist

        itemedit = taoPrintItem.PrintGene(1)
        ReDim Preserve items(itemindex)
        items(itemindex) = itemedit
        Return items
    End Function

#End Region

#Region "印刷の個別項目の印刷"

    '================================================================================
    '  機能      : JOBの印刷
    '  返り値    : なし
    '  機能説明  :  JOBの印刷
    '  備考      :
    '================================================================================
    Friend Sub JobPrintOut(ByRef job As Printitemlist)
        ' Sends a job to its output routine by Outtype: floor plans go straight to JobFusezuOut,
        ' and everything else goes through a second Select. There, siyou and text both use
        ' JobTextOut, content prints nothing, and a jikugumi job prints only for JIkugumi,
        ' ColmJikuRatio and GirdRatio.
        Select Case job.out
            Case Outtype.fusezu
                JobFusezuOut(job)
            Case Else
                Dim titlestring As String = job.title
                ' title must hold at least one character, since Substring(0, 1) throws on an empty
                ' string and a Nothing title fails before that.
                Dim itemindex As String = titlestring.Substring(0, 1) 'タイトルの一文字目でセクション判定  1998/9/16
                Select Case job.out
                    Case Outtype.jikugumi
                        Select Case job.printitem
                            Case Printtype.JIkugumi
                                JikuGumiOut(True)
                            Case Printtype.ColmJikuRatio
                                JikuGumiStressOut(TaoMember.HASIRA)
                            Case Printtype.GirdRatio
                                JikuGumiStressOut(TaoMember.HARI)
                        End Select
                    Case Outtype.elevation
                        JobElevateOut(job)
                    Case Outtype.siyou
                        JobTextOut(job)
                    Case Outtype.text
                        JobTextOut(job)
                    Case Outtype.table
                        JobTableOut(job)
                    Case Outtype.multi
                        MultiJobPrint(job)
                    Case Outtype.content
                    Case Outtype.calc
                        JobCalc(job)
                End Select
        End Select
    End Sub

#End Region


End Module
