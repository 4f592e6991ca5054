' Stands in for the maker's licence library (zenteNix.taoLicence), which can't be had.
' DORLENEX names it as the class taoLicence in namespace zenteNix (Taomainin.4.vb imports
' zenteNix.taoLicence; Taomainin.vb declares m_taolicence As taolicence).
' It only reports who and where: UserID() and GetSerialNumber(drive), this machine's stable id,
' which every project save stamps as [Project] ID and every open compares, so projects saved
' here open here again. It makes no key and passes no licence check: nothing here registers
' the program, so the [AppReg] keys stay empty and the program stays unlicensed.
Imports System.IO

Namespace zenteNix
    Public Class taoLicence
        ''' <summary>
        ''' The licence user: the login name on this machine's id. GetRegApp clears [AppReg] when
        ''' it changes.
        ''' </summary>
        Public Function UserID() As String
            Return Environment.UserName & "-" & GetSerialNumber("C:")
        End Function

        ''' <summary>
        ''' 8 upper-case hex digits, like a volume serial number. On Windows the
        ''' serial of the given drive; elsewhere (Mono) there are no drive letters, so the
        ''' machine id of the system is used, the same on every call.
        ''' </summary>
        Public Function GetSerialNumber(drive As String) As String
            Dim sno As String = ""
            If Environment.OSVersion.Platform = PlatformID.Win32NT Then
                Try
                    Dim disk As New System.Management.ManagementObject("Win32_LogicalDisk.DeviceID=""" & drive.TrimEnd("\"c) & """")
                    sno = CStr(disk("VolumeSerialNumber"))
                Catch ex As Exception
                    sno = ""
                End Try
            Else
                For Each f As String In New String() {"/etc/machine-id", "/var/lib/dbus/machine-id"}
                    If File.Exists(f) Then
                        sno = File.ReadAllText(f).Trim()
                        If sno.Length >= 8 Then Exit For
                    End If
                Next
            End If
            If sno Is Nothing OrElse sno.Length < 8 Then
                ' No serial to read: a fixed hash of the machine name (String.GetHashCode is not
                ' stable between runs, so it is not used).
                Dim h As UInteger = 2166136261UI
                For Each c As Char In Environment.MachineName.ToUpperInvariant()
                    h = CUInt((CULng(h Xor AscW(c)) * 16777619UL) And &HFFFFFFFFUL)
                Next
                sno = h.ToString("X8")
            End If
            Return sno.Substring(0, 8).ToUpperInvariant()
        End Function
    End Class
End Namespace
