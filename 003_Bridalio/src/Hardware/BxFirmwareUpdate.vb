' Shows whether the selected programmer's firmware differs from the newest shipped version, and
' flashes it. Loading the form, choosing a programmer, a language change or toggling the beta box
' all run CheckFirmwareUpdatePossible, which fills the version labels and enables the flash button
' and agreement box. A flash click gets a file under the application's firmware folder from
' GetFirmwarePath. FlashFirmware then sends the work to the BX48/Cypress routine or the BX32/BX40
' routine, both of which patch the serial number into the image before writing. The shared
' UpdateInWork flag and the device manager's collection block keep device list refreshes from
' disturbing a running update, and the form refuses to close while its close button is disabled.
Imports Bridalio.Localizer
Imports Bridalio.Shared
Imports Bridalio.Shared.BXIO
Imports Bridalio.Shared.Utitilities
Imports Bridalio.Localizer.StringDictionary
Imports Bridalio.Windows.Forms
Imports System.IO
Imports System.Text.RegularExpressions
Imports System.ComponentModel

Namespace Hardware
Partial Public Class BxFirmwareUpdate
    Inherits BxCustomForm
    Implements ILanguageObserver

    ''' <summary>
    ''' Shared across instances and set while an image is being written. While it is set, programmer
    ''' selection events raised by device list refreshes, such as those during replug polling, do
    ''' not rerun CheckFirmwareUpdatePossible and reset the controls.
    ''' </summary>
    Private Shared UpdateInWork As Boolean = False


    Public Declare Function GetAsyncKeyState Lib "user32" (ByVal vKey As Integer) As Short

    ''' <summary>
    ''' Skipped during an update, because the flash routines refresh the device collection and the
    ''' selector may raise this event mid-flash.
    ''' </summary>
    Private Sub btnChooseProgrammer_ProgrammerSelectionChanged(ByVal sender As Object, ByVal Programmer As Hardware.BXProgrammer) Handles btnChooseProgrammer.ProgrammerSelectionChanged
        If Not UpdateInWork Then
            CheckFirmwareUpdatePossible()
        End If
    End Sub

    ''' <summary>
    ''' Sets the dialog state from the selected programmer. A programmer with a known application
    ''' model shows its own version and the newest version. A bootloader device
    ''' (AT89C5130Bootloader, CY7C68013A), or no selection, clears the labels. If a device is
    ''' present, the model selector is shown so the user picks which image to flash.
    ''' </summary>
    Private Sub CheckFirmwareUpdatePossible()

        Dim Programmer As BXProgrammer = btnChooseProgrammer.SelectedBxProgrammer

        If Programmer IsNot Nothing AndAlso Programmer.DeviceModel <> BxDeviceModel.NotDefined AndAlso Programmer.DeviceModel <> BxDeviceModel.AT89C5130Bootloader AndAlso Programmer.DeviceModel <> BxDeviceModel.CY7C68013A Then
            ' Only series 0 devices are offered an update; any other series is shown as up to date
            ' with flashing disabled.
            If Programmer.DeviceSeries = 0 Then
                L_ProgrammerFirmware.Text = Programmer.FirmwareVersion
            Else
                UpdateNotPossible(True)
                Exit Sub
            End If
            Dim LatestFirmwareVersion As String
            ' For BX48 the beta box switches the lookup to the SLAVEBX48NOFPGA match type; other
            ' models are looked up by their own ProgrammerID.
            If Programmer.DeviceModel = BxDeviceModel.BX48 Then
                If Me.cboBetaVersion.Checked Then
                    LatestFirmwareVersion = BxUsbDeviceUtilities.GetLatestFirmwareVersion(BxUsbMatchType.SLAVEBX48NOFPGA)
                Else
                    LatestFirmwareVersion = BxUsbDeviceUtilities.GetLatestFirmwareVersion(BxUsbMatchType.SLAVEBX48)
                End If
            Else
                LatestFirmwareVersion = BxUsbDeviceUtilities.GetLatestFirmwareVersion(Programmer.ProgrammerID)
            End If

            ' Plain string comparison, so any difference, including a device version newer than
            ' the shipped one, enables the update.
            If LatestFirmwareVersion <> L_ProgrammerFirmware.Text Then

                L_Programmer.Text = Localizer.StringProvider.Strings.Programmer.Firmware.FirmwareProgrammerVersion
                L_Update.Text = Localizer.StringProvider.Strings.Programmer.Firmware.FirmwareUpdateVersion
                L_UpdateFirmware.Text = LatestFirmwareVersion
                FlashBtn.Enabled = True
                chkIAgree.Enabled = True
            Else
                ' On equal versions the up to date text is set, but the newest version is then
                ' shown and flashing is enabled again, so the same version can still be reflashed.
                UpdateNotPossible(True)
                L_Update.Text = Localizer.StringProvider.Strings.Programmer.Firmware.FirmwareProgrammerVersion
                L_UpdateFirmware.Text = LatestFirmwareVersion
                FlashBtn.Enabled = True
                chkIAgree.Enabled = True
            End If
        Else
            ' A bootloader device carries no usable model, so the user must choose one here;
            ' C_ProgrammerVersion_SelectedIndexChanged then fills the version labels.
            If Programmer IsNot Nothing Then
                FillProgrammerVersionSelector()
                C_ProgrammerVersion.Visible = True
            End If
            L_Programmer.Text = Localizer.StringProvider.Strings.Programmer.Firmware.FirmwareProgrammerVersion
            L_Update.Text = Localizer.StringProvider.Strings.Programmer.Firmware.FirmwareUpdateVersion
            L_ProgrammerFirmware.Text = ""
            L_UpdateFirmware.Text = ""
            UpdateNotPossible(False)
        End If
    End Sub

    ''' <summary>
    ''' Clears the version labels and disables flashing. UpToDate only decides whether the
    ''' programmer label shows the up to date text or stays blank.
    ''' </summary>
    Private Sub UpdateNotPossible(ByVal UpToDate As Boolean)
        If UpToDate Then
            L_Programmer.Text = Localizer.StringProvider.Strings.Programmer.Firmware.FirmwareUpToDate
        Else
            L_Programmer.Text = ""
        End If
        L_ProgrammerFirmware.Text = ""
        L_Update.Text = ""
        L_UpdateFirmware.Text = ""
        chkIAgree.Enabled = False
        FlashBtn.Enabled = False
    End Sub

    Private Sub CloseBtn_ButtonClicked(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CloseBtn.ButtonClicked
        Me.Close()
    End Sub

    ''' <summary>
    ''' Requires the agreement box to be checked. A bootloader device takes its hardware info from
    ''' the model chosen in the selector and gets the newest unencrypted image. Any other device
    ''' uses its own hardware info and the encrypted image of the version shown in L_UpdateFirmware.
    ''' </summary>
    Private Sub FlashBtn_ButtonClicked(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles FlashBtn.ButtonClicked
        Dim Programmer As BXProgrammer = btnChooseProgrammer.SelectedBxProgrammer
        If chkIAgree.Checked Then
            Dim ProgrammerHardwareInfo As BxProgrammerHardwareInfo
            Dim FirmwarePath As String
            If Programmer.DeviceModel = BxDeviceModel.AT89C5130Bootloader Then
                ' The hardware info is rebuilt from the selected item's display text, so this
                ' assumes an entry past the prompt is selected.
                ProgrammerHardwareInfo = BxProgrammerUtilities.GetProgrammerModelFromName(C_ProgrammerVersion.SelectedItem.ToString)
                FirmwarePath = GetFirmwarePath(ProgrammerHardwareInfo, False, BxFirmwareTarget.USBController)
                C_ProgrammerVersion.Visible = False
            ElseIf Programmer.DeviceModel = BxDeviceModel.CY7C68013A Then
                ProgrammerHardwareInfo = BxProgrammerUtilities.GetProgrammerModelFromName(C_ProgrammerVersion.SelectedItem.ToString)
                FirmwarePath = GetFirmwarePath(ProgrammerHardwareInfo, False, BxFirmwareTarget.USBController)
                C_ProgrammerVersion.Visible = False
            Else
                ProgrammerHardwareInfo = Programmer.ProgrammerHardwareInfo
                FirmwarePath = GetFirmwarePath(ProgrammerHardwareInfo, True, BxFirmwareTarget.USBController, L_UpdateFirmware.Text)
            End If

            ' An empty path means no matching file or an unsupported hardware version; nothing is
            ' flashed and the controls stay as they were.
            If Not String.IsNullOrEmpty(FirmwarePath) Then
                ' Disabling CloseBtn also blocks closing the form, because Me_FormClosing cancels
                ' while it is disabled.
                FlashBtn.Enabled = False
                CloseBtn.Enabled = False
                btnChooseProgrammer.Enabled = False
                chkIAgree.Enabled = False

                ' ForceCompleteFirmwareUpdate is False here, so for BX48 FlashFirmware decides
                ' from the versions whether the USB controller is rewritten.
                Dim Result As Boolean = FlashFirmware(Programmer, L_UpdateFirmware.Text, FirmwarePath, ProgrammerHardwareInfo, PB_Progress, Me.cboBetaVersion.Checked, False)

                FillProgrammerVersionSelector()
                FlashBtn.Enabled = True
                CloseBtn.Enabled = True
                btnChooseProgrammer.Enabled = True
                chkIAgree.Enabled = True

                ' CloseBtn was enabled again above, otherwise the Closing handler would cancel
                ' this close after a successful flash.
                If Result Then
                    Me.Close()
                End If
            End If

        Else
            BxMsgBox.ShowDialog(Localizer.StringProvider.Strings.Programmer.Firmware.FirmwareAgreeToConditions)
            chkIAgree.Focus()
        End If
    End Sub

    ''' <summary>
    ''' Builds StartupPath\firmware\&lt;model enum name&gt;\&lt;type
    ''' name&gt;&lt;version&gt;&lt;ek&gt;&lt;extension&gt;. Returns an empty string for an
    ''' unparsable or unsupported hardware major version, for a directory with no match, or on any
    ''' exception, including a Nothing version.
    ''' </summary>
    Private Shared Function GetFirmwarePath(ByVal programmerHardwareInfo As BxProgrammerHardwareInfo, ByVal CryptedVersion As Boolean, ByVal FirmwareTarget As BxFirmwareTarget, Optional ByVal FirmwareVersion As String = "") As String
        Try

            ' Leading zeros are dropped here and the dots are removed further down, so version
            ' "01.23" becomes "123" in the file name.
            FirmwareVersion = FirmwareVersion.TrimStart("0"c)

            Dim FirmwareExtension As String = ""
            Dim CryptExtension As String = ""
            Dim sFileName As String

            sFileName = Application.StartupPath

            sFileName = IO.Path.Combine(sFileName, "firmware")

            Dim ProgrammerModel As String = [Enum].GetName(GetType(BxDeviceModel), programmerHardwareInfo.DeviceModel)

            sFileName = IO.Path.Combine(sFileName, ProgrammerModel)

            'Parse Hardware version
            Dim Major As Integer
            ' Takes the digits before the first dot and skips leading zeros, so "02.00" gives
            ' Major 2. A version without a dot fails the match and leaves Major at 0, which the
            ' Select below rejects.
            Dim HardwareVersionMatch As Match = Regex.Match(programmerHardwareInfo.HardwareVersion, "^0*(?<major>\d+)\..+$")
            If HardwareVersionMatch.Success Then
                Major = CInt(HardwareVersionMatch.Groups("major").Value)
            End If

            ' Uppercases the enum name, then rewrites a leading BX as Bx, so BX32 becomes Bx32.
            Dim FirmwareTypeName As String = [Enum].GetName(GetType(BxDeviceModel), programmerHardwareInfo.DeviceModel).ToUpper
            If FirmwareTypeName.StartsWith("BX") Then
                FirmwareTypeName = "Bx" & FirmwareTypeName.Substring(2)
            End If

            Select Case Major
                Case 1
                    'Nothing to append
                Case 2 To 4
                    FirmwareTypeName &= New String("I"c, Major)
                Case Else
                    Return String.Empty
            End Select

            FirmwareTypeName &= "v"

            Select Case programmerHardwareInfo.DeviceModel
                Case BxDeviceModel.BX32, BxDeviceModel.BX32P, BxDeviceModel.BX40
                    FirmwareExtension = ".bin"
                ' BX48 images are never encrypted and share one base name across hardware majors;
                ' the target picks the suffix. FlashFirmwareBX48 relies on the -A.hex, -B.hex and
                ' -C.rpd files having that same base name.
                Case BxDeviceModel.BX48
                    If Major = 1 Then
                        FirmwareTypeName = "Bx48v"
                    Else
                        FirmwareTypeName = "Bx48v"
                    End If
                    CryptedVersion = False
                    Select Case FirmwareTarget
                        Case BxFirmwareTarget.USBController
                            FirmwareExtension = "-A.hex"
                        Case BxFirmwareTarget.SecondController
                            FirmwareExtension = "-B.hex"
                        Case BxFirmwareTarget.FPGA
                            FirmwareExtension = "-C.rpd"
                    End Select

                Case Else
                    Exit Select
            End Select

            If CryptedVersion Then
                CryptExtension = "ek"
            End If

            Dim FileToFlash As String = ""

            ' Without a version the newest matching file is searched for. For example, BX40 with
            ' hardware 1.00 and no encryption searches for Bx40v*.bin.
            If String.IsNullOrEmpty(FirmwareVersion) Then
                'Get newest firmware in directory
                Dim DirectoryInfo As New DirectoryInfo(sFileName)
                Dim DirFiles As FileInfo() = DirectoryInfo.GetFiles(FirmwareTypeName & "*" & CryptExtension & FirmwareExtension)
                If DirFiles.GetUpperBound(0) >= 0 Then
                    For Each DirFile As FileInfo In DirFiles
                        ' In an unencrypted search, files ending in ek.bin also match a pattern
                        ' such as Bx40v*.bin, so they are skipped. In an encrypted search every
                        ' match is kept.
                        If Not DirFile.Name.Contains("ek.bin") Or CryptExtension <> "" Then
                            If FileToFlash = "" Then
                                FileToFlash = DirFile.FullName
                            Else
                                ' Newest means the greatest full path in string order, compared
                                ' character by character, so a file ending v99.bin ranks above one
                                ' ending v110.bin.
                                If FileToFlash < DirFile.FullName Then
                                    FileToFlash = DirFile.FullName
                                End If
                            End If
                        End If
                    Next
                Else
                    ' No file matched the pattern at all, so this returns without a message,
                    ' unlike the case below where files exist but all were filtered out.
                    Return ""
                End If

                ' Unencrypted searches serve bootloader devices, so their message adds the hint
                ' that a rescue version is needed.
                If String.IsNullOrEmpty(FileToFlash) Then
                    If CryptedVersion Then
                        BxMsgBox.ShowDialog(Localizer.StringProvider.Strings.Files.Messages.FileNotFound)
                    Else
                        BxMsgBox.ShowDialog(Localizer.StringProvider.Strings.Files.Messages.FileNotFound & Environment.NewLine & Environment.NewLine & Localizer.StringProvider.Strings.Programmer.Firmware.FirmwareRescueVersionNeeded)
                    End If
                End If

                Return FileToFlash
            End If

            ' With a version given the name is only composed, not checked; FlashFirmware reports a
            ' missing file. For example, BX32 with hardware 2.00, version "1.23" and encryption
            ' gives Bx32IIv123ek.bin.
            sFileName = Path.Combine(sFileName, FirmwareTypeName & FirmwareVersion.Replace(".", "") & CryptExtension & FirmwareExtension)
            Return sFileName
        Catch ex As Exception
            Return ""
        End Try
    End Function

    ''' <summary>
    ''' Writes an image without needing this form; Progressbar may be Nothing. Only an idle
    ''' programmer (job NotDefined) is flashed. One waiting for reconnect or busy with another job
    ''' gets a message and False. Returns the model routine's result, or False for a model neither
    ''' routine handles.
    ''' </summary>
    Public Shared Function FlashFirmware(ByVal Programmer As BXProgrammer, ByVal FlashFirmwareVersion As String, ByVal FirmwarePath As String, ByVal ProgrammerHardwareInfo As Hardware.BxProgrammerHardwareInfo, ByVal Progressbar As BxPercentProgressBar, ByVal AllowBetaVersions As Boolean, ByVal ForceCompleteFirmwareUpdate As Boolean) As Boolean
        Select Case Programmer.CurrentProgrammerJob
            Case BxProgrammerJob.NotDefined
                Dim FirmwareFile As New FileInfo(FirmwarePath)
                If Not FirmwareFile.Exists Then
                    BxMsgBox.ShowDialog(String.Format(Localizer.StringProvider.Strings.Files.CantFindFirmware, FirmwareFile.FullName))
                    Return False
                End If

                ' Stops the device manager from rebuilding its programmer collection while
                ' flashing; the Finally block lifts the block again even if flashing throws.
                BxUsbDeviceManager.Singleton.BlockUpdateProgrammerCollection = True

                ' Bootloader devices get a serial made from the current local time in the form
                ' #yyyyMMdd-HHmmss, and the hardware version of the chosen model. Both are later
                ' written into the image.
                If Programmer.DeviceModel = BxDeviceModel.AT89C5130Bootloader OrElse Programmer.DeviceModel = BxDeviceModel.CY7C68013A Then
                    Programmer.SerialNumber = "#" & Format(DateTime.Now.Year, "0000") & Format(DateTime.Now.Month, "00") & Format(DateTime.Now.Day, "00") & "-" & Format(DateTime.Now.Hour, "00") & Format(DateTime.Now.Minute, "00") & Format(DateTime.Now.Second, "00")
                    Programmer.HardwareVersion = ProgrammerHardwareInfo.HardwareVersion
                End If
                Programmer.SetDeviceModel(ProgrammerHardwareInfo.DeviceModel)
                Application.UseWaitCursor = True
                Dim Result As Boolean
                Try
                    Result = False
                    Select Case Programmer.DeviceModel
                        Case BxDeviceModel.BX48, BxDeviceModel.CY7C68013A

                            Dim CurrentFirmwareVersion As String = Programmer.FirmwareVersion
                            Dim UpdateOfBX48CypressControllerRequired As Boolean

                            ' Forced updates and Cypress bootloader devices always rewrite the USB
                            ' controller. Otherwise BxValPlus of the new version's first two
                            ' characters decides. The controller is skipped only when that value
                            ' is 2 and the current version's first two characters give the same
                            ' value.
                            If ForceCompleteFirmwareUpdate Or Programmer.DeviceModel = BxDeviceModel.CY7C68013A Then
                                UpdateOfBX48CypressControllerRequired = True
                            Else
                                Select Case Bridalio.Shared.Number.BxValPlus(FlashFirmwareVersion.Substring(0, 2))
                                    Case 1
                                        UpdateOfBX48CypressControllerRequired = True
                                    Case 2
                                        UpdateOfBX48CypressControllerRequired = Not Bridalio.Shared.Number.BxValPlus(FlashFirmwareVersion.Substring(0, 2)) = Bridalio.Shared.Number.BxValPlus(CurrentFirmwareVersion.Substring(0, 2))
                                    Case 3
                                        UpdateOfBX48CypressControllerRequired = True
                                    Case Else
                                        UpdateOfBX48CypressControllerRequired = True

                                End Select

                            End If
                            Result = FlashFirmwareBX48(Programmer, FirmwarePath, Progressbar, UpdateOfBX48CypressControllerRequired)
                        Case BxDeviceModel.BX40, BxDeviceModel.BX40_II, BxDeviceModel.BX32, BxDeviceModel.BX32P
                            Result = FlashFirmwareBX32BX40(Programmer, FirmwarePath, Progressbar)
                    End Select

                Finally
                    Application.UseWaitCursor = False
                    BxUsbDeviceManager.Singleton.BlockUpdateProgrammerCollection = False
                End Try
                Return Result
            Case BxProgrammerJob.WaitingForReconnect
                BxMsgBox.ShowDialog(Localizer.StringProvider.Strings.Programmer.ProgrammerReplug, MessageBoxButtons.OK, Nothing, MessageBoxDefaultButton.Button1, Nothing, Nothing, Nothing)
                Return False
            Case Else
                BxMsgBox.ShowDialog(Localizer.StringProvider.Strings.Programmer.ProgrammerIsBusy)
                Return False
        End Select
    End Function

    ''' <summary>
    ''' Reads an image into a byte array: Intel hex goes through BxFileIO.LoadFile, any other format
    ''' is read as raw bytes. Returns Nothing after a message when the path is empty, the file is
    ''' missing, or a raw file is empty.
    ''' </summary>
    Private Shared Function LoadFirmware(ByVal FirmwarePath As String, ByVal FileFormat As HexFileFormat) As Byte()
        Dim Firmware(-1) As Byte
        If FirmwarePath = "" Then
            BxMsgBox.ShowDialog(Localizer.StringProvider.Strings.Files.CantFindFirmware.Replace("{0}", FirmwarePath), MessageBoxButtons.OK, Nothing, MessageBoxDefaultButton.Button1, Nothing, Nothing, Nothing)
            Return Nothing
        Else
            Dim FirmwareFile As New FileInfo(FirmwarePath)
            If Not FirmwareFile.Exists Then
                BxMsgBox.ShowDialog(Localizer.StringProvider.Strings.Files.CantFindFirmware.Replace("{0}", FirmwarePath), MessageBoxButtons.OK, Nothing, MessageBoxDefaultButton.Button1, Nothing, Nothing, Nothing)
                Return Nothing
            Else
                'Firmware einlesen
                If FileFormat = HexFileFormat.Intel Then
                    BxFileIO.LoadFile(FirmwarePath, FileFormat, Firmware, 0, False, -1, -1, 0)
                Else
                    Using aFileStream As New FileStream(FirmwarePath, FileMode.Open, FileAccess.Read)

                    If aFileStream.Length = 0 Then
                        BxMsgBox.ShowDialog(Localizer.StringProvider.Strings.Files.CantFindFirmware.Replace("{0}", FirmwarePath), MessageBoxButtons.OK, Nothing, MessageBoxDefaultButton.Button1, Nothing, Nothing, Nothing)
                        Return Nothing
                    End If

                    ' An upper bound of Length - 1 gives an array of exactly Length bytes.
                    ReDim Firmware(CInt(aFileStream.Length - 1))

                    aFileStream.Read(Firmware, 0, CInt(aFileStream.Length))
                    aFileStream.Close()
                    End Using
                End If
                Return Firmware
            End If
        End If
    End Function

    ''' <summary>
    ''' Writes a BX48 or a Cypress bootloader device. For BX48 the FPGA (-C.rpd, progress 2 to 68)
    ''' and second controller (-B.hex, 68 to 87) are written first. Then a temporary copy of the
    ''' -A.hex image gets the serial and hardware version and goes to the USB controller (88 to 100)
    ''' when required. Returns True only after the success message.
    ''' </summary>
    Private Shared Function FlashFirmwareBX48(ByVal Programmer As Hardware.BXProgrammer, ByVal FirmwarePath As String, ByVal Progressbar As BxPercentProgressBar, ByVal UpdateOfBX48CypressControllerRequired As Boolean) As Boolean
        Dim StartRead As DateTime = DateTime.Now

        Application.UseWaitCursor = True
        UpdateInWork = False

        If Progressbar IsNot Nothing Then
            Progressbar.Visible = True
            Progressbar.Value = 0
        End If
        Programmer.SetCurrentProgrammerJob(BxProgrammerJob.UpdatingFirmware)

        If Programmer.DeviceModel <> BxDeviceModel.CY7C68013A Then

            If Progressbar IsNot Nothing Then
                Progressbar.Value = 1
                Application.DoEvents()
            End If
            Dim span1 As TimeSpan = DateTime.Now - StartRead

            If Progressbar IsNot Nothing Then
                Progressbar.Value = 2
                Application.DoEvents()
            End If

            ' The path from GetFirmwarePath ends in -A.hex. The other files are reached by
            ' swapping the suffix, and it is swapped back to -A.hex before the copy.
            FirmwarePath = FirmwarePath.Replace("-A.hex", "-C.rpd")
            Programmer.LoadFirmwareFileIntoDevice(FirmwarePath, Hardware.BxFirmwareTarget.FPGA, Progressbar, 2, 68)

            Dim span2 As TimeSpan = DateTime.Now - StartRead

            FirmwarePath = FirmwarePath.Replace("-C.rpd", "-B.hex")
            Programmer.LoadFirmwareFileIntoDevice(FirmwarePath, BxFirmwareTarget.SecondController, Progressbar, 68, 87)
            Dim span3 As TimeSpan = DateTime.Now - StartRead

            FirmwarePath = FirmwarePath.Replace("-B.hex", "-A.hex")

        End If

        ' The image is patched in a temporary copy so the -A.hex file in the firmware folder stays
        ' unchanged. The copy is deleted on success and when the replugged device is not found.
        Dim NewFirmwarePath As String = BxTemporaryFileProvider.GetNewTemporaryFile
        File.Copy(FirmwarePath, NewFirmwarePath, True)

        Dim Firmware As Byte() = LoadFirmware(NewFirmwarePath, HexFileFormat.Intel)

        If Firmware Is Nothing Then
            Application.UseWaitCursor = False
            Return False
        End If
        ' From here on the flag is set, so each exit below resets it. The serial and hardware
        ' version are written into the loaded image at fixed byte offsets, then saved back as
        ' Intel hex.
        UpdateInWork = True
        'Seriennummer übernehmen
        BxArrayUtil.InsertStringIntoArray(Firmware, 14808, Programmer.SerialNumber)

        'Hardware-version  übernehmen
        BxArrayUtil.InsertStringIntoArray(Firmware, 14836, Programmer.HardwareVersion)

        '---------------------------------------------------
        'Flashen
        '---------------------------------------------------

        BxFileIO.SaveFile(NewFirmwarePath, HexFileFormat.Intel, Firmware, -1, 32)
        ' The save is verified by the existence and non-zero length of the temporary file before
        ' any device is touched.
        If Not New FileInfo(NewFirmwarePath).Exists Then
            Application.UseWaitCursor = False
            BxMsgBox.ShowDialog(Localizer.StringProvider.Strings.Files.CantFindFirmware, MessageBoxButtons.OK, Nothing, MessageBoxDefaultButton.Button1, Nothing, Nothing, Nothing)
            UpdateInWork = False
            Return False
        Else
            Dim CheckFile As New FileStream(NewFirmwarePath, FileMode.OpenOrCreate)
            If CheckFile.Length = 0 Then
                CheckFile.Close()
                Application.UseWaitCursor = False
                BxMsgBox.ShowDialog(Localizer.StringProvider.Strings.Files.CantFindFirmware, MessageBoxButtons.OK, Nothing, MessageBoxDefaultButton.Button1, Nothing, Nothing, Nothing)
                UpdateInWork = False
                Return False
            Else
                CheckFile.Close()
                If Programmer.DeviceModel <> BxDeviceModel.CY7C68013A Then
                    Dim span4 As TimeSpan = DateTime.Now - StartRead

                    ' Runs after the FPGA and second controller were written. The USB controller
                    ' is written afterwards, and only when FlashFirmware found it required.
                    Programmer.BX48MainMCandFPGAPowerDown()
                    Programmer.BX48StartPowerUpSequence()
                    'Laden der Firmware in das EEPROM (BX48)
                    If Progressbar IsNot Nothing Then
                        Progressbar.Value = 88
                        Application.DoEvents()
                    End If
                    If UpdateOfBX48CypressControllerRequired Then
                        Programmer.LoadFirmwareFileIntoDevice(NewFirmwarePath, BxFirmwareTarget.USBController, Progressbar, 88, 100)
                    End If
                Else
                    ' Kept because the programmer object is replaced by a fresh lookup after the
                    ' replug.
                    Dim snumber As String = Programmer.SerialNumber
                    'Laden der Firmware in das EEPROM (BX48N)
                    If UpdateOfBX48CypressControllerRequired Then
                        If Progressbar IsNot Nothing Then
                            Progressbar.Value = 2
                            Application.DoEvents()
                        End If
                        Programmer.LoadFirmwareFileIntoDevice(NewFirmwarePath, BxFirmwareTarget.USBController, Progressbar, 2, 12)
                    End If

                    ' Compares the application's product name with a fixed name. Any other product
                    ' uses the replug flow below; that product programs the second controller over
                    ' JTAG through BxSilabsBridge.
                    If My.Application.Info.ProductName <> "Prog-Production" Then


                        If Progressbar IsNot Nothing Then
                            Progressbar.Value = 12
                            Application.DoEvents()
                        End If

                        ' Marked WaitingForReconnect so that a FlashFirmware call on this object
                        ' during the wait is refused.
                        Programmer.SetCurrentProgrammerJob(BxProgrammerJob.WaitingForReconnect)
                        Application.UseWaitCursor = False
                        BxMsgBox.ShowDialog(Localizer.StringProvider.Strings.Programmer.ProgrammerReplug)

                        ' Polls every 500 ms and lifts the collection block only around each
                        ' refresh. The replug message comes again after 30 tries, roughly 15 s,
                        ' and after 60 tries, roughly 30 s, the update fails.
                        Dim counter As Integer
                        Do
                            System.Threading.Thread.Sleep(500)
                            BxUsbDeviceManager.Singleton.BlockUpdateProgrammerCollection = False
                            BxUsbDeviceManager.Singleton.UpdateProgrammerCollection()
                            BxUsbDeviceManager.Singleton.BlockUpdateProgrammerCollection = True



                            ' Looked up by the saved serial; the loop ends once a device with that
                            ' serial is back in the collection.
                            Programmer = BxUsbDeviceManager.Singleton.GetProgrammerFromCollection(snumber)
                            counter += 1
                            If counter = 30 Then
                                BxMsgBox.ShowDialog(Localizer.StringProvider.Strings.Programmer.ProgrammerReplug)
                            ElseIf counter = 60 Then
                                BxMsgBox.ShowDialog(Localizer.StringProvider.Strings.Programmer.Firmware.FirmwareUpdateFail)
                                File.Delete(NewFirmwarePath)
                                If Progressbar IsNot Nothing Then
                                    Progressbar.Visible = False
                                    Progressbar.Value = 0
                                End If
                                UpdateInWork = False
                                Return False
                            End If
                        Loop Until Programmer IsNot Nothing


                        Programmer.SetCurrentProgrammerJob(BxProgrammerJob.UpdatingFirmware)
                        Application.UseWaitCursor = True

                        ' After the replug, the FPGA (12 to 32) and second controller (32 to 100)
                        ' are written to the device found again.
                        FirmwarePath = FirmwarePath.Replace("-A.hex", "-C.rpd")
                        Programmer.LoadFirmwareFileIntoDevice(FirmwarePath, BxFirmwareTarget.FPGA, Progressbar, 12, 32)
                        FirmwarePath = FirmwarePath.Replace("-C.rpd", "-B.hex")
                        Programmer.LoadFirmwareFileIntoDevice(FirmwarePath, BxFirmwareTarget.SecondController, Progressbar, 32, 100)
                    Else
                        Dim silabs As New BxSilabsBridge

                        FirmwarePath = FirmwarePath.Replace("-A.hex", "-B.hex")

                        silabs.ProgramSync(FirmwarePath, BxSilabsBridge.SilabsInterface.JTAG)

                        Programmer.SetCurrentProgrammerJob(BxProgrammerJob.WaitingForReconnect)
                        Application.UseWaitCursor = False
                        BxMsgBox.ShowDialog("Bitte das Gerät vom USB Port trennen und wieder anschließen!")

                        ' Same polling as above but with shorter limits: a second prompt after 10
                        ' tries, about 5 s, and failure after 20, about 10 s.
                        Dim counter As Integer
                        Do
                            System.Threading.Thread.Sleep(500)
                            BxUsbDeviceManager.Singleton.BlockUpdateProgrammerCollection = False
                            BxUsbDeviceManager.Singleton.UpdateProgrammerCollection()
                            BxUsbDeviceManager.Singleton.BlockUpdateProgrammerCollection = True

                            Programmer = BxUsbDeviceManager.Singleton.GetProgrammerFromCollection(snumber)
                            counter += 1
                            If counter = 10 Then
                                BxMsgBox.ShowDialog("Bitte das Gerät vom USB Port trennen und wieder anschließen!")
                            ElseIf counter = 20 Then
                                BxMsgBox.ShowDialog("Das Gerät mit der Seriennummer " & snumber & " konnte nicht wieder erkannt werden. Programmierung abgebrochen!")
                                File.Delete(NewFirmwarePath)
                                If Progressbar IsNot Nothing Then
                                    Progressbar.Visible = False
                                    Progressbar.Value = 0
                                End If
                                UpdateInWork = False
                                Return False
                            End If
                        Loop Until Programmer IsNot Nothing


                        Programmer.SetCurrentProgrammerJob(BxProgrammerJob.UpdatingFirmware)
                        Application.UseWaitCursor = True

                        FirmwarePath = FirmwarePath.Replace("-B.hex", "-C.rpd")
                        ' Only the FPGA is written after this replug, with progress running from
                        ' 80 to 100.
                        Programmer.LoadFirmwareFileIntoDevice(FirmwarePath, BxFirmwareTarget.FPGA, Progressbar, 80, 100)
                    End If
                End If

                If Progressbar IsNot Nothing Then
                    Progressbar.Value = 100
                    Application.DoEvents()
                End If
                Dim span5 As TimeSpan = DateTime.Now - StartRead

                ' Left in WaitingForReconnect after success, so further FlashFirmware calls on
                ' this object are refused.
                Programmer.SetCurrentProgrammerJob(BxProgrammerJob.WaitingForReconnect)
                Application.UseWaitCursor = False

                BxMsgBox.ShowDialog(Localizer.StringProvider.Strings.Programmer.Firmware.FirmwareUpdateOK)

                File.Delete(NewFirmwarePath)

                If Progressbar IsNot Nothing Then
                    Progressbar.Visible = False
                    Progressbar.Value = 0
                End If
                UpdateInWork = False
                Return True
            End If
        End If


    End Function

    ''' <summary>
    ''' Switches the programmer to its bootloader and closes its USB connection. The bus number and
    ''' device address from the Nix connection then locate the device for BxDfu. The collection is
    ''' refreshed afterwards whatever the result.
    ''' </summary>
    Private Shared Function FlashAtmelFirmware(ByVal showSuccess As Boolean, _
                                               ByVal progress As BxPercentProgressBar, _
                                               ByVal programmer As BXProgrammer, _
                                               ByVal firmwareRawData As Byte()) _
                                               As Boolean

        programmer.StartBootloader()
        programmer.UsbConnection.Close()

        ' DirectCast throws InvalidCastException when the connection is not a BxNixUsbConnection.
        Dim nixConnection = DirectCast(programmer.UsbConnection, Nix.BxNixUsbConnection)
        Dim busNumber As Integer = nixConnection.UsbProfile.BusNumber
        Dim deviceAddress As Integer = nixConnection.UsbProfile.DeviceAddress

        Dim result As Boolean = Nix.BxDfu.FlashFirmware(busNumber, deviceAddress, firmwareRawData, progress)
        BxUsbDeviceManager.Singleton.UpdateProgrammerCollection()
        Return result

    End Function


    ''' <summary>
    ''' Loads a raw .bin image and passes an ek.bin image through Programmer.GetFirmware. Writes the
    ''' serial number at a fixed offset, then hands the bytes to FlashAtmelFirmware. A missing or
    ''' empty file returns False before UpdateInWork is set, and the Finally resets it whatever the
    ''' flash does.
    ''' </summary>
    Private Shared Function FlashFirmwareBX32BX40(ByVal Programmer As BXProgrammer, ByVal FirmwarePath As String, ByVal Progressbar As BxPercentProgressBar) As Boolean
        Dim showSuccess As Boolean = Not FirmwarePath.ToUpper.Contains("QNAP1")
        Dim firmware As Byte() = LoadFirmware(FirmwarePath, HexFileFormat.Binary)
        If firmware Is Nothing Then
            Return False
        End If

        Application.UseWaitCursor = True
        UpdateInWork = True
        If Progressbar IsNot Nothing Then
            Progressbar.Visible = True
            Progressbar.Value = 0
        End If

        If FirmwarePath.EndsWith("ek.bin") Then
            firmware = Programmer.GetFirmware(firmware)
        End If

        BxArrayUtil.InsertStringIntoArray(firmware, 16288, Programmer.SerialNumber)
        Try
            Return FlashAtmelFirmware(showSuccess, Progressbar, Programmer, firmware)
        Finally
            UpdateInWork = False
        End Try
    End Function

    Private Sub BxFirmwareUpdate_GotFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.GotFocus

    End Sub

    Private Sub BxFirmwareUpdate_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load

        CheckFirmwareUpdatePossible()

    End Sub

    ''' <summary>
    ''' Cancels any close while CloseBtn is disabled, which FlashBtn_ButtonClicked does for the
    ''' length of a flash.
    ''' </summary>
    Private Sub Me_FormClosing(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles Me.Closing
        e.Cancel = Not CloseBtn.Enabled
    End Sub

    ''' <summary>
    ''' The selector and device collection are filled before CheckFirmwareUpdatePossible reads the
    ''' selected programmer. The form also registers for language changes.
    ''' </summary>
    Public Sub New()
        InitializeComponent()
        FillProgrammerVersionSelector()
        Localizer.StringProvider.AddLanguageObserver(Me)
        BxUsbDeviceManager.Singleton.UpdateProgrammerCollection()

        CheckFirmwareUpdatePossible()

    End Sub

    ''' <summary>
    ''' Index 0 is a prompt entry, which C_ProgrammerVersion_SelectedIndexChanged ignores; the rest
    ''' are hardware info items for majors 1 and 2. A CY7C68013A device is offered only BX48 models,
    ''' any other device the BX32, BX32P and BX40 ones. With no selection the list stays empty.
    ''' </summary>
    Private Sub FillProgrammerVersionSelector()
        C_ProgrammerVersion.Items.Clear()
        If btnChooseProgrammer.SelectedBxProgrammer IsNot Nothing Then

            C_ProgrammerVersion.Items.Add(Localizer.StringProvider.Strings.Programmer.PleaseChooseProgrammerModel)

            If btnChooseProgrammer.SelectedBxProgrammer.DeviceModel = BxDeviceModel.CY7C68013A Then
                C_ProgrammerVersion.Items.Add(New BxProgrammerHardwareInfo(BxDeviceModel.BX48, "1.00"))
                C_ProgrammerVersion.Items.Add(New BxProgrammerHardwareInfo(BxDeviceModel.BX48, "2.00"))
            Else
                C_ProgrammerVersion.Items.Add(New BxProgrammerHardwareInfo(BxDeviceModel.BX32, "1.00"))
                C_ProgrammerVersion.Items.Add(New BxProgrammerHardwareInfo(BxDeviceModel.BX32, "2.00"))

                C_ProgrammerVersion.Items.Add(New BxProgrammerHardwareInfo(BxDeviceModel.BX32P, "1.00"))
                C_ProgrammerVersion.Items.Add(New BxProgrammerHardwareInfo(BxDeviceModel.BX32P, "2.00"))

                C_ProgrammerVersion.Items.Add(New BxProgrammerHardwareInfo(BxDeviceModel.BX40, "1.00"))
                C_ProgrammerVersion.Items.Add(New BxProgrammerHardwareInfo(BxDeviceModel.BX40, "2.00"))
            End If
            C_ProgrammerVersion.SelectedIndex = 0


        End If
    End Sub

    ''' <summary>
    ''' Looks up the newest version for the chosen model and enables flashing. Choosing the prompt
    ''' entry leaves the previous state unchanged.
    ''' </summary>
    Private Sub C_ProgrammerVersion_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles C_ProgrammerVersion.SelectedIndexChanged
        If C_ProgrammerVersion.SelectedIndex > 0 Then
            Dim LatestFirmwareVersion As String = BxUsbDeviceUtilities.GetLatestFirmwareVersion(BxProgrammerUtilities.GetProgrammerIDFromModel(CType(C_ProgrammerVersion.SelectedItem, BxProgrammerHardwareInfo).DeviceModel))


            L_Programmer.Text = Localizer.StringProvider.Strings.Programmer.Firmware.FirmwareProgrammerVersion
            L_Update.Text = Localizer.StringProvider.Strings.Programmer.Firmware.FirmwareUpdateVersion
            L_UpdateFirmware.Text = LatestFirmwareVersion
            FlashBtn.Enabled = True
            chkIAgree.Enabled = True
        End If
    End Sub

    ''' <summary>
    ''' Resets the title and tooltips, then reruns CheckFirmwareUpdatePossible so the label texts
    ''' are set again in the new language.
    ''' </summary>
    Public Sub LanguageChanged(ByVal sender As Object) Implements Localizer.ILanguageObserver.LanguageChanged
        Me.Text = Localizer.StringProvider.Strings.Programmer.Firmware.FirmwareUpdateHeader

        ToolTip.SetToolTip(FlashBtn, Localizer.StringProvider.Strings.Programmer.Firmware.FirmwareUpdateStart)
        ToolTip.SetToolTip(CloseBtn, Localizer.StringProvider.Strings.Common.Abort)
        CheckFirmwareUpdatePossible()
    End Sub

    ''' <summary>
    ''' Clicking the header with Ctrl held and Shift not held shows the beta box.
    ''' </summary>
    Private Sub L_HeaderFirmware_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles L_HeaderFirmware.Click
        If (Control.ModifierKeys And System.Windows.Forms.Keys.Control) <> 0 And Not (Control.ModifierKeys And System.Windows.Forms.Keys.Shift) <> 0 Then
            Me.cboBetaVersion.Visible = True
        End If
    End Sub

    ''' <summary>
    ''' Toggling beta changes the BX48 match type, so the newest version is looked up again.
    ''' </summary>
    Private Sub cboBetaVersion_CheckedChanged(sender As Object, e As EventArgs) Handles cboBetaVersion.CheckedChanged
        CheckFirmwareUpdatePossible()
    End Sub
End Class
End Namespace
