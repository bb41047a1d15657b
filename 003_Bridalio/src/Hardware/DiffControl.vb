' Lays out two documents, an expected image and a read-back image, in two linked hex editors,
' finds the words where they differ and lets the user step through those words. Both
' DetectDifferences overloads refill the shared list of differing word addresses, update the count
' label and jump to the first entry. The navigation buttons and the auto-repeat timer go through
' SetDifferencePosition, which clamps the index before ShowDifferencePosition selects the same
' word in both editors. A single flag keeps the two editors' selection handlers from echoing each
' other's changes. SetBytesPerWord must run before detection, because word addresses are computed
' from the width it stores.
Imports System.Collections.ObjectModel
Imports System.Runtime.CompilerServices
Imports Bridalio.Localizer
Imports Bridalio.Shared
Imports Bridalio.Shared.BXIO
Imports Bridalio.Windows.Forms
Imports Bridalio.Shared.BxTypes

Namespace Hardware
Public Class DiffControl
    Implements ILanguageObserver

    ''' <summary>
    ''' Shared by every instance: each new control is added in the constructor and removed again
    ''' when its form closes.
    ''' </summary>
    Private Shared mControls As ArrayList = New ArrayList

    Public Sub New()
        MyBase.New()

        ' Dieser Aufruf ist für den Windows Form-Designer erforderlich.
        InitializeComponent()

        ' Fügen Sie Initialisierungen nach dem InitializeComponent()-Aufruf hinzu.
        AddHandler HexEditor1_Expected.SelectionChanged, AddressOf HexEditor1_SelectionChanged
        AddHandler HexEditor2_Read.SelectionChanged, AddressOf HexEditor2_SelectionChanged

        ' Registers for language notifications so that LanguageChanged can reset the window title,
        ' tooltips and status labels.
        StringProvider.AddLanguageObserver(Me)
        mControls.Add(Me)
    End Sub

    Private iBinaryDocumentExpectedData As BxBinaryDocument
    Private iBinaryDocumentReadData As BxBinaryDocument

    ''' <summary>
    ''' Word addresses (byte address divided by the word width) of every difference, in the order
    ''' they were found; navigation indexes into this list.
    ''' </summary>
    Private mVerifyDifferenceWordAddress As New Collection(Of Long)

    ''' <summary>
    ''' Index into mVerifyDifferenceWordAddress of the entry shown now; it is -1 after clamping when
    ''' the list is empty.
    ''' </summary>
    Private mShowDifferencePosition As Integer
    ''' <summary>
    ''' Set while one editor's selection is being changed from code, so the SelectionChanged
    ''' handlers do not copy the change back and forth.
    ''' </summary>
    Private UpdateOtherHexEditorPosition As Boolean = False
    ''' <summary>
    ''' Signed step of the auto-repeat timer in list entries; its sign gives the direction and it
    ''' grows while a jump button is held.
    ''' </summary>
    Private MoveStepWidth As Double = 1
    Private MoveFastModeCount As Integer

    ''' <summary>
    ''' Word width in bytes used to turn byte offsets into word addresses during detection; never
    ''' below 1.
    ''' </summary>
    Private mHexEditorBytesPerWord As Integer

    ''' <summary>
    ''' Applies the same word width to both editors; for example, 4 gives 32-bit blocks in each
    ''' editor and a width of 4 for detection.
    ''' </summary>
    Public Sub SetBytesPerWord(ByVal value As Int32)
        mHexEditorBytesPerWord = Math.Max(1, value)

        ' Only 0, 1, 2, 4 and 8 are accepted; 0 is handled like 1 and any other value throws.
        Select Case value
            Case 0, 1
                Call New BxChangeBytesPerBlockCommand(HexEditor1_Expected, BxWordLength.Int8).Execute()
                Call New BxChangeBytesPerBlockCommand(HexEditor2_Read, BxWordLength.Int8).Execute()
            Case 2
                Call New BxChangeBytesPerBlockCommand(HexEditor1_Expected, BxWordLength.Int16).Execute()
                Call New BxChangeBytesPerBlockCommand(HexEditor2_Read, BxWordLength.Int16).Execute()
            Case 4
                Call New BxChangeBytesPerBlockCommand(HexEditor1_Expected, BxWordLength.Int32).Execute()
                Call New BxChangeBytesPerBlockCommand(HexEditor2_Read, BxWordLength.Int32).Execute()
            Case 8
                Call New BxChangeBytesPerBlockCommand(HexEditor1_Expected, BxWordLength.Int64).Execute()
                Call New BxChangeBytesPerBlockCommand(HexEditor2_Read, BxWordLength.Int64).Execute()
            Case Else
                Throw New ArgumentOutOfRangeException("Diffcontrol: BytesPerAddress out of range.")
        End Select

        ' Multi-byte words in both editors are shown little-endian so that they read the same way
        ' side by side.
        If value > 1 Then
            HexEditor1_Expected.ByteOrder = BxByteOrder.LittleEndian
            HexEditor2_Read.ByteOrder = BxByteOrder.LittleEndian
        End If
    End Sub

    Public Sub SetArray1HeaderText(ByVal text As String)
        ' Überschrift Hexeditor1 setzen
        GroupBox1.Text = text
    End Sub

    Public Sub SetArray2HeaderText(ByVal text As String)
        ' Überschrift Hexeditor2 setzen
        GroupBox2.Text = text
    End Sub


    ''' <summary>
    ''' Selects the word at list index Position in both editors and updates the address and position
    ''' labels. Indexes outside the list are ignored.
    ''' </summary>
    Private Sub ShowDifferencePosition(ByVal Position As Integer)
        If (Position < 0) Then
            Return
        End If

        If (Position >= mVerifyDifferenceWordAddress.Count) Then
            Return
        End If

        ' Keeps the selection changes below from starting the mirroring handlers; the flag is
        ' cleared at the end.
        UpdateOtherHexEditorPosition = True

        Dim DifferencePosition As Long = mVerifyDifferenceWordAddress.Item(Position)
        ' Byte offset for the caret, taken from the expected editor's word width; e.g. word 3 with
        ' 2 bytes per word puts the caret at byte 6.
        Dim AddressByte As Long = CInt(DifferencePosition * HexEditor1_Expected.BytesPerWord)

        'Select in first hexeditor
        If (DifferencePosition <= HexEditor1_Expected.Document.WordCount - 1) Then
            HexEditor1_Expected.SelectionManager.Select(DifferencePosition, 1)
            HexEditor1_Expected.FocusedEditor.SetCaret(AddressByte)
        Else
            ' The word lies past the end of this document, for example when the other image is
            ' longer, so an empty selection is placed on the last word and the caret at the end.
            HexEditor1_Expected.SelectionManager.Select(Math.Max(0, HexEditor1_Expected.Document.WordCount - 1), 0)
            HexEditor1_Expected.FocusedEditor.SetCaret(HexEditor1_Expected.Document.ByteCount)
        End If
        HexEditor1_Expected.ForceCaretVisibility(BxVerticalAlignment.DontCare)

        'Diff read image with verify results
        If (DifferencePosition <= HexEditor2_Read.Document.WordCount - 1) Then
            HexEditor2_Read.SelectionManager.Select(DifferencePosition, 1)
            HexEditor2_Read.FocusedEditor.SetCaret(AddressByte)
        Else
            HexEditor2_Read.SelectionManager.Select(Math.Max(0, HexEditor2_Read.Document.WordCount - 1), 0)
            HexEditor2_Read.FocusedEditor.SetCaret(HexEditor2_Read.Document.ByteCount)
        End If
        HexEditor2_Read.ForceCaretVisibility(BxVerticalAlignment.DontCare)

        ' Shows the selection start in hex with an "h" suffix, e.g. 26 becomes "1Ah".
        L_Address.Text = Hex(HexEditor1_Expected.SelectionManager.SelectionStart) & "h"
        ' One-based position and total, e.g. index 0 of 5 entries shows "1/5".
        L_Position.Text = (Position + 1) & "/" & mVerifyDifferenceWordAddress.Count

        UpdateOtherHexEditorPosition = False
    End Sub

    ''' <summary>
    ''' Clamps the index to the list and shows that entry. With an empty list the index ends at -1
    ''' and nothing is shown.
    ''' </summary>
    Private Sub SetDifferencePosition(ByVal Position As Integer)
        If (Position < 0) Then Position = 0
        If (Position >= mVerifyDifferenceWordAddress.Count) Then Position = mVerifyDifferenceWordAddress.Count - 1
        mShowDifferencePosition = Position

        ShowDifferencePosition(mShowDifferencePosition)
    End Sub

    ''' <summary>
    ''' Compares the two documents in chunks of 1 MiB over the length of the longer one. Returns
    ''' True when they match; with doStopAtFirstDifference it returns False at the first difference
    ''' without updating the labels.
    ''' </summary>
    Public Function DetectDifferences(ByVal binaryDocumentExpectedData As BxBinaryDocument, ByVal binaryDocumentReadData As BxBinaryDocument, ByVal doStopAtFirstDifference As Boolean) As Boolean
        Dim maxByteLength As Int32 = 1024 * 1024

        Dim bufExpected(0 To maxByteLength - 1) As Byte
        Dim bufRead(0 To maxByteLength - 1) As Byte

        Dim readed As Int32
        Dim ByteStart As Int64
        Dim ByteReaded As Int32
        Dim TotalByteCount As Int64
        Dim WordStartAddress As Int64
        Dim WordReaded As Int32

        Dim i As Int32 'Index
        Dim u As Int32 'Word-Counter

        'Detect differences
        mVerifyDifferenceWordAddress.Clear()

        ' Both editors show the compared documents, so the addresses found here can be selected in
        ' them afterwards.
        HexEditor1_Expected.BinaryDocument = binaryDocumentExpectedData 'damit der Zugriff funktioniert
        HexEditor2_Read.BinaryDocument = binaryDocumentReadData

        binaryDocumentReadData.Seek(0, IO.SeekOrigin.Begin)
        binaryDocumentExpectedData.Seek(0, IO.SeekOrigin.Begin)

        ' Bytes that only the longer document has are counted as differences too.
        TotalByteCount = Math.Max(binaryDocumentReadData.Length, binaryDocumentExpectedData.Length)

        '-Einlesen der Daten
        ByteStart = 0 'ab welcher Byteaddresse eingelesen werden soll
        Do
            'Read the READ data
            readed = CInt(Math.Min(maxByteLength, binaryDocumentReadData.Length - ByteStart))
            If (readed > 0) Then
                binaryDocumentReadData.Seek(ByteStart, IO.SeekOrigin.Begin)
                binaryDocumentReadData.Read(bufRead, 0, readed)
            Else
                ' This document is used up, so the whole chunk of the other one is recorded word
                ' by word further down.
                bufRead = Nothing
            End If

            'Read the EXPECTED data
            ByteReaded = CInt(Math.Min(maxByteLength, binaryDocumentExpectedData.Length - ByteStart))
            If (ByteReaded > 0) Then
                binaryDocumentExpectedData.Seek(ByteStart, IO.SeekOrigin.Begin)
                binaryDocumentExpectedData.Read(bufExpected, 0, ByteReaded)
            Else
                bufExpected = Nothing
            End If

            ' Word address of the chunk start; chunks start at multiples of 1 MiB, so this
            ' division leaves no remainder for widths 1, 2, 4 and 8.
            WordStartAddress = CInt(Math.Ceiling(ByteStart / mHexEditorBytesPerWord))

            ' The chunk advance is the longer of the two lengths read, which is 1 MiB until one of
            ' the documents nears its end.
            maxByteLength = Math.Max(ByteReaded, readed)
            WordReaded = CInt(Math.Ceiling(maxByteLength / mHexEditorBytesPerWord))

            If (bufRead Is Nothing OrElse bufExpected Is Nothing) Then
                ' if less data than readed...
                For u = 0 To WordReaded - 1
                    mVerifyDifferenceWordAddress.Add(WordStartAddress + u)
                    If (doStopAtFirstDifference) Then Return False
                Next
            Else
                ' Man koennte auch einfach beide Arrays byteweise vergleichen. Unterschiede werden dann wortweise angezeigt, weisen also mehrere  Unterschiede werden als eine Addresse angezeigt.
                ' Nachteil wird vermutlich kaum sichtbar sein, da der Vergleich 2,5 bis 3,5 MB/sec mehr ausgibt.

                Dim commonLength As Int32 = Math.Min(ByteReaded, readed)
                i = 0
                Do Until (i = -1) Or i >= commonLength
                    ' The loop treats the result as the index of the next differing byte at or
                    ' after i within the common length, or -1 when none is left.
                    i = Utitilities.BxArrayUtil.CompareArraysFast(bufExpected, bufRead, i, commonLength - i)

                    If i <> -1 Then
                        mVerifyDifferenceWordAddress.Add(CLng(Math.Floor((ByteStart + i) / mHexEditorBytesPerWord)))
                        ' Jumps to the start of the next word so each word is listed only once;
                        ' e.g. with 4 bytes per word, i = 5 becomes 8.
                        i += mHexEditorBytesPerWord - (i Mod mHexEditorBytesPerWord) ' skip rest of word
                        If (doStopAtFirstDifference) Then Return False
                    End If
                Loop
                ' Bytes present in only one document are listed word by word as differences.
                If commonLength < maxByteLength Then
                    ' Covers the words from the end of the shorter data to the end of the longer
                    ' one; e.g. 6 common bytes and 10 in all with 2 bytes per word add words 3 and
                    ' 4.
                    For w As Long = CLng(Math.Floor((ByteStart + commonLength) / mHexEditorBytesPerWord)) To CLng(Math.Ceiling((ByteStart + maxByteLength) / mHexEditorBytesPerWord)) - 1
                        ' Skips a word already added by the comparison; e.g. with 4 bytes per
                        ' word, a difference at byte 5 and a tail from byte 6 would both give word
                        ' 1.
                        If mVerifyDifferenceWordAddress.Count = 0 OrElse mVerifyDifferenceWordAddress.Item(mVerifyDifferenceWordAddress.Count - 1) <> w Then mVerifyDifferenceWordAddress.Add(w)
                        If (doStopAtFirstDifference) Then Return False
                    Next
                End If
            End If

            ' The loop stops once the start passes the length of the longer document.
            ByteStart += maxByteLength
        Loop Until ByteStart >= TotalByteCount

        If (mVerifyDifferenceWordAddress.Count > 0) Then
            L_Differences.Text = (mVerifyDifferenceWordAddress.Count).ToString
            ShowDifferencePosition(0)
        End If

        Return mVerifyDifferenceWordAddress.Count = 0
    End Function

    ''' <summary>
    ''' Compares program data with verify results only within the used range of each chip memory
    ''' that is enabled, skipping the chip options memory. Each comparison applies that memory's
    ''' data mask and address width, and a missing program byte counts as the fill value. Returns
    ''' True when no difference was found.
    ''' </summary>
    Public Function DetectDifferences(chipWorkData As BxChipWorkData) As Boolean
        Dim maxByteLength As Int32 = 1024 * 1024

        Dim bufExpected(0 To maxByteLength - 1) As Byte
        Dim bufRead(0 To maxByteLength - 1) As Byte

        Dim readed As Int32
        Dim ByteStart As Int64
        Dim ByteReaded As Int32
        Dim TotalByteCount As Int64

        Dim i As Int32 'Index

        'Detect differences
        mVerifyDifferenceWordAddress.Clear()

        HexEditor1_Expected.BinaryDocument = chipWorkData.ProgramDataBinaryDocument
        HexEditor2_Read.BinaryDocument = chipWorkData.VerifyResultBinaryDocument

        ' The program data length limits how much expected data is read; anything beyond it is
        ' padded further down.
        TotalByteCount = chipWorkData.ProgramDataBinaryDocument.Length

        For Each mem As BxChipMemory In chipWorkData.ChipData.ChipMemories
            If mem.UserSettings.UseChipMemory AndAlso mem.DataSourceAndTarget <> BxDataSourceAndTarget.ChipOptions Then
                maxByteLength = 1024 * 1024

                '-Einlesen der Daten
                ByteStart = mem.UserSettings.BufferFirstUsedByteAddress_RoundedUp 'ab welcher Byteaddresse eingelesen werden soll
                ' Inclusive last byte address; e.g. start 0 and stop 3FFh give a chunk of 1024
                ' bytes.
                Dim ByteStop As Int64 = mem.UserSettings.BufferLastUsedByteAddress_RoundedUp

                chipWorkData.ProgramDataBinaryDocument.Seek(ByteStart, IO.SeekOrigin.Begin)
                chipWorkData.VerifyResultBinaryDocument.Seek(ByteStart, IO.SeekOrigin.Begin)

                Dim doPldCheck = chipWorkData.ChipData.Technology = BxChipTechnology.PLD

                ' Per chunk, the read-back length is bounded by the range end, and the expected
                ' length also by what is left of the program data from its current position. E.g.
                ' 1000 program bytes and a range of 0 to 2047 read 2048 result bytes and 1000
                ' expected bytes.
                Do

                    'Set the length (ByteReaded) of data to read from source (BinaryDocument)
                    ByteReaded = CInt(Math.Min(maxByteLength, ByteStop + 1 - ByteStart))

                    'Set the length (readed) of data to read from destination (Array)
                    readed = CInt(Math.Min(ByteReaded, Math.Max(0L, TotalByteCount - chipWorkData.ProgramDataBinaryDocument.Position)))

                    ' when reading from the programming file and data was not avilable, use FillUnusesBytes instead.
                    chipWorkData.VerifyResultBinaryDocument.FillValue = GlobalProgrammerSettings.FillUnusedBytesWith
                    ' Both documents fill with the global fill value, the same value used for
                    ' padding below.
                    chipWorkData.ProgramDataBinaryDocument.FillValue = GlobalProgrammerSettings.FillUnusedBytesWith

                    'Read the PROGRAM data 
                    chipWorkData.VerifyResultBinaryDocument.Seek(ByteStart, IO.SeekOrigin.Begin)
                    chipWorkData.VerifyResultBinaryDocument.Read(bufRead, 0, ByteReaded)

                    'Read the EXPECTED data 
                    chipWorkData.ProgramDataBinaryDocument.Seek(ByteStart, IO.SeekOrigin.Begin)
                    chipWorkData.ProgramDataBinaryDocument.Read(bufExpected, 0, readed)

                    ' when reading from the programming file and data was not avilable, use FillUnusesBytes instead.
                    If readed < ByteReaded Then
                        ' Pads the rest of the expected buffer with the fill value so both buffers
                        ' can be compared over the full chunk length.
                        For un = readed To ByteReaded - 1
                            bufExpected(un) = GlobalProgrammerSettings.FillUnusedBytesWith
                        Next
                        readed = ByteReaded
                    End If


                    maxByteLength = Math.Max(readed, ByteReaded)

                    ' Man koennte auch einfach beide Arrays byteweise vergleichen. Unterschiede werden dann wortweise angezeigt, weisen also mehrere  Unterschiede werden als eine Addresse angezeigt.
                    ' Nachteil wird vermutlich kaum sichtbar sein, da der Vergleich 2,5 bis 3,5 MB/sec mehr ausgibt.

                    i = 0
                    Do Until (i = -1) Or i >= maxByteLength
                        ' Compares under the memory's DataMaskAnd and BytesPerAddress; the result
                        ' is used as the next differing byte index or -1.
                        i = Utitilities.BxArrayUtil.CompareArraysComplex(bufExpected, bufRead, i, maxByteLength - i, mem.DataMaskAnd, mem.BytesPerAddress)

                        If i <> -1 Then
                            Dim wordAddress As Long = CLng(Math.Floor((ByteStart + i) / mHexEditorBytesPerWord))

                            ' for pld's only add one error for each word
                            If Not doPldCheck OrElse Not mVerifyDifferenceWordAddress.Contains(wordAddress) Then
                                mVerifyDifferenceWordAddress.Add(wordAddress)
                            End If

                            i += mHexEditorBytesPerWord - (i Mod mHexEditorBytesPerWord)  ' skip rest of word

                            ' Once more than 1024 × 1024 differences are recorded, scanning this
                            ' chunk stops.
                            If (mVerifyDifferenceWordAddress.Count > 1024 * 1024) Then Exit Do
                        End If
                    Loop
                    ' The same limit ends this memory's chunk loop, and the For Each then moves to
                    ' the next memory.
                    If (mVerifyDifferenceWordAddress.Count > 1024 * 1024) Then Exit Do

                    ByteStart += maxByteLength
                Loop Until ByteStart >= ByteStop
            End If

        Next

        If (mVerifyDifferenceWordAddress.Count > 0) Then
            L_Differences.Text = (mVerifyDifferenceWordAddress.Count).ToString
            ShowDifferencePosition(0)
        End If

        ' Returns True only if no memory produced a difference.
        Return mVerifyDifferenceWordAddress.Count = 0
    End Function

    Private Sub B_JumpFirst_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles B_JumpFirst.Click
        SetDifferencePosition(0)
    End Sub

    Private Sub B_JumpBack_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles B_JumpBack.Click
        SetDifferencePosition(mShowDifferencePosition - 1)
    End Sub

    Private Sub B_JumpNext_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles B_JumpNext.Click
        SetDifferencePosition(mShowDifferencePosition + 1)
    End Sub

    Private Sub B_JumpLast_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles B_JumpLast.Click
        SetDifferencePosition(mVerifyDifferenceWordAddress.Count - 1)
    End Sub

    Private Sub HexEditor2_SelectionChanged(ByVal sender As Object, ByVal e As EventArgs)
        If (UpdateOtherHexEditorPosition = False) Then
            UpdateOtherHexEditorPosition = True

            ' Copies the read editor's selection and scroll line into the expected editor while
            ' the flag blocks the reverse copy.
            HexEditor1_Expected.SelectionManager.Select(HexEditor2_Read.SelectionManager.SelectionStartOffsetBased, HexEditor2_Read.SelectionManager.SelectionLength)
            HexEditor1_Expected.TopLine = HexEditor2_Read.TopLine

            UpdateOtherHexEditorPosition = False
        End If
    End Sub

    Private Sub HexEditor1_SelectionChanged(ByVal sender As Object, ByVal e As EventArgs)
        If (UpdateOtherHexEditorPosition = False) Then
            UpdateOtherHexEditorPosition = True

            HexEditor2_Read.SelectionManager.Select(HexEditor1_Expected.SelectionManager.SelectionStartOffsetBased, HexEditor1_Expected.SelectionManager.SelectionLength)
            HexEditor2_Read.TopLine = HexEditor1_Expected.TopLine

            UpdateOtherHexEditorPosition = False
        End If
    End Sub

    Private Sub DiffControl_FormClosed(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosedEventArgs) Handles Me.FormClosed
        mControls.Remove(Me)
    End Sub


    ''' <summary>
    ''' Starts auto-repeat while the button is held: first step after 500 ms, one entry forward. The
    ''' Click handler moves one entry on its own.
    ''' </summary>
    Private Sub B_JumpNext_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles B_JumpNext.MouseDown
        TimerMove.Interval = 500
        TimerMove.Enabled = True
        MoveStepWidth = 1
        MoveFastModeCount = 1
    End Sub

    Private Sub B_JumpNext_MouseUp(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles B_JumpNext.MouseUp
        TimerMove.Enabled = False
    End Sub

    ''' <summary>
    ''' Same as the next button, but the step is -1 so it moves backwards.
    ''' </summary>
    Private Sub B_JumpBack_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles B_JumpBack.MouseDown
        TimerMove.Interval = 500
        TimerMove.Enabled = True
        MoveStepWidth = -1
        MoveFastModeCount = 1
    End Sub

    Private Sub B_JumpBack_MouseUp(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles B_JumpBack.MouseUp
        TimerMove.Enabled = False
    End Sub

    ''' <summary>
    ''' Each tick moves by the step rounded to an integer, clamped to the list. The interval first
    ''' shrinks, e.g. 500 to 417 and then to 348, until it reaches 50 or less.
    ''' </summary>
    Private Sub TimerMove_Tick(ByVal sender As Object, ByVal e As System.EventArgs) Handles TimerMove.Tick
        Dim position As Integer = CInt(MoveStepWidth)
        SetDifferencePosition(mShowDifferencePosition + position)


        If (TimerMove.Interval > 50) And ((MoveStepWidth = 1) Or (MoveStepWidth = -1)) Then
            TimerMove.Interval = CInt(TimerMove.Interval / 1.2) 'ersten 30 mal um eins weiter
        Else
            ' At the shortest interval, 29 more ticks pass at the current step before the step
            ' starts growing. From then on, the step grows by a factor 1.1 per tick until its
            ' size passes 500.
            If (MoveFastModeCount = 30) Then
                ' The step is rounded with CInt, so moves stay one entry per tick until the step
                ' reaches about 1.6 after five increases, then two entries per tick.
                If (Math.Abs(MoveStepWidth) < 500) Then MoveStepWidth = MoveStepWidth * 1.1
            Else
                MoveFastModeCount += 1
            End If
        End If
    End Sub

    ''' <summary>
    ''' Pulls the title, the four jump tooltips and the two status label captions from the current
    ''' language strings.
    ''' </summary>
    Public Sub LanguageChanged(ByVal sender As Object) Implements ILanguageObserver.LanguageChanged
        Me.Text = StringProvider.Strings.Chip.Methods.Verify.VisualizationToolHeader
        B_JumpFirst.ToolTipText = StringProvider.Strings.Chip.Methods.Verify.DiffJumpFirst
        B_JumpBack.ToolTipText = StringProvider.Strings.Chip.Methods.Verify.DiffJumpBack
        B_JumpNext.ToolTipText = StringProvider.Strings.Chip.Methods.Verify.DiffJumpNext
        B_JumpLast.ToolTipText = StringProvider.Strings.Chip.Methods.Verify.DiffJumpLast

        ToolStripStatusLabel1.Text = StringProvider.Strings.Chip.Methods.Verify.NumberOfDifferences
        ToolStripStatusLabel2.Text = StringProvider.Strings.Chip.Common.Address
    End Sub
End Class
End Namespace
