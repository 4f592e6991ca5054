' Keeps a list of designer records parsed from comma-separated strings, rejecting duplicates, and
' supports deleting entries and writing the list out. Add(array) rebuilds the list from scratch by
' passing each string to Add(string), and both Add and Delete set the modify flag. Option Compare
' Text makes the duplicate test in Add a text comparison rather than a binary one.
Option Compare Text
Imports taowood4
Public Class clsdesigner
    Implements IDisposable
    Private m_Modify As Boolean = False '変更フラグ
    Private m_DesignersCount As Integer = 0 'インスタンスの内部変数
    ''' <summary>
    ''' Only indices below m_DesignersCount hold live entries.
    ''' </summary>
    Private m_DesignersData() As Designer = {}
    Public Sub New()
        MyBase.New()
    End Sub

    Public ReadOnly Property DesignerCount As Integer
        Get
            Return m_DesignersCount
        End Get

    End Property

    ''' <summary>
    ''' Needs at least four comma-separated fields (name, licence, governor, licence number). Extra
    ''' fields are ignored, and fewer fields raise an index error.
    ''' </summary>
    Private Function DesignerFromString(ByVal NewList As String) As Designer
        Dim strSplitElements() As String = Split(NewList, ",")
        DesignerFromString.Name = strSplitElements(0)
        DesignerFromString.Licence = strSplitElements(1)
        DesignerFromString.Governor = strSplitElements(2)
        DesignerFromString.LicenceNo = strSplitElements(3)

    End Function
    ''' <summary>
    ''' An empty array leaves the list unchanged. Otherwise the count is reset and each string is
    ''' added again, so duplicates within the array are dropped.
    ''' </summary>
    Public Sub Add(ByVal AddData() As String)
        If AddData.Length = 0 Then Exit Sub
        m_DesignersCount = 0
        Dim cnt As Integer
        For cnt = 0 To AddData.Length() - 1
            Add(AddData(cnt))
        Next
    End Sub


    ''' <summary>
    ''' Returns the new count after adding, or 0 (the Integer default left by Exit Function) for an
    ''' empty string or a duplicate.
    ''' </summary>
    Public Function Add(ByVal NewList As String) As Integer
        If NewList = "" Then Exit Function
        Dim cnt As Integer 'カウンタ変数
        Dim newDESIGNER As Designer = DesignerFromString(NewList)
        '重複データのチェック
        For cnt = 0 To m_DesignersCount - 1
            ' Whole records are compared through ToString, so a record counts as a duplicate only
            ' when every field matches.
            If m_DesignersData(cnt).ToString = newDESIGNER.ToString Then Exit Function
        Next
        ReDim Preserve m_DesignersData(m_DesignersCount)
        m_DesignersData(m_DesignersCount) = newDESIGNER
        m_DesignersCount += 1
        Add = m_DesignersCount
        m_Modify = True
    End Function

    ''' <summary>
    ''' Shifts later entries down one place and trims the array. With three entries, Delete(0) moves
    ''' entries 1 and 2 to 0 and 1, the count becomes 2 and the array keeps indices 0 and 1. The new
    ''' count is taken from the array length.
    ''' </summary>
    Public Sub Delete(ByVal Index As Integer)
        If Index >= m_DesignersCount OrElse Index < 0 Then Exit Sub 'インデックスが範囲外なら何もしない。
        Dim cnt As Integer
        '削除項目を消し、以後の項目をシフト
        For cnt = Index To m_DesignersData.Length - 2
            m_DesignersData(cnt) = m_DesignersData(cnt + 1)
        Next
        m_DesignersCount = m_DesignersData.Length - 1
        ReDim Preserve m_DesignersData(m_DesignersCount - 1)
        m_Modify = True
    End Sub
    ''' <summary>
    ''' Both this property and Designers return the stored array itself, so changes made to its
    ''' elements change this list.
    ''' </summary>
    Public ReadOnly Property DesignerList As Designer()
        Get
            Return m_DesignersData
        End Get
    End Property
    ''' <summary>
    ''' Joins rows with CrLf + " =" (a space before the equals sign) and adds no trailing newline,
    ''' unlike ProjectSaveData.
    ''' </summary>
    Private Function DesignerSaveData() As String
        If m_DesignersCount <= 0 Then
            Return ""
        Else
            Dim kousin() As String = DesignerListData()
            Return Join(kousin, vbCrLf + " =")
        End If
    End Function
    Friend Function DesignerListData() As String()
        Dim strdata(m_DesignersCount - 1) As String
        For cnt1 As Integer = 0 To m_DesignersCount - 1
            strdata(cnt1) = m_DesignersData(cnt1).SaveData()
        Next
        Return strdata

    End Function
    ''' <summary>
    ''' Uses the same layout as the column joint list: rows separated by CrLf + "=" plus a trailing
    ''' CrLf. An empty list gives "" here rather than CrLf.
    ''' </summary>
    Friend Function ProjectSaveData() As String
        Dim pdata As String = ""
        Dim kousin() As String = DesignerListData()
        If kousin.Length > 0 Then
            pdata = Join(kousin, vbCrLf + "=") + vbCrLf
        Else
            pdata = ""
        End If
        Return pdata
    End Function
    ''' <summary>
    ''' The index is 0-based and unchecked, unlike Delete's range test, so an index outside the
    ''' array throws.
    ''' </summary>
    Default Public Property DesignerData(Index As Integer) As Designer
        Get
            Return m_DesignersData(Index)
        End Get
        Set(value As Designer)
            m_DesignersData(Index) = value
        End Set
    End Property
    Public ReadOnly Property Designers As Designer()
        Get
            Return m_DesignersData
        End Get
    End Property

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

    Public Sub Dispose() Implements IDisposable.Dispose
        ' このコードを変更しないでください。クリーンアップ コードを上の Dispose(disposing As Boolean) に記述します。
        Dispose(True)
    End Sub
#End Region

End Class
