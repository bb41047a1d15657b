' Saves the current project as a line-based text file and lets the user retry when the file cannot
' be opened or written. SaveProjectFile opens the stream and writes a fixed sequence of sections
' through one StreamWriter: the header, then Program, Copy, Read and Production modes, then
' per-programmer production settings, the hex editor, global programmer settings and operator
' settings. The Write helpers only append lines and share no state except that writer. Section
' banners start with semicolon lines, and values are written as "name: value" lines indented by
' four spaces. Option Compare Text makes the file's VB string comparisons, such as the empty
' FileName checks, ignore case.
Option Compare Text

Imports Bridalio
Imports System.IO
Imports Bridalio.Hardware
Imports Bridalio.Localizer
Imports Bridalio.Shared
Imports Bridalio.Shared.BXIO
Imports Bridalio.Shared.Security
Imports Bridalio.Windows.Forms

Namespace Global.ProgExpress
Partial Public Class MainForm
    Inherits BxCustomForm

    Public Sub InitModeSettings()
        ' Clears the fourth entry of the Read mode's process-job flags, counting from zero.
        ReadModeSettings.ProcessJobActivated(3) = False
    End Sub

    ''' <summary>
    ''' A name that fails BxPathUtility.IsValidFilePath produces only a message box and no file.
    ''' Otherwise it loops until the file is written or the user cancels after an IOException.
    ''' </summary>
    Public Sub SaveProjectFile(ByVal FileName As String)
        If Not BxPathUtility.IsValidFilePath(FileName) Then
            BxMsgBox.ShowDialog(
                String.Format(StringProvider.Strings.Files.Messages.InvalidFilename,
                              FileName),
                MessageBoxButtons.OK,
                Nothing,
                MessageBoxDefaultButton.Button1,
                Nothing,
                Nothing,
                Nothing)

            Exit Sub
        End If

        ' This is recorded before any write is attempted, so it keeps the new name even if the
        ' user later cancels the save after an I/O failure.
        LastProjectOpenedOrSavedThisSession = FileName

        ' Despite its name, this flag ends the loop once it becomes True. That happens after every
        ' section has been written, or when the user answers Cancel to the error box.
        Dim save_should_be_retried = False

        While (Not save_should_be_retried)
            Try

                ' FileMode.Create truncates an existing file. FileShare.None makes the open fail
                ' with an IOException if another process holds the file, which leads to the retry
                ' prompt below.
                Using fs As FileStream = New FileStream _
                        (FileName, FileMode.Create, FileAccess.Write, FileShare.None)


                    Using sw As StreamWriter = New StreamWriter(fs)
                        'Write to the file using StreamWriter class
                        sw.WriteLine("PEP-Version: 2.42") 'Change the version after the second flashing project file format change
                        Dim ActiveProgExpressMode As String
                        ' Maps the active mode to the word stored in the file. Any enum value not
                        ' listed is saved as "Unknown".
                        Select Case ProgExpressMode
                            Case ProgExpressModeEnum.StartScreen
                                ActiveProgExpressMode = "StartScreen"
                            Case ProgExpressModeEnum.ProgramChip
                                ActiveProgExpressMode = "Program"
                            Case ProgExpressModeEnum.CopyChip
                                ActiveProgExpressMode = "Copy"
                            Case ProgExpressModeEnum.ReadChip
                                ActiveProgExpressMode = "Read"
                            Case ProgExpressModeEnum.ProductionMode
                                ActiveProgExpressMode = "Production"
                            Case ProgExpressModeEnum.HexEditor
                                ActiveProgExpressMode = "HexEditor"
                            Case ProgExpressModeEnum.SoftwareOptions
                                ActiveProgExpressMode = "Options"
                            Case Else
                                ActiveProgExpressMode = "Unknown"
                        End Select
                        sw.WriteLine("Active Prog-Express mode: " & ActiveProgExpressMode)
                        ' Records how many programmers BxUsbDeviceManager currently holds. The
                        ' same Count drives the per-programmer loop in
                        ' WriteProductionModeProgrammerSpecificSettings.
                        sw.WriteLine("Connected Programmers: " & BxUsbDeviceManager.Singleton.Count)

                        'Write Settings for every single process Control
                        WriteModeSettings("Program", UC_ProgramChip.GetModeSettings(), sw)
                        WriteModeSettings("Copy", UC_CopyChip.GetModeSettings(), sw)
                        WriteModeSettings("Read", UC_ReadChip.GetModeSettings(), sw)
                        WriteModeSettings("Production", UC_ProductionMode.GetModeSettings(), sw)
                        ' The software options control applies its settings only when it is the
                        ' active mode and has been created. This happens before the global
                        ' programmer and operator sections are written.
                        If ProgExpressMode = ProgExpressModeEnum.SoftwareOptions AndAlso UC_SoftwareOptions IsNot Nothing Then
                            UC_SoftwareOptions.UseSettings()
                        End If

                        ' This section comes before the hex editor and global sections. An unknown
                        ' device model throws here, and that exception is not an IOException, so
                        ' it leaves SaveProjectFile uncaught. Using still closes the partly
                        ' written file.
                        WriteProductionModeProgrammerSpecificSettings(sw)

                        WriteHexEditorSettings(UC_HexEditor.GetModeSettings(), sw)

                        WriteGlobalProgrammerSettings(sw)

                        WriteOperatorSettings(sw)
                        ' This is reached only after every section was written without an
                        ' exception, so the While condition becomes false.
                        save_should_be_retried = True
                    End Using
                End Using

            Catch ex As IOException

                ' Only I/O failures are caught here. Any other exception from the writers
                ' propagates to the caller.
                Dim message =
                      String.Format(StringProvider.Strings.Files.Messages.FileLockedOrMissingWritePermissions,
                      FileName)

                Dim title = My.Application.Info.ProductName

                ' The loop ends only when the user answers Cancel. Any other answer leaves the
                ' flag False, so the whole file is reopened and rewritten from the start.
                save_should_be_retried = _
                    MsgBox(message,
                           MsgBoxStyle.OkCancel + MsgBoxStyle.YesNo + MsgBoxStyle.Critical,
                           title) = vbCancel
            End Try

        End While

    End Sub

    ''' <summary>
    ''' Writes an indented "name: value" line; for example, name "Further information" and value
    ''' "abc" give "    Further information: abc".
    ''' </summary>
    Private Sub WriteProperty(ByVal sw As StreamWriter,
                              ByVal name As String,
                              ByVal value As String)

        sw.WriteLine(
            String.Format("{0}{1}: {2}",
                          New String(" "c, 4),
                          name,
                          value))

    End Sub

    ''' <summary>
    ''' Puts the zero-based index in parentheses after the name; index 2, name "File Path" and value
    ''' "x" give "    File Path (2): x".
    ''' </summary>
    Private Sub WriteIndexedProperty(ByVal sw As StreamWriter,
                                     ByVal index As Integer,
                                     ByVal name As String,
                                     ByVal value As String)

        sw.WriteLine(
            String.Format("{0}{1} ({2}): {3}",
                          New String(" "c, 4),
                          name,
                          index,
                          value))

    End Sub

    ''' <summary>
    ''' Formats the Long with ToString and delegates to the String overload, so offsets use the same
    ''' line layout.
    ''' </summary>
    Private Sub WriteIndexedProperty(ByVal sw As StreamWriter,
                                     ByVal index As Integer,
                                     ByVal name As String,
                                     ByVal value As Long)

        WriteIndexedProperty(sw, index, name, value.ToString())

    End Sub

    ''' <summary>
    ''' Booleans are written as "True" or "False" through the String overload.
    ''' </summary>
    Private Sub WriteIndexedProperty(ByVal sw As StreamWriter,
                                     ByVal index As Integer,
                                     ByVal name As String,
                                     ByVal value As Boolean)

        WriteIndexedProperty(sw, index, name, value.ToString())

    End Sub

    ''' <summary>
    ''' Boolean form of WriteProperty, producing lines such as "    MultiFileMode: True".
    ''' </summary>
    Private Sub WriteProperty(ByVal sw As StreamWriter,
                              ByVal name As String,
                              ByVal value As Boolean)

        sw.WriteLine(
            String.Format("{0}{1}: {2}",
                          New String(" "c, 4),
                          name,
                          value.ToString()))

    End Sub

    ''' <summary>
    ''' Writes one process mode's block. Chip variant lines are written only for ids above -1, and
    ''' file details only for the Program and Production modes. The block ends with chip options,
    ''' serial numbers, copies and the job flags, in that order.
    ''' </summary>
    Private Sub WriteModeSettings(ByVal ModeName As String, ByVal ModeSettings As ProcessControl.ProcessControlSettings, ByVal sw As StreamWriter)
        sw.WriteLine()
        sw.WriteLine(";**************************************")
        sw.WriteLine(" Mode: " & ModeName)
        sw.WriteLine(";**************************************")

        '###Variant_ID###
        sw.WriteLine(" ; Source chip settings:", ModeName)

        ' An id of -1 or below skips the variant and name lines, leaving only the section comment
        ' line.
        If ModeSettings.SourceChipVariantID > -1 Then
            sw.WriteLine("    Source chip variant id: " & ModeSettings.SourceChipVariantID)
            sw.WriteLine("    Source chip name: " & ModeSettings.SourceChipName)
            sw.WriteLine()
        End If

        '###Variant_ID###
        sw.WriteLine(" ; Destination chip settings:", ModeName)

        If ModeSettings.DestinationChipVariantID > -1 Then
            sw.WriteLine("    Destination chip variant id: " & ModeSettings.DestinationChipVariantID)
            sw.WriteLine("    Destination chip name: " & ModeSettings.DestinationChipName)
            sw.WriteLine()
        End If

        ' Array.IndexOf uses ordinary equality, not Option Compare Text, so only the exact
        ' spellings "Program" and "Production" count as program modes. Other casings do not match.
        Dim is_program_mode = Not String.IsNullOrEmpty(ModeName) _
                              AndAlso
                              Array.IndexOf({"Program", "Production"},
                                            ModeName) >= 0

        ' A Nothing FileName compares equal to "" in VB, so both null and empty names skip the
        ' file dialog lines.
        If Not ModeSettings.FileName = "" Then

            sw.WriteLine(" ; File dialog:", ModeName)
            sw.WriteLine("    FileName: " & ModeSettings.FileName)
        End If

        If is_program_mode Then
            ' Both the single-file and the multi-file details are written whenever their objects
            ' exist, whatever MultiFileMode holds.
            WriteProperty(sw, "MultiFileMode", ModeSettings.MultiFileMode)

            If ModeSettings.SingleFileObject IsNot Nothing Then
                WriteProperty(sw,
                              "Checksum Algorithm",
                              ChecksumProvider.GetShortAlgorithmName(ModeSettings.SingleFileObject.ChecksumAlgorithm))
                WriteProperty(sw, "Further information", ModeSettings.SingleFileObject.FurtherInformation)
            End If

            ' Each file gets four lines that share one index, counting from 0. For example, the
            ' second file writes "File Path (1)", "Document Buffer Offset (1)", "Checksum
            ' Algorithm (1)" and "Further information (1)".
            If ModeSettings.MultiFileObjectList IsNot Nothing Then
                Dim i = 0

                For Each file In ModeSettings.MultiFileObjectList
                    WriteIndexedProperty(sw, i, "File Path", file.FilePath)
                    WriteIndexedProperty(sw, i, "Document Buffer Offset", file.BufferOffset)
                    WriteIndexedProperty(sw,
                                         i,
                                         "Checksum Algorithm",
                                         ChecksumProvider.GetShortAlgorithmName(file.ChecksumAlgorithm))

                    WriteIndexedProperty(sw, i, "Further information", file.FurtherInformation)

                    i += 1
                Next
            End If

        End If

        sw.WriteLine()

        ' The chip option and serial number writers skip their sections entirely when given
        ' Nothing.
        WriteChipOptionSettings(ModeSettings.ChipOptionSettings, sw)

        WriteSerialNumberSettings(ModeSettings.SerialNumbers, sw)

        sw.WriteLine(" ; Copies:", ModeName)
        sw.WriteLine("    Copies: " & ModeSettings.Copies)
        sw.WriteLine()

        sw.WriteLine(" ; Process jobs:", ModeName)
        sw.WriteLine("    Show jobs: " & ModeSettings.JobPanelAllTimeVisible)

        ' Writes one line per element of the job array, up to its upper bound; for example, a
        ' three-element array gives "Process job (0)" through "Process job (2)".
        For jobCounter = 0 To ModeSettings.ProcessJobActivated.GetUpperBound(0)
            sw.WriteLine("    Process job (" & jobCounter & "): " & ModeSettings.ProcessJobActivated(jobCounter).ToString)
        Next

    End Sub

    ''' <summary>
    ''' Writes the hex editor section in the same layout as the process modes. Here the destination
    ''' chip comment line itself is omitted when the variant id is -1 or below.
    ''' </summary>
    Private Sub WriteHexEditorSettings(ByVal Settings As BxHexDataControl.BxHexEditorSettings, ByVal sw As StreamWriter)
        sw.WriteLine()
        sw.WriteLine(";**************************************")
        sw.WriteLine(" Mode: Hex-Editor")
        sw.WriteLine(";**************************************")

        '###Variant_ID###
        If Settings.DestinationChipVariantID > -1 Then
            sw.WriteLine(" ; Destination chip settings:")
            sw.WriteLine("    Hex-Editor chip variant id: " & Settings.DestinationChipVariantID)
            sw.WriteLine("    Hex-Editor chip name: " & Settings.DestinationChipName)
            sw.WriteLine()
        End If

        sw.WriteLine(" ; Open Files:")

        ' Each open file name gets its own line, in the order of the collection. An empty
        ' collection leaves only the "Open Files" comment line.
        For File As Integer = 0 To Settings.FileName.Count - 1

            sw.WriteLine("    Hex-Editor file: " & Settings.FileName(File).ToString())

        Next

        WriteChipOptionSettings(Settings.ChipOptionSettings, sw)

        WriteSerialNumberSettings(Settings.SerialNumberSet, sw)

    End Sub

    ''' <summary>
    ''' Stores the lock options together with the stored password hash. No plain password is written
    ''' by this method.
    ''' </summary>
    Private Sub WriteOperatorSettings(ByVal sw As StreamWriter)
        sw.WriteLine()
        sw.WriteLine(";**************************************")
        sw.WriteLine("; Operator Settings")
        sw.WriteLine(";**************************************")
        sw.WriteLine("    Auto lock: " & SettingsProject.AutoLock.ToString)
        sw.WriteLine("    Lock is activated: " & SettingsProject.LockIsActivated.ToString)
        sw.WriteLine("    Lock mode selection: " & SettingsProject.LockModeSelection.ToString)
        sw.WriteLine("    Lock password used: " & SettingsProject.LockByPasswordActiv.ToString)
        sw.WriteLine("    Lock password hash: " & SettingsProject.LockPasswordHash)

    End Sub

    ''' <summary>
    ''' Writes the programmer settings that apply across modes, one line each, using the values'
    ''' ToString forms.
    ''' </summary>
    Private Sub WriteGlobalProgrammerSettings(ByVal sw As StreamWriter)
        sw.WriteLine()
        sw.WriteLine(";**************************************")
        sw.WriteLine("; Global Programmer Settings")
        sw.WriteLine(";**************************************")
        sw.WriteLine("    Fill unused bytes with: " & GlobalProgrammerSettings.FillUnusedBytesWith)
        sw.WriteLine("    Mirror Buffer: " & GlobalProgrammerSettings.MirrorBufferDataOnHigherChipAddressLines.ToString)
        sw.WriteLine("    Byte order: " & GlobalProgrammerSettings.ByteOrderAt16BitChips.ToString)
        sw.WriteLine("    Verify voltage minimal: " & GlobalProgrammerSettings.RunVerifyMin.ToString)
        sw.WriteLine("    Verify voltage nominal: " & GlobalProgrammerSettings.RunVerifyNominal.ToString)
        sw.WriteLine("    Verify voltage maximal: " & GlobalProgrammerSettings.RunVerifyMax.ToString)
        sw.WriteLine("    Test pin contacts: " & GlobalProgrammerSettings.TestPinContacts.ToString)
        sw.WriteLine("    Overcurrent monitoring: " & GlobalProgrammerSettings.OverCurrentMonitoring.ToString)

    End Sub

    ''' <summary>
    ''' Writes all needed information in a file, so that the userinput can be generated afterwards
    ''' </summary>
    ''' <param name="sw">Streamwriter</param>
    ''' <remarks></remarks>
    Private Sub WriteProductionModeProgrammerSpecificSettings(ByVal sw As StreamWriter)
        sw.WriteLine()
        sw.WriteLine(";**************************************")
        sw.WriteLine("; Specific programmer settings ")
        sw.WriteLine(";**************************************")
        ' These three switches are written before the per-programmer blocks, and they are written
        ' even when no programmer is connected.
        sw.WriteLine("    Use programmer specified chip: " & BxUsbDeviceManager.Singleton.ProductionControlSpecifyChipEnabled.ToString)
        sw.WriteLine("    Use programmer specified file: " & BxUsbDeviceManager.Singleton.ProductionControlSpecifyFileEnabled.ToString)
        sw.WriteLine("    Use programmer specified chip options: " & BxUsbDeviceManager.Singleton.ProductionControlSpecifyOptionsEnabled.ToString)
        ' Walks the connected programmers by index, counting from 0. Null entries are skipped and
        ' keep their index number, so the block numbers in the file follow the device manager's
        ' indices.
        For i = 0 To BxUsbDeviceManager.Singleton.Count - 1
            Dim Programmer = BxUsbDeviceManager.Singleton.GetProgrammerFromCollection(i)
            If (Not Programmer Is Nothing) Then
                Select Case Programmer.DeviceModel
                    ' The bootloader, CY7C68013A, BXT1, BXT48 and NotRecognized models write
                    ' nothing for their index.
                    Case BxDeviceModel.NotRecognized


                    Case BxDeviceModel.AT89C5130Bootloader


                    Case BxDeviceModel.CY7C68013A

                    Case BxDeviceModel.BXT1


                    Case BxDeviceModel.BXT48

                    ' Only these models write a per-programmer block, headed by the programmer's
                    ' index.
                    Case BxDeviceModel.BX32, _
                          BxDeviceModel.BX32P, _
                          BxDeviceModel.BX40, _
                          BxDeviceModel.BX48, _
                          BxDeviceModel.UsbChipProgrammer
                        sw.WriteLine()
                        sw.WriteLine(";**************************************")
                        sw.WriteLine("  Specific programmer setting: " & i)
                        sw.WriteLine(";**************************************")
                        sw.WriteLine("    Programmer used in production: " & Programmer.ProdControl.UsedInProduction.ToString)
                        '###Variant_ID###
                        sw.WriteLine(" ; Destination chip settings:")

                        'Chip variant settings
                        If Programmer.ProdControl.ProgrammerSpecificChipVariantID <> -1 Then
                            sw.WriteLine("    Destination chip variant id: " & Programmer.ProdControl.ProgrammerSpecificChipVariantID)
                            sw.WriteLine("    Destination chip name: " & Programmer.ProdControl.ProgrammerSpecificChipName)
                        End If
                        sw.WriteLine()
                        sw.WriteLine(" ; File dialog:")

                        'File dialog
                        If Not Programmer.ProdControl.ProgrammerSpecificFileName = "" Then
                            sw.WriteLine("    FileName: " & Programmer.ProdControl.ProgrammerSpecificFileName)
                        End If

                        sw.WriteLine()

                        'Chip option settings
                        If Programmer.ProdControl.ProgrammerSpecificChipOptions IsNot Nothing Then
                            WriteChipOptionSettings(Programmer.ProdControl.ProgrammerSpecificChipOptions, sw)
                        End If

                    ' Any model not listed above aborts the whole save with a general Exception.
                    Case Else
                        Throw New Exception("Unknown device model at WriteProductionModeProgrammerSpecificSettings detected")
                End Select

            End If
        Next
    End Sub

    ''' <summary>
    ''' Writes the chip options as a split option line followed by one block per chip memory.
    ''' Nothing at all is written for a Nothing argument.
    ''' </summary>
    Private Sub WriteChipOptionSettings(ByVal chipOptions As BxChipOptionSettings, ByVal sw As StreamWriter)
        If chipOptions IsNot Nothing Then
            sw.WriteLine(" ; Chip option settings:")
            sw.WriteLine("    Split option: " & chipOptions.ChipWorkDataSettings.SplitOption.ToString())

            Dim i = 0

            ' Numbers each memory from 0 in the order ChipMemories enumerates them.
            For Each chip_memory In chipOptions.ChipMemories
                sw.WriteLine("    Chip memory number: " & i)
                sw.WriteLine("    Memory used: " & chip_memory.UserSettings.UseChipMemory.ToString)

                ' Address lines appear only when a specific memory area or buffer area is
                ' selected. Otherwise the whole range is implied by their absence.
                If chip_memory.UserSettings.UseSpecificChipMemoryArea Then
                    sw.WriteLine("    Memory first used address: " & chip_memory.UserSettings.ChipMemoryFirstUsedWordAddress)
                    sw.WriteLine("    Memory last used address: " & chip_memory.UserSettings.ChipMemoryLastUsedWordAddress)
                End If

                If chip_memory.UserSettings.UseSpecificBufferArea Then
                    sw.WriteLine("    Buffer first used byte: " & chip_memory.UserSettings.BufferFirstUsedByteAddress_RoundedUp)
                End If

                ' The protection list is written only when the helper returns non-empty text.
                Dim sectorProtection = Number.GetTextListingFromArray(chip_memory.UserSettings.SectorProtection)

                If Not String.IsNullOrEmpty(sectorProtection) Then
                    sw.WriteLine("    Sector protection: " & sectorProtection)
                End If

                'Chip memory specific options
                For Each m In chip_memory.ChipMemoryMethods

                    'Method specfic settings
                    For Each parameter In m.UserOptionMethodParameters
                        ' Each parameter becomes one comma-separated line: the literal 0, then the
                        ' parameter number, user value, default value and name.
                        Dim s = "    Memory method parameter: 0, " &
                                parameter.ParameterNumber &
                                ", " &
                                parameter.UserValue &
                                ", " &
                                parameter.DefaultValue &
                                ", " &
                                parameter.ParameterName

                        ' The copy fields are appended only for parameters whose copy-to-buffer
                        ' option is visible. This gives a line that ends in ", copy: True, copy to
                        ' address: 16".
                        If parameter.UserValueCopyToBufferVisible Then
                            s &= ", copy: " & parameter.UserValueCopyToBufferEnabled.ToString() &
                                ", copy to address: " & parameter.UserValueCopyToBufferByteAddress.ToString()
                        End If

                        sw.WriteLine(s)
                    Next
                Next

                'Chip Code Snippet methods
                For Each m In chip_memory.ChipCodeSnippetMethods

                    For Each parameter In m.UserOptionMethodParameters
                        ' Code snippet parameters use the same layout as memory method parameters,
                        ' but under the "Memory cs method parameter" key.
                        Dim s = "    Memory cs method parameter: 0, " &
                                parameter.ParameterNumber &
                                ", " &
                                parameter.UserValue &
                                ", " &
                                parameter.DefaultValue &
                                ", " &
                                parameter.ParameterName

                        If parameter.UserValueCopyToBufferVisible Then
                            s &= ", copy: " & parameter.UserValueCopyToBufferEnabled.ToString() &
                                ", copy to address: " & parameter.UserValueCopyToBufferByteAddress.ToString()
                        End If

                        sw.WriteLine(s)
                    Next
                Next

                ' These three real-time-clock lines are written for every memory, whether or not
                ' the chip has a clock.
                sw.WriteLine("    Real time clock option: " & chip_memory.UserSettings.RealTimeClockDateTimeOption.ToString)
                sw.WriteLine("    Real time clock date time: " & chip_memory.UserSettings.RealTimeClockDateTime)
                sw.WriteLine("    Real time clock calibration: " & chip_memory.UserSettings.RealTimeClockCalibration)

                ' The NAND and ISP blocks read the chip-level ChipWorkDataSettings, yet they sit
                ' inside the memory loop. A chip with several memories therefore gets them once in
                ' each memory's section.
                If chipOptions.ChipWorkDataSettings.ChipIsNandFlash Then
                    sw.WriteLine()
                    sw.WriteLine("    ; NAND chip options:")
                    ' The invalid block management value is lowercased, unlike the other values in
                    ' this section.
                    sw.WriteLine("    invalid block management: " & chipOptions.ChipWorkDataSettings.InvalidBlockManagment.ToString.ToLower)
                    sw.WriteLine("    Spare area usage: " & chipOptions.ChipWorkDataSettings.NandSpareAreaUsage.ToString)
                    sw.WriteLine("    User area start block: " & chipOptions.ChipWorkDataSettings.UserAreaStartBlock.ToString)
                    sw.WriteLine("    User area number of blocks: " & chipOptions.ChipWorkDataSettings.UserAreaNumberOfBlocks.ToString)
                    sw.WriteLine("    Check for required valid block area: " & chipOptions.ChipWorkDataSettings.CheckForRequiredValidBlockArea.ToString)
                    sw.WriteLine("    Required valid block area start block: " & chipOptions.ChipWorkDataSettings.RequiredValidBlockAreaStartBlock.ToString)
                    sw.WriteLine("    Required valid block area number of blocks: " & chipOptions.ChipWorkDataSettings.RequiredValidBlockAreaNumberOfBlocks.ToString)
                    sw.WriteLine("    Check for max invalid blocks in user area: " & chipOptions.ChipWorkDataSettings.CheckForMaxInvalidBlocksInUserArea.ToString)
                    sw.WriteLine("    Allowed number of invalid blocks in user area: " & chipOptions.ChipWorkDataSettings.AllowedNumberOfInvalidBlocksInUserArea.ToString)
                    sw.WriteLine("    Check for max invalid blocks in device: " & chipOptions.ChipWorkDataSettings.CheckForMaxInvalidBlocksInDevice.ToString)
                    sw.WriteLine("    Allowed number of invalid blocks in device: " & chipOptions.ChipWorkDataSettings.AllowedNumberOfInvalidBlocksInDevice.ToString)
                End If

                ' ISP lines appear only when IspAccess is set. Voltages are in millivolts and
                ' waits in milliseconds, as the keys state.
                If chipOptions.ChipWorkDataSettings.IspAccess Then
                    sw.WriteLine()
                    sw.WriteLine("    ; ISP chip options:")
                    sw.WriteLine("    isp power target system by programmer: " & chipOptions.ChipWorkDataSettings.IspPowerTargetSystemByProgrammer.ToString)
                    sw.WriteLine("    isp power voltage mV: " & chipOptions.ChipWorkDataSettings.IspPowerVoltage_mV.ToString)
                    sw.WriteLine("    isp power up wait time ms: " & chipOptions.ChipWorkDataSettings.IspPowerUpWaitTime_ms.ToString)
                    sw.WriteLine("    isp before power down wait time ms: " & chipOptions.ChipWorkDataSettings.IspBeforePowerDownWaitTime_ms.ToString)
                    sw.WriteLine("    isp power down wait time ms: " & chipOptions.ChipWorkDataSettings.IspPowerDownWaitTime_ms.ToString)
                    sw.WriteLine("    isp check power before access: " & chipOptions.ChipWorkDataSettings.IspCheckPowerBeforeAccess.ToString)
                    sw.WriteLine("    isp check power voltage mV: " & chipOptions.ChipWorkDataSettings.IspCheckPowerVoltage_mV.ToString)
                    sw.WriteLine("    isp power target system by programmer remains after access: " & chipOptions.ChipWorkDataSettings.IspPowerTargetSystemByProgrammerRemainsAfterAccess.ToString)
                    sw.WriteLine("    isp additionally wait after reset on: " & chipOptions.ChipWorkDataSettings.IspAdditionallyWaitAfterResetOn.ToString)
                    sw.WriteLine("    isp additionally wait after reset on ms: " & chipOptions.ChipWorkDataSettings.IspAdditionallyWaitAfterResetOn_ms.ToString)
                End If

                i += 1
            Next

            sw.WriteLine()

        End If

    End Sub

    ''' <summary>
    ''' Writes the serial number section when settings exist. The mode line covers only the three
    ''' known modes, because the Select Case has no Else, so any other mode writes no mode line.
    ''' </summary>
    Private Sub WriteSerialNumberSettings(ByVal SerialNumbers As SerialNumberSettings, ByVal sw As StreamWriter)
        If SerialNumbers IsNot Nothing Then
            sw.WriteLine(" ; Serial number settings:")

            Select Case SerialNumbers.SerialNumberMode
                Case SerialNumberSettings.SerialNumberModeEnum.NoSerialNumbers
                    sw.WriteLine("    Serial number mode: Off")
                Case SerialNumberSettings.SerialNumberModeEnum.LoadSerialNumbersFromFile
                    sw.WriteLine("    Serial number mode: File")
                Case SerialNumberSettings.SerialNumberModeEnum.UseSerialNumberGenerator
                    sw.WriteLine("    Serial number mode: Generator")
            End Select

            ' File, position, generator address and byte count, next number, increment, endian,
            ' base and format are all written whatever the mode is. The serial number mode only
            ' decides which of them are used.
            sw.WriteLine("    Serial number file: " & SerialNumbers.FileName)
            sw.WriteLine("    Actual position: " & SerialNumbers.ActualPosition)
            sw.WriteLine("    Chip address for the first serial byte: " & SerialNumbers.ChipAddressStartSerialNumberFromGenerator)
            sw.WriteLine("    Number of serial number bytes: " & SerialNumbers.NumberOfBytesGenerator)
            sw.WriteLine("    Next serial number: " & SerialNumbers.NextSerialNumberDec)
            sw.WriteLine("    Serial number increment by: " & SerialNumbers.IncrementBy)
            sw.WriteLine("    Endian: " & SerialNumbers.Endian.ToString())
            sw.WriteLine("    Number base: " & SerialNumbers.NumberBase.ToString())
            sw.WriteLine("    Number format: " & SerialNumbers.NumberFormat.ToString())
            sw.WriteLine()
        End If
    End Sub

End Class
End Namespace
