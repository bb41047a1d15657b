' Gathers shared helpers for the chip programmer: translating programmer names, models and
' database IDs into one another, mapping process jobs to programmer jobs and to captions and
' images, locating firmware files, creating directories, and moving user option values between
' chip-memory parameters and data held in a file, hex editor, binary document or byte array. Every
' database lookup goes through one shared handle. Writing runs WriteMemoryOptionsIntoData into
' WriteParameterIntoData. Reading runs GetMemoryOptionsFromData into GetParameterFromData and
' GetIntegerFromByteArray, and stores results in each parameter's UserValue. The caller keeps
' LastDataSourceFileInfo between reads so that an unchanged source file is not read twice.
Imports Bridalio.Database
Imports Bridalio.Hardware
Imports Bridalio.Localizer
Imports Bridalio.Localizer.StringProvider
Imports Bridalio.Shared
Imports Bridalio.Shared.BXIO
Imports System.Collections.ObjectModel
Imports Bridalio.Windows.Forms

Namespace Hardware

''' <summary>
''' All members are Shared, so callers use the class without creating an instance. The only state it
''' keeps itself is the database handle below.
''' </summary>
Public Class BxProgrammerUtilities

    ''' <summary>
    ''' Created for the chip database when the class is first used, then shared by every query
    ''' method in the class.
    ''' </summary>
    Private Shared mDb As DBAccess = DBAccess.GetInstance(DataBaseEnum.ChipDb)

