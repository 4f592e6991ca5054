' Builds the Printitemlist entries for each section of the printed report, with one factory
' function per section. Each function passes a Printtype and a heading to a builder imported from
' dorlenexprint, adjusts fields such as order, errcmd, startx, feedpos or out on the returned
' item, and hands it back. Numbered sections take secno from the caller and put it in front of the
' heading, so the caller decides the numbering and sequence.
Imports DORLENEX.dorlenexprint

Module taoPrintItem

    '====================================================================
    '   印刷アイテム
    '====================================================================
    '表紙
    Friend Function PrintCover() As Printitemlist

        Return MakePrintTextItem(Printtype.Cover, "表紙")

    End Function
    '概略平面図
    Friend Function GenePlan() As Printitemlist

        Return MakePrintFusezuItem(Printtype.GenePlan, "概略平面図")

    End Function
    '一般事項
    Friend Function PrintGene(secno As Integer) As Printitemlist

        ' The number goes first, so secno 3 gives "3. 一般事項"; secno is not checked, so zero or
        ' negative values print as they are.
        Return MakePrintTextItem(Printtype.Gene, $"{secno}. 一般事項")

    End Function
    '床面積の算定
    Friend Function PrintYukaMenseki(secno As Integer) As Printitemlist

        Dim r As Printitemlist
        r = MakePrintFusezuItem(Printtype.YukaMemseki, $"{secno}. 床面積の算定")
        ' This is the only item that sets startx; the value 20 replaces whatever the builder
        ' returned.
        r.startx = 20
        r.order = 0
        r.errcmd = "床面積"
        Return r

    End Function
    '見付面積の算定
    Friend Function PrintWindMituke(secno As Integer) As Printitemlist

        Dim r As Printitemlist
        r = MakePrintElevateItem(Printtype.WindMituke, $"{secno}. 見付面積の算定")
        r.order = 0
        r.errcmd = "見付面積"
        Return r

    End Function
    '令46条に定める所要壁長の算定
    Friend Function PrintZEHRei(secno As Integer) As Printitemlist

        Dim r As Printitemlist

        r = MakePrintFusezuItem(Printtype.ZEHRei, $"{secno}. 令46条に定める所要壁長の算定")
        ' Only this item switches out to Outtype.multi. ReiTable reuses the same heading and
        ' errcmd but keeps the table builder's output mode.
        r.out = Outtype.multi
        r.order = 0
        r.errcmd = "令46条"
        Return r

    End Function
    '令46条所要壁長算定表
    Friend Function ReiTable(secno As Integer) As Printitemlist

        Dim r As Printitemlist
        r = MakePrintTableItem(Printtype.ReiTable, $"{secno}. 令46条に定める所要壁長の算定")
        r.feedpos = 60.0
        r.order = 0
        r.errcmd = "令46条"
        Return r

    End Function
    '壁率比の算定
    Friend Function QuaterValue(secno As Integer) As Printitemlist

        Dim r As Printitemlist
        ' Unlike most numbered sections, this one uses the generic MakePrintItem and leaves order
        ' as the builder returned it.
        r = MakePrintItem(Printtype.QuaterValue, $"{secno}. 壁率比の算定")
        r.errcmd = "壁率比"
        Return r

    End Function
    '柱接合部金物仕様
    Friend Function ColmReiJointSiyou(secno As Integer) As Printitemlist

        Dim r As Printitemlist
        r = MakePrintSiyouItem(Printtype.ColmReiJointSiyou, $"{secno}. 柱接合部金物の仕様")
        r.feedpos = 60.0
        r.order = 0
        r.errcmd = "柱接合部金物"
        Return r

    End Function
    '柱接合部金物選定
    Friend Function ColmNvalue(secno As Integer) As Printitemlist

        Dim r As Printitemlist
        r = MakePrintFusezuItem(Printtype.Colm_NValue, $"{secno}. 柱接合部金物の選定")
        r.order = 0
        r.errcmd = "柱金物選定"
        Return r

    End Function
    '地震層せん断力の算定
    Friend Function JisinRatio(secno As Integer) As Printitemlist

        Dim r As Printitemlist
        r = MakePrintTableItem(Printtype.JisinRatio, $"{secno}. 地震層せん断力の算定と許容耐力に対する検定比の算定")
        r.order = 0
        r.errcmd = "地震層せん断力"
        Return r

    End Function
    '風圧力の算定
    Friend Function WindValue(secno As Integer) As Printitemlist

        Dim r As Printitemlist
        ' WindValueItem receives only the heading; unlike every other section, no Printtype is
        ' passed from here.
        r = WindValueItem($"{secno}. 風圧力の算定")
        r.order = 0
        r.errcmd = "風圧力"
        Return r

    End Function
    '風圧力の許容耐力に対する検定比の算定
    Friend Function WindRatio(secno As Integer) As Printitemlist

        Dim r As Printitemlist
        r = MakePrintTableItem(Printtype.WindRatio, $"{secno}. 風圧力の許容耐力に対する検定比の算定")
        r.order = 0
        r.errcmd = "風圧力検定比"
        Return r

    End Function
    '計算処理結果
    Friend Function CalcEffect() As Printitemlist

        Dim r As Printitemlist

        ' Order is set here, but errcmd is not, so the item keeps whatever errcmd the text builder
        ' gave it.
        r = MakePrintTextItem(Printtype.CalcEffect, "計算処理結果")
        r.order = 0
        Return r

    End Function

End Module
