' Merges user-edited foundation rows into the computed `m_nunodata` and `m_betadata` tables, keeps
' lookup lists of widths and hensin values, and turns the foundation settings into keyed text
' lines and back. A custom row is matched to a computed row by joining a fixed number of leading
' comma fields with spaces and comparing the two strings, and `Option Compare Text` makes those
' comparisons ignore case. The section setters write globals by position and then call
' `KisoTypeGerdSet`. `BetaOne` writes the totals it computes back into the mat panel it prints.
' Each `…Set` reader takes the same field order that its matching `…Data` writer produces.
Option Compare Text
Imports dorlenex.dorlenex
Imports zenteNix.taostring
Imports zenteNix.taovalue
Imports DORLENEX.dorlenexprint
Partial Public Class clskiso
    Implements IDisposable

    ''' <summary>
    ''' Applies every `CustomNuno` entry whose first five fields equal those of the computed row it
    ''' names. Field 0 is a 1-based row number, and fields 6, 7 and 8 hold width, based and hensin.
    ''' Example: "3,…" is checked against `m_nunodata(2)`.
    ''' </summary>
    Private Sub Custom2Nuno()
        Dim li As Integer
        Dim arr() As String
        Dim head() As String
        Dim str As String
        Dim index As Integer
        Dim nuno As NunoKiso
        Dim nunocalc() As String
        Dim str2 As String
        For li = 0 To CustomNuno.Length - 1
            arr = Split(CustomNuno(li), ",")
            head = arr
            ' `ReDim Preserve` gives `head` a new five-slot array, so `arr` still holds fields 6–8
            ' for the assignments below.
            ReDim Preserve head(4)
            str = Join(head)
            index = CInt(head(0))
            nuno = m_nunodata(index - 1)
            nunocalc = Split(nuno.ListViewData, ",")
            ReDim Preserve nunocalc(4)
            str2 = Join(nunocalc)
            If str = str2 Then
                index -= 1
                m_nunodata(index).width = taoCSng(arr(6))
                ' Area is recomputed from the new width, as `length * width / 1000` with three
                ' digits kept by `To45Adust`. Example: length 4000 and width 450 give 1800.
                m_nunodata(index).area = To45Adust(m_nunodata(index).length * m_nunodata(index).width / 1000, 3)
                m_nunodata(index).based = taoCSng(arr(7))
                m_nunodata(index).hensin = taoCSng(arr(8))
                ' Each row index is recorded once, even when several custom entries hit the same
                ' row.
                If Not customNunoList.Contains(index) Then
                    customNunoList.Add(index)
                End If
            End If
        Next
    End Sub
    ''' <summary>
    ''' Gathers the distinct positive widths of rows whose hensin is 0, in first-seen order, and
    ''' maps each one through `NunoRatioMaxIndex`. If no row qualifies, `count` is 0 and `Dim
    ''' arr(-1)` yields an empty array.
    ''' </summary>
    Friend Function NunoWidthIndex() As Integer()
        Dim widthlist As New ArrayList
        Dim width As Single
        Dim count As Integer
        For li As Integer = 0 To m_nunodata.Length - 1
            width = m_nunodata(li).width
            If m_nunodata(li).hensin = 0 AndAlso width > 0 Then
                ' `ArrayList.Contains` compares the boxed `Single` values exactly, so 0.45 and
                ' 0.450001 count as two widths.
                If Not widthlist.Contains(width) Then
                    widthlist.Add(width)
                End If
            End If
        Next
        count = widthlist.Count
        Dim arr(count - 1) As Integer
        For li As Integer = 0 To count - 1
            width = CSng(widthlist(li))
            arr(li) = NunoRatioMaxIndex(width)
        Next
        Return arr
    End Function
    ''' <summary>
    ''' Works like `Custom2Nuno` but leaves area and `customNunoList` alone. It returns the 0-based
    ''' indices it updated, with repeats if one row is matched twice.
    ''' </summary>
    Friend Function CustomNuno2NunoKiso(Optional ByVal all As Boolean = True) As ArrayList
        Dim customc As New ArrayList
        Dim li As Integer
        Dim arr() As String
        Dim head() As String
        Dim str As String
        Dim index As Integer
        Dim nuno As NunoKiso
        Dim nunocalc() As String
        Dim str2 As String
        Dim flag As Boolean
        For li = 0 To CustomNuno.Length - 1
            arr = Split(CustomNuno(li), ",")
            If Not all Then
                ' This is a string test under text comparison, so "0.0" counts as non-zero and its
                ' row is kept when `all` is False.
                If arr(8) <> "0" Then
                    flag = True
                Else
                    flag = False
                End If
            Else
                flag = True
            End If
            If flag Then

                head = arr
                ReDim Preserve head(4)
                str = Join(head)

                index = CInt(head(0))
                nuno = m_nunodata(index - 1)
                nunocalc = Split(nuno.ListViewData, ",")
                ReDim Preserve nunocalc(4)
                str2 = Join(nunocalc)
                If str = str2 Then
                    index -= 1
                    m_nunodata(index).width = taoCSng(arr(6))
                    m_nunodata(index).based = taoCSng(arr(7))
                    m_nunodata(index).hensin = taoCSng(arr(8))
                    customc.Add(index)
                End If
            End If
        Next
        Return customc
    End Function

    ''' <summary>
    ''' `index` is 0-based while field 0 of a custom entry is 1-based, hence the `- 1`. It returns
    ''' field 8 of the first matching entry, or 0 when none matches.
    ''' </summary>
    Friend Function HensinValue(ByVal index As Integer) As Single
        Dim arr() As String
        For li As Integer = 0 To m_CustomNuno.Length - 1
            arr = Split(m_CustomNuno(li), ",")
            If index = CInt(arr(0)) - 1 Then
                Return taoCSng(arr(8))
            End If
        Next
        Return 0.0
    End Function
    ''' <summary>
    ''' Reads `d` by position: b, d, t, f, h, gmh and, optionally, gh. With only six values, gh is
    ''' derived from the other dimensions. Example: h 0.4, f 0.15 and d 0.05 give gh 0.6.
    ''' </summary>
    Friend Sub NunoSectionSet(ByVal d() As String)
        Dim maxindex As Integer = d.Length - 1
        Dim v As Single
        For li As Integer = 0 To maxindex
            v = CSng(d(li))
            Select Case li
                Case 0
                    If g_nunob <> v Then
                        g_nunob = v
                    End If
                Case 1
                    If g_nunod <> v Then
                        g_nunod = v
                    End If
                Case 2
                    If g_nunot <> v Then
                        g_nunot = v
                    End If
                Case 3
                    If g_nunof <> v Then
                        g_nunof = v
                    End If
                Case 4
                    If g_nunoh <> v Then
                        g_nunoh = v
                    End If
                Case 5
                    If g_nunogmh <> v Then
                        g_nunogmh = v
                    End If
                    ' When a seventh value is present, case 6 runs after this and its value
                    ' replaces the derived gh.
                    If maxindex = 5 Then '布基礎は立ち上り寸法より自動計算
                        If g_nunogh <> g_nunoh + g_nunof + g_nunod Then
                            g_nunogh = g_nunoh + g_nunof + g_nunod
                        End If
                    End If
                Case 6
                    If g_nunogh <> v Then
                        g_nunogh = v
                    End If

            End Select
        Next
        ' Runs once after all positions are read, so it sees the complete set of dimensions.
        KisoTypeGerdSet(1)
    End Sub

    Friend Property CustomNuno As String()
        Get
            Return m_CustomNuno
        End Get
        Set(value As String())
            m_CustomNuno = value
        End Set
    End Property
    Friend Property NunoWidthList As String()
        Get
            Return m_nunowidth
        End Get
        Set(value As String())
            ' The array is stored first, so each lookup in `NunoWidthListAdd` searches the
            ' incoming entries. Each entry is "index,width". Entries appended during the loop are
            ' not visited, because the loop bound is fixed at `value.Length`.
            m_nunowidth = value
            Dim arr() As String
            Dim width As Single
            Dim index As Integer
            For li As Integer = 0 To value.Length - 1
                arr = Split(value(li), ",")
                width = CSng(arr(1))
                index = CInt(arr(0))
                NunoWidthListAdd(width, index)
            Next
        End Set
    End Property
    ''' <summary>
    ''' Looks up the first stored position holding this width. When that position differs from
    ''' `index` (including -1 for an unknown width), it appends "index,width" and returns the new
    ''' position. Example: with `{"0,0.45"}`, adding (0.6, 2) finds -1, appends at position 1 and
    ''' returns 1.
    ''' </summary>
    Friend Function NunoWidthListAdd(ByVal width As Single, ByVal index As Integer) As Integer
        Dim chidx As Integer = NunoWidthIndex(width)
        If chidx < 0 Then

        End If
        ' The comparison is between a position in `m_nunowidth` and the index number passed in,
        ' not the index stored in the entry.
        If chidx <> index Then
            Dim c As Integer
            c = m_nunowidth.Length
            ReDim Preserve m_nunowidth(c)
            m_nunowidth(c) = index.ToString & "," & width.ToString
            Return c
        Else

        End If
    End Function
    ''' <summary>
    ''' Parses the second field of each entry with `CSng` and returns the first exact match.
    ''' `ToString` and `CSng` both follow the current culture, so values written by
    ''' `NunoWidthListAdd` parse back.
    ''' </summary>
    Friend Function NunoWidthIndex(ByVal width As Single) As Integer
        Dim or_width As Single
        Dim sp() As String
        For li As Integer = 0 To m_nunowidth.Length - 1
            sp = Split(m_nunowidth(li), ",")
            or_width = CSng(sp(1))
            If or_width = width Then
                Return li
            End If
        Next
        Return -1
    End Function
    Friend Property NunoHensinList As String()
        Get
            Return m_nunohensin
        End Get
        Set(value As String())
            ' Same pattern as `NunoWidthList`, with entries of the form "index,hensin".
            m_nunohensin = value
            Dim arr() As String
            Dim hensin As Single
            Dim index As Integer
            For li As Integer = 0 To value.Length - 1
                arr = Split(value(li), ",")
                index = CInt(arr(0))
                hensin = CSng(arr(1))
                NunoHensinListAdd(hensin, index)
            Next
        End Set
    End Property
    Friend Function NunoHensinListAdd(ByVal hensin As Single, ByVal index As Integer) As Integer
        Dim chidx As Integer = NunoHensinIndex(hensin)
        If chidx < 0 Then

        End If
        If chidx <> index Then
            Dim c As Integer
            c = m_nunohensin.Length
            ReDim Preserve m_nunohensin(c)
            m_nunohensin(c) = index.ToString & "," & hensin.ToString
            ' Besides extending the list, this writes the hensin into the row itself, so `index`
            ' must be a valid 0-based position in `m_nunodata`.
            m_nunodata(index).hensin = hensin
            Return c
        Else

        End If
    End Function
    ''' <summary>
    ''' Returns the first position whose stored hensin equals the argument exactly, or -1.
    ''' </summary>
    Friend Function NunoHensinIndex(ByVal hensin As Single) As Integer
        Dim or_hensin As Single
        Dim sp() As String
        For li As Integer = 0 To m_nunohensin.Length - 1
            sp = Split(m_nunohensin(li), ",")
            or_hensin = CSng(sp(1))
            If or_hensin = hensin Then
                Return li
            End If
        Next
        Return -1
    End Function
    ''' <summary>
    ''' Builds one block per mat panel, labeled FS1, FS2 and so on, joined by CRLF. The result is
    ''' passed to `StringCut` with a character count that `taoStringWidthLength` derives from the
    ''' printable width less 5.
    ''' </summary>
    Friend Function FeBeta() As String
        Dim maxindex As Integer
        Dim str() As String

        Dim lc As Single
        Dim len As Integer

        maxindex = m_betadata.Length - 1
        ReDim str(maxindex)
        lc = g_print.tao_PrintableWidth - 5
        len = g_print.taoStringWidthLength(lc)
        For li As Integer = 0 To maxindex
            str(li) = "FS" & (li + 1).ToString & "："
            str(li) &= BetaOne(m_betadata(li))
        Next
        ' Join of no panels gives Nothing, which StringCut cannot take.
        Return StringCut(Join(str, vbCrLf) & "", len, " + ")
    End Function
    ''' <summary>
    ''' Passed `ByRef`, so the totals stored into `glweigp1`, `glweistress` and `ratio` land in the
    ''' `m_betadata` element given by the caller. Example: column loads 40 and 20, alpha 1.1, fgw1 5
    ''' and fgw2 2 give W = 66 + 7 = 73. With area 20 that is 3.65, and against fe' 20 the ratio is
    ''' 0.1825, printed with "&lt;".
    ''' </summary>
    Private Function BetaOne(ByRef beta As BetaKiso) As String
        Dim betastr As String
        Dim kikan As String
        Dim form As String

        form = "0.000"
        betastr = "[ " & beta.xjiku1 & "-" & beta.yjiku1 & " } -- "
        betastr &= "[ " & beta.xjiku2 & "-" & beta.yjiku2 & " }"
        betastr &= "　　Lx =" & beta.width.ToString(form) & "　Ly =" & beta.height.ToString(form) & vbCrLf
        Dim plen As Single = 0

        Dim plen2 As Single = 0
        Dim fgw1 As Single
        Dim fgw2 As Single
        Dim len As Single
        Dim allweight As Single
        Dim col As ArrayList
        Dim fenbun As Single
        Dim sep As Single

        ' `kikan` starts empty before it goes to `LineColumData`. After a positive total, whatever
        ' text `kikan` then holds is printed.
        kikan = ""
        col = beta.columlist(0)
        len = LineColumData(col, VloadType.GP1LOAD, kikan, False, True)
        ' Only a positive total is counted and printed; otherwise `plen` stays 0.
        If len > 0 Then
            plen = len
            betastr &= "非境界線上柱軸力：" & kikan & vbCrLf
        End If
        If beta.fglen1.Count > 0 Then
            betastr &= "　立上り部分自重："
            ' Braces are added only when more than one length is summed.
            If beta.fglen1.Count > 1 Then
                kikan = "{" & ArrayList2String(beta.fglen1, " + ") & "}"
            Else
                kikan = ArrayList2String(beta.fglen1, " + ")
            End If
            kikan &= " * " & g_betafgwei.ToString("0.000")
            fgw1 = beta.fgweight1
            kikan &= " = " & fgw1.ToString("0.000") & vbCrLf
            betastr &= kikan
        End If

        ' Element 1 of `columlist` is read with the first Boolean set to True, and its total goes
        ' to `plen2`.
        col = beta.columlist(1)
        len = LineColumData(col, VloadType.GP1LOAD, kikan, True, True)
        If len > 0 Then
            plen2 = len
            betastr &= "境界線上柱軸力：" & kikan & vbCrLf
        End If
        If beta.fglen2.Count > 0 Then
            betastr &= "　立上り部分自重："
            If beta.fglen2.Count > 1 Then
                kikan = "{" & ArrayList2String(beta.fglen2, " + ") & "}"
            Else
                kikan = ArrayList2String(beta.fglen2, " + ")
            End If
            kikan &= " * " & g_betafgwei.ToString("0.000")
            fgw2 = beta.fgweight2
            kikan &= " / 2 = " & fgw2.ToString("0.000") & vbCrLf
            betastr &= kikan
        End If
        ' Both self-weights are always added; when a panel has none, they are 0 from their
        ' declarations.
        allweight = (plen + plen2) * g_kisofalph + fgw1 + fgw2
        beta.glweigp1 = allweight
        betastr &= "W = (" & plen.ToString("0.000") & " + " & plen2.ToString("0.000") & ") * "
        betastr &= g_kisofalph.ToString("0.0")
        ' A self-weight term is shown in the printed formula only when it is positive, so zeros
        ' leave no "+ 0.000".
        If fgw1 > 0 Then
            betastr &= " + " & fgw1.ToString("0.000")
        End If
        If fgw2 > 0 Then
            betastr &= " + " & fgw2.ToString("0.000")
        End If
        betastr &= " = "
        betastr &= allweight.ToString("0.000") & " kN" & vbCrLf
        betastr &= "σe = " & allweight.ToString("0.000") & " / " & beta.width.ToString("0.000") & " / " & beta.height.ToString("0.000") & " = "
        ' The stress is divided by `beta.area`, and that quotient is what gets stored and
        ' compared.
        len = allweight / beta.area
        beta.glweistress = len
        betastr &= len.ToString("0.00") & " kN/㎡"
        fenbun = BetaValideFe
        sep = len / fenbun
        ' A ratio of exactly 1 prints ">".
        If sep < 1 Then
            betastr &= " < "
        Else
            betastr &= " > "
        End If
        beta.ratio = sep
        betastr &= "fe' = " & fenbun.ToString("0.00") & " kN/㎡" & vbCrLf


        Return betastr
    End Function
    ''' <summary>
    ''' `index` is 0-based. `sk` is passed to `BetaStress` with its default value, and the stress
    ''' text is appended after the panel text from `BetaOne`.
    ''' </summary>
    Friend Function BetaOneAns(ByVal index As Integer) As String
        Dim betastr As String
        If index > m_betadata.Length Then
            Return ""
        End If
        betastr = "FS" & (index + 1).ToString & "："
        betastr &= BetaOne(m_betadata(index))
        Dim sk As clsslab.SlabStress
        betastr &= BetaStress(index, sk)
        Return betastr
    End Function
    ''' <summary>
    ''' Reads `d` by position: gl, d, gb, gh, fh, b, gmh and, optionally, gerdh.
    ''' `BetaSectionSaveData` writes only the first seven values, so a saved file reloads through
    ''' the derived branch below.
    ''' </summary>
    Friend Sub BetaSectionSet(ByVal d() As String)
        Dim maxindex As Integer = d.Length - 1
        Dim v As Single
        For li As Integer = 0 To maxindex
            v = CSng(d(li))
            Select Case li
                Case 0
                    If g_betagl <> v Then
                        g_betagl = v
                    End If
                Case 1
                    If g_betad <> v Then
                        g_betad = v
                    End If
                Case 2
                    If g_betagb <> v Then
                        g_betagb = v
                    End If
                Case 3
                    If g_betagh <> v Then
                        g_betagh = v
                    End If
                Case 4
                    If g_betafh <> v Then
                        g_betafh = v
                    End If
                Case 5
                    If g_betab <> v Then
                        g_betab = v
                    End If
                Case 6
                    If g_betagmh <> v Then
                        g_betagmh = v
                    End If
                    ' With seven values, gerdh becomes gl + fh. Example: 0.4 + 0.15 gives 0.55. An
                    ' eighth value replaces this result in case 7.
                    If maxindex = 6 Then
                        If g_betagerdh <> g_betagl + g_betafh Then
                            g_betagerdh = g_betagl + g_betafh
                        End If
                    End If
                Case 7
                    If g_betagerdh <> v Then
                        g_betagerdh = v
                    End If
            End Select
        Next
        KisoTypeGerdSet(2)
    End Sub
    Friend Property CustomBeta As String()
        Get
            Return m_CustomBeta
        End Get
        Set(value As String())
            m_CustomBeta = value
        End Set
    End Property
    ''' <summary>
    ''' Compares the first eight fields of the computed panel row with each `m_CustomBeta` entry.
    ''' For the first entry that matches, it returns whether field 8 differs as text, so "1" against
    ''' "1.0" gives True. It returns False when no entry matches.
    ''' </summary>
    Friend Function CustomBetaTrue(ByVal index As Integer) As Boolean
        Dim dialog As Boolean = False
        'vt 差分有効
        Dim customitem() As String
        Dim vtstring As String
        Dim dt As String = m_betadata(index).ListViewData
        Dim arr() As String = Split(dt, ",")
        vtstring = arr(8)
        ' Field 8 is read before the truncation, because `ReDim Preserve` drops it from `arr`.
        ReDim Preserve arr(7)
        Dim str1 As String = Join(arr)
        Dim id As String
        For li As Integer = 0 To m_CustomBeta.Length - 1
            customitem = Split(m_CustomBeta(li), ",")
            id = customitem(8)
            ReDim Preserve customitem(7)
            If str1 = Join(customitem) Then
                dialog = vtstring <> id
                Exit For
            End If
        Next
        Return dialog
    End Function

    ''' <summary>
    ''' Needs both `posindex` and `posindex + 1` inside `pos`. It gives text like "(X1 , Y2) - (X3 ,
    ''' Y2)" from the axis-name lookups.
    ''' </summary>
    Private Function SpanName(ByVal pos() As PointF, ByVal posindex As Integer) As String
        Dim str As String
        str = "(" & JikuNameX(pos(posindex).X) & " , "
        str &= JikuNameY(pos(posindex).Y) & ") - "
        str &= "(" & JikuNameX(pos(posindex + 1).X) & " , "
        str &= JikuNameY(pos(posindex + 1).Y) & ")"
        Return str
    End Function
    ''' <summary>
    ''' Q = fe·base·L·1000/2, and the allowable Qa = fs·gb·(gh·1000 − 70)·7/8, each passed through
    ''' `To45Adust` with 0 digits. Example: fe 20, base 0.5 and L 3 give Q = 15000. fs 0.7, gb 150
    ''' and gh 0.6 give 48693.75 before adjustment. `ratio` goes on to `MomentShear` together with
    ''' both values.
    ''' </summary>
    Friend Function NejiriShearMax(ByVal fe As Single, ByVal base As Single, ByVal L As Single, ByVal gb As Single, ByVal gh As Single, ByVal fs As Single, ByVal mo As Single, ByVal allowmo As Single, ByRef ratio As Single) As String

        Dim q As Single
        Dim min As String
        q = fe * base * L * 1000 / 2 '最大せん断力'計算値
        q = To45Adust(q, 0)
        min = "Q = " & (fe * 1000).ToString & " * " & base.ToString("0.000")
        min &= " * " & L.ToString("0.000") & " / 2 = " & q.ToString & " N"
        Dim str As String = "長期せん断力最大値　　"
        str = str & min & vbCrLf
        Dim b As Single = gh * 1000
        Dim Qa As Single '地中梁'許容せん断力
        Qa = fs * gb * (b - 70) * 7 / 8
        Qa = To45Adust(Qa, 0)
        min = "Qa = " & fs.ToString & " * " & gb.ToString & " * "
        min &= "(" & b.ToString & " - 70) * 7 / 8 = " & Qa.ToString & " N"
        str = str & "　地中梁許容せん断力　　"
        str = str & min & vbCrLf
        str &= MomentShear(mo, allowmo, q, Qa, ratio)
        Return str
    End Function
    ''' <summary>
    ''' The positions match `KisoCalcData`: eleven numbers, then the comment text at 11 and the
    ''' short-term flag at 12.
    ''' </summary>
    Friend Sub KisoCalcSet(ByVal d() As String)
        Dim ev As String
        For li As Integer = 0 To d.Length - 1
            ev = d(li)
            Select Case li
                Case 0
                    g_kisohensin = taoCInt(ev)
                Case 1
                    g_kisohensine = CSng(ev)
                Case 2
                    g_kisotmcheck = taoCInt(ev)
                Case 3
                    g_kisotmspan = CSng(ev)
                Case 4
                    g_kisovtcheck = taoCInt(ev)
                Case 5
                    g_kisoweicheck = taoCInt(ev)
                Case 6
                    g_kisowccheck = taoCInt(ev)
                Case 7
                    g_kisowcwei = CSng(ev)
                Case 8
                    g_kisofalph = CSng(ev)
                Case 9
                    g_kiso1fcheck = taoCInt(ev)
                Case 10
                    g_kiso1fwei = CSng(ev)
                Case 11
                    g_kisocomment = ev
                Case 12
                    g_kisoshortfe = taoCInt(ev)
                    ' Position 12 is read after position 2, so a zero here overrides any tm check
                    ' loaded earlier.
                    If g_kisoshortfe = 0 Then
                        g_kisotmcheck = 0
                    End If
            End Select

        Next

    End Sub
    ''' <summary>
    ''' Flags and values are stored together as `Single`, followed by the comment and the short-term
    ''' flag. The field order must stay in step with `KisoCalcSet`.
    ''' </summary>
    Friend Function KisoCalcData() As String
        Dim [single] As Single() = {g_kisohensin, g_kisohensine, g_kisotmcheck, g_kisotmspan, g_kisovtcheck,
                g_kisoweicheck, g_kisowccheck, g_kisowcwei, g_kisofalph, g_kiso1fcheck, g_kiso1fwei}
        Dim str As String = SingleArr2String([single], ",")
        str = "KISOCALC=" & str & "," & g_kisocomment & "," & g_kisoshortfe.ToString & vbCrLf
        Return str
    End Function
    ''' <summary>
    ''' Type indices 1–3 have names; any other value gives an empty string.
    ''' </summary>
    Friend ReadOnly Property KisoTypeName As String
        Get
            Select Case g_kisotypeindex
                Case 1
                    Return "鉄筋コンクリート造　布基礎"
                Case 2
                    Return "鉄筋コンクリート造　ベタ基礎"
                Case 3
                    Return "鉄筋コンクリート造　防湿ベタ基礎"
            End Select
            Return ""
        End Get
    End Property
    ''' <summary>
    ''' Reads the fields that `KisoTypeData` writes. `g_kisofalph` is also set by `KisoCalcSet` at
    ''' position 8, so whichever load runs last decides it.
    ''' </summary>
    Friend Sub KisoTypeSet(ByVal d() As String)
        Dim ev As String
        For li As Integer = 0 To d.Length - 1
            ev = d(li)
            Select Case li
                Case 0
                    g_kisotypeindex = taoCInt(ev)
                Case 1
                    g_kisofindex = taoCInt(ev)
                Case 2
                    g_kisofalph = CSng(ev)

            End Select
        Next

    End Sub
    ''' <summary>
    ''' Positions match `KisoConBarData`; entries after the second are ignored.
    ''' </summary>
    Friend Sub KisoConBarSet(ByVal d() As String)
        For li As Integer = 0 To d.Length - 1
            Select Case li
                Case 0
                    g_concretindex = taoCInt(d(li))
                Case 1
                    g_barindex = taoCInt(d(li))
            End Select
        Next
    End Sub
    ''' <summary>
    ''' Positions match `KisoBarData`: fg bar, base bar, shear bar.
    ''' </summary>
    Friend Sub KisoBarSet(ByVal d() As String)
        Dim ev As String
        For li As Integer = 0 To d.Length - 1
            ev = d(li)
            Select Case li
                Case 0
                    g_fgbarindex = taoCInt(ev)
                Case 1
                    g_basebarindex = taoCInt(ev)
                Case 2
                    g_shearbarindex = taoCInt(ev)
            End Select
        Next
    End Sub
    ''' <summary>
    ''' Concatenates the keyed lines in this fixed order: KISO, KISODIM, KISODIMBETA, KISOCS,
    ''' BARINDEX. Each builder ends its line with CRLF.
    ''' </summary>
    Friend Function KisoDimentionData() As String
        Dim ret As String = ""
        Dim str As String
        str = KisoTypeData()
        If str <> "" Then
            ret &= str
        End If
        str = NunoSectionSaveData()
        If str <> "" Then
            ret &= str
        End If
        str = BetaSectionSaveData()
        If str <> "" Then
            ret &= str
        End If
        str = KisoConBarData()
        If str <> "" Then
            ret &= str
        End If
        str = KisoBarData()
        If str <> "" Then
            ret &= str
        End If
        Return ret
    End Function
    ''' <summary>
    ''' Writes all seven nuno values including gh, so on reload `NunoSectionSet` takes the stored gh
    ''' rather than deriving it.
    ''' </summary>
    Private Function NunoSectionSaveData() As String

        Dim [single] As Single() = {g_nunob, g_nunod, g_nunot, g_nunof, g_nunoh,
                g_nunogmh, g_nunogh}

        Dim str As String = SingleArr2String([single], ",")
        str = "KISODIM=" & str & vbCrLf
        Return str
    End Function
    Private Function BetaSectionSaveData() As String
        Dim [single] As Single() = {g_betagl, g_betad, g_betagb, g_betagh, g_betafh,
                g_betab, g_betagmh}
        Dim str As String = SingleArr2String([single], ",")
        str = "KISODIMBETA=" & str & vbCrLf
        Return str
    End Function
    Private Function KisoTypeData() As String
        Dim [single] As Single() = {g_kisotypeindex, g_kisofindex, g_kisofalph}
        Dim str As String = SingleArr2String([single], ",")
        str = "KISO=" & str & vbCrLf
        Return str
    End Function
    Private Function KisoConBarData() As String
        Dim str As String() = {g_concretindex.ToString, g_barindex.ToString}
        Dim AA As String = Join(str, ",")
        AA = "KISOCS=" & AA & vbCrLf
        Return AA
    End Function
    Private Function KisoBarData() As String
        Dim str As String() = {g_fgbarindex.ToString, g_basebarindex.ToString,
                g_shearbarindex.ToString}
        Dim AA As String = Join(str, ",")
        AA = "BARINDEX=" & AA & vbCrLf
        Return AA
    End Function
    ''' <summary>
    ''' Prints the title if one is given, then the bearing-capacity name chosen by the 1-based
    ''' `g_kisofindex`, then the type. Next it draws type 1 with the nuno routines and every other
    ''' type with the beta routines, starting at the Y position captured after the headings. The
    ''' weight formula text comes last.
    ''' </summary>
    Friend Function KisoFeTypeOut(ByVal title As String) As Single
        Dim str As String
        Dim Sx As Single
        If title <> "" Then
            g_print.TAO_String(title, 5)
            g_print.taoCurrentYadd(3)
        End If
        str = "許容地耐力度："
        str &= m_kisof(g_kisofindex - 1).Name
        g_print.TAO_String(str, 5)
        g_print.taoCurrentYadd(3)
        str = "基礎形式：" & g_kisotype
        g_print.TAO_String(str, 5)
        g_print.taoCurrentYadd(5)
        Sx = g_print.tao_CurrentY
        If g_kisotypeindex = 1 Then
            NunoKisoDraw(Sx)
        Else
            BetaKisoDraw(Sx)
        End If
        str = "基礎重量" & vbCrLf
        Dim ekisu As String

        If g_kisotypeindex = 1 Then
            ekisu = NunoValideFeSiki()
        Else
            ekisu = BetaValideFeSiki()
            ' Only the non-type-1 path adds `g_betaweisiki` under the weight heading.
            str &= g_betaweisiki
        End If
        g_print.TAO_String(str, 5)
        g_print.taoCurrentYadd(5)
        g_print.TAO_String(ekisu, 5)


    End Function
    Friend Property CustomVt As String()
        Get
            Return m_CustomVt
        End Get
        Set(value As String())
            m_CustomVt = value
        End Set
    End Property

    ''' <summary>
    ''' True when any of the three custom arrays has entries; all three must be non-Nothing.
    ''' </summary>
    Friend ReadOnly Property CustomSave As Boolean
        Get
            Dim bb As Boolean = m_CustomNuno.Length > 0
            bb = bb Or m_CustomBeta.Length > 0
            bb = bb Or m_CustomVt.Length > 0
            Return bb
        End Get
    End Property
    ''' <summary>
    ''' Shifts the later items left over `delindex` and then drops the last slot. Example:
    ''' {"a","b","c"} with index 1 becomes {"a","c","c"} and then {"a","c"}. The shift changes the
    ''' caller's array, while the shorter result is a new array.
    ''' </summary>
    Friend Function StringArrayRemove(ByVal target() As String, ByVal delindex As Integer) As String()
        Array.Copy(target, delindex + 1, target, delindex, target.Length - delindex - 1)
        ReDim Preserve target(target.Length - 2)
        Return target
    End Function
    Friend Function HensinKisoCount() As Integer
        Return m_nunohensin.Length
    End Function
    ''' <summary>
    ''' Returns the indices from `customNunoList` whose row currently has a non-zero hensin, in list
    ''' order, or an empty array when there are none.
    ''' </summary>
    Friend Function HensinNunoIndex() As Integer()
        Dim arr() As Integer = New Integer() {}
        Dim count As Integer = 0
        Dim index As Integer
        For li As Integer = 0 To customNunoList.Count - 1
            index = CInt(customNunoList(li))
            If m_nunodata(index).hensin <> 0 Then
                ReDim Preserve arr(count)
                arr(count) = index
                count += 1
            End If
        Next
        Return arr
    End Function

    Public Structure KisoGerd
        ''' <summary>中央部</summary>
        Public gerdb As Single
        ''' <summary>側面部</summary>
        Public gerdh As Single
        ''' <summary>側面部曲げ幅</summary>
        Public bendh As Single
    End Structure
    ''' <summary>
    ''' `ToString` yields six comma fields, with the length formatted to three decimals.
    ''' </summary>
    Public Structure FgData
        Public gno As Integer
        Public pos1 As PointF
        Public pos2 As PointF
        Public xjiku1 As String
        Public yjiku1 As String
        Public xjiku2 As String
        Public yjiku2 As String
        Public length As Single
        Public columlist As ArrayList

        Public Overrides Function ToString() As String
            Dim arr() As String
            arr = {gno.ToString, xjiku1, yjiku1, xjiku2, yjiku2, length.ToString("0.000")}
            Return Join(arr, ",")
        End Function

    End Structure
    Public Structure ColmData

        Public len As Single        '助数
        Public width As Single      '柱幅
        ''' <summary>重量 kN</summary>
        Public gp As Single         'GL上　重量　単位　kN
        ''' <summary>重量 kN</summary>
        Public gp7s As Single         '7S時の重量　単位　kN
        ''' <summary>重量 kN</summary>
        Public gps As Single         '基礎梁間重量　単位　kN
        ''' <summary>戻り値 X方向寄与幅</summary>
        Public gpx1 As Single         '戻り値 X方向寄与幅
        ''' <summary>戻り値 X方向寄与幅</summary>
        Public gpx2 As Single         '戻り値 X方向寄与幅
        ''' <summary>戻り値 Y方向寄与幅</summary>
        Public gpy1 As Single         '戻り値 Y方向寄与幅
        ''' <summary>戻り値 Y方向寄与幅</summary>
        Public gpy2 As Single         '戻り値 Y方向寄与幅
    End Structure
#Region " IDisposable Support "

    ' IDisposable
    Protected Overridable Sub Dispose(ByVal disposing As Boolean)
        ' No resources are released in either branch, and repeated calls only set `disposedValue`
        ' again.
        If Not Me.disposedValue Then
            If disposing Then
            End If
        End If
        Me.disposedValue = True
    End Sub

    ' このコードは、破棄可能なパターンを正しく実装できるように Visual Basic によって追加されました。
    Public Sub Dispose() Implements IDisposable.Dispose
        ' このコードを変更しないでください。クリーンアップ コードを上の Dispose(ByVal disposing As Boolean) に記述します。
        Dispose(True)
    End Sub
#End Region

End Class
