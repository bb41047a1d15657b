' Loads, saves and compares hex data files in the control's tabbed editor documents, and keeps the
' toolbar and menu state in line with the active editor. Each file format and each undo or redo
' action has two buttons that are checked or enabled together. Opening a file runs through
' OpenFile and then LoadFileIntoEditor, which can open a new tab before filling the active editor.
' Saving runs through SaveFileAs and then SaveFile. Recent files and chips come from the LastUsed
' singletons and are rebuilt into the drop-down menus, whose click handlers lead back into
' OpenFileEvent and ChooseChip. The shared state is mSelectedFileFormat, mSelectedProgrammer, the
' chip variant and the active editor.
Imports Bridalio.Shared
Imports Bridalio.Hardware
Imports Bridalio.Windows.Forms
Imports System.io
Imports System.Text.RegularExpressions
Imports System.Data.SqlClient
Imports Bridalio.Errorhandler
Imports Bridalio.Shared.BxTypes
Imports Bridalio.Localizer
Imports Bridalio.Localizer.StringProvider
Imports System.Linq
Imports System.Runtime.Serialization.Formatters.Binary
Imports System.Diagnostics.CodeAnalysis

Namespace Hardware
    Partial Public Class BxHexDataControl
        Inherits UserControl
        Implements ILanguageObserver
        Implements IJobQueueEventObserver
        Implements Bridalio.Shared.iObserver


        ''' <summary>
        ''' Checks the path first and stops with a message on an empty path or a missing file. With
        ''' Preserve False the file replaces the document through Document.LoadFile. With Preserve
        ''' True the existing data is kept and the file is written at UserOffset. If the document is
        ''' shorter than UserOffset, it is first padded with the fill byte. For example, with
        ''' ByteCount 100 and UserOffset 256, 156 fill bytes are inserted at 100 and the file is
        ''' then written starting at 256.
        ''' </summary>
        Public Sub LoadFileIntoEditor(ByVal LoadIntoSelectedTab As Boolean, ByVal filePath As String, ByVal FileFormat As HexFileFormat, ByVal UserOffset As Integer, ByVal Preserve As Boolean)
            If filePath = "" Then
                BxMsgBox.ShowDialog(Strings.Files.Messages.PleaseChooseAValidPathAndFile, MessageBoxButtons.OK, Nothing, MessageBoxDefaultButton.Button1, Nothing, Nothing, Nothing)
                Exit Sub
            End If

            Dim fileInfo As New FileInfo(filePath)
            If Not fileInfo.Exists Then
                BxMsgBox.ShowDialog(Strings.Files.Messages.PleaseChooseAnExistingFile, MessageBoxButtons.OK, Nothing, MessageBoxDefaultButton.Button1, Nothing, Nothing, Nothing)
                Exit Sub
            End If

            ' A format chosen by hand is compared with the detected format. Only a Yes answer
            ' continues; No and Cancel both leave the method before any tab or document is
            ' touched.
            If FileFormat <> [Shared].HexFileFormat.Auto Then
                Dim AutoDetectedFileFormat = [Shared].BXIO.BxFileFormatDetection.GetHexFileFormat(filePath)
                If FileFormat <> AutoDetectedFileFormat Then
                    If BxMsgBox.ShowDialog( _
                     String.Format(Strings.Files.Messages.FileManualSelectedFormatError, GetFileFormatString(FileFormat), GetFileFormatString(AutoDetectedFileFormat), GetFileFormatString(FileFormat)), _
                     MessageBoxButtons.YesNoCancel, Nothing, MessageBoxDefaultButton.Button1, Nothing, Nothing, Nothing) <> DialogResult.Yes Then
                        Exit Sub
                    End If
                End If
            End If

            ' A new tab is opened when the caller doesn't ask for the selected tab, or when there
            ' is no document to load into.
            If Not LoadIntoSelectedTab OrElse Not HasActiveDocument() Then
                OpenAndActivateHexeditorDocument(fileInfo.Name, False)
            End If

            Dim aActiveHexEditor As BxHexeditor = ActiveHexEditor
            If aActiveHexEditor IsNot Nothing Then
                ' The fill value is set before loading or padding, so the document uses the
                ' current programmer setting.
                aActiveHexEditor.Document.InitValue = GlobalProgrammerSettings.FillUnusedBytesWith
                Try
                    If Not Preserve Then
                        aActiveHexEditor.Document.LoadFile(filePath, FileFormat, UserOffset, Preserve)
                    Else
                        If aActiveHexEditor.Document.ByteCount < UserOffset Then
                            aActiveHexEditor.Document.Insert(aActiveHexEditor.Document.ByteCount, GlobalProgrammerSettings.FillUnusedBytesWith, UserOffset - aActiveHexEditor.Document.ByteCount)
                        End If
                        aActiveHexEditor.Document.Write(UserOffset, filePath)
                    End If
                Catch ex As Exception
                    BxMsgBox.ShowDialog(Strings.Files.Messages.ErrorWhileOpeningFile & _
                      Environment.NewLine & Environment.NewLine & " - " & ex.Message)
                End Try

                ' Above 1,048,576 bytes (1024 × 1024), automatic checksums are switched off
                ' through the same handler the Off button uses.
                If aActiveHexEditor.Document.ByteCount > 1048576 Then
                    ChecksumButton(ChecksumOffButton)
                End If

                LastUsed.LastUsedFiles.GetInstance.SetIntoLastUsed(filePath)

                ActiveHexDataDocument.UpdateDocumentTabText()
                UpdateUndoRedoButtons()
                TriggerChecksumCalc()
            End If

            UpdateStatusText()
        End Sub

        ''' <summary>
        ''' The dialog is shown when the editor has no file name yet or the caller forces it.
        ''' Otherwise the file is saved under its current name. A cancelled dialog saves nothing,
        ''' but the undo and redo buttons are still refreshed.
        ''' </summary>
        Friend Sub SaveFileAs(ByVal ForceShowDialog As Boolean, ByVal FileFormat As [Shared].HexFileFormat)
            If ActiveHexEditor IsNot Nothing Then
                If ActiveHexEditor.FileName = "" Or ForceShowDialog Then
                    ' The dialog's file name is cleared so that it does not offer the previously
                    ' chosen name.
                    SaveFileDialog.FileName = ""
                    If GlobalProgrammerSettings.WorkDirectoryUsed Then
                        SaveFileDialog.InitialDirectory = GlobalProgrammerSettings.WorkDirectoryPath
                    End If
                    If SaveFileDialog.ShowDialog() = DialogResult.OK Then
                        SaveFile(SaveFileDialog.FileName, FileFormat)
                    End If
                Else
                    SaveFile(ActiveHexEditor.FileName, FileFormat)
                End If
                UpdateUndoRedoButtons()
            End If
        End Sub

        Private Sub SaveFile(ByVal FileName As String, ByVal FileFormat As [Shared].HexFileFormat)
            If ActiveHexEditor IsNot Nothing Then
                ' Tektronix output is refused once the document holds more than 0xFFFF bytes. A
                ' document of 65,536 bytes, for example, is reported with the size 0x10000, and
                ' nothing is written.
                If FileFormat = [Shared].HexFileFormat.Tektronix AndAlso ActiveHexEditor.Document.ByteCount > &HFFFF Then
                    Dim msg As String = String.Format(Strings.Files.Messages.UnableToSave_FileExceedsAddressRange, "Tektronix", "0x0000", "0xFFFF", "0x0000", String.Format("0x{0:X}", ActiveHexEditor.Document.ByteCount))
                    BxMsgBox.ShowInfoDialog(Nothing, msg)
                    Exit Sub
                End If
                ActiveHexEditor.Document.SaveFile(FileName, FileFormat)
                ActiveHexDataDocument.UpdateDocumentTabText()
                FillComboBoxWithLastUsedFiles()
                UpdateStatusText()
            End If
        End Sub

        ''' <summary>
        ''' The first Select reads mSelectedFileFormat before it is reassigned, so it unchecks the
        ''' old format's button pair. Swapping the order would uncheck the new buttons instead.
        ''' Choosing the same format unchecks its buttons and checks them again. Unknown has no
        ''' buttons, so nothing is checked.
        ''' </summary>
        Private Sub SetSelectedFileFormat(ByVal format As HexFileFormat)
            Select Case mSelectedFileFormat
                Case [Shared].HexFileFormat.Auto
                    FileFormatAutoIdentifyButton2.Checked = False
                    FileFormatAutoIdentifyButton.Checked = False
                Case [Shared].HexFileFormat.Binary
                    FileFormatBinaryButton2.Checked = False
                    FileFormatBinaryButton.Checked = False
                Case [Shared].HexFileFormat.Intel
                    FileFormatIntelHexButton2.Checked = False
                    FileFormatIntelHexButton.Checked = False
                Case [Shared].HexFileFormat.Motorola
                    FileFormatMotorolaSRecordButton2.Checked = False
                    FileFormatMotorolaSRecordButton.Checked = False
                Case [Shared].HexFileFormat.StraightHex
                    FileFormatStraightHexButton2.Checked = False
                    FileFormatStraightHexButton.Checked = False
                Case [Shared].HexFileFormat.Tektronix
                    FileFormatTektronixButton2.Checked = False
                    FileFormatTektronixButton.Checked = False
                Case [Shared].HexFileFormat.TektronixExtended
                    FileFormatTektronixExtButton2.Checked = False
                    FileFormatTektronixExtButton.Checked = False
                Case [Shared].HexFileFormat.Jedec
                    FileFormatJedecButton2.Checked = False
                    FileFormatJedecButton.Checked = False
                Case [Shared].HexFileFormat.AsciiSpace
                    FileFormatASCIISpaceButton.Checked = False
                    FileFormatAsciiSpaceButton2.Checked = False
                Case [Shared].HexFileFormat.AsciiHex
                    FileFormatASCIIHexButton.Checked = False
                    FileFormatASCIIHexMenuButton.Checked = False
            End Select

            mSelectedFileFormat = format
            Select Case mSelectedFileFormat
                Case [Shared].HexFileFormat.Auto
                    FileFormatAutoIdentifyButton2.Checked = True
                    FileFormatAutoIdentifyButton.Checked = True
                Case [Shared].HexFileFormat.Binary
                    FileFormatBinaryButton2.Checked = True
                    FileFormatBinaryButton.Checked = True
                Case [Shared].HexFileFormat.Intel
                    FileFormatIntelHexButton2.Checked = True
                    FileFormatIntelHexButton.Checked = True
                Case [Shared].HexFileFormat.Motorola
                    FileFormatMotorolaSRecordButton2.Checked = True
                    FileFormatMotorolaSRecordButton.Checked = True
                Case [Shared].HexFileFormat.StraightHex
                    FileFormatStraightHexButton2.Checked = True
                    FileFormatStraightHexButton.Checked = True
                Case [Shared].HexFileFormat.Tektronix
                    FileFormatTektronixButton2.Checked = True
                    FileFormatTektronixButton.Checked = True
                Case [Shared].HexFileFormat.TektronixExtended
                    FileFormatTektronixExtButton2.Checked = True
                    FileFormatTektronixExtButton.Checked = True
                Case [Shared].HexFileFormat.Jedec
                    FileFormatJedecButton2.Checked = True
                    FileFormatJedecButton.Checked = True
                Case [Shared].HexFileFormat.AsciiSpace
                    FileFormatASCIISpaceButton.Checked = True
                    FileFormatAsciiSpaceButton2.Checked = True
                Case [Shared].HexFileFormat.AsciiHex
                    FileFormatASCIIHexButton.Checked = True
                    FileFormatASCIIHexMenuButton.Checked = True
            End Select
        End Sub

        ''' <summary>
        ''' Auto, Unknown and values outside the listed cases map to an empty string.
        ''' UpdateStatusText relies on that empty result to leave out the format suffix. Here, as
        ''' the method's first argument, the empty string only fills a placeholder in the
        ''' format-mismatch message.
        ''' </summary>
        Private Function GetFileFormatString(ByVal format As HexFileFormat) As String
            Select Case format
                Case [Shared].HexFileFormat.Auto
                    Return ""
                Case [Shared].HexFileFormat.Binary
                    Return Strings.Files.Extensions.BinaryFile
                Case [Shared].HexFileFormat.Intel
                    Return Strings.Files.Extensions.IntelHexFile
                Case [Shared].HexFileFormat.Motorola
                    Return Strings.Files.Extensions.MotorolaSRecordFile
                Case [Shared].HexFileFormat.StraightHex
                    Return Strings.Files.Extensions.StraightHexFile
                Case [Shared].HexFileFormat.Tektronix
                    Return Strings.Files.Extensions.TektronixFile
                Case [Shared].HexFileFormat.TektronixExtended
                    Return Strings.Files.Extensions.TektronixExtendedFile
                Case [Shared].HexFileFormat.Jedec
                    Return Strings.Files.Extensions.JedecFile
                Case [Shared].HexFileFormat.AsciiSpace
                    Return Strings.Files.Extensions.ASCIISpaceFile
                Case [Shared].HexFileFormat.AsciiHex
                    Return Strings.Files.Extensions.ASCIIHexFile
                Case [Shared].HexFileFormat.Unknown
                    Return ""
                Case Else
                    Return String.Empty
            End Select
        End Function

        ''' <summary>
        ''' The chosen file is loaded into a separate BxHexeditor that is never added to a tab. It
        ''' uses the current selected format, offset 0 and no preserve, and it is removed from
        ''' BxFileChangeObserver. When the byte counts differ, the files count as unequal without
        ''' running the diff. When they match, DetectDifferences decides, with True as its third
        ''' argument.
        ''' </summary>
        Friend Sub CompareEditorWithFile()
            Dim aEditorData As Byte() = New Byte(65535) {}
            Dim aFileData As Byte() = New Byte(65535) {}
            Dim IsEqual As Boolean = True

            If ActiveHexEditor IsNot Nothing AndAlso OpenFileDialog.ShowDialog() = DialogResult.OK Then
                LastUsed.LastUsedFiles.GetInstance.SetIntoLastUsed(OpenFileDialog.FileName)

                Dim newHexEditor As New BxHexeditor
                newHexEditor.Document.InitValue = GlobalProgrammerSettings.FillUnusedBytesWith
                newHexEditor.Document.LoadFile(OpenFileDialog.FileName, mSelectedFileFormat, 0, False)
                BxFileChangeObserver.RemoveObservedItem(newHexEditor)

                Dim aDiffDialog As New DiffControl
                aDiffDialog.SetBytesPerWord(ActiveHexEditor.BytesPerWord)
                If newHexEditor.Document.ByteCount <> ActiveHexEditor.Document.ByteCount Then
                    IsEqual = False
                Else
                    Cursor = Cursors.WaitCursor
                    IsEqual = aDiffDialog.DetectDifferences(ActiveHexEditor.BinaryDocument, newHexEditor.BinaryDocument, True)
                    Cursor = Cursors.Default
                End If

                If IsEqual Then
                    BxMsgBox.ShowDialog(Strings.Files.FileAndEditorEqual)
                Else
                    ' The diff dialog is only filled and shown if the user asks for it. Here
                    ' DetectDifferences runs again with False before Show. When the sizes
                    ' differed, this is the first time it runs at all.
                    If BxMsgBox.ShowDialog(Strings.Files.FileAndEditorNotEqual, MessageBoxButtons.YesNo, Nothing, MessageBoxDefaultButton.Button1, Nothing, Nothing, Nothing) = DialogResult.Yes Then
                        aDiffDialog.SetArray1HeaderText(Strings.Chip.Methods.Verify.DiffControlHeader1FileCompare)
                        aDiffDialog.SetArray2HeaderText(Strings.Chip.Methods.Verify.DiffControlHeader2FileCompare)
                        Cursor = Cursors.WaitCursor
                        aDiffDialog.DetectDifferences(ActiveHexEditor.BinaryDocument, newHexEditor.BinaryDocument, False)
                        aDiffDialog.Show()
                        aDiffDialog.BringToFront()
                        Cursor = Cursors.Default
                    End If
                End If
            End If
        End Sub

        ''' <summary>
        ''' The sender is either a menu item carrying a BXProgrammer in its Tag, or a BXProgrammer
        ''' itself. With any other sender, mSelectedProgrammer keeps its value. The check marks are
        ''' then reset by a reference comparison on Tag, so at most the item holding the selected
        ''' programmer stays checked. Every entry in DevicesButton's drop-down must be a
        ''' ToolStripMenuItem, or the DirectCast throws.
        ''' </summary>
        Private Sub ChooseProgrammer(ByVal sender As Object, ByVal e As System.EventArgs)
            If TypeOf sender Is ToolStripMenuItem Then
                Dim clickedItem = DirectCast(sender, ToolStripMenuItem)
                mSelectedProgrammer = TryCast(clickedItem.Tag, BXProgrammer)
            ElseIf TypeOf sender Is BXProgrammer Then
                mSelectedProgrammer = TryCast(sender, BXProgrammer)
            End If

            For Each menuItem As ToolStripItem In DevicesButton.DropDownItems
                Dim deviceItem = DirectCast(menuItem, ToolStripMenuItem)
                deviceItem.Checked = menuItem.Tag Is SelectedProgrammer
            Next

            CheckValidOperations()
            RefreshSocketImage()
        End Sub

        ''' <summary>
        ''' A chip is chosen from one of three sources. A menu item carries the variant ID in its
        ''' Tag, as FillComboBoxWithLastUsedChips stores it. A BXProgrammer carries its own chip.
        ''' Any other sender, including Nothing, falls back to the last used chip. A result counts
        ''' as valid only when ChipVariantID is above BxConst.InvalidChipVariantID; otherwise the
        ''' button shows the "please choose" prompt.
        ''' </summary>
        Private Sub ChooseChip(ByVal sender As Object, ByVal e As System.EventArgs)
            If TypeOf sender Is ToolStripMenuItem Then
                Dim menuItem As ToolStripMenuItem = TryCast(sender, ToolStripMenuItem)
                SetChipVariant(CInt(menuItem.Tag), menuItem.Text)
                If ChipVariantID > BxConst.InvalidChipVariantID Then
                    DisplayChipName(menuItem.Text, True)
                    ' ChooseChipButton.Text has just been cleaned by DisplayChipName, so the
                    ' recent-chips list stores the shortened name rather than the menu text.
                    LastUsed.LastUsedChips.GetInstance.SetIntoLastUsed(ChipVariantID, ChooseChipButton.Text)
                Else
                    DisplayChipName(Strings.Chip.Process.PleaseChooseAChip, False)
                End If
            ElseIf TypeOf sender Is BXProgrammer Then
                Dim programmer = TryCast(sender, BXProgrammer)
                SetChipVariant(programmer.ChipVariantId, programmer.ChipVariantName)
                If ChipVariantID > BxConst.InvalidChipVariantID Then
                    DisplayChipName(programmer.ChipWorkData.ChipData.FullName, True)
                    LastUsed.LastUsedChips.GetInstance.SetIntoLastUsed(ChipVariantID, programmer.ChipWorkData.ChipData.FullName)
                Else
                    DisplayChipName(Strings.Chip.Process.PleaseChooseAChip, False)
                End If
            Else
                If LastUsed.LastUsedChips.GetInstance.GetLastUsedID > BxConst.InvalidChipVariantID Then
                    SetChipVariant(LastUsed.LastUsedChips.GetInstance.GetLastUsedID, LastUsed.LastUsedChips.GetInstance.GetLastUsedString)
                    DisplayChipName(LastUsed.LastUsedChips.GetInstance.GetLastUsedString, True)
                Else
                    DisplayChipName(Strings.Chip.Process.PleaseChooseAChip, False)
                End If
            End If

            CheckValidOperations()
            RefreshSocketImage()
        End Sub

        ''' <summary>
        ''' Every bracketed part is replaced with a space, and then each pair of spaces is removed.
        ''' "ABC (DIP8)" becomes "ABC  " and then "ABC". "A (x) B" becomes "A   B" and then "A B". A
        ''' bracket nested inside another only loses its innermost part, because the pattern stops
        ''' at the next "(".
        ''' </summary>
        Private Sub DisplayChipName(ByVal Name As String, ByVal replaceChipNameExtensions As Boolean)
            If replaceChipNameExtensions Then
                Name = Regex.Replace(Name, "\([^\(]*\)", " ")
            End If
            ChooseChipButton.Text = Name.Replace("  ", "")
        End Sub

        ''' <summary>
        ''' The recent-file entries use the full path as their text, so the clicked text is passed
        ''' on as the file name, together with the currently selected format.
        ''' </summary>
        Friend Sub OpenFileEvent(ByVal sender As Object, ByVal e As System.EventArgs)
            Dim clickedItem = TryCast(sender, ToolStripMenuItem)
            If clickedItem Is Nothing Then Exit Sub
            OpenFile(clickedItem.Text, mSelectedFileFormat)
        End Sub

        ''' <summary>
        ''' With no name given, the open dialog is shown; the work directory is applied only when
        ''' that setting is on. A cancelled dialog aborts. The file always goes into a new tab, at
        ''' offset 0 and without preserving data, and then the recent-files menus and buttons are
        ''' refreshed.
        ''' </summary>
        Friend Sub OpenFile(ByVal FileName As String, ByVal FileFormat As HexFileFormat)
            If String.IsNullOrEmpty(FileName) Then
                If GlobalProgrammerSettings.WorkDirectoryUsed Then
                    OpenFileDialog.FileName = ""
                    OpenFileDialog.InitialDirectory = GlobalProgrammerSettings.WorkDirectoryPath
                End If
                If OpenFileDialog.ShowDialog() <> DialogResult.OK Then
                    Exit Sub
                End If
                FileName = OpenFileDialog.FileName
            End If

            LoadFileIntoEditor(False, FileName, FileFormat, 0, False)
            FillComboBoxWithLastUsedFiles()
            UpdateButtonProperties()
        End Sub

        ''' <summary>
        ''' Listeners receive the current programmer and chip variant together, so this runs after
        ''' either of them changes.
        ''' </summary>
        Public Sub RefreshSocketImage()
            RaiseEvent SocketChanged(Me, New SocketChangedEventArgs(SelectedProgrammer, ChipVariantID))
        End Sub

        ''' <summary>
        ''' Keys.Control must be the only modifier held, so Ctrl+Shift+F does not open the search.
        ''' NewHexEditor also attaches this handler to each editor's KeyDown, so the shortcut works
        ''' while an editor has focus.
        ''' </summary>
        Private Sub HexEditorForm_KeyDown(ByVal sender As System.Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles Me.KeyDown
            If e.Modifiers = Keys.Control And e.KeyCode = Keys.F Then
                SearchAndReplace()
            End If
        End Sub

        ''' <summary>
        ''' Any change to the undo stack, from an edit or from undo and redo, makes earlier search
        ''' results and checksums out of date. That is why the search is restarted and the checksum
        ''' recalculated here, along with the tab text.
        ''' </summary>
        Private Sub HexEditor_UndoRedoStackChanged(ByVal sender As System.Object, ByVal e As System.EventArgs)
            UpdateUndoRedoButtons()
            TriggerChecksumCalc()
            HexEditorFindReplaceForm.GetInstance(ActiveHexEditor).NewSearchBegin()
            ActiveHexDataDocument.UpdateDocumentTabText()
        End Sub

        ''' <summary>
        ''' With no active editor all four buttons are disabled. Otherwise each menu button mirrors
        ''' its toolbar twin. The status text, info toolbar and caret position are refreshed in both
        ''' cases.
        ''' </summary>
        Private Sub UpdateUndoRedoButtons()
            If ActiveHexEditor IsNot Nothing Then
                UndoButton2.Enabled = ActiveHexEditor.UndoRedoManager.CanUndo()
                UndoButton.Enabled = UndoButton2.Enabled
                RedoButton2.Enabled = ActiveHexEditor.UndoRedoManager.CanRedo()
                RedoButton.Enabled = RedoButton2.Enabled
            Else
                UndoButton2.Enabled = False
                UndoButton.Enabled = False
                RedoButton2.Enabled = False
                RedoButton.Enabled = False
            End If

            UpdateStatusText()
            UpdateEditorInfoToolBar()
            ShowCaretPosition()
        End Sub

        ''' <summary>
        ''' Only the no-editor case is handled here: the checksum menu falls back to its plain
        ''' title.
        ''' </summary>
        Private Sub UpdateEditorInfoToolBar()
            If ActiveHexEditor Is Nothing Then
                ChecksumMenu.Text = Strings.Numbers.Checksum.Title
            End If
        End Sub

        ''' <summary>
        ''' While idle, the status shows the word range and the size. For WordCount 4096 the range
        ''' reads "0-FFFh, ", and it is left out when the document is empty. GetNumberString
        ''' receives the size in bits, ByteCount × 8. String.Format then fills any {0} in the text
        ''' with the localized byte word. A non-empty format name is appended after a comma. While a
        ''' job runs, only the job name is shown, with the memory name in brackets when set,
        ''' followed by "...".
        ''' </summary>
        Private Sub UpdateStatusText()
            Dim textLeft As String = ""
            Dim textRight As String = ""

            If ProcessInWork = BxProcessJob.None Then
                If ActiveHexEditor Is Nothing Then
                    StatusDescriptionLabel.Text = Strings.Common.Ready
                Else
                    If ActiveHexEditor.Document.ByteCount > 0 Then
                        textLeft = "0-" & Format(ActiveHexEditor.Document.WordCount - 1, "X") & "h, "
                    End If
                    textLeft &= [Shared].BxByteNumberString.GetNumberString(ActiveHexEditor.Document.ByteCount * 8, [Shared].BxByteNumberString.ByteNumberStringFormat.BytesWithBitsInParenthesis, True)
                    textLeft = String.Format(textLeft, Strings.Common.Byte_)

                    textRight = GetFileFormatString(ActiveHexDataDocument.HexEditor.Document.FileFormat)
                    If Not String.IsNullOrEmpty(textRight) Then
                        textRight = String.Concat(", ", textRight)
                    End If

                    StatusDescriptionLabel.Text = textLeft & textRight
                End If
            Else
                textLeft = Bridalio.Hardware.BxProgrammerUtilities.GetProcessJobDoingName(ProcessInWork)
                If JobMemoryName <> "" Then
                    textLeft &= " (" & JobMemoryName & ")"
                End If
                textLeft &= "..."
                StatusDescriptionLabel.Text = textLeft
            End If
        End Sub

        ''' <summary>
        ''' The Delta and Procent views are not used for a new editor. They become ByteEdit on the
        ''' left side and TextByte on the right; every other view is kept as it is.
        ''' </summary>
        Private Function ApplyUIFallback(ByVal aUIViewType As UIViewType, ByVal leftSide As Boolean) As UIViewType
            If aUIViewType = UIViewType.Delta OrElse aUIViewType = UIViewType.Procent Then
                If leftSide Then
                    Return UIViewType.ByteEdit
                Else
                    Return UIViewType.TextByte
                End If
            Else
                Return aUIViewType
            End If
        End Function

        ''' <summary>
        ''' BytesPerBlock is the chip's bits per address rounded up to whole bytes: 16 bits give 2,
        ''' 12 bits give 2, and 0 gives 0. Line width, address display and byte order are copied
        ''' from the active editor only when one exists and BytesPerBlock is positive, which also
        ''' keeps the division below from dividing by zero.
        ''' </summary>
        Private Sub NewHexEditor(ByVal TabPage As TabPage, ByVal SetNewHexEditorAsLiveReadTarget As Boolean)
            Dim doc As New BxHexDataDocument(TabPage)
            doc.BytesPerBlock = Math.Ceiling(mDb.GetChipVariantBitsPerAddress(ChipVariantID, 0) / 8)
            Dim leftUIView = ApplyUIFallback(GetLeftEditorTypeSelection(), True)
            Dim rightUIView = ApplyUIFallback(GetRightEditorTypeSelection(), False)

            doc.HexEditor.LeftEditorType = leftUIView
            doc.HexEditor.RightEditorType = rightUIView

            doc.HexEditor.ShowOffsetInsteadOfAddresses = False
            If ActiveHexEditor IsNot Nothing AndAlso doc.BytesPerBlock > 0 Then
                Dim bytesPerLine As Integer = ActiveHexEditor.WordsPerLine * ActiveHexEditor.BytesPerWord
                ' The bytes per line of the current editor are kept and divided into blocks. For
                ' example, 16 words of 1 byte with 2-byte blocks give 8 words per line. An uneven
                ' result such as 16 / 3 is rounded when it is stored as an integer.
                doc.HexEditor.WordsPerLine = bytesPerLine / doc.BytesPerBlock
                doc.HexEditor.ShowOffsetInsteadOfAddresses = ActiveHexEditor.ShowOffsetInsteadOfAddresses
                ' The byte order is only inherited from an editor with multi-byte words; a
                ' single-byte editor has no meaningful order, so LittleEndian is used.
                If ActiveHexEditor.BytesPerWord > 1 Then
                    doc.HexEditor.ByteOrder = ActiveHexEditor.ByteOrder
                Else
                    doc.HexEditor.ByteOrder = BxByteOrder.LittleEndian
                End If
            Else
                doc.HexEditor.ByteOrder = BxByteOrder.LittleEndian
            End If

            TabPage.Controls.Add(doc)

            ' These handlers tie each new editor back to this control, for undo buttons, the
            ' Ctrl+F search, selection and checksum updates. Without them a new tab would not
            ' update the toolbar.
            AddHandler doc.HexEditor.ReadonlyChanged, AddressOf ReadonlyChanged
            AddHandler doc.HexEditor.SelectionChanged, AddressOf EditorSelectionChanged
            AddHandler doc.HexEditor.TopLineChanged, AddressOf EditorToplineChanged
            AddHandler doc.HexEditor.UndoRedoManager.UndoRedoStackChanged, AddressOf HexEditor_UndoRedoStackChanged
            AddHandler doc.HexEditor.KeyDown, AddressOf HexEditorForm_KeyDown
            AddHandler doc.HexEditor.EditorTypeChanged, AddressOf aHexeditorType_Changed
            AddHandler doc.UpdateChecksumEvent, AddressOf DocumentUpdateChecksums

            If SetNewHexEditorAsLiveReadTarget Then
                mHexEditorLiveReadTarget = doc.HexEditor
            End If
            ' The new document becomes active only after it is in the tab and wired, so the
            ' checksum calculation that follows works on it.
            ActiveHexDataDocument = doc

            TriggerChecksumCalc()
        End Sub

        ''' <summary>
        ''' A linear search by reference over all tabs; it returns Nothing when the editor belongs
        ''' to no document.
        ''' </summary>
        Private Function GetHexDataDocumentFromHexEditor(ByVal HexEditor As BxHexeditor) As BxHexDataDocument
            For Each doc In GetAllHexeditorDocuments()
                If doc.HexEditor Is HexEditor Then Return doc
            Next
            Return Nothing
        End Function

        Private Sub UpdateControls()
            FillComboBoxWithLastUsedFiles()
            FillComboBoxWithLastUsedChips()
            FillComboBoxWithActiveProgrammers()
        End Sub

        ''' <summary>
        ''' Both drop-downs get the same entries. The ID and name arrays are read by the same index,
        ''' and each Tag holds the Integer ID that ChooseChip reads back with CInt. The separator
        ''' and the clear entry are added only when the list is not empty. If the name list is
        ''' Nothing, the menus keep their old items, and the Enabled flag reflects those.
        ''' </summary>
        Private Sub FillComboBoxWithLastUsedChips()
            If LastUsed.LastUsedChips.GetInstance.GetLastUsedStrings IsNot Nothing Then
                RecentChipsButton.DropDownItems.Clear()
                ChooseChipButton.DropDownItems.Clear()
                Dim lastused_ID() As Integer = LastUsed.LastUsedChips.GetInstance.GetLastUsedIDs()
                Dim LastUsed_Array() As String = LastUsed.LastUsedChips.GetInstance.GetLastUsedStrings()
                For X As Integer = 0 To LastUsed_Array.Length - 1
                    Dim menu As New ToolStripMenuItem
                    Dim button As New ToolStripMenuItem
                    menu.Text = LastUsed_Array(X)
                    button.Text = menu.Text
                    menu.Tag = lastused_ID(X)
                    button.Tag = menu.Tag
                    button.Image = My.Resources.cpu_16x16
                    menu.Image = My.Resources.cpu_16x16
                    AddHandler menu.Click, AddressOf ChooseChip
                    AddHandler button.Click, AddressOf ChooseChip
                    ChooseChipButton.DropDownItems.Add(menu)
                    RecentChipsButton.DropDownItems.Add(button)
                Next
                If LastUsed_Array.Length > 0 Then
                    Dim menuSeperator As New ToolStripSeparator
                    Dim buttonSeperator As New ToolStripSeparator
                    ChooseChipButton.DropDownItems.Add(menuSeperator)
                    RecentChipsButton.DropDownItems.Add(buttonSeperator)
                    Dim menu As New ToolStripMenuItem
                    Dim button As New ToolStripMenuItem
                    menu.Text = Strings.Items.ClearAllItems
                    button.Text = menu.Text
                    button.Image = My.Resources.delete_16x16_32
                    menu.Image = My.Resources.delete_16x16_32
                    ' The clear entries call the LastUsedChips list directly, so the chip menus
                    ' are not rebuilt here the way ClearFileList rebuilds the file menus.
                    AddHandler menu.Click, AddressOf LastUsed.LastUsedChips.GetInstance.ClearList
                    AddHandler button.Click, AddressOf LastUsed.LastUsedChips.GetInstance.ClearList
                    ChooseChipButton.DropDownItems.Add(menu)
                    RecentChipsButton.DropDownItems.Add(button)
                End If
            End If
            RecentChipsButton.Enabled = RecentChipsButton.DropDownItems.Count > 0
        End Sub

        ''' <summary>
        ''' Unlike the chip menus, RecentFilesMenuButton's Enabled state is only updated when the
        ''' list is not Nothing.
        ''' </summary>
        Private Sub FillComboBoxWithLastUsedFiles()
            If LastUsed.LastUsedFiles.GetInstance.GetLastUsedStrings IsNot Nothing Then
                OpenButton2.DropDownItems.Clear()
                RecentFilesMenuButton.DropDownItems.Clear()
                Dim LastUsed_Array() As String = LastUsed.LastUsedFiles.GetInstance.GetLastUsedStrings()
                For X As Integer = 0 To LastUsed_Array.Length - 1
                    Dim button As New ToolStripMenuItem
                    button.Text = LastUsed_Array(X)
                    button.Image = My.Resources.document_16x16_32
                    AddHandler button.Click, AddressOf OpenFileEvent
                    OpenButton2.DropDownItems.Add(button)
                    ' This Add overload creates a ToolStripMenuItem, so the TryCast in
                    ' OpenFileEvent succeeds for entries from either menu.
                    RecentFilesMenuButton.DropDownItems.Add(LastUsed_Array(X), My.Resources.document_16x16_32, AddressOf OpenFileEvent)
                Next
                RecentFilesMenuButton.Enabled = LastUsed_Array.Length > 0
                If LastUsed_Array.Length > 0 Then
                    Dim buttonSeperator As New ToolStripSeparator
                    Dim menuSeperator As New ToolStripSeparator
                    OpenButton2.DropDownItems.Add(buttonSeperator)
                    RecentFilesMenuButton.DropDownItems.Add(menuSeperator)
                    Dim button As New ToolStripMenuItem
                    Dim menu As New ToolStripMenuItem
                    button.Text = Strings.Items.ClearAllItems
                    menu.Text = button.Text
                    menu.Image = My.Resources.delete_16x16_32
                    button.Image = My.Resources.delete_16x16_32
                    AddHandler button.Click, AddressOf ClearFileList
                    AddHandler menu.Click, AddressOf ClearFileList
                    OpenButton2.DropDownItems.Add(button)
                    RecentFilesMenuButton.DropDownItems.Add(menu)
                End If
            End If
        End Sub

        ''' <summary>
        ''' The menus are rebuilt right after clearing, so the removed paths disappear at once and
        ''' the empty list leaves RecentFilesMenuButton disabled.
        ''' </summary>
        Private Sub ClearFileList(ByVal sender As Object, ByVal e As System.EventArgs)
            LastUsed.LastUsedFiles.GetInstance.ClearList(sender, e)
            FillComboBoxWithLastUsedFiles()
        End Sub

    End Class
End Namespace
