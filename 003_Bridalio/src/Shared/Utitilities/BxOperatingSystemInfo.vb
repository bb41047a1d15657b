Imports System.IO
Imports System.Net

Namespace [Shared].Utitilities
    ''' <summary>
    ''' The operating system of this machine, read when the object is created.
    ''' </summary>
    Public Class BxOperatingSystemInfo
        Public Caption As String
        Public OSProductName As String
        Public Architecture As String
        Public CSDVersion As String
        Public Version As String
        ''' <summary>
        ''' SerialNumber and LocalIP4Address start empty, so they stay non-null when the registry or
        ''' the network lookup gives nothing.
        ''' </summary>
        Public SerialNumber As String = ""
        Public CountryCode As String
        Public InstallDate As Date
        Public LocalIP4Address As String = ""
        Public CPU As String
        Public TotalInstalledMemory As ULong
        Public TotalUsableMemory As ULong

        Public Sub New()
            Dim os As OperatingSystem = Environment.OSVersion
            Caption = os.VersionString
            ' Where /etc/os-release exists, its PRETTY_NAME replaces the runtime's version string.
            ' The last such line wins and the quotes are trimmed, so PRETTY_NAME="Example OS 1"
            ' gives Example OS 1.
            If File.Exists("/etc/os-release") Then
                For Each line As String In File.ReadAllLines("/etc/os-release")
                    If line.StartsWith("PRETTY_NAME=") Then Caption = line.Substring(12).Trim(""""c)
                Next
            End If
            ' OSProductName gets the same text as Caption.
            OSProductName = Caption
            Architecture = If(Environment.Is64BitOperatingSystem, "64-Bit", "32-Bit")
            CSDVersion = os.ServicePack
            Version = os.Version.ToString()
            CountryCode = Globalization.RegionInfo.CurrentRegion.Name
            ' The install date is approximated by the creation time of /etc or of the Windows
            ' system directory.
            InstallDate = Directory.GetCreationTime(If(BxOSInfo.IsLinuxOrMacOS(), "/etc", Environment.SystemDirectory))
            If os.Platform = PlatformID.Win32NT Then
                ' The default "" covers a missing value, but Nothing comes back when the key
                ' itself is absent, hence the check.
                Dim id As Object = Microsoft.Win32.Registry.GetValue("HKEY_LOCAL_MACHINE\SOFTWARE\Microsoft\Windows NT\CurrentVersion", "ProductId", "")
                If id IsNot Nothing Then SerialNumber = id.ToString()
            End If
            Try
                ' Takes the first IPv4 address of the host name that is not loopback. A socket
                ' error leaves the field empty.
                For Each address As IPAddress In Dns.GetHostAddresses(Dns.GetHostName())
                    If address.AddressFamily = Sockets.AddressFamily.InterNetwork AndAlso Not IPAddress.IsLoopback(address) Then
                        LocalIP4Address = address.ToString()
                        Exit For
                    End If
                Next
            Catch ex As Sockets.SocketException
            End Try
            ' CPU and memory come from BxOSInfo, so its platform rules and its 0 or fallback
            ' results apply here too.
            CPU = BxOSInfo.GetCpuName()
            TotalInstalledMemory = BxOSInfo.GetTotalInstalledPyhsicalMemoryInBytes()
            TotalUsableMemory = BxOSInfo.GetTotalUsablePhysicalMemoryInBytes()
        End Sub
    End Class
End Namespace
