' Moves settings between a tabbed settings form and the shared project data, either way. On load,
' the form is prepared, a tab manager is built over TabControl1, and ControlDataSet fills each
' visible tab by its name. ProjectDataSet later runs the matching Project* method for each visible
' tab. Each Project* method writes a control's value to its m_gene or g_appdata field only when
' the value differs, and sets m_gene.g_modify once at the end if anything changed. Under Option
' Compare Text, string comparisons here ignore case, both for tab names and for text fields.
Option Compare Text
Option Strict Off
Option Explicit On

Imports zenteNix.MySystem
Imports zenteNix
Imports taowood4.taotemplate

Partial Public Class Frmdesign
	Inherits System.Windows.Forms.Form
	''' <summary>
	''' Converts each text box with taovalue.taoCSng and compares it exactly as a Single against the
	''' stored value. A change in any field marks the project modified, but g_modify is never set
	''' back to False here, so an earlier modification survives.
	''' </summary>
	Private Sub ProjectGerd()
		Dim bFlag As Boolean = False
		Dim fbuf As Single
		
		fbuf = taovalue.taoCSng(txtgerdloss1.Text)
		If fbuf <> m_gene.g_gerdlossneda Then
			m_gene.g_gerdlossneda = fbuf
			bFlag = True
		End If
		
		fbuf = taovalue.taoCSng(txtgerdloss2.Text)
		If fbuf <> m_gene.g_gerdlossari Then
			m_gene.g_gerdlossari = fbuf
			bFlag = True
		End If
		
		
		fbuf = taovalue.taoCSng(txtgerdloss3.Text)
		If fbuf <> m_gene.g_gerdlosshozo Then
			m_gene.g_gerdlosshozo = fbuf
			bFlag = True
		End If
		
		Dim zloss As Integer
		
		' Select Case True takes the first checked option in order. If none of the four is
		' checked, zloss keeps its default of 0.
		Select Case True
			Case optgerdzloss0.Checked
				zloss = 0
			Case optgerdzloss1.Checked
				zloss = 1
			Case optgerdzloss2.Checked
				zloss = 2
			Case optgerdzloss3.Checked
				zloss = 3
		End Select
		If zloss <> m_gene.g_gerdzloss Then
			m_gene.g_gerdzloss = zloss
			bFlag = True
		End If

		fbuf = taovalue.taoCSng(txtgerdratiobend.Text)
		If fbuf <> m_gene.g_gerdbend Then
			m_gene.g_gerdbend = fbuf
			bFlag = True
		End If
		
		fbuf = taovalue.taoCSng(txtgerdratioshear.Text)
		If fbuf <> m_gene.g_gerdshear Then
			m_gene.g_gerdshear = fbuf
			bFlag = True
		End If
		
		fbuf = taovalue.taoCSng(txtgerdratiodelta.Text)
		If fbuf <> m_gene.g_gerddelta Then
			m_gene.g_gerddelta = fbuf
			bFlag = True
		End If
		
		fbuf = taovalue.taoCSng(txtgerdratioshortbend.Text)
		If fbuf <> m_gene.g_gerd_sbend Then
			m_gene.g_gerd_sbend = fbuf
			bFlag = True
		End If
		
		fbuf = taovalue.taoCSng(txtgerdratioshortshear.Text)
		If fbuf <> m_gene.g_gerd_sshear Then
			m_gene.g_gerd_sshear = fbuf
			bFlag = True
		End If
		
		fbuf = taovalue.taoCSng(txtgerdratioshortdelta.Text)
		If fbuf <> m_gene.g_gerd_sdelta Then
			m_gene.g_gerd_sdelta = fbuf
			bFlag = True
		End If
		
		If bFlag = True Then
			m_gene.g_modify = True
		End If
	End Sub
	
	
	''' <summary>
	''' Uses the same pattern as ProjectGerd for six stored values, which come from text boxes on
	''' this tab: three for g_harit* and three for g_moyat*.
	''' </summary>
	Private Sub ProjectTawami()
		Dim bFlag As Boolean = False
		Dim fbuf As Single
		
		fbuf = taovalue.taoCSng(txtgerddeltagll.Text)
		If fbuf <> m_gene.g_haritawami Then
			m_gene.g_haritawami = fbuf
			bFlag = True
		End If
		
		fbuf = taovalue.taoCSng(txtgerddeltagl7s.Text)
		If fbuf <> m_gene.g_haritawamisnow Then
			m_gene.g_haritawamisnow = fbuf
			bFlag = True
		End If
		
		fbuf = taovalue.taoCSng(txtgerddeltagls.Text)
		If fbuf <> m_gene.g_haritawamishort Then
			m_gene.g_haritawamishort = fbuf
			bFlag = True
		End If
		
		fbuf = taovalue.taoCSng(txttarukideltagll.Text)
		If fbuf <> m_gene.g_moyatawami Then
			m_gene.g_moyatawami = fbuf
			bFlag = True
		End If
		
		fbuf = taovalue.taoCSng(txttarukidetals.Text)
		If fbuf <> m_gene.g_moyatawamisnow Then
			m_gene.g_moyatawamisnow = fbuf
			bFlag = True
		End If
		
		fbuf = taovalue.taoCSng(txttarukiss.Text)
		If fbuf <> m_gene.g_moyatawamishort Then
			m_gene.g_moyatawamishort = fbuf
			bFlag = True
		End If
		
		If bFlag = True Then
			m_gene.g_modify = True
		End If
	End Sub
	
	''' <summary>
	''' Writes to g_appdata fields but raises the flag on m_gene. Load sets m_gene to g_appdata, so
	''' this method needs Load to have run first.
	''' </summary>
	Private Sub ProjectNeda()
		Dim bFlag As Boolean = False
		
		' CBool treats any nonzero stored value as True. A stored 2 with the box checked therefore
		' counts as unchanged and stays 2.
		If chknedacalc.Checked <> CBool(g_appdata.g_nedacalc) Then
			If chknedacalc.Checked = True Then
				g_appdata.g_nedacalc = 1
			Else
				g_appdata.g_nedacalc = 0
			End If
			bFlag = True
		End If
		If chktarukicalc.Checked <> CBool(g_appdata.g_tarukicalc) Then
			If chktarukicalc.Checked = True Then
				g_appdata.g_tarukicalc = 1
			Else
				g_appdata.g_tarukicalc = 0
			End If
			bFlag = True
		End If
		If chkmoyacalc.Checked <> CBool(g_appdata.g_moyacalc) Then
			If chkmoyacalc.Checked = True Then
				g_appdata.g_moyacalc = 1
			Else
				g_appdata.g_moyacalc = 0
			End If
			bFlag = True
		End If
		
		Dim sys As Integer
		
		Select Case True
			Case optneda1.Checked
				sys = 0
			Case optneda2.Checked
				sys = 1
			Case optneda3.Checked
				sys = 2
				
		End Select
		
		If sys <> g_appdata.g_nedacalcsys Then
			g_appdata.g_nedacalcsys = sys
			bFlag = True
		End If
		
		Select Case True
			Case opttaruki1.Checked
				sys = 0
			Case opttaruki2.Checked
				sys = 1
			Case opttaruki3.Checked
				sys = 2
		End Select
		
		If sys <> g_appdata.g_tarukicalcsys Then
			g_appdata.g_tarukicalcsys = sys
			bFlag = True
		End If
		
		' This test uses an explicit = 1, unlike the CBool tests above. A stored 2 with the box
		' checked counts as a change and is rewritten as 1.
		If chkwindpeak.Checked <> (g_appdata.g_windpeak = 1) Then
			If chkwindpeak.Checked = True Then
				g_appdata.g_windpeak = 1
			Else
				g_appdata.g_windpeak = 0
			End If
			bFlag = True
		End If
		
		If bFlag = True Then
			m_gene.g_modify = True
		End If
	End Sub
	
	''' <summary>
	''' Holds several options on one tab. The checkbox change here is the only change in this method
	''' that also enables m_CalcPeEnabled.
	''' </summary>
	Private Sub ProjectMerikomi()
		Dim bFlag As Boolean = False
		
		If chkewallcolm2.Checked <> (g_appdata.g_merikomivalue = 1) Then
			If chkewallcolm2.Checked Then
				g_appdata.g_merikomivalue = 1
			Else
				g_appdata.g_merikomivalue = 0
			End If
			bFlag = True
			m_CalcPeEnabled = bFlag
		End If
		
		Dim intno As Integer
		
		' The opthozo0 and opthozo1 pair selects g_merikomi. The next group maps opthozo2 to 1,
		' opthozo3 to 2 and opthozo4 to 0, so the display order differs from the stored codes.
		Select Case True
			Case opthozo0.Checked
				intno = 0
			Case opthozo1.Checked
				intno = 1
		End Select
		If intno <> g_appdata.g_merikomi Then
			g_appdata.g_merikomi = intno
			bFlag = True
		End If
		
		Select Case True
			Case opthozo2.Checked
				intno = 1
			Case opthozo3.Checked
				intno = 2
			Case opthozo4.Checked
				intno = 0
		End Select
		If intno <> g_appdata.g_merikomicheck Then
			g_appdata.g_merikomicheck = intno
			bFlag = True
		End If
		
		' g_hozob and g_hozod are read from their text boxes only while opthozo0 is checked.
		' Otherwise the stored numbers are kept, whatever the boxes contain.
		If opthozo0.Checked Then
			intno = taovalue.taoCInt(txthozob.Text)
			If intno <> g_appdata.g_hozob Then
				g_appdata.g_hozob = intno
				bFlag = True
			End If
			intno = taovalue.taoCInt(txthozod.Text)
			If intno <> g_appdata.g_hozod Then
				g_appdata.g_hozod = intno
				bFlag = True
			End If
		End If
		
		If chkfmgerd.Checked <> (g_appdata.g_gerdmerikomi = 1) Then
			If chkfmgerd.Checked Then
				g_appdata.g_gerdmerikomi = 1
			Else
				g_appdata.g_gerdmerikomi = 0
			End If
			bFlag = True
		End If
		
		If chkfmdodai.Checked <> (g_appdata.g_dodaimerikomi = 1) Then
			If chkfmdodai.Checked = True Then
				g_appdata.g_dodaimerikomi = 1
			Else
				g_appdata.g_dodaimerikomi = 0
			End If
			bFlag = True
		End If
		If bFlag = True Then
			m_gene.g_modify = True
		End If
	End Sub
	
	''' <summary>
	''' Handles the three numeric factors, the names, the comment and the rei46 tables. Only a
	''' change to one of the numeric factors enables m_CalcPeEnabled.
	''' </summary>
	Private Sub ProjectSpecial()
		Dim bFlag As Boolean = False
		Dim fbuf As Single
		
		fbuf = taovalue.taoCSng(txtezonevalue.Text)
		If fbuf <> m_gene.g_ezonespecialvalue Then
			m_gene.g_ezonespecialvalue = fbuf
			bFlag = True
		End If
		
		fbuf = taovalue.taoCSng(txtbuildfactor.Text)
		If fbuf <> m_gene.g_ezonebuildfactor Then
			m_gene.g_ezonebuildfactor = fbuf
			bFlag = True
		End If
		
		fbuf = taovalue.taoCSng(txtotherfactor.Text)
		' An other-factor value of 1 or less is not stored. For example, 0.8 leaves the old value
		' in place, while 1.2 replaces it.
		If fbuf > 1 Then
			If fbuf <> m_gene.g_ezoneotherfactor Then
				m_gene.g_ezoneotherfactor = fbuf
				bFlag = True
			End If
		End If
		
		' m_CalcPeEnabled is set before the name, comment and rei46 checks. Changing those later
		' fields alone marks the project modified without enabling it.
		If bFlag = True Then
			m_CalcPeEnabled = bFlag
		End If
		
		' Under Option Compare Text, changing only the letter case (for example "abc" to "ABC") is
		' not seen as a change, so the stored name keeps its old case.
		If txtezonename.Text <> m_gene.g_ezonespecialname Then
			m_gene.g_ezonespecialname = txtezonename.Text
			bFlag = True
		End If
		
		If txtbuildname.Text <> m_gene.g_ezonebuildname Then
			m_gene.g_ezonebuildname = txtbuildname.Text
			bFlag = True
		End If
		
		' An empty comment box never overwrites the stored comment. Clearing the box therefore
		' keeps the previous comment.
		If txtcomment.Text <> "" Then
			If txtcomment.Text <> m_gene.g_ezonecomment Then
				m_gene.g_ezonecomment = txtcomment.Text
				bFlag = True
			End If
		End If
		
		If chkreispecial.Checked <> (m_gene.g_rei46special = 1) Then
			If chkreispecial.Checked = True Then
				m_gene.g_rei46special = 1
			Else
				m_gene.g_rei46special = 0
			End If
			bFlag = True
		End If
		
		' The tables are read only while the checkbox is checked, so unchecking it keeps the
		' stored numbers. fnum is resized for each group to match its text boxes: three for l3 and
		' h3, two for l2 and h2, one for l1 and h1. The stored arrays must have at least that many
		' elements.
		Dim fnum() As Single
		If chkreispecial.Checked = True Then
			Dim i As Integer
			
			ReDim fnum(2)
			fnum(0) = taovalue.taoCSng(txtreil31.Text)
			fnum(1) = taovalue.taoCSng(txtreil32.Text)
			fnum(2) = taovalue.taoCSng(txtreil33.Text)
			For i = 0 To UBound(fnum)
				If m_gene.g_rei46l3(i) <> fnum(i) Then
					m_gene.g_rei46l3(i) = fnum(i)
					bFlag = True
				End If
			Next i
			
			ReDim fnum(1)
			fnum(0) = taovalue.taoCSng(txtreil21.Text)
			fnum(1) = taovalue.taoCSng(txtreil22.Text)
			
			For i = 0 To UBound(fnum)
				If m_gene.g_rei46l2(i) <> fnum(i) Then
					m_gene.g_rei46l2(i) = fnum(i)
					bFlag = True
				End If
			Next i
			
			ReDim fnum(0)
			fnum(0) = taovalue.taoCSng(txtreil11.Text)
			If m_gene.g_rei46l1(0) <> fnum(0) Then
				m_gene.g_rei46l1(0) = fnum(0)
				bFlag = True
			End If
			
			ReDim fnum(2)
			fnum(0) = taovalue.taoCSng(txtreih31.Text)
			fnum(1) = taovalue.taoCSng(txtreih32.Text)
			fnum(2) = taovalue.taoCSng(txtreih33.Text)
			For i = 0 To UBound(fnum)
				If m_gene.g_rei46h3(i) <> fnum(i) Then
					m_gene.g_rei46h3(i) = fnum(i)
					bFlag = True
				End If
			Next i
			
			ReDim fnum(1)
			fnum(0) = taovalue.taoCSng(txtreih21.Text)
			fnum(1) = taovalue.taoCSng(txtreih22.Text)
			
			For i = 0 To UBound(fnum)
				If m_gene.g_rei46h2(i) <> fnum(i) Then
					m_gene.g_rei46h2(i) = fnum(i)
					bFlag = True
				End If
			Next 
			
			ReDim fnum(0)
			fnum(0) = taovalue.taoCSng(txtreih11.Text)
			If m_gene.g_rei46h1(0) <> fnum(0) Then
				m_gene.g_rei46h1(0) = fnum(0)
				bFlag = True
			End If
		End If
		If bFlag = True Then
			m_gene.g_modify = True
		End If
	End Sub
	
	''' <summary>
	''' Option codes are 0 for optplan0, 1 for optplan1 and 2 for optskip. Changing the plan choice
	''' enables both m_CalcPnEnabled and m_CalcPeEnabled. The three checkboxes only mark the project
	''' modified.
	''' </summary>
	Private Sub ProjectDeformPlan()
		Dim bFlag As Boolean = False
		Dim skip As Integer
		
		Select Case True
			Case optplan0.Checked
				skip = 0
			Case optplan1.Checked
				skip = 1
			Case optskip.Checked
				skip = 2
		End Select
		
		If skip <> m_gene.g_skipflor Then
			m_gene.g_skipflor = skip
			bFlag = True
			m_CalcPnEnabled = bFlag
			m_CalcPeEnabled = bFlag
		End If
		
		If chkdeformarea.Checked <> (m_gene.g_skiparea = 1) Then
			If chkdeformarea.Checked Then
				m_gene.g_skiparea = 1
			Else
				m_gene.g_skiparea = 0
			End If
			bFlag = True
		End If
		
		If chkdeformmituke.Checked <> (m_gene.g_skipmituke = 1) Then
			If chkdeformmituke.Checked Then
				m_gene.g_skipmituke = 1
			Else
				m_gene.g_skipmituke = 0
			End If
			bFlag = True
		End If
		
		If chkdeformrei46.Checked <> (m_gene.g_skiprei46 = 1) Then
			If chkdeformrei46.Checked Then
				m_gene.g_skiprei46 = 1
			Else
				m_gene.g_skiprei46 = 0
			End If
			bFlag = True
		End If
		
		
		
		If bFlag = True Then
			m_gene.g_modify = True
		End If
	End Sub
	
	''' <summary>
	''' Title, logo file, logo flags and logo size go to m_gene and mark it modified. The four
	''' margins go to separate g_*margin fields under their own flag, mcheck.
	''' </summary>
	Private Sub ProjectPrint1()
		Dim bFlag As Boolean = False
		
		If txtcovertitle.Text <> m_gene.g_covertitle Then
			m_gene.g_covertitle = txtcovertitle.Text
			bFlag = True
		End If
		
		If txtrogofile.Text <> m_gene.g_rogofile Then
			m_gene.g_rogofile = txtrogofile.Text
			bFlag = True
		End If
		If chkrogocover.Checked <> (m_gene.g_rogocover = 1) Then
			If chkrogocover.Checked = True Then
				m_gene.g_rogocover = 1
			Else
				m_gene.g_rogocover = 0
			End If
			bFlag = True
		End If
		
		If chkrogoheader.Checked <> (m_gene.g_rogoheader = 1) Then
			If chkrogoheader.Checked Then
				m_gene.g_rogoheader = 1
			Else
				m_gene.g_rogoheader = 0
			End If
			bFlag = True
		End If
		
		
		Dim intno As Integer = taovalue.taoCInt(txtrogowidth.Text)
		
		If intno <> m_gene.g_rogowidth Then
			m_gene.g_rogowidth = intno
			bFlag = True
		End If
		
		intno = taovalue.taoCInt(txtrogoheight.Text)
		
		If intno <> m_gene.g_rogoheigh Then
			m_gene.g_rogoheigh = intno
			bFlag = True
		End If
		
		Dim fbuf As Single
		Dim mcheck As Boolean = False
		
		fbuf = taovalue.taoCSng(txtleftmargin.Text)
		If fbuf <> g_leftmargin Then
			g_leftmargin = fbuf
			mcheck = True
		End If
		
		fbuf = taovalue.taoCSng(txtrightmargin.Text)
		If fbuf <> g_rightmargin Then
			g_rightmargin = fbuf
			mcheck = True
		End If
		
		fbuf = taovalue.taoCSng(txttopmargin.Text)
		If fbuf <> g_topmargin Then
			g_topmargin = fbuf
			mcheck = True
		End If
		
		fbuf = taovalue.taoCSng(txtbottommargin.Text)
		If fbuf <> g_bottommargin Then
			g_bottommargin = fbuf
			mcheck = True
		End If
		
		' PrinterMarginSet runs at most once, after all four margins are read. Margin changes
		' alone do not set m_gene.g_modify.
		If mcheck = True Then
			PrinterMarginSet()
		End If
		
		If bFlag = True Then
			m_gene.g_modify = True
		End If
	End Sub
	
	''' <summary>
	''' Builds several groups of print options and writes each group back only if it changed.
	''' </summary>
	Private Sub ProjectPrint2()
		Dim bFlag As Boolean = False
		Dim intno As Integer
		
		Dim intbuf() As Integer = m_gene.g_printutiwake
		
		Dim i As Integer
		' The loop runs to the array's upper bound, but only indexes 0 to 3 map to checkboxes. Any
		' further elements are left as they are. If the array has fewer than four elements, the
		' later checkboxes are not read.
		For i = 0 To UBound(intbuf)
			Select Case i
				Case 0
					If chkprintg.Checked <> (intbuf(i) = 1) Then
						If chkprintg.Checked = True Then
							intbuf(i) = 1
						Else
							intbuf(i) = 0
						End If
						bFlag = True
					End If
				Case 1
					If chkprintp1.Checked <> (intbuf(i) = 1) Then
						If chkprintp1.Checked = True Then
							intbuf(i) = 1
						Else
							intbuf(i) = 0
						End If
						bFlag = True
					End If
				Case 2
					If chkprintp2.Checked <> (intbuf(i) = 1) Then
						If chkprintp2.Checked = True Then
							intbuf(i) = 1
						Else
							intbuf(i) = 0
						End If
						bFlag = True
					End If
				Case 3
					If chkprintsnow.Checked <> (intbuf(i) = 1) Then
						If chkprintsnow.Checked = True Then
							intbuf(i) = 1
						Else
							intbuf(i) = 0
						End If
						bFlag = True
					End If
					
			End Select
		Next 
		' Writes the array back only when one of its entries changed. bFlag is still False before
		' the loop, so it reflects only this group here.
		If bFlag = True Then m_gene.g_printutiwake = intbuf
		
		Dim txtbuff As String
		' The list view data is stored as a single comma-joined string. For example, two lines "A"
		' and "B" become "A,B".
		txtbuff = TaoListView1.GetItemData
		txtbuff = Replace(txtbuff, vbCrLf, ",")
		If txtbuff <> m_gene.g_roomnamelist Then
			m_gene.g_roomnamelist = txtbuff
			bFlag = True
		End If
		intno = 0
		If chkroomname.Checked = True Then
			intno = 1
		End If
		If intno <> m_gene.g_roomprint Then
			m_gene.g_roomprint = intno
			bFlag = True
		End If
		
		If chkdeadgosa.Checked Then
			intno = 1
		Else
			intno = 0
		End If
		If m_gene.g_printdeadcheck <> intno Then
			m_gene.g_printdeadcheck = intno
			bFlag = True
		End If
		
		intno = taovalue.taoCInt(txtdeadgosa.Text)
		If m_gene.g_printdeadmax <> intno Then
			m_gene.g_printdeadmax = intno
			bFlag = True
		End If
		
		If chkprinthorizon.Checked <> (m_gene.g_printhorizon = 1) Then
			If chkprinthorizon.Checked = True Then
				m_gene.g_printhorizon = 1
			Else
				m_gene.g_printhorizon = 0
			End If
			bFlag = True
		End If
		
		Select Case True
			Case optgerdstress0.Checked
				intno = 0
			Case optgerdstress1.Checked
				intno = 1
			Case optgerdstress2.Checked
				intno = 2
		End Select
		If intno <> m_gene.g_printharistress Then
			m_gene.g_printharistress = intno
			bFlag = True
		End If
		
		' Six stress flags are handled like the array above. They use their own bchange flag so
		' that only this array is written back when one of its entries changes.
		Dim bols() As Integer
		bols = m_gene.g_prnmixstress
		
		Dim bchange As Boolean = False
		Dim i_ As Integer
		For i_ = 0 To UBound(bols)
			Select Case i_
				Case 0
					If chkgerdgp.Checked <> (bols(i_) = 1) Then
						If chkgerdgp.Checked = True Then
							bols(i_) = 1
						Else
							bols(i_) = 0
						End If
						bchange = True
					End If
				Case 1
					If chkgerdgp7s.Checked <> (bols(i_) = 1) Then
						If chkgerdgp7s.Checked = True Then
							bols(i_) = 1
						Else
							bols(i_) = 0
						End If
						bchange = True
					End If
				Case 2
					If chkgerdgps.Checked <> (bols(i_) = 1) Then
						If chkgerdgps.Checked = True Then
							bols(i_) = 1
						Else
							bols(i_) = 0
						End If
						bchange = True
					End If
				Case 3
					If chkgerdgpk.Checked <> (bols(i_) = 1) Then
						If chkgerdgpk.Checked = True Then
							bols(i_) = 1
						Else
							bols(i_) = 0
						End If
						bchange = True
					End If
				Case 4
					If chkgerdgpsk.Checked <> (bols(i_) = 1) Then
						If chkgerdgpsk.Checked = True Then
							bols(i_) = 1
						Else
							bols(i_) = 0
						End If
						bchange = True
					End If
				Case 5
					If chkgerdgpsw.Checked <> (bols(i_) = 1) Then
						If chkgerdgpsw.Checked = True Then
							bols(i_) = 1
						Else
							bols(i_) = 0
						End If
						bchange = True
					End If
			End Select
		Next 
		If bchange = True Then
			m_gene.g_prnmixstress = bols
			bFlag = True
		End If
		
		' Each of these three flags is only switched between 0 and 1. A stored value other than 0
		' or 1 is left untouched, whether the box is checked or not.
		If chkprnloadno.Checked = True Then
			If m_gene.g_prnloadno = 0 Then
				m_gene.g_prnloadno = 1
				bFlag = True
			End If
		Else
			If m_gene.g_prnloadno = 1 Then
				m_gene.g_prnloadno = 0
				bFlag = True
			End If
		End If
		If chkprngerdno.Checked = True Then
			If m_gene.g_prngerdno = 0 Then
				m_gene.g_prngerdno = 1
				bFlag = True
			End If
		Else
			If m_gene.g_prngerdno = 1 Then
				m_gene.g_prngerdno = 0
				bFlag = True
			End If
		End If
		If chkprntukano.Checked = True Then
			If m_gene.g_prntukano = 0 Then
				m_gene.g_prntukano = 1
				bFlag = True
			End If
		Else
			If m_gene.g_prntukano = 1 Then
				m_gene.g_prntukano = 0
				bFlag = True
			End If
		End If
		
		If bFlag = True Then
			m_gene.g_modify = True
		End If
	End Sub
	
	''' <summary>
	''' Fills the controls of every visible tab from the stored data, choosing the loader by the
	''' tab's name. A hidden tab, or a name with no case, is skipped.
	''' </summary>
	Private Sub ControlDataSet()
		
		Dim i As Integer
		Dim tabname As String
		Dim tabOn As Boolean
		Dim tabCount As Integer
		
		tabCount = _tabPageManager.TabPagesCount - 1
		For i = 0 To tabCount
			tabOn = _tabPageManager.TabPageVisible(i)
			If tabOn = True Then
				tabname = _tabPageManager.TabPageName(i)
				Select Case tabname
					Case "zaihin"
						Tabzaihin()
					Case "rei46"
						Tabrei46()
					Case "mituke"
						Tabmituke()
					Case "snow"
						TabSnow()
					Case "gousei"
						TabGousei()
					Case "vertical"
						TabVertical()
					Case "pewall"
						TabPwall()
					Case "column"
						TabColmCalc()
					Case "colmjoint"
						ColmJointSet()
					Case "horizon"
						TabHorizon()
					Case "gerdbd"
						TabGerd()
					Case "delta"
						TabTawami()
					Case "neda"
						TabNeda()
					Case "merikomi"
						TabMerikomi()
					Case "spesial"
						TabSpecial()
					Case "zone"
						TabDeformPlan()
					Case "print1"
						TabPrint1()
					Case "print2"
						TabPrint2()
				End Select
			End If
		Next 
	End Sub
	''' <summary>
	''' Runs the Project* method for each visible tab. It mirrors ControlDataSet, but "jisin" and
	''' "gousei" both call ProjectWarimasi, and "jisin" has no loader in ControlDataSet.
	''' </summary>
	Private Sub ProjectDataSet()
		
		Dim i As Integer
		Dim tabname As String
		Dim tabOn As Boolean
		Dim tabCount As Integer
		
		
		tabCount = _tabPageManager.TabPagesCount - 1
		For i = 0 To tabCount
			tabOn = _tabPageManager.TabPageVisible(i)
			If tabOn = True Then
				tabname = _tabPageManager.TabPageName(i)
				Select Case tabname
					
					Case "zaihin"
						ProjectZaiHin()
					Case "rei46"
						ProjectRei46()
					Case "mituke"
						ProjectMituke()
					Case "snow"
						ProjectSnow()
					Case "gousei"
						ProjectWarimasi()
					Case "vertical"
						ProjectVertical()
					Case "pewall"
						ProjectPwall()
					Case "jisin"
						ProjectWarimasi()
					Case "column"
						ProjectColmCalc()
					Case "colmjoint"
						ProjectColmJoint()
					Case "horizon"
						ProjectHorizon()
					Case "gerdbd"
						ProjectGerd()
					Case "delta"
						ProjectTawami()
					Case "neda"
						ProjectNeda()
					Case "merikomi"
						ProjectMerikomi()
					Case "spesial"
						ProjectSpecial()
					Case "zone"
						ProjectDeformPlan()
					Case "print1"
						ProjectPrint1()
					Case "print2"
						ProjectPrint2()
				End Select
			End If
		Next 
		
	End Sub
	''' <summary>
	''' Returns m_Return as it stands when read.
	''' </summary>
	Friend ReadOnly Property Result() As System.Windows.Forms.DialogResult
		Get
			Result = m_Return
		End Get
	End Property
	
	Protected Overrides ReadOnly Property CreateParams() As System.Windows.Forms.CreateParams
		Get
			
			' Starts from the base form's parameters and ORs one extra bit into the window class
			' style, so the base class's other style bits are kept.
			Dim myCp As System.Windows.Forms.CreateParams = MyBase.CreateParams
			myCp.ClassStyle = myCp.ClassStyle Or &H200
			Return myCp
		End Get
	End Property
	
	''' <summary>
	''' The tab manager must be built before GetTabPageName, AppTabVisibel, AppTabEnaled and
	''' ControlDataSet run, because all of them go through _tabPageManager.
	''' </summary>
	Private Sub Frmdesign_Load(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles MyBase.Load
		
		
		'画面の初期化のコード
		FormFontSet(Me, 0, 0)
		
		'コントロールボックス表示するか？
		If INPUT_CONTROL_CLOSE = False Then
			' The close box is shown only when INPUT_CONTROL_CLOSE is False.
			Me.ControlBox = True
		Else
			Me.ControlBox = False
		End If
		
		FormSizeSet(Me)
		FormPosSet(Me, 5)
		
		'タブページのタイトル表示のために描画設定
		TabControl1.DrawMode = TabDrawMode.OwnerDrawFixed
		
		' タブページのインスタンスを生成
		_tabPageManager = New tabPageManager(TabControl1)
		' タブページデータ取得
		GetTabPageName()
		'タブページに表示する要素の設定
		AppTabVisibel()
		'タブページに表示する要素の設定
		AppTabEnaled()
		
		ControlDataSet()
		
		lblzone.Text = MSG_ZONE
		
		
		lblimagetype.BorderStyle = System.Windows.Forms.BorderStyle.None
		lblimagetype.Text = IMAGETYPE
		
		'コントロールの配列登録
		SngTextBoxList()
		' The three text box lists are built before the undo object attaches its handlers to
		' m_stringtextbox, m_integertextbox and m_singletextbox.
		IntTextBoxList()
		StringTextBoxList()
		
		' The undo object receives the current Enabled values of the undo and redo buttons.
		edit_undo = New ClsEditUndo(Me, cmdundo.Enabled, cmdredo.Enabled)
		edit_undo.ControlEditUndoHandlerSet(m_stringtextbox)
		edit_undo.ControlEditUndoHandlerSet(m_integertextbox)
		edit_undo.ControlEditUndoHandlerSet(m_singletextbox)
		
		
		'ラベルの初期化処理
		lblhorizon0.Text = ""
		lblhorizon1.Text = MSG_HORIZON_1 '1F位置
		lblhorizon2.Text = MSG_HORIZON_2 '2F位置
		lblhorizoncalc.Text = MSG_HORIZON_CALC '最大検討梁間
		lblhorizonjoint.Text = MSG_HORIZON_JOINT '継手節点
		lblhorizonX.Text = MSG_HORIZON_FUKINUKE '吹抜位置
		
		
		
		' From here on, m_gene refers to g_appdata. The Project* methods write through m_gene, and
		' ProjectNeda writes through g_appdata directly.
		m_gene = g_appdata
		'タブコントロールのセレクトインデックスを０から始まる
		TabControl1.SelectedIndex = 0
		' Selecting index 0 needs at least one tab page. With none, SelectedTab is Nothing and
		' reading its Name fails.
		m_currenttabname = TabControl1.SelectedTab.Name
		
		
		RoomNameSet()
		
	End Sub
	
	''' <summary>
	''' Caches every tab's name in m_tabpage, including hidden tabs. With zero tabs, ReDim to -1
	''' leaves an empty array and the loop does not run.
	''' </summary>
	Private Sub GetTabPageName()
		Dim tabNumMax As Integer
		Dim i As Integer
		tabNumMax = _tabPageManager.TabPagesCount - 1
		ReDim m_tabpage(tabNumMax)
		
		For i = 0 To tabNumMax
			m_tabpage(i) = _tabPageManager.TabPageName(i)
		Next 
	End Sub
	
End Class