#Region "Programmer specific functions"

    ''' <summary>
    ''' Returns Bridalio.Hardware.BxProgrammerHardwareInfo object for the given BxProgrammer model name or a NotRecognized entry if model name is unknown to the application. 
    ''' </summary>
    ''' <param name="ProgrammerName">Programmer name</param>
    ''' <returns>Bridalio.Hardware.BxProgrammerHardwareInfo</returns>
    ''' <remarks></remarks>
    Public Shared Function GetProgrammerModelFromName(ByVal ProgrammerName As String) As BxProgrammerHardwareInfo
        ' Matching ignores case because the name is upper-cased with the invariant culture first,
        ' so "bx40 bagero ii" gives BX40 with hardware version 02.00. The CS variants map to the
        ' same model and version as their plain names, so that distinction does not survive in the
        ' result.
        Dim Ret As BxProgrammerHardwareInfo
        Dim ProgrammerString As String = ProgrammerName.ToUpper(System.Globalization.CultureInfo.InvariantCulture)
        Select Case ProgrammerString
            Case "BX32 BATUPO"
                Ret = New BxProgrammerHardwareInfo(BxDeviceModel.BX32, "01.00")
            Case "BX32 BATUPO II"
                Ret = New BxProgrammerHardwareInfo(BxDeviceModel.BX32, "02.00")
            Case "BX32P BARLINO"
                Ret = New BxProgrammerHardwareInfo(BxDeviceModel.BX32P, "01.00")
            Case "BX32P BARLINO II"
                Ret = New BxProgrammerHardwareInfo(BxDeviceModel.BX32P, "02.00")
            Case "BX40 BAGERO"
                Ret = New BxProgrammerHardwareInfo(BxDeviceModel.BX40, "01.00")
            Case "BX40 BAGERO II"
                Ret = New BxProgrammerHardwareInfo(BxDeviceModel.BX40, "02.00")
            Case "BX48 BATEGO"
                Ret = New BxProgrammerHardwareInfo(BxDeviceModel.BX48, "01.00")
            Case "BX48 BATEGO II"
                Ret = New BxProgrammerHardwareInfo(BxDeviceModel.BX48, "02.00")
            Case "BX48 BATEGO CS"
                Ret = New BxProgrammerHardwareInfo(BxDeviceModel.BX48, "01.00")
            Case "BX48 BATEGO II CS"
                Ret = New BxProgrammerHardwareInfo(BxDeviceModel.BX48, "02.00")
            Case "USB CHIP PROGRAMMER"
                Ret = New BxProgrammerHardwareInfo(BxDeviceModel.UsbChipProgrammer, "01.00")
            Case "NOT SPECIFIED"
                Ret = New BxProgrammerHardwareInfo(BxDeviceModel.NotRecognized, "01.00")
            Case Else
                ' An unknown name shows a message box and still returns a NotRecognized entry, so
                ' callers always get an object back. "Not Specified" returns the same entry
                ' without the message.
                MsgBox("Unknown programmer name '" & ProgrammerName & "'!")
                Ret = New BxProgrammerHardwareInfo(BxDeviceModel.NotRecognized, "01.00")
        End Select
        Return Ret
    End Function

    ''' <summary>
    ''' Returns name string of the given BxProgrammer model. 
    ''' </summary>
    ''' <param name="programmerModel">Bridalio.Hardware.BxDeviceModel</param>
    ''' <param name="hardwareVersion">String with the hardware version of the programmer.</param>
    ''' <returns>String</returns>
    ''' <remarks></remarks>
    Public Shared Function GetBxProgrammerNameFromModel(ByVal programmerModel As BxDeviceModel, ByVal hardwareVersion As String) As String
        ' Nothing or an empty version is treated as "1.0", which selects the first-generation
        ' names below.
        If String.IsNullOrEmpty(hardwareVersion) Then hardwareVersion = "1.0"
        Dim HwVersion As Version
        ' A string that fails the pattern falls back to 1.0 and does not reach the Version
        ' constructor. The pattern asks for two to four numbers joined by dots, as that
        ' constructor does, so "2" or "02-06" falls back too.
        If Not System.Text.RegularExpressions.Regex.Match(hardwareVersion, "^\d+(\.\d+){1,3}$").Success Then
            HwVersion = New Version(1, 0)
        Else
            HwVersion = New Version(hardwareVersion)
        End If
        Dim Ret As String
        Select Case programmerModel
            Case BxDeviceModel.BX32
                ' Only major version 1 gives the plain name. Any other major, including 0 from
                ' "0.9" or 3 from "3.1", gives the "II" name. For example, "02.00" parses to major
                ' 2, so BX32 yields "BX32 Batupo II".
                If HwVersion.Major = 1 Then
                    Ret = "BX32 Batupo"
                Else
                    Ret = "BX32 Batupo II"
                End If
            Case BxDeviceModel.BX32P
                If HwVersion.Major = 1 Then
                    Ret = "BX32P Barlino"
                Else
                    Ret = "BX32P Barlino II"
                End If
            Case BxDeviceModel.BX40
                If HwVersion.Major = 1 Then
                    Ret = "BX40 Bagero"
                Else
                    Ret = "BX40 Bagero II"
                End If
            Case BxDeviceModel.BX48
                If HwVersion.Major = 1 Then
                    Ret = "BX48 Batego"
                Else
                    Ret = "BX48 Batego II"
                End If
            ' These models have one name each and ignore the hardware version.
            Case BxDeviceModel.UsbChipProgrammer
                Ret = "USB Chip Programmer"
            Case BxDeviceModel.AT89C5130Bootloader
                Ret = "Bootloader"
            Case BxDeviceModel.CY7C68013A
                Ret = "CY7C68013A Bootloader"
            Case BxDeviceModel.BXT48
                Ret = "BXT48 Bamesso"
            ' NotRecognized and every model without its own case share the same text.
            Case BxDeviceModel.NotRecognized
                Ret = "Not Recognized"
            Case Else
                Ret = "Not Recognized"
        End Select
        Return Ret
    End Function

    ''' <summary>
    ''' Returns name string of the given BxProgrammer model. 
    ''' </summary>
    ''' <param name="ProgrammerID">Integer with the ProgrammerID</param>
    ''' <returns>String</returns>
    ''' <remarks></remarks>
    Public Shared Function GetBxProgrammerNameFromID(ProgrammerID As Integer) As String
        ' The stored name is trimmed because GetProgrammerModelFromName compares exact upper-cased
        ' strings, and trailing spaces would make that match fail.
        Dim SqlStr As String = "SELECT Name FROM Programmer WHERE ProgrammerID = " & ProgrammerID
        Return mDb.GetDataString(SqlStr, True).Trim
    End Function

    ''' <summary>
    ''' Returns the block structure of the chip for the given chip variant. 
    ''' </summary>
    ''' <param name="ChipVariantID">ChipVariantID</param>
    ''' <returns>Bridalio.Hardware.BxBlock()</returns>
    ''' <remarks></remarks>
    Public Shared Function GetBlockStructureFromChipVariantID(ChipVariantID As Integer) As BxBlock()
        Dim SqlStr As String
        ' Joins the variant to its chip, the chip to its block structure and the structure to its
        ' blocks, so every variant of one chip gets the same block list.
        SqlStr = "SELECT cb.BlockName, cb.StartAddress, cb.EndAddress FROM Chip c, ChipVariant cv, ChipBlockStructure cbs, ChipBlock cb "
        SqlStr &= " WHERE c.ChipID = cv.ChipID "
        SqlStr &= "   AND c.ChipBlockStructureID = cbs.ChipBlockStructureID  "
        SqlStr &= "   AND cbs.ChipBlockStructureID = cb.ChipBlockStructureID "
        SqlStr &= "   AND cv.ChipVariantID = " & ChipVariantID
        ' Ordering by start address makes the returned array ascending, so callers can walk the
        ' blocks in address order.
        SqlStr &= " ORDER BY cb.StartAddress"
        Dim BlockTable As DataTable = mDb.GetDataTable(SqlStr)
        ' When no rows match, Nothing is returned instead of an empty array, so callers must test
        ' for Nothing before using the result.
        If BlockTable.Rows.Count > 0 Then
            ' Sized from the row count: with 3 rows the bounds are 0 to 2, and Cnt walks the rows
            ' in query order.
            Dim Blocks(BlockTable.Rows.Count - 1) As BxBlock
            Dim Cnt As Integer = 0
            For Each Row As DataRow In BlockTable.Rows
                Blocks(Cnt).BlockName = Row("BlockName").ToString
                ' Addresses are converted to Integer, so stored values must fit in 32 bits.
                Blocks(Cnt).StartAddress = CType(Row("StartAddress"), Integer)
                Blocks(Cnt).EndAddress = CType(Row("EndAddress"), Integer)
                Cnt += 1
            Next
            Return Blocks
        Else
            Return Nothing
        End If
    End Function

    ''' <summary>
    ''' Returns the Programmer unique Programmer Id from the given DeviceModel.
    ''' </summary>
    ''' <param name="programmerModel"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Shared Function GetProgrammerIDFromModel(ByVal programmerModel As BxDeviceModel) As Integer
        Dim SqlString As String
        Dim DevicenameInDataBase As String
        ' The version is fixed to "1.0", so the lookup always uses the first-generation name. For
        ' example, BX48 looks up "BX48 Batego", and a row stored under a "II" name is not matched
        ' through this method.
        DevicenameInDataBase = BxProgrammerUtilities.GetBxProgrammerNameFromModel(programmerModel, "1.0")
        SqlString = "SELECT ProgrammerID FROM Programmer WHERE Name LIKE '" & DevicenameInDataBase & "'"
        Return mDb.GetDataInteger(SqlString, True)
    End Function

    ''' <summary>
    ''' Returns the DeviceModel from the given unique Programmer Id.
    ''' </summary>
    ''' <param name="programmerID"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Shared Function GetProgrammerModelFromID(ByVal programmerID As Integer) As BxDeviceModel
        ' Goes from ID to stored name and then parses that name. A stored name that
        ' GetProgrammerModelFromName does not know therefore shows its message box and yields
        ' NotRecognized.
        Dim DBName As String = BxProgrammerUtilities.GetBxProgrammerNameFromID(programmerID)
        Return BxProgrammerUtilities.GetProgrammerModelFromName(DBName).DeviceModel
    End Function

    ''' <summary>
    ''' converts an Byte-Array to an int32 (int) value (Handles Little or Big-Endian byte order)
    ''' </summary>
    ''' <param name="ByteArray">Byte array with the bytecount from ByteCount.</param>
    ''' <param name="ByteCount">Numer of bytes to convert. If defined (default) then the array boundaries must match.</param>
    ''' <param name="ByteOrder">Byte order of the byte array.</param>
    ''' <returns>Int</returns>
    ''' <remarks></remarks>
    Public Shared Function GetIntegerFromByteArray( _
       ByVal ByteArray() As Byte, Optional ByVal ByteCount As Integer = -1, Optional ByVal ByteOrder As Bridalio.Shared.BxTypes.BxByteOrder = Bridalio.Shared.BxTypes.BxByteOrder.BigEndian) As Integer
        ' FirstPass keeps the shift out of the first iteration. Each later byte shifts the running
        ' value left by 8 bits before it is added, so the byte added first ends up most
        ' significant.
        Dim FirstPass As Boolean = True
        Dim i As Integer
        Dim Ret As Integer
        ' With the default of -1 the whole array is used. A smaller count reads only the first
        ' ByteCount elements, which lets callers pass a reused 4-byte buffer that holds fewer
        ' valid bytes.
        If ByteCount = -1 Then ByteCount = ByteArray.GetUpperBound(0) + 1
        If ByteOrder = Bridalio.Shared.BxTypes.BxByteOrder.BigEndian Then
            ' Most Significant Byte first
            For i = 0 To (ByteCount - 1)
                If Not FirstPass Then Ret <<= 8
                Ret += ByteArray(i)
                FirstPass = False
            Next i
        Else
            ' Least Significant Byte first
            For i = (ByteCount - 1) To 0 Step -1
                If Not FirstPass Then Ret <<= 8
                Ret += ByteArray(i)
                FirstPass = False
            Next i
        End If
        Return Ret
    End Function

#End Region

#Region "ChipMethod JobImages and names"

    ''' <summary>
    ''' Creates a BxProgrammerJob object from the given BxProcessJob object and returns it.
    ''' </summary>
    ''' <param name="processJob"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Shared Function GetProgrammerJobForProcessJob(ByVal processJob As BxProcessJob) As BxProgrammerJob
        ' Source and destination variants of a job collapse onto one programmer job. Jobs done
        ' entirely in the application, namely loading, saving and showing the hex editor, map to
        ' None. A job with no case here, such as AskForDestinationChipAtChipCopy, reaches End
        ' Function and returns the enum's default zero value.
        Select Case processJob
            Case BxProcessJob.CheckChipIsEmpty : Return BxProgrammerJob.CheckChipIsEmpty
            Case BxProcessJob.EraseChip : Return BxProgrammerJob.EraseChip
            Case BxProcessJob.LoadFileIntoBuffer : Return BxProgrammerJob.None
            Case BxProcessJob.None : Return BxProgrammerJob.None
            Case BxProcessJob.ProgramChipDataWithBuffer : Return BxProgrammerJob.ProgramChip
            Case BxProcessJob.ProgramAfterVerify : Return BxProgrammerJob.ProgramAfterVerify
            Case BxProcessJob.ReadChipDataIntoBuffer : Return BxProgrammerJob.ReadChip
            Case BxProcessJob.SaveBufferToFile : Return BxProgrammerJob.None
            Case BxProcessJob.SetProtectionBits : Return BxProgrammerJob.ProtectChip
            Case BxProcessJob.RemoveProtectionBits : Return BxProgrammerJob.UnprotectChip
            Case BxProcessJob.ShowBufferInHexEditor : Return BxProgrammerJob.None
            Case BxProcessJob.VerifySourceChipDataWithBuffer : Return BxProgrammerJob.VerifyChip
            Case BxProcessJob.VerifyDestinationChipDataWithBuffer : Return BxProgrammerJob.VerifyChip
            Case BxProcessJob.VerifyDestinationChipSignature : Return BxProgrammerJob.ReadSignatur
            Case BxProcessJob.VerifySourceChipSignature : Return BxProgrammerJob.ReadSignatur
            Case BxProcessJob.WaitForChipInserted : Return BxProgrammerJob.WaitForChipInserted
            Case BxProcessJob.WaitForChipRemoved : Return BxProgrammerJob.WaitForChipRemoved
            Case BxProcessJob.WaitForProductionControlStartButton : Return BxProgrammerJob.WaitForProductionControlStartButton
            Case BxProcessJob.PinConnectionTestDestinationChip : Return BxProgrammerJob.PinConnectionTest
            Case BxProcessJob.PinConnectionTestSourceChip : Return BxProgrammerJob.PinConnectionTest
            Case BxProcessJob.IspSupplyVoltageTestSourceChip : Return BxProgrammerJob.IspSupplyVoltageTest
            Case BxProcessJob.IspSupplyVoltageTestDestinationChip : Return BxProgrammerJob.IspSupplyVoltageTest
            Case BxProcessJob.VerifyChipOptions : Return BxProgrammerJob.VerifyChipOptions
        End Select
    End Function

    ''' <summary>
    ''' Returns the name (caption) of the given BxProcessJob object.
    ''' </summary>
    ''' <param name="processJob"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Shared Function GetProcessJobName(ByVal processJob As BxProcessJob) As String
        ' Source and destination variants share a caption. The two wait jobs reuse process
        ' strings, and the production-start job borrows the programmer's doing string. Any job
        ' without its own case gets the Unknown caption.
        Select Case processJob
            Case BxProcessJob.None : Return Strings.Chip.Methods.ProcessJobString.ProcessJobStringNone
            Case BxProcessJob.VerifySourceChipSignature : Return Strings.Chip.Methods.ProcessJobString.ProcessJobStringVerifySourceChipSignature
            Case BxProcessJob.VerifyDestinationChipSignature : Return Strings.Chip.Methods.ProcessJobString.ProcessJobStringVerifyDestinationChipSignature
            Case BxProcessJob.ReadChipDataIntoBuffer : Return Strings.Chip.Methods.ProcessJobString.ProcessJobStringReadChipDataIntoBuffer
            Case BxProcessJob.EraseChip : Return Strings.Chip.Methods.ProcessJobString.ProcessJobStringEraseChip
            Case BxProcessJob.CheckChipIsEmpty : Return Strings.Chip.Methods.ProcessJobString.ProcessJobStringCheckChipIsEmpty
            Case BxProcessJob.ProgramChipDataWithBuffer : Return Strings.Chip.Methods.ProcessJobString.ProcessJobStringProgramChipDataWithBuffer
            Case BxProcessJob.VerifySourceChipDataWithBuffer : Return Strings.Chip.Methods.ProcessJobString.ProcessJobStringVerifySourceChipDataWithBuffer
            Case BxProcessJob.VerifyDestinationChipDataWithBuffer : Return Strings.Chip.Methods.ProcessJobString.ProcessJobStringVerifyDestinationChipDataWithBuffer
            Case BxProcessJob.SetProtectionBits : Return Strings.Chip.Methods.ProcessJobString.ProcessJobStringSetProtectionBits
            Case BxProcessJob.RemoveProtectionBits : Return Strings.Chip.Methods.ProcessJobString.ProcessJobStringRemoveProtectionBits
            Case BxProcessJob.LoadFileIntoBuffer : Return Strings.Chip.Methods.ProcessJobString.ProcessJobStringLoadFileIntoBuffer
            Case BxProcessJob.SaveBufferToFile : Return Strings.Chip.Methods.ProcessJobString.ProcessJobStringSaveBufferToFile
            Case BxProcessJob.ShowBufferInHexEditor : Return Strings.Chip.Methods.ProcessJobString.ProcessJobStringShowBufferInHexEditor
            Case BxProcessJob.AskForDestinationChipAtChipCopy : Return Strings.Chip.Methods.ProcessJobString.ProcessJobStringAskForDestinationChipAtChipCopy
            Case BxProcessJob.WaitForChipInserted : Return Strings.Chip.Process.WaitForChipInserted
            Case BxProcessJob.WaitForChipRemoved : Return Strings.Chip.Process.WaitForChipRemoved
            Case BxProcessJob.WaitForProductionControlStartButton : Return Strings.Chip.Methods.ProgrammerJobDoingString.ProgrammerJobDoingStringWaitForProductionControlStartButton
            Case BxProcessJob.PinConnectionTestDestinationChip : Return Strings.Chip.Methods.ProcessJobString.ProcessJobStringPinConnectTest
            Case BxProcessJob.PinConnectionTestSourceChip : Return Strings.Chip.Methods.ProcessJobString.ProcessJobStringPinConnectTest
            Case BxProcessJob.IspSupplyVoltageTestDestinationChip : Return Strings.Chip.Methods.ProcessJobString.ProcessJobStringCheckISPSupplyVoltage
            Case BxProcessJob.IspSupplyVoltageTestSourceChip : Return Strings.Chip.Methods.ProcessJobString.ProcessJobStringCheckISPSupplyVoltage
            Case BxProcessJob.VerifyChipOptions : Return Strings.Chip.Methods.ProcessJobString.ProcessJobStringVerifyChipOptions
            Case Else : Return Strings.Chip.Methods.ProcessJobString.ProcessJobStringUnknown
        End Select
    End Function

    ''' <summary>
    ''' Returns the correct process job doing string.
    ''' </summary>
    ''' <param name="processJob"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Shared Function GetProcessJobDoingName(ByVal processJob As BxProcessJob) As String
        ' Progress-text counterpart of GetProcessJobName with the same case layout.
        ' ProgramAfterVerify has its own entry here, mapped to the string for programming
        ' configuration data.
        Select Case processJob
            Case BxProcessJob.None : Return Strings.Chip.Methods.ProcessJobDoingString.ProcessJobDoingStringNone
            Case BxProcessJob.VerifySourceChipSignature : Return Strings.Chip.Methods.ProcessJobDoingString.ProcessJobDoingStringVerifySourceChipSignature
            Case BxProcessJob.VerifyDestinationChipSignature : Return Strings.Chip.Methods.ProcessJobDoingString.ProcessJobDoingStringVerifyDestinationChipSignature
            Case BxProcessJob.ReadChipDataIntoBuffer : Return Strings.Chip.Methods.ProcessJobDoingString.ProcessJobDoingStringReadChipDataIntoBuffer
            Case BxProcessJob.EraseChip : Return Strings.Chip.Methods.ProcessJobDoingString.ProcessJobDoingStringEraseChip
            Case BxProcessJob.CheckChipIsEmpty : Return Strings.Chip.Methods.ProcessJobDoingString.ProcessJobDoingStringCheckChipIsEmpty
            Case BxProcessJob.ProgramChipDataWithBuffer : Return Strings.Chip.Methods.ProcessJobDoingString.ProcessJobDoingStringProgramChipDataWithBuffer
            Case BxProcessJob.ProgramAfterVerify : Return Strings.Chip.Methods.ProcessJobDoingString.ProcessJobDoingStringProgramConfigData
            Case BxProcessJob.VerifySourceChipDataWithBuffer : Return Strings.Chip.Methods.ProcessJobDoingString.ProcessJobDoingStringVerifySourceChipDataWithBuffer
            Case BxProcessJob.VerifyDestinationChipDataWithBuffer : Return Strings.Chip.Methods.ProcessJobDoingString.ProcessJobDoingStringVerifyDestinationChipDataWithBuffer
            Case BxProcessJob.SetProtectionBits : Return Strings.Chip.Methods.ProcessJobDoingString.ProcessJobDoingStringSetProtectionBits
            Case BxProcessJob.RemoveProtectionBits : Return Strings.Chip.Methods.ProcessJobDoingString.ProcessJobDoingStringRemoveProtectionBits
            Case BxProcessJob.LoadFileIntoBuffer : Return Strings.Chip.Methods.ProcessJobDoingString.ProcessJobDoingStringLoadFileIntoBuffer
            Case BxProcessJob.SaveBufferToFile : Return Strings.Chip.Methods.ProcessJobDoingString.ProcessJobDoingStringSaveBufferToFile
            Case BxProcessJob.ShowBufferInHexEditor : Return Strings.Chip.Methods.ProcessJobDoingString.ProcessJobDoingStringShowBufferInHexEditor
            Case BxProcessJob.AskForDestinationChipAtChipCopy : Return Strings.Chip.Methods.ProcessJobDoingString.ProcessJobDoingStringAskForDestinationChipAtChipCopy
            Case BxProcessJob.WaitForChipInserted : Return Strings.Chip.Process.WaitForChipInserted
            Case BxProcessJob.WaitForChipRemoved : Return Strings.Chip.Process.WaitForChipRemoved
            Case BxProcessJob.WaitForProductionControlStartButton : Return Strings.Chip.Methods.ProgrammerJobDoingString.ProgrammerJobDoingStringWaitForProductionControlStartButton
            Case BxProcessJob.PinConnectionTestDestinationChip : Return Strings.Chip.Methods.ProcessJobDoingString.ProcessJobDoingStringPinConnectTest
            Case BxProcessJob.PinConnectionTestSourceChip : Return Strings.Chip.Methods.ProcessJobDoingString.ProcessJobDoingStringPinConnectTest
            Case BxProcessJob.IspSupplyVoltageTestDestinationChip : Return Strings.Chip.Methods.ProcessJobDoingString.ProcessJobDoingStringCheckISPSupplyVoltage
            Case BxProcessJob.IspSupplyVoltageTestSourceChip : Return Strings.Chip.Methods.ProcessJobDoingString.ProcessJobDoingStringCheckISPSupplyVoltage
            Case BxProcessJob.VerifyChipOptions : Return Strings.Chip.Methods.ProcessJobDoingString.ProcessJobDoingStringVerifyChipOptions
            Case Else : Return Strings.Chip.Methods.ProcessJobDoingString.ProcessJobDoingStringUnknown
        End Select
    End Function

    ''' <summary>
    ''' Returns a Picture object with the processjobs job image in the size of the given Pixel parameter.
    ''' </summary>
    ''' <param name="Job">Bridalio.Hardware.BxProcessJob</param>
    ''' <param name="Pixel">Size of the image (normaly 16 or 24)</param>
    ''' <returns>System.Drawing.Image</returns>
    ''' <remarks></remarks>
    Public Shared Function GetProcessJobImage(ByVal Job As BxProcessJob, ByVal Pixel As Integer) As System.Drawing.Image
        ' Only sizes 16 and 24 have image sets. Any other Pixel value, and any job without a case
        ' in the chosen set, returns the unknown16 image.
        Select Case Pixel
            Case 16
                Select Case Job
                    Case BxProcessJob.None : Return My.Resources.Images.unknown16
                    Case BxProcessJob.VerifySourceChipSignature : Return My.Resources.fingerprint_check_16x16_32
                    Case BxProcessJob.VerifyDestinationChipSignature : Return My.Resources.fingerprint_check_16x16_32
                    Case BxProcessJob.ReadChipDataIntoBuffer : Return My.Resources.chip_read_16x16_32
                    Case BxProcessJob.EraseChip : Return My.Resources.eraser_16x16_32
                    Case BxProcessJob.CheckChipIsEmpty : Return My.Resources.empty_check_16x16_32
                    Case BxProcessJob.ProgramChipDataWithBuffer : Return My.Resources.chip_write_16x16_32
                    Case BxProcessJob.VerifySourceChipDataWithBuffer : Return My.Resources.chip_check_16x16_32
                    Case BxProcessJob.VerifyDestinationChipDataWithBuffer : Return My.Resources.chip_check_16x16_32
                    Case BxProcessJob.SetProtectionBits : Return My.Resources.shield_16x16_32
                    Case BxProcessJob.RemoveProtectionBits : Return My.Resources.shield_delete_16x16_32
                    Case BxProcessJob.LoadFileIntoBuffer : Return My.Resources.folder3_document_16x16_32
                    Case BxProcessJob.SaveBufferToFile : Return My.Resources.floppy_disk_16x16_32
                    Case BxProcessJob.ShowBufferInHexEditor : Return My.Resources.view_16x16_32
                    ' The chip insert and eject images come from BxImages.Programmer rather than
                    ' from the resource file.
                    Case BxProcessJob.WaitForChipInserted : Return BxImages.Programmer.Chip_Insert_16x16
                    Case BxProcessJob.WaitForChipRemoved : Return BxImages.Programmer.Chip_Eject_16x16
                    Case BxProcessJob.VerifyChipOptions : Return My.Resources.chip_check_16x16_32
                    Case Else
                        Return My.Resources.Images.unknown16
                End Select
            ' The 24-pixel set follows the 16-pixel one case for case, with the same unknown
            ' fallback.
            Case 24
                Select Case Job
                    Case BxProcessJob.None : Return My.Resources.Images.unknown16
                    Case BxProcessJob.VerifySourceChipSignature : Return My.Resources.Images.cpu_preferences16
                    Case BxProcessJob.VerifyDestinationChipSignature : Return My.Resources.Images.cpu_preferences16
                    Case BxProcessJob.ReadChipDataIntoBuffer : Return My.Resources.Images.IC_Read24
                    Case BxProcessJob.EraseChip : Return My.Resources.Images.IC_Erase24
                    Case BxProcessJob.CheckChipIsEmpty : Return My.Resources.Images.IC_CheckEmpty24
                    Case BxProcessJob.ProgramChipDataWithBuffer : Return My.Resources.Images.IC_Program24
                    Case BxProcessJob.VerifySourceChipDataWithBuffer : Return My.Resources.Images.IC_VerifyChip24
                    Case BxProcessJob.VerifyDestinationChipDataWithBuffer : Return My.Resources.Images.IC_VerifyChip24
                    Case BxProcessJob.SetProtectionBits : Return My.Resources.Images.IC_Protect24
                    Case BxProcessJob.RemoveProtectionBits : Return My.Resources.Images.IC_UnprotectChip24
                    Case BxProcessJob.LoadFileIntoBuffer : Return My.Resources.Images.folder_out24
                    Case BxProcessJob.SaveBufferToFile : Return My.Resources.Images.disk_blue24
                    Case BxProcessJob.ShowBufferInHexEditor : Return My.Resources.Images.view16
                    Case BxProcessJob.WaitForChipInserted : Return BxImages.Programmer.Chip_Insert_24x24
                    Case BxProcessJob.WaitForChipRemoved : Return BxImages.Programmer.Chip_Eject_24x24
                    Case BxProcessJob.VerifyChipOptions : Return My.Resources.Images.IC_VerifyChip24
                    Case Else
                        Return My.Resources.Images.unknown16
                End Select
            Case Else
                Return My.Resources.Images.unknown16
        End Select
    End Function

    ''' <summary>
    ''' Maps each programmer job to its progress text, falling back to the Unknown text. It also
    ''' covers jobs that GetProgrammerJobForProcessJob never produces, such as CheckChipIsInserted,
    ''' GetChipWorkDataByAutoDetect, WaitingForReconnect and UpdatingFirmware.
    ''' </summary>
    Public Shared Function GetProgrammerDoingJobName(ByVal programmerJob As BxProgrammerJob) As String
        Select Case programmerJob
            Case BxProgrammerJob.CheckChipIsEmpty : Return Strings.Chip.Methods.ProgrammerJobDoingString.ProgrammerJobDoingStringCheckChipIsEmpty
            Case BxProgrammerJob.CheckChipIsInserted : Return Strings.Chip.Methods.ProgrammerJobDoingString.ProgrammerJobDoingStringCheckChipIsInserted
            Case BxProgrammerJob.EraseChip : Return Strings.Chip.Methods.ProgrammerJobDoingString.ProgrammerJobDoingStringEraseChip
            Case BxProgrammerJob.GetChipWorkDataByAutoDetect : Return Strings.Chip.Methods.ProgrammerJobDoingString.ProgrammerJobDoingStringGetChipWorkDataByAutoDetect
            Case BxProgrammerJob.None : Return Strings.Chip.Methods.ProgrammerJobDoingString.ProgrammerJobDoingStringNone
            Case BxProgrammerJob.PinConnectionTest : Return Strings.Chip.Methods.ProgrammerJobDoingString.ProgrammerJobDoingStringPinConnectTest
            Case BxProgrammerJob.ProgramAfterVerify : Return Strings.Chip.Methods.ProgrammerJobDoingString.ProgrammerJobDoingStringProgramConfig
            Case BxProgrammerJob.ProgramChip : Return Strings.Chip.Methods.ProgrammerJobDoingString.ProgrammerJobDoingStringProgramChip
            Case BxProgrammerJob.ProtectChip : Return Strings.Chip.Methods.ProgrammerJobDoingString.ProgrammerJobDoingStringProtectChip
            Case BxProgrammerJob.ReadChip : Return Strings.Chip.Methods.ProgrammerJobDoingString.ProgrammerJobDoingStringReadChip
            Case BxProgrammerJob.ReadSignatur : Return Strings.Chip.Methods.ProgrammerJobDoingString.ProgrammerJobDoingStringReadSignatur
            Case BxProgrammerJob.UnprotectChip : Return Strings.Chip.Methods.ProgrammerJobDoingString.ProgrammerJobDoingStringUnprotectChip
            Case BxProgrammerJob.VerifyChip : Return Strings.Chip.Methods.ProgrammerJobDoingString.ProgrammerJobDoingStringVerifyChip
            Case BxProgrammerJob.WaitForChipInserted : Return Strings.Chip.Methods.ProgrammerJobDoingString.ProgrammerJobDoingStringWaitForChipInserted
            Case BxProgrammerJob.WaitForChipRemoved : Return Strings.Chip.Methods.ProgrammerJobDoingString.ProgrammerJobDoingStringWaitForChipRemoved
            Case BxProgrammerJob.WaitForProductionControlStartButton : Return Strings.Chip.Methods.ProgrammerJobDoingString.ProgrammerJobDoingStringWaitForProductionControlStartButton
            Case BxProgrammerJob.WaitingForReconnect : Return Strings.Chip.Methods.ProgrammerJobDoingString.ProgrammerJobDoingStringWaitingForReconnect
            Case BxProgrammerJob.UpdatingFirmware : Return Strings.Chip.Methods.ProgrammerJobDoingString.ProgrammerJobDoingStringUpdatingFirmware
            Case BxProgrammerJob.VerifyChipOptions : Return Strings.Chip.Methods.ProgrammerJobDoingString.ProgrammerJobDoingStringVerifyChipOptions
            Case Else
                Return Strings.Chip.Methods.ProgrammerJobDoingString.ProgrammerJobDoingStringUnknown
        End Select
    End Function

#End Region

#Region "Application specific file and directory functions"

    ''' <summary>
    ''' Will return the directory with all UCP firmware (bcf) files for the devices. 
    ''' </summary>
    ''' <returns>String</returns>
    ''' <remarks></remarks>
    Public Shared Function GetUcpFirmwareDirectory() As String
        Dim Ret As String
        ' Tried in order: a bcf folder next to the executable, then two fixed absolute paths. The
        ' first one that exists is returned.
        Ret = System.IO.Path.Combine(Application.StartupPath, "bcf")
        If System.IO.Directory.Exists(Ret) Then
            Return Ret
        End If
        Ret = "x:\Softwareentwicklung\Visual Basic\Assembler v6\bcf\"
        If System.IO.Directory.Exists(Ret) Then
            Return Ret
        End If
        Ret = "\\devserver.example\share\Softwareentwicklung\Visual Basic\Assembler v6\bcf\"
        If System.IO.Directory.Exists(Ret) Then
            Return Ret
        End If
        ' If none exists, the user is told and an empty string is returned, which
        ' GetUcpFirmwareFileList treats as not found.
        BxMsgBox.ShowDialog(Strings.Files.CantFindBcfDirectory, System.Windows.Forms.MessageBoxButtons.OK, Nothing, System.Windows.Forms.MessageBoxDefaultButton.Button1, Nothing, Nothing, Nothing)
        Return String.Empty
    End Function

    ''' <summary>
    ''' Returns a string arraxy with all UCP firmware (bcf) files for the devices. If the directory is not found then it returns an array with 1001 empty entrys.
    ''' </summary>
    ''' <returns>String()</returns>
    ''' <remarks></remarks>
    Public Shared Function GetUcpFirmwareFileList() As String()
        ' Filled from index 0 and shrunk afterwards to the number of files found, so at most 1001
        ' names fit.
        Dim StringArray(1000) As String
        Dim Cnt As Integer = 0
        Dim Dir As String = GetUcpFirmwareDirectory()

        If Dir = "" Then
            Return StringArray
        End If

        Dim BcfDir As IO.DirectoryInfo = New System.IO.DirectoryInfo(Dir)
        ' Subdirectories are skipped. Only plain entries are listed, by name without path, in the
        ' order GetFileSystemInfos returns them.
        For Each Item As System.IO.FileSystemInfo In BcfDir.GetFileSystemInfos()
            If Not (TypeOf (Item) Is IO.DirectoryInfo) Then
                StringArray(Cnt) = Item.Name
                Cnt += 1
            End If
        Next
        ' With Cnt files the upper bound becomes Cnt - 1, so an empty folder gives bound -1, an
        ' array with no elements.
        ReDim Preserve StringArray(Cnt - 1)
        Return StringArray
    End Function

    ''' <summary>
    ''' Check if the given directory exists. If not then it creates the directorys.
    ''' </summary>
    ''' <param name="PathAndFilename">Pathname with directory we want to check and/or create</param>
    ''' <param name="MustHaveFileName">Name of the file in the path</param>
    ''' <param name="CreateWithoutAskUser">It true then it creates the directorys without asking the user.</param>
    ''' <returns>Boolean</returns>
    ''' <remarks></remarks>
    Public Shared Function CheckAndCreateDirectory(ByVal PathAndFilename As String, ByVal MustHaveFileName As Boolean, ByVal CreateWithoutAskUser As Boolean) As Boolean
        ' On a platform whose separator is "/", the full-path check below is skipped.
        Dim Seperator As Char = IO.Path.DirectorySeparatorChar

        If (Seperator <> "/"c) AndAlso (Not PathAndFilename.Contains(Seperator)) Then
            BxMsgBox.ShowDialog(Strings.Files.PleaseEnterAFullPath)
            Return False
        End If

        ' Positions are found on the raw string. A path such as "\Data\file" has separators at 0
        ' and 5, giving root "\" and subdirectory "Data".
        Dim FirstSeperatorPos As Integer = PathAndFilename.IndexOf(Seperator)
        Dim LastSeperatorPos As Integer = PathAndFilename.LastIndexOf(Seperator)

        ' Only the part between the first and last separator is treated as the directory. The text
        ' after the last separator is treated as a file name and never created. With a single
        ' separator, as in "C:\file.bin", there is nothing to create and True is returned at once.
        If FirstSeperatorPos = LastSeperatorPos Then Return True

        ' Example: "C:\Data\Sub\file.bin" has separators at 2 and 11, giving root "C:\" (length 3)
        ' and subdirectory "Data\Sub" (length 11 - 2 - 1 = 8).
        Dim RootDirectory As String = PathAndFilename.Substring(0, FirstSeperatorPos + 1)
        Dim SubDirectory As String = PathAndFilename.Substring(FirstSeperatorPos + 1, LastSeperatorPos - FirstSeperatorPos - 1)

        ' Check directory exists
        If Not (New System.IO.DirectoryInfo(RootDirectory & SubDirectory).Exists) Then
            ' Without CreateWithoutAskUser the user is asked first. Answering No returns False and
            ' nothing is created.
            If Not (CreateWithoutAskUser) Then
                If (BxMsgBox.ShowDialog(Strings.Files.DirectoryDoesntExistsCreate, System.Windows.Forms.MessageBoxButtons.YesNo, Nothing, System.Windows.Forms.MessageBoxDefaultButton.Button1, Nothing, Nothing, Nothing) = System.Windows.Forms.DialogResult.No) Then Return False
            End If
            Dim DirInfo As New System.IO.DirectoryInfo(RootDirectory)
            Try
                ' CreateSubdirectory builds every missing level of a nested path like "Data\Sub"
                ' in one call. Any exception is shown to the user and reported as False.
                DirInfo.CreateSubdirectory(SubDirectory)
            Catch ex As Exception
                BxMsgBox.ShowDialog(ex.Message)
                Return False
            End Try
        End If
        ' Also True when the directory already existed.
        Return True
    End Function

#End Region

    ''' <summary>
    ''' Returns a 24-pixel image per programmer job. None and any job without a case return Nothing,
    ''' so callers must allow for an empty image.
    ''' </summary>
    Public Shared Function GetProgrammerJobImage(ByVal Job As BxProgrammerJob) As System.Drawing.Image
        Select Case Job
            Case BxProgrammerJob.CheckChipIsEmpty : Return BxImages.Programmer.Chip_Empty_Check_24x24
            Case BxProgrammerJob.CheckChipIsInserted : Return BxImages.Programmer.Chip_Insert_24x24
            Case BxProgrammerJob.EraseChip : Return BxImages.Programmer.Chip_Erase_24x24
            Case BxProgrammerJob.GetChipWorkDataByAutoDetect : Return BxImages.Programmer.Chip_Insert_24x24
            Case BxProgrammerJob.None : Return Nothing
            Case BxProgrammerJob.ProgramChip : Return BxImages.Programmer.Chip_Write_24x24
            Case BxProgrammerJob.ProgramAfterVerify : Return BxImages.Programmer.Chip_Write_24x24
            Case BxProgrammerJob.ProtectChip : Return BxImages.Programmer.Chip_Protect_24x24
            Case BxProgrammerJob.ReadChip : Return BxImages.Programmer.Chip_Read_24x24
            Case BxProgrammerJob.ReadSignatur : Return BxImages.Programmer.Chip_Signature_Check_24x24
            Case BxProgrammerJob.UnprotectChip : Return BxImages.Programmer.Chip_Erase_Protection_24x24
            Case BxProgrammerJob.VerifyChip : Return BxImages.Programmer.Chip_Check_24x24
            Case BxProgrammerJob.WaitForChipInserted : Return BxImages.Programmer.Chip_Insert_24x24
            Case BxProgrammerJob.WaitForChipRemoved : Return BxImages.Programmer.Chip_Eject_24x24
            Case BxProgrammerJob.WaitForProductionControlStartButton : Return BxImages.Programmer.Chip_24x24
            Case BxProgrammerJob.ReadChipOptions : Return BxImages.Programmer.Chip_Read_24x24
            Case BxProgrammerJob.VerifyChipOptions : Return BxImages.Programmer.Chip_Check_24x24
            Case Else : Return Nothing
        End Select
    End Function

#Region "User Chip Informations"

    Public Shared Function GetAdapterNameForChip(ProgrammerID As Integer, ChipVariantID As Integer) As String
        ' Finds the adapter recorded in ProgSupport for this chip variant on this programmer.
        ' Unlike GetBxProgrammerNameFromID, the result is returned as read, without trimming.
        Dim SqlStr As String = "SELECT a.Name FROM ChipVariant cv, ProgSupport ps, Adapter a WHERE cv.ChipVariantID = " & ChipVariantID & " AND cv.ChipVariantID = ps.ChipVariantID AND ps.ProgrammerID = " & ProgrammerID & " AND ps.AdapterID = a.AdapterID"
        Return mDb.GetDataString(SqlStr, True)
    End Function

    ''' <summary>
    ''' Builds the note shown to the user for this chip and programmer: an optional special-placing
    ''' text, followed by the chip comment and the programmer-support comment, each ending in a new
    ''' line.
    ''' </summary>
    Public Shared Function GetUserInfoForChip(ProgrammerID As Integer, ChipVariantID As Integer) As String
        Dim RtStr As String = ""

        ' Handle special chip sockets
        Dim SqlStr As String = "SELECT pc.PositionPin1, pc.PinCount FROM ChipVariant cv, PinConnection pc WHERE cv.ChipVariantID = " & ChipVariantID & " AND cv.PinConnectID = pc.PinConnectID"
        Dim ResultTable As DataTable = mDb.GetDataTable(SqlStr)
        If ResultTable.Rows.Count > 0 Then
            ' Only the first pin-connection row counts. A PositionPin1 above 0 adds the special
            ' placing text, and only when the programmer resolves to BX32P.
            If CType(ResultTable.Rows(0)("PositionPin1"), Integer) > 0 Then
                ' GetProgrammerModelFromID costs two lookups and can show the unknown-name message
                ' box if the stored programmer name is not known.
                If GetProgrammerModelFromID(ProgrammerID) = BxDeviceModel.BX32P Then
                    RtStr = Strings.Chip.Common.SpecialChipPlacing
                End If
            End If
        End If

        ' Both tables have a CommentsUser column. The second one is read below as CommentsUser1,
        ' the name the filled DataTable gives the repeated column.
        SqlStr = "SELECT c.CommentsUser, ps.CommentsUser FROM Chip c, ChipVariant cv, ProgSupport ps WHERE c.ChipID = cv.ChipID AND cv.ChipVariantID = " & ChipVariantID & " AND cv.ChipVariantID = ps.ChipVariantID AND ps.ProgrammerID = " & ProgrammerID
        ResultTable = mDb.GetDataTable(SqlStr)
        ' With no ProgSupport row for this pair, only the placing text remains, or an empty
        ' string.
        If Not (ResultTable.Rows.Count <= 0) Then
            ' Only the first row is used. ToString turns a DBNull comment into an empty string,
            ' which the checks below skip.
            Dim CommentToShow1 As String = ResultTable.Rows(0)("CommentsUser").ToString
            Dim CommentToShow2 As String = ResultTable.Rows(0)("CommentsUser1").ToString
            ' Example: chip comment "A" and support comment "B" append "A", a new line, "B" and a
            ' new line.
            If CommentToShow1 <> "" Then RtStr &= CommentToShow1 & Environment.NewLine
            If CommentToShow2 <> "" Then RtStr &= CommentToShow2 & Environment.NewLine
        End If

        Return RtStr
    End Function

