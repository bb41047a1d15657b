Imports Bridalio.Hardware

Namespace Hardware
    ''' <summary>
    ''' Shares the "SimulatedProgrammer" collection so this test never runs alongside the others
    ''' that touch the same global state.
    ''' </summary>
    <Collection("SimulatedProgrammer")>
    Public Class HardwareTestGuiTests

        ''' <summary>A sequence file with empty lines, as a text editor leaves them, loads every step.</summary>
        <Fact>
        Public Sub ASequenceFileWithEmptyLinesLoadsEveryStep()
            App.AppTestEnvironment.UseBuiltDatabases()
            Dim file As String = IO.Path.GetTempFileName()
            Using gui As New BxHardwareTestGui()
                Try
                    ' The first line names the fourth entry of the GUI's programmer type list, so
                    ' the file is valid for a type the GUI offers; the blank line after each step
                    ' is what the test is about.
                    IO.File.WriteAllLines(file, {"ProgrammerType: " & gui.cboTestProgrammerType.Items(3).ToString, "Test step: 0", " Name: First", "",
                                                 "Test step: 1", " Name: Second", ""})
                    ' The first drop-down item of the Open button opens the path in its Tag, so
                    ' pointing the Tag at the temporary file and clicking it loads that file.
                    Dim lastFile = gui.OpenButton.DropDownItems(0)
                    lastFile.Tag = file
                    lastFile.PerformClick()
                    ' Each "Test step:" block must become one step named by its " Name:" line; an
                    ' empty line must neither end loading early nor add a step.
                    Assert.Equal({"First", "Second"}, gui.lstTestSteps.Items.Cast(Of BxHardwareTestStep)().Select(Function(s) s.TestName).ToArray())
                Finally
                    IO.File.Delete(file)
                End Try
            End Using
        End Sub

    End Class
End Namespace
