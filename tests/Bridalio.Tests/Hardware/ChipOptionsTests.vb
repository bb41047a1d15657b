Imports System.Windows.Forms
Imports Bridalio.Hardware

Namespace Hardware
    <Collection("SimulatedProgrammer")>
    Public Class ChipOptionsTests

        Private Const Flash29F010 As Integer = 2

        ''' <summary>Finds the shown modal form of the given type, as the user sees it.</summary>
        Private Shared Function ShownDialog(Of T As Form)() As T
            Return Application.OpenForms.OfType(Of T)().FirstOrDefault(Function(f) f.Modal AndAlso f.Visible)
        End Function

        Private Shared Iterator Function AllControls(parent As Control) As IEnumerable(Of Control)
            For Each child As Control In parent.Controls
                Yield child
                For Each grandChild In AllControls(child)
                    Yield grandChild
                Next
            Next
        End Function

        <Fact>
        Public Sub MemoryAreaChosenInTheDialogComesBackInTheChipsOptions()
            App.AppTestEnvironment.UseBuiltDatabases()
            Using answer As New Timer With {.Interval = 100}
                AddHandler answer.Tick,
                    Sub()
                        Dim dialog = ShownDialog(Of BxChipOptions)()
                        If dialog Is Nothing Then Return
                        answer.Stop()
                        Dim memory = AllControls(dialog).OfType(Of BxChipMemoryOptions)().Single()
                        memory.chkAdjustChipMemory.Checked = True
                        memory.BxNumberBox1.LongValue = &H100
                        memory.BxNumberBox3.LongValue = &H1FFF
                        dialog.DialogResult = DialogResult.OK
                    End Sub
                answer.Start()
                Dim options = BxChipOptions.ShowChipOptionForm(Flash29F010, Nothing, Nothing, ProcessControlMode.HexEditor, False)
                Dim settings = options.ChipMemories(0).UserSettings
                Assert.True(settings.UseSpecificChipMemoryArea)
                Assert.Equal(&H100L, settings.ChipMemoryFirstUsedWordAddress)
                Assert.Equal(&H1FFFL, settings.ChipMemoryLastUsedWordAddress)
            End Using
        End Sub

    End Class
End Namespace
