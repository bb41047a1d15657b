Option Explicit On

Imports System.IO
Imports System.Windows.Forms
Imports Bridalio.Localizer

Namespace Hardware
''' <summary>
''' Converts the Intel Hex file for IIC Bus into a BX format for using it with the BX Programmer.
''' </summary>
Public Class BxIICConverter

    ''' <summary>
    ''' A HEX2BIX converter in VB.Net with Bridalio adapted parameters.
    ''' </summary>
    ''' <param name="ConverterFilePath">Source HEX file with key information and in Intel-Hex format.</param>
    ''' <param name="HexFilePath">Must be a copy of the ConverterFilePath. This file will be changed by Hex2Bix.exe tool</param>
    ''' <param name="IICFilePath">Original BX file which will be changed.</param>
    ''' <returns>Will be false if the operation canceled.</returns>
    Public Shared Function ConvertFile(ByVal ConverterFilePath As String, ByVal HexFilePath As String, ByVal IICFilePath As String) As Boolean

        Dim ConverterFile As New FileInfo(ConverterFilePath)

        ' A missing source file returns False before anything is copied.
        If Not ConverterFile.Exists Then
            MsgBox(StringProvider.Strings.Files.Messages.CantFindFile & ConverterFile.FullName)
            Return False
        End If

        Dim IICFile As New FileInfo(IICFilePath)
        ' Hex2Bix.exe is expected in the same folder as the IIC file, and that folder also becomes
        ' the working directory.
        Dim Hex2BixFile As New FileInfo(IICFile.DirectoryName & "\Hex2Bix.exe")
        Dim BixFile As New FileInfo(IICFilePath)
        Dim HexFile As New FileInfo(HexFilePath)

        ' Copy the converter as new HEX file for altering it using the converter
        If ConverterFile.FullName.ToUpper <> Hex2BixFile.FullName.ToUpper Then
            File.Copy(ConverterFile.FullName, Hex2BixFile.FullName, True)

        End If


        If Not Hex2BixFile.Exists Then
            MsgBox(StringProvider.Strings.Files.Messages.CantFindFile & Hex2BixFile.FullName)
            Return False
        End If


        'all things look good then execute the converter
        Using Hex2BixProcess As New Process()

        ' Only file names are passed as arguments, so the BIX and HEX files are resolved against
        ' this folder.
        Hex2BixProcess.StartInfo.WorkingDirectory = Hex2BixFile.DirectoryName

        Hex2BixProcess.StartInfo.FileName = Hex2BixFile.FullName

        'add parameters
        '-I !!!IMPORTANT
        '-R 


        '-F flash type
        '-V flash vendor
        '-P flash part
        '-M flash memory address size

        'Parameter
        '   -I  	Fill implicit areas with 0xFF.  This applies to configuration (BCR/CCR/OTP) data and should be used.
        '   -R      Split serial number.
        '           In BCR area, serial number must be placed in challenge address & challenge value (4  words)
        '           For special FW version only.
        '   -F      Flash type as 8 bit value.
        '           0x07 (ALS330), 0xC2 (ALS3312) and other
        '   -V      Flash vendor as 16 bit value.
        '           0xFF10 (Intel), 0x0001 (AMD), 0x19B2 (ST ALS3312) and other.
        '   -P      Flash part as 16 bit value.
        '           0x0017 (ALS330), 0x001b (ALS3312) and other.
        '   -M      Flash memory address size
        '           ALS330 = 0x40000 (256 KW), ALS3312 = 0x4000 (16 KW)

        ' Example for an ALS3312:
        '           -F 0xC2    - ALS3312 flash device type
        '           -V 0x19B2  - ST micro device vendor ID
        '           -P 0x0013  - ALS3312 device type
        '           -M 0x4000  - ALS3312 flash address space (16KW)

        Hex2BixProcess.StartInfo.Arguments = "-I -R -F 0xC2 -V 0x19B2 -P 0x0013 -M 16384 -O """ & BixFile.Name & """ """ & HexFile.Name & """"

        ' -M is given as 16384, the decimal form of 0x4000. Shell execute must be off for the
        ' output redirection below to work.
        Hex2BixProcess.StartInfo.UseShellExecute = False
        Hex2BixProcess.StartInfo.CreateNoWindow = True
        Hex2BixProcess.StartInfo.RedirectStandardOutput = True
        Hex2BixProcess.StartInfo.RedirectStandardError = True

        'execute
        Hex2BixProcess.Start()
        Dim stdOutTask As System.Threading.Tasks.Task(Of String) = Hex2BixProcess.StandardOutput.ReadToEndAsync()

        ' Success is judged only by standard error being empty. Standard output is shown
        ' only on failure.
        Dim strStdErr As String = Hex2BixProcess.StandardError.ReadToEnd
        Dim strStdOut As String = stdOutTask.Result
        Hex2BixProcess.WaitForExit()

        If strStdErr <> "" Then
            MsgBox(strStdOut & System.Environment.NewLine & strStdErr)
            Return False
        Else
            Return True
        End If
        End Using

    End Function

End Class
End Namespace
