' Reads a project file of "name: value" text lines in one pass, fills the form's mode, hex editor,
' global and lock settings from it, and then applies them to the UI and the USB device manager.
' Lines such as "Mode" and "Specific programmer setting" choose a current target settings object.
' The lines after them write into that target, its chip options or its serial number settings.
' File entries collect in pending objects that are handed to the target when the next "Mode" line
' arrives. Any unknown name aborts the load with a dialog showing the offending line, and Option
' Compare Text makes the file's string comparisons case-insensitive.
Option Compare Text

Imports Bridalio
Imports Bridalio.Hardware
Imports Bridalio.Hardware.BxHexDataControl
Imports Bridalio.Hardware.BxAdaptedDevice
Imports Bridalio.Windows.Forms
Imports Bridalio.Shared
Imports Bridalio.Shared.Number
Imports Bridalio.Windows.Forms.Controls.BxCommonControl
Imports Bridalio.Hardware.ProcessControl
Imports Bridalio.Shared.BXIO
Imports Bridalio.Shared.Developer

Namespace Global.ProgExpress
Partial Public Class MainForm
    Inherits BxCustomForm


    ''' <summary>
    ''' FileName must have a valid path and name an existing file. An empty name or a missing file
    ''' returns quietly unless ShowErrorMsgIfNotExists is True. The method is a Sub and its handler
    ''' catches every parsing and applying error, so a caller cannot tell a successful load from a
    ''' failed one.
    ''' </summary>
    Public Sub LoadProjectFile(ByVal FileName As String, ByVal ShowErrorMsgIfNotExists As Boolean)
        ' Under VB string comparison a Nothing FileName also compares equal to "" here, so it
        ' takes this early return as well; the appended name adds nothing to the localized
        ' not-found text.
        If FileName = "" Then
            If ShowErrorMsgIfNotExists = True Then
                BxMsgBox.ShowDialog(Localizer.StringProvider.Strings.Files.Messages.CantFindFile & FileName, MessageBoxButtons.OK, Nothing, MessageBoxDefaultButton.Button1, Nothing, Nothing, Nothing)
            End If
            Exit Sub
        End If
        ' Unlike the empty and missing cases, an invalid path is always reported, whatever
        ' ShowErrorMsgIfNotExists says, with the name formatted into the localized InvalidFilename
        ' text.
        If Not BxPathUtility.IsValidFilePath(FileName) Then
            BxMsgBox.ShowDialog(String.Format(Localizer.StringProvider.Strings.Files.Messages.InvalidFilename, FileName), MessageBoxButtons.OK, Nothing, MessageBoxDefaultButton.Button1, Nothing, Nothing, Nothing)
            Exit Sub
        End If
        Dim aFileInfo As System.IO.FileInfo = New System.IO.FileInfo(FileName)
        If aFileInfo.Exists = False Then
            If ShowErrorMsgIfNotExists = True Then
                BxMsgBox.ShowDialog(Localizer.StringProvider.Strings.Files.Messages.CantFindFile & FileName, MessageBoxButtons.OK, Nothing, MessageBoxDefaultButton.Button1, Nothing, Nothing, Nothing)
            End If
            Exit Sub
        End If

        ' The caller's cursor is kept so it can be put back before the programmer-count warning,
        ' in the error handler, and once more after the streams are closed.
        Dim SaveCurser As Cursor = Cursor.Current

        Cursor.Current = Cursors.WaitCursor

        ' The path is recorded before anything is parsed, so it stays recorded even when the load
        ' fails later on.
        LastProjectOpenedOrSavedThisSession = FileName
        ' Each mode gets a fresh settings object before parsing, so a value the file leaves out
        ' keeps the new object's default and not the previous project's value. The old objects are
        ' dropped even if parsing fails. GlobalProgrammerSettings and SettingsProject are not
        ' recreated here, so they keep earlier values for keys the file omits.
        ProgramModeSettings = New ProcessControlSettings
        CopyModeSettings = New ProcessControlSettings
        ReadModeSettings = New ProcessControlSettings
        ProductionModeSettings = New ProcessControlSettings
        HexEditorSettings = New BxHexEditorSettings

        ' FileShare.ReadWrite lets the file open even while another process has it open for
        ' writing. The open happens outside the Try below, so an error raised while opening
        ' reaches the caller rather than the error dialog.
        Using FileStream As New System.IO.FileStream(FileName, System.IO.FileMode.Open, System.IO.FileAccess.Read, System.IO.FileShare.ReadWrite)
            Using StreamReader As New System.IO.StreamReader(FileStream)
                ' ReadLine lives outside the Try so that the error handler can quote the line that
                ' was being processed when the exception occurred.
                Dim ReadLine As String = ""
                ' Cleared at the start of every load; nothing in this method sets it again.
                CharacterCheckAtPepFiles = ""

                Try
                    ' Bound 7 gives eight slots, indices 0 to 7, one per programmer-specific
                    ' section. An index outside that range throws and ends the load through the
                    ' handler. Slots the file never names stay Nothing when the array is handed to
                    ' the device manager.
                    Dim aSpecificProgrammerSetting(7) As ProcessControlSettings
                    ' This is the current target of the parse. It is Nothing before the first
                    ' "Mode" line and after "Mode: hex-editor", so keys that write into it, such
                    ' as Filename or Copies, throw in those places and end the load.
                    Dim aActualProcessControlSettings As ProcessControlSettings = Nothing
                    Dim aActualChipOptionSettings As BxChipOptionSettings = Nothing
                    Dim aActualSerialNumberSettings As SerialNumberSettings = Nothing
                    ' Entries without an index go to the single file object, and indexed entries
                    ' go to the list. Both stay pending until the next "Mode" line attaches them
                    ' to the target that is current at that moment.
                    Dim aSingleFileObject As IChooseFileObject = Nothing
                    Dim aMultifileObjectList As IList(Of IChooseFileObject) = Nothing
                    ' These locals keep their values across lines and across sections, because
                    ' "Mode" does not reset them; the Integer ones and the mode start at zero. For
                    ' example, a chip memory number chosen in one section still applies in the
                    ' next until another "Chip memory number" line appears.
                    Dim aProgExpressMode As ProgExpressModeEnum
                    Dim aChipMemoryNumber As Integer
                    Dim aSourceActualBufferOffset As Integer
                    Dim aTCbytewordForSplitOption As Integer
                    Dim aProgrammerIndex As Integer

                    ' Every line has the form "Name(index): value ; remark". Everything from the
                    ' first ";" onward is dropped and the rest is trimmed. Lines without ";" are
                    ' not trimmed as a whole, but their name and value are trimmed separately
                    ' below.
                    While StreamReader.EndOfStream = False
                        ReadLine = StreamReader.ReadLine()
                        If ReadLine.Contains(";") Then
                            ReadLine = ReadLine.Substring(0, ReadLine.IndexOf(";")).Trim
                        End If
                        If ReadLine <> "" Then
                            ' A line without ":" or starting with ":" (index 0) is skipped
                            ' silently, whereas a name that is not recognized throws further down.
                            Dim aIndex As Integer = ReadLine.IndexOf(":")
                            If aIndex > 0 Then
                                Dim aName As String = ReadLine.Substring(0, aIndex).Trim.ToLower
                                ' The value is everything after the first colon, so it may contain
                                ' colons itself. Example: "Memory method parameter:
                                ' 0,3,255,1,True,copy:True" yields the name "memory method
                                ' parameter" and the value "0,3,255,1,True,copy:True".
                                Dim aValue As String = ReadLine.Substring(ReadLine.IndexOf(":") + 1).Trim
                                ' -1 marks a name without an index. Several keys test for it to
                                ' choose between the single file object and the indexed list.
                                Dim aArrayIndex As Integer = -1
                                If aName.Contains("(") Then
                                    ' Example: in "file path(2)" the "(" is at 9 and the ")" at
                                    ' 11, so the substring of length 11 - 9 - 1 = 1 is "2" and the
                                    ' name becomes "file path". A non-numeric index or a missing
                                    ' ")" throws and ends the load.
                                    aArrayIndex = CInt(aName.Substring(aName.IndexOf("(") + 1, aName.IndexOf(")") - aName.IndexOf("(") - 1))
                                    aName = aName.Substring(0, aName.IndexOf("(")).Trim
                                End If
                                ' Case Else aborts the whole load, so every name a file may
                                ' contain needs its own Case, including names that are only
                                ' accepted and ignored.
                                Select Case aName
                                    Case "pep-version" : pepFileVersion = aValue
                                    ' A value that matches none of these keeps the earlier mode.
                                    ' The chosen mode is applied only after the whole file has
                                    ' been read.
                                    Case "active prog-express mode"
                                        Select Case aValue.ToLower
                                            Case "startscreen" : aProgExpressMode = ProgExpressModeEnum.StartScreen
                                            Case "program" : aProgExpressMode = ProgExpressModeEnum.ProgramChip
                                            Case "copy" : aProgExpressMode = ProgExpressModeEnum.CopyChip
                                            Case "read" : aProgExpressMode = ProgExpressModeEnum.ReadChip
                                            Case "production" : aProgExpressMode = ProgExpressModeEnum.ProductionMode
                                            Case "hexeditor" : aProgExpressMode = ProgExpressModeEnum.HexEditor
                                            Case "options" : aProgExpressMode = ProgExpressModeEnum.SoftwareOptions
                                        End Select
                                    Case "connected programmers"
                                        ' The check is skipped for a count of 0 and for any path
                                        ' that contains "BxSettings.pep". String.Contains is
                                        ' case-sensitive and is not affected by Option Compare
                                        ' Text.
                                        Dim aProgrammerCount As Integer = BxValPlus(aValue)
                                        If ((Not FileName.Contains("BxSettings.pep")) AndAlso aProgrammerCount > 0) Then
                                            BxUsbDeviceManager.Singleton.UpdateProgrammerCollection()
                                            ' The programmer list is refreshed first. A differing
                                            ' count only shows a warning, and loading then carries
                                            ' on with the next line.
                                            If aProgrammerCount <> BxUsbDeviceManager.Singleton.Count Then
                                                ' The saved cursor is put back so that the warning
                                                ' dialog is not shown under the wait cursor.
                                                Cursor.Current = SaveCurser
                                                BxMsgBox.ShowDialog(String.Format(Localizer.StringProvider.Strings.Programmer.ConnectedProgrammerCountDifference, aProgrammerCount.ToString, BxUsbDeviceManager.Singleton.Count))
                                            End If
                                        End If
                                    Case "mode"
                                        ' Before switching sections, the file objects collected
                                        ' since the previous "Mode" line are attached to the
                                        ' previous target and cleared. File entries must therefore
                                        ' follow the "Mode" line of their own section. When there
                                        ' was no previous target, they stay pending and go to the
                                        ' next target.
                                        If aActualProcessControlSettings IsNot Nothing Then
                                            If aSingleFileObject IsNot Nothing Then
                                                aActualProcessControlSettings.SingleFileObject = aSingleFileObject
                                                aSingleFileObject = Nothing
                                            End If
                                            If aMultifileObjectList IsNot Nothing Then
                                                aActualProcessControlSettings.MultiFileObjectList = aMultifileObjectList
                                                aMultifileObjectList = Nothing
                                            End If
                                        End If
                                        ' For hex-editor there are no process settings, so chip
                                        ' options and serial numbers point straight into
                                        ' HexEditorSettings. An unknown value keeps the previous
                                        ' target.
                                        Select Case aValue.ToLower
                                            Case "program" : aActualProcessControlSettings = ProgramModeSettings
                                            Case "copy" : aActualProcessControlSettings = CopyModeSettings
                                            Case "read" : aActualProcessControlSettings = ReadModeSettings
                                            Case "production" : aActualProcessControlSettings = ProductionModeSettings
                                            Case "hex-editor" : aActualProcessControlSettings = Nothing : aActualChipOptionSettings = HexEditorSettings.ChipOptionSettings : aActualSerialNumberSettings = HexEditorSettings.SerialNumberSet
                                        End Select
                                        ' Chip options and serial numbers follow the target chosen
                                        ' here. If that target has no chip options yet,
                                        ' aActualChipOptionSettings stays Nothing until a chip
                                        ' variant ID line creates them.
                                        If aActualProcessControlSettings IsNot Nothing Then
                                            aActualChipOptionSettings = aActualProcessControlSettings.ChipOptionSettings
                                            aActualSerialNumberSettings = aActualProcessControlSettings.SerialNumbers
                                        End If
                                    Case "file path"
                                        ' Only indexed file paths are used; "File Path: x" without
                                        ' an index is ignored.
                                        If aArrayIndex < 0 Then Continue While
                                        If aMultifileObjectList Is Nothing Then aMultifileObjectList = New List(Of IChooseFileObject)
                                        ' The list is padded with empty ChooseFileObject entries
                                        ' up to the index, so indices may arrive in any order.
                                        ' Example: index 3 on an empty list adds four entries (0
                                        ' to 3) and sets the path on the last one.
                                        While aArrayIndex >= aMultifileObjectList.Count
                                            aMultifileObjectList.Add(New ChooseFileObject)
                                        End While
                                        aMultifileObjectList(aArrayIndex).FilePath = aValue
                                    Case "filename"
                                        ' The name goes both into the settings and into the
                                        ' pending single file object, which is handed over at the
                                        ' next "Mode" line. This line needs a current process
                                        ' target.
                                        aActualProcessControlSettings.FileName = aValue
                                        If aSingleFileObject Is Nothing Then aSingleFileObject = New ChooseFileObject
                                        aSingleFileObject.FilePath = aValue
                                    Case "multifilemode"
                                        Dim aBool As Boolean
                                        ' Text that Boolean.TryParse rejects is ignored, so a bad
                                        ' flag here does not abort the load.
                                        If Boolean.TryParse(aValue, aBool) = True Then
                                            aActualProcessControlSettings.MultiFileMode = aBool
                                        End If
                                    Case "document buffer offset"
                                        If aArrayIndex < 0 Then Continue While
                                        Dim aLong As Long
                                        ' A value that does not parse as Long is ignored, and the
                                        ' list is padded only when it does parse.
                                        If Long.TryParse(aValue, aLong) = True Then
                                            If aMultifileObjectList Is Nothing Then aMultifileObjectList = New List(Of IChooseFileObject)
                                            While aArrayIndex >= aMultifileObjectList.Count
                                                aMultifileObjectList.Add(New ChooseFileObject)
                                            End While
                                            aMultifileObjectList(aArrayIndex).BufferOffset = aLong
                                        End If
                                    Case "checksum algorithm"
                                        ' Without an index the algorithm goes to the single file
                                        ' object; with one it goes to the list entry, which is
                                        ' padded in the same way as for file paths.
                                        Dim aAlgorithm = [Shared].Security.ChecksumProvider.ParseShortAlgorithmName(aValue)
                                        If aArrayIndex >= 0 Then
                                            If aMultifileObjectList Is Nothing Then aMultifileObjectList = New List(Of IChooseFileObject)
                                            While aArrayIndex >= aMultifileObjectList.Count
                                                aMultifileObjectList.Add(New ChooseFileObject)
                                            End While
                                            aMultifileObjectList(aArrayIndex).ChecksumAlgorithm = aAlgorithm
                                        Else
                                            If aSingleFileObject Is Nothing Then aSingleFileObject = New ChooseFileObject
                                            aSingleFileObject.ChecksumAlgorithm = aAlgorithm
                                        End If
                                    Case "further information"
                                        Dim aBool As Boolean
                                        ' Like the checksum case, an index picks the list entry
                                        ' and no index picks the single object. Unparsable text is
                                        ' skipped.
                                        If Boolean.TryParse(aValue, aBool) = True Then
                                            If aArrayIndex >= 0 Then
                                                If aMultifileObjectList Is Nothing Then aMultifileObjectList = New List(Of IChooseFileObject)
                                                While aArrayIndex >= aMultifileObjectList.Count
                                                    aMultifileObjectList.Add(New ChooseFileObject)
                                                End While
                                                aMultifileObjectList(aArrayIndex).FurtherInformation = aBool
                                            Else
                                                If aSingleFileObject Is Nothing Then aSingleFileObject = New ChooseFileObject
                                                aSingleFileObject.FurtherInformation = aBool
                                            End If
                                        End If
                                    Case "source chip variant id"
                                        ' If no chip options are current, the first source or
                                        ' destination variant ID line of a section creates options
                                        ' for that variant and attaches them to the target. A
                                        ' later ID line only sets its own ID, so the first ID read
                                        ' decides which chip the options describe.
                                        aActualProcessControlSettings.SourceChipVariantID = BxValPlus(aValue)
                                        If aActualChipOptionSettings Is Nothing Then
                                            aActualChipOptionSettings = New BxChipOptionSettings(BxValPlus(aValue))
                                            aActualProcessControlSettings.ChipOptionSettings = aActualChipOptionSettings
                                        End If
                                    Case "source chip name"
                                        aActualProcessControlSettings.SourceChipName = aValue
                                    Case "destination chip variant id"
                                        ' Same rule as for the source ID: whichever ID line comes
                                        ' first creates the chip options.
                                        aActualProcessControlSettings.DestinationChipVariantID = BxValPlus(aValue)
                                        If aActualChipOptionSettings Is Nothing Then
                                            aActualChipOptionSettings = New BxChipOptionSettings(BxValPlus(aValue))
                                            aActualProcessControlSettings.ChipOptionSettings = aActualChipOptionSettings
                                        End If
                                    Case "destination chip name"
                                        aActualProcessControlSettings.DestinationChipName = aValue
                                    Case "chip memory number"
                                        ' The text is converted to Integer implicitly, and
                                        ' non-numeric text throws. The number selects the chip
                                        ' memory that the following memory keys address.
                                        aChipMemoryNumber = aValue
                                    Case "memory used"
                                        ' This line is skipped when no chip options exist or when
                                        ' the memory number is past the end of ChipMemories. CBool
                                        ' then converts the flag text.
                                        If aActualChipOptionSettings Is Nothing OrElse aChipMemoryNumber >= aActualChipOptionSettings.ChipMemories.Count Then Continue While
                                        aActualChipOptionSettings.ChipMemories.Item(aChipMemoryNumber).UserSettings.UseChipMemory = CBool(aValue)
                                    Case "buffer first used byte"
                                        ' Setting the address also sets the matching Use flag, so
                                        ' a file needs only the address line to enable a specific
                                        ' buffer area.
                                        If aActualChipOptionSettings IsNot Nothing Then
                                            aActualChipOptionSettings.ChipMemories.Item(aChipMemoryNumber).UserSettings.SetBufferFirstUsedByteAddress(CLng(aValue))
                                            aActualChipOptionSettings.ChipMemories.Item(aChipMemoryNumber).UserSettings.UseSpecificBufferArea = True
                                        End If
                                    Case "memory first used address"
                                        If aActualChipOptionSettings IsNot Nothing Then
                                            ' The first and last chip addresses come on separate
                                            ' lines, and each of them turns on
                                            ' UseSpecificChipMemoryArea.
                                            aActualChipOptionSettings.ChipMemories.Item(aChipMemoryNumber).UserSettings.SetChipMemoryFirstUsedWordAddress(CLng(aValue), True)
                                            aActualChipOptionSettings.ChipMemories.Item(aChipMemoryNumber).UserSettings.UseSpecificChipMemoryArea = True
                                        End If
                                    Case "memory last used address"
                                        If aActualChipOptionSettings IsNot Nothing Then
                                            aActualChipOptionSettings.ChipMemories.Item(aChipMemoryNumber).UserSettings.SetChipMemoryLastUsedWordAddress(CLng(aValue), True)
                                            aActualChipOptionSettings.ChipMemories.Item(aChipMemoryNumber).UserSettings.UseSpecificChipMemoryArea = True
                                        End If
                                    Case "sector protection"
                                        ' The protection listing is turned into an array sized to
                                        ' the number of blocks in this memory's block structure.
                                        Dim aSize As Integer = aActualChipOptionSettings.ChipMemories(aChipMemoryNumber).BlockStructure.Blocks.Count
                                        aActualChipOptionSettings.ChipMemories(aChipMemoryNumber).UserSettings.SectorProtection = [Shared].Number.GetArrayFromTextListing(aValue, aSize)
                                    Case "memory method parameter"
                                        If aActualChipOptionSettings Is Nothing Then Continue While
                                        ' After splitting on commas, field 1 is the parameter
                                        ' number and field 2 the user value. From field 5 on come
                                        ' optional copy directives such as "copy:True" or "copy to
                                        ' address:4096". Fields 1 and 2 must be integers, or the
                                        ' load ends.
                                        Dim aMethodValues() As String = aValue.Split(",")
                                        Dim aMethodParameterIndex As Integer = CInt(aMethodValues(1))
                                        Dim aUserValue As Integer = CInt(aMethodValues(2))
                                        Dim aTCbyteword As Integer
                                        Dim aProgrammingEnabled As String
                                        If aMethodValues.Length >= 4 Then
                                            aTCbyteword = CInt(aMethodValues(3))
                                        End If
                                        If aMethodValues.Length >= 5 Then
                                            aProgrammingEnabled = aMethodValues(4)
                                        End If
                                        ' The range check runs only after the fields are parsed,
                                        ' so malformed fields still abort the load even when they
                                        ' name a memory that does not exist.
                                        If aChipMemoryNumber >= aActualChipOptionSettings.ChipMemories.Count Then Continue While 'Fehler beim pep-File schreiben
                                        ' Every method parameter of this memory with the given
                                        ' number receives the value, across all of its methods.
                                        ' Example: "0,3,255,1,True,copy:True,copy to address:4096"
                                        ' sets UserValue 255, enables copying to the buffer, and
                                        ' sets byte address 4096 on each parameter numbered 3.
                                        For Each aMethod As BxMethod In aActualChipOptionSettings.ChipMemories.Item(aChipMemoryNumber).ChipMemoryMethods
                                            For Each aMethodParameter As BxChipMethodParameterUserSpecific In aMethod.UserOptionMethodParameters
                                                If aMethodParameter.ParameterNumber = aMethodParameterIndex Then
                                                    aMethodParameter.UserValue = aUserValue
                                                    For i As Integer = 5 To aMethodValues.Length - 1
                                                        ' VB's Split on ":" separates the directive name
                                                        ' from its value. Directive names other than the two
                                                        ' below are ignored.
                                                        Dim aCopyInformationValues() As String = Split(aMethodValues(i), ":")
                                                        Select Case aCopyInformationValues(0).Trim.ToLower
                                                            Case "copy" : aMethodParameter.UserValueCopyToBufferEnabled = CBool(aCopyInformationValues(1).Trim)
                                                            Case "copy to address" : aMethodParameter.UserValueCopyToBufferByteAddress = CLng(aCopyInformationValues(1).Trim)
                                                        End Select
                                                    Next
                                                End If
                                            Next
                                        Next
                                        'Diese Zeile muss ans Ende, nach der Generierung der Method-Parameter!
                                        If aActualProcessControlSettings IsNot Nothing Then
                                            ' Only a data source file that exists is recorded, and
                                            ' Refresh makes the FileInfo read the file's current
                                            ' attributes. The name comes from an earlier
                                            ' "Filename" line of the section, so that line must
                                            ' come first to have any effect here.
                                            If aActualProcessControlSettings.FileName <> "" AndAlso System.IO.File.Exists(aActualProcessControlSettings.FileName) Then
                                                aActualChipOptionSettings.LastDataSourceFileInfo = New System.IO.FileInfo(aActualProcessControlSettings.FileName)
                                                aActualChipOptionSettings.LastDataSourceFileInfo.Refresh()
                                            End If
                                        End If
                                    ' This has the same field layout and handling as "memory
                                    ' method parameter", but the values go to the memory's code
                                    ' snippet methods rather than its chip memory methods.
                                    Case "memory cs method parameter"
                                        If aActualChipOptionSettings Is Nothing Then Continue While
                                        Dim aMethodValues() As String = aValue.Split(",")
                                        Dim aMethodParameterIndex As Integer = CInt(aMethodValues(1))
                                        Dim aUserValue As Integer = CInt(aMethodValues(2))
                                        Dim aTCbyteword As Integer
                                        Dim aProgrammingEnabled As String
                                        If aMethodValues.Length >= 4 Then
                                            aTCbyteword = CInt(aMethodValues(3))
                                        End If
                                        If aMethodValues.Length >= 5 Then
                                            aProgrammingEnabled = aMethodValues(4)
                                        End If
                                        If aChipMemoryNumber >= aActualChipOptionSettings.ChipMemories.Count Then Continue While 'Fehler beim pep-File schreiben
                                        For Each aMethod As BxCodeSnippetMethod In aActualChipOptionSettings.ChipMemories.Item(aChipMemoryNumber).ChipCodeSnippetMethods
                                            For Each aMethodParameter As BxChipMethodParameterUserSpecific In aMethod.UserOptionMethodParameters
                                                If aMethodParameter.ParameterNumber = aMethodParameterIndex Then
                                                    aMethodParameter.UserValue = aUserValue
                                                    For i As Integer = 5 To aMethodValues.Length - 1
                                                        Dim aCopyInformationValues() As String = Split(aMethodValues(i), ":")
                                                        Select Case aCopyInformationValues(0).Trim.ToLower
                                                            Case "copy" : aMethodParameter.UserValueCopyToBufferEnabled = CBool(aCopyInformationValues(1).Trim)
                                                            Case "copy to address" : aMethodParameter.UserValueCopyToBufferByteAddress = CLng(aCopyInformationValues(1).Trim)
                                                        End Select
                                                    Next
                                                End If
                                            Next
                                        Next
                                        'Diese Zeile muss ans Ende, nach der Generierung der Method-Parameter!
                                        If aActualProcessControlSettings IsNot Nothing Then
                                            If aActualProcessControlSettings.FileName <> "" AndAlso System.IO.File.Exists(aActualProcessControlSettings.FileName) Then
                                                aActualChipOptionSettings.LastDataSourceFileInfo = New System.IO.FileInfo(aActualProcessControlSettings.FileName)
                                                aActualChipOptionSettings.LastDataSourceFileInfo.Refresh()
                                            End If
                                        End If
                                    Case "buffer offset"
                                        If aActualChipOptionSettings Is Nothing Then
                                            Continue While
                                        End If
                                        ' Only the first memory takes the value directly. Each
                                        ' later memory starts its buffer one word after the
                                        ' previous memory's last used chip word address. Example:
                                        ' value 0 with memory 0 ending at word 1023 gives memory 1
                                        ' a buffer start of 1024. Every memory is marked as using
                                        ' a specific buffer area.
                                        For i As Integer = 0 To aActualChipOptionSettings.ChipMemories.Count - 1
                                            Dim aChipMemory As BxChipMemory = aActualChipOptionSettings.ChipMemories.Item(i)
                                            If i = 0 Then
                                                aChipMemory.UserSettings.BufferFirstUsedWordAddress = BxValPlus(aValue)
                                            Else
                                                aChipMemory.UserSettings.BufferFirstUsedWordAddress = aActualChipOptionSettings.ChipMemories(i - 1).UserSettings.ChipMemoryLastUsedWordAddress + 1
                                            End If
                                            aChipMemory.UserSettings.UseSpecificBufferArea = True
                                        Next
                                    Case "use buffer data until"
                                        If aActualChipOptionSettings Is Nothing Then Continue While
                                        ' "end of buffer" is stored as -1, which makes a later
                                        ' "Chip offset" line leave the last used address
                                        ' unchanged.
                                        If aValue.ToLower = "end of buffer" Then
                                            aSourceActualBufferOffset = -1
                                        Else
                                            aSourceActualBufferOffset = BxValPlus(aValue)
                                        End If
                                    Case "chip offset"
                                        ' The chip offset needs at least one memory and applies
                                        ' only to memory 0.
                                        If aActualChipOptionSettings Is Nothing OrElse aActualChipOptionSettings.ChipMemories Is Nothing OrElse aActualChipOptionSettings.ChipMemories.Count <= 0 Then
                                            Continue While
                                        End If
                                        aActualChipOptionSettings.ChipMemories(0).UserSettings.SetChipMemoryFirstUsedWordAddress(CLng(aValue), True)
                                        aActualChipOptionSettings.ChipMemories(0).UserSettings.UseSpecificChipMemoryArea = True
                                        ' The last word address is chip start plus the buffer
                                        ' span. Example: buffer offset 256, use until 1279 and
                                        ' chip offset 0 give 0 + 1279 - 256 = 1023. Without an
                                        ' earlier "use buffer data until" line the stored value is
                                        ' still 0, so the formula runs with 0.
                                        If aSourceActualBufferOffset > -1 Then
                                            aActualChipOptionSettings.ChipMemories(0).UserSettings.ChipMemoryLastUsedWordAddress = aActualChipOptionSettings.ChipMemories(0).UserSettings.ChipMemoryFirstUsedWordAddress + aSourceActualBufferOffset - aActualChipOptionSettings.ChipMemories(0).UserSettings.BufferFirstUsedWordAddress
                                        End If
                                    ' The key stays listed so that it is accepted and ignored
                                    ' instead of reaching Case Else.
                                    Case "read, program and verify chip until" 'Deprecated!
                                        Continue While
                                    Case "split option"
                                        If aActualChipOptionSettings Is Nothing Then Continue While
                                        Select Case aValue.ToLower
                                            Case "all" : aActualChipOptionSettings.ChipWorkDataSettings.SplitOption = BxSplitOptions.All
                                            Case "even" : aActualChipOptionSettings.ChipWorkDataSettings.SplitOption = BxSplitOptions.Even
                                            Case "odd" : aActualChipOptionSettings.ChipWorkDataSettings.SplitOption = BxSplitOptions.Odd
                                            Case "firstfromfour" : aActualChipOptionSettings.ChipWorkDataSettings.SplitOption = BxSplitOptions.FirstFromFour
                                            ' Both spellings select SecondFromFour. Any value not
                                            ' listed keeps the current split option.
                                            Case "secondfromfour", "fecondfromfour" : aActualChipOptionSettings.ChipWorkDataSettings.SplitOption = BxSplitOptions.SecondFromFour
                                            Case "thirdfromfour" : aActualChipOptionSettings.ChipWorkDataSettings.SplitOption = BxSplitOptions.ThirdFromFour
                                            Case "fourthfromfour" : aActualChipOptionSettings.ChipWorkDataSettings.SplitOption = BxSplitOptions.FourthFromFour
                                        End Select
                                    Case "invalid block management"
                                        ' The value is compared with every enum member name,
                                        ' ignoring case. No match keeps the current setting.
                                        For Each ItemActual As BxInvalidBlockManagement In [Enum].GetValues(GetType(BxInvalidBlockManagement))
                                            If aValue.ToLower = ItemActual.ToString.ToLower Then
                                                aActualChipOptionSettings.ChipWorkDataSettings.InvalidBlockManagment = ItemActual
                                            End If
                                        Next
                                    Case "spare area usage"
                                        For Each ItemActual As BxSpareAreaUsage In [Enum].GetValues(GetType(BxSpareAreaUsage))
                                            If aValue.ToLower = ItemActual.ToString.ToLower Then
                                                aActualChipOptionSettings.ChipWorkDataSettings.NandSpareAreaUsage = ItemActual
                                            End If
                                        Next
                                    ' The keys from here to the ISP reset wait each copy one value
                                    ' into ChipWorkDataSettings: numbers through BxValPlus and
                                    ' flags through CBool. Text that CBool cannot convert ends the
                                    ' load.
                                    Case "user area start block" : aActualChipOptionSettings.ChipWorkDataSettings.UserAreaStartBlock = BxValPlus(aValue)
                                    Case "user area number of blocks" : aActualChipOptionSettings.ChipWorkDataSettings.UserAreaNumberOfBlocks = BxValPlus(aValue)
                                    Case "check for required valid block area" : aActualChipOptionSettings.ChipWorkDataSettings.CheckForRequiredValidBlockArea = CBool(aValue)
                                    Case "required valid block area start block" : aActualChipOptionSettings.ChipWorkDataSettings.RequiredValidBlockAreaStartBlock = BxValPlus(aValue)
                                    Case "required valid block area number of blocks" : aActualChipOptionSettings.ChipWorkDataSettings.RequiredValidBlockAreaNumberOfBlocks = BxValPlus(aValue)
                                    Case "check for max invalid blocks in user area" : aActualChipOptionSettings.ChipWorkDataSettings.CheckForMaxInvalidBlocksInUserArea = CBool(aValue)
                                    Case "allowed number of invalid blocks in user area" : aActualChipOptionSettings.ChipWorkDataSettings.AllowedNumberOfInvalidBlocksInUserArea = BxValPlus(aValue)
                                    Case "check for max invalid blocks in device" : aActualChipOptionSettings.ChipWorkDataSettings.CheckForMaxInvalidBlocksInDevice = CBool(aValue)
                                    Case "allowed number of invalid blocks in device" : aActualChipOptionSettings.ChipWorkDataSettings.AllowedNumberOfInvalidBlocksInDevice = BxValPlus(aValue)
                                    Case "isp power target system by programmer" : aActualChipOptionSettings.ChipWorkDataSettings.IspPowerTargetSystemByProgrammer = CBool(aValue)
                                    Case "isp power voltage mv" : aActualChipOptionSettings.ChipWorkDataSettings.IspPowerVoltage_mV = BxValPlus(aValue)
                                    ' This Case and the fall-time Case below have no body, so
                                    ' their lines are accepted but their values are discarded.
                                    Case "isp power up rise time us"
                                    Case "isp power up wait time ms" : aActualChipOptionSettings.ChipWorkDataSettings.IspPowerUpWaitTime_ms = BxValPlus(aValue)
                                    Case "isp before power down wait time ms" : aActualChipOptionSettings.ChipWorkDataSettings.IspBeforePowerDownWaitTime_ms = BxValPlus(aValue)
                                    Case "isp power down fall time us"
                                    Case "isp power down wait time ms" : aActualChipOptionSettings.ChipWorkDataSettings.IspPowerDownWaitTime_ms = BxValPlus(aValue)
                                    Case "isp check power before access" : aActualChipOptionSettings.ChipWorkDataSettings.IspCheckPowerBeforeAccess = CBool(aValue)
                                    Case "isp check power voltage mv" : aActualChipOptionSettings.ChipWorkDataSettings.IspCheckPowerVoltage_mV = BxValPlus(aValue)
                                    Case "isp power target system by programmer remains after access" : aActualChipOptionSettings.ChipWorkDataSettings.IspPowerTargetSystemByProgrammerRemainsAfterAccess = CBool(aValue)
                                    Case "isp additionally wait after reset on" : aActualChipOptionSettings.ChipWorkDataSettings.IspAdditionallyWaitAfterResetOn = CBool(aValue)
                                    Case "isp additionally wait after reset on ms" : aActualChipOptionSettings.ChipWorkDataSettings.IspAdditionallyWaitAfterResetOn_ms = BxValPlus(aValue)
                                    Case "real time clock option"
                                        If aActualChipOptionSettings Is Nothing Then Continue While
                                        For Each aChipmemory In aActualChipOptionSettings.ChipMemories
                                            ' String.Contains ignores Option Compare Text, so the
                                            ' name is upper-cased to match regardless of case.
                                            ' Every memory whose name contains this text is set.
                                            If aChipmemory.Name.ToUpper.Contains("REAL TIME CLOCK") Then
                                                Select Case aValue.ToLower
                                                    Case "nochanges" : aChipmemory.UserSettings.RealTimeClockDateTimeOption = BxTimeKeeperDateTimeOption.NoChanges
                                                    Case "setsystemdatetime" : aChipmemory.UserSettings.RealTimeClockDateTimeOption = BxTimeKeeperDateTimeOption.SetSystemDateTime
                                                    Case "setspecificdatetime" : aChipmemory.UserSettings.RealTimeClockDateTimeOption = BxTimeKeeperDateTimeOption.SetSpecificDateTime
                                                    Case "usesourceorhexeditordata" : aChipmemory.UserSettings.RealTimeClockDateTimeOption = BxTimeKeeperDateTimeOption.UseSourceOrHexEditorData
                                                End Select
                                            End If
                                        Next
                                    Case "real time clock date time"
                                        If aActualChipOptionSettings Is Nothing Then Continue While
                                        For Each aChipmemory In aActualChipOptionSettings.ChipMemories
                                            If aChipmemory.Name.ToUpper.Contains("REAL TIME CLOCK") Then
                                                ' CDate reads the text with the current culture's
                                                ' date format, so the same text can be read
                                                ' differently on a machine with another culture.
                                                aChipmemory.UserSettings.RealTimeClockDateTime = CDate(aValue)
                                            End If
                                        Next
                                    Case "real time clock calibration"
                                        If aActualChipOptionSettings Is Nothing Then Continue While
                                        For Each aChipmemory In aActualChipOptionSettings.ChipMemories
                                            If aChipmemory.Name.ToUpper.Contains("REAL TIME CLOCK") Then
                                                aChipmemory.UserSettings.RealTimeClockCalibration = CInt(aValue)
                                            End If
                                        Next
                                    Case "method parameter"
                                        If aActualChipOptionSettings Is Nothing Then Continue While
                                        ' For each memory the line is parsed again into a
                                        ' temporary parameter. Field 1 is the number, field 2 the
                                        ' value, field 3 the value passed to the constructor and
                                        ' field 4 the name. The value is copied to every method
                                        ' parameter of that memory whose number and name both
                                        ' match, with the name compared case-insensitively.
                                        For Each aChipmemory In aActualChipOptionSettings.ChipMemories
                                            Dim aMethodParameterName As String = ""
                                            Dim aMethodInformationValues() As String = aValue.Split(",")
                                            If aMethodInformationValues.Length >= 4 Then
                                                ' aTCbytewordForSplitOption is declared outside the
                                                ' loop, so a line with fewer than four fields reuses
                                                ' the value from the previous line that had one.
                                                aTCbytewordForSplitOption = CInt(aMethodInformationValues(3))
                                            End If
                                            If aMethodInformationValues.Length >= 5 Then
                                                aMethodParameterName = aMethodInformationValues(4)
                                            End If
                                            Dim aMethodParameter As New BxChipMethodParameterUserSpecific(CInt(aMethodInformationValues(1)), aMethodParameterName, "", 0, aTCbytewordForSplitOption)
                                            aMethodParameter.UserValue = CInt(aMethodInformationValues(2))
                                            For Each aMethod In aChipmemory.ChipMemoryMethods
                                                For Each aOptionUserMethodParameter In aMethod.UserOptionMethodParameters
                                                    If aMethodParameter.ParameterNumber = aOptionUserMethodParameter.ParameterNumber AndAlso aMethodParameter.ParameterName = aOptionUserMethodParameter.ParameterName Then
                                                        aOptionUserMethodParameter.UserValue = aMethodParameter.UserValue
                                                    End If
                                                Next
                                            Next
                                        Next
                                    Case "serial number mode"
                                        ' Serial keys write into the current serial settings. When
                                        ' there are none, a new object is created in the local
                                        ' variable, and the later serial keys use it.
                                        If aActualSerialNumberSettings Is Nothing Then aActualSerialNumberSettings = New SerialNumberSettings
                                        Select Case aValue.ToLower
                                            ' Values not listed keep the current serial number
                                            ' mode, and the same applies to endian, base and
                                            ' format below.
                                            Case "off" : aActualSerialNumberSettings.SerialNumberMode = SerialNumberSettings.SerialNumberModeEnum.NoSerialNumbers
                                            Case "file" : aActualSerialNumberSettings.SerialNumberMode = SerialNumberSettings.SerialNumberModeEnum.LoadSerialNumbersFromFile
                                            Case "generator" : aActualSerialNumberSettings.SerialNumberMode = SerialNumberSettings.SerialNumberModeEnum.UseSerialNumberGenerator
                                        End Select
                                    Case "serial number file"
                                        If aActualSerialNumberSettings Is Nothing Then aActualSerialNumberSettings = New SerialNumberSettings
                                        aActualSerialNumberSettings.FileName = aValue
                                    Case "actual position"
                                        If aActualSerialNumberSettings Is Nothing Then aActualSerialNumberSettings = New SerialNumberSettings
                                        aActualSerialNumberSettings.ActualPosition = CInt(aValue)
                                    Case "chip address for the first serial byte"
                                        If aActualSerialNumberSettings Is Nothing Then aActualSerialNumberSettings = New SerialNumberSettings
                                        aActualSerialNumberSettings.ChipAddressStartSerialNumberFromGenerator = CInt(aValue)
                                    Case "number of serial number bytes"
                                        If aActualSerialNumberSettings Is Nothing Then aActualSerialNumberSettings = New SerialNumberSettings
                                        aActualSerialNumberSettings.NumberOfBytesGenerator = CInt(aValue)
                                    Case "next serial number"
                                        If aActualSerialNumberSettings Is Nothing Then aActualSerialNumberSettings = New SerialNumberSettings
                                        aActualSerialNumberSettings.NextSerialNumberDec = CLng(aValue)
                                    Case "increment each step by", "serial number increment by" 'serial number increment by ist der alte name
                                        If aActualSerialNumberSettings Is Nothing Then aActualSerialNumberSettings = New SerialNumberSettings
                                        aActualSerialNumberSettings.IncrementBy = CLng(aValue)
                                    Case "endian"
                                        If aActualSerialNumberSettings Is Nothing Then aActualSerialNumberSettings = New SerialNumberSettings
                                        Select Case aValue.ToLower
                                            Case "bigendian" : aActualSerialNumberSettings.Endian = SerialNumberSettings.EndianEnum.BigEndian
                                            Case "littleendian" : aActualSerialNumberSettings.Endian = SerialNumberSettings.EndianEnum.LittleEndian
                                        End Select
                                    Case "number base"
                                        If aActualSerialNumberSettings Is Nothing Then aActualSerialNumberSettings = New SerialNumberSettings
                                        Select Case aValue.ToLower
                                            Case "dec" : aActualSerialNumberSettings.NumberBase = SerialNumberSettings.NumberBaseEnum.Dec
                                            Case "hex" : aActualSerialNumberSettings.NumberBase = SerialNumberSettings.NumberBaseEnum.Hex
                                        End Select
                                    Case "number format"
                                        If aActualSerialNumberSettings Is Nothing Then aActualSerialNumberSettings = New SerialNumberSettings
                                        Select Case aValue.ToLower
                                            Case "asciitext" : aActualSerialNumberSettings.NumberFormat = SerialNumberSettings.NumberFormatEnum.AsciiText
                                            Case "binary" : aActualSerialNumberSettings.NumberFormat = SerialNumberSettings.NumberFormatEnum.Binary
                                        End Select
                                    ' Copies and Show jobs need a process target; in the
                                    ' hex-editor section that target is Nothing.
                                    Case "copies" : aActualProcessControlSettings.Copies = CInt(aValue)
                                    Case "show jobs" : aActualProcessControlSettings.JobPanelAllTimeVisible = CBool(aValue)
                                    Case "process job"
                                        ' Only "true", in any case, activates the job; every other
                                        ' value deactivates it. The job slot is the index given in
                                        ' parentheses.
                                        If aValue.ToLower = "true" Then
                                            aActualProcessControlSettings.ProcessJobActivated(aArrayIndex) = True
                                        Else
                                            aActualProcessControlSettings.ProcessJobActivated(aArrayIndex) = False
                                        End If
                                    Case "specific programmer setting"
                                        ' Starts a programmer-specific section: a new settings
                                        ' object fills slot aProgrammerIndex and becomes the
                                        ' target. The serial number settings stay those of the
                                        ' previous section, and pending file objects go to this
                                        ' target at the next "Mode" line.
                                        aProgrammerIndex = CInt(aValue)
                                        aSpecificProgrammerSetting(aProgrammerIndex) = New ProcessControlSettings
                                        aActualProcessControlSettings = aSpecificProgrammerSetting(aProgrammerIndex)
                                        aActualChipOptionSettings = aActualProcessControlSettings.ChipOptionSettings
                                    Case "programmer used in production"
                                        ' Skipped when the production list is Nothing or has no
                                        ' more than aProgrammerIndex entries.
                                        If BxProductionControlList.Singleton.ProductionControlList Is Nothing OrElse BxProductionControlList.Singleton.ProductionControlList.Count <= aProgrammerIndex Then Continue While 'nicht sichere Lösung das ProductionControlList ist NULL wenn man 2 Progger ansteckt, eventl. macht hier das updaten der ProductionControlList nicht zur aktuellen zeit, dürfte man das machen, wenn man die List updatet, dann die Settings laden
                                        ' The list is addressed from its end: with three entries,
                                        ' programmer index 0 maps to entry 2 and index 2 to entry
                                        ' 0. The index comes from the last "Specific programmer
                                        ' setting" line.
                                        Dim aListIndex As Integer = BxProductionControlList.Singleton.ProductionControlList.Count - 1 - aProgrammerIndex
                                        BxProductionControlList.Singleton.ProductionControlList(aListIndex).UsedInProduction = CBool(aValue)
                                    Case "use programmer specified chip"
                                        ' Each of these three flags is written to the device
                                        ' manager, locks or unlocks the matching chooser in the
                                        ' production mode control, and is stored on
                                        ' mProductionControlList.
                                        BxUsbDeviceManager.Singleton.ProductionControlSpecifyChipEnabled = CBool(aValue)
                                        UC_ProductionMode.ChooseDestinationChipControl.ProgrammerSpecificLock(CBool(aValue))
                                        mProductionControlList.UseSeparateChips = CBool(aValue)
                                    Case "use programmer specified file"
                                        BxUsbDeviceManager.Singleton.ProductionControlSpecifyFileEnabled = CBool(aValue)
                                        UC_ProductionMode.ChooseLoadFileControl.ProgrammerSpecificLock(CBool(aValue))
                                        mProductionControlList.UseSeparateFiles = CBool(aValue)
                                    Case "use programmer specified chip options"
                                        BxUsbDeviceManager.Singleton.ProductionControlSpecifyOptionsEnabled = CBool(aValue)
                                        UC_ProductionMode.ChooseSettingsControl.ProgrammerSpecificLock(CBool(aValue))
                                        mProductionControlList.UseSeparateOptions = CBool(aValue)
                                    ' Each line appends one file, so several lines build up the
                                    ' list. The list starts empty because HexEditorSettings was
                                    ' recreated before parsing.
                                    Case "hex-editor file" : HexEditorSettings.FileName.Add(aValue)
                                    Case "hex-editor chip variant id"
                                        ' The ID is written both to the hex editor settings and to
                                        ' their chip work data. The hex editor's chip options and
                                        ' serial set become current, while the process target
                                        ' stays as it was.
                                        HexEditorSettings.DestinationChipVariantID = BxValPlus(aValue)
                                        HexEditorSettings.ChipOptionSettings.ChipWorkDataSettings.ChipVariantID = BxValPlus(aValue)
                                        aActualChipOptionSettings = HexEditorSettings.ChipOptionSettings
                                        aActualSerialNumberSettings = HexEditorSettings.SerialNumberSet
                                    Case "hex-editor chip name" : HexEditorSettings.DestinationChipName = aValue
                                    ' Global programmer settings are not recreated before parsing,
                                    ' so keys missing from the file keep their earlier values.
                                    Case "fill unused bytes with" : GlobalProgrammerSettings.FillUnusedBytesWith = BxValPlus(aValue)
                                    Case "mirror buffer" : GlobalProgrammerSettings.MirrorBufferDataOnHigherChipAddressLines = CBool(aValue)
                                    Case "byte order"
                                        Select Case aValue.ToLower
                                            Case "bigendian" : GlobalProgrammerSettings.ByteOrderAt16BitChips = BxTypes.BxByteOrder.BigEndian
                                            Case "littleendian" : GlobalProgrammerSettings.ByteOrderAt16BitChips = BxTypes.BxByteOrder.LittleEndian
                                        End Select
                                    Case "verify voltage minimal" : GlobalProgrammerSettings.RunVerifyMin = CBool(aValue)
                                    Case "verify voltage nominal" : GlobalProgrammerSettings.RunVerifyNominal = CBool(aValue)
                                    Case "verify voltage maximal" : GlobalProgrammerSettings.RunVerifyMax = CBool(aValue)
                                    Case "test pin contacts" : GlobalProgrammerSettings.TestPinContacts = CBool(aValue)
                                    Case "overcurrent monitoring" : GlobalProgrammerSettings.OverCurrentMonitoring = CBool(aValue)
                                    ' Lock settings also keep earlier values when they are
                                    ' missing, and the password hash is stored exactly as the
                                    ' file's text.
                                    Case "auto lock" : SettingsProject.AutoLock = CBool(aValue)
                                    Case "lock is activated" : SettingsProject.LockIsActivated = CBool(aValue)
                                    Case "lock mode selection" : SettingsProject.LockModeSelection = CBool(aValue)
                                    Case "lock password used" : SettingsProject.LockByPasswordActiv = CBool(aValue)
                                    Case "lock password hash" : SettingsProject.LockPasswordHash = aValue
                                    ' The handler shows this message together with the current
                                    ' line, and the rest of the file is not read.
                                    Case Else : Throw New Exception(Localizer.StringProvider.Strings.Files.ErrorLoadingProject)
                                End Select
                            End If
                        End If
                    End While
                    'Nur zum debugen
                    ReadLine = ""
                    ' ReadLine was cleared just above, so an error raised by these final steps is
                    ' reported without a line.
                    If UC_SoftwareOptions IsNot Nothing Then UC_SoftwareOptions.ShowSettings()
                    ' Operator mode starts when the project lock is active, when auto lock is on,
                    ' or when the startup option asks for it. In that case the software options
                    ' page is replaced by the start screen.
                    If SettingsProject.LockIsActivated OrElse SettingsProject.AutoLock OrElse Bridalio.Software.Settings.ProgExpress.OperatorMode.ActivateOpModeOnStartup Then
                        SetOperatorMode(True, False)
                        If aProgExpressMode = ProgExpressModeEnum.SoftwareOptions Then aProgExpressMode = ProgExpressModeEnum.StartScreen
                    Else
                        SetOperatorMode(False, False)
                    End If
                    ' The mode read from the file is applied only now, after every key has been
                    ' read and the operator mode has been decided.
                    ChangeMode(aProgExpressMode, True)
                    ' All eight slots are passed, including Nothing for programmers without a
                    ' section of their own.
                    BxUsbDeviceManager.Singleton.SetProgrammerSpecificSettings(aSpecificProgrammerSetting)
                    ' Controls not created yet are skipped; their settings stay in the fields.
                    If UC_ProgramChip IsNot Nothing Then UC_ProgramChip.SetModeSettings(ProgramModeSettings)
                    If UC_CopyChip IsNot Nothing Then UC_CopyChip.SetModeSettings(CopyModeSettings)
                    If UC_ReadChip IsNot Nothing Then UC_ReadChip.SetModeSettings(ReadModeSettings)
                    If UC_ProductionMode IsNot Nothing Then UC_ProductionMode.SetModeSettings(ProductionModeSettings)
                    If UC_HexEditor IsNot Nothing Then UC_HexEditor.SetModeSettings(HexEditorSettings)
                    ' The production section's destination chip ID and file name go to the device
                    ' manager separately from the per-programmer array.
                    BxUsbDeviceManager.Singleton.SetNotSpecificChipVariantIDForProductionMode(ProductionModeSettings.DestinationChipVariantID)
                    BxUsbDeviceManager.Singleton.SetNotSpecificFileNameForProductionMode(ProductionModeSettings.FileName)
                Catch ex As Exception
                    Cursor.Current = SaveCurser
                    ' The message holds the localized heading and the exception text. When a line
                    ' was being processed, that line follows after a localized "Line:" label.
                    Dim aMessage As String = Localizer.StringProvider.Strings.Files.ErrorLoadingProject & Environment.NewLine
                    aMessage &= ex.Message & Environment.NewLine
                    If ReadLine <> "" Then
                        aMessage &= Localizer.StringProvider.WithColon(Localizer.StringProvider.Strings.Common.Line) & ReadLine
                    End If
                    BxMsgBox.ShowDialog(aMessage, MessageBoxButtons.OK, Nothing, MessageBoxDefaultButton.Button1, Nothing, Nothing, Nothing)
                End Try
            End Using
        End Using

        ' Reached after both success and error. The early returns above exit before the cursor was
        ' changed.
        Cursor.Current = SaveCurser

        ' The title is updated after failed loads too, because the handler does not leave the
        ' method; the early returns skip this step.
        UpdateWindowTitle()

    End Sub


End Class
End Namespace
