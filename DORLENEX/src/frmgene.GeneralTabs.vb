Option Compare Text
Imports zenteNix.taoeventhandler

''' <summary>
''' タブ別：プロジェクト → コントロール（Tab～）、コントロール → プロジェクト（Project～）
''' </summary>
Partial Public Class frmgene

#Region "一般事項"
    ''' <summary>
    ''' Each Tab… method fills the controls from m_gene and the globals, and the matching Project…
    ''' method writes them back.
    ''' </summary>
    Private Sub TabGene()
        txtHouseName.Text = m_gene.g_housename
        txtdesigner.Text = m_gene.g_designer
        ' FindStringExact returns -1 when the stored licence is not in the list, which leaves
        ' nothing selected.
        cmbLicence.SelectedIndex = cmbLicence.FindStringExact(m_gene.g_designerlicence)
        txtDesignerReg.Text = m_gene.g_designerreg
        txtDesignerNo.Text = m_gene.g_designerno
        txtOffice.Text = m_gene.g_designeroffice
        ' 改行は g_CR で1行に保存されている
        txtCover.Text = Replace(m_gene.g_coverdesigner, g_CR, vbCrLf)
        txtMemo.Text = Replace(m_gene.g_projectmemo, g_CR, vbCrLf)

        '登録リスト（オプションで登録した設計者）
        m_clsdesigner = New clsdesigner
        m_clsdesigner.Add(taoinifile.GetDesigner)
        cmbdesigner.Items.Clear()
        For i As Integer = 0 To m_clsdesigner.DesignerCount - 1
            cmbdesigner.Items.Add(m_clsdesigner(i).Name)
        Next
    End Sub

    Private Sub ProjectGene()
        m_gene.g_housename = txtHouseName.Text
        m_gene.g_designer = txtdesigner.Text
        ' The licence is stored as the combo text, and TabGene finds it again by exact text.
        m_gene.g_designerlicence = cmbLicence.Text
        m_gene.g_designerreg = txtDesignerReg.Text
        m_gene.g_designerno = txtDesignerNo.Text
        m_gene.g_designeroffice = txtOffice.Text
        ' Line breaks are stored as g_CR, the reverse of TabGene.
        m_gene.g_coverdesigner = Replace(txtCover.Text, vbCrLf, g_CR)
        m_gene.g_projectmemo = Replace(txtMemo.Text, vbCrLf, g_CR)
    End Sub

    ''' <summary>
    ''' 登録リストから選んだ設計者を入力欄へ
    ''' </summary>
    Private Sub cmbdesigner_SelectedIndexChanged(sender As Object, e As EventArgs) Handles cmbdesigner.SelectedIndexChanged
        Dim i As Integer = cmbdesigner.SelectedIndex
        If i < 0 Then Exit Sub
        ' Relies on cmbdesigner being filled in m_clsdesigner order in TabGene.
        Dim d = m_clsdesigner(i)
        txtdesigner.Text = d.Name
        ' A licence not in the combo leaves nothing selected.
        cmbLicence.SelectedIndex = cmbLicence.FindStringExact(d.Licence)
        txtDesignerReg.Text = d.Governor
        txtDesignerNo.Text = d.LicenceNo
    End Sub

    ''' <summary>
    ''' 表紙の設計者を、資格・登録・番号・氏名の画面の並びで作る
    ''' </summary>
    Private Sub cmdmakedesigner_Click(sender As Object, e As EventArgs) Handles cmdmakedesigner.Click
        Dim s As String = cmbLicence.Text
        If txtDesignerReg.Text <> "" Then s &= "　" & txtDesignerReg.Text
        If txtDesignerNo.Text <> "" Then s &= "　" & lbldesignerno.Text & "　" & txtDesignerNo.Text & Label6.Text
        s = Trim(s)
        ' The line break is added only when a licence line exists, so a bare name never starts
        ' with a blank line.
        If s <> "" Then s &= vbCrLf
        s &= txtdesigner.Text
        If txtOffice.Text <> "" Then s = txtOffice.Text & vbCrLf & s
        txtCover.Text = s
    End Sub
#End Region

#Region "規模・構造"
    Private Sub TabStruct()
        txtHouseUse.Text = m_gene.g_use
        ' The structure is stored as the combo index, so the combo items must stay in MIXSTRUCT
        ' order.
        cmbstructure.SelectedIndex = m_gene.g_mixstruct
        ' g_kaisuu counts floors from 1, and combo indexes count from 0.
        cmbKaisuu.SelectedIndex = g_kaisuu - 1
        chkPenthouse.Checked = g_phkaisuu > 0
        chkJyunTaika.Checked = m_gene.g_jyuntaika = 1

        ' oldmodule remembers the module as loaded, so ProjectStruct can tell whether it was
        ' changed.
        oldmodule = g_module
        m_module = g_module
        txtModule.Text = g_module.ToString("0.000")
        txtYaneKoubai.Text = m_gene.g_yanekoubai.ToString("0.00")
        Dim hbox As TextBox() = {txtDodaiH, txt1Fhei, txt2Fhei, txt3Fhei, txt4Fhei}
        For i As Integer = 0 To hbox.Length - 1
            ' Boxes are base, 1F, 2F, 3F, 4F, matching g_height indexes 0 to 4. Missing entries
            ' show 0.000.
            If i < g_height.Length Then hbox(i).Text = g_height(i).ToString("0.000") Else hbox(i).Text = "0.000"
        Next
        txtGLhei.Text = g_gllevel.ToString("0.000")
        txtYaneHei.Text = m_gene.g_yanemaxhei.ToString("0.000")
        txtNokiHei.Text = m_gene.g_nokihei.ToString("0.000")
        txtMaxHei.Text = m_gene.g_maxhei.ToString("0.000")

        ' Unknown roof kinds are shown as kind 1, and unknown g_reicalc values as the first
        ' method.
        Select Case m_gene.g_yanekind
            Case 2
                optyanekind2.Checked = True
            Case 3
                optyanekind3.Checked = True
            Case Else
                optyanekind1.Checked = True
        End Select
        Select Case m_gene.g_reicalc
            Case 1
                optreilen2.Checked = True
            Case 2
                optreilen3.Checked = True
            Case Else
                optreilen1.Checked = True
        End Select
        chkpowerwall.Checked = m_gene.g_powerwall = 1
        HeightEnabled()
    End Sub

    Private Sub ProjectStruct()
        m_gene.g_use = txtHouseUse.Text
        m_gene.g_mixstruct = CType(cmbstructure.SelectedIndex, MIXSTRUCT)
        m_gene.g_structure = cmbstructure.Text
        m_gene.g_jyuntaika = If(chkJyunTaika.Checked, 1, 0)
        ' g_totalkaisuu is recomputed here, so it always equals floors plus penthouse after OK.
        g_kaisuu = cmbKaisuu.SelectedIndex + 1
        g_phkaisuu = If(chkPenthouse.Checked, 1, 0)
        g_totalkaisuu = g_kaisuu + g_phkaisuu

        Dim hbox As TextBox() = {txtDodaiH, txt1Fhei, txt2Fhei, txt3Fhei, txt4Fhei}
        ' Ensures indexes 0 to 4 exist and keeps longer arrays as they are. A length of 3 becomes
        ' 5, and a length of 7 stays 7.
        ReDim Preserve g_height(Math.Max(4, g_height.Length - 1))
        For i As Integer = 0 To hbox.Length - 1
            g_height(i) = taoCSng(hbox(i).Text)
        Next
        g_gllevel = taoCSng(txtGLhei.Text)
        m_gene.g_yanekoubai = taoCSng(txtYaneKoubai.Text)
        m_gene.g_yanemaxhei = taoCSng(txtYaneHei.Text)
        m_gene.g_nokihei = taoCSng(txtNokiHei.Text)
        m_gene.g_maxhei = taoCSng(txtMaxHei.Text)

        If optyanekind3.Checked Then
            m_gene.g_yanekind = 3
        ElseIf optyanekind2.Checked Then
            m_gene.g_yanekind = 2
        Else
            m_gene.g_yanekind = 1
        End If
        If optreilen3.Checked Then
            ' The three options map to 0, 1 and 2, the same mapping TabStruct reads.
            m_gene.g_reicalc = 2
        ElseIf optreilen2.Checked Then
            m_gene.g_reicalc = 1
        Else
            m_gene.g_reicalc = 0
        End If
        m_gene.g_powerwall = If(chkpowerwall.Checked, 1, 0)

        ' モジュールが変わった時は、既存の個別スパンを保ったまま新しいモジュールで通り芯を作り直す
        Dim newmodule As Single = taoCSng(txtModule.Text)
        If newmodule <> oldmodule Then
            ' The grid data is read while g_module still holds the old module. Assigning g_module
            ' first would change what XmoduleData and YmoduleData return.
            Dim xd As String = XmoduleData()
            Dim yd As String = YmoduleData()
            g_module = newmodule
            XmoduleSet(xd)
            YmoduleSet(yd)
        End If
    End Sub

    ''' <summary>
    ''' 階数（＋ペントハウス）にある階の階高だけ入力できる
    ''' </summary>
    Private Sub HeightEnabled()
        ' Counts the penthouse as a floor. For example, 3 floors plus a penthouse gives 4, so
        ' every floor-height box is enabled. The base and 1F boxes are never disabled here.
        Dim kai As Integer = cmbKaisuu.SelectedIndex + 1
        If chkPenthouse.Checked Then kai += 1
        txt2Fhei.Enabled = kai >= 2
        txt3Fhei.Enabled = kai >= 3
        txt4Fhei.Enabled = kai >= 4
    End Sub

    Private Sub cmbKaisuu_SelectedIndexChanged(sender As Object, e As EventArgs) Handles cmbKaisuu.SelectedIndexChanged
        HeightEnabled()
    End Sub

    Private Sub chkPenthouse_CheckedChanged(sender As Object, e As EventArgs) Handles chkPenthouse.CheckedChanged
        HeightEnabled()
    End Sub

    ''' <summary>
    ''' 混構造は名称の階まで木造以外の階があるので、その階数に満たなければ階数を上げる
    ''' （鉄骨造・RC造が1層なら2階建て以上、2層なら3階建て）
    ''' </summary>
    Private Sub cmbstructure_SelectedIndexChanged(sender As Object, e As EventArgs) Handles cmbstructure.SelectedIndexChanged
        Dim minkai As Integer = 1
        Select Case CType(cmbstructure.SelectedIndex, MIXSTRUCT)
            Case MIXSTRUCT.STEEL, MIXSTRUCT.RC
                minkai = 2
            Case MIXSTRUCT.STEELSTEET, MIXSTRUCT.RCSTEEL, MIXSTRUCT.RCRC
                minkai = 3
        End Select
        ' Only raises the floor count and never lowers it.
        If cmbKaisuu.SelectedIndex + 1 < minkai Then cmbKaisuu.SelectedIndex = minkai - 1
    End Sub

    ''' <summary>
    ''' 壁量区分（屋根の種類）は方法①（荷重の実態に応じた必要壁量）で使う
    ''' </summary>
    Private Sub optreilen1_CheckedChanged(sender As Object, e As EventArgs) Handles optreilen1.CheckedChanged
        GroupBox6.Enabled = optreilen1.Checked
    End Sub

    ''' <summary>
    ''' 屋根高さを屋根面から求め、軒高（GL＋階高の和）と最高高さを出す。プロジェクトは OK まで変えない
    ''' </summary>
    Private Sub cmdyanehei_Click(sender As Object, e As EventArgs) Handles cmdyanehei.Click
        Dim old As Single = g_appdata.g_yanemaxhei
        Dim kai As Integer = g_kaisuu
        ' YaneMaxHeight is run with the floor count on screen. The Finally block restores g_kaisuu
        ' and g_yanemaxhei even if it throws, so the project is not changed before OK.
        g_kaisuu = cmbKaisuu.SelectedIndex + 1
        Dim yane As Single
        Try
            yane = YaneMaxHeight()
        Finally
            g_appdata.g_yanemaxhei = old
            g_kaisuu = kai
        End Try
        Dim hbox As TextBox() = {txtDodaiH, txt1Fhei, txt2Fhei, txt3Fhei, txt4Fhei}
        Dim noki As Single = taoCSng(txtGLhei.Text)
        ' Index 0 is the base box. For 2 floors (SelectedIndex 1), this adds GL, base, 1F and 2F.
        For i As Integer = 0 To cmbKaisuu.SelectedIndex + 1
            noki += taoCSng(hbox(i).Text)
        Next
        txtYaneHei.Text = yane.ToString("0.000")
        txtNokiHei.Text = noki.ToString("0.000")
        txtMaxHei.Text = (noki + yane).ToString("0.000")
    End Sub
