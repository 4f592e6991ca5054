' Stores and reads per-user settings under HKEY_CURRENT_USER\Software\DORLENEX\, and separately
' lists installed .NET Framework versions from the local machine hive. The per-user methods each
' build a path by appending the caller's key to m_mainkey, open that key, do one operation and
' close it before returning. Writers open through CreateSubKey, so missing keys are created.
' Readers open read-only and return the caller's default when the key is absent. Option Compare
' Text makes the = and <> string tests below case-insensitive.
Option Compare Text
Imports Microsoft.Win32

Public Class Clsregisry
    Implements IDisposable
    ' ** CurrentUser -> HKEY_CURRENT_USER
    Public Sub New()
        ' CreateSubKey opens the main key if present and creates it if not. The fallback branch
        ' therefore runs only when that first call yields Nothing, and either handle is closed at
        ' once because only the key's existence matters.
        Dim w As RegistryKey = forWriteKey("")
        If w Is Nothing Then
            Dim r = Registry.CurrentUser.CreateSubKey(m_mainkey)
            If r IsNot Nothing Then r.Close()
        Else
            w.Close()
        End If
    End Sub
    ''' <summary>
    ''' Ends with a backslash so callers pass bare names: "Options" becomes
    ''' "Software\DORLENEX\Options", and "" is the main key itself.
    ''' </summary>
    Private m_mainkey As String = "Software\DORLENEX\"
    ' ใช้สร้าง key หรือ sub key
    Private Function forWriteKey(ByVal key As String) As RegistryKey
        ' Opens the key writable, creating it and any missing parents. For example, key "Options"
        ' gives Software\DORLENEX\Options.
        Return Registry.CurrentUser.CreateSubKey(m_mainkey & key)
    End Function
    ' สร้างค่า SubKey พร้อมกำหนดค่าเริ่มต้น
    Friend Function SetStringValue(ByVal key As String, ByVal name As String, ByVal data As String) As Integer
        Dim reg As RegistryKey = forWriteKey(key)
        If reg Is Nothing Then
            Return 0
        Else
            reg.SetValue(name, data)
            reg.Close()
            Return 1
        End If
    End Function
    ''' <summary>
    ''' Passing an Integer makes SetValue store a DWord value, which GetIntegerValue reads back.
    ''' </summary>
    Friend Sub SetIntegerValue(ByVal key As String, ByVal name As String, ByVal data As Integer)
        Dim reg As RegistryKey = Registry.CurrentUser.CreateSubKey(m_mainkey & key)
        reg.SetValue(name, data)
        reg.Close()
    End Sub
    Private Function forReadKey(ByVal key As String) As RegistryKey
        ' Returns Nothing when the key does not exist, and callers test for that.
        Return Registry.CurrentUser.OpenSubKey(m_mainkey & key, False)
    End Function
    ' ใช้เรียกข้อมูลจาก SubKey ออกมา
    Friend Function GetStringValue(ByVal key As String, ByVal name As String, Optional ByVal defaultdata As String = "") As String
        Dim k As String = defaultdata
        Dim reg As RegistryKey = Registry.CurrentUser.OpenSubKey(m_mainkey & key, False)
        If reg Is Nothing Then
            Return defaultdata
        Else
            k = reg.GetValue(name, defaultdata)
            reg.Close()
            Return k
        End If
    End Function
    ''' <summary>
    ''' Works like GetStringValue, but the stored object is converted to Integer on assignment to k.
    ''' </summary>
    Friend Function GetIntegerValue(ByVal key As String, ByVal name As String, Optional ByVal defaultvalue As Integer = 0) As Integer
        Dim k As Integer = defaultvalue
        Dim reg As RegistryKey = Registry.CurrentUser.OpenSubKey(m_mainkey & key, False)
        If reg Is Nothing Then
            Return defaultvalue
        Else
            k = reg.GetValue(name, defaultvalue)
            reg.Close()
            Return k
        End If
    End Function
    ''' <summary>
    ''' Returns an empty array when the key is missing. When the key exists but the value does not,
    ''' GetValue yields Nothing, and that is what is returned.
    ''' </summary>
    Friend Function GetStringArray(ByVal key As String, ByVal name As String) As String()
        Dim k() As String = {}
        Dim reg As RegistryKey = Registry.CurrentUser.OpenSubKey(m_mainkey & key, False)
        If reg Is Nothing Then
            Return k
        Else
            k = reg.GetValue(name)
            reg.Close()
            Return k
        End If
    End Function
    ''' <summary>
    ''' Deletes a value held directly on the main key, not inside a subkey. The False argument makes
    ''' a missing value raise no error.
    ''' </summary>
    Friend Sub RegKeyValueDelete(ByVal key As String)
        Dim reg As RegistryKey = Registry.CurrentUser.OpenSubKey(m_mainkey, True)
        reg.DeleteValue(key, False)
        reg.Close()
    End Sub
    ''' <summary>
    ''' Removes a subkey of the main key, with a missing subkey ignored. DeleteSubKey throws if that
    ''' subkey still has children of its own.
    ''' </summary>
    Friend Sub RegSubKeyDelete(ByVal key As String)
        Dim reg As RegistryKey = Registry.CurrentUser.OpenSubKey(m_mainkey, True)
        reg.DeleteSubKey(key, False)
        reg.Close()
    End Sub
    ' ใช้เรียกข้อมูลย่อยออกมา
    Friend Function GetSubKeyNames(ByVal keyname As String) As String()
        ' Lists only immediate child key names, giving an empty array when the key is missing.
        Dim reg As RegistryKey = forReadKey(keyname)
        If reg Is Nothing Then Return New String() {}
        Dim k() As String = reg.GetSubKeyNames()
        reg.Close()
        Return k
    End Function
    Friend Function GetSubkeyValues(ByVal keyname As String) As String()
        Dim l As Integer = 0
        ' With l = 0 this declares d(-1), a zero-length array, which is what a missing key
        ' returns.
        Dim d(l - 1) As String
        Dim reg As RegistryKey = forReadKey(keyname)
        If reg Is Nothing Then
            Return d
        Else
            Dim k() As String = reg.GetValueNames()
            l = k.Length
            ' Resizes to one slot per value name, so three names give ReDim d(2) with indexes 0 to
            ' 2.
            ReDim d(l - 1)
            If l > 0 Then
                Dim val As String
                For i As Integer = 0 To l - 1
                    val = k(i)

                    ' Each value is reread through GetStringValue, which opens the key a second
                    ' time. Results stay in GetValueNames order.
                    d(i) = GetStringValue(keyname, k(i))
                Next
            End If
            reg.Close()
            Return d
        End If
    End Function
    Sub ValueType(ByVal key As String, ByVal valuename As String)
        Dim RegKey As String = m_mainkey & key
        ' A NullReferenceException from a missing key or value is caught and ignored.
        Try
            Dim reg As RegistryKey = Registry.CurrentUser.OpenSubKey(RegKey)

            Dim Value As Object = reg.GetValue(ValueName) ' Get value
            reg.Close()

            Dim ValueKind As Type = Value.GetType() ' Get type

        Catch ex As NullReferenceException
        End Try
    End Sub
    ''' <summary>
    ''' Walks HKLM\SOFTWARE\Microsoft\NET Framework Setup\NDP and returns one string per version
    ''' entry. Each string is the key name, two spaces and the Version value, with "  SP" and the SP
    ''' value appended when one applies. OpenRemoteBaseKey with an empty machine name opens the
    ''' local machine.
    ''' </summary>
    Function FrameWorkList() As ArrayList
        Dim m_name As String
        Dim l As New ArrayList
        Using ndpKey As RegistryKey = RegistryKey.OpenRemoteBaseKey _
           (RegistryHive.LocalMachine, "").OpenSubKey _
           ("SOFTWARE\Microsoft\NET Framework Setup\NDP\")

            For Each versionKeyName As String In ndpKey.GetSubKeyNames()

                ' Only subkeys whose names start with "v" are treated as version entries.
                If versionKeyName.StartsWith("v") Then

                    Dim versionKey As RegistryKey = ndpKey.OpenSubKey(versionKeyName)
                    Dim name As String = CStr(versionKey.GetValue("Version", ""))
                    Dim sp As String = versionKey.GetValue("SP", "").ToString()
                    Dim install As String = versionKey.GetValue("Install", "").ToString()
                    ' With no Install value, the entry is listed with its name and version. With
                    ' Install "1" and a non-empty SP, it gets an SP suffix. Any other combination
                    ' adds nothing at this level.
                    If install = "" Then 'No install info; it must be in a child subkey
                        m_name = versionKeyName & "  " & name
                        l.Add(m_name)
                    Else
                        If sp <> "" AndAlso install = "1" Then
                            m_name = versionKeyName & "  " & name & "  SP" & sp
                            l.Add(m_name)
                        End If
                    End If
                    ' A Version value on the version key itself marks the entry as complete, so
                    ' its child subkeys are not examined.
                    If name <> "" Then
                        versionKey.Close()
                        Continue For
                    End If
                    For Each subKeyName As String In versionKey.GetSubKeyNames()
                        Dim subKey As RegistryKey = versionKey.OpenSubKey(subKeyName)
                        ' sp is reread only when the child has a Version value. Otherwise it keeps
                        ' the parent's value or the previous child's.
                        name = CStr(subKey.GetValue("Version", ""))
                        If name <> "" Then
                            sp = subKey.GetValue("SP", "").ToString()
                        End If
                        install = subKey.GetValue("Install", "").ToString()
                        ' Children without Install are labelled with the parent's key name.
                        ' Children with Install "1" are labelled with their own subkey name.
                        If install = "" Then
                            m_name = versionKeyName & "  " & name & "  SP" & sp
                            l.Add(m_name)
                        Else
                            If sp <> "" AndAlso install = "1" Then
                                ' Echoes to the console the same text that is added to the list.
                                Console.WriteLine("  " & subKeyName & "  " & name & "  SP" & sp)
                                m_name = subKeyName & "  " & name & "  SP" & sp
                                l.Add(m_name)
                            ElseIf install = "1" Then
                                Console.WriteLine("  " & subKeyName & "  " & name)
                                m_name = subKeyName & "  " & name
                                l.Add(m_name)
                            End If
                        End If
                        subKey.Close()
                    Next
                    versionKey.Close()
                End If
            Next
        End Using
        Return l
    End Function
    ''' <summary>
    ''' Does the same walk as FrameWorkList but writes each entry to the console instead of
    ''' collecting it.
    ''' </summary>
    Private Sub GetVersionFromRegistry()
        Using ndpKey As RegistryKey = RegistryKey.OpenRemoteBaseKey _
            (RegistryHive.LocalMachine, "").OpenSubKey _
            ("SOFTWARE\Microsoft\NET Framework Setup\NDP\")

            For Each versionKeyName As String In ndpKey.GetSubKeyNames()

                If versionKeyName.StartsWith("v") Then

                    Dim versionKey As RegistryKey = ndpKey.OpenSubKey(versionKeyName)
                    Dim name As String = CStr(versionKey.GetValue("Version", ""))
                    Dim sp As String = versionKey.GetValue("SP", "").ToString()
                    Dim install As String = versionKey.GetValue("Install", "").ToString()
                    If install = "" Then 'No install info; it must be in a child subkey
                        Console.WriteLine(versionKeyName & "  " & name)
                    Else
                        If sp <> "" AndAlso install = "1" Then
                            Console.WriteLine(versionKeyName & "  " & name & "  SP" & sp)
                        End If
                    End If
                    If name <> "" Then
                        Continue For
                    End If
                    For Each subKeyName As String In versionKey.GetSubKeyNames()
                        Dim subKey As RegistryKey = versionKey.OpenSubKey(subKeyName)
                        name = CStr(subKey.GetValue("Version", ""))
                        If name <> "" Then
                            sp = subKey.GetValue("SP", "").ToString()
                        End If
                        install = subKey.GetValue("Install", "").ToString()
                        If install = "" Then 'No install info; it must be in a child subkey
                            Console.WriteLine(versionKeyName & "  " & name)
                        Else
                            If sp <> "" AndAlso install = "1" Then
                                Console.WriteLine("  " & subKeyName & "  " & name & "  SP" & sp)
                            ElseIf install = "1" Then
                                Console.WriteLine("  " & subKeyName & "  " & name)
                            End If
                            End If
                    Next
                End If
            Next
        End Using
    End Sub
    ''' <summary>
    ''' Deletes subkey name under Software\DORLENEX\key. It returns quietly when that key is
    ''' missing, and a missing name is ignored.
    ''' </summary>
    Friend Sub KeyDelete(ByVal key As String, ByVal name As String)
        Dim reg As RegistryKey = Registry.CurrentUser.OpenSubKey(m_mainkey & key, True)
        If reg Is Nothing Then Return
        reg.DeleteSubKey(name, False)
        reg.Close()
    End Sub
#Region " IDisposable Support "
    ''' <summary>
    ''' Set once Dispose has run. The methods close their own keys, so disposing has nothing further
    ''' to release.
    ''' </summary>
    Private disposedValue As Boolean
    Protected Overridable Sub Dispose(ByVal disposing As Boolean)
        If Not Me.disposedValue Then
            If disposing Then
            End If
        End If
        Me.disposedValue = True
    End Sub
    Public Sub Dispose() Implements IDisposable.Dispose
        Dispose(True)
    End Sub
#End Region
End Class