#End Region

#Region "ChipOption"

    ''' <summary>
    ''' Will write UserOptions into the target array. If target array isn't big enough it will resize and fill all unused bytes with the given value.
    ''' </summary>
    ''' <param name="Target">Chip configuration data or chip data buffer</param>
    ''' <param name="ByteOffsetAtByteArrayTarget">Byte offset where the Target is starting at the original data (only an offset by selected chip options)</param>
    ''' <param name="ChipMemory">Chip memory definition to read the data from</param>
    ''' <param name="UserOptionMethodParameters">User option methods from the selected method</param>
    ''' <param name="ForCodeSnippetProgrammer">Is for the CodeSnippetProgrammer?</param>
    ''' <remarks></remarks>
    Private Shared Sub WriteParameterIntoData( _
           ByVal Target As Object, _
           ByVal ByteOffsetAtByteArrayTarget As Long, _
           ByVal ChipMemory As BxChipMemory, _
           ByVal UserOptionMethodParameters As Collection(Of BxChipMethodParameterUserSpecific), _
           ByVal ForCodeSnippetProgrammer As Boolean)

        ' Four-byte scratch buffer refilled for every parameter. Only its first BytesPerAddress
        ' bytes are written to document targets, and only its first byte to array targets.
        Dim UserOptionAsByteArray(3) As Byte 'X10, X18

        ' check the parameter definition
        For Each CurrentUserOptionMethodParameter As BxChipMethodParameterUserSpecific In UserOptionMethodParameters

            Dim ParameterCheck As Boolean

            ' Code-snippet parameters are selected by an "@" in their description, and the others
            ' by a parameter number of 512 or above. GetParameterFromData uses the same test when
            ' reading.
            If ForCodeSnippetProgrammer Then
                ParameterCheck = CurrentUserOptionMethodParameter.Description.Contains("@")
            Else
                ParameterCheck = (CurrentUserOptionMethodParameter.ParameterNumber >= 512)
            End If

            If ParameterCheck Then
                ' Data-buffer memories are written only to non-array targets, and chip-option
                ' memories only to arrays. Memories of any other source kind go to whatever target
                ' is given.
                Select Case ChipMemory.DataSourceAndTarget
                    Case BxDataSourceAndTarget.DataBuffer
                        If TypeOf (Target) Is Array Then Continue For
                    Case BxDataSourceAndTarget.ChipOptions
                        If Not TypeOf (Target) Is Array Then Continue For
                End Select

                ' Translate Parameter[0] - Parameter[4] to Targets

                If (CurrentUserOptionMethodParameter.Description.ToLower() <> "not used") AndAlso (CurrentUserOptionMethodParameter.Description.ToLower() <> "-") Then

                    Dim ChipAddress As Long = CurrentUserOptionMethodParameter.ChipAddress

                    ' A parameter without an address (-1) aborts the whole write with an
                    ' exception, unlike reading, which just skips it.
                    If ChipAddress = -1 Then Throw New Exception(Strings.Database.ChipDatabaseErrorSettings)

                    Dim OptionToWrite As Integer = CurrentUserOptionMethodParameter.UserValue

                    ' The value is split into four bytes by Number.GetByteFromInteger with indices
                    ' 0 to 3, in the order the target receives them.
                    UserOptionAsByteArray(0) = Number.GetByteFromInteger(OptionToWrite, 0)
                    UserOptionAsByteArray(1) = Number.GetByteFromInteger(OptionToWrite, 1)
                    UserOptionAsByteArray(2) = Number.GetByteFromInteger(OptionToWrite, 2)
                    UserOptionAsByteArray(3) = Number.GetByteFromInteger(OptionToWrite, 3)

                    ' The buffer position is the memory's first used buffer byte plus the
                    ' parameter's byte offset from the memory's first used chip byte. Example: 16
                    ' bits per address gives 2 bytes, address 18h becomes byte 30h, and with
                    ' buffer start 100h and chip start 20h, Pos = 100h + 10h = 110h.
                    Dim BytesPerAddress As Integer = CInt(ChipMemory.BitsPerAddress / 8)
                    Dim ByteAddress As Integer = CInt(ChipAddress * BytesPerAddress)
                    Dim Pos As Long = ChipMemory.UserSettings.BufferFirstUsedByteAddress_RoundedUp + (ByteAddress - ChipMemory.UserSettings.ChipMemoryFirstUsedByteAddress)

                    If TypeOf (Target) Is BxBinaryDocument Then
                        Dim BinDoc As BxBinaryDocument = Target
                        ' A document shorter than Pos is first padded at its end with Pos - Length
                        ' copies of the global fill byte, so the value lands at Pos rather than at
                        ' the current end. Example: length 100 and Pos 110 append 10 fill bytes.
                        If BinDoc.Length < Pos Then
                            BinDoc.Seek(0, IO.SeekOrigin.End)
                            BinDoc.Write(GlobalProgrammerSettings.FillUnusedBytesWith, Pos - BinDoc.Length)
                        End If
                        ' Every document write happens at Pos from the start, after any padding,
                        ' and covers BytesPerAddress bytes of the scratch buffer.
                        BinDoc.Seek(Pos, IO.SeekOrigin.Begin)
                        BinDoc.Write(UserOptionAsByteArray, 0, BytesPerAddress)
                    ElseIf TypeOf (Target) Is Bridalio.Windows.Forms.BxHexeditor Then
                        Dim HexEditor As Bridalio.Windows.Forms.BxHexeditor = Target
                        ' The hex editor gets a write command that carries the fill byte, and it
                        ' is changed through its document's AddAndExecute rather than directly.
                        Dim WriteCmd As New Bridalio.Windows.Forms.BxHexEditorWrite(HexEditor, Pos, UserOptionAsByteArray, 0, BytesPerAddress, GlobalProgrammerSettings.FillUnusedBytesWith)
                        HexEditor.Document.AddAndExecute(WriteCmd)
                    ElseIf TypeOf (Target) Is Array Then
                        Dim ByteArray() As Byte = Target
                        ' Array targets cover only the window from ByteOffsetAtByteArrayTarget to
                        ' offset + Length - 1, and a position outside it is ignored. Example:
                        ' offset 300h with a 4-byte array accepts Pos 300h to 303h, and Pos 302h
                        ' writes element 2.
                        If Not ((Pos < ByteOffsetAtByteArrayTarget) OrElse (Pos > ByteOffsetAtByteArrayTarget + ByteArray.Length - 1)) Then
                            ' Only the lowest buffered byte is stored, whatever BytesPerAddress
                            ' is.
                            DirectCast(Target, Byte())(CInt(Pos - ByteOffsetAtByteArrayTarget)) = UserOptionAsByteArray(0)
                        End If
                    End If
                End If

            End If

        Next

    End Sub

    ''' <summary>
    ''' Will write UserOptions into the target array. If target array isn't big enough it will resize and fill all unused bytes with the given value.
    ''' </summary>
    ''' <param name="Target">Chip configuration data or chip data buffer</param>
    ''' <param name="ByteOffsetAtByteArrayTarget">Byte offset where the Target is starting at the original data (only an offset by selected chip options)</param>
    ''' <param name="ChipMemories">List of the chip memories definition to read the data from</param>
    ''' <param name="ForCodeSnippetProgrammer">Is for the CodeSnippetProgrammer?</param>
    ''' <remarks></remarks>
    Public Shared Sub WriteMemoryOptionsIntoData( _
           ByVal Target As Object, _
           ByVal ByteOffsetAtByteArrayTarget As Long, _
           ByVal ChipMemories As Collection(Of BxChipMemory), _
           ByVal ForCodeSnippetProgrammer As Boolean)

        ' Walks every memory the user has enabled and hands each method's parameter list to
        ' WriteParameterIntoData. Disabled memories are skipped entirely.
        For Each ChipMemory As BxChipMemory In ChipMemories

            If ChipMemory.UserSettings.UseChipMemory = False Then Continue For

            ' In code-snippet mode only the snippet methods are written and the ordinary memory
            ' methods of that memory are skipped. Otherwise only the ordinary methods are written.
            If ForCodeSnippetProgrammer Then
                For Each CodeSnippetMethod As BxCodeSnippetMethod In ChipMemory.ChipCodeSnippetMethods
                    WriteParameterIntoData(Target, ByteOffsetAtByteArrayTarget, ChipMemory, CodeSnippetMethod.UserOptionMethodParameters, True)
                Next
                Continue For
            End If

            For Each ChipMemoryMethod As BxMethod In ChipMemory.ChipMemoryMethods
                WriteParameterIntoData(Target, ByteOffsetAtByteArrayTarget, ChipMemory, ChipMemoryMethod.UserOptionMethodParameters, False)
            Next

        Next

    End Sub

    ''' <summary>
    ''' Reads each selected parameter from Source at the same buffer position WriteParameterIntoData
    ''' uses and stores it in the parameter's UserValue. Returns False only when a data-buffer
    ''' memory needs a source that is missing. Every other path, including parameters without an
    ''' address, ends in True.
    ''' </summary>
    Private Shared Function GetParameterFromData( _
            ByVal Source As Object, _
            ByVal ByteOffsetAtByteArraySource As Long, _
            ByVal ChipMemory As BxChipMemory, _
            ByRef LastDataSourceFileInfo As System.IO.FileInfo, _
            ByVal CalledFromProcessControlMode As ProcessControlMode, _
            ByVal UserOptionMethodParameters As Collection(Of BxChipMethodParameterUserSpecific), _
            ByVal ForCodeSnippetProgrammer As Boolean) As Boolean

        ' Reused for each parameter. GetIntegerFromByteArray is given BytesPerAddress, so bytes
        ' left over from a wider earlier read are not counted.
        Dim UserOptionAsByteArray(3) As Byte 'value/mask 4 bytes

        ' A file source is loaded once per call, on first need, and then shared by the remaining
        ' parameters of this method. A new call loads it again.
        Dim HugeFileDoc As HugeFileDocument = Nothing

        ' read the parameters from the Source
        For Each CurrentUserOptionMethodParameter As BxChipMethodParameterUserSpecific In UserOptionMethodParameters

            Dim ParameterCheck As Boolean

            If ForCodeSnippetProgrammer Then
                ParameterCheck = CurrentUserOptionMethodParameter.Description.Contains("@")
            Else
                ParameterCheck = (CurrentUserOptionMethodParameter.ParameterNumber >= 512)
            End If

            If ParameterCheck Then

                Select Case ChipMemory.DataSourceAndTarget
                    Case BxDataSourceAndTarget.DataBuffer
                        If CalledFromProcessControlMode <> ProcessControlMode.ChipRead Then
                            ' AndAlso binds tighter than OrElse, so this is true for Nothing or
                            ' for an empty string. A missing source shows a message once and stops
                            ' the remaining parameters and memories, except in ChipRead mode, where
                            ' no source is required.
                            If (Source Is Nothing) OrElse (TypeOf (Source) Is [String]) AndAlso (Source.ToString = "") Then
                                ' The message asks for the hex editor when called from hex-editor
                                ' mode, and for a file otherwise.
                                If CalledFromProcessControlMode = ProcessControlMode.HexEditor Then
                                    BxMsgBox.ShowDialog(Strings.Chip.Process.ChipSpecialMemoryOptions & " " & Strings.Chip.Process.PleaseOpenHexEditorBeforeChipOptions)
                                Else
                                    BxMsgBox.ShowDialog(Strings.Chip.Process.ChipSpecialMemoryOptions & " " & Strings.Chip.Process.PleaseChooseAFileBeforeChipOptions)
                                End If
                                Return False
                            End If
                        End If
                    Case BxDataSourceAndTarget.ChipOptions
                        ' Chip-option memories read only from arrays. With any other source, the
                        ' parameter keeps its current value.
                        If Not TypeOf (Source) Is Array Then Continue For
                End Select

                Dim ChipAddress As Long = CurrentUserOptionMethodParameter.ChipAddress

                ' Parameters with address -1 are skipped and keep their current UserValue.
                If ChipAddress <> -1 Then

                    Dim BytesPerAddress As Integer = CInt(ChipMemory.BitsPerAddress / 8)
                    Dim ByteAddress As Integer = CInt(ChipAddress * BytesPerAddress)

                    Dim Pos As Long = ChipMemory.UserSettings.BufferFirstUsedByteAddress_RoundedUp + (ByteAddress - ChipMemory.UserSettings.ChipMemoryFirstUsedByteAddress)

                    ' A string Source is a file path, loaded with automatic hex-file format
                    ' detection.
                    If TypeOf (Source) Is String Then

                        If HugeFileDoc Is Nothing Then

                            HugeFileDoc = New Bridalio.Windows.Forms.HugeFileDocument(Nothing)
                            HugeFileDoc.LoadFile(Source.ToString, HexFileFormat.Auto, 0, False)
                            ' LastDataSourceFileInfo is ByRef, so the caller's variable now names
                            ' this file. GetMemoryOptionsFromData compares against it on the next
                            ' call.
                            LastDataSourceFileInfo = New System.IO.FileInfo(Source.ToString) ' We want it later one
                            ' Takes the write time now. FileInfo reads it only when first asked, which would
                            ' be at the next comparison, where it would always match.
                            LastDataSourceFileInfo.Refresh()

                        End If

                        ' Bytes are combined least significant first: with 2 bytes per address,
                        ' bytes CDh, ABh at Pos give UserValue ABCDh.
                        HugeFileDoc.Read(Pos, UserOptionAsByteArray, BytesPerAddress)
                        CurrentUserOptionMethodParameter.UserValue = GetIntegerFromByteArray(UserOptionAsByteArray, BytesPerAddress, BxTypes.BxByteOrder.LittleEndian)

                    ElseIf TypeOf (Source) Is Bridalio.Windows.Forms.BxHexeditor Then

                        ' Reads from the document behind the hex editor, at the same position and
                        ' in the same byte order as a file source.
                        DirectCast(Source, Bridalio.Windows.Forms.BxHexeditor).Document.Read(Pos, UserOptionAsByteArray, BytesPerAddress)
                        CurrentUserOptionMethodParameter.UserValue = GetIntegerFromByteArray(UserOptionAsByteArray, BytesPerAddress, BxTypes.BxByteOrder.LittleEndian)

                    ElseIf TypeOf (Source) Is BxBinaryDocument Then

                        Dim BinDoc As BxBinaryDocument = Source
                        ' Seeks to Pos from the start, then reads BytesPerAddress bytes, combined
                        ' in the same byte order as above.
                        BinDoc.Seek(Pos, IO.SeekOrigin.Begin)
                        BinDoc.Read(UserOptionAsByteArray, 0, BytesPerAddress)
                        CurrentUserOptionMethodParameter.UserValue = GetIntegerFromByteArray(UserOptionAsByteArray, BytesPerAddress, BxTypes.BxByteOrder.LittleEndian)

                    ElseIf TypeOf (Source) Is Array Then
                        Dim ByteArray() As Byte = Source
                        ' Same window test as in writing. Inside the window a single byte becomes
                        ' the value; outside it the value is unchanged.
                        If Not ((Pos < ByteOffsetAtByteArraySource) OrElse (Pos > ByteOffsetAtByteArraySource + ByteArray.Length - 1)) Then
                            CurrentUserOptionMethodParameter.UserValue = ByteArray(CInt(Pos - ByteOffsetAtByteArraySource))
                        End If
                    End If
                End If

            End If

        Next

        ' Reached after all parameters, including skipped ones, so True does not mean any value
        ' was read.
        Return True

    End Function

    ''' <summary>
    ''' Reads the UserOptions from the Source into the user option parameters of the chip memories.
    ''' </summary>
    ''' <param name="Source">Chip configuration data or chip data buffer</param>
    ''' <param name="ByteOffsetAtByteArraySource">Byte offset where the Source is starting at the original data (only an offset by selected chip options)</param>
    ''' <param name="ChipMemories">List of the chip memories definition to read the data from</param>
    ''' <param name="ForCodeSnippetProgrammer">Is for the CodeSnippetProgrammer?</param>
    ''' <remarks></remarks>
    Public Shared Function GetMemoryOptionsFromData(ByVal Source As Object, ByVal ByteOffsetAtByteArraySource As Long, ByVal ChipMemories As Collection(Of BxChipMemory), ByRef LastDataSourceFileInfo As System.IO.FileInfo, ByVal CalledFromProcessControlMode As ProcessControlMode, ByVal ForCodeSnippetProgrammer As Boolean) As Boolean

        ' Check source file if we already loaded it
        Dim TmpDataSourceFileInfo As IO.FileInfo
        ' The read is skipped when Source is an existing file whose full path and last write time
        ' equal those recorded by the previous read, so the UserValue fields filled then are kept.
        ' Any other source kind, a missing file, or no earlier record always leads to a fresh
        ' read.
        If (TypeOf (Source) Is String AndAlso
            System.IO.File.Exists(Source.ToString)) AndAlso
                (LastDataSourceFileInfo IsNot Nothing) Then
            TmpDataSourceFileInfo = New System.IO.FileInfo(Source.ToString)
            If (LastDataSourceFileInfo.FullName = TmpDataSourceFileInfo.FullName) And (LastDataSourceFileInfo.LastWriteTime = TmpDataSourceFileInfo.LastWriteTime) Then
                Return True ' nothing to do
            End If
        End If

        ' The first False from GetParameterFromData stops everything and is passed on, so the
        ' memories after it are left unread.
        For Each ChipMemory As BxChipMemory In ChipMemories

            If ChipMemory.UserSettings.UseChipMemory = False Then Continue For

            ' As in writing, code-snippet mode reads only the snippet methods and skips the
            ' ordinary memory methods.
            If ForCodeSnippetProgrammer Then

                For Each CodeSnippetMethod As BxCodeSnippetMethod In ChipMemory.ChipCodeSnippetMethods
                    If Not GetParameterFromData(Source, ByteOffsetAtByteArraySource, ChipMemory, LastDataSourceFileInfo, CalledFromProcessControlMode, CodeSnippetMethod.UserOptionMethodParameters, ForCodeSnippetProgrammer) Then Return False
                Next

                Continue For
            End If

            For Each ChipMemoryMethod As BxMethod In ChipMemory.ChipMemoryMethods
                If Not GetParameterFromData(Source, ByteOffsetAtByteArraySource, ChipMemory, LastDataSourceFileInfo, CalledFromProcessControlMode, ChipMemoryMethod.UserOptionMethodParameters, ForCodeSnippetProgrammer) Then Return False
            Next

        Next

        ' True once every enabled memory has been read, or when nothing needed reading.
        Return True

    End Function

    ''' <summary>
    ''' Extracts the number between a leading "$" and the first "@", or ":" if there is no "@". For
    ''' example, "$12@abc" gives 12 and "$7:x" gives 7. A description that does not start with "$",
    ''' or whose middle part is not numeric, yields 0.
    ''' </summary>
    Public Shared Function GetUserParameterSetID(ByVal description As String) As Integer
        If description.StartsWith("$") Then
            Dim index As Integer = description.IndexOf("@")
            ' A description starting with "$" must contain "@" or ":". Otherwise index stays -1,
            ' Substring gets a negative length, and it throws.
            If index = -1 Then index = description.IndexOf(":")
            Dim parameter As String = description.Substring(1, index - 1)
            If Number.IsNumeric(parameter, False) Then
                Return CInt(parameter)
            Else
                Return 0
            End If
        Else
            Return 0
        End If
    End Function

#End Region


End Class

End Namespace
