Imports System.Windows.Forms
Imports Bridalio.Hardware

Namespace Hardware
    <Collection("SimulatedProgrammer")>
    Public Class ChipOptionsTests

        ''' <summary>
        ''' Variant ID of the AM29F010 in DIP 32, as in the chip list.
        ''' </summary>
        Private Const Flash29F010 As Integer = 2

        <Fact>
        Public Sub MemoryAreaChosenInTheDialogComesBackInTheChipsOptions()
            App.AppTestEnvironment.UseBuiltDatabases()
            ' The handler is registered first, because ShowChipOptionForm returns only once the
            ' dialog it shows is closed.
            Global.Bridalio.Tests.Windows.HexEditorTests.WhenShown(Of BxChipOptions)(
                Sub(dialog)
                    Dim memory = dialog.ChipOptionsPanel.Controls.OfType(Of BxChipMemoryOptions)().Single()
                    ' Without this box checked, the addresses below would not be used.
                    memory.chkAdjustChipMemory.Checked = True
                    ' Word addresses; the values come back as Long.
                    memory.numChipFirstAddress.LongValue = &H100
                    memory.numChipLastAddress.LongValue = &H1FFF
                    dialog.DialogResult = DialogResult.OK
                End Sub)
            Dim options = BxChipOptions.ShowChipOptionForm(Flash29F010, Nothing, Nothing, ProcessControlMode.HexEditor, False)
            Dim settings = options.ChipMemories(0).UserSettings
            Assert.True(settings.UseSpecificChipMemoryArea)
            Assert.Equal(&H100L, settings.ChipMemoryFirstUsedWordAddress)
            Assert.Equal(&H1FFFL, settings.ChipMemoryLastUsedWordAddress)
        End Sub

        <Fact>
        Public Sub SectorsChosenInTheDialogBecomeTheSectorProtection()
            App.AppTestEnvironment.UseBuiltDatabases()
            Global.Bridalio.Tests.Windows.HexEditorTests.WhenShown(Of BxChipOptions)(
                Sub(dialog)
                    Dim memory = dialog.ChipOptionsPanel.Controls.OfType(Of BxChipMemoryOptions)().Single()
                    ' The sector control may be missing; then no text is set and the assertion
                    ' below fails.
                    Dim sectors = memory.pnlChipOptions.Controls.OfType(Of BxSectorProtectionControl)().FirstOrDefault()
                    ' "0,3" protects sectors 0 and 3, which become ones at those places in the
                    ' array of eight flags.
                    If sectors IsNot Nothing Then sectors.txtSectorArray.Text = "0,3"
                    dialog.DialogResult = DialogResult.OK
                End Sub)
            Dim options = BxChipOptions.ShowChipOptionForm(Flash29F010, Nothing, Nothing, ProcessControlMode.ChipProgramming, False)
            Assert.Equal({1, 0, 0, 1, 0, 0, 0, 0}, options.ChipMemories(0).UserSettings.SectorProtection)
        End Sub

        ''' <summary>Options read from a file are read again once the file has changed.</summary>
        <Fact>
        Public Sub OptionsAreReadAgainFromAChangedFile()
            App.AppTestEnvironment.UseBuiltDatabases()
            Dim settings As New BxChipOptionSettings(Flash29F010)
            ' The option sits at byte 16 of the file, as data(16) below shows.
            Dim parameter As New BxChipMethodParameterUserSpecific(512, "Option", "Option @16", 0, 0)
            settings.ChipMemories(0).ChipMemoryMethods(0).UserOptionMethodParameters.Add(parameter)
            Dim file As String = IO.Path.GetTempFileName()
            Dim data(31) As Byte
            data(16) = &H11
            IO.File.WriteAllBytes(file, data)
            ' Back-dated so that the second write has a later time, even within the same clock
            ' tick, and counts as a change.
            IO.File.SetLastWriteTime(file, Now.AddMinutes(-1))
            ' Keeps what was loaded from one call to the next, so the second call can tell the
            ' file has changed.
            Dim loaded As IO.FileInfo = Nothing
            Try
                ' The first read takes the option from byte 16.
                BxProgrammerUtilities.GetMemoryOptionsFromData(file, 0, settings.ChipMemories, loaded, ProcessControlMode.ChipProgramming, False)
                Assert.Equal(&H11, parameter.UserValue)
                data(16) = &H22
                IO.File.WriteAllBytes(file, data)
                ' The file has changed, so the option is read again rather than kept from the
                ' first read.
                BxProgrammerUtilities.GetMemoryOptionsFromData(file, 0, settings.ChipMemories, loaded, ProcessControlMode.ChipProgramming, False)
                Assert.Equal(&H22, parameter.UserValue)
            Finally
                IO.File.Delete(file)
            End Try
        End Sub

        ''' <summary>
        ''' Options kept in the data buffer need a file: without one the user is asked once for it, and
        ''' the reading fails, so the options are not offered as if they had been read from the file.
        ''' </summary>
        <Fact>
        Public Sub OptionsInTheBufferWithoutAFileAskForItOnceAndFail()
            App.AppTestEnvironment.UseBuiltDatabases()
            Dim settings As New BxChipOptionSettings(Flash29F010)
            Dim memory As BxChipMemory = settings.ChipMemories(0)
            ' A private field is set by reflection so this memory's data comes from the data
            ' buffer.
            GetType(BxChipMemory).GetField("mDataSourceAndTarget", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).SetValue(memory, BxDataSourceAndTarget.DataBuffer)
            ' Two methods get the option, so a single question shows the file is asked for once,
            ' not once per method.
            For Each method As BxMethod In memory.ChipMemoryMethods.Take(2)
                method.UserOptionMethodParameters.Add(New BxChipMethodParameterUserSpecific(512, "Option", "Option @16", 0, 0))
            Next
            Dim asked As Integer = 0
            Dim loaded As IO.FileInfo = Nothing
            ' A Windows Forms timer ticks on this thread's message loop, which keeps running while
            ' the modal box is shown.
            Using closer As New Timer With {.Interval = 50}
                AddHandler closer.Tick,
                    Sub()
                        ' Answers every visible modal form with OK and counts it.
                        For Each box As Form In Application.OpenForms.Cast(Of Form)().Where(Function(f) f.Visible AndAlso f.Modal).ToList()
                            asked += 1
                            box.DialogResult = DialogResult.OK
                        Next
                    End Sub
                closer.Start()
                ' No file is given, so the call must ask for one and still return False.
                Assert.False(BxProgrammerUtilities.GetMemoryOptionsFromData(Nothing, 0, settings.ChipMemories, loaded, ProcessControlMode.ChipProgramming, False))
            End Using
            Assert.Equal(1, asked)
        End Sub

        ''' <summary>
        ''' A chip programmed from a buffer just above a power of two in size needs one address bit
        ''' more than that power, so the mirrored buffer starts again only past all of its bytes.
        ''' </summary>
        <Fact>
        Public Sub AddressBitsCoverEveryByteOfTheBuffer()
            ' 1024 is 2 to the 10th, so 10 bits reach every byte.
            Assert.Equal(CByte(10), Global.Bridalio.Shared.Number.GetNumberOfAddressBits(1024))
            ' 1100 is past 1024, so an 11th bit is needed; the Long overload gives the same.
            Assert.Equal(CByte(11), Global.Bridalio.Shared.Number.GetNumberOfAddressBits(1100))
            Assert.Equal(CByte(11), Global.Bridalio.Shared.Number.GetNumberOfAddressBits(1100L))
            ' A power of two needs exactly its exponent: 2 to the 29th takes 29 bits.
            Assert.Equal(CByte(29), Global.Bridalio.Shared.Number.GetNumberOfAddressBits(1L << 29))
        End Sub

        ''' <summary>
        ''' A code snippet's global constants (TRUE, FALSE) stand for their values, as numbers do.
        ''' </summary>
        <Fact>
        Public Sub SnippetConstantsGiveTheirValue()
            App.AppTestEnvironment.UseBuiltDatabases()
            Dim snippet As New BxCodeSnippetDataset()
            ' The constructor is not public; Activator with True calls it.
            Dim code = DirectCast(Activator.CreateInstance(GetType(BxIncludedCodeSnippet), True), BxIncludedCodeSnippet)
            code.Code = "ACC = TRUE;" & Environment.NewLine
            ' The compiler is set up before Tokenize.
            snippet.InitCompiler()
            snippet.Tokenize(code)
            Assert.Equal(1L, BxCsUtilities.GetOperandValue(snippet, "TRUE"))
            Assert.Equal(0L, BxCsUtilities.GetOperandValue(snippet, "FALSE"))
            ' The snippet compiles without error.
            Assert.Equal(BxCsCompilerErrors.None, snippet.CompilerError)
        End Sub

        ''' <summary>A two-byte option is written low byte first, and read back so.</summary>
        <Fact>
        Public Sub TwoByteOptionsReadTheirByteOrder()
            App.AppTestEnvironment.UseBuiltDatabases()
            ' Only the first two bytes are read: 0x34 low and 0x12 high give 0x1234; the trailing
            ' zeros are ignored.
            Assert.Equal(&H1234, BxProgrammerUtilities.GetIntegerFromByteArray({&H34, &H12, 0, 0}, 2, Global.Bridalio.Shared.BxTypes.BxByteOrder.LittleEndian))
            ' Big endian reads the high byte first, so 0x12, 0x34 give the same value.
            Assert.Equal(&H1234, BxProgrammerUtilities.GetIntegerFromByteArray({&H12, &H34}, 2, Global.Bridalio.Shared.BxTypes.BxByteOrder.BigEndian))
        End Sub

    End Class
End Namespace