#End Region

#Region "建設地"
    Private Sub TabAddress()
        txtHouseAddress.Text = m_gene.g_houseaddress
        ' 地震地域・風の地域区分のインデックスは 1 から
        cmbEzone.SelectedIndex = Math.Min(Math.Max(m_gene.g_ezoneindex - 1, 0), cmbEzone.Items.Count - 1)
        txtStanderdCo.Text = m_gene.g_standerdco.ToString("0.00")
        chkNanjyaku.Checked = m_gene.g_nanjyaku = 1
        txtNanjyakuName.Text = m_gene.g_nanjyakuname
        txtNanjyakuValue.Text = m_gene.g_nanjyakuvalue.ToString("0.00")

        cmbWzone.SelectedIndex = Math.Min(Math.Max(m_gene.g_wzoneindex - 1, 0), cmbWzone.Items.Count - 1)
        ' The stored Vo is matched as a whole-number string. With no match, the previous selection
        ' is kept.
        Dim vo As Integer = cmbVo.FindStringExact(m_gene.g_wzonevo.ToString("0"))
        If vo >= 0 Then cmbVo.SelectedIndex = vo
        txtWindLn.Text = m_gene.g_wzonelength.ToString("0")

        txtSnowHei.Text = m_gene.g_snowhei.ToString
        txtSnowWei.Text = m_gene.g_snowweight.ToString
        chkSnowZone.Checked = m_gene.g_snowzone > 0
        chkSnowJisin.Checked = m_gene.g_snowjisin = 1
        chkSnowBD.Checked = m_gene.g_snowbd = 1
    End Sub

    Private Sub ProjectAddress()
        m_gene.g_houseaddress = txtHouseAddress.Text
        If cmbEzone.SelectedIndex >= 0 Then
            m_gene.g_ezoneindex = cmbEzone.SelectedIndex + 1
            m_gene.g_ezonename = cmbEzone.Text
            ' EZoneValue is looked up with the zero-based combo index, while the stored zone index
            ' is one-based.
            m_gene.g_ezonevalue = m_gene.g_ezone.EZoneValue(cmbEzone.SelectedIndex)
        End If
        m_gene.g_standerdco = taoCSng(txtStanderdCo.Text)
        m_gene.g_nanjyaku = If(chkNanjyaku.Checked, 1, 0)
        m_gene.g_nanjyakuname = txtNanjyakuName.Text
        m_gene.g_nanjyakuvalue = taoCSng(txtNanjyakuValue.Text)

        If cmbWzone.SelectedIndex >= 0 Then
            m_gene.g_wzoneindex = cmbWzone.SelectedIndex + 1
            m_gene.g_wzonename = cmbWzone.Text
        End If
        ' An unselected combo leaves the stored value unchanged.
        If cmbVo.SelectedIndex >= 0 Then m_gene.g_wzonevo = taoCSng(cmbVo.Text)
        m_gene.g_wzonelength = taoCSng(txtWindLn.Text)

        m_gene.g_snowhei = taoCSng(txtSnowHei.Text)
        m_gene.g_snowweight = taoCSng(txtSnowWei.Text)
        ' 多雪地域の区分（0-2）は、チェックが付いたままなら元の区分を残す
        If chkSnowZone.Checked = False Then
            m_gene.g_snowzone = 0
        ElseIf m_gene.g_snowzone = 0 Then
            ' A newly checked box starts at zone 1.
            m_gene.g_snowzone = 1
        End If
        m_gene.g_snowjisin = If(chkSnowJisin.Checked, 1, 0)
        m_gene.g_snowbd = If(chkSnowBD.Checked, 1, 0)
    End Sub

    ''' <summary>
    ''' 積雪荷重を地震重量・断面算定に考慮するのは多雪地域：外せば両方外す
    ''' </summary>
    Private Sub chkSnowZone_CheckedChanged(sender As Object, e As EventArgs) Handles chkSnowZone.CheckedChanged
        If chkSnowZone.Checked = False Then
            ' With chkSnowJisin_CheckedChanged, this keeps the rule that either option is checked
            ' only together with the zone box.
            chkSnowJisin.Checked = False
            chkSnowBD.Checked = False
        End If
    End Sub

    Private Sub chkSnowJisin_CheckedChanged(sender As Object, e As EventArgs) Handles chkSnowJisin.CheckedChanged, chkSnowBD.CheckedChanged
        If CType(sender, CheckBox).Checked Then chkSnowZone.Checked = True
    End Sub
#End Region

#Region "仕様データ編集"
    ''' <summary>
    ''' SiyouLabels, SiyouIds and the button array in cmdsiyouedit_Click are parallel: index i
    ''' refers to the same spec in all three.
    ''' </summary>
    Private ReadOnly Property SiyouLabels As Label()
        Get
            Return {lblfinish, lblewall, lblhinwall, lblhorizon, lbljoint, lbljyusyu}
        End Get
    End Property
    Private ReadOnly Property SiyouIds As TaoSiyou()
        Get
            Return {TaoSiyou.FINISH, TaoSiyou.EWALL, TaoSiyou.HINWALL, TaoSiyou.HORIZON, TaoSiyou.JOINT, TaoSiyou.WOOD}
        End Get
    End Property

    Private Sub TabSiyou()
        For i As Integer = 0 To SiyouIds.Length - 1
            ' Edit type 1 gives the titles of the project's specs.
            SiyouLabels(i).Text = SiyouEditTitle(SiyouIds(i), 1)
        Next
    End Sub

    ''' <summary>
    ''' 仕様の編集フォームを開く（プロジェクトの仕様を編集）
    ''' </summary>
    Private Sub cmdsiyouedit_Click(sender As Object, e As EventArgs) _
        Handles cmdfinishedit.Click, cmdewalledit.Click, cmdhinwalledit.Click, cmdhorizonedit.Click, cmdjointedit.Click, cmdjyusyuedit.Click
        Dim b As Button() = {cmdfinishedit, cmdewalledit, cmdhinwalledit, cmdhorizonedit, cmdjointedit, cmdjyusyuedit}
        ' The position of the clicked button picks the spec. A sender not in the list does
        ' nothing.
        Dim i As Integer = Array.IndexOf(b, sender)
        If i < 0 Then Exit Sub
        taowooddata.SiyouEditFormShow(SiyouIds(i), 1, Me)
        ' 樹種が変わったら部位別木材の樹種リストを作り直す
        If SiyouIds(i) = TaoSiyou.WOOD AndAlso m_apptype >= APPTYPE.APPJW Then
            Dim w As Integer = cmbWoodName.SelectedIndex
            m_gene.g_clsjyusyu.CombDataSet(cmbWoodName)
            ' The previous selection is restored if it is still in range. An old index of -1
            ' leaves nothing selected.
            If w < cmbWoodName.Items.Count Then cmbWoodName.SelectedIndex = w
        End If
    End Sub
