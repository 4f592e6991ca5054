' Holds a table of wood species strength records and a separate table of member wood records, both
' loaded from comma-separated lines and written back as save strings. Species lines come in
' through the constructors or WoodAdd, which check each line with WoodDataCheck and store it with
' WoodListSet. mWoodCount bounds the live entries, and WoodModify and BuiModify report changes
' since the flags were last cleared. The allowable-stress methods take a stored strength, multiply
' it by 100, apply a load-duration factor and any laminated or parallel-member factor, then divide
' by 3. Each *Siki method writes out the same arithmetic as text. Member records link a WoodBuiNo
' to a one-based species number and a section-size string.
Option Compare Text
Imports taowood4.taowooddata

Public Class clswooddb
    Implements IDisposable

    ''' <summary>
    ''' Species records; only the first mWoodCount entries are live. Bounds checks differ between
    ''' accessors: the default WoodName property tests the array length, while WoodFc and the other
    ''' strength getters test mWoodCount.
    ''' </summary>
    Friend mWoodName() As WoodType

    ''' <summary>
    ''' Number of live species records. WoodAdd and Add reset it to 0 before loading, so a bulk load
    ''' replaces the table rather than appending to it.
    ''' </summary>
    Private mWoodCount As Integer
    ''' <summary>
    ''' Member wood records, filled by WoodBuiAdd; mBuiCount counts the live ones.
    ''' </summary>
    Private mWoodBui() As WoodBuiType
    Private mBuiCount As Integer

    ''' <summary>
    ''' Set by WoodAdd, WoodListSet and WoodDelete. It is cleared only by the WoodModify setter and
    ''' by initialisation, and Add leaves it unchanged.
    ''' </summary>
    Private m_woodmodify As Boolean
    ''' <summary>
    ''' Set by WoodBuiListSet for each stored member record; it is cleared only by BuiModify and by
    ''' initialisation.
    ''' </summary>
    Private m_buimodify As Boolean

    ''' <summary>
    ''' Number of fields up to and including the species-name-index column. A full record has
    ''' PARAMETACOUNT + 1 = 12 fields, and the last one, y_Fb, is read at index PARAMETACOUNT.
    ''' </summary>
    Private Const PARAMETACOUNT As Integer = 11

    ''' <summary>
    ''' File header used by Save. String.Format fills {0} with the memo; only the format string is
    ''' parsed, so braces inside the memo are copied as they are.
    ''' </summary>
    Private Const header As String = _
                          "[Header]" & vbCrLf &
                          "FileKey=JYUSYULIST" & vbCrLf &
                          "Memo={0}" & vbCrLf &
                          ";樹種名,Fc,Ft,Fb,Fs,Fm,Young,規格区分, 樹種区分, 強度等級, 樹種名インデックス の順に並ぶ" & vbCrLf

    ''' <summary>
    ''' Bulk loader that skips WoodDataCheck: any line with at least 8 fields is stored, with no
    ''' duplicate or emptiness test, and WoodModify is not touched. Fields 8 to 10 are read only
    ''' when there are at least 11 fields, and y_Fb only when there are exactly 12; slots filled
    ''' from shorter lines keep whatever those columns already held.
    ''' </summary>
    Friend Sub Add(ByVal NewList() As String)
        '樹種データを追加する
        mWoodCount = 0
        For i As Integer = 0 To NewList.Length - 1
            Dim mlist() As String
            mlist = Split(NewList(i), ",")
            If mlist.Length >= 8 Then
                ' ReDim Preserve sizes the array to the number of lines accepted so far, so after
                ' the loop its length equals mWoodCount whenever at least one line was accepted.
                ReDim Preserve mWoodName(mWoodCount)
                mWoodName(mWoodCount).Name = mlist(0)


                mWoodName(mWoodCount).Fc = zenteNix.taovalue.taoCSng(mlist(1))
                mWoodName(mWoodCount).Ft = zenteNix.taovalue.taoCSng(mlist(2))
                mWoodName(mWoodCount).Fb = zenteNix.taovalue.taoCSng(mlist(3))
                mWoodName(mWoodCount).Fs = zenteNix.taovalue.taoCSng(mlist(4))
                mWoodName(mWoodCount).Fm = zenteNix.taovalue.taoCSng(mlist(5))
                mWoodName(mWoodCount).Young = zenteNix.taovalue.taoCSng(mlist(6))


                mWoodName(mWoodCount).Kikaku = zenteNix.taovalue.taoCInt(mlist(7))
                If mlist.Length >= PARAMETACOUNT Then
                    mWoodName(mWoodCount).JyusyuKubun = zenteNix.taovalue.taoCInt(mlist(8))
                    mWoodName(mWoodCount).KyoudoToukyuu = zenteNix.taovalue.taoCInt(mlist(9))
                    mWoodName(mWoodCount).JyusyuName = mlist(10)
                End If
                If mlist.Length = 12 Then
                    mWoodName(mWoodCount).y_Fb = zenteNix.taovalue.taoCSng(mlist(PARAMETACOUNT))
                End If
                mWoodCount += 1
            End If
        Next
    End Sub


    ''' <summary>
    ''' Writes the header, a [Data] marker, one WoodDataes line per species and a closing EOF,
    ''' encoded as Shift_JIS. It returns False without writing when there are no species or the
    ''' extension is not .wjs (compared case-insensitively), and returns True only after the write
    ''' succeeds.
    ''' </summary>
    Friend Function Save(ByVal filename As String, ByVal memo As String) As Boolean
        '樹種名ファイルを保存する
        Dim saveData As String
        Dim mDatas() As String
        mDatas = WoodDataes()
        If mDatas.Length = 0 Then Return False
        Save = False
        Dim ext As String = IO.Path.GetExtension(filename)
        If String.Equals(ext, ".wjs", StringComparison.OrdinalIgnoreCase) Then
            saveData = String.Format(header, memo)
            saveData &= "[Data]" & vbCrLf

            saveData &= Join(mDatas, vbCrLf) & vbCrLf
            saveData &= "EOF"

            ' The writer is opened outside the Try, so an error while opening the file reaches the
            ' caller. An error during Write is caught and leaves the result False. False as the
            ' second argument overwrites any existing file.
            Dim sw As New System.IO.StreamWriter(filename, False, System.Text.Encoding.GetEncoding("shift_jis"))
            'ファイルに書き込む

            Try
                sw.Write(saveData)
                Save = True

            Catch ex As Exception
            End Try
            '閉じる

            sw.Close()
        End If
    End Function

    ''' <summary>
    ''' Replaces the species table: the count is reset, then each line goes through the checking
    ''' single-line WoodAdd. Duplicate detection therefore only compares against lines accepted
    ''' earlier in the same call.
    ''' </summary>
    Public Sub WoodAdd(ByVal AddData() As String)
        '樹種データを追加する
        Dim i As Integer
        mWoodCount = 0
        For i = 0 To AddData.Length - 1
            WoodAdd(AddData(i))
        Next

    End Sub

    ''' <summary>
    ''' A line is stored only if WoodDataCheck passes, which needs exactly 12 comma fields. The
    ''' array grows by one slot and the record goes into the new last slot; rejected lines are
    ''' dropped without notice.
    ''' </summary>
    Public Sub WoodAdd(ByVal NewList As String)
        '樹種データを追加する

        Dim mList() As String = {}

        If WoodDataCheck(NewList, mList) Then
            ReDim Preserve mWoodName(mWoodCount)

            WoodListSet(mWoodCount, mList)

            mWoodCount += 1
            m_woodmodify = True
        End If
    End Sub
    ''' <summary>
    ''' Removes one record by moving the later ones down. With 5 records and Index 1, slots 2 to 4
    ''' move to 1 to 3, the count becomes 4 and the array is cut to slots 0 to 3. An index outside
    ''' the live range, judged against mWoodCount, does nothing.
    ''' </summary>
    Public Sub WoodDelete(ByVal Index As Integer)
        'データを削除する
        Dim i As Integer

        If Index >= mWoodCount Then Exit Sub
        If Index < 0 Then Exit Sub

        ' データを下にずらす

        For i = Index To mWoodName.Length - 2
            mWoodName(i) = mWoodName(i + 1)
        Next

        ' The new count comes from the array length, so the step relies on the array length
        ' equalling mWoodCount before the call.
        mWoodCount = mWoodName.Length - 1
        ReDim Preserve mWoodName(mWoodCount - 1)


        m_woodmodify = True
    End Sub

    ''' <summary>
    ''' Splits the line on commas into mList, which is passed ByRef so the caller can store the
    ''' fields, then runs the array check. An empty line is rejected before any split.
    ''' </summary>
    Public Function WoodDataCheck(ByVal DataList As String, ByRef mList() As String) As Boolean
        If DataList = "" Then Return False
        mList = Split(DataList, ",")
        Return WoodDataCheck(mList)
    End Function
    ''' <summary>
    ''' Rejects a record unless it has exactly 12 fields, then compares it with each live record. If
    ''' the name and all six values from Fc to Young match a stored record, the line is a duplicate
    ''' and is rejected. Otherwise, at the first field where it differs from a stored record, it is
    ''' rejected if that field is empty. With no stored records, no field is tested for emptiness.
    ''' </summary>
    Public Function WoodDataCheck(ByVal DataList() As String) As Boolean
        If DataList.Length <> PARAMETACOUNT + 1 Then Return False
        For i As Integer = 0 To mWoodCount - 1
            With mWoodName(i)
                ' Name equality follows Option Compare Text, so names that differ only in letter
                ' case count as equal.
                If .Name = DataList(0) Then
                    ' Each incoming text is converted with taoCSng, and a SingleCompare result of
                    ' 0 is treated as equal.
                    If zenteNix.taovalue.SingleCompare(.Fc, zenteNix.taovalue.taoCSng(DataList(1))) = 0 Then
                        If zenteNix.taovalue.SingleCompare(.Ft, zenteNix.taovalue.taoCSng(DataList(2))) = 0 Then
                            If zenteNix.taovalue.SingleCompare(.Fb, zenteNix.taovalue.taoCSng(DataList(3))) = 0 Then
                                If zenteNix.taovalue.SingleCompare(.Fs, zenteNix.taovalue.taoCSng(DataList(4))) = 0 Then
                                    If zenteNix.taovalue.SingleCompare(.Fm, zenteNix.taovalue.taoCSng(DataList(5))) = 0 Then
                                        If zenteNix.taovalue.SingleCompare(.Young, zenteNix.taovalue.taoCSng(DataList(6))) = 0 Then
                                            Return False
                                        Else
                                            If DataList(6) = "" Then Return False
                                        End If
                                    Else
                                        If DataList(5) = "" Then Return False
                                    End If
                                Else
                                    If DataList(4) = "" Then Return False
                                End If
                            Else
                                If DataList(3) = "" Then Return False
                            End If
                        Else
                            If DataList(2) = "" Then Return False
                        End If
                    Else
                        If DataList(1) = "" Then Return False
                    End If
                Else
                    If DataList(0) = "" Then Return False
                End If

            End With
        Next
        Return True
    End Function
    ''' <summary>
    ''' This is the default property, so db(i) returns a name. Indexes outside the array return ""
    ''' instead of throwing, and BuiJyusyuName relies on that for a Wood number of 0.
    ''' </summary>
    Default Public ReadOnly Property WoodName(ByVal Index As Integer) As String
        Get
            If Index >= mWoodName.Length Then Return ""
            If Index < 0 Then Return ""
            Return mWoodName(Index).Name
        End Get
    End Property
    ''' <summary>
    ''' Builds the material label. When sys &gt; 0 it appends the parallel-member increase note with
    ''' the same rates AllowFb uses: Mokusi gives 1.25 for sys 1 and 1.15 for sys 2, and Kikai gives
    ''' 1.15 for any positive sys. Any other case leaves the text after "割増率 = " empty before the
    ''' closing bracket.
    ''' </summary>
    Public Function UseWoodName(ByVal Index As Integer, ByVal sys As Integer) As String
        '使用材料名
        UseWoodName = "使用材料　" & Me.WoodName(Index)

        If sys > 0 Then
            Dim kikaku As TaoWoodKikaku
            Dim kikakuName As String
            kikaku = JyusyuKikaku(Index)
            kikakuName = JyusyuKikakuName(Index)
            UseWoodName &= "　　並列材割増を行う(" & kikakuName
            UseWoodName &= "　割増率 = "
            If kikaku = TaoWoodKikaku.Mokusi Then
                Select Case sys
                    Case 1
                        UseWoodName &= "1.25"
                    Case 2
                        UseWoodName &= "1.15"
                End Select
            ElseIf kikaku = TaoWoodKikaku.Kikai Then
                UseWoodName &= "1.15"
            End If
            UseWoodName &= ")"
        End If
    End Function


    ''' <summary>
    ''' Stores all 12 fields that WoodDataCheck requires, y_Fb included. An index outside the array
    ''' is ignored.
    ''' </summary>
    Private Sub WoodListSet(ByVal Index As Integer, ByVal NewList() As String)
        '樹種リストに追加する
        If (Index >= mWoodName.Length) Then Return
        If (Index < 0) Then Return
        mWoodName(Index).Name = NewList(0)
        mWoodName(Index).Fc = zenteNix.taovalue.taoCSng(NewList(1))
        mWoodName(Index).Ft = zenteNix.taovalue.taoCSng(NewList(2))
        mWoodName(Index).Fb = zenteNix.taovalue.taoCSng(NewList(3))
        mWoodName(Index).Fs = zenteNix.taovalue.taoCSng(NewList(4))
        mWoodName(Index).Fm = zenteNix.taovalue.taoCSng(NewList(5))
        mWoodName(Index).Young = zenteNix.taovalue.taoCSng(NewList(6))
        ' The Kikaku column is assigned from the raw text through Visual Basic's implicit
        ' conversion, not through taoCInt as in Add.
        mWoodName(Index).Kikaku = NewList(7)
        mWoodName(Index).JyusyuKubun = zenteNix.taovalue.taoCInt(NewList(8))
        mWoodName(Index).KyoudoToukyuu = zenteNix.taovalue.taoCInt(NewList(9))
        mWoodName(Index).JyusyuName = NewList(10)
        mWoodName(Index).y_Fb = zenteNix.taovalue.taoCSng(NewList(PARAMETACOUNT))

        ' Every store marks the table as modified, so loading through the constructors leaves
        ' WoodModify True whenever at least one line was accepted.
        m_woodmodify = True
    End Sub


    ''' <summary>
    ''' Labels are one-based ("1 : name") but added in index order, so the combo box's SelectedIndex
    ''' equals the species index. Clearing the list first stops repeated calls from stacking items.
    ''' </summary>
    Public Sub CombDataSet(ByVal cmbbox As System.Windows.Forms.ComboBox)
        'コンボに材料を設定する

        cmbbox.Items.Clear()
        For i As Integer = 0 To Count - 1
            cmbbox.Items.Add(CStr(i + 1) & " : " & mWoodName(i).Name)
        Next
    End Sub

    ''' <summary>
    ''' Returns the field's array reference rather than a copy, so a caller's changes reach this
    ''' object. Its length may differ from Count.
    ''' </summary>
    Public Function JyusyuDataList() As WoodType()

        Return mWoodName
    End Function

    ''' <summary>
    ''' Only the count is zeroed; the array and WoodModify stay as they are, so the next WoodAdd
    ''' overwrites from slot 0.
    ''' </summary>
    Friend Sub WoodCountClear()
        '樹種数をクリアする
        mWoodCount = 0
    End Sub


    ''' <summary>
    ''' There is no range check here; the text comes from the WoodType's SaveData.
    ''' </summary>
    Public Function WoodData(ByVal Index As Integer) As String
        '樹種データの保存文字列を返す

        Return mWoodName(Index).SaveData
    End Function

    ''' <summary>
    ''' The array size comes from mWoodCount, so an empty table gives a zero-length array (Dim
    ''' x(-1)), which Save and ProjectSaveData test for.
    ''' </summary>
    Public Function WoodDataes() As String()
        'データ数
        Dim mDatas(mWoodCount - 1) As String

        For i As Integer = 0 To mWoodCount - 1
            mDatas(i) = mWoodName(i).SaveData
        Next
        Return mDatas

    End Function

    ''' <summary>
    ''' Records are joined with a line break followed by "=", so every record after the first starts
    ''' its line with "=". Two records A and B give "A" CrLf "=B" CrLf, and an empty table gives "".
    ''' </summary>
    Friend Function ProjectSaveData() As String
        '保存データ

        ProjectSaveData = ""
        Dim mDatas() As String
        mDatas = WoodDataes()
        If mDatas.Length > 0 Then
            ProjectSaveData = Join(mDatas, vbCrLf & "=") & vbCrLf
        End If
    End Function

    ''' <summary>
    ''' Joins the same way as ProjectSaveData but adds no trailing line break. An empty table gives
    ''' "" because Join of an empty array is empty.
    ''' </summary>
    Public Function WoodSaveData() As String
        Dim mDatas() As String
        mDatas = WoodDataes()
        WoodSaveData = Join(mDatas, vbCrLf & "=")
    End Function


    ''' <summary>
    ''' Number of live species. This value, not the array length, bounds the combo list, WoodDataes
    ''' and the strength getters.
    ''' </summary>
    Public ReadOnly Property Count() As Integer
        Get
            Return mWoodCount
        End Get
    End Property

    ''' <summary>
    ''' Two-line summary: the name, then Fc, Ft and Fb on one line and Fs, Fm and Young on the next.
    ''' Strengths show one decimal and Young none, and Young is not multiplied by 100 as it is in
    ''' WoodYoung. An out-of-range index gives "".
    ''' </summary>
    Public Function MsgData(ByVal index As Integer) As String
        '強度データの文字列を得る
        If index < 0 Then Return ""
        If index >= mWoodCount Then Return ""

        With mWoodName(index)
            MsgData = .Name & vbCrLf
            MsgData &= "Fc = " & .Fc.ToString("0.0")
            MsgData &= "   Ft = " & .Ft.ToString("0.0")
            MsgData &= "   Fb = " & .Fb.ToString("0.0") & vbCrLf
            MsgData &= "Fs = " & .Fs.ToString("0.0")
            MsgData &= "   Fm = " & .Fm.ToString("0.0")
            MsgData &= "   Young = " & .Young.ToString("0")
        End With
    End Function

    Public Property WoodModify() As Boolean
        '樹種が更新されているか
        Get
            Return m_woodmodify
        End Get
        Set(ByVal value As Boolean)
            m_woodmodify = value
        End Set
    End Property

    Public ReadOnly Property JyusyuData(ByVal index As Integer) As WoodType
        Get
            Return mWoodName(index)
        End Get
    End Property

    Public ReadOnly Property JyusyuName(ByVal index As Integer) As String
        Get
            Return mWoodName(index).Name
        End Get
    End Property

    Public ReadOnly Property JyusyuKikaku(ByVal index As Integer) As TaoWoodKikaku
        Get
            Return mWoodName(index).Kikaku
        End Get
    End Property

    ''' <summary>
    ''' Turns the stored standard into text with taoWoodKikakuName from the imported module.
    ''' </summary>
    Public ReadOnly Property JyusyuKikakuName(ByVal index As Integer) As String
        Get
            Dim kikaku As TaoWoodKikaku = JyusyuKikaku(index)
            Return taoWoodKikakuName(kikaku)
        End Get
    End Property


    ''' <summary>
    ''' The strength getters return 0 for an index outside the live records, so the allowable-stress
    ''' methods built on them receive 0 instead of throwing here.
    ''' </summary>
    Public ReadOnly Property WoodFc(ByVal index As Integer) As Single
        Get
            If index < 0 OrElse index >= mWoodCount Then Return 0.0F
            Return mWoodName(index).Fc
        End Get
    End Property

    Public ReadOnly Property WoodFt(ByVal index As Integer) As Single
        Get
            If index < 0 OrElse index >= mWoodCount Then Return 0.0F
            Return mWoodName(index).Ft
        End Get
    End Property

    Public ReadOnly Property WoodFb(ByVal index As Integer) As Single
        Get
            If index < 0 OrElse index >= mWoodCount Then Return 0.0F
            Return mWoodName(index).Fb
        End Get
    End Property
    ''' <summary>
    ''' For the Taisyou, Tokutei and Hitaisyou standards the separate y_Fb column is returned; every
    ''' other standard falls back to the ordinary Fb through WoodFb.
    ''' </summary>
    Public ReadOnly Property WoodFb_y(ByVal index As Integer) As Single
        Get
            Select Case mWoodName(index).Kikaku
                Case TaoWoodKikaku.Taisyou
                    Return mWoodName(index).y_Fb
                Case TaoWoodKikaku.Tokutei
                    Return mWoodName(index).y_Fb
                Case TaoWoodKikaku.Hitaisyou
                    Return mWoodName(index).y_Fb
                Case Else
                    Return WoodFb(index)
            End Select
        End Get
    End Property


    Public ReadOnly Property WoodFs(ByVal index As Integer) As Single
        Get
            If index < 0 OrElse index >= mWoodCount Then Return 0.0F
            Return mWoodName(index).Fs
        End Get
    End Property

    Public ReadOnly Property WoodFm(ByVal index As Integer) As Single
        Get
            If index < 0 OrElse index >= mWoodCount Then Return 0.0F
            Return mWoodName(index).Fm
        End Get
    End Property

    ''' <summary>
    ''' Multiplied by 100 to match the ×100 scale that AllowStress applies to strengths.
    ''' JyusyuAllowValue and MsgData use the stored value without this scaling.
    ''' </summary>
    Public ReadOnly Property WoodYoung(ByVal index As Integer) As Single
        Get
            If index < 0 OrElse index >= mWoodCount Then Return 0.0F
            Return mWoodName(index).Young * 100
        End Get
    End Property
    ''' <summary>
    ''' Compression uses neither the laminated factor nor the parallel-member rate, only the
    ''' load-duration factor inside AllowStress.
    ''' </summary>
    Public Function AllowFc(ByVal woodindex As Integer, ByVal stime As StressTime) As Single
        '圧縮許容応力度を求める
        Dim wfc As Single = WoodFc(woodindex)

        AllowFc = AllowStress(wfc, stime, 1, 1)
    End Function

    ''' <summary>
    ''' sname only controls the "fc = " prefix. The rest is the AllowStressSiki text built from the
    ''' same inputs, so the value shown matches AllowFc.
    ''' </summary>
    Public Function AllowFcSiki(ByVal woodindex As Integer, ByVal stime As StressTime, Optional ByVal sname As Boolean = True) As String
        Dim wfc As Single = WoodFc(woodindex)

        Dim value As Single = AllowStress(wfc, stime, 1, 1)

        AllowFcSiki = ""
        If sname = True Then
            AllowFcSiki = "fc = "
        End If
        AllowFcSiki &= AllowStressSiki(wfc, stime, value, 1, "")

    End Function
    ''' <summary>
    ''' Order matters here: the laminated factor for hei is applied inside AllowStress, and the
    ''' parallel-member rate multiplies the result afterwards. Example: Fb 22.2, long-term, factor
    ''' 1.0, Mokusi with sys 1 gives 2220 × 1.1 / 3 = 814, which goes through To45Adust and is then
    ''' multiplied by 1.25 to about 1017.5.
    ''' </summary>
    Public Function AllowFb(ByVal woodindex As Integer, ByVal stime As StressTime, ByVal hei As Single, ByVal sys As Integer) As Single
        'sys 0 日本建築規格無視,  1 日本製紙不使用, 2 日本製紙使用
        'hei 中央部最小断面の平断面における最大径
        Dim wfb As Single = WoodFb(woodindex)

        Dim sysvalue As Single = 1.0
        Dim kikaku As TaoWoodKikaku
        Dim lamifactor As Single = LaminatedWoodAdjustFactor(woodindex, hei)

        wfb = AllowStress(wfb, stime, lamifactor, 1.0)

        ' sys 0 leaves the rate at 1.0. For Mokusi only sys 1 and 2 change it, and every standard
        ' other than Mokusi and Kikai keeps 1.0.
        If sys > 0 Then
            kikaku = mWoodName(woodindex).Kikaku
            If kikaku = TaoWoodKikaku.Mokusi Then
                If sys = 1 Then
                    sysvalue = 1.25
                ElseIf sys = 2 Then
                    sysvalue = 1.15
                End If
            ElseIf kikaku = TaoWoodKikaku.Kikai Then
                sysvalue = 1.15
            End If

        End If

        AllowFb = wfb * sysvalue

    End Function

    ''' <summary>
    ''' Maps a load case to a duration: GP to long-term, the GPK cases to short-term, GP7S to
    ''' long-term snow, and both GPS and the GPXS/GPYS cases to short-term snow. A stype outside
    ''' these cases returns 0, the default Single.
    ''' </summary>
    Public Function AllowFb(ByVal woodindex As Integer, ByVal stype As GerdStressType, ByVal hei As Single, Optional ByVal sysvalue As Integer = 0) As Single
        Select Case stype
            Case GerdStressType.GP
                AllowFb = AllowFb(woodindex, StressTime.longtime, hei, sysvalue)
            Case GerdStressType.GPKX, GerdStressType.GPKX1, GerdStressType.GPKY, GerdStressType.GPKY1
                AllowFb = AllowFb(woodindex, StressTime.shorttime, hei, sysvalue)
            Case GerdStressType.GP7S
                AllowFb = AllowFb(woodindex, StressTime.longsnow, hei, sysvalue)
            Case GerdStressType.GPS
                AllowFb = AllowFb(woodindex, StressTime.shortsnow, hei, sysvalue)
            Case GerdStressType.GPXS, GerdStressType.GPXS1, GerdStressType.GPYS, GerdStressType.GPYS1
                AllowFb = AllowFb(woodindex, StressTime.shortsnow, hei, sysvalue)
        End Select

    End Function


    ''' <summary>
    ''' The rate sysval goes into AllowStress together with the laminated factor, ahead of
    ''' To45Adust. sysv carries the same rate as text, such as "* 1.25 ", which is placed just
    ''' before the "=" of the formula.
    ''' </summary>
    Public Function AllowFbSiki(ByVal woodindex As Integer, ByVal stime As StressTime, ByVal hei As Single, Optional ByVal sysvalue As Integer = 0, Optional ByVal sname As Boolean = True) As String
        'sys 0 日本建築規格無視,  1 日本製紙不使用, 2 日本製紙使用
        'hei 中央部最小断面の平断面における最大径
        Dim wfb As Single = WoodFb(woodindex)
        Dim kikaku As TaoWoodKikaku = mWoodName(woodindex).Kikaku
        Dim sysval As Single = 1.0
        Dim sysv As String = ""
        If sysvalue > 0 Then
            If kikaku = TaoWoodKikaku.Mokusi Then
                If sysvalue = 1 Then
                    sysval = 1.25
                    sysv = "* 1.25 "
                ElseIf sysvalue = 2 Then
                    sysval = 1.15
                    sysv = "* 1.15 "
                End If
            ElseIf kikaku = TaoWoodKikaku.Kikai Then
                sysval = 1.15
                sysv = "* 1.15 "
            End If
        End If

        Dim lamifactor As Single = LaminatedWoodAdjustFactor(woodindex, hei)

        Dim value As Single = AllowStress(wfb, stime, lamifactor, sysval)
        AllowFbSiki = ""
        If sname = True Then
            AllowFbSiki = "fb = "
        End If
        AllowFbSiki &= AllowStressSiki(wfb, stime, value, lamifactor, sysv)

    End Function

    ''' <summary>
    ''' No load-duration factor applies: WoodFb_y * 100 * 2 / 3 times the laminated factor. E.g. y_Fb 30
    ''' gives 2000, or about 2260 with factor 1.13. The index is not range-checked.
    ''' </summary>
    Public Function AllowFb_Y(ByVal woodindex As Integer, ByVal hei As Single) As Single
        'Y軸まわりの許容曲げ強度
        '幅 < 10cm 同等なら 0.6666
        Dim y_fb As Single = WoodFb_y(woodindex)
        Dim wy_fb As Single = y_fb * 100
        wy_fb *= 2.0! / 3.0!
        Dim lamifactor As Single = LaminatedWoodAdjustFactor(woodindex, hei)
        wy_fb *= lamifactor
        AllowFb_Y = wy_fb


    End Function
    ''' <summary>
    ''' Writes out the AllowFb_Y arithmetic; the laminated factor appears only when it is not 1.
    ''' With y_Fb 30 and factor 1 the text is "fb = 3000 * 2 / 3 = 2000.0 N/cm2". When the factor is
    ''' 1 the format has no {1}, so the empty lstr argument is ignored.
    ''' </summary>
    Public Function AllowFb_YSiki(ByVal woodindex As Integer, ByVal hei As Single) As String
        'Y軸まわりの曲げ材料強度
        Dim kikaku As TaoWoodKikaku = mWoodName(woodindex).Kikaku

        Dim wy_fb As Single = WoodFb_y(woodindex) * 100
        Dim lamifactor As Single = LaminatedWoodAdjustFactor(woodindex, hei)
        AllowFb_YSiki = "fb = "
        Dim fmtstr As String = "{0} * "
        Dim lstr As String = ""
        If Not lamifactor = 1.0# Then
            fmtstr = "{0} * {1} * "
            lstr = lamifactor.ToString("0.00")
        End If
        Dim value As Single = AllowFb_Y(woodindex, hei)
        fmtstr &= "2 / 3 = {2}"
        AllowFb_YSiki &= String.Format(fmtstr, wy_fb.ToString("0"), lstr, value.ToString("0.0"))

        AllowFb_YSiki &= " N/cm2"

    End Function


    ''' <summary>
    ''' Shear uses only the load-duration factor.
    ''' </summary>
    Public Function AllowFs(ByVal woodindex As Integer, ByVal stime As StressTime) As Single
        AllowFs = WoodFs(woodindex)
        AllowFs = AllowStress(AllowFs, stime, 1.0, 1.0)
        Return AllowFs
    End Function
    ''' <summary>
    ''' Uses the same load-case mapping as the GerdStressType overload of AllowFb; an unlisted stype
    ''' returns 0.
    ''' </summary>
    Public Function AllowFs(ByVal woodindex As Integer, ByVal stype As GerdStressType) As Single
        Select Case stype
            Case GerdStressType.GP
                AllowFs = AllowFs(woodindex, StressTime.longtime)
            Case GerdStressType.GPKX, GerdStressType.GPKX1, GerdStressType.GPKY, GerdStressType.GPKY1
                AllowFs = AllowFs(woodindex, StressTime.shorttime)
            Case GerdStressType.GP7S
                AllowFs = AllowFs(woodindex, StressTime.longsnow)
            Case GerdStressType.GPS
                AllowFs = AllowFs(woodindex, StressTime.shortsnow)
            Case GerdStressType.GPXS, GerdStressType.GPXS1, GerdStressType.GPYS, GerdStressType.GPYS1
                AllowFs = AllowFs(woodindex, StressTime.shortsnow)
        End Select

    End Function


    Public Function AllowFsSiki(ByVal woodindex As Integer, ByVal stime As StressTime, Optional ByVal sname As Boolean = True) As String
        Dim wfs As Single = WoodFs(woodindex)
        Dim value As Single = AllowStress(wfs, stime, 1.0, 1.0)
        AllowFsSiki = ""
        If sname = True Then
            AllowFsSiki = "fs = "
        End If
        AllowFsSiki &= AllowStressSiki(wfs, stime, value, 1.0, "")

    End Function


    ''' <summary>
    ''' fmflag 1 selects MerikomiAllow, which has its own factors and no division by 3. Any other
    ''' value takes the general AllowStress route.
    ''' </summary>
    Public Function AllowFm(ByVal woodindex As Integer, ByVal stime As StressTime, Optional ByVal fmflag As Integer = 0) As Single
        AllowFm = WoodFm(woodindex)
        If fmflag = 1 Then
            AllowFm = MerikomiAllow(AllowFm, stime)
        Else
            AllowFm = AllowStress(AllowFm, stime, 1.0, 1.0)
        End If
        Return AllowFm
    End Function

    ''' <summary>
    ''' Example for Fm 6.0: the value becomes 600. Long-term or long-term snow halves it to 300, and
    ''' short-term or short-term snow takes 2/3 of it to 400, before To45Adust with 1. A stime
    ''' outside these four stays at 600.
    ''' </summary>
    Private Function MerikomiAllow(ByVal f As Single, ByVal stime As StressTime) As Single
        Dim wfm As Single = f * 100

        Select Case stime
            Case StressTime.longtime
                wfm /= 2
            Case StressTime.longsnow
                wfm /= 2
            Case StressTime.shorttime
                wfm = wfm * 2 / 3
            Case StressTime.shortsnow
                wfm = wfm * 2 / 3
        End Select
        MerikomiAllow = zenteNix.taovalue.To45Adust(wfm, 1)
    End Function

    ''' <summary>
    ''' For fmflag 1 the text "* 1.5 / 3" describes the same halving MerikomiAllow applies (1.5 / 3
    ''' = 0.5). That value is shown with no decimal, while the general route shows one.
    ''' </summary>
    Public Function AllowFmSiki(ByVal woodindex As Integer, ByVal stime As StressTime, Optional ByVal fmflag As Integer = 0, Optional ByVal sname As Boolean = True) As String
        Dim wfm As Single = WoodFm(woodindex)
        Dim value As Single
        AllowFmSiki = ""
        If sname = True Then
            AllowFmSiki = "fm = "
        End If
        If fmflag = 1 Then
            value = MerikomiAllow(wfm, stime)
            ' wfm is multiplied by 100 only after MerikomiAllow is called, because MerikomiAllow
            ' does its own ×100.
            wfm *= 100

            AllowFmSiki &= wfm.ToString("0")
            Select Case stime
                Case StressTime.longtime
                    AllowFmSiki &= " * 1.5 / 3 = "
                Case StressTime.longsnow
                    AllowFmSiki &= " * 1.5 / 3 = "
                Case StressTime.shorttime
                    AllowFmSiki &= " * 2 / 3 = "
                Case StressTime.shortsnow
                    AllowFmSiki &= " * 2 / 3 = "
            End Select
            AllowFmSiki &= value.ToString("0")
            AllowFmSiki &= " N/cm2"
        Else
            value = AllowStress(wfm, stime, 1.0, 1.0)
            AllowFmSiki &= AllowStressSiki(wfm, stime, value, 1.0, "")
        End If

    End Function


    ''' <summary>
    ''' Tension uses only the load-duration factor.
    ''' </summary>
    Public Function AllowFt(ByVal woodindex As Integer, ByVal stime As StressTime) As Single
        Dim wft As Single = WoodFt(woodindex)

        AllowFt = AllowStress(wft, stime, 1.0, 1.0)
    End Function

    ''' <summary>
    ''' The "ft = " prefix is always added; there is no sname option as in the other formula
    ''' methods.
    ''' </summary>
    Public Function AllowFtSiki(ByVal woodindex As Integer, ByVal stime As StressTime) As String
        Dim wft As Single = WoodFt(woodindex)
        Dim vString As String
        Dim value As Single = AllowStress(wft, stime, 1.0, 1.0)
        vString = "ft = " & AllowStressSiki(wft, stime, value, 1.0, "")

        AllowFtSiki = vString

    End Function
    ''' <summary>
    ''' Common rule: value × 100 × duration factor × sysvalue × lami / 3, then To45Adust with 1. The
    ''' duration factors are 1.1 long-term, 2 short-term, 1.1 × 1.3 long-term snow and 2 × 0.8
    ''' short-term snow. For 22.2 that gives 2220 × 1.1 / 3 = 814 long-term and 2220 × 2 / 3 = 1480
    ''' short-term, before To45Adust. An unlisted stime applies no duration factor.
    ''' </summary>
    Private Function AllowStress(ByVal f As Single, ByVal stime As StressTime, ByVal lami As Single, Optional ByVal sysvalue As Single = 1.0) As Single
        Dim wwf As Single = f * 100

        Select Case stime
            ' stime.longtime reads the enum member through the parameter name, which Visual Basic
            ' resolves to StressTime.longtime.
            Case stime.longtime
                wwf *= 1.1!
            Case stime.shorttime
                wwf *= 2.0!
            Case stime.longsnow
                wwf = wwf * 1.1! * 1.3!
            Case stime.shortsnow
                wwf = wwf * 2.0! * 0.8!
        End Select
        wwf = wwf * sysvalue * lami / 3.0!
        AllowStress = zenteNix.taovalue.To45Adust(wwf, 1)

    End Function
    ''' <summary>
    ''' Builds the text that matches AllowStress. {0} is the strength × 100, {1} is the laminated
    ''' factor (shown only when it is not 1), {2} is the sv text just before "=", and {3} is the
    ''' value with one decimal. For 2220, long-term, lami 1.13 and sv "* 1.25 " it gives "2220 *
    ''' 1.13 * 1.1 / 3 * 1.25 = " followed by the value. The value is not recomputed, so callers
    ''' must pass the result for the same inputs.
    ''' </summary>
    Private Function AllowStressSiki(ByVal f As Single, ByVal stime As StressTime, ByVal value As Single, ByVal lami As Single, Optional ByVal sv As String = "") As String

        Dim wwf As Single = f * 100

        Dim lstr As String = ""
        Dim fmtstr As String = "{0} * "
        If Not lami = 1.0 Then
            fmtstr = "{0} * {1} * "
            lstr = lami.ToString("0.00")
        End If


        Select Case stime
            Case stime.longtime
                fmtstr &= "1.1 / 3 {2}= {3}"
            Case stime.longsnow
                fmtstr &= "1.1 * 1.3 / 3 {2}= {3}"
            Case stime.shorttime
                fmtstr &= "2 / 3 {2}= {3}"
            Case stime.shortsnow
                fmtstr &= "2 * 0.8 / 3 {2}= {3}"
        End Select
        AllowStressSiki = String.Format(fmtstr, wwf.ToString("0"), lstr, sv, value.ToString("0.0"))
        AllowStressSiki &= " N/cm2"

    End Function


    ''' <summary>
    ''' Eleven slots in a fixed order: 0 to 4 hold long-term fc, ft, fb, fs and fm, 5 to 9 hold the
    ''' same for short-term, and 10 holds the stored Young without the ×100 scale. fb includes the
    ''' laminated factor for hei but uses sys 0, so no parallel-member rate is applied.
    ''' </summary>
    Public Function JyusyuAllowValue(ByVal woodindex As Integer, ByVal hei As Single) As Single()
        Dim jyusyu(PARAMETACOUNT - 1) As Single

        jyusyu(0) = AllowFc(woodindex, StressTime.longtime)
        jyusyu(1) = AllowFt(woodindex, StressTime.longtime)
        jyusyu(2) = AllowFb(woodindex, StressTime.longtime, hei, 0)
        jyusyu(3) = AllowFs(woodindex, StressTime.longtime)
        jyusyu(4) = AllowFm(woodindex, StressTime.longtime, 0)

        jyusyu(5) = AllowFc(woodindex, StressTime.shorttime)
        jyusyu(6) = AllowFt(woodindex, StressTime.shorttime)
        jyusyu(7) = AllowFb(woodindex, StressTime.shorttime, hei, 0)
        jyusyu(8) = AllowFs(woodindex, StressTime.shorttime)
        jyusyu(9) = AllowFm(woodindex, StressTime.shorttime, 0)
        jyusyu(10) = mWoodName(woodindex).Young

        Return jyusyu
    End Function


    Public Function JyusyuAllowData(ByVal woodindex As Integer, ByVal st As StressTime, ByVal hei As Single) As String
        JyusyuAllowData = "樹種 " & mWoodName(woodindex).Name & vbCrLf
        JyusyuAllowData &= "fb = " & AllowFb(woodindex, st, hei, 0).ToString("0.0") & " N/cm2" & vbCrLf
        JyusyuAllowData &= "fs = " & AllowFs(woodindex, st).ToString("0.0") & " N/cm2" & vbCrLf
        ' Young is multiplied by 100 here to match the N/cm2 unit of the fb and fs lines.
        JyusyuAllowData &= "Young = " & CStr(mWoodName(woodindex).Young * 100) & " N/cm2" & vbCrLf

    End Function
    ''' <summary>
    ''' Looks up the stored standard and passes it to the kikaku overload.
    ''' </summary>
    Public Function LaminatedWoodAdjustFactor(ByVal woodindex As Integer, ByVal size As Single) As Single
        Dim kikaku As TaoWoodKikaku = JyusyuKikaku(woodindex)
        Return LaminatedWoodAdjustFactor(kikaku, size)

    End Function

    ''' <summary>
    ''' Returns True for exactly the standards that the kikaku overload of LaminatedWoodAdjustFactor
    ''' sends to a table: Douitu, and the Taisyou, Hitaisyou and Tokutei group.
    ''' </summary>
    Public Function LaminatedFactorTrue(ByVal kikaku As TaoWoodKikaku) As Boolean
        Select Case kikaku
            Case TaoWoodKikaku.Douitu
                Return True
            Case TaoWoodKikaku.Taisyou, TaoWoodKikaku.Hitaisyou, TaoWoodKikaku.Tokutei
                Return True
            Case Else
                Return False

        End Select

    End Function


    ''' <summary>
    ''' Douitu uses SameGradeLaminated, the Taisyou/Hitaisyou/Tokutei group uses DifferentLaminated,
    ''' and any other standard gets 1.0.
    ''' </summary>
    Public Function LaminatedWoodAdjustFactor(ByVal kikaku As TaoWoodKikaku, ByVal size As Single) As Single
        'size 最小断面の積層方向の寸法{cm}

        Select Case kikaku
            Case TaoWoodKikaku.Douitu
                LaminatedWoodAdjustFactor = SameGradeLaminated(size)
            Case TaoWoodKikaku.Taisyou, TaoWoodKikaku.Hitaisyou, TaoWoodKikaku.Tokutei
                LaminatedWoodAdjustFactor = DifferentLaminated(size)
            Case Else
                LaminatedWoodAdjustFactor = 1.0
        End Select
    End Function

    ''' <summary>
    ''' Steps down in 50-unit bands: up to 100 gives 1.0, then 0.96, 0.93, 0.9 and 0.89 up to 300,
    ''' and 0.85 beyond that. For example, 180 falls in (150, 200] and gives 0.93. A size of 0
    ''' counts as up to 100.
    ''' </summary>
    Private Function SameGradeLaminated(ByVal size As Single) As Single
        '同一グレードの集成材 表によって係数を求める
        'L が100cm 以下の場合において
        'L が100cm を超える場合は、その超える長さ10cm ごとに積層数が
        '10またはその整数倍の小数を切り捨てた数に級し、その数の応力を減じない。

        '表1の値をはみ出してしまっているものは削除し、あくまで積層数10の場合とする
        If size <= 100 Then   '100cm以下
            Return 1.0

        ElseIf 100 < size AndAlso size <= 150 Then  '150cm以下
            Return 0.96

        ElseIf 150 < size AndAlso size <= 200 Then
            Return 0.93

        ElseIf 200 < size AndAlso size <= 250 Then
            Return 0.9
        ElseIf 250 < size AndAlso size <= 300 Then
            Return 0.89
        Else

        End If
        Return 0.85

    End Function

    ''' <summary>
    ''' A size of 0 means there is no data and gives 1.0. Otherwise the factor falls from 1.13 for
    ''' sizes up to 100, through 1.0 for (250, 300], down to 0.8 above 1800. For example, 120 gives
    ''' 1.08 and 500 gives 0.96. Negative sizes fall into the up-to-100 band.
    ''' </summary>
    Private Function DifferentLaminated(ByVal size As Single) As Single
        '異なるグレードの集成材 表によって係数を求める

        If size = 0 Then    'データない場合
            DifferentLaminated = 1.0
        ElseIf size <= 100 Then   '100cm以下
            DifferentLaminated = 1.13

        ElseIf 100 < size AndAlso size <= 150 Then  '150cm以下
            DifferentLaminated = 1.08

        ElseIf 150 < size AndAlso size <= 200 Then
            DifferentLaminated = 1.05

        ElseIf 200 < size AndAlso size <= 250 Then
            DifferentLaminated = 1.02
        ElseIf 250 < size AndAlso size <= 300 Then
            DifferentLaminated = 1.0
        ElseIf 300 < size AndAlso size <= 450 Then
            DifferentLaminated = 0.96
        ElseIf 450 < size AndAlso size <= 600 Then
            DifferentLaminated = 0.96
        ElseIf 600 < size AndAlso size <= 750 Then
            DifferentLaminated = 0.91
        ElseIf 750 < size AndAlso size <= 900 Then
            DifferentLaminated = 0.89
        ElseIf 900 < size AndAlso size <= 1050 Then
            DifferentLaminated = 0.87
        ElseIf 1050 < size AndAlso size <= 1200 Then
            DifferentLaminated = 0.86
        ElseIf 1200 < size AndAlso size <= 1350 Then
            DifferentLaminated = 0.85
        ElseIf 1350 < size AndAlso size <= 1500 Then
            DifferentLaminated = 0.84

        ElseIf 1500 < size AndAlso size <= 1650 Then
            DifferentLaminated = 0.83
        ElseIf 1650 < size AndAlso size <= 1800 Then
            DifferentLaminated = 0.82
        ElseIf 1800 < size Then
            DifferentLaminated = 0.8
        Else

        End If


    End Function
#Region "部材用樹種"


    ''' <summary>
    ''' Replaces the member records: the count restarts at 0 and each line goes through the
    ''' single-line WoodBuiAdd.
    ''' </summary>
    Public Sub WoodBuiAdd(ByVal AddData() As String)
        '樹種データを追加する
        Dim i As Integer
        mBuiCount = 0
        For i = 0 To AddData.Length - 1
            WoodBuiAdd(AddData(i))
        Next

    End Sub

    ''' <summary>
    ''' The array grows by one and the record goes into the new last slot, but only for lines
    ''' WoodBuiDataCheck accepts. There is no duplicate check, so two lines for the same member are
    ''' both kept and lookups return the first.
    ''' </summary>
    Public Sub WoodBuiAdd(ByVal NewList As String)
        '樹種データを追加する

        Dim mList() As String = {}

        If WoodBuiDataCheck(NewList, mList) Then
            ReDim Preserve mWoodBui(mBuiCount)

            WoodBuiListSet(mBuiCount, mList)

            mBuiCount += 1
        End If
    End Sub

    ''' <summary>
    ''' Accepts exactly 5 or 7 comma fields, and every field except the last must be non-empty.
    ''' "a,b,c,d," passes with 5 fields, while an empty third field fails.
    ''' </summary>
    Public Function WoodBuiDataCheck(ByVal DataList As String, ByRef mList() As String) As Boolean
        If DataList = "" Then Return False
        mList = Split(DataList, ",")
        Dim length As Integer = mList.Length
        If length = 5 OrElse length = 7 Then
            For i As Integer = 1 To length - 1
                If mList(i - 1) = "" Then Return False
            Next
        Else
            Return False
        End If
        Return True
    End Function

    ''' <summary>
    ''' Enum.Parse turns field 0 into a WoodBuiNo; it accepts a member name or a number and throws
    ''' if neither matches. Fields 1 to 4 fill Name, BD, Wood and Pit, and fields 5 and 6, when
    ''' present, are not read. A BD such as "10.5x30" sets B to 10.5 and D to 30; in "10.5x30-2"
    ''' everything from "-" on is dropped first.
    ''' </summary>
    Private Sub WoodBuiListSet(ByVal Index As Integer, ByVal NewList() As String)
        '樹種リストに追加する
        If (Index >= mWoodBui.Length) Then Return
        If (Index < 0) Then Return
        mWoodBui(Index).BuiNo = [Enum].Parse(GetType(WoodBuiNo), NewList(0))
        mWoodBui(Index).Name = NewList(1)
        mWoodBui(Index).BD = NewList(2)
        mWoodBui(Index).Wood = zenteNix.taovalue.taoCInt(NewList(3))
        mWoodBui(Index).Pit = zenteNix.taovalue.taoCSng(NewList(4))
        If Not NewList(2) = "" Then
            ' IndexOf > 0 needs at least one character before the "x" (and before the "-"), so a
            ' BD that starts with the separator leaves B and D unset.
            If NewList(2).IndexOf("x") > 0 Then
                Dim blist() As String
                If NewList(2).IndexOf("-") > 0 Then
                    blist = Split(NewList(2), "-")
                    blist = Split(blist(0), "x")
                Else
                    blist = Split(NewList(2), "x")
                End If

                mWoodBui(Index).B = zenteNix.taovalue.taoCSng(blist(0))
                mWoodBui(Index).D = zenteNix.taovalue.taoCSng(blist(1))
            End If
        End If

        m_buimodify = True
    End Sub


    ''' <summary>
    ''' Returns the position in mWoodBui of the first record with that member number, or -1 when
    ''' there is none. It scans the whole array rather than stopping at mBuiCount.
    ''' </summary>
    Friend Function WoodBuiWood(ByVal buino As WoodBuiNo) As Integer
        '樹種インデックスを返す
        For i As Integer = 0 To mWoodBui.Length - 1
            If mWoodBui(i).BuiNo = buino Then Return i
        Next
        Return -1
    End Function

    ''' <summary>
    ''' Returns the first record with that member number, or Nothing when none matches. ColmB, GerdB
    ''' and BuiJyusyuName read fields from this result without checking it.
    ''' </summary>
    Friend Function BuiWoodBuiType(ByVal buino As WoodBuiNo) As WoodBuiType
        For i As Integer = 0 To mWoodBui.Length - 1
            If mWoodBui(i).BuiNo = buino Then Return mWoodBui(i)
        Next
        Return Nothing
    End Function

    ''' <summary>
    ''' Reads the text of BD before its first "x" as an integer, so "12x24" gives 12. It needs a
    ''' Bui_Hasira record whose BD contains "x".
    ''' </summary>
    Friend Function ColmB() As Integer
        '柱の長辺を得る
        Dim bui As WoodBuiType = BuiWoodBuiType(WoodBuiNo.Bui_Hasira)
        Dim bd As String = bui.BD
        Dim index As Integer = bd.IndexOf("x")
        Dim s As String = bd.Substring(0, index)
        Return CInt(s)
    End Function

    ''' <summary>
    ''' Returns the B that WoodBuiListSet parsed from the BD of the first Bui_Hari record.
    ''' </summary>
    Friend Function GerdB() As Single
        '胴差の巾を得る
        Dim bui As WoodBuiType = BuiWoodBuiType(WoodBuiNo.Bui_Hari)
        Dim b As Single = bui.B
        Return b
    End Function

    ''' <summary>
    ''' Wood numbers are one-based, so Wood 3 names species index 2. A Wood of 0 maps to index -1,
    ''' for which WoodName returns "".
    ''' </summary>
    Friend Function BuiJyusyuName(ByVal buino As WoodBuiNo) As String
        '樹種名を返す
        Dim bui As WoodBuiType = BuiWoodBuiType(buino)
        Dim woodind As Integer = bui.Wood
        Return Me.WoodName((woodind - 1))
    End Function

    Public ReadOnly Property BuiCount() As Integer
        Get
            Return mBuiCount
        End Get
    End Property

    ''' <summary>
    ''' Outside the live range it returns a new record with BuiNo -1 as a not-found marker instead
    ''' of throwing.
    ''' </summary>
    Friend ReadOnly Property WoodBui(ByVal index As Integer) As WoodBuiType
        Get
            If (index < 0) OrElse (index >= mBuiCount) Then Return New WoodBuiType With {.BuiNo = CType(-1, WoodBuiNo)}
            Return mWoodBui(index)
        End Get
    End Property


    ''' <summary>
    ''' Searches only the live records and returns a new empty record when none matches.
    ''' </summary>
    Friend Function WoodBuiTypeData(ByVal buino As WoodBuiNo) As WoodBuiType
        WoodBuiTypeData = New WoodBuiType

        For i As Integer = 0 To mBuiCount - 1
            If mWoodBui(i).BuiNo = buino Then
                WoodBuiTypeData = mWoodBui(i)
                Exit For
            End If
        Next
    End Function

    ''' <summary>
    ''' Collects the distinct Wood numbers used by the members, sorted ascending. Neda, Taruki and
    ''' Moya records add their number only while the matching g_appdata calc setting is 0. The
    ''' duplicate test runs before that filter, so a number skipped for an excluded member can still
    ''' be added by a later member. With no records the result is an empty array.
    ''' </summary>
    Friend Function BuiJyusyuIndex() As Integer()
        Dim list As New ArrayList
        Dim addflag As Boolean
        For i As Integer = 0 To mBuiCount - 1
            If Not list.Contains(mWoodBui(i).Wood) Then
                Select Case mWoodBui(i).BuiNo
                    Case WoodBuiNo.Bui_Neda
                        If g_appdata.g_nedacalc = 0 Then addflag = True Else addflag = False
                    Case WoodBuiNo.Bui_Taruki
                        If g_appdata.g_tarukicalc = 0 Then addflag = True Else addflag = False
                    Case WoodBuiNo.Bui_Moya
                        If g_appdata.g_moyacalc = 0 Then addflag = True Else addflag = False
                    Case Else
                        addflag = True
                End Select
                If addflag = True Then list.Add(mWoodBui(i).Wood)
            End If
        Next
        list.Sort()
        Dim ind(list.Count - 1) As Integer
        For i As Integer = 0 To list.Count - 1
            ind(i) = CInt(list(i))
        Next
        Return ind
    End Function


    ''' <summary>
    ''' Joins the member records with the same "=" pattern as WoodSaveData.
    ''' </summary>
    Public Function WoodBuiAllSaveData() As String

        Dim mDatas() As String
        mDatas = WoodBuiDataes()
        WoodBuiAllSaveData = Join(mDatas, vbCrLf & "=")
    End Function


    ''' <summary>
    ''' 部材用樹種ファイルの保存データ
    ''' </summary>
    ''' <returns></returns>
    Public Function WoodBuiDataes() As String()
        ' When mBuiCount is 0, datcount is -1 and an empty array is returned.
        Dim datcount As Integer = mBuiCount - 1
        Dim mDatas(datcount) As String
        For i As Integer = 0 To datcount
            mDatas(i) = mWoodBui(i).SaveData
        Next
        Return mDatas
    End Function

    Public Property BuiModify() As Boolean
        '樹種が更新されているか
        Get
            Return m_buimodify
        End Get
        Set(ByVal value As Boolean)
            m_buimodify = value
        End Set
    End Property

#End Region

    ''' <summary>
    ''' A new array of eleven fixed values is built on every call, so changes to the returned array
    ''' do not affect later calls.
    ''' </summary>
    Public Function AriQareaList() As Single()
        Dim jgm As Single() = {54.64, 64.34, 74.97, 74.94, 102.12, 130.16, 158.76, 142.89, 170.7, 198.97, 227.6}
        Return jgm
    End Function

    ''' <summary>
    ''' NewInit repeats these field resets and also creates the empty member array; both tables
    ''' start empty and unmodified.
    ''' </summary>
    Public Sub New()
        mWoodName = {}
        mWoodCount = 0
        mBuiCount = 0
        m_woodmodify = False
        m_buimodify = False
        NewInit()
    End Sub
    Private Sub NewInit()
        mWoodCount = 0
        mWoodName = {}
        mBuiCount = 0
        mWoodBui = {}

        m_woodmodify = False
        m_buimodify = False
    End Sub

    ''' <summary>
    ''' Reads the text with TaoSiyouFileDataRead and passes each CrLf-separated line to WoodAdd, so
    ''' any line that fails WoodDataCheck is skipped. An empty result leaves both tables empty.
    ''' Because WoodListSet marks changes, WoodModify is True afterwards if any line was stored.
    ''' </summary>
    Public Sub New(ByVal filename As String)
        mWoodName = {}
        mWoodCount = 0
        mBuiCount = 0
        m_woodmodify = False
        m_buimodify = False
        NewInit()
        Dim list As String = taowooddata.TaoSiyouFileDataRead(filename)
        If list = "" Then Exit Sub
        Dim aryList() As String = Split(list, vbCrLf)
        If aryList.Length > 0 Then
            Me.WoodAdd(aryList)
        End If
    End Sub

    ''' <summary>
    ''' Follows the same loading path as the file constructor, using lines already in memory.
    ''' </summary>
    Public Sub New(ByVal list() As String)

        mWoodName = {}
        mWoodCount = 0
        mBuiCount = 0
        m_woodmodify = False
        m_buimodify = False
        NewInit()
        If list.Length > 0 Then
            Me.WoodAdd(list)
        End If

    End Sub



#Region "オブジェクトの破棄"

    ''' <summary>
    ''' Guard for Dispose(Boolean); it is set on every call, whether or not disposing is True.
    ''' </summary>
    Private disposedValue As Boolean = False        ' 重複する呼び出しを検出するには
    '*********************************************************************
    ' Protected Sub Dispose(ByVal disposing As Boolean)　関数
    '
    '   機能：　オブジェクトの破棄
    '
    '   値    ：  disposing -- 明示的に呼び出されたとき True
    '
    '   備考 ： MyBase.Dispose()　を呼んではならない（エラーになる）
    '***********************************************************************
    Protected Overridable Sub Dispose(ByVal disposing As Boolean)
        ' Neither branch releases any field or resource; the method only records that disposal has
        ' happened.
        If Not Me.disposedValue Then
            If disposing Then
            End If

        End If
        Me.disposedValue = True
    End Sub

#Region " IDisposable Support "
    '*********************************************************************
    ' Public Sub Dispose() Implements IDisposable.Dispose　関数
    '
    '   機能：　オブジェクトの破棄
    '
    '***********************************************************************
    Public Sub Dispose() Implements IDisposable.Dispose
        ' このコードを変更しないでください。クリーンアップ コードを上の Dispose(ByVal disposing As Boolean) に記述します。
        Dispose(True)
    End Sub
#End Region
#End Region


End Class
