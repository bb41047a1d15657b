' Writes a plain-text diagnostic report to any TextWriter: application identity, operating system
' and hardware details, the connected programmer list, and the exception text. WriteDetailedReport
' calls the four section writers in a fixed order, puts a blank line before each, and flushes once
' at the end. The section writers can also be called alone, and none of them flushes. Headings and
' labels are German text. No state is shared, and each call queries the system again.
Imports System.Globalization
Imports System.IO

Namespace [Shared].Utitilities

    ''' <summary>Offers methods for writing great bug-reports. Save it, re-read it, ask for another report that people give you better quality bug reports.</summary>
    Public Class BxBugReportWriter
        Public Shared Sub WriteComputerInformation(writer As TextWriter)
            writer.WriteLine("Computer-Informationen:")
            Dim osInfo As New BxOperatingSystemInfo

            writer.WriteLine("Serial-Number: {0}", osInfo.SerialNumber)
            writer.WriteLine("OS-Title: {0}", osInfo.Caption)
            writer.WriteLine("OS-Name: " & New Devices.ComputerInfo().OSFullName)
            writer.WriteLine("Version: " & Environment.OSVersion.Version.ToString(4))
            writer.WriteLine("Installation-Date: {0}", osInfo.InstallDate.ToShortDateString)
            writer.WriteLine("CPU: {0}", BxOSInfo.GetCpuName())

            If BxOSInfo.Is64BitWindows Then
                writer.WriteLine("Architektur: x64 (64 Bit)")
            Else
                writer.WriteLine("Architektur: x86 (32 Bit)")
            End If

            ' Dividing by 1024^3 turns bytes into gibibytes as a Double. For example, 8589934592
            ' bytes becomes 8.0 and prints with N2 as "8.00", with culture-dependent separators.
            Dim mem As Double = BxOSInfo.GetTotalInstalledPyhsicalMemoryInBytes() / (1024 * 1024 * 1024)   'in gigabytes
            Dim memFree As Double = BxOSInfo.GetTotalUsablePhysicalMemoryInBytes() / (1024 * 1024 * 1024)   'in gigabytes

            writer.WriteLine(String.Format("Speicher: {0:N2} GiB (Nutzbar: {1:N2} GiB)", mem, memFree))
            writer.WriteLine("Sprache: " & System.Globalization.CultureInfo.InstalledUICulture.Name)
        End Sub

        Public Shared Sub WriteExeption(writer As TextWriter, ex As System.Exception)
            writer.WriteLine("Exception:")
            ' A Nothing exception marks a report the user started by hand. The section still
            ' appears, with a placeholder line, instead of failing on ex.ToString.
            If ex IsNot Nothing Then
                writer.WriteLine(ex.ToString())
            Else
                writer.WriteLine("Manueller Bug-Report")
            End If
        End Sub

        Public Shared Sub WriteApplicationInfo(writer As TextWriter)
            writer.WriteLine("Anwendungs-Informationen:")
            writer.WriteLine("Assembly-Name: " & My.Application.Info.AssemblyName)
            writer.WriteLine("Produktname: " & My.Application.Info.ProductName)
            writer.WriteLine("Version: " & My.Application.Info.Version.ToString(4))
        End Sub

        Public Shared Sub WriteBridalioDeviceInfo(writer As TextWriter)
            writer.WriteLine("Angeschlossene Programmiergeräte:")
            Dim deviceListText = BxHardwareInfo.ConnectedProgrammerList
            ' Both Nothing and an empty list text fall back to the placeholder line.
            If Not String.IsNullOrEmpty(deviceListText) Then
                writer.WriteLine(deviceListText)
            Else
                writer.WriteLine("Keine, oder noch nicht erkannt.")
            End If
        End Sub

        ''' <summary>Writes software version, Computer model, OS version and stuff into the stream.</summary>
        Public Shared Sub WriteDetailedReport(writer As TextWriter, ex As System.Exception)
            writer.WriteLine()
            WriteApplicationInfo(writer)

            writer.WriteLine()
            WriteComputerInformation(writer)

            writer.WriteLine()
            WriteBridalioDeviceInfo(writer)

            writer.WriteLine()
            WriteExeption(writer, ex)

            writer.WriteLine()

            ' Buffered text is pushed to the underlying stream so a caller that keeps the writer
            ' open sees the whole report. The writer is not closed here.
            writer.Flush()
        End Sub

    End Class

End Namespace
