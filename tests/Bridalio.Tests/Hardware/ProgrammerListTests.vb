Imports Bridalio.Hardware
Imports MonoLibUsb

Namespace Hardware
    ''' <summary>
    ''' Kept in the "SimulatedProgrammer" collection because both tests change the shared simulated
    ''' device and rescan the bus.
    ''' </summary>
    <Collection("SimulatedProgrammer")>
    Public Class ProgrammerListTests

        ''' <summary>
        ''' Counts how often the device manager notifies its observers, once for each scan that
        ''' changes the programmer list.
        ''' </summary>
        Private Class CountingObserver
            Implements Bridalio.Shared.iObserver
            Public Notified As Integer
            Public Sub Notify(ByVal sender As Object) Implements Bridalio.Shared.iObserver.Notify
                Notified += 1
            End Sub
        End Class

        <Fact>
        Public Sub ScanListsTheConnectedProgrammerAndDropsItOnceUnplugged()
            App.AppTestEnvironment.UseBuiltDatabases()
            ' The first simulated device, which starts out connected to the simulated bus.
            Dim device As SimulatedProgrammer = SimulatedProgrammer.Connected(0)
            Dim manager As BxUsbDeviceManager = BxUsbDeviceManager.Singleton
            Dim observer As New CountingObserver()
            ' Registered before the first scan so that the scan's notification is counted.
            manager.Observers.Add(observer)
            Try
                manager.UpdateProgrammerCollection()
                Dim programmer As BXProgrammer = manager.GetProgrammerFromCollection(device.SerialNumber)
                Assert.NotNull(programmer)
                Assert.Equal(BxDeviceModel.BX40, programmer.DeviceModel)
                Assert.Equal(1, observer.Notified)
                ' A programmer that is on the bus and idle counts as ready.
                Assert.True(manager.CheckIfProgrammerIsReady(programmer, False))

                ' A job on a programmer that left the bus is refused.
                device.IsConnected = False
                ' After unplugging, a rescan drops the programmer and notifies a second time.
                manager.UpdateProgrammerCollection()
                Assert.Null(manager.GetProgrammerFromCollection(device.SerialNumber))
                Assert.Equal(2, observer.Notified)
                ' The BXProgrammer object still held by the test is now refused, so a job cannot
                ' start on it.
                Assert.False(manager.CheckIfProgrammerIsReady(programmer, False))
            Finally
                ' Reconnects, unregisters the observer and rescans, so later tests in the
                ' collection find the programmer again and the observer gets no more calls.
                device.IsConnected = True
                manager.Observers.Remove(observer)
                manager.UpdateProgrammerCollection()
            End Try
        End Sub

        <Fact>
        Public Sub DeviceInfoFileAndFirmwareCheckDescribeTheConnectedProgrammer()
            App.AppTestEnvironment.UseBuiltDatabases()
            Dim device As SimulatedProgrammer = SimulatedProgrammer.Connected(0)
            Dim manager As BxUsbDeviceManager = BxUsbDeviceManager.Singleton
            Dim file As String = Path.GetTempFileName()
            Dim firmware As String = device.FirmwareVersion
            Try
                ' The file is in INI form: a [BxDevices] section with the count, then one
                ' [BxDevice n] section for each programmer.
                manager.SaveDeviceInfoFile(file)
                Dim info As String() = IO.File.ReadAllLines(file)
                Assert.Equal({"[BxDevices]", "Count=1", "", "[BxDevice 0]"}, info.Take(4).ToArray())
                Assert.Contains("Serial number=" & device.SerialNumber, info)
                Assert.Contains("Current job=Idle", info)
                ' The key is matched exactly as the file writes it.
                Assert.Contains("Device modell=BX40", info)
                Assert.True(manager.IsProgrammerFirmwareUpToDate())

                ' A programmer with an older firmware than the database's latest is found out of date.
                device.FirmwareVersion = "01.05"
                device.IsConnected = False
                manager.UpdateProgrammerCollection()
                device.IsConnected = True
                Assert.False(manager.IsProgrammerFirmwareUpToDate())
            Finally
                IO.File.Delete(file)
                ' Restores the firmware and cycles the device off and on with a rescan each time,
                ' so the manager holds the original version again.
                device.FirmwareVersion = firmware
                device.IsConnected = False
                manager.UpdateProgrammerCollection()
                device.IsConnected = True
                manager.UpdateProgrammerCollection()
            End Try
        End Sub

        ''' <summary>
        ''' A programmer's name follows its hardware version; a version the Version type cannot read
        ''' (one number, or another separator) names the first hardware generation.
        ''' </summary>
        <Fact>
        Public Sub NameFromModelReadsTheHardwareVersionOrFallsBackToTheFirst()
            App.AppTestEnvironment.UseBuiltDatabases()
            ' "02.06" parses as a Version, giving the second generation's name.
            Assert.Equal("BX40 Bagero II", BxProgrammerUtilities.GetBxProgrammerNameFromModel(BxDeviceModel.BX40, "02.06"))
            ' "2" alone does not parse as a Version, so the first-generation name is used.
            Assert.Equal("BX40 Bagero", BxProgrammerUtilities.GetBxProgrammerNameFromModel(BxDeviceModel.BX40, "2"))
            ' "02-06" fails on its separator and falls back to the first generation likewise.
            Assert.Equal("BX48 Batego", BxProgrammerUtilities.GetBxProgrammerNameFromModel(BxDeviceModel.BX48, "02-06"))
        End Sub

    End Class
End Namespace