#End Region

#Region "設計方針"
    Private Sub TabDesign()
        Dim header() As String = {"No.", "参考図書"}
        Dim align() As String = {"l", "t"}
        Dim width() As Integer = {4, -1000}
        Dim notes As String() = m_gene.NoteDataList
        ' Nothing becomes an empty array. ReDim then pads with Nothing or truncates to
        ' g_notecount, and a count of 0 gives an empty array.
        If notes Is Nothing Then notes = {}
        ReDim Preserve notes(m_gene.g_notecount - 1)
        TaoListViewNote.TaoListViewUndoNew(True)
        TaoListViewNote.TaoDataSet(header, align, width, notes)
        lstNote.Items.Clear()
        lstNote.Items.AddRange(notes)
        txtnote.Text = ""
        txtNoteComment.Text = Replace(m_gene.g_notecomment, g_CR, vbCrLf)

        ' 参考図書の候補は、このアプリの設定ファイル（新規作成の元）の参考図書
        cmbNote.Items.Clear()
        Dim path As String = OptionIniFile(m_apptype)
        If path <> "" AndAlso IO.File.Exists(path) Then
            ' Preset to "", so a missing NOTE entry leaves no candidates.
            Dim data As String() = {""}
            TaoDataRead(path, {"NOTE"}, data)
            If data(0) <> "" Then
                ' One candidate per line, skipping blank lines.
                For Each s As String In Split(data(0), vbCrLf)
                    If s <> "" Then cmbNote.Items.Add(s)
                Next
            End If
        End If
    End Sub

    Private Sub ProjectDesign()
        m_gene.NoteAdd(TaoListViewNote.GetItemDataes)
        ' Trims g_notename to the count NoteAdd left.
        ReDim Preserve m_gene.g_notename(m_gene.g_notecount - 1)
        m_gene.g_notecomment = Replace(Trim(txtNoteComment.Text), vbCrLf, g_CR)
    End Sub

    Private Sub cmbNote_SelectedIndexChanged(sender As Object, e As EventArgs) Handles cmbNote.SelectedIndexChanged
        If cmbNote.SelectedIndex >= 0 Then txtnote.Text = cmbNote.Text
    End Sub

    Private Sub TaoListViewNote_TaoAddClick(sender As Object, e As EventArgs) Handles TaoListViewNote.TaoAddClick, cmdeditadd.Click
        ' 参考図書名にカンマは使えない（NoteAdd が受け付けない）
        If txtnote.Text = "" OrElse txtnote.Text.IndexOf(",") >= 0 Then Exit Sub
        TaoListViewNote.DataAdd(txtnote.Text)
    End Sub

    Private Sub TaoListViewNote_TaoEditClick(sender As Object, e As EventArgs) Handles TaoListViewNote.TaoEditClick
        If txtnote.Text = "" OrElse txtnote.Text.IndexOf(",") >= 0 Then Exit Sub
        Dim list As ArrayList = TaoListViewNote.SelectedIndexes2Array
        If list Is Nothing OrElse list.Count = 0 Then Exit Sub
        TaoListViewNote.DataEdit(txtnote.Text, CInt(list(0)))
    End Sub

    Private Sub TaoListViewNote_taoItemsSelectedIndexCollection(sender As Object, indexs As ListView.SelectedIndexCollection) Handles TaoListViewNote.taoItemsSelectedIndexCollection
        If indexs.Count = 0 Then Exit Sub
        txtnote.Text = TaoListViewNote.GetOneLineData(indexs.Item(0))
    End Sub

    Private Sub lstNote_SelectedIndexChanged(sender As Object, e As EventArgs) Handles lstNote.SelectedIndexChanged
        If lstNote.SelectedIndex >= 0 Then txtnote.Text = lstNote.Text
    End Sub

    Private Sub lstNote_DrawItem(sender As Object, e As DrawItemEventArgs) Handles lstNote.DrawItem
        e.DrawBackground()
        ' Draws only the item text at the item's top-left corner, over the standard background and
        ' focus rectangle.
        If e.Index >= 0 Then
            Using brs As New SolidBrush(e.ForeColor)
                e.Graphics.DrawString(lstNote.Items(e.Index).ToString, e.Font, brs, e.Bounds.X, e.Bounds.Y)
            End Using
        End If
        e.DrawFocusRectangle()
    End Sub

    ''' <summary>
    ''' 「設計条件」の設定から設計方針の文を作って追加コメントに入れる（空のときの印刷と同じ文）
    ''' </summary>
    Private Sub cmddesigncomment_Click(sender As Object, e As EventArgs) Handles cmddesigncomment.Click
        txtNoteComment.Text = DesignComment()
    End Sub
#End Region

#Region "計算仮定"
    Private Sub TabCalc()
        Dim k As RadioButton() = {optJinsinK1, optJinsinK2, optJinsinK3}
        Dim s As RadioButton() = {optJinsinS1, optJinsinS2, optJinsinS3}
        Dim w As RadioButton() = {optWind1, optWind2}
        Dim n As RadioButton() = {optSnow1, optSnow2}
        RankSet(k, m_gene.g_rankjisin1)
        RankSet(s, m_gene.g_rankjisin2)
        RankSet(w, m_gene.g_rankwind)
        RankSet(n, m_gene.g_ranksnow)
    End Sub

    Private Sub ProjectCalc()
        m_gene.g_rankjisin1 = RankGet({optJinsinK1, optJinsinK2, optJinsinK3})
        m_gene.g_rankjisin2 = RankGet({optJinsinS1, optJinsinS2, optJinsinS3})
        m_gene.g_rankwind = RankGet({optWind1, optWind2})
        m_gene.g_ranksnow = RankGet({optSnow1, optSnow2})
    End Sub

    ''' <summary>
    ''' 等級は 1 から。範囲外は等級１
    ''' </summary>
    Private Sub RankSet(opt As RadioButton(), rank As Integer)
        ' Ranks count from 1. A stored rank of 3 with only two buttons is shown as rank 1.
        If rank < 1 OrElse rank > opt.Length Then rank = 1
        opt(rank - 1).Checked = True
    End Sub

    Private Function RankGet(opt As RadioButton()) As Integer
        ' Scans from the highest rank down. With nothing checked, it returns 1.
        For i As Integer = opt.Length - 1 To 0 Step -1
            If opt(i).Checked Then Return i + 1
        Next
        Return 1
    End Function

    ''' <summary>
    ''' その他の設計条件（設計条件フォーム）
    ''' </summary>
    Private Sub cmddesign_Click(sender As Object, e As EventArgs) Handles cmddesign.Click
        Dim Dfrm As New Frmdesign
        Dfrm.m_gene = m_gene
        Dfrm.ShowDialog(Me)
        ' The form is disposed once the dialog closes.
        Dfrm.Dispose()
    End Sub
#End Region

End Class
