Imports Bridalio.Hardware
Imports MonoLibUsb

Namespace Hardware
    ''' <summary>
    ''' Kept in the "SimulatedProgrammer" collection because it connects the shared simulated
    ''' device.
    ''' </summary>
    <Collection("SimulatedProgrammer")>
    Public Class JobLogViewTests

        ''' <summary>
        ''' Chip index passed with the name "29F010" to SetChipVariant; the other tests in this
        ''' folder use the same index with that chip.
        ''' </summary>
        Private Const Flash29F010 As Integer = 2

        ''' <summary>A run whose one step fails and that then finishes as failed counts one failed device.</summary>
        <Fact>
        Public Sub ARunWithAFailedStepCountsOneFailedDevice()
            App.AppTestEnvironment.UseBuiltDatabases()
            ' The first simulated device is marked connected and the bus rescanned, so the manager
            ' holds a BXProgrammer for its serial number.
            Dim device As SimulatedProgrammer = SimulatedProgrammer.Connected(0)
            device.IsConnected = True
            BxUsbDeviceManager.Singleton.UpdateProgrammerCollection()
            Dim programmer As BXProgrammer = BxUsbDeviceManager.Singleton.GetProgrammerFromCollection(device.SerialNumber)
            programmer.SetChipVariant(Flash29F010, "29F010")
            Using log As New JobLogView()
                ' The calls follow a run's order: start the process, start one erase step, finish
                ' that step failed after 10, then finish the process failed.
                log.LogAddProcess(programmer)
                log.LogAddProcessStep(programmer, BxProcessJob.EraseChip)
                log.LogFinishProcessStep(programmer, False, 10)
                log.LogFinishProcess(programmer, False)
                ' A failed run counts one failure and no pass, whatever its steps did.
                Assert.Equal(1, log.FailCounter)
                Assert.Equal(0, log.PassCounter)
            End Using
        End Sub

    End Class
End Namespace
