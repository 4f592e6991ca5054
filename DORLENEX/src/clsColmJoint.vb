' Holds a list of column joint specifications loaded from comma-separated lines and read through
' 1-based indexed properties. Each entry has a name, an N value, a tensile value, a category and
' specification text. The filename constructor and the list constructor both pass their lines to
' Add, which rebuilds the list and drops malformed and duplicate lines. Lookups by N value or
' tensile value pick a joint name, and the tensile lookup marks the chosen entry as used so the
' print routines can list only used joints; UseInit clears those marks before a new round. The
' list can be saved as a .twj file, written into project data or laid out as a printed table.
Option Compare Text
Imports System.IO
Imports zenteNix
Imports taowood4
Imports taowood4print

Public Class clscolmjoint
    Implements IDisposable
    ''' <summary>
    ''' Only indices 0 to m_count-1 hold live entries. The list and filename constructors never
    ''' allocate this array, so it stays Nothing when no line is accepted; that is harmless because
    ''' every loop here is bounded by m_count.
    ''' </summary>
    Private m_colmjoint() As TaoClmJoint
    Private m_count As Integer
    Private m_filememo As String
    ''' <summary>
    ''' File header written by Save. {0} receives the memo, and the comment line gives the column
    ''' order of each data row and forbids commas and line breaks in the specification text, because
    ''' rows are split on commas.
    ''' </summary>
    Private Const header As String = "[Header]" + vbCrLf +
                                      "FileKey=SIGUTI" + vbCrLf +
                                      "Memo={0}" + vbCrLf +
                                      ";略称,Nの値,許容引張耐力(kN),告示表三の区分,仕様 の順に並ぶ仕様にはコンマ、改行を含めないこと" + vbCrLf
    Friend Sub Add(NewList() As String)
        Dim cnt1 As Integer
        Dim strdata() As String = {}
        ' Resetting the count replaces the whole list rather than appending to it, so NameCheck
        ' below only sees names accepted earlier in this same call.
        m_count = 0
        Dim chk As Integer
        For cnt1 = 0 To NewList.Length - 1
            strdata = Split(NewList(cnt1), ",")
            chk = NameCheck(strdata(0))
            ' A line is kept only if its name is non-empty and not yet taken and it splits into
            ' exactly five fields. For example "A,1.5,3.2,x,spec" is added, while a second "A"
            ' line or a four-field line is dropped without notice.
            If chk = 0 AndAlso strdata.Length = 5 Then
                ReDim Preserve m_colmjoint(m_count)
                With m_colmjoint(m_count)
                    .Name = strdata(0)
                    .Nvalue = strdata(1)
                    .Value = strdata(2)
                    .Kubun = strdata(3)
                    .Siyou = strdata(4)
                    .use = False
                End With
                m_count += 1
            End If
        Next
    End Sub
    ''' <summary>
    ''' Clears the used marks set by VtValueJointName. Call it before a new series of lookups so
    ''' that SiyouPrint(True) lists only the joints picked in that series.
    ''' </summary>
    Friend Sub UseInit()
        For cnt1 As Integer = 0 To m_count - 1
            m_colmjoint(cnt1).use = False
        Next
    End Sub

    ''' <summary>
    ''' Returns -1 for an empty name, 0 when the name is absent, or the 1-based position of the
    ''' first exact match; a match on the third entry returns 3, which can go straight into the
    ''' indexed properties. String.Equals is ordinal, so Option Compare Text does not apply here.
    ''' </summary>
    Friend Function NameCheck(ByVal name As String) As Integer
        If name = "" Then Return -1
        For cnt As Integer = 0 To m_count - 1
            If String.Equals(name, m_colmjoint(cnt).Name) Then Return cnt + 1
        Next
        Return 0
    End Function
    Public Sub CombDataSet(ByVal cmbbox As ComboBox)
        cmbbox.Items.Clear()
        For cnt As Integer = 0 To Count - 1
            ' Items read "1 : name", "2 : name" and so on, so combo index i corresponds to
            ' property number i+1.
            cmbbox.Items.Add((cnt + 1).ToString & " : " & m_colmjoint(cnt).Name)
        Next
    End Sub
    Friend ReadOnly Property Count As Integer
        Get
            Return m_count
        End Get
    End Property
    Friend Property FileMemo As String
        Get
            Return m_filememo
        End Get
        Set(value As String)
            m_filememo = value
        End Set
    End Property
    ''' <summary>
    ''' All indexed properties are 1-based, so Name(1) is the first entry. Reading an out-of-range
    ''' number gives "" (or 0 for the numeric properties), and writing to one is ignored.
    ''' </summary>
    Default Friend Property Name(no As Integer) As String
        Get
            If no <= 0 OrElse no > m_count Then Return ""
            Return m_colmjoint(no - 1).Name
        End Get
        Set(value As String)
            If no <= 0 OrElse no > m_count Then Exit Property
            m_colmjoint(no - 1).Name = value
        End Set
    End Property
    Friend Property Value(no As Integer) As Single
        Get
            If no <= 0 OrElse no > m_count Then Return 0
            Return m_colmjoint(no - 1).Value
        End Get
        Set(value As Single)
            If no <= 0 OrElse no > m_count Then Exit Property
            m_colmjoint(no - 1).Value = value
        End Set
    End Property
    Friend Property NValue(no As Integer) As Single
        Get
            If no <= 0 OrElse no > m_count Then Return 0
            Return m_colmjoint(no - 1).Nvalue
        End Get
        Set(value As Single)
            If no <= 0 OrElse no > m_count Then Exit Property
            m_colmjoint(no - 1).Nvalue = value
        End Set
    End Property
    Friend Property Kubun(no As Integer) As String
        Get
            If no <= 0 OrElse no > m_count Then Return ""
            Return m_colmjoint(no - 1).Kubun
        End Get
        Set(value As String)
            If no <= 0 OrElse no > m_count Then Exit Property
            m_colmjoint(no - 1).Kubun = value
        End Set
    End Property

    ''' <summary>
    ''' Scans entries in stored order and returns the first entry for which SingleCompare of nv
    ''' against that entry's Nvalue minus allowvalue gives -1 or 0, so which entry wins depends on
    ''' the stored order. Both -1 branches return entry cnt1, because index 0 is cnt1 in the else
    ''' branch. "****" means no entry qualified or the list is empty.
    ''' </summary>
    Friend Function NvalueName(ByVal nv As Single, allowvalue As Single) As String
        Dim chk As Integer
        For cnt1 As Integer = 0 To m_count - 1
            chk = taovalue.SingleCompare(nv, m_colmjoint(cnt1).Nvalue - allowvalue)
            If chk = -1 Then
                If cnt1 > 0 Then
                    Return m_colmjoint(cnt1).Name
                Else
                    Return m_colmjoint(0).Name
                End If
            ElseIf chk = 0 Then
                Return m_colmjoint(cnt1).Name
            End If
        Next
        Return "****"
    End Function
    ''' <summary>
    ''' Runs the same scan as NvalueName, but against each entry's Value, and marks the returned
    ''' entry as used. When nothing qualifies it returns "****" and marks nothing.
    ''' </summary>
    Friend Function VtValueJointName(ByVal vt As Single, allowvalue As Single) As String
        Dim chk As Integer
        Dim returnname As String = "****"
        For cnt1 As Integer = 0 To m_count - 1
            chk = taovalue.SingleCompare(vt, m_colmjoint(cnt1).Value - allowvalue)
            If chk = -1 Then
                If cnt1 > 0 Then
                    returnname = m_colmjoint(cnt1).Name
                    m_colmjoint(cnt1).use = True
                    Exit For
                Else
                    returnname = m_colmjoint(0).Name
                    m_colmjoint(0).use = True
                    Exit For
                End If
            ElseIf chk = 0 Then
                returnname = m_colmjoint(cnt1).Name
                m_colmjoint(cnt1).use = True
                Exit For
            End If
        Next
        Return returnname
    End Function
    Friend Property Siyou(no As Integer) As String
        Get
            If no <= 0 OrElse no > m_count Then Return ""
            Return m_colmjoint(no - 1).Siyou
        End Get
        Set(value As String)
            If no <= 0 OrElse no > m_count Then Exit Property
            m_colmjoint(no - 1).Siyou = value
        End Set
    End Property
    ''' <summary>
    ''' Produces one saved row per entry. With zero entries, strdata(-1) gives an empty array, which
    ''' Save and ProjectSaveData both test for.
    ''' </summary>
    Friend Function ColmJointData() As String()
        Dim strdata(m_count - 1) As String
        For cnt1 As Integer = 0 To m_count - 1
            strdata(cnt1) = m_colmjoint(cnt1).SaveData()
        Next
        Return strdata
    End Function
    ''' <summary>
    ''' Writes only when the extension is .twj in any letter case; any other name, or an empty list,
    ''' returns False without touching the disk. The Shift_JIS text holds the header with the memo
    ''' argument (not FileMemo), a [Data] line, one row per entry, and a closing EOF with no
    ''' trailing newline.
    ''' </summary>
    Friend Function Save(ByVal filename As String, ByVal memo As String) As Boolean
        Dim kousin() As String = ColmJointData()
        If kousin.Length = 0 Then Return False
        Dim writedata As String
        Dim retok As Boolean = False
        Dim ext As String = Path.GetExtension(filename)
        If String.Equals(ext, ".twj", StringComparison.OrdinalIgnoreCase) Then
            writedata = String.Format(header, memo)
            writedata += "[Data]" + vbCrLf
            writedata += Join(kousin, vbCrLf) + vbCrLf
            writedata += "EOF"
            Dim writefile As New StreamWriter(filename, False, System.Text.Encoding.GetEncoding("shift_jis"))
            ' The result is True only when Write did not throw. A write error is caught and
            ' returned as False, and the writer is closed in both cases.
            Try
                writefile.Write(writedata)
                retok = True
            Catch ex As Exception
            End Try
            writefile.Close()
        End If
        Return retok
    End Function
    Friend Function ProjectSaveData() As String
        Dim kousin() As String = ColmJointData()
        ' Rows are joined with CrLf + "=", so every row after the first begins with "=", and a
        ' trailing CrLf is added. An empty list yields a lone CrLf.
        If kousin.Length > 0 Then
            Return Join(kousin, vbCrLf + "=") + vbCrLf
        End If
        Return vbCrLf
    End Function
    ''' <summary>
    ''' Prints the table at x = 10, starting from the printer's current Y, with font size 9, then
    ''' moves current Y down by 5; the push and pop of the font size must stay paired. Returns the Y
    ''' after the table, or the starting Y when there is nothing to print.
    ''' </summary>
    Friend Function SiyouPrint(Optional useonly As Boolean = False) As Single
        Dim str As String
        Dim x As Single
        Dim y As Single
        Call FontSizePush(9.0#)
        y = g_print.tao_CurrentY
        x = 10
        str = SiyouPrintData(useonly)
        If str <> "" Then
            y = g_print.TAO_String(str, x, y, 0)
            g_print.taoCurrentYadd(5)
        End If
        FontSizePop()
        Return y
    End Function
    ''' <summary>
    ''' The title, width and alignment arrays must have as many columns as each row from SiyouData:
    ''' five in full mode and four in useonly mode. Returns "" when there are no rows.
    ''' </summary>
    Friend Function SiyouPrintData(Optional useonly As Boolean = False) As String
        Dim titlename As String
        Dim chrn() As Integer
        Dim align() As Integer
        Dim tdata() As String
        titlename = SiyouTitle(useonly)
        chrn = SiyouChrn(useonly)
        align = SiyouAlign(useonly)
        tdata = SiyouData(useonly)
        Dim str As String = ""
        If tdata.Length > 0 Then
            str = SiyouPrintFormat(titlename, tdata, chrn, align, 10.0#, 9.0#)
        End If
        Return str
    End Function
    ''' <summary>
    ''' With useonly set, only entries marked by VtValueJointName are included; otherwise every
    ''' entry is. The array grows by one slot per row and is empty when no entry qualifies.
    ''' </summary>
    Friend Function SiyouData(Optional useonly As Boolean = False) As String()
        Dim dataAll() As String = {}
        Dim dataCnt As Integer = 0
        For cnt1 As Integer = 0 To m_count - 1
            If useonly Then '使用のものは全部
                If m_colmjoint(cnt1).use Then
                    ReDim Preserve dataAll(dataCnt)
                    dataAll(dataCnt) = SiyouData(cnt1, useonly)
                    dataCnt += 1
                End If
            Else
                ReDim Preserve dataAll(dataCnt)
                dataAll(dataCnt) = SiyouData(cnt1, useonly)
                dataCnt += 1
            End If
        Next
        Return dataAll
    End Function
    ''' <summary>
    ''' A full-mode row is name, N value to two decimals followed by "以下", category, tensile value
    ''' and specification; a useonly row drops the N value. For example, an Nvalue of 1.5 prints as
    ''' "1.50以下".
    ''' </summary>
    Private Function SiyouData(index As Integer, useonly As Boolean) As String
        Dim cntmax As Integer
        If useonly = False Then
            cntmax = 4
        Else
            cntmax = 3
        End If
        Dim datalist(cntmax) As String
        datalist(0) = m_colmjoint(index).Name
        If useonly = False Then
            datalist(1) = m_colmjoint(index).Nvalue.ToString("0.00") + "以下"
            datalist(2) = m_colmjoint(index).Kubun
            datalist(3) = m_colmjoint(index).Value.ToString("0.00")
            datalist(4) = m_colmjoint(index).Siyou
        Else
            datalist(1) = m_colmjoint(index).Value.ToString("0.00")
            datalist(2) = m_colmjoint(index).Kubun
            datalist(3) = m_colmjoint(index).Siyou
        End If
        Return Join(datalist, ",")
    End Function
    ''' <summary>
    ''' Column headings follow SiyouData's column order. In useonly mode, every g_apptype ends up
    ''' with useonlyname.
    ''' </summary>
    Private Function SiyouTitle(Optional useonly As Boolean = False) As String
        Dim titlename As String = "略称　　  　　Nの値　　告示表三　必要耐力(kN)　仕様"
        Dim useonlyname As String = "略称　　  　許容耐力(kN)　告示表三　仕様"
        If useonly = False Then
            Return titlename
        Else
            Select Case g_apptype
                Case APPTYPE.KIZON, APPTYPE.SIGUTI
                    Return useonlyname
                Case Else
            End Select
        End If
        Return useonlyname

    End Function
    ''' <summary>
    ''' Gives the width of each column, five for full rows and four for useonly rows. In useonly
    ''' mode, every g_apptype gets userchrn.
    ''' </summary>
    Private Function SiyouChrn(Optional useonly As Boolean = False) As Integer()
        Dim chrn() As Integer = {12, 8, 9, 11, 6}
        Dim userchrn() As Integer = {12, 8, 11, 4}
        If useonly = False Then
            Return chrn
        Else
            Select Case g_apptype
                Case APPTYPE.KIZON, APPTYPE.SIGUTI
                    Return userchrn
                Case Else
            End Select
        End If
        Return userchrn
    End Function
    Private Function SiyouAlign(Optional useonly As Boolean = False) As Integer()
        Dim align() As Integer = {0, 1, 1, 1, 1}
        Dim useralign() As Integer = {0, 1, 1, 1}
        If useonly = False Then
            Return align
        Else
            Return useralign
        End If
    End Function
    Sub New()
        m_count = 0
        ' Allocates a zero-length array, so the list starts empty but not Nothing.
        ReDim m_colmjoint(-1)
        m_filememo = ""
    End Sub
    Sub New(filename As String)
        ' An empty read leaves the list empty; otherwise each CrLf-separated line goes through
        ' Add's filtering.
        Dim readcol As String = taowooddata.TaoSiyouFileDataRead(filename)
        If readcol = "" Then Exit Sub
        Dim readcollist() As String = Split(readcol, vbCrLf)
        If readcollist.Length > 0 Then Add(readcollist)
    End Sub
    Sub New(list() As String)
        If list.Length > 0 Then Add(list)
    End Sub
#Region "IDisposable Support"
    Private disposedValue As Boolean ' 重複する呼び出しを検出するには

    ' IDisposable
    Protected Overridable Sub Dispose(disposing As Boolean)
        ' No resources are held, so disposal only records that it has run.
        If Not Me.disposedValue Then
            If disposing Then
            End If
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
