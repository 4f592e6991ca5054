' Menu handlers on the main form that check the model, run structural calculations and print the
' results. Most handlers build an array of Printitemlist entries, optionally calculate each one
' with JobCalc, and then print it between a StartDoc and EndDoc pair. Results and settings live in
' the shared g_appdata objects; Clscalc and other calculators are created on first use, and later
' prints read the results they hold. The column axial-force menus are enabled only after their
' calculations have run. Option Compare Text makes the string comparisons below, such as the
' menu-name checks, case-insensitive.
Option Compare Text

Partial Public Class Taomainin
    Inherits Form

    ''' <summary>
    ''' One handler serves four menu items and picks the print list by the sender's Name. Every path
    ''' goes through the same steps: data check, then the empty-list exit, then printing under the
    ''' first item's title, then the error summary for that title.
    ''' </summary>
    Private Sub mnucalcrei46_Click(sender As Object, e As EventArgs) _
        Handles mnucalcrei46.Click, mnucalcewall.Click, mnucalcwind.Click, mnucalcewallratio.Click

        Dim itemname As String = CType(sender, ToolStripMenuItem).Name
        ' Starts as an empty array (upper bound -1), so a branch that adds nothing reaches the
        ' Length check and the handler exits without printing.
        Dim printitems(-1) As dorlenexprint.Printitemlist
        Select Case itemname
            Case mnucalcrei46.Name
                ' The empty array is passed to TWsec4Set together with 4; whatever the array holds
                ' after the call is what gets checked and printed.
                dorlenexprint.TWsec4Set(4, printitems)
            Case mnucalcewall.Name
                printitems = EwallCalcItems()
            Case mnucalcwind.Name
                ReDim printitems(0)
                printitems(0) = dorlenexprint.WindValueItem("")
            Case mnucalcewallratio.Name
                printitems = EwallRatioItems()
            Case mnucalcsoukan.Name
            Case Else
        End Select
        ' Any non-empty message stops the handler before printing, with a warning titled by the
        ' clicked item's name.
        Dim errmsg As String = taodatacheck.PrintItemCheck(printitems)
        If errmsg <> "" Then
            zenteNix.taomsg.WarningMsgShow(errmsg, itemname & "データチェック", "閉じる", Me)
            Exit Sub
        End If
        If printitems.Length <= 0 Then Exit Sub

        ' The print job takes its title from the first entry, so the order of entries built by the
        ' helper functions decides the document title.
        Dim title As String = printitems(0).title
        dorlenexprint.ItemsPrint(title, printitems, Me)

        taoerrcheck.CalcErrorMsgShow(title)

    End Sub

    ''' <summary>
    ''' Builds the six-entry list for the wall-ratio calculation. The order is earth weight, wind
    ''' pressure, then quarter-division or wall length, then seismic shear ratio, wind ratio, and
    ''' the wall stress diagram. Each step grows the array by one with ReDim Preserve and stores the
    ''' entry at pitemcount. MerikomiRatioCalc and CalcPnVh run JobCalc over this list in this
    ''' order.
    ''' </summary>
    Private Function EwallRatioItems() As dorlenexprint.Printitemlist()

        Dim pitemcount As Integer = 0

        Dim printitems(-1) As dorlenexprint.Printitemlist

        Dim prtype As Printtype
        Dim proptitle As String
        Dim printitem As Printitemlist

        prtype = Printtype.EarthWeight
        proptitle = "地震重量の算定"
        printitem = dorlenexprint.MakePrintFusezuItem(prtype, proptitle)
        printitem.[out] = Outtype.multi
        ' errcmd names the error category the calculation reports under; each entry sets its own.
        printitem.errcmd = "地震力用重量"
        ReDim Preserve printitems(pitemcount)
        printitems(pitemcount) = printitem
        pitemcount += 1
        'Rei46no( 3 )	4-1-3
        prtype = Printtype.WindValue
        proptitle = "風圧力の算定"
        printitem = dorlenexprint.MakePrintElevateItem(prtype, proptitle)
        printitem.errcmd = "風圧力"
        ReDim Preserve printitems(pitemcount)
        printitems(pitemcount) = printitem
        pitemcount += 1

        ' The calculation-method flag chooses the third entry. When the flag is set it is the
        ' quarter-division wall layout item with multi output; otherwise it is the bearing-wall
        ' length item.
        If dorlenex.g_appdata.g_ewallcalcmethod Then
            prtype = Printtype.QuaterValue
            proptitle = " 壁配置の検討"
            printitem = dorlenexprint.MakePrintItem(prtype, proptitle)
            printitem.errcmd = "壁配置"
            printitem.out = Outtype.multi
            ReDim Preserve printitems(pitemcount)
            printitems(pitemcount) = printitem
            pitemcount += 1

        Else
            prtype = Printtype.EwallValue
            proptitle = "耐力壁長さ計算"
            printitem = dorlenexprint.MakePrintFusezuItem(prtype, proptitle)
            printitem.errcmd = "耐力壁耐力"
            ReDim Preserve printitems(pitemcount)
            printitems(pitemcount) = printitem
            pitemcount += 1
        End If

        'Rei46no( 6 )	4-1-6
        prtype = Printtype.JisinRatio
        proptitle = " 地震層せん断力の算定と検定比の算定"
        printitem = dorlenexprint.MakePrintTableItem(prtype, proptitle)
        ' order = 1 is set on the last three entries only; the earlier entries keep whatever
        ' MakePrint*Item returned.
        printitem.order = 1
        printitem.errcmd = "地震層せん断力"
        ReDim Preserve printitems(pitemcount)
        printitems(pitemcount) = printitem
        pitemcount += 1
        'Rei46no( 7 )	4-1-7
        prtype = Printtype.WindRatio
        proptitle = " 風圧力に対する検定比の算定"
        printitem = dorlenexprint.MakePrintTableItem(prtype, proptitle)
        printitem.order = 1
        printitem.errcmd = "風圧力検定比"
        ReDim Preserve printitems(pitemcount)
        printitems(pitemcount) = printitem
        pitemcount += 1
        'Rei46no( 8 )	4-1-8
        prtype = Printtype.EwallRatio
        proptitle = " 鉛直構面応力図および検定比図"
        printitem = dorlenexprint.MakePrintFusezuItem(prtype, proptitle)
        printitem.order = 1
        printitem.errcmd = "鉛直構面応力図"
        ReDim Preserve printitems(pitemcount)
        ' pitemcount is not advanced after this last store, so the array ends with upper bound 5.
        printitems(pitemcount) = printitem

        Return printitems

    End Function
    ''' <summary>
    ''' Returns a one-entry list for the bearing-wall length print only.
    ''' </summary>
    Private Function EwallCalcItems() As dorlenexprint.Printitemlist()

        Dim pitemcount As Integer = 0
        Dim prtype As Printtype
        Dim printitems(-1) As dorlenexprint.Printitemlist
        'Rei46no( 3 )	4-1-3

        prtype = Printtype.EwallValue
        Dim proptitle As String = "耐力壁長さ計算"
        Dim printitem As Printitemlist = dorlenexprint.MakePrintFusezuItem(prtype, proptitle)
        printitem.errcmd = "耐力壁長さ"

        ReDim Preserve printitems(pitemcount)
        printitems(pitemcount) = printitem
        Return printitems
    End Function
    ''' <summary>
    ''' Returns a one-entry list for the column hardware item by the N-value method, with order 0.
    ''' </summary>
    Private Function NvalueItems() As dorlenexprint.Printitemlist()

        Dim pitemcount As Integer

        Dim prtype As Printtype
        Dim proptitle As String
        Dim printitem As Printitemlist

        Dim printitems(-1) As dorlenexprint.Printitemlist
        pitemcount = 0
        proptitle = "N値法柱金物"

        prtype = Printtype.Colm_NValue
        printitem = dorlenexprint.MakePrintFusezuItem(prtype, proptitle)
        printitem.order = 0
        printitem.errcmd = "N値法柱金物"

        ReDim Preserve printitems(pitemcount)
        printitems(pitemcount) = printitem

        Return printitems

    End Function
    ''' <summary>
    ''' Unlike the other list builders, this one runs calculations while it builds the list. It
    ''' creates the seismic and floor-area calculators if they are missing, then runs JisinPCalc and
    ''' YukaAreaCalc before making the quarter-division entry.
    ''' </summary>
    Private Function QuaterValueItems() As dorlenexprint.Printitemlist()

        Dim pitemcount As Integer
        Dim prtype As Printtype
        Dim proptitle As String
        Dim printitem As Printitemlist
        Dim printitems(-1) As dorlenexprint.Printitemlist
        pitemcount = 0
        proptitle = "四分割法"
        If g_appdata.g_clsjisin Is Nothing Then g_appdata.g_clsjisin = New Clsjisin
        g_appdata.g_clsjisin.JisinPCalc()
        If g_appdata.g_clsrei46 Is Nothing Then g_appdata.g_clsrei46 = New clsrei46
        g_appdata.g_clsrei46.YukaAreaCalc()

        prtype = Printtype.QuaterValue
        printitem = dorlenexprint.MakePrintItem(prtype, proptitle)
        printitem.order = 0
        printitem.errcmd = "四分割法"

        ReDim Preserve printitems(pitemcount)
        printitems(pitemcount) = printitem

        Return printitems

    End Function
    ''' <summary>
    ''' Returns a one-entry list for the seismic weight item; it is the same entry that starts
    ''' EwallRatioItems.
    ''' </summary>
    Private Function JisinWeightItems() As dorlenexprint.Printitemlist()
        Dim pitemcount As Integer

        Dim prtype As Printtype
        Dim proptitle As String
        Dim printitem As Printitemlist

        Dim printitems(-1) As dorlenexprint.Printitemlist
        pitemcount = 0
        prtype = Printtype.EarthWeight
        proptitle = "地震重量の算定"
        printitem = dorlenexprint.MakePrintFusezuItem(prtype, proptitle)
        printitem.[out] = Outtype.multi
        printitem.errcmd = "地震力用重量"

        ReDim Preserve printitems(pitemcount)
        printitems(pitemcount) = printitem

        Return printitems

    End Function
    ''' <summary>
    ''' Checks the horizontal diaphragm data, then runs and prints the horizontal diaphragm study.
    ''' Both menu items go through the same path; only g_calchorizon differs.
    ''' </summary>
    Private Sub mnucalchorizon_Click(sender As Object, e As EventArgs) Handles mnuhorizon.Click, mnuhorizone.Click
        Dim itemname As String = CType(sender, ToolStripMenuItem).Name
        Dim printitem As New Printitemlist
        Dim pcount As Integer = 0
        Dim prtype As Printtype
        Dim itemcal(-1) As Printitemlist
        Dim proptitle As String = ""
        Dim chk As String
        Dim befcalchorizon As Integer
        Select Case itemname
            Case mnuhorizon.Name, mnuhorizone.Name
                proptitle = "水平構面の検討"
                prtype = Printtype.Horizon
                ' A non-empty result from the job data check warns and aborts before any flag or
                ' calculator state changes.
                chk = taodatacheck.JobCalcDataCheck(prtype)
                If chk <> "" Then
                    zenteNix.taomsg.WarningMsgShow(chk, "水平構面データチェック", "閉じる", Me)
                    Exit Sub
                End If
                printitem = dorlenexprint.MakePrintFusezuItem(prtype, proptitle)
                pcount += 1
                ' mnuhorizon leaves g_calchorizon at 0 and mnuhorizone leaves it at 1. For
                ' example, a previous value of 1 becomes 0 after clicking mnuhorizon, and a value
                ' of 0 becomes 1 after clicking mnuhorizone.
                befcalchorizon = dorlenex.g_appdata.g_calchorizon
                If itemname = mnuhorizon.Name Then
                    If befcalchorizon Then
                        dorlenex.g_appdata.g_calchorizon = 0
                    End If
                Else
                    If befcalchorizon <> 1 Then
                        dorlenex.g_appdata.g_calchorizon = 1
                    End If
                End If
            Case Else
        End Select
        ' pcount stays 0 only for senders not matched above, so only the two handled items reach
        ' the calculation.
        If pcount = 0 Then Exit Sub
        PictureBoxEvent(False)
        ' A new error collector is created before JobCalc, so CalcErrorMsgShow reports only this
        ' run's errors.
        g_clserr = New clstaoError

        ' The calculation must finish before StartDoc; the printed item reads its results.
        dorlenexprint.JobCalc(printitem)
        dorlenexprint.StartDoc(proptitle)
        dorlenexprint.JobPrintOut(printitem)
        dorlenexprint.EndDoc(Me)
        taoerrcheck.CalcErrorMsgShow(proptitle)

    End Sub
    ''' <summary>
    ''' Before any column axial-force calculation, the support conditions and girder sections are
    ''' checked. The check messages are concatenated, so both problems are reported together.
    ''' </summary>
    Private Sub Mnucalcpnn_Click(sender As Object, e As EventArgs) _
        Handles mnucalcpnn.Click, mnucalcpne.Click, mnucalcpnvh.Click
        Dim itemname As String = CType(sender, ToolStripMenuItem).Name
        g_clserr = New clstaoError
        Dim errmsg As String = taodatacheck.AllMemberSupportCheck()
        errmsg += taodatacheck.GerdSecCheck()
        If errmsg <> "" Then
            MessageFormShow("支持条件", errmsg, Me, False)
            Exit Sub
        End If
        PictureBoxEvent(False)
        ' The calculator is created on first use and kept in g_appdata, so the print menus for
        ' column lists read from the same instance.
        If (g_appdata.g_clscalc Is Nothing) Then g_appdata.g_clscalc = New Clscalc
        Select Case itemname
            Case mnucalcpnn.Name
                CalcPnn()
            Case mnucalcpne.Name
                MerikomiRatioCalc()
                CalcPnE()
            Case mnucalcpnvh.Name
                CalcPnVh()
        End Select

    End Sub

    ''' <summary>
    ''' Runs the vertical-load column axial-force calculation. It then reports the dead-load gap,
    ''' offers the breakdown print, and enables the vertical list menu while leaving the horizontal
    ''' one as it was.
    ''' </summary>
    Private Sub CalcPnn()
        Dim deadmax As Integer = g_appdata.g_clscalc.CalcPnn()

        Me.Cursor = Cursors.Default
        DeadLoadGosaMessage(deadmax)

        '算定内容内訳印刷
        UtiwakeOut()

        CalcPnPeEnabled(True, mnuprintcolumnhlist.Enabled)
    End Sub
    ''' <summary>
    ''' deadmax is the largest dead-load gap in N returned by CalcPnn. The message appears when
    ''' deadmax is above g_printdeadmax, or when g_printdeadcheck is 0. For example, with a limit of
    ''' 100 and deadmax 150, the text opens with the over-limit warning. With deadmax 50 and the
    ''' check value 0, it opens with the maximum-gap line instead.
    ''' </summary>
    Private Sub DeadLoadGosaMessage(deadmax As Integer)
        Dim periodcompare As Integer = g_appdata.g_printdeadmax
        Dim printdeadcheck As Integer = g_appdata.g_printdeadcheck
        If deadmax > periodcompare OrElse printdeadcheck = 0 Then
            Dim title As String = "固定荷重"
            Dim errmsg As String = "最大誤差　" & deadmax & " N" & vbCrLf
            If deadmax > periodcompare Then
                ' The over-limit warning replaces the maximum-gap line rather than being added to
                ' it.
                errmsg = title + "の計算で誤差が " + periodcompare.ToString + "N を超えています" & vbCrLf
                errmsg += "荷重および部材データの配置を検証ください" & vbCrLf & vbCrLf
            End If
            errmsg += g_clserr.CommandMessage(title)
            errmsg += vbCrLf
            ' The header widths 15, 11, 13 and 11 are meant to line up with the per-member lines
            ' that CommandMessage("部材別") appends next.
            Dim kurade As String = zenteNix.taostring.LeftAdjust("部材別", 15)
            kurade &= zenteNix.taostring.RightAdjust("固定荷重", 11)
            kurade &= zenteNix.taostring.RightAdjust("計算荷重", 13)
            kurade &= zenteNix.taostring.RightAdjust("差", 11)
            errmsg += kurade & vbCrLf
            errmsg += g_clserr.CommandMessage("部材別")
            errmsg += vbCrLf
            errmsg += "誤差が十分小さい場合、このメッセージを出さないようにするには"
            errmsg += vbCrLf
            errmsg += "「設計条件」の印刷条件２の「階別最大誤差で警告」のチェックをはずす"
            If errmsg <> "" Then MessageFormShow("鉛直柱軸力", errmsg, Me, True)
        End If
    End Sub
    ''' <summary>
    ''' Runs the horizontal-load (bearing wall) column axial-force calculation. It runs the ratio
    ''' items first when either the embedment or the column-joint ratio option is 1.
    ''' </summary>
    Private Sub CalcPnE()
        If g_appdata.g_merikomivalue = 1 OrElse g_appdata.g_jwcolmjointratio = 1 Then
            MerikomiRatioCalc()
        End If
        ' When CalcEwallP returns False, only the cursor is reset; no breakdown is printed and the
        ' menu states stay as they were.
        If Not g_appdata.g_clscalc.CalcEwallP() Then
            Me.Cursor = Cursors.Default
            Exit Sub
        End If
        Me.Cursor = Cursors.Default
        PrintHn()
        ' Only the horizontal flag is forced on; the vertical state keeps whatever the column-list
        ' menu currently shows.
        CalcPnPeEnabled(mnuprintcolumnvlist.Enabled, True)
    End Sub
    ''' <summary>
    ''' Runs JobCalc over each wall-ratio item, in list order, only when one of the two options
    ''' equals 1. Their results feed the wall axial-force calculation that follows.
    ''' </summary>
    Private Sub MerikomiRatioCalc()
        If g_appdata.g_merikomivalue = 1 OrElse g_appdata.g_jwcolmjointratio = 1 Then
            Dim items() = EwallRatioItems()
            For i = 0 To items.Length - 1
                dorlenexprint.JobCalc(items(i))
            Next
        End If
    End Sub
    ''' <summary>
    ''' Runs the full sequence for the joint table: vertical axial forces, then every wall-ratio
    ''' item, then the wall axial forces, then the pull-out and hardware table print. If CalcEwallP
    ''' fails, the sequence stops before the dead-load message and the print.
    ''' </summary>
    Private Sub CalcPnVh()
        Dim deadmax As Integer = g_appdata.g_clscalc.CalcPnn()
        Dim items() = EwallRatioItems()
        For i = 0 To items.Length - 1
            dorlenexprint.JobCalc(items(i))
        Next
        If Not g_appdata.g_clscalc.CalcEwallP() Then
            Me.Cursor = Cursors.Default
            Exit Sub
        End If
        DeadLoadGosaMessage(deadmax)
        dorlenexprint.StartDoc("柱頭柱脚接合部の引抜力の計算と接合金物の検定一覧表")
        g_appdata.g_clscalc.ColmJointTable()
        Me.Cursor = Cursors.Default
        dorlenexprint.EndDoc(Me)
        ' After a complete run, both the vertical and horizontal list menus are enabled.
        CalcPnPeEnabled(True, True)
    End Sub
    ''' <summary>
    ''' Looks for bearing walls affected by bending. A new Clsbend replaces any previous one in
    ''' g_appdata. When BendEwallSet finds none, the object is disposed and no form opens.
    ''' </summary>
    Private Sub Mnucalcbend_Click(sender As Object, e As EventArgs) Handles mnucalcbend.Click
        Dim chk As String = taodatacheck.BendCalcCheck()
        chk += taodatacheck.GerdSecCheck()
        If chk <> "" Then
            zenteNix.taomsg.WarningMsgShow(chk, "曲げ影響を受ける耐力壁", "閉じる", Me)
            Exit Sub
        End If
        g_appdata.g_clsbend = New Clsbend
        Dim bendcount As Integer = g_appdata.g_clsbend.BendEwallSet()
        If bendcount = 0 Then
            zenteNix.taomsg.InformationMsgShow("曲げ影響を受ける耐力壁はありません",
                                                "曲げ影響を受ける耐力壁", "閉じる", Me)
            g_appdata.g_clsbend.Dispose()
            Exit Sub
        End If
        Dim bendform As New frmbend
        ' Show is modeless, so this handler returns while frmbend is still open, and g_clsbend
        ' stays in use.
        bendform.Show(Me)
    End Sub
    ''' <summary>
    ''' Prints one plan drawing chosen by the sender. A sender with no matching case leaves
    ''' proptitle empty, so no print is started.
    ''' </summary>
    Private Sub mnuprint_Click(sender As Object, e As EventArgs) _
        Handles mnuprintfusezu.Click, mnuprintreiwall.Click, mnuprintewall.Click, mnuprncolmno.Click, mnuprngerdno.Click, mnuprntukano.Click,
    mnuprnyukano.Click, mnuprnyaneno.Click, mnuprnhorizon.Click
        Dim itemname = CType(sender, ToolStripMenuItem).Name
        Dim prtype As Printtype
        Dim printitem As Printitemlist
        Dim proptitle As String = ""
        Select Case itemname
            Case mnuprintfusezu.Name
                proptitle = "伏図"
                prtype = Printtype.Fusezu
            Case mnuprintewall.Name
                proptitle = "耐力壁配置図"
                prtype = Printtype.EwallPlan
            Case mnuprncolmno.Name
                proptitle = "柱番号図"
                prtype = Printtype.ColmPlan
            Case mnuprngerdno.Name
                proptitle = "梁番号図"
                prtype = Printtype.GerdNoFusezu
            Case mnuprntukano.Name
                proptitle = "束番号図"
                prtype = Printtype.TukaNoFusezu
            Case mnuprnyukano.Name
                prtype = Printtype.YukaNoFusezu
                proptitle = "床・バルコニー荷重番号図"
            Case mnuprnyaneno.Name
                prtype = Printtype.YaneNoFusezu
                proptitle = "屋根荷重番号図"
            Case mnuprnhorizon.Name
                prtype = Printtype.HorizonPlan
                proptitle = "水平構面配置図"
            Case Else
        End Select
        If proptitle <> "" Then
            printitem = dorlenexprint.MakePrintFusezuItem(prtype, proptitle)
            Dim page As Integer = dorlenexprint.StartDoc(proptitle)
            ' A negative page from StartDoc skips both the print output and EndDoc.
            If page >= 0 Then
                dorlenexprint.JobPrintOut(printitem)
                dorlenexprint.EndDoc(Me)
            End If
        End If
    End Sub
    ''' <summary>
    ''' Prints general items, the cover or the outline plan, each as its own document; the StartDoc
    ''' result is not checked on these paths.
    ''' </summary>
    Private Sub Mnuprintgene_Click(sender As Object, e As EventArgs) Handles _
        mnuprintgene.Click, mnuprintcover.Click, mnuprintplan.Click
        Dim itemname As String = CType(sender, ToolStripMenuItem).Name
        Dim prtype As Printtype
        Dim proptitle As String
        Dim pagestart As Integer
        Select Case itemname
            Case mnuprintgene.Name
                ' GeneTWPrintItem(1) supplies several items, and all of them print in order into
                ' the one document.
                Dim printitems() As dorlenexprint.Printitemlist = dorlenexprint.GeneTWPrintItem(1)
                proptitle = "一般事項"
                pagestart = dorlenexprint.StartDoc(proptitle)
                For i = 0 To printitems.Length - 1
                    dorlenexprint.JobPrintOut(printitems(i))
                Next
                dorlenexprint.EndDoc(Me)
            Case mnuprintcover.Name
                Dim coveritem As printitemlist = taoPrintItem.PrintCover()
                pagestart = dorlenexprint.StartDoc(coveritem.title)
                dorlenexprint.JobPrintOut(coveritem)
                dorlenexprint.EndDoc(Me)
            Case mnuprintplan.Name
                proptitle = "概略平面図"
                prtype = Printtype.GenePlan
                Dim planitem As printitemlist = dorlenexprint.MakePrintFusezuItem(prtype, proptitle)
                pagestart = dorlenexprint.StartDoc(planitem.title)
                dorlenexprint.JobPrintOut(planitem)
                dorlenexprint.EndDoc(Me)
            Case Else
        End Select

    End Sub
    ''' <summary>
    ''' Prints the framing elevations after the wall count and wall-column checks pass, with both
    ''' messages combined.
    ''' </summary>
    Private Sub Mnuprintjikugumi_Click(sender As Object, e As EventArgs) Handles mnuprintjikugumi.Click
        Dim errmsg As String = taodatacheck.EwallCountCheck()
        errmsg += taodatacheck.EwallColmCheck()
        If errmsg <> "" Then
            zenteNix.taomsg.WarningMsgShow(errmsg, "軸組図印刷", "閉じる", Me)
            Exit Sub
        End If
        Dim pagestart As Integer = dorlenexprint.StartDoc("軸組図")
        ' The plan offset is saved and set to 0 only while the elevations print, then restored. It
        ' changes only inside the page check, so the restore is needed only there.
        Dim befoffset As Single = taocaddata.FuseOffSetValue
        If pagestart >= 0 Then
            taocaddata.FuseOffSetValue = 0.0!
            dorlenexprint.JikuGumiOut(True)
            dorlenexprint.EndDoc(Me)
            taocaddata.FuseOffSetValue = befoffset
        End If
    End Sub
    ''' <summary>
    ''' The column stress print needs g_clscolmcalc, which the column design form creates; without
    ''' it an error is shown instead.
    ''' </summary>
    Private Sub Mnuprintcolmstress_Click(sender As Object, e As EventArgs) Handles mnuprintcolmstress.Click
        If g_appdata.g_clscolmcalc Is Nothing Then
            zenteNix.taomsg.ErrorMsgShow("柱断面算定がされていません", "柱応力図", "閉じる", Me)
            Exit Sub
        End If
        Dim pagestart As Integer = dorlenexprint.StartDoc("柱応力図")
        If pagestart >= 0 Then
            dorlenexprint.JikuGumiStressOut(TaoMember.HASIRA)
            dorlenexprint.EndDoc(Me)
        End If
    End Sub
    ''' <summary>
    ''' Same as the column stress print, but it needs the beam design calculator and prints beams.
    ''' </summary>
    Private Sub Mnuprintgerdstress_Click(sender As Object, e As EventArgs) Handles mnuprintgerdstress.Click
        If g_appdata.g_clsgerdcalc Is Nothing Then
            zenteNix.taomsg.ErrorMsgShow("梁断面算定がされていません", "梁応力図", "閉じる", Me)
            Exit Sub
        End If
        Dim pagestart As Integer = dorlenexprint.StartDoc("梁応力図")
        If pagestart >= 0 Then
            dorlenexprint.JikuGumiStressOut(TaoMember.HARI)
            dorlenexprint.EndDoc(Me)
        End If
    End Sub
    ''' <summary>
    ''' Relies on g_clscalc from an earlier calculation. These list menus are the ones
    ''' CalcPnPeEnabled switches on after the matching calculation.
    ''' </summary>
    Private Sub Mnuprintcolumnvlist_Click(sender As Object, e As EventArgs) Handles mnuprintcolumnvlist.Click
        dorlenexprint.StartDoc("鉛直荷重時柱軸力一覧表")
        g_appdata.g_clscalc.ColmValueListTable(True)
        dorlenexprint.EndDoc(Me)
    End Sub
    Private Sub Mnuprintcolumnhlist_Click(sender As Object, e As EventArgs) Handles mnuprintcolumnhlist.Click
        dorlenexprint.StartDoc("水平荷重時柱軸力一覧表")
        g_appdata.g_clscalc.EWallColmNTable(True)
        dorlenexprint.EndDoc(Me)
    End Sub
    Private Sub mnuprintcolmmixlist_Click(sender As Object, e As EventArgs) Handles mnuprintcolmmixlist.Click
        dorlenexprint.StartDoc("鉛直荷重水平時軸力組合せ軸力一覧表")
        g_appdata.g_clscalc.VHmixColmNTable()
        dorlenexprint.EndDoc(Me)
    End Sub
    Private Sub Mnuprintvn_Click(sender As Object, e As EventArgs) Handles mnuprintvn.Click

        UtiwakeOut()
    End Sub
    ''' <summary>
    ''' Prints the vertical-load breakdown by load type. An empty file path from
    ''' VerticalColmValueFile(0) means there is nothing to break down, so it returns silently.
    ''' </summary>
    Private Sub UtiwakeOut()
        Dim path As String = g_appdata.g_clscalc.VerticalColmValueFile(0)
        If path = "" Then Exit Sub
        Dim errmsg As String = "全荷重種別を選択ください"
        errmsg += vbCrLf
        Dim dres As DialogResult = zenteNix.taomsg.InformationMsgShow(errmsg, "鉛直荷重種別内訳",
            {"設計条件項目", "すべて", "キャンセル"},
            Me)
        ' Cancel stops the print. A No result sets datatype to True and any other result leaves it
        ' False, which decides how VerticalUtiwake groups the load types.
        If dres = DialogResult.Cancel Then Exit Sub
        Dim datatype As Boolean = False
        If dres = DialogResult.No Then datatype = True
        Me.Cursor = Cursors.WaitCursor
        dorlenexprint.StartDoc("鉛直荷重種別内訳")
        dorlenexprint.VerticalUtiwake(datatype)
        dorlenexprint.EndDoc(Me)
    End Sub
    Private Sub Mnuprinthn_Click(sender As Object, e As EventArgs) Handles mnuprinthn.Click
        PrintHn()
    End Sub
    ''' <summary>
    ''' Prints the horizontal-load breakdown; an empty file array from EwallColmValueFile skips the
    ''' print.
    ''' </summary>
    Private Sub PrintHn()
        Dim hpath As String() = g_appdata.g_clscalc.EwallColmValueFile
        If hpath.Length = 0 Then Exit Sub
        dorlenexprint.StartDoc("水平時柱軸力内訳")
        dorlenexprint.HorizonUtiwake()
        dorlenexprint.EndDoc(Me)
    End Sub
    Private Sub mnuprintcolmj_Click(sender As Object, e As EventArgs) Handles mnuprintcolmj.Click
        dorlenexprint.StartDoc("柱頭柱脚接合部の引抜力の計算と接合金物の検定一覧表")
        g_appdata.g_clscalc.ColmJointTable()
        dorlenexprint.EndDoc(Me)
    End Sub
    ''' <summary>
    ''' Shows or hides the project-dependent menus together. With False, it also refreshes the
    ''' recent-project list, enables backup opening only when backup files exist, turns off saving
    ''' and disables the drawing tool. With True, the drawing tool follows m_drawlicence and the aid
    ''' menus appear for one particular user value.
    ''' </summary>
    Private Sub MnuStartSet(b As Boolean)

        mnuDrawPosCheck.Visible = b
        mnudatain.Visible = b
        mnucheck.Visible = b
        mnucalc.Visible = b
        mnudataPrint.Visible = b
        mnuprint.Visible = b
        mnueditrei46.Enabled = b
        mnueditdesign.Enabled = b
        mnuViewElevation.Enabled = b

        If Not b Then
            GetRecentProject()
            Dim files As String() = BackUpuFolderFileExist()
            mnuFilebackupOpen.Enabled = files.Length > 0
            FileSaveEnabled(False)
            mnutoolsakuzu.Enabled = b
        Else
            mnutoolsakuzu.Enabled = m_drawlicence
            If user = "devuser" Then
                mnuaidxor.Visible = True
                mnuaidyane.Visible = True
                mnuaidcopy.Visible = True
            End If

        End If
    End Sub
    Private Sub MnuProjctStartSet()
        MnuStartSet(True)
    End Sub

    ''' <summary>
    ''' Opens the column design dialog modally with picture-box events off. Afterwards it enables
    ''' the column stress print only when CalcFlag is above 0.
    ''' </summary>
    Private Sub Mnucalchasira_Click(sender As Object, e As EventArgs) Handles mnucalchasira.Click
        PictureBoxEvent(False)
        Dim colmform As New frmcolm
        colmform.ShowDialog(Me)
        Dim calcedlag As Integer = g_appdata.g_clscolmcalc.CalcFlag
        mnuprintcolmstress.Enabled = calcedlag > 0
        colmform.Dispose()
        PictureBoxEvent(True)

    End Sub
    ''' <summary>
    ''' Before the joist dialog opens, three checks must pass: wood species are registered, floor
    ''' members exist, and a joist section is set.
    ''' </summary>
    Private Sub Mnucalcneda_Click(sender As Object, e As EventArgs) Handles mnucalcneda.Click
        If Not JyusyuCountCheck() Then Exit Sub
        Dim errmsg As String = taodatacheck.TaoMemberCount(TaoMember.YUKA)
        If errmsg <> "" Then
            zenteNix.taomsg.WarningMsgShow(errmsg, "床データ")
            Exit Sub
        End If
        ' A missing BD on the joist part type means no section was chosen; the joist calculation
        ' needs it.
        If g_appdata.g_clsjyusyu.WoodBuiTypeData(WoodBuiNo.Bui_Neda).BD Is Nothing Then
            errmsg = "根太断面が設定されていません"
            zenteNix.taomsg.WarningMsgShow(errmsg, "根太の計算")
            Exit Sub
        End If
        PictureBoxEvent(False)
        Dim nedaform As New Frmneda
        nedaform.ShowDialog(Me)

        PictureBoxEvent(True)
        nedaform.Dispose()
    End Sub

    ''' <summary>
    ''' Returns True only when g_clsjyusyu exists and holds at least one species. Otherwise it warns
    ''' the user and returns False.
    ''' </summary>
    Private Function JyusyuCountCheck() As Boolean
        Dim errchk As Boolean = True
        If g_appdata Is Nothing Then errchk = False
        If g_appdata.g_clsjyusyu Is Nothing Then errchk = False
        Dim errmsg As String = ""
        If Not errchk OrElse g_appdata.g_clsjyusyu.Count = 0 Then
            errmsg = "樹種が登録されていません"
            zenteNix.taomsg.WarningMsgShow(errmsg, "樹種登録", "閉じる", Me)
        End If
        Return errmsg = ""
    End Function
    ''' <summary>
    ''' The rafter calculation requires species, a rafter section, a roof face on the top floor and
    ''' roof members, checked in that order. The first failure warns and stops.
    ''' </summary>
    Private Sub Mnucalctaruki_Click(sender As Object, e As EventArgs) _
        Handles mnucalctaruki.Click
        If Not JyusyuCountCheck() Then Exit Sub
        Dim errmsg As String
        If g_appdata.g_clsjyusyu.WoodBuiTypeData(WoodBuiNo.Bui_Taruki).BD Is Nothing Then
            errmsg = "垂木断面が設定されていません"
            zenteNix.taomsg.WarningMsgShow(errmsg, "垂木の計算")
            Exit Sub
        End If
        If Not TopYanemenExist() Then
            errmsg = "最上階に屋根面が設定されていません"
            zenteNix.taomsg.WarningMsgShow(errmsg, "垂木の計算")
            Exit Sub
        End If
        errmsg = taodatacheck.TaoMemberCount(TaoMember.YANE)
        If errmsg <> "" Then
            zenteNix.taomsg.WarningMsgShow(errmsg, "屋根データ")
            Exit Sub
        End If
        PictureBoxEvent(False)
        Dim tarukiform As New frmtaruki(TaoMember.TARUKI)
        tarukiform.ShowDialog(Me)
        tarukiform.Dispose()
        PictureBoxEvent(True)
    End Sub

    ''' <summary>
    ''' The purlin calculation uses the same frmtaruki form with MOYA. It checks species, the purlin
    ''' section and the top-floor roof face.
    ''' </summary>
    Private Sub Mnucalcmoya_Click(sender As Object, e As EventArgs) Handles mnucalcmoya.Click
        If Not JyusyuCountCheck() Then Exit Sub
        Dim errmsg As String
        If g_appdata.g_clsjyusyu.WoodBuiTypeData(WoodBuiNo.Bui_Moya).BD Is Nothing Then
            errmsg = "母屋断面が設定されていません"
            zenteNix.taomsg.WarningMsgShow(errmsg, "母屋の計算")
            Exit Sub
        End If
        If Not TopYanemenExist() Then
            errmsg = "最上階に屋根面が設定されていません"
            zenteNix.taomsg.WarningMsgShow(errmsg, "母屋の計算")
            Exit Sub
        End If
        PictureBoxEvent(False)
        Dim frmmoya As New frmtaruki(TaoMember.MOYA)
        frmmoya.ShowDialog(Me)
        frmmoya.Dispose()
        PictureBoxEvent(True)

    End Sub

    Private Sub Mnucalcdodai_Click(sender As Object, e As EventArgs) Handles mnucalcdodai.Click
        PictureBoxEvent(False)
        Dim dodaiform As New Frmdodai
        dodaiform.ShowDialog(Me)
        dodaiform.Dispose()
        PictureBoxEvent(True)
    End Sub
    ''' <summary>
    ''' Simulates clicks on iconf1 and memfg so their handlers run before the foundation dialog
    ''' opens.
    ''' </summary>
    Private Sub Mnucalckiso_Click(sender As Object, e As EventArgs) Handles mnucalckiso.Click
        PictureBoxEvent(False)

        iconf1.PerformClick()
        memfg.PerformClick()

        Dim frm As New Frmkiso()
        frm.ShowDialog(Me)
        frm.Dispose()
        PictureBoxEvent(True)

    End Sub

    ''' <summary>
    ''' Saves the backup interval and retention setting before the options dialog opens. Afterwards
    ''' it applies the app font, restarts the save timer only if the interval changed, and updates
    ''' the backup-open menu only if the retention changed.
    ''' </summary>
    Private Sub taoOption()

        Dim befbackuppit As Integer = taoinifile.GetBackUpPit()
        Dim befbackupdayes As Integer = taoinifile.GetBackUpDayes()
        Dim frm As New Frmoption
        frm.ShowDialog(Me)
        Dim newfont As Font = taocommon.GetAppFont()
        MeFontChange(newfont)
        If befbackuppit <> taoinifile.GetBackUpPit() Then SaveTimerStart()
        If befbackupdayes <> taoinifile.GetBackUpDayes() Then
            Dim files As String() = BackUpuFolderFileExist()
            mnuFilebackupOpen.Enabled = files.Length > 0
        End If
        frm.Dispose()

    End Sub
End Class
